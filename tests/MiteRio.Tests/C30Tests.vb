Imports Xunit

''' <summary>
''' C30 データ削除処理: 削除基準日以前の伝票を削除する(VoucherDeleter.DelDenpyo、FRM_C30_001.SubF5Syori と同じ呼び方)
''' </summary>
Public Class C30Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup runs before every test. Cleanup
    ''' runs first so that rows left by an interrupted run cannot cause duplicate-key failures in
    ''' the inserts below.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '見積: 基準日以前の1件(明細2行、履歴1件)と、基準日より後の1件
        FK01.gcnnMain.RunSql("INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD) VALUES " &
                             "('0001', 990301, '990301', '20250110'), ('0001', 990302, '990302', '20250301')")
        ' Estimate 990301 gets two detail rows and 990302 gets one, so the test can check that
        ' every detail row of a deleted header goes while the later estimate keeps its own.
        FK01.gcnnMain.RunSql("INSERT INTO D02_MIT_BD (KAISYA_CD, MDATA_NO, MIT_NO, MMEI_SEQ, LINE_NO) VALUES " &
                             "('0001', 990301, '990301', 1, 1), ('0001', 990301, '990301', 2, 2), ('0001', 990302, '990302', 1, 1)")
        ' Only the estimate dated before the cutoff has a history row, so any row left afterwards
        ' can only come from a missed delete.
        FK01.gcnnMain.RunSql("INSERT INTO DR01_MIT_HD_LOG (KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD) VALUES ('0001', 990301, '990301', '20250110')")
        '入金: 請求締切済みの請求先で、締日が基準日の月以前と、より後
        FK01.gcnnMain.RunSql("INSERT INTO M63_SEQSK_ZAN (KAISYA_CD, SEQSK_CD, ST_SEZN_YMD) VALUES ('0001', 'TC30S', '20250531')")
        ' The customer balance close date 20250531 covers both receipts. What separates them is
        ' the closing date against the cutoff month: 20250131 falls in January, the cutoff month,
        ' while 20250430 is later.
        FK01.gcnnMain.RunSql("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SEQSK_CD, SIME_YMD) VALUES " &
                             "('0001', 990311, 990311, '20250115', 'TC30S', '20250131'), ('0001', 990312, 990312, '20250401', 'TC30S', '20250430')")
        ' Each receipt gets one detail line, so header and detail deletion can be checked
        ' together.
        FK01.gcnnMain.RunSql("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO) VALUES ('0001', 990311, 1), ('0001', 990312, 1)")
        '画面で入力した削除基準日(MDL_Main は他のプログラムにもあるので、C30 のものを名前で引く)
        Type.GetType("MiteRio.MDL_Main, FkHb_C30", True).GetField("m_DelSetlYmd").SetValue(Nothing, "20250131")
    End Sub

    ''' <summary>
    ''' Every delete is keyed to the fixed test numbers and code TC30S, so other data in company
    ''' 0001 is left alone. The payment-test rows are cleared here too, because Cleanup runs for
    ''' every test instance.
    ''' </summary>
    Private Sub Cleanup()
        ' The three estimate tables share the KAISYA_CD and MDATA_NO key, so one statement shape
        ' serves all of them.
        For Each t As String In {"D01_MIT_HD", "D02_MIT_BD", "DR01_MIT_HD_LOG"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND MDATA_NO IN (990301, 990302)")
        Next
        FK01.gcnnMain.RunSql("DELETE FROM M63_SEQSK_ZAN WHERE KAISYA_CD = '0001' AND SEQSK_CD = 'TC30S'")
        For Each t As String In {"D71_NYUKN_HD", "D72_NYUKN_BD"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DATA_NO IN (990311, 990312)")
        Next
        ' Only the payment test inserts this supplier balance row, but clearing it every time
        ' keeps reruns from failing on its key.
        FK01.gcnnMain.RunSql("DELETE FROM M64_SIHSK_ZAN WHERE KAISYA_CD = '0001' AND SIHSK_CD = 'TC30S'")
        For Each t As String In {"D81_SHA_HD", "R21_SIRSHA"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DATA_NO = 990321")
        Next
    End Sub

    ''' <summary>
    ''' Runs after each test, so the seeded rows exist only for one test. The stock test instead
    ''' cleans up its own company in its Finally block.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as an Integer. It serves for COUNT(*) queries and
    ''' also for reading the SUR value of a single matching row. The result code of ExecuteAdapter
    ''' is not checked.
    ''' </summary>
    Private Shared Function Count(ByVal PI_Sql As String) As Integer
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return CInt(ds.Tables(0).Rows(0).Item(0))
    End Function

    <Fact>
    Public Sub Estimates_and_receipts_up_to_the_cutoff_are_deleted_and_later_ones_kept()
        ' DelDenpyo fills msg with its error text, which becomes the assertion message when the
        ' return value is not 0.
        Dim msg As String = ""
        Assert.True(VoucherDeleter.DelDenpyo("見積", msg) = 0, msg)
        ' Estimate 990301 is dated 20250110, on or before the cutoff 20250131, so its header, both
        ' details and its history row must be gone. Estimate 990302, dated 20250301, must stay
        ' with its detail.
        Assert.Equal(0, Count("SELECT COUNT(*) FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND MDATA_NO = 990301"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM D02_MIT_BD WHERE KAISYA_CD = '0001' AND MDATA_NO = 990301"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM DR01_MIT_HD_LOG WHERE KAISYA_CD = '0001' AND MDATA_NO = 990301"))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND MDATA_NO = 990302"))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM D02_MIT_BD WHERE KAISYA_CD = '0001' AND MDATA_NO = 990302"))
        '入金は請求締切済みで締日が基準日の月以前のものだけ(見積の削除は入金に触れない)
        Assert.Equal(2, Count("SELECT COUNT(*) FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (990311, 990312)"))
        ' Receipt 990311 closed on 20250131, inside the cutoff month, so its header and detail are
        ' removed. Receipt 990312 closed on 20250430 and remains.
        Assert.True(VoucherDeleter.DelDenpyo("入金", msg) = 0, msg)
        Assert.Equal(0, Count("SELECT COUNT(*) FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 990311"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 990311"))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 990312"))
    End Sub

    <Fact>
    Public Sub Payment_delete_keeps_purchase_ledger_rows_sharing_its_data_number()
        '支払と仕入は別の採番なので、同じデータNoの仕入の累計(伝票分類 1)が残る
        FK01.gcnnMain.RunSql("INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_SHZN_YMD) VALUES ('0001', 'TC30S', '20250228')")
        ' Payment 990321 is dated 20250110 with closing date 20250131, both inside the supplier
        ' close date of 20250228 seeded above.
        FK01.gcnnMain.RunSql("INSERT INTO D81_SHA_HD (KAISYA_CD, DATA_NO, DEN_YMD, SIHSK_CD, SIME_YMD) VALUES ('0001', 990321, '20250110', 'TC30S', '20250131')")
        ' Both ledger rows carry data number 990321. The final asserts require the row with
        ' DEN_BNR_CD '3' to go and the row with '1' to stay, so the delete must match on the
        ' classification as well as DATA_NO.
        FK01.gcnnMain.RunSql("INSERT INTO R21_SIRSHA (KAISYA_CD, SIHSK_CD, DEN_BNR_CD, DATA_NO, ZEIOFF) VALUES " &
                             "('0001', 'TC30S', '3', 990321, -5000), ('0001', 'TC30S', '1', 990321, 10000)")
        Dim msg As String = ""
        Assert.True(VoucherDeleter.DelDenpyo("支払", msg) = 0, msg)
        Assert.Equal(0, Count("SELECT COUNT(*) FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 990321"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM R21_SIRSHA WHERE KAISYA_CD = '0001' AND DATA_NO = 990321 AND DEN_BNR_CD = '3'"))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM R21_SIRSHA WHERE KAISYA_CD = '0001' AND DATA_NO = 990321 AND DEN_BNR_CD = '1'"))
    End Sub

    <Fact>
    Public Sub Stock_rebuild_keeps_one_balance_row_per_lot_and_warehouse_on_a_second_run()
        '在庫再作成はその会社の在庫全体を書き換えるので、試験用の会社で行う
        Dim kaiSave As String = FK01.gstrKaiCd, ymdSave As String = FK01.gunyZAIKO_KAISI_YMD
        ' Both globals are saved before the change and restored in Finally, so a failing assert
        ' cannot leave later tests running against company T930.
        FK01.gstrKaiCd = "T930"
        Try
            ' The period rows are copied from company 0001. Each setup insert is asserted Ok, so a
            ' T930 row left by an aborted run fails here, not inside the rebuild.
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("INSERT INTO C02_HANB_NDO (KAISYA_CD, SETL_YMD, FROM_YMD, TO_YMD) SELECT 'T930', SETL_YMD, FROM_YMD, TO_YMD FROM C02_HANB_NDO WHERE KAISYA_CD = '0001'"))
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, LOT_FL, TANA_HOU) VALUES ('T930', 'TC30LOT', 1, 21)"))
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("INSERT INTO R33_LOT (KAISYA_CD, LOT_RENBAN, LOT_NO, LOT_IN_YMD, G_TANKA_KBN, KIKAKU) VALUES ('T930', 990331, 'L1', '20250105', 'P', 'K1')"))
            'ロットの入庫(倉庫 T1 に 10)と、倉庫 T2 への移動 4
            Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, LOT_RENBAN, LOT_NO, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR) VALUES " &
                                 "('T930', 'T1', 'TC30LOT', 990331, 'L1', '20250105', '20250105', '1', 990331, 1, '110', 10), " &
                                 "('T930', 'T1', 'TC30LOT', 990331, 'L1', '20250110', '20250110', '8', 990332, 1, 'K01', -4), " &
                                 "('T930', 'T2', 'TC30LOT', 990331, 'L1', '20250110', '20250110', '8', 990332, 2, 'K01', 4)"))
            Dim msg As String = ""
            ' The first run starts at 20250101 with the cutoff 20250131 from the constructor. It
            ' covers all three movements: T1 holds 10 − 4 = 6 and T2 holds 4.
            FK01.gunyZAIKO_KAISI_YMD = "20250101"
            Assert.True(StockRebuilder.SetZaikoZan(msg) = 0, msg)
            '次の回は前回の残高(開始日 = 前回の基準日)から
            FK01.gunyZAIKO_KAISI_YMD = "20250131"
            ' The cutoff is moved to 20250228 through the same reflected field the constructor
            ' sets.
            Type.GetType("MiteRio.MDL_Main, FkHb_C30", True).GetField("m_DelSetlYmd").SetValue(Nothing, "20250228")
            ' The second run starts from the balance written by the first. If it added balances
            ' instead of replacing them, the count below would be 4 rather than 2.
            Assert.True(StockRebuilder.SetZaikoZan(msg) = 0, msg)
            ' DATA_NO = 0 selects the balance rows written by the rebuild, keeping them apart from
            ' the movement rows, which carry real data numbers.
            Dim w As String = " FROM R31_SOUKO_HIN WHERE KAISYA_CD = 'T930' AND DATA_NO = 0 AND LOT_RENBAN = 990331"
            Assert.Equal(2, Count("SELECT COUNT(*)" & w))
            ' Count reads the SUR of the single T1 balance row, cast to int: 6 here.
            Assert.Equal(6, Count("SELECT CAST(SUR AS int)" & w & " AND SOUKO_CD = 'T1'"))
            Assert.Equal(4, Count("SELECT CAST(SUR AS int)" & w & " AND SOUKO_CD = 'T2'"))
        Finally
            FK01.gstrKaiCd = kaiSave
            FK01.gunyZAIKO_KAISI_YMD = ymdSave
            ' Every T930 row is deleted from the tables this test filled, plus WC30_ZAIKO. RunSql
            ' results are ignored, so cleanup carries on past any failure.
            For Each t As String In {"C02_HANB_NDO", "M52_HIN", "R33_LOT", "R31_SOUKO_HIN", "WC30_ZAIKO"}
                FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = 'T930'")
            Next
        End Try
    End Sub

End Class
