' Gives labels custom painting. The sealed OnPaint computes the padded content rectangle, the text
' format flags and, when an image is set, the image rectangle, and passes them to the abstract
' OnPaint overload. Three base properties are shadowed, hidden from the designer, and only stored
' locally.
Imports System.ComponentModel

Public MustInherit Class MintLabel
    Inherits Label

    Sub New()
        MyBase.New()
        MyBase.UseCompatibleTextRendering = False
        _Helper = New LabelHelper(Me)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.OptimizedDoubleBuffer Or _
                 ControlStyles.UserPaint Or _
                 ControlStyles.Opaque, True)
    End Sub

    <Browsable(False)> <Bindable(False)> <EditorBrowsable(EditorBrowsableState.Never)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Overloads Property BorderStyle As BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(value As BorderStyle)
            ' Stored locally only. The base BorderStyle is never changed by this setter.
            _BorderStyle = value
        End Set
    End Property
    Private _BorderStyle As BorderStyle

    <Browsable(False)> <Bindable(False)> <EditorBrowsable(EditorBrowsableState.Never)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Overloads Property FlatStyle As FlatStyle
        Get
            Return _FlatStyle
        End Get
        Set(value As FlatStyle)
            _FlatStyle = value
        End Set
    End Property
    Private _FlatStyle As FlatStyle

    <Browsable(False)> <Bindable(False)> <EditorBrowsable(EditorBrowsableState.Never)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Overloads Property UseCompatibleTextRendering As Boolean
        Get
            Return _UseCompatibleTextRendering
        End Get
        Set(value As Boolean)
            _UseCompatibleTextRendering = value
        End Set
    End Property
    Private _UseCompatibleTextRendering As Boolean

    Protected NotOverridable Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)

        Dim clientBounds As Rectangle = GetClientBounds()
        Dim imageBounds As Rectangle = Rectangle.Empty
        ' The helper receives the control size minus the padding size, so the flags reflect the
        ' area available for text.
        Dim flags As TextFormatFlags = _Helper.CreateTextFormatFlags(Size - Padding.Size)

        If Image IsNot Nothing Then
            ' Image bounds stay empty when there is no image, so the overload can tell whether to
            ' draw one.
            imageBounds = _Helper.CalcImageRenderBounds(Image, clientBounds, _Helper.RtlTranslateContent(ImageAlign))
        End If

        Dim paintEvent As New LabelPaintEventArgs(e.Graphics, imageBounds, clientBounds, flags)
        OnPaint(paintEvent)
    End Sub

    Private Function GetClientBounds() As Rectangle
        ' For a 100×30 label with a padding of 3 on each side, this gives (3, 3, 94, 24).
        Return New Rectangle(Padding.Left, Padding.Top, Width - Padding.Left - Padding.Right, Height - Padding.Top - Padding.Bottom)
    End Function

    Private _Helper As LabelHelper

    Public MustOverride Overloads Sub OnPaint(e As LabelPaintEventArgs)
End Class
