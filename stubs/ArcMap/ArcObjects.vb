' Stand-in for the ArcObjects types (ESRI.ArcGIS.*) that the PTMApp add-in uses, with only the
' members it calls. ArcMap and ArcObjects cannot run here; this lets the add-in's own code run.

Namespace ESRI.ArcGIS.esriSystem
    Public Class UID
        Public Property Value As Object
    End Class

    Public Class UIDClass
        Inherits UID
    End Class

    Public Interface IArray
        ReadOnly Property Element(ByVal index As Integer) As Object
    End Interface

    Public Enum esriExtensionState
        esriESEnabled = 1
        esriESDisabled = 2
        esriESUnavailable = 4
    End Enum
End Namespace

Namespace ESRI.ArcGIS.Framework
    Public Interface IApplication
        ReadOnly Property hWnd As Integer
        ReadOnly Property StatusBar As IStatusBar
        Property CurrentTool As ICommandItem
        ReadOnly Property Document As Object
        Function FindExtensionByCLSID(ByVal extensionCLSID As ESRI.ArcGIS.esriSystem.UID) As Object
    End Interface

    Public Interface IStatusBar
        Property Message(ByVal pane As Integer) As String
    End Interface

    Public Interface ICommandItem
    End Interface

    Public Interface IDockableWindowManager
    End Interface

    Public Interface IMouseCursor
        Sub SetCursor(ByVal cursor As Object)
    End Interface

    ''' <summary>Shows the wait cursor for 2 (the hourglass), the default cursor otherwise.</summary>
    Public Class MouseCursor
        Implements IMouseCursor

        Public Sub SetCursor(ByVal cursor As Object) Implements IMouseCursor.SetCursor
            System.Windows.Forms.Cursor.Current = If(CInt(cursor) = 2, Cursors.WaitCursor, Cursors.Default)
        End Sub
    End Class
End Namespace

Namespace ESRI.ArcGIS.ArcMapUI
    Public Interface IMxApplication
    End Interface

    Public Interface IMxDocument
    End Interface

    Public Interface IDocumentEvents_Event
    End Interface
End Namespace

Namespace ESRI.ArcGIS.Editor
    Public Interface IEditor
        ReadOnly Property Parent As ESRI.ArcGIS.Framework.IApplication
    End Interface
End Namespace

Namespace ESRI.ArcGIS.Geodatabase
    Public Interface IWorkspace2
    End Interface

    Public Interface IWorkspaceFactory
        Function OpenFromFile(ByVal fileName As String, ByVal hWnd As Integer) As Object
    End Interface
End Namespace

Namespace ESRI.ArcGIS.Geoprocessing
    Public Interface IGPToolCommandHelper
        Sub SetToolByName(ByVal toolboxPath As String, ByVal toolName As String)
        ReadOnly Property Tool As IGPTool
        Sub Invoke(ByVal parameters As ESRI.ArcGIS.esriSystem.IArray)
    End Interface

    Public Interface IGPToolCommandHelper2
        Inherits IGPToolCommandHelper
    End Interface

    Public Interface IGPTool
        ReadOnly Property ParameterInfo As ESRI.ArcGIS.esriSystem.IArray
    End Interface

    Public Interface IGPParameter
        ReadOnly Property DataType As IGPDataType
    End Interface

    Public Interface IGPParameterEdit
        Property Value As IGPValue
    End Interface

    Public Interface IGPParameterEdit3
        Inherits IGPParameterEdit
    End Interface

    Public Interface IGPDataType
        Function CreateValue(ByVal text As String) As IGPValue
    End Interface

    Public Interface IGPValue
        Function GetAsText() As String
    End Interface
End Namespace

Namespace ESRI.ArcGIS.GeoprocessingUI
    ''' <summary>
    ''' Remembers the toolbox and the tool; Invoke stands in for ArcMap's tool dialog by printing the
    ''' tool name and each parameter's value to standard output.
    ''' </summary>
    Public Class GPToolCommandHelper
        Implements ESRI.ArcGIS.Geoprocessing.IGPToolCommandHelper2

        Private _tool As GPTool

        Public Sub SetToolByName(ByVal toolboxPath As String, ByVal toolName As String) Implements ESRI.ArcGIS.Geoprocessing.IGPToolCommandHelper.SetToolByName
            _tool = New GPTool(toolboxPath, toolName)
        End Sub

        Public ReadOnly Property Tool As ESRI.ArcGIS.Geoprocessing.IGPTool Implements ESRI.ArcGIS.Geoprocessing.IGPToolCommandHelper.Tool
            Get
                Return _tool
            End Get
        End Property

        Public Sub Invoke(ByVal parameters As ESRI.ArcGIS.esriSystem.IArray) Implements ESRI.ArcGIS.Geoprocessing.IGPToolCommandHelper.Invoke
            Console.WriteLine("Tool: " & _tool.Name & " (" & _tool.Toolbox & ")")
            ' Only parameters whose Element was read are printed, in index order, and one with no
            ' value prints an empty string. The argument must be this stub's own parameter array,
            ' or the cast throws, whereas ArcObjects accepts any array of parameter values.
            For Each made In DirectCast(parameters, GPParameterArray).Made
                Dim value = made.Value.Value
                Console.WriteLine("  " & made.Key & " = " & If(value Is Nothing, "", value.GetAsText()))
            Next
        End Sub
    End Class

    Public Class GPToolCommandHelperClass
        Inherits GPToolCommandHelper
    End Class

    Friend Class GPTool
        Implements ESRI.ArcGIS.Geoprocessing.IGPTool

        Friend ReadOnly Toolbox As String, Name As String
        Private ReadOnly _parameters As New GPParameterArray

        Friend Sub New(ByVal toolboxPath As String, ByVal toolName As String)
            Toolbox = toolboxPath
            Name = toolName
        End Sub

        Public ReadOnly Property ParameterInfo As ESRI.ArcGIS.esriSystem.IArray Implements ESRI.ArcGIS.Geoprocessing.IGPTool.ParameterInfo
            Get
                Return _parameters
            End Get
        End Property
    End Class

    ''' <summary>The tool's parameters, each made when its index is first asked for.</summary>
    Friend Class GPParameterArray
        Implements ESRI.ArcGIS.esriSystem.IArray

        Friend ReadOnly Made As New SortedDictionary(Of Integer, GPParameter)

        Public ReadOnly Property Element(ByVal index As Integer) As Object Implements ESRI.ArcGIS.esriSystem.IArray.Element
            Get
                ' Any index here, even negative or past the tool's parameters, gets a new empty
                ' parameter. An ArcObjects array fails for an index out of range.
                If Not Made.ContainsKey(index) Then Made(index) = New GPParameter
                Return Made(index)
            End Get
        End Property
    End Class

    Friend Class GPParameter
        Implements ESRI.ArcGIS.Geoprocessing.IGPParameter, ESRI.ArcGIS.Geoprocessing.IGPParameterEdit3, ESRI.ArcGIS.Geoprocessing.IGPDataType

        Public Property Value As ESRI.ArcGIS.Geoprocessing.IGPValue Implements ESRI.ArcGIS.Geoprocessing.IGPParameterEdit.Value

        Public ReadOnly Property DataType As ESRI.ArcGIS.Geoprocessing.IGPDataType Implements ESRI.ArcGIS.Geoprocessing.IGPParameter.DataType
            Get
                ' Each parameter is its own data type, so CreateValue wraps any text unchecked.
                ' ArcObjects data types build a value of their own kind from the text.
                Return Me
            End Get
        End Property

        Public Function CreateValue(ByVal text As String) As ESRI.ArcGIS.Geoprocessing.IGPValue Implements ESRI.ArcGIS.Geoprocessing.IGPDataType.CreateValue
            Return New GPValue(text)
        End Function
    End Class

    Friend Class GPValue
        Implements ESRI.ArcGIS.Geoprocessing.IGPValue

        Private ReadOnly _text As String

        Friend Sub New(ByVal text As String)
            _text = text
        End Sub

        Public Function GetAsText() As String Implements ESRI.ArcGIS.Geoprocessing.IGPValue.GetAsText
            Return _text
        End Function
    End Class
End Namespace

Namespace ESRI.ArcGIS.Desktop.AddIns
    <AttributeUsage(AttributeTargets.Class)>
    Public Class StartupObjectAttribute
        Inherits Attribute
    End Class

    ''' <summary>The add-in's startup object; the host initializes it with the application.</summary>
    Public MustInherit Class AddInEntryPoint
        Protected MustOverride Function Initialize(ByVal hook As Object) As Boolean
        Protected MustOverride Sub Shutdown()

        Friend Function HostInitialize(ByVal hook As Object) As Boolean
            Return Initialize(hook)
        End Function

        Friend Sub HostShutdown()
            Shutdown()
        End Sub
    End Class

    ''' <summary>A toolbar button: the host calls Update to refresh Enabled and Click on a click.</summary>
    Public MustInherit Class Button
        Public Property Enabled As Boolean = True

        Protected Overridable Sub OnClick()
        End Sub

        Protected Overridable Sub OnUpdate()
        End Sub

        Public Sub Click()
            OnClick()
        End Sub

        Public Sub Update()
            OnUpdate()
        End Sub
    End Class

    ''' <summary>An add-in extension: the host calls Startup once it is made and Shutdown on exit.</summary>
    Public MustInherit Class Extension
        Protected Overridable Sub OnStartup()
        End Sub

        Protected Overridable Sub OnShutdown()
        End Sub

        Public Sub Startup()
            OnStartup()
        End Sub

        Public Sub Shutdown()
            OnShutdown()
        End Sub
    End Class
End Namespace
