Imports Xunit

''' <summary>
''' D71 入金入力: 入金伝票の登録・検索・修正・削除（CLS_D71_Nyk、画面・伝票インポート・C30と同じ呼び方）
''' </summary>
Public Class D71Tests
    Implements IDisposable

    ''' <summary>
    ''' The CLS_D71_Nyk instance driven directly by the first test. It is built on FK01.gcnnMain,
    ''' the same connection the SQL helpers here use.
    ''' </summary>
    Private ReadOnly m_cls As CLS_D71_Nyk
    '入金入力画面のテスト用の得意先と、画面の登録で進む採番（入金＝伝票分類 6）の戻し先
    Private Const C_TOKSK As String = "T71JOB"
    ''' <summary>
    ''' Snapshot of the numbering row for slip class 6. The constructor reads it before any form
    ''' registration advances the row, and Dispose writes DATA_NO and EIQ_NO back from it.
    ''' </summary>
    Private ReadOnly m_SaveSaiban As DataTable
    ''' <summary>
    ''' Field initialisers run before the constructor body, so both globals are captured before
    ''' NewForm overwrites gstrAddParam and gstrPgID. Dispose puts both back.
    ''' </summary>
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam
    Private ReadOnly m_oldPgId As String = FK01.gstrPgID

    Public Sub New()
        ' InitFK01 comes first because Cleanup and every later statement go through FK01.gcnnMain.
        ProgramRunner.InitFK01()
        ' Clearing first removes rows an aborted earlier run may have left, so the M32_TOKSK
        ' insert below does not meet an existing T71JOB row.
        Cleanup()
        m_cls = New CLS_D71_Nyk(FK01.gcnnMain)
        m_SaveSaiban = Query("SELECT DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '6'")
        ' The customer is inserted with itself as billing code (SEQSK_CD = C_TOKSK). That is why
        ' Cleanup, the M63_SEQSK_ZAN seed and the LU31 range all key on the same code.
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, EIG_TNT_CD, SIME_TYPE, SIME_YMD1, SIYO_KBN) VALUES ('0001', '" & C_TOKSK & "', N'入金テスト得意先', N'入金テスト', '" & C_TOKSK & "', '9999', 0, 99, 1)")
    End Sub

    ''' <summary>
    ''' Fills a fresh DataSet and returns only its first table. Callers read Rows(0) directly, so
    ''' those queries must return at least one row.
    ''' </summary>
    Private Shared Function Query(ByVal PI_Sql As String) As DataTable
        Dim ds As New DataSet
        FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return ds.Tables(0)
    End Function

    Private Sub Cleanup()
        ' Lines are deleted before headers because this subquery finds the slips through the
        ' header's TOKSK_CD. The reverse order would leave the form's lines behind.
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (SELECT DATA_NO FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "')")
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M63_SEQSK_ZAN WHERE KAISYA_CD = '0001' AND SEQSK_CD = '" & C_TOKSK & "'")
        ' R11 rows are matched both by customer and by the 997101–997109 range. The customer match
        ' covers C_TOKSK from the form tests and T71TEST from NewSlip; the range covers the direct
        ' class test.
        FK01.gcnnMain.RunSql("DELETE FROM R11_URINYUKN WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '6' AND (TOKSK_CD IN ('" & C_TOKSK & "', 'T71TEST') OR DATA_NO BETWEEN 997101 AND 997109)")
        ' Removes the payment slip that the offset test inserts as the source of its offset
        ' receipt, lines before header.
        FK01.gcnnMain.RunSql("DELETE FROM D82_SHA_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 997190")
        FK01.gcnnMain.RunSql("DELETE FROM D81_SHA_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 997190")
        ' The fixed-number slips from NewSlip use customer T71TEST, which the customer-based
        ' deletes above do not reach.
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 997101 AND 997109")
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 997101 AND 997109")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' Restores only when the row existed at construction; with no row the numbering table is
        ' left as the run leaves it.
        If m_SaveSaiban IsNot Nothing AndAlso m_SaveSaiban.Rows.Count > 0 Then
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & CInt(m_SaveSaiban.Rows(0)("DATA_NO")) & ", EIQ_NO = " & CInt(m_SaveSaiban.Rows(0)("EIQ_NO")) & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '6'")
        End If
        FK01.gstrAddParam = m_oldAddParam
        FK01.gstrPgID = m_oldPgId
    End Sub

    ''' <summary>
    ''' Builds an unsaved receipt header with one line per amount, each with KIN and ZEIOFF equal.
    ''' DATA_NO and DEN_NO both take the given number, so Cleanup's range catches them, and
    ''' PI_FuriOya is stored as FURI_OYA_DATA_NO. Example: NewSlip(997101, 0, 10000, 2500) gives two
    ''' lines totalling 12,500.
    ''' </summary>
    Private Function NewSlip(ByVal PI_DataNo As Integer, ByVal PI_FuriOya As Integer, ParamArray PI_Kin() As Decimal) As CLS_D71_Nyk.gtypNykHd
        Dim hd As New CLS_D71_Nyk.gtypNykHd
        hd.Initialize()
        hd.KAISYA_CD = "0001"
        hd.DATA_NO = PI_DataNo
        hd.DEN_NO = PI_DataNo
        hd.DEN_YMD = "20261201"
        hd.SETL_YMD = "20261201"
        hd.TOKSK_CD = "T71TEST"
        hd.TAN_CD = ProgramRunner.C_TAN_CD
        hd.FURI_OYA_DATA_NO = PI_FuriOya
        hd.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add
        For i As Integer = 0 To PI_Kin.Length - 1
            Dim bd As New CLS_D71_Nyk.gtypNykBd
            bd.Initialize()
            bd.DENKU_CD = "610"
            bd.KIN = PI_Kin(i)
            bd.ZEIOFF = PI_Kin(i)
            bd.BIKOU = "D71TEST"
            bd.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub Receipt_is_registered_found_changed_and_deleted_and_a_stale_change_is_refused()
        Dim msg As String = "", wrn As String = ""
        Dim svr As String = FK01.gcnnMain.GetSvrTime(False)
        ' Registers a parent slip of 12,500, then a 700 child whose FURI_OYA_DATA_NO points at it.
        ' The child is what the transfer-parent search later finds.
        Dim hd As CLS_D71_Nyk.gtypNykHd = NewSlip(997101, 0, 10000D, 2500D)
        Assert.True(m_cls.InsertOneDenpyo(hd, svr, True, msg, wrn) = 0, msg)
        Dim hd2 As CLS_D71_Nyk.gtypNykHd = NewSlip(997102, 997101, 700D)
        Assert.True(m_cls.InsertOneDenpyo(hd2, svr, True, msg, wrn) = 0, msg)

        '伝票Noで検索（入金入力の伝票No重複チェックと同じ呼び方）
        Dim lst As New List(Of CLS_D71_Nyk.gtypNykHd)
        ' m_Joken is search state kept on the class instance, so it is reset before each new set
        ' of conditions; otherwise earlier conditions would still apply.
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.DenNo_Fr = "997101"
        m_cls.m_Joken.DenNo_To = "997102"
        Assert.True(m_cls.GetDenpyoLst(lst, msg, False) = 0, msg)
        ' Both slips fall in the range. lst(0) is the slip whose two lines sum to 10,000 + 2,500 =
        ' 12,500, with highest MEI_SEQ 2.
        Assert.Equal(2, lst.Count)
        Assert.Equal(2, lst(0).Bd.Count)
        Assert.Equal(12500D, lst(0).TOTAL_KIN)
        Assert.Equal(2, lst(0).Max_MEI_SEQ)
        Assert.Equal(2500D, lst(0).Bd(1).KIN)

        '修正：1行削除、1行追加
        Dim ed As CLS_D71_Nyk.gtypNykHd = lst(0).Clone()
        ' Two independent copies of the slip as read. ed is changed and saved, while stale keeps
        ' the read state to show later that an out-of-date copy is refused.
        Dim stale As CLS_D71_Nyk.gtypNykHd = lst(0).Clone()
        ' The line is read into a local, flagged for deletion and stored back, so the change lands
        ' in ed.Bd whether the element is a value or a reference.
        Dim b0 As CLS_D71_Nyk.gtypNykBd = ed.Bd(0) : b0.DelChk = True : ed.Bd(0) = b0
        ' The new line takes MEI_SEQ = Max_MEI_SEQ + 1 = 3, so it reuses the sequence of neither
        ' existing line, including the deleted one.
        Dim b2 As New CLS_D71_Nyk.gtypNykBd : b2.Initialize() : b2.DENKU_CD = "611" : b2.KIN = 300D : b2.MEI_SEQ = ed.Max_MEI_SEQ + 1
        ed.Bd.Add(b2)
        Assert.True(m_cls.UpdateOneDenpyo(ed, svr, True, msg) = 0, msg)
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.DenNo_Fr = "997101"
        m_cls.m_Joken.DenNo_To = "997101"
        Assert.True(m_cls.GetDenpyoLst(lst, msg, False) = 0, msg)
        ' After the edit the slip holds 2,500 + 300 = 2,800. The deleted line is gone, so the
        ' added line is now Bd(1) and keeps MEI_SEQ 3.
        Assert.Equal(2800D, lst(0).TOTAL_KIN)
        Assert.Equal(2, lst(0).Bd.Count)
        Assert.Equal(3, lst(0).Bd(1).MEI_SEQ)
        '読んだ後に他の端末が更新した伝票は更新・削除できない
        Assert.Equal(-150, m_cls.UpdateOneDenpyo(stale, svr, True, msg))
        Assert.Equal(-150, m_cls.DeleteOneDenpyo(stale, svr, True, msg))

        '振替親データNoで検索して削除（C30 と同じ呼び方）
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.FuriOyaDataNo = 997101
        ' Only the child 997102 carries 997101 as its transfer parent, so the parent itself is not
        ' returned.
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Equal(1, lst.Count)
        Assert.Equal(997102, lst(0).DATA_NO)
        ' The child is deleted with an empty server time and False, as C30 calls it. The parent is
        ' then deleted the screen's way, with svr and True.
        Assert.True(m_cls.DeleteOneDenpyo(lst(0), "", False, msg) = 0, msg)
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.DenNo_Fr = "997101"
        m_cls.m_Joken.DenNo_To = "997101"
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.True(m_cls.DeleteOneDenpyo(lst(0), svr, True, msg) = 0, msg)
        '削除済みの伝票：検索は該当なし(15)、削除は -100
        Assert.Equal(15, m_cls.GetDenpyoLst(lst, msg, True))
        Assert.Equal(-100, m_cls.DeleteOneDenpyo(ed, svr, True, msg))
    End Sub

    '----- 入金入力画面（FRM_D71_001）：F キー・更新ボタンと同じ呼び方 -----

    Private Function NewForm(ByVal ParamArray PI_AddParam() As String) As FRM_D71_001
        ' Common operating info must load without error before the form is built. The program id
        ' and extra parameters are globals the form reads, so they are set first. With no
        ' arguments PI_AddParam is an empty array.
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        FK01.gstrPgID = "D71"
        FK01.gstrAddParam = PI_AddParam   'メニューからの起動は追加パラメータなし
        Dim f As New FRM_D71_001()
        ' Shows the form and pumps messages once so its load processing runs before the caller
        ' inspects m_Mode.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>更新（バックグラウンド）が終わって画面が指定のモードに戻るまで待つ</summary>
    Private Shared Sub WaitMode(ByVal f As FRM_D71_001, ByVal PI_Mode As FRM_D71_001.MyMode)
        ' Polls every 20 ms, pumping messages so the form's completion handling can run on this
        ' thread. After 30 seconds it stops waiting, and the final assert then reports the mode
        ' actually reached instead of hanging.
        Dim limit As Date = Now.AddSeconds(30)
        Do While (f.bgwKousin.IsBusy OrElse f.m_Mode <> PI_Mode) AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.Equal(PI_Mode, f.m_Mode)
    End Sub

    Private Shared Sub SetLine(ByVal f As FRM_D71_001, ByVal PI_Row As Integer, ByVal PI_Denku As String, ByVal PI_Kin As Decimal)
        ' Writes the entry-type code cell and the amount cell of one grid row, the two cells each
        ' test line needs.
        f.spd1_Main.Cells(PI_Row, CLS_D71_VAL.SEG_NYUKNKBN).Value = PI_Denku
        f.spd1_Main.Cells(PI_Row, CLS_D71_VAL.SEG_NYUKN).Value = PI_Kin
    End Sub

    Private Function Slips() As DataTable
        ' Returns one row per header of the test customer, with its line count from a correlated
        ' subquery. Rows are ordered by DATA_NO, so Rows(0) is the earliest slip.
        Return Query("SELECT DATA_NO, DEN_NO, TOTAL_KIN, (SELECT COUNT(*) FROM D72_NYUKN_BD NB WHERE NB.KAISYA_CD = NH.KAISYA_CD AND NB.DATA_NO = NH.DATA_NO) AS CNT" &
                     " FROM D71_NYUKN_HD NH WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "' ORDER BY DATA_NO")
    End Function

    <Fact>
    Public Sub Form_registers_calls_changes_copies_and_deletes_a_receipt_slip()
        Using f = NewForm()
            Assert.Equal(FRM_D71_001.MyMode.Add_1, f.m_Mode)

            '新規：得意先を指定して更新 → 明細 2 行を入れて更新
            f.txtTokskCd.Text = C_TOKSK
            ' The first update press checks the customer and moves to Add_2, showing the name from
            ' the M32_TOKSK row inserted in the constructor.
            f.SubKousinBtn()
            Assert.Equal(FRM_D71_001.MyMode.Add_2, f.m_Mode)
            Assert.Equal("入金テスト得意先", f.lblTokskNm.Text)
            ' Three rows: two filled lines plus the trailing input row, matching the three rows
            ' the edit call shows later.
            f.spd1_Main.RowCount = 3
            SetLine(f, 0, "610", 10000D)
            SetLine(f, 1, "612", 500D)
            f.SubKousinBtn()
            WaitMode(f, FRM_D71_001.MyMode.Add_1)
            Dim t As DataTable = Slips()
            Assert.Equal(1, t.Rows.Count)
            ' 10,000 + 500 = 10,500 across two stored lines.
            Assert.Equal(10500D, CDec(t.Rows(0)("TOTAL_KIN")))
            Assert.Equal(2, CInt(t.Rows(0)("CNT")))
            Dim denNo As String = CStr(t.Rows(0)("DEN_NO"))

            '修正：伝票Noで呼び出し、2 行目の金額を変えて更新
            f.btnF8.PerformClick()
            Assert.Equal(FRM_D71_001.MyMode.Edit_1, f.m_Mode)
            f.txtDenNo.Text = denNo
            f.SubKousinBtn()
            Assert.Equal(FRM_D71_001.MyMode.Edit_2, f.m_Mode)
            Assert.Equal("10,500", f.lblGokeiKin.Text)
            Assert.Equal(3, f.spd1_Main.RowCount)   '2 行＋追加行
            SetLine(f, 1, "612", 800D)
            f.SubKousinBtn()
            WaitMode(f, FRM_D71_001.MyMode.Edit_1)
            t = Slips()
            Assert.Equal(10800D, CDec(t.Rows(0)("TOTAL_KIN")))

            '複写：呼び出した伝票から同じ得意先の新しい伝票を登録
            f.txtDenNo.Text = denNo
            f.SubKousinBtn()
            f.btnF10.PerformClick()
            Assert.Equal(FRM_D71_001.MyMode.Add_2, f.m_Mode)
            f.SubKousinBtn()
            WaitMode(f, FRM_D71_001.MyMode.Add_1)
            t = Slips()
            Assert.Equal(2, t.Rows.Count)
            Assert.Equal(10800D, CDec(t.Rows(1)("TOTAL_KIN")))

            '削除：伝票Noで呼び出して更新
            f.btnF9.PerformClick()
            Assert.Equal(FRM_D71_001.MyMode.Delete_1, f.m_Mode)
            f.txtDenNo.Text = denNo
            f.SubKousinBtn()
            Assert.Equal(FRM_D71_001.MyMode.Delete_2, f.m_Mode)
            f.SubKousinBtn()
            WaitMode(f, FRM_D71_001.MyMode.Delete_1)
            t = Slips()
            Assert.Equal(1, t.Rows.Count)
            Assert.NotEqual(denNo, CStr(t.Rows(0)("DEN_NO")))
        End Using
    End Sub

    ''' <summary>得意先元帳（LU31）の請求先残高：期間の前日までの繰越残高（売上入金累計 R11 から）</summary>
    Private Shared Function Lu31StartZan() As Decimal
        ' LU31 conditions are shared module state, so every field the balance query uses is set on
        ' each call. With 29991231 as both period ends, START_ZAN is the carried-forward balance
        ' from every earlier R11 row plus the M63_SEQSK_ZAN opening, as the expected values show.
        MDL_LU31_Main.m_Joken.Initialize()
        MDL_LU31_Main.m_Joken.KikanFr = "29991231"
        MDL_LU31_Main.m_Joken.KikanTo = "29991231"
        MDL_LU31_Main.m_Joken.SeqskCdFr = C_TOKSK
        MDL_LU31_Main.m_Joken.SeqskCdTo = C_TOKSK
        MDL_LU31_Main.m_Joken.TokJigyouCd = ""
        MDL_LU31_Main.m_Joken.Jisya = MDL_LU31_001.JisyaSyuturyoku.Ari
        MDL_LU31_Main.m_Joken.Taisyo = MDL_LU31_001.Taisyo.All
        Dim ds As New DataSet
        Dim msg As String = ""
        Assert.True(MDL_LU31_001.GetZandaka_S(ds, msg) = 0, msg)
        Return CDec(ds.Tables(0).Rows(0)("START_ZAN"))
    End Function

    <Fact>
    Public Sub Form_receipt_reaches_the_customer_ledger_balance_and_follows_change_and_delete()
        ' Opening receivable of 100,000 for the test billing code, dated well before any slip.
        FK01.gcnnMain.RunSql("INSERT INTO M63_SEQSK_ZAN (KAISYA_CD, SEQSK_CD, ST_URZN_YMD, ST_URZN_KIN) VALUES ('0001', '" & C_TOKSK & "', '20000101', 100000)")
        Using f = NewForm()
            f.txtTokskCd.Text = C_TOKSK
            f.SubKousinBtn()
            f.spd1_Main.RowCount = 3
            SetLine(f, 0, "610", 50000D)
            SetLine(f, 1, "612", 8000D)
            f.SubKousinBtn()
            WaitMode(f, FRM_D71_001.MyMode.Add_1)
            '入金は売掛を減らす（伝票分類 6、売掛符号 -1 で伝区ごと）
            Dim r11 As DataTable = Query("SELECT DENKU_CD, ZEIOFF, KEIJO_FL FROM R11_URINYUKN WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '6' AND SEQSK_CD = '" & C_TOKSK & "' ORDER BY DENKU_CD")
            ' Each R11 row is rendered as code:ZEIOFF:KEIJO_FL and compared in DENKU_CD order;
            ' both amounts carry a minus sign. The balance becomes 100,000 − 50,000 − 8,000 =
            ' 42,000.
            Assert.Equal(New String() {"610:-50000:1", "612:-8000:1"}, r11.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim() & ":" & CDec(r(1)).ToString("0") & ":" & CInt(r(2))).ToArray())
            Assert.Equal(42000D, Lu31StartZan())

            '修正：2 行目を 800 に → 累計は書き直し
            f.btnF8.PerformClick()
            f.txtDenNo.Text = CStr(Slips().Rows(0)("DEN_NO"))
            f.SubKousinBtn()
            ' After the edit, 100,000 − 50,000 − 800 = 49,200, so R11 holds only the edited
            ' amounts, not both versions.
            SetLine(f, 1, "612", 800D)
            f.SubKousinBtn()
            WaitMode(f, FRM_D71_001.MyMode.Edit_1)
            Assert.Equal(49200D, Lu31StartZan())

            '削除 → 累計も消える
            f.btnF9.PerformClick()
            f.txtDenNo.Text = CStr(Slips().Rows(0)("DEN_NO"))
            f.SubKousinBtn()
            ' The first press loads the slip and the second deletes it. With its R11 rows gone,
            ' the balance returns to the 100,000 opening.
            f.SubKousinBtn()
            WaitMode(f, FRM_D71_001.MyMode.Delete_1)
            Assert.Equal(100000D, Lu31StartZan())
        End Using
    End Sub

    <Fact>
    Public Sub Form_refuses_to_start_a_slip_without_a_known_customer()
        Using f = NewForm()
            Dim ctl As Control = Nothing
            Dim msg As String = ""
            f.txtTokskCd.Text = ""
            ' An empty code and an unknown code both return -255 with their own message. ctl is
            ' set to the customer box, the control the check points at.
            Assert.Equal(-255, f.ErrCheck_Add_1(ctl, msg))
            Assert.Equal("得意先を入力して下さい。", msg)
            Assert.Same(f.txtTokskCd, ctl)
            f.txtTokskCd.Text = "T71NONE"
            Assert.Equal(-255, f.ErrCheck_Add_1(ctl, msg))
            Assert.Equal("得意先コードが得意先マスタにありません。", msg)
        End Using
    End Sub

    <Fact>
    Public Sub Form_opens_a_slip_for_quick_edit_and_enters_the_offset_of_a_payment()
        '支払入力の同時相殺：支払伝票（この得意先への相殺 1,200）から相殺の入金伝票を作り、登録して閉じる
        FK01.gcnnMain.RunSql("INSERT INTO D81_SHA_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, TAN_CD) VALUES ('0001', 997190, 997190, '20261210', 'S71', '9999')")
        FK01.gcnnMain.RunSql("INSERT INTO D82_SHA_BD (KAISYA_CD, DATA_NO, LINE_NO, MEI_SEQ, DENKU_CD, KIN, TOKSK_CD) VALUES ('0001', 997190, 1, 1, '318', 1200, '" & C_TOKSK & "')")
        Dim f As FRM_D71_001 = NewForm("", "997190", C_TOKSK)
        Try
            Assert.Equal(FRM_D71_001.MyMode.DoujiSousai, f.m_Mode)
            Assert.Equal("20261210", f.txtDenYmd.Text)
            Assert.Equal("1,200", f.lblGokeiKin.Text)
            ' On update the form registers and closes itself. The loop waits until it is hidden or
            ' disposed, up to 30 seconds, and Finally disposes it even when an assert fails.
            f.SubKousinBtn()
            Dim limit As Date = Now.AddSeconds(30)
            Do While Not f.IsDisposed AndAlso f.Visible AndAlso Now < limit
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        Finally
            f.Dispose()
        End Try
        Dim t As DataTable = Slips()
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal(1200D, CDec(t.Rows(0)("TOTAL_KIN")))
        Dim dataNo As String = CStr(t.Rows(0)("DATA_NO"))
        ' The offset receipt stores its line with code 618, not the 318 of the payment line.
        Assert.Equal("618", CStr(Query("SELECT DENKU_CD FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO = " & dataNo).Rows(0)(0)).Trim())

        '即時修正（元帳などからの起動：0 即時修正 データNo）：その伝票を修正モードで表示する
        Using g = NewForm("", "0", "即時修正", dataNo)
            Assert.Equal(FRM_D71_001.MyMode.Edit_2, g.m_Mode)
            Assert.Equal(C_TOKSK, g.txtTokskCd.Text)
            Assert.Equal("1,200", g.lblGokeiKin.Text)
        End Using
    End Sub

End Class
