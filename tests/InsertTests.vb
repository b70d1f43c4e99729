''' <summary>
''' Text inserts, picture inserts, rim text, and moving them and the background with the mouse.
''' </summary>
Public Class InsertTests

    <Fact>
    Public Sub TextInsertGoesOverTheDiscInItsColourAndIsLockedAndDeleted()
        ' InsertText places insert 1 in red, bold 20-point sans serif; the test then expects the
        ' box at its starting point (6, 6), red in its image and the gradient showing at its
        ' corner.
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            InsertText(f, "Hello")
            Assert.Equal(New Point(6, 6), f.PictureBox1.Location)
            Assert.Contains(Color.Red.ToArgb(), Pixels(f.PictureBox1.Image))
            AssertShowsBackground(f, f.PictureBox1)

            ' The lock is reported through the tool tip. Button12 is then expected to clear the
            ' text and park the picture box at Top -150, above its container's top edge.
            f.CheckLockText.Checked = True
            Assert.Equal("Locked", f.ToolTip1.GetToolTip(f.PictureBox1))
            f.Button12.PerformClick()
            Assert.Equal("", f.TextBox1.Text)
            Assert.Equal(-150, f.PictureBox1.Top)

            ' With Text Insert 4 checked, the first text box taking focus serves insert 4.
            f.RadioButton4.Checked = True
            f.TextBox1.Focus()
            f.TextBox4.Text = "Four"
            ' PictureBox1 is parked off the disc by now, so only PictureBox4 is expected at (6,
            ' 6).
            f.ButtonInsert1.PerformClick()
            Assert.Equal(New Point(6, 6), f.PictureBox4.Location)
        End Using
    End Sub

    <Fact>
    Public Sub OpacityAndShadowChangeHowTheTextIsDrawn()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            InsertText(f, "Hello")
            ' At Opaque1 index 5 the test expects no pixel of the box image to keep pure red.
            f.Opaque1.SelectedIndex = 5
            Assert.DoesNotContain(Color.Red.ToArgb(), Pixels(f.PictureBox1.Image))
            ' The saved label blends the text with the background as the screen does, once.
            f.finalizeit(0)
            ' redness takes the largest R minus G over a set of ARGB values. CInt lifts the
            ' subtraction to Integer, since Byte minus Byte would overflow wherever G exceeds R.
            Dim redness As Func(Of IEnumerable(Of Integer), Integer) = Function(found) found.Max(Function(c) Color.FromArgb(c).R - CInt(Color.FromArgb(c).G))
            ' The tests map screen points to the label by multiplying by 6. This clone runs from
            ' the label's origin to the box's right and bottom edges times 6, so it holds the
            ' whole text.
            Dim label As Bitmap = labelbitmap.Clone(New Rectangle(0, 0, f.PictureBox1.Right * 6, f.PictureBox1.Bottom * 6), labelbitmap.PixelFormat)
            ' A second blend would pull the label's largest R minus G well below the screen's and
            ' fall outside this band of 20 either way.
            Assert.InRange(redness(Pixels(label)), redness(Pixels(f.PictureBox1.Image)) - 20, redness(Pixels(f.PictureBox1.Image)) + 20)
            f.Opaque1.SelectedIndex = 0
            ' With Opaque1 back at index 0, the shadow is expected in exact Color.Gray.
            f.CheckShadow.Checked = True
            Assert.Contains(Color.Gray.ToArgb(), Pixels(f.PictureBox1.Image))
            f.Align1.SelectedIndex = 2
            Assert.Equal(HorizontalAlignment.Center, f.TextBox1.TextAlign)
        End Using
    End Sub

    <Fact>
    Public Sub PictureInsertGoesInAtItsSizeUnlessTooLargeAndLetsTheBackgroundThrough()
        Dim d As String = Folder()
        ' The logo is white with a black 20 by 30 mark at (40, 10). Placed at (45, 45), the mark
        ' covers label points 85 to 104 across and 55 to 84 down, so (95, 70) is in the mark and
        ' (55, 55) in the white.
        Using logo As New Bitmap(100, 50)
            Graphics.FromImage(logo).Clear(Color.White)
            Graphics.FromImage(logo).FillRectangle(Brushes.Black, 40, 10, 20, 30)
            logo.Save(d & "/logo.bmp", Imaging.ImageFormat.Bmp)
        End Using
        Using f As Form1 = Opened(Picture(d & "/bg.jpg", 946, 710))
            Using New Dialogs("Open|" & d & "/logo.bmp")
                f.ButtonPict11.PerformClick()
            End Using
            Assert.Equal(New Rectangle(45, 45, 100, 50), f.PictureBox11.Bounds)
            Assert.Contains(Color.White.ToArgb(), Pixels(f.PictureBox11.Image))

            ' Size 6 would make the logo 600 by 300. The test expects it refused with one message
            ' and the width left at 100.
            f.TextPictSize11.Text = "6"
            Using answers As New Dialogs("OK")
                f.Button13.PerformClick()
                Assert.Contains("too large", answers.Said.Single())
            End Using
            Assert.Equal(100, f.PictureBox11.Width)
            ' The logo in place stays in the label, and Cancel in Select File keeps it.
            f.finalizeit(0)
            Assert.Equal(Color.Black.ToArgb(), labelbitmap.GetPixel(95 * 6, 70 * 6).ToArgb())
            Using New Dialogs("Cancel")
                f.ButtonPict11.PerformClick()
            End Using
            Assert.Equal(d & "/logo.bmp", f.PictureBox11.Tag)
            ' Size 1 restores the logo's own 100 by 50 before the transparency checks.
            f.TextPictSize11.Text = "1"
            f.Button13.PerformClick()

            ' Opaque11 index 0 is expected to drop the logo's white and keep its black, so the
            ' corner checked below shows the gradient, not white.
            f.Opaque11.SelectedIndex = 0
            Assert.DoesNotContain(Color.White.ToArgb(), Pixels(f.PictureBox11.Image))
            Assert.Contains(Color.Black.ToArgb(), Pixels(f.PictureBox11.Image))
            AssertShowsBackground(f, f.PictureBox11)
            ' In the saved label too: the background where the logo is white, black in its mark.
            f.finalizeit(0)
            Assert.NotEqual(Color.White.ToArgb(), labelbitmap.GetPixel(55 * 6, 55 * 6).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), labelbitmap.GetPixel(95 * 6, 70 * 6).ToArgb())
            ' Insert/Update takes the size just typed.
            f.TextPictSize11.Text = "0.5"
            ' ButtonPict12 reads TextPictSize11 again: 100 × 0.5 gives the width of 50.
            f.ButtonPict12.PerformClick()
            Assert.Equal(50, f.PictureBox11.Width)
        End Using
    End Sub

    <Fact>
    Public Sub RimTextIsDrawnRoundTheDiscInItsColour()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            f.TextBox7.Text = "RIM TEXT ROUND THE DISC"
            f.RimPrintTime.SelectedIndex = 3
            f.ComboBoxRim.SelectedIndex = 1
            ' ComboBoxRim index 1 is expected to give white letters. Button4 places the rim text,
            ' and finalizeit(0) renders the label that is checked below.
            f.Button4.PerformClick()
            f.finalizeit(0)
            ' From 12:00 clockwise: white letters along the top rim, none in the middle.
            Dim b As Bitmap = labelbitmap
            ' The label is 2834 pixels square, so 1417 is its middle row. Columns 1400 to 1999 and
            ' rows 0 to 199 cover the top rim just right of the centre line.
            Assert.True(Enumerable.Range(1400, 600).Any(Function(x) Enumerable.Range(0, 200).Any(Function(y) b.GetPixel(x, y).ToArgb() = Color.White.ToArgb())))
            Assert.False(Enumerable.Range(1000, 800).Any(Function(x) b.GetPixel(x, 1417).ToArgb() = Color.White.ToArgb()))
        End Using
    End Sub

    <Fact>
    Public Sub DraggingMovesAnUnlockedInsertOverItsNewBackgroundButNotALockedOne()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            InsertText(f, "Hello")
            ' Down at (5, 5) and Up at (105, 85) drag by (100, 80), so the insert goes from (6, 6)
            ' to (106, 86). LabelLocation shows x and y separated by two spaces.
            Mouse(f.PictureBox1, "Down", 5, 5)
            Mouse(f.PictureBox1, "Move", 105, 85)
            Mouse(f.PictureBox1, "Up", 105, 85)
            Assert.Equal(New Point(106, 86), f.PictureBox1.Location)
            Assert.Equal("106  86", f.LabelLocation.Text)
            AssertShowsBackground(f, f.PictureBox1)

            ' Once locked, the same kind of drag, by (50, 50), must leave it where it was.
            f.CheckLockText.Checked = True
            Mouse(f.PictureBox1, "Down", 5, 5)
            Mouse(f.PictureBox1, "Move", 55, 55)
            Mouse(f.PictureBox1, "Up", 55, 55)
            Assert.Equal(New Point(106, 86), f.PictureBox1.Location)
        End Using
    End Sub

    <Fact>
    Public Sub PanningTheBackgroundStopsAtItsEdgeAndNotWhileLocked()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            InsertText(f, "Hello")
            ' A drag from (200, 200) to (150, 400) asks for (-50, +200). The picture opens centred
            ' at Left -79, about half of 630 minus 473, so it ends at -129. Its 473 height equals
            ' the frame's, so Top stays 0.
            Mouse(f.PictureBox0, "Down", 200, 200)
            Mouse(f.PictureBox0, "Move", 150, 400)
            Mouse(f.PictureBox0, "Up", 150, 400)
            ' 630 wide and 473 high: it moves left by 50 and not down at all.
            Assert.Equal(New Point(-129, 0), f.PictureBox0.Location)
            AssertShowsBackground(f, f.PictureBox1)
            Mouse(f.PictureBox0, "Down", 200, 200)
            ' A drag by -700 would pass the right edge. Left stops at 473 - 630 = -157, where the
            ' picture's right edge meets the frame's.
            Mouse(f.PictureBox0, "Move", -500, 200)
            Mouse(f.PictureBox0, "Up", -500, 200)
            Assert.Equal(473 - 630, f.PictureBox0.Left)

            ' CheckBox1 is expected to lock the background: a further drag by 100 leaves Left at
            ' -157.
            f.CheckBox1.Checked = True
            Mouse(f.PictureBox0, "Down", 200, 200)
            Mouse(f.PictureBox0, "Move", 300, 200)
            Assert.Equal(473 - 630, f.PictureBox0.Left)
        End Using
    End Sub

End Class
