Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    Friend WithEvents txtZai_Gentanka_3 As Ctl_GcColorNum
    Friend WithEvents txtZai_GtankaKbn_3 As Ctl_GcColorText
    Friend WithEvents txtZai_Jur_3 As Ctl_GcColorNum
    Friend WithEvents txtZai_Insu_3 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou4_3 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou2_3 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou1_3 As Ctl_GcColorNum
    Friend WithEvents SpecificationThird As Ctl_GcColorText
    Friend WithEvents txtZai_HinNm_3 As Ctl_GcColorText
    Friend WithEvents txtZai_LotNo_3 As Ctl_GcColorText
    Friend WithEvents txtZai_LineNo_3 As Ctl_GcColorText
    Friend WithEvents txtZai_LotRenban_2 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoRm_2 As Ctl_GcColorText
    Friend WithEvents txtZai_Bikou_2 As Ctl_GcColorText
    Friend WithEvents txtZai_Genka_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Gentanka_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_GtankaKbn_2 As Ctl_GcColorText
    Friend WithEvents txtZai_Jur_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Insu_2 As Ctl_GcColorNum
End Class
