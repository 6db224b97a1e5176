' Handles editing in the Msf grid: numeric entry in columns 1 to 10, a total for each row in
' column 11, and a running sum of rows flagged "Y" in column 21, shown in TxtNo. Each row or
' column change recomputes the current row's total through LinCalc, which then calls SelTotal. For
' rows from index 3, and only when VisibleYN is set, it also looks up the customer whose
' EmployeeNo matches column 0 and fills LstName, the contact fields and the photo. Enter moves
' across columns and wraps to the next row, while F and R in edit mode call FillPreData and
' FillEmptyData.
Imports System.Data.SqlClient
Partial Public Class FrmSubscriptionAudit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds column 11 of the current row as the Val sum of columns 1 to 10, where empty or
    ''' non-numeric cells count as 0. For example, 5, "" and "2.5" give 7.5, and a row of blanks
    ''' leaves the cell empty.
    ''' </summary>
    Private Sub LinCalc()
        Dim I As Integer
        With Msf
            If .Row < 0 Then Exit Sub
            .Item(.Row, 11) = ""
            For I = 1 To 10
                .Item(.Row, 11) = Val(.Item(.Row, 11)) + Val(.Item(.Row, I) & "")
                ' A zero running sum is stored as empty text, which the next Val reads back as 0,
                ' so blanking it partway through the loop does not change the final total.
                If Val(.Item(.Row, 11) & "") = 0 Then .Item(.Row, 11) = ""
            Next
            ' Any change to a row total also refreshes the selection total.
            SelTotal()
        End With
    End Sub
    ''' <summary>
    ''' Sums column 11 over rows whose column 21 is exactly "Y" after Trim, and writes the result to
    ''' TxtNo.
    ''' </summary>
    Private Sub SelTotal()
        Dim I As Integer
        Dim CDE As Double
        With Msf
            If .Row < 0 Then Exit Sub
            CDE = 0
            ' The loop starts at row 3 and stops at Rows.Count - 2, so the final grid row is never
            ' included.
            For I = 3 To .Rows.Count - 2
                If Trim(.Item(I, 21) & "") = "Y" Then CDE = Val(CDE) + Val(.Item(I, 11) & "")
            Next
            TxtNo.Text = Val(CDE)
        End With
    End Sub
    Private Sub Msf_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles Msf.KeyDownEdit
        With Msf
            If e.KeyCode = Windows.Forms.Keys.Return Then
                ' From column 11 onward, Enter goes to column 1 of the next row, or stays on the
                ' current row if it is the last one.
                If .Col >= 11 Then
                    e.Handled = True
                    If .Row < .Rows.Count - 1 Then .Row = .Row + 1
                    .Col = 1
                Else
                    ' In earlier columns, Enter advances one column in the same row.
                    .Row = .Row
                    .Col = .Col + 1

                End If
            ElseIf e.KeyCode = Windows.Forms.Keys.F Then
                e.Handled = True
                FillPreData()
            ElseIf e.KeyCode = Windows.Forms.Keys.R Then
                e.Handled = True
                FillEmptyData()
            End If

        End With
    End Sub
    Private Sub Msf_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Msf.KeyPress
        With Msf
            ' Columns from 11 onward accept no typed characters. Elsewhere only digits, backspace
            ' (code 8) and '.' get through. A second point is not blocked, and Val stops reading
            ' at it, so "1.2.3" counts as 1.2.
            If .Col >= 11 Then
                e.Handled = True
            ElseIf Not IsNumeric(e.KeyChar) And Asc(e.KeyChar) <> 8 And e.KeyChar <> "." Then
                e.Handled = True
            End If
        End With
    End Sub
    Private Sub Msf_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles Msf.KeyPressEdit
        With Msf
            ' Applies the same filter as Msf_KeyPress while a cell editor is open.
            If .Col >= 11 Then
                e.Handled = True
            ElseIf Not IsNumeric(e.KeyChar) And Asc(e.KeyChar) <> 8 And e.KeyChar <> "." Then
                e.Handled = True
            End If
        End With
    End Sub
    Private Sub Msf_RowColChange(sender As System.Object, e As System.EventArgs) Handles Msf.RowColChange
        Dim RSPer As SqlDataReader
        Dim tmpstr, StrEmpNo As String
        ' The total is recomputed before the header-row and VisibleYN checks, so it runs for every
        ' row.
        LinCalc()
        With Msf
            If .Row < 3 Then Exit Sub
            If VisibleYN = False Then
                Exit Sub
            End If
            With LstName
                .Clear()
                .Items.Clear()

                ' The employee number from column 0 is trimmed and its single quotes are doubled
                ' before it goes into the query. Customers with de = 'Y' are excluded, and only
                ' the first matching record is read.
                RSPer = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(Msf.Item(Msf.Row, 0) & ""), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                ' With no match, the list stays empty and CustomerName, MobileNo, CustEmailID,
                ' SMSSendYN and the photo are reset.
                If RSPer.Read Then
                    .Columns.Add(IIf(RSPer.Item("cusname") & "" = "", "", RSPer.Item("cusname")), 500, HorizontalAlignment.Left)
                    CustomerName = IIf(RSPer.Item("cusname") & "" = "", "", RSPer.Item("cusname"))
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("MemberEmployeeNo") & "" = "", "", RSPer.Item("MemberEmployeeNo"))
                    If Trim(tmpstr) <> "" Then .Items.Add("Family_ID : " & Trim(tmpstr))
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("sof") & "" = "", "", RSPer.Item("sof"))
                    If Trim(tmpstr) <> "" Then .Items.Add(Trim(tmpstr))
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("cof") & "" = "", "", RSPer.Item("cof"))
                    If Trim(tmpstr) <> "" Then .Items.Add(Trim(tmpstr))
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("doorno") & "" = "", "", RSPer.Item("doorno"))
                    If Trim(tmpstr) <> "" Then .Items.Add(Trim(tmpstr))
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("add1") & "" = "", "", RSPer.Item("add1"))
                    If Trim(tmpstr) <> "" Then .Items.Add(Trim(tmpstr))
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("add2") & "" = "", "", RSPer.Item("add2"))
                    If Trim(tmpstr) <> "" Then .Items.Add(Trim(tmpstr))
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("add3") & "" = "", "", RSPer.Item("add3"))
                    If Trim(tmpstr) <> "" Then .Items.Add(Trim(tmpstr))
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("area") & "" = "", "", RSPer.Item("area"))
                    If Trim(tmpstr) <> "" Then .Items.Add(Trim(tmpstr))
                    tmpstr = ""
                    ' City and pincode share one line. When both are empty, the Trim of "   " is
                    ' empty and no item is added.
                    tmpstr = IIf(RSPer.Item("city") & "" = "", "", RSPer.Item("city")) & "   " & IIf(RSPer.Item("pincode") & "" = "", "", RSPer.Item("pincode"))
                    If Trim(tmpstr) <> "" Then .Items.Add(Trim(tmpstr))
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("phone") & "" = "", "", RSPer.Item("phone"))
                    If Trim(tmpstr) <> "" Then .Items.Add(Trim(tmpstr))
                    ' SMS stays enabled unless the sms field reads "N", in either case.
                    SMSSendYN = True
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("sms") & "" = "", "", RSPer.Item("sms"))
                    If UCase(Trim(tmpstr)) = "N" Then
                        SMSSendYN = False
                    End If

                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("cell") & "" = "", "", RSPer.Item("cell"))
                    MobileNo = ""
                    If Trim(tmpstr) <> "" Then
                        .Items.Add(Trim(tmpstr))
                        MobileNo = Trim(tmpstr)
                    End If
                    CustEmailID = ""
                    tmpstr = ""
                    tmpstr = IIf(RSPer.Item("Email") & "" = "", "", RSPer.Item("Email"))
                    If Trim(tmpstr) <> "" Then
                        CustEmailID = Trim(tmpstr)
                    End If
                    StrEmpNo = ""
                    If Not RSPer.Item("pictpath") Is DBNull.Value Then
                        StrEmpNo = RSPer.Item("pictpath")
                        ' The stored picture is loaded only when pictpath is non-blank and Dir
                        ' finds the file under PICTPATH. Otherwise the default sksun.jpg from
                        ' SKCurDir is shown.
                        If Trim(StrEmpNo) <> "" AndAlso Dir(PICTPATH & "\" & StrEmpNo, FileAttribute.Normal) <> "" Then
                            PhotoPicture.Load(PICTPATH & "/" & StrEmpNo)
                        Else
                            PhotoPicture.Load(SKCurDir & "/sksun.jpg")
                        End If
                    Else
                        PhotoPicture.Load(SKCurDir & "/sksun.jpg")
                    End If
                Else
                    CustomerName = ""
                    MobileNo = ""
                    CustEmailID = ""
                    SMSSendYN = True
                    PhotoPicture.Load(SKCurDir & "/sksun.jpg")
                End If
                ' The reader is closed on both the match and no-match paths.
                RSPer.Close()
            End With
        End With
    End Sub
    ''' <summary>
    ''' All save work is delegated to SAVE.
    ''' </summary>
    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        SAVE()
    End Sub
End Class
