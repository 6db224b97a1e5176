' Test helper: answers the modal dialogs the program opens (MsgBox, InputBox, the program's own
' prompts, print and file dialogs) from answers a test queues, and records what each one said.
' A timer on the test's UI thread looks for them, since a modal dialog runs its own message loop.
Imports System.Reflection

Namespace Tests
    Public Module Dialogs
        ''' <summary>The text of every message box and input box seen, in order.</summary>
        Public ReadOnly Seen As New List(Of String)
        ''' <summary>A test's own handling of a modal form; returns True when it handled it.</summary>
        Public Handler As Func(Of Form, Boolean)
        ''' <summary>The path typed into the last file dialog.</summary>
        Public LastFile As String
        Private ReadOnly Answers As New Queue(Of String)
        Private ReadOnly FirstSeen As New Dictionary(Of Form, Date)
        Private WithEvents Poll As Timer

        ''' <summary>Clears what was seen and queued, and starts watching.</summary>
        Public Sub Reset()
            Seen.Clear()
            Answers.Clear()
            Handler = Nothing
            If Poll Is Nothing Then
                Poll = New Timer With {.Interval = 50}
                Poll.Start()
            End If
        End Sub

        ''' <summary>Queues answers: "Yes", "No", "OK", "Cancel", "Retry" for message boxes, the text
        ''' of a button of the program's own prompts, a path for a file dialog, any text for an input
        ''' box (typed, then OK pressed).</summary>
        Public Sub Answer(ParamArray values As String())
            For Each v In values
                Answers.Enqueue(v)
            Next
        End Sub

        ''' <summary>The messages seen, one per line, for assertions.</summary>
        Public Function Said() As String
            Return String.Join(vbLf, Seen)
        End Function

        ''' <summary>Lets the message loop run for a while (timers, dialogs shown by Show).</summary>
        Public Sub Pump(Optional milliseconds As Integer = 200)
            Dim until = Now.AddMilliseconds(milliseconds)
            Do While Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Sub

        Private Sub Poll_Tick(sender As Object, e As EventArgs) Handles Poll.Tick
            For Each f In Application.OpenForms.Cast(Of Form).ToList()
                If Not f.Modal OrElse Not f.Visible Then Continue For
                If Handler IsNot Nothing AndAlso Handler(f) Then Continue For
                If f.GetType().Name = "MessageBoxForm" Then
                    Dim text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                    Seen.Add(text)
                    Dim reply = If(Answers.Count > 0, Answers.Dequeue(), "")
                    Dim result As DialogResult
                    If Not [Enum].TryParse(reply, True, result) Then
                        ' Unanswered: OK where that is the only button, otherwise the safe No/Cancel.
                        Dim buttons = CType(f.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), MessageBoxButtons)
                        result = If(buttons = MessageBoxButtons.OK, DialogResult.OK, If(buttons = MessageBoxButtons.YesNo, DialogResult.No, DialogResult.Cancel))
                        If buttons <> MessageBoxButtons.OK Then Seen.Add("(unanswered: " & result.ToString() & ")")
                    End If
                    f.DialogResult = result
                ElseIf TypeOf f Is PrintPreviewDialog Then
                    Seen.Add("(" & f.Text & ")")
                    f.DialogResult = DialogResult.OK
                Else
                    Dim buttons = AllControls(f).OfType(Of Button).ToList()
                    Dim boxes = AllControls(f).OfType(Of TextBox).Where(Function(b) b.Visible).ToList()
                    Dim ok = buttons.FirstOrDefault(Function(b) b.DialogResult = DialogResult.OK OrElse b.Text.Replace("&", "").ToUpper = "OK")
                    Dim fileName = AllControls(f).OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                    Dim labels = String.Join(" ", AllControls(f).OfType(Of Label).Where(Function(l) l.Visible AndAlso l.Text <> "").Select(Function(l) l.Text))
                    If Answers.Count > 0 AndAlso Named(buttons, Answers.Peek()) IsNot Nothing Then
                        ' The program's own prompts (FrmMsgBox...): the answer names a button.
                        Seen.Add(labels)
                        Named(buttons, Answers.Dequeue()).PerformClick()
                    ElseIf Named(buttons, "Save", "Open") IsNot Nothing AndAlso fileName IsNot Nothing Then
                        ' A file dialog: the answer is the path, else a new file in the temp folder.
                        ' Mono's dialog hangs when closed while it still draws its folder's
                        ' thumbnails, so it is left open for two seconds first.
                        If Not FirstSeen.ContainsKey(f) Then FirstSeen(f) = Now
                        If Now < FirstSeen(f).AddSeconds(2) Then Continue For
                        FirstSeen.Remove(f)
                        Seen.Add("(" & f.Text & ")")
                        fileName.Text = If(Answers.Count > 0, Answers.Dequeue(), Path.Combine(Path.GetTempPath(), "lorvarel-" & Guid.NewGuid().ToString("N") & ".xls"))
                        LastFile = fileName.Text
                        Named(buttons, "Save", "Open").PerformClick()
                    ElseIf boxes.Count = 1 AndAlso ok IsNot Nothing Then
                        ' An input box: the answer is typed, then OK.
                        Seen.Add(labels)
                        boxes(0).Text = If(Answers.Count > 0, Answers.Dequeue(), "")
                        ok.PerformClick()
                        If f.Visible Then f.DialogResult = DialogResult.OK
                    ElseIf ok IsNot Nothing OrElse Named(buttons, "Print") IsNot Nothing Then
                        ' Print and page set-up dialogs: accepted as they stand.
                        Seen.Add("(" & f.Text & ")")
                        If ok IsNot Nothing Then ok.PerformClick() Else Named(buttons, "Print").PerformClick()
                    End If
                End If
            Next
        End Sub

        Private Function Named(buttons As List(Of Button), ParamArray texts As String()) As Button
            Return buttons.FirstOrDefault(Function(b) texts.Contains(b.Text.Replace("&", ""), StringComparer.OrdinalIgnoreCase))
        End Function

        Private Function AllControls(parent As Control) As IEnumerable(Of Control)
            Dim list As New List(Of Control)
            For Each c As Control In parent.Controls
                list.Add(c)
                list.AddRange(AllControls(c))
            Next
            Return list
        End Function
    End Module
End Namespace
