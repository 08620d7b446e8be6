' Turns quote data into order data and keeps consumption-tax figures consistent on the order input
' form. ResetZeirit_AllLine walks the detail grid one record (m_SpdInfo.DanSuu rows) at a time,
' looks up each line's tax rate by tax category and date, writes it back and recalculates cost and
' amount. MakeJyuData_From_MitData builds an order header and lines from a quote: it skips tax,
' lost and CA lines, maps slip-type codes by the cash/credit flag, numbers lines, prices cost and
' line tax, and feeds each kept line to AddToTotalByZeirit before calling CalcDenpyoZei.
' PullOutTaxInfoFromBdList reprices the lines already held in m_JyuNew, feeds non-tax lines to the
' same totals, and moves tax lines into m_TaxLineOldData. All three read form state
' (m_Target.TAX_PROC_FL, m_Toksk, m_KazeiAll, m_KjnDate), which must be loaded before they run.
Imports MiteRio.FKDef
Imports MiteRio.FK01
Imports MiteRio.FK07
Imports MiteRio.MDL_FK14

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "列挙型定義"

#End Region

#Region "変数定義"
    ' スプレッド情報

    ' 画面制御情報

    ''' <summary>
    ''' 消費税課税区分の税率を自動再設定する処理(全明細)
    ''' </summary>
    ''' <param name="PI_TaxKjnYmd">税率設定基準年月日</param>
    ''' <param name="PI_NoukiYmd">納品日</param>
    ''' <remarks></remarks>
    Private Function ResetZeirit_AllLine(ByVal PI_TaxKjnYmd As String, Optional PI_NoukiYmd As String = Nothing) As Integer

        ' Returns how many non-deleted lines got true back through the flag argument of the
        ' rate-cell write; on an exception the message box is shown and the count reached so far
        ' is still returned.
        ResetZeirit_AllLine = 0

        Dim blnValid As Boolean         ' 条件判定用フラグ
        Dim ErrMsg As String = ""
        Dim chg_name As Integer = 0

        ' 課税区分を参照するための変数
        Dim intMaxRow As Integer
        Dim intLoop As Integer
        Dim bln_deleted As Boolean
        Dim lngLineNo As Integer
        Dim strDenku As String
        Dim strKazei As String = ""
        Dim strNoukiYmd As String = ""
        Dim datNoukiYmd As String = ""
        Dim datTaxKjnYmd As String = ""
        Dim intZeirit As Integer = 0

        Try

            ' 明細部のスプレッド最大行数を取得
            intMaxRow = spd1_Main.RowCount - 1

            ' 空行追加が許可されている場合、行追加可能分の空白行を調整
            If m_GamenKyoka.RowAdd Then
                ' When row adding is allowed the grid ends with one blank entry record, which is
                ' excluded. Example: RowCount 12 and DanSuu 2 give intMaxRow 11, then 9; the loop
                ' runs 0 to 8 step 2 and visits the records at rows 0, 2, 4, 6 and 8.
                intMaxRow = intMaxRow - m_SpdInfo.DanSuu
            End If

            ' 行単位ループ
            With m_SpdInfo
                ' Each record spans DanSuu rows; Fld(n).Dan is the row offset inside the record
                ' and Fld(n).Retu is the column, so intLoop is always the record's first row.
                For intLoop = 0 To (intMaxRow - .DanSuu + 1) Step .DanSuu

                    ' 状態取得
                    bln_deleted = SpdComm.GetCellValue_Boolean(spd1_Main, intLoop + .Fld(0).Dan, (.Fld(0).Retu))
                    ' A line number of 0 is the only case in which the delivery-date cell is
                    ' overwritten further down.
                    lngLineNo = SpdComm.GetCellValue_Integer(spd1_Main, intLoop + .Fld(59).Dan, (.Fld(59).Retu))

                    strDenku = SpdComm.GetCellValue_String(spd1_Main, intLoop + .Fld(4).Dan, (.Fld(4).Retu))
                    strKazei = SpdComm.GetCellValue_String(spd1_Main, intLoop + .Fld(48).Dan, (.Fld(48).Retu))
                    strNoukiYmd = ""
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        ' The per-line delivery date is read only when the delivery-date-detail
                        ' feature is on; otherwise it stays empty here.
                        strNoukiYmd = SpdComm.GetCellValue_Date(spd1_Main, intLoop + .Fld(24).Dan, (.Fld(24).Retu))
                    End If

                    'v2.24 納品日設定処理再変更対応 ADD START ------------------------------------------------------------
                    If Not IsNothing(PI_NoukiYmd) Then
                        ' A date passed by the caller overrides every line's own date, even with
                        ' the feature off. An empty string passed in (as opposed to Nothing)
                        ' leaves strNoukiYmd empty, so the base date is used.
                        strNoukiYmd = Trim(PI_NoukiYmd)
                    End If

                    ' Rate date is the line's delivery date when one exists, otherwise
                    ' PI_TaxKjnYmd. Example: feature off and PI_NoukiYmd Nothing means every line
                    ' is rated on PI_TaxKjnYmd.
                    If strNoukiYmd <> "" Then
                        datNoukiYmd = strNoukiYmd
                    Else
                        datNoukiYmd = PI_TaxKjnYmd
                    End If

                    intZeirit = FK14_GetZeirit(m_KazeiAll, strKazei, datNoukiYmd)
                    'v2.24 納品日設定処理再変更対応 ADD E N D -----------------------------------------------------------

                    If Not IsNothing(PI_NoukiYmd) Then
                        ' The caller's date is written into the line's delivery-date cell only
                        ' when all of these hold: a date was passed, the feature is on, the line
                        ' number is 0, the slip type is filled and the cell is editable.
                        If gkinoJYU_USE_NOUKIMEISAI Then
                            If lngLineNo = 0 Then
                                If strDenku <> "" Then
                                    If SpdComm.GetCellState_Editable(spd1_Main, intLoop + .Fld(24).Dan, (.Fld(24).Retu)) = True Then
                                        SpdComm.SetCellValue_Date(spd1_Main, intLoop + .Fld(24).Dan, (.Fld(24).Retu), strNoukiYmd, False)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' blnValid comes back through the last argument; only when it is true are cost
                    ' and amount recalculated for this record.
                    SpdComm.SetCellValue_Integer(spd1_Main, intLoop + .Fld(49).Dan, (.Fld(49).Retu), intZeirit, blnValid)
                    If blnValid = True Then
                        SpdInput_On_Genka(intLoop, False)
                        SpdInput_On_Kin(intLoop, False)
                        ' Deleted lines are still recalculated but are not counted in the return
                        ' value.
                        If bln_deleted = False Then chg_name = chg_name + 1
                    End If

                Next intLoop

            End With


        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method.
            With New StackTrace().GetFrame(0)
                ErrMsg = ex.Message + vbCrLf + vbCrLf +
                    .GetMethod().ReflectedType.ToString() + vbCrLf +
                    .GetMethod().Name
            End With
        Finally
            ' Shown in Finally so the user sees it once; the exception itself is not rethrown.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return chg_name
    End Function


    '=========================================================================================
    '機能      : 受注データを見積データから作成する
    '引数      : In     PI_PrmData：見積データ
    '          : In/Out PIO_PrmData：受注データ
    '戻り値    : 0:正常終了, -255:エラー
    '=========================================================================================
    Private Function MakeJyuData_From_MitData(ByRef PI_MitData As CLS_D01_Mit.gtypMitHd, ByRef PO_JyuData As CLS_D06_Jyu.gtypJyuHd, ByRef PO_ErrMsg As String) As Integer

        Const subNmMakeJyuData_From_MitData = "受注データ編集処理（受注データ新規作成）"

        ' Stays -255 unless the loop and CalcDenpyoZei both finish; an unknown slip type or a
        ' missing slip-type master record jumps to the end label with PO_ErrMsg set and the header
        ' plus any lines added so far left in PO_JyuData.
        MakeJyuData_From_MitData = -255

        ' One record buffer is reused for every quote line and reset with Initialize at the start
        ' of each kept iteration.
        Dim MitBdData As New CLS_D06_Jyu.gtypJyuBd      '見積データの行データを格納した後に受注に設定する
        ' Running number given only to lines not yet ordered, starting at 1.
        Dim JyuDataNext_LineNo As Integer = 0
        Dim idxDenku As Integer                         '伝区データテーブルのindex
        Dim idxKazei As Integer                         '課税区分データテーブルのindex

        Dim idxTaxLine As Integer   '　追加

        Try

            PO_ErrMsg = ""

            ' 受注データ(ヘッダ＋明細)の初期化
            PO_JyuData.Initialize()

            ' 受注データのヘッダをセット
            PO_JyuData.KAISYA_CD = PI_MitData.KAISYA_CD
            PO_JyuData.MDATA_NO = PI_MitData.MDATA_NO
            PO_JyuData.MIT_NO = PI_MitData.MIT_NO
            ' Slip date comes from the form's default date rather than the quote, and the same
            ' date is used for every line's tax-rate lookup below.
            PO_JyuData.DEN_YMD = m_KjnDate.DefaultDenYmd
            PO_JyuData.TIKU_CD = PI_MitData.TIKU_CD
            PO_JyuData.TIKU_NM = PI_MitData.TIKU_NM
            ' Customer sequence code, cash/credit flag and tax-processing flag come from form
            ' state rather than the quote; GENKAKE_FL drives the slip-type mapping below.
            PO_JyuData.SEQSK_CD = m_Toksk.SEQSK_CD
            PO_JyuData.TOKSK_CD = PI_MitData.TOKSK_CD
            PO_JyuData.TOKSK_NM1 = PI_MitData.TOKSK_NM1
            PO_JyuData.TOKSK_NM2 = PI_MitData.TOKSK_NM2
            PO_JyuData.GOTANTOU = PI_MitData.GOTANTOU

            PO_JyuData.GENKAKE_FL = m_Target.GENKAKE_FL
            PO_JyuData.TAX_PROC_FL = m_Target.TAX_PROC_FL

            PO_JyuData.TAN_CD = PI_MitData.TAN_CD       '担当者

            ' プロジェクト
            PO_JyuData.BUKA_CD = PI_MitData.BUKA_CD
            PO_JyuData.JIGYOU_CD = PI_MitData.JIGYOU_CD
            PO_JyuData.KENMEI = PI_MitData.KENMEI

            ' 納入先
            PO_JyuData.NOUNYU_CD = PI_MitData.NOUNYU_CD
            PO_JyuData.NOUNYU_NM1 = PI_MitData.NOUNYU_NM1
            PO_JyuData.NOUNYU_NM2 = PI_MitData.NOUNYU_NM2
            PO_JyuData.POST_NO = PI_MitData.POST_NO
            PO_JyuData.ADR1 = PI_MitData.ADR1
            PO_JyuData.ADR2 = PI_MitData.ADR2
            PO_JyuData.TELNO = PI_MitData.TELNO

            ' 摘要
            PO_JyuData.TEKI_CD = PI_MitData.TEKI_CD
            PO_JyuData.TEKI_NM1 = PI_MitData.TEKI_NM1
            PO_JyuData.TEKI_NM2 = PI_MitData.TEKI_NM2

            PO_JyuData.MEMO = PI_MitData.MEMO

            'v2.16 担当者情報を内部保持する(Add)
            PO_JyuData.CNTER_Mit = PI_MitData.CNTER

            '見積取得　②  UPD START 2013/04/09 ------------------------------------------------------------------------------
            PO_JyuData.KNG_HSU_FL = PI_MitData.KNG_HSU_FL
            ' The header's TAX_HSU_FL copied here is the rounding flag later passed to
            ' AutoCalc_LineZei for each line.
            PO_JyuData.TAX_HSU_FL = PI_MitData.TAX_HSU_FL
            '見積取得　②  UPD E N D ----------------------------------------------------------------------------------------

            'v2.16 担当者情報を内部保持する(Add)
            PO_JyuData.CNTER_Tok = PI_MitData.CNTER_Tok

            '反映件数を内部保持する(上位で履歴NO自動生成設定する場合、工業見積データの反映件数を請求履歴データの反映件数として考慮する必要がある)
            PO_JyuData.OtherRelayCnt_as_MDATA_NO = PI_MitData.RelayJyuCnt

            ' 備考（ 見積データのデータを一旦ここで保持 ⇒ m_JyuEdit にコピーされる
            PO_JyuData.TOKSK_RM = PI_MitData.TOKSK_RM   ' 取引先略称
            PO_JyuData.TAN_RM = PI_MitData.TAN_RM       ' 担当者略称
            PO_JyuData.JIGYOU_RM = PI_MitData.JIGYOU_RM ' 事業所略称


            ' 明細行の数だけ繰り返し
            For DataCount = 0 To PI_MitData.Bd.Count - 1

                ' 消費税行, 売上(掛)、仕入(掛)の行
                If PI_MitData.Bd(DataCount).LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    ' Lines at or above gunyTAX_LAST_LINE_NO are dropped before numbering, so they
                    ' never consume a line number.
                    Continue For
                End If

                ' Lost quote lines are dropped as well.
                If PI_MitData.Bd(DataCount).LOSS_FL = genmMitLossFl.Sittyu Then
                    Continue For
                End If

                ' CA行を含めない(The dont included CA line)
                If PI_MitData.Bd(DataCount).DENKU_CD = "CA1" OrElse
                   PI_MitData.Bd(DataCount).DENKU_CD = "CA2" OrElse
                   PI_MitData.Bd(DataCount).DENKU_CD = "CA3" OrElse
                   PI_MitData.Bd(DataCount).DENKU_CD = "CA4" Then
                    Continue For
                End If

                '受注の行を初期化する
                MitBdData.Initialize()

                ' 行データの見積データチェック対象化
                If PI_MitData.Bd(DataCount).JYU_SUMI_FL = genmJyuSumiFl.JyutyuZumi Then
                    ' Already-ordered quote lines are still copied but flagged with DelChk and
                    ' line number 0. Example: ordered, not ordered, not ordered gives LINE_NO 0,
                    ' 1, 2.
                    MitBdData.DelChk = True

                    MitBdData.LINE_NO = 0
                Else
                    MitBdData.DelChk = False

                    ' 受注データの次行番号
                    JyuDataNext_LineNo = JyuDataNext_LineNo + 1
                    MitBdData.LINE_NO = JyuDataNext_LineNo

                End If


                ' 見積の行データを格納した後に受注に設定する
                ' （以下、明細全行で一括設定する値）

                ' 伝区コードによって変化する項目
                With PI_MitData.Bd(DataCount)
                    ' Mapping: C10 becomes 420 for cash and 410 otherwise, C12 becomes 422 or 412,
                    ' C13 becomes 423 or 413, C90 becomes 490, C91 lines are left out, and any
                    ' other code aborts the whole conversion.
                    Select Case .DENKU_CD
                        Case "C10"      '請求
                            Select Case PO_JyuData.GENKAKE_FL
                                Case genmGenKakeFl.Cash     '現金⇒請求(仮受消費税)
                                    MitBdData.DENKU_CD = "420"
                                Case Else
                                    MitBdData.DENKU_CD = "410"
                            End Select

                        Case "C12"      '受注訂正		'工業見積対応）
                            Select Case PO_JyuData.GENKAKE_FL
                                Case genmGenKakeFl.Cash     ' 現金⇒受注訂正(仮受消費税)
                                    MitBdData.DENKU_CD = "422"
                                Case Else
                                    MitBdData.DENKU_CD = "412"
                            End Select

                        Case "C13"      '請求訂正
                            Select Case PO_JyuData.GENKAKE_FL
                                Case genmGenKakeFl.Cash     '現金⇒請求訂正(仮受消費税)
                                    MitBdData.DENKU_CD = "423"
                                Case Else
                                    MitBdData.DENKU_CD = "413"
                            End Select

                        Case "C90"
                            MitBdData.DENKU_CD = "490"      '受注⇒消費税行(ちょっと違和感あり)

                        Case "C91"
                            '受注に含めない
                            Continue For

                        Case Else
                            'エラーメッセージ設定
                            PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                        "受注対象の見積明細に予期しない伝区が入力されています。" & vbCrLf &
                                        "（見積No＝" & PI_MitData.MIT_NO & vbCrLf &
                                        "  見積データNo＝" & PI_MitData.MDATA_NO & vbCrLf &
                                        "　見積明細SEQ＝" & PI_MitData.Bd(DataCount).MMEI_SEQ & vbCrLf &
                                        "　見積行No＝" & PI_MitData.Bd(DataCount).LINE_NO & vbCrLf &
                                        "　伝区コード＝" & PI_MitData.Bd(DataCount).DENKU_CD & vbCrLf &
                                        "　伝区略称＝" & PI_MitData.Bd(DataCount).DENKU_RM & "）"
                            ' Ends the whole conversion rather than skipping the line, so one
                            ' unexpected slip type rejects the quote.
                            GoTo 処理終了
                    End Select
                End With

                '伝区に対応する伝区情報を参照
                idxDenku = FK07_GetDenkuIdx(m_DenkuJyu, MitBdData.DENKU_CD)
                ' -1 means the mapped code is not in m_DenkuJyu.
                If idxDenku = -1 Then
                    '登録されていない伝区の場合
                    PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                "伝区マスタに伝区コード＝" & MitBdData.DENKU_CD & "のレコードがありません。"
                    GoTo 処理終了
                End If
                MitBdData.DENKU_RM = m_DenkuJyu(idxDenku).DENKU_RM

                ' For 490 lines only display text is copied; quantities, prices, rate and tax are
                ' not set in this branch, but the line still goes through the per-rate total call
                ' and is added to the order.
                If MitBdData.DENKU_CD = "490" Then
                    'v2.00 Add
                    '消費税行の場合、工業で使用していた見積表示用の項目をセットする。
                    MitBdData.HIN_NM1 = PI_MitData.Bd(DataCount).HIN_NM1        ' 品名１
                    MitBdData.KIKAKU = PI_MitData.Bd(DataCount).KIKAKU        ' 規格
                    MitBdData.BIKOU = PI_MitData.Bd(DataCount).BIKOU         ' 備考(商品備考）
                    MitBdData.CHECK_MK = PI_MitData.Bd(DataCount).CHECK_MK       ' チェックマーク 工業見積対応）
                Else
                    ' 伝票行の場合

                    'v1.14
                    MitBdData.MDATA_NO = PI_MitData.MDATA_NO                    ' 見積データNo
                    MitBdData.MIT_NO = PI_MitData.MIT_NO                      ' 見積No

                    ' Carries the quote line's sequence number onto the order line.
                    MitBdData.MMEI_SEQ_for_JyuSumiFlUpd = PI_MitData.Bd(DataCount).MMEI_SEQ
                    MitBdData.SOUKO_CD = PI_MitData.Bd(DataCount).SOUKO_CD
                    MitBdData.SOUKO_RM = PI_MitData.Bd(DataCount).SOUKO_RM

                    MitBdData.Sou_JIGYOU_CD = PI_MitData.Bd(DataCount).Sou_JIGYOU_CD

                    'v1.14

                    MitBdData.HIN_CD = PI_MitData.Bd(DataCount).HIN_CD            '品コード
                    MitBdData.SUNPOU_1 = PI_MitData.Bd(DataCount).SUNPOU_1         '数法１(長さ)
                    MitBdData.SUNPOU_2 = PI_MitData.Bd(DataCount).SUNPOU_2         '数法２(幅)
                    MitBdData.SUNPOU_3 = PI_MitData.Bd(DataCount).SUNPOU_3         '数法３(厚さ)
                    MitBdData.SUNPOU_4 = PI_MitData.Bd(DataCount).SUNPOU_4         '数法４
                    MitBdData.KOUSA_1_P = PI_MitData.Bd(DataCount).KOUSA_1_P         '公差１（＋）
                    MitBdData.KOUSA_1_N = PI_MitData.Bd(DataCount).KOUSA_1_N         '公差１（－）
                    MitBdData.KOUSA_2_P = PI_MitData.Bd(DataCount).KOUSA_2_P         '公差２（＋）
                    MitBdData.KOUSA_2_N = PI_MitData.Bd(DataCount).KOUSA_2_N         '公差２(-)
                    MitBdData.KOUSA_3_P = PI_MitData.Bd(DataCount).KOUSA_3_P         '公差３（＋）
                    MitBdData.KOUSA_3_N = PI_MitData.Bd(DataCount).KOUSA_3_N         '公差３（－）
                    MitBdData.KOUSA_4_P = PI_MitData.Bd(DataCount).KOUSA_4_P         '公差４(+)
                    MitBdData.KOUSA_4_N = PI_MitData.Bd(DataCount).KOUSA_4_N         '公差４(-)
                    MitBdData.HIN_NM1 = PI_MitData.Bd(DataCount).HIN_NM1        ' 品名１
                    MitBdData.KIKAKU = PI_MitData.Bd(DataCount).KIKAKU        ' 規格

                    MitBdData.Hin_JIGYOU_CD = PI_MitData.Bd(DataCount).Hin_JIGYOU_CD         ' 販売事業所コード

                    MitBdData.Hin_JUR_HSU_FL = PI_MitData.Bd(DataCount).Hin_JUR_HSU_FL       ' 重量計算フラグ　使用事由:=> 納品書表示重量用
                    MitBdData.Hin_LOT_FL = PI_MitData.Bd(DataCount).Hin_LOT_FL           ' ロット品フラグ　使用事由:=> 売上行発生
                    MitBdData.Hin_KAZEI_URICD = PI_MitData.Bd(DataCount).Hin_KAZEI_URICD        ' 非課税売上コード  --> 課税区分
                    MitBdData.Hin_SUR_HGEN_TNK_NUKI = PI_MitData.Bd(DataCount).Hin_SUR_HGEN_TNK_NUKI   ' 標準原価(数量)---> 品原単価(数量)
                    MitBdData.Hin_JUR_HGEN_TNK_NUKI = PI_MitData.Bd(DataCount).Hin_JUR_HGEN_TNK_NUKI   ' 標準原価 (重量)---> 品原単価(重量)
                    MitBdData.Hin_SUR_ZAI_TNK = PI_MitData.Bd(DataCount).Hin_SUR_ZAI_TNK     ' 在庫管理単価（数量）  ---> 製造中止理由
                    MitBdData.Hin_JUR_ZAI_TNK = PI_MitData.Bd(DataCount).Hin_JUR_ZAI_TNK     ' 在庫管理単価（重量）
                    MitBdData.Hin_ZAIKO_YOUHI = PI_MitData.Bd(DataCount).Hin_ZAIKO_YOUHI    ' 在庫管理要否         ---> 見積使用原価
                    MitBdData.Hin_GENKA_HOU = PI_MitData.Bd(DataCount).Hin_GENKA_HOU      ' 原価方式 工業見積対応）
                    MitBdData.Hin_SUR_KANRI_KBN = PI_MitData.Bd(DataCount).Hin_SUR_KANRI_KBN   '　数量管理区分　工業見積対応）

                    ' ADD START  2012/03/26
                    MitBdData.Hin_KNG_HSU_FL = PI_MitData.Bd(DataCount).Hin_KNG_HSU_FL
                    'ADD END   2012/03/26


                    '******************************************************************************
                    ' 工業見積 item 5
                    '******************************************************************************
                    MitBdData.HIN_SYU_CD = PI_MitData.Bd(DataCount).HIN_SYU_CD
                    MitBdData.HIN_SYU_RM = PI_MitData.Bd(DataCount).HIN_SYU_RM
                    MitBdData.HIN_SYU_BNR = PI_MitData.Bd(DataCount).HIN_SYU_BNR
                    MitBdData.Kou_HIJYU = PI_MitData.Bd(DataCount).Kou_HIJYU
                    MitBdData.Hyo_METUKE = PI_MitData.Bd(DataCount).Hyo_METUKE
                    MitBdData.Hin_KOUSYU_CD = PI_MitData.Bd(DataCount).Hin_KOUSYU_CD
                    MitBdData.Hin_KEIJOU_CD = PI_MitData.Bd(DataCount).Hin_KEIJOU_CD
                    '周期マスタより取得してきた値が入る。　　→　　Set @SUR_TANI_NM = null       台帳の単位名に一致するとは限らない
                    '                                    「本設定が空でない場合、数量単位欄をオーバーライドする。」
                    MitBdData.SUR_TANI_NM = PI_MitData.Bd(DataCount).SUR_TANI_NM

                    MitBdData.G_TANKA_KBN = PI_MitData.Bd(DataCount).G_TANKA_KBN       ' 原価単価区分
                    MitBdData.TANKA_KBN = PI_MitData.Bd(DataCount).TANKA_KBN         ' 見積単価区分
                    MitBdData.Kei_JUR_KEI_FL = PI_MitData.Bd(DataCount).Kei_JUR_KEI_FL    ' 計算重量区分
                    MitBdData.CUT_KBN = PI_MitData.Bd(DataCount).CUT_KBN           ' 切上区分
                    MitBdData.TANI_JUR = PI_MitData.Bd(DataCount).TANI_JUR          ' 単位重量

                    '******************************************************************************

                    MitBdData.BIKOU = PI_MitData.Bd(DataCount).BIKOU         ' 備考(商品備考）
                    MitBdData.SIRSK_CD = PI_MitData.Bd(DataCount).SIRSK_CD        ' 仕入先コード
                    MitBdData.SIRSK_RM = PI_MitData.Bd(DataCount).SIRSK_RM        ' 仕入先略称

                    MitBdData.KAZEI_CD = PI_MitData.Bd(DataCount).KAZEI_CD        ' 課税区分
                    ' An empty tax category leaves KAZEI_RM and ZEIRIT unset; otherwise the rate
                    ' is looked up on the default slip date, not on a delivery date.
                    If MitBdData.KAZEI_CD <> "" Then
                        '課税区分を保持している明細行の場合

                        '課税区分に対応する課税情報を参照
                        idxKazei = FK07_GetKazeiIdx(m_KazeiUri, MitBdData.KAZEI_CD)
                        MitBdData.KAZEI_RM = m_KazeiUri(idxKazei).KAZEI_RM

                        'Zeirit_Master()にデータが存在すれば、取得する。
                        MitBdData.ZEIRIT = FK14_GetZeirit(m_KazeiAll, MitBdData.KAZEI_CD, m_KjnDate.DefaultDenYmd)

                    End If

                    ' Under DenUti the standard cost prices pass through AutoCalc_TankaUti with
                    ' the line rate and the customer's rounding flag; otherwise they are copied
                    ' unchanged. The Hin_ fields keep the original values either way.
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        AutoCalc_TankaUti(MitBdData.Hin_SUR_HGEN_TNK_NUKI, MitBdData.ZEIRIT, m_Toksk.KNG_HSU_FL, MitBdData.SurGenTnk_Standard)
                        AutoCalc_TankaUti(MitBdData.Hin_JUR_HGEN_TNK_NUKI, MitBdData.ZEIRIT, m_Toksk.KNG_HSU_FL, MitBdData.JurGenTnk_Standard)
                    Else
                        MitBdData.SurGenTnk_Standard = MitBdData.Hin_SUR_HGEN_TNK_NUKI
                        MitBdData.JurGenTnk_Standard = MitBdData.Hin_JUR_HGEN_TNK_NUKI
                    End If

                    ' Stock prices follow the same rule as the standard cost prices.
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        AutoCalc_TankaUti(MitBdData.Hin_SUR_ZAI_TNK, MitBdData.ZEIRIT, m_Toksk.KNG_HSU_FL, MitBdData.SurZaikoTnk)
                        AutoCalc_TankaUti(MitBdData.Hin_JUR_ZAI_TNK, MitBdData.ZEIRIT, m_Toksk.KNG_HSU_FL, MitBdData.JurZaikoTnk)
                    Else
                        MitBdData.SurZaikoTnk = MitBdData.Hin_SUR_ZAI_TNK
                        MitBdData.JurZaikoTnk = MitBdData.Hin_JUR_ZAI_TNK
                    End If

                    ' 数量、重量、長さについてはコピー
                    MitBdData.INSU = PI_MitData.Bd(DataCount).INSU
                    MitBdData.JUR = PI_MitData.Bd(DataCount).JUR
                    ' The quote's length field feeds the order's length field.
                    MitBdData.JYU_NAGASA = PI_MitData.Bd(DataCount).MIT_NAGASA

                    ' 納品日明細を使用する場合
                    If gkinoJYU_USE_NOUKIMEISAI Then    '仕様－３７不具合対応（「次　X」）

                        ' Only 410 and 420 lines get a delivery date, taken from the header's
                        ' NOUKI_YMD as it stands here.
                        Select Case MitBdData.DENKU_CD
                            Case "410", "420"        '請求・仮受消費税併記

                                MitBdData.NOUKI_YMD = PO_JyuData.NOUKI_YMD       ' 納品日（請求の場合はヘッダから取得する）

                        End Select
                    End If


                    ' 数量項目の列名を取得
                    If MitBdData.TANKA_KBN = "K" Then
                        ' With unit-price type "K" the quantity is the weight; with any other
                        ' value it is the piece count.
                        MitBdData.SUR = MitBdData.JUR
                    Else
                        MitBdData.SUR = MitBdData.INSU
                    End If

                    ' 原価単価を取得
                    Select Case MitBdData.DENKU_CD
                        ' Only 410 and 420 lines get a cost unit price; every other slip type gets
                        ' 0, which makes GENKA 0.
                        Case "410", "420"       '売上・仮受消費税併記

                            ' With the quote-cost feature on, the quote's cost price is used as
                            ' is. Otherwise costing method 0 picks the standard price and any
                            ' other method the stock price, each by weight when G_TANKA_KBN is "K"
                            ' and by quantity when it isn't.
                            If gkinoJYU_USE_MITGENKA = True Then
                                MitBdData.GENTANKA = PI_MitData.Bd(DataCount).GENTANKA        ' 見積使用原価
                            Else
                                Select Case MitBdData.Hin_GENKA_HOU
                                    Case 0        ' 0:標準原価 => 数量or重量によって明細項目参照が異なる
                                        If MitBdData.G_TANKA_KBN = "K" Then
                                            MitBdData.GENTANKA = MitBdData.JurGenTnk_Standard       '重量
                                        Else
                                            MitBdData.GENTANKA = MitBdData.SurGenTnk_Standard       ' 　　　　　　　　/見積単価区分(T)
                                        End If
                                    Case Else       ' 在庫原価
                                        If MitBdData.G_TANKA_KBN = "K" Then
                                            MitBdData.GENTANKA = MitBdData.JurZaikoTnk              '重量
                                        Else
                                            MitBdData.GENTANKA = MitBdData.SurZaikoTnk              ' 　　　　　　　　/見積単価区分(T)
                                        End If
                                End Select
                            End If
                        Case Else
                            MitBdData.GENTANKA = 0
                    End Select

                    '数量（重量）と単価から原価額を算出.
                    '数量（重量）は原価単価区分にしたがう.
                    If MitBdData.G_TANKA_KBN = "K" Then     ' 原価単価区分
                        ' Cost quantity follows G_TANKA_KBN, which can differ from TANKA_KBN used
                        ' for SUR. Example: G_TANKA_KBN "K", JUR 2.5 and GENTANKA 40 give 100,
                        ' rounded to 0 decimals with the UpDown kind.
                        MitBdData.GENKA = Com07.COM07_RoundDecimal(MitBdData.JUR * MitBdData.GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                    Else
                        MitBdData.GENKA = Com07.COM07_RoundDecimal(MitBdData.INSU * MitBdData.GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                    End If

                    ' 単価
                    MitBdData.TANKA = PI_MitData.Bd(DataCount).TANKA

                    ' 金額
                    MitBdData.KIN = PI_MitData.Bd(DataCount).KIN

                    '金額から一括で消費税を計算する場合
                    MitBdData.IKKATUZEI = 0
                    ' Unit price and amount are copied from the quote, not recalculated;
                    ' AutoCalc_LineZei fills ZEIOFF and ZEI from the amount, tax-processing flag,
                    ' header rounding flag and rate.
                    Call AutoCalc_LineZei(
                            MitBdData.KIN,
                            m_Target.TAX_PROC_FL,
                           PO_JyuData.TAX_HSU_FL,                                             '端数処理フラグ
                            MitBdData.ZEIRIT,
                            MitBdData.ZEIOFF,
                            MitBdData.ZEI
                    )

                    ' Cost carries no tax here: the tax-exclusive cost equals GENKA and cost tax
                    ' is 0.
                    MitBdData.GEN_ZEIOFF = MitBdData.GENKA          '原価額（消費税抜き)
                    MitBdData.GEN_ZEI = 0                           '原価消費税額

                End If

                ' Every kept line, including 490 lines, is added to the per-rate totals before it
                ' is appended, so the totals match the lines in PO_JyuData.Bd.
                AddToTotalByZeirit(MitBdData.KAZEI_CD, MitBdData.KAZEI_RM, MitBdData.ZEIRIT, MitBdData.KIN, MitBdData.ZEIOFF, MitBdData.ZEI)

                '受注データ(明細項目)の作成
                PO_JyuData.Bd.Add(MitBdData)

            Next DataCount

            'item 29 20110307
            '金額から一括で消費税を計算する場合
            Call CalcDenpyoZei(False)

            ' CalcDenpyoZei(False) is called here whatever the tax-processing flag is;
            ' PullOutTaxInfoFromBdList calls it only under DenUti.
            MakeJyuData_From_MitData = 0

        Catch ex As Exception

            ' Same error text as in ResetZeirit_AllLine, but returned through PO_ErrMsg with the
            ' result left at -255 instead of being shown.
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                            .GetMethod().ReflectedType.ToString() + vbCrLf +
                            .GetMethod().Name
            End With
        End Try

処理終了:

    End Function


    '************************************************************************************************
    ' 機能      : 消費税行を抽出する
    ' 
    ' 返り値    : 0:正常終了, -255:予期せぬエラー
    '************************************************************************************************
    Private Function PullOutTaxInfoFromBdList(ByRef PO_ErrMsg As String) As Integer

        Const subNmPullOutTaxInfoFromBdList As String = "消費税行処理（消費税行の取得・設定）"

        ' Returns 0 after a full pass and -255 on any exception. Non-tax lines in m_JyuNew.Bd are
        ' repriced and retaxed in place, while tax lines are collected and then moved out of the
        ' list.
        PullOutTaxInfoFromBdList = -255

        ' 取得した配列を転記するためのレコードバッファ
        Dim BlankBD As New CLS_D06_Jyu.gtypJyuBd

        ' 行添え字
        Dim idxBdLines As Integer

        '消費税行の行番号を保持する変数
        Dim idxTaxLine As Integer

        ' カウント件数（消費税行の件数格納用）
        Dim RecCountTaxLine As Integer
        Dim dblInCnt As Double
        Dim aryTaxLine As String

        ' Tax lines are remembered by JMEI_SEQ rather than by index, because removals shift the
        ' indices.
        Dim arrDeletedLineNo As New List(Of Integer)

        Try

            PO_ErrMsg = ""

            ' 消費税行を抽出する
            Dim intRow As Integer

            For intRow = 0 To m_JyuNew.Bd.Count - 1

                ' Each line, tax lines included, is taken into the buffer and written back at the
                ' same index at the end of the iteration.
                BlankBD = m_JyuNew.Bd(intRow)

                ' Uses the same tax-line threshold as the quote conversion.
                If BlankBD.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then    ' 消費税行

                    arrDeletedLineNo.Add(BlankBD.JMEI_SEQ)

                Else
                    '消費税行の更新フラグ(m_TaxLineOldData,新しい行列番号）は変わるためMakeの中で設定

                    ' 消費税計算方法（1：伝区ごと、2：全体=>請求金額）
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        ' Same DenUti or copy rule for standard and stock prices as in the quote
                        ' conversion.
                        AutoCalc_TankaUti(BlankBD.Hin_SUR_HGEN_TNK_NUKI, BlankBD.ZEIRIT, m_Toksk.KNG_HSU_FL, BlankBD.SurGenTnk_Standard)
                        AutoCalc_TankaUti(BlankBD.Hin_JUR_HGEN_TNK_NUKI, BlankBD.ZEIRIT, m_Toksk.KNG_HSU_FL, BlankBD.JurGenTnk_Standard)
                    Else
                        BlankBD.SurGenTnk_Standard = BlankBD.Hin_SUR_HGEN_TNK_NUKI
                        BlankBD.JurGenTnk_Standard = BlankBD.Hin_JUR_HGEN_TNK_NUKI
                    End If

                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        AutoCalc_TankaUti(BlankBD.Hin_SUR_ZAI_TNK, BlankBD.ZEIRIT, m_Toksk.KNG_HSU_FL, BlankBD.SurZaikoTnk)
                        AutoCalc_TankaUti(BlankBD.Hin_JUR_ZAI_TNK, BlankBD.ZEIRIT, m_Toksk.KNG_HSU_FL, BlankBD.JurZaikoTnk)
                    Else
                        BlankBD.SurZaikoTnk = BlankBD.Hin_SUR_ZAI_TNK
                        BlankBD.JurZaikoTnk = BlankBD.Hin_JUR_ZAI_TNK
                    End If

                    ' 消費税にかかわる項目の更新
                    AutoCalc_LineZei(BlankBD.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, BlankBD.ZEIRIT, BlankBD.ZEIOFF, BlankBD.ZEI)
                    ' The line tax just above uses the customer's rounding flag
                    ' m_Toksk.TAX_HSU_FL, not a header flag. Only non-tax lines reach the per-rate
                    ' totals.
                    AddToTotalByZeirit(BlankBD.KAZEI_CD, BlankBD.KAZEI_RM, BlankBD.ZEIRIT, BlankBD.KIN, BlankBD.ZEIOFF, BlankBD.ZEI)

                End If

                '行レコードを戻す
                m_JyuNew.Bd(intRow) = BlankBD

            Next intRow

            ' The removal pass runs only when at least one tax line was found.
            If arrDeletedLineNo.Count > 0 Then

                'Bdから消費税行の退避と削除　s----------------------------------------------------------------------------

                Dim j As Integer

                Dim indexNo As Integer
                Dim BdData As New CLS_D06_Jyu.gtypJyuBd

                For i As Integer = 0 To arrDeletedLineNo.Count - 1
                    For j = m_JyuNew.Bd.Count - 1 To 0 Step -1

                        BdData = New CLS_D06_Jyu.gtypJyuBd
                        BdData = m_JyuNew.Bd(j)

                        If BdData.JMEI_SEQ = arrDeletedLineNo(i) Then
                            ' Saved lines are appended in collection order; m_TaxLineOldData is
                            ' not cleared here, so repeated calls keep adding to it.
                            m_TaxLineOldData.Add(BdData)    '消費税データを変数に保存
                            m_JyuNew.Bd.RemoveAt(j)
                            Exit For
                        End If
                    Next j
                Next i
                'Bdから消費税行の退避と削除　e----------------------------------------------------------------------------

            End If


            ' 消費税計算方法（1：伝区ごと、2：全体=>請求金額）
            If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then

                'item 29 20110307
                '金額から一括で消費税を計算する場合
                Call CalcDenpyoZei(False)
                'End item 29 20110307

            End If

            ' Reached only without an exception; the slip-level tax recalculation just above runs
            ' only under DenUti.
            PullOutTaxInfoFromBdList = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                             .GetMethod().ReflectedType.ToString() + vbCrLf + _
                             .GetMethod().Name
            End With
            ' Skips to the end label so the result stays -255 with the message in PO_ErrMsg.
            GoTo 処理終了
        End Try

処理終了:

    End Function

#End Region

End Class
