' Stand-in for ADODB (ActiveX Data Objects, a COM library), as a layer over System.Data.SqlClient
' holding exactly what the program's two ADO routines use:
' - FrmGiftVoucherReturnS.CmdSave_Click: an updatable Recordset. Open(sql, connection string,
'   3 = adOpenStatic, 2 = adLockPessimistic), EOF, AddNew, Fields("x").Value, Update, Close.
'   Open reads the rows of the SELECT into memory, as a static cursor does. A value written to a
'   field is converted to the column's type at once (VB's conversions, as ADO's are those of the
'   user's locale). Update sends an INSERT after AddNew, reading back the identity column's new
'   value, and otherwise an UPDATE of the current row that finds the row by all the values it
'   was read with. No row locks are held between Open and Update.
' - FrmGiftVoucherIssueToCustomer.CmdSave_Click: a Command calling a stored procedure
'   (CommandText, CommandType = adCmdStoredProc, CommandTimeout, CreateParameter/Parameters.Append,
'   Execute); the procedure's return value lands in the adParamReturnValue parameter, converted
'   to the type that parameter was declared with.
'   That routine never sets Command.ActiveConnection. Real ADO then fails Execute with error 3709
'   ("The connection cannot be used to perform this operation..."), and so does this stand-in:
'   it takes no default connection, so the routine has to set ActiveConnection to run.
' A connection is given as an OLE DB connection string (Provider=SQLOLEDB;Data Source=...;
' Initial Catalog=...;User ID=...;Password=...), which is turned into a SqlClient one; a
' SqlClient string is taken as it is. Errors are raised as ADO raises them, as COMExceptions
' carrying ADO's error numbers and messages.
Imports System.Data.Common
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.CompilerServices

Namespace ADODB

    Public Enum CommandTypeEnum
        adCmdText = 1
        adCmdStoredProc = 4
        adCmdUnknown = 8
    End Enum

    Public Enum DataTypeEnum
        adInteger = 3
        adDBTimeStamp = 135
        adVarChar = 200
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
        adParamReturnValue = 4
    End Enum

    Friend Module Ado

        ' ADO's own errors are HRESULTs &H800A0000 + the error number.
        Friend Const ErrNoCurrentRecord As Integer = &H800A0BCD ' 3021
        Friend Const ErrItemNotFound As Integer = &H800A0CC1 ' 3265
        Friend Const ErrFeatureNotAvailable As Integer = &H800A0CB3 ' 3251
        Friend Const ErrObjectClosed As Integer = &H800A0E78 ' 3704
        Friend Const ErrInvalidConnection As Integer = &H800A0E7D ' 3709
        ' The provider's errors.
        Friend Const ErrMultipleStep As Integer = &H80040E21
        Friend Const ErrRowNotFound As Integer = &H80040E38

        Friend Function AdoError(ByVal Number As Integer) As COMException
            Dim Message As String
            Select Case Number
                Case ErrNoCurrentRecord : Message = "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record."
                Case ErrItemNotFound : Message = "Item cannot be found in the collection corresponding to the requested name or ordinal."
                Case ErrFeatureNotAvailable : Message = "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype."
                Case ErrObjectClosed : Message = "Operation is not allowed when the object is closed."
                Case ErrInvalidConnection : Message = "The connection cannot be used to perform this operation. It is either closed or invalid in this context."
                Case ErrMultipleStep : Message = "Multiple-step operation generated errors. Check each status value."
                Case Else : Message = "Row cannot be located for updating. Some values may have been changed since it was last read."
            End Select
            Return New COMException(Message, Number)
        End Function

        ''' <summary>An open SqlConnection for an ADO ActiveConnection given as a connection string.</summary>
        Friend Function OpenConnection(ByVal ActiveConnection As Object) As SqlConnection
            Dim Text As String = ""
            If TypeOf ActiveConnection Is String Then Text = CStr(ActiveConnection)
            If Text.Trim() = "" Then Throw AdoError(ErrInvalidConnection)
            Dim Given As New DbConnectionStringBuilder With {.ConnectionString = Text}
            Dim Sql As New SqlConnectionStringBuilder
            For Each Key As String In Given.Keys
                Dim Value As String = CStr(Given(Key))
                Select Case Key.ToLowerInvariant()
                    Case "provider"
                        ' Names the OLE DB provider; SqlClient is the provider here.
                    Case "integrated security"
                        Sql.IntegratedSecurity = (String.Equals(Value, "SSPI", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(Value, "true", StringComparison.OrdinalIgnoreCase))
                    Case Else
                        Try
                            Sql(Key) = Value
                        Catch ex As ArgumentException
                            ' An OLE DB keyword (e.g. Auto Translate) that SqlClient has no
                            ' counterpart for.
                        End Try
                End Select
            Next
            Dim Con As New SqlConnection(Sql.ConnectionString)
            Con.Open()
            Return Con
        End Function

        ''' <summary>A value converted to a .NET type with VB's conversions; Nothing/DBNull give DBNull.</summary>
        Friend Function ConvertTo(ByVal Value As Object, ByVal Type As Type) As Object
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
            Try
                Return Conversions.ChangeType(Value, Type)
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                Throw AdoError(ErrMultipleStep)
            End Try
        End Function

        Friend Function Quote(ByVal Name As String) As String
            Return "[" & Name.Replace("]", "]]") & "]"
        End Function

    End Module

    Public Class Recordset

        Private Class ColumnInfo
            Public Name As String
            Public DataType As Type
            Public IsIdentity As Boolean
            ' text, ntext, image and the like cannot be compared with = in a WHERE.
            Public Comparable As Boolean
        End Class

        Private Connection As SqlConnection
        Private TableName As String
        Private Updatable As Boolean
        Private ReadOnly Columns As New List(Of ColumnInfo)
        Private ReadOnly Rows As New List(Of Object())
        Private Position As Integer
        Private Adding As Boolean
        Private Pending() As Object
        Private Changed() As Boolean
        Private ReadOnly FieldItems As New Fields(Me)

        ''' <summary>
        ''' Runs the SELECT in Source on the connection string ActiveConnection and stands on the
        ''' first row. A LockType of 2 or more (pessimistic, optimistic, batch) makes the
        ''' recordset updatable when Source names its table (FROM table).
        ''' </summary>
        Public Sub Open(ByVal Source As Object, ByVal ActiveConnection As Object, Optional ByVal CursorType As Integer = -1, Optional ByVal LockType As Integer = -1)
            Connection = OpenConnection(ActiveConnection)
            Columns.Clear()
            Rows.Clear()
            Using Cmd As New SqlCommand(CStr(Source), Connection)
                Using Reader As SqlDataReader = Cmd.ExecuteReader()
                    Dim Schema As DataTable = Reader.GetSchemaTable()
                    For I As Integer = 0 To Reader.FieldCount - 1
                        Dim TypeName As String = Reader.GetDataTypeName(I).ToLowerInvariant()
                        Dim Identity As Object = Schema.Rows(I)("IsAutoIncrement")
                        Columns.Add(New ColumnInfo With {
                            .Name = Reader.GetName(I),
                            .DataType = Reader.GetFieldType(I),
                            .IsIdentity = (Not IsDBNull(Identity) AndAlso CBool(Identity)),
                            .Comparable = Not (TypeName = "text" OrElse TypeName = "ntext" OrElse TypeName = "image" OrElse TypeName = "xml" OrElse Reader.GetFieldType(I) Is GetType(Byte()))})
                    Next
                    While Reader.Read()
                        Dim Values(Reader.FieldCount - 1) As Object
                        Reader.GetValues(Values)
                        Rows.Add(Values)
                    End While
                End Using
            End Using
            Dim M As Match = Regex.Match(CStr(Source), "\bfrom\s+((\[[^\]]+\]|[\w#@$]+)(\.(\[[^\]]*\]|[\w#@$]*))*)", RegexOptions.IgnoreCase)
            TableName = If(M.Success, M.Groups(1).Value, Nothing)
            Updatable = LockType >= 2 AndAlso TableName IsNot Nothing
            Position = 0
            Adding = False
            ClearPending()
        End Sub

        ''' <summary>True when there is no current record.</summary>
        Public ReadOnly Property EOF As Boolean
            Get
                CheckOpen()
                Return Not Adding AndAlso Position >= Rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                CheckOpen()
                Return FieldItems
            End Get
        End Property

        ''' <summary>Starts a new record, which becomes the current one; Update inserts it.</summary>
        Public Sub AddNew()
            CheckOpen()
            If Not Updatable Then Throw AdoError(ErrFeatureNotAvailable)
            If Adding OrElse Array.IndexOf(Changed, True) >= 0 Then Update()
            Adding = True
            ClearPending()
        End Sub

        ''' <summary>Writes the changes of the current record to the table.</summary>
        Public Sub Update()
            CheckOpen()
            If Not Updatable Then Throw AdoError(ErrFeatureNotAvailable)
            If Adding Then
                Insert()
            ElseIf Array.IndexOf(Changed, True) >= 0 Then
                UpdateCurrent()
            End If
            ClearPending()
        End Sub

        Public Sub Close()
            CheckOpen()
            Connection.Dispose()
            Connection = Nothing
            Columns.Clear()
            Rows.Clear()
            Adding = False
        End Sub

        Private Sub Insert()
            Dim Cmd As New SqlCommand With {.Connection = Connection}
            Dim Names As New List(Of String)
            Dim Params As New List(Of String)
            For I As Integer = 0 To Columns.Count - 1
                If Changed(I) Then
                    Names.Add(Quote(Columns(I).Name))
                    Params.Add("@p" & I)
                    Cmd.Parameters.AddWithValue("@p" & I, Pending(I))
                End If
            Next
            Dim Sql As New StringBuilder("INSERT INTO " & TableName)
            If Names.Count = 0 Then
                Sql.Append(" DEFAULT VALUES")
            Else
                Sql.Append(" (" & String.Join(", ", Names) & ") VALUES (" & String.Join(", ", Params) & ")")
            End If
            Dim IdentityColumn As Integer = Columns.FindIndex(Function(C) C.IsIdentity)
            Dim NewRow(Columns.Count - 1) As Object
            For I As Integer = 0 To Columns.Count - 1
                NewRow(I) = If(Changed(I), Pending(I), DBNull.Value)
            Next
            Using Cmd
                If IdentityColumn >= 0 Then
                    Sql.Append("; SELECT SCOPE_IDENTITY()")
                    Cmd.CommandText = Sql.ToString()
                    NewRow(IdentityColumn) = ConvertTo(Cmd.ExecuteScalar(), Columns(IdentityColumn).DataType)
                Else
                    Cmd.CommandText = Sql.ToString()
                    Cmd.ExecuteNonQuery()
                End If
            End Using
            Rows.Add(NewRow)
            Position = Rows.Count - 1
            Adding = False
        End Sub

        Private Sub UpdateCurrent()
            Dim Current() As Object = Rows(Position)
            Dim Cmd As New SqlCommand With {.Connection = Connection}
            Dim Sets As New List(Of String)
            Dim Wheres As New List(Of String)
            For I As Integer = 0 To Columns.Count - 1
                If Changed(I) Then
                    Sets.Add(Quote(Columns(I).Name) & " = @p" & I)
                    Cmd.Parameters.AddWithValue("@p" & I, Pending(I))
                End If
                If Columns(I).Comparable Then
                    If IsDBNull(Current(I)) Then
                        Wheres.Add(Quote(Columns(I).Name) & " IS NULL")
                    Else
                        Wheres.Add(Quote(Columns(I).Name) & " = @w" & I)
                        Cmd.Parameters.AddWithValue("@w" & I, Current(I))
                    End If
                End If
            Next
            Using Cmd
                Cmd.CommandText = "UPDATE " & TableName & " SET " & String.Join(", ", Sets) & " WHERE " & String.Join(" AND ", Wheres)
                If Cmd.ExecuteNonQuery() = 0 Then Throw AdoError(ErrRowNotFound)
            End Using
            For I As Integer = 0 To Columns.Count - 1
                If Changed(I) Then Current(I) = Pending(I)
            Next
        End Sub

        Private Sub ClearPending()
            ReDim Pending(Columns.Count - 1)
            ReDim Changed(Columns.Count - 1)
        End Sub

        Private Sub CheckOpen()
            If Connection Is Nothing Then Throw AdoError(ErrObjectClosed)
        End Sub

        Friend Function Ordinal(ByVal Index As Object) As Integer
            If TypeOf Index Is String Then
                Dim Name As String = CStr(Index)
                Dim I As Integer = Columns.FindIndex(Function(C) String.Equals(C.Name, Name, StringComparison.OrdinalIgnoreCase))
                If I >= 0 Then Return I
            ElseIf Index IsNot Nothing AndAlso IsNumeric(Index) Then
                Dim I As Integer = CInt(Index)
                If I >= 0 AndAlso I < Columns.Count Then Return I
            End If
            Throw AdoError(ErrItemNotFound)
        End Function

        Friend Function GetValue(ByVal I As Integer) As Object
            If Changed(I) Then Return Pending(I)
            If Adding Then Return DBNull.Value
            If Position >= Rows.Count Then Throw AdoError(ErrNoCurrentRecord)
            Return Rows(Position)(I)
        End Function

        Friend Sub SetValue(ByVal I As Integer, ByVal Value As Object)
            If Not Updatable Then Throw AdoError(ErrFeatureNotAvailable)
            If Not Adding AndAlso Position >= Rows.Count Then Throw AdoError(ErrNoCurrentRecord)
            Pending(I) = ConvertTo(Value, Columns(I).DataType)
            Changed(I) = True
        End Sub

    End Class

    Public Class Fields

        Private ReadOnly Owner As Recordset

        Friend Sub New(ByVal Rs As Recordset)
            Owner = Rs
        End Sub

        ''' <summary>A field of the current record, by column name or ordinal.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return New Field(Owner, Owner.Ordinal(Index))
            End Get
        End Property

    End Class

    Public Class Field

        Private ReadOnly Owner As Recordset
        Private ReadOnly Index As Integer

        Friend Sub New(ByVal Rs As Recordset, ByVal I As Integer)
            Owner = Rs
            Index = I
        End Sub

        ''' <summary>The value in the current record (DBNull for NULL); a new value is converted to the column's type.</summary>
        Public Property Value As Object
            Get
                Return Owner.GetValue(Index)
            End Get
            Set(ByVal NewValue As Object)
                Owner.SetValue(Index, NewValue)
            End Set
        End Property

    End Class

    Public Class Command

        Private ReadOnly ParameterItems As New Parameters

        ''' <summary>The connection string the command runs on; without one Execute fails (3709).</summary>
        Public Property ActiveConnection As Object
        Public Property CommandText As String = ""
        Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdUnknown
        ''' <summary>Seconds to wait; 0 waits without limit.</summary>
        Public Property CommandTimeout As Integer = 30

        Public ReadOnly Property Parameters As Parameters
            Get
                Return ParameterItems
            End Get
        End Property

        Public Function CreateParameter(ByVal Name As String, ByVal Type As DataTypeEnum, ByVal Direction As ParameterDirectionEnum, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
            Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
        End Function

        ''' <summary>
        ''' Runs CommandText (a stored procedure for adCmdStoredProc, else SQL text) with the
        ''' parameters; a return-value parameter receives the procedure's return value.
        ''' </summary>
        Public Sub Execute()
            Using Con As SqlConnection = OpenConnection(ActiveConnection)
                Using Cmd As New SqlCommand(CommandText, Con)
                    Cmd.CommandTimeout = CommandTimeout
                    Cmd.CommandType = If(CommandType = CommandTypeEnum.adCmdStoredProc, System.Data.CommandType.StoredProcedure, System.Data.CommandType.Text)
                    Dim Sent As New List(Of SqlParameter)
                    For Each P As Parameter In ParameterItems.Items
                        Dim Sp As SqlParameter
                        If P.Direction = ParameterDirectionEnum.adParamReturnValue Then
                            ' A procedure's return value is always an int.
                            Sp = New SqlParameter(P.Name, SqlDbType.Int) With {.Direction = ParameterDirection.ReturnValue}
                        Else
                            Sp = New SqlParameter(P.Name, SqlTypeOf(P.Type)) With {.Value = ConvertTo(P.Value, ClrTypeOf(P.Type))}
                            If P.Size > 0 Then Sp.Size = P.Size
                        End If
                        Cmd.Parameters.Add(Sp)
                        Sent.Add(Sp)
                    Next
                    Cmd.ExecuteNonQuery()
                    For I As Integer = 0 To Sent.Count - 1
                        If Sent(I).Direction = ParameterDirection.ReturnValue Then
                            ParameterItems.Items(I).Value = ConvertTo(Sent(I).Value, ClrTypeOf(ParameterItems.Items(I).Type))
                        End If
                    Next
                End Using
            End Using
        End Sub

        Private Shared Function SqlTypeOf(ByVal AdoType As DataTypeEnum) As SqlDbType
            Select Case AdoType
                Case DataTypeEnum.adInteger : Return SqlDbType.Int
                Case DataTypeEnum.adDBTimeStamp : Return SqlDbType.DateTime
                Case Else : Return SqlDbType.VarChar
            End Select
        End Function

        Private Shared Function ClrTypeOf(ByVal AdoType As DataTypeEnum) As Type
            Select Case AdoType
                Case DataTypeEnum.adInteger : Return GetType(Integer)
                Case DataTypeEnum.adDBTimeStamp : Return GetType(Date)
                Case Else : Return GetType(String)
            End Select
        End Function

    End Class

    Public Class Parameters

        Friend ReadOnly Items As New List(Of Parameter)

        Public Sub Append(ByVal Item As Parameter)
            Items.Add(Item)
        End Sub

        ''' <summary>A parameter by ordinal or by name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Parameter
            Get
                If TypeOf Index Is String Then
                    Dim Found As Parameter = Items.Find(Function(P) String.Equals(P.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If Found IsNot Nothing Then Return Found
                ElseIf Index IsNot Nothing AndAlso IsNumeric(Index) AndAlso CInt(Index) >= 0 AndAlso CInt(Index) < Items.Count Then
                    Return Items(CInt(Index))
                End If
                Throw AdoError(ErrItemNotFound)
            End Get
        End Property

    End Class

    Public Class Parameter

        Friend Name As String
        Friend Type As DataTypeEnum
        Friend Direction As ParameterDirectionEnum
        Friend Size As Integer

        Public Property Value As Object

    End Class

End Namespace
