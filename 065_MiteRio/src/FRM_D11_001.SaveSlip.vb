' Save handlers for the sales slip form: a new insert, a normal update and an update made only for
' bulk consumption tax. Each handler moves the grid and header values into m_UriNew, checks them,
' decides how collection schedule data is handled, and compares the billing customer's
' confirmation and closing dates in m_Seqsk with the closing date on the screen. It asks the user
' to confirm when the slip touches an already closed or transferred period. It then fills
' m_BgKousin and starts bgwKousin to do the actual write. Any stop before the worker starts ends
' in the Finally block, which records an error in m_BgKousin and calls SubAfterKousinBtn.
Imports System.ComponentModel
Imports GrapeCity.Win.Editors

''' ======================================================================================================================
''' <summary>
''' 　売上入力　関連　Partialクラス
''' </summary>
''' ======================================================================================================================
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Saves a new slip. Every step runs in a fixed order, and each step exits at once on a nonzero
    ''' return code. The database write happens only on the background worker. This method only
    ''' prepares m_UriNew and m_BgKousin.
    ''' </summary>
    Private Sub SubDataInsert()
        ' Collects the error text from each called step. The Finally block passes it on as
        ' m_BgKousin.ErrMsg, so the last text written here is what the user is shown.
        Dim sErr As String = ""
        Dim iRet As Integer
        Dim sMsgSeikyu As String = ""

        ' Filled by ErrCheck_2 to name the control or grid cell to focus on. The value -1 means no
        ' row or column was chosen.
        Dim focusCtl As Control = Nothing
        Dim focusRow As Integer = -1
        Dim focusCol As Integer = -1

        ' Becomes True only after RunWorkerAsync returns. Any Exit Sub or exception before that
        ' leaves it False, and the Finally block then takes the error path.
        Dim bGirdToKousin As Boolean = False

        Try
            ' Cleared first so that a save that fails or is cancelled never leaves an earlier
            ' delivery note print request behind.
            Me.m_bLetSokudenNhn = False

            '制御情報のひとつXLS_FAの編集中の可能性もあるので更新処理の前にグリッド確定しコントロールの内容もstrctに反映
            Me.CellUpdateFromEditor(btnF5)

            ' The form stays disabled through validation and the background run. Re-enabling it is
            ' left to the code that runs after the save attempt, reached here through
            ' SubAfterKousinBtn on the error path.
            Me.Enabled = False

            ' Writes the operation log before any validation, so an insert attempt is logged even
            ' when it later fails.
            FK01.FK01_WriteOpeLog("追加", "得意先コード: " & txtTokskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            '-------------------------------
            '   SpdBody　を　用途別バッファに転記
            '-------------------------------
            iRet = ReadSpdToList(sErr)
            ' Exit Sub inside Try still runs the Finally block, so each early exit below is
            ' reported through m_BgKousin with whatever text the failing step put in sErr.
            If iRet <> 0 Then
                Exit Sub
            End If

            '-------------------------------
            '   エラーチェック　（戻り値＝0:OK -1:エラー）
            '-------------------------------
            iRet = Me.ErrCheck_2(focusCtl, focusRow, focusCol, sErr)
            ' ErrCheck_2 must run after ReadSpdToList, because it checks the buffers that call
            ' filled. On failure it also supplies the focus target used by the error path.
            If iRet <> 0 Then
                Exit Sub
            End If


            '-----------------------------------------------------------------------
            '　ヘッダー部の各コントロール値を　m_UriNew　に転記
            '-----------------------------------------------------------------------
            iRet = ReadHdControlsToStruct(sErr)
            If iRet <> 0 Then
                Exit Sub
            End If

            '-----------------------------------------------------------------------
            '　明細データーを、m_UriNewに追加し、合計値計算　【確定後ストラクチャ】
            '　                集計結果はm_UriNewに自動的に保持
            '-----------------------------------------------------------------------
            iRet = UpdateBdList(sErr)
            If iRet <> 0 Then
                Exit Sub
            End If

            '-----------------------------------------------------------------------
            '　都度締切の回収予定データの作成要否を決定
            '-----------------------------------------------------------------------
            If (m_UriNew.GENKAKE_FL = FKDef.genmGenKakeFl.Kake) AndAlso
               (m_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo) AndAlso
               (m_UriNew.KEIJO_FL = FKDef.genmKeijoFl.Sumi) Then

                '　都度締切の回収予定データの作成するケース

                With m_UriNew
                    ' Three conditions must all hold for a rebuild: a credit sale, a customer
                    ' whose closing type is per transaction, and a slip marked as posted. Every
                    ' other combination falls to the DeleteOnly branch.
                    .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake

                    '回収方法マスタから回収方法レコードを検索するための
                    '「対象金額」をストラクに保持

                    '今回の売上金額:（必要なら売上税額を加算）
                    .GokeiKin_for_KaisyuYoteiData = m_BdTotal.KIN
                    ' Under the two outside-tax modes, the lookup amount includes the tax total
                    ' shown on screen. For example, a line total of 10000 and a tax of 1000 give
                    ' 11000. In any other tax mode the amount stays at 10000. If txtZeiSum holds
                    ' no value, .Value throws, and the Catch block handles it.
                    If (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto) OrElse
                        (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto) Then
                        .GokeiKin_for_KaisyuYoteiData += txtZeiSum.Value.Value
                    End If

                    '該当「回収方法コード」かつ該当「対象金額」の
                    '回収方法レコードを検索し保持
                    Call .KaisyuMstRec.Initialize()
                    ' Looks up the collection method record whose amount range covers the computed
                    ' total for m_sKaisyuCd. The record is written straight into
                    ' m_UriNew.KaisyuMstRec, which is why it is initialized just before the call.
                    iRet = m_clsKaisyu.GetOneKaisyu(m_sKaisyuCd, m_UriNew.GokeiKin_for_KaisyuYoteiData, m_UriNew.KaisyuMstRec, sErr)
                    If iRet <> 0 Then
                        ' Only code 15 gets the detailed message naming the code and amount. Any
                        ' other nonzero code keeps whatever text GetOneKaisyu left in sErr.
                        If iRet = 15 Then
                            '項目の整合性がとれていれば、たとえば【回収方法コード】がマスタにない場合
                            '項目エラーとして状況しているため、通常ここは通過しないが、
                            'システムの矛盾として詳細エラーを表示してやる
                            sErr = "回収・支払方法マスタのデータが不足しているため、" & vbNewLine &
                                   "都度締切の回収予定データを作成できません。" & vbNewLine &
                                   "（" & "回収方法コード[" & m_sKaisyuCd & "]　" &
                                    "対象金額[" & m_UriNew.GokeiKin_for_KaisyuYoteiData & "]）" & vbNewLine
                            '回収方法マスタから該当のデータが取り出せない場合
                            Dim sWk As String =
                                      vbNewLine & "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" & vbNewLine &
                                                  "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" & vbNewLine &
                                                  "範囲内になるデータが登録されているか確認して下さい。"
                            sErr &= sWk
                        End If
                        ' Any lookup failure stops the save, so a per-transaction credit slip is
                        ' never written without a matching collection method record.
                        Exit Sub
                    End If
                End With

            Else

                '　都度締切の回収予定データの作成をしないケース
                With m_UriNew
                    ' DeleteOnly with a zero amount and a cleared record: schedule data is not
                    ' rebuilt for this slip.
                    .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
                    .GokeiKin_for_KaisyuYoteiData = 0
                    Call .KaisyuMstRec.Initialize()
                End With

            End If

            '-------------------------------------------------------------------------
            '営業日報データ確定済み・最締め済み・請求確定済み チェック
            '-------------------------------------------------------------------------
            '請求確定が先に行われている場合もここでエラー
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                ' A saved billing confirmation date that is on or after the entered closing date
                ' blocks the save outright. No confirmation dialog is offered for this case.
                Dim sKAKUTEI_YMD1 = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim sKAKUTEI_YMD2 = txtSimeYmd.Text
                Dim sKAKUTEI_YMDmsg = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                If sKAKUTEI_YMD1 >= sKAKUTEI_YMD2 Then
                    ' Appends to sErr rather than replacing it, so any text earlier steps left
                    ' there comes first in the message.
                    sErr = sErr & sKAKUTEI_YMDmsg & "の請求確定済みのため、登録できません。"

                    Exit Sub
                End If
            End If

            ' 請求締日を越えた請求締日で入力された場合チェック
            ' ->起算日に請求締日を採用、そのため、指定された請求締日が先に行われた請求締日より
            '   過去日になると起算日が逆走してしまう
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                ' Compares the latest saved billing closing date with the closing date entered on
                ' screen. The result only builds warning text; it never blocks the save by itself.
                Dim sDB_SYM = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim sSIME_YMD2 = txtSimeYmd.Text
                Dim sSEIQ_SIM_YMD3 = CType(txtSimeYmd, FieldsEditorControl).DisplayText

                Select Case sDB_SYM
                    ' A saved closing date earlier than the entered one means the slip falls after
                    ' the last closing, so no warning is needed.
                    Case Is < sSIME_YMD2 '既に登録されている最新請求締日（請求書作成済）<指定された締日

                    ' Same closing date: the wording depends on whether billing is flagged
                    ' (SEIQ_FL = 1) and whether an invoice has been printed (SEK_PRN_FL). Each
                    ' message ends with a blank line so the final question stands apart.
                    Case Is = sSIME_YMD2
                        If m_Seqsk.SEIQ_FL = 1 Then
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sMsgSeikyu &= sSEIQ_SIM_YMD3 & "の請求締切済みです。" & vbNewLine &
                                            "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                            Else
                                sMsgSeikyu &= sSEIQ_SIM_YMD3 & "の請求締切済み、請求書発行済みです。" & vbNewLine &
                                            "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine & vbNewLine
                            End If
                        Else
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sMsgSeikyu &= sSEIQ_SIM_YMD3 & "の請求締切済みです。" & vbNewLine &
                                            "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                            Else
                                sMsgSeikyu &= sSEIQ_SIM_YMD3 & "の請求締切済み、請求書未発行です。" & vbNewLine &
                                            "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                            End If
                        End If

                    ' Saved closing date later than the entered one: the slip lands in an already
                    ' closed period. The message asks for invoice reissue only when SEK_PRN_FL is
                    ' nonzero.
                    Case Else
                        If m_Seqsk.SEK_PRN_FL = 0 Then
                            sMsgSeikyu &= sSEIQ_SIM_YMD3 & "の請求締切済みです。" & vbNewLine &
                                        "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                        Else
                            sMsgSeikyu &= sSEIQ_SIM_YMD3 & "の請求締切済みです。" & vbNewLine &
                                        "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine & vbNewLine
                        End If
                End Select
            End If

            ' The dialog appears only when a warning was built. No is the default button, so
            ' pressing Enter cancels. Cancelling exits with an empty sErr, so the error path runs
            ' with a blank message.
            If sMsgSeikyu <> "" Then
                If MessageBox.Show(sMsgSeikyu & "この内容で登録しますか？",
                                   C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            ' Set only after every check and confirmation has passed, so the delivery note print
            ' request reaches the background step only for a save that really starts.
            Me.m_bLetSokudenNhn = False

            ' 即伝納品書印刷チェックボックスにチェックがあるか
            ' 通知されたことを記憶
            Me.m_bLetSokudenNhn = Me.chkSokuden_Nouhin.Checked

            '-----------------------------------------------------------------------
            '　同時出荷情報反映　（GokeiKin_for_KaisyuYoteiDataを事前にセットしておくこと）
            '   ※フラグにより機能します
            '-----------------------------------------------------------------------
            If FK01.gkinoURI_USE_DOJISIR AndAlso
               FK01.FK01_Kengen_CanAdd(Me.m_nKyokaKbn_SirInp) Then
                '同時出荷情報反映対象の場合
                iRet = SetDoujiSirInfo(sErr)
                ' The shipping link step runs only when the feature flag is on and the user has
                ' add permission for the purchase input right in m_nKyokaKbn_SirInp. Any nonzero
                ' return stops the save.
                If iRet <> 0 Then
                    Exit Sub
                End If

            End If

            ' m_BgKousin tells the worker which task to run. It is reset first so that no result,
            ' error or focus value from an earlier run carries over.
            With Me.m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataInsert
                ' The maintenance timestamp comes from the server connection rather than the local
                ' clock.
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With
            ' Reset before the worker starts, alongside m_BgKousin.
            Me.m_BgKick.Initialize()

            '非同期にて、更新処理を実行する
            Me.bgwKousin.RunWorkerAsync()
            ' Setting the flag only after RunWorkerAsync returns means an exception from starting
            ' the worker, such as the worker still being busy, still goes to the error path.
            bGirdToKousin = True

        Catch ex As Exception
            ' GetFrame(0) is the current method's frame, so the message adds this form's type name
            ' and the method name under the exception text.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErr = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & st.GetMethod().Name
            Exit Sub

        Finally
            ' Runs for every early exit and for exceptions. It records an error result with the
            ' message and focus target, then hands over to SubAfterKousinBtn.
            If bGirdToKousin = False Then
                With Me.m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataInsert
                    .Result = bgKousinResult.Err
                    .ErrMsg = sErr
                    .FocusRow = focusRow
                    .FocusCol = focusCol
                    .FocusCtl = focusCtl
                End With
                SubAfterKousinBtn()

            End If
        End Try
    End Sub

    ''' <summary>
    ''' Saves changes to an existing slip. It follows the same steps as the insert, and adds checks
    ''' against the slip's previous closing date in m_UriOld and a warning when the slip was already
    ''' transferred.
    ''' </summary>
    Private Sub SubDataUpdate()
        Dim sErr As String = ""

        Dim iRet As Integer
        Dim sMsgSeikyu As String = ""

        Dim focusCtl As Control = Nothing
        Dim focusRow As Integer = -1
        Dim focusCol As Integer = -1

        Dim bGirdToKousin As Boolean = False

        Try
            Me.m_bLetSokudenNhn = False

            '制御情報のひとつXLS_FAの編集中の可能性もあるので更新処理の前にグリッド確定しコントロールの内容もstrctに反映
            Me.CellUpdateFromEditor(btnF5)

            Me.Enabled = False

            ' The update log entry also records the slip number shown on screen.
            FK01.FK01_WriteOpeLog("修正", "売上No: " & txtDenNo.Text & ", 得意先コード: " & txtTokskCd.Text &
                                     ", 伝票日付: " & txtDenYmd.Text.Trim)

            '-------------------------------
            '   SpdBody　を　用途別バッファに転記
            '-------------------------------
            iRet = ReadSpdToList(sErr)
            If iRet <> 0 Then
                Exit Sub
            End If

            '-------------------------------
            '   エラーチェック　（戻り値＝0:OK -1:エラー）
            '-------------------------------
            iRet = Me.ErrCheck_2(focusCtl, focusRow, focusCol, sErr)
            If iRet <> 0 Then
                Exit Sub
            End If


            '-----------------------------------------------------------------------
            '　ヘッダー部の各コントロール値を　m_UriNew　に転記
            '-----------------------------------------------------------------------
            iRet = ReadHdControlsToStruct(sErr)
            If iRet <> 0 Then
                Exit Sub
            End If

            '-----------------------------------------------------------------------
            '　明細データーを、m_UriNewに追加し、合計値計算　【確定後ストラクチャ】
            '　                集計結果はm_UriNewに自動的に保持
            '-----------------------------------------------------------------------
            iRet = UpdateBdList(sErr)
            If iRet <> 0 Then
                Exit Sub
            End If

            '-----------------------------------------------------------------------
            '　都度締切の回収予定データの作成要否を決定
            '-----------------------------------------------------------------------
            If (m_UriNew.GENKAKE_FL = FKDef.genmGenKakeFl.Kake) AndAlso
               (m_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo) AndAlso
               (m_UriNew.KEIJO_FL = FKDef.genmKeijoFl.Sumi) Then

                '　都度締切の回収予定データの作成するケース

                With m_UriNew
                    ' The conditions for rebuilding collection schedule data use the new slip
                    ' values and the customer record, exactly as in the insert.
                    .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake

                    '回収方法マスタから回収方法レコードを検索するための
                    '「対象金額」をストラクに保持

                    '今回の売上金額:（必要なら売上税額を加算）
                    .GokeiKin_for_KaisyuYoteiData = m_BdTotal.KIN
                    ' Same lookup amount rule as the insert. For example, 10000 plus an outside
                    ' tax of 1000 looks up 11000.
                    If (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto) OrElse
                        (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto) Then
                        .GokeiKin_for_KaisyuYoteiData += txtZeiSum.Value.Value
                    End If

                    '該当「回収方法コード」かつ該当「対象金額」の
                    '回収方法レコードを検索し保持
                    Call .KaisyuMstRec.Initialize()
                    iRet = m_clsKaisyu.GetOneKaisyu(m_sKaisyuCd, m_UriNew.GokeiKin_for_KaisyuYoteiData, m_UriNew.KaisyuMstRec, sErr)
                    If iRet <> 0 Then
                        ' Only return code 15 replaces sErr with the detailed master-shortage
                        ' message. Any nonzero code aborts the update.
                        If iRet = 15 Then
                            '項目の整合性がとれていれば、たとえば【回収方法コード】がマスタにない場合
                            '項目エラーとして状況しているため、通常ここは通過しないが、
                            'システムの矛盾として詳細エラーを表示してやる
                            sErr = "回収・支払方法マスタのデータが不足しているため、" & vbNewLine &
                                   "都度締切の回収予定データを作成できません。" & vbNewLine &
                                   "（" & "回収方法コード[" & m_sKaisyuCd & "]　" &
                                    "対象金額[" & m_UriNew.GokeiKin_for_KaisyuYoteiData & "]）" & vbNewLine
                            '回収方法マスタから該当のデータが取り出せない場合
                            Dim sWk As String =
                                      vbNewLine & "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" & vbNewLine &
                                                  "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" & vbNewLine &
                                                  "範囲内になるデータが登録されているか確認して下さい。"
                            sErr &= sWk
                        End If
                        Exit Sub
                    End If
                End With

            Else

                '　都度締切の回収予定データの作成をしないケース
                With m_UriNew
                    ' The non-rebuild branch marks existing schedule data for deletion only and
                    ' clears the lookup amount and record.
                    .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
                    .GokeiKin_for_KaisyuYoteiData = 0
                    Call .KaisyuMstRec.Initialize()
                End With

            End If

            '-------------------------------------------------------------------------
            '営業日報データ確定済み・最締め済み・請求確定済み チェック
            '-------------------------------------------------------------------------
            '請求確定が先に行われている場合もここでエラー（売上先得意先に対するチェック）
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                Dim sKAKUTEI_YMD_DB = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim sKAKUTEI_YMD = txtSimeYmd.Text
                Dim sKAKUTEI_YMDmsg = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' Blocks the update when the saved billing confirmation date is on or after the
                ' entered closing date, with no option to continue.
                If sKAKUTEI_YMD_DB >= sKAKUTEI_YMD Then
                    sErr = sErr & sKAKUTEI_YMDmsg & "の請求確定済みのため、登録できません。"

                    Exit Sub
                End If
            End If

            ' 請求締日を越えた請求締日で入力された場合チェック
            ' ->起算日に請求締日を採用、そのため、指定された請求締日が先に行われた請求締日より
            '   過去日になると起算日が逆走してしまう
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                ' First pass: the saved billing closing date is compared with the slip's previous
                ' closing date, because changing an existing slip also affects the period it was
                ' first booked in.
                Dim sDB_SYM = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim sDB_UriSYM = Com06.Com06_99toDD(m_UriOld.SIME_YMD)
                Dim sDisp_UriSYM = Com06.ToYMDFormat(sDB_UriSYM, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                Dim sSIME_YMD2 = txtSimeYmd.Text
                Dim sSEIQ_SIM_YMD3 = CType(txtSimeYmd, FieldsEditorControl).DisplayText

                Select Case sDB_SYM
                    ' The previous closing date is after the last billing closing, so the old
                    ' period is still open and no warning is added.
                    Case Is < sDB_UriSYM '既に登録されている最新請求締日（請求書作成済）<表示されている締日

                    ' The message texts mirror the insert, but refer to the previous closing date
                    ' and end with a single line break. The blank line is added once after all
                    ' warnings.
                    Case Is = sDB_UriSYM
                        If m_Seqsk.SEIQ_FL = 1 Then
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済みです。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理を行って下さい。）" & vbNewLine
                            Else
                                sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済み、請求書発行済みです。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine
                            End If
                        Else
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済みです。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理を行って下さい。）" & vbNewLine
                            Else
                                sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済み、請求書未発行です。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理を行って下さい。）" & vbNewLine
                            End If

                        End If

                    ' The saved closing date is later than the slip's old one: the slip was
                    ' originally in a closed period.
                    Case Else
                        If m_Seqsk.SEK_PRN_FL = 0 Then
                            sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済みです。" & vbNewLine &
                                         "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理を行って下さい。）" & vbNewLine
                        Else
                            sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済みです。" & vbNewLine &
                                         "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine
                        End If

                End Select

                ' Second pass, only when the entered closing date differs from the previous one.
                ' The new period is checked the same way, so moving a slip between periods can
                ' warn about both.
                If sDB_UriSYM <> sSIME_YMD2 Then
                    Select Case sDB_SYM
                        Case Is < sSIME_YMD2 '既に登録されている最新請求締日（請求書作成済）<画面入力の締日

                        Case Is = sSIME_YMD2
                            If m_Seqsk.SEIQ_FL = 1 Then
                                If m_Seqsk.SEK_PRN_FL = 0 Then
                                    sMsgSeikyu = sMsgSeikyu & sSEIQ_SIM_YMD3 & "の請求締切済みです。" & vbNewLine &
                                                 "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理を行って下さい。）" & vbNewLine
                                Else
                                    sMsgSeikyu = sMsgSeikyu & sSEIQ_SIM_YMD3 & "の請求締切済み、請求書発行済みです。" & vbNewLine &
                                                 "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine
                                End If
                            Else
                                If m_Seqsk.SEK_PRN_FL = 0 Then
                                    sMsgSeikyu = sMsgSeikyu & sSEIQ_SIM_YMD3 & "の請求締切済みです。" & vbNewLine &
                                                 "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理を行って下さい。）" & vbNewLine
                                Else
                                    sMsgSeikyu = sMsgSeikyu & sSEIQ_SIM_YMD3 & "の請求締切済み、請求書未発行です。" & vbNewLine &
                                                 "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理を行って下さい。）" & vbNewLine
                                End If

                            End If

                        Case Else
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sMsgSeikyu = sMsgSeikyu & sSEIQ_SIM_YMD3 & "の請求締切済みです。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理を行って下さい。）" & vbNewLine
                            Else
                                sMsgSeikyu = sMsgSeikyu & sSEIQ_SIM_YMD3 & "の請求締切済みです。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sSEIQ_SIM_YMD3 & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine
                            End If

                    End Select

                    ' When either pass produced warnings and the closing date is changing, a first
                    ' line naming the old and new dates is put in front of them.
                    If sMsgSeikyu <> "" Then
                        sMsgSeikyu = "請求締日を" & sDisp_UriSYM & "から" & sSEIQ_SIM_YMD3 & "へ変更しようとしています。" & vbNewLine & sMsgSeikyu
                    End If
                End If

            End If

            ' Adds a blank line between the billing warnings and the transfer warning or final
            ' question.
            If sMsgSeikyu <> "" Then sMsgSeikyu = sMsgSeikyu & vbNewLine

            ' Warns when the stored slip has been transferred. The wording depends on
            ' FK01.gunyAKAKUROTENKI_KBN: either a reversal slip and a new slip are issued, or the
            ' user is told to correct the accounting data by hand.
            If m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                sMsgSeikyu = sMsgSeikyu & "転記済みのデータを更新しようとしています。" & vbNewLine &
                        If(FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari,
                           "（[はい]を選択した場合は修正前赤伝と修正後黒伝を発行します。）" & vbNewLine,
                           "（[はい]を選択した場合は会計データの修正もして下さい。）" & vbNewLine)

                sMsgSeikyu = sMsgSeikyu & vbNewLine
            End If
            ' No is the default here as well. Declining exits with an empty sErr, so the error
            ' path runs with a blank message.
            If sMsgSeikyu <> "" Then
                If MessageBox.Show(sMsgSeikyu & "この内容で更新してもよろしいですか？",
                   C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            Me.m_bLetSokudenNhn = False

            ' 即伝納品書印刷チェックボックスにチェックがあるか
            ' 通知されたことを記憶
            Me.m_bLetSokudenNhn = Me.chkSokuden_Nouhin.Checked

            '-----------------------------------------------------------------------
            '　同時出荷情報反映　（GokeiKin_for_KaisyuYoteiDataを事前にセットしておくこと）
            '   ※フラグにより機能します
            '-----------------------------------------------------------------------
            If FK01.gkinoURI_USE_DOJISIR Then
                '同時出荷情報反映対象の場合
                iRet = SetDoujiSirInfo(sErr)
                If iRet < 0 Then
                    Exit Sub
                End If
            End If

            ' The task type DataUpdate selects the update branch in the worker.
            With Me.m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataUpdate
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With

            Me.m_BgKick.Initialize()

            '非同期にて、更新処理を実行する
            Me.bgwKousin.RunWorkerAsync()
            ' Set only once the worker has started, so the Finally block skips the error path.
            bGirdToKousin = True

        Catch ex As Exception
            ' Same error text format as the insert: the exception message, then the class and
            ' method names.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErr = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & st.GetMethod().Name
            Exit Sub

        Finally
            ' The error path uses the task type DataUpdate, so the error result matches the
            ' requested operation.
            If bGirdToKousin = False Then
                With Me.m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate
                    .Result = bgKousinResult.Err
                    .ErrMsg = sErr
                    .FocusRow = focusRow
                    .FocusCol = focusCol
                    .FocusCtl = focusCtl
                End With
                SubAfterKousinBtn()

            End If
        End Try
    End Sub

    ''' <summary>
    ''' Update path used for bulk consumption tax input. It uses its own grid and struct readers and
    ''' skips ErrCheck_2, the header read, the detail totals, the shipping link and the delivery
    ''' note print request.
    ''' </summary>
    Private Sub SubDataUpdate_IkkatuZei()
        Dim sErr As String = ""
        Dim iRet As Integer
        Dim sMsgSeikyu As String = ""
        Dim focusCtl As Control = Nothing
        Dim focusRow As Integer = -1
        Dim focusCol As Integer = -1
        Dim bGirdToKousin As Boolean = False

        Try
            ' The delivery note print flag is only cleared here; this path never sets it from the
            ' checkbox.
            Me.m_bLetSokudenNhn = False

            '制御情報のひとつXLS_FAの編集中の可能性もあるので更新処理の前にグリッド確定しコントロールの内容もstrctに反映
            Me.CellUpdateFromEditor(btnF5)

            Me.Enabled = False

            '一括消費税チェック入力のため
            '-------------------------------
            '   SpdBody　を　用途別バッファに転記
            '-------------------------------
            iRet = ReadSpdToList_IkkatuZei(sErr)
            If iRet <> 0 Then
                Exit Sub
            End If

            '一括消費税チェック入力のため
            '-------------------------------
            '   欄外のコントロール値を用途別構造体及びコレクションに反映
            '-------------------------------
            iRet = Me.UpdateUriNewStruct_IkkatuZei(sErr)
            If iRet <> 0 Then
                Exit Sub
            End If

            '一括消費税チェック入力のため
            '-----------------------------------------------------------------------
            '　都度締切の回収予定データの作成をしないケース
            '-----------------------------------------------------------------------
            With m_UriNew
                ' None, where the other two paths use ReMake or DeleteOnly, together with a zero
                ' amount and a cleared record. This path leaves collection schedule data untouched
                ' whatever the customer's closing type is.
                .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.None
                .GokeiKin_for_KaisyuYoteiData = 0
                Call .KaisyuMstRec.Initialize()
            End With

            '-------------------------------------------------------------------------
            '営業日報データ確定済み・最締め済み・請求確定済み チェック
            '-------------------------------------------------------------------------
            '請求確定が先に行われている場合もここでエラー（売上先得意先に対するチェック）
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                Dim sKAKUTEI_YMD_DB = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim sKAKUTEI_YMD = txtSimeYmd.Text
                Dim sKAKUTEI_YMDmsg = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' The same hard stop as the other paths when the billing confirmation date is on
                ' or after the entered closing date.
                If sKAKUTEI_YMD_DB >= sKAKUTEI_YMD Then
                    sErr = sErr & sKAKUTEI_YMDmsg & "の請求確定済みのため、登録できません。"

                    Exit Sub
                End If
            End If

            ' 請求締日を越えた請求締日で入力された場合チェック
            ' ->起算日に請求締日を採用、そのため、指定された請求締日が先に行われた請求締日より
            '   過去日になると起算日が逆走してしまう
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                ' Only the slip's previous closing date is checked against the saved billing
                ' closing date. There is no second pass for a changed closing date, since this
                ' path leaves the closing date as it was.
                Dim sDB_SYM = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim sDB_UriSYM = Com06.Com06_99toDD(Me.m_UriOld.SIME_YMD)
                Dim sDisp_UriSYM = Com06.ToYMDFormat(sDB_UriSYM, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                Select Case sDB_SYM
                    ' The old period is still open, so no warning is added.
                    Case Is < sDB_UriSYM '既に登録されている最新請求締日（請求書作成済）<表示されている締日

                    ' Same message choices as the normal update, based on SEIQ_FL and SEK_PRN_FL.
                    Case Is = sDB_UriSYM
                        If m_Seqsk.SEIQ_FL = 1 Then
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済みです。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理を行って下さい。）" & vbNewLine
                            Else
                                sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済み、請求書発行済みです。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine
                            End If
                        Else
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済みです。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理を行って下さい。）" & vbNewLine
                            Else
                                sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済み、請求書未発行です。" & vbNewLine &
                                             "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理を行って下さい。）" & vbNewLine
                            End If

                        End If

                    ' The saved closing date is later than the slip's previous one, so the slip
                    ' sits in a period already closed.
                    Case Else
                        If m_Seqsk.SEK_PRN_FL = 0 Then
                            sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済みです。" & vbNewLine &
                                         "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理を行って下さい。）" & vbNewLine
                        Else
                            sMsgSeikyu = sMsgSeikyu & sDisp_UriSYM & "の請求締切済みです。" & vbNewLine &
                                         "（[はい]を押下した場合は、再度" & sDisp_UriSYM & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine
                        End If

                End Select

            End If

            ' A blank line is added only when billing warnings exist, which keeps them apart from
            ' the transfer warning.
            If sMsgSeikyu <> "" Then sMsgSeikyu = sMsgSeikyu & vbNewLine

            ' A transferred slip gets the same warning as the normal update, with wording chosen
            ' by FK01.gunyAKAKUROTENKI_KBN.
            If m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                sMsgSeikyu = sMsgSeikyu & "転記済みのデータを更新しようとしています。" & vbNewLine &
                        If(FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari,
                           "（[はい]を選択した場合は修正前赤伝と修正後黒伝を発行します。）" & vbNewLine,
                           "（[はい]を選択した場合は会計データの修正もして下さい。）" & vbNewLine)

                sMsgSeikyu = sMsgSeikyu & vbNewLine
            End If
            ' The confirmation is shown only when some warning exists. No is the default button.
            If sMsgSeikyu <> "" Then
                If MessageBox.Show(sMsgSeikyu & "この内容で更新してもよろしいですか？",
                   C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            ' The task type DataUpdate_IkkatuZei tells the worker to run the bulk-tax update
            ' rather than a full update.
            With Me.m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataUpdate_IkkatuZei
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With

            Me.m_BgKick.Initialize()

            '非同期にて、更新処理を実行する
            Me.bgwKousin.RunWorkerAsync()

            ' The flag is set only after the worker has started, so the Finally block skips the
            ' error path.
            bGirdToKousin = True

        Catch ex As Exception
            ' The exception is turned into the error message. The Finally block then reports it
            ' through m_BgKousin.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErr = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & st.GetMethod().Name
            Exit Sub

        Finally
            ' Early exits and exceptions are reported with the bulk-tax task type, the message and
            ' the focus values. Those values stay at their defaults on this path, because
            ' ErrCheck_2 is not called here.
            If bGirdToKousin = False Then
                With Me.m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate_IkkatuZei
                    .Result = bgKousinResult.Err
                    .ErrMsg = sErr
                    .FocusRow = focusRow
                    .FocusCol = focusCol
                    .FocusCtl = focusCtl
                End With
                SubAfterKousinBtn()

            End If
        End Try

    End Sub

End Class
