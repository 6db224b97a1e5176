' Sets up a 1024x768 report form whose layout depends on MainForm.rep, and fills a list with the
' distinct values of one customer field. Load reads the node, port and sticker offsets, fills the
' birth/wedding combo, then calls fill. For rep below 13 or equal to 18, fill lists "ALL" followed
' by each distinct value; for other reps it shows the date frame instead. Closing the form shows
' the main form's picture again and calls its ViewSet.
Imports System.Data.SqlClient
Imports System.IO.Ports

Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Call Close()
    End Sub

    Private Sub reportform_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
        ' Reps 13, 14 and 19 hide the value list, and Load shows the wedding message box for these
        ' same reps.
        If MainForm.rep = 13 Or MainForm.rep = 14 Or MainForm.rep = 19 Then
            LstName.Visible = False
        Else
            LstName.Visible = True
            LstName.Left = 8
            LstName.Width = 997
        End If
    End Sub

    Private Sub reportform_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        MainForm.ViewSet()

    End Sub

    Private Sub reportform_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Modifiers must equal Control exactly, so Ctrl+Shift+M does not reach the exit handler.
        If e.KeyCode = System.Windows.Forms.Keys.M And e.Modifiers = System.Windows.Forms.Keys.Control Then cmdExit_Click(cmdExit, SKClick)
    End Sub

    Private Sub reportform_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
        Me.Text = "REPORT"
        StrToolTip.SetToolTip(LstAll, "P - Print  S - StickerPrint")
        TxtNodeNo.Text = Trim(Node_Id)
        TxtPortNo.Text = Trim(SMSPortNo)
        ' Val turns a non-numeric or empty parameter into 0, so the sticker offsets then start at
        ' zero.
        TxtTop.Text = Val(SKPARAMCONTROL("STICKERPRINTTOP", "ParamLong"))
        TxtLeft.Text = Val(SKPARAMCONTROL("STICKERPRINTLEFT", "ParamLong"))
        LstAll.Items.Clear()
        With CboAgeWed
            .Items.Clear()
            .Items.Add("BIRTHDATE")
            .Items.Add("WEDDINGDATE")
        End With
        fill()

        If MainForm.rep = 13 Or MainForm.rep = 14 Or MainForm.rep = 19 Then
            TxtWedMsg.Visible = True
            Label10.Visible = True
        Else
            TxtWedMsg.Visible = False
            Label10.Visible = False
        End If
        ' Rep 1 leaves focus where it falls, and every other rep puts focus on the value list.
        If Not MainForm.rep = 1 Then LstName.Focus()
        SkTimer.Enabled = True
    End Sub
    Private Sub fill()

        ' For example, rep 18 lists person names from customerdetails, while rep 15 skips the
        ' query and shows the date frame.
        If MainForm.rep < 13 Or MainForm.rep = 18 Then
            Frame2.Visible = True
            LstName.Items.Clear()
            ' Each query aliases its column as senam so that the reader loop reads one name for
            ' every field, and it drops empty or null values and rows whose de is 'Y'.
            If MainForm.rep = 1 Then StrStr = "select distinct cusname as senam from customer where isnull(cusname,'') <>'' and isnull(de,'')<>'Y' order by cusname "
            If MainForm.rep = 2 Then StrStr = "select distinct sof as senam from customer where isnull(sof,'') <>'' and isnull(de,'')<>'Y' order by sof "
            If MainForm.rep = 3 Then StrStr = "select distinct cof as senam from customer where cof <>'' and cof is not null and (de<>'Y' or de is null) order by cof "
            If MainForm.rep = 4 Then StrStr = "select distinct doorno as senam from customer where doorno <>'' and doorno is not null and (de<>'Y' or de is null) order by doorno "
            If MainForm.rep = 5 Then StrStr = "select distinct add1 as senam from customer where add1 <>'' and add1 is not null and (de<>'Y' or de is null) order by add1 "
            If MainForm.rep = 6 Then StrStr = "select distinct add2 as senam from customer where add2 <>'' and add2 is not null and (de<>'Y' or de is null) order by add2 "
            If MainForm.rep = 7 Then StrStr = "select distinct add3 as senam from customer where add3 <>'' and add3 is not null and (de<>'Y' or de is null) order by add3 "
            If MainForm.rep = 8 Then StrStr = "select distinct area as senam from customer where area <>'' and area is not null and (de<>'Y' or de is null) order by area "
            If MainForm.rep = 9 Then StrStr = "select distinct city as senam from customer where city <>'' and city is not null and (de<>'Y' or de is null) order by city "
            If MainForm.rep = 10 Then StrStr = "select distinct phone as senam from customer where phone <>'' and phone is not null and (de<>'Y' or de is null) order by phone "
            If MainForm.rep = 11 Then StrStr = "select distinct cell as senam from customer where cell <>'' and cell is not null and (de<>'Y' or de is null) order by cell "
            If MainForm.rep = 12 Then StrStr = "select distinct category as senam from customer where category <>'' and category is not null and (de<>'Y' or de is null) order by category "
            If MainForm.rep = 18 Then StrStr = "select distinct PersonName as senam from customerdetails where isnull(PersonName,'')<>'' and isnull(de,'')<>'Y' order by PersonName "

            ' Rep 0 matches none of the numbered cases, so it gets the category list, the same as
            ' rep 12.
            If Val(MainForm.rep) = 0 Then StrStr = "select distinct category as senam from customer where category <>'' and category is not null and (de<>'Y' or de is null) order by category "

            MainForm.StrSql = New SqlCommand(StrStr, MainCon)
            ' A State other than Closed converts to True, so the shared connection is closed and
            ' then reopened before the command runs.
            If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
            MainForm.StrSql.Connection.Open()
            MainForm.StrSql.ExecuteNonQuery()
            ' ExecuteReader runs the same select again, and only its rows fill the list.
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            With LstName
                ' Clear removes the columns as well as the items, so the single column is rebuilt
                ' on each fill and "ALL" is always the first entry.
                .Clear()
                .Columns.Add("ALL", 560, HorizontalAlignment.Left)
                .Items.Add("ALL")
                While MainForm.RSS.Read
                    ' Appending "" turns a DBNull into an empty string for the test, so null
                    ' values are added as blank entries.
                    .Items.Add(IIf(MainForm.RSS("seNam") & "" = "", "", MainForm.RSS("seNam")))
                End While
            End With
        Else
            ' Date-based reports move focus to the from-date picker instead of the value list.
            FrameDate.Visible = True
            FrameDate.TabIndex = 0
            DtpFrDate.Focus()
        End If

    End Sub

End Class
