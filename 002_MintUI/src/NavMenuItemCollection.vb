Imports System.Collections.ObjectModel

''' <summary>
''' The menu's items. Each item added is tied to the menu, and so are its sub-items; each removed
''' is untied, and the menu is laid out again after every change.
''' </summary>
Public Class NavMenuItemCollection
    Inherits Collection(Of NavMenuItem)

    Private _Menu As NavMenu

    Friend Sub New(ByVal menu As NavMenu)
        _Menu = menu
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As NavMenuItem)
        MyBase.InsertItem(index, item)
        item.SetMenu(_Menu)
        _Menu.PerformLayout()
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As NavMenuItem)
        Me(index).SetMenu(Nothing)
        MyBase.SetItem(index, item)
        item.SetMenu(_Menu)
        _Menu.PerformLayout()
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        Me(index).SetMenu(Nothing)
        MyBase.RemoveItem(index)
        _Menu.PerformLayout()
    End Sub

    Protected Overrides Sub ClearItems()
        For Each item As NavMenuItem In Me
            item.SetMenu(Nothing)
        Next
        MyBase.ClearItems()
        _Menu.PerformLayout()
    End Sub

End Class
