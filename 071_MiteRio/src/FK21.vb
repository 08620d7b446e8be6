' Computes rental-period day and month counts from start and end date strings, and counts how many
' entries of an ascending off-date list fall within a range. CalcNobeNissu, CalcYoteiNissu,
' CalcNissu_With_OffYmd and CalcNissu_TukigimeKotei each zero their outputs, normalise both dates
' through ToYMDFormat and take the inclusive day span with DateDiff. Except for CalcNobeNissu,
' they then split that span into whole months and leftover days. CalcNissu_With_OffYmd also calls
' Get_OffNissu to take off days out of the span. ShowSansyo loads the shared m_SansyoInfo
' structure with the range and list, and hands back the list and day count only when its
' IsOkClicked flag is set. ShowSansyo and every calculation routine catch their own exceptions and
' report them in a message box instead of rethrowing, so callers see only the zeroed or partly set
' outputs.
Option Strict Off
Option Explicit On

Public Module FK21
    Private Const C_MODULE_NAME As String = "FK21"
    ''' <summary>
    ''' Module-wide state shared by every caller of ShowSansyo. Each call resets it through
    ''' Initialize before filling it, so values from an earlier call do not survive.
    ''' </summary>
    Public m_SansyoInfo As gtypFK21Info

    ''' <summary>
    ''' Holds the input range, the off-date list and the result of one ShowSansyo call. A fresh
    ''' instance has a Nothing list until Initialize runs.
    ''' </summary>
    Public Structure gtypFK21Info

        ''' <summary>
        ''' Search mode. ShowSansyo always sets Normal.
        ''' </summary>
        Public ShowType As genmFK21ShowType

        Public START_YMD As String

        Public END_YMD As String

        ''' <summary>
        ''' Gates ShowSansyo's result: only when True are OFF_YMD_Lst and NISSU copied back and 0
        ''' returned.
        ''' </summary>
        Public IsOkClicked As Boolean

        ''' <summary>
        ''' Off dates as strings. ShowSansyo stores the caller's list reference here, so both sides
        ''' see the same list object.
        ''' </summary>
        Public OFF_YMD_Lst As List(Of String)

        ''' <summary>
        ''' Day count returned through ShowSansyo's PO_Nissu when IsOkClicked is True.
        ''' </summary>
        Public NISSU As Decimal

        ''' <summary>
        ''' Puts every field back to its empty state: Normal, blank dates, False, a new empty list
        ''' and 0.
        ''' </summary>
        Public Sub Initialize()
            ShowType = genmFK21ShowType.Normal

            START_YMD = ""

            END_YMD = ""

            IsOkClicked = False
            OFF_YMD_Lst = New List(Of String)
            OFF_YMD_Lst.Clear()

            NISSU = 0
        End Sub
    End Structure

    Public Enum genmFK21ShowType
        Normal

        All
    End Enum

    ' ******************************************************************************
    ' * FK21 の参照情報を設定する Public 関数。
    ' * OK が押されていれば、オフ年月日リストと日数を返して 0 を返す。
    ' ******************************************************************************
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, ByVal PI_StartYmd As String _
        , ByVal PI_EndYmd As String, ByRef P_OffYmdLst As List(Of String), ByRef PO_Nissu As Decimal) As Integer
        ' -255 is returned only if an exception occurs before either branch below assigns 0 or
        ' 100.
        Dim mSts As Integer = -255 ' 関数の戻り値に代入する変数
        Dim mErrMsg As String = ""

        Try
            With m_SansyoInfo
                ' Reset first so no flag or list from a previous call leaks into this one; the
                ' fields set after it override the blanks.
                Call .Initialize()

                '検索方法の設定
                .ShowType = genmFK21ShowType.Normal

                .START_YMD = PI_StartYmd
                .END_YMD = PI_EndYmd
                .OFF_YMD_Lst = P_OffYmdLst

            End With
            ' 0 means the list and day count were written to the ByRef outputs; 100 means they
            ' were left untouched.
            If m_SansyoInfo.IsOkClicked Then
                P_OffYmdLst = m_SansyoInfo.OFF_YMD_Lst
                PO_Nissu = m_SansyoInfo.NISSU
                mSts = 0
            Else
                mSts = 100
            End If

        Catch exp As Exception
            ' GetFrame(0) of a trace taken here is this method's own frame, so the message carries
            ' the exception text, the declaring module and the method name. The Finally block
            ' shows it with the module name as caption, and the function still returns normally.
            Dim st As New StackTrace()
            Dim Sf As StackFrame = st.GetFrame(0)
            mErrMsg = exp.Message & vbCrLf & vbCrLf _
                & Sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & Sf.GetMethod.Name
            ' ↓↓ mErrMsg に情報を追加したい場合は追加してください。 ↓↓
            ' ↑↑ mErrMsg に情報を追加したい場合は追加してください。 ↑↑
        Finally
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return mSts
    End Function

    ''' <summary>オフ日付リストから必要な範囲のオフ日数を得る（日付は昇順）</summary>
    ''' <param name="PI_OffYmdLst">オフ年月日Ｌｉｓｔ = 日付足し算リスト</param>
    ''' <param name="PI_StartYmd">開始年月日 = 開始日付</param>
    ''' <param name="PI_EndYmd">終了年月日 = 終了日付</param>
    ''' <returns> オフ日数</returns>
    ''' <remarks></remarks>
    Public Function Get_OffNissu(ByVal PI_OffYmdLst As List(Of String) _
        , ByVal PI_StartYmd As String, ByVal PI_EndYmd As String) As Decimal
        ' Stays 0 for every early exit below, so missing input reads as no off days.
        Dim mOffNissu As Decimal = 0
        Dim mErrMsg As String = "" ' メッセージ変数

        Try
            ' A Nothing list, an empty list or a blank bound each yield 0. A Nothing bound throws
            ' on Trim and lands in the catch block, which also returns 0.
            If PI_OffYmdLst Is Nothing Then Exit Try
            If PI_OffYmdLst.Count = 0 Then Exit Try
            If PI_StartYmd.Trim = "" Then Exit Try
            If PI_EndYmd.Trim = "" Then Exit Try

            ' These are string comparisons, so entries and both bounds must share one fixed-width
            ' year-month-day layout for string order to match date order. A reversed range gives
            ' 0.
            If PI_StartYmd > PI_EndYmd Then Exit Try
            ' With the list ascending, a last entry before the start or a first entry after the
            ' end means nothing can fall in the range, so the scan is skipped.
            If PI_OffYmdLst(PI_OffYmdLst.Count - 1) < PI_StartYmd Then Exit Try    '一番最後の年月日よりも後であれば
            If PI_EndYmd < PI_OffYmdLst(0) Then Exit Try    '一番先頭の年月日よりも前であれば

            ' Counts each entry inside the inclusive range and passes over entries before the
            ' start. The first entry after the end stops the scan, because later ones are larger
            ' too. A duplicated entry counts once per occurrence. E.g. entries 05, 10, 20 with
            ' range 06 to 15: 05 is skipped, 10 is counted and 20 stops the loop, giving 1.
            For ii As Integer = 0 To PI_OffYmdLst.Count - 1
                If PI_StartYmd <= PI_OffYmdLst(ii) AndAlso PI_OffYmdLst(ii) <= PI_EndYmd Then
                    mOffNissu += 1
                ElseIf PI_EndYmd < PI_OffYmdLst(ii) Then
                    Exit For
                Else
                End If
            Next

        Catch exp As Exception
            ' The exception is reported and the count reached so far is returned, so a caller such
            ' as CalcNissu_With_OffYmd carries on with that figure.
            Dim st As New StackTrace()
            Dim Sf As StackFrame = st.GetFrame(0)
            mErrMsg = exp.Message & vbCrLf & vbCrLf _
                & Sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & Sf.GetMethod.Name
            ' ↓↓ mErrMsg に情報を追加したい場合は追加してください。 ↓↓
            ' ↑↑ mErrMsg に情報を追加したい場合は追加してください。 ↑↑
        Finally
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return mOffNissu
    End Function
    ''' <summary>オフ日付文字列中の要素リストから必要な範囲のオフ日数を得る（日付は昇順）</summary>
    ''' <param name="PI_OffYmd">オフ年月日文字列中のＬｉｓｔ = 日付足し算リスト</param>
    ''' <param name="PI_StartYmd">開始年月日 = 開始日付</param>
    ''' <param name="PI_EndYmd">終了年月日 = 終了日付</param>
    ''' <returns> オフ日数</returns>
    ''' <remarks></remarks>
    Public Function Get_OffNissu(ByVal PI_OffYmd As String _
        , ByVal PI_StartYmd As String, ByVal PI_EndYmd As String) As Decimal
        Dim mOffNissu As Decimal = 0
        Dim mErrMsg As String = "" ' メッセージ変数
        Dim mOffYmdLst As New List(Of String)

        Try
            ' Builds the list from the string, with a space passed as separator. The same bounds
            ' checks and scan as the list overload follow, so the pieces must already be in
            ' ascending order.
            mOffYmdLst = Com06.Com06_StrToList(PI_OffYmd, " ")

            ' A Nothing or empty result gives 0 off days.
            If mOffYmdLst Is Nothing Then Exit Try
            If mOffYmdLst.Count = 0 Then Exit Try
            If PI_StartYmd.Trim = "" Then Exit Try
            If PI_EndYmd.Trim = "" Then Exit Try

            If PI_StartYmd > PI_EndYmd Then Exit Try
            If mOffYmdLst(mOffYmdLst.Count - 1) < PI_StartYmd Then Exit Try    '一番最後の年月日よりも後であれば
            If PI_EndYmd < mOffYmdLst(0) Then Exit Try    '一番先頭の年月日よりも前であれば

            For ii As Integer = 0 To mOffYmdLst.Count - 1
                If PI_StartYmd <= mOffYmdLst(ii) AndAlso mOffYmdLst(ii) <= PI_EndYmd Then
                    mOffNissu += 1
                ElseIf PI_EndYmd < mOffYmdLst(ii) Then
                    Exit For
                Else
                End If
            Next

        Catch exp As Exception
            ' Errors are shown and the count so far is returned, as in the list overload.
            Dim st As New StackTrace()
            Dim Sf As StackFrame = st.GetFrame(0)
            mErrMsg = exp.Message & vbCrLf & vbCrLf _
                & Sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & Sf.GetMethod.Name
            ' ↓↓ mErrMsg に情報を追加したい場合は追加してください。 ↓↓
            ' ↑↑ mErrMsg に情報を追加したい場合は追加してください。 ↑↑
        Finally
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return mOffNissu
    End Function

    '*
    '*******************************************************************************
    '*  処　理　名 ： 延べ日数の算出
    '*  関  数  名 ： CalcNobeNissu
    '*  書      式 ： Public Sub CalcNobeNissu(ByVal PI_StartYmd As String, _
    '*                               ByVal PI_EndYmd As String, _
    '*                               PO_NobeNissu As Decimal)
    '*  説      明 ： PI_StartYmd, PI_EndYmd から PO_NobeNissu の算出をする
    '*  　 引    数 ：   I/ O      型              内  容
    '*             ： [  I ]  String    PI_StartYmd  ：計算開始年月日
    '*                ：[  I ]  String    PI_EndYmd    ：計算終了年月日
    '*                ：[  O ]  Decimal   PO_NobeNissu  ：延べ日数
    '*  　戻  り  値 ： 説     明
    '*     　　    ： なし
    '*  機能詳細説明 ： なし
    '*******************************************************************************
    '*
    Public Sub CalcNobeNissu(ByVal PI_StartYmd As String, ByVal PI_EndYmd As String _
        , ByRef PO_NobeNissu As Decimal)
        Dim mErrMsg As String = "" ' メッセージ変数

        Try
            ' Cleared first so every early exit, invalid dates included, leaves 0. Exit Sub inside
            ' Try still runs the Finally block.
            PO_NobeNissu = 0

            If PI_StartYmd.Trim = "" Then Exit Sub
            If PI_EndYmd.Trim = "" Then Exit Sub

            ' Both inputs are normalised to a slash year/month/day form, so that IsDate can parse
            ' them and the string comparison below orders them by date.
            Dim mStartYmd As String = ToYMDFormat(PI_StartYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            Dim mEndYmd As String = ToYMDFormat(PI_EndYmd, FORMAT_DATE_TYPE.SLASH_YMD)

            Dim mStartDate As Date
            Dim mEndDate As Date

            ' Non-dates or a start after the end leave 0. The Date variables are filled by
            ' implicit string-to-Date conversion, which is allowed because Option Strict is Off.
            If IsDate(mStartYmd) AndAlso IsDate(mEndYmd) AndAlso mStartYmd <= mEndYmd Then
                mStartDate = mStartYmd
                mEndDate = mEndYmd
            Else
                Exit Sub
            End If

            ' DateDiff by DayOfYear counts whole days between the dates, so +1 makes the span
            ' inclusive. Day 1 to day 10 of one month gives 9 + 1 = 10.
            PO_NobeNissu = DateDiff(DateInterval.DayOfYear, mStartDate, mEndDate) + 1

        Catch exp As Exception
            ' Same reporting. PO_NobeNissu keeps 0 if the failure came before the final
            ' assignment.
            Dim st As New StackTrace()
            Dim Sf As StackFrame = st.GetFrame(0)
            mErrMsg = exp.Message & vbCrLf & vbCrLf _
                & Sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & Sf.GetMethod.Name
            ' ↓↓ mErrMsg に情報を追加したい場合は追加してください。 ↓↓
            ' ↑↑ mErrMsg に情報を追加したい場合は追加してください。 ↑↑
        Finally
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    '*
    '*******************************************************************************
    '*  処　理　名 ： 予定日数の算出
    '*  関  数  名 ： CalcYoteiNissu
    '*  書      式 ： Public Sub CalcYoteiNissu(ByVal PI_HinSyuBnr As genmHinSyuBnr, _
    '*                               ByVal PI_StartYmd As String, _
    '*                               ByVal PI_EndYmd As String, _
    '*                               PO_Tukisu As Decimal, _
    '*                               PO_Nissu As Decimal, _
    '*                               PO_NobeNissu As Decimal, _
    '*                               PI_Simebi As Integer)
    '*  説      明 ： PI_HinSyuBnr、PI_StartYmd、Pi_EndYmdからPO_TukisuとPO_Nissuの
    '*  　           算出をする
    '*  　 引    数 ：   I/ O      型              内  容
    '*             ： [  I ]  genmHinSyuBnr  PI_HinSyuBnr  ：品種区分
    '*                ： [  I ]  String    PI_StartYmd  ：計算開始年月日
    '*                ：[  I ]  String    PI_EndYmd    ：計算終了年月日
    '*                ：[   O ]  Decimal   PO_Tukisu  ：売上予定月数
    '*                ：[   O ]  Decimal   PO_Nissu  ：売上予定日数
    '*                ：[   O ]  Decimal   PO_NobeNissu  ：延べ日数
    '*                ：[  I ]  integer  PI_Simebi  ：締日
    '*  　戻  り  値 ： 説     明
    '*     　　    ： なし
    '*  機能詳細説明 ： なし
    '*******************************************************************************
    '*
    Public Sub CalcYoteiNissu(ByVal PI_HinSyuBnr As genmHinSyuBnr _
        , ByVal PI_StartYmd As String, ByVal PI_EndYmd As String _
        , ByRef PO_Tukisu As Decimal, ByRef PO_Nissu As Decimal, ByRef PO_NobeNissu As Decimal _
        , ByVal PI_Simebi As Integer)
        Dim mErrMsg As String = "" ' メッセージ変数

        Try
            ' All three outputs start at 0. Callers get that for blank, invalid or reversed dates
            ' and for any genmHinSyuBnr value not listed below.
            PO_Tukisu = 0
            PO_Nissu = 0
            PO_NobeNissu = 0

            If PI_StartYmd.Trim = "" Then Exit Try
            If PI_EndYmd.Trim = "" Then Exit Try

            Dim mStartYmd As String = ToYMDFormat(PI_StartYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            Dim mEndYmd As String = ToYMDFormat(PI_EndYmd, FORMAT_DATE_TYPE.SLASH_YMD)

            Dim mStartDate As Date
            Dim mEndDate As Date

            If IsDate(mStartYmd) AndAlso IsDate(mEndYmd) AndAlso mStartYmd <= mEndYmd Then
                mStartDate = mStartYmd
                mEndDate = mEndYmd
            Else
                Exit Try
            End If

            ' Inclusive day span, computed for every type before the type split.
            PO_NobeNissu = DateDiff(DateInterval.DayOfYear, mStartDate, mEndDate) + 1

            ' The type decides how the span splits into months (PO_Tukisu) and leftover days
            ' (PO_Nissu).
            Select Case PI_HinSyuBnr
                ' Day-based types: no months, and every day of the span counts.
                Case genmHinSyuBnr.Rent_Ikkatu _
                    , genmHinSyuBnr.Rent_HigimeIkkatu _
                    , genmHinSyuBnr.Rent_Higime
                    PO_Tukisu = 0
                    PO_Nissu = PO_NobeNissu
                Case genmHinSyuBnr.Rent_TukigimeOnly
                    PO_Nissu = 0
                    ' With no closing day, months are the calendar-month boundaries crossed, plus
                    ' one when the end day is not earlier than the start day. Day 15 of month 1 to
                    ' day 14 of month 3 gives 2; to day 15 of month 3 gives 3.
                    If PI_Simebi = 0 Then
                        Dim mCurTukisu As Integer = DateDiff(DateInterval.Month, mStartDate, mEndDate)
                        If mStartDate.Day <= mEndDate.Day Then
                            mCurTukisu += 1
                        End If

                        PO_Tukisu = mCurTukisu
                    Else
                        ' With a closing day, the first period counts as one month, and each
                        ' further closing date after the start and before the end adds one. The
                        ' closing date is built from the raw start string's first six characters
                        ' plus the two-digit PI_Simebi. PI_StartYmd and PI_EndYmd must therefore
                        ' be unslashed strings that begin with a four-digit year and two-digit
                        ' month, compared as strings.
                        PO_Tukisu = 1
                        Dim mStartYYYYMMDD As String = Com06_99toDD(PI_StartYmd.Substring(0, 6) & PI_Simebi.ToString("00"))

                        ' E.g. start 0110 and end 0305 in one year, with closing day 20: 0120 adds
                        ' one (2), 0220 adds one (3), and 0320 is not before the end, giving 3. A
                        ' closing date on or before the start adds nothing, but the loop still
                        ' advances.
                        Do While mStartYYYYMMDD < PI_EndYmd
                            If PI_StartYmd < mStartYYYYMMDD Then PO_Tukisu += 1
                            ' December rolls over to January of the next year, and other months
                            ' step by one. Each new value goes through Com06_99toDD again, like
                            ' the first.
                            If mStartYYYYMMDD.Substring(4, 2) = "12" Then
                                mStartYYYYMMDD = CInt(mStartYYYYMMDD.Substring(0, 4)) + 1 & "01" & PI_Simebi.ToString("00")
                            Else
                                mStartYYYYMMDD = mStartYYYYMMDD.Substring(0, 4) & (CInt(mStartYYYYMMDD.Substring(4, 2)) + 1).ToString("00") & PI_Simebi.ToString("00")
                            End If
                            mStartYYYYMMDD = Com06_99toDD(mStartYYYYMMDD)
                        Loop

                    End If
                ' Whole months are counted from the start day, and the remainder after the last
                ' whole month becomes days.
                Case genmHinSyuBnr.Rent_TukigimeHiwariNew
                    ' Provisional count: the month boundaries crossed, plus one only when the end
                    ' day is strictly later than the start day.
                    Dim mCurTukisu As Integer = DateDiff(DateInterval.Month, mStartDate, mEndDate)
                    If mStartDate.Day < mEndDate.Day Then
                        mCurTukisu += 1
                    End If
                    ' mCurEndDate is the day before the start date moved forward by the
                    ' provisional months, the last day of that many whole months.
                    Dim mCurStartDate As Date = DateAdd(DateInterval.Month, mCurTukisu, mStartDate)
                    Dim mCurEndDate As Date = DateAdd(DateInterval.DayOfYear, -1, mCurStartDate)
                    Select Case mEndDate
                        ' The end lands exactly on that last day, giving whole months only. E.g.
                        ' day 10 of month 1 to day 9 of month 3 gives 2 months and 0 days.
                        Case mCurEndDate
                            PO_Tukisu = mCurTukisu
                            PO_Nissu = 0
                        ' The provisional count overshot, so one month is dropped. The days then
                        ' run from the end of the remaining whole months through the end date, or
                        ' cover the whole span when no whole month remains. E.g. day 10 of month 1
                        ' to day 20 of month 3: provisional 3, then 2 months plus days 10 to 20 of
                        ' month 3, which is 11.
                        Case Is < mCurEndDate
                            mCurTukisu -= 1
                            PO_Tukisu = mCurTukisu
                            If mCurTukisu = 0 Then
                                PO_Nissu = PO_NobeNissu
                            Else
                                mCurStartDate = DateAdd(DateInterval.Month, mCurTukisu, mStartDate)
                                PO_Nissu = DateDiff(DateInterval.DayOfYear, mCurStartDate, mEndDate) + 1
                            End If
                        ' The end falls after mCurEndDate. E.g. a start equal to the end gives 0
                        ' months, mCurEndDate the day before, and 1 day.
                        Case Else
                            PO_Tukisu = mCurTukisu
                            PO_Nissu = DateDiff(DateInterval.DayOfYear, mCurStartDate, mEndDate) + 1
                    End Select
            End Select

        Catch exp As Exception
            ' Same reporting; outputs keep what was set before the failure.
            Dim st As New StackTrace()
            Dim Sf As StackFrame = st.GetFrame(0)
            mErrMsg = exp.Message & vbCrLf & vbCrLf _
                & Sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & Sf.GetMethod.Name
            ' ↓↓ mErrMsg に情報を追加したい場合は追加してください。 ↓↓
            ' ↑↑ mErrMsg に情報を追加したい場合は追加してください。 ↑↑
        Finally
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '*
    '*******************************************************************************
    '*  処　理　名 ： 予定日数の算出
    '*  関  数  名 ： CalcNissu_With_OffYmd
    '*  書      式 ： Public Sub CalcNissu_With_OffYmd(ByVal PI_HinSyuBnr As genmHinSyuBnr, _
    '*                               ByVal PI_StartYmd As String, _
    '*                               ByVal PI_EndYmd As String, _
    '*                               ByVal PI_OffYmdLst As List(Of String), _
    '*                               PO_Tukisu As Decimal, _
    '*                               PO_Nissu As Decimal, _
    '*                               Optional PO_TotalSiyoNissu As Decimal)
    '*  説      明 ： PI_HinSyuBnr、PI_StartYmd、Pi_EndYmdからPO_TukisuとPO_Nissuの
    '*  　           算出をする
    '*  　 引    数 ：   I/ O      型              内  容
    '*             ： [  I ]  genmHinSyuBnr  PI_HinSyuBnr  ：品種区分
    '*                ： [  I ]  String    PI_StartYmd  ：計算開始年月日
    '*                ：[  I ]  String    PI_EndYmd    ：計算終了年月日
    '*                ：[  I ]  List      PI_OffYmdLst  ：オフ年月日リスト
    '*                ：[   O ]  Decimal   PO_Tukisu  ：売上予定月数
    '*                ：[   O ]  Decimal   PO_Nissu  ：売上予定日数
    '*                ：[   O ]  Decimal   PO_TotalSiyoNissu  ：オフ日を除いた使用日数
    '*  　戻  り  値 ： 説     明
    '*     　　    ： なし
    '*  機能詳細説明 ： なし
    '*******************************************************************************
    '*
    Public Sub CalcNissu_With_OffYmd(ByVal PI_HinSyuBnr As genmHinSyuBnr _
        , ByVal PI_StartYmd As String, ByVal PI_EndYmd As String _
        , ByVal PI_OffYmdLst As List(Of String) _
        , ByRef PO_Tukisu As Decimal, ByRef PO_Nissu As Decimal _
        , Optional ByRef PO_TotalSiyoNissu As Decimal = 0)
        Dim mErrMsg As String = "" ' メッセージ変数

        '          追加 : 2003/02/21
        Dim mStartYmd As String
        Dim mEndYmd As String
        Dim mStartDate As Date
        Dim mEndDate As Date
        Dim mNobeNissu As Decimal = 0


        Try
            ' All outputs, the optional total included, start at 0 and stay so for blank, invalid
            ' or reversed dates. When PO_TotalSiyoNissu is omitted, VB passes a temporary and the
            ' assignments to it are discarded.
            PO_Tukisu = 0
            PO_Nissu = 0
            PO_TotalSiyoNissu = 0

            If PI_StartYmd.Trim = "" Then Exit Try
            If PI_EndYmd.Trim = "" Then Exit Try

            mStartYmd = ToYMDFormat(PI_StartYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            mEndYmd = ToYMDFormat(PI_EndYmd, FORMAT_DATE_TYPE.SLASH_YMD)

            If IsDate(mStartYmd) AndAlso IsDate(mEndYmd) AndAlso mStartYmd <= mEndYmd Then
                mStartDate = mStartYmd
                mEndDate = mEndYmd
            Else
                Exit Try
            End If
            ' Inclusive day span. The total used days set next is this minus the off days
            ' Get_OffNissu finds in range, for every type: 10 days with 2 listed off days gives 8.
            ' Get_OffNissu receives the raw PI_StartYmd and PI_EndYmd rather than the slashed
            ' forms, so the off-date strings must match the raw format.
            mNobeNissu = DateDiff(DateInterval.DayOfYear, mStartDate, mEndDate) + 1
            'チェック前の日数の編集
            PO_TotalSiyoNissu = mNobeNissu - Get_OffNissu(PI_OffYmdLst, PI_StartYmd, PI_EndYmd)

            Select Case PI_HinSyuBnr
                ' Lump-sum type: off days are not subtracted from PO_Nissu.
                Case genmHinSyuBnr.Rent_Ikkatu
                    PO_Tukisu = 0
                    PO_Nissu = mNobeNissu

                ' Day-based types: PO_Nissu is the span minus the off days, the same value as
                ' PO_TotalSiyoNissu.
                Case genmHinSyuBnr.Rent_HigimeIkkatu, genmHinSyuBnr.Rent_Higime
                    PO_Tukisu = 0

                    PO_Nissu = mNobeNissu - Get_OffNissu(PI_OffYmdLst, PI_StartYmd, PI_EndYmd)

                ' Months are counted as in CalcYoteiNissu without a closing day; off days do not
                ' affect them. The raw-string check repeats the formatted one above.
                Case genmHinSyuBnr.Rent_TukigimeOnly
                    PO_Nissu = 0
                    If PI_StartYmd <= PI_EndYmd Then
                        Dim mCurTukisu As Integer = DateDiff(DateInterval.Month, mStartDate, mEndDate)
                        If mStartDate.Day <= mEndDate.Day Then
                            mCurTukisu += 1
                        End If
                        PO_Tukisu = mCurTukisu
                    End If

                ' Same month and day split as CalcYoteiNissu's Rent_TukigimeHiwariNew case, except
                ' that off days are subtracted when no whole month remains.
                Case genmHinSyuBnr.Rent_TukigimeHiwariNew

                    Dim mCurTukisu As Integer = DateDiff(DateInterval.Month, mStartDate, mEndDate)
                    If mStartDate.Day < mEndDate.Day Then
                        mCurTukisu += 1
                    End If
                    Dim mCurStartDate As Date = DateAdd(DateInterval.Month, mCurTukisu, mStartDate)
                    Dim mCurEndDate As Date = DateAdd(DateInterval.DayOfYear, -1, mCurStartDate)
                    Select Case mEndDate

                        Case mCurEndDate
                            PO_Tukisu = mCurTukisu
                            PO_Nissu = 0
                        Case Is < mCurEndDate
                            mCurTukisu -= 1
                            PO_Tukisu = mCurTukisu
                            If mCurTukisu = 0 Then
                                PO_Nissu = mNobeNissu - Get_OffNissu(PI_OffYmdLst, PI_StartYmd, PI_EndYmd)
                            Else
                                mCurStartDate = DateAdd(DateInterval.Month, mCurTukisu, mStartDate)
                                PO_Nissu = DateDiff(DateInterval.DayOfYear, mCurStartDate, mEndDate) + 1
                            End If

                        Case Else
                            PO_Tukisu = mCurTukisu
                            PO_Nissu = DateDiff(DateInterval.DayOfYear, mCurStartDate, mEndDate) + 1
                    End Select

            End Select

        Catch exp As Exception
            ' Errors are shown; outputs already assigned keep their values.
            Dim st As New StackTrace()
            Dim Sf As StackFrame = st.GetFrame(0)
            mErrMsg = exp.Message & vbCrLf & vbCrLf _
                & Sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & Sf.GetMethod.Name
            ' ↓↓ mErrMsg に情報を追加したい場合は追加してください。 ↓↓
            ' ↑↑ mErrMsg に情報を追加したい場合は追加してください。 ↑↑
        Finally
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '*
    '*******************************************************************************
    '*  処　理　名 ： 予定日数の算出
    '*  関  数  名 ： CalcNissu_TukigimeKotei
    '*  書      式 ： Public Sub CalcNissu_TukigimeKotei(ByVal PI_StartYmd As String, _
    '*                               ByVal PI_EndYmd As String, _
    '*                               PO_Tukisu As Decimal, _
    '*                               PO_Nissu As Decimal)
    '*  説      明 ： 日割対象 はしない場合
    '*  　 引    数 ：   I/ O      型              内  容
    '*                ： [  I ]  String    PI_StartYmd  ：計算開始年月日
    '*                ：[  I ]  String    PI_EndYmd    ：計算終了年月日
    '*                ：[   O ]  Decimal   PO_Tukisu  ：売上予定月数
    '*                ：[   O ]  Decimal   PO_Nissu  ：売上予定日数
    '*  　戻  り  値 ： 説     明
    '*     　　    ： なし
    '*  機能詳細説明 ： なし
    '*******************************************************************************
    '*
    Public Sub CalcNissu_TukigimeKotei(ByVal PI_StartYmd As String, ByVal PI_EndYmd As String _
                                        , ByRef PO_Tukisu As Decimal _
                                        , ByRef PO_Nissu As Decimal)
        Dim mErrMsg As String = "" ' メッセージ変数

        '          追加 : 2003/02/21
        Dim mStartYmd As String
        Dim mEndYmd As String
        Dim mStartDate As Date
        Dim mEndDate As Date
        Dim mNobeNissu As Decimal = 0


        Try
            ' Both outputs start at 0, the result for blank, invalid or reversed dates.
            PO_Tukisu = 0
            PO_Nissu = 0

            If PI_StartYmd.Trim = "" Then Exit Try
            If PI_EndYmd.Trim = "" Then Exit Try

            mStartYmd = ToYMDFormat(PI_StartYmd, FORMAT_DATE_TYPE.SLASH_YMD)
            mEndYmd = ToYMDFormat(PI_EndYmd, FORMAT_DATE_TYPE.SLASH_YMD)

            If IsDate(mStartYmd) AndAlso IsDate(mEndYmd) AndAlso mStartYmd <= mEndYmd Then
                mStartDate = mStartYmd
                mEndDate = mEndYmd
            Else
                Exit Try
            End If
            ' The full span is used only when no whole month remains.
            mNobeNissu = DateDiff(DateInterval.DayOfYear, mStartDate, mEndDate) + 1

            ' Same whole-month and leftover-day split as the Rent_TukigimeHiwariNew case, applied
            ' without a type check and with no off days.
            Dim mCurTukisu As Integer = DateDiff(DateInterval.Month, mStartDate, mEndDate)
            If mStartDate.Day < mEndDate.Day Then
                mCurTukisu += 1
            End If
            Dim mCurStartDate As Date = DateAdd(DateInterval.Month, mCurTukisu, mStartDate)
            Dim mCurEndDate As Date = DateAdd(DateInterval.DayOfYear, -1, mCurStartDate)
            Select Case mEndDate

                Case mCurEndDate
                    PO_Tukisu = mCurTukisu
                    PO_Nissu = 0

                Case Is < mCurEndDate
                    mCurTukisu -= 1
                    PO_Tukisu = mCurTukisu
                    If mCurTukisu = 0 Then
                        PO_Nissu = mNobeNissu
                    Else
                        mCurStartDate = DateAdd(DateInterval.Month, mCurTukisu, mStartDate)
                        PO_Nissu = DateDiff(DateInterval.DayOfYear, mCurStartDate, mEndDate) + 1
                    End If

                ' Reached when the end falls after mCurEndDate. E.g. a start on day 31 and an end
                ' on day 30 of a 30-day month three months later: DateAdd clamps the moved start
                ' to day 30, giving 3 months and 1 day.
                Case Else
                    PO_Tukisu = mCurTukisu
                    PO_Nissu = DateDiff(DateInterval.DayOfYear, mCurStartDate, mEndDate) + 1
            End Select


        Catch exp As Exception
            ' Same reporting as the other routines; outputs keep what was set before the failure.
            Dim st As New StackTrace()
            Dim Sf As StackFrame = st.GetFrame(0)
            mErrMsg = exp.Message & vbCrLf & vbCrLf _
                & Sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & Sf.GetMethod.Name
            ' ↓↓ mErrMsg に情報を追加したい場合は追加してください。 ↓↓
            ' ↑↑ mErrMsg に情報を追加したい場合は追加してください。 ↑↑
        Finally
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
End Module
