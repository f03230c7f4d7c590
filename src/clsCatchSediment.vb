Imports System.IO
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.GeoprocessingUI


Public Class clsCatchSediment
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Dim LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing

    Public Sub New()        
    End Sub

    Protected Overrides Sub OnClick()
        Try
            ' A True from PatchValidation stops the click here.
            If PatchValidation() Then Exit Sub

            Dim pExt = clsExtensionPTMA.GetExtension
            ' The tool is only started when the extension object is found.
            If pExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "PTMApp Toolbar")
                Exit Sub
            End If

            ExecutePythonTool("CatchmentsDownstreamSedimentRouting")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' Only an exact match with the literal keeps the stored key as it is. Otherwise DecryptLic
        ' supplies the key code that the checks below read.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        ' All three fields must be nonzero for the button to be enabled.
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Enabled = False
        Else
            ' An expiry date before tomorrow, which includes today, disables the button.
            If LK.ExpDate < Date.Today.AddDays(1) Then
                Enabled = False
            Else
                Enabled = True
            End If
        End If
    End Sub

    'Method to run Python tool
    Private Sub ExecutePythonTool(ByVal strTool As String)

        ' Any exception from the toolbox lookup, the parameter edits or Invoke is caught here and
        ' logged. The click handler never sees it.
        Try
            Dim pGPToolCommandHelper As IGPToolCommandHelper2 = New GPToolCommandHelper

            'Get .tbx path relative to Add-In path
            Dim tbxPath As String = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), "Files\PTMA64.tbx")
            ' The toolbox path is derived from the executing assembly's directory plus
            ' Files\PTMA64.tbx. The tool name then selects one tool within that toolbox.
            pGPToolCommandHelper.SetToolByName(tbxPath, strTool)

            'Assign parameters to IArrray
            Dim pParameters As IArray = pGPToolCommandHelper.Tool.ParameterInfo
            Dim fld As String
            ' The template setting is joined with a fixed subfolder name. D:\Work becomes
            ' D:\Work\Processing.gdb, and outputs such as D:\Work\Processing.gdb\Sed_mass follow
            ' the same pattern.
            Dim sGDB As String = My.Settings.strProjTemplate & "\Processing.gdb"

            ' This check runs before any parameter is edited, so a wrong setting shows a message
            ' and leaves the tool unopened.
            If Not Directory.Exists(sGDB) = True Then
                MsgBox("The processing geodatabase was not found at this location - " & sGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' The parameter indexes must agree with the tool's parameter order in the toolbox.
            ' CreateValue builds a value of each parameter's own data type from the text.
            Dim pGPParam = CType(pParameters.Element(0), IGPParameter)
            Dim pGPParamEdit As IGPParameterEdit = pGPParam
            Dim pDType As IGPDataType = pGPParam.DataType
            fld = sGDB
            pGPParamEdit.Value = pDType.CreateValue(fld)

            pGPParam = CType(pParameters.Element(2), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\Sed_mass"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            ' The three output paths differ only by suffix and go into consecutive slots 2, 3 and
            ' 4.
            pGPParam = CType(pParameters.Element(3), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\Sed_mass_fl"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            pGPParam = CType(pParameters.Element(4), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\Sed_mass_fl_acc"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            ' Any element that was not set keeps the value that ParameterInfo supplied.
            pGPToolCommandHelper.Invoke(pParameters)

            ' Clears ArcMap's current tool after the call.
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try

    End Sub

End Class
