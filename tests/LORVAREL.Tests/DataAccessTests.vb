' The program's data code (conset) against the SQL Server stand-in: what every screen rests on.
Namespace Tests
    ''' <summary>
    ''' Fresh runs once for the whole fixture, so these tests share one database, and rows one test
    ''' writes, such as the MasterList row and the RECEIPT bill number, stay for the tests that
    ''' follow.
    ''' </summary>
    <TestFixture> Public Class DataAccessTests
        <OneTimeSetUp> Public Sub Start()
            TestProgram.Fresh()
        End Sub

        <Test> Public Sub ConsettConnectsEveryDatabaseAndReadsTheCompany()
            Assert.AreEqual(ConnectionState.Open, MainCon.State)
            Assert.AreEqual(ConnectionState.Open, TranCon.State)
            Assert.AreEqual(ConnectionState.Open, RepTranCon.State)
            Assert.AreEqual(ConnectionState.Open, BackCon.State)
            ' TRANDB is SRRA8 followed by the last two digits of FrDate's year and then of
            ' ToDate's year.
            Assert.AreEqual("SRRA8" & FrDate.ToString("yy") & ToDate.ToString("yy"), TRANDB)
            Assert.AreEqual("MAIN BRANCH", COM)
            Assert.AreEqual("1", DefaultBranch)
        End Sub

        <Test> Public Sub ReadersWritesAndParamControlGoThroughTheStandIn()
            Assert.IsTrue(SKCREATE("insert into MasterList(ListType,Name) values ('AREA','North Street')", MainCon))
            ' A reader left open is replaced by the next one on the same connection.
            Dim first = SKDATA("select * from MasterList where ListType='area'", MainCon)
            Assert.IsTrue(first.Read())
            Dim second = SKDATA("select count(*) Cnt from MasterList where Name='NORTH STREET  '", MainCon)
            Assert.IsTrue(second.Read())
            Assert.AreEqual(1, CInt(second("Cnt")), "comparisons ignore case and trailing spaces")
            Assert.IsFalse(SKCREATE("insert into NoSuchTable values (1)", MainCon), "a failing statement answers False")
            TestProgram.Param("CASHCODE", "", 7)
            ' The third argument given to Param is what SKPARAMCONTROL returns from the PARAMLONG
            ' column, and Val turns that answer into the number 7.
            Assert.AreEqual(7, Val(SKPARAMCONTROL("CASHCODE", "PARAMLONG")))
            ' Appending an empty string lets this check pass whether an unknown code answers an
            ' empty string or Nothing.
            Assert.AreEqual("", SKPARAMCONTROL("NOSUCHCODE", "PARAMTEXT") & "")
        End Sub

        <Test> Public Sub TransactionsCommitAndRollBack()
            Dim con As New SqlConnection(TranStr)
            con.Open()
            Dim cmd As New SqlCommand("Select * from sysobjects where 1=2", con)
            ' The reader is closed before the transaction begins, because a SqlConnection runs no
            ' other command while a reader is open on it.
            cmd.ExecuteReader().Close()
            Dim trans = con.BeginTransaction()
            ' SqlClient runs a command on a connection with a pending transaction only when the
            ' command's Transaction is set to that transaction.
            cmd.Transaction = trans
            cmd.CommandText = "update BControl set Lok='Y'"
            cmd.ExecuteNonQuery()
            trans.Rollback()
            ' The check reads through TranCon, a separate connection, so it sees only committed
            ' data, and Lok is unchanged after the rollback.
            Assert.AreEqual("N", TestProgram.Scalar("select Lok from BControl", TranCon))
            trans = con.BeginTransaction()
            cmd.Transaction = trans
            cmd.CommandText = "insert into BillControl(BillType,BillNo,EntryDate) values (@t,@n,@d)"
            cmd.Parameters.AddWithValue("@t", "RECEIPT")
            cmd.Parameters.AddWithValue("@n", 5)
            cmd.Parameters.AddWithValue("@d", Format(Today, "dd/MMM/yyyy"))
            cmd.ExecuteNonQuery()
            trans.Commit()
            con.Close()
            Assert.AreEqual(5, Val(TestProgram.Scalar("select max(BillNo) from BillControl where BillType='receipt'", TranCon)))
        End Sub
    End Class
End Namespace
