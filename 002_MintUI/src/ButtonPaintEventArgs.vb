' Carries what a custom button painter needs for one paint pass: the drawing surface, the mouse
' state, where the image and text go, and how the text is rendered. The constructor fixes every
' value and the properties only read them, so a handler cannot change the layout it was given.
Imports System.ComponentModel

''' <summary>
''' Advanced browsability hides the type from the default IntelliSense list in Visual Studio while
''' keeping it public.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class ButtonPaintEventArgs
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

    Public Sub New(ByVal graphics As Graphics, ByVal mouseState As MouseState, ByVal imageBounds As Rectangle, ByVal textBounds As Rectangle, ByVal textFormatFlags As TextFormatFlags)
        _Graphics = graphics
        _MouseState = mouseState
        _ImageBounds = imageBounds
        _TextBounds = textBounds
        _TextFormatFlags = textFormatFlags
    End Sub

End Class
