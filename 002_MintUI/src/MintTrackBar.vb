' Makes a track bar whose drawing is delegated to a subclass while the native control still
' handles layout and input. On each paint it asks the native window for the thumb and channel
' rectangles and the tick pixel positions by sending messages straight to the base WndProc. It
' then derives the filled part of the channel and passes all of these, with a MouseState, to the
' abstract OnPaint. Rectangle replies land in one unmanaged buffer that is allocated in the
' constructor and freed in Dispose. The mouse handlers track hover and press over the thumb only,
' and invalidate so changes show at once.
Option Strict On
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Public MustInherit Class MintTrackBar
    Inherits TrackBar

    Private _MouseOver As Boolean
    Private _MouseDown As Boolean
    ''' <summary>
    ''' RECT-sized block reused by every GetElementBounds call, so painting allocates no new native
    ''' memory for it.
    ''' </summary>
    Private _RectangleBuffer As IntPtr
    
    Sub New()
        ' With Opaque and UserPaint, the subclass must paint the whole client area, because the
        ' base OnPaint is never called.
        MyBase.SetStyle(ControlStyles.UserPaint Or
                        ControlStyles.AllPaintingInWmPaint Or
                        ControlStyles.OptimizedDoubleBuffer Or
                        ControlStyles.Opaque, True)
        _RectangleBuffer = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(Win32.RECT)))
    End Sub

    Public MustOverride Overloads Sub OnPaint(ByVal e As TrackBarPaintEventArgs)

    ' Dispose(False) also runs from the finalizer, so the buffer is freed either way.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        Marshal.FreeHGlobal(_RectangleBuffer)
        ' Zeroed after freeing so a repeated Dispose does not pass the freed address again.
        _RectangleBuffer = IntPtr.Zero
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Win32.SetWindowTheme(MyBase.Handle, Nothing, String.Empty)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim channelBounds As Rectangle = GetChannelBounds()
        Dim thumbBounds As Rectangle = GetThumbBounds()
        Dim progressBounds As Rectangle = GetProgressBounds(channelBounds, thumbBounds)
        Dim tickPositions As Int32() = GetTickPositions()
        Dim currentState As MouseState = GetMouseState()
        Dim paintEvent As New TrackBarPaintEventArgs(e.Graphics, currentState, tickPositions, channelBounds, thumbBounds, progressBounds)
        OnPaint(paintEvent)
    End Sub

    Private Function GetThumbBounds() As Rectangle
        Dim tb As Win32.RECT = GetElementBounds(&H419)
        ' Converts the edge coordinates into x, y, width and height.
        Return New Rectangle(tb.Left, tb.Top, tb.Right - tb.Left, tb.Bottom - tb.Top)
    End Function

    Private Function GetChannelBounds() As Rectangle
        Dim tr As Win32.RECT = GetElementBounds(&H41A)
        If Orientation = Windows.Forms.Orientation.Horizontal Then
            Return New Rectangle(tr.Left, tr.Top, tr.Right - tr.Left, tr.Bottom - tr.Top)
        Else
            ' For vertical bars the RECT's axes are swapped; for example, Left 8, Top 20, Right
            ' 100, Bottom 24 becomes X 20, Y 8, width 4, height 92.
            Return New Rectangle(tr.Top, tr.Left, tr.Bottom - tr.Top, tr.Right - tr.Left)
        End If
    End Function

    ''' <summary>
    ''' Returns the filled part of the channel. Left-to-right, it runs from channel X to thumb X
    ''' (channel X 8 and thumb X 40 give width 32). Right-to-left, it runs from the thumb's right
    ''' edge to the channel's right edge. Vertical, it runs from the thumb's bottom to the channel's
    ''' bottom.
    ''' </summary>
    Private Function GetProgressBounds(ByVal channelBounds As Rectangle, ByVal thumbBounds As Rectangle) As Rectangle
        Dim rect As Rectangle = channelBounds
        If Orientation = Windows.Forms.Orientation.Horizontal Then
            If Me.RightToLeft = Windows.Forms.RightToLeft.Yes Then
                rect.X = thumbBounds.Right
                rect.Width = channelBounds.Right - thumbBounds.Right
            Else
                rect.Width = thumbBounds.X - channelBounds.X
            End If
        Else
            rect.Y = thumbBounds.Bottom
            rect.Height = channelBounds.Bottom - thumbBounds.Bottom
        End If
        Return rect
    End Function

    Private Function GetTickPositions() As Int32()
        ' Tick indexes run from TickFrequency - 1 up to Maximum - Minimum - 2. For example, a
        ' range of 0 to 10 with TickFrequency 1 gives indexes 0 to 8, which is nine positions; a
        ' range of 2 or less returns none.
        Dim tickRange As Int32 = System.Math.Max(MyBase.Maximum - MyBase.Minimum - 2, 0)
        If tickRange = 0 Then Return New Int32() {}
        Dim ticks As New List(Of Int32)
        Dim i As Int32, frequency As Int32 = MyBase.TickFrequency
        Dim m As Message
        For i = frequency - 1 To tickRange Step frequency
            m = Message.Create(MyBase.Handle, &H40F, New IntPtr(i), IntPtr.Zero)
            ' Calling MyBase.WndProc directly gets the answer synchronously and skips any WndProc
            ' override further down.
            MyBase.WndProc(m)
            ticks.Add(m.Result.ToInt32())
        Next
        Return ticks.ToArray()
    End Function

    Private Function GetElementBounds(ByVal elementMessage As Int32) As Win32.RECT
        ' LParam carries the buffer address, and the native control writes the RECT into it before
        ' WndProc returns.
        Dim m As Message = Message.Create(MyBase.Handle, elementMessage, IntPtr.Zero, _RectangleBuffer)
        MyBase.WndProc(m)
        Return CType(Marshal.PtrToStructure(_RectangleBuffer, GetType(Win32.RECT)), Win32.RECT)
    End Function

    Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
        ' Invalidates so the thumb and the filled part are redrawn at the new value.
        MyBase.Invalidate()
        MyBase.OnValueChanged(e)
    End Sub

    Private Function GetMouseState() As MouseState
        If _MouseDown Then Return MouseState.MouseDown
        If _MouseOver Then Return MouseState.MouseOver
        Return MouseState.Normal
    End Function

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        Dim over As Boolean = LocationOverThumb(e.Location)
        ' Repaints only when hover over the thumb changes, not on every move.
        If _MouseOver <> over Then
            _MouseOver = over
            MyBase.Invalidate()
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        _MouseOver = False
        MyBase.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Pressed counts only when the press lands on the thumb; a click on the channel leaves it
        ' False.
        _MouseDown = LocationOverThumb(e.Location)
        MyBase.Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        _MouseDown = False
        MyBase.Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Private Function LocationOverThumb(ByVal location As Point) As Boolean
        ' Asks the native control for the thumb rectangle afresh on each call.
        Return GetThumbBounds().Contains(location)
    End Function

End Class
