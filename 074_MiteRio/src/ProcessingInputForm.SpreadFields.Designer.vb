Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    Friend WithEvents txtEditorStr_Nm As Ctl_GcColorText
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DetailSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents pnlBd_Total As Panel
    Friend WithEvents lblTotal_ScrapTnk_Title As Label
    Friend WithEvents lblTotal_ScrapJur As Label
    Friend WithEvents lblTotal_ScrapJur_Title As Label
    Friend WithEvents lblTotal_MeiJur As Label
    Friend WithEvents lblTotal_MeiJur_Title As Label
    Friend WithEvents lblTotal_MeiInsu As Label
    Friend WithEvents lblTotal_MeiInsu_Title As Label
    Friend WithEvents txtZai_LotRenban_5 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoRm_5 As Ctl_GcColorText
    Friend WithEvents txtZai_Bikou_5 As Ctl_GcColorText
    Friend WithEvents txtZai_Genka_5 As Ctl_GcColorNum
    Friend WithEvents txtZai_Gentanka_5 As Ctl_GcColorNum
    Friend WithEvents txtZai_GtankaKbn_5 As Ctl_GcColorText
    Friend WithEvents txtZai_Jur_5 As Ctl_GcColorNum
    Friend WithEvents txtZai_Insu_5 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou4_5 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou2_5 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou1_5 As Ctl_GcColorNum
    Friend WithEvents SpecificationBox As Ctl_GcColorText
    Friend WithEvents txtZai_HinNm_5 As Ctl_GcColorText
End Class
