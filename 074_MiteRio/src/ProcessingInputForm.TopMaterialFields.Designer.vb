Partial Class ProcessingInputForm
    Inherits FRM_COM01_001
#Region "Windows フォーム デザイナで生成されたコード "

    Friend WithEvents txtZai_Sunpou4_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou2_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou1_2 As Ctl_GcColorNum
    Friend WithEvents SpecificationSecond As Ctl_GcColorText
    Friend WithEvents txtZai_HinNm_2 As Ctl_GcColorText
    Friend WithEvents txtZai_LotNo_2 As Ctl_GcColorText
    Friend WithEvents txtZai_LineNo_2 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText67 As Ctl_GcColorText
    Friend WithEvents txtZai_LotRenban_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText66 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoRm_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText65 As Ctl_GcColorText
    Friend WithEvents txtZai_Bikou_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText64 As Ctl_GcColorText
    Friend WithEvents txtZai_Genka_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText63 As Ctl_GcColorText
    Friend WithEvents txtZai_Gentanka_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText62 As Ctl_GcColorText
    Friend WithEvents txtZai_GtankaKbn_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText61 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText10 As Ctl_GcColorText
    Friend WithEvents txtZai_Jur_1 As Ctl_GcColorNum
    Friend WithEvents txtZai_Insu_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText8 As Ctl_GcColorText
    Friend WithEvents txtZai_Sunpou4_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText7 As Ctl_GcColorText
    Friend WithEvents txtZai_Sunpou2_1 As Ctl_GcColorNum
#End Region
End Class
