' Validates and loads one inspection slip of the cancel-or-return kind for the single-record entry
' form, then works out what the user may change or delete. The slip is fetched by the keys held in
' m_Target into m_KensyuOld, its customer and site fields are copied into the text boxes, and the
' customer and site master records are read into shared globals. A chain of date, numbering-range,
' office and usage checks then clears flags in m_GamenKyoka and shows warning boxes instead of
' failing. A zero result therefore only means the slip loaded; the caller must read m_GamenKyoka
' and m_KanrenExist to learn what is allowed.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields.Behaviors

'************************************************************************************************
'機能      : 画面処理
'STEP     : 検収伝票（キャンセル又は返却）
'------------------------------------------------------------------------------------------------
'5.0       : 主に基盤マスタ仕様変更に伴う変更
'------------------------------------------------------------------------------------------------
'Date      : 2009.07.13
'************************************************************************************************
Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region "定数宣言"
#End Region

#Region "変数宣言"
    '画面状態の退避用に使う変数

    '**********************************************************************
    '* 20181204 契約一覧対応 -- START
    '**********************************************************************
    '**********************************************************************
    '* 20181204 契約一覧対応 -- END
    '**********************************************************************

#End Region

    ''************************************************************************************************
    ''機能      : 単票入力画面用データ存在チェック関数
    ''------------------------------------------------------------------------------------------------
    ''パラメータ: PO_FocusCtl（O）－入力エラーの場合にフォーカスセットを行うコントロール
    ''          ：PO_ErrMsg（O）－返り値が0以外の場合のエラーメッセージ
    ''備考      : PI_IsQuickEditは、現画面の修正を終えた後で表示するためのエラーメッセージを
    ''          : 返す時にTrue、それ以外にはFalseがセットされる　初期値False
    ''------------------------------------------------------------------------------------------------
    ''Date      : 2015.09.13
    ''************************************************************************************************
    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Control, _
                                    ByRef PO_ErrMsg As String, _
                                    Optional ByVal PI_IsQuickEdit As Boolean = False) As Integer
        ' Every early return hands back this -255 unchanged, and only a run that reaches the end
        ' of the checks sets it to 0, so any nonzero result means the slip could not be loaded and
        ' PO_FocusCtl names where focus should go.
        Dim Status As Integer = -255        'Function return status 
        ' Holds each callee's result code; the checks below treat 0 as success and 15 as the
        ' record not being found.
        Dim s As Integer                    'Return value of function calling

        ' Any exception below is caught and turned into an error message, so the caller sees a
        ' status of -255 instead of an exception.
        Try
            ' Both outputs are cleared first so a value left from an earlier call is never
            ' reported for this one.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""
            '運用個別情報取得
            FK01.FK01_GetUnyoInfoComm(PO_ErrMsg)

            '検収Ｎｏ
            If Not PI_IsQuickEdit Then
                ' The slip number is required only in normal entry; in quick-edit mode the boxes
                ' may have been cleared, and they are refilled from the loaded record further
                ' down.
                If txtKensyuNo.Text = "" Then
                    PO_FocusCtl = txtKensyuNo
                    PO_ErrMsg = "検収Noを入力して下さい。"
                    Return Status
                End If
            End If

            'ヘッダー・明細データ取得
            '(返り値)0   ：データ取得成功
            '(返り値)1以上：エラーメッセージのメッセージ№ 
            s = m_clsKensyu.GetOneDenpyo_HenkZan(m_Target.KENSYU_DATA_NO, m_Target.TOKSK_CD, m_Target.GENBA_CD, m_Target.HENK_YMD, _
                                                 m_KensyuOld, PO_ErrMsg)
            ' Any nonzero code stops the load with focus on the slip number; only code 15 gets a
            ' message written here, while other codes leave PO_ErrMsg as the fetch left it.
            If s <> 0 Then
                PO_FocusCtl = txtKensyuNo
                'データがない場合
                If s = 15 Then
                    ' Code 15 is worded by mode: in quick-edit the slip was already identified, so
                    ' its absence is reported as a deletion along with its data number, while in
                    ' normal entry the typed number simply does not exist.
                    If PI_IsQuickEdit Then
                        '上の処理で現画面の入力項目をクリアしている時には、
                        'この表示は初期項目の入力では出ない
                        PO_ErrMsg = "指定された検収伝票は既に削除されています。" & vbCrLf _
                                  & "（検収データヘッダ　データNo[" & m_Target.KENSYU_DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された検収Noは存在しません。"
                    End If
                End If
                Return Status
            End If
            ' In quick-edit mode the slip number and return date are restored from the loaded
            ' record, because the required check at the top was skipped and the boxes may be
            ' empty.
            If PI_IsQuickEdit Then
                '上の処理で現画面の入力項目をクリアしている時には、ここで補完する
                txtKensyuNo.Text = m_KensyuOld.KENSYU_NO
                ' Resetting Modified marks each refilled value as unedited, so it does not count
                ' as user input.
                txtKensyuNo.Modified = False
                txtHenkYmd.Text = m_KensyuOld.HENK_YMD
                txtHenkYmd.Modified = False
            End If

            ' The memo is kept on m_Target so it goes back to the caller together with the record
            ' key.
            m_Target.MEMO = m_KensyuOld.MEMO    'メモを返す情報として保持


            ' Everything inside this With block reads from the freshly loaded slip, so the header
            ' fields show its stored values, not what the user typed.
            With m_KensyuOld
                '得意先コード（検収データヘッダーの得意先コード 変更後は画面入力）
                txtTokskCd.Text = .TOKSK_CD
                ' Each display field is loaded and then marked unmodified in the same way, so only
                ' later typing counts as a change.
                txtTokskCd.Modified = False
                '得意先名１
                txtTokskNm1.Text = .TOKSK_NM1
                txtTokskNm1.Modified = False
                '得意先名２
                txtTokskNm2.Text = .TOKSK_NM2
                txtTokskNm2.Modified = False
                '現場コード
                txtGenbaCd.Text = .GENBA_CD
                txtGenbaCd.Modified = False
                '現場名１
                txtGenbaNm1.Text = .M33_GENBA_NM1
                txtGenbaNm1.Modified = False
                '現場名２
                txtGenbaNm2.Text = .M33_GENBA_NM2
                txtGenbaNm2.Modified = False

                '得意先マスタデータ取得
                '(返り値)0   ：データ取得成功
                '(返り値)1以上：エラーメッセージのメッセージ№ 
                s = GetTokskStruct(.TOKSK_CD, MstDef.defFindSiyoKbn.All)
                ' A missing customer (code 15) is reported as a system error that stops the load,
                ' because the stored slip still points at that customer code.
                If s <> 0 Then
                    PO_FocusCtl = txtKensyuNo
                    '得意先ｺｰﾄﾞが得意先ﾏｽﾀに登録されていない場合(処理を続行できない)
                    If s = 15 Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf _
                                  & "指定伝票の得意先コード（" & .TOKSK_CD & "）が得意先マスタから削除されているため、" & vbCrLf _
                                  & "処理を続行できません"
                    End If
                    Return Status
                End If

                '現場マスタデータ取得
                g_GenbaRec.Initialize()
                ' The site lookup runs only when the slip has a non-blank site code; otherwise
                ' g_GenbaRec stays as just initialized, and that state is what the usage checks
                ' below read.
                If .GENBA_CD.Trim <> "" Then
                    '(返り値)0   ：データ取得成功
                    '(返り値)1以上：エラーメッセージのメッセージ№ 
                    s = FK02.FK02_Search_Genba(.TOKSK_CD, .GENBA_CD, False, FK02.FK02Siyokbn.SiyoAll)
                    ' A missing site ends the load the same way a missing customer does, with
                    ' focus on the slip number.
                    If s <> 0 Then
                        PO_FocusCtl = txtKensyuNo
                        '現場ｺｰﾄﾞが現場ﾏｽﾀに登録されていない場合(処理を続行できない)
                        If s = 15 Then
                            PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf _
                                      & "指定伝票の現場コード（" & .GENBA_CD & "）が現場マスタから削除されているため、" & vbCrLf _
                                      & "処理を続行できません"
                        End If
                        Return Status
                    End If
                    ' The found site record is copied from gusrFK02_Genba into g_GenbaRec, which
                    ' the usage checks in both branches read.
                    g_GenbaRec = gusrFK02_Genba
                End If

                '売上単価の設定
                With g_FK08UriTnkArg                    'ＳＱＬ引数の初期化
                    ' The pricing argument is cleared first so no field from a previous slip
                    ' survives, then filled field by field from g_Toksk and gunyTOKHIN_TANKA_KBN.
                    .Initialize()
                    .TOKSK_CD = g_Toksk.CD
                    .TOKSK_RM = g_Toksk.RM
                    .TKA_SYURUI = g_Toksk.TKA_SYURUI
                    .TKA_KAKE_RATE = g_Toksk.TKA_KAKE_RATE
                    .TKA_SYURUI_RENT = g_Toksk.TKA_SYURUI_RENT
                    .TKA_KAKE_RATE_RENT = g_Toksk.TKA_KAKE_RATE_RENT
                    .TAX_HSU_FL = g_Toksk.TAX_HSU_FL
                    .KNG_HSU_FL = g_Toksk.KNG_HSU_FL
                    .TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN
                End With

                ' A link to a maintenance-sales slip is recorded only when gunyKENSYU_DIRECT_URI
                ' converts to 0; these link flags are only set here, never cleared.
                If m_KensyuOld.RelayCnt_as_SEIBIURI_DATA_NO <> 0 AndAlso CInt(gunyKENSYU_DIRECT_URI) = 0 Then
                    m_KanrenExist.SeibiUriHd = True
                End If
                ' Any nonzero link count to a maintenance-completion slip marks it as in use; the
                ' edit branch only warns about it, while the other branch blocks the update.
                If m_KensyuOld.RelayCnt_as_SEIBI_DATA_NO <> 0 Then
                    m_KanrenExist.SeibiHd = True
                End If

                '操作モード別の操作可能項目のチェック
                Select Case m_Mode
                    ' Edit modes run their checks only when the user has edit rights; without them
                    ' nothing below is checked and the load still returns 0.
                    Case MyMode.Edit_1, MyMode.Edit_2
                        If m_Kengen.Edit Then
                            '伝票日付の入力期間チェック
                            If Trim(m_KensyuOld.KENSYU_YMD) <> "" Then
                                '上限かチェック
                                If Trim(gunyINP_MIN_YMD) <> "" Then
                                    '上限あり
                                    If gunyINP_MIN_YMD <= m_KensyuOld.KENSYU_YMD Then       '返り値必要無し
                                        ' The minimum is inclusive: an inspection date equal to
                                        ' gunyINP_MIN_YMD still allows editing the maintenance
                                        ' items.
                                        m_GamenKyoka.SeibiEdit = True
                                    Else
                                        '上限切れ　修正不可
                                        m_GamenKyoka.SeibiEdit = False
                                        If PI_IsQuickEdit Then
                                            Me.Show()
                                        End If
                                        MessageBox.Show("指定されたデータは、検収日が入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、整備項目の修正ができません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        ' Jumping to General skips the maximum and billing checks
                                        ' for the inspection date, so at most one inspection-date
                                        ' warning is shown here, and the return-date checks still
                                        ' run.
                                        GoTo General          '下限ブロックへ飛ぶ
                                    End If
                                End If
                                '下限かチェック
                                If Trim(gunyINP_MAX_YMD) <> "" Then
                                    '下限あり
                                    If m_KensyuOld.KENSYU_YMD <= gunyINP_MAX_YMD Then       '返り値必要無し
                                        ' The maximum is inclusive as well. If the inspection date
                                        ' is blank or no bounds are set, SeibiEdit keeps whatever
                                        ' value it held before this call.
                                        m_GamenKyoka.SeibiEdit = True
                                    Else
                                        '下限切れ　修正不可
                                        m_GamenKyoka.SeibiEdit = False
                                        If PI_IsQuickEdit Then
                                            Me.Show()
                                        End If
                                        MessageBox.Show("指定されたデータは、検収日が入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、整備項目の修正ができません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        GoTo General          '下限ブロックへ飛ぶ
                                    End If
                                End If
                                '2014/07/23 請求確定日チェック追加 -- START
                                If gunyKENSYU_DIRECT_URI = genmKyokaKbn.Ari Then
                                    ' This billing-cutoff check applies only when
                                    ' gunyKENSYU_DIRECT_URI equals genmKyokaKbn.Ari, and it is
                                    ' strict: the inspection date must be later than the
                                    ' customer's last billing confirmation date, so the same day
                                    ' blocks editing.
                                    If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) <> "" Then
                                        '上限あり
                                        If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) < m_KensyuOld.KENSYU_YMD Then 
                                            '直接売上の場合のチェック項目は請求確定日（直接売上なので範囲に含める）
                                            m_GamenKyoka.SeibiEdit = True
                                        Else
                                            '上限後　修正不可
                                            m_GamenKyoka.SeibiEdit = False
                                            If PI_IsQuickEdit Then
                                                Me.Show()
                                            End If
                                            ' Unlike the range failures above, this one does not
                                            ' jump, but it is the last inspection-date check, so
                                            ' control reaches General either way.
                                            MessageBox.Show("指定されたデータは、検収日が最終請求確定日(" & ToYMDFormat(Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD), FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、整備項目の修正ができません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        End If
                                    End If
                                End If
                                '2014/07/23 請求確定日チェック追加 --E N D 
                            End If

' General is reached both by falling through and by the jumps above; from here on the return-date
' items are judged separately from the inspection-date result.
General:
                            '-------------------------------------------------------------------------------------------
                            '返却項目の操作可能チェック
                            '-------------------------------------------------------------------------------------------
                            '返却日
                            If txtHenkYmd.Text.Trim = "" Then
                                ' A blank return date is the only check in the edit branch that
                                ' ends the load with an error; the others just clear permission
                                ' flags and warn.
                                PO_FocusCtl = txtHenkYmd
                                PO_ErrMsg = "返却日を入力して下さい。"
                                Return Status
                            End If
                            '伝票日付の入力期間チェック
                            If Trim(gunyINP_MIN_YMD) <> "" Then
                                '上限かチェック
                                If gunyINP_MIN_YMD <= txtHenkYmd.Text.Trim Then       '返り値必要無し
                                    ' HenkEdit is judged on the return date typed in the box,
                                    ' against the same inclusive minimum used for the inspection
                                    ' date.
                                    m_GamenKyoka.HenkEdit = True
                                Else
                                    '上限切れ　修正不可
                                    m_GamenKyoka.HenkEdit = False
                                    If PI_IsQuickEdit Then
                                        Me.Show()
                                    End If
                                    MessageBox.Show("指定されたデータは、返却日が入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、返却項目の修正ができません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    ' Jumping to Henkyaku skips the maximum and billing checks for
                                    ' the return date and leaves HenkEdit false.
                                    GoTo Henkyaku
                                End If
                            End If
                            '下限かチェック
                            If Trim(gunyINP_MAX_YMD) <> "" Then
                                '下限あり
                                If txtHenkYmd.Text.Trim <= gunyINP_MAX_YMD Then       '返り値必要無し
                                    m_GamenKyoka.HenkEdit = True
                                Else
                                    '下限切れ　修正不可
                                    m_GamenKyoka.HenkEdit = False
                                    If PI_IsQuickEdit Then
                                        Me.Show()
                                    End If
                                    MessageBox.Show("指定されたデータは、返却日が入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、返却項目の修正ができません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    GoTo Henkyaku
                                End If
                            End If
                            '請求確定日チェック
                            If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) <> "" Then
                                ' This cutoff test uses the stored return date of the loaded slip
                                ' and requires it to be strictly later than the cutoff; it runs
                                ' whatever gunyKENSYU_DIRECT_URI holds.
                                If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) < m_KensyuOld.HENK_YMD Then
                                    m_GamenKyoka.HenkEdit = True
                                Else
                                    '上限後　修正不可
                                    m_GamenKyoka.HenkEdit = False
                                    If PI_IsQuickEdit Then
                                        Me.Show()
                                    End If
                                    MessageBox.Show("指定されたデータは、返却日が最終請求確定日(" & ToYMDFormat(Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD), FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、返却項目の修正ができません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            End If
' Henkyaku joins both paths: after the return-date checks, the two item-level flags decide the
' overall edit state.
Henkyaku:
                            '入力項目操作区分の設定
                            With m_GamenKyoka
                                If .EditValue Then
                                    ' Value editing and the database update are switched off only
                                    ' when neither the maintenance items nor the return items may
                                    ' change; if either is still allowed, the form stays partly
                                    ' editable.
                                    If Not .SeibiEdit AndAlso Not .HenkEdit Then
                                        .EditValue = False
                                        .DbKousin = False
                                    End If
                                End If
                            End With

                            '採番管理マスタの番号範囲チェック
                            Dim OwariFlg As Boolean = False         '採番エラーフラグ
                            ' A MAX_NO of 0 means the range has no upper end, so only MIN_NO is
                            ' checked, and both bounds are inclusive. For example MIN_NO 1000 and
                            ' MAX_NO 1999 put data number 2500 out of range, while with MAX_NO 0
                            ' the same number passes.
                            If m_Saiban.MAX_NO <> 0 Then
                                If m_Saiban.MIN_NO > m_KensyuOld.KENSYU_DATA_NO OrElse _
                                   m_KensyuOld.KENSYU_DATA_NO > m_Saiban.MAX_NO Then
                                    OwariFlg = True
                                End If
                            Else
                                If m_Saiban.MIN_NO > m_KensyuOld.KENSYU_DATA_NO Then
                                    OwariFlg = True
                                End If
                            End If
                            If OwariFlg Then
                                ' Out-of-range slips lose both editing and updating, whatever the
                                ' date checks decided before.
                                With m_GamenKyoka           '採番範囲越え検収はすべて修正不可
                                    .EditValue = False
                                    .DbKousin = False
                                    If PI_IsQuickEdit Then
                                        Me.Show()
                                    End If
                                    MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" & vbCrLf & vbCrLf _
                               & "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf _
                               & "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End With
                            End If

                            '======================
                            '伝票事業所チェック
                            '======================
                            If gstrInpYaku <> genmYaku.OtherJigyoOK Then    '他事業所入力OK
                                '営業所設定あり　ログイン担当者と事業所が異なる場合
                                If (gstrInpJigyou.Trim <> "") AndAlso _
                                   m_KensyuOld.JIGYOU_CD.Trim <> "" AndAlso _
                                   gstrInpJigyou.Trim <> m_KensyuOld.JIGYOU_CD.Trim Then
                                    ' The office check applies only when the login role lacks
                                    ' other-office entry rights and both the login office and the
                                    ' slip's office are non-blank; a blank on either side lets the
                                    ' slip through.
                                    With m_GamenKyoka           '他事業所伝票はすべて修正不可
                                        .EditValue = False
                                        .DbKousin = False
                                        If PI_IsQuickEdit Then
                                            Me.Show()
                                        End If
                                        MessageBox.Show("指定されたデータは、ログイン担当者とは別の事業所の伝票のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End With
                                End If
                            End If

                            '=======================
                            '得意先・現場の使用区分チェック
                            '=======================
                            If g_Toksk.SIYO_KBN <> genmSiyoKbn.SiyoOn Or g_GenbaRec.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                                ' Or makes either master being out of use block the slip; the
                                ' nested test then picks one of three messages: both, customer
                                ' only, or site only.
                                With m_GamenKyoka           'サバサバのデータはすべて修正不可
                                    .EditValue = False
                                    .DbKousin = False
                                    If PI_IsQuickEdit Then
                                        Me.Show()
                                    End If
                                    If g_Toksk.SIYO_KBN <> genmSiyoKbn.SiyoOn And g_GenbaRec.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                                        MessageBox.Show("指定されたデータは、得意先・現場ともに使用区分が「使用する」に設定されていないため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    ElseIf g_Toksk.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                                        MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Else
                                        MessageBox.Show("指定されたデータは、現場の使用区分が「使用する」に設定されていないため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End If
                                End With
                            End If

                            ' The maintenance-completion link only warns here; it changes no flag
                            ' in this branch.
                            If m_KanrenExist.SeibiHd Then
                                MessageBox.Show("指定されたデータは整備完了入力で使用されている伝票のため、一部の項目は変更できません。" & vbCrLf, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                    ' Every other mode, whose messages concern deletion, runs all its checks
                    ' without stopping early, so several warnings can appear in turn, and each
                    ' failure clears DbKousin.
                    Case Else
                        '関連伝票チェック（整備売上）
                        If m_KensyuOld.RelayCnt_as_SEIBIURI_DATA_NO <> 0 AndAlso CInt(gunyKENSYU_DIRECT_URI) = 0 Then
                            ' The maintenance-sales link blocks deletion under the same
                            ' gunyKENSYU_DIRECT_URI condition used to set SeibiUriHd above.
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは整備売上入力で使用されている伝票のため、この画面では削除できません。" & vbCrLf & vbCrLf _
                                          & "削除したい場合は、整備売上入力を先に削除してください。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        '関連伝票チェック（整備完了）
                        If m_KanrenExist.SeibiHd Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは整備完了入力で使用されている伝票のため、この画面では削除できません。" & vbCrLf & vbCrLf _
                                          & "削除したい場合は、整備完了入力を先に削除してください。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        '検収日の入力期間チェック
                        If Trim(m_KensyuOld.KENSYU_YMD) <> "" Then
                            '上限かチェック
                            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > m_KensyuOld.KENSYU_YMD Then
                                ' Here each bound is tested in inverse form, and each bound that
                                ' fails adds its own warning instead of jumping ahead.
                                m_GamenKyoka.DbKousin = False
                                MessageBox.Show("指定されたデータは、検収日が入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                            '下限かチェック
                            If Trim(gunyINP_MAX_YMD) <> "" AndAlso m_KensyuOld.KENSYU_YMD > gunyINP_MAX_YMD Then
                                m_GamenKyoka.DbKousin = False
                                MessageBox.Show("指定されたデータは、検収日が入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                            '請求確定日チェック
                            If gunyKENSYU_DIRECT_URI = genmKyokaKbn.Ari AndAlso Trim(g_Toksk.SEIQ_KAKUTEI_YMD) <> "" Then
                                ' Even in the delete branch this check writes SeibiEdit, and a
                                ' failure also clears DbKousin.
                                If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) < m_KensyuOld.KENSYU_YMD Then
                                    m_GamenKyoka.SeibiEdit = True
                                Else
                                    '上限後　削除不可
                                    m_GamenKyoka.SeibiEdit = False
                                    m_GamenKyoka.DbKousin = False
                                    If PI_IsQuickEdit Then
                                        Me.Show()
                                    End If
                                    MessageBox.Show("指定されたデータは、検収日が最終請求確定日(" & ToYMDFormat(Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD), FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            End If
                        End If

                        '返却日の入力期間チェック
                        If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > m_KensyuOld.HENK_YMD Then
                            ' A return date outside the range clears EditValue as well as
                            ' DbKousin, unlike the inspection-date range failures in this branch,
                            ' which clear only DbKousin.
                            With m_GamenKyoka
                                .EditValue = False
                                .DbKousin = False
                                If PI_IsQuickEdit Then
                                    Me.Show()
                                End If
                                MessageBox.Show("指定されたデータは、返却日が入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End With
                        End If
                        If Trim(gunyINP_MAX_YMD) <> "" AndAlso m_KensyuOld.HENK_YMD > gunyINP_MAX_YMD Then
                            With m_GamenKyoka
                                .EditValue = False
                                .DbKousin = False
                                If PI_IsQuickEdit Then
                                    Me.Show()
                                End If
                                MessageBox.Show("指定されたデータは、返却日が入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End With
                        End If
                        '請求確定日チェック
                        If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) <> "" AndAlso Trim(g_Toksk.SEIQ_KAKUTEI_YMD) >= m_KensyuOld.HENK_YMD Then
                            ' This is the negation of the strict test used in the edit branch: a
                            ' cutoff on or after the stored return date blocks deletion.
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、返却日が最終請求確定日(" & ToYMDFormat(Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD), FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        '採番管理マスタの番号範囲チェック
                        Dim OwariFlg As Boolean = False         '採番エラーフラグ
                        ' The same numbering-range rule as in the edit branch applies, but here
                        ' only the update is cleared.
                        If m_Saiban.MAX_NO <> 0 Then
                            If m_Saiban.MIN_NO > m_KensyuOld.KENSYU_DATA_NO OrElse _
                               m_KensyuOld.KENSYU_DATA_NO > m_Saiban.MAX_NO Then
                                OwariFlg = True
                            End If
                        Else
                            If m_Saiban.MIN_NO > m_KensyuOld.KENSYU_DATA_NO Then
                                OwariFlg = True
                            End If
                        End If
                        If OwariFlg Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" & vbCrLf & vbCrLf _
                           & "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf _
                           & "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        '======================
                        '削除時の伝票事業所チェック
                        '======================
                        If gstrInpYaku <> genmYaku.OtherJigyoOK AndAlso _
                           gstrInpJigyou.Trim <> "" AndAlso _
                           m_KensyuOld.JIGYOU_CD.Trim <> "" AndAlso _
                           gstrInpJigyou.Trim <> m_KensyuOld.JIGYOU_CD.Trim Then
                            ' The four conditions joined with AndAlso form one test matching the
                            ' nested office check in the edit branch.
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、ログイン担当者とは別の事業所の伝票のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        '=======================
                        '得意先・現場の使用区分チェック
                        '=======================
                        If g_Toksk.SIYO_KBN <> genmSiyoKbn.SiyoOn Or g_GenbaRec.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                            ' Deletion is blocked when either master is out of use; EditValue is
                            ' left unchanged here.
                            m_GamenKyoka.DbKousin = False
                            If PI_IsQuickEdit Then
                                Me.Show()
                            End If
                            If g_Toksk.SIYO_KBN <> genmSiyoKbn.SiyoOn And g_GenbaRec.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                                MessageBox.Show("指定されたデータは、得意先・現場ともに使用区分が「使用する」に設定されていないため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ElseIf g_Toksk.SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                                MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Else
                                MessageBox.Show("指定されたデータは、現場の使用区分が「使用する」に設定されていないため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                        '明細の請求確定済チェック
                        For i As Integer = 0 To m_KensyuOld.Bd.Count - 1
                            ' A detail line blocks deletion when it has a nonzero linked sales
                            ' count, its LEASE_END_AKA_FL is 0, and its non-blank lease end date
                            ' falls on or before the non-blank billing cutoff. A lease end equal
                            ' to the cutoff counts as already billed.
                            If m_KensyuOld.Bd(i).UriDenCnt <> 0 AndAlso _
                               m_KensyuOld.Bd(i).LEASE_END_AKA_FL = 0 AndAlso _
                               Trim(m_KensyuOld.Bd(i).LEASE_END_YMD) <> "" AndAlso _
                               Trim(g_Toksk.SEIQ_KAKUTEI_YMD) <> "" AndAlso _
                               Trim(m_KensyuOld.Bd(i).LEASE_END_YMD) <= Trim(g_Toksk.SEIQ_KAKUTEI_YMD) Then
                                With m_GamenKyoka
                                    .EditValue = False
                                    .DbKousin = False
                                    If PI_IsQuickEdit Then
                                        Me.Show()
                                    End If
                                    MessageBox.Show("指定されたデータには、請求確定済の明細が含まれるため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End With
                                ' The first blocking line is enough, so the loop stops after one
                                ' warning.
                                Exit For
                            End If
                        Next
                End Select
            End With
            ' Reaching this point means the slip and its masters loaded; the permission flags, not
            ' the status, carry the outcome of the checks.
            Status = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gets its type and method
            ' name after the exception text, and Status stays -255.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

        ' This single exit serves both the success path and the exception path.
        Return Status
    End Function

End Class
