' Stand-in for ArcMap, the host program. It does ArcMap's part and no more: reads the add-in's
' Config.esriaddinx, loads its library, initializes the startup object with the application,
' creates the extension and the buttons, and shows a window with one toolbar item per button.
Imports System.IO
Imports System.Reflection
Imports <xmlns="http://schemas.esri.com/Desktop/AddIns">
Imports ESRI.ArcGIS.Desktop.AddIns

Namespace ArcMapHost
    Public Module Program
        ''' <summary>ArcMap.exe [path of Config.esriaddinx]; the default is the one beside this program.</summary>
        Public Sub Main(ByVal args As String())
            System.Windows.Forms.Application.EnableVisualStyles()
            Dim host As New AddInHost(If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config.esriaddinx")))
            System.Windows.Forms.Application.Run(host.Window)
        End Sub
    End Module

    Public Class AddInHost
        Private ReadOnly _addIn As XElement
        Private ReadOnly _assembly As Assembly
        Private ReadOnly _startup As AddInEntryPoint
        Public ReadOnly Application As MxApplication
        Public ReadOnly Window As New Form With {.Text = "ArcMap", .Width = 900, .Height = 160}
        Public ReadOnly Extensions As New Dictionary(Of String, Extension)
        Public ReadOnly Buttons As New Dictionary(Of String, Button)
        Private ReadOnly _toolbar As New ToolStrip With {.Dock = DockStyle.Top, .LayoutStyle = ToolStripLayoutStyle.Flow}
        Friend ReadOnly StatusLabel As New ToolStripStatusLabel("Ready")

        Public Sub New(ByVal configPath As String)
            _addIn = XDocument.Load(configPath).<ESRI.Configuration>.<AddIn>.Single()
            _assembly = Assembly.LoadFrom(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(configPath)), _addIn.@library))
            Dim status As New StatusStrip
            status.Items.Add(StatusLabel)
            Window.Controls.Add(_toolbar)
            Window.Controls.Add(status)
            Application = New MxApplication(Me)

            Dim types As Type()
            Try
                types = _assembly.GetTypes()
            Catch ex As ReflectionTypeLoadException
                ' A type whose base lives in a library this machine lacks (WPF) is passed over.
                types = ex.Types
            End Try
            _startup = CType(Activator.CreateInstance(types.First(Function(t) t IsNot Nothing AndAlso t.IsDefined(GetType(StartupObjectAttribute), False))), AddInEntryPoint)
            _startup.HostInitialize(Application)

            ' Every declared extension is made and started as the add-in loads, whatever autoLoad
            ' it declares. ArcMap starts one that isn't loaded automatically only when it is first
            ' asked for.
            For Each declared In _addIn...<Extension>
                FindExtension(declared.@id)
            Next
            For Each declared In _addIn...<Button>
                Dim button = CType(Create(declared.@class), Button)
                Buttons.Add(declared.@id, button)
                Dim item As New ToolStripButton(declared.@caption)
                AddHandler item.Click, Sub() If button.Enabled Then button.Click()
                _toolbar.Items.Add(item)
            Next
            UpdateButtons()

            ' ArcMap asks each button for its state while it runs.
            Dim timer As New Timer With {.Interval = 500}
            AddHandler timer.Tick, Sub() UpdateButtons()
            timer.Start()
            AddHandler Window.FormClosed, Sub()
                                              timer.Stop()
                                              Shutdown()
                                          End Sub
        End Sub

        Private Function Create(ByVal className As String) As Object
            Return Activator.CreateInstance(_assembly.GetType(_addIn.@namespace & "." & className, True))
        End Function

        ''' <summary>The declared extension with this id, made and started on first use.</summary>
        Friend Function FindExtension(ByVal id As String) As Extension
            If Not Extensions.ContainsKey(id) Then
                Dim declared = _addIn...<Extension>.FirstOrDefault(Function(x) x.@id = id)
                If declared Is Nothing Then Return Nothing
                Dim extension = CType(Create(declared.@class), Extension)
                Extensions.Add(id, extension)
                extension.Startup()
            End If
            Return Extensions(id)
        End Function

        Public Sub UpdateButtons()
            Dim i As Integer = 0
            For Each button In Buttons.Values
                button.Update()
                _toolbar.Items(i).Enabled = button.Enabled
                i += 1
            Next
        End Sub

        Public Sub Shutdown()
            For Each extension In Extensions.Values
                extension.Shutdown()
            Next
            _startup.HostShutdown()
        End Sub
    End Class

    ''' <summary>The application object handed to the add-in as its hook.</summary>
    Public Class MxApplication
        Implements ESRI.ArcGIS.Framework.IApplication, ESRI.ArcGIS.ArcMapUI.IMxApplication, ESRI.ArcGIS.Framework.IStatusBar

        Private ReadOnly _host As AddInHost
        Private ReadOnly _messages As New Dictionary(Of Integer, String)

        Friend Sub New(ByVal host As AddInHost)
            _host = host
        End Sub

        Public ReadOnly Property hWnd As Integer Implements ESRI.ArcGIS.Framework.IApplication.hWnd
            Get
                Return _host.Window.Handle.ToInt32()
            End Get
        End Property

        Public ReadOnly Property StatusBar As ESRI.ArcGIS.Framework.IStatusBar Implements ESRI.ArcGIS.Framework.IApplication.StatusBar
            Get
                Return Me
            End Get
        End Property

        Public Property Message(ByVal pane As Integer) As String Implements ESRI.ArcGIS.Framework.IStatusBar.Message
            Get
                Return If(_messages.ContainsKey(pane), _messages(pane), "")
            End Get
            Set(ByVal value As String)
                _messages(pane) = value
                If pane = 0 Then _host.StatusLabel.Text = value
            End Set
        End Property

        Public Property CurrentTool As ESRI.ArcGIS.Framework.ICommandItem Implements ESRI.ArcGIS.Framework.IApplication.CurrentTool

        ''' <summary>The stand-in opens no map document.</summary>
        Public ReadOnly Property Document As Object Implements ESRI.ArcGIS.Framework.IApplication.Document
            Get
                Return Nothing
            End Get
        End Property

        Public Function FindExtensionByCLSID(ByVal extensionCLSID As ESRI.ArcGIS.esriSystem.UID) As Object Implements ESRI.ArcGIS.Framework.IApplication.FindExtensionByCLSID
            Return _host.FindExtension(CStr(extensionCLSID.Value))
        End Function
    End Class
End Namespace
