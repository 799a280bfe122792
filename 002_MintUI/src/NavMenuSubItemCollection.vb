Imports System.Collections.ObjectModel

''' <summary>
''' An item's sub-items. Each one added gets the item as its parent, and so its menu; the menu, if
''' any, is laid out again after every change.
''' </summary>
Public Class NavMenuSubItemCollection
    Inherits Collection(Of NavMenuSubItem)

    Private _Parent As NavMenuItem

    Friend Sub New(ByVal parent As NavMenuItem)
        _Parent = parent
    End Sub

    Private Sub LayoutMenu()
        If _Parent.Menu IsNot Nothing Then _Parent.Menu.PerformLayout()
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As NavMenuSubItem)
        MyBase.InsertItem(index, item)
        item.Parent = _Parent
        LayoutMenu()
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As NavMenuSubItem)
        Me(index).Parent = Nothing
        MyBase.SetItem(index, item)
        item.Parent = _Parent
        LayoutMenu()
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        Me(index).Parent = Nothing
        MyBase.RemoveItem(index)
        LayoutMenu()
    End Sub

    Protected Overrides Sub ClearItems()
        For Each subItem As NavMenuSubItem In Me
            subItem.Parent = Nothing
        Next
        MyBase.ClearItems()
        LayoutMenu()
    End Sub

End Class
