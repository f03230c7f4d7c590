' Adds an ArcMap toolbar button that runs the BMPexclude tool from the PTMA64 toolbox in the
' add-in's Files folder. OnUpdate enables the button only while the license key has a serial
' number, product ID, option value and an expiry after today. OnClick checks the patch and the
' PTMApp extension, then ExecutePythonTool fills the tool's first parameter with the project's
' Processing.gdb path and invokes the tool.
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


Public Class clsBMPexclusion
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

            ExecutePythonTool("BMPexclude")
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' When the stored setting equals this literal it is used directly as the key code; any
        ' other value is replaced by what DecryptLic returns.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        If LK.SerialNo = 0 Or LK.ProductID = Nothing Or LK.OptValue = Nothing Then Enabled = False : Exit Sub
        ' Because the comparison is with tomorrow, an expiry anywhere on today's date already
        ' disables the button.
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
            ' A file geodatabase is a folder, so Directory.Exists is the test; when it fails, the
            ' user sees the full path and the tool is not invoked.
            If Not Directory.Exists(strOut) Then
                MsgBox("The processing geodatabase was not found at this location - " & strOut & _
                      "  Please verify your settings.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            pGPParam = pParamInfoArray.Element(0)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            pParamEdit.Value = dataType.CreateValue(strOut)

            tool.Invoke(pParamInfoArray)

            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            ' Any exception while loading, filling or invoking the tool is logged here instead of
            ' being raised to ArcMap.
            LogError(ex, True, "")
        End Try
    End Sub

End Class
