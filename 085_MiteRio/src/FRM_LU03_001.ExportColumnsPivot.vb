Partial Public Class FRM_LU03_001
	Inherits FRM_COM01_001

	'''=========================================================
	'''<summary>エクスポートする項目
	'''</summary>
	Private Sub SubSetExportCol_Pivt()

		' Rebuilds the shared column list from scratch on every call, so entries from an
		' earlier call are discarded. Columns are offered in the order they are added. Each
		' optional block that is switched off moves every later entry forward, so an entry's
		' index depends on settings and only SaveColNm stays fixed. The SQL expressions use
		' the table aliases JH, JB, TK, TK2, TKB, TI, TN, BK, JG, NN, DN, SO, HN, HNB1 to
		' HNB6, HNS, JS, KS and SK. The query these expressions go into must define every
		' alias used by an entry that was added.
		FK12.gusrFK12_ColPivt = New List(Of FK12.gtypExpCol)
		' Each With block below creates a new instance before Add. Reassigning this variable
		' therefore leaves entries already in the list unchanged.
		Dim mtypCol As FK12.gtypExpCol

		'１．見積No
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "見積No", _
			.SqlColNm = "H.MIT_NO ", _
			.SaveColNm = "MIT_NO", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' The expression has no AS, so SQL Server names the result column MIT_NO, the same text as
		' SaveColNm. In every entry below, the name the SQL expression outputs, whether a bare
		' column name or an alias, equals SaveColNm. Any rename should change both together.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'２．得意先
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "得意先コード・得意先略名", _
			.SqlColNm = "(H.TOKSK_CD + ' ' + TK.TOKSK_RM) AS TOKSK_CD_RM ", _
			.SaveColNm = "TOKSK_CD_RM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' The code and the short name are joined with a space. Unlike most later name lookups,
		' TK.TOKSK_RM is not wrapped in IsNull, so this value is NULL whenever that name is NULL.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'３．請求先
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "請求先コード・請求先略名", _
			.SqlColNm = "(H.SEQSK_CD + ' ' + TK2.TOKSK_RM) AS SEQSK_CD_RM ", _
			.SaveColNm = "SEQSK_CD_RM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Reads the name from TK2 rather than TK, so the billing party's name comes through a
		' separate alias from the customer's name in the previous entry.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'４．請求先名１
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "請求先名１", _
			.SqlColNm = "ISNULL(TK2.TOKSK_NM1,'') AS SEQSK_NM1 ", _
			.SaveColNm = "SEQSK_NM1", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' ISNULL turns a missing name into an empty string, so the cell is blank rather than NULL.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'５．請求先名２
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "請求先名２", _
			.SqlColNm = "ISNULL(TK2.TOKSK_NM2,'') AS SEQSK_NM2 ", _
			.SaveColNm = "SEQSK_NM2", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Same pattern as the previous entry, applied to the second name line.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'６．得意先分類
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "得意先分類コード・得意先分類略名", _
			.SqlColNm = "(TK.TOKSK_BNR_CD + ' '  + IsNull(TKB.TOKSK_BNR_NM, '')) AS TOKSK_BNR_CD_RM ", _
			.SaveColNm = "TOKSK_BNR_CD_RM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' IsNull on the classification name keeps the code visible when there is no name. With
		' +, a NULL operand would otherwise turn the whole expression into NULL under SQL
		' Server defaults.
		FK12.gusrFK12_ColPivt.Add(mtypCol)


		'８．受注年月
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "見積年月", _
			.SqlColNm = "CONVERT(CHAR(6), H.DEN_YMD) AS DEN_YM ", _
			.SaveColNm = "DEN_YM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' CHAR(6) keeps only the first six characters of DEN_YMD. This gives the year and
		' month when the value is held as yyyymmdd.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'９．見積日
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "見積日", _
			.SqlColNm = "H.DEN_YMD ", _
			.SaveColNm = "DEN_YMD", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' The full date is exported as text, the same as the other code and date columns. Only the
		' measurement and amount entries further down use xlGeneral with a number format.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'１０．納期年月
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "納期年月", _
			.SqlColNm = "CONVERT(CHAR(6), H.NOUKI_YMD) AS NOUKI_YM ", _
			.SaveColNm = "NOUKI_YM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Applies the same CHAR(6) truncation as DEN_YM, this time to NOUKI_YMD, so the delivery
		' year-month sits alongside the full delivery date.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'１１．納期
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "納期", _
			.SqlColNm = "H.NOUKI_YMD ", _
			.SaveColNm = "NOUKI_YMD", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Exported as text, like DEN_YMD.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'１２．地区
		If FK01.gkinoJYU_USE_TIKU = True Then
			' The region column and its reference to TI are added only while the region
			' feature is on.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "地区コード・地区名", _
				.SqlColNm = "(H.TIKU_CD + ' ' + IsNull(TI.TIKU_NM, '')) AS TIKU_CD_NM ", _
				.SaveColNm = "TIKU_CD_NM", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			' When gkinoJYU_USE_TIKU is False, nothing is added here, and every entry from the
			' sales staff column onward sits one position earlier.
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'１３．営業担当者
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "営業担当コード・担当略名", _
			.SqlColNm = "(H.TAN_CD + ' ' + IsNull(TN.TAN_RM, '')) AS TAN_CD_RM ", _
			.SaveColNm = "TAN_CD_RM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' IsNull on TN.TAN_RM keeps the staff code visible when there is no short name.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'１４．部課
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "部課コード・部課略名", _
			.SqlColNm = "(H.BUKA_CD + ' ' + IsNull(BK.BUKA_RM, '')) AS BUKA_CD_RM ", _
			.SaveColNm = "BUKA_CD_RM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Same code-plus-IsNull-name pattern, reading the short name through BK.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'１５．事業所
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "事業所コード・事業所略名", _
			.SqlColNm = "(H.JIGYOU_CD + ' ' + IsNull(JG.JIGYOU_RM, '')) AS JIGYOU_CD_RM ", _
			.SaveColNm = "JIGYOU_CD_RM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Same pattern, reading the short name through JG.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'１６．納入先
		If FK01.gkinoJYU_USE_NOUNYUSAKI = True Then
			' The delivery destination column and its reference to NN are added only while
			' that feature is on.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "納入先コード・略名", _
				.SqlColNm = "(H.NOUNYU_CD + ' ' + IsNull(NN.NOUNYU_RM, '')) AS NOUNYU_CD_RM ", _
				.SaveColNm = "NOUNYU_CD_RM", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			' Like the region column, skipping this entry moves every later entry one position
			' forward.
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'１７．件名
		If FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then
			' This gate compares against the enum value FKDef.genmKyokaKbn.Ari rather than testing
			' a Boolean, so any other value of gunyUSE_KENMEI leaves the subject column out.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "件名", _
				.SqlColNm = "H.KENMEI ", _
				.SaveColNm = "KENMEI", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'１８．摘要
		If FK01.gkinoJYU_USE_TEKIYOU = True Then
			' The code, a space, and then both description lines run together with no separator.
			' For example, code 01 with descriptions AB and CD gives "01 ABCD". None of the three
			' parts is wrapped in IsNull.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "摘要コード・摘要１・摘要２", _
				.SqlColNm = "(H.TEKI_CD + ' ' + H.TEKI_NM1 + H.TEKI_NM2) AS TEKI_CD_1_2 ", _
				.SaveColNm = "TEKI_CD_1_2", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'１９．現金掛区分
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "現掛区分", _
			.SqlColNm = "(CASE H.GENKAKE_FL WHEN " & CStr(2) & " THEN '現金' ELSE '掛' END) AS GENKAKE_FL ", _
			.SaveColNm = "GENKAKE_FL", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' CStr(2) puts the literal 2 into the SQL, giving CASE H.GENKAKE_FL WHEN 2. The value 2
		' shows 現金. Every other value, including NULL, falls through to ELSE and shows 掛.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'２０．伝区
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "伝区・伝区略称", _
			.SqlColNm = "(B.DENKU_CD + ' ' + DN.DENKU_RM) AS DENKU_CD_NM ", _
			.SaveColNm = "DENKU_CD_NM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' The code comes from the detail alias B, while the short name comes through DN. The name
		' has no IsNull, so a NULL short name makes the whole value NULL.
		FK12.gusrFK12_ColPivt.Add(mtypCol)



		'２２．倉庫
		If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
			' The warehouse column and its reference to SO depend on the same Ari setting as
			' the warehouse category at the end.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "倉庫コード・倉庫略名", _
				.SqlColNm = "(B.SOUKO_CD + ' ' + IsNull(SO.SOUKO_RM, '')) AS SOUKO_CD_RM ", _
				.SaveColNm = "SOUKO_CD_RM", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			' With gunyUSE_SOUKO anything other than Ari, neither this column nor the warehouse
			' category at the end is added, and no entry then refers to SO.
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'２３．商品
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "商品コード・商品略名", _
			.SqlColNm = "(B.HIN_CD + ' '  + HN.HIN_RM) AS HIN_CD_RM ", _
			.SaveColNm = "HIN_CD_RM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' The product code comes from B and the short name from HN. HN.HIN_RM has no IsNull.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'２４．規格
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = FK01.gstrKIKAKU_TITLE, _
			.SqlColNm = "B.KIKAKU ", _
			.SaveColNm = "KIKAKU", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' The heading is read from FK01.gstrKIKAKU_TITLE when this method runs. That setting must
		' therefore be loaded before the call, or the heading reflects whatever it held at that
		' moment.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'２５．商品分類１
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = FK01.gstrHIN_BNR1 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR1 & "名", _
			.SqlColNm = "(HN.HIN_BNR_CD1 + ' ' + IsNull(HNB1.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM1 ", _
			.SaveColNm = "HIN_BNR_CD_NM1", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' The heading is built from the configured title of classification 1. If gstrHIN_BNR1
		' holds X, the heading becomes "Xｺｰﾄﾞ・X名". The code comes from the product alias HN, and
		' the name from HNB1.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'２６．商品分類２
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = FK01.gstrHIN_BNR2 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR2 & "名", _
			.SqlColNm = "(HN.HIN_BNR_CD2 + ' ' + IsNull(HNB2.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM2 ", _
			.SaveColNm = "HIN_BNR_CD_NM2", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Same as classification 1, but the code is HN.HIN_BNR_CD2, the name comes from HNB2, and
		' the heading uses gstrHIN_BNR2.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'２７．商品分類３
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = FK01.gstrHIN_BNR3 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR3 & "名", _
			.SqlColNm = "(HN.HIN_BNR_CD3 + ' ' + IsNull(HNB3.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM3 ", _
			.SaveColNm = "HIN_BNR_CD_NM3", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Classification 3 reads its name through HNB3.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'２８．商品分類４
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = FK01.gstrHIN_BNR4 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR4 & "名", _
			.SqlColNm = "(HN.HIN_BNR_CD4 + ' ' + IsNull(HNB4.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM4 ", _
			.SaveColNm = "HIN_BNR_CD_NM4", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Classification 4 reads its name through HNB4.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'２９．商品分類５
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = FK01.gstrHIN_BNR5 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR5 & "名", _
			.SqlColNm = "(HN.HIN_BNR_CD5 + ' ' + IsNull(HNB5.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM5 ", _
			.SaveColNm = "HIN_BNR_CD_NM5", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Classification 5 reads its name through HNB5.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'３０．商品分類６
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = FK01.gstrHIN_BNR6 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR6 & "名", _
			.SqlColNm = "(HN.HIN_BNR_CD6 + ' ' + IsNull(HNB6.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM6 ", _
			.SaveColNm = "HIN_BNR_CD_NM6", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Classification 6 reads its name through HNB6. These six classification entries are
		' always added; no setting gates them.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'３１．商品種別
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "商品種別ｺｰﾄﾞ・商品種別略名", _
			.SqlColNm = "(B.HIN_SYU_CD + ' ' + IsNull(HNS.HIN_SYU_RM, '')) AS HIN_SYU_CD_RM ", _
			.SaveColNm = "HIN_SYU_CD_RM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Unlike the classifications above, the product type code is read from the detail row B,
		' not from HN. Only the short name comes through HNS.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'３２．課税区分
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "課税区分ｺｰﾄﾞ・消費税等率", _
			.SqlColNm = "(B.KAZEI_CD + ' ' + (CASE B.KAZEI_CD WHEN '' THEN '' ELSE CONVERT(CHAR(3), B.ZEIRIT) END)) AS KAZEI_CD_RIT ", _
			.SaveColNm = "KAZEI_CD_RIT", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' When KAZEI_CD is an empty string, the rate part is also empty, so the value is just the
		' joining space. Otherwise ZEIRIT is converted to a fixed three-character text and placed
		' after the code and a space.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'３３．寸法１
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "寸法１", _
			.SqlColNm = "B.SUNPOU_1 ", _
			.SaveColNm = "SUNPOU_1", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = FK01.gstrFmtSunpouSyosuDisp, _
			.SyosuKeta = 2 _
			}
		' Numeric entries use xlGeneral with a format string and a decimal-digit count. Dimensions
		' are fixed at 2 digits here, while the quantity and weight entries further down take
		' their digit counts from settings.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'３４．寸法２
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "寸法２", _
			.SqlColNm = "B.SUNPOU_2 ", _
			.SaveColNm = "SUNPOU_2", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = FK01.gstrFmtSunpouSyosuDisp, _
			.SyosuKeta = 2 _
			}
		' Same format and two decimal digits as dimension 1.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'３５．寸法３
		If FK01.gunyUSE_SUNPOU_3 <> 0 Then
			' gunyUSE_SUNPOU_3 is tested as nonzero, not against Ari. The same flag also gates the
			' tolerance 3 pair inside the tolerance block.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "寸法３", _
				.SqlColNm = "B.SUNPOU_3 ", _
				.SaveColNm = "SUNPOU_3", _
				.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
				.FormatStr = FK01.gstrFmtSunpouSyosuDisp, _
				.SyosuKeta = 2 _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'３６．長さ
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "長さ", _
			.SqlColNm = "B.SUNPOU_4 ", _
			.SaveColNm = "SUNPOU_4", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = FK01.gstrFmtSunpouSyosuDisp, _
			.SyosuKeta = 2 _
			}
		' The heading says length, but the source column is B.SUNPOU_4. This is the line's length,
		' distinct from HN.SUNPOU_4, which is exported later as TEIJYAKU.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'３７．公差１
		If FK01.gunyUSE_KOUSA <> 0 Then
			' The tolerance block adds plus/minus pairs with 3 decimal digits. With gunyUSE_KOUSA
			' and gunyUSE_SUNPOU_3 both nonzero, it adds 8 columns. With only gunyUSE_KOUSA
			' nonzero, it adds 6. With gunyUSE_KOUSA zero, it adds none, whatever gunyUSE_SUNPOU_3
			' holds.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "公差１(＋)", _
				.SqlColNm = "B.KOUSA_1_P ", _
				.SaveColNm = "KOUSA_1_P", _
				.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
				.FormatStr = FK01.gstrFmtKousaSyosuDisp, _
				.SyosuKeta = 3 _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)

			' Each plus entry is followed by its minus entry, so the pair stays adjacent in the
			' offered order.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "公差１(－)", _
				.SqlColNm = "B.KOUSA_1_N ", _
				.SaveColNm = "KOUSA_1_N", _
				.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
				.FormatStr = FK01.gstrFmtKousaSyosuDisp, _
				.SyosuKeta = 3 _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)

			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "公差２(＋)", _
				.SqlColNm = "B.KOUSA_2_P ", _
				.SaveColNm = "KOUSA_2_P", _
				.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
				.FormatStr = FK01.gstrFmtKousaSyosuDisp, _
				.SyosuKeta = 3 _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)

			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "公差２(－)", _
				.SqlColNm = "B.KOUSA_2_N ", _
				.SaveColNm = "KOUSA_2_N", _
				.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
				.FormatStr = FK01.gstrFmtKousaSyosuDisp, _
				.SyosuKeta = 3 _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)

			'３８．公差３
			If FK01.gunyUSE_SUNPOU_3 <> 0 Then
				' Tolerance 3 is added only when both gunyUSE_KOUSA and gunyUSE_SUNPOU_3 are
				' nonzero, which matches dimension 3 being exported.
				mtypCol = New FK12.gtypExpCol With { _
					.JpnColNm = "公差３(＋)", _
					.SqlColNm = "B.KOUSA_3_P ", _
					.SaveColNm = "KOUSA_3_P", _
					.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
					.FormatStr = FK01.gstrFmtKousaSyosuDisp, _
					.SyosuKeta = 3 _
					}
				FK12.gusrFK12_ColPivt.Add(mtypCol)

				mtypCol = New FK12.gtypExpCol With { _
					.JpnColNm = "公差３(－)", _
					.SqlColNm = "B.KOUSA_3_N ", _
					.SaveColNm = "KOUSA_3_N", _
					.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
					.FormatStr = FK01.gstrFmtKousaSyosuDisp, _
					.SyosuKeta = 3 _
					}
				FK12.gusrFK12_ColPivt.Add(mtypCol)
			End If

			'３９．長さ公差
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "長さ公差(＋)", _
				.SqlColNm = "B.KOUSA_4_P ", _
				.SaveColNm = "KOUSA_4_P", _
				.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
				.FormatStr = FK01.gstrFmtKousaSyosuDisp, _
				.SyosuKeta = 3 _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)

			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "長さ公差(－)", _
				.SqlColNm = "B.KOUSA_4_N ", _
				.SaveColNm = "KOUSA_4_N", _
				.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
				.FormatStr = FK01.gstrFmtKousaSyosuDisp, _
				.SyosuKeta = 3 _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'４０．比重
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "比重", _
			.SqlColNm = "KS.HIJYU ", _
			.SaveColNm = "HIJYU", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = FK01.gstrFmtHijyuSyosuDisp, _
			.SyosuKeta = 6 _
			}
		' Specific gravity is read through KS and shown with a fixed 6 decimal digits.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'定尺
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "定尺長さ", _
			.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU ", _
			.SaveColNm = "TEIJYAKU", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = FK01.gstrFmtSunpouSyosuDisp, _
			.SyosuKeta = 2 _
			}
		' This reads the product's SUNPOU_4 through HN, not the line's. The alias TEIJYAKU keeps
		' it from producing a second result column named SUNPOU_4 next to the length column above.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'LOT区分
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "LOT区分", _
			.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END) AS LOT_FL ", _
			.SaveColNm = "LOT_FL", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' LOT_FL equal to 0 shows 通常商品. Every other value shows LOT商品, including NULL, because the
		' comparison with NULL is not true and falls to ELSE.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'４１．員数
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "員数", _
			.SqlColNm = "B.INSU ", _
			.SaveColNm = "INSU", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = FK01.gstrFmtSurSyosuDisp, _
			.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP _
			}
		' The decimal digits come from the gKetaSUR_SYOSU_DISP setting rather than a fixed number,
		' so the quantity format follows system configuration.
		FK12.gusrFK12_ColPivt.Add(mtypCol)


		'４３．重量
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "重量", _
			.SqlColNm = "B.JUR ", _
			.SaveColNm = "JUR", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = FK01.gstrFmtJurSyosuDisp, _
			.SyosuKeta = FK01.gKetaJUR_SYOSU_DISP _
			}
		' Weight likewise takes its digit count from gKetaJUR_SYOSU_DISP.
		FK12.gusrFK12_ColPivt.Add(mtypCol)


		'４５．単位重量
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "単位重量", _
			.SqlColNm = "B.TANI_JUR ", _
			.SaveColNm = "TANI_JUR", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = FK01.gstrFmtTaniJurSyosuDisp, _
			.SyosuKeta = 6 _
			}
		' Unit weight uses a fixed 6 decimal digits, like specific gravity.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'４６．員数単位名
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "員数単位名", _
			.SqlColNm = "B.SUR_TANI_NM ", _
			.SaveColNm = "SUR_TANI_NM", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		FK12.gusrFK12_ColPivt.Add(mtypCol)


		'４８．切断区分
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "切断区分", _
			.SqlColNm = "B.CUT_KBN ", _
			.SaveColNm = "CUT_KBN", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral _
			}
		' xlGeneral with no FormatStr or SyosuKeta, so the value is written with no number format
		' set here.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'４９．単価区分
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "単価区分", _
			.SqlColNm = "CASE B.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE B.TANKA_KBN END TANKA_KBN ", _
			.SaveColNm = "TANKA_KBN", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' On rows whose product code is ZEIKIN, the price category is blanked. TANKA_KBN after END
		' is a column alias written without AS.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'５１．原単価区分
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "原単価区分", _
			.SqlColNm = "CASE B.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE B.G_TANKA_KBN END G_TANKA_KBN ", _
			.SaveColNm = "G_TANKA_KBN", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' The same ZEIKIN rule as the price category, applied to the cost price category.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'５２．単価
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "単価", _
			.SqlColNm = "B.TANKA ", _
			.SaveColNm = "TANKA", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = FK01.gstrFmtTankaSyosuDisp, _
			.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP _
			}
		' The price uses both a format string and a digit count from settings, unlike the amount
		' columns below, which set only "#,##0".
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'５３．金額
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "金額", _
			.SqlColNm = " B.KIN ", _
			.SaveColNm = "KIN", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = "#,##0" _
			}
		' "#,##0" shows whole numbers with thousands separators, so 1234567 appears as 1,234,567.
		' The leading space in SqlColNm does not change the SQL.
		FK12.gusrFK12_ColPivt.Add(mtypCol)


		'５５．税抜金額
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "税抜金額", _
			.SqlColNm = " B.ZEIOFF ", _
			.SaveColNm = "ZEIOFF", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = "#,##0" _
			}
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'５６．明細消費税
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "明細消費税", _
			.SqlColNm = " B.ZEI ", _
			.SaveColNm = "ZEI", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = "#,##0" _
			}
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'５７．税込金額
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "税込金額", _
			.SqlColNm = " (B.ZEIOFF + B.ZEI) AS ZEIKOMI ", _
			.SaveColNm = "ZEIKOMI", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = "#,##0" _
			}
		' The tax-inclusive amount is computed in the query rather than stored. For example,
		' ZEIOFF 1000 plus ZEI 100 gives 1100. A NULL in either operand gives NULL.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'５８．一括消費税
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "一括消費税", _
			.SqlColNm = "B.IKKATUZEI ", _
			.SaveColNm = "IKKATUZEI", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = "#,##0" _
			}
		' The lump-sum tax is exported separately and is not part of ZEIKOMI above.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'５９．原価
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "原価", _
			.SqlColNm = "B.GEN_ZEIOFF ", _
			.SaveColNm = "GEN_ZEIOFF", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = "#,##0" _
			}
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'６０．粗利金額
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "粗利金額", _
			.SqlColNm = "(B.ZEIOFF - B.GEN_ZEIOFF) AS ARARI ", _
			.SaveColNm = "ARARI", _
			.XlsDataType = FK12.enmExpExcelFormat.xlGeneral, _
			.FormatStr = "#,##0" _
			}
		' The gross profit is also computed in the query. For example, ZEIOFF 1000 minus
		' GEN_ZEIOFF 700 gives 300. It is negative when cost exceeds the tax-exclusive amount.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'６１．明細納期

		'６２．備考
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "備考", _
			.SqlColNm = "B.BIKOU ", _
			.SaveColNm = "BIKOU", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'６３．直送・自動
		If FK01.gkinoJYU_USE_DOJIHTU = True Then
			' gkinoJYU_USE_DOJIHTU gates this supplier pair and also the supplier category block
			' below. Every entry that refers to SK therefore appears only while this flag is True.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "仕入先コード・仕入先略名", _
				.SqlColNm = "(B.SIRSK_CD + ' ' + IsNull(SK.SIRSK_RM, '')) AS SIRSK_CD_RM ", _
				.SaveColNm = "SIRSK_CD_RM", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)

			' The order number is kept as text, like the other codes and numbers in this list.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "自動発注no", _
				.SqlColNm = "B.HTU_NO ", _
				.SaveColNm = "HTU_NO", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'６４．ﾏｰｸ
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "マーク", _
			.SqlColNm = "B.CHECK_MK ", _
			.SaveColNm = "CHECK_MK", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'６５．入力者
		mtypCol = New FK12.gtypExpCol With { _
			.JpnColNm = "入力担当者コード", _
			.SqlColNm = "B.INPMAN ", _
			.SaveColNm = "INPMAN", _
			.XlsDataType = FK12.enmExpExcelFormat.xlText _
			}
		' Only the code of the person who entered the line is exported; no name lookup is joined
		' in.
		FK12.gusrFK12_ColPivt.Add(mtypCol)

		'６６．得意先区分
		If FK01.gstrTOKSK_KBN1 <> "" Then
			' Each customer category is added only when its title setting is non-empty, and each
			' is checked on its own. For example, if only titles 1 and 3 are set, TOKSK_KBN1 and
			' TOKSK_KBN3 are added with nothing for 2. The heading is 得意先区分. followed by the
			' title.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "得意先区分." & FK01.gstrTOKSK_KBN1, _
				.SqlColNm = "TK.TOKSK_KBN1 ", _
				.SaveColNm = "TOKSK_KBN1", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		If FK01.gstrTOKSK_KBN2 <> "" Then
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "得意先区分." & FK01.gstrTOKSK_KBN2, _
				.SqlColNm = "TK.TOKSK_KBN2 ", _
				.SaveColNm = "TOKSK_KBN2", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		If FK01.gstrTOKSK_KBN3 <> "" Then
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "得意先区分." & FK01.gstrTOKSK_KBN3, _
				.SqlColNm = "TK.TOKSK_KBN3 ", _
				.SaveColNm = "TOKSK_KBN3", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		If FK01.gstrTOKSK_KBN4 <> "" Then
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "得意先区分." & FK01.gstrTOKSK_KBN4, _
				.SqlColNm = "TK.TOKSK_KBN4 ", _
				.SaveColNm = "TOKSK_KBN4", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		If FK01.gstrTOKSK_KBN5 <> "" Then
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "得意先区分." & FK01.gstrTOKSK_KBN5, _
				.SqlColNm = "TK.TOKSK_KBN5 ", _
				.SaveColNm = "TOKSK_KBN5", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'６７．仕入先区分
		If FK01.gkinoJYU_USE_DOJIHTU = True Then
			' A supplier category needs both the DOJIHTU flag above and a non-empty title of its
			' own. IsNull turns a missing value into an empty string.
			If FK01.gstrSIRSK_KBN1 <> "" Then
				mtypCol = New FK12.gtypExpCol With { _
					.JpnColNm = "仕入先区分." & FK01.gstrSIRSK_KBN1, _
					.SqlColNm = "IsNull(SK.SIRSK_KBN1,'') AS SIRSK_KBN1 ", _
					.SaveColNm = "SIRSK_KBN1", _
					.XlsDataType = FK12.enmExpExcelFormat.xlText _
					}
				FK12.gusrFK12_ColPivt.Add(mtypCol)
			End If

			If FK01.gstrSIRSK_KBN2 <> "" Then
				mtypCol = New FK12.gtypExpCol With { _
					.JpnColNm = "仕入先区分." & FK01.gstrSIRSK_KBN2, _
					.SqlColNm = "IsNull(SK.SIRSK_KBN2,'') AS SIRSK_KBN2 ", _
					.SaveColNm = "SIRSK_KBN2", _
					.XlsDataType = FK12.enmExpExcelFormat.xlText _
					}
				FK12.gusrFK12_ColPivt.Add(mtypCol)
			End If

			If FK01.gstrSIRSK_KBN3 <> "" Then
				mtypCol = New FK12.gtypExpCol With { _
					.JpnColNm = "仕入先区分." & FK01.gstrSIRSK_KBN3, _
					.SqlColNm = "IsNull(SK.SIRSK_KBN3,'') AS SIRSK_KBN3 ", _
					.SaveColNm = "SIRSK_KBN3", _
					.XlsDataType = FK12.enmExpExcelFormat.xlText _
					}
				FK12.gusrFK12_ColPivt.Add(mtypCol)
			End If

			If FK01.gstrSIRSK_KBN4 <> "" Then
				mtypCol = New FK12.gtypExpCol With { _
					.JpnColNm = "仕入先区分." & FK01.gstrSIRSK_KBN4, _
					.SqlColNm = "IsNull(SK.SIRSK_KBN4,'') AS SIRSK_KBN4 ", _
					.SaveColNm = "SIRSK_KBN4", _
					.XlsDataType = FK12.enmExpExcelFormat.xlText _
					}
				FK12.gusrFK12_ColPivt.Add(mtypCol)
			End If

			If FK01.gstrSIRSK_KBN5 <> "" Then
				mtypCol = New FK12.gtypExpCol With { _
					.JpnColNm = "仕入先区分." & FK01.gstrSIRSK_KBN5, _
					.SqlColNm = "IsNull(SK.SIRSK_KBN5,'') AS SIRSK_KBN5 ", _
					.SaveColNm = "SIRSK_KBN5", _
					.XlsDataType = FK12.enmExpExcelFormat.xlText _
					}
				FK12.gusrFK12_ColPivt.Add(mtypCol)
			End If
		End If

		'６８．商品区分
		If FK01.gstrHIN_KBN1 <> "" Then
			' Product categories follow the same rule as customer categories: one column per
			' non-empty title, each checked independently.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "商品区分." & FK01.gstrHIN_KBN1, _
				.SqlColNm = "HN.HIN_KBN1 ", _
				.SaveColNm = "HIN_KBN1", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		' The same independent check applies to each of the five product category titles.
		If FK01.gstrHIN_KBN2 <> "" Then
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "商品区分." & FK01.gstrHIN_KBN2, _
				.SqlColNm = "HN.HIN_KBN2 ", _
				.SaveColNm = "HIN_KBN2", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		If FK01.gstrHIN_KBN3 <> "" Then
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "商品区分." & FK01.gstrHIN_KBN3, _
				.SqlColNm = "HN.HIN_KBN3 ", _
				.SaveColNm = "HIN_KBN3", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		If FK01.gstrHIN_KBN4 <> "" Then
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "商品区分." & FK01.gstrHIN_KBN4, _
				.SqlColNm = "HN.HIN_KBN4 ", _
				.SaveColNm = "HIN_KBN4", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		If FK01.gstrHIN_KBN5 <> "" Then
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "商品区分." & FK01.gstrHIN_KBN5, _
				.SqlColNm = "HN.HIN_KBN5 ", _
				.SaveColNm = "HIN_KBN5", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

		'６９．倉庫区分
		If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
			' SOUKO_KBN 0, 1 and 2 map to 直送, 自社 and 預け. Any other value, or NULL, gives an empty
			' string. The result keeps the name SOUKO_KBN even though it holds a label rather than
			' the number.
			mtypCol = New FK12.gtypExpCol With { _
				.JpnColNm = "倉庫区分名", _
				.SqlColNm = "CASE SO.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' END AS SOUKO_KBN ", _
				.SaveColNm = "SOUKO_KBN", _
				.XlsDataType = FK12.enmExpExcelFormat.xlText _
				}
			' This is the last entry. After it, the shared list holds the full set for the current
			' settings, in the order callers will see.
			FK12.gusrFK12_ColPivt.Add(mtypCol)
		End If

	End Sub

End Class
