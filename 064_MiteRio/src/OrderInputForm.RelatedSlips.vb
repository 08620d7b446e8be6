' Looks up order, sales, purchase and stock-movement header/body rows for the current company,
' keyed by an order number or an order-header number, and calculates actual and available stock
' for one warehouse and item. Each Seek function builds one SQL string and runs it through
' FK01.gcnnMain.ExecuteAdapter into a DataSet that its Finally block disposes. Each Seek function
' returns an integer code: 0 on success, 15 when the adapter reports Com01Err.Inv, or -255 with
' PO_ErrMsg set on any other failure or exception. CalcGenZaiko calls several FK11 stock queries
' and GetMeisaiJyuZanSur2 in turn and stops at the first negative result. The shared state read
' here is the company code, connection and settings in FK01, plus the form's m_Mode and m_JyuOld.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Partial Public Class OrderInputForm
	Inherits FRM_COM01_001

#Region "発注取外データから呼び出された時の検索処理"

	''' <summary>
	''' Queries the order header/body join for rows where either the header or a body line carries
	''' PI_JDataNo. The two matches are ORed, so a link stored at either level is found.
	''' </summary>
	Private Function Seek_D21_HTU_HD_and_D22_HTU_BD(ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer

		Dim strSQL As String                                  'SQLステートメント
		Dim objDs As DataSet = Nothing
		Dim enmRtn As Com01Def.Com01Err

		' -255 remains the result on every path that skips an explicit assignment: a non-Inv
		' adapter error or a caught exception.
		Seek_D21_HTU_HD_and_D22_HTU_BD = -255
		Try
			PO_ErrMsg = ""

			strSQL = ""
			strSQL = strSQL + "SELECT "
			strSQL = strSQL + " HH.HDATA_NO, HB.HMEI_SEQ "
			strSQL = strSQL + "FROM "
			strSQL = strSQL + " D21_HTU_HD AS HH "
			strSQL = strSQL + " INNER JOIN D22_HTU_BD AS HB ON "
			strSQL = strSQL + "  (HH.KAISYA_CD = HB.KAISYA_CD AND "
			strSQL = strSQL + "   HH.HDATA_NO = HB.HDATA_NO) "
			strSQL = strSQL + "WHERE "
			' PI_JDataNo is an Integer, so it is concatenated as plain digits and needs no
			' quoting.
			strSQL = strSQL + " (HH.JDATA_NO = " & PI_JDataNo & " OR "
			strSQL = strSQL + "  HB.JDATA_NO = " & PI_JDataNo & ") AND "
			' Single quotes in the company code are doubled so the value stays one SQL string
			' literal; for example, O'K is written as 'O''K'.
			strSQL = strSQL + " HH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

			objDs = New DataSet
			enmRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
			If enmRtn <> 0 Then
				' Inv is returned as 15 with PO_ErrMsg left empty. This keeps it distinguishable
				' from a read failure, which returns -255 with a message.
				If enmRtn = Com01Def.Com01Err.Inv Then
					Seek_D21_HTU_HD_and_D22_HTU_BD = 15
					Exit Function
				Else
					PO_ErrMsg = "発注データの読み込みに失敗しました。"
					Exit Function
				End If
			End If
			Seek_D21_HTU_HD_and_D22_HTU_BD = 0
			Exit Function


		Catch ex As Exception
			Dim objSt As New StackTrace()
			' Frame 0 of a StackTrace created here is this function. The message therefore ends
			' with the form's type name and this function's name after the exception text.
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
							objSt.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
							objSt.GetFrame(0).GetMethod.Name
		Finally
			' Errors during disposal are swallowed, so cleanup cannot replace the return code or
			' message already set.
			Try
				If Not objDs Is Nothing Then
					objDs.Dispose()
					objDs = Nothing
				End If
			Catch ex As Exception

			End Try
		End Try

	End Function


	''' <summary>
	''' Reads a single order header by its own HDATA_NO rather than by order number. It uses the
	''' same return-code scheme as the other Seek functions.
	''' </summary>
	Private Function Seek_D21_HTU_HD_2(ByVal PI_HDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
		'**********************************************************************
		'処 理 概 要：発注データヘッダをSQLで取得する
		'関 数 名  ：Seek_D21_HTU_HD_2
		'戻 り 値  ：0=正常,0以外=異常
		'**********************************************************************

		Dim strSQL As String                                  'SQLステートメント
		Dim objDs As DataSet = Nothing
		Dim enmRtn As Com01Def.Com01Err

		Seek_D21_HTU_HD_2 = -255
		Try
			PO_ErrMsg = ""

			strSQL = ""
			strSQL = strSQL + "SELECT "
			strSQL = strSQL + " HH.HDATA_NO, HH.HTU_NO "
			strSQL = strSQL + "FROM "
			strSQL = strSQL + " D21_HTU_HD AS HH "
			strSQL = strSQL + "WHERE "
			strSQL = strSQL + " HH.HDATA_NO = " & PI_HDataNo & " AND "
			strSQL = strSQL + " HH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

			objDs = New DataSet
			enmRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
			If enmRtn <> 0 Then
				If enmRtn = Com01Def.Com01Err.Inv Then
					Seek_D21_HTU_HD_2 = 15
					Exit Function
				Else
					PO_ErrMsg = "発注データヘッダの読み込みに失敗しました。"
					Exit Function
				End If
			End If
			Seek_D21_HTU_HD_2 = 0
			Exit Function

		Catch ex As Exception
			Dim objSt As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
							objSt.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
							objSt.GetFrame(0).GetMethod.Name
		Finally
			Try
				If Not objDs Is Nothing Then
					objDs.Dispose()
					objDs = Nothing
				End If
			Catch ex As Exception

			End Try
		End Try


	End Function


	''' <summary>
	''' Uses the same pattern as the order lookup, applied to the sales header/body tables.
	''' PI_JDataNo is matched on the header or on any line.
	''' </summary>
	Private Function Seek_D11_URI_HD_and_D12_URI_BD(ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer

		Dim strSQL As String                                  'SQLステートメント
		Dim objDs As DataSet = Nothing
		Dim enmRtn As Com01Def.Com01Err

		Seek_D11_URI_HD_and_D12_URI_BD = -255
		Try
			PO_ErrMsg = ""

			strSQL = ""
			strSQL = strSQL + "SELECT "
			strSQL = strSQL + " UH.DATA_NO, UB.MEI_SEQ "
			strSQL = strSQL + "FROM "
			strSQL = strSQL + " D11_URI_HD AS UH "
			strSQL = strSQL + " INNER JOIN D12_URI_BD AS UB ON "
			strSQL = strSQL + "  (UH.KAISYA_CD = UB.KAISYA_CD AND "
			strSQL = strSQL + "   UH.DATA_NO = UB.DATA_NO) "
			strSQL = strSQL + "WHERE "
			strSQL = strSQL + " (UH.JDATA_NO = " & PI_JDataNo & " OR "
			strSQL = strSQL + "  UB.JDATA_NO = " & PI_JDataNo & ") AND "
			strSQL = strSQL + " UH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

			objDs = New DataSet
			enmRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
			If enmRtn <> 0 Then
				If enmRtn = Com01Def.Com01Err.Inv Then
					Seek_D11_URI_HD_and_D12_URI_BD = 15
					Exit Function
				Else
					PO_ErrMsg = "売上データの読み込みに失敗しました。"
					Exit Function
				End If
			End If
			Seek_D11_URI_HD_and_D12_URI_BD = 0
			Exit Function

		Catch ex As Exception
			Dim objSt As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
							objSt.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
							objSt.GetFrame(0).GetMethod.Name
		Finally
			Try
				If Not objDs Is Nothing Then
					objDs.Dispose()
					objDs = Nothing
				End If
			Catch ex As Exception

			End Try
		End Try

	End Function


	''' <summary>
	''' Uses the same pattern applied to the purchase header/body tables, again matching PI_JDataNo
	''' on the header or on a line.
	''' </summary>
	Private Function Seek_D31_SIR_HD_and_D32_SIR_BD(ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer

		Dim strSQL As String                                  'SQLステートメント
		Dim objDs As DataSet = Nothing
		Dim enmRtn As Com01Def.Com01Err

		Seek_D31_SIR_HD_and_D32_SIR_BD = -255
		Try
			PO_ErrMsg = ""

			strSQL = ""
			strSQL = strSQL + "SELECT "
			strSQL = strSQL + " SH.DATA_NO, SB.MEI_SEQ "
			strSQL = strSQL + "FROM "
			strSQL = strSQL + " D31_SIR_HD AS SH "
			strSQL = strSQL + " INNER JOIN D32_SIR_BD AS SB ON "
			strSQL = strSQL + "  (SH.KAISYA_CD = SB.KAISYA_CD AND "
			strSQL = strSQL + "   SH.DATA_NO = SB.DATA_NO) "
			strSQL = strSQL + "WHERE "
			strSQL = strSQL + " (SH.JDATA_NO = " & PI_JDataNo & " OR "
			strSQL = strSQL + "  SB.JDATA_NO = " & PI_JDataNo & ") AND "
			strSQL = strSQL + " SH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

			objDs = New DataSet
			enmRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
			If enmRtn <> 0 Then
				If enmRtn = Com01Def.Com01Err.Inv Then
					Seek_D31_SIR_HD_and_D32_SIR_BD = 15
					Exit Function
				Else
					PO_ErrMsg = "仕入データの読み込みに失敗しました。"
					Exit Function
				End If
			End If
			Seek_D31_SIR_HD_and_D32_SIR_BD = 0
			Exit Function

		Catch ex As Exception
			Dim objSt As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
							objSt.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
							objSt.GetFrame(0).GetMethod.Name
		Finally
			Try
				If Not objDs Is Nothing Then
					objDs.Dispose()
					objDs = Nothing
				End If
			Catch ex As Exception

			End Try
		End Try

	End Function


	''' <summary>
	''' Unlike the sales and purchase lookups, this filter tests only the body JDATA_NO. A link
	''' recorded only on the stock-movement header is not matched.
	''' </summary>
	Private Function Seek_D41_NYUSYU_HD_and_D42_NYUSYU_BD(ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer

		Dim strSQL As String                                  'SQLステートメント
		Dim objDs As DataSet = Nothing
		Dim enmRtn As Com01Def.Com01Err

		Seek_D41_NYUSYU_HD_and_D42_NYUSYU_BD = -255
		Try
			PO_ErrMsg = ""

			strSQL = ""
			strSQL = strSQL + "SELECT "
			strSQL = strSQL + " NSH.DATA_NO, NSB.MEI_SEQ "
			strSQL = strSQL + "FROM "
			strSQL = strSQL + " D41_NYUSYU_HD AS NSH "
			strSQL = strSQL + " INNER JOIN D42_NYUSYU_BD AS NSB ON "
			strSQL = strSQL + "  (NSH.KAISYA_CD = NSB.KAISYA_CD AND "
			strSQL = strSQL + "   NSH.DATA_NO = NSB.DATA_NO) "
			strSQL = strSQL + "WHERE "
			strSQL = strSQL + " NSB.JDATA_NO = " & PI_JDataNo & " AND "
			strSQL = strSQL + " NSH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

			objDs = New DataSet
			enmRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
			If enmRtn <> 0 Then
				If enmRtn = Com01Def.Com01Err.Inv Then
					Seek_D41_NYUSYU_HD_and_D42_NYUSYU_BD = 15
					Exit Function
				Else
					PO_ErrMsg = "入出庫データの読み込みに失敗しました。"
					Exit Function
				End If
			End If
			Seek_D41_NYUSYU_HD_and_D42_NYUSYU_BD = 0
			Exit Function

		Catch ex As Exception
			Dim objSt As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
							objSt.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
							objSt.GetFrame(0).GetMethod.Name
		Finally
			Try
				If Not objDs Is Nothing Then
					objDs.Dispose()
					objDs = Nothing
				End If
			Catch ex As Exception

			End Try
		End Try

	End Function

	''' <summary>
	''' Differs from Seek_D11_URI_HD_and_D12_URI_BD only in its filter: it tests UB.JDATA_NO alone,
	''' with no header match.
	''' </summary>
	Private Function Seek_D11URI_HD_and_D12URI_BD_BD(ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer

		Dim strSQL As String                                  'SQLステートメント
		Dim objDs As DataSet = Nothing
		Dim enmRtn As Com01Def.Com01Err

		Seek_D11URI_HD_and_D12URI_BD_BD = -255
		Try
			PO_ErrMsg = ""

			strSQL = ""
			strSQL = strSQL + "SELECT "
			strSQL = strSQL + " UH.DATA_NO, UB.MEI_SEQ "
			strSQL = strSQL + "FROM "
			strSQL = strSQL + " D11_URI_HD AS UH "
			strSQL = strSQL + " INNER JOIN D12_URI_BD AS UB ON "
			strSQL = strSQL + "  (UH.KAISYA_CD = UB.KAISYA_CD AND "
			strSQL = strSQL + "   UH.DATA_NO = UB.DATA_NO) "
			strSQL = strSQL + "WHERE "
			strSQL = strSQL + " UB.JDATA_NO = " & PI_JDataNo & " AND "
			strSQL = strSQL + " UH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

			objDs = New DataSet
			enmRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
			If enmRtn <> 0 Then
				If enmRtn = Com01Def.Com01Err.Inv Then
					Seek_D11URI_HD_and_D12URI_BD_BD = 15
					Exit Function
				Else
					PO_ErrMsg = "売上データの読み込みに失敗しました。"
					Exit Function
				End If
			End If
			Seek_D11URI_HD_and_D12URI_BD_BD = 0
			Exit Function

		Catch ex As Exception
			Dim objSt As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
							objSt.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
							objSt.GetFrame(0).GetMethod.Name
		Finally
			Try
				If Not objDs Is Nothing Then
					objDs.Dispose()
					objDs = Nothing
				End If
			Catch ex As Exception

			End Try
		End Try

	End Function

	''' <summary>
	''' Fills PO_GenZaiko for one warehouse, item and four sizes up to a delivery date. It sets the
	''' stock-master limits, actual stock and available stock. Returns 0 on success and -150 when
	''' the warehouse or item code is blank. Returns -255 when any lookup returns a negative value
	''' or an exception occurs; in that case PO_ErrMsg holds the callee's message.
	''' </summary>
	Private Function CalcGenZaiko(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String,
										  ByVal PI_Sunpou1 As Decimal,
										  ByVal PI_Sunpou2 As Decimal,
										  ByVal PI_Sunpou3 As Decimal,
										  ByVal PI_Sunpou4 As Decimal,
										  ByVal PI_KjnYmd As String, ByVal PI_NoukiMeisai As String,
										  ByRef PO_GenZaiko As typGenZaiko,
										  ByRef PO_ErrMsg As String) As Integer

		Dim typFK11ZaikoM As New FK11.gtypFK11ZaikoM
		Dim strMeisaiNoukiYmd As String = ""
		Dim typRuikeiSum_Gen As New FK11.gtypFK11RuikeiSum
		Dim typRuikeiSum_Moto As New FK11.gtypFK11RuikeiSum
		Dim decNyukoHtuSur As Decimal = 0
		Dim decZanNagasa As Decimal = 0   ' 残長さ（使わない）
		Dim decNyukoHtuJur As Decimal = 0
		Dim decSyukoJyuSur As Decimal = 0
		Dim decSyukoJyuJur As Decimal = 0
		Dim intJDataNo As Integer = 0
		Dim dtjSyukoJyuSur As Decimal = 0
		Dim dtjSyukoJyuJur As Decimal = 0

		CalcGenZaiko = -255

		Try
			PO_ErrMsg = ""
			' Cleared first so that an early exit leaves no figures from a previous call.
			PO_GenZaiko.Initialize()

			PI_SoukoCd = Trim(PI_SoukoCd)
			PI_HinCd = Trim(PI_HinCd)

			' The codes are checked after trimming, so input made only of spaces counts as blank.
			If PI_SoukoCd = "" Or PI_HinCd = "" Then
				CalcGenZaiko = -150
				Exit Function
			End If

			' A non-blank line delivery date takes precedence over PI_KjnYmd. The value is used as
			' passed, untrimmed.
			If Trim(PI_NoukiMeisai) <> "" Then
				strMeisaiNoukiYmd = PI_NoukiMeisai
			Else
				strMeisaiNoukiYmd = PI_KjnYmd
			End If

			If FK11.GetZaikoMst(PI_SoukoCd, PI_HinCd, typFK11ZaikoM, PO_ErrMsg) < 0 Then
				Exit Function
			End If
			' The minimum and maximum stock levels come straight from the stock master. They stay
			' set even if a later step fails.
			PO_GenZaiko.SaiteiZai_Sur = typFK11ZaikoM.SAITEI_ZAI_SUR
			PO_GenZaiko.SaidaiZai_Sur = typFK11ZaikoM.SAIDAI_ZAI_SUR
			PO_GenZaiko.SaiteiZai_Jur = typFK11ZaikoM.SAITEI_ZAI_JUR
			PO_GenZaiko.SaidaiZai_Jur = typFK11ZaikoM.SAIDAI_ZAI_JUR

			' In new-entry modes (AddNew, Add2), 0 is passed as the order number to GetJyuZanSur.
			' Every other mode passes the number of the order held in m_JyuOld.
			Select Case m_Mode
				Case MyMode.AddNew
				Case MyMode.Add2
				Case Else
					intJDataNo = m_JyuOld.JDATA_NO
			End Select

			' Actual stock is accumulated from the configured stock start date
			' FK01.gunyZAIKO_KAISI_YMD through the chosen delivery date.
			If FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4,
									FK01.gunyZAIKO_KAISI_YMD, strMeisaiNoukiYmd, typRuikeiSum_Gen, PO_ErrMsg, "", 0, True, True, "", 0) < 0 Then
				Exit Function
			End If

			If FK11.GetRuikeiSum_Moto(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4,
									FK01.gunyZAIKO_KAISI_YMD, strMeisaiNoukiYmd, typRuikeiSum_Moto, PO_ErrMsg, "", 0) < 0 Then
				Exit Function
			End If

			' The chosen delivery date is passed as both date bounds. decZanNagasa serves as an
			' output slot for both this call and GetJyuZanSur.
			If FK11.GetHtuZanSur(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4,
									strMeisaiNoukiYmd, strMeisaiNoukiYmd, decNyukoHtuSur, decNyukoHtuJur, decZanNagasa, PO_ErrMsg, 0, 0) < 0 Then
				Exit Function
			End If

			If FK11.GetJyuZanSur(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4,
									decSyukoJyuSur, decSyukoJyuJur, decZanNagasa, PO_ErrMsg, intJDataNo, 0) < 0 Then
				Exit Function
			End If

			' The outstanding quantity and weight from GetMeisaiJyuZanSur2 are added to the FK11
			' figures to give the total outgoing demand.
			If GetMeisaiJyuZanSur2(PI_SoukoCd, PI_HinCd, dtjSyukoJyuSur, dtjSyukoJyuJur, PO_ErrMsg) < 0 Then
				Exit Function
			End If
			decSyukoJyuSur = decSyukoJyuSur + dtjSyukoJyuSur
			decSyukoJyuJur = decSyukoJyuJur + dtjSyukoJyuJur

			PO_GenZaiko.JituSur = typRuikeiSum_Gen.SUR
			PO_GenZaiko.JituJur = typRuikeiSum_Gen.JUR

			' When the available-stock setting is Yes, outstanding incoming order quantity is
			' added. Example: base 100, incoming 30, outgoing 40 + 5 = 45 gives 100 + 30 - 45 =
			' 85. With the setting off, the result is 100 - 45 = 55. Weights (Jur) use the same
			' formula.
			If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
				PO_GenZaiko.YukoSur = typRuikeiSum_Moto.SUR + decNyukoHtuSur - decSyukoJyuSur
				PO_GenZaiko.YukoJur = typRuikeiSum_Moto.JUR + decNyukoHtuJur - decSyukoJyuJur
			Else
				PO_GenZaiko.YukoSur = typRuikeiSum_Moto.SUR - decSyukoJyuSur
				PO_GenZaiko.YukoJur = typRuikeiSum_Moto.JUR - decSyukoJyuJur
			End If

			CalcGenZaiko = 0
			Exit Function

		Catch ex As Exception
			' An exception leaves the result at -255, and PO_GenZaiko may be only partly filled.
			Dim objSt As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
							objSt.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
							objSt.GetFrame(0).GetMethod.Name
			Exit Function
		End Try

	End Function
#End Region
End Class
