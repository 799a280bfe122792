''' <summary>
''' Window caption glyph kinds that GlyphRenderer.DrawWindowGlyph maps to font characters.
''' </summary>
Public Enum WindowGlyph
    Minimize
    Maximize
    Restore
    Close
End Enum
