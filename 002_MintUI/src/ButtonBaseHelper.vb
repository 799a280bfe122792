Imports System.Reflection

''' <summary>
''' Lays out a radio button for one paint from its own properties: the check glyph at CheckAlign,
''' the text beside it with flags from TextAlign, and the image at ImageAlign over the text area,
''' all inside the padding and mirrored for right-to-left.
''' </summary>
Friend NotInheritable Class ButtonBaseHelper

    ' The size of the standard check glyph, and the gap between it and the text.
    Private Shared ReadOnly CheckSize As New Size(13, 13)
    Private Const CheckGap As Integer = 3

    ' ContentAlignment members grouped by column and by row.
    Private Const AnyLeft As ContentAlignment = ContentAlignment.TopLeft Or ContentAlignment.MiddleLeft Or ContentAlignment.BottomLeft
    Private Const AnyCenter As ContentAlignment = ContentAlignment.TopCenter Or ContentAlignment.MiddleCenter Or ContentAlignment.BottomCenter
    Private Const AnyRight As ContentAlignment = ContentAlignment.TopRight Or ContentAlignment.MiddleRight Or ContentAlignment.BottomRight
    Private Const AnyMiddle As ContentAlignment = ContentAlignment.MiddleLeft Or ContentAlignment.MiddleCenter Or ContentAlignment.MiddleRight
    Private Const AnyBottom As ContentAlignment = ContentAlignment.BottomLeft Or ContentAlignment.BottomCenter Or ContentAlignment.BottomRight

    Private _Control As RadioButton
    Private _ShowKeyboardCues As Func(Of Boolean)

    Private _CheckBounds As Rectangle
    Public ReadOnly Property CheckBounds() As Rectangle
        Get
            Return _CheckBounds
        End Get
    End Property

    Private _ImageBounds As Rectangle
    Public ReadOnly Property ImageBounds() As Rectangle
        Get
            Return _ImageBounds
        End Get
    End Property

    Private _TextBounds As Rectangle
    Public ReadOnly Property TextBounds() As Rectangle
        Get
            Return _TextBounds
        End Get
    End Property

    Private _TextFormatFlags As TextFormatFlags
    Public ReadOnly Property TextFormatFlags() As TextFormatFlags
        Get
            Return _TextFormatFlags
        End Get
    End Property

    ''' <summary>
    ''' ShowKeyboardCues is protected on Control, so its getter is bound once to this control.
    ''' </summary>
    Public Sub New(ByVal control As RadioButton)
        _Control = control
        Dim showKeyboardCues As PropertyInfo = GetType(Control).GetProperty("ShowKeyboardCues", BindingFlags.Instance Or BindingFlags.NonPublic)
        _ShowKeyboardCues = CType([Delegate].CreateDelegate(GetType(Func(Of Boolean)), control, showKeyboardCues.GetGetMethod(True)), Func(Of Boolean))
    End Sub

    ''' <summary>
    ''' A check on the left or right gives the text the rest of the width; a centered check leaves
    ''' the text the whole area. The image is not an empty rectangle only when there is one.
    ''' </summary>
    Public Sub Layout(ByVal e As PaintEventArgs)
        Dim padding As Padding = _Control.Padding
        Dim content As New Rectangle(padding.Left, padding.Top, _Control.Width - padding.Horizontal, _Control.Height - padding.Vertical)
        Dim rightToLeft As Boolean = _Control.RightToLeft = Windows.Forms.RightToLeft.Yes

        Dim checkAlign As ContentAlignment = Mirror(_Control.CheckAlign, rightToLeft)
        _CheckBounds = Align(CheckSize, content, checkAlign)
        _TextBounds = content
        If (checkAlign And AnyLeft) <> 0 Then
            _TextBounds.X = _CheckBounds.Right + CheckGap
            _TextBounds.Width = content.Right - _TextBounds.X
        ElseIf (checkAlign And AnyRight) <> 0 Then
            _TextBounds.Width = _CheckBounds.X - CheckGap - content.X
        End If

        _ImageBounds = Rectangle.Empty
        If _Control.Image IsNot Nothing Then
            _ImageBounds = Align(_Control.Image.Size, _TextBounds, Mirror(_Control.ImageAlign, rightToLeft))
        End If

        _TextFormatFlags = TextFormatFlags.WordBreak
        Dim textAlign As ContentAlignment = Mirror(_Control.TextAlign, rightToLeft)
        If (textAlign And AnyCenter) <> 0 Then _TextFormatFlags = _TextFormatFlags Or TextFormatFlags.HorizontalCenter
        If (textAlign And AnyRight) <> 0 Then _TextFormatFlags = _TextFormatFlags Or TextFormatFlags.Right
        If (textAlign And AnyMiddle) <> 0 Then _TextFormatFlags = _TextFormatFlags Or TextFormatFlags.VerticalCenter
        If (textAlign And AnyBottom) <> 0 Then _TextFormatFlags = _TextFormatFlags Or TextFormatFlags.Bottom
        If Not _ShowKeyboardCues() Then
            ' Mnemonic underlines appear only while keyboard cues are shown.
            _TextFormatFlags = _TextFormatFlags Or TextFormatFlags.HidePrefix
        End If
        If rightToLeft Then _TextFormatFlags = _TextFormatFlags Or TextFormatFlags.RightToLeft
    End Sub

    ''' <summary>
    ''' Right-to-left swaps the left and right columns; each right member is its left member times 4.
    ''' </summary>
    Private Shared Function Mirror(ByVal alignment As ContentAlignment, ByVal rightToLeft As Boolean) As ContentAlignment
        If Not rightToLeft Then Return alignment
        If (alignment And AnyLeft) <> 0 Then Return CType(alignment * 4, ContentAlignment)
        If (alignment And AnyRight) <> 0 Then Return CType(alignment \ 4, ContentAlignment)
        Return alignment
    End Function

    Private Shared Function Align(ByVal size As Size, ByVal area As Rectangle, ByVal alignment As ContentAlignment) As Rectangle
        Dim location As Point = area.Location
        If (alignment And AnyCenter) <> 0 Then location.X += (area.Width - size.Width) \ 2
        If (alignment And AnyRight) <> 0 Then location.X = area.Right - size.Width
        If (alignment And AnyMiddle) <> 0 Then location.Y += (area.Height - size.Height) \ 2
        If (alignment And AnyBottom) <> 0 Then location.Y = area.Bottom - size.Height
        Return New Rectangle(location, size)
    End Function

End Class
