Imports Xunit

''' <summary>
''' M55 仕入先別商品単価登録: 仕入先別商品単価マスタの追加・変更・削除と一覧(CLS_M55_SirskTnk、画面と同じ呼び方)
''' </summary>
Public Class M55Tests
    Implements IDisposable

    Private ReadOnly m_cls As CLS_M55_SirskTnk

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' Two items are seeded; only TM55HIN1 gets a price, so TM55HIN2 shows up as an unpriced
        ' item in the all-products list.
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TM55HIN1', N'テスト商品1', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TM55HIN2', N'テスト商品2', 1)")
        m_cls = New CLS_M55_SirskTnk(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        ' All price rows of the test supplier are removed, whatever item they name.
        FK01.gcnnMain.RunSql("DELETE FROM M55_SIRSK_HIN_TNK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T55SR1'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TM55HIN1', 'TM55HIN2')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Function NewTanka(ByVal PI_HinCd As String, ByVal PI_Tnk As Decimal) As CLS_M55_SirskTnk.gtypSirskTnk
        Dim rec As New CLS_M55_SirskTnk.gtypSirskTnk
        rec.Initialize()
        rec.SIRSK_CD = "T55SR1"
        rec.HIN_CD = PI_HinCd
        ' Price class P is part of the key GetOneSirskTnk reads by.
        rec.TANKA_KBN = "P"
        rec.SIR_TNK_NUKI = PI_Tnk
        rec.INPMAN = ProgramRunner.C_TAN_CD
        Return rec
    End Function

    <Fact>
    Public Sub Price_is_added_changed_and_deleted_and_a_duplicate_or_stale_change_is_refused()
        Dim msg As String = ""
        Assert.True(m_cls.FncInsert(NewTanka("TM55HIN1", 120.5D), True, msg) = 0, msg)
        ' The same supplier, item and class with a different price is still a duplicate, so -100.
        Assert.Equal(-100, m_cls.FncInsert(NewTanka("TM55HIN1", 130D), True, msg))
        Dim rd As New CLS_M55_SirskTnk.gtypSirskTnk
        Assert.True(m_cls.GetOneSirskTnk("T55SR1", "TM55HIN1", "P", rd, msg) = 0, msg)
        Assert.Equal(120.5D, rd.SIR_TNK_NUKI)
        Dim stale As CLS_M55_SirskTnk.gtypSirskTnk = rd
        rd.SIR_TNK_NUKI = 99D
        Assert.True(m_cls.FncUpdate(rd, True, msg) = 0, msg)
        Assert.Equal(0, m_cls.GetOneSirskTnk("T55SR1", "TM55HIN1", "P", rd, msg))
        Assert.Equal(99D, rd.SIR_TNK_NUKI)
        ' One saved update raises the counter by exactly one over the value read.
        Assert.Equal(stale.CNTER + 1, rd.CNTER)
        '読んだ後に他の端末が更新した単価は更新できない
        Assert.Equal(-100, m_cls.FncUpdate(stale, True, msg))
        Assert.True(m_cls.FncDelete(rd, True, msg) = 0, msg)
        ' After the delete the lookup returns 15 instead of 0.
        Assert.Equal(15, m_cls.GetOneSirskTnk("T55SR1", "TM55HIN1", "P", rd, msg))
    End Sub

    <Fact>
    Public Sub All_products_list_shows_unpriced_products_with_no_counter()
        Dim msg As String = ""
        Assert.True(m_cls.FncInsert(NewTanka("TM55HIN1", 50D), True, msg) = 0, msg)
        '画面(全商品表示)と同じ条件
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.SirskCd = "T55SR1"
        m_cls.m_Joken.TankaKbn = "P"
        m_cls.m_Joken.HinCd1 = "TM55HIN1"
        m_cls.m_Joken.HinCd2 = "TM55HIN2"
        ' With AllHin set, every item from HinCd1 to HinCd2 is listed, priced or not.
        m_cls.m_Joken.AllHin = True
        Dim lst As New List(Of CLS_M55_SirskTnk.gtypSirskTnk)
        Assert.True(m_cls.GetSirskTnk(lst, msg) = 0, msg)
        Assert.Equal(2, lst.Count)
        Assert.Equal("TM55HIN1", lst(0).HIN_CD.Trim)
        Assert.Equal(50D, lst(0).SIR_TNK_NUKI)
        ' A priced row carries its real counter, never the -1 used for unpriced items.
        Assert.NotEqual(-1, lst(0).CNTER)
        '単価のない商品は、単価0・カウンタ-1(未登録)で並ぶ
        Assert.Equal("TM55HIN2", lst(1).HIN_CD.Trim)
        Assert.Equal(0D, lst(1).SIR_TNK_NUKI)
        Assert.Equal(-1, lst(1).CNTER)
        ' An unpriced row has no supplier code filled in.
        Assert.Equal("", lst(1).SIRSK_CD)
    End Sub

End Class
