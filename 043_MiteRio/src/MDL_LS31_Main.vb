Module MDL_LS31_Main

    Public m_dsPrint As New DataSet              'レポートデザイン用データセット
    Public m_tclsDesignHaki As FKClass.clsDesignHaki    'FrmDesignMOD　引き渡し用クラス
    ''' <summary>
    ''' Filter settings read by every query builder in this report.
    ''' </summary>
    Public m_Joken As Joken                             '条件
    Public m_CmnDataSelect As FKClass.clsCmnDataSelect  '共通データセレクト用クラス

End Module
