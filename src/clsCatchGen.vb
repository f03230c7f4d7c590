' Adds an ArcMap toolbar button that runs the CatchmentsGenCatch tool from the PTMA64 toolbox in
' the add-in's Files folder. ExecutePythonTool puts the project's Processing.gdb path in parameter
' 1 and five dataset paths inside it in parameters 3 to 7, then invokes the tool. OnUpdate enables
' the button only while the license key is complete and unexpired. OnClick checks the patch and
' the PTMApp extension before running the tool.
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

Public Class clsCatchGen
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Private LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The patch check sits before the Try here, so an exception from PatchValidation leaves
    ''' OnClick without reaching LogError; a True result ends the click.
    ''' </summary>
    Protected Overrides Sub OnClick()
        ' check license
        If PatchValidation() Then Exit Sub
        Try
            Dim CurExt As clsExtensionPTMA = CType(clsExtensionPTMA.GetExtension, clsExtensionPTMA)
            If CurExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Exit Sub
            End If
            ExecutePythonTool("CatchmentsGenCatch")
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        ' All three tests are evaluated with Or; a zero serial number, or a product ID or option
        ' value equal to Nothing, disables the button.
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
            Dim strOut As String

            strOut = My.Settings.strProjTemplate & "\Processing.gdb"
            ' Directory.Exists suits a file geodatabase, which is a folder; if it is absent, the
            ' user sees the path and the tool is not invoked.
            If Not Directory.Exists(strOut) Then
                MsgBox("The processing geodatabase was not found at this location - " & strOut & _
                      "  Please verify your settings.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' ***** SET GEODATABASE OUTPUT ****
            pGPParam = pParamInfoArray.Element(1)
            ' Elements 0 and 2 are not set here and are left as the tool defines them; element 1
            ' receives the geodatabase path.
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut)


            ' ***** SET TABLE 3 OUTPUT ****
            pGPParam = pParamInfoArray.Element(3)
            ' Parameters 3 to 7 are paths inside the same geodatabase, for example
            ' C:\Proj\Processing.gdb\p_res_snap. The table numbers in the comments do not match
            ' the element indexes.
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut & "\p_res_snap")

            ' ***** SET TABLE 5 OUTPUT ****
            pGPParam = pParamInfoArray.Element(4)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut & "\catchment")

            pGPParam = pParamInfoArray.Element(5)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut & "\pp_catchment")

            pGPParam = pParamInfoArray.Element(6)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut & "\adj_catchment")

            pGPParam = pParamInfoArray.Element(7)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            ' Element 7 is the last one filled; with strProjTemplate set to D:\Work it receives
            ' D:\Work\Processing.gdb\p_res_catchment.
            pParamEdit.Value = dataType.CreateValue(strOut & "\p_res_catchment")
            ' Execute tool
            tool.Invoke(pParamInfoArray)

            ' Close tool under current selection tool
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            ' Any exception while loading, filling or invoking the tool is logged here rather than
            ' raised.
            LogError(ex, True, "")
        End Try
    End Sub

End Class
