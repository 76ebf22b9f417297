''' <summary>
''' A form that hosts a normal and a toggle CmdButton; each click writes the button's text and state.
''' </summary>
Public Class ExampleForm
    Inherits Form

    ''' <summary>
    ''' Both fields are declared WithEvents so that the one handler below can list both buttons in
    ''' its Handles clause.
    ''' </summary>
    Private WithEvents cmdNormal As New CmdButton.CmdButton
    Private WithEvents cmdToggle As New CmdButton.CmdButton

    Public Sub New()
        Text = "CmdButton example"
        ClientSize = New Size(230, 80)
        With cmdNormal
            ' Each button gets its own list of six 90 by 24 images; the tests expect the image
            ' size to set the control's size.
            .ButtonImageList = StateImages()
            .ButtonText = "Normal"
            ' The buttons are 90 wide at X 20 and X 120, which leaves a 10-pixel gap between them
            ' and a 20-pixel margin in the 230-wide client area.
            .Location = New Point(20, 28)
        End With
        With cmdToggle
            .ButtonClickBehavior = CmdButton.CmdButton.ButtonClickBehaveType.Toggle
            .ButtonImageList = StateImages()
            ' The icon list holds a single 12 by 12 image, so index 0 is the only valid choice.
            .ButtonIconList = New ImageList With {.ImageSize = New Size(12, 12)}
            .ButtonIconList.Images.Add(Filled(Color.OrangeRed, New Size(12, 12)))
            .ButtonIconIndex = 0
            .ButtonToolTip = "Stays down until clicked again"
            .ButtonText = "Toggle"
            .Location = New Point(120, 28)
        End With
        Controls.Add(cmdNormal)
        Controls.Add(cmdToggle)
    End Sub

    ''' <summary>
    ''' Six plain images in ButtonImageIndex order: UpEnabled, UpHighlighted, UpDisabled, DownEnabled,
    ''' DownHighlighted and DownDisabled.
    ''' </summary>
    Private Shared Function StateImages() As ImageList
        Dim list As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(90, 24)}
        ' The colours must stay in this order, because the position of each image picks the state
        ' that shows it.
        For Each colour In {Color.LightSteelBlue, Color.LightSkyBlue, Color.Gainsboro, Color.SteelBlue, Color.DodgerBlue, Color.DarkGray}
            list.Images.Add(Filled(colour, list.ImageSize))
        Next
        Return list
    End Function

    Private Shared Function Filled(ByVal colour As Color, ByVal size As Size) As Bitmap
        Dim image As New Bitmap(size.Width, size.Height)
        Using g = Graphics.FromImage(image)
            g.Clear(colour)
        End Using
        Return image
    End Function

    Private Sub cmd_ButtonMouseClick(ByVal sender As Object) Handles cmdNormal.ButtonMouseClick, cmdToggle.ButtonMouseClick
        ' The event passes only the sender, so the cast recovers which of the two buttons was
        ' clicked.
        Dim button = CType(sender, CmdButton.CmdButton)
        Console.WriteLine(button.ButtonText & ": " & button.ButtonState.ToString())
    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on its UI thread.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main()
        Application.Run(New ExampleForm)
    End Sub

End Class
