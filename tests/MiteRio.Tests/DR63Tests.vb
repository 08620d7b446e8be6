Imports Xunit

''' <summary>
''' DR63 切断更新履歴照会: 伝票№から切断データを探す(CutLookup、画面と同じ呼び方)
''' </summary>
Public Class DR63Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '現在の伝票(20240502)、削除された伝票(LOG_FL 4, 20240501)、同じ伝票№の更新履歴(LOG_FL 2)
        FK01.gcnnMain.RunSql("INSERT INTO D63_CUT (KAISYA_CD, DATA_NO, MEI_SEQ, DEN_NO, DEN_YMD, JYU_NO) VALUES ('0001', 996302, 1, 996301, '20240502', 'TDR63B')")
        FK01.gcnnMain.RunSql("INSERT INTO DR63_CUT_LOG (KAISYA_CD, DATA_NO, MEI_SEQ, DEN_NO, DEN_YMD, JYU_NO, LOG_FL) VALUES " &
                             "('0001', 996301, 1, 996301, '20240501', 'TDR63A', 4), " &
                             "('0001', 996303, 1, 996301, '20240503', 'TDR63C', 2)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D63_CUT WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996301 AND 996303")
        FK01.gcnnMain.RunSql("DELETE FROM DR63_CUT_LOG WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996301 AND 996303")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub GetDenpyoLstWithLog_finds_live_and_deleted_slips_newest_first()
        Dim lst As New List(Of CutLookup.CutRecord)
        Dim msg As String = ""
        Assert.True(CutLookup.GetDenpyoLstWithLog(996301, lst, msg) = 0, msg)
        Assert.Equal(New Integer() {996302, 996301}, lst.Select(Function(r) r.DATA_NO).ToArray())
        Assert.Equal("TDR63B", lst(0).JYU_NO)
        '知らない伝票№は 15 (画面は黙って欄を空にする)
        Assert.Equal(15, CutLookup.GetDenpyoLstWithLog(996399, lst, msg))
        Assert.Empty(lst)
    End Sub

End Class
