' Saves and restores a label layout as an eleven-line comma-separated template, and handles a few
' menu and combo events. Createtemplate writes the main picture's geometry and source path, six
' text-box blocks, two graphic blocks, the rim settings and eight tooltips, one group per line.
' opentemplate reads those lines in the same order, reloads the source image through openfile2,
' pushes each value back into its control and redraws with draw_hub, draw_rim and add_all. The two
' methods must stay in step: a field added to one needs the same position in the other. The shared
' flag nochange makes a selection handler skip one run when code, not the user, changes a combo's
' index.
Imports System.io
Imports System.Drawing

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub opentemplate()
        ' With On Error Resume Next, a line that throws (a bad number, a missing font or bitmap)
        ' is skipped and loading goes on with the next line, so a damaged template gives a partly
        ' applied layout rather than an error.
        On Error Resume Next
        Dim fnt As System.Drawing.Font
        Dim fn As String
        Dim fstemplate As FileStream
        Dim I As Integer
        Dim Stemplate(10) As String
        Dim SplitSt() As Object
        Dim r As Integer
        Dim gr As Integer
        Dim b As Integer
        Dim TBox As TextBox
        Dim PBox As PictureBox

        fstemplate = New FileStream(templatefile, FileMode.Open)
        Dim wmreader As StreamReader = New StreamReader(fstemplate)

        ' Exactly eleven lines are read; if the file is shorter, ReadLine returns Nothing for the
        ' rest and the splits on those entries raise errors, which are skipped.
        For I = 0 To 10
            Stemplate(I) = wmreader.ReadLine
        Next I

        ' The limit of 7 keeps everything after the sixth comma in the last field, so a source
        ' path containing commas comes back whole.
        SplitSt = Stemplate(0).Split(New Char() {CChar(",")}, 7)
        sourcefile = SplitSt(6)
        ' sourcefile must be set before openfile2 runs; the thumbnail below is then made from img2
        ' at the saved size.
        Call openfile2()
        System.Windows.Forms.Application.DoEvents()
        ' Setting the size index without raising nochange lets ComboBoxSize_SelectedIndexChanged
        ' run and resize PictureBox0 from the image width, so the saved geometry is applied after
        ' it and takes precedence.
        ComboBoxSize.SelectedIndex = SplitSt(4)
        PictureBox0.Width = SplitSt(0)
        PictureBox0.Height = SplitSt(1)
        PictureBox0.Left = SplitSt(2)
        PictureBox0.Top = SplitSt(3)
        PictureBox0.Image = img2.GetThumbnailImage(PictureBox0.Width, PictureBox0.Height, Nothing, IntPtr.Zero)
        ' Booleans were written as "True" or "False", which VB converts back on assignment.
        CheckBox1.Checked = SplitSt(5)
        Call draw_hub()

        For I = 1 To 6

            Select Case I
                Case 1
                    TBox = TextBox1
                    PBox = PictureBox1
                Case 2
                    TBox = TextBox2
                    PBox = PictureBox2
                Case 3
                    TBox = TextBox3
                    PBox = PictureBox3
                Case 4
                    TBox = TextBox4
                    PBox = PictureBox4
                Case 5
                    TBox = TextBox5
                    PBox = PictureBox5
                Case 6
                    TBox = TextBox6
                    PBox = PictureBox6
            End Select

            ' Split into at most 13 fields so the text, always the last field, may contain commas.
            SplitSt = Stemplate(I).Split(New Char() {CChar(",")}, 13)
            fn = SplitSt(0)
            If SplitSt(2) = True Then
                If SplitSt(3) = True Then
                    ' Fields 2 and 3 are the bold and italic flags; the four branches map their
                    ' combinations onto one FontStyle value. Val reads the size with a decimal
                    ' point in any culture.
                    fnt = New Font(fn, CSng(Val(SplitSt(1))), FontStyle.Bold Or FontStyle.Italic)
                Else
                    fnt = New Font(fn, CSng(Val(SplitSt(1))), FontStyle.Bold)
                End If
            Else
                If SplitSt(3) = True Then
                    fnt = New Font(fn, CSng(Val(SplitSt(1))), FontStyle.Italic)
                Else
                    fnt = New Font(fn, CSng(Val(SplitSt(1))), FontStyle.Regular)
                End If
            End If
            TBox.Font = fnt
            r = SplitSt(4)
            gr = SplitSt(5)
            b = SplitSt(6)
            ' Alpha is fixed at 255; only red, green and blue are stored.
            TBox.ForeColor = Color.FromArgb(255, r, gr, b)
            ' TextAlign was written as its numeric value; the same number is used for Align1's
            ' index below.
            TBox.TextAlign = SplitSt(7)
            TBox.Tag = SplitSt(8)
            TBox.AllowDrop = SplitSt(9)
            PBox.Left = SplitSt(10)
            PBox.Top = SplitSt(11)
            fn = SplitSt(12)
            ' Turns the "|#|" markers back into line breaks, reversing Createtemplate.
            fn = fn.Replace("|#|", vbCrLf)
            TBox.Text = fn
            ' Only box 1 drives the Align1 and Opaque1 combos, matching RadioButton1 being checked
            ' at the end.
            If I = 1 Then
                ' The flag is raised before each index change because a handler that follows
                ' ComboBoxSize's pattern clears it on its first run; it is cleared afterwards in
                ' case an index did not change and no event fired.
                nochange = 1
                Align1.SelectedIndex = SplitSt(7)
                nochange = 1
                Opaque1.SelectedIndex = SplitSt(8)
                nochange = 0
            End If
        Next I

        SplitSt = Stemplate(7).Split(New Char() {CChar(",")}, 7)
        opaque11_val = SplitSt(0)
        pictsize11_val = SplitSt(1)
        ' Graphics 1 is selected after loading, so the size box shows its size.
        TextPictSize11.Text = pictsize11_val
        PictureBox11.Left = SplitSt(2)
        PictureBox11.Top = SplitSt(3)
        PictureBox11.Width = SplitSt(4)
        PictureBox11.Height = SplitSt(5)
        PictureBox11.Tag = SplitSt(6)
        ' An empty path means the graphic had no image; bmp_a is then left as it was.
        If SplitSt(6) <> "" Then
            fn = SplitSt(6)
            bmp_a = New Bitmap(fn)
        End If

        SplitSt = Stemplate(8).Split(New Char() {CChar(",")}, 7)
        opaque12_val = SplitSt(0)
        pictsize12_val = SplitSt(1)
        PictureBox12.Left = SplitSt(2)
        PictureBox12.Top = SplitSt(3)
        PictureBox12.Width = SplitSt(4)
        PictureBox12.Height = SplitSt(5)
        PictureBox12.Tag = SplitSt(6)
        ' Same rule for the second graphic: bmp_b is loaded only when a path was saved.
        If SplitSt(6) <> "" Then
            fn = SplitSt(6)
            bmp_b = New Bitmap(fn)
        End If

        ' The rim text is the last of three fields, so it may contain commas.
        SplitSt = Stemplate(9).Split(New Char() {CChar(",")}, 3)
        nochange = 1
        RimPrintTime.SelectedIndex = SplitSt(0)
        nochange = 1
        ComboBoxRim.SelectedIndex = SplitSt(1)
        nochange = 0
        TextBox7.Text = SplitSt(2)
        ' The rim is drawn only for non-blank text, the same test the size handler uses.
        If Trim(SplitSt(2)) <> "" Then
            draw_rim()
        End If

        ' Eight tooltips, one per picture box, in the order Createtemplate writes them.
        SplitSt = Stemplate(10).Split(New Char() {CChar(",")}, 8)
        Me.ToolTip1.SetToolTip(PictureBox1, SplitSt(0))
        Me.ToolTip1.SetToolTip(PictureBox2, SplitSt(1))
        Me.ToolTip1.SetToolTip(PictureBox3, SplitSt(2))
        Me.ToolTip1.SetToolTip(PictureBox4, SplitSt(3))
        Me.ToolTip1.SetToolTip(PictureBox5, SplitSt(4))
        Me.ToolTip1.SetToolTip(PictureBox6, SplitSt(5))
        Me.ToolTip1.SetToolTip(PictureBox11, SplitSt(6))
        Me.ToolTip1.SetToolTip(PictureBox12, SplitSt(7))

        ' Lock state is stored as the tooltip text "Locked" on PictureBox1 and PictureBox11. The
        ' lock boxes' handler locks currentimage, so that is the box each one stands for meanwhile.
        lastimage = currentimage
        currentimage = PictureBox1
        If SplitSt(0) = "Locked" Then
            Me.CheckLockText.Checked = True
            Me.CheckLockText.ForeColor = Color.Red
        End If
        currentimage = PictureBox11
        If SplitSt(6) = "Locked" Then
            Me.CheckLockPict.Checked = True
            Me.CheckLockPict.ForeColor = Color.Red
        End If
        ' Restores the selection that was current before the lock checks.
        currentimage = lastimage

        wmreader.Close()
        fstemplate.Close()

        ' Selects text 1 and graphics 1, brings TextBox1 to the front, and then add_all runs once
        ' all values are in place.
        Me.RadioButton1.Checked = True
        Me.RadioButton11.Checked = True
        TextBox1.BringToFront()
        Call add_all()

    End Sub

    Private Sub Createtemplate()
        Dim F As String
        Dim fn As String
        Dim fntemplate As FileStream
        ' Replaces the last three characters of the save name, e.g. "label.jpg" becomes
        ' "label.cpx". No picture saved, no template.
        If savefile = "" Then Exit Sub
        ' Mid keeps everything but the last three characters, and "cpx" is appended.
        F = Mid(savefile, 1, savefile.Length() - 3) + "cpx"
        ' Truncate empties an existing template so that no old lines remain after the new,
        ' possibly shorter, content; CreateNew is used only when the file is absent.
        If IO.File.Exists(F) Then
            fntemplate = New FileStream(F, FileMode.Truncate)
        Else
            fntemplate = New FileStream(F, FileMode.CreateNew)
        End If
        Dim wmwriter As StreamWriter = New StreamWriter(fntemplate)
        Dim t1 As String
        t1 = TextBox1.Text
        ' Line breaks (CRLF, or the bare LF that a text box may give) become "|#|" so each block
        ' stays on one line, as opentemplate reads line by line.
        t1 = t1.Replace(vbCrLf, "|#|").Replace(vbLf, "|#|")
        Dim t2 As String
        t2 = TextBox2.Text
        t2 = t2.Replace(vbCrLf, "|#|").Replace(vbLf, "|#|")
        Dim t3 As String
        t3 = TextBox3.Text
        t3 = t3.Replace(vbCrLf, "|#|").Replace(vbLf, "|#|")
        Dim t4 As String
        t4 = TextBox4.Text
        t4 = t4.Replace(vbCrLf, "|#|").Replace(vbLf, "|#|")
        Dim t5 As String
        t5 = TextBox5.Text
        t5 = t5.Replace(vbCrLf, "|#|").Replace(vbLf, "|#|")
        Dim t6 As String
        t6 = TextBox6.Text
        t6 = t6.Replace(vbCrLf, "|#|").Replace(vbLf, "|#|")
        wmwriter.Write((PictureBox0.Width) & ",")
        wmwriter.Write((PictureBox0.Height) & ",")
        wmwriter.Write((PictureBox0.Left) & ",")
        wmwriter.Write((PictureBox0.Top) & ",")
        wmwriter.Write((ComboBoxSize.SelectedIndex) & ",")
        ' A Boolean concatenated with a string becomes "True" or "False".
        wmwriter.Write((CheckBox1.Checked) & ",")
        wmwriter.Write((sourcefile))
        wmwriter.WriteLine()

        ' Each text block has thirteen fields in the order opentemplate reads them, with the
        ' escaped text last.
        wmwriter.Write((TextBox1.Font.Name) & ",")
        ' Sizes are written with a decimal point in any culture, as a comma would add a field;
        ' opentemplate reads them back with Val.
        wmwriter.Write((TextBox1.Font.Size.ToString(Globalization.CultureInfo.InvariantCulture)) & ",")
        wmwriter.Write((TextBox1.Font.Bold) & ",")
        wmwriter.Write((TextBox1.Font.Italic) & ",")
        wmwriter.Write((TextBox1.ForeColor.R) & ",")
        wmwriter.Write((TextBox1.ForeColor.G) & ",")
        wmwriter.Write((TextBox1.ForeColor.B) & ",")
        ' Concatenation writes the alignment enum as its underlying number, which opentemplate
        ' uses both as TextAlign and as Align1's index.
        wmwriter.Write((TextBox1.TextAlign) & ",")
        ' For box 1, this field is also read back as Opaque1's selected index.
        wmwriter.Write((TextBox1.Tag) & ",")
        wmwriter.Write((TextBox1.AllowDrop) & ",")
        wmwriter.Write((PictureBox1.Left) & ",")
        wmwriter.Write((PictureBox1.Top) & ",")
        wmwriter.Write((t1))
        wmwriter.WriteLine()

        wmwriter.Write((TextBox2.Font.Name) & ",")
        wmwriter.Write((TextBox2.Font.Size.ToString(Globalization.CultureInfo.InvariantCulture)) & ",")
        wmwriter.Write((TextBox2.Font.Bold) & ",")
        wmwriter.Write((TextBox2.Font.Italic) & ",")
        wmwriter.Write((TextBox2.ForeColor.R) & ",")
        wmwriter.Write((TextBox2.ForeColor.G) & ",")
        wmwriter.Write((TextBox2.ForeColor.B) & ",")
        wmwriter.Write((TextBox2.TextAlign) & ",")
        wmwriter.Write((TextBox2.Tag) & ",")
        wmwriter.Write((TextBox2.AllowDrop) & ",")
        wmwriter.Write((PictureBox2.Left) & ",")
        wmwriter.Write((PictureBox2.Top) & ",")
        wmwriter.Write((t2))
        wmwriter.WriteLine()

        wmwriter.Write((TextBox3.Font.Name) & ",")
        wmwriter.Write((TextBox3.Font.Size.ToString(Globalization.CultureInfo.InvariantCulture)) & ",")
        wmwriter.Write((TextBox3.Font.Bold) & ",")
        wmwriter.Write((TextBox3.Font.Italic) & ",")
        wmwriter.Write((TextBox3.ForeColor.R) & ",")
        wmwriter.Write((TextBox3.ForeColor.G) & ",")
        wmwriter.Write((TextBox3.ForeColor.B) & ",")
        wmwriter.Write((TextBox3.TextAlign) & ",")
        wmwriter.Write((TextBox3.Tag) & ",")
        wmwriter.Write((TextBox3.AllowDrop) & ",")
        wmwriter.Write((PictureBox3.Left) & ",")
        wmwriter.Write((PictureBox3.Top) & ",")
        wmwriter.Write((t3))
        wmwriter.WriteLine()

        wmwriter.Write((TextBox4.Font.Name) & ",")
        wmwriter.Write((TextBox4.Font.Size.ToString(Globalization.CultureInfo.InvariantCulture)) & ",")
        wmwriter.Write((TextBox4.Font.Bold) & ",")
        wmwriter.Write((TextBox4.Font.Italic) & ",")
        wmwriter.Write((TextBox4.ForeColor.R) & ",")
        wmwriter.Write((TextBox4.ForeColor.G) & ",")
        wmwriter.Write((TextBox4.ForeColor.B) & ",")
        wmwriter.Write((TextBox4.TextAlign) & ",")
        wmwriter.Write((TextBox4.Tag) & ",")
        wmwriter.Write((TextBox4.AllowDrop) & ",")
        wmwriter.Write((PictureBox4.Left) & ",")
        wmwriter.Write((PictureBox4.Top) & ",")
        wmwriter.Write((t4))
        wmwriter.WriteLine()

        wmwriter.Write((TextBox5.Font.Name) & ",")
        wmwriter.Write((TextBox5.Font.Size.ToString(Globalization.CultureInfo.InvariantCulture)) & ",")
        wmwriter.Write((TextBox5.Font.Bold) & ",")
        wmwriter.Write((TextBox5.Font.Italic) & ",")
        wmwriter.Write((TextBox5.ForeColor.R) & ",")
        wmwriter.Write((TextBox5.ForeColor.G) & ",")
        wmwriter.Write((TextBox5.ForeColor.B) & ",")
        wmwriter.Write((TextBox5.TextAlign) & ",")
        wmwriter.Write((TextBox5.Tag) & ",")
        wmwriter.Write((TextBox5.AllowDrop) & ",")
        wmwriter.Write((PictureBox5.Left) & ",")
        wmwriter.Write((PictureBox5.Top) & ",")
        wmwriter.Write((t5))
        wmwriter.WriteLine()

        wmwriter.Write((TextBox6.Font.Name) & ",")
        wmwriter.Write((TextBox6.Font.Size.ToString(Globalization.CultureInfo.InvariantCulture)) & ",")
        wmwriter.Write((TextBox6.Font.Bold) & ",")
        wmwriter.Write((TextBox6.Font.Italic) & ",")
        wmwriter.Write((TextBox6.ForeColor.R) & ",")
        wmwriter.Write((TextBox6.ForeColor.G) & ",")
        wmwriter.Write((TextBox6.ForeColor.B) & ",")
        wmwriter.Write((TextBox6.TextAlign) & ",")
        wmwriter.Write((TextBox6.Tag) & ",")
        wmwriter.Write((TextBox6.AllowDrop) & ",")
        wmwriter.Write((PictureBox6.Left) & ",")
        wmwriter.Write((PictureBox6.Top) & ",")
        wmwriter.Write((t6))
        wmwriter.WriteLine()

        ' Graphic lines: opacity value, size value, left, top, width, height, and then the image
        ' path from Tag last so that commas in the path survive the reader's 7-field split.
        wmwriter.Write((opaque11_val) & ",")
        wmwriter.Write((pictsize11_val) & ",")
        wmwriter.Write((PictureBox11.Left) & ",")
        wmwriter.Write((PictureBox11.Top) & ",")
        wmwriter.Write((PictureBox11.Width) & ",")
        wmwriter.Write((PictureBox11.Height) & ",")
        wmwriter.Write(PictureBox11.Tag)
        wmwriter.WriteLine()

        wmwriter.Write((opaque12_val) & ",")
        wmwriter.Write((pictsize12_val) & ",")
        wmwriter.Write((PictureBox12.Left) & ",")
        wmwriter.Write((PictureBox12.Top) & ",")
        wmwriter.Write((PictureBox12.Width) & ",")
        wmwriter.Write((PictureBox12.Height) & ",")
        wmwriter.Write(PictureBox12.Tag)
        wmwriter.WriteLine()

        ' Rim line: two combo indexes followed by the raw rim text, read back with a 3-field
        ' split.
        wmwriter.Write((RimPrintTime.SelectedIndex) & ",")
        wmwriter.Write((ComboBoxRim.SelectedIndex) & ",")
        wmwriter.Write((TextBox7.Text))
        wmwriter.WriteLine()

        ' The tooltip texts are joined with commas onto one line; the "Locked" text on PictureBox1
        ' and PictureBox11 is how lock state reaches the template.
        fn = ToolTip1.GetToolTip(PictureBox1) & ","
        fn += ToolTip1.GetToolTip(PictureBox2) & ","
        fn += ToolTip1.GetToolTip(PictureBox3) & ","
        fn += ToolTip1.GetToolTip(PictureBox4) & ","
        fn += ToolTip1.GetToolTip(PictureBox5) & ","
        fn += ToolTip1.GetToolTip(PictureBox6) & ","
        fn += ToolTip1.GetToolTip(PictureBox11) & ","
        fn += ToolTip1.GetToolTip(PictureBox12)
        wmwriter.Write(fn)
        wmwriter.WriteLine()
        ' Closing the writer flushes its buffer; without it the file could be left empty or cut
        ' short.
        wmwriter.Close()
        fntemplate.Close()

    End Sub

    ''' <summary>
    ''' Builds a notice from fixed text plus Application.ProductVersion and shows it in a message
    ''' box.
    ''' </summary>
    Private Sub HelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAbout.Click
        On Error Resume Next
        Dim m As String
        m = "Copyright 2002-2003 John Sample.  All Rights Reserved."
        m += vbCrLf + vbCrLf
        m += "Supplied AS IS without any warranties or liabilities, direct or indirect."
        m += vbCrLf + vbCrLf
        m += "This software must only be used for preparing and submitting CD/DVD print orders to LorlaTra - Sample Services Inc.  "
        m += vbCrLf
        m += "It is unlawful to use the software for other purposes."
        m += vbCrLf + vbCrLf
        m += "Version " & Application.ProductVersion
        m += vbCrLf + vbCrLf
        m += "www.lorlatra.example"
        MsgBox(m)
    End Sub

    ''' <summary>
    ''' Errors raised while opening a file are ignored here.
    ''' </summary>
    Private Sub FileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileOpen.Click
        On Error Resume Next
        openfile()
    End Sub

    ''' <summary>
    ''' Resizes the main picture to the chosen percentage of img_w, then repaints everything drawn
    ''' on it.
    ''' </summary>
    Private Sub ComboBoxSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxSize.SelectedIndexChanged
        On Error Resume Next
        Dim w1 As Integer
        ' A code-made index change sets nochange first; this run clears the flag and exits, so
        ' only that one event is skipped.
        If nochange = 1 Then
            nochange = 0
            Exit Sub
        End If
        ' Choosing the mmin entry uses acc_min instead of the typed percentage. For example, with
        ' img_w = 1000 and the text "50", w1 = 1000 × 50 / 100 = 500.
        If CType(ComboBoxSize.Text, Double) = mmin Then
            w1 = CType(img_w * acc_min / 100, Integer)
        Else
            w1 = CType(img_w * CType(ComboBoxSize.Text, Double) / 100, Integer)
        End If
        PictureBox0.Width = w1
        PictureBox0.Height = w1 * r
        PictureBox0.Image = img2.GetThumbnailImage(w1, w1 * r, Nothing, IntPtr.Zero)
        ' With w = 600 and w1 = 500, Left = (600 − 500) / 2 = 50; Top does the same with the
        ' height w1 × r.
        PictureBox0.Left = (w - w1) / 2
        PictureBox0.Top = (w - (w1 * r)) / 2
        ' Lets pending resize and paint messages run before the boxes are re-added.
        System.Windows.Forms.Application.DoEvents()
        add_all()
        ' The old Graphics belongs to the box before resizing, so it is disposed and a new one is
        ' made for the box at its new size.
        rimgraphics.Dispose()
        rimgraphics = PictureBox0.CreateGraphics()
        ' Refresh repaints the picture first, so the hub and rim drawn afterwards sit on top of it
        ' instead of being erased.
        PictureBox0.Refresh()
        Call draw_hub()
        If Trim(TextBox7.Text) <> "" Then
            Call draw_rim()
        End If
    End Sub

End Class
