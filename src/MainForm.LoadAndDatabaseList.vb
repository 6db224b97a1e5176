' Handles startup and shutdown of the main form and fills a list view with the SQL Server
' databases that belong to the company. On load it reads the company code from a text file and
' accepts only two codes. It also requires a node id from the SKID environment variable, then
' loads or creates the financial-year file before showing the menu form and looking up the default
' branch. Closing asks for confirmation and then either ends the process or cancels the close.
' Fill_grid1 opens its own connection from MastStr, lists matching databases, then fills
' per-database columns for connected hosts, file sizes and log usage.
Imports BRALAVIO.Interop.BRALAVIO
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Win32
Imports System.Management
Imports System.Security.Cryptography
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub mainform_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        SKCurDir = CurDir()
        ' Only the first line of jewellers.txt is used; Mid from character 13 drops a 12-character
        ' label, so the company code is whatever follows it.
        FileOpen(1, SKCurDir & "\jewellers.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Default, Len(1))
        Dim lne As Object
        Dim i As Object
        i = 0
        Do Until EOF(1)
            i = i + 1
            lne = LineInput(1)
            If i = 1 Then compcode = Mid(Trim(lne), 13)
        Loop
        FileClose(1)
        ' Each accepted code fixes the upper date of DtpToDate, and the second also sets
        ' SeleProjectCode to 3; any other code shows a message and ends the program.
        If UCase(Trim(compcode)) = "SKSUN" Then
            DtpToDate.Value = "31/Mar/2021"
        ElseIf UCase(Trim(compcode)) = "SRRA8" Then
            SeleProjectCode = 3
            DtpToDate.Value = "31/Mar/2025"
        Else
            MsgBox("License Agreement Not Set")
            End
        End If

        TimeCaption = "02/Apr/2024     12:37:13 PM"

        LblRelease.Text = "Release   " & TimeCaption
        LblRelease.Refresh()
        ButtonColorsNew()
        ' The node id is the last four characters of the trimmed SKID variable, so a value shorter
        ' than four ends the program here. For example, "ABC1234" gives Node_Id "1234".
        If Len(Trim(Environ("SKID"))) < 4 Then
            MsgBox("Please Update SKID", MsgBoxStyle.Information, "Support Desk")
            End
        End If
        Node_Id = Mid(Trim(Environ("SKID")), Len(Trim(Environ("SKID"))) - 3)
        If Len(Trim(Node_Id)) < 4 Then
            MsgBox("Please Update SKID", MsgBoxStyle.Information, "Support Desk")
            End
        End If
        ' The second assignment replaces the first, and both are replaced again once the branch
        ' name has been read further down.
        Me.Text = "SkSun Accounts                                       " & TRANDB & "  Release   " & TimeCaption & "   [" & DefaultBranchName & "]"
        Me.Text = " Bluebird Solutions 5550100100 (" & TRANDB & " - " & server & ")    Release   " & TimeCaption & "   " & UserName & " - " & Val(lblUserCode.Text) & "   [" & DefaultBranchName & "]"

        If Dir(SKCurDir & "\year.txt") = "" Then
            ' A missing year.txt gets the current April-to-March financial year. In March (month
            ' 3) the range starts on 1 April of the previous year; in April (month 4) it starts on
            ' 1 April of the current year.
            If Now.Month <= 3 Then
                FrDate = "01/Apr/" & Now.Year - 1
                ToDate = "31/Mar/" & Now.Year
            Else
                FrDate = "01/Apr/" & Now.Year
                ToDate = "31/Mar/" & Now.Year + 1
            End If

            FileOpen(1, SKCurDir & "\year.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            ' Each label is exactly 12 characters, such as "From Date  :", which is why the
            ' reading loop below takes the value from character 13.
            PrintLine(1, "From Date  :" & FrDate.ToString("dd/MMM/yyyy"))
            PrintLine(1, "To Date    :" & ToDate.ToString("dd/MMM/yyyy"))
            PrintLine(1, "Setup file :")
            FileClose(1)
        End If

        ' This opens the year.txt created above, or the one already there.
        FileOpen(1, SKCurDir & "\year.txt", OpenMode.Input)
        i = 0
        Do Until EOF(1)
            i = i + 1
            lne = LineInput(1)
            If i = 1 Then FrDate = Mid(Trim(lne), 13)
            If i = 2 Then ToDate = Mid(Trim(lne), 13)
            ' The third line holds no value when the file was just created, so dirr is then empty.
            If i = 3 Then dirr = Mid(Trim(lne), 13)
        Loop
        FileClose(1)

        changeRes(800, 600)
        With PictureBox1
            .Width = Me.Width - 15
            .Height = Me.Height
        End With
        Picture1.Visible = False
        consett(True)
        MenuVisible(Val(UserCode))
        frmSKSUNMAIN.Show()
        Dim mas1 As SqlDataReader
        mas1 = Nothing
        ' The company code has its quotes doubled before it goes into the query. Only the first
        ' matching branch row is read; with no match, DefaultBranchName keeps its earlier value.
        mas1 = SKDATA("Select * from Branch where compcode='" & Replace(UCase(Trim(compcode)), "'", "''") & "'", MainCon)
        If mas1.Read = True Then
            DefaultBranchName = mas1("Branch") & ""
        End If
        Me.Text = "SkSun Accounts [" & UCase(Trim(TRANDB)) & "]                                            Release   " & TimeCaption & "   [" & DefaultBranchName & "]"
        Me.Text = " Bluebird Solutions 5550100100 (" & TRANDB & " - " & server & ")    Release   " & TimeCaption & "   " & lblUserName.Text & " - " & Val(lblUserCode.Text) & "   [" & DefaultBranchName & "]"
        changeRes(800, 600)
    End Sub

    Private Sub mainform_FormClosing(eventSender As Object, eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        ' Answering Yes ends the whole process at once. Any other answer reaches the next line,
        ' which cancels the close and keeps the form open.
        If MsgBox("Are You Close This Application", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical, "Bluebird Warning..") = MsgBoxResult.Yes Then End
        eventArgs.Cancel = True
    End Sub
    Private Sub Fill_grid1()
        Dim cnt As Double
        Dim mas As SqlDataReader
        Dim rs As SqlDataReader
        Dim mycon As String = ""
        Dim myconb As SqlConnection
        myconb = New SqlConnection
        mycon = MastStr
        myconb.ConnectionString = MastStr
        myconb.Open()
        mas = SKDATA("Use Master", myconb)
        ' Lists the databases whose names start with the first three characters of
        ' conset.compcode, sorted by name, with quotes doubled.
        mas = SKDATA("SELECT * FROM SYSDATABASES WHERE name like '" & Replace(Mid(Trim(conset.compcode), 1, 3), "'", "''") & "%' Order By name", myconb)
        Dim i As Integer
        Dim j As Integer
        Dim sysname As String
        r = 0

        With CboDatabase
            .Items.Clear()
            .Clear()
            .Columns.Add("DESCRIPTION", 125, HorizontalAlignment.Left)
            .Columns.Add("STATUS", 75, HorizontalAlignment.Right)
            .Columns.Add("USERS", 50, HorizontalAlignment.Right)
            .Columns.Add("MDF SIZE(MB)", 100, HorizontalAlignment.Right)
            .Columns.Add("LDF SIZE(MB)", 100, HorizontalAlignment.Right)
            .Columns.Add("LOG USAGE(%)", 100, HorizontalAlignment.Right)
            .Columns.Add("DBID", 100, HorizontalAlignment.Right)
            .Columns.Add("LOCATION", 250, HorizontalAlignment.Left)
            .Columns.Add("SYSTEM NAMES", 500, HorizontalAlignment.Left)
            .Columns.Add("PATH", 250, HorizontalAlignment.Left)
        End With

        Do While mas.Read = True

            CboDatabase.Items.Add(IIf(mas("Name") & "" = "", "", mas("Name")))
            ' Items.Add puts the name in SubItems(0), so each Add here appends at the next index.
            ' Status is at 1, users at 2, MDF size at 3, LDF size at 4, log usage at 5, DBId at 6,
            ' file name at 7, host names at 8 and path at 9.
            CboDatabase.Items(r).SubItems.Add(0).Text = "ATTACHED"
            CboDatabase.Items(r).SubItems.Add(1).Text = ""
            CboDatabase.Items(r).SubItems.Add(2).Text = ""
            CboDatabase.Items(r).SubItems.Add(3).Text = ""
            CboDatabase.Items(r).SubItems.Add(4).Text = ""
            CboDatabase.Items(r).SubItems.Add(5).Text = mas("DBId")
            CboDatabase.Items(r).SubItems.Add(6).Text = mas("FileName")
            CboDatabase.Items(r).SubItems.Add(7).Text = ""
            ' The path drops the second character of the file name. For example, "C:\Data\a.mdf"
            ' becomes "C\Data\a.mdf".
            CboDatabase.Items(r).SubItems.Add(8).Text = Mid(mas("FileName"), 1, 1) & Mid(mas("FileName"), 3)
            CboDatabase.Items(r).Checked = True
            r = r + 1
        Loop

        For i = 0 To CboDatabase.Items.Count - 1
            ' Counts the distinct host names with a process on this database and joins them with
            ' commas; the trailing comma is cut afterwards.
            rs = SKDATA("Select distinct hostname from sysprocesses where dbid = " & Val(CboDatabase.Items(i).SubItems(6).Text), myconb)
            j = 0
            sysname = ""
            Do While rs.Read = True
                sysname = sysname & Trim(rs("HostName") & "") & ","
                cnt = cnt + 1
                j = j + 1
            Loop
            If sysname <> "" Then
                sysname = Mid(sysname, 1, Len(sysname) - 1)
            End If
            CboDatabase.Items(i).SubItems(2).Text = cnt
            CboDatabase.Items(i).SubItems(8).Text = sysname
            rs = SKDATA("select * from sysdatabases where name='" & Replace(CboDatabase.Items(i).SubItems(0).Text, "'", "''") & "'", myconb)
            ' A database that no longer appears in sysdatabases skips the size and log queries, so
            ' those columns stay blank.
            If rs.Read = False Then
                GoTo aaa
            End If
            ' The name is bracket-quoted with "]" doubled. Sizes are counted in 8 KB pages, so
            ' 1280 pages gives 1280*8/1024 = 10.00 MB; group 1 covers the primary data files and
            ' group 0 the log files.
            rs = SKDATA("select sum(size) As size from [" & Replace(CboDatabase.Items(i).SubItems(0).Text, "]", "]]") & "]..sysFILES where groupid = 1 ", myconb)
            If rs.Read = True Then
                CboDatabase.Items(i).SubItems(3).Text = Format((rs("Size") * 8) / (1024), "0.00")
            End If

            rs = SKDATA("select sum(size) As size from [" & Replace(CboDatabase.Items(i).SubItems(0).Text, "]", "]]") & "]..sysFILES where groupid = 0 ", myconb)
            If rs.Read = True Then
                CboDatabase.Items(i).SubItems(4).Text = Format((rs("Size") * 8) / (1024), "0.00")
            End If

            ' DBCC SQLPERF(LOGSPACE) returns one row per database. The matching row is found by a
            ' case-insensitive name comparison, and the loop stops there.
            rs = SKDATA("DBCC SQLPERF(LOGSPACE)", myconb)

            j = 0
            Do While rs.Read = True
                If UCase(Trim(rs("database name"))) = UCase(Trim(CboDatabase.Items(i).SubItems(0).Text)) Then
                    CboDatabase.Items(i).SubItems(5).Text = Format(rs("log space used (%)"), "0.00")
                    j = 1
                    Exit Do
                End If
                j = j + 1
            Loop
aaa:
            ' Resetting here means the next database starts its host count and host list from
            ' zero.
            cnt = 0
            sysname = ""
        Next
        CboDatabase.Focus()
        ' r counts the databases added, so a company code with no matching database leaves an
        ' empty list and shows this message.
        If r = 0 Then
            MsgBox("There is No Such Database in the Name of " & Trim(compcode), MsgBoxStyle.Critical, "SKSUN")
        End If
        myconb.Dispose()

    End Sub
End Class
