''' <summary>
''' Carries a Graphics and two rectangles, the box's bounds and a separate clip rectangle, to a text
''' box paint handler. The constructor stores them as given, and nothing changes them afterwards.
''' </summary>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class TextBoxPaintEventArgs : Inherits EventArgs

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

    Public Sub New(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal clipBounds As Rectangle)
        _Graphics = graphics
        _Bounds = bounds
        _ClipBounds = clipBounds
    End Sub

End Class
