' Backs a member record form whose Add command resets every input to a blank or default state for
' a new entry. CmdAdd_Click checks that a picture path is set, loads a default photo and rebuilds
' the rate list, then calls allp. allp calls empt to clear text fields and reload the fixed-choice
' combo boxes, refills the lookup combo boxes through conset, and rebuilds the ListView columns.
' The constructor attaches the form to MainForm as an MDI child and shows MainForm.
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents PriroLor As System.Drawing.Printing.PrintDocument
    Public WithEvents TxtRollNo As System.Windows.Forms.TextBox
    Public WithEvents Label50 As System.Windows.Forms.Label
    Public WithEvents ChkTamilPrint As System.Windows.Forms.CheckBox
    Public WithEvents CboMemberNo As System.Windows.Forms.ComboBox
    Public WithEvents CboMemberFilter As System.Windows.Forms.ComboBox
    Public WithEvents TxtBadDebtsRemarks As System.Windows.Forms.ComboBox
    Public WithEvents TxtCoverNo As System.Windows.Forms.TextBox
    Public WithEvents Label51 As System.Windows.Forms.Label
    Public WithEvents Label53 As System.Windows.Forms.Label
    Public WithEvents CboSofD As System.Windows.Forms.ComboBox
    Public WithEvents Label52 As System.Windows.Forms.Label
    Public WithEvents TxtinitialD As System.Windows.Forms.TextBox
    Public WithEvents Txtinitial As System.Windows.Forms.TextBox
    Public WithEvents TxtinitialT As System.Windows.Forms.TextBox

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        ' MdiParent is assigned before MainForm is shown, so the parent is already set when the
        ' container appears.
        MainForm.Show()
    End Sub
    Private Sub empt()
        TxtMemNo.Text = ""
        TxtFamilyNo.Text = ""
        TxtCoverNo.Text = ""
        TxtRollNo.Text = ""
        TxtName.Text = Nothing
        Txtinitial.Text = ""
        CboSalutation.Text = Nothing
        TxtSo.Text = Nothing
        TxtCo.Text = Nothing
        TxtDoorNo.Text = Nothing
        TxtAddress1.Text = Nothing
        TxtAddress2.Text = Nothing
        TxtAddress3.Text = Nothing
        TxtPincode.Text = Nothing
        TxtPhone.Text = Nothing
        TxtCellNo.Text = Nothing
        TxtEmail.Text = Nothing
        TxtAdharNo.Text = ""
        TxtGSTNo.Text = ""
        TxtPanNo.Text = ""
        ' Edit and Delete are disabled because a cleared form has no loaded record for them to act
        ' on.
        CmdEdit.Enabled = False
        CmdDelete.Enabled = False
        TxtRemarks.Text = ""
        TxtAmount.Text = ""
        TxtDepositAmt.Text = ""
        TxtMemberNo.Text = ""
        TxtEmployeeNo.Text = ""
        CboClass.Text = ""
        CboOrganisation.Text = ""
        ' Location combos get fixed English defaults here, and their T-suffixed counterparts below
        ' get matching Tamil-script defaults.
        CboCity.Text = "SALEM"
        CboTaluca.Text = "SALEM"
        CboDistrict.Text = "SALEM"
        CboState.Text = "TAMIL NADU"
        CboCountry.Text = "INDIA"
        CboCityT.Text = "சேலம்"
        CboStateT.Text = "தமிழ்நாடு"
        CboTalucaT.Text = "சேலம்"
        CboDistrictT.Text = "சேலம்"
        CboCountryT.Text = "இந்தியா"
        TxtNameT.Text = ""
        TxtinitialT.Text = ""
        TxtDoorNoT.Text = ""
        TxtSoT.Text = ""
        TxtAddress1T.Text = ""
        TxtAddress2T.Text = ""
        TxtAddress3T.Text = ""
        CboAreaT.Text = ""
        TxtPincodeT.Text = ""
        With CboGenderD
            ' Clearing before adding keeps repeated resets from appending duplicate entries.
            .Items.Clear()
            .Items.Add("")
            .Items.Add("MALE")
            .Items.Add("FEMALE")
            ' Item 0 is the blank entry, so gender starts unselected.
            .Text = .Items(0)
        End With
        With CboGender
            .Items.Clear()
            .Items.Add("")
            .Items.Add("MALE")
            .Items.Add("FEMALE")
            .Text = .Items(0)
        End With
        With CboSalutation
            .Items.Clear()
            .Items.Add("")
            .Items.Add("Mr")
            .Items.Add("Mrs")
            .Items.Add("Selvi")
            .Items.Add("Selvan")
        End With
        With CboSalutationD
            .Items.Clear()
            .Items.Add("")
            .Items.Add("Master")
            .Items.Add("Baby")
            .Items.Add("Selvi")
            .Items.Add("Selvan")
        End With
        With CboSalutationT
            .Items.Clear()
            .Items.Add("")
            .Items.Add("திரு")
            .Items.Add("திருமதி")
            .Items.Add("செல்வி")
            .Items.Add("செல்வன்")
        End With
        With CboSofD
            .Items.Clear()
            .Items.Add("")
            .Items.Add("S/o")
            .Items.Add("D/o")
            .Items.Add("W/o")
        End With
    End Sub
    Private Sub Combo4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Enter clears CboOccupation and moves focus to it, so the user can step forward through
        ' the fields from the keyboard.
        If KeyCode = Keys.Enter Then
            CboOccupation.Text = Nothing
            CboOccupation.Focus()
        End If
    End Sub
    Public Sub CmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAdd.Click
        ' These three flags are set to 1 before the picture-path check, so they remain 1 even when
        ' that check exits early.
        ad = 1
        adfun = 1
        g = 1
        ' An empty or all-blank picture path stops the add before any field is reset, and the form
        ' keeps its current contents.
        If Trim(TxtPictPath.Text) = "" Then
            MsgBox("Picture Path Set in Controls")
            Exit Sub
        End If
        PhotoPicture.Load(DorreTo & "/lantalor.jpg")
        chkBadDebts.Checked = False
        TxtBadDebtsRemarks.Text = ""
        With cbowholesalerate
            .Items.Clear()
            ' LSet pads each label to 100 characters, then a backtick and a numeric code are
            ' appended. For example, "CASH" becomes CASH plus 96 spaces followed by "`1", so the
            ' code always begins at character 102.
            .Items.Add(LSet("0", 100) & "`" & 0)
            .Items.Add(LSet("CASH", 100) & "`" & 1)
            .Items.Add(LSet("CREDIT", 100) & "`" & 2)
            .Items.Add(LSet("FUNCTION", 100) & "`" & 3)
            .Items.Add(LSet("STAFF", 100) & "`" & 4)
            .Items.Add(LSet("COMMISSION", 100) & "`" & 5)
            .Text = .Items(0)
        End With
        ChkCredit.Checked = False
        ' allp resets the fields, so ChkCredit and the rate list above are set before it runs and
        ' CboCategory is set again after it.
        allp()
        CboCategory.Text = "CUSTOMER"
        TxtMemNo.Focus()
    End Sub
    Private Sub allp()
        cboAgent.Text = ""
        ' empt runs before the conset fill calls, so CboReligion and cbomember get their texts
        ' only after their lists are refilled.
        empt()
        CboArea = conset.AreaBox(CboArea)
        CboCity = conset.CityBox(CboCity)
        CboCategory = conset.CategoryBox(CboCategory)
        CboReligion = conset.ReligionBox(CboReligion)
        CboReligion.Text = "CHRISTIAN"
        CboBloodGroup = conset.BloodGroupBox(CboBloodGroup)
        cbomember = conset.MemberBox(cbomember)
        cbomember.Text = "PERSON"
        ' isnull(Active,'') treats a null Active as active, so only rows marked 'N' are left out
        ' of the state list.
        CboState = conset.FillComboBoxNormal(CboState, "Select Distinct State From Params where isnull(Active,'')<>'N' Order by State", MainCon, "")
        With ChildBirth
            ' ListView.Clear removes both items and columns, so columns are not duplicated when
            ' Add is pressed again.
            .Clear()
            ' The first seven columns are mostly zero width. Six are hidden, and only "Member" at
            ' index 3 shows at 75 pixels. Indexes 7 through 15 are the visible layout.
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

        ' The grid and the two frames are hidden so the new entry starts without them, and SMS is
        ' opted in by default.
        cusflx.Visible = False
        FrameSavProposed.Visible = False
        FrameMember.Visible = False
        chkSms.Checked = True
        CboCategory.Text = "CUSTOMER"
        TxtMemNo.Focus()
    End Sub
End Class
