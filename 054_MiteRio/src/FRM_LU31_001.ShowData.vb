' Builds a per-customer receivables ledger in the spread: for each balance row, it finds that
' customer's detail rows and writes them to a new sheet copied from sheet 0. Each new sheet gets a
' carry-forward row, then detail rows, slip total rows and a customer total row. Slip amounts
' build up in m_denKei through CalcAddDenKei, and CalcAddTokKei rolls each closed slip into
' m_tokKei, so every slip must be added to m_denKei before it is rolled up. SubChangeMode switches
' the panel, the F5–F11 buttons and the spread between the initial, error and display states.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win.Spread

Partial Public Class FRM_LU31_001
    Inherits FRM_COM01_001

#Region "グローバル・スコープ"
    'フォームのモード

    '一覧表示用データセット

#End Region

#Region "本体データ合算処理・・・ＳＥＱ得意先単位の売掛残一覧表の出力"
    '-------------------------------------------------------------------------------
    '   機能        ：スプレッドのシートに行データを追加する（ＳＰＲＥＡＤに表示する）
    '   返り値      ：成功=0 ,失敗=-255
    '   機能説明    ：
    '               
    '-------------------------------------------------------------------------------
    Private Function ShowData_S() As Integer
        Dim strMsg As String = ""       'メッセージ
        Dim rowMeisai As DataRow        'レコード（伝票明細データ）
        Dim dtMeisai As DataTable       'データテーブル（伝票明細データ)
        Dim dtZan As DataTable          'データテーブル（売掛残データ)

        Dim shtWork As SheetView        'シートビュー
        Dim lngIndex As Integer         'インデックス

        ' Stays -255 on every early exit (cancel, sheet copy failure, failed row add, exception);
        ' only a full normal run sets it to 0.
        ShowData_S = -255

        Try
            'データテーブルの取得
            dtMeisai = m_ds.Tables(0)
            dtZan = m_dsZan.Tables(0)

            With spdMain.ActiveSheet
                'ブレイクキーの初期化
                m_tokKei.TokskCd = "12345678901234567890"

                '売掛残データ分のループ
                m_frmSyori.SetBarValue(dtZan.Rows.Count(), 0, 0)
                ' One pass per balance row; skipped rows still jump to NEXT_LOOP, so the progress
                ' count reaches the maximum set just above.
                For i As Integer = 0 To dtZan.Rows.Count - 1

                    'データセットからレコードを１件取得
                    rowMeisai = Nothing
                    ' Linear search for the first detail row whose trimmed SEQSK_CD matches; Exit
                    ' For keeps only the first hit, which later becomes the start index for that
                    ' customer's rows.
                    For j As Integer = 0 To dtMeisai.Rows.Count - 1
                        If Trim(dtZan.Rows(i).Item("SEQSK_CD")) = Trim(dtMeisai.Rows(j).Item("SEQSK_CD")) Then
                            rowMeisai = dtMeisai.Rows(j)
                            Exit For
                        End If
                    Next

                    '------------------------------------------------------------
                    '空行スキップスキップ
                    '対象選択
                    If m_Joken.Taisyo = MDL_LU31_001.Taisyo.All Then
                        ' VB's And binds tighter than Or, so the first four tests form one group.
                        ' Example with all flags off: no detail, SEQSK_CD "A" vs T_SEQSK_CD "B",
                        ' both balances 0, so the row is skipped. If SEQSK_CD equals T_SEQSK_CD,
                        ' the row is kept and gets a sheet with only the carry-forward and total
                        ' rows.
                        If rowMeisai Is Nothing And _
                            CStr(dtZan.Rows(i).Item("SEQSK_CD")) <> CStr(dtZan.Rows(i).Item("T_SEQSK_CD")) And _
                            CDec(dtZan.Rows(i).Item("START_ZAN")) = 0 And _
                            CDec(dtZan.Rows(i).Item("END_ZAN")) = 0 Or _
                            (m_Joken.Jogai_StartZan0 = True And CDec(dtZan.Rows(i).Item("START_ZAN")) = 0) Or _
                            (m_Joken.Jogai_Hassei0 = True And rowMeisai Is Nothing) Or _
                            (m_Joken.Jogai_EndZan0 = True And CDec(dtZan.Rows(i).Item("END_ZAN")) = 0) Then
                            GoTo NEXT_LOOP
                        End If

                        'ADD 2018/10/18
                        If m_Joken.Jogai_All0 = True And rowMeisai Is Nothing And _
                            CDec(dtZan.Rows(i).Item("START_ZAN")) = 0 And _
                            CDec(dtZan.Rows(i).Item("END_ZAN")) = 0 Then
                            ' A separate test for the all-zero exclusion flag; the Else branch
                            ' below folds the same tests into one expression.
                            GoTo NEXT_LOOP
                        End If
                        'ADD 2018/10/18 END

                    Else
                        'ADD 2018/10/18
                        If (rowMeisai Is Nothing And _
                            CStr(dtZan.Rows(i).Item("SEQSK_CD")) <> CStr(dtZan.Rows(i).Item("T_SEQSK_CD")) And _
                            CDec(dtZan.Rows(i).Item("START_ZAN")) = 0 And _
                            CDec(dtZan.Rows(i).Item("END_ZAN")) = 0) Or _
                            (m_Joken.Jogai_StartZan0 = True And CDec(dtZan.Rows(i).Item("START_ZAN")) = 0) Or _
                            (m_Joken.Jogai_Hassei0 = True And rowMeisai Is Nothing) Or _
                            (m_Joken.Jogai_EndZan0 = True And CDec(dtZan.Rows(i).Item("END_ZAN")) = 0) Or _
                            (m_Joken.Jogai_All0 = True And rowMeisai Is Nothing And CDec(dtZan.Rows(i).Item("START_ZAN")) = 0 And CDec(dtZan.Rows(i).Item("END_ZAN")) = 0) Then
                            '売掛残データ＝０であり、出荷データなしであり、売上データもなければ対象外
                            GoTo NEXT_LOOP
                        End If
                    End If

                    '----
                    '得意先データのクリア
                    Call m_tokKei.Initialize(False, dtZan.Rows(i), 0)

                    '↓↓20181026 START ADD
                    'シートのコピー
                    shtWork = Nothing
                    ' Sheet 0 is the template: it is serialized to XML and loaded back, which
                    ' yields a separate SheetView per customer with the template's layout; a
                    ' Nothing result ends processing with a message.
                    shtWork = FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet")

                    If shtWork Is Nothing Then
                        strMsg = "シートのコピーに失敗しました"
                        GoTo ENDPROC
                    End If
                    ' CheckSameSheetNm builds the name from the customer name held in m_tokKei,
                    ' which Initialize has just loaded, so it must run after that call.
                    shtWork.SheetName = SpdComm.CheckSameSheetNm(spdMain, m_tokKei.KeiNm, False, 0)   ' シート名の設定
                    shtWork.Visible = True          ' シートの表示
                    spdMain.Sheets.Add(shtWork)     'シートの追加

                    ' The new sheet is made active; lines below name spdMain.ActiveSheet
                    ' explicitly because the With target was evaluated once before the loop and
                    ' still refers to the sheet active then.
                    spdMain.ActiveSheet = spdMain.Sheets(spdMain.Sheets.Count - 1)
                    ' Clears every row copied from the template so the sheet starts empty before
                    ' rows are appended.
                    spdMain.ActiveSheet.RowCount = 0      '行の初期化（高速化のため）

                    'ヘッダー部の設定
                    Select Case m_Joken.Bikou_Up
                        ' Bikou_Up 0 gives column 13 one header text; any other value gives the
                        ' other.
                        Case 0
                            spdMain.ActiveSheet.ColumnHeader.Cells(0, 13).Text = "納入先名1"
                        Case Else
                            spdMain.ActiveSheet.ColumnHeader.Cells(0, 13).Text = "得意先コード + 得意先略名"
                    End Select
                    'MOD start 20130416
                    spdMain.ActiveSheet.ColumnHeader.Cells(1, 12).Text = "売掛残高"
                    'MOD end 20130416

                    '繰越行の追加
                    If AddRowKurikosi(strMsg) < 0 Then
                        GoTo ENDPROC
                    End If

                    '↓↓20181026 END
                    'データセットから伝票レコードを取得
                    If rowMeisai Is Nothing Then
                        m_denKei.Initialize(True, Nothing, 0)
                    Else
                        ' The first slip starts from the customer's opening balance; later slips
                        ' restart from UriCurrentZan, which CalcAddTokKei recomputes just before
                        ' each restart.
                        Call m_denKei.Initialize(True, rowMeisai, m_tokKei.UriStartZan)

                        ' The While loop below reads rows from here while their trimmed SEQSK_CD
                        ' equals m_tokKei.SeqskCd and stops at the first row of another code, so a
                        ' customer's rows must be contiguous in dtMeisai.
                        Dim lngstartIndex As Integer = dtMeisai.Rows.IndexOf(rowMeisai)
                        Dim lngMeisaiIndex As Integer

                        'ブレイクキーの初期化
                        lngMeisaiIndex = 0
                        Dim blTyu_kei As Integer
                        Dim blTyu_kei_No As Integer

                        '得意先単位に処理
                        lngMeisaiIndex = lngstartIndex
                        ' These hold the DATA_TYPE and DATA_NO of the previous row. Starting at 0
                        ' sends the first row to the new-slip branch, unless that row itself has
                        ' DATA_TYPE 0 and DATA_NO 0.
                        blTyu_kei = 0    '明細中計SW　初期化
                        blTyu_kei_No = 0 '明細中計SW　初期化

                        '最終レコード以降 且つ ブレイク検出
                        While (dtMeisai.Rows.Count() > lngMeisaiIndex AndAlso _
                             m_tokKei.SeqskCd = Trim(dtMeisai.Rows(lngMeisaiIndex).Item("SEQSK_CD")))

                            '---詳細部---
                            If blTyu_kei = CInt(dtMeisai.Rows(lngMeisaiIndex).Item("DATA_TYPE")) And _
                               blTyu_kei_No = CInt(dtMeisai.Rows(lngMeisaiIndex).Item("DATA_NO")) Then
                                '初回行の処理が完了
                                If m_Joken.DenKei <> DenpyoKei.Denpyo Then
                                    '明細・伝票単位計
                                    '-データ行を追加 
                                    If AddRowMeisai(dtMeisai.Rows(lngMeisaiIndex), strMsg) < 0 Then
                                        ' Same DATA_TYPE and DATA_NO as the previous row means the
                                        ' same slip, so only a detail line is added (except in
                                        ' per-slip mode) and no total is written.
                                        GoTo ENDPROC
                                    End If
                                End If

                            Else
                                '２行目以降
                                If lngMeisaiIndex <> lngstartIndex Then
                                    '２行目以降で**日付（伝票）ブレイク
                                    '-伝票計行を追加（伝票単位の場合）
                                    '-伝票計・明細月計・明細中計行を追加（明細単位・月単位の場合）
                                    If m_Joken.DenKei <> DenpyoKei.Meisai Then
                                        ' A key change on a later row closes the previous slip.
                                        ' Example: rows keyed (1,10), (1,10), (1,11); the third
                                        ' row writes slip 10's total (unless mode is Meisai),
                                        ' rolls it into the customer total and restarts m_denKei.
                                        If AddRowKei(False, strMsg) < 0 Then
                                            GoTo ENDPROC
                                        End If
                                    End If
                                    'MOD start 2020/09/18 伝票計の表示が消える不具合対応
                                    '得意先計のみのときの処理
                                    CalcAddTokKei()
                                    'MOD end 2020/09/18

                                    '得意先計のクリア 
                                    Call m_denKei.Initialize(True, dtMeisai.Rows(lngMeisaiIndex), m_tokKei.UriCurrentZan)
                                End If

                                ' In per-slip mode no detail lines are written; amounts still
                                ' build up through CalcAddDenKei below.
                                If m_Joken.DenKei <> DenpyoKei.Denpyo Then
                                    '伝票単位・日付級無しの場合
                                    '伝票計、明細単位計の処理
                                    '明細行を追加
                                    If AddRowMeisai(dtMeisai.Rows(lngMeisaiIndex), strMsg) < 0 Then
                                        GoTo ENDPROC
                                    End If
                                End If

                            End If

                            '伝票単位計
                            CalcAddDenKei(dtMeisai.Rows(lngMeisaiIndex))

                            'キー項目のセット
                            blTyu_kei = CInt(dtMeisai.Rows(lngMeisaiIndex).Item("DATA_TYPE"))
                            ' Remembers this row's keys for the next comparison, whichever branch
                            ' ran.
                            blTyu_kei_No = CInt(dtMeisai.Rows(lngMeisaiIndex).Item("DATA_NO"))
                            '------------

                            '行カウントのインクリメント
                            lngMeisaiIndex = lngMeisaiIndex + 1

                        End While

                        '得意先単位のブレークなので、計出力（伝票単位の場合には出力しない）
                        If m_Joken.DenKei <> DenpyoKei.Meisai Then
                            ' Closes the last slip after the loop, since no key change follows it.
                            If AddRowKei(False, strMsg) < 0 Then
                                GoTo ENDPROC
                            End If
                        End If

                    End If

                    'MOD start 2020/09/18 伝票計の表示が消える不具合対応
                    '伝票計がある場合の処理
                    CalcAddTokKei()
                    'MOD end 2020/09/18

                    '行の追加(伝票計)
                    If AddRowKei(True, strMsg) < 0 Then
                        ' The last open slip was folded into the customer total just before this;
                        ' the call with True writes the customer total row.
                        GoTo ENDPROC
                    End If

' Reached by both processed and skipped rows, so progress and the cancel check happen once per
' balance row.
NEXT_LOOP:
                    'プログレスバーのカウントアップ
                    Call m_frmSyori.CountUp(1)
                    ' Lets the progress form handle a click on its cancel button during the loop.
                    Application.DoEvents()

                    If m_frmSyori.CancelClicked Then
                        strMsg = "処理を中止しました。"
                        ' Sheets already added stay in the spread; the function returns -255.
                        GoTo ENDPROC
                    End If

                Next

                'フッター行を凍結する
                ' 2018.08.09 合計行が2になったので
                For lngIndex = 0 To spdMain.Sheets.Count - 1
                    ' Applies to every sheet, the template included, keeping the last two rows
                    ' fixed at the bottom.
                    spdMain.Sheets(lngIndex).FrozenTrailingRowCount = 2
                Next

            End With

            ' With more than one sheet, sheet 0 is only the template, so it is hidden and the
            ' first customer sheet (index 1) is selected.
            If spdMain.Sheets.Count > 1 Then
                'コントロールシートを非表示にする
                spdMain.Sheets(0).Visible = False

                '念のため一番最初のシートを選択状態に
                spdMain.ActiveSheetIndex = 1
            End If

            '正常終了
            ShowData_S = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message shows its declaring type and name.
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod.ReflectedType.ToString & vbCrLf & stkFrame.GetMethod.Name
        Finally
            ' Runs on every exit, including GoTo ENDPROC out of the Try, so errors, cancel and
            ' copy failure all show their message here.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

ENDPROC:
        Exit Function

    End Function
#End Region

    '-------------------------------------------------------------------------------
    '   機能        ：伝票計に明細の金額を加算する
    '-------------------------------------------------------------------------------
    Private Sub CalcAddDenKei(ByRef PI_Row As DataRow)
        ' GENKAKE_FL 1 goes to the credit totals, any other value to the cash totals. On credit,
        ' URIK_FUGO 1 adds and -1 subtracts; any other sign value leaves the amounts alone but
        ' still updates the clearing date below.
        If CInt(PI_Row("GENKAKE_FL")) = 1 Then
            '掛売
            If CInt(PI_Row("URIK_FUGO")) = 1 Then
                m_denKei.UriKin += CDec(PI_Row("URI_KIN"))
                m_denKei.UriZeiOff += CDec(PI_Row("URI_ZEIOFF"))
                ' With tax per slip, URI_KIN is taken as the tax-inclusive amount. With
                ' ZeiSyutuHou 0, bulk tax is used: URI_ZEIOFF 1000 and URI_IKKATUZEI 100 add 1100.
                ' Otherwise it is URI_ZEIOFF plus URI_ZEI.
                If m_denKei.TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                    m_denKei.UriZei += CDec(PI_Row("URI_ZEI"))
                    m_denKei.UriZeikomi += CDec(PI_Row("URI_KIN"))
                ElseIf m_Joken.ZeiSyutuHou = 0 Then
                    m_denKei.UriZei += CDec(PI_Row("URI_IKKATUZEI"))
                    m_denKei.UriZeikomi += CDec(PI_Row("URI_ZEIOFF")) + CDec(PI_Row("URI_IKKATUZEI"))
                Else
                    m_denKei.UriZei += CDec(PI_Row("URI_ZEI"))
                    m_denKei.UriZeikomi += CDec(PI_Row("URI_ZEIOFF")) + CDec(PI_Row("URI_ZEI"))
                End If
                ' Uncleared amount per row is the clearing target minus the cleared amount;
                ' KESI_TAISYO 1100 with KESI_KIN 600 adds 500.
                m_denKei.MiKesiKin += CDec(PI_Row("KESI_TAISYO")) - CDec(PI_Row("KESI_KIN"))
                m_denKei.UriNykKin += CDec(PI_Row("NYK_KIN"))
            ElseIf CInt(PI_Row("URIK_FUGO")) = -1 Then
                m_denKei.UriKin -= CDec(PI_Row("URI_KIN"))
                m_denKei.UriZeiOff -= CDec(PI_Row("URI_ZEIOFF"))
                If m_denKei.TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                    m_denKei.UriZei -= CDec(PI_Row("URI_ZEI"))
                    m_denKei.UriZeikomi -= CDec(PI_Row("URI_KIN"))
                ElseIf m_Joken.ZeiSyutuHou = 0 Then
                    m_denKei.UriZei -= CDec(PI_Row("URI_IKKATUZEI"))
                    m_denKei.UriZeikomi -= CDec(PI_Row("URI_ZEIOFF")) + CDec(PI_Row("URI_IKKATUZEI"))
                Else
                    m_denKei.UriZei -= CDec(PI_Row("URI_ZEI"))
                    m_denKei.UriZeikomi -= CDec(PI_Row("URI_ZEIOFF")) + CDec(PI_Row("URI_ZEI"))
                End If
                m_denKei.MiKesiKin -= CDec(PI_Row("KESI_TAISYO")) - CDec(PI_Row("KESI_KIN"))
                m_denKei.UriNykKin -= CDec(PI_Row("NYK_KIN"))
            End If
        Else
            '現金
            m_denKei.GenKin += CDec(PI_Row("URI_KIN"))
            ' Cash rows take no sign and feed neither the uncleared nor the receipt totals, so
            ' they never change the running balance.
            m_denKei.GenZeiOff += CDec(PI_Row("URI_ZEIOFF"))
            If m_denKei.TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                m_denKei.GenZei += CDec(PI_Row("URI_ZEI"))
                m_denKei.GenZeikomi += CDec(PI_Row("URI_KIN"))
            ElseIf m_Joken.ZeiSyutuHou = 0 Then
                m_denKei.GenZei += CDec(PI_Row("URI_IKKATUZEI"))
                m_denKei.GenZeikomi += CDec(PI_Row("URI_ZEIOFF")) + CDec(PI_Row("URI_IKKATUZEI"))
            Else
                m_denKei.GenZei += CDec(PI_Row("URI_ZEI"))
                m_denKei.GenZeikomi += CDec(PI_Row("URI_ZEIOFF")) + CDec(PI_Row("URI_ZEI"))
            End If
        End If

        '消込日
        If CStr(PI_Row("MAX_KESI_YMD")) > m_denKei.KesiYmd Then
            ' Keeps the latest clearing date by string comparison, which matches date order only
            ' when all values share one fixed-width format.
            m_denKei.KesiYmd = CStr(PI_Row("MAX_KESI_YMD"))
        End If
        ' A nonblank earliest date that differs from the kept latest date marks the slip as having
        ' more than one clearing date.
        If CStr(PI_Row("MIN_KESI_YMD")).Trim() <> "" AndAlso m_denKei.KesiYmd.Trim() <> CStr(PI_Row("MIN_KESI_YMD")).Trim() Then
            m_denKei.ExistOtherKesiYmd = True
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '   機能        ：得意先計に伝票計を加算する
    '-------------------------------------------------------------------------------
    Private Sub CalcAddTokKei()
        ' Adds rather than assigns, so m_denKei must be re-initialized between calls or a slip is
        ' counted twice.
        m_tokKei.UriZei += m_denKei.UriZei
        m_tokKei.UriKin += m_denKei.UriKin
        m_tokKei.UriZeiOff += m_denKei.UriZeiOff
        m_tokKei.UriZeikomi += m_denKei.UriZeikomi
        m_tokKei.MiKesiKin += m_denKei.MiKesiKin
        m_tokKei.UriNykKin += m_denKei.UriNykKin
        m_tokKei.GenZei += m_denKei.GenZei
        m_tokKei.GenKin += m_denKei.GenKin
        m_tokKei.GenZeiOff += m_denKei.GenZeiOff
        ' The running balance below uses only the credit figures: opening 5000, tax-inclusive
        ' sales 1100 and receipts 0 give 5000 + 1100 + 0 = 6100.
        m_tokKei.GenZeikomi += m_denKei.GenZeikomi
        '現在残高
        m_tokKei.UriCurrentZan = m_tokKei.UriStartZan + m_tokKei.UriZeikomi + m_tokKei.UriNykKin
    End Sub

    '-------------------------------------------------------------------------------
    '   機能        ：フォームのモードを切り替える
    '-------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strMsg As String = ""       'メッセージ

        Try
            ' Both initial states disable F5–F11 and differ only in whether pnl1 is shown; display
            ' mode enables only F10 and F11, then shows and focuses the spread.
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    spdMain.Visible = True
                    Me.ActiveControl = spdMain
                Case Else
                    ' The message is shown in Finally, but m_mode below is still set to the value
                    ' passed.
                    strMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            ' Set after the Select, so the stored mode follows the last successful or unknown
            ' request.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod.ReflectedType.ToString & vbCrLf & stkFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '   機能        ：日付入力のキー押下
    '-------------------------------------------------------------------------------
    Private Sub txtDate_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtKikanFr.KeyDown, txtKikanTo.KeyDown
        ' Handles key presses in both period text boxes by passing the active control to
        ' GetCustomControlIsDroppedDown.
        GetCustomControlIsDroppedDown(Me.ActiveControl)
    End Sub

End Class
