Imports Xunit

''' <summary>
''' M21 補助分類登録: 単位・見積摘要・敬称マスタの一覧・追加・変更・削除
''' (CLS_M21_Tani / CLS_M07_MitTekiyo / CLS_M22_Keisyo を、画面の *WriteList と同じく1つのトランザクションで呼ぶ)
''' </summary>
Public Class M21Tests
    Implements IDisposable

    ''' <summary>
    ''' Codes that only these tests use. Cleanup deletes them before and after every test, so they
    ''' must not match any real unit, remark or title code. C_TANI and C_TANI2 both go into
    ''' M21_TANI.
    ''' </summary>
    Private Const C_TANI As String = "TZ1"
    Private Const C_TANI2 As String = "TZ2"
    Private Const C_MIT As String = "TZ7"
    Private Const C_KEI As String = "TZ9"

    ''' <summary>
    ''' xUnit creates a new instance for each test, so the constructor clears rows left by an
    ''' earlier run that stopped early. InitFK01 has to run first because Cleanup goes through
    ''' FK01.gcnnMain.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM M21_TANI WHERE KAISYA_CD = '0001' AND TANI_CD IN ('" & C_TANI & "', '" & C_TANI2 & "')")
        FK01.gcnnMain.RunSql("DELETE FROM M07_MIT_TEKIYO WHERE KAISYA_CD = '0001' AND MITTEKI_CD = '" & C_MIT & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M22_KEISYO WHERE KAISYA_CD = '0001' AND KEISYO_CD = '" & C_KEI & "'")
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test, even when an assertion fails, so the test codes are
    ''' removed again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Initialize runs before the fields are set, so every field other than CD, NM and INPMAN keeps
    ''' its initialized value. The unit test later reads INPMAN back and compares it with
    ''' ProgramRunner.C_TAN_CD.
    ''' </summary>
    Private Shared Function Bnr(cd As String, nm As String) As MstDef.gtypBnr
        Dim b As New MstDef.gtypBnr
        b.Initialize()
        b.CD = cd
        b.NM = nm
        b.INPMAN = ProgramRunner.C_TAN_CD
        Return b
    End Function

    <Fact>
    Public Sub Units_are_listed_added_changed_and_deleted_in_one_transaction()
        Dim cls As New CLS_M21_Tani(FK01.gcnnMain)
        Dim msg As String = ""
        Dim lst As New List(Of MstDef.gtypBnr)
        Dim before As Integer = 0
        ' The unit master may start out empty, so 15 is accepted as well as 0. The later counts
        ' are checked against this starting count, not against fixed numbers.
        Dim r As Integer = cls.GetTani(lst, msg)
        Assert.True(r = 0 OrElse r = 15, msg)
        before = lst.Count

        '画面の TaniWriteList と同じ: BeginTrans → FncInsert(…, False) → Commit
        Assert.Equal(Com01Def.Com01Err.Ok, cls.m_Com01.BeginTrans())
        ' With False, the caller's BeginTrans/Commit controls the transaction, so both rows are
        ' stored together when Commit runs.
        Assert.True(cls.FncInsert(Bnr(C_TANI, "ｺｽ"), False, msg) = 0, msg)
        Assert.True(cls.FncInsert(Bnr(C_TANI2, "ｾｯﾄ"), False, msg) = 0, msg)
        cls.m_Com01.Commit()

        Assert.True(cls.GetTani(lst, msg) = 0, msg)
        Assert.Equal(before + 2, lst.Count)
        ' Stored values are trimmed before they are compared. CNTER is 0 for a row that has just
        ' been inserted, and the single update below raises it to 1.
        Dim rd As MstDef.gtypBnr = lst.Find(Function(t) t.CD.Trim = C_TANI)
        Assert.Equal("ｺｽ", rd.NM.Trim)
        Assert.Equal(ProgramRunner.C_TAN_CD, rd.INPMAN.Trim)
        Assert.Equal(0, rd.CNTER)

        '変更と削除を1つのトランザクションで
        rd.NM = "ｺ"
        ' The name change for C_TANI and the delete of C_TANI2 are held in one transaction and
        ' become visible together at Commit.
        Assert.Equal(Com01Def.Com01Err.Ok, cls.m_Com01.BeginTrans())
        Assert.True(cls.FncUpdate(rd, False, msg) = 0, msg)
        Assert.True(cls.FncDelete(C_TANI2, False, msg) = 0, msg)
        cls.m_Com01.Commit()

        Assert.True(cls.GetOneTani(C_TANI, rd, msg) = 0, msg)
        Assert.Equal("ｺ", rd.NM.Trim)
        Assert.Equal(1, rd.CNTER)
        ' The test expects 15 when it reads a code whose row has been deleted.
        Assert.Equal(15, cls.GetOneTani(C_TANI2, rd, msg))

        ' True lets FncDelete run in its own transaction, with no BeginTrans/Commit around it.
        Assert.True(cls.FncDelete(C_TANI, True, msg) = 0, msg)
        ' If the master was empty at the start, deleting the last test row empties it again, so a
        ' non-zero result is accepted only when before is 0.
        Assert.True(cls.GetTani(lst, msg) = 0 OrElse before = 0, msg)
        Assert.Equal(before, lst.Count)
    End Sub

    <Fact>
    Public Sub Quotation_remark_keeps_its_default_setting_that_quotations_read()
        Dim cls As New CLS_M07_MitTekiyo(FK01.gcnnMain)
        Dim msg As String = ""
        Dim rec As New CLS_M07_MitTekiyo.gtypMitTeki
        rec.Initialize()
        rec.CD = C_MIT
        rec.NM = "見積有効期限 1ヶ月"
        ' YukoKigen marks this remark as the one that FK02_Search_MitTekiyo picks when it is
        ' called with an empty code and that same setting.
        rec.DEF_SET = FKDef.genmMitTekiDefSet.YukoKigen
        rec.INPMAN = ProgramRunner.C_TAN_CD
        rec.KousinSiji = MstDef.defKousin.Add

        Assert.Equal(Com01Def.Com01Err.Ok, cls.m_Com01.BeginTrans())
        Assert.True(cls.FncInsert(rec, False, msg) = 0, msg)
        cls.m_Com01.Commit()

        Dim lst As New List(Of CLS_M07_MitTekiyo.gtypMitTeki)
        Assert.True(cls.GetMitTekiyo(lst, msg) = 0, msg)
        Dim rd As CLS_M07_MitTekiyo.gtypMitTeki = lst.Find(Function(t) t.CD.Trim = C_MIT)
        Assert.Equal(FKDef.genmMitTekiDefSet.YukoKigen, rd.DEF_SET)
        Assert.Equal("見積有効期限 1ヶ月", rd.NM.Trim)

        '初期表示: 見積入力はコード無しで初期表示(DEF_SET)の摘要を読む
        Assert.Equal(0, FK02.FK02_Search_MitTekiyo("", False, FKDef.genmMitTekiDefSet.YukoKigen))
        Assert.Equal(C_MIT, FK02.gusrFK02_MitTekiyo.BNR_CD.Trim)

        '初期表示を外すと読まれない
        rd.DEF_SET = FKDef.genmMitTekiDefSet.None
        ' After DEF_SET is set to None in its own transaction, the same empty-code search is
        ' expected to find nothing and to return a non-zero result.
        Assert.True(cls.FncUpdate(rd, True, msg) = 0, msg)
        Assert.True(cls.GetOneMitTeki(C_MIT, rd, msg) = 0, msg)
        Assert.Equal(FKDef.genmMitTekiDefSet.None, rd.DEF_SET)
        Assert.NotEqual(0, FK02.FK02_Search_MitTekiyo("", False, FKDef.genmMitTekiDefSet.YukoKigen))

        Assert.True(cls.FncDelete(C_MIT, True, msg) = 0, msg)
        Assert.Equal(15, cls.GetOneMitTeki(C_MIT, rd, msg))
    End Sub

    <Fact>
    Public Sub Duplicate_code_or_stale_change_is_refused_and_the_batch_rolled_back()
        Dim cls As New CLS_M22_Keisyo(FK01.gcnnMain)
        Dim msg As String = ""
        ' The row is inserted and committed on its own first, so the rollback below has a stored
        ' row to fall back to: name "様" with CNTER 0.
        Assert.True(cls.FncInsert(Bnr(C_KEI, "様"), True, msg) = 0, msg)

        '同じコードの追加は -100、画面と同じくトランザクションごと戻す
        Dim rd As New MstDef.gtypBnr
        Assert.True(cls.GetOneKeisyo(C_KEI, rd, msg) = 0, msg)
        ' stale keeps the row as it was first read, with CNTER 0. The committed update further
        ' down moves the stored CNTER on, so stale becomes out of date.
        Dim stale As MstDef.gtypBnr = rd
        Assert.Equal(Com01Def.Com01Err.Ok, cls.m_Com01.BeginTrans())
        rd.NM = "殿"
        Assert.True(cls.FncUpdate(rd, False, msg) = 0, msg)
        ' Inserting a code that already exists, inside the open transaction, returns -100.
        ' RollBack then also undoes the name change made earlier in that transaction, so the
        ' stored name and CNTER stay unchanged.
        Assert.Equal(-100, cls.FncInsert(Bnr(C_KEI, "御中"), False, msg))
        cls.m_Com01.RollBack()
        Assert.True(cls.GetOneKeisyo(C_KEI, rd, msg) = 0, msg)
        Assert.Equal("様", rd.NM.Trim)
        Assert.Equal(0, rd.CNTER)

        '読んだ後に他の端末が更新した行は更新できない
        rd.NM = "殿"
        Assert.True(cls.FncUpdate(rd, True, msg) = 0, msg)
        stale.NM = "御中"
        ' stale still carries the old CNTER, so its update is refused with -115 and the name
        ' written by the fresh update stays in place.
        Assert.Equal(-115, cls.FncUpdate(stale, True, msg))
        Assert.True(cls.GetOneKeisyo(C_KEI, rd, msg) = 0, msg)
        Assert.Equal("殿", rd.NM.Trim)

        Assert.True(cls.FncDelete(C_KEI, True, msg) = 0, msg)
        Assert.Equal(15, cls.GetOneKeisyo(C_KEI, rd, msg))
    End Sub

End Class
