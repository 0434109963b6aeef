''' <summary>
''' Checks the two controls directly, without a designer. One test reaches the FolderPicker's single
''' child TextBox to show that typed text is its SelectedPath and that Multiline is passed straight
''' to that box. The other shows a TextboxCue on a real form and counts screen pixels of exactly the
''' GrayText colour: none before a prompt is set, some once it is set, and none after text is typed,
''' while Text stays empty with the prompt showing. GrayPixels pumps messages and sleeps about 200
''' ms before each capture so that pending paints are drawn first.
''' </summary>
Public Class ControlTests

    <Fact>
    Public Sub TypedPathIsSelectedPathAndMultilineReachesTheBox()
        Using picker As New FolderPicker()
            Dim box As TextBox = picker.Controls.OfType(Of TextBox)().Single()
            box.Text = "/tmp/typed"
            Assert.Equal("/tmp/typed", picker.SelectedPath)
            picker.Multiline = True
            Assert.True(box.Multiline)
        End Using
    End Sub

    <Fact>
    Public Sub PromptIsDrawnOnlyWhileTheBoxIsEmpty()
        Using form As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0)},
              cue As New TextboxCue With {.Width = 200}
            form.Controls.Add(cue)
            form.Show()
            Assert.Equal(0, GrayPixels(cue))
            cue.TextPrompt = "Search prompt"
            Assert.True(GrayPixels(cue) > 0)
            Assert.Equal("", cue.Text)
            cue.Text = "typed"
            Assert.Equal(0, GrayPixels(cue))
        End Using
    End Sub

    Private Shared Function GrayPixels(ByVal box As Control) As Integer
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
        Dim count As Integer = 0
        Using shot As New Bitmap(box.Width, box.Height), g As Graphics = Graphics.FromImage(shot)
            g.CopyFromScreen(box.PointToScreen(Point.Empty), Point.Empty, box.Size)
            For x As Integer = 0 To shot.Width - 1
                For y As Integer = 0 To shot.Height - 1
                    If shot.GetPixel(x, y).ToArgb() = SystemColors.GrayText.ToArgb() Then count += 1
                Next
            Next
        End Using
        Return count
    End Function

End Class
