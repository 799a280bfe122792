''' <summary>
''' Renderer that paints nothing itself: each part of the menu is handed on as an event, so the
''' strip that owns it decides how every part looks.
''' </summary>
Friend NotInheritable Class ContextMenuStripRenderer
    Inherits ToolStripRenderer

    Public Event PaintMenuBackground(ByVal sender As Object, ByVal e As ToolStripRenderEventArgs)
    Public Event PaintMenuBorder(ByVal sender As Object, ByVal e As ToolStripRenderEventArgs)
    Public Event PaintMenuImageMargin(ByVal sender As Object, ByVal e As ToolStripRenderEventArgs)
    Public Event PaintItemCheck(ByVal sender As Object, ByVal e As ToolStripItemImageRenderEventArgs)
    Public Event PaintItemImage(ByVal sender As Object, ByVal e As ToolStripItemImageRenderEventArgs)
    Public Event PaintItemText(ByVal sender As Object, ByVal e As ToolStripItemTextRenderEventArgs)
    Public Event PaintItemBackground(ByVal sender As Object, ByVal e As ToolStripItemRenderEventArgs)
    Public Event PaintItemArrow(ByVal sender As Object, ByVal e As ToolStripArrowRenderEventArgs)
    Public Event PaintSeparator(ByVal sender As Object, ByVal e As ToolStripSeparatorRenderEventArgs)

    ' The base methods are not called: they would draw the default text, images and arrows under
    ' the handlers' painting.
    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As ToolStripRenderEventArgs)
        RaiseEvent PaintMenuBackground(Me, e)
    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
        RaiseEvent PaintMenuBorder(Me, e)
    End Sub

    Protected Overrides Sub OnRenderImageMargin(ByVal e As ToolStripRenderEventArgs)
        RaiseEvent PaintMenuImageMargin(Me, e)
    End Sub

    Protected Overrides Sub OnRenderItemCheck(ByVal e As ToolStripItemImageRenderEventArgs)
        RaiseEvent PaintItemCheck(Me, e)
    End Sub

    Protected Overrides Sub OnRenderItemImage(ByVal e As ToolStripItemImageRenderEventArgs)
        RaiseEvent PaintItemImage(Me, e)
    End Sub

    Protected Overrides Sub OnRenderItemText(ByVal e As ToolStripItemTextRenderEventArgs)
        RaiseEvent PaintItemText(Me, e)
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
        RaiseEvent PaintItemBackground(Me, e)
    End Sub

    Protected Overrides Sub OnRenderArrow(ByVal e As ToolStripArrowRenderEventArgs)
        RaiseEvent PaintItemArrow(Me, e)
    End Sub

    Protected Overrides Sub OnRenderSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
        RaiseEvent PaintSeparator(Me, e)
    End Sub

End Class
