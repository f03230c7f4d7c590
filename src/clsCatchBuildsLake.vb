' Adds an ArcMap toolbar button that runs the Catchmentsbuildlakes tool from the PTMA64 toolbox in
' the add-in's Files folder. The tool runs only after the patch check and a check that the PTMApp
' extension is loaded. ExecutePythonTool prefills two parameters from the project settings: the
' Processing.gdb folder and a lakes_route path inside it. OnUpdate enables the button only while
' the license key is complete and its expiry is after today.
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

Public Class clsCatchBuildsLake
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
            ExecutePythonTool("Catchmentsbuildlakes")
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        ' Or evaluates all three tests; a zero serial number, or a product ID or option value
        ' equal to Nothing, disables the button.
        If LK.SerialNo = 0 Or LK.ProductID = Nothing Or LK.OptValue = Nothing Then Enabled = False : Exit Sub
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
            Dim strOut, strlakes As String

            strOut = My.Settings.strProjTemplate & "\Processing.gdb"
            ' Only the geodatabase folder is checked; the lakes_route dataset inside it is not
            ' checked before the tool is invoked.
            If Not Directory.Exists(strOut) Then
                MsgBox("The processing geodatabase was not found at this location - " & strOut & _
                      "  Please verify your settings.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' ***** SET GEODATABASE OUTPUT ****
            pGPParam = pParamInfoArray.Element(0)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut)

            pGPParam = pParamInfoArray.Element(1)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            ' With strProjTemplate set to D:\Work, this gives D:\Work\Processing.gdb\lakes_route
            ' for parameter 1, alongside the geodatabase path in parameter 0.
            strlakes = strOut & "\lakes_route"
            pParamEdit.Value = dataType.CreateValue(strlakes)


            ' Execute tool
            tool.Invoke(pParamInfoArray)

            ' Close tool under current selection tool
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            ' Any exception while loading, filling or invoking the tool is logged here rather than
            ' raised to ArcMap.
            LogError(ex, True, "")
        End Try
    End Sub

End Class
