' Provides a settings dialog for the toolbar that edits four values (a base data folder, a project
' template folder, an email address and a zip output folder), checks them, stores them in
' My.Settings, and can package log files with machine details into a zip, optionally attached to
' an Outlook draft. On load it reopens the last selected tree node, copies the settings into the
' text boxes and validates them. Every text edit marks the form dirty and validates again. OK,
' Apply and a user close with pending changes all validate before saving. Three fields are shared
' between calls: _changesMade, _invalidFound (which callers reset before validating) and
' ZipResults (written by BuildZip and read by the email handler).
Option Explicit On
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase

Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Globalization

''' <summary>
''' Settings window whose tree view picks one of several overlapping panels; the buttons save,
''' validate or export logs.
''' </summary>
Public Class frmAdmin
    ''' <summary>
    ''' Cursor helper used by the load handler; the cursor is set before the work starts and
    ''' restored in Finally, so it is restored even if loading fails.
    ''' </summary>
    Private _mouseCursor As IMouseCursor = New MouseCursor
    ''' <summary>
    ''' Dirty flag. Any TextChanged handler sets it, and SaveSettings clears it. It also decides
    ''' whether closing asks to save.
    ''' </summary>
    Private _changesMade As Boolean = False
    ''' <summary>
    ''' Set only by Apply. Once set, SaveSettings leaves the OK button enabled after a save.
    ''' </summary>
    Private _blnApply As Boolean = False
    ''' <summary>
    ''' Accumulates across ValidateWorkspacePanel calls because it is only ever set to True there,
    ''' so each caller resets it to False just before calling ValidateForm.
    ''' </summary>
    Private _invalidFound As Boolean = False
    ''' <summary>
    ''' Written by the tree view KeyDown handler to record whether the last key pressed there was
    ''' Up.
    ''' </summary>
    Private _tvwLastKeyUp As Boolean = False
    ''' <summary>
    ''' Full path of the last zip built by BuildZip, kept so the email handler can attach it after
    ''' the temporary folder is deleted.
    ''' </summary>
    Private ZipResults As String = ""
    ''' <summary>
    ''' Shared between IsValidEmail and DomainMapper, because a Regex.Replace callback has no other
    ''' way to report that the domain could not be converted.
    ''' </summary>
    Dim invalid As Boolean = False

    ''' <summary>
    ''' Prepares the dialog in order: unlock the Files folder, lay out the panels, pick the tree
    ''' node, fill the text boxes, then validate. Filling the text boxes fires the TextChanged
    ''' handlers, which mark the form dirty, so the dirty flag and buttons are reset at the end.
    ''' </summary>
    Private Sub frmAdmin_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Enable visual styles (Windows XP look and feel)
            Application.EnableVisualStyles()

            _mouseCursor.SetCursor(2)
            Try
                ' Resets the attributes of each file directly under the Files folder next to the
                ' running assembly to Normal, which clears flags such as read-only. Subfolders are
                ' not touched.
                If Directory.Exists(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\Files") Then
                    Dim filesDirectory As DirectoryInfo = New DirectoryInfo(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\Files")
                    For Each filesItem As FileInfo In filesDirectory.GetFiles()
                        filesItem.Attributes = FileAttributes.Normal
                    Next
                End If
            Catch eA As Exception
                ' Any failure while changing attributes is reported as an access problem with the
                ' full folder path, then logged, and the form is asked to close.
                MsgBox("Access to the directory is denied! Please contact your administrator to allow access to the following path:" + vbCrLf + vbCrLf + System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\Files", MsgBoxStyle.Critical, "PTMApp Toolbar")
                LogError(eA, False, "")
                Me.Close()
            End Try
            ' All panels are moved to one spot, stripped of borders and hidden, so that selecting
            ' a tree node can show exactly one of them in the same place.
            AlignPanels()
            RemovePanelBorders()
            HidePanels()

            'set last node
            If Not My.Settings.LastNodeName.Trim = "" Then
                ' Nodes.Find with True searches all levels by node Name; only the first match is
                ' used. If the stored name no longer exists, no node is selected.
                Dim treeNodeArray() As TreeNode = tvwSettings.Nodes.Find(My.Settings.LastNodeName.Trim, True)
                If treeNodeArray.Length > 0 Then
                    ' set this to the selected node.
                    tvwSettings.SelectedNode = treeNodeArray(0)

                End If
            Else

                ' With no remembered node, the workspace node is the default. Setting SelectedNode
                ' here raises AfterSelect with a non-user action, so the matching panel is shown
                ' but the node is not expanded.
                Dim treeNodeArray() As TreeNode = tvwSettings.Nodes.Find("tvnWorkspace", True)
                If treeNodeArray.Length > 0 Then
                    ' set this to the selected node.
                    tvwSettings.SelectedNode = treeNodeArray(0)

                End If

            End If

            'load settings
            LoadSettings()

            'reset all the tree nodes before the validation
            ResetAllTreeViewNodeColors()

            'validate the form
            ValidateForm()

            ' Must come after LoadSettings, because filling the text boxes ran every TextChanged
            ' handler, which turned the flag and both buttons on.
            _changesMade = False
            Me.btnOK.Enabled = False
            Me.btnApply.Enabled = False

        Catch ex As Exception
            LogError(ex, True, "")
        Finally
            _mouseCursor.SetCursor(0)
        End Try
    End Sub

    ''' <summary>
    ''' Prompts only when the user closes the window and there are unsaved edits. Closes raised by
    ''' the system or by code skip the prompt.
    ''' </summary>
    Private Sub frmAdmin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' No branch sets e.Cancel, so the window closes in every case; the branches only
            ' choose whether settings are saved and which DialogResult is reported.
            If e.CloseReason = CloseReason.UserClosing AndAlso _changesMade = True Then
                Dim result As MsgBoxResult = MsgBox("Do you want to save your changes before exiting?", MsgBoxStyle.YesNo, "PTMApp Toolbar")
                If result = MsgBoxResult.Yes Then

                    ' validate the form
                    _invalidFound = False
                    ValidateForm()

                    ' Uses AndAlso, so the second prompt appears only when validation found a
                    ' problem. Answering Yes, or having no problems, saves.
                    If _invalidFound = True AndAlso MsgBox("Some of the settings may be invalid.  Are you sure you want to save?", MsgBoxStyle.YesNo, "PTMApp Toolbar") = MsgBoxResult.No Then
                        Me.DialogResult = DialogResult.Cancel
                    Else

                        SaveSettings()
                        Me.DialogResult = DialogResult.OK

                    End If
                Else
                    Me.DialogResult = DialogResult.Cancel
                End If
            End If

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' Turns on KeyPreview so the form sees key presses before the focused control, and wires KeyUp
    ''' to the hotkey handler.
    ''' </summary>
    Private Sub init()
        Me.KeyPreview = True
        AddHandler Me.KeyUp, AddressOf Form_KeyEvent
    End Sub

    ''' <summary>
    ''' Tab is ignored. A key is treated as a hotkey only when Alt is the sole modifier and the form
    ''' is not shown modally; for example, Alt+Escape closes a modeless window.
    ''' </summary>
    Private Sub Form_KeyEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If Not Me.Modal Then
            If e.KeyCode.Equals(Keys.Tab) Then Exit Sub
            If e.Modifiers = Keys.Alt Then
                e.Handled = True
                ProcessHotkey(e.KeyCode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps hotkeys to actions; Escape, the only key mapped, closes the form. Any other key does
    ''' nothing.
    ''' </summary>
    Private Sub ProcessHotkey(ByVal KeyCode As System.Windows.Forms.Keys)
        Select Case KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Validates first, so the error icons and red tree node reflect the current text. Saves unless
    ''' the user declines after a warning. On a save, DialogResult OK closes a modal dialog.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try

            ' validate the form
            _invalidFound = False
            ValidateForm()

            ' The flag was cleared two lines up, so True here means this validation pass found at
            ' least one bad field.
            If _invalidFound = True AndAlso MsgBox("Some of the settings may be invalid.  Are you sure you want to save?", MsgBoxStyle.YesNo, "PTMApp Toolbar") = MsgBoxResult.No Then
                Exit Sub
            End If

            SaveSettings()
            Me.DialogResult = DialogResult.OK

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            LogError(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as OK, but sets the Apply flag before saving so the window stays open and OK
    ''' stays enabled.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Try
            _invalidFound = False
            ValidateForm()

            If _invalidFound = True AndAlso MsgBox("Some of the settings may be invalid.  Are you sure you want to save?", MsgBoxStyle.YesNo, "PTMApp Toolbar") = MsgBoxResult.No Then
                Exit Sub
            End If

            _blnApply = True
            SaveSettings()

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Offers to save pending edits, with the same validation warning as OK, and then reports a new
    ''' settings file.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs)
        Try
            If _changesMade = True Then
                Dim result As MsgBoxResult = MsgBox("Do you want to save your changes to the current file before creating a new one?", MsgBoxStyle.YesNo, "PTMApp Toolbar")

                Select Case result
                    Case MsgBoxResult.Yes
                        ' validate the form
                        _invalidFound = False
                        ValidateForm()

                        If _invalidFound = True AndAlso MsgBox("Some of the settings may be invalid.  Are you sure you want to save?", MsgBoxStyle.YesNo, "PTMApp Toolbar") = MsgBoxResult.No Then
                            Exit Sub
                        End If

                        SaveSettings()
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
            End If

            Me.Cursor = Cursors.WaitCursor

            MsgBox("New Settings File Saved.", MsgBoxStyle.Information, "PTMApp Toolbar")

        Catch ex As Exception
            LogError(ex, True, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Offers to save pending edits, then reloads the text boxes from My.Settings and validates
    ''' them again. Reloading fires the TextChanged handlers, so the form is left marked dirty.
    ''' </summary>
    Private Sub btnLoad_Click(sender As Object, e As EventArgs)
        Try
            Me.Cursor = Cursors.WaitCursor

            If _changesMade = True Then
                Dim result As MsgBoxResult = MsgBox("Do you want to save your changes before loading another settings file?", MsgBoxStyle.YesNo, "PTMApp Toolbar")

                Select Case result
                    Case MsgBoxResult.Yes
                        ' validate the form
                        _invalidFound = False
                        ValidateForm()

                        If _invalidFound = True AndAlso MsgBox("Some of the settings may be invalid.  Are you sure you want to save?", MsgBoxStyle.YesNo, "PTMApp Toolbar") = MsgBoxResult.No Then
                            Exit Sub
                        End If

                        SaveSettings()
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
            End If

            'load settings
            LoadSettings()

            'validate the form
            ValidateForm()
            MsgBox("Settings Loaded.", MsgBoxStyle.Information, "PTMApp Toolbar")

        Catch ex As Exception
            LogError(ex, True, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Opens the folder browser at the current text when there is any. A cancelled dialog leaves
    ''' the text unchanged; choosing a folder changes the text, which runs validation through
    ''' TextChanged.
    ''' </summary>
    Private Sub btnWorkspaceLocation_Click(sender As Object, e As EventArgs) Handles btnWorkspaceLocation.Click
        Try
            If Not Me.txtMNWorkspace.Text = "" Then
                'set the initial directory path
                Me.dlgWorkspace.SelectedPath = Me.txtMNWorkspace.Text
            End If
            If Me.dlgWorkspace.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Me.txtMNWorkspace.Text = Me.dlgWorkspace.SelectedPath

        Catch ex As Exception
            LogError(ex, True, "")
        End Try

    End Sub

    Private Sub btnClipWorkspace_Click(sender As Object, e As EventArgs) Handles btnClipWorkspace.Click
        Try
            If Not Me.txtClipWorkspace.Text = "" Then
                'set the initial directory path
                Me.dlgWorkspace.SelectedPath = Me.txtClipWorkspace.Text
            End If
            If Me.dlgWorkspace.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Me.txtClipWorkspace.Text = Me.dlgWorkspace.SelectedPath

        Catch ex As Exception
            LogError(ex, True, "")
        End Try

    End Sub


    ''' <summary>
    ''' Same browse pattern for the zip output folder, but it uses its own dialog, so its last
    ''' selection is kept apart from the two workspace fields.
    ''' </summary>
    Private Sub btnFolderPath_Click(sender As Object, e As EventArgs) Handles btnFolderPath.Click
        Try
            If Not Me.txtZipPath.Text = "" Then
                'set the initial directory path
                Me.dlgZipSpace.SelectedPath = Me.txtZipPath.Text
            End If
            If Me.dlgZipSpace.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Me.txtZipPath.Text = Me.dlgZipSpace.SelectedPath

        Catch ex As Exception
            LogError(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reports the result of BuildZip. BuildZip also shows its own message for an empty path, an
    ''' existing target or missing logs, so a failure can give two messages.
    ''' </summary>
    Private Sub btnZip_Click(sender As Object, e As EventArgs) Handles btnZip.Click
        Try
            If BuildZip() Then
                MsgBox("Zip file created!", MsgBoxStyle.Information, "PTMApp Toolbar")
            Else
                MsgBox("Zip file creation failed!", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
            End If
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for null or empty input. Otherwise it converts the domain part to ASCII with
    ''' IdnMapping, then matches a pattern. The local part is either quoted, or starts and ends with
    ''' a letter or digit and has no two dots in a row. The domain is either a bracketed four-part
    ''' dotted number or dot-separated labels ending in 2 to 17 letters or digits. The match ignores
    ''' case.
    ''' </summary>
    Function IsValidEmail(ByVal strIn As String) As Boolean
        ' Cleared first because DomainMapper only ever sets it, and a value left from an earlier
        ' call would reject valid input.
        invalid = False
        If String.IsNullOrEmpty(strIn) Then
            Return False
        End If
        ' Use IdnMapping class to convert Unicode domain names.
        strIn = Regex.Replace(strIn, "(@)(.+)$", AddressOf Me.DomainMapper)
        ' DomainMapper ran as the Replace callback and sets the flag when IdnMapping rejects the
        ' domain, for example a label that is too long or has forbidden characters.
        If invalid Then
            Return False
        End If
        ' Return true if strIn is in valid e-mail format.
        Return Regex.IsMatch(strIn, _
               "^(?("")(""[^""]+?""@)|(([0-9a-z]((\.(?!\.))|[-!#\$%&'\*\+/=\?\^`\{\}\|~\w])*)(?<=[0-9a-z])@))" & _
               "(?(\[)(\[(\d{1,3}\.){3}\d{1,3}\])|(([0-9a-z][-\w]*[0-9a-z]*\.)+[a-z0-9]{2,17}))$", _
               RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Replace callback for the pattern "(@)(.+)$". Group 1 is the at sign and group 2 is
    ''' everything after the first at sign. It returns the two joined again, with the domain
    ''' converted to Punycode ASCII.
    ''' </summary>
    Private Function DomainMapper(ByVal match As Match) As String
        ' IdnMapping class with default property values.
        Dim idn As New IdnMapping
        Dim domainName As String = match.Groups(2).Value
        Try
            ' GetAscii throws ArgumentException for a domain it cannot map. The original text is
            ' then kept, and the shared flag makes IsValidEmail return False.
            domainName = idn.GetAscii(domainName)
        Catch e1 As ArgumentException
            invalid = True
        End Try
        Return match.Groups(1).Value + domainName
    End Function

    ''' <summary>
    ''' Builds a timestamped folder in the chosen zip path. It writes an ErrorDetails.txt with
    ''' version, machine, memory and disk facts, copies the log files into it, zips it beside itself
    ''' and deletes the folder. Returns True only when the zip was created. Missing inputs give a
    ''' message and False, while IO errors pass up to the calling handler.
    ''' </summary>
    Private Function BuildZip() As Boolean
        Dim projectNewFolder As DirectoryInfo = Nothing
        Dim errorFilePath As String = txtZipPath.Text
        ' The timestamp is to the second, so a second run within the same second gives the same
        ' name and is stopped by the check for the folder or its zip below.
        Dim errorFolder As String = "PTMAppLogs_" & DateTime.Now.ToString("yyyyMMdd_HHmmss")
        Dim sourceZipPathFileName As String = ""
        ' For example, if the zip path is D:\Out, the working folder is D:\Out\PTMAppLogs_
        ' followed by the timestamp, and the zip is that same path with .zip added.
        sourceZipPathFileName = errorFilePath & "\" & errorFolder
        Dim defaultErrorLogFileName As String = "ERROR_LOG.txt"
        ' The default log sits in the LOG folder next to the running assembly.
        Dim defaultErrorLogLocation As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\LOG\" & defaultErrorLogFileName
        ' This project log name starts with "~PTMApp", so when it exists it is also picked up by
        ' the template folder scan below and copied with the other matched files.
        Dim projectErrorLog As String = My.Settings.strProjTemplate & "\~PTMApp_ErrorLog.txt"
        Dim templateDirectory As String = My.Settings.strProjTemplate
        Dim sourceDirectory As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(templateDirectory)
        Dim ListTemplates As System.Collections.ArrayList
        Dim files As System.Collections.Generic.IEnumerable(Of System.IO.FileInfo)
        Dim templateFile As System.IO.FileInfo
        Dim count As Integer = 0

        ' GetFiles throws if the template folder setting does not point to an existing folder. The
        ' exception leaves BuildZip and is logged by the calling click handler.
        files = sourceDirectory.GetFiles()
        ListTemplates = New System.Collections.ArrayList

        For Each templateFile In files
            ' The name check is case-sensitive and only looks at the top level of the template
            ' folder. Each match is counted and its name is kept for copying.
            If templateFile.Name.StartsWith("~PTMApp") Then
                System.Console.WriteLine(templateFile.Name)
                count += 1
                ListTemplates.Add(templateFile.Name)
            End If
        Next

        ' Proceeds if there is at least one source of logs: the default log, the project log, or
        ' any matched template file. Or is used rather than OrElse, so every check runs.
        If File.Exists(defaultErrorLogLocation) = True Or File.Exists(projectErrorLog) = True Or count > 0 Then
            ' The output path is checked only after logs are known to exist, so an empty path with
            ' no logs reports "No error logs found".
            If errorFilePath = "" Then
                MsgBox("The folder path is invalid!", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Return False
            End If

            ' Refuses to reuse a folder or zip with the same name, so a second run within the same
            ' second stops here rather than mixing files into an earlier package.
            If Directory.Exists(sourceZipPathFileName) Or File.Exists(sourceZipPathFileName & ".zip") Then
                MsgBox("That folder path exists already.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Return False
            End If

            projectNewFolder = Directory.CreateDirectory(sourceZipPathFileName)
            Dim errorDetailsFile As String = sourceZipPathFileName & "\" & "ErrorDetails.txt"

            ' The folder was just created, so the file cannot exist yet. It is created empty and
            ' closed at once so the StreamWriter below can append to it.
            If Not System.IO.File.Exists(errorDetailsFile) Then
                System.IO.File.Create(errorDetailsFile).Dispose()
            End If

            'write settings to file.......
            Dim machineName As String = System.Net.Dns.GetHostName
            ' The version text comes from a Python file in the Files folder. ReadALine returns one
            ' line, and Substring(8) drops its first eight characters; a line shorter than eight
            ' characters makes Substring throw.
            Dim fname = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\Files\HEIversion.py"
            'get current app version by reading the file
            Dim ToolbarCurrentVersion As String = ReadALine(fname, 15, 11)
            ToolbarCurrentVersion = ToolbarCurrentVersion.Substring(8)

            'get the date of the current version which is on line 14.
            Dim ToolBarCurrentVersionDate As String = ReadALine(fname, 15, 14)
            ToolBarCurrentVersionDate = ToolBarCurrentVersionDate.Substring(8)

            Dim drivesize As String = ""
            Dim drivesizeFreeSpace As String = ""
            Dim drivesizeAvailableSpace As String = ""
            ' Disk facts are read from drive C only. If that drive is missing or cannot be read,
            ' each value becomes an N/A message instead of stopping the export.
            Try
                Dim Cdrive = My.Computer.FileSystem.GetDriveInfo("C:\")
                ' Bytes are divided by 1048576 and then by 1024 to give gigabytes, rounded to two
                ' places. For example, 536870912000 bytes gives 512000 and then 500 GB.
                drivesizeFreeSpace = String.Format("{0} GB", Math.Round(Cdrive.TotalFreeSpace / 1048576 / 1024, 2))
                drivesizeAvailableSpace = String.Format("{0} GB", Math.Round(Cdrive.AvailableFreeSpace / 1048576 / 1024, 2))
                drivesize = String.Format("{0} GB", Math.Round(Cdrive.TotalSize / 1048576 / 1024, 2))
            Catch ex As Exception
                drivesizeFreeSpace = "N/A - No C drive available!"
                drivesizeAvailableSpace = "N/A - No C drive available!"
                drivesize = "N/A - No C drive available!"
            End Try


            ' File version of the main module of the current process, that is, of the host
            ' application that loaded this add-in.
            Dim StrArcMapVersion As String = System.Diagnostics.Process.GetCurrentProcess().MainModule.FileVersionInfo.FileVersion

            Dim StrWinVersion = My.Computer.Info.OSVersion
            Dim oWrite As System.IO.StreamWriter
            ' Opened in append mode on the empty file. It is closed explicitly before zipping,
            ' because an open handle would block the zip from reading the file.
            oWrite = New System.IO.StreamWriter(errorDetailsFile, True)
            oWrite.WriteLine("PTMApp Settings:")
            oWrite.WriteLine("-----------------------------------------------")
            oWrite.WriteLine("PTMApp Version: " + ToolbarCurrentVersion)
            oWrite.WriteLine("PTMApp Version Date: " + ToolBarCurrentVersionDate)
            oWrite.WriteLine("ArcMap Version: " + StrArcMapVersion)
            oWrite.WriteLine("Computer Name: " + machineName)
            oWrite.WriteLine("Computer Version: " + StrWinVersion)
            oWrite.WriteLine("Computer Total Physical Memory: " + String.Format("{0} GB", Math.Round((My.Computer.Info.TotalPhysicalMemory / 1048576) / 1024, 2)))
            oWrite.WriteLine("Computer Available Physical Memory: " + String.Format("{0} GB", Math.Round((My.Computer.Info.AvailablePhysicalMemory / 1048576) / 1024, 2)))
            oWrite.WriteLine("Computer Total Virtual Memory: " + String.Format("{0} GB", Math.Round((My.Computer.Info.TotalVirtualMemory / 1048576) / 1024, 2)))
            oWrite.WriteLine("Computer Available Virtual Memory: " + String.Format("{0} GB", Math.Round((My.Computer.Info.AvailableVirtualMemory / 1048576) / 1024, 2)))
            oWrite.WriteLine("Computer Cores: " & Environment.ProcessorCount)
            oWrite.WriteLine("Computer C Drive - Total Size: " + drivesize)
            oWrite.WriteLine("Computer C Drive - Total Free Space: " + drivesizeFreeSpace)
            oWrite.WriteLine("Computer C Drive - Available Free Space: " + drivesizeAvailableSpace)
            oWrite.WriteLine("MN Statewide Base Data: " + My.Settings.strWorkspaceName)
            oWrite.WriteLine("Project Template Workspace: " + My.Settings.strProjTemplate)

            oWrite.Close()

            ' Checked again because the default log may be missing while other sources exist.
            ' File.Copy does not overwrite, which is safe only because the folder is new.
            If File.Exists(defaultErrorLogLocation) Then
                File.Copy(defaultErrorLogLocation, sourceZipPathFileName & "\" & defaultErrorLogFileName)
            End If

            ' Copies every matched "~PTMApp" file from the template folder by the names gathered
            ' earlier.
            For i = 0 To ListTemplates.Count - 1
                File.Copy(My.Settings.strProjTemplate & "\" & ListTemplates(i).ToString, sourceZipPathFileName & "\" & ListTemplates(i).ToString)
            Next

            ' With False for the base directory, the files sit at the root of the archive rather
            ' than inside a folder named after the timestamp.
            ZipFile.CreateFromDirectory(sourceZipPathFileName, sourceZipPathFileName + ".zip", CompressionLevel.Optimal, False)
            ZipResults = sourceZipPathFileName & ".zip"
            ' Only the temporary folder is deleted, recursively. The zip stays, and ZipResults
            ' points to it for the email step.
            Directory.Delete(sourceZipPathFileName, True)
            Return True

        Else
            MsgBox("No error logs found", MsgBoxStyle.Critical, "PTMApp Toolbar Error")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the zip, then opens an unsent Outlook draft to the configured address, with section
    ''' headings and the zip attached. Sending is left to the user.
    ''' </summary>
    Private Sub btnEmailLog_Click(sender As Object, e As EventArgs) Handles btnEmailLog.Click
        Try
            If BuildZip() Then
                Dim OutlookMessage As Microsoft.Office.Interop.Outlook.MailItem

                Dim oApp As Microsoft.Office.Interop.Outlook.Application

                Dim strDate As String

                Try
                    ' Creating the Outlook application object fails with a COMException when
                    ' Outlook is not installed or registered. That case becomes Nothing so the
                    ' user gets a message instead of a logged error.
                    oApp = New Microsoft.Office.Interop.Outlook.Application
                Catch ex As System.Runtime.InteropServices.COMException
                    oApp = Nothing
                End Try

                If Not (oApp Is Nothing) Then
                    ' Date text added to the subject. The subject already ends in a dash, so the
                    ' final subject has two dashes.
                    strDate = " - " & DateTime.Now.ToString("MM/dd/yyyy")

                    OutlookMessage = oApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
                    ' The recipient is the saved setting, not the text box, so unsaved edits to
                    ' the email field are not used here.
                    OutlookMessage.To = My.Settings.strEmailLog
                    OutlookMessage.Subject = "PTMApp Desktop Toolbar - Error Information - " + strDate
                    Dim htmlBody As New StringBuilder

                    htmlBody.AppendLine("<font size=4>" & "Error Description:</font><br><br><br>")
                    htmlBody.AppendLine("<font size=4>" & "Project Details:</font><br><br><br>")
                    htmlBody.AppendLine("<font size=4>" & "Provide Data:</font><br><br><br>")
                    htmlBody.AppendLine("<font size=4>" & "Screenshots:</font><br><br><br>")
                    ' ZipResults was set by the BuildZip call above, so the file normally exists.
                    ' The check also guards against an empty value.
                    If File.Exists(ZipResults) Then
                        OutlookMessage.Attachments.Add(ZipResults)
                    End If
                    OutlookMessage.HTMLBody = htmlBody.ToString()
                    ' Display opens the draft window without sending it.
                    OutlookMessage.Display()
                Else
                    MsgBox("MicroSoft Outlook is required for this feature.  This application was not found on your machine.", MsgBoxStyle.Critical, "PTMApp Toolbar")
                End If
            Else
                MsgBox("Zip file email attachment packaging failed!", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
            End If
        Catch ex As Exception
            LogError(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Called once from Load so the overlapping panels show no visible edges.
    ''' </summary>
    Private Sub RemovePanelBorders()
        With Me
            .pnlDefault.BorderStyle = BorderStyle.None
            .pnlWorkspace.BorderStyle = BorderStyle.None
            .pnlEmail.BorderStyle = BorderStyle.None
            .pnlAppAbout.BorderStyle = BorderStyle.None
        End With
    End Sub

    ''' <summary>
    ''' Places all four panels at the same point, to the right of the tree view, so they can take
    ''' turns in one area.
    ''' </summary>
    Private Sub AlignPanels()
        Dim p As New Point(160, 5)

        With Me
            .pnlDefault.Location = p
            .pnlWorkspace.Location = p
            .pnlEmail.Location = p
            .pnlAppAbout.Location = p
        End With
    End Sub

    ''' <summary>
    ''' Hides every panel; callers then show at most one, so panels never stack visibly.
    ''' </summary>
    Private Sub HidePanels()
        With Me
            .pnlDefault.Hide()
            .pnlWorkspace.Hide()
            .pnlEmail.Hide()
            .pnlAppAbout.Hide()
        End With
    End Sub

    ''' <summary>
    ''' Wraps the general loader so an error reading settings is logged rather than stopping the
    ''' caller.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            'load general settings
            LoadGeneralSettings()

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies each saved setting into its text box with spaces trimmed, and shows empty settings as
    ''' empty text. Every assignment raises that box's TextChanged handler, which marks the form
    ''' dirty and validates.
    ''' </summary>
    Private Sub LoadGeneralSettings()
        If My.Settings.strWorkspaceName = "" Then
            Me.txtMNWorkspace.Text = ""
        Else
            Me.txtMNWorkspace.Text = My.Settings.strWorkspaceName.Trim
        End If

        If My.Settings.strProjTemplate.Trim = "" Then
            Me.txtClipWorkspace.Text = ""
        Else
            Me.txtClipWorkspace.Text = My.Settings.strProjTemplate.Trim
        End If

        ' Two specific saved addresses are shown as a single fixed address, and any other
        ' non-empty value is shown as it is. Saving then stores the address that was shown.
        If My.Settings.strEmailLog.Trim = "" Then
            Me.txtFromEmail.Text = ""
        ElseIf My.Settings.strEmailLog.Trim = "support@tickets.example" Then
            Me.txtFromEmail.Text = "support@agency.example"
        ElseIf My.Settings.strEmailLog.Trim = "support@vendor.example" Then
            Me.txtFromEmail.Text = "support@agency.example"
        Else
            Me.txtFromEmail.Text = My.Settings.strEmailLog.Trim
        End If

        If My.Settings.strZip.Trim = "" Then
            Me.txtZipPath.Text = ""
        Else
            Me.txtZipPath.Text = My.Settings.strZip.Trim
        End If

    End Sub

    ''' <summary>
    ''' Writes the text boxes to settings and remembers the selected tree node for the next time the
    ''' form opens. It then confirms and resets the dirty state. After Apply, OK stays enabled.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            'save general settings
            SaveGeneralSettings()
            ' Stores the node Name, which Load looks up with Nodes.Find. If no node is selected,
            ' an empty name is stored, so Load falls back to the workspace node.
            If Not Me.tvwSettings.SelectedNode Is Nothing Then
                My.Settings.LastNodeName = Me.tvwSettings.SelectedNode.Name
            Else
                My.Settings.LastNodeName = ""
            End If

            MsgBox("Your settings have been saved.", MsgBoxStyle.Information, "PTMApp Toolbar")

            ' Apply leaves OK enabled so the user can still close with OK. In the other cases both
            ' buttons are disabled until the next edit.
            If _blnApply Then
                _changesMade = False
                Me.btnApply.Enabled = False
                Exit Sub
            End If

            _changesMade = False
            Me.btnOK.Enabled = False
            Me.btnApply.Enabled = False

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the trimmed text of all four boxes, including values that failed validation, and
    ''' persists them with My.Settings.Save.
    ''' </summary>
    Private Sub SaveGeneralSettings()
        My.Settings.strWorkspaceName = Me.txtMNWorkspace.Text.Trim
        My.Settings.strProjTemplate = Me.txtClipWorkspace.Text.Trim
        My.Settings.strEmailLog = Me.txtFromEmail.Text.Trim
        My.Settings.strZip = Me.txtZipPath.Text.Trim

        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Returns True when the XML file loads and the document's second child node is named
    ''' clsSettingsPTMA. A missing file, bad XML or a document with fewer children is logged and
    ''' gives False.
    ''' </summary>
    Private Shared Function ValidateMainSettingsFile(ByVal fileName As String) As Boolean
        Dim blnValid As Boolean
        Dim xmlValidationDocument As New Xml.XmlDocument
        ' With no resolver, the parser does not fetch external DTDs or entities named in the file.
        xmlValidationDocument.XmlResolver = Nothing
        Try
            'load the data 
            xmlValidationDocument.Load(fileName)
            ' Index 1 expects a declaration or other node before the root element. If there is no
            ' second node, Item returns Nothing, and reading Name throws into the Catch below.
            If xmlValidationDocument.ChildNodes.Item(1).Name = "clsSettingsPTMA" Then
                blnValid = True
            Else
                blnValid = False
            End If

        Catch ex As Exception
            LogError(ex, True, "")
            blnValid = False
        Finally
            'dispose of the file object
            xmlValidationDocument = Nothing
        End Try
        Return blnValid
    End Function

    ''' <summary>
    ''' Shows the panel that belongs to the selected node, with the workspace panel for any unknown
    ''' node. The node is expanded only when the user chose it by mouse or keyboard; selections made
    ''' by code exit before expanding.
    ''' </summary>
    Private Sub tvwSettings_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvwSettings.AfterSelect
        Try
            HidePanels()

            Select Case e.Node.Name
                Case "tvnWorkspace"
                    Me.pnlWorkspace.Show()
                    ' For example, when Load sets SelectedNode, the action is Unknown, so the
                    ' panel appears but the node stays collapsed.
                    If Not (e.Action = TreeViewAction.ByKeyboard) And Not (e.Action = TreeViewAction.ByMouse) Then
                        Exit Sub
                    End If
                Case "tvnLogs"
                    Me.pnlEmail.Show()
                    If Not (e.Action = TreeViewAction.ByKeyboard) And Not (e.Action = TreeViewAction.ByMouse) Then
                        Exit Sub
                    End If
                Case "tvnAbout"
                    Me.pnlAppAbout.Show()
                    If Not (e.Action = TreeViewAction.ByKeyboard) And Not (e.Action = TreeViewAction.ByMouse) Then
                        Exit Sub
                    End If
                Case Else
                    Me.pnlWorkspace.Show()
                    If Not (e.Action = TreeViewAction.ByKeyboard) And Not (e.Action = TreeViewAction.ByMouse) Then
                        Exit Sub
                    End If

            End Select

            e.Node.Expand()
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Every branch exits at once, so changing the selection is never cancelled here.
    ''' </summary>
    Private Sub tvwSettings_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles tvwSettings.BeforeSelect
        Try
            If tvwSettings.SelectedNode Is Nothing Then Exit Sub

            Select Case tvwSettings.SelectedNode.Name
                Case "tvnWorkspace"
                    Exit Sub
                Case "tvnLogs"
                    Exit Sub
                Case "tvnAbout"
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' KeyValue is compared with the Up key code. Any other key, including Down, clears the flag.
    ''' </summary>
    Private Sub tvwSettings_KeyDown(sender As Object, e As KeyEventArgs) Handles tvwSettings.KeyDown
        If e.KeyValue = Keys.Up Then
            _tvwLastKeyUp = True
        Else
            _tvwLastKeyUp = False
        End If
    End Sub

    ''' <summary>
    ''' Paints nodes black at three levels: roots, their children and grandchildren. Deeper nodes
    ''' keep their colour.
    ''' </summary>
    Private Sub ResetAllTreeViewNodeColors()
        For Each treeNode As TreeNode In tvwSettings.Nodes
            If treeNode.Nodes IsNot Nothing Then
                For Each childNode As TreeNode In treeNode.Nodes
                    If childNode.Nodes IsNot Nothing Then
                        For Each subChildNode As TreeNode In childNode.Nodes
                            subChildNode.ForeColor = Color.Black
                        Next
                    End If

                    childNode.ForeColor = Color.Black
                Next
            End If
            treeNode.ForeColor = Color.Black
        Next
    End Sub

    ''' <summary>
    ''' Single entry point for validation. Only the workspace panel is checked, and an error is
    ''' logged rather than passed up, so callers always go on to read _invalidFound.
    ''' </summary>
    Private Sub ValidateForm()
        Try
            'validate the workspace panel
            ValidateWorkspacePanel()

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears earlier error icons and the node colour first, so the result shows only the current
    ''' text. Each failed field gets an icon and sets both flags, and any failure turns the
    ''' workspace node red and scrolls it into view.
    ''' </summary>
    Private Sub ValidateWorkspacePanel()
        Try

            Dim blnFormInvalid As Boolean = False

            'set the treenodes color to red if there is an error
            Dim treeNodeArray() As TreeNode = tvwSettings.Nodes.Find("tvnWorkspace", True)
            If treeNodeArray.Length > 0 Then
                treeNodeArray(0).ForeColor = Color.Black
            End If

            Me.ErrorProvider1.SetError(Me.txtMNWorkspace, "")
            Me.ErrorProvider1.SetError(Me.txtClipWorkspace, "")
            Me.ErrorProvider1.SetError(Me.txtFromEmail, "")
            Me.ErrorProvider1.SetError(Me.txtZipPath, "")

            ' Directory.Exists returns False for empty text, so a blank field counts as invalid.
            ' It also returns False for a path the process cannot access.
            If Not Directory.Exists(Me.txtMNWorkspace.Text) Then
                Me.ErrorProvider1.SetError(Me.txtMNWorkspace, "Base geodatabase not found at specified path!")
                _invalidFound = True
                blnFormInvalid = True
            End If

            If Not Directory.Exists(Me.txtClipWorkspace.Text) Then
                Me.ErrorProvider1.SetError(Me.txtClipWorkspace, "Project template directory not found at specified path!")
                _invalidFound = True
                blnFormInvalid = True
            End If

            ' Uses the shared email check, so a domain that cannot be converted to ASCII is
            ' reported the same way as a badly formed address.
            If Not IsValidEmail(Me.txtFromEmail.Text) Then
                Me.ErrorProvider1.SetError(Me.txtFromEmail, "The specified email account is not valid!")
                _invalidFound = True
                blnFormInvalid = True
            End If

            If Not Directory.Exists(Me.txtZipPath.Text) Then
                Me.ErrorProvider1.SetError(Me.txtZipPath, "The specified zip path is not valid!")
                _invalidFound = True
                blnFormInvalid = True
            End If

            ' The node is found once at the start. If the tree has no workspace node, the icons
            ' are still set, but no node is coloured.
            If blnFormInvalid = True AndAlso treeNodeArray.Length > 0 Then
                treeNodeArray(0).ForeColor = Color.Red
                treeNodeArray(0).EnsureVisible()
            End If

        Catch ex As Exception
            LogError(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four TextChanged handlers marks the form dirty, enables OK and Apply, and
    ''' validates again. Because _invalidFound is not reset here, the save handlers reset it before
    ''' their own check.
    ''' </summary>
    Private Sub txtWorkspace_TextChanged(sender As Object, e As EventArgs) Handles txtMNWorkspace.TextChanged
        _changesMade = True
        Me.btnOK.Enabled = True
        Me.btnApply.Enabled = True
        ValidateForm()
    End Sub

    Private Sub txtClipWorkspace_TextChanged(sender As Object, e As EventArgs) Handles txtClipWorkspace.TextChanged
        _changesMade = True
        Me.btnOK.Enabled = True
        Me.btnApply.Enabled = True
        ValidateForm()
    End Sub

    Private Sub txtFromEmail_TextChanged(sender As Object, e As EventArgs) Handles txtFromEmail.TextChanged
        _changesMade = True
        Me.btnOK.Enabled = True
        Me.btnApply.Enabled = True
        ValidateForm()
    End Sub

    Private Sub txtZipPath_TextChanged(sender As Object, e As EventArgs) Handles txtZipPath.TextChanged
        _changesMade = True
        Me.btnOK.Enabled = True
        Me.btnApply.Enabled = True
        ValidateForm()
    End Sub

End Class
