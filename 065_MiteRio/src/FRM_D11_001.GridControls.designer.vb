Partial Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents mnuHint As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents pnlBd_Spd As Panel
    Friend WithEvents txtEditorStr_Cd As Ctl_GcColorText
    Friend WithEvents cboEditor_Tani As Ctl_GcColorCombo
    Friend WithEvents cboEditor_Hinsyu As Ctl_GcColorCombo
    Friend WithEvents cboEditor_Denku As Ctl_GcColorCombo
    Friend WithEvents txtEditorYmd As Ctl_GcColorDate
    Friend WithEvents txtEditorNum As Ctl_GcColorNum
    Friend WithEvents txtEditorStr_Nm As Ctl_GcColorText
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents bgwKick As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkKeijoFl As Ctl_ColorCheck
    Friend WithEvents pnlHdLine_2 As Panel
    Friend WithEvents txtHaitYmd As Ctl_GcColorDate
    Friend WithEvents lblHaitYmd As Label
    Friend WithEvents txtJyuNo As Ctl_GcColorText
    Friend WithEvents lblJyuNo_Title As Label
    Friend WithEvents cboEditor_Syukka As Ctl_GcColorCombo
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlGenkakeFl As Panel
    Friend WithEvents radGenkakeFl_Cash As Ctl_ColorRadio
End Class
