Option Explicit On

''' <summary>
''' Computes the monthly average inventory unit price per item. Prior balances, receipts and current
''' balances are first staged as separate rows in the work table WF10_ZAIKO_TNK, tagged by
''' enmDataFl. They are then collapsed into one M65_HIN_ZAIKO_TNK row per item for the closing
''' month, and that row's amount is filled in last.
''' </summary>
Module MonthlyInventoryModule

#Region "外部向け定数定義"

    ''' <summary>
    ''' データ区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmDataFl
        ''' <summary>
        ''' Rows of this kind fill only the ZEN_ZAN_* columns of the work table, coming either from
        ''' the previous month's M65 row or from the stock-start balance.
        ''' </summary>
        ZenZan = 1
        ''' <summary>
        ''' Rows of this kind fill only the UKEIRE_* columns and carry the period's purchases,
        ''' returns and transfers, split by item and the four SUNPOU columns.
        ''' </summary>
        Ukeire = 2
        ''' <summary>
        ''' Rows of this kind fill only the KON_ZAN_* columns. InsertM65_HIN_ZAIKO_TNK and
        ''' UpdateM65_HIN_ZAIKO_TNK_KIN read these columns as the closing quantity and weight.
        ''' </summary>
        KonZan = 3
    End Enum

#End Region

    ''============================================================
    ''*　機能：平均月次処理を実行する
    ''*
    ''*　戻値：0:正常終了　-255:異常終了
    ''*
    ''*　備考：
    ''*
    ''============================================================
    Private m_SimeYM As String = ""

    ''' <summary>
    ''' Runs the staging inserts, the M65 insert and the amount update as one transaction, in a
    ''' fixed order. Returns 0 only after a successful commit. Any failed step leaves -255 and a
    ''' message in PO_ErrMsg. PI_LansSimeYM is used only when the prior balance is taken from the
    ''' previous month's M65 rows.
    ''' </summary>
    Public Function MonthlyAverageTnk(ByVal PI_OwnerForm As Form _
                                      , ByVal PI_SimeYM As String _
                                      , ByVal PI_LansSimeYM As String _
                                      , ByVal PI_NoticeMsg As String _
                                      , ByRef PO_ErrMsg As String) As Integer

        ' Starts as failure, so every Exit Try falls through to return -255 without further
        ' checks.
        Dim intRtn As Integer = -255
        Dim sbSql As New System.Text.StringBuilder
        Dim strKikanFrom As String = ""
        Dim frmWait As FRM_COM09_001 = Nothing

        ' Tracks whether a transaction is open, so that Finally rolls back on every exit between
        ' BeginTrans and Commit, including exceptions.
        Dim bolTrans As Boolean = False

        Try
            ' The wait form is created before any database work. It is always closed in Finally,
            ' whatever the outcome.
            frmWait = New FRM_COM09_001(PI_OwnerForm _
                                        , True _
                                        , New String() {PI_NoticeMsg})


            PO_ErrMsg = ""
            ' InsertM65_HIN_ZAIKO_TNK reads the closing month from this module field rather than
            ' from a parameter, so it must be set before that call.
            m_SimeYM = PI_SimeYM

            '----------------------------------------------------------------------------
            '前処理
            'ワークの削除
            '----------------------------------------------------------------------------
            sbSql.Length = 0
            ' Every later step only adds rows for this company to the work table, and the M65
            ' insert sums all of them. Rows left from an earlier run would be counted again, so
            ' the table is emptied first. This delete is issued before the transaction starts.
            sbSql.AppendLine("DELETE FROM WF10_ZAIKO_TNK WHERE KAISYA_CD ='" & gstrKaiCd & "' ")

            ' RunSql reports success only as Com01Err.Ok; any other code is treated as failure.
            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ワークの削除に失敗しました"
                Exit Try
            End If

            '----------------------------------------------------------------------------
            '初期化
            '----------------------------------------------------------------------------
            If gcnnMain.BeginTrans <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set right after a successful BeginTrans, so even a failure in the very next delete
            ' is rolled back.
            bolTrans = True

            '在庫テーブルの削除
            sbSql.Length = 0
            ' Removes the closing month's rows so that rerunning the same month replaces them.
            ' Without this, the later insert would add a second set of rows for the month.
            sbSql.AppendLine("DELETE FROM M65_HIN_ZAIKO_TNK WHERE KAISYA_CD ='" & gstrKaiCd & "' AND ZAIKO_YM ='" & PI_SimeYM & "' ")
            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "在庫テーブルの削除に失敗しました"
                Exit Try
            End If

            '前月残高について
            '　　売掛再計算締め年月があり，締め年月度が在庫開始年月度より後の場合，前月度の在庫テーブルを使用する
            If gunyRECALCGENKA_END_YM <> "" And Com06_99toDD(PI_SimeYM & gunyKESSAN_MD.Substring(2, 2)) > Com06_99toDD(gunyZAIKO_KAISI_YMD.Substring(0, 6) & gunyKESSAN_MD.Substring(2, 2)) Then
                '　　→　在庫テーブルの前月度の締済情報から前月残高を作成する。
                If InsertZenZanZaiko_For_ZaikoTabl(PI_LansSimeYM, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

                '対象期間　イメージ
                '2020/02/28締: 20200201=<原価対象期間<=20200228
                '2020/03/31締: 20200301=<原価対象期間<=20200331
                strKikanFrom = MDL_Main.g_strKikanFrom
            Else
                '在庫開始時の残高から前月残高を作成し，在庫開始日の翌日からの根元データを使用する
                If InsertZenZanZaiko_For_KaisiZaiko(PO_ErrMsg) <> 0 Then
                    Exit Try
                End If

                ' With no usable previous month, the balance at stock start stands in for the
                ' prior balance. Receipts must then begin the day after the start date so that
                ' day's stock is not counted twice.
                strKikanFrom = gunyZAIKO_KAISI_YMD
                ' DateAdd moves one calendar day and Format renders it as yyyyMMdd, so a start of
                ' 20200131 gives 20200201.
                strKikanFrom = Format(DateAdd("d", 1, Com06_DayFmt(strKikanFrom)), "yyyyMMdd")
            End If

            '進捗バー増やす
            frmWait.SetBarValue(6, 0, 1)

            ' Must run after the prior-balance insert and before InsertM65_HIN_ZAIKO_TNK, which
            ' averages prior and received amounts together.
            If InsertUkeire_For_SirNsk(strKikanFrom, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            '進捗バー増やす
            frmWait.SetBarValue(6, 0, 2)

            '当月残高について
            '   →　期首日(パラメータ「在庫開始年月日」)から月末までの根元データから取得する。
            If InsertKonZan_For_R31Ruikei(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            '進捗バー増やす
            frmWait.SetBarValue(6, 0, 3)

            ' Needs all three kinds of work rows already inserted, because it sums the work table
            ' per item to derive the unit prices.
            If InsertM65_HIN_ZAIKO_TNK(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            '進捗バー増やす
            frmWait.SetBarValue(6, 0, 4)

            ' Must follow the M65 insert, because it multiplies the closing quantities by the unit
            ' prices stored in those new rows.
            If UpdateM65_HIN_ZAIKO_TNK_KIN(PI_SimeYM, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            '進捗バー増やす
            frmWait.SetBarValue(6, 0, 5)

            ' The flag is cleared only after a successful commit. A failed commit therefore still
            ' leads to a rollback in Finally.
            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            bolTrans = False

            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with the
            ' module's type name and the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & sf.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & sf.GetMethod().Name
        Finally
            If bolTrans = True Then
                gcnnMain.RollBack()
                bolTrans = False
            End If

            ' A failure while closing the wait form is swallowed, so it cannot replace the return
            ' value or the message already set.
            Try
                If frmWait IsNot Nothing Then
                    frmWait.Close()
                    frmWait = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        Return intRtn

    End Function

    ''============================================================
    ''*　機能：在庫開始日の前月残高の作成
    ''*
    ''*　戻値：0:正常終了　-255:異常終了
    ''*
    ''*　備考：
    ''*
    ''============================================================
    Private Function InsertZenZanZaiko_For_KaisiZaiko(ByRef PO_ErrMsg As String) As Integer

        ' Used when the closing month is not after the stock-start month. It takes rows with
        ' DATA_NO = 0 for the company, which the caller treats as the stock-start balance. These
        ' are summed per HIN_CD only, without the SUNPOU columns, into prior-balance work rows.
        Dim sbSql As New System.Text.StringBuilder
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine(" INSERT INTO 　")
            sbSql.AppendLine(" WF10_ZAIKO_TNK(　")
            sbSql.AppendLine(" KAISYA_CD,　")
            sbSql.AppendLine(" DATA_KBN,　")
            sbSql.AppendLine(" HIN_CD,　")
            sbSql.AppendLine(" ZEN_ZAN_SUR,　")
            sbSql.AppendLine(" ZEN_ZAN_JUR,　")
            sbSql.AppendLine(" ZEN_ZAN_KIN　")
            sbSql.AppendLine(" )　")
            sbSql.AppendLine(" SELECT 　")
            sbSql.AppendLine(" '" & gstrKaiCd & "' AS KAISYA_CD,　")
            sbSql.AppendLine(" " & CStr(enmDataFl.ZenZan) & " AS DATA_KBN,　")
            sbSql.AppendLine(" R31.HIN_CD,　")
            ' The INSERT maps the selected columns to ZEN_ZAN_SUR, ZEN_ZAN_JUR and ZEN_ZAN_KIN by
            ' position; the aliases have no effect on that.
            sbSql.AppendLine(" SUM(R31.SUR) AS INSU,　")
            sbSql.AppendLine(" SUM(R31.JUR) AS JUR,　")
            sbSql.AppendLine(" SUM(R31.ZEIOFF) AS ZEIOFF　")
            sbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31　")
            sbSql.AppendLine(" WHERE 　")
            sbSql.AppendLine(" R31.DATA_NO=0 AND　")
            sbSql.AppendLine(" R31.KAISYA_CD='" & gstrKaiCd & "'　")
            sbSql.AppendLine(" GROUP BY 　")
            sbSql.AppendLine(" R31.HIN_CD　")

            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ワークの追加に失敗しいました（前月在庫）"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & sf.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & sf.GetMethod().Name
        End Try

        Return intRtn


    End Function

    ''============================================================
    ''*　機能：在庫テーブルからの前月残高を作成
    ''*
    ''*　戻値：0:正常終了　-255:異常終了
    ''*
    ''*　備考：
    ''*
    ''============================================================
    Private Function InsertZenZanZaiko_For_ZaikoTabl(ByVal PI_LastMonth As String, ByRef PO_ErrMsg As String) As Integer

        ' Copies the previous month's closing quantity, weight and amount from M65 as this month's
        ' prior balance. ZAIKO_KIN there was set by UpdateM65_HIN_ZAIKO_TNK_KIN during that
        ' month's run.
        Dim sbSql As New System.Text.StringBuilder
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine(" INSERT INTO 　")
            sbSql.AppendLine(" WF10_ZAIKO_TNK(　")
            sbSql.AppendLine(" KAISYA_CD,　")
            sbSql.AppendLine(" DATA_KBN,　")
            sbSql.AppendLine(" HIN_CD,　")
            sbSql.AppendLine(" ZEN_ZAN_SUR,　")
            sbSql.AppendLine(" ZEN_ZAN_JUR,　")
            sbSql.AppendLine(" ZEN_ZAN_KIN　")
            sbSql.AppendLine(" )　")
            sbSql.AppendLine(" SELECT 　")
            sbSql.AppendLine(" '" & gstrKaiCd & "' AS KAISYA_CD,　")
            sbSql.AppendLine(" " & CStr(enmDataFl.ZenZan) & " AS DATA_KBN,　")
            sbSql.AppendLine(" M63.HIN_CD,　")
            sbSql.AppendLine(" M63.ZAIKO_SUR AS INSU,　")
            sbSql.AppendLine(" M63.ZAIKO_JUR AS JUR,　")
            sbSql.AppendLine(" M63.ZAIKO_KIN AS ZEIOFF　")
            sbSql.AppendLine(" FROM M65_HIN_ZAIKO_TNK AS M63　")
            sbSql.AppendLine(" WHERE 　")
            ' PI_LastMonth must match the ZAIKO_YM format. If no rows exist for that month,
            ' nothing is inserted, and the items get no prior-balance rows.
            sbSql.AppendLine(" M63.ZAIKO_YM='" & PI_LastMonth & "' AND　")
            sbSql.AppendLine(" M63.KAISYA_CD='" & gstrKaiCd & "'　")

            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ワークの追加に失敗しいました（前月在庫）"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & sf.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & sf.GetMethod().Name
        End Try

        Return intRtn


    End Function

    ''============================================================
    ''*　機能：仕入、返品の数量・金額をワークに挿入する
    ''*
    ''*　戻値：0:正常終了　-255:異常終了
    ''*
    ''*　備考：日付は仕入の返品ともに期間Fromから
    ''          期間Toまでとする
    ''============================================================
    Private Function InsertUkeire_For_SirNsk(ByVal PI_KikanFrom As String, ByRef PO_ErrMsg As String) As Integer

        ' Collects period receipts from three sources joined by UNION ALL: purchase lines, return
        ' rows and stock-movement rows. Each source is filtered by date between PI_KikanFrom and
        ' g_strKikanTo. The outer query sums them per item and the four SUNPOU columns.
        Dim sbSql As New System.Text.StringBuilder
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine(" INSERT INTO WF10_ZAIKO_TNK( ")
            sbSql.AppendLine(" KAISYA_CD, ")
            sbSql.AppendLine(" DATA_KBN, ")
            sbSql.AppendLine(" HIN_CD, ")
            sbSql.AppendLine(" SUNPOU_1, ")
            sbSql.AppendLine(" SUNPOU_2, ")
            sbSql.AppendLine(" SUNPOU_3, ")
            sbSql.AppendLine(" SUNPOU_4, ")
            sbSql.AppendLine(" UKEIRE_SUR, ")
            sbSql.AppendLine(" UKEIRE_JUR, ")
            sbSql.AppendLine(" UKEIRE_KIN) ")
            sbSql.AppendLine(" SELECT  ")
            sbSql.AppendLine(" '" & gstrKaiCd & "' AS KAISYA_CD, ")
            sbSql.AppendLine(" " & CStr(enmDataFl.Ukeire) & " AS DATA_KBN, ")
            sbSql.AppendLine(" A.HIN_CD, ")
            sbSql.AppendLine(" A.SUNPOU_1, ")
            sbSql.AppendLine(" A.SUNPOU_2, ")
            sbSql.AppendLine(" A.SUNPOU_3, ")
            sbSql.AppendLine(" A.SUNPOU_4, ")
            ' ISNULL turns a group whose values are all NULL into 0 instead of storing NULL.
            sbSql.AppendLine(" ISNULL(SUM(A.INSU),0) AS INSU, ")
            sbSql.AppendLine(" ISNULL(SUM(A.JUR),0) AS JUR, ")
            sbSql.AppendLine(" ISNULL(SUM(A.ZEIOFF),0) AS ZEIOFF ")
            sbSql.AppendLine(" FROM ( ")

            '仕入
            sbSql.AppendLine(" SELECT  ")
            sbSql.AppendLine(" HIN_CD, ")
            sbSql.AppendLine(" SUNPOU_1, ")
            sbSql.AppendLine(" SUNPOU_2, ")
            sbSql.AppendLine(" SUNPOU_3, ")
            sbSql.AppendLine(" SUNPOU_4, ")

            'ただし、補助区分が112と122の時はゼロとします。
            sbSql.AppendLine(" CASE WHEN D31.KAKOU_FL =" & CStr(0) & " THEN ")
            sbSql.AppendLine("      CASE WHEN D32.DENKU_CD IN('112','122') THEN 0 ELSE D32.INSU END ")
            sbSql.AppendLine(" ELSE 0 END INSU,")
            sbSql.AppendLine(" CASE WHEN D31.KAKOU_FL =" & CStr(0) & " THEN ")
            sbSql.AppendLine("      CASE WHEN D32.DENKU_CD IN('112','122') THEN 0 ELSE D32.JUR END ")
            sbSql.AppendLine(" ELSE 0 END JUR,")

            ' Left unqualified, so it resolves to whichever joined table has the column.
            sbSql.AppendLine(" ZEIOFF ")
            sbSql.AppendLine(" FROM D32_SIR_BD AS D32 ")
            sbSql.AppendLine(" INNER JOIN D31_SIR_HD AS D31 ON  ")
            sbSql.AppendLine(" D31.DATA_NO = D32.DATA_NO AND  ")
            sbSql.AppendLine(" D31.KAISYA_CD ='" & gstrKaiCd & "' ")
            sbSql.AppendLine(" WHERE  ")
            ' Only lines with a non-empty warehouse code and a LINE_NO below gunyTAX_LAST_LINE_NO
            ' count as receipts.
            sbSql.AppendLine(" D32.SOUKO_CD <>'' AND  ")
            sbSql.AppendLine(" D32.LINE_NO < " & gunyTAX_LAST_LINE_NO & " AND  ")
            ' Dates are compared as yyyyMMdd text, where text order equals date order. Both bounds
            ' are inclusive.
            sbSql.AppendLine(" D31.DEN_YMD >= '" & PI_KikanFrom & "' AND D31.DEN_YMD <= '" & g_strKikanTo & "' AND ")
            sbSql.AppendLine(" D32.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' UNION ALL keeps identical rows from different sources, so each one is added to the
            ' sums.
            sbSql.AppendLine(" UNION ALL ")

            '返品
            sbSql.AppendLine(" SELECT  ")
            ' R31 rows with DENKU_CD 711 are joined to a D41 header only when DEN_BNR_CD is '7'.
            sbSql.AppendLine(" R31.HIN_CD, ")
            sbSql.AppendLine(" R31.SUNPOU_1, ")
            sbSql.AppendLine(" R31.SUNPOU_2, ")
            sbSql.AppendLine(" R31.SUNPOU_3, ")
            sbSql.AppendLine(" R31.SUNPOU_4, ")
            sbSql.AppendLine(" R31.SUR AS INSU, ")
            sbSql.AppendLine(" R31.JUR AS JUR, ")
            sbSql.AppendLine(" R31.ZEIOFF AS ZEIOFF ")
            sbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
            sbSql.AppendLine(" LEFT JOIN D41_NYUSYU_HD AS D41 ON  ")
            sbSql.AppendLine(" R31.DEN_BNR_CD ='7' AND  ")
            sbSql.AppendLine(" D41.DATA_NO =R31.DATA_NO AND  ")
            sbSql.AppendLine(" D41.KAISYA_CD='" & gstrKaiCd & "'  ")
            sbSql.AppendLine(" WHERE  ")
            ' A row with no matching D41 header has NULL here, and NULL <> '710' is not true. Only
            ' rows that found a header whose DENKU_CD differs from '710' therefore remain.
            sbSql.AppendLine(" D41.DENKU_CD <> '710' AND  ")
            sbSql.AppendLine(" R31.DENKU_CD IN('711') AND  ")
            sbSql.AppendLine(" R31.INOUT_YMD >= '" & PI_KikanFrom & "' AND R31.INOUT_YMD <= '" & g_strKikanTo & "' AND ")
            sbSql.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "'   ")

            sbSql.AppendLine(" UNION ALL ")

            'R31_SOUKO_HIN	DENKU_CD	D14 卸受入
            '                           A13 総在庫振替
            '                           K13 特殊在庫
            '                           K14 特殊在庫
            sbSql.AppendLine(" SELECT  ")
            ' Movement rows with the listed DENKU_CD values are taken as stored, with no header
            ' join.
            sbSql.AppendLine(" R31.HIN_CD, ")
            sbSql.AppendLine(" R31.SUNPOU_1, ")
            sbSql.AppendLine(" R31.SUNPOU_2, ")
            sbSql.AppendLine(" R31.SUNPOU_3, ")
            sbSql.AppendLine(" R31.SUNPOU_4, ")
            sbSql.AppendLine(" R31.SUR AS INSU, ")
            sbSql.AppendLine(" R31.JUR AS JUR, ")
            sbSql.AppendLine(" R31.ZEIOFF AS ZEIOFF ")
            sbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")

            sbSql.AppendLine(" WHERE  ")
            sbSql.AppendLine(" R31.DENKU_CD IN('D14','A13','K13','K14') AND  ")
            sbSql.AppendLine(" R31.INOUT_YMD >= '" & PI_KikanFrom & "' AND R31.INOUT_YMD <= '" & g_strKikanTo & "' AND ")
            sbSql.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "'   ")

            sbSql.AppendLine(" ) AS A ")
            sbSql.AppendLine(" GROUP BY ")
            ' Grouping includes the SUNPOU columns, so one item can produce several receipt rows.
            ' InsertM65_HIN_ZAIKO_TNK later collapses these per item.
            sbSql.AppendLine(" A.HIN_CD,A.SUNPOU_1,A.SUNPOU_2,A.SUNPOU_3,A.SUNPOU_4 ")

            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ワークの追加に失敗しいました（当月受入）"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & sf.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & sf.GetMethod().Name
        End Try

        Return intRtn

    End Function

    ''============================================================
    ''*　機能：R31根元データより、合算した残高（数量）、を作成する。
    ''*
    ''*　戻値：0:正常終了　-255:異常終了
    ''*
    ''*　備考：在庫開始年月日から期間Toまでの根元データを合算する
    ''============================================================
    Private Function InsertKonZan_For_R31Ruikei(ByRef PO_ErrMsg As String) As Integer

        ' The current balance is not the prior balance plus receipts. It is the sum of every R31
        ' movement from the stock-start date through g_strKikanTo, taken as stored and grouped by
        ' item and the SUNPOU columns.
        Dim sbSql As New System.Text.StringBuilder
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine(" INSERT INTO WF10_ZAIKO_TNK( ")
            sbSql.AppendLine(" KAISYA_CD, ")
            sbSql.AppendLine(" DATA_KBN, ")
            sbSql.AppendLine(" HIN_CD, ")
            sbSql.AppendLine(" SUNPOU_1, ")
            sbSql.AppendLine(" SUNPOU_2, ")
            sbSql.AppendLine(" SUNPOU_3, ")
            sbSql.AppendLine(" SUNPOU_4, ")
            sbSql.AppendLine(" KON_ZAN_SUR, ")
            sbSql.AppendLine(" KON_ZAN_JUR, ")
            sbSql.AppendLine(" KON_ZAN_KIN) ")
            sbSql.AppendLine("SELECT  ")
            sbSql.AppendLine("'" & gstrKaiCd & "' AS KAISYA_CD,  ")
            sbSql.AppendLine(" " & CStr(enmDataFl.KonZan) & " AS DATA_KBN, ")
            sbSql.AppendLine("R31.HIN_CD, ")
            sbSql.AppendLine("R31.SUNPOU_1, ")
            sbSql.AppendLine("R31.SUNPOU_2, ")
            sbSql.AppendLine("R31.SUNPOU_3, ")
            sbSql.AppendLine("R31.SUNPOU_4, ")
            sbSql.AppendLine("SUM(R31.SUR) AS INSU, ")
            sbSql.AppendLine("SUM(R31.JUR) AS JUR, ")
            sbSql.AppendLine("SUM(R31.ZEIOFF) AS ZEIOFF ")
            sbSql.AppendLine("FROM R31_SOUKO_HIN AS R31 ")

            sbSql.AppendLine("WHERE  ")
            ' The stock-start date itself is included here, while the receipts window in the
            ' start-balance path begins the day after.
            sbSql.AppendLine("R31.INOUT_YMD>='" & gunyZAIKO_KAISI_YMD & "' AND ")
            sbSql.AppendLine("R31.INOUT_YMD<='" & g_strKikanTo & "' AND ")
            sbSql.AppendLine("R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            sbSql.AppendLine("GROUP BY  ")
            sbSql.AppendLine("R31.HIN_CD,R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4 ")

            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ワークの追加に失敗しいました（当月残高）"
                Exit Try
            End If

            intRtn = 0


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & sf.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & sf.GetMethod().Name
        End Try

        Return intRtn

    End Function

    ''============================================================
    ''*　機能：在庫テーブルへの挿入
    ''*
    ''*　戻値：0:正常終了　-255:異常終了
    ''*
    ''*　備考：
    ''============================================================
    Private Function InsertM65_HIN_ZAIKO_TNK(ByRef PO_ErrMsg As String) As Integer

        ' The INSERT has no column list, so the order of the selected expressions must match the
        ' column order of M65_HIN_ZAIKO_TNK.
        Dim sbSql As New System.Text.StringBuilder
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            sbSql.Length = 0

            sbSql.AppendLine("INSERT INTO M65_HIN_ZAIKO_TNK ")
            sbSql.AppendLine("SELECT  ")
            sbSql.AppendLine("'" & gstrKaiCd & "' AS KAISYA_CD, ")
            sbSql.AppendLine("A.HIN_CD, ")
            sbSql.AppendLine("'" & m_SimeYM & "' AS ZAIKO_YM, ")
            ' Unit price per quantity is (prior amount + receipt amount) / (prior quantity +
            ' receipt quantity). For example, prior 100 units at 50000 plus receipts of 50 units
            ' at 30000 gives 80000 / 150 = 533.333…, and rounding to 2 digits of
            ' gKetaTANKA_SYOSU_CALC gives 533.33. NULLIF turns a zero denominator into NULL and
            ' ISNULL turns the result into 0, so a division by zero cannot occur.
            sbSql.AppendLine("ROUND(ISNULL((ZEN_ZAN_KIN + UKEIRE_KIN) / NULLIF((ZEN_ZAN_SUR + UKEIRE_SUR),0),0)," & gKetaTANKA_SYOSU_CALC & ") AS SUR_ZAIKO_TANKA, ")
            ' Same formula with weight as the denominator; it is used for items managed by weight.
            sbSql.AppendLine("ROUND(ISNULL((ZEN_ZAN_KIN + UKEIRE_KIN) / NULLIF((ZEN_ZAN_JUR + UKEIRE_JUR),0),0)," & gKetaTANKA_SYOSU_CALC & ") AS JUR_ZAIKO_TANKA, ")
            sbSql.AppendLine("A.KON_ZAN_SUR, ")
            sbSql.AppendLine("A.KON_ZAN_JUR, ")
            ' The amount is inserted as 0 here; UpdateM65_HIN_ZAIKO_TNK_KIN fills in ZAIKO_KIN
            ' afterwards.
            sbSql.AppendLine("0 AS KON_ZAN_KIN, ")
            sbSql.AppendLine("GETDATE() AS TRK_YMD, ")
            sbSql.AppendLine("GETDATE() AS MNT_YMD, ")
            ' gstrInpMan is recorded as the entering user, and both timestamps are taken from the
            ' database server.
            sbSql.AppendLine("'" & gstrInpMan & "' AS INPMAN, ")
            sbSql.AppendLine("1 AS CONTER ")
            sbSql.AppendLine("FROM ( ")
            ' Sums all three kinds of work rows per HIN_CD, which drops the SUNPOU split. Because
            ' each kind fills only its own column group, one row per item carries its prior,
            ' receipt and current figures together.
            sbSql.AppendLine("SELECT  ")
            sbSql.AppendLine("WK.HIN_CD, ")
            sbSql.AppendLine("SUM(WK.ZEN_ZAN_SUR) AS ZEN_ZAN_SUR, ")
            sbSql.AppendLine("SUM(WK.ZEN_ZAN_JUR) AS ZEN_ZAN_JUR, ")
            sbSql.AppendLine("SUM(WK.ZEN_ZAN_KIN) AS ZEN_ZAN_KIN, ")
            sbSql.AppendLine("SUM(WK.UKEIRE_SUR) AS UKEIRE_SUR, ")
            sbSql.AppendLine("SUM(WK.UKEIRE_JUR) AS UKEIRE_JUR, ")
            sbSql.AppendLine("SUM(WK.UKEIRE_KIN) AS UKEIRE_KIN, ")
            sbSql.AppendLine("SUM(WK.KON_ZAN_SUR) AS KON_ZAN_SUR, ")
            sbSql.AppendLine("SUM(WK.KON_ZAN_JUR) AS KON_ZAN_JUR, ")
            sbSql.AppendLine("SUM(WK.KON_ZAN_KIN) AS KON_ZAN_KIN ")
            sbSql.AppendLine("FROM  ")
            sbSql.AppendLine("WF10_ZAIKO_TNK AS WK ")
            sbSql.AppendLine("WHERE  ")
            sbSql.AppendLine("KAISYA_CD ='" & gstrKaiCd & "' ")
            sbSql.AppendLine("GROUP BY  ")
            sbSql.AppendLine("WK.HIN_CD ")
            sbSql.AppendLine(") AS A ")
            sbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON  ")
            sbSql.AppendLine(" M52.HIN_CD = A.HIN_CD AND  ")
            sbSql.AppendLine(" M52.KAISYA_CD ='" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "在庫テーブルの作成に失敗しました"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & sf.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & sf.GetMethod().Name
        End Try

        Return intRtn

    End Function

    ''============================================================
    ''*　機能：在庫テーブルの在庫金額を更新
    ''*
    ''*　戻値：0:正常終了　-255:異常終了
    ''*
    ''*　備考：
    ''============================================================
    Private Function UpdateM65_HIN_ZAIKO_TNK_KIN(ByVal PI_SimeYM As String, ByRef PO_ErrMsg As String) As Integer

        ' Sets ZAIKO_KIN for every M65 row of the closing month from the current-balance work rows
        ' and the unit prices just stored.
        Dim sbSql As New System.Text.StringBuilder
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""
            '----------------------------------------------------------------------------
            '残高金額を求める
            '----------------------------------------------------------------------------
            sbSql.Length = 0
            sbSql.AppendLine("UPDATE M65_HIN_ZAIKO_TNK 　")
            ' Month rows with no matching current-balance sum get 0 rather than NULL.
            sbSql.AppendLine("SET ZAIKO_KIN =ISNULL(S1.ZAIKO_KIN,0)　")
            sbSql.AppendLine("FROM 　")
            sbSql.AppendLine("M65_HIN_ZAIKO_TNK AS M65 　")
            sbSql.AppendLine("LEFT JOIN (　")
            sbSql.AppendLine("SELECT 　")
            sbSql.AppendLine("A.HIN_CD, 　")
            sbSql.AppendLine("SUM(ZAIKO_KIN) AS ZAIKO_KIN 　")
            sbSql.AppendLine("FROM( 　")
            sbSql.AppendLine("SELECT 　")
            sbSql.AppendLine("WK.HIN_CD,　")
            ''商品マスタ.数量・重量管理区分 =数量の場合（0）、次の式により在庫金額を算出する
            '' ROUND(在庫合計数量*在庫単価,0)
            ''商品マスタ.数量・重量管理区分 =重量の場合（1）、次の式により在庫金額を算出する
            '' ROUND(在庫合計重量*在庫単価,0)
            sbSql.AppendLine("CASE M52.SUR_KANRI_KBN WHEN 0 THEN　")
            sbSql.AppendLine("ROUND(WK.KON_ZAN_SUR * M65.SUR_ZAIKO_TANKA,0)　")
            sbSql.AppendLine("ELSE　")
            sbSql.AppendLine("ROUND(WK.KON_ZAN_JUR * M65.JUR_ZAIKO_TANKA,0)　")
            sbSql.AppendLine("END AS ZAIKO_KIN　")
            sbSql.AppendLine("FROM WF10_ZAIKO_TNK AS WK　")
            ' The inner join takes the unit price from this month's M65 row, so work rows for
            ' items without one are ignored.
            sbSql.AppendLine("INNER JOIN M65_HIN_ZAIKO_TNK AS M65 ON　")
            sbSql.AppendLine("M65.HIN_CD = WK.HIN_CD AND　")
            sbSql.AppendLine("M65.ZAIKO_YM ='" & PI_SimeYM & "' AND　")
            sbSql.AppendLine("M65.KAISYA_CD ='" & gstrKaiCd & "' 　")
            sbSql.AppendLine("LEFT JOIN M52_HIN AS M52 ON　")
            sbSql.AppendLine("M52.HIN_CD = WK.HIN_CD AND 　")
            sbSql.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "'　")
            sbSql.AppendLine("WHERE 　")
            ' Only current-balance rows are used. Per-SUNPOU amounts are rounded first and then
            ' summed per item.
            sbSql.AppendLine("WK.DATA_KBN= " & enmDataFl.KonZan & " AND　")
            sbSql.AppendLine("WK.KAISYA_CD ='" & gstrKaiCd & "'　")

            sbSql.AppendLine(") AS A 　")
            sbSql.AppendLine("GROUP BY A.HIN_CD 　")
            sbSql.AppendLine(") AS S1 ON 　")
            sbSql.AppendLine("S1.HIN_CD = M65.HIN_CD AND 　")
            sbSql.AppendLine("M65.ZAIKO_YM ='" & PI_SimeYM & "' AND 　")
            sbSql.AppendLine("M65.KAISYA_CD ='" & gstrKaiCd & "'　")
            sbSql.AppendLine("WHERE 　")
            ' Limits the update to the closing month and company, leaving other months' amounts
            ' unchanged.
            sbSql.AppendLine("M65.ZAIKO_YM ='" & PI_SimeYM & "' AND 　")
            sbSql.AppendLine("M65.KAISYA_CD ='" & gstrKaiCd & "'　")

            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "在庫テーブルの更新に失敗しました（在庫金額）"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine _
                        & sf.GetMethod().ReflectedType.ToString() _
                        & vbNewLine & sf.GetMethod().Name
        End Try

        Return intRtn

    End Function

End Module
