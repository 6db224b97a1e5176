' Builds a customer age or anniversary listing when the report button is clicked, using date of
' birth or wedding date depending on the combo box text. A parameter row supplies the greeting
' text. A SELECT ... INTO then fills a work table named with Node_Id, filtered by the age range
' boxes. A second query joins that table back to Customer, and optionally to CustomerT for the
' Tamil-language fields, to read names and addresses. Each result row is written twice, as a
' LstAll item and as an Msf grid row, with sixteen columns in the same order. The work table must
' exist before the second query reads it, and the aliases chosen in the first query are the names
' the display loop reads.
Imports System.Data.SqlClient
Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields are read as value &amp; "", which turns a DBNull into an empty string. Missing values
    ''' therefore show blank instead of failing the string tests.
    ''' </summary>
    Private Sub cmdAgeReport_Click(sender As System.Object, e As System.EventArgs) Handles cmdAgeReport.Click
        Dim b As SqlDataReader = Nothing
        Dim salutation As Boolean = False
        Dim i, j As String
        If MsgBox("Are You Want With Salutation", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "A.Author") = MsgBoxResult.Yes Then
            salutation = True
        End If
        cusflx.Clear()
        ' The comparison is trimmed and case-insensitive. Any other text, including blank, falls
        ' to the birthday branch.
        If UCase(Trim(CboAgeWed.Text)) = "WEDDINGDATE" Then
            StrStr = "select * from ParamControl where ParamCode='WEDDINGDAYMESSAGE'"

        Else
            StrStr = "select * from ParamControl where ParamCode='BIRTHDAYMESSAGE'"
        End If
        b = conset.SKDATA(StrStr, MainCon)
        TxtSMSmsg.Text = ""
        TxtWedMsg.Text = ""
        ' Only the first matching parameter row is read. With none, the message box stays empty.
        If b.Read Then
            TxtSMSmsg.Text = b!ParamText & ""
        End If
        ' SELECT ... INTO creates its target table, so the per-node table name is handed to
        ' SKCLEAR before the create. The Node_Id suffix keeps each node's table name distinct.
        Call conset.SKCLEAR("SKBdate" & Node_Id, MainCon)
        If UCase(Trim(CboAgeWed.Text)) = "WEDDINGDATE" Then
            ' Age counts the month boundaries crossed and integer-divides by 12. A DATEDIFF of 359
            ' months gives 29, and the day of the month plays no part. WeddingDate is aliased as
            ' DateOfBirth so the later query and the loop use one column name in both modes.
            StrStr = "select GenderD,(floor(DATEDIFF(MONTH,cd.WeddingDate,GETDATE()))/12) Age,cd.Rno,CD.WeddingDate DateOfBirth,isnull(SalutationD,'') Salutation,PersonName CusName,Person,cd.Cuscode,C.Phone,C.Cell,C.EMAIL into SKBdate" & Node_Id & " from customerdetails CD inner join customer C on c.cuscode=cd.cuscode where isnull(cd.de,'')<>'Y' and isnull(c.baddebts,'')<>'Y' and isnull(cd.WeddingDate,'')<>'' "
            ' Val gives 0 for blank or non-numeric text, so the filter applies when either bound
            ' is nonzero. Both bounds go into Between as entered, and a blank upper bound leaves
            ' the range open above the lower one.
            If Val(TxtFrAge.Text) <> 0 Or Val(TxtToAge.Text) <> 0 Then
                StrStr = StrStr & " and floor(DATEDIFF(MONTH,cd.WeddingDate,GETDATE()))/12 " & IIf(Val(TxtToAge.Text) = 0, ">= " & Val(TxtFrAge.Text), "Between " & Val(TxtFrAge.Text) & " and " & Val(TxtToAge.Text)) & ""
            End If
        Else
            ' Has the same shape as the wedding query, so the work table has the same columns in
            ' both modes. Rows with de='Y', bad-debt customers and rows without a date are left
            ' out.
            StrStr = "select GenderD,(floor(DATEDIFF(MONTH,cd.DateOfBirth,GETDATE()))/12) Age,cd.Rno,CD.DateOfBirth,isnull(SalutationD,'') Salutation,PersonName CusName,Person,cd.Cuscode,C.Phone,C.Cell,C.EMAIL into SKBdate" & Node_Id & " from customerdetails CD inner join customer C on c.cuscode=cd.cuscode where isnull(cd.de,'')<>'Y' and isnull(c.baddebts,'')<>'Y' and isnull(cd.DateOfBirth,'')<>'' "
            If Val(TxtFrAge.Text) <> 0 Or Val(TxtToAge.Text) <> 0 Then
                StrStr = StrStr & " and floor(DATEDIFF(MONTH,cd.DateOfBirth,GETDATE()))/12 " & IIf(Val(TxtToAge.Text) = 0, ">= " & Val(TxtFrAge.Text), "Between " & Val(TxtFrAge.Text) & " and " & Val(TxtToAge.Text)) & ""
            End If
        End If
        ' Creates the work table that the next query reads, so it has to run first.
        Call conset.SKCREATE(StrStr, MainCon)
        ' The Tamil query takes salutation, name and address fields from CustomerT through a left
        ' join. It uses the same aliases (Salutation, CusName, Sof, Cof, DoorNo and so on) that
        ' the loop reads and that the other query takes from C.*. BW is the literal W or B for the
        ' mode. Rows are ordered by age, then name, then month and day.
        If ChkTamil.Checked = True Then
            StrStr = "select CT.SalutationT Salutation,CT.CusNameT CusName,D.GenderD,'" & IIf(UCase(Trim(CboAgeWed.Text)) = "WEDDINGDATE", "W", "B") & "' BW,D.Age,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation1,D.CusName Name,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL,month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,CT.SofT Sof,CT.CofT Cof,CT.DoorNoT DoorNo,CT.Add1T Add1,CT.Add2T Add2,CT.Add3T Add3,CT.AreaT Area,CT.CityT City,CT.PinCodeT PinCode,C.Cell,C.Email,C.Phone from SKBdate" & Node_Id & " D inner join Customer C on C.CusCode=D.CusCode Left Outer join CustomerT CT on CT.CusCode=D.CusCode order by  D.Age,D.CusName,MonB,dayb"

        Else
            StrStr = "select D.GenderD,'" & IIf(UCase(Trim(CboAgeWed.Text)) = "WEDDINGDATE", "W", "B") & "' BW,D.Age,D.Rno,D.DateOfBirth,isnull(D.Salutation,'') Salutation1,D.CusName Name,D.Person,D.Cuscode,D.Phone,D.Cell,D.EMAIL,month(D.DateOfBirth) MonB,day(D.DateOfBirth) DayB,C.* from SKBdate" & Node_Id & " D inner join Customer C on C.CusCode=D.CusCode order by  D.Age,D.CusName,MonB,dayb"
        End If
        b = conset.SKDATA(StrStr, MainCon)

        ' Clear removes columns as well as items, so the columns are rebuilt on every run.
        ' Zero-width columns stay hidden but still carry their subitem values.
        With LstAll
            .Clear()
            ' List View Column Management================================
            .Columns.Add("RNo", 20, HorizontalAlignment.Left)
            If UCase(Trim(CboAgeWed.Text)) = "WEDDINGDATE" Then
                .Columns.Add("Wedding Day Person Name", 250, HorizontalAlignment.Left)
            Else
                .Columns.Add("Birth Day Person Name", 250, HorizontalAlignment.Left)
            End If

            .Columns.Add("Sof", 0, HorizontalAlignment.Left)
            .Columns.Add("cof", 0, HorizontalAlignment.Left)
            .Columns.Add("Address", 0, HorizontalAlignment.Left)
            .Columns.Add("Address", 0, HorizontalAlignment.Left)
            .Columns.Add("Address", 0, HorizontalAlignment.Left)
            If UCase(Trim(CboAgeWed.Text)) = "WEDDINGDATE" Then
                .Columns.Add("Wedding Date", 110, HorizontalAlignment.Left)
            Else
                .Columns.Add("Birth Date", 110, HorizontalAlignment.Left)
            End If
            .Columns.Add("Person", 150, HorizontalAlignment.Left)
            .Columns.Add("Mobile", 150, HorizontalAlignment.Left)
            .Columns.Add("Email", 0, HorizontalAlignment.Left)
            .Columns.Add("Category", 0, HorizontalAlignment.Left)
            .Columns.Add("Cuscode", 125, HorizontalAlignment.Left)
            .Columns.Add("Phone", 85, HorizontalAlignment.Left)
            If UCase(Trim(CboAgeWed.Text)) = "WEDDINGDATE" Then
                .Columns.Add("Wedding", 0, HorizontalAlignment.Left)
                .Columns.Add("Years", 75, HorizontalAlignment.Left)
            Else
                .Columns.Add("Birth", 0, HorizontalAlignment.Left)
                .Columns.Add("Age", 75, HorizontalAlignment.Left)
            End If
            ' =============================================================
            Msf.Clear() : Msf.Cols.Count = 16 : Msf.Rows.Count = 1
            ' Row 0 of Msf is the header. Its captions keep the birthday wording in both modes,
            ' and column 14 holds the W/B marker.
            Msf.Row = Msf.Rows.Count - 1
            Msf(Msf.Row, 0) = "RNo"
            Msf(Msf.Row, 1) = "Birth Day Person Name"
            Msf(Msf.Row, 2) = "Sof"
            Msf(Msf.Row, 3) = "cof"
            Msf(Msf.Row, 4) = "Address"
            Msf(Msf.Row, 5) = "Address"
            Msf(Msf.Row, 6) = "Address"
            Msf(Msf.Row, 7) = "Birth Date"
            Msf(Msf.Row, 8) = "Person"
            Msf(Msf.Row, 9) = "Mobile"
            Msf(Msf.Row, 10) = "Email"
            Msf(Msf.Row, 11) = "Category"
            Msf(Msf.Row, 12) = "Cuscode"
            Msf(Msf.Row, 13) = "Phone"
            Msf(Msf.Row, 14) = "Bir/Wed"
            Msf(Msf.Row, 15) = "Age"
            ' R is the index of the item just added to LstAll. It matches because the list was
            ' cleared and exactly one item is added per row, and the Items(R) calls below depend
            ' on that.
            R = 0
            While b.Read
                i = ""
                '<<< NOTE : ALL CUSTOMER S/O.OR D/O OR W/O.ADDED BY 28/MAY/2013
                If UCase(Trim(b!Salutation1 & "")) = "MASTER" Or UCase(Trim(b!Salutation1 & "")) = "MR" Or UCase(Trim(b!Salutation1 & "")) = "SELVAN" Or UCase(Trim(b!Salutation1 & "")) = "MR." Then
                    i = "S/o."
                ElseIf UCase(Trim(b!Salutation1 & "")) = "SELVI" Or UCase(Trim(b!Salutation1 & "")) = "MISS" Then
                    i = "D/o."
                ElseIf UCase(Trim(b!Salutation1 & "")) = "BABY" Then
                    If UCase(Trim(b!GenderD & "")) = "FEMALE" Then
                        i = "D/o."
                    Else
                        i = "S/o."
                    End If
                ElseIf UCase(Trim(b!Salutation1 & "")) = "MRS." Or UCase(Trim(b!Salutation1 & "")) = "MRS" Then
                    i = "W/o." 'By salutation W/O
                Else
                    If UCase(Trim(b!GenderD & "")) = "FEMALE" Then
                        i = "D/o."
                    Else
                        i = "S/o."
                    End If
                End If
                '>>> Above Added By 28/MAY/2013
                .Items.Add(IIf(b!Rno & "" = "", "", b!Rno))
                j = ""
                If salutation = True Then
                    ' SubItems.Add(0) creates a subitem with text "0", which the assignment then
                    ' replaces.
                    .Items(R).SubItems.Add(0).Text = IIf(b!Salutation1 & "" = "", "", b!Salutation1 & ".") & IIf(b!Name & "" = "", "", b!Name)
                Else
                    ' Without salutation, a leading abbreviation ending in a dot within the first
                    ' three characters is stripped, repeatedly. Mr.A.Sample becomes A.Sample, then
                    ' Sample. j keeps the result for the grid.
                    j = IIf(b!Name & "" = "", "", b!Name)
                    While InStr(Trim(j), ".") > 0 And InStr(Trim(j), ".") < 4
                        j = Mid(Trim(j), InStr(Trim(j), ".") + 1)
                    End While
                    .Items(R).SubItems.Add(0).Text = Trim(j)
                End If
                ' For PERSON rows the relation prefix is dropped and Sof is shown as is. Otherwise
                ' the prefix, the customer's salutation and the customer's name are joined. For
                ' example, Salutation1 MRS and customer salutation Mr give W/o.Mr. followed by the
                ' name.
                If UCase(Trim(b!Person & "")) = "PERSON" Then
                    i = ""
                    .Items(R).SubItems.Add(1).Text = IIf(b!sof & "" = "", "", i & b!sof)
                Else
                    .Items(R).SubItems.Add(1).Text = IIf(b!CusName & "" = "", "", i & IIf(b!Salutation & "" = "", "", b!Salutation & ".") & b!CusName)
                End If
                ' Cof gets a fixed C/o. prefix, and empty parts of the address lines add no
                ' separators.
                .Items(R).SubItems.Add(2).Text = IIf(b!cof & "" = "", "", "C/o." & b!cof)
                .Items(R).SubItems.Add(3).Text = IIf(b!DoorNo & "" = "", "", b!DoorNo & ", ") & IIf(b!Add1 & "" = "", "", b!Add1)
                .Items(R).SubItems.Add(4).Text = IIf(b!add2 & "" = "", "", b!add2)
                .Items(R).SubItems.Add(5).Text = IIf(b!add3 & "" = "", "", b!add3 & ",") & IIf(b!Area & "" = "", "", b!Area & ",") & IIf(b!City & "" = "", "", b!City) & IIf(b!PinCode & "" = "", "", "-" & b!PinCode)
                ' CDate and the dd/MMM/yyyy pattern both follow the current culture, so month
                ' names and the separator come from it.
                .Items(R).SubItems.Add(6).Text = IIf(b!DateOfBirth & "" = "", "", CDate(b!DateOfBirth).ToString("dd/MMM/yyyy"))
                .Items(R).SubItems.Add(7).Text = IIf(b!Person & "" = "", "", b!Person)
                .Items(R).SubItems.Add(8).Text = IIf(b!cell & "" = "", "", b!cell)
                .Items(R).SubItems.Add(9).Text = IIf(b!EMAIL & "" = "", "", b!EMAIL)
                ' The Category column is always left blank.
                .Items(R).SubItems.Add(10).Text = ""
                .Items(R).SubItems.Add(11).Text = IIf(b!CusCode & "" = "", "", b!CusCode)
                .Items(R).SubItems.Add(12).Text = IIf(b!phone & "" = "", "", b!phone)
                .Items(R).SubItems.Add(13).Text = IIf(b!BW & "" = "", "", b!BW)
                ' Val turns a blank or non-numeric Age into 0.
                .Items(R).SubItems.Add(14).Text = Val(b!Age & "")
                ' Grows the grid by one row and writes the same values as the list item, so the
                ' two views line up row for row. When salutation is off, column 1 reuses j from
                ' above.
                Msf.Rows.Count = Msf.Rows.Count + 1
                Msf.Row = Msf.Rows.Count - 1
                Msf(Msf.Row, 0) = IIf(b!Rno & "" = "", "", b!Rno)
                If salutation = True Then
                    Msf(Msf.Row, 1) = IIf(b!Salutation1 & "" = "", "", b!Salutation1 & ".") & IIf(b!Name & "" = "", "", b!Name)
                Else
                    Msf(Msf.Row, 1) = j
                End If
                If UCase(Trim(b!Person & "")) = "PERSON" Then
                    Msf(Msf.Row, 2) = IIf(b!sof & "" = "", "", i & b!sof)
                Else
                    Msf(Msf.Row, 2) = IIf(b!CusName & "" = "", "", i & IIf(b!Salutation & "" = "", "", b!Salutation & ".") & b!CusName)
                End If
                Msf(Msf.Row, 3) = IIf(b!cof & "" = "", "", "C/o." & b!cof)
                Msf(Msf.Row, 4) = IIf(b!DoorNo & "" = "", "", b!DoorNo & ", ") & IIf(b!Add1 & "" = "", "", b!Add1)
                Msf(Msf.Row, 5) = IIf(b!add2 & "" = "", "", b!add2)
                Msf(Msf.Row, 6) = IIf(b!add3 & "" = "", "", b!add3 & ",") & IIf(b!Area & "" = "", "", b!Area & ",") & IIf(b!City & "" = "", "", b!City) & IIf(b!PinCode & "" = "", "", "-" & b!PinCode)
                Msf(Msf.Row, 7) = IIf(b!DateOfBirth & "" = "", "", CDate(b!DateOfBirth).ToString("dd/MMM/yyyy"))
                Msf(Msf.Row, 8) = IIf(b!Person & "" = "", "", b!Person)
                Msf(Msf.Row, 9) = IIf(b!cell & "" = "", "", b!cell)
                Msf(Msf.Row, 10) = IIf(b!EMAIL & "" = "", "", b!EMAIL)
                Msf(Msf.Row, 11) = ""
                Msf(Msf.Row, 12) = IIf(b!CusCode & "" = "", "", b!CusCode)
                Msf(Msf.Row, 13) = IIf(b!phone & "" = "", "", b!phone)
                Msf(Msf.Row, 14) = IIf(b!BW & "" = "", "", b!BW)
                Msf(Msf.Row, 15) = Val(b!Age & "")
                Msf.AutoSizeCols()
                R = R + 1
            End While
        End With

    End Sub

End Class
