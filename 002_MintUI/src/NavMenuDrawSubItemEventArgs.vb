' Carries what a painter needs to draw one sub item of a navigation menu: the surface, the mouse
' state, the sub item itself, and its row, image and text rectangles with the text flags.
' MintVNavMenu builds one for each sub item of an expanded drop-down during OnPaint. It copies the
' rectangles its layout stored on the sub item and passes the paint's Graphics, so the object is
' only meaningful for that paint call.
Imports System.ComponentModel

<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class NavMenuDrawSubItemEventArgs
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

    Private _Item As NavMenuSubItem
    Public ReadOnly Property Item() As NavMenuSubItem
        Get
            Return _Item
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
    ''' There is no arrow rectangle, because sub item layout in MintVNavMenu reserves none.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal mouseState As MouseState, ByVal item As NavMenuSubItem, ByVal bounds As Rectangle, ByVal imageBounds As Rectangle, ByVal textBounds As Rectangle, ByVal textFormatFlags As TextFormatFlags)
        _Graphics = graphics
        _MouseState = mouseState
        _Item = item
        _Bounds = bounds
        _ImageBounds = imageBounds
        _TextBounds = textBounds
        _TextFormatFlags = textFormatFlags
    End Sub

End Class
