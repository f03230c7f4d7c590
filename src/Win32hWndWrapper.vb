' Wraps a raw native window handle so Windows Forms APIs that take an IWin32Window can accept it.
Imports System.Windows.Forms

Public Class Win32hWndWrapper
    Implements IWin32Window

    Dim _hwnd As IntPtr

    Public ReadOnly Property Handle() As System.IntPtr Implements IWin32Window.Handle
        Get
            Return _hwnd
        End Get
    End Property

    Public Sub New(ByVal Handle As IntPtr)
        ' Stored as given, with no check that it is nonzero or valid.
        _hwnd = Handle
    End Sub

End Class
