' Pairs a navigation menu item with a sub item for a selection notification. Both references are
' stored as given, without null checks, and exposed read-only.
Imports System.ComponentModel

<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class NavMenuItemSelectedEventArgs
    Inherits EventArgs

    Private _Item As NavMenuItem
    Public ReadOnly Property Item() As NavMenuItem
        Get
            Return _Item
        End Get
    End Property

    Private _SubItem As NavMenuSubItem
    Public ReadOnly Property SubItem() As NavMenuSubItem
        Get
            Return _SubItem
        End Get
    End Property

    Public Sub New(ByVal item As NavMenuItem, ByVal subItem As NavMenuSubItem)
        _Item = item
        _SubItem = subItem
    End Sub

End Class
