''' <summary>
''' Paint data for a tooltip. The Graphics belongs to the caller, and these args neither create nor
''' dispose it.
''' </summary>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public NotInheritable Class ToolTipPaintEventArgs : Inherits EventArgs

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

    ''' <summary>
    ''' The icon, text and title rectangles are independent values; nothing here checks that they
    ''' fit inside Bounds or keeps them from overlapping.
    ''' </summary>
    Private _IconBounds As Rectangle
    Public ReadOnly Property IconBounds() As Rectangle
        Get
            Return _IconBounds
        End Get
    End Property

    Private _TextBounds As Rectangle
    Public ReadOnly Property TextBounds() As Rectangle
        Get
            Return _TextBounds
        End Get
    End Property

    Private _TitleBounds As Rectangle
    Public ReadOnly Property TitleBounds() As Rectangle
        Get
            Return _TitleBounds
        End Get
    End Property

    Private _TextFormatFlags As TextFormatFlags
    Public ReadOnly Property TextFormatFlags() As TextFormatFlags
        Get
            Return _TextFormatFlags
        End Get
    End Property

    ''' <summary>
    ''' The title keeps its own flag set, so a handler can lay out the title differently from the
    ''' body text without one setting affecting the other.
    ''' </summary>
    Private _TitleFormatFlags As TextFormatFlags
    Public ReadOnly Property TitleFormatFlags() As TextFormatFlags
        Get
            Return _TitleFormatFlags
        End Get
    End Property

    ''' <summary>
    ''' Both fonts are stored by reference as passed; these args neither copy nor dispose them, so
    ''' the caller must keep them alive while handlers run.
    ''' </summary>
    Private _TextFont As Font
    Public ReadOnly Property TextFont() As Font
        Get
            Return _TextFont
        End Get
    End Property

    Private _TitleFont As Font
    Public ReadOnly Property TitleFont() As Font
        Get
            Return _TitleFont
        End Get
    End Property

    ''' <summary>
    ''' Text is stored as given, including Nothing or an empty string, with no default put in its
    ''' place.
    ''' </summary>
    Private _Text As String
    Public ReadOnly Property Text() As String
        Get
            Return _Text
        End Get
    End Property

    ''' <summary>
    ''' Several parameters share a type, so argument order matters. The bounds are whole, icon, text
    ''' and title; the flags and fonts come text first, then title.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal iconBounds As Rectangle, _
                    ByVal textBounds As Rectangle, ByVal titleBounds As Rectangle, _
                    ByVal textFormatFlags As TextFormatFlags, ByVal titleFormatFlags As TextFormatFlags, _
                    ByVal textFont As Font, ByVal titleFont As Font, ByVal text As String)
        ' Each argument goes straight to its field with no checks, so passing titleFont where
        ' textFont belongs, or the reverse, compiles and silently swaps how the two parts render.
        _Graphics = graphics
        _Bounds = bounds
        _IconBounds = iconBounds
        _TextBounds = textBounds
        _TitleBounds = titleBounds
        ' The flags are stored unchanged, so whatever combination the caller passes reaches the
        ' handler exactly as given.
        _TextFormatFlags = textFormatFlags
        _TitleFormatFlags = titleFormatFlags
        _TextFont = textFont
        _TitleFont = titleFont
        _Text = text
    End Sub

End Class
