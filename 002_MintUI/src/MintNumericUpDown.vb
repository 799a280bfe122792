' Extends the numeric spin control so that a band the size of Padding, plus the spin buttons, is
' painted by a derived class through the abstract OnPaint overload. WndProc shrinks the native
' client area by the padding and replaces native frame painting with DrawNonClientArea. That
' method paints on a window DC with the edit box clipped out and passes each button's bounds and
' state. The mouse handlers keep _MouseOverButton and _IsMouseDown current and redraw only when
' one changes. Presses on the painted buttons are passed to the hidden native spin child through a
' delegate, which the constructor must bind before any press arrives.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Public MustInherit Class MintNumericUpDown
    Inherits NumericUpDown


    'private 
    Private _BorderStyle As BorderStyle
    Private _Padding As Padding
    Private _RaisedMouseDown As Boolean
    ''' <summary>
    ''' Bound to the spin child's non-public OnMouseDown by PrepareUpDownButton, so calling it acts
    ''' as if the hidden buttons were pressed directly.
    ''' </summary>
    Private _OnUpDownMouseDown As OnMouseEventDelegate
    Private _IsMouseDown As Boolean
    Private _MouseOverButton As NumericUpDownButton

    'public

    Public MustOverride Overloads Sub OnPaint(ByVal e As NumericUpDownPaintEventArgs)

    ''' <summary>
    ''' The padding starts at 2, the band the hook paints, and the spin buttons are hidden with
    ''' their mouse press bound, so presses on the painted buttons reach them.
    ''' </summary>
    Public Sub New()
        _Padding = New Padding(2)
        PrepareUpDownButton()
    End Sub

    <Browsable(False), Bindable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property BorderStyle As BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            _BorderStyle = value
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(False)>
    Public Overrides Property MinimumSize() As Size
        Get
            ' The setter is ignored, and the minimum is the preferred height plus the vertical
            ' padding: a PreferredHeight of 20 with padding 2 gives a minimum of 0 x 24.
            Return New Size(0, PreferredHeight + _Padding.Top + _Padding.Bottom)
        End Get
        Set(ByVal value As Size)
        End Set
    End Property


    <EditorBrowsable(EditorBrowsableState.Always), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Bindable(False)>
    Public Shadows Property Padding() As Padding
        Get
            Return _Padding
        End Get
        Set(ByVal value As Padding)
            _Padding = value
        End Set
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), EditorBrowsable(EditorBrowsableState.Advanced)>
    Public Shadows ReadOnly Property ClientRectangle() As Rectangle
        Get
            ' Covers the whole window, not just the shrunken native client area, so the hit test
            ' in WndProc accepts points on the painted band.
            Return New Rectangle(0, 0, Width, Height)
        End Get
    End Property


    'message
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)

        Win32.SetWindowTheme(Handle, Nothing, String.Empty)
    End Sub

    ''' <summary>
    ''' Left empty and sealed so the base never paints; all drawing goes through DrawNonClientArea
    ''' and the overload.
    ''' </summary>
    Protected NotOverridable Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    End Sub


    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = Win32.WM_NCHITTEST Then
            ' LParam holds screen X in the low word and Y in the high word. Shifting left and then
            ' right by 16 sign-extends X, so a low word of &HFFFF becomes -1 on a monitor left of
            ' the primary one.
            Dim point As Int32 = m.LParam.ToInt32, X As Int32 = point << 16 >> 16, Y As Int32 = point >> 16
            ' Adding the padding to the screen point before PointToClient yields window-relative
            ' coordinates. Any point in the window is then reported as client, so mouse messages
            ' over the band reach OnMouseDown and OnMouseMove.
            If ClientRectangle.Contains(PointToClient(PointToNonClient(New Point(X, Y)))) Then
                m.Result = New IntPtr(Win32.HTCLIENT)
                Return
            End If
        Else
            If m.Msg = Win32.WM_NCCALCSIZE Then
                Dim rect As Win32.RECT
                ' A zero WParam means LParam points to a single RECT. Otherwise it points to
                ' NCCALCSIZE_PARAMS, whose first rectangle is the proposed window. In both cases
                ' the rectangle is inset by the padding before the base sees it.
                If m.WParam = IntPtr.Zero Then
                    rect = CType(Marshal.PtrToStructure(m.LParam, GetType(Win32.RECT)), Win32.RECT)
                    rect = LayoutNativeRectangle(rect)
                    Marshal.StructureToPtr(rect, m.LParam, False)
                Else
                    Dim csp As Win32.NCCALCSIZE_PARAMS = Marshal.PtrToStructure(m.LParam, GetType(Win32.NCCALCSIZE_PARAMS))
                    csp.NewWindow = LayoutNativeRectangle(csp.NewWindow)
                    Marshal.StructureToPtr(csp, m.LParam, False)
                End If
            ElseIf m.Msg = Win32.WM_NCPAINT Then
                ' Returns without calling the base, so the native frame is never drawn over the
                ' custom band.
                DrawNonClientArea()
                Return
            End If
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub DrawNonClientArea()
        ' A window DC covers the non-client area as well as the client area, so the band around
        ' the edit box can be painted.
        Dim hdc As IntPtr = Win32.GetWindowDC(Handle)
        Dim g As Graphics = Graphics.FromHdc(hdc)
        Dim nonClientClip As Rectangle = New Rectangle(0, 0, Width, Height)
        Dim editBounds As Rectangle = GetEditBounds()
        Dim upButtonBounds As Rectangle = GetUpButtonBounds()
        Dim downButtonBounds As Rectangle = GetDownButtonBounds()
        Dim upButtonState As MouseState = GetUpButtonState()
        Dim downButtonState As MouseState = GetDownButtonState()
        ' The edit box is clipped out so the derived painter cannot draw over the text.
        g.ExcludeClip(editBounds)
        Dim e As New NumericUpDownPaintEventArgs(g, upButtonState, downButtonState, nonClientClip, upButtonBounds, downButtonBounds, editBounds)
        'on paint
        OnPaint(e)
        ' The Graphics is disposed before the DC is released, because it still uses that DC until
        ' it is disposed.
        g.Dispose()
        Win32.ReleaseDC(Handle, hdc)
    End Sub


    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        DrawNonClientArea()
        MyBase.OnGotFocus(e)
    End Sub


    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        DrawNonClientArea()
        MyBase.OnLostFocus(e)
    End Sub

    Private Function GetEditBounds() As Rectangle
        ' Child bounds are in client coordinates; offsetting by the padding converts them to the
        ' window coordinates the window DC uses.
        Dim bounds As Rectangle = Controls.Item(1).Bounds
        bounds.Offset(_Padding.Left, _Padding.Top)
        Return bounds
    End Function

    Private Function GetUpDownBounds() As Rectangle
        ' The code treats Controls(0) as the spin buttons. Example with LTR text, child bounds
        ' (80,0,16,20) and padding 2: the result is (83,2,16,21).
        Dim bounds As Rectangle = Controls.Item(0).Bounds
        bounds.Offset(_Padding.Left, _Padding.Top)
        bounds.Height += 1
        If RightToLeft <> RightToLeft.Yes Then
            bounds.X += 1
        End If
        Return bounds
    End Function

    Private Function GetUpButtonBounds() As Rectangle
        Dim bounds As Rectangle = GetUpDownBounds()
        ' Integer division gives the upper half. For a height of 21 the up button gets 10 rows,
        ' and the down button starts 10 rows lower with the same height.
        bounds.Height = bounds.Height \ 2
        Return bounds
    End Function

    Private Function GetDownButtonBounds() As Rectangle
        Dim bounds As Rectangle = GetUpButtonBounds()
        bounds.Y += bounds.Height
        Return bounds
    End Function

    Private Function ShouldSerializePadding() As Boolean
        ' This is the designer's ShouldSerialize convention: Padding is written to the form's code
        ' only when it differs from the constructor default of 2 on every side.
        Return Not Padding.Equals(New Padding(2))
    End Function

    Private Sub PrepareUpDownButton()
        Dim ctrl As Control = Controls.Item(0)
        ' The native buttons are hidden, and the painted ones take their place inside the band.
        ctrl.Visible = False
        Dim ctrlType As Type = ctrl.GetType()
        Dim method As Reflection.MethodInfo = ctrlType.GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

        _OnUpDownMouseDown = CType([Delegate].CreateDelegate(GetType(OnMouseEventDelegate), ctrl, method), OnMouseEventDelegate)
    End Sub

    Private Delegate Sub OnMouseEventDelegate(ByVal e As MouseEventArgs)

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' e.Location is in client coordinates, and PointToNonClient moves it into the window
        ' coordinates that GetUpDownBounds uses.
        If GetUpDownBounds.Contains(PointToNonClient(e.Location)) Then

            ' The flag stops a forwarded press from being forwarded again if it comes back into
            ' this handler before the call returns.
            If Not _RaisedMouseDown Then
                _RaisedMouseDown = True
                ' The press is handed on in the spin buttons' own coordinates.
                _OnUpDownMouseDown(New MouseEventArgs(e.Button, e.Clicks, e.X - Controls.Item(0).Left, e.Y - Controls.Item(0).Top, e.Delta))
            End If
            _RaisedMouseDown = False
            UpdateMouseDown(True)
        Else
            ' A press outside the buttons puts focus in the edit box and clears the pressed look.
            Controls(1).Focus()
            UpdateMouseDown(False)

        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)

        Dim useDefault As Boolean = True
        Dim point As Point = PointToNonClient(e.Location)
        If GetUpButtonBounds.Contains(point) Then
            UpdateMouseOverButton(NumericUpDownButton.Up)
        ElseIf GetDownButtonBounds.Contains(point) Then
            UpdateMouseOverButton(NumericUpDownButton.Down)
        Else
            useDefault = False
            UpdateMouseOverButton(NumericUpDownButton.None)
        End If

        ' The pointer shows the arrow over either button and the text I-beam anywhere else.
        If useDefault Then
            Cursor = Cursors.Default
        Else
            Cursor = Cursors.IBeam
        End If

        MyBase.OnMouseMove(e)
    End Sub
    Private Function PointToNonClient(ByVal point As Point) As Point
        ' Adds the padding so that a client point lines up with window-relative bounds.
        point.Offset(_Padding.Left, _Padding.Top)
        Return point
    End Function
    Private Function LayoutNativeRectangle(ByVal rect As Win32.RECT) As Win32.RECT
        ' Each edge moves inward by its own padding. With padding 2, the rectangle
        ' (100,100,200,130) becomes (102,102,198,128).
        rect.Left += _Padding.Left
        rect.Top += _Padding.Top
        rect.Right -= _Padding.Right
        rect.Bottom -= _Padding.Bottom
        Return rect
    End Function

    Private Sub UpdateMouseOverButton(ByVal button As NumericUpDownButton)
        ' Repeated moves over the same button return here, so the band is not repainted on every
        ' mouse move.
        If _MouseOverButton = button Then
            Return
        End If
        _MouseOverButton = button
        DrawNonClientArea()
    End Sub
    Private Sub UpdateMouseDown(ByVal isDown As Boolean)
        If _IsMouseDown = isDown Then
            Return
        End If
        _IsMouseDown = isDown
        DrawNonClientArea()
    End Sub

    Private Function GetUpButtonState() As MouseState
        ' Pressed is reported only for the button under the pointer; a press with the pointer
        ' elsewhere leaves this button Normal.
        If _MouseOverButton = NumericUpDownButton.Up Then
            If _IsMouseDown Then
                Return MouseState.MouseDown
            Else
                Return MouseState.MouseOver
            End If
        Else
            Return MouseState.Normal
        End If
    End Function
    Private Function GetDownButtonState() As MouseState
        If _MouseOverButton = NumericUpDownButton.Down Then
            If _IsMouseDown Then
                Return MouseState.MouseDown
            Else
                Return MouseState.MouseOver
            End If
        Else
            Return MouseState.Normal
        End If
    End Function

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        ' Leaving the control clears the hover state so neither button stays highlighted.
        UpdateMouseOverButton(NumericUpDownButton.None)
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
        ' Releasing anywhere clears the pressed look; UpdateMouseDown repaints only if it was set.
        UpdateMouseDown(False)
        MyBase.OnMouseUp(mevent)
    End Sub
End Class
