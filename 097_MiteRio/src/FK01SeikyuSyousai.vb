' Turns a billing closing date and collection settings into an expected payment date, checks that
' a proposed closing date fits a customer's closing-day settings, and converts between weekday
' names, weekday codes and day offsets. Dates travel as yyyyMMdd strings and are converted with
' the Com06 helpers. The two public functions report 0 on success and a negative code on failure,
' and pass their results back through ByRef outputs. FK01_CheckSimeYmd tries the configured
' closing days first and the two fiscal closing month-days only after that, so a date matching
' both gets the regular collection code. The weekday helpers are lookup tables that use the same
' 91-onward weekday codes (91 is Monday) as the weekly branch of the check.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Partial Public Module FK01

    ' データセットに取得した値で計算する関数群

    '--------------------------------------------------------------------------
    '請求締日、請求額から入金予定日を計算する
    '--------------------------------------------------------------------------
    Public Function FK01_CalcYoteiYmd( _
            ByVal PI_SimeYmd As String, _
            ByVal PI_KaisyuMon As Integer, _
            ByVal PI_KaisyuDay As Integer, _
            ByRef PO_KaisyuYmd As String) _
        As Integer

        ' Starts at -255 and becomes 0 only after the date is built, so any exception (for example
        ' CInt failing on a non-numeric PI_SimeYmd) leaves the failure code while the catch blanks
        ' the output. PI_KaisyuMon is the number of months after the closing month, and
        ' PI_KaisyuDay is the day in that month; 0 means the closing day is reused.
        FK01_CalcYoteiYmd = -255

        Try

            ' Cleared first so a failure never leaves an earlier caller value in the output.
            PO_KaisyuYmd = ""

            '入金方法が設定されていないなら
            If PI_KaisyuMon = 0 And PI_KaisyuDay = 0 Then

                '結果として請求締日を返す
                PO_KaisyuYmd = PI_SimeYmd

            Else

                '取引開始年月のテキストを翌月に設定
                Dim w_Date As Date = Com06_ToDate(Left(Format(CInt(PI_SimeYmd), "####/##/##"), 8) + "01", Com06.DATESTR_TYPE.SLASH_YMD)
                ' The date is pinned to day 01 before AddMonths so the shift never lands on an
                ' impossible day. For example "20240131" formats to "2024/01/31", keeps
                ' "2024/01/", becomes 2024/01/01, and with PI_KaisyuMon 1 moves to 2024/02/01.
                w_Date = w_Date.AddMonths(PI_KaisyuMon)

                '入金日付を計算する
                If PI_KaisyuDay = 0 Then

                    ' With no collection day, the closing day digits are carried into the target
                    ' month. For example, closing "20240131" with one month gives "20240231"
                    ' before the validity loop below.
                    PO_KaisyuYmd = Com06_99toDD(w_Date.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) + PI_SimeYmd.Substring(6, 2))

                    Dim w_SimeDay As Integer = CInt(PI_SimeYmd.Substring(6, 2))
                    ' Steps the day back one at a time until Com06_DayFmt produces something
                    ' IsDate accepts, so "20240231" goes to 30 and then 29, ending at "20240229"
                    ' in a leap year. Each retry is rebuilt from the shifted month and the
                    ' decremented counter, which starts from the input's own day digits.
                    Do While IsDate(Com06_DayFmt(PO_KaisyuYmd)) = False

                        '入金日が日付でない場合は入金日を一つずらす
                        w_SimeDay = w_SimeDay - 1
                        ' The rebuilt candidate is not passed through Com06_99toDD here; that
                        ' happens once more after the If, on every branch.
                        PO_KaisyuYmd = w_Date.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) + w_SimeDay.ToString("00")
                    Loop

                Else

                    '正しい日付が入っているならそのまま返す
                    '入金方法の設定時に入力チェックをしているため、チェックは行わない
                    PO_KaisyuYmd = w_Date.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) + Format(PI_KaisyuDay, "00")
                End If
            End If

            '入金日を返す。後で入金日をチェックする
            PO_KaisyuYmd = Com06_99toDD(PO_KaisyuYmd)

            ' Reached on every branch, including the one that simply returns the closing date,
            ' after the final Com06_99toDD pass. For example, "20240115" with 2 months and day 10
            ' gives "20240310"; the explicit day is not checked, because the settings were
            ' validated when entered.
            FK01_CalcYoteiYmd = 0

        Catch exc As Exception
            ' Callers get an empty date together with -255 when anything inside the Try throws.
            PO_KaisyuYmd = ""
        End Try

    End Function

    '------------------------------------------------------------------------------------------
    '締日が締日の設定に合っているかを確認し、回収コードと回収名を返す
    '------------------------------------------------------------------------------------------
    Public Function FK01_CheckSimeYmd( _
            ByVal PI_SimeYmd As String, _
            ByVal PI_ChkArgs As gtypSimeYmdChkArgs, _
            ByRef PO_KaisyuCd As String, _
            ByRef PO_KaisyuNm As String, _
            ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when the date fits a setting, -100 with a user message when it is a real date
        ' that fits none, and -255 when it is not a date or an exception occurs. The outputs are
        ' blanked first so no stale code or name survives a failure.
        FK01_CheckSimeYmd = -255

        Try
            PO_ErrMsg = ""

            PO_KaisyuCd = ""
            PO_KaisyuNm = ""

            Dim w_Ymd As String
            Dim w_Md As String

            Dim w_YoubiName As String = ""

            Dim w_DayOfWeek As System.DayOfWeek
            Dim w_DateObj As DateTime

            ' Set by whichever branch matches; it gates both the fiscal-date fallback and the
            ' error message.
            Dim w_SimeFound As Boolean = False             '締日が見つかったか?

            '数値でない場合
            If IsNumeric(PI_SimeYmd) = False Then
                ' Both format checks return -255 with the same message, so a non-numeric string
                ' and an impossible date look the same to the caller.
                PO_ErrMsg = "指定された締日は日付として解釈できません。"
                Return -255
            End If

            '日付形式の例外チェック
            If Com06.Com06_CheckYmd(PI_SimeYmd) < 0 Then
                PO_ErrMsg = "指定された締日は日付として解釈できません。"
                Return -255
            End If

            ' The same input is used in two forms. The Com06_99toDD form becomes the DateTime used
            ' for the weekday test. The Com06_DDto99 form supplies the day and month-day digits
            ' compared with the stored settings, so those settings are matched in that converted
            ' form.
            w_Ymd = Com06_99toDD(PI_SimeYmd)
            w_Md = Com06_DDto99(PI_SimeYmd)

            ' Only the weekly branch reads this DateTime, through its DayOfWeek.
            w_DateObj = Com06_ToDate(w_Ymd, Com06.DATESTR_TYPE.YMD)


            '----------------------------------------------
            '締日区分による処理
            Select Case PI_ChkArgs.SIME_TYPE

                Case FKDef.genmSimeType.Syu   '週締日
                    ' Weekly closing reads its weekday code from slot 1 of SIME_YMD. Codes 91 to
                    ' 96 are Monday to Saturday, and any other value is treated as Sunday. The
                    ' Japanese weekday name is kept for the error message.
                    Select Case PI_ChkArgs.SIME_YMD(1)
                        Case "91"
                            w_DayOfWeek = DayOfWeek.Monday
                            w_YoubiName = "月曜"
                        Case "92"
                            w_DayOfWeek = DayOfWeek.Tuesday
                            w_YoubiName = "火曜"
                        Case "93"
                            w_DayOfWeek = DayOfWeek.Wednesday
                            w_YoubiName = "水曜"
                        Case "94"
                            w_DayOfWeek = DayOfWeek.Thursday
                            w_YoubiName = "木曜"
                        Case "95"
                            w_DayOfWeek = DayOfWeek.Friday
                            w_YoubiName = "金曜"
                        Case "96"
                            w_DayOfWeek = DayOfWeek.Saturday
                            w_YoubiName = "土曜"
                        Case Else   '日曜
                            w_DayOfWeek = DayOfWeek.Sunday
                            w_YoubiName = "日曜"
                    End Select

                    ' Only an exact weekday match counts, and the weekly code and name also come
                    ' from slot 1.
                    If w_DateObj.DayOfWeek = w_DayOfWeek Then
                        PO_KaisyuCd = PI_ChkArgs.KAISYU_CD(1)
                        PO_KaisyuNm = PI_ChkArgs.KAISYU_NM(1)
                        w_SimeFound = True
                    End If

                ' For this closing type any valid date is accepted, and the slot-0 code and name
                ' are returned without comparing the day.
                Case FKDef.genmSimeType.Tudo  '月締日の場合
                    PO_KaisyuCd = PI_ChkArgs.KAISYU_CD(0)
                    PO_KaisyuNm = PI_ChkArgs.KAISYU_NM(0)
                    w_SimeFound = True

                Case Else '月の間に締日がある場合
                    ' Up to three closing days sit in slots 1 to 3, and the first whose two digits
                    ' equal the day part of w_Md wins. For example, settings "10","20","99" and a
                    ' date whose day digits are "20" return the slot-2 code and name.
                    For i As Integer = 1 To 3

                        If w_Md.Substring(6, 2) = PI_ChkArgs.SIME_YMD(i) Then
                            PO_KaisyuCd = PI_ChkArgs.KAISYU_CD(i)
                            PO_KaisyuNm = PI_ChkArgs.KAISYU_NM(i)
                            w_SimeFound = True
                            Exit For
                        End If
                    Next
            End Select

            '発見していないなら決算日をチェック
            If w_SimeFound = False Then

                ' Falls back to the two fiscal closing dates, compared as MMdd (characters 5 to 8
                ' of w_Md), with their own code and name arrays. For example, KET_MD(0) = "0930"
                ' accepts a September 30 date in any year.
                For i As Integer = 0 To 1
                    If w_Md.Substring(4, 4) = PI_ChkArgs.KET_MD(i) Then

                        PO_KaisyuCd = PI_ChkArgs.KET_KAISYU_CD(i)
                        PO_KaisyuNm = PI_ChkArgs.KET_KAISYU_NM(i)

                        w_SimeFound = True
                        Exit For
                    End If
                Next
            End If

            '発見できないならエラー
            If w_SimeFound = False Then

                ' The message lists what would have been accepted: weekly types name the required
                ' weekday, and other types join the configured days.
                Select Case PI_ChkArgs.SIME_TYPE

                    Case FKDef.genmSimeType.Syu   '週締日
                        PO_ErrMsg = "請求(支払)締日は" & w_YoubiName & "を指定してください。" & vbCrLf & vbCrLf _
                                & "中間決算日、本決算日を設定している場合は中間決算日、本決算日も指定できます。"
                    Case Else
                        ' Slot 1 is always included, slots 2 and 3 are appended only when not
                        ' "00", and every "99" is then shown as 月末. For example "15","99","00"
                        ' builds "15日または99", which becomes "15日または月末", and the final text asks for
                        ' "15日または月末日".
                        PO_ErrMsg = PI_ChkArgs.SIME_YMD(1)

                        For i As Integer = 2 To 3
                            If PI_ChkArgs.SIME_YMD(i) <> "00" Then
                                PO_ErrMsg = PO_ErrMsg & "日または" & PI_ChkArgs.SIME_YMD(i)
                            End If
                        Next

                        'テキストを変換する
                        PO_ErrMsg = PO_ErrMsg.Replace("99", "月末")

                        ' Both closing-type messages add a note that the interim and final fiscal
                        ' dates are also accepted, matching the fallback above.
                        PO_ErrMsg = "請求(支払)締日は" & PO_ErrMsg & "日を指定してください。" & vbCrLf & vbCrLf _
                                & "中間決算日、本決算日を設定している場合は中間決算日、本決算日も指定できます。"

                End Select

                ' -100 separates a valid date that matches no setting from the -255 parse and
                ' exception failures.
                Return -100
            End If


            FK01_CheckSimeYmd = 0

        Catch exc As Exception
            ' Frame 0 of a new StackTrace is this method, so the message shows the exception text
            ' followed by this module and FK01_CheckSimeYmd. The return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exc.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try
    End Function

    ' データセットに取得した値で計算する関数群

    Private Function FK01_GetDateGap_Youbi_and_Youbi( _
            ByVal PI_KijyunYoubi As String, _
            ByVal PI_TargetYoubi As String) _
        As Integer

        ' Returns the number of days to move forward from weekday PI_KijyunYoubi to the next
        ' PI_TargetYoubi, from 0 to 6, with both given as single-kanji weekday names. For example,
        ' base 火 and target 月 gives 6. A name outside the seven yields 0, the same as for
        ' identical days.
        Dim ret As Integer = 0

        Try

            FK01_GetDateGap_Youbi_and_Youbi = 0

            Select Case PI_TargetYoubi
                Case "月"
                    Select Case PI_KijyunYoubi
                        Case "月"
                            FK01_GetDateGap_Youbi_and_Youbi = 0
                        Case "火"
                            FK01_GetDateGap_Youbi_and_Youbi = 6
                        Case "水"
                            FK01_GetDateGap_Youbi_and_Youbi = 5
                        Case "木"
                            FK01_GetDateGap_Youbi_and_Youbi = 4
                        Case "金"
                            FK01_GetDateGap_Youbi_and_Youbi = 3
                        Case "土"
                            FK01_GetDateGap_Youbi_and_Youbi = 2
                        Case "日"
                            FK01_GetDateGap_Youbi_and_Youbi = 1
                    End Select
                Case "火"
                    Select Case PI_KijyunYoubi
                        Case "月"
                            FK01_GetDateGap_Youbi_and_Youbi = 1
                        Case "火"
                            FK01_GetDateGap_Youbi_and_Youbi = 0
                        Case "水"
                            FK01_GetDateGap_Youbi_and_Youbi = 6
                        Case "木"
                            FK01_GetDateGap_Youbi_and_Youbi = 5
                        Case "金"
                            FK01_GetDateGap_Youbi_and_Youbi = 4
                        Case "土"
                            FK01_GetDateGap_Youbi_and_Youbi = 3
                        Case "日"
                            FK01_GetDateGap_Youbi_and_Youbi = 2
                    End Select
                Case "水"
                    Select Case PI_KijyunYoubi
                        Case "月"
                            FK01_GetDateGap_Youbi_and_Youbi = 2
                        Case "火"
                            FK01_GetDateGap_Youbi_and_Youbi = 1
                        Case "水"
                            FK01_GetDateGap_Youbi_and_Youbi = 0
                        Case "木"
                            FK01_GetDateGap_Youbi_and_Youbi = 6
                        Case "金"
                            FK01_GetDateGap_Youbi_and_Youbi = 5
                        Case "土"
                            FK01_GetDateGap_Youbi_and_Youbi = 4
                        Case "日"
                            FK01_GetDateGap_Youbi_and_Youbi = 3
                    End Select
                Case "木"
                    Select Case PI_KijyunYoubi
                        Case "月"
                            FK01_GetDateGap_Youbi_and_Youbi = 3
                        Case "火"
                            FK01_GetDateGap_Youbi_and_Youbi = 2
                        Case "水"
                            FK01_GetDateGap_Youbi_and_Youbi = 1
                        Case "木"
                            FK01_GetDateGap_Youbi_and_Youbi = 0
                        Case "金"
                            FK01_GetDateGap_Youbi_and_Youbi = 6
                        Case "土"
                            FK01_GetDateGap_Youbi_and_Youbi = 5
                        Case "日"
                            FK01_GetDateGap_Youbi_and_Youbi = 4
                    End Select
                Case "金"
                    Select Case PI_KijyunYoubi
                        Case "月"
                            FK01_GetDateGap_Youbi_and_Youbi = 4
                        Case "火"
                            FK01_GetDateGap_Youbi_and_Youbi = 3
                        Case "水"
                            FK01_GetDateGap_Youbi_and_Youbi = 2
                        Case "木"
                            FK01_GetDateGap_Youbi_and_Youbi = 1
                        Case "金"
                            FK01_GetDateGap_Youbi_and_Youbi = 0
                        Case "土"
                            FK01_GetDateGap_Youbi_and_Youbi = 6
                        Case "日"
                            FK01_GetDateGap_Youbi_and_Youbi = 5
                    End Select
                Case "土"
                    Select Case PI_KijyunYoubi
                        Case "月"
                            FK01_GetDateGap_Youbi_and_Youbi = 5
                        Case "火"
                            FK01_GetDateGap_Youbi_and_Youbi = 4
                        Case "水"
                            FK01_GetDateGap_Youbi_and_Youbi = 3
                        Case "木"
                            FK01_GetDateGap_Youbi_and_Youbi = 2
                        Case "金"
                            FK01_GetDateGap_Youbi_and_Youbi = 1
                        Case "土"
                            FK01_GetDateGap_Youbi_and_Youbi = 0
                        Case "日"
                            FK01_GetDateGap_Youbi_and_Youbi = 6
                    End Select
                Case "日"
                    Select Case PI_KijyunYoubi
                        Case "月"
                            FK01_GetDateGap_Youbi_and_Youbi = 6
                        Case "火"
                            FK01_GetDateGap_Youbi_and_Youbi = 5
                        Case "水"
                            FK01_GetDateGap_Youbi_and_Youbi = 4
                        Case "木"
                            FK01_GetDateGap_Youbi_and_Youbi = 3
                        Case "金"
                            FK01_GetDateGap_Youbi_and_Youbi = 2
                        Case "土"
                            FK01_GetDateGap_Youbi_and_Youbi = 1
                        Case "日"
                            FK01_GetDateGap_Youbi_and_Youbi = 0
                    End Select
            End Select

            ' ret takes the table value only here, so an exception during the lookup returns 0.
            ret = FK01_GetDateGap_Youbi_and_Youbi

        Catch ex As Exception

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Gives the weekday name reached by moving PI_AddDays days forward from the weekday coded in
    ''' PI_KijyunYoubiNo (91 is Monday through 97 is Sunday). For example, "95" with 10 days gives
    ''' 10 Mod 7 = 3, and three days after Friday is 月. An unknown code returns an empty string. A
    ''' negative PI_AddDays does too, because VB's Mod keeps the sign and no negative case exists.
    ''' </summary>
    Private Function FK01_GetYoubi_YoubiNo_and_DateGap( _
            ByVal PI_KijyunYoubiNo As String, _
            ByVal PI_AddDays As Integer) _
        As String

        Dim ret As String = ""

        Try

            FK01_GetYoubi_YoubiNo_and_DateGap = ""

            Select Case PI_KijyunYoubiNo
                Case "91"
                    Select Case PI_AddDays Mod 7
                        Case 0
                            FK01_GetYoubi_YoubiNo_and_DateGap = "月"
                        Case 1
                            FK01_GetYoubi_YoubiNo_and_DateGap = "火"
                        Case 2
                            FK01_GetYoubi_YoubiNo_and_DateGap = "水"
                        Case 3
                            FK01_GetYoubi_YoubiNo_and_DateGap = "木"
                        Case 4
                            FK01_GetYoubi_YoubiNo_and_DateGap = "金"
                        Case 5
                            FK01_GetYoubi_YoubiNo_and_DateGap = "土"
                        Case 6
                            FK01_GetYoubi_YoubiNo_and_DateGap = "日"
                    End Select
                Case "92"
                    Select Case PI_AddDays Mod 7
                        Case 0
                            FK01_GetYoubi_YoubiNo_and_DateGap = "火"
                        Case 1
                            FK01_GetYoubi_YoubiNo_and_DateGap = "水"
                        Case 2
                            FK01_GetYoubi_YoubiNo_and_DateGap = "木"
                        Case 3
                            FK01_GetYoubi_YoubiNo_and_DateGap = "金"
                        Case 4
                            FK01_GetYoubi_YoubiNo_and_DateGap = "土"
                        Case 5
                            FK01_GetYoubi_YoubiNo_and_DateGap = "日"
                        Case 6
                            FK01_GetYoubi_YoubiNo_and_DateGap = "月"
                    End Select
                Case "93"
                    Select Case PI_AddDays Mod 7
                        Case 0
                            FK01_GetYoubi_YoubiNo_and_DateGap = "水"
                        Case 1
                            FK01_GetYoubi_YoubiNo_and_DateGap = "木"
                        Case 2
                            FK01_GetYoubi_YoubiNo_and_DateGap = "金"
                        Case 3
                            FK01_GetYoubi_YoubiNo_and_DateGap = "土"
                        Case 4
                            FK01_GetYoubi_YoubiNo_and_DateGap = "日"
                        Case 5
                            FK01_GetYoubi_YoubiNo_and_DateGap = "月"
                        Case 6
                            FK01_GetYoubi_YoubiNo_and_DateGap = "火"
                    End Select
                Case "94"
                    Select Case PI_AddDays Mod 7
                        Case 0
                            FK01_GetYoubi_YoubiNo_and_DateGap = "木"
                        Case 1
                            FK01_GetYoubi_YoubiNo_and_DateGap = "金"
                        Case 2
                            FK01_GetYoubi_YoubiNo_and_DateGap = "土"
                        Case 3
                            FK01_GetYoubi_YoubiNo_and_DateGap = "日"
                        Case 4
                            FK01_GetYoubi_YoubiNo_and_DateGap = "月"
                        Case 5
                            FK01_GetYoubi_YoubiNo_and_DateGap = "火"
                        Case 6
                            FK01_GetYoubi_YoubiNo_and_DateGap = "水"
                    End Select
                Case "95"
                    Select Case PI_AddDays Mod 7
                        Case 0
                            FK01_GetYoubi_YoubiNo_and_DateGap = "金"
                        Case 1
                            FK01_GetYoubi_YoubiNo_and_DateGap = "土"
                        Case 2
                            FK01_GetYoubi_YoubiNo_and_DateGap = "日"
                        Case 3
                            FK01_GetYoubi_YoubiNo_and_DateGap = "月"
                        Case 4
                            FK01_GetYoubi_YoubiNo_and_DateGap = "火"
                        Case 5
                            FK01_GetYoubi_YoubiNo_and_DateGap = "水"
                        Case 6
                            FK01_GetYoubi_YoubiNo_and_DateGap = "木"
                    End Select
                Case "96"
                    Select Case PI_AddDays Mod 7
                        Case 0
                            FK01_GetYoubi_YoubiNo_and_DateGap = "土"
                        Case 1
                            FK01_GetYoubi_YoubiNo_and_DateGap = "日"
                        Case 2
                            FK01_GetYoubi_YoubiNo_and_DateGap = "月"
                        Case 3
                            FK01_GetYoubi_YoubiNo_and_DateGap = "火"
                        Case 4
                            FK01_GetYoubi_YoubiNo_and_DateGap = "水"
                        Case 5
                            FK01_GetYoubi_YoubiNo_and_DateGap = "木"
                        Case 6
                            FK01_GetYoubi_YoubiNo_and_DateGap = "金"
                    End Select
                Case "97"
                    Select Case PI_AddDays Mod 7
                        Case 0
                            FK01_GetYoubi_YoubiNo_and_DateGap = "日"
                        Case 1
                            FK01_GetYoubi_YoubiNo_and_DateGap = "月"
                        Case 2
                            FK01_GetYoubi_YoubiNo_and_DateGap = "火"
                        Case 3
                            FK01_GetYoubi_YoubiNo_and_DateGap = "水"
                        Case 4
                            FK01_GetYoubi_YoubiNo_and_DateGap = "木"
                        Case 5
                            FK01_GetYoubi_YoubiNo_and_DateGap = "金"
                        Case 6
                            FK01_GetYoubi_YoubiNo_and_DateGap = "土"
                    End Select
            End Select

            ' Same pattern as above: an exception before this copy returns the empty string.
            ret = FK01_GetYoubi_YoubiNo_and_DateGap

        Catch ex As Exception

        End Try

        Return ret

    End Function

End Module
