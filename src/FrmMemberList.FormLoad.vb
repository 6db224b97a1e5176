' Prepares the member-list form when it loads by fixing its size, letting it see keystrokes before
' its controls, setting a default join-date range, filling the area-line, area and city lists, and
' loading the birth-date filter choices.
Partial Public Class FrmMemberList
    Inherits System.Windows.Forms.Form

    Private Sub FrmMemberList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        Me.DtpJoinFrom.Value = CDate("31/Dec/2000")
        ' Formatting Now as a date-only string and converting it back drops the time of day.
        Me.DtpJoinTo.Value = CDate(Now.ToString("dd/MMM/yyyy"))

        Me.LstAreaLine = FillListView(Me.LstAreaLine, 550, "select distinct AreaLineName Name,AreaLineCode Code from AreaLineMaster where isnull(Active,'')<>'N' Order by Name", MainCon, "ALL AREALINE")
        ' The condition 1=2 matches no rows, so these queries add no area or city names from
        ' Customer.
        Me.LstArea = FillListView(Me.LstArea, 550, "select distinct Area Name,0 Code from Customer where 1=2  Order by Name", MainCon, "ALL AREA")
        Me.LstCity = FillListView(Me.LstCity, 550, "select distinct City Name,0 Code from Customer where 1=2  Order by Name", MainCon, "ALL CITY")

        With Me.CboBDate
            .Items.Clear()
            .Items.Add("Birth Date")
            .Items.Add("All")
            .Items.Add("Filled")
            .Items.Add("Un Filled")
            .Text = CStr(.Items(0))
        End With

    End Sub

End Class
