' Builds closed GraphicsPath outlines of rectangles whose chosen corners are rounded
' (FilletRectangle) or cut diagonally (ChamferRectangle). Both walk the corners clockwise from
' top-left, using a square corner section that is moved to each corner in turn; a selected corner
' gets an arc or a diagonal, the others get two lines along the section's edges. GraphicsPath
' joins each new segment to the previous end point with a straight line, which supplies the sides
' between corners, and CloseFigure adds the last side back to the start.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class PathHelper

    Public Shared Function FilletRectangle(rect As RectangleF, radius As Single, alignment As CornerAlignment) As GraphicsPath
        Dim path As New GraphicsPath()

        ' A nonpositive radius or no selected corner falls back to a plain rectangle.
        If radius <= 0 OrElse alignment = CornerAlignment.None Then
            path.AddRectangle(rect)
        Else
            ' Clamped so an arc never exceeds half the shorter side. Example: 100x40 with radius
            ' 30 gives min(20, 60) = 20, an effective radius of 10; radius 5 gives min(20, 10) =
            ' 10.
            Dim diameter As Single = Math.Min(Math.Min(rect.Width, rect.Height) / 2, radius * 2)
            ' The section starts at the top-left corner; afterwards only its X and Y move, while
            ' its size stays diameter by diameter.
            Dim section As New RectangleF(rect.Location, New SizeF(diameter, diameter))

            If (alignment And CornerAlignment.TopLeft) = CornerAlignment.TopLeft Then
                ' Sweeps from 180 to 270 degrees, the top-left quarter of the ellipse inscribed in
                ' the section.
                path.AddArc(section, 180, 90)
            Else
                ' Unselected corner: up the left edge of the section, then right along its top,
                ' tracing the square corner.
                path.AddLine(section.X, section.Y + section.Height, section.X, section.Y)
                path.AddLine(section.X, section.Y, section.X + section.Width, section.Y)
            End If

            ' Moves the section to the top-right corner; the next two steps do the same for
            ' bottom-right and then bottom-left.
            section.X = rect.Right - diameter
            If (alignment And CornerAlignment.TopRight) = CornerAlignment.TopRight Then
                path.AddArc(section, 270, 90)
            Else
                path.AddLine(section.X, section.Y, section.X + section.Width, section.Y)
                path.AddLine(section.X + section.Width, section.Y + section.Height, section.X + section.Width, section.Y)
            End If

            section.Y = rect.Bottom - diameter
            If (alignment And CornerAlignment.BottomRight) = CornerAlignment.BottomRight Then
                path.AddArc(section, 0, 90)
            Else
                path.AddLine(section.X + section.Width, section.Y, section.X + section.Width, section.Y + section.Height)
                path.AddLine(section.X, section.Y + section.Height, section.X + section.Width, section.Y + section.Height)
            End If

            section.X = rect.X
            If (alignment And CornerAlignment.BottomLeft) = CornerAlignment.BottomLeft Then
                path.AddArc(section, 90, 90)
            Else
                path.AddLine(section.X + section.Width, section.Y + section.Height, section.X, section.Y + section.Height)
                path.AddLine(section.X, section.Y + section.Height, section.X, section.Y)
            End If
        End If

        path.CloseFigure()
        Return path
    End Function

    Public Shared Function ChamferRectangle(rect As Rectangle, distance As Integer, alignment As CornerAlignment) As GraphicsPath
        Dim path As New GraphicsPath()

        If distance <= 0 OrElse alignment = CornerAlignment.None Then
            path.AddRectangle(rect)
        Else
            ' Integer division; example: 50x30 with distance 20 gives min(15, 20) = 15.
            distance = Math.Min(Math.Min(rect.Width, rect.Height) \ 2, distance)
            Dim section As New Rectangle(rect.Location, New Size(distance, distance))

            If (alignment And CornerAlignment.TopLeft) = CornerAlignment.TopLeft Then
                ' A single diagonal across the section replaces the corner.
                path.AddLine(section.X, section.Bottom, section.Right, section.Y)
            Else
                path.AddLine(section.X, section.Y + section.Height, section.X, section.Y)
                path.AddLine(section.X, section.Y, section.X + section.Width, section.Y)
            End If

            section.X = rect.Right - distance
            If (alignment And CornerAlignment.TopRight) = CornerAlignment.TopRight Then
                path.AddLine(section.X, section.Y, section.Right, section.Bottom)
            Else
                path.AddLine(section.X, section.Y, section.X + section.Width, section.Y)
                path.AddLine(section.X + section.Width, section.Y + section.Height, section.X + section.Width, section.Y)
            End If

            section.Y = rect.Bottom - distance
            If (alignment And CornerAlignment.BottomRight) = CornerAlignment.BottomRight Then
                path.AddLine(section.Right, section.Y, section.X, section.Bottom)
            Else
                path.AddLine(section.X + section.Width, section.Y, section.X + section.Width, section.Y + section.Height)
                path.AddLine(section.X, section.Y + section.Height, section.X + section.Width, section.Y + section.Height)
            End If

            section.X = rect.X
            If (alignment And CornerAlignment.BottomLeft) = CornerAlignment.BottomLeft Then
                path.AddLine(section.Right, section.Bottom, section.X, section.Y)
            Else
                path.AddLine(section.X + section.Width, section.Y + section.Height, section.X, section.Y + section.Height)
                path.AddLine(section.X, section.Y + section.Height, section.X, section.Y)
            End If
        End If

        path.CloseFigure()
        Return path
    End Function

End Class
