''' <summary>
''' F1 on the religion, member and category boxes of the member master opens frmarea on that
''' list, as F3 does on the area and city boxes. The callers pass 1.
''' </summary>
Module areacitycate

    Private Sub OpenList(ByVal Search As String, ByVal ListName As String, ByVal Title As String)
        CustSearch = Search
        frmarea.Close()
        frmarea.Show()
        frmarea.Label1.Text = ListName
        frmarea.Text = Title
    End Sub

    Public Sub religion(ByVal n As Double)
        OpenList("CUSTOMERRELIGION", "RELIGION", "RELIGION MASTER")
    End Sub

    Public Sub Member(ByVal n As Double)
        OpenList("CUSTOMERMEMBER", "MEMBER", "MEMBER MASTER")
    End Sub

    Public Sub cate(ByVal n As Double)
        OpenList("CUSTOMERCATEGORY", "CATEGORY", "ADDRESS CATEGORY MASTER")
    End Sub

End Module
