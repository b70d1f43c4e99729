''' <summary>
''' Save for CD printing and for a jewel case insert, reopening the .cpx, and Test Print.
''' </summary>
Public Class SaveTests

    ''' <summary>
    ''' A label with a panned background, a text insert (locked), a picture insert and white rim text.
    ''' </summary>
    Private Shared Function Label(ByVal d As String) As Form1
        ' This logo is all black and 100 by 50. At (45, 45) it covers (95, 70), which the saved
        ' label must show as black.
        Using logo As New Bitmap(100, 50)
            Graphics.FromImage(logo).Clear(Color.Black)
            logo.Save(d & "/logo.bmp", Imaging.ImageFormat.Bmp)
        End Using
        Dim f As Form1 = Opened(Picture(d & "/bg.jpg", 946, 710))
        ' The background is panned left by 30 before any insert, so a reopened .cpx must bring
        ' back the pan as well as the zoom.
        Mouse(f.PictureBox0, "Down", 200, 200)
        Mouse(f.PictureBox0, "Move", 170, 200)
        Mouse(f.PictureBox0, "Up", 170, 200)
        InsertText(f, "Hello, disc")
        ' Insert 1 is dragged by (100, 200), from (6, 6) to (106, 206), then locked, so the file
        ' must carry both its place and its lock.
        Mouse(f.PictureBox1, "Down", 5, 5)
        Mouse(f.PictureBox1, "Move", 105, 205)
        Mouse(f.PictureBox1, "Up", 105, 205)
        f.CheckLockText.Checked = True
        Using New Dialogs("Open|" & d & "/logo.bmp")
            f.ButtonPict11.PerformClick()
        End Using
        ' These are the same rim settings that give white letters along the top of the label.
        f.TextBox7.Text = "RIM TEXT ROUND THE DISC"
        f.RimPrintTime.SelectedIndex = 3
        f.ComboBoxRim.SelectedIndex = 1
        f.Button4.PerformClick()
        Return f
    End Function

    ''' <summary>
    ''' A pixel counts as white when it is above 250 in all three channels, so JPEG noise near pure
    ''' white still counts. The scan goes row by row and returns at the first hit. The Bitmap is
    ''' disposed on return, which releases the file.
    ''' </summary>
    Private Shared Function HasWhite(ByVal file As String, ByVal area As Rectangle) As Boolean
        Using b As New Bitmap(file)
            For y As Integer = area.Top To area.Bottom - 1
                For x As Integer = area.Left To area.Right - 1
                    If b.GetPixel(x, y).R > 250 And b.GetPixel(x, y).G > 250 And b.GetPixel(x, y).B > 250 Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    <Fact>
    Public Sub SaveForCDPrintingWritesTheLabelAt600DpiWithItsSpecificationAndReopens()
        Dim d As String = Folder()
        Using f As Form1 = Label(d)
            ' Button1 is expected to show a message before the save dialog, so OK comes first;
            ' answers go to the dialogs in the order they appear.
            Using New Dialogs("OK", "Save|" & d & "/label.bmp")
                f.Button1.PerformClick()
            End Using
            Using saved As New Bitmap(d & "/label.bmp")
                ' At 2834 pixels square, the label is six times the screen scale, as in 106 × 6
                ' and 206 × 6 + 40 below.
                Assert.Equal(New Size(2834, 2834), saved.Size)
                Assert.Equal(Imaging.ImageFormat.Bmp, saved.RawFormat)
                ' The text at its dragged place (106, 206) in red, the logo at (45, 45) in black.
                Assert.Equal(Color.Red.ToArgb(), Enumerable.Range(106 * 6, 300).Select(Function(x) saved.GetPixel(x, 206 * 6 + 40)).FirstOrDefault(Function(c) c.ToArgb() = Color.Red.ToArgb()).ToArgb())
                Assert.Equal(Color.Black.ToArgb(), saved.GetPixel(95 * 6, 70 * 6).ToArgb())
            End Using
            Assert.True(HasWhite(d & "/label.bmp", New Rectangle(1300, 0, 800, 200)))

            ' A fresh window opens label.cpx, written beside label.bmp under the same base name,
            ' and must rebuild every item.
            Using reopened As New Form1()
                reopened.Show()
                Using New Dialogs("Open|" & d & "/label.cpx")
                    reopened.Button7.PerformClick()
                End Using
                Assert.Equal(f.PictureBox0.Bounds, reopened.PictureBox0.Bounds)
                Assert.Equal(f.ComboBoxSize.SelectedIndex, reopened.ComboBoxSize.SelectedIndex)
                Assert.Equal("Hello, disc", reopened.TextBox1.Text)
                Assert.Equal(f.TextBox1.Font, reopened.TextBox1.Font)
                Assert.Equal(Color.Red.ToArgb(), reopened.TextBox1.ForeColor.ToArgb())
                Assert.Equal(New Point(106, 206), reopened.PictureBox1.Location)
                Assert.Equal("Locked", reopened.ToolTip1.GetToolTip(reopened.PictureBox1))
                Assert.Equal(f.PictureBox11.Bounds, reopened.PictureBox11.Bounds)
                Assert.Equal(d & "/logo.bmp", reopened.PictureBox11.Tag)
                Assert.Equal("RIM TEXT ROUND THE DISC", reopened.TextBox7.Text)
                Assert.Equal(1, reopened.ComboBoxRim.SelectedIndex)
                Assert.Equal(3, reopened.RimPrintTime.SelectedIndex)
                AssertShowsBackground(reopened, reopened.PictureBox1)
            End Using
            ' Reopened with another insert chosen, only the insert saved as locked is locked.
            f.RadioButton2.PerformClick()
            ' Reopening into this window after RadioButton2 must lock PictureBox1, the insert
            ' saved as locked, not the insert now selected.
            Using New Dialogs("Open|" & d & "/label.cpx")
                f.Button7.PerformClick()
            End Using
            Assert.Equal("", f.ToolTip1.GetToolTip(f.PictureBox2))
        End Using
    End Sub

    <Fact>
    Public Sub ATextInsertOfTwoLinesStaysOnItsLineOfTheSpecificationAndReopensWithTheItemsAfterIt()
        Dim d As String = Folder()
        ' Where a comma is the decimal sign too, as 8.25 points becomes 8,25.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The current culture is kept first so that it can be put back before the files are
        ' compared.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Using f As Form1 = Label(d)
            f.TextBox1.Text = ""
            ' Type sends WM_CHAR per character, and vbCr acts as Return, so the box holds two
            ' lines. The text is emptied first so none of the old text stays.
            Type(f.TextBox1, "Track List" & vbCr & "1. Intro")
            f.ButtonInsert1.PerformClick()
            Using New Dialogs("OK", "Save|" & d & "/label.jpg")
                f.Button1.PerformClick()
            End Using
        End Using
        Using reopened As New Form1()
            reopened.Show()
            Using New Dialogs("Open|" & d & "/label.cpx")
                reopened.Button7.PerformClick()
            End Using
            Assert.Equal(New String() {"Track List", "1. Intro"}, reopened.TextBox1.Lines)
            Assert.Equal("", reopened.TextBox2.Text)
            ' Empty TextBox2 with its 8.25-point size shows two things: the second line of insert
            ' 1 did not shift the items after it, and the size reads back despite the comma.
            Assert.Equal(8.25F, reopened.TextBox2.Font.Size)
            Assert.Equal(d & "/logo.bmp", reopened.PictureBox11.Tag)
            Assert.Equal("RIM TEXT ROUND THE DISC", reopened.TextBox7.Text)
            Assert.Equal("Locked", reopened.ToolTip1.GetToolTip(reopened.PictureBox1))
            Using New Dialogs("OK", "Save|" & d & "/again.jpg")
                reopened.Button1.PerformClick()
            End Using
        End Using
        Threading.Thread.CurrentThread.CurrentCulture = culture
        ' again.jpg yields again.cpx. Equal text shows that reading a .cpx and saving it again
        ' writes it unchanged.
        Assert.Equal(File.ReadAllText(d & "/label.cpx"), File.ReadAllText(d & "/again.cpx"))
    End Sub

    <Fact>
    Public Sub SaveChoosesTheFormatByExtensionAndRefusesTheBackgroundsOwnName()
        Dim d As String = Folder()
        Using f As Form1 = Label(d)
            ' MenuSaveCD needs no OK first, unlike Button1, since its first dialog is the save
            ' dialog.
            Using New Dialogs("Save|" & d & "/label.tif")
                f.MenuSaveCD.PerformClick()
            End Using
            Using saved As New Bitmap(d & "/label.tif")
                Assert.Equal(Imaging.ImageFormat.Tiff, saved.RawFormat)
            End Using
            Using New Dialogs("Save|" & d & "/label.jpg")
                f.MenuSaveCD.PerformClick()
            End Using
            Using saved As New Bitmap(d & "/label.jpg")
                Assert.Equal(Imaging.ImageFormat.Jpeg, saved.RawFormat)
            End Using
            ' label.cpx is deleted so that the check below, that a refused save writes no .cpx,
            ' starts from nothing.
            File.Delete(d & "/label.cpx")
            ' Saving under the background's own name is refused. The two OKs close the message
            ' boxes, and the last one carries the refusal.
            Using answers As New Dialogs("Save|" & d & "/bg.jpg", "OK", "OK")
                f.MenuSaveCD.PerformClick()
                Assert.Contains("cannot be the same as the original", answers.Said.Last())
            End Using
            ' bg.jpg is still 946 by 710, so the label did not overwrite it.
            Assert.Equal(New Size(946, 710), Image.FromFile(d & "/bg.jpg").Size)
            ' A save refused, cancelled or failed writes no .cpx, nor any file.
            Assert.False(File.Exists(d & "/label.cpx"))
            ' The current folder's file list is compared before and after a cancelled save.
            Dim here() As String = Directory.GetFiles(".")
            Using New Dialogs("Cancel")
                f.MenuSaveCD.PerformClick()
            End Using
            Assert.Equal(here, Directory.GetFiles("."))
            ' /proc takes no new files, so the save fails and exactly one message reports it.
            Using answers As New Dialogs("Save|/proc/label.jpg", "OK")
                f.MenuSaveCD.PerformClick()
                Assert.Contains("could not be saved", answers.Said.Single())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SaveForAJewelCaseInsertLeavesOutTheRimText()
        Dim d As String = Folder()
        Using f As Form1 = Label(d)
            ' Yes accepts the warning about the rim text, and the name then goes to the save
            ' dialog.
            Using answers As New Dialogs("Yes", "Save|" & d & "/insert.bmp")
                f.MenuSaveInsert.PerformClick()
                Assert.Contains("rim text will be excluded", answers.Said.First())
            End Using
            Using saved As New Bitmap(d & "/insert.bmp")
                Assert.Equal(New Size(2870, 2870), saved.Size)
            End Using
            ' The top band that holds white rim letters on the CD label must hold none on this
            ' 2870-pixel insert.
            Assert.False(HasWhite(d & "/insert.bmp", New Rectangle(1300, 0, 800, 200)))
            Assert.True(File.Exists(d & "/insert.cpx"))
        End Using
    End Sub

    ''' <summary>
    ''' Gives the page handler a page of 8.5 x 11 inches at 100 dpi and keeps what it drew there.
    ''' </summary>
    Private Class Paper
        Inherits Printing.PrintController
        ''' <summary>
        ''' Each started page adds one bitmap here, so a test can count the pages and read their
        ''' pixels.
        ''' </summary>
        Friend ReadOnly Pages As New List(Of Bitmap)

        ''' <summary>
        ''' The print document's page handler draws on the Graphics returned here, an in-memory
        ''' bitmap in place of a printer. At 100 dpi one pixel is one hundredth of an inch, the unit
        ''' that print coordinates use.
        ''' </summary>
        Public Overrides Function OnStartPage(ByVal document As Printing.PrintDocument, ByVal e As Printing.PrintPageEventArgs) As Graphics
            Dim page As New Bitmap(850, 1100)
            page.SetResolution(100, 100)
            Pages.Add(page)
            Dim g As Graphics = Graphics.FromImage(page)
            ' Cleared to white first, so any pixel that is not white was drawn by the page
            ' handler.
            g.Clear(Color.White)
            Return g
        End Function
    End Class

    <Fact>
    Public Sub TestPrintPutsTheWholeLabelOnOnePageAt472Inches()
        Using f As Form1 = Label(Folder())
            Dim paper As New Paper()
            ' The controller is set before Button10, so Test Print draws onto Paper and not a
            ' printer.
            f.PrintDocument1.PrintController = paper
            Using New Dialogs("OK")
                f.Button10.PerformClick()
            End Using
            Dim page As Bitmap = paper.Pages.Single()
            ' 2834 pixels at 600 dpi are 4.72 inches: 472 of the page's hundredths of an inch.
            Assert.NotEqual(Color.White.ToArgb(), page.GetPixel(470, 470).ToArgb())
            ' (470, 470) lies inside the 472-unit label, (475, 475) just past its corner, and
            ' (200, 480) below it.
            Assert.Equal(Color.White.ToArgb(), page.GetPixel(475, 475).ToArgb())
            Assert.Equal(Color.White.ToArgb(), page.GetPixel(200, 480).ToArgb())
        End Using
    End Sub

End Class
