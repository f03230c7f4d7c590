Imports ArcMapHost
Imports System.Reflection

''' <summary>
''' The add-in as the stand-in ArcMap loads it from the Config.esriaddinx beside the tests, made
''' once per run, and the helpers the tests share.
''' </summary>
Friend Module AddIn
    Private _host As AddInHost

    Friend ReadOnly Property Folder As String = Path.GetDirectoryName(GetType(PTMApp.clsHelp).Assembly.Location)

    ''' <summary>The error log that LogError writes beside the add-in.</summary>
    Friend ReadOnly Property ErrorLog As String = Path.Combine(Folder, "LOG", "ERROR_LOG.txt")

    ''' <summary>Each run starts with no saved settings, as a new user's first start does.</summary>
    Sub New()
        FreshSettings()
    End Sub

    ''' <summary>Deletes the settings this test runner has saved and reads the defaults again.</summary>
    Friend Sub FreshSettings()
        Dim runner = Path.GetFileName(Assembly.GetEntryAssembly().Location) & "_*"
        For Each company In Directory.GetDirectories(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
            For Each saved In Directory.GetDirectories(company, runner)
                Directory.Delete(saved, True)
            Next
        Next
        Settings.Reload()
    End Sub

    Friend ReadOnly Property Settings As PTMApp.My.MySettings
        Get
            Return PTMApp.My.MySettings.Default
        End Get
    End Property

    Friend ReadOnly Property Host As AddInHost
        Get
            If _host Is Nothing Then
                _host = New AddInHost(Path.Combine(Folder, "Config.esriaddinx"))
            End If
            Return _host
        End Get
    End Property

    ''' <summary>The extension as the buttons find it, once the host has loaded the add-in.</summary>
    Friend Function Extension() As PTMApp.clsExtensionPTMA
        Return If(Host Is Nothing, Nothing, PTMApp.clsExtensionPTMA.GetExtension())
    End Function

    Friend Function Button(ByVal className As String) As ESRI.ArcGIS.Desktop.AddIns.Button
        Return Host.Buttons("Fenbedex_Engineering_Inc_PTMApp_" & className)
    End Function

    ''' <summary>A new project template folder holding the given sub-folders.</summary>
    Friend Function NewProject(ParamArray folders As String()) As String
        Dim project = Path.Combine(Path.GetTempPath(), "PTMAppTest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(project)
        For Each name In folders
            Directory.CreateDirectory(Path.Combine(project, name))
        Next
        Return project
    End Function

    ''' <summary>What the action writes to standard output.</summary>
    Friend Function Output(ByVal action As Action) As String
        Dim previous = Console.Out
        Dim writer As New StringWriter
        Console.SetOut(writer)
        Try
            action()
        Finally
            Console.SetOut(previous)
        End Try
        Return writer.ToString()
    End Function

    ''' <summary>
    ''' Runs the action; each modal window it opens meanwhile goes, in order, to the next responder
    ''' (past the last one it is answered OK). Returns each window's text: a message box's message,
    ''' else its caption.
    ''' </summary>
    Friend Function Dialogs(ByVal action As Action, ParamArray responders As Action(Of Form)()) As List(Of String)
        Dim seen As New List(Of Form)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        Dim clock = Stopwatch.StartNew()
        Dim late As Boolean = False
        AddHandler timer.Tick, Sub()
                                   If Not late AndAlso clock.Elapsed.TotalMinutes > 1 Then
                                       ' Past a minute every window is cancelled, so that the test ends and fails.
                                       late = True
                                       seen.Clear()
                                       texts.Add("(timed out)")
                                   End If
                                   For Each window In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not window.Modal OrElse Not window.Visible OrElse seen.Contains(window) Then Continue For
                                       seen.Add(window)
                                       Dim message = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       texts.Add(If(message Is Nothing, window.Text, CStr(message.GetValue(window))))
                                       ' Posted, so that a dialog the responder opens finds this timer running.
                                       Dim respond = If(late, Sub(w As Form) Answer(w, DialogResult.Cancel), If(seen.Count <= responders.Length, responders(seen.Count - 1), Sub(w As Form) Answer(w, DialogResult.OK)))
                                       Dim answered = window
                                       window.BeginInvoke(Sub() respond(answered))
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    Friend Sub Answer(ByVal window As Form, ByVal result As DialogResult)
        window.DialogResult = result
    End Sub
End Module
