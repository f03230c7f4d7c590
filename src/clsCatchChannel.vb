' Adds an ArcMap toolbar button that runs the CatchmentsChannelrouting tool from the PTMA64
' toolbox in the add-in's Files folder. OnClick checks the patch and that the PTMApp extension is
' loaded. ExecutePythonTool then prefills the geodatabase parameter and four table paths inside
' the project's Processing.gdb, and invokes the tool. OnUpdate enables the button only while the
' license key is complete and unexpired.
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geometry
Imports System.IO
Imports ESRI.ArcGIS.ArcScanUI
Imports ESRI.ArcGIS.ArcScan
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.GeoprocessingUI
Imports ESRI.ArcGIS.Editor


Public Class clsCatchChannel
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Private LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing

    Public Sub New()

    End Sub

    Protected Overrides Sub OnClick()
        Try
            ' check license
            If PatchValidation() Then Exit Sub

            Dim CurExt As clsExtensionPTMA = CType(clsExtensionPTMA.GetExtension, clsExtensionPTMA)
            If CurExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Exit Sub
            End If

            ' execute tool
            ExecutePythonTool("CatchmentsChannelrouting")
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()

        ' This runs on each button refresh. The stored setting is used directly as the key code
        ' when it equals this literal; otherwise DecryptLic supplies it.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        If LK.SerialNo = 0 Or LK.ProductID = Nothing Or LK.OptValue = Nothing Then Enabled = False : Exit Sub
        ' An expiry on today's date or earlier fails, because the comparison is against the start
        ' of tomorrow.
        If LK.ExpDate < Date.Today.AddDays(1) Then Enabled = False : Exit Sub
        'THE LICENCE IS OK
        Enabled = True
    End Sub

    Private Sub ExecutePythonTool(ByVal strTool As String)
        Try

            Dim pGPToolBox As New GPToolCommandHelper
            Dim strToolbox As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & "\Files\PTMA64.tbx"
            Dim tool As IGPToolCommandHelper2 = pGPToolBox
            tool.SetToolByName(strToolbox, strTool)

            Dim pParamInfoArray As IArray = tool.Tool.ParameterInfo  ' Parameter information array from tool under edit
            Dim pGPParam As IGPParameter
            Dim pParamEdit As IGPParameterEdit
            Dim dataType As IGPDataType
            Dim strOut As String

            strOut = My.Settings.strProjTemplate & "\Processing.gdb"
            ' A file geodatabase is a folder, so Directory.Exists decides; when it is missing, the
            ' full path is shown and none of the parameters are set.
            If Not Directory.Exists(strOut) Then
                MsgBox("The processing geodatabase was not found at this location - " & strOut & _
                      "  Please verify your settings.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' ***** SET INPUT GEODATABASE ****
            pGPParam = pParamInfoArray.Element(1)
            ' Here the geodatabase goes to element 1, not 0; parameters 0 and 2 to 5 are not set
            ' by this code.
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut)

            ' Parameters 6 to 9 are table paths in the same geodatabase, for example
            ' C:\Proj\Processing.gdb\table_p_res_catchment.
            pGPParam = pParamInfoArray.Element(6)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut & "\table_p_res_catchment")

            pGPParam = pParamInfoArray.Element(7)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut & "\table_p_res_catchment_route")

            pGPParam = pParamInfoArray.Element(8)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut & "\table_adj_catchment")

            pGPParam = pParamInfoArray.Element(9)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut & "\table_adj_catchment_route")

            ' Invoke receives the array with the five values set above. A change in the tool's
            ' parameter order would put these paths on the wrong inputs.
            tool.Invoke(pParamInfoArray)

            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            ' Any exception while loading, filling or invoking the tool is logged here rather than
            ' raised.
            LogError(ex, True, "")
        End Try
    End Sub

End Class
