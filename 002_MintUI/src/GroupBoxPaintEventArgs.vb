' Gives a custom group box painter the drawing surface, a header rectangle, a text rectangle and
' the text rendering flags, captured once and exposed read-only.
Imports System.ComponentModel

<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class GroupBoxPaintEventArgs
    Inherits EventArgs

    Private _Graphics As Graphics
    Public ReadOnly Property Graphics() As Graphics
        Get
            Return _Graphics
        End Get
    End Property

    Private _HeaderBounds As Rectangle
    Public ReadOnly Property HeaderBounds() As Rectangle
        Get
            Return _HeaderBounds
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
    ''' Parameter order is flags, text bounds, then header bounds, the reverse of the property
    ''' order. Both rectangles share a type, so mixing them up compiles without warning.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal textFormatFlags As TextFormatFlags, ByVal textBounds As Rectangle, ByVal headerBounds As Rectangle)
        _Graphics = graphics
        _HeaderBounds = headerBounds
        _TextBounds = textBounds
        _TextFormatFlags = textFormatFlags
    End Sub

End Class
