' Adds a toolbar button that opens the catchment travel-time geoprocessing tool from the toolbox
' shipped in the add-in's Files folder. OnUpdate enables the button only while the key held in LK
' is complete and unexpired. OnClick runs the patch check and the extension lookup, then calls
' ExecutePythonTool. ExecutePythonTool builds the processing geodatabase path from the project
' template setting, fills the tool's first two parameters with it, and invokes the tool.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.GeoprocessingUI
Imports System.IO
Imports System.Reflection

Public Class clsCatchTT
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    ''' <summary>
    ''' Reused on every OnUpdate call; its KeyCode is reassigned each time, so the serial, product,
    ''' option and expiry fields always reflect the current setting or the text decrypted when the
    ''' extension started.
    ''' </summary>
    Private LK As New LicKey
    Private _Settings As clsSettingsPTMA = Nothing

    Public Sub New()

    End Sub

    ''' <summary>
    ''' If PatchValidation returns True, the click ends before the extension lookup and before any
    ''' tool is run.
    ''' </summary>
    Protected Overrides Sub OnClick()
        Try

            'Patch Validation to address any mods needed to older projects
            If PatchValidation() = True Then Return

            Dim pExtension As clsExtensionPTMA
            pExtension = clsExtensionPTMA.GetExtension
            If pExtension Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Return
            End If

            ExecutePythonTool("CatchmentsTraveltime")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            LK.KeyCode = DecryptLic
        End If

        ' The button is disabled unless all three key fields are nonzero and the expiry date is no
        ' earlier than tomorrow. A key that expires today already disables it, because today is
        ' earlier than today plus one day.
        If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
            Me.Enabled = False
        ElseIf LK.ExpDate < Date.Today.AddDays(1) Then
            Me.Enabled = False
        Else
            Me.Enabled = True
        End If

    End Sub

    Private Sub ExecutePythonTool(strTool As String)
        Try
            ' The toolbox path is resolved next to the running add-in assembly, so the tool name
            ' passed in has to exist in that packaged toolbox.
            Dim strToolbox As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Files\PTMA64.tbx"
            Dim GPTool As IGPToolCommandHelper2 = New GPToolCommandHelper
            GPTool.SetToolByName(strToolbox, strTool)
            Dim GPParams As IArray = GPTool.Tool.ParameterInfo
            Dim GPParam As IGPParameter
            Dim GPParamEdit As IGPParameterEdit
            Dim GPDatatype As IGPDataType
            Dim GPVariable As String

            Dim strWorkspaceName As String = My.Settings.strProjTemplate & "\Processing.gdb"
            ' A file geodatabase is a folder on disk, so Directory.Exists is enough to detect it.
            ' If it is missing, the user is told the path and nothing is invoked.
            If Directory.Exists(strWorkspaceName) = False Then
                MsgBox("The processing geodatabase was not found at this location - " & strWorkspaceName & "  Please verify your settings.", vbExclamation, Nothing)
                Exit Sub
            End If

            'Traveltime Network ##
            GPParam = GPParams.Element(0)
            ' Parameters are filled by position in the order the toolbox defines them, and each
            ' value is built from the path string by that parameter's own data type. With a
            ' template folder T, the tool receives T\Processing.gdb and then
            ' T\Processing.gdb\tt_overland.
            GPParamEdit = CType(GPParam, IGPParameterEdit)
            GPDatatype = GPParam.DataType
            GPVariable = strWorkspaceName
            GPParamEdit.Value = GPDatatype.CreateValue(GPVariable)
            GPParam = GPParams.Element(1)
            GPParamEdit = CType(GPParam, IGPParameterEdit)
            GPDatatype = GPParam.DataType
            GPVariable = strWorkspaceName & "\tt_overland"
            GPParamEdit.Value = GPDatatype.CreateValue(GPVariable)

            GPTool.Invoke(GPParams)

            'deactivate
            My.ArcMap.Application.CurrentTool = Nothing

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

End Class
