' Makes a check box that draws as a switch through an abstract paint overload. The mouse handlers
' keep two flags, pressed and hovering. The sealed OnPaint folds those flags into one MouseState,
' works out which side the knob sits on from Checked and RightToLeft, and passes both, with the
' Graphics, in ToggleSwitchPaintEventArgs. Most inherited appearance, text, image and state
' properties are shadowed and hidden from the designer. Height is pinned through SetBoundsCore,
' and AutoSize is forced off both in the constructor and after the handle is created.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D

''' <summary>
''' Abstract; a subclass implements only the ToggleSwitchPaintEventArgs overload.
''' </summary>
<Designer(GetType(MintToggleSwitchDesigner))>
Public MustInherit Class MintToggleSwitch
    Inherits CheckBox

#Region " Properties "

    ''' <summary>
    ''' Each shadowed property below is an auto-property with its own storage, so setting it through
    ''' this type does not change the base CheckBox. Code in this class uses MyBase where the real
    ''' value matters, as with AutoSize.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property Appearance As Appearance

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property UseVisualStyleBackColor As Boolean

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property FlatAppearance As FlatButtonAppearance

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property FlatStyle As FlatStyle

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property UseCompatibleTextRendering As Boolean

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property Text As String

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property TextAlign As ContentAlignment

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property TextImageRelation As TextImageRelation

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property Image As Image

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property ImageAlign As ContentAlignment

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property ImageIndex As Integer

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property ImageKey As String

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property ImageList As ImageList

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property CheckState As CheckState

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property ThreeState As Boolean

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property CheckAlign As ContentAlignment

    ''' <summary>
    ''' The shadow hides the designer setting; the real base value is set to False in the
    ''' constructor and again in OnHandleCreated.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <Browsable(False)>
    Public Shadows Property AutoSize As Boolean

#End Region

#Region " Fields "

    ''' <summary>
    ''' True between MouseEnter and MouseLeave.
    ''' </summary>
    Private _MouseOver As Boolean
    ''' <summary>
    ''' True between MouseDown and MouseUp, for any mouse button.
    ''' </summary>
    Private _MouseDown As Boolean

#End Region

    Sub New()
        MyBase.AutoSize = False

        MyBase.UseCompatibleTextRendering = False

        ' UserPaint with AllPaintingInWmPaint sends all drawing through OnPaint. Opaque skips the
        ' background erase, so the subclass must fill every pixel, and double buffering keeps that
        ' from flickering.
        MyBase.SetStyle(ControlStyles.UserPaint Or
                        ControlStyles.AllPaintingInWmPaint Or
                        ControlStyles.OptimizedDoubleBuffer Or
                        ControlStyles.Opaque, True)
    End Sub

#Region " Public Methods "

    Public MustOverride Overloads Sub OnPaint(ByVal e As ToggleSwitchPaintEventArgs)

#End Region


#Region " Private Methods "

    ''' <summary>
    ''' Gives the side the knob sits on: checked is right and unchecked is left, mirrored when
    ''' RightToLeft is Yes. For example, a checked switch on a right-to-left form reports Left.
    ''' </summary>
    Private Function GetCheckAlign() As LeftRightAlignment
        If RightToLeft = RightToLeft.Yes Then
            If MyBase.Checked Then
                Return LeftRightAlignment.Left
            Else
                Return LeftRightAlignment.Right
            End If
        End If
        If MyBase.Checked Then
            Return LeftRightAlignment.Right
        Else
            Return LeftRightAlignment.Left
        End If
    End Function

    ''' <summary>
    ''' Pressed takes priority over hover, so a press that drags outside the control still reports
    ''' MouseDown until release.
    ''' </summary>
    Private Function GetMouseState() As MouseState
        If _MouseDown Then Return MouseState.MouseDown
        If _MouseOver Then Return MouseState.MouseOver
        Return MouseState.Normal
    End Function

#End Region

#Region " Protected Methods "

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' Placed after the base call because SetWindowTheme needs the native handle.
        Win32.SetWindowTheme(MyBase.Handle, Nothing, String.Empty)
        MyBase.AutoSize = False
    End Sub

    ''' <summary>
    ''' Sealed so subclasses cannot bypass the state gathering; the base CheckBox drawing never runs
    ''' because MyBase.OnPaint is not called.
    ''' </summary>
    Protected NotOverridable Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim currentState As MouseState = GetMouseState()
        Dim switchAlign As LeftRightAlignment = GetCheckAlign()
        ' Only e.Graphics is forwarded and the clip rectangle is dropped, so the subclass paints
        ' the whole control every time.
        Dim paintEvent As New ToggleSwitchPaintEventArgs(e.Graphics, currentState, switchAlign)
        OnPaint(paintEvent)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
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
        _MouseDown = False
        MyBase.OnMouseUp(mevent)
    End Sub

    Protected Overrides Sub SetBoundsCore(ByVal x As Int32, ByVal y As Int32, ByVal width As Int32, ByVal height As Int32, ByVal specified As BoundsSpecified)
        ' Height is always Max(18, FontHeight), whatever was requested; for example, a FontHeight
        ' of 15 gives 18 and 22 gives 22. x, y and width pass through unchanged.
        MyBase.SetBoundsCore(x, y, width, System.Math.Max(18, Me.FontHeight), specified)
    End Sub

#End Region

End Class
