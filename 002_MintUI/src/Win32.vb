' Win32 message numbers, interop structures and native function declarations for custom non-client
' (frame and caption) handling, theming and in-memory font loading. The structures are passed to
' native code by position, so their fields must keep their order.
Imports System.Runtime.InteropServices

Friend NotInheritable Class Win32

    Public Const WM_ACTIVATE As Integer = 6
    Public Const WM_NCCALCSIZE As Integer = &H83
    Public Const WM_NCHITTEST As Integer = &H84
    Public Const WM_NCPAINT As Integer = &H85
    Public Const WM_NCMOUSEMOVE As Integer = &HA0
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const WM_NCLBUTTONUP As Integer = &HA2
    Public Const WM_NCLBUTTONDBLCLK As Integer = &HA3
    Public Const WM_NCUAHDRAWCAPTION As Integer = &HAE
    Public Const WM_NCUAHDRAWFRAME As Integer = &HAF
    Public Const WM_NCMOUSELEAVE As Integer = &H2A2
    Public Const WM_MOUSELEAVE As Integer = &H2A3

    ''' <summary>
    ''' The WM_NCHITTEST result that marks a point as inside the client area.
    ''' </summary>
    Public Const HTCLIENT As Integer = 1

    ''' <summary>
    ''' Field order follows the Windows structure (three RECTs, then a pointer), because it is
    ''' marshalled by position.
    ''' </summary>
    Public Structure NCCALCSIZE_PARAMS
        Public NewWindow As RECT
        Public OldWindow As RECT
        Public OldClient As RECT
        Public Position As IntPtr
    End Structure

    ''' <summary>
    ''' Laid out like the native TRACKMOUSEEVENT record: Size must hold the structure's byte size
    ''' before TrackMouseEvent is called, and Flags choose which notices, such as WM_MOUSELEAVE, are
    ''' requested.
    ''' </summary>
    Public Structure MOUSEEVENT
        Public Size As Integer
        Public Flags As Integer
        Public Handle As IntPtr
        Public Timeout As Integer
    End Structure

    ''' <summary>
    ''' Edges in Left, Top, Right, Bottom order as in the native RECT; Right and Bottom are
    ''' exclusive.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' A DC obtained here covers the whole window including the frame, and it must be handed back
    ''' with ReleaseDC.
    ''' </summary>
    <DllImport("user32.dll")> Public Shared Function GetWindowDC(handle As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")> Public Shared Function ReleaseDC(handle As IntPtr, hdc As IntPtr) As Integer
    End Function

    <DllImport("uxtheme.dll", CharSet:=CharSet.Unicode)> Public Shared Function SetWindowTheme(handle As IntPtr, subAppName As String, subIdLast As String) As Integer
    End Function

    <DllImport("user32.dll")> Public Shared Function GetClientRect(handle As IntPtr, ByRef rect As RECT) As Boolean
    End Function

    <DllImport("user32.dll")> Public Shared Function GetWindowRect(handle As IntPtr, ByRef rect As RECT) As Boolean
    End Function

    ''' <summary>
    ''' Registers font data held in memory for this process; numberOfFonts receives how many fonts
    ''' were added.
    ''' </summary>
    <DllImport("gdi32.dll")> Public Shared Function AddFontMemResourceEx(fontHandle As IntPtr, fontLength As Integer, reserved As IntPtr, ByRef numberOfFonts As Integer) As IntPtr
    End Function

    <DllImport("user32.dll")> Public Shared Function TrackMouseEvent(ByRef mouseEvent As MOUSEEVENT) As Boolean
    End Function

End Class
