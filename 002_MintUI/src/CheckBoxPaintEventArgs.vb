' Holds the inputs for one paint pass of a custom check box: the drawing surface, the mouse state,
' separate rectangles for the check glyph, image and text, and the text rendering flags. Values
' are set once in the constructor and only read afterwards.
Imports System.ComponentModel

<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class CheckBoxPaintEventArgs
    Inherits EventArgs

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

    Private _ImageBounds As Rectangle
    Public ReadOnly Property ImageBounds() As Rectangle
        Get
            Return _ImageBounds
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

    Private _CheckBounds As Rectangle
    Public ReadOnly Property CheckBounds() As Rectangle
        Get
            Return _CheckBounds
        End Get
    End Property

    ''' <summary>
    ''' The check rectangle comes before the image rectangle here, unlike the order of the
    ''' properties. Callers passing rectangles by position must keep this order, or the glyph and
    ''' the image swap places.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal mouseState As MouseState, ByVal checkBounds As Rectangle, ByVal imageBounds As Rectangle, ByVal textBounds As Rectangle, ByVal textFormatFlags As TextFormatFlags)
        _Graphics = graphics
        _MouseState = mouseState
        _CheckBounds = checkBounds
        _ImageBounds = imageBounds
        _TextBounds = textBounds
        _TextFormatFlags = textFormatFlags
    End Sub

End Class
