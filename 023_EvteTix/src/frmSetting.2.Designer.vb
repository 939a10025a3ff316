Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents DefaultButton As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CancelSetting As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TimerLogOut As System.Windows.Forms.Timer
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents gbRecordsList As System.Windows.Forms.GroupBox
    Friend WithEvents chkpoll As System.Windows.Forms.CheckBox
    Friend WithEvents gbLanguage As System.Windows.Forms.GroupBox
    Friend WithEvents rbFarsi As System.Windows.Forms.RadioButton
    Friend WithEvents rbEnglish As System.Windows.Forms.RadioButton
    Friend WithEvents tpIconWindow As System.Windows.Forms.TabPage
    Friend WithEvents gbIconWindow As System.Windows.Forms.GroupBox
    Friend WithEvents gbIconWinSize As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblSizeH As System.Windows.Forms.Label
    Friend WithEvents lblSizeW As System.Windows.Forms.Label
    Friend WithEvents HeightNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents WidthNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents CustomSizeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DefaultSizeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TransparentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TopmostCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents LongTimeNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents LongtimeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DiallingRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CidRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AllRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents chkShowIcon As System.Windows.Forms.CheckBox
    Friend WithEvents tpCallCenter As System.Windows.Forms.TabPage
    Friend WithEvents gbLog As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblHighLog As System.Windows.Forms.Label
    Friend WithEvents lblMedLog As System.Windows.Forms.Label
    Friend WithEvents lblNoLog As System.Windows.Forms.Label
    Friend WithEvents HighRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MedumRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents NoneRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents tpArchiveServer As System.Windows.Forms.TabPage
    Friend WithEvents pnlSecurity As System.Windows.Forms.Panel
    Friend WithEvents btnRemUser As System.Windows.Forms.Button
    Friend WithEvents lblcUserName As System.Windows.Forms.Label
    Friend WithEvents btnChangePass As System.Windows.Forms.Button
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents chkPBRead As System.Windows.Forms.CheckBox
    Friend WithEvents chkPBDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkPBAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkPBEdit As System.Windows.Forms.CheckBox
    Friend WithEvents chkRLRead As System.Windows.Forms.CheckBox

End Class
