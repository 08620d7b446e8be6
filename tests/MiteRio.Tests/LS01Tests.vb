Imports Xunit

''' <summary>
''' LS01 発注明細表: 発注データの明細・合計の取得(MDL_LS01_001、画面と同じ呼び方)
''' </summary>
Public Class LS01Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM) VALUES ('0001', 'LS01SIR', N'発注テスト仕入先', N'発注テスト')")
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DENKU_RM, DEN_BNR_CD) VALUES ('0001', 'L1X', N'発注テスト', N'発注テスト', '3')")
        FK01.gcnnMain.RunSql("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, DEN_YMD, SIRSK_CD, SIRSK_NM1) VALUES " &
                             "('0001', 98201, '98201', '19990105', 'LS01SIR', N'発注テスト仕入先'), ('0001', 98202, '98202', '19990106', 'LS01SIR', N'発注テスト仕入先')")
        FK01.gcnnMain.RunSql("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HTU_NO, HMEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR, INSU, TANKA, KIN) VALUES " &
                             "('0001', 98201, '98201', 1, 1, 'L1X', 'LS01HIN', N'テスト品', 10, 10, 100, 1000), " &
                             "('0001', 98202, '98202', 1, 1, 'L1X', 'LS01HIN', N'テスト品', 5, 5, 200, 1000)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D22_HTU_BD WHERE KAISYA_CD = '0001' AND HDATA_NO IN (98201, 98202)")
        FK01.gcnnMain.RunSql("DELETE FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND HDATA_NO IN (98201, 98202)")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'L1X'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'LS01SIR'")
        FK01.gcnnMain.RunSql("DELETE FROM WLS01_HATTYU_NYUUKA WHERE KAISYA_CD = '0001' AND TANID = '" & ProgramRunner.C_TANMATU & "'")
    End Sub

    Private ReadOnly m_owner As New Form

    Public Sub Dispose() Implements IDisposable.Dispose
        If MDL_LS01_Main.m_frmSyori IsNot Nothing Then
            MDL_LS01_Main.m_frmSyori.Close()
            MDL_LS01_Main.m_frmSyori = Nothing
        End If
        m_owner.Dispose()
        Cleanup()
    End Sub

    ''' <summary>画面の条件選択と同じく既定条件を組み、発注日で今回のデータに絞る</summary>
    Private Sub SetJoken(ByVal PI_JokenNm As String)
        Dim msg As String = ""
        Assert.True(MDL_LS01_001.SetDefaultJoken(PI_JokenNm, msg) = 0, msg)
        MDL_LS01_Main.m_curJoken.DenYmdFr = "19990101"
        MDL_LS01_Main.m_curJoken.DenYmdTo = "19990131"
        '処理中フォーム(画面の検索と同じく、集計中の進捗表示に使う)
        MDL_LS01_Main.m_frmSyori = New FRM_COM09_001(m_owner, True, {"データ取得中", "データ表示中"})
    End Sub

    <Fact>
    Public Sub GetData_lists_the_order_lines_of_the_period()
        SetJoken("仕入先別発注明細表(１行形式)")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LS01_001.GetData(MDL_LS01_Main.m_curJoken, ds, msg) = 0, msg)
        Assert.Equal(2, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub GetGokeiData_totals_the_order_lines()
        SetJoken("発注合計表")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LS01_001.GetGokeiData(MDL_LS01_Main.m_curJoken, ds, msg) = 0, msg)
        '仕入先1件の行と、その計・総合計の行
        Assert.Equal(3, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub SetDefaultJoken_refuses_an_unknown_name()
        Dim msg As String = ""
        Assert.True(MDL_LS01_001.SetDefaultJoken("LS01存在しない条件", msg) < 0)
    End Sub

    <Fact>
    Public Sub Syosai_dialog_OK_writes_the_changed_condition_back()
        Dim msg As String = ""
        Const C_JOKEN As String = "仕入先別発注明細表(１行形式)"
        MDL_LS01_Main.m_defaultJoken.Clear()
        MDL_LS01_Main.m_defaultJoken.Add(C_JOKEN)
        Assert.True(MDL_LS01_001.SetDefaultJoken(C_JOKEN, msg) = 0, msg)
        Using frm As New FRM_LS01_002(C_JOKEN)
            Assert.NotEqual(DialogResult.Abort, frm.DialogResult)
            '詳細設定で発注No範囲と納品状態を変えて OK
            frm.txtHtuNoFr.Text = "98201"
            frm.txtHtuNoTo.Text = "98202"
            frm.radNouhinZan.Checked = True
            frm.Show(m_owner)
            frm.btnOk.PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
        Assert.Equal(C_JOKEN, MDL_LS01_Main.m_curJoken.JokenNm)
        Assert.Equal("98201", MDL_LS01_Main.m_curJoken.HtuNoFr)
        Assert.Equal("98202", MDL_LS01_Main.m_curJoken.HtuNoTo)
        Assert.Equal(MDL_LS01_001.enmJokenNouhin.Zan, MDL_LS01_Main.m_curJoken.NouhinState)
        Assert.True(MDL_LS01_Main.m_curJoken.Hyoji_1.Count > 0)
    End Sub

    <Fact>
    Public Sub Print_and_Excel_output_write_the_order_lines_with_the_company_total()
        'FK01_Initialize が会社マスタから会社略名を読む(見出しと総合計の行)
        Dim msg As String = ""
        Assert.True(FK01.FK01_SetKaisyaNm(msg) = 0, msg)
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "発注明細表.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LS01", "発注明細表"), frm As New FRM_LS01_001
            frm.Show()
            frm.txtDenYmdFr.Text = "19990101"
            frm.txtDenYmdTo.Text = "19990131"
            frm.txtSirskCd.Text = "LS01SIR"
            frm.btnSearch.PerformClick()
            frm.chkPreview.Checked = False
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
            Assert.Contains("98201", cells)
            Assert.Contains("98202", cells)
            Assert.Contains("見手理尾", cells)
            Assert.Contains("見手理尾 計", cells)
            Assert.Contains("15", cells)       '員数の合計
            'エクセル(F11): 帳票を作ってから一覧をブックに書く
            frm.btnF11.PerformClick()
            Dim xls As List(Of String) = ReportOutput.CellTexts(ReportOutput.NewestXlsx(FK01.gstrMyTmpDirNm, frm.cboJoken.Text))
            Assert.Contains("98201", xls)
            Assert.Contains("98202", xls)
        End Using
    End Sub

End Class
