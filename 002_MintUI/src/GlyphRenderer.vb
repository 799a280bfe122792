' Draws single icon glyphs from an embedded font, scaled to fill a given rectangle. The public
' Draw methods map an arrow direction, chevron direction, window-button kind or check mark to a
' fixed private-use code point and pass it to DrawGlyph, which sizes a temporary font to the
' bounds. The glyph font is loaded from resources on first use and then shared by all calls.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public NotInheritable Class GlyphRenderer

    ''' <summary>
    ''' Cached 9-point glyph font; Nothing until MintGlyphFont is first read, then reused by every
    ''' later call.
    ''' </summary>
    Private Shared _MintGlyphFont As Font

    ''' <summary>
    ''' The font is registered with FontHelper before the Font is built, because the family lookup
    ''' by name needs the registration to exist first.
    ''' </summary>
    Private Shared ReadOnly Property MintGlyphFont As Font
        Get
            If _MintGlyphFont Is Nothing Then
                FontHelper.LoadFont("Mint Glyph", My.Resources.MintGlyph)
                _MintGlyphFont = New Font(FontHelper.GetFontFamily("Mint Glyph"), 9.0F, FontStyle.Regular, GraphicsUnit.Point)
            End If
            Return _MintGlyphFont
        End Get
    End Property

    Public Shared Sub DrawArrowGlyph(graphics As Graphics, bounds As Rectangle, glyph As ArrowDirection, foreColor As Color)
        ' A direction value outside the four cases draws nothing; the same holds for the other
        ' Select Case methods.
        Select Case glyph
            Case ArrowDirection.Up
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE00A)
            Case ArrowDirection.Right
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE00B)
            Case ArrowDirection.Down
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE00C)
            Case ArrowDirection.Left
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE009)
        End Select
    End Sub

    Public Shared Sub DrawChevronGlyph(graphics As Graphics, bounds As Rectangle, glyph As ArrowDirection, foreColor As Color)
        Select Case glyph
            Case ArrowDirection.Up
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE006)
            Case ArrowDirection.Right
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE007)
            Case ArrowDirection.Down
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE008)
            Case ArrowDirection.Left
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE005)
        End Select
    End Sub

    Public Shared Sub DrawWindowGlyph(graphics As Graphics, bounds As Rectangle, glyph As WindowGlyph, foreColor As Color)
        Select Case glyph
            Case WindowGlyph.Minimize
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE000)
            Case WindowGlyph.Maximize
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE001)
            Case WindowGlyph.Restore
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE002)
            Case WindowGlyph.Close
                DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE003)
        End Select
    End Sub

    Public Shared Sub DrawCheckGlyph(graphics As Graphics, bounds As Rectangle, foreColor As Color)
        DrawGlyph(graphics, bounds, foreColor, MintGlyphFont, &HE004)
    End Sub

    ''' <summary>
    ''' Works for any font and code point; the caller keeps ownership of font, and only the scaled
    ''' copy made here is disposed.
    ''' </summary>
    Public Shared Sub DrawGlyph(graphics As Graphics, bounds As Rectangle, foreColor As Color, font As Font, codePoint As Integer)
        ' Empty bounds are skipped, which also keeps the computed point size from being zero, a
        ' size the Font constructor rejects.
        If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return

        Dim chr As Char = Convert.ToChar(codePoint)
        ' Measures the glyph at the font's current size, then scales the point size by the tighter
        ' of the two axis ratios so the glyph fits both ways. Example: 24x24 bounds and a glyph
        ' measured at 12x16 at 9 points give ratios 2.0 and 1.5, so 1.5 x 9 = 13.5 points.
        Dim size As Size = TextRenderer.MeasureText(chr, font)
        Dim xScale As Single = bounds.Width / size.Width
        Dim yScale As Single = bounds.Height / size.Height
        Dim scale As Single = (Math.Min(xScale, yScale) * font.SizeInPoints)
        Dim scaledFont As Font = New Font(font.FontFamily, scale, font.Style, GraphicsUnit.Point)
        ' Centered in bounds; PreserveGraphicsTranslateTransform keeps any translation already set
        ' on graphics, so bounds are read in the caller's shifted coordinates.
        TextRenderer.DrawText(graphics, chr, scaledFont, bounds, foreColor, TextFormatFlags.NoPadding Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.PreserveGraphicsTranslateTransform)
        scaledFont.Dispose()
    End Sub

End Class
