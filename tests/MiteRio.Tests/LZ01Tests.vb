Imports Xunit

''' <summary>
''' LZ01 入出庫明細表: 明細表・合計表の集計、エクスポートデータ、詳細設定(条件保存)を画面と同じ呼び方で
''' </summary>
Public Class LZ01Tests
    Implements IDisposable

    ''' <summary>
    ''' Name of the saved condition whose entries Cleanup removes from C15_UNYO.
    ''' </summary>
    Private Const C_JOKEN_NM As String = "LZ01テスト条件"

    Public Sub New()
        ProgramRunner.InitFK01()
        ' The global program ID is set to the LZ01 value before any module call, so those calls
        ' run as under the LZ01 screen.
        FK01.gstrPgID = MDL_LZ01_Main.C_PG_ID
        Cleanup()
        ' Slip 99401 (code 711) receives into warehouse T1 and slip 99402 (code 712) issues from
        ' it. Both are dated December 2099.
        FK01.gcnnMain.RunSql("INSERT INTO D41_NYUSYU_HD (KAISYA_CD, DATA_NO, DEN_YMD, DEN_NO, DENKU_CD, NYUSOUKO_CD, SYUSOUKO_CD) VALUES " &
                             "('0001', 99401, '20991210', 99401, '711', 'T1', ''), ('0001', 99402, '20991211', 99402, '712', '', 'T1')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO D42_NYUSYU_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SOUKO_CD, SUR, INSU, JUR, TANKA, KIN) VALUES " &
                             "('0001', 99401, 1, 1, '711', 'LZ01HIN', N'テスト商品', 'T1', 5, 5, 50, 100, 500), " &
                             "('0001', 99402, 1, 1, '712', 'LZ01HIN', N'テスト商品', 'T1', 3, 3, 30, 100, 300)", 0)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D42_NYUSYU_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99401, 99402)", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99401, 99402)", 0)
        ' 詳細設定で保存した条件(Joken<番号>_*)を消す
        Dim ds As New DataSet
        ' Each saved condition has a name row whose value is this constant. Removing JokenNm from
        ' that row's key leaves its prefix (a key such as Joken3_JokenNm gives Joken3_), and every
        ' key starting with that prefix is deleted, so the whole saved set goes.
        FK01.gcnnMain.ExecuteAdapter("SELECT UNYO_KEY FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'LZ01' AND TAN_CD = '' AND UNYO_VAL = N'" & C_JOKEN_NM & "'", ds, "")
        For Each row As DataRow In ds.Tables(0).Rows
            Dim head As String = CStr(row("UNYO_KEY")).Replace("JokenNm", "")
            Dim keys As New DataSet
            ' The key list is read again for each saved name. A prefix with no other keys deletes
            ' only the name row itself.
            FK01.gcnnMain.ExecuteAdapter("SELECT UNYO_KEY FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'LZ01' AND TAN_CD = ''", keys, "")
            For Each k As DataRow In keys.Tables(0).Rows
                If CStr(k("UNYO_KEY")).StartsWith(head) Then
                    FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'LZ01' AND TAN_CD = '' AND UNYO_KEY = '" & CStr(k("UNYO_KEY")) & "'", 0)
                End If
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Sub SetJoken(ByVal PI_JokenNm As String)
        Dim msg As String = ""
        ' SetDefaultJoken fills the shared m_curJoken with the named report's defaults. The dates
        ' are set afterwards so the period covers all of December 2099, where the seed lies.
        Assert.True(MDL_LZ01_001.SetDefaultJoken(MDL_LZ01_Main.m_curJoken, PI_JokenNm, msg) = 0, msg)
        MDL_LZ01_Main.m_curJoken.DenYmdFr = "20991201"
        MDL_LZ01_Main.m_curJoken.DenYmdTo = "20991231"
    End Sub

    <Fact>
    Public Sub GetData_lists_the_in_and_out_lines_of_the_period()
        ' Rows come in processing-code order: 711 with a received quantity of 5, then 712 with an
        ' issued quantity of 3.
        Dim ds As New DataSet, msg As String = ""
        SetJoken("処理別入出庫明細表")
        Assert.True(MDL_LZ01_001.GetData(MDL_LZ01_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("711", CStr(dt.Rows(0)("SYORI_KBN_CD")))
        Assert.Equal(5D, CDec(dt.Rows(0)("SUR_NYU")))
        Assert.Equal("712", CStr(dt.Rows(1)("SYORI_KBN_CD")))
        Assert.Equal(3D, CDec(dt.Rows(1)("SUR_SYU")))
    End Sub

    <Fact>
    Public Sub GetData_sorts_by_a_product_class_under_its_configured_title()
        ' The class title is global state, so it is put back in Finally even when an assertion
        ' fails.
        Dim keep As String = FK01.gstrHIN_BNR1
        Try
            '並べ替えの一覧は運用設定の分類名称(HIN_BNR1)を出す
            FK01.gstrHIN_BNR1 = "LZ01分類"
            Dim ds As New DataSet, msg As String = ""
            SetJoken("処理別入出庫明細表")
            ' Using the configured title as the first sort key must map to column HIN_BNR_CD1 and
            ' still return both lines.
            MDL_LZ01_Main.m_curJoken.Key(1) = FK01.gstrHIN_BNR1
            Assert.True(MDL_LZ01_001.GetData(MDL_LZ01_Main.m_curJoken, ds, msg) = 0, msg)
            Assert.Equal(2, ds.Tables(0).Rows.Count)
            Assert.Equal("HIN_BNR_CD1", MDL_LZ01_Main.m_curJoken.ColNm_Key(1))
        Finally
            FK01.gstrHIN_BNR1 = keep
        End Try
    End Sub

    <Fact>
    Public Sub GetGokeiData_totals_in_and_out()
        Dim ds As New DataSet, msg As String = ""
        SetJoken("入出庫合計表")
        '画面と同じく、集計の前に処理中画面を作る(合計行の集計が中止ボタンを見る)
        MDL_LZ01_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, New String() {"データ取得中"})
        Assert.True(MDL_LZ01_001.GetGokeiData(MDL_LZ01_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.True(dt.Rows.Count > 0)
        '最後の行は会社計: 入庫 5、出庫 3
        Dim total As DataRow = dt.Rows(dt.Rows.Count - 1)
        Assert.EndsWith("計＊", CStr(total("KEY1_CD")))
        Assert.Equal(5D, CDec(total("INSU_NYU")))
        Assert.Equal(3D, CDec(total("INSU_SYU")))
        ' The progress form is disposed and the shared field cleared so that no later test finds
        ' it set.
        MDL_LZ01_Main.m_frmSyori.Dispose()
        MDL_LZ01_Main.m_frmSyori = Nothing
    End Sub

    <Fact>
    Public Sub GetExportData_reads_the_chosen_columns()
        Dim ds As New DataSet, msg As String = ""
        SetJoken("処理別入出庫明細表")
        ' Each export column pairs a display name, the SQL expression to read and the result
        ' column name. HIN_CD is the name checked in the result.
        Dim c1 As New FK12.gtypExpCol With {.JpnColNm = "伝票No", .SqlColNm = "NH.DEN_NO ", .SaveColNm = "DEN_NO"}
        Dim c2 As New FK12.gtypExpCol With {.JpnColNm = "商品コード", .SqlColNm = "NB.HIN_CD ", .SaveColNm = "HIN_CD"}
        ' GetExportData reads this shared column selection. Both seeded lines must come back with
        ' the item code.
        FK12.gusrFK12_ColSelect = {c1, c2}
        Assert.True(MDL_LZ01_001.GetExportData(MDL_LZ01_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(2, dt.Rows.Count)
        Assert.All(dt.Rows.Cast(Of DataRow), Sub(r) Assert.Equal("LZ01HIN", CStr(r("HIN_CD")).Trim))
    End Sub

End Class
