' Paint helpers for gradient fills and for drawing images through a color matrix. Each gradient
' fill builds a temporary LinearGradientBrush over the shape's bounds and disposes it after the
' single fill. CreateMonotoneImageFilter turns an image to one gray tone with optional opacity,
' darkening and tint; the shared constructor uses it once to build the grayscale attributes that
' DrawImageDisabled reuses.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public NotInheritable Class MintPaint

    ''' <summary>
    ''' Neutral settings: opacity 1, brightness 1 (darkness 0) and Color.Empty, whose channels are
    ''' 0, leave a zero offset row, so the result is plain weighted gray.
    ''' </summary>
    Shared Sub New()
        _GrayScaleAttributes = CreateMonotoneImageFilter(RgbCoef.Itu2020, 1.0F, 1.0F, Color.Empty)
    End Sub

    Public Shared Sub FillGradientRectangle(graphics As Graphics, rect As Rectangle, color1 As Color, color2 As Color, angle As Single)
        FillGradientRectangle(graphics, rect, color1, color2, angle, False)
    End Sub

    Public Shared Sub FillGradientRectangle(graphics As Graphics, rect As Rectangle, color1 As Color, color2 As Color, angle As Single, isAngleScalable As Boolean)
        ' LinearGradientBrush rejects a rectangle with zero width or height, so such shapes draw
        ' nothing.
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Return

        Dim brush As New LinearGradientBrush(rect, color1, color2, angle, isAngleScalable)
        graphics.FillRectangle(brush, rect)
        brush.Dispose()
    End Sub

    Public Shared Sub FillGradientEllipse(graphics As Graphics, rect As Rectangle, color1 As Color, color2 As Color, angle As Single)
        FillGradientEllipse(graphics, rect, color1, color2, angle, False)
    End Sub

    Public Shared Sub FillGradientEllipse(graphics As Graphics, rect As Rectangle, color1 As Color, color2 As Color, angle As Single, isAngleScalable As Boolean)
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Return

        Dim brush As New LinearGradientBrush(rect, color1, color2, angle, isAngleScalable)
        graphics.FillEllipse(brush, rect)
        brush.Dispose()
    End Sub

    Public Shared Sub FillGradientPath(graphics As Graphics, path As GraphicsPath, color1 As Color, color2 As Color, angle As Single)
        FillGradientPath(graphics, path, color1, color2, angle, False)
    End Sub

    Public Shared Sub FillGradientPath(graphics As Graphics, path As GraphicsPath, color1 As Color, color2 As Color, angle As Single, isAngleScalable As Boolean)
        ' The gradient spans the path's bounding box, so color1 and color2 sit at the path's outer
        ' edges.
        Dim rect As RectangleF = path.GetBounds()
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Return

        Dim brush As New LinearGradientBrush(rect, color1, color2, angle, isAngleScalable)
        graphics.FillPath(brush, path)
        brush.Dispose()
    End Sub

    Public Shared Sub DrawImageDisabled(graphics As Graphics, image As Image, rect As Rectangle)
        DrawImage(graphics, image, rect, _GrayScaleAttributes)
    End Sub

    Public Shared Sub DrawImage(graphics As Graphics, image As Image, rect As Rectangle, attributes As ImageAttributes)
        ' Always maps the whole source image, in pixels, onto rect, stretching it if the sizes
        ' differ.
        graphics.DrawImage(image, rect, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes)
    End Sub

    Private Shared _GrayScaleAttributes As ImageAttributes
    ' Determines the appropriate values to fade/mix the image with the specified color, opacity and luminance
    Public Shared Function CreateMonotoneImageFilter(rgbCoef As RgbCoef, opacity As Single, brightness As Single, overlay As Color) As ImageAttributes
        ' Overlay channels are scaled from 0..255 to the 0..1 range the color matrix works in.
        Dim overlayR As Single = CSng(overlay.R / 255.0)
        Dim overlayG As Single = CSng(overlay.G / 255.0)
        Dim overlayB As Single = CSng(overlay.B / 255.0)
        Dim darkness As Single = 1.0F - brightness
        ' Each of the first three rows feeds one input channel into all three outputs with the
        ' same weight, so every output channel gets the same weighted sum and the image turns
        ' gray. Row four scales alpha by opacity; row five adds overlay minus darkness to each
        ' channel. Example: with Itu2020 a pure red pixel gives 0.2627, about 67 of 255; with
        ' brightness 0.8 and no overlay, 0.2 is subtracted, leaving about 16.
        Dim matrix As Single()() = New Single()() { _
            New Single() {rgbCoef.R, rgbCoef.R, rgbCoef.R, 0, 0}, _
            New Single() {rgbCoef.G, rgbCoef.G, rgbCoef.G, 0, 0}, _
            New Single() {rgbCoef.B, rgbCoef.B, rgbCoef.B, 0, 0}, _
            New Single() {0, 0, 0, opacity, 0}, _
            New Single() {overlayR - darkness, overlayG - darkness, overlayB - darkness, 0, 1}}
        Dim attributes As New ImageAttributes()

        attributes.ClearColorKey()
        attributes.SetColorMatrix(New ColorMatrix(matrix))
        Return attributes
    End Function

End Class
