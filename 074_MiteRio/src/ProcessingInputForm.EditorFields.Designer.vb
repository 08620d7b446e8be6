Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtNounyuNm2 As Ctl_GcColorText
    Friend WithEvents txtNounyuNm1 As Ctl_GcColorText
    Friend WithEvents txtNounyuCd As Ctl_GcColorText
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblNounyu_Title As Label
    Friend WithEvents lblGotantou_Sama As Label
    Friend WithEvents txtGotantou As Ctl_GcColorText
    Friend WithEvents lblGotantou_Title As Label
    Friend WithEvents chkScrapKinGenkaMinus As Ctl_ColorCheck
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents ProcessTypeNameLabel As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents txtKakouSyuCd As Ctl_GcColorText
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents KakouFlPanel As Panel
    Friend WithEvents radKakouFl_Jisseki As Ctl_ColorRadio
    Friend WithEvents radKakouFl_Irai As Ctl_ColorRadio
    Friend WithEvents StockGroup As GroupBox
    Friend WithEvents StockPanel As Panel
    Friend WithEvents BundleGroup As GroupBox
    Friend WithEvents BundleSpeedPanel As Panel
    Friend WithEvents txtEditorStr_Cd As Ctl_GcColorText
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents cboEditor_Tani As Ctl_GcColorCombo
    Friend WithEvents cboEditor_Hinsyu As Ctl_GcColorCombo
    Friend WithEvents cboEditor_Denku As Ctl_GcColorCombo
    Friend WithEvents txtEditorYmd As Ctl_GcColorDate
    Friend WithEvents txtEditorNum As Ctl_GcColorNum
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
End Class
