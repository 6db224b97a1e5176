' Builds a customer list report when the user presses a key in the filter list, turning its
' checked entries into a SQL filter on the customer table. Which column is filtered depends on
' MainForm.rep. The query runs on the shared connection in conset.MainCon through the shared
' MainForm.StrSql command and MainForm.RSS reader. Each returned row is written twice: once to the
' LstAll list view and once to the Msf grid, whose header row sits at index 0. A "CellNo Only"
' answer narrows both views to the name and phone columns, and for area and city reports a "Count
' Only" answer swaps the row list for a grouped count.
Imports LORVAREL.ClsMain
Imports System.Data.SqlClient
Partial Friend Class reportform
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The whole report is rebuilt here; StrEmas collects the WHERE condition and PhoneBook records
    ''' the user's "CellNo Only" answer for the column layout further down.
    ''' </summary>
    Private Sub LstName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstName.KeyDown
        Dim I As Integer
        Dim StrEmas As String = ""
        Dim PhoneBook As Boolean = False
        ' Runs on Enter, or on Tab when the text test passes, because And is evaluated before Or
        ' in this expression.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab And Not IsNothing(Trim(LstName.Text)) Then
            LstAll.Items.Clear()
            ' Item 0 acts as a select-all entry: when it is checked, the filter only requires the
            ' chosen column to be non-empty (isnull makes NULL count as empty), and the other
            ' checked items are ignored.
            If LstName.Items(0).Checked = True Then
                StrEmas = ""
                If MainForm.rep = 1 Then StrEmas = " isnull(cusname,'')<>'' "
                If MainForm.rep = 2 Then StrEmas = " isnull(sof,'')<>'' "
                If MainForm.rep = 3 Then StrEmas = " isnull(cof,'')<>'' "
                If MainForm.rep = 4 Then StrEmas = " isnull(doorno,'')<>'' "
                If MainForm.rep = 5 Then StrEmas = " isnull(add1,'')<>'' "
                If MainForm.rep = 6 Then StrEmas = " isnull(add2,'')<>'' "
                If MainForm.rep = 7 Then StrEmas = " isnull(add3,'')<>'' "
                If MainForm.rep = 8 Then StrEmas = " isnull(area,'')<>'' "
                If MainForm.rep = 9 Then StrEmas = " isnull(city,'')<>'' "
                If MainForm.rep = 10 Then StrEmas = " isnull(phone,'')<>'' "
                If MainForm.rep = 11 Then StrEmas = " isnull(cell,'')<>'' "
                If MainForm.rep = 12 Then StrEmas = " isnull(category,'')<>'' "
            Else
                ' Without item 0, an IN list is opened on the column chosen by rep. Rep 18 targets
                ' PersonName, which the query at rep 18 reads from CustomerDetails rather than
                ' customer.
                If MainForm.rep = 1 Then StrEmas = " cusname in ("
                If MainForm.rep = 2 Then StrEmas = " sof in ("
                If MainForm.rep = 3 Then StrEmas = " cof in ("
                If MainForm.rep = 4 Then StrEmas = " doorno in("
                If MainForm.rep = 5 Then StrEmas = " add1 in("
                If MainForm.rep = 6 Then StrEmas = " add2 in("
                If MainForm.rep = 7 Then StrEmas = " add3 in("
                If MainForm.rep = 8 Then StrEmas = " area in("
                If MainForm.rep = 9 Then StrEmas = " city in("
                If MainForm.rep = 10 Then StrEmas = " phone in("
                If MainForm.rep = 11 Then StrEmas = " cell in("
                If MainForm.rep = 12 Then StrEmas = " category in("
                If MainForm.rep = 18 Then StrEmas = " PersonName in ("
                ' Starts at 1 to skip the select-all item. Each checked text is quoted with
                ' embedded single quotes doubled, so O'Neil becomes 'O''Neil', followed by a
                ' comma.
                For I = 1 To LstName.Items.Count - 1
                    If LstName.Items(I).Checked = True Then
                        StrEmas = StrEmas & "'" & Replace(LstName.Items(I).Text, "'", "''") & "',"
                    End If
                Next
                ' Detects whether any item was appended by checking the second-to-last character
                ' for a quote. For example, "city in('A'," ends in quote-comma and passes, while
                ' "city in(" with nothing checked has "(" there, so the user gets a message and
                ' nothing runs.
                If Mid$(Trim(StrEmas), Len(Trim(StrEmas)) - 1, 1) = "'" Then
                    ' Removes the trailing comma and closes the list, turning "city in('A','B',"
                    ' into "city in('A','B')".
                    StrEmas = Mid$(RTrim(StrEmas), 1, Len(RTrim(StrEmas)) - 1)
                    StrEmas = StrEmas + ")"
                Else
                    MsgBox("Please Select Any Option")
                    Exit Sub
                End If
            End If
            ' An empty filter remains when item 0 is checked and rep has no not-empty rule above,
            ' for example rep 18. That case falls back to PersonName, and every other such case
            ' falls back to cusname.
            If MainForm.rep = 18 Then
                If Trim(StrEmas) = "" Then StrEmas = " isnull(PersonName,'')<>'' "
            Else
                If Trim(StrEmas) = "" Then StrEmas = " isnull(cusname,'')<>'' "
            End If
            ' Area (8) and city (9) reports offer a grouped count. The query aliases the group
            ' value as CusName and the count as Area, and returns NULL for every other column the
            ' read loop uses. This lets the same loop fill both views, and "order by cusname"
            ' sorts by the group value.
            If MainForm.rep = 8 Then
                If MsgBox("Count Only", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "J.Doe") = MsgBoxResult.Yes Then
                    StrStr = "select 0 Rno,isnull(Area,'') CusName,Null Sof,Null Cof,Null DoorNo,Null add1,Null add2,Null add3,Null city,Null email,Null cell,Null category,Null cuscode,Null phone,Count(*) Area from customer where " & StrEmas & " and isnull(de,'')<>'Y' group by isnull(Area,'') order by cusname"
                Else
                    If MsgBox("CellNo Only", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "J.Doe") = MsgBoxResult.Yes Then
                        PhoneBook = True
                    End If
                    ' For the full list, rows whose de is 'Y' are left out; a NULL de is kept
                    ' because isnull maps it to ''.
                    StrStr = "select *  from customer where " & StrEmas & " and isnull(de,'')<>'Y' order by cusname"
                End If
            ElseIf MainForm.rep = 9 Then
                If MsgBox("Count Only", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "J.Doe") = MsgBoxResult.Yes Then
                    StrStr = "select 0 Rno,isnull(City,'') CusName,Null Sof,Null Cof,Null DoorNo,Null add1,Null add2,Null add3,Null city,Null email,Null cell,Null category,Null cuscode,Null phone,Count(*) Area from customer where " & StrEmas & " and isnull(de,'')<>'Y' group by isnull(City,'') order by cusname"
                Else
                    If MsgBox("CellNo Only", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "J.Doe") = MsgBoxResult.Yes Then
                        PhoneBook = True
                    End If
                    StrStr = "select *  from customer where " & StrEmas & " and isnull(de,'')<>'Y' order by cusname"
                End If
            ElseIf MainForm.rep = 18 Then
                If MsgBox("CellNo Only", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "J.Doe") = MsgBoxResult.Yes Then
                    PhoneBook = True
                End If
                ' Person-name filtering matches CustomerDetails rows and keeps customers whose
                ' cuscode appears there. The de <> 'Y' exclusion applies in both tables.
                StrStr = "select *  from customer where cuscode in(Select Distinct CusCode from CustomerDetails where " & StrEmas & " and isnull(de,'')<>'Y') and isnull(de,'')<>'Y' order by cusname"
            Else
                If MsgBox("CellNo Only", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "J.Doe") = MsgBoxResult.Yes Then
                    PhoneBook = True
                End If
                StrStr = "select *  from customer where " & StrEmas & " and isnull(de,'')<>'Y' order by cusname"
            End If
            MainForm.StrSql = New SqlCommand(StrStr, conset.MainCon)
            ' State 0 is ConnectionState.Closed, so an already open connection is closed and
            ' reopened before the command runs.
            If MainForm.StrSql.Connection().State <> 0 Then MainForm.StrSql.Connection().Close()
            MainForm.StrSql.Connection().Open()
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            ' Columns are recreated on each run, 14 in all, matching the item text plus the 13
            ' subitems added per row. A width of 0 hides a column without changing the subitem
            ' positions.
            With LstAll
                .Clear()
                .Columns.Add("S.No", 75, HorizontalAlignment.Left)
                .Columns.Add("Customer Name", 250, HorizontalAlignment.Left)
                .Columns.Add("Sof", 0, HorizontalAlignment.Left)
                .Columns.Add("cof", 0, HorizontalAlignment.Left)
                .Columns.Add("Address", 0, HorizontalAlignment.Left)
                .Columns.Add("Address", 0, HorizontalAlignment.Left)
                .Columns.Add("Address", 0, HorizontalAlignment.Left)
                ' In phone-book mode only S.No, Customer Name, Mobile and Phone keep a width.
                ' Otherwise Area, City, Category and Cuscode are also shown.
                If PhoneBook = True Then
                    .Columns.Add("Area", 0, HorizontalAlignment.Left)
                    .Columns.Add("City", 0, HorizontalAlignment.Left)
                    .Columns.Add("Mobile", 85, HorizontalAlignment.Left)
                    .Columns.Add("Email", 0, HorizontalAlignment.Left)
                    .Columns.Add("Category", 0, HorizontalAlignment.Left)
                    .Columns.Add("Cuscode", 0, HorizontalAlignment.Left)
                    .Columns.Add("Phone", 85, HorizontalAlignment.Left)
                Else
                    .Columns.Add("Area", 200, HorizontalAlignment.Left)
                    .Columns.Add("City", 150, HorizontalAlignment.Left)
                    .Columns.Add("Mobile", 85, HorizontalAlignment.Left)
                    .Columns.Add("Email", 0, HorizontalAlignment.Left)
                    .Columns.Add("Category", 150, HorizontalAlignment.Left)
                    .Columns.Add("Cuscode", 100, HorizontalAlignment.Left)
                    .Columns.Add("Phone", 85, HorizontalAlignment.Left)
                End If
            End With
            ' The grid gets one header row at index 0, and its 14 columns line up with the list
            ' view columns.
            Msf.Clear()
            Msf.Cols.Count = 14
            Msf.Rows.Count = 1
            Msf.Row = Msf.Rows.Count - 1
            Msf(Msf.Row, 0) = "S.No"
            Msf(Msf.Row, 1) = "Customer Name"
            Msf(Msf.Row, 2) = "Sof"
            Msf(Msf.Row, 3) = "cof"
            Msf(Msf.Row, 4) = "Address"
            Msf(Msf.Row, 5) = "Address"
            Msf(Msf.Row, 6) = "Address"
            Msf(Msf.Row, 7) = "Area"
            Msf(Msf.Row, 8) = "City"
            Msf(Msf.Row, 9) = "Mobile"
            Msf(Msf.Row, 10) = "Email"
            Msf(Msf.Row, 11) = "Category"
            Msf(Msf.Row, 12) = "Cuscode"
            Msf(Msf.Row, 13) = "Phone"
            ' Hides every column except 0, 1, 9 and 13. The Else branch turns columns 2 to 12 back
            ' on, because visibility set by an earlier phone-book run would otherwise persist.
            If PhoneBook = True Then
                Msf.Cols(2).Visible = False
                Msf.Cols(3).Visible = False
                Msf.Cols(4).Visible = False
                Msf.Cols(5).Visible = False
                Msf.Cols(6).Visible = False
                Msf.Cols(7).Visible = False
                Msf.Cols(8).Visible = False
                Msf.Cols(10).Visible = False
                Msf.Cols(11).Visible = False
                Msf.Cols(12).Visible = False
            Else
                For I = 2 To 12
                    Msf.Cols(I).Visible = True
                Next
            End If
            With LstAll
                ' R indexes the list item just added and also supplies the displayed serial number
                ' R + 1, so it must start at 0 for each run.
                R = 0
                While MainForm.RSS.Read = True
                    .Items.Add(R + 1)
                    ' The number passed to SubItems.Add is replaced at once by the assigned Text.
                    ' Appending "" turns a DBNull field into an empty string, so NULL and blank
                    ' values both display as blank.
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS.Item("CusName") & "" = "", "", MainForm.RSS.Item("CusName"))
                    .Items(R).SubItems.Add(1).Text = IIf(MainForm.RSS.Item("sof") & "" = "", "", "S/o." & MainForm.RSS.Item("sof"))
                    .Items(R).SubItems.Add(2).Text = IIf(MainForm.RSS.Item("cof") & "" = "", "", "C/o." & MainForm.RSS.Item("cof"))
                    ' Door number and first address line share one cell: DoorNo "12" with Add1
                    ' "Main St" gives "12, Main St", and an empty DoorNo gives just "Main St".
                    .Items(R).SubItems.Add(3).Text = IIf(MainForm.RSS.Item("DoorNo") & "" = "", "", MainForm.RSS.Item("DoorNo") & ", ") & IIf(MainForm.RSS.Item("Add1") & "" = "", "", MainForm.RSS.Item("Add1"))
                    .Items(R).SubItems.Add(4).Text = IIf(MainForm.RSS.Item("add2") & "" = "", "", MainForm.RSS.Item("add2"))
                    .Items(R).SubItems.Add(5).Text = IIf(MainForm.RSS.Item("add3") & "" = "", "", MainForm.RSS.Item("add3"))
                    .Items(R).SubItems.Add(6).Text = IIf(MainForm.RSS.Item("Area") & "" = "", "", MainForm.RSS.Item("Area"))
                    .Items(R).SubItems.Add(7).Text = IIf(MainForm.RSS.Item("City") & "" = "", "", MainForm.RSS.Item("City"))
                    .Items(R).SubItems.Add(8).Text = IIf(MainForm.RSS.Item("cell") & "" = "", "", MainForm.RSS.Item("cell"))
                    .Items(R).SubItems.Add(9).Text = IIf(MainForm.RSS.Item("Email") & "" = "", "", MainForm.RSS.Item("Email"))
                    .Items(R).SubItems.Add(10).Text = IIf(MainForm.RSS.Item("Category") & "" = "", "", MainForm.RSS.Item("Category"))
                    .Items(R).SubItems.Add(11).Text = IIf(MainForm.RSS.Item("CusCode") & "" = "", "", MainForm.RSS.Item("CusCode"))
                    .Items(R).SubItems.Add(12).Text = IIf(MainForm.RSS.Item("phone") & "" = "", "", MainForm.RSS.Item("phone"))
                    ' Scrolls the list so the newest row stays in view while loading.
                    .EnsureVisible(.Items.Count - 1)
                    ' The grid grows by one row per record. Because the header occupies row 0,
                    ' record R lands on row R + 1.
                    Msf.Rows.Count = Msf.Rows.Count + 1
                    Msf.Row = Msf.Rows.Count - 1
                    Msf(Msf.Row, 0) = R + 1
                    Msf(Msf.Row, 1) = IIf(MainForm.RSS.Item("CusName") & "" = "", "", MainForm.RSS.Item("CusName"))
                    Msf(Msf.Row, 2) = IIf(MainForm.RSS.Item("sof") & "" = "", "", "S/o." & MainForm.RSS.Item("sof"))
                    Msf(Msf.Row, 3) = IIf(MainForm.RSS.Item("cof") & "" = "", "", "C/o." & MainForm.RSS.Item("cof"))
                    Msf(Msf.Row, 4) = IIf(MainForm.RSS.Item("DoorNo") & "" = "", "", MainForm.RSS.Item("DoorNo") & ", ") & IIf(MainForm.RSS.Item("Add1") & "" = "", "", MainForm.RSS.Item("Add1"))
                    Msf(Msf.Row, 5) = IIf(MainForm.RSS.Item("add2") & "" = "", "", MainForm.RSS.Item("add2"))
                    Msf(Msf.Row, 6) = IIf(MainForm.RSS.Item("add3") & "" = "", "", MainForm.RSS.Item("add3"))
                    Msf(Msf.Row, 7) = IIf(MainForm.RSS.Item("Area") & "" = "", "", MainForm.RSS.Item("Area"))
                    Msf(Msf.Row, 8) = IIf(MainForm.RSS.Item("City") & "" = "", "", MainForm.RSS.Item("City"))
                    Msf(Msf.Row, 9) = IIf(MainForm.RSS.Item("cell") & "" = "", "", MainForm.RSS.Item("cell"))
                    Msf(Msf.Row, 10) = IIf(MainForm.RSS.Item("Email") & "" = "", "", MainForm.RSS.Item("Email"))
                    Msf(Msf.Row, 11) = IIf(MainForm.RSS.Item("Category") & "" = "", "", MainForm.RSS.Item("Category"))
                    Msf(Msf.Row, 12) = IIf(MainForm.RSS.Item("CusCode") & "" = "", "", MainForm.RSS.Item("CusCode"))
                    Msf(Msf.Row, 13) = IIf(MainForm.RSS.Item("phone") & "" = "", "", MainForm.RSS.Item("phone"))
                    R = R + 1
                End While
            End With
            ' Only the reader is closed; the connection stays open until the next run closes it at
            ' the State check above. Grid columns are then sized to their contents.
            MainForm.RSS.Close()
            Msf.AutoSizeCols()
        End If
    End Sub
End Class
