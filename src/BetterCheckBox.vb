Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Runtime.InteropServices


''' <summary>
''' Better Checkbox is a highly advanced yet easy to use checkbox system
''' that allows you to draw your checkbox as custom glyphs.
''' </summary>
Public Class BetterCheckbox
    Inherits Control

    ''' <summary>
    ''' Win32 call that adds font data held in memory to the process's GDI font table; pcFonts
    ''' receives the number of fonts added.
    ''' </summary>
    <DllImport("Gdi32.dll", EntryPoint:="AddFontMemResourceEx", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function AddFontMemResourceEx(pbFont As IntPtr, cbFont As Integer, pdv As Integer, ByRef pcFonts As Integer) As IntPtr
    End Function

#Region "Properties/Events"

    ''' <summary>
    ''' checked changed delegate
    ''' </summary>
    Public Delegate Sub CheckedChangedEventHandler(ByVal sender As Object)

    ''' <summary>
    ''' Occurs when a check state has been changed either by manually or programatically.
    ''' </summary>
    Public Event CheckedChanged As CheckedChangedEventHandler

    ''' <summary>
    ''' This property defines the style of the border, either sunken, or flat.
    ''' </summary>
    <Category("GlyphAppearance")> _
    <Description("Use this property to define whether your glyph is drawn flat or 3d")> _
    Public Property CheckBoxGlyphBorder() As CBBorderStyle
        Get
            ' CBBorderStyle.Sunken is 0, so this field starts as Sunken before the constructor
            ' sets anything.
            Return _borderstyle
        End Get
        Set(ByVal value As CBBorderStyle)
            _borderstyle = value
            Invalidate()
        End Set
    End Property

    Private _borderstyle As CBBorderStyle

    ''' <summary>
    ''' Define the color that is used to make the Shaded glyph color.
    ''' </summary>
    <Category("GlyphAppearance")> _
    <Description("Define the color of the Glyph Check Image")> _
    Public Property CheckBoxGlyphColor() As Color
        Get
            Return _glyphcolor
        End Get
        Set(ByVal value As Color)
            _glyphcolor = value
            Invalidate()
        End Set
    End Property

    Private _glyphcolor As Color


    ''' <summary>
    ''' This property defines the manner scaling of the checkbox glyph.
    ''' </summary>
    <Category("GlyphAppearance")> _
    <Description("This determines how the Checkbox Glyph is scaled. Use MSDefault for the standard 13x13 size")> _
    Public Property CheckBoxSizeMode() As CBSizeMode
        Get
            Return _CBSizeMode
        End Get
        Set(ByVal value As CBSizeMode)
            _CBSizeMode = value
            Invalidate()
        End Set
    End Property

    Private _CBSizeMode As CBSizeMode = CBSizeMode.ScaleToFont
    ''' <summary>
    ''' Overwritten with False by the constructor.
    ''' </summary>
    Private _checked As Boolean = True
    ''' <summary>
    ''' This property defines the ratio between the glyph size and the font size. This only has an effect if SizeMode is set to ScaleToFont.
    ''' </summary>
    <Category("GlyphAppearance")> _
    <Description("Edit the scale ratio of the Glyph:Font Size, this only has an effect when ScaleToFont is Selected")> _
    Public Property CheckBoxSizeScaleRatio() As Double
        Get
            Return _scaleratio
        End Get
        Set(ByVal value As Double)
            ' Not range-checked; it is used directly as a multiplier of the font line height.
            _scaleratio = value
            Invalidate()
        End Set
    End Property
    Private _scaleratio As Double = 1

    Private _rtl As Boolean = False


    ''' <summary>
    ''' This property defines the manual size of the Glyph. It has an effect only when SizeMode is set to Manual
    ''' </summary>
    <Category("GlyphAppearance")> _
    <Description("This property defines the manual size of the Glyph. Only applies if ScaleType is set to Manual.")> _
    Public Property CheckBoxManualSize() As Integer
        Get
            Return _manualsize
        End Get
        Set(ByVal value As Integer)
            ' Values of 14 or less are stored as 15, and only values above 14 trigger a repaint.
            If value > 14 Then
                _manualsize = value
                Invalidate()
            Else
                _manualsize = 15
            End If
        End Set
    End Property

    Private _manualsize As Integer = 13

    ''' <summary>
    ''' Defines the text of the checkbox.
    ''' </summary>
    ''' <value>string value of the text</value>
    ''' <returns>the current text of the checkbox.</returns>
    <Bindable(True)> _
         <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
         <EditorBrowsable(EditorBrowsableState.Always)> _
         <Browsable(True)> Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            Invalidate()
        End Set
    End Property

    Private _currchecked As Object


    Private _wrap As Boolean = False

    ''' <summary>
    ''' Defines the auto size behavior of the control
    ''' </summary>
    ''' <value>boolean value, true or false</value>
    ''' <remarks>default value is false</remarks>
    Public Overrides Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            'we don't want our checkbox to autosize.
        End Set
    End Property
    ''' <summary>
    ''' Indexed directly by the CBGlyphStyle value, so each enum value must stay a valid index here
    ''' (0 to 17); StarBurst = 17 selects the last entry even though it is not declared last.
    ''' </summary>
    Private CheckCodeStrings() As String = {"ü", "û", "l", "n", "t", "ª", "«", "¬", "Y", "J", "K", "L", "N", "S", ChrW(&HAD) & "[", "¿", "M", "®"}
    Private MyFonts As New PrivateFontCollection

    Private WingDings As FontFamily

#End Region

    ''' <summary>
    '''   Defines the mode of the checkbox. Default is checkbox, radiobutton is also available.
    ''' </summary>
    ''' <value>enum value</value>
    ''' <returns>enum value of the mode the control is set to.</returns>
    <Category("Behavior")> _
    <Description("Get or set the mode this checkbox functions in.")> _
Public Property CheckBoxMode() As CBMode
        Get
            Return _cbmode
        End Get
        Set(ByVal value As CBMode)
            _cbmode = value
            Invalidate()
        End Set
    End Property
    Private _cbmode As CBMode

    ''' <summary>
    '''   Defines the current state of the checkbox.
    ''' </summary>
    ''' <value>true or false value, on or off</value>
    ''' <returns>The current state of the checkbox</returns>
    <Category("Behavior")> _
    <Description("Get or set the checked state of the control")> _
    Public Property Checked() As Boolean
        Get
            Return _checked
        End Get
        Set(ByVal value As Boolean)
            ' Raised on every assignment, even when the value does not change.
            _checked = value
            RaiseEvent CheckedChanged(Me)
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Get or set the control alignment property
    ''' </summary>
    ''' <value>enum value of the alignment in the control</value>
    ''' <returns>the current control alignment</returns>
    <Category("Appearance")> _
    <Description("Specifies the alignment of your checkbox glyph.")> _
    <Editor(GetType(System.Drawing.Design.ContentAlignmentEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <TypeConverter(GetType(AlignmentConverter))> _
    Public Property CheckBoxGlyphAlign() As Integer
        Get
            Return _checkedalignment
        End Get
        Set(ByVal value As Integer)
            _checkedalignment = value
            Invalidate()
        End Set
    End Property
    Private _checkedalignment As Integer

    ''' <summary>
    '''  Specifies the text alignment for your checkbox.
    ''' </summary>
    ''' <value>integer value of the text alignment</value>
    ''' <returns>the current alignment state of your checkbox text.</returns>
    <Category("Alignment")> _
    <Description("Specifies the alignment of your checkbox Text.")> _
    <Editor(GetType(ContentAlignmentEditor), GetType(UITypeEditor))> _
    <TypeConverter(GetType(AlignmentConverter))> _
    Public Property TextAlign() As Integer
        Get
            Return _textalignment
        End Get
        Set(ByVal value As Integer)
            _textalignment = value
            Invalidate()
        End Set
    End Property
    Private _textalignment As Integer

    ''' <summary>
    ''' Defines the text warp of the checkbox control. 
    ''' </summary>
    ''' <value>true or false value</value>
    ''' <returns>the current text warp value of boolean type</returns>
    <Category("Appearance")> _
    <Description("Wrap the text if it is too long to fit in the checkbox ClientRectangle.")> _
    Public Property TextWrap() As Boolean
        Get
            Return _wrap
        End Get
        Set(ByVal value As Boolean)
            _wrap = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    '''   Defines the predefined style of the checkbox glyph.
    ''' </summary>
    ''' <value>enum value of type cbstyle</value>
    ''' <returns>enum value of type cbstyle</returns>
    <Category("Appearance")> _
    <Description("Gets or sets the check box glyph graphic style.")> _
    <Browsable(True)> _
    Public Property CheckBoxGlyphStyle() As CBGlyphStyle
        Get
            Return _Style
        End Get
        Set(ByVal value As CBGlyphStyle)
            _Style = value
            Invalidate()

        End Set
    End Property
    Private _Style As CBGlyphStyle = CBGlyphStyle.CheckMark

#Region "New"

    ''' <summary>
    ''' Shadows the base property; assignments are discarded, and it always returns False because
    ''' _rtl is never changed.
    ''' </summary>
    Public Shadows Property RightToLeft() As Boolean
        Get
            Return _rtl
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Sub Toggle()
        If Checked = True Then
            Checked = False
        Else
            Checked = True
        End If
        ' The Checked setter has already invalidated the control.
        Invalidate()
    End Sub

    Private TypeConv As TypeConverter


#End Region


    Private Sub InitializeComponent()
        SuspendLayout()
        ResumeLayout(False)
    End Sub


    Public Sub New()


        ' DoubleBuffer, UserPaint and AllPaintingInWmPaint together make all drawing happen in
        ' OnPaint on an off-screen buffer.
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' Glyph and text positions depend on ClientSize, so the whole control must repaint on
        ' resize.
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        UpdateStyles()

        CheckBoxGlyphStyle = CBGlyphStyle.CheckMark
        CheckBoxSizeMode = CBSizeMode.ScaleToFont
        CheckBoxSizeScaleRatio = 0.7
        CheckBoxGlyphBorder = CBBorderStyle.Sunken
        CheckBoxMode = CBMode.CheckBox
        ' Goes through the setter, so CheckedChanged is raised during construction; Parent is
        ' still Nothing then, so no siblings are touched.
        Checked = False
        BackColor = SystemColors.Control
        CheckBoxGlyphAlign = ContentAlignment.MiddleLeft
        TextAlign = ContentAlignment.MiddleLeft
        ' Values of 14 or less would be stored as 15 anyway.
        CheckBoxManualSize = 15
        TextWrap = False
        CheckBoxGlyphColor = Color.Black

        Width = 220
        Height = 30
        ForeColor = Color.Black

        'Adding the embedded custom font to the font collection
        MyFonts = GetFont()

        ' Relies on GetFont having loaded at least one family from the embedded resource.
        WingDings = MyFonts.Families(0)

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        'compute a darker shade of the glyph color for the glyph gradient.

        Dim rr As Integer = CheckBoxGlyphColor.R - 75
        Dim gg As Integer = CheckBoxGlyphColor.G - 75
        Dim bb As Integer = CheckBoxGlyphColor.B - 75
        If rr < 0 Then rr = 0
        If gg < 0 Then gg = 0
        If bb < 0 Then bb = 0
        Dim ForeColorDark As Color = (Color.FromArgb(rr, gg, bb))

        'set the graphics options manually again.
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        e.Graphics.CompositingQuality = CompositingQuality.HighQuality


        Dim sz As New SizeF
        'defining the glyph size for drawing
        Select Case CheckBoxSizeMode

            ' Fixed 15 x 15 glyph regardless of font or control size.
            Case CBSizeMode.MSDefault

                sz.Width = 15
                sz.Height = 15

            Case CBSizeMode.ScaleToControl
                ' Example: client height 30 with the default 3 px margins gives 30 - (2 + 2) = 26.
                sz.Width = (ClientSize.Height - (Margin.Top - 1 + (Margin.Bottom - 1)))
                sz.Height = (ClientSize.Height - (Margin.Top - 1 + (Margin.Bottom - 1)))


            Case CBSizeMode.ScaleToFont

                ' Example: a 20 px line height with ratio 0.7 gives a 14 x 14 glyph.
                sz.Width = e.Graphics.MeasureString("A", Font).Height * CheckBoxSizeScaleRatio
                sz.Height = e.Graphics.MeasureString("A", Font).Height * CheckBoxSizeScaleRatio

            Case CBSizeMode.Manual

                sz.Width = Me.CheckBoxManualSize
                sz.Height = Me.CheckBoxManualSize

        End Select

        'defining the glyph position
        Dim pt As New Point
        ' Any other value leaves the glyph at (0, 0).
        Select Case CheckBoxGlyphAlign

            Case ContentAlignment.TopLeft
                pt = New Point(Margin.Left - 1, Margin.Top - 1)
            Case ContentAlignment.TopCenter
                pt = New Point(((((ClientSize.Width - (Margin.Left - 1 + (Margin.Right - 1))) - sz.Width) / 2)), Margin.Top - 1)
            Case ContentAlignment.TopRight
                pt = New Point((ClientSize.Width - (Margin.Right - 1) - sz.Width), Margin.Top - 1)
            Case ContentAlignment.MiddleLeft
                ' Middle rows are pushed down 2 px from the true centre.
                pt = New Point(Margin.Left - 1, ((((Height) - (Margin.Top - 1 + (Margin.Bottom - 1))) - sz.Height) / 2) + 2)
            Case ContentAlignment.MiddleCenter
                pt = New Point(((((ClientSize.Width - (Margin.Left - 1 + (Margin.Right - 1))) - sz.Width) / 2)), ((((ClientSize.Height - (Margin.Top - 1 + (Margin.Bottom - 1))) - sz.Height) / 2) + 2))
            Case ContentAlignment.MiddleRight
                pt = New Point((ClientSize.Width - (Margin.Right - 1) - sz.Width), ((((ClientSize.Height - (Margin.Top - 1 + (Margin.Bottom - 1))) - sz.Height) / 2) + 2))
            Case ContentAlignment.BottomLeft
                pt = New Point(Margin.Left - 1, ClientSize.Height - (Margin.Bottom - 1) - sz.Height)
            Case ContentAlignment.BottomCenter
                pt = New Point(((((ClientSize.Width - (Margin.Left - 1 + (Margin.Right - 1))) - sz.Width) / 2)), ClientSize.Height - (Margin.Bottom - 1) - sz.Height)
            Case ContentAlignment.BottomRight
                pt = New Point((ClientSize.Width - (Margin.Right - 1) - sz.Width), ClientSize.Height - (Margin.Bottom - 1) - sz.Height)
        End Select

        'getting the glyph rectangle
        Dim gRect As New Rectangle(pt, sz.ToSize)
        DrawCheckBox(e.Graphics, gRect, CheckBoxGlyphBorder)

        If Checked = True Then

            'draw the glyph using the embedded wingdings font.
            Dim offset As Integer = 2
            ' Inset grows with the glyph. Math.Round rounds halves to even: width 40 gives 2 + 2 =
            ' 4, width 50 gives 2.5 rounded to 2, so also 4.
            If sz.Width > 19 Then offset = Math.Round((sz.Width / 20)) + 2

            ' Only the FontFamily of this font is used below; its size does not affect the drawn
            ' mark.
            Dim fnt As New Font(WingDings, sz.Height - (offset * 2), System.Drawing.FontStyle.Bold, GraphicsUnit.Pixel)

            Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, _
                            .LineAlignment = StringAlignment.Center}

            Dim mypath As GraphicsPath = New GraphicsPath
            ' Size and position here do not matter, because the transform below maps the path
            ' bounds onto the inset glyph rectangle.
            mypath.AddString(CheckCodeStrings(CheckBoxGlyphStyle), fnt.FontFamily, FontStyle.Bold, sz.Height, pt, sf)

            Dim rt As RectangleF = mypath.GetBounds

            gRect.X = gRect.X + offset
            gRect.Y = gRect.Y + offset
            gRect.Width = gRect.Width - offset * 2
            gRect.Height = gRect.Height - offset * 2

            ' Upper-left, upper-right and lower-left corners; the Matrix maps the path bounds onto
            ' this parallelogram, stretching the mark to fill the inset square.
            Dim myPoints As PointF() = {New PointF(gRect.Left, gRect.Top), New PointF(gRect.Right, gRect.Top), New PointF(gRect.Left, gRect.Bottom)}


            Dim mymatrix As New Matrix(rt, myPoints)
            e.Graphics.Transform = mymatrix
            ' The gradient runs at 140 degrees from the glyph color to its darker shade.
            Dim glyphbrush As New LinearGradientBrush(rt, CheckBoxGlyphColor, ForeColorDark, 140)
            e.Graphics.FillPath(glyphbrush, mypath)
            ' Resets so later drawing on this Graphics is not mapped through the glyph matrix.
            e.Graphics.ResetTransform()
            glyphbrush.Dispose()
            mymatrix.Dispose()
            mypath.Dispose()
            sf.Dispose()
            fnt.Dispose()
        End If

        ' Also true when Text is Nothing, so no text is drawn then.
        If Not Text = "" Then
            Dim myTextFlags As TextFormatFlags = TextFormatFlags.Default
            If TextWrap = False Then
                myTextFlags = TextFormatFlags.SingleLine
            Else
                myTextFlags = TextFormatFlags.WordBreak
            End If

            gRect = Me.ClientRectangle

            Select Case True
                ' Only when glyph and text share the same alignment is the text area moved clear
                ' of the glyph; otherwise the text uses the whole client rectangle.
                Case CheckBoxGlyphAlign = ContentAlignment.TopLeft And TextAlign = ContentAlignment.TopLeft, CheckBoxGlyphAlign = ContentAlignment.MiddleLeft And TextAlign = ContentAlignment.MiddleLeft, CheckBoxGlyphAlign = ContentAlignment.BottomLeft And TextAlign = ContentAlignment.BottomLeft
                    ' Example: a 14 px glyph with a 3 px left margin moves the text 20 px right
                    ' and makes it 20 px narrower.
                    gRect.X = gRect.X + (sz.Width + (Margin.Left * 2))
                    gRect.Width = gRect.Width - (sz.Width + (Margin.Left * 2))
                Case CheckBoxGlyphAlign = ContentAlignment.TopRight And TextAlign = ContentAlignment.TopRight, CheckBoxGlyphAlign = ContentAlignment.MiddleRight And TextAlign = ContentAlignment.MiddleRight, CheckBoxGlyphAlign = ContentAlignment.BottomRight And TextAlign = ContentAlignment.BottomRight
                    gRect.Width = gRect.Width - (sz.Width + (Margin.Right * 2))
                Case CheckBoxGlyphAlign = ContentAlignment.BottomCenter And TextAlign = ContentAlignment.BottomCenter
                    gRect.Height = gRect.Height - (sz.Height + (Margin.Bottom * 2))
                Case CheckBoxGlyphAlign = ContentAlignment.TopCenter And TextAlign = ContentAlignment.TopCenter
                    gRect.Y = gRect.Y + (sz.Height + (Margin.Top * 2))
            End Select

            Select Case TextAlign

                Case ContentAlignment.TopLeft
                    myTextFlags = myTextFlags Or TextFormatFlags.Top Or TextFormatFlags.Left
                Case ContentAlignment.TopCenter
                    myTextFlags = myTextFlags Or TextFormatFlags.Top Or TextFormatFlags.HorizontalCenter
                Case ContentAlignment.TopRight
                    myTextFlags = myTextFlags Or TextFormatFlags.Top Or TextFormatFlags.Right
                Case ContentAlignment.MiddleLeft
                    myTextFlags = myTextFlags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.Left
                Case ContentAlignment.MiddleCenter
                    myTextFlags = myTextFlags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter
                Case ContentAlignment.MiddleRight
                    myTextFlags = myTextFlags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.Right
                Case ContentAlignment.BottomLeft
                    myTextFlags = myTextFlags Or TextFormatFlags.Bottom Or TextFormatFlags.Left
                Case ContentAlignment.BottomCenter
                    myTextFlags = myTextFlags Or TextFormatFlags.Bottom Or TextFormatFlags.HorizontalCenter
                Case ContentAlignment.BottomRight
                    myTextFlags = myTextFlags Or TextFormatFlags.Bottom Or TextFormatFlags.Right

            End Select

            TextRenderer.DrawText(e.Graphics, MyBase.Text, Font, gRect, ForeColor, myTextFlags)
        End If



    End Sub

    ''' <summary>
    ''' rect is not changed here. Always returns True.
    ''' </summary>
    Public Function DrawCheckBox(ByVal gr As Graphics, ByRef rect As Rectangle, ByVal style As CBBorderStyle)

        Dim offboxa As Point = New Point(rect.X, rect.Y)
        Dim offboxb As Point = New Point(rect.X + (rect.Width - 1), rect.Y + (rect.Height - 1))
        ' The fill is lightest at the top-left and darkest at the bottom-right.
        Dim brush1 As LinearGradientBrush = New LinearGradientBrush(offboxa, offboxb, SystemColors.ControlLightLight, SystemColors.ControlDark)

        If CheckBoxMode = CBMode.CheckBox Then

            gr.FillRectangle(brush1, rect)
            Select Case style
                Case CBBorderStyle.Flat
                    gr.DrawRectangle(Pens.Black, rect)
                Case CBBorderStyle.Sunken

                    Dim CBC() As Color = {SystemColors.ControlDark, SystemColors.ControlDarkDark, SystemColors.ControlLightLight, SystemColors.ControlLight}

                    Dim pen1 As Pen = New Pen(CBC(0))
                    ' Sunken bevel, two pixels deep: dark lines on the top and left edges, light
                    ' lines on the bottom and right.
                    gr.DrawLine(pen1, rect.X, rect.Y + rect.Height - 1, rect.X, rect.Y)
                    gr.DrawLine(pen1, rect.X, rect.Y, rect.X + rect.Width - 1, rect.Y)

                    pen1 = New Pen(CBC(1))
                    gr.DrawLine(pen1, rect.X + 1, rect.Y + rect.Height - 2, rect.X + 1, rect.Y + 1)
                    gr.DrawLine(pen1, rect.X + 1, rect.Y + 1, rect.X + rect.Width - 2, rect.Y + 1)

                    pen1 = New Pen(CBC(2))
                    gr.DrawLine(pen1, rect.X, rect.Y + rect.Height - 1, rect.X + rect.Width - 1, rect.Y + rect.Height - 1)
                    gr.DrawLine(pen1, rect.X + rect.Width - 1, rect.Y + rect.Height - 1, rect.X + rect.Width - 1, rect.Y)

                    pen1 = New Pen(CBC(3))
                    gr.DrawLine(pen1, rect.X + 1, rect.Y + rect.Height - 2, rect.X + rect.Width - 2, rect.Y + rect.Height - 2)
                    gr.DrawLine(pen1, rect.X + rect.Width - 2, rect.Y + rect.Height - 2, rect.X + rect.Width - 2, rect.Y + 1)
            End Select

        Else
            gr.FillEllipse(brush1, rect)

            Select Case style
                Case CBBorderStyle.Flat
                    gr.DrawEllipse(Pens.Black, rect)
                Case CBBorderStyle.Sunken

                    Dim CBC() As Color = {SystemColors.ControlDark, SystemColors.ControlDarkDark, SystemColors.ControlLightLight, SystemColors.ControlLight}

                    Dim pen1 As Pen = New Pen(CBC(0))
                    ' Dark upper-left half of the ellipse, from 135 to 315 degrees.
                    gr.DrawArc(pen1, rect, 135, 180)

                    pen1 = New Pen(CBC(1))

                    pen1 = New Pen(CBC(2))
                    ' Light lower-right half, from 315 to 135 degrees.
                    gr.DrawArc(pen1, rect, 315, 180)

                    pen1 = New Pen(CBC(3))

            End Select

        End If

        Return True
    End Function

    Public Function GetFont() As PrivateFontCollection

        ' Any failing step is skipped and the collection is still returned, possibly with no
        ' families in it.
        On Error Resume Next
        Dim CurFont As PrivateFontCollection = New PrivateFontCollection

        Dim data As Byte() = My.Resources.wingding.ToArray

        Dim fontdata As System.IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(Marshal.SizeOf(GetType(Byte)) * data.Length)
        System.Runtime.InteropServices.Marshal.Copy(data, 0, fontdata, data.Length)

        ' The same bytes are registered twice: with the GDI+ collection here and with GDI below.
        CurFont.AddMemoryFont(fontdata, data.Length)

        Dim dummy As Integer = 1
        AddFontMemResourceEx(fontdata, data.Length, 0, dummy)
        Marshal.FreeHGlobal(fontdata)

        Return CurFont

    End Function

    Private Sub CheckChanged(sender As Object) Handles Me.CheckedChanged

        Dim MyC As BetterCheckbox = DirectCast(sender, BetterCheckbox)

        ' In radio mode, checking this control unchecks every other radio-mode BetterCheckbox in
        ' the same parent container.
        If MyC.Checked = True And (MyC.CheckBoxMode = CBMode.RadioButton) AndAlso Parent IsNot Nothing Then

            For Each bt As BetterCheckbox In Parent.Controls.OfType(Of BetterCheckbox)()

                ' Every sibling but the sender itself is unchecked. Unchecking them raises their
                ' event with Checked False, which does not cascade further.
                If (bt IsNot MyC) And (bt.CheckBoxMode = CBMode.RadioButton) Then
                    bt.Checked = False
                End If

            Next

        End If

    End Sub

    Public Sub bt_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        ' A checked radio button ignores clicks; it only becomes unchecked when a sibling is
        ' checked.
        If CheckBoxMode = CBMode.RadioButton And Checked = True Then
            Exit Sub
        Else
            Toggle()
        End If
    End Sub

    ''' <summary>
    ''' glyphstyle enum
    ''' </summary>
    Public Enum CBGlyphStyle
        CheckMark = 0
        X_Mark = 1
        Circle = 2
        Square = 3
        Diamond = 4
        FourPointedStar = 5
        FivePointedStar = 6
        SixPointedStar = 7
        StarBurst = 17
        StarOfDavid = 8
        HappyFace = 9
        StraightFace = 10
        FrownyFace = 11
        SkullCrossBones = 12
        RainDrop = 13
        YingYang = 14
        Clock = 15
        Bomb = 16
    End Enum

    ''' <summary>
    ''' contentalignment enum
    ''' </summary>
    Public Enum CBAlignment
        ''' <summary>
        ''' Values match the ContentAlignment flags that the glyph and text alignment properties are
        ''' compared against.
        ''' </summary>
        TopLeft = 1
        TopCenter = 2
        TopRight = 4
        MiddleLeft = 16
        MiddleCenter = 32
        MiddleRight = 64
        BottomLeft = 256
        BottomCenter = 512
        BottomRight = 1024
    End Enum


    ''' <summary>
    ''' style enum for different style drawing.
    ''' </summary>
    Public Enum CBBorderStyle
        Flat = 1
        Sunken = 0
    End Enum

    ''' <summary>
    ''' mode enum for setting whether the control is checkbox or radiobutton.
    ''' </summary>
    Public Enum CBMode
        CheckBox
        RadioButton
    End Enum

    ''' <summary>
    ''' size modes
    ''' </summary>
    Public Enum CBSizeMode
        ''' <summary>
        ''' ScaleToFont is 0 and so is the default for a new field of this type.
        ''' </summary>
        ScaleToFont
        ScaleToControl
        Manual
        MSDefault
    End Enum

End Class
