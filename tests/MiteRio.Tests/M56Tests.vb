Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' M56 数量別売上単価登録: 得意先・納入先・商品ごとの数量別単価の追加・変更・削除(CLS_M56_SurTnk、画面と同じ呼び方)
''' </summary>
Public Class M56Tests
    Implements IDisposable

    Private ReadOnly m_cls As CLS_M56_SurTnk

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_cls = New CLS_M56_SurTnk(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        ' Removes every tier of the test customer, including rows saved through the screen.
        FK01.gcnnMain.RunSql("DELETE FROM M56_T_N_HIN_SUR_TNK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TM56TOK'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Each tier is keyed by customer, delivery place, item, price class and TO_SUR; only TO_SUR
    ''' and the price vary between calls.
    ''' </summary>
    Private Function NewTier(ByVal PI_ToSur As Decimal, ByVal PI_Tnk As Decimal) As CLS_M56_SurTnk.gtypSurTnk
        Dim rec As New CLS_M56_SurTnk.gtypSurTnk
        rec.Initialize()
        rec.TOKSK_CD = "TM56TOK"
        rec.NOUNYU_CD = "TM56NOU"
        rec.HIN_CD = "TM56HIN"
        rec.TANKA_KBN = "P"
        rec.TO_SUR = PI_ToSur
        rec.URI_TNK_NUKI = PI_Tnk
        rec.INPMAN = ProgramRunner.C_TAN_CD     '画面(KousinTokskHinTnk)は入力者を渡す
        Return rec
    End Function

    Private Function InpMan(ByVal PI_ToSur As String) As String
        Dim ds As DataSet = Nothing
        ' PI_ToSur is appended as a numeric literal, so callers pass digits such as "10".
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT INPMAN FROM M56_T_N_HIN_SUR_TNK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TM56TOK' AND TO_SUR = " & PI_ToSur, ds, ""))
        Return CStr(ds.Tables(0).Rows(0)(0)).Trim
    End Function

    <Fact>
    Public Sub Quantity_tiers_are_added_changed_and_deleted_with_the_operator_kept()
        Dim msg As String = ""
        Assert.True(m_cls.FncInsert(NewTier(0D, 100D), True, msg) = 0, msg)
        ' Tiers 0 and 10 can coexist because TO_SUR is part of the key.
        Assert.True(m_cls.FncInsert(NewTier(10D, 90D), True, msg) = 0, msg)
        ' A second row with TO_SUR 10 is a duplicate even with another price.
        Assert.Equal(-100, m_cls.FncInsert(NewTier(10D, 80D), True, msg))
        Assert.Equal(ProgramRunner.C_TAN_CD, InpMan("10"))
        Dim rd As New CLS_M56_SurTnk.gtypSurTnk
        Assert.True(m_cls.GetOneTokskSurTnk("TM56TOK", "TM56HIN", "TM56NOU", "P", "10", rd, msg) = 0, msg)
        Assert.Equal(90D, rd.URI_TNK_NUKI)
        Dim stale As CLS_M56_SurTnk.gtypSurTnk = rd
        rd.URI_TNK_NUKI = 85D
        ' A different operator, to show that FncUpdate writes the INPMAN it is given.
        rd.INPMAN = "8888"
        Assert.True(m_cls.FncUpdate(rd, True, msg) = 0, msg)
        Assert.Equal("8888", InpMan("10"))
        Assert.Equal(0, m_cls.GetOneTokskSurTnk("TM56TOK", "TM56HIN", "TM56NOU", "P", "10", rd, msg))
        Assert.Equal(85D, rd.URI_TNK_NUKI)
        '読んだ後に他の端末が更新した単価は更新できない
        Assert.Equal(-100, m_cls.FncUpdate(stale, True, msg))
        '削除は指定した数量の段だけ
        Assert.True(m_cls.FncDelete(rd, True, msg) = 0, msg)
        ' Only tier 10 is gone; tier 0 is still read below.
        Assert.Equal(15, m_cls.GetOneTokskSurTnk("TM56TOK", "TM56HIN", "TM56NOU", "P", "10", rd, msg))
        Assert.Equal(0, m_cls.GetOneTokskSurTnk("TM56TOK", "TM56HIN", "TM56NOU", "P", "0", rd, msg))
    End Sub

    ''' <summary>画面で: 単価を入力していない得意先・商品を表示し、末尾の入力行の単価だけを打って F5。入力行は登録されず、上限数量の段だけが登録される</summary>
    <Fact>
    Public Sub Form_does_not_save_a_price_typed_only_into_the_trailing_entry_row()
        Dim msg As String = ""
        ' Shared FK01 settings changed below are saved here and restored in Finally.
        Dim old As String() = {FK01.gstrPgID, FK01.gstrMyPgIniFullPath}
        Dim oldKyoka As Integer = FK01.glngKyokaKbn
        ' Customer and item rows are seeded so the screen can look up both codes; Finally removes
        ' them.
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, EIG_TNT_CD, SIYO_KBN) VALUES ('0001', 'TM56TOK', N'テスト得意先', N'テスト', 'TM56TOK', '9999', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('0001', 'TM56HIN', N'テスト商品', 1)")
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "M56"
        FK01.glngKyokaKbn = FK01.GC_KENGEN_MASK_ALL
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "M56Test.ini")
        Dim ds As New DataSet
        Try
            Using f As New FRM_M56_001()
                f.Show()
                WaitIdle(f)
                f.txtTokskCd.Text = "TM56TOK"
                f.txtHinCd.Text = "TM56HIN"
                f.btnKakutei.PerformClick()
                WaitIdle(f)
                ' The test expects two rows at this point, the second being the trailing entry
                ' row.
                Assert.Equal(2, f.spdMeisai.ActiveSheet.RowCount)
                ' Gets the price cell of row 1 and clicks its centre, as a user would.
                Dim rc As Drawing.Rectangle = f.spdMeisai.GetCellRectangle(0, 0, 1, CInt(FRM_M56_001.enmCol.UriTnkNuki))
                Dim e As New MouseEventArgs(MouseButtons.Left, 1, rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2, 0)
                For Each name As String In {"OnMouseDown", "OnMouseUp"}
                    ' The mouse methods are protected, so they are invoked by reflection on the
                    ' spread.
                    GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.spdMeisai, {e})
                Next
                Application.DoEvents()
                ' The click must open the numeric editor on that cell before a value is typed.
                Assert.True(f.txtItiranNum.Visible)
                f.txtItiranNum.Value = 500D
                f.btnF5.PerformClick()
                WaitIdle(f)
            End Using
            ' Read after the form is closed and before Finally deletes the seeded rows.
            FK01.gcnnMain.ExecuteAdapter("SELECT TO_SUR FROM M56_T_N_HIN_SUR_TNK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TM56TOK' ORDER BY TO_SUR", ds, "")
        Finally
            FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TM56HIN'")
            FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TM56TOK'")
            FK01.gstrPgID = old(0)
            FK01.gstrMyPgIniFullPath = old(1)
            FK01.glngKyokaKbn = oldKyoka
        End Try
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        ' The one saved row is the top tier with TO_SUR 9999999, not a tier for the price typed
        ' into the entry row.
        Assert.Equal(9999999D, CDec(ds.Tables(0).Rows(0)("TO_SUR")))
    End Sub

    ''' <summary>表示・更新(バックグラウンド)が終わって画面が使えるようになるまで待つ</summary>
    Private Shared Sub WaitIdle(ByVal f As FRM_M56_001)
        ' Do...Loop waits at least once, giving a just-started display or update time to begin,
        ' then polls both workers and the form's Enabled state for up to 30 seconds.
        Dim limit As DateTime = Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (f.bgWorkerHyoji.IsBusy OrElse f.bgWorkerKousin.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
        Application.DoEvents()
    End Sub

End Class
