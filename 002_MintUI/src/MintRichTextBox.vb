' Extends the rich text box so that a band the size of Padding around the text is painted by a
' derived class through the abstract OnPaint overload. WndProc shrinks the native client area by
' the padding on each side and treats the whole window as client for hit testing. It replaces
' native frame painting with DrawNonClientArea, which paints on a window DC with the text area
' clipped out. Focus changes repaint the band so the derived painter can show focus.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports MintUI.MintRichTextBoxDesigner
<Designer(GetType(MintRichTextBoxDesigner))>
Public MustInherit Class MintRichTextBox
    Inherits RichTextBox

    'private
    Private _BorderStyle As BorderStyle
    Private _Padding As Padding

    'public
    Public MustOverride Overloads Sub OnPaint(ByVal e As TextBoxPaintEventArgs)

    ''' <summary>
    ''' The padding starts at 2, the band the hook paints.
    ''' </summary>
    Public Sub New()
        _Padding = New Padding(2)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Bindable(False), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows Property BorderStyle() As BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            _BorderStyle = value
        End Set
    End Property

    <Browsable(False), Bindable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property MinimumSize() As Size
        Get
            ' The setter is ignored, and the minimum height is the preferred height plus the top
            ' and bottom padding.
            Return New Size(0, PreferredHeight + _Padding.Top + _Padding.Bottom)
        End Get
        Set(ByVal value As Size)
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Always), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Bindable(False)>
    Public Shadows Property Padding() As Padding
        Get
            Return _Padding
        End Get
        Set(ByVal value As Padding)
            _Padding = value
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Advanced), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Shadows ReadOnly Property ClientRectangle() As Rectangle
        Get
            ' Covers the whole window, so the hit test in WndProc treats the padded band as client
            ' area.
            Return New Rectangle(0, 0, Width, Height)
        End Get
    End Property

    'message
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Win32.SetWindowTheme(Handle, Nothing, String.Empty)
    End Sub

    Protected NotOverridable Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        'MyBase.OnPaint(e) will draw things, but I don't want to draw it
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = Win32.WM_NCHITTEST Then
            ' Sign-extends the low word of LParam for X and takes the high word for Y, so screen
            ' coordinates left of or above the primary monitor stay negative.
            Dim point As Int32 = m.LParam.ToInt32, X As Int32 = point << 16 >> 16, Y As Int32 = point >> 16
            If ClientRectangle.Contains(PointToClient(PointToNonClient(New Point(X, Y)))) Then
                m.Result = New IntPtr(Win32.HTCLIENT)
                Return
            End If
        Else
            If m.Msg = Win32.WM_NCCALCSIZE Then
                Dim rect As Win32.RECT

                ' A zero WParam means LParam points to a RECT; otherwise it points to
                ' NCCALCSIZE_PARAMS. In both cases the window rectangle is inset by the padding
                ' before the base handles it.
                If m.WParam = IntPtr.Zero Then
                    rect = CType(Marshal.PtrToStructure(m.LParam, GetType(Win32.RECT)), Win32.RECT)
                    rect = LayoutNativeRectangle(rect)
                    Marshal.StructureToPtr(rect, m.LParam, False)
                Else
                    Dim csp As Win32.NCCALCSIZE_PARAMS = CType(Marshal.PtrToStructure(m.LParam, GetType(Win32.NCCALCSIZE_PARAMS)), Win32.NCCALCSIZE_PARAMS)
                    csp.NewWindow = LayoutNativeRectangle(csp.NewWindow)
                    Marshal.StructureToPtr(csp, m.LParam, False)
                End If
            ElseIf m.Msg = Win32.WM_NCPAINT Then
                ' The frame is painted here instead of by the base, so the custom band replaces
                ' the native border.
                DrawNonClientArea()

                Return
            End If

            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub DrawNonClientArea()
        Dim hdc As IntPtr = Win32.GetWindowDC(Handle)
        Dim g As Graphics = Graphics.FromHdc(hdc)
        Dim nonClientClip As Rectangle = New Rectangle(0, 0, Width, Height)
        Dim editBounds As Rectangle = GetEditBounds()

        ' The text area is excluded so the derived painter cannot draw over it.
        g.ExcludeClip(editBounds)
        Dim e As New TextBoxPaintEventArgs(g, nonClientClip, editBounds)
        'onpaint
        OnPaint(e)
        ' The Graphics is disposed before the window DC is released, since it draws through that
        ' DC.
        g.Dispose()
        Win32.ReleaseDC(Handle, hdc)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        ' Repaints the band on focus changes, before the base handler runs.
        DrawNonClientArea()
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        DrawNonClientArea()
        MyBase.OnGotFocus(e)
    End Sub


    Private Function GetEditBounds() As Rectangle
        'i want to get client bounds(string bound)
        Return New Rectangle(_Padding.Left, _Padding.Top, Width - _Padding.Left - _Padding.Right, Height - _Padding.Top - _Padding.Bottom)
    End Function

    Private Function ShouldSerializePadding() As Boolean
        ' Padding is written to the form's code only when it differs from the default of 2 on
        ' every side.
        Return Not Padding.Equals(New Padding(2))
    End Function

    Private Function PointToNonClient(ByVal point As Point) As Point
        point.Offset(_Padding.Left, _Padding.Top)
        Return point
    End Function

    Private Function LayoutNativeRectangle(ByVal rect As Win32.RECT) As Win32.RECT
        ' With padding 2, the rectangle (0,0,100,30) becomes (2,2,98,28), which leaves a band 2
        ' pixels wide for DrawNonClientArea.
        rect.Left += _Padding.Left
        rect.Top += _Padding.Top
        rect.Right -= _Padding.Right
        rect.Bottom -= _Padding.Bottom
        Return rect
    End Function
End Class
