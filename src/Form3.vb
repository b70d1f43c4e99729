''' <summary>
''' Preview window. Shows the label that finalizeit rendered into labelbitmap, fitted to the window, or
''' pixel for pixel with scroll bars when 'Display Full Detail' is checked.
''' </summary>
Public Class Form3

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A copy, so a later render that disposes labelbitmap leaves this window's picture intact.
        PictureBox1.Image = New Bitmap(labelbitmap)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        Else
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            PictureBox1.Size = Panel1.ClientSize
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
