' Supplies a custom label painter with its drawing surface, the overall bounds, the image
' rectangle and the text flags, all set by the constructor and read-only after that.
Imports System.ComponentModel

<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class LabelPaintEventArgs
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

    Private _ImageBounds As Rectangle
    Public ReadOnly Property ImageBounds() As Rectangle
        Get
            Return _ImageBounds
        End Get
    End Property

    Private _TextFormatFlags As TextFormatFlags
    Public ReadOnly Property TextFormatFlags() As TextFormatFlags
        Get
            Return _TextFormatFlags
        End Get
    End Property

    ''' <summary>
    ''' The image rectangle is the first Rectangle argument and the bounds the second. Both are
    ''' Rectangle, so passing them in property order swaps them silently.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal imageBounds As Rectangle, ByVal bounds As Rectangle, ByVal textFormatFlags As TextFormatFlags)
        _Graphics = graphics
        _Bounds = bounds
        _ImageBounds = imageBounds
        _TextFormatFlags = textFormatFlags
    End Sub

End Class
