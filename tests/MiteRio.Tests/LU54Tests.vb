Imports Xunit

''' <summary>
''' LU54 伝票リレー一覧表: 基準伝票(受注)の明細と、そのリレー先(売上)を取り込む(MDL_LU54_001、画面の GetDenData と同じ呼び方)
''' </summary>
Public Class LU54Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        ' Leftover rows from an interrupted run are removed before inserting the same keys.
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, ZEIDEN_FL) VALUES ('0001', 'Z54', 0)")
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('0001', 'LU54TOK', 'LU54得意先')")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD) VALUES ('0001', 'LU54HIN')")
        ' JYU_NO is stored as 9 characters: three spaces before the six digits.
        FK01.gcnnMain.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD) VALUES " &
                             "('0001', 954001, '   954001', '20240610', 'LU54TOK'), ('0001', 954002, '   954002', '20240611', 'LU54TOK')")
        FK01.gcnnMain.RunSql("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JYU_NO, JMEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR) VALUES " &
                             "('0001', 954001, '   954001', 1, 1, 'Z54', 'LU54HIN', '受注品A', 10), " &
                             "('0001', 954002, '   954002', 1, 1, 'Z54', 'LU54HIN', '受注品B', 20)")
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD) VALUES ('0001', 954101, 954101, '20240615', 'LU54TOK')")
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR, TANKA, KIN, JDATA_NO, JMEI_SEQ) VALUES " &
                             "('0001', 954101, 1, 1, 'Z54', 'LU54HIN', '受注品A', 4, 100, 400, 954001, 1)")
    End Sub

    Private Sub Cleanup()
        ' Sale and order details are deleted before their headers.
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 954101")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 954101")
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (954001, 954002)")
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (954001, 954002)")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'LU54HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'LU54TOK'")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z54'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>画面の GetDenData と同じ：受注基準、伝票No・日付の範囲</summary>
    Private Sub SetJoken(ByVal PI_YmdFr As String, ByVal PI_YmdTo As String)
        ' m_Joken is shared module state, so it is reset before each test's conditions.
        MDL_LU54_Main.m_Joken.Initialize()
        MDL_LU54_Main.m_Joken.Tyohyo = MDL_LU54_001.TaisyoSyu.Jyu
        ' "{0, 9}" right-aligns to width 9, so "954001" becomes three spaces plus the digits. That
        ' is the same form as the stored JYU_NO.
        MDL_LU54_Main.m_Joken.DenNoFr = String.Format("{0, " & 9 & "}", "954001")
        MDL_LU54_Main.m_Joken.DenNoTo = String.Format("{0, " & 9 & "}", "954002")
        MDL_LU54_Main.m_Joken.DenYmdFr = PI_YmdFr
        MDL_LU54_Main.m_Joken.DenYmdTo = PI_YmdTo
        MDL_LU54_Main.m_Joken.DenJigyouCd = ""
        ' Each test gets a fresh processing window with its three step captions, set before the
        ' module functions are called.
        MDL_LU54_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, {"基準伝票データ取得中", "リレーデータ取得中", "データ表示中"})
    End Sub

    <Fact>
    Public Sub Search_reads_the_order_lines_and_their_sales_relay()
        SetJoken("20240601", "20240630")
        Dim ds As New DataSet, msg As String = ""
        ' FncMakeKijunDenTbl is expected to add a table named TAISYO to ds, holding one row per
        ' base order line.
        Assert.True(MDL_LU54_001.FncMakeKijunDenTbl(ds, msg) = 0, msg)
        Dim taisyo As DataTable = ds.Tables("TAISYO")
        Assert.Equal(2, taisyo.Rows.Count)
        Assert.Equal(954001, CInt(taisyo.Rows(0)("DATA_NO")))
        Assert.Equal(10D, CDec(taisyo.Rows(0)("ZAN_SUR")))
        Assert.Equal(954002, CInt(taisyo.Rows(1)("DATA_NO")))

        ' GetData_Uri runs on the same DataSet after TAISYO is built, and is expected to add the
        ' URI table.
        Assert.True(MDL_LU54_001.GetData_Uri(ds, msg) = 0, msg)
        ' Rows with Relay_DATA_NO 0 have no relay. Only order 954001 has one, so exactly one row
        ' is left.
        Dim uri As DataRow() = ds.Tables("URI").Select("Relay_DATA_NO <> 0")
        Assert.Single(uri)
        Assert.Equal(954001, CInt(uri(0)("Kijun_DATA_NO")))
        Assert.Equal(954101, CInt(uri(0)("Relay_DATA_NO")))
        Assert.Equal(400D, CDec(uri(0)("Relay_KIN")))
    End Sub

    <Fact>
    Public Sub Search_outside_the_date_range_finds_no_base_slips()
        ' A range a year before every seeded order still returns 0, with an empty TAISYO table
        ' instead of an error.
        SetJoken("20230101", "20230131")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LU54_001.FncMakeKijunDenTbl(ds, msg) = 0, msg)
        Assert.Equal(0, ds.Tables("TAISYO").Rows.Count)
    End Sub

End Class
