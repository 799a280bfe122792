Imports System.Windows.Forms.Design

''' <summary>
''' The separator fixes its own height, so the form designer offers no vertical grips.
''' </summary>
Public Class MintSeparatorDesigner
    Inherits ControlDesigner

    Public Overrides ReadOnly Property SelectionRules() As SelectionRules
        Get
            Return MyBase.SelectionRules And Not (Design.SelectionRules.TopSizeable Or Design.SelectionRules.BottomSizeable)
        End Get
    End Property

End Class
