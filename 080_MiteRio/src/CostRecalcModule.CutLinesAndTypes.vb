' Writes recalculated cost figures from the work table WF10_CALC_GENKA back onto stored documents
' and onto the warehouse-item accumulation table R31_SOUKO_HIN. It also declares the value
' structures that carry headers and lines through a recalculation. Each of the three update
' functions covers one document family: cut bodies under DEN_BNR_CD 'D', processing materials
' under DENKU_CD 'K12', and other processing bodies under 'K'. Each function escapes the
' maintenance date and FK01's company code, runs its UPDATE statements in a fixed order through
' FK01.gcnnMain.RunSql, and stops at the first negative result. Each returns 0 or -255 and puts
' any message in PO_ErrMsg; nothing here writes to WF10_CALC_GENKA, so it must already be filled.
Imports System.Text

Partial Module CostRecalcModule

    ''' <summary>
    ''' Copies recalculated unit costs and cost from the work table onto D63_CUT lines, then
    ''' refreshes R31 for the 'D' lines. Returns 0 only when both statements give a non-negative
    ''' result; otherwise it returns -255, with PO_ErrMsg naming the failed step or holding the
    ''' exception text. A RunSql result of zero counts as success, so no matching rows is not an
    ''' error. If the R31 step fails, the D63 update already run is not undone by this method.
    ''' </summary>
    Private Function UpdateCutBd_and_R31(ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim sbSql As New StringBuilder
        ' -255 is the failure result and is replaced by 0 only after the last statement succeeds,
        ' so every Exit Try path returns -255.
        Dim intRet As Integer = -255
        Try
            PO_ErrMsg = ""
            ' Single quotes are doubled because both values are spliced into SQL string literals;
            ' for example, a value O'K becomes O''K.
            Dim strMntYmd As String = Replace(PI_MntYmd, "'", "''")
            Dim strKaiCd As String = Replace(FK01.gstrKaiCd, "'", "''")

            '切断ボディ
            sbSql.Length = 0
            ' Matches work rows to cut lines by DATA_NO and MEI_SEQ under DEN_BNR_CD 'D', with the
            ' company filter on the body side. GENKA receives the work row's GEN_ZEIOFF, whereas
            ' the two processing updates below copy the work row's GENKA.
            sbSql.AppendLine("　UPDATE D63_CUT SET ")
            sbSql.AppendLine("　GENTANKA=WK.GENTANKA, ")
            sbSql.AppendLine("　GENKA=WK.GEN_ZEIOFF, ")
            sbSql.AppendLine("　SUR_GENTANKA=WK.GENTANKA_SUR, ")
            sbSql.AppendLine("　JUR_GENTANKA=WK.GENTANKA_JUR, ")
            sbSql.AppendLine("　MNT_YMD ='" & strMntYmd & "', ")
            sbSql.AppendLine("　CHG_YMD ='" & strMntYmd & "' ")
            sbSql.AppendLine("　FROM D63_CUT AS BD ")
            sbSql.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            sbSql.AppendLine("　WK.DEN_BNR_CD ='D' AND ")
            sbSql.AppendLine("　WK.DATA_NO =BD.DATA_NO AND ")
            sbSql.AppendLine("　WK.MEI_SEQ=BD.MEI_SEQ AND ")
            sbSql.AppendLine("　BD.KAISYA_CD='" & strKaiCd & "' ")
            ' Any negative return from RunSql is read as failure and leaves the method through
            ' Exit Try, so later statements are skipped.
            If FK01.gcnnMain.RunSql(sbSql.ToString(), 0) < 0 Then
                PO_ErrMsg = "切断ﾎﾞﾃﾞｨの更新に失敗しました"
                Exit Try
            End If

            '倉庫商品累計
            sbSql.Length = 0
            ' Recomputes the tax-exclusive amount and the per-quantity and per-weight unit costs
            ' from the 'D' work rows. The derived table S1 is joined back to R31 on DATA_NO and
            ' MEI_SEQ only, without DENKU_CD.
            sbSql.AppendLine("　UPDATE R31_SOUKO_HIN SET ")
            sbSql.AppendLine("　ZEIOFF = S1.ZEIOFF, ")
            sbSql.AppendLine("　CALC_SUR_GENTANKA = S1.SUR_GENTANKA, ")
            sbSql.AppendLine("　CALC_JUR_GENTANKA = S1.JUR_GENTANKA, ")
            sbSql.AppendLine("　MNT_YMD ='" & strMntYmd & "' ")
            sbSql.AppendLine("　FROM R31_SOUKO_HIN AS R31 ")
            sbSql.AppendLine("　INNER JOIN  ")
            sbSql.AppendLine("　( ")
            sbSql.AppendLine("　SELECT ")
            sbSql.AppendLine("　WK.DATA_NO, ")
            sbSql.AppendLine("　WK.MEI_SEQ, ")
            ' ZEIOFF uses JUR × GENTANKA as its base when G_TANKA_KBN is 'K', and INSU × GENTANKA
            ' otherwise. When that quantity or GENTANKA is zero, the base falls back to
            ' GEN_ZEIOFF. The base is then multiplied by C06.SUR_FUGO and C06.ZAIK_FUGO. Example:
            ' kbn 'K', JUR 12.5, GENTANKA 200, SUR_FUGO 1 and ZAIK_FUGO -1 give -2500.
            sbSql.AppendLine("　CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            sbSql.AppendLine("　   CASE WHEN ((WK.JUR=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.JUR * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            sbSql.AppendLine("　ELSE ")
            sbSql.AppendLine("　   CASE WHEN ((WK.INSU=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.INSU * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            sbSql.AppendLine("　END AS ZEIOFF,  ")
            ' With kbn 'P', SUR_GENTANKA takes GENTANKA directly. Any other kbn divides GEN_ZEIOFF
            ' by INSU, yielding 0 when INSU is 0 rather than dividing by zero. Example: kbn 'K',
            ' GEN_ZEIOFF 3000 and INSU 4 give 750.
            sbSql.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'P' THEN ")
            sbSql.AppendLine("     WK.GENTANKA ")
            sbSql.AppendLine("  ELSE  ")
            sbSql.AppendLine("     CASE  WHEN  WK.INSU <> 0 THEN WK.GEN_ZEIOFF / WK.INSU ELSE 0 END  ")
            sbSql.AppendLine("  END AS SUR_GENTANKA, ")
            ' JUR_GENTANKA mirrors the rule above, keyed on kbn 'K' and JUR: it takes GENTANKA for
            ' 'K', and GEN_ZEIOFF / JUR or 0 otherwise. With kbn 'K' and GENTANKA 240 in the
            ' earlier example, JUR_GENTANKA is 240 while SUR_GENTANKA is 750.
            sbSql.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            sbSql.AppendLine("     WK.GENTANKA ")
            sbSql.AppendLine("  ELSE  ")
            sbSql.AppendLine("     CASE  WHEN  WK.JUR <> 0 THEN WK.GEN_ZEIOFF / WK.JUR ELSE 0 END  ")
            sbSql.AppendLine("  END AS JUR_GENTANKA ")
            sbSql.AppendLine("　FROM WF10_CALC_GENKA AS WK ")
            ' The LEFT JOIN keeps work rows that have no C06 entry for their DENKU_CD and company.
            ' For those rows the two sign columns are NULL, so ZEIOFF evaluates to NULL, while the
            ' two unit costs, which do not use C06, are still computed.
            sbSql.AppendLine("　LEFT JOIN C06_DENKU AS C06 ON ")
            sbSql.AppendLine("　C06.DENKU_CD = WK.DENKU_CD AND ")
            sbSql.AppendLine("　C06.KAISYA_CD ='" & strKaiCd & "' ")
            sbSql.AppendLine("  WHERE WK.DEN_BNR_CD ='D'　 ")
            sbSql.AppendLine("　) AS S1 ON ")
            sbSql.AppendLine("　R31.DEN_BNR_CD ='D' AND ")
            sbSql.AppendLine("　S1.DATA_NO = R31.DATA_NO AND ")
            sbSql.AppendLine("　S1.MEI_SEQ = R31.MEI_SEQ AND ")
            sbSql.AppendLine("　R31.KAISYA_CD ='" & strKaiCd & "' ")
            sbSql.AppendLine("　 ")
            ' The outer WHERE repeats the 'D' and company conditions of the join, confining the
            ' update to this company's cut accumulation rows.
            sbSql.AppendLine("　WHERE  ")
            sbSql.AppendLine("　R31.DEN_BNR_CD='D' AND R31.KAISYA_CD ='" & strKaiCd & "' ")
            If FK01.gcnnMain.RunSql(sbSql.ToString(), 0) < 0 Then
                PO_ErrMsg = "倉庫商品累計の更新に失敗しました（切断）"
                Exit Try
            End If

            ' Reached only when every statement above succeeded.
            intRet = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message appends the declaring
            ' type's name and this method's name after the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try
        Return intRet
    End Function

    ''' <summary>
    ''' Dates the D65 headers and updates the D66 material lines for work rows with DENKU_CD 'K12'
    ''' under DEN_BNR_CD 'K', then refreshes R31. It uses the same return-code and message contract
    ''' as UpdateCutBd_and_R31, and earlier steps stay applied when a later one fails.
    ''' </summary>
    Private Function UpdateMacZai_and_R31(ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim sbSql As New StringBuilder
        Dim intRet As Integer = -255
        Try
            PO_ErrMsg = ""
            Dim strMntYmd As String = Replace(PI_MntYmd, "'", "''")
            Dim strKaiCd As String = Replace(FK01.gstrKaiCd, "'", "''")

            '加工ヘッダ
            sbSql.Length = 0
            ' Only the maintenance and change dates are set on the header. A header joined to
            ' several K12 work rows still receives the same values.
            sbSql.AppendLine("　UPDATE D65_KAKOU_HD SET ")
            sbSql.AppendLine("　MNT_YMD ='" & strMntYmd & "', ")
            sbSql.AppendLine("　CHG_YMD ='" & strMntYmd & "' ")
            sbSql.AppendLine("　FROM D65_KAKOU_HD AS HD ")
            sbSql.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            sbSql.AppendLine("　WK.DENKU_CD ='K12' AND ")
            sbSql.AppendLine("　WK.DEN_BNR_CD ='K' AND ")
            sbSql.AppendLine("　WK.DATA_NO =HD.DATA_NO AND ")
            sbSql.AppendLine("　HD.KAISYA_CD='" & strKaiCd & "' ")
            If FK01.gcnnMain.RunSql(sbSql.ToString(), 0) < 0 Then
                PO_ErrMsg = "加工ﾍｯﾀﾞの更新に失敗しました"
                Exit Try
            End If

            '加工材料
            sbSql.Length = 0
            ' Material lines are matched by DATA_NO and MEI_SEQ against K12 work rows only, and
            ' GENKA takes the work row's GENKA.
            sbSql.AppendLine("　UPDATE D66_KAKOU_ZI SET ")
            sbSql.AppendLine("　GENTANKA=WK.GENTANKA, ")
            sbSql.AppendLine("　SUR_GENTANKA = WK.GENTANKA_SUR, ")
            sbSql.AppendLine("　JUR_GENTANKA = WK.GENTANKA_JUR, ")
            sbSql.AppendLine("　GENKA=WK.GENKA, ")
            sbSql.AppendLine("　MNT_YMD ='" & strMntYmd & "', ")
            sbSql.AppendLine("　CHG_YMD ='" & strMntYmd & "' ")
            sbSql.AppendLine("　FROM D66_KAKOU_ZI AS ZAI ")
            sbSql.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            sbSql.AppendLine("　WK.DEN_BNR_CD ='K' AND ")
            sbSql.AppendLine("　WK.DENKU_CD ='K12' AND ")
            sbSql.AppendLine("　WK.DATA_NO =ZAI.DATA_NO AND ")
            sbSql.AppendLine("　WK.MEI_SEQ=ZAI.MEI_SEQ AND ")
            sbSql.AppendLine("　ZAI.KAISYA_CD='" & strKaiCd & "' ")
            If FK01.gcnnMain.RunSql(sbSql.ToString(), 0) < 0 Then
                PO_ErrMsg = "加工材料の更新に失敗しました"
                Exit Try
            End If

            '倉庫商品累計
            sbSql.Length = 0
            ' This statement covers every 'K' work row, not only K12 ones, and is identical to the
            ' one in UpdateMacBd_and_R31. Either function therefore refreshes R31 for all
            ' processing lines in the work table. Unlike the cut version, the join also requires
            ' DENKU_CD to match.
            sbSql.AppendLine("　UPDATE R31_SOUKO_HIN SET ")
            sbSql.AppendLine("　ZEIOFF = S1.ZEIOFF, ")
            sbSql.AppendLine("　CALC_SUR_GENTANKA = S1.SUR_GENTANKA, ")
            sbSql.AppendLine("　CALC_JUR_GENTANKA = S1.JUR_GENTANKA, ")
            sbSql.AppendLine("　MNT_YMD ='" & strMntYmd & "' ")
            sbSql.AppendLine("　 ")
            sbSql.AppendLine("　FROM R31_SOUKO_HIN AS R31 ")
            sbSql.AppendLine("　INNER JOIN  ")
            sbSql.AppendLine("　( ")
            sbSql.AppendLine("　SELECT ")
            sbSql.AppendLine("　WK.DENKU_CD, ")
            sbSql.AppendLine("　WK.DATA_NO, ")
            sbSql.AppendLine("　WK.MEI_SEQ, ")
            ' Same ZEIOFF, SUR_GENTANKA and JUR_GENTANKA formulas as in the cut refresh, here
            ' applied to the 'K' work rows.
            sbSql.AppendLine("　CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            sbSql.AppendLine("　   CASE WHEN ((WK.JUR=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.JUR * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            sbSql.AppendLine("　ELSE ")
            sbSql.AppendLine("　   CASE WHEN ((WK.INSU=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.INSU * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            sbSql.AppendLine("　END AS ZEIOFF,  ")
            sbSql.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'P' THEN ")
            sbSql.AppendLine("     WK.GENTANKA ")
            sbSql.AppendLine("  ELSE  ")
            sbSql.AppendLine("     CASE  WHEN  WK.INSU <> 0 THEN WK.GEN_ZEIOFF / WK.INSU ELSE 0 END  ")
            sbSql.AppendLine("  END AS SUR_GENTANKA, ")
            sbSql.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            sbSql.AppendLine("     WK.GENTANKA ")
            sbSql.AppendLine("  ELSE  ")
            sbSql.AppendLine("     CASE  WHEN  WK.JUR <> 0 THEN WK.GEN_ZEIOFF / WK.JUR ELSE 0 END  ")
            sbSql.AppendLine("  END AS JUR_GENTANKA ")
            sbSql.AppendLine("　FROM WF10_CALC_GENKA AS WK ")
            sbSql.AppendLine("　LEFT JOIN C06_DENKU AS C06 ON ")
            sbSql.AppendLine("　C06.DENKU_CD = WK.DENKU_CD AND ")
            sbSql.AppendLine("　C06.KAISYA_CD ='" & strKaiCd & "' ")
            sbSql.AppendLine("  WHERE WK.DEN_BNR_CD ='K'　 ")
            sbSql.AppendLine("　) AS S1 ON ")
            sbSql.AppendLine("　R31.DEN_BNR_CD ='K' AND ")
            sbSql.AppendLine("　S1.DENKU_CD = R31.DENKU_CD AND ")
            sbSql.AppendLine("　S1.DATA_NO = R31.DATA_NO AND ")
            sbSql.AppendLine("　S1.MEI_SEQ = R31.MEI_SEQ AND ")
            sbSql.AppendLine("　R31.KAISYA_CD ='" & strKaiCd & "' ")
            sbSql.AppendLine("　WHERE  ")
            sbSql.AppendLine("　R31.DEN_BNR_CD='K' AND R31.KAISYA_CD ='" & strKaiCd & "' ")
            If FK01.gcnnMain.RunSql(sbSql.ToString(), 0) < 0 Then
                PO_ErrMsg = "倉庫商品累計の更新に失敗しました（加工材料）"
                Exit Try
            End If

            intRet = 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try
        Return intRet
    End Function

    ''' <summary>
    ''' Dates the D65 headers that have work rows with a DENKU_CD other than 'K12', then updates the
    ''' D67 body lines, then refreshes R31. The return-code and message contract is the same as in
    ''' the other two update functions.
    ''' </summary>
    Private Function UpdateMacBd_and_R31(ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim sbSql As New StringBuilder
        Dim intRet As Integer = -255
        Try
            PO_ErrMsg = ""
            Dim strMntYmd As String = Replace(PI_MntYmd, "'", "''")
            Dim strKaiCd As String = Replace(FK01.gstrKaiCd, "'", "''")

            '加工ヘッダ
            sbSql.Length = 0
            sbSql.AppendLine("　UPDATE D65_KAKOU_HD SET ")
            sbSql.AppendLine("　MNT_YMD ='" & strMntYmd & "', ")
            sbSql.AppendLine("　CHG_YMD ='" & strMntYmd & "' ")
            sbSql.AppendLine("　FROM D65_KAKOU_HD AS HD ")
            sbSql.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            ' The <> 'K12' test divides headers between this function and UpdateMacZai_and_R31. A
            ' header whose work rows include both kinds is dated by both functions.
            sbSql.AppendLine("　WK.DENKU_CD <>'K12' AND ")
            sbSql.AppendLine("　WK.DEN_BNR_CD ='K' AND ")
            sbSql.AppendLine("　WK.DATA_NO =HD.DATA_NO AND ")
            sbSql.AppendLine("　HD.KAISYA_CD='" & strKaiCd & "' ")
            If FK01.gcnnMain.RunSql(sbSql.ToString(), 0) < 0 Then
                PO_ErrMsg = "加工ﾍｯﾀﾞの更新に失敗しました"
                Exit Try
            End If

            '加工ボディ
            sbSql.Length = 0
            ' Body lines match on DATA_NO, DENKU_CD and MEI_SEQ under DEN_BNR_CD 'K'; this step
            ' has no K12 condition of its own.
            sbSql.AppendLine("　UPDATE D67_KAKOU_BD SET ")
            sbSql.AppendLine("　GENTANKA=WK.GENTANKA, ")
            sbSql.AppendLine("　SUR_GENTANKA = WK.GENTANKA_SUR, ")
            sbSql.AppendLine("　JUR_GENTANKA = WK.GENTANKA_JUR, ")
            sbSql.AppendLine("　GENKA=WK.GENKA, ")
            sbSql.AppendLine("　MNT_YMD ='" & strMntYmd & "', ")
            sbSql.AppendLine("　CHG_YMD ='" & strMntYmd & "' ")
            sbSql.AppendLine("　FROM D67_KAKOU_BD AS BD ")
            sbSql.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            sbSql.AppendLine("　WK.DEN_BNR_CD ='K' AND ")
            sbSql.AppendLine("　WK.DATA_NO =BD.DATA_NO AND ")
            sbSql.AppendLine("　WK.DENKU_CD =BD.DENKU_CD AND ")
            sbSql.AppendLine("　WK.MEI_SEQ=BD.MEI_SEQ AND ")
            sbSql.AppendLine("　BD.KAISYA_CD='" & strKaiCd & "' ")
            If FK01.gcnnMain.RunSql(sbSql.ToString(), 0) < 0 Then
                PO_ErrMsg = "加工ﾎﾞﾃﾞｨの更新に失敗しました"
                Exit Try
            End If

            '倉庫商品累計
            sbSql.Length = 0
            ' Same R31 statement as in UpdateMacZai_and_R31, so running both functions refreshes
            ' the same R31 rows twice with equal values.
            sbSql.AppendLine("　UPDATE R31_SOUKO_HIN SET ")
            sbSql.AppendLine("　ZEIOFF = S1.ZEIOFF, ")
            sbSql.AppendLine("　CALC_SUR_GENTANKA = S1.SUR_GENTANKA, ")
            sbSql.AppendLine("　CALC_JUR_GENTANKA = S1.JUR_GENTANKA, ")
            sbSql.AppendLine("　MNT_YMD ='" & strMntYmd & "' ")
            sbSql.AppendLine("　 ")
            sbSql.AppendLine("　FROM R31_SOUKO_HIN AS R31 ")
            sbSql.AppendLine("　INNER JOIN  ")
            sbSql.AppendLine("　( ")
            sbSql.AppendLine("　SELECT ")
            sbSql.AppendLine("　WK.DENKU_CD, ")
            sbSql.AppendLine("　WK.DATA_NO, ")
            sbSql.AppendLine("　WK.MEI_SEQ, ")
            sbSql.AppendLine("　CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            sbSql.AppendLine("　   CASE WHEN ((WK.JUR=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.JUR * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            sbSql.AppendLine("　ELSE ")
            sbSql.AppendLine("　   CASE WHEN ((WK.INSU=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.INSU * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            sbSql.AppendLine("　END AS ZEIOFF,  ")
            sbSql.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'P' THEN ")
            sbSql.AppendLine("     WK.GENTANKA ")
            sbSql.AppendLine("  ELSE  ")
            sbSql.AppendLine("     CASE  WHEN  WK.INSU <> 0 THEN WK.GEN_ZEIOFF / WK.INSU ELSE 0 END  ")
            sbSql.AppendLine("  END AS SUR_GENTANKA, ")
            sbSql.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            sbSql.AppendLine("     WK.GENTANKA ")
            sbSql.AppendLine("  ELSE  ")
            sbSql.AppendLine("     CASE  WHEN  WK.JUR <> 0 THEN WK.GEN_ZEIOFF / WK.JUR ELSE 0 END  ")
            sbSql.AppendLine("  END AS JUR_GENTANKA ")
            sbSql.AppendLine("　FROM WF10_CALC_GENKA AS WK ")
            sbSql.AppendLine("　LEFT JOIN C06_DENKU AS C06 ON ")
            sbSql.AppendLine("　C06.DENKU_CD = WK.DENKU_CD AND ")
            sbSql.AppendLine("　C06.KAISYA_CD ='" & strKaiCd & "' ")
            sbSql.AppendLine("  WHERE WK.DEN_BNR_CD ='K'　 ")
            sbSql.AppendLine("　) AS S1 ON ")
            sbSql.AppendLine("　R31.DEN_BNR_CD ='K' AND ")
            sbSql.AppendLine("　S1.DENKU_CD = R31.DENKU_CD AND ")
            sbSql.AppendLine("　S1.DATA_NO = R31.DATA_NO AND ")
            sbSql.AppendLine("　S1.MEI_SEQ = R31.MEI_SEQ AND ")
            sbSql.AppendLine("　R31.KAISYA_CD ='" & strKaiCd & "' ")
            sbSql.AppendLine("　WHERE  ")
            sbSql.AppendLine("　R31.DEN_BNR_CD='K' AND R31.KAISYA_CD ='" & strKaiCd & "' ")
            If FK01.gcnnMain.RunSql(sbSql.ToString(), 0) < 0 Then
                PO_ErrMsg = "倉庫商品累計の更新に失敗しました（加工ボディ）"
                Exit Try
            End If

            intRet = 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try
        Return intRet
    End Function

    '税抜計算対象ﾃﾞｰﾀ情報
    Private Structure typInfoRuiZeioff
        ''' <summary>
        ''' Holds the key of a work line (DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD) together with a
        ''' tax-exclusive amount.
        ''' </summary>
        Public DEN_BNR_CD As String
        Public DATA_NO As Integer         'データ№
        Public MEI_SEQ As Integer         '明細SEQ
        Public DENKU_CD As String         '伝区
        Public ZEIOFF As Decimal          '税抜
        ''' <summary>
        ''' Sets strings to empty and numbers to zero; a structure that has never been initialized
        ''' holds Nothing in its String fields.
        ''' </summary>
        Sub Initialize()
            Me.DEN_BNR_CD = ""
            Me.DATA_NO = 0
            Me.MEI_SEQ = 0
            Me.DENKU_CD = ""
            Me.ZEIOFF = 0
        End Sub
    End Structure

    '原価再計算用（INSERT後更新）
    Private Structure typInsertWk
        ''' <summary>
        ''' The fields follow the WF10_CALC_GENKA columns that the update functions above read
        ''' (INSU, JUR, G_TANKA_KBN, GENTANKA, GENTANKA_SUR, GENTANKA_JUR, GEN_ZEIOFF, GENKA), plus
        ''' GEN_ZEI and the key DEM_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD.
        ''' </summary>
        Public DEM_BNR_CD As String
        Public DATA_NO As Integer
        Public MEI_SEQ As Integer
        Public DENKU_CD As String
        Public INSU As Decimal
        Public JUR As Decimal
        Public G_TANKA_KBN As String
        Public GENTANKA As Decimal
        Public GENTANKA_SUR As Decimal
        Public GENTANKA_JUR As Decimal
        Public GEN_ZEIOFF As Decimal
        Public GENKA As Decimal
        Public GEN_ZEI As Decimal
        Sub Initialize()
            Me.DEM_BNR_CD = ""
            Me.DATA_NO = 0
            Me.MEI_SEQ = 0
            Me.DENKU_CD = ""
            Me.INSU = 0
            Me.JUR = 0
            Me.G_TANKA_KBN = ""
            Me.GENTANKA = 0
            Me.GENTANKA_SUR = 0
            Me.GENTANKA_JUR = 0
            Me.GEN_ZEIOFF = 0
            Me.GENKA = 0
            Me.GEN_ZEI = 0
        End Sub
    End Structure

    ''' <summary>
    ''' One cut line carrying its quantity (INSU), weight (JUR), G_TANKA_KBN, unit costs and cost.
    ''' It also holds _Old copies of GENTANKA and GENKA beside the current values.
    ''' </summary>
    Private Structure CutRecord
        Public DATA_NO As Integer
        Public DEN_NO As Integer
        Public DEN_YMD As String
        Public MEI_SEQ As Integer
        Public LINE_NO As Integer
        Public DENKU_CD As String
        Public HIN_CD As String
        Public SOUKO_CD As String
        Public INSU As Decimal
        Public JUR As Decimal
        Public G_TANKA_KBN As String
        Public GENTANKA As Decimal
        Public GENKA As Decimal
        Public LOT_RENBAN As Integer

        Public SUR_GENTANKA As Decimal        '数量原単価
        Public JUR_GENTANKA As Decimal        '重量原単価

        Public GENTANKA_Old As Decimal
        Public GENKA_Old As Decimal

        ''' <summary>
        ''' Item-level cost method and amount-rounding setting, which Initialize defaults to
        ''' StandardCost and Down.
        ''' </summary>
        Public Hin_GENKA_HOU As FKDef.genmGenkaHou
        Public Hin_KNG_HSU_FL As FKDef.genmKngHsuFl

        ''' <summary>
        ''' NeedKousinFl and KousinKaisuu start as False and 0 after Initialize.
        ''' </summary>
        Public NeedKousinFl As Boolean
        Public KousinKaisuu As Integer

        ''' <summary>
        ''' Call before use: without it, the String fields are Nothing and the enum fields are zero,
        ''' which need not equal the StandardCost and Down defaults set here.
        ''' </summary>
        Sub Initialize()
            Me.DATA_NO = 0
            Me.DEN_NO = 0
            Me.MEI_SEQ = 0
            Me.LINE_NO = 0
            Me.DEN_YMD = ""
            Me.DENKU_CD = ""
            Me.HIN_CD = ""
            Me.SOUKO_CD = ""
            Me.INSU = 0
            Me.JUR = 0
            Me.G_TANKA_KBN = ""
            Me.GENTANKA = 0
            Me.GENKA = 0
            Me.LOT_RENBAN = 0

            Me.SUR_GENTANKA = 0
            Me.JUR_GENTANKA = 0

            Me.GENTANKA_Old = 0
            Me.GENKA_Old = 0

            Me.Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            Me.Hin_KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            Me.NeedKousinFl = False
            Me.KousinKaisuu = 0
        End Sub
    End Structure

    '出荷取得用（切断以降）
    Private Structure IssueDetail
        ''' <summary>
        ''' A shipment line for documents after the cut stage. It carries the amount fields TANKA,
        ''' KIN, ZEIOFF and the unrounded ZEIOFF_NOT_ROUND, along with TANKA_Old and KIN_Old copies
        ''' of the price and amount.
        ''' </summary>
        Public MEI_SEQ As Integer      ' 明細SEQ
        Public LINE_NO As Integer      '                行NO
        Public DENKU_CD As String    '                伝区  
        Public HIN_CD As String      '                品名ｺｰﾄﾞ
        Public SUNPOU_1 As Decimal      '                寸法(1)
        Public SUNPOU_2 As Decimal      '                寸法(2)
        Public SUNPOU_3 As Decimal      '                寸法(3)
        Public SUNPOU_4 As Decimal      '                寸法(4)
        Public LOT_NO As String      '                ロット№
        Public LOT_RENBAN As Integer      '                ロット連番
        Public INSU As Decimal      '                員数
        Public JUR As Decimal      '                重量
        Public SOUKO_CD As String    '                倉庫ｺｰﾄﾞ
        Public G_TANKA_KBN As String    '                原単価区分
        Public TANKA As Decimal      '                単価
        Public KIN As Decimal      '                金額
        Public ZEIOFF As Decimal      '                税抜額
        ''' <summary>
        ''' Kept beside ZEIOFF so that both a rounded and an unrounded tax-exclusive amount can be
        ''' held for the same line.
        ''' </summary>
        Public ZEIOFF_NOT_ROUND As Decimal
        Public ZEI As Decimal      '                消費税額
        Public NOT_RECALC_GENKA_FL As Integer      '                原価計算対象ﾌﾗｸﾞ
        Public SUR_TANKA_ZEIOFF As Decimal      '                数量単価(税抜）
        Public JUR_TANKA_ZEIOFF As Decimal      '                重量単価(税抜）
        Public Hin_GENKA_HOU As FKDef.genmGenkaHou
        Public TANKA_Old As Decimal
        Public KIN_Old As Decimal
        Public NeedKousinFl As Boolean
        Sub Initialize()
            Me.MEI_SEQ = 0                      ' 明細SEQ
            Me.LINE_NO = 0                      '                行NO
            Me.DENKU_CD = ""                    '                伝区  
            Me.HIN_CD = ""                      '                品名ｺｰﾄﾞ
            Me.SUNPOU_1 = 0                      '                寸法(1)
            Me.SUNPOU_2 = 0                      '                寸法(2)
            Me.SUNPOU_3 = 0                      '                寸法(3)
            Me.SUNPOU_4 = 0                      '                寸法(4)
            Me.LOT_NO = ""                      '                ロット№
            Me.LOT_RENBAN = 0                      '                ロット連番
            Me.INSU = 0                      '                員数
            Me.JUR = 0                      '                重量
            Me.G_TANKA_KBN = ""                    '                原単価区分
            Me.TANKA = 0                      '                単価
            Me.KIN = 0                      '                金額
            Me.ZEIOFF = 0                      '                税抜額
            Me.ZEIOFF_NOT_ROUND = 0
            Me.ZEI = 0                      '                消費税額
            Me.NOT_RECALC_GENKA_FL = 0                      '                原価計算対象ﾌﾗｸﾞ
            Me.SUR_TANKA_ZEIOFF = 0                      '                数量単価(税抜）
            Me.JUR_TANKA_ZEIOFF = 0                      '                重量単価(税抜）

            ' The cost method defaults to StandardCost, matching CutRecord and typUriBd.
            Me.Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost

            Me.TANKA_Old = 0                      '                単価
            Me.KIN_Old = 0                      '                金額
            Me.NeedKousinFl = False
        End Sub
    End Structure

    '出荷取得用（切断以降）
    Private Structure IssueHeader
        ''' <summary>
        ''' A shipment header that owns its lines in Bd. Because Bd is a reference type, copying an
        ''' IssueHeader value copies only the reference, so both copies share one list. Bd is
        ''' Nothing until Initialize runs.
        ''' </summary>
        Public DATA_NO As Integer        'データＮｏ
        Public DEN_YMD As String        '伝票日付
        Public DEN_NO As Integer        '伝票Ｎｏ
        Public SYUSOUKO_CD As String        '出荷倉庫コード
        Public Bd As List(Of IssueDetail)
        Public NeedKousinFl As Boolean
        Sub Initialize()
            Me.DATA_NO = 0        'データＮｏ
            Me.DEN_YMD = ""        '伝票日付
            Me.DEN_NO = 0        '伝票Ｎｏ
            Me.SYUSOUKO_CD = ""        '出荷倉庫コード
            ' Initialize always replaces Bd with a new empty list, dropping any lines the header
            ' held before.
            Me.Bd = New List(Of IssueDetail)
            Me.Bd.Clear()
            Me.NeedKousinFl = False
        End Sub
    End Structure

    '売上取得用(切断以降）
    Private Structure typUriBd
        ''' <summary>
        ''' A sales line with cost fields: GENTANKA, GENKA, the split GEN_ZEIOFF and GEN_ZEI,
        ''' per-quantity and per-weight unit costs, and _Old copies of GENTANKA and GENKA. ZEIRIT is
        ''' stored as an Integer.
        ''' </summary>
        Public MEI_SEQ As Integer      '           明細SEQ
        Public LINE_NO As Integer      '           行NO
        Public DENKU_CD As String    '           伝区
        Public SOUKO_CD As String    '           倉庫ｺｰﾄﾞ
        Public HIN_CD As String      '           品名ｺｰﾄﾞ
        Public ZEIRIT As Integer      '           税率
        Public INSU As Decimal      '           員数
        Public JUR As Decimal      '           重量
        Public G_TANKA_KBN As String    '           原単価区分
        Public GENTANKA As Decimal      '           原単価
        Public GENKA As Decimal      '           原価
        Public GEN_ZEIOFF As Decimal      '           原価（税抜）
        Public GEN_ZEI As Decimal      '           原価消費税額
        Public SUR_GENTANKA_ZEIOFF As Decimal    '           数量原単価
        Public JUR_GENTANKA_ZEIOFF As Decimal    '           重量原単価
        Public LOT_RENBAN As Integer      '           ロット連番
        Public Hin_GENKA_HOU As FKDef.genmGenkaHou
        Public GENTANKA_Old As Decimal      '           原単価
        Public GENKA_Old As Decimal
        Public NeedKousinFl As Boolean

        ''' <summary>
        ''' Resets every field to empty, zero, StandardCost or False, so a reused line carries no
        ''' values from a previous document.
        ''' </summary>
        Sub Initialize()
            Me.MEI_SEQ = 0      '           明細SEQ
            Me.LINE_NO = 0      '           行NO
            Me.DENKU_CD = ""    '           伝区
            Me.SOUKO_CD = ""    '           倉庫ｺｰﾄﾞ
            Me.HIN_CD = ""      '           品名ｺｰﾄﾞ
            Me.ZEIRIT = 0      '           税率
            Me.INSU = 0      '           員数
            Me.JUR = 0      '           重量
            Me.G_TANKA_KBN = ""    '           原単価区分
            Me.GENTANKA = 0      '           原単価
            Me.GENKA = 0      '           原価
            Me.GEN_ZEIOFF = 0      '           原価（税抜）
            Me.GEN_ZEI = 0      '           原価消費税額
            Me.SUR_GENTANKA_ZEIOFF = 0    '           数量原単価
            Me.JUR_GENTANKA_ZEIOFF = 0    '           重量原単価
            Me.LOT_RENBAN = 0      '           ロット連番

            Me.Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost

            Me.GENTANKA_Old = 0      '           原単価
            Me.GENKA_Old = 0
            Me.NeedKousinFl = False

        End Sub
    End Structure

    '売上取得用（切断以降）
    Private Structure typUriHd
        ''' <summary>
        ''' A sales header holding the tax processing and tax rounding settings (TAX_PROC_FL,
        ''' TAX_HSU_FL) and its lines in Bd. As with IssueHeader, copies share the Bd list.
        ''' </summary>
        Public DATA_NO As Integer      'データＮｏ
        Public DEN_YMD As String      '伝票日付
        Public DEN_NO As Integer      '伝票Ｎｏ
        Public TOKSK_CD As String    '当社請求先
        Public TAX_PROC_FL As FKDef.genmTaxProcFl '税処理区分
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl   '税端数区分
        Public Bd As List(Of typUriBd)
        Public NeedKousinFl As Boolean

        ''' <summary>
        ''' Defaults the tax settings to SeiqSoto and Down, and always gives Bd a new empty list.
        ''' </summary>
        Sub Initialize()
            Me.DATA_NO = 0      'データＮｏ
            Me.DEN_YMD = ""      '伝票日付
            Me.DEN_NO = 0      '伝票Ｎｏ
            Me.TOKSK_CD = ""    '当社請求先 
            Me.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            Me.TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            Me.Bd = New List(Of typUriBd)
            Me.Bd.Clear()
            Me.NeedKousinFl = False
        End Sub
    End Structure

    '製品商品Ⅱ
    Partial Private Structure PrdDetail

    End Structure

End Module
