Public Class clsHelp
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Private LK As New LicKey
    Dim _LicensePTMA As clsLicensePTMA
    Sub New()


    End Sub
    Protected Overrides Sub OnClick()

    End Sub

    Protected Overrides Sub OnUpdate()
        ' Enabled only with nonzero serial, product and option values and an ExpDate later than
        ' today.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            LK.KeyCode = DecryptLic()
        End If
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Enabled = False
            Exit Sub
        End If
        If LK.ExpDate < Today.AddDays(1) Then
            Enabled = False
            Exit Sub
        End If
        Enabled = True
    End Sub
End Class
