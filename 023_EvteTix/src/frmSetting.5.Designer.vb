Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtArchivePath As System.Windows.Forms.TextBox
    Friend WithEvents txtArchiveServerIP As System.Windows.Forms.TextBox
    Friend WithEvents txtArchiveUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtArchivePasswrod As System.Windows.Forms.TextBox
    Friend WithEvents nudMaxSqlRows As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudDeleteMinCall As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudAchiveSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents picArchiveServer As System.Windows.Forms.PictureBox
    Friend WithEvents tcPermision As System.Windows.Forms.TabControl
    Friend WithEvents tbAllRecords As System.Windows.Forms.TabPage
    Friend WithEvents tbCallCenter As System.Windows.Forms.TabPage
    Friend WithEvents tbFax As System.Windows.Forms.TabPage
    Friend WithEvents tbCartables As System.Windows.Forms.TabPage
    Friend WithEvents tbPhoneBook As System.Windows.Forms.TabPage
    Friend WithEvents tbUserSecurity As System.Windows.Forms.TabPage
    Friend WithEvents chkCCPlay As System.Windows.Forms.CheckBox
    Friend WithEvents chkCCAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkCcDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkCCRead As System.Windows.Forms.CheckBox
    Friend WithEvents chkCCEdit As System.Windows.Forms.CheckBox
    Friend WithEvents chkFaxPlay As System.Windows.Forms.CheckBox
    Friend WithEvents chkFaxAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkFaxDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkFaxRead As System.Windows.Forms.CheckBox
    Friend WithEvents chkFaxEdit As System.Windows.Forms.CheckBox
    Friend WithEvents chkRLStatus As System.Windows.Forms.CheckBox
    Friend WithEvents tv As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents opacityTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents btnNewUser As System.Windows.Forms.Button
    Friend WithEvents btnSaveUser As System.Windows.Forms.Button
    Friend WithEvents chkWebSetting As System.Windows.Forms.CheckBox
    Friend WithEvents chkAccessToLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkAccesstoProgramFolder As System.Windows.Forms.CheckBox
    Friend WithEvents txtUserPass As System.Windows.Forms.TextBox
    Friend WithEvents lblcPassword As System.Windows.Forms.Label
    Friend WithEvents chkAccessToServiceManager As System.Windows.Forms.CheckBox
    Friend WithEvents btnCopyAccesses As System.Windows.Forms.Button
    Friend WithEvents btnPasteAccess As System.Windows.Forms.Button
    Friend WithEvents bwUsers As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkAllCartables As System.Windows.Forms.CheckBox
End Class
