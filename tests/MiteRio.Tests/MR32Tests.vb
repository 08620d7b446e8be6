Imports Xunit

''' <summary>
''' MR32 得意先履歴照会: 得意先コードの履歴(MR32_TOKSK_LOG)を、新規・変更前・削除("Main")と変更後("Sub")に分けて
''' 担当者名・得意先ランク名付きで読む(MDL_MR32_001.GetData、FRM_MR32_001.ShowData と同じ呼び方)
''' </summary>
Public Class MR32Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        ' Cleanup runs before the inserts because the fixed codes Z932, TMR32A and TMR32B would
        ' collide with rows left by an interrupted earlier run.
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM) VALUES ('0001', 'Z932', N'テスト営業')")
        FK01.gcnnMain.RunSql("INSERT INTO M39_TOKSK_RANK (KAISYA_CD, TOKSK_RANK_CD, TOKSK_RANK_NM) VALUES ('0001', 'Z932', N'テストランク')")
        ' TMR32A gets LOG_FL 0, 1 and 2. TMR32B has one row so the test can show that GetData
        ' filters by customer code. The LOG_FL 2 row has an empty rank code, which the test
        ' expects to read back as an empty rank name.
        FK01.gcnnMain.RunSql("INSERT INTO MR32_TOKSK_LOG (KAISYA_CD, LOG_FL, TOKSK_CD, TOKSK_NM1, EIG_TNT_CD, TOKSK_RANK_CD, INPMAN) VALUES " &
                             "('0001', 0, 'TMR32A', N'旧名称', 'Z932', 'Z932', 'Z932'), " &
                             "('0001', 1, 'TMR32A', N'旧名称', 'Z932', 'Z932', 'Z932'), " &
                             "('0001', 2, 'TMR32A', N'新名称', 'Z932', '', 'Z932'), " &
                             "('0001', 0, 'TMR32B', N'別得意先', '', '', '')")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM MR32_TOKSK_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TMR32A', 'TMR32B')")
        FK01.gcnnMain.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = '0001' AND TAN_CD = 'Z932'")
        FK01.gcnnMain.RunSql("DELETE FROM M39_TOKSK_RANK WHERE KAISYA_CD = '0001' AND TOKSK_RANK_CD = 'Z932'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub History_of_a_customer_is_split_into_before_and_after()
        Dim ds As DataSet = Nothing, msg As String = ""
        ' GetData returns 0 on success. msg is passed as the assertion text so a failure shows the
        ' reason GetData reported.
        Assert.True(MDL_MR32_001.GetData("TMR32A", ds, msg) = 0, msg)
        Dim main As DataTable = ds.Tables("Main"), subT As DataTable = ds.Tables("Sub")
        ' Main is expected to hold only the LOG_FL 0 and 1 rows of TMR32A, in that order with
        ' LOG_CNTER rising. TMR32B appears in neither table.
        Assert.Equal(2, main.Rows.Count)
        Assert.Equal(0, CInt(main.Rows(0)("LOG_FL")))
        Assert.Equal(1, CInt(main.Rows(1)("LOG_FL")))
        Assert.True(CInt(main.Rows(0)("LOG_CNTER")) < CInt(main.Rows(1)("LOG_CNTER")))
        Assert.Equal("テスト営業", CStr(main.Rows(0)("EIG_TNT_NM")))
        Assert.Equal("テストランク", CStr(main.Rows(0)("TOKSK_RANK_NM")))
        ' INP_NM is looked up in the same staff table as EIG_TNT_NM, since INPMAN was also
        ' inserted as Z932.
        Assert.Equal("テスト営業", CStr(main.Rows(0)("INP_NM")))
        Assert.Equal(1, subT.Rows.Count)
        Assert.Equal("新名称", CStr(subT.Rows(0)("TOKSK_NM1")))
        Assert.Equal("", CStr(subT.Rows(0)("TOKSK_RANK_NM")))
    End Sub

    <Fact>
    Public Sub A_customer_without_history_gives_empty_tables()
        Dim ds As DataSet = Nothing, msg As String = ""
        ' TMR32Z has no log rows. Both tables must still be present in the DataSet and empty; a
        ' missing table would make the Rows access throw.
        Assert.True(MDL_MR32_001.GetData("TMR32Z", ds, msg) = 0, msg)
        Assert.Equal(0, ds.Tables("Main").Rows.Count)
        Assert.Equal(0, ds.Tables("Sub").Rows.Count)
    End Sub
End Class
