Imports Xunit

''' <summary>
''' DL03 受注ラベル発行: 受注のラベル明細の読み込み(MDL_DL03_001、画面と同じ呼び方: m_Joken に条件、GetData_Denpyo)
''' </summary>
Public Class DL03Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' Order 990301 is dated 20980102 and order 990302 is dated 20980103. The date tests below
        ' depend on these two days.
        FK01.gcnnMain.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD) VALUES " &
                             "('0001', 990301, 'TDL03A', '20980102', 'TDL03'), ('0001', 990302, 'TDL03B', '20980103', 'TDL03')")
        '受注A: ラベル(410, 420)と、ラベルでない明細(110)。受注B: ラベル1行
        FK01.gcnnMain.RunSql("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, LINE_NO, DENKU_CD, HIN_CD) VALUES " &
                             "('0001', 990301, 1, 2, '420', 'TDL03A2'), ('0001', 990301, 2, 1, '410', 'TDL03A1'), " &
                             "('0001', 990301, 3, 3, '110', 'TDL03A3'), ('0001', 990302, 1, 1, '410', 'TDL03B1')")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (990301, 990302)")
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (990301, 990302)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Function Load() As String()
        Dim ds As New DataSet
        Dim msg As String = ""
        Assert.True(MDL_DL03_001.GetData_Denpyo(ds, msg) = 0, msg)
        ' HIN_CD values are trimmed before comparing, so column padding does not affect the
        ' expected arrays.
        Return ds.Tables("Denpyo").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("HIN_CD")).Trim).ToArray()
    End Function

    <Fact>
    Public Sub An_order_passed_by_data_number_gives_only_its_label_lines_in_line_order()
        ' m_Joken is shared across tests, so each test resets it before setting its own
        ' conditions.
        MDL_DL03_Main.m_Joken.Initialize()
        '受注入力からの即発行: JDATA_NO だけが渡る(他の条件は無視される)
        MDL_DL03_Main.m_Joken.JDataNo = "990301"
        ' A date range starting at 20980103 would exclude 990301, which is dated 20980102. Getting
        ' its lines back shows the data number takes precedence.
        MDL_DL03_Main.m_Joken.JyuYmdFr = "20980103"
        ' JMEI_SEQ 1 has LINE_NO 2 and JMEI_SEQ 2 has LINE_NO 1. TDL03A1 comes first because lines
        ' follow LINE_NO, not insertion order. The 110 line is absent.
        Assert.Equal(New String() {"TDL03A1", "TDL03A2"}, Load())
    End Sub

    <Fact>
    Public Sub A_search_by_date_lists_the_label_lines_of_every_order_newest_first()
        MDL_DL03_Main.m_Joken.Initialize()
        MDL_DL03_Main.m_Joken.JyuYmdFr = "20980101"
        MDL_DL03_Main.m_Joken.JyuYmdTo = "20980103"
        ' Newest first puts 990302 (TDL03B1) ahead of 990301. 990301's label lines follow in
        ' LINE_NO order. Narrowing the end date to 20980102 drops 990302.
        Assert.Equal(New String() {"TDL03B1", "TDL03A1", "TDL03A2"}, Load())
        MDL_DL03_Main.m_Joken.JyuYmdTo = "20980102"
        Assert.Equal(New String() {"TDL03A1", "TDL03A2"}, Load())
    End Sub

End Class
