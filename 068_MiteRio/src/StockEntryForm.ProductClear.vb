' Resets the product-dependent cells of one multi-row entry line in the spd1_Main grid, then
' re-derives that line's cell state and, unless told otherwise, the totals. Each cell is located
' through m_SpdInfo.Fld: the row is PI_FirstRow plus the field's Dan offset and the column is its
' Retu value. Text fields are set to empty strings and numeric fields to zero through the SpdComm
' helpers. Any exception is reported in a message box and is not rethrown, so the caller carries
' on after a failed clear.
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

#Region "定数宣言"
    '******************************************************************************
    '*　　クラス機能：クラス内で使用する定数を宣言する
    '*
    '*　　備考　　　：
    '******************************************************************************
#End Region

#Region "変数宣言"

#End Region

#Region "入庫行の商品コード項目クリア"
    '******************************************************************************
    '*　機能：入庫行の商品コード項目をクリアする
    '*　引数：PI_FirstRow ：最初の行番号
    '*　戻値：なし
    '*　備考：
    '******************************************************************************
    Private Sub SpdInput_On_HinCd_Clear(PI_FirstRow As Integer,
                                      Optional PI_RefreshTotal As Boolean = True)

        '/-----------------------------------------------------------------------/
        '/ 項目クリア                                                          /
        '/-----------------------------------------------------------------------/
        Dim VI_Err As String = ""

        ' Errors are only captured here. They are shown in Finally, so one message box covers any
        ' failing step, including the state and total updates.
        Try
            ' The With block scopes the m_SpdInfo field table. For example, if PI_FirstRow is 10
            ' and Fld(7).Dan is 1, the first write below lands on row 11 in column Fld(7).Retu.
            With m_SpdInfo

                ' 数量
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, 0, False)                  '分母(数量計算用)
                ' Quantity cells are zeroed through the Decimal setter, and the code-like fields
                ' use the Integer setter. Each value's type matches the setter used for that
                ' field, so the later total recalculation reads zeros.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, 0, False)                  '入数(数量計算用)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, 0, False)                  '数量（入力単位）
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, 0, False)                '数量（出力単位）
                '品名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "", False)                  'レスポンス用商品ｺｰﾄﾞ
                ' Fields 2 and 3 are written here and again a few lines below with the same empty
                ' value. Either write leaves them blank.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "", False)                  '納品書品名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "", False)                  '規格名（一覧表示用）
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "", False)                  '発注用品名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "", False)                  '商品名（SysKCD_S00.MST008M.KSEI_MEI）
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "", False)                  '品名（約称）

                '価格
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, 0, False)               '納品書価格
                ' Field 16 sits among the price cells but is cleared as text through the String
                ' setter, not as a number.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, "", False)               '入庫期間
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, 0, False)               '入数
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, 0, False)               '価格（見出単価）
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, 0, False)               '効率
                '委託料
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, "", False)               '手数料区分
                ' The rate and fixed amount are cleared together with the fee category above, so
                ' the line keeps no partial fee setup.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, 0, False)               '率
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, 0, False)               '定額

                '軽減対象(状態6)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, 0, False)               '軽減対象区分
                '非課税(状態7)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, "", False)               '販売券発行
                ' The non-taxable category, gift-certificate field and sales-ticket text are all
                ' cleared. The state logic that runs next therefore sees no tax exemption on this
                ' line.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, 0, False)               '非課税区分
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, 0, False)               '商品券

                '売上課(状態8)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, "", False)               '売上課
                ' Field 27 is cleared as a string even though its label names a date.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, "", False)               '請求書納入日
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, 0, False)               '特売区分
                'スキャン数（9状態）
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, 0, False)               'ｽｷｬﾝ数量
                ' The scan, non-taxable amount, direct-shipment, flag and pre-rounding amount
                ' fields hold product-derived values. They are reset so that nothing from the
                ' previous product stays on the line.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, 0, False)               '非課税金額
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, "", False)               '直送差額フラグ名称
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, 0, False)               '直送差額フラグ
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, 0, False)               '数量（別出荷用数量）
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, 0, False)               '単価（別出荷用単価）
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu, 0, False)               '預り割戻漏れ分加算数量
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, 0, False)               '非課税対象フラグ
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, 0, False)               '新規一括注文フラグ
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, 0, False)               '新規一括注文キャンセルフラグ
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, 0, False)               '定番キャンセルフラグ
                ' The four pre-rounding amounts are zeroed, so a later recalculation starts from
                ' zero rather than from the old unrounded figures.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, 0, False)               '端数処理前金額（納品書単価)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, 0, False)               '端数処理前金額（納品書金額)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu, 0, False)               '端数処理前金額（請求金額(税抜））)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(42).Dan, .Fld(42).Retu, 0, False)               '端数処理前金額（消費税)
            End With

            '状態設定
            SpdSetCellState_OneLine(PI_FirstRow)

            '合計を再計算する
            If PI_RefreshTotal Then
                ' This runs only after every cell above is cleared and the line state is reset, so
                ' the totals include this line's zeros. Passing False skips it and leaves the
                ' totals as they were.
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' The StackTrace is created inside the handler, so frame 0 is this method. Its
            ' ReflectedType and Name give the class and method shown in the message.
            Dim st As New StackTrace()
            ' The text always contains line breaks and the method name, so it is non-empty even
            ' when ex.Message is empty. The check in Finally therefore still shows it.
            VI_Err = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf &
                st.GetFrame(0).GetMethod().Name
        Finally
            ' VI_Err stays empty when the Try finishes without error, so no dialog appears on
            ' success.
            If VI_Err <> "" Then
                ' C_GAMEN_NAME supplies the dialog caption.
                MessageBox.Show(VI_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
