' Builds the SQL for the cut-slip search and turns the grid selection into the lookup result.
' MakeSqlRead reads the form's filter fields and writes one SELECT into PO_Sql. It queries D63_CUT
' alone, or, when log data is included, joins it with a matching query over DR63_CUT_LOG through
' UNION ALL under one outer TOP and ORDER BY. The rows the caller loads into m_ds.Tables(0) back
' spd1_Main. SelectData maps the chosen grid rows back to those DataRows by index, copies them
' into CutLookup.m_SansyoInfo.SelLst through CutLookup.SetToStruct, and closes the form once
' something has been chosen.
Imports FarPoint.Win.Spread.Model

Partial Public Class CutSlipSearchForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 0 and the finished statement in PO_Sql on success. On any exception it returns -255,
    ''' leaves PO_Sql as an empty or partial string, and puts the message plus the class and method
    ''' name in PO_ErrMsg. The caller should check the return value before running PO_Sql.
    ''' </summary>
    Private Function MakeSqlRead(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer

        Dim oSb As Text.StringBuilder = New Text.StringBuilder()
        ' Stays -255 unless every step of the build finishes; only the last line of the Try sets
        ' it to 0.
        Dim rtn As Integer = -255
        Dim strSql_Main As String = ""
        Dim strTempJYOKEN As String = ""
        Dim strTempLog As String = ""

        Try
            PO_Sql = ""
            PO_ErrMsg = ""
            ' The single StringBuilder is reset before each stage: first the filter conditions,
            ' then the live query, then the log query, then the final statement. Each stage's text
            ' is saved to a string before the next reset.
            oSb.Length = 0
            ' Add WHERE clause logic using StringBuilder

            If txtDenNo_Fr.Text <> "" Then
                ' CInt throws on text that is not an integer, such as "12a". The Catch then turns
                ' this into PO_ErrMsg and a -255 return instead of a malformed query. Every
                ' condition ends in " AND " so the next one, or the company filter, can follow it.
                oSb.AppendLine(" D63.DEN_NO >= " & CInt(txtDenNo_Fr.Text) & " AND ")
            End If
            If txtDenNo_To.Text <> "" Then
                oSb.AppendLine(" D63.DEN_NO <= " & CInt(txtDenNo_To.Text) & " AND ")
            End If
            If Trim(txtDenYmd_Fr.Text) <> "" Then
                oSb.AppendLine(" D63.DEN_YMD >= '" & txtDenYmd_Fr.Text.Replace("'", "''") & "' AND ")
            End If
            If Trim(txtDenYmd_To.Text) <> "" Then
                oSb.AppendLine(" D63.DEN_YMD <= '" & txtDenYmd_To.Text.Replace("'", "''") & "' AND ")
            End If
            If txtJyuNo_Fr.Text <> "" Then
                oSb.AppendLine(" LTRIM(RTRIM(D63.JYU_NO)) >= '" & txtJyuNo_Fr.Text.Trim.Replace("'", "''") & "' AND ")
            End If
            If txtJyuNo_To.Text <> "" Then
                ' A blank JYU_NO compares lower than any non-empty upper bound, so without this
                ' line slips with no order number would match every "to" value.
                oSb.AppendLine("LTRIM(RTRIM(D63.JYU_NO)) <> '' AND ")
                oSb.AppendLine(" LTRIM(RTRIM(D63.JYU_NO)) <= '" & txtJyuNo_To.Text.Trim.Replace("'", "''") & "' AND ")
            End If
            If Trim(txtJyuYmd_Fr.Text) <> "" Then
                ' The order date comes from the joined D06 header. Because the join is a LEFT
                ' JOIN, a NULL D06.DEN_YMD fails this comparison, so slips with no order header
                ' drop out whenever an order-date bound is set.
                oSb.AppendLine(" D06.DEN_YMD >= '" & txtJyuYmd_Fr.Text.Replace("'", "''") & "' AND ")
            End If
            If Trim(txtJyuYmd_To.Text) <> "" Then
                oSb.AppendLine(" D06.DEN_YMD <= '" & txtJyuYmd_To.Text.Replace("'", "''") & "' AND ")
            End If
            If cboJigyou.SelectedIndex > 0 Then
                ' The business-unit code comes from the combo item's Tag. Index 0 is the
                ' unfiltered entry, so only later items add a condition. The code is reached
                ' through the staff member's section (TN1 to BK to JG).
                oSb.AppendLine(" JG.JIGYOU_CD = '" & Trim(cboJigyou.SelectedItem.Tag) & "' AND ")
            End If
            If Trim(txtTanCd.Text) <> "" Then
                oSb.AppendLine(" D63.TAN_CD = '" & Trim(txtTanCd.Text).Replace("'", "''") & "' AND ")
            End If
            If Trim(txtHinCd.Text) <> "" Then
                oSb.AppendLine(" D63.HIN_CD = '" & Trim(txtHinCd.Text).Replace("'", "''") & "' AND ")
            End If
            If Trim(txtTokskCd.Text) <> "" Then
                oSb.AppendLine(" D06.TOKSK_CD = '" & Trim(txtTokskCd.Text).Replace("'", "''") & "' AND ")
            End If
            If Trim(txtBikou_Like.Text) <> "" Then
                ' Applying LOWER to both the column and the pattern gives a case-insensitive
                ' "contains" match whatever the column collation is. The N prefix keeps the
                ' pattern as a Unicode literal.
                oSb.AppendLine(" (LOWER(D63.BIKOU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(txtBikou_Like.Text), False) & "%')) AND ")
            End If
            If Trim(txtInpmanCd.Text) <> "" Then
                oSb.AppendLine(" D63.INPMAN = '" & Trim(txtInpmanCd.Text).Replace("'", "''") & "' AND ")
            End If

            If Trim(txtSunpou1_Fr.Text) <> "" Then
                ' Size bounds are compared as quoted strings. The result follows the column's
                ' type: a numeric column converts the literal, while a character column compares
                ' it text-wise.
                oSb.AppendLine(" D63.SUNPOU_1 >='" & txtSunpou1_Fr.Text.Replace("'", "''") & "'  AND ")
            End If
            If Trim(txtSunpou1_To.Text) <> "" Then
                oSb.AppendLine(" D63.SUNPOU_1 <='" & txtSunpou1_To.Text.Replace("'", "''") & "'  AND ")
            End If

            If Trim(txtSunpou2_Fr.Text) <> "" Then
                oSb.AppendLine(" D63.SUNPOU_2 >='" & txtSunpou2_Fr.Text.Replace("'", "''") & "'  AND ")
            End If
            If Trim(txtSunpou2_To.Text) <> "" Then
                oSb.AppendLine(" D63.SUNPOU_2 <='" & txtSunpou2_To.Text.Replace("'", "''") & "'  AND ")
            End If

            If Trim(txtSunpou3_Fr.Text) <> "" Then
                oSb.AppendLine(" D63.SUNPOU_3 >='" & txtSunpou3_Fr.Text.Replace("'", "''") & "'  AND ")
            End If
            If Trim(txtSunpou3_To.Text) <> "" Then
                oSb.AppendLine(" D63.SUNPOU_3 <='" & txtSunpou3_To.Text.Replace("'", "''") & "'  AND ")
            End If

            If Trim(txtSunpou4_Fr.Text) <> "" Then
                oSb.AppendLine(" D63.SUNPOU_4 >='" & txtSunpou4_Fr.Text.Replace("'", "''") & "'  AND ")
            End If
            If Trim(txtSunpou4_To.Text) <> "" Then
                oSb.AppendLine(" D63.SUNPOU_4 <='" & txtSunpou4_To.Text.Replace("'", "''") & "'  AND ")
            End If

            ' Always appended last, with no trailing AND, so the clause stays valid whether or not
            ' other fields are filled. For example, with only txtTanCd = "001" it reads
            ' "D63.TAN_CD = '001' AND D63.KAISYA_CD = '<company>'".
            oSb.AppendLine(" D63.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Saved for the live query only. The log query builds its own copy against DR63, so
            ' any new filter must be added in both places.
            strTempJYOKEN = oSb.ToString()

            oSb.Length = 0
            If gunyDEN_SEARCH_TOP = 0 OrElse radLogData_Include.Checked = True Then
                ' 0 means no TOP restriction; with the log, TOP goes only on the outer query
                oSb.AppendLine("SELECT DISTINCT ")
            Else
                ' TOP is used here only when the log is excluded, because this query then becomes
                ' the final statement (see the Else branch near the end).
                oSb.AppendLine("SELECT DISTINCT TOP " & gunyDEN_SEARCH_TOP & " ")
            End If

            oSb.AppendLine(" D63.KAISYA_CD, ")
            oSb.AppendLine(" D63.DATA_NO, ")
            oSb.AppendLine(" D63.SETL_YMD, ")
            oSb.AppendLine(" D63.MON_SIMYMD, ")
            oSb.AppendLine(" D63.DEN_NO, ")
            oSb.AppendLine(" D63.TAN_CD, ")
            oSb.AppendLine(" D63.JDATA_NO, ")
            oSb.AppendLine(" D63.JYU_NO, ")
            oSb.AppendLine(" D63.DEN_YMD, ")
            ' Turns an eight-character yyyymmdd value into yyyy/mm/dd for display. The raw DEN_YMD
            ' column is kept as well for sorting and filtering.
            oSb.AppendLine(" (SUBSTRING(D63.DEN_YMD, 1, 4) + '/' + ")
            oSb.AppendLine("  SUBSTRING(D63.DEN_YMD, 5, 2) + '/' + ")
            oSb.AppendLine("  SUBSTRING(D63.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            oSb.AppendLine(" D63.HIN_CD, ")
            oSb.AppendLine(" D63.HIN_NM1, ")
            ' The live rows get LOG_FL 0 and an empty box for display, while log rows carry their
            ' own LOG_FL and a filled box. The outer DISTINCT therefore keeps a live row and a
            ' matching log row as two rows.
            oSb.AppendLine(" 0 AS LOG_FL, ")
            oSb.AppendLine(" '□' AS LOG_FL_Dsp, ")
            oSb.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
            oSb.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM, ")
            ' ISNULL turns the columns of an unmatched LEFT JOIN into empty strings, so the grid
            ' gets no NULLs. The JYU_YMD_Dsp expression just below has no ISNULL and is NULL when
            ' no header matches.
            oSb.AppendLine(" ISNULL(D06.JYU_NO, '') AS JYU_JYU_NO, ")
            oSb.AppendLine(" ISNULL(D06.DEN_YMD, '') AS JYU_DEN_YMD, ")
            oSb.AppendLine(" (SUBSTRING(D06.DEN_YMD, 1, 4) + '/' + ")
            oSb.AppendLine("  SUBSTRING(D06.DEN_YMD, 5, 2) + '/' + ")
            oSb.AppendLine("  SUBSTRING(D06.DEN_YMD, 7, 2)) AS JYU_YMD_Dsp, ")
            oSb.AppendLine(" ISNULL(D06.TOKSK_CD, '') AS TOKSK_CD, ")
            oSb.AppendLine(" ISNULL(D06.TOKSK_NM1, '') AS TOKSK_NM1 ")

            oSb.AppendLine("FROM ")
            oSb.AppendLine(" D63_CUT AS D63 ")

            ' LEFT JOINs keep cut slips that have no order header, staff, section or business-unit
            ' row. Every join also repeats the company code, so lookups never cross companies.
            oSb.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
            oSb.AppendLine(" D06.JDATA_NO = D63.JDATA_NO AND  ")
            oSb.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")

            oSb.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
            oSb.AppendLine(" TN1.TAN_CD = D63.TAN_CD AND ")
            oSb.AppendLine(" TN1.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' BK is not selected. It is joined only so JG can be reached from the staff member's
            ' section for the business-unit filter.
            oSb.AppendLine(" LEFT JOIN M28_BUKA AS BK ON ")
            oSb.AppendLine(" BK.BUKA_CD = TN1.BUKA_CD AND ")
            oSb.AppendLine(" BK.KAISYA_CD = '" & gstrKaiCd & "'  ")

            oSb.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            oSb.AppendLine(" JG.JIGYOU_CD = BK.JIGYOU_CD AND ")
            oSb.AppendLine(" JG.KAISYA_CD = '" & gstrKaiCd & "'  ")

            oSb.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            oSb.AppendLine(" TN2.TAN_CD = D63.INPMAN AND ")
            oSb.AppendLine(" TN2.KAISYA_CD = '" & gstrKaiCd & "'  ")

            ' The saved conditions always end with the company filter, so this WHERE is never
            ' empty.
            oSb.AppendLine("WHERE ")
            oSb.AppendLine(strTempJYOKEN)
            strSql_Main = oSb.ToString()

            'LOGDATA
            If radLogData_Include.Checked = True Then
                oSb.Length = 0
                If gunyDEN_SEARCH_TOP = 0 OrElse radLogData_Include.Checked = True Then
                    ' 0 means no TOP restriction
                    oSb.AppendLine("SELECT DISTINCT ")
                Else
                    oSb.AppendLine("SELECT DISTINCT TOP " & gunyDEN_SEARCH_TOP & " ")
                End If

                oSb.AppendLine(" DR63.KAISYA_CD, ")
                oSb.AppendLine(" DR63.DATA_NO, ")
                oSb.AppendLine(" DR63.SETL_YMD, ")
                oSb.AppendLine(" DR63.MON_SIMYMD, ")
                oSb.AppendLine(" DR63.DEN_NO, ")
                oSb.AppendLine(" DR63.TAN_CD, ")
                oSb.AppendLine(" DR63.JDATA_NO, ")
                oSb.AppendLine(" DR63.JYU_NO, ")
                oSb.AppendLine(" DR63.DEN_YMD, ")
                oSb.AppendLine(" (SUBSTRING(DR63.DEN_YMD, 1, 4) + '/' + ")
                oSb.AppendLine("  SUBSTRING(DR63.DEN_YMD, 5, 2) + '/' + ")
                oSb.AppendLine("  SUBSTRING(DR63.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
                oSb.AppendLine(" DR63.HIN_CD, ")
                oSb.AppendLine(" DR63.HIN_NM1, ")
                oSb.AppendLine(" DR63.LOG_FL, ")
                oSb.AppendLine(" '■' AS LOG_FL_Dsp, ")
                oSb.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
                oSb.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM, ")
                oSb.AppendLine(" ISNULL(D06.JYU_NO, '') AS JYU_JYU_NO, ")
                oSb.AppendLine(" ISNULL(D06.DEN_YMD, '') AS JYU_DEN_YMD, ")
                oSb.AppendLine(" (SUBSTRING(D06.DEN_YMD, 1, 4) + '/' + ")
                oSb.AppendLine("  SUBSTRING(D06.DEN_YMD, 5, 2) + '/' + ")
                oSb.AppendLine("  SUBSTRING(D06.DEN_YMD, 7, 2)) AS JYU_YMD_Dsp, ")
                oSb.AppendLine(" ISNULL(D06.TOKSK_CD, '') AS TOKSK_CD, ")
                oSb.AppendLine(" ISNULL(D06.TOKSK_NM1, '') AS TOKSK_NM1 ")

                oSb.AppendLine("FROM ")
                oSb.AppendLine(" DR63_CUT_LOG AS DR63 ")

                oSb.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
                oSb.AppendLine(" D06.JDATA_NO = DR63.JDATA_NO AND  ")
                oSb.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")

                oSb.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
                oSb.AppendLine(" TN1.TAN_CD = DR63.TAN_CD AND ")
                oSb.AppendLine(" TN1.KAISYA_CD = '" & gstrKaiCd & "' ")

                oSb.AppendLine(" LEFT JOIN M28_BUKA AS BK ON ")
                oSb.AppendLine(" BK.BUKA_CD = TN1.BUKA_CD AND ")
                oSb.AppendLine(" BK.KAISYA_CD = '" & gstrKaiCd & "'  ")

                oSb.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
                oSb.AppendLine(" JG.JIGYOU_CD = BK.JIGYOU_CD AND ")
                oSb.AppendLine(" JG.KAISYA_CD = '" & gstrKaiCd & "'  ")

                oSb.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
                oSb.AppendLine(" TN2.TAN_CD = DR63.INPMAN AND ")
                oSb.AppendLine(" TN2.KAISYA_CD = '" & gstrKaiCd & "'  ")

                oSb.AppendLine("WHERE ")
                ' Same filters as the live query, rewritten against the DR63 alias; order-header
                ' and business-unit filters still use D06 and JG.
                If txtDenNo_Fr.Text <> "" Then
                    oSb.AppendLine(" DR63.DEN_NO >= " & CInt(txtDenNo_Fr.Text) & " AND ")
                End If
                If txtDenNo_To.Text <> "" Then
                    oSb.AppendLine(" DR63.DEN_NO <= " & CInt(txtDenNo_To.Text) & " AND ")
                End If
                If Trim(txtDenYmd_Fr.Text) <> "" Then
                    oSb.AppendLine(" DR63.DEN_YMD >= '" & txtDenYmd_Fr.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtDenYmd_To.Text) <> "" Then
                    oSb.AppendLine(" DR63.DEN_YMD <= '" & txtDenYmd_To.Text.Replace("'", "''") & "' AND ")
                End If
                If txtJyuNo_Fr.Text <> "" Then
                    oSb.AppendLine(" LTRIM(RTRIM(DR63.JYU_NO)) >= '" & txtJyuNo_Fr.Text.Trim.Replace("'", "''") & "' AND ")
                End If
                If txtJyuNo_To.Text <> "" Then
                    oSb.AppendLine("LTRIM(RTRIM(DR63.JYU_NO)) <> '' AND ")
                    oSb.AppendLine(" LTRIM(RTRIM(DR63.JYU_NO)) <= '" & txtJyuNo_To.Text.Trim.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtJyuYmd_Fr.Text) <> "" Then
                    oSb.AppendLine(" D06.DEN_YMD >= '" & txtJyuYmd_Fr.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtJyuYmd_To.Text) <> "" Then
                    oSb.AppendLine(" D06.DEN_YMD <= '" & txtJyuYmd_To.Text.Replace("'", "''") & "' AND ")
                End If
                If cboJigyou.SelectedIndex > 0 Then
                    oSb.AppendLine(" JG.JIGYOU_CD = '" & Trim(cboJigyou.SelectedItem.Tag) & "' AND ")
                End If
                If Trim(txtTanCd.Text) <> "" Then
                    oSb.AppendLine(" DR63.TAN_CD = '" & Trim(txtTanCd.Text).Replace("'", "''") & "' AND ")
                End If
                If Trim(txtHinCd.Text) <> "" Then
                    oSb.AppendLine(" DR63.HIN_CD = '" & Trim(txtHinCd.Text).Replace("'", "''") & "' AND ")
                End If
                If Trim(txtTokskCd.Text) <> "" Then
                    oSb.AppendLine(" D06.TOKSK_CD = '" & Trim(txtTokskCd.Text).Replace("'", "''") & "' AND ")
                End If
                If Trim(txtBikou_Like.Text) <> "" Then
                    oSb.AppendLine(" (LOWER(DR63.BIKOU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(txtBikou_Like.Text), False) & "%')) AND ")
                End If
                If Trim(txtInpmanCd.Text) <> "" Then
                    oSb.AppendLine(" DR63.INPMAN = '" & Trim(txtInpmanCd.Text).Replace("'", "''") & "' AND ")
                End If

                If Trim(txtSunpou1_Fr.Text) <> "" Then
                    oSb.AppendLine(" DR63.SUNPOU_1 >='" & txtSunpou1_Fr.Text.Replace("'", "''") & "'  AND ")
                End If
                If Trim(txtSunpou1_To.Text) <> "" Then
                    oSb.AppendLine(" DR63.SUNPOU_1 <='" & txtSunpou1_To.Text.Replace("'", "''") & "'  AND ")
                End If

                If Trim(txtSunpou2_Fr.Text) <> "" Then
                    oSb.AppendLine(" DR63.SUNPOU_2 >='" & txtSunpou2_Fr.Text.Replace("'", "''") & "'  AND ")
                End If
                If Trim(txtSunpou2_To.Text) <> "" Then
                    oSb.AppendLine(" DR63.SUNPOU_2 <='" & txtSunpou2_To.Text.Replace("'", "''") & "'  AND ")
                End If

                If Trim(txtSunpou3_Fr.Text) <> "" Then
                    oSb.AppendLine(" DR63.SUNPOU_3 >='" & txtSunpou3_Fr.Text.Replace("'", "''") & "'  AND ")
                End If
                If Trim(txtSunpou3_To.Text) <> "" Then
                    oSb.AppendLine(" DR63.SUNPOU_3 <='" & txtSunpou3_To.Text.Replace("'", "''") & "'  AND ")
                End If

                If Trim(txtSunpou4_Fr.Text) <> "" Then
                    oSb.AppendLine(" DR63.SUNPOU_4 >='" & txtSunpou4_Fr.Text.Replace("'", "''") & "'  AND ")
                End If
                If Trim(txtSunpou4_To.Text) <> "" Then
                    oSb.AppendLine(" DR63.SUNPOU_4 <='" & txtSunpou4_To.Text.Replace("'", "''") & "'  AND ")
                End If

                oSb.AppendLine(" DR63.KAISYA_CD = '" & gstrKaiCd & "' AND")
                ' Only log rows whose LOG_FL is 4 are included; other log rows are never shown.
                oSb.AppendLine(" DR63.LOG_FL = " & 4 & " ")

                strTempLog = oSb.ToString()
            Else
                ' Left empty when the log is excluded; the final statement then does not use it.
                strTempLog = ""
            End If

            ''抽出した結果をまとめます
            If radLogData_Include.Checked = True Then
                oSb.Length = 0
                If gunyDEN_SEARCH_TOP = 0 Then
                    ' 0 means no TOP restriction
                    oSb.AppendLine("SELECT DISTINCT ")
                Else
                    ' The branches carry no TOP. This outer TOP caps the combined, sorted
                    ' result, so at most gunyDEN_SEARCH_TOP rows come back in total.
                    oSb.AppendLine("SELECT DISTINCT TOP " & gunyDEN_SEARCH_TOP & " ")
                End If

                ' D63A.* passes through every column of the two branches, so the column names come
                ' from the live query, the first branch of the UNION.
                oSb.AppendLine(" D63A.* ")

                oSb.AppendLine("FROM ")
                oSb.AppendLine(" (")
                ' Each branch is wrapped in parentheses inside a derived table. Neither branch has
                ' an ORDER BY, which a derived table would reject without TOP; sorting happens
                ' once, on the combined rows.
                oSb.AppendLine("(" & strSql_Main & ")")
                oSb.AppendLine(" UNION ALL ")
                oSb.AppendLine("(" & strTempLog & ")")
                oSb.AppendLine(" ) AS D63A ")

                oSb.AppendLine("ORDER BY ")
                ' When sorting by slip date, the slip number breaks ties between slips of the same
                ' date in the same direction. Otherwise only the slip number is used.
                If radSortField_DenYmd.Checked = True Then

                    If radSortOrder_Desc.Checked = True Then
                        oSb.AppendLine(" D63A.DEN_YMD DESC, D63A.DEN_NO DESC ")
                    Else
                        oSb.AppendLine(" D63A.DEN_YMD ASC, D63A.DEN_NO ASC ")
                    End If

                Else

                    If radSortOrder_Desc.Checked = True Then
                        oSb.AppendLine(" D63A.DEN_NO DESC ")
                    Else
                        oSb.AppendLine(" D63A.DEN_NO ASC ")
                    End If

                End If

            Else
                ' Without the log, the live query is used as is, with its own TOP from the first
                ' SELECT, and gets the ORDER BY directly against the D63 alias.
                oSb.Length = 0
                oSb.AppendLine(strSql_Main)


                oSb.AppendLine("ORDER BY ")
                If radSortField_DenYmd.Checked = True Then

                    If radSortOrder_Desc.Checked = True Then
                        oSb.AppendLine(" D63.DEN_YMD DESC, D63.DEN_NO DESC ")
                    Else
                        oSb.AppendLine(" D63.DEN_YMD ASC, D63.DEN_NO ASC ")
                    End If

                Else

                    If radSortOrder_Desc.Checked = True Then
                        oSb.AppendLine(" D63.DEN_NO DESC ")
                    Else
                        oSb.AppendLine(" D63.DEN_NO ASC ")
                    End If

                End If
            End If


            PO_Sql = oSb.ToString()


            rtn = 0
        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the current method, so the message names this form
            ' class and MakeSqlRead.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)         'StackFrameオブジェクトの作成
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        MakeSqlRead = rtn

    End Function
    ''' <summary>
    ''' Fills CutLookup.m_SansyoInfo.SelLst from the grid and closes the form when at least one row
    ''' was taken. It assumes grid row N is DataRow N of m_ds.Tables(0), so the grid must show that
    ''' table's rows in their original order.
    ''' </summary>
    Private Sub SelectData()

        Dim strErrMessage As String = ""

        Dim structData As New CutLookup.CutRecord

        Try

            ' Cleared first so an earlier selection never survives. If nothing is added,
            ' IsSelected is not touched here and the form stays open.
            CutLookup.m_SansyoInfo.SelLst.Clear()

            ' 複数選択する場合
            If m_InitialCond.CanMultiSelect = True Then

                ' In multi-select mode there must be data and at least one selected range;
                ' otherwise nothing happens.
                If (m_ds Is Nothing) OrElse (m_ds.Tables.Count = 0) OrElse (m_ds.Tables(0).Rows.Count = 0) OrElse (spd1_Main.SelectionCount = 0) Then
                    Exit Sub
                End If

                ' 選択されたセルが存在する限り処理を実行します
                Dim ranges() As CellRange = spd1_Main.GetSelections()
                ' Each range covers RowCount rows starting at Row. For example, Row 3 with
                ' RowCount 2 adds DataRows 3 and 4. A row covered by two ranges is added once for
                ' each range.
                For r As Integer = 0 To ranges.Length - 1
                    Dim selRange As CellRange = ranges(r)
                    ' 選択された行たちを走査します
                    For iRow As Integer = selRange.Row To selRange.Row + selRange.RowCount - 1
                        '構造体に現在行をセット
                        Dim dr As DataRow = m_ds.Tables(0).Rows(iRow)
                        CutLookup.SetToStruct(dr, structData)

                        'データ追加
                        CutLookup.m_SansyoInfo.SelLst.Add(structData)
                    Next
                    selRange = Nothing
                Next

            Else
                '２．明細にデータが0件の場合、終了
                If (m_ds Is Nothing) OrElse (m_ds.Tables.Count = 0) OrElse (m_ds.Tables(0).Rows.Count = 0) OrElse (spd1_Main.ActiveRowIndex < 0) Then
                    Exit Sub
                End If

                '構造体に現在行をセット
                Dim dr As DataRow = m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)
                CutLookup.SetToStruct(dr, structData)

                'データ追加
                CutLookup.m_SansyoInfo.SelLst.Add(structData)
            End If

            ' IsSelected is set, and the form closed, only after at least one record has been
            ' added.
            If CutLookup.m_SansyoInfo.SelLst.Count > 0 Then
                CutLookup.m_SansyoInfo.IsSelected = True
                Me.Close()
            End If

        Catch ex As Exception

            ' Frame 0 is the current method, so the message names this class and SelectData.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)         'StackFrameオブジェクトの作成
            strErrMessage = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' strErrMessage is set only in the Catch block, so the message box appears only after
            ' a failure.
            If strErrMessage <> "" Then
                MessageBox.Show(strErrMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


End Class
