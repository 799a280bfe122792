Imports System.Collections.ObjectModel

''' <summary>
''' An item's sub-items. Each one added gets the item as its parent and the item's menu, and the
''' menu, if any, is laid out again after every change.
''' </summary>
Public Class NavMenuSubItemCollection
    Inherits Collection(Of NavMenuSubItem)

    Private _Parent As NavMenuItem

    Friend Sub New(ByVal parent As NavMenuItem)
        _Parent = parent
    End Sub

    Private Sub SetParent(ByVal subItem As NavMenuSubItem, ByVal parent As NavMenuItem)
        subItem.Parent = parent
        subItem.Menu = If(parent Is Nothing, Nothing, parent.Menu)
    End Sub

    Private Sub LayoutMenu()
        If _Parent.Menu IsNot Nothing Then _Parent.Menu.PerformLayout()
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As NavMenuSubItem)
        MyBase.InsertItem(index, item)
        SetParent(item, _Parent)
        LayoutMenu()
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As NavMenuSubItem)
        SetParent(Me(index), Nothing)
        MyBase.SetItem(index, item)
        SetParent(item, _Parent)
        LayoutMenu()
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        SetParent(Me(index), Nothing)
        MyBase.RemoveItem(index)
        LayoutMenu()
    End Sub

    Protected Overrides Sub ClearItems()
        For Each subItem As NavMenuSubItem In Me
            SetParent(subItem, Nothing)
        Next
        MyBase.ClearItems()
        LayoutMenu()
    End Sub

End Class
