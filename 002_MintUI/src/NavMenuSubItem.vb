''' <summary>
''' An entry under a drop-down item, shown while that item is expanded.
''' </summary>
Public Class NavMenuSubItem
    Inherits NavMenuBaseItem

    Private _Parent As NavMenuItem
    Public Property Parent() As NavMenuItem
        Get
            Return _Parent
        End Get
        Friend Set(ByVal value As NavMenuItem)
            _Parent = value
        End Set
    End Property

End Class
