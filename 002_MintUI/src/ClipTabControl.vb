''' <summary>
''' A TabControl whose tab strip is shrunk to one-pixel, fixed-size flat buttons and whose own
''' surface is painted only as a flat fill, so it shows its pages without drawing tab headers. The
''' constructor sets the base layout properties once. The shadowed properties keep code and the
''' designer from changing those properties through this type. Every TabPage gets the parent's back
''' color when the handle is created and whenever a page is added. OnPaint fills with that same
''' color, so the pages and the surface around them match.
''' </summary>
Public NotInheritable Class ClipTabControl : Inherits TabControl

    ''' <summary>
    ''' Each shadowing property below has an auto-implemented body. A value assigned through a
    ''' ClipTabControl reference is stored in this class and never reaches the base TabControl. The
    ''' attributes also keep these properties out of the property grid, data binding, IntelliSense
    ''' and designer-generated code. Code that holds the control as a plain TabControl still reaches
    ''' the base properties.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property DrawMode() As TabDrawMode

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property Appearance() As TabAppearance

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property Alignment() As TabAlignment

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property Multiline() As Boolean

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property ItemSize() As System.Drawing.Size

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property Padding() As System.Drawing.Point

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property ShowToolTips() As Boolean

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property SizeMode() As TabSizeMode

    ''' <summary>
    ''' Shown in the property grid under Behavior, so a page can be picked at design time, but never
    ''' written to designer code, so that pick does not persist; reads and writes go straight to
    ''' SelectedIndex.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Category("Behavior"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Property DesignerSelectedIndex() As Integer
        Get
            Return SelectedIndex
        End Get
        Set(ByVal value As Integer)
            SelectedIndex = value
        End Set
    End Property

    Public Sub New()
        ' MyBase is needed because these names are shadowed; an unqualified assignment would only
        ' set this class's own auto-property and leave the real tab layout unchanged.
        MyBase.Appearance = TabAppearance.FlatButtons
        ' TabControl.Padding is a Point, so Nothing gives (0, 0): no extra space around header
        ' text.
        MyBase.Padding = Nothing
        MyBase.ItemSize = New Size(1, 1)
        ' Fixed size mode makes every header use ItemSize, so the 1 by 1 size above holds for all
        ' tabs whatever their text.
        MyBase.SizeMode = TabSizeMode.Fixed
        ' UserPaint sends drawing to OnPaint, and Opaque skips the separate background erase
        ' because OnPaint clears everything itself. The double-buffer flags keep that full clear
        ' from flickering.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Opaque Or ControlStyles.UserPaint, True)
        ' Not selectable, so the control itself does not take focus.
        Me.SetStyle(ControlStyles.Selectable, False)
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        ' Pages added before the handle exists, such as those from designer code, are colored
        ' here. The color is read at this moment: the parent's back color, or the default back
        ' color while there is no parent.
        For Each tabPage As TabPage In TabPages
            tabPage.BackColor = GetBackColor()
        Next
        MyBase.OnHandleCreated(e)
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        ' Only TabPage children are recolored; any other control that is added keeps its own
        ' color.
        If TypeOf e.Control Is TabPage Then
            e.Control.BackColor = GetBackColor()
        End If
        MyBase.OnControlAdded(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Clears the whole surface with the parent's color. MyBase.OnPaint is not called, so Paint
        ' handlers attached to this control are not raised.
        e.Graphics.Clear(GetBackColor)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Message &H1328 gets a zero result and is kept from the base procedure; every other
        ' message is handled normally.
        If m.Msg = &H1328 Then
            m.Result = IntPtr.Zero
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Function GetBackColor() As Color
        ' Falls back to Control.DefaultBackColor until the control has a parent.
        If Me.Parent IsNot Nothing Then
            Return Me.Parent.BackColor
        End If
        Return Control.DefaultBackColor
    End Function

End Class
