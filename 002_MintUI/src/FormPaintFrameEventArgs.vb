' Passes a custom form-frame painter its drawing surface, the overall bounds, a separate clip
' rectangle and an integer frame size. All of these are fixed by the constructor and read through
' read-only properties.
Imports System.ComponentModel

<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class FormPaintFrameEventArgs
    Inherits EventArgs

    Private _Graphics As Graphics
    Public ReadOnly Property Graphics() As Graphics
        Get
            Return _Graphics
        End Get
    End Property

    Private _Bounds As Rectangle
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Return _Bounds
        End Get
    End Property

    Private _ClipBounds As Rectangle
    Public ReadOnly Property ClipBounds() As Rectangle
        Get
            Return _ClipBounds
        End Get
    End Property

    Private _FrameSize As Integer
    Public ReadOnly Property FrameSize() As Integer
        Get
            Return _FrameSize
        End Get
    End Property

    ''' <summary>
    ''' Bounds and clipBounds are both Rectangle, so swapping them compiles silently; keep the order
    ''' bounds, then clipBounds.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal clipBounds As Rectangle, ByVal frameSize As Integer)
        _Graphics = graphics
        _Bounds = bounds
        _ClipBounds = clipBounds
        _FrameSize = frameSize
    End Sub

End Class
