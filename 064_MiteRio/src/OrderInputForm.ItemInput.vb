Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.SqlClient

Partial Public Class OrderInputForm

    Inherits FRM_COM01_001

#Region "スプレッドコントロール入力･油水分離"

    ''' <summary>
    ''' スプレットに商品が入力された場合の処理。
    ''' </summary>
    Private Sub SpdInput_On_HinCd_Input(ByVal PI_FirstRow As Integer, ByVal PI_HinStruct As FK02.gtypHin_Rec, Optional ByVal PI_RefreshTotal As Boolean = True)
        ' Errors never propagate to the caller: any exception is turned into this message and
        ' shown by the Finally block, so an empty string here means the line was filled without
        ' error.
        Dim WW_ErrMsg As String = ""

        ' Every step of the line fill runs inside this one Try, so an exception stops the
        ' remaining steps while the cells already written keep their new values.
        Try

            Dim WW_DenpyouKbn As String
            Dim WW_HilohoKbn As String
            Dim WW_DenkuIdx As Integer
            Dim WW_HinsyuIdx As Integer
            Dim WW_Kazeiritsu As Integer
            Dim WW_cutTnkKbn As genmCutTnkKbn
            Dim WW_TaniJur As Decimal = 0
            Dim WW_UriTnk As Decimal = 0
            Dim WW_Jur As Decimal = 0
            Dim WW_Ryou As Decimal = 0
            Dim WW_TanKiBase As Decimal = 0
            Dim WW_KazeiIdx As Integer
            Dim WW_JyutyuBango As Integer
            Dim WW_DenpyouBango As Integer
            Dim WW_DenGyouNo As Integer

            ' These four hold the SUR and JUR cost prices and stock prices after the optional tax
            ' conversion. They are filled for every slip type but are only read inside the 410/420
            ' branch.
            Dim WW_SurGenTnkUti As Decimal = 0
            Dim WW_JurGenTnkUti As Decimal = 0
            Dim WW_SurZaikoTnkUti As Decimal = 0
            Dim WW_JurZaikoTnkUti As Decimal = 0

            ' Each cell is addressed as PI_FirstRow plus the field's Dan offset, in the field's
            ' Retu column, so one line can cover several sheet rows. For example, a field with Dan
            ' 1 on a line starting at row 6 is read from row 7.
            With m_SpdInfo

                '伝票区分
                WW_DenpyouKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.DENKU_CD).Dan, .Fld(SpreadFieldId.DENKU_CD).Retu)

                ' The index found here selects the entry of m_DenkuJyu whose SUR_FUGO and
                ' TANKA_FUGO set the signs of the quantity, base price and sales price below.
                WW_DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, WW_DenpyouKbn)

                ' The quantity is read from the line before anything is rewritten, so the value
                ' already typed is kept and only its sign is reset further down.
                WW_Ryou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUR).Dan, .Fld(SpreadFieldId.SUR).Retu)

                ' The weight read here is passed as the last argument of AutoCalc_Jur, and the
                ' value then held in WW_Jur is what is written back to the JUR cell and given to
                ' the sales price lookup.
                WW_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.JUR).Dan, .Fld(SpreadFieldId.JUR).Retu)

                ' The three numbers read here are used only at the end, to decide whether the slip
                ' type cell may be unlocked.
                WW_JyutyuBango = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.JMEI_SEQ).Dan, .Fld(SpreadFieldId.JMEI_SEQ).Retu)

                WW_DenpyouBango = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.MDATA_NO).Dan, .Fld(SpreadFieldId.MDATA_NO).Retu)

                WW_DenGyouNo = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.HDATA_NO).Dan, .Fld(SpreadFieldId.HDATA_NO).Retu)

                '課税区分
                WW_HilohoKbn = Trim(PI_HinStruct.KAZEI_URICD)
                ' The rate depends on the tax base date as well as on the item's tax code, so the
                ' same item can get a different rate on another date.
                WW_Kazeiritsu = FK14_GetZeirit(m_KazeiAll, WW_HilohoKbn, m_KjnDate.TaxKjnYmd)

                ' The cut price kind is read from the line as an integer and cast to
                ' genmCutTnkKbn. It both forces the base price to zero for CutOnly and is passed
                ' to the sales price lookup.
                WW_cutTnkKbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.CUT_KBN).Dan, .Fld(SpreadFieldId.CUT_KBN).Retu), genmCutTnkKbn)

                ' The item's four dimensions are written to the line. These are the same values
                ' the unit weight and weight calculations below are given.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUNPOU_1).Dan, .Fld(SpreadFieldId.SUNPOU_1).Retu, PI_HinStruct.SUNPOU_1)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUNPOU_2).Dan, .Fld(SpreadFieldId.SUNPOU_2).Retu, PI_HinStruct.SUNPOU_2)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUNPOU_3).Dan, .Fld(SpreadFieldId.SUNPOU_3).Retu, PI_HinStruct.SUNPOU_3)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUNPOU_4).Dan, .Fld(SpreadFieldId.SUNPOU_4).Retu, PI_HinStruct.SUNPOU_4)

                ' The prices and amounts below are zeroed so that nothing from the item previously
                ' on this line remains before the new values are worked out.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_1_P).Dan, .Fld(SpreadFieldId.KOUSA_1_P).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_1_N).Dan, .Fld(SpreadFieldId.KOUSA_1_N).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_2_P).Dan, .Fld(SpreadFieldId.KOUSA_2_P).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_2_N).Dan, .Fld(SpreadFieldId.KOUSA_2_N).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_3_P).Dan, .Fld(SpreadFieldId.KOUSA_3_P).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_3_N).Dan, .Fld(SpreadFieldId.KOUSA_3_N).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_4_P).Dan, .Fld(SpreadFieldId.KOUSA_4_P).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KOUSA_4_N).Dan, .Fld(SpreadFieldId.KOUSA_4_N).Retu, 0)

                '商品名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.HIN_NM1).Dan, .Fld(SpreadFieldId.HIN_NM1).Retu, Trim(PI_HinStruct.HIN_NM))
                '商品名2
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KIKAKU).Dan, .Fld(SpreadFieldId.KIKAKU).Retu, Trim(PI_HinStruct.HIN_NM2))

                ' Warehouse and delivery date are cleared for every slip type. They are filled
                ' again further down only for slip types 410 and 420.
                If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SOUKO_CD).Dan, .Fld(SpreadFieldId.SOUKO_CD).Retu, "")
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SOUKO_RM).Dan, .Fld(SpreadFieldId.SOUKO_RM).Retu, "")

                End If

                If gkinoJYU_USE_NOUKIMEISAI = True Then
                    SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.NOUKI_YMD).Dan, .Fld(SpreadFieldId.NOUKI_YMD).Retu, "")
                End If


                '数量　納品書の数量（符号は付かない）×コード登録の符号
                WW_Ryou = System.Math.Abs(WW_Ryou) * m_DenkuJyu(WW_DenkuIdx).SUR_FUGO
                ' The typed sign is always discarded. For example, a typed -5 or 5 with SUR_FUGO
                ' -1 both become -5, and with SUR_FUGO 1 both become 5.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUR).Dan, .Fld(SpreadFieldId.SUR).Retu, WW_Ryou)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SUR_TANI_NM).Dan, .Fld(SpreadFieldId.SUR_TANI_NM).Retu, Trim(PI_HinStruct.SUR_TANI_NM))

                '単位重量
                AutoCalc_TaniJur(PI_HinStruct.SUNPOU_1, PI_HinStruct.SUNPOU_2, PI_HinStruct.SUNPOU_3, PI_HinStruct.SUNPOU_4, PI_HinStruct.HIJYU, PI_HinStruct.METUKE _
                                 , 0, PI_HinStruct.JUR_KEI_FL, genmLotFl.Normal, PI_HinStruct.TANI_JUR)
                ' AutoCalc_TaniJur works from the item's dimensions, HIJYU and METUKE and targets
                ' PI_HinStruct.TANI_JUR, and that field is what gets written to the cell.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.TANI_JUR).Dan, .Fld(SpreadFieldId.TANI_JUR).Retu, PI_HinStruct.TANI_JUR)

                '重量　数量（符号は付かない）×単位重量
                AutoCalc_Jur(PI_HinStruct.JUR_KEI_FL, PI_HinStruct.TANI_JUR, PI_HinStruct.SUNPOU_4, WW_Ryou, PI_HinStruct.JUR_HSU_FL, WW_Jur)


                ' WW_Ryou given to AutoCalc_Jur already carries the slip type's sign, together
                ' with the item's weight flags and fourth dimension.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.JUR).Dan, .Fld(SpreadFieldId.JUR).Retu, WW_Jur)

                ' Amount and tax are reset to zero, and this method writes no new value for them
                ' afterwards.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KIN).Dan, .Fld(SpreadFieldId.KIN).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEI).Dan, .Fld(SpreadFieldId.ZEI).Retu, 0)


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.G_TANKA_KBN).Dan, .Fld(SpreadFieldId.G_TANKA_KBN).Retu, Trim(PI_HinStruct.G_TANKA_KBN))

                '単価　納品の単価（符号は付かない）
                WW_TanKiBase = 0
                ' GENTANKA starts at zero for every slip type. Only the 410/420 branch writes a
                ' real base price over it.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.GENTANKA).Dan, .Fld(SpreadFieldId.GENTANKA).Retu, WW_TanKiBase)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.GENKA).Dan, .Fld(SpreadFieldId.GENKA).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.TANKA_KBN).Dan, .Fld(SpreadFieldId.TANKA_KBN).Retu, Trim(PI_HinStruct.TANKA_KBN))

                ' The sales price is likewise zero here and is replaced only in the 410/420
                ' branch. Other slip types keep this zero.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.TANKA).Dan, .Fld(SpreadFieldId.TANKA).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEIOFF).Dan, .Fld(SpreadFieldId.ZEIOFF).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SIRSK_CD).Dan, .Fld(SpreadFieldId.SIRSK_CD).Retu, Trim(PI_HinStruct.SIRSK_CD))
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SIRSK_RM).Dan, .Fld(SpreadFieldId.SIRSK_RM).Retu, Trim(PI_HinStruct.SIRSK_RM))

                ' The direct delivery flag is always reset to False when an item is entered.
                SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.CHOKUSO_FL).Dan, .Fld(SpreadFieldId.CHOKUSO_FL).Retu, False)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.HIN_SYU_CD).Dan, .Fld(SpreadFieldId.HIN_SYU_CD).Retu, Trim(PI_HinStruct.HIN_SYU_CD_JYU))

                ' The item kind code is looked up once, and that index gives both the kind name
                ' and its BNR value.
                WW_HinsyuIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, Trim(PI_HinStruct.HIN_SYU_CD_JYU))
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.HIN_SYU_RM).Dan, .Fld(SpreadFieldId.HIN_SYU_RM).Retu, m_Hinsyu(WW_HinsyuIdx).HIN_SYU_RM)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.HIN_SYU_BNR).Dan, .Fld(SpreadFieldId.HIN_SYU_BNR).Retu, m_Hinsyu(WW_HinsyuIdx).HIN_SYU_BNR)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Kou_HIJYU).Dan, .Fld(SpreadFieldId.Kou_HIJYU).Retu, PI_HinStruct.HIJYU)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hyo_METUKE).Dan, .Fld(SpreadFieldId.Hyo_METUKE).Retu, PI_HinStruct.METUKE)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KAZEI_CD).Dan, .Fld(SpreadFieldId.KAZEI_CD).Retu, WW_HilohoKbn)

                ' The tax name comes from the sales tax table, looked up by the same tax code that
                ' gave the rate.
                WW_KazeiIdx = FK07.FK07_GetKazeiIdx(m_KazeiUri, PI_HinStruct.KAZEI_URICD.Trim())

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.KAZEI_RM).Dan, .Fld(SpreadFieldId.KAZEI_RM).Retu, m_KazeiUri(WW_KazeiIdx).KAZEI_RM)
                ' The line stores the same integer rate that every tax-inclusive conversion in
                ' this method uses.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEIRIT).Dan, .Fld(SpreadFieldId.ZEIRIT).Retu, WW_Kazeiritsu)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEIOFF).Dan, .Fld(SpreadFieldId.ZEIOFF).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.ZEI).Dan, .Fld(SpreadFieldId.ZEI).Retu, 0)
                ' The cost-side tax fields are cleared as well, together with the sales-side ones
                ' just above.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.GEN_ZEIOFF).Dan, .Fld(SpreadFieldId.GEN_ZEIOFF).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.GEN_ZEI).Dan, .Fld(SpreadFieldId.GEN_ZEI).Retu, 0)

                ' From here to the JUR_KEI_FL cell, item master attributes are copied onto the
                ' line, so the line carries them independently of PI_HinStruct.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_JIGYOU_CD).Dan, .Fld(SpreadFieldId.Hin_JIGYOU_CD).Retu, Trim(PI_HinStruct.JIGYOU_CD))

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_JUR_HSU_FL).Dan, .Fld(SpreadFieldId.Hin_JUR_HSU_FL).Retu, PI_HinStruct.JUR_HSU_FL)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_LOT_FL).Dan, .Fld(SpreadFieldId.Hin_LOT_FL).Retu, PI_HinStruct.LOT_FL)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_ZAIKO_YOUHI).Dan, .Fld(SpreadFieldId.Hin_ZAIKO_YOUHI).Retu, PI_HinStruct.ZAIKO_YOUHI)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_GENKA_HOU).Dan, .Fld(SpreadFieldId.Hin_GENKA_HOU).Retu, PI_HinStruct.GENKA_HOU)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_SUR_KANRI_KBN).Dan, .Fld(SpreadFieldId.Hin_SUR_KANRI_KBN).Retu, PI_HinStruct.SUR_KANRI_KBN)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_KNG_HSU_FL).Dan, .Fld(SpreadFieldId.Hin_KNG_HSU_FL).Retu, PI_HinStruct.KNG_HSU_FL)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_KOUSYU_CD).Dan, .Fld(SpreadFieldId.Hin_KOUSYU_CD).Retu, PI_HinStruct.KOUSYU_CD)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Hin_KEIJOU_CD).Dan, .Fld(SpreadFieldId.Hin_KEIJOU_CD).Retu, PI_HinStruct.KEIJOU_CD)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.Kei_JUR_KEI_FL).Dan, .Fld(SpreadFieldId.Kei_JUR_KEI_FL).Retu, PI_HinStruct.JUR_KEI_FL)

                '税込決算税込
                If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then

                    ' With DenUti, both cost prices go through AutoCalc_TankaUti with the line's
                    ' rate and the customer's KNG_HSU_FL flag. The results land in the Uti
                    ' variables.
                    AutoCalc_TankaUti(PI_HinStruct.SUR_HGEN_TNK_NUKI, WW_Kazeiritsu, m_Toksk.KNG_HSU_FL, WW_SurGenTnkUti)
                    AutoCalc_TankaUti(PI_HinStruct.JUR_HGEN_TNK_NUKI, WW_Kazeiritsu, m_Toksk.KNG_HSU_FL, WW_JurGenTnkUti)


                Else
                    ' In any other tax mode the master cost prices are copied unchanged.
                    WW_SurGenTnkUti = PI_HinStruct.SUR_HGEN_TNK_NUKI
                    WW_JurGenTnkUti = PI_HinStruct.JUR_HGEN_TNK_NUKI
                End If

                ' The standard cost prices are stored without the slip type's sign. Only
                ' WW_TanKiBase below is signed.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SurGenTnk_Standard).Dan, .Fld(SpreadFieldId.SurGenTnk_Standard).Retu, WW_SurGenTnkUti)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.JurGenTnk_Standard).Dan, .Fld(SpreadFieldId.JurGenTnk_Standard).Retu, WW_JurGenTnkUti)

                '税込決算税込
                If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then

                    ' The stock prices follow the same rule as the cost prices: they are converted
                    ' only under DenUti and use the same rate and rounding flag.
                    AutoCalc_TankaUti(PI_HinStruct.SUR_ZAIKO_TNK, WW_Kazeiritsu, m_Toksk.KNG_HSU_FL, WW_SurZaikoTnkUti)
                    AutoCalc_TankaUti(PI_HinStruct.JUR_ZAIKO_TNK, WW_Kazeiritsu, m_Toksk.KNG_HSU_FL, WW_JurZaikoTnkUti)


                Else
                    WW_SurZaikoTnkUti = PI_HinStruct.SUR_ZAIKO_TNK
                    WW_JurZaikoTnkUti = PI_HinStruct.JUR_ZAIKO_TNK
                End If

                ' The stock prices are also stored unsigned, like the standard cost prices above.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SurZaikoTnk).Dan, .Fld(SpreadFieldId.SurZaikoTnk).Retu, WW_SurZaikoTnkUti)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.JurZaikoTnk).Dan, .Fld(SpreadFieldId.JurZaikoTnk).Retu, WW_JurZaikoTnkUti)

                ' Only slip types 410 and 420 get a warehouse, delivery date, base price and sales
                ' price. For every other type these stay as cleared above.
                If (WW_DenpyouKbn = "410" Or WW_DenpyouKbn = "420") Then

                    If (gunyUSE_SOUKO = genmKyokaKbn.Ari) Then
                        ' Only items with ZAIKO_YOUHI 1 get the warehouse of m_Tanto. Other items
                        ' keep the blank warehouse set earlier.
                        If PI_HinStruct.ZAIKO_YOUHI = 1 Then
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SOUKO_CD).Dan, .Fld(SpreadFieldId.SOUKO_CD).Retu, m_Tanto.SOUKO_CD)
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.SOUKO_RM).Dan, .Fld(SpreadFieldId.SOUKO_RM).Retu, m_Tanto.SOUKO_RM)
                        End If
                    End If

                    If (gkinoJYU_USE_NOUKIMEISAI = True) Then
                        ' The delivery date is copied as trimmed header text from txtNoukiYmd. For
                        ' other slip types it stays empty.
                        SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.NOUKI_YMD).Dan, .Fld(SpreadFieldId.NOUKI_YMD).Retu, Trim(txtNoukiYmd.Text))
                    End If

                    ' Items with GENKA_HOU shnSNY take their base price from the cost prices, all
                    ' others from the stock prices. A G_TANKA_KBN of "K" picks the JUR price, any
                    ' other value the SUR price.
                    Select Case (PI_HinStruct.GENKA_HOU)
                        ' For example, G_TANKA_KBN "K" with JurGenTnk 300 and SurGenTnk 50 gives a
                        ' base price of 300, before any sign is applied.
                        Case FKDef.genmGenkaHou.StandardCost
                            If PI_HinStruct.G_TANKA_KBN = "K" Then

                                '単価　納品の単価（符号は付かない）
                                '単価=基本単価取得
                                WW_TanKiBase = WW_JurGenTnkUti
                            Else
                                '単価　納品の単価（符号は付かない）
                                '単価=基本単価取得
                                WW_TanKiBase = WW_SurGenTnkUti
                            End If
                        ' Every GENKA_HOU other than StandardCost falls here and reads the stock
                        ' prices instead.
                        Case Else
                            If PI_HinStruct.G_TANKA_KBN = "K" Then

                                '単価　納品の単価（符号は付かない）
                                '単価=基本単価取得
                                WW_TanKiBase = WW_JurZaikoTnkUti
                            Else
                                '単価　納品の単価（符号は付かない）
                                '単価=基本単価取得
                                WW_TanKiBase = WW_SurZaikoTnkUti
                            End If
                    End Select

                    ' As with quantity, the base price takes its sign only from the slip type's
                    ' TANKA_FUGO, for example 120 with TANKA_FUGO -1 gives -120.
                    WW_TanKiBase = (System.Math.Abs(WW_TanKiBase)) * m_DenkuJyu(WW_DenkuIdx).TANKA_FUGO

                    ' With CutOnly the base price is always written as zero, whichever master
                    ' price was picked above.
                    If WW_cutTnkKbn = genmCutTnkKbn.CutOnly Then
                        WW_TanKiBase = 0
                    End If
                    ' A worked case: GENKA_HOU not StandardCost, G_TANKA_KBN "S", SurZaikoTnk 80
                    ' and TANKA_FUGO -1 give 80 from the stock price, then -80. That is written
                    ' unless the line is CutOnly, which gives 0.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.GENTANKA).Dan, .Fld(SpreadFieldId.GENTANKA).Retu, WW_TanKiBase)

                    ' The sales price lookup is given the signed quantity and weight from above,
                    ' so they must be final before this call.
                    Call FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text _
                                                                      , PI_HinStruct.HIN_CD _
                                                                      , PI_HinStruct.SUNPOU_1 _
                                                                      , PI_HinStruct.SUNPOU_2 _
                                                                      , PI_HinStruct.SUNPOU_4 _
                                                                      , PI_HinStruct.TANKA_KBN _
                                                                      , PI_HinStruct.KOUSYU_CD _
                                                                      , PI_HinStruct.KEIJOU_CD _
                                                                      , txtDenYmd.Text.Trim _
                                                                      , WW_Ryou _
                                                                      , WW_Jur _
                                                                      , WW_cutTnkKbn _
                                                                      , WW_UriTnk _
                                                                      , FK08.FK08GetUriTnk_SourceTable.None _
                                                                      , PI_HinStruct.KAKERITU_YOUHI)

                    '入力された単価がマイナス値の場合、補正処理の為（元に戻す）
                    WW_UriTnk = (System.Math.Abs(WW_UriTnk)) * m_DenkuJyu(WW_DenkuIdx).TANKA_FUGO

                    ' The tax-inclusive conversion comes after the sign correction and uses the
                    ' same rate and customer rounding flag as the cost and stock prices.
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        ' WW_UriTnk is passed as both the value to convert and the target, so the
                        ' tax-inclusive result replaces the signed price.
                        AutoCalc_TankaUti(WW_UriTnk, WW_Kazeiritsu, m_Toksk.KNG_HSU_FL, WW_UriTnk)
                    End If

                    ' This is the only place the sales price cell gets a non-zero value. Outside
                    ' 410/420 it keeps the zero written earlier.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SpreadFieldId.TANKA).Dan, .Fld(SpreadFieldId.TANKA).Retu, WW_UriTnk)

                End If

                ' This runs only after every cell of the line has been filled, so that it reads
                ' the new item's values.
                SpdInput_On_Insu(PI_FirstRow, False)

                ' Cell states for this one line are set after all of its values, including those
                ' from SpdInput_On_Insu, are in place.
                SpdSetCellState_OneLine(PI_FirstRow)

                'データ更新モードの場合、移動後が新規行の場合は、次の行を追加する
                If m_GamenKyoka.RowAdd AndAlso
                   PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then

                    ' This block is reached only when rows may be added and the edited line is the
                    ' last one, for example PI_FirstRow 8 with RowCount 10 and DanSuu 2. The slip
                    ' type cell is unlocked only if deleting rows is also allowed.
                    If m_GamenKyoka.RowDel Then

                        ' All three numbers being zero means the line has not been saved yet, so
                        ' only then may its slip type still be changed.
                        If WW_JyutyuBango = 0 AndAlso
                           WW_DenpyouBango = 0 AndAlso
                           WW_DenGyouNo = 0 Then

                            '伝票区分の更新許可
                            spd1_Main.Cells(PI_FirstRow + .Fld(SpreadFieldId.DENKU_RM).Dan, .Fld(SpreadFieldId.DENKU_RM).Retu).Locked = False
                            ' Unlocking alone is not enough: the cell is also switched to its
                            ' editable state.
                            SpdComm.SetCellState_Editable(spd1_Main,
                                                          PI_FirstRow + .Fld(SpreadFieldId.DENKU_RM).Dan,
                                                          .Fld(SpreadFieldId.DENKU_RM).Retu,
                                                          True)

                        End If

                    End If

                    'スプレッド１行追加(新しい行の追加)
                    SpdAddNewRow(spd1_Main.RowCount)

                    '行番号設定
                    Call SpdReNumber()

                End If

                '合計表示
                If PI_RefreshTotal Then
                    ' With PI_RefreshTotal False the totals are left as they were, and this method
                    ' never refreshes them.
                    Call RefreshTotal(PI_FirstRow)
                End If
            End With

        Catch ex As Exception

            Dim st As New StackTrace()
            ' The frame comes from a new StackTrace made here, so it names this method and its
            ' class, not the method that threw.
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            ' Leaving from the Catch block still runs Finally, which is where the message box is
            ' shown.
            Exit Sub

        Finally

            ' The message box appears only when the Catch filled WW_ErrMsg. A completed fill
            ' reaches here with the empty string and shows nothing.
            If WW_ErrMsg <> "" Then
                MessageBox.Show(
                        WW_ErrMsg,
                        C_GAMEN_NAME,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
