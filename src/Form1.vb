' Declares the main window's controls, the program's entry point and the class-level state that
' every member of this partial class can reach. Each control field is declared WithEvents, so a
' method elsewhere in the class with a Handles clause naming one of them is wired to that
' control's events as soon as the field is assigned. Main starts the message loop on a fresh
' instance, so that instance is the main form and closing it ends the program. The private fields
' hold drawing objects, mouse coordinates and current or last selections between calls, rather
' than passing them as arguments.
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    ''' <summary>
    ''' With WithEvents, assigning a new object to one of these fields moves any Handles-bound
    ''' handlers onto it, and setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents MenuSaveInsert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSaveCD As System.Windows.Forms.MenuItem
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRim As System.Windows.Forms.ComboBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents CheckShadow As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox_hub As System.Windows.Forms.PictureBox
    Friend WithEvents CheckLockPict As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLockText As System.Windows.Forms.CheckBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents ButtonPlus As System.Windows.Forms.Button
    Friend WithEvents ButtonMinus As System.Windows.Forms.Button
    Friend WithEvents ComboBoxSize As System.Windows.Forms.ComboBox
    Friend WithEvents LabelLocation As System.Windows.Forms.Label
    Friend WithEvents RimPrintTime As System.Windows.Forms.ComboBox
    Friend WithEvents FileExit As System.Windows.Forms.MenuItem
    Friend WithEvents FileSave As System.Windows.Forms.MenuItem
    Friend WithEvents FileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents HelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents HelpHelp As System.Windows.Forms.MenuItem
    Friend WithEvents EditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents EditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents EditCut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents EditUndo As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonInsert1 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonPict12 As System.Windows.Forms.Button
    Friend WithEvents ButtonPict11 As System.Windows.Forms.Button
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextPictSize11 As System.Windows.Forms.TextBox
    Friend WithEvents Opaque11 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox0 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Opaque1 As System.Windows.Forms.ComboBox
    Friend WithEvents Align1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Unlike the controls above, this field is Public, so code outside the class can reach the
    ''' tooltip component directly.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Shared fields exist once for the whole class, not once per form, so every Form1 instance
    ''' sees the same reference and flag.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As Form1
    Private Shared m_InitializingDefInstance As Boolean

#End Region

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for its COM-based features, such as the
    ''' clipboard and the common dialogs declared above (open, save, color, font and print), and
    ''' these can fail on an MTA thread.
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main()
        ' Application.Run blocks until this form closes and then returns, so Main and the process
        ' end with the main window.
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

#Region "Private Variables"

    ''' <summary>
    ''' A class-level Dim without an access modifier is Private, so these fields have the same
    ''' access as the explicitly Private ones below.
    ''' </summary>
    Dim blnMoving As Boolean
    Dim MouseDownX As Integer
    Dim MouseDownY As Integer
    ''' <summary>
    ''' Point is a structure, so this field starts at (0, 0), and assigning it copies the
    ''' coordinates rather than sharing a reference.
    ''' </summary>
    Dim temp As Point
    Private img As System.Drawing.Image
    Private F As Font
    Private sz As SizeF
    ''' <summary>
    ''' Single fields start at 0.0. In floating-point arithmetic, dividing by an unset value such as
    ''' this or scalevar gives Infinity or NaN rather than an exception, e.g. 10 / 0.0 yields
    ''' Infinity.
    ''' </summary>
    Private opq As Single
    Private nochange As Integer
    Private currentcontrol As TextBox
    Private currentimage As PictureBox
    Private currentitem As Integer
    Private lastcontrol As TextBox
    Private lastimage As PictureBox
    Private frame_x As Integer
    Private frame_y As Integer
    Private bmp_a As Bitmap
    Private bmp_b As Bitmap
    Private scalevar As Single
    ''' <summary>
    ''' The two-dimensional array is Nothing until ReDim gives it bounds, so any index access before
    ''' then throws NullReferenceException. Each element is a 64-bit Long.
    ''' </summary>
    Private arr(,) As Long
    Private bmp1 As Bitmap
    Private bmp2 As Bitmap
    Private bmp3 As Bitmap
    Private bmp4 As Bitmap
    Private bmp5 As Bitmap
    Private bmp6 As Bitmap
    Private bmp11 As Bitmap
    Private bmp12 As Bitmap
    ''' <summary>
    ''' A Graphics kept in a field stays tied to the surface it was created from, and it holds
    ''' unmanaged resources until Dispose is called on it.
    ''' </summary>
    Private rimgraphics As Graphics
    Private labelgraphics As Graphics
    Private pn As System.Drawing.Pen
    Private r As Single
    Private img2 As Image
    Private w As Integer
    Private img_w As Integer
    Private img_h As Integer
    Private innercircle As Single
    Private opaque11_val As Integer
    Private opaque12_val As Integer
    ''' <summary>
    ''' String fields start as Nothing. VB's = operator treats Nothing as equal to "", but calling a
    ''' member such as Length on it throws.
    ''' </summary>
    Private pictsize11_val As String
    Private pictsize12_val As String
    ''' <summary>
    ''' StringFormat, like the pen and brush fields, implements IDisposable, so its unmanaged handle
    ''' stays in use until Dispose runs.
    ''' </summary>
    Private SF As StringFormat
    Private shortmethod As Integer
    Private labelbox As PictureBox
    Private br As SolidBrush
    Private sourcefile As String
    Private templatefile As String
    Private url As String
    Private acc_min As Single
    Private mmin As Integer
    Private mmax As Integer
    ''' <summary>
    ''' Like the other string fields, this starts as Nothing, so a comparison with = against a new
    ''' value is True only when that value is Nothing or empty.
    ''' </summary>
    Private prev_loc As String

#End Region

End Class
