' Lays a navigation menu out as a vertical stack of full-width rows, draws it through four hooks
' that a derived class must supply, and turns mouse moves and clicks into hover, expand and select
' actions. OnLayout measures each item, plus the sub items of expanded ones, and writes row,
' image, arrow and text rectangles onto the item objects. OnPaint and the mouse handlers then read
' those stored rectangles, so both are correct only after a layout pass for the current items,
' fonts, padding, width and image list.
Imports System.ComponentModel

Public MustInherit Class MintVNavMenu
    Inherits NavMenu

    'This draws the menu's backcolor and image
    Public MustOverride Sub OnPaintMenuBackground(ByVal e As PaintEventArgs)

    'This draws the menu's borders
    Public MustOverride Sub OnPaintMenuBorder(ByVal e As PaintEventArgs)

    'This draws the item
    Public MustOverride Sub OnPaintMenuItem(ByVal e As NavMenuDrawItemEventArgs)

    'This draws the sub item
    Public MustOverride Sub OnPaintMenuSubItem(ByVal e As NavMenuDrawSubItemEventArgs)

    ''' <summary>
    ''' Only OnMouseDown reads this. When it is False, clicking a drop-down header neither expands
    ''' nor collapses it, and this class offers no other way to toggle it.
    ''' </summary>
    Private _ExpandOnClick As Boolean = True
    <DefaultValue(True)> _
    <Category("Behavior")> _
    Public Property ExpandOnClick() As Boolean
        Get
            Return _ExpandOnClick
        End Get
        Set(ByVal value As Boolean)
            _ExpandOnClick = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Fixed to single-line text with an ellipsis where the text is cut. The same flags go to every
    ''' item and sub item draw call, and this class never changes them.
    ''' </summary>
    Private _TextFormatFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or _
                                                  TextFormatFlags.SingleLine

    ''' <summary>
    ''' Sealed so that derived classes draw only through the hooks. The background is drawn first
    ''' and the border last, so the border lies over the items.
    ''' </summary>
    Protected NotOverridable Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        OnPaintMenuBackground(e)
        PaintItems(e.Graphics)
        OnPaintMenuBorder(e)
    End Sub

    Private Sub PaintItems(ByVal graphics As Graphics)
        For Each i As NavMenuItem In Items
            Dim mousestate As MouseState = i.GetMouseState
            Dim e As New NavMenuDrawItemEventArgs(graphics, mousestate, _
                                                  i, i.Bounds, i.ImageBounds, _
                                                  i.ArrowBounds, i.TextBounds, _
                                                  _TextFormatFlags)

            OnPaintMenuItem(e)

            If Not i.IsDropDown OrElse Not i.Expanded Then _
                Continue For

            PaintSubItems(graphics, i)
        Next
    End Sub

    Private Sub PaintSubItems(ByVal graphics As Graphics, ByVal item As NavMenuItem)
        For Each i As NavMenuSubItem In item.SubItems
            Dim mousestate As MouseState = i.GetMouseState
            Dim e As New NavMenuDrawSubItemEventArgs(graphics, mousestate, i, _
                                                    i.Bounds, i.ImageBounds, _
                                                    i.TextBounds, _TextFormatFlags)
            OnPaintMenuSubItem(e)
        Next
    End Sub

    ''' <summary>
    ''' Recomputes every stored rectangle after the base layout runs, then invalidates so the next
    ''' paint uses the new rectangles.
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal levent As System.Windows.Forms.LayoutEventArgs)
        MyBase.OnLayout(levent)
        LayoutItems()
        Invalidate()
    End Sub

    Private Sub LayoutItems()
        ' Arrow height is reserved at a fixed 14 in every row, whether or not the item is a
        ' drop-down. Without an image list, imagesize stays zero by zero, leaving the text and the
        ' arrow to set the height.
        Dim arrowsize As New Size(14, 14)
        Dim imagesize As Size
        If ImageList IsNot Nothing Then imagesize = ImageList.ImageSize

        Dim offsety As Integer
        For Each i As NavMenuItem In Items
            Dim textsize As Size = TextRenderer.MeasureText(i.Text, i.Font)
            ' Example: text 13 high with 16 pixel images gives 16. Top and bottom padding of 4
            ' then make a 24 pixel row across the full width, and bounds is the 16 pixel band
            ' inside the padding.
            Dim maxheight As Integer = Math.Max(Math.Max(textsize.Height, imagesize.Height), arrowsize.Height)
            Dim rowbounds As New Rectangle(0, offsety, Width, maxheight + ItemPadding.Top + ItemPadding.Bottom)
            Dim bounds As New Rectangle(ItemPadding.Left, rowbounds.Y + ItemPadding.Top, _
                                          rowbounds.Width - ItemPadding.Left - ItemPadding.Right, _
                                          rowbounds.Height - ItemPadding.Top - ItemPadding.Bottom)

            Dim arrowbounds As Rectangle = Rectangle.Empty
            Dim arrowoffset As Integer = 0
            Dim imageoffset As Integer = 0
            Dim imagebounds As Rectangle = Rectangle.Empty
            If ImageList IsNot Nothing Then
                ' Centred vertically by halving both heights with integer division. The text then
                ' starts five pixels past the image's right edge.
                imagebounds = New Rectangle(bounds.X, bounds.Y + bounds.Height \ 2 - imagesize.Height \ 2, imagesize.Width, imagesize.Height)
                imageoffset = imagebounds.Right + 5
            End If

            If i.IsDropDown Then
                ' The arrow sits flush with the right edge of the padded area. Arrowoffset is the
                ' distance from the arrow's left edge to the control's right edge: with width 200,
                ' right padding 10 and a 14 pixel arrow, X is 176 and arrowoffset is 24.
                arrowbounds = New Rectangle(bounds.Right - arrowsize.Width, bounds.Y + bounds.Height \ 2 - arrowsize.Height \ 2, arrowsize.Width, arrowsize.Height)
                arrowoffset = Width - arrowbounds.X
            End If

            Dim textoffset As Integer = Math.Max(imageoffset, bounds.X)
            ' Example: a width of 200 with left and right padding of 10 gives bounds.Width
            ' 180. A 16 pixel image puts textoffset at 31, so the text is at most 149 wide, less
            ' arrowoffset on a drop-down.
            Dim textwidth As Integer = Math.Min(textsize.Width, bounds.Width - textoffset - arrowoffset)

            Dim textbounds As New Rectangle(textoffset, bounds.Y + bounds.Height \ 2 - textsize.Height \ 2, textwidth, textsize.Height)

            i.Bounds = rowbounds
            i.TextBounds = textbounds
            i.ArrowBounds = arrowbounds
            i.ImageBounds = imagebounds

            Dim start As Integer = offsety
            offsety += rowbounds.Height

            ' Start is taken before the row is added, so ChildBounds spans the row plus any sub
            ' item rows. LayoutSubItems advances offsety by reference, so the next item lands
            ' below those rows.
            If i.Expanded Then LayoutSubItems(i, offsety)
            i.ChildBounds = New Rectangle(0, rowbounds.Y, Width, offsety - start)
        Next
    End Sub

    ''' <summary>
    ''' Stacks each sub item as a full-width row starting at offsetY and leaves offsetY just below
    ''' the last one. Sub items reserve no arrow space, and SubItemPadding replaces ItemPadding.
    ''' </summary>
    Private Sub LayoutSubItems(ByVal item As NavMenuItem, ByRef offsetY As Integer)
        Dim imagesize As Size
        If ImageList IsNot Nothing Then imagesize = ImageList.ImageSize

        For Each i As NavMenuSubItem In item.SubItems
            Dim textsize As Size = TextRenderer.MeasureText(i.Text, i.Font)
            Dim maxheight As Integer = Math.Max(textsize.Height, imagesize.Height)
            ' This unpadded row becomes the sub item's Bounds, the area that GetSubItemAtPoint
            ' hit-tests; boundspad only places the image and the text.
            Dim bounds As New Rectangle(0, offsetY, Width, maxheight + SubItemPadding.Top + SubItemPadding.Bottom)
            Dim boundspad As New Rectangle(SubItemPadding.Left, bounds.Y + SubItemPadding.Top, _
                                          bounds.Width - SubItemPadding.Left - SubItemPadding.Right, _
                                          bounds.Height - SubItemPadding.Top - SubItemPadding.Bottom)

            Dim imagebounds As Rectangle = Rectangle.Empty
            Dim imageoffset As Integer = 0
            If ImageList IsNot Nothing Then
                imagebounds = New Rectangle(boundspad.X, boundspad.Y + boundspad.Height \ 2 - imagesize.Height \ 2, imagesize.Width, imagesize.Height)
                imageoffset = imagebounds.Right + 5
            End If

            Dim textoffset As Integer = Math.Max(imageoffset, boundspad.X)
            Dim textwidth As Integer = Math.Min(textsize.Width, boundspad.Width - textoffset)

            Dim textbounds As New Rectangle(textoffset, boundspad.Y + boundspad.Height \ 2 - textsize.Height \ 2, textwidth, textsize.Height)

            i.Bounds = bounds
            i.TextBounds = textbounds
            i.ImageBounds = imagebounds
            offsetY += bounds.Height
        Next
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MouseOverItem(Nothing)
    End Sub

    ''' <summary>
    ''' Inside a drop-down's ChildBounds, the header row hovers the item itself and any other point
    ''' hovers the enabled sub item under it. Disabled targets and empty space clear the hover.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim i As NavMenuItem = GetItemAtPoint(e.Location)

        If i Is Nothing OrElse Not i.Enabled Then
            MouseOverItem(Nothing)
        ElseIf i.IsDropDown Then
            If i.Bounds.Contains(e.Location) Then
                MouseOverItem(i)
            Else
                Dim subitem As NavMenuSubItem = GetSubItemAtPoint(i, e.Location)
                If subitem IsNot Nothing AndAlso subitem.Enabled Then
                    MouseOverItem(subitem)
                Else
                    MouseOverItem(Nothing)
                End If
            End If
        Else
            MouseOverItem(i)
        End If
    End Sub

    ''' <summary>
    ''' Acts on any mouse button. A drop-down header toggles Expanded if ExpandOnClick is set but is
    ''' never selected, an enabled sub item under the pointer is selected, and a plain item is
    ''' selected outright.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim i As NavMenuItem = GetItemAtPoint(e.Location)

        If i Is Nothing OrElse Not i.Enabled Then
            Return
        ElseIf i.IsDropDown Then
            If i.Bounds.Contains(e.Location) Then
                If _ExpandOnClick Then i.Expanded = Not i.Expanded
            Else
                Dim subitem As NavMenuSubItem = GetSubItemAtPoint(i, e.Location)
                If subitem IsNot Nothing AndAlso subitem.Enabled Then subitem.Selected = True
            End If
        Else
            i.Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Rows are stacked without overlap, so the first ChildBounds match is the only one; Nothing
    ''' means the point lies past the last item.
    ''' </summary>
    Private Function GetItemAtPoint(ByVal location As Point) As NavMenuItem
        For Each i As NavMenuItem In Items
            If i.ChildBounds.Contains(location) Then Return i
        Next

        Return Nothing
    End Function

    Private Function GetSubItemAtPoint(ByVal item As NavMenuItem, ByVal location As Point) As NavMenuSubItem
        For Each i As NavMenuSubItem In item.SubItems
            If i.Bounds.Contains(location) Then Return i
        Next

        Return Nothing
    End Function

End Class
