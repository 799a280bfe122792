Imports System.Reflection
Imports System.Runtime.InteropServices

''' <summary>
''' Raises a control's protected handlers the way WinForms does on the matching message.
''' </summary>
Friend Module Drive

    Sub Raise(ByVal target As Object, ByVal handler As String, ByVal e As EventArgs)
        Dim method As MethodInfo = target.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing)
        method.Invoke(target, {e})
    End Sub

    Sub Mouse(ByVal target As Control, ByVal handler As String, ByVal location As Point)
        Raise(target, handler, New MouseEventArgs(MouseButtons.Left, 1, location.X, location.Y, 0))
    End Sub

    ''' <summary>
    ''' Paints the control into a bitmap of its size.
    ''' </summary>
    Function Paint(ByVal target As Control) As Bitmap
        Dim bitmap As New Bitmap(Math.Max(target.Width, 1), Math.Max(target.Height, 1))
        Using graphics As Graphics = Graphics.FromImage(bitmap)
            Raise(target, "OnPaint", New PaintEventArgs(graphics, target.ClientRectangle))
        End Using
        Return bitmap
    End Function

    ''' <summary>
    ''' Runs the message loop until the condition holds, for at most two seconds.
    ''' </summary>
    Sub PumpUntil(ByVal condition As Func(Of Boolean))
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not condition() AndAlso watch.ElapsedMilliseconds < 2000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    <DllImport("user32.dll")> Private Function GetGuiResources(ByVal process As IntPtr, ByVal flags As Integer) As Integer
    End Function

    ''' <summary>
    ''' The GDI objects the process holds (GR_GDIOBJECTS), window DCs among them.
    ''' </summary>
    Function GdiObjects() As Integer
        Return GetGuiResources(Process.GetCurrentProcess().Handle, 0)
    End Function

    Function Center(ByVal bounds As Rectangle) As Point
        Return New Point(bounds.X + bounds.Width \ 2, bounds.Y + bounds.Height \ 2)
    End Function

End Module
