' Test helper: puts the program where its start-up leaves it once the licence check has passed
' (MainForm.LoadAndDatabaseList.vb): a company code, this workstation's node id, the financial year, the company's
' databases made fresh from src/Database/schema.sql through the SQL Server stand-in, the set-up a
' church enters itself (a branch, a cash counter, an operator with every right), consett's
' connections and a logged-in operator. MainForm is created but never shown (its Load is the
' licence check), with a licence date ahead of the server's date, so its menu handlers open the
' screens as they do for a user.

Namespace Tests
    Public Module TestProgram
        Public Const Company As String = "SRRA8"
        Public Const NodeId As String = "0001"
        Public Const OperatorCode As Integer = 1
        Public Const OperatorName As String = "ADMIN"
        Public Const OperatorPassword As String = "admin"

        ''' <summary>The repository's root folder (holding src/ and stubs/).</summary>
        Public Function RepoRoot() As String
            Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until d Is Nothing OrElse File.Exists(Path.Combine(d.FullName, "src", "Database", "schema.sql"))
                d = d.Parent
            Loop
            Return d.FullName
        End Function

        ''' <summary>The financial year (April-March) that holds the given day.</summary>
        Public Function YearStart(day As Date) As Date
            Return New Date(If(day.Month <= 3, day.Year - 1, day.Year), 4, 1)
        End Function

        ''' <summary>Fresh databases, set-up rows, consett's connections and a logged-in operator.</summary>
        Public Sub Fresh()
            Dialogs.Reset()
            CloseScreens()
            ChDir(AppDomain.CurrentDomain.BaseDirectory)
            SKCurDir = CurDir()
            compcode = Company
            SeleProjectCode = 3
            Node_Id = NodeId
            FrDate = YearStart(Today)
            ToDate = FrDate.AddYears(1).AddDays(-1)
            CreateDatabases()
            consett(True)
            Seed()
            ' Again, now that the company's rows are there to be read.
            consett(True)
            UserCode = OperatorCode
            UserName = OperatorName
            My.MyProject.Forms.frmSKSUNMAIN.lblusercode.Text = OperatorCode
            My.MyProject.Forms.frmSKSUNMAIN.LBLUSERNAME.Text = OperatorName
            Dim main = My.MyProject.Forms.MainForm
            main.DtpToDate.Value = Today.AddYears(1)
            ' What the login leaves on MainForm: its labels and the operator's menus.
            main.lblUserCode.Text = OperatorCode
            main.lblUserName.Text = OperatorName
            MenuVisible(OperatorCode)
            ' Screens show MainForm themselves; its Load is the licence check and the start-up,
            ' whose state is set above, so it is shown without it.
            Dim load = GetType(MainForm).GetMethod("mainform_Load", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            GetType(Form).GetEvent("Load").RemoveEventHandler(main, [Delegate].CreateDelegate(GetType(EventHandler), main, load))
            main.Show()
        End Sub

        ''' <summary>Runs the schema script through the stand-in's script mode, dropping the
        ''' company's databases first.</summary>
        Public Sub CreateDatabases()
            If MainCon IsNot Nothing Then MainCon.Close()
            If TranCon IsNot Nothing Then TranCon.Close()
            If HeadMainCon IsNot Nothing Then HeadMainCon.Close()
            If HeadTranCon IsNot Nothing Then HeadTranCon.Close()
            If RepTranCon IsNot Nothing Then RepTranCon.Close()
            If BackCon IsNot Nothing Then BackCon.Close()
            SqlConnection.ClearAllPools()
            Dim root = RepoRoot()
            Dim tran = Company & FrDate.ToString("yy") & ToDate.ToString("yy")
            Dim p As New Process
            p.StartInfo.FileName = "dotnet"
            p.StartInfo.Arguments = """" & Path.Combine(root, "stubs", "SqlServerStandIn", "bin", "Debug", "net10.0", "SqlServerStandIn.dll") & """" &
                " --script """ & Path.Combine(root, "src", "Database", "schema.sql") & """ --reset" &
                " -v MAINDB=" & Company & " -v TRANDB=" & tran & " -v REPDB=" & Company & "REP -v BACKDB=" & Company & "BACK"
            p.StartInfo.UseShellExecute = False
            p.StartInfo.RedirectStandardOutput = True
            p.StartInfo.RedirectStandardError = True
            p.Start()
            Dim output = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("schema.sql failed: " & output)
        End Sub

        ''' <summary>The set-up a church enters itself, the least every screen needs.</summary>
        Private Sub Seed()
            Exec("insert into Branch(BranchCode,Branch,Active,compcode,Add1,Add2,Area,City,Phone) values (1,'MAIN BRANCH','Y',@c,'1 CHURCH ROAD','','CENTRE','TOWN','0000 000000')", MainCon, Company)
            Exec("insert into CashCounter(CashCounterCode,CashCounter,Node_Id,BranchCode,Active) values ('1','COUNTER 1',@n,1,'Y')", MainCon, NodeId)
            Exec("insert into Project(ProjectCode,ProjectName) values (3,'CHURCH')", MainCon)
            Exec("insert into Operator(Oper_Code,OperName,Oper_ShName,Password,active,de,Retd,Lok) values (@c,@n,@n,@p,'Y','N','N','')", MainCon, OperatorCode, OperatorName, OperatorPassword)
            Param("DEFAULTBRANCHCODE", "", 1)
            Exec("insert into BranchBControl(BranchCodes,CPayNo,StartKitNo) values (1,0,0)", TranCon)
            Exec("insert into DateSession(CurDate,ProjectCode) values (@d,3)", TranCon, Today)
            ' Every right and every menu of MainForm for the operator.
            For Each code In MenuTags().Concat({"SK6", "SK20"}).Distinct(StringComparer.OrdinalIgnoreCase)
                Exec("insert into SecurityMast(Oper_Code,ControlCode,visible) values (@o,@c,'Y')", MainCon, OperatorCode, code)
            Next
            DefaultBranch = 1
        End Sub

        Private Function MenuTags() As IEnumerable(Of String)
            Dim tags As New List(Of String)
            ' MainForm's menus are a MainMenu (SKMainMenu) of MenuItems.
            Dim walk As Action(Of Menu.MenuItemCollection) = Sub(items)
                                                                 For Each item As MenuItem In items
                                                                     If Trim(item.Tag & "") <> "" Then tags.Add(Trim(item.Tag & ""))
                                                                     walk(item.MenuItems)
                                                                 Next
                                                             End Sub
            walk(My.MyProject.Forms.MainForm.SKMainMenu.MenuItems)
            Return tags
        End Function

        ''' <summary>A ParamControl row (the church's own account codes and settings).</summary>
        Public Sub Param(code As String, text As String, number As Double)
            Exec("delete from ParamControl where ParamCode=@c", MainCon, code)
            Exec("insert into ParamControl(ParamCode,ParamText,ParamLong) values (@c,@t,@l)", MainCon, code, text, number)
        End Sub

        ''' <summary>A test's own statement, values as parameters @a, @b ... in the order given
        ''' (their names in the text do not matter, only their order).</summary>
        Public Function Exec(sql As String, con As SqlConnection, ParamArray values As Object()) As Integer
            Using cmd = Command(sql, con, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>The first column of the first row, or Nothing.</summary>
        Public Function Scalar(sql As String, con As SqlConnection, ParamArray values As Object()) As Object
            Using cmd = Command(sql, con, values)
                Dim v = cmd.ExecuteScalar()
                Return If(v Is DBNull.Value, Nothing, v)
            End Using
        End Function

        ''' <summary>All rows of a query.</summary>
        Public Function Rows(sql As String, con As SqlConnection, ParamArray values As Object()) As DataTable
            Using cmd = Command(sql, con, values)
                Dim t As New DataTable
                Using rdr = cmd.ExecuteReader()
                    t.Load(rdr)
                End Using
                Return t
            End Using
        End Function

        Private Function Command(sql As String, con As SqlConnection, values As Object()) As SqlCommand
            ' A reader the program left open on its shared connection would block this one, so
            ' the test's statements run on a connection of their own to the same database.
            Dim own As New SqlConnection(New SqlConnectionStringBuilder(MainStr) With {.InitialCatalog = con.Database}.ConnectionString)
            own.Open()
            Dim cmd As New SqlCommand(sql, own)
            AddHandler cmd.Disposed, Sub() own.Close()
            Dim names = Text.RegularExpressions.Regex.Matches(sql, "@\w+").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Value).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue(names(i), If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        ''' <summary>A key reaching a control as from the keyboard (its KeyDown handlers run).</summary>
        Public Sub Press(c As Control, key As Keys)
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New KeyEventArgs(key)})
        End Sub

        ''' <summary>The text of the PDF the PDF printer (cups-pdf, ~/PDF) wrote since the time given
        ''' that holds the words (or, whole, holds nothing else), each run of blanks and line ends one
        ''' space, followed by its image list; "" when none came within 30 seconds.</summary>
        Public Function Printed(since As Date, words As String, Optional whole As Boolean = False) As String
            Dim folder = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
            Dim until = Now.AddSeconds(30)
            Do
                If Directory.Exists(folder) Then
                    For Each pdf In New DirectoryInfo(folder).GetFiles("*.pdf").Where(Function(x) x.LastWriteTime >= since.AddSeconds(-1)).OrderBy(Function(x) x.LastWriteTime)
                        Dim content = Trim(System.Text.RegularExpressions.Regex.Replace(Run("pdftotext", "-layout """ & pdf.FullName & """ -"), "\s+", " "))
                        If If(whole, content = words, content.Contains(words)) Then Return content & vbLf & Run("pdfimages", "-list """ & pdf.FullName & """")
                    Next
                End If
                Dialogs.Pump(200)
            Loop While Now < until
            Return ""
        End Function

        Private Function Run(program As String, args As String) As String
            Using p = Process.Start(New ProcessStartInfo(program, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                Dim output = p.StandardOutput.ReadToEnd()
                p.StandardError.ReadToEnd()
                p.WaitForExit()
                Return output
            End Using
        End Function

        ''' <summary>Closes every screen but MainForm and resets their open flags.</summary>
        Public Sub CloseScreens()
            For Each f In Application.OpenForms.Cast(Of Form).ToList()
                If Not TypeOf f Is MainForm Then f.Dispose()
            Next
            For Each fld In GetType(MainForm).Assembly.GetType("LORVAREL.conset").GetFields().Where(Function(x) x.FieldType Is GetType(Boolean) AndAlso x.Name.StartsWith("V", StringComparison.OrdinalIgnoreCase))
                fld.SetValue(Nothing, False)
            Next
        End Sub
    End Module
End Namespace
