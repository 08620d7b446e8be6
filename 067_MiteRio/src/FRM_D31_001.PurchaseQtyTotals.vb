' Reads the main spread grid block by block and, for detail rows whose warehouse code and item
' code match the given pair, builds a working DataTable of quantity lines. There are three kinds
' of line: purchase quantities, order-remaining quantities for due dates within a window, and
' partner order-remaining quantities for due dates from the server date onward. Each
' order-remaining line also adds its order data number and detail SEQ to one of two output lists.
' The working table is then collapsed to one row per distinct warehouse, item and four dimensions,
' with every quantity column summed into a SUM_ column. The method returns 0 with that grouped
' table, or -255 with an error message.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.CalcEngine
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D31_001
	Inherits FRM_COM01_001

	'----------------------------------------------------------------------
	'　機能：対象部門のメイン明細の仕入数量・発注残数量を集計する
	'　引数：I  PI_SoukoCd      : 倉庫コード
	'　　　：I  PI_HinCd        : 品名コード
	'　　　：O  PO_dt           : 計算済データ
	'　　　：O  PO_JogaiHtuMeisai: 発注除外明細
	'　　　：O  PO_JogaiSouHtuMeisai: 相手先発注除外明細
	'　　　：O  PO_ErrMsg       : ERR時のMSG
	'　戻値：０：正常終了、−２５５：ERR発生
	'----------------------------------------------------------------------
	Private Function GetMeisaiSirSurHtuZanSur(ByVal PI_SoukoCd As String _
										 , ByVal PI_HinCd As String _
										 , ByRef PO_dt As System.Data.DataTable _
										 , ByRef PO_JogaiHtuMeisai As List(Of FK13.gtypFK13JogaiMeisai) _
										 , ByRef PO_JogaiSouHtuMeisai As List(Of FK13.gtypFK13JogaiMeisai) _
										 , ByRef PO_ErrMsg As String) As Integer
		' Starts as the error code, so any exception leaves -255; only the last step of the Try
		' sets 0.
		GetMeisaiSirSurHtuZanSur = -255

		Dim R As Integer = 0
		Dim iEndRow As Integer = 0

		' Remaining-quantity accumulators are assigned only in some branches and are reset at the
		' end of each loop pass, so a row whose arrival state is All contributes 0 rather than the
		' previous row's value.
		Dim decSirInsuHtuZan As Decimal = 0
		Dim decSirJurHtuZan As Decimal = 0
		Dim decSouHtuInsuZan As Decimal = 0
		Dim decSouHtuJurZan As Decimal = 0
		' One structure is reused for every list entry: it is re-initialized, then DATA_NO and
		' MEI_SEQ are set before each Add.
		Dim wJogaiHtuMeisai As New FK13.gtypFK13JogaiMeisai     '除外明細

		Dim blJogai As Boolean

		Dim MeiSeq As Integer                                               '明細SEQ
		Dim Sir_DataNo As Integer                                           '仕入データ№
		Dim Sir_MeiSeq As Integer                                           '仕入明細SEQ
		Dim SirNyuuka_FL As FKDef.genmNyuukaFl                              '仕入入荷フラグ
		Dim stSoukoCd As String = ""                                        '倉庫コード
		Dim stHinCd As String                                               '品名コード
		Dim Sir_Insu As Decimal                                             '仕入数量（員数）
		Dim Sir_Jur As Decimal                                              '仕入数量（重量）
		Dim stNoukiYmd As String                                            '納期
		Dim Htu_Insu As Decimal                                             '発注数量（員数）
		Dim Htu_Jur As Decimal                                              '発注数量（重量）
		Dim SirSetuSuuryou_FL As Integer                                    '仕入前処理数量フラグ
		Dim SirSetuSurEnd_Insu As Decimal                                   '仕入前処理終了員数
		Dim SirSetuSurEnd_Jur As Decimal                                    '仕入前処理終了重量
		' Default only; each block overwrites it from the grid before it is used to pick the
		' weight or count comparison.
		Dim SirSurKanriKbn As FKDef.genmSurKanriKbn = FKDef.genmSurKanriKbn.KanriSur    '仕入数量管理区分
		Dim SirJigLotJyoutai As String                                      '仕入自社ロット状態
		Dim Sunpou_1 As Decimal = 0                                         '寸法１
		Dim Sunpou_2 As Decimal = 0                                         '寸法２
		Dim Sunpou_3 As Decimal = 0                                         '寸法３
		Dim Sunpou_4 As Decimal = 0                                         '寸法４

		'datatableの作成
		Dim ds As New DataSet
		Dim dt As DataTable
		Dim dr As DataRow

		Dim TF As Boolean = True
		' Key columns for the grouping step; TF = True makes DataView.ToTable return distinct
		' combinations of these columns only.
		Dim lst As String() = New String() {"SOUKO_CD", "HIN_CD", "SUNPOU_1", "SUNPOU_2", "SUNPOU_3", "SUNPOU_4"}
		Dim dv As DataTable

		Try
			' PO_JogaiHtuMeisai must be a list instance from the caller because it is emptied
			' here; PO_dt stays Nothing unless the method reaches its end.
			PO_JogaiHtuMeisai.Clear()
			PO_dt = Nothing
			PO_ErrMsg = ""
			' Trimmed so the exact string comparisons against the grid's warehouse and item cells
			' do not fail on padding.
			PI_SoukoCd = Trim(PI_SoukoCd)
			PI_HinCd = Trim(PI_HinCd)

			' Index of the last grid row. When the screen allows row adding, one extra block of
			' DanSuu rows at the bottom is left out; e.g. RowCount 20 and DanSuu 2 give 19, then
			' 17.
			iEndRow = spd1_Main.RowCount - 1
			If m_GamenKyoka.RowAdd = True Then
				'行追加有り画面の場合、[下]をカット
				iEndRow = iEndRow - m_SpdInfo.DanSuu
			End If

			'データテーブル初期設定
			dt = ds.Tables.Add("ZaikoCalc")
			' All quantity columns share one schema so later sums run over every line; this method
			' fills only SIR, HTU and SOU_HTU with nonzero values and writes 0 to the rest.
			dt.Columns.Add("SOUKO_CD", Type.GetType("System.String"))
			dt.Columns.Add("HIN_CD", Type.GetType("System.String"))
			dt.Columns.Add("MEI_SEQ", Type.GetType("System.Int32"))
			dt.Columns.Add("SUNPOU_1", Type.GetType("System.Decimal"))
			dt.Columns.Add("SUNPOU_2", Type.GetType("System.Decimal"))
			dt.Columns.Add("SUNPOU_3", Type.GetType("System.Decimal"))
			dt.Columns.Add("SUNPOU_4", Type.GetType("System.Decimal"))
			dt.Columns.Add("JYU_INSU", Type.GetType("System.Decimal"))
			dt.Columns.Add("JYU_JUR", Type.GetType("System.Decimal"))
			dt.Columns.Add("URI_INSU", Type.GetType("System.Decimal"))
			dt.Columns.Add("URI_JUR", Type.GetType("System.Decimal"))
			dt.Columns.Add("HTU_INSU", Type.GetType("System.Decimal"))
			dt.Columns.Add("HTU_JUR", Type.GetType("System.Decimal"))
			dt.Columns.Add("SOU_HTU_INSU", Type.GetType("System.Decimal"))
			dt.Columns.Add("SOU_HTU_JUR", Type.GetType("System.Decimal"))
			dt.Columns.Add("SIR_INSU", Type.GetType("System.Decimal"))
			dt.Columns.Add("SIR_JUR", Type.GetType("System.Decimal"))
			dt.Columns.Add("JYU_URI_INSU", Type.GetType("System.Decimal"))
			dt.Columns.Add("JYU_URI_JUR", Type.GetType("System.Decimal"))
			dt.Columns.Add("HTU_SIR_INSU", Type.GetType("System.Decimal"))
			dt.Columns.Add("HTU_SIR_JUR", Type.GetType("System.Decimal"))

			' Each detail spans DanSuu grid rows, R is the first row of a block, and every cell is
			' read at R plus that field's Dan offset. The bound keeps the last block inside
			' iEndRow; e.g. iEndRow 17 and DanSuu 2 give R = 0, 2, ..., 16.
			For R = 0 To iEndRow - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu

				' True when the row's delete check is on; such rows add no purchase line, and
				' their order remainders are computed without the row's own quantity.
				blJogai = SpdComm.GetCellValue_Boolean(spd1_Main, R + m_SpdInfo.Fld(fldId.DelChk).Dan, m_SpdInfo.Fld(fldId.DelChk).Retu)
				' Compared later against three fixed codes; a row holding any of them adds no
				' purchase line but can still add order-remaining lines.
				SirJigLotJyoutai = SpdComm.GetCellValue_String(spd1_Main, R + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu)
				MeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, R + m_SpdInfo.Fld(fldId.MEI_SEQ).Dan, m_SpdInfo.Fld(fldId.MEI_SEQ).Retu)
				Sir_DataNo = SpdComm.GetCellValue_Integer(spd1_Main, R + m_SpdInfo.Fld(fldId.HDATA_NO).Dan, m_SpdInfo.Fld(fldId.HDATA_NO).Retu)
				Sir_MeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, R + m_SpdInfo.Fld(fldId.HMEI_SEQ).Dan, m_SpdInfo.Fld(fldId.HMEI_SEQ).Retu)
				SirNyuuka_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, R + m_SpdInfo.Fld(fldId.NYUUKA_FL).Dan, m_SpdInfo.Fld(fldId.NYUUKA_FL).Retu), FKDef.genmNyuukaFl)
				stSoukoCd = SpdComm.GetCellValue_String(spd1_Main, R + m_SpdInfo.Fld(fldId.SOUKO_CD).Dan, m_SpdInfo.Fld(fldId.SOUKO_CD).Retu)
				stHinCd = SpdComm.GetCellValue_String(spd1_Main, R + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu)
				Sunpou_1 = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.SUNPOU_1).Dan, m_SpdInfo.Fld(fldId.SUNPOU_1).Retu)
				Sunpou_2 = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.SUNPOU_2).Dan, m_SpdInfo.Fld(fldId.SUNPOU_2).Retu)
				Sunpou_3 = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.SUNPOU_3).Dan, m_SpdInfo.Fld(fldId.SUNPOU_3).Retu)
				Sunpou_4 = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.SUNPOU_4).Dan, m_SpdInfo.Fld(fldId.SUNPOU_4).Retu)
				Sir_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.INSU).Dan, m_SpdInfo.Fld(fldId.INSU).Retu)
				Sir_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.JUR).Dan, m_SpdInfo.Fld(fldId.JUR).Retu)
				stNoukiYmd = Replace(SpdComm.GetCellValue_Date(spd1_Main, R + m_SpdInfo.Fld(fldId.HMeiNoukiYmd).Dan, m_SpdInfo.Fld(fldId.HMeiNoukiYmd).Retu), "/", "")   'yyyyMMdd (the cell reads as yyyy/MM/dd)
				Htu_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.HtuInsu).Dan, m_SpdInfo.Fld(fldId.HtuInsu).Retu)
				Htu_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.HtuJur).Dan, m_SpdInfo.Fld(fldId.HtuJur).Retu)
				' Greater than 0 means a prior-processed quantity exists; this decides how an
				' excluded row's arrival state is recalculated.
				SirSetuSuuryou_FL = SpdComm.GetCellValue_Integer(spd1_Main, R + m_SpdInfo.Fld(fldId.NyuukaCnt_Other).Dan, m_SpdInfo.Fld(fldId.NyuukaCnt_Other).Retu)
				SirSetuSurEnd_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.NyuukaInsu_Other).Dan, m_SpdInfo.Fld(fldId.NyuukaInsu_Other).Retu)
				SirSetuSurEnd_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.NyuukaJur_Other).Dan, m_SpdInfo.Fld(fldId.NyuukaJur_Other).Retu)
				' Selects whether the prior-processed amount is compared with the ordered weight
				' (KanriJur) or the ordered count.
				SirSurKanriKbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, R + m_SpdInfo.Fld(fldId.Hin_SUR_KANRI_KBN).Dan, m_SpdInfo.Fld(fldId.Hin_SUR_KANRI_KBN).Retu), FKDef.genmSurKanriKbn)

				'----------------------------------------------------------------------
				'　倉庫、品種　が処理対象条件を満たしていること かつ　修正行　以外
				'----------------------------------------------------------------------
				If blJogai = False AndAlso stSoukoCd = PI_SoukoCd AndAlso stHinCd = PI_HinCd AndAlso SirJigLotJyoutai <> "112" AndAlso SirJigLotJyoutai <> "122" AndAlso SirJigLotJyoutai <> "190" Then

					' Purchase line: only rows that are not excluded, that match the warehouse and
					' item, and whose code is not one of the three listed. The quantities are read
					' from the same cells as above.
					Sir_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.INSU).Dan, m_SpdInfo.Fld(fldId.INSU).Retu)
					Sir_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, R + m_SpdInfo.Fld(fldId.JUR).Dan, m_SpdInfo.Fld(fldId.JUR).Retu)

					'-----------------------------------
					'　仕入数量　をデータテーブルに設定する
					'-----------------------------------
					dr = dt.NewRow
					dr("SOUKO_CD") = stSoukoCd
					dr("HIN_CD") = stHinCd
					dr("MEI_SEQ") = MeiSeq
					dr("SUNPOU_1") = Sunpou_1
					dr("SUNPOU_2") = Sunpou_2
					dr("SUNPOU_3") = Sunpou_3
					dr("SUNPOU_4") = Sunpou_4
					dr("JYU_INSU") = 0
					dr("JYU_JUR") = 0
					dr("URI_INSU") = 0
					dr("URI_JUR") = 0
					dr("HTU_INSU") = 0
					dr("HTU_JUR") = 0
					dr("SOU_HTU_INSU") = 0
					dr("SOU_HTU_JUR") = 0
					' For a processing target the row is still added with zero purchase
					' quantities, so its key combination still appears in the grouped result.
					If m_Target.KAKOU_FL <> FKDef.genmKakouFl.Kakou Then
						dr("SIR_INSU") = Sir_Insu
						dr("SIR_JUR") = Sir_Jur
					Else
						dr("SIR_INSU") = 0
						dr("SIR_JUR") = 0
					End If
					dr("JYU_URI_INSU") = 0
					dr("JYU_URI_JUR") = 0
					dr("HTU_SIR_INSU") = 0
					dr("HTU_SIR_JUR") = 0
					dt.Rows.Add(dr)

				End If

				'----------------------------------------------------------------------
				'　倉庫、品種　が処理対象条件を満たし、納期がサーバー日付から在庫基準日までのこと
				'----------------------------------------------------------------------
				If stSoukoCd = PI_SoukoCd AndAlso stHinCd = PI_HinCd AndAlso Sir_MeiSeq <> 0 AndAlso stNoukiYmd >= FK01.gcnnMain.GetSvrTime(True) AndAlso stNoukiYmd <= m_KjnDate.ZaikoKjnYmd Then

					' Order-remaining line: the row must have a linked order detail (Sir_MeiSeq
					' nonzero) and a due date from the server date up to the inventory base date,
					' inclusive. Both bounds are compared as strings, so they must use the same
					' digit format as stNoukiYmd.
					If blJogai Then
						' An excluded row with MeiSeq 0 adds no list entry and keeps a remainder
						' of 0, yet a zero-valued line is still written below.
						If MeiSeq <> 0 Then
							'----------------------------------------------------------------------
							'　発注除外明細の設定　発注引当管理テーブルに設定するため
							'----------------------------------------------------------------------
							wJogaiHtuMeisai.Initialize()
							wJogaiHtuMeisai.DATA_NO = Sir_DataNo
							wJogaiHtuMeisai.MEI_SEQ = Sir_MeiSeq
							PO_JogaiHtuMeisai.Add(wJogaiHtuMeisai)

							'前処理の数量によって入荷状態を訂正
							'-----------------------------------
							If SirSetuSuuryou_FL > 0 Then
								' The arrival state comes from the prior-processed amount rather
								' than from the cell. For example, Htu_Insu 10 against a prior
								' count of 4 gives Itibu; 10 or more gives All.
								If SirSurKanriKbn = FKDef.genmSurKanriKbn.KanriJur Then
									If SirSetuSurEnd_Jur >= Htu_Jur Then
										'前処理済重量が全量
										SirNyuuka_FL = FKDef.genmNyuukaFl.All
									Else
										'前処理済重量が一部
										SirNyuuka_FL = FKDef.genmNyuukaFl.Itibu
									End If
								Else
									If SirSetuSurEnd_Insu >= Htu_Insu Then
										'前処理済員数が全量
										SirNyuuka_FL = FKDef.genmNyuukaFl.All
									Else
										'前処理済員数が一部
										SirNyuuka_FL = FKDef.genmNyuukaFl.Itibu
									End If
								End If

							Else
								'前処理数量なし
								SirNyuuka_FL = FKDef.genmNyuukaFl.Mi
							End If

							' For excluded rows only the prior-processed amount is subtracted;
							' e.g. ordered 10 with 4 prior-processed leaves 6.
							If SirNyuuka_FL <> FKDef.genmNyuukaFl.All Then
								'仕入入荷状態が「全入荷」以外の場合
								decSirInsuHtuZan = Htu_Insu - SirSetuSurEnd_Insu
								decSirJurHtuZan = Htu_Jur - SirSetuSurEnd_Jur
							End If
						End If
					Else
						' Rows that are not excluded keep the arrival flag read from the grid and
						' subtract both this row's purchase and the prior-processed amount. For
						' example, 10 - (3 + 4) = 3; no floor is applied, so an excess gives a
						' negative remainder.
						wJogaiHtuMeisai.Initialize()
						wJogaiHtuMeisai.DATA_NO = Sir_DataNo
						wJogaiHtuMeisai.MEI_SEQ = Sir_MeiSeq
						PO_JogaiHtuMeisai.Add(wJogaiHtuMeisai)

						If SirNyuuka_FL <> FKDef.genmNyuukaFl.All Then
							'仕入入荷状態が「全入荷」以外の場合
							decSirInsuHtuZan = Htu_Insu - (Sir_Insu + SirSetuSurEnd_Insu)
							decSirJurHtuZan = Htu_Jur - (Sir_Jur + SirSetuSurEnd_Jur)
						End If
					End If

					'-----------------------------------
					'　発注残　をデータテーブルに設定する
					'-----------------------------------
					dr = dt.NewRow
					dr("SOUKO_CD") = stSoukoCd
					dr("HIN_CD") = stHinCd
					dr("MEI_SEQ") = MeiSeq
					dr("SUNPOU_1") = Sunpou_1
					dr("SUNPOU_2") = Sunpou_2
					dr("SUNPOU_3") = Sunpou_3
					dr("SUNPOU_4") = Sunpou_4
					dr("JYU_INSU") = 0
					dr("JYU_JUR") = 0
					dr("URI_INSU") = 0
					dr("URI_JUR") = 0
					' Holds the remainder computed above, or 0 when the state was All or no branch
					' assigned it.
					dr("HTU_INSU") = decSirInsuHtuZan
					dr("HTU_JUR") = decSirJurHtuZan
					dr("SOU_HTU_INSU") = 0
					dr("SOU_HTU_JUR") = 0
					dr("SIR_INSU") = 0
					dr("SIR_JUR") = 0
					dr("JYU_URI_INSU") = 0
					dr("JYU_URI_JUR") = 0
					dr("HTU_SIR_INSU") = 0
					dr("HTU_SIR_JUR") = 0
					dt.Rows.Add(dr)
				End If

				'----------------------------------------------------------------------
				'　倉庫、品種　が処理対象条件を満たし、納期がサーバー日付以降のこと
				'----------------------------------------------------------------------
				If stSoukoCd = PI_SoukoCd AndAlso stHinCd = PI_HinCd AndAlso Sir_MeiSeq <> 0 AndAlso stNoukiYmd >= FK01.gcnnMain.GetSvrTime(True) Then

					' Partner order-remaining line: the same rules as above but with no upper date
					' limit, so rows due after the inventory base date contribute only here. A row
					' inside the window adds its key to both output lists.
					If blJogai Then
						If MeiSeq <> 0 Then
							' Excluded rows add their key to the partner list here.
							wJogaiHtuMeisai.Initialize()
							wJogaiHtuMeisai.DATA_NO = Sir_DataNo
							wJogaiHtuMeisai.MEI_SEQ = Sir_MeiSeq
							PO_JogaiSouHtuMeisai.Add(wJogaiHtuMeisai)

							'前処理の数量によって入荷状態を訂正
							'-----------------------------------
							If SirSetuSuuryou_FL > 0 Then
								If SirSurKanriKbn = FKDef.genmSurKanriKbn.KanriJur Then
									If SirSetuSurEnd_Jur >= Htu_Jur Then
										'前処理済重量が全量
										SirNyuuka_FL = FKDef.genmNyuukaFl.All
									Else
										'前処理済重量が一部
										SirNyuuka_FL = FKDef.genmNyuukaFl.Itibu
									End If
								Else
									If SirSetuSurEnd_Insu >= Htu_Insu Then
										'前処理済員数が全量
										SirNyuuka_FL = FKDef.genmNyuukaFl.All
									Else
										'前処理済員数が一部
										SirNyuuka_FL = FKDef.genmNyuukaFl.Itibu
									End If
								End If

							Else
								'前処理数量なし
								SirNyuuka_FL = FKDef.genmNyuukaFl.Mi
							End If

							' Same formula as the order-remaining case, but the result goes to the
							' partner accumulators.
							If SirNyuuka_FL <> FKDef.genmNyuukaFl.All Then
								'仕入入荷状態が「全入荷」以外の場合
								decSouHtuInsuZan = Htu_Insu - SirSetuSurEnd_Insu
								decSouHtuJurZan = Htu_Jur - SirSetuSurEnd_Jur
							End If
						End If
					Else
						wJogaiHtuMeisai.Initialize()
						wJogaiHtuMeisai.DATA_NO = Sir_DataNo
						wJogaiHtuMeisai.MEI_SEQ = Sir_MeiSeq
						PO_JogaiSouHtuMeisai.Add(wJogaiHtuMeisai)

						If SirNyuuka_FL <> FKDef.genmNyuukaFl.All Then
							'仕入入荷状態が「全入荷」以外の場合
							decSouHtuInsuZan = Htu_Insu - (Sir_Insu + SirSetuSurEnd_Insu)
							decSouHtuJurZan = Htu_Jur - (Sir_Jur + SirSetuSurEnd_Jur)
						End If
					End If

					'-----------------------------------
					'　相手先発注残　をデータテーブルに設定する
					'-----------------------------------
					dr = dt.NewRow
					dr("SOUKO_CD") = stSoukoCd
					dr("HIN_CD") = stHinCd
					dr("MEI_SEQ") = MeiSeq
					dr("SUNPOU_1") = Sunpou_1
					dr("SUNPOU_2") = Sunpou_2
					dr("SUNPOU_3") = Sunpou_3
					dr("SUNPOU_4") = Sunpou_4
					dr("JYU_INSU") = 0
					dr("JYU_JUR") = 0
					dr("URI_INSU") = 0
					dr("URI_JUR") = 0
					dr("HTU_INSU") = 0
					dr("HTU_JUR") = 0
					' Partner remainders go only to the SOU_HTU columns, so the two kinds of
					' remainder are summed separately in the grouping step.
					dr("SOU_HTU_INSU") = decSouHtuInsuZan
					dr("SOU_HTU_JUR") = decSouHtuJurZan
					dr("SIR_INSU") = 0
					dr("SIR_JUR") = 0
					dr("JYU_URI_INSU") = 0
					dr("JYU_URI_JUR") = 0
					dr("HTU_SIR_INSU") = 0
					dr("HTU_SIR_JUR") = 0
					dt.Rows.Add(dr)
				End If

				'------------------------------------------
				'　数量の初期化
				'------------------------------------------
				Sir_Insu = 0
				' Clears per-row quantities and remainders so the next block cannot inherit them
				' through branches that skip assignment.
				Sir_Jur = 0
				decSirInsuHtuZan = 0
				decSirJurHtuZan = 0
				decSouHtuInsuZan = 0
				decSouHtuJurZan = 0
			Next


			'---------------------------------------------------------------------
			'　グルーピング処理後に加算
			'---------------------------------------------------------------------
			Dim dvw As New DataView(dt)
			' One row per distinct warehouse, item and dimension set; MEI_SEQ is not a key, so
			' details sharing those values are merged. If no lines were added, the result is an
			' empty table and the summing loop does nothing.
			dv = dvw.ToTable(TF, lst)
			dv.Columns.Add("SUM_JYU_INSU", GetType(Decimal))
			dv.Columns.Add("SUM_JYU_JUR", GetType(Decimal))
			dv.Columns.Add("SUM_URI_INSU", GetType(Decimal))
			dv.Columns.Add("SUM_URI_JUR", GetType(Decimal))
			dv.Columns.Add("SUM_HTU_INSU", GetType(Decimal))
			dv.Columns.Add("SUM_HTU_JUR", GetType(Decimal))
			dv.Columns.Add("SUM_SOU_HTU_INSU", GetType(Decimal))
			dv.Columns.Add("SUM_SOU_HTU_JUR", GetType(Decimal))
			dv.Columns.Add("SUM_SIR_INSU", GetType(Decimal))
			dv.Columns.Add("SUM_SIR_JUR", GetType(Decimal))
			dv.Columns.Add("SUM_JYU_URI_INSU", GetType(Decimal))
			dv.Columns.Add("SUM_JYU_URI_JUR", GetType(Decimal))
			dv.Columns.Add("SUM_HTU_SIR_INSU", GetType(Decimal))
			dv.Columns.Add("SUM_HTU_SIR_JUR", GetType(Decimal))
			dv.Columns.Add("CHECK_FL", GetType(Integer))
			Dim sFilterText As String
			For Each rw As DataRow In dv.Rows
				' The filter matches the same six key values as the group row, so each Compute
				' sums only that group's working lines; e.g. HTU_INSU lines of 6 and 3 give
				' SUM_HTU_INSU 9.
				sFilterText = String.Format("SOUKO_CD = '{0}' AND HIN_CD = '{1}' AND SUNPOU_1 = '{2}' AND SUNPOU_2 = '{3}' AND SUNPOU_3 = '{4}' AND SUNPOU_4 = '{5}'", _
											rw("SOUKO_CD"), rw("HIN_CD"), rw("SUNPOU_1"), rw("SUNPOU_2"), rw("SUNPOU_3"), rw("SUNPOU_4"))
				' Every group comes from at least one working line, so each SUM has rows to add.
				rw("SUM_JYU_INSU") = dt.Compute("SUM(JYU_INSU)", sFilterText)
				rw("SUM_JYU_JUR") = dt.Compute("SUM(JYU_JUR)", sFilterText)
				rw("SUM_URI_INSU") = dt.Compute("SUM(URI_INSU)", sFilterText)
				rw("SUM_URI_JUR") = dt.Compute("SUM(URI_JUR)", sFilterText)
				rw("SUM_HTU_INSU") = dt.Compute("SUM(HTU_INSU)", sFilterText)
				rw("SUM_HTU_JUR") = dt.Compute("SUM(HTU_JUR)", sFilterText)
				rw("SUM_SOU_HTU_INSU") = dt.Compute("SUM(SOU_HTU_INSU)", sFilterText)
				rw("SUM_SOU_HTU_JUR") = dt.Compute("SUM(SOU_HTU_JUR)", sFilterText)
				rw("SUM_SIR_INSU") = dt.Compute("SUM(SIR_INSU)", sFilterText)
				rw("SUM_SIR_JUR") = dt.Compute("SUM(SIR_JUR)", sFilterText)
				rw("SUM_JYU_URI_INSU") = dt.Compute("SUM(JYU_URI_INSU)", sFilterText)
				rw("SUM_JYU_URI_JUR") = dt.Compute("SUM(JYU_URI_JUR)", sFilterText)
				rw("SUM_HTU_SIR_INSU") = dt.Compute("SUM(HTU_SIR_INSU)", sFilterText)
				rw("SUM_HTU_SIR_JUR") = dt.Compute("SUM(HTU_SIR_JUR)", sFilterText)
				' Every grouped row starts with CHECK_FL set to 0.
				rw("CHECK_FL") = 0
			Next

			' The caller receives the grouped table, not the per-line working table.
			PO_dt = dv

			'---------------------------------------------------------------------
			'　正常終了
			'---------------------------------------------------------------------
			GetMeisaiSirSurHtuZanSur = 0

		Catch ex As Exception
			' Frame 0 of a StackTrace created here is this method, so the message gives the
			' exception text followed by the declaring type and method name. PO_dt stays Nothing,
			' and the lists keep whatever entries were already added.
			Dim st As New StackTrace ' スタックトレースを生成
			Dim sf As StackFrame = st.GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name ' スタックからメソッド名を取得
		End Try

	End Function

End Class
