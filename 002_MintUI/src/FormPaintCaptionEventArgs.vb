Imports System.ComponentModel

''' <summary>
''' This holds the data for painting a form's caption: the caption bounds, where each part sits, which
''' parts are drawn and each caption button's mouse state.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class FormPaintCaptionEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' The surface to draw on. This class only hands it on and never disposes it.
    ''' </summary>
    Private _Graphics As Graphics
    Public ReadOnly Property Graphics() As Graphics
        Get
            Return _Graphics
        End Get
    End Property

    ''' <summary>
    ''' Painters read these to choose a look for each button; MainForm fills a button only when its
    ''' state is not Normal.
    ''' </summary>
    Private _CloseButtonMouseState As MouseState
    Public ReadOnly Property CloseButtonMouseState() As MouseState
        Get
            Return _CloseButtonMouseState
        End Get
    End Property

    Private _MaximizeButtonMouseState As MouseState
    Public ReadOnly Property MaximizeButtonMouseState() As MouseState
        Get
            Return _MaximizeButtonMouseState
        End Get
    End Property

    Private _MinimizeButtonMouseState As MouseState
    Public ReadOnly Property MinimizeButtonMouseState() As MouseState
        Get
            Return _MinimizeButtonMouseState
        End Get
    End Property

    ''' <summary>
    ''' Nothing here makes the bounds of a part empty when its flag is false, so painters test the
    ''' flag, as MainForm does before DrawIcon, not the rectangle.
    ''' </summary>
    Private _RenderIcon As Boolean
    Public ReadOnly Property RenderIcon() As Boolean
        Get
            Return _RenderIcon
        End Get
    End Property

    Private _RenderClose As Boolean
    Public ReadOnly Property RenderClose() As Boolean
        Get
            Return _RenderClose
        End Get
    End Property

    ''' <summary>
    ''' One flag covers both the maximize and the minimize buttons; there is none for each alone.
    ''' </summary>
    Private _RenderMinMax As Boolean
    Public ReadOnly Property RenderMinMax() As Boolean
        Get
            Return _RenderMinMax
        End Get
    End Property

    ''' <summary>
    ''' Nothing in this class uses FrameSize; it is only carried for the painter.
    ''' </summary>
    Private _FrameSize As Integer
    Public ReadOnly Property FrameSize() As Integer
        Get
            Return _FrameSize
        End Get
    End Property

    ''' <summary>
    ''' The caption area itself, which MainForm fills with its gradient.
    ''' </summary>
    Private _Bounds As Rectangle
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Return _Bounds
        End Get
    End Property

    ''' <summary>
    ''' Unlike the layout arguments, the button bounds here are read-only, so the layout is fixed by
    ''' the time painting starts.
    ''' </summary>
    Private _CloseButtonBounds As Rectangle
    Public ReadOnly Property CloseButtonBounds() As Rectangle
        Get
            Return _CloseButtonBounds
        End Get
    End Property

    Private _MaximizeButtonBounds As Rectangle
    Public ReadOnly Property MaximizeButtonBounds() As Rectangle
        Get
            Return _MaximizeButtonBounds
        End Get
    End Property

    Private _MinimizeButtonBounds As Rectangle
    Public ReadOnly Property MinimizeButtonBounds() As Rectangle
        Get
            Return _MinimizeButtonBounds
        End Get
    End Property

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

    ''' <summary>
    ''' The three mouse states share one type, as do the six rectangles, so only their position
    ''' tells them apart. Each button's state and bounds come in the same order: close, maximize,
    ''' minimize.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, _
                   ByVal closeButtonMouseState As MouseState, _
                   ByVal maximizeButtonMouseState As MouseState, _
                   ByVal minimizeButtonMouseState As MouseState, _
                   ByVal renderIcon As Boolean, _
                   ByVal renderClose As Boolean, _
                   ByVal renderMinMax As Boolean, _
                   ByVal frameSize As Integer, _
                   ByVal bounds As Rectangle, _
                   ByVal closeButtonBounds As Rectangle, _
                   ByVal maximizeButtonBounds As Rectangle, _
                   ByVal minimizeButtonBounds As Rectangle, _
                   ByVal iconBounds As Rectangle, _
                   ByVal textBounds As Rectangle)
        ' Every value is stored exactly as passed; none is checked or derived.
        _Graphics = graphics
        _CloseButtonMouseState = closeButtonMouseState
        _MaximizeButtonMouseState = maximizeButtonMouseState
        _MinimizeButtonMouseState = minimizeButtonMouseState
        _RenderIcon = renderIcon
        _RenderClose = renderClose
        _RenderMinMax = renderMinMax
        _FrameSize = frameSize
        _Bounds = bounds
        _CloseButtonBounds = closeButtonBounds
        _MaximizeButtonBounds = maximizeButtonBounds
        _MinimizeButtonBounds = minimizeButtonBounds
        _IconBounds = iconBounds
        _TextBounds = textBounds
    End Sub

End Class
