' Sets up a burial-entry form inside the main MDI window and starts each new entry. On load it
' fills the filter, node, project, cemetery, branch and cash-counter lists, and it stops with a
' message when no branch or cash counter is found. The add button resets the shared entry state
' (EntMode, ERefNo and the receipt fields) and the input boxes, then refills the branch list, and
' the cash counter list only when it is blank. Enter on the date moves on to the cash counter.
' Enter on the remarks box checks the tomb against TombMaster, may create the customer, and then
' calls Save.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    Private Sub FrmBurialEntry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objtip As ToolTip
        Dim CboTemp As ComboBox
        Me.Width = 1250
        Me.Height = 650
        ' KeyPreview lets the form's own key handlers see keystrokes before the focused control
        ' does.
        Me.KeyPreview = True
        SkTimer.Enabled = True
        ' With this value the project query below returns only project 3, and the 9 and 11 checks
        ' in CmdAdd_Click do not match it.
        SeleProjectCode = 3

        ' The company code is trimmed and uppercased before it is compared, so " srr50 " also
        ' matches and leaves the customer box unchecked.
        If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRRAG" Or UCase(Trim(compcode)) = "SRR98" Or UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or UCase(Trim(compcode)) = "SRR92" Or UCase(Trim(compcode)) = "SRRAC" Or UCase(Trim(compcode)) = "SRRAD" Or UCase(Trim(compcode)) = "SRRB0" Or UCase(Trim(compcode)) = "SRRAE" Or UCase(Trim(compcode)) = "SRRAV" Or UCase(Trim(compcode)) = "SRRA9" Or UCase(Trim(compcode)) = "SRR75" Then
            CHKCUSTOMER.Checked = False
        End If

        ' The first filter item is an empty string, so the filter can be left blank.
        CboTemp = CboFilter
        CboTemp.Items.Clear()
        CboTemp.Items.Add("")
        CboTemp.Items.Add("DiedDate")
        CboTemp.Items.Add("DateOfBirth")
        CboTemp.Items.Add("BuriedDate")


        CboTemp = Nothing

        TxtPictPath.Text = SKPARAMCONTROL("PICTUREPATH", "PARAMTEXT")

        ' The first node is selected when any exist; unlike project and branch, an empty node list
        ' shows no message.
        CboNode = FillComboBoxNormal(CboNode, "select distinct Node_ID from Cashcounter order by Node_Id", MainCon, "ALL")
        If CboNode.Items.Count > 0 Then
            CboNode.Text = CboNode.Items(0)
        End If

        ' The Name and Code aliases give the column shape that FillComboBox is handed here and in
        ' the branch and cash-counter queries. An empty result only shows a message, and loading
        ' carries on.
        cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")

        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If


        objtip = New ToolTip
        objtip.SetToolTip(CboCashCounter, "Cash Counter Name")

        ' Both cemetery lists get the same three fixed names with nothing selected;
        ' CboCemetery.Text later picks the TombMaster rows in TxtRemarks_KeyDown.
        CboTemp = CboCemetery
        CboTemp.Items.Clear()
        CboTemp.Items.Add("ANGLICAN CEMETERY")
        CboTemp.Items.Add("KAKAYAN KADU")
        CboTemp.Items.Add("4 ROADS")
        CboTemp.Text = ""
        CboTemp = Nothing

        CboTemp = CboCemeteryV
        CboTemp.Items.Clear()
        CboTemp.Items.Add("ANGLICAN CEMETERY")
        CboTemp.Items.Add("KAKAYAN KADU")
        CboTemp.Items.Add("4 ROADS")
        CboTemp.Text = ""
        CboTemp = Nothing


        ' For these company codes, the MULTYBRANCHCODE parameter text is placed straight inside
        ' the IN list, so "1,4" gives BranchCode in(1,4). When that text is blank,
        ' Val(DefaultBranch) becomes the only code.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)

        Else
            ' Other companies get only the branches of this node's active cash counters.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        ' Single quotes in Node_Id are doubled so the SQL string literal stays intact.
        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")

        ' Branch is checked before cash counter, so an empty branch list exits before the
        ' cash-counter message can appear.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty")
            CboBranch.Focus()
            Exit Sub
        End If
        If CboCashCounter.Items.Count > 0 Then
            CboCashCounter.Text = CboCashCounter.Items(0)
        Else
            MsgBox("CashCounter Empty")
            CboCashCounter.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' MainForm must already exist, because the form makes itself its MDI child and shows it during
    ''' construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' The form is minimized rather than closed, so the instance and its field values survive for
    ''' the next use.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Static objtip As System.Windows.Forms.ToolTip
        Dim strbranch As String
        ' EntMode 1 marks a new entry; TxtRemarks_KeyDown uses it to choose which tomb-adjustment
        ' rule applies.
        EntMode = 1
        ' Both photo boxes go back to sksun.jpg in SKCurDir; PictureBox.Load raises an exception
        ' if that file cannot be read.
        PhotoPicture.Load(SKCurDir & "/sksun.jpg")
        PhotoPicture1.Load(SKCurDir & "/sksun.jpg")
        TxtSubNo.Text = ""
        MsfSpecial.Visible = False
        ' Zeroing ERefNo and the other E fields drops the reference of any entry loaded before.
        ERefNo = 0

        EReceiptNo = 0
        ERecIssNo = 0
        EYearControl = ""
        ERDate = ""
        EBillNo = ""

        TxtCellNo.Text = ""

        TxtSearch.Text = ""

        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""

        TxtRemarks.Text = ""

        TxtFamilyName.Text = ""
        TxtSurName.Text = ""
        TxtSno.Text = ""
        TxtAge.Text = ""
        TxtSubNo.Text = ""
        TxtTombNo.Text = ""
        CboVettiyan.Text = ""
        TxtRecAmount.Text = ""

        TxtRecNo.Text = ""
        TxtConNo.Text = ""
        TxtConAmount.Text = ""
        TxtVettiyanLicenseNo.Text = ""


        TxtCertificateNo.Text = ""
        FrameView.Visible = True
        CmbParty.Text = ""
        ' Project code 9 forces the customer box on and 11 forces it off; any other code leaves it
        ' unchanged.
        If SeleProjectCode = 9 Then
            CHKCUSTOMER.Checked = True
        End If
        If SeleProjectCode = 11 Then
            CHKCUSTOMER.Checked = False
        End If


        ' The date is formatted as dd/MMM/yyyy and parsed back to drop the time part; CDate parses
        ' with the current culture, so the month abbreviation must be readable in it.
        DtpTranDate.Value = CDate(Now.ToString("dd/MMM/yyyy"))

        cls()


        ' Unbinding both grids clears any balance or list rows shown for the previous entry.
        DataBal.DataSource = Nothing
        DataBal.Refresh()

        DataAll.DataSource = Nothing
        DataAll.Refresh()


        ' A Static local in an instance method lives with the form instance, so the tooltip is
        ' created on the first click and reused after that.
        If objtip Is Nothing Then objtip = New ToolTip
        objtip.SetToolTip(CboCashCounter, "Cash Counter Name")

        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)

        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        strbranch = ""
        ' Unlike the load query, this one adds a constant Sno column of 0.
        strbranch = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"


        ' The cash counter list is refilled only when nothing is selected, so the user's earlier
        ' choice survives each Add.
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, strbranch, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then
                CboCashCounter.Text = CboCashCounter.Items(0)
            Else
                MsgBox("Cash Counter Name Empty")
                Exit Sub
            End If
        End If


        ' Branch is always reset to the first item, unlike the cash counter.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty")
            Exit Sub
        End If

        DtpTranDate.Focus()



    End Sub

    Public Sub cls()

    End Sub

    ''' <summary>
    ''' Str is late-bound under Option Strict Off, so any object with a backcolor member works.
    ''' Pattern 1 gives aqua and every other value gives white.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = System.Drawing.Color.Aqua
        Else
            Str.backcolor = System.Drawing.Color.White
        End If
    End Sub

    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The comparison uses full DateTime values against the server date held on MainForm,
            ' so any later date is refused.
            If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
                MsgBox("Not Accept Future Date ")
                Exit Sub
            Else
                If CboCashCounter.Text <> "" Then
                    ' The same KeyEventArgs is handed on, so the cash counter handler acts as if
                    ' Enter had been pressed there.
                    CboCashCounter_KeyDown(CboCashCounter, e)
                Else
                    CboCashCounter.Focus()
                End If
            End If

        End If
    End Sub
    Private Sub calc()

    End Sub

    Private Sub TxtRemarks_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Enter
        BackColorSk(sender, 1)
        ' Selecting the whole text lets typing replace the old remarks.
        TxtRemarks.SelectionStart = 0
        TxtRemarks.SelectionLength = Len(TxtRemarks.Text)
    End Sub

    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        Dim LOCALTOMBMASTER As SqlDataReader
        Dim Strsql As String
        ' Enter here runs the final checks in order: the tomb exists, then the tomb's adjustment
        ' state, then the party. Save is reached only when all of them pass.
        If e.KeyCode = Keys.Enter Then
            Strsql = "Select * from TombMaster where isnull(TombNo,'')='" & Replace(Trim(TxtTombNo.Text), "'", "''") & "' and CemeteryName='" & Replace(Trim(CboCemetery.Text), "'", "''") & "' and isnull(Active,'')<>'N' "
            LOCALTOMBMASTER = SKDATA(Strsql, MainCon)
            ' The tomb must exist in the chosen cemetery and not be marked inactive.
            If LOCALTOMBMASTER.Read Then

            Else
                MsgBox("This TombNo Not Exist")
                Exit Sub
            End If
            ' A new entry needs an unadjusted tomb row. If only an adjusted row exists, the
            ' message shows its customer and buried date, and the handler exits in either case.
            If EntMode = 1 Then
                Strsql = "Select * from TombMaster where isnull(TombNo,'')='" & Replace(Trim(TxtTombNo.Text), "'", "''") & "' and CemeteryName='" & Replace(Trim(CboCemetery.Text), "'", "''") & "' and isnull(Adjt,'')<>'Y' and isnull(Active,'')<>'N' "
                LOCALTOMBMASTER = SKDATA(Strsql, MainCon)
                If LOCALTOMBMASTER.Read Then

                Else
                    Strsql = "Select * from TombMaster where isnull(TombNo,'')='" & Replace(Trim(TxtTombNo.Text), "'", "''") & "' and CemeteryName='" & Replace(Trim(CboCemetery.Text), "'", "''") & "' and isnull(Adjt,'')='Y' and isnull(Active,'')<>'N' "
                    LOCALTOMBMASTER = SKDATA(Strsql, MainCon)
                    If LOCALTOMBMASTER.Read Then
                        MsgBox("This TombNo Already Adjust to " & (Trim(LOCALTOMBMASTER("AdjtCusName") & "")) & " on " & Format(LOCALTOMBMASTER("BuriedDate"), "dd/MMM/yyyy"))
                    End If
                    Exit Sub
                End If
            Else
                ' When editing, an unadjusted row passes. Otherwise the entry is blocked only if
                ' the tomb is adjusted to another reference. Example: with ERefNo 57 and AdjtRefNo
                ' 57, no row is found, so the check passes.
                Strsql = "Select * from TombMaster where isnull(TombNo,'')='" & Replace(Trim(TxtTombNo.Text), "'", "''") & "' and CemeteryName='" & Replace(Trim(CboCemetery.Text), "'", "''") & "' and isnull(Adjt,'')<>'Y' and isnull(Active,'')<>'N' "
                LOCALTOMBMASTER = SKDATA(Strsql, MainCon)
                If LOCALTOMBMASTER.Read Then

                Else
                    Strsql = "Select * from TombMaster where isnull(TombNo,'')='" & Replace(Trim(TxtTombNo.Text), "'", "''") & "' and CemeteryName='" & Replace(Trim(CboCemetery.Text), "'", "''") & "' and isnull(Active,'')<>'N' and isnull(Adjt,'')='Y' and isnull(AdjtRefNo,0)<>" & ERefNo
                    LOCALTOMBMASTER = SKDATA(Strsql, MainCon)
                    If LOCALTOMBMASTER.Read Then
                        MsgBox("This TombNo Already Adjust to " & (Trim(LOCALTOMBMASTER("AdjtCusName") & "")) & " on " & Format(LOCALTOMBMASTER("BuriedDate"), "dd/MMM/yyyy"))
                        Exit Sub
                    End If
                End If
            End If


            ' CmbParty text is read as name, backtick, code. For example, "RAJ`125" gives 125, an
            ' existing party. "RAJ" or "RAJ`0" is treated as a new name.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then

                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Invalid Name")
                    Exit Sub
                End If
                ' No is the default button, and declining or a failed SaveCustomer stops before
                ' Save.
                If MsgBox("Are You Create New Name", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "J.Anand") = vbYes Then
                    If SaveCustomer() = False Then
                        MsgBox("Create Error Kindly ReTry")
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If

            Save()
        End If
    End Sub

End Class
