''' <summary>
''' Paint data for a numeric up-down. Each spin button carries its own mouse state.
''' </summary>
<System.ComponentModel.EditorBrowsable (System.ComponentModel.EditorBrowsableState.Advanced)> _
Public NotInheritable Class NumericUpDownPaintEventArgs : Inherits EventArgs

    ''' <summary>
    ''' The Graphics reference is stored exactly as passed, with no null check, and handlers draw
    ''' through this same object.
    ''' </summary>
    Private _Graphics As Graphics
    Public ReadOnly Property Graphics() As Graphics
        Get
            Return _Graphics
        End Get
    End Property

    ''' <summary>
    ''' The two mouse states are set only in the constructor and have no setters, so a handler sees
    ''' the state captured when the args were built.
    ''' </summary>
    Private _UpButtonMouseState As MouseState
    Public ReadOnly Property UpButtonMouseState() As MouseState
        Get
            Return _UpButtonMouseState
        End Get
    End Property

    Private _DownButtonMouseState As MouseState
    Public ReadOnly Property DownButtonMouseState() As MouseState
        Get
            Return _DownButtonMouseState
        End Get
    End Property

    ''' <summary>
    ''' Rectangle is a value type, so each bounds field holds its own copy, and later changes to the
    ''' raiser's rectangles do not reach handlers.
    ''' </summary>
    Private _Bounds As Rectangle
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Return _Bounds
        End Get
    End Property

    ''' <summary>
    ''' Nothing here checks that the button rectangles lie inside Bounds or keep apart from each
    ''' other; they are kept exactly as given.
    ''' </summary>
    Private _UpButtonBounds As Rectangle
    Public ReadOnly Property UpButtonBounds() As Rectangle
        Get
            Return _UpButtonBounds
        End Get
    End Property

    Private _DownButtonBounds As Rectangle
    Public ReadOnly Property DownButtonBounds() As Rectangle
        Get
            Return _DownButtonBounds
        End Get
    End Property

    ''' <summary>
    ''' ClipBounds is stored on its own and is not computed from Bounds or from either button
    ''' rectangle.
    ''' </summary>
    Private _ClipBounds As Rectangle
    Public ReadOnly Property ClipBounds() As Rectangle
        Get
            Return _ClipBounds
        End Get
    End Property

    ''' <summary>
    ''' The four Rectangles are positional: whole bounds, up button, down button, clip. Up-button
    ''' state comes before down-button state.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal upButtonMouseState As MouseState, ByVal downButtonMouseState As MouseState, ByVal bounds As Rectangle, ByVal upButtonBounds As Rectangle, ByVal downButtonBounds As Rectangle, ByVal clipBounds As Rectangle)
        ' No argument is validated, so swapping two same-typed arguments still compiles and
        ' silently changes what handlers get.
        _Graphics = graphics
        _UpButtonMouseState = upButtonMouseState
        _DownButtonMouseState = downButtonMouseState
        _Bounds = bounds
        _UpButtonBounds = upButtonBounds
        _DownButtonBounds = downButtonBounds
        _ClipBounds = clipBounds
    End Sub

End Class
