' Builds the final label image from the on-screen layout and loads the two insert pictures it
' uses. finalizeit crops the background img2 to the visible zoom window, then draws bmp_a, bmp_b,
' six text lines and, for ty = 0, the rim text around a circle, scaling every position by sc
' relative to Frame1. RadioButton_Click sets currentcontrol, currentimage and currentitem, which
' pict_update and the picture buttons read. nochange is a shared one-shot flag that stops
' Opaque11_SelectedIndexChanged from reacting while RadioButton_Click sets that list itself.
' Picture file names live in the Tag of PictureBox11 and PictureBox12; pict_update turns them into
' bitmaps and box sizes before add_pict runs.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Renders background, logos, text lines and rim text into labelbitmap at sc times preview size. ty =
    ''' 0 selects the smaller bitmap and is the only case that draws rim text.
    ''' </summary>
    Sub finalizeit(ByVal ty As Integer)
        ' With On Error Resume Next, a statement that throws is skipped and the rest of the render
        ' still runs, so a partly drawn label can result.
        On Error Resume Next
        Dim srcrect, destrect As Rectangle
        Dim x As Integer
        Dim Ctrl As Control
        Dim Tb As TextBox
        Dim cropw, croph, offsety, offsetx As Integer
        ' The previous label bitmap and its Graphics are released before new ones of the requested
        ' size replace them.
        labelbitmap.Dispose()
        labelgraphics.Dispose()
        ' When the background preview has been dragged past the frame origin its Left or Top is
        ' negative, and that distance becomes the crop origin; a box at Left = -40 gives offsetx =
        ' 40, while any positive position gives 0.
        If PictureBox0.Left > 0 Then offsetx = 0 Else offsetx = 0 - PictureBox0.Left
        If PictureBox0.Top > 0 Then offsety = 0 Else offsety = 0 - PictureBox0.Top
        ' The sc = 6 sizes are exactly double the others, and ty other than 0 adds 36 or 18 pixels
        ' to each side.
        If sc = 6.0 Then
            If ty = 0 Then labelbitmap = New Bitmap(2834, 2834, PixelFormat.Format24bppRgb) Else labelbitmap = New Bitmap(2870, 2870, PixelFormat.Format24bppRgb)
        Else
            If ty = 0 Then labelbitmap = New Bitmap(1417, 1417, PixelFormat.Format24bppRgb) Else labelbitmap = New Bitmap(1435, 1435, PixelFormat.Format24bppRgb)
        End If
        labelbox.Image = labelbitmap
        labelgraphics = Graphics.FromImage(labelbitmap)
        If sc = 6.0 Then
            If ty = 0 Then
                destrect = New Rectangle(0, 0, 2834, 2834)
            Else
                destrect = New Rectangle(0, 0, 2870, 2870)
            End If
        Else
            If ty = 0 Then
                destrect = New Rectangle(0, 0, 1417, 1417)
            Else
                destrect = New Rectangle(0, 0, 1435, 1435)
            End If
        End If
        ' img_w cancels, so cropw is w * 100 / zoom percent in source pixels; for example w = 200
        ' at 50 percent crops 400 source pixels. At the mmin zoom, acc_min replaces the
        ' ComboBoxSize value as that percentage.
        If CDbl(ComboBoxSize.Text) = mmin Then

            cropw = w / (img_w * acc_min / 100) * img_w
            croph = w / (img_h * acc_min / 100) * img_h

        Else
            cropw = w / (img_w * CDbl(ComboBoxSize.Text) / 100) * img_w
            croph = w / (img_h * CDbl(ComboBoxSize.Text) / 100) * img_h

        End If
        ' The preview offset is divided back by the zoom percentage, so offsetx = 40 at 50 percent
        ' starts the crop 80 source pixels in; DrawImage then stretches that region over the whole
        ' destrect.
        srcrect = New Rectangle(offsetx / CDbl(ComboBoxSize.Text) * 100, offsety / CDbl(ComboBoxSize.Text) * 100, cropw, croph)
        labelgraphics.DrawImage(img2, destrect, srcrect, GraphicsUnit.Pixel)


        ' An empty Tag means no picture has been chosen for that box. Preview positions are taken
        ' relative to Frame1 and multiplied by sc, so 30 preview pixels right of the frame land at
        ' 180 output pixels when sc = 6.
        If PictureBox11.Tag <> "" Then
            labelgraphics.DrawImage(bmp_a, (PictureBox11.Left - Frame1.Left) * sc, (PictureBox11.Top - Frame1.Top) * sc, PictureBox11.Width * sc, PictureBox11.Height * sc)
        End If

        If PictureBox12.Tag <> "" Then
            labelgraphics.DrawImage(bmp_b, (PictureBox12.Left - Frame1.Left) * sc, (PictureBox12.Top - Frame1.Top) * sc, PictureBox12.Width * sc, PictureBox12.Height * sc)
        End If


        ' Each text line pairs a TextBox, which supplies text, font, colour, alignment, opacity
        ' step in Tag and the shadow flag in AllowDrop, with a PictureBox that supplies position
        ' and width.
        For x = 1 To 6
            Select Case x
                Case 1
                    Tb = TextBox1
                    Ctrl = PictureBox1
                Case 2
                    Tb = TextBox2
                    Ctrl = PictureBox2
                Case 3
                    Tb = TextBox3
                    Ctrl = PictureBox3
                Case 4
                    Tb = TextBox4
                    Ctrl = PictureBox4
                Case 5
                    Tb = TextBox5
                    Ctrl = PictureBox5
                Case 6
                    Tb = TextBox6
                    Ctrl = PictureBox6
            End Select
            If Trim(Tb.Text) <> "" Then
                ' Tag is a transparency step: alpha = (10 - Tag) * 25.5, so Tag 0 gives 255 and
                ' Tag 4 gives 153.
                Dim R As SolidBrush = New SolidBrush(Color.FromArgb((10 - Val(Tb.Tag)) * 25.5, Tb.ForeColor))
                F = Tb.Font
                Dim Bold1 As Boolean
                Dim Italic1 As Boolean
                Dim sizef As Single
                Dim namef As String
                sizef = F.Size
                namef = F.Name
                Bold1 = F.Bold
                Italic1 = F.Italic
                ' The font is rebuilt at sizef * sc so text keeps its preview proportions; only
                ' bold and italic carry over to the scaled font.
                If Bold1 = False And Italic1 = False Then F = New Font(namef, sizef * sc, FontStyle.Regular)
                If Bold1 = True And Italic1 = False Then F = New Font(namef, sizef * sc, FontStyle.Bold)
                If Bold1 = False And Italic1 = True Then F = New Font(namef, sizef * sc, FontStyle.Italic)
                If Bold1 = True And Italic1 = True Then F = New Font(namef, sizef * sc, FontStyle.Bold Or FontStyle.Italic)
                If Tb.TextAlign = HorizontalAlignment.Center Then
                    SF.Alignment = StringAlignment.Center
                    ' offsetx is reused here as the horizontal anchor that the alignment in SF is
                    ' measured from.
                    offsetx = Ctrl.Width / 2
                ElseIf Tb.TextAlign = HorizontalAlignment.Right Then
                    SF.Alignment = StringAlignment.Far
                    offsetx = Ctrl.Width
                Else
                    SF.Alignment = StringAlignment.Near
                    offsetx = 0
                End If
                arr(currentitem, 2) = offsetx
                If Tb.AllowDrop = False Then
                    ' Both x and y are pulled back by 6 output pixels.
                    labelgraphics.DrawString(Tb.Text, F, R, (Ctrl.Left - Frame1.Left + offsetx) * sc - 6, (Ctrl.Top - Frame1.Top) * sc - 6, SF)
                Else
                    ' The shadow is drawn first in opaque gray, one preview pixel (sc output
                    ' pixels) right and down, and the coloured text is then drawn over it with the
                    ' brush's colour restored.
                    Dim fg As Color = R.Color
                    R.Color = Color.Gray
                    labelgraphics.DrawString(Tb.Text, F, R, (Ctrl.Left - Frame1.Left + offsetx + 1) * sc - 6, (Ctrl.Top - Frame1.Top) * sc - 6 + 1 * sc, SF)
                    R.Color = fg
                    labelgraphics.DrawString(Tb.Text, F, R, (Ctrl.Left - Frame1.Left + offsetx) * sc - 6, (Ctrl.Top - Frame1.Top) * sc - 6, SF)
                End If
            End If
        Next


        ' Rim text needs non-blank TextBox7 and is drawn only for ty = 0.
        If Trim(TextBox7.Text) <> "" And ty = 0 Then
            Dim pi As Single
            pi = 3.14
            ' rimd is the label diameter in output pixels.
            Dim rimd As Integer = w * sc
            Dim rimprintt As String
            Dim mode As Integer
            Dim tp As Integer
            ' Indices 12 to 23 repeat the twelve start positions of 0 to 11 but select mode 1,
            ' which reverses the text and moves the drawing origin by 18 instead of 6 preview
            ' units.
            If RimPrintTime.SelectedIndex < 12 Then
                rimprintt = TextBox7.Text
                tp = 6
                mode = 0
            Else
                rimprintt = StrReverse(TextBox7.Text)
                tp = 6 + 12
                mode = 1
            End If
            Dim rimcolor As Color
            If ComboBoxRim.SelectedIndex = 1 Then
                rimcolor = Color.White
            ElseIf ComboBoxRim.SelectedIndex = 2 Then
                rimcolor = Color.Gray
            Else
                rimcolor = Color.Black
            End If
            ' Alpha is forced to 255 whatever the chosen colour.
            Dim rimbr As SolidBrush = New SolidBrush(Color.FromArgb(255, rimcolor))
            Dim rimf As New Font("Arial", 8 * sc, FontStyle.Regular)
            Dim rimstr, rimpc1 As String
            Dim rp As SizeF
            Dim sa As Single
            ' Index i gives sa = 30 * (i mod 12) degrees, wrapped into the range from -90 up to
            ' 270; index 9 is 270 and so becomes -90.
            Select Case RimPrintTime.SelectedIndex
                Case 0
                    sa = 0
                Case 1
                    sa = 30
                Case 2
                    sa = 60
                Case 3
                    sa = 90
                Case 4
                    sa = 120
                Case 5
                    sa = 150
                Case 6
                    sa = 180
                Case 7
                    sa = 210
                Case 8
                    sa = 240
                Case 9
                    sa = -90
                Case 10
                    sa = -60
                Case 11
                    sa = -30
                Case 12
                    sa = 0
                Case 13
                    sa = 30
                Case 14
                    sa = 60
                Case 15
                    sa = 90
                Case 16
                    sa = 120
                Case 17
                    sa = 150
                Case 18
                    sa = 180
                Case 19
                    sa = 210
                Case 20
                    sa = 240
                Case 21
                    sa = -90
                Case 22
                    sa = -60
                Case 23
                    sa = -30
            End Select
            Dim rimradius As Single
            ' The radius is in output pixels. Reversed text in mode 1 sits on
            ' a smaller circle than normal text.
            If mode = 0 Then rimradius = (rimd - 13 * sc) / 2 Else rimradius = (rimd - 37 * sc) / 2
            ' Each character is drawn on its own with its own transform.
            For x = 1 To rimprintt.Length
                rimstr = Mid(rimprintt, x, 1)
                If mode = 0 Then
                    rp = rimgraphics.MeasureString(rimstr, rimf)
                Else
                    ' In mode 1 the step after a glyph is sized from the following character of
                    ' the reversed text, not from the glyph being drawn.
                    rimpc1 = Mid(rimprintt, x + 1, 1)
                    rp = rimgraphics.MeasureString(rimpc1, rimf)
                End If
                Dim anglerad As Single
                Dim sine, glyphx As Single
                Dim glyphy As Single
                Dim advance As Single
                ' sa=0 puts the glyph at the left of the circle, 90 at the top and 180 at the
                ' right. glyphy and glyphx become y and x around a centre at (rimradius,
                ' rimradius), and the sa < 90 test picks the sign of the cosine.
                anglerad = sa * pi / 180!
                sine = Math.Sin(anglerad)
                glyphy = rimradius * sine
                ' Because glyphy = r * sin, glyphx is r * |cos|. Example: rimradius 500 and sa 30
                ' give glyphy about 250 and glyphx about 433, which the sa < 90 branch turns into
                ' the point (67, 250).
                glyphx = Math.Sqrt(rimradius * rimradius - glyphy * glyphy)
                If sa < 90 Then
                    glyphx = rimradius - glyphx
                    glyphy = rimradius - glyphy
                ElseIf sa >= 90 Then
                    glyphx = rimradius + glyphx
                    glyphy = rimradius - glyphy
                End If
                labelgraphics.ResetTransform()
                ' advance is the glyph width less 3.555 * sc, but never below 3.555 * sc; with sc
                ' = 6 that floor is about 21.3, so width 40 steps 21.3 and width 60 steps about
                ' 38.7.
                advance = rp.Width - 3.555 * sc
                If advance < 3.555 * sc Then advance = 3.555 * sc
                ' tp * sc shifts the circle's origin on both axes, 36 output pixels in mode 0 and
                ' 108 in mode 1 when sc = 6.
                labelgraphics.TranslateTransform(glyphx + tp * sc, glyphy + tp * sc)
                Dim tilt As Single = (rp.Width / rimd) * ((rp.Width + 156 / sc) / 2)
                ' The two rotations differ by 180 degrees, so reversed text is turned over
                ' relative to normal text, and tilt, which grows with glyph width, is applied in
                ' opposite directions.
                If mode = 0 Then
                    labelgraphics.RotateTransform(sa - 90 + tilt)
                Else
                    labelgraphics.RotateTransform(sa + 90 - tilt)
                End If
                ' Converts the arc length advance into degrees on a circle of radius (w - 12) * sc /
                ' 2, with 3.14 standing in for pi. Example: w = 200 and sc = 6 give a radius of
                ' 564, so advance = 24 advances sa by about 2.44 degrees.
                sa += advance * (180 / ((w - 12) * sc * pi / 2))


                ' Wrapping keeps sa in the range from -90 up to 270 that the sa < 90 branch is
                ' written for; 275 becomes -85.
                If sa >= 270 Then sa -= 360
                ' Drawing at (0, 0) places the glyph at the translated and rotated origin, and the
                ' reset keeps the next glyph's transform independent.
                labelgraphics.DrawString(rimstr, rimf, rimbr, 0, 0)
                labelgraphics.ResetTransform()
                Application.DoEvents()
                ' Narrow i and l pull the following glyph back by 0.15 degrees after the normal
                ' advance.
                If rimstr = "i" Or rimstr = "l" Then
                    sa -= 0.15
                End If
            Next

        End If


    End Sub

    ''' <summary>
    ''' Items 1 to 6 are text lines and 11 and 12 are the insert pictures; the editing controls are
    ''' then loaded from the chosen item.
    ''' </summary>
    Private Sub RadioButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.Click, RadioButton2.Click, RadioButton3.Click, RadioButton4.Click, RadioButton5.Click, RadioButton6.Click, RadioButton11.Click, RadioButton12.Click
        On Error Resume Next
        Select Case sender.name
            Case "RadioButton1"
                currentcontrol = TextBox1
                currentimage = PictureBox1
                currentitem = 1
            Case "RadioButton2"
                currentcontrol = TextBox2
                currentimage = PictureBox2
                currentitem = 2
            Case "RadioButton3"
                currentcontrol = TextBox3
                currentimage = PictureBox3
                currentitem = 3
            Case "RadioButton4"
                currentcontrol = TextBox4
                currentimage = PictureBox4
                currentitem = 4
            Case "RadioButton5"
                currentcontrol = TextBox5
                currentimage = PictureBox5
                currentitem = 5
            Case "RadioButton6"
                currentcontrol = TextBox6
                currentimage = PictureBox6
                currentitem = 6
            Case "RadioButton11"
                currentimage = PictureBox11
                currentitem = 11
                ' SelectedIndexChanged fires while the index is being set, so the raised flag
                ' makes Opaque11_SelectedIndexChanged return without storing or reloading;
                ' clearing it right after covers the case where the index did not change and no
                ' event fired.
                nochange = 1
                Opaque11.SelectedIndex = opaque11_val
                nochange = 0
                TextPictSize11.Text = pictsize11_val
            Case "RadioButton12"
                currentimage = PictureBox12
                currentitem = 12
                nochange = 1
                Opaque11.SelectedIndex = opaque12_val
                nochange = 0
                TextPictSize11.Text = pictsize12_val
        End Select
        ' The lock state is read from the picture box's tooltip text, into the text lock box for
        ' items below 7 and the picture lock box otherwise.
        If currentitem < 7 Then
            If ToolTip1.GetToolTip(currentimage) = "Locked" Then
                CheckLockText.Checked = True
                CheckLockText.ForeColor = Color.Red
            Else
                CheckLockText.Checked = False
                CheckLockText.ForeColor = Color.Black
            End If
        Else
            If ToolTip1.GetToolTip(currentimage) = "Locked" Then
                CheckLockPict.Checked = True
                CheckLockPict.ForeColor = Color.Red
            Else
                CheckLockPict.Checked = False
                CheckLockPict.ForeColor = Color.Black
            End If
        End If
        ' Only text items reach this block. Opaque1 uses the Tag step as its index, and Align1
        ' relies on its list order matching the HorizontalAlignment values Left 0, Right 1, Center
        ' 2.
        If currentitem < 10 Then
            Opaque1.SelectedIndex = Val(currentcontrol.Tag)
            Align1.SelectedIndex = currentcontrol.TextAlign
            currentcontrol.BringToFront()
            ' Putting the selection start at TextLength places the caret after the last character.
            currentcontrol.SelectionStart = currentcontrol.TextLength
            CheckShadow.Checked = currentcontrol.AllowDrop
            currentcontrol.Focus()
        End If
        ' Boxes whose Top is -100 or less, and the background box, show "0  0" instead of a
        ' position.
        If currentimage.Top > -100 And currentimage.Name <> "PictureBox0" Then
            LabelLocation.Text = currentimage.Left & "  " & currentimage.Top
        Else
            LabelLocation.Text = "0  0"
        End If
    End Sub

    Private Sub Opaque11_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opaque11.SelectedIndexChanged
        On Error Resume Next
        ' This consumes the flag raised by RadioButton_Click, so only the programmatic index
        ' change is ignored.
        If nochange = 1 Then
            nochange = 0
            Exit Sub
        End If
        ' The opacity is kept per picture so that selecting that picture again restores it in
        ' Opaque11.
        If RadioButton11.Checked Then
            opaque11_val = Opaque11.SelectedIndex
        ElseIf RadioButton12.Checked Then
            opaque12_val = Opaque11.SelectedIndex
        End If
        pict_update()
    End Sub
    Private Sub ButtonPict11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPict11.Click
        On Error Resume Next
        ' Unless picture 12 is selected, the file is loaded into picture 11.
        If currentimage.Name <> "PictureBox12" Then
            currentimage = PictureBox11
            currentitem = 11
        End If

        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Select Insert Graphics (e.g. Logo)"
        OpenFileDialog1.Filter = "Bitmap (*.bmp)|*.bmp|All Files (*.*)|*.*"
        ' Cancel keeps the picture already chosen.
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' The path is kept in the box's Tag, which pict_update loads and finalizeit checks before
        ' drawing.
        If currentimage.Name = "PictureBox12" Then PictureBox12.Tag = OpenFileDialog1.FileName Else PictureBox11.Tag = OpenFileDialog1.FileName
        pict_update()
    End Sub

    Private Sub ButtonPict12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPict12.Click
        pict_update()

    End Sub

    Private Sub pict_update()
        On Error Resume Next
        Dim pictfile As String
        Dim pictw As Integer
        Dim vY, vX As Single
        ' The six text boxes are raised so that inserted pictures do not cover them.
        PictureBox1.BringToFront()
        PictureBox2.BringToFront()
        PictureBox3.BringToFront()
        PictureBox4.BringToFront()
        PictureBox5.BringToFront()
        PictureBox6.BringToFront()
        If currentimage.Name <> "PictureBox12" Then
            currentimage = PictureBox11
            currentitem = 11
        End If
        ' With no file chosen yet the dialog opens; FileName was cleared first, so a cancel leaves
        ' Tag empty and the check below exits.
        If nochange = 0 Then
            If currentimage.Tag = "" Then
                OpenFileDialog1.FileName = ""
                OpenFileDialog1.Title = "Select Insert Graphics (e.g. Logo)"
                OpenFileDialog1.Filter = "Bitmap (*.bmp)|*.bmp|All Files (*.*)|*.*"
                OpenFileDialog1.ShowDialog()
                If currentimage.Name = "PictureBox12" Then PictureBox12.Tag = OpenFileDialog1.FileName Else PictureBox11.Tag = OpenFileDialog1.FileName
            End If
        End If
        nochange = 0
        pictfile = currentimage.Tag
        If pictfile = "" Then Exit Sub
        If currentimage.Name = "PictureBox11" Then
            ' Size text has the form WxH, and appending x guarantees a second part. Example: "0.5"
            ' splits into "0.5" and an empty part, giving vX 0.5 and vY -1, while "2x3" gives 2
            ' and 3; a missing or zero width becomes 1.
            Dim sizetext As String = TextPictSize11.Text & "x"
            Dim sizeparts As String() = sizetext.Split("x")
            If Val(sizeparts(0)) = 0 Then vX = 1.0 Else vX = Val(sizeparts(0))
            If Val(sizeparts(1)) = 0 Then vY = -1 Else vY = Val(sizeparts(1))
            Dim lastbmp As Bitmap = bmp_a
            bmp_a = New Bitmap(pictfile)
            ' Dividing by the horizontal DPI and multiplying by 100 sizes the picture as if it
            ' were 100 DPI; a 300-pixel width at 300 DPI with vX 1 becomes 100.
            Dim resn As Integer = bmp_a.HorizontalResolution
            If resn = 0 Then resn = 100
            pictw = bmp_a.Width / resn * 100 * vX
            Dim picth As Integer = bmp_a.Height / resn * 100 * vY
            ' Picture 11 may be at most 500 on each side and 750 for width plus height.
            If pictw > 500 Or picth > 500 Or (picth + pictw > 750) Then
                MsgBox("Insert Graphcis is too large.  Please set Size to a lower value. ")
                bmp_a.Dispose()
                ' The picture in place stays, on screen and in the label.
                bmp_a = lastbmp
                Exit Sub
            End If
            ' PictureBox12 is raised here, so it stays in front of picture 11.
            PictureBox12.BringToFront()
            currentimage.Image = bmp_a
            currentimage.Width = bmp_a.Width / resn * 100 * vX
            If vY > 0 Then
                currentimage.Height = bmp_a.Height / resn * 100 * vY
            Else
                ' A height factor of 0 or less keeps the aspect ratio, so a 300 by 150 image shown
                ' 100 wide becomes 50 high.
                currentimage.Height = currentimage.Width / bmp_a.Width * bmp_a.Height
            End If
            ' A box lying wholly above the top edge is brought into view at (45, 45).
            If currentimage.Top + currentimage.Height < 0 Then
                currentimage.Left = 45
                currentimage.Top = 45
            End If

            Application.DoEvents()
            pictsize11_val = TextPictSize11.Text
        ElseIf currentimage.Name = "PictureBox12" Then
            Dim sizetext As String = TextPictSize11.Text & "x"
            Dim sizeparts As String() = sizetext.Split("x")
            If Val(sizeparts(0)) = 0 Then vX = 1.0 Else vX = Val(sizeparts(0))
            If Val(sizeparts(1)) = 0 Then vY = -1 Else vY = Val(sizeparts(1))
            Dim lastbmp As Bitmap = bmp_b
            bmp_b = New Bitmap(pictfile)
            Dim resn As Integer = bmp_b.HorizontalResolution
            If resn = 0 Then resn = 100
            ' Picture 12 may be at most 300 on each side.
            If bmp_b.Width / resn * 100 * vX > 300 Or bmp_b.Height / resn * 100 * vY > 300 Then
                MsgBox("Insert Graphcis is too large.  Please set Size to a lower value. ")
                bmp_b.Dispose()
                bmp_b = lastbmp
                Exit Sub
            End If
            PictureBox11.BringToFront()
            currentimage.Image = bmp_b
            currentimage.Width = bmp_b.Width / resn * 100 * vX
            If vY > 0 Then
                currentimage.Height = bmp_b.Height / resn * 100 * vY
            Else
                currentimage.Height = currentimage.Width / bmp_b.Width * bmp_b.Height
            End If

            If currentimage.Top < 0 Then
                currentimage.Left = 45
                currentimage.Top = 45
            End If
            pictsize12_val = TextPictSize11.Text

        End If
        ' add_pict runs only after a successful load; every early exit above skips it.
        add_pict()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        On Error Resume Next
        ' Checking locks the zoom by disabling ComboBoxSize, Label6 and the minus and plus
        ' buttons, and marks the box red as the lock boxes are.
        If CheckBox1.Checked Then
            CheckBox1.ForeColor = Color.Red
            ComboBoxSize.Enabled = False
            Label6.Enabled = False
            Me.ButtonMinus.Enabled = False
            Me.ButtonPlus.Enabled = False
        Else
            CheckBox1.ForeColor = Color.Black
            ComboBoxSize.Enabled = True
            Label6.Enabled = True
            Me.ButtonMinus.Enabled = True
            Me.ButtonPlus.Enabled = True
        End If
    End Sub
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        ' finalizeit measures rim glyphs with rimgraphics, which is created here.
        rimgraphics.Dispose()
        ' A Graphics from CreateGraphics draws straight onto PictureBox0's surface, so drawings
        ' through it are lost on the next repaint, while its MeasureString results are unaffected.
        rimgraphics = PictureBox0.CreateGraphics()
        PictureBox0.Refresh()
        draw_rim()
    End Sub

End Class
