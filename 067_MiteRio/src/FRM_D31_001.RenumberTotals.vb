' Works over the detail grid in blocks of m_SpdInfo.DanSuu physical rows per logical line, and
' leaves out the last block when m_GamenKyoka.RowAdd is set. It renumbers line headers past
' deleted lines, and switches each line's slip-category code within its code pair according to
' m_Target.GENKAKE_FL, reloading the name from m_DenkuSir. When the warehouse changes, it clears
' lot and other cells and resets cell states. RefreshTotal adds the non-deleted lines into
' m_BdTotal and g_TotalByZeirit, and adds quantities into a list built from m_NyuukaInfo to set
' each line's arrival status. It then calls CalcDenpyoZei before it displays the totals, and on
' overflow it can zero a row and run itself once more.
Partial Public Class FRM_D31_001
	Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "変数定義"

	'伝票入力用の変数定義

	'Spreadの更新前に控えておく情報

#End Region

#Region "Spread関連"

	'Spread行番号としてRowHeaderに表示する行番号をふり直す
	Private Sub SpdReNumber()

		' Er stays empty unless an exception is caught, and the Finally block shows a message only
		' when Er was filled.
		Dim Er As String = ""

		Dim I_Row_Max As Integer
		Dim I_Row As Integer

		' Only non-deleted lines increase this counter, so the visible numbers have no gaps.
		Dim r_Num_Temp As Integer

		Dim Bl_DeleteRow As Boolean

		r_Num_Temp = 0

		Try

			I_Row_Max = (spd1_Main.RowCount - 1)

			' Example: RowCount 10, DanSuu 2, RowAdd True gives I_Row_Max = 9 - 2 = 7, so the loop
			' below visits start rows 0, 2, 4 and 6, and rows 8 and 9 are left out.
			If m_GamenKyoka.RowAdd = True Then
				'行追加可能な場合、一番下の行は追加用の行なので無視する
				I_Row_Max = I_Row_Max - m_SpdInfo.DanSuu
			End If

			With m_SpdInfo

				' The upper bound I_Row_Max - DanSuu + 1 is the start row of the last complete
				' block, and each field is read at the block start plus that field's Dan offset.
				For I_Row = 0 To (I_Row_Max - .DanSuu + 1) Step .DanSuu

					'削除した行か判定。削除した行なら行番号に何もセットしない
					Bl_DeleteRow = SpdComm.GetCellValue_Boolean(spd1_Main, I_Row + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu)

					If Bl_DeleteRow Then
						spd1_Main.RowHeader.Cells(I_Row, 0).Value = ""
					Else
						r_Num_Temp = r_Num_Temp + 1
						spd1_Main.RowHeader.Cells(I_Row, 0).Value = r_Num_Temp
					End If

				Next

			End With

		Catch ex As Exception
			Dim st As New StackTrace()
			' Frame 0 is this method, so the message names this class and this method.
			Dim sf As StackFrame = st.GetFrame(0)

			Er = ex.Message() & vbCrLf & vbCrLf _
				 & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
				 & sf.GetMethod().Name

		Finally
			If Er <> "" Then
				MessageBox.Show(Er, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If

		End Try

	End Sub

	''' <summary>
	''' 行単位で伝区、伝区名をマスタから引き直し、一致するものがなかった場合は入力を許可しない
	''' </summary>
	'''<Param name="PO_ErrMsg">エラーメッセージ</Param>
	''' <returns>ステータス 0 : 正常終了、0以外 : 異常終了</returns>
	Private Function SpdReplaceDenku_ForGenkakeFlChanging(ByRef PO_ErrMsg As String) As Integer

		' The result starts as C_ERR, so every Exit Function and every caught exception reports
		' failure; only the normal end sets C_OK.
		SpdReplaceDenku_ForGenkakeFlChanging = C_ERR

		Try

			Dim I_Row As Integer
			Dim I_Row_LastData As Integer

			Dim S_Denku_CD As String = ""   '伝区コード

			Dim I_DenkuIdx As Integer '伝区情報

			I_Row_LastData = (spd1_Main.RowCount - 1)   'NOTE:データが入っている最終行

			If m_GamenKyoka.RowAdd = True Then
				'行追加可能な場合は、一番下の行は追加用の行なので対象としない
				I_Row_LastData = I_Row_LastData - m_SpdInfo.DanSuu
			End If

			With m_SpdInfo  'NOTE:Spread情報

				For I_Row = 0 To I_Row_LastData - .DanSuu + 1 Step .DanSuu

					S_Denku_CD = SpdComm.GetCellValue_String(spd1_Main, I_Row + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu)

					' Each 11x code is paired with the matching 12x code: a Cash GENKAKE_FL picks
					' the 12x code and any other value picks the 11x code, so "111" becomes "121"
					' under Cash and "121" becomes "111" otherwise.
					Select Case S_Denku_CD

						Case "110", "120"

							Select Case m_Target.GENKAKE_FL
								Case FKDef.genmGenKakeFl.Cash
									S_Denku_CD = "120"
								Case Else
									S_Denku_CD = "110"
							End Select

						Case "111", "121"

							Select Case m_Target.GENKAKE_FL
								Case FKDef.genmGenKakeFl.Cash
									S_Denku_CD = "121"
								Case Else
									S_Denku_CD = "111"
							End Select

						Case "112", "122"

							Select Case m_Target.GENKAKE_FL
								Case FKDef.genmGenKakeFl.Cash
									S_Denku_CD = "122"
								Case Else
									S_Denku_CD = "112"
							End Select

						Case "113", "123"

							Select Case m_Target.GENKAKE_FL
								Case FKDef.genmGenKakeFl.Cash
									S_Denku_CD = "123"
								Case Else
									S_Denku_CD = "113"
							End Select

						' "114" and "190" keep their code, but they still go through the master
						' lookup and the name refresh below.
						Case "114", "190"

						' Any other code, including an empty cell, stops the method; lines already
						' rewritten keep their new values.
						Case Else
							PO_ErrMsg = "システムエラーです。" & vbCrLf _
									  & "表示中の伝票の明細に予期しない伝区「" & S_Denku_CD & "」が設定されています。"
							Exit Function

					End Select

					' -1 means the code was not found in m_DenkuSir, and the method then stops
					' without writing this line.
					I_DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, S_Denku_CD)
					If I_DenkuIdx = -1 Then
						PO_ErrMsg = "システムエラーです。" & vbCrLf _
									  & "伝区マスタに伝区コード＝" & S_Denku_CD & "のレコードがありません。"
						Exit Function
					End If

					'伝区コード
					SpdComm.SetCellValue_String(spd1_Main, I_Row + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu, S_Denku_CD, False)
					'伝区摘要
					SpdComm.SetCellValue_String(spd1_Main, I_Row + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, m_DenkuSir(I_DenkuIdx).DENKU_RM, False)


				Next


			End With

			Return C_OK

		Catch ex As Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
						& sf.GetMethod().ReflectedType.ToString() & vbCrLf _
						& sf.GetMethod().Name
		End Try

	End Function


	''' <summary>
	''' 倉庫が変わったとき、各行のロット情報等をクリアし、セルの状態を再設定する
	''' </summary>
	Private Function SpdChangeSouko_AllLine(ByRef PO_ChgCnt_GTankaKbn As Integer, ByRef PO_ErrMsg As String) As Integer

		SpdChangeSouko_AllLine = C_ERR

		Try

			Dim I_Row_LastData As Integer   '有効な最終行

			Dim I_Row As Integer

			Dim S_Denku_Retu As String

			Dim I_LotFl As FKDef.genmLotFl


			' The outputs are reset before the loop so that a failure leaves no stale values from
			' an earlier call.
			PO_ChgCnt_GTankaKbn = 0
			PO_ErrMsg = ""


			I_Row_LastData = spd1_Main.RowCount - 1

			If m_GamenKyoka.RowAdd = True Then
				'行追加可能な場合は、一番下の行は追加用の行なので計算対象としない
				I_Row_LastData = I_Row_LastData - m_SpdInfo.DanSuu
			End If

			'処理回数＝行数
			With m_SpdInfo

				'1行の処理
				For I_Row = 0 To I_Row_LastData - .DanSuu + 1 Step .DanSuu

					'伝区の文字列
					S_Denku_Retu = SpdComm.GetCellValue_String(spd1_Main, I_Row + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu)
					'ロットフラグを内部変数に保持
					I_LotFl = SpdComm.GetCellValue_Integer(spd1_Main, I_Row + .Fld(fldId.Hin_LOT_FL).Dan, .Fld(fldId.Hin_LOT_FL).Retu)

					' Lot number and serial are cleared only on lines that have a slip code and
					' whose lot flag is not Normal.
					If S_Denku_Retu.Trim <> "" Then
						If I_LotFl <> FKDef.genmLotFl.Normal Then
							'伝区が入力されている行のロット№と滞繰日をクリア
							Call SpdComm.SetCellValue_String(spd1_Main, I_Row + .Fld(fldId.LOT_NO).Dan, .Fld(fldId.LOT_NO).Retu, "", False)
							Call SpdComm.SetCellValue_String(spd1_Main, I_Row + .Fld(fldId.LOT_RENBAN).Dan, .Fld(fldId.LOT_RENBAN).Retu, "", False)
						End If
					End If

					'数量上下/金額上下クリア
					Call SpdComm.SetCellValue_String(spd1_Main, I_Row + .Fld(24).Dan, .Fld(24).Retu, "", False)
					Call SpdComm.SetCellValue_String(spd1_Main, I_Row + .Fld(25).Dan, .Fld(25).Retu, "", False)

					' Cell states are reset for the line after its values are cleared, and then
					' the warehouse-name cell is made non-editable on every line.
					Call SpdSetCellState_OneLine(I_Row)

					SpdComm.SetCellState_Editable(spd1_Main, I_Row + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, False, Nothing)

				Next

			End With

			Return C_OK

		Catch ex As Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
						& sf.GetMethod().ReflectedType.ToString() & vbCrLf _
						& sf.GetMethod().Name
		End Try

	End Function


#End Region

#Region "画面内情報の再検索"

	''' <summary>
	''' Spreadの情報から画面情報を集計する
	''' </summary>
	''' <param name="PI_FirstRow">金額項目がオーバーフローだった場合の再検索の起点行</param>
	''' <returns></returns>
	Private Function RefreshTotal(Optional ByVal PI_FirstRow As Integer = -1) As Integer

		RefreshTotal = C_ERR

		Dim Er As String = ""

		Dim I_Row_Max As Integer
		Dim I_Row As Integer

		Dim I_DataNo As Integer
		Dim I_MeiSeq As Integer

		Dim S_Denku As String
		Dim I_KazeiKbn As Integer
		Dim Cur_Insu As Decimal
		Dim Cur_Kin As Decimal
		Dim Cur_Zei As Decimal
		Dim Cur_Shinkoku_ZEI As Decimal
		Dim S_BunruiCd As String
		Dim S_SagyouCd As String

		Dim Bl_DeleteRow As Boolean

		' This is a new list built from m_NyuukaInfo, and the quantities added below are stored in
		' this list, not in m_NyuukaInfo.
		Dim WK_Last_NyuukaInfo As New List(Of CLS_D21_Htu.gtypNyuukaInfo)(m_NyuukaInfo)

		Dim WK_Row As CLS_D21_Htu.gtypNyuukaInfo = Nothing

		Try

			'合計の初期化
			m_BdTotal.Initialize()

			'税率別合計の初期化
			g_TotalByZeirit.Clear()


			'行数チェック
			I_Row_Max = spd1_Main.RowCount - 1
			If m_GamenKyoka.RowAdd = True Then
				'行追加可能な場合、一番下の行は追加用の行なので無視する
				I_Row_Max = I_Row_Max - m_SpdInfo.DanSuu
			End If

			With m_SpdInfo

				'明細の集計
				For I_Row = 0 To I_Row_Max - .DanSuu + 1 Step .DanSuu

					'削除した行判定
					Bl_DeleteRow = SpdComm.GetCellValue_Boolean(spd1_Main, I_Row + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu)
					S_Denku = SpdComm.GetCellValue_String(spd1_Main, I_Row + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu)

					' Deleted lines add nothing to the totals or the arrival quantities, but the
					' slip code is read for every line.
					If Bl_DeleteRow = False Then
						I_DataNo = SpdComm.GetCellValue_Integer(spd1_Main, I_Row + .Fld(fldId.HDATA_NO).Dan, .Fld(fldId.HDATA_NO).Retu)
						I_MeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, I_Row + .Fld(fldId.HMEI_SEQ).Dan, .Fld(fldId.HMEI_SEQ).Retu)
						Cur_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, I_Row + .Fld(fldId.INSU).Dan, .Fld(fldId.INSU).Retu)
						Cur_Kin = SpdComm.GetCellValue_Decimal(spd1_Main, I_Row + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu)
						I_KazeiKbn = SpdComm.GetCellValue_Integer(spd1_Main, I_Row + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu)
						Cur_Zei = SpdComm.GetCellValue_Decimal(spd1_Main, I_Row + .Fld(fldId.ZEIOFF).Dan, .Fld(fldId.ZEIOFF).Retu)
						Cur_Shinkoku_ZEI = SpdComm.GetCellValue_Decimal(spd1_Main, I_Row + .Fld(fldId.ZEI).Dan, .Fld(fldId.ZEI).Retu)
						S_BunruiCd = SpdComm.GetCellValue_String(spd1_Main, I_Row + .Fld(fldId.KAZEI_CD).Dan, .Fld(fldId.KAZEI_CD).Retu)
						S_SagyouCd = SpdComm.GetCellValue_String(spd1_Main, I_Row + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu)

						'データを集計する
						m_BdTotal.LineCnt += 1
						m_BdTotal.KIN += Cur_Kin
						m_BdTotal.ZEIOFF += Cur_Zei
						m_BdTotal.ZEI += Cur_Shinkoku_ZEI

						' Codes 110 to 113 are counted as posting lines and 114 as consumable
						' lines; every other code goes only into the overall totals and the
						' per-rate totals.
						Select Case S_Denku.Trim()
							Case "110", "111", "112", "113"
								'計上伝票のみの情報をカウントする
								m_BdTotal.Kake_LineCnt += 1
								If I_KazeiKbn <> 0 Then
									m_BdTotal.Kake_LineCnt_Kazei += 1
								End If
								m_BdTotal.Kake_KIN += Cur_Kin       '掛金額
								m_BdTotal.Kake_ZEIOFF += Cur_Zei    '(税抜)掛消費税額
								m_BdTotal.Kake_ZEI += Cur_Shinkoku_ZEI  '(内税)掛消費税額

							Case "114"
								m_BdTotal.Syokeihi_LineCnt += 1  '消耗品計上件数
								If I_KazeiKbn <> 0 Then
									m_BdTotal.Syokeihi_LineCnt_Kazei += 1
								End If
								m_BdTotal.Syokeihi_KIN += Cur_Kin       '消耗品計上金額
								m_BdTotal.Syokeihi_ZEIOFF += Cur_Zei    '(税抜)消耗品消費税額
								m_BdTotal.Syokeihi_ZEI += Cur_Shinkoku_ZEI  '(内税)消耗品消費税額

						End Select

						'税率別課税区分別の集計
						Call AddToTotalByZeirit(S_Denku, S_BunruiCd, S_SagyouCd, I_KazeiKbn, Cur_Kin, Cur_Zei, Cur_Shinkoku_ZEI)

						' Only the first entry whose HDATA_NO and HMEI_SEQ match gets this line's
						' quantity, so several lines pointing at the same entry add up there.
						For r_cnt = 0 To WK_Last_NyuukaInfo.Count() - 1

							WK_Row = WK_Last_NyuukaInfo(r_cnt)

							If WK_Row.HDATA_NO = I_DataNo And WK_Row.HMEI_SEQ = I_MeiSeq Then

								'仕入数量を入荷情報に加算
								WK_Row.Sir_Insu += Cur_Insu
								' The changed entry is written back into the list at the same
								' index so that the second loop sees the summed quantity.
								WK_Last_NyuukaInfo.Item(r_cnt) = WK_Row

								Exit For

							End If

						Next

					End If

				Next

				'入荷情報内の入荷明細NOを元に各行の入荷状況を画面反映
				For I_Row = 0 To I_Row_Max - .DanSuu + 1 Step .DanSuu

					'削除した行は無視
					Bl_DeleteRow = SpdComm.GetCellValue_Boolean(spd1_Main, I_Row + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu)

					If Bl_DeleteRow = False Then

						'仕入伝票No、仕入明細NO
						I_DataNo = SpdComm.GetCellValue_Integer(spd1_Main, I_Row + .Fld(fldId.HDATA_NO).Dan, .Fld(fldId.HDATA_NO).Retu)
						I_MeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, I_Row + .Fld(fldId.HMEI_SEQ).Dan, .Fld(fldId.HMEI_SEQ).Retu)

						'入荷情報の数量を元に入荷状況を判定する
						For r_cnt = 0 To WK_Last_NyuukaInfo.Count() - 1

							WK_Row = WK_Last_NyuukaInfo(r_cnt)

							If WK_Row.HDATA_NO = I_DataNo And WK_Row.HMEI_SEQ = I_MeiSeq Then

								'入荷状況フラグ（0 : 未入荷、1 : 一部入荷、2 : 全数入荷）
								Dim I_Flag As FKDef.genmNyuukaFl

								' Example: HTU_INSU 10 and NyuukaInsu_Other 4; if Sir_Insu is 6
								' then 10 <= 10 and the status is All, if it is 3 the status is
								' Itibu, and if both are 0 the status is Mi.
								If WK_Row.HTU_INSU <= WK_Row.NyuukaInsu_Other + WK_Row.Sir_Insu Then
									I_Flag = FKDef.genmNyuukaFl.All
								Else
									If WK_Row.NyuukaInsu_Other + WK_Row.Sir_Insu = 0 Then
										I_Flag = FKDef.genmNyuukaFl.Mi
									Else
										I_Flag = FKDef.genmNyuukaFl.Itibu
									End If
								End If

								'入荷区分（0 : 未入荷、1 : 一部入荷、2 : 全数入荷）
								SpdComm.SetCellValue_Integer(spd1_Main, I_Row + .Fld(fldId.NYUUKA_FL).Dan, .Fld(fldId.NYUUKA_FL).Retu, I_Flag, False)

								Exit For

							End If

						Next

					End If
				Next I_Row

			End With

			' Called after g_TotalByZeirit has been filled and before its IKKATUZEI values are
			' added up for display.
			Call CalcDenpyoZei(False)

			'合計表示
			'------------------

			'入力額総和
			With m_BdTotal
				SetNumericLabelText(lblInpKinSum, .KIN, "")
			End With

			'入力額の総消費税額
			txtZeiSum.Value = 0

			' The displayed tax is the sum of IKKATUZEI over every rate group, and it is 0 when
			' there are no groups.
			For i_cnt = 0 To g_TotalByZeirit.Count() - 1
				txtZeiSum.Value += g_TotalByZeirit(i_cnt).IKKATUZEI
			Next
			txtZeiSum.Modified = False

			txtZeiSum.ReadOnly = True


			'課税区分
			Select Case m_Target.TAX_PROC_FL

				Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto

					If g_TotalByZeirit.Count() > 1 Then
						txtZeiSum.ReadOnly = True
					End If

			End Select


			'金額計
			'外税の場合は消費税額を含めた値を表示する
			Select Case m_Target.TAX_PROC_FL

				' In the two outer-tax modes the grand total includes tax (KIN 1000 plus tax 100
				' shows 1100); in every other mode it shows KIN alone.
				Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto

					Dim Cur_IkkatuZei As Decimal = 0

					For i_cnt2 = 0 To g_TotalByZeirit.Count() - 1
						Cur_IkkatuZei += g_TotalByZeirit(i_cnt2).IKKATUZEI
					Next

					SetNumericLabelText(lblGokeiKin, m_BdTotal.KIN + Cur_IkkatuZei, "")
				Case Else
					SetNumericLabelText(lblGokeiKin, m_BdTotal.KIN, "")
			End Select

			'------------------

			Dim IsErrFlg As Boolean = True

			With m_BdTotal

				' Only the grand KIN is checked against GC_KIN_MIN and GC_KIN_MAX; out of range
				' returns OVER_FLOW.
				If .KIN >= FKDef.GC_KIN_MIN AndAlso .KIN <= FKDef.GC_KIN_MAX Then
					'入力額がSpreadColの制約を超えていない
					IsErrFlg = False
				End If

				'金額がsprcolの入力出来る範囲を超えている場合、再表示
				If IsErrFlg Then
					'オーバーフローした場合
					RefreshTotal = eMsgKbn.OVER_FLOW
					Exit Function
				End If

			End With

			RefreshTotal = C_OK

		Catch ex As OverflowException
			' A decimal overflow in the sums is also reported as OVER_FLOW, not as a general
			' error.
			RefreshTotal = eMsgKbn.OVER_FLOW
		Catch ex As Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			Er = ex.Message() & vbCrLf & vbCrLf _
				 & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
				 & sf.GetMethod().Name

		Finally
			' Finally runs after Exit Function too, so an overflow always shows the overflow
			' message. With PI_FirstRow at 0 or more, it clears that row and runs RefreshTotal
			' again with the default -1, so it recurses at most once. The result of that second
			' call is ignored, and the outer call still returns OVER_FLOW.
			If RefreshTotal = eMsgKbn.OVER_FLOW Then
				Er = "入力した数値が大きすぎます。"
				'再表示
				If PI_FirstRow > -1 Then
					ZeroClearWhenOverFlow(PI_FirstRow)
					Call RefreshTotal()
				End If
			End If

			If Er <> "" Then
				MessageBox.Show(Er, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If

		End Try

	End Function

#End Region

End Class
