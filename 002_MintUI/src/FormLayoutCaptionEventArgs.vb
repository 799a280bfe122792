Imports System.ComponentModel

''' <summary>
''' This holds the caption layout before it is painted. The caption bounds are fixed; the button,
''' icon and text bounds may be moved, and FormHelper keeps whatever they hold afterwards.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class FormLayoutCaptionEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Set only by the constructor and exposed without a setter, so handlers can read the caption
    ''' area but not change it.
    ''' </summary>
    Private _CaptionBounds As Rectangle
    Public ReadOnly Property CaptionBounds() As Rectangle
        Get
            Return _CaptionBounds
        End Get
    End Property

    Private _CloseButtonBounds As Rectangle
    ''' <summary>
    ''' Rectangle is a structure, so changing a member of the returned value, such as its X, only
    ''' alters a copy. A handler must assign a whole rectangle back through this setter.
    ''' </summary>
    Public Property CloseButtonBounds() As Rectangle
        Get
            Return _CloseButtonBounds
        End Get
        Set(ByVal value As Rectangle)
            _CloseButtonBounds = value
        End Set
    End Property

    Private _MaximizeButtonBounds As Rectangle
    Public Property MaximizeButtonBounds() As Rectangle
        Get
            Return _MaximizeButtonBounds
        End Get
        Set(ByVal value As Rectangle)
            _MaximizeButtonBounds = value
        End Set
    End Property

    Private _MinimizeButtonBounds As Rectangle
    Public Property MinimizeButtonBounds() As Rectangle
        Get
            Return _MinimizeButtonBounds
        End Get
        Set(ByVal value As Rectangle)
            _MinimizeButtonBounds = value
        End Set
    End Property

    Private _IconBounds As Rectangle
    Public Property IconBounds() As Rectangle
        Get
            Return _IconBounds
        End Get
        Set(ByVal value As Rectangle)
            _IconBounds = value
        End Set
    End Property

    Private _TextBounds As Rectangle
    ''' <summary>
    ''' Each rectangle is stored on its own; moving a button or the icon does not change the text
    ''' area unless a handler also sets it.
    ''' </summary>
    Public Property TextBounds() As Rectangle
        Get
            Return _TextBounds
        End Get
        Set(ByVal value As Rectangle)
            _TextBounds = value
        End Set
    End Property

    ''' <summary>
    ''' Five of the six parameters are Rectangles, so swapping two arguments still compiles; their
    ''' order is caption, close, maximize, minimize, icon, text.
    ''' </summary>
    Public Sub New(ByVal captionBounds As Rectangle, ByVal closeButtonBounds As Rectangle, ByVal maximizeButtonBounds As Rectangle, ByVal minimizeButtonBounds As Rectangle, ByVal iconBounds As Rectangle, ByVal textBounds As Rectangle)
        _CaptionBounds = captionBounds
        _CloseButtonBounds = closeButtonBounds
        _MaximizeButtonBounds = maximizeButtonBounds
        _MinimizeButtonBounds = minimizeButtonBounds
        _IconBounds = iconBounds
        ' Every value is kept as passed, with no check on size or overlap.
        _TextBounds = textBounds
    End Sub

End Class
