''' <summary>
''' What an item and a sub-item share. The menu lays out the bounds and sets the mouse state;
''' setting Selected to True selects the entry through its menu.
''' </summary>
Public MustInherit Class NavMenuBaseItem

    ''' <summary>
    ''' The menu that holds the entry, or Nothing while it is in none.
    ''' </summary>
    Friend MustOverride ReadOnly Property Menu() As NavMenu

    Private _Text As String
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
            If Menu IsNot Nothing Then Menu.PerformLayout()
        End Set
    End Property

    ''' <summary>
    ''' Entries take the menu's font; one not yet in a menu takes the default font.
    ''' </summary>
    Public ReadOnly Property Font() As Font
        Get
            If Menu Is Nothing Then Return Control.DefaultFont
            Return Menu.Font
        End Get
    End Property

    Private _Enabled As Boolean = True
    Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal value As Boolean)
            _Enabled = value
            If Menu IsNot Nothing Then Menu.Invalidate()
        End Set
    End Property

    Private _TabPage As TabPage
    Public Property TabPage() As TabPage
        Get
            Return _TabPage
        End Get
        Set(ByVal value As TabPage)
            _TabPage = value
        End Set
    End Property

    Private _Bounds As Rectangle
    Public Property Bounds() As Rectangle
        Get
            Return _Bounds
        End Get
        Friend Set(ByVal value As Rectangle)
            _Bounds = value
        End Set
    End Property

    Private _TextBounds As Rectangle
    Public Property TextBounds() As Rectangle
        Get
            Return _TextBounds
        End Get
        Friend Set(ByVal value As Rectangle)
            _TextBounds = value
        End Set
    End Property

    Private _ImageBounds As Rectangle
    Public Property ImageBounds() As Rectangle
        Get
            Return _ImageBounds
        End Get
        Friend Set(ByVal value As Rectangle)
            _ImageBounds = value
        End Set
    End Property

    Private _MouseOver As Boolean
    Public Property MouseOver() As Boolean
        Get
            Return _MouseOver
        End Get
        Friend Set(ByVal value As Boolean)
            _MouseOver = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is stored before the menu is asked to select, so the menu's own write back to
    ''' True returns at once instead of selecting again.
    ''' </summary>
    Private _Selected As Boolean
    Public Property Selected() As Boolean
        Get
            Return _Selected
        End Get
        Set(ByVal value As Boolean)
            If _Selected = value Then Return
            _Selected = value
            If Menu Is Nothing Then Return
            If value Then Menu.SelectItem(Me, True)
            Menu.Invalidate()
        End Set
    End Property

    Public Function GetMouseState() As MouseState
        If _MouseOver Then Return MouseState.MouseOver
        Return MouseState.Normal
    End Function

End Class
