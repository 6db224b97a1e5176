''' <summary>
''' The small master-list editor. One form serves every simple list (AREA, CITY, CATEGORY,
''' BLOODGROUP, RELIGION, OCCUPATION, MEMBER, REMARKS); Label1 names the list, and the values are
''' the MasterList rows of that ListType, or for AREA and CITY the Area and City of the places in
''' Params, the same rows the AreaBox, CityBox ... combos of conset are filled from. Callers close
''' and show the form and only then set Label1, so the list is read when Label1 changes.
''' </summary>
Public Class frmarea

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Closing the form shows MainForm.Picture1 again; the menus keep no open flag for it.
    ''' </summary>
    Private Sub frmarea_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        MainForm.ViewSet()
    End Sub

    Private Sub Label1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.TextChanged
        ListFill()
        TxtName.Text = ""
        TxtName.Focus()
    End Sub

    ''' <summary>
    ''' Lists the names of the list Label1 names, in name order.
    ''' </summary>
    Private Sub ListFill()
        LstName.Items.Clear()
        If Trim(Label1.Text) = "" Then Exit Sub
        Dim ConView As New SqlConnection(MainStr)
        ConView.Open()
        Dim CmdView As New SqlCommand("Select Name from MasterList where ListType=@ListType order by Name", ConView)
        If PlaceColumn() <> "" Then CmdView.CommandText = "Select Distinct " & PlaceColumn() & " Name from Params where isnull(" & PlaceColumn() & ",'')<>'' order by Name"
        CmdView.Parameters.AddWithValue("@ListType", Trim(Label1.Text))
        Dim DsView As SqlDataReader = CmdView.ExecuteReader
        Do While DsView.Read
            LstName.Items.Add(DsView.Item("Name") & "")
        Loop
        DsView.Close()
        ConView.Close()
    End Sub

    ''' <summary>
    ''' The column of Params that holds the list Label1 names (Area, City), or "" for a list kept
    ''' in MasterList.
    ''' </summary>
    Private Function PlaceColumn() As String
        If Trim(Label1.Text) = "AREA" Or Trim(Label1.Text) = "CITY" Then Return StrConv(Trim(Label1.Text), VbStrConv.ProperCase)
        Return ""
    End Function

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call save()
    End Sub

    Private Sub TxtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtName.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Call save()
        End If
    End Sub

    ''' <summary>
    ''' Adds the typed name to the list. An empty name or one the list already has is refused. When
    ''' FrmSubsriptionMaster opened this form for one of its boxes (CustSearch "CUSTOMERAREA",
    ''' "CUSTOMERCITY", "CUSTOMERRELIGION", "CUSTOMERMEMBER" or "CUSTOMERCATEGORY"), that box is
    ''' refilled, takes the new name and gets the focus back, and this form closes.
    ''' </summary>
    Private Sub save()
        Dim StrName As String = UCase(Trim(TxtName.Text))
        If Val(Trim(frmSKSUNMAIN.lblusercode.Text)) = 0 Then
            MsgBox("Invalid User")
            Exit Sub
        End If
        If Trim(Label1.Text) = "" Then
            MsgBox("Invalid Master")
            Exit Sub
        End If
        If StrName = "" Then
            MsgBox("Invalid " & Trim(Label1.Text) & " Name")
            TxtName.Focus()
            Exit Sub
        End If
        Dim dbc As New SqlConnection(MainStr)
        dbc.Open()
        Dim dbComm As New SqlCommand("Select count(*) from MasterList where ListType=@ListType and Name=@Name", dbc)
        If PlaceColumn() <> "" Then dbComm.CommandText = "Select count(*) from Params where " & PlaceColumn() & "=@Name"
        dbComm.Parameters.AddWithValue("@ListType", Trim(Label1.Text))
        dbComm.Parameters.AddWithValue("@Name", StrName)
        If Val(dbComm.ExecuteScalar & "") > 0 Then
            dbc.Close()
            MsgBox("This " & Trim(Label1.Text) & " Already Exist")
            TxtName.Focus()
            Exit Sub
        End If
        dbComm.CommandText = "Insert into MasterList(ListType,Name) values (@ListType,@Name)"
        If PlaceColumn() <> "" Then dbComm.CommandText = "Insert into Params(" & PlaceColumn() & ") values (@Name)"
        dbComm.ExecuteNonQuery()
        dbc.Close()
        ListFill()
        TxtName.Text = ""
        TxtName.Focus()

        ' The member master's boxes are refilled from MasterList by the conset fillers.
        Dim FrmCustomer As FrmSubsriptionMaster = Application.OpenForms("FrmSubsriptionMaster")
        If FrmCustomer Is Nothing Then Exit Sub
        Dim Cbo As ComboBox = Nothing
        Dim StrList As String = Trim(Label1.Text)
        If CustSearch = "CUSTOMERAREA" And StrList = "AREA" Then
            Cbo = AreaBox(FrmCustomer.CboArea)
        ElseIf CustSearch = "CUSTOMERCITY" And StrList = "CITY" Then
            Cbo = CityBox(FrmCustomer.CboCity)
        ElseIf CustSearch = "CUSTOMERRELIGION" And StrList = "RELIGION" Then
            Cbo = ReligionBox(FrmCustomer.CboReligion)
        ElseIf CustSearch = "CUSTOMERMEMBER" And StrList = "MEMBER" Then
            Cbo = MemberBox(FrmCustomer.cbomember)
        ElseIf CustSearch = "CUSTOMERCATEGORY" And StrList = "CATEGORY" Then
            Cbo = CategoryBox(FrmCustomer.CboCategory)
        End If
        If Cbo Is Nothing Then Exit Sub
        CustSearch = ""
        Cbo.Text = StrName
        Me.Close()
        FrmCustomer.Activate()
        Cbo.Focus()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub
End Class
