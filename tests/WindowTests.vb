''' <summary>
''' Preview, Create Shapes, Help, Drive Serial Number, Send Order, Clear, the Edit menu and Exit.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub PreviewShowsTheRenderedLabelWholeOrInFullDetail()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            InsertText(f, "Hello")
            ' Button15 opens the preview as a separate Form3, found through Application.OpenForms.
            f.Button15.PerformClick()
            Dim preview As Form3 = Application.OpenForms.OfType(Of Form3)().Single()
            Assert.Equal(New Size(2834, 2834), preview.PictureBox1.Image.Size)
            Assert.Contains(Color.Red.ToArgb(), Pixels(preview.PictureBox1.Image))
            ' Unchecked, the image box is fitted to the panel. Checking CheckBox1 shows it at its
            ' full 2834 pixels.
            Assert.Equal(preview.Panel1.ClientSize, preview.PictureBox1.Size)
            preview.CheckBox1.Checked = True
            Assert.Equal(New Size(2834, 2834), preview.PictureBox1.Size)
            ' Button1 closes the preview.
            preview.Button1.PerformClick()
            Assert.Empty(Application.OpenForms.OfType(Of Form3)())
        End Using
    End Sub

    <Fact>
    Public Sub ShapesAreDrawnAtTheirSizeInInchesAndGoInAsPictureInserts()
        Dim d As String = Folder()
        Using shapes As New Form4()
            shapes.Show()
            ' Shape index 1 at 1 by 0.5 inches gives 100 by 50 pixels, so shapes are drawn at 100
            ' pixels per inch. shapecolor is set directly, with no colour dialog.
            shapes.ComboBox1.SelectedIndex = 1
            shapes.TextBox1.Text = "1"
            shapes.TextBox2.Text = "0.5"
            shapes.shapecolor = Color.Blue
            shapes.Button2.PerformClick()
            ' Same, not Equal: the preview box must show the shape bitmap itself.
            Assert.Same(shapes.shape, shapes.PictureBox1.Image)
            Assert.Equal(New Size(100, 50), shapes.shape.Size)
            Assert.Equal(Color.Blue.ToArgb(), shapes.shape.GetPixel(50, 25).ToArgb())
            ' Button3 saves the shape, and the file is opened below as picture insert 11.
            Using New Dialogs("Save|" & d & "/area.bmp")
                shapes.Button3.PerformClick()
            End Using

            ' Shape index 2 with ComboBox2 index 3 is expected to draw only an edge: blue at x 1
            ' and white at x 6 inside it.
            shapes.ComboBox1.SelectedIndex = 2
            shapes.ComboBox2.SelectedIndex = 3
            shapes.Button2.PerformClick()
            Assert.Equal(Color.Blue.ToArgb(), shapes.shape.GetPixel(1, 25).ToArgb())
            Assert.Equal(Color.White.ToArgb(), shapes.shape.GetPixel(6, 25).ToArgb())
        End Using
        Using f As Form1 = Opened(Picture(d & "/bg.jpg", 946, 710))
            Using New Dialogs("Open|" & d & "/area.bmp")
                f.ButtonPict11.PerformClick()
            End Using
            ' The saved shape goes in at the 100 by 50 it was drawn at.
            Assert.Equal(New Size(100, 50), f.PictureBox11.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ShapesWiderAndHigherThan75InchesAreRefused()
        Using shapes As New Form4()
            shapes.Show()
            ' 5 by 3 inches is refused with a message naming 7.5 inches, and shape stays Nothing.
            shapes.TextBox1.Text = "5"
            shapes.TextBox2.Text = "3"
            Using answers As New Dialogs("OK")
                shapes.Button2.PerformClick()
                Assert.Contains("7.5 inches", answers.Said.Single())
            End Using
            Assert.Null(shapes.shape)
        End Using
    End Sub

    <Fact>
    Public Sub AGradientBackgroundRunsFromTheColourToNearWhiteAndOpensFittedToTheDisc()
        Dim d As String = Folder()
        Using shapes As New Form4()
            shapes.Show()
            ' Index 6 draws a gradient 2838 pixels square, 473 × 6. Navy is (0, 0, 128), so a top
            ' pixel with B minus R between 120 and 128 is close to the chosen colour.
            shapes.ComboBox1.SelectedIndex = 6
            shapes.shapecolor = Color.Navy
            shapes.Button2.PerformClick()
            Assert.Equal(New Size(2838, 2838), shapes.shape.Size)
            Dim top As Color = shapes.shape.GetPixel(1400, 0)
            Dim bottom As Color = shapes.shape.GetPixel(1400, 2837)
            Assert.InRange(top.B - top.R, 120, 128)
            Assert.True(bottom.R > 240 And bottom.G > 240 And bottom.B > 240)
            Using New Dialogs("Save|" & d & "/gradient.bmp")
                shapes.Button3.PerformClick()
            End Using
        End Using
        ' A square picture matches the 473 frame, so it opens at (0, 0) with no overflow to
        ' centre.
        Using f As Form1 = Opened(d & "/gradient.bmp")
            Assert.Equal(New Rectangle(0, 0, 473, 473), f.PictureBox0.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub HelpShowsTheHelpTextKeepsACopyOpensItsLinksAndPrintsItsText()
        Dim copy As String = Path.Combine(Application.StartupPath, "LorlaTra.rtf")
        ' The copy is deleted first, so its presence afterwards shows that Help wrote it.
        File.Delete(copy)
        ' Commands puts scripts named xdg-open and lp first on PATH, each keeping what it is
        ' handed, so links and printing are caught without a browser or printer.
        Using f As New Form1(), shell As New Commands("xdg-open", "lp")
            f.Show()
            f.Button9.PerformClick()
            Dim help As FormHelp = Application.OpenForms.OfType(Of FormHelp)().Single()
            Assert.Contains("Start a New CD Label Project", help.RichTextBox1.Text)
            Assert.True(File.Exists(copy))

            ' The caret is put on the link and scrolled into view, and DoEvents lets the box lay
            ' out. GetPositionFromCharIndex then gives the link's current place, and the mouse is
            ' moved and pressed just inside its fourth character.
            help.RichTextBox1.Select(help.RichTextBox1.Text.IndexOf("www.labelorders.example"), 0)
            help.RichTextBox1.ScrollToCaret()
            Application.DoEvents()
            Dim link As Point = help.RichTextBox1.GetPositionFromCharIndex(help.RichTextBox1.SelectionStart + 3)
            Mouse(help.RichTextBox1, "Move", link.X + 2, link.Y + 4)
            Mouse(help.RichTextBox1, "Down", link.X + 2, link.Y + 4)
            Assert.Equal("www.labelorders.example", shell.Handed("xdg-open"))
            ' Following a link must leave Help open.
            Assert.True(help.Visible)

            ' Button2 prints: lp must get the plain text, with no RTF control words.
            help.Button2.PerformClick()
            Assert.Contains("Step 1: Open File", shell.Handed("lp"))
            Assert.DoesNotContain("\par", shell.Handed("lp"))
            help.Button1.PerformClick()
            Assert.Empty(Application.OpenForms.OfType(Of FormHelp)())
        End Using
    End Sub

    <Fact>
    Public Sub DriveSerialNumberIsTheDeviceNumberOfTheVolume()
        ' stat -c %d / prints the device number of the root file system, which the drive serial
        ' number must equal.
        Dim stat As Process = Process.Start(New ProcessStartInfo("stat", "-c %d /") With {.RedirectStandardOutput = True, .UseShellExecute = False})
        Dim expected As Integer = CInt(stat.StandardOutput.ReadToEnd().Trim())
        Assert.Equal(expected, GetDriveSerial())
        Using f As New Form1(), answers As New Dialogs("OK")
            f.Show()
            ' MenuItem3 shows the same number in a message box.
            f.MenuItem3.PerformClick()
            Assert.Equal("Drive Serial Number: " & expected, answers.Said.Single())
        End Using
    End Sub

    <Fact>
    Public Sub SendOrderOpensTheOrderPageThroughTheShell()
        Using f As New Form1(), answers As New Dialogs("OK"), shell As New Commands("xdg-open")
            f.Show()
            ' Button16 shows a message, which OK answers, and hands the order page to xdg-open.
            f.Button16.PerformClick()
            Assert.StartsWith("Now accessing", answers.Said.Single())
            Assert.Equal("www.labelshop.example", shell.Handed("xdg-open"))
        End Using
    End Sub

    <Fact>
    Public Sub ClearResetsEveryItemOnlyAfterOK()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            InsertText(f, "Hello")
            f.CheckLockText.Checked = True
            f.TextBox7.Text = "rim"
            ' Button14 asks before clearing, and Cancel must leave the text as it was.
            Using New Dialogs("Cancel")
                f.Button14.PerformClick()
            End Using
            Assert.Equal("Hello", f.TextBox1.Text)
            Using New Dialogs("OK")
                f.Button14.PerformClick()
            End Using
            ' After OK, both texts are empty, the box is parked at Top -150, the lock tool tip is
            ' gone and the text colour is back to black.
            Assert.Equal("", f.TextBox1.Text & f.TextBox7.Text)
            Assert.Equal(-150, f.PictureBox1.Top)
            Assert.Equal("", f.ToolTip1.GetToolTip(f.PictureBox1))
            Assert.Equal(Color.Black, f.TextBox1.ForeColor)
            ' The first zoom change after Clear takes effect.
            Dim width As Integer = f.PictureBox0.Width
            ' Index 8 must change the width at once.
            f.ComboBoxSize.SelectedIndex = 8
            Assert.NotEqual(width, f.PictureBox0.Width)
        End Using
    End Sub

    <Fact>
    Public Sub EditMenuCutsCopiesPastesAndUndoesInTheFocusedTextBox()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            ' ActiveControl makes TextBox7 the box that the Edit commands act on.
            f.ActiveControl = f.TextBox7
            f.TextBox7.Text = "rim words"
            f.TextBox7.Select(0, 4)
            ' Cutting "rim " leaves "words", and pasting at 5 appends it. Copying 0 to 5 puts
            ' "words" on the clipboard, and Undo is then expected to give back "rim words".
            f.EditCut.PerformClick()
            Assert.Equal("words", f.TextBox7.Text)
            f.TextBox7.Select(5, 0)
            f.EditPaste.PerformClick()
            Assert.Equal("wordsrim ", f.TextBox7.Text)
            f.TextBox7.Select(0, 5)
            f.EditCopy.PerformClick()
            Assert.Equal("words", Clipboard.GetText())
            f.EditUndo.PerformClick()
            Assert.Equal("rim words", f.TextBox7.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExitAsksFirstAndCancelKeepsTheProgramOpen()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            ' Button3 and FileExit each ask once. The two Cancels answer both questions, and the
            ' window must stay open.
            Using answers As New Dialogs("Cancel", "Cancel")
                f.Button3.PerformClick()
                f.FileExit.PerformClick()
                Assert.All(answers.Said, Sub(said) Assert.StartsWith("Are you sure", said))
                Assert.Equal(2, answers.Said.Count)
            End Using
            Assert.True(f.Visible)
        End Using
    End Sub

End Class
