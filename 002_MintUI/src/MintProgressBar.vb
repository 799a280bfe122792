' Extends the progress bar so that it is drawn entirely in managed code, through the abstract
' OnPaint overload. The sealed OnPaint override turns Value into a filled rectangle and passes it
' on. Style and MarqueeAnimationSpeed are hidden from the designer and only stored.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Public MustInherit Class MintProgressBar
    Inherits ProgressBar

    'private
    Private _Style As ProgressBarStyle
    Private _MarqueeAnimationSpeed As Integer

    'public
    Public MustOverride Overloads Sub OnPaint(ByVal e As ProgressBarPaintEventArgs)

    <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows Property Style As ProgressBarStyle
        Get
            Return _Style
        End Get
        Set(ByVal value As ProgressBarStyle)
            _Style = value
        End Set
    End Property

    <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows Property MarqueeAnimationSpeed() As Integer
        Get
            Return _MarqueeAnimationSpeed
        End Get
        Set(ByVal value As Integer)
            _MarqueeAnimationSpeed = value
        End Set
    End Property

    Public Sub New()
        ' UserPaint with AllPaintingInWmPaint sends all drawing through OnPaint, and Opaque skips
        ' the background erase.
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.Opaque, True)
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Win32.SetWindowTheme(Handle, Nothing, String.Empty)
    End Sub

    Protected NotOverridable Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        Dim bound As Rectangle = GetProgressBounds()
        Dim paintEvent As New ProgressBarPaintEventArgs(e.Graphics, bound)
        'on paint
        OnPaint(paintEvent)
    End Sub


    Private Function GetProgressBounds() As Rectangle
        ' An inverted range is treated as empty, and an empty range gives a zero-width fill with
        ' no division.
        Dim range As Integer = Math.Max(Maximum - Minimum, 0)
        If range = 0 Then
            Return New Rectangle(0, 0, 0, Height)
        End If
        ' The fraction is clamped to 0..1. For Minimum 0, Maximum 200, Value 50 and Width 120, it
        ' is 0.25, and the fill is 30 pixels wide.
        Dim percent As Double = Math.Max(Math.Min((Value - Minimum) / range, 1.0R), 0.0R)

        Return New Rectangle(0, 0, CInt(Width * percent), Height)
    End Function

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = Win32.WM_NCCALCSIZE Then
            ' Returning without the base leaves the proposed rectangle unchanged, so the client
            ' area spans the whole window and no native border is reserved.
            Return
        End If

        MyBase.WndProc(m)
    End Sub
End Class
