''' <summary>
''' One plain subclass of each Mint control; each paints only what its hook hands it.
''' </summary>
Module Skin
    ''' <summary>
    ''' Palette shared by every skin and by MainForm's frame and caption painting.
    ''' </summary>
    Public ReadOnly Mint As Color = Color.FromArgb(62, 180, 137)
    Public ReadOnly Dark As Color = Color.FromArgb(30, 110, 80)
    Public ReadOnly Pale As Color = Color.FromArgb(220, 244, 235)
    ''' <summary>
    ''' One pen shared by every outline the skins draw in the mint color.
    ''' </summary>
    Public ReadOnly MintPen As New Pen(Mint)

    ''' <summary>
    ''' Mint when normal, lighter under the mouse, darker while pressed.
    ''' </summary>
    Public Function StateColor(ByVal state As MouseState) As Color
        ' Any state other than these two, Normal included, falls through to Mint.
        If state = MouseState.MouseOver Then Return Color.FromArgb(140, 220, 190)
        If state = MouseState.MouseDown Then Return Dark
        Return Mint
    End Function

    ''' <summary>
    ''' The brush is created and disposed on each call, so callers can pass any color without
    ''' keeping brushes of their own.
    ''' </summary>
    Public Sub Fill(ByVal g As Graphics, ByVal color As Color, ByVal bounds As Rectangle)
        Using brush As New SolidBrush(color)
            g.FillRectangle(brush, bounds)
        End Using
    End Sub
End Module

Public Class GroupBoxSkin
    Inherits MintGroupBox

    Public Overrides Sub OnPaint(ByVal e As GroupBoxPaintEventArgs)
        e.Graphics.Clear(BackColor)
        ' The outline starts halfway down the header, so it runs through the middle of the
        ' caption. For example, a header 16 high gives top = 8.
        Dim top As Integer = e.HeaderBounds.Height \ 2
        ' Width - 1 and Height - 1 keep the pen's right and bottom edges inside the control; the
        ' corners have radius 6.
        Using path As GraphicsPath = PathHelper.FilletRectangle(New RectangleF(0, top, Width - 1, Height - top - 1), 6, CornerAlignment.All)
            e.Graphics.DrawPath(MintPen, path)
        End Using
        ' Filling the text bounds with the back color wipes out the outline behind the caption. It
        ' must come after DrawPath and before the text.
        Fill(e.Graphics, BackColor, e.TextBounds)
        TextRenderer.DrawText(e.Graphics, Text, Font, e.TextBounds, Dark, e.TextFormatFlags)
    End Sub
End Class

Public Class SeparatorSkin
    Inherits MintSeparator

    Public Overrides Sub OnPaint(ByVal e As SeparatorPaintEventArgs)
        e.Graphics.Clear(BackColor)
        TextRenderer.DrawText(e.Graphics, Text, Font, e.TextBounds, Dark, e.TextFormatFlags)
        ' The rule starts 4 pixels right of the text and runs at mid-height to the right edge.
        e.Graphics.DrawLine(MintPen, e.TextBounds.Right + 4, Height \ 2, Width, Height \ 2)
    End Sub
End Class

Public Class ProgressBarSkin
    Inherits MintProgressBar

    Public Overrides Sub OnPaint(ByVal e As ProgressBarPaintEventArgs)
        ' Pale covers the whole bar as the empty track; only ProgressBounds gets the gradient.
        e.Graphics.Clear(Pale)
        MintPaint.FillGradientRectangle(e.Graphics, e.ProgressBounds, Mint, Dark, 90)
    End Sub
End Class

Public Class RadioButtonSkin
    Inherits MintRadioButton

    Public Overrides Sub OnPaint(ByVal e As CheckBoxPaintEventArgs)
        e.Graphics.Clear(BackColor)
        ' Antialiasing gives the circle a smooth edge.
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using brush As New SolidBrush(StateColor(e.MouseState))
            e.Graphics.FillEllipse(brush, e.CheckBounds)
        End Using
        If Checked Then
            Dim dot As Rectangle = e.CheckBounds
            ' Inflate(-4, -4) pulls in 4 pixels on every side, so a 13x13 check area gives a 5x5
            ' dot.
            dot.Inflate(-4, -4)
            e.Graphics.FillEllipse(Brushes.White, dot)
        End If
        TextRenderer.DrawText(e.Graphics, Text, Font, e.TextBounds, ForeColor, e.TextFormatFlags)
    End Sub
End Class

Public Class ToggleSwitchSkin
    Inherits MintToggleSwitch

    Public Overrides Sub OnPaint(ByVal e As ToggleSwitchPaintEventArgs)
        e.Graphics.Clear(BackColor)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' A corner radius of half the height makes fully rounded ends.
        Using path As GraphicsPath = PathHelper.FilletRectangle(New RectangleF(0, 0, Width - 1, Height - 1), Height \ 2, CornerAlignment.All)
            ' When checked the fill follows the mouse state; when unchecked it is Silver. Both
            ' blend to Gray.
            MintPaint.FillGradientPath(e.Graphics, path, If(Checked, StateColor(e.MouseState), Color.Silver), Color.Gray, 90)
        End Using
        ' For a 44x20 switch the knob is Height - 5 = 15 across: at x 44 - 20 + 2 = 26 (to 41)
        ' when aligned right, else at x 2 (to 17).
        Dim knobX As Integer = If(e.CheckAlign = LeftRightAlignment.Right, Width - Height + 2, 2)
        e.Graphics.FillEllipse(Brushes.White, knobX, 2, Height - 5, Height - 5)
    End Sub
End Class

Public Class TrackBarSkin
    Inherits MintTrackBar

    Public Overrides Sub OnPaint(ByVal e As TrackBarPaintEventArgs)
        e.Graphics.Clear(BackColor)
        Fill(e.Graphics, Pale, e.ChannelBounds)
        Fill(e.Graphics, Mint, e.ProgressBounds)
        ' Each tick position is an x coordinate, drawn as a 4-pixel line near the bottom edge.
        For Each x As Integer In e.TickPositions
            e.Graphics.DrawLine(Pens.Gray, x, Height - 6, x, Height - 2)
        Next
        ' The thumb is drawn last so it covers the channel and progress under it.
        Fill(e.Graphics, StateColor(e.MouseState), e.ThumbBounds)
    End Sub
End Class

Public Class NumericUpDownSkin
    Inherits MintNumericUpDown

    Public Overrides Sub OnPaint(ByVal e As NumericUpDownPaintEventArgs)
        ' The background is filled first, so the two spin buttons painted next sit on top of it.
        Fill(e.Graphics, If(Focused, Mint, Color.Silver), e.Bounds)
        DrawSpinButton(e.Graphics, e.UpButtonBounds, ArrowDirection.Up, e.UpButtonMouseState)
        DrawSpinButton(e.Graphics, e.DownButtonBounds, ArrowDirection.Down, e.DownButtonMouseState)
    End Sub

    Private Sub DrawSpinButton(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal direction As ArrowDirection, ByVal state As MouseState)
        Fill(g, StateColor(state), bounds)
        GlyphRenderer.DrawChevronGlyph(g, bounds, direction, Color.White)
    End Sub
End Class

Public Class TextBoxSkin
    Inherits MintTextBox

    Public Overrides Sub OnPaint(ByVal e As TextBoxPaintEventArgs)
        ' Paints only the area the hook hands in: Mint while focused, Silver otherwise.
        Fill(e.Graphics, If(Focused, Mint, Color.Silver), e.Bounds)
    End Sub
End Class

Public Class RichTextBoxSkin
    Inherits MintRichTextBox

    Public Overrides Sub OnPaint(ByVal e As TextBoxPaintEventArgs)
        ' The same focus-colored fill as TextBoxSkin, over the bounds the hook hands in.
        Fill(e.Graphics, If(Focused, Mint, Color.Silver), e.Bounds)
    End Sub
End Class

Public Class NavMenuSkin
    Inherits MintVNavMenu

    Public Overrides Sub OnPaintMenuBackground(ByVal e As PaintEventArgs)
        ' The gradient covers the whole client area; rows that are neither selected nor hovered
        ' leave it showing.
        MintPaint.FillGradientRectangle(e.Graphics, ClientRectangle, Mint, Dark, 90)
    End Sub

    Public Overrides Sub OnPaintMenuBorder(ByVal e As PaintEventArgs)
        ' A single white line at x = Width - 1 marks the menu's right edge.
        e.Graphics.DrawLine(Pens.White, Width - 1, 0, Width - 1, Height)
    End Sub

    Public Overrides Sub OnPaintMenuItem(ByVal e As NavMenuDrawItemEventArgs)
        ' A parent row also counts as selected while one of its sub-items is selected.
        PaintRow(e.Graphics, e.Bounds, e.MouseState, e.Item.Selected OrElse e.Item.SubItemSelected)
        TextRenderer.DrawText(e.Graphics, e.Item.Text, e.Item.Font, e.TextBounds, Color.White, e.TextFormatFlags)
        ' A drop-down entry shows an up chevron when expanded and a down chevron when collapsed.
        If e.Item.IsDropDown Then GlyphRenderer.DrawChevronGlyph(e.Graphics, e.ArrowBounds, If(e.Item.Expanded, ArrowDirection.Up, ArrowDirection.Down), Color.White)
    End Sub

    Public Overrides Sub OnPaintMenuSubItem(ByVal e As NavMenuDrawSubItemEventArgs)
        PaintRow(e.Graphics, e.Bounds, e.MouseState, e.Item.Selected)
        TextRenderer.DrawText(e.Graphics, e.Item.Text, e.Item.Font, e.TextBounds, Color.White, e.TextFormatFlags)
    End Sub

    Private Sub PaintRow(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal state As MouseState, ByVal selected As Boolean)
        ' Selection wins over hover. A row that is neither gets no fill at all.
        If selected Then
            Fill(g, Dark, bounds)
        ElseIf state = MouseState.MouseOver Then
            Fill(g, StateColor(state), bounds)
        End If
    End Sub
End Class

Public Class ToolTipSkin
    Inherits MintToolTip

    Public Overrides Sub OnPaint(ByVal e As ToolTipPaintEventArgs)
        ' A dark fill over the tip's bounds, then white text on top.
        Fill(e.Graphics, Dark, e.Bounds)
        TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextBounds, Color.White, e.TextFormatFlags)
    End Sub
End Class

Public Class ContextMenuSkin
    Inherits MintContextMenuStrip

    Public Overrides Sub OnPaintMenuBackground(ByVal e As ToolStripRenderEventArgs)
        Fill(e.Graphics, Color.White, e.AffectedBounds)
    End Sub

    Public Overrides Sub OnPaintMenuBorder(ByVal e As ToolStripRenderEventArgs)
        ' The border uses the strip's size minus 1 so the pen's right and bottom edges stay inside
        ' it.
        e.Graphics.DrawRectangle(MintPen, 0, 0, e.ToolStrip.Width - 1, e.ToolStrip.Height - 1)
    End Sub

    Public Overrides Sub OnPaintMenuImageMargin(ByVal e As ToolStripRenderEventArgs)
        Fill(e.Graphics, Pale, e.AffectedBounds)
    End Sub

    Public Overrides Sub OnPaintItemCheck(ByVal e As ToolStripItemImageRenderEventArgs)
        ' Only a check glyph in the image rectangle; no box or image is drawn behind it.
        GlyphRenderer.DrawCheckGlyph(e.Graphics, e.ImageRectangle, Dark)
    End Sub

    Public Overrides Sub OnPaintItemImage(ByVal e As ToolStripItemImageRenderEventArgs)
        ' Items without an image draw nothing here.
        If e.Image IsNot Nothing Then e.Graphics.DrawImage(e.Image, e.ImageRectangle)
    End Sub

    Public Overrides Sub OnPaintItemText(ByVal e As ToolStripItemTextRenderEventArgs)
        TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextRectangle, e.TextColor, e.TextFormat)
    End Sub

    Public Overrides Sub OnPaintItemBackground(ByVal e As ToolStripItemRenderEventArgs)
        ' Only a selected item gets a fill, in the hover color. The rectangle starts at (0, 0)
        ' with the item's size, in the item's own coordinates.
        If e.Item.Selected Then Fill(e.Graphics, StateColor(MouseState.MouseOver), New Rectangle(Point.Empty, e.Item.Size))
    End Sub

    Public Overrides Sub OnPaintItemArrow(ByVal e As ToolStripArrowRenderEventArgs)
        GlyphRenderer.DrawChevronGlyph(e.Graphics, e.ArrowRectangle, e.Direction, Dark)
    End Sub

    Public Overrides Sub OnPaintSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
        ' The line is inset 4 pixels from each side, at half the item's height.
        e.Graphics.DrawLine(MintPen, 4, e.Item.Height \ 2, e.Item.Width - 4, e.Item.Height \ 2)
    End Sub
End Class
