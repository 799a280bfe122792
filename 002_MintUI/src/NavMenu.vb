''' <summary>
''' Base control for a navigation menu of items and sub-items. It tracks one selected item and one
''' hovered item, and keeps the selection in step with an optional TabControl in both directions.
''' SelectItem is the single path for selection changes: it clears the old item's flags and marks
''' the new one and, for a sub-item, its parent. It then raises ItemSelected and, if asked, moves
''' the TabControl to the item's page. The TabControl's own Selected event comes back into
''' SelectItem with that update turned off. The ImageList and TabControl references are dropped when
''' those components are disposed.
''' </summary>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.DefaultEvent("ItemSelected"), System.ComponentModel.Bindable(False), System.ComponentModel.Browsable(False)> _
Public MustInherit Class NavMenu : Inherits Control

    Event ItemSelected(ByVal sender As Object, ByVal e As NavMenuItemSelectedEventArgs)

    Private _ItemPadding As Padding
    Private _SubItemPadding As Padding
    Private _ImageList As ImageList
    Private _TabControl As TabControl
    ''' <summary>
    ''' Created with this menu as owner in the constructor and never replaced, which is why Items is
    ''' read-only.
    ''' </summary>
    Private _Items As NavMenuItemCollection
    ''' <summary>
    ''' Each of these is the one item whose MouseOver or Selected flag is currently set, kept so the
    ''' flag can be cleared on the next change.
    ''' </summary>
    Private _HoverItem As NavMenuBaseItem
    Private _SelectedItem As NavMenuBaseItem

    ''' <summary>
    ''' The paddings start at the defaults that the ShouldSerialize methods below leave out.
    ''' </summary>
    Sub New()
        _Items = New NavMenuItemCollection(Me)
        _ItemPadding = New Padding(7)
        _SubItemPadding = New Padding(14, 7, 7, 7)
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    <System.ComponentModel.Category("Behavior")> _
    Public ReadOnly Property Items() As NavMenuItemCollection
        Get
            Return _Items
        End Get
    End Property

    ''' <summary>
    ''' The designer treats Nothing as the default, so an unassigned ImageList is not written to
    ''' designer code.
    ''' </summary>
    <System.ComponentModel.DefaultValue(CStr(Nothing))> _
    <System.ComponentModel.Category("Behavior")> _
    Public Property ImageList() As ImageList
        Get
            Return _ImageList
        End Get
        Set(ByVal value As ImageList)
            ' Handlers on the previous list are removed before the replacement, so events from a
            ' list no longer in use do not reach this menu.
            If _ImageList IsNot Nothing Then
                RemoveHandler _ImageList.RecreateHandle, AddressOf ImageList_RecreateHandle
                RemoveHandler _ImageList.Disposed, AddressOf ImageList_Disposed
            End If
            _ImageList = value
            If value IsNot Nothing Then
                AddHandler value.RecreateHandle, AddressOf ImageList_RecreateHandle
                AddHandler value.Disposed, AddressOf ImageList_Disposed
            End If
            PerformLayout()
        End Set
    End Property
    ''' <summary>
    ''' Repaint only; layout is not re-run when the image handle is recreated.
    ''' </summary>
    Private Sub ImageList_RecreateHandle(ByVal sender As Object, ByVal e As EventArgs)
        Invalidate()
    End Sub
    Private Sub ImageList_Disposed(ByVal sender As Object, ByVal e As EventArgs)
        ' Going through the property setter also unhooks both handlers, not just clears the field.
        ImageList = Nothing
    End Sub

    <System.ComponentModel.DefaultValue(CStr(Nothing))> _
    <System.ComponentModel.Category("Behavior")> _
    Public Property TabControl() As TabControl
        Get
            Return _TabControl
        End Get
        Set(ByVal value As TabControl)
            If _TabControl IsNot Nothing Then
                RemoveHandler _TabControl.Selected, AddressOf TabControl_Selected
                RemoveHandler _TabControl.Disposed, AddressOf TabControl_Disposed
            End If
            _TabControl = value
            If value IsNot Nothing Then
                AddHandler value.Selected, AddressOf TabControl_Selected
                AddHandler value.Disposed, AddressOf TabControl_Disposed
            End If
        End Set
    End Property
    Private Sub TabControl_Disposed(ByVal sender As Object, ByVal e As EventArgs)
        ' As with the image list, the setter unhooks both handlers.
        TabControl = Nothing
    End Sub
    Private Sub TabControl_Selected(ByVal sender As Object, ByVal e As TabControlEventArgs)
        ' False keeps SelectItem from setting SelectedTab back on the control that just changed
        ' it. A page linked to no item yields Nothing, which clears the menu selection without
        ' raising ItemSelected.
        SelectItem(FindItemByTabPage(e.TabPage), False)
    End Sub
    Private Function FindItemByTabPage(ByVal tabPage As TabPage) As NavMenuBaseItem
        ' Top-level items are searched in order, each followed by its sub-items, and the first
        ' match wins if two share a page.
        If tabPage Is Nothing Then Return Nothing
        For Each item As NavMenuItem In Items
            If item.TabPage Is tabPage Then Return item
            For Each subItem As NavMenuSubItem In item.SubItems
                If subItem.TabPage Is tabPage Then Return subItem
            Next subItem
        Next item
        Return Nothing
    End Function

    <System.ComponentModel.Category("Layout")> _
    Public Property ItemPadding() As Padding
        Get
            Return _ItemPadding
        End Get
        Set(ByVal value As Padding)
            _ItemPadding = value
            PerformLayout()
        End Set
    End Property

    <System.ComponentModel.Category("Layout")> _
    Public Property SubItemPadding() As Padding
        Get
            Return _SubItemPadding
        End Get
        Set(ByVal value As Padding)
            _SubItemPadding = value
            PerformLayout()
        End Set
    End Property

    Friend Sub MouseOverItem(ByVal item As NavMenuBaseItem)
        ' Nothing happens, not even a repaint, when the hovered item is unchanged; passing Nothing
        ' clears hover.
        If item Is _HoverItem Then Return
        If item IsNot Nothing Then item.MouseOver = True
        If _HoverItem IsNot Nothing Then _HoverItem.MouseOver = False
        _HoverItem = item
        ' The whole control is invalidated, not just the two items' areas.
        Invalidate()
    End Sub

    Friend Sub SelectItem(ByVal item As NavMenuBaseItem, ByVal updateTabControl As Boolean)
        ' Reselecting the current item, including Nothing again, raises nothing and leaves the
        ' TabControl alone.
        If item Is _SelectedItem Then Return
        If _SelectedItem IsNot Nothing Then
            _SelectedItem.Selected = False
            ' A selected sub-item also sets a flag on its parent, which must be cleared along with
            ' it.
            If TypeOf _SelectedItem Is NavMenuSubItem Then CType(_SelectedItem, NavMenuSubItem).Parent.SubItemSelected = False
        End If
        ' Recorded first, so that a call coming back through the item's Selected or the
        ' TabControl's Selected event returns at once instead of raising ItemSelected again.
        _SelectedItem = item
        If item IsNot Nothing Then
            item.Selected = True
            Dim eventArgs As NavMenuItemSelectedEventArgs
            If TypeOf item Is NavMenuSubItem Then
                CType(item, NavMenuSubItem).Parent.SubItemSelected = True
                ' A sub-item's event carries both its parent and the sub-item; a top-level item's
                ' event carries Nothing as the sub-item.
                eventArgs = New NavMenuItemSelectedEventArgs(CType(item, NavMenuSubItem).Parent, CType(item, NavMenuSubItem))
            Else
                eventArgs = New NavMenuItemSelectedEventArgs(CType(item, NavMenuItem), Nothing)
            End If
            ' Raised before SelectedTab changes.
            RaiseEvent ItemSelected(Me, eventArgs)
        End If
        If updateTabControl AndAlso _TabControl IsNot Nothing Then
            ' Clearing the menu also clears the TabControl's selection; otherwise the item's
            ' TabPage becomes the selected tab.
            If item Is Nothing Then
                _TabControl.SelectedTab = Nothing
            Else
                _TabControl.SelectedTab = item.TabPage
            End If
        End If
    End Sub

    ''' <summary>
    ''' The designer finds these by name. The values must match the constructor's defaults, or an
    ''' unchanged padding gets serialized and a changed one dropped.
    ''' </summary>
    Private Function ShouldSerializeItemPadding() As Boolean
        Return _ItemPadding <> New Padding(7, 7, 7, 7)
    End Function
    Private Function ShouldSerializeSubItemPadding() As Boolean
        Return _SubItemPadding <> New Padding(14, 7, 7, 7)
    End Function

End Class
