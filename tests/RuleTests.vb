''' <summary>
''' The rules and branches that the jobs rest on.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' The test runs with and without an image list, so the state rule must hold even when there
    ''' are no images to show.
    ''' </summary>
    <Theory, InlineData(True), InlineData(False)>
    Public Sub ReleaseOutsideRestoresTheCachedStateAndRaisesNoClick(ByVal withImages As Boolean)
        Dim button As New CmdButton With {.ButtonClickBehavior = CmdButton.ButtonClickBehaveType.Toggle}, clicks = 0
        AddHandler button.ButtonMouseClick, Sub(sender) clicks += 1
        Using Hosted(button)
            If withImages Then button.ButtonImageList = Images(6, New Size(83, 21))
            Dim canvas = Part(button, "picCanvas")
            Raise(canvas, "MouseDown", Mouse(40, 10))
            ' The release at X 200 lies beyond the 83-wide control, so it is not a click: no event
            ' is raised, and the toggle returns to the state it held before the press.
            Raise(canvas, "MouseUp", Mouse(200, 10))
            Assert.Equal(0, clicks)
            Assert.Equal(CmdButton.ButtonStateType.ButtonUp, button.ButtonState)
            If withImages Then Assert.Equal(CmdButton.ButtonImageIndex.UpEnabled, Shown(button))
        End Using
    End Sub

    <Fact>
    Public Sub SettingButtonStateOnANormalButtonIsIgnored()
        Dim button As New CmdButton
        Using Hosted(button)
            button.ButtonImageList = Images(6, New Size(83, 21))
            ' A normal button ignores a direct state change, keeping ButtonUp and its UpEnabled
            ' image.
            button.ButtonState = CmdButton.ButtonStateType.ButtonDown
            Assert.Equal(CmdButton.ButtonStateType.ButtonUp, button.ButtonState)
            Assert.Equal(CmdButton.ButtonImageIndex.UpEnabled, Shown(button))
        End Using
    End Sub

    <Fact>
    Public Sub ARadiusBelowOneIsTakenAsOne()
        Dim button As New CmdButton With {.ButtonCornerRadius = 0}
        Using form = Hosted(button), image As New Bitmap(83, 21), g = Graphics.FromImage(image)
            ' A radius of 0 must still paint and produce a region that holds the centre point (41,
            ' 10).
            Raise(button, "Paint", New PaintEventArgs(g, button.ClientRectangle))
            Assert.True(button.Region.IsVisible(41, 10))
        End Using
    End Sub

End Class
