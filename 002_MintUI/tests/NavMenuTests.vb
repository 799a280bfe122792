''' <summary>
''' MintVNavMenu's layout, expansion, hover and selection, linked to a tab control both ways.
''' </summary>
<TestFixture>
Public Class NavMenuTests

    Private Class TestNavMenu
        Inherits MintVNavMenu
        Public DrawnItems As New List(Of NavMenuDrawItemEventArgs)
        Public DrawnSubItems As New List(Of NavMenuDrawSubItemEventArgs)
        Public Overrides Sub OnPaintMenuBackground(ByVal e As PaintEventArgs)
        End Sub
        Public Overrides Sub OnPaintMenuBorder(ByVal e As PaintEventArgs)
        End Sub
        Public Overrides Sub OnPaintMenuItem(ByVal e As NavMenuDrawItemEventArgs)
            DrawnItems.Add(e)
        End Sub
        Public Overrides Sub OnPaintMenuSubItem(ByVal e As NavMenuDrawSubItemEventArgs)
            DrawnSubItems.Add(e)
        End Sub
    End Class

    Private _Form As Form
    Private _Menu As TestNavMenu
    Private _Tabs As TabControl
    Private _Home, _Settings As NavMenuItem
    Private _General, _Advanced As NavMenuSubItem
    Private _Selections As List(Of NavMenuItemSelectedEventArgs)

    <SetUp>
    Public Sub SetUp()
        _Form = New Form()
        _Tabs = New TabControl()
        _Tabs.TabPages.AddRange({New TabPage("Home"), New TabPage("General"), New TabPage("Advanced")})
        ' The menu is linked to the tab control before any items are added, so the pages given to
        ' items and sub-items below can be matched against the control's selected tab.
        _Menu = New TestNavMenu With {.Size = New Size(200, 300), .TabControl = _Tabs}
        _Form.Controls.AddRange({_Menu, _Tabs})
        ' Home carries the first page. Settings has no page and holds two sub-items, so it acts as
        ' a dropdown header.
        _Home = New NavMenuItem With {.Text = "Home", .TabPage = _Tabs.TabPages(0)}
        _Settings = New NavMenuItem With {.Text = "Settings"}
        _General = New NavMenuSubItem With {.Text = "General", .TabPage = _Tabs.TabPages(1)}
        _Advanced = New NavMenuSubItem With {.Text = "Advanced", .TabPage = _Tabs.TabPages(2)}
        _Settings.SubItems.Add(_General)
        _Settings.SubItems.Add(_Advanced)
        _Menu.Items.Add(_Home)
        _Menu.Items.Add(_Settings)
        _Selections = New List(Of NavMenuItemSelectedEventArgs)
        ' Every ItemSelected event raised during a test is appended to _Selections, which the
        ' selection tests count and inspect.
        AddHandler _Menu.ItemSelected, Sub(sender, e) _Selections.Add(e)
        _Form.Show()
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Disposing the form also disposes the menu and tab control it contains, so each test
        ' starts from fresh controls.
        _Form.Dispose()
    End Sub

    <Test>
    Public Sub ItemsStackTopToBottomWithPadding()
        ' The expected row height is the text height, floored at 14, plus 14 of padding. For
        ' example, a measured height of 15 gives 29, so Settings must start at y = 29.
        Dim rowHeight As Integer = Math.Max(TextRenderer.MeasureText("Home", _Menu.Font).Height, 14) + 14

        Assert.AreEqual(New Rectangle(0, 0, 200, rowHeight), _Home.Bounds)
        ' Text is inset 7 from the left. An arrow appears only on an item with sub-items, ending 7
        ' short of the 200-wide edge at 193.
        Assert.AreEqual(7, _Home.TextBounds.X)
        Assert.IsTrue(_Home.ArrowBounds.IsEmpty)
        ' While collapsed, ChildBounds of Settings is just its own row.
        Assert.AreEqual(New Rectangle(0, rowHeight, 200, rowHeight), _Settings.ChildBounds)
        Assert.AreEqual(193, _Settings.ArrowBounds.Right)
        Paint(_Menu)
        ' One paint pass gives one draw call per top-level item and none for hidden sub-items.
        Assert.AreEqual(2, _Menu.DrawnItems.Count)
        Assert.AreEqual(0, _Menu.DrawnSubItems.Count)
    End Sub

    <Test>
    Public Sub ClickOnDropDownHeaderExpandsAndCollapses()
        ' Pressing on a header toggles Expanded instead of selecting, which is why no selection
        ' event is expected.
        Mouse(_Menu, "OnMouseDown", Center(_Settings.Bounds))

        Assert.IsTrue(_Settings.Expanded)
        ' Sub-items stack directly under their header with the text inset doubled to 14.
        ' ChildBounds then grows to the last sub-item's bottom.
        Assert.AreEqual(_Settings.Bounds.Bottom, _General.Bounds.Y)
        Assert.AreEqual(14, _General.TextBounds.X)
        Assert.AreEqual(_Advanced.Bounds.Bottom, _Settings.ChildBounds.Bottom)
        Paint(_Menu)
        Assert.AreEqual(2, _Menu.DrawnSubItems.Count)
        Assert.AreEqual(0, _Selections.Count)

        ' A second press collapses the header, and ChildBounds shrinks back to the header row.
        Mouse(_Menu, "OnMouseDown", Center(_Settings.Bounds))
        Assert.AreEqual(_Settings.Bounds, _Settings.ChildBounds)
    End Sub

    <Test>
    Public Sub HoverFollowsTheMouseOverEnabledEntries()
        Mouse(_Menu, "OnMouseMove", Center(_Home.Bounds))
        Assert.AreEqual(MouseState.MouseOver, _Home.GetMouseState())

        _Settings.Expanded = True
        Mouse(_Menu, "OnMouseMove", Center(_General.Bounds))
        Assert.AreEqual(MouseState.Normal, _Home.GetMouseState())
        Assert.IsTrue(_General.MouseOver)

        ' A disabled sub-item never takes hover. Moving onto it also clears the hover left on
        ' General.
        _Advanced.Enabled = False
        Mouse(_Menu, "OnMouseMove", Center(_Advanced.Bounds))
        Assert.IsFalse(_General.MouseOver Or _Advanced.MouseOver)
    End Sub

    <Test>
    Public Sub ClickSelectsOnceAndSwitchesThePage()
        Mouse(_Menu, "OnMouseDown", Center(_Home.Bounds))
        Assert.IsTrue(_Home.Selected)
        Assert.AreSame(_Home.TabPage, _Tabs.SelectedTab)

        _Settings.Expanded = True
        ' Selecting a sub-item deselects the previous item and marks its header as
        ' SubItemSelected. The event carries both header and sub-item.
        Mouse(_Menu, "OnMouseDown", Center(_General.Bounds))
        Assert.IsFalse(_Home.Selected)
        Assert.IsTrue(_General.Selected And _Settings.SubItemSelected)
        Assert.AreSame(_General.TabPage, _Tabs.SelectedTab)
        Assert.AreEqual(2, _Selections.Count)
        Assert.AreSame(_Settings, _Selections(1).Item)
        Assert.AreSame(_General, _Selections(1).SubItem)
    End Sub

    <Test>
    Public Sub PageChosenOnTheTabControlSelectsItsItem()
        ' This is the reverse direction: choosing a page on the tab control selects its sub-item
        ' and raises ItemSelected exactly once.
        _Tabs.SelectedTab = _Advanced.TabPage

        Assert.IsTrue(_Advanced.Selected And _Settings.SubItemSelected)
        Assert.AreEqual(1, _Selections.Count)
    End Sub

End Class
