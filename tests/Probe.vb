Public Class Probe
    <Fact>
    Public Sub Dlg()
        Dim o As New System.Text.StringBuilder
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       o.AppendLine(frm.GetType().FullName & " modal=" & frm.Modal & " text=" & frm.Text)
                                       For Each c As Control In frm.Controls
                                           o.AppendLine("   " & c.GetType().Name & " '" & c.Text & "'")
                                       Next
                                       For Each fi In frm.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                           If fi.FieldType Is GetType(String) Then o.AppendLine("   f " & fi.Name & "=" & CStr(fi.GetValue(frm)))
                                       Next
                                       If frm.Modal Then frm.Close()
                                   Next
                               End Sub
        timer.Start()
        MsgBox("hello there", MsgBoxStyle.OkCancel)
        Dim sd As New SaveFileDialog
        sd.ShowDialog()
        timer.Stop()
        IO.File.WriteAllText("/tmp/probe.txt", o.ToString())
    End Sub
End Class
