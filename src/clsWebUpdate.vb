''' <summary>
''' Button that runs the WebUpdate tool from the add-in's bundled toolbox, passing only the
''' project's processing geodatabase. It follows the same pattern as the catchment button. OnUpdate
''' gates Enabled on the licence fields, OnClick checks for a pending patch and the extension, and
''' ExecutePythonTool loads, fills and invokes the tool, logging any exception.
''' </summary>
Public Class clsWebUpdate
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Private LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing
    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        Try
            'EVAL current version vs new version to run update script
            If PatchValidation() Then Exit Sub
            Dim pExt As clsExtensionPTMA = clsExtensionPTMA.GetExtension
            If pExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Return
            End If
            ExecutePythonTool("WebUpdate")

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            ' Any stored key other than the literal above is decrypted before being assigned.
            LK.KeyCode = DecryptLic
        End If
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Enabled = False
            Exit Sub
        End If
        ' An expiry earlier than the start of tomorrow, which includes any time today, disables
        ' the button.
        If LK.ExpDate < Today.AddDays(1) Then
            Enabled = False
            Exit Sub
        End If
        Enabled = True
    End Sub
    Private Sub ExecutePythonTool(ByVal strTool As String)
        Try
            ' The toolbox path is built from the folder of the executing add-in assembly, so the
            ' tbx must ship in its Files subfolder.
            Dim gpTBX As String = System.IO.Path.GetDirectoryName([System].Reflection.Assembly.GetExecutingAssembly().Location) & "\Files\PTMA64.tbx"
            Dim pTool As ESRI.ArcGIS.Geoprocessing.IGPToolCommandHelper = New ESRI.ArcGIS.GeoprocessingUI.GPToolCommandHelperClass
            pTool.SetToolByName(gpTBX, strTool)

            Dim pParams As ESRI.ArcGIS.esriSystem.IArray = pTool.Tool.ParameterInfo
            Dim strFGDB As String = My.Settings.strProjTemplate & "\Processing.gdb"
            ' Checked after the tool loads but before any parameter is set, so a missing
            ' geodatabase ends the call without invoking anything.
            If Not System.IO.Directory.Exists(strFGDB) Then
                MsgBox("The processing geodatabase was not found at this location - " & strFGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' Only parameter 0 is filled, with the geodatabase folder path converted by that
            ' parameter's data type.
            Dim pParam As ESRI.ArcGIS.Geoprocessing.IGPParameter = pParams.Element(0)
            Dim pParamEdit As ESRI.ArcGIS.Geoprocessing.IGPParameterEdit3 = pParam
            pParamEdit.Value = pParam.DataType.CreateValue(strFGDB)

            pTool.Invoke(pParams)
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

End Class
