' Runs the save-time input validation for the purchase (仕入) slip form. ErrCheck_2 checks the
' header controls first, then each detail row that is not marked deleted, then the total line
' count. It stops at the first hard error. It reports that error through four ByRef outputs: the
' control to focus, the spreadsheet row and column, and the message. Several soft checks ask the
' user with a Yes/No dialog, and a "No" answer is treated like an error. Detail rows are found in
' the multi-row spreadsheet layout through m_SpdInfo. The master tables m_DenkuSir and m_KazeiSir
' and the ZaikoCheck helper provide the business rules.
Imports System.IO
Imports FarPoint.Excel
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports MiteRio.FK07

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001


#Region "エラーチェック"
    ''' <summary>
    ''' 入力エラーチェック (Part-2)
    ''' </summary>
    ''' <param name="PO_FocusCtl">ERR発生コントロール (CBはTEXT,下向き矢印のどちらか)</param>
    ''' <param name="PO_ErrRow">ERR発生行</param>
    ''' <param name="PO_ErrCol">ERR発生列</param>
    ''' <param name="PO_ErrMsg">ERRメッセージ</param>
    ''' <returns>0=ERRなし , -255=ERRあり</returns>
    Private Function ErrCheck_2(ByRef PO_FocusCtl As Control _
                             , ByRef PO_ErrRow As Integer _
                             , ByRef PO_ErrCol As Integer _
                             , ByRef PO_ErrMsg As String _
                                ) As Integer

        ' The result stays -255 on every early exit and on an exception. It only becomes 0 after
        ' every header and detail check has passed.
        Dim rtn As Integer = -255
        ' Holds result codes from helpers and also the DialogResult values from the confirmation
        ' dialogs, stored as integers.
        Dim kekka As Integer

        ' Receives the slip headers that GetDenpyoLst finds for the manually entered slip number.
        ' The duplicate check uses only GetDenpyoLst's result code.
        Dim ListDenHd As New List(Of CLS_D31_Sir.gtypSirHd) '伝票体一覧
        Try

            ' All four outputs are reset first. A caller can then read Nothing/-1/-1/"" as "no
            ' location". A dialog that the user answers "No" returns -255 with an empty message.
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            '在庫数のチェックを行った商品と倉庫のリストをクリア
            ReDim m_ZaikoChecked(0)

            '仕入先ｺｰﾄﾞがなければNG
            If Trim(txtSirskCd.Text) = "" Then
                ' Header errors set only the focus control and leave row and column at -1. The
                ' caller can tell a header problem from a spreadsheet-cell problem this way.
                PO_FocusCtl = txtSirskCd
                PO_ErrMsg = "仕入先ｺｰﾄﾞを入力して下さい。"
                GoTo PROC_EXIT
            End If

            '仕入先名がなければNG
            If Trim(txtSirskNm1.Text) = "" Then
                PO_FocusCtl = txtSirskNm1
                PO_ErrMsg = "仕入先名を入力して下さい。"
                GoTo PROC_EXIT
            End If

            ' The slip number is entered by hand only in these add modes, and only when numbering
            ' is set to manual input. In other modes the number is not validated here.
            If (m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.DoujiSir OrElse m_Mode = MyMode.DoujiHtuSir) Then
                If m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                    ' This tests for an exactly empty string with no Trim. Text that is only
                    ' blanks passes this test and then fails in CInt below, which sends control to
                    ' the Catch block.
                    If txtDenNo.Text = "" Then
                        PO_FocusCtl = txtDenNo
                        PO_ErrMsg = "伝票Noを入力して下さい。"
                        GoTo PROC_EXIT
                    End If
                    '伝票№『999999999』は消費税換算処理の時に使用するため入力不可とする。
                    If CInt(txtDenNo.Text) = 999999999 Then
                        ' 999999999 is reserved for the tax-conversion slip. A non-numeric number
                        ' makes CInt throw, so the method returns -255 with the exception text.
                        PO_FocusCtl = txtDenNo
                        PO_ErrMsg = "入力された伝票Noは、消費税伝票の伝票Noとしてシステムで使用されています。" + ControlChars.CrLf +
                                    "他の番号を入力して下さい。"
                        GoTo PROC_EXIT
                    End If
                    '手入力の場合は一意法でチェックする
                    With m_clsSir.m_Joken
                        ' The search condition is reset and then narrowed to a single slip number
                        ' (from = to). The lookup then behaves as an exact-match existence test.
                        .Initialize()
                        .DenNo_Fr = txtDenNo.Text
                        .DenNo_To = txtDenNo.Text
                    End With
                    ' GetDenpyoLst returns 15 when nothing matches, 0 when the number already
                    ' exists, and any other code on failure. On failure it fills PO_ErrMsg itself.
                    kekka = m_clsSir.GetDenpyoLst(ListDenHd, PO_ErrMsg, True)
                    Select Case kekka
                        Case 15
                            '該当データなしはOK
                        Case 0
                            ' An existing number is not a hard error. The user may reuse it.
                            ' Button2 ("No") is the default, so pressing Enter does not silently
                            ' allow the duplicate.
                            If MessageBox.Show("入力された伝票Noは既に存在していますが、" + ControlChars.CrLf +
                                                "この伝票Noで新規伝票の登録を続行しますか？",
                                                C_GAMEN_NAME,
                                                MessageBoxButtons.YesNo,
                                                MessageBoxIcon.Question,
                                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes _
                            Then
                                'OKの場合はクリアして先に進む
                            Else
                                ' On "No" only the focus is set. Return -255 with whatever message
                                ' the lookup left, so the caller just moves the cursor back to the
                                ' slip number.
                                PO_FocusCtl = txtDenNo
                                GoTo PROC_EXIT
                            End If

                        ' Any code other than 0 or 15 stops validation. The message written by
                        ' GetDenpyoLst is kept.
                        Case Else
                            'エラー
                            GoTo PROC_EXIT
                    End Select
                End If

            End If

            '計上チェックが入っていなければ、確認ダイアログを出す
            If (chkKeijoFl.Checked = False) Then
                ' Leaving the posting (計上) box unchecked is allowed only after the user confirms.
                ' Any answer other than Yes returns the focus to the checkbox with no message.
                If MessageBox.Show("計上チェックOFFです。そのまま登録しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    PO_FocusCtl = chkKeijoFl
                    GoTo PROC_EXIT
                End If
            End If

            '仕入日がなければNG
            If txtDenYmd.Value Is Nothing Then
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "仕入日を入力して下さい。"
                GoTo PROC_EXIT
            End If

            ' The allowed range from the operation settings is optional. A blank lower or upper
            ' bound turns off that side of the check.
            If Trim(gunyINP_MIN_YMD) <> "" Then
                '入力最小年月日より前はNG
                If gunyINP_MIN_YMD > txtDenYmd.Text Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "仕入日には、入力可能年月日自(" + Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以降の日付のみ入力可能です。"
                    GoTo PROC_EXIT
                End If
            End If

            ' Same string comparison as the lower bound, so the maximum date itself is accepted
            ' and only later dates fail.
            If Trim(gunyINP_MAX_YMD) <> "" Then
                '入力最大年月日より後はNG
                If txtDenYmd.Text > gunyINP_MAX_YMD Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "仕入日には、入力可能年月日至(" + Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以下の日付のみ入力可能です。"
                    GoTo PROC_EXIT
                End If
            End If

            '支払締日がなければNG
            If txtSimeYmd.Value Is Nothing Then
                PO_FocusCtl = txtSimeYmd
                PO_ErrMsg = "支払締日を入力して下さい。"
                GoTo PROC_EXIT
            End If

            '支払締日には少なくとも仕入日以降の日付を入力する。
            If txtSimeYmd.Text < txtDenYmd.Text Then
                PO_FocusCtl = txtSimeYmd
                PO_ErrMsg = "支払締日には仕入日以降の日付を入力して下さい。"
                GoTo PROC_EXIT
            End If

            ' Further closing-date rules come from the shared helper, using the stored check
            ' arguments and m_sKaisyuCd. Any nonzero result is an error, and the helper supplies
            ' the message.
            kekka = FK01_CheckSimeYmd(txtSimeYmd.Text, m_SimeYmdChkArgs, m_sKaisyuCd, "", PO_ErrMsg)
            If kekka <> 0 Then
                PO_FocusCtl = txtSimeYmd
                GoTo PROC_EXIT
            End If

            ' The staff code is checked only for presence here. No master lookup is done at this
            ' point.
            If Trim(txtTanCd.Text) = "" Then
                PO_FocusCtl = txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                GoTo PROC_EXIT
            End If

            ' The attachment size is checked only when the web report option is on, upload is
            ' ticked and a file path is shown. FileInfo.Length is read from disk, so a missing
            ' file throws and lands in Catch.
            If gunyWEB_REPORT_OPTION = genmWebReportOption.Ari AndAlso chkDenchoUpload.Checked AndAlso lblFilePath.Text <> "" Then
                Dim fi As New FileInfo(lblFilePath.Text)

                'ファイル容量をチェック
                If CDec(fi.Length / 1024 / 1024) > 20 Then
                    PO_ErrMsg = "アップロードできるファイルサイズは２０ＭＢまでです。処理を終了します"
                    GoTo PROC_EXIT
                End If
            End If

            '仕入入力の各行のチェック
            For i As Integer = 0 To m_SirNew.Bd.Count - 1

                ' Each detail entry takes DanSuu spreadsheet rows. Error rows are the block start
                ' plus the field's Dan offset. For example, with DanSuu = 2 and i = 3, field 4
                ' with Dan = 1 gives row 7.
                Dim RefRow As Integer = 0             '(Spread出力用)対象行を表す番地

                '参照行の記録
                RefRow = i * m_SpdInfo.DanSuu

                '削除チェックが入っていない行についてのみチェックする
                If m_SirNew.Bd(i).DelChk = False Then

                    ' A negative index means the row's slip-type code was not found in m_DenkuSir.
                    ' The current-account check then passes, and the sign check is skipped
                    ' entirely.
                    Dim kr_idx As Integer   '仕入伝区マスタレコード位置 ( m_DenkuSir(x) )

                    ' Looks up the row's slip-type (伝区) master once. The index is reused by the
                    ' current-account, message and sign checks below.
                    kr_idx = FK07_GetDenkuIdx(m_DenkuSir, m_SirNew.Bd(i).DENKU_CD)

                    'Spread上のセル状態を記録 (数量・重量・長さ, 単価, 金額)
                    Dim bInsuEditable As Boolean = SpdComm.GetCellState_Editable(spd1_Main, RefRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
                    Dim bJurEditable As Boolean = SpdComm.GetCellState_Editable(spd1_Main, RefRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
                    Dim bSirNagasaEditable As Boolean = SpdComm.GetCellState_Editable(spd1_Main, RefRow + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu)
                    Dim bTankaEdidable As Boolean = SpdComm.GetCellState_Editable(spd1_Main, RefRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)
                    Dim bKingkEditable As Boolean = SpdComm.GetCellState_Editable(spd1_Main, RefRow + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu)

                    '現掛区分が現金、または現掛以外なら、伝票の現掛区分と一致してるかチェック
                    If kr_idx < 0 OrElse m_DenkuSir(kr_idx).GENKAKE_FL = genmGenKakeFl.None OrElse
                       m_DenkuSir(kr_idx).GENKAKE_FL = m_Target.GENKAKE_FL _
                    Then
                        '現掛区分が現金、または一致してるならOK
                    Else
                        'この伝票の現掛区分では、、伝区に○○は指定できない、
                        PO_ErrRow = RefRow + m_SpdInfo.Fld(3).Dan
                        PO_ErrCol = m_SpdInfo.Fld(3).Retu
                        PO_ErrMsg = "この伝票の現掛区分では、伝区に「" + m_DenkuSir(kr_idx).DENKU_RM + "」を指定することはできません。"
                        GoTo PROC_EXIT
                    End If

                    '伝区毎のチェック
                    Select Case Trim(m_SirNew.Bd(i).DENKU_CD)

                        '仕入・返品・支給・返品支給の場合
                        Case "110", "120", "111", "121", "112", "122", "113", "123", "114"

                            ' For the purchase, return, supply and expense slip types, a product
                            ' code is required. If the row already carries an order reference
                            ' (HDATA_NO ≠ 0), the user is pointed at the order-line-number column
                            ' instead.
                            If Trim(m_SirNew.Bd(i).HIN_CD) = "" Then
                                If m_SirNew.Bd(i).HDATA_NO = 0 Then
                                    '１、商品コードの入力を求める
                                    PO_ErrRow = RefRow + m_SpdInfo.Fld(4).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                    PO_ErrMsg = "商品コードを入力して下さい。"
                                    GoTo PROC_EXIT
                                Else
                                    '発注行Noの入力を求める
                                    PO_ErrRow = RefRow + m_SpdInfo.Fld(2).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(2).Retu
                                    PO_ErrMsg = "発注行Noを入力して下さい。"
                                    GoTo PROC_EXIT
                                End If
                            End If

                    End Select

                    '商品が空欄の時以外
                    If m_SirNew.Bd(i).HIN_CD.Trim <> "" Then

                        '諸経費伝票は仕入経費用の商品を指定
                        If m_SirNew.Bd(i).DENKU_CD.Trim = "114" Then
                            '仕入経費用以外を入力した場合エラー
                            If m_SirNew.Bd(i).Hin_SYOKEIHI_FL <> 1 Then
                                ' Slip type 114 (misc. expenses) only accepts products flagged as
                                ' purchase-expense items (Hin_SYOKEIHI_FL = 1).
                                PO_ErrRow = RefRow + m_SpdInfo.Fld(4).Dan
                                PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                PO_ErrMsg = "諸経費伝区の場合、商品コードには仕入経費用商品を入力して下さい。"
                                GoTo PROC_EXIT
                            End If

                        Else
                            '諸経費でない伝票に仕入経費用商品を入力している場合エラー
                            If m_SirNew.Bd(i).Hin_SYOKEIHI_FL = 1 Then
                                ' The reverse rule: an expense-only product cannot be used under
                                ' any other slip type.
                                PO_ErrRow = RefRow + m_SpdInfo.Fld(4).Dan
                                PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                PO_ErrMsg = "この商品コードは仕入経費用商品のため、諸経費伝区以外では入力できません。"
                                GoTo PROC_EXIT
                            End If
                        End If

                    End If

                    '在庫管理要否＝要で、かつ倉庫無の場合、エラー
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso m_SirNew.Bd(i).Hin_ZAIKO_YOUHI = genmZaikoYouhi.Need Then

                        ' A warehouse is needed only when warehouses are in use, the product is
                        ' stock-managed and the row has none. Even then it is required only for
                        ' the six purchase/return types listed below.
                        If m_SirNew.Bd(i).SOUKO_CD.Trim = "" Then
                            Select Case Trim(m_SirNew.Bd(i).DENKU_CD)
                                '仕入・返品の場合
                                Case "110", "120", "111", "121", "112", "122"
                                    ' For a non-processing slip, only direct-ship rows (CHOKUSO_FL
                                    ' ≠ 0) may omit the warehouse.
                                    If m_Target.KAKOU_FL = genmKakouFl.Sir Then
                                        '非加工 の場合
                                        If m_SirNew.Bd(i).CHOKUSO_FL = 0 Then
                                            '直送区分＝OFFの場合、倉庫の入力を求める
                                            PO_ErrRow = RefRow + m_SpdInfo.Fld(22).Dan
                                            PO_ErrCol = m_SpdInfo.Fld(22).Retu
                                            PO_ErrMsg = "この明細の商品は在庫管理要否＝要、直送区分＝OFFのため、倉庫を入力して下さい。"
                                            GoTo PROC_EXIT
                                        End If
                                    Else
                                        '加工・加工OEM の場合
                                        '商品ロット区分＝通常 であり、かつ直送区分＝OFFであれば
                                        If m_SirNew.Bd(i).Hin_LOT_FL = genmLotFl.Normal AndAlso m_SirNew.Bd(i).CHOKUSO_FL = 0 Then
                                            '直送区分＝OFFの場合、倉庫の入力を求める
                                            PO_ErrRow = RefRow + m_SpdInfo.Fld(22).Dan
                                            PO_ErrCol = m_SpdInfo.Fld(22).Retu
                                            PO_ErrMsg = "この明細の商品は在庫管理要否＝要、直送区分＝OFFのため、倉庫を入力して下さい。"
                                            GoTo PROC_EXIT
                                        End If
                                    End If

                            End Select

                        End If

                    End If

                    '伝区が組み立てまたは、組立修理の場合

                    Select Case Trim(m_SirNew.Bd(i).DENKU_CD)
                        ' Lot rules apply only to slip types 110 and 120. A lot product is a hard
                        ' error when lot management is switched off in the operation settings.
                        Case "110", "120"

                            If m_SirNew.Bd(i).Hin_LOT_FL = genmLotFl.LOT Then
                                '運用設定がロット不要にもかかわらず、ロット商品をいれている場合はエラー
                                If gunyLOT_YOUHI <> genmLotYouhi.Need Then
                                    '、商品コードの入力を求める
                                    PO_ErrRow = RefRow + m_SpdInfo.Fld(4).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                    PO_ErrMsg = "運用設定のロット管理要否が「不要」になっていますが、" + ControlChars.CrLf +
                                                "LOT管理する商品が指定されています。"
                                    GoTo PROC_EXIT
                                End If
                                ' For processing slips a lot product is allowed but does not
                                ' update stock, so the user must confirm. Yes clears the location
                                ' and continues. No returns -255 with an empty message.
                                If m_Target.KAKOU_FL = genmKakouFl.Kakou Then
                                    '加工伝票の場合は警告を表示する
                                    kekka = MessageBox.Show("加工伝票でロット商品を登録した場合、" +
                                                            "在庫への反映は行われません。" + vbCrLf +
                                                            "在庫へ反映させる場合は、入出庫入力から" +
                                                            "登録してください。" + vbCrLf + vbCrLf +
                                                            "このまま続行してもよろしいですか？",
                                                            C_GAMEN_NAME,
                                                            MessageBoxButtons.YesNo,
                                                            MessageBoxIcon.Question,
                                                            MessageBoxDefaultButton.Button2)
                                    ' The form is left disabled after the dialog. The tax, stock
                                    ' and sign dialogs below switch it on only while they focus
                                    ' the grid, then disable it again.
                                    Me.Enabled = False
                                    PO_ErrMsg = ""

                                    If kekka = System.Windows.Forms.DialogResult.Yes Then
                                        PO_ErrRow = -1
                                        PO_ErrCol = -1
                                    Else
                                        GoTo PROC_EXIT
                                    End If
                                End If

                            End If

                        ' For returns (111/121) of a lot product under lot management, the row
                        ' must reference a lot chosen from the lot stock list. A zero LOT_RENBAN
                        ' means none was chosen.
                        Case "111", "121"
                            If m_SirNew.Bd(i).Hin_LOT_FL = genmLotFl.LOT AndAlso
                                gunyLOT_YOUHI = genmLotYouhi.Need AndAlso
                                m_SirNew.Bd(i).LOT_RENBAN = 0 _
                            Then
                                ' 「LOT在庫一覧」より客先返品するLOTを選択してください。
                                PO_ErrRow = RefRow + m_SpdInfo.Fld(24).Dan
                                PO_ErrCol = m_SpdInfo.Fld(24).Retu
                                PO_ErrMsg = "返品の場合は、F4キーを押して、" _
                                            + "LOT在庫一覧から返品するLOTを選択してください"
                                GoTo PROC_EXIT
                            End If
                    End Select


#Region "税区分チェック"

                    ' A row with no tax code skips all three tax checks.
                    If m_SirNew.Bd(i).KAZEI_CD <> "" Then
                        '明細に税区分が設定されている場合

                        '指定された税区分マスタがマスタ上有効なマスタであればOK
                        Dim bFound As Boolean = False
                        Dim extMinSek As String = ""

                        ' This is a linear search that stops at the first master entry with the
                        ' same code. The entry's start date is taken even when the entry is
                        ' disabled. bFound is set only when the entry is in use.
                        For i_Kz As Integer = 0 To m_KazeiSir.Length - 1
                            If m_SirNew.Bd(i).KAZEI_CD = m_KazeiSir(i_Kz).KAZEI Then
                                extMinSek = m_KazeiSir(i_Kz).MinSEKOU
                                If m_KazeiSir(i_Kz).SIYO_KBN = genmSiyoKbn.SiyoOn _
                                Then
                                    bFound = True
                                End If
                                Exit For
                            End If
                        Next

                        'マスタ無し/or 使用しない設定の場合
                        If bFound = False Then
                            '指定した税区分は、使用しないとの設定になっています。
                            PO_ErrRow = RefRow + m_SpdInfo.Fld(4).Dan
                            PO_ErrCol = m_SpdInfo.Fld(4).Retu
                            Me.Enabled = True
                            HideEditor(False)
                            spd1.Focus()
                            ' The form must be enabled before HideEditor/Focus/ShowEditor.
                            ' Otherwise the spreadsheet could not take focus to show the cell.
                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)

                            kekka = MessageBox.Show("指定されている税区分が「使用しない」に設定されています。" + vbCrLf + vbCrLf + "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                            Me.Enabled = False
                            PO_ErrMsg = ""
                            If kekka = System.Windows.Forms.DialogResult.Yes Then
                                PO_ErrRow = -1
                                PO_ErrCol = -1
                            Else
                                GoTo PROC_EXIT
                            End If
                        End If

                        ' A purchase date earlier than the tax code's start date is rejected. The
                        ' comparison is by string, like the other date checks.
                        If txtDenYmd.Text < extMinSek Then
                            PO_ErrRow = RefRow + m_SpdInfo.Fld(39).Dan
                            PO_ErrCol = m_SpdInfo.Fld(39).Retu
                            '伝票施工日よりも伝票作成日が古い日付は登録不可です。（％１＝伝票施工日）
                            PO_ErrMsg = "指定した税区分の施工日(" + Com06.Com06_DayFmt(extMinSek) + ")より仕入日が古い日付になっているため、登録できません。"
                            GoTo PROC_EXIT
                        End If

                        ' When the header's tax processing is "no tax calculation", any row with a
                        ' nonzero tax rate is rejected. A zero-rate code is still allowed.
                        If m_Target.TAX_PROC_FL = genmTaxProcFl.Nasi AndAlso
                           m_SirNew.Bd(i).ZEIRIT <> 0 _
                        Then
                            '税処理区分が「税計算なし」の場合は課税対象の税区分を登録できません。
                            PO_ErrRow = RefRow + m_SpdInfo.Fld(39).Dan
                            PO_ErrCol = m_SpdInfo.Fld(39).Retu
                            PO_ErrMsg = "税処理区分が「税計算なし」の場合は課税対象の税区分を登録できません。"
                            GoTo PROC_EXIT
                        End If

                    End If

#End Region

#Region "在庫数チェック(同一商品・倉庫)"
                    ' The stock check runs only when warehouses are used, the row has a warehouse
                    ' and stock checking is not off. Among slip types it covers only 110, 120, 111
                    ' and 121.
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso
                       Trim(m_SirNew.Bd(i).SOUKO_CD) <> "" AndAlso
                       gunyCHECK_ZAIKO <> genmCheck3Type.Nasi _
                       Then
                        '返品伝票の場合はチェックさせない。
                        Select Case Trim(m_SirNew.Bd(i).DENKU_CD)
                            Case "110", "120", "111", "121"

                                Dim ret As Integer
                                With m_SirNew.Bd(i)
                                    ' ZaikoCheck gets the warehouse, product and four size keys.
                                    ' It writes its own message into PO_ErrMsg.
                                    ret = ZaikoCheck(.SOUKO_CD,
                                                     .SOUKO_RM,
                                                     .HIN_CD,
                                                     .SUNPOU_1,
                                                     .SUNPOU_2,
                                                     .SUNPOU_3,
                                                     .SUNPOU_4,
                                                     PO_ErrMsg)
                                End With

                                Select Case ret
                                    Case 0

                                    ' Results 100 and 200 are soft or hard depending on the
                                    ' setting. In Warning mode the user can continue. In any other
                                    ' mode they stop validation, keeping ZaikoCheck's message.
                                    Case 100, 200
                                        If _
                                            gunyCHECK_ZAIKO = genmCheck3Type.Warning _
                                        Then
                                            PO_ErrRow = RefRow + m_SpdInfo.Fld(4).Dan
                                            PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                            Me.Enabled = True
                                            HideEditor(False)
                                            spd1.Focus()
                                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)

                                            ' The dialog shows ZaikoCheck's message with a
                                            ' continue prompt. PO_ErrMsg is cleared afterwards so
                                            ' a "No" answer does not show the message a second
                                            ' time.
                                            kekka = MessageBox.Show(PO_ErrMsg + vbCrLf + vbCrLf + "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                            Me.Enabled = False
                                            PO_ErrMsg = ""
                                            If kekka = System.Windows.Forms.DialogResult.Yes Then
                                                PO_ErrRow = -1
                                                PO_ErrCol = -1
                                            Else
                                                GoTo PROC_EXIT
                                            End If
                                        Else
                                            PO_ErrRow = RefRow + m_SpdInfo.Fld(4).Dan
                                            PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                            GoTo PROC_EXIT
                                        End If

                                    ' Any other result code is always a hard error at the product
                                    ' cell.
                                    Case Else
                                        PO_ErrRow = RefRow + m_SpdInfo.Fld(4).Dan
                                        PO_ErrCol = m_SpdInfo.Fld(4).Retu
                                        GoTo PROC_EXIT
                                End Select

                        End Select
                    End If
#End Region

#Region "増減符号チェック"
                    '//対象伝票のモード(新規ﾓｰﾄﾞか更新ﾓｰﾄﾞのとき)
                    '増減符号チェック
                    '員数・単価・重量・金額の伝票区分マスタ上の増減符号設定と、実際入力されている値が一致していない場合はWARNING
                    If kr_idx >= 0 Then
                        ' bEr collects every mismatch for this row. Only one warning dialog is
                        ' shown, covering quantity, weight, length, unit price and amount
                        ' together.
                        Dim bEr As Boolean = False
                        Dim sSign As String
                        '(注意)
                        '正（＋）：１
                        '負（ー）：−１
                        'ゼロ（≒）：０
                        Select Case m_DenkuSir(kr_idx).SUR_FUGO
                            Case -1
                                sSign = "-"
                                If bInsuEditable Then
                                    '員数が正の値ならＷＡＲＮING
                                    If m_SirNew.Bd(i).INSU > 0 Then
                                        bEr = True
                                    End If
                                End If
                                If bJurEditable Then
                                    '重量が正の値ならＷＡＲＮING
                                    If m_SirNew.Bd(i).JUR > 0 Then
                                        bEr = True
                                    End If
                                End If
                                If bSirNagasaEditable Then
                                    '仕入長さが正の値ならＷＡＲＮING
                                    If m_SirNew.Bd(i).SIR_NAGASA > 0 Then
                                        bEr = True
                                    End If
                                End If
                            Case 1
                                sSign = "+"
                                If bInsuEditable Then
                                    '員数が負の値ならＷＡＲＮING
                                    If m_SirNew.Bd(i).INSU < 0 Then
                                        bEr = True
                                    End If
                                End If
                                If bJurEditable Then
                                    '重量が負の値ならＷＡＲＮING
                                    If m_SirNew.Bd(i).JUR < 0 Then
                                        bEr = True
                                    End If
                                End If
                                If bSirNagasaEditable Then
                                    '仕入長さが負の値ならＷＡＲＮING
                                    If m_SirNew.Bd(i).SIR_NAGASA < 0 Then
                                        bEr = True
                                    End If
                                End If
                            Case Else
                                sSign = "0"
                                If bInsuEditable Then
                                    '員数が０以外であればWARNING
                                    If m_SirNew.Bd(i).INSU <> 0 Then
                                        bEr = True
                                    End If
                                End If
                                If bJurEditable Then
                                    '重量が０以外であればWARNING
                                    If m_SirNew.Bd(i).JUR <> 0 Then
                                        bEr = True
                                    End If
                                End If
                                If bSirNagasaEditable Then
                                    '仕入長さが０以外であればWARNING
                                    If m_SirNew.Bd(i).SIR_NAGASA <> 0 Then
                                        bEr = True
                                    End If
                                End If
                        End Select

                        Dim s_TankaSign As String

                        ' TANKA_FUGO is checked the same way for the unit price. Only an editable
                        ' price cell is checked.
                        Select Case m_DenkuSir(kr_idx).TANKA_FUGO
                            Case -1
                                s_TankaSign = "-"
                                If bTankaEdidable Then
                                    If m_SirNew.Bd(i).TANKA > 0 Then
                                        '負のはずなのに正の入力があればWARNING
                                        bEr = True
                                    End If
                                End If
                            Case 1
                                s_TankaSign = "+"
                                If bTankaEdidable Then
                                    If m_SirNew.Bd(i).TANKA < 0 Then
                                        '正のはずなのに負の入力があればWARNING
                                        bEr = True
                                    End If
                                End If
                            Case Else
                                s_TankaSign = "0"
                                If bTankaEdidable Then
                                    If m_SirNew.Bd(i).TANKA <> 0 Then
                                        'ゼロのはずなのにゼロ以外が入力されているとWARNING
                                        bEr = True
                                    End If
                                End If
                        End Select

                        Dim s_KingakuSign As String
                        ' When either the quantity sign or the price sign is zero, the amount's
                        ' expected sign comes directly from KNG_FUGO.
                        If m_DenkuSir(kr_idx).SUR_FUGO = 0 OrElse m_DenkuSir(kr_idx).TANKA_FUGO = 0 Then
                            Select Case m_DenkuSir(kr_idx).KNG_FUGO
                                Case -1
                                    s_KingakuSign = "-"
                                    If bKingkEditable Then
                                        '負のはずなのに正の入力があればWARNING
                                        If m_SirNew.Bd(i).KIN > 0 Then
                                            bEr = True
                                        End If
                                    End If
                                Case 1
                                    s_KingakuSign = "+"
                                    If bKingkEditable Then
                                        '正のはずなのに負の入力があればWARNING
                                        If m_SirNew.Bd(i).KIN < 0 Then
                                            bEr = True
                                        End If
                                    End If
                                Case Else
                                    s_KingakuSign = "0"
                                    If bKingkEditable Then
                                        'ゼロのはずなのにゼロ以外が入力されているとWARNING
                                        If m_SirNew.Bd(i).KIN <> 0 Then
                                            bEr = True
                                        End If
                                    End If
                            End Select
                        Else
                            ' When both signs are nonzero and KNG_FUGO is ±1, the expected amount
                            ' sign is their product. For example, SUR_FUGO = -1 and TANKA_FUGO = 1
                            ' give -1, so "-" is expected, and a positive KIN sets bEr.
                            Select Case m_DenkuSir(kr_idx).KNG_FUGO
                                Case -1, 1
                                    If m_DenkuSir(kr_idx).SUR_FUGO * m_DenkuSir(kr_idx).TANKA_FUGO = 1 Then
                                        s_KingakuSign = "+"
                                        If bKingkEditable Then
                                            '正のはずなのに負の入力があればWARNING
                                            If m_SirNew.Bd(i).KIN < 0 Then
                                                bEr = True
                                            End If
                                        End If
                                    Else
                                        s_KingakuSign = "-"
                                        If bKingkEditable Then
                                            '負のはずなのに正の入力があればWARNING
                                            If m_SirNew.Bd(i).KIN > 0 Then
                                                bEr = True
                                            End If
                                        End If
                                    End If

                                ' A KNG_FUGO other than ±1 expects a zero amount, whatever the
                                ' quantity and price signs are.
                                Case Else
                                    s_KingakuSign = "0"
                                    If bKingkEditable Then
                                        'ゼロのはずなのにゼロ以外が入力されているとWARNING
                                        If m_SirNew.Bd(i).KIN <> 0 Then
                                            bEr = True
                                        End If
                                    End If
                            End Select
                        End If

                        If bEr = True Then
                            ' The warning is placed on the row's slip-type cell. The dialog lists
                            ' the expected signs and the row's LINE_NO.
                            PO_ErrRow = RefRow + m_SpdInfo.Fld(3).Dan
                            PO_ErrCol = m_SpdInfo.Fld(3).Retu

                            Me.Enabled = True
                            HideEditor(False)
                            spd1.Focus()
                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)

                            kekka = MessageBox.Show("伝区が " + m_DenkuSir(kr_idx).DENKU_RM + " の場合、通常は" + ControlChars.CrLf +
                                                    ControlChars.CrLf +
                                                    "   員数･重量･延べ長さ＝ " + sSign + " 、単価＝ " + s_TankaSign + " 、金額＝ " + s_KingakuSign + ControlChars.CrLf +
                                                    ControlChars.CrLf +
                                                    "で入力しておく必要があります。（行No＝" + CStr(m_SirNew.Bd(i).LINE_NO) + "）" + ControlChars.CrLf +
                                                    "このまま続行してもよろしいですか？",
                                                    C_GAMEN_NAME,
                                                    MessageBoxButtons.YesNo,
                                                    MessageBoxIcon.Question,
                                                    MessageBoxDefaultButton.Button2)
                            ' Yes clears the location and message and continues with the next row.
                            ' No returns -255 with an empty message and the slip-type cell left as
                            ' the error location.
                            Me.Enabled = False
                            If kekka = System.Windows.Forms.DialogResult.Yes Then
                                PO_ErrRow = -1
                                PO_ErrCol = -1
                                PO_ErrMsg = ""
                            Else
                                PO_ErrMsg = ""
                                GoTo PROC_EXIT
                            End If
                        End If
                    Else
                        'サイクル時は増減符号チェックを行わない
                    End If
                    '増減符号チェックここまで
#End Region

                End If

            Next 'i

            '明細行が0行ならNG
            If (m_BdTotal.LineCnt = 0) Then
                ' This is checked after the loop, using the running line count in m_BdTotal. The
                ' error points at the product cell of the first detail block. Outside add mode it
                ' also explains how to delete the slip.
                PO_ErrRow = 0 + m_SpdInfo.Fld(4).Dan
                PO_ErrCol = m_SpdInfo.Fld(4).Retu
                PO_ErrMsg = "明細を1行以上入力して下さい。"
                If m_Mode <> MyMode.Add_2 Then
                    PO_ErrMsg = PO_ErrMsg + ControlChars.CrLf + ControlChars.CrLf + "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください"
                End If

                GoTo PROC_EXIT
            End If

            '明細行が255行を超えている場合は仕入日が変わるかもしれないのでNG
            If (m_BdTotal.LineCnt > 255) Then
                ' Over 255 lines the error is placed on the slip-type cell of the last detail
                ' block. For example, with 300 entries and DanSuu = 2 that block starts at row
                ' 598.
                PO_ErrRow = ((m_SirNew.Bd.Count - 1) * m_SpdInfo.DanSuu) + m_SpdInfo.Fld(3).Dan
                PO_ErrCol = m_SpdInfo.Fld(3).Retu
                PO_ErrMsg = "明細が" & 255 & "行を超えています。"
                GoTo PROC_EXIT
            End If

            ' Reached only when every check passed or every warning was confirmed.
            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a trace created here is this method. The message therefore adds the
            ' declaring type and the method name under the exception text, and rtn stays -255.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        ' Every path, including GoTo jumps and the Catch block, returns through this single exit.
        Return rtn

    End Function
#End Region

End Class
