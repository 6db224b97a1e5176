' Shows the details of the customer picked in LstAll inside cusflx, writing one line per non-blank
' field. The customer code comes from SubItems(12) of the chosen row and is used to query either
' the Tamil-language table or the plain customer table. When MainForm.rep is 18, a second query on
' CustomerDetails adds family-member columns beside those lines. The SQL text passes through the
' shared StrStr, and the command and reader pass through MainForm.StrSql and MainForm.RSS on
' conset.MainCon. The two date pickers pass focus from the from-date to the to-date when Enter is
' pressed.
Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

    Private Sub LstAll_ItemSelectionChanged(sender As System.Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles LstAll.ItemSelectionChanged
        If ChkTamil.Checked = True Then
            ' The Tamil columns are aliased to the same names the plain query returns, so the
            ' reading loop below serves both languages. Cell, Phone and Email come from Customer
            ' through the left join. Val turns the code text into a number, for example "125"
            ' becomes 125, and any non-numeric text becomes 0.
            StrStr = "select (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNames," & _
              "SalutationT Salutation,SofT Sof,CofT Cof,DoorNoT DoorNo,Add1T Add1,Add2T Add2,Add3T Add3,AreaT Area,CityT City," & _
              "PinCodeT Pincode,C.Cell,C.Phone,C.Email  from customerT CT Left Outer Join Customer C on C.CusCode=CT.CusCode where CT.cuscode=" & Val(LstAll.Items(e.ItemIndex).SubItems(12).Text)
        Else
            StrStr = "select (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') CusNames," & _
             "*  from customer where cuscode=" & Val(LstAll.Items(e.ItemIndex).SubItems(12).Text)
        End If
        MainForm.StrSql = New SqlClient.SqlCommand(StrStr, conset.MainCon)
        ' A State of 0 means the connection is closed. Closing any open connection first also ends
        ' a reader still left open on this shared connection, which would otherwise block the new
        ' command.
        If MainForm.StrSql.Connection.State <> 0 Then MainForm.StrSql.Connection.Close()
        MainForm.StrSql.Connection.Open()
        MainForm.StrSql.ExecuteNonQuery()
        MainForm.RSS = MainForm.StrSql.ExecuteReader
        With cusflx

            ' Clear removes both columns and items, so the columns are rebuilt on every selection.
            .Clear()
            ' This column is 1 pixel wide and each item's own text is blank, so the text shown
            ' starts in the Details column.
            .Columns.Add("CusNo", 1, HorizontalAlignment.Left)
            If MainForm.rep = 18 Then
                .Columns.Add("Details", 200, HorizontalAlignment.Left)
                .Columns.Add("Person", 100, HorizontalAlignment.Left)
                .Columns.Add("Name", 155, HorizontalAlignment.Left)
                .Columns.Add("Birth_Date", 115, HorizontalAlignment.Left)
                .Columns.Add("  Wed_Date", 115, HorizontalAlignment.Left)
                .Columns.Add("BloodGroup", 200, HorizontalAlignment.Left)
                .Columns.Add("Occupation", 300, HorizontalAlignment.Left)
            Else
                .Columns.Add("Details", 570, HorizontalAlignment.Left)
            End If
            ' Starting at -1 makes R equal the index of the item just added, because the list was
            ' emptied above.
            R = -1
            While (MainForm.RSS.Read())
                ' Appending "" turns a database null into an empty string, and Trim skips
                ' whitespace-only values, so blank fields add no line.
                If Trim(IIf(MainForm.RSS("CusNames") & "" = "", "", MainForm.RSS("CusNames"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    ' A missing salutation becomes "Mr/Mrs". For example, initial "K" with name
                    ' "Ravi" and no salutation gives "Mr/Mrs.K.Ravi".
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("Salutation") & "" = "", "Mr/Mrs", MainForm.RSS("Salutation")) & "." & IIf(MainForm.RSS("CusNames") & "" = "", "", MainForm.RSS("CusNames"))
                End If
                If Trim(IIf(MainForm.RSS("sof") & "" = "", "", MainForm.RSS("sof"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("sof") & "" = "", "", "S/o." & MainForm.RSS("sof"))

                End If
                If Trim(IIf(MainForm.RSS("cof") & "" = "", "", MainForm.RSS("cof"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("cof") & "" = "", "", "C/o." & MainForm.RSS("cof"))

                End If

                ' Door number and Add1 share one line. "12" with "Main St" gives "12, Main St". A
                ' door number alone still passes the trimmed test and keeps its trailing ", ".
                If Trim(IIf(MainForm.RSS("DoorNo") & "" = "", "", MainForm.RSS("DoorNo") & ", ") & IIf(MainForm.RSS("Add1") & "" = "", "", MainForm.RSS("Add1"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("DoorNo") & "" = "", "", MainForm.RSS("DoorNo") & ", ") & IIf(MainForm.RSS("Add1") & "" = "", "", MainForm.RSS("Add1"))
                End If
                If Trim(IIf(MainForm.RSS("add2") & "" = "", "", MainForm.RSS("add2"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("add2") & "" = "", "", MainForm.RSS("add2"))
                End If
                If Trim(IIf(MainForm.RSS("add3") & "" = "", "", MainForm.RSS("add3"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("add3") & "" = "", "", MainForm.RSS("add3"))
                End If
                If Trim(IIf(MainForm.RSS("area") & "" = "", "", MainForm.RSS("area"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("area") & "" = "", "", MainForm.RSS("area"))
                End If
                If Trim(IIf(MainForm.RSS("city") & "" = "", "", MainForm.RSS("city"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("city") & "" = "", "", MainForm.RSS("city"))
                End If

                ' Cell and phone share one line, separated by three spaces.
                If Trim(IIf(MainForm.RSS("cell") & "" = "", "", MainForm.RSS("cell") & "   ") & IIf(MainForm.RSS("phone") & "" = "", "", MainForm.RSS("phone"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("cell") & "" = "", "", MainForm.RSS("cell") & "   ") & IIf(MainForm.RSS("phone") & "" = "", "", MainForm.RSS("phone"))
                End If
                If Trim(IIf(MainForm.RSS("email") & "" = "", "", MainForm.RSS("email"))) <> "" Then
                    R = R + 1
                    .Items.Add("")
                    .Items(R).SubItems.Add(0).Text = IIf(MainForm.RSS("email") & "" = "", "", MainForm.RSS("email"))
                End If

            End While
            If MainForm.rep = 18 Then
                ' R restarts at 0 so each person lands beside the detail lines already written,
                ' top to bottom.
                R = 0
                ' Rows whose de is 'Y' are left out, and a null de counts as not 'Y'.
                StrStr = "select (case when isnull(initialD,'')<>'' then isnull(initialD,'')+'.' else '' end) + isnull(PersonName,'') PersonNames," & _
                 "* " & _
                 " from CustomerDetails where cuscode=" & Val(LstAll.Items(e.ItemIndex).SubItems(12).Text) & " and isnull(de,'')<>'Y' "
                MainForm.StrSql = New SqlClient.SqlCommand(StrStr, conset.MainCon)
                ' The first reader is still open here, and closing the connection releases it
                ' before the second query runs.
                If MainForm.StrSql.Connection.State <> 0 Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.StrSql.ExecuteNonQuery()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                While (MainForm.RSS.Read())

                    If Trim(IIf(MainForm.RSS("Person") & "" = "", "", MainForm.RSS("Person"))) <> "" Then
                        ' A row is added only when none exists at R, so Items(R) exists.
                        If .Items.Count <= R Then .Items.Add("").SubItems.Add("")
                        ' SubItems.Add appends, so on a row holding the blank item text and one
                        ' detail these six additions fill the Person through Occupation columns in
                        ' order.
                        .Items(R).SubItems.Add(1).Text = IIf(MainForm.RSS("Person") & "" = "", "", MainForm.RSS("Person"))
                        .Items(R).SubItems.Add(2).Text = IIf(MainForm.RSS("PersonNames") & "" = "", "", MainForm.RSS("PersonNames"))

                        Dim Dateup As Date
                        Dim Strup As String = ""
                        ' A null date leaves the cell blank. Otherwise it is formatted like
                        ' 05/Mar/1980.
                        If (Not MainForm.RSS("DateOfBirth") Is System.DBNull.Value) = True Then
                            Dateup = MainForm.RSS("DateOfBirth")
                            Strup = Dateup.ToString("dd/MMM/yyyy")
                        End If
                        .Items(R).SubItems.Add(3).Text = Strup
                        ' Clearing Strup stops the birth date from showing as the wedding date
                        ' when WeddingDate is null.
                        Strup = ""
                        If (Not MainForm.RSS("WeddingDate") Is System.DBNull.Value) = True Then
                            Dateup = MainForm.RSS("WeddingDate")
                            Strup = Dateup.ToString("dd/MMM/yyyy")
                        End If
                        .Items(R).SubItems.Add(4).Text = Strup

                        .Items(R).SubItems.Add(5).Text = IIf(MainForm.RSS("BloodGroup") & "" = "", "", MainForm.RSS("BloodGroup"))

                        .Items(R).SubItems.Add(6).Text = IIf(MainForm.RSS("Occupation") & "" = "", "", MainForm.RSS("Occupation"))

                        ' R advances only for persons that have a Person value, so skipped rows
                        ' leave no gap.
                        R = R + 1
                    End If

                End While
            End If
            MainForm.RSS.Close()
        End With
    End Sub
    Private Sub DtpFrDate_Enter(sender As Object, e As System.EventArgs) Handles DtpFrDate.Enter

    End Sub
    Private Sub DtpFrDate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpFrDate.KeyDown
        ' Enter on the from-date picker moves focus to the to-date picker.
        If e.KeyCode = Keys.Enter Then
            DtpToDate.Focus()
        End If
    End Sub
    Private Sub DtpToDate_Enter(sender As Object, e As System.EventArgs) Handles DtpToDate.Enter

    End Sub
End Class
