''' <summary>
''' An entry under a drop-down item, shown while that item is expanded.
''' </summary>
Public Class NavMenuSubItem
    Inherits NavMenuBaseItem

    ''' <summary>
    ''' A sub-item is in its parent's menu.
    ''' </summary>
    Friend Overrides ReadOnly Property Menu() As NavMenu
        Get
            If _Parent Is Nothing Then Return Nothing
            Return _Parent.Menu
        End Get
    End Property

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
