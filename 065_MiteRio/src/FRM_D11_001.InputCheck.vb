Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '*--------------------------------------------------------------------------------------*
    '*  機能054 売上入力
    '*--------------------------------------------------------------------------------------*

#Region "入力内容チェック"
    ''' <summary>
    ''' ヘッダー項目の入力内容チェック
    ''' </summary>
    Private Function ErrCheck_2(ByRef PO_FocusCtl As System.Windows.Forms.Control,
                                  ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer,
                                  ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "ErrCheck_2"

        ' Starts as PROC_FAIL, so every jump to ErrCheck_2_Exit returns failure. That covers user
        ' cancels, hard errors and the Catch path alike. The result changes only when the final
        ' assignment after the credit check is reached.
        Dim intResult As Integer = PROC_FAIL
        ' Index into m_UriNew.Bd, not a grid row. Grid positions for a line are worked out from
        ' intRowSt plus a field's Dan.
        Dim intRowIdx As Integer
        ' Holds the latest return code. It is also reused for MessageBox results, which are then
        ' compared with DialogResult.Yes.
        Dim intRtn As Integer
        ' Used here only as the index while searching m_KazeiUri for the line's tax code.
        Dim intDanIdx As Integer
        ' Position of the line's denku code in m_DenkuUri. A negative value is treated as no
        ' match, and then the cost-flag check and the sign checks are skipped for that line.
        Dim intKShIdx As Integer
        ' Receives the slips found by the slip-number search. Only the search's return code is
        ' acted on in this method.
        Dim lstDenpyoLst As List(Of CLS_D11_Uri.gtypUriHd) = New List(Of CLS_D11_Uri.gtypUriHd)
        Dim blnPrcmode As Boolean = False             '（計上区分・処理モード）　True:計上,False:未計上
        Dim blnEditable_Suu As Boolean               '員数･重量･延べ長さの編集可否判定
        Dim blnEditable_Tanka As Boolean             '単価･原単価の編集可否判定
        Dim blnEditable_Kin As Boolean               '金額･原価の編集可否判定
        Dim blnEditable_Insu As Boolean              '員数の編集可否判定
        Dim blnEditable_Jur As Boolean               '重量の編集可否判定
        Dim blnEditable_Nagasa As Boolean            '延べ長さの編集可否判定
        Dim blnEditable_Gentanka As Boolean          '原単価の編集可否判定
        Dim blnEditable_Tanka2 As Boolean            '単価の編集可否判定
        Dim blnEditable_Genka As Boolean             '原価の編集可否判定
        Dim blnEditable_Kin2 As Boolean              '金額の編集可否判定
        Dim strJouken As String                      '伝区単位の条件判定用
        Dim strFugo As String                        '伝区単位の条件判定用
        Dim strFugo2 As String                        '伝区単位の条件判定用
        Dim strFugo3 As String                        '伝区単位の条件判定用
        Dim blnSts As Boolean                        '伝区単位の条件満足判定用
        Dim strMsg As String
        Dim shtFugo As Short
        Dim intZaikoRow As Integer

        Dim strTmpRow() As String
        Dim strShiyoKbn As String
        Dim dtmTmpYMD As Date
        ' Holds two different things in turn. During the line loop it holds the start date of the
        ' line's tax code. In the credit check it holds the first part of the message text.
        Dim strTmpYMD As String
        ' Top grid row of the current line's block. It is reused for every error cell reported for
        ' that line.
        Dim intRowSt As Integer
        Dim intLineNo_Add As Integer
        ' Set when any editable quantity, price or amount cell of a line has a sign its denku
        ' settings do not expect. This leads to one prompt per line rather than one per cell.
        Dim blnCancel As Boolean
        ' True only when the line's tax code is found in m_KazeiUri with SIYO_KBN equal to SiyoOn.
        Dim blnKazeiSiyoOn As Boolean

        Try
            ' Out values are reset first. Header errors return a control in PO_FocusCtl, grid
            ' errors return PO_ErrRow and PO_ErrCol, and -1 means no cell.
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""
            ' The stock-checked flags are cleared at the start of every run, so flags from an
            ' earlier run do not carry over.
            ReDim m_ZaikoChecked(0)     '在庫チェック済みフラグ情報
            ' ReDim without Preserve discards the old contents. Both arrays end up with a single
            ' element at index 0.
            ReDim m_ZaikoChecked_Lot(0)     '在庫チェック済みﾌﾗｸﾞ情報(LOT商品)

            '得意先コード
            If Trim(txtTokskCd.Text) = "" Then
                ' Header checks run in screen order and stop at the first failure, with focus sent
                ' to the offending control. Trim makes a code made only of spaces count as blank.
                PO_FocusCtl = txtTokskCd
                PO_ErrMsg = "得意先ｺｰﾄﾞを入力して下さい。"
                GoTo ErrCheck_2_Exit
            End If
            '得意先名１
            If Trim(txtTokskNm1.Text) = "" Then
                ' Only the first customer name field is required. It is trimmed the same way as
                ' the code.
                PO_FocusCtl = txtTokskNm1
                PO_ErrMsg = "得意先名を入力して下さい。"
                GoTo ErrCheck_2_Exit
            End If

            '伝票ＮＯ
            If (m_Mode = MyMode.Add_2) AndAlso m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' This block runs only when adding a slip with manual numbering; other modes and
                ' numbering methods skip it. Unlike the customer fields, the text is not trimmed
                ' before the blank test.
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    GoTo ErrCheck_2_Exit
                End If

                '消費税伝票NO=999999999は使用不可　20210319追
                If CInt(txtDenNo.Text) = 999999999 Then
                    ' Reaching this line means CInt converted the text. Text it cannot convert
                    ' raises an exception, which the Catch turns into PROC_FAIL with the exception
                    ' text as the message.
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "入力された伝票Noは、消費税伝票の伝票Noとしてシステムで使用されています。" _
                            & vbNewLine & "他の番号を入力して下さい。"
                    ' Focus stays on the slip number so the user can enter another one.
                    GoTo ErrCheck_2_Exit
                End If

                '伝票NO検索
                With m_clsUri.m_Joken
                    ' m_Joken is shared by m_clsUri, so it is reset before the search. Giving the
                    ' same value for From and To limits the search to this one number.
                    .Initialize()
                    .DenNo_Fr = txtDenNo.Text     '開始伝票NO
                    .DenNo_To = txtDenNo.Text     '終了伝票NO
                End With

                ' PROC_SUCCEED means a slip with this number already exists. The user may still
                ' register with it. No returns with focus on the number and an empty message.
                ' PROC_NO_DATA means the number is free. Any other result fails with the message
                ' GetDenpyoLst set.
                intRtn = m_clsUri.GetDenpyoLst(lstDenpyoLst, PO_ErrMsg, True)
                ' PROC_CANCEL and PROC_FAIL both leave PO_FocusCtl as Nothing, so no header
                ' control is focused on return.
                If intRtn = PROC_CANCEL Then
                    '処理キャンセル = 利用者による後続処理のキャンセル。エラーメッセージ不要
                    GoTo ErrCheck_2_Exit

                ElseIf intRtn = PROC_FAIL Then
                    ' エラーメッセージ設定済み
                    GoTo ErrCheck_2_Exit

                ElseIf intRtn = PROC_SUCCEED Then
                    ' 既存伝票の場合 ⇒ 問い合わせ
                    If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbNewLine & "この伝票Noで新規伝票の登録を続行しますか？",
                                   C_GAMEN_NAME, MessageBoxButtons.YesNo,
                                   MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                    Else
                        ' Declining keeps the result PROC_FAIL. The empty Yes branch falls through
                        ' to the posting-flag check.
                        PO_FocusCtl = txtDenNo
                        GoTo ErrCheck_2_Exit
                    End If

                ElseIf intRtn = PROC_NO_DATA Then
                    ' 該当なし ⇒ 新規伝票として登録

                Else
                    ' An unrecognised return code fails with neither a focus control nor a grid
                    ' cell set.
                    GoTo ErrCheck_2_Exit
                End If

            End If


            '計上区分
            If chkKeijoFl.Checked = False Then
                ' The default button is No, so pressing Enter does not register a slip with
                ' posting switched off.
                If MessageBox.Show("計上チェックOFFです。そのまま登録しますか？",
                           C_GAMEN_NAME, MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Else
                    ' Declining returns focus to the posting checkbox, with no message, so the
                    ' user can tick it and register again.
                    PO_FocusCtl = chkKeijoFl
                    GoTo ErrCheck_2_Exit
                End If
            End If


            '売上日
            If Not txtDenYmd.Value.HasValue Then
                ' HasValue tests whether the date box holds a date at all. The range checks below
                ' compare its Text instead.
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "売上日を入力して下さい。"
                GoTo ErrCheck_2_Exit
            End If
            '入力可能年月日自
            If Trim(gunyINP_MIN_YMD) <> "" Then
                ' These are plain string comparisons. They order by date only while the setting
                ' and txtDenYmd.Text use the same fixed-width date format, and the same holds for
                ' the other date comparisons in this method.
                If gunyINP_MIN_YMD > txtDenYmd.Text Then
                    ' A sale date equal to the configured minimum passes; only an earlier one
                    ' fails. The setting is reformatted with slashes before it goes into the
                    ' message.
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "売上日には、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                    GoTo ErrCheck_2_Exit
                End If
            End If
            '入力可能年月日至
            If Trim(gunyINP_MAX_YMD) <> "" Then
                ' A blank maximum skips this bound. A sale date equal to the maximum passes.
                If txtDenYmd.Text > gunyINP_MAX_YMD Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "売上日には、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                    GoTo ErrCheck_2_Exit
                End If
            End If

            '請求締日
            If Not txtSimeYmd.Value.HasValue Then
                ' The closing date must be present before the ordering rule and the closing-date
                ' rule check run.
                PO_FocusCtl = txtSimeYmd
                PO_ErrMsg = "請求締日を入力して下さい。"
                GoTo ErrCheck_2_Exit
            End If
            ' The closing date may equal the sale date but must not be earlier.
            If txtSimeYmd.Text < txtDenYmd.Text Then
                ' When the two dates are out of order, focus goes to the closing date, not the
                ' sale date.
                PO_FocusCtl = txtSimeYmd
                PO_ErrMsg = "請求締日には売上日以降の日付を入力して下さい。"
                GoTo ErrCheck_2_Exit
            End If
            ' Runs only after the closing date is present and not before the sale date. The form's
            ' m_SimeYmdChkArgs and m_sKaisyuCd are passed in, and the call writes its own message
            ' into PO_ErrMsg.
            intRtn = FK01_CheckSimeYmd(txtSimeYmd.Text, m_SimeYmdChkArgs, m_sKaisyuCd, "", PO_ErrMsg)
            If intRtn <> PROC_SUCCEED Then
                ' Any result other than PROC_SUCCEED fails with focus on the closing date and the
                ' message the call left.
                PO_FocusCtl = txtSimeYmd
                GoTo ErrCheck_2_Exit
            End If


            '担当者コード
            If Trim(txtTanCd.Text) = "" Then
                ' This is the last header check. The line checks begin only after every header
                ' field above has passed.
                PO_FocusCtl = txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                GoTo ErrCheck_2_Exit
            End If

            ' The loop covers the whole Bd list, but lines with DelChk set are skipped. Lines are
            ' checked in order, and the first failing line ends the method, so later lines are not
            ' examined on that run. A line whose prompt is accepted continues with its remaining
            ' checks.
            For intRowIdx = 0 To m_UriNew.Bd.Count - 1
                ' Each slip line takes DanSuu grid rows, and a field sits at its Dan offset within
                ' that block. For example, with DanSuu = 2, line index 3 starts at grid row 6, and
                ' a field with Dan = 1 is reported at row 7.
                intRowSt = intRowIdx * m_SpdInfo.DanSuu

                '未設定行・削除行以外
                If m_UriNew.Bd(intRowIdx).DelChk = False Then
                    ' Looked up once per line. The cost-flag check and the sign checks reuse it.
                    intKShIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, m_UriNew.Bd(intRowIdx).DENKU_CD)

                    '***編集可否の判定・・・
                    '員数
                    blnEditable_Insu = GetCellState_Editable(spd1_Main, intRowSt + m_SpdInfo.Fld(fldId.INSU).Dan, m_SpdInfo.Fld(fldId.INSU).Retu)
                    '重量
                    blnEditable_Jur = GetCellState_Editable(spd1_Main, intRowSt + m_SpdInfo.Fld(fldId.JUR).Dan, m_SpdInfo.Fld(fldId.JUR).Retu)
                    '延べ長さ
                    blnEditable_Nagasa = GetCellState_Editable(spd1_Main, intRowSt + m_SpdInfo.Fld(fldId.URI_NAGASA).Dan, m_SpdInfo.Fld(fldId.URI_NAGASA).Retu)
                    '原単価
                    blnEditable_Gentanka = GetCellState_Editable(spd1_Main, intRowSt + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu)
                    '単価
                    blnEditable_Tanka2 = GetCellState_Editable(spd1_Main, intRowSt + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu)
                    '原価
                    blnEditable_Genka = GetCellState_Editable(spd1_Main, intRowSt + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu)
                    '金額
                    blnEditable_Kin2 = GetCellState_Editable(spd1_Main, intRowSt + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu)
                    '***・・・編集可否の判定

                    '原価フラグチェック
                    '明細の原価フラグが"0"(原価計算区分が指定されていない伝区)以外はヘッダーの原価フラグと一致していること
                    If intKShIdx >= 0 AndAlso m_DenkuUri(intKShIdx).GENKAKE_FL <> genmGenKakeFl.None AndAlso m_DenkuUri(intKShIdx).GENKAKE_FL <> m_Target.GENKAKE_FL Then
                        ' A denku whose GENKAKE_FL is None suits any header setting. Otherwise it
                        ' must equal m_Target.GENKAKE_FL, and the error is placed on the line's
                        ' denku cell.
                        With m_SpdInfo.Fld(fldId.DENKU_CD)
                            PO_ErrRow = intRowSt + .Dan
                            PO_ErrCol = .Retu
                        End With
                        ' The message names the denku by its DENKU_RM text from m_DenkuUri.
                        PO_ErrMsg = "この伝票の現掛区分では、伝区に「" & m_DenkuUri(intKShIdx).DENKU_RM & "」を指定することはできません。"
                        GoTo ErrCheck_2_Exit
                    End If

                    '商品コード必須チェック
                    Select Case Trim(m_UriNew.Bd(intRowIdx).DENKU_CD)
                        ' Only these eight denku codes require a product code. Lines with other
                        ' codes may leave it blank and still pass this check.
                        Case "510", "511", "512", "513", "520", "521", "522", "523"
                            '売上伝票の場合
                            If Trim(m_UriNew.Bd(intRowIdx).HIN_CD) = "" Then
                                ' The code is trimmed first, so a product code made only of spaces
                                ' counts as blank.
                                With m_SpdInfo.Fld(fldId.HIN_CD)
                                    PO_ErrRow = intRowSt + .Dan
                                    PO_ErrCol = .Retu
                                End With
                                PO_ErrMsg = "商品コードを入力して下さい。"
                                GoTo ErrCheck_2_Exit
                            End If
                    End Select

                    '商品チェック
                    If m_UriNew.Bd(intRowIdx).HIN_CD.Trim <> "" Then
                        ' On PROC_NO_DATA the product was removed since it was entered, and a
                        ' specific message replaces the one from the search. Other failures keep
                        ' whatever message FK02_Search_Hin set.
                        intRtn = FK02_Search_Hin(m_UriNew.Bd(intRowIdx).HIN_CD, False, FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                        ' The search runs with FK02Siyokbn.SiyoAll and zero-valued remaining
                        ' arguments. gusrFK02_Hin is read right after it succeeds, for the
                        ' SYOKEIHI_FL test.
                        If intRtn <> PROC_SUCCEED Then
                            With m_SpdInfo.Fld(fldId.HIN_CD)
                                PO_ErrRow = intRowSt + .Dan
                                PO_ErrCol = .Retu
                            End With
                            ' For other failure codes, the message from the search is kept. The
                            ' product cell is marked either way.
                            If intRtn = PROC_NO_DATA Then
                                '既にDBにない商品（２重起動等の場合）
                                PO_ErrMsg = "この商品コードは他の端末により割り込み削除されました。"
                            End If
                            GoTo ErrCheck_2_Exit
                        End If
                        '商品コード入力チェック
                        If gusrFK02_Hin.SYOKEIHI_FL = 1 Then
                            '商品区分が経費区分の場合、入力はエラー
                            With m_SpdInfo.Fld(fldId.HIN_CD)
                                ' The product search itself succeeded. A SYOKEIHI_FL of 1 still
                                ' rejects the product on this screen, with the product cell
                                ' marked.
                                PO_ErrRow = intRowSt + .Dan
                                PO_ErrCol = .Retu
                            End With
                            PO_ErrMsg = "この商品コードは仕入経費用商品のため、受注・売上伝票では入力できません。"
                            GoTo ErrCheck_2_Exit
                        End If

                    End If

                    '倉庫未入力チェック
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso
                        m_UriNew.Bd(intRowIdx).Hin_ZAIKO_YOUHI = genmZaikoYouhi.Need AndAlso
                        m_UriNew.Bd(intRowIdx).SOUKO_CD.Trim = "" AndAlso
                        m_UriNew.Bd(intRowIdx).CHOKUSO_FL = 0 AndAlso
                        m_UriNew.Bd(intRowIdx).CUT_KBN <> genmCutTnkKbn.CutOnly Then
                        ' All five conditions above must hold: warehouses in use, stock managed
                        ' for the product, no warehouse entered, direct shipping off, and a cut
                        ' setting other than CutOnly. Even then, only these four denku codes
                        ' require the warehouse.
                        Select Case Trim(m_UriNew.Bd(intRowIdx).DENKU_CD)
                            Case "510", "520", "511", "521"
                                With m_SpdInfo.Fld(fldId.SOUKO_CD)
                                    PO_ErrRow = intRowSt + .Dan
                                    PO_ErrCol = .Retu
                                End With
                                PO_ErrMsg = "この明細の商品は在庫管理要否＝要、直送区分＝OFFのため、倉庫を入力して下さい。"
                                GoTo ErrCheck_2_Exit
                        End Select
                    End If

                    '同時仕入処理中のロット商品チェック
                    '2018.07.04 Add Start ロット商品かつ仕入先あり、で直送チェックオフは仕入先クリア
                    If m_UriNew.Bd(intRowIdx).Hin_LOT_FL = genmLotFl.LOT AndAlso
                        m_UriNew.Bd(intRowIdx).SIRSK_CD.Trim <> "" AndAlso
                        m_UriNew.Bd(intRowIdx).CHOKUSO_FL = 0 Then
                        ' With direct shipping on, a lot product may carry a supplier. With it
                        ' off, the supplier must be cleared, so the error points to the supplier
                        ' cell rather than the product.
                        With m_SpdInfo.Fld(fldId.SIRSK_CD)
                            PO_ErrRow = intRowSt + .Dan
                            PO_ErrCol = .Retu
                        End With
                        PO_ErrMsg = "この明細の商品はLOT区分＝LOT商品のため、直送チェックオフで同時仕入することができません。仕入先の指定をクリアしてください。"
                        GoTo ErrCheck_2_Exit
                    End If
                    '2018.07.04 Add End


                    'LOTチェック（LOT未入力）
                    Select Case Trim(m_UriNew.Bd(intRowIdx).DENKU_CD)
                        ' The lot-number check applies to the same four denku codes as the
                        ' warehouse check.
                        Case "510", "520", "511", "521"

                            ' A lot product with no lot number passes only when lot management is
                            ' required and no warehouse is set. If lot management is switched off,
                            ' any lot product is an error, with the error placed on the product
                            ' code.
                            If m_UriNew.Bd(intRowIdx).Hin_LOT_FL = genmLotFl.LOT AndAlso
                                m_UriNew.Bd(intRowIdx).LOT_NO.Trim = "" Then

                                'LOT商品
                                If gunyLOT_YOUHI = genmLotYouhi.Need Then
                                    '要の場合 
                                    If m_UriNew.Bd(intRowIdx).SOUKO_CD = "" Then

                                        '倉庫が未指定の場合
                                    Else
                                        ' With lot management required, a missing lot number is an
                                        ' error only when a warehouse is set. SOUKO_CD is compared
                                        ' here without Trim.
                                        With m_SpdInfo.Fld(fldId.LOT_NO)
                                            PO_ErrRow = intRowSt + .Dan
                                            PO_ErrCol = .Retu
                                        End With
                                        PO_ErrMsg = "LOTNoを入力して下さい。"
                                        GoTo ErrCheck_2_Exit
                                    End If
                                Else
                                    '不要の場合
                                    With m_SpdInfo.Fld(fldId.HIN_CD)
                                        ' The error lands on the product code because the product
                                        ' itself conflicts with the lot-management setting, not
                                        ' the lot number.
                                        PO_ErrRow = intRowSt + .Dan
                                        PO_ErrCol = .Retu
                                    End With
                                    PO_ErrMsg = "運用設定のロット管理要否が「不要」になっていますが、" & vbNewLine & "LOT管理する商品が指定されています。"
                                    GoTo ErrCheck_2_Exit
                                End If

                            End If

                        ' Lines with other denku codes skip the lot checks entirely.
                        Case Else
                    End Select

                    '***課税区分関係***
                    If m_UriNew.Bd(intRowIdx).KAZEI_CD <> "" Then
                        ' Both values are reset for each line, so a previous line's tax lookup
                        ' cannot carry over.
                        blnKazeiSiyoOn = False
                        strTmpYMD = ""
                        ' Linear search; only the first entry with a matching tax code counts. If
                        ' no entry matches, blnKazeiSiyoOn stays False and the "使用しない" prompt appears.
                        ' strTmpYMD stays "", so the start-date check below can never fail for
                        ' that line.
                        For intDanIdx = 0 To m_KazeiUri.Length - 1
                            ' Codes are compared exactly, without Trim.
                            If m_UriNew.Bd(intRowIdx).KAZEI_CD = m_KazeiUri(intDanIdx).KAZEI Then
                                '税率の発生日を求める
                                strTmpYMD = m_KazeiUri(intDanIdx).MinSEKOU
                                ' The entry's start date is kept even when SIYO_KBN is not SiyoOn.
                                ' The start-date test below therefore still runs after the user
                                ' accepts the prompt.
                                If m_KazeiUri(intDanIdx).SIYO_KBN = genmSiyoKbn.SiyoOn Then
                                    blnKazeiSiyoOn = True
                                End If
                                ' Later entries with the same code are not examined.
                                Exit For
                            End If
                        Next

                        '課税区分
                        If blnKazeiSiyoOn = False Then
                            ' The prompt marks the line's product code cell, not its tax code
                            ' cell.
                            With m_SpdInfo.Fld(fldId.HIN_CD)
                                PO_ErrRow = intRowSt + .Dan
                                PO_ErrCol = .Retu
                            End With
                            ' The form is enabled only while the prompt is open, so the grid
                            ' editor can be opened on the offending cell. It is disabled again
                            ' afterwards. The same pattern is used for every per-line prompt
                            ' below.
                            Me.Enabled = True
                            ' The open editor is closed, the grid is focused, and the editor is
                            ' reopened on the error cell. This lets the user see which line the
                            ' prompt refers to while it is open.
                            HideEditor(False)
                            Call spd1.Focus()
                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                            intRtn = MessageBox.Show("課税区分が「使用しない」に設定されています。" & vbNewLine & vbNewLine &
                                "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                            Me.Enabled = False
                            ' The message is cleared either way. On Yes the error cell is also
                            ' reset to -1 so nothing is marked. On No the method returns PROC_FAIL
                            ' with an empty message, which the caller treats as a cancel with no
                            ' error to show.
                            PO_ErrMsg = ""
                            If intRtn = DialogResult.Yes Then
                                ' On Yes, this line's checks continue with the start-date test.
                                PO_ErrRow = -1
                                PO_ErrCol = -1
                            Else
                                GoTo ErrCheck_2_Exit
                            End If
                        End If

                        '売上日より経過しているかを判定
                        If txtDenYmd.Text < strTmpYMD Then
                            ' A sale date on the same day as the start date passes; only an
                            ' earlier sale date fails.
                            With m_SpdInfo.Fld(fldId.KAZEI_CD)
                                PO_ErrRow = intRowSt + .Dan
                                PO_ErrCol = .Retu
                            End With
                            ' Com06_DayFmt formats the start date for the message. The error sits
                            ' on the line's tax code cell.
                            PO_ErrMsg = "指定した税区分の施工日(" & Com06_DayFmt(strTmpYMD) & ")より売上日が古い日付になっているため、登録できません。"
                            GoTo ErrCheck_2_Exit
                        End If

                        '2015.02.27 税関連(ADD) START
                        '課税対象の税区分を、税処理区分：税計算なしの税処理で登録できないよう修正
                        If m_Target.TAX_PROC_FL = genmTaxProcFl.Nasi AndAlso m_UriNew.Bd(intRowIdx).ZEIRIT <> 0 Then
                            ' With tax processing set to none, a line whose ZEIRIT is non-zero
                            ' fails, whether the rate is positive or negative. A rate of 0 passes.
                            With m_SpdInfo.Fld(fldId.KAZEI_CD)
                                PO_ErrRow = intRowSt + .Dan
                                PO_ErrCol = .Retu
                            End With
                            PO_ErrMsg = "税処理区分が「税計算なし」の場合は課税対象の税区分を登録できません。"
                            GoTo ErrCheck_2_Exit
                        End If
                        '2015.02.27 税関連(ADD) E N D
                    End If

                    '--------------------------------------------------------------
                    '在庫チェック
                    '--------------------------------------------------------------
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari AndAlso
                         Trim(m_UriNew.Bd(intRowIdx).SOUKO_CD) <> "" AndAlso
                         gunyCHECK_ZAIKO <> genmCheck3Type.Nasi Then
                        Select Case Trim(m_UriNew.Bd(intRowIdx).DENKU_CD)
                            Case "510", "520", "511", "521"

                                ' Runs only when warehouses are in use, the line has a warehouse,
                                ' the stock check is not off, and the denku is one of the four
                                ' codes. ZaikoCheck receives the warehouse, product, four size
                                ' values, the lot serial and PO_ErrMsg. The text of PO_ErrMsg is
                                ' later shown in the prompt or returned as the error.
                                intRtn = ZaikoCheck(m_UriNew.Bd(intRowIdx).SOUKO_CD, m_UriNew.Bd(intRowIdx).SOUKO_RM,
                                            m_UriNew.Bd(intRowIdx).HIN_CD, m_UriNew.Bd(intRowIdx).SUNPOU_1, m_UriNew.Bd(intRowIdx).SUNPOU_2,
                                            m_UriNew.Bd(intRowIdx).SUNPOU_3, m_UriNew.Bd(intRowIdx).SUNPOU_4, m_UriNew.Bd(intRowIdx).LOT_RENBAN,
                                            PO_ErrMsg)

                                ' NO_DATA and ERR either ask the user (Warning) or fail with the
                                ' message ZaikoCheck set. Any other return code always fails.
                                Select Case intRtn
                                    ' A passing stock check lets the line go on to the sign
                                    ' checks.
                                    Case ZAIKO_CHECK_SUCCEED        '正常終了
                                        Exit Select
                                    Case ZAIKO_CHECK_NO_DATA, ZAIKO_CHECK_ERR        '該当なし・在庫エラー
                                        ' Warning mode turns the stock failure into a prompt. Any
                                        ' other setting that is not Nasi makes it a hard error.
                                        If gunyCHECK_ZAIKO = genmCheck3Type.Warning Then
                                            '警告
                                            With m_SpdInfo.Fld(fldId.HIN_CD)
                                                PO_ErrRow = intRowSt + .Dan
                                                PO_ErrCol = .Retu
                                            End With

                                            ' Same enable, editor and focus steps as the tax-code
                                            ' prompt. The prompt text is the ZaikoCheck message
                                            ' with a question appended.
                                            Me.Enabled = True
                                            HideEditor(False)
                                            Call spd1.Focus()
                                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                            intRtn = MessageBox.Show(PO_ErrMsg & vbNewLine & vbNewLine & "このまま続行してもよろしいですか？",
                                                                        C_GAMEN_NAME, MessageBoxButtons.YesNo,
                                                                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                            Me.Enabled = False
                                            ' Cleared after the prompt has shown it. A Yes leaves
                                            ' no stale message for later checks, and a No returns
                                            ' an empty one.
                                            PO_ErrMsg = ""
                                            If intRtn = DialogResult.Yes Then
                                                PO_ErrRow = -1
                                                PO_ErrCol = -1
                                            Else
                                                GoTo ErrCheck_2_Exit
                                            End If
                                        Else
                                            '必須
                                            With m_SpdInfo.Fld(fldId.HIN_CD)
                                                ' In this mode PO_ErrMsg keeps the ZaikoCheck
                                                ' message, and the product cell is marked.
                                                PO_ErrRow = intRowSt + .Dan
                                                PO_ErrCol = .Retu
                                            End With
                                            GoTo ErrCheck_2_Exit
                                        End If
                                        Exit Select
                                    Case Else
                                        ' Unexpected return codes fail on the product cell with
                                        ' whatever message ZaikoCheck left.
                                        With m_SpdInfo.Fld(fldId.HIN_CD)
                                            PO_ErrRow = intRowSt + .Dan
                                            PO_ErrCol = .Retu
                                        End With
                                        GoTo ErrCheck_2_Exit
                                End Select
                        End Select
                    End If


                    '伝区単位のチェック(単価関連)
                    If intKShIdx >= 0 Then
                        ' Reset for each line. Any cell in the three groups below can set it, and
                        ' the groups are not short-circuited, so each group still assigns its
                        ' expected-sign text.
                        blnCancel = False
                        '員数と単価の編集可否判定を元に、伝区毎の金額チェック（単価０など）

                        '員数
                        Select Case m_DenkuUri(intKShIdx).SUR_FUGO
                            ' For each group, a "-" rule flags positive values, a "+" rule flags
                            ' negative values, and "無視" flags any non-zero value. Zero always
                            ' passes "+" and "-". Only cells that are editable on the grid are
                            ' tested, so locked or computed values never raise the prompt.
                            Case genmFugoHenkan.Minus
                                '伝区が「-」の場合、通常は「-」で入力する
                                strFugo = "-"
                                ' For example, under a Minus rule an editable INSU of 5 sets
                                ' blnCancel, while -5 or 0 leaves it unchanged.
                                If blnEditable_Insu = True AndAlso m_UriNew.Bd(intRowIdx).INSU > 0 Then
                                    blnCancel = True
                                End If
                                If blnEditable_Jur = True AndAlso m_UriNew.Bd(intRowIdx).JUR > 0 Then
                                    blnCancel = True
                                End If
                                If blnEditable_Nagasa = True AndAlso m_UriNew.Bd(intRowIdx).URI_NAGASA > 0 Then
                                    blnCancel = True
                                End If

                            Case genmFugoHenkan.Plus
                                '伝区が「＋」の場合、通常は「＋」で入力する
                                strFugo = "+"
                                ' For example, under a Plus rule an editable INSU of -3 sets
                                ' blnCancel, while 3 or 0 leaves it unchanged.
                                If blnEditable_Insu = True AndAlso m_UriNew.Bd(intRowIdx).INSU < 0 Then
                                    blnCancel = True
                                End If
                                If blnEditable_Jur = True AndAlso m_UriNew.Bd(intRowIdx).JUR < 0 Then
                                    blnCancel = True
                                End If
                                If blnEditable_Nagasa = True AndAlso m_UriNew.Bd(intRowIdx).URI_NAGASA < 0 Then
                                    blnCancel = True
                                End If

                            ' Any SUR_FUGO other than Minus or Plus lands here, and an editable
                            ' non-zero value sets blnCancel.
                            Case Else
                                '伝区が「無視」の場合、通常は"0"で入力する
                                strFugo = "0"
                                If blnEditable_Insu = True AndAlso m_UriNew.Bd(intRowIdx).INSU <> 0 Then
                                    blnCancel = True
                                End If
                                If blnEditable_Jur = True AndAlso m_UriNew.Bd(intRowIdx).JUR <> 0 Then
                                    blnCancel = True
                                End If
                                If blnEditable_Nagasa = True AndAlso m_UriNew.Bd(intRowIdx).URI_NAGASA <> 0 Then
                                    blnCancel = True
                                End If
                        End Select
                        '単価
                        Select Case m_DenkuUri(intKShIdx).TANKA_FUGO
                            ' The price group applies the same three rules to GENTANKA and TANKA,
                            ' driven by TANKA_FUGO.
                            Case genmFugoHenkan.Minus
                                '伝区が「-」の場合、通常は「-」で入力する
                                strFugo2 = "-"
                                If blnEditable_Gentanka = True AndAlso m_UriNew.Bd(intRowIdx).GENTANKA > 0 Then
                                    blnCancel = True
                                End If
                                If blnEditable_Tanka2 = True AndAlso m_UriNew.Bd(intRowIdx).TANKA > 0 Then
                                    blnCancel = True
                                End If

                            Case genmFugoHenkan.Plus
                                '伝区が「＋」の場合、通常は「＋」で入力する
                                strFugo2 = "+"
                                If blnEditable_Gentanka = True AndAlso m_UriNew.Bd(intRowIdx).GENTANKA < 0 Then
                                    blnCancel = True
                                End If
                                If blnEditable_Tanka2 = True AndAlso m_UriNew.Bd(intRowIdx).TANKA < 0 Then
                                    blnCancel = True
                                End If

                            ' A TANKA_FUGO other than Minus or Plus expects both editable prices
                            ' to be zero.
                            Case Else
                                '伝区が「無視」の場合、通常は"0"で入力する
                                strFugo2 = "0"
                                If blnEditable_Gentanka = True AndAlso m_UriNew.Bd(intRowIdx).GENTANKA <> 0 Then
                                    blnCancel = True
                                End If
                                If blnEditable_Tanka2 = True AndAlso m_UriNew.Bd(intRowIdx).TANKA <> 0 Then
                                    blnCancel = True
                                End If
                        End Select
                        '金額
                        If m_DenkuUri(intKShIdx).SUR_FUGO = genmFugoHenkan.Nasi OrElse m_DenkuUri(intKShIdx).TANKA_FUGO = genmFugoHenkan.Nasi Then
                            '員数、単価のいづれかに「無視」が設定されている場合、金額フラグは設定を優先
                            Select Case m_DenkuUri(intKShIdx).KNG_FUGO
                                ' When quantity or price is set to Nasi, the amount group follows
                                ' KNG_FUGO directly, with the same three rules applied to GENKA
                                ' and KIN.
                                Case genmFugoHenkan.Minus
                                    '伝区が「－」の場合、通常は「－」で入力する
                                    strFugo3 = "-"
                                    If blnEditable_Genka = True AndAlso m_UriNew.Bd(intRowIdx).GENKA > 0 Then
                                        blnCancel = True
                                    End If
                                    If blnEditable_Kin2 = True AndAlso m_UriNew.Bd(intRowIdx).KIN > 0 Then
                                        blnCancel = True
                                    End If

                                Case genmFugoHenkan.Plus
                                    '伝区が「＋」の場合、通常は「＋」で入力する
                                    strFugo3 = "+"
                                    If blnEditable_Genka = True AndAlso m_UriNew.Bd(intRowIdx).GENKA < 0 Then
                                        blnCancel = True
                                    End If
                                    If blnEditable_Kin2 = True AndAlso m_UriNew.Bd(intRowIdx).KIN < 0 Then
                                        blnCancel = True
                                    End If

                                Case Else
                                    '伝区が「無視」の場合、通常は"0"で入力する
                                    strFugo3 = "0"
                                    If blnEditable_Genka = True AndAlso m_UriNew.Bd(intRowIdx).GENKA <> 0 Then
                                        blnCancel = True
                                    End If
                                    If blnEditable_Kin2 = True AndAlso m_UriNew.Bd(intRowIdx).KIN <> 0 Then
                                        blnCancel = True
                                    End If
                            End Select
                        Else
                            ' With neither SUR_FUGO nor TANKA_FUGO set to Nasi, a Minus or Plus
                            ' KNG_FUGO only switches the check on. The expected sign then comes
                            ' from the quantity and price settings.
                            Select Case m_DenkuUri(intKShIdx).KNG_FUGO
                                Case genmFugoHenkan.Minus, genmFugoHenkan.Plus
                                    '伝区が「－」の場合、通常は「－」で入力する
                                    '伝区が「＋」の場合、通常は「＋」で入力する
                                    '員数、単価の符号を掛けた値にあわせる
                                    If m_DenkuUri(intKShIdx).SUR_FUGO * m_DenkuUri(intKShIdx).TANKA_FUGO = 1 Then
                                        ' The expected amount sign is '+' only when the product of
                                        ' the stored SUR_FUGO and TANKA_FUGO values equals 1; any
                                        ' other product gives '-'. Which pairs produce 1 follows
                                        ' from the numeric values of genmFugoHenkan.
                                        strFugo3 = "+"
                                        '員数、単価の符号の積が「＋」の場合
                                        If blnEditable_Genka = True AndAlso m_UriNew.Bd(intRowIdx).GENKA < 0 Then
                                            blnCancel = True
                                        End If
                                        If blnEditable_Kin2 = True AndAlso m_UriNew.Bd(intRowIdx).KIN < 0 Then
                                            blnCancel = True
                                        End If
                                    Else
                                        strFugo3 = "-"
                                        '員数、単価の符号の積が「－」の場合
                                        If blnEditable_Genka = True AndAlso m_UriNew.Bd(intRowIdx).GENKA > 0 Then
                                            blnCancel = True
                                        End If
                                        If blnEditable_Kin2 = True AndAlso m_UriNew.Bd(intRowIdx).KIN > 0 Then
                                            blnCancel = True
                                        End If
                                    End If

                                ' A KNG_FUGO other than Minus or Plus expects zero amounts,
                                ' whatever the quantity and price settings are.
                                Case Else
                                    '伝区が「無視」の場合、通常は"0"で入力する
                                    strFugo3 = "0"
                                    If blnEditable_Genka = True AndAlso m_UriNew.Bd(intRowIdx).GENKA <> 0 Then
                                        blnCancel = True
                                    End If
                                    If blnEditable_Kin2 = True AndAlso m_UriNew.Bd(intRowIdx).KIN <> 0 Then
                                        blnCancel = True
                                    End If
                            End Select
                        End If

                        ' By this point strFugo, strFugo2 and strFugo3 all hold a value, since
                        ' each Select above assigns its string in every branch.
                        If blnCancel = True Then
                            '条件不満足
                            With m_SpdInfo.Fld(fldId.DENKU_CD)
                                PO_ErrRow = intRowSt + .Dan
                                PO_ErrCol = .Retu
                            End With
                            ' Same enable, editor and focus steps as the earlier prompts. The
                            ' message lists the three expected signs and the line's LINE_NO.
                            Me.Enabled = True
                            HideEditor(False)
                            Call spd1.Focus()
                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                            intRtn = MessageBox.Show("伝区が " & m_DenkuUri(intKShIdx).DENKU_RM & " の場合、通常は" & vbNewLine & vbNewLine &
                                                        "   員数･重量･延べ長さ＝ " & strFugo & " 、単価･原単価＝ " & strFugo2 & " 、金額･原価＝ " & strFugo3 &
                                                        vbNewLine & vbNewLine & "で入力しておく必要があります。（行No＝" & m_UriNew.Bd(intRowIdx).LINE_NO & "）" &
                                                        vbNewLine & "このまま続行してもよろしいですか？",
                                                        C_GAMEN_NAME, MessageBoxButtons.YesNo,
                                                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                            Me.Enabled = False
                            If intRtn = DialogResult.Yes Then
                                PO_ErrRow = -1
                                PO_ErrCol = -1
                                ' Here the message is cleared inside each branch rather than once
                                ' before the test; the outcome matches the other prompts.
                                PO_ErrMsg = ""
                            Else
                                PO_ErrMsg = ""
                                GoTo ErrCheck_2_Exit
                            End If
                        End If
                    End If


                    '原価が売上金額を超えている場合
                    Select Case Trim(m_UriNew.Bd(intRowIdx).DENKU_CD)
                        ' Cost above amount is tested only for denku codes 510 and 520. A cost
                        ' equal to the amount passes.
                        Case "510", "520"
                            ' Nasi disables the cost check, Warning asks the user, and any other
                            ' value blocks registration.
                            If gunyCHECK_GENKAWARE <> genmCheck3Type.Nasi Then
                                ' The test is strictly greater. For example, GENKA 1000 with KIN
                                ' 1000 passes, while GENKA 1001 with KIN 1000 fails.
                                If m_UriNew.Bd(intRowIdx).GENKA > m_UriNew.Bd(intRowIdx).KIN Then
                                    If gunyCHECK_GENKAWARE = genmCheck3Type.Warning Then
                                        With m_SpdInfo.Fld(fldId.GENKA)
                                            PO_ErrRow = intRowSt + .Dan
                                            PO_ErrCol = .Retu
                                        End With

                                        ' Same prompt pattern as above, with the line's cost cell
                                        ' marked.
                                        Me.Enabled = True
                                        HideEditor(False)
                                        Call spd1.Focus()
                                        ShowEditor(PO_ErrRow, PO_ErrCol, True, False)

                                        intRtn = MessageBox.Show("売上原価が売上金額を超えています。（行No＝" & m_UriNew.Bd(intRowIdx).LINE_NO & "）" & vbNewLine & "このまま続行してもよろしいですか？",
                                                                       C_GAMEN_NAME, MessageBoxButtons.YesNo,
                                                                       MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                        Me.Enabled = False

                                        PO_ErrMsg = ""
                                        If intRtn = DialogResult.Yes Then
                                            PO_ErrRow = -1
                                            PO_ErrCol = -1
                                        Else
                                            GoTo ErrCheck_2_Exit
                                        End If
                                    Else
                                        '必須
                                        With m_SpdInfo.Fld(fldId.GENKA)
                                            ' In the blocking mode the message carries the line's
                                            ' LINE_NO, and the cost cell is marked.
                                            PO_ErrRow = intRowSt + .Dan
                                            PO_ErrCol = .Retu
                                        End With
                                        PO_ErrMsg = "売上原価が売上金額を超えています。（行No＝" & m_UriNew.Bd(intRowIdx).LINE_NO & "）"
                                        GoTo ErrCheck_2_Exit
                                    End If
                                End If
                            End If
                        ' Lines with other denku codes are not compared.
                        Case Else

                    End Select

                End If
            Next

            '明細全体のチェック
            If m_BdTotal.LineCnt = 0 Then
                ' LineCnt comes from m_BdTotal, not from the loop above. With no lines, the
                ' product code cell of the first line block, row 0 plus its Dan, is marked.
                With m_SpdInfo.Fld(fldId.HIN_CD)
                    PO_ErrRow = 0 + .Dan
                    PO_ErrCol = .Retu
                End With
                PO_ErrMsg = "明細を1行以上入力して下さい。"
                ' Outside Add_2 mode the message also explains how to delete the slip instead of
                ' saving it empty.
                If m_Mode <> MyMode.Add_2 Then
                    PO_ErrMsg = PO_ErrMsg & vbNewLine & vbNewLine & "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください"
                End If
                GoTo ErrCheck_2_Exit
            End If

            ' A slip holds at most 255 lines. The error points to the denku cell of the last grid
            ' line.
            If m_BdTotal.LineCnt > 255 Then
                With m_SpdInfo.Fld(fldId.DENKU_CD)
                    ' Worked example: with 260 entries in Bd, DanSuu 2 and a denku Dan of 0, the
                    ' row is 259 × 2 + 0 = 518. The count uses every entry in Bd, deleted or not.
                    PO_ErrRow = (m_UriNew.Bd.Count - 1) * m_SpdInfo.DanSuu + .Dan
                    PO_ErrCol = .Retu
                End With
                ' The limit 255 is concatenated into the message text.
                PO_ErrMsg = "明細が" & 255 & "行を超えています。"
                GoTo ErrCheck_2_Exit
            End If

            '***与信チェック関連***
            If m_Seqsk.YSN_T_DAY.Trim <> "" OrElse m_Seqsk.YSN_R_DAY.Trim <> "" Then
                ' The credit check needs at least one of the two YSN day fields filled, the check
                ' not set to Nasi, and a header GENKAKE_FL of Kake. Otherwise it is skipped
                ' entirely.
                If gunyCHECK_YOSINGAKU <> genmCheck3Type.Nasi AndAlso m_Target.GENKAKE_FL = genmGenKakeFl.Kake Then
                    '与信限度額の増額操作によって、増額されている場合は登録時のチェックとなる
                    '新規時、得意先末登録時、減産アリ時は抜ける
                    Dim typSaiken As FK20.typFK20Saiken
                    ' A new structure is created here and passed to GetSaikenInfo.
                    typSaiken = New FK20.typFK20Saiken

                    ' blnPrcmode is False here, and nothing in this method changes it.
                    intRtn = GetSaikenInfo(blnPrcmode, typSaiken)
                    Select Case intRtn
                        ' With PROC_NO_DATA there is no receivable record, so the credit check is
                        ' skipped without error. Any return other than PROC_NO_DATA or
                        ' PROC_SUCCEED fails with whatever message GetSaikenInfo left.
                        Case PROC_NO_DATA
                            'DBにない
                        Case PROC_SUCCEED
                            '債権情報＋今回登録分＝与信限度額
                            If gunyJYU_YOSHIN_CHECK = 0 Then
                                '純売掛債権チェック
                                If typSaiken.JunUrikkSaiken > typSaiken.YsnLimGak Then
                                    '与信限度額超過
                                    strTmpYMD = ""

                                    ' Used when gunyJYU_YOSHIN_CHECK is 0. For example, a net
                                    ' receivable of 1,200,000 against a YsnLimGak of 1,000,000 is
                                    ' over the limit, while an equal amount passes.
                                    If typSaiken.YsnLimDay.Trim = "" Then
                                        strTmpYMD = "現在の"
                                    Else
                                        ' ToYMDFormat reformats the limit date with slashes for
                                        ' the message.
                                        strTmpYMD = ToYMDFormat(typSaiken.YsnLimDay, FORMAT_DATE_TYPE.SLASH_YMD) & " までの"
                                    End If
                                    ' The amount is shown with thousands separators, for example
                                    ' 1234567 becomes "1,234,567円". A blank YsnLimDay is worded as
                                    ' the current balance instead of a balance as of a date.
                                    strTmpYMD = strTmpYMD & "登録済み伝票の純売掛債権額は" & vbNewLine & Format(typSaiken.JunUrikkSaiken, "#,##0") & "円です。"

                                    ' In warning mode, Yes continues past the credit check. No
                                    ' returns with an empty message, so nothing further is shown.
                                    If gunyCHECK_YOSINGAKU = genmCheck3Type.Warning Then
                                        '警告
                                        If MessageBox.Show(strTmpYMD & vbNewLine & _
                                                    vbNewLine & "純売掛債権が与信限度額を超えています。" & vbNewLine & "このまま続行してもよろしいですか？",
                                                    C_GAMEN_NAME, MessageBoxButtons.YesNo,
                                                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                                        Else
                                            ' At this point PO_FocusCtl is still Nothing and both
                                            ' error cell values are -1. Any earlier accepted
                                            ' prompt reset them, so a credit failure returns no
                                            ' position.
                                            GoTo ErrCheck_2_Exit
                                        End If
                                    Else
                                        '必須
                                        PO_ErrMsg = strTmpYMD & vbNewLine & _
                                            vbNewLine & "純売掛債権が与信限度額を超えていますので登録できません。" & vbNewLine & "この画面を一旦終了し、[メニュー]→[得意先登録]で与信限度額を増額して下さい。"
                                        ' The blocking message directs the user to raise the limit
                                        ' in customer registration. PO_ErrMsg is returned with no
                                        ' focus or cell.
                                        GoTo ErrCheck_2_Exit
                                    End If
                                End If
                            Else
                                '営業債権額チェック
                                If typSaiken.EigyoSaiken > typSaiken.YsnLimGak Then
                                    '与信限度額超過
                                    strTmpYMD = ""

                                    ' A gunyJYU_YOSHIN_CHECK other than 0 compares EigyoSaiken
                                    ' against YsnLimGak instead. The wording, the formatting and
                                    ' the warning or blocking outcomes are the same.
                                    If typSaiken.YsnLimDay.Trim = "" Then
                                        strTmpYMD = "現在の"
                                    Else
                                        strTmpYMD = ToYMDFormat(typSaiken.YsnLimDay, FORMAT_DATE_TYPE.SLASH_YMD) & " までの"
                                    End If
                                    ' The business receivable is shown with thousands separators,
                                    ' in the same way as the net receivable above.
                                    strTmpYMD = strTmpYMD & "登録済み伝票の営業債権額は" & vbNewLine & Format(typSaiken.EigyoSaiken, "#,##0") & "円です。"

                                    If gunyCHECK_YOSINGAKU = genmCheck3Type.Warning Then
                                        '警告
                                        If MessageBox.Show(strTmpYMD & vbNewLine & _
                                                    vbNewLine & "営業債権額が与信限度額を超えています。" & vbNewLine & "このまま続行してもよろしいですか？",
                                                    C_GAMEN_NAME, MessageBoxButtons.YesNo,
                                                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                                        Else
                                            ' Declining in warning mode ends the check as a
                                            ' failure, with no focus or cell set.
                                            GoTo ErrCheck_2_Exit
                                        End If
                                    Else
                                        '必須
                                        PO_ErrMsg = strTmpYMD & vbNewLine & _
                                            vbNewLine & "営業債権額が与信限度額を超えていますので登録できません。" & vbNewLine & "この画面を一旦終了し、[メニュー]→[得意先登録]で与信限度額を増額して下さい。"
                                        ' Blocking mode returns the message built above, with no
                                        ' focus or cell set.
                                        GoTo ErrCheck_2_Exit
                                    End If
                                End If
                            End If

                        Case Else
                            ' Other GetSaikenInfo results fail here without setting PO_ErrMsg in
                            ' this method.
                            GoTo ErrCheck_2_Exit
                    End Select

                End If
            End If


            ' All header, line, line-count and credit checks have passed, or the user accepted
            ' every warning.
            intResult = PROC_SUCCEED


        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and method next to the
            ' exception text. The result stays PROC_FAIL.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' Only ex.Message is used from the exception. ReflectedType.ToString gives the full
            ' type name, and Name gives this method's name.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name
        End Try

' Every failure and cancel jumps here with intResult still PROC_FAIL. Only reaching the assignment
' above returns PROC_SUCCEED.
ErrCheck_2_Exit:

        ' Assigning to the function name sets the return value. This line is reached after the
        ' Catch as well, with intResult still PROC_FAIL.
        ErrCheck_2 = intResult

    End Function

#End Region


End Class
