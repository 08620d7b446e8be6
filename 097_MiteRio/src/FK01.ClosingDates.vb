' Derives permission flags and several business dates from yyyyMMdd strings, date-range master
' rows and closing-day settings: fiscal closing date, processing date, monthly cut-off date and
' billing closing date. FK01_CalcMonSimYmd depends on FK01_CalcKessanYmd, which reads every master
' row through FK01_GetHanbInfoAll, and then clamps its result with FK01_ClipMonthEnd. Dates are
' compared as fixed-width strings, so inputs must be zero-padded yyyyMMdd, MMDD or DD parts for
' the ordering to hold. Failures return negative codes with blank or space-filled outputs, -255
' unless a specific code is set.
Imports System.Globalization

Partial Module FK01

#Region " 定数宣言 "


#End Region

#Region " 権限 "
    ''' <summary>
    ''' Each permission check ANDs one mask bit with the given value. Passing nothing, or -1, falls
    ''' back to the session value glngKyokaKbn. The result is true for any positive overlap with the
    ''' mask.
    ''' </summary>
    Public Function FK01_Kengen_CanDelete(Optional ByVal PO_KyokaVal As Integer = -1) As Boolean
        If PO_KyokaVal = -1 Then
            PO_KyokaVal = glngKyokaKbn
        End If
        FK01_Kengen_CanDelete = (PO_KyokaVal And GC_KENGEN_MASK_DELETE) > 0
    End Function

    Public Function FK01_Kengen_CanExport(Optional ByVal PO_KyokaVal As Integer = -1) As Boolean
        If PO_KyokaVal = -1 Then
            PO_KyokaVal = glngKyokaKbn
        End If
        FK01_Kengen_CanExport = (PO_KyokaVal And GC_KENGEN_MASK_EXPORT) > 0
    End Function

    Public Function FK01_Kengen_CanPrint(Optional ByVal PO_KyokaVal As Integer = -1) As Boolean
        If PO_KyokaVal = -1 Then
            PO_KyokaVal = glngKyokaKbn
        End If
        FK01_Kengen_CanPrint = (PO_KyokaVal And GC_KENGEN_MASK_PRINT) > 0
    End Function

    Public Function FK01_Kengen_CanExcel(Optional ByVal PO_KyokaVal As Integer = -1) As Boolean
        If PO_KyokaVal = -1 Then
            PO_KyokaVal = glngKyokaKbn
        End If
        FK01_Kengen_CanExcel = (PO_KyokaVal And GC_KENGEN_MASK_EXCEL) > 0
    End Function

    Public Function FK01_Kengen_CanSyokai(Optional ByVal PO_KyokaVal As Integer = -1) As Boolean
        If PO_KyokaVal = -1 Then
            PO_KyokaVal = glngKyokaKbn
        End If
        FK01_Kengen_CanSyokai = (PO_KyokaVal And GC_KENGEN_MASK_SYOKAI) > 0
    End Function
#End Region


    ''' <summary>
    ''' 決算年月日の取得
    ''' </summary>
    ''' <param name="PI_Ymd"></param>
    ''' <param name="PO_KessanYmd"></param>
    ''' <returns>0:正常、&lt;0:エラー
    '''     <para>  -100:返品システム未稼働年月日エラー</para></returns>
    Public Function FK01_CalcKessanYmd(ByVal PI_Ymd As String, ByRef PO_KessanYmd As String) As Integer

        ' Starts at -255, so a blank date, a failed load or an exception all return it. The
        ' blank-date exit leaves PO_KessanYmd empty.
        FK01_CalcKessanYmd = -255
        Dim rtn As Integer = -255
        Dim errMSG As String = ""
        Dim dsData As DataSet = Nothing

        Try
            PO_KessanYmd = ""

            If Trim$(Com06_99toDD(PI_Ymd)) = "" Then
                Exit Function
            End If

            dsData = New DataSet
            ' All master rows are loaded on every call. An empty table throws at the row lookup
            ' below, which is caught and reported, leaving -255.
            rtn = FK01_GetHanbInfoAll(dsData, errMSG)
            If rtn < 0 Then
                Exit Function
            End If

            'マスタ最終行の開始年月日が渡された年月日より大きい場合
            If CStr(dsData.Tables(0).Rows(dsData.Tables(0).Rows.Count - 1)("FROM_YMD")) > PI_Ymd Then
                ' String comparison of yyyyMMdd values. The last row is treated as the earliest
                ' period, so a date before its FROM_YMD cannot be resolved and gets -100.
                FK01_CalcKessanYmd = -100
                Exit Function
            End If

            Dim dtYmd As Date
            Dim dtKetsuYmd As Date
            Dim syouKetsuYmd As String

            ' A row whose inclusive FROM_YMD to TO_YMD range contains the date supplies SETL_YMD
            ' directly, and the first matching row wins.
            For i As Integer = 0 To dsData.Tables(0).Rows.Count - 1
                If CStr(dsData.Tables(0).Rows(i)("FROM_YMD")) <= PI_Ymd And
                                CStr(dsData.Tables(0).Rows(i)("TO_YMD")) >= PI_Ymd Then
                    PO_KessanYmd = CStr(dsData.Tables(0).Rows(i)("SETL_YMD"))
                    FK01_CalcKessanYmd = 0
                    Exit Function
                End If
            Next

            ' No range matched, so the closing date is extrapolated by whole years from the first
            ' row's SETL_YMD, which is treated as the latest known period.
            syouKetsuYmd = CStr(dsData.Tables(0).Rows(0)("SETL_YMD"))

            dtYmd = Com06_ToDate(Com06_DayFmt(PI_Ymd), DATESTR_TYPE.YMD)
            dtKetsuYmd = Com06_ToDate(Com06_DayFmt(Com06_99toDD(syouKetsuYmd)), DATESTR_TYPE.YMD)

            dtKetsuYmd = DateAdd(DateInterval.Year, 1, dtKetsuYmd)
            Dim dtFrom As DateTime = DateAdd(DateInterval.Year, -1, dtKetsuYmd)
            dtFrom = DateAdd(DateInterval.Day, 1, dtFrom)

            ' Steps the closing date forward a year at a time until it is on or after the date.
            ' For first row 20240331 and date 20260515, it starts at 20250331, then moves to
            ' 20260331 and then 20270331, which is returned.
            While dtYmd > dtKetsuYmd
                dtKetsuYmd = DateAdd(DateInterval.Year, 1, dtKetsuYmd)
                dtFrom = DateAdd(DateInterval.Year, 1, dtFrom)
            End While

            PO_KessanYmd = dtKetsuYmd.ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
            ' The computed date goes through Com06_DDto99, the counterpart of the Com06_99toDD
            ' call applied to the stored value above.
            PO_KessanYmd = Com06_DDto99(PO_KessanYmd)

            FK01_CalcKessanYmd = 0
        Catch ex As Exception
            Dim stk As New StackTrace
            Dim sf As StackFrame = stk.GetFrame(0)
            ' An exception fills errMSG. The Finally block shows any non-empty errMSG in a message
            ' box on every exit path, and the function still returns -255.
            errMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errMSG <> "" Then
                Call MessageBox.Show(errMSG, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' 処理年月作成（日付マスタの決算月度から作成）
    ''' </summary>
    ''' <param name="PI_Ym">処理年月（YYYYMM)</param>
    ''' <param name="PO_SyoriYmd">戻り値：処理年月日（YYYYMMDD）</param>
    ''' <returns>0:正常、&lt;0:エラー</returns>
    Public Function FK01_CalcSyoriYmd(ByVal PI_Ym As String, ByRef PO_SyoriYmd As String) As Integer

        FK01_CalcSyoriYmd = -255
        Dim dt As Date

        Try
            ' Output starts as eight spaces and is reset to spaces on exception, so callers get a
            ' fixed-width blank on failure.
            PO_SyoriYmd = Space(8)

            PI_Ym = Trim$(PI_Ym)

            ' Without the closing month-day setting the day cannot be chosen, so this returns
            ' -100.
            If gunyKESSAN_MD = "" Then
                FK01_CalcSyoriYmd = -100
                Exit Function
            End If

            ' Only six-character input is checked as a real month, and an invalid month exits with
            ' -255. Other lengths skip the check and rely on the exception handler if no date can
            ' be built.
            If Len(PI_Ym) = 6 Then
                If IsDate(Left$(PI_Ym, 4) & "/" & Mid$(PI_Ym, 5, 2) & "/01") = False Then Exit Function
            End If

            ' A trailing 99 means month end: the first of the next month minus one day, so 202402
            ' gives 20240229. Otherwise the setting's last two characters become the day, so
            ' 202404 with 0320 gives 20240420.
            If Right(gunyKESSAN_MD, 2) = "99" Then
                dt = DateAdd("m", 1, Left$(PI_Ym, 4) & "/" & Mid(PI_Ym, 5, 2) & "/01")
                PO_SyoriYmd = DateAdd("d", -1, dt).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
            Else
                PO_SyoriYmd = PI_Ym & Right(gunyKESSAN_MD, 2)
            End If

            FK01_CalcSyoriYmd = 0
        Catch ex As Exception
            PO_SyoriYmd = Space(8)
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' 日付より月度末日を得る
    ''' </summary>
    ''' <param name="PI_Ymd">YYYYMMDD：主に伝票日付</param>
    ''' <param name="PO_MonSimYmd">戻り値：月度締日(YYYYMMdd）</param>
    ''' <returns>0:正常、&lt;0:エラー</returns>
    Public Function FK01_CalcMonSimYmd(ByVal PI_Ymd As String, ByRef PO_MonSimYmd As String) As Integer

        FK01_CalcMonSimYmd = -255

        Dim rtn As Integer = -255

        Dim strKessanYmd As String = ""
        Dim yokutsuki As String = ""            '翌月月度（MMDD)

        Try
            PO_MonSimYmd = Space(8)

            '決算年月日の取得
            rtn = FK01_CalcKessanYmd(PI_Ymd, strKessanYmd)
            ' Any failure from FK01_CalcKessanYmd, including its -255, is reported here as -100.
            If rtn <> 0 Then
                FK01_CalcMonSimYmd = -100
                Exit Function
            End If

            '閏年対応
            yokutsuki = Com06_99toDD(PI_Ymd)
            ' A blank conversion result exits with -255 and eight spaces.
            If Trim$(yokutsuki) = "" Then Exit Function

            '日が決算日以下なら当月の締日、超えていれば翌月の締日
            If Right$(yokutsuki, 2) <= Right$(strKessanYmd, 2) Then
                ' Days are compared as two-character strings. With closing date 20250320, 20250415
                ' gives 20250420, while 20250425 rolls to the next month, 20250520. A closing day
                ' stored as 99 compares above every day, so the result keeps 99.
                PO_MonSimYmd = Left$(yokutsuki, 6) & Right$(strKessanYmd, 2)
            Else
                ' The next month is taken from the first of the month so AddMonths cannot shift
                ' the day, and the closing day is appended afterwards.
                PO_MonSimYmd = Com06_ToDate(yokutsuki.Substring(0, 6) & "01", DATESTR_TYPE.YMD).AddMonths(1) _
                                    .ToString("yyyyMM", DateTimeFormatInfo.InvariantInfo) & Right$(strKessanYmd, 2)
            End If

            ' A closing day past this month's length is clipped, so 20250431 becomes 20250430.
            PO_MonSimYmd = FK01_ClipMonthEnd(PO_MonSimYmd)

            FK01_CalcMonSimYmd = 0

        Catch ex As Exception
            PO_MonSimYmd = Space(8)
        End Try
    End Function


    ''' <summary>
    ''' Clamps the day part of a yyyyMMdd string to the month's last day, so 20250231 becomes
    ''' 20250228, and valid days pass unchanged. Non-numeric year or month characters make CInt
    ''' throw to the caller.
    ''' </summary>
    Private Function FK01_ClipMonthEnd(ByVal PI_Ymd As String) As String
        ' Day 99 (month end) stays as it is: the closing dates are kept in that form (C02_HANB_NDO).
        If Right$(PI_Ymd, 2) = "99" Then Return PI_Ymd
        Dim lastDD As Integer = Date.DaysInMonth(CInt(Left$(PI_Ymd, 4)), CInt(Mid$(PI_Ymd, 5, 2)))
        If CInt(Right$(PI_Ymd, 2)) > lastDD Then
            Return Left$(PI_Ymd, 6) & lastDD.ToString("00", CultureInfo.InvariantCulture)
        End If
        Return PI_Ymd
    End Function

    ''' <summary>
    ''' 伝票日付より締年月日を得る
    ''' </summary>
    ''' <param name="PI_DenYmd">YYYYMMDD：伝票日付</param>
    ''' <param name="PI_SimeType">締切区分</param>
    ''' <param name="PI_SimeDD">締日 PI_SimeDD(1)～(3)</param>
    ''' <param name="PI_KetMMDD">決算月日(MMDD) PI_KetMMDD(0),(1)</param>
    ''' <param name="PO_SimeYmd">戻り値：締年月日(YYYYMMdd）</param>
    ''' <returns>0:正常、&lt;0:エラー</returns>
    Public Function FK01_CalcSimeYmd(ByVal PI_DenYmd As String _
                            , ByRef PI_SimeType As genmSimeType _
                            , ByRef PI_SimeDD() As String _
                            , ByRef PI_KetMMDD() As String _
                            , ByRef PO_SimeYmd As String) As Integer

        ' PI_SimeDD is read at indexes 1 to 3 and PI_KetMMDD at 0 and 1, so both arrays must be at
        ' least that long. Day strings are compared as text and must be two characters.
        FK01_CalcSimeYmd = -255

        Dim strWork As String
        Dim strYM As String
        Dim strDD As String
        Dim strYobi As String
        Dim lngSimeDD As Integer
        Dim lngWork As Integer
        Dim KetsuYmd(1) As String

        Try
            PO_SimeYmd = Space(8)

            If Len(PI_DenYmd) = 8 Then
                ' Format turns 20250415 into 2025/04/15, from which the year-month and day are
                ' cut. An impossible date leaves the Try early, and a length other than 8 exits
                ' directly; both return -255 with eight spaces.
                strWork = Format(CInt(PI_DenYmd), "####/##/##")
                If IsDate(strWork) = False Then Exit Try
            Else
                Exit Function
            End If

            strYM = Left$(strWork, 7)
            strDD = Right$(strWork, 2)

            ' Weekday counts from Sunday, so values 1 to 7 map to the kanji day names passed to
            ' the weekly-gap lookup.
            Select Case Weekday(Com06_ToDate(strWork, Com06.DATESTR_TYPE.SLASH_YMD), Microsoft.VisualBasic.FirstDayOfWeek.Sunday)
                Case 1
                    strYobi = "日"
                Case 2
                    strYobi = "月"
                Case 3
                    strYobi = "火"
                Case 4
                    strYobi = "水"
                Case 5
                    strYobi = "木"
                Case 6
                    strYobi = "金"
                Case Else
                    strYobi = "土"
            End Select

            Select Case PI_SimeType
                Case genmSimeType.Syu       '週締
                    ' Weekly closing adds the day offset returned for the slip's weekday and the
                    ' configured weekday in PI_SimeDD(1).
                    lngSimeDD = FK01_GetDateGap_Youbi_and_YoubiNo(strYobi, PI_SimeDD(1))
                    PO_SimeYmd = Com06_ToDate(strWork, Com06.DATESTR_TYPE.SLASH_YMD).AddDays(lngSimeDD) _
                                    .ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)

                Case genmSimeType.Tudo      '都度

                    PO_SimeYmd = PI_DenYmd

                Case Else                   '締日指定
                    lngSimeDD = 0
                    ' The first of the three closing days that is on or after the slip day is
                    ' used, so they must be in ascending order. With days 10, 20, 99 and slip
                    ' 20250415, the result is 20250420.
                    For lngWork = 1 To 3
                        If strDD <= PI_SimeDD(lngWork) Then
                            lngSimeDD = lngWork
                            Exit For
                        End If
                    Next

                    If lngSimeDD > 0 Then
                        PO_SimeYmd = Left$(PI_DenYmd, 6) & PI_SimeDD(lngSimeDD)
                        PO_SimeYmd = Com06_99toDD(PO_SimeYmd)
                    Else
                        ' No closing day fits this month, so the first closing day of the next
                        ' month is used. Slip 20250425 with days 10, 20, 20 gives 2025/04/10 plus
                        ' one month, which is 20250510.
                        PO_SimeYmd = strYM & "/" & PI_SimeDD(1)
                        PO_SimeYmd = Com06_ToDate(PO_SimeYmd, Com06.DATESTR_TYPE.SLASH_YMD).AddMonths(1) _
                                        .ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
                        lngSimeDD = 1
                    End If
            End Select

            ' Each non-blank fiscal MMDD becomes its next date on or after the slip. MMDD 0331
            ' gives 20260331 for slip 20251215, and 20250331 for slip 20250325.
            For lngWork = 0 To 1
                If Trim$(PI_KetMMDD(lngWork)) <> "" Then
                    If Right$(PI_DenYmd, 4) <= PI_KetMMDD(lngWork) Then
                        KetsuYmd(lngWork) = Left$(PI_DenYmd, 4) & PI_KetMMDD(lngWork)
                    Else
                        KetsuYmd(lngWork) = CInt(Left$(PI_DenYmd, 4)) + 1 & PI_KetMMDD(lngWork)
                    End If
                    KetsuYmd(lngWork) = Com06_99toDD(KetsuYmd(lngWork))
                Else
                    KetsuYmd(lngWork) = Space(8)
                End If
            Next

            Select Case PI_SimeType
                Case genmSimeType.Tudo      '都度
                    'なにもしない
                Case Else
                    ' A fiscal closing date falling between the slip date and the computed closing
                    ' date replaces the computed date. Slip 20250325 with computed 20250410 and
                    ' fiscal 20250331 gives 20250331, and per-transaction closing keeps the slip
                    ' date.
                    For lngWork = 0 To 1
                        If Trim$(KetsuYmd(lngWork)) <> "" AndAlso
                            (PI_DenYmd <= KetsuYmd(lngWork) And KetsuYmd(lngWork) < PO_SimeYmd) Then
                            PO_SimeYmd = KetsuYmd(lngWork)
                            Exit For
                        End If
                    Next
            End Select

            FK01_CalcSimeYmd = 0
        Catch ex As Exception
            ' Any exception, such as a non-numeric day setting, leaves eight spaces and -255.
            PO_SimeYmd = Space(8)
        End Try
    End Function

End Module
