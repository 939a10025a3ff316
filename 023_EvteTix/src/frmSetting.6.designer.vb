Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkChangePassword As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddCartable As System.Windows.Forms.CheckBox
    Friend WithEvents chkAccessToIconWindows As System.Windows.Forms.CheckBox

    Friend WithEvents pnlArchiveServer As System.Windows.Forms.Panel
    Friend WithEvents tcArchiveServer As System.Windows.Forms.TabControl
    Friend WithEvents tbArchiveGeneralSetting As System.Windows.Forms.TabPage
    Friend WithEvents tbScheduler As System.Windows.Forms.TabPage
    Friend WithEvents dgvOfflineServiceSchedluer As System.Windows.Forms.DataGridView
    Friend WithEvents cmbOfflineService As System.Windows.Forms.ComboBox
    Friend WithEvents gbNewScheduler As System.Windows.Forms.GroupBox
    Friend WithEvents btnScheduleRefresh As System.Windows.Forms.Button
    Friend WithEvents lblcSelectOfflineService As System.Windows.Forms.Label
    Friend WithEvents btnAddSchedule As System.Windows.Forms.Button
    Friend WithEvents dtpScheduleStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpScheduleStopTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblcScheduleStopTime As System.Windows.Forms.Label
    Friend WithEvents lblcSchedulestartTime As System.Windows.Forms.Label
    Friend WithEvents chkSchedulerSunday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSchedulerSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSchedulerMonday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSchedulerThursday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSchedulerWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSchedulerTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSchedulerAllWeekday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSchedulerFriday As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSchedulerDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblcSchedulerDescriontion As System.Windows.Forms.Label
    Friend WithEvents lblcSchedulerLastEdited As System.Windows.Forms.Label
    Friend WithEvents lblcSchedulerCreator As System.Windows.Forms.Label
    Friend WithEvents lblSchedulerEditor As System.Windows.Forms.Label
    Friend WithEvents lblSchedulerCreator As System.Windows.Forms.Label
    Friend WithEvents btnSchedulerNew As System.Windows.Forms.Button
    Friend WithEvents btnSchedulerRemove As System.Windows.Forms.Button
    Friend WithEvents dgvUsers As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents chkPBLimited As System.Windows.Forms.CheckBox
    Friend WithEvents tcCC As System.Windows.Forms.TabControl
    Friend WithEvents tpCallCenterMsgFormat As System.Windows.Forms.TabPage
    Friend WithEvents dgvCallCenterMsgFormat As System.Windows.Forms.DataGridView

End Class
