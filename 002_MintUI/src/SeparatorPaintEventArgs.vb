''' <summary>
''' Carries the Graphics, the text rectangle and the text format flags to a separator paint handler,
''' all set once in the constructor and read-only afterwards.
''' </summary>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class SeparatorPaintEventArgs : Inherits EventArgs

    Private _Graphics As Graphics
    Public ReadOnly Property Graphics() As Graphics
        Get
            Return _Graphics
        End Get
    End Property

    Private _TextBounds As Rectangle
    Public ReadOnly Property TextBounds() As Rectangle
        Get
            Return _TextBounds
        End Get
    End Property

    Private _TextFormatFlags As TextFormatFlags
    Public ReadOnly Property TextFormatFlags() As TextFormatFlags
        Get
            Return _TextFormatFlags
        End Get
    End Property

    ''' <summary>
    ''' The flags come before the bounds here, the reverse of the property order.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal textFormatFlags As TextFormatFlags, ByVal textBounds As Rectangle)
        _Graphics = graphics
        _TextBounds = textBounds
        _TextFormatFlags = textFormatFlags
    End Sub

End Class
