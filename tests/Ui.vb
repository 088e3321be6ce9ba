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
    Private FileDialog As Form
    Private FileName As String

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

    ''' <summary>
    ''' Calculates through the code's own chain, with the Becchetti-Greenlees set on the reaction in the boxes.
    ''' </summary>
    Sub Calculate(f As frmMain)
        f.GOP1ToolStripMenuItem.PerformClick()
        f.Button1.PerformClick()
    End Sub

    ''' <summary>The window of this kind opened last.</summary>
    Function Newest(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>Writes lines to a file in the temp folder, ended by CR+LF as the save writes them.</summary>
    Function TempFile(name As String, ParamArray lines() As String) As String
        Dim p = Path.Combine(Path.GetTempPath(), name)
        File.WriteAllText(p, String.Join(vbCrLf, lines) & vbCrLf)
        Return p
    End Function

    Private Sub AnswerModal(sender As Object, e As EventArgs)
        Const Hidden = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim dlg = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso f IsNot Answered)
        If dlg Is Nothing Then Return
        Dim message = dlg.GetType().GetField("msgbox_text", Hidden)
        If dlg IsNot FileDialog Then
            Dim answer = If(Replies.Count > 0, Replies.Dequeue(), "Cancel")
            Seen.Add(dlg.Text & ": " & If(message Is Nothing, "", CStr(message.GetValue(dlg))))
            If message IsNot Nothing OrElse answer = "Cancel" Then
                Answered = dlg
                dlg.DialogResult = CType([Enum].Parse(GetType(DialogResult), answer), DialogResult)
                Return
            End If
            ' Mono's file view draws thumbnails of image files on a thread that deadlocks with the
            ' dialog closing meanwhile: it is stopped here, and the path given on the next tick.
            Dim view = dlg.Controls.Cast(Of Control)().First(Function(c) c.GetType().Name = "MWFFileView")
            Dim thumbnails = view.GetType().GetField("thumbCreator", Hidden).GetValue(view)
            If thumbnails IsNot Nothing Then thumbnails.GetType().GetField("stopped", Hidden).SetValue(thumbnails, True)
            FileDialog = dlg
            FileName = answer
            Return
        End If
        ' The path goes into the file name box, then the Open or Save button is clicked once the
        ' tick is over, so that a message box it opens is answered too.
        Answered = dlg
        dlg.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First().Text = FileName
        dlg.BeginInvoke(New Action(AddressOf dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick))
    End Sub
End Module
