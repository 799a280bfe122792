''' <summary>
''' Identifies which caption button of a form is meant, or none.
''' </summary>
Public Enum FormButton
    None = 0
    Close = 1
    Maximize = 2
    Minimize = 3
End Enum
