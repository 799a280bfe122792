''' <summary>
''' The rich text box sizes as the text box does: vertical grips only while Multiline is on.
''' </summary>
Public Class MintRichTextBoxDesigner
    Inherits MintTextBoxDesigner

End Class
