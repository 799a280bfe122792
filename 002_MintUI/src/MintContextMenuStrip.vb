Imports System.ComponentModel

''' <summary>
''' Base for themed context menus: each renderer paint event is forwarded to a MustOverride
''' method, so a subclass draws every part of the menu and item.
''' </summary>
Public MustInherit Class MintContextMenuStrip
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Creates one renderer and subscribes all nine of its paint events, each to a private handler
    ''' below that matches one MustOverride method. Adding another paint hook means keeping all
    ''' three pieces in step: the AddHandler line, the handler and the abstract method.
    ''' </summary>
    Sub New()
        Dim Renderer As New ContextMenuStripRenderer
        AddHandler Renderer.PaintMenuBackground, AddressOf Renderer_PaintMenuBackground
        AddHandler Renderer.PaintMenuBorder, AddressOf Renderer_PaintMenuBorder
        AddHandler Renderer.PaintMenuImageMargin, AddressOf Renderer_PaintMenuImageMargin
        AddHandler Renderer.PaintItemCheck, AddressOf Renderer_PaintItemCheck
        AddHandler Renderer.PaintItemImage, AddressOf Renderer_PaintItemImage
        AddHandler Renderer.PaintItemText, AddressOf Renderer_PaintItemText
        AddHandler Renderer.PaintItemBackground, AddressOf Renderer_PaintItemBackground
        AddHandler Renderer.PaintItemArrow, AddressOf Renderer_PaintItemArrow
        AddHandler Renderer.PaintSeparator, AddressOf Renderer_PaintSeparator

        ' The Renderer property below is shadowed, so the real renderer has to be assigned
        ' through MyBase here.
        MyBase.Renderer = Renderer
    End Sub

    ''' <summary>
    ''' WinForms raises OnHandleCreated again whenever the handle is recreated, so the theme call is
    ''' reapplied to every new native window rather than running only once.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        ' Runs after the base call so that Handle exists.
        Win32.SetWindowTheme(Handle, Nothing, String.Empty)
    End Sub

    ''' <summary>
    ''' Each handler drops sender and passes only the event args on, so an override gets the
    ''' graphics, item and bounds from e but cannot tell which renderer raised the event.
    ''' </summary>
    Private Sub Renderer_PaintMenuBackground(sender As Object, e As ToolStripRenderEventArgs)
        OnPaintMenuBackground(e)
    End Sub

    Private Sub Renderer_PaintMenuBorder(sender As Object, e As ToolStripRenderEventArgs)
        OnPaintMenuBorder(e)
    End Sub

    Private Sub Renderer_PaintMenuImageMargin(sender As Object, e As ToolStripRenderEventArgs)
        OnPaintMenuImageMargin(e)
    End Sub

    Private Sub Renderer_PaintItemCheck(sender As Object, e As ToolStripItemImageRenderEventArgs)
        OnPaintItemCheck(e)
    End Sub

    Private Sub Renderer_PaintItemImage(sender As Object, e As ToolStripItemImageRenderEventArgs)
        OnPaintItemImage(e)
    End Sub

    Private Sub Renderer_PaintItemText(sender As Object, e As ToolStripItemTextRenderEventArgs)
        OnPaintItemText(e)
    End Sub

    Private Sub Renderer_PaintItemBackground(sender As Object, e As ToolStripItemRenderEventArgs)
        OnPaintItemBackground(e)
    End Sub

    Private Sub Renderer_PaintItemArrow(sender As Object, e As ToolStripArrowRenderEventArgs)
        OnPaintItemArrow(e)
    End Sub

    Private Sub Renderer_PaintSeparator(sender As Object, e As ToolStripSeparatorRenderEventArgs)
        OnPaintSeparator(e)
    End Sub

    ''' <summary>
    ''' These methods are Public, so outside code can also call them directly. A subclass must
    ''' implement all nine before it can be instantiated.
    ''' </summary>
    Public MustOverride Sub OnPaintMenuBackground(e As ToolStripRenderEventArgs)
    Public MustOverride Sub OnPaintMenuBorder(e As ToolStripRenderEventArgs)
    Public MustOverride Sub OnPaintMenuImageMargin(e As ToolStripRenderEventArgs)
    Public MustOverride Sub OnPaintItemCheck(e As ToolStripItemImageRenderEventArgs)
    Public MustOverride Sub OnPaintItemImage(e As ToolStripItemImageRenderEventArgs)
    Public MustOverride Sub OnPaintItemText(e As ToolStripItemTextRenderEventArgs)
    Public MustOverride Sub OnPaintItemBackground(e As ToolStripItemRenderEventArgs)
    Public MustOverride Sub OnPaintItemArrow(e As ToolStripArrowRenderEventArgs)
    Public MustOverride Sub OnPaintSeparator(e As ToolStripSeparatorRenderEventArgs)

    ''' <summary>
    ''' The property is hidden from the designer, the property grid, binding and serialization. The
    ''' setter only stores the value in _RenderMode and never forwards it to the base ToolStrip, so
    ''' setting it does not change how the menu is drawn.
    ''' </summary>
    <Browsable(False)> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Bindable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property RenderMode As ToolStripRenderMode
        Get
            Return _RenderMode
        End Get
        Set(value As ToolStripRenderMode)
            _RenderMode = value
        End Set
    End Property
    Private _RenderMode As ToolStripRenderMode

    ''' <summary>
    ''' The getter returns _Renderer, which stays Nothing until something assigns it and is not the
    ''' renderer created in New. Assigning here leaves MyBase.Renderer untouched. Code that holds
    ''' this menu through a ToolStrip-typed reference still reaches the base property, because
    ''' Shadows is not an override.
    ''' </summary>
    <Browsable(False)> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Bindable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Renderer As ToolStripRenderer
        Get
            Return _Renderer
        End Get

        Set(value As ToolStripRenderer)
            _Renderer = value
        End Set
    End Property
    Private _Renderer As ToolStripRenderer
End Class
