' Bundles what a custom combo box painter needs to draw the closed control: the surface, the mouse
' state, the drop-down arrow rectangle, the text rectangle with its text, and the text flags. The
' constructor sets every field once and the properties only read them, so the object cannot change
' during a paint.
Imports System.ComponentModel

<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class ComboBoxPaintEventArgs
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

    Private _Text As String
    Public ReadOnly Property Text() As String
        Get
            Return _Text
        End Get
    End Property

    Private _TextFormatFlags As TextFormatFlags
    Public ReadOnly Property TextFormatFlags() As TextFormatFlags
        Get
            Return _TextFormatFlags
        End Get
    End Property

    ''' <summary>
    ''' Arguments are stored as given with no validation, so an empty arrow rectangle or a Nothing
    ''' text reaches the handler unchanged.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal mouseState As MouseState, ByVal arrowBounds As Rectangle, ByVal textBounds As Rectangle, ByVal text As String, ByVal textFormatFlags As TextFormatFlags)
        _Graphics = graphics
        _MouseState = mouseState
        _ArrowBounds = arrowBounds
        _TextBounds = textBounds
        _Text = text
        _TextFormatFlags = textFormatFlags
    End Sub

End Class
