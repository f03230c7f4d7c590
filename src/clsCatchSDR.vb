Imports System.IO
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.GeoprocessingUI


Public Class clsCatchSDR
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Dim LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing

    Public Sub New()        
    End Sub

    Protected Overrides Sub OnClick()
        Try
            ' Nothing else happens when PatchValidation returns True.
            If PatchValidation() Then Exit Sub

            Dim pExt = clsExtensionPTMA.GetExtension
            If pExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "PTMApp Toolbar")
                Exit Sub
            End If

            ExecutePythonTool("CatchmentsDrainageSDR")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' The literal comparison decides the source of the key code: either the stored text itself
        ' or the result of DecryptLic.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Enabled = False
        Else
            ' Because the test is against tomorrow, the button turns off on the expiry day itself,
            ' not the day after.
            If LK.ExpDate < Date.Today.AddDays(1) Then
                Enabled = False
            Else
                Enabled = True
            End If
        End If
    End Sub

    'Method to run Python tool
    Private Sub ExecutePythonTool(ByVal strTool As String)

        ' This catch covers toolbox lookup, the parameter edits and Invoke. Errors are reported
        ' through LogError and do not reach OnClick.
        Try
            Dim pGPToolCommandHelper As IGPToolCommandHelper2 = New GPToolCommandHelper

            'Get .tbx path relative to Add-In path
            Dim tbxPath As String = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), "Files\PTMA64.tbx")
            ' The toolbox is located next to the assembly at run time. If it is moved out of the
            ' Files subfolder, this call fails.
            pGPToolCommandHelper.SetToolByName(tbxPath, strTool)

            'Assign parameters to IArrray
            Dim pParameters As IArray = pGPToolCommandHelper.Tool.ParameterInfo
            Dim fld As String
            ' For example, a template of D:\Work gives D:\Work\Processing.gdb as the workspace and
            ' D:\Work\Processing.gdb\overland_sdr as the output.
            Dim sGDB As String = My.Settings.strProjTemplate & "\Processing.gdb"

            ' The file geodatabase is a folder, so a directory test is enough to confirm that it
            ' exists.
            If Not Directory.Exists(sGDB) = True Then
                MsgBox("The processing geodatabase was not found at this location - " & sGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Element 0 takes the geodatabase itself. The indexes assume the tool's parameter
            ' order and would silently fill the wrong slot if that order changed.
            Dim pGPParam = CType(pParameters.Element(0), IGPParameter)
            Dim pGPParamEdit As IGPParameterEdit = pGPParam
            Dim pDType As IGPDataType = pGPParam.DataType
            fld = sGDB
            pGPParamEdit.Value = pDType.CreateValue(fld)

            ' Index 2 is set and index 1 is skipped, so the second parameter stays as
            ' ParameterInfo returned it.
            pGPParam = CType(pParameters.Element(2), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\overland_sdr"
            pGPParamEdit.Value = pDType.CreateValue(fld)
            
            ' Passes the partly filled array to the tool through the helper.
            pGPToolCommandHelper.Invoke(pParameters)

            ' Leaves ArcMap with no active tool afterwards.
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try

    End Sub

End Class
