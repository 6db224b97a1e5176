' Stand-in for SQL Server: the TDS 7.4 encoding (packets, tokens, data types) that SqlClient
' speaks, read from requests and written into responses.
Option Strict On

Imports System.Numerics

Public Module Tds
    ' packet types
    Public Const PktSqlBatch As Byte = &H1
    Public Const PktResponse As Byte = &H4
    Public Const PktRpc As Byte = &H3
    Public Const PktAttention As Byte = &H6
    Public Const PktTransactionManager As Byte = &HE
    Public Const PktLogin7 As Byte = &H10
    Public Const PktPrelogin As Byte = &H12

    ' packet status
    Public Const StEom As Byte = &H1
    Public Const StResetConnection As Byte = &H8
    Public Const StResetConnectionSkipTran As Byte = &H10

    ' tokens
    Public Const TokReturnStatus As Byte = &H79
    Public Const TokColMetadata As Byte = &H81
    Public Const TokError As Byte = &HAA
    Public Const TokInfo As Byte = &HAB
    Public Const TokReturnValue As Byte = &HAC
    Public Const TokLoginAck As Byte = &HAD
    Public Const TokRow As Byte = &HD1
    Public Const TokEnvChange As Byte = &HE3
    Public Const TokDone As Byte = &HFD
    Public Const TokDoneProc As Byte = &HFE
    Public Const TokDoneInProc As Byte = &HFF

    ' DONE status
    Public Const DoneMore As UShort = &H1
    Public Const DoneError As UShort = &H2
    Public Const DoneCount As UShort = &H10
    Public Const DoneAttn As UShort = &H20

    ' ENVCHANGE types
    Public Const EnvDatabase As Byte = 1
    Public Const EnvLanguage As Byte = 2
    Public Const EnvPacketSize As Byte = 4
    Public Const EnvCollation As Byte = 7
    Public Const EnvBeginTran As Byte = 8
    Public Const EnvCommitTran As Byte = 9
    Public Const EnvRollbackTran As Byte = 10
    Public Const EnvResetAck As Byte = 18

    ' data types
    Public Const TyNull As Byte = &H1F
    Public Const TyInt1 As Byte = &H30
    Public Const TyBit As Byte = &H32
    Public Const TyInt2 As Byte = &H34
    Public Const TyInt4 As Byte = &H38
    Public Const TyDateTim4 As Byte = &H3A
    Public Const TyFlt4 As Byte = &H3B
    Public Const TyMoney As Byte = &H3C
    Public Const TyDateTime As Byte = &H3D
    Public Const TyFlt8 As Byte = &H3E
    Public Const TyMoney4 As Byte = &H7A
    Public Const TyInt8 As Byte = &H7F
    Public Const TyGuid As Byte = &H24
    Public Const TyIntN As Byte = &H26
    Public Const TyDecimal As Byte = &H37
    Public Const TyNumeric As Byte = &H3F
    Public Const TyBitN As Byte = &H68
    Public Const TyDecimalN As Byte = &H6A
    Public Const TyNumericN As Byte = &H6C
    Public Const TyFltN As Byte = &H6D
    Public Const TyMoneyN As Byte = &H6E
    Public Const TyDateTimN As Byte = &H6F
    Public Const TyDateN As Byte = &H28
    Public Const TyTimeN As Byte = &H29
    Public Const TyDateTime2N As Byte = &H2A
    Public Const TyDateTimeOffsetN As Byte = &H2B
    Public Const TyChar As Byte = &H2F
    Public Const TyVarChar As Byte = &H27
    Public Const TyBinary As Byte = &H2D
    Public Const TyVarBinary As Byte = &H25
    Public Const TyBigVarBinary As Byte = &HA5
    Public Const TyBigVarChar As Byte = &HA7
    Public Const TyBigBinary As Byte = &HAD
    Public Const TyBigChar As Byte = &HAF
    Public Const TyNVarChar As Byte = &HE7
    Public Const TyNChar As Byte = &HEF
    Public Const TyText As Byte = &H23
    Public Const TyImage As Byte = &H22
    Public Const TyNText As Byte = &H63

    ' SQL_Latin1_General_CP1_CI_AS, the server collation sent at login (code page 1252).
    Public ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public ReadOnly Unicode As Encoding = New UnicodeEncoding(False, False)
    Private _ansi As Encoding

    ' The code page of varchar data (the collation's, 1252).
    Public Function Ansi() As Encoding
        If _ansi Is Nothing Then
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
            _ansi = Encoding.GetEncoding(1252)
        End If
        Return _ansi
    End Function

    Public ReadOnly BaseDate As New Date(1900, 1, 1)
End Module

' Reads a request's payload.
Public Class TdsReader
    Public ReadOnly Data As Byte()
    Public Pos As Integer

    Public Sub New(data As Byte(), Optional pos As Integer = 0)
        Me.Data = data
        Me.Pos = pos
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= Data.Length
        End Get
    End Property

    Public Function ReadByte() As Byte
        Dim b = Data(Pos)
        Pos += 1
        Return b
    End Function

    Public Function ReadUInt16() As UShort
        Dim v = BitConverter.ToUInt16(Data, Pos)
        Pos += 2
        Return v
    End Function

    Public Function ReadInt32() As Integer
        Dim v = BitConverter.ToInt32(Data, Pos)
        Pos += 4
        Return v
    End Function

    Public Function ReadUInt32() As UInteger
        Dim v = BitConverter.ToUInt32(Data, Pos)
        Pos += 4
        Return v
    End Function

    Public Function ReadInt64() As Long
        Dim v = BitConverter.ToInt64(Data, Pos)
        Pos += 8
        Return v
    End Function

    Public Function ReadBytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Buffer.BlockCopy(Data, Pos, b, 0, n)
        Pos += n
        Return b
    End Function

    Public Function ReadUnicode(chars As Integer) As String
        Dim s = Unicode.GetString(Data, Pos, chars * 2)
        Pos += chars * 2
        Return s
    End Function

    Public Function ReadBVarChar() As String
        Return ReadUnicode(ReadByte())
    End Function

    Public Function ReadUsVarChar() As String
        Return ReadUnicode(ReadUInt16())
    End Function

    ' ALL_HEADERS: returns the transaction descriptor (0 when none is sent).
    Public Function ReadAllHeaders() As Long
        Dim start = Pos
        Dim total = ReadInt32()
        Dim descriptor As Long = 0
        While Pos < start + total
            Dim hstart = Pos
            Dim hlen = ReadInt32()
            Dim htype = ReadUInt16()
            If htype = 2 Then descriptor = BitConverter.ToInt64(Data, Pos)
            Pos = hstart + hlen
        End While
        Pos = start + total
        Return descriptor
    End Function

    ' A partially length-prefixed value (varchar(max) and the like): the concatenated chunks, Nothing for NULL.
    Private Function ReadPlp() As Byte()
        Dim total = ReadInt64()
        If total = -1 Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim chunk = ReadInt32()
            If chunk = 0 Then Exit Do
            ms.Write(Data, Pos, chunk)
            Pos += chunk
        Loop
        Return ms.ToArray()
    End Function

    ' TYPE_INFO and the value of an RPC parameter.
    Public Sub ReadTypedValue(p As RpcParameter)
        Dim ty = ReadByte()
        Dim v As Object = DBNull.Value
        Select Case ty
            Case TyNull
                p.TypeName = "null"
            Case TyInt1, TyBit, TyInt2, TyInt4, TyInt8, TyFlt4, TyFlt8, TyMoney, TyMoney4, TyDateTime, TyDateTim4
                v = ReadFixed(ty, FixedSize(ty), p)
            Case TyIntN, TyBitN, TyFltN, TyMoneyN, TyDateTimN, TyGuid
                ReadByte() ' max length
                Dim size = ReadByte()
                If size > 0 Then v = ReadFixed(NullableToFixed(ty, size), size, p) Else SetNullType(ty, p)
            Case TyDecimalN, TyNumericN, TyDecimal, TyNumeric
                ReadByte()
                Dim prec = ReadByte()
                Dim scale = ReadByte()
                p.TypeName = "decimal(" & prec & "," & scale & ")"
                p.PgType = NpgsqlTypes.NpgsqlDbType.Numeric
                Dim size = ReadByte()
                If size > 0 Then v = ReadDecimal(size, scale)
            Case TyDateN
                p.TypeName = "date"
                p.PgType = NpgsqlTypes.NpgsqlDbType.Timestamp
                Dim size = ReadByte()
                If size > 0 Then v = New Date(1, 1, 1).AddDays(ReadUInt24())
            Case TyTimeN, TyDateTime2N, TyDateTimeOffsetN
                Dim scale = ReadByte()
                Dim size = ReadByte()
                p.PgType = If(ty = TyTimeN, NpgsqlTypes.NpgsqlDbType.Time, NpgsqlTypes.NpgsqlDbType.Timestamp)
                p.TypeName = If(ty = TyTimeN, "time", If(ty = TyDateTime2N, "datetime2", "datetimeoffset"))
                If size > 0 Then
                    Dim timeLen = size - If(ty = TyTimeN, 0, 3) - If(ty = TyDateTimeOffsetN, 2, 0)
                    Dim units As Long = 0
                    For i = timeLen - 1 To 0 Step -1
                        units = (units << 8) Or Data(Pos + i)
                    Next
                    Pos += timeLen
                    Dim t = New TimeSpan(units * CLng(Math.Pow(10, 7 - scale)))
                    If ty = TyTimeN Then
                        v = t
                    Else
                        Dim d = New Date(1, 1, 1).AddDays(ReadUInt24()).Add(t)
                        ' The time read here is UTC; the offset in minutes is added to it and then
                        ' dropped, so the value goes on as local time with no offset. SQL Server
                        ' keeps the offset with a datetimeoffset value.
                        If ty = TyDateTimeOffsetN Then d = d.AddMinutes(BitConverter.ToInt16(Data, Pos)) : Pos += 2
                        v = d
                    End If
                End If
            Case TyBigVarChar, TyBigChar, TyNVarChar, TyNChar, TyBigVarBinary, TyBigBinary, TyVarChar, TyChar, TyVarBinary, TyBinary
                Dim isShort = (ty = TyVarChar OrElse ty = TyChar OrElse ty = TyVarBinary OrElse ty = TyBinary)
                Dim maxLen As Integer = If(isShort, ReadByte(), ReadUInt16())
                Dim isText = Not (ty = TyBigVarBinary OrElse ty = TyBigBinary OrElse ty = TyVarBinary OrElse ty = TyBinary)
                ' The parameter's own collation is skipped, and SetBytesValue always decodes
                ' varchar bytes as code page 1252 through Ansi. SQL Server decodes them by the
                ' code page of the collation sent with the parameter.
                If isText Then ReadBytes(5) ' collation
                Dim raw As Byte()
                If maxLen = &HFFFF Then
                    raw = ReadPlp()
                Else
                    Dim n As Integer = If(isShort, ReadByte(), ReadUInt16())
                    raw = If((isShort AndAlso n = &HFF) OrElse (Not isShort AndAlso n = &HFFFF), Nothing, ReadBytes(n))
                End If
                SetBytesValue(ty, raw, p, v)
            Case TyText, TyNText, TyImage
                ReadInt32() ' max length
                ' As above, the collation of a text or ntext parameter is skipped, so text bytes
                ' are decoded as code page 1252 whatever collation the client sent.
                If ty <> TyImage Then ReadBytes(5)
                Dim n = ReadInt32()
                Dim raw = If(n = -1, Nothing, ReadBytes(n))
                SetBytesValue(ty, raw, p, v)
            Case Else
                ' SQL Server also accepts parameters of other types, such as xml, sql_variant,
                ' user-defined types and table-valued parameters. This stub refuses them with
                ' error 8016, which fails the whole request.
                Throw New TSqlTranslationException(8016, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Parameter " & p.Name & ": data type 0x" & ty.ToString("X2") & " is not supported by the stand-in.")
        End Select
        p.Value = v
    End Sub

    Private Sub SetBytesValue(ty As Byte, raw As Byte(), p As RpcParameter, ByRef v As Object)
        Select Case ty
            Case TyNVarChar, TyNChar, TyNText
                p.TypeName = "nvarchar"
                If raw IsNot Nothing Then v = Unicode.GetString(raw)
            Case TyBigVarChar, TyBigChar, TyVarChar, TyChar, TyText
                p.TypeName = "varchar"
                If raw IsNot Nothing Then v = Ansi().GetString(raw)
            Case Else
                p.TypeName = "varbinary"
                p.PgType = NpgsqlTypes.NpgsqlDbType.Bytea
                If raw IsNot Nothing Then v = raw
        End Select
    End Sub

    Private Function ReadUInt24() As Integer
        Dim v = Data(Pos) Or (CInt(Data(Pos + 1)) << 8) Or (CInt(Data(Pos + 2)) << 16)
        Pos += 3
        Return v
    End Function

    Private Shared Function FixedSize(ty As Byte) As Integer
        Select Case ty
            Case TyInt1, TyBit : Return 1
            Case TyInt2 : Return 2
            Case TyInt4, TyFlt4, TyMoney4, TyDateTim4 : Return 4
            Case Else : Return 8
        End Select
    End Function

    Private Shared Function NullableToFixed(ty As Byte, size As Integer) As Byte
        Select Case ty
            Case TyIntN
                Return If(size = 1, TyInt1, If(size = 2, TyInt2, If(size = 4, TyInt4, TyInt8)))
            Case TyBitN : Return TyBit
            Case TyFltN : Return If(size = 4, TyFlt4, TyFlt8)
            Case TyMoneyN : Return If(size = 4, TyMoney4, TyMoney)
            Case TyDateTimN : Return If(size = 4, TyDateTim4, TyDateTime)
            Case Else : Return ty
        End Select
    End Function

    Private Shared Sub SetNullType(ty As Byte, p As RpcParameter)
        Select Case ty
            Case TyIntN : p.TypeName = "int" : p.PgType = NpgsqlTypes.NpgsqlDbType.Integer
            Case TyBitN : p.TypeName = "bit" : p.PgType = NpgsqlTypes.NpgsqlDbType.Smallint
            Case TyFltN : p.TypeName = "float" : p.PgType = NpgsqlTypes.NpgsqlDbType.Double
            Case TyMoneyN : p.TypeName = "money" : p.PgType = NpgsqlTypes.NpgsqlDbType.Numeric
            Case TyDateTimN : p.TypeName = "datetime" : p.PgType = NpgsqlTypes.NpgsqlDbType.Timestamp
            Case TyGuid : p.TypeName = "uniqueidentifier" : p.PgType = NpgsqlTypes.NpgsqlDbType.Uuid
        End Select
    End Sub

    Private Function ReadFixed(ty As Byte, size As Integer, p As RpcParameter) As Object
        Select Case ty
            Case TyInt1
                p.TypeName = "tinyint" : p.PgType = NpgsqlTypes.NpgsqlDbType.Smallint
                Return CShort(ReadByte())
            Case TyBit
                ' bit is an integer type in SQL Server (the schema's bit columns are smallint)
                p.TypeName = "bit" : p.PgType = NpgsqlTypes.NpgsqlDbType.Smallint
                Return CShort(If(ReadByte() <> 0, 1, 0))
            Case TyInt2
                p.TypeName = "smallint" : p.PgType = NpgsqlTypes.NpgsqlDbType.Smallint
                Dim v = BitConverter.ToInt16(Data, Pos) : Pos += 2 : Return v
            Case TyInt4
                p.TypeName = "int" : p.PgType = NpgsqlTypes.NpgsqlDbType.Integer
                Return ReadInt32()
            Case TyInt8
                p.TypeName = "bigint" : p.PgType = NpgsqlTypes.NpgsqlDbType.Bigint
                Return ReadInt64()
            Case TyFlt4
                p.TypeName = "real" : p.PgType = NpgsqlTypes.NpgsqlDbType.Real
                Dim v = BitConverter.ToSingle(Data, Pos) : Pos += 4 : Return v
            Case TyFlt8
                p.TypeName = "float" : p.PgType = NpgsqlTypes.NpgsqlDbType.Double
                Dim v = BitConverter.ToDouble(Data, Pos) : Pos += 8 : Return v
            Case TyMoney4
                p.TypeName = "smallmoney" : p.PgType = NpgsqlTypes.NpgsqlDbType.Numeric
                Return CDec(ReadInt32()) / 10000D
            Case TyMoney
                p.TypeName = "money" : p.PgType = NpgsqlTypes.NpgsqlDbType.Numeric
                Dim hi = ReadInt32()
                Dim lo = ReadUInt32()
                Return CDec((CLng(hi) << 32) Or lo) / 10000D
            Case TyDateTim4
                p.TypeName = "smalldatetime" : p.PgType = NpgsqlTypes.NpgsqlDbType.Timestamp
                Dim days = ReadUInt16()
                Dim mins = ReadUInt16()
                Return BaseDate.AddDays(days).AddMinutes(mins)
            Case TyDateTime
                p.TypeName = "datetime" : p.PgType = NpgsqlTypes.NpgsqlDbType.Timestamp
                Dim days = ReadInt32()
                Dim ticks = ReadUInt32()
                Return BaseDate.AddDays(days).AddTicks(CLng(Math.Round(ticks * 10000000.0 / 300.0)))
            Case TyGuid
                p.TypeName = "uniqueidentifier" : p.PgType = NpgsqlTypes.NpgsqlDbType.Uuid
                Return New Guid(ReadBytes(16))
        End Select
        Throw New InvalidOperationException("type 0x" & ty.ToString("X2"))
    End Function

    Private Function ReadDecimal(size As Integer, scale As Integer) As Object
        Dim positive = ReadByte() = 1
        Dim mag = ReadBytes(size - 1)
        Dim big As New BigInteger(mag, isUnsigned:=True, isBigEndian:=False)
        If Not positive Then big = -big
        Return ToDecimal(big, scale)
    End Function

    Public Shared Function ToDecimal(big As BigInteger, scale As Integer) As Decimal
        Dim neg = big.Sign < 0
        Dim bytes = BigInteger.Abs(big).ToByteArray(isUnsigned:=True, isBigEndian:=False)
        If bytes.Length > 12 Then Throw New OverflowException("numeric value out of the range of decimal")
        Dim b(11) As Byte
        Buffer.BlockCopy(bytes, 0, b, 0, bytes.Length)
        Return New Decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), neg, CByte(scale))
    End Function
End Class

' Writes tokens of a response.
Public Class TdsWriter
    Public ReadOnly Stream As New MemoryStream()

    Public ReadOnly Property Position As Long
        Get
            Return Stream.Position
        End Get
    End Property

    Public Sub WriteByte(b As Byte)
        Stream.WriteByte(b)
    End Sub

    Public Sub WriteBytes(b As Byte())
        Stream.Write(b, 0, b.Length)
    End Sub

    Public Sub WriteUInt16(v As UShort)
        WriteBytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub WriteInt32(v As Integer)
        WriteBytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub WriteInt64(v As Long)
        WriteBytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub WriteBVarChar(s As String)
        If s Is Nothing Then s = ""
        If s.Length > 255 Then s = s.Substring(0, 255)
        WriteByte(CByte(s.Length))
        WriteBytes(Unicode.GetBytes(s))
    End Sub

    Public Sub WriteUsVarChar(s As String)
        If s Is Nothing Then s = ""
        If s.Length > 65535 Then s = s.Substring(0, 65535)
        WriteUInt16(CUShort(s.Length))
        WriteBytes(Unicode.GetBytes(s))
    End Sub

    ' A token whose length (USHORT) follows its type byte: returns the position of the length.
    Public Function BeginToken(token As Byte) As Long
        WriteByte(token)
        Dim at = Stream.Position
        WriteUInt16(0)
        Return at
    End Function

    Public Sub EndToken(at As Long)
        Dim here = Stream.Position
        Stream.Position = at
        WriteUInt16(CUShort(here - at - 2))
        Stream.Position = here
    End Sub

    Public Sub EnvChange(type As Byte, newValue As String, oldValue As String)
        Dim at = BeginToken(TokEnvChange)
        WriteByte(type)
        WriteBVarChar(newValue)
        WriteBVarChar(oldValue)
        EndToken(at)
    End Sub

    Public Sub EnvChangeBinary(type As Byte, newValue As Byte(), oldValue As Byte())
        Dim at = BeginToken(TokEnvChange)
        WriteByte(type)
        WriteByte(CByte(newValue.Length))
        WriteBytes(newValue)
        WriteByte(CByte(oldValue.Length))
        WriteBytes(oldValue)
        EndToken(at)
    End Sub

    Public Sub Message(isError As Boolean, number As Integer, state As Byte, severity As Byte, text As String, serverName As String, procName As String, line As Integer)
        Dim at = BeginToken(If(isError, TokError, TokInfo))
        WriteInt32(number)
        WriteByte(state)
        WriteByte(severity)
        WriteUsVarChar(text)
        WriteBVarChar(serverName)
        WriteBVarChar(procName)
        WriteInt32(line)
        EndToken(at)
    End Sub

    ' Returns the position of the status field, for DONE_MORE to be set later.
    Public Function Done(token As Byte, status As UShort, command As UShort, rowCount As Long) As Long
        WriteByte(token)
        Dim at = Stream.Position
        WriteUInt16(status)
        WriteUInt16(command)
        WriteInt64(If(rowCount < 0, 0, rowCount))
        Return at
    End Function

    Public Sub OrStatus(at As Long, bits As UShort)
        Dim b = Stream.GetBuffer()
        Dim v = CUShort(BitConverter.ToUInt16(b, CInt(at)) Or bits)
        Dim nb = BitConverter.GetBytes(v)
        b(CInt(at)) = nb(0)
        b(CInt(at) + 1) = nb(1)
    End Sub

    ' TYPE_INFO of a result column (or output parameter).
    Public Sub TypeInfo(c As ResultColumn)
        Select Case c.Kind
            Case ColumnKind.SmallInt : WriteByte(TyIntN) : WriteByte(2)
            Case ColumnKind.Int : WriteByte(TyIntN) : WriteByte(4)
            Case ColumnKind.BigInt : WriteByte(TyIntN) : WriteByte(8)
            ' Every decimal column is described with the widest precision, 38, and 17 value bytes,
            ' whatever the column's own precision. SQL Server describes a column with its declared
            ' precision.
            Case ColumnKind.Decimal : WriteByte(TyNumericN) : WriteByte(17) : WriteByte(38) : WriteByte(CByte(c.Scale))
            Case ColumnKind.Float : WriteByte(TyFltN) : WriteByte(8)
            Case ColumnKind.Real : WriteByte(TyFltN) : WriteByte(4)
            Case ColumnKind.Bit : WriteByte(TyBitN) : WriteByte(1)
            Case ColumnKind.DateTime : WriteByte(TyDateTimN) : WriteByte(8)
            Case ColumnKind.Text
                WriteByte(TyNVarChar)
                ' A text column is always sent as nvarchar, described as either 8000 bytes (4000
                ' characters) or max, rather than with its declared length. SQL Server sends the
                ' declared type and length of the column.
                WriteUInt16(If(c.MaxChars > 4000, CUShort(&HFFFF), CUShort(8000)))
                WriteBytes(Collation)
            Case ColumnKind.Binary
                WriteByte(TyBigVarBinary)
                WriteUInt16(&HFFFF)
        End Select
    End Sub

    Public Sub ColMetadata(columns As List(Of ResultColumn))
        WriteByte(TokColMetadata)
        WriteUInt16(CUShort(columns.Count))
        For Each c In columns
            WriteInt32(0)        ' user type
            ' nullable, updatability unknown, and identity for an IDENTITY column (nullable still:
            ' the types are the nullable ones, INTN and the like, which SqlClient reads only so)
            WriteUInt16(If(c.IsIdentity, CUShort(&H19), CUShort(&H9)))
            TypeInfo(c)
            WriteBVarChar(c.Name)
        Next
    End Sub

    Public Sub Row(columns As List(Of ResultColumn), values As Object())
        WriteByte(TokRow)
        For i = 0 To columns.Count - 1
            Value(columns(i), values(i))
        Next
    End Sub

    ' A value in the TYPE_INFO written by TypeInfo(c).
    Public Sub Value(c As ResultColumn, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case c.Kind
            Case ColumnKind.SmallInt, ColumnKind.Int, ColumnKind.BigInt
                Dim size As Integer = If(c.Kind = ColumnKind.SmallInt, 2, If(c.Kind = ColumnKind.Int, 4, 8))
                If isNull Then WriteByte(0) : Return
                WriteByte(CByte(size))
                Dim l = Convert.ToInt64(v)
                Select Case size
                    Case 2 : WriteBytes(BitConverter.GetBytes(CShort(l)))
                    Case 4 : WriteInt32(CInt(l))
                    Case Else : WriteInt64(l)
                End Select
            Case ColumnKind.Decimal
                If isNull Then WriteByte(0) : Return
                WriteByte(17)
                Dim d = Convert.ToDecimal(v)
                WriteByte(If(d < 0, CByte(0), CByte(1)))
                Dim mag = ScaledMagnitude(Math.Abs(d), c.Scale)
                Dim b = mag.ToByteArray(isUnsigned:=True, isBigEndian:=False)
                Dim b16(15) As Byte
                Buffer.BlockCopy(b, 0, b16, 0, Math.Min(16, b.Length))
                WriteBytes(b16)
            Case ColumnKind.Float
                If isNull Then WriteByte(0) : Return
                WriteByte(8)
                WriteBytes(BitConverter.GetBytes(Convert.ToDouble(v)))
            Case ColumnKind.Real
                If isNull Then WriteByte(0) : Return
                WriteByte(4)
                WriteBytes(BitConverter.GetBytes(Convert.ToSingle(v)))
            Case ColumnKind.Bit
                If isNull Then WriteByte(0) : Return
                WriteByte(1)
                WriteByte(If(Convert.ToBoolean(v), CByte(1), CByte(0)))
            Case ColumnKind.DateTime
                If isNull Then WriteByte(0) : Return
                WriteByte(8)
                Dim d = CDate(v)
                Dim days = CInt(Math.Floor((d.Date - BaseDate).TotalDays))
                Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks * 300.0 / 10000000.0))
                If ticks >= 25920000L Then days += 1 : ticks = 0
                WriteInt32(days)
                WriteInt32(CInt(ticks))
            Case ColumnKind.Text
                If c.MaxChars > 4000 Then
                    Plp(If(isNull, Nothing, Unicode.GetBytes(v.ToString())))
                ElseIf isNull Then
                    WriteUInt16(&HFFFF)
                Else
                    Dim b = Unicode.GetBytes(v.ToString())
                    WriteUInt16(CUShort(b.Length))
                    WriteBytes(b)
                End If
            Case ColumnKind.Binary
                Plp(If(isNull, Nothing, DirectCast(v, Byte())))
        End Select
    End Sub

    Private Sub Plp(b As Byte())
        If b Is Nothing Then WriteInt64(-1) : Return
        WriteInt64(b.Length)
        If b.Length > 0 Then
            WriteInt32(b.Length)
            WriteBytes(b)
        End If
        WriteInt32(0)
    End Sub

    ' |d| * 10^scale, rounded half away from zero, as an integer.
    Public Shared Function ScaledMagnitude(d As Decimal, scale As Integer) As BigInteger
        Dim bits = Decimal.GetBits(d)
        Dim valueScale = (bits(3) >> 16) And &HFF
        Dim b(12) As Byte
        Buffer.BlockCopy(BitConverter.GetBytes(bits(0)), 0, b, 0, 4)
        Buffer.BlockCopy(BitConverter.GetBytes(bits(1)), 0, b, 4, 4)
        Buffer.BlockCopy(BitConverter.GetBytes(bits(2)), 0, b, 8, 4)
        Dim m As New BigInteger(b)
        If valueScale < scale Then
            m *= BigInteger.Pow(10, scale - valueScale)
        ElseIf valueScale > scale Then
            Dim p = BigInteger.Pow(10, valueScale - scale)
            Dim r As BigInteger
            Dim q = BigInteger.DivRem(m, p, r)
            If r * 2 >= p Then q += 1
            m = q
        End If
        Return m
    End Function
End Class
