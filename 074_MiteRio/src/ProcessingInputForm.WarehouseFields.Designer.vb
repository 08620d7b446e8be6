Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    Friend WithEvents txtZai_Sunpou1_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText5 As Ctl_GcColorText
    Friend WithEvents txtZai_Kikaku_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText4 As Ctl_GcColorText
    Friend WithEvents txtZai_HinNm_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText3 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText1 As Ctl_GcColorText
    Friend WithEvents txtZai_LotNo_1 As Ctl_GcColorText
    Friend WithEvents txtZai_LineNo_1 As Ctl_GcColorText
    Friend WithEvents lblTotal_ScrapKin_Title As Label
    Friend WithEvents lblTotal_ZaiJur As Label
    Friend WithEvents lblTotal_ZaiJur_Title As Label
    Friend WithEvents lblTotal_ZaiInsu As Label
    Friend WithEvents lblTotal_ZaiInsu_Title As Label
    Friend WithEvents Ctl_GcColorText11 As Ctl_GcColorText
    Friend WithEvents pnlSetumei As Panel
    Friend WithEvents pnlSokuden As Panel
    Friend WithEvents lblSetumei As Label
    Friend WithEvents chkSokudenSijisyo As Ctl_ColorCheck
    Friend WithEvents txtZai_SoukoCd_5 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoCd_4 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoCd_3 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoCd_2 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoCd_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText16 As Ctl_GcColorText
    Friend WithEvents DropDownButton19 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton18 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton17 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton16 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton15 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton24 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton23 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton22 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton21 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton20 As GrapeCity.Win.Editors.DropDownButton
End Class
