' Keeps numbering master tables and sales-year rows in step with a settlement date, and keeps a
' table of running programs so that programs registered as mutually exclusive cannot run at the
' same time. Every function builds SQL text from its parameters and the globals gstrKaiCd,
' gstrInpMan and gstrTanmatu, runs it on the shared gcnnMain connection, and returns 0 on success
' or a negative code with a message in PO_ErrMsg. FK01_Insert_C02_HANB_NDO calls
' FK01_CalcNenkanMonSimYmd once for each year row it adds, to fill that row's twelve monthly
' closing dates. FK01_FncEntry_PGID registers the calling program and, when a conflicting program
' blocks the insert, calls FK01_GetActiveKinsiPG to report which one. FK01_FncClear_PGID removes
' registrations for this terminal.
Option Strict Off
Option Explicit On

Partial Public Module FK01

    'メニューコンポーネントのコンストラクタに渡すデータベースアクセス用オブジェクト

    '端末毎に固定のデータ

    'SQL文字列リテラル内に埋め込む値の単一引用符を二重化する
    Private Function FK01_SqlText(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string, so the caller's surrounding quotes still give a valid
        ' '' literal instead of Replace failing. Example: ab'c becomes ab''c, which the database
        ' reads back as ab'c.
        If PI_Value Is Nothing Then
            Return ""
        End If
        Return PI_Value.Replace("'", "''")
    End Function
    '********************************************************************************
    '機能      :採番管理子マスタへのレコード追加処理
    '
    'ﾊﾟﾗﾒｰﾀ    :PI_SetlYmd   - (I)決算年月日(YYYYMMDD形式)
    '          :PO_ErrMsg    - (O)失敗の場合、エラーメッセージが設定される
    '戻り値     :0               - 正常
    '          :それ以外         - 異常
    '非存在    :
    '********************************************************************************
    Private Function FK01_Insert_C04_SAIBANKO(ByVal PI_SetlYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim intBnrCnt As Integer                            '採番管理マスタの録数

        Dim typErrInfo As Com01Def.Com01Err
        Dim strSQL As String            'Sql文
        Dim intCnt As Integer
        Dim lngRtn As Integer

        ' -255 is the default result, so any path that leaves the Try block without reaching
        ' lngRtn = 0 reports failure to the caller.
        lngRtn = -255
        Try

            PO_ErrMsg = ""

            strSQL = ""
            ' Copies one child row from each parent row of C03_SAIBANOYA for the current company,
            ' stamping PI_SetlYmd and the current user on it. TRK_YMD and MNT_YMD are copied from
            ' the parent row rather than taken from the server clock.
            strSQL = strSQL & "INSERT INTO C04_SAIBANKO ("
            strSQL = strSQL & " KAISYA_CD, "
            strSQL = strSQL & " DEN_BNR_CD, "
            strSQL = strSQL & " SETL_YMD, "
            strSQL = strSQL & " TRK_YMD, "
            strSQL = strSQL & " MNT_YMD, "
            strSQL = strSQL & " INPMAN)  "
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " '" & FK01_SqlText(gstrKaiCd) & "', "
            strSQL = strSQL & " A.DEN_BNR_CD, "
            strSQL = strSQL & " '" & FK01_SqlText(PI_SetlYmd) & "', "
            strSQL = strSQL & " A.TRK_YMD, "
            strSQL = strSQL & " A.MNT_YMD, "
            strSQL = strSQL & " '" & FK01_SqlText(gstrInpMan) & "' "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " C03_SAIBANOYA AS A "
            strSQL = strSQL & "WHERE"
            ' Parent rows whose DEN_BNR_CD is '9' get no child row for the new settlement date.
            strSQL = strSQL & " A.DEN_BNR_CD <> '9' AND "
            strSQL = strSQL & " A.KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "

            ' intCnt receives the affected row count but is not checked, so a company with no
            ' parent rows still returns 0.
            typErrInfo = gcnnMain.RunSql(strSQL, intCnt)

            If typErrInfo <> Com01Def.Com01Err.Ok Then
                ' A lock error returns -25, and any other database error keeps -255; both return a
                ' message.
                If typErrInfo = Com01Def.Com01Err.LockErr Then
                    lngRtn = -25
                    PO_ErrMsg = "ロックエラー"
                Else
                    PO_ErrMsg = "採番管理子マスタの更新に失敗しました。"
                End If
                Exit Try
            End If
            lngRtn = 0
        Catch ex As Exception
            ' The message gets the exception text plus the declaring type and name of frame 0 of a
            ' new stack trace, which is this function.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().Name
        End Try
        Return lngRtn
    End Function


    '********************************************************************************
    '機能      :販売年度マスタ追加処理
    '
    'ﾊﾟﾗﾒｰﾀ    :PI_SetlYmd   - (I)決算年月日(YYYYMMDD形式)
    '          :PO_ErrMsg    - (O)失敗の場合、エラーメッセージが設定される
    '戻り値     :0               - 正常
    '          :それ以外         - 異常
    '非存在    :
    '********************************************************************************
    Private Function FK01_Insert_C02_HANB_NDO(ByVal PI_SetlYmd As String, _
                                              ByRef PO_ErrMsg As String) As Integer

        Dim strWkSQL As String              'Sql文
        Dim typErrInfo As Com01Def.Com01Err
        Dim drowCheck As Data.DataRow() = Nothing
        Dim dsetHanbNdo As System.Data.DataSet = Nothing
        ' Twelve elements (0 to 11), one per month. FK01_CalcNenkanMonSimYmd rejects any array
        ' whose upper bound is not 11.
        Dim strMonSimYmd(11) As String
        Dim conterm As Date
        Dim strInsYmd As String             '追加用決算年月日
        Dim strTorHikYmd As String          '対象者データを取る年月日
        Dim strNTukiMatu As String          'n月締め日
        Dim strSetlYmd As String            '決算年月日
        Dim strKISU As String               '期数
        Dim i As Integer
        Dim j As Integer
        Dim FC_intLastIngNo As Integer              '現在の最終整理番号
        Dim lngRtn As Integer

        lngRtn = -255
        Try

            PO_ErrMsg = ""

            dsetHanbNdo = New DataSet

            ' Fills dsetHanbNdo with the sales-year rows. A negative result aborts, leaving that
            ' call's message in PO_ErrMsg.
            If FK01_GetHanbInfoAll(dsetHanbNdo, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            ' YYYYMMDD strings of equal length compare in date order, so plain string comparison
            ' is enough here. If row 0 is earlier than the requested date, years are added forward
            ' from it. Otherwise the requested date must already exist among the rows. An empty
            ' table makes Rows(0) throw, and the Catch block reports it.
            If CStr(dsetHanbNdo.Tables(0).Rows(0)("SETL_YMD")) < PI_SetlYmd Then
                strSetlYmd = dsetHanbNdo.Tables(0).Rows(0)("SETL_YMD")
                strKISU = dsetHanbNdo.Tables(0).Rows(0)("KISU")

                ' Each pass adds exactly one year to the last settlement date and inserts one row,
                ' and KISU rises by one per row, for example 10 becomes 11. The loop ends once
                ' strSetlYmd, kept in the Com06_DDto99 form, is no longer earlier than PI_SetlYmd.
                Do While strSetlYmd < PI_SetlYmd
                    conterm = Com06.Com06_ToDate(Com06.Com06_99toDD(strSetlYmd), Com06.DATESTR_TYPE.YMD)
                    conterm = DateAdd(DateInterval.Year, 1, conterm)
                    ' When characters 3 and 4 of gunyKESSAN_MD are 99, the new end date is built
                    ' with day 99 and then converted by Com06_99toDD. This is the month-end path.
                    If gunyKESSAN_MD.Substring(2, 2) = "99" Then
                        '月末決算の場合は月末を抽出
                        strInsYmd = Com06.Com06_99toDD(conterm.ToString("yyyyMM99", System.Globalization.DateTimeFormatInfo.InvariantInfo))
                    Else
                        strInsYmd = conterm.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    End If
                    strSetlYmd = Com06.Com06_DDto99(strInsYmd)
                    strKISU = CStr(CInt(strKISU) + 1)

                    ' FROM_YMD is the day after the new end date, moved back one year, which gives
                    ' the day after the previous end date. Example: strInsYmd 20240229 gives
                    ' 20240301, then 20230301.
                    conterm = DateAdd(DateInterval.Day, 1, Com06.Com06_ToDate(strInsYmd, Com06.DATESTR_TYPE.YMD))
                    conterm = DateAdd(DateInterval.Year, -1, conterm)
                    strTorHikYmd = conterm.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

                    '月次締切日情報を計算
                    If FK01_CalcNenkanMonSimYmd(strSetlYmd, strTorHikYmd, strMonSimYmd, PO_ErrMsg) < 0 Then
                        Exit Try
                    End If

                    strWkSQL = ""
                    '販売年度マスタへの追加
                    strWkSQL = strWkSQL & "INSERT INTO C02_HANB_NDO ("
                    strWkSQL = strWkSQL & " KAISYA_CD, "
                    strWkSQL = strWkSQL & " SETL_YMD, KISU, FROM_YMD, TO_YMD, "
                    For j = 1 To 12
                        strWkSQL = strWkSQL & " MON_SIMYMD_" & j & ", "
                    Next
                    strWkSQL = strWkSQL & " TRK_YMD, MNT_YMD,"
                    strWkSQL = strWkSQL & " INPMAN) VALUES ( "
                    strWkSQL = strWkSQL & " '" & FK01_SqlText(gstrKaiCd) & "', "
                    ' KISU is concatenated unquoted as a number. FROM_YMD takes strTorHikYmd and
                    ' TO_YMD takes strInsYmd.
                    strWkSQL = strWkSQL & " '" & FK01_SqlText(strSetlYmd) & "', " & strKISU & ", '" & FK01_SqlText(strTorHikYmd) & "', '" & FK01_SqlText(strInsYmd) & "',"
                    For i = 0 To 11
                        strWkSQL = strWkSQL & " '" & FK01_SqlText(strMonSimYmd(i)) & "', "
                    Next
                    strWkSQL = strWkSQL & " '" & gcnnMain.GetSvrTime(False) & "', '" & gcnnMain.GetSvrTime(False) & "',"
                    strWkSQL = strWkSQL & " '" & FK01_SqlText(gstrInpMan) & "') "

                    ' Only a negative RunSql result counts as failure here, and the row count
                    ' lands in FC_intLastIngNo. Rows inserted by earlier passes of the loop are
                    ' not removed when a later pass fails.
                    If gcnnMain.RunSql(strWkSQL, FC_intLastIngNo) < 0 Then
                        PO_ErrMsg = "販売年度Mの追加に失敗しました"
                        Exit Try
                    End If

                Loop

            Else
                '決算年月日に対応した販売年度月次情報が見つかるまで繰り返す
                For i = 0 To dsetHanbNdo.Tables(0).Rows.Count - 1
                    ' An exact match means the year row already exists, so the function returns 0
                    ' without inserting anything.
                    If CStr(dsetHanbNdo.Tables(0).Rows(i)("SETL_YMD")) = PI_SetlYmd Then
                        lngRtn = 0
                        Exit Try
                    End If
                Next
                ' No match and no earlier row to extend from. The message shows the SETL_YMD of
                ' the last row and states that earlier years cannot be registered automatically.
                PO_ErrMsg = "販売年度マスタには決算年月日[" & _
                                Com06.Com06_DayFmt(dsetHanbNdo.Tables(0).Rows(dsetHanbNdo.Tables(0).Rows.Count - 1)("SETL_YMD")) & _
                            "]以降のレコードのみ登録されています" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "さかのぼって販売年度マスタを自動登録はできません" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & "正しい販売年度マスタを設定するためシステム管理者に連絡してください"
                Exit Try
            End If

            lngRtn = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' The DataSet is disposed on every exit path, and any error raised by Dispose is
            ' ignored so that it cannot replace the result.
            Try
                If dsetHanbNdo IsNot Nothing Then
                    dsetHanbNdo.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try
        Return lngRtn
    End Function

    '********************************************************************************
    '機能      :月次締切日情報を計算する関数
    '
    'ﾊﾟﾗﾒｰﾀ    :PI_SetlYmd      - (I)決算年月日(YYYYMMDD形式)
    '          :PI_FromYmd       - (I)計算を行う日付
    '          :PO_MonSimYmd     - (O)1ケ月度～12ケ月度までの月次情報を返す配列
    '          :PO_ErrMsg        - (O)失敗の場合、エラーメッセージが設定される
    '戻り値     :0               - 正常
    '          :それ以外         - 異常
    '非存在    :
    '作成日付   :2010.10.26
    '更新日付   :
    '********************************************************************************
    Public Function FK01_CalcNenkanMonSimYmd(ByVal PI_SetlYmd As String, _
                                       ByVal PI_FromYmd As String, _
                                       ByRef PO_MonSimYmd() As String, _
                                       ByRef PO_ErrMsg As String) As Integer
        Dim conto As Date
        Dim conResult As Date
        Dim strWork As String
        Dim i As Integer            '月数
        Dim lngRtn As Integer
        Dim strKESSAN_YMD As String '前事業年度決算年月(01日付で)

        lngRtn = -255
        Try

            PO_ErrMsg = ""

            'バリデーション・チェック
            If Trim(PI_SetlYmd) = "" Then
                ' Empty or blank dates are rejected before any date arithmetic runs.
                PO_ErrMsg = "決算年月日が設定されていません"
                Exit Try
            End If
            ' An empty result from Com06_DDto99 is treated as a date that cannot be converted.
            If Trim(Com06.Com06_DDto99(PI_SetlYmd)) = "" Then
                PO_ErrMsg = "決算年月日を日付に変換できません"
                Exit Try
            End If
            If Trim(PI_FromYmd) = "" Then
                PO_ErrMsg = "西暦自年月日が設定されていません"
                Exit Try
            End If
            If Trim(Com06.Com06_DDto99(PI_FromYmd)) = "" Then
                PO_ErrMsg = "西暦自年月日を日付に変換できません"
                Exit Try
            End If
            ' The caller owns the array, and it must run from 0 to 11. A wrong size is reported as
            ' an error rather than the array being resized.
            If UBound(PO_MonSimYmd) <> 11 Then
                PO_ErrMsg = "月次締切日の配列最大ｲﾝﾃﾞｯｸｽが１１ではありません"
                Exit Try
            End If

            ' All twelve slots are cleared first, so any month after the settlement date stays
            ' empty once the loop below exits early.
            PO_MonSimYmd(0) = ""
            PO_MonSimYmd(1) = ""
            PO_MonSimYmd(2) = ""
            PO_MonSimYmd(3) = ""
            PO_MonSimYmd(4) = ""
            PO_MonSimYmd(5) = ""
            PO_MonSimYmd(6) = ""
            PO_MonSimYmd(7) = ""
            PO_MonSimYmd(8) = ""
            PO_MonSimYmd(9) = ""
            PO_MonSimYmd(10) = ""
            PO_MonSimYmd(11) = ""

            ' The i-th slot gets the closing date of month i+1, counted from PI_FromYmd. The rule
            ' depends on whether PI_SetlYmd ends in 99.
            For i = 0 To 11
                If Right(PI_SetlYmd, 2) = "99" Then
                    ' Month-end rule: the first of PI_FromYmd's month, plus i+1 months, minus one
                    ' day, gives the last day of that month. Example: From 20230401 gives 20230430
                    ' for i=0 and 20240331 for i=11. The result is then converted by Com06_DDto99.
                    conto = Com06.Com06_ToDate(Left(PI_FromYmd, 6) & "01", Com06.DATESTR_TYPE.YMD)
                    conResult = DateAdd(DateInterval.Month, i + 1, conto)
                    strWork = Com06.Com06_DDto99(DateAdd(DateInterval.Day, -1, conResult).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo))
                Else
                    ' Day rule: start from the day before PI_FromYmd and add months to it. DateAdd
                    ' by month clamps to the end of a shorter month, so 20230131 plus one month
                    ' gives 20230228.
                    conto = Com06.Com06_ToDate(PI_FromYmd, Com06.DATESTR_TYPE.YMD)
                    conto = DateAdd(DateInterval.Day, -1, conto)
                    ' Compares the two-digit days as strings. Example: From 20230321 with
                    ' settlement 20240320 gives "21" > "20", so i+1 months are added to 20230320.
                    ' That yields 20230420 for i=0 and 20240320 for i=11.
                    If Right(PI_FromYmd, 2) > Right(PI_SetlYmd, 2) Then
                        conResult = DateAdd(DateInterval.Month, i + 1, conto)
                    Else
                        conResult = DateAdd(DateInterval.Month, i, conto)
                    End If
                    strWork = conResult.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                End If
                ' Stops at the first date later than the settlement date, and every remaining slot
                ' keeps its empty string.
                If strWork > PI_SetlYmd Then Exit For
                PO_MonSimYmd(i) = strWork
            Next
            lngRtn = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().Name
        End Try
        Return lngRtn
    End Function


    '********************************************************************************
    '機能      :採番管理親マスタへのレコード更新処理
    '
    'ﾊﾟﾗﾒｰﾀ    :
    '戻り値     :0               - 正常
    '          :それ以外         - 異常
    '非存在    :
    '********************************************************************************
    Private Function FK01_Update_C03_SAIBANOYA(ByVal PI_DenBnrCd As String, _
                                               ByVal PI_DataNo As Integer, _
                                               ByVal PI_EiqNo As Integer, _
                                               ByRef PO_ErrMsg As String) As Integer
        Dim typErrInfo As Com01Def.Com01Err
        Dim strSQL As String

        Dim lngRtn As Integer
        Dim intCnt As Integer

        lngRtn = -255
        Try

            PO_ErrMsg = ""

            strSQL = ""
            ' Stores the new DATA_NO and EIQ_NO on the parent row for this slip category and
            ' company, and increments CNTER on each update.
            strSQL = strSQL & "UPDATE C03_SAIBANOYA "
            strSQL = strSQL & "SET"
            strSQL = strSQL & " DATA_NO = " & PI_DataNo & ","
            strSQL = strSQL & " EIQ_NO = " & PI_EiqNo & ","
            strSQL = strSQL & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            strSQL = strSQL & " INPMAN = '" & FK01_SqlText(gstrInpMan) & "',"
            strSQL = strSQL & " CNTER = CNTER + 1 "
            strSQL = strSQL & "WHERE"
            strSQL = strSQL & " DEN_BNR_CD = '" & FK01_SqlText(PI_DenBnrCd) & "' AND"
            strSQL = strSQL & " KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "

            typErrInfo = gcnnMain.RunSql(strSQL, intCnt)

            ' Success requires both Ok and exactly one affected row. Zero rows or several rows
            ' fail with -255, and a lock error fails with -25.
            If Not (typErrInfo = Com01Def.Com01Err.Ok And intCnt = 1) Then
                If typErrInfo = Com01Def.Com01Err.LockErr Then
                    lngRtn = -25
                    PO_ErrMsg = "ロックエラー"
                Else
                    PO_ErrMsg = "採番管理親マスタの更新に失敗しました。"
                End If
                Exit Try
            End If

            lngRtn = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().Name
        End Try
        Return lngRtn
    End Function

    '********************************************************************************
    '機能      :採番管理子マスタへのレコード更新処理
    '
    'ﾊﾟﾗﾒｰﾀ    :
    '戻り値     :0               - 正常
    '          :それ以外         - 異常
    '非存在    :
    '********************************************************************************
    Private Function FK01_Update_C04_SAIBANKO(ByVal PI_DenBnrCd As String, _
                                               ByVal PI_SetlYmd As String, _
                                               ByVal PI_KeikaTuki As Integer, _
                                               ByVal PI_DenNo As Integer, _
                                               ByRef PO_ErrMsg As String) As Integer

        Dim typErrInfo As Com01Def.Com01Err
        Dim strSQL As String
        Dim intCnt As Integer
        Dim lngRtn As Integer

        lngRtn = -255
        Try

            PO_ErrMsg = ""

            strSQL = ""
            strSQL = strSQL & "UPDATE C04_SAIBANKO "
            strSQL = strSQL & "SET"

            ' PI_KeikaTuki 1 to 12 selects the matching TUKI_NO_n column. Any other value, such as
            ' 0, 13 or a negative number, writes NEN_NO instead.
            Select Case PI_KeikaTuki
                Case 1
                    strSQL = strSQL & " TUKI_NO_1 = " & PI_DenNo & ","
                Case 2
                    strSQL = strSQL & " TUKI_NO_2 = " & PI_DenNo & ","
                Case 3
                    strSQL = strSQL & " TUKI_NO_3 = " & PI_DenNo & ","
                Case 4
                    strSQL = strSQL & " TUKI_NO_4 = " & PI_DenNo & ","
                Case 5
                    strSQL = strSQL & " TUKI_NO_5 = " & PI_DenNo & ","
                Case 6
                    strSQL = strSQL & " TUKI_NO_6 = " & PI_DenNo & ","
                Case 7
                    strSQL = strSQL & " TUKI_NO_7 = " & PI_DenNo & ","
                Case 8
                    strSQL = strSQL & " TUKI_NO_8 = " & PI_DenNo & ","
                Case 9
                    strSQL = strSQL & " TUKI_NO_9 = " & PI_DenNo & ","
                Case 10
                    strSQL = strSQL & " TUKI_NO_10 = " & PI_DenNo & ","
                Case 11
                    strSQL = strSQL & " TUKI_NO_11 = " & PI_DenNo & ","
                Case 12
                    strSQL = strSQL & " TUKI_NO_12 = " & PI_DenNo & ","
                Case Else
                    strSQL = strSQL & " NEN_NO = " & PI_DenNo & ","
            End Select

            strSQL = strSQL & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            strSQL = strSQL & " INPMAN = '" & FK01_SqlText(gstrInpMan) & "',"
            strSQL = strSQL & " CNTER = CNTER + 1 "
            strSQL = strSQL & "WHERE"
            ' The child row is keyed by slip category, settlement date and company, and exactly
            ' one row must be affected.
            strSQL = strSQL & " DEN_BNR_CD = '" & FK01_SqlText(PI_DenBnrCd) & "' AND"
            strSQL = strSQL & " SETL_YMD = '" & FK01_SqlText(PI_SetlYmd) & "' AND"
            strSQL = strSQL & " KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "

            typErrInfo = gcnnMain.RunSql(strSQL, intCnt)

            If Not (typErrInfo = Com01Def.Com01Err.Ok And intCnt = 1) Then
                If typErrInfo = Com01Def.Com01Err.LockErr Then
                    lngRtn = -25
                    PO_ErrMsg = "ロックエラー"
                Else
                    PO_ErrMsg = "採番管理子マスタの更新に失敗しました。"
                End If
                Exit Try
            End If

            lngRtn = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().Name
        End Try
        Return lngRtn
    End Function

    '********************************************************************************
    '機能       :起動中プログラムテーブルに指定プログラムを登録
    '
    'ﾊﾟﾗﾒｰﾀ      :IN  PI_PgId    プログラムID
    '             :OUT PO_KinsiPgID 同時稼働禁止されている起動中プログラムID
    '             :OUT PO_KinsiPgNm 同時稼働禁止されている起動中プログラム名
    '             :OUT PO_ErrMsg    失敗の場合、エラーメッセージが設定される
    '             :OUT PO_IsJiTanmatu  同時稼働禁止されているプログラムを起動している端末が自端末かどうか
    '戻り値       :0                正常
    '             :それ以外          異常
    '             :15               同時稼働禁止プログラムが見つかった場合
    '非存在       :
    '********************************************************************************
    Public Function FK01_FncEntry_PGID(ByVal PI_PgId As String, _
                                ByRef PO_KinsiPgID As String, _
                                ByRef PO_KinsiPgNm As String, _
                                ByRef PO_ErrMsg As String, _
                                Optional ByRef PO_IsJiTanmatu As Boolean = False) As Integer

        Dim typErrInfo As Com01Def.Com01Err
        Dim intKinsiCheckRtn As Integer '同時稼動禁止チェックの戻り値
        Dim strSQL As String
        Dim lngRtn As Integer
        Dim intCnt As Integer
        Dim intRetryCnt As Integer

        lngRtn = -255
        Try

            PO_ErrMsg = ""

            ' The program ID is trimmed once, so the empty check and every SQL value below use the
            ' trimmed form.
            PI_PgId = Trim(PI_PgId)
            PO_KinsiPgID = ""
            PO_KinsiPgNm = ""
            PO_ErrMsg = ""

            '競合禁止チェック
            If gstrTanmatu = GC_NO_LICENCE_TANMATU_ID Then
                ' A terminal whose ID equals GC_NO_LICENCE_TANMATU_ID skips registration and gets
                ' 0 back.
                lngRtn = 0
                Exit Try
            End If

            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            ' The conflict check and the insert run as one statement. The subquery counts this
            ' company's active rows whose PG_ID appears as a KINSI_PGID of PI_PgId in
            ' C13_KINSI_PG, under the UPDLOCK hint. The SELECT yields a row to insert only when
            ' that count is 0. Example: C13 lists B as prohibited with A and C14 holds B, so the
            ' count is 1 and nothing is inserted.
            strSQL = ""
            strSQL = strSQL & "INSERT INTO C14_ACTIVE_PG "
            strSQL = strSQL & "(KAISYA_CD,TANID,PG_ID,TRK_YMD, MNT_YMD,INPMAN) "
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & "'" & FK01_SqlText(gstrKaiCd) & "',"
            strSQL = strSQL & "'" & FK01_SqlText(gstrTanmatu) & "',"
            strSQL = strSQL & "'" & FK01_SqlText(PI_PgId) & "', "
            strSQL = strSQL & " '" & gcnnMain.GetSvrTime(False) & "', "
            strSQL = strSQL & " '" & gcnnMain.GetSvrTime(False) & "', "
            strSQL = strSQL & "'" & FK01_SqlText(gstrInpMan) & "' "
            strSQL = strSQL & " FROM "
            strSQL = strSQL & "( "
            strSQL = strSQL & " SELECT COUNT(*) AS KINSI_CNT "
            strSQL = strSQL & " FROM C14_ACTIVE_PG WITH (UPDLOCK) "
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' AND "
            strSQL = strSQL & " PG_ID IN ( "
            strSQL = strSQL & " SELECT KINSI_PGID FROM C13_KINSI_PG "
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " PG_ID = '" & FK01_SqlText(PI_PgId) & "' AND  KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "
            strSQL = strSQL & ") "
            strSQL = strSQL & ") KINSI "
            strSQL = strSQL & "WHERE KINSI_CNT = 0"


            ' Up to three attempts are made, with no wait between them. Only a lock error leads to
            ' another attempt.
            For intRetryCnt = 1 To 3
                typErrInfo = gcnnMain.RunSql(strSQL, intCnt)
                If typErrInfo = Com01Def.Com01Err.Ok Then
                    ' One affected row means this program is now registered. Zero rows means a
                    ' conflicting program blocked the insert.
                    If intCnt = 1 Then
                        '追加できた場合
                        lngRtn = 0
                        Exit For
                    Else
                        '追加出来なかった場合
                        intKinsiCheckRtn = FK01_GetActiveKinsiPG(PI_PgId, PO_KinsiPgID, PO_KinsiPgNm, PO_ErrMsg, PO_IsJiTanmatu)
                        If intKinsiCheckRtn = 0 Then
                            '同時稼働禁止PGが起動中の場合
                            lngRtn = 15
                            Exit Try
                        ElseIf intKinsiCheckRtn < 0 Then
                            '競合PG取得中にエラーが発生していた場合は終了
                            lngRtn = -255
                            Exit Try
                        Else
                            '全てのレコードについて競合しないPGだった場合はエントリ失敗
                            lngRtn = -255
                            PO_ErrMsg = "起動PGテーブルに登録出来ませんでしたが競合PGを取得できません。"
                            Exit Try
                        End If
                    End If
                Else
                    lngRtn = -255
                    ' A primary-key error counts as success: the program is treated as already
                    ' registered.
                    If typErrInfo = Com01Def.Com01Err.PrKeyErr Then
                        '既にレコードが存在している場合
                        lngRtn = 0
                        Exit For
                    ElseIf typErrInfo = Com01Def.Com01Err.LockErr Then
                        'ロックエラーならリトライ
                        If intRetryCnt >= 3 Then
                            PO_ErrMsg = "起動PGテーブルの追加に失敗しました。（ロックエラー）"
                            Exit Try
                        End If
                    Else
                        PO_ErrMsg = "起動PGテーブルの追加に失敗しました。"
                        Exit Try
                    End If
                End If

            Next

            ' Reached only through Exit For, after a one-row insert or a primary-key error.
            lngRtn = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().Name
        End Try
        Return lngRtn
    End Function

    '********************************************************************************
    '機能       :起動中プログラムテーブルから指定プログラムを削除
    '
    'ﾊﾟﾗﾒｰﾀ      :IN  PI_KidouPGID 起動しているPGID
    '             :OUT PO_ErrMsg    失敗の場合、エラーメッセージが設定される
    '戻り値       :0                - 正常
    '             :それ以外          - 異常
    '非存在       :
    '********************************************************************************
    Public Function FK01_FncClear_PGID(ByVal PI_KidouPGID As String, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim typErrInfo As Com01Def.Com01Err
        Dim strSQL As String
        Dim lngRtn As Integer
        Dim intRtn As Integer
        Dim intCnt As Integer
        Dim intRetryCnt As Integer

        lngRtn = -255
        Try

            PO_ErrMsg = ""

            '競合禁止チェック
            If gstrTanmatu = GC_NO_LICENCE_TANMATU_ID Then
                ' The same terminal exemption as in registration, so nothing is deleted for that
                ' terminal ID.
                lngRtn = 0
                Exit Try
            End If

            strSQL = ""
            ' A blank ID deletes every row for this company and terminal. Otherwise only that
            ' program's row for this terminal is deleted.
            If Trim(PI_KidouPGID) = "" Then
                strSQL = strSQL & "DELETE FROM C14_ACTIVE_PG "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & " KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' AND "
                strSQL = strSQL & " TANID = '" & FK01_SqlText(gstrTanmatu) & "' "
            Else
                strSQL = strSQL & "DELETE FROM C14_ACTIVE_PG "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & " KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' AND "
                strSQL = strSQL & " TANID = '" & FK01_SqlText(gstrTanmatu) & "' AND "
                strSQL = strSQL & " PG_ID = '" & FK01_SqlText(Trim(PI_KidouPGID)) & "' "
            End If

            ' The affected row count is not checked, so deleting zero rows still ends as success.
            ' Up to three lock errors are tolerated before giving up.
            For intRetryCnt = 1 To 3
                typErrInfo = gcnnMain.RunSql(strSQL, intCnt)
                If typErrInfo = Com01Def.Com01Err.Ok Or intRtn = 15 Then
                    '削除成功or削除対象なし
                    Exit For
                ElseIf typErrInfo = Com01Def.Com01Err.LockErr Then
                    'ロックエラーならリトライ
                    If intRetryCnt >= 3 Then
                        PO_ErrMsg = "起動PGテーブルの削除に失敗しました。(ロックエラー)"
                        Exit Try
                    End If
                Else
                    PO_ErrMsg = "起動PGテーブルの削除に失敗しました。"
                    Exit Try
                End If

            Next

            lngRtn = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().Name
        End Try
        Return lngRtn
    End Function

    '********************************************************************************
    '機能       :起動中プログラムテーブルから起動中かつ同時稼働禁止されているプログラムIDを取得する
    '
    'ﾊﾟﾗﾒｰﾀ      :IN PI_PgId      - (I)プログラムID
    '             :OUT PO_KinsiPgID - (O) 最初に見つかった同時稼働禁止されているプログラム
    '             :OUT PO_KinsiPgNm - (O) 最初に見つかった同時稼働禁止されているプログラム名
    '             :OUT PO_ErrMsg    失敗の場合、エラーメッセージが設定される
    '             :OUT PO_IsJiTanmatu 最初に見つかった同時稼働禁止されているプログラムが自端末かどうか
    '戻り値       :0               - 正常
    '             :15              - 起動中の同時稼働禁止プログラムなし
    '             :それ以外         - 異常
    '非存在       :
    '********************************************************************************
    Public Function FK01_GetActiveKinsiPG(ByVal PI_PgId As String, _
                                   ByRef PO_KinsiPgID As String, _
                                   ByRef PO_KinsiPgNm As String, _
                                   ByRef PO_ErrMsg As String, _
                                   Optional ByRef PO_IsJiTanmatu As Boolean = False) As Integer
        Dim typErrInfo As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsetKinsiPG As DataSet = Nothing
        Dim lngRtn As Integer

        lngRtn = -255
        Try

            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)
            PO_KinsiPgID = ""
            PO_KinsiPgNm = ""

            '競合禁止チェック
            If gstrTanmatu = GC_NO_LICENCE_TANMATU_ID Then
                ' For the exempt terminal this returns 0 while leaving the outputs empty. Here 0
                ' does not mean that a conflict was found.
                lngRtn = 0
                Exit Try
            End If

            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            ' Lists this company's active programs that are prohibited together with PI_PgId. The
            ' inner join with C12_PROGRAM drops active rows that have no program master row, and
            ' the ORDER BY makes the first row the one with the lowest PG_ID.
            strSQL = ""
            strSQL = strSQL & "SELECT C14.TANID, C14.PG_ID, C12.PG_NM "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " C14_ACTIVE_PG AS C14 "
            strSQL = strSQL & " INNER JOIN C12_PROGRAM AS C12 ON "
            strSQL = strSQL & " C12.PG_ID = C14.PG_ID AND C12.KAISYA_CD = C14.KAISYA_CD "
            strSQL = strSQL & "WHERE"
            strSQL = strSQL & " C14.KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' AND "
            strSQL = strSQL & " C14.PG_ID IN ("
            strSQL = strSQL & " SELECT KINSI_PGID FROM C13_KINSI_PG "
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " PG_ID = '" & FK01_SqlText(PI_PgId) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "
            strSQL = strSQL & " )"
            strSQL = strSQL & "ORDER BY C14.PG_ID"

            dsetKinsiPG = New System.Data.DataSet
            ' Com01Err.Inv is handled as the no-match case and returns 15. Any other non-Ok result
            ' is a failure.
            typErrInfo = gcnnMain.ExecuteAdapter(strSQL, dsetKinsiPG, "")
            If typErrInfo <> Com01Def.Com01Err.Ok And
               typErrInfo <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "起動中の同時稼動禁止PG名の取得に失敗しました。"
                Exit Try
            End If
            If typErrInfo = Com01Def.Com01Err.Inv Then
                '起動していない場合
                PO_KinsiPgID = ""
                PO_KinsiPgNm = ""
                lngRtn = 15
                Exit Try
            End If

            '起動中の場合
            PO_KinsiPgID = dsetKinsiPG.Tables(0).Rows(0)("PG_ID")
            ' Only the first row is reported, even when several conflicting programs are running.
            PO_KinsiPgNm = dsetKinsiPG.Tables(0).Rows(0)("PG_NM")
            ' PO_IsJiTanmatu tells the caller whether that first conflicting program is running on
            ' this same terminal.
            If gstrTanmatu = CStr(dsetKinsiPG.Tables(0).Rows(0)("TANID")) Then
                '同じ端末の場合
                PO_IsJiTanmatu = True
            Else
                PO_IsJiTanmatu = False
            End If

            ' The DataSet is disposed here and then set to Nothing, so the Finally block does not
            ' dispose it a second time.
            dsetKinsiPG.Dispose()
            dsetKinsiPG = Nothing

            lngRtn = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf
            PO_ErrMsg = PO_ErrMsg & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            Try
                If dsetKinsiPG IsNot Nothing Then
                    dsetKinsiPG.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try
        Return lngRtn
    End Function

End Module
