''' <summary>
''' The toggle switch fixes its own height as the separator does, so it sizes the same way.
''' </summary>
Public Class MintToggleSwitchDesigner
    Inherits MintSeparatorDesigner

End Class
