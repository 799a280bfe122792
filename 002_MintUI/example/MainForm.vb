''' <summary>
''' Runs a MintForm subclass that draws its own frame and caption and shows one skinned instance of
''' each Mint control. A vertical navigation menu is linked to a tab control, and every menu entry
''' that has a page is given the tab page AddPage builds for it; the Media entry gets pages only
''' through its sub-items. OnPaintFrame and OnPaintCaption both draw with the Skin module's colors
''' and Fill helper. Each also bumps its own counter and calls ShowPaintCounts, which writes both
''' counters to the status label.
''' </summary>
Module Program
    Sub Main()
        Application.Run(New MainForm)
    End Sub
End Module

''' <summary>
''' A MintForm that paints its own frame and caption and holds one of each Mint control. The
''' status line counts the frame and caption paints, which may not show on every host.
''' </summary>
Public Class MainForm
    Inherits MintForm

    ''' <summary>
    ''' Call counts for the two paint overrides; they only ever grow and are shown together by
    ''' ShowPaintCounts.
    ''' </summary>
    Private _FramePaints As Integer
    Private _CaptionPaints As Integer
    ''' <summary>
    ''' The label sits at y 440, just below the group box, which ends at 100 + 335 = 435.
    ''' </summary>
    Private _Status As New Label With {.Bounds = New Rectangle(160, 440, 540, 20)}

    Public Sub New()
        Text = "MintUI example"
        BackColor = Color.White
        ClientSize = New Size(700, 460)
        ' Manual start position makes the form use the Location set next instead of a place
        ' Windows picks.
        StartPosition = FormStartPosition.Manual
        Location = New Point(40, 40)

        ' The tabs start at x 165, right of the 150-pixel navigation column at x 0.
        Dim tabs As New ClipTabControl With {.Bounds = New Rectangle(165, 10, 525, 80)}
        Dim nav As New NavMenuSkin With {.Bounds = New Rectangle(0, 0, 150, 460), .TabControl = tabs}
        nav.Items.Add(New NavMenuItem With {.Text = "Home", .TabPage = AddPage(tabs, "Home", Color.LightSkyBlue)})
        nav.Items.Add(New NavMenuItem With {.Text = "Mail", .TabPage = AddPage(tabs, "Mail", Color.Khaki)})
        ' Media gets no TabPage of its own; only its Photos and Music sub-items are tied to pages.
        Dim media As New NavMenuItem With {.Text = "Media"}
        media.SubItems.Add(New NavMenuSubItem With {.Text = "Photos", .TabPage = AddPage(tabs, "Photos", Color.LightPink)})
        media.SubItems.Add(New NavMenuSubItem With {.Text = "Music", .TabPage = AddPage(tabs, "Music", Color.PaleGreen)})
        nav.Items.Add(media)
        ' Home starts out as the selected entry.
        nav.Items(0).Selected = True

        Dim toggle As New ToggleSwitchSkin With {.Bounds = New Rectangle(280, 52, 44, 20)}
        Dim tip As New ToolTipSkin
        tip.SetToolTip(toggle, "A MintToggleSwitch")

        Dim group As New GroupBoxSkin With {.Text = "Mint controls", .Bounds = New Rectangle(165, 100, 525, 335)}
        ' These bounds are relative to the group box. The toggle was built first so the tooltip
        ' could be attached to it before it is added here.
        group.Controls.AddRange(New Control() {
            New SeparatorSkin With {.Text = "Choose one", .Bounds = New Rectangle(10, 25, 500, 18)},
            New RadioButtonSkin With {.Text = "Option A", .Bounds = New Rectangle(10, 50, 120, 22), .Checked = True},
            New RadioButtonSkin With {.Text = "Option B", .Bounds = New Rectangle(140, 50, 120, 22)},
            toggle,
            New TrackBarSkin With {.Bounds = New Rectangle(10, 85, 240, 45), .Maximum = 10, .Value = 4},
            New NumericUpDownSkin With {.Bounds = New Rectangle(280, 90, 100, 24), .Value = 5},
            New TextBoxSkin With {.Text = "MintTextBox", .Bounds = New Rectangle(10, 140, 240, 24)},
            New ProgressBarSkin With {.Bounds = New Rectangle(280, 142, 230, 20), .Value = 60},
            New RichTextBoxSkin With {.Text = "MintRichTextBox" & vbLf & "Right-click the form for the context menu.", .Bounds = New Rectangle(10, 175, 500, 145)}})

        Dim more As New ToolStripMenuItem("More")
        more.DropDownItems.Add("First")
        more.DropDownItems.Add("Second")
        Dim menu As New ContextMenuSkin
        ' Word wrap starts checked and More has a submenu, so the menu needs both a check glyph
        ' and an arrow from ContextMenuSkin.
        menu.Items.AddRange(New ToolStripItem() {New ToolStripMenuItem("Open"), New ToolStripMenuItem("Word wrap") With {.Checked = True}, New ToolStripSeparator, more})
        ' Set as the form's ContextMenuStrip, it opens on a right-click over the form.
        ContextMenuStrip = menu

        Controls.AddRange(New Control() {nav, tabs, group, _Status})
    End Sub

    Private Function AddPage(ByVal tabs As TabControl, ByVal name As String, ByVal color As Color) As TabPage
        Dim page As New TabPage(name)
        ' The label fills the page in its color, and the font keeps the form's family at 14
        ' points.
        page.Controls.Add(New Label With {.Text = name & " page", .BackColor = color, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(Font.FontFamily, 14)})
        tabs.TabPages.Add(page)
        Return page
    End Function

    Public Overrides Sub OnPaintFrame(ByVal e As FormPaintFrameEventArgs)
        ' Fills the whole frame area handed in with the dark color before counting the paint.
        Fill(e.Graphics, Dark, e.Bounds)
        _FramePaints += 1
        ShowPaintCounts()
    End Sub

    Public Overrides Sub OnPaintCaption(ByVal e As FormPaintCaptionEventArgs)
        ' The gradient fills the caption first, then the icon, title and buttons are drawn over
        ' it; drawing in another order would hide them.
        MintPaint.FillGradientRectangle(e.Graphics, e.Bounds, Mint, Dark, 90)
        If e.RenderIcon Then e.Graphics.DrawIcon(Icon, e.IconBounds)
        ' The title ends in an ellipsis when it is wider than TextBounds.
        TextRenderer.DrawText(e.Graphics, Text, Font, e.TextBounds, Color.White, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        If e.RenderClose Then DrawCaptionButton(e.Graphics, e.CloseButtonBounds, WindowGlyph.Close, e.CloseButtonMouseState)
        If e.RenderMinMax Then
            ' While maximized, the middle button shows the Restore glyph instead of Maximize.
            DrawCaptionButton(e.Graphics, e.MaximizeButtonBounds, If(WindowState = FormWindowState.Maximized, WindowGlyph.Restore, WindowGlyph.Maximize), e.MaximizeButtonMouseState)
            DrawCaptionButton(e.Graphics, e.MinimizeButtonBounds, WindowGlyph.Minimize, e.MinimizeButtonMouseState)
        End If
        _CaptionPaints += 1
        ShowPaintCounts()
    End Sub

    Private Sub DrawCaptionButton(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal glyph As WindowGlyph, ByVal state As MouseState)
        ' A button in the Normal state gets no fill, so the caption gradient shows through behind
        ' its glyph.
        If state <> MouseState.Normal Then Fill(g, StateColor(state), bounds)
        ' Centers a 10x10 glyph. For bounds (100, 4, 30, 20) it lands at (100 + 15 - 5, 4 + 10 -
        ' 5) = (110, 9).
        Dim glyphBounds As New Rectangle(bounds.X + bounds.Width \ 2 - 5, bounds.Y + bounds.Height \ 2 - 5, 10, 10)
        GlyphRenderer.DrawWindowGlyph(g, glyphBounds, glyph, Color.White)
    End Sub

    Private Sub ShowPaintCounts()
        _Status.Text = String.Format("frame painted {0} times, caption painted {1} times", _FramePaints, _CaptionPaints)
    End Sub
End Class
