Imports System.Drawing.Drawing2D

''' <summary>
''' The shared painting helpers that hooks draw with: glyphs, gradients, the disabled image filter
''' and corner outlines.
''' </summary>
<TestFixture>
Public Class PaintingTests

    ''' <summary>
    ''' Draw renders onto a 40x40 white bitmap and returns it for pixel checks. The Graphics is
    ''' disposed before return, so the bitmap is complete.
    ''' </summary>
    Private Shared Function Draw(ByVal paint As Action(Of Graphics)) As Bitmap
        Dim bitmap As New Bitmap(40, 40)
        Using graphics As Graphics = Graphics.FromImage(bitmap)
            graphics.Clear(Color.White)
            paint(graphics)
        End Using
        Return bitmap
    End Function

    <Test>
    Public Sub GlyphsDrawFromTheMintGlyphFont()
        ' These glyph calls are checked only for not throwing. The assert then confirms the glyph
        ' font family can be looked up by name.
        Draw(Sub(g)
                 GlyphRenderer.DrawArrowGlyph(g, New Rectangle(0, 0, 16, 16), ArrowDirection.Down, Color.Black)
                 GlyphRenderer.DrawChevronGlyph(g, New Rectangle(0, 0, 16, 16), ArrowDirection.Left, Color.Black)
                 GlyphRenderer.DrawWindowGlyph(g, New Rectangle(0, 0, 16, 16), WindowGlyph.Close, Color.Black)
                 GlyphRenderer.DrawCheckGlyph(g, New Rectangle(0, 0, 16, 16), Color.Black)
             End Sub)
        Assert.AreEqual("Mint Glyph", FontHelper.GetFontFamily("Mint Glyph").Name)
    End Sub

    <Test>
    Public Sub GlyphIsScaledIntoItsBounds()
        Dim bounds As New Rectangle(10, 10, 20, 20)
        ' The W glyph is drawn into a 20x20 box at (10, 10) so that the dark pixels can be located
        ' afterwards.
        Dim bitmap As Bitmap = Draw(Sub(g) GlyphRenderer.DrawGlyph(g, bounds, Color.Black, Control.DefaultFont, AscW("W"c)))
        Dim inside, outside As Integer
        For x As Integer = 0 To 39
            For y As Integer = 0 To 39
                If bitmap.GetPixel(x, y).R < 128 Then
                    ' Dark pixels are those with red below 128. The box is inflated by 1 to allow
                    ' antialiased edges, and the test needs more than 20 inside and none outside.
                    If Rectangle.Inflate(bounds, 1, 1).Contains(x, y) Then inside += 1 Else outside += 1
                End If
            Next
        Next

        Assert.Greater(inside, 20)
        Assert.AreEqual(0, outside)
    End Sub

    <Test>
    Public Sub GradientRunsFromFirstToSecondColor()
        ' At angle 0 the gradient runs left to right, so the leftmost column stays near red and
        ' the rightmost near blue.
        Dim bitmap As Bitmap = Draw(Sub(g) MintPaint.FillGradientRectangle(g, New Rectangle(0, 0, 40, 40), Color.Red, Color.Blue, 0))

        Assert.Greater(bitmap.GetPixel(1, 20).R, 200)
        Assert.Greater(bitmap.GetPixel(38, 20).B, 200)
        ' An empty rectangle must be accepted without throwing.
        Draw(Sub(g) MintPaint.FillGradientRectangle(g, Rectangle.Empty, Color.Red, Color.Blue, 0))
    End Sub

    <Test>
    Public Sub DisabledImageIsGray()
        Dim red As New Bitmap(4, 4)
        Using graphics As Graphics = Graphics.FromImage(red)
            graphics.Clear(Color.Red)
        End Using
        ' Solid red drawn disabled must come out gray. The expected level is 0.2627 × 255 ≈ 66.99,
        ' which CInt rounds to 67, so 65 to 69 passes.
        Dim pixel As Color = Draw(Sub(g) MintPaint.DrawImageDisabled(g, red, New Rectangle(0, 0, 40, 40))).GetPixel(20, 20)

        Assert.AreEqual(pixel.R, pixel.G)
        Assert.AreEqual(pixel.G, pixel.B)
        Assert.AreEqual(CInt(0.2627 * 255), pixel.R, 2)
    End Sub

    <Test>
    Public Sub FilletRoundsOnlyTheNamedCorners()
        ' With radius 10 on TopLeft only, (1, 1) falls outside the rounded corner while the other
        ' corners stay square. Radius 0 leaves every corner square even with All.
        Dim path As GraphicsPath = PathHelper.FilletRectangle(New RectangleF(0, 0, 100, 40), 10, CornerAlignment.TopLeft)

        Assert.IsFalse(path.IsVisible(1, 1))
        Assert.IsTrue(path.IsVisible(98, 1))
        Assert.IsTrue(path.IsVisible(1, 38))
        Assert.IsTrue(PathHelper.FilletRectangle(New RectangleF(0, 0, 100, 40), 0, CornerAlignment.All).IsVisible(1, 1))
    End Sub

    <Test>
    Public Sub ChamferCutsOnlyTheNamedCorners()
        ' An 8-pixel cut at BottomRight removes points where x + y > 132. For example, (98, 38)
        ' gives 136 and is cut off, while (90, 38) gives 128 and stays inside.
        Dim path As GraphicsPath = PathHelper.ChamferRectangle(New Rectangle(0, 0, 100, 40), 8, CornerAlignment.BottomRight)

        Assert.IsFalse(path.IsVisible(98, 38))
        Assert.IsTrue(path.IsVisible(90, 38))
        Assert.IsTrue(path.IsVisible(1, 1))
    End Sub

End Class
