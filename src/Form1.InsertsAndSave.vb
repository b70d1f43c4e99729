' Draws text and picture inserts onto their own picture boxes over a background image, and saves
' the finished label picture. add_text and add_pict each give the box named by currentimage a
' fresh bitmap, copy into it the part of PictureBox0's image that lies under the box, then draw
' the text or the overlay picture on top. add_all runs them over the placed inserts through the
' shared currentcontrol, currentimage and currentitem fields, then restores those fields. The
' font, colour, alignment and opacity handlers change the current text box and redraw it through
' add_text. Button1's handler confirms, then calls finalizeit, saveit and Createtemplate in that
' order.
Imports System.IO

Partial Friend Class Form1
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Frame1's Left and Top are subtracted, together with PictureBox0's, to turn an insert box's
    ''' position into pixel coordinates in the background image.
    ''' </summary>
    Public WithEvents Frame1 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Renders currentcontrol's text into currentimage, sizes the box to the measured text, and
    ''' records width, height and x anchor in row currentitem of arr.
    ''' </summary>
    Public Sub add_text()
        On Error Resume Next
        ' A negative Top is treated as not placed, and the box is moved 6 pixels inside Frame1's
        ' top-left corner before drawing.
        If currentimage.Top < 0 Then
            currentimage.Left = Frame1.Left + 6
            currentimage.Top = Frame1.Top + 6
        End If

        ' Alpha comes from the Tag as (10 - Tag) * 25.5: Tag 0 or empty gives 255 (opaque), Tag 4
        ' gives 153, Tag 10 gives 0.
        Dim Brush1 As SolidBrush = New SolidBrush(Color.FromArgb(CInt((10 - Val(currentcontrol.Tag)) * 25.5), currentcontrol.ForeColor))
        F = currentcontrol.Font
        Dim G1 As Graphics = currentimage.CreateGraphics()
        ' The throwaway Graphics only measures; the box size is rounded by CInt and columns 0 and
        ' 1 get the size rounded by CLng.
        sz = G1.MeasureString(currentcontrol.Text, F)
        G1.Dispose()
        currentimage.Width = CInt(sz.Width)
        currentimage.Height = CInt(sz.Height)
        arr(currentitem, 0) = CLng(sz.Width)
        arr(currentitem, 1) = CLng(sz.Height)
        Application.DoEvents()
        Dim G As Graphics
        ' Each case gives the box a blank bitmap of its new size to draw into; any other name
        ' leaves here with the box already resized and arr already updated.
        Select Case (currentimage.Name)
            Case "PictureBox1"
                bmp1 = New Bitmap(PictureBox1.Width, PictureBox1.Height)
                PictureBox1.Image = bmp1
                G = Graphics.FromImage(bmp1)
            Case "PictureBox2"
                bmp2 = New Bitmap(PictureBox2.Width, PictureBox2.Height)
                PictureBox2.Image = bmp2
                G = Graphics.FromImage(bmp2)
            Case "PictureBox3"
                bmp3 = New Bitmap(PictureBox3.Width, PictureBox3.Height)
                PictureBox3.Image = bmp3
                G = Graphics.FromImage(bmp3)
            Case "PictureBox4"
                bmp4 = New Bitmap(PictureBox4.Width, PictureBox4.Height)
                PictureBox4.Image = bmp4
                G = Graphics.FromImage(bmp4)
            Case "PictureBox5"
                bmp5 = New Bitmap(PictureBox5.Width, PictureBox5.Height)
                PictureBox5.Image = bmp5
                G = Graphics.FromImage(bmp5)
            Case "PictureBox6"
                bmp6 = New Bitmap(PictureBox6.Width, PictureBox6.Height)
                PictureBox6.Image = bmp6
                G = Graphics.FromImage(bmp6)
            Case Else
                Exit Sub
        End Select
        ' Only shortmethod 0 copies the background under the box; any other value leaves the new
        ' bitmap without it, and the reset below makes that last for one call only.
        If shortmethod = 0 Then
            ' Example: box Left 150, PictureBox0.Left 20, Frame1.Left 30 gives source column 100
            ' in PictureBox0's image, copied 1:1 to the bitmap's origin.
            Dim srcrect As New Rectangle(currentimage.Left - PictureBox0.Left - Frame1.Left, currentimage.Top - PictureBox0.Top - Frame1.Top, currentimage.Width, currentimage.Height)
            Dim destrect As New Rectangle(0, 0, currentimage.Width, currentimage.Height)
            G.DrawImage(PictureBox0.Image, destrect, srcrect, GraphicsUnit.Pixel)
        End If
        shortmethod = 0
        Dim X1 As Integer
        ' X1 is the anchor the alignment works from: half the width for Center (width 121 gives
        ' CInt(60.5) = 60), the full width for Right, 0 for Left; column 2 of arr keeps it.
        If currentcontrol.TextAlign = HorizontalAlignment.Center Then
            SF.Alignment = StringAlignment.Center
            X1 = CInt(currentimage.Width / 2)
        Else
            If currentcontrol.TextAlign = HorizontalAlignment.Right Then
                SF.Alignment = StringAlignment.Far
                X1 = currentimage.Width
            Else
                SF.Alignment = StringAlignment.Near
                X1 = 0
            End If
        End If
        arr(currentitem, 2) = X1
        ' AllowDrop serves as a shadow switch: when True, a Gray copy is drawn one pixel right and
        ' down first, then the text in its own colour over it; the Gray shadow takes no alpha from
        ' the Tag.
        If currentcontrol.AllowDrop = False Then
            G.DrawString(currentcontrol.Text, F, Brush1, X1, 0, SF)
        Else
            Dim fg As Color = Brush1.Color
            Brush1.Color = Color.Gray
            G.DrawString(currentcontrol.Text, F, Brush1, X1 + 1, 1, SF)
            Brush1.Color = fg
            G.DrawString(currentcontrol.Text, F, Brush1, X1, 0, SF)
        End If
        G.Dispose()
        Brush1.Dispose()
    End Sub

    ''' <summary>
    ''' After the background moved or changed, redraws every placed text insert and every picture
    ''' insert that has a file, so each shows the background that now lies under it. The current
    ''' item is left as it was.
    ''' </summary>
    Public Sub add_all()
        On Error Resume Next
        Dim I As Integer
        Dim lastitem As Integer = currentitem
        Dim Tb() As TextBox = {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6}
        ' Entries 0 to 5 pair with the six text boxes; entries 6 and 7 are the two picture
        ' inserts.
        Dim Pb() As PictureBox = {PictureBox1, PictureBox2, PictureBox3, PictureBox4, PictureBox5, PictureBox6, PictureBox11, PictureBox12}
        lastcontrol = currentcontrol
        lastimage = currentimage
        For I = 0 To 7
            currentimage = Pb(I)
            If I < 6 Then
                currentcontrol = Tb(I)
                ' Text inserts use item numbers 1 to 6; the pictures below use I + 5, giving 11
                ' and 12.
                currentitem = I + 1
                ' Blank text or a negative Top leaves that box undrawn.
                If Trim(currentcontrol.Text) <> "" And currentimage.Top >= 0 Then add_text()
            Else
                currentitem = I + 5
                If currentimage.Tag <> "" Then add_pict()
            End If
        Next I
        ' add_text and add_pict read and change the current fields, so the values saved before the
        ' loop are put back for later handlers.
        currentcontrol = lastcontrol
        currentimage = lastimage
        currentitem = lastitem
    End Sub

    Private Sub Button8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button8.Click
        FontDialog1.Font = currentcontrol.Font
        If FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            currentcontrol.Font = FontDialog1.Font
        End If
        ' The redraw runs even when the dialog is cancelled; a box with Top at or above 0 is
        ' skipped, and so is one with blank text.
        If currentimage.Top <= 0 Then Exit Sub
        If Trim(currentcontrol.Text) = "" Then Exit Sub
        shortmethod = 0
        add_text()
    End Sub

    Private Sub Button6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button6.Click
        On Error Resume Next
        ColorDialog1.Color = currentcontrol.ForeColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            currentcontrol.ForeColor = ColorDialog1.Color
        End If
        ' Same redraw gate as the font button, for the new colour.
        If currentimage.Top <= 0 Then Exit Sub
        If Trim(currentcontrol.Text) = "" Then Exit Sub
        shortmethod = 0
        add_text()
    End Sub

    Private Sub Align1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Align1.SelectedIndexChanged
        On Error Resume Next
        ' A nochange of 1 swallows exactly one change event and resets the flag to 0.
        If nochange = 1 Then nochange = 0 : Exit Sub
        ' The index maps onto HorizontalAlignment, so the list order must be Left (0), Right (1),
        ' Center (2).
        currentcontrol.TextAlign = CType(Align1.SelectedIndex, HorizontalAlignment)
        If currentimage.Top <= 0 Then Exit Sub
        If Trim(currentcontrol.Text) = "" Then Exit Sub
        shortmethod = 0
        add_text()
    End Sub

    Private Sub Opaque1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opaque1.SelectedIndexChanged
        On Error Resume Next
        If nochange = 1 Then nochange = 0 : Exit Sub
        ' The index is stored in the Tag that add_text reads with Val: index 3 gives alpha
        ' CInt(178.5) = 178.
        currentcontrol.Tag = Opaque1.SelectedIndex
        Application.DoEvents()
        If currentimage.Top <= 0 Then Exit Sub
        If Trim(currentcontrol.Text) = "" Then Exit Sub
        shortmethod = 0
        add_text()
    End Sub


    ''' <summary>
    ''' Rebuilds PictureBox11 or PictureBox12 from the background under it, then draws bmp_a or
    ''' bmp_b stretched to the box; any other box name does nothing.
    ''' </summary>
    Public Sub add_pict()
        On Error Resume Next
        If currentimage.Name = "PictureBox11" Then
            bmp11 = New Bitmap(PictureBox11.Width, PictureBox11.Height)
            PictureBox11.Image = bmp11
            Dim G As Graphics = Graphics.FromImage(bmp11)
            ' Same mapping from box position to background pixels as in add_text.
            Dim srcrect As New Rectangle(PictureBox11.Left - PictureBox0.Left - Frame1.Left, PictureBox11.Top - PictureBox0.Top - Frame1.Top, PictureBox11.Width, PictureBox11.Height)
            Dim destrect As New Rectangle(0, 0, PictureBox11.Width, PictureBox11.Height)
            G.DrawImage(PictureBox0.Image, destrect, srcrect, GraphicsUnit.Pixel)
            ' Values 0 to 3 make White, Black, Red or Blue see-through. Any other value overlays
            ' the picture with no transparency. The colour is keyed out of a 32-bit ARGB copy, as
            ' libgdiplus keys none out of a 24-bit or indexed bitmap.
            bmp_a = New Bitmap(bmp_a)
            If opaque11_val = 0 Then
                bmp_a.MakeTransparent(Color.White)
            ElseIf opaque11_val = 1 Then
                bmp_a.MakeTransparent(Color.Black)
            ElseIf opaque11_val = 2 Then
                bmp_a.MakeTransparent(Color.Red)
            ElseIf opaque11_val = 3 Then
                bmp_a.MakeTransparent(Color.Blue)
            End If
            ' Passing width and height stretches the picture to fill the whole box.
            G.DrawImage(bmp_a, 0, 0, PictureBox11.Width, PictureBox11.Height)
            G.Dispose()
        ElseIf currentimage.Name = "PictureBox12" Then
            bmp12 = New Bitmap(PictureBox12.Width, PictureBox12.Height)
            PictureBox12.Image = bmp12
            Dim G As Graphics = Graphics.FromImage(bmp12)
            Dim srcrect As New Rectangle(PictureBox12.Left - PictureBox0.Left - Frame1.Left, PictureBox12.Top - PictureBox0.Top - Frame1.Top, PictureBox12.Width, PictureBox12.Height)
            Dim destrect As New Rectangle(0, 0, PictureBox12.Width, PictureBox12.Height)
            G.DrawImage(PictureBox0.Image, destrect, srcrect, GraphicsUnit.Pixel)
            ' Same steps as PictureBox11, with bmp_b and opaque12_val.
            bmp_b = New Bitmap(bmp_b)
            If opaque12_val = 0 Then
                bmp_b.MakeTransparent(Color.White)
            ElseIf opaque12_val = 1 Then
                bmp_b.MakeTransparent(Color.Black)
            ElseIf opaque12_val = 2 Then
                bmp_b.MakeTransparent(Color.Red)
            ElseIf opaque12_val = 3 Then
                bmp_b.MakeTransparent(Color.Blue)
            End If
            G.DrawImage(bmp_b, 0, 0, PictureBox12.Width, PictureBox12.Height)
            G.Dispose()
        End If
    End Sub

    Private Sub Button1_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim response As Integer

        Dim resp As String
        resp = "Two files will be created:  a) an image file (typically a JPG file) that will be used for printing the CD/DVD face, "
        resp = resp & "and b) a specification file (CPX) that will retain all the specifications and settings of the image and that you can use "
        resp = resp & "later for editing and re-working the image.  If you wish to create an image for the jewel case inserts, you must use the Save option from the File menu."
        ' Cancel or closing the box leaves without saving anything.
        response = MsgBox(resp, MsgBoxStyle.OkCancel)
        If response <> vbOK Then Exit Sub
        Call finalizeit(0)
        ' ty 0 makes saveit propose the face-image name, without the _ins suffix.
        Call saveit(0)
        Call Createtemplate()
    End Sub

    ''' <summary>
    ''' Asks for a file name and writes labelbox.Image, choosing the format from the filter index or
    ''' the extension; a ty other than 0 or 1 keeps the dialog's previous name.
    ''' </summary>
    Public Sub saveit(ByVal ty As Integer)
        On Error Resume Next
        Dim pico, ext As String
        ' savefile stays empty unless the picture is written, so Createtemplate writes no .cpx for
        ' a save that was cancelled, refused or failed.
        savefile = ""
        SaveFileDialog1.Title = "Save File As"
        SaveFileDialog1.Filter = "Save in JPEG Format (*.jpg)|*.jpg|Save in TIFF Format (*.tif)|*.tif|Save in Bitmap Format (*.bmp)|*.bmp|Other Formats (*.*)|*.*"
        If ty = 0 Then
            SaveFileDialog1.FileName = "CD" & GetDriveSerial() & "_01"
        ElseIf ty = 1 Then
            SaveFileDialog1.FileName = "CD" & GetDriveSerial() & "_01_ins"
        End If
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim i As Integer
        ' Both names are compared lower-cased, so Label.JPG and label.jpg count as the same file.
        pico = Trim(SaveFileDialog1.FileName.ToLower())
        'check to see that file name is not same as the original file name
        If pico.ToLower() = sourcefile.ToLower() Then
            MsgBox("Please specify a different 'Save As' file name; the file name cannot be the same as the original file name.")
            Exit Sub
        End If

        ' savefile keeps the name as the dialog returned it, not the lower-cased copy.
        savefile = SaveFileDialog1.FileName
        ext = Path.GetExtension(pico)
        Dim codecs() As System.Drawing.Imaging.ImageCodecInfo
        Dim myEncoderParameters As System.Drawing.Imaging.EncoderParameters
        Dim myImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo
        ' Under On Error Resume Next, clearing here lets the check at the end see only errors from
        ' the writes below.
        Err.Clear()
        ' The extension wins over the filter: a name ending .bmp saved under the JPEG filter is
        ' written as a bitmap; .tiff matches neither test.
        If SaveFileDialog1.FilterIndex = 2 Or ext = ".tif" Then
            'check to see if the ext happens to be .tif, even when the selected item is JPG
            'save as a TIFF image
            labelbitmap.SetResolution(sc * 100, sc * 100)
            labelbox.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Tiff)
        ElseIf SaveFileDialog1.FilterIndex = 3 Or ext = ".bmp" Then
            labelbitmap.SetResolution(sc * 100, sc * 100)
            labelbox.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
        Else
            ' For JPEG only sc 6 gives 600 dots per inch; every other sc gives 300.
            If sc = 6 Then
                labelbitmap.SetResolution(600, 600)
            Else
                labelbitmap.SetResolution(300, 300)
            End If
            ' If several encoders report image/jpeg, the last one found is used.
            codecs = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            For i = 0 To codecs.Length - 1
                If codecs(i).MimeType = "image/jpeg" Then
                    myImageCodecInfo = codecs(i)
                End If
            Next i

            Dim myEncoder As System.Drawing.Imaging.Encoder

            ' Save the bitmap to a JPEG file with the quality level.
            Dim myEncoderParameter As System.Drawing.Imaging.EncoderParameter
            Dim quality As Long

            quality = 75
            myEncoder = System.Drawing.Imaging.Encoder.Quality
            myEncoderParameters = New System.Drawing.Imaging.EncoderParameters(1)
            myEncoderParameter = New System.Drawing.Imaging.EncoderParameter(myEncoder, quality)
            myEncoderParameters.Param(0) = myEncoderParameter

            ' Every name that reaches this branch is written as JPEG, so label.png under Other
            ' Formats holds JPEG data.
            labelbox.Image.Save(SaveFileDialog1.FileName, myImageCodecInfo, myEncoderParameters)
        End If
        ' A picture that could not be written, e.g. into a folder that takes no files, is reported.
        If Err.Number <> 0 Then
            MsgBox("The file could not be saved: " & Err.Description)
            savefile = ""
        End If
    End Sub

End Class
