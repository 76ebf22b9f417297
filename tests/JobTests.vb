''' <summary>
''' One test a job of ../shared/JOBS.md, each through a CmdButton hosted on a form.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub ShowsDefaultTextAndCanvasSizeOnLoad()
        Dim button As New CmdButton
        Using Hosted(button)
            ' A new control shows the label text "Button Text" and is 83 by 21 before any image
            ' list is set.
            Assert.Equal("Button Text", Part(button, "lblText").Text)
            Assert.Equal(New Size(83, 21), button.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ButtonTextAndTextSetAndPlaceTheLabel()
        Dim button As New CmdButton
        Using Hosted(button)
            Dim label = Part(button, "lblText")
            button.ButtonText = "Ok"
            Assert.Equal("Ok", label.Text)
            ' Centring uses integer division: a label 20 wide gives (83 - 20) \ 2 = 31.
            Assert.Equal((83 - label.Width) \ 2, label.Left)
            ' The inherited Text property is expected to act like ButtonText, updating and
            ' recentring the same label.
            button.Text = "Cancel"
            Assert.Equal("Cancel", label.Text)
            Assert.Equal((83 - label.Width) \ 2, label.Left)
        End Using
    End Sub

    <Fact>
    Public Sub LeftClickInsideRaisesButtonMouseClick()
        Dim button As New CmdButton, clicks = 0
        ' The handler receives only the sender, so the test counts calls in a captured local.
        AddHandler button.ButtonMouseClick, Sub(sender) clicks += 1
        Using Hosted(button)
            ' The press and release land on the label, not on the canvas, and still count as one
            ' click of the control.
            Click(Part(button, "lblText"), 5, 5)
            Assert.Equal(1, clicks)
        End Using
    End Sub

    <Fact>
    Public Sub EnterKeyClicksAndFlipsAToggleButton()
        Dim button As New CmdButton, clicks = 0
        AddHandler button.ButtonMouseClick, Sub(sender) clicks += 1
        Using Hosted(button)
            Dim focus = Part(button, "txtFocus")
            ' The Enter key is raised on the txtFocus part, and with the default behaviour it
            ' gives one click.
            Raise(focus, "KeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(1, clicks)
            ' After switching to Toggle and adding six state images, a second Enter both raises a
            ' click and moves the state from ButtonUp to ButtonDown.
            button.ButtonClickBehavior = CmdButton.ButtonClickBehaveType.Toggle
            button.ButtonImageList = Images(6, New Size(83, 21))
            Raise(focus, "KeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(2, clicks)
            Assert.Equal(CmdButton.ButtonStateType.ButtonDown, button.ButtonState)
        End Using
    End Sub

    <Fact>
    Public Sub ToggleClicksFlipTheStateAndLowerTextAndIcon()
        Dim button As New CmdButton With {.ButtonClickBehavior = CmdButton.ButtonClickBehaveType.Toggle}
        Using Hosted(button)
            ' There are six images, one per ButtonImageIndex value, so Shown can tell each state
            ' by its colour.
            button.ButtonImageList = Images(6, New Size(83, 21))
            button.ButtonIconList = Images(1, New Size(16, 16))
            Dim canvas = Part(button, "picCanvas"), label = Part(button, "lblText")
            ' The label's up position is the baseline, and pressing lowers it by one pixel.
            Dim upTop = label.Top
            Click(canvas, 40, 10)
            Assert.Equal(CmdButton.ButtonStateType.ButtonDown, button.ButtonState)
            Assert.Equal(CmdButton.ButtonImageIndex.DownEnabled, Shown(button))
            Assert.Equal(upTop + 1, label.Top)
            ' The icon drops from Top 4 to Top 5 while down, matching the one-pixel shift of the
            ' text.
            Assert.Equal(5, Part(button, "picIcon").Top)
            Click(canvas, 40, 10)
            Assert.Equal(CmdButton.ButtonStateType.ButtonUp, button.ButtonState)
            Assert.Equal(CmdButton.ButtonImageIndex.UpEnabled, Shown(button))
            Assert.Equal(upTop, label.Top)
            Assert.Equal(4, Part(button, "picIcon").Top)
            ' On a toggle button the state can also be set directly, and the canvas image follows
            ' it.
            button.ButtonState = CmdButton.ButtonStateType.ButtonDown
            Assert.Equal(CmdButton.ButtonImageIndex.DownEnabled, Shown(button))
        End Using
    End Sub

    <Fact>
    Public Sub StateImagesFollowHoverLeaveAndPress()
        Dim button As New CmdButton
        Using Hosted(button)
            ' Images of 100 by 30 make the control that size too, as the next assert checks.
            button.ButtonImageList = Images(6, New Size(100, 30))
            Dim canvas = Part(button, "picCanvas")
            Assert.Equal(New Size(100, 30), button.Size)
            Assert.Equal(CmdButton.ButtonImageIndex.UpEnabled, Shown(button))
            ' Moving over the canvas without a press shows the highlighted up image, and leaving
            ' brings back the plain one.
            Raise(canvas, "MouseMove", Mouse(40, 10))
            Assert.Equal(CmdButton.ButtonImageIndex.UpHighlighted, Shown(button))
            Raise(canvas, "MouseLeave", EventArgs.Empty)
            Assert.Equal(CmdButton.ButtonImageIndex.UpEnabled, Shown(button))
            ' Once the button is pressed, further movement shows DownEnabled rather than a
            ' highlight, so the press outranks the hover.
            Raise(canvas, "MouseDown", Mouse(40, 10))
            Raise(canvas, "MouseMove", Mouse(41, 10))
            Assert.Equal(CmdButton.ButtonImageIndex.DownEnabled, Shown(button))
        End Using
    End Sub

    <Fact>
    Public Sub FixedWidthSizesCanvasAndControl()
        Dim button As New CmdButton With {.ButtonAutoWidth = False}
        Using Hosted(button)
            ' A negative width is expected to act by its magnitude: -121 gives a canvas and a
            ' control 121 wide, with the height kept at its default of 21.
            button.ButtonWidth = -121
            Dim label = Part(button, "lblText")
            Assert.Equal(121, Part(button, "picCanvas").Width)
            Assert.Equal(New Size(121, 21), button.Size)
            ' The label is recentred on the new width; for example, a label 20 wide sits at (121 -
            ' 20) \ 2 = 50.
            Assert.Equal((121 - label.Width) \ 2, label.Left)
        End Using
    End Sub

    <Fact>
    Public Sub IconSitsOnTheCanvasAndPushesTheText()
        ' The icon list holds two images at indices 0 and 1, and index 1 picks the second palette
        ' colour.
        Dim button As New CmdButton With {.ButtonIconList = Images(2, New Size(16, 16)), .ButtonIconIndex = 1, .ButtonIconLocation = New Point(3, 2)}
        Using Hosted(button)
            Dim icon = CType(Part(button, "picIcon"), PictureBox)
            ' The icon is a child of the canvas, so its location is measured from the canvas.
            Assert.Same(Part(button, "picCanvas"), icon.Parent)
            Assert.Equal(New Point(3, 2), icon.Location)
            ' The text starts at the icon's right edge, which is X 3 plus width 16, giving 19.
            Assert.Equal(19, Part(button, "lblText").Left)
            ' Index 2 is past the last image, so the property keeps 1 and the icon still shows
            ' palette colour 1.
            button.ButtonIconIndex = 2
            Assert.Equal(1, button.ButtonIconIndex)
            Assert.Equal(Palette(1).ToArgb(), CType(icon.Image, Bitmap).GetPixel(1, 1).ToArgb())
        End Using
    End Sub

    ''' <summary>
    ''' Left, centre and right are columns 0, 1 and 2, top, middle and bottom rows 0, 1 and 2.
    ''' </summary>
    <Theory>
    <InlineData(ContentAlignment.TopLeft, 0, 0), InlineData(ContentAlignment.TopCenter, 1, 0), InlineData(ContentAlignment.TopRight, 2, 0)>
    <InlineData(ContentAlignment.MiddleLeft, 0, 1), InlineData(ContentAlignment.MiddleCenter, 1, 1), InlineData(ContentAlignment.MiddleRight, 2, 1)>
    <InlineData(ContentAlignment.BottomLeft, 0, 2), InlineData(ContentAlignment.BottomCenter, 1, 2), InlineData(ContentAlignment.BottomRight, 2, 2)>
    Public Sub TextAlignColourAndFontPlaceAndDrawTheText(ByVal align As ContentAlignment, ByVal column As Integer, ByVal row As Integer)
        Dim font As New Font(FontFamily.GenericSansSerif, 7, FontStyle.Bold)
        Dim button As New CmdButton With {.ButtonTextAlign = align, .ButtonTextForeColor = Color.Red, .ButtonTextFont = font}
        Using Hosted(button)
            button.ButtonText = "Ok"
            Dim label = Part(button, "lblText")
            ' In Visual Basic, * binds tighter than \, so this is (column * (83 - w)) \ 2; with a
            ' label 15 wide, column 0 gives 0, column 1 gives 34 and column 2 gives 68, the
            ' right-aligned position. Rows use the height 21 in the same way.
            Dim x = column * (83 - label.Width) \ 2
            Assert.Equal(New Point(x, row * (21 - label.Height) \ 2), label.Location)
            Assert.Equal(Color.Red, label.ForeColor)
            Assert.Equal(7, label.Font.Size)

            ' An icon 16 wide at X 6 pushes left text to its right edge (22) and centred text, which
            ' already clears it, by half its width; right-aligned text stays.
            button.ButtonIconList = Images(1, New Size(16, 16))
            ' Setting the text once more places the label anew, now beside the icon.
            button.ButtonText = "Ok"
            ' The array is indexed by column to pick the expected left edge for each alignment.
            Assert.Equal({22, x + 8, x}(column), label.Left)
        End Using
    End Sub

    <Fact>
    Public Sub ToolTipIsSetOnTheControlAndItsParts()
        Dim button As New CmdButton With {.ButtonToolTip = "Save the file"}
        Using Hosted(button)
            ' The ToolTip component is read from the private field mToolTipControl through
            ' reflection, so that each part can be queried for its tip.
            Dim tip = CType(GetType(CmdButton).GetField("mToolTipControl", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(button), ToolTip)
            ' All four targets, the control and its three parts, must carry the same tip text.
            Dim parts = {button, Part(button, "picIcon"), Part(button, "picCanvas"), Part(button, "lblText")}
            Assert.All(parts, Sub(target) Assert.Equal("Save the file", tip.GetToolTip(target)))
            ' Setting Nothing reads back as String.Empty and clears the tip on every part.
            button.ButtonToolTip = Nothing
            Assert.Equal(String.Empty, button.ButtonToolTip)
            Assert.All(parts, Sub(target) Assert.Equal(String.Empty, tip.GetToolTip(target)))
        End Using
    End Sub

    <Fact>
    Public Sub BordersAddAndRemoveEdgePanels()
        Dim button As New CmdButton
        Using Hosted(button)
            Dim canvas = CType(Part(button, "picCanvas"), PictureBox)
            button.ButtonBorderLeft = True
            button.ButtonBorderRight = True
            button.ButtonBorderTop = True
            button.ButtonBorderBottom = True
            ' The query is deferred, so each Count below enumerates the canvas panels afresh and
            ' sees every addition and removal.
            Dim edges = canvas.Controls.OfType(Of Panel)().Select(Function(p) p.Bounds)
            ' The expected order is bottom, top, right, left, each edge one pixel thick along the
            ' 83 by 21 canvas; for example, the right edge sits at X 82.
            Assert.Equal({New Rectangle(0, 20, 83, 1), New Rectangle(0, 0, 83, 1), New Rectangle(82, 0, 1, 21), New Rectangle(0, 0, 1, 21)}, edges)
            ' Turning one side off removes its panel, and turning it back on adds exactly one
            ' panel, not a duplicate.
            button.ButtonBorderLeft = False
            Assert.Equal(3, edges.Count())
            button.ButtonBorderLeft = True
            Assert.Equal(4, edges.Count())
            ' The border style is applied to the canvas, not to the outer control.
            button.ButtonBorderStyle = BorderStyle.FixedSingle
            Assert.Equal(BorderStyle.FixedSingle, canvas.BorderStyle)
        End Using
    End Sub

    ''' <summary>
    ''' Load resizes the control, so the next Paint cuts the corners of the chosen style, 5 pixels in radius;
    ''' later paints keep that Region, since setting a new one would paint the control again, endlessly.
    ''' </summary>
    <Theory>
    <InlineData(CmdButton.ButtonCornersRoundingStyle.AllCornersRounded, False, False)>
    <InlineData(CmdButton.ButtonCornersRoundingStyle.LeftCornersRounded, False, True)>
    <InlineData(CmdButton.ButtonCornersRoundingStyle.RightCornersRounded, True, False)>
    <InlineData(CmdButton.ButtonCornersRoundingStyle.NoCornersRounded, True, True)>
    Public Sub PaintRoundsTheChosenCorners(ByVal style As CmdButton.ButtonCornersRoundingStyle, ByVal topLeft As Boolean, ByVal topRight As Boolean)
        Dim button As New CmdButton With {.ButtonCornerStyle = style, .ButtonCornerRadius = 5}
        ' The bitmap only supplies a Graphics object for the PaintEventArgs, and it matches the
        ' default 83 by 21 size.
        Using form = Hosted(button), image As New Bitmap(83, 21), g = Graphics.FromImage(image)
            Raise(button, "Paint", New PaintEventArgs(g, button.ClientRectangle))
            ' The points (2, 0) and (80, 0) lie within 5 pixels of the top-left and top-right
            ' corners, so each falls outside the region when that corner is rounded; the centre
            ' (41, 10) stays inside for every style.
            Assert.Equal(topLeft, button.Region.IsVisible(2, 0))
            Assert.Equal(topRight, button.Region.IsVisible(80, 0))
            Assert.True(button.Region.IsVisible(41, 10))
            Dim shape = button.Region
            Raise(button, "Paint", New PaintEventArgs(g, button.ClientRectangle))
            ' Assert.Same compares references, so even a new region of equal shape would fail
            ' here.
            Assert.Same(shape, button.Region)
        End Using
    End Sub

    <Fact>
    Public Sub DisablingShowsTheDisabledImageAndEnablingTheStateImage()
        Dim button As New CmdButton With {.ButtonClickBehavior = CmdButton.ButtonClickBehaveType.Toggle}
        Using Hosted(button)
            button.ButtonImageList = Images(6, New Size(83, 21))
            ' The state is set to down before disabling, so the test shows that disabling
            ' overrides it.
            button.ButtonState = CmdButton.ButtonStateType.ButtonDown
            button.Enabled = False
            ' A disabled control shows UpDisabled even while its state is down, and re-enabling
            ' returns to the image of the held state.
            Assert.Equal(CmdButton.ButtonImageIndex.UpDisabled, Shown(button))
            button.Enabled = True
            Assert.Equal(CmdButton.ButtonImageIndex.DownEnabled, Shown(button))
        End Using
    End Sub

    <Fact>
    Public Sub FocusUnderlinesAndTopCentresTheText()
        ' MiddleLeft differs from TopCenter, so both the switch on focus and its undoing can be
        ' observed.
        Dim button As New CmdButton With {.ButtonTextAlign = ContentAlignment.MiddleLeft}
        Using Hosted(button)
            Dim label = CType(Part(button, "lblText"), Label), focus = Part(button, "txtFocus")
            ' Focus changes are raised on the txtFocus part, and the label reacts to them.
            Raise(focus, "GotFocus", EventArgs.Empty)
            Assert.Equal(FontStyle.Underline, label.Font.Style)
            Assert.Equal(ContentAlignment.TopCenter, label.TextAlign)
            ' Losing focus restores the regular font and the alignment that was set, not a default
            ' alignment.
            Raise(focus, "LostFocus", EventArgs.Empty)
            Assert.Equal(FontStyle.Regular, label.Font.Style)
            Assert.Equal(ContentAlignment.MiddleLeft, label.TextAlign)
        End Using
    End Sub

    <Fact>
    Public Sub ButtonRefreshPutsBackThePlainImageOfTheState()
        Dim button As New CmdButton With {.ButtonClickBehavior = CmdButton.ButtonClickBehaveType.Toggle}
        Using Hosted(button)
            button.ButtonImageList = Images(6, New Size(83, 21))
            button.ButtonState = CmdButton.ButtonStateType.ButtonDown
            ' Hovering over a down toggle shows DownHighlighted, and ButtonRefresh then drops the
            ' highlight while keeping the state.
            Raise(Part(button, "picCanvas"), "MouseMove", Mouse(40, 10))
            Assert.Equal(CmdButton.ButtonImageIndex.DownHighlighted, Shown(button))
            button.ButtonRefresh()
            Assert.Equal(CmdButton.ButtonImageIndex.DownEnabled, Shown(button))
        End Using
    End Sub

End Class
