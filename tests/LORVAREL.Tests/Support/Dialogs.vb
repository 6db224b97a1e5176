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
        Private ReadOnly Answers As New Queue(Of String)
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

        ''' <summary>Queues answers: "Yes", "No", "OK", "Cancel", "Retry" for message boxes, any text
        ''' for an input box (the text is typed, then OK pressed).</summary>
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
                    f.DialogResult = DialogResult.OK
                Else
                    ' An input box: one text box and an OK button.
                    Dim boxes = AllControls(f).OfType(Of TextBox).ToList()
                    Dim ok = AllControls(f).OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = DialogResult.OK OrElse b.Text.Replace("&", "").ToUpper = "OK")
                    If boxes.Count = 1 AndAlso ok IsNot Nothing Then
                        Seen.Add(AllControls(f).OfType(Of Label).Select(Function(l) l.Text).FirstOrDefault() & "")
                        boxes(0).Text = If(Answers.Count > 0, Answers.Dequeue(), "")
                        ok.PerformClick()
                        If f.Visible Then f.DialogResult = DialogResult.OK
                    End If
                End If
            Next
        End Sub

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
