' Corner flags combinable with Or; All sets every corner.
Imports System.Drawing.Drawing2D
Public Enum CornerAlignment
    None = 0

    TopLeft = 1
    TopRight = 2
    BottomLeft = 4
    BottomRight = 8

    All = TopLeft Or TopRight Or BottomLeft Or BottomRight
End Enum
