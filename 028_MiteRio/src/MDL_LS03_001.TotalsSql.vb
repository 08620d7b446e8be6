' Builds and runs the SQL behind a purchase totals report. GetGokeiData optionally refills a
' per-terminal work table of unreconciled amounts through MakeWkTbl_Kesi, then fills a DataSet
' from the statement that MakeGoukeiSQL returns, and passes the first table to SetOtherValue when
' it has rows. Both database methods return -255 until every step succeeds and 0 afterwards, and
' they put a message in PO_ErrMsg when a step fails or an exception occurs. MakeWkTbl_Kesi filters
' by the module's m_curJoken, while the totals SQL uses the Joken passed in. Every query is scoped
' to gstrKaiCd.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Module MDL_LS03_001

#Region "消し込み集計TBL作成"
	''' <summary>
	''' 消し込み集計TBL作成
	''' </summary>
	''' <returns>作成成否</returns>
	''' <remarks></remarks>
	Public Function MakeWkTbl_Kesi(ByRef PO_ErrMsg As String) As Integer
		Dim sb As New StringBuilder
		Const thisMethodName As String = "MDL_LS03_001.MakeWkTbl_Kesi"
		' The result stays -255 unless both statements succeed, because Exit Try skips the success
		' assignment while keeping the message already set.
		MakeWkTbl_Kesi = -255
		'ワークテーブル作成

		Try

			PO_ErrMsg = ""

			''消し込み集計TBLを削除

			sb.AppendLine("DELETE FROM WLS03_SIR_MIKESI WHERE")
			' Only this terminal's rows for the current company are deleted, so other terminals'
			' rows in the shared work table survive the rebuild.
			sb.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")
			sb.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

			If gcnnMain.RunSql(sb.ToString(), 0) < 0 Then
				PO_ErrMsg = "仕入明細未消込ワークの削除に失敗しました"
				Exit Try
			End If

			sb.Length = 0
			' The builder is cleared and reused, and the insert writes one row per purchase detail
			' line keyed by DATA_NO and MEI_SEQ.
			sb.AppendLine("INSERT INTO WLS03_SIR_MIKESI (")
			sb.AppendLine(" TANID, KAISYA_CD, ")
			sb.AppendLine(" DATA_NO, ")
			sb.AppendLine(" MEI_SEQ, ")
			sb.AppendLine(" MIKESI_KIN ")
			sb.AppendLine(" ) ")
			sb.AppendLine(" SELECT ")
			sb.AppendLine(" '" & gstrTanmatu & "', ")
			sb.AppendLine(" '" & gstrKaiCd & "', ")
			sb.AppendLine(" SB.DATA_NO, ")
			sb.AppendLine(" SB.MEI_SEQ, ")
			' A tax flag of 2 uses KIN, and any other flag uses ZEIOFF plus IKKATUZEI, before
			' subtracting reconciled amounts. For example, ZEIOFF 10000 and IKKATUZEI 1000 with
			' reconciliations of 3000 and 2000 give 11000 - 5000 = 6000.
			sb.AppendLine("CASE SH.TAX_PROC_FL WHEN " & CStr(2) & " THEN (SB.KIN - IsNull(SUM(KESI.KESI_KIN), 0)) ELSE ((SB.ZEIOFF+SB.IKKATUZEI) - IsNull(SUM(KESI.KESI_KIN), 0)) END AS MIKESI_KIN ")
			sb.AppendLine("FROM ")
			sb.AppendLine("D32_SIR_BD AS SB ")
			' This is a left join, so a line with no reconciliation rows still appears, and IsNull
			' turns its null SUM into 0, leaving the full amount outstanding.
			sb.AppendLine("LEFT JOIN D36_SIR_KESI AS KESI ON " &
						  " KESI.DATA_NO = SB.DATA_NO AND " &
						  "KESI.MEI_SEQ = SB.MEI_SEQ AND " &
						  "KESI.KAISYA_CD = '" & gstrKaiCd & "' ")
			' These inner joins drop any detail line that lacks a matching header, supplier or
			' slip-type master row.
			sb.AppendLine("INNER JOIN D31_SIR_HD AS SH ON " &
						  " SH.DATA_NO = SB.DATA_NO AND " &
						  "SH.KAISYA_CD = '" & gstrKaiCd & "' ")
			sb.AppendLine("INNER JOIN M42_SIRSK AS SK ON " &
						  " SK.SIRSK_CD = SH.SIRSK_CD AND " &
						  "SK.KAISYA_CD = '" & gstrKaiCd & "' ")
			sb.AppendLine("INNER JOIN C06_DENKU AS DN ON " &
						   " DN.DENKU_CD = SB.DENKU_CD AND " &
						   "DN.KAISYA_CD = '" & gstrKaiCd & "' ")
			' The product and classification joins are left joins, so lines with missing masters
			' are kept, and their aliases remain usable by the condition text.
			sb.AppendLine("LEFT JOIN M52_HIN AS HN ON " &
						  " HN.HIN_CD = SB.HIN_CD AND " &
						  "HN.KAISYA_CD = '" & gstrKaiCd & "' ")
			sb.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " &
						  " KS.KOUSYU_CD = HN.KOUSYU_CD AND " &
						  "KS.KAISYA_CD = HN.KAISYA_CD ")
			sb.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " &
						  " HNB1.HIN_BNR_KBN = '1' AND  " &
						  "HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND " &
						  "HNB1.KAISYA_CD = HN.KAISYA_CD ")
			sb.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " &
						  " HNB2.HIN_BNR_KBN = '2' AND  " &
						  "HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND " &
						  "HNB2.KAISYA_CD = HN.KAISYA_CD ")
			sb.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " &
						  " HNB3.HIN_BNR_KBN = '3' AND  " &
						  "HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND " &
						  "HNB3.KAISYA_CD = HN.KAISYA_CD ")
			sb.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " &
						  " HNB4.HIN_BNR_KBN = '4' AND  " &
						  "HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND " &
						  "HNB4.KAISYA_CD = HN.KAISYA_CD ")
			sb.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " &
						  " HNB5.HIN_BNR_KBN = '5' AND  " &
						  "HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND " &
						  "HNB5.KAISYA_CD = HN.KAISYA_CD ")
			sb.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " &
						  " HNB6.HIN_BNR_KBN = '6' AND  " &
						  "HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND " &
						  "HNB6.KAISYA_CD = HN.KAISYA_CD ")
			sb.AppendLine(" LEFT JOIN M29_TANTO AS SirTN ON")
			sb.AppendLine(" SirTN.TAN_CD = SK.EIG_TNT_CD AND " &
						  "SirTN.KAISYA_CD = '" & gstrKaiCd & "' ")

			' The condition text from MakeJokenSQL is placed directly before the company
			' predicate, so it must be empty or end in a way that lets another predicate follow.
			sb.AppendLine("WHERE " & MakeJokenSQL(m_curJoken, True))
			sb.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")
			' Every non-aggregated column in the CASE is grouped, so SUM adds up reconciliations
			' per detail line.
			sb.AppendLine("GROUP BY SH.TAX_PROC_FL, SB.DATA_NO, SB.MEI_SEQ, SB.KIN, SB.ZEIOFF, SB.IKKATUZEI ")

			''消じ込ワークテーブルを更新
			If gcnnMain.RunSql(sb.ToString(), 0) < 0 Then
				PO_ErrMsg = "仕入明細未消込ワークの更新に失敗しました"
				Exit Try
			End If

			MakeWkTbl_Kesi = 0

		Catch ex As Exception

			' Frame 0 of a stack trace taken here is this method, so the message names this module
			' and method after the exception text.
			Dim st As StackFrame = New StackTrace().GetFrame(0)
			PO_ErrMsg =
				ex.Message & vbCrLf & vbCrLf &
				st.GetMethod().ReflectedType.ToString & vbCrLf &
				st.GetMethod().Name

		Finally
		End Try
	End Function
#End Region

#Region "合計データ読み込み"
	''' <summary>
	''' 合計データ読み込み
	''' </summary>
	''' <param name="PI_Joken">検索条件</param>
	''' <param name="PO_ds">作成データ</param>
	''' <param name="PO_ErrMsg">エラー時メッセージ返却用</param>
	''' <returns>作成成否</returns>
	''' <remarks></remarks>
	Public Function GetGokeiData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet,
								 ByRef PO_ErrMsg As String) As Integer
		Const thisMethodName As String = "MDL_LS03_001.GetGokeiData"
		GetGokeiData = -255

		Try
			PO_ErrMsg = ""

			' The flag is reset on every call, so it reflects only the current conditions.
			PI_Joken.NeedKesiSyukei = False

			' The work table is rebuilt unless both KesiAll and KesiZan are set, and it is
			' refilled before the totals query is built and run.
			If PI_Joken.KesiAll = False OrElse PI_Joken.KesiZan = False Then
				PI_Joken.NeedKesiSyukei = True
				If PI_Joken.NeedKesiSyukei Then
					If MakeWkTbl_Kesi(PO_ErrMsg) < 0 Then
						Exit Try
					End If
				End If
			End If

			''SQL生成→データセット作成
			If gcnnMain.ExecuteAdapter(MakeGoukeiSQL(PI_Joken), PO_ds, "") < 0 Then
				PO_ErrMsg = "仕入データの読み込みに失敗しました"
				Exit Try
			End If

			' SetOtherValue is skipped for an empty result, which still counts as success.
			If PO_ds.Tables(0).Rows.Count > 0 Then
				If SetOtherValue(PI_Joken, PO_ds.Tables(0), PO_ErrMsg) < 0 Then
					Exit Try
				End If
			End If

			GetGokeiData = 0

		Catch ex As Exception

			Dim st As StackFrame = New StackTrace().GetFrame(0)
			PO_ErrMsg =
				ex.Message & vbCrLf & vbCrLf &
				st.GetMethod().ReflectedType.ToString & vbCrLf &
				st.GetMethod().Name

		Finally
		End Try
	End Function
#End Region

#Region "合計用SQL作成"
	''' <summary>
	''' 合計データ抽出用SQL作成
	''' </summary>
	''' <param name="PI_Joken">検索条件</param>
	''' <returns>作成されたSQL</returns>
	''' <remarks></remarks>
	Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String
		Const thisMethodName As String = "MDL_LS03.MakeGoukeiSQL"
		MakeGoukeiSQL = ""
		' The statement's outer SELECT sums over derived table A, which is a UNION ALL of normal
		' slips and the 999999999 slip. Both halves must yield the same columns in the same order,
		' so any edit to one half has to be mirrored in the other.
		Dim sb As New StringBuilder
		Dim iLoop As Integer
		Dim strKey1_Cd As String, strKey1_Nm As String


		''仕入先分類マスタM33_LSKBNは"MDL_LS01_Main"にて読込を実施

		''集計の合計部
		sb.AppendLine("SELECT 0 AS KEY_KEI_FL, ")

		' KEY項目
		sb.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
		''金額項目
		If PI_Joken.SyukeiGokei = enmSyukei.gokei Then
			' The summary total has no TARGET_ZEI column, which matches the inner selects that
			' omit it in that mode.
			sb.AppendLine(" SUM(A.INSU) AS INSU, SUM(A.JUR) AS JUR, " &
						  "SUM(A.TARGET_KIN) AS TARGET_KIN ")
		Else
			sb.AppendLine(" SUM(A.INSU) AS INSU, SUM(A.JUR) AS JUR, " &
						  "SUM(A.TARGET_KIN) AS TARGET_KIN, " &
						  "SUM(A.TARGET_ZEI) AS TARGET_ZEI ")
		End If

		sb.AppendLine("FROM ")
		sb.AppendLine("((SELECT ")

		''KEY項目
		For iLoop = 1 To 3
			' Each of the three key slots maps Key(i) to a code expression and a name expression.
			' For example, Key(1) = "仕入先" yields SH.SIRSK_CD AS KEY1_CD and the supplier's short
			' name, or ' ', AS KEY1_NM.
			strKey1_Cd = "" : strKey1_Nm = ""
			Select Case PI_Joken.Key(iLoop)
				Case "仕入先"
					strKey1_Cd = "SH.SIRSK_CD"
					strKey1_Nm = "IsNull(SK.SIRSK_RM, ' ')"
				Case "倉庫"
					strKey1_Cd = "SB.SOUKO_CD"
					strKey1_Nm = "IsNull(SO.SOUKO_RM, ' ')"
				Case "発注No"
					strKey1_Cd = "SH.HTU_NO"
					strKey1_Nm = ""
				Case "商品"
					strKey1_Cd = "SB.HIN_CD"
					strKey1_Nm = "IsNull(HN.HIN_RM, ' ')"
				Case "仕入日"
					strKey1_Cd = "SH.DEN_YMD"
					strKey1_Nm = ""
				Case "支払締日"
					strKey1_Cd = "SH.SIME_YMD"
					strKey1_Nm = ""
				Case "伝票No"
					' The slip number is left-padded to 9 characters, so text ordering matches
					' numeric ordering; for example, 123 becomes six spaces followed by 123.
					strKey1_Cd = "RIGHT('         ' + CAST(SH.DEN_NO AS varchar), 9)"
					strKey1_Nm = ""
				Case "担当者名"
					strKey1_Cd = "SH.TAN_CD"
					strKey1_Nm = "IsNull(TN.TAN_RM, ' ')"
				Case "商品カナ名"
					strKey1_Cd = "IsNull(HN.HIN_KM, ' ')"
					strKey1_Nm = ""
				Case gstrHIN_BNR1
					strKey1_Cd = "IsNull(HN.HIN_BNR_CD1, ' ')"
					strKey1_Nm = "IsNull(HNB1.HIN_BNR_NM, ' ')"
				Case gstrHIN_BNR2
					strKey1_Cd = "IsNull(HN.HIN_BNR_CD2, ' ')"
					strKey1_Nm = "IsNull(HNB2.HIN_BNR_NM, ' ')"
				Case gstrHIN_BNR3
					strKey1_Cd = "IsNull(HN.HIN_BNR_CD3, ' ')"
					strKey1_Nm = "IsNull(HNB3.HIN_BNR_NM, ' ')"
				Case "税区分"
					strKey1_Cd = "SB.KAZEI_CD"
					strKey1_Nm = "ISNULL(KZ.KAZEI_RM, ' ')"
				Case "税率"
					strKey1_Cd = "CONVERT(VARCHAR, SB.ZEIRIT)"
					' The name column is a literal of full-width spaces, so every tax-rate row
					' shares the same name.
					strKey1_Nm = "'　　'"
				Case Else
					strKey1_Cd = ""
					strKey1_Nm = ""
			End Select
			' An unmatched or empty key becomes a constant ' ', which makes that slot group all
			' rows together.
			If strKey1_Cd = "" Then
				sb.Append(" ' ' AS KEY" & iLoop & "_CD, ")
			Else
				sb.Append(" " & strKey1_Cd & " AS KEY" & iLoop & "_CD, ")
			End If
			If strKey1_Nm = "" Then
				sb.AppendLine(" ' ' AS KEY" & iLoop & "_NM, ")
			Else
				sb.AppendLine(" " & strKey1_Nm & " AS KEY" & iLoop & "_NM, ")
			End If
		Next

		''項目
		sb.AppendLine(" (SB.INSU) AS INSU, (SB.JUR) AS JUR, ")
		''合計金額
		If PI_Joken.ZeiKomi = True Then
			If PI_Joken.SyukeiGokei = enmSyukei.gokei Then
				''外税・行別計算
				If PI_Joken.ZeiSyutuHou = genmZeiSansyutu.Gyou Then
					' Line-based tax adds each line's ZEI. The lump-sum branches below pick a
					' different lump-sum tax column depending on whether only credit, only the
					' other transaction type, or both or neither are selected.
					sb.AppendLine(" (SB.ZEIOFF + SB.ZEI) AS TARGET_KIN ")
				ElseIf PI_Joken.Torihiki_Kake And PI_Joken.Torihiki_Miha = False Then
					''外税・一括計算
					sb.AppendLine("CASE SH.TAX_PROC_FL WHEN " & CStr(2) & " " &
								  "THEN SB.KIN " &
								  "ELSE (SB.ZEIOFF+SB.KAIK_IKKATUZEI) " &
								  "END AS TARGET_KIN ")
				ElseIf PI_Joken.Torihiki_Kake = False And PI_Joken.Torihiki_Miha Then
					''外税・一括計算
					sb.AppendLine("CASE SH.TAX_PROC_FL WHEN " & CStr(2) & " " &
								  "THEN SB.KIN " &
								  "ELSE (SB.ZEIOFF+SB.MIHA_IKKATUZEI) " &
								  "END AS TARGET_KIN ")
				Else
					' This branch covers both flags set or both cleared, and uses the combined
					' lump-sum tax column.
					sb.AppendLine("CASE SH.TAX_PROC_FL WHEN " & CStr(2) & " " &
								  "THEN SB.KIN " &
								  "ELSE (SB.ZEIOFF+SB.IKKATUZEI) " &
								  "END AS TARGET_KIN ")
				End If
			Else
				''外税明細の時
				sb.AppendLine(" (SB.ZEIOFF) AS TARGET_KIN, ")
				''一括の時
				If PI_Joken.ZeiSyutuHou = genmZeiSansyutu.Gyou Then
					sb.AppendLine(" (SB.ZEI) AS TARGET_ZEI  ")
				ElseIf PI_Joken.Torihiki_Kake And PI_Joken.Torihiki_Miha = False Then
					''外税・一括計算
					sb.AppendLine(" (SB.KAIK_IKKATUZEI) AS TARGET_ZEI ")
				ElseIf PI_Joken.Torihiki_Kake = False And PI_Joken.Torihiki_Miha Then
					''外税・一括計算
					sb.AppendLine(" (SB.MIHA_IKKATUZEI) AS TARGET_ZEI ")
				Else
					sb.AppendLine(" (SB.IKKATUZEI) AS TARGET_ZEI ")
				End If
			End If
		Else
			' When tax is excluded, the amount is pre-tax and TARGET_ZEI is a constant 0, so the
			' column layout still matches the detailed outer SUM.
			sb.AppendLine(" (SB.ZEIOFF) AS TARGET_KIN, ")
			sb.AppendLine(" 0 AS TARGET_ZEI ")
		End If

		sb.AppendLine("FROM ")
		sb.Append(MakeJoinTblSQL(PI_Joken))
		' The condition text is again followed directly by further predicates, including the
		' company filter.
		sb.Append("WHERE " & MakeJokenSQL(PI_Joken, False))

		If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
			sb.AppendLine("SH.KAKOU_FL = " & PI_Joken.KakouKbn & " AND ")
		End If
		sb.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
		' The first half takes every slip except number 999999999, which the second half handles
		' alone, so no row is counted twice.
		sb.AppendLine(" AND SH.DEN_NO <> '999999999'")
		' UNION ALL keeps duplicate rows, so identical lines from the two halves are both summed.
		sb.AppendLine(" )UNION ALL(")
		'D32_SIR_BD例外データ
		sb.AppendLine("SELECT ")

		''KEY項目
		For iLoop = 1 To 3
			' This loop repeats the key mapping above exactly; the aliases must match for the
			' outer GROUP BY.
			strKey1_Cd = "" : strKey1_Nm = ""
			Select Case PI_Joken.Key(iLoop)
				Case "仕入先"
					strKey1_Cd = "SH.SIRSK_CD"
					strKey1_Nm = "IsNull(SK.SIRSK_RM, ' ')"
				Case "倉庫"
					strKey1_Cd = "SB.SOUKO_CD"
					strKey1_Nm = "IsNull(SO.SOUKO_RM, ' ')"
				Case "発注No"
					strKey1_Cd = "SH.HTU_NO"
					strKey1_Nm = ""
				Case "商品"
					strKey1_Cd = "SB.HIN_CD"
					strKey1_Nm = "IsNull(HN.HIN_RM, ' ')"
				Case "仕入日"
					strKey1_Cd = "SH.DEN_YMD"
					strKey1_Nm = ""
				Case "支払締日"
					strKey1_Cd = "SH.SIME_YMD"
					strKey1_Nm = ""
				Case "伝票No"
					strKey1_Cd = "RIGHT('         ' + CAST(SH.DEN_NO AS varchar), 9)"
					strKey1_Nm = ""
				Case "担当者名"
					strKey1_Cd = "SH.TAN_CD"
					strKey1_Nm = "IsNull(TN.TAN_RM, ' ')"
				Case "商品カナ名"
					strKey1_Cd = "IsNull(HN.HIN_KM, ' ')"
					strKey1_Nm = ""
				Case gstrHIN_BNR1
					strKey1_Cd = "IsNull(HN.HIN_BNR_CD1, ' ')"
					strKey1_Nm = "IsNull(HNB1.HIN_BNR_NM, ' ')"
				Case gstrHIN_BNR2
					strKey1_Cd = "IsNull(HN.HIN_BNR_CD2, ' ')"
					strKey1_Nm = "IsNull(HNB2.HIN_BNR_NM, ' ')"
				Case gstrHIN_BNR3
					strKey1_Cd = "IsNull(HN.HIN_BNR_CD3, ' ')"
					strKey1_Nm = "IsNull(HNB3.HIN_BNR_NM, ' ')"
				Case "税区分"
					strKey1_Cd = "SB.KAZEI_CD"
					strKey1_Nm = "ISNULL(KZ.KAZEI_RM, ' ')"
				Case "税率"
					strKey1_Cd = "CONVERT(VARCHAR, SB.ZEIRIT)"
					strKey1_Nm = "'　　'"
				Case Else
					strKey1_Cd = ""
					strKey1_Nm = ""
			End Select
			''コードを設定
			If strKey1_Cd = "" Then
				sb.Append(" ' ' AS KEY" & iLoop & "_CD, ")
			Else
				sb.Append(" " & strKey1_Cd & " AS KEY" & iLoop & "_CD, ")
			End If
			''名称を設定
			If strKey1_Nm = "" Then
				sb.AppendLine(" ' ' AS KEY" & iLoop & "_NM, ")
			Else
				sb.AppendLine(" " & strKey1_Nm & " AS KEY" & iLoop & "_NM, ")
			End If
		Next

		''項目
		sb.AppendLine(" (SB.INSU) AS INSU, (SB.JUR) AS JUR, ")
		''合計金額
		If PI_Joken.ZeiKomi = True Then
			If PI_Joken.SyukeiGokei = enmSyukei.gokei Then
				''外税・行別計算
				If PI_Joken.ZeiSyutuHou = genmZeiSansyutu.Gyou Then
					sb.AppendLine(" (SB.ZEIOFF + SB.ZEI) AS TARGET_KIN ")
				ElseIf PI_Joken.Torihiki_Kake And PI_Joken.Torihiki_Miha = False Then
					''外税・一括計算
					sb.AppendLine("CASE SH.TAX_PROC_FL WHEN " & CStr(2) & " " &
								  "THEN SB.KIN " &
								  "ELSE (SB.ZEIOFF+SB.KAIK_IKKATUZEI) " &
								  "END AS TARGET_KIN ")
				ElseIf PI_Joken.Torihiki_Kake = False And PI_Joken.Torihiki_Miha Then
					''外税・一括計算
					sb.AppendLine("CASE SH.TAX_PROC_FL WHEN " & CStr(2) & " " &
					"THEN SB.KIN " &
					"ELSE (SB.ZEIOFF+SB.MIHA_IKKATUZEI) " &
					"END AS TARGET_KIN ")
				Else
					sb.AppendLine("CASE SH.TAX_PROC_FL WHEN " & CStr(2) & " " &
								  "THEN SB.KIN " &
								  "ELSE (SB.ZEIOFF+SB.IKKATUZEI) " &
								  "END AS TARGET_KIN ")
				End If
			Else
				''外税明細の時
				sb.AppendLine(" (SB.ZEIOFF) AS TARGET_KIN, ")
				''一括の時
				If PI_Joken.ZeiSyutuHou = genmZeiSansyutu.Gyou Then
					sb.AppendLine(" (SB.ZEI) AS TARGET_ZEI  ")
				ElseIf PI_Joken.Torihiki_Kake And PI_Joken.Torihiki_Miha = False Then
					''外税・一括計算
					sb.AppendLine(" (SB.KAIK_IKKATUZEI) AS TARGET_ZEI ")
				ElseIf PI_Joken.Torihiki_Kake = False And PI_Joken.Torihiki_Miha Then
					''外税・一括計算
					sb.AppendLine(" (SB.MIHA_IKKATUZEI) AS TARGET_ZEI ")
				Else
					sb.AppendLine(" (SB.IKKATUZEI) AS TARGET_ZEI ")
				End If
			End If
		Else
			sb.AppendLine(" (SB.ZEIOFF) AS TARGET_KIN, ")
			sb.AppendLine(" 0 AS TARGET_ZEI ")
		End If

		sb.AppendLine("FROM ")
		sb.Append(MakeJoinTblSQL(PI_Joken))
		sb.Append("WHERE " & MakeJokenSQL(PI_Joken, False))

		If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
			' In the second half, a KakouKbn other than All filters on the supplier master's
			' KAKOU_PRN_FL, not the header flag used in the first half.
			sb.AppendLine("SK.KAKOU_PRN_FL = " & PI_Joken.KakouKbn & " AND ")
		End If
		sb.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
		sb.AppendLine(" AND SH.DEN_NO = '999999999')")

		'D32_SIR_BD例外データ
		sb.AppendLine(") AS A ")
		' Rows sharing all six key values merge into one. For example, with only 仕入先 chosen, two
		' slips from the same supplier become one row with summed INSU, JUR and amounts.
		sb.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")

		' Ordering uses the code columns only, so the padded slip numbers sort numerically.
		sb.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

		MakeGoukeiSQL = sb.ToString()
	End Function
#End Region

End Module
