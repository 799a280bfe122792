''' <summary>
''' Computes the caption-bar layout of a form in window coordinates, for code that draws the frame
''' itself. Update derives the frame width and the client and caption rectangles from the form's
''' size minus its client size. It places the close, maximize and minimize buttons from the
''' caption's right edge and the icon at its left, and gives the text the space between. The layout
''' callback may then adjust the parts before they are stored. The read-only properties return what
''' the last Update stored, so Update must run after any size or style change and before they are
''' read; until the first call they are all empty or zero.
''' </summary>
Friend NotInheritable Class FormHelper

    Private _Form As Form
    ''' <summary>
    ''' Invoked once per Update with the computed rectangles. It must not be Nothing, or Update
    ''' throws when it calls it.
    ''' </summary>
    Private _LayoutCallback As FormLayoutCaptionDelegate

    Private _FrameSize As Integer
    Public ReadOnly Property FrameSize() As Integer
        Get
            Return _FrameSize
        End Get
    End Property

    Private _ClientBounds As Rectangle
    Public ReadOnly Property CaptionBounds() As Rectangle
        Get
            Return _CaptionBounds
        End Get
    End Property

    Private _CaptionBounds As Rectangle
    Public ReadOnly Property ClientBounds() As Rectangle
        Get
            Return _ClientBounds
        End Get
    End Property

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

    Public ReadOnly Property RenderIcon() As Boolean
        Get
            Return ShouldRenderIcon()
        End Get
    End Property

    Public ReadOnly Property RenderMinMax() As Boolean
        Get
            Return ShouldRenderMinMax()
        End Get
    End Property

    Public ReadOnly Property RenderClose() As Boolean
        Get
            ' The close button depends only on ControlBox, so tool windows keep it while losing
            ' the icon and the minimize and maximize buttons.
            Return _Form.ControlBox
        End Get
    End Property

    Public Sub New(ByVal form As Form, ByVal layoutCallback As FormLayoutCaptionDelegate)
        _Form = form
        _LayoutCallback = layoutCallback
    End Sub
    ''' <summary>
    ''' Lays the caption out from the form's size and client area, in window coordinates, then
    ''' hands it to the layout callback and keeps what the callback leaves. A window 800 wide with
    ''' a 784 wide client has FrameSize 8; a part that is not drawn gets an empty rectangle.
    ''' </summary>
    Public Sub Update()
        Dim clientSize As Size = _Form.ClientSize
        ' Assumes equal left and right frames. Integer division drops an odd pixel, so a width
        ' difference of 17 gives 8.
        _FrameSize = (_Form.Width - clientSize.Width) \ 2
        ' The bottom frame is taken to equal the side frame, so everything above the client area
        ' except the top frame is caption. Height 600 with a 561 high client and frame 8 gives
        ' clientTop 31 and a caption 23 high.
        Dim clientTop As Integer = _Form.Height - _FrameSize - clientSize.Height
        _ClientBounds = New Rectangle(_FrameSize, clientTop, clientSize.Width, clientSize.Height)
        ' The caption spans the client's width, not the window's, and starts inside the top-left
        ' frame corner.
        _CaptionBounds = New Rectangle(_FrameSize, _FrameSize, clientSize.Width, clientTop - _FrameSize)

        ' The buttons are as tall as the caption and stand right to left: close, maximize,
        ' minimize.
        Dim buttonSize As New Size(SystemInformation.CaptionButtonSize.Width, _CaptionBounds.Height)
        Dim textRight As Integer = _CaptionBounds.Right
        ' Cleared first, so a button turned off since the last Update does not keep its old
        ' rectangle.
        _CloseButtonBounds = Rectangle.Empty
        _MaximizeButtonBounds = Rectangle.Empty
        _MinimizeButtonBounds = Rectangle.Empty
        If RenderClose Then
            _CloseButtonBounds = New Rectangle(New Point(textRight - buttonSize.Width, _CaptionBounds.Y), buttonSize)
            textRight = _CloseButtonBounds.X
        End If
        ' Both rectangles are laid out whenever either MinimizeBox or MaximizeBox is on; the code
        ' does not tell the two apart.
        If RenderMinMax Then
            _MaximizeButtonBounds = New Rectangle(New Point(textRight - buttonSize.Width, _CaptionBounds.Y), buttonSize)
            _MinimizeButtonBounds = New Rectangle(New Point(_MaximizeButtonBounds.X - buttonSize.Width, _CaptionBounds.Y), buttonSize)
            ' With all three buttons 36 wide and a caption 784 wide at X 8, close starts at 756,
            ' maximize at 720 and minimize at 684, where the text then ends.
            textRight = _MinimizeButtonBounds.X
        End If

        ' The icon is centered on the caption's height at its left end; the text fills the rest.
        Dim iconSize As Size = SystemInformation.SmallIconSize
        _IconBounds = Rectangle.Empty
        If RenderIcon Then
            ' Centered with integer division: a 23 high caption and a 16 high icon give a top
            ' offset of 3.
            _IconBounds = New Rectangle(New Point(_CaptionBounds.X, _CaptionBounds.Y + (_CaptionBounds.Height - iconSize.Height) \ 2), iconSize)
        End If
        ' Rectangle.Empty has Right 0, so with no icon Max picks the caption's X and the text
        ' starts at the caption's left edge.
        Dim textLeft As Integer = Math.Max(_IconBounds.Right, _CaptionBounds.X)
        ' The width is clamped at zero when the buttons reach past the icon on a narrow form.
        _TextBounds = New Rectangle(textLeft, _CaptionBounds.Y, Math.Max(textRight - textLeft, 0), _CaptionBounds.Height)

        Dim e As New FormLayoutCaptionEventArgs(_CaptionBounds, _CloseButtonBounds, _MaximizeButtonBounds, _MinimizeButtonBounds, _IconBounds, _TextBounds)
        ' The callback runs synchronously. Whatever the args hold for the five part rectangles
        ' afterwards is stored, while FrameSize, ClientBounds and CaptionBounds keep the computed
        ' values.
        _LayoutCallback(e)
        _CloseButtonBounds = e.CloseButtonBounds
        _MaximizeButtonBounds = e.MaximizeButtonBounds
        _MinimizeButtonBounds = e.MinimizeButtonBounds
        _IconBounds = e.IconBounds
        _TextBounds = e.TextBounds
    End Sub

    Private Function ShouldRenderIcon() As Boolean
        ' The icon needs the control box, ShowIcon, and a border style other than the two
        ' tool-window styles.
        If _Form.ControlBox = False Then Return False
        If _Form.ShowIcon = False Then Return False
        If _Form.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow Then Return False
        If _Form.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow Then Return False
        Return True
    End Function

    Private Function ShouldRenderMinMax() As Boolean
        ' The same tests as for the icon, except that ShowIcon is replaced by needing at least one
        ' of MinimizeBox and MaximizeBox.
        If _Form.ControlBox = False Then Return False
        If _Form.MinimizeBox = False AndAlso _Form.MaximizeBox = False Then Return False
        If _Form.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow Then Return False
        If _Form.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow Then Return False
        Return True
    End Function

End Class
