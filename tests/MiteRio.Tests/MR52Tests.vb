Imports Xunit

''' <summary>
''' MR52 商品履歴照会: 共用の CLS_M52_Hin で追加・変更した商品の履歴を画面と同じ読み方(MDL_MR52_001)で読む
''' </summary>
Public Class MR52Tests
    Implements IDisposable

    ''' <summary>
    ''' Both tests use this one product code. Cleanup clears it from MR52_HIN_LOG, M53_SOUKO_HIN and
    ''' M52_HIN before and after each test.
    ''' </summary>
    Private Const C_HIN As String = "TMR52HIN"

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM MR52_HIN_LOG WHERE KAISYA_CD = '0001' AND HIN_CD = '" & C_HIN & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M53_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = '" & C_HIN & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = '" & C_HIN & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub Adding_then_changing_a_product_shows_its_history_before_and_after()
        Dim cls As New CLS_M52_Hin(FK01.gcnnMain)
        Dim msg As String = ""
        Dim rec As New CLS_M52_Hin.gtypHin
        rec.Initialize()
        rec.CD = C_HIN
        rec.NM1 = "テスト商品旧"
        rec.RM = "旧"
        ' The test inserts no history rows directly. The LOG_FL 0 row checked below has to come
        ' from FncInsert itself.
        Assert.True(cls.FncInsert(rec, True, msg) = 0, msg)

        Dim cur As New CLS_M52_Hin.gtypHin
        ' The product is read back before it is changed, so FncUpdate gets the stored record with
        ' only NM1 altered.
        Assert.True(cls.GetOneHin(C_HIN, cur, msg) = 0, msg)
        cur.NM1 = "テスト商品新"
        ' This update is expected to produce the LOG_FL 1 row with the old name and the LOG_FL 2
        ' row with the new one.
        Assert.True(cls.FncUpdate(cur, True, msg) = 0, msg)

        Dim ds As DataSet = Nothing
        Assert.True(MDL_MR52_001.GetData(C_HIN, ds, msg) = 0, msg)
        Dim main As DataTable = ds.Tables("Main")
        Dim subT As DataTable = ds.Tables("Sub")
        '新規(0) と 変更前(1) が Main、変更後(2) が Sub
        Assert.Equal(New Integer() {0, 1}, main.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("LOG_FL"))).ToArray())
        Assert.Equal(New String() {"テスト商品旧", "テスト商品旧"}, main.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("HIN_NM"))).ToArray())
        Assert.Equal(1, subT.Rows.Count)
        Assert.Equal(2, CInt(subT.Rows(0)("LOG_FL")))
        Assert.Equal("テスト商品新", CStr(subT.Rows(0)("HIN_NM")))
    End Sub

    <Fact>
    Public Sub A_product_without_history_gives_empty_tables()
        Dim ds As DataSet = Nothing
        Dim msg As String = ""
        ' xUnit builds a new instance for each fact, and the constructor's Cleanup has removed any
        ' history for C_HIN, so both tables are expected empty.
        Assert.True(MDL_MR52_001.GetData(C_HIN, ds, msg) = 0, msg)
        Assert.Equal(0, ds.Tables("Main").Rows.Count)
        Assert.Equal(0, ds.Tables("Sub").Rows.Count)
    End Sub

End Class
