Imports ESRI.ArcGIS.Desktop.AddIns

Namespace My.Internal

    <StartupObjectAttribute()> _
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class AddInStartupObject
        Inherits AddInEntryPoint

        Private m_addinHooks As List(Of Object)
        Private Shared _sAddInHostManager As AddInStartupObject

        ''' <summary>
        ''' Initialize this add-in. Creates an AddInHookManager class instance, which behaves like a
        ''' singleton with respect to a given application host.
        ''' </summary>
        ''' <param name="hook">A hook that is passed to this object when the host application
        ''' creates an instance of this addin. Your component is supposed to cache the object and use
        ''' it to communicate with its host.</param>
        ''' <returns>True if the current AddInHookManager instance was created with this call;
        ''' otherwise, False.</returns>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Protected Overrides Function Initialize(ByVal hook As Object) As Boolean
            ' Only the first instance becomes the shared manager. Later instances add their hooks
            ' to its list and keep no list of their own.
            Dim isNew = _sAddInHostManager Is Nothing
            If (isNew) Then
                _sAddInHostManager = Me
                m_addinHooks = New List(Of Object)
                m_addinHooks.Add(hook)
            Else
                ' A hook that is already held is not added twice.
                If (Not _sAddInHostManager.m_addinHooks.Contains(hook)) Then
                    _sAddInHostManager.m_addinHooks.Add(hook)
                End If
            End If
            ' Returns True only for the call that created the shared manager.
            Return isNew
        End Function

        '''<summary>Shutdown the AddIn host manager backing this addin flavor.</summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Protected Overrides Sub Shutdown()
            ' After shutdown, GetHook returns Nothing until Initialize runs again.
            _sAddInHostManager = Nothing
            m_addinHooks = Nothing
        End Sub

        '''<summary>Retrieve an object that has been added to the list of hook
        '''objects for the current AddInHookManager instance.</summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Function GetHook(Of T As Class)() As T
            If (_sAddInHostManager Is Nothing) Then Return Nothing

            ' Returns the first hook of type T in the order the hooks were added, so the earlier
            ' hook wins when two match.
            For Each o As Object In _sAddInHostManager.m_addinHooks
                If (TypeOf (o) Is T) Then
                    Return CType(o, T)
                End If
            Next o

            Return Nothing
        End Function

        '''<summary>Get the addin manager backing this add-in flavor (if it exists)</summary>
        Public Shared Function GetThis() As AddInStartupObject
            Return _sAddInHostManager
        End Function

    End Class


End Namespace
