Imports System.IO
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.GeoprocessingUI


Public Class clsCatchRunoff
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Dim LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing

    Public Sub New()        
    End Sub

    Protected Overrides Sub OnClick()
        Try
            ' A True result from PatchValidation cancels the click before any other check is made.
            If PatchValidation() Then Exit Sub

            Dim pExt = clsExtensionPTMA.GetExtension
            ' If the extension is missing, a warning is shown and ExecutePythonTool is not called.
            If pExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "PTMApp Toolbar")
                Exit Sub
            End If

            ExecutePythonTool("CatchmentsRunoff")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' Only a key that matches the literal exactly is used as it is. Every other value goes
        ' through DecryptLic before the fields below are read.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        ' Or evaluates all three tests, and a zero in any one of them turns the button off.
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Enabled = False
        Else
            ' Today's date plus one day is the threshold. An expiry on today's date falls below
            ' it, so the button is already disabled on that day.
            If LK.ExpDate < Date.Today.AddDays(1) Then
                Enabled = False
            Else
                Enabled = True
            End If
        End If
    End Sub

    'Method to run Python tool
    Private Sub ExecutePythonTool(ByVal strTool As String)

        ' Exceptions raised anywhere below, including an invalid tool name passed to
        ' SetToolByName, are caught and passed to LogError with the same arguments that OnClick
        ' uses.
        Try
            Dim pGPToolCommandHelper As IGPToolCommandHelper2 = New GPToolCommandHelper

            'Get .tbx path relative to Add-In path
            Dim tbxPath As String = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), "Files\PTMA64.tbx")
            ' The path is built from the executing assembly's location, so the toolbox must be
            ' installed in the Files subfolder beside the add-in DLL.
            pGPToolCommandHelper.SetToolByName(tbxPath, strTool)

            'Assign parameters to IArrray
            Dim pParameters As IArray = pGPToolCommandHelper.Tool.ParameterInfo
            Dim fld As String
            ' The path is built by plain concatenation. A template setting of D:\Work gives
            ' D:\Work\Processing.gdb, and outputs such as D:\Work\Processing.gdb\RO_vol_2yr.
            Dim sGDB As String = My.Settings.strProjTemplate & "\Processing.gdb"

            ' A file geodatabase is a directory, so an unset or mistyped template setting is
            ' caught here, before any parameter is touched.
            If Not Directory.Exists(sGDB) = True Then
                MsgBox("The processing geodatabase was not found at this location - " & sGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Indexes 0 to 6 must match the order in which the tool defines its parameters. Every
            ' element here is assigned, so none is left at its default.
            Dim pGPParam = CType(pParameters.Element(0), IGPParameter)
            Dim pGPParamEdit As IGPParameterEdit = pGPParam
            Dim pDType As IGPDataType = pGPParam.DataType
            fld = sGDB
            pGPParamEdit.Value = pDType.CreateValue(fld)

            ' Each CreateValue call converts the text into the data type declared by that
            ' parameter.
            pGPParam = CType(pParameters.Element(1), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\RO_vol_2yr"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            pGPParam = CType(pParameters.Element(2), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\RO_vol_10yr"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            pGPParam = CType(pParameters.Element(3), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\PeakQ_2yr"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            pGPParam = CType(pParameters.Element(4), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\PeakQ_10yr"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            pGPParam = CType(pParameters.Element(5), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\runoff_depth_2"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            pGPParam = CType(pParameters.Element(6), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\runoff_depth_10"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            ' The helper receives the array with all seven values in place.
            pGPToolCommandHelper.Invoke(pParameters)

            ' Resets ArcMap's current tool to none after the call.
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try

    End Sub

End Class
