''' <summary>
''' MintForm's caption layout and buttons, driven through the non-client messages WndProc handles.
''' </summary>
<TestFixture>
Public Class MintFormTests

    ''' <summary>
    ''' These are the standard Win32 non-client message numbers that the form's WndProc handles.
    ''' </summary>
    Private Const WM_NCHITTEST As Integer = &H84
    Private Const WM_NCPAINT As Integer = &H85
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const WM_NCLBUTTONUP As Integer = &HA2
    Private Const WM_NCLBUTTONDBLCLK As Integer = &HA3

    Private Class TestForm
        Inherits MintForm

        Public Caption As FormPaintCaptionEventArgs
        Public Frame As FormPaintFrameEventArgs
        Public MovedCloseButton As Rectangle
        Public WasClosed As Boolean

        ''' <summary>
        ''' The close button is moved only after a test sets MovedCloseButton; while it is empty the
        ''' default layout stays.
        ''' </summary>
        Public Overrides Sub OnLayoutCaption(ByVal e As FormLayoutCaptionEventArgs)
            If Not MovedCloseButton.IsEmpty Then e.CloseButtonBounds = MovedCloseButton
        End Sub

        Public Overrides Sub OnPaintCaption(ByVal e As FormPaintCaptionEventArgs)
            Caption = e
        End Sub

        Public Overrides Sub OnPaintFrame(ByVal e As FormPaintFrameEventArgs)
            Frame = e
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            WasClosed = True
            MyBase.OnFormClosed(e)
        End Sub

        Public Sub UseModernFrame()
            ' ModernFrame is protected, so this method lets the tests switch it on.
            ModernFrame = True
        End Sub

        ''' <summary>
        ''' Sends a message with a point in window coordinates, given as a screen point.
        ''' </summary>
        Public Sub Send(ByVal msg As Integer, Optional ByVal point As Point = Nothing)
            ' The lParam holds a screen point, with y in the high word and x in the low 16 bits.
            ' Adding Top and Left turns window coordinates into screen ones. For example, with
            ' Left = 10, Top = 20 and point (5, 3), the value is (23 << 16) Or 15.
            Dim m As Message = Message.Create(Handle, msg, IntPtr.Zero, New IntPtr(((Top + point.Y) << 16) Or ((Left + point.X) And &HFFFF)))
            WndProc(m)
        End Sub
    End Class

    Private _Form As TestForm

    <SetUp>
    Public Sub SetUp()
        ' The handle is made and never shown: a shown form's WindowState is read back from the
        ' window manager, which Xvfb lacks.
        _Form = New TestForm With {.Size = New Size(400, 300)}
        ' Reading Handle inside Send creates the window. The paint message then fills Caption and
        ' Frame before each test runs.
        _Form.Send(WM_NCPAINT)
    End Sub

    <TearDown>
    Public Sub TearDown()
        _Form.Dispose()
    End Sub

    <Test>
    Public Sub CaptionIsLaidOutBetweenFrameAndClient()
        ' The frame width is taken as half the difference between window and client width, since
        ' the left and right borders are equal.
        Dim frame As Integer = (_Form.Width - _Form.ClientSize.Width) \ 2
        Dim caption As FormPaintCaptionEventArgs = _Form.Caption
        Dim objects As Integer = GdiObjects()
        _Form.Send(WM_NCPAINT)
        Assert.AreEqual(objects, GdiObjects(), "window DCs released")

        Assert.AreEqual(frame, _Form.Frame.FrameSize)
        ' The caption sits inside the frame and is as wide as the client area. Its height is the
        ' non-client height left after the top and bottom frames.
        Assert.AreEqual(New Rectangle(frame, frame, _Form.ClientSize.Width, _Form.Height - _Form.ClientSize.Height - 2 * frame), caption.Bounds)
        ' The buttons are laid out from the right edge leftwards: close, maximize, then minimize,
        ' each ending where the next one starts. The text fills the gap between the icon and
        ' minimize.
        Assert.AreEqual(caption.Bounds.Right, caption.CloseButtonBounds.Right)
        Assert.AreEqual(caption.CloseButtonBounds.X, caption.MaximizeButtonBounds.Right)
        Assert.AreEqual(caption.MaximizeButtonBounds.X, caption.MinimizeButtonBounds.Right)
        Assert.AreEqual(caption.Bounds.X, caption.IconBounds.X)
        Assert.AreEqual(Rectangle.FromLTRB(caption.IconBounds.Right, caption.Bounds.Y, caption.MinimizeButtonBounds.X, caption.Bounds.Bottom), caption.TextBounds)
    End Sub

    <Test>
    Public Sub PartsNotDrawnGetEmptyBounds()
        _Form.MaximizeBox = False
        _Form.MinimizeBox = False
        _Form.ShowIcon = False
        _Form.Send(WM_NCPAINT)
        Dim caption As FormPaintCaptionEventArgs = _Form.Caption

        ' With the min/max buttons and the icon off, those bounds are empty and the text stretches
        ' from the caption's left edge to the close button.
        Assert.IsFalse(caption.RenderMinMax Or caption.RenderIcon)
        Assert.IsTrue(caption.MaximizeButtonBounds.IsEmpty And caption.MinimizeButtonBounds.IsEmpty And caption.IconBounds.IsEmpty)
        Assert.AreEqual(Rectangle.FromLTRB(caption.Bounds.X, caption.Bounds.Y, caption.CloseButtonBounds.X, caption.Bounds.Bottom), caption.TextBounds)
    End Sub

    <Test>
    Public Sub ModernFrameWidensCaptionOverTheBorder()
        _Form.UseModernFrame()

        ' The modern frame moves the caption to the window's origin, spans the full window width,
        ' and ends at the bottom of the close button.
        Assert.AreEqual(New Rectangle(0, 0, _Form.Width, _Form.Caption.CloseButtonBounds.Bottom), _Form.Caption.Bounds)
    End Sub

    <Test>
    Public Sub ButtonShowsHoverThenPress()
        Dim close As Point = Center(_Form.Caption.CloseButtonBounds)
        ' A hit test over the close button sets hover. A press there sets MouseDown on that button
        ' only; the maximize button stays Normal.
        _Form.Send(WM_NCHITTEST, close)
        Assert.AreEqual(MouseState.MouseOver, _Form.Caption.CloseButtonMouseState)

        _Form.Send(WM_NCLBUTTONDOWN, close)
        Assert.AreEqual(MouseState.MouseDown, _Form.Caption.CloseButtonMouseState)
        Assert.AreEqual(MouseState.Normal, _Form.Caption.MaximizeButtonMouseState)
    End Sub

    <Test>
    Public Sub MaximizeTogglesAndMinimizeMinimizes()
        ' Releasing over maximize toggles between maximized and normal. Minimize minimizes without
        ' closing the form.
        _Form.Send(WM_NCLBUTTONUP, Center(_Form.Caption.MaximizeButtonBounds))
        Assert.AreEqual(FormWindowState.Maximized, _Form.WindowState)

        _Form.Send(WM_NCLBUTTONUP, Center(_Form.Caption.MaximizeButtonBounds))
        Assert.AreEqual(FormWindowState.Normal, _Form.WindowState)

        _Form.Send(WM_NCLBUTTONUP, Center(_Form.Caption.MinimizeButtonBounds))
        Assert.AreEqual(FormWindowState.Minimized, _Form.WindowState)
        Assert.IsFalse(_Form.WasClosed)
    End Sub

    <Test>
    Public Sub CloseButtonCloses()
        _Form.Send(WM_NCLBUTTONUP, Center(_Form.Caption.CloseButtonBounds))

        Assert.IsTrue(_Form.WasClosed)
    End Sub

    <Test>
    Public Sub DoubleClickOnIconCloses()
        ' A double-click on the caption text leaves the form open. A double-click on the icon
        ' closes it.
        _Form.Send(WM_NCLBUTTONDBLCLK, Center(_Form.Caption.TextBounds))
        Assert.IsFalse(_Form.WasClosed)

        _Form.Send(WM_NCLBUTTONDBLCLK, Center(_Form.Caption.IconBounds))
        Assert.IsTrue(_Form.WasClosed)
    End Sub

    <Test>
    Public Sub LayoutCaptionMovesAButton()
        Dim caption As Rectangle = _Form.Caption.Bounds
        ' The layout hook moves the close button 100 px into the caption. A release over the new
        ' place closes the form, so hit testing uses the moved bounds.
        _Form.MovedCloseButton = New Rectangle(caption.X + 100, caption.Y, 20, caption.Height)
        _Form.Send(WM_NCPAINT)
        Assert.AreEqual(_Form.MovedCloseButton, _Form.Caption.CloseButtonBounds)

        _Form.Send(WM_NCLBUTTONUP, Center(_Form.MovedCloseButton))
        Assert.IsTrue(_Form.WasClosed)
    End Sub

End Class
