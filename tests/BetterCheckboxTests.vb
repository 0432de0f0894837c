''' <summary>
''' Tests BetterCheckbox through its output. Each test builds a control, then either renders it off
''' screen and finds coloured pixels with Bounds and the colour predicates, or drives it through
''' Click, Toggle and Checked while watching CheckedChanged. FlatBox gives a flat, top-left,
''' manually sized box, so pixel positions can be predicted.
''' </summary>
Public Class BetterCheckboxTests

    ''' <summary>Draws the control as its parent would and returns the picture.</summary>
    Private Shared Function Render(ByVal cb As BetterCheckbox) As Bitmap
        ' DrawToBitmap paints the control as a parent would without the control ever being shown,
        ' so the tests need no visible form.
        Dim bmp As New Bitmap(cb.Width, cb.Height)
        cb.DrawToBitmap(bmp, New Rectangle(0, 0, cb.Width, cb.Height))
        Return bmp
    End Function

    ''' <summary>Bounding box of the pixels that match; empty when none does.</summary>
    Private Shared Function Bounds(ByVal bmp As Bitmap, ByVal match As Func(Of Color, Boolean)) As Rectangle
        Dim found As Rectangle = Rectangle.Empty
        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                ' The first match seeds the rectangle because a union with Rectangle.Empty would
                ' also take in the origin.
                If match(bmp.GetPixel(x, y)) Then found = If(found.IsEmpty, New Rectangle(x, y, 1, 1), Rectangle.Union(found, New Rectangle(x, y, 1, 1)))
            Next
        Next
        Return found
    End Function

    Private Shared ReadOnly IsBlack As Func(Of Color, Boolean) = Function(c) c.R < 60 AndAlso c.G < 60 AndAlso c.B < 60
    Private Shared ReadOnly IsRed As Func(Of Color, Boolean) = Function(c) c.R > 150 AndAlso c.G < 60 AndAlso c.B < 60
    Private Shared ReadOnly IsBlue As Func(Of Color, Boolean) = Function(c) c.B > 150 AndAlso c.R < 60 AndAlso c.G < 60

    ''' <summary>A flat square box of a known size in the top left corner, with no text.</summary>
    Private Shared Function FlatBox(ByVal size As Integer) As BetterCheckbox
        Return New BetterCheckbox With {.CheckBoxGlyphBorder = BetterCheckbox.CBBorderStyle.Flat, .CheckBoxGlyphAlign = ContentAlignment.TopLeft,
                                        .CheckBoxSizeMode = BetterCheckbox.CBSizeMode.Manual, .CheckBoxManualSize = size}
    End Function

    Private Shared Sub Click(ByVal cb As BetterCheckbox)
        ' Control.OnClick is protected, so it is reached through reflection. Invoking the base
        ' MethodInfo still dispatches to any override, which is the same path a real click takes.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cb, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub GlyphIsDrawnInTheGlyphColourInsideTheBoxOnlyWhenChecked()
        Dim cb As BetterCheckbox = FlatBox(20)
        cb.CheckBoxGlyphColor = Color.Red
        Assert.True(Bounds(Render(cb), IsRed).IsEmpty)
        cb.Checked = True
        Dim mark As Rectangle = Bounds(Render(cb), IsRed)
        Assert.False(mark.IsEmpty)
        ' The mark must lie within the square from (4, 4) to (21, 21), inside the 20 px box.
        Assert.True(New Rectangle(4, 4, 17, 17).Contains(mark), mark.ToString())
    End Sub

    <Fact>
    Public Sub BoxIsSquareInCheckBoxModeAndRoundInRadioButtonMode()
        Dim cb As BetterCheckbox = FlatBox(20)
        ' (2, 2) sits near the corner. The square outline covers it, but a round outline curves
        ' away from it, while (2, 12) on the left side stays black until the sunken border
        ' replaces the flat one.
        Assert.True(IsBlack(Render(cb).GetPixel(2, 2)))
        cb.CheckBoxMode = BetterCheckbox.CBMode.RadioButton
        Dim round As Bitmap = Render(cb)
        Assert.False(IsBlack(round.GetPixel(2, 2)))
        Assert.True(IsBlack(round.GetPixel(2, 12)))
        cb.CheckBoxGlyphBorder = BetterCheckbox.CBBorderStyle.Sunken
        Assert.False(IsBlack(Render(cb).GetPixel(2, 12)))
    End Sub

    <Fact>
    Public Sub GlyphSizeFollowsTheSizeMode()
        Dim cb As BetterCheckbox = FlatBox(30)
        ' The black bounds are one pixel wider than the box size, so 30 gives 31.
        Assert.Equal(31, Bounds(Render(cb), IsBlack).Width)
        cb.CheckBoxManualSize = 10
        ' A manual size below 15 is expected to read back as 15, which is drawn 16 wide.
        Assert.Equal(15, cb.CheckBoxManualSize)
        Assert.Equal(16, Bounds(Render(cb), IsBlack).Width)
        cb.CheckBoxSizeMode = BetterCheckbox.CBSizeMode.MSDefault
        cb.CheckBoxManualSize = 30
        ' In MSDefault mode the manual size of 30 is ignored and the box stays 16 wide.
        Assert.Equal(16, Bounds(Render(cb), IsBlack).Width)
        cb.CheckBoxSizeMode = BetterCheckbox.CBSizeMode.ScaleToControl
        cb.Height = 40
        ' With ScaleToControl, a 40 px tall control is expected to give a 36 px box, measured as
        ' 37.
        Assert.Equal(37, Bounds(Render(cb), IsBlack).Width)
        cb.CheckBoxSizeMode = BetterCheckbox.CBSizeMode.ScaleToFont
        cb.CheckBoxSizeScaleRatio = 1
        Dim ratioOne As Integer = Bounds(Render(cb), IsBlack).Width - 1
        cb.CheckBoxSizeScaleRatio = 2
        ' Doubling the scale ratio should double the box size, within one pixel for rounding.
        Assert.InRange(Bounds(Render(cb), IsBlack).Width - 1, 2 * ratioOne - 1, 2 * ratioOne + 1)
    End Sub

    <Fact>
    Public Sub GlyphAndTextFollowTheirAlignment()
        Dim cb As BetterCheckbox = FlatBox(15)
        cb.CheckBoxGlyphAlign = ContentAlignment.BottomRight
        ' A 15 px box at BottomRight spans 16 px, and its far corner lands at (219, 29).
        Assert.Equal(New Rectangle(203, 13, 16, 16), Bounds(Render(cb), IsBlack))

        cb.Text = "Wide text"
        cb.ForeColor = Color.Blue
        cb.CheckBoxGlyphAlign = ContentAlignment.MiddleLeft
        cb.TextAlign = ContentAlignment.TopRight
        Dim text As Rectangle = Bounds(Render(cb), IsBlue)
        Assert.True(text.Right > 200 AndAlso text.Top < 10, text.ToString())
        ' Sharing the glyph's alignment moves the text clear of the glyph.
        cb.TextAlign = ContentAlignment.MiddleLeft
        ' The text must start at or past 23 px (2 + 15 + 6), beyond the 15 px glyph.
        Assert.True(Bounds(Render(cb), IsBlue).Left >= 2 + 15 + 6)
        cb.CheckBoxGlyphAlign = ContentAlignment.TopLeft
        Assert.True(Bounds(Render(cb), IsBlue).Left < 15)

        cb.Text = "Wide text that wraps"
        cb.Width = 60
        cb.Height = 60
        Dim oneLine As Integer = Bounds(Render(cb), IsBlue).Height
        cb.TextWrap = True
        ' In a 60 px square the text runs past one line, so turning on TextWrap must make the blue
        ' area taller.
        Assert.True(Bounds(Render(cb), IsBlue).Height > oneLine)
    End Sub

    <Fact>
    Public Sub ClickTogglesCheckedAndRaisesCheckedChanged()
        Dim cb As New BetterCheckbox
        Dim raised As Integer = 0
        AddHandler cb.CheckedChanged, Sub(sender) raised += 1
        Click(cb)
        Assert.True(cb.Checked)
        Click(cb)
        Assert.False(cb.Checked)
        ' Each click flips Checked and raises CheckedChanged once, so two clicks give two events
        ' and end unchecked.
        Assert.Equal(2, raised)
    End Sub

    <Fact>
    Public Sub ToggleAndCheckedRaiseCheckedChangedWithTheControlAsSender()
        Dim cb As New BetterCheckbox
        Dim senders As New List(Of Object)
        AddHandler cb.CheckedChanged, Sub(sender) senders.Add(sender)
        cb.Toggle()
        Assert.True(cb.Checked)
        cb.Checked = False
        ' Toggle and the Checked setter each raise the event once, with the control itself as
        ' sender.
        Assert.Equal({cb, cb}, senders)
    End Sub

    <Fact>
    Public Sub CheckingARadioButtonUnchecksItsRadioButtonSiblings()
        Dim panel As New Panel
        Dim radios As BetterCheckbox() = {New BetterCheckbox With {.Name = "a"}, New BetterCheckbox With {.Name = "b"}, New BetterCheckbox With {.Name = "c"}}
        For Each radio As BetterCheckbox In radios
            radio.CheckBoxMode = BetterCheckbox.CBMode.RadioButton
            panel.Controls.Add(radio)
        Next
        Dim box As New BetterCheckbox With {.Name = "d", .Checked = True}
        panel.Controls.Add(box)

        radios(0).Checked = True
        Click(radios(1))
        ' Clicking b unchecks a and c, while d, in check box mode, keeps its state.
        Assert.Equal({False, True, False}, radios.Select(Function(r) r.Checked))
        Assert.True(box.Checked)
        Click(radios(1))
        ' A second click on a checked radio button leaves it checked instead of toggling it off.
        Assert.True(radios(1).Checked)

        ' Radio buttons made at run time all share the empty Name.
        Dim unnamed As BetterCheckbox() = {New BetterCheckbox With {.CheckBoxMode = BetterCheckbox.CBMode.RadioButton}, New BetterCheckbox With {.CheckBoxMode = BetterCheckbox.CBMode.RadioButton}}
        Dim group As New Panel
        group.Controls.AddRange(unnamed)
        Click(unnamed(0))
        Click(unnamed(1))
        ' Exclusion still holds between siblings with equal names, and only the last one clicked
        ' stays checked.
        Assert.Equal({False, True}, unnamed.Select(Function(r) r.Checked))
    End Sub

    <Fact>
    Public Sub AlignmentConverterShowsAndTakesAlignmentNames()
        Dim cb As New BetterCheckbox
        ' Taking the converter from TypeDescriptor tests it as attached to the property rather
        ' than as a separately built AlignmentConverter.
        Dim converter As TypeConverter = TypeDescriptor.GetProperties(cb)("CheckBoxGlyphAlign").Converter
        Assert.Equal("MiddleLeft", converter.ConvertToString(cb.CheckBoxGlyphAlign))
        ' ContentAlignment.TopRight is 4 and BottomCenter is 512, and the converter returns these
        ' as Integers.
        Assert.Equal(4, converter.ConvertFromString("TopRight"))
        Assert.Equal(512, converter.ConvertFrom(ContentAlignment.BottomCenter))
        Assert.Throws(Of ArgumentException)(Function() converter.ConvertFromString("Sideways"))
    End Sub

End Class
