Partial Class OrderInputForm
    Inherits FRM_COM01_001

    Friend WithEvents SpreadPanel As System.Windows.Forms.Panel
    Friend WithEvents txtEditorStr_Cd As MiteRio.Ctl_GcColorText
    Friend WithEvents cboEditor_Tani As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboEditor_Hinsyu As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboEditor_Denku As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtEditorYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtEditorNum As MiteRio.Ctl_GcColorNum
    Friend WithEvents txtEditorStr_Nm As MiteRio.Ctl_GcColorText
    Friend WithEvents DetailSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents bgwKick As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlGenkakeFl As System.Windows.Forms.Panel
    Friend WithEvents radGenkakeFl_Cash As MiteRio.Ctl_ColorRadio
    Friend WithEvents radGenkakeFl_Kake As MiteRio.Ctl_ColorRadio
    Friend WithEvents lblGenkakeFl_Title As System.Windows.Forms.Label
    Friend WithEvents cboEditor_Kazei As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtTokskNm2 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtTokskNm1 As MiteRio.Ctl_GcColorText
    Friend WithEvents mnuRowCopy As ToolStripMenuItem
    Friend WithEvents OrderNoEditor As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
End Class
