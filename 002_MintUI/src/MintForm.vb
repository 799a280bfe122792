' Replaces the standard window frame and caption with custom drawing that derived forms provide.
' WndProc intercepts non-client messages: paint messages go to DrawNonClientArea, and mouse
' messages update the hover and pressed state used to shade the close, maximize and minimize
' buttons. DrawNonClientArea refreshes the helper, then draws the frame and then the caption,
' passing clipped graphics and bounds to the abstract OnPaintFrame and OnPaintCaption. All of this
' only runs once a handle exists at runtime. In the designer, every message takes the default
' path.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Public MustInherit Class MintForm
    Inherits Form

    Sub New()
        ' The helper is built before anything can draw, because every drawing and hit-testing path
        ' reads its bounds. It also gets OnLayoutCaption as a delegate, so derived forms can take
        ' part in the caption layout.
        _Helper = New FormHelper(Me, New FormLayoutCaptionDelegate(AddressOf OnLayoutCaption))
    End Sub

    Private _Helper As FormHelper
    ''' <summary>
    ''' True while the left button is held down over one of the caption buttons. Together with
    ''' _MouseOverButton, it decides which button, if any, draws as pressed.
    ''' </summary>
    Private _IsMouseDown As Boolean
    ''' <summary>
    ''' Set once a leave notification has been requested, so repeated WM_NCMOUSEMOVE messages do not
    ''' request it again. A leave message clears it.
    ''' </summary>
    Private _TrackingMouse As Boolean
    Private _MouseOverButton As FormButton
    Private _ModernFrame As Boolean
    ''' <summary>
    ''' Stays False in the designer and until a handle is created. While it is False, WndProc and
    ''' DrawNonClientArea fall back to default behaviour.
    ''' </summary>
    Private _IsRuntime As Boolean
    Private _CaptionIcon As Icon


    Protected Property ModernFrame As Boolean
        Get
            Return _ModernFrame
        End Get
        Set(value As Boolean)
            _ModernFrame = value
            ' Redraws immediately so the caption and frame reflect the new layout without waiting
            ' for a non-client paint.
            DrawNonClientArea()
        End Set
    End Property

    Protected ReadOnly Property CaptionIcon As Icon
        Get
            Return _CaptionIcon
        End Get
    End Property

    Shadows Property Icon As Icon
        Get
            Return MyBase.Icon
        End Get
        Set(value As Icon)
            MyBase.Icon = value
            ' Keeps a copy of the icon at the system small-icon size for drawing in the caption,
            ' alongside the full icon held by the base form.
            _CaptionIcon = New Icon(MyBase.Icon, SystemInformation.SmallIconSize)
        End Set
    End Property

    Protected Overrides Sub OnHandleCreated(e As System.EventArgs)
        MyBase.OnHandleCreated(e)

        If LicenseManager.UsageMode = LicenseUsageMode.Runtime Then
            ' This is the only place _IsRuntime is set, so custom non-client handling starts only
            ' after the handle exists in a running application.
            _IsRuntime = True
            Win32.SetWindowTheme(Handle, Nothing, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing by default. It reaches the helper through the delegate passed in the
    ''' constructor.
    ''' </summary>
    Overridable Sub OnLayoutCaption(e As FormLayoutCaptionEventArgs)

    End Sub

    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        ' Fills the whole client area with BackColor. The base paint routine is not called.
        e.Graphics.Clear(BackColor)
    End Sub

    Private Sub TrackMouse()
        If (_TrackingMouse) Then
            Return
        End If

        Dim mouseEvent = New Win32.MOUSEEVENT()
        mouseEvent.Size = Marshal.SizeOf(GetType(Win32.MOUSEEVENT))
        mouseEvent.Handle = Handle
        mouseEvent.Flags = 18

        ' Stores whether the request succeeded. If it failed, the next non-client mouse move tries
        ' again.
        _TrackingMouse = Win32.TrackMouseEvent(mouseEvent)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If Not _IsRuntime Then
            ' In the designer, every message gets default handling, including frame painting.
            MyBase.WndProc(m)
            Return
        End If

        Select Case m.Msg
            Case Win32.WM_NCPAINT, Win32.WM_NCUAHDRAWCAPTION, Win32.WM_NCUAHDRAWFRAME
                ' Returns without calling the base handler, so the default frame and caption are
                ' never painted over the custom ones.
                DrawNonClientArea()
                Return
            Case Win32.WM_ACTIVATE
                ' The base handler runs first, and the custom drawing then repaints over whatever
                ' activation painted.
                MyBase.WndProc(m)
                DrawNonClientArea()
                Return
            Case Win32.WM_NCMOUSELEAVE, Win32.WM_MOUSELEAVE
                ' The mouse left the window, so hover and pressed state are reset and the buttons
                ' redraw as normal. The message still reaches the base handler below.
                _TrackingMouse = False
                ClearMouseState()
                DrawNonClientArea()
            Case Win32.WM_NCMOUSEMOVE
                TrackMouse()
            Case Win32.WM_NCLBUTTONDOWN
                If Not ControlBox Then
                    Exit Select
                End If

                Dim point = PtrToNonClientPoint(m.LParam)
                ' Marks the state pressed only when the press lands on a caption button. The
                ' message then continues to the base handler.
                UpdateMouseDown(ControlButtonsContainPoint(point))
            Case Win32.WM_NCLBUTTONUP
                If Not ControlBox Then
                    Exit Select
                End If

                ' Clears the state before acting, since Close or a window state change may follow.
                ClearMouseState()
                Dim point = PtrToNonClientPoint(m.LParam)

                ' Close is tested first, so where bounds overlap, the close action wins.
                If _Helper.CloseButtonBounds.Contains(point) Then
                    Close()
                ElseIf _Helper.MaximizeButtonBounds.Contains(point) Then
                    If MaximizeBox Then
                        ' Any state other than Normal, including Minimized, is restored to Normal.
                        If WindowState = FormWindowState.Normal Then
                            WindowState = FormWindowState.Maximized
                        Else
                            WindowState = FormWindowState.Normal
                        End If
                    End If
                ElseIf _Helper.MinimizeButtonBounds.Contains(point) Then
                    If MinimizeBox Then
                        WindowState = FormWindowState.Minimized
                    End If
                End If

            Case Win32.WM_NCLBUTTONDBLCLK
                If Not ControlBox OrElse Not ShowIcon Then
                    Exit Select
                End If

                Dim point = PtrToNonClientPoint(m.LParam)

                ' Double-clicking the caption icon closes the form. This only applies when both
                ' the control box and the icon are shown.
                If _Helper.IconBounds.Contains(point) Then
                    Close()
                End If

            Case Win32.WM_NCHITTEST
                If ControlBox Then
                    Dim point = PtrToNonClientPoint(m.LParam)
                    Dim isOverButton As Boolean = True

                    ' Hover changes redraw only when the hovered button actually changes, because
                    ' hit tests arrive for every mouse movement.
                    If _Helper.CloseButtonBounds.Contains(point) Then
                        UpdateMouseOverButton(FormButton.Close)
                    ElseIf _Helper.MaximizeButtonBounds.Contains(point) Then
                        UpdateMouseOverButton(FormButton.Maximize)
                    ElseIf _Helper.MinimizeButtonBounds.Contains(point) Then
                        UpdateMouseOverButton(FormButton.Minimize)
                    Else
                        UpdateMouseOverButton(FormButton.None)
                        isOverButton = False
                    End If

                    If isOverButton Then
                        ' Over a button, a fixed hit-test result is returned and the base handler
                        ' is skipped.
                        m.Result = New IntPtr(5)
                        Return
                    End If
                End If

                MyBase.WndProc(m)

                ' The system menu and caption buttons are handled here, so treat them as client area.
                Select Case m.Result.ToInt32()
                    ' Only these results are remapped. Every other result from the base handler is
                    ' returned unchanged.
                    Case 3, 8, 9, 20
                        m.Result = New IntPtr(2)
                End Select

                Return
        End Select

        MyBase.WndProc(m)
    End Sub

    Private Sub UpdateMouseOverButton(button As FormButton)
        ' Skips the redraw when nothing changed, which avoids repainting on every hit test.
        If _MouseOverButton = button Then
            Return
        End If

        _MouseOverButton = button
        DrawNonClientArea()
    End Sub

    Private Sub UpdateMouseDown(isDown As Boolean)
        If _IsMouseDown = isDown Then
            Return
        End If

        _IsMouseDown = isDown
        DrawNonClientArea()
    End Sub

    ''' <summary>
    ''' Does not redraw by itself. Callers redraw afterwards if the change must show.
    ''' </summary>
    Private Sub ClearMouseState()
        _IsMouseDown = False
        _MouseOverButton = FormButton.None
    End Sub

    Private Function PtrToNonClientPoint(ptr As IntPtr) As Point
        ' Convert the mouse position
        Dim rawNumber As Integer = ptr.ToInt32()
        ' Shifting left 16 bits and back keeps the low word with its sign, and the arithmetic
        ' right shift keeps the signed high word. For LParam &H0064FFF6, the result is (-10, 100).
        Dim point As New Point((rawNumber << 16) >> 16, rawNumber >> 16)

        ' Express the global point relative to bounds location.
        point.Offset(-Left, -Top)
        Return point
    End Function

    Private Function ControlButtonsContainPoint(point As Point) As Boolean
        ' Determine if the point sits on the window control region
        If _Helper.CloseButtonBounds.Contains(point) OrElse _Helper.MaximizeButtonBounds.Contains(point) OrElse _Helper.MinimizeButtonBounds.Contains(point) Then
            Return True
        End If

        Return False
    End Function

    Private Function GetCloseButtonState() As MouseState
        ' A button is Normal unless the pointer is over it. When it is hovered, a held-down button
        ' shows MouseDown in preference to MouseOver.
        If _MouseOverButton <> FormButton.Close Then
            Return MouseState.Normal
        ElseIf _IsMouseDown Then
            Return MouseState.MouseDown
        Else
            Return MouseState.MouseOver
        End If
    End Function

    Private Function GetMaximizeButtonState() As MouseState
        If _MouseOverButton <> FormButton.Maximize Then
            Return MouseState.Normal
        ElseIf _IsMouseDown Then
            Return MouseState.MouseDown
        Else
            Return MouseState.MouseOver
        End If
    End Function

    Private Function GetMinimizeButtonState() As MouseState
        If _MouseOverButton <> FormButton.Minimize Then
            Return MouseState.Normal
        ElseIf _IsMouseDown Then
            Return MouseState.MouseDown
        Else
            Return MouseState.MouseOver
        End If
    End Function

    Private Sub DrawCaption()
        Dim captionBounds = _Helper.CaptionBounds
        If _ModernFrame Then
            ' A modern frame extends the caption over the left, top and right border but not the
            ' bottom. For example, caption (8, 8, 300, 22) with a frame size of 8 becomes (0, 0,
            ' 316, 30).
            captionBounds.Y -= _Helper.FrameSize
            captionBounds.X -= _Helper.FrameSize

            captionBounds.Width += _Helper.FrameSize * 2
            captionBounds.Height += _Helper.FrameSize
        End If

        Dim hdc As IntPtr = Win32.GetWindowDC(Handle)
        ' The buffer renders through a Graphics of the window DC: Mono lacks Allocate for a bare DC.
        Dim windowGraphics As Graphics = System.Drawing.Graphics.FromHdc(hdc)
        Dim bufferedGraphicsContext As BufferedGraphicsContext = BufferedGraphicsManager.Current
        ' The subclass draws off-screen inside captionBounds, and Render then copies the result to
        ' the window in one step, so the caption does not flicker while it is being drawn.
        Dim bufferedGraphics As BufferedGraphics = bufferedGraphicsContext.Allocate(windowGraphics, captionBounds)

        Dim graphics As Graphics = bufferedGraphics.Graphics
        Dim closeButtonState As MouseState = GetCloseButtonState()
        Dim maximizeButtonState As MouseState = GetMaximizeButtonState()
        Dim minimizeButtonState As MouseState = GetMinimizeButtonState()

        graphics.SetClip(captionBounds)

        Dim e As New FormPaintCaptionEventArgs(graphics, _
                      closeButtonState, maximizeButtonState, minimizeButtonState, _
                      _Helper.RenderIcon, _Helper.RenderClose, _Helper.RenderMinMax, _
                      _Helper.FrameSize, captionBounds, _Helper.CloseButtonBounds, _
                      _Helper.MaximizeButtonBounds, _Helper.MinimizeButtonBounds, _
                      _Helper.IconBounds, _Helper.TextBounds)

        OnPaintCaption(e)

        bufferedGraphics.Render()
        ' Resources are released in reverse order of acquisition, and the window DC is returned
        ' last.
        bufferedGraphics.Dispose()
        windowGraphics.Dispose()
        Win32.ReleaseDC(Handle, hdc)
    End Sub

    Private Sub DrawFrame()
        Dim hdc = Win32.GetWindowDC(Handle)
        Dim g As Graphics = Graphics.FromHdc(hdc)
        Dim bounds As New Rectangle(0, 0, Width, Height)
        Dim clientBounds As Rectangle = bounds
        ' Excluding the inset rectangle leaves only a border ring of width FrameSize, so
        ' OnPaintFrame cannot paint over the client area.
        clientBounds.Inflate(-_Helper.FrameSize, -_Helper.FrameSize)
        g.ExcludeClip(clientBounds)

        ' Exclude the caption bounds via ExcludeClip
        If _ModernFrame Then
            ' With a modern frame, the band from the top down to the caption bottom is left to
            ' DrawCaption, which paints its own extended area there.
            Dim captionBounds As New Rectangle(0, 0, Width, _Helper.CaptionBounds.Bottom)
            g.ExcludeClip(captionBounds)
        End If

        Dim e As New FormPaintFrameEventArgs(g, bounds, clientBounds, _Helper.FrameSize)
        OnPaintFrame(e)
        g.Dispose()
        Win32.ReleaseDC(Handle, hdc)
    End Sub

    Private Sub DrawNonClientArea()
        If Not _IsRuntime Then
            Return
        End If

        ' Borderless forms have no non-client area to draw.
        If FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            Return
        End If

        ' The helper is refreshed before either draw reads its bounds. The frame is drawn first so
        ' that the caption ends up on top of it.
        _Helper.Update()
        DrawFrame()
        DrawCaption()
    End Sub

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)
        DrawNonClientArea()
    End Sub

    Protected Overrides Sub OnResizeEnd(e As EventArgs)
        MyBase.OnResizeEnd(e)
        DrawNonClientArea()
    End Sub

    Protected Overrides Sub OnResizeBegin(e As EventArgs)
        MyBase.OnResizeBegin(e)
        DrawNonClientArea()

    End Sub

    Protected Overrides Sub OnMove(e As EventArgs)
        MyBase.OnMove(e)
        ' Recomputed on every move so the maximized size follows the working area of the screen
        ' the form is currently on.
        UpdateMaximizedBounds()
    End Sub

    Private Sub UpdateMaximizedBounds()
        ' The bounds start at (1, 1) and are one pixel smaller than the working area in each
        ' direction. A 1920×1040 working area gives (1, 1, 1919, 1039).
        Dim bounds As New Rectangle(1, 1, 0, 0)
        bounds.Size = Screen.GetWorkingArea(Me).Size

        bounds.Width -= 1
        bounds.Height -= 1
        MaximizedBounds = bounds
    End Sub

    ''' <summary>
    ''' Derived forms draw the caption here. The graphics passed in are buffered and clipped to the
    ''' caption bounds.
    ''' </summary>
    Public MustOverride Sub OnPaintCaption(e As FormPaintCaptionEventArgs)
    ''' <summary>
    ''' Derived forms draw the frame here. The graphics passed in target the window DC and are
    ''' clipped to the border ring only.
    ''' </summary>
    Public MustOverride Sub OnPaintFrame(e As FormPaintFrameEventArgs)
End Class
