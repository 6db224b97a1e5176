' Stand-in for SQL Server: what a request answers (result sets, row counts, messages, changes of
' database and transaction), handed by the executor (SqlSession) to a sink: the TDS response
' (TdsResponse) or the script runner's console output (ScriptRunner).
Option Strict On

Public Enum ColumnKind
    SmallInt
    Int
    BigInt
    [Decimal]
    Float
    Real
    Bit
    DateTime
    Text
    Binary
End Enum

Public Class ResultColumn
    Public Name As String
    Public Kind As ColumnKind
    Public Scale As Integer      ' Decimal
    Public MaxChars As Integer   ' Text: the longest value (over 4000: nvarchar(max))
    Public IsIdentity As Boolean ' an IDENTITY column of a table, selected as it is

    Public Sub New(name As String, kind As ColumnKind)
        Me.Name = name
        Me.Kind = kind
    End Sub

    ' The column of a value standing alone (output parameters).
    Public Shared Function ForValue(name As String, value As Object) As ResultColumn
        Dim c As New ResultColumn(name, ColumnKind.Text)
        If TypeOf value Is Short Then
            c.Kind = ColumnKind.SmallInt
        ElseIf TypeOf value Is Integer OrElse TypeOf value Is Byte Then
            c.Kind = ColumnKind.Int
        ElseIf TypeOf value Is Long Then
            c.Kind = ColumnKind.BigInt
        ElseIf TypeOf value Is Decimal Then
            c.Kind = ColumnKind.Decimal
            c.Scale = (Decimal.GetBits(CDec(value))(3) >> 16) And &HFF
        ElseIf TypeOf value Is Double Then
            c.Kind = ColumnKind.Float
        ElseIf TypeOf value Is Single Then
            c.Kind = ColumnKind.Real
        ElseIf TypeOf value Is Boolean Then
            c.Kind = ColumnKind.Bit
        ElseIf TypeOf value Is Date Then
            c.Kind = ColumnKind.DateTime
        ElseIf TypeOf value Is Byte() Then
            c.Kind = ColumnKind.Binary
        Else
            c.MaxChars = If(value Is Nothing OrElse TypeOf value Is DBNull, 1, value.ToString().Length)
        End If
        Return c
    End Function
End Class

Public Class ResultSet
    Public ReadOnly Columns As New List(Of ResultColumn)
    Public ReadOnly Rows As New List(Of Object())
End Class

' SQL Server's DONE token "current command" values that SqlClient tells apart.
Public Enum DoneCommand As UShort
    None = 0
    [Select] = &HC1
    Insert = &HC3
    Delete = &HC4
    Update = &HC5
End Enum

Public Interface IResultSink
    Sub ResultSet(rs As ResultSet)
    ' rowCount < 0: no count
    Sub StatementDone(command As DoneCommand, rowCount As Long, failed As Boolean)
    Sub Message(isError As Boolean, number As Integer, state As Byte, severity As Byte, text As String, line As Integer)
    Sub DatabaseChanged(newName As String, oldName As String)
    Sub TransactionBegan(descriptor As Long)
    Sub TransactionEnded(committed As Boolean, descriptor As Long)
    Sub ReturnStatus(value As Integer)
    Sub ReturnValue(ordinal As Integer, name As String, value As Object)
End Interface

' A parameter of an RPC request (sp_executesql's or a stored procedure's).
Public Class RpcParameter
    Public Name As String = ""
    Public IsOutput As Boolean
    Public Value As Object = DBNull.Value
    Public PgType As NpgsqlTypes.NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Unknown
    Public TypeName As String = ""

    Public Overrides Function ToString() As String
        Dim v As String
        If Value Is Nothing OrElse TypeOf Value Is DBNull Then
            v = "NULL"
        ElseIf TypeOf Value Is Byte() Then
            v = "0x(" & DirectCast(Value, Byte()).Length & " bytes)"
        ElseIf TypeOf Value Is Date Then
            v = CDate(Value).ToString("yyyy-MM-dd HH:mm:ss.fff")
        ElseIf TypeOf Value Is IFormattable Then
            v = DirectCast(Value, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
        Else
            v = "'" & Value.ToString() & "'"
        End If
        Return Name & If(IsOutput, " OUTPUT", "") & " " & TypeName & " = " & v
    End Function
End Class
