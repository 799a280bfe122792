Imports System.ComponentModel

''' <summary>
''' This holds the data for painting one item's header row. A new one is made for each item on every
''' paint pass. The rectangles are in client coordinates from the last layout, and ImageBounds
''' is empty when there is no ImageList, ArrowBounds when the item has no sub-items.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class NavMenuDrawItemEventArgs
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

    Private _Item As NavMenuItem
    Public ReadOnly Property Item() As NavMenuItem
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

    Private _ArrowBounds As Rectangle
    Public ReadOnly Property ArrowBounds() As Rectangle
        Get
            Return _ArrowBounds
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
    ''' Values are stored as given. Graphics belongs to the current paint pass and should not be
    ''' kept.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal mouseState As MouseState, ByVal item As NavMenuItem, ByVal bounds As Rectangle, ByVal imageBounds As Rectangle, ByVal arrowBounds As Rectangle, ByVal textBounds As Rectangle, ByVal textFormatFlags As TextFormatFlags)
        _Graphics = graphics
        _MouseState = mouseState
        _Item = item
        _Bounds = bounds
        _ImageBounds = imageBounds
        _ArrowBounds = arrowBounds
        _TextBounds = textBounds
        _TextFormatFlags = textFormatFlags
    End Sub

End Class
