' Gives group boxes fully custom painting. The constructor makes the control paint everything
' itself without background erasing. The sealed OnPaint then computes the text format flags, the
' measured text rectangle and the header strip, and hands them to the abstract OnPaint overload
' that derived classes implement. Two base properties are shadowed and hidden from the designer.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public MustInherit Class MintGroupBox
    Inherits GroupBox

    Sub New()
        MyBase.New()
        MyBase.UseCompatibleTextRendering = False
        ' With UserPaint and Opaque set, the background is not erased separately, so the overload
        ' must paint the whole surface.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.Opaque, True)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> <Bindable(False)> <Browsable(False)> _
<DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Overloads Property UseCompatibleTextRendering As Boolean
        Get
            ' Shadows the base property. The value is only stored here, and the base setting stays
            ' as fixed in the constructor.
            Return _UseCompatibleTextRendering
        End Get
        Set(value As Boolean)
            _UseCompatibleTextRendering = value
        End Set
    End Property
    Private _UseCompatibleTextRendering As Boolean

    <Browsable(False)> <EditorBrowsable(EditorBrowsableState.Never)> <Bindable(False)> _
<DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Overloads Property FlatStyle As FlatStyle
        Get
            Return _FlatStyle
        End Get
        Set(value As FlatStyle)
            _FlatStyle = value
        End Set
    End Property
    Private _FlatStyle As FlatStyle

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        Win32.SetWindowTheme(Me.Handle, Nothing, String.Empty)
    End Sub

    Protected NotOverridable Overrides Sub OnPaint(e As PaintEventArgs)
        Dim formatFlags As TextFormatFlags = GetTextFormatFlags()
        Dim textBounds As Rectangle = GetTextBounds(e.Graphics, formatFlags)
        Dim headerBounds As Rectangle = GetHeaderBounds()

        Dim paintEvent = New GroupBoxPaintEventArgs(e.Graphics, _
                                                    formatFlags, _
                                                    textBounds, _
                                                    headerBounds)
        OnPaint(paintEvent)
    End Sub

    Private Function GetTextFormatFlags() As TextFormatFlags
        Dim formatFlags As TextFormatFlags = TextFormatFlags.TextBoxControl Or TextFormatFlags.WordBreak Or TextFormatFlags.PreserveGraphicsClipping Or TextFormatFlags.PreserveGraphicsTranslateTransform

        If (Not ShowKeyboardCues) Then
            formatFlags = formatFlags Or TextFormatFlags.HidePrefix
        End If

        If (RightToLeft = RightToLeft.Yes) Then
            ' The Right flag added here is what GetTextBounds checks to place the text at the far
            ' edge.
            formatFlags = formatFlags Or TextFormatFlags.RightToLeft Or TextFormatFlags.Right
        End If

        Return formatFlags
    End Function

    Private Function GetTextBounds(graphics As Graphics, formatFlags As TextFormatFlags) As Rectangle
        ' Text is measured against the width minus 14, so it wraps before reaching either side
        ' margin.
        Dim textBounds As New Rectangle(0, 0, Width - 14, Height)
        Dim textSize As Size = TextRenderer.MeasureText(graphics, Text, Font, textBounds.Size, formatFlags)
        textBounds.Width = textSize.Width
        textBounds.Height = textSize.Height

        If (formatFlags And TextFormatFlags.Right) = TextFormatFlags.Right Then
            ' With Width 200 and a measured text width of 50, right-to-left text starts at X 144,
            ' while left-to-right text starts at X 6.
            textBounds.X = Width - textBounds.Width - 7 + 1
        Else
            textBounds.X += 6
        End If

        Return textBounds
    End Function

    Private Function GetHeaderBounds() As Rectangle
        ' The header strip spans the full width and is one font line tall.
        Return New Rectangle(0, 0, Me.Width, Me.FontHeight)
    End Function

    Public MustOverride Overloads Sub OnPaint(e As GroupBoxPaintEventArgs)
End Class
