Imports PTMApp

Public Class CommonTests
    Private ReadOnly _loader As String = Path.Combine(Folder, "Files", "HEIloadcore.py")

    <Fact>
    Public Sub ExtensionStartRunsTheInstallerOnceWritesNoLoaderWithTheDefaultKeyAndShutdownRemovesIt()
        ' Getting the extension builds the host on first use, and building the host already
        ' started the extension once. That happened before the script below was on PATH, so only
        ' the explicit Startup call can write to the .runs file.
        Dim extension = AddIn.Extension()
        File.Delete(_loader)
        ' C:\Python27\ArcGIS10.6\python reaches sh, through the stand-in cmd, without its backslashes.
        Dim python = Path.Combine(NewProject(), "C:Python27ArcGIS10.6python")
        ' The script appends its arguments as one line to a .runs file beside it and prints
        ' "installed", so each install attempt leaves a countable trace.
        File.WriteAllText(python, "#!/bin/sh" & vbLf & "echo ""$@"" >> ""$0.runs""" & vbLf & "echo installed" & vbLf)
        Process.Start("chmod", "+x " & python).WaitForExit()
        Dim searched = Environment.GetEnvironmentVariable("PATH")
        ' Joined with ':', the Unix PATH separator, and put first so this script is found ahead of
        ' any other. PATH is restored in Finally even if Startup throws.
        Environment.SetEnvironmentVariable("PATH", Path.GetDirectoryName(python) & ":" & searched)
        Try
            ' Startup with the default key must open no modal window. If it did, Dialogs would
            ' record that window's text and the list would not be empty.
            Assert.Empty(Dialogs(Sub() extension.Startup()))
        Finally
            Environment.SetEnvironmentVariable("PATH", searched)
        End Try
        ' There is exactly one run, and its arguments end with the install script and the value
        ' the add-in passes to it.
        Assert.EndsWith("HEIinstall.py 0.1", Assert.Single(File.ReadAllLines(python & ".runs")))
        Assert.Equal("ABCDEFG", modCommon.DecryptLic)
        Assert.False(File.Exists(_loader))

        ' Shutdown is checked against a loader that really exists, because startup with the
        ' default key wrote none.
        File.WriteAllText(_loader, "loader")
        extension.Shutdown()
        Assert.False(File.Exists(_loader))
    End Sub

    <Fact>
    Public Sub LogErrorAppendsEntriesShowsTheMessageAndStartsAfreshPastTheLimit()
        File.Delete(ErrorLog)
        modCommon.LogError(New Exception("first failure"))
        ' The call above, made outside Dialogs, shows nothing by default. With True, the given
        ' text is shown in place of the exception's message, and it is the only window.
        Dim shown = Dialogs(Sub() modCommon.LogError(New InvalidOperationException("second failure"), True, "Shown instead"))

        Assert.Equal({"Shown instead"}, shown)
        Dim log = File.ReadAllText(ErrorLog)
        Assert.True(log.IndexOf("Error Message: first failure") < log.IndexOf("Error Message: second failure"))

        ' One character more than ten million puts the log over its limit. The next entry then
        ' starts a new file holding only itself, which begins with today's date.
        File.WriteAllText(ErrorLog, New String("x"c, 10000001))
        modCommon.LogError(New Exception("after the limit"))
        log = File.ReadAllText(ErrorLog)
        Assert.StartsWith(Date.Now.ToShortDateString, log)
        Assert.Contains("Error Message: after the limit", log)
        Assert.True(log.Length < 10000)
        File.Delete(ErrorLog)
    End Sub

    <Fact>
    Public Sub EncryptedTextDecryptsWithTheSameSecretAndEmptyArgumentsAreRefused()
        Dim cipher = modCommon.EncryptStringAES("PTMA key text", "a shared secret")
        ' Encrypting the same text with the same secret twice gives different ciphertext, so only
        ' the round trip can be checked.
        Assert.NotEqual(cipher, modCommon.EncryptStringAES("PTMA key text", "a shared secret"))
        Assert.Equal("PTMA key text", modCommon.DecryptStringAES(cipher, "a shared secret"))

        ' An empty string is refused like Nothing, with an ArgumentNullException naming the
        ' parameter.
        Assert.Equal("plainText", Assert.Throws(Of ArgumentNullException)(Sub() modCommon.EncryptStringAES("", "secret")).ParamName)
        Assert.Equal("sharedSecret", Assert.Throws(Of ArgumentNullException)(Sub() modCommon.EncryptStringAES("text", "")).ParamName)
        Assert.Equal("cipherText", Assert.Throws(Of ArgumentNullException)(Sub() modCommon.DecryptStringAES(Nothing, "secret")).ParamName)
        Assert.Equal("sharedSecret", Assert.Throws(Of ArgumentNullException)(Sub() modCommon.DecryptStringAES(cipher, Nothing)).ParamName)
    End Sub

    <Fact>
    Public Sub ReadALineReadsTheZeroBasedLineWithinTheGivenTotal()
        Dim version = Path.Combine(Folder, "Files", "HEIversion.py")
        ' The third argument is a zero-based line index within the given line total. Substring(8)
        ' drops the eight characters that come before the version text.
        Assert.Equal("2.13.197", modCommon.ReadALine(version, 15, 11).Substring(8))
        ' An index equal to the total is past the last line, so the sentinel text comes back
        ' instead of an exception.
        Assert.Equal("No Such Line", modCommon.ReadALine(version, 15, 15))
    End Sub

    <Fact>
    Public Sub SettingsFileIsSavedAsXmlAndLoadedBack()
        Dim fileName = Path.Combine(NewProject(), "settings.xml")
        Dim settingsFile As New clsSettingsPTMA
        settingsFile.Save()
        ' Before Initialize gives it a path, Save writes nothing.
        Assert.False(File.Exists(fileName))

        settingsFile.Initialize(fileName)
        settingsFile.Save()
        ' The root element carries the class name, as XML serialization of the object produces.
        Assert.Equal("clsSettingsPTMA", Xml.Linq.XDocument.Load(fileName).Root.Name.LocalName)
        settingsFile.Load()
        Assert.True(settingsFile.Initialized)
    End Sub
End Class
