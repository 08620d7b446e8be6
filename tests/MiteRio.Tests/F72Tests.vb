Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' F72 単価一括変更: 鋼種形状寸法別単価と商品マスタ売上単価の一括加算(MDL_F72_001、画面のF10と同じ呼び方)
''' </summary>
Public Class F72Tests
    Implements IDisposable

    ''' <summary>
    ''' Holds the highest history DATA_NO from before the test, so Dispose deletes only the history
    ''' this test wrote.
    ''' </summary>
    Private ReadOnly m_maxDataNo As Integer

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' ISNULL makes an empty history table give 0 instead of NULL, so CInt does not fail.
        m_maxDataNo = CInt(ScalarOf("SELECT ISNULL(MAX(DATA_NO), 0) FROM F72_TNK_RIREKI_HD WHERE KAISYA_CD = '0001'"))
        ' The module keeps the counter and the condition in shared fields, so both are reset here.
        ' Limiting the grade to TF72K keeps the recalculation on the seeded rows.
        MDL_F72_001.m_UpCnt = 0
        MDL_F72_001.m_UpJoken = New MDL_F72_001.TnkUpJoken
        MDL_F72_001.m_UpJoken.Initialize()
        MDL_F72_001.m_UpJoken.KousyuCd = "TF72K"
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM M59_KOUSYU_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TF72K'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TF72HIN'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' History detail rows are deleted before their headers.
        FK01.gcnnMain.RunSql("DELETE FROM F72_TNK_RIREKI_BD WHERE KAISYA_CD = '0001' AND DATA_NO > " & m_maxDataNo)
        FK01.gcnnMain.RunSql("DELETE FROM F72_TNK_RIREKI_HD WHERE KAISYA_CD = '0001' AND DATA_NO > " & m_maxDataNo)
    End Sub

    ''' <summary>
    ''' Fails the test unless the query returns Ok, then returns the first cell of the first row.
    ''' </summary>
    Private Shared Function ScalarOf(ByVal PI_Sql As String) As Object
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, ""))
        Return ds.Tables(0).Rows(0)(0)
    End Function

    ''' <summary>
    ''' Inserts one row for grade TF72K and shape TK. The TANKA_KBN, TO_SUNPOU_1, price and cut
    ''' price values are joined into the SQL text.
    ''' </summary>
    Private Shared Sub AddKousyu(ByVal PI_Kbn As String, ByVal PI_Sunpou1 As Integer, ByVal PI_Tanka As Decimal, ByVal PI_Cut As Decimal)
        FK01.gcnnMain.RunSql("INSERT INTO M59_KOUSYU_TNK (KAISYA_CD, JIGYOU_CD, TANKA_KBN, KOUSYU_CD, KEIJOU_CD, TOKSK_RANK_CD, TO_SUNPOU_1, TANKA, CUT_TANKA) " &
                             "VALUES ('0001', '', '" & PI_Kbn & "', 'TF72K', 'TK', '', " & PI_Sunpou1 & ", " & PI_Tanka & ", " & PI_Cut & ")")
    End Sub

    Private Shared Function Kousyu(ByVal PI_Kbn As String, ByVal PI_Sunpou1 As Integer, ByVal PI_Col As String) As Decimal
        Return CDec(ScalarOf("SELECT " & PI_Col & " FROM M59_KOUSYU_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TF72K' AND TANKA_KBN = '" & PI_Kbn & "' AND TO_SUNPOU_1 = " & PI_Sunpou1))
    End Function

    <Fact>
    Public Sub Grade_prices_change_only_on_sales_rows_with_a_price_and_never_go_below_zero()
        ' Sales rows with price and cut 100/20, 30/0 and 0/0, plus one K row with 50/10.
        AddKousyu("P", 1, 100D, 20D)
        AddKousyu("P", 2, 30D, 0D)
        AddKousyu("P", 3, 0D, 0D)
        AddKousyu("K", 1, 50D, 10D)
        MDL_F72_001.m_UpJoken.UpdTaisyo = MDL_F72_001.enmTaisyo.Kousyu
        ' Sales price goes down by 50 and the cut price goes up by 5.
        MDL_F72_001.m_UpJoken.SurTnk = -50D
        MDL_F72_001.m_UpJoken.SurTnk_Cut = 5D
        Dim msg As String = ""
        Using owner As New Form
            Assert.True(MDL_F72_001.RecalcKousyuTnk(owner, msg) = 0, msg)
        End Using
        ' 100 - 50 = 50 and 20 + 5 = 25.
        Assert.Equal(50D, Kousyu("P", 1, "TANKA"))
        Assert.Equal(25D, Kousyu("P", 1, "CUT_TANKA"))
        Assert.Equal(0D, Kousyu("P", 2, "TANKA"))        '30-50は0で止まる
        Assert.Equal(0D, Kousyu("P", 2, "CUT_TANKA"))    '単価0は変えない
        Assert.Equal(0, CInt(Kousyu("P", 3, "CNTER")))   '単価のない行は更新しない
        Assert.Equal(50D, Kousyu("K", 1, "TANKA"))       '原単価(K)は販売単価の変更を受けない
        Assert.Equal(10D, Kousyu("K", 1, "CUT_TANKA"))
        Assert.Equal(0, CInt(Kousyu("K", 1, "CNTER")))
        ' Two rows are counted, sizes 1 and 2 of P; the second counts even though only its price
        ' changed, clamped to 0.
        Assert.Equal(2, MDL_F72_001.m_UpCnt)
        '変更した行だけが履歴に残る
        Assert.Equal(2, CInt(ScalarOf("SELECT COUNT(*) FROM F72_TNK_RIREKI_BD WHERE KAISYA_CD = '0001' AND DATA_NO > " & m_maxDataNo)))
    End Sub

    <Fact>
    Public Sub Product_sales_prices_are_shifted_and_clamped_at_zero()
        ' Product prices: sales 100 and 0, and 10 in JUR_URI_TNK1_NUKI.
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN, KOUSYU_CD, SUR_URI_TNK1_NUKI, SUR_URI_TNK2_NUKI, JUR_URI_TNK1_NUKI) " &
                             "VALUES ('0001', 'TF72HIN', N'テスト商品', 1, 'TF72K', 100, 0, 10)")
        MDL_F72_001.m_UpJoken.UpdTaisyo = MDL_F72_001.enmTaisyo.MstUri
        ' SurTnk +20 applies to the SUR columns and JurTnk -30 to the JUR column.
        MDL_F72_001.m_UpJoken.SurTnk = 20D
        MDL_F72_001.m_UpJoken.JurTnk = -30D
        Dim msg As String = ""
        Using owner As New Form
            Assert.True(MDL_F72_001.RecalcHinMst_UriTnk(owner, msg) = 0, msg)
        End Using
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT SUR_URI_TNK1_NUKI, SUR_URI_TNK2_NUKI, JUR_URI_TNK1_NUKI FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TF72HIN'", ds, ""))
        Dim r As DataRow = ds.Tables(0).Rows(0)
        ' 100 + 20 = 120.
        Assert.Equal(120D, CDec(r(0)))
        Assert.Equal(0D, CDec(r(1)))     '単価0は変えない
        Assert.Equal(0D, CDec(r(2)))     '10-30は0で止まる
        ' Two columns changed but the count is 1, so m_UpCnt counts products rather than columns.
        Assert.Equal(1, MDL_F72_001.m_UpCnt)
    End Sub

End Class
