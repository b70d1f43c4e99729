Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Graphics
Imports System.Drawing.Color
Imports System.Math
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps the size list down four entries and clamps at the first one: index 9 becomes 5, and 2
    ''' becomes 0 rather than -2. It does not redraw anything itself, unlike ButtonPlus_Click.
    ''' </summary>
    Private Sub ButtonMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMinus.Click
        On Error Resume Next
        Dim newindex As Integer
        If ComboBoxSize.SelectedIndex < 4 Then
            newindex = 0
        Else
            newindex = ComboBoxSize.SelectedIndex - 4
        End If
        ComboBoxSize.SelectedIndex = newindex
    End Sub

    ''' <summary>
    ''' Steps the size list up four entries and clamps at the last one. With 10 items, index 3
    ''' becomes 7, and index 6 (above 10 - 5) becomes 9. It then rebuilds the drawing surface and
    ''' redraws the hub, and the rim too when there is rim text.
    ''' </summary>
    Private Sub ButtonPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPlus.Click
        On Error Resume Next
        Dim newindex As Integer
        If ComboBoxSize.SelectedIndex > ComboBoxSize.Items.Count - 5 Then
            newindex = ComboBoxSize.Items.Count - 1
        Else
            newindex = ComboBoxSize.SelectedIndex + 4
        End If

        ComboBoxSize.SelectedIndex = newindex

        ' The old Graphics is disposed before it is replaced, so its handle is released. Refresh
        ' wipes whatever was drawn straight to the screen before the hub and rim are drawn again.
        rimgraphics.Dispose()
        rimgraphics = PictureBox0.CreateGraphics()
        PictureBox0.Refresh()
        draw_hub()
        If Trim(TextBox7.Text) <> "" Then
            draw_rim()
        End If

    End Sub


    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        On Error Resume Next
        ' Only OK clears the items.
        If MsgBox("Are you sure you want to clear all items.  To save the entries you should click on the Save button before you clear the items.", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            clear_all()
        End If
    End Sub


    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter

    End Sub

    Private Sub ComboBoxRim_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRim.SelectedIndexChanged
        If Trim(TextBox7.Text) <> "" Then
            ' Refresh comes before draw_rim so the previous rim, drawn straight onto the control,
            ' is erased first. Nothing is redrawn while TextBox7 is blank.
            rimgraphics = PictureBox0.CreateGraphics()
            PictureBox0.Refresh()
            draw_rim()
        End If
    End Sub


    Private Sub Button15_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        On Error Resume Next
        Dim frm3 As Form3
        ' Calls finalizeit with the same argument 0 as the CD save menu before Form3 opens.
        finalizeit(0)
        frm3 = New Form3()
        frm3.Show()
        frm3.Activate()
    End Sub

    ''' <summary>
    ''' One handler serves both lock boxes, so sender is used late-bound for Checked and ForeColor.
    ''' The "Locked" tooltip goes on whichever insert is current. PictureBox1_MouseDown reads that
    ''' tooltip to refuse a move, so the lock is stored per insert and not per checkbox.
    ''' </summary>
    Private Sub CheckLockText_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckLockText.CheckedChanged, CheckLockPict.CheckedChanged

        On Error Resume Next

        If sender.Checked = True Then
            ToolTip1.SetToolTip(currentimage, "Locked")
            sender.ForeColor = Color.Red
        Else
            ToolTip1.SetToolTip(currentimage, "")
            sender.ForeColor = Color.Black
        End If

    End Sub

    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter


        On Error Resume Next

        ' Maps the checked radio button to the item number and its controls. Items 11 and 12 have
        ' pictures but no text box, so currentcontrol keeps its previous value for them. Item
        ' numbers below 7 are the text items, which PictureBox0_MouseUp relies on to choose
        ' add_text or add_pict.
        If RadioButton1.Checked Then

            currentitem = 1
            currentcontrol = TextBox1
            currentimage = PictureBox1

        ElseIf RadioButton2.Checked Then

            currentitem = 2
            currentcontrol = TextBox2
            currentimage = PictureBox2

        ElseIf RadioButton3.Checked Then

            currentitem = 3
            currentcontrol = TextBox3
            currentimage = PictureBox3

        ElseIf RadioButton4.Checked Then

            currentitem = 4
            currentcontrol = TextBox4
            currentimage = PictureBox4


        ElseIf RadioButton5.Checked Then

            currentitem = 5
            currentcontrol = TextBox5
            currentimage = PictureBox5

        ElseIf RadioButton6.Checked Then

            currentitem = 6
            currentcontrol = TextBox6
            currentimage = PictureBox6

        ElseIf RadioButton11.Checked Then

            currentitem = 11
            currentimage = PictureBox11

        ElseIf RadioButton12.Checked Then

            currentitem = 12
            currentimage = PictureBox12


        End If


    End Sub

    Private Sub draw_hub()

        On Error Resume Next
        ' Static, so the hub bitmap and Graphics of the last call are released below.
        Static hubbitmap As Bitmap


        Static hubgraphics As System.Drawing.Graphics
        Dim destrect As System.Drawing.Rectangle
        Dim srcrect As System.Drawing.Rectangle

        ' On the first call both statics are still Nothing, so these Dispose calls raise errors
        ' that On Error Resume Next skips.
        hubgraphics.Dispose()
        hubbitmap.Dispose()

        Dim hubbrush As SolidBrush = New SolidBrush(Color.FromArgb(150, Color.DarkGray))

        ' A fresh bitmap the size of the hub box becomes the box's Image, and every later drawing
        ' step writes into it.
        hubbitmap = New Bitmap(PictureBox_hub.Width, PictureBox_hub.Height)

        PictureBox_hub.Image = hubbitmap
        hubgraphics = System.Drawing.Graphics.FromImage(hubbitmap)

        ' Maps the hub box onto PictureBox0's image. Subtracting the PictureBox0 and Frame1
        ' offsets turns form positions into image pixels.
        srcrect = New Rectangle(PictureBox_hub.Left - PictureBox0.Left - Frame1.Left, PictureBox_hub.Top - PictureBox0.Top - Frame1.Top, PictureBox_hub.Width, PictureBox_hub.Height)
        destrect = New Rectangle(0, 0, PictureBox_hub.Width, PictureBox_hub.Height)

        ' Copies the background under the hub, then draws a ring and a translucent disc (alpha 150
        ' of 255) over it. Both share the centre (76, 76): the ring is 6 + 140/2 and the disc is
        ' 32 + 88/2.
        hubgraphics.DrawImage(PictureBox0.Image, destrect, srcrect, GraphicsUnit.Pixel)
        hubgraphics.DrawEllipse(pn, 6, 6, 140, 140)
        hubgraphics.FillEllipse(hubbrush, 32, 32, 88, 88)
        hubbrush.Dispose()

    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub HelpHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpHelp.Click
        On Error Resume Next
        Dim frm1 As FormHelp
        ' Each click opens a new, non-modal copy of the window, so several can be open at once.
        frm1 = New FormHelp()
        frm1.Show()
        frm1.Activate()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        On Error Resume Next
        Dim frm1 As Form4
        frm1 = New Form4()
        frm1.Show()
        frm1.Activate()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        MsgBox("Drive Serial Number: " & GetDriveSerial())

    End Sub

    Private Sub PictureBox0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox0.Click


    End Sub



    ''' <summary>
    ''' A press on an insert selects it as its radio button does, and starts a move unless the insert
    ''' is locked.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown, PictureBox2.MouseDown, PictureBox3.MouseDown, PictureBox4.MouseDown, PictureBox5.MouseDown, PictureBox6.MouseDown, PictureBox11.MouseDown, PictureBox12.MouseDown
        On Error Resume Next
        ' The matching radio button is found by name, so PictureBox11 pairs with RadioButton11.
        ' The search covers nested containers because of the True argument. Renaming either
        ' control breaks the pairing.
        Dim rb As RadioButton = Me.Controls.Find(sender.Name.Replace("PictureBox", "RadioButton"), True)(0)
        rb.Checked = True
        ' Setting Checked from code does not raise Click, so the Click handler is called directly
        ' to run the selection logic.
        RadioButton_Click(rb, e)
        ' A locked insert is still selected, but blnMoving stays False, so the move and release
        ' handlers ignore it.
        If ToolTip1.GetToolTip(sender) = "Locked" Then Exit Sub
        blnMoving = True
        ' The grab point is in the box's own coordinates. The box moves with the pointer, so in
        ' later events e.X - MouseDownX is just the distance moved since the last event.
        MouseDownX = e.X
        MouseDownY = e.Y
    End Sub

    Private Sub PictureBox0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox0.MouseDown
        ' The background is not panned while its size and place are Locked.
        If CheckBox1.Checked Then Exit Sub
        blnMoving = True
        MouseDownX = e.X
        MouseDownY = e.Y
    End Sub

    ''' <summary>
    ''' While the button is held the box follows the pointer. The background keeps the disc square
    ''' covered: its Left and Top stay between w less its size and 0.
    ''' </summary>
    Private Sub PictureBox0_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox0.MouseMove, PictureBox1.MouseMove, PictureBox2.MouseMove, PictureBox3.MouseMove, PictureBox4.MouseMove, PictureBox5.MouseMove, PictureBox6.MouseMove, PictureBox11.MouseMove, PictureBox12.MouseMove
        If Not blnMoving Then Exit Sub
        If sender Is PictureBox0 Then
            ' Clamped between w - Width and 0. With w = 500 and Width 800, Left stays in -300..0.
            ' Dragging right by 20 from Left 0 gives Max(-300, 20) = 20, and Min(0, 20) = 0, so
            ' the box stays put.
            PictureBox0.Left = Math.Min(0, Math.Max(w - PictureBox0.Width, PictureBox0.Left + e.X - MouseDownX))
            PictureBox0.Top = Math.Min(0, Math.Max(w - PictureBox0.Height, PictureBox0.Top + e.Y - MouseDownY))
        Else
            ' Inserts are not clamped and can be dragged off the disc. The new position is shown
            ' in LabelLocation.
            sender.Left += e.X - MouseDownX
            sender.Top += e.Y - MouseDownY
            LabelLocation.Text = sender.Left & "  " & sender.Top
        End If
    End Sub

    ''' <summary>
    ''' On release the moved insert is redrawn over the background where it now stands; a moved
    ''' background gets the hub, the inserts and the rim drawn again.
    ''' </summary>
    Private Sub PictureBox0_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox0.MouseUp, PictureBox1.MouseUp, PictureBox2.MouseUp, PictureBox3.MouseUp, PictureBox4.MouseUp, PictureBox5.MouseUp, PictureBox6.MouseUp, PictureBox11.MouseUp, PictureBox12.MouseUp
        On Error Resume Next
        ' A release with no move in progress does nothing. This covers locked inserts and a locked
        ' background.
        If Not blnMoving Then Exit Sub
        blnMoving = False
        If sender Is PictureBox0 Then
            ' Order matters: Refresh clears the screen, then the hub, all items and finally the
            ' rim are laid back on top.
            rimgraphics = PictureBox0.CreateGraphics()
            PictureBox0.Refresh()
            draw_hub()
            add_all()
            If Trim(TextBox7.Text) <> "" Then draw_rim()
        ElseIf currentitem < 7 Then
            add_text()
        Else
            add_pict()
        End If
    End Sub

    Private Sub CheckShadow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckShadow.CheckedChanged


        On Error Resume Next


        ' The checkbox state is copied into the current text control's AllowDrop property, so each
        ' text item keeps its own setting.
        If CheckShadow.Checked Then
            currentcontrol.AllowDrop = True


        Else
            currentcontrol.AllowDrop = False
        End If


        On Error Resume Next


        ' The item is redrawn only when its text is not blank. shortmethod is set to 1 only when
        ' the item's picture sits above the top edge.
        If Trim(currentcontrol.Text) <> "" Then
            If currentimage.Top < 0 Then
                shortmethod = 1
            End If

            add_text()
        End If
    End Sub

    Private Sub Button16_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click

        On Error Resume Next

        Dim result As Integer
        Dim strurl As String

        strurl = "www.labelshop.example"

        ' ShellExecute returns a value above 32 on success, and 32 or less is an error code. Show
        ' command 1 opens the window normally.
        ' Empty strings rather than vbNullString: Mono cannot copy a null String back from a Declare.
        result = ShellExecute(0, "open", strurl, "", "", 1)

        ' result provides the handle of the instance

        If result > 32 Then
            MsgBox("Now accessing LorlaTra website.  When webpage appears, please click on OK button, then click on 'Order' in the toolbar menu.  If webpage cannot be accessed connect to the Internet and go to www.labelshop.example.")
        Else
            MsgBox("There is no Internet connection, or cannot access website.  Please go to www.labelshop.example.")

        End If


    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub MenuSaveCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSaveCD.Click

        On Error Resume Next
        ' Finalize, save and template creation run in that order with argument 0. The insert menu
        ' uses 1, and its prompt says that path leaves out the rim text.
        finalizeit(0)
        saveit(0)
        Createtemplate()

    End Sub


    Private Sub MenuSaveInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSaveInsert.Click

        On Error Resume Next

        If Trim(TextBox7.Text) <> "" Then

            ' Any answer but Yes leaves without saving. The
            ' prompt appears only when rim text exists.
            If MsgBox("This option is for creating a file for the jewel case insert.  The rim text will be excluded.  If you prefer the insert to include the rim text, use the 'Save File for CD Printing' menu option instead.  OK to proceed?", MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

        End If

        ' Argument 1 selects the jewel case insert output for all three steps.
        finalizeit(1)
        saveit(1)
        Createtemplate()


    End Sub

End Class

''' <summary>
''' Holds values shared across forms and the Win32 declarations used for opening a web page and
''' reading the drive serial number.
''' </summary>
Module Module1
    Public savefile As String
    Public labelbitmap As System.Drawing.Bitmap
    Public sc As Single

    ''' <summary>
    ''' Binds to the ANSI entry point ShellExecuteA. Strings are marshalled as ANSI, and the window
    ''' handle is passed as an Integer.
    ''' </summary>
    Public Declare Ansi Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" ( _
     ByVal hwnd As Integer, ByVal lpOperation As String, _
     ByVal lpFile As String, ByVal lpParameters As String, _
     ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' The serial number comes back through the ByRef argument. Passing 0 by value as the flags
    ''' argument hands the API a null pointer, so no flags are requested.
    ''' </summary>
    Public Declare Ansi Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" ( _
      ByVal lpRootPathName As String, _
      ByVal lpVolumeNamebuffer As String, _
      ByVal nVolumeNameSize As Integer, _
      ByRef lpVolumeSerialNumber As Integer, _
      ByRef lpMaximumComponentLength As Integer, _
      ByVal lpFileSystemFlags As Integer, _
      ByVal lpFileSystemNameBuffer As String, _
      ByVal nFileSystemNameSize As Integer _
       ) As Integer

    ''' <summary>
    ''' The function has no declared return type, so it returns Object wrapping an Integer. The
    ''' return code Rc is never checked, so if the call fails the result is still the initial 0.
    ''' </summary>
    Function GetDriveSerial()
        ' The name buffers are filled with 256 spaces because the API writes into them. Their
        ' sizes match the 256 passed alongside.
        Dim VolLabel As String = Space(256)
        Dim VolSerialNum As Integer = 0
        Dim FileSysName As String = Space(256)
        Dim CurrentDir As String
        Dim DriveRootPath As String
        Dim Rc As Integer

        CurrentDir = Directory.GetCurrentDirectory()
        ' Uses the root of the current directory, for example the root of the drive the program
        ' runs from, as the volume whose serial is read.
        DriveRootPath = Directory.GetDirectoryRoot(CurrentDir)
        Rc = GetVolumeInformation(DriveRootPath, VolLabel, _
              256, VolSerialNum, 256, 0, FileSysName, _
                  256)
        Return VolSerialNum
    End Function
End Module
