''' <summary>
''' Carries the Graphics to draw with and the rectangle of the progress portion to a progress bar
''' paint handler, both fixed in the constructor and read-only.
''' </summary>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public NotInheritable Class ProgressBarPaintEventArgs : Inherits EventArgs

    Private _Graphics As Graphics
    Public ReadOnly Property Graphics() As Graphics
        Get
            Return _Graphics
        End Get
    End Property

    Private _ProgressBounds As Rectangle
    Public ReadOnly Property ProgressBounds() As Rectangle
        Get
            Return _ProgressBounds
        End Get
    End Property

    Public Sub New(ByVal graphics As Graphics, ByVal progressBounds As Rectangle)
        _Graphics = graphics
        _ProgressBounds = progressBounds
    End Sub

End Class
