' Members that the pieces of FrmHouseAdvanceReceipt use and that no piece declared.
Partial Public Class FrmHouseAdvanceReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set up as the other room forms do: size, the YES/NO list, the house connection (without
    ''' it the form stops here and the licence timer stays off), the payment modes and the
    ''' project through cboProject's own F1 fill. The branch and cash counter lists are filled
    ''' by CmdAdd_Click, with the queries the other room forms run on load, before any receipt
    ''' is entered.
    ''' </summary>
    Private Sub FrmHouseAdvanceReceipt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
        With CboAC
            .Items.Clear()
            .Items.Add("YES")
            .Items.Add("NO")
            ' Items(1) is "NO", which is the default.
            .Text = .Items(1)
        End With
        HoConChk()
        If HoCon = False Then
            MsgBox("DataBase Not Set")
            Exit Sub
        End If
        SkTimer.Enabled = True
        With CboColl
            .Items.Clear()
            .Items.Add("CASH")
            .Items.Add("CREDITCARD")
            .Items.Add("CHEQUE")
            .Items.Add("ONLINE")
            .Items.Add("PETTYCASH")
            .Text = .Items(0)
        End With
        cboProject_KeyDown(cboProject, New KeyEventArgs(Keys.F1))
    End Sub

    ''' <summary>
    ''' HoCon becomes True only after Open succeeds. Any error shows its message and leaves HoCon
    ''' False, which stops the load.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo L0
        HoCon = False
        ' The connection is closed first because ADO.NET refuses to change ConnectionString while
        ' a connection is open.
        If HouseCon.State <> ConnectionState.Closed Then HouseCon.Close()
        HouseCon.ConnectionString = MainStr
        HouseStr = MainStr
        HouseCon.Open()
        HoCon = True
        Exit Sub
L0:     MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' The form is minimized, not closed, so it and HouseCon stay alive for the next time it is
    ''' shown.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' Str is late-bound, so any control with a BackColor property works. Pattern 1 marks the
    ''' focused field in aqua and any other value restores white.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = System.Drawing.Color.Aqua
        Else
            Str.backcolor = System.Drawing.Color.White
        End If
    End Sub
End Class
