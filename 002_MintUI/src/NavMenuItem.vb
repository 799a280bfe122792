''' <summary>
''' A top-level menu entry. With sub-items it is a drop-down whose header expands and collapses
''' them; ChildBounds spans the header and the sub-items shown below it.
''' </summary>
Public Class NavMenuItem
    Inherits NavMenuBaseItem

    ''' <summary>
    ''' The sub-item collection is created with this item as its parent, so SubItems is never
    ''' Nothing. Sub-items added later reach the menu through this item rather than holding it
    ''' themselves.
    ''' </summary>
    Public Sub New()
        _SubItems = New NavMenuSubItemCollection(Me)
    End Sub

    Private _Menu As NavMenu
    Friend Overrides ReadOnly Property Menu() As NavMenu
        Get
            Return _Menu
        End Get
    End Property

    ''' <summary>
    ''' The menu's item collection calls this with the menu when the item is added, and with Nothing
    ''' when it is removed, replaced or cleared. Sub-items read their menu through this field, so
    ''' one call attaches or detaches all of them.
    ''' </summary>
    Friend Sub SetMenu(ByVal menu As NavMenu)
        _Menu = menu
    End Sub

    Private _SubItems As NavMenuSubItemCollection
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property SubItems() As NavMenuSubItemCollection
        Get
            Return _SubItems
        End Get
    End Property

    Public ReadOnly Property IsDropDown() As Boolean
        Get
            ' One sub-item is enough to make the item a drop-down. Removing the last one turns it
            ' back into a plain entry.
            Return _SubItems.Count > 0
        End Get
    End Property

    Private _Expanded As Boolean
    Public Property Expanded() As Boolean
        Get
            Return _Expanded
        End Get
        Set(ByVal value As Boolean)
            ' The value is stored even with no menu. While in a menu, every write, even of the
            ' same value, asks for a new layout, because expanding changes how much room the
            ' sub-items take.
            _Expanded = value
            If Menu IsNot Nothing Then Menu.PerformLayout()
        End Set
    End Property

    Private _SubItemSelected As Boolean
    Public Property SubItemSelected() As Boolean
        Get
            Return _SubItemSelected
        End Get
        Friend Set(ByVal value As Boolean)
            ' Only code in the same assembly can set this flag; users can only read it.
            _SubItemSelected = value
        End Set
    End Property

    Private _ArrowBounds As Rectangle
    Public Property ArrowBounds() As Rectangle
        Get
            Return _ArrowBounds
        End Get
        Friend Set(ByVal value As Rectangle)
            _ArrowBounds = value
        End Set
    End Property

    ''' <summary>
    ''' ChildBounds covers the header together with the sub-items shown under it, so it grows when
    ''' Expanded is on.
    ''' </summary>
    Private _ChildBounds As Rectangle
    Public Property ChildBounds() As Rectangle
        Get
            Return _ChildBounds
        End Get
        Friend Set(ByVal value As Rectangle)
            _ChildBounds = value
        End Set
    End Property

End Class
