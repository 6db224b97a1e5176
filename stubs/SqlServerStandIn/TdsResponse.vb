' Stand-in for SQL Server: the token stream of one response (tabular result message), as
' SQL Server writes it: DONE after each statement of a batch, DONEINPROC inside an RPC, then
' RETURNSTATUS, RETURNVALUE and DONEPROC; DONE_MORE on every done token but the last.
Option Strict On

Public Class TdsResponse
    Implements IResultSink

    Public ReadOnly W As New TdsWriter()
    Private ReadOnly DoneStatus As New List(Of Long)
    Private InProc As Boolean
    Private ProcName As String = ""
    Private LastWasDone As Boolean

    ' Statements from here on run inside an RPC (DONEINPROC); EndRpc closes it with DONEPROC.
    Public Sub BeginRpc(name As String)
        InProc = True
        ' errors of sp_executesql's statement name no procedure, as SQL Server's
        ProcName = If(String.Equals(name, "sp_executesql", StringComparison.OrdinalIgnoreCase), "", name)
    End Sub

    Public Sub EndRpc(ok As Boolean)
        DoneStatus.Add(W.Done(TokDoneProc, If(ok, 0US, DoneError), 0, -1))
        InProc = False
        ProcName = ""
        LastWasDone = True
    End Sub

    Public Sub ResetAck()
        W.EnvChange(EnvResetAck, "", "")
        LastWasDone = False
    End Sub

    Public Sub Attention()
        DoneStatus.Add(W.Done(TokDone, DoneAttn, 0, -1))
        LastWasDone = True
    End Sub

    ' The finished stream: a final DONE if the last token is none, DONE_MORE on the earlier ones.
    Public Function Finish(failed As Boolean) As Byte()
        If Not LastWasDone Then DoneStatus.Add(W.Done(TokDone, If(failed, DoneError, 0US), 0, -1))
        For i = 0 To DoneStatus.Count - 2
            W.OrStatus(DoneStatus(i), DoneMore)
        Next
        Return W.Stream.ToArray()
    End Function

    Public Sub ResultSet(rs As ResultSet) Implements IResultSink.ResultSet
        W.ColMetadata(rs.Columns)
        For Each r In rs.Rows
            W.Row(rs.Columns, r)
        Next
        LastWasDone = False
    End Sub

    Public Sub StatementDone(command As DoneCommand, rowCount As Long, failed As Boolean) Implements IResultSink.StatementDone
        Dim status As UShort = 0
        If rowCount >= 0 Then status = status Or DoneCount
        If failed Then status = status Or DoneError
        DoneStatus.Add(W.Done(If(InProc, TokDoneInProc, TokDone), status, CUShort(command), rowCount))
        LastWasDone = Not InProc
    End Sub

    Public Sub Message(isError As Boolean, number As Integer, state As Byte, severity As Byte, text As String, line As Integer) Implements IResultSink.Message
        W.Message(isError, number, state, severity, text, SqlSession.ServerName, ProcName, line)
        LastWasDone = False
    End Sub

    Public Sub DatabaseChanged(newName As String, oldName As String) Implements IResultSink.DatabaseChanged
        W.EnvChange(EnvDatabase, newName, oldName)
        LastWasDone = False
    End Sub

    Public Sub TransactionBegan(descriptor As Long) Implements IResultSink.TransactionBegan
        W.EnvChangeBinary(EnvBeginTran, BitConverter.GetBytes(descriptor), New Byte() {})
        LastWasDone = False
    End Sub

    Public Sub TransactionEnded(committed As Boolean, descriptor As Long) Implements IResultSink.TransactionEnded
        W.EnvChangeBinary(If(committed, EnvCommitTran, EnvRollbackTran), New Byte() {}, BitConverter.GetBytes(descriptor))
        LastWasDone = False
    End Sub

    Public Sub ReturnStatus(value As Integer) Implements IResultSink.ReturnStatus
        W.WriteByte(TokReturnStatus)
        W.WriteInt32(value)
        LastWasDone = False
    End Sub

    Public Sub ReturnValue(ordinal As Integer, name As String, value As Object) Implements IResultSink.ReturnValue
        Dim c = ResultColumn.ForValue(name, value)
        W.WriteByte(TokReturnValue)
        W.WriteUInt16(CUShort(ordinal))
        W.WriteBVarChar(name)
        W.WriteByte(1)        ' output parameter
        W.WriteInt32(0)       ' user type
        W.WriteUInt16(&H9)
        W.TypeInfo(c)
        W.Value(c, value)
        LastWasDone = False
    End Sub
End Class
