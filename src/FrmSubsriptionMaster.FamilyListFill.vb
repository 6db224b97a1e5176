' Handles focus styling and keyboard navigation for the initial text boxes, and fills the
' ChildBirth list view with the current customer's family members. Each Enter handler calls
' BackColorSk with 1 and each Leave handler calls it with 0, so a field's appearance changes as
' focus moves. FillDet1 rebuilds the list's columns, then reads CustomerDetails rows for Ecuscode
' through the shared Rs reader returned by conset.SKDATA. It appends one item per row, with
' subitems in the same order as the columns.
Imports System.Data.SqlClient
Imports ADODB
Imports System.IO.StringReader
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form


#Region "Child Birth"

    Private Sub TxtinitialD_Leave(sender As Object, e As EventArgs) Handles TxtinitialD.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub Txtinitial_Enter(sender As Object, e As EventArgs) Handles Txtinitial.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub Txtinitial_KeyDown(sender As Object, e As KeyEventArgs) Handles Txtinitial.KeyDown
        ' Enter moves focus from the initial box to TxtName, so the user can type the initial and
        ' name without the mouse.
        If e.KeyCode = Keys.Enter Then TxtName.Focus()
    End Sub

    Private Sub Txtinitial_Leave(sender As Object, e As EventArgs) Handles Txtinitial.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtinitialT_Enter(sender As Object, e As EventArgs) Handles TxtinitialT.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtinitialT_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtinitialT.KeyDown
        ' Enter moves on to TxtNameT, while F2 and F3 hand this box to TamilSet1 and
        ' TamilKeyBoard.
        If e.KeyCode = Keys.Enter Then
            TxtNameT.Focus()
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard(sender, 1)
        End If
    End Sub

    Private Sub TxtinitialT_Leave(sender As Object, e As EventArgs) Handles TxtinitialT.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtinitialT_TextChanged(sender As Object, e As EventArgs) Handles TxtinitialT.TextChanged

    End Sub

#End Region

    Private Sub CboOccupation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboOccupation.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Clear removes columns as well as items, so calling this again rebuilds the layout instead of
    ''' stacking duplicate columns.
    ''' </summary>
    Private Sub FillDet1()

        With ChildBirth
            .Clear()

            ' Zero-width columns are hidden, so No, the first Member's Name, BirthDate,
            ' BloodGroup, Occupation and Wed_Date carry values without being shown. The later
            ' columns of the same names are the visible copies.
            .Columns.Add("No", 0, HorizontalAlignment.Center)


            .Columns.Add("           Member's Name", 0, HorizontalAlignment.Left)
            .Columns.Add("BirthDate", 0, HorizontalAlignment.Left)
            .Columns.Add("Member   ", 75, HorizontalAlignment.Left)
            .Columns.Add("BloodGroup", 0, HorizontalAlignment.Left)
            .Columns.Add("Occupation", 0, HorizontalAlignment.Left)
            .Columns.Add("Wed_Date", 0, HorizontalAlignment.Left)
            .Columns.Add("Salutation", 80, HorizontalAlignment.Left)
            .Columns.Add("Name", 240, HorizontalAlignment.Left)
            .Columns.Add("Gender", 90, HorizontalAlignment.Left)
            .Columns.Add("BirthDate", 95, HorizontalAlignment.Left)
            .Columns.Add("Wed_Date", 95, HorizontalAlignment.Left)
            .Columns.Add("BloodGroup", 105, HorizontalAlignment.Left)
            .Columns.Add("Occupation", 100, HorizontalAlignment.Left)
            .Columns.Add("Initial", 100, HorizontalAlignment.Left)

            .Columns.Add("Sof", 100, HorizontalAlignment.Left)

            ' A null de counts as empty and the row is kept, so only rows explicitly marked 'Y'
            ' are left out.
            Rs = conset.SKDATA("Select * from CustomerDetails where cuscode=" & Ecuscode & " and isnull(de,'')<>'Y' ", conset.MainCon)

            While Rs.Read = True
                ' The item text is the row number. Count is read before the add, so the third
                ' record read gets 3.
                .Items.Add(.Items.Count + 1)
                Dim mm As String = ""
                If Rs("PersonName") IsNot DBNull.Value Then mm = Rs("PersonName")

                ' Count - 1 is the item just added. The argument to SubItems.Add only seeds the
                ' text before it is overwritten, so a value's column comes from the order of the
                ' Add calls.
                .Items(.Items.Count - 1).SubItems.Add(0).Text = UCase(Trim(mm))

                mm = ""
                If Rs("DateOfBirth") IsNot DBNull.Value Then mm = Rs("DateOfBirth")
                ' Assigning the date to a String only tests that a value exists. The original
                ' field is then formatted, so 5 March 1990 shows as 05/Mar/1990, with the month
                ' name taken from the current culture.
                If Trim(mm) <> "" Then
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = CType(Rs("DateOfBirth"), Date).ToString("dd/MMM/yyyy")
                Else
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = ""
                End If

                mm = ""
                If Rs("Person") IsNot DBNull.Value Then mm = Rs("Person")
                .Items(.Items.Count - 1).SubItems.Add(2).Text = UCase(Trim(mm))

                mm = ""
                If Rs("BloodGroup") IsNot DBNull.Value Then mm = Rs("BloodGroup")
                .Items(.Items.Count - 1).SubItems.Add(3).Text = UCase(Trim(mm))

                mm = ""
                If Rs("Occupation") IsNot DBNull.Value Then mm = Rs("Occupation")
                .Items(.Items.Count - 1).SubItems.Add(4).Text = UCase(Trim(mm))

                mm = ""
                If Rs("WeddingDate") IsNot DBNull.Value Then mm = Rs("WeddingDate")
                If Trim(mm) <> "" Then
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = CType(Rs("WeddingDate"), Date).ToString("dd/MMM/yyyy")
                Else
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = ""
                End If

                ' Concatenating with an empty string turns a DBNull salutation into an empty
                ' string without a separate null check.
                .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(Rs("SalutationD") & "")

                mm = ""
                If Rs("PersonName") IsNot DBNull.Value Then mm = Rs("PersonName")
                .Items(.Items.Count - 1).SubItems.Add(7).Text = UCase(Trim(mm))

                ' Unlike most fields, gender and salutation are trimmed but not upper-cased.
                .Items(.Items.Count - 1).SubItems.Add(8).Text = Trim(Rs("GenderD") & "")

                mm = ""
                If Rs("DateOfBirth") IsNot DBNull.Value Then mm = Rs("DateOfBirth")
                If Trim(mm) <> "" Then
                    .Items(.Items.Count - 1).SubItems.Add(9).Text = CType(Rs("DateOfBirth"), Date).ToString("dd/MMM/yyyy")
                Else
                    .Items(.Items.Count - 1).SubItems.Add(9).Text = ""
                End If

                mm = ""
                If Rs("WeddingDate") IsNot DBNull.Value Then mm = Rs("WeddingDate")
                If Trim(mm) <> "" Then
                    .Items(.Items.Count - 1).SubItems.Add(10).Text = CType(Rs("WeddingDate"), Date).ToString("dd/MMM/yyyy")
                Else
                    .Items(.Items.Count - 1).SubItems.Add(10).Text = ""
                End If


                mm = ""
                If Rs("BloodGroup") IsNot DBNull.Value Then mm = Rs("BloodGroup")
                .Items(.Items.Count - 1).SubItems.Add(11).Text = UCase(Trim(mm))

                mm = ""
                If Rs("Occupation") IsNot DBNull.Value Then mm = Rs("Occupation")
                .Items(.Items.Count - 1).SubItems.Add(12).Text = UCase(Trim(mm))


                mm = ""
                If Rs("InitialD") IsNot DBNull.Value Then mm = Rs("InitialD")
                .Items(.Items.Count - 1).SubItems.Add(13).Text = UCase(Trim(mm))
                mm = ""
                ' Relationof fills the last column, Sof. If a column is inserted earlier in the
                ' list, this value shifts into the wrong column unless the Add calls are reordered
                ' to match.
                If Rs("Relationof") IsNot DBNull.Value Then mm = Rs("Relationof")
                .Items(.Items.Count - 1).SubItems.Add(14).Text = UCase(Trim(mm))

            End While


        End With


    End Sub

End Class
