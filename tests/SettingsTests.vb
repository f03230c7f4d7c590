Imports System.Drawing
Imports System.IO.Compression
Imports PTMApp

Public Class SettingsTests

    ''' <summary>Valid settings, the form to open on the given node.</summary>
    Private Sub ValidSettings(ByVal node As String)
        ' LastNodeName chooses the tree node, and so the panel, that the settings form opens on.
        Settings.LastNodeName = node
        ' Each folder setting gets a new empty temporary folder, so the form's existence checks
        ' pass and zip output starts empty.
        Settings.strWorkspaceName = NewProject()
        Settings.strProjTemplate = NewProject()
        Settings.strEmailLog = "someone@agency.example"
        Settings.strZip = NewProject()
        ' The error log is removed so that each test decides for itself whether one exists.
        File.Delete(ErrorLog)
    End Sub

    ''' <summary>Clicks the settings button and hands the form it opens to the action.</summary>
    Private Function WithSettingsForm(ByVal action As Action(Of frmAdmin), ParamArray answers As Action(Of Form)()) As List(Of String)
        ' The first modal window is always the settings form and goes to the action. The answers
        ' handle the windows the form opens after it, in order.
        Return Dialogs(Sub() Button("clsAdminPTMA").Click(), New Action(Of Form)() {Sub(window) action(DirectCast(window, frmAdmin))}.Concat(answers).ToArray())
    End Function

    <Fact>
    Public Sub SettingsSavedWithOkAreReadBackAfterAReloadAndByANewForm()
        ' Settings saved by earlier tests are deleted, so the Reload below can only read back what
        ' this OK saved.
        FreshSettings()
        ValidSettings("tvnLogs")
        Dim workspace = Settings.strWorkspaceName
        Dim template = NewProject()
        Dim loaded As String = Nothing, node As String = Nothing, okAtOpen As Boolean = True

        Dim shown = WithSettingsForm(Sub(form)
                                         loaded = form.txtMNWorkspace.Text
                                         node = form.tvwSettings.SelectedNode.Name & " " & form.pnlEmail.Visible
                                         okAtOpen = form.btnOK.Enabled
                                         form.txtClipWorkspace.Text = template
                                         form.txtFromEmail.Text = "new.address@agency.example"
                                         form.btnOK.PerformClick()
                                     End Sub)

        Assert.Equal({"PTMApp - Settings", "Your settings have been saved."}, shown)
        Assert.Equal(workspace, loaded)
        ' Opening on the logs node selects it and shows the e-mail panel.
        Assert.Equal("tvnLogs True", node)
        ' OK starts disabled and only the edits below enable it. PerformClick on a disabled button
        ' does nothing, and the "saved" message proves the click ran.
        Assert.False(okAtOpen)
        ' The clip-workspace box is stored in strProjTemplate.
        Assert.Equal(template, Settings.strProjTemplate)
        Settings.Reload()
        ' After Reload the values come from disk. The licence key still holds its default, because
        ' the settings-saving handler writes every value explicitly.
        Assert.Equal({"ABCDEFG", workspace, template}, {Settings.LicKeyPTMA, Settings.strWorkspaceName, Settings.strProjTemplate})
        Dim reread As String = Nothing
        WithSettingsForm(Sub(form)
                             reread = form.txtClipWorkspace.Text & " " & form.txtFromEmail.Text
                             form.btnCancel.PerformClick()
                         End Sub)
        ' A newly opened form fills its boxes from the saved settings, not from defaults.
        Assert.Equal(template & " new.address@agency.example", reread)
    End Sub

    <Fact>
    Public Sub AnInvalidFolderAndEMailAreFlaggedAndCancelAsksBeforeDroppingThem()
        ValidSettings("tvnWorkspace")
        Dim workspace = Settings.strWorkspaceName
        Dim errors As String = Nothing, colour As Color

        Dim shown = WithSettingsForm(Sub(form)
                                         form.txtMNWorkspace.Text = Path.Combine(workspace, "missing")
                                         form.txtFromEmail.Text = "not an address"
                                         ' The empty third part shows that a valid box carries no
                                         ' error text.
                                         errors = form.ErrorProvider1.GetError(form.txtMNWorkspace) & "|" & form.ErrorProvider1.GetError(form.txtFromEmail) & "|" & form.ErrorProvider1.GetError(form.txtClipWorkspace)
                                         ' A node whose panel holds an invalid value is coloured
                                         ' red.
                                         colour = form.tvwSettings.Nodes.Find("tvnWorkspace", True)(0).ForeColor
                                         form.btnCancel.PerformClick()
                                     End Sub, Sub(question) Answer(question, DialogResult.No))

        Assert.Equal("Base geodatabase not found at specified path!|The specified email account is not valid!|", errors)
        Assert.Equal(Color.Red, colour)
        Assert.Equal({"PTMApp - Settings", "Do you want to save your changes before exiting?"}, shown)
        Assert.Equal(workspace, Settings.strWorkspaceName)
    End Sub

    <Fact>
    Public Sub CreateZipFileHoldsTheDetailsTheErrorLogAndTheProjectLogs()
        ValidSettings("tvnLogs")
        File.WriteAllText(ErrorLog, "logged")
        ' This project log sits in the project template folder, where the zip also looks for the
        ' add-in's run logs.
        File.WriteAllText(Path.Combine(Settings.strProjTemplate, "~PTMApp_ErrorLog.txt"), "project log")
        Try
            Dim shown = WithSettingsForm(Sub(form)
                                             form.btnZip.PerformClick()
                                             form.Close()
                                         End Sub)

            Assert.Equal({"PTMApp - Settings", "Zip file created!"}, shown)
            Dim zip = Assert.Single(Directory.GetFileSystemEntries(Settings.strZip))
            ' The file name carries an eight-digit date and a six-digit time.
            Assert.Matches("PTMAppLogs_\d{8}_\d{6}\.zip$", zip)
            Using archive = ZipFile.OpenRead(zip)
                ' Ordinal order puts the upper-case names first and the name starting with '~'
                ' last, whatever the file system lists.
                Assert.Equal({"ERROR_LOG.txt", "ErrorDetails.txt", "~PTMApp_ErrorLog.txt"}, archive.Entries.Select(Function(e) e.FullName).OrderBy(Function(n) n, StringComparer.Ordinal))
                Dim details = New StreamReader(archive.GetEntry("ErrorDetails.txt").Open()).ReadToEnd()
                ' The version and its date in the details file come from the add-in's version
                ' file, the one ReadALine is tested on.
                Assert.Contains("PTMApp Version: 2.13.197", details)
                Assert.Contains("PTMApp Version Date: 10/15/2019", details)
                Assert.Contains("Project Template Workspace: " & Settings.strProjTemplate, details)
            End Using
        Finally
            File.Delete(ErrorLog)
        End Try
    End Sub

    <Fact>
    Public Sub WithNoErrorLogOrNoFolderNoZipIsMade()
        ValidSettings("tvnLogs")
        Dim noLogs = WithSettingsForm(Sub(form)
                                          form.btnZip.PerformClick()
                                          form.Close()
                                      End Sub)
        ' With the error log deleted and the template folder empty, there is nothing to zip, so an
        ' explanation comes first and then the failure.
        Assert.Equal({"PTMApp - Settings", "No error logs found", "Zip file creation failed!"}, noLogs)

        File.WriteAllText(Path.Combine(Settings.strProjTemplate, "~PTMApp_Run.txt"), "project log")
        Dim noFolder = WithSettingsForm(Sub(form)
                                            ' Emptying the zip path is a change, so the form asks
                                            ' to save on close. The last question is answered OK
                                            ' by default.
                                            form.txtZipPath.Text = ""
                                            form.btnZip.PerformClick()
                                            form.Close()
                                        End Sub)
        Assert.Equal({"PTMApp - Settings", "The folder path is invalid!", "Zip file creation failed!", "Do you want to save your changes before exiting?"}, noFolder)
        ' Neither attempt left a file in the zip folder.
        Assert.Empty(Directory.GetFileSystemEntries(Settings.strZip))
    End Sub

    <Fact>
    Public Sub SendOpensAnOutlookDraftWithTheZipAttached()
        ValidSettings("tvnLogs")
        ' A project log must exist, or sending would stop at "No error logs found" as in the test
        ' above.
        File.WriteAllText(Path.Combine(Settings.strProjTemplate, "~PTMApp_ErrorLog.txt"), "project log")
        Dim shown As List(Of String) = Nothing

        ' The Outlook interop stub prints the draft, so the draft is checked through standard
        ' output rather than through a window.
        Dim printed = Output(Sub() shown = WithSettingsForm(Sub(form)
                                                                form.btnEmailLog.PerformClick()
                                                                form.Close()
                                                            End Sub))

        Dim zip = Assert.Single(Directory.GetFiles(Settings.strZip))
        ' Sending opens no message box: the draft is shown instead.
        Assert.Equal({"PTMApp - Settings"}, shown)
        Assert.Contains("To: someone@agency.example" & Environment.NewLine & "Subject: PTMApp Desktop Toolbar - Error Information -  - ", printed)
        ' The attachment path is the zip folder and the zip name joined with a backslash, not with
        ' the platform's separator.
        Assert.Contains("Attachment: " & Settings.strZip & "\" & Path.GetFileName(zip), printed)
        Assert.Contains("Error Description:", printed)
    End Sub
End Class
