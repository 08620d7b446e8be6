' Saves or deletes the order slip shown on this entry screen and prepares its header data for
' saving. SubDataUpdate moves the spread and header controls into m_JyuNew, validates them, checks
' stock for each allocation, writes the operation log, chooses the simultaneous-purchase mode and
' starts bgwKousin. SubDataDelete marks m_JyuOld for deletion, gathers the purchase history
' numbers tied to its lines, asks for confirmation and starts the same worker. Both disable the
' form first. If the worker is never started, their Finally block fills m_BgKousin with an error
' result and focus target and passes it to SubAfterKousinBtn.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports FarPoint.CalcEngine
Imports GrapeCity.Win.Editors
Imports GrapeCity.Spreadsheet
Imports CustomSpreadColumn
Imports System.IO
Imports System.ComponentModel

Imports MiteRio.FK01

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' データの更新処理（コマンドボタン「更新」処理）【D06受注】
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubDataUpdate()

        ' These locals carry the failure details that the Finally block copies into m_BgKousin; -1
        ' in errRow/errCol means no spread cell to focus.
        Dim strErrMsg As String
        Dim ret As Integer
        Dim strConfirmMsg As String
        Dim errCtrl As Control
        Dim errRow As Integer = -1
        Dim errCol As Integer = -1
        ' Becomes True only after RunWorkerAsync is called, so every Exit Sub goes through Finally
        ' as an error, including the user answering No. In that case strErrMsg is empty.
        Dim bAfterFalse As Boolean

        Try

            strErrMsg = ""
            strConfirmMsg = ""
            errCtrl = Nothing
            bAfterFalse = False

            ' Cleared on each attempt and taken from the checkbox only after all checks pass, so a
            ' failed attempt leaves it False.
            m_bLetSokudenSyukko = False

            _simultaneousShipType = DoujiHtuType.None

            '「更新」ボタンが押されたばかりのポップアップエディタの内容を反映する。
            Call CellUpdateFromEditor(btnF5)

            ' The form stays disabled while checks run. Only the stock warning dialog below
            ' enables it briefly.
            Me.Enabled = False

            'Spreadからオブジェクトへのデータ読込み（Spreadエラーのチェック）
            ret = ReadSpdToList(strErrMsg)
            ' Each step returns 0 on success. A nonzero result leaves with the message the step
            ' wrote into strErrMsg, and Finally reports it.
            If (ret <> 0) Then
                Exit Sub
            End If

            ' ********
            ' エラーチェック開始
            ret = ErrCheck_2(errCtrl, errRow, errCol, strErrMsg)
            ' ErrCheck_2 also fills errCtrl, errRow and errCol, so the error report can put focus
            ' on the offending control or cell.
            If (ret <> 0) Then
                Exit Sub
            End If

            ' コントロールから、構造体（or データベースの値）への内容の移し替え
            ret = ReadHdControlsToStruct(strErrMsg)
            If (ret <> 0) Then
                Exit Sub
            End If

            ' 明細の内容の抽出
            ret = UpdateBdList(strErrMsg)
            If (ret <> 0) Then
                Exit Sub
            End If

            ' 売上入力では在庫の引当てが最初に入るタイミングであり、
            ' ここでの入力データのエラーチェックはない。
            ret = ReadZaikoHikiateToList(strErrMsg, False)
            ' The second argument is False here and True in SubDataDelete.
            If (ret <> 0) Then
                Exit Sub
            End If

            ' ********
            '   在庫チェックの実施
            ' HikiateZaikoに入っているものを取り出し、チェックを行う
            If (gunyCHECK_ZAIKO <> genmCheck3Type.Nasi) Then
                ' The checked-stock list is reset to a single element before each run of the loop.
                ReDim m_ZaikoChecked(0)
                ' Allocations already marked Del are skipped. The others are checked by delivery
                ' date, warehouse, item and the four size values.
                For ii As Integer = 0 To m_JyuNew.HikiateZaiko.Count - 1
                    ' 削除（「在庫数ゼロ」）になっていたらチェックは不要
                    If (m_JyuNew.HikiateZaiko(ii).KousinSiji <> CLS_D06_Jyu.enmKouSiji.Del) Then
                        With m_JyuNew.HikiateZaiko(ii)
                            ret = ZaikoCheck( _
                                    .JYU_NOUKI_YMD, .SOUKO_CD, .SOUKO_RM, .HIN_CD, .SUNPOU_1, .SUNPOU_2, .SUNPOU_3, .SUNPOU_4, _
                                    strErrMsg)
                            ' 0 means enough stock, and 100 or 200 are handled according to
                            ' gunyCHECK_ZAIKO. Any other code is treated as an error and aborts.
                            If (ret = 0) Then
                                ' NOP
                            ElseIf (ret = 100) OrElse (ret = 200) Then
                                ' In Warning mode the user may continue. In any other checking
                                ' mode the shortage aborts with focus on the line.
                                If (gunyCHECK_ZAIKO = genmCheck3Type.Warning) Then
                                    With m_SpdInfo.Fld(4)
                                        ' Each detail line takes three spread rows, so LINE_NO 1
                                        ' maps to row 0 and LINE_NO 4 to row 9. The column comes
                                        ' from field 4 of m_SpdInfo.
                                        errRow = m_JyuNew.HikiateZaiko(ii).LINE_NO * 3 - 3
                                        errCol = .Retu
                                        ' The form is re-enabled so the cell editor can be shown
                                        ' on the short line and the dialog answered. It is
                                        ' disabled again right after.
                                        Me.Enabled = True

                                        HideEditor(False)
                                        DetailSpread.Focus()
                                        ShowEditor(errRow, errCol, True, False)

                                        ret = MessageBox.Show( _
                                                strErrMsg + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
                                                "このまま続行してもよろしいですか？", _
                                                C_GAMEN_NAME, _
                                                MessageBoxButtons.YesNo, _
                                                MessageBoxIcon.Question, _
                                                MessageBoxDefaultButton.Button2 _
                                                )
                                        Me.Enabled = False
                                        strErrMsg = ""
                                        ' Yes clears the focus target so a later failure does not
                                        ' point at this line. No exits with an empty message,
                                        ' keeping this cell as the focus target.
                                        If (ret = MsgBoxResult.Yes) Then
                                            errRow = -1
                                            errCol = -1
                                        Else
                                            Exit Sub
                                        End If
                                    End With
                                Else
                                    With m_SpdInfo.Fld(4)
                                        errRow = m_JyuNew.HikiateZaiko(ii).LINE_NO * 3 - 3
                                        errCol = .Retu
                                    End With
                                    Exit Sub
                                End If
                            Else
                                ' 未処理のエラー
                                With m_SpdInfo.Fld(4)
                                    errRow = m_JyuNew.HikiateZaiko(ii).LINE_NO * 3 - 3
                                    errCol = .Retu
                                End With
                                Exit Sub
                            End If
                        End With
                    End If
                Next
            End If

            If (strConfirmMsg <> "") Then
                ret = MessageBox.Show( _
                        strConfirmMsg + "この内容で更新してもよろしいですか？", _
                        C_GAMEN_NAME, _
                        MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question, _
                        MessageBoxDefaultButton.Button2 _
                        )
                If (ret <> MsgBoxResult.Yes) Then
                    Exit Sub
                End If
            End If

            ' The log is written once all checks have passed, before the background work runs. It
            ' is written even if that work later fails.
            FK01.FK01_WriteOpeLog("修正", "" _
                    & "受注No: " + OrderNoEditor.Text _
                    & ", 得意先コード: " + txtTokskCd.Text _
                    & ", 伝票日付: " + txtDenYmd.Text.Trim _
                    )

            m_bLetSokudenSyukko = chkSokuden_Syukko.Checked

            '同時発注：'＊'デフォルト条件設定
            If m_KanrenExist.HtuHdBd = False _
                    AndAlso m_KanrenExist.SirHdBd = False _
                    AndAlso FK01.gkinoJYU_USE_DOJIHTU = True _
                    AndAlso FK01.gkinoHTU_USE_JYUNO = True _
            Then
                ' This default applies only when no linked purchase or purchase-receipt slips
                ' exist, both feature flags are on and the user may add. More than one supplier on
                ' the slip then selects per-supplier mode.
                If FK01.FK01_Kengen_CanAdd(_permissionKind) Then
                    If _sameSlipSuppliers.Length > 1 Then
                        _simultaneousShipType = DoujiHtuType.EachSirsk
                    End If
                End If
            End If


            '同時発注：'修正　変更後	'＊'デフォルト条件設定
            If _simultaneousShipType = OrderInputForm.DoujiHtuType.None Then
                ' This fallback applies only if the block above left the mode at None. With edit
                ' rights, a non-trivial m_DoujiEditHtu takes priority over multiple suppliers.
                If FK01.FK01_Kengen_CanEdit(_permissionKind) Then
                    If (m_DoujiEditHtu.Length > 1) Then
                        _simultaneousShipType = DoujiHtuType.DoujiEditHtu
                    ElseIf (_sameSlipSuppliers.Length > 1) Then
                        _simultaneousShipType = DoujiHtuType.EachSirsk
                    End If
                End If
            End If

            ' バックグラウンドでの更新処理
            With m_BgKousin
                ' The maintenance timestamp comes from gcnnMain.GetSvrTime, so the worker stamps
                ' records with that value and not with a local clock reading.
                .Initialize()
                .TaskType = bgKousinType.DataUpdate
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With
            m_BgKick.Initialize()

            ' RunWorkerAsync returns at once. If the worker is still busy it throws
            ' InvalidOperationException, which reaches Catch and is reported through Finally.
            bgwKousin.RunWorkerAsync()

            bAfterFalse = True

        Catch ue As System.Exception
            ' Frame 0 is this method, so the message ends with this class and method name.
            Dim sfr As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ue.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) + sfr.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) + sfr.GetMethod.Name

        Finally

            ' This runs only when the worker was not started; otherwise the worker's own result
            ' drives SubAfterKousinBtn.
            If (bAfterFalse = False) Then
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMsg
                    .FocusRow = errRow
                    .FocusCol = errCol
                    .FocusCtl = errCtrl
                End With
                Call SubAfterKousinBtn()
            End If

        End Try
    End Sub

    ' **************************************************
    '概　要：データの削除処理（コマンドボタン「更新」処理）
    '引　数：
    '戻り値：
    Private Sub SubDataDelete()
        Dim strErrMsg As String
        Dim ret As Integer
        Dim strConfirmMsg As String
        Dim errCtrl As Control
        Dim errRow As Integer = -1
        Dim errCol As Integer = -1
        Dim bAfterFalse As Boolean

        Try

            strErrMsg = ""
            strConfirmMsg = ""
            errCtrl = Nothing
            bAfterFalse = False

            m_bLetSokudenSyukko = False

            _simultaneousShipType = DoujiHtuType.None

            ' Unlike update, deletion does not read the spread or run input checks. The stored
            ' m_JyuOld is the source.
            Me.Enabled = False

            ' *********************************
            '  メイン処理
            ' 構造体（or データベースの値）を直接変更している。
            m_JyuOld.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del

            ' Called with True after m_JyuOld has been marked Del.
            ret = ReadZaikoHikiateToList(strErrMsg, True)
            If (ret <> 0) Then
                Exit Sub
            End If

            '同時発注：'追加のケースとは大きく異なる。
            ' 発注データのデータ件数、データNo の取得(例：データNo:3、4)
            ReDim m_DoujiDeleteHtuDataNo(0)

            ' This collects distinct nonzero HDATA_NO values from index 1 upward, leaving element
            ' 0 as a placeholder. For example, lines with 0, 3, 3, 4 give three elements:
            ' placeholder, 3 and 4.
            For ii As Integer = 0 To m_JyuOld.Bd.Count - 1
                ' 履歴データがない時、NOP
                If (m_JyuOld.Bd(ii).HDATA_NO = 0) Then
                    ' 前の変更で作成されたレコードがあり、ここで作成する必要がないとき（業者#、明細Noの双方で比較）
                Else
                    Dim Exist As Boolean = False
                    ' A linear search over the collected entries prevents duplicates when several
                    ' lines share one history number.
                    For jj As Integer = 1 To m_DoujiDeleteHtuDataNo.Length - 1
                        ' 履歴ＮＯが同じものを抽出
                        If (m_DoujiDeleteHtuDataNo(jj) = m_JyuOld.Bd(ii).HDATA_NO) Then
                            Exist = True
                            Exit For
                        End If
                    Next
                    If (Exist = False) Then
                        '履歴ＮＯから発注ＮＯを取得
                        ret = Seek_D21_HTU_HD_2(m_JyuOld.Bd(ii).HDATA_NO, strErrMsg)
                        ' 15 means no purchase header was found for that number, so it is skipped.
                        ' 0 appends it, and any other code aborts with the message from the seek.
                        If (ret = 15) Then
                            ' 元々更新のないレコードＢｄ（Ｐｕｔ内容はＥｍｐｔｙのはず）
                            ' NOP（明細入力のみの可能性がある。）
                        ElseIf (ret = 0) Then
                            ReDim Preserve m_DoujiDeleteHtuDataNo(UBound(m_DoujiDeleteHtuDataNo) + 1)
                            m_DoujiDeleteHtuDataNo(m_DoujiDeleteHtuDataNo.Length - 1) = m_JyuOld.Bd(ii).HDATA_NO
                        Else
                            Exit Sub
                        End If
                    End If
                End If
            Next

            ' Warnings build up line by line in strConfirmMsg and are shown above the final
            ' question.
            If m_JyuOld.SYUKKODEN_FL = 1 Then
                strConfirmMsg += "出庫伝票発行済みですので、通常は削除すべきではありません。" & vbCrLf
            End If

            If m_KanrenExist.HtuHdBd OrElse m_KanrenExist.UriHdBd OrElse m_KanrenExist.SirHdBd OrElse
                m_KanrenExist.NskHdBd OrElse m_KanrenExist.MacHdBd Then
                strConfirmMsg += "この受注伝票に紐付く伝票（発注or売上or仕入or入出庫or加工）があるため、" & vbCrLf & "通常は削除すべきではありません。" & vbCrLf
            End If

            ' A blank line separates any warnings from the question. With no warnings, only the
            ' question is shown.
            If (strConfirmMsg <> "") Then strConfirmMsg += vbCrLf

            ' Deletion always asks for confirmation, and answering No exits through Finally as an
            ' empty error.
            ret = MessageBox.Show( _
                    strConfirmMsg + "この伝票を削除してもよろしいですか？", _
                    C_GAMEN_NAME, _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button2 _
                    )
            If (ret <> MsgBoxResult.Yes) Then
                Exit Sub
            End If

            FK01.FK01_WriteOpeLog("削除", "" _
                & "受注No: " + OrderNoEditor.Text _
                & ", 得意先コード: " + txtTokskCd.Text _
                & ", 伝票日付: " + txtDenYmd.Text.Trim _
                )

            ' The mode is reset here, after the dialog, so only the permission check below can set
            ' it.
            _simultaneousShipType = DoujiHtuType.None

            '同時発注：'追加のケースとは大きく異なる。
            If FK01.FK01_Kengen_CanDelete(_permissionKind) = True _
                    AndAlso m_DoujiDeleteHtuDataNo.Length > 1 Then
                ' Length > 1 means at least one history number was collected past the placeholder
                ' element.
                _simultaneousShipType = DoujiHtuType.DoujiDeleteHtu
            End If

            ' バックグラウンドでの更新処理
            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataDelete
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With
            m_BgKick.Initialize()

            ' As in SubDataUpdate, only a started worker sets bAfterFalse, so a failed start is
            ' reported through Finally.
            bgwKousin.RunWorkerAsync()

            bAfterFalse = True

        Catch ue As System.Exception
            Dim sfr As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ue.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) + sfr.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) + sfr.GetMethod.Name

        Finally
            If (bAfterFalse = False) Then
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataDelete
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMsg
                    .FocusRow = errRow
                    .FocusCol = errCol
                    .FocusCtl = errCtrl
                End With
                Call SubAfterKousinBtn()
            End If

        End Try
    End Sub

    ' Form上のコントロールの値を構造体に読み込む。
    ' 全てのフィールドの初期化を行う
    '   PO_ErrMsg         OUT     エラーのときのメッセージ
    '
    '   戻り値            通常   0
    '                     異常  -255
    '
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer

        ' The result is preset to failure, so an early Exit Function or an exception returns -255.
        ' Only the final assignment returns 0.
        ReadHdControlsToStruct = -255

        Try
            PO_ErrMsg = ""

            With m_JyuNew
                .KAISYA_CD = gstrKaiCd
                .MDATA_NO = m_Target.MDATA_NO
                .MIT_NO = Me.txtMitNo.Text

                ' FK01_CalcKessanYmd fills SETL_YMD from the slip date. Only -100 gets a message;
                ' other nonzero results fail with an empty message.
                Dim stret As Integer = FK01_CalcKessanYmd(Me.txtDenYmd.Text, .SETL_YMD)
                If stret <> 0 Then
                    If stret = -100 Then
                        PO_ErrMsg =
                            "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf &
                            "受注日に入力することはできません。"
                    End If
                    Exit Function
                End If

                .DEN_YMD = Me.txtDenYmd.Text
                .NOUKI_YMD = Me.txtNoukiYmd.Text
                .TIKU_CD = Me.txtTikuCd.Text
                .TOKSK_TNO = Me.txtTokskTno.Text
                ' The sequence customer code is trimmed, while the text-box values are copied as
                ' they are.
                .SEQSK_CD = _sequenceCustomerInfo.CD.Trim
                .TOKSK_CD = Me.txtTokskCd.Text
                .TOKSK_NM1 = Me.txtTokskNm1.Text
                .TOKSK_NM2 = Me.txtTokskNm2.Text
                .GOTANTOU = Me.txtGotantou.Text
                .GENKAKE_FL = m_Target.GENKAKE_FL
                .TAX_PROC_FL = m_Target.TAX_PROC_FL
                .TAN_CD = Me.txtTanCd.Text
                .BUKA_CD = m_Tanto.BUKA_CD
                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                .KENMEI = Me.txtKenmei.Text
                .NOUNYU_CD = Me.txtNounyuCd.Text
                .NOUNYU_NM1 = Me.txtNounyuNm1.Text
                .NOUNYU_NM2 = Me.txtNounyuNm2.Text
                .POST_NO = Me.txtPostNo.Text
                .ADR1 = Me.txtAdr1.Text
                .ADR2 = Me.txtAdr2.Text
                .TELNO = Me.txtTelNo.Text
                .TEKI_CD = Me.txtTekiCd.Text
                .TEKI_NM1 = Me.txtTekiNm1.Text
                .TEKI_NM2 = Me.txtTekiNm2.Text
                .MEMO = m_Target.MEMO
                '電帳法対応 ADD START
                If (FK01.gunyWEB_REPORT_OPTION = genmWebReportOption.Ari) _
                        AndAlso (Me.chkDenchoUpload.Checked = True) Then
                    ' With the web report option on and upload checked, only the file name is
                    ' stored. Otherwise the whole label text is kept.
                    .FILE_PATH = Path.GetFileName(Me.lblFilePath.Text.Trim)
                Else
                    .FILE_PATH = Me.lblFilePath.Text.Trim
                End If
                '電帳法対応 ADD END
                .SYUKKODEN_FL = 0
                ' The input user comes from the global login value and not from a control.
                .INPMAN = gstrInpMan
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .TIKU_NM = Me.lblTikuNm.Text
                .TOKSK_RM = m_Toksk.RM
                .TAN_RM = Me.lblTanRm.Text
                .JIGYOU_RM = Me.lblJigyouRm.Text

                ' Modes other than Add2 and Edit3 leave the keys and update flag untouched and
                ' still return 0.
                Select Case m_Mode
                    Case MyMode.Add2
                        .JDATA_NO = 0
                        .JYU_NO = Me.OrderNoEditor.Text
                        .CNTER_Tok = m_Toksk.CNTER
                        .KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
                        '伝票番号の内部採番が設定されている場合
                        If m_Saiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                            ' Any numbering method other than manual entry asks for a new slip
                            ' number when the slip is saved.
                            .IsGetNewDenNo = True       '新規伝票採番
                        Else
                            .IsGetNewDenNo = False
                        End If
                    Case MyMode.Edit3
                        ' Edits keep the stored data number and slip number.
                        .JDATA_NO = m_JyuOld.JDATA_NO
                        .JYU_NO = m_JyuOld.JYU_NO
                        .KousinSiji = CLS_D06_Jyu.enmKouSiji.Upd
                        '伝票番号の内部採番が設定されている場合
                        '＆DB上の伝票番号が空なら
                        If (m_Saiban.SAIBANHOU <> genmSaibanHou.Nyuryoku) AndAlso (m_JyuOld.JYU_NO = "") Then
                            ' An existing slip gets a new number only if automatic numbering is
                            ' set and its stored number is empty.
                            .IsGetNewDenNo = True
                        Else
                            .IsGetNewDenNo = False
                        End If
                End Select
            End With
            ReadHdControlsToStruct = 0

        Catch ue As System.Exception
            Dim sfr As StackFrame = New StackTrace().GetFrame(0)
            ' On an exception the result stays -255 and the message names this method.
            PO_ErrMsg = ue.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) +
                sfr.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) +
                sfr.GetMethod.Name
        End Try
    End Function
End Class
