Imports ESRI.ArcGIS.Framework

Public Class clsIngestYields
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Private pApp As IApplication = My.ArcMap.Application
    Private LK As New LicKey
    Dim _LicensePTMA As clsLicensePTMA
    Sub New()


    End Sub
    Protected Overrides Sub OnClick()
        Try
            'EVAL current version vs new version to run update script
            If PatchValidation() Then Exit Sub
            Dim pExt = clsExtensionPTMA.GetExtension
            If pExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Return
            End If

            Dim bOK As Boolean
            bOK = VerifyScenarioExists()
            ' The click goes no further when no scenario is found.
            If bOK = False Then Exit Sub

            Dim strYieldCSVs() As String
            strYieldCSVs = SelectCSVStructure()
            ' A Nothing result ends the click without an error message.
            If strYieldCSVs Is Nothing Then
                Exit Sub
            End If

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' This is the same license gate as the other buttons. A zero serial, product or option
        ' value disables the button, and so does an ExpDate of today or earlier.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            LK.KeyCode = DecryptLic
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

    ''' <summary>
    ''' True when the project's processing geodatabase exists; otherwise says so, as the tool
    ''' buttons do, and returns False.
    ''' </summary>
    Private Function VerifyScenarioExists() As Boolean
        Dim strFGDB As String = My.Settings.strProjTemplate & "\Processing.gdb"
        If Not System.IO.Directory.Exists(strFGDB) Then
            MsgBox("The processing geodatabase was not found at this location - " & strFGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Lets the user pick one or more yield CSV files; Nothing when the dialog is cancelled.
    ''' </summary>
    Private Function SelectCSVStructure() As String()
        Using dlgCSV As New OpenFileDialog
            dlgCSV.Title = "Select the yield CSV files"
            dlgCSV.Filter = "CSV files (*.csv)|*.csv"
            dlgCSV.Multiselect = True
            If dlgCSV.ShowDialog() = DialogResult.Cancel Then Return Nothing
            Return dlgCSV.FileNames
        End Using
    End Function
End Class
