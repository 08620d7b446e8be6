Imports Xunit

''' <summary>
''' DR61 生産更新履歴照会: 伝票№から生産データを探す(共有ライブラリの FK03PRD、画面と同じ呼び方)
''' </summary>
Public Class DR61Tests
    Implements IDisposable

    ''' <summary>
    ''' Item TDR61HIN goes into the item master so the list can show the product name. Live slip
    ''' data no 996102 and log rows 996101 and 996103 all carry DEN_NO 996101.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', 'TDR61HIN', N'テスト完成品')")
        '現在の伝票(20240502)、削除された伝票(LOG_FL 4, 20240501)、同じ伝票№の更新履歴(LOG_FL 2)
        FK01.gcnnMain.RunSql("INSERT INTO D61_PRD_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KANSEIHIN_CD) VALUES ('0001', 996102, 996101, '20240502', 'TDR61HIN')")
        FK01.gcnnMain.RunSql("INSERT INTO DR61_PRD_HD_LOG (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KANSEIHIN_CD, LOG_FL) VALUES " &
                             "('0001', 996101, 996101, '20240501', 'TDR61HIN', 4), " &
                             "('0001', 996103, 996101, '20240503', 'TDR61HIN', 2)")
    End Sub

    Private Sub Cleanup()
        ' BETWEEN 996101 AND 996103 covers the live row and both log rows.
        FK01.gcnnMain.RunSql("DELETE FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996101 AND 996103")
        FK01.gcnnMain.RunSql("DELETE FROM DR61_PRD_HD_LOG WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996101 AND 996103")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TDR61HIN'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub GetDenpyoLstWithLog_finds_live_and_deleted_slips_newest_first()
        Dim lst As New List(Of FK03PRD.gtypFK03PRD)
        Dim msg As String = ""
        ' The lookup is by slip number (DEN_NO), not by data no, and 0 means rows were found.
        Assert.True(FK03PRD.GetDenpyoLstWithLog(996101, lst, msg) = 0, msg)
        ' Only two rows come back: live 996102 (20240502), then deleted 996101 (20240501). The
        ' LOG_FL 2 row 996103 is left out even though its date is the latest.
        Assert.Equal(New Integer() {996102, 996101}, lst.Select(Function(r) r.DATA_NO).ToArray())
        Assert.Equal(FKDef.genmLogKbn.Delete, lst(1).LOG_FL)
        '完成品名は品目マスタから
        Assert.Equal("テスト完成品", lst(0).KANSEIHIN_NM1.Trim)
        ' The same list is passed in again. An unknown slip number returns 15, and the list comes
        ' back empty, so earlier contents do not remain.
        Assert.Equal(15, FK03PRD.GetDenpyoLstWithLog(996199, lst, msg))
        Assert.Empty(lst)
    End Sub

End Class
