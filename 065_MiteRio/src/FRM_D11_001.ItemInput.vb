' When a product is entered on a row of the sales-entry grid, this fills that row's cells from the
' product record. It copies names, dimensions, weight, category and tax data, resets the price,
' amount and tax cells to zero, signs the quantity for the slip type and recomputes the weight.
' For some slip types it then chooses a default unit price. Each cell is found from PI_FirstRow
' plus the field's Dan offset and its Retu column in m_SpdInfo, because one logical row spans
' DanSuu grid rows. Afterwards it calls the packing-count, cell-state, row-add and total routines
' in that order, and any exception is shown in a message box rather than rethrown.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D11_001
	Inherits MiteRio.FRM_COM01_001

	'************************************************************************************************
	'関数名    : SpdInput_On_HinCd_Input
	'機能      : 該当行の項目に対して初期値を設定する
	'返り値    : なし
	'************************************************************************************************
	Private Sub SpdInput_On_HinCd_Input(ByVal PI_FirstRow As Integer, ByVal PI_HinStruct As FK02.gtypHin_Rec, Optional ByVal PI_RefreshTotal As Boolean = True)
		' WW_Ret stays empty on success; the Finally block shows a message only when the Catch has
		' filled it, so an error never escapes this Sub.
		Dim WW_Ret As String = ""
		Dim WW_Denku As String
		Dim WW_DenkuIdx As Integer
		Dim WW_Kazei As String
		Dim WW_HinsyuIdx As Integer
		Dim WW_KazeiIdx As Integer
		Dim WW_KazeiRitu As Integer
		Dim WW_SuVal As Decimal = 0
		Dim WW_JuVal As Decimal = 0
		Dim WW_Jur As Decimal = 0
		Dim WW_LotVal As Decimal = 0

		' WW_ZTank ends up holding the quantity-based stock price and WW_STank the weight-based
		' one, which is how the price selection further down uses them.
		Dim WW_UTank As Decimal = 0		'出荷単価
		Dim WW_KTank As Decimal = 0		'時価単価
		Dim WW_ZTank As Decimal = 0		'在庫単価
		Dim WW_STank As Decimal = 0		'先入先出単価
		Dim WW_GenTank_S As Decimal = 0	'原単価（数量計算）
		Dim WW_GenTank_J As Decimal = 0	'原単価（重量計算）

		Try

			'伝区を退避（伝区別取得のため）
            With m_SpdInfo
                Dim WW_CutKbn As FKDef.genmCutTnkKbn
                ' The slip type is read before any cell is rewritten. Its index into m_DenkuUri
                ' supplies the SUR_FUGO and TANKA_FUGO sign factors used below.
                WW_Denku = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu)
                WW_DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, WW_Denku)
                ' The quantity is read from the row before being re-signed. WW_Jur is then handed
                ' to AutoCalc_Jur, and whatever it holds afterwards is written back to the weight
                ' cell.
                WW_SuVal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)
                WW_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu)

                '課税区分を退避（課税・非課税処理の判断のため）
                WW_Kazei = Trim(PI_HinStruct.KAZEI_URICD)
                ' The rate is looked up for the product's sales tax code as of the tax reference
                ' date. It is used for the tax-inclusive price conversions and is also written to
                ' the ZEIRIT cell.
                WW_KazeiRitu = MDL_FK14.FK14_GetZeirit(m_KazeiAll, WW_Kazei, m_KjnDate.TaxKjnYmd) '************** 消費税変更対応  **************

                ' With Option Strict Off the integer cell value converts implicitly to the cut
                ' enum. CutOnly later zeroes the shipment price, and the value is also passed to
                ' FK08.GetUriTnk.
                WW_CutKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.CUT_KBN).Dan, .Fld(fldId.CUT_KBN).Retu)

                '入力伝票摘要１
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUNPOU_1).Dan, .Fld(fldId.SUNPOU_1).Retu, PI_HinStruct.SUNPOU_1)
                '入力伝票摘要２
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUNPOU_2).Dan, .Fld(fldId.SUNPOU_2).Retu, PI_HinStruct.SUNPOU_2)
                '入力伝票摘要３
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUNPOU_3).Dan, .Fld(fldId.SUNPOU_3).Retu, PI_HinStruct.SUNPOU_3)
                '入力伝票摘要４
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUNPOU_4).Dan, .Fld(fldId.SUNPOU_4).Retu, PI_HinStruct.SUNPOU_4)
                ' Tolerance, price and cost cells are zeroed so that values left by a product
                ' previously on this row do not carry over.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_1_P).Dan, .Fld(fldId.KOUSA_1_P).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_2_P).Dan, .Fld(fldId.KOUSA_2_P).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SYUKKA_TNK).Dan, .Fld(fldId.SYUKKA_TNK).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.ZAIKO_TNK).Dan, .Fld(fldId.ZAIKO_TNK).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JIKA_TNK).Dan, .Fld(fldId.JIKA_TNK).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR_GENKA_TNK).Dan, .Fld(fldId.SUR_GENKA_TNK).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JUR_GENKA_TNK).Dan, .Fld(fldId.JUR_GENKA_TNK).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KOUSA_4_P).Dan, .Fld(fldId.KOUSA_4_P).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, Trim(PI_HinStruct.HIN_NM))
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, Trim(PI_HinStruct.HIN_NM2))

                ' Warehouse cells are cleared only when warehouse use is enabled; the 510-family
                ' slip types may refill them from the staff record below.
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, "")
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, "")
                End If
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.INSU).Dan, .Fld(fldId.INSU).Retu, "")   '入数
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HASU).Dan, .Fld(fldId.HASU).Retu, "")   '端数

                '数量のため行レートを掛ける（数量）
                WW_SuVal = Math.Abs(WW_SuVal) * m_DenkuUri(WW_DenkuIdx).SUR_FUGO

                ' The stored quantity already carries the slip type's sign. For example, an entry
                ' of 5 or -5 with SUR_FUGO of -1 becomes -5 in both cases, because the absolute
                ' value is taken first.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, WW_SuVal)   '数量

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SUR_TANI_NM).Dan, .Fld(fldId.SUR_TANI_NM).Retu, Trim(PI_HinStruct.SUR_TANI_NM))


                '単位重量セット
                AutoCalc_TaniJur(PI_HinStruct.SUNPOU_1, PI_HinStruct.SUNPOU_2, PI_HinStruct.SUNPOU_3, PI_HinStruct.SUNPOU_4, PI_HinStruct.HIJYU, PI_HinStruct.METUKE, 0, PI_HinStruct.JUR_KEI_FL, PI_HinStruct.LOT_FL, PI_HinStruct.TANI_JUR)
                ' AutoCalc_TaniJur receives the product's TANI_JUR as its last argument, and the
                ' value that field holds afterwards is what is shown as the unit weight.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_JUR).Dan, .Fld(fldId.TANI_JUR).Retu, PI_HinStruct.TANI_JUR)   '単位重量
                ' The weight is derived from the signed quantity, so this call must come after the
                ' sign step above; the product's weight-rounding flag is passed along.
                AutoCalc_Jur(PI_HinStruct.JUR_KEI_FL, PI_HinStruct.TANI_JUR, PI_HinStruct.SUNPOU_4, WW_SuVal, PI_HinStruct.JUR_HSU_FL, WW_Jur)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu, WW_Jur)   '重量
                '重量端数処理
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HYOJUN_BUNRYO).Dan, .Fld(fldId.HYOJUN_BUNRYO).Retu, 0)
                '重量調整量
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JITU_BUNRYO).Dan, .Fld(fldId.JITU_BUNRYO).Retu, 0)                   '実分量
                '単価区分
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.G_TANKA_KBN).Dan, .Fld(fldId.G_TANKA_KBN).Retu, Trim(PI_HinStruct.G_TANKA_KBN))
                '入力単価
                WW_LotVal = 0
                ' The entered price starts at zero; only the 510/520/511/521 branch below replaces
                ' it.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, WW_LotVal)
                '単価区分(受払)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.OROSI_TNK).Dan, .Fld(fldId.OROSI_TNK).Retu, 0)
                '単価区分
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA_KBN).Dan, .Fld(fldId.TANKA_KBN).Retu, Trim(PI_HinStruct.TANKA_KBN))
                '単価数量
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KTNK).Dan, .Fld(fldId.KTNK).Retu, 0)
                '金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TNK_KIRISAGE_GAK).Dan, .Fld(fldId.TNK_KIRISAGE_GAK).Retu, 0)
                '仕入先CD
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, Trim(PI_HinStruct.SIRSK_CD))
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, Trim(PI_HinStruct.SIRSK_RM))

                ' The description flag is reset to unchecked for the new product.
                SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(fldId.TEKIYO_FL).Dan, .Fld(fldId.TEKIYO_FL).Retu, False)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_CD).Dan, .Fld(fldId.HIN_SYU_CD).Retu, Trim(PI_HinStruct.HIN_SYU_CD_URI))
                ' The product category's name and class are taken from the m_Hinsyu entry at the
                ' index returned for the sales category code.
                WW_HinsyuIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, Trim(PI_HinStruct.HIN_SYU_CD_URI))

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, m_Hinsyu(WW_HinsyuIdx).HIN_SYU_RM)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_BNR).Dan, .Fld(fldId.HIN_SYU_BNR).Retu, m_Hinsyu(WW_HinsyuIdx).HIN_SYU_BNR)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Kou_HIJYU).Dan, .Fld(fldId.Kou_HIJYU).Retu, PI_HinStruct.HIJYU)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hyo_METUKE).Dan, .Fld(fldId.Hyo_METUKE).Retu, PI_HinStruct.METUKE)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_CD).Dan, .Fld(fldId.KAZEI_CD).Retu, WW_Kazei)
                ' The tax name comes from the m_KazeiUri entry found for the trimmed sales tax
                ' code, which is the same code already written to KAZEI_CD.
                WW_KazeiIdx = FK07.FK07_GetKazeiIdx(m_KazeiUri, PI_HinStruct.KAZEI_URICD.Trim)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, m_KazeiUri(WW_KazeiIdx).KAZEI_RM)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu, WW_KazeiRitu)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.ZEI).Dan, .Fld(fldId.ZEI).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_TAISYO_GAK).Dan, .Fld(fldId.KAZEI_TAISYO_GAK).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HIKAZEI_GAK).Dan, .Fld(fldId.HIKAZEI_GAK).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_JIGYOU_CD).Dan, .Fld(fldId.Hin_JIGYOU_CD).Retu, Trim(PI_HinStruct.JIGYOU_CD))
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_JUR_HSU_FL).Dan, .Fld(fldId.Hin_JUR_HSU_FL).Retu, PI_HinStruct.JUR_HSU_FL)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_LOT_FL).Dan, .Fld(fldId.Hin_LOT_FL).Retu, PI_HinStruct.LOT_FL)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_ZAIKO_YOUHI).Dan, .Fld(fldId.Hin_ZAIKO_YOUHI).Retu, PI_HinStruct.ZAIKO_YOUHI)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_GENKA_HOU).Dan, .Fld(fldId.Hin_GENKA_HOU).Retu, PI_HinStruct.GENKA_HOU)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_SUR_KANRI_KBN).Dan, .Fld(fldId.Hin_SUR_KANRI_KBN).Retu, PI_HinStruct.SUR_KANRI_KBN)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_KNG_HSU_FL).Dan, .Fld(fldId.Hin_KNG_HSU_FL).Retu, PI_HinStruct.KNG_HSU_FL)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Dan, .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Retu, PI_HinStruct.YOTEI_SUR_YOUHI)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_YOTEI_SUR).Dan, .Fld(fldId.Hin_YOTEI_SUR).Retu, PI_HinStruct.YOTEI_SUR)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_KOUSYU_CD).Dan, .Fld(fldId.Hin_KOUSYU_CD).Retu, PI_HinStruct.KOUSYU_CD)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_KEIJOU_CD).Dan, .Fld(fldId.Hin_KEIJOU_CD).Retu, PI_HinStruct.KEIJOU_CD)
                ' Per-product flags and codes are copied into row cells, where other routines can
                ' read them without going back to the product record.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Kei_JUR_KEI_FL).Dan, .Fld(fldId.Kei_JUR_KEI_FL).Retu, PI_HinStruct.JUR_KEI_FL)

                '元単価数量計算用の単価
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    ' Under slip-level tax-inclusive processing (DenUti), the tax-exclusive
                    ' standard costs are converted with the tax rate and the customer's
                    ' amount-rounding flag. Otherwise the tax-exclusive values are used unchanged.
                    AutoCalc_TankaUti(PI_HinStruct.SUR_HGEN_TNK_NUKI, CDec(WW_KazeiRitu), m_Toksk.KNG_HSU_FL, WW_GenTank_S)
                    AutoCalc_TankaUti(PI_HinStruct.JUR_HGEN_TNK_NUKI, CDec(WW_KazeiRitu), m_Toksk.KNG_HSU_FL, WW_GenTank_J)
                Else
                    WW_GenTank_S = PI_HinStruct.SUR_HGEN_TNK_NUKI
                    WW_GenTank_J = PI_HinStruct.JUR_HGEN_TNK_NUKI
                End If

                ' These standard costs are kept in the row whatever the slip type; only the 510
                ' family below copies one of them into the entered price.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SurGenTnk_Standard).Dan, .Fld(fldId.SurGenTnk_Standard).Retu, WW_GenTank_S)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JurGenTnk_Standard).Dan, .Fld(fldId.JurGenTnk_Standard).Retu, WW_GenTank_J)

                '画面上には、税抜きの単価を表示する
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    ' The stock prices follow the same tax-inclusive or tax-exclusive rule as the
                    ' standard costs, for both the quantity-based and the weight-based value.
                    AutoCalc_TankaUti(PI_HinStruct.SUR_ZAIKO_TNK, CDec(WW_KazeiRitu), m_Toksk.KNG_HSU_FL, WW_ZTank)
                    AutoCalc_TankaUti(PI_HinStruct.JUR_ZAIKO_TNK, CDec(WW_KazeiRitu), m_Toksk.KNG_HSU_FL, WW_STank)
                Else
                    WW_ZTank = PI_HinStruct.SUR_ZAIKO_TNK
                    WW_STank = PI_HinStruct.JUR_ZAIKO_TNK
                End If

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SurZaikoTnk).Dan, .Fld(fldId.SurZaikoTnk).Retu, WW_ZTank)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JurZaikoTnk).Dan, .Fld(fldId.JurZaikoTnk).Retu, WW_STank)

                ' Only slip types 510, 520, 511 and 521 set prices. The 512/522/513/523 case and
                ' every other code leave the price cells at zero.
                Select Case WW_Denku

                    Case "510", "520", "511", "521"
                        '出荷元改正対策　新倉庫対応
                        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            ' The staff member's default warehouse is applied only when warehouse
                            ' use is enabled and the product requires stock.
                            If PI_HinStruct.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need Then
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, m_Tanto.SOUKO_CD)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, m_Tanto.SOUKO_RM)
                            End If
                        End If

                        '原価計算方法が「平均」
                        If PI_HinStruct.GENKA_HOU = FKDef.genmGenkaHou.SoukoMovingAvg Then
                            '単価区分が「受払区分」
                            If PI_HinStruct.G_TANKA_KBN = "K" Then
                                ' The source of the price is chosen as follows. Moving-average
                                ' costing uses the standard cost and anything else uses the stock
                                ' price; unit-price category "K" picks the weight-based value, and
                                ' any other category picks the quantity-based one. For example,
                                ' FIFO costing with category "K" uses WW_STank.
                                WW_UTank = WW_GenTank_J
                            Else
                                WW_UTank = WW_GenTank_S
                            End If
                        Else '先入先出法の場合
                            '単価区分が「受払区分」
                            If PI_HinStruct.G_TANKA_KBN = "K" Then
                                WW_UTank = WW_STank
                            Else
                                WW_UTank = WW_ZTank
                            End If
                        End If

                        '数量のため行レートを掛ける（時価単価、出荷単価、在庫単価）
                        WW_UTank = Math.Abs(WW_UTank) * m_DenkuUri(WW_DenkuIdx).TANKA_FUGO

                        ' The cut check runs after the price has been signed with TANKA_FUGO, so
                        ' CutOnly always results in a zero entered price regardless of sign.
                        If WW_CutKbn = FKDef.genmCutTnkKbn.CutOnly Then
                            WW_UTank = 0
                        End If

                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, WW_UTank)

                        '入力単価（出荷単価）の時価単価がマスタに無かった場合の処理
                        Call FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, PI_HinStruct.HIN_CD, PI_HinStruct.SUNPOU_1, PI_HinStruct.SUNPOU_2, PI_HinStruct.SUNPOU_4, PI_HinStruct.TANKA_KBN, PI_HinStruct.KOUSYU_CD, PI_HinStruct.KEIJOU_CD, txtDenYmd.Text.Trim, WW_SuVal, WW_Jur, WW_CutKbn, WW_KTank, FK08.FK08GetUriTnk_SourceTable.None, PI_HinStruct.KAKERITU_YOUHI)

                        ' The market price returned in WW_KTank by FK08.GetUriTnk is converted to
                        ' tax-inclusive under DenUti, then forced to the slip type's price sign
                        ' before it is written to KTNK.
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            AutoCalc_TankaUti(WW_KTank, CDec(WW_KazeiRitu), m_Toksk.KNG_HSU_FL, WW_KTank)
                        End If
                        WW_KTank = Math.Abs(WW_KTank) * m_DenkuUri(WW_DenkuIdx).TANKA_FUGO

                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KTNK).Dan, .Fld(fldId.KTNK).Retu, WW_KTank)

                    Case "512", "522", "513", "523"

                End Select

            End With

            ' The packing-count handler runs only after the whole row has been filled, and the
            ' read-only states are then reapplied for the row's new values.
            Call SpdInput_On_Insu(PI_FirstRow, False)

            'ReadOnly 設定
            Call SpdSetCellState_OneLine(PI_FirstRow)

            '行追加
            If m_GamenKyoka.RowAdd AndAlso PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                ' A new row is added only when the edited row is the last logical row and adding
                ' rows is allowed. For example, with DanSuu 2 and RowCount 10, only the row
                ' starting at 8 qualifies. If deletion is also allowed, that row's first field is
                ' unlocked and made editable before the blank row is appended and all rows are
                ' renumbered.
                If m_GamenKyoka.RowDel Then
                    With m_SpdInfo.Fld(0)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End With
                End If
                Call SpdAddNewRow(spd1_Main.RowCount)
                Call SpdReNumber()
            End If

            ' Passing False skips the total recalculation, leaving it to the caller.
            If PI_RefreshTotal = True Then Call RefreshTotal(PI_FirstRow)

		Catch ex As Exception
			' The message combines the exception text with the declaring type and name of the
			' method taken from the current stack frame.
			WW_Ret = ex.Message & vbCrLf & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString _
			  & vbCrLf & (New StackTrace).GetFrame(0).GetMethod.Name

		Finally
			If WW_Ret <> "" Then
				MessageBox.Show(WW_Ret, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try
	End Sub


End Class
