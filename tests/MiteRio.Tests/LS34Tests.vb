Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' LS34 未払金元帳: 条件の保存と読込(WriteIni/ReadIni、privateなのでリフレクションで呼ぶ)、F5 の元帳の表示
''' (繰越・明細・伝票計・支払先計)と期間のチェック
''' </summary>
Public Class LS34Tests
    Implements IDisposable

    ''' <summary>
    ''' A per-class ini file under Temp. The constructor swaps it into FK01.gstrMyPgIniFullPath and
    ''' deletes any leftover, so ReadIni sees only what this test wrote.
    ''' </summary>
    Private ReadOnly m_IniPath As String = Path.Combine(ProgramRunner.RootDir, "Temp", "LS34Tests.ini")
    ''' <summary>
    ''' Holds the path in force before the test; Dispose puts it back so later tests use it.
    ''' </summary>
    Private ReadOnly m_OldIniPath As String

    Public Sub New()
        ProgramRunner.InitFK01()
        m_OldIniPath = FK01.gstrMyPgIniFullPath
        FK01.gstrMyPgIniFullPath = m_IniPath
        If File.Exists(m_IniPath) Then File.Delete(m_IniPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FK01.gstrMyPgIniFullPath = m_OldIniPath
        If File.Exists(m_IniPath) Then File.Delete(m_IniPath)
    End Sub

    ''' <summary>
    ''' WriteIni and ReadIni are non-public instance methods. GetMethod returns Nothing for a
    ''' misspelt name, so Invoke then throws. The Integer result comes back boxed as Object.
    ''' </summary>
    Private Shared Function CallPrivate(ByVal frm As FRM_LS34_001, ByVal PI_Name As String, ByVal ParamArray PI_Args() As Object) As Object
        Return GetType(FRM_LS34_001).GetMethod(PI_Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, PI_Args)
    End Function

    <Fact>
    Public Sub WriteIni_ReadIni_KeepConditions()
        Using frm As New FRM_LS34_001()
            ' Index 1 is written by WriteIni and read back as FKDef.genmZeiSansyutu.Gyou.
            frm.cboZeiSyutuHou.SelectedIndex = 1
            MDL_LS34_Main.m_Joken.Jogai_Hassei0 = True
            MDL_LS34_Main.m_Joken.Jogai_EndZan0 = True
            MDL_LS34_Main.m_Joken.DenKei = MDL_LS34_001.DenpyoKei.Meisai
            MDL_LS34_Main.m_Joken.Jisya = MDL_LS34_001.JisyaSyuturyoku.Nomi
            Assert.Equal(0, CInt(CallPrivate(frm, "WriteIni")))

            ' A fresh Joken replaces the shared one, so values after ReadIni can only come from
            ' the ini. Jogai_All0 is set True here and expected False afterwards, which shows
            ' ReadIni overwrites it.
            MDL_LS34_Main.m_Joken = New MDL_LS34_001.Joken()
            MDL_LS34_Main.m_Joken.Jogai_All0 = True
            Assert.Equal(0, CInt(CallPrivate(frm, "ReadIni")))
            With MDL_LS34_Main.m_Joken
                Assert.Equal(FKDef.genmZeiSansyutu.Gyou, .ZeiSyutuHou)
                Assert.True(.Jogai_Hassei0)
                Assert.True(.Jogai_EndZan0)
                Assert.False(.Jogai_StartZan0)
                Assert.False(.Jogai_All0)
                Assert.Equal(MDL_LS34_001.DenpyoKei.Meisai, .DenKei)
                Assert.Equal(MDL_LS34_001.JisyaSyuturyoku.Nomi, .Jisya)
            End With
        End Using
    End Sub

    '----- 元帳の表示（F5）：支払先 2 件、期間 2098/02 -----

    ''' <summary>
    ''' 支払先 TS34A（未払残 10,000、期間前の未払仕入 2,200）と TS34B（未払残 5,000）。期間内に、TS34A は未払仕入 2 行
    ''' （3,000+300、1,000+100）と支払 8,000（うち未払 3,000）、TS34B は未払仕入 1,000+100 と支払 1,100（全額未払）。
    ''' 仕入は伝票と仕入支払累計（仕入の登録が書く行）を置き、支払は支払伝票のクラスで登録する。
    ''' </summary>
    Private Sub SeedLedger()
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, TAX_PROC_FL, SIYO_KBN) VALUES " &
                             "('0001', 'TS34A', N'未払テストA', N'未払テストA', 'TS34A', 1, 1), ('0001', 'TS34B', N'未払テストB', N'未払テストB', 'TS34B', 1, 1)")
        ' ST_MIZN_KIN 10000 and 5000 are the unpaid openings the ledger carries. ST_KAZN_KIN
        ' 100000 is the opening behind the 95000 checked for LS31.
        FK01.gcnnMain.RunSql("INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_KAZN_YMD, ST_KAZN_KIN, ST_MIZN_KIN) VALUES " &
                             "('0001', 'TS34A', '20971231', 100000, 10000), ('0001', 'TS34B', '20971231', 0, 5000)")
        ' 993401 is dated 20 Jan, before the February period, so it feeds the carry-over; 993402
        ' and 993403 fall inside the period.
        FK01.gcnnMain.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, SIRSK_CD, SIHSK_CD, DEN_YMD, KEIJO_FL, TAX_PROC_FL) VALUES " &
                             "('0001', 993401, 993401, 'TS34A', 'TS34A', '20980120', 1, 1), ('0001', 993402, 993402, 'TS34A', 'TS34A', '20980205', 1, 1), " &
                             "('0001', 993403, 993403, 'TS34B', 'TS34B', '20980215', 1, 1)")
        FK01.gcnnMain.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR, TANKA, KIN, ZEI, ZEIOFF, MIHA_IKKATUZEI) VALUES " &
                             "('0001', 993401, 1, 1, '114', 'TS34HIN', N'倉庫料', 1, 2000, 2000, 200, 2000, 200), ('0001', 993402, 1, 1, '114', 'TS34HIN', N'倉庫料', 1, 3000, 3000, 300, 3000, 300), " &
                             "('0001', 993402, 2, 2, '114', 'TS34HIN', N'運賃', 2, 500, 1000, 100, 1000, 100), ('0001', 993403, 1, 1, '114', 'TS34HIN', N'修理費', 1, 1000, 1000, 100, 1000, 100)")
        ' One R21_SIRSHA row per slip; MIHA_ZEIOFF+MIHA_ZEI gives 2200, 4400 and 1100.
        FK01.gcnnMain.RunSql("INSERT INTO R21_SIRSHA (KAISYA_CD, SIHSK_CD, SIRSK_CD, DEN_YMD, DEN_BNR_CD, DATA_NO, DENKU_CD, ZEIOFF, ZEI, MIHA_ZEIOFF, MIHA_ZEI, MIHA_IKKATUZEI, KEIJO_FL) VALUES " &
                             "('0001', 'TS34A', 'TS34A', '20980120', '1', 993401, '114', 2000, 200, 2000, 200, 200, 1), ('0001', 'TS34A', 'TS34A', '20980205', '1', 993402, '114', 4000, 400, 4000, 400, 400, 1), " &
                             "('0001', 'TS34B', 'TS34B', '20980215', '1', 993403, '114', 1000, 100, 1000, 100, 100, 1)")
        Dim cls As New CLS_D81_Sha(FK01.gcnnMain)
        ' Kin is the payment and Miha its unpaid-account part: 3000 of 8000 for TS34A and the
        ' whole 1100 for TS34B.
        For Each pay In {New With {.No = 993411, .Cd = "TS34A", .Ymd = "20980210", .Kin = 8000D, .Miha = 3000D},
                         New With {.No = 993412, .Cd = "TS34B", .Ymd = "20980220", .Kin = 1100D, .Miha = 1100D}}
            Dim hd As New CLS_D81_Sha.gtypShaHd
            hd.Initialize()
            hd.DATA_NO = pay.No : hd.DEN_NO = pay.No : hd.DEN_YMD = pay.Ymd : hd.SIRSK_CD = pay.Cd : hd.SIHSK_CD = pay.Cd
            Dim bd As New CLS_D81_Sha.gtypShaBd
            bd.Initialize()
            '支払入力の画面と同じ分け方：買掛分＝金額－未払金額
            bd.DENKU_CD = "310" : bd.KIN = pay.Kin : bd.ZEIOFF = pay.Kin : bd.MIHA_KIN = pay.Miha : bd.MIHA_ZEIOFF = pay.Miha
            bd.KAIK_KIN = pay.Kin - pay.Miha : bd.KAIK_ZEIOFF = pay.Kin - pay.Miha
            hd.Bd.Add(bd)
            Dim msg As String = "", wrn As String = ""
            ' Each payment must insert with return 0, stamped with the server time.
            Assert.True(cls.InsertOneDenpyo(hd, FK01.gcnnMain.GetSvrTime(False), True, msg, wrn) = 0, msg)
        Next
    End Sub

    ''' <summary>
    ''' Runs before seeding as well as after, clearing R21_SIRSHA first, then payment lines and
    ''' headers, purchase lines and headers, and masters last.
    ''' </summary>
    Private Sub CleanupLedger()
        FK01.gcnnMain.RunSql("DELETE FROM R21_SIRSHA WHERE KAISYA_CD = '0001' AND SIHSK_CD IN ('TS34A', 'TS34B')")
        FK01.gcnnMain.RunSql("DELETE FROM D82_SHA_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (993411, 993412)")
        FK01.gcnnMain.RunSql("DELETE FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (993411, 993412)")
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 993401 AND 993403")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 993401 AND 993403")
        FK01.gcnnMain.RunSql("DELETE FROM M64_SIHSK_ZAN WHERE KAISYA_CD = '0001' AND SIHSK_CD IN ('TS34A', 'TS34B')")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD IN ('TS34A', 'TS34B')")
    End Sub

    Private Shared Function NewForm() As FRM_LS34_001
        Dim f As New FRM_LS34_001()
        ' Show and DoEvents let the form finish loading before the period and payee range are
        ' written, so anything the form sets while loading comes before these values.
        f.Show()
        Application.DoEvents()
        f.txtKikanFr.Text = "20980201"
        f.txtKikanTo.Text = "20980228"
        f.txtSihskCdFr.Text = "TS34A"
        f.txtSihskCdTo.Text = "TS34B"
        Return f
    End Function

    <Fact>
    Public Sub F5_shows_each_payee_carry_over_lines_totals_and_balance_agreeing_with_the_supplier_ledger()
        ' Clears leftovers of an aborted run before seeding.
        CleanupLedger()
        SeedLedger()
        FK01.gunyTAX_LAST_LINE_NO = 99     '税の行（明細番号がここから）より前の明細は金額を出す
        Try
            Using f = NewForm()
                f.btnF5.PerformClick()
                ' 26 rows = 2 × (7 entries for TS34A + 6 for TS34B). Rows 0–1 are the carry-over,
                ' 2–5 the two purchase lines, 6–7 the slip total, 8–9 the payment, 10–11 its slip
                ' total, 12–13 the payee total, and TS34B starts at row 14.
                Dim sh As FarPoint.Win.Spread.SheetView = f.spdMain.ActiveSheet
                '2行で1件：TS34A 繰越・仕入2行・伝票計・支払1行・伝票計・支払先計、TS34B 繰越・仕入・伝票計・支払・伝票計・支払先計
                Assert.Equal(26, sh.RowCount)
                Assert.Equal(12200D, CDec(sh.Cells(1, 10).Value))              '繰越：未払残 10,000 ＋ 期間前の未払仕入 2,200
                Assert.Equal("2098/02/05", sh.Cells(2, 0).Text)
                ' Row 3 is the second row of the first purchase line; column 7 holds its
                ' tax-excluded 3000.
                Assert.Equal(3000D, CDec(sh.Cells(3, 7).Value))
                Assert.Equal(16600D, CDec(sh.Cells(7, 10).Value))              '仕入伝票計の後の残高
                Assert.Equal(3000D, CDec(sh.Cells(9, 9).Value))                '支払のうち未払分
                ' 16600 minus the 3000 unpaid part of the payment gives 13600.
                Assert.Equal(13600D, CDec(sh.Cells(11, 10).Value))
                Assert.Contains("未払テストA計", CStr(sh.Cells(13, 2).Value))
                Assert.Equal(4000D, CDec(sh.Cells(13, 7).Value))               '支払先計：未払仕入（税抜）
                Assert.Equal(3000D, CDec(sh.Cells(13, 9).Value))               '支払先計：支払
                ' The payee-total row repeats the last balance, 13600.
                Assert.Equal(13600D, CDec(sh.Cells(13, 10).Value))
                Assert.Equal(5000D, CDec(sh.Cells(15, 10).Value))              'TS34B の繰越
                Assert.Equal(5000D, CDec(sh.Cells(25, 10).Value))              'TS34B の残高：5,000 ＋ 1,100 － 1,100
            End Using

            '同じデータで：支払先の未払残高（FK20）と一致し、仕入先元帳（LS31）には支払の残り（買掛分）が出る
            Dim miha As Decimal = 0
            Dim msg As String = ""
            ' 12200 carried + 4400 in the period - 3000 paid = 13600 at 28 Feb.
            Assert.True(FK20.GetMiharaiZanGak("TS34A", "20980228", miha, msg) = 0, msg)
            Assert.Equal(13600D, miha)
            ' The shared LS31 condition is reset and set directly, with no form, for payee TS34A
            ' only.
            MDL_LS31_Main.m_Joken.Initialize()
            MDL_LS31_Main.m_Joken.KikanFr = "20980201"
            MDL_LS31_Main.m_Joken.KikanTo = "20980228"
            MDL_LS31_Main.m_Joken.SihskCdFr = "TS34A"
            MDL_LS31_Main.m_Joken.SihskCdTo = "TS34A"
            MDL_LS31_Main.m_Joken.SirJigyouCd = ""
            MDL_LS31_Main.m_Joken.Jisya = MDL_LS31_001.JisyaSyuturyoku.Ari
            Dim ds As New DataSet
            Assert.True(MDL_LS31_001.GetData_S(ds, msg) = 0, msg)
            ' Only the payment appears, and its 5000 is 8000 minus the 3000 unpaid part.
            Assert.Equal(New String() {"3:5000"}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("DATA_TYPE")) & ":" & CDec(r("SHA_KIN")).ToString("0")).ToArray())
            ds = New DataSet
            Assert.True(MDL_LS31_001.GetZandaka_S(ds, msg) = 0, msg)
            ' The 100000 opening ST_KAZN_KIN less that 5000 gives 95000.
            Assert.Equal(95000D, CDec(ds.Tables(0).Rows(0)("END_ZAN")))
        Finally
            CleanupLedger()
        End Try
    End Sub

    <Fact>
    Public Sub A_period_from_after_to_is_refused()
        Using f = NewForm()
            ' A start of 1 Mar is after the end of 28 Feb.
            f.txtKikanFr.Text = "20980301"
            Dim msg As String = ""
            Assert.Equal(-255, f.FncErrCheck(msg))
            Assert.Equal("期間の範囲指定が不正です", msg)
            ' Focus moves to the end-date box.
            Assert.Same(f.txtKikanTo, f.ActiveControl)
        End Using
    End Sub
End Class
