Imports System.IO
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.GeoprocessingUI


Public Class clsCatchTN
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Dim LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing

    Public Sub New()        
    End Sub

    Protected Overrides Sub OnClick()
        Try
            ' When PatchValidation returns True, the rest of the click is skipped.
            If PatchValidation() Then Exit Sub

            Dim pExt = clsExtensionPTMA.GetExtension
            ' If the extension cannot be found, the user is warned and no tool is opened.
            If pExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "PTMApp Toolbar")
                Exit Sub
            End If

            ExecutePythonTool("CatchmentsTN")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' The stored key is used directly only when it equals the literal. In every other case the
        ' key code comes from DecryptLic.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        ' A zero in any of the three fields disables the button before the date is even looked at.
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Enabled = False
        Else
            ' Tomorrow is the cut-off, so the button goes off on the expiry date itself.
            If LK.ExpDate < Date.Today.AddDays(1) Then
                Enabled = False
            Else
                Enabled = True
            End If
        End If
    End Sub

    'Method to run Python tool
    Private Sub ExecutePythonTool(ByVal strTool As String)

        ' All errors below are logged through LogError, including a bad toolbox path or tool name
        ' raised by SetToolByName.
        Try
            Dim pGPToolCommandHelper As IGPToolCommandHelper2 = New GPToolCommandHelper

            'Get .tbx path relative to Add-In path
            Dim tbxPath As String = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), "Files\PTMA64.tbx")
            ' The toolbox path depends on where the add-in assembly is loaded from.
            ' Files\PTMA64.tbx has to be present there.
            pGPToolCommandHelper.SetToolByName(tbxPath, strTool)

            'Assign parameters to IArrray
            Dim pParameters As IArray = pGPToolCommandHelper.Tool.ParameterInfo
            Dim fld As String
            ' For example, a template setting of D:\Work gives D:\Work\Processing.gdb, and the
            ' outputs become D:\Work\Processing.gdb\TN_mass and so on.
            Dim sGDB As String = My.Settings.strProjTemplate & "\Processing.gdb"

            ' A file geodatabase is stored as a folder, so Directory.Exists tells whether it is
            ' present.
            If Not Directory.Exists(sGDB) = True Then
                MsgBox("The processing geodatabase was not found at this location - " & sGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' The indexes are tied to the tool's parameter order. CreateValue converts each path
            ' string into the parameter's declared data type.
            Dim pGPParam = CType(pParameters.Element(0), IGPParameter)
            Dim pGPParamEdit As IGPParameterEdit = pGPParam
            Dim pDType As IGPDataType = pGPParam.DataType
            fld = sGDB
            pGPParamEdit.Value = pDType.CreateValue(fld)

            ' Slot 1 is skipped, and the three TN outputs take slots 2 to 4 in that order.
            pGPParam = CType(pParameters.Element(2), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\TN_mass"
            pGPParamEdit.Value = pDType.CreateValue(fld)
            pGPParam = CType(pParameters.Element(3), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\TN_mass_fl"
            pGPParamEdit.Value = pDType.CreateValue(fld)
            pGPParam = CType(pParameters.Element(4), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\TN_mass_fl_acc"
            pGPParamEdit.Value = pDType.CreateValue(fld)
            
            ' Parameters that were not edited keep the values that ParameterInfo returned.
            pGPToolCommandHelper.Invoke(pParameters)

            ' Resets ArcMap's active tool to none.
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try

    End Sub

End Class
