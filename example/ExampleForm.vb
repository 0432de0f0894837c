''' <summary>
''' Example host of BetterCheckbox: a form with a few check boxes and a radio group, a PropertyGrid
''' standing in for the designer, and a Label showing the last CheckedChanged.
''' </summary>
Public Class ExampleForm
    Inherits Form

    ''' <summary>
    ''' Shows the properties of the BetterCheckbox clicked last, which Watch assigns as
    ''' SelectedObject, so its glyph settings can be changed while the form runs.
    ''' </summary>
    Private ReadOnly Grid As New PropertyGrid With {.Dock = DockStyle.Right, .Width = 300}
    Private ReadOnly LastChange As New Label With {.Dock = DockStyle.Bottom, .Height = 24, .Text = "No CheckedChanged yet"}

    Public Sub New()
        Text = "BetterCheckbox example"
        ClientSize = New Size(660, 420)
        ' Each of the four boxes combines a different glyph style, border, size mode and
        ' alignment, so several size modes can be compared side by side.
        Dim boxes As BetterCheckbox() = {
            New BetterCheckbox With {.Name = "checkMark", .Text = "Check mark, sunken, scaled to font"},
            New BetterCheckbox With {.Name = "redX", .Text = "Red X, flat, manual size 24", .CheckBoxGlyphStyle = BetterCheckbox.CBGlyphStyle.X_Mark,
                                     .CheckBoxGlyphColor = Color.Red, .CheckBoxGlyphBorder = BetterCheckbox.CBBorderStyle.Flat,
                                     .CheckBoxSizeMode = BetterCheckbox.CBSizeMode.Manual, .CheckBoxManualSize = 24},
            New BetterCheckbox With {.Name = "blueStar", .Text = "Blue star, scaled to control, right", .CheckBoxGlyphStyle = BetterCheckbox.CBGlyphStyle.FivePointedStar,
                                     .CheckBoxGlyphColor = Color.Blue, .CheckBoxSizeMode = BetterCheckbox.CBSizeMode.ScaleToControl,
                                     .CheckBoxGlyphAlign = ContentAlignment.MiddleRight, .TextAlign = ContentAlignment.MiddleRight},
            New BetterCheckbox With {.Name = "greenDiamond", .Text = "Green diamond, MS default, top centre", .CheckBoxGlyphStyle = BetterCheckbox.CBGlyphStyle.Diamond,
                                     .CheckBoxGlyphColor = Color.Green, .CheckBoxSizeMode = BetterCheckbox.CBSizeMode.MSDefault,
                                     .CheckBoxGlyphAlign = ContentAlignment.TopCenter, .TextAlign = ContentAlignment.TopCenter, .Height = 44}}
        ' Running y position. Each box keeps its own Height and the next one starts 8 px below it,
        ' so the 44 px greenDiamond pushes the rest down. The radio group goes wherever the loop
        ' leaves off.
        Dim top As Integer = 10
        For Each box As BetterCheckbox In boxes
            box.SetBounds(10, top, 330, box.Height)
            top += box.Height + 8
            Controls.Add(box)
            Watch(box)
        Next

        Dim group As New GroupBox With {.Text = "Radio group", .Location = New Point(10, top), .Size = New Size(330, 130)}
        For i As Integer = 1 To 3
            ' The radios start at y = 20 inside the group box and are 34 px apart, at 20, 54 and
            ' 88.
            Dim radio As New BetterCheckbox With {.Name = "radio" & i, .Text = "Option " & i, .CheckBoxMode = BetterCheckbox.CBMode.RadioButton,
                                                  .CheckBoxGlyphStyle = BetterCheckbox.CBGlyphStyle.Circle, .Location = New Point(8, 20 + (i - 1) * 34)}
            group.Controls.Add(radio)
            Watch(radio)
        Next
        Controls.Add(group)
        Controls.Add(Grid)
        Controls.Add(LastChange)
    End Sub

    Private Sub Watch(ByVal box As BetterCheckbox)
        ' Both handlers use the captured box rather than the event arguments, so each lambda stays
        ' tied to the control it was added for.
        AddHandler box.Click, Sub() Grid.SelectedObject = box
        AddHandler box.CheckedChanged, Sub(sender) LastChange.Text = "CheckedChanged: " & box.Name & ", Checked = " & box.Checked
    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment. EnableVisualStyles has to run before the
    ''' form and its controls are created, which is why it comes first.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New ExampleForm)
    End Sub

End Class
