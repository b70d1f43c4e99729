Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run first: the fields below take TextBox1 and PictureBox1, and
    ''' clear_all reads TextBox7.Font and sets list selections, all of which need the
    ''' designer-created controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Start-up values: the disc frame is w pixels square at 100 pixels an inch, and the
        ' output is sc times that (600 dpi).
        w = 473
        sc = 6
        SF = New StringFormat()
        pn = New Pen(Color.DarkGray, 2)
        labelbox = New PictureBox()
        ' ReDim bounds are inclusive, so arr gets 13 rows of 3 entries, indexes 0 to 12 by 0 to 2.
        ReDim arr(12, 2)
        ' The current text box, picture slot and item number all start on the first text insert,
        ' the same one clear_all marks by checking RadioButton1.
        currentcontrol = TextBox1
        currentimage = PictureBox1
        currentitem = 1
        ' No background exists yet, so clear_all only sets control defaults here; the zoom
        ' controls it enables are switched off again just below.
        clear_all()
        ' clear_all turns the zoom on; it stays off until a background is open.
        ComboBoxSize.Enabled = False
        Label6.Enabled = False
        ButtonMinus.Enabled = False
        ButtonPlus.Enabled = False
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuFile = New System.Windows.Forms.MenuItem()
        Me.FileOpen = New System.Windows.Forms.MenuItem()
        Me.FileSave = New System.Windows.Forms.MenuItem()
        Me.MenuSaveCD = New System.Windows.Forms.MenuItem()
        Me.MenuSaveInsert = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.FileExit = New System.Windows.Forms.MenuItem()
        Me.MenuEdit = New System.Windows.Forms.MenuItem()
        Me.EditUndo = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.EditCut = New System.Windows.Forms.MenuItem()
        Me.EditCopy = New System.Windows.Forms.MenuItem()
        Me.EditPaste = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuHelp = New System.Windows.Forms.MenuItem()
        Me.HelpHelp = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.HelpAbout = New System.Windows.Forms.MenuItem()
        Me.Frame1 = New System.Windows.Forms.Panel()
        Me.PictureBox0 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox_hub = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxSize = New System.Windows.Forms.ComboBox()
        Me.ButtonMinus = New System.Windows.Forms.Button()
        Me.ButtonPlus = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Align1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Opaque1 = New System.Windows.Forms.ComboBox()
        Me.CheckShadow = New System.Windows.Forms.CheckBox()
        Me.CheckLockText = New System.Windows.Forms.CheckBox()
        Me.ButtonInsert1 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.ButtonPict11 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextPictSize11 = New System.Windows.Forms.TextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Opaque11 = New System.Windows.Forms.ComboBox()
        Me.CheckLockPict = New System.Windows.Forms.CheckBox()
        Me.ButtonPict12 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RimPrintTime = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBoxRim = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.LabelLocation = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Frame1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFile, Me.MenuEdit, Me.MenuItem1, Me.MenuHelp})
        Me.MenuFile.Text = "&File"
        Me.MenuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileOpen, Me.FileSave, Me.MenuItem4, Me.FileExit})
        Me.FileOpen.Text = "&Open"
        Me.FileSave.Enabled = False
        Me.FileSave.Text = "&Save"
        Me.FileSave.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSaveCD, Me.MenuSaveInsert})
        Me.MenuSaveCD.Text = "Save File for CD Printing"
        Me.MenuSaveInsert.Text = "Save File for Jewel Case Insert"
        Me.MenuItem4.Text = "-"
        Me.FileExit.Text = "E&xit"
        Me.MenuEdit.Enabled = False
        Me.MenuEdit.Text = "&Edit"
        Me.MenuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.EditUndo, Me.MenuItem6, Me.EditCut, Me.EditCopy, Me.EditPaste})
        Me.EditUndo.Text = "&Undo"
        Me.MenuItem6.Text = "-"
        Me.EditCut.Text = "Cu&t"
        Me.EditCopy.Text = "&Copy"
        Me.EditPaste.Text = "&Paste"
        Me.MenuItem1.Text = "&Shapes"
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2})
        Me.MenuItem2.Text = "Create Shapes"
        Me.MenuHelp.Text = "&Help"
        Me.MenuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HelpHelp, Me.MenuItem7, Me.MenuItem3, Me.HelpAbout})
        Me.HelpHelp.Text = "&Help"
        Me.MenuItem7.Text = "-"
        Me.MenuItem3.Text = "Drive Serial Number"
        Me.HelpAbout.Text = "&About"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.White
        Me.Frame1.Controls.Add(Me.PictureBox0)
        Me.Frame1.Location = New System.Drawing.Point(0, 0)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(473, 473)
        '
        'PictureBox0
        '
        Me.PictureBox0.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox0.Name = "PictureBox0"
        Me.PictureBox0.Size = New System.Drawing.Size(473, 473)
        '
        'PictureBox1 to PictureBox6, PictureBox11, PictureBox12: inserts, empty until placed
        '
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox12.Name = "PictureBox12"
        '
        'PictureBox_hub
        '
        Me.PictureBox_hub.BackColor = System.Drawing.Color.White
        Me.PictureBox_hub.Location = New System.Drawing.Point(160, 160)
        Me.PictureBox_hub.Name = "PictureBox_hub"
        Me.PictureBox_hub.Size = New System.Drawing.Size(152, 152)
        '
        'Label6
        '
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(8, 484)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 16)
        Me.Label6.Text = "Picture Size (Zoom)"
        '
        'ComboBoxSize
        '
        Me.ComboBoxSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSize.Enabled = False
        Me.ComboBoxSize.Location = New System.Drawing.Point(130, 480)
        Me.ComboBoxSize.Name = "ComboBoxSize"
        Me.ComboBoxSize.Size = New System.Drawing.Size(64, 21)
        '
        'ButtonMinus
        '
        Me.ButtonMinus.Enabled = False
        Me.ButtonMinus.Location = New System.Drawing.Point(198, 479)
        Me.ButtonMinus.Name = "ButtonMinus"
        Me.ButtonMinus.Size = New System.Drawing.Size(24, 23)
        Me.ButtonMinus.Text = "-"
        '
        'ButtonPlus
        '
        Me.ButtonPlus.Enabled = False
        Me.ButtonPlus.Location = New System.Drawing.Point(224, 479)
        Me.ButtonPlus.Name = "ButtonPlus"
        Me.ButtonPlus.Size = New System.Drawing.Size(24, 23)
        Me.ButtonPlus.Text = "+"
        '
        'CheckBox1
        '
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(260, 481)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(80, 20)
        Me.CheckBox1.Text = "Locked"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadioButton1, Me.RadioButton2, Me.RadioButton3, Me.RadioButton4, Me.RadioButton5, Me.RadioButton6, Me.TextBox1, Me.TextBox2, Me.TextBox3, Me.TextBox4, Me.TextBox5, Me.TextBox6, Me.Button8, Me.Button6, Me.Label1, Me.Align1, Me.Label2, Me.Opaque1, Me.CheckShadow, Me.CheckLockText, Me.ButtonInsert1, Me.Button12})
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(484, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(366, 236)
        Me.GroupBox1.Text = "Text Inserts"
        Me.RadioButton1.Location = New System.Drawing.Point(8, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(112, 20)
        Me.RadioButton1.Text = "Text Insert 1"
        Me.RadioButton2.Location = New System.Drawing.Point(124, 16)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(112, 20)
        Me.RadioButton2.Text = "Text Insert 2"
        Me.RadioButton3.Location = New System.Drawing.Point(240, 16)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(112, 20)
        Me.RadioButton3.Text = "Text Insert 3"
        Me.RadioButton4.Location = New System.Drawing.Point(8, 38)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(112, 20)
        Me.RadioButton4.Text = "Text Insert 4"
        Me.RadioButton5.Location = New System.Drawing.Point(124, 38)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(112, 20)
        Me.RadioButton5.Text = "Text Insert 5"
        Me.RadioButton6.Location = New System.Drawing.Point(240, 38)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(112, 20)
        Me.RadioButton6.Text = "Text Insert 6"
        '
        'TextBox1 to TextBox6: stacked in one place, the selected one is brought to front
        '
        For Each tb As System.Windows.Forms.TextBox In New System.Windows.Forms.TextBox() {Me.TextBox1, Me.TextBox2, Me.TextBox3, Me.TextBox4, Me.TextBox5, Me.TextBox6}
            tb.AcceptsReturn = True
            tb.Location = New System.Drawing.Point(8, 62)
            tb.Multiline = True
            tb.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            tb.Size = New System.Drawing.Size(350, 72)
        Next
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox6.Name = "TextBox6"
        Me.Button8.Location = New System.Drawing.Point(8, 140)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(70, 24)
        Me.Button8.Text = "Font"
        Me.Button6.Location = New System.Drawing.Point(82, 140)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(70, 24)
        Me.Button6.Text = "Color"
        Me.Label1.Location = New System.Drawing.Point(164, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.Text = "Alignment"
        Me.Align1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Align1.Items.AddRange(New Object() {"Left", "Right", "Center"})
        Me.Align1.Location = New System.Drawing.Point(232, 141)
        Me.Align1.Name = "Align1"
        Me.Align1.Size = New System.Drawing.Size(90, 21)
        Me.Label2.Location = New System.Drawing.Point(8, 174)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 16)
        Me.Label2.Text = "Opacity"
        Me.Opaque1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Opaque1.Items.AddRange(New Object() {"100%", "90%", "80%", "70%", "60%", "50%", "40%", "30%", "20%", "10%"})
        Me.Opaque1.Location = New System.Drawing.Point(62, 171)
        Me.Opaque1.Name = "Opaque1"
        Me.Opaque1.Size = New System.Drawing.Size(70, 21)
        Me.CheckShadow.Location = New System.Drawing.Point(148, 172)
        Me.CheckShadow.Name = "CheckShadow"
        Me.CheckShadow.Size = New System.Drawing.Size(76, 20)
        Me.CheckShadow.Text = "Shadow"
        Me.CheckLockText.Location = New System.Drawing.Point(232, 172)
        Me.CheckLockText.Name = "CheckLockText"
        Me.CheckLockText.Size = New System.Drawing.Size(76, 20)
        Me.CheckLockText.Text = "Lock"
        Me.ButtonInsert1.Enabled = False
        Me.ButtonInsert1.Location = New System.Drawing.Point(8, 202)
        Me.ButtonInsert1.Name = "ButtonInsert1"
        Me.ButtonInsert1.Size = New System.Drawing.Size(110, 26)
        Me.ButtonInsert1.Text = "Insert/Update"
        Me.Button12.Location = New System.Drawing.Point(124, 202)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(80, 26)
        Me.Button12.Text = "Delete"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadioButton11, Me.RadioButton12, Me.ButtonPict11, Me.Label3, Me.TextPictSize11, Me.Button13, Me.Label4, Me.Opaque11, Me.CheckLockPict, Me.ButtonPict12, Me.Button11})
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(484, 240)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(366, 132)
        Me.GroupBox3.Text = "Graphics Inserts"
        Me.RadioButton11.Location = New System.Drawing.Point(8, 16)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(112, 20)
        Me.RadioButton11.Text = "Graphics 1"
        Me.RadioButton12.Location = New System.Drawing.Point(124, 16)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(112, 20)
        Me.RadioButton12.Text = "Graphics 2"
        Me.ButtonPict11.Location = New System.Drawing.Point(8, 40)
        Me.ButtonPict11.Name = "ButtonPict11"
        Me.ButtonPict11.Size = New System.Drawing.Size(90, 24)
        Me.ButtonPict11.Text = "Select File"
        Me.Label3.Location = New System.Drawing.Point(108, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.Text = "Size"
        Me.TextPictSize11.Location = New System.Drawing.Point(142, 41)
        Me.TextPictSize11.Name = "TextPictSize11"
        Me.TextPictSize11.Size = New System.Drawing.Size(64, 20)
        Me.Button13.Location = New System.Drawing.Point(210, 40)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(40, 24)
        Me.Button13.Text = "OK"
        Me.Label4.Location = New System.Drawing.Point(8, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 16)
        Me.Label4.Text = "Transparency"
        Me.Opaque11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Opaque11.Items.AddRange(New Object() {"Transparent:White", "Transparent:Black", "Transparent:Red", "Transparent:Blue", "Opaque"})
        Me.Opaque11.Location = New System.Drawing.Point(92, 71)
        Me.Opaque11.Name = "Opaque11"
        Me.Opaque11.Size = New System.Drawing.Size(130, 21)
        Me.CheckLockPict.Location = New System.Drawing.Point(232, 72)
        Me.CheckLockPict.Name = "CheckLockPict"
        Me.CheckLockPict.Size = New System.Drawing.Size(76, 20)
        Me.CheckLockPict.Text = "Lock"
        Me.ButtonPict12.Location = New System.Drawing.Point(8, 100)
        Me.ButtonPict12.Name = "ButtonPict12"
        Me.ButtonPict12.Size = New System.Drawing.Size(110, 26)
        Me.ButtonPict12.Text = "Insert/Update"
        Me.Button11.Location = New System.Drawing.Point(124, 100)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(80, 26)
        Me.Button11.Text = "Delete"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBox7, Me.Label5, Me.RimPrintTime, Me.Label7, Me.ComboBoxRim, Me.Button4, Me.Button2})
        Me.GroupBox4.Enabled = False
        Me.GroupBox4.Location = New System.Drawing.Point(484, 376)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(366, 106)
        Me.GroupBox4.Text = "Rim Text"
        Me.TextBox7.Location = New System.Drawing.Point(8, 18)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(350, 20)
        Me.Label5.Location = New System.Drawing.Point(8, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.Text = "Position (Clock)"
        Me.RimPrintTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RimPrintTime.Items.AddRange(New Object() {"9:00", "10:00", "11:00", "12:00", "1:00", "2:00", "3:00", "4:00", "5:00", "6:00", "7:00", "8:00", "-9:00", "-10:00", "-11:00", "-12:00", "-1:00", "-2:00", "-3:00", "-4:00", "-5:00", "-6:00", "-7:00", "-8:00"})
        Me.RimPrintTime.Location = New System.Drawing.Point(106, 45)
        Me.RimPrintTime.Name = "RimPrintTime"
        Me.RimPrintTime.Size = New System.Drawing.Size(70, 21)
        Me.Label7.Location = New System.Drawing.Point(190, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.Text = "Color"
        Me.ComboBoxRim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRim.Items.AddRange(New Object() {"Black", "White", "Gray"})
        Me.ComboBoxRim.Location = New System.Drawing.Point(232, 45)
        Me.ComboBoxRim.Name = "ComboBoxRim"
        Me.ComboBoxRim.Size = New System.Drawing.Size(80, 21)
        Me.Button4.Enabled = False
        Me.Button4.Location = New System.Drawing.Point(8, 74)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(110, 26)
        Me.Button4.Text = "Insert/Update"
        Me.Button2.Location = New System.Drawing.Point(124, 74)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 26)
        Me.Button2.Text = "Redraw"
        '
        'Buttons on the right
        '
        Me.Button7.Location = New System.Drawing.Point(860, 8)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(120, 28)
        Me.Button7.Text = "Open File"
        Me.LabelLocation.Location = New System.Drawing.Point(860, 40)
        Me.LabelLocation.Name = "LabelLocation"
        Me.LabelLocation.Size = New System.Drawing.Size(120, 16)
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(860, 64)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 28)
        Me.Button1.Text = "Save"
        Me.Button15.Enabled = False
        Me.Button15.Location = New System.Drawing.Point(860, 98)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(120, 28)
        Me.Button15.Text = "Preview"
        Me.Button10.Enabled = False
        Me.Button10.Location = New System.Drawing.Point(860, 132)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(120, 28)
        Me.Button10.Text = "Test Print"
        Me.Button14.Enabled = False
        Me.Button14.Location = New System.Drawing.Point(860, 166)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(120, 28)
        Me.Button14.Text = "Clear"
        Me.Button16.Location = New System.Drawing.Point(860, 200)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(120, 28)
        Me.Button16.Text = "Send Order"
        Me.Button9.Location = New System.Drawing.Point(860, 234)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(120, 28)
        Me.Button9.Text = "Help"
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(860, 268)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(120, 28)
        Me.Button3.Text = "Exit"
        Me.Button5.Name = "Button5"
        Me.Button5.Visible = False
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(990, 510)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1, Me.PictureBox2, Me.PictureBox3, Me.PictureBox4, Me.PictureBox5, Me.PictureBox6, Me.PictureBox12, Me.PictureBox11, Me.PictureBox_hub, Me.Frame1, Me.Label6, Me.ComboBoxSize, Me.ButtonMinus, Me.ButtonPlus, Me.CheckBox1, Me.GroupBox1, Me.GroupBox3, Me.GroupBox4, Me.Button7, Me.LabelLocation, Me.Button1, Me.Button15, Me.Button10, Me.Button14, Me.Button16, Me.Button9, Me.Button3, Me.Button5})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "LorlaTra"
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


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
        ' The degree-to-radian step and the arc-length step both use this value, so the two stay
        ' consistent with each other: 90 degrees becomes 90 * 3.14 / 180 = 1.57 radians.
        Dim pi As Single = 3.14
        Dim anglerad, sine, glyphy, glyphx As Single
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
        ' Index 1 gives white and index 2 gray; any other index, including -1 when nothing is
        ' selected, gives black.
        If ComboBoxRim.SelectedIndex = 1 Then
            mycolor = Color.White
        ElseIf ComboBoxRim.SelectedIndex = 2 Then
            mycolor = Color.Gray
        Else
            mycolor = Color.Black
        End If
        ' An alpha of 255 makes the rim text fully opaque whatever colour is picked.
        s2 = New SolidBrush(System.Drawing.Color.FromArgb(255, mycolor))
        ' The rim font is fixed here and does not follow the text insert fonts. It and the brush
        ' are made on each call and disposed at the end.
        myFont = New Font("Arial", 8, FontStyle.Regular)
        ' Start angles step 30 degrees per index. Indexes 9-11 and 21-23 use -90, -60 and -30
        ' instead of 270, 300 and 330, so the angle stays in the -90 to under-270 range that the
        ' wrap below keeps.
        Select Case RimPrintTime.SelectedIndex
            ' With no selection (index -1) no case matches and Dpast keeps its default of 0. Since
            ' -1 is below 12, the text is then drawn forward.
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
            ' At the start-up w of 473 this gives 230.5, and the reversed branch gives 218.5.
            txr = (w - 12) / 2
        Else
            txr = (w - 36) / 2
        End If

        ' Mid counts from 1, so i runs over every character; empty text draws nothing.
        For i = 1 To t1.Length
            mString = Mid(t1, i, 1)
            If flip = 0 Then
                ' rimgraphics must already hold a Graphics made by PictureBox0.CreateGraphics,
                ' which openfile2 and Button4_Click create before calling here.
                szf = rimgraphics.MeasureString(mString, myFont)
            Else
                nString = Mid(t1, i - 1, 1)
                szf = rimgraphics.MeasureString(mString, myFont)
                ' The second measurement replaces the first, so in reversed mode the turn and the
                ' advance follow the width of the previous character of the reversed string.
                szf = rimgraphics.MeasureString(nString, myFont)
            End If
            ' The angle is measured clockwise from the left edge: 0 degrees lands at (0, txr), 90
            ' at (txr, 0) and 180 at (2 * txr, txr).
            anglerad = (Dpast * pi) / 180
            sine = Math.Sin(anglerad)
            glyphy = txr * sine
            ' The root gives txr times the absolute cosine, so the branch below picks the left
            ' half up to 90 degrees and the right half beyond it.
            glyphx = System.Math.Sqrt((txr * txr) - (glyphy * glyphy))
            ' At -60 degrees the sine is about -0.866, so glyphy is -0.866 * txr and glyphx 0.5 *
            ' txr, and this branch gives (0.5 * txr, 1.866 * txr), on the lower left. The -90, -60
            ' and -30 starts therefore fall on the lower-left quarter, with -90 at the bottom,
            ' (txr, 2 * txr).
            If Dpast <= 90 Then
                glyphx = txr - glyphx
                glyphy = txr - glyphy
            ElseIf Dpast > 90 Then
                glyphx = txr + glyphx
                glyphy = txr - glyphy
            End If
            ' Each glyph starts from the identity transform, which keeps translations and
            ' rotations from piling up over the loop.
            rimgraphics.ResetTransform()
            ' Subtracting PictureBox0's Left and Top maps circle coordinates into the picture box,
            ' whose origin sits off the square when the scaled image overhangs it.
            rimgraphics.TranslateTransform((glyphx - PictureBox0.Left) + x, (glyphy - PictureBox0.Top) + x)
            ' Small extra turn based on glyph width. A 10-pixel glyph with w = 500 gives 10 / 500
            ' * 82 / 2 = 0.82 degrees.
            psum = szf.Width / w * (szf.Width + 72) / 2
            ' The two branches differ by 180 degrees and apply the width term in opposite
            ' directions, so reversed text faces the other way round the circle.
            If flip = 0 Then
                rimgraphics.RotateTransform((Dpast - 90) + psum)
            Else
                rimgraphics.RotateTransform((Dpast + 90) - psum)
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
            ' The string is drawn at the origin of the transformed space, which is the glyph's
            ' point on the circle.
            rimgraphics.DrawString(mString, myFont, s2, 0, 0)
            rimgraphics.ResetTransform()
            ' Lets the form repaint and handle input between characters.
            Application.DoEvents()
        Next i
        ' Only the brush and font made here are disposed. rimgraphics stays alive for later draws;
        ' openfile2 and Button4_Click dispose and replace it.
        s2.Dispose()
        myFont.Dispose()
    End Sub

    ''' <summary>
    ''' Button3 starts disabled and openfile2 enables it, so this prompt is reachable only after a
    ''' background has been opened; FileExit_Click gives the same prompt from the menu.
    ''' </summary>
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
        rimgraphics.Dispose()
        rimgraphics = PictureBox0.CreateGraphics
        ' Refresh repaints PictureBox0 at once, so the old rim is gone before draw_rim starts on
        ' the new Graphics.
        PictureBox0.Refresh()
        If Trim(TextBox7.Text) = "" Then Exit Sub
        draw_rim()
    End Sub

    Sub openfile()

        On Error Resume Next

        Dim myPictureBox As PictureBox
        Dim bmp As Bitmap
        Dim g As Graphics

        ' Clearing the name first makes a cancelled dialog leave it empty, which is how the cancel
        ' is detected below. The return value of ShowDialog is not read.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Select Background Image for New Project or Select Existing Specification File"
        OpenFileDialog1.Filter = "General Files (*.jpg,*.bmp,*.cpx)|*.jpg;*.bmp;*.cpx|JPEG Files (*.jpg)|*.jpg|Bitmap (*.bmp)|*.bmp|Specification Files (*.cpx)|*.cpx|All Files (*.*)|*.*"
        OpenFileDialog1.ShowDialog()
        ' An empty file name means the dialog was cancelled. A 500 x 500 white bitmap is then
        ' written to blankimage_cdpx.bmp in the current directory and loaded as the background.
        If OpenFileDialog1.FileName = "" Then

            myPictureBox = New PictureBox()
            bmp = New Bitmap(500, 500)
            bmp.SetResolution(100, 100)
            myPictureBox.Image = bmp
            g = Graphics.FromImage(bmp)
            g.Clear(Color.White)

            ' The Bitmap saved is the one g cleared, so the file is plain white, 500 x 500 at 100
            ' dpi. The relative name means the file is replaced on each cancelled open.
            myPictureBox.Image.Save("blankimage_cdpx.bmp", Imaging.ImageFormat.Bmp)
            ' The in-memory copies can go because openfile2 loads the background again from the
            ' file named in sourcefile.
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

        ' Button12_Click writes these same Tag, font, colour and alignment values for one deleted
        ' insert, so the two resets must stay in step.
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

        ' Empty tooltips remove any text left on the picture slots.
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

        ' Index 4 is the "Opaque" entry of Opaque11's list. Button11_Click restores this same size
        ' and index for a single slot.
        pictsize11_val = "1.0"
        pictsize12_val = "1.0"
        nochange = 1
        Opaque11.SelectedIndex = 4
        opaque11_val = 4
        opaque12_val = 4
        TextPictSize11.Text = "1.0"

        TextBox7.Text = ""
        ' Index 2 is Gray and index 0 is 9:00, which draw_rim starts at 0 degrees, the left edge
        ' of the circle.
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
        ' Setting Checked raises no Click, so no handler clears the flag; it is cleared here, or the
        ' next zoom, opacity or alignment change would be ignored.
        nochange = 0
        LabelLocation.Text = ""

        ' The repaint wipes any rim text drawn on PictureBox0's screen surface; the background
        ' image itself is not changed here.
        PictureBox0.Refresh()

    End Sub

    ''' <summary>
    ''' Callers set sourcefile first. The image is loaded, fitted to the square, and given a new
    ''' zoom list; the editing controls are then unlocked, and the hub, inserts and rim are redrawn.
    ''' </summary>
    Sub openfile2()
        On Error Resume Next
        ' Both are released before reloading. Image.FromFile holds its file open until the image
        ' is disposed, so disposing img2 also lets go of the previous file.
        rimgraphics.Dispose()
        img2.Dispose()
        img2 = System.Drawing.Image.FromFile(sourcefile)
        img_w = img2.Width
        img_h = img2.Height
        ' r is height over width, so a 1000 x 1500 image gives 1.5.
        r = img_h / img_w
        ' The two half turns cancel, leaving the pixels as loaded.
        img2.RotateFlip(RotateFlipType.Rotate180FlipNone)
        img2.RotateFlip(RotateFlipType.Rotate180FlipNone)

        ' Taller images are fitted to width w and centred vertically: a 1000 x 1500 image at w =
        ' 500 becomes 500 x 750 with Top -125. Wider images fit height w and get a negative Left
        ' instead.
        If r > 1 Then
            ' GetThumbnailImage takes whole pixels, so fractional sizes are rounded: with w = 473
            ' and r = 1.5, w * r is 709.5 and becomes 710.
            PictureBox0.Image = img2.GetThumbnailImage(w, w * r, Nothing, Nothing)
            PictureBox0.Width = w
            PictureBox0.Height = w * r
            PictureBox0.Left = (w - w) / 2
            PictureBox0.Top = (w - (w * r)) / 2
            ' Zoom percent at which the image exactly fills w; 500 / 1000 * 100 = 50.
            mmin = (w / img_w) * 100
            acc_min = (w / img_w) * 100
        Else
            ' Images with r of 1 or less land here, squares included. A 1419 x 1419 image at w =
            ' 473 becomes 473 x 473 at Left 0 and Top 0, and mmin is 473 / 1419 * 100, about 33.3.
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
        ' The list is rebuilt for every image, so entries from the previous image never remain.
        ComboBoxSize.Items.Clear()
        Dim m As Integer
        ' The loop bounds become whole numbers. For a 1419-pixel-wide image mmax is 100 / 2.838 *
        ' 2, about 70.5, so the list runs from 33 to 69, 37 entries.
        For m = mmin To mmax - 1
            ComboBoxSize.Items.Add(m)
        Next
        ' This is the same nochange pairing used in clear_all, here for the first zoom entry.
        nochange = 1
        ComboBoxSize.SelectedIndex = 0
        ' A fresh Graphics for PictureBox0 after its size and image change; draw_rim draws through
        ' it.
        rimgraphics = PictureBox0.CreateGraphics()
        ' Until this point a new session has these groups, buttons and menus disabled, so opening
        ' a background is what unlocks editing.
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
        ' These lines give the zoom controls and the lock box back their unlocked look after
        ' add_all.
        CheckBox1.ForeColor = Color.Black
        ComboBoxSize.Enabled = True
        Label6.Enabled = True
        ButtonMinus.Enabled = True
        ButtonPlus.Enabled = True
        CheckBox1.Checked = False
        ' The rim is drawn last, after the hub and inserts; blank rim text skips it.
        If Trim(TextBox7.Text) <> "" Then
            draw_rim()
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        Button7.ForeColor = Color.Black
        openfile()
    End Sub

    ''' <summary>
    ''' Each click makes and shows a new FormHelp. Show is modeless, so several help windows can
    ''' stay open beside the main form.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        On Error Resume Next
        Dim myhelp As FormHelp
        myhelp = New FormHelp()
        myhelp.Show()
        myhelp.Activate()
    End Sub

    Private Sub ButtonInsert1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInsert1.Click
        On Error Resume Next
        ' Text that is blank or only spaces is not placed, and the current slot is left as it was.
        If Trim(currentcontrol.Text) = "" Then Exit Sub
        ' A picture slot not yet used (negative Top) is placed by add_text, over the background.
        add_text()
    End Sub

    Private Sub printdocument1_printpage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        On Error Resume Next
        ' The label is drawn at the size its DPI gives, in the page's hundredths of an inch, so the
        ' DPI set before printing fixes the printed size: at 600 DPI a 2834-pixel image spans 4.72
        ' inches. (DrawImage at a point alone would ignore the DPI under Mono.)
        e.Graphics.DrawImage(labelbox.Image, 0, 0, labelbox.Image.Width / labelbox.Image.HorizontalResolution * 100, labelbox.Image.Height / labelbox.Image.VerticalResolution * 100)
        ' The label always prints as a single page.
        e.HasMorePages = False
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        On Error Resume Next
        ' Fresh settings each time, so the dialog opens on the default printer. Only the chosen
        ' printer name is copied to PrintDocument1.
        PrintDialog1.PrinterSettings = New System.Drawing.Printing.PrinterSettings
        ' Cancelling keeps the previous printer choice in PrintDocument1 and skips both finalizeit
        ' and printing.
        If PrintDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        PrintDocument1.PrinterSettings.PrinterName = PrintDialog1.PrinterSettings.PrinterName


        ' Runs before Print; the page handler draws labelbox's image.
        finalizeit(0)

        ' With sc = 6 this stamps 600 dpi on labelbitmap just before printing.
        labelbitmap.SetResolution(sc * 100, sc * 100)
        PrintDocument1.Print()
    End Sub

    ''' <summary>
    ''' Only the slot whose radio button is checked is cleared; with neither checked, nothing
    ''' changes.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        On Error Resume Next
        If RadioButton11.Checked Then
            ' Clearing a slot restores the same size "1.0" and opacity index 4 that clear_all
            ' uses.
            bmp_a.Dispose()
            PictureBox11.Tag = ""
            PictureBox11.Width = 15
            PictureBox11.Height = 15
            PictureBox11.Top = -150
            pictsize11_val = "1.0"
            opaque11_val = 4
        ElseIf RadioButton12.Checked Then
            bmp_b.Dispose()
            PictureBox12.Tag = ""
            PictureBox12.Width = 15
            PictureBox12.Height = 15
            PictureBox12.Top = -150
            pictsize12_val = "1.0"
            opaque12_val = 4
        End If
    End Sub


    ''' <summary>
    ''' The text insert picked by the radio buttons is cleared, and its paired picture box goes back
    ''' to the 15 x 15, Top -150 marking that clear_all uses. Opaque1 and Align1 are left as they
    ''' are.
    ''' </summary>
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

    ''' <summary>
    ''' The size text is stored as typed, with no check here.
    ''' </summary>
    Private Sub Button13_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        On Error Resume Next
        If RadioButton11.Checked Then
            ' One size box serves both picture slots; the checked radio button decides which slot
            ' takes the value.
            pictsize11_val = TextPictSize11.Text
        ElseIf RadioButton12.Checked Then
            pictsize12_val = TextPictSize11.Text
        End If
        ' nochange stays 1 only while pict_update runs.
        nochange = 1
        pict_update()
        nochange = 0
    End Sub

    ''' <summary>
    ''' This runs as the Edit menu opens, so each item's state reflects the focus at that moment.
    ''' </summary>
    Private Sub MenuEdit_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEdit.Select
        On Error Resume Next
        ' Menu items follow the focused control. When it is not a TextBox the cast raises an error
        ' that is skipped, so Undo, Copy and Cut keep their previous state.
        If CType(Me.ActiveControl, TextBox).CanUndo Then
            EditUndo.Enabled = True
        Else
            EditUndo.Enabled = False
        End If
        ' Paste depends only on the clipboard, not on the focused control, so it is set even when
        ' the casts fail.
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
        ' With focus outside a text box the cast fails, the error is skipped and the clipboard
        ' keeps its old content.
        Clipboard.SetDataObject(CType(Me.ActiveControl, TextBox).SelectedText)
    End Sub

    Private Sub EditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCut.Click
        On Error Resume Next
        Clipboard.SetDataObject(CType(Me.ActiveControl, TextBox).SelectedText)
        ' The selection is copied before it is cleared. In the other order, an empty string would
        ' go to the clipboard.
        CType(Me.ActiveControl, TextBox).SelectedText = ""
    End Sub

    Private Sub EditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditPaste.Click
        On Error Resume Next
        ' Only text on the clipboard is pasted. It replaces the current selection, or goes in at
        ' the caret when nothing is selected.
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) = True Then
            CType(Me.ActiveControl, TextBox).SelectedText = Clipboard.GetDataObject().GetData(DataFormats.Text)
        End If
    End Sub

    Private Sub EditUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditUndo.Click
        On Error Resume Next
        ' Undo with TextBox7 focused applies to it directly; from any other control it applies to
        ' the current layout text box.
        If Me.ActiveControl.Name = "TextBox7" Then
            TextBox7.Undo()
        Else
            currentcontrol.Undo()
        End If
    End Sub

    ''' <summary>
    ''' This is the same prompt as Button3_Click, but the File menu and its Exit item are not
    ''' disabled in the designer setup, so this exit works before any background is opened.
    ''' </summary>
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
