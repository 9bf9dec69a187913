Imports System.Reflection

''' <summary>
''' What a user does, done to the program's forms: clicks, mouse on a control, answers to modal
''' dialogs and message boxes.
''' </summary>
Public Module UserActions

    Public Sub Click(ByVal form As Form, ByVal name As String)
        Dim found As Control() = form.Controls.Find(name, True)
        If found.Length > 0 Then
            CType(found(0), Button).PerformClick()
        Else
            Dim item = form.Controls.OfType(Of ToolStrip)().Select(Function(t) t.Items.Find(name, True).FirstOrDefault()).First(Function(i) i IsNot Nothing)
            item.PerformClick()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks one of the form's menu items.
    ''' </summary>
    Public Sub MenuClick(ByVal form As Form, ByVal name As String)
        CType(Member(form, name), ToolStripItem).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Raises a mouse event (Down, Up, Move, DoubleClick, Enter...) on a control through its own
    ''' handler.
    ''' </summary>
    Public Sub Mouse(ByVal target As Control, ByVal kind As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim args As EventArgs = New MouseEventArgs(button, If(kind = "DoubleClick", 2, 1), x, y, 0)
        If kind = "Enter" Then args = EventArgs.Empty
        Raise(target, $"OnMouse{kind}", args)
    End Sub

    ''' <summary>
    ''' Runs a control's own On... method, as Windows Forms does when the user acts on it.
    ''' </summary>
    Public Sub Raise(ByVal target As Control, ByVal method As String, Optional ByVal args As EventArgs = Nothing)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {If(args, EventArgs.Empty)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Answers the next modal dialog of type T once it is open, as a user would; with a kind, only
    ''' a dialog of that type name.
    ''' </summary>
    Public Sub AnswerDialog(Of T As Form)(ByVal answer As Action(Of T), Optional ByVal kind As String = Nothing)
        Dim handler As EventHandler = Nothing
        handler = Sub(sender, e)
                      Dim dlg = Application.OpenForms.OfType(Of T)().LastOrDefault(Function(f) kind Is Nothing OrElse f.GetType().Name = kind)
                      If dlg Is Nothing OrElse Not dlg.Visible OrElse Not dlg.Modal Then Exit Sub
                      RemoveHandler Application.Idle, handler
                      answer(dlg)
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    ''' <summary>
    ''' Answers the next message box, and returns what it said once answered.
    ''' </summary>
    Public Function AnswerMessage(ByVal result As DialogResult) As Func(Of String)
        Dim text As String = Nothing
        AnswerDialog(Of Form)(Sub(dlg)
                                  text = CStr(Member(dlg, "msgbox_text"))
                                  dlg.DialogResult = result
                              End Sub, "MessageBoxForm")
        Return Function() text
    End Function

    ''' <summary>
    ''' Closes a FormMain, which asks whether to save; the answer is No.
    ''' </summary>
    Public Sub CloseMain(ByVal form As FormMain)
        AnswerMessage(DialogResult.No)
        form.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Answers the next file dialog with a path, typed in its file name box.
    ''' </summary>
    Public Sub AnswerFile(ByVal path As String)
        AnswerDialog(Of Form)(Sub(dlg) TypeFile(dlg, path))
    End Sub

    ''' <summary>
    ''' Types a path in an open file dialog's file name box and accepts it.
    ''' </summary>
    Public Sub TypeFile(ByVal dlg As Form, ByVal path As String)
        dlg.Controls.OfType(Of ComboBox)().Last(Function(c) c.GetType() Is GetType(ComboBox)).Text = path
        dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
    End Sub

    ''' <summary>
    ''' A private field or property of the program's object, as the object itself holds it.
    ''' </summary>
    Public Function Member(ByVal target As Object, ByVal name As String) As Object
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim p As PropertyInfo = target.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(target)
        Return target.GetType().GetField(name, flags).GetValue(target)
    End Function

    ''' <summary>
    ''' Pumps the form's messages until the condition holds, for what the video player does on its
    ''' own threads.
    ''' </summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 5) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return condition()
    End Function
End Module
