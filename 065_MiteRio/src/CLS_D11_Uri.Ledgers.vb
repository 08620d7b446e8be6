' Writes the price master and the ledger rows that belong to one sales slip. Each method builds
' one SQL statement as text, runs it through m_Com01.RunSql and turns the returned Com01Err into a
' Japanese message in PO_ErrMsg. Every method starts its result at -255 and sets 0 only after
' RunSql returns 0, so callers test for 0 and show PO_ErrMsg otherwise. The R11, R12 and R31
' inserts copy from the sales header D11_URI_HD joined to its body D12_URI_BD for one KAISYA_CD
' and DATA_NO. The two delete methods remove selected R11 and R12 rows for the same keys, and
' every write stamps gstrInpMan and the caller's maintenance date.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win.Spread

Partial Public Class CLS_D11_Uri

    '------------------------------------------------------------------------------------------------------------
    ' *** 得意先別商品単価マスタへ追加
    '------------------------------------------------------------------------------------------------------------
    Private Function Insert_M54_TOKSK_HIN_TNK(ByRef PI_EndTnk As typEndTnk, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 on every failure path, including the exception path below. Only a
        ' zero return from RunSql reaches the assignment of 0.
        Insert_M54_TOKSK_HIN_TNK = -255

        Try

            ' Cleared first so that a successful call hands back an empty message even if the
            ' caller passed in text left from an earlier call.
            PO_ErrMsg = ""

            Dim strSQL As String
            Dim PW_RetSQL As Com01Def.Com01Err

            strSQL = ""

            strSQL = strSQL & "INSERT INTO M54_TOKSK_HIN_TNK ("
            strSQL = strSQL & " KAISYA_CD, "                        'INSERT (会社ｺｰﾄﾞ)
            strSQL = strSQL & " TOKSK_CD, "                         'INSERT (得意先ｺｰﾄﾞ)
            strSQL = strSQL & " HIN_CD, "                           'INSERT (商品ｺｰﾄﾞ)
            strSQL = strSQL & " TANKA_KBN, "                        'INSERT (単価区分)
            strSQL = strSQL & " ENDU_TNK_NUKI, "                    'INSERT (単価)
            strSQL = strSQL & " ENDU_DAY, "                         'INSERT (硝子適用年月日)
            strSQL = strSQL & " TRK_YMD, "                          'INSERT (登録年月日)
            strSQL = strSQL & " MNT_YMD, "                          'INSERT (更新年月日)
            strSQL = strSQL & " INPMAN "                            'INSERT (入力担当者)
            strSQL = strSQL & ") VALUES ("
            ' Each text value has its single quotes doubled before it is wrapped in quotes, so a
            ' code such as O'B becomes 'O''B' and stays inside its literal. ENDU_TNK_NUKI below is
            ' concatenated without quotes, as a numeric literal.
            strSQL = strSQL & " '" & Replace(PI_EndTnk.KAISYA_CD, "'", "''") & "', "        'VALUES (会社ｺｰﾄﾞ)
            strSQL = strSQL & " '" & Replace(PI_EndTnk.TOKSK_CD, "'", "''") & "', "         'VALUES (得意先ｺｰﾄﾞ)
            strSQL = strSQL & " '" & Replace(PI_EndTnk.HIN_CD, "'", "''") & "', "           'VALUES (商品ｺｰﾄﾞ)
            strSQL = strSQL & " '" & Replace(PI_EndTnk.TANKA_KBN, "'", "''") & "', "        'VALUES (単価区分)
            strSQL = strSQL & " " & PI_EndTnk.ENDU_TNK_NUKI & ", "  'VALUES (単価)
            strSQL = strSQL & " '" & Replace(PI_EndTnk.ENDU_DAY, "'", "''") & "', "         'VALUES (硝子適用年月日)
            ' TRK_YMD and MNT_YMD both receive PI_MntYmd, so a newly inserted row has the same
            ' registration and maintenance date.
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "', "              'VALUES (登録年月日)
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "', "              'VALUES (更新年月日)
            strSQL = strSQL & " '" & Replace(gstrInpMan, "'", "''") & "' "              'VALUES (入力担当者)
            strSQL = strSQL & ")"

            ' Every method here passes 0 as the second argument. The Com01Err result is tested
            ' below, and 0 is the only value treated as success.
            PW_RetSQL = m_Com01.RunSql(strSQL, 0)
            ' The Cases are checked in order. PrKeyErr and LockErr get their own messages, and
            ' Case Is <> 0 takes any other nonzero code. Each message ends with the TOKSK_CD,
            ' HIN_CD and TANKA_KBN key values so the user can tell which row failed.
            Select Case PW_RetSQL
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーを" & _
                                "もつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(得意先別商品単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(得意先別商品単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
                Case Is <> 0
                    PO_ErrMsg = "得意先別商品単価マスタの追加に失敗しました。" & vbCrLf & _
                                "(得意先別商品単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
            End Select

            Insert_M54_TOKSK_HIN_TNK = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message adds this class
            ' and method name after the exception text. The return value is left at -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '---------------------------------------------------------------------------
    ' *** 得意先納入先商品数量別単価マスタの単価の更新
    '---------------------------------------------------------------------------
    Private Function Update_M56_T_N_HIN_SUR_TNK(ByRef PI_TokNouHinSurArg As typTokNouHinSurArg, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' Follows the same -255 / 0 result convention as Insert_M54_TOKSK_HIN_TNK. PO_ErrMsg is
        ' filled on every nonzero path.
        Update_M56_T_N_HIN_SUR_TNK = -255

        Try

            PO_ErrMsg = ""

            Dim strSQL As String
            Dim PW_RetSQL As Com01Def.Com01Err


            strSQL = ""
            strSQL = strSQL & "UPDATE M56_T_N_HIN_SUR_TNK "
            strSQL = strSQL & "SET "

            ' Only the price, ENDU_DAY, MNT_YMD and INPMAN are rewritten. TRK_YMD keeps the value
            ' it was given when the row was inserted.
            strSQL = strSQL & " ENDU_TNK_NUKI = " & PI_TokNouHinSurArg.ENDU_TNK_NUKI & ", "
            strSQL = strSQL & " ENDU_DAY = '" & Replace(PI_TokNouHinSurArg.ENDU_DAY, "'", "''") & "', "
            strSQL = strSQL & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSQL = strSQL & " INPMAN = '" & Replace(gstrInpMan, "'", "''") & "' "

            ' The WHERE clause names every key column: TOKSK_CD, NOUNYU_CD, HIN_CD, TANKA_KBN,
            ' TO_SUR and KAISYA_CD. A call therefore changes only the row for that one TO_SUR
            ' value, not the other quantity rows of the same product. TO_SUR is compared as an
            ' unquoted number.
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " TOKSK_CD = '" & Replace(PI_TokNouHinSurArg.TOKSK_CD, "'", "''") & "' AND "
            strSQL = strSQL & " NOUNYU_CD = '" & Replace(PI_TokNouHinSurArg.NOUNYU_CD, "'", "''") & "' AND "
            strSQL = strSQL & " HIN_CD = '" & Replace(PI_TokNouHinSurArg.HIN_CD, "'", "''") & "' AND "
            strSQL = strSQL & " TANKA_KBN = '" & Replace(PI_TokNouHinSurArg.TANKA_KBN, "'", "''") & "' AND "
            strSQL = strSQL & " TO_SUR = " & PI_TokNouHinSurArg.TO_SUR & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_TokNouHinSurArg.KAISYA_CD, "'", "''") & "' "

            PW_RetSQL = m_Com01.RunSql(strSQL, 0)
            ' Only LockErr has its own message here. Any other nonzero code, PrKeyErr included,
            ' falls to the generic update-failure text.
            Select Case PW_RetSQL

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(得意先納入先商品数量別単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.TOKSK_CD & "]" & "　" & _
                                "納入先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.NOUNYU_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_TokNouHinSurArg.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_TokNouHinSurArg.TANKA_KBN & "])"
                    Exit Function

                Case Is <> 0
                    PO_ErrMsg = "得意先納入先商品数量別単価マスタの更新に失敗しました。" & vbCrLf & _
                                "(得意先納入先商品数量別単価マスタ" & "　" & _
                                "得意先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.TOKSK_CD & "]" & "　" & _
                                "納入先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.NOUNYU_CD & "]" & "　" & _
                                "商品ｺｰﾄﾞ[" & PI_TokNouHinSurArg.HIN_CD & "]" & "　" & _
                                "単価区分[" & PI_TokNouHinSurArg.TANKA_KBN & "])"
                    Exit Function

            End Select

            Update_M56_T_N_HIN_SUR_TNK = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try


    End Function

    '------------------------------------------------------------------------------------------------------------
    ' 売上入金取得データから、得意先売上入金累計(R11)へ追加
    '------------------------------------------------------------------------------------------------------------
    Private Function Insert_R11_URINYUKN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 only when RunSql reports success for the whole INSERT ... SELECT statement.
        Insert_R11_URINYUKN = -255

        Try

            PO_ErrMsg = ""

            Dim strSQL As String
            Dim PW_RetSQL As Com01Def.Com01Err

            strSQL = ""
            ' INSERT ... SELECT builds one R11 row per group of body lines, not one per line.
            ' Values are matched by position, so the column list and the SELECT list must stay in
            ' the same order.
            strSQL = strSQL & "INSERT INTO R11_URINYUKN ("
            strSQL = strSQL & " KAISYA_CD, "            'INSERT (会社ｺｰﾄﾞ)
            strSQL = strSQL & " SEQSK_CD, "             'INSERT (請求先ｺｰﾄﾞ)
            strSQL = strSQL & " TOKSK_CD, "             'INSERT (得意先ｺｰﾄﾞ)
            strSQL = strSQL & " SETL_YMD, "             'INSERT (決済年月日)
            strSQL = strSQL & " MON_SIMYMD, "           'INSERT (月度締年月日)
            strSQL = strSQL & " DEN_YMD, "              'INSERT (伝票年月日)
            strSQL = strSQL & " JIGYOU_CD, "            'INSERT (事業所ｺｰﾄﾞ)
            strSQL = strSQL & " DEN_BNR_CD, "           'INSERT (伝票分類ｺｰﾄﾞ)
            strSQL = strSQL & " DATA_NO, "              'INSERT (データNo)
            strSQL = strSQL & " DENKU_CD, "             'INSERT (伝票区分ｺｰﾄﾞ)
            strSQL = strSQL & " KAZEI_CD, "             'INSERT (課税区分)
            strSQL = strSQL & " ZEIRIT, "               'INSERT (税率)
            strSQL = strSQL & " ZEIOFF, "               'INSERT (非課税額)
            strSQL = strSQL & " ZEI, "                  'INSERT (消費税額)
            strSQL = strSQL & " IKKATUZEI, "            'INSERT (一括消費税額)
            strSQL = strSQL & " KEIJO_FL, "             'INSERT (計上ﾌﾗｸﾞ)
            strSQL = strSQL & " TRK_YMD, "              'INSERT (登録年月日)
            strSQL = strSQL & " MNT_YMD, "              'INSERT (更新年月日)
            strSQL = strSQL & " INPMAN "                'INSERT (入力担当者)
            strSQL = strSQL & ") "
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " UH.KAISYA_CD, "
            strSQL = strSQL & " UH.SEQSK_CD, "
            strSQL = strSQL & " UH.TOKSK_CD, "
            strSQL = strSQL & " UH.SETL_YMD, "
            strSQL = strSQL & " UH.MON_SIMYMD, "
            strSQL = strSQL & " UH.DEN_YMD, "
            strSQL = strSQL & " UH.JIGYOU_CD, "
            ' DEN_BNR_CD is the first character of the body's DENKU_CD; for example, '961' gives
            ' '9'. It does not need its own GROUP BY entry because UB.DENKU_CD is grouped.
            strSQL = strSQL & " LEFT(UB.DENKU_CD, 1) AS DEN_BNR_CD, "
            strSQL = strSQL & " UH.DATA_NO, "
            strSQL = strSQL & " UB.DENKU_CD, "
            strSQL = strSQL & " UB.KAZEI_CD, "
            strSQL = strSQL & " UB.ZEIRIT, "
            ' Each amount is summed over the group and then multiplied by URIK_FUGO from
            ' C06_DENKU, so the row's sign follows the slip type. For example, lines with ZEIOFF
            ' 1000 and 500 under URIK_FUGO -1 store ZEIOFF -1500.
            strSQL = strSQL & " (SUM(UB.ZEIOFF) * DK.URIK_FUGO) AS ZEIOFF, "
            strSQL = strSQL & " (SUM(UB.ZEI) * DK.URIK_FUGO) AS ZEI, "
            strSQL = strSQL & " (SUM(UB.IKKATUZEI) * DK.URIK_FUGO) AS IKKATUZEI, "
            strSQL = strSQL & " UH.KEIJO_FL, "
            ' The registration and maintenance dates are the same literal, and INPMAN comes from
            ' gstrInpMan, as in the other inserts.
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, "
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, "
            strSQL = strSQL & " '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D11_URI_HD AS UH "
            strSQL = strSQL & " INNER JOIN D12_URI_BD AS UB ON "
            strSQL = strSQL & "  (UH.KAISYA_CD = UB.KAISYA_CD AND "
            strSQL = strSQL & "   UH.DATA_NO = UB.DATA_NO) "
            strSQL = strSQL & " INNER JOIN C06_DENKU AS DK ON "
            strSQL = strSQL & "  (UB.KAISYA_CD = DK.KAISYA_CD AND "
            strSQL = strSQL & "   UB.DENKU_CD = DK.DENKU_CD) "
            strSQL = strSQL & "WHERE "
            ' Body lines whose DENKU_CD has URIK_FUGO 0 are left out, so they produce no R11 row.
            ' If no line qualifies, the SELECT returns nothing and no row is inserted.
            strSQL = strSQL & " DK.URIK_FUGO <> 0 AND "
            strSQL = strSQL & " UH.DATA_NO = " & PI_DataNo & " AND "
            strSQL = strSQL & " UH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "
            ' Lines are grouped by the header fields plus DENKU_CD, KAZEI_CD and ZEIRIT, so a slip
            ' with two tax rates yields two rows. DK.URIK_FUGO is listed because it is used
            ' outside the SUMs.
            strSQL = strSQL & "GROUP BY "
            strSQL = strSQL & " UH.KAISYA_CD, "
            strSQL = strSQL & " UH.SEQSK_CD, "
            strSQL = strSQL & " UH.TOKSK_CD, "
            strSQL = strSQL & " UH.SETL_YMD, "
            strSQL = strSQL & " UH.MON_SIMYMD, "
            strSQL = strSQL & " UH.DEN_YMD, "
            strSQL = strSQL & " UH.JIGYOU_CD, "
            strSQL = strSQL & " UH.DATA_NO, "
            strSQL = strSQL & " UB.DENKU_CD, "
            strSQL = strSQL & " UB.KAZEI_CD, "
            strSQL = strSQL & " UB.ZEIRIT, "
            strSQL = strSQL & " DK.URIK_FUGO, "
            strSQL = strSQL & " UH.KEIJO_FL "

            PW_RetSQL = m_Com01.RunSql(strSQL, 0)
            Select Case PW_RetSQL
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーを" & _
                                "もつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(得意先売上入金累計" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(得意先売上入金累計" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Is <> 0
                    PO_ErrMsg = "得意先売上入金累計の追加に失敗しました。" & vbCrLf & _
                                "(得意先売上入金累計" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            Insert_R11_URINYUKN = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------
    ' 得意先売上入金累計(R11)を削除
    '------------------------------------------------------------------------------------------------------------
    Private Function Delete_R11_URINYUKN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_IsIkkatuZei As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Removes only part of a slip's R11 rows, chosen by PI_IsIkkatuZei, and uses the same -255
        ' / 0 result convention.
        Delete_R11_URINYUKN = -255

        Try

            PO_ErrMsg = ""

            Dim strSQL As String
            Dim PW_RetSQL As Com01Def.Com01Err

            strSQL = ""
            strSQL = strSQL & "DELETE FROM R11_URINYUKN "
            strSQL = strSQL & "WHERE "
            ' DATA_NO is written as an unquoted number. Company and code conditions are added
            ' after it.
            strSQL = strSQL & " DATA_NO = " & PI_DataNo & " AND "

            ' True deletes only rows with DEN_BNR_CD '9' and DENKU_CD '991'. False deletes rows
            ' with DEN_BNR_CD '5' plus rows with DENKU_CD '961' or '971'. Because
            ' Insert_R11_URINYUKN stores LEFT(DENKU_CD, 1) as DEN_BNR_CD, the '5' test matches
            ' every DENKU_CD that starts with 5. Rows with any other code stay.
            If PI_IsIkkatuZei = True Then
                strSQL = strSQL & " DEN_BNR_CD = '9' AND "
                strSQL = strSQL & " DENKU_CD = '991' AND "
            Else
                ' The OR is wrapped in its own parentheses so the DATA_NO and KAISYA_CD conditions
                ' apply to both alternatives. Without them AND binds first, and '961' or '971'
                ' rows of other slips would also match.
                strSQL = strSQL & " ((DEN_BNR_CD = '5') OR "
                strSQL = strSQL & "  (DENKU_CD IN ('961', '971'))) AND "
            End If

            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            PW_RetSQL = m_Com01.RunSql(strSQL, 0)
            Select Case PW_RetSQL
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(得意先売上入金累計" & "　" & "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Is <> 0
                    PO_ErrMsg = "得意先売上入金累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(得意先売上入金累計" & "　" & "売上データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            Delete_R11_URINYUKN = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------
    ' 売上入金取得データから、得意先請求累計(R12)へ追加
    '------------------------------------------------------------------------------------------------------------
    Private Function Insert_R12_SEIQ(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Same statement shape as Insert_R11_URINYUKN, but the header's SIME_YMD is stored as
        ' SEIQ_YMD in place of SETL_YMD, MON_SIMYMD and DEN_YMD. Sums, sign and filters are
        ' identical, so both ledgers get the same amounts per DENKU_CD, KAZEI_CD and ZEIRIT for a
        ' slip.
        Insert_R12_SEIQ = -255

        Try

            PO_ErrMsg = ""

            Dim strSQL As String
            Dim PW_RetSQL As Com01Def.Com01Err

            strSQL = ""
            strSQL = strSQL & "INSERT INTO R12_SEIQ ("
            strSQL = strSQL & " KAISYA_CD, "        'INSERT (会社ｺｰﾄﾞ)
            strSQL = strSQL & " SEQSK_CD, "         'INSERT (請求先ｺｰﾄﾞ)
            strSQL = strSQL & " TOKSK_CD, "         'INSERT (得意先ｺｰﾄﾞ)
            strSQL = strSQL & " SEIQ_YMD, "         'INSERT (請求年月日)
            strSQL = strSQL & " JIGYOU_CD, "        'INSERT (事業所ｺｰﾄﾞ)
            strSQL = strSQL & " DEN_BNR_CD, "       'INSERT (伝票分類ｺｰﾄﾞ)
            strSQL = strSQL & " DATA_NO, "          'INSERT (データNo)
            strSQL = strSQL & " DENKU_CD, "         'INSERT (伝票区分ｺｰﾄﾞ)
            strSQL = strSQL & " KAZEI_CD, "         'INSERT (課税区分)
            strSQL = strSQL & " ZEIRIT, "           'INSERT (税率)
            strSQL = strSQL & " ZEIOFF, "           'INSERT (非課税額)
            strSQL = strSQL & " ZEI, "              'INSERT (消費税額)
            strSQL = strSQL & " IKKATUZEI, "        'INSERT (一括消費税額)
            strSQL = strSQL & " KEIJO_FL, "         'INSERT (計上ﾌﾗｸﾞ)
            strSQL = strSQL & " TRK_YMD, "          'INSERT (登録年月日)
            strSQL = strSQL & " MNT_YMD, "          'INSERT (更新年月日)
            strSQL = strSQL & " INPMAN "            'INSERT (入力担当者)
            strSQL = strSQL & ") "
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " UH.KAISYA_CD, "
            strSQL = strSQL & " UH.SEQSK_CD, "
            strSQL = strSQL & " UH.TOKSK_CD, "
            ' The alias applies only to the output column. GROUP BY below uses the source name
            ' UH.SIME_YMD.
            strSQL = strSQL & " UH.SIME_YMD AS SEIQ_YMD, "
            strSQL = strSQL & " UH.JIGYOU_CD, "
            strSQL = strSQL & " LEFT(UB.DENKU_CD, 1) AS DEN_BNR_CD, "
            strSQL = strSQL & " UH.DATA_NO, "
            strSQL = strSQL & " UB.DENKU_CD, "
            strSQL = strSQL & " UB.KAZEI_CD, "
            strSQL = strSQL & " UB.ZEIRIT, "
            ' As in R11, a slip type with URIK_FUGO -1 turns summed positive line amounts into
            ' negative ledger amounts.
            strSQL = strSQL & " (SUM(UB.ZEIOFF) * DK.URIK_FUGO) AS ZEIOFF, "
            strSQL = strSQL & " (SUM(UB.ZEI) * DK.URIK_FUGO) AS ZEI, "
            strSQL = strSQL & " (SUM(UB.IKKATUZEI) * DK.URIK_FUGO) AS IKKATUZEI, "
            strSQL = strSQL & " UH.KEIJO_FL, "
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, "
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, "
            strSQL = strSQL & " '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D11_URI_HD AS UH "
            strSQL = strSQL & " INNER JOIN D12_URI_BD AS UB ON "
            strSQL = strSQL & "  (UH.KAISYA_CD = UB.KAISYA_CD AND "
            strSQL = strSQL & "   UH.DATA_NO = UB.DATA_NO) "
            strSQL = strSQL & " INNER JOIN C06_DENKU AS DK ON "
            strSQL = strSQL & "  (UB.KAISYA_CD = DK.KAISYA_CD AND "
            strSQL = strSQL & "   UB.DENKU_CD = DK.DENKU_CD) "
            strSQL = strSQL & "WHERE "
            ' Lines whose slip type has URIK_FUGO 0 produce no R12 row, matching the R11 insert.
            strSQL = strSQL & " DK.URIK_FUGO <> 0 AND "
            strSQL = strSQL & " UH.DATA_NO = " & PI_DataNo & " AND "
            strSQL = strSQL & " UH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "
            strSQL = strSQL & "GROUP BY "
            strSQL = strSQL & " UH.KAISYA_CD, "
            strSQL = strSQL & " UH.SEQSK_CD, "
            strSQL = strSQL & " UH.TOKSK_CD, "
            strSQL = strSQL & " UH.SIME_YMD, "
            strSQL = strSQL & " UH.JIGYOU_CD, "
            strSQL = strSQL & " UH.DATA_NO, "
            strSQL = strSQL & " UB.DENKU_CD, "
            strSQL = strSQL & " UB.KAZEI_CD, "
            strSQL = strSQL & " UB.ZEIRIT, "
            strSQL = strSQL & " DK.URIK_FUGO, "
            strSQL = strSQL & " UH.KEIJO_FL "

            PW_RetSQL = m_Com01.RunSql(strSQL, 0)
            Select Case PW_RetSQL
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーを" & _
                                "もつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(得意先請求累計" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(得意先請求累計" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Is <> 0
                    PO_ErrMsg = "得意先請求累計の追加に失敗しました。" & vbCrLf & _
                                "(得意先請求累計" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            Insert_R12_SEIQ = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------
    ' 得意先請求累計(R12)を削除
    '------------------------------------------------------------------------------------------------------------
    Private Function Delete_R12_SEIQ(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_IsIkkatuZei As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Uses the same -255 / 0 result convention as Delete_R11_URINYUKN.
        Delete_R12_SEIQ = -255

        Try

            PO_ErrMsg = ""

            Dim strSQL As String
            Dim PW_RetSQL As Com01Def.Com01Err

            strSQL = ""
            strSQL = strSQL & "DELETE FROM R12_SEIQ "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " DATA_NO = " & PI_DataNo & " AND "

            ' Same code filter as Delete_R11_URINYUKN, so calling both with the same arguments
            ' removes the same code subsets from R11 and R12 for one slip.
            If PI_IsIkkatuZei = True Then
                strSQL = strSQL & " DEN_BNR_CD = '9' AND "
                strSQL = strSQL & " DENKU_CD = '991' AND "
            Else
                ' The parentheses keep the OR inside the DATA_NO and KAISYA_CD limits, exactly as
                ' in the R11 delete.
                strSQL = strSQL & " ((DEN_BNR_CD = '5') OR "
                strSQL = strSQL & "  (DENKU_CD IN ('961', '971'))) AND "
            End If

            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            PW_RetSQL = m_Com01.RunSql(strSQL, 0)
            Select Case PW_RetSQL
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(得意先請求累計" & "　" & "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Is <> 0
                    PO_ErrMsg = "得意先請求累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(得意先請求累計" & "　" & "売上データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            Delete_R12_SEIQ = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

    '---------------------------------------------------------------------------
    ' *** 売上データから倉庫商品累計(通常商品分)追加
    '---------------------------------------------------------------------------
    Private Function Insert_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Inserts one R31 row per qualifying body line, with no grouping. It returns 0 only on a
        ' zero RunSql result.
        Insert_R31_SOUKO_HIN = -255

        Dim PW_RetSQL As Com01Def.Com01Err
        ' The statement is built with AppendLine. Line breaks between fragments act as whitespace
        ' in SQL, so the text means the same as a single line.
        Dim pstrSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            pstrSQL.AppendLine(" INSERT INTO R31_SOUKO_HIN ")
            pstrSQL.AppendLine(" ( ")
            pstrSQL.AppendLine(" KAISYA_CD, ")
            pstrSQL.AppendLine(" SOUKO_CD, ")
            pstrSQL.AppendLine(" HIN_CD, ")
            pstrSQL.AppendLine(" SUNPOU_1, ")
            pstrSQL.AppendLine(" SUNPOU_2, ")
            pstrSQL.AppendLine(" SUNPOU_3, ")
            pstrSQL.AppendLine(" SUNPOU_4, ")
            pstrSQL.AppendLine(" LOT_RENBAN, ")
            pstrSQL.AppendLine(" LOT_NO, ")
            pstrSQL.AppendLine(" DEN_YMD, ")
            pstrSQL.AppendLine(" INOUT_YMD, ")
            pstrSQL.AppendLine(" DEN_BNR_CD, ")
            pstrSQL.AppendLine(" DATA_NO, ")
            pstrSQL.AppendLine(" DEN_NO, ")
            pstrSQL.AppendLine(" MEI_SEQ, ")
            pstrSQL.AppendLine(" DENKU_CD, ")
            pstrSQL.AppendLine(" SUR, ")
            pstrSQL.AppendLine(" JUR, ")
            pstrSQL.AppendLine(" NAGASA, ")
            pstrSQL.AppendLine(" ZEIOFF, ")
            pstrSQL.AppendLine(" URI_TANKA, ")
            pstrSQL.AppendLine(" URI_KIN, ")
            pstrSQL.AppendLine(" G_TANKA_KBN, ")
            pstrSQL.AppendLine(" CALC_SUR_GENTANKA, ")
            pstrSQL.AppendLine(" CALC_JUR_GENTANKA, ")
            pstrSQL.AppendLine(" TRK_YMD, ")
            pstrSQL.AppendLine(" MNT_YMD, ")
            pstrSQL.AppendLine(" INPMAN ")
            pstrSQL.AppendLine(" ) ")
            pstrSQL.AppendLine(" SELECT  ")
            pstrSQL.AppendLine(" B.KAISYA_CD, ")
            pstrSQL.AppendLine(" B.SOUKO_CD, ")
            pstrSQL.AppendLine(" B.HIN_CD, ")
            pstrSQL.AppendLine(" B.SUNPOU_1, ")
            pstrSQL.AppendLine(" B.SUNPOU_2, ")
            pstrSQL.AppendLine(" B.SUNPOU_3, ")
            pstrSQL.AppendLine(" B.SUNPOU_4, ")
            pstrSQL.AppendLine(" B.LOT_RENBAN, ")
            pstrSQL.AppendLine(" B.LOT_NO, ")
            pstrSQL.AppendLine(" H.DEN_YMD AS DEN_YMD, ")
            ' INOUT_YMD takes HAIT_YMD unless it is blank after RTRIM, in which case it falls back
            ' to DEN_YMD. For example, a HAIT_YMD of only spaces stores DEN_YMD.
            pstrSQL.AppendLine(" (CASE RTRIM(H.HAIT_YMD) ")
            pstrSQL.AppendLine("   WHEN '' THEN H.DEN_YMD ")
            pstrSQL.AppendLine("   ELSE H.HAIT_YMD ")
            pstrSQL.AppendLine("  END) AS INOUT_YMD, ")
            ' DEN_BNR_CD is the constant '5' for every row here, rather than being taken from
            ' DENKU_CD as in the R11 and R12 inserts.
            pstrSQL.AppendLine(" '5' AS DEN_BNR_CD, ")
            pstrSQL.AppendLine(" B.DATA_NO, ")
            pstrSQL.AppendLine(" H.DEN_NO, ")
            pstrSQL.AppendLine(" B.MEI_SEQ, ")
            pstrSQL.AppendLine(" B.DENKU_CD, ")
            ' Each quantity is multiplied by both sign columns. INSU 3 with SUR_FUGO -1 and
            ' ZAIK_FUGO 1 stores SUR -3, and when both signs are -1 it stays +3. INSU feeds the
            ' SUR column and URI_NAGASA feeds NAGASA, matched by position.
            pstrSQL.AppendLine(" B.INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
            pstrSQL.AppendLine(" B.JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
            pstrSQL.AppendLine(" B.URI_NAGASA * C06.SUR_FUGO * C06.ZAIK_FUGO AS URI_NAGASA, ")
            ' When G_TANKA_KBN is 'K' the amount is based on JUR; otherwise it is based on INSU.
            ' If that base or GENTANKA is 0, GEN_ZEIOFF is used as is. Otherwise base times
            ' GENTANKA is taken, e.g. JUR 10 and GENTANKA 110 give 1100. That product is divided
            ' by (1 + ZEIRIT / 100) when TAX_PROC_FL is 2, and kept otherwise. The result then
            ' gets both signs.
            pstrSQL.AppendLine(" (CASE B.G_TANKA_KBN WHEN 'K' THEN  ")
            ' The literal 2 is concatenated into the text, so the SQL reads WHEN 2.
            pstrSQL.AppendLine(" 		CASE WHEN B.JUR =0 OR B.GENTANKA = 0 THEN B.GEN_ZEIOFF ELSE CASE H.TAX_PROC_FL WHEN " & 2 & " THEN (B.JUR * B.GENTANKA) / (1 +(B.ZEIRIT / 100)) ELSE (B.JUR * B.GENTANKA) END END ")
            pstrSQL.AppendLine(" ELSE ")
            pstrSQL.AppendLine(" 		CASE WHEN B.INSU =0 OR B.GENTANKA = 0 THEN B.GEN_ZEIOFF ELSE CASE H.TAX_PROC_FL WHEN " & 2 & " THEN (B.INSU * B.GENTANKA) / (1 +(B.ZEIRIT / 100)) ELSE (B.INSU * B.GENTANKA) END END ")
            pstrSQL.AppendLine(" END) * C06.SUR_FUGO * C06.ZAIK_FUGO AS ZEIOFF, ")
            pstrSQL.AppendLine(" B.TANKA AS URI_TANKA, ")
            pstrSQL.AppendLine(" B.KIN AS URI_KIN, ")
            pstrSQL.AppendLine(" B.G_TANKA_KBN, ")
            ' CALC_SUR_GENTANKA and CALC_JUR_GENTANKA copy the body's SUR_GENTANKA_ZEIOFF and
            ' JUR_GENTANKA_ZEIOFF only when ZAIK_FUGO is -1. For any other sign, such as 1, both
            ' are stored as 0.
            pstrSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.SUR_GENTANKA_ZEIOFF ELSE 0 END AS CALC_SUR_GENTANKA,  ")
            pstrSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.JUR_GENTANKA_ZEIOFF ELSE 0 END AS CALC_JUR_GENTANKA, ")
            pstrSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            pstrSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            pstrSQL.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN ")
            ' The company code appears as a literal in the join to B, in the join to C06 and in
            ' the final WHERE on H, so all three tables are read for the same company.
            pstrSQL.AppendLine(" FROM D11_URI_HD AS H ")
            pstrSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON ")
            pstrSQL.AppendLine(" B.DATA_NO = H.DATA_NO AND ")
            pstrSQL.AppendLine(" B.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            pstrSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            pstrSQL.AppendLine(" C06.DENKU_CD = B.DENKU_CD AND ")
            pstrSQL.AppendLine(" C06.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            ' Body lines with a blank SOUKO_CD or HIN_CD are skipped, as are lines whose slip type
            ' has SUR_FUGO or ZAIK_FUGO 0. A line with no matching C06_DENKU row also drops out,
            ' because comparing its null sign columns with 0 is not true.
            pstrSQL.AppendLine(" WHERE  ")
            pstrSQL.AppendLine(" H.DATA_NO = " & PI_DataNo & " AND ")
            pstrSQL.AppendLine(" B.SOUKO_CD <>'' AND ")
            pstrSQL.AppendLine(" B.HIN_CD <>'' AND ")
            pstrSQL.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            pstrSQL.AppendLine(" C06.ZAIK_FUGO <>0 AND ")

            pstrSQL.AppendLine(" H.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' The whole built text is passed at once. The error mapping below follows the same
            ' order as the other inserts.
            PW_RetSQL = m_Com01.RunSql(pstrSQL.ToString, 0)
            Select Case PW_RetSQL
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをも" & _
                                "つデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(倉庫商品累計(通常商品分)" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(倉庫商品累計(通常商品分)" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
                Case Is <> 0
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbCrLf & _
                                "(倉庫商品累計(通常商品分)" & "　" & _
                                "売上データNo[" & PI_DataNo & "])"
                    Exit Function
            End Select

            Insert_R31_SOUKO_HIN = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

End Class
