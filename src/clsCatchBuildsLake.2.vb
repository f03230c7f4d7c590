''' <summary>
''' Toolbar button that runs the CatchmentsLakeBuild tool. OnUpdate decides whether it is enabled
''' from the license key.
''' </summary>
Public Class clsCatchBuildsLake
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Private LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing
    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        Try
            'EVAL current version vs new version to run update script
            If PatchValidation() Then Exit Sub
            Dim pApp = clsExtensionPTMA.GetExtension
            If pApp Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Return
            End If
            ExecutePythonTool("CatchmentsLakeBuild")
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' The host calls this repeatedly, so the key is reread or decrypted on every update. A
        ' stored key equal to this literal is used as the key code without decryption.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            LK.KeyCode = DecryptLic()
        End If
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Enabled = False
            Exit Sub
        End If
        ' A key whose ExpDate is today or earlier disables the button. For example, an ExpDate of
        ' today's date at midnight is before tomorrow.
        If LK.ExpDate < Today.AddDays(1) Then
            Enabled = False
            Exit Sub
        End If
        Enabled = True

    End Sub
    Private Sub ExecutePythonTool(ByVal strTool As String)
        Try
            ' The toolbox must sit in a Files folder next to the add-in assembly. The tool is then
            ' looked up in it by name.
            Dim gpTBX As String = System.IO.Path.GetDirectoryName([System].Reflection.Assembly.GetExecutingAssembly().Location) & "\Files\PTMA64.tbx"
            Dim pTool As ESRI.ArcGIS.Geoprocessing.IGPToolCommandHelper = New ESRI.ArcGIS.GeoprocessingUI.GPToolCommandHelperClass
            pTool.SetToolByName(gpTBX, strTool)

            Dim pParams As ESRI.ArcGIS.esriSystem.IArray = pTool.Tool.ParameterInfo
            Dim strFGDB As String = My.Settings.strProjTemplate & "\Processing.gdb"
            ' A file geodatabase is a folder on disk, so a directory test catches a wrong project
            ' path before the tool runs. For example, "C:\Proj" gives "C:\Proj\Processing.gdb".
            If Not System.IO.Directory.Exists(strFGDB) Then
                MsgBox("The processing geodatabase was not found at this location - " & strFGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim pParam As ESRI.ArcGIS.Geoprocessing.IGPParameter = pParams.Element(0)
            Dim pParamEdit As ESRI.ArcGIS.Geoprocessing.IGPParameterEdit3 = pParam
            ' Parameter 0 of the tool receives the processing geodatabase path.
            pParamEdit.Value = pParam.DataType.CreateValue(strFGDB)

            pTool.Invoke(pParams)
            ' Clears the active map tool after the call. Any error in these steps is logged and
            ' not rethrown to the host.
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

End Class
