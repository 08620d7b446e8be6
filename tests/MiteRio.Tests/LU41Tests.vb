Imports Xunit

''' <summary>
''' LU41 売上分析表: 条件から得意先別の順位表を取得する(F5)、TOP件数を超えた分をその他にまとめる、Excel出力(F10)、
''' 集計期間の必須チェック (FRM_LU41_001 / MDL_LU41_002、画面と同じ呼び方)
''' </summary>
Public Class LU41Tests
    Implements IDisposable

    ''' <summary>
    ''' Seeds code Z41, two M32_TOKSK rows and three sales slips: two in January 2030, and one in
    ''' January 2029 for the prior-year column.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, ZEIDEN_FL) VALUES ('0001', 'Z41', N'テスト売上', 0)")
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, SEQSK_CD, TOKSK_RM, TOKSK_SYUBETU) VALUES " &
                             "('0001', 'TLU41A', 'TLU41A', N'テスト得意先Ａ', 0), ('0001', 'TLU41B', 'TLU41B', N'テスト得意先Ｂ', 0)")
        ' 当期(2030/01): A 3000(原価1800) / B 1000(原価600)、前年(2029/01): A 2000
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, KEIJO_FL, TOKSK_CD) VALUES " &
                             "('0001', 99411, '20300110', 1, 'TLU41A'), ('0001', 99412, '20300115', 1, 'TLU41B'), " &
                             "('0001', 99413, '20290110', 1, 'TLU41A')")
        ' Figures: TLU41A has 3000 − 1800 = 1200 in gross profit, TLU41B has 1000 − 600 = 400, and
        ' the prior-year sales of TLU41A are 2000.
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, DENKU_CD, HIN_CD, ZEIOFF, GEN_ZEIOFF, INSU) VALUES " &
                             "('0001', 99411, 1, 'Z41', 'TLU41H', 3000, 1800, 3), ('0001', 99412, 1, 'Z41', 'TLU41H', 1000, 600, 1), " &
                             "('0001', 99413, 1, 'Z41', 'TLU41H', 2000, 1200, 2)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99411, 99412, 99413)")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99411, 99412, 99413)")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TLU41A', 'TLU41B')")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z41'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Resets m_Joken, and SubShowJoken puts it on the form. The fields are then overwritten, and
    ''' SubGetJoken copies them back. The FncErrCheck result is returned so that each test can check
    ''' it.
    ''' </summary>
    Private Function SetJoken(ByVal frm As FRM_LU41_001, ByVal PI_KikanFr As String, ByVal PI_TopKensu As Integer) As Integer
        MDL_LU41_Main.m_Joken.Initialize()
        frm.SubShowJoken()
        frm.txtKikanFr.Text = PI_KikanFr
        frm.txtKikanTo.Text = "20300131"
        frm.txtKikanFrZen.Text = "20290101"
        frm.txtKikanToZen.Text = "20290131"
        ' A TopKensu of 0 lists every customer. A TopKensu of 1 keeps only the first and folds the
        ' rest into その他.
        frm.txtTopKensu.Text = CStr(PI_TopKensu)
        frm.chkJogai0.Checked = True
        frm.SubGetJoken()
        Dim msg As String = ""
        Return frm.FncErrCheck(msg)
    End Function

    <Fact>
    Public Sub Search_ranks_customers_by_sales_with_share_and_growth()
        Using frm As New FRM_LU41_001
            Assert.Equal(0, SetJoken(frm, "20300101", 0))
            Dim ds As DataSet = Nothing, msg As String = ""
            Assert.True(frm.FncGetData(ds, msg) = 0, msg)
            Dim dt As DataTable = ds.Tables(0)
            ' Even with a TopKensu of 0, four rows come back: an empty その他 row appears before 合計.
            Assert.Equal(4, dt.Rows.Count)              'A, B, その他, 合計
            Assert.Equal("TLU41A", CStr(dt.Rows(0)("GRP_CD")).Trim())
            Assert.Equal(1, CInt(dt.Rows(0)("JUNI")))
            Assert.Equal(3000D, CDec(dt.Rows(0)("KOUMOKU_SEL")))
            ' Share: 3000 / 4000 = 75.0%. Growth: 3000 / 2000 = 150.0%.
            Assert.Equal("75.0%", CStr(dt.Rows(0)("KOUSEIHI")))
            Assert.Equal("150.0%", CStr(dt.Rows(0)("NOBIRITU")))
            ' KOUMOKU_HOJO is 3000 − 1800 = 1200.
            Assert.Equal(1200D, CDec(dt.Rows(0)("KOUMOKU_HOJO")))
            Assert.Equal("TLU41B", CStr(dt.Rows(1)("GRP_CD")).Trim())
            Assert.Equal("25.0%", CStr(dt.Rows(1)("KOUSEIHI")))
            ' TLU41B has no prior-year sales, so its growth is an empty string and not 0%.
            Assert.Equal("", CStr(dt.Rows(1)("NOBIRITU")))
            Assert.Equal("合計", CStr(dt.Rows(3)("GRP_CD")))
            Assert.Equal(4000D, CDec(dt.Rows(3)("KOUMOKU_SEL")))
            ' Totals: 3000 + 1000 = 4000 for the current period, and 2000 for the year before.
            Assert.Equal(2000D, CDec(dt.Rows(3)("KOUMOKU_ZEN")))
        End Using
    End Sub

    <Fact>
    Public Sub Search_with_top_count_puts_the_rest_into_other()
        Using frm As New FRM_LU41_001
            Assert.Equal(0, SetJoken(frm, "20300101", 1))
            Dim ds As DataSet = Nothing, msg As String = ""
            Assert.True(frm.FncGetData(ds, msg) = 0, msg)
            Dim dt As DataTable = ds.Tables(0)
            ' Three rows are expected; TLU41A comes first and その他 second.
            Assert.Equal(3, dt.Rows.Count)
            Assert.Equal("TLU41A", CStr(dt.Rows(0)("GRP_CD")).Trim())
            Assert.Equal("その他", CStr(dt.Rows(1)("GRP_CD")))
            Assert.Equal("1件", CStr(dt.Rows(1)("GRP_RM")))
            ' その他 takes the 1000 of TLU41B. TLU41B had no prior-year sales, so KOUMOKU_ZEN is 0.
            Assert.Equal(1000D, CDec(dt.Rows(1)("KOUMOKU_SEL")))
            Assert.Equal(0D, CDec(dt.Rows(1)("KOUMOKU_ZEN")))
        End Using
    End Sub

    <Fact>
    Public Sub Excel_output_writes_the_ranking_to_a_file()
        Using frm As New FRM_LU41_001
            Assert.Equal(0, SetJoken(frm, "20300101", 0))
            Dim ds As DataSet = Nothing, msg As String = ""
            Assert.True(frm.FncGetData(ds, msg) = 0, msg)
            Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "LU41Test.xlsx")
            If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
            ' FncOutExcel takes the whole DataSet and writes it to the path; the file is then read
            ' back with EPPlus.
            Assert.True(frm.FncOutExcel(ds, fileNm, msg) = 0, msg)
            Using pkg As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(fileNm))
                Dim ws = pkg.Workbook.Worksheets(1)
                ' The header is on row 3 and the first ranked row on row 4, with the code in
                ' column 2 and current sales in column 5.
                Assert.Equal("コード", CStr(ws.Cells(3, 2).Value))
                Assert.Equal("TLU41A", CStr(ws.Cells(4, 2).Value).Trim())
                Assert.Equal(3000D, CDec(ws.Cells(4, 5).Value))
            End Using
            IO.File.Delete(fileNm)
        End Using
    End Sub

    <Fact>
    Public Sub Empty_period_is_refused()
        Using frm As New FRM_LU41_001
            ' With an empty KikanFr, FncErrCheck returns MDL_LU41_Main.HAJIME instead of 0.
            Assert.Equal(MDL_LU41_Main.HAJIME, SetJoken(frm, "", 0))
        End Using
    End Sub

End Class
