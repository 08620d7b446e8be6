' Handles deletion of a sales slip from this form, a second deletion path for bulk tax change, and
' copying the header screen fields into the new-record structure. Each delete routine marks
' m_UriOld for deletion and builds warning text from the billing-customer state in m_Seqsk and the
' slip's transfer flag. It then asks the user to confirm, fills m_BgKousin, clears m_BgKick and
' starts bgwKousin to do the work in the background. Any exit before the worker starts goes
' through a Finally block, which writes an error result into m_BgKousin and calls
' SubAfterKousinBtn; this covers cancel, failed checks and exceptions. ReadHdControlsToStruct
' fills m_UriNew from controls and cached master data, choosing add or update by m_Mode.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports System.Drawing
Imports FarPoint.Win.Spread
Imports System.ComponentModel

Partial Public Class FRM_D11_001

    Inherits FRM_COM01_001

#Region "■■■【共通】■■■"

    '==========================================================
    ' ********************** ↓↓↓ 各状態 ↓↓↓ **********************
    '----------------------------------------------------------
    '状態
    '----------------------------------------------------------

    '----------------------------------------------------------
    '遷移対象データ
    '----------------------------------------------------------

    '----------------------------------------------------------
    '電票更新用
    '----------------------------------------------------------

    '----------------------------------------------------------
    '得意先
    '----------------------------------------------------------

    '----------------------------------------------------------
    '請求先
    '----------------------------------------------------------

    '----------------------------------------------------------
    '担当
    '----------------------------------------------------------
    '----------------------------------------------------------
    '削除時同時削除仕入データ番号
    '----------------------------------------------------------
    '----------------------------------------------------------
    '速伝で、ID1は上書き中、ID2は新規or上書き、の場合TRUE
    '----------------------------------------------------------
#End Region

    '==========================================================
    ' ********************** ↓↓↓ 更新処理 ↓↓↓ **********************
    '----------------------------------------------------------
    '更新状況保持
    '----------------------------------------------------------

    '----------------------------------------------------------
    ' キック判定後に更新中断する項目のクリア
    '----------------------------------------------------------

    '==========================================================
    ' ************************* データ削除ボタン *************************
    '----------------------------------------------------------
    Private Sub SubDataDelete()
        '----------------------------------------------------------
        'SQLエラー発生時にセットするエラーメッセージ
        '----------------------------------------------------------
        Dim sERR_MSG As String = ""
        '----------------------------------------------------------
        'SQL発行時の中間退避場所（ステータス）
        '----------------------------------------------------------
        Dim iStatus As Integer
        '----------------------------------------------------------
        '警告メッセージ
        '----------------------------------------------------------
        Dim sKeikokuMsg As String = ""
        '----------------------------------------------------------
        'フォーカス設定用
        '----------------------------------------------------------
        Dim oFOCUS_CTL As Control = Nothing
        ' The focus row, column and the control above are never changed in this method, so the
        ' error path always reports row and column -1 and no control.
        Dim iFOCUS_ROW As Integer = -1
        Dim iFOCUS_COL As Integer = -1
        ' bBg turns True only after the background worker has been started; the Finally block uses
        ' it to tell a handed-off run from every other exit (cancel, check failure, lookup failure
        ' or exception).
        Dim bBg As Boolean = False

        Try
            ' Cleared at the start of every delete attempt, before any check can exit.
            m_bLetSokudenNhn = False
            '----------------------------------------------------------
            '(1)その他事前チェック処理
            '----------------------------------------------------------
            '更新ボタン等制御
            Me.Enabled = False
            '操作ログ出力
            FK01_WriteOpeLog("削除", "売上No: " & txtDenNo.Text & ", 得意先コード: " & txtTokskCd.Text & _
                                                          ", 伝票日付: " & txtDenYmd.Text.Trim)

            '----------------------------------------------------------
            '(2)削除データ設定
            '----------------------------------------------------------
            '更新対象が存在する場合、画面にコントロール、コントロールの内容を
            '更新対象変数に格納し、スプレッド部から更新対象変数にレコードの格納
            '（変数はあらかじめ対象の構造体で宣言しておく）
            '********** 売上ヘッダー部 **********
            m_UriOld.KousinSiji = CLS_D11_Uri.enmKouSiji.Del

            '同時削除仕入データ番号取得
            ReDim m_DoujiDeleteSirDataNo(0)
            ' Collects the distinct non-zero purchase data numbers referenced by the detail rows
            ' into m_DoujiDeleteSirDataNo. Slot 0 is the placeholder left by the ReDim above, and
            ' real entries start at index 1. For example, detail values 5, 5, 0, 7 give an array
            ' of length 3 with 5 and 7 in slots 1 and 2: the second 5 is found as already read and
            ' 0 is skipped.
            For ii As Integer = 0 To m_UriOld.Bd.Count - 1
                If m_UriOld.Bd(ii).SIR_DATA_NO <> 0 Then
                    '読込済みチェック
                    Dim bYetRead As Boolean = False
                    ' The duplicate scan starts at 1 so the placeholder slot is never compared;
                    ' while only the placeholder exists the loop body does not run.
                    For jj As Integer = 1 To m_DoujiDeleteSirDataNo.Length - 1
                        If m_DoujiDeleteSirDataNo(jj) = m_UriOld.Bd(ii).SIR_DATA_NO Then
                            bYetRead = True
                            Exit For
                        End If
                    Next

                    If bYetRead = False Then
                        ' Each distinct number is looked up once, and the status decides whether
                        ' it is kept, skipped, or ends the whole delete.
                        iStatus = Seek_D31_SIR_HD_2(m_UriOld.Bd(ii).SIR_DATA_NO, sERR_MSG)
                        Select Case iStatus
                            ' Not found: the number is not added and the loop carries on, with no
                            ' message set.
                            Case Com01Def.Com01Err.Inv
                                'この場合エラーメッセージはセットせず正常終了とする。
                            Case Com01Def.Com01Err.Ok
                                ' Grows the array by one element; the new last index equals the
                                ' old length, which is where the number is stored.
                                ReDim Preserve m_DoujiDeleteSirDataNo(m_DoujiDeleteSirDataNo.Length)
                                m_DoujiDeleteSirDataNo(m_DoujiDeleteSirDataNo.Length - 1) = m_UriOld.Bd(ii).SIR_DATA_NO
                            Case Else
                                ' Any other status leaves before the confirmation prompt, and the
                                ' Finally block reports whatever is in sERR_MSG as an error
                                ' result.
                                Exit Sub
                        End Select
                    End If
                End If
            Next

            '(1.1)【納品書発行済み】
            If m_UriOld.DEN_FL = 1 Then
                ' Warnings are appended to sKeikokuMsg and only shown together in the final
                ' confirmation; they do not stop the delete by themselves.
                sKeikokuMsg = sKeikokuMsg & "納品書発行済みですので、通常は削除すべきではありません。" & ControlChars.NewLine & ControlChars.NewLine
            End If

            '(1.2)【請求締切済み】
            '========================================
            '請求日と比較
            '========================================
            '請求確定日
            '請求確定日が入っている場合
            '請求確定前チェック
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                ' The converted confirmed-billing date is compared as a string with the closing
                ' date typed on screen, so the comparison follows the character order of the two
                ' strings.
                Dim sKakuteiYmd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim sSimeYmd As String = txtSimeYmd.Text
                Dim sSimeYmdDisp As String = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                ' Unlike the warnings, this is a hard stop: billing confirmed on or after the
                ' screen's closing date ends the delete, and the message goes to the Finally
                ' block.
                If sKakuteiYmd >= sSimeYmd Then
                    sERR_MSG = sERR_MSG & sSimeYmdDisp & "の請求確定済みのため、登録できません。"
                    Exit Sub
                End If
            End If
            '請求締日
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                '４ケタに変換
                Dim tsi_ymd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                ' Here the slip's stored closing date from m_UriOld is used, not the screen field
                ' used by the confirmed-date check above.
                Dim dt_ymd As String = Com06.Com06_99toDD(m_UriOld.SIME_YMD)
                '「/」編集を付加
                Dim s_ymd As String = Com06.ToYMDFormat(dt_ymd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                ' Compares the customer's billing closing date with the slip's: earlier adds
                ' nothing, equal picks a message from SEIQ_FL and SEK_PRN_FL, later picks one from
                ' SEK_PRN_FL only.
                Select Case tsi_ymd
                    Case Is < dt_ymd
                        '20100730請求確定日を締日と勘違いしている（tsi_ymd＜dt_ymd）？
                    Case dt_ymd
                        '請求締切中のデータ(vb)
                        If m_Seqsk.SEIQ_FL = 1 Then
                            ' With SEIQ_FL 1, SEK_PRN_FL 0 asks only for re-running the closing,
                            ' while any other value also asks for reissuing the invoice.
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                              & "の請求締切処理を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                            Else
                                sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済み、請求書発行済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                              & "の請求締切処理及び請求書発行を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                            End If
                        Else
                            ' When SEIQ_FL is not 1, a non-zero SEK_PRN_FL changes the wording but
                            ' still asks only for re-running the closing, not for reissuing.
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                              & "の請求締切処理を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                            Else
                                sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済み、請求書未発行です。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                              & "の請求締切処理を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                            End If
                        End If
                    ' Billing closing date later than the slip's: the two branches differ only in
                    ' whether invoice reissue is also requested.
                    Case Is > dt_ymd
                        If m_Seqsk.SEK_PRN_FL = 0 Then
                            sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                          & "の請求締切処理を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                        Else
                            sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                          & "の請求締切処理及び請求書発行を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                        End If
                End Select
            End If

            '(1.3)【赤黒伝票】
            If m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                ' For an already transferred slip, the added line depends on the global red-black
                ' setting: with it on, a reversing slip is announced, otherwise the user is told
                ' to delete the accounting data as well.
                sKeikokuMsg = sKeikokuMsg & "転記済みのデータを削除しようとしています。" & ControlChars.NewLine
                If gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    sKeikokuMsg = sKeikokuMsg & "（[はい]を選択した場合は削除前赤伝を発行します。）" & ControlChars.NewLine
                Else
                    sKeikokuMsg = sKeikokuMsg & "（[はい]を選択した場合は会計データの削除もして下さい。）" & ControlChars.NewLine
                End If
                ' The blank line separates this block from the question appended at the prompt.
                sKeikokuMsg = sKeikokuMsg & ControlChars.NewLine
            End If

            ' All collected warnings precede the question, and with no warnings only the question
            ' is shown. Button2 (No) is the default, so pressing Enter cancels.
            If System.Windows.Forms.MessageBox.Show(sKeikokuMsg & "この伝票を削除してもよろしいですか？", _
                                                    C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                ' Declining exits with bBg still False and sERR_MSG empty, so the Finally block
                ' records an error result with an empty message.
                Exit Sub
            End If
            'Bg処理開始セット
            With m_BgKousin
                ' Initialize clears the previous run's state before the task type and maintenance
                ' timestamp are set; the timestamp is taken via gcnnMain.GetSvrTime.
                .Initialize()
                .TaskType = bgKousinType.DataDelete
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With
            '更新キック判定クリア
            m_BgKick.Initialize()

            ' Starts the background worker; if it is already busy, RunWorkerAsync throws
            ' InvalidOperationException, which the Catch turns into an error result.
            bgwKousin.RunWorkerAsync()

            ' Set only after the worker starts, so from here the background path owns completion
            ' and the Finally block does nothing.
            bBg = True

        Catch ex As Exception
            ' A trace created here has this method as frame 0, so the message names this class and
            ' method.
            Dim sTrace As New System.Diagnostics.StackTrace
            '呼び出し元の関数を表示
            Dim sf As System.Diagnostics.StackFrame = sTrace.GetFrame(0)
            sERR_MSG = ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
                       sf.GetMethod.ReflectedType.ToString & ControlChars.NewLine & _
                       sf.GetMethod.Name
        Finally
            '途中終了だったらエラーの巻き戻し処理を行う
            If bBg = False Then
                ' Every exit that did not start the worker records an error result in m_BgKousin,
                ' passes along the message and focus values, and calls SubAfterKousinBtn directly.
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataDelete
                    .Result = bgKousinResult.Err
                    .ErrMsg = sERR_MSG
                    .FocusRow = iFOCUS_ROW
                    .FocusCol = iFOCUS_COL
                    .FocusCtl = oFOCUS_CTL
                End With
                SubAfterKousinBtn()
            End If
        End Try

    End Sub

    '==========================================================
    ' ************************* データ一括税変更ボタン *************************
    '----------------------------------------------------------
    '2013/3/20追加
    '----------------------------------------------------------
    Private Sub SubDataDelete_IkkatuZei()
        '----------------------------------------------------------
        'SQLエラー発生時にセットするエラーメッセージ
        '----------------------------------------------------------
        Dim sERR_MSG As String = ""
        '----------------------------------------------------------
        '警告メッセージ
        '----------------------------------------------------------
        Dim sKeikokuMsg As String = ""
        '----------------------------------------------------------
        'フォーカス設定用
        '----------------------------------------------------------
        Dim oFOCUS_CTL As Control = Nothing
        ' Same focus defaults and bBg flag as the delete routine; only bBg changes before the
        ' Finally block.
        Dim iFOCUS_ROW As Integer = -1
        Dim iFOCUS_COL As Integer = -1
        Dim bBg As Boolean = False

        Try
            ' Same flow as SubDataDelete but without the operation log, the purchase-number
            ' collection and the delivery-note warning; it also passes a different task type to
            ' the worker.
            m_bLetSokudenNhn = False
            '----------------------------------------------------------
            '(1)その他事前チェック処理
            '----------------------------------------------------------
            '更新ボタン等制御
            Me.Enabled = False
            '----------------------------------------------------------
            '(2)データ一括税変更データ設定
            '----------------------------------------------------------
            '更新対象が存在する場合、画面にコントロール、コントロールの内容を
            '更新対象変数に格納し、スプレッド部から更新対象変数にレコードの格納
            '（変数はあらかじめ対象の構造体で宣言しておく）
            '********** 売上ヘッダー部 **********
            m_UriOld.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
            '========================================
            '請求日と比較
            '========================================
            '請求確定日
            '請求確定日が入っている場合
            '請求確定前チェック
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                Dim sKakuteiYmd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim sSimeYmd As String = txtSimeYmd.Text
                Dim sSimeYmdDisp As String = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                ' Same hard stop as in SubDataDelete: it sets the message and leaves, and the
                ' Finally block reports it.
                If sKakuteiYmd >= sSimeYmd Then
                    sERR_MSG = sERR_MSG & sSimeYmdDisp & "の請求確定済みのため、登録できません。"
                    Exit Sub
                End If
            End If
            '請求締日
            '---------------------------------------------------------------------------------------------------
            'DBの請求テーブル(FK02XX_RDB.SEIQ_TBL)の"確定前締処理日付"（SEIQ_KAKUTEI_YMD)は、
            '請求確定処理が行われるまで"YYYYMMDD"(8桁)フォーマットにならないはず。
            '---------------------------------------------------------------------------------------------------
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                '４ケタに変換
                Dim tsi_ymd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                ' Closing dates are compared exactly as in SubDataDelete, so the warning texts
                ' match case for case.
                Dim dt_ymd As String = Com06.Com06_99toDD(m_UriOld.SIME_YMD)
                '「/」編集を付加
                Dim s_ymd As String = Com06.ToYMDFormat(dt_ymd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                Select Case tsi_ymd
                    Case Is < dt_ymd
                        '20100730請求確定日を締日と勘違いしている（tsi_ymd＜dt_ymd）？

                    Case dt_ymd
                        '請求締切中のデータ(vb)
                        If m_Seqsk.SEIQ_FL = 1 Then
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                              & "の請求締切処理を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                            Else
                                sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済み、請求書発行済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                              & "の請求締切処理及び請求書発行を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                            End If
                        Else
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                              & "の請求締切処理を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                            Else
                                sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済み、請求書未発行です。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                              & "の請求締切処理を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                            End If
                        End If
                    Case Is > dt_ymd
                        If m_Seqsk.SEK_PRN_FL = 0 Then
                            sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                          & "の請求締切処理を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                        Else
                            sKeikokuMsg = sKeikokuMsg & s_ymd & "の請求締切済みです。" & ControlChars.NewLine & "（[はい]を押下した場合は、再度" & s_ymd _
                                          & "の請求締切処理及び請求書発行を行って下さい。）" & ControlChars.NewLine & ControlChars.NewLine
                        End If
                End Select
            End If
            '赤黒伝票
            If m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                ' The transfer warning is built the same way as in the delete routine.
                sKeikokuMsg = sKeikokuMsg & "転記済みのデータを削除しようとしています。" & ControlChars.NewLine
                If gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    sKeikokuMsg = sKeikokuMsg & "（[はい]を選択した場合は削除前赤伝を発行します。）" & ControlChars.NewLine
                Else
                    sKeikokuMsg = sKeikokuMsg & "（[はい]を選択した場合は会計データの削除もして下さい。）" & ControlChars.NewLine
                End If
                sKeikokuMsg = sKeikokuMsg & ControlChars.NewLine
            End If

            ' Same confirmation text as a plain delete, with No as the default button.
            If System.Windows.Forms.MessageBox.Show(sKeikokuMsg & "この伝票を削除してもよろしいですか？", _
                                                    C_GAMEN_NAME, MessageBoxButtons.YesNo, _
                                                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
            'Bg処理開始セット
            With m_BgKousin
                .Initialize()
                ' This task type is the only worker setting that differs from a plain delete.
                .TaskType = bgKousinType.DataDelete_IkkatuZei
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With
            '更新キック判定クリア
            m_BgKick.Initialize()

            ' If the worker is busy, the exception lands in the Catch and the Finally block
            ' reports it under the DataDelete_IkkatuZei task type.
            bgwKousin.RunWorkerAsync()

            bBg = True

        Catch ex As Exception
            Dim sTrace As New System.Diagnostics.StackTrace
            '呼び出し元の関数を表示
            Dim sf As System.Diagnostics.StackFrame = sTrace.GetFrame(0)
            sERR_MSG = ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
                       sf.GetMethod.ReflectedType.ToString & ControlChars.NewLine & _
                       sf.GetMethod.Name
        Finally
            '途中終了だったらエラーの巻き戻し処理を行う
            If bBg = False Then
                With m_BgKousin
                    .Initialize()
                    ' The error result keeps this routine's task type rather than DataDelete.
                    .TaskType = bgKousinType.DataDelete_IkkatuZei
                    .Result = bgKousinResult.Err
                    .ErrMsg = sERR_MSG
                    .FocusRow = iFOCUS_ROW
                    .FocusCol = iFOCUS_COL
                    .FocusCtl = oFOCUS_CTL
                End With
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

    '==========================================================
    ' ************************* 登録更新中PG専用各種ロード *************************
    '----------------------------------------------------------
    '画面の制御項目すべてを対象データに使用する構造体にセットする
    '----------------------------------------------------------
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer

        ' Starts as -255 and becomes Com01Err.Ok only after every field has been copied, so both a
        ' settlement-date failure and an exception return -255.
        Dim iRtn As Integer = -255

        Try
            ' Cleared first, so callers see an empty message on success and on any date failure
            ' other than -100.
            PO_ErrMsg = ""

            Dim iStatus As Integer
            '********** 売上ヘッダー部 **********
            With m_UriNew

                .KAISYA_CD = gstrKaiCd

                '決算日付取得
                iStatus = FK01_CalcKessanYmd(Me.txtDenYmd.Text, .SETL_YMD)
                ' Only status -100 gets a user message; any other failure returns -255 with
                ' PO_ErrMsg left empty.
                If iStatus <> Com01Def.Com01Err.Ok Then
                    If iStatus = -100 Then
                        PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & ControlChars.NewLine & _
                                    "売上日に入力することはできません。"
                    Else
                        '決算日取得NG
                    End If
                    Return iRtn
                End If

                '月度取得
                FK01_CalcMonSimYmd(Me.txtDenYmd.Text, .MON_SIMYMD)

                ' Most header fields are copied from text boxes as typed. The values taken from
                ' m_Seqsk, m_Target, m_Tanto and m_Toksk are used as they stand, so these must
                ' already be loaded.
                .DEN_YMD = Me.txtDenYmd.Text                                  '伝票日付
                .HAIT_YMD = Me.txtHaitYmd.Text                                '配達日
                .TIKU_CD = Me.txtTikuCd.Text                                  'コース番号
                .SEQSK_CD = m_Seqsk.CD.Trim                              '請求先得意先コード
                .TOKSK_CD = txtTokskCd.Text                                   '得意先コード
                .TOKSK_NM1 = txtTokskNm1.Text                                 '得意先コード名１
                .TOKSK_NM2 = txtTokskNm2.Text                                 '得意先コード名２
                .GOTANTOU = txtGotantou.Text                                  '御担当
                .GENKAKE_FL = m_Target.GENKAKE_FL                             '現掛売区分
                .TAX_PROC_FL = m_Target.TAX_PROC_FL        '税入力区分
                .JDATA_NO = m_Target.JDATA_NO                                 '受注データ番号
                .JYU_NO = Me.txtJyuNo.Text                                    '元受注番号
                .TOKSK_TNO = Me.txtTokskTno.Text                              '得意先追加番号
                .TAN_CD = Me.txtTanCd.Text                                    '担当コード
                .BUKA_CD = m_Tanto.BUKA_CD                                    '部課コード
                .JIGYOU_CD = m_Tanto.JIGYOU_CD                                '事業所コード
                .KENMEI = Me.txtKenmei.Text                                   '件名
                .NOUNYU_CD = Me.txtNounyuCd.Text                              '納入先コード
                .NOUNYU_NM1 = Me.txtNounyuNm1.Text                            '納入先名１
                .NOUNYU_NM2 = Me.txtNounyuNm2.Text                            '納入先名２
                .POST_NO = Me.txtPostNo.Text                                  '郵便番号
                .ADR1 = Me.txtAdr1.Text                                       '住所１
                .ADR2 = Me.txtAdr2.Text                                       '住所２
                .TELNO = Me.txtTelNo.Text                                     '電話番号
                ' The screen closing date is converted with Com06_DDto99 before storing, whereas
                ' the delete checks convert stored dates with Com06_99toDD for comparison.
                .SIME_YMD = Com06.Com06_DDto99(Me.txtSimeYmd.Text)            '締め日
                ' A checked box maps to Sumi; an unchecked box maps to Mi.
                If Me.chkKeijoFl.Checked = True Then
                    .KEIJO_FL = FKDef.genmKeijoFl.Sumi
                Else
                    .KEIJO_FL = FKDef.genmKeijoFl.Mi
                End If
                .TEKI_CD = Me.txtTekiCd.Text                                  '摘要コード
                .TEKI_NM1 = Me.txtTekiNm1.Text                                '摘要名１
                .TEKI_NM2 = Me.txtTekiNm2.Text                                '摘要名２
                .MEMO = m_Target.MEMO                                         '社内メモ
                ' The issued flag is reset to 0 for both added and edited slips.
                .DEN_FL = 0                                                   '伝票発行済区分
                .INPMAN = gstrInpMan                                          '入力者名
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL                              '金額端数区分
                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL                              '消費税端数区分
                .TIKU_NM = Me.lblTikuNm.Text                             '地区名称(登録時不要だが表示時の再取得を防ぐためキープ)
                .TOKSK_RM = m_Toksk.RM                                          '得意先略式名称(登録時不要だが表示時の再取得を防ぐためキープ)
                .TAN_RM = Me.lblTanRm.Text                             '担当略式名称(登録時不要だが表示時の再取得を防ぐためキープ)
                .JIGYOU_RM = Me.lblJigyouRm.Text                   '事業所略称(登録時不要だが表示時の再取得を防ぐためキープ)

                ' Only Add_2 and Edit_2 are handled; under any other mode DATA_NO, DEN_NO,
                ' TENSO_FL, SEIQ_FL and KousinSiji keep whatever m_UriNew already held.
                Select Case m_Mode
                    ' For a new slip the slip number comes from CInt of the screen text, so
                    ' non-numeric input throws and ends in the Catch with -255.
                    Case MyMode.Add_2
                        'データ番号
                        .DATA_NO = 0
                        ''伝票番号
                        .DEN_NO = CInt(txtDenNo.Text)
                        .TENSO_FL = FKDef.genmTensoFl.Mi
                        .SEIQ_FL = 0
                        '更新指示
                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                    ' Editing keeps the existing data and slip numbers from m_UriOld.
                    Case MyMode.Edit_2
                        'データ番号はそのまま
                        .DATA_NO = m_UriOld.DATA_NO
                        '伝票番号変更なし
                        .DEN_NO = m_UriOld.DEN_NO

                        ' With red-black issuing on, an already transferred slip becomes Henko; in
                        ' every other case the old transfer flag is kept.
                        If gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari AndAlso m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                            '赤黒伝票発行でかつ、以前すでに転送されていた伝票の場合、転送フラグは変更
                            .TENSO_FL = FKDef.genmTensoFl.Henko
                        Else
                            .TENSO_FL = m_UriOld.TENSO_FL
                        End If

                        ' The billing flag is reset to 0 on edit, as on add.
                        .SEIQ_FL = 0

                        '更新指示
                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                End Select
            End With

            ' Reached only when no exception occurred and the settlement-date lookup succeeded.
            iRtn = Com01Def.Com01Err.Ok

        Catch ex As Exception

            ' Frame 0 again refers to this function, so the message names it and its class.
            Dim sTrace As New System.Diagnostics.StackTrace
            '呼び出し元の関数を表示
            Dim sf As System.Diagnostics.StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
                       sf.GetMethod.ReflectedType.ToString & ControlChars.NewLine & _
                       sf.GetMethod.Name

        End Try

        ' Shared exit for the success and exception paths; the date-failure path returns earlier
        ' with the same -255.
        Return iRtn

    End Function

End Class
