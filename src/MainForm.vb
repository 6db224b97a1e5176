' Declares the form's shared state: SQL Server objects for filling and editing a DataTable through
' an adapter, or reading query results directly, plus flag, name and numeric fields.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SKOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox

#Region " Declarations "
    Public rep As Short

    ''' <summary>
    ''' A command builder derives insert, update and delete commands only for an adapter it is
    ''' attached to.
    ''' </summary>
    Public Cmd1 As Data.SqlClient.SqlCommandBuilder
    Public Ada1 As Data.SqlClient.SqlDataAdapter
    Public rs As DataTable
    Public Row As DataRow

    Public StrSql As Data.SqlClient.SqlCommand
    Public StrSqlT As Data.SqlClient.SqlCommand
    ''' <summary>
    ''' An open reader keeps its connection busy until closed.
    ''' </summary>
    Public RSS As Data.SqlClient.SqlDataReader

    Public sktran As Short

    Public skcus As String

    Public skcuscode As Double

    Dim dria As String
    Dim drib As Integer
    Dim dric As Integer

    Public addr As Short

    Private pass As String

    Dim StrMnuNameO As String

    Dim ClickedButtonName As String
    Dim MenuShow As Boolean
#End Region

End Class
