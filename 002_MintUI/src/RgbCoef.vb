''' <summary>
''' Immutable set of three weights, one per color channel, used by
''' MintPaint.CreateMonotoneImageFilter to combine red, green and blue into one gray level.
''' Instances come only from FromRgb or the preset properties, since the constructor is private. The
''' presets hold the luma weights named by each property; Average weights all channels equally at
''' 0.333, summing to 0.999.
''' </summary>
Public Structure RgbCoef

    Public ReadOnly R As Single
    Public ReadOnly G As Single
    Public ReadOnly B As Single

    Public Shared Function FromRgb(red As Single, green As Single, blue As Single) As RgbCoef
        Return New RgbCoef(red, green, blue)
    End Function

    Private Sub New(rCoef As Single, gCoef As Single, bCoef As Single)
        R = rCoef
        G = gCoef
        B = bCoef
    End Sub

    Public Shared ReadOnly Property Itu2020 As RgbCoef
        Get
            Return New RgbCoef(0.2627F, 0.678F, 0.0593F)
        End Get
    End Property

    Public Shared ReadOnly Property Itu709 As RgbCoef
        Get
            Return New RgbCoef(0.2126F, 0.7152F, 0.0722F)
        End Get
    End Property

    Public Shared ReadOnly Property Itu601 As RgbCoef
        Get
            Return New RgbCoef(0.299F, 0.587F, 0.114F)
        End Get
    End Property

    Public Shared ReadOnly Property Average As RgbCoef
        Get
            Return New RgbCoef(0.333F, 0.333F, 0.333F)
        End Get
    End Property

End Structure
