''' <summary>
''' The customer master (ADDRESS > MASTER > CUSTOMER). It adds a Customer row numbered from the
''' Code.cuscode counter, as the member and burial screens do. FrmHouseParty opens it with ReturnSet
''' "RENTCUSTOMER" to create a tenant: the new customer then gets category ROOM (the tenants its
''' party filter lists), returntext carries the new code, and the customer is put into
''' FrmHouseParty's party box as "Name`Code" before this form closes.
''' </summary>
Public Class frmCustomerForm

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Closing the form shows MainForm.Picture1 again and clears VfrmCustomerForm, the flag both the
    ''' CUSTOMER menu and FrmHouseParty test before showing it.
    ''' </summary>
    Private Sub frmCustomerForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VfrmCustomerForm = False
        MainForm.ViewSet()
    End Sub

    Private Sub frmCustomerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CboArea = AreaBox(CboArea)
        CboCity = CityBox(CboCity)
        CmdAdd_Click(CmdAdd, SKClick)
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        TxtName.Text = ""
        TxtSo.Text = ""
        TxtCo.Text = ""
        TxtDoorNo.Text = ""
        TxtAddress1.Text = ""
        TxtAddress2.Text = ""
        TxtAddress3.Text = ""
        CboArea.Text = ""
        CboCity.Text = ""
        TxtPincode.Text = ""
        TxtPhone.Text = ""
        TxtCellNo.Text = ""
        TxtName.Focus()
    End Sub

    ''' <summary>
    ''' Enter moves through the fields in screen order; Enter on the last one, the cell number,
    ''' saves.
    ''' </summary>
    Private Sub Field_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtName.KeyDown, TxtSo.KeyDown, TxtCo.KeyDown, TxtDoorNo.KeyDown, TxtAddress1.KeyDown, TxtAddress2.KeyDown, TxtAddress3.KeyDown, CboArea.KeyDown, CboCity.KeyDown, TxtPincode.KeyDown, TxtPhone.KeyDown, TxtCellNo.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.SuppressKeyPress = True
        If sender Is TxtCellNo Then
            Call save()
        Else
            Me.SelectNextControl(sender, True, True, False, True)
        End If
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call save()
    End Sub

    Private Sub save()
        If Val(Trim(frmSKSUNMAIN.lblusercode.Text)) = 0 Then
            MsgBox("Invalid User")
            Exit Sub
        End If
        If Trim(TxtName.Text) = "" Then
            MsgBox("Invalid Name")
            TxtName.Focus()
            Exit Sub
        End If
        Dim StrName As String = UCase(Trim(TxtName.Text))
        Dim CusCode As Double = 0
        Dim dbc As New SqlConnection(MainStr)
        dbc.Open()
        Dim Trans As SqlTransaction = dbc.BeginTransaction()
        Dim dbComm As New SqlCommand("", dbc, Trans)
        Try
            ' Updating Code first holds its row locked until the commit, so two screens cannot take
            ' the same number. The next number is one past the counter, skipping any code already in
            ' Customer.
            dbComm.CommandText = "Update Code set cuscode=isnull(cuscode,0)"
            dbComm.ExecuteNonQuery()
            dbComm.CommandText = "Select isnull(max(cuscode),0) from Code"
            CusCode = Val(dbComm.ExecuteScalar & "") + 1
            dbComm.CommandText = "Select count(*) from Customer where CusCode=@CusCode"
            dbComm.Parameters.AddWithValue("@CusCode", CusCode)
            Do While Val(dbComm.ExecuteScalar & "") > 0
                CusCode = CusCode + 1
                dbComm.Parameters("@CusCode").Value = CusCode
            Loop
            dbComm.CommandText = "Update Code set cuscode=@CusCode"
            dbComm.ExecuteNonQuery()

            dbComm.CommandText = "Insert into Customer(CusCode,CusName,sof,cof,DoorNo,Add1,Add2,Add3,Area,City,Pincode,Phone,Cell,category,baddebts,updated,upstaff,uptime,edi,de,Branch) values (@CusCode,@CusName,@sof,@cof,@DoorNo,@Add1,@Add2,@Add3,@Area,@City,@Pincode,@Phone,@Cell,@category,'N',@updated,@upstaff,@uptime,'N','N',@Branch)"
            dbComm.Parameters.AddWithValue("@CusName", StrName)
            dbComm.Parameters.AddWithValue("@sof", UCase(Trim(TxtSo.Text)))
            dbComm.Parameters.AddWithValue("@cof", UCase(Trim(TxtCo.Text)))
            dbComm.Parameters.AddWithValue("@DoorNo", UCase(Trim(TxtDoorNo.Text)))
            dbComm.Parameters.AddWithValue("@Add1", UCase(Trim(TxtAddress1.Text)))
            dbComm.Parameters.AddWithValue("@Add2", UCase(Trim(TxtAddress2.Text)))
            dbComm.Parameters.AddWithValue("@Add3", UCase(Trim(TxtAddress3.Text)))
            dbComm.Parameters.AddWithValue("@Area", UCase(Trim(CboArea.Text)))
            dbComm.Parameters.AddWithValue("@City", UCase(Trim(CboCity.Text)))
            dbComm.Parameters.AddWithValue("@Pincode", UCase(Trim(TxtPincode.Text)))
            dbComm.Parameters.AddWithValue("@Phone", UCase(Trim(TxtPhone.Text)))
            dbComm.Parameters.AddWithValue("@Cell", UCase(Trim(TxtCellNo.Text)))
            dbComm.Parameters.AddWithValue("@category", IIf(ReturnSet = "RENTCUSTOMER", "ROOM", "CUSTOMER"))
            dbComm.Parameters.AddWithValue("@updated", Now.Date)
            dbComm.Parameters.AddWithValue("@upstaff", Val(Trim(frmSKSUNMAIN.lblusercode.Text)))
            dbComm.Parameters.AddWithValue("@uptime", Now.ToString("HH:mm:ss"))
            dbComm.Parameters.AddWithValue("@Branch", Val(DefaultBranch))
            dbComm.ExecuteNonQuery()
            Trans.Commit()
        Catch ex As Exception
            Trans.Rollback()
            dbc.Close()
            MsgBox(ex.Message)
            Exit Sub
        End Try
        dbc.Close()
        returntext = CusCode
        MsgBox("Saved  Customer Code : " & CusCode, MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.Information)

        Dim FrmParty As FrmHouseParty = Application.OpenForms("FrmHouseParty")
        If ReturnSet = "RENTCUSTOMER" And FrmParty IsNot Nothing Then
            ReturnSet = ""
            With FrmParty.CmbParty
                .Items.Clear()
                .Items.Add(StrName & "`" & CusCode)
                .Text = .Items(0)
            End With
            Me.Close()
            FrmParty.Activate()
            FrmParty.CmbParty.Focus()
        Else
            CmdAdd_Click(CmdAdd, SKClick)
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub
End Class
