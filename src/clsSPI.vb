' An ArcMap add-in button that starts CatchmentsSPICalculator from PTMA64.tbx. OnUpdate enables it
' from the license key fields and expiry. OnClick checks the patch state and the PTMApp extension.
' ExecutePythonTool then verifies that the project's Processing.gdb exists, places it in parameter
' 0 and places the spi path inside it in parameter 2, leaving parameter 1 unset before invoking
' the tool.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.GeoprocessingUI
Imports ESRI.ArcGIS.esriSystem
Imports Microsoft.Win32
Imports System.IO
Imports System.Reflection

Public Class clsSPI
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Private LK As New LicKey, _Settings As clsSettingsPTMA = Nothing

    Protected Overrides Sub OnClick()
        Try
            ' A True result from PatchValidation ends the click early.
            If PatchValidation() = True Then Exit Sub

            Dim Ext As clsExtensionPTMA = clsExtensionPTMA.GetExtension()
            If Ext Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar") : Exit Sub
            End If

            ExecutePythonTool("CatchmentsSPICalculator")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' The literal setting is taken as the key code unchanged. All other values are decoded by
        ' DecryptLic.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            LK.KeyCode = DecryptLic
        End If
        ' An empty serial number, product ID or option value disables the button.
        If (LK.SerialNo = vbNullString Or LK.ProductID = vbNullString Or LK.OptValue = vbNullString) Then Enabled = False : Exit Sub
        ' ExpDate must be at least tomorrow to stay enabled. An expiry of today disables it.
        If LK.ExpDate < Date.Today.AddDays(1) Then Enabled = False : Exit Sub
        Enabled = True
    End Sub

    ' This Sub gets called when a Geoprocessing tool is executed.
    Private Sub ExecutePythonTool(ByVal strTool As String)
        Try
            Dim pGPUtilities As IGPToolCommandHelper2, pArray As IArray, pGPParameter As IGPParameter, pGPParameterEdit As IGPParameterEdit, pDatatype As IGPDataType, strVal As String
            pGPUtilities = New GPToolCommandHelper
            Dim toolPath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\Files\PTMA64.tbx"
            pGPUtilities.SetToolByName(toolPath, strTool)
            'GetParameterInfo
            pArray = pGPUtilities.Tool.ParameterInfo

            'Set the parameters
            strVal = My.Settings.strProjTemplate & "\Processing.gdb"
            ' If the folder is missing, the user is told the path that was tried and the tool is
            ' not opened.
            If Directory.Exists(strVal) = False Then
                MsgBox("The processing geodatabase was not found at this location - " & strVal & "  Please verify your settings.", MsgBoxStyle.Exclamation) : Exit Sub
            End If
            pGPParameter = pArray.Element(0)
            pGPParameterEdit = pGPParameter
            pDatatype = pGPParameter.DataType
            pGPParameterEdit.Value = pDatatype.CreateValue(strVal)

            ' Index 2, not 1, receives the spi output. Parameter 1 keeps whatever default the tool
            ' supplies.
            pGPParameter = pArray.Element(2)
            pGPParameterEdit = pGPParameter
            pDatatype = pGPParameter.DataType
            pGPParameterEdit.Value = pDatatype.CreateValue(strVal & "\spi")


            'Execute the Command Helper tool 
            pGPUtilities.Invoke(pArray)
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

End Class
