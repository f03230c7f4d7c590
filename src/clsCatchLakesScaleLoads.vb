' Adds an ArcMap toolbar button that runs the BenefitsLakeScaleLoads tool from the PTMA64 toolbox
' in the add-in's Files folder. OnClick checks the patch and the PTMApp extension.
' ExecutePythonTool then sets parameter 0 to the project's Processing.gdb path and parameters 2
' and 3 to two tables inside it, and invokes the tool. OnUpdate enables the button only while the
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

Public Class clsCatchLakesScaleLoads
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
            ExecutePythonTool("BenefitsLakeScaleLoads")
        Catch ex As Exception
            LogError(ex, True, "")
        End Try



    End Sub

    Protected Overrides Sub OnUpdate()
        ' This runs on each button refresh. A setting equal to this literal becomes the key code
        ' directly, and any other value is replaced by DecryptLic's result.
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
            Dim strOut As String

            strOut = My.Settings.strProjTemplate & "\Processing.gdb"
            ' A file geodatabase is a folder, so Directory.Exists decides; if it is missing, the
            ' user sees the path and no parameter is set.
            If Not Directory.Exists(strOut) Then
                MsgBox("The processing geodatabase was not found at this location - " & strOut & _
                      "  Please verify your settings.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' ***** SET GEODATABASE OUTPUT ****
            pGPParam = pParamInfoArray.Element(0)
            ' Element 1 is skipped and is left as the tool defines it; only elements 0, 2 and 3
            ' receive paths.
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut)


            ' ***** SET TABLE 3 OUTPUT ****
            pGPParam = pParamInfoArray.Element(2)
            ' Parameters 2 and 3 are tables in the same geodatabase, for example
            ' C:\Proj\Processing.gdb\table_treat_train_catch. The table number in the comment
            ' above does not match the index.
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut & "\table_treat_train_catch")

            ' ***** SET TABLE OUTPUT ****
            pGPParam = pParamInfoArray.Element(3)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            ' With strProjTemplate set to D:\Work, this becomes
            ' D:\Work\Processing.gdb\table_treat_train_p_res.
            pParamEdit.Value = dataType.CreateValue(strOut & "\table_treat_train_p_res")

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
