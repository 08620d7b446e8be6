' Adds new customer rows to the master Spread grid and shows input help for the column the user is
' on. SpdAddRow appends one row at the end of the active sheet, styles it, and fills in defaults.
' Those defaults come from the office combo box, from the default classification code resolved
' through txtTokskBnrCd, from the form's m_list value lists via MstDef.GetValListNm, and from an
' initialized CLS_M32_Toksk.gtypToksk record. It then unlocks the reference buttons for that row.
' ShowSetumei maps a column index to help text in lblSetumei, taking lengths and ranges from the
' matching edit controls so the help follows their current limits.
Imports Common
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Partial Public Class FRM_M32_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数定義"
    'デフォルトのスタイル名
#End Region

#Region "メンバー"
    'デフォルトの得意先分類
#End Region

#Region "オーバーライド関数"

    ''' <summary>
    ''' スプレッドにデータを追加する
    ''' </summary>
    ''' <returns>正常終了:0 異常終了:-255</returns>
    Private Function SpdAddRow() As Integer
        ' Shared by the lock step and the catch block; the Finally block shows it whenever it is
        ' non-empty, so it must start empty.
        Dim strMsg As String = ""
        ' Starts as the failure code so that any early Exit Try other than the permission check
        ' returns -255.
        SpdAddRow = -255
        ' Only used below after Initialize(True); the fields copied into the row come from its
        ' state after that call.
        Dim udtToksk As CLS_M32_Toksk.gtypToksk = Nothing
        Try
            ' Without add permission the method adds nothing but still returns 0, so callers see
            ' success and no message is shown.
            If (Not m_kengenAdd) Then
                SpdAddRow = 0
                Exit Try
            End If

            'データ行追加
            With spdMaster.ActiveSheet
                ' Appends exactly one row after the last existing row; everything below addresses
                ' that new row only.
                .AddRows(.RowCount, 1)

                Dim intRowCnt As Integer
                ' Zero-based index of the row just added, e.g. 5 rows before the add gives
                ' RowCount 6 and index 5.
                intRowCnt = .RowCount - 1

                '行単位に書式を設定（デフォルト値設定の前に行う）
                .Cells(intRowCnt, C_COL_MSTDEL_CHK).StyleName = C_STYLENAME_DELCHK
                ' Gives every column to the right of the delete check box the text style first;
                ' the single-column assignments after it replace that style for specific columns,
                ' so this range line has to stay ahead of them.
                .Cells(intRowCnt, C_COL_MSTDEL_CHK + 1, intRowCnt, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                ' Numeric columns get the integer style so the numeric values written below (0,
                ' 100) are held and shown as numbers.
                .Cells(intRowCnt, C_COL_YSN_T_END_DATE).StyleName = C_STYLENAME_INTEGER
                .Cells(intRowCnt, C_COL_YSN_R_END_DATE).StyleName = C_STYLENAME_INTEGER
                .Cells(intRowCnt, C_COL_TEGATASITE).StyleName = C_STYLENAME_INTEGER
                .Cells(intRowCnt, C_COL_TAKAKAKE_RATE).StyleName = C_STYLENAME_INTEGER
                .Cells(intRowCnt, C_COL_SIYOSU).StyleName = C_STYLENAME_INTEGER
                .Cells(intRowCnt, C_COL_NUP_COUNT).StyleName = C_STYLENAME_INTEGER
                ' Right-aligned text style for these two code columns, replacing the plain text
                ' style set by the range above.
                .Cells(intRowCnt, C_COL_BORIKEI_TORIHIKISAKI_NM).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(intRowCnt, C_COL_DAIJIN_HOZYO_CD).StyleName = C_STYLENAME_TEXT_RIGHT
                ' Reuses the delete check-box style so this column is a check box; its default is
                ' set to False further down.
                .Cells(intRowCnt, C_COL_FBFURIKAE_KBN).StyleName = C_STYLENAME_DELCHK

                '入力初期値の設定
                Dim strValue As String
                ' With no office chosen in the list filter (blank selected text), the row takes
                ' the item at index 1, so the combo needs at least two items; otherwise the row
                ' takes the chosen office.
                If cboItiranJigyou.SelectedItem.Text = "" Then
                    ' The office code is kept in the item's Tag and the display name in its Text,
                    ' written to separate code and name columns.
                    .Cells(intRowCnt, C_COL_TOKSKJIGYOSYO_CD).Text = cboItiranJigyou.Items(1).Tag.ToString()
                    .Cells(intRowCnt, C_COL_TOKSKJIGYOSYO_NM).Text = cboItiranJigyou.Items(1).Text
                Else
                    .Cells(intRowCnt, C_COL_TOKSKJIGYOSYO_CD).Text = cboItiranJigyou.SelectedItem.Tag.ToString()
                    .Cells(intRowCnt, C_COL_TOKSKJIGYOSYO_NM).Text = cboItiranJigyou.SelectedItem.Text
                End If

                'マスタコントロール初期化
                strValue = m_DefaultTokskBnrCd
                ' The same default code is written to the cell and to the edit control, keeping
                ' grid and control in step.
                .Cells(intRowCnt, C_COL_TOKSKBNR_CD).Text = strValue
                txtTokskBnrCd.Text = strValue
                ' CdCheck runs before the next line copies lblTokskBnrNm into the grid, so the
                ' name cell receives whatever the label holds after this check.
                txtTokskBnrCd.CdCheck()
                ' Copies the classification name shown by the label into the name column.
                .Cells(intRowCnt, C_COL_TOKSKBNR_NM).Text = lblTokskBnrNm.Text

                strValue = CStr(0)
                .Cells(intRowCnt, C_COL_SYUBETU).Text = strValue
                ' Each code column has a matching name column; GetValListNm looks up the display
                ' name for the code in the given value list, and this pattern repeats for each
                ' listed field below.
                .Cells(intRowCnt, C_COL_SYUBETU_NM).Text = MstDef.GetValListNm(m_listTokskSyubetu, strValue)

                strValue = CStr(1)
                .Cells(intRowCnt, C_COL_SIYOKBN).Text = strValue
                .Cells(intRowCnt, C_COL_SIYOKBN_NM).Text = MstDef.GetValListNm(m_listSiyoKbn, strValue)
                ' The second assignment to the same name cell replaces the first, so the cell ends
                ' up with the name from m_listSeqSiyoKbn.
                .Cells(intRowCnt, C_COL_SIYOKBN_NM).Text = MstDef.GetValListNm(m_listSeqSiyoKbn, strValue)

                .Cells(intRowCnt, C_COL_DLT_FL).Text = CStr(0)                  '削除フラグ(未削除)
                ' Closing type defaults to "99" while the related setting columns default to "0".
                .Cells(intRowCnt, C_COL_TOKSKSIMEKM).Text = "99"
                .Cells(intRowCnt, C_COL_SEQ_TOKSKSIMEKM).Text = "0"
                .Cells(intRowCnt, C_COL_YOSINSIMEBI).Text = "0"
                ' Code and date fields start as space-filled strings of fixed width (4 spaces
                ' here, 8 for the dates below), not empty strings.
                .Cells(intRowCnt, C_COL_TEGATASITE_CD).Text = "    "
                .Cells(intRowCnt, C_COL_SEQ_TEGATASITE_CD).Text = "    "
                ' Called only after the closing-related cells above are filled, so it receives the
                ' new row with those defaults already in place.
                .Cells(intRowCnt, C_COL_TOKSKSIMEKM_NM).Text = CreateSimeTypeString(intRowCnt)
                .Cells(intRowCnt, C_COL_YOSIN_JYOKYOKAISIBI).Text = "        "
                ' The limit columns styled as integers take numeric 0 through Value rather than
                ' text.
                .Cells(intRowCnt, C_COL_YSN_T_END_DATE).Value = 0
                .Cells(intRowCnt, C_COL_YOSIN_RYOKYOKAISIBI).Text = "        "
                .Cells(intRowCnt, C_COL_YSN_R_END_DATE).Value = 0

                strValue = CStr(0)
                .Cells(intRowCnt, C_COL_TAX_PROC_FL).Text = strValue
                .Cells(intRowCnt, C_COL_TAX_PROC_FL_NM).Text = MstDef.GetValListNm(m_listTaxProcFl, strValue)

                strValue = CStr(1)
                .Cells(intRowCnt, C_COL_GENKAKE_FL).Text = strValue
                .Cells(intRowCnt, C_COL_GENKAKE_FL_NM).Text = MstDef.GetValListNm(m_listGenkakeFl, strValue)

                strValue = CStr(0)
                .Cells(intRowCnt, C_COL_TAX_HASU_PROC_FL).Text = strValue
                .Cells(intRowCnt, C_COL_TAX_HASU_PROC_FL_NM).Text = MstDef.GetValListNm(m_listTaxHsuFl, strValue)

                strValue = CStr(0)
                .Cells(intRowCnt, C_COL_KNGHSUPROCFL).Text = strValue
                .Cells(intRowCnt, C_COL_KNGHSUPROCFL_NM).Text = MstDef.GetValListNm(m_listKngHsuFl, strValue)

                strValue = CStr(0)
                .Cells(intRowCnt, C_COL_TANKA_KBN).Text = strValue
                .Cells(intRowCnt, C_COL_TANKA_KBN_NM).Text = MstDef.GetValListNm(m_listTkaSyurui, strValue)

                ' Rate defaults to 100; the valid range shown in help comes from txtTkaKakeRate.
                .Cells(intRowCnt, C_COL_TAKAKAKE_RATE).Value = 100

                strValue = CStr(1)
                .Cells(intRowCnt, C_COL_NHN_SYURUI_CD).Text = strValue
                .Cells(intRowCnt, C_COL_NHN_SYURUI_NM).Text = MstDef.GetValListNm(m_listNhnPrnFl, strValue)

                strValue = CStr(0)
                .Cells(intRowCnt, C_COL_SOKUJI_HAKKO_FL).Text = strValue
                .Cells(intRowCnt, C_COL_SOKUJI_HAKKO_FL_NM).Text = MstDef.GetValListNm(m_listSokudenFl, strValue)

                strValue = CStr(1)
                .Cells(intRowCnt, C_COL_SEKYUSYOPRTFL).Text = strValue
                .Cells(intRowCnt, C_COL_SEKYUSYOPRTFL_NM).Text = MstDef.GetValListNm(m_listSekPrnFl, strValue)

                strValue = CStr(0)
                .Cells(intRowCnt, C_COL_TESURYO_HUTAN_FL).Text = strValue
                .Cells(intRowCnt, C_COL_TESURYO_HUTAN_FL_NM).Text = MstDef.GetValListNm(m_listTesuuryoFl, strValue)

                .Cells(intRowCnt, C_COL_TEGATASITE).Value = 0

                ' Check-box cell, so a Boolean is stored; unchecked by default.
                .Cells(intRowCnt, C_COL_FBFURIKAE_KBN).Value = False

                strValue = "1"
                ' Stored through Value as the string "1", and the same string is used to look up
                ' the display name.
                .Cells(intRowCnt, C_COL_JIDOHIKIKOZA_KBN).Value = strValue
                .Cells(intRowCnt, C_COL_JIDOHIKIKOZA_NM).Text = MstDef.GetValListNm(m_listJidoHikiKozaFl, strValue)

                strValue = CStr(1)
                .Cells(intRowCnt, C_COL_JIDOKOZA_SYUBETU_CD).Value = strValue
                .Cells(intRowCnt, C_COL_JIDOKOZA_SYUBETU_NM).Text = MstDef.GetValListNm(m_listJidoKozaSyu, strValue)
                strValue = CStr(1)
                .Cells(intRowCnt, C_COL_SEQ_SIYOKBN).Text = strValue
                .Cells(intRowCnt, C_COL_SEQ_SIYOKBN_NM).Text = MstDef.GetValListNm(m_listSiyoKbn, strValue)
                ' Built with an empty date and 0, giving the text for a customer that has no
                ' billing history yet.
                .Cells(intRowCnt, C_COL_SEQ_SEIQSYORI_DENSU_NM).Text = CreateSeiqSimString("", 0)
                .Cells(intRowCnt, C_COL_SEQ_SEIQKAKUTEI_DT_NM).Text = CreateSeiqKakuteiString("")
                .Cells(intRowCnt, C_COL_NUP_COUNT).Text = "0"
                ' Initialize(True) runs before any of its fields are read; the three tax and
                ' rounding settings written earlier are then replaced with values taken from this
                ' record.
                udtToksk.Initialize(True)
                .Cells(intRowCnt, C_COL_KEISYO_NM).Text = udtToksk.KEISYO_NM
                ' Overwrites the "0" default written above; the record's field is converted to
                ' String for the code cell and to Integer for the name lookup.
                .Cells(intRowCnt, C_COL_TAX_PROC_FL).Text = CType(udtToksk.TAX_PROC_FL, String)
                .Cells(intRowCnt, C_COL_TAX_PROC_FL_NM).Text = MstDef.GetValListNm(m_listTaxProcFl, CInt(udtToksk.TAX_PROC_FL))
                .Cells(intRowCnt, C_COL_TAX_HASU_PROC_FL).Text = CType(udtToksk.TAX_HSU_FL, String)
                .Cells(intRowCnt, C_COL_TAX_HASU_PROC_FL_NM).Text = MstDef.GetValListNm(m_listTaxHsuFl, CInt(udtToksk.TAX_HSU_FL))
                .Cells(intRowCnt, C_COL_KNGHSUPROCFL).Text = CType(udtToksk.KNG_HSU_FL, String)
                .Cells(intRowCnt, C_COL_KNGHSUPROCFL_NM).Text = MstDef.GetValListNm(m_listKngHsuFl, CInt(udtToksk.KNG_HSU_FL))

                ' 参照ボタンのロックを解除
                If SetSpdCellLock(intRowCnt, intRowCnt, strMsg) < 0 Then
                    ' A negative result from SetSpdCellLock leaves the return value at -255; the
                    ' row stays added, and strMsg as left by that call decides whether the Finally
                    ' block shows a message.
                    Exit Try
                End If

            End With        'With spdMaster.ActiveSheet

            ' Reached only when the row is fully set up and unlocked.
            SpdAddRow = 0
        Catch ex As System.Exception
            ' Frame 0 of a new StackTrace is this method, so the message can name the class and
            ' method where the error occurred.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Message is the exception text, a blank line, the declaring type, and the method
            ' name; the return value stays -255.
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' One place shows errors from both the lock step and exceptions, with the form title
            ' as caption.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function


#End Region

#Region "オーバーライド関数"
    ''' <summary>
    ''' Sets lblSetumei to the help text for column PI_Col; the result depends only on the column.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim strSetumei As String

        ' Several cases cover both the code column and its name column so either cell shows the
        ' same help.
        Select Case PI_Col
            Case C_COL_MSTDEL_CHK   '削除
                strSetumei = "【削除】この行を削除する場合はチェックをつけてください"
            Case C_COL_CD           'ｺｰﾄﾞ
                ' Maximum lengths are read from the edit controls at call time, so changing a
                ' control's MaxLength also changes the help text.
                strSetumei = "【ｺｰﾄﾞ】新規登録時のみ半角英数字記号" & txtCd.MaxLength & "文字まで指定できます。登録後の変更はできません"
            Case C_COL_NM1          '名称１
                ' Full-width limit is half the half-width MaxLength, e.g. MaxLength 40 gives
                ' 全角20文字、半角40文字.
                strSetumei = "【名称１】必須入力です。全角" & CDbl(txtNm1.MaxLength / 2) & "文字、半角" & CStr(txtNm1.MaxLength) & "文字まで指定できます"
            Case C_COL_NM2          '名称２
                strSetumei = "【名称２】全角" & CDbl(txtNm2.MaxLength / 2) & "文字、半角" & CStr(txtNm2.MaxLength) & "文字まで指定できます"
            Case C_COL_KEISYO_NM    '敬称
                strSetumei = "【敬称】全角" & CDbl(txtKeisyoNm.MaxLength / 2) & "文字、半角" & CStr(txtKeisyoNm.MaxLength) & "文字まで指定できます"
            Case C_COL_RM           '略名
                strSetumei = "【略名】必須入力です。全角" & CDbl(txtRm.MaxLength / 2) & "文字、半角" & CStr(txtRm.MaxLength) & "文字まで指定できます"
            Case C_COL_ADR1         '住所１
                strSetumei = "【住所１】全角" & CDbl(txtAdr1.MaxLength / 2) & "文字、半角" & CStr(txtAdr1.MaxLength) & "文字まで指定できます"
            Case C_COL_ADR2         '住所２
                strSetumei = "【住所２】全角" & CDbl(txtAdr2.MaxLength / 2) & "文字、半角" & CStr(txtAdr2.MaxLength) & "文字まで指定できます"
            Case C_COL_KM           'カナ
                strSetumei = "【カナ】全角" & CDbl(txtKm.MaxLength / 2) & "文字、半角" & CStr(txtKm.MaxLength) & "文字まで指定できます"
            Case C_COL_POSTNO       '郵便番号
                ' Fields without a full-width limit show only the MaxLength count.
                strSetumei = "【郵便番号】" & CStr(txtPostNo.MaxLength) & "文字まで指定できます"
            Case C_COL_TELNO        '電話番号
                strSetumei = "【電話番号】" & CStr(txtTelno.MaxLength) & "文字まで指定できます"
            Case C_COL_FAXNO        'FAX
                strSetumei = "【FAX】" & CStr(txtFaxno.MaxLength) & "文字まで指定できます"
            Case C_COL_MAIL         'メール
                strSetumei = "【メール】" & CStr(txtMail.MaxLength) & "文字まで指定できます"
            Case C_COL_URL          'URL
                strSetumei = "【URL】" & CStr(txtUrl.MaxLength) & "文字まで指定できます"
            Case C_COL_BIKO1        '備考
                strSetumei = "【備考】全角" & CDbl(txtBikou.MaxLength / 2) & "文字、半角" & CStr(txtBikou.MaxLength) & "文字まで指定できます"
            Case C_COL_BIKO2        '備考2
                strSetumei = "【備考2】全角" & CDbl(txtBikou2.MaxLength / 2) & "文字、半角" & CStr(txtBikou2.MaxLength) & "文字まで指定できます"
            Case C_COL_BIKO3        '備考3
                strSetumei = "【備考3】全角" & CDbl(txtBikou3.MaxLength / 2) & "文字、半角" & CStr(txtBikou3.MaxLength) & "文字まで指定できます"
            Case C_COL_BNR_CD1, C_COL_KUBUN1, C_COL_KUBUN2, C_COL_KUBUN3, C_COL_KUBUN4
                strSetumei = "【得意先区分】半角1文字を指定できます。検索に利用します"
            Case C_COL_TOKSKJIGYOSYO_NM
                strSetumei = "【事業所】事業所を指定すると検索の絞込みに利用できます。帳票によっては事業所ごとに出力・集計されます"
            Case C_COL_TOKSKBNR_CD, C_COL_TOKSKBNR_NM
                strSetumei = "【得意先分類】必須入力です。帳票によっては得意先分類ごとに出力・集計されます"
            Case C_COL_EGYO_TANTO_CD, C_COL_EGYO_TANTO_NM
                strSetumei = "【営業担当】必須入力です。得意先の主担当者です。帳票によってはこの担当者ごとに出力・集計されます"
            Case C_COL_SYUBETU_NM  '得意先種別
                strSetumei = "【得意先種別】リストから選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case C_COL_CHIKU_CD, C_COL_CHIKU_NM
                strSetumei = "【地区】帳票によっては地区ごとに出力・集計されます"
            Case C_COL_KYUURYOUSAKI_CD  '請求先
                strSetumei = "【請求先】必須入力です。請求書の宛先や残高（売掛/前受/請求）の集計単位になります。別得意先を請求先にする場合は登録済みの得意先コードを指定してください。"
            Case C_COL_NYUKIN_GROP_CD   '入金ｸﾞﾙｰﾌﾟｺｰﾄﾞ
                strSetumei = "【入金ｸﾞﾙｰﾌﾟ】本社がまとめて入金するなど、本社・支店に同じ値を設定してグループ化すると、合計請求書の発行や入金振替処理ができます。"
            Case C_COL_TOKSKSIMEKM_NM    '締め形態
                strSetumei = "【締切形式】締切形式を選択してください。変更、確認する場合はリストの「変更、確認」を選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case C_COL_YOSIN_JYOKYOKAISIBI  '与信常備終了日
                strSetumei = "【与信常備終了日】通常の与信管理終了日を入力してください。請求先として使用する得意先のみ設定できます。"
            Case C_COL_YSN_T_END_DATE
                ' Limits come from the amount control's orgMinValue and orgMaxValue, formatted
                ' with N0 so group separators appear, e.g. 1000000 becomes "1,000,000".
                strSetumei = "【与信常備限度額】入力画面に表示されます。請求先として使用する得意先のみ設定できます。" & String.Format("{0:N0}", txtYsn_t_gak.orgMinValue) & "～" & String.Format("{0:N0}", txtYsn_t_gak.orgMaxValue) & "が指定できます"
            Case C_COL_YOSIN_RYOKYOKAISIBI  '与信臨時終了日
                strSetumei = "【与信臨時終了日】臨時の与信管理終了日を入力してください。請求先として使用する得意先のみ設定できます。"
            Case C_COL_YSN_R_END_DATE
                strSetumei = "【与信臨時限度額】入力画面に表示されます。請求先として使用する得意先のみ設定できます。" & String.Format("{0:N0}", txtYsn_r_gak.orgMinValue) & "～" & String.Format("{0:N0}", txtYsn_r_gak.orgMaxValue) & "が指定できます"
            Case C_COL_TAX_PROC_FL_NM       '税処理区分
                strSetumei = "【税処理区分】リストから選択してください。請求時外税を選択した場合は現掛区分に現金は設定できません"
            Case C_COL_GENKAKE_FL_NM   '現掛区分
                strSetumei = "【現掛区分】リストから選択してください。税処理区分が請求時外税の場合は現金を登録できません"
            Case C_COL_TAX_HASU_PROC_FL_NM  '税端数区分
                strSetumei = "【税端数区分】消費税の端数処理方法をリストから選択してください"
            Case C_COL_KNGHSUPROCFL_NM       '金額端数区分
                strSetumei = "【金額端数区分】金額の端数処理方法をリストから選択してください"
            Case C_COL_TANKA_KBN_NM    '単価種類
                strSetumei = "【単価種類】売上時に商品に登録されているどの単価を採用するか、リストから選択してください"
            Case C_COL_TAKAKAKE_RATE       '単価掛率
                ' Unlike the amount ranges, these bounds are concatenated without N0 formatting.
                strSetumei = "【単価掛率】採用単価への掛率を設定します。" & txtTkaKakeRate.orgMinValue & "～" & txtTkaKakeRate.orgMaxValue & "が指定できます"
            Case C_COL_NHN_SYURUI_NM        '納品書種類
                strSetumei = "【納品書種類】リストから選択してください。"
            Case C_COL_SOKUJI_HAKKO_FL_NM   '即時発行区分
                strSetumei = "【即時発行区分】リストから選択してください。"
            Case C_COL_SEKYUSYOPRTFL_NM   '請求書種類
                strSetumei = "【請求書種類】リストから選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case C_COL_UNSOGAISYA_CD, C_COL_UNSOGAISYA_NM
                strSetumei = "【運送会社】売上入力時に初期設定される運送会社です"
            Case C_COL_SOUHUMTO_CD, C_COL_SOUHUMTO_NM
                strSetumei = "【送付元】売上入力時に初期設定される送付元です"
            Case C_COL_TESURYO_HUTAN_FL_NM  '手数料負担区分
                strSetumei = "【手数料負担区分】リストから選択してください。"
            Case C_COL_TEGATASITE
                ' Range in days taken from the draft-term control's bounds.
                strSetumei = "【手形ｻｲﾄ】" & txtTegataSite.orgMinValue & "日～" & txtTegataSite.orgMaxValue & "日が指定できます"
            Case C_COL_TORIHIKI_BNRCD1, C_COL_TORIHIKI_BNRCD2   '取引口座
                strSetumei = "【取引口座】指定した口座が入金入力で初期表示されます"

            Case C_COL_RANK_CD, C_COL_RANK_CD_NM    'ランク
                strSetumei = "【得意先ランク】単価計算で使用します"
            Case C_COL_SOUSAI_SIIRE_CD, C_COL_SOUSAI_SIIRE_NM   '相殺仕入先
                strSetumei = "【相殺仕入先】入金入力で相殺指定時に初期表示される仕入先です。請求先として使用する得意先のみ設定できます。"
            Case C_COL_YAYOI_HO_CD    '弥生補助
                strSetumei = "【弥生補助】弥生会計に転記する際の補助科目です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case C_COL_BORIKEI_TORIHIKISAKI_NM  '奉行取引先
                strSetumei = "【奉行取引先】勘定奉行に転記する際の取引先コードです。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case C_COL_DAIJIN_HOZYO_CD  '大臣補助
                strSetumei = "【大臣補助】大蔵大臣に転記する際の補助科目です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case C_COL_IRAININ_NM   '振込依頼人名
                strSetumei = "【振込依頼人名】FB入金ｲﾝﾎﾟｰﾄで請求先引当に利用します。半角" & CStr(txtIraininNm.MaxLength) & "文字まで指定できます"
            Case C_COL_FBFURIKAE_KBN    'FB振替依頼
                strSetumei = "【FB振替依頼】FB振替依頼作成を作成する得意先の場合はチェックをつけます"
            Case C_COL_JIDOHIKIKOZA_KBN, C_COL_JIDOHIKIKOZA_NM
                strSetumei = "【引落口座指定】振替依頼（引落）をする口座の指定方法を選択します"
            Case C_COL_MARK_BANK_CODE    '引落銀行ｺｰﾄﾞ
                strSetumei = "【引落銀行ｺｰﾄﾞ】振替依頼（引落）をする口座の銀行ｺｰﾄﾞを指定します。半角数字 " & txtJidoBankCd.MaxLength & "文字を指定します"
            Case C_COL_MARK_BANK_NAME  '引落銀行名
                strSetumei = "【引落銀行名】振替依頼（引落）をする口座の銀行名を指定します。半角英数字ｶﾅ " & txtJidoBankNm.MaxLength & "文字まで指定できます"
            Case C_COL_MARK_SHIT_CODE    '引落支店ｺｰﾄﾞ
                strSetumei = "【引落支店ｺｰﾄﾞ】振替依頼（引落）をする口座の支店ｺｰﾄﾞを指定します。半角数字 " & txtJidoSitenCd.MaxLength & "文字を指定します"
            Case C_COL_MARK_SHIT_NAME  '引落支店名
                strSetumei = "【引落支店名】振替依頼（引落）をする口座の支店名を指定します。半角英数字ｶﾅ " & txtJidoSitenNm.MaxLength & "文字まで指定できます"
            Case C_COL_JIDOKOZA_SYUBETU_CD, C_COL_JIDOKOZA_SYUBETU_NM    '引落口座種別
                strSetumei = "【引落口座種別】振替依頼（引落）をする口座の種別を指定します"
            Case C_COL_MARK_KOZA_CODE '引落口座番号
                strSetumei = "【引落口座番号】振替依頼（引落）をする口座の口座番号を指定します。半角数字 " & txtJidoKozaNo.MaxLength & "文字まで指定できます"
            Case C_COL_MARK_KOZA_MEIGI    '引落口座名義
                strSetumei = "【引落口座名義】振替依頼（引落）をする口座の名義を指定します。半角英数字ｶﾅ " & txtJidoMeigi.MaxLength & "文字まで指定できます"
            Case C_COL_SEQ_SIYOKBN, C_COL_SEQ_SIYOKBN_NM    '使用区分
                strSetumei = "【使用区分】「売上停止」は見積受注・売上入力時に検索表示されません。「使用しない」にすると全ての伝票入力時や検索時に表示されません。"
            Case C_COL_SEQ_SEIQSYORI_DENSU_NM    '最終請求締切日
                strSetumei = "【最終請求締切日】最終請求締切日と請求書発行状況です"
            Case C_COL_SEQ_SEIQKAKUTEI_DT_NM    '最終請求確定日
                strSetumei = "【最終請求確定日】最終請求確定日です"
            Case C_COL_SIYOSU  '使用頻度
                ' Only the heading is shown for this column.
                strSetumei = "【使用頻度】"
            Case C_COL_UP_DATE '登録日時
                strSetumei = "【登録日時】登録日時です"
            Case C_COL_UP_TIME '更新日時
                strSetumei = "【更新日時】最終更新日時です"
            Case C_COL_TANTOSYA_CD '入力担当者
                strSetumei = "【入力担当者】このデータを登録した担当者のコードです"
            Case C_COL_NUP_COUNT   '更新回数
                strSetumei = "【更新回数】更新された回数です"
            ' Any column without a case clears the label rather than leaving the previous column's
            ' help in place.
            Case Else
                strSetumei = ""
        End Select
        ' The label is always overwritten, including with the empty string from Case Else.
        lblSetumei.Text = strSetumei
    End Sub

#End Region



End Class
