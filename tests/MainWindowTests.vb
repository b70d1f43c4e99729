''' <summary>
''' Start, Open File (a picture, or Cancel) and the zoom.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartsWithMostOptionsDimmed()
        ' With no background open, only Open File, Help, Send Order and their menu items are
        ' expected to be usable.
        Using f As New Form1()
            f.Show()
            For Each dimmed As Control In New Control() {f.GroupBox1, f.GroupBox3, f.GroupBox4, f.Button1, f.Button3, f.Button10, f.Button14, f.Button15, f.ComboBoxSize, f.CheckBox1}
                Assert.False(dimmed.Enabled, dimmed.Name)
            Next
            Assert.False(f.MenuEdit.Enabled Or f.FileSave.Enabled)
            Assert.True(f.Button7.Enabled And f.Button9.Enabled And f.Button16.Enabled And f.FileOpen.Enabled And f.HelpHelp.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpenFitsThePictureToTheDiscAndCancelGivesABlankWhiteOne()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            ' Wider than high: the height fills the 473-pixel disc frame and the width keeps the aspect.
            Assert.Equal(New Size(630, 473), f.PictureBox0.Size)
            Assert.Equal(67, f.ComboBoxSize.Items(0))
            Assert.Equal(0, f.ComboBoxSize.SelectedIndex)
            Assert.True(f.GroupBox1.Enabled And f.Button1.Enabled And f.FileSave.Enabled)
            ' The hub's outline is drawn over the disc centre.
            Assert.Equal(Color.DarkGray.ToArgb(), CType(f.PictureBox_hub.Image, Bitmap).GetPixel(6, 76).ToArgb())

            ' Cancelling Open File is expected to leave a blank white 473-pixel square.
            Using New Dialogs("Cancel")
                f.Button7.PerformClick()
            End Using
            Assert.Equal(New Size(473, 473), f.PictureBox0.Size)
            Assert.Equal(Color.White.ToArgb(), CType(f.PictureBox0.Image, Bitmap).GetPixel(100, 400).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ZoomResizesTheBackgroundAndRedrawsThePlacedInserts()
        Using f As Form1 = Opened(Picture(Folder() & "/bg.jpg", 946, 710))
            InsertText(f, "Hi")
            ' Index 20 gives 823 by 618, about 0.87 of 946 by 710. The picture is centred again:
            ' (823 - 473) / 2 = 175 and (618 - 473) / 2 = 72.5, which lands at -72.
            f.ComboBoxSize.SelectedIndex = 20
            Assert.Equal(New Size(823, 618), f.PictureBox0.Size)
            Assert.Equal(New Point(-175, -72), f.PictureBox0.Location)
            AssertShowsBackground(f, f.PictureBox1)
        End Using
    End Sub

End Class
