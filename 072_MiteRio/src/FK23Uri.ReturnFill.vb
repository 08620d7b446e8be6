' Copies one joined return row, with its shipment, order header, order line and customer columns,
' into a gtypHenkData structure, and works out the previous closing date that comes before a
' current closing date. Both functions return -255 until their work completes and 0 on success. On
' an exception they put the message, the reflected type and the method name into PO_ErrMsg and
' return -255. SetToStruct_HenkData also appends to the module-level m_SeqskLst, so a list built
' over many rows holds one entry per distinct SEQSK_CD.
Imports System.Math
Imports System.Data.SqlTypes
Imports System.Globalization
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Module FK23Uri

#Region "  "

#Region "  "

    ''' <summary>
    ''' Fills PO_Struct and its nested D08_Syukka, JyuHd, JyuBd and Toksk parts from PI_dr. In
    ''' Kessan mode the current closing date is recomputed from PI_KonSimeYmd; in any other mode it
    ''' is copied as given. CStr and CDate throw on a DBNull column, so one null in any read column
    ''' ends the call with -255.
    ''' </summary>
    Private Function SetToStruct_HenkData(ByRef PI_dr As DataRow, ByVal PI_KonSimeYmd As String, ByRef PO_Struct As gtypHenkData, _
                                          ByVal PI_Joken As gtypKeizokuJoken, ByRef PO_ErrMsg As String) As Integer
		Const THIS_METHOD_NAME As String = "SetToStruct_HenkData"

        Dim wIsExist As Boolean
		' The function value stays -255 unless the Return 0 at the end is reached, which makes
		' -255 the result of the error path.
		SetToStruct_HenkData = -255
		Try

			' Clears data left from an earlier row, since PO_Struct is passed ByRef and may be
			' reused across rows.
			PO_Struct.Initialize()

			With PI_dr
				PO_Struct.KAISYA_CD = CStr(.Item("KAISYA_CD")).Trim()
                PO_Struct.HENK_DATA_NO = .Item("HENK_DATA_NO")
                PO_Struct.SYUKKA_DATA_NO = .Item("SYUKKA_DATA_NO")
                PO_Struct.KENSYU_DATA_NO = .Item("KENSYU_DATA_NO")
                PO_Struct.KENSYU_MEI_SEQ = .Item("KENSYU_MEI_SEQ")
                PO_Struct.JDATA_NO = .Item("JDATA_NO")
                PO_Struct.JYU_NO = CStr(.Item("JYU_NO")).Trim()
                PO_Struct.JMEI_SEQ = .Item("JMEI_SEQ")
                PO_Struct.HENK_YMD = CStr(.Item("HENK_YMD")).Trim()
                PO_Struct.END_YMD = CStr(.Item("END_YMD")).Trim()
                PO_Struct.HENK_SUR = .Item("HENK_SUR")
                PO_Struct.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim()
                PO_Struct.D53_KENSYU_YMD = CStr(.Item("D53_KENSYU_YMD")).Trim()
                PO_Struct.D54_BIKOU = CStr(.Item("D54_BIKOU")).Trim()
                ' With InvariantInfo the "/" and ":" in the pattern are always written literally,
                ' whatever the current culture, so the stored timestamp text keeps one fixed
                ' shape.
                PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
                PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
                PO_Struct.CHG_YMD = CDate(.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
                PO_Struct.INPMAN = CStr(.Item("INPMAN")).Trim()
                PO_Struct.CNTER = .Item("CNTER")
            End With

            ' The shipment sub-structure is initialized on its own before filling, so fields not
            ' set here keep their initial values rather than those of an earlier row.
            With PO_Struct.D08_Syukka
                .Initialize()
                .SYUKKA_DATA_NO = CType(PI_dr.Item("SYUKKA_DATA_NO"), Integer)
                .JDATA_NO = PI_dr.Item("JDATA_NO")
                .JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim()
                .JMEI_SEQ = CType(PI_dr.Item("JMEI_SEQ"), Integer)
                .SYUKKA_SUR = CType(PI_dr.Item("D08_SYUKKA_SUR"), Decimal)
                .START_YMD = CStr(PI_dr.Item("D08_START_YMD")).Trim()
                .HAIT_YMD = CStr(PI_dr.Item("D08_HAIT_YMD")).Trim()
                .TOKSK_CD = CStr(PI_dr.Item("D08_TOKSK_CD")).Trim()
                .GENBA_CD = CStr(PI_dr.Item("D08_GENBA_CD")).Trim()
                .SOUKO_CD = CStr(PI_dr.Item("D08_SOUKO_CD")).Trim()
                .HIN_CD = CStr(PI_dr.Item("D08_HIN_CD")).Trim()
                .HIN_NM1 = CStr(PI_dr.Item("D08_HIN_NM1")).Trim()
                .KIKAKU = CStr(PI_dr.Item("D08_KIKAKU")).Trim()
                .HIN_SYU_CD = CStr(PI_dr.Item("D08_HIN_SYU_CD")).Trim()
                ' The enum casts accept any integer in the column without checking that it names a
                ' defined member.
                .HIN_SYU_BNR = CType(PI_dr.Item("M62_HIN_SYU_BNR"), FKDef.genmHinSyuBnr)
                .HOSYO_NISSU = CInt(PI_dr.Item("D08_HOSYO_NISSU"))
                .IDLE_VALID_FL = CType(PI_dr.Item("D08_IDLE_VALID_FL"), FKDef.genmIdleValidKbn)
                .M52_HGEN_TNK_NUKI = CType(PI_dr.Item("M52_HGEN_TNK_NUKI"), Decimal)
                .M52_HGEN_TNK_NUKI_HI = CType(PI_dr.Item("M52_HGEN_TNK_NUKI_HI"), Decimal)
                .M52_HGEN_TNK_NUKI_TUKI = CType(PI_dr.Item("M52_HGEN_TNK_NUKI_TUKI"), Decimal)
                .M52_HURI_TNK_NUKI_KIHON = CType(PI_dr.Item("M52_HURI_TNK_NUKI_KIHON"), Decimal)

                With .JyuHd
                    .TOKSK_NM1 = CStr(PI_dr.Item("D06_TOKSK_NM1")).Trim()
                    .TOKSK_NM2 = CStr(PI_dr.Item("D06_TOKSK_NM2")).Trim()
                    .GENBA_NM1 = CStr(PI_dr.Item("D06_GENBA_NM1")).Trim()
                    .GENBA_NM2 = CStr(PI_dr.Item("D06_GENBA_NM2")).Trim()
                    .POST_NO = CStr(PI_dr.Item("D06_POST_NO")).Trim()
                    .ADR1 = CStr(PI_dr.Item("D06_ADR1")).Trim()
                    .ADR2 = CStr(PI_dr.Item("D06_ADR2")).Trim()
                    .TELNO = CStr(PI_dr.Item("D06_TELNO")).Trim()
                    .HAIT_TIME = CStr(PI_dr.Item("D06_HAIT_TIME")).Trim()
                    .SIME_YMD_FL = CType(PI_dr.Item("D06_SIME_YMD_FL"), FKDef.genmSimeYmdFl)
                    .SIME_YMD_FIRST = CStr(PI_dr.Item("D06_SIME_YMD_FIRST")).Trim()
                    .TOKSK_TNO = CStr(PI_dr.Item("D06_TOKSK_TNO")).Trim()
                    .GOTANTOU = CStr(PI_dr.Item("D06_GOTANTOU")).Trim()
                    .GENKAKE_FL = CType(PI_dr.Item("D06_GENKAKE_FL"), FKDef.genmGenKakeFl)
                    .TAX_PROC_FL = CType(PI_dr.Item("D06_TAX_PROC_FL"), FKDef.genmTaxProcFl)
                    .TAN_CD = CStr(PI_dr.Item("D06_TAN_CD")).Trim()
                    .BUKA_CD = CStr(PI_dr.Item("D06_BUKA_CD")).Trim()
                    .JIGYOU_CD = CStr(PI_dr.Item("D06_JIGYOU_CD")).Trim()
                    .KENMEI = CStr(PI_dr.Item("D06_KENMEI")).Trim()
                    .TEKI_CD = CStr(PI_dr.Item("D06_TEKI_CD")).Trim()
                    .TEKI_NM = CStr(PI_dr.Item("D06_TEKI_NM")).Trim()
                    .MEMO = CStr(PI_dr.Item("D06_MEMO")).Trim()
                    .CNTER = CInt(PI_dr.Item("D06_CNTER"))
                End With

                With .JyuBd
                    .LINE_NO = CType(PI_dr.Item("D07_LINE_NO"), Integer)
                    .DENKU_CD = CStr(PI_dr.Item("D07_DENKU_CD")).Trim()
                    .KAZEI_CD = CStr(PI_dr.Item("D07_KAZEI_CD")).Trim()
                    .TANI_NM = CStr(PI_dr.Item("D07_TANI_NM")).Trim()
                    .TANKA = PI_dr.Item("D07_TANKA")
                    .GENTANKA = PI_dr.Item("D07_GENTANKA")
                    .HAIT_KBN = CStr(PI_dr.Item("D07_HAIT_KBN")).Trim()
                    .BIKOU = CStr(PI_dr.Item("D07_BIKOU")).Trim()
                    .SIRSK_CD = CStr(PI_dr.Item("D07_SIRSK_CD")).Trim()
                    .CHECK_MK = PI_dr.Item("D07_CHECK_MK")
                End With

                With .Toksk
                    .TOKSK_CD = CStr(PI_dr.Item("D08_TOKSK_CD")).Trim()
                    .SEQSK_CD = CStr(PI_dr.Item("M32S_SEQSK_CD")).Trim()
                    .HOSYO_SEIQ_FL = CType(PI_dr.Item("M32T_HOSYO_SEIQ_FL"), FKDef.genmHosyoSeqFl)
                    .EIG_TNT_CD = CStr(PI_dr.Item("M32T_EIG_TNT_CD")).Trim()
                    .KNG_HSU_FL = CType(PI_dr.Item("M32T_KNG_HSU_FL"), FKDef.genmKngHsuFl)
                    .TAX_HSU_FL = CType(PI_dr.Item("M32T_TAX_HSU_FL"), FKDef.genmTaxHsuFl)
                    .SEIQ_KAKUTEI_YMD = PI_dr.Item("M32S_SEIQ_KAKUTEI_YMD")
                    ' Only minutes are kept here, unlike the seconds-precision timestamps on the
                    ' main structure.
                    .KAKUTEI_TIME = CDate(PI_dr.Item("M32S_KAKUTEI_TIME")).ToString("yyyy/MM/dd HH:mm", DateTimeFormatInfo.InvariantInfo)

                    With .SimeYmdChkArgs
                        .Initialize()
                        ' Only closing-day slot 1 comes from the row. Slots 2 and 3 are fixed to
                        ' "00" with empty codes, and slot 0 of SIME_YMD is not set, so it keeps
                        ' whatever Initialize gave it.
                        .SIME_TYPE = CType(PI_dr("M32S_SIME_TYPE"), FKDef.genmSimeType)
                        .KAISYU_CD(0) = CStr(PI_dr("M32S_KAISYU_CD_TUDO")).Trim
                        .KAISYU_NM(0) = ""
                        ' Going through CInt then padding gives a two-digit day, for example 5
                        ' becomes "05". Calc_PreSimeYmd compares days as strings, so it relies on
                        ' this width.
                        .SIME_YMD(1) = CStr(CInt(PI_dr("M32S_SIME_YMD1"))).PadLeft(2, "0"c)
                        .KAISYU_CD(1) = CStr(PI_dr("M32S_KAISYU_CD1")).Trim
                        .KAISYU_NM(1) = ""
                        .SIME_YMD(2) = "00"
                        .KAISYU_CD(2) = ""
                        .KAISYU_NM(2) = ""
                        .SIME_YMD(3) = "00"
                        .KAISYU_CD(3) = ""
                        .KAISYU_NM(3) = ""
                        .KET_MD(0) = CStr(PI_dr("M32S_CHUKET_MD")).Trim
                        .KET_KAISYU_CD(0) = CStr(PI_dr("M32S_CHUKET_KAISYU_CD")).Trim
                        .KET_KAISYU_NM(0) = ""
                        .KET_MD(1) = CStr(PI_dr("M32S_HONKET_MD")).Trim
                        .KET_KAISYU_CD(1) = CStr(PI_dr("M32S_HONKET_KAISYU_CD")).Trim
                        .KET_KAISYU_NM(1) = ""
                    End With
                    ' In Kessan mode the closing date is recalculated from the closing type, the
                    ' days and the KET_MD pair through FK01_CalcSimeYmd. The input is converted
                    ' with Com06_99toDD and the result is converted back with Com06_DDto99.
                    If PI_Joken.SyoriType = enmSyoriType.Kessan Then
                        Dim wSetlYmd As String = ""
                        FK01.FK01_CalcSimeYmd(Com06.Com06_99toDD(PI_KonSimeYmd), .SimeYmdChkArgs.SIME_TYPE, .SimeYmdChkArgs.SIME_YMD, .SimeYmdChkArgs.KET_MD, wSetlYmd)
                        .KonSimeYmd = Com06.Com06_DDto99(wSetlYmd)
                    Else
                        .KonSimeYmd = PI_KonSimeYmd
                    End If
                    ' Both previous closing dates come from the row's WF34 columns and are not
                    ' computed here.
                    .PreSimeYmd = CStr(PI_dr("WF34_PreSimeYmd")).Trim
                    .PreSimeYmd_with_ChuHonKet = CStr(PI_dr("WF34_PreSimeYmd_with_ChuHonKet")).Trim
                    ' Adds one calendar day and formats the result as yyyyMMdd, so month and year
                    ' rollover is handled. For example, the 31st of a 31-day month becomes the 1st
                    ' of the next month.
                    .NextDayOfPreSimeYmd = DateAdd(DateInterval.Day, 1, Com06_ToDate(.PreSimeYmd, DATESTR_TYPE.YMD)).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
                    .NextDayOfPreSimeYmd_with_ChuHonKet = DateAdd(DateInterval.Day, 1, Com06_ToDate(.PreSimeYmd_with_ChuHonKet, DATESTR_TYPE.YMD)).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
                End With

                ' These quantity, day-count and amount fields start at zero here; nothing in this
                ' method adds to them.
                .HenkSurTotal_Before_KonSimeYmd = 0
                .HenkZanSur_On_KonSimeYmd = 0
                .HenkZanSur_On_SetlYmd = 0
                .Sur_On_SetlYmd_Mihen = 0
                .Nissu_On_SetlYmd_Mihen = 0
                .Kin_On_SetlYmd_Mihen = 0
                .Genka_On_SetlYmd_Mihen = 0

                '取得した請求先を追加
                wIsExist = False

                ' Linear search by trimmed SEQSK_CD, so each code is added to m_SeqskLst at most
                ' once, however many rows share it.
                For Ix As Integer = 0 To m_SeqskLst.Count - 1
                    If m_SeqskLst(Ix).SEQSK_CD.Trim = CStr(PI_dr("M32S_SEQSK_CD")).Trim Then
                        wIsExist = True
                        Exit For
                    End If
                Next

                If wIsExist = False Then
                    ' Stores a clone of Toksk, so later changes to PO_Struct do not alter the list
                    ' entry.
                    m_SeqskLst.Add(PO_Struct.Toksk.Clone())
                End If

            End With

			Return 0
		Catch ex As Exception
			' Frame 0 of a new StackTrace is this method itself, so the message names this
			' function and its declaring type.
			Dim sf As StackFrame = New StackTrace().GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
		End Try
	End Function

#End Region

	''' <summary>
	''' Finds the last day-based closing date before PI_KonSimeYmd using the two-digit closing day
	''' PI_SimeYmd1. When PI_IsIncludeChuHonKet is True, a Chuket or Honket month-day that falls
	''' strictly between that date and PI_KonSimeYmd replaces it, and Honket is tried first. The
	''' ByRef inputs are only read.
	''' </summary>
	Public Function Calc_PreSimeYmd(ByVal PI_KonSimeYmd As String, ByRef PI_SimeYmd1 As String, ByRef PI_ChuketMD As String, ByRef PI_HonketMD As String, _
									ByVal PI_IsIncludeChuHonKet As Boolean, ByRef PO_PreSimeYmd As String, ByRef PO_ErrMsg As String) As Integer
		Const THIS_METHOD_NAME As String = "Calc_PreSimeYmd"

		Dim wKonSimeYmd As String

		Dim wShimebi As String
		Dim wShimebiStr As String
        Dim wSetumekiD As String
		Dim wChuket As String
		Dim wHonket As String

		Calc_PreSimeYmd = -255

		Try

			' Eight spaces are the output if an exception occurs before any date is assigned.
			PO_PreSimeYmd = Space(8)
			wKonSimeYmd = Com06_DDto99(PI_KonSimeYmd)

			' The slash-formatted date is split into its year/month prefix (first 7 characters)
			' and its day (last 2).
			wShimebiStr = ToYMDFormat(wKonSimeYmd, FORMAT_DATE_TYPE.SLASH_YMD)
			wShimebi = Microsoft.VisualBasic.Left(wShimebiStr, 7)
            wSetumekiD = Microsoft.VisualBasic.Right(wShimebiStr, 2)

			' This is a string comparison, so both values must be two-digit. For example, with a
			' current day of "20", a closing day of "15" falls in the same month, while "20" or
			' "25" fall in the previous month.
			If PI_SimeYmd1 < wSetumekiD Then
                ' Right("00" & day, 2) pads a one-digit day, so "5" becomes "05".
                PO_PreSimeYmd = Microsoft.VisualBasic.Left(PI_KonSimeYmd, 6) & Microsoft.VisualBasic.Right("00" & PI_SimeYmd1, 2)
                PO_PreSimeYmd = Com06_99toDD(PO_PreSimeYmd)
            Else
                PO_PreSimeYmd = wShimebi & "/" & "01"
				' Steps back from the first of the month rather than from the current day, so the
				' month subtraction cannot run into a day that is missing in a shorter month. Only
				' the yyyyMM part of the result is kept.
				PO_PreSimeYmd = Microsoft.VisualBasic.DateAdd("m", -1, PO_PreSimeYmd).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
                PO_PreSimeYmd = Microsoft.VisualBasic.Left(PO_PreSimeYmd, 6) & Microsoft.VisualBasic.Right("00" & PI_SimeYmd1, 2)
                PO_PreSimeYmd = Com06_99toDD(PO_PreSimeYmd)
            End If

            If PI_IsIncludeChuHonKet = True Then
                If PI_ChuketMD.Trim <> "" Then
                    ' A month-day before the current one is taken in the current year. An equal or
                    ' later one is taken in the previous year. For example, with current "0520",
                    ' "0331" stays in the same year, and "0930" or "0520" move back one year.
                    If PI_ChuketMD < Microsoft.VisualBasic.Right(wKonSimeYmd, 4) Then
                        wChuket = Microsoft.VisualBasic.Left(wKonSimeYmd, 4) & PI_ChuketMD
                    Else
                        wChuket = CStr(CInt(Microsoft.VisualBasic.Left(wKonSimeYmd, 4)) - 1) & PI_ChuketMD
                    End If
                    wChuket = Com06_99toDD(wChuket)
                Else
                    wChuket = Space(8)
                End If

                If PI_HonketMD.Trim <> "" Then
                    If PI_HonketMD < Microsoft.VisualBasic.Right(wKonSimeYmd, 4) Then
                        wHonket = Microsoft.VisualBasic.Left(wKonSimeYmd, 4) & PI_HonketMD
                    Else
                        wHonket = CStr(CInt(Microsoft.VisualBasic.Left(wKonSimeYmd, 4)) - 1) & PI_HonketMD
                    End If
                    wHonket = Com06_99toDD(wHonket)
                Else
                    wHonket = Space(8)
                End If

                ' Both bounds are strict, so a Honket equal to the computed date or to
                ' PI_KonSimeYmd is ignored. The comparisons are string-based and rely on
                ' equal-length yyyyMMdd text.
                If wHonket.Trim <> "" AndAlso PO_PreSimeYmd < wHonket AndAlso wHonket < PI_KonSimeYmd Then
                    PO_PreSimeYmd = wHonket
                ElseIf wChuket.Trim <> "" AndAlso PO_PreSimeYmd < wChuket AndAlso wChuket < PI_KonSimeYmd Then
                    PO_PreSimeYmd = wChuket
                End If
            End If

			Return 0
		Catch ex As Exception
			' Same error reporting as SetToStruct_HenkData; the result stays -255.
			Dim sf As StackFrame = New StackTrace().GetFrame(0)
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
		End Try
	End Function

#End Region

End Module
