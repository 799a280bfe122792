' Provides a non-focusable separator control whose drawing is left to a derived class through the
' abstract OnPaint overload. Before each paint, the sealed OnPaint override works out single-line
' text flags and the width of the caption. The height is held at whichever is larger, 18 or the
' font height, whatever height is requested.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports MintUI.MintSeparatorDesigner
<Designer(GetType(MintSeparatorDesigner))>
Public MustInherit Class MintSeparator
    Inherits Control

    'public
    Public MustOverride Overloads Sub OnPaint(ByVal e As SeparatorPaintEventArgs)

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Opaque Or ControlStyles.UserPaint, True)
        ' Not selectable, so tabbing and clicks never give it focus.
        SetStyle(ControlStyles.Selectable, False)
    End Sub

    Protected NotOverridable Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        Dim textFormatFlags As TextFormatFlags = GetTextFormatFlags()
        Dim textBound As Rectangle = GetTextBounds(e.Graphics, textFormatFlags)
        Dim paintEvent As New SeparatorPaintEventArgs(e.Graphics, textFormatFlags, textBound)
        'on paint
        OnPaint(paintEvent)
    End Sub

    Private Function GetTextFormatFlags() As TextFormatFlags

        Dim textFormatFlags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter
        ' Ampersands are drawn literally unless keyboard cues are shown.
        If Not ShowKeyboardCues Then
            textFormatFlags = textFormatFlags Or TextFormatFlags.HidePrefix
        End If

        If RightToLeft = RightToLeft.Yes Then
            textFormatFlags = textFormatFlags Or TextFormatFlags.RightToLeft Or TextFormatFlags.Right
        End If

        Return textFormatFlags
    End Function

    Private Function GetTextBounds(ByVal graphics As Graphics, ByVal formatFlags As TextFormatFlags) As Rectangle
        Dim bounds As Rectangle = ClientRectangle
        ' Only the width is measured; the height stays the full client height, so the text is
        ' centred vertically by the flag.
        bounds.Width = TextRenderer.MeasureText(graphics, Text, Font, bounds.Size, formatFlags).Width
        If (formatFlags And TextFormatFlags.Right) = TextFormatFlags.Right Then
            ' When right-aligned for right-to-left text, the box is moved to the right edge: Width
            ' 200 with text 50 wide gives X 150.
            bounds.X = Width - bounds.Width
        End If
        Return bounds
    End Function
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        ' The requested height is replaced: a FontHeight of 15 gives 18, and a FontHeight of 22
        ' gives 22.
        MyBase.SetBoundsCore(x, y, width, Math.Max(18, Me.FontHeight), specified)
    End Sub
End Class
