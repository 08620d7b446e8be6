' Loads an existing order slip into the order-entry form, decides what the user may still do with
' it, and provides small display helpers. ErrCheck_Edit_1 reads the slip by m_Target.JDATA_NO into
' m_JyuOld and works on m_JyuNew from m_JyuOld.Clone. It then fills the header controls, loads the
' customer, prepares m_FK08UriTnkArg, sets base dates through ResetKjnDate, loads tax and
' shipped-quantity data, and records related-document flags in m_KanrenExist. Finally it clears
' permissions in m_GamenKyoka according to m_Mode. SetSokudenCheck reads m_GamenKyoka.EditValue,
' so its outcome depends on whether that check has already run. ResetKjnDate keeps m_KjnDate and
' m_PreVal in step so tax rates are re-fetched only when the tax base date changes or a reset is
' forced.
Option Strict On
Option Explicit On

Imports MiteRio.CLS_D06_Jyu

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    '***20091011***START*************************************************
    '***20091011***END***************************************************

#Region " 受注No入力チェック "

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <param name="PO_FocusCtl"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>"""の場合、中断ではなく、再度伝票が""される。</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String _
                                     , Optional ByVal PI_IsQuickEdit As Boolean = False) As Integer
        ' Stays -255 on every Exit Try and on any exception. Only reaching the end sets Com01Def.C_OK, so
        ' a record that loads but is locked by the checks below still returns Com01Def.C_OK.
        Dim ret As Integer = -255
        Try
            ' Both outputs are cleared first, so a caller never sees a focus target or message
            ' left over from an earlier call.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""
            ' The return value is not examined, so loading continues whatever this call reports.
            Call FK01_GetUnyoInfoComm(PO_ErrMsg)
            '========================================================================================
            '伝票№入力チェック
            '========================================================================================
            If PI_IsQuickEdit = False Then
                ' The number box is required only in normal mode. Quick edit identifies the slip
                ' by m_Target.JDATA_NO and fills the box from the loaded record further down.
                If OrderNoEditor.Text = "" Then
                    PO_FocusCtl = OrderNoEditor
                    PO_ErrMsg = "受注Noを入力して下さい。"
                    Exit Try
                End If
            End If

            '========================================================================================
            '伝票№読み込み
            '========================================================================================
            'GLOVIA WF ADD START
            Dim ret_read As Integer = _orderData.GetOneDenpyo(m_Target.JDATA_NO, m_JyuOld, PO_ErrMsg, False, Nothing)
            'GLOVIA WF ADD END
            If ret_read <> Com01Def.C_OK Then
                ' Every load failure sends focus to the number box. Only the not-found code gets a
                ' message written here; any other failure code keeps whatever GetOneDenpyo left in
                ' PO_ErrMsg.
                PO_FocusCtl = OrderNoEditor
                If ret_read = Com01Def.C_ERR_NODATA Then
                    ' In quick edit the slip was chosen by its data number, so a missing record is
                    ' reported as deleted and the data number is shown.
                    If PI_IsQuickEdit = True Then
                        PO_ErrMsg = "指定された受注伝票は既に削除されています。" & vbCrLf _
                                    & "（受注データヘッダ　データNo[" & m_Target.JDATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された受注Noは存在しません。"
                    End If
                End If
                ' Leaves ret at -255.
                Exit Try
            End If
            ' The loaded order number is written into the box. Modified is then cleared so this
            ' programmatic text is not flagged as a user change.
            If PI_IsQuickEdit = True Then
                OrderNoEditor.Text = m_JyuOld.JYU_NO
                OrderNoEditor.Modified = False
            End If

            'Ver2.09 ADD START
            ret_read = _orderData.GetR32_YUKO_SOUKO_HIN(m_Target.JDATA_NO, m_JyuOld.HikiateZaiko, PO_ErrMsg)
            ' Only a negative result aborts here. Zero and positive results let loading go on,
            ' unlike the other reads, which require exactly Com01Def.C_OK.
            If ret_read < 0 Then
                Exit Try
            End If
            'Ver2.09 ADD END

            m_JyuNew = m_JyuOld.Clone
            'ヘッダから伝票・掛現区分を取得
            With m_Target
                ' These header flags are copied into m_Target before any use of
                ' m_Target.TAX_PROC_FL below. The tax mismatch notice and the ZeiType choice both
                ' read m_Target, not the customer.
                .MDATA_NO = m_JyuNew.MDATA_NO
                .GENKAKE_FL = m_JyuNew.GENKAKE_FL
                .TAX_PROC_FL = m_JyuNew.TAX_PROC_FL
                .MEMO = m_JyuNew.MEMO
            End With
            With m_JyuNew
                ' From here on, all reads in this method use m_JyuNew, the clone, rather than
                ' m_JyuOld.
                txtMitNo.Text = .MIT_NO
                txtMitNo.Modified = False
                txtTokskCd.Text = .TOKSK_CD
                txtTokskCd.Modified = False
                txtTokskNm1.Text = .TOKSK_NM1
                txtTokskNm2.Text = .TOKSK_NM2

                ' The lookup passes defFindSiyoKbn.All and checks SIYO_KBN only later. A customer
                ' not set to SiyoOn therefore still loads but then locks the slip instead of
                ' failing the load.
                ret_read = GetTokskStruct(m_JyuNew.TOKSK_CD, m_JyuNew.SEQSK_CD, defFindSiyoKbn.All)
                If ret_read <> Com01Def.C_OK Then
                    PO_FocusCtl = txtMitNo
                    ' Only not-found gets the message written here; other failure codes keep
                    ' PO_ErrMsg as GetTokskStruct left it. m_Toksk is read only after this call
                    ' has succeeded.
                    If ret_read = Com01Def.C_ERR_NODATA Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf _
                                    & "指定伝票の得意先コード（" & m_JyuNew.TOKSK_CD & "）が得意先マスタから削除されているため、" & vbCrLf _
                                    & "処理を続行できません"
                    End If
                    Exit Try
                End If
                ' A mismatch only informs the user and loading continues. Example: a slip saved as
                ' DenUti whose customer is now SeiqSoto shows both labels, and the slip keeps
                ' DenUti.
                If m_Toksk.TAX_PROC_FL <> m_Target.TAX_PROC_FL Then
                    Dim wToksk_TaxProcFl_Text As String
                    ' Any value other than the four listed is labelled as non-taxable. The same
                    ' mapping is applied to the slip's flag just below.
                    Select Case m_Toksk.TAX_PROC_FL
                        Case genmTaxProcFl.SeiqSoto
                            wToksk_TaxProcFl_Text = "請求時外税"
                        Case genmTaxProcFl.DenSoto
                            wToksk_TaxProcFl_Text = "伝票毎外税"
                        Case genmTaxProcFl.DenUti
                            wToksk_TaxProcFl_Text = "伝票毎内税"
                        Case genmTaxProcFl.DenMeisaiSoto
                            wToksk_TaxProcFl_Text = "明細毎外税"
                        Case Else
                            wToksk_TaxProcFl_Text = "不課税"
                    End Select
                    Dim wDen_TaxProcFl_Text As String
                    Select Case m_Target.TAX_PROC_FL
                        Case genmTaxProcFl.SeiqSoto
                            wDen_TaxProcFl_Text = "請求時外税"
                        Case genmTaxProcFl.DenSoto
                            wDen_TaxProcFl_Text = "伝票毎外税"
                        Case genmTaxProcFl.DenUti
                            wDen_TaxProcFl_Text = "伝票毎内税"
                        Case genmTaxProcFl.DenMeisaiSoto
                            wDen_TaxProcFl_Text = "明細毎外税"
                        Case Else
                            wDen_TaxProcFl_Text = "不課税"
                    End Select
                    MessageBox.Show("【注意】" & vbCrLf _
                                    & "この伝票の税処理区分は " & wDen_TaxProcFl_Text & " ですが、" & vbCrLf _
                                    & "得意先の税処理区分は " & wToksk_TaxProcFl_Text & " に変更されています。" _
                                    , C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                '「掛売上伝票」登録時は''額を取得するため
                With m_FK08UriTnkArg
                    ' Pricing defaults come from the current customer record, but the tax type
                    ' below comes from the slip's own flag.
                    .TOKSK_CD = m_Toksk.CD
                    .TOKSK_JIGYOU_CD = m_Toksk.JIGYOU_CD
                    .TOKSK_RANK_CD = m_Toksk.TOKSK_RANK_CD
                    .TKA_SYURUI = m_Toksk.TKA_SYURUI
                    .TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE

                    ' Komi is used only for DenUti. Every other flag, including values outside the
                    ' listed ones, maps to Nuki.
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        .ZeiType = FK08.FK08ZeiType.Komi
                    Else
                        .ZeiType = FK08.FK08ZeiType.Nuki
                    End If

                    .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                    .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                    '[ブロック0 ｛ Ver1.7 ADD )
                    .TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN                        '特品の''区分
                    'Ver2.15 ADD START
                    .USE_LASTTANKA = gkinoJYU_USE_LASTTANKA
                    'Ver2.15 ADD END
                    '[ブロック0 ｝ Ver1.7 ADD )
                End With


                ' Both reset flags are False, so loaded lines keep their stored tax rates and
                ' totals are not recalculated. The call still records the delivery date in
                ' m_PreVal.TaxKjnYmd, so a later ResetKjnDate with the same delivery date will not
                ' re-fetch rates.
                Call ResetKjnDate(m_JyuNew.DEN_YMD, m_JyuNew.NOUKI_YMD, False, False)

                '課税情報を読み込み=========================================================================================================
                ret_read = PullOutTaxInfoFromBdList(PO_ErrMsg)
                ' Focus goes to txtMitNo, which is also used for the other post-load failures
                ' below.
                If ret_read <> Com01Def.C_OK Then
                    PO_FocusCtl = txtMitNo
                    Exit Try
                End If
            End With

            ' The log is written only after header and tax data have loaded, using the text just
            ' placed in the controls.
            Call FK01_WriteOpeLog("表示", "受注No: " & OrderNoEditor.Text _
                                          & ", 得意先コード: " & txtTokskCd.Text _
                                          & ", 伝票日付: " & m_JyuNew.DEN_YMD)

            ' This runs before the scans below, which read per-line counters such as SyukkaCnt.
            ret_read = CalcSyukkaSurByJMeiSeq(PO_ErrMsg)
            If ret_read <> Com01Def.C_OK Then
                PO_FocusCtl = txtMitNo
                Exit Try
            End If

            ' Each scan stops at the first line with a positive count and only ever sets its flag
            ' to True. With an empty Bd, none of these flags are touched.
            For wI As Integer = 0 To m_JyuNew.Bd.Count - 1
                If m_JyuNew.Bd(wI).SyukkaCnt > 0 Then
                    m_KanrenExist.JyuSyukka = True
                    Exit For
                End If
            Next

            ' Same scan for RelayHtuMeiCnt, feeding m_KanrenExist.HtuHdBd.
            For wI As Integer = 0 To m_JyuNew.Bd.Count - 1
                If m_JyuNew.Bd(wI).RelayHtuMeiCnt > 0 Then
                    m_KanrenExist.HtuHdBd = True
                    Exit For
                End If
            Next

            ' Same scan for RelaySirMeiCnt, feeding m_KanrenExist.SirHdBd.
            For wI As Integer = 0 To m_JyuNew.Bd.Count - 1
                If m_JyuNew.Bd(wI).RelaySirMeiCnt > 0 Then
                    m_KanrenExist.SirHdBd = True
                    Exit For
                End If
            Next

            ' Same scan for RelayCutMeiCnt. CutHdBd later blocks deletion.
            For wI As Integer = 0 To m_JyuNew.Bd.Count - 1
                If m_JyuNew.Bd(wI).RelayCutMeiCnt > 0 Then
                    m_KanrenExist.CutHdBd = True
                    Exit For
                End If
            Next

            ' Same scan for RelayPrdMeiCnt. PrdHdBd later blocks deletion.
            For wI As Integer = 0 To m_JyuNew.Bd.Count - 1
                If m_JyuNew.Bd(wI).RelayPrdMeiCnt > 0 Then
                    m_KanrenExist.PrdHdBd = True
                    Exit For
                End If
            Next

            ' Same scan for RelayMacMeiCnt, feeding m_KanrenExist.MacHdBd.
            For wI As Integer = 0 To m_JyuNew.Bd.Count - 1
                If m_JyuNew.Bd(wI).RelayMacMeiCnt > 0 Then
                    m_KanrenExist.MacHdBd = True
                    Exit For
                End If
            Next

            ' Com01Def.C_OK means linked sales slips exist. Com01Def.C_ERR_NODATA means there are none and
            ' loading continues. Any other result aborts.
            ret_read = Seek_D11_URI_HD_and_D12_URI_BD(m_JyuNew.JDATA_NO, PO_ErrMsg)
            Select Case ret_read
                Case Com01Def.C_OK
                    m_KanrenExist.UriHdBd = True
                Case Com01Def.C_ERR_NODATA
                Case Else
                    PO_FocusCtl = txtMitNo
                    Exit Try
            End Select

            'が入出庫処理済み（D41_NYUSYU_HD and D42_NYUSYU_BD）の有無をチェック
            ret_read = Seek_D41_NYUSYU_HD_and_D42_NYUSYU_BD(m_JyuNew.JDATA_NO, PO_ErrMsg)
            ' Com01Def.C_OK means linked stock in/out records exist. Com01Def.C_ERR_NODATA means there are none.
            ' Any other result aborts.
            Select Case ret_read
                Case Com01Def.C_OK
                    m_KanrenExist.NskHdBd = True
                Case Com01Def.C_ERR_NODATA
                Case Else
                    PO_FocusCtl = txtMitNo
                    Exit Try
            End Select

            '========================================================================================
            '編集前チェック
            '========================================================================================
            Select Case m_Mode
                ' Edit2 and Edit3 apply the restrictions only when m_Kengen.Edit is True. Every
                ' other mode takes the deletion checks under Case Else. No failed check exits:
                ' each one clears permissions and shows its own message, so several messages can
                ' appear in a row and ret still ends as Com01Def.C_OK.
                Case MyMode.Edit2, MyMode.Edit3
                    If m_Kengen.Edit Then

                        '========================================================================================
                        '入力可能期間（開始日）をオーバーしていたら、編集不可とする
                        '========================================================================================
                        If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" Then
                            ' An empty or blank setting disables this bound. Dates are compared as
                            ' strings, so the order is correct only when both are in the same
                            ' fixed-width digit form.
                            If (gunyINP_MIN_YMD_JYUHTU > m_JyuNew.DEN_YMD) Then
                                With m_GamenKyoka
                                    .EditValue = False
                                    .RowAdd = False
                                    .RowDel = False
                                    .RowMov = False
                                    .DbKousin = False
                                End With

                                ' In quick edit the form is shown first, so the message box is
                                ' raised with the form already on screen.
                                If PI_IsQuickEdit Then
                                    Call MyBase.Show()
                                End If

                                MessageBox.Show("指定されたデータは、受発注入力可能年月日自(" _
                                                    & ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。" _
                                                            , C_GAMEN_NAME _
                                                            , MessageBoxButtons.OK _
                                                            , System.Windows.Forms.MessageBoxIcon.Exclamation)
                            End If
                        End If
                        '========================================================================================
                        '入力可能期間（終了度）をオーバーしていたら、編集不可とする
                        '========================================================================================
                        If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" Then
                            ' Same as the start-date check, for the end of the allowed range.
                            If (m_JyuNew.DEN_YMD > gunyINP_MAX_YMD_JYUHTU) Then
                                With m_GamenKyoka
                                    .EditValue = False
                                    .RowAdd = False
                                    .RowDel = False
                                    .RowMov = False
                                    .DbKousin = False
                                End With

                                If PI_IsQuickEdit Then
                                    Call MyBase.Show()
                                End If

                                MessageBox.Show("指定されたデータは、受発注入力可能年月日至(" _
                                                    & ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。" _
                                                            , C_GAMEN_NAME _
                                                            , MessageBoxButtons.OK _
                                                            , System.Windows.Forms.MessageBoxIcon.Exclamation)
                            End If
                        End If

                        ' A MAX_NO of 0 means there is no upper bound. Example: MIN_NO 1000 and
                        ' MAX_NO 1999 put data number 2500 out of range; with MAX_NO 0 only the
                        ' lower bound applies, and 2500 is in range.
                        Dim wIsOORange As Boolean = False
                        If Not (m_Saiban.MAX_NO = 0) Then
                            If m_Saiban.MIN_NO > m_JyuNew.JDATA_NO OrElse m_JyuNew.JDATA_NO > m_Saiban.MAX_NO Then
                                wIsOORange = True
                            End If
                        Else
                            If m_Saiban.MIN_NO > m_JyuNew.JDATA_NO Then
                                wIsOORange = True
                            End If
                        End If
                        If wIsOORange = True Then
                            With m_GamenKyoka
                                .EditValue = False
                                .RowAdd = False
                                .RowDel = False
                                .RowMov = False
                                .DbKousin = False
                            End With
                            If PI_IsQuickEdit Then
                                Call MyBase.Show()
                            End If
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" & vbCrLf & vbCrLf _
                                            & "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf _
                                            & "　拠点間で採番範囲が重複しないように設定されています。）" _
                                            , C_GAMEN_NAME _
                                            , MessageBoxButtons.OK _
                                            , System.Windows.Forms.MessageBoxIcon.Exclamation)
                        End If

                        ' This catches customers loaded through defFindSiyoKbn.All whose usage
                        ' class is not SiyoOn.
                        If m_Toksk.SIYO_KBN <> genmSiyoKbn.SiyoOn Then                   'Ver1.9
                            With m_GamenKyoka
                                .EditValue = False
                                .RowAdd = False
                                .RowDel = False
                                .RowMov = False
                                .DbKousin = False
                            End With
                            If PI_IsQuickEdit Then
                                Call MyBase.Show()
                            End If
                            MessageBox.Show( _
                                            "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、修正できません。" _
                                            , C_GAMEN_NAME _
                                            , MessageBoxButtons.OK _
                                            , System.Windows.Forms.MessageBoxIcon.Exclamation)
                        End If

                    End If

                ' For deletion, the date, range and relay checks clear only DbKousin and leave the
                ' edit flags alone. They also do not depend on m_Kengen.Edit.
                Case Else
                    '========================================================================================
                    '入力可能期間（開始日）をオーバーしていたら、削除不可とする
                    '========================================================================================
                    If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" Then
                        ' Same blank-setting and string-order rules as in the edit branch.
                        If (gunyINP_MIN_YMD_JYUHTU > m_JyuNew.DEN_YMD) Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、受発注入力可能年月日自(" _
                                              & ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。" _
                                                    , C_GAMEN_NAME _
                                                    , MessageBoxButtons.OK _
                                                    , System.Windows.Forms.MessageBoxIcon.Exclamation)
                        End If
                    End If
                    '========================================================================================
                    '入力可能期間（終了度）をオーバーしていたら、削除不可とする
                    '========================================================================================
                    If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" Then
                        If (m_JyuNew.DEN_YMD > gunyINP_MAX_YMD_JYUHTU) Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、受発注入力可能年月日至(" _
                                              & ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。" _
                                                    , C_GAMEN_NAME _
                                                    , MessageBoxButtons.OK _
                                                    , System.Windows.Forms.MessageBoxIcon.Exclamation)
                        End If
                    End If

                    ' Same range rule as in the edit branch, where a MAX_NO of 0 means only MIN_NO
                    ' applies.
                    Dim wIsOORange As Boolean = False
                    If Not (m_Saiban.MAX_NO = 0) Then
                        ' The operators evaluate left to right as (JDATA_NO > MAX_NO) = True, so
                        ' this test matches the one in the edit branch.
                        If m_Saiban.MIN_NO > m_JyuNew.JDATA_NO OrElse m_JyuNew.JDATA_NO > m_Saiban.MAX_NO = True Then
                            wIsOORange = True
                        End If
                    Else
                        If m_Saiban.MIN_NO > m_JyuNew.JDATA_NO Then
                            wIsOORange = True
                        End If
                    End If
                    If wIsOORange = True Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" & vbCrLf & vbCrLf _
                                        & "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf _
                                        & "　拠点間で採番範囲が重複しないように設定されています。）" _
                                        , C_GAMEN_NAME _
                                        , MessageBoxButtons.OK _
                                        , System.Windows.Forms.MessageBoxIcon.Exclamation)
                    End If
                    ' Because of ElseIf, when both shipment history and a sales relay exist, only
                    ' the shipment message is shown. Cut and production relays are checked
                    ' independently below.
                    If m_KanrenExist.JyuSyukka Then         'Ver1.9
                        m_GamenKyoka.DbKousin = False
                        'Ver2.15 UPD START
                        MessageBox.Show("受注出荷履歴が発生しているため、このデータを削除できません。" _
                                            , C_GAMEN_NAME _
                                            , MessageBoxButtons.OK _
                                            , System.Windows.Forms.MessageBoxIcon.Exclamation)
                        'Ver2.15 UPD END
                    ElseIf m_KanrenExist.UriHdBd Then       'Ver1.9
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("売上伝票へリレーしているため削除できません" _
                                        , C_GAMEN_NAME _
                                        , MessageBoxButtons.OK _
                                        , System.Windows.Forms.MessageBoxIcon.Exclamation)
                    End If

                    ' A relay to cut slips blocks deletion on its own, in addition to any message
                    ' above.
                    If m_KanrenExist.CutHdBd Then           'Ver1.9
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("切断伝票へリレーしているため削除できません" _
                                        , C_GAMEN_NAME _
                                        , MessageBoxButtons.OK _
                                        , System.Windows.Forms.MessageBoxIcon.Exclamation)
                    End If

                    ' A relay to production slips blocks deletion in the same way.
                    If m_KanrenExist.PrdHdBd Then           'Ver1.9
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("生産伝票へリレーしているため削除できません" _
                                        , C_GAMEN_NAME _
                                        , MessageBoxButtons.OK _
                                        , System.Windows.Forms.MessageBoxIcon.Exclamation)
                    End If

                    ' Unlike the other deletion checks, this one also clears the edit flags and
                    ' shows the form in quick edit.
                    If m_Toksk.SIYO_KBN <> genmSiyoKbn.SiyoOn Then                   'Ver1.9
                        With m_GamenKyoka
                            .EditValue = False
                            .RowAdd = False
                            .RowDel = False
                            .RowMov = False
                            .DbKousin = False
                        End With
                        If PI_IsQuickEdit Then
                            Call MyBase.Show()
                        End If
                        MessageBox.Show( _
                                        "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、削除できません。" _
                                        , C_GAMEN_NAME _
                                        , MessageBoxButtons.OK _
                                        , System.Windows.Forms.MessageBoxIcon.Exclamation)
                    End If

            End Select

            ' This is reached even when every permission above was cleared. Callers must read
            ' m_GamenKyoka, not just the return value, to learn whether the slip is locked.
            ret = Com01Def.C_OK

        Catch ex As Exception

            ' Frame 0 is this method's own frame, so the message names this class and method. The
            ' error goes back through PO_ErrMsg, and ret stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try
        Return ret
    End Function

#End Region


#Region "速達チェックボックス"

    ''' <summary>
    ''' 設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetSokudenCheck(ByVal PI_Mode As MyMode)
        ' An empty wErrMsg after the Try means no exception occurred. Otherwise the Finally block
        ' reports it.
        Dim wErrMsg As String = ""
        Try
            ' The checkbox is hidden, disabled and unchecked first, so every mode or condition
            ' that fails below leaves it that way.
            With chkSokuden_Syukko
                .Enabled = False
                .Visible = False
                .Checked = False
            End With

            ' The checkbox appears only in Add2 or Edit3, only while EditValue is still True, only
            ' when the customer flag or the global setting allows it, and only with the list
            ' permission.
            If PI_Mode = MyMode.Add2 OrElse PI_Mode = MyMode.Edit3 Then

                If m_GamenKyoka.EditValue Then                                  'Ver1.11
                    If m_Toksk.SOKUDEN_FL = genmSokudenFl.Sokuden OrElse gkinoJYU_USE_SOKUDEN_SYUKKO Then
                        If FK01_Kengen_CanUse(m_nKyokaKbn_SyukkoLst) Then
                            With chkSokuden_Syukko
                                .Enabled = True
                                .Visible = True
                                .Checked = False
                            End With
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
            ' Exceptions are reported here rather than passed to the caller.
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region "速達チェックボックス"
    Private Sub chkSokuden_Syukko_CheckedChanged(sender As Object, e As EventArgs) Handles chkSokuden_Syukko.CheckedChanged
        ' Only checking the box enables the update button; unchecking does not disable it again.
        ' The reset to False in SetSokudenCheck does not trigger this, because only a True state
        ' is acted on.
        If chkSokuden_Syukko.Checked = True Then
            Call ChangeKosinBtnStateToCanUse()
        End If
    End Sub
#End Region

#Region "掛現/売上外"
    ''' <summary>
    ''' 掛現区分
    ''' </summary>
    ''' <param name="PI_GenkakeFl"></param>
    ''' <remarks></remarks>
    Private Sub SetRadGenkakeFl(ByVal PI_GenkakeFl As genmGenKakeFl)
        ' Any flag other than Cash selects the Kake radio button.
        Select Case PI_GenkakeFl
            Case genmGenKakeFl.Cash
                radGenkakeFl_Cash.Checked = True
            Case Else
                radGenkakeFl_Kake.Checked = True
        End Select
        ' TabStop is only ever turned off here; when m_IsSkip_GenkakeFl is False, the current
        ' TabStop values are left as they are.
        If m_IsSkip_GenkakeFl Then
            With radGenkakeFl_Kake
                .TabStop = False
            End With
            With radGenkakeFl_Cash
                .TabStop = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' 数値のみのデータを表示する汎用ラベル
    ''' </summary>
    ''' <param name="PI_Label"></param>
    ''' <param name="PI_Value"></param>
    ''' <param name="PI_Format"></param>
    ''' <remarks></remarks>
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, ByVal PI_Value As Object, Optional ByVal PI_Format As String = "")
        ' A missing label is ignored, so callers may pass Nothing.
        If PI_Label Is Nothing Then
            Exit Sub
        End If

        With PI_Label
            ' IsNumeric is checked before CDec, so non-numeric input never throws. It leaves the
            ' label black and blank.
            If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                .ForeColor = Color.Red
            Else
                .ForeColor = Color.Black
            End If

            .Text = ""
            If IsNumeric(PI_Value) Then
                ' The percent label is recognised by its Name. CInt rounds half to even, so 12.5
                ' shows as 12% and 13.5 as 14%.
                If PI_Label.Name = Me.lblArariRitu.Name Then
                    .Text = CInt(PI_Value) & "%"
                Else
                    ' Other labels use grouped whole numbers, so 1234.6 shows as 1,235.
                    .Text = Format(CDec(PI_Value), "#,##0")
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' 税区分
    ''' </summary>
    ''' <param name="PI_GenkakeFl"></param>
    ''' <param name="PI_TaxProcFl"></param>
    ''' <remarks></remarks>
    Private Sub SetZeiKbnText(ByVal PI_GenkakeFl As genmGenKakeFl, ByVal PI_TaxProcFl As genmTaxProcFl)
        ' Example: Cash with DenUti gives the cash-sale label, then the separator, then the
        ' per-slip inclusive-tax label.
        Dim wText As String = ""

        Select Case PI_GenkakeFl
            Case genmGenKakeFl.Kake
                wText = "掛売上"
            Case genmGenKakeFl.Cash
                wText = "現金売"
            Case Else
                ' An unknown sale flag becomes six spaces, so the separator and tax label still
                ' follow.
                wText = "      "
        End Select
        wText += "－"

        Select Case PI_TaxProcFl
            Case genmTaxProcFl.SeiqSoto
                wText += "請求時－外税"
            Case genmTaxProcFl.DenSoto
                wText += "伝票毎－外税"
            Case genmTaxProcFl.DenUti
                wText += "伝票毎－内税"
            Case genmTaxProcFl.DenMeisaiSoto
                wText += "明細毎－外税"
            Case Else
                wText += "不課税"
        End Select

        lblZeiKbn.Text = wText
    End Sub
#End Region


#Region " ResetKjnDate "
    '*********************************************************************************
    '処理概要:    課税率と単価として使用する年月日のチェック
    '*********************************************************************************
    Private Sub ResetKjnDate(ByVal PI_DenYmd As String _
                            , ByVal PI_NoukiYmd As String _
                            , Optional ByVal PI_ResetZeirit_AllLine As Boolean = True _
                            , Optional ByVal PI_ResetMeiNouki_AllLine As Boolean = False)

        ' If the Try completes, wErrMsg stays empty and nothing is shown in the Finally block.
        Dim wErrMsg As String = ""
        Dim wIsResetTotal As Boolean = False
        Try
            ' A Nothing argument throws here. The exception is caught and shown, and m_KjnDate is
            ' left unchanged.
            PI_DenYmd = PI_DenYmd.Trim
            PI_NoukiYmd = PI_NoukiYmd.Trim

            ' The tax and stock base dates follow the delivery date, while the cost base date
            ' follows the slip date. Any blank date falls back to StartUpSysYmd.
            With m_KjnDate
                If PI_NoukiYmd <> "" Then
                    .TaxKjnYmd = PI_NoukiYmd
                Else
                    .TaxKjnYmd = .StartUpSysYmd
                End If
                If PI_DenYmd <> "" Then
                    .GenkaKjnYmd = PI_DenYmd
                Else
                    .GenkaKjnYmd = .StartUpSysYmd
                End If

                If PI_NoukiYmd <> "" Then
                    .ZaikoKjnYmd = PI_NoukiYmd
                Else
                    .ZaikoKjnYmd = .StartUpSysYmd
                End If


                ' m_PreVal holds the last tax base date applied. Rates are reconsidered only when
                ' that date changes or the line reset is forced. m_PreVal is updated even when
                ' PI_ResetZeirit_AllLine is False, so a later call with the same date will not
                ' re-fetch.
                If m_PreVal.TaxKjnYmd <> m_KjnDate.TaxKjnYmd OrElse PI_ResetMeiNouki_AllLine = True Then
                    m_PreVal.TaxKjnYmd = m_KjnDate.TaxKjnYmd

                    If PI_ResetZeirit_AllLine Then
                        '税率の再取得
                        Dim wNyukaYmd As String = Nothing
                        ' The delivery date is passed to the line reset only when the line reset
                        ' is forced; otherwise Nothing is passed.
                        If PI_ResetMeiNouki_AllLine Then
                            wNyukaYmd = PI_NoukiYmd
                        End If
                        ' A positive count means at least one line was re-rated, so the totals are
                        ' refreshed once after the With block rather than once per line.
                        If ResetZeirit_AllLine(m_KjnDate.TaxKjnYmd, wNyukaYmd) > 0 Then
                            wIsResetTotal = True
                        End If
                    End If
                End If

                ' The cost base date is only tracked here; nothing is re-fetched when it changes.
                If m_PreVal.GenkaKjnYmd <> m_KjnDate.GenkaKjnYmd Then
                    m_PreVal.GenkaKjnYmd = m_KjnDate.GenkaKjnYmd
                End If

                ' The stock base date is recorded in the same way, on a change or a forced line
                ' reset.
                If m_PreVal.ZaikoKjnYmd <> m_KjnDate.ZaikoKjnYmd OrElse PI_ResetMeiNouki_AllLine = True Then
                    m_PreVal.ZaikoKjnYmd = m_KjnDate.ZaikoKjnYmd
                End If

            End With

            If wIsResetTotal Then
                ' -1 is passed as the argument for this single refresh, run only when the reset
                ' above changed at least one line's rate.
                RefreshTotal(-1)
            End If
        Catch ex As Exception
            ' As in the other methods, frame 0 names this method in the message, which the Finally
            ' block shows.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf _
                               & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                               & sf.GetMethod.Name
        Finally
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

End Class
