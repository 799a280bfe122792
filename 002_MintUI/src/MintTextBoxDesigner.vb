Imports System.Windows.Forms.Design

''' <summary>
''' A single-line text box takes its height from the font and padding, so the form designer offers
''' vertical grips only while Multiline is on.
''' </summary>
Public Class MintTextBoxDesigner
    Inherits ControlDesigner

    Public Overrides ReadOnly Property SelectionRules() As SelectionRules
        Get
            If CType(Control, TextBoxBase).Multiline Then Return MyBase.SelectionRules
            Return MyBase.SelectionRules And Not (Design.SelectionRules.TopSizeable Or Design.SelectionRules.BottomSizeable)
        End Get
    End Property

End Class
