Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    Friend WithEvents txtZai_LotNo_5 As Ctl_GcColorText
    Friend WithEvents txtZai_LineNo_5 As Ctl_GcColorText
    Friend WithEvents txtZai_LotRenban_4 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoRm_4 As Ctl_GcColorText
    Friend WithEvents txtZai_Bikou_4 As Ctl_GcColorText
    Friend WithEvents txtZai_Genka_4 As Ctl_GcColorNum
    Friend WithEvents txtZai_Gentanka_4 As Ctl_GcColorNum
    Friend WithEvents txtZai_GtankaKbn_4 As Ctl_GcColorText
    Friend WithEvents txtZai_Jur_4 As Ctl_GcColorNum
    Friend WithEvents txtZai_Insu_4 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou4_4 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou2_4 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou1_4 As Ctl_GcColorNum
    Friend WithEvents txtZai_Kikaku_4 As Ctl_GcColorText
    Friend WithEvents txtZai_HinNm_4 As Ctl_GcColorText
    Friend WithEvents txtZai_LotNo_4 As Ctl_GcColorText
    Friend WithEvents txtZai_LineNo_4 As Ctl_GcColorText
    Friend WithEvents txtZai_LotRenban_3 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoRm_3 As Ctl_GcColorText
    Friend WithEvents txtZai_Bikou_3 As Ctl_GcColorText
    Friend WithEvents txtZai_Genka_3 As Ctl_GcColorNum
End Class
