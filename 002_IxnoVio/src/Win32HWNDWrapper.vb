''' <summary>
''' Wraps a raw window handle as an IWin32Window and returns it unchanged through Handle.
''' </summary>
Public Class Win32HWNDWrapper
    Implements IWin32Window

    Private _hwnd As IntPtr
    Public ReadOnly Property Handle As IntPtr Implements IWin32Window.Handle
        Get
            Return _hwnd
        End Get
    End Property
    Public Sub New(ByVal handle As IntPtr)
        _hwnd = handle
    End Sub
End Class
