' Adds an ArcMap toolbar button that runs the BMPsuitability tool from the PTMA64 toolbox in the
' add-in's Files folder. OnClick first refuses one specific ArcMap build. It then checks the patch
' and the PTMApp extension, and ExecutePythonTool fills the tool's first parameter with the
' project's Processing.gdb path and invokes the tool. OnUpdate separately keeps the button enabled
' only while the license key is complete and unexpired.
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


Public Class clsBMPsuitability
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Private LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing

    Public Sub New()

    End Sub

    Protected Overrides Sub OnClick()
        Try
            'Check to see if using compatible version of ArcMap
            Dim strVersion As String = System.Diagnostics.Process.GetCurrentProcess().MainModule.FileVersionInfo.FileVersion
            ' The version is read from the running ArcMap executable, so only this exact build
            ' string is blocked; any other build, older or newer, passes.
            If strVersion = "10.5.0.6491" Then
                MsgBox("BMP Suitability is not compatible with this version of ArcMap.  Please use a different version.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Exit Sub
            End If

            ' check license
            If PatchValidation() Then Exit Sub

            Dim CurExt As clsExtensionPTMA = CType(clsExtensionPTMA.GetExtension, clsExtensionPTMA)
            If CurExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Exit Sub
            End If

            ' execute tool
            ExecutePythonTool("BMPsuitability")
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' This runs on every button refresh, so the key code is reassigned each time. A setting
        ' equal to this literal is used directly, and anything else goes through DecryptLic.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        If LK.SerialNo = 0 Or LK.ProductID = Nothing Or LK.OptValue = Nothing Then Enabled = False : Exit Sub
        ' An expiry on today's date or earlier disables the button, because it falls before the
        ' start of tomorrow.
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
            If Not Directory.Exists(strOut) Then
                MsgBox("The processing geodatabase was not found at this location - " & strOut & _
                      "  Please verify your settings.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            pGPParam = pParamInfoArray.Element(0)
            pParamEdit = pGPParam
            dataType = pGPParam.DataType
            ' Element 0 must be the tool's geodatabase input; CreateValue converts the path text
            ' into that parameter's own data type.
            pParamEdit.Value = dataType.CreateValue(strOut)

            tool.Invoke(pParamInfoArray)

            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

End Class
