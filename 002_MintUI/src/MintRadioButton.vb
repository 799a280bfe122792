' Extends the radio button so that it is drawn by a derived class through the abstract OnPaint
' overload. ButtonBaseHelper lays out the check, image and text areas for each paint, and the
' sealed OnPaint override adds the current mouse state. Mouse enter, leave, down and up set two
' flags, and GetMouseState reads them, with a press taking precedence over hover. The appearance,
' flat-style, visual-style and text-rendering properties are shadowed, hidden from the designer,
' and only stored.
Imports System.ComponentModel
Public MustInherit Class MintRadioButton
    Inherits RadioButton

    'private
    Private _Appearance As Appearance
    Private _UseVisualStyleBackColor As Boolean
    Private _FlatAppearance As FlatButtonAppearance
    Private _FlatStyle As FlatStyle
    Private _UseCompatibleTextRendering As Boolean

    Private _MouseOver As Boolean
    Private _MouseDown As Boolean
    Private _Helper As ButtonBaseHelper

    'public
    Public MustOverride Overloads Sub OnPaint(ByVal e As CheckBoxPaintEventArgs)

    <EditorBrowsable(EditorBrowsableState.Never)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    <Bindable(False)>
    Public Shadows Property Appearance() As Appearance
        Get
            Return _Appearance
        End Get
        Set(ByVal value As Appearance)
            _Appearance = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), EditorBrowsable(EditorBrowsableState.Never), Browsable(False), Bindable(False)>
    Public Shadows Property UseVisualStyleBackColor() As Boolean
        Get
            Return _UseVisualStyleBackColor
        End Get
        Set(ByVal value As Boolean)
            _UseVisualStyleBackColor = value
        End Set
    End Property

    <Browsable(False), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows Property FlatAppearance() As FlatButtonAppearance
        Get
            Return _FlatAppearance
        End Get
        Set(ByVal value As FlatButtonAppearance)
            _FlatAppearance = value
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Never), Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Shadows Property FlatStyle() As FlatStyle
        Get
            Return _FlatStyle
        End Get
        Set(ByVal value As FlatStyle)
            _FlatStyle = value
        End Set
    End Property

    <Bindable(False), Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property UseCompatibleTextRendering() As Boolean
        Get
            Return _UseCompatibleTextRendering
        End Get
        Set(ByVal value As Boolean)
            _UseCompatibleTextRendering = value
        End Set
    End Property

    Public Sub New()
        ' This is set on the base directly because the shadowed UseCompatibleTextRendering below
        ' only stores its value and never reaches the base.
        MyBase.UseCompatibleTextRendering = False

        ' The helper is given this control, and OnPaint reads its layout results.
        _Helper = New ButtonBaseHelper(Me)
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.Opaque, True)
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Win32.SetWindowTheme(Handle, Nothing, String.Empty)
    End Sub

    Protected NotOverridable Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Layout must run first, because it fills CheckBounds, ImageBounds, TextBounds and
        ' TextFormatFlags, which are read on the next line.
        _Helper.Layout(e)
        Dim state As MouseState = GetMouseState()
        Dim radioButtonArgs As New CheckBoxPaintEventArgs(e.Graphics, state, _Helper.CheckBounds, _Helper.ImageBounds, _Helper.TextBounds, _Helper.TextFormatFlags)
        'on paint

        OnPaint(radioButtonArgs)
    End Sub
    Private Function GetMouseState() As MouseState
        ' Pressed is checked before hover, so a press shows as MouseDown even while the pointer is
        ' over the control.
        If _MouseDown Then
            Return MouseState.MouseDown
        End If
        If _MouseOver Then
            Return MouseState.MouseOver
        End If
        Return MouseState.Normal
    End Function

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' Each flag is set before the base handler runs, so any repaint the base triggers sees the
        ' new state.
        _MouseOver = True
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        _MouseOver = False
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal mevent As MouseEventArgs)
        _MouseDown = True
        MyBase.OnMouseDown(mevent)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
        ' Clearing the flag lets the next paint show hover or normal again.
        _MouseDown = False
        MyBase.OnMouseUp(mevent)

    End Sub
End Class
