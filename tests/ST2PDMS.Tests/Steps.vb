<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the translator dialog's own steps, closing the message boxes they show.
Module Steps
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "st2pdms-tests")

    ' Runs action while a timer closes each message box it shows, keeping the box's text.
    Public Sub Answering(ByVal action As Action)
        Messages.Clear()
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ' A dialog with the model (written to name.std) and macro fields filled, as a user fills them.
    Public Function Dialog(ByVal name As String, ByVal model As String) As _StPro2PDMS
        Directory.CreateDirectory(Folder)
        Dim std As String = Path.Combine(Folder, name & ".std")
        File.WriteAllText(std, model)
        File.Delete(Path.ChangeExtension(std, ".mac"))
        Dim form As New _StPro2PDMS
        form.FrameWork.Checked = True
        ' The dialog joins Windows paths; MONO_IOMAP maps them here.
        form.StaadFilename.Text = std.Replace("/", "\")
        CallPrivate(form, "txtNFileName_MouseUp", Nothing, Nothing)
        Return form
    End Function

    ' Transfer_Click's steps after the licence check; the macro's lines, or Nothing when it stops.
    Public Function Transfer(ByVal form As _StPro2PDMS) As String()
        Dim ok As Boolean
        Answering(Sub()
                      ok = CBool(CallPrivate(form, "ValidateInput"))
                      If Not ok Then Exit Sub
                      General.Initialize()
                      ok = CBool(CallPrivate(form, "ReadStProFile"))
                      If Not ok Then Exit Sub
                      General.OpenDataBase()
                      ok = CBool(CallPrivate(form, "WriteMacFile"))
                      General.CloseDataBase()
                  End Sub)
        If Not ok Then Return Nothing
        Return File.ReadAllLines(form.MacFileName.Text.Replace("\", "/"))
    End Function

    Public Function Transfer(ByVal name As String, ByVal model As String) As String()
        Return Transfer(Dialog(name, model))
    End Function

    Public Function LogLines() As String()
        Dim log As String = General.LogFileName.Replace("\", "/")
        Return If(File.Exists(log), File.ReadAllLines(log), New String() {})
    End Function
End Module

Module MacroLines
    ' The lines that member n's "New Sctn" writes, up to the next section or framework.
    Public Function Section(ByVal mac() As String, ByVal n As Integer) As String()
        Dim start As Integer = mac.Select(Function(l, i) If(l = "New Sctn", i, -1)).Where(Function(i) i >= 0).ElementAt(n - 1) + 1
        Return mac.Skip(start).TakeWhile(Function(l) l <> "New Sctn" And Not l.StartsWith("New FRMW")).ToArray()
    End Function
End Module
