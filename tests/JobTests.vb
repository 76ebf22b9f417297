''' <summary>
''' One test a job of ../shared/JOBS.md, each through a CmdButton hosted on a form.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub ShowsDefaultTextAndCanvasSizeOnLoad()
        Using form As New Form, button As New CmdButton
            form.Controls.Add(button)
            form.Show()
            Dim label = button.Controls.Find("lblText", True)(0)
            Assert.Equal("Button Text", label.Text)
            Assert.Equal(New Size(83, 21), button.Size)
        End Using
    End Sub

End Class
