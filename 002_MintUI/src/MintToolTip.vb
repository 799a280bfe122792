' Makes an owner-drawn tooltip whose painting is left to a subclass. The constructor turns on
' OwnerDraw. On each Draw, the handler builds a bold title font and works out the format flags,
' then lays out the icon, title and text rectangles in that order, since each later box is placed
' from the earlier ones. Everything is bundled into ToolTipPaintEventArgs for the abstract
' OnPaint. Draw, OwnerDraw and IsBalloon are shadowed and hidden, so setting them through this
' type does not reach the base ToolTip.
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.Design

Public MustInherit Class MintToolTip
    Inherits ToolTip

#Region " Properties "

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Event Draw(ByVal sender As Object, ByVal e As DrawToolTipEventArgs)

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property OwnerDraw As Boolean

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property IsBalloon As Boolean

#End Region


    Sub New()
        MyBase.OwnerDraw = True
    End Sub

#Region " Private Methods "

    ''' <summary>
    ''' Handles the base event directly, so it still fires even though the public Draw is shadowed.
    ''' </summary>
    Private Sub ToolTip_Draw(ByVal sender As Object, ByVal e As DrawToolTipEventArgs) Handles MyBase.Draw
        Dim titleFont As New Font(e.Font, FontStyle.Bold)
        Dim textFlags As TextFormatFlags = GetTextFormatFlags(e.AssociatedControl.RightToLeft)
        ' The title is measured and drawn as a single line.
        Dim titleFlags As TextFormatFlags = textFlags Or TextFormatFlags.SingleLine
        Dim iconBounds As Rectangle = GetIconBounds()
        Dim titleBounds As Rectangle = GetTitleBounds(iconBounds, e.Bounds, titleFont, titleFlags)
        Dim textBounds As Rectangle = GetTextBounds(iconBounds, titleBounds, e.Bounds, e.Font, textFlags, e.ToolTipText)
        Dim paintEvent As New ToolTipPaintEventArgs(e.Graphics, e.Bounds, iconBounds, textBounds, titleBounds, textFlags,
                                                    titleFlags, e.Font, titleFont, e.ToolTipText)
        OnPaint(paintEvent)
        ' The bold font exists only for this call, so a subclass must not keep it from the event
        ' args.
        titleFont.Dispose()
    End Sub

    Private Function GetIconBounds() As Rectangle
        ' No icon yields an empty rectangle whose Right is 0, so the title and text then start at
        ' x 2 instead of 24.
        If ToolTipIcon = ToolTipIcon.None Then Return Rectangle.Empty
        Return New Rectangle(6, 5, 16, 16)
    End Function

    Private Function GetTitleBounds(ByVal iconBounds As Rectangle, ByVal clientBounds As Rectangle, ByVal textFont As Font, ByVal formatFlags As TextFormatFlags) As Rectangle
        If String.IsNullOrEmpty(Me.ToolTipTitle) Then Return Rectangle.Empty
        ' Starts 2 pixels right of the icon and 2 down. The available space is clamped so it is
        ' never negative, then replaced by the measured size of the title.
        Dim titleBounds As New Rectangle(iconBounds.Right + 2, 2, 0, 0)
        titleBounds.Width = System.Math.Max(clientBounds.Width - titleBounds.X, 0)
        titleBounds.Height = System.Math.Max(clientBounds.Height - titleBounds.Y, 0)
        titleBounds.Size = TextRenderer.MeasureText(Me.ToolTipTitle, textFont, titleBounds.Size, formatFlags)
        Return titleBounds
    End Function

    Private Function GetTextBounds(ByVal iconBounds As Rectangle, ByVal titleBounds As Rectangle, ByVal clientBounds As Rectangle,
                                   ByVal textFont As Font, ByVal formatFlags As TextFormatFlags, ByVal text As String) As Rectangle
        ' Text begins below the title, or at y 1 when there is no title; with an icon but no title
        ' it moves down to 2.
        Dim textTop As Int32 = System.Math.Max(titleBounds.Bottom, 1)
        If ((titleBounds = Rectangle.Empty) AndAlso Not (iconBounds = Rectangle.Empty)) Then textTop = 2
        Dim textBounds As New Rectangle(iconBounds.Right + 2, textTop, 0, 0)
        textBounds.Width = System.Math.Max(clientBounds.Width - titleBounds.X, 0)
        textBounds.Height = System.Math.Max(clientBounds.Height - titleBounds.Y, 0)
        ' The final size is measured against the full client size.
        textBounds.Size = TextRenderer.MeasureText(text, textFont, clientBounds.Size, formatFlags)
        Return textBounds
    End Function

    Private Function GetTextFormatFlags(ByVal direction As RightToLeft) As TextFormatFlags
        Dim flags As TextFormatFlags
        If Not Me.StripAmpersands Then
            ' Unless StripAmpersands is set, NoPrefix makes an ampersand display literally instead
            ' of underlining the next character.
            flags = flags Or TextFormatFlags.NoPrefix
        End If
        If direction = RightToLeft.Yes Then
            flags = flags Or TextFormatFlags.RightToLeft
        End If
        Return flags
    End Function

#End Region

#Region " Public Methods "

    Public MustOverride Sub OnPaint(ByVal e As ToolTipPaintEventArgs)

#End Region

End Class
