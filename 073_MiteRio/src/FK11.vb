Option Strict Off
Option Explicit On

Module FK11

    Private Const C_MODULE_NAME As String = "FK11"

    '''************************************************************************************************
    '''　機能：商品在庫マスタから対象レコードを取得する
    '''　引数：I PI_SoukoCd ：倉庫コード
    '''　　　：I PI_HinCd  ：品コード
    '''　　　：O PO_ZaikoM  ：取得データ格納変数
    '''　　　：O PO_ErrMsg  ：メッセージ
    '''  戻値：  0:正常終了、-255:エラー
    '''*************************************************************************************************
    Function GetZaikoMst(ByVal PI_SoukoCd As String, _
                         ByVal PI_HinCd As String, _
                         ByRef PO_ZaikoM As gtypFK11ZaikoM, _
                         ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            ' The result is -255 until a success or no-row path sets it to 0. A read error or an
            ' exception therefore leaves the caller with -255 and a message in PO_ErrMsg.
            GetZaikoMst = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_ZaikoM.Initialize()

            ' The query selects one M53 row, keyed by warehouse, item and company. It adds the
            ' item's SUNPOU_4 from M52, joined on the same item and company.
            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " M53.SOUKO_CD, M53.HIN_CD, M52.SUNPOU_4, "
            strSQL = strSQL & " M53.SAITEI_ZAI_SUR, M53.TEKISEI_ZAI_SUR, M53.SAIDAI_ZAI_SUR, "
            strSQL = strSQL & " M53.SAITEI_ZAI_JUR, M53.TEKISEI_ZAI_JUR, M53.SAIDAI_ZAI_JUR "
            strSQL = strSQL & " FROM  M53_SOUKO_HIN AS M53 "
            strSQL = strSQL & " LEFT JOIN M52_HIN AS M52 ON "
            strSQL = strSQL & " M53.HIN_CD = M52.HIN_CD AND "
            strSQL = strSQL & " M53.KAISYA_CD = M52.KAISYA_CD "
            strSQL = strSQL & " WHERE "
            ' The warehouse and item codes are trimmed and have their quotes doubled by EscSql
            ' before they go between single quotes. gstrKaiCd is escaped but not trimmed.
            strSQL = strSQL & " M53.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " M53.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " M53.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            ' ExecuteAdapter fills dst and returns a Com01Err, and any nonzero value is handled
            ' here before a row is touched. Com01Err.Inv is turned into success with PO_ZaikoM
            ' still initialized. From the return code alone, a caller cannot tell a missing master
            ' row from a row whose limits are all 0.
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetZaikoMst = 0
                Else
                    PO_ErrMsg = "倉庫別商品在庫マスタの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            ' Only the first row is read. Warehouse, item and company are the full filter, so
            ' further rows, if any, are ignored.
            r1 = dst.Tables(0).Rows(0)

            ' These codes come from columns used in equality filters in the WHERE clause, so a
            ' matched row never has them NULL, and CStr gets a value.
            PO_ZaikoM.SOUKO_CD = CStr(r1("SOUKO_CD")).Trim()
            PO_ZaikoM.HIN_CD = CStr(r1("HIN_CD")).Trim()
            ' Because of the LEFT JOIN, an M53 row with no M52 row gives SUNPOU_4 as DBNull. The
            ' standard size then keeps its initialized value of 0 and the limits are still read.
            If Not IsDBNull(r1("SUNPOU_4")) Then
                PO_ZaikoM.STD_SUNPOU = CDec(r1("SUNPOU_4"))
            End If
            ' The six limit columns are converted with CDec and are not checked for DBNull the way
            ' SUNPOU_4 is. A NULL limit in M53 raises an exception, and the function returns -255
            ' with the exception text in PO_ErrMsg.
            PO_ZaikoM.SAITEI_ZAI_SUR = CDec(r1("SAITEI_ZAI_SUR"))
            PO_ZaikoM.TEKISEI_ZAI_SUR = CDec(r1("TEKISEI_ZAI_SUR"))
            PO_ZaikoM.SAIDAI_ZAI_SUR = CDec(r1("SAIDAI_ZAI_SUR"))
            PO_ZaikoM.SAITEI_ZAI_JUR = CDec(r1("SAITEI_ZAI_JUR"))
            PO_ZaikoM.TEKISEI_ZAI_JUR = CDec(r1("TEKISEI_ZAI_JUR"))
            PO_ZaikoM.SAIDAI_ZAI_JUR = CDec(r1("SAIDAI_ZAI_JUR"))

            GetZaikoMst = 0

        Catch ex As Exception
            ' GetFrame(0) of a newly created StackTrace is the current method's own frame. The
            ' message therefore ends with the module's type name and this method's name, under the
            ' exception text.
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            ' This block runs on every exit, including Exit Function on the no-row path. The
            ' nested Try swallows any exception from Dispose, so it cannot overwrite the result or
            ' message already set.
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：倉庫商品累計から合計値を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd    : 倉庫コード
    '''　　　：I   PI_HinCd      : 品コード
    '''　　　：I   PI_Sunpou1    : サイズ１
    '''　　　：I   PI_Sunpou2    : サイズ２
    '''　　　：I   PI_Sunpou3    : サイズ３
    '''　　　：I   PI_Sunpou4    : サイズ４
    '''　　　：I   PI_DenYmd_Fr  : 伝票日付From
    '''　　　：I   PI_DenYmd_To  : 伝票日付To
    '''　　　：O   PO_RuikeiSum : 在庫累計合計 格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Function GetRuikeiSum(ByVal PI_SoukoCd As String, _
                          ByVal PI_HinCd As String, _
                          ByVal PI_Sunpou1 As Decimal, _
                          ByVal PI_Sunpou2 As Decimal, _
                          ByVal PI_Sunpou3 As Decimal, _
                          ByVal PI_Sunpou4 As Decimal, _
                          ByVal PI_DenYmd_Fr As String, _
                          ByVal PI_DenYmd_To As String, _
                          ByRef PO_RuikeiSum As gtypFK11RuikeiSum, _
                          ByRef PO_ErrMsg As String, _
                          Optional ByVal PI_Jogai_DenBnrCd As String = "", _
                          Optional PI_Jogai_DataNo As Integer = 0, _
                          Optional ByVal PI_DenYmd_To_Fukumu As Boolean = True, _
                          Optional PI_SunpouAri As Boolean = True, _
                          Optional PI_LOT_NO As String = "", _
                          Optional PI_LOT_RENBAN As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            ' Same result convention as GetZaikoMst: -255 until the read succeeds or
            ' ExecuteAdapter reports Inv.
            GetRuikeiSum = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_RuikeiSum.Initialize()

            strSQL = ""
            strSQL = strSQL & "SELECT "
            ' In SQL Server, ROUND(x, n, 0) rounds rather than truncates, to n decimal places
            ' taken from the globals gKetaSUR_SYOSU_CALC, gKetaJUR_SYOSU_CALC and
            ' gKetaNAGASA_SYOSU_CALC. For example, with n = 2 a SUM of 3.456 becomes 3.46. ISNULL
            ' turns the NULL that SUM gives over zero rows into 0, so an item with no matching
            ' movement reports 0, not DBNull.
            strSQL = strSQL & " ISNULL(ROUND(SUM(R31.SUR)," & gKetaSUR_SYOSU_CALC & ", 0),0) AS SUR, "
            strSQL = strSQL & " ISNULL(ROUND(SUM(R31.JUR)," & gKetaJUR_SYOSU_CALC & ", 0),0) AS JUR, "
            strSQL = strSQL & " ISNULL(ROUND(SUM(R31.NAGASA)," & gKetaNAGASA_SYOSU_CALC & ", 0),0) AS NAGASA, "

            ' ZEIOFF is summed without rounding, unlike the three quantity columns above.
            strSQL = strSQL & " ISNULL(SUM(R31.ZEIOFF), 0) AS ZEIOFF "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " R31_SOUKO_HIN AS R31 "

            strSQL = strSQL & "WHERE "
            ' Each optional clause below ends in " AND ", and the company filter added last closes
            ' the chain. Any combination of optional clauses therefore leaves a well-formed WHERE.
            strSQL = strSQL & " R31.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " R31.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "

            ' With PI_SunpouAri False, the four size filters are left out. The totals then cover
            ' every size of the item in the warehouse, and the four PI_Sunpou values are ignored.
            If PI_SunpouAri = True Then
                ' The sizes are written as unquoted numeric literals. An R31 row counts only when
                ' all four of its sizes equal the arguments exactly.
                strSQL = strSQL & " R31.SUNPOU_1 = " & PI_Sunpou1 & " AND "
                strSQL = strSQL & " R31.SUNPOU_2 = " & PI_Sunpou2 & " AND "
                strSQL = strSQL & " R31.SUNPOU_3 = " & PI_Sunpou3 & " AND "
                strSQL = strSQL & " R31.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            End If

            ' A blank or all-space From value leaves the range open at the start. When From is
            ' given, the bound is inclusive, and the value goes into the literal as passed,
            ' without trimming.
            If Trim(PI_DenYmd_Fr) <> "" Then
                '' gunyZAIKO_KJNに応じて判定するフィールドを変更（引数のネーミングはそのまま）
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    ' Only the value FKDef.genmZaikoKjn.HaitYmd selects INOUT_YMD. Every other
                    ' value of gunyZAIKO_KJN falls through to DEN_YMD. The global is read on each
                    ' call, so a change takes effect on the next call.
                    strSQL = strSQL & " R31.INOUT_YMD >= '" & EscSql(PI_DenYmd_Fr) & "' AND "
                Else
                    strSQL = strSQL & " R31.DEN_YMD >= '" & EscSql(PI_DenYmd_Fr) & "' AND "
                End If
            End If

            If Trim(PI_DenYmd_To) <> "" Then
                '' gunyZAIKO_KJNに応じて判定するフィールドを変更（引数のネーミングはそのまま）
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    ' PI_DenYmd_To_Fukumu chooses an inclusive (<=) or an exclusive (<) upper
                    ' bound. With False, passing a day as To totals only movements dated before
                    ' that day, which is the balance at its start. The default True also counts
                    ' that day's own movements.
                    If PI_DenYmd_To_Fukumu = True Then
                        strSQL = strSQL & " R31.INOUT_YMD <= '" & EscSql(PI_DenYmd_To) & "' AND "
                    Else
                        strSQL = strSQL & " R31.INOUT_YMD < '" & EscSql(PI_DenYmd_To) & "' AND "
                    End If
                Else
                    If PI_DenYmd_To_Fukumu = True Then
                        strSQL = strSQL & " R31.DEN_YMD <= '" & EscSql(PI_DenYmd_To) & "' AND "
                    Else
                        strSQL = strSQL & " R31.DEN_YMD < '" & EscSql(PI_DenYmd_To) & "' AND "
                    End If
                End If
            End If

            ' The exclusion applies only when PI_Jogai_DenBnrCd is non-blank and PI_Jogai_DataNo
            ' is nonzero. If either is missing, nothing is excluded. The NOT drops only the rows
            ' of that one document, so the total leaves out that document's own movements.
            If Trim(PI_Jogai_DenBnrCd) <> "" And PI_Jogai_DataNo <> 0 Then
                strSQL = strSQL & " NOT ("
                strSQL = strSQL & " (R31.DEN_BNR_CD = '" & EscSql(Trim(PI_Jogai_DenBnrCd)) & "') AND "
                strSQL = strSQL & " (R31.DATA_NO = " & PI_Jogai_DataNo & ") "
                strSQL = strSQL & " ) AND "

                '' PI_Jogai_DenBnrCd、PI_Jogai_DataNoの除外は、必ずペアでセットする

            End If

            ' When a lot number is given, rows must match both LOT_NO and LOT_RENBAN. An empty
            ' PI_LOT_NO skips both, so PI_LOT_RENBAN has no effect on its own. The columns are not
            ' qualified, which resolves because R31 is the only table in FROM.
            If PI_LOT_NO <> "" Then
                strSQL = strSQL & " LOT_NO = '" & EscSql(PI_LOT_NO) & "' AND LOT_RENBAN = '" & PI_LOT_RENBAN & "' AND "
            End If

            strSQL = strSQL & " R31.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            ' A SUM query without GROUP BY always returns exactly one row in SQL. After a
            ' successful call, Rows(0) therefore exists even when no movement matched, and its
            ' sums are 0 through ISNULL.
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetRuikeiSum = 0
                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                End If

                Exit Function
            End If

            r1 = dst.Tables(0).Rows(0)

            ' The codes are copied from the trimmed arguments because the query returns only sums,
            ' not key columns.
            PO_RuikeiSum.SOUKO_CD = Trim(PI_SoukoCd)
            PO_RuikeiSum.HIN_CD = Trim(PI_HinCd)
            ' The ISNULL wrappers make these columns numeric, so CDec never receives DBNull here.
            ' The SYUKKA_ fields are not written by this function and stay 0 from Initialize.
            PO_RuikeiSum.SUR = CDec(r1("SUR"))
            PO_RuikeiSum.JUR = CDec(r1("JUR"))
            PO_RuikeiSum.NAGASA = CDec(r1("NAGASA"))
            PO_RuikeiSum.ZEIOFF = CDec(r1("ZEIOFF")) '' 税抜預り金情報を取得

            GetRuikeiSum = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：倉庫商品累計から合計値を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I   PI_InOut_Kikan_Fr: 出入期間From
    '''　　　：I   PI_In_Kikan_To   : 入期間To
    '''　　　：O   PO_RuikeiSum    : 在庫累計合計 格納セット
    '''　　　：O   PO_ErrMsg       : メッセージ
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Function GetRuikeiSum_Moto(ByVal PI_SoukoCd As String, _
                               ByVal PI_HinCd As String, _
                               ByVal PI_Sunpou1 As Decimal, _
                               ByVal PI_Sunpou2 As Decimal, _
                               ByVal PI_Sunpou3 As Decimal, _
                               ByVal PI_Sunpou4 As Decimal, _
                               ByVal PI_InOut_Kikan_Fr As String, _
                               ByVal PI_In_Kikan_To As String, _
                               ByRef PO_RuikeiSum As gtypFK11RuikeiSum, _
                               ByRef PO_ErrMsg As String, _
                               Optional ByVal PI_Jogai_DenBnrCd As String = "", _
                               Optional PI_Jogai_DataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim strSUN As String = ""
        Dim strKurikosi As String = ""
        Dim strSyukka As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            ' Works in three parts joined with UNION ALL and summed once by an outer query.
            ' Nothing is sent to the database until the combined statement is complete.
            GetRuikeiSum_Moto = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_RuikeiSum.Initialize()

            '' 以下の合計を取得する
            '' 集計１．入期間Toまでの出入在庫データ
            '' 集計２．伝票分類"5"または伝票区分"712"の出入在庫データ
            '' 集計３．入期間Toが指定された場合で、入期間To以降の伝票分類"5"または伝票区分"712"の出入在庫データ

            ''------------------------------------------------------------
            ''　集計１．入期間Toまでの出入在庫データ
            ''------------------------------------------------------------
            strSQL = ""
            ' All three SELECTs return the same seven columns in the same order, with a literal 0
            ' in each column a part does not own. UNION ALL needs matching column lists, and the
            ' zeros keep the outer SUM from mixing the running totals with the IKO_SYUKKA totals.
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " ISNULL(SUM(R31.SUR), 0) AS SUR, "
            strSQL = strSQL & " ISNULL(SUM(R31.JUR), 0) AS JUR, "
            strSQL = strSQL & " ISNULL(SUM(R31.NAGASA), 0) AS NAGASA, "
            strSQL = strSQL & " 0 AS IKO_SYUKKA_SUR, "
            strSQL = strSQL & " 0 AS IKO_SYUKKA_JUR, "
            strSQL = strSQL & " 0 AS IKO_SYUKKA_NAGASA, "

            strSQL = strSQL & " ISNULL(SUM(R31.ZEIOFF), 0) AS ZEIOFF "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " R31_SOUKO_HIN AS R31 "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " R31.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " R31.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            ' Unlike GetRuikeiSum, the size filter here cannot be switched off, so all four sizes
            ' must match in every part.
            strSQL = strSQL & " R31.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " R31.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " R31.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " R31.SUNPOU_4 = " & PI_Sunpou4 & " AND "

            ' Part 1 takes only rows whose DEN_BNR_CD is '1' or empty, or whose DENKU_CD is '713'
            ' or '711'. Rows with DEN_BNR_CD '5' or DENKU_CD '712' are collected by parts 2 and 3
            ' instead.
            strSQL = strSQL & " ("
            strSQL = strSQL & " (R31.DEN_BNR_CD = '1') OR "
            strSQL = strSQL & " (R31.DEN_BNR_CD = '') OR "
            strSQL = strSQL & " (R31.DENKU_CD IN ('713', '711')) "    '' 税抜預り更新時処理対応
            strSQL = strSQL & " ) AND "

            ' The lower bound is inclusive, and it is used in parts 1 and 2 only. Part 3 ignores
            ' PI_InOut_Kikan_Fr.
            If Trim(PI_InOut_Kikan_Fr) <> "" Then
                '' gunyZAIKO_KJNに応じて判定するフィールドを変更
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    strSQL = strSQL & " R31.INOUT_YMD >= '" & EscSql(PI_InOut_Kikan_Fr) & "' AND "
                Else
                    strSQL = strSQL & " R31.DEN_YMD >= '" & EscSql(PI_InOut_Kikan_Fr) & "' AND "
                End If
            End If

            ' Part 1 is the only part with an upper bound of PI_In_Kikan_To. That bound is always
            ' inclusive; this function has no flag to make it exclusive.
            If Trim(PI_In_Kikan_To) <> "" Then
                '' gunyZAIKO_KJNに応じて判定するフィールドを変更
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    strSQL = strSQL & " R31.INOUT_YMD <= '" & EscSql(PI_In_Kikan_To) & "' AND "
                Else
                    strSQL = strSQL & " R31.DEN_YMD <= '" & EscSql(PI_In_Kikan_To) & "' AND "
                End If
            End If

            ' The same single-document exclusion as in GetRuikeiSum is repeated in each part, so
            ' the excluded document is left out of every column of the result.
            If Trim(PI_Jogai_DenBnrCd) <> "" And PI_Jogai_DataNo <> 0 Then
                strSQL = strSQL & " NOT ( "
                strSQL = strSQL & " (R31.DEN_BNR_CD = '" & EscSql(Trim(PI_Jogai_DenBnrCd)) & "') AND "
                strSQL = strSQL & " (R31.DATA_NO = " & PI_Jogai_DataNo & ") "
                strSQL = strSQL & " ) AND "
            End If

            strSQL = strSQL & " R31.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            ' The finished text of part 1 is kept in strKurikosi so strSQL can be reused to build
            ' the next part. It runs only as part of the combined statement at the end.
            strKurikosi = strSQL

            ''------------------------------------------------------------
            ''　集計２．伝票分類"5"または伝票区分"712"の出入在庫データ
            ''------------------------------------------------------------
            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " ISNULL(SUM(R31.SUR), 0) AS SUR, "
            strSQL = strSQL & " ISNULL(SUM(R31.JUR), 0) AS JUR, "
            strSQL = strSQL & " ISNULL(SUM(R31.NAGASA), 0) AS NAGASA, "
            strSQL = strSQL & " 0 AS IKO_SYUKKA_SUR, "
            strSQL = strSQL & " 0 AS IKO_SYUKKA_JUR, "
            strSQL = strSQL & " 0 AS IKO_SYUKKA_NAGASA, "

            strSQL = strSQL & " ISNULL(SUM(R31.ZEIOFF), 0) AS ZEIOFF "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " R31_SOUKO_HIN AS R31 "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " R31.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " R31.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " R31.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " R31.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " R31.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " R31.SUNPOU_4 = " & PI_Sunpou4 & " AND "

            strSQL = strSQL & " ( "
            strSQL = strSQL & " (R31.DEN_BNR_CD = '5') OR "         '' 補正データを含む
            strSQL = strSQL & " (R31.DENKU_CD IN ('712')) "         '' 過去データ対応
            strSQL = strSQL & " ) AND "

            ' Part 2 has a lower bound but no upper bound. It takes the '5'/'712' rows from
            ' PI_InOut_Kikan_Fr onward, including rows dated on or after PI_In_Kikan_To.
            If Trim(PI_InOut_Kikan_Fr) <> "" Then
                '' gunyZAIKO_KJNに応じて判定するフィールドを変更
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    strSQL = strSQL & " R31.INOUT_YMD >= '" & EscSql(PI_InOut_Kikan_Fr) & "' AND "
                Else
                    strSQL = strSQL & " R31.DEN_YMD >= '" & EscSql(PI_InOut_Kikan_Fr) & "' AND "
                End If
            End If

            If Trim(PI_Jogai_DenBnrCd) <> "" And PI_Jogai_DataNo <> 0 Then
                strSQL = strSQL & " NOT ( "
                strSQL = strSQL & " (R31.DEN_BNR_CD = '" & EscSql(Trim(PI_Jogai_DenBnrCd)) & "') AND "
                strSQL = strSQL & " (R31.DATA_NO = " & PI_Jogai_DataNo & ") "
                strSQL = strSQL & " ) AND "
            End If

            strSQL = strSQL & " R31.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            ' The text of part 2 is kept in strSyukka. Parts 1 and 2 are always built, whether or
            ' not PI_In_Kikan_To is given.
            strSyukka = strSQL

            ''------------------------------------------------------------
            ''　（出入在庫 ＋ 移行出荷）を戻り値とする
            ''------------------------------------------------------------

            If Trim(PI_In_Kikan_To) <> "" Then
                ''　集計３．入期間Toが指定された場合で、入期間To以降の出入在庫データから出す出荷数
                ''          = 売上保留 ※出入在庫（復元可能）から取得する
                strSQL = ""
                ' Part 3 is built only when PI_In_Kikan_To is given. It sums the '5'/'712' rows
                ' dated on or after that day into the IKO_SYUKKA columns only, so those rows count
                ' in SUR through part 2 and again in SYUKKA_SUR. Example: part 1 SUR is 50 and
                ' part 2 SUR is -20, of which -5 is dated after To. The result is SUR 30 and
                ' SYUKKA_SUR -5.
                strSQL = strSQL & "SELECT "
                strSQL = strSQL & " 0 AS SUR, "
                strSQL = strSQL & " 0 AS JUR, "
                strSQL = strSQL & " 0 AS NAGASA, "
                strSQL = strSQL & " ISNULL(SUM(R31.SUR), 0) AS IKO_SYUKKA_SUR, "
                strSQL = strSQL & " ISNULL(SUM(R31.JUR), 0) AS IKO_SYUKKA_JUR, "
                strSQL = strSQL & " ISNULL(SUM(R31.NAGASA), 0) AS IKO_SYUKKA_NAGASA, "

                strSQL = strSQL & " 0 AS ZEIOFF "

                strSQL = strSQL & "FROM "
                strSQL = strSQL & " R31_SOUKO_HIN AS R31 "

                strSQL = strSQL & "WHERE "
                strSQL = strSQL & " R31.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
                strSQL = strSQL & " R31.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
                strSQL = strSQL & " R31.SUNPOU_1 = " & PI_Sunpou1 & " AND "
                strSQL = strSQL & " R31.SUNPOU_2 = " & PI_Sunpou2 & " AND "
                strSQL = strSQL & " R31.SUNPOU_3 = " & PI_Sunpou3 & " AND "
                strSQL = strSQL & " R31.SUNPOU_4 = " & PI_Sunpou4 & " AND "
                strSQL = strSQL & " ( "
                strSQL = strSQL & " (R31.DEN_BNR_CD = '5') OR "     '' 補正データを含む
                strSQL = strSQL & " (R31.DENKU_CD IN ('712')) "     '' 過去データ対応
                strSQL = strSQL & " ) AND "

                '' gunyZAIKO_KJNに応じて判定するフィールドを変更
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    ' The bound is inclusive, so rows dated exactly on PI_In_Kikan_To fall into
                    ' part 3.
                    strSQL = strSQL & " R31.INOUT_YMD >= '" & EscSql(PI_In_Kikan_To) & "' AND "
                Else
                    strSQL = strSQL & " R31.DEN_YMD >= '" & EscSql(PI_In_Kikan_To) & "' AND "
                End If

                If Trim(PI_Jogai_DenBnrCd) <> "" And PI_Jogai_DataNo <> 0 Then
                    strSQL = strSQL & " NOT ( "
                    strSQL = strSQL & " (R31.DEN_BNR_CD = '" & EscSql(Trim(PI_Jogai_DenBnrCd)) & "') AND "
                    strSQL = strSQL & " (R31.DATA_NO = " & PI_Jogai_DataNo & ") "
                    strSQL = strSQL & " ) AND "
                End If

                strSQL = strSQL & " R31.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

                ' strSUN is set only inside this If and stays empty otherwise. The outer query
                ' appends it only under the same condition, so an empty subquery never reaches the
                ' SQL.
                strSUN = strSQL
            End If


            ''------------------------------------------------------------
            ''　（出入在庫 ＋ 移行出荷）を取得
            ''------------------------------------------------------------
            strSQL = ""
            ' The outer SUMs add the two or three one-row results. Each part already returns
            ' ISNULL'd sums, so the outer sums are never NULL, and the CDec calls below always
            ' receive numbers.
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " SUM(GOKEI.SUR) AS SUR, "
            strSQL = strSQL & " SUM(GOKEI.JUR) AS JUR, "
            strSQL = strSQL & " SUM(GOKEI.NAGASA) AS NAGASA, "
            strSQL = strSQL & " SUM(GOKEI.IKO_SYUKKA_SUR) AS IKO_SYUKKA_SUR, "
            strSQL = strSQL & " SUM(GOKEI.IKO_SYUKKA_JUR) AS IKO_SYUKKA_JUR, "
            strSQL = strSQL & " SUM(GOKEI.IKO_SYUKKA_NAGASA) AS IKO_SYUKKA_NAGASA, "

            strSQL = strSQL & " SUM(GOKEI.ZEIOFF) AS ZEIOFF "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " ( "

            ' Each part is wrapped in parentheses, and the union is given the alias GOKEI, because
            ' SQL Server requires a name for a derived table in FROM.
            strSQL = strSQL & "(" & strKurikosi & ") "
            strSQL = strSQL & " UNION ALL "
            strSQL = strSQL & "(" & strSyukka & ") "

            If Trim(PI_In_Kikan_To) <> "" Then
                strSQL = strSQL & " UNION ALL "
                strSQL = strSQL & "(" & strSUN & ") "
            End If

            strSQL = strSQL & " ) AS GOKEI "

            dst = New DataSet
            ' The combined statement makes one round trip, and its single aggregate row carries
            ' all seven totals.
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetRuikeiSum_Moto = 0
                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                End If

                Exit Function
            End If

            r1 = dst.Tables(0).Rows(0)

            PO_RuikeiSum.SOUKO_CD = Trim(PI_SoukoCd)
            PO_RuikeiSum.HIN_CD = Trim(PI_HinCd)

            ' SUR, JUR, NAGASA and ZEIOFF hold the sums of parts 1 and 2. Part 3 contributes only
            ' zeros to these columns.
            PO_RuikeiSum.SUR = CDec(r1("SUR"))
            PO_RuikeiSum.JUR = CDec(r1("JUR"))
            PO_RuikeiSum.NAGASA = CDec(r1("NAGASA"))
            PO_RuikeiSum.ZEIOFF = CDec(r1("ZEIOFF"))    '' 税抜預り金情報を取得

            ' The SYUKKA_ fields come only from part 3. They are 0 when PI_In_Kikan_To is blank or
            ' no row matches.
            PO_RuikeiSum.SYUKKA_SUR = CDec(r1("IKO_SYUKKA_SUR"))
            PO_RuikeiSum.SYUKKA_JUR = CDec(r1("IKO_SYUKKA_JUR"))
            PO_RuikeiSum.SYUKKA_NAGASA = CDec(r1("IKO_SYUKKA_NAGASA"))

            GetRuikeiSum_Moto = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：受注残を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I  O PO_JyuZanSur    : 受注残数　　　　格納セット
    '''　　　：I  O PO_JyuZanJur    : 受注残重量　　　格納セット
    '''　　　：I  O PO_JyuZanNagasa : 受注残長さ　　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Function GetJyuZanSur(ByVal PI_SoukoCd As String, _
                          ByVal PI_HinCd As String, _
                          ByVal PI_Sunpou1 As Decimal, _
                          ByVal PI_Sunpou2 As Decimal, _
                          ByVal PI_Sunpou3 As Decimal, _
                          ByVal PI_Sunpou4 As Decimal, _
                          ByRef PO_JyuZanSur As Decimal, _
                          ByRef PO_JyuZanJur As Decimal, _
                          ByRef PO_JyuZanNagasa As Decimal, _
                          ByRef PO_ErrMsg As String, _
                          Optional PI_Jogai_JyuDataNo As Integer = 0, _
                          Optional PI_Jogai_UriDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim decJyuSur As Decimal = 0
        Dim decJyuJur As Decimal = 0
        Dim decJyuNagasa As Decimal = 0

        Dim decUriSur As Decimal = 0
        Dim decUriJur As Decimal = 0
        Dim decUriNagasa As Decimal = 0

        ' Computes the remainder in two steps that must both succeed: ordered amounts through
        ' GetJyuSur_NotZensuu, then amounts already sold through GetUriSur_NotZensuu. The
        ' remainder is the first minus the second.
        Try
            GetJyuZanSur = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_JyuZanSur = 0
            PO_JyuZanJur = 0
            PO_JyuZanNagasa = 0

            '' ----------------------------------------------
            '' 【受注数取得処理】
            '' 個数 ※伝票区分"412","422"、売上完了を除く
            '' 重量 ※伝票区分"412","422"、売上完了を除く
            '' ----------------------------------------------
            '' 個数
            intRtn = GetJyuSur_NotZensuu(PI_SoukoCd _
                                         , PI_HinCd _
                                         , PI_Sunpou1 _
                                         , PI_Sunpou2 _
                                         , PI_Sunpou3 _
                                         , PI_Sunpou4 _
                                         , decJyuSur _
                                         , decJyuJur _
                                         , decJyuNagasa _
                                         , PO_ErrMsg _
                                         , PI_Jogai_JyuDataNo _
                                         )

            ' A helper's failure leaves its message in PO_ErrMsg, which is passed ByRef. This
            ' function then returns -255 with all three outputs still 0, and the sales query is
            ' not run after a failed order query.
            If intRtn <> 0 Then
                Exit Function
            End If

            '' ------------------------------------------------
            '' 【売上数取得処理】
            ''   含む ※既売上（ただし、引数で指定された当該受注データに対する売上を除く）
            '' ------------------------------------------------

            intRtn = GetUriSur_NotZensuu(PI_SoukoCd _
                                         , PI_HinCd _
                                         , PI_Sunpou1 _
                                         , PI_Sunpou2 _
                                         , PI_Sunpou3 _
                                         , PI_Sunpou4 _
                                         , decUriSur _
                                         , decUriJur _
                                         , decUriNagasa _
                                         , PO_ErrMsg _
                                         , PI_Jogai_JyuDataNo _
                                         , PI_Jogai_UriDataNo _
                                         )

            ' PI_Jogai_JyuDataNo goes to both helpers, so an excluded order is removed from the
            ' ordered side and the sold side alike. PI_Jogai_UriDataNo reaches only the sold side.
            If intRtn <> 0 Then
                Exit Function
            End If

            ''-------------------------------------
            '' 【Upd Start】2019.01.15 NG番号1-2対応
            ''-------------------------------------
            '' 受注残 = 受注数 － 売上数
            PO_JyuZanSur = decJyuSur - decUriSur
            ' Weight and length use the same subtraction as the count. Example: order lines for
            ' this size total 100 pieces, and sales records on those lines total 30, so the
            ' remainder is 70. No lower limit is applied, so sales above the ordered amount give a
            ' negative remainder.
            PO_JyuZanJur = decJyuJur - decUriJur
            PO_JyuZanNagasa = decJyuNagasa - decUriNagasa

            GetJyuZanSur = 0
            ''-------------------------------------
            '' 【Upd End】2019.01.15 NG番号1-2対応
            ''-------------------------------------

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
    End Function

    '''************************************************************************************************
    '''　機能：受注数を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I  O PO_JyuSur    : 受注数　　　　格納セット
    '''　　　：I  O PO_JyuJur    : 受注重量　　　格納セット
    '''　　　：I  O PO_JyuNagasa : 受注長さ　　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Private Function GetJyuSur_NotZensuu(ByVal PI_SoukoCd As String, _
                                          ByVal PI_HinCd As String, _
                                          ByVal PI_Sunpou1 As Decimal, _
                                          ByVal PI_Sunpou2 As Decimal, _
                                          ByVal PI_Sunpou3 As Decimal, _
                                          ByVal PI_Sunpou4 As Decimal, _
                                          ByRef PO_JyuSur As Decimal, _
                                          ByRef PO_JyuJur As Decimal, _
                                          ByRef PO_JyuNagasa As Decimal, _
                                          ByRef PO_ErrMsg As String, _
                                          Optional PI_Jogai_JyuDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            ' Same result and cleanup conventions as the public functions. The three outputs are
            ' zeroed first, so they read 0 on every failure path.
            GetJyuSur_NotZensuu = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_JyuSur = 0
            PO_JyuJur = 0
            PO_JyuNagasa = 0

            '' ----------------------------------------------
            '' 【受注数取得処理】
            '' 個数 ※伝票区分"412","422"、売上完了を除く
            '' 重量 ※伝票区分"412","422"、売上完了を除く
            '' ----------------------------------------------

            strSQL = ""
            ' Sums INSU, JUR and JYU_NAGASA over order lines (D07) joined to their headers (D06)
            ' on company and order number.
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " ISNULL(SUM(D07.INSU), 0) AS JYU_SUR, "
            strSQL = strSQL & " ISNULL(SUM(D07.JUR), 0) AS JYU_JUR,"

            strSQL = strSQL & " ISNULL(SUM(D07.JYU_NAGASA), 0) AS JYU_NAGASA "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D06_JYU_HD AS D06 "
            strSQL = strSQL & " INNER JOIN D07_JYU_BD AS D07 ON "
            strSQL = strSQL & "  (D06.KAISYA_CD = D07.KAISYA_CD AND "
            strSQL = strSQL & "   D06.JDATA_NO = D07.JDATA_NO) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " D07.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " D07.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " D07.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " D07.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " D07.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " D07.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            ' Lines with DENKU_CD '412' or '422', and lines whose SYUKKA_FL is 1, are left out.
            ' GetUriSur_NotZensuu applies the same two filters, so both sides of the subtraction
            ' cover the same set of lines.
            strSQL = strSQL & " D07.DENKU_CD NOT IN ('412', '422') AND "
            strSQL = strSQL & " D07.SYUKKA_FL <> " & 1 & " AND "

            ' A nonzero PI_Jogai_JyuDataNo removes every line of that order, and 0 means no
            ' exclusion. The fragment ends in "AND" without a trailing space, which works because
            ' the next fragment starts with a space.
            If PI_Jogai_JyuDataNo <> 0 Then
                strSQL = strSQL & " D06.JDATA_NO <> " & PI_Jogai_JyuDataNo & " AND"
            End If

            ' The company filter is on D06. The join condition makes D07 share the same company,
            ' so the lines are limited to it as well.
            strSQL = strSQL & " D06.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetJyuSur_NotZensuu = 0
                Else
                    PO_ErrMsg = "受注データの読み込みに失敗しました。"
                End If

                Exit Function

            End If

            ' With a one-row aggregate and ISNULL on each column, these CDec calls always receive
            ' numbers.
            r1 = dst.Tables(0).Rows(0)

            PO_JyuSur = CDec(r1("JYU_SUR"))
            PO_JyuJur = CDec(r1("JYU_JUR"))
            PO_JyuNagasa = CDec(r1("JYU_NAGASA"))

            r1 = Nothing

            GetJyuSur_NotZensuu = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：売上数を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I  O PO_UriSur    : 売上数　　　　格納セット
    '''　　　：I  O PO_UriJur    : 売上重量　　　格納セット
    '''　　　：I  O PO_UriNagasa : 売上長さ　　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Private Function GetUriSur_NotZensuu(ByVal PI_SoukoCd As String, _
                                         ByVal PI_HinCd As String, _
                                         ByVal PI_Sunpou1 As Decimal, _
                                         ByVal PI_Sunpou2 As Decimal, _
                                         ByVal PI_Sunpou3 As Decimal, _
                                         ByVal PI_Sunpou4 As Decimal, _
                                         ByRef PO_UriSur As Decimal, _
                                         ByRef PO_UriJur As Decimal, _
                                         ByRef PO_UriNagasa As Decimal, _
                                         ByRef PO_ErrMsg As String, _
                                         Optional PI_Jogai_JyuDataNo As Integer = 0, _
                                         Optional PI_Jogai_UriDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        ' Same conventions as GetJyuSur_NotZensuu: -255 until success, and outputs zeroed first.
        Try
            GetUriSur_NotZensuu = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_UriSur = 0
            PO_UriJur = 0
            PO_UriNagasa = 0

            '' ----------------------------------------------
            '' 【売上数取得処理】
            ''   含む ※既売上（ただし、引数で指定された当該受注データに対する売上を除く）
            '' ----------------------------------------------

            '' 既売上数量取得
            strSQL = ""
            strSQL = strSQL & "SELECT "
            ' Sums the sold quantities recorded in D08 against order lines. Only D08 records with
            ' a D11 sales header, found through URI_DATA_NO, are counted.
            strSQL = strSQL & " ISNULL(SUM(D08.URI_INSU), 0) AS URI_SUR, "
            strSQL = strSQL & " ISNULL(SUM(D08.URI_JUR), 0) AS URI_JUR,"

            ''-------------------------------------
            '' 【ADD START】2019.01.15 NG番号1-2対応
            ''-------------------------------------
            strSQL = strSQL & " ISNULL(SUM(D08.URI_NAGASA), 0) AS URI_NAGASA "
            ''-------------------------------------
            '' 【ADD END】2019.01.15 NG番号1-2対応
            ''-------------------------------------

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D06_JYU_HD AS D06 "
            strSQL = strSQL & " INNER JOIN D07_JYU_BD AS D07 ON "
            strSQL = strSQL & "  (D06.KAISYA_CD = D07.KAISYA_CD AND "
            strSQL = strSQL & "   D06.JDATA_NO = D07.JDATA_NO) "
            ' D08 is joined on company, order number and line sequence, so each sales record
            ' attaches to exactly the order line it belongs to and inherits that line's size and
            ' code filters.
            strSQL = strSQL & " INNER JOIN D08_JYU_SYUKKA AS D08 ON "
            strSQL = strSQL & "  (D07.KAISYA_CD = D08.KAISYA_CD AND "
            strSQL = strSQL & "   D07.JDATA_NO = D08.JDATA_NO AND "
            strSQL = strSQL & "   D07.JMEI_SEQ = D08.JMEI_SEQ) "
            ' This inner join drops any D08 record without a matching D11 header, and it lets the
            ' sales document be excluded by D11.DATA_NO below.
            strSQL = strSQL & " INNER JOIN D11_URI_HD AS D11 ON "
            strSQL = strSQL & "  (D08.KAISYA_CD = D11.KAISYA_CD AND "
            strSQL = strSQL & "   D08.URI_DATA_NO = D11.DATA_NO) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " D07.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " D07.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " D07.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " D07.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " D07.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " D07.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            ' These filters are the same as on the order side. If either side changes, the other
            ' must change with it, or the remainder will compare different sets of lines.
            strSQL = strSQL & " D07.DENKU_CD NOT IN ('412', '422') AND "
            strSQL = strSQL & " D07.SYUKKA_FL <> " & 1 & " AND "

            ' Excludes the sales of the same order that GetJyuSur_NotZensuu leaves out, so that
            ' order counts on neither side.
            If PI_Jogai_JyuDataNo <> 0 Then
                strSQL = strSQL & " D06.JDATA_NO <> " & PI_Jogai_JyuDataNo & " AND "
            End If

            ' A nonzero PI_Jogai_UriDataNo removes one sales document's records from the sold
            ' total. The order side does not change, so the remainder rises by that document's
            ' quantities.
            If PI_Jogai_UriDataNo <> 0 Then
                strSQL = strSQL & " D11.DATA_NO <> " & PI_Jogai_UriDataNo & " AND "
            End If

            ' The company filter on D06 covers the whole join chain, because every join condition
            ' also matches KAISYA_CD.
            strSQL = strSQL & " D06.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetUriSur_NotZensuu = 0
                Else
                    PO_ErrMsg = "受注データ、売上データの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            r1 = dst.Tables(0).Rows(0)

            PO_UriSur = CDec(r1("URI_SUR"))
            PO_UriJur = CDec(r1("URI_JUR"))
            PO_UriNagasa = CDec(r1("URI_NAGASA"))

            r1 = Nothing

            GetUriSur_NotZensuu = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：発注残を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I   PI_NoukiYmd_To   : 納期日付To
    '''　　　：I   PI_SirYmd_To   : 仕入日付To
    '''　　　：I  O PO_HtuZanSur  : 発注残数　　　　格納セット
    '''　　　：I  O PO_HtuZanJur  : 発注残重量　　　格納セット
    '''　　　：I  O PO_HtuZanNagasa  : 発注残長さ　　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Function GetHtuZanSur(ByVal PI_SoukoCd As String, _
                          ByVal PI_HinCd As String, _
                          ByVal PI_Sunpou1 As Decimal, _
                          ByVal PI_Sunpou2 As Decimal, _
                          ByVal PI_Sunpou3 As Decimal, _
                          ByVal PI_Sunpou4 As Decimal, _
                          ByVal PI_NoukiYmd_To As String, _
                          ByVal PI_SirYmd_To As String, _
                          ByRef PO_HtuZanSur As Decimal, _
                          ByRef PO_HtuZanJur As Decimal, _
                          ByRef PO_HtuZanNagasa As Decimal, _
                          ByRef PO_ErrMsg As String, _
                          Optional PI_Jogai_HtuDataNo As Integer = 0, _
                          Optional PI_Jogai_SirDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim decHtuSur As Decimal = 0
        Dim decHtuJur As Decimal = 0
        Dim decHtuNagasa As Decimal = 0

        Dim decSirSur As Decimal = 0
        Dim decSirJur As Decimal = 0
        Dim decSirNagasa As Decimal = 0

        ' Same two-step pattern as GetJyuZanSur: ordered amounts from GetHtuSur_NotZensuu, then
        ' received amounts from GetSirSur_NotZensuu, with the remainder as the difference.
        Try
            GetHtuZanSur = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_HtuZanSur = 0
            PO_HtuZanJur = 0
            PO_HtuZanNagasa = 0

            '' --------------------------------
            '' 【発注数取得処理】
            ''   含む ※既入荷（ただし、引数で指定された当該発注データを除く）
            ''   納期日付From ※当日（処理日）から
            ''   納期Toは、納期日付To指定あり
            '' --------------------------------
            '' 個数
            intRtn = GetHtuSur_NotZensuu(PI_SoukoCd _
                                         , PI_HinCd _
                                         , PI_Sunpou1 _
                                         , PI_Sunpou2 _
                                         , PI_Sunpou3 _
                                         , PI_Sunpou4 _
                                         , PI_NoukiYmd_To _
                                         , decHtuSur _
                                         , decHtuJur _
                                         , decHtuNagasa _
                                         , PO_ErrMsg _
                                         , PI_Jogai_HtuDataNo _
                                         )

            ' Both helpers get PI_NoukiYmd_To and PI_Jogai_HtuDataNo, and both use the server
            ' processing date as the earliest due date. The ordered and received totals therefore
            ' come from the same set of purchase lines.
            If intRtn <> 0 Then
                Exit Function
            End If

            '' ------------------------------------------------
            '' 【仕入数取得処理】
            ''   発注残は、発注数 - 仕入数
            ''   含む ※既入荷（ただし、引数で指定された当該発注データ、仕入データを除く）
            ''   納期日付は、本日（処理日）から
            ''   仕入日付Toは、仕入日付To指定あり（仕入日付From指定なし）
            '' ------------------------------------------------

            intRtn = GetSirSur_NotZensuu(PI_SoukoCd _
                                         , PI_HinCd _
                                         , PI_Sunpou1 _
                                         , PI_Sunpou2 _
                                         , PI_Sunpou3 _
                                         , PI_Sunpou4 _
                                         , PI_NoukiYmd_To _
                                         , PI_SirYmd_To _
                                         , decSirSur _
                                         , decSirJur _
                                         , decSirNagasa _
                                         , PO_ErrMsg _
                                         , PI_Jogai_HtuDataNo _
                                         , PI_Jogai_SirDataNo _
                                         )

            ' PI_SirYmd_To and PI_Jogai_SirDataNo narrow only the received side. Leaving out a
            ' receipt raises the remainder by that receipt's quantity.
            If intRtn <> 0 Then
                Exit Function
            End If

            ''-------------------------------------
            '' 【Upd Start】2019.01.15 NG番号1-2対応
            ''-------------------------------------
            '' 発注残 = 発注数 － 仕入数
            PO_HtuZanSur = decHtuSur - decSirSur
            ' Example: purchase lines due from the processing date onward total 40, and receipts
            ' on those lines total 15, so the remainder is 25. Weight and length follow the same
            ' rule, and the result is not clamped at zero.
            PO_HtuZanJur = decHtuJur - decSirJur
            PO_HtuZanNagasa = decHtuNagasa - decSirNagasa

            GetHtuZanSur = 0
            ''-------------------------------------
            '' 【Upd End】2019.01.15 NG番号1-2対応
            ''-------------------------------------

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
    End Function

    '''************************************************************************************************
    '''　機能：発注数を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I   PI_NoukiYmd_To   : 納期日付To
    '''　　　：I  O PO_HtuSur  : 発注数　　　　格納セット
    '''　　　：I  O PO_HtuJur  : 発注重量　　　格納セット
    '''　　　：I  O PO_HtuNagasa  : 発注長さ　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Private Function GetHtuSur_NotZensuu(ByVal PI_SoukoCd As String, _
                                         ByVal PI_HinCd As String, _
                                         ByVal PI_Sunpou1 As Decimal, _
                                         ByVal PI_Sunpou2 As Decimal, _
                                         ByVal PI_Sunpou3 As Decimal, _
                                         ByVal PI_Sunpou4 As Decimal, _
                                         ByVal PI_NoukiYmd_To As String, _
                                         ByRef PO_HtuSur As Decimal, _
                                         ByRef PO_HtuJur As Decimal, _
                                         ByRef PO_HtuNagasa As Decimal, _
                                         ByRef PO_ErrMsg As String, _
                                         Optional PI_Jogai_HtuDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            GetHtuSur_NotZensuu = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_HtuSur = 0
            PO_HtuJur = 0
            PO_HtuNagasa = 0

            '' ----------------------------------------------
            '' 【発注数取得処理】
            ''   含む ※既入荷（ただし、引数で指定された当該発注データを除く）
            ''   納期日付From ※当日（処理日）から
            ''   納期Toは、納期日付To指定あり
            '' ----------------------------------------------

            '' サーバから処理日取得
            Dim strProYmd As String

            ' The processing date is fetched from the server on every call, and the received-side
            ' helper fetches it again for itself. It is used as a quoted literal, unescaped.
            strProYmd = gcnnMain.GetSvrTime(True)

            strSQL = ""
            strSQL = strSQL & "SELECT "
            ' Sums INSU, JUR and HTU_NAGASA over purchase lines (D22) joined to their headers
            ' (D21) on company and order number.
            strSQL = strSQL & " ISNULL(SUM(D22.INSU), 0) AS HTU_SUR, "
            strSQL = strSQL & " ISNULL(SUM(D22.JUR), 0) AS HTU_JUR,"

            strSQL = strSQL & " ISNULL(SUM(D22.HTU_NAGASA), 0) AS HTU_NAGASA "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D22_HTU_BD AS D22 "
            strSQL = strSQL & " INNER JOIN D21_HTU_HD AS D21 ON "
            strSQL = strSQL & "  (D22.KAISYA_CD = D21.KAISYA_CD AND "
            strSQL = strSQL & "   D22.HDATA_NO = D21.HDATA_NO) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " D22.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " D22.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " D22.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " D22.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " D22.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " D22.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            ' Lines with DENKU_CD '012' or '022', lines whose NYUUKA_FL is 1, and lines whose
            ' header KAKOU_FL is 1 are left out. GetSirSur_NotZensuu repeats these filters so that
            ' both sides cover the same lines.
            strSQL = strSQL & " D22.DENKU_CD NOT IN ('012', '022') AND "
            strSQL = strSQL & " D22.NYUUKA_FL <> " & 1 & " AND "
            strSQL = strSQL & " D21.KAKOU_FL <> " & 1 & " AND "
            ' The lower due-date bound is inclusive. Lines due before the processing date are not
            ' counted on either side of the remainder.
            strSQL = strSQL & " D22.NOUKI_YMD >= '" & strProYmd & "' AND "

            ' A blank PI_NoukiYmd_To leaves the due dates open-ended. When it is given, the upper
            ' bound is inclusive.
            If Trim(PI_NoukiYmd_To) <> "" Then
                strSQL = strSQL & " D22.NOUKI_YMD <= '" & EscSql(PI_NoukiYmd_To) & "' AND "
            End If

            ' A nonzero PI_Jogai_HtuDataNo removes every line of that purchase order, and 0 means
            ' no exclusion.
            If PI_Jogai_HtuDataNo <> 0 Then
                strSQL = strSQL & " D22.HDATA_NO <> " & PI_Jogai_HtuDataNo & " AND "
            End If

            ' The company filter here is on D22. The join condition makes D21 share the same
            ' company.
            strSQL = strSQL & " D22.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetHtuSur_NotZensuu = 0
                Else
                    PO_ErrMsg = "発注データの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            r1 = dst.Tables(0).Rows(0)

            PO_HtuSur = CDec(r1("HTU_SUR"))
            PO_HtuJur = CDec(r1("HTU_JUR"))
            PO_HtuNagasa = CDec(r1("HTU_NAGASA"))

            r1 = Nothing

            GetHtuSur_NotZensuu = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：仕入数を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I   PI_NoukiYmd_To   : 納期日付To
    '''　　　：I   PI_SirYmd_To   : 仕入日付To
    '''　　　：I  O PO_SirSur  : 仕入数　　　　格納セット
    '''　　　：I  O PO_SirJur  : 仕入重量　　　格納セット
    '''　　　：I  O PO_SirNagasa  : 仕入長さ　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Private Function GetSirSur_NotZensuu(ByVal PI_SoukoCd As String, _
                                         ByVal PI_HinCd As String, _
                                         ByVal PI_Sunpou1 As Decimal, _
                                         ByVal PI_Sunpou2 As Decimal, _
                                         ByVal PI_Sunpou3 As Decimal, _
                                         ByVal PI_Sunpou4 As Decimal, _
                                         ByVal PI_NoukiYmd_To As String, _
                                         ByVal PI_SirYmd_To As String, _
                                         ByRef PO_SirSur As Decimal, _
                                         ByRef PO_SirJur As Decimal, _
                                         ByRef PO_SirNagasa As Decimal, _
                                         ByRef PO_ErrMsg As String, _
                                         Optional PI_Jogai_HtuDataNo As Integer = 0, _
                                         Optional PI_Jogai_SirDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            GetSirSur_NotZensuu = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_SirSur = 0
            PO_SirJur = 0
            PO_SirNagasa = 0

            '' ------------------------------------------------
            '' 【仕入数取得処理】
            ''   発注残は、発注数 - 仕入数
            ''   含む ※既入荷（ただし、引数で指定された当該発注データ、仕入データを除く）
            ''   納期日付は、本日（処理日）から
            ''   仕入日付Toは、仕入日付To指定あり（仕入日付From指定なし）
            '' ------------------------------------------------

            '' サーバから処理日取得
            Dim strProYmd As String

            ' The processing date is fetched again here, separately from GetHtuSur_NotZensuu, and
            ' is used with the same inclusive due-date bound.
            strProYmd = gcnnMain.GetSvrTime(True)

            strSQL = ""
            strSQL = strSQL & "SELECT "
            ' Sums the received quantities recorded in D23 against purchase lines, instead of the
            ' ordered quantities.
            strSQL = strSQL & " ISNULL(SUM(D23.SIR_INSU), 0) AS SIR_SUR, "
            strSQL = strSQL & " ISNULL(SUM(D23.SIR_JUR), 0) AS SIR_JUR,"

            strSQL = strSQL & " ISNULL(SUM(D23.SIR_NAGASA), 0) AS SIR_NAGASA "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D22_HTU_BD AS D22 "
            strSQL = strSQL & " INNER JOIN D21_HTU_HD AS D21 ON "
            strSQL = strSQL & "  (D22.KAISYA_CD = D21.KAISYA_CD AND "
            strSQL = strSQL & "   D22.HDATA_NO = D21.HDATA_NO) "
            ' D23 is joined on company, order number and line sequence, so each receipt attaches
            ' to its own purchase line and takes that line's filters.
            strSQL = strSQL & " INNER JOIN D23_HTU_NYUUKA AS D23 ON "
            strSQL = strSQL & "  (D22.KAISYA_CD = D23.KAISYA_CD AND "
            strSQL = strSQL & "   D22.HDATA_NO = D23.HDATA_NO AND "
            strSQL = strSQL & "   D22.HMEI_SEQ = D23.HMEI_SEQ) "
            ' The receipt header D31 is required. D23 rows without a matching D31 are not counted,
            ' and D31 provides the receipt date and document number used below.
            strSQL = strSQL & " INNER JOIN D31_SIR_HD AS D31 ON "
            strSQL = strSQL & "  (D23.KAISYA_CD = D31.KAISYA_CD AND "
            strSQL = strSQL & "   D23.SIR_DATA_NO = D31.DATA_NO) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " D22.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " D22.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " D22.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " D22.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " D22.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " D22.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            strSQL = strSQL & " D22.DENKU_CD NOT IN ('012', '022') AND "
            strSQL = strSQL & " D22.NYUUKA_FL <> " & 1 & " AND "
            strSQL = strSQL & " D21.KAKOU_FL <> " & 1 & " AND "
            ' This filter and the four before it are the same as in GetHtuSur_NotZensuu, which
            ' keeps both sides of the remainder on the same lines.
            strSQL = strSQL & " D22.NOUKI_YMD >= '" & strProYmd & "' AND "

            If Trim(PI_NoukiYmd_To) <> "" Then
                strSQL = strSQL & " D22.NOUKI_YMD <= '" & EscSql(PI_NoukiYmd_To) & "' AND "
            End If

            ' The receipt-date cutoff uses the D31 header's DEN_YMD and is inclusive; a blank
            ' value means no cutoff. There is never a lower bound on the receipt date.
            If Trim(PI_SirYmd_To) <> "" Then
                strSQL = strSQL & " D31.DEN_YMD <= '" & EscSql(PI_SirYmd_To) & "' AND "
            End If

            If PI_Jogai_HtuDataNo <> 0 Then
                strSQL = strSQL & " D22.HDATA_NO <> " & PI_Jogai_HtuDataNo & " AND "
            End If

            ' A nonzero PI_Jogai_SirDataNo removes one receipt document. This is independent of
            ' the purchase-order exclusion above.
            If PI_Jogai_SirDataNo <> 0 Then
                strSQL = strSQL & " D31.DATA_NO <> " & PI_Jogai_SirDataNo & " AND "
            End If

            ' The company filter here is on D31. Every join condition also matches KAISYA_CD, so
            ' all four tables stay within one company.
            strSQL = strSQL & " D31.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetSirSur_NotZensuu = 0
                Else
                    PO_ErrMsg = "発注データ、仕入データの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            r1 = dst.Tables(0).Rows(0)

            PO_SirSur = CDec(r1("SIR_SUR"))
            PO_SirJur = CDec(r1("SIR_JUR"))
            PO_SirNagasa = CDec(r1("SIR_NAGASA"))

            r1 = Nothing

            GetSirSur_NotZensuu = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：受注残を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I  O PO_JyuZanSur    : 受注残数　　　　格納セット
    '''　　　：I  O PO_JyuZanJur    : 受注残重量　　　格納セット
    '''　　　：I  O PO_JyuZanNagasa : 受注残長さ　　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　　　：I   PI_Jogai_JyuMeisai : 除外する受注明細
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Function GetJyuZanSur(ByVal PI_SoukoCd As String, _
                          ByVal PI_HinCd As String, _
                          ByVal PI_Sunpou1 As Decimal, _
                          ByVal PI_Sunpou2 As Decimal, _
                          ByVal PI_Sunpou3 As Decimal, _
                          ByVal PI_Sunpou4 As Decimal, _
                          ByRef PO_JyuZanSur As Decimal, _
                          ByRef PO_JyuZanJur As Decimal, _
                          ByRef PO_JyuZanNagasa As Decimal, _
                          ByRef PO_ErrMsg As String, _
                          ByVal PI_Jogai_JyuMeisai As List(Of gtypFK11JogaiMeisai), _
                          Optional PI_Jogai_UriDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim decJyuSur As Decimal = 0
        Dim decJyuJur As Decimal = 0
        Dim decJyuNagasa As Decimal = 0

        Dim decUriSur As Decimal = 0
        Dim decUriJur As Decimal = 0
        Dim decUriNagasa As Decimal = 0

        ' Same two-step calculation as the overload taking PI_Jogai_JyuDataNo, but the exclusions
        ' are order line keys. Single lines of an order can be left out while the order's other
        ' lines still count.
        Try
            GetJyuZanSur = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_JyuZanSur = 0
            PO_JyuZanJur = 0
            PO_JyuZanNagasa = 0

            '' ----------------------------------------------
            '' 【受注数取得処理】
            '' 個数 ※伝票区分"412","422"、売上完了を除く
            '' 重量 ※伝票区分"412","422"、売上完了を除く
            '' ----------------------------------------------
            '' 個数
            intRtn = GetJyuSur_NotZensuu(PI_SoukoCd _
                                         , PI_HinCd _
                                         , PI_Sunpou1 _
                                         , PI_Sunpou2 _
                                         , PI_Sunpou3 _
                                         , PI_Sunpou4 _
                                         , decJyuSur _
                                         , decJyuJur _
                                         , decJyuNagasa _
                                         , PO_ErrMsg _
                                         , PI_Jogai_JyuMeisai _
                                         )

            ' PI_Jogai_JyuMeisai is passed unchanged to both helpers, so every excluded line is
            ' removed from the ordered side and the sold side alike.
            If intRtn <> 0 Then
                Exit Function
            End If

            '' ------------------------------------------------
            '' 【売上数取得処理】
            ''   含む ※既売上（ただし、引数で指定された当該受注明細に対する売上を除く）
            '' ------------------------------------------------

            intRtn = GetUriSur_NotZensuu(PI_SoukoCd _
                                         , PI_HinCd _
                                         , PI_Sunpou1 _
                                         , PI_Sunpou2 _
                                         , PI_Sunpou3 _
                                         , PI_Sunpou4 _
                                         , decUriSur _
                                         , decUriJur _
                                         , decUriNagasa _
                                         , PO_ErrMsg _
                                         , PI_Jogai_JyuMeisai _
                                         , PI_Jogai_UriDataNo _
                                         )

            ' A failure in either helper returns -255, with PO_ErrMsg set by that helper and all
            ' outputs still 0.
            If intRtn <> 0 Then
                Exit Function
            End If

            ''-------------------------------------
            '' 【Upd Start】2019.01.15 NG番号1-2対応
            ''-------------------------------------
            '' 受注残 = 受注数 － 売上数
            PO_JyuZanSur = decJyuSur - decUriSur
            ' Example: remaining lines total 80 pieces ordered and 20 pieces sold, so the
            ' remainder is 60. An empty exclusion list gives the same figures as the other
            ' overload with no order excluded.
            PO_JyuZanJur = decJyuJur - decUriJur
            PO_JyuZanNagasa = decJyuNagasa - decUriNagasa

            GetJyuZanSur = 0
            ''-------------------------------------
            '' 【Upd End】2019.01.15 NG番号1-2対応
            ''-------------------------------------

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
    End Function

    '''************************************************************************************************
    '''　機能：受注数を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I  O PO_JyuSur    : 受注数　　　　格納セット
    '''　　　：I  O PO_JyuJur    : 受注重量　　　格納セット
    '''　　　：I  O PO_JyuNagasa : 受注長さ　　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　　　：I   PI_Jogai_JyuMeisai : 除外する受注明細
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Private Function GetJyuSur_NotZensuu(ByVal PI_SoukoCd As String, _
                                          ByVal PI_HinCd As String, _
                                          ByVal PI_Sunpou1 As Decimal, _
                                          ByVal PI_Sunpou2 As Decimal, _
                                          ByVal PI_Sunpou3 As Decimal, _
                                          ByVal PI_Sunpou4 As Decimal, _
                                          ByRef PO_JyuSur As Decimal, _
                                          ByRef PO_JyuJur As Decimal, _
                                          ByRef PO_JyuNagasa As Decimal, _
                                          ByRef PO_ErrMsg As String, _
                                          ByVal PI_Jogai_JyuMeisai As List(Of gtypFK11JogaiMeisai)) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            GetJyuSur_NotZensuu = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_JyuSur = 0
            PO_JyuJur = 0
            PO_JyuNagasa = 0

            '' ----------------------------------------------
            '' 【受注数取得処理】
            '' 個数 ※伝票区分"412","422"、売上完了を除く
            '' 重量 ※伝票区分"412","422"、売上完了を除く
            '' ----------------------------------------------

            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " ISNULL(SUM(D07.INSU), 0) AS JYU_SUR, "
            strSQL = strSQL & " ISNULL(SUM(D07.JUR), 0) AS JYU_JUR,"

            strSQL = strSQL & " ISNULL(SUM(D07.JYU_NAGASA), 0) AS JYU_NAGASA "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D06_JYU_HD AS D06 "
            strSQL = strSQL & " INNER JOIN D07_JYU_BD AS D07 ON "
            strSQL = strSQL & "  (D06.KAISYA_CD = D07.KAISYA_CD AND "
            strSQL = strSQL & "   D06.JDATA_NO = D07.JDATA_NO) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " D07.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " D07.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " D07.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " D07.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " D07.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " D07.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            ' The base filters are identical to the single-document overload. Only the exclusion
            ' clause below differs.
            strSQL = strSQL & " D07.DENKU_CD NOT IN ('412', '422') AND "
            strSQL = strSQL & " D07.SYUKKA_FL <> " & 1 & " AND "

            For intRow As Integer = 0 To PI_Jogai_JyuMeisai.Count - 1
                Dim rowJogaiMeisai As gtypFK11JogaiMeisai = PI_Jogai_JyuMeisai(intRow)
                ' DATA_NO and MEI_SEQ are Integers, so they are written as numeric literals
                ' without quotes. The fragment has no trailing space, and the next fragment starts
                ' with one.
                strSQL = strSQL & " NOT ((D07.JDATA_NO = " & rowJogaiMeisai.DATA_NO & ") AND (D07.JMEI_SEQ = " & rowJogaiMeisai.MEI_SEQ & ")) AND"
            Next

            ' The company filter closes the chain of clauses that each end in AND, however many
            ' exclusions were added.
            strSQL = strSQL & " D06.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetJyuSur_NotZensuu = 0
                Else
                    PO_ErrMsg = "受注データの読み込みに失敗しました。"
                End If

                Exit Function

            End If

            r1 = dst.Tables(0).Rows(0)

            PO_JyuSur = CDec(r1("JYU_SUR"))
            PO_JyuJur = CDec(r1("JYU_JUR"))

            PO_JyuNagasa = CDec(r1("JYU_NAGASA"))

            r1 = Nothing

            GetJyuSur_NotZensuu = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：売上数を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I  O PO_UriSur    : 売上数　　　　格納セット
    '''　　　：I  O PO_UriJur    : 売上重量　　　格納セット
    '''　　　：I  O PO_UriNagasa : 売上長さ　　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　　　：I   PI_Jogai_JyuMeisai : 除外する受注明細
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Private Function GetUriSur_NotZensuu(ByVal PI_SoukoCd As String, _
                                         ByVal PI_HinCd As String, _
                                         ByVal PI_Sunpou1 As Decimal, _
                                         ByVal PI_Sunpou2 As Decimal, _
                                         ByVal PI_Sunpou3 As Decimal, _
                                         ByVal PI_Sunpou4 As Decimal, _
                                         ByRef PO_UriSur As Decimal, _
                                         ByRef PO_UriJur As Decimal, _
                                         ByRef PO_UriNagasa As Decimal, _
                                         ByRef PO_ErrMsg As String, _
                                         ByVal PI_Jogai_JyuMeisai As List(Of gtypFK11JogaiMeisai), _
                                         Optional PI_Jogai_UriDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            GetUriSur_NotZensuu = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_UriSur = 0
            PO_UriJur = 0
            PO_UriNagasa = 0

            '' ----------------------------------------------
            '' 【売上数取得処理】
            ''   含む ※既売上（ただし、引数で指定された当該受注明細に対する売上を除く）
            '' ----------------------------------------------

            '' 既売上数量取得
            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " ISNULL(SUM(D08.URI_INSU), 0) AS URI_SUR, "
            strSQL = strSQL & " ISNULL(SUM(D08.URI_JUR), 0) AS URI_JUR,"

            ''-------------------------------------
            '' 【ADD START】2019.01.15 NG番号1-2対応
            ''-------------------------------------
            strSQL = strSQL & " ISNULL(SUM(D08.URI_NAGASA), 0) AS URI_NAGASA "
            ''-------------------------------------
            '' 【ADD END】2019.01.15 NG番号1-2対応
            ''-------------------------------------

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D06_JYU_HD AS D06 "
            strSQL = strSQL & " INNER JOIN D07_JYU_BD AS D07 ON "
            strSQL = strSQL & "  (D06.KAISYA_CD = D07.KAISYA_CD AND "
            strSQL = strSQL & "   D06.JDATA_NO = D07.JDATA_NO) "
            strSQL = strSQL & " INNER JOIN D08_JYU_SYUKKA AS D08 ON "
            strSQL = strSQL & "  (D07.KAISYA_CD = D08.KAISYA_CD AND "
            strSQL = strSQL & "   D07.JDATA_NO = D08.JDATA_NO AND "
            strSQL = strSQL & "   D07.JMEI_SEQ = D08.JMEI_SEQ) "
            strSQL = strSQL & " INNER JOIN D11_URI_HD AS D11 ON "
            strSQL = strSQL & "  (D08.KAISYA_CD = D11.KAISYA_CD AND "
            strSQL = strSQL & "   D08.URI_DATA_NO = D11.DATA_NO) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " D07.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " D07.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " D07.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " D07.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " D07.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " D07.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            strSQL = strSQL & " D07.DENKU_CD NOT IN ('412', '422') AND "
            strSQL = strSQL & " D07.SYUKKA_FL <> " & 1 & " AND "

            ' The exclusion uses the D07 line keys, so it removes the sales records of exactly the
            ' order lines that GetJyuSur_NotZensuu removes.
            For intRow As Integer = 0 To PI_Jogai_JyuMeisai.Count - 1
                Dim rowJogaiMeisai As gtypFK11JogaiMeisai = PI_Jogai_JyuMeisai(intRow)
                strSQL = strSQL & " NOT ((D07.JDATA_NO = " & rowJogaiMeisai.DATA_NO & ") AND (D07.JMEI_SEQ = " & rowJogaiMeisai.MEI_SEQ & ")) AND"
            Next

            ' This excludes one whole sales document by its D11 number, in addition to the
            ' excluded lines. The value 0 means no exclusion.
            If PI_Jogai_UriDataNo <> 0 Then
                strSQL = strSQL & " D11.DATA_NO <> " & PI_Jogai_UriDataNo & " AND "
            End If

            strSQL = strSQL & " D06.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetUriSur_NotZensuu = 0
                Else
                    PO_ErrMsg = "受注データ、売上データの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            r1 = dst.Tables(0).Rows(0)

            PO_UriSur = CDec(r1("URI_SUR"))
            PO_UriJur = CDec(r1("URI_JUR"))
            PO_UriNagasa = CDec(r1("URI_NAGASA"))

            r1 = Nothing

            GetUriSur_NotZensuu = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：発注残を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I   PI_NoukiYmd_To   : 納期日付To
    '''　　　：I   PI_SirYmd_To   : 仕入日付To
    '''　　　：I  O PO_HtuZanSur  : 発注残数　　　　格納セット
    '''　　　：I  O PO_HtuZanJur  : 発注残重量　　　格納セット
    '''　　　：I  O PO_HtuZanNagasa  : 発注残長さ　　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　　　：I   PI_Jogai_HtuMeisai : 除外する発注明細
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Function GetHtuZanSur(ByVal PI_SoukoCd As String, _
                          ByVal PI_HinCd As String, _
                          ByVal PI_Sunpou1 As Decimal, _
                          ByVal PI_Sunpou2 As Decimal, _
                          ByVal PI_Sunpou3 As Decimal, _
                          ByVal PI_Sunpou4 As Decimal, _
                          ByVal PI_NoukiYmd_To As String, _
                          ByVal PI_SirYmd_To As String, _
                          ByRef PO_HtuZanSur As Decimal, _
                          ByRef PO_HtuZanJur As Decimal, _
                          ByRef PO_HtuZanNagasa As Decimal, _
                          ByRef PO_ErrMsg As String, _
                          ByVal PI_Jogai_HtuMeisai As List(Of gtypFK11JogaiMeisai), _
                          Optional PI_Jogai_SirDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim decHtuSur As Decimal = 0
        Dim decHtuJur As Decimal = 0
        Dim decHtuNagasa As Decimal = 0

        Dim decSirSur As Decimal = 0
        Dim decSirJur As Decimal = 0
        Dim decSirNagasa As Decimal = 0

        ' Same calculation as the other GetHtuZanSur overload, with purchase-line keys in place of
        ' a whole purchase order number.
        Try
            GetHtuZanSur = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_HtuZanSur = 0
            PO_HtuZanJur = 0
            PO_HtuZanNagasa = 0

            '' --------------------------------
            '' 【発注数取得処理】
            ''   含む ※既入荷（ただし、引数で指定された当該発注明細を除く）
            ''   納期日付From ※当日（処理日）から
            ''   納期Toは、納期日付To指定あり
            '' --------------------------------
            '' 個数
            intRtn = GetHtuSur_NotZensuu(PI_SoukoCd _
                                         , PI_HinCd _
                                         , PI_Sunpou1 _
                                         , PI_Sunpou2 _
                                         , PI_Sunpou3 _
                                         , PI_Sunpou4 _
                                         , PI_NoukiYmd_To _
                                         , decHtuSur _
                                         , decHtuJur _
                                         , decHtuNagasa _
                                         , PO_ErrMsg _
                                         , PI_Jogai_HtuMeisai _
                                         )

            ' The received-side query runs only after the ordered-side query succeeds.
            If intRtn <> 0 Then
                Exit Function
            End If

            '' ------------------------------------------------
            '' 【仕入数取得処理】
            ''   発注残は、発注数 - 仕入数
            ''   含む ※既入荷（ただし、引数で指定された当該発注明細、仕入データを除く）
            ''   納期日付は、本日（処理日）から
            ''   仕入日付Toは、仕入日付To指定あり（仕入日付From指定なし）
            '' ------------------------------------------------

            intRtn = GetSirSur_NotZensuu(PI_SoukoCd _
                                         , PI_HinCd _
                                         , PI_Sunpou1 _
                                         , PI_Sunpou2 _
                                         , PI_Sunpou3 _
                                         , PI_Sunpou4 _
                                         , PI_NoukiYmd_To _
                                         , PI_SirYmd_To _
                                         , decSirSur _
                                         , decSirJur _
                                         , decSirNagasa _
                                         , PO_ErrMsg _
                                         , PI_Jogai_HtuMeisai _
                                         , PI_Jogai_SirDataNo _
                                         )

            ' Both helpers receive the same line list, so an excluded purchase line counts on
            ' neither side of the subtraction.
            If intRtn <> 0 Then
                Exit Function
            End If

            ''-------------------------------------
            '' 【Upd Start】2019.01.15 NG番号1-2対応
            ''-------------------------------------
            '' 発注残 = 発注数 － 仕入数
            PO_HtuZanSur = decHtuSur - decSirSur
            ' The same subtraction applies to count, weight and length. A receipt larger than the
            ' ordered amount gives a negative remainder.
            PO_HtuZanJur = decHtuJur - decSirJur
            PO_HtuZanNagasa = decHtuNagasa - decSirNagasa

            GetHtuZanSur = 0
            ''-------------------------------------
            '' 【Upd End】2019.01.15 NG番号1-2対応
            ''-------------------------------------

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
    End Function

    '''************************************************************************************************
    '''　機能：発注数を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I   PI_NoukiYmd_To   : 納期日付To
    '''　　　：I  O PO_HtuSur  : 発注数　　　　格納セット
    '''　　　：I  O PO_HtuJur  : 発注重量　　　格納セット
    '''　　　：I  O PO_HtuNagasa  : 発注長さ　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　　　：I   PI_Jogai_HtuMeisai : 除外する発注明細
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Private Function GetHtuSur_NotZensuu(ByVal PI_SoukoCd As String, _
                                         ByVal PI_HinCd As String, _
                                         ByVal PI_Sunpou1 As Decimal, _
                                         ByVal PI_Sunpou2 As Decimal, _
                                         ByVal PI_Sunpou3 As Decimal, _
                                         ByVal PI_Sunpou4 As Decimal, _
                                         ByVal PI_NoukiYmd_To As String, _
                                         ByRef PO_HtuSur As Decimal, _
                                         ByRef PO_HtuJur As Decimal, _
                                         ByRef PO_HtuNagasa As Decimal, _
                                         ByRef PO_ErrMsg As String, _
                                         ByVal PI_Jogai_HtuMeisai As List(Of gtypFK11JogaiMeisai)) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            GetHtuSur_NotZensuu = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_HtuSur = 0
            PO_HtuJur = 0
            PO_HtuNagasa = 0

            '' ----------------------------------------------
            '' 【発注数取得処理】
            ''   含む ※既入荷（ただし、引数で指定された当該発注明細を除く）
            ''   納期日付From ※当日（処理日）から
            ''   納期Toは、納期日付To指定あり
            '' ----------------------------------------------

            '' サーバから処理日取得
            Dim strProYmd As String

            ' The processing date from the server is the inclusive lower due-date bound, as in the
            ' other overload.
            strProYmd = gcnnMain.GetSvrTime(True)

            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " ISNULL(SUM(D22.INSU), 0) AS HTU_SUR, "
            strSQL = strSQL & " ISNULL(SUM(D22.JUR), 0) AS HTU_JUR,"
            strSQL = strSQL & " ISNULL(SUM(D22.HTU_NAGASA), 0) AS HTU_NAGASA "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D22_HTU_BD AS D22 "
            strSQL = strSQL & " INNER JOIN D21_HTU_HD AS D21 ON "
            strSQL = strSQL & "  (D22.KAISYA_CD = D21.KAISYA_CD AND "
            strSQL = strSQL & "   D22.HDATA_NO = D21.HDATA_NO) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " D22.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " D22.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " D22.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " D22.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " D22.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " D22.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            strSQL = strSQL & " D22.DENKU_CD NOT IN ('012', '022') AND "
            strSQL = strSQL & " D22.NYUUKA_FL <> " & 1 & " AND "
            strSQL = strSQL & " D21.KAKOU_FL <> " & 1 & " AND "
            strSQL = strSQL & " D22.NOUKI_YMD >= '" & strProYmd & "' AND "

            If Trim(PI_NoukiYmd_To) <> "" Then
                strSQL = strSQL & " D22.NOUKI_YMD <= '" & EscSql(PI_NoukiYmd_To) & "' AND "
            End If

            ' Each entry appends NOT ((HDATA_NO = n) AND (HMEI_SEQ = m)) AND, dropping one
            ' purchase line. An empty list leaves every line in.
            For intRow As Integer = 0 To PI_Jogai_HtuMeisai.Count - 1
                Dim rowJogaiMeisai As gtypFK11JogaiMeisai = PI_Jogai_HtuMeisai(intRow)
                strSQL = strSQL & " NOT ((D22.HDATA_NO = " & rowJogaiMeisai.DATA_NO & ") AND (D22.HMEI_SEQ = " & rowJogaiMeisai.MEI_SEQ & ")) AND"
            Next

            ' The company filter closes the chain whether or not any exclusions were appended.
            strSQL = strSQL & " D22.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetHtuSur_NotZensuu = 0
                Else
                    PO_ErrMsg = "発注データの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            r1 = dst.Tables(0).Rows(0)

            PO_HtuSur = CDec(r1("HTU_SUR"))
            PO_HtuJur = CDec(r1("HTU_JUR"))
            PO_HtuNagasa = CDec(r1("HTU_NAGASA"))

            r1 = Nothing

            GetHtuSur_NotZensuu = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：仕入数を求めて返却する
    '''　概要：
    '''　引数：I   PI_SoukoCd       : 倉庫コード
    '''　　　：I   PI_HinCd         : 品コード
    '''　　　：I   PI_Sunpou1       : サイズ１
    '''　　　：I   PI_Sunpou2       : サイズ２
    '''　　　：I   PI_Sunpou3       : サイズ３
    '''　　　：I   PI_Sunpou4       : サイズ４
    '''　　　：I   PI_NoukiYmd_To   : 納期日付To
    '''　　　：I   PI_SirYmd_To   : 仕入日付To
    '''　　　：I  O PO_SirSur  : 仕入数　　　　格納セット
    '''　　　：I  O PO_SirJur  : 仕入重量　　　格納セット
    '''　　　：I  O PO_SirNagasa  : 仕入長さ　　格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　　　：I   PI_Jogai_HtuMeisai : 除外する発注明細
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Private Function GetSirSur_NotZensuu(ByVal PI_SoukoCd As String, _
                                         ByVal PI_HinCd As String, _
                                         ByVal PI_Sunpou1 As Decimal, _
                                         ByVal PI_Sunpou2 As Decimal, _
                                         ByVal PI_Sunpou3 As Decimal, _
                                         ByVal PI_Sunpou4 As Decimal, _
                                         ByVal PI_NoukiYmd_To As String, _
                                         ByVal PI_SirYmd_To As String, _
                                         ByRef PO_SirSur As Decimal, _
                                         ByRef PO_SirJur As Decimal, _
                                         ByRef PO_SirNagasa As Decimal, _
                                         ByRef PO_ErrMsg As String, _
                                         ByVal PI_Jogai_HtuMeisai As List(Of gtypFK11JogaiMeisai), _
                                         Optional PI_Jogai_SirDataNo As Integer = 0) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        Try
            GetSirSur_NotZensuu = -255
            PO_ErrMsg = ""

            '' 格納変数初期化
            PO_SirSur = 0
            PO_SirJur = 0
            PO_SirNagasa = 0

            '' ------------------------------------------------
            '' 【仕入数取得処理】
            ''   発注残は、発注数 - 仕入数
            ''   含む ※既入荷（ただし、引数で指定された当該発注明細、仕入データを除く）
            ''   納期日付は、本日（処理日）から
            ''   仕入日付Toは、仕入日付To指定あり（仕入日付From指定なし）
            '' ------------------------------------------------

            '' サーバから処理日取得
            Dim strProYmd As String

            ' The processing date is fetched once more here and gives the same inclusive lower
            ' due-date bound as the ordered-side helper.
            strProYmd = gcnnMain.GetSvrTime(True)

            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " ISNULL(SUM(D23.SIR_INSU), 0) AS SIR_SUR, "
            strSQL = strSQL & " ISNULL(SUM(D23.SIR_JUR), 0) AS SIR_JUR,"
            strSQL = strSQL & " ISNULL(SUM(D23.SIR_NAGASA), 0) AS SIR_NAGASA "

            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D22_HTU_BD AS D22 "
            strSQL = strSQL & " INNER JOIN D21_HTU_HD AS D21 ON "
            strSQL = strSQL & "  (D22.KAISYA_CD = D21.KAISYA_CD AND "
            strSQL = strSQL & "   D22.HDATA_NO = D21.HDATA_NO) "
            strSQL = strSQL & " INNER JOIN D23_HTU_NYUUKA AS D23 ON "
            strSQL = strSQL & "  (D22.KAISYA_CD = D23.KAISYA_CD AND "
            strSQL = strSQL & "   D22.HDATA_NO = D23.HDATA_NO AND "
            strSQL = strSQL & "   D22.HMEI_SEQ = D23.HMEI_SEQ) "
            strSQL = strSQL & " INNER JOIN D31_SIR_HD AS D31 ON "
            strSQL = strSQL & "  (D23.KAISYA_CD = D31.KAISYA_CD AND "
            strSQL = strSQL & "   D23.SIR_DATA_NO = D31.DATA_NO) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " D22.SOUKO_CD = '" & EscSql(Trim(PI_SoukoCd)) & "' AND "
            strSQL = strSQL & " D22.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " D22.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " D22.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " D22.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " D22.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            strSQL = strSQL & " D22.DENKU_CD NOT IN ('012', '022') AND "
            strSQL = strSQL & " D22.NYUUKA_FL <> " & 1 & " AND "
            strSQL = strSQL & " D21.KAKOU_FL <> " & 1 & " AND "
            strSQL = strSQL & " D22.NOUKI_YMD >= '" & strProYmd & "' AND "

            If Trim(PI_NoukiYmd_To) <> "" Then
                strSQL = strSQL & " D22.NOUKI_YMD <= '" & EscSql(PI_NoukiYmd_To) & "' AND "
            End If

            ' The receipt-date cutoff on D31.DEN_YMD is inclusive and applies only when
            ' PI_SirYmd_To is non-blank.
            If Trim(PI_SirYmd_To) <> "" Then
                strSQL = strSQL & " D31.DEN_YMD <= '" & EscSql(PI_SirYmd_To) & "' AND "
            End If

            ' The purchase lines are excluded by the same keys as in GetHtuSur_NotZensuu, so their
            ' receipts drop out here too.
            For intRow As Integer = 0 To PI_Jogai_HtuMeisai.Count - 1
                Dim rowJogaiMeisai As gtypFK11JogaiMeisai = PI_Jogai_HtuMeisai(intRow)
                strSQL = strSQL & " NOT ((D22.HDATA_NO = " & rowJogaiMeisai.DATA_NO & ") AND (D22.HMEI_SEQ = " & rowJogaiMeisai.MEI_SEQ & ")) AND"
            Next

            ' One receipt document can also be left out by its D31 number. The value 0 means no
            ' exclusion.
            If PI_Jogai_SirDataNo <> 0 Then
                strSQL = strSQL & " D31.DATA_NO <> " & PI_Jogai_SirDataNo & " AND "
            End If

            ' The company filter is on D31, and the joins carry KAISYA_CD through D23, D22 and
            ' D21.
            strSQL = strSQL & " D31.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetSirSur_NotZensuu = 0
                Else
                    PO_ErrMsg = "発注データ、仕入データの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            r1 = dst.Tables(0).Rows(0)

            PO_SirSur = CDec(r1("SIR_SUR"))
            PO_SirJur = CDec(r1("SIR_JUR"))
            PO_SirNagasa = CDec(r1("SIR_NAGASA"))

            r1 = Nothing

            GetSirSur_NotZensuu = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '''************************************************************************************************
    '''　機能：売上累計を求めて返却する
    '''　概要：
    '''　引数：I   PI_HinCd    : 品コード
    '''　　　：I   PI_Sunpou1  : サイズ１
    '''　　　：I   PI_Sunpou2  : サイズ２
    '''　　　：I   PI_Sunpou3  : サイズ３
    '''　　　：I   PI_Sunpou4  : サイズ４
    '''　　　：O  PO_UriRuiSur : 売上数量累計 格納セット
    '''　　　：O  PO_UriRuiJur : 売上重量累計 格納セット
    '''　　　：O  PO_UriRuiNagasa : 売上長さ累計 格納セット
    '''　　　：O   PO_ErrMsg    : メッセージ
    '''　戻値：  0:正常終了、-255:エラー
    '''************************************************************************************************
    Function GetUriRuiSur(ByVal PI_HinCd As String, _
                          ByVal PI_Sunpou1 As Decimal, _
                          ByVal PI_Sunpou2 As Decimal, _
                          ByVal PI_Sunpou3 As Decimal, _
                          ByVal PI_Sunpou4 As Decimal, _
                          ByRef PO_UriRuiSur As Decimal, _
                          ByRef PO_UriRuiJur As Decimal, _
                          ByRef PO_UriRuiNagasa As Decimal, _
                          ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim strSQL As String = ""
        Dim dst As DataSet = Nothing
        Dim r1 As DataRow

        ' There is no warehouse argument or filter, so the totals cover every warehouse of the
        ' company for this item and size. There are no date bounds either, so they span all of
        ' R31.
        Try
            GetUriRuiSur = -255
            PO_UriRuiSur = 0
            PO_UriRuiJur = 0
            PO_UriRuiNagasa = 0
            PO_ErrMsg = ""

            ' 売上数量累計取得(計上済の売上のみ)
            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " ISNULL(SUM(R31.SUR), 0) AS SUR, "
            strSQL = strSQL & " ISNULL(SUM(R31.JUR), 0) AS JUR,"
            strSQL = strSQL & " ISNULL(SUM(R31.NAGASA), 0) AS NAGASA "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " R31_SOUKO_HIN AS R31 "

            strSQL = strSQL & "WHERE "
            ' The item code is trimmed and escaped, and the four sizes must match exactly.
            strSQL = strSQL & " R31.HIN_CD = '" & EscSql(Trim(PI_HinCd)) & "' AND "
            strSQL = strSQL & " R31.SUNPOU_1 = " & PI_Sunpou1 & " AND "
            strSQL = strSQL & " R31.SUNPOU_2 = " & PI_Sunpou2 & " AND "
            strSQL = strSQL & " R31.SUNPOU_3 = " & PI_Sunpou3 & " AND "
            strSQL = strSQL & " R31.SUNPOU_4 = " & PI_Sunpou4 & " AND "
            strSQL = strSQL & " R31.DEN_BNR_CD = '5' AND "     ' 売上のみを対象とする
            strSQL = strSQL & " R31.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            dst = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL, dst, "")
            ' Inv returns 0 with the three outputs at 0, the same as an empty sum.
            If comRtn <> 0 Then
                If comRtn = Com01Def.Com01Err.Inv Then
                    '' 取得データ無
                    GetUriRuiSur = 0
                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                End If

                Exit Function
            End If

            r1 = dst.Tables(0).Rows(0)

            '' 2022.12 口座住所№7 数量・重量・長さを-1掛けする
            PO_UriRuiSur = CDec(r1("SUR")) * -1
            ' The sign of the sums is flipped: a summed SUR of -12 is reported as 12, and a
            ' positive sum is reported as a negative value.
            PO_UriRuiJur = CDec(r1("JUR")) * -1
            PO_UriRuiNagasa = CDec(r1("NAGASA")) * -1

            r1 = Nothing

            GetUriRuiSur = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '' SQL文字列リテラル用に単一引用符をエスケープする
    Private Function EscSql(ByVal PI_Value As String) As String
        ' Doubling each quote keeps the value inside the literal; for example, O'K becomes O''K.
        ' No trimming is done here, so callers trim codes first where they need to.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary>
    ''' Filled by two readers. GetZaikoMst sets SOUKO_CD, HIN_CD, STD_SUNPOU and the six _SUR/_JUR
    ''' limits, and Read_M53_SOUKO_HIN sets KAISYA_CD, the two codes and the three unsuffixed
    ''' limits. Members declared with Dim in a Structure are Public, like those declared Public
    ''' below. As a value type, the structure is passed ByRef so that the readers write the caller's
    ''' variable.
    ''' </summary>
    Structure gtypFK11ZaikoM
        Dim KAISYA_CD As String
        Dim SOUKO_CD As String                            ' 倉庫コード
        Dim HIN_CD As String                              ' 品コード
        Dim STD_SUNPOU As Decimal                  ' 標準寸法
        Dim SAITEI_ZAI_SUR As Decimal              ' 最低在庫数        数量
        Dim TEKISEI_ZAI_SUR As Decimal             ' 適正在庫数        数量
        Dim SAIDAI_ZAI_SUR As Decimal              ' 最大在庫数        数量
        Dim SAITEI_ZAI_JUR As Decimal              ' 最低在庫重量      重量
        Dim TEKISEI_ZAI_JUR As Decimal             ' 適正在庫重量      重量
        Dim SAIDAI_ZAI_JUR As Decimal              ' 最大在庫重量      重量

        ''' <summary>
        ''' Only Read_M53_SOUKO_HIN writes these three fields, reading the M53 columns SAITEI_ZAI,
        ''' TEKISEI_ZAI and SAIDAI_ZAI.
        ''' </summary>
        Public SAITEI_ZAI As Decimal
        Public SAIDAI_ZAI As Decimal
        Public TEKISEI_ZAI As Decimal
        ''' <summary>
        ''' Both readers call this first, so every field it clears reads "" or 0 on a no-row or
        ''' failure path.
        ''' </summary>
        Sub Initialize()
            KAISYA_CD = ""
            SOUKO_CD = ""
            HIN_CD = ""
            STD_SUNPOU = 0

            SAITEI_ZAI_SUR = 0
            TEKISEI_ZAI_SUR = 0
            SAIDAI_ZAI_SUR = 0
            SAITEI_ZAI_JUR = 0
            TEKISEI_ZAI_JUR = 0
            SAIDAI_ZAI_JUR = 0
        End Sub
    End Structure

    '' 税抜対応 "ZEIOFF"を追加
    Structure gtypFK11RuikeiSum
        ''' <summary>
        ''' Filled by three R31 readers. GetRuikeiSum sets SUR, JUR, NAGASA and ZEIOFF,
        ''' GetRuikeiSum_Moto also sets the SYUKKA_ fields, and GetRuikeiSum_MultJogai sets only
        ''' SUR, ZEIOFF and KANRI_NO.
        ''' </summary>
        Dim SOUKO_CD As String                            ' 倉庫コード
        Dim HIN_CD As String                              ' 品コード
        Dim SUR As Decimal                                ' 個数
        Dim JUR As Decimal                                ' 重量
        Dim NAGASA As Decimal                             ' 長さ
        Dim ZEIOFF As Decimal                             ' 税抜預り金
        ''' <summary>
        ''' Only GetRuikeiSum_Moto writes these three fields, from its part 3. They stay 0 after the
        ''' other readers.
        ''' </summary>
        Dim SYUKKA_SUR As Decimal                         ' 出荷数（売上保留 ※移行は出荷数として取扱う)
        Dim SYUKKA_JUR As Decimal                         ' 出荷重量（売上保留 ※移行は出荷重量として取扱う)
        Dim SYUKKA_NAGASA As Decimal                      ' 出荷長さ（売上保留 ※移行は出荷長さとして取扱う)

        ''' <summary>
        ''' Written only by GetRuikeiSum_MultJogai, from the trimmed PI_KanriNo argument.
        ''' </summary>
        Public KANRI_NO As String
        Sub Initialize()
            SOUKO_CD = ""
            HIN_CD = ""
            SUR = 0
            JUR = 0
            NAGASA = 0
            ZEIOFF = 0
            SYUKKA_SUR = 0
            SYUKKA_JUR = 0
            SYUKKA_NAGASA = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Key of one order or purchase line. The list overloads match DATA_NO against JDATA_NO or
    ''' HDATA_NO, and MEI_SEQ against JMEI_SEQ or HMEI_SEQ, turning each entry into one NOT clause.
    ''' </summary>
    Structure gtypFK11JogaiMeisai
        Dim DATA_NO As Integer
        Dim MEI_SEQ As Integer

        Sub Initialize()
            DATA_NO = 0
            MEI_SEQ = 0
        End Sub
    End Structure
    ' Merged from 072_MiteRio/src/FK11.vb: members that callers use and this copy lacks.
    Public Function Read_M53_SOUKO_HIN(ByVal PI_SoukoCd As String, _
                                       ByVal PI_HinCd As String, _
                                       ByRef PO_ZaikoM As gtypFK11ZaikoM, _
                                       ByRef PO_ZaikoYouhi As FKDef.genmZaikoYouhi, _
                                       ByRef PO_ErrMsg As String) As Integer

        Const C_PROC_NAME As String = "Read_M53_SOUKO_HIN"

        ' Starts at -255 and is returned after the Finally block. It becomes 0 when a row is read
        ' and 15 when ExecuteAdapter reports Com01Err.Inv.
        Dim intFnc_RetCD As Integer = -255

        Dim enmSqlErr As Com01Def.Com01Err


        Dim strSQL As String = ""
        Dim cmd As System.Data.SqlClient.SqlCommand = Nothing
        Dim reader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim dst As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            PO_ZaikoM.Initialize()
            ' PO_ZaikoYouhi is set to NotNeed before the query, so the no-row path and every
            ' failure path return that value.
            PO_ZaikoYouhi = FKDef.genmZaikoYouhi.NotNeed

            '＜商品在庫マスタの読込＞

            strSQL = ""
            strSQL &= "SELECT "
            ' SHM.* returns every M53 column, but only KAISYA_CD, SOUKO_CD, HIN_CD and the three
            ' unsuffixed limits are read. ISNULL gives ZAIKO_YOUHI a value of 0 when M52 has no
            ' matching item, because the LEFT JOIN keeps the M53 row.
            strSQL &= " SHM.*, "
            strSQL &= " ISNULL(HN.ZAIKO_YOUHI, 0) AS ZAIKO_YOUHI "

            strSQL &= "FROM "
            strSQL &= " M53_SOUKO_HIN AS SHM "
            strSQL &= " LEFT JOIN M52_HIN AS HN ON "
            strSQL &= "  (SHM.KAISYA_CD = HN.KAISYA_CD AND "
            strSQL &= "   SHM.HIN_CD = HN.HIN_CD) "

            strSQL &= "WHERE "
            ' The code doubles quotes inline, doing the same as EscSql, after trimming the code.
            strSQL &= " SHM.SOUKO_CD = " & "'" & Replace(Trim(PI_SoukoCd), "'", "''") & "'" & " AND "
            strSQL &= " SHM.HIN_CD = " & "'" & Replace(Trim(PI_HinCd), "'", "''") & "'" & " AND "
            strSQL &= " SHM.KAISYA_CD = '" & gstrKaiCd & "' "

            dst = New DataSet()
            enmSqlErr =
                gcnnMain.ExecuteAdapter(strSQL, dst, "")

            ' Unlike GetZaikoMst, the no-row case returns 15 rather than 0, so callers can tell a
            ' missing master row from a successful read.
            If enmSqlErr <> 0 Then
                If enmSqlErr = Com01Def.Com01Err.Inv Then
                    intFnc_RetCD = 15
                Else
                    PO_ErrMsg = "倉庫別商品在庫マスタ、商品マスタの読み込みに失敗しました。"
                End If
            Else
                ' The three codes are equality-filtered in the WHERE clause, so they are never
                ' NULL on a matched row, and the String conversions succeed.
                PO_ZaikoM.KAISYA_CD = CType(dst.Tables(0).Rows(0).Item("KAISYA_CD"), String).Trim
                PO_ZaikoM.SOUKO_CD = CType(dst.Tables(0).Rows(0).Item("SOUKO_CD"), String).Trim
                PO_ZaikoM.HIN_CD = CType(dst.Tables(0).Rows(0).Item("HIN_CD"), String).Trim
                ' The limits are converted without a DBNull check. A NULL limit raises an
                ' exception, which the Catch turns into -255 with a message.
                PO_ZaikoM.SAITEI_ZAI = CType(dst.Tables(0).Rows(0).Item("SAITEI_ZAI"), Decimal)
                PO_ZaikoM.TEKISEI_ZAI = CType(dst.Tables(0).Rows(0).Item("TEKISEI_ZAI"), Decimal)
                PO_ZaikoM.SAIDAI_ZAI = CType(dst.Tables(0).Rows(0).Item("SAIDAI_ZAI"), Decimal)

                ' The integer from ISNULL is converted directly to FKDef.genmZaikoYouhi. .NET enum
                ' conversions do not check that the number names a defined member.
                PO_ZaikoYouhi = CType(dst.Tables(0).Rows(0).Item("ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)

                intFnc_RetCD = 0
            End If


        Catch ex As Exception

            ' Frame 0 is this method's own frame, so the message names the module type and
            ' Read_M53_SOUKO_HIN.
            Dim st As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        Finally

            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        Return intFnc_RetCD

    End Function
    ''' <summary>
    ''' Totals SUR and ZEIOFF in R31 for one warehouse and item across all sizes, optionally for a
    ''' single KANRI_NO. The lower date bound comes from the global gunyZAIKO_KAISI_YMD, and the
    ''' upper bound is optional. Unlike GetRuikeiSum, it can exclude several documents of one
    ''' DEN_BNR_CD at once, and it can keep only rows whose HIN_SYU_BNR is 0.
    ''' </summary>
    Public Function GetRuikeiSum_MultJogai(ByVal PI_SoukoCd As String, _
                     ByVal PI_HinCd As String, _
                     ByVal PI_KanriNo As String, _
                     ByVal PI_DenYmd_To As String, _
                     ByRef PO_RuikeiSum As gtypFK11RuikeiSum, _
                     ByRef PO_ErrMsg As String, _
                     Optional ByVal PI_Jogai_DenBnrCd As String = "", _
                     Optional ByVal PI_Jogai_DataNo As String = "", _
                     Optional ByVal PI_DenYmd_To_Fukumu As Boolean = True,
                     Optional ByVal PI_IsJogaiRental As Boolean = False) As Integer

        Const C_PROC_NAME As String = "GetRuikeiSum"

        ' Assigned to the function name after the Try block, so every path returns it. It stays
        ' -255 unless the query succeeds or reports Inv.
        Dim intFnc_RetCD As Integer = -255
        Dim enmSqlErr As Com01Def.Com01Err

        Dim strSQL As String = ""
        Dim cmd As System.Data.SqlClient.SqlCommand = Nothing
        Dim reader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim dst As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            PO_RuikeiSum.Initialize()

            strSQL = ""
            strSQL &= "SELECT "
            ' Only SUR and ZEIOFF are summed. JUR and NAGASA stay 0 from Initialize.
            strSQL &= " ISNULL(SUM(SHR.SUR), 0) AS SUR, "
            strSQL &= " ISNULL(SUM(SHR.ZEIOFF), 0) AS ZEIOFF "
            strSQL &= "FROM "
            strSQL &= " R31_SOUKO_HIN AS SHR "
            strSQL &= "WHERE "

            '棚卸、在庫振替済のデータは含めない
            strSQL &= " SHR.DENKU_CD <> 'E12' AND "
            strSQL &= " SHR.DENKU_CD <> 'E13' AND "

            ' There is no size filter, so every size of the item in the warehouse is included.
            strSQL &= " SHR.SOUKO_CD = " & "'" & Replace(Trim(PI_SoukoCd), "'", "''") & "'" & " AND "
            strSQL &= " SHR.HIN_CD = " & "'" & Replace(Trim(PI_HinCd), "'", "''") & "'" & " AND "
            ' The emptiness check uses the untrimmed value, while the filter uses the trimmed one.
            ' A PI_KanriNo of only spaces therefore adds KANRI_NO = ''.
            If PI_KanriNo <> "" Then
                strSQL &= " SHR.KANRI_NO = " & "'" & Replace(Trim(PI_KanriNo), "'", "''") & "'" & " AND "
            End If
            ' The lower bound comes from the global gunyZAIKO_KAISI_YMD, not from an argument, and
            ' it is inclusive. When the global is blank, the totals start from the earliest row.
            ' The gunyZAIKO_KJN switch between INOUT_YMD and DEN_YMD works as in GetRuikeiSum.
            If Trim(gunyZAIKO_KAISI_YMD) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    strSQL &= " SHR.INOUT_YMD >= " & "'" & gunyZAIKO_KAISI_YMD & "'" & " AND "
                Else
                    strSQL &= " SHR.DEN_YMD >= " & "'" & gunyZAIKO_KAISI_YMD & "'" & " AND "
                End If

            End If
            ' PI_DenYmd_To_Fukumu chooses <= or <, as in GetRuikeiSum. A blank To leaves the upper
            ' end open.
            If Trim(PI_DenYmd_To) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    If PI_DenYmd_To_Fukumu Then
                        strSQL &= " SHR.INOUT_YMD <= " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    Else
                        strSQL &= " SHR.INOUT_YMD < " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    End If
                Else
                    If PI_DenYmd_To_Fukumu Then
                        strSQL &= " SHR.DEN_YMD <= " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    Else
                        strSQL &= " SHR.DEN_YMD < " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    End If

                End If

            End If

            ' The exclusion needs both PI_Jogai_DenBnrCd and PI_Jogai_DataNo to be non-blank; with
            ' either blank, nothing is excluded.
            If Trim(PI_Jogai_DenBnrCd) <> "" And PI_Jogai_DataNo <> "" Then

                strSQL &= " NOT ("
                strSQL &= " (SHR.DEN_BNR_CD = " & "'" & Replace(Trim(PI_Jogai_DenBnrCd), "'", "''") & "'" & ") AND "
                ' PI_Jogai_DataNo is placed inside IN (...) as given, so it can list several
                ' numbers separated by commas. For example, "101,102" excludes both documents of
                ' the given DEN_BNR_CD.
                strSQL &= " (SHR.DATA_NO IN (" & PI_Jogai_DataNo & ") ) "
                strSQL &= " ) AND "

            End If


            ' When PI_IsJogaiRental is True, only rows with HIN_SYU_BNR equal to 0 are summed. The
            ' default False applies no such filter.
            If PI_IsJogaiRental = True Then
                '商品種別（レンタル商品は除く）
                strSQL &= " SHR.HIN_SYU_BNR = " & 0 & " AND "
            End If

            strSQL &= " SHR.KAISYA_CD = '" & gstrKaiCd & "' "

            dst = New DataSet()
            enmSqlErr =
            gcnnMain.ExecuteAdapter(strSQL, dst, "")

            ' Inv also returns 0 here, with the outputs left as initialized, which matches an
            ' empty sum.
            If enmSqlErr <> 0 Then
                If enmSqlErr = Com01Def.Com01Err.Inv Then
                    intFnc_RetCD = 0
                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                End If

            Else

                ' The codes and KANRI_NO are copied from the trimmed arguments because the query
                ' returns only sums.
                PO_RuikeiSum.SOUKO_CD = Trim(PI_SoukoCd)
                PO_RuikeiSum.HIN_CD = Trim(PI_HinCd)
                PO_RuikeiSum.KANRI_NO = Trim(PI_KanriNo)

                PO_RuikeiSum.SUR = CType(dst.Tables(0).Rows(0).Item("SUR"), Decimal)
                PO_RuikeiSum.ZEIOFF = CType(dst.Tables(0).Rows(0).Item("ZEIOFF"), Decimal)

                intFnc_RetCD = 0

            End If

        Catch ex As Exception

            Dim st As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        Finally

            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        ' The result is set after the Try block, so it is returned on every path, including after
        ' an exception has set PO_ErrMsg.
        GetRuikeiSum_MultJogai = intFnc_RetCD

    End Function
End Module
