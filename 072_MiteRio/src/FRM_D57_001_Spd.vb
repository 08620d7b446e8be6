' Fills the main spreadsheet spd1_Main from a list of Kensyu detail records for a new entry,
' through one private function, SetSpdFromList_New. Each input record yields a main row and then,
' where that part has no sales data number yet, one Messon row, one Zenson row and one row per
' Seibi labor line, in that order. Every sheet row is paired with a hidden-field record in
' m_SpdHideFldLst, found through the index held in the row's field 9 cell, and the function fills
' both the visible cells and that record. Row layout comes from m_SpdInfo: how many sheet rows
' make one record, plus each field's row offset and column. At the end the function locks the
' sheet when m_GamenKyoka forbids edits, then places the active cell and the editor on the first
' record.
Imports FarPoint.Win.Spread

Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

#Region "定数"

#End Region

#Region "メンバー変数"

    ' ↓↓ 2014/08/21 ADD BEGIN 機能追加【No44】
    ' ↑↑ 2014/08/21 ADD END

#End Region

#Region "コントロール"

#End Region

#Region "反映処理"
    ''' <summary>
    ''' Spread反映処理(新規用)
    ''' </summary>
    ''' <param name="PI_Bd">整備締結明細クラス</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ(本関数でセットする)</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    ''' <remarks></remarks>
    Private Function SetSpdFromList_New(ByVal PI_Bd As List(Of CLS_D53_Kensyu.gtypKensyuBd), ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "SetSpdFromList_New"

        ' The result starts at -255 and becomes 0 only at the end of the Try block, so any
        ' exception caught below returns -255 to the caller along with the text in PO_ErrMsg.
        SetSpdFromList_New = -255
        ' *************************************
        '     戻り値の初期化はここまで
        ' *************************************
        Dim i As Integer
        ' intSpdRow is the first sheet row of the current logical record, computed as
        ' intSeibiUriRow times DanSuu.
        Dim intSpdRow As Integer
        ' This is the logical record counter across the whole sheet. It goes up once for each
        ' input record after the first, and once more for every Messon, Zenson or Seibi sub-row,
        ' so the sub-rows of record i sit between record i and record i+1.
        Dim intSeibiUriRow As Integer
        ' This is a working copy of one hidden-field record. Each block reads it from the list,
        ' changes it and writes it back at the same index, so the list holds the changed values.
        Dim typSpdHideFld_Row As New typSpdHideFld                      'SPREAD非表示項目
        ' This is an index into m_SpdHideFldLst, read from the field 9 cell of the row just added.
        ' The hidden record is found through this value, not through the sheet row number.
        Dim intNextRow As Integer

        Try
            ' Cleared first so the caller sees an empty message on success.
            PO_ErrMsg = ""

            ' 1度クリア
            spd1_Main.RowCount = 0

            ' Starts at 0 so the first input record lands on sheet row 0; the loop increments it
            ' only for later records.
            intSeibiUriRow = 0

            ' リストのデータを反映
            With m_SpdInfo

                ' The list is emptied together with the sheet rows. This method never adds to it,
                ' so every entry read below through the field-9 index must come back into the list
                ' after this clear.
                m_SpdHideFldLst.Clear()

                ' Rows are always appended at spd1_Main.RowCount, the current end of the sheet. An
                ' empty input list skips the loop and leaves zero rows, so the lock and focus
                ' steps are skipped too and 0 is returned.
                For i = 0 To PI_Bd.Count - 1

                    'SPREAD行追加
                    SpdAddNewRow(spd1_Main.RowCount)

                    ' 行番号をインクリメント
                    If i <> 0 Then           ' 2件目以降の場合
                        ' Worked example with DanSuu = 2. Record 0 uses rows 0-1. If it added one
                        ' Messon row and two Seibi rows, the counter is 3 when record 1 arrives,
                        ' this step makes it 4, and record 1 starts at sheet row 8.
                        intSeibiUriRow = intSeibiUriRow + 1
                    End If

                    ' SPREADの行位置
                    intSpdRow = intSeibiUriRow * .DanSuu

                    ' 作業行
                    intNextRow = SpdComm.GetCellValue_Integer(spd1_Main, intSpdRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)

                    ' SPREADの非表示項目を取得
                    typSpdHideFld_Row = m_SpdHideFldLst.Item(intNextRow)

                    ''------------------------------------------------
                    '--初期表示を [整備売り上げ] のデータと仮定する--
                    ''------------------------------------------------
                    '*▼ 2020/04/06 [5]ｽﾌﾟﾚｯﾄﾞ 格子縞の色変更 Mod
                    spd1_Main.Cells(intSpdRow, 0, intSpdRow, 4).StyleName = C_STYLENAME_TEXT         ' 移動チェックボックス～品名
                    ' On a main row, columns 0-4 and 7-8 get the plain text style, column 5 gets
                    ' C_STYLENAME_TEXT_MID and column 6 gets C_STYLENAME_SUR. The sub-rows below
                    ' use a different column split.
                    spd1_Main.Cells(intSpdRow, 5, intSpdRow, 5).StyleName = C_STYLENAME_TEXT_MID     ' 数量
                    spd1_Main.Cells(intSpdRow, 6, intSpdRow, 6).StyleName = C_STYLENAME_SUR          ' 単位
                    ' After styling, column 0 is made to span three columns. Field 5 on a main row
                    ' is filled from txtLeaseEndYmd, so every main row shows the same date, while
                    ' field 6 holds the record's own quantity.
                    spd1_Main.Cells(intSpdRow, 7, intSpdRow, 8).StyleName = C_STYLENAME_TEXT         ' 備考～整備者
                    '*▲ 2020/04/06 [5]ｽﾌﾟﾚｯﾄﾞ 格子縞の色変更 Mod
                    ' 移動チェックボックス
                    spd1_Main.Cells.Item(intSpdRow, 0).ColumnSpan = 3          ' 割当チェックボックス

                    ' 品種コード
                    SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(0).Dan, .Fld(0).Retu, PI_Bd(i).HIN_CD, False)

                    ' 品名
                    SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(3).Dan, .Fld(3).Retu, _
                                                    PI_Bd(i).HIN_NM1, False)

                    ' 規格
                    SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(4).Dan, .Fld(4).Retu, _
                                                    PI_Bd(i).KIKAKU, False)

                    ' ﾘｰｽ契約終了年月日
                    SpdComm.SetCellValue_Date(spd1_Main, intSpdRow + .Fld(5).Dan, .Fld(5).Retu, _
                                                    txtLeaseEndYmd.Text.Trim, False)

                    ' 数量
                    SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(6).Dan, .Fld(6).Retu, _
                                        PI_Bd(i).SUR, False)

                    ' 備考
                    SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(7).Dan, .Fld(7).Retu, _
                                        PI_Bd(i).BIKOU, False)

                    ' 整備者
                    SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(8).Dan, .Fld(8).Retu, _
                                        PI_Bd(i).Sirsk_SIRSK_RM, False)

                    ' 整備売上明細 SEQ
                    typSpdHideFld_Row.SEIBIURI_MEI_SEQ = 0

                    ' 締結明細 SEQ
                    typSpdHideFld_Row.KENSYU_MEI_SEQ = PI_Bd(i).KENSYU_MEI_SEQ

                    ' 非表示項目:品番
                    typSpdHideFld_Row.sHenkHinCd = PI_Bd(i).HIN_CD

                    ' 非表示項目:管理№
                    typSpdHideFld_Row.sHenkKanriNo = PI_Bd(i).KIKAKU

                    ' 非表示項目:作業指示書
                    typSpdHideFld_Row.sHenkSirskCd = PI_Bd(i).SIRSK_CD

                    ' 数量
                    typSpdHideFld_Row.nHenkSur = PI_Bd(i).SUR

                    ' 整備売上データNo
                    typSpdHideFld_Row.D54_MESSON_SEIBIURI_DATA_NO = PI_Bd(i).MESSON_SEIBIURI_DATA_NO
                    ' Each sheet row, main or sub, carries all three sales data numbers of its
                    ' parent record, so every row of a group holds the same three numbers whatever
                    ' its kind.
                    typSpdHideFld_Row.D54_ZENSON_SEIBIURI_DATA_NO = PI_Bd(i).ZENSON_SEIBIURI_DATA_NO
                    ' A record whose three data numbers are all non-zero produces only its main
                    ' row, because each sub-row block below requires its own number to be 0.
                    typSpdHideFld_Row.D54_SEIBI_SEIBIURI_DATA_NO = PI_Bd(i).SEIBI_SEIBIURI_DATA_NO

                    ' 明細区分
                    typSpdHideFld_Row.MEISAI_KBN = enmMeisaiKbn.Kensyu

                    '   整備工賃の1行目？
                    typSpdHideFld_Row.SeibiFirstRowFl = False

                    ' 処理済フラグ
                    typSpdHideFld_Row.SyoriFl = True

                    ' 本体(ZERO)・前回値(1)         '③ 2012/12/13 ADD 仕様変更No.49
                    typSpdHideFld_Row.SeqFl = True

                    ' ↓↓ 2014/09/01 ADD BEGIN 機能追加【No44】
                    typSpdHideFld_Row.HIN_CD = PI_Bd(i).HIN_CD
                    ' HIN_CD, SUR and SIRSK_CD hold the row's own item values: the parent's here,
                    ' the MESSON_ or ZENSON_ values on those sub-rows, and the labor line's values
                    ' on Seibi rows. The sHenk fields and nHenkSur hold the parent's values on
                    ' every row.
                    typSpdHideFld_Row.SUR = PI_Bd(i).SUR
                    ' In this new-entry path every row gets SEIBIURI_MEI_SEQ 0, SyoriFl True,
                    ' SeqFl True and its parent's KENSYU_MEI_SEQ.
                    typSpdHideFld_Row.SIRSK_CD = PI_Bd(i).SIRSK_CD

                    ' 工賃追加対応
                    typSpdHideFld_Row.SEIBI_BNR_CD = PI_Bd(i).Hin_SEIBI_BNR_CD
                    ' SEIBI_BNR_CD and SEIBI_BNR_NM come from the parent record on every row kind,
                    ' including labor rows.
                    typSpdHideFld_Row.SEIBI_BNR_NM = PI_Bd(i).Hin_SEIBI_BNR_NM

                    ' リスト更新
                    m_SpdHideFldLst.Item(intNextRow) = typSpdHideFld_Row
                    ' ↑↑ 2014/09/01 ADD END

                    ' 行書式設定
                    SpdSetCellState_OneLine(intSpdRow)


                    ''------------------------------------------------
                    '--    正の整備品種が存在している場合、次行表示  --
                    ''------------------------------------------------
                    If PI_Bd(i).MESSON_SEIBIURI_DATA_NO = 0 _
                    AndAlso PI_Bd(i).MESSON_HIN_CD <> "" Then

                        ' 新しくSPREADに行追加
                        intSeibiUriRow = intSeibiUriRow + 1
                        ' A Messon row is added only when MESSON_SEIBIURI_DATA_NO is 0 and
                        ' MESSON_HIN_CD is non-empty. A non-zero number or an empty code adds no
                        ' row, and the counter stays where it was.
                        SpdAddNewRow(spd1_Main.RowCount)

                        ' SPREADの行位置
                        intSpdRow = intSeibiUriRow * .DanSuu

                        ' 作業行
                        intNextRow = SpdComm.GetCellValue_Integer(spd1_Main, intSpdRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)

                        ' SPREADの非表示項目を取得
                        typSpdHideFld_Row = m_SpdHideFldLst.Item(intNextRow)

                        ''* 前処理：書式設定。
                        ' 移動チェックボックス～品名は背景色変更、全角黄色
                        '*▼ 2020/04/06 [5]ｽﾌﾟﾚｯﾄﾞ 格子縞の色変更 Mod
                        spd1_Main.Cells.Item(intSpdRow, 0, intSpdRow, 1).StyleName = C_STYLENAME_CHK        ' 移動チェックボックス
                        ' Sub-rows use the checkbox style on columns 0-1, text on 2-3, the
                        ' quantity style across 4-6 and text on 7-8.
                        spd1_Main.Cells.Item(intSpdRow, 2, intSpdRow, 3).StyleName = C_STYLENAME_TEXT       ' 品種名～品名
                        spd1_Main.Cells.Item(intSpdRow, 4, intSpdRow, 6).StyleName = C_STYLENAME_SUR        ' 数量～単位
                        spd1_Main.Cells.Item(intSpdRow, 7, intSpdRow, 8).StyleName = C_STYLENAME_TEXT       ' 備考～整備者
                        '*▲ 2020/04/06 [5]ｽﾌﾟﾚｯﾄﾞ 格子縞の色変更 Mod

                        ''* 値コピー。
                        ' 移動チェックボックス（表示のみ、シートに保存）
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(0).Dan, .Fld(0).Retu,
                            "True", False)

                        ' 割当チェックボックス（表示のみ、シートに保存）
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(1).Dan, .Fld(1).Retu,
                            "True", False)

                        ' 品種名
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(2).Dan, .Fld(2).Retu,
                            m_typHinsyu_Messon.RM, False)

                        ' 品名
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(3).Dan, .Fld(3).Retu, _
                                                        PI_Bd(i).MESSON_HIN_NM, False)

                        ' 数量
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(4).Dan, .Fld(4).Retu, _
                                            PI_Bd(i).MESSON_SUR, False)

                        ' 単価
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(5).Dan, .Fld(5).Retu, _
                                        PI_Bd(i).MESSON_TANKA, False)

                        ' 原価
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(6).Dan, .Fld(6).Retu, _
                                        PI_Bd(i).MESSON_GENTANKA, False)

                        ' 備考
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(7).Dan, .Fld(7).Retu, _
                                        PI_Bd(i).MESSON_BIKOU, False)

                        ' 整備者
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(8).Dan, .Fld(8).Retu, _
                                        PI_Bd(i).Sirsk_Messon_SIRSK_RM, False)

                        ' 整備売上明細 SEQ
                        typSpdHideFld_Row.SEIBIURI_MEI_SEQ = 0

                        ' 締結明細 SEQ
                        typSpdHideFld_Row.KENSYU_MEI_SEQ = PI_Bd(i).KENSYU_MEI_SEQ

                        ' 非表示項目:品番
                        typSpdHideFld_Row.sHenkHinCd = PI_Bd(i).HIN_CD

                        ' 非表示項目:管理№
                        typSpdHideFld_Row.sHenkKanriNo = PI_Bd(i).KIKAKU

                        ' 非表示項目:作業指示書
                        typSpdHideFld_Row.sHenkSirskCd = PI_Bd(i).SIRSK_CD

                        ' 数量
                        typSpdHideFld_Row.nHenkSur = PI_Bd(i).SUR

                        ' 整備売上データNo
                        typSpdHideFld_Row.D54_MESSON_SEIBIURI_DATA_NO = PI_Bd(i).MESSON_SEIBIURI_DATA_NO
                        ' As on the main row, the hidden record keeps the parent's codes in the
                        ' sHenk fields and all three data numbers. MEISAI_KBN set to Messon is
                        ' what marks this row's kind.
                        typSpdHideFld_Row.D54_ZENSON_SEIBIURI_DATA_NO = PI_Bd(i).ZENSON_SEIBIURI_DATA_NO
                        typSpdHideFld_Row.D54_SEIBI_SEIBIURI_DATA_NO = PI_Bd(i).SEIBI_SEIBIURI_DATA_NO

                        ' 明細区分
                        typSpdHideFld_Row.MEISAI_KBN = enmMeisaiKbn.Messon

                        '   整備工賃の1行目？
                        typSpdHideFld_Row.SeibiFirstRowFl = False

                        ' 処理済フラグ
                        typSpdHideFld_Row.SyoriFl = True

                        ' 本体(ZERO)・前回値(1)         '③ 2012/12/13 ADD 仕様変更No.49
                        typSpdHideFld_Row.SeqFl = True

                        ' ↓↓ 2014/09/01 ADD BEGIN 機能追加【No44】
                        typSpdHideFld_Row.HIN_CD = PI_Bd(i).MESSON_HIN_CD
                        typSpdHideFld_Row.SUR = PI_Bd(i).MESSON_SUR
                        ' Field 2 shows m_typHinsyu_Messon.RM, a form member not set in this
                        ' method. Zenson and Seibi rows use their own m_typHinsyu_ members the
                        ' same way.
                        typSpdHideFld_Row.SIRSK_CD = PI_Bd(i).MESSON_SIRSK_CD

                        ' 工賃追加対応
                        typSpdHideFld_Row.SEIBI_BNR_CD = PI_Bd(i).Hin_SEIBI_BNR_CD
                        typSpdHideFld_Row.SEIBI_BNR_NM = PI_Bd(i).Hin_SEIBI_BNR_NM

                        ' リスト更新
                        m_SpdHideFldLst.Item(intNextRow) = typSpdHideFld_Row
                        ' ↑↑ 2014/09/01 ADD END

                        ' 行書式設定
                        SpdSetCellState_OneLine(intSpdRow)

                    End If
                    ''------------------------------------------------
                    '--負の整備品種が存在している場合、次行表示   --
                    ''------------------------------------------------
                    If PI_Bd(i).ZENSON_SEIBIURI_DATA_NO = 0 _
                    AndAlso PI_Bd(i).ZENSON_HIN_CD <> "" Then

                        ' 新しくSPREADに行追加
                        intSeibiUriRow = intSeibiUriRow + 1
                        ' The Zenson row follows the same rule, keyed on ZENSON_SEIBIURI_DATA_NO
                        ' being 0 and ZENSON_HIN_CD being non-empty. When both sub-rows exist, it
                        ' comes after the Messon row.
                        SpdAddNewRow(spd1_Main.RowCount)

                        ' SPREADの行位置
                        intSpdRow = intSeibiUriRow * .DanSuu

                        ' 作業行
                        intNextRow = SpdComm.GetCellValue_Integer(spd1_Main, intSpdRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)

                        ' SPREADの非表示項目を取得
                        typSpdHideFld_Row = m_SpdHideFldLst.Item(intNextRow)


                        ''* 前処理：書式設定。
                        ' 移動チェックボックス～品名は背景色変更、全角黄色
                        '*▼ 2020/04/06 [5]ｽﾌﾟﾚｯﾄﾞ 格子縞の色変更 Mod
                        spd1_Main.Cells.Item(intSpdRow, 0, intSpdRow, 1).StyleName = C_STYLENAME_CHK        ' 移動チェックボックス
                        ' Same column styling as the Messon row, so the two sub-row kinds look
                        ' alike and differ only in their values.
                        spd1_Main.Cells.Item(intSpdRow, 2, intSpdRow, 3).StyleName = C_STYLENAME_TEXT       ' 品種名～品名
                        spd1_Main.Cells.Item(intSpdRow, 4, intSpdRow, 6).StyleName = C_STYLENAME_SUR        ' 数量～単位
                        spd1_Main.Cells.Item(intSpdRow, 7, intSpdRow, 8).StyleName = C_STYLENAME_TEXT       ' 備考～整備者
                        '*▲ 2020/04/06 [5]ｽﾌﾟﾚｯﾄﾞ 格子縞の色変更 Mod

                        ''* 値コピー。
                        ' 移動チェックボックス（表示のみ、シートに保存）
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(0).Dan, .Fld(0).Retu,
                            "True", False)

                        ' 割当チェックボックス（表示のみ、シートに保存）
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(1).Dan, .Fld(1).Retu,
                            "True", False)

                        ' 品種名
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(2).Dan, .Fld(2).Retu,
                            m_typHinsyu_Zenson.RM, False)

                        ' 品名
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(3).Dan, .Fld(3).Retu, _
                                                        PI_Bd(i).ZENSON_HIN_NM, False)

                        ' 数量
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(4).Dan, .Fld(4).Retu, _
                                            PI_Bd(i).ZENSON_SUR, False)

                        ' 単価
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(5).Dan, .Fld(5).Retu, _
                                        PI_Bd(i).ZENSON_TANKA, False)

                        ' 原価
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(6).Dan, .Fld(6).Retu, _
                                        PI_Bd(i).ZENSON_GENTANKA, False)

                        ' 備考
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(7).Dan, .Fld(7).Retu, _
                                        PI_Bd(i).ZENSON_BIKOU, False)

                        ' 整備者
                        SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(8).Dan, .Fld(8).Retu, _
                                        PI_Bd(i).Sirsk_Zenson_SIRSK_RM, False)

                        ' 整備売上明細 SEQ
                        typSpdHideFld_Row.SEIBIURI_MEI_SEQ = 0

                        ' 締結明細 SEQ
                        typSpdHideFld_Row.KENSYU_MEI_SEQ = PI_Bd(i).KENSYU_MEI_SEQ

                        ' 非表示項目:品番
                        typSpdHideFld_Row.sHenkHinCd = PI_Bd(i).HIN_CD

                        ' 非表示項目:管理№
                        typSpdHideFld_Row.sHenkKanriNo = PI_Bd(i).KIKAKU

                        ' 非表示項目:作業指示書
                        typSpdHideFld_Row.sHenkSirskCd = PI_Bd(i).SIRSK_CD

                        ' 数量
                        typSpdHideFld_Row.nHenkSur = PI_Bd(i).SUR

                        ' 整備売上データNo
                        typSpdHideFld_Row.D54_MESSON_SEIBIURI_DATA_NO = PI_Bd(i).MESSON_SEIBIURI_DATA_NO
                        ' Only MEISAI_KBN Zenson and the ZENSON_ own-item values set this hidden
                        ' record apart from a Messon one; the parent fields are copied the same
                        ' way.
                        typSpdHideFld_Row.D54_ZENSON_SEIBIURI_DATA_NO = PI_Bd(i).ZENSON_SEIBIURI_DATA_NO
                        typSpdHideFld_Row.D54_SEIBI_SEIBIURI_DATA_NO = PI_Bd(i).SEIBI_SEIBIURI_DATA_NO

                        ' 明細区分
                        typSpdHideFld_Row.MEISAI_KBN = enmMeisaiKbn.Zenson

                        '   整備工賃の1行目？
                        typSpdHideFld_Row.SeibiFirstRowFl = False

                        ' 処理済フラグ
                        typSpdHideFld_Row.SyoriFl = True

                        ' 本体(ZERO)・前回値(1)         '③ 2012/12/13 ADD 仕様変更No.49
                        typSpdHideFld_Row.SeqFl = True

                        ' ↓↓ 2014/09/01 ADD BEGIN 機能追加【No44】
                        typSpdHideFld_Row.HIN_CD = PI_Bd(i).ZENSON_HIN_CD
                        typSpdHideFld_Row.SUR = PI_Bd(i).ZENSON_SUR
                        typSpdHideFld_Row.SIRSK_CD = PI_Bd(i).ZENSON_SIRSK_CD

                        ' 工賃追加対応
                        typSpdHideFld_Row.SEIBI_BNR_CD = PI_Bd(i).Hin_SEIBI_BNR_CD
                        typSpdHideFld_Row.SEIBI_BNR_NM = PI_Bd(i).Hin_SEIBI_BNR_NM

                        ' リスト更新
                        m_SpdHideFldLst.Item(intNextRow) = typSpdHideFld_Row
                        ' ↑↑ 2014/09/01 ADD END

                        ' 行書式設定
                        SpdSetCellState_OneLine(intSpdRow)

                    End If

                    ''------------------------------------------------
                    '--整備品種が存在している場合、次行表示   --
                    ''------------------------------------------------
                    If PI_Bd(i).SEIBI_SEIBIURI_DATA_NO = 0 Then


                        ' 整備工賃が存在している場合、次行表示
                        If PI_Bd(i).Bd_Seibi.Count > 0 Then

                            ' One sheet row is added per labor line, in list order. These rows
                            ' need SEIBI_SEIBIURI_DATA_NO to be 0 and come after any Messon and
                            ' Zenson rows of the same record.
                            For ii As Integer = 0 To PI_Bd(i).Bd_Seibi.Count() - 1


                                ' 新しくSPREADに行追加
                                intSeibiUriRow = intSeibiUriRow + 1
                                ' For example, two labor lines give two rows. The first (ii = 0)
                                ' shows both checkboxes as True and is flagged SeibiFirstRowFl;
                                ' the second leaves them empty.
                                SpdAddNewRow(spd1_Main.RowCount)

                                ' SPREADの行位置
                                intSpdRow = intSeibiUriRow * .DanSuu

                                ' 作業行
                                intNextRow = SpdComm.GetCellValue_Integer(spd1_Main, intSpdRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)

                                ' SPREADの非表示項目を取得
                                typSpdHideFld_Row = m_SpdHideFldLst.Item(intNextRow)

                                ' 最初の工賃行の場合
                                If ii = 0 Then
                                    '*▼ 2020/04/06 [5]ｽﾌﾟﾚｯﾄﾞ 格子縞の色変更 Mod
                                    spd1_Main.Cells.Item(intSpdRow, 0, intSpdRow, 1).StyleName = C_STYLENAME_CHK '移動チェックボックス
                                Else
                                    ' Later labor rows get the plain text style on columns 0-1, so
                                    ' only the head row of the group is styled as checkboxes.
                                    spd1_Main.Cells.Item(intSpdRow, 0, intSpdRow, 1).StyleName = C_STYLENAME_TEXT '移動チェックボックス
                                End If
                                spd1_Main.Cells.Item(intSpdRow, 2, intSpdRow, 3).StyleName = C_STYLENAME_TEXT       ' 品種名～品名
                                spd1_Main.Cells.Item(intSpdRow, 4, intSpdRow, 6).StyleName = C_STYLENAME_SUR        ' 数量～単位
                                spd1_Main.Cells.Item(intSpdRow, 7, intSpdRow, 8).StyleName = C_STYLENAME_TEXT       ' 備考～整備者
                                '*▲ 2020/04/06 [5]ｽﾌﾟﾚｯﾄﾞ 格子縞の色変更 Mod

                                ' 移動チェックボックス
                                If ii = 0 Then
                                    ' Fields 0 and 1 get the string True only on the first labor
                                    ' row; later rows get an empty string.
                                    SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(0).Dan, .Fld(0).Retu, _
                                            "True", False)
                                Else
                                    SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(0).Dan, .Fld(0).Retu, _
                                            "", False)

                                End If

                                ' 割当チェックボックス（表示のみ、シートに保存）
                                If ii = 0 Then
                                    ' These are written as the string True, not a Boolean,
                                    ' matching how the Messon and Zenson rows fill the same
                                    ' fields.
                                    SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(1).Dan, .Fld(1).Retu, _
                                            "True", False)
                                Else
                                    SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(1).Dan, .Fld(1).Retu, _
                                            "", False)

                                End If

                                ' 品種名
                                SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(2).Dan, .Fld(2).Retu, _
                                    m_typHinsyu_Seibi.RM, False)

                                ' 品名
                                SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(3).Dan, .Fld(3).Retu, _
                                                                PI_Bd(i).Bd_Seibi(ii).HIN_NM, False)

                                ' 数量
                                SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(4).Dan, .Fld(4).Retu, _
                                                    PI_Bd(i).Bd_Seibi(ii).SUR, False)

                                ' 単価
                                SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(5).Dan, .Fld(5).Retu, _
                                                PI_Bd(i).Bd_Seibi(ii).TANKA, False)

                                ' 原価
                                SpdComm.SetCellValue_Decimal(spd1_Main, intSpdRow + .Fld(6).Dan, .Fld(6).Retu, _
                                                PI_Bd(i).Bd_Seibi(ii).GENTANKA, False)

                                ' 備考
                                SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(7).Dan, .Fld(7).Retu, _
                                                PI_Bd(i).Bd_Seibi(ii).BIKOU, False)

                                ' 整備者
                                SpdComm.SetCellValue_String(spd1_Main, intSpdRow + .Fld(8).Dan, .Fld(8).Retu, _
                                                PI_Bd(i).Bd_Seibi(ii).Sirsk_SIRSK_RM, False)

                                ' 整備売上明細 SEQ
                                typSpdHideFld_Row.SEIBIURI_MEI_SEQ = 0

                                ' 締結明細 SEQ
                                typSpdHideFld_Row.KENSYU_MEI_SEQ = PI_Bd(i).KENSYU_MEI_SEQ

                                ' 非表示項目:品番
                                typSpdHideFld_Row.sHenkHinCd = PI_Bd(i).HIN_CD

                                ' 非表示項目:管理№
                                typSpdHideFld_Row.sHenkKanriNo = PI_Bd(i).KIKAKU

                                ' 非表示項目:作業指示書
                                typSpdHideFld_Row.sHenkSirskCd = PI_Bd(i).SIRSK_CD

                                ' 数量
                                typSpdHideFld_Row.nHenkSur = PI_Bd(i).SUR

                                ' 整備売上データNo
                                typSpdHideFld_Row.D54_MESSON_SEIBIURI_DATA_NO = PI_Bd(i).MESSON_SEIBIURI_DATA_NO
                                typSpdHideFld_Row.D54_ZENSON_SEIBIURI_DATA_NO = PI_Bd(i).ZENSON_SEIBIURI_DATA_NO
                                typSpdHideFld_Row.D54_SEIBI_SEIBIURI_DATA_NO = PI_Bd(i).SEIBI_SEIBIURI_DATA_NO

                                ' 明細区分
                                typSpdHideFld_Row.MEISAI_KBN = enmMeisaiKbn.Seibi

                                '   整備工賃の1行目？
                                If ii = 0 Then
                                    ' SeibiFirstRowFl marks the head of the labor group, the only
                                    ' Seibi row with its checkboxes set.
                                    typSpdHideFld_Row.SeibiFirstRowFl = True
                                Else
                                    ' Every labor row after the first is marked False, so each
                                    ' labor group carries exactly one True.
                                    typSpdHideFld_Row.SeibiFirstRowFl = False
                                End If

                                ' 処理済フラグ
                                typSpdHideFld_Row.SyoriFl = True

                                ' 本体(ZERO)・前回値(1)         '③ 2012/12/13 ADD 仕様変更No.49
                                typSpdHideFld_Row.SeqFl = True

                                ' ↓↓ 2014/09/01 ADD BEGIN 機能追加【No44】
                                typSpdHideFld_Row.HIN_CD = ""
                                ' Labor rows have no item code of their own, so HIN_CD is an empty
                                ' string; SUR and SIRSK_CD come from the labor line.
                                typSpdHideFld_Row.SUR = PI_Bd(i).Bd_Seibi(ii).SUR
                                typSpdHideFld_Row.SIRSK_CD = PI_Bd(i).Bd_Seibi(ii).SIRSK_CD

                                ' 工賃追加対応
                                typSpdHideFld_Row.SEIBI_BNR_CD = PI_Bd(i).Hin_SEIBI_BNR_CD
                                ' The category code and name are still taken from the parent
                                ' record, not from the labor line.
                                typSpdHideFld_Row.SEIBI_BNR_NM = PI_Bd(i).Hin_SEIBI_BNR_NM

                                ' リスト更新
                                m_SpdHideFldLst.Item(intNextRow) = typSpdHideFld_Row
                                ' ↑↑ 2014/09/01 ADD END

                                ' 行書式設定
                                SpdSetCellState_OneLine(intSpdRow)


                            Next

                        End If
                    End If

                Next i

                '2016/03/15 数量、単価の入力系制御 ADD START -----------------------------
                '編集不可の時、全セルを入力不可にする
                If m_GamenKyoka.EditValue = False Then
                    ' This runs after the loop, so when m_GamenKyoka.EditValue is False the lock
                    ' covers every row written above, whatever its kind.
                    With spd1_Main
                        ' Guard needed because the range ends at RowCount - 1, which would be -1
                        ' on an empty sheet.
                        If .RowCount > 0 Then
                            'すべて入力不可にする
                            .Cells.Item(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                            ' Both the Locked flag and the SpdComm cell state are set over columns
                            ' 0 to ColCnt_Dsp - 1; columns from ColCnt_Dsp onward are left as they
                            ' are.
                            SpdComm.SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, _
                                                  SpdComm.genmCellState.UnEditable_Skip)
                        End If
                    End With
                End If
                '2016/03/15 数量、単価の入力系制御 ADD END -----------------------------

                ' 画面表示時に、フォーカスをセット
                If spd1_Main.RowCount > 0 Then
                    ' Focus setup runs only when rows exist, so the active cell always falls on a
                    ' real row.
                    With spd1
                        ' 固定行・固定列を除いた先頭セルをアクティブにする
                        Dim intTopRow As Integer = 0
                        Dim intLeftCol As Integer = 0
                        With .ActiveSheet
                            ' With no frozen rows or columns the start stays at row 0, column 0.
                            ' With one frozen row and two frozen columns it becomes row 1, column
                            ' 2.
                            If .FrozenRowCount > 0 Then
                                intTopRow = .FrozenRowCount
                            End If
                            If .FrozenColumnCount > 0 Then
                                intLeftCol = .FrozenColumnCount
                            End If
                            .SetActiveCell(intTopRow, intLeftCol)
                        End With

                        ' アクティブセルの位置までスプレッドを強制的にスクロールする
                        .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                    End With

                    ' A second pass moves the active cell to field 0 of the first record: row 0
                    ' plus that field's row offset Dan, at column Retu.
                    With spd1
                        ' 先頭項目のセルをアクティブにする
                        With m_SpdInfo.Fld(0)
                            ' m_curRow and m_curCol are form members, so the position set here
                            ' stays on the form after this call returns, and ShowEditor below
                            ' receives the same pair.
                            m_curRow = 0 + .Dan
                            m_curCol = .Retu
                        End With
                        ' ShowActiveCell scrolls the active cell to the top-left of the visible
                        ' area. ShowEditor then gets the same row and column with both of its
                        ' extra flags False.
                        .ActiveSheet.SetActiveCell(m_curRow, m_curCol)

                        ' アクティブセルの位置までスプレッドを強制的にスクロールする
                        .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                        '2016/07/04 *** START ADD 登録／更新時の検算メッセージ設定（Tipsロジック修正 Event→GotFocus時） -----------*
                        '編集状態であれば、編集開始
                        Call ShowEditor(m_curRow, m_curCol, False, False)
                        '2016/07/04 *** END ADD 登録／更新時の検算メッセージ設定（Tipsロジック修正 Event→GotFocus時） -----------*
                    End With
                End If


            End With

            ' Reached only when no exception occurred; this is the only place the result becomes
            ' 0.
            SetSpdFromList_New = 0
            ' *************************************
            '        戻り値の確定はここまで
            ' *************************************
        Catch ex As Exception
            ' A new StackTrace taken here has this method as frame 0, so the message names the
            ' form class and SetSpdFromList_New. Rows added before the failure stay in the sheet.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' The message is the exception text, a blank line, the type name, then the method
            ' name, each separated by vbNewLine.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try

    End Function

#End Region

End Class
