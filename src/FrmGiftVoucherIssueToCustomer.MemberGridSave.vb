' Issues gift vouchers to a member from the grid and prints a receipt. The save handler refuses to
' run if any row already has a nonzero id and needs a voucher id in row 1. After the user
' confirms, it runs the issuing stored procedure once for each row whose id is empty. It writes
' the returned number into column 1 and stamps that voucher's tag and issue date. RecPrint sends
' one copy of SKPrint to a printer picked in a dialog.
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim CMD As New ADODB.Command
        Me.Cursor = Cursors.WaitCursor
        Dim CheckNo As Boolean = False

        ' Starts at row 1, leaving row 0 out. One nonzero id anywhere blocks the whole save, so
        ' rows are never partly re-issued.
        For cnt As Integer = 1 To FGrid.Rows.Count - 1
            If Val(FGrid.Item(cnt, ColEnum.ColId)) <> 0 Then
                CheckNo = True
                Exit For
            End If
        Next
        If CheckNo = True Then
            MessageBox.Show("Sorry,Voucher No Not Empty", "SK Church", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' Only the first data row is tested, so an empty row 1 counts as no entry even if later
        ' rows have vouchers.
        If FGrid.Item(1, ColEnum.ColGVId) = "" Then
            MessageBox.Show("No Entry Found", "SK Church", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        If MessageBox.Show("Are you sure to Save", "SK Church", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then


            For Rows As Integer = 1 To FGrid.Rows.Count - 1
                If Me.FGrid.Item(Rows, ColEnum.ColId) = "" Then
                    ' A fresh command for each row keeps parameters from piling up on the object,
                    ' since they are appended every time.
                    CMD = New ADODB.Command

                    With CMD
                        .CommandText = "Sp_GiftVoucherIssueToCustomer"
                        .CommandType = ADODB.CommandTypeEnum.adCmdStoredProc
                        .CommandTimeout = 0
                        .Parameters.Append(.CreateParameter("@VocNo", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamReturnValue, 50))
                        .Parameters.Append(.CreateParameter("@CashDate", ADODB.DataTypeEnum.adDBTimeStamp, ADODB.ParameterDirectionEnum.adParamInput, , Me.DTCashDate.Value))
                        ' The counter is "0" joined to the row index, so row 3 gives "03" and row
                        ' 12 gives "012". It has to fit the declared size of 5.
                        .Parameters.Append(.CreateParameter("@CounterNo", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 5, "0" & Rows))
                        .Parameters.Append(.CreateParameter("@GVId", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , Val(Me.FGrid.Item(Rows, ColEnum.ColGVId))))
                        .Parameters.Append(.CreateParameter("@CustomerId", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , Val(Me.TxtMemberNo.Text)))
                        .Parameters.Append(.CreateParameter("@Remarks", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 50, TxtRemarks.Text))
                        .Parameters.Append(.CreateParameter("@CustomCardNo", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 50, TxtCustomerCardNo.Text))
                        .Parameters.Append(.CreateParameter("@UserId", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , Val(Login_UserId)))
                        .Parameters.Append(.CreateParameter("@CenterId", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , Val(centerid)))


                        .Execute()
                        Me.FGrid.Item(Rows, 1) = CMD.Parameters(0).Value

                        ' IssueTagno gets the bare row index, without the leading zero used for
                        ' the counter. The date goes in as text in yyyy-MM-dd form.
                        Call Execute_Query("Update GVDetails set IssueTagno='" & Rows & "',Issuedate='" & Format(Me.DTCashDate.Value, "yyyy-MM-dd") & "' Where GVId='" & Val(Me.FGrid.Item(Rows, ColEnum.ColGVId)) & "'", GLStockConnection)

                    End With

                End If

            Next

            ' Shown after the loop whether or not any row was sent.
            MessageBox.Show("Updated", "SK Church", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Cursor = Cursors.Default

        Else
            Me.Cursor = Cursors.Default
        End If

    End Sub
    Private Sub RecPrint()
        ' Cancelling the dialog leaves without printing.
        If SKPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()
    End Sub

End Class
