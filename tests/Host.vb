' Mono's Windows Forms crashed when two test classes drove it at once, so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Hosts a CmdButton on a form and raises input through the protected On* methods of the control
''' or of its parts, as Windows Forms does for a real form.
''' </summary>
Friend Module Host

    ''' <summary>
    ''' The colour of each image that Images makes, in ButtonImageIndex order.
    ''' </summary>
    Public ReadOnly Palette As Color() = {Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Cyan, Color.Magenta}

    ''' <summary>
    ''' Shows the button on a new form; disposing the form disposes the button.
    ''' </summary>
    Public Function Hosted(ByVal button As CmdButton) As Form
        Dim form As New Form
        form.Controls.Add(button)
        form.Show()
        Return form
    End Function

    Public Function Part(ByVal button As CmdButton, ByVal name As String) As Control
        Return button.Controls.Find(name, True)(0)
    End Function

    Public Sub Raise(ByVal target As Control, ByVal eventName As String, ByVal args As EventArgs)
        GetType(Control).GetMethod("On" & eventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Public Function Mouse(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    ''' <summary>
    ''' A left press and release at the same point of the target.
    ''' </summary>
    Public Sub Click(ByVal target As Control, ByVal x As Integer, ByVal y As Integer)
        Raise(target, "MouseDown", Mouse(x, y))
        Raise(target, "MouseUp", Mouse(x, y))
    End Sub

    ''' <summary>
    ''' An image list of plain images, each filled with its colour of the palette.
    ''' </summary>
    Public Function Images(ByVal count As Integer, ByVal size As Size) As ImageList
        Dim list As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = size}
        For index = 0 To count - 1
            Dim image As New Bitmap(size.Width, size.Height)
            Using g = Graphics.FromImage(image)
                g.Clear(Palette(index))
            End Using
            list.Images.Add(image)
        Next
        Return list
    End Function

    ''' <summary>
    ''' The index of the image that the canvas shows, told by its colour.
    ''' </summary>
    Public Function Shown(ByVal button As CmdButton) As CmdButton.ButtonImageIndex
        Dim pixel = CType(CType(Part(button, "picCanvas"), PictureBox).Image, Bitmap).GetPixel(1, 1).ToArgb()
        Return CType(Array.FindIndex(Palette, Function(c) c.ToArgb() = pixel), CmdButton.ButtonImageIndex)
    End Function

End Module
