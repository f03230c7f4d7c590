''' <summary>
''' Button that runs the CatchmentsSummarize tool from the add-in's bundled toolbox against the
''' project's processing geodatabase. OnUpdate keeps the button enabled only while the licence
''' fields pass their checks. OnClick stops early when PatchValidation returns True or the extension
''' is missing. Otherwise ExecutePythonTool loads the tool, fills its first two parameters from
''' My.Settings.strProjTemplate and invokes it. Exceptions are logged through LogError rather than
''' raised to the host.
''' </summary>
Public Class clsCatchSummarize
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
            ExecutePythonTool("CatchmentsSummarize")
        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Protected Overrides Sub OnUpdate()
        ' A stored key equal to this literal is used as the key code unchanged. Any other stored
        ' value goes through DecryptLic first.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            LK.KeyCode = DecryptLic
        End If
        ' Or evaluates all three tests, and any one of SerialNo, ProductID or OptValue being zero
        ' disables the button.
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Enabled = False
            Exit Sub
        End If
        ' Expiry is compared with the start of tomorrow, so a key expiring at any time today
        ' already disables the button.
        If LK.ExpDate < Today.AddDays(1) Then
            Enabled = False
            Exit Sub
        End If
        Enabled = True
    End Sub
    Private Sub ExecutePythonTool(ByVal strTool As String)
        Try
            Dim gpTBX As String = System.IO.Path.GetDirectoryName([System].Reflection.Assembly.GetExecutingAssembly().Location) & "\Files\PTMA64.tbx"
            Dim pTool As ESRI.ArcGIS.Geoprocessing.IGPToolCommandHelper = New ESRI.ArcGIS.GeoprocessingUI.GPToolCommandHelperClass
            pTool.SetToolByName(gpTBX, strTool)

            Dim pParams As ESRI.ArcGIS.esriSystem.IArray = pTool.Tool.ParameterInfo
            Dim strFGDB As String = My.Settings.strProjTemplate & "\Processing.gdb"
            ' A file geodatabase is a folder, hence Directory.Exists. With a project template of
            ' C:\Proj this checks C:\Proj\Processing.gdb.
            If Not System.IO.Directory.Exists(strFGDB) Then
                MsgBox("The processing geodatabase was not found at this location - " & strFGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim pParam As ESRI.ArcGIS.Geoprocessing.IGPParameter = pParams.Element(0)
            Dim pParamEdit As ESRI.ArcGIS.Geoprocessing.IGPParameterEdit3 = pParam
            ' The path is turned into a value by the parameter's own data type, so it matches what
            ' the tool expects.
            pParamEdit.Value = pParam.DataType.CreateValue(strFGDB)

            Dim pCatchments As ESRI.ArcGIS.Geoprocessing.IGPParameter = pParams.Element(1)
            Dim pCatchmentsEdit As ESRI.ArcGIS.Geoprocessing.IGPParameterEdit3 = pCatchments
            ' The second parameter points at table_catchment inside the same geodatabase, for
            ' example C:\Proj\Processing.gdb\table_catchment.
            pCatchmentsEdit.Value = pCatchments.DataType.CreateValue(strFGDB & "\table_catchment")

            pTool.Invoke(pParams)
            ' Clears the active ArcMap tool once the geoprocessing tool has been invoked.
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

End Class
