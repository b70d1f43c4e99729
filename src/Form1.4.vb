Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Draws TextBox7's text one character at a time around a circle on PictureBox0's screen
    ''' surface. The drawing is not kept, so any repaint of PictureBox0 erases it, and callers
    ''' redraw after refreshing.
    ''' </summary>
    Private Sub draw_rim()
        ' A failing step is skipped and the loop carries on with the next line.
        On Error Resume Next
        Dim flip As Integer
        Dim slength, txr As Single
        Dim s2 As SolidBrush
        Dim mycolor As Color
        Dim myFont As Font
        Dim i As Integer
        Dim mString, nString As String
        Dim szf As SizeF
        Dim x As Integer
        Dim Dpast As Single
        Dim psum As Single
        Dim pi As Single = 3.14
        Dim po, px, pxx, counting As Single
        Dim t1 As String
        ' Indexes 0-11 draw the text forward with a 6-pixel inset. Indexes 12-23 draw it reversed
        ' and turned the other way, with an 18-pixel inset.
        If RimPrintTime.SelectedIndex < 12 Then
            t1 = TextBox7.Text
            x = 6
            flip = 0
        Else
            t1 = StrReverse(TextBox7.Text)
            x = 18
            flip = 1
        End If
        If ComboBoxRim.SelectedIndex = 1 Then
            mycolor = Color.White
        ElseIf ComboBoxRim.SelectedIndex = 2 Then
            mycolor = Color.Gray
        Else
            mycolor = Color.Black
        End If
        s2 = New SolidBrush(System.Drawing.Color.FromArgb(255, mycolor))
        myFont = New Font("Arial", 8, FontStyle.Regular)
        ' Start angles step 30 degrees per index. Indexes 9-11 and 21-23 use -90, -60 and -30
        ' instead of 270, 300 and 330, so the angle stays in the -90 to under-270 range that the
        ' wrap below keeps.
        Select Case RimPrintTime.SelectedIndex
            Case 0
                Dpast = 0
            Case 1
                Dpast = 30
            Case 2
                Dpast = 60
            Case 3
                Dpast = 90
            Case 4
                Dpast = 120
            Case 5
                Dpast = 150
            Case 6
                Dpast = 180
            Case 7
                Dpast = 210
            Case 8
                Dpast = 240
            Case 9
                Dpast = -90
            Case 10
                Dpast = -60
            Case 11
                Dpast = -30
            Case 12
                Dpast = 0
            Case 13
                Dpast = 30
            Case 14
                Dpast = 60
            Case 15
                Dpast = 90
            Case 16
                Dpast = 120
            Case 17
                Dpast = 150
            Case 18
                Dpast = 180
            Case 19
                Dpast = 210
            Case 20
                Dpast = 240
            Case 21
                Dpast = -90
            Case 22
                Dpast = -60
            Case 23
                Dpast = -30
        End Select

        ' Radius of the text circle. With w = 500 it is 244 for forward text and 232 for reversed
        ' text, matching the larger inset.
        If flip = 0 Then
            txr = (w - 12) / 2
        Else
            txr = (w - 36) / 2
        End If

        For i = 1 To t1.Length
            mString = Mid(t1, i, 1)
            If flip = 0 Then
                szf = g15.MeasureString(mString, myFont)
            Else
                nString = Mid(t1, i - 1, 1)
                szf = g15.MeasureString(mString, myFont)
                szf = g15.MeasureString(nString, myFont)
            End If
            ' The angle is measured clockwise from the left edge: 0 degrees lands at (0, txr), 90
            ' at (txr, 0) and 180 at (2 * txr, txr).
            po = (Dpast * pi) / 180
            px = Math.Sin(po)
            pxx = txr * px
            ' The root gives txr times the absolute cosine, so the branch below picks the left
            ' half up to 90 degrees and the right half beyond it.
            counting = System.Math.Sqrt((txr * txr) - (pxx * pxx))
            If Dpast <= 90 Then
                counting = txr - counting
                pxx = txr - pxx
            ElseIf Dpast > 90 Then
                counting = txr + counting
                pxx = txr - pxx
            End If
            g15.ResetTransform()
            ' Subtracting PictureBox0's Left and Top maps circle coordinates into the picture box,
            ' whose origin sits off the square when the scaled image overhangs it.
            g15.TranslateTransform((counting - PictureBox0.Left) + x, (pxx - PictureBox0.Top) + x)
            ' Small extra turn based on glyph width. A 10-pixel glyph with w = 500 gives 10 / 500
            ' * 82 / 2 = 0.82 degrees.
            psum = szf.Width / w * (szf.Width + 72) / 2
            If flip = 0 Then
                g15.RotateTransform((Dpast - 90) + psum)
            Else
                g15.RotateTransform((Dpast + 90) - psum)
            End If
            ' The advance is the glyph width less 3.555 pixels, and never below 3.555.
            slength = szf.Width - 3.555
            If slength < 3.555 Then
                slength = 3.555
            End If
            ' Converts the advance to degrees on a half circle of (w - 12) * pi / 2 pixels. With w
            ' = 500, an advance of 6.445 adds about 1.5 degrees. Reversed text uses the same
            ' circle size here.
            Dpast = Dpast + (slength * (180 / ((w - 12) * pi / 2)))
            ' Keeps the angle below 270 so the Dpast <= 90 and > 90 branches pick the right half
            ' for the next character.
            If Dpast >= 270 Then
                Dpast = Dpast - 360
            End If
            g15.DrawString(mString, myFont, s2, 0, 0)
            g15.ResetTransform()
            ' Lets the form repaint and handle input between characters.
            Application.DoEvents()
        Next i
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        Dim Answer As MsgBoxResult
        ' End ends the program at once, so this prompt is the only point where unsaved work can
        ' still be kept.
        Answer = MsgBox("Are you sure you want to close the program.  To save the entries you should click on the Save button before you close the program.", MsgBoxStyle.OKCancel)
        If Answer = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        End
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        ' A new Graphics is taken each time. The Refresh clears any earlier rim, and blank rim
        ' text leaves it cleared.
        g15 = PictureBox0.CreateGraphics
        PictureBox0.Refresh()
        If Trim(TextBox7.Text) = "" Then Exit Sub
        draw_rim()
    End Sub

    Sub openfile()

        On Error Resume Next

        Dim myPictureBox As PictureBox
        Dim bmp As Bitmap
        Dim g As Graphics

        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Select Background Image for New Project or Select Existing Specification File"
        OpenFileDialog1.Filter = "General Files (*.jpg,*.bmp,*.cpx)|*.jpg;*.bmp;*.cpx|JPEG Files (*.jpg)|*.jpg|Bitmap (*.bmp)|*.bmp|Specification Files (*.cpx)|*.cpx|All Files (*.*)|*.*"
        OpenFileDialog1.ShowDialog()
        ' An empty file name means the dialog was cancelled. A 500 x 500 white bitmap is then
        ' written to blankimage_cdpx.bmp in the current directory and loaded as the background.
        If OpenFileDialog1.FileName = "" Then

            myPictureBox = New PictureBox()
            bmp.SetResolution(100, 100)
            bmp = New Bitmap(500, 500)
            myPictureBox.Image = bmp
            g = Graphics.FromImage(bmp)
            g.Clear(Color.White)

            myPictureBox.Image.Save("blankimage_cdpx.bmp", Imaging.ImageFormat.Bmp)
            myPictureBox.Dispose()
            g.Dispose()
            bmp.Dispose()
            Application.DoEvents()

            sourcefile = "blankimage_cdpx.bmp"
            openfile2()

        Else
            ' Any name containing ".cpx" after its first character is opened as a project;
            ' everything else is loaded as a picture.
            If (OpenFileDialog1.FileName.ToLower.IndexOf(".cpx")) > 0 Then
                templatefile = OpenFileDialog1.FileName
                opentemplate()
            Else
                sourcefile = OpenFileDialog1.FileName
                openfile2()
            End If

        End If


    End Sub

    Sub clear_all()
        On Error Resume Next
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""

        TextBox1.Tag = "0"
        TextBox2.Tag = "0"
        TextBox3.Tag = "0"
        TextBox4.Tag = "0"
        TextBox5.Tag = "0"
        TextBox6.Tag = "0"

        TextBox1.Font = TextBox7.Font
        TextBox2.Font = TextBox7.Font
        TextBox3.Font = TextBox7.Font
        TextBox4.Font = TextBox7.Font
        TextBox5.Font = TextBox7.Font
        TextBox6.Font = TextBox7.Font

        TextBox1.ForeColor = Color.Black
        TextBox2.ForeColor = Color.Black
        TextBox3.ForeColor = Color.Black
        TextBox4.ForeColor = Color.Black
        TextBox5.ForeColor = Color.Black
        TextBox6.ForeColor = Color.Black

        TextBox1.TextAlign = HorizontalAlignment.Left
        TextBox2.TextAlign = HorizontalAlignment.Left
        TextBox3.TextAlign = HorizontalAlignment.Left
        TextBox4.TextAlign = HorizontalAlignment.Left
        TextBox5.TextAlign = HorizontalAlignment.Left
        TextBox6.TextAlign = HorizontalAlignment.Left

        ' Each selection set here is preceded by nochange = 1; keep that pairing for any control
        ' added.
        nochange = 1
        Opaque1.SelectedIndex = 0
        nochange = 1
        Align1.SelectedIndex = 0

        'picture set
        PictureBox1.Width = 15
        PictureBox1.Height = 15
        ' A 15 x 15 box at Top -150 marks an empty picture slot. ButtonInsert1 treats a negative
        ' Top as unused.
        PictureBox1.Top = -150

        PictureBox2.Width = 15
        PictureBox2.Height = 15
        PictureBox2.Top = -150

        PictureBox3.Width = 15
        PictureBox3.Height = 15
        PictureBox3.Top = -150

        PictureBox4.Width = 15
        PictureBox4.Height = 15
        PictureBox4.Top = -150

        PictureBox5.Width = 15
        PictureBox5.Height = 15
        PictureBox5.Top = -150

        PictureBox6.Width = 15
        PictureBox6.Height = 15
        PictureBox6.Top = -150

        PictureBox11.Width = 15
        PictureBox11.Height = 15
        PictureBox11.Top = -150

        PictureBox12.Width = 15
        PictureBox12.Height = 15
        PictureBox12.Top = -150

        ToolTip1.SetToolTip(PictureBox1, "")
        ToolTip1.SetToolTip(PictureBox2, "")
        ToolTip1.SetToolTip(PictureBox3, "")
        ToolTip1.SetToolTip(PictureBox4, "")
        ToolTip1.SetToolTip(PictureBox5, "")
        ToolTip1.SetToolTip(PictureBox6, "")
        ToolTip1.SetToolTip(PictureBox11, "")
        ToolTip1.SetToolTip(PictureBox12, "")

        CheckLockText.Checked = False
        CheckLockPict.Checked = False
        CheckLockText.ForeColor = Color.Black
        CheckLockPict.ForeColor = Color.Black

        pictsize11_val = "1.0"
        pictsize12_val = "1.0"
        nochange = 1
        Opaque11.SelectedIndex = 4
        opaque11_val = 4
        opaque12_val = 4
        TextPictSize11.Text = "1.0"

        TextBox7.Text = ""
        ComboBoxRim.SelectedIndex = 2
        RimPrintTime.SelectedIndex = 0

        CheckBox1.Checked = False
        nochange = 1

        CheckBox1.ForeColor = Color.Black
        ComboBoxSize.Enabled = True
        Label6.Enabled = True
        ButtonMinus.Enabled = True
        ButtonPlus.Enabled = True
        CheckBox1.Checked = False
        RadioButton1.Checked = True
        nochange = 1
        RadioButton11.Checked = True
        LabelLocation.Text = ""

        PictureBox0.Refresh()

    End Sub

    Sub openfile2()
        On Error Resume Next
        g15.Dispose()
        img2.Dispose()
        img2 = System.Drawing.Image.FromFile(sourcefile)
        img_w = img2.Width
        img_h = img2.Height
        ' r is height over width, so a 1000 x 1500 image gives 1.5.
        r = img_h / img_w
        img2.RotateFlip(RotateFlipType.Rotate180FlipNone)
        img2.RotateFlip(RotateFlipType.Rotate180FlipNone)

        ' Taller images are fitted to width w and centred vertically: a 1000 x 1500 image at w =
        ' 500 becomes 500 x 750 with Top -125. Wider images fit height w and get a negative Left
        ' instead.
        If r > 1 Then
            PictureBox0.Image = img2.GetThumbnailImage(w, w * r, Nothing, Nothing)
            PictureBox0.Width = w
            PictureBox0.Height = w * r
            PictureBox0.Left = (w - w) / 2
            PictureBox0.Top = (w - (w * r)) / 2
            ' Zoom percent at which the image exactly fills w; 500 / 1000 * 100 = 50.
            mmin = (w / img_w) * 100
            acc_min = (w / img_w) * 100
        Else
            PictureBox0.Image = img2.GetThumbnailImage(w / r, w, Nothing, Nothing)
            PictureBox0.Width = w / r
            PictureBox0.Height = w
            PictureBox0.Left = (w - (w / r)) / 2
            PictureBox0.Top = (w - w) / 2
            mmin = (w / img_h) * 100
            acc_min = (w / img_h) * 100
        End If
        ' Upper zoom bound. An img_w of 1000 gives 100 / 2 * 2 = 100, so the list holds 50 to 99.
        ' If mmax is not above mmin, the list stays empty.
        mmax = (100 / (img_w / 500)) * 2
        ComboBoxSize.Items.Clear()
        Dim m As Integer
        For m = mmin To mmax - 1
            ComboBoxSize.Items.Add(m)
        Next
        nochange = 1
        ComboBoxSize.SelectedIndex = 0
        ' A fresh Graphics for PictureBox0 after its size and image change; draw_rim draws through
        ' it.
        g15 = PictureBox0.CreateGraphics()
        GroupBox1.Enabled = True
        GroupBox3.Enabled = True
        GroupBox4.Enabled = True
        ButtonInsert1.Enabled = True
        Button1.Enabled = True
        Button3.Enabled = True
        Button4.Enabled = True
        ComboBoxSize.Enabled = True
        CheckBox1.Enabled = True
        MenuEdit.Enabled = True
        FileSave.Enabled = True
        Label6.Enabled = True
        Button14.Enabled = True
        Button15.Enabled = True
        Button10.Enabled = True
        Application.DoEvents()

        draw_hub()
        ' These exact square sizes tick CheckBox1 only for the add_all call; it is always cleared
        ' again below.
        If img_w = 2838 And img_h = 2838 Or img_w = 1419 And img_h = 1419 Then
            CheckBox1.Checked = True
        End If
        add_all()

        draw_hub()
        CheckBox1.ForeColor = Color.Black
        ComboBoxSize.Enabled = True
        Label6.Enabled = True
        ButtonMinus.Enabled = True
        ButtonPlus.Enabled = True
        CheckBox1.Checked = False
        If Trim(TextBox7.Text) <> "" Then
            draw_rim()
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        Button7.ForeColor = Color.Black
        openfile()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        On Error Resume Next
        Dim myhelp As FormHelp
        myhelp = New FormHelp()
        myhelp.Show()
        myhelp.Activate()
    End Sub

    Private Sub ButtonInsert1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInsert1.Click
        On Error Resume Next
        If Trim(currentcontrol.Text) = "" Then Exit Sub
        ' A negative Top means the current picture slot is unused, which sets shortmethod before
        ' add_text.
        If currentimage.Top < 0 Then shortmethod = 1
        add_text()
    End Sub

    Private Sub printdocument1_printpage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        On Error Resume Next
        ' DrawImage at a point uses the image's own resolution, so the DPI set before printing
        ' fixes the printed size. At 100 DPI a 500-pixel image spans 5 inches.
        e.Graphics.DrawImage(pb88.Image, 0, 0)
        ' The label always prints as a single page.
        e.HasMorePages = False
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        On Error Resume Next
        ' Fresh settings each time, so the dialog opens on the default printer. Only the chosen
        ' printer name is copied to PrintDocument1.
        PrintDialog1.PrinterSettings = New System.Drawing.Printing.PrinterSettings
        If PrintDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        PrintDocument1.PrinterSettings.PrinterName = PrintDialog1.PrinterSettings.PrinterName


        ' Runs before Print; the page handler draws pb88's image.
        finalizeit(0)

        bmp88.SetResolution(sc * 100, sc * 100)
        PrintDocument1.Print()
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim z As Boolean
        z = True
        On Error Resume Next
        If RadioButton11.Checked = z Then
            ' Clearing a slot restores the same size "1.0" and opacity index 4 that clear_all
            ' uses.
            bmp_a.Dispose()
            PictureBox11.Tag = ""
            PictureBox11.Width = 15
            PictureBox11.Height = 15
            PictureBox11.Top = -150
            pictsize11_val = "1.0"
            opaque11_val = 4
        ElseIf RadioButton12.Checked = z Then
            bmp_b.Dispose()
            PictureBox12.Tag = ""
            PictureBox12.Width = 15
            PictureBox12.Height = 15
            PictureBox12.Top = -150
            pictsize12_val = "1.0"
            opaque12_val = 4
        End If
    End Sub


    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        On Error Resume Next
        currentcontrol.Tag = "0"
        currentcontrol.Text = ""
        currentcontrol.Font = TextBox7.Font
        currentcontrol.ForeColor = Color.Black
        currentcontrol.TextAlign = HorizontalAlignment.Left
        currentimage.Width = 15
        currentimage.Height = 15
        currentimage.Top = -150
    End Sub

    Private Sub Button13_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim z As Boolean
        z = True
        On Error Resume Next
        If RadioButton11.Checked = z Then
            ' One size box serves both picture slots; the checked radio button decides which slot
            ' takes the value.
            pictsize11_val = TextPictSize11.Text
        ElseIf RadioButton12.Checked = z Then
            pictsize12_val = TextPictSize11.Text
        End If
        ' nochange stays 1 only while pict_update runs.
        nochange = 1
        pict_update()
        nochange = 0
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEdit.Select
        Dim z As Boolean
        z = True
        On Error Resume Next
        ' Menu items follow the focused control. When it is not a TextBox the cast raises an error
        ' that is skipped, so Undo, Copy and Cut keep their previous state.
        If CType(Me.ActiveControl, TextBox).CanUndo = z Then
            EditUndo.Enabled = True
        Else
            EditUndo.Enabled = False
        End If
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) = True Then
            EditPaste.Enabled = True
        Else
            EditPaste.Enabled = False
        End If
        If CType(Me.ActiveControl, TextBox).SelectedText <> "" Then
            EditCopy.Enabled = True
            EditCut.Enabled = True
        Else
            EditCopy.Enabled = False
            EditCut.Enabled = False
        End If
    End Sub

    Private Sub EditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCopy.Click
        On Error Resume Next
        Clipboard.SetDataObject(CType(Me.ActiveControl, TextBox).SelectedText)
    End Sub

    Private Sub EditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCut.Click
        On Error Resume Next
        Clipboard.SetDataObject(CType(Me.ActiveControl, TextBox).SelectedText)
        CType(Me.ActiveControl, TextBox).SelectedText = ""
    End Sub

    Private Sub EditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditPaste.Click
        On Error Resume Next
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) = True Then
            CType(Me.ActiveControl, TextBox).SelectedText = Clipboard.GetDataObject().GetData(DataFormats.Text)
        End If
    End Sub

    Private Sub EditUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditUndo.Click
        On Error Resume Next
        ' Undo with TextBox7 focused applies to it directly; from any other control it applies to
        ' the current layout text box.
        If Me.ActiveControl.Name = "TextBox7" Then
            CType(TextBox7, System.Windows.Forms.TextBox).Undo()
        Else
            currentcontrol.Undo()
        End If
    End Sub

    Private Sub FileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExit.Click
        On Error Resume Next
        Dim Answer As MsgBoxResult
        Answer = MsgBox("Are you sure you want to exit the program.  To save the entries you should click on the Save button before you exit.", MsgBoxStyle.OKCancel)
        If Answer = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        End
    End Sub

End Class
