' An ArcMap add-in button that starts the BenefitsReductionRatio tool from PTMA64.tbx. OnUpdate
' gates the button on the license key. OnClick checks the patch state and the PTMApp extension,
' then passes the Processing.gdb path under the project folder as the tool's only parameter, which
' is element 0.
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

Public Class clsReductionRatio
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    ''' <summary>
    ''' LK is set up again on every OnUpdate. The other field is not read anywhere in this class.
    ''' </summary>
    Private LK As New LicKey, _Settings As clsSettingsPTMA = Nothing

    Protected Overrides Sub OnClick()
        Try
            ' PatchValidation returning True stops the click before anything else runs.
            If PatchValidation() = True Then Exit Sub

            Dim Ext As clsExtensionPTMA = clsExtensionPTMA.GetExtension()
            If Ext Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar") : Exit Sub
            End If

            ExecutePythonTool("BenefitsReductionRatio")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' The literal key is copied straight into KeyCode. Every other stored value is first
        ' passed through DecryptLic.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            LK.KeyCode = DecryptLic
        End If
        ' Because Or does not short-circuit, all three fields are read. Any one of them being
        ' empty disables the button.
        If (LK.SerialNo = vbNullString Or LK.ProductID = vbNullString Or LK.OptValue = vbNullString) Then Enabled = False : Exit Sub
        ' Example: ExpDate is today. Then today < today + 1, so the button stays disabled on its
        ' last day.
        If LK.ExpDate < Date.Today.AddDays(1) Then Enabled = False : Exit Sub
        Enabled = True
    End Sub

    ' This Sub gets called when a Geoprocessing tool is executed.
    Private Sub ExecutePythonTool(ByVal strTool As String)
        Try
            Dim pGPUtilities As IGPToolCommandHelper2, pArray As IArray, pGPParameter As IGPParameter, pGPParameterEdit As IGPParameterEdit, pDatatype As IGPDataType, strValProcGDB As String
            pGPUtilities = New GPToolCommandHelper
            Dim toolPath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\Files\PTMA64.tbx"
            pGPUtilities.SetToolByName(toolPath, strTool)
            'GetParameterInfo
            pArray = pGPUtilities.Tool.ParameterInfo

            'Set the parameters
            strValProcGDB = My.Settings.strProjTemplate
            ' Here the variable holds the project folder itself, so Processing.gdb is appended
            ' for the check and when the parameter is built.
            If Directory.Exists(strValProcGDB & "\Processing.gdb") = False Then
                MsgBox("The processing geodatabase was not found at this location - " & strValProcGDB & "\Processing.gdb  Please verify your settings.", MsgBoxStyle.Exclamation) : Exit Sub
            End If
            pGPParameter = pArray.Element(0)
            pGPParameterEdit = pGPParameter
            pDatatype = pGPParameter.DataType
            ' The path built here is the same one checked above, so the tool gets exactly the
            ' folder that was confirmed to exist.
            pGPParameterEdit.Value = pDatatype.CreateValue(strValProcGDB & "\Processing.gdb")

            'Execute the Command Helper tool 
            pGPUtilities.Invoke(pArray)
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

End Class
