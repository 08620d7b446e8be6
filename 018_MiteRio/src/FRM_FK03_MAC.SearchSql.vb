' Builds the SQL Server SELECT text for this form's processing-slip search from the filter
' controls on screen, and returns it through a ByRef parameter along with a status code.
' MakeSqlRead first collects every filled-in filter into one condition chain joined by AND. It
' wraps that chain in a SELECT over D65_KAKOU_HD with lookup joins. When history is included, it
' builds a matching SELECT over the DR65_KAKOU_HD_LOG tables and combines both with UNION ALL
' before ordering. SqlText doubles single quotes in the values it is given before they go inside
' quoted literals. Control values are read when the method is called, so the text reflects the
' screen state at that moment.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Text

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Spreadsheet
Imports GrapeCity.Win.Spreadsheet.Data


Partial Public Class FRM_FK03_MAC

    '-------------------------------------------------------------------------------
    ' SQL文作成
    '
    ' PO_Sql      : (OUT)SQL
    ' PO_ErrMsg   : (OUT)処理エラー時のエラーメッセージ
    '
    ' 戻り値      : 0=正常, 0以外=異常
    '-------------------------------------------------------------------------------
    Private Function MakeSqlRead(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        ' One builder is reused for each stage: the conditions, the current-table query, the log
        ' query and the final statement. Each stage starts by setting Length to 0 and ends by
        ' copying ToString into one of the strings below, so a stage must be captured before the
        ' next reset.
        Dim strSQL As New StringBuilder
        Dim strSQLMain As String = ""
        Dim strSQL_DRACE As String = ""
        Dim strSQL_LOG As String = ""
        ' Set to True when any filter refers to D67 or HN columns. Only then are the D67_KAKOU_BD
        ' and M52_HIN joins written into FROM, so those conditions always have their tables
        ' available.
        Dim blnSQL_BD As Boolean = False


        ' Starts as -255 so that any exception leaves a nonzero result. Only the last step of the
        ' Try sets 0, which is what callers test for success.
        MakeSqlRead = -255                                  'とりあえずエラー終了

        Try
            '返り値初期化
            PO_Sql = ""
            ' Both outputs are cleared before any work, so on an exception PO_Sql stays empty and
            ' only PO_ErrMsg carries information.
            PO_ErrMsg = ""

            '■ 抽出項目
            strSQL.Length = 0

            '------------------------
            ' WHERE
            '------------------------
            '仕入先(CD)
            If Trim(txtSirskCd.Text) <> "" Then
                ' Every condition ends with " AND ", so the next one can be appended without
                ' tracking which is first. The company-code condition is appended last without AND
                ' and closes the chain, so it must stay last. For example, supplier 'A1' alone
                ' gives "D65.SIRSK_CD = 'A1' AND" followed by the KAISYA_CD test.
                strSQL.AppendLine(" D65.SIRSK_CD = '" & SqlText(Trim(txtSirskCd.Text)) & "' AND ")
            End If

            '伝票NO(FROM)
            If txtDenNo_Fr.Text <> "" Then
                ' Slip numbers are compared as integers, not text. CInt converts the input,
                ' rounding a decimal to the nearest even integer. Non-numeric text throws, which
                ' the Catch turns into -255 with the message in PO_ErrMsg.
                strSQL.AppendLine(" D65.DEN_NO >= " & CInt(txtDenNo_Fr.Text) & " AND ")
            End If

            '伝票NO(TO)
            If txtDenNo_To.Text <> "" Then
                strSQL.AppendLine(" D65.DEN_NO <= " & CInt(txtDenNo_To.Text) & " AND ")
            End If

            '伝票年月日(FROM)
            If Trim(txtDenYmd_Fr.Text) <> "" Then
                ' Dates are compared as quoted text. A range therefore orders correctly when input
                ' and stored values share the fixed-width year-month-day form that the SUBSTRING
                ' display columns below assume for these fields.
                strSQL.AppendLine(" D65.DEN_YMD >= '" & SqlText(txtDenYmd_Fr.Text) & "' AND ")
            End If

            '伝票年月日(TO)
            If Trim(txtDenYmd_To.Text) <> "" Then
                strSQL.AppendLine(" D65.DEN_YMD <= '" & SqlText(txtDenYmd_To.Text) & "' AND ")
            End If

            '納期年月日(FROM)
            If Trim(txtNoukiYmd_Fr.Text) <> "" Then
                strSQL.AppendLine(" D65.NOUKI_YMD >= '" & SqlText(txtNoukiYmd_Fr.Text) & "' AND ")
            End If

            '納期年月日(TO)
            If Trim(txtNoukiYmd_To.Text) <> "" Then
                strSQL.AppendLine(" D65.NOUKI_YMD <= '" & SqlText(txtNoukiYmd_To.Text) & "' AND ")
            End If

            '完了予定日(FROM)
            If Trim(txtFinYmd_Fr.Text) <> "" Then
                strSQL.AppendLine(" D65.KANRYO_YMD >= '" & SqlText(txtFinYmd_Fr.Text) & "' AND ")
            End If

            '完了予定日(TO)
            If Trim(txtFinYmd_To.Text) <> "" Then
                strSQL.AppendLine(" D65.KANRYO_YMD <= '" & SqlText(txtFinYmd_To.Text) & "' AND ")
            End If

            '状態
            Select Case True
                ' Select Case True takes the first checked radio button. If neither of these two
                ' is checked, no KAKOU_FL condition is added and both states are returned. In the
                ' select list, flag 0 displays as 依頼 and any other value as 実績.
                Case radKakouFl_Irai.Checked
                    strSQL.AppendLine(" D65.KAKOU_FL = " & 0 & " AND ")
                Case radKakouFl_Jisseki.Checked
                    strSQL.AppendLine(" D65.KAKOU_FL = " & 1 & " AND ")
            End Select

            '受注NO.(FROM)
            If txtJyuNo_Fr.Text <> "" Then
                ' The order number is right-aligned to 9 characters so that text comparison
                ' follows numeric size. For example, "123" becomes six spaces plus "123", which
                ' sorts below five spaces plus "1000" because a space ranks lower than a digit.
                strSQL.AppendLine(" D65.JYU_NO >= '" & Com06.Com06_ForSql(txtJyuNo_Fr.Text.Trim.PadLeft(9), False) & "' AND ")
            End If

            '受注NO.(TO)
            If txtJyuNo_To.Text <> "" Then
                ' Blank or all-space JYU_NO values sort below any padded number, so they would
                ' pass an upper-bound test. LTRIM(...) <> '' removes them here. The lower bound
                ' needs no such line because blanks already fail ">=".
                strSQL.AppendLine(" LTRIM(D65.JYU_NO) <> '' AND ")
                strSQL.AppendLine(" D65.JYU_NO <= '" & Com06.Com06_ForSql(txtJyuNo_To.Text.Trim.PadLeft(9), False) & "' AND ")
            End If

            '加工種(CD)
            If Trim(txtKakousyucd.Text) <> "" Then
                strSQL.AppendLine(" D65.KAKOUSYU_CD = '" & SqlText(Trim(txtKakousyucd.Text)) & "' AND ")
            End If

            '納入先(CD)
            If Trim(txtNounyuCd.Text) <> "" Then
                strSQL.AppendLine(" D65.NOUNYU_CD = '" & SqlText(Trim(txtNounyuCd.Text)) & "' AND ")
            End If

            '事業所
            If cboJigyou.SelectedIndex > 0 Then
                ' Index 0 counts as no selection. The office code comes from the selected item's
                ' Tag, read through late binding, which Option Strict Off allows.
                strSQL.AppendLine(" D65.JIGYOU_CD = '" & SqlText(Trim(cboJigyou.SelectedItem.Tag)) & "' AND ")
            End If

            '部課
            If Trim(txtBukaCd.Text) <> "" Then
                strSQL.AppendLine(" D65.BUKA_CD = '" & SqlText(Trim(txtBukaCd.Text)) & "' AND ")
            End If

            '担当者
            If Trim(txtTanCd.Text) <> "" Then
                strSQL.AppendLine(" D65.TAN_CD = '" & SqlText(Trim(txtTanCd.Text)) & "' AND ")
            End If

            '品ＣＤ
            If Trim(txtHinCd.Text) <> "" Then
                strSQL.AppendLine(" D67.HIN_CD = '" & SqlText(Trim(txtHinCd.Text)) & "' AND ")
                ' From here on, conditions use D67 or HN columns, so each one sets blnSQL_BD to
                ' make sure the body and M52_HIN joins are written.
                blnSQL_BD = True
            End If

            '寸法1
            If Trim(txtSunpou1_Fr.Text) <> "" Then
                ' Dimensions are compared as quoted text, so the ordering is character by
                ' character. For example, '10' sorts before '9' unless the values are stored with
                ' a common width.
                strSQL.AppendLine(" D67.SUNPOU_1 >='" & SqlText(txtSunpou1_Fr.Text) & "'  AND ")
                blnSQL_BD = True
            End If
            If Trim(txtSunpou1_To.Text) <> "" Then
                strSQL.AppendLine(" D67.SUNPOU_1 <='" & SqlText(txtSunpou1_To.Text) & "'  AND ")
                blnSQL_BD = True
            End If

            '寸法2
            If Trim(txtSunpou2_Fr.Text) <> "" Then
                strSQL.AppendLine(" D67.SUNPOU_2 >='" & SqlText(txtSunpou2_Fr.Text) & "'  AND ")
                blnSQL_BD = True
            End If
            If Trim(txtSunpou2_To.Text) <> "" Then
                strSQL.AppendLine(" D67.SUNPOU_2 <='" & SqlText(txtSunpou2_To.Text) & "'  AND ")
                blnSQL_BD = True
            End If

            '寸法4
            If Trim(txtSunpou4_Fr.Text) <> "" Then
                strSQL.AppendLine(" D67.SUNPOU_4 >='" & SqlText(txtSunpou4_Fr.Text) & "'  AND ")
                blnSQL_BD = True
            End If
            If Trim(txtSunpou4_To.Text) <> "" Then
                strSQL.AppendLine(" D67.SUNPOU_4 <='" & SqlText(txtSunpou4_To.Text) & "'  AND ")
                blnSQL_BD = True
            End If

            '品群コード1
            If Trim(txtHinBnrCd1.Text) <> "" Then
                ' Each of the six group-code boxes adds its own equality test. A row must match
                ' every group code that was filled in.
                strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" & SqlText(Trim(txtHinBnrCd1.Text)) & "' AND ")
                blnSQL_BD = True
            End If

            '品群コード2
            If Trim(txtHinBnrCd2.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" & SqlText(Trim(txtHinBnrCd2.Text)) & "' AND ")
                blnSQL_BD = True
            End If

            '品群コード3
            If Trim(txtHinBnrCd3.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD3 = '" & SqlText(Trim(txtHinBnrCd3.Text)) & "' AND ")
                blnSQL_BD = True
            End If

            '品群コード4
            If Trim(txtHinBnrCd4.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD4 = '" & SqlText(Trim(txtHinBnrCd4.Text)) & "' AND ")
                blnSQL_BD = True
            End If

            '品群コード5
            If Trim(txtHinBnrCd5.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD5 = '" & SqlText(Trim(txtHinBnrCd5.Text)) & "' AND ")
                blnSQL_BD = True
            End If

            '品群コード6
            If Trim(txtHinBnrCd6.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD6 = '" & SqlText(Trim(txtHinBnrCd6.Text)) & "' AND ")
                blnSQL_BD = True
            End If

            '品名(LIKE)
            If Trim(txtHinNm_Like.Text) <> "" Then
                Dim lstrHinNmLike() As String = Trim(txtHinNm_Like.Text.Replace(ChrW(&H3000), " "c)).Split(" "c)
                For Each strKeyword As String In lstrHinNmLike
                    ' Consecutive spaces leave empty pieces after Split, and this test skips them
                    ' so that no "%%" condition matching everything is added.
                    If Trim(strKeyword) <> "" Then
                        ' LOWER on both sides, together with the Japanese_CI_AI collation, makes
                        ' the match ignore case and accents. The N prefix keeps the pattern a
                        ' Unicode literal so Japanese text compares correctly.
                        strSQL.AppendLine(" ((LOWER(D67.HIN_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(strKeyword), False) & "%') COLLATE Japanese_CI_AI ) " _
                            & " OR (LOWER(D67.KIKAKU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(strKeyword), False) & "%') COLLATE Japanese_CI_AI )) AND ")
                    End If
                Next
                blnSQL_BD = True
            End If

            '備考(LIKE)
            If Trim(txtBikou_Like.Text) <> "" Then
                ' The note filter is not split on spaces. The whole trimmed text must appear as
                ' one substring of BIKOU.
                strSQL.AppendLine(" (LOWER(D67.BIKOU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(txtBikou_Like.Text), False) & "%')) AND ")
                blnSQL_BD = True
            End If

            '入力者
            If Trim(txtInpmanCd.Text) <> "" Then
                strSQL.AppendLine(" D65.INPMAN = '" & SqlText(Trim(txtInpmanCd.Text)) & "' AND ")
            End If

            '会社コード
            strSQL.AppendLine(" D65.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' strSQLMain holds only the condition chain with D65, D67 and HN prefixes. The log
            ' query cannot reuse it because its aliases differ, so it rebuilds the same conditions
            ' below.
            strSQLMain = strSQL.ToString

            '------------------------
            ' 副問合せ
            '------------------------
            strSQL.Length = 0
            ' A limit of 0 means no TOP clause. When history is included, the limit is applied only
            ' to the combined, sorted result.
            If FK01.gunyDEN_SEARCH_TOP = 0 OrElse radLogData_Include.Checked Then
                ' DISTINCT is needed because the inner join to body lines produces one row per
                ' line. Since only header and lookup columns are selected, DISTINCT collapses
                ' these back to one row per header.
                strSQL.AppendLine("SELECT DISTINCT ")
            Else
                strSQL.AppendLine("SELECT DISTINCT TOP " & FK01.gunyDEN_SEARCH_TOP & " ")
            End If
            strSQL.AppendLine(" D65.KAISYA_CD, ")
            strSQL.AppendLine(" D65.DATA_NO, ")
            strSQL.AppendLine(" D65.DEN_YMD, ")
            ' Turns an eight-character YYYYMMDD value into YYYY/MM/DD for display. The raw DEN_YMD
            ' is also selected so that sorting uses the unformatted value.
            strSQL.AppendLine(" (SUBSTRING(D65.DEN_YMD, 1, 4) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(D65.DEN_YMD, 5, 2) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(D65.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            strSQL.AppendLine(" (SUBSTRING(D65.KANRYO_YMD, 1, 4) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(D65.KANRYO_YMD, 5, 2) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(D65.KANRYO_YMD, 7, 2)) AS KANRYO_YMD_Dsp, ")
            strSQL.AppendLine(" (SUBSTRING(D65.NOUKI_YMD, 1, 4) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(D65.NOUKI_YMD, 5, 2) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(D65.NOUKI_YMD, 7, 2)) AS NOUKI_YMDD_Dsp, ")
            strSQL.AppendLine(" D65.KAKOU_FL, ")
            strSQL.AppendLine(" (CASE D65.KAKOU_FL ")
            strSQL.AppendLine("   WHEN " & 0 & " THEN '依頼' ")
            strSQL.AppendLine("   ELSE '実績' ")
            strSQL.AppendLine("  END) AS KAKOU_FL_Dsp, ")
            strSQL.AppendLine(" D65.DEN_NO, ")
            strSQL.AppendLine(" D65.SIRSK_CD, ")
            strSQL.AppendLine(" D65.SIRSK_NM1, ")
            strSQL.AppendLine(" D65.SIRSK_NM2, ")
            strSQL.AppendLine(" D65.JDATA_NO, ")
            strSQL.AppendLine(" D65.JYU_NO, ")
            strSQL.AppendLine(" D65.TAN_CD, ")
            strSQL.AppendLine(" D65.BUKA_CD, ")
            strSQL.AppendLine(" D65.JIGYOU_CD, ")
            strSQL.AppendLine(" D65.NOUNYU_CD, ")
            strSQL.AppendLine(" D65.NOUNYU_NM1, ")
            strSQL.AppendLine(" D65.NOUNYU_NM2, ")
            ' A constant LOG_FL of 0 with the '□' mark tags current rows. Log rows supply their
            ' own LOG_FL with '■', so the two sources can still be told apart after the union.
            strSQL.AppendLine(" 0 AS LOG_FL, ")
            strSQL.AppendLine(" '□' AS LOG_FL_Dsp, ")
            ' The lookups are LEFT JOINs, so a code with no master row yields NULL. ISNULL turns
            ' that into an empty string for display.
            strSQL.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
            strSQL.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
            strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
            strSQL.AppendLine(" ISNULL(KS.KAKOUSYU_NM, '') AS KAKOUSYU_NM, ")
            strSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")

            strSQL.AppendLine("FROM ")
            ' Every join keys on KAISYA_CD as well as the code, so each lookup stays within the
            ' same company as the header row.
            strSQL.AppendLine(" D65_KAKOU_HD AS D65 ")
            If blnSQL_BD Then
                ' An INNER JOIN here means headers that have no body lines drop out, but only when
                ' a body filter is present. Without body filters the join is not written at all.
                strSQL.AppendLine(" INNER JOIN D67_KAKOU_BD AS D67 ON ")
                strSQL.AppendLine("  (D65.KAISYA_CD = D67.KAISYA_CD AND ")
                strSQL.AppendLine("   D65.DATA_NO = D67.DATA_NO) ")
                strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                strSQL.AppendLine("  (D67.KAISYA_CD = HN.KAISYA_CD AND ")
                strSQL.AppendLine("   D67.HIN_CD = HN.HIN_CD) ")
            End If

            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
            strSQL.AppendLine("  (D65.KAISYA_CD = SR.KAISYA_CD AND ")
            strSQL.AppendLine("   D65.SIRSK_CD = SR.SIRSK_CD) ")

            strSQL.AppendLine(" LEFT JOIN M68_KAKOUSYU AS KS ON ")
            strSQL.AppendLine("  (D65.KAISYA_CD = KS.KAISYA_CD AND ")
            strSQL.AppendLine("   D65.KAKOUSYU_CD = KS.KAKOUSYU_CD) ")

            ' M29_TANTO is joined twice under separate aliases. TN1 resolves the assigned person
            ' (TAN_CD) and TN2 resolves the input person (INPMAN).
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
            strSQL.AppendLine("  (D65.KAISYA_CD = TN1.KAISYA_CD AND ")
            strSQL.AppendLine("   D65.TAN_CD = TN1.TAN_CD) ")

            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            strSQL.AppendLine("  (D65.KAISYA_CD = JG.KAISYA_CD AND ")
            strSQL.AppendLine("   D65.JIGYOU_CD = JG.JIGYOU_CD) ")

            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strSQL.AppendLine("  (D65.KAISYA_CD = TN2.KAISYA_CD AND ")
            strSQL.AppendLine("   D65.INPMAN = TN2.TAN_CD) ")

            strSQL.AppendLine("WHERE ")
            ' The WHERE keyword is written here and the saved condition chain follows it. This is
            ' why the chain must not start with AND.
            strSQL.AppendLine(strSQLMain)

            ' Saved without ORDER BY so that it can also serve as one branch of the UNION ALL
            ' below.
            strSQL_DRACE = strSQL.ToString

            '過去履歴データ
            If radLogData_Include.Checked Then
                '-------------------------------------
                ' 削除データも表示する場合のみ
                '-------------------------------------
                strSQL.Length = 0
                If FK01.gunyDEN_SEARCH_TOP = 0 OrElse radLogData_Include.Checked Then
                    strSQL.AppendLine("SELECT DISTINCT ")
                Else
                    strSQL.AppendLine("SELECT DISTINCT TOP " & FK01.gunyDEN_SEARCH_TOP & " ")
                End If

                ' This column list mirrors the current-table list in count and order, because
                ' UNION ALL pairs columns by position. The result's column names come from the
                ' first branch, so the outer ORDER BY uses those names.
                strSQL.AppendLine(" DR65.KAISYA_CD, ")
                strSQL.AppendLine(" DR65.DATA_NO, ")
                strSQL.AppendLine(" DR65.DEN_YMD, ")
                strSQL.AppendLine(" (SUBSTRING(DR65.DEN_YMD, 1, 4) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(DR65.DEN_YMD, 5, 2) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(DR65.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
                strSQL.AppendLine(" (SUBSTRING(DR65.KANRYO_YMD, 1, 4) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(DR65.KANRYO_YMD, 5, 2) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(DR65.KANRYO_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
                strSQL.AppendLine(" (SUBSTRING(DR65.NOUKI_YMD, 1, 4) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(DR65.NOUKI_YMD, 5, 2) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(DR65.NOUKI_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
                strSQL.AppendLine(" DR65.KAKOU_FL, ")
                strSQL.AppendLine(" (CASE DR65.KAKOU_FL ")
                strSQL.AppendLine("   WHEN " & 0 & " THEN '依頼' ")
                strSQL.AppendLine("   ELSE '実績' ")
                strSQL.AppendLine("  END) AS KAKOU_FL_Dsp, ")
                strSQL.AppendLine(" DR65.DEN_NO, ")
                strSQL.AppendLine(" DR65.SIRSK_CD, ")
                strSQL.AppendLine(" DR65.SIRSK_NM1, ")
                strSQL.AppendLine(" DR65.SIRSK_NM2, ")
                strSQL.AppendLine(" DR65.JDATA_NO, ")
                strSQL.AppendLine(" DR65.JYU_NO, ")
                strSQL.AppendLine(" DR65.TAN_CD, ")
                strSQL.AppendLine(" DR65.BUKA_CD, ")
                strSQL.AppendLine(" DR65.JIGYOU_CD, ")
                strSQL.AppendLine(" DR65.NOUNYU_CD, ")
                strSQL.AppendLine(" DR65.NOUNYU_NM1, ")
                strSQL.AppendLine(" DR65.NOUNYU_NM2, ")
                strSQL.AppendLine(" DR65.LOG_FL, ")
                strSQL.AppendLine(" '■' AS LOG_FL_Dsp, ")
                strSQL.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
                strSQL.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
                strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
                strSQL.AppendLine(" ISNULL(KS.KAKOUSYU_NM, '') AS KAKOUSYU_NM, ")
                strSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")

                strSQL.AppendLine("FROM ")
                ' Rows are read from the log header table. Its body counterpart is joined only
                ' under the same flag used for the current tables.
                strSQL.AppendLine(" DR65_KAKOU_HD_LOG AS DR65 ")
                ' The flag still has the value set by the current-table filters. Those filters set
                ' it for exactly the inputs that add DR67 and HN conditions here, so those
                ' conditions always have their joins.
                If blnSQL_BD Then
                    ' Besides company and DATA_NO, MNT_YMD is part of the key. This pairs each
                    ' logged header only with body log rows carrying the same MNT_YMD.
                    strSQL.AppendLine(" INNER JOIN DR67_KAKOU_BD_LOG AS DR67 ON ")
                    strSQL.AppendLine("  (DR65.KAISYA_CD = DR67.KAISYA_CD AND ")
                    strSQL.AppendLine("   DR65.DATA_NO = DR67.DATA_NO AND ")
                    strSQL.AppendLine("   DR65.MNT_YMD = DR67.MNT_YMD) ")
                    strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    strSQL.AppendLine("  (DR67.KAISYA_CD = HN.KAISYA_CD AND ")
                    strSQL.AppendLine("   DR67.HIN_CD = HN.HIN_CD) ")
                End If

                strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
                strSQL.AppendLine("  (DR65.KAISYA_CD = SR.KAISYA_CD AND ")
                strSQL.AppendLine("   DR65.SIRSK_CD = SR.SIRSK_CD) ")

                strSQL.AppendLine(" LEFT JOIN M68_KAKOUSYU AS KS ON ")
                strSQL.AppendLine("  (DR65.KAISYA_CD = KS.KAISYA_CD AND ")
                strSQL.AppendLine("   DR65.KAKOUSYU_CD = KS.KAKOUSYU_CD) ")

                strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
                strSQL.AppendLine("  (DR65.KAISYA_CD = TN1.KAISYA_CD AND ")
                strSQL.AppendLine("   DR65.TAN_CD = TN1.TAN_CD) ")

                strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
                strSQL.AppendLine("  (DR65.KAISYA_CD = JG.KAISYA_CD AND ")
                strSQL.AppendLine("   DR65.JIGYOU_CD = JG.JIGYOU_CD) ")

                strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
                strSQL.AppendLine("  (DR65.KAISYA_CD = TN2.KAISYA_CD AND ")
                strSQL.AppendLine("   DR65.INPMAN = TN2.TAN_CD) ")

                strSQL.AppendLine("WHERE ")
                ' Only log rows whose LOG_FL is 4 are taken. This also makes their LOG_FL differ
                ' from the constant 0 of current rows.
                strSQL.AppendLine(" DR65.LOG_FL = " & 4 & " AND ")

                '-----------------------------------------------
                ' 伝票ヘッダデータ側の条件
                '-----------------------------------------------
                '仕入先(CD)
                If Trim(txtSirskCd.Text) <> "" Then
                    ' The header filters repeat the current-table rules with the DR65 prefix. Any
                    ' change to a filter must be made in both places, or the two branches will
                    ' select by different rules.
                    strSQL.AppendLine(" DR65.SIRSK_CD = '" & SqlText(Trim(txtSirskCd.Text)) & "' AND ")
                End If

                '伝票NO(FROM)
                If txtDenNo_Fr.Text <> "" Then
                    strSQL.AppendLine(" DR65.DEN_NO >= " & CInt(txtDenNo_Fr.Text) & " AND ")
                End If

                '伝票NO(TO)
                If txtDenNo_To.Text <> "" Then
                    strSQL.AppendLine(" DR65.DEN_NO <= " & CInt(txtDenNo_To.Text) & " AND ")
                End If

                '伝票年月日(FROM)
                If Trim(txtDenYmd_Fr.Text) <> "" Then
                    strSQL.AppendLine(" DR65.DEN_YMD >= '" & SqlText(txtDenYmd_Fr.Text) & "' AND ")
                End If

                '伝票年月日(TO)
                If Trim(txtDenYmd_To.Text) <> "" Then
                    strSQL.AppendLine(" DR65.DEN_YMD <= '" & SqlText(txtDenYmd_To.Text) & "' AND ")
                End If

                '納期年月日(FROM)
                If Trim(txtNoukiYmd_Fr.Text) <> "" Then
                    strSQL.AppendLine(" DR65.NOUKI_YMD >= '" & SqlText(txtNoukiYmd_Fr.Text) & "' AND ")
                End If

                '納期年月日(TO)
                If Trim(txtNoukiYmd_To.Text) <> "" Then
                    strSQL.AppendLine(" DR65.NOUKI_YMD <= '" & SqlText(txtNoukiYmd_To.Text) & "' AND ")
                End If

                '完了予定日(FROM)
                If Trim(txtFinYmd_Fr.Text) <> "" Then
                    strSQL.AppendLine(" DR65.KANRYO_YMD >= '" & SqlText(txtFinYmd_Fr.Text) & "' AND ")
                End If

                '完了予定日(TO)
                If Trim(txtFinYmd_To.Text) <> "" Then
                    strSQL.AppendLine(" DR65.KANRYO_YMD <= '" & SqlText(txtFinYmd_To.Text) & "' AND ")
                End If

                '状態
                Select Case True
                    Case radKakouFl_Irai.Checked
                        strSQL.AppendLine(" DR65.KAKOU_FL = " & 0 & " AND ")
                    Case radKakouFl_Jisseki.Checked
                        strSQL.AppendLine(" DR65.KAKOU_FL = " & 1 & " AND ")
                End Select

                '受注NO.(FROM)
                If txtJyuNo_Fr.Text <> "" Then
                    strSQL.AppendLine(" DR65.JYU_NO >= '" & Com06.Com06_ForSql(txtJyuNo_Fr.Text.Trim.PadLeft(9), False) & "' AND ")
                End If

                '受注NO.(TO)
                If txtJyuNo_To.Text <> "" Then
                    strSQL.AppendLine(" LTRIM(DR65.JYU_NO) <> '' AND ")
                    strSQL.AppendLine(" DR65.JYU_NO <= '" & Com06.Com06_ForSql(txtJyuNo_To.Text.Trim.PadLeft(9), False) & "' AND ")
                End If

                '加工種(CD)
                If Trim(txtKakousyucd.Text) <> "" Then
                    strSQL.AppendLine(" DR65.KAKOUSYU_CD = '" & SqlText(Trim(txtKakousyucd.Text)) & "' AND ")
                End If

                '納入先(CD)
                If Trim(txtNounyuCd.Text) <> "" Then
                    strSQL.AppendLine(" DR65.NOUNYU_CD = '" & SqlText(Trim(txtNounyuCd.Text)) & "' AND ")
                End If

                '事業所
                If cboJigyou.SelectedIndex > 0 Then
                    strSQL.AppendLine(" DR65.JIGYOU_CD = '" & SqlText(Trim(cboJigyou.SelectedItem.Tag)) & "' AND ")
                End If

                '部課
                If Trim(txtBukaCd.Text) <> "" Then
                    strSQL.AppendLine(" DR65.BUKA_CD = '" & SqlText(Trim(txtBukaCd.Text)) & "' AND ")
                End If

                '担当者
                If Trim(txtTanCd.Text) <> "" Then
                    strSQL.AppendLine(" DR65.TAN_CD = '" & SqlText(Trim(txtTanCd.Text)) & "' AND ")
                End If


                '-----------------------------------------------
                ' 伝票ボディデータ側の条件
                '-----------------------------------------------
                '品ＣＤ
                If Trim(txtHinCd.Text) <> "" Then
                    ' The body filters use the DR67 and HN prefixes. They are valid because the
                    ' join decision above already covers every input that reaches these lines.
                    strSQL.AppendLine(" DR67.HIN_CD = '" & SqlText(Trim(txtHinCd.Text)) & "' AND ")
                End If

                '寸法1
                If Trim(txtSunpou1_Fr.Text) <> "" Then
                    strSQL.AppendLine(" DR67.SUNPOU_1 >='" & SqlText(txtSunpou1_Fr.Text) & "'  AND ")
                    blnSQL_BD = True
                End If
                If Trim(txtSunpou1_To.Text) <> "" Then
                    strSQL.AppendLine(" DR67.SUNPOU_1 <='" & SqlText(txtSunpou1_To.Text) & "'  AND ")
                    blnSQL_BD = True
                End If

                '寸法2
                If Trim(txtSunpou2_Fr.Text) <> "" Then
                    strSQL.AppendLine(" DR67.SUNPOU_2 >='" & SqlText(txtSunpou2_Fr.Text) & "'  AND ")
                    blnSQL_BD = True
                End If
                If Trim(txtSunpou2_To.Text) <> "" Then
                    strSQL.AppendLine(" DR67.SUNPOU_2 <='" & SqlText(txtSunpou2_To.Text) & "'  AND ")
                    blnSQL_BD = True
                End If

                '寸法4
                If Trim(txtSunpou4_Fr.Text) <> "" Then
                    strSQL.AppendLine(" DR67.SUNPOU_4 >='" & SqlText(txtSunpou4_Fr.Text) & "'  AND ")
                    blnSQL_BD = True
                End If
                If Trim(txtSunpou4_To.Text) <> "" Then
                    strSQL.AppendLine(" DR67.SUNPOU_4 <='" & SqlText(txtSunpou4_To.Text) & "'  AND ")
                    blnSQL_BD = True
                End If

                '品群コード1
                If Trim(txtHinBnrCd1.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" & SqlText(Trim(txtHinBnrCd1.Text)) & "' AND ")
                End If

                '品群コード2
                If Trim(txtHinBnrCd2.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" & SqlText(Trim(txtHinBnrCd2.Text)) & "' AND ")
                End If

                '品群コード3
                If Trim(txtHinBnrCd3.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD3 = '" & SqlText(Trim(txtHinBnrCd3.Text)) & "' AND ")
                End If

                '品群コード4
                If Trim(txtHinBnrCd4.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD4 = '" & SqlText(Trim(txtHinBnrCd4.Text)) & "' AND ")
                End If

                '品群コード5
                If Trim(txtHinBnrCd5.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD5 = '" & SqlText(Trim(txtHinBnrCd5.Text)) & "' AND ")
                End If

                '品群コード6
                If Trim(txtHinBnrCd6.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD6 = '" & SqlText(Trim(txtHinBnrCd6.Text)) & "' AND ")
                End If

                '品名(LIKE)
                If Trim(txtHinNm_Like.Text) <> "" Then
                    Dim lstrHinNmLike() As String = Trim(txtHinNm_Like.Text.Replace(ChrW(&H3000), " "c)).Split(" "c)
                    For Each strKeyword As String In lstrHinNmLike
                        If Trim(strKeyword) <> "" Then
                            strSQL.AppendLine(" ((LOWER(DR67.HIN_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(strKeyword), False) & "%') COLLATE Japanese_CI_AI ) " _
                                            & " OR (LOWER(DR67.KIKAKU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(strKeyword), False) & "%') COLLATE Japanese_CI_AI )) AND ")
                        End If
                    Next
                End If

                '備考(LIKE)
                If Trim(txtBikou_Like.Text) <> "" Then
                    strSQL.AppendLine(" (LOWER(DR67.BIKOU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(txtBikou_Like.Text), False) & "%')) AND ")
                End If

                '入力者
                If Trim(txtInpmanCd.Text) <> "" Then
                    strSQL.AppendLine(" DR65.INPMAN = '" & SqlText(Trim(txtInpmanCd.Text)) & "' AND ")
                End If

                '会社コード
                strSQL.AppendLine(" DR65.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

                ' The finished log branch is saved. Like the current branch, it has no ORDER BY,
                ' which a UNION branch cannot carry here.
                strSQL_LOG = strSQL.ToString

            Else
                ' Cleared when history is excluded. The final assembly below then uses only the
                ' current-table query.
                strSQL_LOG = ""
            End If

            If radLogData_Include.Checked Then
                '最終SQL文
                strSQL.Length = 0
                ' Here the row limit is applied once, to the merged and ordered result. For
                ' example, with a limit of 100, 80 current rows and 50 log rows, the first 100 of
                ' all 130 in sort order are returned.
                If FK01.gunyDEN_SEARCH_TOP = 0 Then
                    strSQL.AppendLine("SELECT DISTINCT ")
                Else
                    strSQL.AppendLine("SELECT DISTINCT TOP " & FK01.gunyDEN_SEARCH_TOP & " ")
                End If
                ' DISTINCT over KAKO.* only merges rows that are identical in every column. A
                ' current row and a log row always differ in LOG_FL, so the two sources are never
                ' merged with each other.
                strSQL.AppendLine(" KAKO.* ")
                strSQL.AppendLine("FROM ")
                strSQL.AppendLine(" (")
                ' Each branch is parenthesised inside a derived table named KAKO. SQL Server
                ' requires that alias, and it lets the ORDER BY and TOP act on the combined rows.
                strSQL.AppendLine("(" & strSQL_DRACE & ")")
                strSQL.AppendLine(" UNION ALL ")
                strSQL.AppendLine("(" & strSQL_LOG & ")")
                strSQL.AppendLine(" ) AS KAKO ")

                '------------------------
                ' ORDER BY
                '------------------------
                strSQL.AppendLine("ORDER BY ")
                ' Sorting by slip date adds the slip number as a tie-breaker; otherwise the sort
                ' is by slip number alone. Descending applies only when its radio button is
                ' checked; any other state sorts ascending.
                If radSortField_DenYmd.Checked Then
                    If radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" KAKO.DEN_YMD DESC, KAKO.DEN_NO DESC ")
                    Else
                        strSQL.AppendLine(" KAKO.DEN_YMD ASC, KAKO.DEN_NO ASC ")
                    End If
                Else
                    If radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" KAKO.DEN_NO DESC ")
                    Else
                        strSQL.AppendLine(" KAKO.DEN_NO ASC ")
                    End If
                End If
            Else
                '------------------------
                ' 最後にまとめる
                '------------------------
                strSQL.Length = 0
                ' Without history, the current query is used directly. Its own SELECT already
                ' carries the TOP limit, which SQL Server applies after the ORDER BY added below.
                strSQL.AppendLine(strSQL_DRACE)
                '------------------------
                ' ORDER BY
                '------------------------
                strSQL.AppendLine("ORDER BY ")
                ' These are the same sort choices as the history case, but with the D65 prefix
                ' because there is no derived table here.
                If radSortField_DenYmd.Checked Then
                    If radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" D65.DEN_YMD DESC, D65.DEN_NO DESC ")
                    Else
                        strSQL.AppendLine(" D65.DEN_YMD ASC, D65.DEN_NO ASC ")
                    End If
                Else
                    If radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" D65.DEN_NO DESC ")
                    Else
                        strSQL.AppendLine(" D65.DEN_NO ASC ")
                    End If
                End If
            End If
            '返り値設定
            PO_Sql = strSQL.ToString

            ' Reached only after PO_Sql has been assigned, so a 0 result always comes with
            ' complete SQL text.
            MakeSqlRead = 0
        Catch ex As Exception
            'エラー画面表示
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(0)
            ' GetFrame(0) of a new StackTrace is this method itself. The message therefore ends
            ' with the form's type name and MakeSqlRead, after the exception text.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & stackFrame.GetMethod.ReflectedType.ToString() _
                        & vbCrLf & stackFrame.GetMethod.Name
        End Try
    End Function

    '-------------------------------------------------------------------------------
    ' SQL文字列リテラル用エスケープ
    '-------------------------------------------------------------------------------
    Private Shared Function SqlText(ByVal value As String) As String
        ' Nothing is mapped to an empty string, so callers can pass an unset value without a null
        ' check.
        If value Is Nothing Then Return ""
        ' Each single quote is doubled so that the value stays inside the surrounding quoted
        ' literal; for example, A'B becomes A''B. The result is meant only for use between single
        ' quotes.
        Return value.Replace("'", "''")
    End Function

End Class
