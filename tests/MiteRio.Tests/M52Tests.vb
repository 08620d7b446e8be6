Imports Xunit

''' <summary>
''' M52 商品登録: 商品マスタの登録・一覧検索・変更・削除と、大文字小文字違いのコードの拒否
''' (画面と同じく MDL_M52_Main.m_clsHin を使う)
''' </summary>
Public Class M52Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        MDL_M52_Main.m_clsHin = New CLS_M52_Hin(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD LIKE 'TM52%'", 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Function NewHin(ByVal PI_Cd As String, ByVal PI_Nm As String) As CLS_M52_Hin.gtypHin
        Dim typ As New CLS_M52_Hin.gtypHin
        typ.Initialize()
        typ.CD = PI_Cd
        typ.NM1 = PI_Nm
        typ.RM = PI_Nm
        typ.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn
        typ.INPMAN = ProgramRunner.C_TAN_CD
        typ.KousinSiji = MstDef.defKousin.Add
        Return typ
    End Function

    Private Function Search(ByVal PI_CdLike As String) As List(Of CLS_M52_Hin.gtypHin)
        Dim msg As String = ""
        Dim lst As New List(Of CLS_M52_Hin.gtypHin)
        With MDL_M52_Main.m_clsHin.m_Joken
            .Initialize()
            .SiyoKbn = MstDef.defFindSiyoKbn.All
            .LotFl = CLS_M52_Hin.enmFindLotFl.All
            .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.All
            .Cd_Like = PI_CdLike
            .SortKey = CLS_M52_Hin.enmSortKey.Cd
        End With
        Assert.True(MDL_M52_Main.m_clsHin.GetHin(lst, msg) >= 0, msg)
        Return lst
    End Function

    <Fact>
    Public Sub Products_are_registered_listed_changed_and_deleted()
        Dim msg As String = ""
        Assert.True(MDL_M52_Main.m_clsHin.FncInsert(NewHin("TM52A", "テスト商品A"), True, msg) = 0, msg)
        Assert.True(MDL_M52_Main.m_clsHin.FncInsert(NewHin("TM52B", "テスト商品B"), True, msg) = 0, msg)

        Dim lst As List(Of CLS_M52_Hin.gtypHin) = Search("TM52")
        Assert.Equal(2, lst.Count)
        Assert.Equal("TM52A", lst(0).CD.Trim)
        Assert.Equal("テスト商品B", lst(1).NM1.Trim)

        Dim upd As CLS_M52_Hin.gtypHin = lst(0)
        upd.NM1 = "変更後の商品A"
        upd.INPMAN = ProgramRunner.C_TAN_CD
        upd.KousinSiji = MstDef.defKousin.Upd
        Assert.True(MDL_M52_Main.m_clsHin.FncUpdate(upd, True, msg) = 0, msg)
        Assert.Equal("変更後の商品A", Search("TM52A")(0).NM1.Trim)

        Assert.True(MDL_M52_Main.m_clsHin.FncDelete("TM52A", True, msg) = 0, msg)
        lst = Search("TM52")
        Assert.Equal(1, lst.Count)
        Assert.Equal("TM52B", lst(0).CD.Trim)
    End Sub

    <Fact>
    Public Sub A_code_differing_only_in_letter_case_is_refused()
        Dim msg As String = ""
        Assert.True(MDL_M52_Main.m_clsHin.FncInsert(NewHin("TM52C", "テスト商品C"), True, msg) = 0, msg)
        Assert.Equal(-100, MDL_M52_Main.m_clsHin.CheckCd_Lower("tm52c", msg))
        Assert.True(MDL_M52_Main.m_clsHin.FncInsert(NewHin("tm52c", "テスト商品C2"), True, msg) < 0)
        Assert.Single(Search("TM52"))
    End Sub

End Class
