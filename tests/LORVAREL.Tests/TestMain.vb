' Runs every test of this assembly in-process on the main thread (Windows Forms under Mono wants
' one UI thread) through NUnit's own test runner, and ends with a line "n passed, m failed".
' Arguments: an optional regular expression on the tests' full names.
Imports NUnit.Framework.Api
Imports NUnit.Framework.Interfaces
Imports NUnit.Framework.Internal

Namespace Tests
    Public Module TestMain
        Public Function Main(args As String()) As Integer
            Dim runner As New NUnitTestAssemblyRunner(New DefaultTestAssemblyBuilder())
            Dim settings As New Dictionary(Of String, Object) From {
                {"RunOnMainThread", True},
                {"NumberOfTestWorkers", 0}}
            runner.Load(GetType(TestMain).Assembly, settings)
            Dim filter As ITestFilter = TestFilter.Empty
            If args.Length > 0 Then
                filter = TestFilter.FromXml("<filter><test re=""1"">" & Security.SecurityElement.Escape(args(0)) & "</test></filter>")
            End If
            Dim listener As New Listener With {.Out = Console.Out}
            runner.Run(listener, filter)
            Console.WriteLine()
            Console.WriteLine(listener.Passed & " passed, " & listener.Failed & " failed")
            Console.Out.Flush()
            ' Ends at once: libgdiplus sometimes crashes while Mono finalizes fonts at exit.
            _exit(If(listener.Failed > 0 OrElse listener.Passed = 0, 1, 0))
            Return 1
        End Function

        <Runtime.InteropServices.DllImport("libc")>
        Private Sub _exit(status As Integer)
        End Sub

        Private Class Listener
            Implements ITestListener
            Public Passed As Integer, Failed As Integer
            ' NUnit captures Console while a test runs; the report goes to the real output.
            Public Out As IO.TextWriter

            Public Sub TestStarted(test As ITest) Implements ITestListener.TestStarted
                If Not test.IsSuite Then Out.WriteLine("RUN  " & test.FullName)
            End Sub

            Public Sub TestFinished(result As ITestResult) Implements ITestListener.TestFinished
                If result.Test.IsSuite Then
                    ' A fixture whose one-time set-up failed reports its tests through here.
                    If result.ResultState.Status = TestStatus.Failed AndAlso result.ResultState.Site = FailureSite.SetUp Then
                        Out.WriteLine("FAIL " & result.Test.FullName & ": " & result.Message)
                    End If
                    Return
                End If
                Select Case result.ResultState.Status
                    Case TestStatus.Passed
                        Passed += 1
                        Out.WriteLine("PASS " & result.Test.FullName)
                    Case TestStatus.Skipped, TestStatus.Inconclusive
                        Out.WriteLine("SKIP " & result.Test.FullName & ": " & result.Message)
                    Case Else
                        Failed += 1
                        Out.WriteLine("FAIL " & result.Test.FullName & ": " & result.Message)
                        If result.StackTrace <> "" Then Out.WriteLine(result.StackTrace)
                End Select
            End Sub

            Public Sub TestOutput(output As TestOutput) Implements ITestListener.TestOutput
                Out.Write(output.Text)
                Out.Flush()
            End Sub

            Public Sub SendMessage(message As TestMessage) Implements ITestListener.SendMessage
            End Sub
        End Class
    End Module
End Namespace
