' Gives add-in code one shared route to the running host. Application resolves the host from the
' hooks kept by AddInStartupObject and caches it. Document, ThisApplication,
' DockableWindowManager, Events and Editor are all derived from it on each access, so none of them
' works until a hook is registered. Failed casts yield Nothing rather than throwing.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework


Namespace My
''' <summary>
''' Module for简易访问ArcMap相关的各种情况的Document和Application和Event
''' </summary>
Friend Module ArcMap

    ''' <summary>
    ''' Cached host. It stays Nothing until a hook resolves, so the lookup is retried on each access
    ''' until then.
    ''' </summary>
    Private s_app As IApplication
    Private s_docEvent As IDocumentEvents_Event

    ''' <summary>
    ''' For ArcMap/ArcCatalog应用程序
    ''' </summary>
    Public ReadOnly Property Application() As IApplication
        Get
            If s_app Is Nothing Then
                ' An ArcMap hook is tried first. When only an editor hook was registered, the
                ' editor's Parent supplies the application instead.
                s_app = TryCast(My.Internal.AddInStartupObject.GetHook(Of IMxApplication)(), IApplication)
                If s_app Is Nothing Then
                    'For扩展模块
                    Dim editor = My.Internal.AddInStartupObject.GetHook(Of ESRI.ArcGIS.Editor.IEditor)()
                    If editor IsNot Nothing Then s_app = editor.Parent
                End If
            End If
            Return s_app
        End Get
    End Property

    ''' <summary>
    ''' ArcMap应用程序
    ''' </summary>
    Public ReadOnly Property Document() As IMxDocument
        Get
            If Application IsNot Nothing Then
                Return TryCast(Application.Document, IMxDocument)
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ThisApplication() As IMxApplication
        Get
            Return TryCast(Application, IMxApplication)
        End Get
    End Property

    Public ReadOnly Property DockableWindowManager() As ESRI.ArcGIS.Framework.IDockableWindowManager
        Get
            Return TryCast(Application, ESRI.ArcGIS.Framework.IDockableWindowManager)
        End Get
    End Property

    ''' <summary>
    ''' 应用程序文档事件
    ''' </summary>
    Public ReadOnly Property Events() As IDocumentEvents_Event
        Get
            ' Recast on every access, so handlers attach to whichever document is currently open,
            ' not the first one seen.
            s_docEvent = TryCast(Document, IDocumentEvents_Event)
            Return s_docEvent
        End Get
    End Property

    ''' <summary>
    ''' 编辑引擎
    ''' </summary>
    Public ReadOnly Property Editor() As ESRI.ArcGIS.Editor.IEditor
        Get
            Dim edexID As ESRI.ArcGIS.esriSystem.UID = New ESRI.ArcGIS.esriSystem.UID
            ' The UID is given a ProgID string, which FindExtensionByCLSID accepts in place of a
            ' GUID.
            edexID.Value = "esriEditor.Editor"
            Return TryCast(Application.FindExtensionByCLSID(edexID), ESRI.ArcGIS.Editor.IEditor)
        End Get
    End Property
End Module
End Namespace
