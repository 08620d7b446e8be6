' Appends one pre-filled row to the spdMaster grid and shows per-column help text for the grid.
' SpdAddRow adds the row, assigns cell styles, and writes a default into each code cell. Each
' paired name cell is filled through MstDef.GetValListNm and one of the m_list* value lists. Some
' of those defaults are then replaced by values from a CLS_M42_Sirsk.gtypSirsk filled by
' Initialize(True). SetSpdCellLock is called last on the new row. ShowSetumei maps the grid column
' under focus to a help sentence in lblSetumei. Where a sentence states length limits, it reads
' them from the matching text box, so the help follows those boxes' MaxLength and range settings.
Option Explicit On

Imports EBC.Common
Imports FarPoint.Win
Imports FarPoint.Win.Spread

''' <summary>
''' 仕入先登録
''' </summary>
Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

#Region " 定数 "
#End Region

#Region " 変数 "
#End Region

#Region " コントロール "
#End Region

#Region " メソッド "

    ''' <summary>
    ''' Spreadに1行追加
    ''' </summary>
    Private Function SpdAddRow() As Integer
        ' strMsg also acts as the error flag: the Finally block shows a message box only when it
        ' is non-empty. It is set by the Catch block, and SetSpdCellLock also receives it.
        Dim strMsg As String = ""        'エラーメッセージ

        ' appRet stays -255 unless a success path returns 0. It is returned only after
        ' SetSpdCellLock fails or an exception is caught.
        Dim appRet As Integer = -255

        ' typSirsk is given the linked default values later by Initialize(True), after the literal
        ' defaults are written.
        Dim typSirsk As CLS_M42_Sirsk.gtypSirsk     '構造体取得
        typSirsk = Nothing

        Try
            ' Without add permission nothing is added, but the function still returns 0, the same
            ' value as a successful add.
            If m_kengenAdd = False Then                     '追加権限なし
                Return 0
            End If

            With spdMaster.ActiveSheet

                ' Inserting at index RowCount appends after the last row. For example, with 5 rows
                ' the row is inserted at 5, RowCount becomes 6, and row_index is 5.
                .AddRows(.RowCount, 1)                          '最終行に１行追加
                Dim row_index As Integer = .RowCount - 1        '追加行インデックス

                ' The delete-check column gets its own style, and every column after it first
                ' receives the plain text style.
                .Cells(row_index, m_colIndex_DelChk).StyleName = C_STYLENAME_DELCHK                 '削除チェック
                ' This blanket text style must come before the specific styles below. In the
                ' reverse order it would overwrite the integer and right-aligned styles.
                .Cells(row_index, m_colIndex_DelChk + 1, row_index, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT             '削除チェック以外の項目にテキストスタイルをあてる
                ' These columns get the integer style because numeric Values are written to some
                ' of them later: TkaKakeRate 100, TegataSite 0 and FbTesuryoKin 0.
                .Cells(row_index, m_colIndex_ListValue.TegataSite).StyleName = C_STYLENAME_INTEGER           '手形サイト
                .Cells(row_index, m_colIndex_ListValue.TkaKakeRate).StyleName = C_STYLENAME_INTEGER           '単価掛率
                .Cells(row_index, m_colIndex_ListValue.SiyoPtn).StyleName = C_STYLENAME_INTEGER           '使用頻度
                .Cells(row_index, m_colIndex_ListValue.UpdCount).StyleName = C_STYLENAME_INTEGER           '更新回数
                .Cells(row_index, m_colIndex_ListValue.FbTesuryoKin).StyleName = C_STYLENAME_INTEGER          'FB手数料
                ' BugyouTrkCd and DaizyouHjCd override the blanket style with
                ' C_STYLENAME_TEXT_RIGHT.
                .Cells(row_index, m_colIndex_ListValue.BugyouTrkCd).StyleName = C_STYLENAME_TEXT_RIGHT     '奉行取引先
                .Cells(row_index, m_colIndex_ListValue.DaizyouHjCd).StyleName = C_STYLENAME_TEXT_RIGHT      '大臣補助

                '事業所初期設定
                If cboItiranJigyou.SelectedItem.Text = "" Then                       '事業所コード
                    ' When the selected item's Text is empty, item index 1 is used instead. Its
                    ' Tag supplies the code and its Text the name. If the combo has fewer than two
                    ' items, this throws and the Catch block reports the error.
                    .Cells(row_index, m_colIndex_ListValue.ItiransJigyuCd).Text = cboItiranJigyou.Items(1).Tag.ToString
                    .Cells(row_index, m_colIndex_ListValue.ItirannHyouji).Text = cboItiranJigyou.Items(1).Text           '事業所名
                Else
                    .Cells(row_index, m_colIndex_ListValue.ItiransJigyuCd).Text = cboItiranJigyou.SelectedItem.Tag.ToString
                    .Cells(row_index, m_colIndex_ListValue.ItirannHyouji).Text = cboItiranJigyou.SelectedItem.Text       '事業所名
                End If
                ' The default classification code goes through txtSirskBnrCd.CdCheck so that
                ' lblSirskBnrNm holds the matching name. That label is then copied into the name
                ' cell. CdCheck must therefore run before lblSirskBnrNm is read.
                Dim strTmp As String
                strTmp = m_DefaultSirskBnrCd
                .Cells(row_index, m_colIndex_ListValue.SirskBnrCd).Text = strTmp        '仕入先分類
                ' As a side effect, the form's txtSirskBnrCd and lblSirskBnrNm keep this default
                ' after the row is added.
                txtSirskBnrCd.Text = strTmp
                txtSirskBnrCd.CdCheck()
                .Cells(row_index, m_colIndex_ListValue.SirskBnrKm).Text = lblSirskBnrNm.Text    '仕入先分類名称
                strTmp = CStr(0)
                .Cells(row_index, m_colIndex_ListValue.SirskSyubetu).Text = strTmp               '仕入先種別
                ' Each code cell is paired with a name cell. The name is looked up by passing the
                ' same code string to GetValListNm with that field's value list.
                .Cells(row_index, m_colIndex_ListValue.SirskSyubetuNm).Text = MstDef.GetValListNm(m_listSirskSyubetu, strTmp)        '仕入先種別名称
                strTmp = CStr(1)
                .Cells(row_index, m_colIndex_ListValue.SihSiyoKbn).Text = strTmp        '支払使用区分
                .Cells(row_index, m_colIndex_ListValue.SihSiyoKbnNm).Text = MstDef.GetValListNm(m_listSihSiyoKbn, strTmp)        '支払使用区分名称
                '締切形式の初期値
                .Cells(row_index, m_colIndex_ListValue.SimeKbn).Text = CStr(0)
                ' The SimeKbn and SimeDay1 to SimeDay3 cells are written before
                ' CreateSimeTypeString is called with row_index, so the closing-format cell is
                ' built after those values are in the row.
                .Cells(row_index, m_colIndex_ListValue.SimeDay1).Text = "99"
                .Cells(row_index, m_colIndex_ListValue.SimeDay2).Text = "0"
                .Cells(row_index, m_colIndex_ListValue.SimeDay3).Text = "0"

                '締切形式
                .Cells(row_index, m_colIndex_ListValue.SimeKesikPtn).Text = CreateSimeTypeString(row_index)


                '税処理区分
                strTmp = CStr(0)
                ' TaxProcFl, TaxHsuFl and KngHsuFl are written here, then overwritten further down
                ' from typSirsk together with their name cells. The typSirsk values are the ones
                ' that remain in the row.
                .Cells(row_index, m_colIndex_ListValue.TaxProcFl).Text = strTmp            '税処理区分
                .Cells(row_index, m_colIndex_ListValue.TaxProcFlNm).Text = MstDef.GetValListNm(m_listTaxProcFl, strTmp)        '税処理区分名称

                '現掛区分
                strTmp = CStr(1)
                .Cells(row_index, m_colIndex_ListValue.GenkakeFl).Text = strTmp        '現掛区分
                .Cells(row_index, m_colIndex_ListValue.GenkakeFlNm).Text = MstDef.GetValListNm(m_listGenkakeFl, strTmp)        '現掛区分名称

                '端数区分
                strTmp = CStr(0)
                .Cells(row_index, m_colIndex_ListValue.TaxHsuFl).Text = strTmp        '端数区分
                .Cells(row_index, m_colIndex_ListValue.TaxHsuFlNm).Text = MstDef.GetValListNm(m_listTaxHsuFl, strTmp)        '端数区分名称

                '金額端数区分
                strTmp = CStr(0)
                .Cells(row_index, m_colIndex_ListValue.KngHsuFl).Text = strTmp        '金額端数区分
                .Cells(row_index, m_colIndex_ListValue.KngHsuFlNm).Text = MstDef.GetValListNm(m_listKngHsuFL, strTmp)        '金額端数区分名称

                '単価種類
                strTmp = CStr(1)
                .Cells(row_index, m_colIndex_ListValue.TkaSyurui).Text = strTmp        '単価種類
                .Cells(row_index, m_colIndex_ListValue.TkaSyuruiNm).Text = MstDef.GetValListNm(m_listTkaSyurui, strTmp)        '単価種類名称

                '単価掛率
                .Cells(row_index, m_colIndex_ListValue.TkaKakeRate).Value = 100

                '加工指示書種類
                strTmp = CStr(0)
                .Cells(row_index, m_colIndex_ListValue.KakouPrnFl).Text = strTmp        '加工指示書種類
                .Cells(row_index, m_colIndex_ListValue.KakouPrnFlNm).Text = MstDef.GetValListNm(m_listKakouPrnFl, strTmp)        '加工指示書種類名称

                '注文書種類
                strTmp = CStr(1)
                .Cells(row_index, m_colIndex_ListValue.ChuPrnFl).Text = strTmp        '注文書種類
                .Cells(row_index, m_colIndex_ListValue.ChuPrnFlNm).Text = MstDef.GetValListNm(m_listChuPrnFl, strTmp)        '注文書種類名称

                '即時発行区分
                strTmp = CStr(0)
                .Cells(row_index, m_colIndex_ListValue.SokudenFl).Text = strTmp        '即時発行区分
                .Cells(row_index, m_colIndex_ListValue.SokudenFlNm).Text = MstDef.GetValListNm(m_listSokudenFl, strTmp)        '即時発行区分名称

                '手数料負担区分
                strTmp = CStr(1)
                .Cells(row_index, m_colIndex_ListValue.TesuuryoFutan).Text = strTmp        '手数料負担区分
                .Cells(row_index, m_colIndex_ListValue.TesuuryoFutanNm).Text = MstDef.GetValListNm(m_listTesuuryoFl, strTmp)        '手数料負担区分名称

                '手形サイト
                .Cells(row_index, m_colIndex_ListValue.TegataSite).Value = 0

                '使用区分
                strTmp = CStr(1)
                .Cells(row_index, m_colIndex_ListValue.SiyoKbn).Text = strTmp                '使用区分
                .Cells(row_index, m_colIndex_ListValue.SiyoKbnNm).Text = MstDef.GetValListNm(m_listSiyoKbn, strTmp)        '使用区分名

                ' strTmp is reused for every field, so each block sets it just before writing the
                ' code and name cells.
                strTmp = CStr(0)
                .Cells(row_index, m_colIndex_ListValue.FbUmu).Text = strTmp                     'FB取引有無区分
                .Cells(row_index, m_colIndex_ListValue.FbUmuNm).Text = MstDef.GetValListNm(m_listFbFl, strTmp)        'FB取引有無区分

                'FB関連項目の初期値を設定します
                strTmp = CStr(2)
                .Cells(row_index, m_colIndex_ListValue.FbTakoFl).Text = strTmp                     'FB自社口座との関係
                .Cells(row_index, m_colIndex_ListValue.FbTakoFlNm).Text = MstDef.GetValListNm(m_listFbTakoFl, strTmp)        'FB自社口座との関係

                strTmp = CStr(0)
                .Cells(row_index, m_colIndex_ListValue.FbTesuryoFl).Text = strTmp                            'FB手数料計算区分
                .Cells(row_index, m_colIndex_ListValue.FbTesuryoFlNm).Text = MstDef.GetValListNm(m_listFbTesuryoFl, strTmp)        'FB手数料計算区分

                strTmp = CStr(0)
                .Cells(row_index, m_colIndex_ListValue.FbFuriHouFl).Text = strTmp                            'FB振込方法
                .Cells(row_index, m_colIndex_ListValue.FbFuriHouFlNm).Text = MstDef.GetValListNm(m_listFbFuriHouFl, strTmp)        'FB振込方法

                strTmp = CStr(2)
                .Cells(row_index, m_colIndex_ListValue.FbKozaSyu).Text = strTmp                     'FB取引口座種別
                .Cells(row_index, m_colIndex_ListValue.FbKozaSyuNm).Text = MstDef.GetValListNm(m_listFbKozaSyu, strTmp)        'FB取引口座種別

                ' FbTesuryoKin is numeric and starts at 0 via Value.
                .Cells(row_index, m_colIndex_ListValue.FbTesuryoKin).Value = 0              'FB手数料

                ' CreateSeiqSimString is called with an empty string and 0 to build the initial
                ' text for this column.
                .Cells(row_index, m_colIndex_ListValue.SeiqSimeNich).Text = CreateSeiqSimString("", 0)      '最終支払締切日

                ' A new row starts with an update count of "0".
                .Cells(row_index, m_colIndex_ListValue.UpdCount).Text = "0"                      '更新回数

                '-----------------------------------------------------------------
                '　連動項目の初期化
                '-----------------------------------------------------------------
                Call typSirsk.Initialize(True)

                '敬称
                .Cells(row_index, m_colIndex_ListValue.KeisyoNm).Text = typSirsk.KEISYO_NM

                '税処理区分
                .Cells(row_index, m_colIndex_ListValue.TaxProcFl).Text = CStr(typSirsk.TAX_PROC_FL)
                ' The raw typSirsk field is passed to GetValListNm, while the code cell gets its
                ' CStr form.
                .Cells(row_index, m_colIndex_ListValue.TaxProcFlNm).Text = MstDef.GetValListNm(m_listTaxProcFl, typSirsk.TAX_PROC_FL)

                '端数区分
                .Cells(row_index, m_colIndex_ListValue.TaxHsuFl).Text = CStr(typSirsk.TAX_HSU_FL)
                .Cells(row_index, m_colIndex_ListValue.TaxHsuFlNm).Text = MstDef.GetValListNm(m_listTaxHsuFl, typSirsk.TAX_HSU_FL)

                '金額端数区分
                .Cells(row_index, m_colIndex_ListValue.KngHsuFl).Text = CStr(typSirsk.KNG_HSU_FL)
                .Cells(row_index, m_colIndex_ListValue.KngHsuFlNm).Text = MstDef.GetValListNm(m_listKngHsuFL, typSirsk.KNG_HSU_FL)

                ' The lock is applied only to the new row, because the start and end rows are both
                ' row_index. A negative result leaves the Try with appRet still -255, and any text
                ' placed in strMsg is shown by Finally.
                If SetSpdCellLock(row_index, row_index, strMsg) < 0 Then
                    Exit Try
                End If

            End With

            Return 0

        Catch ex As Exception
            'エラー内容取得
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     st.GetMethod().ReflectedType.ToString & vbCrLf & _
                     st.GetMethod().Name

        Finally
            ' Finally runs on every path, including the Return 0 inside Try. The message box
            ' appears only when an error text was set.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Reached only after Exit Try or a caught exception, so it returns -255.
        Return appRet
    End Function

#Region "説明変更中の項目"
    ''' <summary>
    ''' フォーカスを受け取った時に説明表示
    ''' </summary>
    ''' <param name="PI_Row">位置情報</param>
    ''' <param name="PI_Col">位置情報</param>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' Cases are checked in order and the first match wins. If two column index fields held the
        ' same value, the earlier help text would be shown. PI_Row plays no part in choosing the
        ' text.
        Select Case PI_Col
            Case m_colIndex_CheckOnly.DelChk
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case m_colIndex_ListValue.SirskCd
                ' Length limits are read live from the form's text boxes, so changing a box's
                ' MaxLength changes the help text with it.
                lblSetumei.Text = "【ｺｰﾄﾞ】新規登録時のみ半角英数字記号" & txtCd.MaxLength & "文字まで指定できます。登録後の変更はできません"
            Case m_colIndex_ListValue.SirskNm1
                ' The full-width count is MaxLength / 2, and / is floating-point division in
                ' Visual Basic. For example, a MaxLength of 40 shows 20 full-width and 40
                ' half-width characters.
                lblSetumei.Text = "【名称１】必須入力です。全角" & txtNm1.MaxLength / 2 & "文字、半角" & txtNm1.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.SirskNm2
                lblSetumei.Text = "【名称２】全角" & txtNm2.MaxLength / 2 & "文字、半角" & txtNm2.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.KeisyoNm
                lblSetumei.Text = "【敬称】全角" & txtKeisyoNm.MaxLength / 2 & "文字、半角" & txtKeisyoNm.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.SirskRm
                lblSetumei.Text = "【略名】必須入力です。全角" & txtRm.MaxLength / 2 & "文字、半角" & txtRm.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.Adr1
                lblSetumei.Text = "【住所１】全角" & txtAdr1.MaxLength / 2 & "文字、半角" & txtAdr1.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.Adr2
                lblSetumei.Text = "【住所２】全角" & txtAdr2.MaxLength / 2 & "文字、半角" & txtAdr2.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.SirskKm
                lblSetumei.Text = "【カナ】全角" & txtKm.MaxLength / 2 & "文字、半角" & txtKm.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.PostNo
                lblSetumei.Text = "【郵便番号】" & txtPostNo.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.Telno
                lblSetumei.Text = "【電話番号】" & txtTelno.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.Faxno
                lblSetumei.Text = "【FAX】" & txtFaxno.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.Mail
                lblSetumei.Text = "【メール】" & txtMail.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.Url
                lblSetumei.Text = "【URL】" & txtUrl.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.Bikou
                lblSetumei.Text = "【備考】全角" & txtBikou.MaxLength / 2 & "文字、半角" & txtBikou.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.Bikou2
                lblSetumei.Text = "【備考2】全角" & txtBikou2.MaxLength / 2 & "文字、半角" & txtBikou2.MaxLength & "文字まで指定できます"
            Case m_colIndex_ListValue.Bikou3
                lblSetumei.Text = "【備考3】全角" & txtBikou3.MaxLength / 2 & "文字、半角" & txtBikou3.MaxLength & "文字まで指定できます"
            ' A range Case matches every column index from SirskKbn1 to SirskKbn5 inclusive, so
            ' all five columns share one text.
            Case m_colIndex_ListValue.SirskKbn1 To m_colIndex_ListValue.SirskKbn5
                lblSetumei.Text = "【仕入先区分】半角1文字を指定できます。検索に利用できます"
            Case m_colIndex_ListValue.ItirannHyouji
                lblSetumei.Text = "【事業所】事業所を指定すると検索の絞込みに利用できます。帳票によっては事業所ごとに出力・集計されます"

            ' The code column and its name column share one help text; several later cases pair
            ' columns the same way.
            Case m_colIndex_ListValue.SirskBnrCd, m_colIndex_ListValue.SirskBnrKm
                lblSetumei.Text = "【仕入先分類】必須入力です。帳票によっては仕入先分類ごとに出力・集計されます。必須項目です。"

            Case m_colIndex_ListValue.EigyouTantoCd, m_colIndex_ListValue.EigyouTantoKm
                lblSetumei.Text = "【営業担当】必須入力です。仕入先の主担当者です。帳票によってはこの担当者ごとに出力・集計されます。必須項目です。"

            Case m_colIndex_ListValue.SirskSyubetuNm
                lblSetumei.Text = "【仕入先種別】リストから選択してください。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"

            Case m_colIndex_ListValue.ChikuCd, m_colIndex_ListValue.ChikuNm
                lblSetumei.Text = "【地区】帳票によっては地区ごとに出力・集計されます"

            Case m_colIndex_ListValue.HaraiSirskCd
                lblSetumei.Text = "【支払先】必須入力です。残高（買掛/前払/支払）の集計先になります。別仕入先を支払先にする場合は登録済みの仕入先コードを指定してください。"
            Case m_colIndex_ListValue.SimeKesikPtn
                lblSetumei.Text = "【締切形式】締切形式を選択してください。変更、確認する場合はリストの「変更、確認」を選択してください。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"

            Case m_colIndex_ListValue.TaxProcFlNm
                lblSetumei.Text = "【税処理区分】リストから選択してください。支払時外税を選択した場合は現掛区分に現金は設定できません"
            Case m_colIndex_ListValue.GenkakeFlNm
                lblSetumei.Text = "【現掛区分】リストから選択してください。税処理区分が支払時外税の場合は現金を登録できません"
            Case m_colIndex_ListValue.TaxHsuFlNm
                lblSetumei.Text = "【税端数区分】消費税の端数処理方法をリストから選択してください"
            Case m_colIndex_ListValue.KngHsuFlNm
                lblSetumei.Text = "【金額端数区分】金額の端数処理方法をリストから選択してください"
            Case m_colIndex_ListValue.TkaSyuruiNm
                lblSetumei.Text = "【単価種類】仕入時に商品に登録されているどの単価を採用するか、リストから選択してください"
            Case m_colIndex_ListValue.TkaKakeRate
                ' The allowed range comes from txtTkaKakeRate.orgMinValue and orgMaxValue, so the
                ' text follows that box's limits.
                lblSetumei.Text = "【単価掛率】採用単価への掛率を設定します。" & txtTkaKakeRate.orgMinValue & "～" & txtTkaKakeRate.orgMaxValue & "が指定できます"
            Case m_colIndex_ListValue.KakouPrnFlNm
                lblSetumei.Text = "【発注加工指示書種類】リストから選択してください。発注伝票から加工指示書を発行する場合は「標準」を指定してください"
            Case m_colIndex_ListValue.ChuPrnFlNm
                lblSetumei.Text = "【注文書種類】リストから選択してください。"
            Case m_colIndex_ListValue.SokudenFlNm
                lblSetumei.Text = "【即時発行区分】リストから選択してください。"
            Case m_colIndex_ListValue.TesuuryoFutanNm
                lblSetumei.Text = "【手数料負担区分】リストから選択してください。"
            Case m_colIndex_ListValue.TegataSite
                ' The day range comes from txtTegataSite.orgMinValue and orgMaxValue.
                lblSetumei.Text = "【手形ｻｲﾄ】" & txtTegataSite.orgMinValue & "日～" & txtTegataSite.orgMaxValue & "日が指定できます"
            Case m_colIndex_ListValue.TrhkKozaCd, m_colIndex_ListValue.TrhkSitenCd
                lblSetumei.Text = "【取引口座】指定した口座が支払入力で初期表示されます"
            Case m_colIndex_ListValue.SousaiTksCd, m_colIndex_ListValue.SousaiTksNm
                lblSetumei.Text = "【相殺得意先】支払入力で相殺指定時に初期表示される得意先です。支払先として使用する仕入先のみ設定できます。"
            Case m_colIndex_ListValue.YayoiHjCd
                lblSetumei.Text = "【弥生補助】弥生会計に転記する際の補助科目です。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"
            Case m_colIndex_ListValue.BugyouTrkCd
                lblSetumei.Text = "【奉行取引先】勘定奉行に転記する際の取引先コードです。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"
            Case m_colIndex_ListValue.DaizyouHjCd
                lblSetumei.Text = "【大臣補助】大蔵大臣に転記する際の補助科目です。支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"
            Case m_colIndex_ListValue.SiyoKbn, m_colIndex_ListValue.SiyoKbnNm
                lblSetumei.Text = "【使用区分】「仕入停止」は発注・仕入入力時に検索表示されません。「使用しない」にすると全ての伝票入力時や検索時に表示されません。"
                '#3688 FB関連項目の名称変更と説明追加 START
            Case m_colIndex_ListValue.FbUmu, m_colIndex_ListValue.FbUmuNm
                lblSetumei.Text = "【FB作成区分】FB作成する場合はチェックをつけます。"
            Case m_colIndex_ListValue.FbBankCd
                ' Digit counts for bank, branch and account numbers come from each box's
                ' MaxLength.
                lblSetumei.Text = "【FB取引銀行番号】FB取引銀行番号を入力します。数字" & txtFbBankCd.MaxLength & "桁を指定します。"
            Case m_colIndex_ListValue.FbBankNm
                lblSetumei.Text = "【FB取引銀行名】FB取引銀行名を入力します。全角" & txtFbBankNm.MaxLength / 2 & "文字、半角" & txtFbBankNm.MaxLength & "文字まで指定できます。"
            Case m_colIndex_ListValue.FbBankKn
                ' Unlike most fields, the full-width count here goes through COM07_RoundDecimal
                ' with 0 digits and RoundKbn.Down before CDec. This makes an odd MaxLength round
                ' down, for example 15 / 2 = 7.5 gives 7.
                lblSetumei.Text = "【FB取引銀行カナ】FB取引銀行カナ名を入力します。全角" & CDec(Com07.COM07_RoundDecimal(CDec(txtFbBankkn.MaxLength / 2), 0, Com07.Com07_RoundKbn.Down, False)) & "文字、半角" & txtFbBankkn.MaxLength & "文字まで指定できます。"
            Case m_colIndex_ListValue.FbSitenCd
                lblSetumei.Text = "【FB取引支店番号】FB取引支店番号を入力します。数字" & txtFbSitenCd.MaxLength & "桁を指定します。"
            Case m_colIndex_ListValue.FbSitenNm
                lblSetumei.Text = "【FB取引支店名】FB取引支店名を入力します。全角" & txtFbSitenNm.MaxLength / 2 & "文字、半角" & txtFbSitenNm.MaxLength & "文字まで指定できます。"
            Case m_colIndex_ListValue.FbSitenKn
                ' The branch kana count uses the same round-down step as the bank kana field
                ' above.
                lblSetumei.Text = "【FB取引支店カナ】FB取引支店カナ名を入力します。全角" & CDec(Com07.COM07_RoundDecimal(CDec(txtFbSitenKn.MaxLength / 2), 0, Com07.Com07_RoundKbn.Down, False)) & "文字、半角" & txtFbSitenKn.MaxLength & "文字まで指定できます。"
            Case m_colIndex_ListValue.FbKozaNo
                lblSetumei.Text = "【FB取引口座番号】FB取引口座番号を入力します。数字" & txtFbKozaNo.MaxLength & "桁を指定します。"
            Case m_colIndex_ListValue.FbKozaSyu, m_colIndex_ListValue.FbKozaSyuNm
                lblSetumei.Text = "【FB取引口座種別】FB取引口座種別をリストから選択してください。"
            Case m_colIndex_ListValue.FbKozaKn
                ' FbKozaKn uses plain / 2 without rounding, unlike the two kana fields above.
                lblSetumei.Text = "【FB口座名義カナ】FB口座名義カナ名を入力します。全角" & txtFbKozaKn.MaxLength / 2 & "文字、半角" & txtFbKozaKn.MaxLength & "文字まで指定できます。"
            Case m_colIndex_ListValue.FbTakoFl, m_colIndex_ListValue.FbTakoFlNm
                lblSetumei.Text = "【自社口座との関係】仕入先のFB口座と自社口座との関係をリストから選択してください。支払手数料の算出に利用されます。"
            Case m_colIndex_ListValue.FbTesuryoFl, m_colIndex_ListValue.FbTesuryoFlNm
                lblSetumei.Text = "【FB手数料計算区分】手数料負担が「先方」の場合のみ指定できます。リストから選択してください。"
            Case m_colIndex_ListValue.FbTesuryoKin
                lblSetumei.Text = "【FB手数料】FB手数料計算区分が「固定」の場合のみ指定できます。"
            Case m_colIndex_ListValue.FbFuriHouFl, m_colIndex_ListValue.FbFuriHouFlNm
                lblSetumei.Text = "【FB振込方法】FB振込方法ををリストから選択してください。"
                '#3688 FB関連項目の名称変更と説明追加 END
            Case m_colIndex_ListValue.SeiqSimeNich
                lblSetumei.Text = "【最終支払締切日】最終支払締切日です"
            Case m_colIndex_ListValue.SiyoPtn
                ' SiyoPtn shows only its label, with no further explanation.
                lblSetumei.Text = "【使用頻度】"
            Case m_colIndex_ListValue.InsDatetime
                lblSetumei.Text = "【登録日時】登録日時です"
            Case m_colIndex_ListValue.UpdDatetime
                lblSetumei.Text = "【更新日時】最終更新日時です"
            Case m_colIndex_ListValue.InsTantoNm
                lblSetumei.Text = "【入力担当者】このデータを登録した担当者のコードです"
            Case m_colIndex_ListValue.UpdCount
                lblSetumei.Text = "【更新回数】更新された回数です"
            ' Columns without help text clear the label, so text from the previously focused
            ' column does not stay on screen.
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub
#End Region

#End Region

End Class
