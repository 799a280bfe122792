''' <summary>
''' The tooltip, the context menu strip and the header-less tab control, each shown as a program
''' shows it.
''' </summary>
<TestFixture>
Public Class MenuTests

    ''' <summary>
    ''' The tooltip subclass only keeps the arguments of its last paint, so a test can read the
    ''' layout.
    ''' </summary>
    Private Class TestToolTip
        Inherits MintToolTip
        Public Args As ToolTipPaintEventArgs
        Public Overrides Sub OnPaint(ByVal e As ToolTipPaintEventArgs)
            Args = e
        End Sub
    End Class

    Private Class TestContextMenuStrip
        Inherits MintContextMenuStrip
        ''' <summary>
        ''' Each paint hook records its part name, plus the item text where there is one. A set is
        ''' used so repeated paint passes do not add duplicates.
        ''' </summary>
        Public Painted As New HashSet(Of String)
        Public Overrides Sub OnPaintMenuBackground(ByVal e As ToolStripRenderEventArgs)
            Painted.Add("MenuBackground")
        End Sub
        Public Overrides Sub OnPaintMenuBorder(ByVal e As ToolStripRenderEventArgs)
            Painted.Add("MenuBorder")
        End Sub
        Public Overrides Sub OnPaintMenuImageMargin(ByVal e As ToolStripRenderEventArgs)
            Painted.Add("MenuImageMargin")
        End Sub
        Public Overrides Sub OnPaintItemCheck(ByVal e As ToolStripItemImageRenderEventArgs)
            Painted.Add("ItemCheck " & e.Item.Text)
        End Sub
        Public Overrides Sub OnPaintItemImage(ByVal e As ToolStripItemImageRenderEventArgs)
            Painted.Add("ItemImage " & e.Item.Text)
        End Sub
        Public Overrides Sub OnPaintItemText(ByVal e As ToolStripItemTextRenderEventArgs)
            Painted.Add("ItemText " & e.Item.Text)
        End Sub
        Public Overrides Sub OnPaintItemBackground(ByVal e As ToolStripItemRenderEventArgs)
            Painted.Add("ItemBackground " & e.Item.Text)
        End Sub
        Public Overrides Sub OnPaintItemArrow(ByVal e As ToolStripArrowRenderEventArgs)
            Painted.Add("ItemArrow " & e.Item.Text)
        End Sub
        Public Overrides Sub OnPaintSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
            Painted.Add("Separator")
        End Sub
    End Class

    Private _Form As Form

    <SetUp>
    Public Sub SetUp()
        ' The red background gives the tab test a colour to look for on the pages and in the
        ' painted pixels.
        _Form = New Form With {.BackColor = Color.Red}
        ' The form is shown so the tooltip and the context menu have a visible owner window.
        _Form.Show()
    End Sub

    <TearDown>
    Public Sub TearDown()
        _Form.Dispose()
    End Sub

    <Test>
    Public Sub ToolTipLaysOutIconTitleAndText()
        Dim tip As New TestToolTip With {.ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Title"}
        tip.Show("Some text", _Form)
        ' The tooltip paints through the message loop, so the test pumps messages for up to two
        ' seconds until the paint arguments arrive.
        PumpUntil(Function() tip.Args IsNot Nothing)

        ' The 16 px icon sits at (6, 5). The title starts at x = 24, to the right of the icon, and
        ' the body text starts directly under the title.
        Assert.AreEqual(New Rectangle(6, 5, 16, 16), tip.Args.IconBounds)
        Assert.AreEqual(New Point(24, 2), tip.Args.TitleBounds.Location)
        Assert.AreEqual(New Point(24, tip.Args.TitleBounds.Bottom), tip.Args.TextBounds.Location)
        Assert.IsTrue(tip.Args.TitleFormatFlags.HasFlag(TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix))
        tip.Dispose()
    End Sub

    <Test>
    Public Sub ContextMenuHandsEveryPartToItsHook()
        Dim strip As New TestContextMenuStrip()
        strip.Items.Add(New ToolStripMenuItem("Checked") With {.Checked = True})
        strip.Items.Add(New ToolStripMenuItem("Image", New Bitmap(16, 16)))
        strip.Items.Add(New ToolStripSeparator())
        Dim more As New ToolStripMenuItem("More")
        more.DropDownItems.Add("Inner")
        strip.Items.Add(more)
        strip.Show(_Form, Point.Empty)
        ' The test waits until the arrow of the More item has painted, then checks each expected
        ' hook ran at least once. IsSubsetOf allows extra entries, such as the text of the Checked
        ' item.
        PumpUntil(Function() strip.Painted.Contains("ItemArrow More"))

        CollectionAssert.IsSubsetOf({"MenuBackground", "MenuBorder", "MenuImageMargin", "ItemCheck Checked", "ItemImage Image", "ItemText Image", "ItemBackground Image", "ItemArrow More", "Separator"}, strip.Painted)
        strip.Dispose()
    End Sub

    <Test>
    Public Sub ClipTabControlShowsPagesWithoutHeaders()
        Dim tabs As New ClipTabControl With {.Size = New Size(200, 100)}
        _Form.Controls.Add(tabs)
        tabs.TabPages.Add("One")
        tabs.TabPages.Add("Two")
        ' Setting the designer index selects the second page, the same as setting SelectedTab.
        tabs.DesignerSelectedIndex = 1

        Assert.AreSame(tabs.TabPages(1), tabs.SelectedTab)
        Assert.AreEqual(Color.Red.ToArgb(), tabs.TabPages(1).BackColor.ToArgb())
        ' The pixel at (100, 1) lies where a tab header row would be. Red there means the page's
        ' inherited form colour shows instead of a header.
        Assert.AreEqual(Color.Red.ToArgb(), Paint(tabs).GetPixel(100, 1).ToArgb())
        ' The page area starts less than one font height down, so no header row is reserved.
        Assert.Less(tabs.DisplayRectangle.Y, tabs.Font.Height)
    End Sub

End Class
