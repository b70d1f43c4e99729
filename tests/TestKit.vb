Imports System.Reflection

' One window at a time: the program's forms and dialogs share the screen and the current folder.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a folder of their own, pictures they make, the main window opened as a
''' person opens it, mouse presses and a look at the pixels that the program drew.
''' </summary>
Friend Module TestKit

    Friend Function Folder() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "lorlatra-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' A picture whose colour changes across and down, so each place on it can be told apart, and
    ''' holds no pure red, white or black.
    ''' </summary>
    Friend Function Picture(ByVal file As String, ByVal width As Integer, ByVal height As Integer) As String
        Using b As New Bitmap(width, height), g As Graphics = Graphics.FromImage(b)
            g.FillRectangle(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, width, height), Color.FromArgb(200, 180, 40), Color.FromArgb(40, 160, 200), Drawing2D.LinearGradientMode.Horizontal), 0, 0, width, height)
            g.FillRectangle(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, width, height), Color.FromArgb(0, 0, 90, 0), Color.FromArgb(160, 0, 90, 0), Drawing2D.LinearGradientMode.Vertical), 0, 0, width, height)
            b.Save(file, If(file.EndsWith(".bmp"), Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Jpeg))
        End Using
        Return file
    End Function

    ''' <summary>
    ''' The main window as the program starts it, with a background opened through Open File.
    ''' </summary>
    Friend Function Opened(ByVal background As String) As Form1
        Dim f As New Form1()
        f.Show()
        Using New Dialogs("Open|" & background)
            f.Button7.PerformClick()
        End Using
        Return f
    End Function

    ''' <summary>
    ''' Places text insert 1 as a person does: types it, picks its font and colour, Insert/Update.
    ''' </summary>
    Friend Sub InsertText(ByVal f As Form1, ByVal text As String)
        f.TextBox1.Text = text
        f.TextBox1.Font = New Font(FontFamily.GenericSansSerif, 20, FontStyle.Bold)
        f.TextBox1.ForeColor = Color.Red
        f.ButtonInsert1.PerformClick()
    End Sub

    ''' <summary>
    ''' Raises a mouse event (Down, Move or Up) with the left button on a control, at x, y within it.
    ''' </summary>
    Friend Sub Mouse(ByVal target As Control, ByVal action As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouse" & action, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' Types into a control as the keyboard does, a character message (WM_CHAR) a key; vbCr is Return.
    ''' </summary>
    Friend Sub Type(ByVal target As Control, ByVal text As String)
        For Each c As Char In text
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {Message.Create(target.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
    End Sub

    Friend Function Pixels(ByVal image As Image) As HashSet(Of Integer)
        Dim b As Bitmap = image
        Dim found As New HashSet(Of Integer)
        For y As Integer = 0 To b.Height - 1 Step Math.Max(1, b.Height \ 400)
            For x As Integer = 0 To b.Width - 1 Step Math.Max(1, b.Width \ 400)
                found.Add(b.GetPixel(x, y).ToArgb())
            Next
        Next
        Return found
    End Function

    ''' <summary>
    ''' The insert's lower right corner, clear of its text, shows the background that lies under it.
    ''' </summary>
    Friend Sub AssertShowsBackground(ByVal f As Form1, ByVal box As PictureBox)
        Dim x As Integer = box.Width - 1, y As Integer = box.Height - 1
        Dim under As Color = CType(f.PictureBox0.Image, Bitmap).GetPixel(box.Left + x - f.Frame1.Left - f.PictureBox0.Left, box.Top + y - f.Frame1.Top - f.PictureBox0.Top)
        Assert.Equal(under.ToArgb(), CType(box.Image, Bitmap).GetPixel(x, y).ToArgb())
    End Sub

End Module

''' <summary>
''' Answers the modal dialogs that open while it lives, in order, as a person would: "OK",
''' "Cancel" or "Yes" presses that button; "Save|name" or "Open|name" types the name into the file
''' dialog first. A dialog with no answer left, or none it can take, is closed. Said keeps what
''' each message box said.
''' </summary>
Friend Class Dialogs
    Implements IDisposable
    Friend ReadOnly Said As New List(Of String)
    Private ReadOnly answers As Queue(Of String)
    Private ReadOnly answered As New HashSet(Of Form)
    Private ReadOnly seen As New Dictionary(Of Form, Integer)
    Private WithEvents clock As New Timer With {.Interval = 100}

    Friend Sub New(ByVal ParamArray answers() As String)
        Me.answers = New Queue(Of String)(answers)
        clock.Start()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles clock.Tick
        answered.RemoveWhere(Function(d) Not d.Visible)
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(d) d.Modal And d.Visible And Not answered.Contains(d)).ToArray()
            Dim controls As IEnumerable(Of Control) = Inside(dialog)
            Dim words() As String = If(answers.Count = 0, New String() {}, answers.Peek().Split("|"c))
            Dim button As Button = controls.OfType(Of Button)().FirstOrDefault(Function(b) words.Length > 0 AndAlso b.Text = words(0))
            ' Answered half a second after it shows, as a person would: Mono's file dialog fills its
            ' list on another thread, and a press while it does so can lock the two.
            seen(dialog) = If(seen.ContainsKey(dialog), seen(dialog), 0) + 1
            If seen(dialog) < 5 Or (button IsNot Nothing AndAlso Not button.CanSelect) Then Continue For
            seen.Remove(dialog)
            answered.Add(dialog)
            ' Mono shows a file dialog again in the same window.
            AddHandler dialog.VisibleChanged, Sub() answered.Remove(dialog)
            Dim message As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If message IsNot Nothing Then Said.Add(message.GetValue(dialog))
            If button Is Nothing Then
                dialog.BeginInvoke(New MethodInvoker(AddressOf dialog.Close))
                Continue For
            End If
            answers.Dequeue()
            If words.Length > 1 Then controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = words(1)
            ' Pressed after this tick ends: a dialog that the press opens gets its answer too.
            dialog.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
        Next
    End Sub

    Private Shared Function Inside(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) (New Control() {c}).Concat(Inside(c)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        clock.Dispose()
    End Sub
End Class

''' <summary>
''' While it lives, commands of these names (such as xdg-open or lp) stand first on PATH, and each
''' keeps what it is handed, its arguments or else its input; Handed gives it back.
''' </summary>
Friend Class Commands
    Implements IDisposable
    Private ReadOnly place As String = Folder()
    Private ReadOnly path As String = Environment.GetEnvironmentVariable("PATH")

    Friend Sub New(ByVal ParamArray names() As String)
        For Each name As String In names
            File.WriteAllText(place & "/" & name, "#!/bin/sh" & vbLf & "if [ $# -gt 0 ]; then echo ""$@""; else cat; fi > """ & place & "/" & name & ".handed""" & vbLf)
            Process.Start("chmod", "+x " & place & "/" & name).WaitForExit()
        Next
        Environment.SetEnvironmentVariable("PATH", place & ":" & path)
    End Sub

    Friend Function Handed(ByVal name As String) As String
        Return File.ReadAllText(place & "/" & name & ".handed").Trim()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", path)
    End Sub
End Class
