Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuGiftVoucherReceipt As System.Windows.Forms.MenuItem
    Friend WithEvents MnuGiftVoucherReturn As System.Windows.Forms.MenuItem
    Friend WithEvents MnuGiftVoucherMaster As System.Windows.Forms.MenuItem
    Friend WithEvents MnuGiftVoucherReport As System.Windows.Forms.MenuItem
    Friend WithEvents MnuGiftVoucherCustomerIssue As System.Windows.Forms.MenuItem
    Friend WithEvents MnuGiftVoucher As System.Windows.Forms.MenuItem
    Friend WithEvents MnuGiftVoucherAudit As System.Windows.Forms.MenuItem
    Friend WithEvents MnuRoomTransfer As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTombMaster As System.Windows.Forms.MenuItem
    Friend WithEvents TblBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbllicense As System.Windows.Forms.Label
    Friend WithEvents LblRelease As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents DataProduct As System.Windows.Forms.DataGridView
    Friend WithEvents TblTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LblBranchName As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents TblRight As System.Windows.Forms.TableLayoutPanel
    Public WithEvents TblRcmd15 As System.Windows.Forms.Button
    Public WithEvents TblRcmd14 As System.Windows.Forms.Button
    Public WithEvents TblRcmd13 As System.Windows.Forms.Button
    Public WithEvents TblRcmd12 As System.Windows.Forms.Button
    Public WithEvents TblRcmd11 As System.Windows.Forms.Button
    Public WithEvents TblRcmd10 As System.Windows.Forms.Button
    Public WithEvents TblRcmd9 As System.Windows.Forms.Button
    Public WithEvents TblRcmd8 As System.Windows.Forms.Button
    Public WithEvents TblRcmd7 As System.Windows.Forms.Button
    Public WithEvents TblRcmd6 As System.Windows.Forms.Button
    Public WithEvents TblRcmd5 As System.Windows.Forms.Button
    Public WithEvents TblRcmd4 As System.Windows.Forms.Button
    Public WithEvents TblRcmd2 As System.Windows.Forms.Button
    Public WithEvents TblRcmd1 As System.Windows.Forms.Button
    Friend WithEvents TblLeft As System.Windows.Forms.TableLayoutPanel
    Public WithEvents TblLcmd15 As System.Windows.Forms.Button
End Class
