' Loads an existing sales slip for edit or delete, checks that it can be read, and decides how
' much of the screen may change it. ErrCheck_Edit_1 runs these steps in a fixed order: read the
' slip into m_UriOld, copy it to m_UriNew, fill the header controls, read the customer, build the
' price-lookup arguments in m_FK08UriTnkArg, reset the reference dates and pull tax information.
' It then narrows m_GamenKyoka through a series of lock checks. The remaining helpers set
' individual controls, or recompute m_KjnDate against m_PreVal so that per-line rates are reset
' only when a date actually changes. Hard failures return -255 with a focus control and a message.
' Locks that only restrict the screen still return 0.
Option Strict On
Option Explicit On
Option Infer Off

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    Private Function ErrCheck_Edit_1(
                    ByRef PO_FocusCtl As Control,
                    ByRef PO_ErrMsg As String,
                    Optional ByVal PI_IsQuickEdit As Boolean = False) As Integer

        ' Every error exit returns this unchanged -255. Success paths, including a slip that ends
        ' up read-only, return a literal 0 instead.
        Dim RtnVal As Integer = -255

        Try
            ' The outputs are cleared first, so on success the caller sees no focus target and an
            ' empty message.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '---------------------------------------------------------------------------------------
            '   伝票Noを取得（単数の場合）
            '---------------------------------------------------------------------------------------
            If Not PI_IsQuickEdit Then
                ' The slip is read by m_Target.DATA_NO, not from this text box. In quick-edit
                ' (refresh) mode the empty-box check is therefore skipped.
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Return RtnVal
                End If
            End If

            '---------------------------------------------------------------------------------------
            '   伝票データ読込み＆出荷情報読込み
            '---------------------------------------------------------------------------------------
            Dim readRtn As Integer = m_clsUri.GetOneDenpyo(m_Target.DATA_NO, m_UriOld, PO_ErrMsg, False, m_SyukkaInfo)
            ' Any nonzero read result fails with focus on the slip number. Only code 15 gets a
            ' message of its own here. Other codes return with whatever PO_ErrMsg holds after
            ' GetOneDenpyo.
            If readRtn <> 0 Then
                PO_FocusCtl = txtDenNo
                If readRtn = 15 Then
                    '画面を手動でリフレッシュした場合にここを通る（リフレッシュ時は事前にデータ有りチェックをしていないため）
                    If PI_IsQuickEdit Then
                        PO_ErrMsg = "指定された売上伝票は既に削除されています。" _
                                    & vbCrLf _
                                    & "（売上データヘッダ　データNo[" & m_Target.DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された伝票Noは存在しません。"
                    End If
                End If
                Return RtnVal
            End If

            If PI_IsQuickEdit Then
                '再表示（リフレッシュ）の場合

                '変更有りフラグをクリアする
                txtDenNo.Text = CStr(m_UriOld.DEN_NO)
                ' The text is set from the slip just read, so a refresh shows the stored number
                ' and does not count as a user edit.
                txtDenNo.Modified = False

            End If

            '---------------------------------------------------------------------------------------
            '   読み込んだ売上データをコピー
            '---------------------------------------------------------------------------------------
            m_UriNew = m_UriOld.Clone()

            '読込んだ伝票Noを退避する
            m_Target.JDATA_NO = m_UriNew.JDATA_NO
            ' The slip's own cash/credit and tax-processing flags are kept in m_Target.
            ' TAX_PROC_FL is later compared with the customer's current flag and decides the price
            ' tax type.
            m_Target.GENKAKE_FL = m_UriNew.GENKAKE_FL
            m_Target.TAX_PROC_FL = m_UriNew.TAX_PROC_FL
            m_Target.MEMO = m_UriNew.MEMO

            With m_UriNew
                '重複項目クリア
                txtJyuNo.Text = .JYU_NO
                ' Modified is cleared after each programmatic fill so the loaded values are not
                ' treated as user edits.
                txtJyuNo.Modified = False

                txtTokskCd.Text = .TOKSK_CD
                txtTokskCd.Modified = False

                txtTokskNm1.Text = .TOKSK_NM1
                txtTokskNm2.Text = .TOKSK_NM2

                ' The tax label reflects the flags stored on the slip, not the customer's current
                ' settings.
                Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)

            End With

            '---------------------------------------------------------------------------------------
            '   売上伝票の得意先情報を取得
            '---------------------------------------------------------------------------------------
            readRtn = GetTokskStruct(m_UriNew.TOKSK_CD, m_UriNew.SEQSK_CD, MstDef.defFindSiyoKbn.All)
            ' The checks below read m_Toksk, so this customer read must succeed before they run.
            ' Code 15 is reported as the customer code having been removed from the master. Any
            ' failure returns -255.
            If readRtn <> 0 Then
                PO_FocusCtl = txtDenNo
                If readRtn = 15 Then
                    PO_ErrMsg = "システムエラーです。" _
                                & vbCrLf _
                                & vbCrLf _
                                & "指定伝票の得意先コード（" & m_UriNew.TOKSK_CD & "）が得意先マスタから削除されているため、" _
                                & vbCrLf _
                                & "処理を続行できません"
                End If
                Return RtnVal
            End If

            '得意先の税処理区分が変更されていた場合は注意をうながす
            If m_Toksk.TAX_PROC_FL <> m_Target.TAX_PROC_FL Then
                ' Both Select blocks map the same four tax-processing values to display names, and
                ' any other value shows as 不課税. For example, a slip stored as DenUti whose
                ' customer is now DenSoto shows old 伝票毎内税 and new 伝票毎外税. The notice is
                ' informational only: processing continues with the slip's own flag.
                Dim s_new As String
                Select Case m_Toksk.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.SeiqSoto
                        s_new = "請求時外税"
                    Case FKDef.genmTaxProcFl.DenSoto
                        s_new = "伝票毎外税"
                    Case FKDef.genmTaxProcFl.DenUti
                        s_new = "伝票毎内税"
                    Case FKDef.genmTaxProcFl.DenMeisaiSoto
                        s_new = "明細毎外税"
                    Case Else
                        s_new = "不課税"
                End Select

                Dim s_old As String
                Select Case m_Target.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.SeiqSoto
                        s_old = "請求時外税"
                    Case FKDef.genmTaxProcFl.DenSoto
                        s_old = "伝票毎外税"
                    Case FKDef.genmTaxProcFl.DenUti
                        s_old = "伝票毎内税"
                    Case FKDef.genmTaxProcFl.DenMeisaiSoto
                        s_old = "明細毎外税"
                    Case Else
                        s_old = "不課税"
                End Select

                MessageBox.Show("【注意】" & vbCrLf _
                    & "この伝票の税処理区分は " & s_old & " ですが、" & vbCrLf _
                    & "得意先の税処理区分は " & s_new & " に変更されています。", C_GAMEN_NAME,
                    MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

            '---------------------------------------------------------------------------------------
            '   この得意先の「単価」区分を求める
            '---------------------------------------------------------------------------------------
            With m_FK08UriTnkArg
                ' Price-lookup arguments come from the customer master, except the tax type, which
                ' follows the slip.
                .TOKSK_CD = m_Toksk.CD
                .TOKSK_JIGYOU_CD = m_Toksk.JIGYOU_CD
                .TOKSK_RANK_CD = m_Toksk.TOKSK_RANK_CD
                .TKA_SYURUI = m_Toksk.TKA_SYURUI
                .TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE

                ' Only DenUti (per-slip tax-included) yields Komi. Every other flag, including
                ' SeiqSoto and the non-taxable case, yields Nuki.
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    .ZeiType = FK08.FK08ZeiType.Komi
                Else
                    .ZeiType = FK08.FK08ZeiType.Nuki
                End If

                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                ' The special-price and last-price options come from FK01 globals, not from the
                ' customer.
                .TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN
                .USE_LASTTANKA = FK01.gkinoURI_USE_LASTTANKA
            End With

            '---------------------------------------------------------------------------------------
            '   基準日付の設定
            '---------------------------------------------------------------------------------------
            Call ResetKjnDate(m_UriNew.DEN_YMD, m_UriNew.NOUKI_YMD, False, False)

            '---------------------------------------------------------------------------------------
            '   更新用の税一覧に現在の税情報を抜き出す（消費税データの場合は無視）
            '---------------------------------------------------------------------------------------
            If m_UriNew.DEN_NO <> 999999999 Then
                ' For DEN_NO 999999999, which the messages below treat as bulk billing-time
                ' consumption-tax data, extraction is skipped. For other slips, an extraction
                ' failure returns -255 with focus on the slip number.
                readRtn = PullOutTaxInfoFromBdList(PO_ErrMsg)
                If readRtn <> 0 Then
                    PO_FocusCtl = txtDenNo
                    Return RtnVal
                End If
            End If

            ' 操作ログ
            Call FK01.FK01_WriteOpeLog("表示", "売上No: " & txtDenNo.Text & ", 得意先コード: " & txtTokskCd.Text & ", 伝票日付: " & m_UriNew.DEN_YMD)

            '---------------------------------------------------------------------------------------
            '   画面アクセス制御
            '---------------------------------------------------------------------------------------
            Dim strSimebi As String
            Dim strSimebi2 As String
            Dim strSeiqSimebi As String
            ' The billing-close lock applies only when the billing customer has a confirmed close
            ' date. Both dates go through Com06_99toDD and are compared as strings. The slip is
            ' locked when the confirmed date is on or after the slip's close date.
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                '請求確定締め日と比較する形に変更（リカバリのために DB は DD を保持している）
                strSeiqSimebi = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                strSimebi = Com06.Com06_99toDD(m_UriNew.SIME_YMD)
                strSimebi2 = Com06.ToYMDFormat(strSimebi, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                ' All five permissions are cleared, so the slip is shown read-only rather than
                ' rejected.
                If strSeiqSimebi >= strSimebi Then
                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowDel = False
                        .RowMov = False
                        .DbKousin = False
                    End With
                    ' On a refresh the form is shown first so that the message box appears over
                    ' it.
                    If PI_IsQuickEdit Then Call Me.Show()
                    MessageBox.Show(strSimebi2 & "の請求確定済みのため、変更できません。", C_GAMEN_NAME,
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' The lock returns success and skips every mode-specific check below, so at
                    ' most this one message is shown.
                    Return 0
                End If
            End If

            Dim isErr As Boolean
            ' Edit_1 and Edit_2 clear all permissions when a check fails. Every other mode is
            ' treated as delete and mostly clears only DbKousin.
            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Edit_2
                    '----------------------------- 修正モード ------------------------------------
                    If m_Kengen.Edit Then
                        '日付の範囲内で伝票日付が変更されていたら
                        If Not Trim(FK01.gunyINP_MIN_YMD) = "" Then
                            ' The dates are compared as strings, so the input limits and DEN_YMD
                            ' must share one fixed-width format. The checks in this branch never
                            ' return early: each failure revokes permissions again and shows its
                            ' own message, so several messages can appear in sequence.
                            If FK01.gunyINP_MIN_YMD > m_UriNew.DEN_YMD Then
                                With m_GamenKyoka
                                    .EditValue = False
                                    .RowAdd = False
                                    .RowDel = False
                                    .RowMov = False
                                    .DbKousin = False
                                End With
                                If PI_IsQuickEdit Then Call Me.Show()
                                MessageBox.Show("指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。", C_GAMEN_NAME,
                                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                        If Not Trim(FK01.gunyINP_MAX_YMD) = "" Then
                            If m_UriNew.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                                With m_GamenKyoka
                                    .EditValue = False
                                    .RowAdd = False
                                    .RowDel = False
                                    .RowMov = False
                                    .DbKousin = False
                                End With
                                If PI_IsQuickEdit Then Call Me.Show()
                                MessageBox.Show("指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。", C_GAMEN_NAME,
                                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                        '番号範囲でデータが修正されていたか
                        isErr = False
                        ' The check uses the slip's own DATA_NO. With MIN_NO 1000 and MAX_NO 1999,
                        ' DATA_NO 2500 is out of range. With MAX_NO 0 there is no upper bound, so
                        ' 2500 passes and only values below 1000 fail.
                        If Not (m_Saiban.MAX_NO = 0) Then
                            If (m_Saiban.MIN_NO > m_UriNew.DATA_NO OrElse m_Saiban.MAX_NO < m_UriNew.DATA_NO) Then isErr = True
                        Else
                            If (m_Saiban.MIN_NO > m_UriNew.DATA_NO) Then isErr = True
                        End If
                        If isErr Then
                            With m_GamenKyoka
                                .EditValue = False
                                .RowAdd = False
                                .RowDel = False
                                .RowMov = False
                                .DbKousin = False
                            End With
                            If PI_IsQuickEdit Then Call Me.Show()
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" _
                                            & vbCrLf _
                                            & vbCrLf _
                                            & "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" _
                                            & vbCrLf _
                                            & "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME,
                                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        '消費税データなのか
                        If m_UriNew.DEN_NO = 999999999 Then
                            ' A bulk tax slip can never have rows added, deleted or moved. Value
                            ' edits and the DB update are removed only when gkinoURI_USE_ZEIDENPYU
                            ' is False.
                            With m_GamenKyoka
                                .RowAdd = False
                                .RowDel = False
                                .RowMov = False
                            End With

                            If FK01.gkinoURI_USE_ZEIDENPYU = False Then
                                With m_GamenKyoka
                                    .EditValue = False
                                    .DbKousin = False
                                End With
                                If PI_IsQuickEdit Then Call Me.Show()
                                MessageBox.Show("指定されたデータは請求時一括消費税データです。" _
                                            & vbCrLf _
                                            & "現在の運用設定では、この画面で修正することはできません。", C_GAMEN_NAME,
                                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            End If
                        End If
                        '転記統計データがすでに処理されていたら
                        If m_UriNew.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                            ' A slip already transferred to statistics stays editable only when
                            ' the transfer-permission setting is Ari.
                            If Not FK01.gunyTENKIKYOKA_KBN = FKDef.genmKyokaKbn.Ari Then
                                With m_GamenKyoka
                                    .EditValue = False
                                    .RowAdd = False
                                    .RowDel = False
                                    .RowMov = False
                                    .DbKousin = False
                                End With
                                If PI_IsQuickEdit Then Call Me.Show()
                                MessageBox.Show("指定されたデータは転記済みのため、修正できません。", C_GAMEN_NAME,
                                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                        ' Any customer usage value other than SiyoOn locks the slip, even when the
                        ' customer record was read successfully.
                        If Not m_Toksk.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn Then
                            With m_GamenKyoka
                                .EditValue = False
                                .RowAdd = False
                                .RowDel = False
                                .RowMov = False
                                .DbKousin = False
                            End With
                            If PI_IsQuickEdit Then Call Me.Show()
                            MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                    End If

                ' In delete mode only the DB update is revoked for date, number-range, tax-slip
                ' and transfer failures, and the form is not shown first. The customer-usage check
                ' below is the one case that clears every permission.
                Case Else
                    '------------------------------- 削除モードの時
                    '日付の範囲外で伝票日付が変更されていたら
                    If Not Trim(FK01.gunyINP_MIN_YMD) = "" Then
                        If FK01.gunyINP_MIN_YMD > m_UriNew.DEN_YMD Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。", C_GAMEN_NAME, _
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                    If Not Trim(FK01.gunyINP_MAX_YMD) = "" Then
                        If m_UriNew.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。", C_GAMEN_NAME, _
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                    '番号範囲でデータが修正されていたか
                    isErr = False
                    ' A MAX_NO of 0 means no upper limit. Like the edit branch, this checks the
                    ' slip's own DATA_NO (売上の採番範囲).
                    If Not (m_Saiban.MAX_NO = 0) Then
                        ' The same range rule as the edit branch applies: MAX_NO 0 leaves only the
                        ' lower bound.
                        If (m_Saiban.MIN_NO > m_UriNew.DATA_NO OrElse m_Saiban.MAX_NO < m_UriNew.DATA_NO) Then isErr = True
                    Else
                        If (m_Saiban.MIN_NO > m_UriNew.DATA_NO) Then isErr = True
                    End If
                    If isErr Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" _
                                        & vbCrLf _
                                        & vbCrLf _
                                        & "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" _
                                        & vbCrLf _
                                        & "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    '消費税データなのか
                    If m_UriNew.DEN_NO = 999999999 Then
                        If FK01.gkinoURI_USE_ZEIDENPYU = False Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは請求時一括消費税データです。" _
                                        & vbCrLf _
                                        & "現在の運用設定では、この画面で削除することはできません。", C_GAMEN_NAME,
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        End If
                    End If
                    '転記統計データがすでに処理されていたら
                    If m_UriNew.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                        If Not FK01.gunyTENKIKYOKA_KBN = FKDef.genmKyokaKbn.Ari Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは転記済みのため、削除できません。", C_GAMEN_NAME,
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

                    If Not m_Toksk.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn Then
                        With m_GamenKyoka
                            .EditValue = False
                            .RowAdd = False
                            .RowDel = False
                            .RowMov = False
                            .DbKousin = False
                        End With
                        If PI_IsQuickEdit Then Call Me.Show()
                        MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

            End Select
            Return 0

        Catch ex As Exception
            ' Frame 0 of a trace created here is this method, so the message ends with this class
            ' and method name. Execution then falls through to return -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod.Name

        End Try

        ' This line is reached only after an exception, because every other path returns inside
        ' the Try.
        Return RtnVal

    End Function

    ''' <summary>
    ''' Shows the immediate-delivery-note checkbox only on second-stage add or edit screens that
    ''' allow value edits. Four further conditions must also hold: the customer is flagged for
    ''' immediate slips or the system setting enables them, the customer prints delivery notes, and
    ''' the delivery-list permission is granted.
    ''' </summary>
    Private Sub SetSokudenCheck(ByVal PI_Mode As MyMode)

        Dim msg As String = ""

        Try
            '初期化
            With chkSokuden_Nouhin
                ' The checkbox is first hidden, disabled and unchecked, so every path that fails a
                ' condition leaves it in that state.
                .Enabled = False
                .Visible = False
                .Checked = False
            End With

            If PI_Mode = MyMode.Add_2 OrElse PI_Mode = MyMode.Edit_2 Then
                '|-----[画面項目アクセス制御]
                If m_GamenKyoka.EditValue Then

                    If m_Toksk.SOKUDEN_FL = FKDef.genmSokudenFl.Sokuden OrElse FK01.gkinoURI_USE_SOKUDEN Then
                        If m_Toksk.NHN_PRN_FL <> FKDef.genmNhnPrnFl.Nasi Then
                            If FK01.FK01_Kengen_CanUse(m_nKyokaKbn_NhnLst) = True Then
                                '仮発時はデフォルトチェックなしとする。
                                With chkSokuden_Nouhin
                                    .Enabled = True
                                    .Visible = True
                                    ' Even when offered, the box starts unchecked.
                                    .Checked = False
                                End With
                            End If
                        End If
                    End If

                End If
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf _
                & sf.GetMethod.ReflectedType.ToString() & vbCrLf _
                & sf.GetMethod.Name

        Finally
            ' Errors are collected in msg and shown only from Finally, so the method itself never
            ' throws to its caller.
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Only checking the box enables the update button. Unchecking it leaves the button state as it
    ''' is.
    ''' </summary>
    Private Sub chkSokuden_Nouhin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSokuden_Nouhin.CheckedChanged
        If chkSokuden_Nouhin.Checked Then
            Call ChangeKosinBtnStateToCanUse()
        End If
    End Sub

    ''' <summary>
    ''' Any flag other than Cash selects the credit button. When m_IsSkip_GenkakeFl is set, both
    ''' buttons lose TabStop, and nothing in this method restores it.
    ''' </summary>
    Private Sub SetRadGenkakeFl(ByVal PI_GenkakeFl As FKDef.genmGenKakeFl)

        Select Case PI_GenkakeFl
            Case FKDef.genmGenKakeFl.Cash
                radGenkakeFl_Cash.Checked = True
            Case Else
                radGenkakeFl_Kake.Checked = True
        End Select
        If m_IsSkip_GenkakeFl Then
            'スキップ対象の場合はTabStopをクリア
            radGenkakeFl_Kake.TabStop = False
            radGenkakeFl_Cash.TabStop = False
        End If

    End Sub

    ''' <summary>
    ''' Formats a numeric value into a label and colours negatives red. A non-numeric value leaves
    ''' the text empty and the colour black.
    ''' </summary>
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, ByVal PI_Value As Object, Optional ByVal PI_Format As String = "")

        If PI_Label Is Nothing Then Exit Sub

        With PI_Label
            ' AndAlso keeps CDec from running on non-numeric input.
            If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                .ForeColor = Color.Red
            Else
                .ForeColor = Color.Black
            End If

            .Text = ""

            If IsNumeric(PI_Value) Then
                ' The gross-margin label is recognised by its control name. It gets CInt with a
                ' percent sign, so 12.5 becomes 12%, because CInt rounds half to even. Other
                ' labels get thousands separators: -1500 shows as -1,500 in red.
                If PI_Label.Name = lblArariRitu.Name Then
                    .Text = CInt(PI_Value) & "%"
                Else
                    .Text = Format(CDec(PI_Value), "#,##0")
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Builds the combined cash/credit and tax label, for example Kake with DenUti gives
    ''' 掛売上－伝票毎－内税.
    ''' </summary>
    Private Sub SetZeiKbnText(ByVal PI_GenkakeFl As FKDef.genmGenKakeFl, ByVal PI_TaxProcFl As FKDef.genmTaxProcFl)

        Dim genkakeName As String = ""

        '現金掛け
        Select Case PI_GenkakeFl
            Case FKDef.genmGenKakeFl.Kake
                genkakeName = "掛売上"
            Case FKDef.genmGenKakeFl.Cash
                genkakeName = "現金売"
            Case Else
                ' An unknown cash/credit flag gives six spaces in place of the name, so the tax
                ' part still follows the dash.
                genkakeName = "      "
        End Select

        genkakeName = genkakeName & "－"

        '税処理
        Select Case PI_TaxProcFl
            Case FKDef.genmTaxProcFl.SeiqSoto
                genkakeName = genkakeName & "請求時－外税"
            Case FKDef.genmTaxProcFl.DenSoto
                genkakeName = genkakeName & "伝票毎－外税"
            Case FKDef.genmTaxProcFl.DenUti
                genkakeName = genkakeName & "伝票毎－内税"
            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                genkakeName = genkakeName & "明細毎－外税"
            ' Any tax flag outside the four known values is shown as 不課税, matching the notice
            ' built in ErrCheck_Edit_1.
            Case Else
                genkakeName = genkakeName & "不課税"
        End Select

        lblZeiKbn.Text = genkakeName

    End Sub


    ''' <summary>
    ''' 基準日付の再設定
    ''' </summary>
    ''' <param name="PI_DenYmd">伝票日付</param>
    ''' <param name="PI_HaitYmd">配誠日付</param>
    ''' <remarks>
    ''' <para>伝票日付や配誠日付の変更時に基準日付を再計算して設定します。</para>
    ''' </remarks>
    Private Sub ResetKjnDate(ByVal PI_DenYmd As String, ByVal PI_HaitYmd As String, _
                             Optional ByVal PI_ResetZeirit_AllLine As Boolean = True, Optional ByVal PI_ResetGentnk_AllLine As Boolean = True)

        Dim msg As String = ""
        Dim resetZeirit_Ymd As String = ""
        Dim resetGentnk_Ymd As String = ""
        Dim recalcZeiPriceInXmlList As Boolean = False

        Try

            ' The parameters are ByVal, so trimming changes only the local copies. Blank input
            ' after trimming falls back to StartUpSysYmd.
            PI_DenYmd = PI_DenYmd.Trim()
            PI_HaitYmd = PI_HaitYmd.Trim()

            With m_KjnDate
                '税基準日付を計算
                If PI_DenYmd <> "" Then
                    ' The tax date and the cost date both follow the slip date, or the startup
                    ' system date when the slip date is blank.
                    .TaxKjnYmd = PI_DenYmd
                Else
                    .TaxKjnYmd = .StartUpSysYmd
                End If

                If PI_DenYmd <> "" Then
                    .GenkaKjnYmd = PI_DenYmd
                Else
                    .GenkaKjnYmd = .StartUpSysYmd
                End If

                '在庫基準日付を計算

                If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd AndAlso PI_HaitYmd <> "" Then
                    ' The stock date uses the second date only when the stock-reference setting is
                    ' HaitYmd and that date is not blank. Otherwise it falls back like the tax
                    ' date. ErrCheck_Edit_1 passes NOUKI_YMD here.
                    .ZaikoKjnYmd = PI_HaitYmd
                Else
                    If PI_DenYmd <> "" Then
                        .ZaikoKjnYmd = PI_DenYmd
                    Else
                        .ZaikoKjnYmd = .StartUpSysYmd
                    End If
                End If

                ' m_PreVal holds the last applied dates, so lines are reset only when a date
                ' actually changes. m_PreVal is updated even when the reset flags are False.
                ' ErrCheck_Edit_1 passes False for both, which records the slip's dates without
                ' touching any line, and a later call with the same dates then resets nothing.
                If m_PreVal.TaxKjnYmd <> m_KjnDate.TaxKjnYmd Then
                    m_PreVal.TaxKjnYmd = m_KjnDate.TaxKjnYmd
                    If PI_ResetZeirit_AllLine Then
                        resetZeirit_Ymd = m_KjnDate.TaxKjnYmd
                    End If
                End If

                If m_PreVal.GenkaKjnYmd <> m_KjnDate.GenkaKjnYmd Then
                    m_PreVal.GenkaKjnYmd = m_KjnDate.GenkaKjnYmd
                    If PI_ResetGentnk_AllLine Then
                        resetGentnk_Ymd = m_KjnDate.GenkaKjnYmd
                    End If
                End If

                ' One call handles both resets. An empty date string means that part is left
                ' alone.
                If resetZeirit_Ymd <> "" OrElse resetGentnk_Ymd <> "" Then
                    '一覧内の全ての伝票行の「単価」や「表示ラベル」の再設定を行えるものは再設定する
                    If ResetZeiritAndGentanka_AllLine(resetZeirit_Ymd, resetGentnk_Ymd) > 0 Then
                        ' A positive result from the per-line reset is what triggers the total
                        ' refresh below.
                        recalcZeiPriceInXmlList = True
                    End If
                End If

                ' The stock date is tracked for comparison but never triggers a line reset or a
                ' total refresh.
                If m_PreVal.ZaikoKjnYmd <> m_KjnDate.ZaikoKjnYmd Then
                    m_PreVal.ZaikoKjnYmd = m_KjnDate.ZaikoKjnYmd
                End If

            End With

            If recalcZeiPriceInXmlList Then
                ' RefreshTotal runs outside the With block and only once, after all lines have
                ' been reset.
                RefreshTotal(-1)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod.Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
