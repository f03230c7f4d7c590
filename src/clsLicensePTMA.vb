''' <summary>
''' Toolbar button that opens the licence registration form. It is not licence-gated, so a key can
''' be entered while the tool buttons are disabled.
''' </summary>
Public Class clsLicensePTMA
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        Try
            Dim frmLicense As New frmLic
            frmLicense.ShowDialog()
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()

    End Sub

End Class
