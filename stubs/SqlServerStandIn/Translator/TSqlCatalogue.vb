' Stand-in for SQL Server's T-SQL dialect: what the translator knows of the tables in PostgreSQL
' (column order and types, identity columns, and the spellings written in CREATE TABLE /
' SELECT INTO), loaded by the executor from TSqlTranslator.CatalogueSql.

Imports System
Imports System.Collections.Generic

Friend Class CatalogueSnapshot
    ' "schema.table" -> columns (lower case) in order
    Public ReadOnly TableColumns As New Dictionary(Of String, List(Of String))(StringComparer.Ordinal)
    ' "schema.table.column" -> PostgreSQL type
    Public ReadOnly Types As New Dictionary(Of String, String)(StringComparer.Ordinal)
    ' "schema.table.column" of identity columns
    Public ReadOnly Identity As New HashSet(Of String)(StringComparer.Ordinal)
    ' column (lower case) -> spelling
    Public ReadOnly Spellings As New Dictionary(Of String, String)(StringComparer.Ordinal)
    ' "<table oid>.<column>" -> spelling
    Public ReadOnly TableSpellings As New Dictionary(Of String, String)(StringComparer.Ordinal)
    ' "<table oid>.<attribute number>" of identity columns
    Public ReadOnly IdentityAttributes As New HashSet(Of String)(StringComparer.Ordinal)

    ' "schema.procedure" -> number of result sets; "schema.procedure#k" -> column spellings
    Public ReadOnly ProcResults As New Dictionary(Of String, Integer)(StringComparer.Ordinal)
    Public ReadOnly ProcResultNames As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.Ordinal)

    Public Function ColumnType(schema As String, table As String, column As String) As String
        Dim t As String = Nothing
        If Types.TryGetValue(schema & "." & table.ToLowerInvariant() & "." & column.ToLowerInvariant(), t) Then Return t
        Return Nothing
    End Function

    ' row: schema, table, column, spelling, type, identity ("a"/"d" or ""), table oid, attribute number
    Public Sub Add(row As String())
        Dim tkey = row(0) & "." & row(1)
        If row(4) = "#proc" Then
            ' (schema, procedure, '#results', n) / (schema, procedure, '#k.column', spelling)
            If row(2) = "#results" Then
                ProcResults(tkey) = CInt(row(3))
            Else
                Dim dot = row(2).IndexOf("."c)
                Dim k = tkey & row(2).Substring(0, dot)
                Dim names As Dictionary(Of String, String) = Nothing
                If Not ProcResultNames.TryGetValue(k, names) Then
                    names = New Dictionary(Of String, String)(StringComparer.Ordinal)
                    ProcResultNames(k) = names
                End If
                names(row(2).Substring(dot + 1)) = If(row(3) = "#noname", "", row(3))
            End If
            Return
        End If
        Dim cols As List(Of String) = Nothing
        If Not TableColumns.TryGetValue(tkey, cols) Then
            cols = New List(Of String)
            TableColumns(tkey) = cols
        End If
        cols.Add(row(2))
        Types(tkey & "." & row(2)) = row(4)
        If Not String.IsNullOrEmpty(row(5)) Then Identity.Add(tkey & "." & row(2))
        If Not String.IsNullOrEmpty(row(5)) AndAlso row.Length > 7 Then IdentityAttributes.Add(row(6) & "." & row(7))
        If Not String.IsNullOrEmpty(row(3)) AndAlso row(3) <> row(2) Then
            If Not Spellings.ContainsKey(row(2)) Then Spellings(row(2)) = row(3)
            If row.Length > 6 Then TableSpellings(row(6) & "." & row(2)) = row(3)
        End If
    End Sub
End Class
