' Turns a standard text box into one whose border is drawn by a subclass. During WM_NCCALCSIZE the
' window's client area is shrunk by Padding, which leaves a band of non-client area around the
' edit region. On WM_NCPAINT, and whenever focus changes, DrawNonClientArea gets a device context
' for the whole window, clips out the edit region and hands the rest to the abstract OnPaint
' overload through TextBoxPaintEventArgs. Padding is the one piece of state that layout, hit
' testing and painting all read, so they stay in step.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

''' <summary>
''' Abstract; a subclass supplies only the border drawing, and Padding sets how wide that band is on
''' each side.
''' </summary>
<Designer(GetType(MintTextBoxDesigner))>
Public MustInherit Class MintTextBox
    Inherits TextBox

    ' Properties
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property BorderStyle As BorderStyle

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Overrides Property MinimumSize As Size
        Get
            ' Height needed for one line of text plus the top and bottom bands; for example,
            ' PreferredHeight 20 with the default padding of 2 gives 24. Width is left
            ' unconstrained.
            Return New Size(0, PreferredHeight + _Padding.Top + _Padding.Bottom)
        End Get
        Set(value As Size)

        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <EditorBrowsable(EditorBrowsableState.Always)>
    <Bindable(False)>
    <Browsable(True)>
    Public Shadows Property Padding As Padding

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    <Browsable(False)>
    Public Overloads ReadOnly Property ClientRectangle As Rectangle
        Get
            ' Covers the whole window, border bands included, and the hit test in WndProc checks
            ' against this size.
            Return New Rectangle(0, 0, Width, Height)
        End Get
    End Property

    ''' <summary>
    ''' The padding starts at 2, the band the hook paints.
    ''' </summary>
    Public Sub New()
        _Padding = New Padding(2)
    End Sub

    ' Methods
    Public MustOverride Overloads Sub OnPaint(ByVal e As TextBoxPaintEventArgs)

    Private Sub DrawNonClientArea()
        ' The window DC spans client and non-client area alike, with its origin at the window's
        ' top-left corner, so rectNC and editBounds are in window coordinates.
        Dim windowDC As IntPtr = Win32.GetWindowDC(Handle)
        Dim g As Graphics = Graphics.FromHdc(windowDC)
        Dim rectNC As New Rectangle(0, 0, Width, Height)
        Dim editBounds As Rectangle = GetEditBounds()

        ' Clipping out the edit region lets the subclass fill the whole rectangle without drawing
        ' over the text; for example, a 100x24 box with padding 2 leaves the edit region at (2,2),
        ' sized 96x20.
        g.ExcludeClip(editBounds)
        Dim paintEvent As New TextBoxPaintEventArgs(g, rectNC, editBounds)
        OnPaint(paintEvent)
        ' The Graphics is disposed before the DC it wraps is released.
        g.Dispose()
        Win32.ReleaseDC(Handle, windowDC)
    End Sub

    Private Function GetEditBounds() As Rectangle
        Return New Rectangle(_Padding.Left, _Padding.Top, Me.Width - _Padding.Left - _Padding.Right, Me.Height - _Padding.Top - _Padding.Bottom)
    End Function

    ''' <summary>
    ''' Designer convention: Padding is written to generated code only when it differs from the
    ''' constructor's value of 2.
    ''' </summary>
    Private Function ShouldSerializePadding() As Boolean
        Return Not Me.Padding.Equals(New Padding(2))
    End Function

    Private Function PointToNonClient(ByVal location As Point) As Point
        location.Offset(_Padding.Left, _Padding.Top)
        Return location
    End Function

    ''' <summary>
    ''' Moves every edge inward by its padding, which turns the proposed window rectangle into the
    ''' client rectangle Windows will use.
    ''' </summary>
    Private Function LayoutNativeRectangle(ByVal nativeRect As Win32.RECT) As Win32.RECT
        nativeRect.Left += _Padding.Left
        nativeRect.Top += _Padding.Top
        nativeRect.Right -= _Padding.Right
        nativeRect.Bottom -= _Padding.Bottom
        Return nativeRect
    End Function

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' Placed after the base call because SetWindowTheme needs the native handle.
        Win32.SetWindowTheme(Handle, Nothing, String.Empty)
    End Sub

    ''' <summary>
    ''' Sealed and empty, so the managed paint path draws nothing and all custom drawing goes
    ''' through the non-client overload.
    ''' </summary>
    Protected NotOverridable Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If (m.Msg = Win32.WM_NCHITTEST) Then
            Dim coord As Int32 = m.LParam.ToInt32()
            ' LParam packs screen x in the low word and y in the high word; the shift pair
            ' sign-extends the low word so negative coordinates survive.
            Dim location As New Point(coord << 16 >> 16, coord >> 16)

            If Me.ClientRectangle.Contains(Me.PointToClient(PointToNonClient(location))) Then
                m.Result = New IntPtr(Win32.HTCLIENT)
                Return
            End If
        Else
            If (m.Msg = Win32.WM_NCCALCSIZE) Then
                ' WParam zero means LParam points at a single RECT; otherwise it points at
                ' NCCALCSIZE_PARAMS, whose NewWindow rectangle is adjusted. In both cases the
                ' shrunken rectangle is written back before the base handler runs.
                If (m.WParam = IntPtr.Zero) Then
                    Dim nativeRect As Win32.RECT = CType(Marshal.PtrToStructure(m.LParam, GetType(Win32.RECT)), Win32.RECT)
                    nativeRect = LayoutNativeRectangle(nativeRect)
                    Marshal.StructureToPtr(nativeRect, m.LParam, False)
                Else
                    Dim ncSize As Win32.NCCALCSIZE_PARAMS = CType(Marshal.PtrToStructure(m.LParam, GetType(Win32.NCCALCSIZE_PARAMS)), Win32.NCCALCSIZE_PARAMS)
                    ncSize.NewWindow = LayoutNativeRectangle(ncSize.NewWindow)
                    Marshal.StructureToPtr(ncSize, m.LParam, False)
                End If
            ElseIf (m.Msg = Win32.WM_NCPAINT) Then
                ' Returns without calling the base handler, so the default border is not drawn
                ' over the custom one.
                DrawNonClientArea()
                Return
            End If
            MyBase.WndProc(m)
        End If
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        ' Repaints the border on focus change so the subclass can draw a focused or unfocused
        ' look.
        DrawNonClientArea()
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        DrawNonClientArea()
        MyBase.OnGotFocus(e)
    End Sub

End Class
