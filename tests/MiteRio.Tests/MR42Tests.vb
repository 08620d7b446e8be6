Imports Xunit

''' <summary>
''' MR42 仕入先履歴照会: 仕入先コードの履歴(MR42_SIRSK_LOG)を、新規・変更前・削除("Main")と変更後("Sub")に分けて
''' 営業担当者名・相殺得意先略名付きで読む(MDL_MR42_001.GetData、FRM_MR42_001.ShowData と同じ呼び方)
''' </summary>
Public Class MR42Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        ' Cleanup runs first so rows left by an interrupted run under Z942, TMR42T, TMR42A or
        ' TMR42B do not collide with the inserts below.
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM) VALUES ('0001', 'Z942', N'テスト営業')")
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM) VALUES ('0001', 'TMR42T', N'相殺得意先', N'相殺先')")
        ' TMR42A gets LOG_FL 0, 1 and 2. The 0 and 1 rows point SOUSAI_TOKSK_CD at TMR42T, while
        ' the LOG_FL 2 row leaves it empty. TMR42B only checks that other suppliers are filtered
        ' out.
        FK01.gcnnMain.RunSql("INSERT INTO MR42_SIRSK_LOG (KAISYA_CD, LOG_FL, SIRSK_CD, SIRSK_NM1, EIG_TNT_CD, SOUSAI_TOKSK_CD, INPMAN) VALUES " &
                             "('0001', 0, 'TMR42A', N'旧名称', 'Z942', 'TMR42T', 'Z942'), " &
                             "('0001', 1, 'TMR42A', N'旧名称', 'Z942', 'TMR42T', 'Z942'), " &
                             "('0001', 2, 'TMR42A', N'新名称', 'Z942', '', 'Z942'), " &
                             "('0001', 0, 'TMR42B', N'別仕入先', '', '', '')")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM MR42_SIRSK_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD IN ('TMR42A', 'TMR42B')")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TMR42T'")
        FK01.gcnnMain.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = '0001' AND TAN_CD = 'Z942'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub History_of_a_supplier_is_split_into_before_and_after()
        Dim ds As DataSet = Nothing, msg As String = ""
        ' A non-zero return fails with msg as the message.
        Assert.True(MDL_MR42_001.GetData("TMR42A", ds, msg) = 0, msg)
        Dim main As DataTable = ds.Tables("Main"), subT As DataTable = ds.Tables("Sub")
        Assert.Equal(2, main.Rows.Count)
        Assert.Equal(0, CInt(main.Rows(0)("LOG_FL")))
        Assert.Equal(1, CInt(main.Rows(1)("LOG_FL")))
        Assert.Equal("テスト営業", CStr(main.Rows(0)("EIG_TNT_NM")))
        ' TMR42T was inserted with different TOKSK_NM1 (相殺得意先) and TOKSK_RM (相殺先) values.
        ' Expecting 相殺先 shows that the short-name column is the one joined in.
        Assert.Equal("相殺先", CStr(main.Rows(0)("TOKSK_RM")))
        Assert.Equal("テスト営業", CStr(main.Rows(0)("INP_NM")))
        Assert.Equal(1, subT.Rows.Count)
        Assert.Equal("新名称", CStr(subT.Rows(0)("SIRSK_NM1")))
        ' An empty offset customer code is expected to give an empty short name in Sub, not a
        ' failure.
        Assert.Equal("", CStr(subT.Rows(0)("TOKSK_RM")))
    End Sub
End Class
