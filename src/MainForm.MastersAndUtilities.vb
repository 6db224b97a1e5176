' Menu handlers on the main form that open child windows and record each opening in the ViewMaster
' table. Most follow one sequence: read a per-form Boolean flag and, only while it is False,
' increment the shared FormCode counter, copy it to ViewCode, delete this node's ViewMaster row
' for the menu item's Tag, then insert a fresh row holding FormCode and the item's Text. Next they
' hide Picture1, call VISIBLES, show the form if the flag is still False, set the flag True and
' restore the window to Normal. Running the delete before the insert keeps one row per node and
' view name.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.IO
Imports System.Data.SqlClient

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Others "

    ''' <summary>
    ''' Worked example: with FormCode at 4 and VFrmBadDebtsReport False, a click makes FormCode and
    ''' ViewCode 5, writes a ViewMaster row with ViewCode 5 and shows FrmBadDebtsReport. A second
    ''' click finds the flag True, so FormCode stays 5 and the click only restores the window.
    ''' </summary>
    Private Sub MnuBadDebtsReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuBadDebtsReport.Click
        Dim vform As Boolean
        vform = VFrmBadDebtsReport
        If vform = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            ' Node_Id is trimmed, and the menu Tag and Text go in as quoted text. Val(FormCode)
            ' goes in unquoted as a number. Both statements run through SKCREATE on MainCon.
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuBadDebtsReport.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuBadDebtsReport.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuBadDebtsReport.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        ' The flag is read again after VISIBLES, so the Show decision uses its value at that
        ' point. Setting it True afterwards stops later clicks from showing the form again or
        ' rewriting ViewMaster.
        vform = VFrmBadDebtsReport
        If vform = False Then FrmBadDebtsReport.Show()
        VFrmBadDebtsReport = True
        FrmBadDebtsReport.WindowState = FormWindowState.Normal
    End Sub
    Private Sub MnuCalculator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCalculator.Click
        ' Dir returns an empty string when no file matches, so a missing CALC.EXE in SKCurDir
        ' gives a message instead of a failed Shell call. The path is built by plain string
        ' concatenation.
        If Dir(SKCurDir + "\CALC.EXE") = "" Then
            MsgBox("FILE NOT FOUND")
        Else
            ' Shell starts the program maximized with focus and does not wait for it to finish.
            Shell(SKCurDir + "\CALC.EXE", AppWinStyle.MaximizedFocus)


        End If

    End Sub
    ''' <summary>
    ''' No flag guards this handler. Every click increments FormCode and replaces this node's
    ''' ViewMaster row for the item's Tag.
    ''' </summary>
    Private Sub MnuOperatorLogRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOperatorLogRelease.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuOperatorLogRelease.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuOperatorLogRelease.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuOperatorLogRelease.Text & "')", MainCon)
        Picture1.Visible = False
        VISIBLES()
        ' Closing before Show means each click reopens the form instead of only bringing an
        ' existing window forward.
        FrmOperLogRelease.Close()
        FrmOperLogRelease.Show()
    End Sub

    ''' <summary>
    ''' Same flag-guarded sequence as the other form openers, using VCheckList and the CheckList
    ''' form.
    ''' </summary>
    Private Sub MnuCheckList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCheckList.Click
        Dim vform As Boolean
        vform = VCheckList
        If vform = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuCheckList.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuCheckList.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuCheckList.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        vform = VCheckList
        If vform = False Then CheckList.Show()
        VCheckList = True
        CheckList.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Only the company codes listed below get the notes message. For any other compcode, the click
    ''' does nothing.
    ''' </summary>
    Private Sub MnuRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRelease.Click
        Dim rmid As String = ""

        ' compcode is trimmed and upper-cased before each comparison, so case and surrounding
        ' spaces do not affect the match. For example, " srr59 " matches.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "HEADS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRRAG" Or UCase(Trim(compcode)) = "SRR98" Or UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or UCase(Trim(compcode)) = "SRR92" Or UCase(Trim(compcode)) = "SRRAC" Or UCase(Trim(compcode)) = "SRRAD" Or UCase(Trim(compcode)) = "SRRB0" Or UCase(Trim(compcode)) = "SRRAE" Or UCase(Trim(compcode)) = "SRRAV" Or UCase(Trim(compcode)) = "SRRA9" Or UCase(Trim(compcode)) = "SRR75" Then
            ' Five numbered notes are joined with vbCrLf between them and no break after the last,
            ' then shown in a single MsgBox.
            rmid = ""
            rmid = rmid & "1.   SALE RATE JUMB TO FUNCTION RATE RESTRICT IN PURCHASE"
            rmid = rmid & vbCrLf
            rmid = rmid & "2.   HIDE THE OUTSTANDING DETAILS IN STOCK REPORT AT THE PARTYNAME PRESS [F3] AND [ESC] EXIT "
            rmid = rmid & vbCrLf
            rmid = rmid & "3.   SUB DIVISION RATE MASTER SHOW THE DETAILS NOT FOR EDIT IT'S ONLE REFERENCE THE PRECIOUS SUB DIVISION RATE MASTER"
            rmid = rmid & vbCrLf
            rmid = rmid & "4.   CELL NO SHOW AND PRINT IN STOCK PURCHSE ORDER"
            rmid = rmid & vbCrLf
            rmid = rmid & "5.   STOCK QTY AND VALUE SHOW IN COMPARE REPORT IN INVENTORY REPORT"
            MsgBox(rmid)
        End If
    End Sub

    ''' <summary>
    ''' This handler is Public and ignores sender and e, so other code can call it directly to open
    ''' FrmLedger with the same ViewMaster bookkeeping.
    ''' </summary>
    Public Sub MnuAccountsReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAccountsReport.Click
        Dim vform As Boolean
        vform = VFrmLedger
        If vform = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuAccountsReport.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuAccountsReport.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuAccountsReport.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        vform = VFrmLedger
        If vform = False Then FrmLedger.Show()
        VFrmLedger = True
        FrmLedger.WindowState = FormWindowState.Normal
    End Sub
#End Region
#Region " Masters & Utilities "

    ''' <summary>
    ''' VAreaMaster guards both the ViewMaster write and AreaMaster.Show. Once it is True, a click
    ''' only returns the window to Normal.
    ''' </summary>
    Private Sub MnuAreaMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAreaMaster.Click
        Dim vform As Boolean
        vform = VAreaMaster
        If vform = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuAreaMaster.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuAreaMaster.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuAreaMaster.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        vform = VAreaMaster
        If vform = False Then AreaMaster.Show()
        VAreaMaster = True
        AreaMaster.WindowState = FormWindowState.Normal
    End Sub
#Region " User Rights "
    ''' <summary>
    ''' The Handles clause, not the method name, ties this handler to MnuSizeMaster. It opens
    ''' FrmSize under the VFrmSize flag.
    ''' </summary>
    Private Sub MnuSizeColour_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSizeMaster.Click
        Dim vform As Boolean
        vform = VFrmSize
        If vform = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuSizeMaster.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuSizeMaster.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuSizeMaster.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        vform = VFrmSize
        If vform = False Then FrmSize.Show()
        VFrmSize = True
        FrmSize.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Same sequence for FrmColour. VFrmColour decides whether FormCode advances and whether the
    ''' form is shown.
    ''' </summary>
    Private Sub MnuColourMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuColourMaster.Click
        Dim vform As Boolean
        vform = VFrmColour
        If vform = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuColourMaster.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuColourMaster.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuColourMaster.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        vform = VFrmColour
        If vform = False Then FrmColour.Show()
        VFrmColour = True
        FrmColour.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Like the accounts handler, this one is Public and does not use its arguments. That lets
    ''' other code trigger FrmFinalAc the same way a menu click does.
    ''' </summary>
    Public Sub MnuFinalAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFinalAccount.Click
        Dim vform As Boolean

        vform = VFrmFinalAc

        If vform = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuFinalAccount.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuFinalAccount.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuFinalAccount.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        vform = VFrmFinalAc
        If vform = False Then FrmFinalAc.Show()
        VFrmFinalAc = True
        FrmFinalAc.WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Opens FrmAuthentication under VFrmAuthentication. The ViewMaster row is keyed by this node
    ''' and MnuAuthentication.Tag.
    ''' </summary>
    Private Sub MnuAuthentication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAuthentication.Click
        Dim vform As Boolean
        vform = VFrmAuthentication
        If vform = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuAuthentication.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuAuthentication.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuAuthentication.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        vform = VFrmAuthentication
        If vform = False Then FrmAuthentication.Show()
        VFrmAuthentication = True
        FrmAuthentication.WindowState = FormWindowState.Normal
    End Sub
#End Region

#Region " Help "

    ''' <summary>
    ''' FrmHelp is shown without a flag or ViewMaster row, so FormCode and ViewCode stay unchanged
    ''' on every click.
    ''' </summary>
    Private Sub MnuHelpFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuHelpFile.Click
        FrmHelp.Show()
    End Sub

#End Region
#End Region

#Region " Masters & Utilities "

    ''' <summary>
    ''' Opens FrmDesignation with the same flag, counter and ViewMaster steps. If FormCode is 7 and
    ''' VFrmDesignation is False, a click stores ViewCode 8 for this node.
    ''' </summary>
    Private Sub MnuDesignation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDesignation.Click
        Dim vform As Boolean
        vform = VFrmDesignation
        If vform = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuDesignation.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuDesignation.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuDesignation.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        vform = VFrmDesignation
        If vform = False Then FrmDesignation.Show()
        VFrmDesignation = True
        FrmDesignation.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuShift.Click
    End Sub
#End Region


End Class
