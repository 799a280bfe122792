''' <summary>
''' Carries what a track bar paint handler needs: the Graphics, the mouse state, the tick positions,
''' and the rectangles of the channel, the thumb and the progress portion. Everything is set in the
''' constructor and exposed through read-only properties.
''' </summary>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public NotInheritable Class TrackBarPaintEventArgs : Inherits EventArgs

    Private _Graphics As Graphics
    Public ReadOnly Property Graphics() As Graphics
        Get
            Return _Graphics
        End Get
    End Property

    Private _MouseState As MouseState
    Public ReadOnly Property MouseState() As MouseState
        Get
            Return _MouseState
        End Get
    End Property

    Private _TickPositions As Integer()
    Public ReadOnly Property TickPositions() As Integer()
        Get
            Return _TickPositions
        End Get
    End Property

    Private _ChannelBounds As Rectangle
    Public ReadOnly Property ChannelBounds() As Rectangle
        Get
            Return _ChannelBounds
        End Get
    End Property

    Private _ThumbBounds As Rectangle
    Public ReadOnly Property ThumbBounds() As Rectangle
        Get
            Return _ThumbBounds
        End Get
    End Property

    Private _ProgressBounds As Rectangle
    Public ReadOnly Property ProgressBounds() As Rectangle
        Get
            Return _ProgressBounds
        End Get
    End Property

    Public Sub New(ByVal graphics As Graphics, ByVal mouseState As MouseState, ByVal tickPositions As Integer(), _
                    ByVal channelBounds As Rectangle, ByVal thumbBounds As Rectangle, ByVal progressBounds As Rectangle)
        _Graphics = graphics
        _MouseState = mouseState
        ' The array is stored as passed, not copied. The read-only property does not stop a
        ' handler from changing its elements, and anyone else holding the array sees those
        ' changes.
        _TickPositions = tickPositions
        _ChannelBounds = channelBounds
        _ThumbBounds = thumbBounds
        _ProgressBounds = progressBounds
    End Sub

End Class
