Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program through its own Sub Main on the test's thread, and answers each modal window
''' it opens (message box or file dialog) from the queued replies, so that no test waits on one.
''' </summary>
Friend Module Ui
    ''' <summary>Each modal window answered so far, as "caption: message".</summary>
    Friend Seen As New List(Of String)
    Private ReadOnly Replies As New Queue(Of String)
    Private Answered As Form

    ''' <summary>
    ''' Replies to the next modal windows in turn: a button ("OK", "Yes", "No", "Cancel") for a
    ''' message box, a path for a file dialog. A window with no reply left is cancelled.
    ''' </summary>
    Sub Reply(ParamArray answers() As String)
        For Each a In answers
            Replies.Enqueue(a)
        Next
    End Sub

    ''' <summary>
    ''' Starts the program as a user does, runs act on the main window once it is shown, then
    ''' closes the other windows and leaves by File > Exit, so that Sub Main writes the settings.
    ''' </summary>
    Sub RunMain(act As Action(Of frmMain))
        Dim err As Exception = Nothing
        Dim answerer As New Timer With {.Interval = 50}
        Dim idle As EventHandler = Nothing
        Seen.Clear()
        Replies.Clear()
        idle = Sub()
                   RemoveHandler Application.Idle, idle
                   Dim f = Application.OpenForms.OfType(Of frmMain)().Single()
                   Try
                       act(f)
                   Catch ex As Exception
                       err = ex
                   End Try
                   For Each other In Application.OpenForms.Cast(Of Form)().Where(Function(o) o IsNot f).ToList()
                       other.Close()
                   Next
                   f.FileExitToolStripMenuItem.PerformClick()
               End Sub
        AddHandler answerer.Tick, AddressOf AnswerModal
        AddHandler Application.Idle, idle
        answerer.Start()
        RenlalorMain.Main()
        answerer.Dispose()
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Private Sub AnswerModal(sender As Object, e As EventArgs)
        Dim dlg = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso f IsNot Answered)
        If dlg Is Nothing Then Return
        Answered = dlg
        Dim message = dlg.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim answer = If(Replies.Count > 0, Replies.Dequeue(), "Cancel")
        Seen.Add(dlg.Text & ": " & If(message Is Nothing, "", CStr(message.GetValue(dlg))))
        If message IsNot Nothing OrElse answer = "Cancel" Then
            dlg.DialogResult = CType([Enum].Parse(GetType(DialogResult), answer), DialogResult)
        Else
            ' A file dialog: the path goes into its file name box, then its Open or Save button.
            dlg.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First().Text = answer
            dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
        End If
    End Sub
End Module
