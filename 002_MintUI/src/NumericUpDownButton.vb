''' <summary>
''' Which spin button of a numeric up-down control is meant, if any.
''' </summary>
Public Enum NumericUpDownButton
    None
    Up
    Down
End Enum
