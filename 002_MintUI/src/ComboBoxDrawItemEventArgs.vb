' Describes a single list entry for custom combo box drawing: where to draw it, whether it is
' selected, its index and its text, and the flags for rendering that text. The constructor
' captures every value and the properties expose them read-only.
Imports System.ComponentModel

<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class ComboBoxDrawItemEventArgs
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

    Private _Selected As Boolean
    Public ReadOnly Property Selected() As Boolean
        Get
            Return _Selected
        End Get
    End Property

    Private _Index As Integer
    Public ReadOnly Property Index() As Integer
        Get
            Return _Index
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
    ''' The text is passed in separately from the index, so a handler can draw it without looking
    ''' the entry up. Nothing ties the two together, and a Nothing text is not rejected.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal selected As Boolean, ByVal index As Integer, ByVal text As String, ByVal textFormatFlags As TextFormatFlags)
        _Graphics = graphics
        _Bounds = bounds
        _Selected = selected
        _Index = index
        _Text = text
        _TextFormatFlags = textFormatFlags
    End Sub

End Class
