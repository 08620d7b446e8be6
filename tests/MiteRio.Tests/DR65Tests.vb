Imports Xunit

''' <summary>
''' DR65 加工更新履歴照会: 伝票№から加工データを探す(FK03Mac、画面と同じ呼び方)
''' </summary>
Public Class DR65Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '現在の伝票(20240502)、削除された伝票(LOG_FL 4, 20240501)、同じ伝票№の更新履歴(LOG_FL 2)
        FK01.gcnnMain.RunSql("INSERT INTO D65_KAKOU_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, KAKOU_FL) VALUES ('0001', 996502, 996501, '20240502', 'TDR65', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO DR65_KAKOU_HD_LOG (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, LOG_FL) VALUES " &
                             "('0001', 996501, 996501, '20240501', 'TDR65', 4), " &
                             "('0001', 996503, 996501, '20240503', 'TDR65', 2)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D65_KAKOU_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996501 AND 996503")
        FK01.gcnnMain.RunSql("DELETE FROM DR65_KAKOU_HD_LOG WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996501 AND 996503")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub GetDenpyoLstWithLog_finds_live_and_deleted_slips_newest_first()
        Dim lst As New List(Of FK03Mac.gtypFK03Mac)
        Dim msg As String = ""
        Assert.True(FK03Mac.GetDenpyoLstWithLog(996501, lst, msg) = 0, msg)
        Assert.Equal(New Integer() {996502, 996501}, lst.Select(Function(r) r.DATA_NO).ToArray())
        Assert.Equal(1, lst(0).KAKOU_FL)
        Assert.Equal(FKDef.genmLogKbn.Delete, lst(1).LOG_FL)
        Assert.Equal(15, FK03Mac.GetDenpyoLstWithLog(996599, lst, msg))
        Assert.Empty(lst)
    End Sub

End Class
