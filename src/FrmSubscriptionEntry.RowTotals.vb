' Keeps a running total for each entry row of the Msf grid and restricts what can be typed into
' it. Columns 1 to 10 hold numeric entries and column 11 holds their sum. That sum is recomputed
' for the current row whenever the cursor moves, and for every row from 3 down before saving. Key
' handlers move Enter along the row, map F and R to filling or clearing it, and block typing into
' column 5 and the total column.
Imports Crystal
Imports System.Math
Imports System.Data.OleDb
Imports LORVAREL.ClsMain.Temp
Imports ADODB

Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only rows 3 and below are cleared, so the rows above are left as they are; the total is then
    ''' recomputed so column 11 blanks out too.
    ''' </summary>
    Private Sub FillEmptyData()
        With Msf
            If .Row >= 3 Then
                .Item(.Row, 1) = ""
                .Item(.Row, 2) = ""
                .Item(.Row, 3) = ""
                .Item(.Row, 4) = ""
                .Item(.Row, 5) = ""
                .Item(.Row, 6) = ""
                .Item(.Row, 7) = ""
                .Item(.Row, 8) = ""
                .Item(.Row, 9) = ""
                .Item(.Row, 10) = ""
                LinCalc()
                .Col = 1
                .Focus()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Val treats blanks and non-numbers as 0, so entries 2, blank and 3.5 give 5.5; a zero sum
    ''' leaves the cell empty instead of showing 0.
    ''' </summary>
    Private Sub LinCalc()
        Dim i As Integer

        With Msf
            If .Row < 0 Then Exit Sub
            .Item(.Row, 11) = ""
            For i = 1 To 10
                .Item(.Row, 11) = Val(.Item(.Row, 11)) + Val(.Item(.Row, i) & "")
                If Val(.Item(.Row, 11) & "") = 0 Then .Item(.Row, 11) = ""

            Next
        End With
    End Sub
    ''' <summary>
    ''' Repeats the LinCalc sum for every row from 3 to the last, so rows that were never visited
    ''' also get a current total.
    ''' </summary>
    Private Sub LinCalc1()
        Dim rowNo As Integer, j As Integer
        With Msf
            For rowNo = 3 To .Rows.Count - 1
                .Item(rowNo, 11) = ""
                For j = 1 To 10
                    .Item(rowNo, 11) = Val(.Item(rowNo, 11)) + Val(.Item(rowNo, j) & "")
                    If Val(.Item(rowNo, 11) & "") = 0 Then .Item(rowNo, 11) = ""
                Next j
            Next rowNo
        End With
    End Sub
    Private Sub Msf_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles Msf.KeyDownEdit
        If e.KeyCode = Keys.Enter Then
            With Msf
                ' From the total column, Enter wraps to column 1 of the next row, or stays on the
                ' last row if there is no next one.
                If .Col >= 11 Then
                    e.Handled = True
                    If .Row < .Rows.Count - 1 Then .Row = .Row + 1
                    .Col = 1
                Else
                    .Row = .Row
                    .Col = .Col + 1
                End If
            End With
        ElseIf e.KeyCode = Keys.F Then
            e.Handled = True
            FillPreData()
        ElseIf e.KeyCode = Keys.R Then
            e.Handled = True
            FillEmptyData()
        Else
            If Msf.Col = 5 Then e.Handled = True
        End If
    End Sub
    Private Sub Msf_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Msf.KeyPress
        If Msf.Col >= 11 Or Msf.Col = 5 Then
            e.Handled = True
        Else
            ' Only digits, backspace (code 8) and the decimal point are let through.
            If IsNumeric(e.KeyChar) = False And Asc(e.KeyChar) <> 8 And e.KeyChar <> "." Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub Msf_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles Msf.KeyPressEdit
        If Msf.Col >= 11 Or Msf.Col = 5 Then
            e.Handled = True
        Else
            If IsNumeric(e.KeyChar) = False And Asc(e.KeyChar) <> 8 And e.KeyChar <> "." Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Msf_RowColChange(ByVal sender As Object, ByVal e As EventArgs) Handles Msf.RowColChange
        LinCalc()
    End Sub
    ''' <summary>
    ''' All totals are refreshed first so SAVE sees column 11 in step with the entries.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        LinCalc1()
        SAVE(False)
    End Sub

End Class
