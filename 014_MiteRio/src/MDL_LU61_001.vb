' Builds and runs SQL queries for the sales and purchase figures of the current company
' (gstrKaiCd): totals for one day, a date range, the same range a year earlier and a fiscal year;
' monthly targets from M93_TANTO_YOSAN; ranked customer, item and staff totals; and the fiscal
' month number of a given month-end date. Every public function follows one contract: it starts at
' -255, fills the ByRef DataSet through gcnnMain.ExecuteAdapter, and sets 0 only when the query
' ran. On failure it leaves a message in PO_ErrMsg. GenHANB_NDO yields the month number that the
' three target queries need for their TUKI_YSN_n column. Joken.Initialize supplies the default
' office code passed as PI_TokJigyou. SqlText and SqlColumnNo prepare every caller value before it
' is placed into SQL text.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Text

Module MDL_LU61_001

    ''' <summary>
    ''' A Module member is shared, so this one builder instance is visible to, and shared by, every
    ''' caller in the program; no function in this module reads or writes it.
    ''' </summary>
    Public m_JokenSql As New StringBuilder

    ''' <summary>
    ''' Holds the screen's filter values: a period string and an office code, where an empty code
    ''' means every office to the query functions below.
    ''' </summary>
    Public Structure Joken
        Public Kikan As String
        Public TokJigyouCd As String

        ''' <summary>
        ''' Call before first use, because a Structure's String fields start as Nothing. This gives
        ''' Kikan a blank value and picks the default office.
        ''' </summary>
        Public Sub Initialize()
            Me.Kikan = ""

            ' When the program-wide setting says to start from the login office, the filter is
            ' preset to the office entered at login (FK01.gstrInpJigyou). Otherwise it stays
            ' empty, which the queries treat as all offices.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                Me.TokJigyouCd = FK01.gstrInpJigyou
            Else
                Me.TokJigyouCd = ""

            End If

        End Sub
    End Structure

    ''' <summary>
    ''' 指定した条件で、売上高を取り出す(当日)
    ''' </summary>
    ''' <param name="PI_Kikan">当日</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function TodayUri_Jisseki(ByVal PI_Kikan As String, ByVal PI_TokJigyou As String, _
                                         ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Sums net sales (ZEIOFF), cost (GEN_ZEIOFF) and their difference for posted sales slips
        ' dated exactly PI_Kikan. The result is returned as one row per date in PO_ds.
        Dim SQL As New StringBuilder
        ' The function name doubles as the result variable, so -255 stands unless the query
        ' succeeds; the early Exit Try and the Catch both leave it unchanged.
        TodayUri_Jisseki = -255

        Try
            ' The message is cleared first, so a caller that sees 0 also sees an empty message
            ' from this call.
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            SQL.AppendLine("D11.DEN_YMD,")
            ' ISNULL turns a NULL sum into 0, so a sum over only NULL values reads as zero rather
            ' than NULL.
            SQL.AppendLine("ISNULL(SUM(D12.ZEIOFF),0)AS ZEIOFF,")
            ' Today's cost comes from GEN_ZEIOFF, as in the month and year queries.
            SQL.AppendLine("ISNULL(SUM(D12.GEN_ZEIOFF),0) AS GENKA,")
            ' Gross profit is the sales sum minus the cost sum, each defaulted to 0 first. For
            ' example, sales 10000 and cost 7000 give ARARI 3000.
            SQL.AppendLine("ISNULL(SUM(D12.ZEIOFF),0) - ISNULL(SUM(D12.GEN_ZEIOFF),0) AS ARARI,")
            ' NULLIF makes the divisor NULL when total sales are 0. The division then yields NULL
            ' instead of a divide-by-zero error, and the outer ISNULL reports the rate as 0.
            SQL.AppendLine("ISNULL((SUM(D12.ZEIOFF) - SUM(D12.GEN_ZEIOFF))/ NULLIF (SUM (D12.ZEIOFF),0)*100,0) AS ARARIRITU")
            SQL.AppendLine("FROM D12_URI_BD AS D12")
            ' Although this is a LEFT JOIN, the WHERE tests D11 columns. Detail rows with no
            ' matching header fail those tests, so only details with a header are counted.
            SQL.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON")
            SQL.AppendLine("D12.KAISYA_CD=D11.KAISYA_CD AND")
            SQL.AppendLine("D12.DATA_NO=D11.DATA_NO")
            SQL.AppendLine("WHERE ")
            ' Only slips whose header posting flag is '1' enter the totals.
            SQL.AppendLine("D11.KEIJO_FL ='1' AND ")
            ' Equality on DEN_YMD picks a single day. The value must be in the same text form as
            ' the stored column for any row to match.
            SQL.AppendLine("D11.DEN_YMD ='" & SqlText(PI_Kikan) & "' AND")
            ' In VB a Nothing string compares equal to "", so both Nothing and "" skip the office
            ' filter and total all offices.
            If PI_TokJigyou <> "" Then
                ' This line ends in AND because the company condition is always appended after it.
                ' The company line must stay last so the WHERE clause does not end in a dangling
                ' AND.
                SQL.AppendLine("D11.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND")
            End If
            SQL.AppendLine("D12.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")
            ' Grouping by the date means a day with no posted sales returns no row at all, not a
            ' row of zeros. Callers must handle an empty table.
            SQL.AppendLine("GROUP BY D11.DEN_YMD")

            ' A negative return from ExecuteAdapter is the only failure signal checked here. Exit
            ' Try skips the success assignment, so -255 and the message go back to the caller.
            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "本日売上実績の読み込みに失敗しました"
                Exit Try
            End If

            TodayUri_Jisseki = 0

        Catch ex As Exception
            ' A StackTrace built inside the Catch has the current function as frame 0. The message
            ' therefore ends with the module name and this function's name, not the frame where
            ' the exception arose.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した条件で、仕入高を取り出す(当日)
    ''' </summary>
    ''' <param name="PI_Kikan">当日</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function TodaySir_Jisseki(ByVal PI_Kikan As String, ByVal PI_TokJigyou As String, _
                                         ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Same shape as TodayUri_Jisseki but over the purchase tables D31/D32, and only the net
        ' purchase total is returned. No cost or profit columns are produced.
        Dim SQL As New StringBuilder
        TodaySir_Jisseki = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            SQL.AppendLine("D31.DEN_YMD,")
            ' No trailing comma follows this column, because it is the only aggregate in the
            ' select list.
            SQL.AppendLine("ISNULL(SUM(D32.ZEIOFF),0)AS ZEIOFF")
            SQL.AppendLine("FROM D32_SIR_BD AS D32")
            SQL.AppendLine("LEFT JOIN D31_SIR_HD AS D31 ON")
            SQL.AppendLine("D32.KAISYA_CD=D31.KAISYA_CD AND")
            SQL.AppendLine("D32.DATA_NO=D31.DATA_NO")
            SQL.AppendLine("WHERE")
            SQL.AppendLine(" D31.KEIJO_FL ='1' AND ")
            ' A single-day match on the purchase header date, with quotes in the value doubled by
            ' SqlText.
            SQL.AppendLine("D31.DEN_YMD ='" & SqlText(PI_Kikan) & "' AND")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D31.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND")
            End If
            SQL.AppendLine("D32.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")
            ' As with sales, a day without posted purchases gives an empty table rather than a
            ' zero row.
            SQL.AppendLine("GROUP BY D31.DEN_YMD")

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "本日仕入実績の読み込みに失敗しました"
                Exit Try
            End If
            TodaySir_Jisseki = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した月度の売上目標(１年)を出す
    ''' </summary>
    ''' <param name="PI_Setl_Ymd">決算期</param>
    ''' <param name="PI_Tuki">１年の月度</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function ToMonth_Uri_Moku(ByVal PI_Setl_Ymd As String, ByVal PI_Tuki As String, ByVal PI_TokJigyou As String, _
                                         ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Returns the target for one month, split by office and department, for the fiscal period
        ' PI_Setl_Ymd. PI_Tuki is the fiscal month number, as produced by GenHANB_NDO.
        Dim SQL As New StringBuilder
        ToMonth_Uri_Moku = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            SQL.AppendLine("M28.JIGYOU_CD,")
            SQL.AppendLine("M29.BUKA_CD,")
            ' Only digits are accepted because the month number becomes part of a column name and
            ' cannot be quoted. For example, "4" reads TUKI_YSN_4, and a stored 1500 is returned
            ' as 1500000.
            SQL.AppendLine("SUM(TUKI_YSN_" & SqlColumnNo(PI_Tuki) & ") * 1000 AS MOKUKIN")
            SQL.AppendLine("FROM M93_TANTO_YOSAN AS M93")
            SQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON")
            SQL.AppendLine("M93.KAISYA_CD=M29.KAISYA_CD AND")
            SQL.AppendLine("M93.TAN_CD=M29.TAN_CD")
            SQL.AppendLine("LEFT JOIN M28_BUKA AS M28 ON")
            SQL.AppendLine("M28.KAISYA_CD=M29.KAISYA_CD AND")
            SQL.AppendLine("M28.BUKA_CD=M29.BUKA_CD")
            SQL.AppendLine("WHERE ")
            If PI_TokJigyou <> "" Then
                ' JIGYOU_CD is written without a table alias here and in the GROUP BY. It must
                ' stay unambiguous across M93, M29 and M28 for the statement to compile on the
                ' server.
                SQL.AppendLine("JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "' AND")
            End If
            ' The WHERE condition on M29 drops budget rows whose staff code has no M29 match, and
            ' staff whose SIYO_KBN is not 1.
            SQL.AppendLine("M29.SIYO_KBN =1 AND")
            ' URI_ARA_FL 0 selects sales targets, as in ToMonth_Uri_Mokukin.
            SQL.AppendLine("M93.URI_ARA_FL=0 AND")
            ' The only value in this module passed as a SqlParameter instead of quoted text. The
            ' name @SETL_YMD must match the parameter created in the ExecuteAdapter call.
            SQL.AppendLine("M93.SETL_YMD =@SETL_YMD AND")
            SQL.AppendLine("M93.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")
            ' With URI_ARA_FL fixed, each department gives one row.
            SQL.AppendLine("GROUP BY JIGYOU_CD ,M29.BUKA_CD,M93.URI_ARA_FL")

            ' The fourth argument is an array holding one SqlParameter bound to @SETL_YMD. The
            ' other functions call the three-argument form with every value inlined as text.
            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "", {New System.Data.SqlClient.SqlParameter("@SETL_YMD", PI_Setl_Ymd)}) < 0 Then
                PO_ErrMsg = "予算データの読み込みに失敗しました"
                Exit Try
            End If

            ToMonth_Uri_Moku = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した決算期で、指定した月度の売上目標を出す
    ''' </summary>
    ''' <param name="PI_Setl_Ymd">決算期</param>
    ''' <param name="PI_Tuki">当年度の月度</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function ToMonth_Uri_Mokukin(ByVal PI_Setl_Ymd As String, ByVal PI_Tuki As String, ByVal PI_TokJigyou As String, _
                                         ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Same filters as ToMonth_Uri_Moku but with no office or department columns, so the result
        ' is one grand total of sales targets for the month.
        Dim SQL As New StringBuilder
        ToMonth_Uri_Mokukin = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            ' SqlColumnNo throws for anything but digits. The Catch then turns that into an error
            ' message and a -255 result, without querying.
            SQL.AppendLine("SUM(TUKI_YSN_" & SqlColumnNo(PI_Tuki) & ") * 1000 AS MOKUKIN")
            SQL.AppendLine("FROM M93_TANTO_YOSAN AS M93")
            SQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON")
            SQL.AppendLine("M93.KAISYA_CD=M29.KAISYA_CD AND")
            SQL.AppendLine("M93.TAN_CD=M29.TAN_CD")
            SQL.AppendLine("LEFT JOIN M28_BUKA AS M28 ON")
            SQL.AppendLine("M28.KAISYA_CD=M29.KAISYA_CD AND")
            SQL.AppendLine("M28.BUKA_CD=M29.BUKA_CD")
            SQL.AppendLine("WHERE ")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "' AND")
            End If
            SQL.AppendLine("M29.SIYO_KBN =1 AND")
            SQL.AppendLine("M93.URI_ARA_FL=0 AND")
            SQL.AppendLine("M93.SETL_YMD ='" & SqlText(PI_Setl_Ymd) & "' AND")
            SQL.AppendLine("M93.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")
            ' URI_ARA_FL is fixed by the WHERE clause, so this grouping yields at most one row. It
            ' yields none when no budget row passes the filters.
            SQL.AppendLine("GROUP BY M93.URI_ARA_FL")

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "予算データの読み込みに失敗しました"
                Exit Try
            End If

            ToMonth_Uri_Mokukin = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した決算期で、指定した月度の売上粗利目標を出す
    ''' </summary>
    ''' <param name="PI_Setl_Ymd">決算期</param>
    ''' <param name="PI_Tuki">月度</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function ToMonth_Uri_Mokuarari(ByVal PI_Setl_Ymd As String, ByVal PI_Tuki As String, ByVal PI_TokJigyou As String, _
                                         ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Identical to ToMonth_Uri_Mokukin except that URI_ARA_FL=1 selects the gross-profit
        ' targets, and the column is named ARARI instead of MOKUKIN.
        Dim SQL As New StringBuilder
        ToMonth_Uri_Mokuarari = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            SQL.AppendLine("SUM(TUKI_YSN_" & SqlColumnNo(PI_Tuki) & ") * 1000 AS ARARI")
            SQL.AppendLine("FROM M93_TANTO_YOSAN AS M93")
            SQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON")
            SQL.AppendLine("M93.KAISYA_CD=M29.KAISYA_CD AND")
            SQL.AppendLine("M93.TAN_CD=M29.TAN_CD")
            SQL.AppendLine("LEFT JOIN M28_BUKA AS M28 ON")
            SQL.AppendLine("M28.KAISYA_CD=M29.KAISYA_CD AND")
            SQL.AppendLine("M28.BUKA_CD=M29.BUKA_CD")
            SQL.AppendLine("WHERE ")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "' AND")
            End If
            SQL.AppendLine("M29.SIYO_KBN =1 AND")
            ' Flag 1 is the only difference from the sales-target query; changing it switches
            ' which budget rows are summed.
            SQL.AppendLine("M93.URI_ARA_FL=1 AND")
            SQL.AppendLine("M93.SETL_YMD ='" & SqlText(PI_Setl_Ymd) & "' AND")
            SQL.AppendLine("M93.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")
            SQL.AppendLine("GROUP BY M93.URI_ARA_FL")

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "予算データの読み込みに失敗しました"
                Exit Try
            End If

            ToMonth_Uri_Mokuarari = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した条件で、月度の売上高を取り出す
    ''' </summary>
    ''' <param name="PI_Gessyo">当月度</param>
    ''' <param name="PI_Getumatu">月度末</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function ToMonthUri_Jisseki(ByVal PI_Gessyo As String, ByVal PI_Getumatu As String, ByVal PI_TokJigyou As String, _
                                     ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Totals posted sales, cost, gross profit and margin over a date range. With no GROUP BY,
        ' the aggregate always returns exactly one row, which is all zeros when nothing matches.
        Dim SQL As New StringBuilder
        ToMonthUri_Jisseki = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            SQL.AppendLine("ISNULL(SUM(D12.ZEIOFF),0)AS ZEIOFF,")
            SQL.AppendLine("ISNULL(SUM(D12.GEN_ZEIOFF),0) AS GENKA,")
            SQL.AppendLine("ISNULL(SUM(D12.ZEIOFF),0) - ISNULL(SUM(D12.GEN_ZEIOFF),0) AS ARARI,")
            SQL.AppendLine("ISNULL((SUM(D12.ZEIOFF) - SUM(D12.GEN_ZEIOFF))/ NULLIF (SUM (D12.ZEIOFF),0)*100,0) AS ARARIRITU")
            SQL.AppendLine("FROM D12_URI_BD AS D12")
            SQL.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON")
            SQL.AppendLine("D12.KAISYA_CD=D11.KAISYA_CD AND")
            SQL.AppendLine("D12.DATA_NO=D11.DATA_NO")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine("D11.KEIJO_FL ='1' AND ")
            ' Both bounds are inclusive. Passing the month start and month end covers the whole
            ' month, and equal bounds reduce to a single day.
            SQL.AppendLine("D11.DEN_YMD >='" & SqlText(PI_Gessyo) & "' AND D11.DEN_YMD <='" & SqlText(PI_Getumatu) & "' AND ")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D11.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND")
            End If
            SQL.AppendLine("D12.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")

            ' On success the single summary row is in the first table of PO_ds.
            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Try
            End If

            ToMonthUri_Jisseki = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した条件で、月度の仕入高を取り出す
    ''' </summary>
    ''' <param name="PI_Gessyo">当月度</param>
    ''' <param name="PI_Getumatu">月度末</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function ToMonthSir_Jisseki(ByVal PI_Gessyo As String, ByVal PI_Getumatu As String, ByVal PI_TokJigyou As String, _
                                     ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Purchase counterpart of ToMonthUri_Jisseki: one row holding only the net purchase total
        ' for the inclusive date range, zero when empty.
        Dim SQL As New StringBuilder
        ToMonthSir_Jisseki = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            SQL.AppendLine("ISNULL(SUM(D32.ZEIOFF),0)AS ZEIOFF")
            SQL.AppendLine("FROM D32_SIR_BD AS D32")
            SQL.AppendLine("LEFT JOIN D31_SIR_HD AS D31 ON")
            SQL.AppendLine("D32.KAISYA_CD=D31.KAISYA_CD AND")
            SQL.AppendLine("D32.DATA_NO=D31.DATA_NO")
            SQL.AppendLine("WHERE")
            SQL.AppendLine(" D31.KEIJO_FL ='1' AND ")
            ' The closing quote of the first date runs straight into AND. SQL Server accepts this
            ' because the quote ends the literal.
            SQL.AppendLine("D31.DEN_YMD >='" & SqlText(PI_Gessyo) & "'AND D31.DEN_YMD <='" & SqlText(PI_Getumatu) & "' AND")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D31.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND")
            End If
            SQL.AppendLine("D32.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "仕入データの読み込みに失敗しました"
                Exit Try
            End If

            ToMonthSir_Jisseki = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した条件で、月度の売上高を取り出す(前年度)
    ''' </summary>
    ''' <param name="PI_ZenGessyo">当月度</param>
    ''' <param name="PI_ZenGetumatu">月度末</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function ToMonthUri_Zennen(ByVal PI_ZenGessyo As String, ByVal PI_ZenGetumatu As String, ByVal PI_TokJigyou As String, _
                                     ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' The SQL matches ToMonthUri_Jisseki line for line. The caller makes it a prior-year
        ' figure only by passing the earlier range's start and end dates.
        Dim SQL As New StringBuilder
        ToMonthUri_Zennen = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            SQL.AppendLine("ISNULL(SUM(D12.ZEIOFF),0)AS ZEIOFF,")
            SQL.AppendLine("ISNULL(SUM(D12.GEN_ZEIOFF),0) AS GENKA,")
            SQL.AppendLine("ISNULL(SUM(D12.ZEIOFF),0) - ISNULL(SUM(D12.GEN_ZEIOFF),0) AS ARARI,")
            SQL.AppendLine("ISNULL((SUM(D12.ZEIOFF) - SUM(D12.GEN_ZEIOFF))/ NULLIF (SUM (D12.ZEIOFF),0)*100,0) AS ARARIRITU")
            SQL.AppendLine("FROM D12_URI_BD AS D12")
            SQL.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON")
            SQL.AppendLine("D12.KAISYA_CD=D11.KAISYA_CD AND")
            SQL.AppendLine("D12.DATA_NO=D11.DATA_NO")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine("D11.KEIJO_FL ='1' AND ")
            SQL.AppendLine("D11.DEN_YMD >='" & SqlText(PI_ZenGessyo) & "' AND D11.DEN_YMD <='" & SqlText(PI_ZenGetumatu) & "' AND ")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D11.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND")
            End If
            SQL.AppendLine("D12.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Try
            End If

            ToMonthUri_Zennen = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した条件で、月度の仕入高を取り出す(前年度)
    ''' </summary>
    ''' <param name="PI_ZenGessyo">当月度</param>
    ''' <param name="PI_ZenGetumatu">月度末</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function ToMonthSir_Zennen(ByVal PI_ZenGessyo As String, ByVal PI_ZenGetumatu As String, ByVal PI_TokJigyou As String, _
                                     ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Runs the same SQL as ToMonthSir_Jisseki. Only the dates supplied by the caller make the
        ' result a prior-year purchase total.
        Dim SQL As New StringBuilder
        ToMonthSir_Zennen = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            SQL.AppendLine("ISNULL(SUM(D32.ZEIOFF),0)AS ZEIOFF")
            SQL.AppendLine("FROM D32_SIR_BD AS D32")
            SQL.AppendLine("LEFT JOIN D31_SIR_HD AS D31 ON")
            SQL.AppendLine("D32.KAISYA_CD=D31.KAISYA_CD AND")
            SQL.AppendLine("D32.DATA_NO=D31.DATA_NO")
            SQL.AppendLine("WHERE")
            SQL.AppendLine(" D31.KEIJO_FL ='1' AND ")
            SQL.AppendLine("D31.DEN_YMD >='" & SqlText(PI_ZenGessyo) & "'AND D31.DEN_YMD <='" & SqlText(PI_ZenGetumatu) & "' AND")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D31.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND")
            End If
            SQL.AppendLine("D32.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "仕入データの読み込みに失敗しました"
                Exit Try
            End If

            ToMonthSir_Zennen = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した条件で、年度の売上高を取り出す
    ''' </summary>
    ''' <param name="PI_FromYmd">期首</param>
    ''' <param name="PI_Kikan">期末</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function ToYearUri_Jisseki(ByVal PI_FromYmd As String, ByVal PI_Kikan As String, ByVal PI_TokJigyou As String, _
                                     ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Year-to-date sales summary. The range runs from PI_FromYmd, the period start, to
        ' PI_Kikan inclusive, and the result is one row even when empty.
        Dim SQL As New StringBuilder
        ToYearUri_Jisseki = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT")
            SQL.AppendLine("ISNULL(SUM(D12.ZEIOFF),0)AS ZEIOFF,")
            SQL.AppendLine("ISNULL(SUM(D12.GEN_ZEIOFF),0) AS GENKA,")
            SQL.AppendLine("ISNULL(SUM(D12.ZEIOFF),0) - ISNULL(SUM(D12.GEN_ZEIOFF),0) AS ARARI,")
            SQL.AppendLine("ISNULL((SUM(D12.ZEIOFF) - SUM(D12.GEN_ZEIOFF))/ NULLIF (SUM (D12.ZEIOFF),0)*100,0) AS ARARIRITU")
            SQL.AppendLine("FROM D12_URI_BD AS D12")
            SQL.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON")
            SQL.AppendLine("D12.KAISYA_CD=D11.KAISYA_CD AND")
            SQL.AppendLine("D12.DATA_NO=D11.DATA_NO")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine("D11.KEIJO_FL ='1' AND ")
            ' PI_Kikan is the upper bound here, whereas in TodayUri_Jisseki the same name is
            ' matched as an exact day.
            SQL.AppendLine("D11.DEN_YMD >='" & SqlText(PI_FromYmd) & "' AND D11.DEN_YMD <='" & SqlText(PI_Kikan) & "' AND ")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D11.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND")
            End If
            SQL.AppendLine("D12.KAISYA_CD ='" & SqlText(gstrKaiCd) & "'")

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Try
            End If

            ToYearUri_Jisseki = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 指定した条件で、年度の仕入高を取り出す
    ''' </summary>
    ''' <param name="PI_FromYmd">期首</param>
    ''' <param name="PI_Kikan">期末</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function ToYearSir_Jisseki(ByVal PI_FromYmd As String, ByVal PI_Kikan As String, ByVal PI_TokJigyou As String, _
                                     ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Year-to-date purchase total over the inclusive range, returned as a single row.
        Dim SQL As New StringBuilder
        ToYearSir_Jisseki = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            ' Each fragment carries a trailing space, but AppendLine already adds a line break, so
            ' the spacing has no effect on the statement.
            SQL.AppendLine("SELECT ")
            SQL.AppendLine("ISNULL(SUM(D32.ZEIOFF),0)AS ZEIOFF ")
            SQL.AppendLine("FROM D32_SIR_BD AS D32 ")
            SQL.AppendLine("LEFT JOIN D31_SIR_HD AS D31 ON ")
            SQL.AppendLine("D32.KAISYA_CD=D31.KAISYA_CD AND ")
            SQL.AppendLine("D32.DATA_NO=D31.DATA_NO ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" D31.KEIJO_FL ='1' AND ")
            SQL.AppendLine("D31.DEN_YMD >='" & SqlText(PI_FromYmd) & "'AND D31.DEN_YMD <='" & SqlText(PI_Kikan) & "' AND ")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D31.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND ")
            End If
            SQL.AppendLine("D32.KAISYA_CD ='" & SqlText(gstrKaiCd) & "' ")

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "仕入データの読み込みに失敗しました"
                Exit Try
            End If
            ToYearSir_Jisseki = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 得意先の売上高ベスト１０
    ''' </summary>
    ''' <param name="PI_FromYmd">開始年月日</param>
    ''' <param name="PI_ToYmd">終了年月日</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PI_Sort">並べ替えの順序   ←TRUE　並べ替え：売上高  FALSE　並べ替え：粗利額</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function Toksk_Best(ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByVal PI_TokJigyou As String, _
                               ByVal PI_Sort As Boolean, _
                               ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Ranks customers by sales or by gross profit over the date range. An inner query groups
        ' posted sales by customer master code and name, and the outer query filters and orders
        ' the result.
        Dim SQL As New StringBuilder
        Toksk_Best = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT ")
            SQL.AppendLine("TOKSK_RM, ")
            SQL.AppendLine("TOKSK_CD, ")
            SQL.AppendLine("TOKSK_NEN_KIN, ")
            SQL.AppendLine("GENKA, ")
            SQL.AppendLine("ARARI ")
            SQL.AppendLine("FROM ( ")
            SQL.AppendLine("SELECT ")
            SQL.AppendLine("M32.TOKSK_RM, ")
            SQL.AppendLine("M32.TOKSK_CD, ")
            ' Amounts are divided by 1000 before being returned. For example, a customer's net
            ' sales sum of 2,345,000 is returned as 2345 in TOKSK_NEN_KIN.
            SQL.AppendLine("SUM(ZEIOFF)/1000 AS TOKSK_NEN_KIN, ")
            SQL.AppendLine("SUM(GEN_ZEIOFF)/1000 AS GENKA, ")
            ' Profit here is the difference of the two already-divided sums, so it is on the same
            ' thousand scale as the two columns before it.
            SQL.AppendLine("SUM(ZEIOFF)/1000 - SUM(GEN_ZEIOFF)/1000 AS ARARI ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine("D12_URI_BD AS D12 ")
            SQL.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON ")
            SQL.AppendLine("D12.DATA_NO=D11.DATA_NO AND ")
            SQL.AppendLine("D12.KAISYA_CD=D11.KAISYA_CD ")
            ' The customer comes from the slip header's TOKSK_CD. Sales whose code has no M32 row
            ' still count but fall into one group with a NULL code and name.
            SQL.AppendLine("LEFT JOIN M32_TOKSK AS M32 ON ")
            SQL.AppendLine("D11.TOKSK_CD=M32.TOKSK_CD AND ")
            SQL.AppendLine("D11.KAISYA_CD=M32.KAISYA_CD ")
            SQL.AppendLine("WHERE D11.DEN_YMD >= '" & SqlText(PI_FromYmd) & "' AND D11.DEN_YMD <= '" & SqlText(PI_ToYmd) & "' AND ")
            SQL.AppendLine(" D11.KEIJO_FL ='1' AND ")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D11.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND ")
            End If
            SQL.AppendLine("D12.KAISYA_CD ='" & SqlText(gstrKaiCd) & "' ")

            ' Grouping by both code and name keeps the name selectable. One code yields one row,
            ' because the join matches on code and company.
            SQL.AppendLine("GROUP BY M32.TOKSK_CD,M32.TOKSK_RM ")

            SQL.AppendLine(") AS TOK ")

            SQL.AppendLine("WHERE ")
            ' PI_Sort True keeps customers with non-zero sales; False keeps those with non-zero
            ' profit. The same flag chooses the ORDER BY below, so filter and sort always use the
            ' same column.
            If PI_Sort = True Then
                SQL.AppendLine("TOKSK_NEN_KIN <> 0 ")
            Else
                SQL.AppendLine("ARARI <> 0 ")
            End If

            ' The statement has no TOP clause. Every group that survives the filter comes back,
            ' highest first, and any cut to ten rows happens outside this query.
            If PI_Sort = True Then
                SQL.AppendLine("ORDER BY TOKSK_NEN_KIN DESC ")
            Else
                SQL.AppendLine("ORDER BY ARARI DESC ")
            End If

            ' On success PO_ds holds the ranked rows, and the table may be empty.
            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Try
            End If
            Toksk_Best = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 品物の売上高ベスト１０
    ''' </summary>
    ''' <param name="PI_FromYmd">開始年月日</param>
    ''' <param name="PI_ToYmd">終了年月日</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PI_Sort">並べ替えの順序   ←TRUE　並べ替え：売上高  FALSE　並べ替え：粗利額</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function Hin_Best(ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByVal PI_TokJigyou As String, _
                               ByVal PI_Sort As Boolean, _
                               ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Item version of Toksk_Best. It groups posted sales by item master code and name, then
        ' filters and orders by net sales or by profit according to PI_Sort.
        Dim SQL As New StringBuilder
        Hin_Best = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT ")
            SQL.AppendLine("HIN_RM, ")
            SQL.AppendLine("HIN_CD, ")
            SQL.AppendLine("HIN_NEN_KIN, ")
            SQL.AppendLine("GENKA, ")
            SQL.AppendLine("ARARI ")
            SQL.AppendLine("FROM ( ")
            SQL.AppendLine("SELECT ")
            SQL.AppendLine("M52.HIN_RM, ")
            SQL.AppendLine("M52.HIN_CD, ")
            SQL.AppendLine("SUM(ZEIOFF)/1000 AS HIN_NEN_KIN, ")
            SQL.AppendLine("SUM(GEN_ZEIOFF)/1000 AS GENKA, ")
            SQL.AppendLine("SUM(ZEIOFF)/1000 - SUM(GEN_ZEIOFF)/1000 AS ARARI ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine("D12_URI_BD AS D12 ")
            SQL.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON ")
            SQL.AppendLine("D12.DATA_NO=D11.DATA_NO AND ")
            SQL.AppendLine("D12.KAISYA_CD=D11.KAISYA_CD ")
            SQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            ' Items join on the detail line's HIN_CD, not the header. A single slip can therefore
            ' spread its amount over several item groups.
            SQL.AppendLine("D12.HIN_CD=M52.HIN_CD AND ")
            SQL.AppendLine("D12.KAISYA_CD=M52.KAISYA_CD ")
            SQL.AppendLine("WHERE D11.DEN_YMD >= '" & SqlText(PI_FromYmd) & "' AND D11.DEN_YMD <= '" & SqlText(PI_ToYmd) & "' AND ")
            SQL.AppendLine(" D11.KEIJO_FL ='1' AND ")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D11.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND ")
            End If
            SQL.AppendLine("D12.KAISYA_CD ='" & SqlText(gstrKaiCd) & "' ")
            SQL.AppendLine("GROUP BY M52.HIN_CD, M52.HIN_RM ")
            SQL.AppendLine(" ) AS HIN ")

            SQL.AppendLine("WHERE ")
            If PI_Sort = True Then
                SQL.AppendLine("HIN_NEN_KIN <> 0  ")
            Else
                SQL.AppendLine("ARARI <> 0  ")
            End If

            If PI_Sort = True Then
                SQL.AppendLine("ORDER BY HIN_NEN_KIN DESC")
            Else
                SQL.AppendLine("ORDER BY ARARI DESC")
            End If

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Try
            End If
            Hin_Best = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' ベスト10　担当者売上
    ''' </summary>
    ''' <param name="PI_FromYmd">開始年月日</param>
    ''' <param name="PI_ToYmd">終了年月日</param>
    ''' <param name="PI_TokJigyou">特定事業所CD     空なら、ALL</param>
    ''' <param name="PI_Sort">並べ替えの順序   ←TRUE　並べ替え：売上高  FALSE　並べ替え：粗利額</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function Tan_Best(ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByVal PI_TokJigyou As String, _
                               ByVal PI_Sort As Boolean, _
                               ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Staff version of the ranking. Sales are grouped by the staff member named on each slip
        ' header, with the same thousand scaling and zero filter as the other rankings.
        Dim SQL As New StringBuilder
        Tan_Best = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT ")
            SQL.AppendLine("TAN_RM, ")
            SQL.AppendLine("TAN_CD, ")
            SQL.AppendLine("TAN_NEN_KIN, ")
            SQL.AppendLine("GENKA, ")
            SQL.AppendLine("ARARI ")
            SQL.AppendLine("FROM ( ")
            SQL.AppendLine("SELECT ")
            SQL.AppendLine("M29.TAN_RM, ")
            SQL.AppendLine("M29.TAN_CD, ")
            SQL.AppendLine("SUM(ZEIOFF)/1000 AS TAN_NEN_KIN, ")
            SQL.AppendLine("SUM(GEN_ZEIOFF)/1000 AS GENKA, ")
            SQL.AppendLine("SUM(ZEIOFF)/1000 - SUM(GEN_ZEIOFF)/1000 AS ARARI ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine("D12_URI_BD AS D12 ")
            SQL.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON ")
            SQL.AppendLine("D12.DATA_NO=D11.DATA_NO AND ")
            SQL.AppendLine("D12.KAISYA_CD=D11.KAISYA_CD ")
            SQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON ")
            ' All detail lines of a slip go to the header's TAN_CD. Codes missing from M29 collect
            ' under a NULL staff row.
            SQL.AppendLine("D11.TAN_CD=M29.TAN_CD AND ")
            SQL.AppendLine("D11.KAISYA_CD=M29.KAISYA_CD ")
            SQL.AppendLine("WHERE D11.DEN_YMD >= '" & SqlText(PI_FromYmd) & "' AND D11.DEN_YMD <= '" & SqlText(PI_ToYmd) & "' AND ")
            SQL.AppendLine(" D11.KEIJO_FL ='1' AND ")
            If PI_TokJigyou <> "" Then
                SQL.AppendLine("D11.JIGYOU_CD ='" & SqlText(PI_TokJigyou) & "'	AND ")
            End If
            SQL.AppendLine("D12.KAISYA_CD ='" & SqlText(gstrKaiCd) & "' ")
            SQL.AppendLine("GROUP BY M29.TAN_CD, M29.TAN_RM ")
            SQL.AppendLine(" ) AS TAN ")

            SQL.AppendLine("WHERE ")
            If PI_Sort = True Then
                SQL.AppendLine("TAN_NEN_KIN <> 0 ")
            Else
                SQL.AppendLine("ARARI <> 0 ")
            End If

            If PI_Sort = True Then
                SQL.AppendLine("ORDER BY TAN_NEN_KIN DESC ")
            Else
                SQL.AppendLine("ORDER BY ARARI DESC ")
            End If

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データ読み込みに失敗しました"
                Exit Try
            End If

            Tan_Best = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        End Try

    End Function


    ''' <summary>
    ''' 指定した条件で、販売年度の月度を取り出す
    ''' </summary>
    ''' <param name="PI_Setl_Ymd">決算期</param>
    ''' <param name="PI_KijunYmdMatu">当月度末</param>
    ''' <param name="PO_MonthTuki">販売年度の月度</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常　-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function GenHANB_NDO(ByVal PI_Setl_Ymd As String, ByVal PI_KijunYmdMatu As String, _
                         ByRef PO_MonthTuki As String, ByRef PO_ErrMsg As String) As Integer

        ' Reads the twelve month-end dates of fiscal period PI_Setl_Ymd from C02_HANB_NDO and
        ' returns, as text, the 1-based position of the given month-end among them. That number is
        ' the PI_Tuki expected by the target queries.
        Dim SQL As New StringBuilder
        GenHANB_NDO = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0

            SQL.AppendLine("SELECT ")
            SQL.AppendLine("MON_SIMYMD_1, ")                                 '販売年度開始
            SQL.AppendLine("MON_SIMYMD_2, ")
            SQL.AppendLine("MON_SIMYMD_3, ")
            SQL.AppendLine("MON_SIMYMD_4, ")
            SQL.AppendLine("MON_SIMYMD_5, ")
            SQL.AppendLine("MON_SIMYMD_6, ")
            SQL.AppendLine("MON_SIMYMD_7, ")
            SQL.AppendLine("MON_SIMYMD_8, ")
            SQL.AppendLine("MON_SIMYMD_9, ")
            SQL.AppendLine("MON_SIMYMD_10, ")
            SQL.AppendLine("MON_SIMYMD_11, ")
            SQL.AppendLine("MON_SIMYMD_12 ")                                 '販売年度終了
            SQL.AppendLine("FROM C02_HANB_NDO ")
            SQL.AppendLine("WHERE ")
            ' The period and company together are expected to pick a single row; only the first
            ' returned row is used below.
            SQL.AppendLine("SETL_YMD ='" & SqlText(PI_Setl_Ymd) & "' AND KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            Dim ds As New DataSet
            ' This DataSet is local; only the computed month number leaves the function.
            If gcnnMain.ExecuteAdapter(SQL.ToString, ds, "") < 0 Then
                PO_ErrMsg = "予算データの読み込みに失敗しました"
                Exit Try
            End If

            '***販売年度ロジック　ここから***
            Dim MonthList As New List(Of String)

            MonthList.Clear()
            ' When no calendar row exists for the period, Rows(0) throws. The Catch reports the
            ' exception text and the result stays -255.
            Dim reader As DataRow = ds.Tables(0).Rows(0)
            ' CStr cannot convert DBNull, so an empty month column throws and ends the same way.
            ' The list order, column 1 to 12, defines the month numbering.
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_1")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_2")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_3")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_4")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_5")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_6")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_7")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_8")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_9")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_10")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_11")))
            MonthList.Add(CStr(reader.Item("MON_SIMYMD_12")))
            ' PI_KijunYmdMatu is ByVal, so this reassignment is local. The value is passed through
            ' Com06_DDto99 so that it can be compared with the stored month-end strings.
            PI_KijunYmdMatu = Com06_DDto99(PI_KijunYmdMatu)
            ' IndexOf needs an exact string match and returns -1 when none of the twelve dates is
            ' equal.
            Dim ItemIndex As Integer = MonthList.IndexOf(PI_KijunYmdMatu)

            ' A match in the fourth column gives index 3 and the result "4", which selects
            ' TUKI_YSN_4. No match gives "0", and the function still returns 0.
            PO_MonthTuki = CStr(ItemIndex + 1)
            '***販売年度ロジック　ここまで***

            GenHANB_NDO = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
               sf.GetMethod.Name
        End Try

    End Function

    Private Function SqlText(ByVal value As String) As String
        ' Nothing becomes an empty string, so the resulting SQL compares the column with ''
        ' instead of failing here.
        If value Is Nothing Then Return ""
        ' For example, A'B becomes A''B, which SQL Server reads back as A'B inside the quotes.
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Checks a month number before it is appended to a column name such as TUKI_YSN_, where no
    ''' quoting is possible. The text is returned unchanged.
    ''' </summary>
    Private Function SqlColumnNo(ByVal value As String) As String
        ' A null or empty value would produce the bare column name TUKI_YSN_, so it is rejected up
        ' front with an exception.
        If String.IsNullOrEmpty(value) Then Throw New ArgumentOutOfRangeException("value")
        For Each c As Char In value
            ' Each character must be an ASCII digit. For example, "12" passes, while "1a", "-1"
            ' and " 4" throw before any SQL is run.
            If c < "0"c OrElse c > "9"c Then Throw New ArgumentOutOfRangeException("value")
        Next
        ' Leading zeros are kept as given, so "04" produces TUKI_YSN_04, not TUKI_YSN_4.
        Return value
    End Function

End Module
