Imports Xunit

''' <summary>
''' D53 検収入力: 返却残品の検索(FRM_D53_003 が MDL_D53_001 で作る SQL)、検収伝票の登録・読込・変更・削除
''' (画面の更新処理と同じく CLS_D53_Kensyu を呼ぶ)
''' </summary>
Public Class D53Tests
    Implements IDisposable

    ''' <summary>
    ''' Customer code that marks every customer-scoped row this class inserts; Cleanup finds slips,
    ''' shipments, sites and the customer by it, so it must not match any real customer.
    ''' </summary>
    Private Const C_TOK As String = "TD53TOK"
    ''' <summary>
    ''' Site code, inserted under C_TOK and removed by Cleanup together with that customer's sites.
    ''' </summary>
    Private Const C_GEN As String = "TD53GEN"
    ''' <summary>
    ''' Filled in the constructor before any test can register a slip; the key is the trimmed
    ''' DEN_BNR_CD and the array holds {DATA_NO, EIQ_NO} in that order, which Dispose writes back by
    ''' index.
    ''' </summary>
    Private ReadOnly m_C03 As New Dictionary(Of String, Integer())   '採番(検収 E・返却 8)の現在値: Dispose で戻す
    ''' <summary>
    ''' Fixed when the instance is built, and xUnit builds one instance per test, so every date a
    ''' test uses (return, base, inspection) is that test's start day.
    ''' </summary>
    Private ReadOnly m_Ymd As String = Format(Now, "yyyyMMdd")

    ''' <summary>
    ''' Runs before each test: Cleanup first removes rows left by an earlier run that stopped
    ''' midway, then the numbering counters are saved, then masters are inserted parents first (item
    ''' kind before items, customer before site), and the shipments last, since they refer to all of
    ''' them.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        Dim ds As DataSet = Nothing
        ' Only classes E and 8 of company 0001 are saved, so only those counters are restored
        ' afterwards.
        FK01.gcnnMain.ExecuteAdapter("SELECT DEN_BNR_CD, DATA_NO, EIQ_NO FROM C03_SAIBANOYA WHERE KAISYA_CD = '0001' AND DEN_BNR_CD IN ('E', '8')", ds, "")
        For Each r As DataRow In ds.Tables(0).Rows
            ' Trimmed so the key matches the literal class code when Dispose builds its UPDATE.
            m_C03(CStr(r("DEN_BNR_CD")).Trim) = {CInt(r("DATA_NO")), CInt(r("EIQ_NO"))}
        Next
        FK01.gcnnMain.RunSql("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_NM, HIN_SYU_RM, HIN_SYU_BNR) VALUES ('0001', 'T53', N'テストレンタル', N'テストレンタル', 111)")
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM) VALUES ('0001', '" & C_TOK & "', N'テスト得意先', N'テスト得意先')")
        FK01.gcnnMain.RunSql("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_RM) VALUES ('0001', '" & C_TOK & "', '" & C_GEN & "', N'テスト現場', N'テスト現場')")
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', 'TD53', N'テスト倉庫', N'テスト倉庫')")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_SYU_CD) VALUES ('0001', 'TD53HINA', N'テスト品A', 'T53'), ('0001', 'TD53HINB', N'テスト品B', 'T53')")
        '出荷(貸出)データ: 品A 10 出荷 3 返却済、品B 5 出荷
        FK01.gcnnMain.RunSql("INSERT INTO D08_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, SYUKKA_SUR, HEN_SUMI_SUR, START_YMD, TOKSK_CD, GENBA_CD, SOUKO_CD, HIN_CD, HIN_NM1, HIN_SYU_CD) VALUES " &
                             "('0001', 997301, 10, 3, '20200101', '" & C_TOK & "', '" & C_GEN & "', 'TD53', 'TD53HINA', N'テスト品A', 'T53'), " &
                             "('0001', 997302, 5, 0, '20200101', '" & C_TOK & "', '" & C_GEN & "', 'TD53', 'TD53HINB', N'テスト品B', 'T53')")
    End Sub

    ''' <summary>
    ''' Shared by the constructor and Dispose, so each statement must be harmless when nothing
    ''' matches; children are deleted before their parents (returns, slip bodies, slip headers,
    ''' stock, shipments, then the masters).
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D13_HENKYAK WHERE KAISYA_CD = '0001' AND SYUKKA_DATA_NO IN (997301, 997302)")
        ' Must run before the header delete, because the subquery finds the slip numbers through
        ' the headers of C_TOK.
        FK01.gcnnMain.RunSql("DELETE FROM D54_KENSYU_BD WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO IN (SELECT KENSYU_DATA_NO FROM D53_KENSYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOK & "')")
        FK01.gcnnMain.RunSql("DELETE FROM D53_KENSYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD53'")
        FK01.gcnnMain.RunSql("DELETE FROM D08_SYUKKA WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOK & "'")
        ' The setting row is cleared, not deleted, because
        ' Program_starts_once_the_maintenance_item_is_set only updates the existing row.
        FK01.gcnnMain.RunSql("UPDATE C15_UNYO SET UNYO_VAL = '' WHERE KAISYA_CD = '0001' AND PG_ID = '' AND TAN_CD = '' AND UNYO_KEY = 'SEIBI_HIN_CD'")
        ' Also removes TD53SEIBI, which the start test and WithForm insert.
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD53HINA', 'TD53HINB', 'TD53SEIBI')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TD53'")
        FK01.gcnnMain.RunSql("DELETE FROM M33_GENBA WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOK & "'")
        FK01.gcnnMain.RunSql("DELETE FROM M62_HIN_SYU WHERE KAISYA_CD = '0001' AND HIN_SYU_CD = 'T53'")
    End Sub

    ''' <summary>
    ''' Cleanup first, then the counters are put back, so numbers taken by slips registered during
    ''' the test do not stay advanced.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        For Each kv As KeyValuePair(Of String, Integer()) In m_C03
            FK01.gcnnMain.RunSql("UPDATE C03_SAIBANOYA SET DATA_NO = " & kv.Value(0) & ", EIQ_NO = " & kv.Value(1) & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = '" & kv.Key & "'")
        Next
    End Sub

    ''' <summary>
    ''' Shipment A has 10 out and 3 returned, so 10 - 3 = 7 remain; B has 5 out and none returned,
    ''' so 5 remain.
    ''' </summary>
    <Fact>
    Public Sub Return_remaining_search_lists_the_items_still_out()
        '返却残品検索画面(FRM_D53_003.SearchData)と同じく条件を置き、SQL を作って読む
        MDL_D53_001.m_JokenHenkZan.Initialize()
        MDL_D53_001.m_JokenHenkZan.TOKSK_CD = C_TOK
        MDL_D53_001.m_JokenHenkZan.GENBA_CD = C_GEN
        MDL_D53_001.m_JokenHenkZan.KijunYmd = m_Ymd
        Dim sql As String = "", msg As String = ""
        ' Zero is the success return; msg would carry the reason otherwise.
        Assert.Equal(0, MDL_D53_001.MakeSqlRead_HenkZanHin(sql, msg))
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter(sql, ds, ""))
        ' Exactly two rows, because the fixture has only two shipments for this customer and site;
        ' the checks below expect A in the first row.
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Dim hin As New MDL_D53_001.gtypHenkZanHin
        MDL_D53_001.SetToStruct(ds.Tables(0).Rows(0), hin)
        Assert.Equal("TD53HINA", hin.HIN_CD)
        Assert.Equal(7D, hin.HenkZanSur)
        MDL_D53_001.SetToStruct(ds.Tables(0).Rows(1), hin)
        Assert.Equal(5D, hin.HenkZanSur)
    End Sub

    ''' <summary>画面の更新処理(bgwKousin_DoWork)と同じ呼び方で、二行の検収伝票を扱う</summary>
    <Fact>
    Public Sub Register_read_back_change_and_delete_an_inspection_slip()
        ' Register, read back, change and delete are run in sequence on one slip, each step
        ' checked before the next uses its result.
        Dim cls As New CLS_D53_Kensyu(FK01.gcnnMain)
        Dim hd As New CLS_D53_Kensyu.gtypKensyuHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.TOKSK_CD = C_TOK : hd.GENBA_CD = C_GEN : hd.SOUKO_CD = "TD53"
        hd.HENK_YMD = m_Ymd : hd.KENSYU_YMD = "" : hd.TAN_CD = "9999"
        For i As Integer = 1 To 2
            Dim bd As New CLS_D53_Kensyu.gtypKensyuBd
            bd.Initialize()
            bd.KENSYU_MEI_SEQ = i
            bd.HIN_CD = If(i = 1, "TD53HINA", "TD53HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B")
            bd.SUR = i
            ' Add marks each line for insertion.
            bd.KousinSiji = CLS_D53_Kensyu.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Dim msg As String = "", wrn As String = ""
        Dim mnt As String = Format(Now, "yyyy/MM/dd HH:mm:ss")
        ' One empty sales list is passed for both sales parameters.
        Dim noUri As New List(Of CLS_D11_Uri.gtypUriHd), lstHenk As New List(Of CLS_D13_Henk.gtypHenkyak)
        '返却(D13): 行ごとに引き当てた出荷データ(画面が m_HenkNew に入れる項目)
        For i As Integer = 1 To 2
            Dim hk As New CLS_D13_Henk.gtypHenkyak
            hk.Initialize()
            ' i = 1 and 2 give shipment numbers 997301 and 997302 from the fixture; KENSYU_MEI_SEQ
            ' ties each return to the slip line with the same sequence.
            hk.KAISYA_CD = "0001" : hk.SYUKKA_DATA_NO = 997300 + i : hk.KENSYU_MEI_SEQ = i
            hk.HENK_YMD = m_Ymd : hk.HENK_SUR = i : hk.SOUKO_CD = "TD53"
            lstHenk.Add(hk)
        Next
        ' The assertion below expects InsertOneDenpyo to have written the new slip number into hd.
        Dim r1 As Integer = cls.InsertOneDenpyo(hd, noUri, noUri, lstHenk, mnt, True, msg, wrn) : Assert.True(r1 = 0, "r1 " & r1 & ":" & msg)
        Assert.NotEqual(0, hd.KENSYU_DATA_NO)
        Dim dsBd As DataSet = Nothing
        ' Body rows are found by slip number alone; two rows means both lines were stored.
        FK01.gcnnMain.ExecuteAdapter("SELECT KAISYA_CD, KENSYU_DATA_NO, HIN_CD FROM D54_KENSYU_BD WHERE KENSYU_DATA_NO = " & hd.KENSYU_DATA_NO, dsBd, "")
        Assert.Equal(2, dsBd.Tables(0).Rows.Count)

        Dim got As New CLS_D53_Kensyu.gtypKensyuHd
        Dim r2 As Integer = cls.GetOneDenpyo(hd.KENSYU_DATA_NO, got, msg) : Assert.True(r2 = 0, "r2 " & r2 & ":" & msg)
        Assert.Equal(C_TOK, got.TOKSK_CD.Trim)
        Assert.Equal(2, got.Bd.Count)
        Assert.Equal(2D, got.Bd.First(Function(b) b.HIN_CD.Trim = "TD53HINB").SUR)

        '変更: 二行目の数量を 4 に(更新は明細を削除して入れ直すので、残す行はすべて Add)
        For i As Integer = 0 To got.Bd.Count - 1
            ' Each element is changed on a local and stored back through the indexer at the end of
            ' the loop, so the change reaches the list even when the element is a value copy.
            Dim b As CLS_D53_Kensyu.gtypKensyuBd = got.Bd(i)
            If b.HIN_CD.Trim = "TD53HINB" Then b.SUR = 4
            b.KousinSiji = CLS_D53_Kensyu.enmKouSiji.Add
            got.Bd(i) = b
        Next
        ' The header is marked Upd while every line stays Add, since the update rewrites the body
        ' from these lines.
        got.KousinSiji = CLS_D53_Kensyu.enmKouSiji.Upd
        ' The same return list as at registration is passed again.
        Dim r3 As Integer = cls.UpdateOneDenpyo(got, noUri, noUri, lstHenk, Format(Now, "yyyy/MM/dd HH:mm:ss"), True, msg, wrn) : Assert.True(r3 = 0, "r3 " & r3 & ":" & msg)
        Dim again As New CLS_D53_Kensyu.gtypKensyuHd
        Dim r4 As Integer = cls.GetOneDenpyo(got.KENSYU_DATA_NO, again, msg) : Assert.True(r4 = 0, "r4 " & r4 & ":" & msg)
        Assert.Equal(4D, again.Bd.First(Function(b) b.HIN_CD.Trim = "TD53HINB").SUR)

        Dim r5 As Integer = cls.DeleteOneDenpyo(again, Format(Now, "yyyy/MM/dd HH:mm:ss"), True, msg) : Assert.True(r5 = 0, "r5 " & r5 & ":" & msg)
        Dim ds As DataSet = Nothing
        ' Counted by customer rather than slip number; zero means the header is gone.
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS N FROM D53_KENSYU_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOK & "'", ds, "")
        Assert.Equal(0, CInt(ds.Tables(0).Rows(0)("N")))
    End Sub

    <Fact>
    Public Sub Deleting_a_slip_dated_before_the_input_range_is_refused()
        ' The global input-date limit is saved and put back in Finally, so the other tests keep
        ' the normal limit even if this one fails.
        Dim keep As String = FK01.gunyINP_MIN_YMD
        Try
            ' A limit far ahead makes today's return date fall before the allowed range.
            FK01.gunyINP_MIN_YMD = "20990101"
            Dim hd As New CLS_D53_Kensyu.gtypKensyuHd
            hd.Initialize()
            ' Only the fields the date check needs are set; the slip number is not one the fixture
            ' registers.
            hd.KAISYA_CD = "0001" : hd.KENSYU_DATA_NO = 997399 : hd.HENK_YMD = m_Ymd
            Dim msg As String = ""
            Assert.NotEqual(0, New CLS_D53_Kensyu(FK01.gcnnMain).DeleteOneDenpyo(hd, Format(Now, "yyyy/MM/dd HH:mm:ss"), True, msg))
            Assert.Contains("入力可能年月日", msg)
        Finally
            FK01.gunyINP_MIN_YMD = keep
        End Try
    End Sub

    ''' <summary>
    ''' Needs an existing C15_UNYO row for SEIBI_HIN_CD, since the setting is written by UPDATE;
    ''' Cleanup clears it again.
    ''' </summary>
    <Fact>
    Public Sub Program_starts_once_the_maintenance_item_is_set()
        '運用設定の整備商品コードが無いと画面は起動時に止まる: 商品マスタに整備商品を置き、運用設定に指定してから起動する
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_SYU_CD) VALUES ('0001', 'TD53SEIBI', N'テスト整備', 'T53')")
        FK01.gcnnMain.RunSql("UPDATE C15_UNYO SET UNYO_VAL = 'TD53SEIBI' WHERE KAISYA_CD = '0001' AND PG_ID = '' AND TAN_CD = '' AND UNYO_KEY = 'SEIBI_HIN_CD'")
        ' Disposing the runner ends the program; the test only checks that it is still running and
        ' has given a window handle.
        Using runner As New ProgramRunner("D53")
            Dim handle As IntPtr = runner.Start()
            Assert.False(runner.Process.HasExited, "FkHb_D53.exe ended at start")
            Assert.NotEqual(IntPtr.Zero, handle)
        End Using
    End Sub

    ''' <summary>
    ''' Registers one slip for C_TOK, then searches in the reference dialog and selects the first
    ''' result.
    ''' </summary>
    <Fact>
    Public Sub Search_dialog_picks_a_registered_slip()
        '画面の伝票No F4 と同じく検収参照(FRM_FK03_KEN)を開き、検索して一行目を選ぶ
        Dim cls As New CLS_D53_Kensyu(FK01.gcnnMain)
        Dim hd As New CLS_D53_Kensyu.gtypKensyuHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.TOKSK_CD = C_TOK : hd.GENBA_CD = C_GEN : hd.SOUKO_CD = "TD53"
        ' Unlike the register test, the inspection date is set here to today.
        hd.HENK_YMD = m_Ymd : hd.KENSYU_YMD = m_Ymd : hd.TAN_CD = "9999"
        Dim bd As New CLS_D53_Kensyu.gtypKensyuBd
        bd.Initialize()
        bd.KENSYU_MEI_SEQ = 1 : bd.HIN_CD = "TD53HINA" : bd.HIN_NM1 = "テスト品A" : bd.SUR = 1
        bd.KousinSiji = CLS_D53_Kensyu.enmKouSiji.Add
        hd.Bd.Add(bd)
        Dim msg As String = "", wrn As String = ""
        Dim noUri As New List(Of CLS_D11_Uri.gtypUriHd)
        ' An empty return list is passed, so no D13 rows are written for this slip.
        Assert.True(cls.InsertOneDenpyo(hd, noUri, noUri, New List(Of CLS_D13_Henk.gtypHenkyak), Format(Now, "yyyy/MM/dd HH:mm:ss"), True, msg, wrn) = 0, msg)

        ' The reference info is shared state; it is reset so SelLst(0) can only hold what this
        ' test selects.
        FK03Ken.m_SansyoInfo.Initialize()
        Dim cond As New FK03Ken.gtypFK03KenInitialCond
        cond.Default_LogData = FK03Ken.genmFK03KenInitialCond_LogData.OutOfUse
        Using f As New FRM_FK03_KEN(cond)
            f.Show()
            f.btnSearch.PerformClick()
            ' The grid is polled for up to 20 seconds, pumping messages so the search result can
            ' reach the form.
            Dim limit As Date = Now.AddSeconds(20)
            While f.spd1_Main.RowCount = 0 AndAlso Now < limit
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            Assert.True(f.spd1_Main.RowCount > 0, "検索結果なし")
            ' The final assertion expects the first row to be the slip registered above.
            f.spd1_Main.SetActiveCell(0, 0)
            f.btnSelect.PerformClick()
            ' Selecting hides the dialog.
            Assert.False(f.Visible)
        End Using
        Assert.Equal(hd.KENSYU_DATA_NO, FK03Ken.m_SansyoInfo.SelLst(0).KENSYU_DATA_NO)
    End Sub

    <Fact>
    Public Sub Search_dialog_that_cannot_read_the_database_says_so()
        '画面の伝票No F4 と同じく検収参照(FRM_FK03_KEN)を開き、そのあとでデータベースに届かなくなり(サーバ停止)、検索(F1)を押す
        Dim cond As New FK03Ken.gtypFK03KenInitialCond
        cond.Default_LogData = FK03Ken.genmFK03KenInitialCond_LogData.OutOfUse
        ' The global connection is saved and restored in Finally, because the test swaps it for
        ' one that cannot reach the database.
        Dim keepCnn As Com01 = FK01.gcnnMain
        Dim texts As New List(Of String)
        Try
            ' The Using objects are disposed in reverse order; the timer closes any message box
            ' the dialog shows and records its text in texts.
            Using layout As New ProgramLayout("D53", "検収入力"), owner As New Form With {.Name = "D53Test"},
                  f As New FRM_FK03_KEN(cond), tm As Timer = CloseMessageBoxes(texts)
                owner.Show()
                f.Show(owner)
                ' The first search still uses the working connection, so no message is expected
                ' yet.
                WaitSearch(f)
                Assert.Empty(texts)
                Dim down As New Com01
                ' SetConnectionString only sets up the connection and returns 0; the failure comes
                ' at the next read.
                Assert.Equal(0, down.SetConnectionString("127.0.0.1,1", IO.Path.Combine(ProgramRunner.RootDir, "Reg", "MainDB.udl")))
                FK01.gcnnMain = down
                ' The search now runs on the unreachable connection and must show the read-failure
                ' message, which the timer collects.
                f.btnSearch.PerformClick()
                WaitSearch(f)
                Assert.Contains("データの読み込みに失敗しました。", texts)
            End Using
        Finally
            FK01.gcnnMain = keepCnn
        End Try
    End Sub

    ''' <summary>背景の検索が終わって画面が戻るまで、画面のメッセージを回す</summary>
    Private Shared Sub WaitSearch(ByVal f As FRM_FK03_KEN)
        ' Waits at most 60 seconds, while the background search is busy or the form is still
        ' disabled.
        Dim limit As DateTime = Now.AddSeconds(60)
        Do While (f.bgwKnsk.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' One more pump handles messages queued as the search ended.
        Application.DoEvents()
    End Sub

    ''' <summary>画面が開く MessageBox を閉じ、その文を残す（閉じなければテストが止まる）</summary>
    Private Shared Function CloseMessageBoxes(ByVal PO_Texts As List(Of String)) As Timer
        ' A WinForms timer ticks on the UI thread, so it keeps firing while a modal message box
        ' runs its own loop; callers must dispose it to stop.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    ' Only boxes with no result yet are taken, so a box being
                                    ' closed is not recorded twice.
                                    If fm.Visible AndAlso fm.GetType().Name.Contains("MessageBox") AndAlso fm.DialogResult = DialogResult.None Then
                                        ' The message text is read from a non-public field when
                                        ' present, otherwise the caption is used.
                                        Dim fi As Reflection.FieldInfo = fm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                        PO_Texts.Add(If(fi Is Nothing, fm.Text, CStr(fi.GetValue(fm))))
                                        ' Setting DialogResult closes the modal box; Exit For
                                        ' handles one box per tick, and later boxes are caught on
                                        ' later ticks.
                                        fm.DialogResult = DialogResult.OK
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function
    ''' <summary>
    ''' Registers a slip for company 0001, then adds a header and a service line under the same
    ''' number for company 9999.
    ''' </summary>
    <Fact>
    Public Sub Reading_a_slip_leaves_out_the_service_lines_of_another_company_with_the_same_data_number()
        'データ番号は会社ごとに振られるので、別会社(9999)にも同じ番号の検収伝票と整備詳細がありうる
        Dim cls As New CLS_D53_Kensyu(FK01.gcnnMain)
        Dim hd As New CLS_D53_Kensyu.gtypKensyuHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.TOKSK_CD = C_TOK : hd.GENBA_CD = C_GEN : hd.SOUKO_CD = "TD53"
        hd.HENK_YMD = m_Ymd : hd.KENSYU_YMD = m_Ymd : hd.TAN_CD = "9999"
        Dim bd As New CLS_D53_Kensyu.gtypKensyuBd
        bd.Initialize()
        bd.KENSYU_MEI_SEQ = 1 : bd.HIN_CD = "TD53HINA" : bd.HIN_NM1 = "テスト品A" : bd.SUR = 1
        bd.KousinSiji = CLS_D53_Kensyu.enmKouSiji.Add
        hd.Bd.Add(bd)
        Dim msg As String = "", wrn As String = ""
        Dim noUri As New List(Of CLS_D11_Uri.gtypUriHd)
        Assert.True(cls.InsertOneDenpyo(hd, noUri, noUri, New List(Of CLS_D13_Henk.gtypHenkyak), Format(Now, "yyyy/MM/dd HH:mm:ss"), True, msg, wrn) = 0, msg)
        ' Saved so the Finally block can remove the other company's rows even if an assertion
        ' fails.
        Dim no As Integer = hd.KENSYU_DATA_NO
        Try
            FK01.gcnnMain.RunSql("INSERT INTO D53_KENSYU_HD (KAISYA_CD, KENSYU_DATA_NO, TOKSK_CD) VALUES ('9999', " & no & ", 'OTHER')")
            FK01.gcnnMain.RunSql("INSERT INTO D54_KENSYU_BD_SEIBI (KAISYA_CD, KENSYU_DATA_NO, KENSYU_MEI_SEQ, KENSYU_LINE_NO, HIN_NM, SUR) VALUES ('9999', " & no & ", 1, 1, N'別会社の整備', 2)")
            Dim got As New CLS_D53_Kensyu.gtypKensyuHd
            Assert.True(cls.GetOneDenpyo(no, got, msg) = 0, msg)
            ' One line and no service lines means the service line of company 9999 was not
            ' attached to this slip.
            Assert.Equal(1, got.Bd.Count)
            Assert.Equal(0, got.Bd(0).Bd_Seibi.Count)
        Finally
            ' Needed because Cleanup only deletes company 0001 rows.
            FK01.gcnnMain.RunSql("DELETE FROM D54_KENSYU_BD_SEIBI WHERE KAISYA_CD = '9999' AND KENSYU_DATA_NO = " & no)
            FK01.gcnnMain.RunSql("DELETE FROM D53_KENSYU_HD WHERE KAISYA_CD = '9999' AND KENSYU_DATA_NO = " & no)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first, yielding each control before its children; it is lazy,
    ''' so the tree is read as the caller enumerates.
    ''' </summary>
    Private Shared Iterator Function Inside(ByVal PI_Ctl As Control) As IEnumerable(Of Control)
        For Each c As Control In PI_Ctl.Controls
            Yield c
            For Each cc As Control In Inside(c)
                Yield cc
            Next
        Next
    End Function

    <Fact>
    Public Sub A_registered_slip_with_the_report_box_ticked_prints_on_the_default_printer_on_a_fresh_layout()
        '得意先は検収報告書を出す、商品は納品書に載せる(マスタの設定)
        FK01.gcnnMain.RunSql("UPDATE M32_TOKSK SET KENSYU_PRN_FL = 1 WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOK & "'")
        FK01.gcnnMain.RunSql("UPDATE M52_HIN SET NOUHIN_PRIN_FL = 1 WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TD53HINA', 'TD53HINB')")
        Dim cls As New CLS_D53_Kensyu(FK01.gcnnMain)
        Dim hd As New CLS_D53_Kensyu.gtypKensyuHd
        hd.Initialize()
        hd.KAISYA_CD = "0001" : hd.TOKSK_CD = C_TOK : hd.GENBA_CD = C_GEN : hd.SOUKO_CD = "TD53"
        hd.HENK_YMD = m_Ymd : hd.KENSYU_YMD = m_Ymd : hd.TAN_CD = "9999"
        For i As Integer = 1 To 2
            Dim bd As New CLS_D53_Kensyu.gtypKensyuBd
            bd.Initialize()
            bd.KENSYU_MEI_SEQ = i : bd.HIN_CD = If(i = 1, "TD53HINA", "TD53HINB") : bd.HIN_NM1 = If(i = 1, "テスト品A", "テスト品B") : bd.SUR = i
            bd.KousinSiji = CLS_D53_Kensyu.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Dim msg As String = "", wrn As String = ""
        Dim noUri As New List(Of CLS_D11_Uri.gtypUriHd)
        Assert.True(cls.InsertOneDenpyo(hd, noUri, noUri, New List(Of CLS_D13_Henk.gtypHenkyak), Format(Now, "yyyy/MM/dd HH:mm:ss"), True, msg, wrn) = 0, msg)

        '新しい端末: 検収報告書(DL15)の設定がまだない
        Dim keep As String() = {FK01.gstrMyPgIniFullPath, FK01.gstrXlsDirNm, FK01.gstrMyTmpDirNm}
        Dim printDir As String = IO.Path.Combine(ProgramRunner.RootDir, "Print")
        ' Files in the print folder are counted first; the result is checked as exactly one more
        ' file.
        Dim before As Integer = If(IO.Directory.Exists(printDir), IO.Directory.GetFiles(printDir).Length, 0)
        '既定のプレビューで、利用者と同じく「印刷」を押して閉じる
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' A copy of the open-forms list is iterated, because closing a
                                ' form changes the list.
                                For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    If TypeOf fm Is FRM_COM01_Preview AndAlso fm.Visible Then
                                        tm.Stop()
                                        ' First() throws if the preview has no tool strip or no
                                        ' item with that text.
                                        Inside(fm).OfType(Of ToolStrip)().First().Items.Cast(Of ToolStripItem).First(Function(it) it.Text = "印刷").PerformClick()
                                        fm.Close()
                                    End If
                                Next
                            End Sub
        Try
            ' The ini file is deleted so the report starts with no saved settings, as on a new
            ' terminal.
            FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "D53Test.ini")
            If IO.File.Exists(FK01.gstrMyPgIniFullPath) Then IO.File.Delete(FK01.gstrMyPgIniFullPath)
            FK01.gstrXlsDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Xls")
            FK01.gstrMyTmpDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Temp")
            tm.Start()
            '登録後の即時発行(Sokuden_Kensyu_NoWait)と同じ呼び方
            Assert.True(MDL_DL15_001.PrintJikko_DL15(Nothing, hd.KENSYU_DATA_NO, False, msg) = 0, msg)
        Finally
            ' Stopped here as well, in case the preview never appeared.
            tm.Stop()
            FK01.gstrMyPgIniFullPath = keep(0) : FK01.gstrXlsDirNm = keep(1) : FK01.gstrMyTmpDirNm = keep(2)
        End Try
        '呼出元フォームなしでも処理中画面(検収報告書(正) 出力中)は閉じている
        Assert.Null(MDL_DL15_001.m_frmSyori)
        '印刷済みになり、既定のプリンタ(スタンドイン)に 1 件出る
        Dim ds As DataSet = Nothing
        ' DENHA_FL is read back for the registered slip; 1 is what the test takes as printed.
        FK01.gcnnMain.ExecuteAdapter("SELECT DENHA_FL FROM D53_KENSYU_HD WHERE KAISYA_CD = '0001' AND KENSYU_DATA_NO = " & hd.KENSYU_DATA_NO, ds, "")
        Assert.Equal(1, CInt(ds.Tables(0).Rows(0)(0)))
        ' Waits up to 30 seconds, since the output file may appear after the print call has
        ' returned.
        Dim limit As Date = Now.AddSeconds(30)
        While (Not IO.Directory.Exists(printDir) OrElse IO.Directory.GetFiles(printDir).Length = before) AndAlso Now < limit
            Threading.Thread.Sleep(200)
        End While
        Assert.Equal(before + 1, IO.Directory.GetFiles(printDir).Length)
    End Sub

    ''' <summary>
    ''' Non-public instance members, used to reach the form's private fields, controls and methods.
    ''' </summary>
    Private Const C_FLAGS As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic

    ''' <summary>整備商品を置いて検収入力画面を開き、PI_Body を呼ぶ</summary>
    Private Sub WithForm(ByVal PI_Body As Action(Of FRM_D53_001))
        ' Uses the global maintenance item code instead of the C15_UNYO row; the master row is
        ' removed by Cleanup.
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_SYU_CD) VALUES ('0001', 'TD53SEIBI', N'テスト整備', 'T53')")
        Dim keep As String = FK01.gstrSEIBI_HIN_CD
        Dim texts As New List(Of String)
        Try
            FK01.gstrSEIBI_HIN_CD = "TD53SEIBI"
            ' The form is disposed before the timer, so message boxes raised while it closes are
            ' still dismissed.
            Using tm As Timer = CloseMessageBoxes(texts), f As New FRM_D53_001()
                f.Show()
                PI_Body(f)
            End Using
        Finally
            FK01.gstrSEIBI_HIN_CD = keep
        End Try
    End Sub

    ''' <summary>画面の構造体 PI_Field の項目(名前と値の組)を書き換える</summary>
    Private Shared Sub SetStruct(ByVal f As Form, ByVal PI_Field As String, ParamArray PI_NameVal() As Object)
        ' Pairs in PI_NameVal are name then value; an odd count throws at the missing value. The
        ' structure's fields are looked up as public.
        Dim fi As Reflection.FieldInfo = f.GetType().GetField(PI_Field, C_FLAGS)
        ' The field is boxed once; SetValue on the box changes that copy, which is stored back
        ' into the form after the loop, and without that store the changes are lost.
        Dim v As ValueType = CType(fi.GetValue(f), ValueType)
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            v.GetType().GetField(CStr(PI_NameVal(i))).SetValue(v, PI_NameVal(i + 1))
        Next
        fi.SetValue(f, v)
    End Sub

    Private Shared Function Ctl(ByVal f As Form, ByVal PI_Name As String) As Control
        ' Tries the field name as given, then with a leading underscore; if neither exists the
        ' call throws.
        Return CType(If(f.GetType().GetField(PI_Name, C_FLAGS), f.GetType().GetField("_" & PI_Name, C_FLAGS)).GetValue(f), Control)
    End Function

    ''' <summary>
    ''' Sales item 1 is A, needing no stock; item 2 is B with 5 units against the test warehouse,
    ''' whose stock rows Cleanup removed.
    ''' </summary>
    <Fact>
    Public Sub Saving_checks_the_stock_of_sales_item_2_when_sales_item_1_needs_none()
        '販売①は在庫不要の商品、販売②は在庫を要する商品を倉庫の在庫より多く 5 個: 在庫チェック(エラー)は販売②で止まる
        Dim keep As FKDef.genmCheck3Type = FK01.gunyCHECK_ZAIKO
        Try
            ' Err makes a stock shortage an error; the old mode is restored in Finally.
            FK01.gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Err
            WithForm(Sub(f)
                         Ctl(f, "txtSoukoCd").Text = "TD53"
                         SetStruct(f, "m_KensyuNew", "HANBAI_1_HIN_CD", "TD53HINA", "HANBAI_1_SUR", 1D, "HANBAI_2_HIN_CD", "TD53HINB", "HANBAI_2_SUR", 5D)
                         SetStruct(f, "m_TargetHanbai", "Hanbai1_ZaikoYouhi", FKDef.genmZaikoYouhi.NotNeed, "Hanbai2_ZaikoYouhi", FKDef.genmZaikoYouhi.Need)
                         SetStruct(f, "m_KjnDate", "ZaikoKjnYmd", m_Ymd)
                         Dim fi As Reflection.FieldInfo = f.GetType().GetField("m_ZaikoChecked", C_FLAGS)
                         ' The checked-flags field is replaced by a fresh one-element array of its
                         ' element type.
                         fi.SetValue(f, Array.CreateInstance(fi.FieldType.GetElementType(), 1))
                         ' Invoke copies ByRef results back into this array, so the message is
                         ' read from args(3) afterwards.
                         Dim args() As Object = {Nothing, -1, -1, ""}
                         ' The message must name item B, since item A needs no stock.
                         Assert.Equal(-255, CInt(f.GetType().GetMethod("Souko_ZaikoCheck", C_FLAGS).Invoke(f, args)))
                         Assert.Contains("TD53HINB", CStr(args(3)))
                     End Sub)
        Finally
            FK01.gunyCHECK_ZAIKO = keep
        End Try
    End Sub

    <Fact>
    Public Sub A_return_dated_before_the_shipments_delivery_is_not_allocated()
        '品A の出荷は配達日が返却日より後: 返却引当リストは作られず、エラーになる
        FK01.gcnnMain.RunSql("UPDATE D08_SYUKKA SET HAIT_YMD = '20991231' WHERE KAISYA_CD = '0001' AND SYUKKA_DATA_NO = 997301")
        WithForm(Sub(f)
                     Ctl(f, "txtTokskCd").Text = C_TOK
                     Ctl(f, "txtGenbaCd").Text = C_GEN
                     ' The slip structure is read from the form, filled, and written back with
                     ' SetValue, because changes to the read copy do not reach the form.
                     Dim fi As Reflection.FieldInfo = f.GetType().GetField("m_KensyuNew", C_FLAGS)
                     Dim hd As CLS_D53_Kensyu.gtypKensyuHd = CType(fi.GetValue(f), CLS_D53_Kensyu.gtypKensyuHd)
                     hd.Initialize()
                     hd.HENK_YMD = m_Ymd : hd.SOUKO_CD = "TD53"
                     Dim bd As New CLS_D53_Kensyu.gtypKensyuBd
                     bd.Initialize()
                     bd.KENSYU_MEI_SEQ = 1 : bd.HIN_CD = "TD53HINA" : bd.HIN_NM1 = "テスト品A" : bd.SUR = 1
                     hd.Bd.Add(bd)
                     fi.SetValue(f, hd)
                     Dim args() As Object = {Nothing, -1, -1, ""}
                     ' A nonzero return with the message below means no return could be allocated
                     ' to shipment A.
                     Assert.NotEqual(0, CInt(f.GetType().GetMethod("HenkListMake", C_FLAGS).Invoke(f, args)))
                     Assert.Contains("返却日＜配達日", CStr(args(3)))
                 End Sub)
    End Sub
End Class
