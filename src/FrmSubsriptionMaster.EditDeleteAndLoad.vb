' Runs the edit, delete, view and exit buttons of a customer subscription master form, its load
' and activation setup, and the Enter, Down and F3 keys of the name box. The handlers share the
' mode flags adfun and ad (2 for edit, 3 for delete, 4 for view), the current record key Ecuscode,
' and the command, reader and connection held by MainForm and MainCon. Delete flags the customer
' as deleted in three tables inside one transaction instead of removing rows. Enter in the name
' box looks for a live customer with the same name, and the result decides whether focus moves on
' or returns to the name box. Loading ends by clicking CmdAdd, so the form opens in that state.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Edit mode sets both flags to 2 and disables the edit button so it cannot be pressed again,
    ''' then starts input at the salutation.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdEdit.Click
        adfun = 2
        ad = 2
        CmdEdit.Enabled = False
        CboSalutation.Focus()
    End Sub

    ''' <summary>
    ''' Soft delete: after confirmation, one SET list is applied to Customer, CustomerT and
    ''' CustomerDetails for Ecuscode, so the record is flagged in all three tables together rather
    ''' than removed.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdDelete.Click
        adfun = 3
        ad = 3
        Dim Msg As MsgBoxResult
        ' DefaultButton2 makes No the default answer, so pressing Enter on the prompt does not
        ' delete.
        Msg = MsgBox("DO YOU WANT CONFIRM DELETE", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "QuavaRex Warning Message")
        If Msg = MsgBoxResult.Yes Then
            ' The SET list stores the date as dd/MMM/yyyy text, clears Transfered and BckUp,
            ' records the time and user code, and sets de to 'Y', which the name queries below
            ' exclude through isnull(de,'')<>'Y'. Hour, Minute and Second are not zero-padded, so
            ' 9:05:07 is stored as '9:5:7'.
            StrColumn = "dedated='" & Now.ToString("dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "Transfered='',BckUp='',"
            StrColumn = StrColumn & "detime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
            ' Val turns a non-numeric user code into 0, so the statement always receives a number.
            StrColumn = StrColumn & "destaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
            StrColumn = StrColumn & "de='Y'"
            On Error GoTo Err1
            ' An open reader on the shared connection would block the updates, so it is closed
            ' before the transaction begins.
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            TRANS = MainCon.BeginTransaction
            ' The shared command must be enlisted in the transaction, because SqlClient rejects a
            ' command on a connection with a pending transaction unless the command carries it.
            MainForm.StrSql.Transaction = TRANS
            MainForm.StrSql.CommandText = "update Customer set " & StrColumn & " where cuscode=" & Ecuscode
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.StrSql.CommandText = "update CustomerT set " & StrColumn & " where cuscode=" & Ecuscode
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.StrSql.CommandText = "update CustomerDetails set " & StrColumn & " where cuscode=" & Ecuscode
            MainForm.StrSql.ExecuteNonQuery()
' Both the normal path and an error in any of the three updates arrive here; a non-empty
' Err.Description means one failed, and the rollback leaves all three tables unchanged.
Err1:
            If Trim(Err.Description) <> "" Then
                MsgBox(Err.Description)
                If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
            Else
                ' Commit happens only when no error was raised; the edit and delete buttons are
                ' then disabled and focus moves to Add.
                TRANS.Commit()
                MsgBox("Delete Sucess", 64 + MsgBoxStyle.MsgBoxSetForeground, "J.Doe")
                CmdEdit.Enabled = False
                CmdDelete.Enabled = False
                CmdAdd.Focus()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Exit minimizes the form instead of closing it, shows the main form's picture and refreshes
    ''' the main view, so the form instance stays alive.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' View mode sets both flags to 4, clears the cusflx list, sets g to 1 and puts focus in the
    ''' name box.
    ''' </summary>
    Private Sub CmdView_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdView.Click
        adfun = 4
        cusflx.Clear()
        ad = 4
        g = 1
        TxtName.Focus()
    End Sub

    ''' <summary>
    ''' Runs on every activation, so size and control visibility are applied again after the form
    ''' was minimized. The company code check runs after the product check, so for those codes the
    ''' rate and credit controls stay hidden even when the product is SUPERMARKET.
    ''' </summary>
    Private Sub FrmSubsriptionMaster_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 675
        Me.KeyPreview = True
        If StrProduct = "SUPERMARKET" Then
            cbowholesalerate.Visible = True
            ChkCredit.Visible = True
        End If
        If UCase(Trim(compcode)) = "SRR51" Or UCase(Trim(compcode)) = "SRR52" Or UCase(Trim(compcode)) = "SRR53" Then
            TxtPanNo.Width = 230
            Label4.Visible = False
            chkBadDebts.Visible = False
            ChkCredit.Visible = False
            cbowholesalerate.Visible = False
        Else
            chkBadDebts.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Clearing VFrmSubsriptionMaster marks the form as no longer open; the main form is then
    ''' restored the same way as on exit.
    ''' </summary>
    Private Sub FrmSubsriptionMaster_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        VFrmSubsriptionMaster = False
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' KeyPreview routes form-level keys here, but the handler is empty, so keys are handled only
    ''' by the controls' own events.
    ''' </summary>
    Private Sub Customerform_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown


    End Sub

    Private Sub Customerform_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Width = 1250
        Me.Height = 675
        Me.KeyPreview = True
        cusflx.Visible = False
        CboCategory.Text = "CUSTOMER"
        ' Each rate item pads its caption to 100 characters with LSet and appends a backquote and
        ' a code from 0 to 5, so the code sits after the last backquote. For example "CASH"
        ' becomes "CASH", 96 spaces, then "`1".
        With cbowholesalerate
            .Items.Add((LSet("0", 100)) & "`" & 0)
            .Items.Add((LSet("CASH", 100)) & "`" & 1)
            .Items.Add((LSet("CREDIT", 100)) & "`" & 2)
            .Items.Add((LSet("FUNCTION", 100)) & "`" & 3)
            .Items.Add((LSet("STAFF", 100)) & "`" & 4)
            .Items.Add((LSet("COMMISSION", 100)) & "`" & 5)
            ' The combo starts on the "0" entry, which carries code 0.
            .Text = .Items.Item(0)
        End With
        ' Of the first seven columns only Member has a non-zero width, so the other six hold
        ' values without showing them; the visible columns from Salutation onward repeat several
        ' of the same headings.
        With ChildBirth
            .Clear()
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
        End With
        ' The picture path comes from the stored parameter and is copied into PICTPATH for use
        ' outside this text box.
        TxtPictPath.Text = SKPARAMCONTROL("PICTUREPATH", "PARAMTEXT")
        PICTPATH = TxtPictPath.Text
        With FrameSavProposed
            .Top = 79
            .Left = 275
            .Height = 71
            .Width = 332
        End With
        With FrameMember
            .Top = 178
            .Left = 275
            .Height = 168
            .Width = 332
        End With
        With CboSalutation
            .Items.Clear()
            .Items.Add("Mr")
            .Items.Add("Mrs")
            .Items.Add("Miss")
            .Items.Add("Dr")
            .Items.Add("Master")
            .Items.Add("Baby")
            .Items.Add("Mr/Mrs")
            ' The empty item lets the salutation be left blank.
            .Items.Add("")
        End With
        If StrProduct = "SUPERMARKET" Then
            cbowholesalerate.Visible = True
            ChkCredit.Visible = True
        End If
        ' Clicking CmdAdd last means add mode starts only after every list and layout is filled
        ' in; the timer is enabled afterwards.
        CmdAdd.PerformClick()
        SkTimer.Enabled = True
    End Sub
    Private Sub TxtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtName.KeyDown
        Dim VUPQ As Boolean
        If e.KeyCode = Keys.Enter Then
            ' Enter on an empty name fills in "%%" and selects it, and the next test skips the
            ' duplicate check for that value.
            If Trim(TxtName.Text) = "" Then
                TxtName.Text = "%%"
                TxtName.SelectionStart = 0
                TxtName.SelectionLength = Len(TxtName.Text)
            End If
            If Trim(TxtName.Text) <> "" And Trim(TxtName.Text) <> "%%" Then
                ' When DublicateCusNameAllow is True a matching name may be accepted after asking
                ' the user; otherwise a match is refused.
                If DublicateCusNameAllow = True Then
                    MainForm.rs = New DataTable
                    MainForm.StrSql = New SqlClient.SqlCommand("select distinct rno,cusname,doorno,add1,area,city,cuscode from customer where isnull(de,'')<>'Y' and cusname =@cusname order by cusname", MainCon)
                    MainForm.StrSql.Parameters.AddWithValue("@cusname", Trim(TxtName.Text))
                    ' Closing and reopening the connection drops any reader left open on MainCon,
                    ' so ExecuteReader can run.
                    If MainForm.StrSql.Connection.State <> 0 Then MainForm.StrSql.Connection.Close()
                    MainForm.StrSql.Connection.Open()
                    MainForm.StrSql.ExecuteNonQuery()
                    MainForm.RSS = MainForm.StrSql.ExecuteReader
                    ' VB's And does not short-circuit, so Read runs in every mode; outside ad = 1
                    ' a found row goes to the Else branch and the name is accepted without a
                    ' prompt.
                    If MainForm.RSS.Read() And ad = 1 Then
                        If MsgBox("Party_Name Already Exists Are You Accept", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            cusflx.Visible = False
                            TxtName.Focus()
                        Else
                            cusflx.Visible = False
                            ' For the listed company codes the category becomes CBE CUSTOMER and
                            ' focus goes to the cell number; every other code moves to TxtSo.
                            If UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR16" Or UCase(Trim(compcode)) = "SRR17" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Then
                                CboCategory.Text = "CBE CUSTOMER"
                                TxtCellNo.Focus()
                            Else
                                TxtSo.Focus()
                            End If

                        End If
                    Else
                        cusflx.Visible = False
                        If UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR16" Or UCase(Trim(compcode)) = "SRR17" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Then
                            CboCategory.Text = "CBE CUSTOMER"
                            TxtCellNo.Focus()
                        Else
                            TxtSo.Focus()
                        End If
                    End If
                Else
                    ' With duplicates not allowed, ad = 1 checks every live customer, while other
                    ' modes exclude Ecuscode so a record's own name does not count against it.
                    If ad = 1 Then
                        MainForm.rs = New DataTable
                        MainForm.StrSql = New SqlClient.SqlCommand("select distinct rno,cusname,doorno,add1,area,city,cuscode from customer where isnull(de,'')<>'Y' and cusname =@cusname order by cusname", MainCon)
                        MainForm.StrSql.Parameters.AddWithValue("@cusname", Trim(TxtName.Text))
                        If MainForm.StrSql.Connection.State <> 0 Then MainForm.StrSql.Connection.Close()
                        MainForm.StrSql.Connection.Open()
                        MainForm.StrSql.ExecuteNonQuery()
                        MainForm.RSS = MainForm.StrSql.ExecuteReader
                        If MainForm.RSS.Read() = True Then
                            MsgBox("Party_Name Already Exists", MsgBoxStyle.OkOnly)
                            cusflx.Visible = False
                            TxtName.Focus()
                        Else
                            cusflx.Visible = False
                            If UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR16" Or UCase(Trim(compcode)) = "SRR17" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Then
                                CboCategory.Text = "CBE CUSTOMER"
                                TxtCellNo.Focus()
                            Else
                                TxtSo.Focus()
                            End If
                        End If
                    Else
                        MainForm.rs = New DataTable
                        ' For example, editing cuscode 12 named ABC finds a row only when another
                        ' live customer is also named ABC.
                        MainForm.StrSql = New SqlClient.SqlCommand("select distinct rno,cusname,doorno,add1,area,city,cuscode from customer where isnull(de,'')<>'Y' and cusname =@cusname and Cuscode not in(" & Ecuscode & ") order by cusname", MainCon)
                        MainForm.StrSql.Parameters.AddWithValue("@cusname", Trim(TxtName.Text))
                        If MainForm.StrSql.Connection.State <> 0 Then MainForm.StrSql.Connection.Close()
                        MainForm.StrSql.Connection.Open()
                        MainForm.StrSql.ExecuteNonQuery()
                        MainForm.RSS = MainForm.StrSql.ExecuteReader
                        If MainForm.RSS.Read() = True Then
                            MsgBox("Party_Name Already Exists", MsgBoxStyle.OkOnly)
                            cusflx.Visible = False
                            TxtName.Focus()
                        Else
                            cusflx.Visible = False
                            If UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR16" Or UCase(Trim(compcode)) = "SRR17" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Then
                                CboCategory.Text = "CBE CUSTOMER"
                                TxtCellNo.Focus()
                            Else
                                TxtSo.Focus()
                            End If
                        End If
                    End If
                End If
            End If
            ' The connection runs one reader at a time, so the name check's reader is closed.
            If MainForm.RSS IsNot Nothing AndAlso MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
        ElseIf e.KeyCode = Keys.Down Then
            ' The Down arrow moves focus into the cusflx list.
            cusflx.Focus()
        ElseIf e.KeyCode = Keys.F3 Then
            ' F3 copies the delete flag from Customer into CustomerT and CustomerDetails for every
            ' customer already flagged in Customer; VUPQ stays True only if SKCREATE returns True
            ' for both updates.
            VUPQ = True
            If Not SKCREATE("UpDate CustomerDetails set de='Y' where isnull(de,'')<>'Y' and Cuscode in(Select CusCode from Customer where isnull(de,'')='Y') ", MainCon) Then
                VUPQ = False
            End If
            If Not SKCREATE("UpDate CustomerT set de='Y' where isnull(de,'')<>'Y' and Cuscode in(Select CusCode from Customer where isnull(de,'')='Y') ", MainCon) Then
                VUPQ = False
            End If
            ' One message covers both updates, so a failure does not say which table was not
            ' updated.
            If Not VUPQ Then
                MsgBox("UpDate Failed")
            Else
                MsgBox("UpDate Success")
            End If
        End If
    End Sub


End Class
