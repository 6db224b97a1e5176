' Stand-in for Microsoft Excel's automation object, which the program reaches only late-bound:
' CreateObject("Excel.Application") after a grid's SaveExcel (F4 export), then
' .Workbooks.Open(path) and .Visible = True. Excel is a host program that does not exist here,
' so this class does what it can for the user: the file SaveExcel wrote stays where it is, and
' when the workbooks are shown (Visible = True) each one is opened in a desktop spreadsheet
' program found on the PATH (LibreOffice or Gnumeric); with none installed nothing is opened
' and nothing fails.
Imports System.Runtime.InteropServices

Namespace Excel

    <ProgId("Excel.Application")>
    Public Class Application

        Private ReadOnly OpenBooks As New Workbooks(Me)
        Private IsVisible As Boolean

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return OpenBooks
            End Get
        End Property

        ''' <summary>Setting True shows the open workbooks, as Excel's window would.</summary>
        Public Property Visible As Boolean
            Get
                Return IsVisible
            End Get
            Set(ByVal value As Boolean)
                IsVisible = value
                If value Then OpenBooks.ShowAll()
            End Set
        End Property

    End Class

    Public Class Workbooks

        Private ReadOnly Owner As Application
        Private ReadOnly Paths As New List(Of String)
        Private ReadOnly Shown As New HashSet(Of String)

        Friend Sub New(ByVal App As Application)
            Owner = App
        End Sub

        ''' <summary>Opens a workbook file; like Excel, a missing file is an error.</summary>
        Public Sub Open(ByVal Filename As String)
            If Not File.Exists(Filename) Then
                Throw New COMException("'" & Filename & "' could not be found. Check the spelling of the file name, and verify that the file location is correct.", &H800A03EC)
            End If
            Paths.Add(Filename)
            If Owner.Visible Then ShowAll()
        End Sub

        Friend Sub ShowAll()
            Dim Viewer As String = FindViewer()
            For Each P As String In Paths
                If Viewer Is Nothing OrElse Shown.Contains(P) Then Continue For
                Shown.Add(P)
                Dim Info As New ProcessStartInfo(Viewer)
                Info.UseShellExecute = False
                ' The program writes Windows paths; the viewer gets the file's Linux path.
                Info.Arguments = """" & Path.GetFullPath(P.Replace("\"c, "/"c)) & """"
                Process.Start(Info)
            Next
        End Sub

        ''' <summary>The first spreadsheet program on the PATH, or Nothing.</summary>
        Private Shared Function FindViewer() As String
            Dim Dirs As String = Environment.GetEnvironmentVariable("PATH")
            If Dirs Is Nothing Then Return Nothing
            For Each Name As String In {"localc", "libreoffice", "soffice", "gnumeric"}
                For Each D As String In Dirs.Split(Path.PathSeparator)
                    If D <> "" AndAlso File.Exists(Path.Combine(D, Name)) Then Return Path.Combine(D, Name)
                Next
            Next
            Return Nothing
        End Function

    End Class

End Namespace
