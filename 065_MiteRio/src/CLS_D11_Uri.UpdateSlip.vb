' Saves one edited sales slip to the database as a single all-or-nothing unit, with a separate
' entry point for the invoice-time lump-sum consumption-tax slip, which is marked by DEN_NO
' 999999999. Both functions follow the same path: check the slip date against the configured input
' range, optionally open a transaction, lock the customer master and sales header by their
' counters, rewrite the header and body rows, then delete and re-insert the derived tables and
' write log rows when history recording is on. The normal-slip path also locks and updates the
' linked order headers, keeps the D08 shipment rows in step with each body line, and pushes
' changed unit prices into the product and customer price masters. A failing step sets PO_ErrMsg
' and jumps to PROC_EXIT, and the Finally block rolls back only a transaction the function opened
' itself. When PI_CanCommit is False, the caller owns the transaction and must commit or roll
' back.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports GrapeCity.Win.Editors
Imports FarPoint.CalcEngine
Imports System.Data.SqlClient              ' SQL Client 

Partial Public Class CLS_D11_Uri

#Region "伝票１枚単位の処理"
    'DBへの売上伝票１伝票分の更新処理
    '
    ' 機能      :DBへの売上伝票１伝票分の更新処理
    ' 返り値    :0   = 更新OK
    ' 　　　　　:-100= 更新件数=0
    ' 　　　　　:-150= 排他エラー
    ' 　　　　　:-255= プログラムエラー
    ' 　　　　　:それ以外=エラー
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypUriHd, _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByVal PI_OldKeijoFl As Integer, _
                                    ByVal PI_OldSimeYmd As String, _
                                    ByRef PO_ErrMsg As String, _
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True, _
                                    Optional ByVal PI_RecalcGenka As Boolean = False, _
                                    Optional ByVal PI_RirekiKousinFl As Boolean = True) As Integer
        ' Receives the current highest shipment number for an order line from GetSyukkaNoMax, so
        ' that the new D08 row can be given the next number.
        Dim w_JyutyuSyukkaNo As Integer
        Dim w_RecCount As Integer
        Dim Ret As Integer
        ' Stays at -255 unless a branch below sets it, so every failure that is not a -100 or -150
        ' lock or list result, including a caught exception, returns -255. Only the very end sets
        ' it to RC_SUCCESS.
        Dim w_Return As Integer = -255
        ' True only while a transaction opened by this function is still uncommitted. The Finally
        ' block relies on it to decide whether to roll back.
        Dim w_TrnsFlg As Boolean = False
        ' Collects the price rows to write to the price masters. Element 0 is never used, so the
        ' real entries run from index 1 to Length - 1, and an array of length 1 means there is
        ' nothing to write.
        Dim w_EndTnk() As typEndTnk
        ' One argument record, reused for every body line and for both M56 calls of a line. It is
        ' reinitialised per line, and its NOUNYU_CD is overwritten between the two calls.
        Dim w_TokNouHinSurArg As typTokNouHinSurArg
        ' Outputs of each Lock_M56_T_N_HIN_SUR_TNK call, consumed straight away by the matching
        ' update. w_Last_End_Day is also overwritten by the M52 and M54 lock calls in the price
        ' loop.
        Dim w_ZaikoSur_Nou As Decimal
        Dim w_Last_End_Day As String

        Dim wTyp_JyuUpd As typJyuUpd
        Dim wTypHoyu_JyuUpd As typJyuUpd

        ' Order headers (D06) that the slip touches, built by MakeJyuUpdList. Each one is locked
        ' and updated before anything else is written.
        Dim wA_TyptyuUpd As New List(Of typJyuUpd)

        Dim wgTyp_UriBd As gtypUriBd
        Dim wstrBuf As String
        ' Distinct "JDATA_NO,JMEI_SEQ" pairs taken from the body lines. After the body loop it
        ' drives the D07 shipment-flag update and the R32 update.
        Dim wA_JDataAndJMeiSeq As New List(Of String)

        w_TokNouHinSurArg = New typTokNouHinSurArg
        w_ZaikoSur_Nou = 0
        w_Last_End_Day = ""

        wgTyp_UriBd = New gtypUriBd

        ' A GoTo PROC_EXIT from inside this Try still runs the Finally block, so every early exit
        ' after BeginTrans rolls back.
        Try
            wA_JDataAndJMeiSeq.Clear()

            PO_ErrMsg = ""
            'エンドテンク単価チェック用の変数のメモリ取得
            '（1スタートにしておくと以降のコードが記述がシンプルになる）
            ReDim w_EndTnk(0)
            '通常伝票は処理可
            '請求時一括消費税伝票の場合は、この関数は使えない
            If PI_HdStruct.DEN_NO = 999999999 Then
                ' Lump-sum tax slips must go through UpdateOneDenpyo_IkkatuZei, which skips the
                ' order, shipment and price-master work done here.
                PO_ErrMsg = "請求時一括消費税伝票の更新処理をこの関数で行うことはできません。" & vbCrLf & _
                            "UpdateOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DATA_NO = " & CStr(PI_HdStruct.DATA_NO) & "、" & _
                              "PI_HdStruct.DEN_NO = '" & CStr(PI_HdStruct.DEN_NO) & "'）" & vbCrLf & _
                            vbCrLf & "<CLS_D11_Uri.UpdateOneDenpyo関数>"

                GoTo PROC_EXIT
            End If

            '受注ヘッダーの更新対象リストを作成
            Ret = MakeJyuUpdList(enmKouSiji.Upd, PI_HdStruct, wA_TyptyuUpd, PO_ErrMsg)
            ' Only a -100 (no rows) from the list builder is passed to the caller as -100. Any
            ' other non-zero result returns -255 with whatever message the builder set.
            If Ret <> 0 Then
                If Ret = -100 Then
                    w_Return = -100
                End If
                GoTo PROC_EXIT
            End If

            '**********************************************************************************
            '20140120 伝票日付について入力可能年月日[自][至]でチェックを行うよう追加
            '  年月日（自）のチェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' Range limits apply only when configured, and a blank limit means no bound. The
                ' comparison is an ordinary string comparison, so it orders dates correctly only
                ' when both sides use the same fixed-width year-month-day form.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    GoTo PROC_EXIT
                End If
            End If
            '  年月日（至）のチェック
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                ' Upper bound of the same check. A slip dated exactly on the maximum date passes,
                ' because only a greater value is rejected.
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    GoTo PROC_EXIT
                End If
            End If
            '**********************************************************************************

            If PI_CanCommit = True Then
                'トランザクションの開始
                Ret = m_Com01.BeginTrans()
                ' When PI_CanCommit is False no transaction is opened here, and w_TrnsFlg stays
                ' False, so the Finally block never rolls back the caller's work.
                If Ret <> ComConst.RC_SUCCESS Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo PROC_EXIT
                Else
                    w_TrnsFlg = True
                End If
            End If

            '============================================================================
            'データロック
            '============================================================================
            For w_RecCount = 0 To wA_TyptyuUpd.Count - 1
                ' Each order header is locked with its own counter CNTER and then updated inside
                ' the same iteration, so the first header that fails stops the whole slip.
                wTypHoyu_JyuUpd = wA_TyptyuUpd(w_RecCount)

                'データのロック　受注ヘッダー
                Ret = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, _
                                        wTypHoyu_JyuUpd.JDATA_NO, _
                                        PO_ErrMsg, _
                                        wTypHoyu_JyuUpd.CNTER)
                wTypHoyu_JyuUpd = Nothing
                ' Lock result 0 lets the header be updated, and -100 is returned to the caller as
                ' -100. Any other result except -150 returns -255.
                Select Case Ret
                    Case 0
                        'データの更新　受注ヘッダー
                        wTyp_JyuUpd = wA_TyptyuUpd(w_RecCount)
                        Ret = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, _
                                                wTyp_JyuUpd.JDATA_NO, _
                                                PO_ErrMsg)
                        wTyp_JyuUpd = Nothing
                        If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
                    ' A -150 from this lock is passed over: that order header is neither updated
                    ' nor reported, and the loop moves on to the next header.
                    Case -150
                    Case -100
                        w_Return = Ret
                        GoTo PROC_EXIT
                    Case Else
                        GoTo PROC_EXIT
                End Select
            Next w_RecCount

            'データのロック　得意先マスタ
            If (PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi) And _
               (Not PI_RecalcGenka) Then
                '売上伝票で、「既に売上計上されている伝票」では
                '伝票の締日を対象とする
                Ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, _
                                     PI_HdStruct.CNTER_Tok, _
                                     PI_HdStruct.SIME_YMD)
            Else
                ' For a slip that is not yet booked, or when PI_RecalcGenka is set, the customer
                ' lock gets an empty closing date instead of SIME_YMD. The True argument asks
                ' Lock_M32_TOKSK for the lock.
                Ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, _
                                     PI_HdStruct.CNTER_Tok, "")
            End If

            ' Both -150 and -100 are returned to the caller as they are. Any other non-zero result
            ' returns -255.
            Select Case Ret
                Case 0
                    '処理続行
                Case -150, -100
                    w_Return = Ret
                    GoTo PROC_EXIT
                Case Else
                    GoTo PROC_EXIT
            End Select

            'データのロック　売上ヘッダー
            Ret = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, _
                                  PI_HdStruct.DATA_NO, _
                                  PO_ErrMsg, _
                                  PI_HdStruct.CNTER)
            ' Locks the sales header by its counter CNTER. It comes after the customer lock, so
            ' both entry points take the customer lock and the sales-header lock in the same
            ' order.
            Select Case Ret
                Case 0
                    '処理続行
                Case -150, -100
                    w_Return = Ret
                    GoTo PROC_EXIT
                Case Else
                    GoTo PROC_EXIT
            End Select


            '旧・計上済ならば、旧締日の「最終売上計上日」を更新する
            If PI_OldKeijoFl = 1 Then
                ' When the slip was booked before (PI_OldKeijoFl = 1), the old closing date's
                ' record is updated first. The new closing date's record is then always updated,
                ' so moving a slip to another closing date refreshes both.
                Ret = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.TOKSK_CD, _
                                                  PI_OldSimeYmd, _
                                                  PI_MntYmd, _
                                                  PO_ErrMsg)
                If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            End If
            '新締日の「最終売上計上日」を更新する
            Ret = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.TOKSK_CD, _
                                              PI_HdStruct.SIME_YMD, _
                                              PI_MntYmd, _
                                              PO_ErrMsg)
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT


            'データの更新　売上ヘッダー
            Ret = Update_D11_URI_HD(PI_HdStruct, _
                                    PI_MntYmd, _
                                    PO_ErrMsg)
            ' The header is written before any body row, and before the derived tables are
            ' cleared, so the later inserts build from the new header.
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

            '売上入金計算テーブルからも削除
            Ret = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, _
                                      PI_HdStruct.DATA_NO, _
                                      False, _
                                      PO_ErrMsg)
            ' R11, R12, R31 and R13 rows for this DATA_NO are cleared here and rebuilt after the
            ' body loop from the updated D11/D12 data. Moving the inserts ahead of the body loop
            ' would rebuild them from stale lines.
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            '請求データ作成テーブルからも削除
            Ret = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, _
                                  PI_HdStruct.DATA_NO, _
                                  False, _
                                  PO_ErrMsg)
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

            '倉庫在庫データからも削除
            Ret = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, _
                                       PI_HdStruct.DATA_NO, _
                                       PO_ErrMsg)
            ' Stock rows are cleared only for normal slips; the lump-sum tax path leaves R31
            ' alone.
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

            '回収予定データからも削除
            If CInt(PI_HdStruct.AutoMake_KaisyuYoteiData) <> 0 Then
                ' Collection-schedule rows are removed whenever AutoMake_KaisyuYoteiData is
                ' non-zero, but they are re-created near the end only for the ReMake value.
                Ret = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, _
                                              PI_HdStruct.DATA_NO, _
                                              PO_ErrMsg)
                If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            End If

            '新伝票のボディデータを順に反映していく
            For w_RecCount = 0 To PI_HdStruct.Bd.Count() - 1

                wgTyp_UriBd = PI_HdStruct.Bd(w_RecCount)


                ' Only lines linked to an order (JDATA_NO not 0) are recorded. The IndexOf check
                ' keeps each order/line pair once, even when several slip lines point at the same
                ' order line.
                If wgTyp_UriBd.JDATA_NO <> 0 Then
                    wstrBuf = CStr(wgTyp_UriBd.JDATA_NO) & "," & CStr(wgTyp_UriBd.JMEI_SEQ)
                    If wA_JDataAndJMeiSeq.IndexOf(wstrBuf) = -1 Then wA_JDataAndJMeiSeq.Add(wstrBuf)
                End If

                ' 更新フラグ毎に処理を振り分け
                Select Case wgTyp_UriBd.KousinSiji
                    '新明細追加
                    Case enmKouSiji.Add
                        'データの更新　売上ボディ
                        Ret = Insert_D12_URI_BD(PI_HdStruct.KAISYA_CD, _
                                                PI_HdStruct.DATA_NO, _
                                                wgTyp_UriBd, _
                                                PI_MntYmd, _
                                                PO_ErrMsg)
                        ' A new slip line creates a D08 shipment row only when it is tied to an
                        ' order line (JMEI_SEQ > 0).
                        If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT


                        '「日付出荷」データの新規挿入
                        '  ・更新対象:D08（受注の明細行データの出荷）
                        If wgTyp_UriBd.JMEI_SEQ > 0 Then

                            '2021/08/30 INSERTされるレコードの出荷№を取得する
                            Ret = GetSyukkaNoMax(PI_HdStruct.KAISYA_CD, wgTyp_UriBd.JDATA_NO, wgTyp_UriBd.JMEI_SEQ, w_JyutyuSyukkaNo, 0, PO_ErrMsg)
                            ' Reads the current highest shipment number for this order line, and
                            ' the insert below uses that value plus 1. For example, a maximum of 3
                            ' gives the new row shipment number 4.
                            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

                            Dim w_Sql As String

                            ' w_Sql here carries the shipment date, not SQL text. HAIT_YMD is used
                            ' when it is non-blank after trimming, and DEN_YMD is used otherwise.
                            If Trim(PI_HdStruct.HAIT_YMD) = "" Then
                                w_Sql = Trim(PI_HdStruct.DEN_YMD)
                            Else
                                w_Sql = Trim(PI_HdStruct.HAIT_YMD)
                            End If
                            ' The D08 row links the order line (JDATA_NO, JYU_NO, JMEI_SEQ) to
                            ' this slip line (DATA_NO, MEI_SEQ) and copies its warehouse, product,
                            ' dimensions, quantities and amount.
                            Ret = Insert_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, _
                                                        wgTyp_UriBd.JDATA_NO, _
                                                        wgTyp_UriBd.JYU_NO, _
                                                        wgTyp_UriBd.JMEI_SEQ, _
                                                        w_JyutyuSyukkaNo + 1, _
                                                        PI_HdStruct.DATA_NO, _
                                                        wgTyp_UriBd.MEI_SEQ, _
                                                        w_Sql, _
                                                        wgTyp_UriBd.SOUKO_CD, _
                                                        wgTyp_UriBd.HIN_CD, _
                                                        wgTyp_UriBd.SUNPOU_1, _
                                                        wgTyp_UriBd.SUNPOU_2, _
                                                        wgTyp_UriBd.SUNPOU_3, _
                                                        wgTyp_UriBd.SUNPOU_4, _
                                                        wgTyp_UriBd.INSU, _
                                                        wgTyp_UriBd.JUR, _
                                                        wgTyp_UriBd.URI_NAGASA, _
                                                        wgTyp_UriBd.SUR, _
                                                        wgTyp_UriBd.KIN, _
                                                        PI_MntYmd, _
                                                        PO_ErrMsg)
                            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
                        End If

                    ' Deletes the slip line, then its D08 shipment row when it is tied to an order
                    ' line, then its D16 row. Each delete is keyed by DATA_NO and MEI_SEQ.
                    Case enmKouSiji.Del
                        'データの更新　売上ボディ
                        Ret = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, wgTyp_UriBd.MEI_SEQ)
                        If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

                        If wgTyp_UriBd.JMEI_SEQ > 0 Then
                            If PI_AutoUpdate_JyuSyukkaFl AndAlso 0 < wgTyp_UriBd.SyukkaCnt_Other AndAlso wgTyp_UriBd.DENKU_CD.Trim <> "590" Then
                                Select Case wgTyp_UriBd.Hin_SUR_KANRI_KBN
                                    Case FKDef.genmSurKanriKbn.KanriJur
                                        If (wgTyp_UriBd.SyukkaJur_Other >= wgTyp_UriBd.JyuJur) Then
                                        Else
                                        End If
                                    Case Else
                                        If (wgTyp_UriBd.SyukkaInsu_Other >= wgTyp_UriBd.JyuInsu) Then
                                        Else
                                        End If
                                End Select
                            End If
                            'データの更新　日付出荷データの削除
                            Ret = Delete_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, wgTyp_UriBd.MEI_SEQ)
                            ' The D08 row is found through the slip's DATA_NO and MEI_SEQ, not
                            ' through the order keys, which matches the keys stored at insert
                            ' time.
                            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
                        End If

                        'データの更新　売上消込データ
                        Ret = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, wgTyp_UriBd.MEI_SEQ)
                        ' Per-line removal from D16. Separately, after the loop, all D16 rows for
                        ' the slip are removed when the slip is not booked.
                        If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
                        '既存明細変更
                    Case enmKouSiji.Upd
                        'データの更新　売上ボディ
                        Ret = Update_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, wgTyp_UriBd, PI_MntYmd, PO_ErrMsg)
                        ' An updated slip line rewrites its D08 row only when it is tied to an
                        ' order line. The date rule is the same as for an added line.
                        If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

                        '「日付出荷」データの更新
                        '  ・更新対象:D08（受注の明細行データの出荷）
                        If wgTyp_UriBd.JMEI_SEQ > 0 Then

                            Dim w_Sql As String

                            'データの更新　日付出荷データの更新
                            If Trim(PI_HdStruct.HAIT_YMD) = "" Then
                                w_Sql = Trim(PI_HdStruct.DEN_YMD)
                            Else
                                w_Sql = Trim(PI_HdStruct.HAIT_YMD)
                            End If

                            ' Updates the existing D08 row keyed by slip DATA_NO and MEI_SEQ. No
                            ' new shipment number is taken here.
                            Ret = Update_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, _
                                                        PI_HdStruct.DATA_NO, _
                                                        wgTyp_UriBd.MEI_SEQ, _
                                                        w_Sql, _
                                                        wgTyp_UriBd.SOUKO_CD, _
                                                        wgTyp_UriBd.HIN_CD, _
                                                        wgTyp_UriBd.SUNPOU_1, _
                                                        wgTyp_UriBd.SUNPOU_2, _
                                                        wgTyp_UriBd.SUNPOU_3, _
                                                        wgTyp_UriBd.SUNPOU_4, _
                                                        wgTyp_UriBd.INSU, _
                                                        wgTyp_UriBd.JUR, _
                                                        wgTyp_UriBd.URI_NAGASA, _
                                                        wgTyp_UriBd.SUR, _
                                                        wgTyp_UriBd.KIN, _
                                                        PI_MntYmd, _
                                                        PO_ErrMsg)
                            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
                        End If

                End Select

                ' 以下処理は上記処理種別にかかわらず共通
                With wgTyp_UriBd
                    ' Runs after the per-instruction work, but only for added or changed lines
                    ' that ask for a price update (TANKA_UPD_FL = Kousin), have a non-blank
                    ' product code and a non-zero unit price.
                    Select Case .KousinSiji
                        Case enmKouSiji.Add, enmKouSiji.Upd
                            If .TANKA_UPD_FL = FKDef.genmTankaUpdFl.Kousin Then
                                If Trim(.HIN_CD) <> "" Then
                                    If .TANKA <> 0 Then
                                        'エンドテンク配列に追加
                                        AddToEndTnkArray(w_EndTnk, PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, _
                                                         .HIN_CD, .TANKA_KBN, .TANKA, .ZEIRIT)
                                        '
                                        Call w_TokNouHinSurArg.Initialize()
                                        w_TokNouHinSurArg.KAISYA_CD = PI_HdStruct.KAISYA_CD
                                        w_TokNouHinSurArg.TOKSK_CD = PI_HdStruct.TOKSK_CD
                                        w_TokNouHinSurArg.NOUNYU_CD = Trim(PI_HdStruct.NOUNYU_CD)
                                        w_TokNouHinSurArg.HIN_CD = .HIN_CD
                                        ' For TANKA_KBN "K" the quantity passed is JUR rather than
                                        ' SUR.
                                        If .TANKA_KBN = "K" Then
                                            w_TokNouHinSurArg.SUR = .JUR
                                        Else
                                            w_TokNouHinSurArg.SUR = .SUR
                                        End If
                                        w_TokNouHinSurArg.TANKA_KBN = .TANKA_KBN
                                        w_TokNouHinSurArg.TANKA = .TANKA             '実際のテンク単価
                                        w_TokNouHinSurArg.ZEIRIT = .ZEIRIT           '税率

                                        ' With per-slip inclusive tax, the tax-free price is TANKA
                                        ' * 100 / (100 + ZEIRIT). For example, 1100 at ZEIRIT 10
                                        ' gives 110000 / 110 = 1000. Otherwise the price is taken
                                        ' as already tax-free.
                                        If PI_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                            '①内税計算する場合
                                            '                税抜単価＝単価÷(１＋消費税率(%)/100)
                                            w_TokNouHinSurArg.ENDU_TNK_NUKI = w_TokNouHinSurArg.TANKA * 100 / (100 + w_TokNouHinSurArg.ZEIRIT)
                                            ' Rounds to FK01.gKetaTANKA_SYOSU_CALC decimal places
                                            ' using the slip's rounding flag TAX_HSU_FL. For
                                            ' example, 1000 at ZEIRIT 10 gives 909.0909…, which
                                            ' ends up at that precision.
                                            w_TokNouHinSurArg.ENDU_TNK_NUKI = CDec(Com07.COM07_RoundDecimal(CDbl(w_TokNouHinSurArg.ENDU_TNK_NUKI), FK01.gKetaTANKA_SYOSU_CALC, PI_HdStruct.TAX_HSU_FL, False))
                                        Else
                                            '②外税計算する場合
                                            '                税抜単価＝単価
                                            w_TokNouHinSurArg.ENDU_TNK_NUKI = w_TokNouHinSurArg.TANKA
                                        End If

                                        '納入先コード<>"" の場合は
                                        'まず納入先別商品の数量単価マスタを更新
                                        If w_TokNouHinSurArg.NOUNYU_CD <> "" Then
                                            ' A delivery-destination row is tried first, but only
                                            ' when a delivery code is present. Result 15 means no
                                            ' such row exists and is ignored, RC_SUCCESS may lead
                                            ' to an update, and anything else aborts the slip.
                                            Ret = Lock_M56_T_N_HIN_SUR_TNK(w_TokNouHinSurArg, _
                                                                    w_ZaikoSur_Nou, _
                                                                    w_Last_End_Day, _
                                                                    PO_ErrMsg)

                                            Select Case Ret
                                                Case 15
                                                    '存在しない場合は何もしない
                                                Case ComConst.RC_SUCCESS
                                                    ' Writes the price only when the slip date is on or
                                                    ' after the row's last date, so an older slip never
                                                    ' overwrites a newer price. TO_SUR takes the
                                                    ' quantity the lock returned.
                                                    If PI_HdStruct.DEN_YMD >= w_Last_End_Day Then
                                                        w_TokNouHinSurArg.TO_SUR = w_ZaikoSur_Nou
                                                        w_TokNouHinSurArg.ENDU_DAY = PI_HdStruct.DEN_YMD
                                                        Ret = Update_M56_T_N_HIN_SUR_TNK(w_TokNouHinSurArg, _
                                                                                         PI_MntYmd, _
                                                                                         PO_ErrMsg)
                                                        If Ret <> ComConst.RC_SUCCESS Then
                                                            GoTo PROC_EXIT
                                                        End If
                                                    End If
                                                Case Else
                                                    GoTo PROC_EXIT
                                            End Select
                                        End If

                                        '次に得意先別商品の数量単価マスタを更新
                                        w_TokNouHinSurArg.NOUNYU_CD = Space(7)
                                        ' The same update is repeated for the customer-level row.
                                        ' Space(7) in place of the delivery code selects that row,
                                        ' and it also overwrites the delivery code in the shared
                                        ' argument.
                                        Ret = Lock_M56_T_N_HIN_SUR_TNK(w_TokNouHinSurArg, _
                                                                      w_ZaikoSur_Nou, _
                                                                      w_Last_End_Day, _
                                                                      PO_ErrMsg)
                                        Select Case Ret
                                            Case 15
                                                '存在しない場合は何もしない
                                            Case ComConst.RC_SUCCESS
                                                If PI_HdStruct.DEN_YMD >= w_Last_End_Day Then
                                                    w_TokNouHinSurArg.TO_SUR = w_ZaikoSur_Nou
                                                    w_TokNouHinSurArg.ENDU_DAY = PI_HdStruct.DEN_YMD
                                                    Ret = Update_M56_T_N_HIN_SUR_TNK(w_TokNouHinSurArg, _
                                                                                     PI_MntYmd, _
                                                                                     PO_ErrMsg)
                                                    If Ret <> ComConst.RC_SUCCESS Then
                                                        GoTo PROC_EXIT
                                                    End If
                                                End If
                                            Case Else
                                                GoTo PROC_EXIT
                                        End Select

                                    End If
                                End If
                            End If
                    End Select
                End With

                ' Puts the row back at its index in the caller's list, which PI_HdStruct exposes
                ' because it is passed ByRef.
                PI_HdStruct.Bd(w_RecCount) = wgTyp_UriBd
            Next w_RecCount


            '得意先品別単価マスタの更新
            For w_RecCount = 1 To w_EndTnk.Length() - 1

                ' Starts at index 1 because element 0 is only a placeholder. The tax-free price is
                ' derived again with the same formula and rounding as in the body loop.
                If PI_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    '①内税計算する場合
                    '                税抜単価＝単価÷(１＋消費税率(%)/100)
                    w_EndTnk(w_RecCount).ENDU_TNK_NUKI = w_EndTnk(w_RecCount).TANKA * 100 / (100 + w_EndTnk(w_RecCount).ZEIRIT)
                    w_EndTnk(w_RecCount).ENDU_TNK_NUKI = CDec(Com07.COM07_RoundDecimal(CDbl(w_EndTnk(w_RecCount).ENDU_TNK_NUKI), FK01.gKetaTANKA_SYOSU_CALC, PI_HdStruct.TAX_HSU_FL, False))
                Else
                    '②外税計算する場合は、そのまま。
                    w_EndTnk(w_RecCount).ENDU_TNK_NUKI = w_EndTnk(w_RecCount).TANKA
                End If

                '商品マスタの更新
                Ret = Lock_M52_HIN(w_EndTnk(w_RecCount), _
                                   w_Last_End_Day, _
                                   PO_ErrMsg)
                ' Product master result 0 updates the row only when DEN_YMD is not older than its
                ' last date. Result 15 means the product row is gone, which aborts the slip with a
                ' message naming HIN_CD.
                Select Case Ret
                    Case 0
                        ' Same string comparison as above. A slip dated earlier than the master's
                        ' last price date leaves the master untouched.
                        If PI_HdStruct.DEN_YMD < w_Last_End_Day Then
                            'マスタより古い単価は無視する
                        Else
                            w_EndTnk(w_RecCount).ENDU_DAY = PI_HdStruct.DEN_YMD
                            Ret = Update_M52_HIN(w_EndTnk(w_RecCount), _
                                                 PI_MntYmd, _
                                                 PO_ErrMsg)
                            If Ret <> ComConst.RC_SUCCESS Then
                                GoTo PROC_EXIT
                            End If
                        End If
                    Case 15
                        PO_ErrMsg = "商品ｺｰﾄﾞ＝ " & w_EndTnk(w_RecCount).HIN_CD & " のデータが" & vbCrLf & _
                                    "商品マスタから削除されています。"
                        GoTo PROC_EXIT
                    Case Else
                        'エラー
                        GoTo PROC_EXIT
                End Select

                '得意先品別単価マスタの存在チェック
                Ret = Lock_M54_TOKSK_HIN_TNK(w_EndTnk(w_RecCount), _
                                               w_Last_End_Day, _
                                               PO_ErrMsg)
                ' Unlike the product master, a missing customer-product price row (15) is inserted
                ' with ENDU_DAY set to the slip date, while an existing row is updated only when
                ' the slip is not older.
                Select Case Ret
                    Case 0
                        '既存のマスター行あり
                        If PI_HdStruct.DEN_YMD < w_Last_End_Day Then
                            'マスタより古い単価は無視する
                        Else
                            w_EndTnk(w_RecCount).ENDU_DAY = PI_HdStruct.DEN_YMD
                            Ret = Update_M54_TOKSK_HIN_TNK(w_EndTnk(w_RecCount), _
                                                    PI_MntYmd, _
                                                    PO_ErrMsg)
                            If Ret <> ComConst.RC_SUCCESS Then
                                GoTo PROC_EXIT
                            End If
                        End If
                    Case 15
                        w_EndTnk(w_RecCount).ENDU_DAY = PI_HdStruct.DEN_YMD

                        Ret = Insert_M54_TOKSK_HIN_TNK(w_EndTnk(w_RecCount), _
                                                PI_MntYmd, _
                                                PO_ErrMsg)
                        If Ret <> ComConst.RC_SUCCESS Then
                            GoTo PROC_EXIT
                        End If
                    Case Else
                        'エラー
                        GoTo PROC_EXIT
                End Select
            Next

            'データの挿入　売上入金計算テーブル
            Ret = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, _
                                      PI_HdStruct.DATA_NO, _
                                      PI_MntYmd, _
                                      PO_ErrMsg)
            ' The derived tables cleared before the body loop are rebuilt here in the order R11,
            ' R12, R31, after all body rows are written.
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            'データの挿入　請求データ作成テーブル
            Ret = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, _
                                  PI_HdStruct.DATA_NO, _
                                  PI_MntYmd, _
                                  PO_ErrMsg)
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            'データの挿入　倉庫在庫データ
            Ret = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, _
                                       PI_HdStruct.DATA_NO, _
                                       PI_MntYmd, _
                                       PO_ErrMsg)
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

            '計上区分<>計上済の時は、売上消込データを削除する
            If PI_HdStruct.KEIJO_FL <> FKDef.genmKeijoFl.Sumi Then
                ' When the slip is not booked, all D16 rows for the slip are removed, passing -1
                ' instead of a line number.
                Ret = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
                If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            End If

            'データの挿入　回収予定データ
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                ' The collection-schedule rows are rebuilt only for the ReMake setting, using the
                ' slip's billing customer, closing date, total and collection master record.
                Ret = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, _
                                           PI_HdStruct.SIME_YMD, _
                                           PI_HdStruct.GokeiKin_for_KaisyuYoteiData, _
                                           PI_HdStruct.KaisyuMstRec, _
                                           PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)
                If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            End If

            '受注明細の出荷フラグを更新する
            Ret = clsUriUpdate_D07_JYU_BD_SYUKKA_FL(wA_JDataAndJMeiSeq, PO_ErrMsg)
            ' Both this call and the R32 update below use the distinct pair list built during the
            ' body loop, so each order line is refreshed once. An empty list is still passed on.
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

            '有効倉庫商品の更新
            Ret = clsUriUpdate_R32_YUKO_SOUKO_HIN(wA_JDataAndJMeiSeq, PO_ErrMsg)
            If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

            ' Log rows are written only when the caller allows it (PI_RirekiKousinFl) and history
            ' recording is switched on globally. The header log is written before the body log,
            ' and both are tagged as an update.
            If PI_RirekiKousinFl AndAlso FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '売上伝票更新履歴の記録(ログテーブル)
                'データの挿入　売上ヘッダー(ログテーブル)
                Ret = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                             PI_HdStruct.DATA_NO, _
                                             FKDef.genmLogKbn.Update, _
                                             PI_MntYmd, _
                                             PO_ErrMsg)
                If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

                'データの挿入　売上ボディ(ログテーブル)
                Ret = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                 PI_HdStruct.DATA_NO, _
                                                 FKDef.genmLogKbn.Update, _
                                                 PI_MntYmd, _
                                                 PO_ErrMsg)
                If Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            End If

            ' Clearing w_TrnsFlg after Commit stops the Finally block from rolling back a
            ' committed transaction. The return value of Commit is not checked.
            If PI_CanCommit = True Then
                'コミット
                m_Com01.Commit()
                '終わったのでフラグを落とす
                w_TrnsFlg = False
            End If

            w_Return = ComConst.RC_SUCCESS

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message carries the exception
            ' text plus the class and method name. w_Return stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            '関数内にて開始したトランザクションの場合のみ
            'ROLLBACKを行う
            If PI_CanCommit = True Then
                ' Rolls back only when this call opened the transaction and did not reach Commit,
                ' which covers every GoTo PROC_EXIT and every exception after BeginTrans.
                If w_TrnsFlg = True Then
                    m_Com01.RollBack()
                    w_TrnsFlg = False
                End If
            End If
        End Try

        'プログラムの終了
PROC_EXIT:
        ' 0 on success, -100 or -150 from the lock and list steps, and -255 for everything else.
        Return w_Return
    End Function

    '請求時一括消費税伝票データ１件の更新処理
    '   DBへの更新処理
    Public Function UpdateOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd, _
                                              ByVal PI_MntYmd As String, _
                                              ByVal PI_CanCommit As Boolean, _
                                              ByRef PO_ErrMsg As String, _
                                              Optional ByVal PI_NeedTokskLock As Boolean = True) As Integer

        '制御変数
        Dim w_Return As Integer = -255
        ' Same role as in UpdateOneDenpyo: it marks an open transaction owned by this call for the
        ' Finally block.
        Dim w_TrnsFlg As Boolean = False
        Dim w_Ret As Integer

        ' This path skips the order headers, D08 shipment rows, price masters, closing-date
        ' updates, R31 stock rows and D07/R32 updates that UpdateOneDenpyo performs. It only
        ' rewrites header and body and rebuilds R11, R12 and R13.
        Try
            PO_ErrMsg = ""
            '通常伝票の場合は、この関数は使えない
            If PI_HdStruct.DEN_NO <> 999999999 Then
                ' Accepts only the lump-sum tax slip (DEN_NO 999999999). Any other slip is
                ' rejected with a message pointing to UpdateOneDenpyo, and the call returns -255.
                PO_ErrMsg = "通常伝票の更新処理をこの関数で行うことはできません。" & vbCrLf & _
                            "UpdateOneDenpyo関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DATA_NO = " & CStr(PI_HdStruct.DATA_NO) & "、" & _
                              "PI_HdStruct.DEN_NO = '" & CStr(PI_HdStruct.DEN_NO) & "'）" & vbCrLf & _
                            vbCrLf & "<CLS_D11_Uri.UpdateOneDenpyo_IkkatuZei関数>"

                GoTo PROC_EXIT
            End If

            '念のための入力チェック。

            If PI_HdStruct.Bd.Count() < 1 Then
                ' At least one body row is required. With an empty list nothing is written and the
                ' call returns -255.
                PO_ErrMsg = "ボディのリストの件数が不正です。" & vbCrLf & _
                            "（PI_HdStruct.Bd.Count = " & CStr(PI_HdStruct.Bd.Count) & "'" & _
                              "）" & vbCrLf & _
                            vbCrLf & "<CLS_D11_Uri.UpdateOneDenpyo_IkkatuZei関数>"

                GoTo PROC_EXIT
            End If

            '**********************************************************************************
            '20140120 伝票日付について入力可能年月日[自][至]でチェックを行うよう追加
            '  年月日（自）のチェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' Same optional input-date range check as for normal slips, done as a string
                ' comparison on the same fields.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    GoTo PROC_EXIT
                End If
            End If
            '  年月日（至）のチェック
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    GoTo PROC_EXIT
                End If
            End If
            '**********************************************************************************

            If PI_CanCommit = True Then
                'トランザクションの開始
                w_Ret = m_Com01.BeginTrans()
                ' Opens a transaction only when PI_CanCommit is True. Otherwise the caller's
                ' transaction is used and never rolled back here.
                If w_Ret <> ComConst.RC_SUCCESS Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo PROC_EXIT
                Else
                    w_TrnsFlg = True
                End If
            End If

            'データのロック　得意先マスタ
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                '売上伝票で、「既に売上計上されている伝票」では
                '伝票の締日を対象とする
                w_Ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, PI_NeedTokskLock, PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)

            Else
                ' Unlike the normal path, whether the customer lock is requested follows
                ' PI_NeedTokskLock. A booked slip passes its closing date, and an unbooked one
                ' passes an empty string.
                w_Ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, PI_NeedTokskLock, PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")

            End If

            ' -150 and -100 are returned as they are, and any other non-zero result returns -255.
            Select Case w_Ret
                Case 0
                    '処理続行
                Case -150, -100
                    w_Return = w_Ret
                    GoTo PROC_EXIT
                Case Else
                    GoTo PROC_EXIT
            End Select

            'データのロック　売上ヘッダー
            w_Ret = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, _
                                  PI_HdStruct.DATA_NO, _
                                  PO_ErrMsg, _
                                  PI_HdStruct.CNTER)
            ' The sales header is locked with its counter only after the customer lock succeeds.
            Select Case w_Ret
                Case 0
                    '処理続行
                Case -150, -100
                    w_Return = w_Ret
                    GoTo PROC_EXIT
                Case Else
                    GoTo PROC_EXIT
            End Select

            'データの更新　売上ヘッダー
            w_Ret = Update_D11_URI_HD(PI_HdStruct, _
                                    PI_MntYmd, _
                                    PO_ErrMsg)
            ' The header is rewritten before the derived tables are cleared and rebuilt from it.
            If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

            '売上入金計算テーブルからも削除
            w_Ret = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, _
                                      PI_HdStruct.DATA_NO, _
                                      True, _
                                      PO_ErrMsg)
            ' Passes True where the normal path passes False to both R11 and R12 deletes.
            If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            '請求データ作成テーブルからも削除
            w_Ret = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, _
                                  PI_HdStruct.DATA_NO, _
                                  True, _
                                  PO_ErrMsg)
            ' Rows in R13 are removed whenever AutoMake_KaisyuYoteiData is non-zero, and
            ' re-created only for ReMake.
            If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            '倉庫在庫データからは消さない

            '回収予定データからも削除
            If CInt(PI_HdStruct.AutoMake_KaisyuYoteiData) <> 0 Then
                w_Ret = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, _
                                                PI_HdStruct.DATA_NO, _
                                                PO_ErrMsg)
                If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            End If

            '新伝票のボディデータを順に反映していく
            If PI_HdStruct.Bd.Count > 0 Then
                ' Every body row goes through Update_D12_URI_BD whatever its KousinSiji, so this
                ' path never inserts or deletes lines. The count check above already guarantees at
                ' least one row.
                For w_RecCount As Integer = 0 To PI_HdStruct.Bd.Count() - 1

                    '更新区分によらず更新をかける
                    w_Ret = Update_D12_URI_BD(PI_HdStruct.KAISYA_CD, _
                                              PI_HdStruct.DATA_NO, _
                                              PI_HdStruct.Bd(w_RecCount), _
                                              PI_MntYmd, _
                                              PO_ErrMsg)
                    If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
                Next w_RecCount
            End If

            'データの挿入　売上入金計算テーブル
            w_Ret = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, _
                                      PI_HdStruct.DATA_NO, _
                                      PI_MntYmd, _
                                      PO_ErrMsg)
            ' R11 and R12 are rebuilt after the body rows are written. R31 is left as it was.
            If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            'データの挿入　請求データ作成テーブル
            w_Ret = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, _
                                  PI_HdStruct.DATA_NO, _
                                  PI_MntYmd, _
                                  PO_ErrMsg)
            If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            'データの挿入　回収予定データ
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                ' Same ReMake-only rebuild of collection-schedule rows as in UpdateOneDenpyo.
                w_Ret = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, _
                                           PI_HdStruct.SIME_YMD, _
                                           PI_HdStruct.GokeiKin_for_KaisyuYoteiData, _
                                           PI_HdStruct.KaisyuMstRec, _
                                           PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)
                If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            End If

            ' Logging here depends only on the global history setting, because this function has
            ' no per-call switch to skip it.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                '履歴区分が1:記録する場合 ログテーブル
                'データの挿入　売上ヘッダー(ログテーブル)
                w_Ret = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                             PI_HdStruct.DATA_NO, _
                                             FKDef.genmLogKbn.Update, _
                                             PI_MntYmd, _
                                             PO_ErrMsg)
                If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT

                'データの挿入　売上ボディ(ログテーブル)
                w_Ret = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                   PI_HdStruct.DATA_NO, _
                                                   FKDef.genmLogKbn.Update, _
                                                   PI_MntYmd, _
                                                   PO_ErrMsg)
                If w_Ret <> ComConst.RC_SUCCESS Then GoTo PROC_EXIT
            End If

            ' Clearing the flag after Commit keeps the Finally block from rolling back committed
            ' work.
            If PI_CanCommit = True Then
                'コミット
                m_Com01.Commit()
                w_TrnsFlg = False
            End If
            w_Return = ComConst.RC_SUCCESS
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message records the exception text with this class and method. The return value
            ' stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            '関数内にて開始したトランザクションの場合のみ
            'ROLLBACKを行う
            If PI_CanCommit = True Then
                ' Rollback runs only for a transaction this call began and did not commit.
                If w_TrnsFlg = True Then
                    m_Com01.RollBack()
                    w_TrnsFlg = False
                End If
            End If
        End Try

PROC_EXIT:
        ' 0 on success, -100 or -150 from the customer or sales-header lock, and -255 otherwise.
        Return w_Return
    End Function

#End Region

End Class
