Imports System.Drawing.Text
Imports System.Runtime.InteropServices

''' <summary>
''' Loads fonts from memory and keeps each in its own collection for the program's lifetime, so the
''' family stays usable. Each font is also registered with GDI for TextRenderer.
''' </summary>
Friend NotInheritable Class FontHelper

    Private Shared _Fonts As New Dictionary(Of String, PrivateFontCollection)

    ''' <summary>
    ''' The font data is copied to memory that is never freed, because the collection reads it for
    ''' as long as it lives.
    ''' </summary>
    Public Shared Sub LoadFont(ByVal name As String, ByVal data As Byte())
        Dim fontData As IntPtr = Marshal.AllocCoTaskMem(data.Length)
        Marshal.Copy(data, 0, fontData, data.Length)
        Dim fonts As New PrivateFontCollection()
        fonts.AddMemoryFont(fontData, data.Length)
        Dim numberOfFonts As Integer
        Win32.AddFontMemResourceEx(fontData, data.Length, IntPtr.Zero, numberOfFonts)
        _Fonts(name) = fonts
    End Sub

    Public Shared Function GetFontFamily(ByVal name As String) As FontFamily
        Return _Fonts(name).Families(0)
    End Function

End Class
