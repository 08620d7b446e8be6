' Loads a list of gtypUriBd records into the spd1_Main sheet, replacing any rows it held before.
' SetSpdFromList clears the sheet and appends one block of rows per record. It writes each record
' field into the cell that m_SpdInfo's field layout assigns to it, then sets the row's
' delete-check lock state. Afterwards it may append a blank entry row and locks everything when
' m_GamenKyoka forbids editing values. It then moves focus to the first editable cell and
' refreshes the totals. The result is 0 on success, or -255 with a message in PO_ErrMsg if any
' step throws.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread

Imports MiteRio.CLS_D11_Uri
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports MiteRio.FKDef
Imports MiteRio.SpdComm
Imports MiteRio.SpdComm2
Imports MiteRio.FKComm
Imports GrapeCity.Win.Editors

Imports System.Data.SqlClient

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' スプレッドに一覧データを転送する
    ''' </summary>
    ''' <param name="PI_Bd"></param>
    ''' <returns>=0:OK   !=0:NG</returns>
    ''' <remarks></remarks>
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of gtypUriBd), ByRef PO_ErrMsg As String) As Integer
        ' intRC starts at -255 and becomes 0 only as the last step of the Try block, so an
        ' exception anywhere leaves the caller with -255; rows already written before the failure
        ' stay on the sheet.
        Dim intRC As Integer = -255
        Dim wkRow As Integer
        ' SpdRow is the first sheet row of the current record's block, as distinct from wkRow,
        ' which indexes PI_Bd.
        Dim SpdRow As Integer

        Try

            ' Cleared up front so a caller getting 0 sees an empty message; only the Catch block
            ' writes into it.
            PO_ErrMsg = ""

            ' This makes the load a full replace. SpdRow is computed from wkRow alone, so the
            ' written cells only fall inside the rows appended for each record because the sheet
            ' starts again from RowCount 0.
            spd1_Main.RowCount = 0

            ' Within this block, .Fld(id) gives each field's placement: .Dan is added to the
            ' block's first row and .Retu is the column.
            With m_SpdInfo
                ' An empty PI_Bd skips the loop, but the method still goes on to add an entry row,
                ' lock cells and refresh totals. A PI_Bd of Nothing throws at .Count and ends in
                ' the Catch with -255.
                For wkRow = 0 To PI_Bd.Count - 1
                    '
                    '◆行追加
                    SpdAddNewRow(spd1_Main.RowCount)
                    ' Each record takes .DanSuu consecutive sheet rows, starting at wkRow *
                    ' .DanSuu. For example, with DanSuu 2 the fourth record (wkRow 3) starts at
                    ' row 6, and a field whose .Dan is 1 lands on row 7. These offsets only match
                    ' the appended rows if each SpdAddNewRow call adds .DanSuu rows. The row
                    ' header gets LINE_NO only on the block's first row, and the delete checkbox
                    ' starts False whatever the record holds.
                    SpdRow = wkRow * .DanSuu
                    '
                    '◆行番号
                    spd1_Main.RowHeader.Cells(SpdRow, 0).Value = PI_Bd(wkRow).LINE_NO
                    '
                    '
                    SetCellValue_Boolean(spd1_Main, SpdRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, False)    '入力用チェックボックス
                    '
                    '
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.JDATA_NO).Dan, .Fld(fldId.JDATA_NO).Retu, PI_Bd(wkRow).JDATA_NO)               '伝票№
                    ' From here on the record fields are copied one to one; the SetCellValue_
                    ' variant used for each matches the field's type in gtypUriBd.
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, PI_Bd(wkRow).JYU_NO)               '受注No.
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.JCNTER).Dan, .Fld(fldId.JCNTER).Retu, PI_Bd(wkRow).CNTER_Jyu)    '元受注№
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.JMEI_SEQ).Dan, .Fld(fldId.JMEI_SEQ).Retu, PI_Bd(wkRow).JMEI_SEQ)      '元受注明細連番
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.JLINE_NO).Dan, .Fld(fldId.JLINE_NO).Retu, PI_Bd(wkRow).JLINE_NO)       '元見積番号
                    ' Code and display name are written as separate cells and both come straight
                    ' from the record; nothing is looked up here.
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu, PI_Bd(wkRow).DENKU_CD)           '売上区分コード
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, PI_Bd(wkRow).DENKU_RM)           '売上区分名
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.SYUKKA_FL).Dan, .Fld(fldId.SYUKKA_FL).Retu, PI_Bd(wkRow).SYUKKA_FL)        '出荷区分
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, PI_Bd(wkRow).HIN_CD)                 '商品コード
                    ' The four dimension values and their plus and minus tolerances each go to
                    ' their own Decimal cell; no check of how they relate to each other is made
                    ' here.
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SUNPOU_1).Dan, .Fld(fldId.SUNPOU_1).Retu, PI_Bd(wkRow).SUNPOU_1)         '寸法値1
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SUNPOU_2).Dan, .Fld(fldId.SUNPOU_2).Retu, PI_Bd(wkRow).SUNPOU_2)         '寸法値2
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SUNPOU_3).Dan, .Fld(fldId.SUNPOU_3).Retu, PI_Bd(wkRow).SUNPOU_3)         '寸法値3
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SUNPOU_4).Dan, .Fld(fldId.SUNPOU_4).Retu, PI_Bd(wkRow).SUNPOU_4)         '寸法値4
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KOUSA_1_P).Dan, .Fld(fldId.KOUSA_1_P).Retu, PI_Bd(wkRow).KOUSA_1_P)      '公差1＋
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KOUSA_1_N).Dan, .Fld(fldId.KOUSA_1_N).Retu, PI_Bd(wkRow).KOUSA_1_N)      '公差1－
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KOUSA_2_P).Dan, .Fld(fldId.KOUSA_2_P).Retu, PI_Bd(wkRow).KOUSA_2_P)      '公差2＋
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KOUSA_2_N).Dan, .Fld(fldId.KOUSA_2_N).Retu, PI_Bd(wkRow).KOUSA_2_N)      '公差2－
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KOUSA_3_P).Dan, .Fld(fldId.KOUSA_3_P).Retu, PI_Bd(wkRow).KOUSA_3_P)      '公差3＋
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KOUSA_3_N).Dan, .Fld(fldId.KOUSA_3_N).Retu, PI_Bd(wkRow).KOUSA_3_N)      '公差3－
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KOUSA_4_P).Dan, .Fld(fldId.KOUSA_4_P).Retu, PI_Bd(wkRow).KOUSA_4_P)      '公差4＋
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KOUSA_4_N).Dan, .Fld(fldId.KOUSA_4_N).Retu, PI_Bd(wkRow).KOUSA_4_N)      '公差4－
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, PI_Bd(wkRow).HIN_NM1)           '品名（商品名）
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, PI_Bd(wkRow).KIKAKU)              '規格
                    ' Warehouse code and name are written only when gunyUSE_SOUKO equals
                    ' genmKyokaKbn.Ari. Otherwise those cells keep whatever SpdAddNewRow left in
                    ' them, and the record's SOUKO values are not shown.
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, PI_Bd(wkRow).SOUKO_CD)      '倉庫コード
                        SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, PI_Bd(wkRow).SOUKO_RM)      '倉庫名
                    End If
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.LOT_NO).Dan, .Fld(fldId.LOT_NO).Retu, PI_Bd(wkRow).LOT_NO)           'ロット№
                    Dim sLotRenban As String
                    ' A LOT_RENBAN of 0 is shown as an empty cell instead of "0": 0 gives "" and
                    ' 12 gives "12". The cell is filled through the String setter, so readers of
                    ' this cell get text, not a number.
                    If PI_Bd(wkRow).LOT_RENBAN = 0 Then
                        sLotRenban = ""
                    Else
                        sLotRenban = CStr(PI_Bd(wkRow).LOT_RENBAN)
                    End If
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.LOT_RENBAN).Dan, .Fld(fldId.LOT_RENBAN).Retu, sLotRenban)           'ロット連番
                    ' Quantities, lengths and amounts are copied as provided; none are
                    ' recalculated from the unit prices during the fill.
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.INSU).Dan, .Fld(fldId.INSU).Retu, PI_Bd(wkRow).INSU)                               '入数
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.SUR_TANI_NM).Dan, .Fld(fldId.SUR_TANI_NM).Retu, PI_Bd(wkRow).SUR_TANI_NM)    '数量/単位名
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu, PI_Bd(wkRow).JUR)                            '受入数量
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.URI_NAGASA).Dan, .Fld(fldId.URI_NAGASA).Retu, PI_Bd(wkRow).URI_NAGASA)      '売上長さ
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, PI_Bd(wkRow).SUR)                          '数量
                    ' Price-kind codes go in as strings beside their Decimal unit prices and
                    ' amounts, for both the cost side and the sale side.
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.G_TANKA_KBN).Dan, .Fld(fldId.G_TANKA_KBN).Retu, PI_Bd(wkRow).G_TANKA_KBN)   '原価単価（区分）
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, PI_Bd(wkRow).GENTANKA)           '原単価（単価）
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, PI_Bd(wkRow).GENKA)                    '原価金額
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.TANKA_KBN).Dan, .Fld(fldId.TANKA_KBN).Retu, PI_Bd(wkRow).TANKA_KBN)         '売上単価区分
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, PI_Bd(wkRow).TANKA)                    '売上単価
                    '
                    If m_UriNew.DEN_NO = 999999999 Then
                        ' When m_UriNew.DEN_NO is 999999999, the amount cell holds the record's
                        ' IKKATUZEI instead of KIN. The same DEN_NO test below forces the tax cell
                        ' to 0, so the two branches change together.
                        SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, PI_Bd(wkRow).IKKATUZEI)                 '売上金額（上段＝商品金額  下段＝消費税)
                    Else
                        SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, PI_Bd(wkRow).KIN)                      '売上金額
                    End If
                    '
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, PI_Bd(wkRow).BIKOU)                  '備考
                    ' Supplier code and name are copied as a pair, like the other code-and-name
                    ' fields.
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, PI_Bd(wkRow).SIRSK_CD)          '仕入先コード
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, PI_Bd(wkRow).SIRSK_RM)          '仕入先名
                    ' Numeric flags become checkbox states by a nonzero test: 0 gives False, while
                    ' 1 or any other value such as 2 gives True.
                    SetCellValue_Boolean(spd1_Main, SpdRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu, PI_Bd(wkRow).CHECK_MK <> 0)    'チェックマーク
                    SetCellValue_Boolean(spd1_Main, SpdRow + .Fld(fldId.CHOKUSO_FL).Dan, .Fld(fldId.CHOKUSO_FL).Retu, PI_Bd(wkRow).CHOKUSO_FL <> 0)    '直送区分
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.HIN_SYU_CD).Dan, .Fld(fldId.HIN_SYU_CD).Retu, PI_Bd(wkRow).HIN_SYU_CD)    '品種区分コード
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, PI_Bd(wkRow).HIN_SYU_RM)    '品種区分名
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.HIN_SYU_BNR).Dan, .Fld(fldId.HIN_SYU_BNR).Retu, PI_Bd(wkRow).HIN_SYU_BNR)  '品種区分分類
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.CUT_KBN).Dan, .Fld(fldId.CUT_KBN).Retu, PI_Bd(wkRow).CUT_KBN)              '切断単価区分
                    ' Written as a Decimal, unlike the Integer classification and cut-kind fields
                    ' just above.
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.TANI_JUR).Dan, .Fld(fldId.TANI_JUR).Retu, PI_Bd(wkRow).TANI_JUR)        '単位受入数量
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.MEI_SEQ).Dan, .Fld(fldId.MEI_SEQ).Retu, PI_Bd(wkRow).MEI_SEQ)            '明細連番
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.KAZEI_CD).Dan, .Fld(fldId.KAZEI_CD).Retu, PI_Bd(wkRow).KAZEI_CD)          '課税区分コード
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, PI_Bd(wkRow).KAZEI_RM)          '課税区分名
                    ' The rate goes in through the Integer setter, while the taxable base and tax
                    ' go in as Decimal.
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu, PI_Bd(wkRow).ZEIRIT)           '税率
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.ZEIOFF).Dan, .Fld(fldId.ZEIOFF).Retu, PI_Bd(wkRow).ZEIOFF)           '課税対象額
                    'D17'20/05/20 START ------------------------------------------------------------------------------------------------------------------------
                    If m_UriNew.DEN_NO = 999999999 Then
                        ' This is the partner of the amount test above: for DEN_NO 999999999 the
                        ' tax cell is 0 whatever the record's ZEI holds.
                        SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.ZEI).Dan, .Fld(fldId.ZEI).Retu, 0)                   '消費税
                    Else
                        SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.ZEI).Dan, .Fld(fldId.ZEI).Retu, PI_Bd(wkRow).ZEI)    '消費税
                    End If
                    'D17'20/05/20 END   ------------------------------------------------------------------------------------------------------------------------
                    'D24'20/05/20 START ------------------------------------------------------------------------------------------------------------------------
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.GEn_ZEIOFF).Dan, .Fld(fldId.GEn_ZEIOFF).Retu, PI_Bd(wkRow).GEN_ZEIOFF)
                    ' Unlike the sale-side tax, these cost-side base and tax values are copied as
                    ' they are, even when DEN_NO is 999999999.
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.GEn_ZEI).Dan, .Fld(fldId.GEn_ZEI).Retu, PI_Bd(wkRow).GEN_ZEI)
                    'D24'20/05/20 END   ------------------------------------------------------------------------------------------------------------------------
                    '
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.SIR_DATA_NO).Dan, .Fld(fldId.SIR_DATA_NO).Retu, PI_Bd(wkRow).SIR_DATA_NO)   '仕入データ№
                    '
                    '元出庫情報
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.SyukkaCnt_Other).Dan, .Fld(fldId.SyukkaCnt_Other).Retu, PI_Bd(wkRow).SyukkaCnt_Other)             '出庫回数
                    ' Figures from other shipments (quantity by pieces, weight, length and amount)
                    ' are copied from the record; this method does not compute them.
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SyukkaInsu_Other).Dan, .Fld(fldId.SyukkaInsu_Other).Retu, PI_Bd(wkRow).SyukkaInsu_Other)          '出庫数量_入数
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SyukkaJur_Other).Dan, .Fld(fldId.SyukkaJur_Other).Retu, PI_Bd(wkRow).SyukkaJur_Other)             '出庫数量
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SyukkaNagasa_Other).Dan, .Fld(fldId.SyukkaNagasa_Other).Retu, PI_Bd(wkRow).SyukkaNagasa_Other)  '出庫数量_長さ
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SyukkaKin_Other).Dan, .Fld(fldId.SyukkaKin_Other).Retu, PI_Bd(wkRow).SyukkaKin_Other)             '出庫金額

                    '元受入情報
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.JyuInsu).Dan, .Fld(fldId.JyuInsu).Retu, PI_Bd(wkRow).JyuInsu)                                 '受入数量_入数
                    ' The matching receipt-side figures are copied the same way, straight from the
                    ' record.
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.JyuJur).Dan, .Fld(fldId.JyuJur).Retu, PI_Bd(wkRow).JyuJur)                                    '受入数量
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.JyuNagasa).Dan, .Fld(fldId.JyuNagasa).Retu, PI_Bd(wkRow).JyuNagasa)                        '受入数量_長さ
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.JyuKin).Dan, .Fld(fldId.JyuKin).Retu, PI_Bd(wkRow).JyuKin)                                 '受入金額
                    '
                    '
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.Kou_HIJYU).Dan, .Fld(fldId.Kou_HIJYU).Retu, PI_Bd(wkRow).Kou_HIJYU)                      '工程比重（表面処理用）
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.Hyo_METUKE).Dan, .Fld(fldId.Hyo_METUKE).Retu, PI_Bd(wkRow).Hyo_METUKE)                   '表面目付量（表面処理用）
                    '
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.Hin_JIGYOU_CD).Dan, .Fld(fldId.Hin_JIGYOU_CD).Retu, PI_Bd(wkRow).Hin_JIGYOU_CD)          '事業所コード
                    ' Item-master settings are placed in the row's own cells next to the visible
                    ' data, so after this fill the sheet, not PI_Bd, holds them for the row.
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.Hin_JUR_HSU_FL).Dan, .Fld(fldId.Hin_JUR_HSU_FL).Retu, PI_Bd(wkRow).Hin_JUR_HSU_FL)       '重量小数桁数（TM_HIN_KIHON.JUR_HSU_FL)
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.Hin_LOT_FL).Dan, .Fld(fldId.Hin_LOT_FL).Retu, PI_Bd(wkRow).Hin_LOT_FL)                      'ロット管理区分（TM_HIN_KIHON.LOT_FL)   
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.Hin_ZAIKO_YOUHI).Dan, .Fld(fldId.Hin_ZAIKO_YOUHI).Retu, PI_Bd(wkRow).Hin_ZAIKO_YOUHI)   '在庫要否区分（TM_HIN_KIHON.ZAIKO_YOUHI_FL)
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.Hin_GENKA_HOU).Dan, .Fld(fldId.Hin_GENKA_HOU).Retu, PI_Bd(wkRow).Hin_GENKA_HOU)          '原価算出方法区分（TM_HIN_KIHON.GENKA_HOU_FL)

                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.Hin_SUR_KANRI_KBN).Dan, .Fld(fldId.Hin_SUR_KANRI_KBN).Retu, PI_Bd(wkRow).Hin_SUR_KANRI_KBN)   '数量管理区分（TM_HIN_KIHON.SUR_KANRI_KBN
                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.Hin_KNG_HSU_FL).Dan, .Fld(fldId.Hin_KNG_HSU_FL).Retu, PI_Bd(wkRow).Hin_KNG_HSU_FL)       '金額小数桁数区分（TM_HIN_KIHON.KNG_HSU_FL)
                    ' The process-related codes are stored as strings, while the master flags
                    ' above are stored as integers.
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.Hin_KOUSYU_CD).Dan, .Fld(fldId.Hin_KOUSYU_CD).Retu, PI_Bd(wkRow).Hin_KOUSYU_CD)          ' 工種コード(TM_HIN_KOUTEI_WK.KOUSYU_CD)
                    SetCellValue_String(spd1_Main, SpdRow + .Fld(fldId.Hin_KEIJOU_CD).Dan, .Fld(fldId.Hin_KEIJOU_CD).Retu, PI_Bd(wkRow).Hin_KEIJOU_CD)          '形状コード（TM_HIN_KOUTEI_WK.KEIJOU_CD）

                    SetCellValue_Integer(spd1_Main, SpdRow + .Fld(fldId.Kei_JUR_KEI_FL).Dan, .Fld(fldId.Kei_JUR_KEI_FL).Retu, PI_Bd(wkRow).Kei_JUR_KEI_FL)   '重量計上区分（TM_KEIJYOU_HOHOU.JUR_KEI_FL)

                    ' Standard cost unit prices and stock unit prices come in both a quantity form
                    ' and a weight form, each in its own Decimal cell.
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SurGenTnk_Standard).Dan, .Fld(fldId.SurGenTnk_Standard).Retu, PI_Bd(wkRow).SurGenTnk_Standard)            '数量管理単価___規定の原単価
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.JurGenTnk_Standard).Dan, .Fld(fldId.JurGenTnk_Standard).Retu, PI_Bd(wkRow).JurGenTnk_Standard)            '重量管理単価___規定の原単価
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.SurZaikoTnk).Dan, .Fld(fldId.SurZaikoTnk).Retu, PI_Bd(wkRow).SurZaikoTnk)    '数量での在庫単価
                    SetCellValue_Decimal(spd1_Main, SpdRow + .Fld(fldId.JurZaikoTnk).Dan, .Fld(fldId.JurZaikoTnk).Retu, PI_Bd(wkRow).JurZaikoTnk)    '重量での在庫単価

                    ' The delete checkbox is unlocked and made editable only when
                    ' m_GamenKyoka.RowDel is set and DEN_NO is not 999999999. Otherwise it is
                    ' locked. Both Locked and the editable state are set in either branch, so
                    ' nothing depends on how SpdAddNewRow left the cell.
                    If m_GamenKyoka.RowDel AndAlso m_UriNew.DEN_NO <> 999999999 Then
                        spd1_Main.Cells(SpdRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu).Locked = False
                        SetCellState_Editable(spd1_Main, SpdRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, True)
                    Else
                        spd1_Main.Cells(SpdRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu).Locked = True
                        SetCellState_Editable(spd1_Main, SpdRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, False)
                    End If
                    ' Runs once per record, after all the record's values and the delete-check
                    ' state are set, and receives the block's first row.
                    SpdSetCellState_OneLine(SpdRow)
                Next
                '
                If m_GamenKyoka.RowAdd Then
                    '行追加を許可していれば新規行追加
                    SpdAddNewRow(spd1_Main.RowCount)
                End If
                '
                If m_GamenKyoka.EditValue = False Then
                    'EDIT(値の更新)許可なしならすべてLock
                    With spd1_Main
                        ' The optional entry row is appended before this lock, so the lock covers
                        ' it too. The RowCount check prevents a range ending at row -1 when no
                        ' records were loaded and no entry row was added.
                        If .RowCount > 0 Then
                            ' Locks displayed columns 0 through ColCnt_Dsp - 1 on every row; any
                            ' columns beyond ColCnt_Dsp keep the state set per record.
                            .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                            ' Marks the same range UnEditable_Skip, pairing Locked with the cell
                            ' state in the same way the per-record code does.
                            SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, genmCellState.UnEditable_Skip)
                        End If
                    End With
                End If
            End With
            '
            'フォーカスセット
            If spd1_Main.RowCount > 0 Then
                ' Focus is moved only when rows exist. The first target is the top-left cell of
                ' the scrollable area, past any frozen rows and columns: with 1 frozen row and 2
                ' frozen columns, cell (1, 2) becomes active and is scrolled to the top-left of
                ' the view.
                With spd1
                    Dim intTopRow As Integer = 0
                    Dim intLeftCol As Integer = 0
                    With .ActiveSheet
                        If .FrozenRowCount > 0 Then
                            intTopRow = .FrozenRowCount
                        End If
                        If .FrozenColumnCount > 0 Then
                            intLeftCol = .FrozenColumnCount
                        End If
                        .SetActiveCell(intTopRow, intLeftCol)
                    End With
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                End With
                With spd1
                    ' The search starts from (0, 0), not from the cell just activated, and its
                    ' result is stored in m_curRow and m_curCol. The next lines make that position
                    ' the active cell and scroll it into view.
                    SearchNextCell(m_SpdInfo, .ActiveSheet, 0, 0, SearchDirection.NextEditableNoSkip, m_curRow, m_curCol)
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                End With
                ' Opens the editor at the position the search found. After this block,
                ' RefreshTotal(-1) runs whether or not any rows were loaded.
                ShowEditor(m_curRow, m_curCol, False, False)
            End If
            '
            '合計行
            Call RefreshTotal(-1)
            '
            intRC = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message holds the exception text,
            ' a blank line, the declaring type, and then the method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
        ' Returns 0 only if every step completed, including focus and the total refresh; otherwise
        ' it returns -255.
        Return intRC
    End Function

End Class
