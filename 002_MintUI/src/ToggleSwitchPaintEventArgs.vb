''' <summary>
''' Carries the Graphics, the current mouse state and the switch's side alignment to a toggle switch
''' paint handler. All three are set once in the constructor and exposed read-only, so a handler can
''' read the state but not change it.
''' </summary>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public NotInheritable Class ToggleSwitchPaintEventArgs : Inherits EventArgs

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

    Private _CheckAlign As LeftRightAlignment
    Public ReadOnly Property CheckAlign() As LeftRightAlignment
        Get
            Return _CheckAlign
        End Get
    End Property

    Public Sub New(ByVal graphics As Graphics, ByVal mouseState As MouseState, ByVal checkAlign As LeftRightAlignment)
        _Graphics = graphics
        _MouseState = mouseState
        _CheckAlign = checkAlign
    End Sub

End Class
