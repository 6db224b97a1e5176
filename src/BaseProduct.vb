''' <summary>Runs the program's stored procedures on the year's database, whose tables they write.</summary>
Module BaseProduct

    ''' <summary>
    ''' Runs the stored procedure named in PValue(0) with PValue(1), PValue(2) ... as its
    ''' parameters, in that order. The callers name the procedure there and pass Sql as "".
    ''' </summary>
    Public Sub QueryBasedFill(ByVal Sql As String, ByVal PValue() As String)
        Using Con As New SqlConnection(TranStr)
            Con.Open()
            Dim Cmd As New SqlCommand("", Con)
            Dim Args As String = ""
            For N As Integer = 1 To UBound(PValue)
                Args = Args & IIf(Args = "", " ", ",") & "@P" & N
                Cmd.Parameters.AddWithValue("@P" & N, PValue(N))
            Next
            Cmd.CommandText = "Exec " & Trim(PValue(0)) & Args
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

End Module
