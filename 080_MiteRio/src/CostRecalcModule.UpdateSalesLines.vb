' Moves recalculated cost figures into the database through hand-built SQL batches run on the
' shared connection gcnnMain, all scoped to the company code in gstrKaiCd. Update_WF10_RUIKEI
' applies signed amounts to WF10_RUIKEI, and InsertWk fills WF10_CALC_GENKA from in-memory
' records. The three Update*_and_R31 methods then read WF10_CALC_GENKA, so it must be populated
' first. Each one handles the work rows of one DEN_BNR_CD value ('5', '7' or 'A'), stamps header
' dates, copies cost fields into body rows and recomputes the matching R31_SOUKO_HIN rows. Every
' method returns 0 on success, or -255 with PO_ErrMsg set.
Imports System.Text

Partial Module CostRecalcModule

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     原価保存   (売上伝票の原価適化処理)  </summary>
    ''' <param name="PI_LisWK_RUI">    (IN) update用のワーク</param>
    ''' <param name="PO_ErrMsg">       (OUT)エラーメッセージ</param>
    ''' <returns>      0 :正常  0以外：失敗</returns>
    ''' --------------------------------------------------------------------------------
    Private Function Update_WF10_RUIKEI(ByVal PI_LisWK_RUI As List(Of CostRecalcModule.typInfoRuiZeioff) _
                                         , ByRef PO_ErrMsg As String) As Integer


        Dim strSQL As New StringBuilder
        ' Starts as the failure code and becomes 0 only after the batch runs without error, so an
        ' early exit or an exception returns -255.
        Dim Ret As Integer = -255
        Dim rec As New CostRecalcModule.typInfoRuiZeioff

        Try


            PO_ErrMsg = ""

            strSQL.Length = 0

            ' Adds one UPDATE per record to a single batch, so the database is called once no
            ' matter how many records there are.
            For i As Integer = 0 To PI_LisWK_RUI.Count - 1
                rec = PI_LisWK_RUI(i)

                ' The new value is the record's amount times the row's own FUGOU column. For
                ' example, ZEIOFF 1200 on a row whose FUGOU is -1 stores -1200. Rows are matched
                ' on DEN_BNR_CD, DATA_NO, MEI_SEQ and DENKU_CD together, and the two code values
                ' go through EscapeSqlLiteral.
                strSQL.AppendLine("UPDATE WF10_RUIKEI SET ZEIOFF = " & rec.ZEIOFF & " * FUGOU WHERE DEN_BNR_CD ='" & EscapeSqlLiteral(rec.DEN_BNR_CD) & "' AND DATA_NO =" & rec.DATA_NO & " AND MEI_SEQ =" & rec.MEI_SEQ & " AND DENKU_CD ='" & EscapeSqlLiteral(rec.DENKU_CD) & "' ; ")

            Next

            ' The whole batch is one call, so a failure gives one message that does not say which
            ' record caused it.
            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "原価再計算用のワークの更新に失敗しました"
                ' Leaving the Try here skips the assignment of 0, so the caller gets -255 together
                ' with the message set above.
                Exit Try
            End If

            Ret = 0
        Catch ex As Exception
            ' Frame 0 of a stack trace built inside this method is this method itself, so the
            ' message ends with the module type and this function's name after the exception text.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + sf.GetMethod().ReflectedType.ToString() + vbNewLine + sf.GetMethod().Name
        End Try

        Return Ret

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     原価保存   (売上伝票の原価適化処理)  </summary>
    ''' <param name="PI_LstInsertWk">  (IN) insert用のワーク</param>
    ''' <param name="PO_ErrMsg">       (OUT)エラーメッセージ</param>
    ''' <returns>      0 :正常  0以外：失敗</returns>
    ''' --------------------------------------------------------------------------------
    Private Function InsertWk(ByVal PI_LstInsertWk As List(Of CostRecalcModule.typInsertWk) _
                                         , ByRef PO_ErrMsg As String) As Integer


        Dim strSQL As New StringBuilder
        ' Stays -255 unless the insert batch succeeds.
        Dim Ret As Integer = -255
        Dim rec As New CostRecalcModule.typInsertWk

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0

            ' Each record adds its own INSERT ... VALUES statement to the batch, and the batch is
            ' sent once after the loop.
            For i As Integer = 0 To PI_LstInsertWk.Count - 1

                strSQL.AppendLine(" INSERT INTO WF10_CALC_GENKA (DEN_BNR_CD,DATA_NO,MEI_SEQ,DENKU_CD,INSU,JUR,G_TANKA_KBN,GENTANKA,GENTANKA_SUR,GENTANKA_JUR,GENKA,GEN_ZEIOFF,GEN_ZEI) ")
                strSQL.AppendLine(" VALUES ")

                rec.Initialize()

                rec = PI_LstInsertWk(i)

                ' The values must follow the column list above in the same order. The record's
                ' DEM_BNR_CD field supplies the DEN_BNR_CD column. The three text fields are
                ' quoted and escaped, and the numeric fields are joined into the SQL text as their
                ' string form.
                strSQL.AppendLine(" ('" & EscapeSqlLiteral(rec.DEM_BNR_CD) & "'," & rec.DATA_NO & "," & rec.MEI_SEQ & ",'" & EscapeSqlLiteral(rec.DENKU_CD) & "'," & rec.INSU & "," & rec.JUR & ",'" & EscapeSqlLiteral(rec.G_TANKA_KBN) & "'," & rec.GENTANKA & "," & rec.GENTANKA_SUR & "," & rec.GENTANKA_JUR & "," & rec.GENKA & "," & rec.GEN_ZEIOFF & "," & rec.GEN_ZEI & ") ")

            Next

            ' One failed call rejects the whole batch from this method's point of view, with no
            ' indication of which row failed.
            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "原価再計算用のワークの追加に失敗しました"
                Exit Try
            End If

            ' Reached only when RunSql returned zero or more.
            Ret = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + sf.GetMethod().ReflectedType.ToString() + vbNewLine + sf.GetMethod().Name
        End Try

        Return Ret

    End Function

    ''' <summary>
    ''' 売上の実績単価を更新  
    ''' </summary>
    Private Function UpdateUriBd_and_R31(ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder
        ' Any of the three statements failing, or any exception, leaves this at -255.
        Dim Ret As Integer = -255

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0
            ' First of three separate statements. Each one runs on its own, and this method does
            ' nothing to undo an earlier statement when a later one fails.
            strSQL.AppendLine("　UPDATE D11_URI_HD SET ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "', ")
            strSQL.AppendLine("　CHG_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")
            strSQL.AppendLine("　FROM D11_URI_HD AS HD ")
            strSQL.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            ' Only sales work rows ('5') take part. Because the header is matched on DATA_NO
            ' alone, a header with several work lines still receives the same two date values.
            strSQL.AppendLine("　WK.DEN_BNR_CD ='5' AND ")
            strSQL.AppendLine("　WK.DATA_NO =HD.DATA_NO AND ")
            strSQL.AppendLine("　HD.KAISYA_CD='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "売上ﾍｯﾀﾞの更新に失敗しました"
                Exit Try
            End If


            strSQL.Length = 0

            ' Copies each work row's unit costs and cost amounts into the sales body line with the
            ' same DATA_NO and MEI_SEQ, and stamps the same dates.
            strSQL.AppendLine("　UPDATE D12_URI_BD SET ")
            strSQL.AppendLine("　GENTANKA=WK.GENTANKA, ")
            strSQL.AppendLine("　SUR_GENTANKA_ZEIOFF = WK.GENTANKA_SUR, ")
            strSQL.AppendLine("　JUR_GENTANKA_ZEIOFF = WK.GENTANKA_JUR, ")
            strSQL.AppendLine("　GENKA=WK.GENKA, ")
            strSQL.AppendLine("　GEN_ZEIOFF=WK.GEN_ZEIOFF, ")
            strSQL.AppendLine("　GEN_ZEI=WK.GEN_ZEI, ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "', ")
            strSQL.AppendLine("　CHG_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")

            strSQL.AppendLine("　FROM D12_URI_BD AS BD ")
            strSQL.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            strSQL.AppendLine("　WK.DEN_BNR_CD ='5' AND ")
            strSQL.AppendLine("　WK.DATA_NO =BD.DATA_NO AND ")
            strSQL.AppendLine("　WK.MEI_SEQ=BD.MEI_SEQ AND ")
            strSQL.AppendLine("　BD.KAISYA_CD='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "売上ﾎﾞﾃﾞｨの更新に失敗しました"
                Exit Try
            End If


            strSQL.Length = 0

            ' Recomputes R31_SOUKO_HIN for sales lines from the derived table S1, which is built
            ' from the work rows joined to C06_DENKU for the sign factors.
            strSQL.AppendLine("　UPDATE R31_SOUKO_HIN SET ")
            strSQL.AppendLine("　ZEIOFF = S1.ZEIOFF, ")
            strSQL.AppendLine("　CALC_SUR_GENTANKA = S1.SUR_GENTANKA, ")
            strSQL.AppendLine("　CALC_JUR_GENTANKA = S1.JUR_GENTANKA, ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")
            strSQL.AppendLine("　 ")
            strSQL.AppendLine("　FROM R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine("　INNER JOIN  ")
            strSQL.AppendLine("　( ")
            strSQL.AppendLine("　SELECT ")
            strSQL.AppendLine("　WK.DATA_NO, ")
            strSQL.AppendLine("　WK.MEI_SEQ, ")
            ' When G_TANKA_KBN is 'K', the amount is JUR times GENTANKA; otherwise it is INSU
            ' times GENTANKA. Either falls back to GEN_ZEIOFF when the quantity or unit cost is 0,
            ' and both are multiplied by SUR_FUGO and ZAIK_FUGO. For example, K with JUR 10,
            ' GENTANKA 150 and signs 1 and -1 gives -1500.
            strSQL.AppendLine("　CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            strSQL.AppendLine("　   CASE WHEN ((WK.JUR=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.JUR * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            strSQL.AppendLine("　ELSE ")
            strSQL.AppendLine("　   CASE WHEN ((WK.INSU=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.INSU * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            strSQL.AppendLine("　END AS ZEIOFF,  ")

            ' With 'P', the SUR unit cost is GENTANKA itself; otherwise it is GEN_ZEIOFF divided
            ' by INSU, or 0 when INSU is 0. For example, GEN_ZEIOFF 1500 and INSU 3 give 500.
            strSQL.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'P' THEN ")
            strSQL.AppendLine("     WK.GENTANKA ")
            strSQL.AppendLine("  ELSE  ")
            strSQL.AppendLine("     CASE  WHEN  WK.INSU <> 0 THEN WK.GEN_ZEIOFF / WK.INSU ELSE 0 END  ")
            strSQL.AppendLine("  END AS SUR_GENTANKA, ")

            ' Mirrors the SUR column with 'K' and JUR in place of 'P' and INSU, with the same
            ' guard against dividing by 0.
            strSQL.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            strSQL.AppendLine("     WK.GENTANKA ")
            strSQL.AppendLine("  ELSE  ")
            strSQL.AppendLine("     CASE  WHEN  WK.JUR <> 0 THEN WK.GEN_ZEIOFF / WK.JUR ELSE 0 END  ")
            strSQL.AppendLine("  END AS JUR_GENTANKA ")

            strSQL.AppendLine("　FROM WF10_CALC_GENKA AS WK ")
            ' Because this is a left join, a work row with no matching C06_DENKU row gets NULL
            ' sign factors, and any ZEIOFF product that uses them comes out NULL.
            strSQL.AppendLine("　LEFT JOIN C06_DENKU AS C06 ON ")
            strSQL.AppendLine("　C06.DENKU_CD = WK.DENKU_CD AND ")
            strSQL.AppendLine("　C06.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")
            strSQL.AppendLine("  WHERE WK.DEN_BNR_CD ='5'　 ")
            strSQL.AppendLine("　) AS S1 ON ")
            ' Rows are matched on DATA_NO and MEI_SEQ only, within sales rows of the current
            ' company.
            strSQL.AppendLine("　R31.DEN_BNR_CD ='5' AND ")
            strSQL.AppendLine("　S1.DATA_NO = R31.DATA_NO AND ")
            strSQL.AppendLine("　S1.MEI_SEQ = R31.MEI_SEQ AND ")
            strSQL.AppendLine("　R31.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")
            strSQL.AppendLine("　WHERE  ")
            strSQL.AppendLine("　R31.DEN_BNR_CD='5' AND R31.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "倉庫商品累計の更新に失敗しました（売上）"
                Exit Try
            End If

            Ret = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + sf.GetMethod().ReflectedType.ToString() + vbNewLine + sf.GetMethod().Name
        End Try

        Return Ret

    End Function

    ''' <summary>
    ''' 入出庫の実績単価を更新  
    ''' </summary>
    Private Function UpdateNskBd_and_R31(ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder
        ' Same failure convention as the sales routine: -255 unless all three statements succeed.
        Dim Ret As Integer = -255

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("　UPDATE D41_NYUSYU_HD SET ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "', ")
            strSQL.AppendLine("　CHG_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")
            strSQL.AppendLine("　FROM D41_NYUSYU_HD AS HD ")
            strSQL.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            ' Limits the header date stamp to inventory movement headers that have work rows with
            ' DEN_BNR_CD '7'.
            strSQL.AppendLine("　WK.DEN_BNR_CD ='7' AND ")
            strSQL.AppendLine("　WK.DATA_NO =HD.DATA_NO AND ")
            strSQL.AppendLine("　HD.KAISYA_CD='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "入出庫ﾍｯﾀﾞの更新に失敗しました"
                Exit Try
            End If


            strSQL.Length = 0

            ' The body's KIN and ZEIOFF both take GEN_ZEIOFF, and its three unit-cost columns take
            ' the work row's three unit costs.
            strSQL.AppendLine("　UPDATE D42_NYUSYU_BD SET ")
            strSQL.AppendLine("　TANKA=WK.GENTANKA, ")
            strSQL.AppendLine("　SUR_TANKA_ZEIOFF=WK.GENTANKA_SUR, ")
            strSQL.AppendLine("　JUR_TANKA_ZEIOFF=WK.GENTANKA_JUR, ")
            strSQL.AppendLine("　KIN=WK.GEN_ZEIOFF, ")
            strSQL.AppendLine("　ZEIOFF=WK.GEN_ZEIOFF, ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "', ")
            strSQL.AppendLine("　CHG_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")

            strSQL.AppendLine("　FROM D42_NYUSYU_BD AS BD ")
            strSQL.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            strSQL.AppendLine("　WK.DEN_BNR_CD ='7' AND ")
            strSQL.AppendLine("　WK.DATA_NO =BD.DATA_NO AND ")
            strSQL.AppendLine("　WK.MEI_SEQ=BD.MEI_SEQ AND ")
            strSQL.AppendLine("　BD.KAISYA_CD='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "入出庫ﾎﾞﾃﾞｨの更新に失敗しました"
                Exit Try
            End If


            strSQL.Length = 0

            strSQL.AppendLine("　UPDATE R31_SOUKO_HIN SET ")
            ' Unlike the sales and production versions, the sign factors are applied here, outside
            ' the derived table. They come from the C06_DENKU row joined on R31's own DENKU_CD
            ' further down.
            strSQL.AppendLine("　ZEIOFF = S1.ZEIOFF * C06.SUR_FUGO * C06.ZAIK_FUGO, ")
            strSQL.AppendLine("　CALC_SUR_GENTANKA = S1.SUR_GENTANKA, ")
            strSQL.AppendLine("　CALC_JUR_GENTANKA = S1.JUR_GENTANKA, ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")

            strSQL.AppendLine("　FROM R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine("　INNER JOIN  ")
            strSQL.AppendLine("　( ")
            strSQL.AppendLine("　SELECT ")
            strSQL.AppendLine("　WK.DATA_NO, ")
            strSQL.AppendLine("　WK.MEI_SEQ, ")
            strSQL.AppendLine("　CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            ' Same K/INSU choice and zero fallback as the sales version, but unsigned, because the
            ' sign is applied in the SET clause.
            strSQL.AppendLine("　   CASE WHEN ((WK.JUR=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF ELSE (WK.JUR * WK.GENTANKA) END ")
            strSQL.AppendLine("　ELSE ")
            strSQL.AppendLine("　   CASE WHEN ((WK.INSU=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF ELSE (WK.INSU * WK.GENTANKA) END ")
            strSQL.AppendLine("　END AS ZEIOFF,  ")

            strSQL.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'P' THEN ")
            strSQL.AppendLine("     WK.GENTANKA ")
            strSQL.AppendLine("  ELSE  ")
            strSQL.AppendLine("     CASE  WHEN  WK.INSU <> 0 THEN WK.GEN_ZEIOFF / WK.INSU ELSE 0 END  ")
            strSQL.AppendLine("  END AS SUR_GENTANKA, ")

            strSQL.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            strSQL.AppendLine("     WK.GENTANKA ")
            strSQL.AppendLine("  ELSE  ")
            strSQL.AppendLine("     CASE  WHEN  WK.JUR <> 0 THEN WK.GEN_ZEIOFF / WK.JUR ELSE 0 END  ")
            strSQL.AppendLine("  END AS JUR_GENTANKA ")

            strSQL.AppendLine("　FROM WF10_CALC_GENKA AS WK ")
            strSQL.AppendLine("　LEFT JOIN C06_DENKU AS C06 ON ")
            strSQL.AppendLine("　C06.DENKU_CD = WK.DENKU_CD AND ")
            strSQL.AppendLine("　C06.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")
            strSQL.AppendLine("  WHERE WK.DEN_BNR_CD ='7'　 ")
            strSQL.AppendLine("　) AS S1 ON ")
            strSQL.AppendLine("　R31.DEN_BNR_CD ='7' AND ")
            strSQL.AppendLine("　S1.DATA_NO = R31.DATA_NO AND ")
            strSQL.AppendLine("　S1.MEI_SEQ = R31.MEI_SEQ AND ")
            strSQL.AppendLine("　R31.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")
            ' This second join reads C06_DENKU by the R31 row's DENKU_CD. If no row matches, the
            ' sign factors are NULL and so is the stored ZEIOFF.
            strSQL.AppendLine("　LEFT JOIN C06_DENKU AS C06 ON  ")
            strSQL.AppendLine("　C06.DENKU_CD=R31.DENKU_CD AND  ")
            strSQL.AppendLine("　C06.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")
            strSQL.AppendLine("　WHERE  ")
            strSQL.AppendLine("　R31.DEN_BNR_CD='7' AND R31.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "倉庫商品累計の更新に失敗しました（入出庫）"
                Exit Try
            End If
            Ret = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + sf.GetMethod().ReflectedType.ToString() + vbNewLine + sf.GetMethod().Name
        End Try

        Return Ret

    End Function


    ''' <summary>
    ''' 生産の実績単価を更新  
    ''' </summary>
    Private Function UpdatePrdBd_and_R31(ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder
        Dim Ret As Integer = -255

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0
            ' Stamps dates on production headers ('A') that have work rows.
            strSQL.AppendLine("　UPDATE D61_PRD_HD SET ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "', ")
            strSQL.AppendLine("　CHG_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")
            strSQL.AppendLine("　FROM D61_PRD_HD AS HD ")
            strSQL.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            strSQL.AppendLine("　WK.DEN_BNR_CD ='A' AND ")
            strSQL.AppendLine("　WK.DATA_NO =HD.DATA_NO AND ")
            strSQL.AppendLine("　HD.KAISYA_CD='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "生産ﾍｯﾀﾞの更新に失敗しました"
                Exit Try
            End If

            strSQL.Length = 0

            ' A production body line has three cost pairs, and each is filled only from the work
            ' row with a particular DENKU_CD. This statement fills Z_TANKA and Z_KIN from the
            ' 'A11' row.
            strSQL.AppendLine("　UPDATE D62_PRD_BD SET ")
            strSQL.AppendLine("　Z_TANKA=WK.GENTANKA, ")
            strSQL.AppendLine("　Z_KIN=WK.GEN_ZEIOFF, ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "', ")
            strSQL.AppendLine("　CHG_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")

            strSQL.AppendLine("　FROM D62_PRD_BD AS BD ")
            strSQL.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            strSQL.AppendLine("　WK.DEN_BNR_CD ='A' AND ")
            strSQL.AppendLine("　WK.DATA_NO =BD.DATA_NO AND ")
            strSQL.AppendLine("　WK.MEI_SEQ=BD.MEI_SEQ AND ")
            strSQL.AppendLine("　WK.DENKU_CD = 'A11' AND ")
            strSQL.AppendLine("　BD.KAISYA_CD='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "生産ﾎﾞﾃﾞｨの更新に失敗しました"
                Exit Try
            End If

            strSQL.Length = 0

            ' Fills the K_ pair from the work row whose DENKU_CD is 'A10'. A line with no 'A10'
            ' work row keeps its current K_ values.
            strSQL.AppendLine("　UPDATE D62_PRD_BD SET ")
            strSQL.AppendLine("　K_TANKA=WK.GENTANKA, ")
            strSQL.AppendLine("　K_KIN=WK.GEN_ZEIOFF, ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "', ")
            strSQL.AppendLine("　CHG_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")

            strSQL.AppendLine("　FROM D62_PRD_BD AS BD ")
            strSQL.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            strSQL.AppendLine("　WK.DEN_BNR_CD ='A' AND ")
            strSQL.AppendLine("　WK.DATA_NO =BD.DATA_NO AND ")
            strSQL.AppendLine("　WK.MEI_SEQ=BD.MEI_SEQ AND ")
            strSQL.AppendLine("　WK.DENKU_CD = 'A10' AND ")
            strSQL.AppendLine("　BD.KAISYA_CD='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "生産ﾎﾞﾃﾞｨの更新に失敗しました"
                Exit Try
            End If

            strSQL.Length = 0

            ' Fills the N_ pair from the work row whose DENKU_CD is 'A12'.
            strSQL.AppendLine("　UPDATE D62_PRD_BD SET ")
            strSQL.AppendLine("　N_TANKA=WK.GENTANKA, ")
            strSQL.AppendLine("　N_KIN=WK.GEN_ZEIOFF, ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "', ")
            strSQL.AppendLine("　CHG_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")

            strSQL.AppendLine("　FROM D62_PRD_BD AS BD ")
            strSQL.AppendLine("　INNER JOIN WF10_CALC_GENKA AS WK ON ")
            strSQL.AppendLine("　WK.DEN_BNR_CD ='A' AND ")
            strSQL.AppendLine("　WK.DATA_NO =BD.DATA_NO AND ")
            strSQL.AppendLine("　WK.MEI_SEQ=BD.MEI_SEQ AND ")
            strSQL.AppendLine("　WK.DENKU_CD = 'A12' AND ")
            strSQL.AppendLine("　BD.KAISYA_CD='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            ' All three body statements use the same message, so a failure here does not say which
            ' cost pair failed.
            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "生産ﾎﾞﾃﾞｨの更新に失敗しました"
                Exit Try
            End If

            strSQL.Length = 0

            strSQL.AppendLine("　UPDATE R31_SOUKO_HIN SET ")
            strSQL.AppendLine("　ZEIOFF = S1.ZEIOFF, ")
            strSQL.AppendLine("　CALC_SUR_GENTANKA = S1.SUR_GENTANKA, ")
            strSQL.AppendLine("　CALC_JUR_GENTANKA = S1.JUR_GENTANKA, ")
            strSQL.AppendLine("　MNT_YMD ='" & EscapeSqlLiteral(PI_MntYmd) & "' ")

            strSQL.AppendLine("　FROM R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine("　INNER JOIN  ")
            strSQL.AppendLine("　( ")
            strSQL.AppendLine("　SELECT ")
            strSQL.AppendLine("　WK.DATA_NO, ")
            strSQL.AppendLine("　WK.MEI_SEQ, ")
            strSQL.AppendLine("　WK.DENKU_CD, ")
            ' The amount rule is the same as for sales: chosen by 'K', falling back to GEN_ZEIOFF
            ' on a zero quantity or unit cost, and signed by SUR_FUGO and ZAIK_FUGO from the work
            ' row's DENKU_CD.
            strSQL.AppendLine("　CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            strSQL.AppendLine("　   CASE WHEN ((WK.JUR=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.JUR * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            strSQL.AppendLine("　ELSE ")
            strSQL.AppendLine("　   CASE WHEN ((WK.INSU=0) OR (WK.GENTANKA=0)) THEN WK.GEN_ZEIOFF  * C06.SUR_FUGO * C06.ZAIK_FUGO ELSE (WK.INSU * WK.GENTANKA) * C06.SUR_FUGO * C06.ZAIK_FUGO END ")
            strSQL.AppendLine("　END AS ZEIOFF,  ")

            strSQL.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'P' THEN ")
            strSQL.AppendLine("     WK.GENTANKA ")
            strSQL.AppendLine("  ELSE  ")
            strSQL.AppendLine("     CASE  WHEN  WK.INSU <> 0 THEN WK.GEN_ZEIOFF / WK.INSU ELSE 0 END  ")
            strSQL.AppendLine("  END AS SUR_GENTANKA, ")

            strSQL.AppendLine("  CASE WK.G_TANKA_KBN WHEN 'K' THEN ")
            strSQL.AppendLine("     WK.GENTANKA ")
            strSQL.AppendLine("  ELSE  ")
            strSQL.AppendLine("     CASE  WHEN  WK.JUR <> 0 THEN WK.GEN_ZEIOFF / WK.JUR ELSE 0 END  ")
            strSQL.AppendLine("  END AS JUR_GENTANKA ")

            strSQL.AppendLine("　FROM WF10_CALC_GENKA AS WK ")
            strSQL.AppendLine("　LEFT JOIN C06_DENKU AS C06 ON ")
            strSQL.AppendLine("　C06.DENKU_CD = WK.DENKU_CD AND ")
            strSQL.AppendLine("　C06.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")
            strSQL.AppendLine("  WHERE WK.DEN_BNR_CD ='A'　 ")
            strSQL.AppendLine("　) AS S1 ON ")
            strSQL.AppendLine("　R31.DEN_BNR_CD ='A' AND ")
            strSQL.AppendLine("　S1.DATA_NO = R31.DATA_NO AND ")
            strSQL.AppendLine("　S1.MEI_SEQ = R31.MEI_SEQ AND ")
            ' DENKU_CD is part of the match here because one production line can have several 'A'
            ' work rows, one per DENKU_CD. Without it, each R31 row would join every one of that
            ' line's rows.
            strSQL.AppendLine("　S1.DENKU_CD = R31.DENKU_CD AND ")
            strSQL.AppendLine("　R31.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")
            strSQL.AppendLine("　 ")
            strSQL.AppendLine("　WHERE  ")
            ' Repeats the company and 'A' filter as the WHERE clause, so only production rows of
            ' the current company are updated.
            strSQL.AppendLine("　R31.DEN_BNR_CD='A' AND R31.KAISYA_CD ='" & EscapeSqlLiteral(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "倉庫商品累計の更新に失敗しました（生産）"
                Exit Try
            End If

            Ret = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + sf.GetMethod().ReflectedType.ToString() + vbNewLine + sf.GetMethod().Name
        End Try

        Return Ret

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープ
    ''' </summary>
    Private Function EscapeSqlLiteral(ByVal value As String) As String
        ' Doubles every single quote so the value can sit inside a quoted SQL literal. For
        ' example, AB'C becomes AB''C, which SQL reads back as AB'C.
        Return Replace(value, "'", "''")
    End Function


End Module
