' Reads and writes the order shipment history table D08_JYU_SYUKKA and the tables that depend on
' it: the order header D06_JYU_HD, the order lines D07_JYU_BD and R32_YUKO_SOUKO_HIN. Each
' function builds its SQL by string concatenation, doubling single quotes in text values, and runs
' it through gcnnMain.ExecuteAdapter or m_Com01.RunSql. It maps the Com01Err result to a Japanese
' message in PO_ErrMsg and returns 0 on success or -255 otherwise.
' clsUriUpdate_D07_JYU_BD_SYUKKA_FL recalculates SYUKKA_FL from D08 totals, and
' clsUriUpdate_R32_YUKO_SOUKO_HIN reads D07.SYUKKA_FL, so R32 reflects whatever flags D07 holds
' when it runs. Both take "JDATA_NO,JMEI_SEQ" strings, where a JMEI_SEQ of 0 means every line of
' that order.
Option Explicit On

Imports GrapeCity.Framework.Fnd
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Data.SqlClient
Imports GrapeCity.Spreadsheet

Partial Public Class CLS_D11_Uri

    ' =========================================================================
    ' クラス内で使うコンポーネントの宣言
    ' =========================================================================

    ' =========================================================================
    '　名称　：受注出荷履歴の出荷No最大値を取得する
    '  機能　：指定の受注に登録されている出荷Noの最大値、出荷数（件数）を取得する
    '  引数　：IN    PI_KaisyaCd   ,String       ：会社コード
    '          IN    PI_JDataNo    ,Integer      ：受注データヘッダ.データNo
    '          IN    PI_JMeiSeq    ,Integer      ：受注データボディ.明細SEQ
    '          OUT   PO_SyukkaNoMax,Integer      ：受注出荷履歴の出荷Noの最大値
    '          OUT   PO_SyukkaCnt  ,Integer      ：受注出荷履歴の出荷数（件数）
    '          OUT   PO_ErrMsg     ,String       ：エラーメッセージ
    '  戻値　：0            ：正常
    '          0以外        ：エラー
    ' =========================================================================
    Private Function GetSyukkaNoMax(ByVal PI_KaisyaCd As String,
                                    ByVal PI_JDataNo As Integer,
                                    ByVal PI_JMeiSeq As Integer,
                                    ByRef PO_SyukkaNoMax As Integer,
                                    ByRef PO_SyukkaCnt As Integer,
                                    ByRef PO_ErrMsg As String) As Integer
        ' rtn is set to 0 only on the success paths. Any Exit Try or caught exception leaves -255,
        ' which the caller treats as an error.
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim sql As String
        Dim dsTmp As DataSet = Nothing

        Try
            ' The outputs are reset before the query, so a failure hands back 0, 0 and a message
            ' rather than the caller's earlier values.
            PO_SyukkaNoMax = 0
            PO_SyukkaCnt = 0
            PO_ErrMsg = ""

            sql = ""
            sql = sql & "SELECT "
            ' An aggregate without GROUP BY always returns exactly one row. With no matching
            ' history rows MAX gives NULL, and ISNULL turns it into 0. For example, rows with
            ' SYUKKA_NO 1, 2 and 5 give SYUKKA_NO_MAX 5 and SYUKKA_CNT 3, while no rows give 0 and
            ' 0.
            sql = sql & " ISNULL(MAX(JSR.SYUKKA_NO), 0) AS SYUKKA_NO_MAX, "
            sql = sql & " ISNULL(COUNT(JSR.SYUKKA_NO), 0) AS SYUKKA_CNT "
            sql = sql & "FROM "
            sql = sql & " D08_JYU_SYUKKA AS JSR "
            sql = sql & "WHERE "
            sql = sql & " JSR.JDATA_NO = " & PI_JDataNo & " AND"
            sql = sql & " JSR.JMEI_SEQ = " & PI_JMeiSeq & " AND"
            ' The company filter takes the global gstrKaiCd, with single quotes doubled.
            sql = sql & " JSR.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dsTmp = New DataSet()
            ' ExecuteAdapter fills dsTmp. An Inv result is treated as "no data" and returns
            ' success with both outputs still 0.
            Com01Err = gcnnMain.ExecuteAdapter(sql, dsTmp, "")
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' 何もしない
                Case Com01Def.Com01Err.Inv
                    ' 該当データ無し
                    rtn = 0
                    Exit Try
                Case Else
                    ' Any other result code leaves rtn at -255, and the Finally block still
                    ' disposes dsTmp.
                    PO_ErrMsg = "受注出荷履歴の読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Reading row 0 directly relies on the aggregate query always producing one row. The
            ' column values are converted implicitly to Integer.
            With dsTmp.Tables(0).Rows(0)
                PO_SyukkaNoMax = .Item("SYUKKA_NO_MAX")
                PO_SyukkaCnt = .Item("SYUKKA_CNT")
            End With
            rtn = 0

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the current method. The message therefore ends
            ' with this class and method name after the exception text.
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name

        Finally
            ' Disposal sits in its own Try, so a cleanup failure cannot overwrite the return value
            ' or the error message already set.
            Try
                If (dsTmp IsNot Nothing) Then
                    dsTmp.Dispose()
                    dsTmp = Nothing
                End If
            Catch ex As Exception
                ' 何もしない
            End Try
        End Try

        Return rtn
    End Function

    ' =========================================================================
    '　名称　：D06_JYU_HDの更新
    '  機能　：受注出荷履歴の追加に伴い、D06_JYU_HDの更新処理を行う
    '  引数　：IN    PI_KaisyaCd   ,String       ：会社コード
    '          IN    PI_JDataNo    ,Integer      ：受注データヘッダ.データNo
    '          OUT   PO_ErrMsg     ,String       ：エラーメッセージ
    '  戻値　：0            ：正常
    '          0以外        ：エラー
    ' =========================================================================
    Public Function Update_D06_JYU_HD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Same return convention as the other functions: -255 until every check has passed.
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim sql As String
        Dim intCnt As Integer

        Try
            PO_ErrMsg = ""

            sql = ""
            sql = sql & "UPDATE D06_JYU_HD SET "
            ' Only CNTER changes. The affected-row count from this statement is what confirms that
            ' the header row exists.
            sql = sql & " CNTER = (CNTER + 1) "
            sql = sql & "WHERE "
            sql = sql & " JDATA_NO = " & PI_JDataNo & " AND "
            sql = sql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' RunSql reports the affected row count in intCnt. LockErr gets a message saying
            ' another terminal, or this one, is processing the record.
            Com01Err = m_Com01.RunSql(sql, intCnt)
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' 何もしない
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" + vbCrLf + "(受注データヘッダ　データNo[" + PI_JDataNo.ToString + "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" + vbCrLf + "(受注データヘッダ　データNo[" + PI_JDataNo.ToString + "])"
                    Exit Try
            End Select

            ' Zero affected rows counts as a failure: no header matched that data number and
            ' company.
            If (intCnt = 0) Then
                PO_ErrMsg = "更新データがありませんでした。" + vbCrLf + "(受注データヘッダ　データNo[" + PI_JDataNo.ToString + "])"
                Exit Try
            End If

            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Runs two passes over the list. The first pass resets SYUKKA_FL to 0 for every target. The
    ''' second recomputes it from the summed URI_INSU in D08_JYU_SYUKKA compared with D07.INSU. Each
    ''' entry is "JDATA_NO,JMEI_SEQ".
    ''' </summary>
    Public Function clsUriUpdate_D07_JYU_BD_SYUKKA_FL(ByVal PI_JDataMeiSeq As List(Of String), ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim intCnt As Integer
        Dim sql As New StringBuilder
        Dim inData As String()

        Try
            ' An empty list returns 0 before PO_ErrMsg is cleared, so the caller's message
            ' variable is left as it was.
            If PI_JDataMeiSeq.Count = 0 Then
                rtn = 0
                Exit Try
            End If
            PO_ErrMsg = ""
            For i As Integer = 0 To PI_JDataMeiSeq.Count - 1
                ' An entry with no comma makes inData(1) out of range, and a non-numeric piece
                ' makes CInt throw. Both land in the Catch and return -255.
                inData = PI_JDataMeiSeq(i).Split(CChar(","))
                ' Setting Length to 0 empties the builder so it can be reused for each entry.
                sql.Length = 0
                sql.AppendLine("UPDATE D07_JYU_BD SET SYUKKA_FL =" & CInt(0) & " ")
                sql.AppendLine("WHERE ")
                sql.AppendLine("JDATA_NO =" & CInt(inData(0)) & " AND  ")
                ' A JMEI_SEQ of 0 drops the line filter, so every line of that order number is
                ' reset.
                If CInt(inData(1)) <> 0 Then
                    sql.AppendLine("JMEI_SEQ =" & CInt(inData(1)) & " AND  ")
                End If
                sql.AppendLine("KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")
                Com01Err = m_Com01.RunSql(sql.ToString, intCnt)
                Select Case Com01Err
                    Case Com01Def.Com01Err.Ok
                        ' 何もしない
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした(受注ボディ出荷区分の更新)"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "受注データボディの更新に失敗しました(受注ボディ出荷区分の更新)"
                        Exit Try
                End Select
                ' In this pass zero updated rows stops the whole loop with an error. Resets
                ' already run for earlier entries are not undone here.
                If (intCnt = 0) Then
                    PO_ErrMsg = "更新データがありませんでした(受注ボディ出荷区分の更新)"
                    Exit Try
                End If
            Next

            ' The second pass filters D08 only by JDATA_NO. Every line of the order that has
            ' history rows is recalculated, even when the entry named a single line.
            For i As Integer = 0 To PI_JDataMeiSeq.Count - 1
                inData = PI_JDataMeiSeq(i).Split(CChar(","))
                sql.Length = 0
                sql.AppendLine("UPDATE D07_JYU_BD SET SYUKKA_FL =S1.SYUKKA_FL ")
                sql.AppendLine("FROM D07_JYU_BD AS JB ")
                sql.AppendLine("INNER JOIN ( ")
                sql.AppendLine("SELECT  ")
                sql.AppendLine("JSR.KAISYA_CD, ")
                sql.AppendLine("JSR.JDATA_NO, ")
                sql.AppendLine("JSR.JMEI_SEQ, ")
                sql.AppendLine("JSR.URI_INSU, ")
                sql.AppendLine("D07.INSU, ")
                ' The remaining quantity is D07.INSU minus the summed URI_INSU. With INSU 10 and 4
                ' shipped, 6 > 0 gives 2. With 10 or 12 shipped, the result is <= 0 and gives 1.
                sql.AppendLine("CASE  ")
                sql.AppendLine("WHEN (D07.INSU - JSR.URI_INSU) > 0  THEN " & CInt(2) & " ")
                sql.AppendLine("WHEN (D07.INSU - JSR.URI_INSU) <= 0  THEN " & CInt(1) & " ")
                sql.AppendLine("WHEN (D07.INSU - JSR.URI_INSU) = D07.INSU  THEN " & CInt(0) & " ")
                sql.AppendLine("END AS SYUKKA_FL ")
                sql.AppendLine("FROM ( ")
                sql.AppendLine("SELECT  ")
                sql.AppendLine("D08.KAISYA_CD, ")
                sql.AppendLine("D08.JDATA_NO, ")
                sql.AppendLine("D08.JMEI_SEQ, ")
                ' Grouping by company, data number and line gives one summed row per order line
                ' that has history.
                sql.AppendLine("ISNULL(SUM(D08.URI_INSU),0) AS URI_INSU ")
                sql.AppendLine("FROM D08_JYU_SYUKKA AS D08 ")
                sql.AppendLine("WHERE  ")
                sql.AppendLine("D08.JDATA_NO =" & CInt(inData(0)) & " AND  ")
                sql.AppendLine("D08.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")
                sql.AppendLine("GROUP BY  ")
                sql.AppendLine("D08.KAISYA_CD,D08.JDATA_NO,D08.JMEI_SEQ) AS JSR ")
                ' Joining D07 supplies INSU. Lines with no D08 rows never appear in S1, so they
                ' keep the 0 written by the first pass.
                sql.AppendLine("INNER JOIN D07_JYU_BD AS D07 ON ")
                sql.AppendLine("D07.JDATA_NO = JSR.JDATA_NO AND  ")
                sql.AppendLine("D07.JMEI_SEQ = JSR.JMEI_SEQ AND  ")
                sql.AppendLine("D07.KAISYA_CD='" & Replace(gstrKaiCd, "'", "''") & "') AS S1 ON ")
                sql.AppendLine("S1.JDATA_NO = JB.JDATA_NO AND  ")
                sql.AppendLine("S1.JMEI_SEQ = JB.JMEI_SEQ  AND  ")
                sql.AppendLine("S1.KAISYA_CD =JB.KAISYA_CD ")
                Com01Err = m_Com01.RunSql(sql.ToString, intCnt)
                Select Case Com01Err
                    Case Com01Def.Com01Err.Ok
                        ' 何もしない
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした(受注ボディ出荷区分の更新)"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "受注データボディの更新に失敗しました(受注ボディ出荷区分の更新)"
                        Exit Try
                End Select
                ' Unlike the first pass, zero rows here is not an error. It happens when the order
                ' has no shipment history, and the loop simply moves on.
                If (intCnt = 0) Then
                    Continue For
                End If
            Next
            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Copies shipment state into R32_YUKO_SOUKO_HIN.YUKO_FL for the same order lines: a D07
    ''' SYUKKA_FL of 1 maps to 0, and any other value maps to 1. Entries use the same
    ''' "JDATA_NO,JMEI_SEQ" form as the D07 update, with 0 meaning all lines.
    ''' </summary>
    Public Function clsUriUpdate_R32_YUKO_SOUKO_HIN(ByVal PI_JDataMeiSeq As List(Of String), ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim intCnt As Integer
        Dim sql As New StringBuilder
        Dim inData As String()

        Try
            ' An empty list returns 0 without running any SQL or clearing PO_ErrMsg.
            If PI_JDataMeiSeq.Count = 0 Then
                rtn = 0
                Exit Try
            End If
            PO_ErrMsg = ""
            For i As Integer = 0 To PI_JDataMeiSeq.Count - 1
                inData = PI_JDataMeiSeq(i).Split(CChar(","))
                sql.Length = 0
                ' The LEFT JOIN result is narrowed by the WHERE clause, which needs JB.YUKO_FL to
                ' be 0 or 1. Only R32 rows that join to an order line are therefore changed.
                sql.AppendLine("UPDATE R32_YUKO_SOUKO_HIN SET YUKO_FL = ISNULL(JB.YUKO_FL,R32.YUKO_FL)　")
                sql.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32　")
                sql.AppendLine("LEFT JOIN(　")
                sql.AppendLine("SELECT 　")
                sql.AppendLine("D07.KAISYA_CD,　")
                sql.AppendLine("D07.JDATA_NO,　")
                sql.AppendLine("D07.JMEI_SEQ,　")
                sql.AppendLine("CASE D07.SYUKKA_FL WHEN " & CInt(1) & " THEN 0 　")
                sql.AppendLine("ELSE 1 END AS YUKO_FL　")
                sql.AppendLine("FROM D07_JYU_BD AS D07　")
                sql.AppendLine("WHERE 　")
                sql.AppendLine("D07.JDATA_NO =" & CInt(inData(0)) & " AND  ")
                ' A JMEI_SEQ of 0 omits the line condition here and in the CDATA_NO subquery
                ' below, widening both to the whole order.
                If CInt(inData(1)) <> 0 Then
                    sql.AppendLine("D07.JMEI_SEQ =" & CInt(inData(1)) & " AND  ")
                End If
                sql.AppendLine("D07.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'　")
                sql.AppendLine(") AS JB ON 　")
                sql.AppendLine("JB.KAISYA_CD = R32.KAISYA_CD AND 　")
                ' Only R32 rows with DEN_BNR_CD '4' take part. The condition is repeated in the
                ' subquery and in the WHERE clause.
                sql.AppendLine("R32.DEN_BNR_CD ='4' AND 　")
                sql.AppendLine("JB.JDATA_NO = R32.DATA_NO AND 　")
                sql.AppendLine("JB.JMEI_SEQ = R32.MEI_SEQ AND　")
                sql.AppendLine("R32.CDATA_NO= (SELECT MAX(CDATA_NO) AS CDATA_NO FROM R32_YUKO_SOUKO_HIN ")
                sql.AppendLine("WHERE ")
                sql.AppendLine("DEN_BNR_CD ='4' AND DATA_NO= " & CInt(inData(0)) & " AND ")
                If CInt(inData(1)) <> 0 Then
                    sql.AppendLine("MEI_SEQ = " & CInt(inData(1)) & " AND ")
                End If
                sql.AppendLine("KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "') 　")
                sql.AppendLine("WHERE　")
                ' Setting 0, for a line whose SYUKKA_FL is 1, always applies. Setting 1 applies
                ' only where R32.SETUDAN_FL is 0. For example, a row with SETUDAN_FL 1 keeps its
                ' current YUKO_FL when its line is not fully shipped.
                sql.AppendLine("((JB.YUKO_FL=0) OR (JB.YUKO_FL =1 AND R32.SETUDAN_FL = 0)) AND 　")
                sql.AppendLine("R32.DEN_BNR_CD ='4' AND R32.DATA_NO =JB.JDATA_NO AND R32.MEI_SEQ =JB.JMEI_SEQ AND　")
                sql.AppendLine("R32.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'　")
                ' No row count is checked, so an entry that matches no R32 row is not an error.
                Com01Err = m_Com01.RunSql(sql.ToString, intCnt)
                Select Case Com01Err
                    Case Com01Def.Com01Err.Ok
                        ' 何もしない
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした（有効在庫管理区分の更新）"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "有効在庫管理区分の更新に失敗しました"
                        Exit Try
                End Select
            Next

            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try
        Return rtn
    End Function

    ' =========================================================================
    '　名称　：D08_JYU_SYUKKAの追加
    '  機能　：受注出荷履歴テーブルの追加を行う
    '  引数　：IN    PI_KaisyaCd   ,String       ：会社コード
    '          IN    PI_JDataNo    ,Integer      ：受注データヘッダ.データNo
    '          IN    PI_JyuNo      ,String       ：受注データヘッダ.受注番号
    '          IN    PI_JMeiSeq    ,Integer      ：受注データボディ.明細SEQ
    '          IN    PI_SyukkaNo   ,Integer      ：受注出荷履歴.出荷No
    '          IN    PI_UriDataNo  ,Integer      ：受注出荷履歴.売上データNo
    '          IN    PI_UriMeiSeq  ,Integer      ：受注出荷履歴.売上明細SEQ
    '          IN    PI_UriNyuukaYmd,String      ：売上データ入荷予定日
    '          IN    PI_UriSoukoCd ,String       ：売上データ倉庫CD
    '          IN    PI_UriHinCd   ,String       ：売上データ品CD
    '          IN    PI_UriSunpou_1,Decimal      ：売上データ寸法1
    '          IN    PI_UriSunpou_2,Decimal      ：売上データ寸法2
    '          IN    PI_UriSunpou_3,Decimal      ：売上データ寸法3
    '          IN    PI_UriSunpou_4,Decimal      ：売上データ寸法4
    '          IN    PI_UriInsu    ,Decimal      ：売上データ入数
    '          IN    PI_UriJur     ,Decimal      ：売上データ重量
    '          IN    PI_UriNagasa  ,Decimal      ：売上データ長（インチ）
    '          IN    PI_UriSur     ,Decimal      ：売上データ数量
    '          IN    PI_UriKin     ,Decimal      ：売上データ金額
    '          IN    PI_MntYmd     ,String       ：更新日
    '          OUT   PO_ErrMsg     ,String       ：エラーメッセージ
    '  戻値　：0            ：正常
    '          0以外        ：エラー
    ' =========================================================================
    Private Function Insert_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_JDataNo As Integer, _
                                           ByVal PI_JyuNo As String, _
                                           ByVal PI_JMeiSeq As Integer, _
                                           ByVal PI_SyukkaNo As Integer, _
                                           ByVal PI_UriDataNo As Integer, _
                                           ByVal PI_UriMeiSeq As Integer, _
                                           ByVal PI_UriNyuukaYmd As String, _
                                           ByVal PI_UriSoukoCd As String, _
                                           ByVal PI_UriHinCd As String, _
                                           ByVal PI_UriSunpou_1 As Decimal, _
                                           ByVal PI_UriSunpou_2 As Decimal, _
                                           ByVal PI_UriSunpou_3 As Decimal, _
                                           ByVal PI_UriSunpou_4 As Decimal, _
                                           ByVal PI_UriInsu As Decimal, _
                                           ByVal PI_UriJur As Decimal, _
                                           ByVal PI_UriNagasa As Decimal, _
                                           ByVal PI_UriSur As Decimal, _
                                           ByVal PI_UriKin As Decimal, _
                                           ByVal PI_MntYmd As String,
                                           ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 only when the insert reports Ok.
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim sql As String

        Try
            PO_ErrMsg = ""

            sql = ""
            sql = sql & "INSERT INTO D08_JYU_SYUKKA ("
            sql = sql & " KAISYA_CD, "
            sql = sql & " JDATA_NO, "
            sql = sql & " JYU_NO, "
            sql = sql & " JMEI_SEQ, "
            sql = sql & " SYUKKA_NO, "
            sql = sql & " URI_DATA_NO, "
            sql = sql & " MEI_SEQ, "
            sql = sql & " INOUT_YMD, "
            sql = sql & " SOUKO_CD, "
            sql = sql & " HIN_CD, "
            sql = sql & " SUNPOU_1, "
            sql = sql & " SUNPOU_2, "
            sql = sql & " SUNPOU_3, "
            sql = sql & " SUNPOU_4, "
            sql = sql & " URI_SUR, "
            sql = sql & " URI_JUR, "
            sql = sql & " URI_NAGASA, "
            sql = sql & " URI_INSU, "
            sql = sql & " URI_KIN, "
            sql = sql & " TRK_YMD, "
            sql = sql & " MNT_YMD, "
            sql = sql & " CHG_YMD, "
            sql = sql & " INPMAN "
            sql = sql & ") VALUES ("
            sql = sql & " '" & Replace(PI_KaisyaCd, "'", "''") & "', "
            sql = sql & " " & PI_JDataNo & ", "
            ' JYU_NO is trimmed, then left-padded with spaces to 9 characters. For example, "1234"
            ' is stored as five spaces followed by "1234"; a value already 9 or more characters
            ' long is unchanged.
            sql = sql & " '" & Replace(PI_JyuNo.Trim.PadLeft(9), "'", "''") & "', "
            sql = sql & " " & PI_JMeiSeq & ", "
            sql = sql & " " & PI_SyukkaNo & ", "
            sql = sql & " " & PI_UriDataNo & ", "
            sql = sql & " " & PI_UriMeiSeq & ", "
            sql = sql & " '" & Replace(PI_UriNyuukaYmd, "'", "''") & "', "
            sql = sql & " '" & Replace(PI_UriSoukoCd, "'", "''") & "', "
            sql = sql & " '" & Replace(PI_UriHinCd, "'", "''") & "', "
            ' Numeric values are concatenated unquoted as their string form.
            sql = sql & " " & PI_UriSunpou_1 & ", "
            sql = sql & " " & PI_UriSunpou_2 & ", "
            sql = sql & " " & PI_UriSunpou_3 & ", "
            sql = sql & " " & PI_UriSunpou_4 & ", "
            ' The VALUES order follows the column list (URI_SUR, URI_JUR, URI_NAGASA, URI_INSU,
            ' URI_KIN), not the parameter order. PI_UriInsu therefore comes after PI_UriNagasa.
            sql = sql & " " & PI_UriSur & ", "
            sql = sql & " " & PI_UriJur & ", "
            sql = sql & " " & PI_UriNagasa & ", "
            sql = sql & " " & PI_UriInsu & ", "
            sql = sql & " " & PI_UriKin & ", "
            ' PI_MntYmd fills TRK_YMD, MNT_YMD and CHG_YMD, so all three dates are equal on a new
            ' row. INPMAN comes from the global gstrInpMan.
            sql = sql & " '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " '" & Replace(gstrInpMan, "'", "''") & "' "
            sql = sql & ")"

            ' No row count is needed for an insert, so 0 is passed. Failures arrive only through
            ' the Com01Err result.
            Com01Err = m_Com01.RunSql(sql, 0)
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' 何もしない
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" + vbCrLf + "(受注出荷履歴　データNo[" + PI_JDataNo.ToString + "]　受注明細SEQ[" + PI_JMeiSeq.ToString + "]　出荷No[" + PI_SyukkaNo.ToString + "])"
                    Exit Try
                ' A primary key clash gets its own message naming the data No, order line and
                ' shipment No. This lets it be told apart from a lock or a general failure.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" + vbCrLf + "(受注出荷履歴　データNo[" + PI_JDataNo.ToString + "]　受注明細SEQ[" + PI_JMeiSeq.ToString + "]　出荷No[" + PI_SyukkaNo.ToString + "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注出荷履歴の追加に失敗しました。" + vbCrLf + "(受注出荷履歴　データNo[" + PI_JDataNo.ToString + "]　受注明細SEQ[" + PI_JMeiSeq.ToString + "]　出荷No[" + PI_SyukkaNo.ToString + "])"
                    Exit Try
            End Select

            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try

        Return rtn
    End Function

    ' =========================================================================
    '　名称　：D08_JYU_SYUKKAの更新
    '  機能　：受注出荷履歴テーブルの更新を行う
    '  引数　：IN    PI_KaisyaCd   ,String       ：会社コード
    '          IN    PI_UriDataNo  ,Integer      ：売上データNo
    '          IN    PI_UriMeiSeq  ,Integer      ：売上明細SEQ
    '          IN    PI_UriNyuukaYmd,String      ：売上データ入荷予定日
    '          IN    PI_UriSoukoCd ,String       ：売上データ倉庫CD
    '          IN    PI_UriHinCd   ,String       ：売上データ品CD
    '          IN    PI_UriSunpou_1,Decimal      ：売上データ寸法1
    '          IN    PI_UriSunpou_2,Decimal      ：売上データ寸法2
    '          IN    PI_UriSunpou_3,Decimal      ：売上データ寸法3
    '          IN    PI_UriSunpou_4,Decimal      ：売上データ寸法4
    '          IN    PI_UriInsu    ,Decimal      ：売上データ入数
    '          IN    PI_UriJur     ,Decimal      ：売上データ重量
    '          IN    PI_UriNagasa  ,Decimal      ：売上データ長（インチ）
    '          IN    PI_UriSur     ,Decimal      ：売上データ数量
    '          IN    PI_UriKin     ,Decimal      ：売上データ金額
    '          IN    PI_MntYmd     ,String       ：更新日
    '          OUT   PO_ErrMsg     ,String       ：エラーメッセージ
    '  戻値　：0            ：正常
    '          0以外        ：エラー
    ' =========================================================================
    Private Function Update_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_UriDataNo As Integer, _
                                           ByVal PI_UriMeiSeq As Integer, _
                                           ByVal PI_UriNyuukaYmd As String, _
                                           ByVal PI_UriSoukoCd As String, _
                                           ByVal PI_UriHinCd As String, _
                                           ByVal PI_UriSunpou_1 As Decimal, _
                                           ByVal PI_UriSunpou_2 As Decimal, _
                                           ByVal PI_UriSunpou_3 As Decimal, _
                                           ByVal PI_UriSunpou_4 As Decimal, _
                                           ByVal PI_UriInsu As Decimal, _
                                           ByVal PI_UriJur As Decimal, _
                                           ByVal PI_UriNagasa As Decimal, _
                                           ByVal PI_UriSur As Decimal, _
                                           ByVal PI_UriKin As Decimal, _
                                           ByVal PI_MntYmd As String,
                                           ByRef PO_ErrMsg As String) As Integer
        ' Same return convention: -255 unless the update succeeds and touches at least one row.
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim intCnt As Integer
        Dim sql As String

        Try
            PO_ErrMsg = ""

            sql = ""
            ' The row is located by sales data number, sales line and the global company code.
            ' Only INOUT_YMD, the quantity and amount columns and the audit columns are rewritten.
            sql = sql & "UPDATE D08_JYU_SYUKKA "
            sql = sql & "SET "
            sql = sql & " INOUT_YMD = '" & Replace(PI_UriNyuukaYmd, "'", "''") & "', "
            sql = sql & " URI_SUR = " & PI_UriSur & ", "
            sql = sql & " URI_JUR = " & PI_UriJur & ", "
            sql = sql & " URI_NAGASA = " & PI_UriNagasa & ", "
            sql = sql & " URI_INSU = " & PI_UriInsu & ", "
            sql = sql & " URI_KIN = " & PI_UriKin & ", "
            sql = sql & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            sql = sql & " INPMAN = '" & Replace(gstrInpMan, "'", "''") & "', "
            ' CNTER is incremented on each successful update, as in the D06 header update.
            sql = sql & " CNTER = CNTER + 1 "
            sql = sql & "WHERE "
            sql = sql & " URI_DATA_NO = " & PI_UriDataNo & " AND "
            sql = sql & " MEI_SEQ = " & PI_UriMeiSeq & " AND "
            sql = sql & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            Com01Err = m_Com01.RunSql(sql, intCnt)
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' 何もしない
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" + vbCrLf + "(受注出荷履歴　売上データNo[" + PI_UriDataNo.ToString + "]　売上明細SEQ[" + PI_UriMeiSeq.ToString + "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注出荷履歴の更新に失敗しました。" + vbCrLf + "(受注出荷履歴　売上データNo[" + PI_UriDataNo.ToString + "]　売上明細SEQ[" + PI_UriMeiSeq.ToString + "])"
                    Exit Try
            End Select
            ' Zero affected rows counts as a failure: no history row carried that sales data
            ' number and line.
            If (intCnt = 0) Then
                PO_ErrMsg = "更新データがありませんでした。" + vbCrLf + "(受注出荷履歴　売上データNo[" + PI_UriDataNo.ToString + "]　売上明細SEQ[" + PI_UriMeiSeq.ToString + "])"
                Exit Try
            End If

            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Deletes history rows for one sales data number. The optional PI_UriMeiSeq defaults to -1,
    ''' which deletes every line of that sales data; any other value limits the delete to that one
    ''' line.
    ''' </summary>
    Private Function Delete_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String, ByVal PI_UriDataNo As Integer,
                                           ByRef PO_ErrMsg As String,
                                           Optional ByVal PI_UriMeiSeq As Integer = -1) As Integer
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim sql As String

        Try
            PO_ErrMsg = ""

            sql = ""
            sql = sql & "DELETE FROM D08_JYU_SYUKKA "
            sql = sql & "WHERE "
            sql = sql & " URI_DATA_NO = " & PI_UriDataNo & " AND "
            ' -1 is the marker for "all lines", so a real line number of -1 could not be targeted
            ' on its own.
            If (PI_UriMeiSeq <> -1) Then
                sql = sql & " MEI_SEQ = " & PI_UriMeiSeq & " AND "
            End If
            sql = sql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' The row count is not read, so deleting zero rows still returns 0. This differs from
            ' the update functions.
            Com01Err = m_Com01.RunSql(sql, 0)
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' 何もしない
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The message suffix shows either the specific sales line or 全て, depending on
                    ' whether a line number was given.
                    If (PI_UriMeiSeq <> -1) Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If
                    Exit Try
                Case Else
                    ' Any other failure also gets the line or 全て suffix, and rtn stays -255.
                    PO_ErrMsg = "受注出荷履歴の更新に失敗しました。"
                    If (PI_UriMeiSeq <> -1) Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If
                    Exit Try
            End Select

            rtn = 0
        Catch ex As Exception
            Dim objExp As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objExp.GetMethod().ReflectedType.ToString & vbCrLf & objExp.GetMethod().Name
        End Try

        Return rtn
    End Function

End Class
