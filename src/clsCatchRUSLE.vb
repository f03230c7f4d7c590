' Adds a toolbar button that opens the CatchmentsRUSLEcalculation tool from the PTMA64 toolbox
' shipped with the add-in, with its parameters already filled. OnUpdate turns the button on or off
' from the licence fields, and ArcMap calls it repeatedly. OnClick checks the patch state and the
' extension before calling ExecutePythonTool. ExecutePythonTool sets parameters 0, 2 and 3 to the
' processing geodatabase and two items inside it, and leaves parameter 1 at the tool's default.
Imports System.IO
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.GeoprocessingUI


Public Class clsCatchRUSLE
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Dim LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing

    Public Sub New()        
    End Sub

    Protected Overrides Sub OnClick()
        Try
            ' When PatchValidation returns True, the click stops here and no tool is started.
            If PatchValidation() Then Exit Sub

            Dim pExt = clsExtensionPTMA.GetExtension
            ' Without the extension the tool is never reached, so nothing runs until the user
            ' dismisses the warning.
            If pExt Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "PTMApp Toolbar")
                Exit Sub
            End If

            ExecutePythonTool("CatchmentsRUSLEcalculation")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' A stored key equal to the literal is used as the key code unchanged. Any other stored
        ' value is replaced by what DecryptLic returns.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then LK.KeyCode = My.Settings.LicKeyPTMA Else LK.KeyCode = DecryptLic
        ' If any one of the three fields is zero, the button is disabled whatever the expiry date
        ' is.
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Enabled = False
        Else
            ' The comparison is made against tomorrow, so an expiry equal to today already
            ' disables the button. Today plus one day is later than today, so the test is true.
            If LK.ExpDate < Date.Today.AddDays(1) Then
                Enabled = False
            Else
                Enabled = True
            End If
        End If
    End Sub

    'Method to run Python tool
    Private Sub ExecutePythonTool(ByVal strTool As String)

        ' Any failure in here, including an unknown toolbox or tool name in SetToolByName, ends up
        ' in LogError. SetToolByName runs before the geodatabase check below.
        Try
            Dim pGPToolCommandHelper As IGPToolCommandHelper2 = New GPToolCommandHelper

            'Get .tbx path relative to Add-In path
            Dim tbxPath As String = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), "Files\PTMA64.tbx")
            ' The toolbox is found relative to the add-in assembly's folder, so Files\PTMA64.tbx
            ' must sit under that folder.
            pGPToolCommandHelper.SetToolByName(tbxPath, strTool)

            'Assign parameters to IArrray
            Dim pParameters As IArray = pGPToolCommandHelper.Tool.ParameterInfo
            Dim fld As String, fld2 As String
            ' A file geodatabase is a folder on disk, which is why Directory.Exists is used to
            ' test for it. For example, a template setting of D:\Work gives
            ' D:\Work\Processing.gdb.
            Dim sGDB As String = My.Settings.strProjTemplate & "\Processing.gdb"
            fld2 = "fdr_surf"

            If Not Directory.Exists(sGDB) = True Then
                MsgBox("The processing geodatabase was not found at this location - " & sGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Element indexes follow the tool's parameter order in the toolbox. CreateValue turns
            ' the path text into a value of that parameter's own data type.
            Dim pGPParam = CType(pParameters.Element(0), IGPParameter)
            Dim pGPParamEdit As IGPParameterEdit = pGPParam
            Dim pDType As IGPDataType = pGPParam.DataType
            fld = sGDB
            pGPParamEdit.Value = pDType.CreateValue(fld)

            pGPParam = CType(pParameters.Element(2), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\Sed_mass_raw"
            pGPParamEdit.Value = pDType.CreateValue(fld)

            pGPParam = CType(pParameters.Element(3), IGPParameter)
            pGPParamEdit = pGPParam
            pDType = pGPParam.DataType
            fld = sGDB & "\ls_factor"
            pGPParamEdit.Value = pDType.CreateValue(fld)


            ' The whole array is passed in, so any element not set above keeps the value that
            ' ParameterInfo supplied.
            pGPToolCommandHelper.Invoke(pParameters)

            ' Clears ArcMap's active tool once the call returns.
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try

    End Sub

End Class
