''' <summary>
''' Shapes window. Draws a line, a rectangle area, a box, an ellipse area or an ellipse of the given
''' size in inches, or a solid or gradient background colour, shows it and saves it as a picture
''' file. Shapes are drawn at 100 dpi, the main window's screen scale, which a picture insert shows
''' at their size in inches (a BMP read back under Mono has no resolution, and pict_update takes it
''' as 100 dpi); a background is the w * sc square at sc * 100 dpi that openfile2 takes as fitted.
''' </summary>
Public Class Form4
    Friend shape As Bitmap
    Friend shapecolor As Color = Color.Black

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ColorDialog1.Color = shapecolor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            shapecolor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' OK Create: draws the chosen shape in a new bitmap and shows it.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim dpi As Integer = 100
        ' The thickness is counted in hundredths of an inch.
        Dim t As Single = Val(ComboBox2.Text)
        Dim pen As New Pen(shapecolor, t)
        Dim G As Graphics
        Dim bw, bh As Integer
        If ComboBox1.SelectedIndex >= 5 Then
            dpi = sc * 100
            bw = 473 * sc
            bh = bw
        Else
            If Val(TextBox1.Text) + Val(TextBox2.Text) > 7.5 Then
                MsgBox("The combined width and height must not exceed 7.5 inches.")
                Exit Sub
            End If
            ' A line or outline of no width or height is as wide as its pen.
            bw = Math.Max(CInt(Val(TextBox1.Text) * dpi), t)
            bh = Math.Max(CInt(Val(TextBox2.Text) * dpi), t)
        End If
        shape = New Bitmap(bw, bh)
        shape.SetResolution(dpi, dpi)
        G = Graphics.FromImage(shape)
        G.Clear(Color.White)
        Select Case ComboBox1.SelectedIndex
            Case 0
                G.DrawLine(pen, t / 2, t / 2, bw - t / 2, bh - t / 2)
            Case 1, 5
                G.Clear(shapecolor)
            Case 2
                G.DrawRectangle(pen, t / 2, t / 2, bw - t, bh - t)
            Case 3
                G.FillEllipse(New SolidBrush(shapecolor), 0, 0, bw, bh)
            Case 4
                G.DrawEllipse(pen, t / 2, t / 2, bw - t, bh - t)
            Case 6
                ' 'Gradient' is a smooth transition from the colour to near-white.
                G.FillRectangle(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, bw, bh), shapecolor, Color.FromArgb(250, 250, 250), Drawing2D.LinearGradientMode.Vertical), 0, 0, bw, bh)
        End Select
        G.Dispose()
        PictureBox1.Image = shape
    End Sub

    ''' <summary>
    ''' Save: writes the shape as a picture file, BMP unless the name ends in .jpg or .tif.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If shape Is Nothing Then Exit Sub
        SaveFileDialog1.FilterIndex = 1
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Select Case IO.Path.GetExtension(SaveFileDialog1.FileName).ToLower()
            Case ".jpg"
                shape.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Jpeg)
            Case ".tif"
                shape.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Tiff)
            Case Else
                shape.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Bmp)
        End Select
    End Sub

End Class
