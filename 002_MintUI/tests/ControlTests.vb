Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

''' <summary>
''' Each control's layout as its OnPaint hook receives it, driven as WinForms drives the control.
''' </summary>
<TestFixture>
Public Class ControlTests

    ''' <summary>
    ''' Each test subclass overrides the control's paint hook only to keep the arguments it
    ''' receives. A test can then read the computed layout after Paint without checking pixels.
    ''' </summary>
    Private Class TestGroupBox
        Inherits MintGroupBox
        Public Args As GroupBoxPaintEventArgs
        Public Overloads Overrides Sub OnPaint(ByVal e As GroupBoxPaintEventArgs)
            Args = e
        End Sub
    End Class

    Private Class TestSeparator
        Inherits MintSeparator
        Public Args As SeparatorPaintEventArgs
        Public Cues As Boolean
        ''' <summary>
        ''' Keyboard cues are overridden so a test can switch them on and off without sending real
        ''' keyboard input.
        ''' </summary>
        Protected Overrides ReadOnly Property ShowKeyboardCues As Boolean
            Get
                Return Cues
            End Get
        End Property
        Public Overloads Overrides Sub OnPaint(ByVal e As SeparatorPaintEventArgs)
            Args = e
        End Sub
    End Class

    Private Class TestProgressBar
        Inherits MintProgressBar
        Public Args As ProgressBarPaintEventArgs
        Public Overloads Overrides Sub OnPaint(ByVal e As ProgressBarPaintEventArgs)
            Args = e
        End Sub
    End Class

    Private Class TestRadioButton
        Inherits MintRadioButton
        Public Args As CheckBoxPaintEventArgs
        Public Overloads Overrides Sub OnPaint(ByVal e As CheckBoxPaintEventArgs)
            Args = e
        End Sub
    End Class

    Private Class TestToggleSwitch
        Inherits MintToggleSwitch
        Public Args As ToggleSwitchPaintEventArgs
        Public Overloads Overrides Sub OnPaint(ByVal e As ToggleSwitchPaintEventArgs)
            Args = e
        End Sub
    End Class

    Private Class TestNumericUpDown
        Inherits MintNumericUpDown
        Public Args As NumericUpDownPaintEventArgs
        Public Overloads Overrides Sub OnPaint(ByVal e As NumericUpDownPaintEventArgs)
            Args = e
        End Sub
    End Class

    Private Class TestTextBox
        Inherits MintTextBox
        Public Args As TextBoxPaintEventArgs
        Public Overloads Overrides Sub OnPaint(ByVal e As TextBoxPaintEventArgs)
            Args = e
        End Sub
    End Class

    Private Class TestRichTextBox
        Inherits MintRichTextBox
        Public Args As TextBoxPaintEventArgs
        Public Overloads Overrides Sub OnPaint(ByVal e As TextBoxPaintEventArgs)
            Args = e
        End Sub
    End Class

    ''' <summary>
    ''' A new form is made for each test. Disposing it in TearDown also disposes every control the
    ''' test added to it.
    ''' </summary>
    Private _Form As Form

    <SetUp>
    Public Sub SetUp()
        _Form = New Form()
    End Sub

    <TearDown>
    Public Sub TearDown()
        _Form.Dispose()
    End Sub

    ''' <summary>
    ''' The size is set before the control is added to the form. Controls that fix their own height,
    ''' such as the separator and the toggle switch, may then replace the height given here.
    ''' </summary>
    Private Function Add(Of T As Control)(ByVal control As T, ByVal size As Size) As T
        control.Size = size
        _Form.Controls.Add(control)
        Return control
    End Function

    <Test>
    Public Sub GroupBoxPlacesTextInTheHeader()
        Dim box = Add(New TestGroupBox With {.Text = "Group"}, New Size(200, 100))
        Paint(box)
        Dim width As Integer = box.Args.TextBounds.Width

        ' The header spans the full 200 px width and one font height. In left-to-right layout the
        ' text starts 6 px in.
        Assert.AreEqual(New Rectangle(0, 0, 200, box.Font.Height), box.Args.HeaderBounds)
        Assert.AreEqual(6, box.Args.TextBounds.X)

        box.RightToLeft = RightToLeft.Yes
        Paint(box)
        ' With right-to-left the text is mirrored, so its right edge sits 6 px from the right
        ' side. For text 30 px wide that is 200 - 30 - 6 = 164.
        Assert.AreEqual(200 - width - 6, box.Args.TextBounds.X)
        Assert.IsTrue(box.Args.TextFormatFlags.HasFlag(TextFormatFlags.Right Or TextFormatFlags.RightToLeft))
    End Sub

    <Test>
    Public Sub SeparatorHidesPrefixOnlyWithoutKeyboardCues()
        Dim separator = Add(New TestSeparator With {.Text = "&Section", .Cues = True}, New Size(200, 50))
        Paint(separator)
        Assert.IsFalse(separator.Args.TextFormatFlags.HasFlag(TextFormatFlags.HidePrefix))

        separator.Cues = False
        Paint(separator)
        Assert.IsTrue(separator.Args.TextFormatFlags.HasFlag(TextFormatFlags.HidePrefix))
        ' A height of 50 was asked for, but the separator keeps Max(18, font height), and its text
        ' bounds span that whole height.
        Assert.AreEqual(Math.Max(18, separator.Font.Height), separator.Height)
        Assert.AreEqual(separator.Height, separator.Args.TextBounds.Height)
    End Sub

    <Test>
    Public Sub ProgressBarFillsTheValuesShare()
        Dim bar = Add(New TestProgressBar With {.Maximum = 200, .Value = 50}, New Size(120, 20))
        Paint(bar)
        ' A value of 50 out of 200 is a quarter, so the fill is 120 * 50 / 200 = 30 px wide and
        ' the full 20 px tall.
        Assert.AreEqual(New Rectangle(0, 0, 30, 20), bar.Args.ProgressBounds)

        bar.Maximum = 0
        Paint(bar)
        ' With Maximum at 0 the progress area has zero width.
        Assert.AreEqual(0, bar.Args.ProgressBounds.Width)
    End Sub

    <Test>
    Public Sub RadioButtonLaysOutCheckImageAndText()
        Dim radio = Add(New TestRadioButton With {.Text = "Radio", .Padding = New Padding(2), .Image = New Bitmap(8, 8), .ImageAlign = ContentAlignment.MiddleRight}, New Size(100, 23))
        Paint(radio)

        ' The check box is 13 px square at the left padding of 2 and centred vertically: (23 - 13)
        ' / 2 = 5. The text starts at 18 and ends inside the padding at 98 and 21. The 8 px image
        ' is aligned to the right at 98 - 8 = 90, with y = (23 - 8) \ 2 = 7.
        Assert.AreEqual(New Rectangle(2, 5, 13, 13), radio.Args.CheckBounds)
        Assert.AreEqual(Rectangle.FromLTRB(18, 2, 98, 21), radio.Args.TextBounds)
        Assert.AreEqual(New Rectangle(90, 7, 8, 8), radio.Args.ImageBounds)
        Assert.IsTrue(radio.Args.TextFormatFlags.HasFlag(TextFormatFlags.VerticalCenter))
        Assert.AreEqual(MouseState.Normal, radio.Args.MouseState)
    End Sub

    <Test>
    Public Sub RadioButtonMirrorsRightToLeft()
        Dim radio = Add(New TestRadioButton With {.Text = "Radio", .RightToLeft = RightToLeft.Yes}, New Size(100, 23))
        Paint(radio)

        ' Mirrored, the check box sits at the right edge, 100 - 13 = 87. With no padding, the text
        ' runs from 0 to 84, 3 px before the check box.
        Assert.AreEqual(New Rectangle(87, 5, 13, 13), radio.Args.CheckBounds)
        Assert.AreEqual(Rectangle.FromLTRB(0, 0, 84, 23), radio.Args.TextBounds)
        Assert.IsTrue(radio.Args.TextFormatFlags.HasFlag(TextFormatFlags.Right Or TextFormatFlags.RightToLeft))
        ' No image was given, so ImageBounds stays empty.
        Assert.IsTrue(radio.Args.ImageBounds.IsEmpty)
    End Sub

    <Test>
    Public Sub RadioButtonShowsHoverThenPress()
        Dim radio = Add(New TestRadioButton(), New Size(100, 23))
        ' Raise calls the protected handler through reflection. Entering the control sets hover,
        ' and a later mouse down moves the state to pressed.
        Raise(radio, "OnMouseEnter", EventArgs.Empty)
        Paint(radio)
        Assert.AreEqual(MouseState.MouseOver, radio.Args.MouseState)

        Mouse(radio, "OnMouseDown", New Point(5, 5))
        Paint(radio)
        Assert.AreEqual(MouseState.MouseDown, radio.Args.MouseState)
    End Sub

    <Test>
    Public Sub ToggleSwitchMovesTheKnobWhenClicked()
        Dim toggle = Add(New TestToggleSwitch(), New Size(40, 40))
        ' The 40 px height asked for is replaced by Max(18, font height).
        Assert.AreEqual(Math.Max(18, toggle.Font.Height), toggle.Height)
        Paint(toggle)
        Assert.AreEqual(LeftRightAlignment.Left, toggle.Args.CheckAlign)

        Raise(toggle, "OnMouseEnter", EventArgs.Empty)
        Mouse(toggle, "OnMouseDown", New Point(5, 5))
        Paint(toggle)
        Assert.AreEqual(MouseState.MouseDown, toggle.Args.MouseState)

        ' OnClick is raised before OnMouseUp, in the order WinForms uses for a click. The click
        ' flips the knob to the right. After the button is released the pointer is still over the
        ' control, so the state goes back to MouseOver.
        Raise(toggle, "OnClick", EventArgs.Empty)
        Mouse(toggle, "OnMouseUp", New Point(5, 5))
        Paint(toggle)
        Assert.AreEqual(LeftRightAlignment.Right, toggle.Args.CheckAlign)
        Assert.AreEqual(MouseState.MouseOver, toggle.Args.MouseState)

        ' With right-to-left layout the same checked state puts the knob on the left.
        toggle.RightToLeft = RightToLeft.Yes
        Paint(toggle)
        Assert.AreEqual(LeftRightAlignment.Left, toggle.Args.CheckAlign)
    End Sub

    <Test>
    Public Sub NumericUpDownSpinButtonsChangeTheValue()
        Dim spin = Add(New TestNumericUpDown With {.Value = 5}, New Size(100, 24))
        ' Showing the form creates the window handles, so the spin-button child, Controls(0), has
        ' real bounds to aim at.
        _Form.Show()
        Dim buttons As Rectangle = spin.Controls(0).Bounds
        ' A point 2 px inside the top of the button area hits the up button; the point at Bottom -
        ' 2 further down hits the down button.
        Dim up As New Point(buttons.X + 2, buttons.Y + 2)
        ' The mouse move before the press sets hover on the up button, and hover is the state
        ' expected once the button is released.
        Mouse(spin, "OnMouseMove", up)
        Mouse(spin, "OnMouseDown", up)
        Mouse(spin, "OnMouseUp", up)
        Assert.AreEqual(6D, spin.Value)
        Assert.AreEqual(MouseState.MouseOver, spin.Args.UpButtonMouseState)

        Dim down As New Point(buttons.X + 2, buttons.Bottom - 2)
        Mouse(spin, "OnMouseDown", down)
        Mouse(spin, "OnMouseUp", down)
        Assert.AreEqual(5D, spin.Value)
    End Sub

    <Test>
    Public Sub NumericUpDownPaintsThePaddingBand()
        Dim spin = Add(New TestNumericUpDown(), New Size(100, 24))
        _Form.Show()
        ' The count of GDI objects is taken before focus causes the padding band to repaint. An
        ' equal count afterwards shows the window DC used for that paint was released.
        Dim objects As Integer = GdiObjects()
        Raise(spin, "OnGotFocus", EventArgs.Empty)
        Assert.AreEqual(objects, GdiObjects(), "window DC released")

        Assert.AreEqual(New Padding(2), spin.Padding)
        ' The default padding is 2 on every side. The paint bounds cover the whole control, and
        ' the down button starts exactly where the up button ends.
        Assert.AreEqual(New Rectangle(0, 0, 100, spin.Height), spin.Args.Bounds)
        Assert.AreEqual(spin.Args.UpButtonBounds.Bottom, spin.Args.DownButtonBounds.Y)
    End Sub

    <Test>
    Public Sub TextBoxPaintsThePaddingBand()
        Dim box = Add(New TestTextBox(), New Size(100, 30))
        _Form.Show()
        Dim objects As Integer = GdiObjects()
        Raise(box, "OnGotFocus", EventArgs.Empty)
        Assert.AreEqual(objects, GdiObjects(), "window DC released")

        Assert.AreEqual(New Rectangle(0, 0, 100, box.Height), box.Args.Bounds)
        ' The clip bounds are inset by the 2 px padding on each side: width 100 - 4 = 96 and
        ' height less 4.
        Assert.AreEqual(New Rectangle(2, 2, 96, box.Height - 4), box.Args.ClipBounds)
    End Sub

    <Test>
    Public Sub RichTextBoxPaintsThePaddingBand()
        Dim box = Add(New TestRichTextBox(), New Size(200, 100))
        _Form.Show()
        Dim objects As Integer = GdiObjects()
        Raise(box, "OnLostFocus", EventArgs.Empty)
        Assert.AreEqual(objects, GdiObjects(), "window DC released")

        Assert.AreEqual(New Rectangle(0, 0, 200, 100), box.Args.Bounds)
        ' The same 2 px inset on a 200 by 100 box gives 196 by 96.
        Assert.AreEqual(New Rectangle(2, 2, 196, 96), box.Args.ClipBounds)
    End Sub

    <Test>
    Public Sub DesignersOfferNoVerticalGripsWhereTheControlSetsItsHeight()
        ' The design surface loads a Form as its root. CreateComponent then builds each control
        ' together with the designer named in its attributes.
        Using surface As New DesignSurface()
            surface.BeginLoad(GetType(Form))
            Dim host = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
            Dim rules = Function(control As ComponentModel.IComponent) CType(host.GetDesigner(control), ControlDesigner).SelectionRules
            ' fixedHeight is the normal set of selection rules without the top and bottom grips.
            ' allSizeable keeps all four grips.
            Dim fixedHeight = SelectionRules.LeftSizeable Or SelectionRules.RightSizeable Or SelectionRules.Moveable Or SelectionRules.Visible
            Dim allSizeable = SelectionRules.AllSizeable Or SelectionRules.Moveable Or SelectionRules.Visible

            Assert.AreEqual(fixedHeight, rules(host.CreateComponent(GetType(TestSeparator))))
            Assert.AreEqual(fixedHeight, rules(host.CreateComponent(GetType(TestToggleSwitch))))
            Dim box = CType(host.CreateComponent(GetType(TestTextBox)), TestTextBox)
            Assert.AreEqual(fixedHeight, rules(box))
            ' The text box designer reads Multiline each time its rules are asked for, so the
            ' change shows at once.
            box.Multiline = True
            Assert.AreEqual(allSizeable, rules(box))
            Dim rich = CType(host.CreateComponent(GetType(TestRichTextBox)), TestRichTextBox)
            ' A RichTextBox starts with Multiline on, so it begins with all grips and loses the
            ' vertical ones when Multiline is turned off.
            Assert.AreEqual(allSizeable, rules(rich))
            rich.Multiline = False
            Assert.AreEqual(fixedHeight, rules(rich))
        End Using
    End Sub

End Class
