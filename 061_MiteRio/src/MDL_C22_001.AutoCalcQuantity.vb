' Supports an import by checking imported codes against four master tables, by loading closing-day
' settings into a shared global, and by working out length, unit weight, weight and cost. Each
' AddTo*Lst function searches a caller-owned list first and queries the master only for a code not
' yet cached, so a code repeated over many rows is looked up once. Unknown codes are recorded
' through AddToImpErrLst against the row. The AutoCalc functions take each other's outputs as
' inputs: unit weight, then weight, then cost. Each flags overflow by a range check or
' OverflowException, and its Finally zeroes the result and sets the message.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports FarPoint.Win.Spread

Imports FKCom.Com07
Imports FKCom.Com08
Imports FKCom.Vb01
Imports FK01
Imports FK02


Partial Module MDL_C22_001

#Region "摘要マスタのインポート用 LISTに追加"
	''' <summary>
	''' インポートした摘要コードでLISTに追加する。(存在すれば追加しない。なければ{摘要マスタから読む⇒追加する})
	''' </summary>
	''' <param name="PI_ImpCd"></param>
	''' <param name="PO_TekiyouLst">List(Of typTekiyou)</param>
	''' <param name="PO_TekiyouLstIdx">摘要LISTインデックス</param>
	''' <param name="PO_ErrMsg"></param>
	''' <returns>0：OK(PO_ストック先LstIdxが設定される), 15：NO_DATA, -1以下：異常</returns>
	Public Function AddToTekiyouLst(ByVal PI_ImpCd As String,
										ByRef PO_TekiyouLst As List(Of MDL_C22_001.typTekiyou),
										ByRef PO_TekiyouLstIdx As Integer,
										ByRef PO_ImpErrLst As List(Of MDL_C22_001.typImpErr),
										ByVal PI_Row As Integer,
										ByRef PO_ErrMsg As String) As Integer
		' The result defaults to RTN_ERR, so any Exit Function before the end, and any caught
		' exception, reports an error.
		AddToTekiyouLst = RTN_ERR
		Dim typTekiyou As New MDL_C22_001.typTekiyou                        '摘要LISTテーブル

		Try
			' -1 means not cached; it is also the index left on every error path.
			PO_TekiyouLstIdx = -1
			PO_ErrMsg = ""

			' Linear search of the cache against the trimmed import code; the first match wins.
			For i As Integer = 0 To PO_TekiyouLst.Count - 1
				If PO_TekiyouLst(i).TekiyouCd = PI_ImpCd.Trim Then
					PO_TekiyouLstIdx = i
					Exit For
				End If
			Next

			If PO_TekiyouLstIdx = -1 Then
				typTekiyou.Initialize()

				typTekiyou.TekiyouCd = PI_ImpCd.Trim

				'----- 2011/06/14 摘要マスタに表示されているコードはすべて検索対象にする -----
				Select Case FK02_Search_Tekiyou(PI_ImpCd.Trim, False)
					Case ERR_NOERROR
						typTekiyou.TekiyouCd = PI_ImpCd

					' The missing code is not cached, so every later row with the same code
					' queries the master again and adds its own error entry for row PI_Row + 1.
					Case MSG_NO_DATA_FOUND
						Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの摘要コードが摘要マスタに存在しません。")                      'ERR処理
						AddToTekiyouLst = MSG_NO_DATA_FOUND
						Exit Function

					' Any other search result returns RTN_ERR with PO_ErrMsg still empty.
					Case Else
						Exit Function
				End Select

				' The found record is taken from the shared global that FK02_Search_Tekiyou fills,
				' so this copy must follow the search directly.
				typTekiyou.TekiyouMst = FK02.gusrFK02_Tekiyou
				PO_TekiyouLst.Add(typTekiyou)
				' A new entry is always appended, so its index is the last one.
				PO_TekiyouLstIdx = PO_TekiyouLst.Count - 1
			End If

			AddToTekiyouLst = Com01Def.C_OK

		Catch ex As Exception
			' Frame 0 is this method, so the message names the type and method in which the
			' exception was caught.
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message + C_CHR_LINE_SEPARATER_vbcrlf + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().ReflectedType.ToString() + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().Name

		End Try
	End Function

#End Region

#Region "口座マスタのインポート用 LISTに追加"
	''' <summary>
	''' インポートした口座コードでLISTに追加する。(存在すれば追加しない。なければ{口座マスタから読む⇒追加する})
	''' </summary>
	''' <param name="PI_ImpCd"></param>
	''' <param name="PO_KozaLst">List(Of typKoza)</param>
	''' <param name="PO_KozaLstIdx">口座LISTインデックス</param>
	''' <param name="PO_ErrMsg"></param>
	''' <returns>0：OK(PO_ストック先LstIdxが設定される), 15：NO_DATA, -1以下：異常</returns>
	Public Function AddToKozaLst(ByVal PI_ImpCd As String,
										ByRef PO_KozaLst As List(Of MDL_C22_001.typKoza),
										ByRef PO_KozaLstIdx As Integer,
										ByRef PO_ImpErrLst As List(Of MDL_C22_001.typImpErr),
										ByVal PI_Row As Integer,
										ByRef PO_ErrMsg As String) As Integer
		' Same cache-then-master pattern as AddToTekiyouLst, applied to account codes.
		AddToKozaLst = RTN_ERR
		Dim typKoza As New MDL_C22_001.typKoza                                '口座LISTテーブル

		Try
			PO_KozaLstIdx = -1
			PO_ErrMsg = ""

			For i As Integer = 0 To PO_KozaLst.Count - 1
				If PO_KozaLst(i).KozaCd = PI_ImpCd.Trim Then
					PO_KozaLstIdx = i
					Exit For
				End If
			Next

			If PO_KozaLstIdx = -1 Then
				typKoza.Initialize()

				typKoza.KozaCd = PI_ImpCd.Trim

				' The account search reads the master into the global gusrFK02_Koza, which is
				' copied into the new entry below.
				Select Case FK02_Search_Koza(PI_ImpCd.Trim, False, FK02.FK02Siyokbn.SiyoAll)
					Case ERR_NOERROR
						typKoza.KozaCd = PI_ImpCd

					Case MSG_NO_DATA_FOUND
						Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの口座コードが口座マスタに存在しません。")                      'ERR処理
						AddToKozaLst = MSG_NO_DATA_FOUND
						Exit Function

					Case Else
						Exit Function
				End Select

				typKoza.KozaMst = FK02.gusrFK02_Koza
				PO_KozaLst.Add(typKoza)
				PO_KozaLstIdx = PO_KozaLst.Count - 1
			End If

			AddToKozaLst = Com01Def.C_OK

		Catch ex As Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message + C_CHR_LINE_SEPARATER_vbcrlf + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().ReflectedType.ToString() + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().Name

		End Try
	End Function

#End Region

#Region "商品種別マスタのインポート用 LISTに追加"
	''' <summary>
	''' インポートした商品種別コードでLISTに追加する。(存在すれば追加しない。なければ{商品種別マスタから読む⇒追加する})
	''' </summary>
	''' <param name="PI_ImpCd"></param>
	''' <param name="PO_HinSyuLst">List(Of typHinSyu)</param>
	''' <param name="PO_HinSyuLstIdx">商品種別LISTインデックス</param>
	''' <param name="PO_ErrMsg"></param>
	''' <returns>0：OK(PO_ストック先LstIdxが設定される), 15：NO_DATA, -1以下：異常</returns>
	Public Function AddToHinSyuLst(ByVal PI_ImpCd As String,
										ByRef PO_HinSyuLst As List(Of MDL_C22_001.typHinSyu),
										ByRef PO_HinSyuLstIdx As Integer,
										ByRef PO_ImpErrLst As List(Of MDL_C22_001.typImpErr),
										ByVal PI_Row As Integer,
										ByRef PO_ErrMsg As String) As Integer
		' Same cache-then-master pattern, except that GetOneHinSyu fills typHinSyu.HinSyuMst
		' itself through its ByRef argument and can write PO_ErrMsg.
		AddToHinSyuLst = RTN_ERR
		Dim typHinSyu As New MDL_C22_001.typHinSyu                              '商品種別LISTテーブル

		Try
			PO_HinSyuLstIdx = -1
			PO_ErrMsg = ""

			For i As Integer = 0 To PO_HinSyuLst.Count - 1
				If PO_HinSyuLst(i).HinSyuCd = PI_ImpCd.Trim Then
					PO_HinSyuLstIdx = i
					Exit For
				End If
			Next

			If PO_HinSyuLstIdx = -1 Then
				typHinSyu.Initialize()

				typHinSyu.HinSyuCd = PI_ImpCd.Trim

				Select Case g_clsHinSyu.GetOneHinSyu(PI_ImpCd.Trim, typHinSyu.HinSyuMst, PO_ErrMsg)
					Case ERR_NOERROR

					Case MSG_NO_DATA_FOUND
						Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの商品種別コードが商品種別マスタに存在しません。")
						AddToHinSyuLst = MSG_NO_DATA_FOUND
						Exit Function

					' Only RTN_ERR exits here; a return value not listed falls through and the
					' entry is still cached.
					Case RTN_ERR
						Exit Function
				End Select

				PO_HinSyuLst.Add(typHinSyu)
				PO_HinSyuLstIdx = PO_HinSyuLst.Count - 1
			End If

			AddToHinSyuLst = Com01Def.C_OK

		Catch ex As Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message + C_CHR_LINE_SEPARATER_vbcrlf + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().ReflectedType.ToString() + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().Name

		End Try
	End Function

#End Region

#Region "課税区分マスタのインポート用 LISTに追加"
	''' <summary>
	''' インポートした課税区分コードでLISTに追加する。(存在すれば追加しない。なければ{課税区分マスタから読む⇒追加する})
	''' </summary>
	''' <param name="PI_ImpCd"></param>
	''' <param name="PO_KazeiLst">List(Of typKazei)</param>
	''' <param name="PO_KazeiLstIdx">課税区分LISTインデックス</param>
	''' <param name="PO_ErrMsg"></param>
	''' <returns>0：OK(PO_ストック先LstIdxが設定される), 15：NO_DATA, -1以下：異常</returns>
	Public Function AddToKazeiLst(ByVal PI_ImpCd As String,
										ByRef PO_KazeiLst As List(Of MDL_C22_001.typKazei),
										ByRef PO_KazeiLstIdx As Integer,
										ByRef PO_ImpErrLst As List(Of MDL_C22_001.typImpErr),
										ByVal PI_Row As Integer,
										ByRef PO_ErrMsg As String) As Integer
		' Same cache pattern, but the tax-class master is read as a whole list and searched in
		' memory rather than by single-code lookup.
		AddToKazeiLst = RTN_ERR
		Dim typKazei As New MDL_C22_001.typKazei                        '課税区分LISTテーブル

		Try
			PO_KazeiLstIdx = -1
			PO_ErrMsg = ""

			For i As Integer = 0 To PO_KazeiLst.Count - 1
				If PO_KazeiLst(i).KazeiCd = PI_ImpCd.Trim Then
					PO_KazeiLstIdx = i
					Exit For
				End If
			Next

			If PO_KazeiLstIdx = -1 Then
				typKazei.Initialize()

				typKazei.KazeiCd = PI_ImpCd.Trim

				'課税区分マスタの一覧から該当コードを探す
				Dim lstKazei As New List(Of CLS_M01_Kazei.gtypKazeiHd)
				' The full master list is fetched again for each new code; codes that are already
				' cached skip this step.
				Dim intKazeiRtn As Integer = g_clsKazei.GetMstLst(lstKazei, False, PO_ErrMsg, False)
				If intKazeiRtn = ERR_NOERROR Then
					' Starts as not found and switches to found only when a KAZEI value equals the
					' trimmed code.
					intKazeiRtn = MSG_NO_DATA_FOUND
					For Each typKazeiHd As CLS_M01_Kazei.gtypKazeiHd In lstKazei
						' The loop does not stop at a match, so if KAZEI values repeat, the last
						' matching record is kept.
						If typKazeiHd.KAZEI = PI_ImpCd.Trim Then typKazei.KazeiMst = typKazeiHd : intKazeiRtn = ERR_NOERROR
					Next
				End If
				' A failure from GetMstLst reaches this Select unchanged, so RTN_ERR exits without
				' adding an entry.
				Select Case intKazeiRtn          '※受注移行の未登録課税区分を追加するときは、未登録課税区分も読み込む
					Case ERR_NOERROR

					Case MSG_NO_DATA_FOUND
						Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "インポートデータの課税区分コードが課税区分マスタに存在しません。")
						AddToKazeiLst = MSG_NO_DATA_FOUND
						Exit Function

					Case RTN_ERR
						Exit Function
				End Select
				PO_KazeiLst.Add(typKazei)
				PO_KazeiLstIdx = PO_KazeiLst.Count - 1
			End If

			AddToKazeiLst = Com01Def.C_OK

		Catch ex As Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message + C_CHR_LINE_SEPARATER_vbcrlf + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().ReflectedType.ToString() + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().Name

		End Try
	End Function

#End Region

#Region "締め日の設定"
	''' <summary>
	''' Resets g_SimeYmdChkArgs and fills it from a customer master. Slots 1–3 hold the three
	''' closing days with their collection code and name. KET slot 0 holds the CHUKET values and
	''' slot 1 the HONKET values. Anything later that checks dates reads this global, so the call
	''' must come first.
	''' </summary>
	Public Sub SetSeiqSimeYmd(ByVal PI_TokskMst As CLS_M32_Toksk.gtypToksk)
		With g_SimeYmdChkArgs
			.Initialize()

			.SIME_TYPE = PI_TokskMst.SIME_TYPE
			' The day is converted to text and padded to two characters, e.g. 5 becomes "05" and
			' 25 stays "25"; longer text is not cut.
			.SIME_YMD(1) = CType(PI_TokskMst.SIME_YMD1, String).PadLeft(2, "0"c)
			.KAISYU_CD(1) = Trim(PI_TokskMst.KAISYU_CD1)
			.KAISYU_NM(1) = Trim(PI_TokskMst.KAISYU_NM1)
			.SIME_YMD(2) = CType(PI_TokskMst.SIME_YMD2, String).PadLeft(2, "0"c)
			.KAISYU_CD(2) = Trim(PI_TokskMst.KAISYU_CD2)
			.KAISYU_NM(2) = Trim(PI_TokskMst.KAISYU_NM2)
			.SIME_YMD(3) = CType(PI_TokskMst.SIME_YMD3, String).PadLeft(2, "0"c)
			.KAISYU_CD(3) = Trim(PI_TokskMst.KAISYU_CD3)
			.KAISYU_NM(3) = Trim(PI_TokskMst.KAISYU_NM3)

			.KET_MD(0) = Trim(PI_TokskMst.CHUKET_MD)
			.KET_KAISYU_CD(0) = Trim(PI_TokskMst.CHUKET_KAISYU_CD)
			.KET_KAISYU_NM(0) = Trim(PI_TokskMst.CHUKET_KAISYU_NM)
			.KET_MD(1) = Trim(PI_TokskMst.HONKET_MD)
			.KET_KAISYU_CD(1) = Trim(PI_TokskMst.HONKET_KAISYU_CD)
			.KET_KAISYU_NM(1) = Trim(PI_TokskMst.HONKET_KAISYU_NM)

			' For the Tudo closing type, the per-occasion collection settings go into slot 0,
			' which the numbered days do not use.
			If .SIME_TYPE = genmSimeType.Tudo Then
				.KAISYU_CD(0) = Trim(PI_TokskMst.KAISYU_CD_TUDO)
				.KAISYU_NM(0) = Trim(PI_TokskMst.KAISYU_NM_TUDO)
			End If

		End With
	End Sub

	''' <summary>
	''' Supplier version of SetSeiqSimeYmd: the same three closing-day slots are copied, and the KET
	''' settings are blanked.
	''' </summary>
	Public Sub SetShaSimeYmd(ByVal PI_SirskMst As CLS_M42_Sirsk.gtypSirsk)
		With g_SimeYmdChkArgs
			.Initialize()

			.SIME_TYPE = PI_SirskMst.SIME_TYPE
			.SIME_YMD(1) = CType(PI_SirskMst.SIME_YMD1, String).PadLeft(2, "0"c)
			.KAISYU_CD(1) = Trim(PI_SirskMst.KAISYU_CD1)
			.KAISYU_NM(1) = Trim(PI_SirskMst.KAISYU_NM1)
			.SIME_YMD(2) = CType(PI_SirskMst.SIME_YMD2, String).PadLeft(2, "0"c)
			.KAISYU_CD(2) = Trim(PI_SirskMst.KAISYU_CD2)
			.KAISYU_NM(2) = Trim(PI_SirskMst.KAISYU_NM2)
			.SIME_YMD(3) = CType(PI_SirskMst.SIME_YMD3, String).PadLeft(2, "0"c)
			.KAISYU_CD(3) = Trim(PI_SirskMst.KAISYU_CD3)
			.KAISYU_NM(3) = Trim(PI_SirskMst.KAISYU_NM3)

			.KET_MD(0) = ""
			.KET_KAISYU_CD(0) = ""
			.KET_KAISYU_NM(0) = ""
			.KET_MD(1) = ""
			.KET_KAISYU_CD(1) = ""
			.KET_KAISYU_NM(1) = ""

			' Unlike the customer version, the Tudo collection settings are written into slot 1,
			' replacing the KAISYU_CD1 and KAISYU_NM1 values set above.
			If .SIME_TYPE = genmSimeType.Tudo Then
				.KAISYU_CD(1) = Trim(PI_SirskMst.KAISYU_CD_TUDO)
				.KAISYU_NM(1) = Trim(PI_SirskMst.KAISYU_NM_TUDO)
			End If

		End With
	End Sub
#End Region

#Region "自動計算  延べ長さの(インポート...等)"
	''' <summary>
	''' 自動計算 延べ長さ(インポート...)の計算
	''' </summary>
	''' <param name="PI_Teijyaku">Decimal  :単位長さ</param>
	''' <param name="PI_Insu">Decimal  :員数</param>
	''' <param name="PO_NobeNagasa">Decimal :延べ長さ  </param>
	''' <param name="PO_ErrMsg">CAB結果文字列</param>
	''' <returns>Integer  :処理結果(0=RTN_OK=正常終了)</returns>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 2009.02.05 Mod 単位長さが0.25刻みではなくなったため、0.5刻み以下での誤差が出ないよう
	'''                   小数点第一位以下での判定をやめる
	'''</history>
	Public Function AutoCalc_NobeNagasa(ByVal PI_Teijyaku As Decimal,
										ByVal PI_Insu As Decimal,
										ByRef PO_NobeNagasa As Decimal,
										ByRef PO_ErrMsg As String) As Integer
		' Total length is unit length × count, rounded up/down to gKetaNAGASA_SYOSU_CALC places;
		' the product goes through Double for COM07_RoundDecimal.
		AutoCalc_NobeNagasa = RTN_ERR
		Dim bOverflow As Boolean = False
		Dim decRetValue As Decimal = 0

		Try
			decRetValue = CType(COM07_RoundDecimal(CType(PI_Teijyaku * PI_Insu, Double), gKetaNAGASA_SYOSU_CALC, Com07_RoundKbn.UpDown, False), Decimal)

			' Accepted range is -9,999,999 to 9,999,999, e.g. 1,000,000 × 10 = 10,000,000 is
			' rejected as overflow.
			If -9999999 <= decRetValue AndAlso decRetValue <= 9999999 Then
				'OK
				AutoCalc_NobeNagasa = Com01Def.C_OK
			Else
				bOverflow = True
			End If

		Catch ex As System.OverflowException
			bOverflow = True
		Catch ex As System.Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message + C_CHR_LINE_SEPARATER_vbcrlf + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().ReflectedType.ToString() + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().Name

		Finally
			' Finally runs on every path, but replaces the message and zeroes the value only on
			' overflow. Other exceptions keep the stack-trace message.
			If bOverflow = True Then
				decRetValue = 0
				PO_ErrMsg = "延べ長さの自動計算でオーバーフローしました。" + C_CHR_LINE_SEPARATER_vbcrlf + "単位長さ、員数を確認して下さい。"
			End If
		End Try

		' The output is written on every path, with 0 when overflow was flagged.
		PO_NobeNagasa = decRetValue

	End Function
#End Region

#Region "自動計算  単位重量の(インポート...等)"
	''' <summary>
	''' 自動計算 単位重量(インポート...)の計算
	''' </summary>
	''' <param name="PI_Sunpou1">Decimal  :寸法１</param>
	''' <param name="PI_Sunpou2">Decimal  :寸法２</param>
	''' <param name="PI_Sunpou3">Decimal  :寸法３</param>            
	''' <param name="PI_Sunpou4">Decimal  :寸法４</param>
	''' <param name="PI_Hijyu">Decimal  :比重</param>            
	''' <param name="PI_Metuke">Decimal  :目付</param>  
	''' <param name="PI_JurKeiFl">Decimal  :重量計算区分</param> 
	''' <param name="PO_TaniJur">Decimal :単位重量  </param>
	''' <param name="PO_ErrMsg">CAB結果文字列</param>
	''' <returns>Integer  :処理結果(0=RTN_OK=正常終了)</returns>
	''' <remarks>
	''' </remarks>
	Public Function AutoCalc_TaniJur(ByVal PI_Sunpou1 As Decimal,
										ByVal PI_Sunpou2 As Decimal,
										ByVal PI_Sunpou3 As Decimal,
										ByVal PI_Sunpou4 As Decimal,
										ByVal PI_Hijyu As Decimal,
										ByVal PI_Metuke As Decimal,
										ByVal PI_JurKeiFl As genmJurKeiFl,
										ByRef PO_TaniJur As Decimal,
										ByRef PO_ErrMsg As String) As Integer
		' Unit weight is computed from the dimensions, density and coating weight according to the
		' weight-calculation type. The ByRef output also serves as input for the directly entered
		' weight types.
		AutoCalc_TaniJur = RTN_ERR
		Dim bOverflow As Boolean = False
		Dim decRetValue As Decimal = 0
		Dim dSun1 As Decimal = 0
		Dim dSun2 As Decimal = 0
		Dim dSun4 As Decimal = 0
		Dim dHij As Decimal = 0

		Try

			'計算に使う項目を抽出(寸法1～寸法4と比重)
			dSun1 = PI_Sunpou1
			dSun2 = PI_Sunpou2
			dSun4 = PI_Sunpou4
			dHij = PI_Hijyu

			' Only the JIS rounding mode computes a weight here; under any other mode a directly
			' entered weight is kept, and for the other types decRetValue stays 0, passes the range
			' check and the method returns RTN_OK with a unit weight of 0.
			If gunyMARUME_KEI_HOU = genmMarumeKeiHou.Jis Then
				'四捨五入処理(JIS丸め)

				Select Case PI_JurKeiFl
					Case genmJurKeiFl.Kan           '"1: 管       "
						'三.一四一六
						'「四捨五入処理(JIS丸め) 有効桁数3位」
						'　{｛(寸法1－寸法2)×寸法2×（π÷1000000）｝四捨五入3位 × 寸法4 ÷ 1000 }四捨五入3位

						'比重×π÷1000 を四捨五入4位-計算【１】
						dHij = CType(COM07_MarumeEx(CType((dHij * 3.1416 / CType(1000, Double)), Decimal), 4, True), Decimal)

						'{(寸法1-寸法2)×寸法2×計算【１】}四捨五入3位 × 寸法4 ÷ 1000 を四捨五入3位
						decRetValue = CType(COM07_MarumeEx((CType(COM07_MarumeEx(((dSun1 - dSun2) * dSun2 * dHij), 3, True), Decimal) * dSun4) / CType(1000, Decimal), 3, True), Decimal)

					Case genmJurKeiFl.Maru             '"2: 丸棒     "
						'三.一四一六
						'「四捨五入処理(JIS丸め) 有効桁数3位」
						'　{｛(寸法1÷2)×(寸法1÷2)×（π÷1000000）｝四捨五入3位 × 寸法4 ÷ 1000}四捨五入3位

						'  寸法１÷２の意味
						'  寸法１＝長さ　寸法４＝幅としため、円の直径＝寸法１とする
						'比重×π÷1000 を四捨五入4位-計算【１】
						dHij = CType(COM07_MarumeEx(CType((dHij * 3.1416 / CType(1000, Double)), Decimal), 4, True), Decimal)

						'{(寸法1÷2)×(寸法1÷2)×計算【１】}四捨五入3位 × 寸法4 ÷ 1000 を四捨五入3位
						decRetValue = CType(COM07_MarumeEx((CType(COM07_MarumeEx(((dSun1 / CType(2, Decimal)) * (dSun1 / CType(2, Decimal)) * dHij), 3, True), Decimal) * dSun4) / CType(1000, Decimal), 3, True), Decimal)

					Case genmJurKeiFl.FlatBar               '"3: 帯        "
						'「四捨五入処理(JIS丸め) 有効桁数3位」
						'｛(寸法1×寸法2×比重)÷1000　⇒　小数点第３位四捨五入｝× 寸法4 ÷1000　⇒　小数点第３位四捨五入
						decRetValue = CType(COM07_MarumeEx((CType(COM07_MarumeEx((dSun1 * dSun2 * dHij / CType(1000, Decimal)), 3, True), Decimal) * dSun4) / CType(1000, Decimal), 3, True), Decimal)

					Case genmJurKeiFl.Ita          '"4: 板        "
						'　寸法２（厚さ）×　寸法4（幅）　÷１００００００　　 ×　寸法１（長さ）　×　比重　＋　メッキ片面目付　＝　単位重量

						'寸法２（厚さ）×　寸法４（幅）　÷１００００００
						'　　＝　　　　計算【１】
						Dim dKei As Decimal = CType(COM07_MarumeEx((dSun2 * dSun4) / CType(1000000, Decimal), 4, True), Decimal)

						'寸法１（長さ）　×　比重　＝　計算【２】
						Dim dKei2 As Decimal = 0
						' Length × density, e.g. 1000 × 7.85 = 7850, then PI_Metuke is added
						' before the final product.
						dKei2 = CType(COM07_MarumeEx(dSun1 * dHij, 4, True), Decimal)

						'計算【２】　＋　メッキ片面目付　＝　計算【３】
						dKei2 += PI_Metuke

						decRetValue = CType(COM07_MarumeEx(dKei * dKei2, 3, True), Decimal)

					Case genmJurKeiFl.Rokkaku             '"5: 六角棒   "
						'「四捨五入処理(JIS丸め) 有効桁数3位」
						'　{ ｛(寸法1÷2)×(寸法1÷2)}×3.464×比重÷1000} 四捨五入3位
						'  　　　　　　　　×　　寸法4 ÷1000}四捨五入3位
						'寸法１（幅）　１項目`（対辺寸法）
						decRetValue = CType(COM07_MarumeEx((CType(COM07_MarumeEx(CType(((dSun1 / CType(2, Decimal)) * (dSun1 / CType(2, Decimal)) * 3.464 * dHij / CType(1000, Double)), Decimal), 3, True), Decimal) * dSun4) / CType(1000, Decimal), 3, True), Decimal)

					Case genmJurKeiFl.JurSur, genmJurKeiFl.JurNagasaSur       '"6: 重量", "7: 重量長さ"
						'重量は直入力
						decRetValue = PO_TaniJur

					' Unlisted types leave 0, which passes the range check as a successful zero
					' result.
					Case Else
				End Select

			Else
				Select Case PI_JurKeiFl
					Case genmJurKeiFl.JurSur, genmJurKeiFl.JurNagasaSur       '"6: 重量", "7: 重量長さ"
						'重量は直入力
						decRetValue = PO_TaniJur
				End Select
			End If

			' Unit weight must lie between 0 and 999,999.999999; a negative result counts as
			' overflow and becomes 0.
			If 0 <= decRetValue AndAlso decRetValue <= 999999.999999 Then
				'OK
				AutoCalc_TaniJur = Com01Def.C_OK
			Else
				bOverflow = True
			End If

		Catch ex As System.OverflowException
			bOverflow = True
		Catch ex As System.Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message + C_CHR_LINE_SEPARATER_vbcrlf + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().ReflectedType.ToString() + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().Name

		Finally
			If bOverflow = True Then
				decRetValue = 0
				PO_ErrMsg = "単位重量の自動計算でオーバーフローしました。" + C_CHR_LINE_SEPARATER_vbcrlf + "寸法、長さ、比重を確認して下さい。"
			End If
		End Try

		' The output is always overwritten, even for the direct-entry types, which then pass their
		' own value back.
		PO_TaniJur = decRetValue

	End Function
#End Region

#Region "自動計算  重量の(インポート...等)"
	''' <summary>
	''' 自動計算 重量(インポート...)の計算
	''' </summary>
	''' <param name="PI_JurKeiFl">Integer  :重量計算区分</param>
	''' <param name="PI_TaniJur">Decimal  :単位重量</param>
	''' <param name="PI_Sunpou4">Decimal  :寸法4</param>
	''' <param name="PI_Insu">Decimal  :員数</param>
	''' <param name="PI_JurHsuFl">Integer  :重量端数処理</param>
	''' <param name="PO_Jur">Decimal :重量  </param>
	''' <param name="PO_ErrMsg">CAB結果文字列</param>
	''' <returns>Integer  :処理結果(0=RTN_OK=正常終了)</returns>
	''' <remarks>
	''' </remarks>
	Public Function AutoCalc_Jur(ByVal PI_JurKeiFl As genmJurKeiFl,
										ByVal PI_TaniJur As Decimal,
										ByVal PI_Sunpou4 As Decimal,
										ByVal PI_Insu As Decimal,
										ByVal PI_JurHsuFl As genmJurHsuFl,
										ByRef PO_Jur As Decimal,
										ByRef PO_ErrMsg As String) As Integer
		' Weight is unit weight × count for types 1–6. Type 7 first scales unit weight by
		' dimension 4 / 1000. Rounding follows PI_JurHsuFl.
		AutoCalc_Jur = RTN_ERR
		Dim bOverflow As Boolean = False
		Dim decRetValue As Decimal = 0
		Dim decNagasaJur As Decimal = 0


		Try

			Select Case PI_JurKeiFl
				Case genmJurKeiFl.Kan,
					 genmJurKeiFl.Maru,
					 genmJurKeiFl.FlatBar,
					 genmJurKeiFl.Ita,
					 genmJurKeiFl.Rokkaku,
					 genmJurKeiFl.JurSur                '"1: 管" "2: 丸棒" "3: 帯" "4: 板" "5: 六角棒" "6: 重量"
					Select Case PI_JurHsuFl
						' MarumeJis uses digit setting 1 with the True flag. Other modes use
						' gKetaJUR_SYOSU_CALC, or round to whole units in the up/down case.
						Case genmJurHsuFl.MarumeJis     '"1: 丸目    "
							'単位重量をJIS丸め
							decRetValue = CType(COM07_MarumeEx((PI_TaniJur * PI_Insu), 1, True), Decimal)

						Case genmJurHsuFl.MarumeUpDown   '"2: ４捨５入   "
							'単位重量を4捨5入
							decRetValue = CType(COM07_RoundDecimal(CType((PI_TaniJur * PI_Insu), Double), 0, Com07_RoundKbn.UpDown, False), Decimal)

						Case genmJurHsuFl.UnyouJis
							'単位重量を運用の丸め桁(JIS丸め)
							decRetValue = CType(COM07_MarumeEx((PI_TaniJur * PI_Insu), gKetaJUR_SYOSU_CALC, False), Decimal)

						Case genmJurHsuFl.UnyouDown    'gKetaJUR_SYOSU_CALCの運用丸め桁(ROUND_DOWN)
							'単位重量を運用の丸め桁
							decRetValue = CType(COM07_RoundDecimal(CType((PI_TaniJur * PI_Insu), Double), gKetaJUR_SYOSU_CALC, Com07_RoundKbn.Down, False), Decimal)

						' An unlisted rounding mode leaves 0 and still returns OK.
						Case Else
					End Select

				Case genmJurKeiFl.JurNagasaSur             '"7: 重量長さ"

					'計算前に1000で除算してから開始(結果が小数点第3位まで表示のため)
					decNagasaJur = CType(COM07_MarumeEx(PI_TaniJur * PI_Sunpou4 / CType(1000, Decimal), 3, True), Decimal)

					Select Case PI_JurHsuFl
						Case genmJurHsuFl.MarumeJis   '"1: ＪＩＳ丸め "
							'単位重量長さをJIS丸めしてから員数
							decRetValue = CType(COM07_MarumeEx(decNagasaJur * PI_Insu, 1, True), Decimal)

						Case genmJurHsuFl.MarumeUpDown   '"2: ４捨５入 "
							'単位重量×員数を4捨5入
							decRetValue = CType(COM07_RoundDecimal(CType(decNagasaJur * PI_Insu, Double), 0, Com07_RoundKbn.UpDown, False), Decimal)

						Case genmJurHsuFl.UnyouJis   ' "運用(JIS)"
							'単位重量長さを運用丸め(JIS丸め)してから員数
							decRetValue = CType(COM07_MarumeEx(decNagasaJur * PI_Insu, gKetaJUR_SYOSU_CALC, False), Decimal)

						Case genmJurHsuFl.UnyouDown   '"運用(切り捨て)"
							'単位重量長さを運用丸め(切り捨て)してから員数
							decRetValue = CType(COM07_RoundDecimal(CType(decNagasaJur * PI_Insu, Double), gKetaJUR_SYOSU_CALC, Com07_RoundKbn.Down, False), Decimal)

						Case Else
					End Select

				' Any other calculation type yields weight 0 with an OK result.
				Case Else
			End Select

			' Accepted range is ±9,999,999; outside it, weight is set to 0 and the overflow
			' message is returned.
			If -9999999 <= decRetValue AndAlso decRetValue <= 9999999 Then
				'OK
				AutoCalc_Jur = Com01Def.C_OK
			Else
				bOverflow = True
			End If

		Catch ex As System.OverflowException
			bOverflow = True
		Catch ex As System.Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message + C_CHR_LINE_SEPARATER_vbcrlf + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().ReflectedType.ToString() + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().Name

		Finally
			If bOverflow = True Then
				decRetValue = 0
				PO_ErrMsg = "重量の自動計算でオーバーフローしました。" + C_CHR_LINE_SEPARATER_vbcrlf + "単位重量、長さ、員数を確認して下さい。"
			End If
		End Try

		PO_Jur = decRetValue

	End Function
#End Region

#Region "自動計算 原価 (1234から)"
	''' <summary>
	''' 自動計算 原価 (1234から)の計算
	''' </summary>
	''' <param name="PI_GTankaKbn">Decimal  :原単価区分</param>
	''' <param name="PI_Insu">Decimal  :員数</param>
	''' <param name="PI_Jur">Decimal  :重量</param>
	''' <param name="PI_GenTanka">Decimal  :原単価</param> 
	''' <param name="PI_KngHsuFl">Decimal  :金額端数処理</param>
	''' <param name="PO_Genka">Decimal :原価  </param>
	''' <param name="PO_ErrMsg">CAB結果文字列</param>
	''' <returns>Integer  :処理結果(0=RTN_OK=正常終了)</returns>
	''' <remarks>
	''' </remarks>
	Public Function AutoCalc_Genka(ByVal PI_GTankaKbn As String,
										ByVal PI_Insu As Decimal,
										ByVal PI_Jur As Decimal,
										ByVal PI_GenTanka As Decimal,
										ByVal PI_KngHsuFl As genmKngHsuFl,
										ByRef PO_Genka As Decimal,
										ByRef PO_ErrMsg As String) As Integer
		' Cost is rounded to whole units with the rounding direction taken from PI_KngHsuFl.
		AutoCalc_Genka = RTN_ERR
		Dim bOverflow As Boolean = False
		Dim decRetValue As Decimal = 0

		Try

			'原単価区分がkgの場合、重量を基準に計算
			If PI_GTankaKbn = "K" Then
				' CType between the two enums maps by numeric value, so genmKngHsuFl values must
				' match those of Com07_RoundKbn.
				decRetValue = CType(COM07_RoundDecimal(CType(PI_Jur * PI_GenTanka, Double), 0, CType(PI_KngHsuFl, Com07_RoundKbn), False), Decimal)
			Else
				decRetValue = CType(COM07_RoundDecimal(CType(PI_Insu * PI_GenTanka, Double), 0, CType(PI_KngHsuFl, Com07_RoundKbn), False), Decimal)
			End If

			' The accepted range is asymmetric: -999,999,999 to 9,999,999,999.
			If -999999999 <= decRetValue AndAlso decRetValue <= 9999999999D Then
				'OK
				AutoCalc_Genka = Com01Def.C_OK
			Else
				bOverflow = True
			End If

		Catch ex As System.OverflowException
			bOverflow = True
		Catch ex As System.Exception
			Dim st As New StackTrace()
			Dim sf As StackFrame = st.GetFrame(0)

			PO_ErrMsg = ex.Message + C_CHR_LINE_SEPARATER_vbcrlf + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().ReflectedType.ToString() + C_CHR_LINE_SEPARATER_vbcrlf + sf.GetMethod().Name

		Finally
			If bOverflow = True Then
				decRetValue = 0
				PO_ErrMsg = "原価の自動計算でオーバーフローしました。" + C_CHR_LINE_SEPARATER_vbcrlf + "員数、重量、原単価を確認して下さい。"

			End If
		End Try

		' The output is always written, 0 after overflow, so callers must check the return code
		' rather than the value.
		PO_Genka = decRetValue

	End Function
#End Region

End Module
