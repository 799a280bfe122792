Imports System.Collections.ObjectModel

''' <summary>
''' The menu's items. Each item added is tied to the menu with its sub-items, each removed is
''' untied, and the menu is laid out again after every change.
''' </summary>
Public Class NavMenuItemCollection
    Inherits Collection(Of NavMenuItem)

    Private _Menu As NavMenu

    Friend Sub New(ByVal menu As NavMenu)
        _Menu = menu
    End Sub

    Private Shared Sub SetMenu(ByVal item As NavMenuItem, ByVal menu As NavMenu)
        item.Menu = menu
        For Each subItem As NavMenuSubItem In item.SubItems
            subItem.Menu = menu
        Next
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As NavMenuItem)
        MyBase.InsertItem(index, item)
        SetMenu(item, _Menu)
        _Menu.PerformLayout()
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As NavMenuItem)
        SetMenu(Me(index), Nothing)
        MyBase.SetItem(index, item)
        SetMenu(item, _Menu)
        _Menu.PerformLayout()
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        SetMenu(Me(index), Nothing)
        MyBase.RemoveItem(index)
        _Menu.PerformLayout()
    End Sub

    Protected Overrides Sub ClearItems()
        For Each item As NavMenuItem In Me
            SetMenu(item, Nothing)
        Next
        MyBase.ClearItems()
        _Menu.PerformLayout()
    End Sub

End Class
