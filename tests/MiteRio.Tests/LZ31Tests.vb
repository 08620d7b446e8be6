Imports Xunit

''' <summary>
''' LZ31 棚卸リスト: 棚卸前・棚卸後(通常商品)の集計(MDL_LZ31_001、画面と同じく m_Joken を設定して呼ぶ)
''' </summary>
Public Class LZ31Tests
    Implements IDisposable

    Private ReadOnly m_oldKaisiYmd As String

    Public Sub New()
        ProgramRunner.InitFK01()
        m_oldKaisiYmd = FK01.gunyZAIKO_KAISI_YMD
        FK01.gunyZAIKO_KAISI_YMD = "20000101"
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, LOT_FL, ZAIKO_YOUHI) VALUES " &
                             "('0001', 'LZ31HINA', 'LZ31商品A', 0, 1), ('0001', 'LZ31HINB', 'LZ31商品B', 0, 1)")
        ' A: 入庫10、棚卸日に調整-3(713)  B: 入庫4のみ
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR, JUR) VALUES " &
                             "('0001', 'TZ31', 'LZ31HINA', '20240501', '20240501', '1', 99311, 1, '110', 10, 20), " &
                             "('0001', 'TZ31', 'LZ31HINA', '20240531', '20240531', '1', 99312, 1, '713', -3, -6), " &
                             "('0001', 'TZ31', 'LZ31HINB', '20240502', '20240502', '1', 99313, 1, '110', 4, 8), " &
                             "('0001', 'TZ31', 'LZ31HINB', '20240601', '20240601', '1', 99314, 1, '110', 100, 100)")
        MDL_LZ31_Main.m_Joken.Initialize()
        MDL_LZ31_Main.m_Joken.TanaYmd = "20240531"
        MDL_LZ31_Main.m_Joken.SoukoCd = "TZ31"
        MDL_LZ31_Main.m_Joken.HinCdFr = "LZ31HINA"
        MDL_LZ31_Main.m_Joken.HinCdTo = "LZ31HINB"
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TZ31' AND HIN_CD IN ('LZ31HINA', 'LZ31HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('LZ31HINA', 'LZ31HINB')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gunyZAIKO_KAISI_YMD = m_oldKaisiYmd
        MDL_LZ31_Main.m_Joken.Initialize()
    End Sub

    <Fact>
    Public Sub GetTanaMae_sums_stock_up_to_the_count_date_without_the_count_adjustment()
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LZ31_001.GetTanaMae_LotFl_Nomal(ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("LZ31HINA", CStr(dt.Rows(0)("HIN_CD")))
        Assert.Equal(10D, CDec(dt.Rows(0)("CYO_SUR")))
        Assert.Equal("LZ31商品A", CStr(dt.Rows(0)("HIN_NM")))
        Assert.Equal("LZ31HINB", CStr(dt.Rows(1)("HIN_CD")))
        Assert.Equal(4D, CDec(dt.Rows(1)("CYO_SUR")))
    End Sub

    <Fact>
    Public Sub GetTanaAto_shows_counted_stock_and_difference()
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LZ31_001.GetTanaAto_LotFl_Nomal(ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("LZ31HINA", CStr(dt.Rows(0)("HIN_CD")))
        Assert.Equal(7D, CDec(dt.Rows(0)("JIT_SUR")))
        Assert.Equal(-3D, CDec(dt.Rows(0)("SAI_SUR")))
        Assert.Equal(10D, CDec(dt.Rows(0)("CYO_SUR")))
        Assert.Equal(0D, CDec(dt.Rows(1)("SAI_SUR")))
        Assert.Equal(4D, CDec(dt.Rows(1)("CYO_SUR")))
    End Sub

    <Fact>
    Public Sub GetTanaAto_with_Jogai_Sur0_keeps_only_rows_with_a_difference()
        MDL_LZ31_Main.m_Joken.Jogai_Sur0 = True
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LZ31_001.GetTanaAto_LotFl_Nomal(ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("LZ31HINA", CStr(dt.Rows(0)("HIN_CD")))
    End Sub

End Class
