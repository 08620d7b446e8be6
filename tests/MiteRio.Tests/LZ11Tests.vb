Imports Xunit

''' <summary>
''' LZ11 商品在庫一覧表: 基準日までの入出庫を品ごとに集計する(MDL_LZ11_001.GetData、画面と同じ m_Joken の渡し方)
''' </summary>
Public Class LZ11Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, ZAIKO_YOUHI, LOT_FL, TANA_HOU, SUR_KANRI_KBN, SUR_HGEN_TNK_NUKI) VALUES " &
                             "('0001', 'TLZ11HIN', N'テスト品', N'テスト品', 1, 0, 99, 0, 10)")
        '基準日 20980131 の前に 5 と 3、後に 100
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, LOT_RENBAN, LOT_NO, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR, JUR, ZEIOFF) VALUES " &
                             "('0001', 'L1', 'TLZ11HIN', 0, '', '20980110', '20980110', '1', 991101, 1, '110', 5, 0, 0), " &
                             "('0001', 'L1', 'TLZ11HIN', 0, '', '20980131', '20980131', '1', 991102, 1, '110', 3, 0, 0), " &
                             "('0001', 'L1', 'TLZ11HIN', 0, '', '20980201', '20980201', '1', 991103, 1, '110', 100, 0, 0)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ11HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ11HIN'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub Only_rows_on_or_before_the_base_date_are_counted()
        MDL_LZ11_Main.m_Joken.Initialize()
        MDL_LZ11_Main.m_Joken.KijunYmd = "20980131"
        MDL_LZ11_Main.m_Joken.Tyohyo = MDL_LZ11_001.TyohyoSyu.Hin
        MDL_LZ11_Main.m_Joken.HinCdFr = "TLZ11HIN"
        MDL_LZ11_Main.m_Joken.HinCdTo = "TLZ11HIN"
        Dim ds As New DataSet
        Dim sql As String = "", msg As String = ""
        Assert.True(MDL_LZ11_001.GetData(ds, sql, msg) = 0, msg)
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        Dim r As DataRow = ds.Tables(0).Rows(0)
        Assert.Equal("TLZ11HIN", CStr(r("HIN_CD")).Trim)
        Assert.Equal(8D, CDec(r("SUR")))
        '標準原価 10 × 数量
        Assert.Equal(80D, CDec(r("ZEIOFF")))
    End Sub

End Class
