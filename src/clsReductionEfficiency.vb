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

Public Class clsReductionEfficiency
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    ''' <summary>
    ''' OnUpdate sets a new KeyCode on LK each time it runs and then reads the fields that come from
    ''' that key.
    ''' </summary>
    Private LK As New LicKey, _Settings As clsSettingsPTMA = Nothing

    Protected Overrides Sub OnClick()
        Try
            ' When PatchValidation returns True, the click ends before the extension lookup and
            ' before any tool starts.
            If PatchValidation() = True Then Exit Sub

            Dim Ext As clsExtensionPTMA = clsExtensionPTMA.GetExtension()
            If Ext Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar") : Exit Sub
            End If

            ExecutePythonTool("BenefitsReductionEfficiency")

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
        ' If the stored key equals this literal, it becomes the key code as is. Any other value
        ' goes through DecryptLic first.
        If My.Settings.LicKeyPTMA = "ABCDEFG" Then
            LK.KeyCode = My.Settings.LicKeyPTMA
        Else
            LK.KeyCode = DecryptLic
        End If
        If (LK.SerialNo = vbNullString Or LK.ProductID = vbNullString Or LK.OptValue = vbNullString) Then Enabled = False : Exit Sub
        ' Adding one day means a key that expires today already disables the button. For a
        ' date-only ExpDate equal to today, today < tomorrow holds.
        If LK.ExpDate < Date.Today.AddDays(1) Then Enabled = False : Exit Sub
        Enabled = True
    End Sub

    ' This Sub gets called when a Geoprocessing tool is executed.
    Private Sub ExecutePythonTool(ByVal strTool As String)
        Try
            Dim pGPUtilities As IGPToolCommandHelper2, pArray As IArray, pGPParameter As IGPParameter, pGPParameterEdit As IGPParameterEdit, pDatatype As IGPDataType, strValProcGDB As String, strBaseGDB As String
            pGPUtilities = New GPToolCommandHelper
            Dim toolPath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\Files\PTMA64.tbx"
            pGPUtilities.SetToolByName(toolPath, strTool)
            'GetParameterInfo
            pArray = pGPUtilities.Tool.ParameterInfo

            'Set the parameters
            strValProcGDB = My.Settings.strProjTemplate & "\Processing.gdb"
            strBaseGDB = My.Settings.strProjTemplate & "\Base.gdb"
            ' Both geodatabases are checked before any parameter is set, so the tool is never
            ' started with a missing path.
            If Directory.Exists(strValProcGDB) = False Then
                MsgBox("The processing geodatabase was not found at this location - " & strValProcGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation) : Exit Sub
            End If
            If Directory.Exists(strBaseGDB) = False Then
                MsgBox("The base geodatabase was not found at this location - " & strBaseGDB & "  Please verify your settings.", MsgBoxStyle.Exclamation) : Exit Sub
            End If
            ' Element 0 takes the processing geodatabase and element 1 takes table_treat inside
            ' Base.gdb. These indexes must follow the parameter order in the toolbox.
            pGPParameter = pArray.Element(0)
            pGPParameterEdit = pGPParameter
            pDatatype = pGPParameter.DataType
            pGPParameterEdit.Value = pDatatype.CreateValue(strValProcGDB)

            pGPParameter = pArray.Element(1)
            pGPParameterEdit = pGPParameter
            pDatatype = pGPParameter.DataType
            pGPParameterEdit.Value = pDatatype.CreateValue(strBaseGDB & "\table_treat")

            'Execute the Command Helper tool 
            pGPUtilities.Invoke(pArray)
            My.ArcMap.Application.CurrentTool = Nothing
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

End Class
