Imports PTMApp

Public Class HelpAndLicenceTests
    Private Shared Function HelpWindows() As List(Of frmHelpMsg)
        ' All help windows open in this process. The tests use it to check that clicks never stack
        ' a second one.
        Return Application.OpenForms.OfType(Of frmHelpMsg)().ToList()
    End Function

    <Fact>
    Public Sub HelpKeepsOneWindowOwnedByTheHostAndReopensAClosedOne()
        Button("clsHelp").Click()
        Dim first = Assert.Single(HelpWindows())
        ' The window is owned by the host's main window, so it stays above the host window.
        Assert.Same(Host.Window, first.Owner)
        Button("clsHelp").Click()
        ' A second click while the window is open reuses it rather than opening another.
        Assert.Same(first, Assert.Single(HelpWindows()))

        first.Close()
        Button("clsHelp").Click()
        Dim second = Assert.Single(HelpWindows())
        Assert.NotSame(first, second)
        Assert.True(second.Visible)
        second.Close()
    End Sub

    <Fact>
    Public Sub HelpSaysSoWhenTheGuideIsMissing()
        Dim guide = Path.Combine(Folder, "Files", "PTMAppHelp.pdf")
        ' The guide is moved aside, not deleted, and is put back in Finally so later tests still
        ' find it even when this one fails.
        File.Move(guide, guide & ".moved")
        Try
            Using help As New frmHelpMsg
                help.Show()
                Assert.Equal({"The PDF help file could not be found!"}, Dialogs(Sub() help.btnHelpPDF.PerformClick()))
            End Using
        Finally
            File.Move(guide & ".moved", guide)
        End Try
    End Sub

    <Fact>
    Public Sub RegistrationShowsTheStoredKeyInvalidAndActivateRefusesTypedAndEmptyKeys()
        Dim status As String = Nothing
        Dim refuse = Sub(form As frmLic, key As String)
                         form.txtActivate.Text = key
                         form.btnActivate.PerformClick()
                     End Sub

        ' The first modal window is the registration form, handed to the responder. The two
        ' message boxes opened while it runs go past the last responder and are answered OK.
        Dim shown = Dialogs(Sub() Button("clsLicense").Click(), Sub(window)
                                                                   Dim form = DirectCast(window, frmLic)
                                                                   ' With the default key, the licence-key component
                                                                   ' gives no serial and no expiry, so the form reports
                                                                   ' the stored key as invalid with no expiry date.
                                                                   status = form.txtStatus.Text & " " & form.txtExpire.Text
                                                                   ' Each PerformClick opens a message box while this
                                                                   ' responder is still running. Because Dialogs posts
                                                                   ' its responses, its timer keeps running and records
                                                                   ' and answers each box.
                                                                   refuse(form, "ABCD-1234-EFGH-5678")
                                                                   refuse(form, "")
                                                                   ' After both refusals the status text is unchanged
                                                                   ' and Activate stays enabled, so another key can be
                                                                   ' tried.
                                                                   status &= "|" & form.txtStatus.Text & "|" & form.btnActivate.Enabled
                                                                   form.Close()
                                                               End Sub)

        Assert.Equal({"PTMApp Registration", "The registration key entered is not valid!", "The registration key entered is not valid!"}, shown)
        Assert.Equal("Registration key is invalid! N/A|Registration key is invalid!|True", status)
        ' A refused key is never stored: the setting still holds its default.
        Assert.Equal("ABCDEFG", Settings.LicKeyPTMA)
        ' No loader script is written, because no key was accepted.
        Assert.False(File.Exists(Path.Combine(Folder, "Files", "HEIloadcore.py")))
    End Sub
End Class
