' Provides the add-in's extension object, which the buttons look up through GetExtension to
' confirm it is loaded. At startup it runs a Python installer script, puts the stored license key
' text into the shared DecryptLic value that the buttons' OnUpdate reads, and, for a valid key,
' writes an encoded loader file into the Files folder. At shutdown, the last running ArcMap
' deletes that file. The constructor stores the instance in a shared field, which is what
' GetExtension returns.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geoprocessing
Imports System.IO
Imports System.IO.Compression
Imports System.Reflection

Public Class clsExtensionPTMA
    Inherits ESRI.ArcGIS.Desktop.AddIns.Extension

    Private LK As New LicKey
    ''' <summary>
    ''' Kept as a field so the catch block in OnStartup can close it if writing fails partway.
    ''' </summary>
    Private fileWriter As System.IO.StreamWriter
    Private _ExtensionState As esriExtensionState
    Private _AdminSettings As clsSettingsPTMA
    Private _Settings As clsSettingsPTMA

    ''' <summary>
    ''' ArcMap constructs this object, and the constructor records the shared instance, so
    ''' GetExtension can return it even before OnStartup has fired.
    ''' </summary>
    Public Sub New()

        'Set the singleton instance for the extension object.
        s_extension = Me

    End Sub

    Protected Overrides Sub OnStartup()
        Try

            Dim bAuthLic As Boolean

            'Install the restricted python modules
            InitializePythonLib()

            ' The resulting key text goes into DecryptLic, the value each button's OnUpdate
            ' assigns to its own key. A setting equal to the literal is used as is, and any other
            ' setting is decrypted first.
            If My.Settings.LicKeyPTMA = "ABCDEFG" Then
                DecryptLic = My.Settings.LicKeyPTMA
            Else
                DecryptLic = DecryptStringAES(My.Settings.LicKeyPTMA, "LICENSE_PASSPHRASE_PLACEHOLDER")
            End If

            LK.KeyCode = DecryptLic

            ' This is the same validity rule the buttons apply: nonzero serial, product and option
            ' values and an expiry of tomorrow or later. Only a valid key gets the loader file
            ' written.
            If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
                bAuthLic = False
            ElseIf LK.ExpDate < Date.Today.AddDays(1) Then
                bAuthLic = False
            Else
                bAuthLic = True
            End If

            If bAuthLic = True Then
                Dim strFilePath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Files\HEIloadcore.py"

                If Not System.IO.File.Exists(strFilePath) Then System.IO.File.Delete(strFilePath)
                ' File.Create followed by Dispose leaves an empty file, so the append-mode writer
                ' opened next starts from empty content and the file ends up holding only the
                ' encoded string.
                System.IO.File.Create(strFilePath).Dispose()
                fileWriter = My.Computer.FileSystem.OpenTextFileWriter(strFilePath, True)

                'write version string to py file
                Dim strPathVer As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Files\HEIversion.py"
                ' The version text is read from a fixed position in HEIversion.py, and its first
                ' eight characters are dropped. A shorter line makes Substring throw, which lands
                ' in the catch below.
                Dim strVer As String = ReadALine(strPathVer, 15, 11)
                strVer = strVer.Substring(8)

                ' The version text sits between two fixed strings; the whole is UTF-8 encoded and
                ' written as one base64 line.
                Dim byteData() As Byte = System.Text.Encoding.UTF8.GetBytes("LOADER_KEY_PART1_PLACEHOLDER-" & strVer & "LOADER_KEY_PART2_PLACEHOLDER")
                Dim str64Data As String = Convert.ToBase64String(byteData)

                fileWriter.Write(str64Data)
                fileWriter.Close()
            End If

        Catch ex As System.Exception
            ' Closes the writer if it was opened, releasing the file before the error message
            ' appears.
            If fileWriter IsNot Nothing Then fileWriter.Close()
            MsgBox("Error loading extension!", MsgBoxStyle.Critical, "PTMApp Toolbar Error")
        End Try
    End Sub

    Protected Overrides Sub OnShutdown()
        ' Counts every ArcMap process, including this one. The loader file is deleted only when no
        ' other instance is running, so another open ArcMap still finds it.
        Dim aProcess As Process() = Process.GetProcessesByName("ArcMap")

        If aProcess.Length < 2 Then
            Dim strFilePath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Files\HEIloadcore.py"
            If System.IO.File.Exists(strFilePath) Then System.IO.File.Delete(strFilePath)
        End If
    End Sub

    Private Sub InitializePythonLib()
        Try
            'Run the installer script to initialize the python module
            Dim strScriptPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Files\HEIinstall.py"
            ' The installer runs through cmd with a fixed interpreter path. The script path is
            ' quoted so that folders with spaces stay one argument, and 0.1 is passed to the
            ' script.
            Dim strRunHEIinstall As String = "C:\Python27\ArcGIS10.6\python """ & strScriptPath & """ 0.1"

            Dim processInfo As ProcessStartInfo
            Dim proc As Process

            processInfo = New ProcessStartInfo("cmd", "/c " & strRunHEIinstall)
            ' Standard output is redirected, with no shell and no window, so the script's one-word
            ' result can be read back silently.
            processInfo.RedirectStandardOutput = True
            processInfo.UseShellExecute = False
            processInfo.CreateNoWindow = True

            proc = New Process()
            proc.StartInfo = processInfo
            proc.Start()

            ' *** Read the streams ***
            Dim output As String = ""

            ' Output is read to the end before WaitForExit; waiting first could block if the
            ' script fills the output pipe.
            Using reader As StreamReader = proc.StandardOutput
                output = reader.ReadToEnd().Trim ' pick up STDOUT
            End Using
            Select Case output
                Case "installed"
                Case "already"
                Case "updated"
                Case "error"
            End Select

            proc.WaitForExit()
            proc.Close()
        Catch ex As Exception
            ' Errors only show their message, so startup carries on to the license check.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Retrieve the singleton instance to this extension defined in the Config.esriAddinX.xml file
    ''' </summary>
    ''' <returns></returns>
    Friend Shared Function GetExtension() As Object
        ' If FindExtensionByCLSID cannot produce the extension, s_extension stays Nothing and
        ' callers show their own "not found" warning.
        If s_extension Is Nothing Then
            'The extension is not yet instantiated (OnStartup was not fired yet.)
            'To avoid any issues we will force it's instantiation by using the FindExtension function.
            'This is required only if the extension is referenced from other parts of the add-in like buttons, tools, etc.
            Dim UID As ESRI.ArcGIS.esriSystem.UID = New ESRI.ArcGIS.esriSystem.UIDClass
            UID.Value = My.ThisAddIn.IDs.clsExtensionPTMA
            My.ArcMap.Application.FindExtensionByCLSID(UID)
        End If

        Return s_extension
    End Function

    ''' <summary>
    ''' Shared by the whole add-in and set only in the constructor.
    ''' </summary>
    Private Shared s_extension As clsExtensionPTMA
End Class
