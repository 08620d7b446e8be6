Partial Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents grpKey As System.Windows.Forms.GroupBox
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblDenNo_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenNo As MiteRio.Ctl_GcColorText
    Friend WithEvents lblKanseihin_Title As System.Windows.Forms.Label
    Friend WithEvents grpHd As System.Windows.Forms.GroupBox
    Friend WithEvents pnlHd As System.Windows.Forms.Panel
    Friend WithEvents pnlHdLine_1 As System.Windows.Forms.Panel
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents pnlHdLine_3 As System.Windows.Forms.Panel
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents lblTanto_Title As System.Windows.Forms.Label
    Friend WithEvents txtKanseihinCd As MiteRio.Ctl_GcColorText
    Friend WithEvents txtTanCd As MiteRio.Ctl_GcColorText
    Friend WithEvents lblJigyouRm As System.Windows.Forms.Label
    Friend WithEvents lblJigyou_Title As System.Windows.Forms.Label
    Friend WithEvents pnlHdLine_4 As System.Windows.Forms.Panel
    Friend WithEvents btnMemo As System.Windows.Forms.Button
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents grpBd As System.Windows.Forms.GroupBox
    Friend WithEvents pnlBd_Total As System.Windows.Forms.Panel
    Friend WithEvents bgwKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents mnuSpd As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRowIns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRowUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRowDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlBd_Spd As System.Windows.Forms.Panel
    Friend WithEvents txtEditorStr_Cd As MiteRio.Ctl_GcColorText
    Friend WithEvents cboEditor_Tani As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboEditor_Hinsyu As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboEditor_Denku As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtEditorNum As MiteRio.Ctl_GcColorNum
End Class
