Partial Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents txtEditorStr_Nm As MiteRio.Ctl_GcColorText
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView

    Friend WithEvents bgwKick As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlHdLine_2 As System.Windows.Forms.Panel
    Friend WithEvents txtJyuNo As Ctl_GcColorText
    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlprdState As System.Windows.Forms.Panel
    Friend WithEvents radPrdState_Start As Ctl_ColorRadio
    Friend WithEvents radPrdState_Mi As Ctl_ColorRadio
    Friend WithEvents lblPrdState_Title As System.Windows.Forms.Label
    Friend WithEvents mnuRowCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents lblDenpyoInfo As System.Windows.Forms.Label
    Friend WithEvents pnlSokuden As System.Windows.Forms.Panel
    Friend WithEvents chkSokuden_PrdSiji As Ctl_ColorCheck
    Friend WithEvents lblKanseihinNm2 As System.Windows.Forms.Label
    Friend WithEvents lblKanseihinNm1 As System.Windows.Forms.Label
    Friend WithEvents lblJyuInfo As System.Windows.Forms.Label
    Friend WithEvents txtJyuNo_Hd As Ctl_GcColorText
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radPrdState_Finish As Ctl_ColorRadio
    Friend WithEvents lblSoukoRm As System.Windows.Forms.Label
    Friend WithEvents lblSoukoCd_Title As System.Windows.Forms.Label
    Friend WithEvents txtEndYmd As Ctl_GcColorDate
    Friend WithEvents lblEndYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtStartYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblStartYmd_Title As System.Windows.Forms.Label
End Class
