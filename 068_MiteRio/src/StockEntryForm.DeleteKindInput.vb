' Reacts to edits on one line of the stock entry grid spd1_Main, where a line is a group of DanSuu
' rows and each field sits at PI_FirstRow plus its Dan offset, in its Retu column, as listed in
' m_SpdInfo. One routine switches a line between a read-only, recolored state and its normal cell
' states, based on the boolean in Fld(0). The other rewrites the signs of quantity and price from
' the m_Denku entry for the line's code, clears dependent cells by code, recomputes the amount,
' and may append a new line. Both renumber or retotal afterward and show any exception in a
' message box instead of rethrowing.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


Partial Public Class StockEntryForm
	Inherits FRM_COM01_001

	'SPREAD情報

	'ユーザー操作許可

	' 電区



#Region " 内部関数 "
	''' <summary>
	''' スプレッドのチェックOn,Off
	''' </summary>
	''' <param name="PI_FirstRow"></param>
	''' <remarks></remarks>
	Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)

		' strPara stays empty unless an exception is caught, and the Finally block shows a message
		' only when it is not empty.
		Dim strPara As String = ""

		Try

			With m_SpdInfo
				' When the flag cell is checked, every displayed column to the right of the flag
				' is made read-only across all rows of the line, so the flag itself can still be
				' unchecked. Renumbering and retotaling follow in both branches.
				If SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu) Then		' .Fld(0)--> 仮登録フラグ

					'=== 表示項目をすべて NonEditableにする
					For intDan As Integer = PI_FirstRow To PI_FirstRow + .DanSuu - 1
						For intRetu As Integer = .Fld(0).Retu + 1 To .ColCnt_Dsp - 1
							SpdComm.SetCellState_Editable(spd1_Main, intDan, intRetu, False)
						Next
					Next

					'=== その他個別セットしセル(No.等)をNoneEditableにする
					With m_SpdInfo.Fld(26)			' 行番号
						' The row-number field is locked through its own Locked property in
						' addition to the loop above.
						spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
					End With

					'--- 背景色  (処理中は単価を使えるようにしておく)
					spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor		' .Fld(0)--> 仮登録フラグ

				Else

					'--- 背景色 & セル編集可否
					spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = CtlDef.lockedBackColor		' .Fld(0)--> 仮登録フラグ

					' Unchecked: the range is first painted with the locked color, then
					' SpdSetCellState_OneLine is left to reapply the line's cell states after the
					' blanket lock of the checked branch.
					SpdSetCellState_OneLine(PI_FirstRow)

				End If
			End With

			'=== NO再採番
			SpdReNumber()

			'=== 合計行　再計算
			RefreshTotal(PI_FirstRow)

		Catch ex As Exception
			' GetFrame(0) is the frame of this method, so the message shows the exception text
			' followed by the declaring type and this method's name.
			Dim stackFrame = New StackTrace().GetFrame(0)
			strPara = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name

		Finally
			' Showing the message here means the caller never sees the exception, and steps
			' completed before the failure stay applied to the grid.
			If strPara <> "" Then
				MessageBox.Show(strPara, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

	End Sub

	''' <summary>
	''' 入出庫転入・転出
	''' </summary>
	''' <param name="PI_FirstRow"></param>
	''' <param name="PI_RefreshTotal"></param>
	''' <remarks></remarks>
	Private Sub SpdInput_On_Denku(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

		Dim strPara As String = ""

		Try

			Dim intDenkuIdx As Integer
			Dim strDenkuCD As String
			Dim strTNaiyoCD As String
			Dim decSur As Decimal = 0D
			Dim decYouki As Decimal = 0D
			Dim decMaisu As Decimal = 0D
			Dim decTanka As Decimal = 0D
			Dim strTankaKbn As String = ""
			Dim decKei As Decimal = 0D

			Dim eSur_Keta As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed

			'20140220 数量・重量端数処理
			Dim decHasuSuryou_Shiyou As Decimal = 0
			Dim eHasuSuryou As FKDef.genmZaikoYouhi
			Dim eKngHsuFl As FKDef.genmKngHsuFl
			Dim eJurHsuFl As FKDef.genmJurHsuFl

			With m_SpdInfo

				'=== 明細行の情報取得

				'--- 取引内容の情報
				strDenkuCD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)
				' The code in Fld(31) is mapped to an index into m_Denku, and that entry supplies
				' the sign multipliers used below.
				intDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, strDenkuCD)

				strTNaiyoCD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)

				decSur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
				decYouki = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)
				decMaisu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)

				strTankaKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)
				decTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)

				'--- 処理用
				eSur_Keta = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu)
				decHasuSuryou_Shiyou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu)

				' The rounding settings are stored as integers in hidden cells of the line and
				' assigned straight to the enum variables.
				eHasuSuryou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu)
				eKngHsuFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu)
				eJurHsuFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu)

				'=== 符合変換 ===
				decSur = Math.Abs(decSur) * m_Denku(intDenkuIdx).SUR_FUGO
				' decSur, decYouki and decMaisu each take their absolute value times SUR_FUGO and
				' are written back, so the sign follows the code, not what was typed; with a
				' multiplier of -1, an entered 3 or -3 both become -3.
				SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, decSur)

				decYouki = Math.Abs(decYouki) * m_Denku(intDenkuIdx).SUR_FUGO
				SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, decYouki)

				decMaisu = Math.Abs(decMaisu) * m_Denku(intDenkuIdx).SUR_FUGO
				SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, decMaisu)

				' The unit price uses the separate TANKA_FUGO multiplier, so its sign can differ
				' from the quantities' sign.
				decTanka = Math.Abs(decTanka) * m_Denku(intDenkuIdx).TANKA_FUGO

				SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, decTanka)

				'=== 変更項目チェック ===
				Select Case strDenkuCD
					' These codes keep the typed values and clear only the Fld(2) and Fld(3)
					' cells, plus Fld(5) and Fld(6) when the Fld(4) content code is blank.
					Case "711", "712", "710"

						If strTNaiyoCD = "" Then
							' Spreadクリア
							SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "")

						Else
							SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "")

						End If
					' Code 713 leaves every cell as it is.
					Case "713"

					' Any other code, including 790, which is handled further down, wipes the line
					' back to defaults. The locals are reset along with their cells because they
					' feed AutoCalc_Kin after the Select, which then works from zero quantity and
					' price.
					Case Else
						'==== クリア項目
						'--- 画面上の数字をクリア
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, "")
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, 0)
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, 0)
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, 0)
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, 0)

						'--- 内部ワークの数字をクリア
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "")
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "")
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "")
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "")

						decSur = 0
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, decSur)			' 数量(売上)
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, "")
						decYouki = 0
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, decYouki)
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, 0)
						decMaisu = 0
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, decMaisu)

						strTankaKbn = ""
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, strTankaKbn)		' 単価区分
						decTanka = 0
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, decTanka)			' 単価(売上)
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, 0)				' 金額(売上)

						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, "")
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, 0)
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, "")
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, 0)

						'2009.08.18 金額計算制御フラグ
						' 金額計算区分は初期化しない
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, 0)
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, "")
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, "")
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, 0)

						' Digit and rounding settings are restored to fixed defaults (NotNeed,
						' MarumeJis, Down) rather than zero, and eKngHsuFl's Down is what
						' AutoCalc_Kin receives.
						eSur_Keta = FKDef.genmJurKeiFl.NotNeed
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, eSur_Keta)
						decHasuSuryou_Shiyou = 0
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, decHasuSuryou_Shiyou)
						SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, "")

						eJurHsuFl = FKDef.genmJurHsuFl.MarumeJis
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, eJurHsuFl)
						eHasuSuryou = FKDef.genmZaikoYouhi.NotNeed
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, eHasuSuryou)
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, 0)
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, 0)
						eKngHsuFl = FKDef.genmKngHsuFl.Down
						SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, eKngHsuFl)
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, 0)
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, 0)
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu, 0)
						SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(42).Dan, .Fld(42).Retu, 0)
				End Select
			End With

			'--- 金額計算
			AutoCalc_Kin(strTankaKbn, decSur, decYouki, decTanka, eKngHsuFl, decKei)		' 自動計算
			' The amount left in decKei overwrites Fld(21) for every code, so it matches the
			' signed quantities and price set above.
			SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, decKei)	' 金額(売上)

			'=== 最終行の次行追加チェック ||| 2017.05.24 注残追加用
			SpdSetCellState_OneLine(PI_FirstRow)

			' A new line is appended only when rows may be added, this is the last line group and
			' the code is 790. With RowCount 12 and DanSuu 2, only PI_FirstRow 10 qualifies.
			If (m_GamenKyoka.RowAdd) Then										' 行追加する場合
				If (PI_FirstRow = (spd1_Main.RowCount - m_SpdInfo.DanSuu)) Then	' 最終行
					If (strDenkuCD = "790") Then								' 注残(追加)
						If (m_GamenKyoka.RowDel = True) Then					' 行追加削除が不能の場合は下記の行はスキップさせる

							' When deletion is allowed, this line's flag cell is unlocked and made
							' editable again after SpdSetCellState_OneLine above.
							With m_SpdInfo.Fld(0)								'(仮登録フラグ).行
								spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
								SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)	' 仮登録フラグ
							End With

						End If

						' The current RowCount is the index just past the last row, so the new
						' line group lands at the end, and renumbering then gives it its No.
						Call SpdAddNewRow(spd1_Main.RowCount)

						'=== NO再採番
						SpdReNumber()
					End If
				End If
			End If

			'=== 合計行再計算
			If PI_RefreshTotal Then
				' Passing False skips this refresh, so the total row stays as it was until
				' RefreshTotal is called again.
				RefreshTotal(PI_FirstRow)
			End If

		Catch ex As Exception
			' Errors are reported as in SpdInput_On_DelChk: the message, type and method name go
			' to a box, with no rethrow.
			Dim stackFrame = New StackTrace().GetFrame(0)
			strPara = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name

		Finally
			If strPara <> "" Then
				MessageBox.Show(strPara, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

	End Sub


#End Region

End Class
