' An ArcMap add-in button that starts BenefitsAttachtoCatch from the PTMA64.tbx toolbox. OnUpdate
' enables the button only for a license key with a serial number, product ID, option value and an
' expiry after today. OnClick runs PatchValidation and the extension lookup, then sets parameter 0
' to the project's Processing.gdb and parameter 1 to table_BA_BMP_All_Catchment inside it before
' invoking the tool.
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

Public Class clsScenarioAnalysis
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Private LK As New LicKey, _Settings As clsSettingsPTMA = Nothing
    Protected Overrides Sub OnClick()
        Try
            ' The click ends here when PatchValidation reports True.
            If PatchValidation() = True Then Exit Sub

            Dim Ext As clsExtensionPTMA = clsExtensionPTMA.GetExtension()
            If Ext Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar") : Exit Sub
            End If

            ExecutePythonTool("BenefitsAttachtoCatch")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' The literal key is used as is. Every other setting value is decoded with DecryptLic.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            LK.KeyCode = DecryptLic
        End If
        If (LK.SerialNo = vbNullString Or LK.ProductID = vbNullString Or LK.OptValue = vbNullString) Then Enabled = False : Exit Sub
        ' With ExpDate equal to today, today < today + 1 is true, so the button is disabled on the
        ' expiry date.
        If LK.ExpDate < Date.Today.AddDays(1) Then Enabled = False : Exit Sub
        Enabled = True
    End Sub

    ' This Sub gets called when a Geoprocessing tool is executed.
    Private Sub ExecutePythonTool(ByVal strTool As String)
        Try
            Dim pGPUtilities As IGPToolCommandHelper2, pArray As IArray, pGPParameter As IGPParameter, pGPParameterEdit As IGPParameterEdit, pDatatype As IGPDataType, strVal As String
            pGPUtilities = New GPToolCommandHelper
            ' The toolbox path depends on where the add-in assembly is loaded from, so
            ' Files\PTMA64.tbx must ship beside it.
            Dim toolPath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\Files\PTMA64.tbx"
            pGPUtilities.SetToolByName(toolPath, strTool)
            'GetParameterInfo
            pArray = pGPUtilities.Tool.ParameterInfo

            'Set the parameters
            strVal = My.Settings.strProjTemplate & "\Processing.gdb"
            ' A missing Processing.gdb stops the launch with a message that names the full path
            ' that was tried.
            If Directory.Exists(strVal) = False Then
                MsgBox("The processing geodatabase was not found at this location - " & strVal & "  Please verify your settings.", MsgBoxStyle.Exclamation) : Exit Sub
            End If
            pGPParameter = pArray.Element(0)
            pGPParameterEdit = pGPParameter
            pDatatype = pGPParameter.DataType
            pGPParameterEdit.Value = pDatatype.CreateValue(strVal)

            ' The second parameter names table_BA_BMP_All_Catchment inside the same Processing.gdb
            ' as the first.
            pGPParameter = pArray.Element(1)
            pGPParameterEdit = pGPParameter
            pDatatype = pGPParameter.DataType
            pGPParameterEdit.Value = pDatatype.CreateValue(strVal & "\table_BA_BMP_All_Catchment")

            'Execute the Command Helper tool 
            pGPUtilities.Invoke(pArray)
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

End Class
