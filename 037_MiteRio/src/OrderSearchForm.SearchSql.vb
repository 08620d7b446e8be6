Imports System.Text
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports Microsoft.VisualBasic.FileIO
Imports FarPoint.Win.Spread.CellType
Partial Public Class OrderSearchForm
    Inherits Form


#Region "SELECT用SQL文の作成処理"

    ''' <summary>
    ''' SELECT用SQL文の作成処理
    ''' </summary>
    ''' <param name="PO_Sql">(OUT)作成したSQL文</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>処理結果 = 0:成功, 0以外:失敗</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(ByRef PO_Sql As String _
                               , ByRef PO_ErrMsg As String) As Integer

        Dim stHantei As Boolean
        ' Fixed at True, so the comparisons with radSyukkaFl_Any.Checked below hold exactly when
        ' the "any" option is not chosen.
        stHantei = True '        if()判定用（判定内容を変えるときはここを書き換える）

        ' One StringBuilder is reused four times in turn: for the shared live-table filter chain,
        ' the live header query, the log header query and the final statement. Each reuse begins
        ' by setting Length to 0. Each finished piece is first copied into a String variable, so
        ' clearing the builder afterwards does not change pieces already built. Changing the order
        ' of these phases would mix fragments from different queries into one string.
        Dim strSQL As New StringBuilder
        ' -255 is returned whenever an exception is caught. Only a completed build sets 0.
        Dim iRtn As Integer = -255

        ' This holds the chain of live-table conditions built first, written against the JH, JB
        ' and HN aliases. It is later appended after the header query's WHERE keyword and after
        ' any cut-data conditions, so it must stay a bare condition list with no WHERE keyword of
        ' its own.
        Dim sql_Where As String = ""
        ' This holds the complete live-table SELECT with no ORDER BY. It is used either directly,
        ' followed by an ORDER BY on the JH alias, or as the first branch of the union with log
        ' rows.
        Dim sql_HEAD As String = ""
        ' This holds the log-table SELECT, which mirrors the live one but uses the JHL and JBL
        ' aliases. It is filled only when radLogData_Include is checked.
        Dim sql_HEAD_LOG As String = ""

        ' JOIN判定
        Dim JOIN_JB_Flg As Boolean = False

        Try
            ' The outputs are cleared first, so a failed build returns an empty SQL string rather
            ' than a partial one.
            PO_Sql = ""
            ' A caller can treat a zero return together with an empty PO_ErrMsg as success. Only
            ' the Catch block writes a message.
            PO_ErrMsg = ""
            ' ************* 明細の検索条件が一つでもある場合、明細テーブルをJOINする
            strSQL.Length = 0

            '=========================================================================================================================================================================
            '   切り捨てられた連動データを表示しない設定の時は、明細テーブルをJOINする。
            '=========================================================================================================================================================================
            If m_InitialCond.CutRelayDataOff Then
                ' The cut-data filter tests JB.SOUKO_CD and JB.DENKU_CD in the WHERE clause, so
                ' the detail join is forced on even when no detail filter is entered.
                JOIN_JB_Flg = True
            End If
            '=========================================================================================================================================================================

            '得意先コード
            If Trim(txtTokskCd.Text) <> "" Then
                ' Code filters trim the input and double every single quote before quoting it. A
                ' typed O'X becomes 'O''X' in the SQL and stays one literal. Equality is exact: no
                ' wildcard is added, so partial codes match nothing.
                strSQL.AppendLine(" JH.TOKSK_CD = '" + Trim(txtTokskCd.Text).Replace("'", "''") + "' AND ")
            End If
            '見積No（FROM）
            If txtMitNo_Fr.Text <> "" Then
                ' Padding to nine characters with leading spaces makes string comparison follow
                ' numeric order for digit-only input. For example, "123" becomes six spaces plus
                ' "123", which sorts below "1000" padded the same way.
                strSQL.AppendLine(" JH.MIT_NO >= '" + Com06.Com06_ForSql(txtMitNo_Fr.Text.Trim.PadLeft(9), False) + "' AND ")
            End If
            '見積No（TO）
            If txtMitNo_To.Text <> "" Then
                ' A blank number sorts below any padded digits, so the upper bound alone would
                ' match headers with no number. This line keeps them out. The FROM bound needs no
                ' such guard because a blank never passes >=.
                strSQL.AppendLine(" LTRIM(JH.MIT_NO) <> '' AND ")
                ' PadLeft never truncates. Input longer than nine characters is compared as typed,
                ' without padding, and its ordering against stored values then follows plain
                ' string rules.
                strSQL.AppendLine(" JH.MIT_NO <= '" + Com06.Com06_ForSql(txtMitNo_To.Text.Trim.PadLeft(9), False) + "' AND ")
            End If
            '受注No（FROM）
            If txtJyuNo_Fr.Text <> "" Then
                ' The test uses the untrimmed text, unlike the code filters. An entry made only of
                ' spaces therefore still adds a bound: Trim empties it and PadLeft(9) turns it
                ' into nine spaces.
                strSQL.AppendLine(" JH.JYU_NO >= '" + Com06.Com06_ForSql(txtJyuNo_Fr.Text.Trim.PadLeft(9), False) + "' AND ")
            End If
            '受注No（TO）
            If txtJyuNo_To.Text <> "" Then
                ' This applies the same blank guard as the estimate-number upper bound, here to
                ' the order number. Without it, headers with no order number would satisfy the <=
                ' test.
                strSQL.AppendLine(" LTRIM(JH.JYU_NO) <> '' AND ")
                strSQL.AppendLine(" JH.JYU_NO <= '" + Com06.Com06_ForSql(txtJyuNo_To.Text.Trim.PadLeft(9), False) + "' AND ")
            End If
            '出荷フラグ
            Select Case True
                Case radSyukkaFl_Mi.Checked
                    ' These conditions sit on JB, so each one is tested per detail line. A header
                    ' is listed when at least one of its lines passes every JB condition together,
                    ' not when the lines pass them separately. For example, a header with one
                    ' shipped line and one unshipped line still appears under this option.
                    strSQL.AppendLine(" JB.DENKU_CD <> '490' AND ")
                    strSQL.AppendLine(" JB.SYUKKA_FL <> " + CStr(1) + " AND ")
                    JOIN_JB_Flg = True
                ' Select Case True runs the first Case whose expression is True, so at most one
                ' shipping branch adds conditions. When neither radSyukkaFl_Mi nor radSyukkaFl_All
                ' is checked, Case Else adds nothing here.
                Case radSyukkaFl_All.Checked
                    strSQL.AppendLine(" JB.SYUKKA_FL = " + CStr(1) + " AND ")
                    JOIN_JB_Flg = True
                Case Else
            End Select
            '受注日（FROM）
            If Trim(txtJyuYmd_Fr.Text) <> "" Then
                ' Order dates are compared as text, with the input used untrimmed. The comparison
                ' follows the stored layout that the SUBSTRING split further down assumes: an
                ' eight-character value with the year in positions 1 to 4. Both bounds are
                ' inclusive.
                strSQL.AppendLine(" JH.DEN_YMD >= '" + txtJyuYmd_Fr.Text.Replace("'", "''") + "' AND ")
            End If
            '受注日（TO）
            If Trim(txtJyuYmd_To.Text) <> "" Then
                strSQL.AppendLine(" JH.DEN_YMD <= '" + txtJyuYmd_To.Text.Replace("'", "''") + "' AND ")
            End If
            '納期年月日
            If FK01.gkinoJYU_USE_NOUKIMEISAI Then
                '納期年月日（FROM）
                If Trim(txtNoukiYmd_Fr.Text) <> "" Then
                    ' With gkinoJYU_USE_NOUKIMEISAI on, the delivery date is read from each detail
                    ' line, which forces the detail join. With it off, the date is read from the
                    ' header in the Else branch, and no join is needed.
                    strSQL.AppendLine(" JB.NOUKI_YMD >= '" + txtNoukiYmd_Fr.Text.Replace("'", "''") + "' AND ")
                    JOIN_JB_Flg = True
                End If
                '納期年月日（TO）
                If Trim(txtNoukiYmd_To.Text) <> "" Then
                    ' A blank detail delivery date would satisfy <=, so blank dates are excluded
                    ' before the upper bound is applied.
                    strSQL.AppendLine(" RTRIM(JB.NOUKI_YMD) <> '' AND ")
                    strSQL.AppendLine(" JB.NOUKI_YMD <= '" + txtNoukiYmd_To.Text.Replace("'", "''") + "' AND ")
                    JOIN_JB_Flg = True
                End If
            Else
                '納期年月日（FROM）
                If Trim(txtNoukiYmd_Fr.Text) <> "" Then
                    ' This is the header-level variant, used when the detail-date setting is off.
                    ' It touches only JH, so it leaves JOIN_JB_Flg unchanged.
                    strSQL.AppendLine(" JH.NOUKI_YMD >= '" + txtNoukiYmd_Fr.Text.Replace("'", "''") + "' AND ")
                End If
                '納期年月日（TO）
                If Trim(txtNoukiYmd_To.Text) <> "" Then
                    strSQL.AppendLine(" JH.NOUKI_YMD <= '" + txtNoukiYmd_To.Text.Replace("'", "''") + "' AND ")
                End If
            End If
            '納入先コード
            If Trim(txtNounyuCd.Text) <> "" Then
                strSQL.AppendLine(" JH.NOUNYU_CD = '" + Trim(txtNounyuCd.Text).Replace("'", "''") + "' AND ")
            End If
            '事業所コード
            '---------------------------------------------------------------------''#2766
            If cboJigyou.SelectedIndex > 0 Then
                ' Index 0 of cboJigyou counts as no selection, and no condition is added. For any
                ' later item, the value kept in the item's Tag is compared, not the displayed
                ' text.
                strSQL.AppendLine(" JH.JIGYOU_CD = '" + Trim(CStr(cboJigyou.SelectedItem.Tag)).Replace("'", "''") + "' AND ")
            End If
            '----------------------------------------------------------------------
            '部課コード
            If Trim(txtBukaCd.Text) <> "" Then
                strSQL.AppendLine(" JH.BUKA_CD = '" + Trim(txtBukaCd.Text).Replace("'", "''") + "' AND ")
            End If
            '担当者コード
            If Trim(txtTanCd.Text) <> "" Then
                ' The header code filters (customer, destination, office, section and staff) refer
                ' only to JH columns, so none of them forces the detail join.
                strSQL.AppendLine(" JH.TAN_CD = '" + Trim(txtTanCd.Text).Replace("'", "''") + "' AND ")
            End If
            '摘要(LIKE)
            If Trim(txtTekiNm_Like.Text) <> "" Then
                ' LOWER on both sides makes the match case-insensitive. The N prefix keeps the
                ' pattern a Unicode literal.
                strSQL.AppendLine(" (LOWER(JH.TEKI_NM1) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(txtTekiNm_Like.Text), False) + "%')  OR LOWER(JH.TEKI_NM2) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(txtTekiNm_Like.Text), False) + "%')) AND ")   '20150818
            End If
            '得意先先方伝票No
            If Trim(txtTokskTno.Text) <> "" Then
                ' Both sides are lowered and no % is added, so the customer slip number must match
                ' in full, ignoring letter case.
                strSQL.AppendLine(" LOWER(JH.TOKSK_TNO) = LOWER(N'" & Com06.Com06_ForSql(Trim(txtTokskTno.Text), False) & "') AND ")
            End If
            '品番コード
            If Trim(txtHinCd.Text) <> "" Then
                ' Filters on JB columns need the detail join, so each such branch sets JOIN_JB_Flg
                ' next to its condition. A new detail filter that omits the flag would name an
                ' alias missing from the FROM clause.
                strSQL.AppendLine(" JB.HIN_CD = '" + Trim(txtHinCd.Text).Replace("'", "''") + "' AND ")
                JOIN_JB_Flg = True
            End If
            '品番分類１～６
            If Trim(txtHinBnrCd1.Text) <> "" Then
                ' HN is joined only together with JB, so every item-classification filter must set
                ' JOIN_JB_Flg or the alias will not exist.
                strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" + Trim(txtHinBnrCd1.Text).Replace("'", "''") + "' AND ")
                JOIN_JB_Flg = True
            End If
            ' Each classification box adds its own condition joined by AND. Filling several means
            ' one item-master row must match all of them at once. For example, codes in boxes 1
            ' and 3 together select only items having both values.
            If Trim(txtHinBnrCd2.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" + Trim(txtHinBnrCd2.Text).Replace("'", "''") + "' AND ")
                JOIN_JB_Flg = True
            End If
            If Trim(txtHinBnrCd3.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD3 = '" + Trim(txtHinBnrCd3.Text).Replace("'", "''") + "' AND ")
                JOIN_JB_Flg = True
            End If
            If Trim(txtHinBnrCd4.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD4 = '" + Trim(txtHinBnrCd4.Text).Replace("'", "''") + "' AND ")
                JOIN_JB_Flg = True
            End If
            If Trim(txtHinBnrCd5.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD5 = '" + Trim(txtHinBnrCd5.Text).Replace("'", "''") + "' AND ")
                JOIN_JB_Flg = True
            End If
            If Trim(txtHinBnrCd6.Text) <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD6 = '" + Trim(txtHinBnrCd6.Text).Replace("'", "''") + "' AND ")
                JOIN_JB_Flg = True
            End If
            '件名(LIKE)
            If Trim(txtKenmei_Like.Text) <> "" Then
                ' Unlike the item-name search, the subject text is matched as one substring with
                ' its inner spaces kept. "ab cd" therefore looks for that exact sequence.
                strSQL.AppendLine(" (LOWER(JH.KENMEI) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(txtKenmei_Like.Text), False) + "%')) AND ")
            End If
            '品名(LIKE) AND ※複数AND検索
            If Trim(txtHinNm_Like.Text) <> "" Then
                ' Full-width spaces (ChrW(&H3000)) are turned into spaces before the split, so they also
                ' separate words. Empty pieces from repeated spaces are skipped.
                Dim aryHinNmLike As String() = Trim(txtHinNm_Like.Text.Replace(ChrW(&H3000), " "c)).Split(" "c)
                For Each itmHinNmLike As String In aryHinNmLike
                    If Trim(itmHinNmLike) <> "" Then
                        ' Each word adds its own condition joined by AND, so every word must
                        ' appear in HIN_NM1 or KIKAKU. For example, "ab cd" adds two conditions.
                        ' The Japanese_CI_AI collation makes the match ignore case and accents.
                        strSQL.AppendLine(" ((LOWER(JB.HIN_NM1) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(itmHinNmLike), False) + "%') COLLATE Japanese_CI_AI )  OR (LOWER(JB.KIKAKU) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(itmHinNmLike), False) + "%') COLLATE Japanese_CI_AI )) AND ")
                    End If
                Next
                ' The flag is set once after the loop, so any non-blank item-name entry forces the
                ' detail join, whatever the split yields.
                JOIN_JB_Flg = True
            End If
            '品種区分
            If cboHinSyu.SelectedIndex > 0 Then
                ' As with cboJigyou, index 0 means no filter, and the compared value comes from
                ' the selected item's Tag.
                strSQL.AppendLine(" JB.HIN_SYU_CD = '" + Trim(CStr(cboHinSyu.SelectedItem.Tag)).Replace("'", "''") + "' AND ")
                JOIN_JB_Flg = True
            End If
            '備考(LIKE)
            If Trim(txtBikou_Like.Text) <> "" Then
                ' Remarks belong to detail lines. A header matches when any one of its lines
                ' contains the text, case ignored.
                strSQL.AppendLine(" (LOWER(JB.BIKOU) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(txtBikou_Like.Text), False) + "%')) AND ")
                JOIN_JB_Flg = True
            End If
            '2013.09.04 add---------------------------------------------------------------------------------------------------
            Select Case True    'チェックマーク
                Case radCheckMk_On.Checked
                    ' The check-mark filter has three states. One button keeps lines with CHECK_MK
                    ' 1, another keeps lines with 0, and any other choice adds no condition and
                    ' leaves the join decision to the other filters.
                    strSQL.AppendLine(" JB.CHECK_MK = 1 AND ")
                    JOIN_JB_Flg = True
                Case radCheckMk_Off.Checked
                    strSQL.AppendLine(" JB.CHECK_MK = 0 AND ")
                    JOIN_JB_Flg = True
                Case Else
            End Select
            '入力者コード
            If Trim(txtInpmanCd.Text) <> "" Then
                strSQL.AppendLine(" JH.INPMAN = '" + Trim(txtInpmanCd.Text).Replace("'", "''") + "' AND ")
            End If
            '2013.09.04 add 伝票金額（FROM)-----------------------------------------------------------------------------------
            If Trim(txtDenpyoKin_Fr.Text) <> "" Then
                ' The amount bounds test the header total, so they never need the detail join. The
                ' input is placed untrimmed inside quotes.
                strSQL.AppendLine(" JH.TOTAL_KIN >='" + txtDenpyoKin_Fr.Text.Replace("'", "''") + "'  AND ")
            End If
            '2013.09.04 add 伝票金額（TO)-------------------------------------------------------------------------------------
            If Trim(txtDenpyoKin_To.Text) <> "" Then
                strSQL.AppendLine(" JH.TOTAL_KIN <='" + txtDenpyoKin_To.Text.Replace("'", "''") + "'  AND ")
            End If
            '寸法１（FROM) (2014/03/03)
            If Trim(txtSunpou1_Fr.Text) <> "" Then
                ' The four size pairs each test one SUNPOU column of a detail line. Because all JB
                ' conditions share one WHERE clause over one joined row, a FROM and TO pair must
                ' both hold on the same line. The size filters also combine with the item-name and
                ' remark filters on that same line.
                strSQL.AppendLine(" JB.SUNPOU_1 >='" + txtSunpou1_Fr.Text.Replace("'", "''") + "'  AND ")
                JOIN_JB_Flg = True

            End If
            '寸法１（TO) (2014/03/03)
            If Trim(txtSunpou1_To.Text) <> "" Then
                strSQL.AppendLine(" JB.SUNPOU_1 <='" + txtSunpou1_To.Text.Replace("'", "''") + "'  AND ")
                JOIN_JB_Flg = True
            End If
            '寸法2（FROM) (2014/03/03)
            If Trim(txtSunpou2_Fr.Text) <> "" Then
                strSQL.AppendLine(" JB.SUNPOU_2 >='" + txtSunpou2_Fr.Text.Replace("'", "''") + "'  AND ")
                JOIN_JB_Flg = True
            End If
            '寸法２（TO) (2014/03/03)
            If Trim(txtSunpou2_To.Text) <> "" Then
                strSQL.AppendLine(" JB.SUNPOU_2 <='" + txtSunpou2_To.Text.Replace("'", "''") + "'  AND ")
                JOIN_JB_Flg = True
            End If
            '寸法3（FROM) (2014/03/03)
            If Trim(txtSunpou3_Fr.Text) <> "" Then
                strSQL.AppendLine(" JB.SUNPOU_3 >='" + txtSunpou3_Fr.Text.Replace("'", "''") + "'  AND ")
                JOIN_JB_Flg = True
            End If
            '寸法3（TO) (2014/03/03)
            If Trim(txtSunpou3_To.Text) <> "" Then
                strSQL.AppendLine(" JB.SUNPOU_3 <='" + txtSunpou3_To.Text.Replace("'", "''") + "'  AND ")
                JOIN_JB_Flg = True
            End If
            '寸法4（FROM) (2014/03/03)
            If Trim(txtSunpou4_Fr.Text) <> "" Then
                strSQL.AppendLine(" JB.SUNPOU_4 >='" + txtSunpou4_Fr.Text.Replace("'", "''") + "'  AND ")
                JOIN_JB_Flg = True
            End If
            '寸法4（TO) (2014/03/03)
            If Trim(txtSunpou4_To.Text) <> "" Then
                strSQL.AppendLine(" JB.SUNPOU_4 <='" + txtSunpou4_To.Text.Replace("'", "''") + "'  AND ")
                JOIN_JB_Flg = True
            End If

            '20150818-----------------------------
            '出荷フラグが「すべて」以外の時は、伝票区分961,971のデータを表示させない。
            If stHantei <> radSyukkaFl_Any.Checked Then
                ' When the any-shipping option is chosen, this exclusion is dropped. The condition
                ' names JB but does not set JOIN_JB_Flg itself. When radSyukkaFl_Mi or
                ' radSyukkaFl_All is checked, those branches above have already set it.
                strSQL.AppendLine(" JB.DENKU_CD NOT IN ('961', '971') AND ")
            End If
            '-------------------------------------

            '会社
            strSQL.AppendLine(" JH.KAISYA_CD = '" + FK01.gstrKaiCd + "' ")

            ' The live and log queries build their conditions separately, so a filter added to one
            ' must be added to the other with the JH/JB or JHL/JBL alias. Every fragment ends in "
            ' AND " and the company clause comes last without one, so the chain closes cleanly.
            sql_Where = strSQL.ToString
            '=================================================================================================================================================================================
            '   ヘッダの検索SQL
            '=================================================================================================================================================================================
            strSQL.Length = 0
            ' With log data included, the cap is left to the union below, which applies it after
            ' sorting.
            If FK01.gunyDEN_SEARCH_TOP = 0 OrElse radLogData_Include.Checked Then
                ' DISTINCT is needed because joining detail rows gives one row per detail line. It
                ' folds them back to one row per header.
                strSQL.AppendLine("SELECT DISTINCT ")
            Else
                ' Zero in gunyDEN_SEARCH_TOP means no row limit. Any other value caps the result,
                ' so 500 gives "SELECT DISTINCT TOP 500".
                strSQL.AppendLine("SELECT DISTINCT TOP " + CStr(FK01.gunyDEN_SEARCH_TOP) + " ")
            End If
            ' Only header columns and lookup names are selected, never JB columns. That is what
            ' lets DISTINCT fold the per-line rows from the detail join back to one row per
            ' header.
            strSQL.AppendLine(" JH.KAISYA_CD, ")
            strSQL.AppendLine(" JH.JDATA_NO, ")
            strSQL.AppendLine(" JH.JYU_NO, ")
            strSQL.AppendLine(" JH.MDATA_NO, ")
            strSQL.AppendLine(" JH.MIT_NO, ")
            strSQL.AppendLine(" JH.SETL_YMD, ")
            strSQL.AppendLine(" JH.DEN_YMD, ")

            '2016.02.29---------------------------------------
            strSQL.AppendLine(" (SUBSTRING(JH.DEN_YMD, 1, 4) + '/' + ")
            ' DEN_YMD_Dsp cuts the stored value into characters 1-4, 5-6 and 7-8 and joins them
            ' with slashes. For example, 12345678 becomes 1234/56/78.
            strSQL.AppendLine("  SUBSTRING(JH.DEN_YMD, 5, 2) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(JH.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            '--------------------------------------------------
            strSQL.AppendLine(" JH.NOUKI_YMD, ")
            '2016.02.29---------------------------------------
            strSQL.AppendLine(" (SUBSTRING(JH.NOUKI_YMD, 1, 4) + '/' + ")
            ' NOUKI_YMD gets the same split. A blank value gives "//" rather than an empty string,
            ' and under the usual null-concatenation setting a NULL value gives NULL.
            strSQL.AppendLine("  SUBSTRING(JH.NOUKI_YMD, 5, 2) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(JH.NOUKI_YMD, 7, 2)) AS NOUKI_YMD_Dsp, ")
            '--------------------------------------------------
            strSQL.AppendLine(" JH.TIKU_CD, ")
            strSQL.AppendLine(" JH.TOKSK_TNO, ")
            strSQL.AppendLine(" JH.SEQSK_CD, ")
            strSQL.AppendLine(" JH.TOKSK_CD, ")
            strSQL.AppendLine(" JH.TOKSK_NM1, ")
            strSQL.AppendLine(" JH.TOKSK_NM2, ")
            strSQL.AppendLine(" JH.GOTANTOU, ")
            strSQL.AppendLine(" JH.GENKAKE_FL, ")
            strSQL.AppendLine(" JH.TAX_PROC_FL, ")
            strSQL.AppendLine(" JH.TAN_CD, ")
            strSQL.AppendLine(" JH.BUKA_CD, ")
            strSQL.AppendLine(" JH.JIGYOU_CD, ")
            strSQL.AppendLine(" JH.PROJ_CD, ")
            strSQL.AppendLine(" JH.KENMEI, ")
            strSQL.AppendLine(" JH.NOUNYU_CD, ")
            strSQL.AppendLine(" JH.NOUNYU_NM1, ")
            strSQL.AppendLine(" JH.NOUNYU_NM2, ")
            strSQL.AppendLine(" JH.POST_NO, ")
            strSQL.AppendLine(" JH.ADR1, ")
            strSQL.AppendLine(" JH.ADR2, ")
            strSQL.AppendLine(" JH.TELNO, ")
            strSQL.AppendLine(" JH.TEKI_CD, ")
            strSQL.AppendLine(" JH.TEKI_NM1, ")
            strSQL.AppendLine(" JH.TEKI_NM2, ")
            strSQL.AppendLine(" JH.MEMO, ")
            strSQL.AppendLine(" JH.CHECK_FL, ")
            strSQL.AppendLine(" JH.DENHA_FL, ")
            strSQL.AppendLine(" JH.TRK_YMD, ")
            strSQL.AppendLine(" JH.MNT_YMD, ")
            strSQL.AppendLine(" JH.CHG_YMD, ")
            strSQL.AppendLine(" JH.INPMAN, ")
            strSQL.AppendLine(" JH.CNTER, ")
            strSQL.AppendLine(" JH.LINE_CNT, ")


            strSQL.AppendLine(" JH.TOTAL_KIN AS DENPYO_KIN, ")
            ' Live rows are marked with LOG_FL 0 and '□', log rows with their own LOG_FL and '■'.
            ' For UNION ALL, this column list must match the log SELECT in count and order.
            strSQL.AppendLine(" 0 AS LOG_FL, ")
            strSQL.AppendLine(" '□' AS LOG_FL_Dsp, ")
            '2016.02.29---------------------------------------   
            strSQL.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
            ' The name lookups use LEFT JOIN plus ISNULL. A header whose area, customer, staff or
            ' office code has no master row still appears, with an empty name instead of NULL.
            strSQL.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
            strSQL.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
            strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
            ' The last select item has no trailing comma because FROM follows directly. Adding a
            ' column after it means moving the comma, and doing the same in the log select.
            strSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
            '--------------------------------------------------
            strSQL.AppendLine("FROM ")
            ' D06_JYU_HD drives the query, and each row kept in the end stands for one header.
            ' Every other table is joined to it on company plus a key.
            strSQL.AppendLine(" D06_JYU_HD AS JH ")

            ' The detail and item-master tables are joined only when a detail filter needs them.
            ' With the INNER JOIN, headers that have no detail lines then drop out.
            If JOIN_JB_Flg Then
                ' JB matches on company and JDATA_NO. One header therefore expands into as many
                ' rows as it has detail lines until the DISTINCT in the select folds them back.
                strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
                strSQL.AppendLine("  (JH.KAISYA_CD = JB.KAISYA_CD AND ")
                strSQL.AppendLine("   JH.JDATA_NO = JB.JDATA_NO) ")

                ' Although this is a LEFT JOIN, any HN.HIN_BNR_CDn condition in the WHERE clause
                ' removes rows with no item-master match.
                strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                strSQL.AppendLine("  (JB.KAISYA_CD = HN.KAISYA_CD AND ")
                strSQL.AppendLine("   JB.HIN_CD = HN.HIN_CD) ")
            End If
            '2016.02.29---------------------------------------
            strSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
            ' The master lookups are joined whatever JOIN_JB_Flg is, because their names appear in
            ' the select list every time.
            strSQL.AppendLine("  (JH.KAISYA_CD = TI.KAISYA_CD AND ")
            strSQL.AppendLine("   JH.TIKU_CD = TI.TIKU_CD) ")

            strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            strSQL.AppendLine("  (JH.KAISYA_CD = TK.KAISYA_CD AND ")
            strSQL.AppendLine("   JH.TOKSK_CD = TK.TOKSK_CD) ")

            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
            strSQL.AppendLine("  (JH.KAISYA_CD = TN1.KAISYA_CD AND ")
            strSQL.AppendLine("   JH.TAN_CD = TN1.TAN_CD) ")

            'JIGYOU_CD
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            strSQL.AppendLine("  (JH.KAISYA_CD = JG.KAISYA_CD AND ")
            strSQL.AppendLine("   JH.JIGYOU_CD = JG.JIGYOU_CD) ")


            ' M29_TANTO is joined twice under different aliases. TN1 is keyed on TAN_CD and feeds
            ' TAN_RM, while TN2 is keyed on INPMAN and feeds INPMAN_RM, so one staff table serves
            ' both name columns.
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strSQL.AppendLine("  (JH.KAISYA_CD = TN2.KAISYA_CD AND ")
            strSQL.AppendLine("   JH.INPMAN = TN2.TAN_CD) ")
            '-------------------------------------------------------
            '------------
            If m_InitialCond.CutRelayDataOff Then
                ' The subquery is made DISTINCT so each header matches at most one D63 row and is
                ' not multiplied by the LEFT JOIN.
                strSQL.AppendLine(" LEFT JOIN (SELECT DISTINCT KAISYA_CD,JDATA_NO FROM D63_CUT) AS D63 ON  ")
                ' The subquery is keyed on the same company and JDATA_NO pair used for the detail
                ' join. The IS NULL test below therefore excludes whole headers, not single lines.
                strSQL.AppendLine("  D63.JDATA_NO = JH.JDATA_NO AND ")
                strSQL.AppendLine("  D63.KAISYA_CD = JH.KAISYA_CD ")
            End If
            '-----------------------------------------------------------------------------------------------
            strSQL.AppendLine("WHERE ")
            '-----------------------------------------------------------------------------
            '◆「切り捨てられた連動データを表示しない」にチェックが入っている時は、
            'D63_CUTのJDATA_NOと、伝票ヘッダテーブルのJDATA_NOが一致するデータを除外する。
            'これによって切り捨てられた連動データは表示されない
            '-----------------------------------------------------------------------------
            If m_InitialCond.CutRelayDataOff Then
                ' Combined with the LEFT JOIN, IS NULL keeps only headers whose JDATA_NO has no
                ' D63_CUT row.
                strSQL.AppendLine("D63.JDATA_NO IS NULL  AND ")
                ' With the cut-data setting on, the detail-level exclusions are also applied:
                ' empty warehouse codes and document classes 422 and 412.
                strSQL.AppendLine("JB.SOUKO_CD<>'' AND NOT(JB.DENKU_CD = '422' OR JB.DENKU_CD = '412')  AND ")
            End If
            '-----------
            strSQL.AppendLine(sql_Where)
            ' sql_HEAD ends with the company condition and carries no ORDER BY. This lets it be
            ' wrapped in parentheses as a union branch, or have an ORDER BY appended directly.
            sql_HEAD = strSQL.ToString

            'ログデータを含める場合
            If radLogData_Include.Checked Then
                ' The log query gets a fresh builder and its own WHERE chain written against JHL
                ' and JBL. It does not reuse sql_Where, whose conditions name the live aliases.
                strSQL.Length = 0
                If FK01.gunyDEN_SEARCH_TOP = 0 OrElse radLogData_Include.Checked Then
                    strSQL.AppendLine("SELECT DISTINCT ")
                Else
                    strSQL.AppendLine("SELECT DISTINCT TOP " + CStr(FK01.gunyDEN_SEARCH_TOP) + " ")
                End If
                ' The log select mirrors the live one column for column, including the date
                ' display splits and lookup names. The two branches differ only in the source of
                ' LOG_FL and in the fixed LOG_FL_Dsp mark.
                strSQL.AppendLine(" JHL.KAISYA_CD, ")
                strSQL.AppendLine(" JHL.JDATA_NO, ")
                strSQL.AppendLine(" JHL.JYU_NO, ")
                strSQL.AppendLine(" JHL.MDATA_NO, ")
                strSQL.AppendLine(" JHL.MIT_NO, ")
                strSQL.AppendLine(" JHL.SETL_YMD, ")
                strSQL.AppendLine(" JHL.DEN_YMD, ")


                '2016.02.29---------------------------------------
                strSQL.AppendLine(" (SUBSTRING(JHL.DEN_YMD, 1, 4) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(JHL.DEN_YMD, 5, 2) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(JHL.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
                '--------------------------------------------------
                strSQL.AppendLine(" JHL.NOUKI_YMD, ")

                '2016.02.29---------------------------------------
                strSQL.AppendLine(" (SUBSTRING(JHL.NOUKI_YMD, 1, 4) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(JHL.NOUKI_YMD, 5, 2) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(JHL.NOUKI_YMD, 7, 2)) AS NOUKI_YMD_Dsp, ")
                '--------------------------------------------------


                strSQL.AppendLine(" JHL.TIKU_CD, ")
                strSQL.AppendLine(" JHL.TOKSK_TNO, ")
                strSQL.AppendLine(" JHL.SEQSK_CD, ")
                strSQL.AppendLine(" JHL.TOKSK_CD, ")
                strSQL.AppendLine(" JHL.TOKSK_NM1, ")
                strSQL.AppendLine(" JHL.TOKSK_NM2, ")
                strSQL.AppendLine(" JHL.GOTANTOU, ")
                strSQL.AppendLine(" JHL.GENKAKE_FL, ")
                strSQL.AppendLine(" JHL.TAX_PROC_FL, ")
                strSQL.AppendLine(" JHL.TAN_CD, ")
                strSQL.AppendLine(" JHL.BUKA_CD, ")
                strSQL.AppendLine(" JHL.JIGYOU_CD, ")
                strSQL.AppendLine(" JHL.PROJ_CD, ")
                strSQL.AppendLine(" JHL.KENMEI, ")
                strSQL.AppendLine(" JHL.NOUNYU_CD, ")
                strSQL.AppendLine(" JHL.NOUNYU_NM1, ")
                strSQL.AppendLine(" JHL.NOUNYU_NM2, ")
                strSQL.AppendLine(" JHL.POST_NO, ")
                strSQL.AppendLine(" JHL.ADR1, ")
                strSQL.AppendLine(" JHL.ADR2, ")
                strSQL.AppendLine(" JHL.TELNO, ")
                strSQL.AppendLine(" JHL.TEKI_CD, ")
                strSQL.AppendLine(" JHL.TEKI_NM1, ")
                strSQL.AppendLine(" JHL.TEKI_NM2, ")
                strSQL.AppendLine(" JHL.MEMO, ")
                strSQL.AppendLine(" JHL.CHECK_FL, ")
                strSQL.AppendLine(" JHL.DENHA_FL, ")
                strSQL.AppendLine(" JHL.TRK_YMD, ")
                strSQL.AppendLine(" JHL.MNT_YMD, ")
                strSQL.AppendLine(" JHL.CHG_YMD, ")
                strSQL.AppendLine(" JHL.INPMAN, ")
                strSQL.AppendLine(" JHL.CNTER, ")
                strSQL.AppendLine(" JHL.LINE_CNT, ")

                strSQL.AppendLine(" JHL.TOTAL_KIN AS DENPYO_KIN, ")
                strSQL.AppendLine(" JHL.LOG_FL, ")
                strSQL.AppendLine(" '■' AS LOG_FL_Dsp, ")

                '2016.02.29---------------------------------------   
                strSQL.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
                strSQL.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
                strSQL.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
                strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
                strSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
                '--------------------------------------------------

                strSQL.AppendLine("FROM ")
                ' DR06_JYU_HD_LOG supplies the logged header rows. The lookups below reuse the
                ' aliases TI, TK, TN1, JG and TN2, which is allowed because each SELECT in the
                ' union has its own scope.
                strSQL.AppendLine(" DR06_JYU_HD_LOG AS JHL ")

                ' The JBL and HN conditions below add no join of their own. They depend on
                ' JOIN_JB_Flg as set by the header-side filters above.
                If JOIN_JB_Flg Then
                    strSQL.AppendLine(" INNER JOIN DR07_JYU_BD_LOG AS JBL ON ")
                    strSQL.AppendLine("  (JHL.KAISYA_CD = JBL.KAISYA_CD AND ")
                    strSQL.AppendLine("   JHL.JDATA_NO = JBL.JDATA_NO AND ")
                    ' MNT_YMD is part of the join, so each logged header version pairs only with
                    ' detail log rows of the same MNT_YMD, not with every version of the order.
                    strSQL.AppendLine("   JHL.MNT_YMD = JBL.MNT_YMD) ")

                    ' The item master is joined from JBL, the log detail row, so the
                    ' classification filters in this chain test the item on the logged line.
                    strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    strSQL.AppendLine("  (JBL.KAISYA_CD = HN.KAISYA_CD AND ")
                    strSQL.AppendLine("   JBL.HIN_CD = HN.HIN_CD) ")
                End If


                '2016.02.29---------------------------------------
                strSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
                strSQL.AppendLine("  (JHL.KAISYA_CD = TI.KAISYA_CD AND ")
                strSQL.AppendLine("   JHL.TIKU_CD = TI.TIKU_CD) ")


                strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
                strSQL.AppendLine("  (JHL.KAISYA_CD = TK.KAISYA_CD AND ")
                strSQL.AppendLine("   JHL.TOKSK_CD = TK.TOKSK_CD) ")

                strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
                strSQL.AppendLine("  (JHL.KAISYA_CD = TN1.KAISYA_CD AND ")
                strSQL.AppendLine("   JHL.TAN_CD = TN1.TAN_CD) ")

                'JIGYOU_CD
                strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
                strSQL.AppendLine("  (JHL.KAISYA_CD = JG.KAISYA_CD AND ")
                strSQL.AppendLine("   JHL.JIGYOU_CD = JG.JIGYOU_CD) ")


                strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
                strSQL.AppendLine("  (JHL.KAISYA_CD = TN2.KAISYA_CD AND ")
                strSQL.AppendLine("   JHL.INPMAN = TN2.TAN_CD) ")

                '---------------------------------------------------------------------
                strSQL.AppendLine("WHERE ")
                '「ログデータ取込」に条件を追加
                strSQL.AppendLine(" JHL.LOG_FL = " + CStr(4) + " AND ")
                ' 伝票区分
                '20150818---------------------------------
                If stHantei <> radSyukkaFl_Any.Checked Then
                    ' The log chain starts with the LOG_FL test and this document-class exclusion.
                    ' It then repeats the live filters in nearly the same order, with each alias
                    ' swapped for its log counterpart.
                    strSQL.AppendLine(" JBL.DENKU_CD NOT IN ('961', '971') AND ")
                End If
                '得意先コード
                If Trim(txtTokskCd.Text) <> "" Then
                    strSQL.AppendLine(" JHL.TOKSK_CD = '" + Trim(txtTokskCd.Text).Replace("'", "''") + "' AND ")
                End If
                '見積No（FROM）
                If txtMitNo_Fr.Text <> "" Then
                    strSQL.AppendLine(" JHL.MIT_NO >= '" + Com06.Com06_ForSql(txtMitNo_Fr.Text.Trim.PadLeft(9), False) + "' AND ")
                End If
                '見積No（TO）
                If txtMitNo_To.Text <> "" Then
                    strSQL.AppendLine(" LTRIM(JHL.MIT_NO) <> '' AND ")
                    strSQL.AppendLine(" JHL.MIT_NO <= '" + Com06.Com06_ForSql(txtMitNo_To.Text.Trim.PadLeft(9), False) + "' AND ")
                End If
                '受注No（FROM）
                If txtJyuNo_Fr.Text <> "" Then
                    strSQL.AppendLine(" JHL.JYU_NO >= '" + Com06.Com06_ForSql(txtJyuNo_Fr.Text.Trim.PadLeft(9), False) + "' AND ")
                End If
                '受注No（TO）
                If txtJyuNo_To.Text <> "" Then
                    strSQL.AppendLine(" LTRIM(JHL.JYU_NO) <> '' AND ")
                    strSQL.AppendLine(" JHL.JYU_NO <= '" + Com06.Com06_ForSql(txtJyuNo_To.Text.Trim.PadLeft(9), False) + "' AND ")
                End If
                '出荷フラグ
                Select Case True
                    ' These shipping conditions name JBL but set no flag. The join is present
                    ' because the live branch for the same checked button already set JOIN_JB_Flg.
                    Case radSyukkaFl_Mi.Checked
                        strSQL.AppendLine(" JBL.DENKU_CD <> '490' AND ")
                        strSQL.AppendLine(" JBL.SYUKKA_FL <> " + CStr(1) + " AND ")
                    Case radSyukkaFl_All.Checked
                        strSQL.AppendLine(" JBL.SYUKKA_FL = " + CStr(1) + " AND ")
                    Case Else
                End Select
                '受注日（FROM）
                If Trim(txtJyuYmd_Fr.Text) <> "" Then
                    strSQL.AppendLine(" JHL.DEN_YMD >= '" + txtJyuYmd_Fr.Text.Replace("'", "''") + "' AND ")
                End If
                '受注日（TO）
                If Trim(txtJyuYmd_To.Text) <> "" Then
                    strSQL.AppendLine(" JHL.DEN_YMD <= '" + txtJyuYmd_To.Text.Replace("'", "''") + "' AND ")
                End If
                ' The same setting as in the live query is read here, so both branches test the
                ' delivery date at the same level, either detail or header.
                If FK01.gkinoJYU_USE_NOUKIMEISAI Then
                    '納期年月日（FROM）
                    If Trim(txtNoukiYmd_Fr.Text) <> "" Then
                        strSQL.AppendLine(" JBL.NOUKI_YMD >= '" + txtNoukiYmd_Fr.Text.Replace("'", "''") + "' AND ")
                    End If
                    '納期年月日（TO）
                    If Trim(txtNoukiYmd_To.Text) <> "" Then
                        strSQL.AppendLine(" RTRIM(JBL.NOUKI_YMD) <> '' AND ")
                        strSQL.AppendLine(" JBL.NOUKI_YMD <= '" + txtNoukiYmd_To.Text.Replace("'", "''") + "' AND ")
                    End If
                Else
                    '納期年月日（FROM）
                    If Trim(txtNoukiYmd_Fr.Text) <> "" Then
                        strSQL.AppendLine(" JHL.NOUKI_YMD >= '" + txtNoukiYmd_Fr.Text.Replace("'", "''") + "' AND ")
                    End If
                    '納期年月日（TO）
                    If Trim(txtNoukiYmd_To.Text) <> "" Then
                        strSQL.AppendLine(" JHL.NOUKI_YMD <= '" + txtNoukiYmd_To.Text.Replace("'", "''") + "' AND ")
                    End If
                End If
                '納入先コード
                If Trim(txtNounyuCd.Text) <> "" Then
                    strSQL.AppendLine(" JHL.NOUNYU_CD = '" + Trim(txtNounyuCd.Text).Replace("'", "''") + "' AND ")
                End If
                '事業所コード
                '----------------------------------------------------------------------------------------''#2766
                If cboJigyou.SelectedIndex > 0 Then
                    strSQL.AppendLine(" JHL.JIGYOU_CD = '" + Trim(CStr(cboJigyou.SelectedItem.Tag)).Replace("'", "''") + "' AND ")
                End If
                '-----------------------------------------------------------------------------------------
                '部課コード
                If Trim(txtBukaCd.Text) <> "" Then
                    strSQL.AppendLine(" JHL.BUKA_CD = '" + Trim(txtBukaCd.Text).Replace("'", "''") + "' AND ")
                End If
                '担当者コード
                If Trim(txtTanCd.Text) <> "" Then
                    strSQL.AppendLine(" JHL.TAN_CD = '" + Trim(txtTanCd.Text).Replace("'", "''") + "' AND ")
                End If
                '摘要(LIKE)
                If Trim(txtTekiNm_Like.Text) <> "" Then
                    strSQL.AppendLine(" (LOWER(JHL.TEKI_NM1) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(txtTekiNm_Like.Text), False) + "%') OR LOWER(JHL.TEKI_NM2) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(txtTekiNm_Like.Text), False) + "%')) AND ")
                End If
                '得意先先方伝票No
                If Trim(txtTokskTno.Text) <> "" Then
                    strSQL.AppendLine(" LOWER(JHL.TOKSK_TNO) = LOWER('" & Com06.Com06_ForSql(Trim(txtTokskTno.Text), False) & "') AND ")
                End If
                '品番コード
                If Trim(txtHinCd.Text) <> "" Then
                    strSQL.AppendLine(" JBL.HIN_CD = '" + Trim(txtHinCd.Text).Replace("'", "''") + "' AND ")
                End If
                '件名(LIKE)
                If Trim(txtKenmei_Like.Text) <> "" Then
                    strSQL.AppendLine(" (LOWER(JHL.KENMEI) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(txtKenmei_Like.Text), False) + "%')) AND ")
                End If
                '品番分類１～６
                If Trim(txtHinBnrCd1.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" + Trim(txtHinBnrCd1.Text).Replace("'", "''") + "' AND ")
                End If
                If Trim(txtHinBnrCd2.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" + Trim(txtHinBnrCd2.Text).Replace("'", "''") + "' AND ")
                End If
                If Trim(txtHinBnrCd3.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD3 = '" + Trim(txtHinBnrCd3.Text).Replace("'", "''") + "' AND ")
                End If
                If Trim(txtHinBnrCd4.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD4 = '" + Trim(txtHinBnrCd4.Text).Replace("'", "''") + "' AND ")
                End If
                If Trim(txtHinBnrCd5.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD5 = '" + Trim(txtHinBnrCd5.Text).Replace("'", "''") + "' AND ")
                End If
                If Trim(txtHinBnrCd6.Text) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD6 = '" + Trim(txtHinBnrCd6.Text).Replace("'", "''") + "' AND ")
                End If
                '品名(LIKE) AND ※複数AND検索
                If Trim(txtHinNm_Like.Text) <> "" Then
                    ' The item-name split is repeated so each word becomes its own JBL condition,
                    ' matching the live query word for word. For example, "ab cd" adds two
                    ' AND-joined conditions here too.
                    Dim aryHinNmLike As String() = Trim(txtHinNm_Like.Text.Replace(ChrW(&H3000), " "c)).Split(" "c)
                    For Each itmHinNmLike As String In aryHinNmLike
                        If Trim(itmHinNmLike) <> "" Then
                            strSQL.AppendLine(" ((LOWER(JBL.HIN_NM1) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(itmHinNmLike), False) + "%') COLLATE Japanese_CI_AI )  OR (LOWER(JBL.KIKAKU) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(itmHinNmLike), False) + "%') COLLATE Japanese_CI_AI )) AND ")
                        End If
                    Next
                End If
                '品種区分
                If cboHinSyu.SelectedIndex > 0 Then
                    strSQL.AppendLine(" JBL.HIN_SYU_CD = '" + Trim(CStr(cboHinSyu.SelectedItem.Tag)).Replace("'", "''") + "' AND ")
                End If
                '備考(LIKE)
                If Trim(txtBikou_Like.Text) <> "" Then
                    strSQL.AppendLine(" (LOWER(JBL.BIKOU) LIKE LOWER(N'%" + Com06.Com06_ForSql(Trim(txtBikou_Like.Text), False) + "%')) AND ")
                End If
                Select Case True    'チェックマーク
                    Case radCheckMk_On.Checked
                        strSQL.AppendLine(" JBL.CHECK_MK = 1 AND ")
                    Case radCheckMk_Off.Checked
                        strSQL.AppendLine(" JBL.CHECK_MK = 0 AND ")
                    Case Else
                End Select
                '入力者コード
                If Trim(txtInpmanCd.Text) <> "" Then
                    strSQL.AppendLine(" JHL.INPMAN = '" + Trim(txtInpmanCd.Text).Replace("'", "''") + "' AND ")
                End If
                '伝票金額（FROM)
                If Trim(txtDenpyoKin_Fr.Text) <> "" Then
                    strSQL.AppendLine(" JHL.TOTAL_KIN >='" + txtDenpyoKin_Fr.Text.Replace("'", "''") + "'  AND ")
                End If
                '伝票金額（TO)
                If Trim(txtDenpyoKin_To.Text) <> "" Then
                    strSQL.AppendLine(" JHL.TOTAL_KIN <='" + txtDenpyoKin_To.Text.Replace("'", "''") + "'  AND ")
                End If
                '2014.02.28-------------------------------------------------
                '寸法１（FROM)
                If Trim(txtSunpou1_Fr.Text) <> "" Then
                    strSQL.AppendLine(" JBL.SUNPOU_1 >='" + txtSunpou1_Fr.Text.Replace("'", "''") + "'  AND ")

                End If
                '寸法１（TO)
                If Trim(txtSunpou1_To.Text) <> "" Then
                    strSQL.AppendLine(" JBL.SUNPOU_1 <='" + txtSunpou1_To.Text.Replace("'", "''") + "'  AND ")

                End If
                '寸法2（FROM)
                If Trim(txtSunpou2_Fr.Text) <> "" Then
                    strSQL.AppendLine(" JBL.SUNPOU_2 >='" + txtSunpou2_Fr.Text.Replace("'", "''") + "'  AND ")

                End If
                '寸法２（TO)
                If Trim(txtSunpou2_To.Text) <> "" Then
                    strSQL.AppendLine(" JBL.SUNPOU_2 <='" + txtSunpou2_To.Text.Replace("'", "''") + "'  AND ")

                End If
                '寸法3（FROM)
                If Trim(txtSunpou3_Fr.Text) <> "" Then
                    strSQL.AppendLine(" JBL.SUNPOU_3 >='" + txtSunpou3_Fr.Text.Replace("'", "''") + "'  AND ")

                End If
                '寸法3（TO)
                If Trim(txtSunpou3_To.Text) <> "" Then
                    strSQL.AppendLine(" JBL.SUNPOU_3 <='" + txtSunpou3_To.Text.Replace("'", "''") + "'  AND ")

                End If
                '寸法4（FROM)
                If Trim(txtSunpou4_Fr.Text) <> "" Then
                    strSQL.AppendLine(" JBL.SUNPOU_4 >='" + txtSunpou4_Fr.Text.Replace("'", "''") + "'  AND ")

                End If
                '寸法4（TO)
                If Trim(txtSunpou4_To.Text) <> "" Then
                    strSQL.AppendLine(" JBL.SUNPOU_4 <='" + txtSunpou4_To.Text.Replace("'", "''") + "'  AND ")

                End If
                '------------------------------------------------------------
                '会社
                strSQL.AppendLine(" JHL.KAISYA_CD = '" + FK01.gstrKaiCd + "' ")
                ' Like sql_HEAD, the log query ends without ORDER BY so that it can sit inside the
                ' union's parentheses.
                sql_HEAD_LOG = strSQL.ToString
            Else
                ' An empty string marks that no log query was built. It is read only when the
                ' include-log option is checked.
                sql_HEAD_LOG = ""
            End If

            'ログデータを含める場合
            If radLogData_Include.Checked Then
                ' The final statement is built from scratch. sql_HEAD and sql_HEAD_LOG are already
                ' stored strings, so resetting the builder leaves them unchanged.
                strSQL.Length = 0
                If FK01.gunyDEN_SEARCH_TOP = 0 Then
                    strSQL.AppendLine("SELECT DISTINCT ")
                Else
                    ' The branches carry no cap, so it is applied only here, to the sorted union.
                    ' With a cap of 100, the first 100 rows in the chosen order are returned.
                    strSQL.AppendLine("SELECT DISTINCT TOP " + CStr(FK01.gunyDEN_SEARCH_TOP) + " ")
                End If
                ' Outer DISTINCT removes duplicates that UNION ALL keeps. Live and log rows always
                ' differ in LOG_FL_Dsp, so a live row and a log row never merge.
                strSQL.AppendLine(" JHA.* ")
                strSQL.AppendLine("FROM ")
                strSQL.AppendLine(" (")
                ' Each branch sits in its own parentheses, and the whole union becomes a derived
                ' table named JHA. The outer query can then apply DISTINCT, the optional TOP and
                ' ORDER BY to the combined live and log rows.
                strSQL.AppendLine("(" + sql_HEAD + ")")

                strSQL.AppendLine(" UNION ALL ")
                strSQL.AppendLine("(" + sql_HEAD_LOG + ")")

                strSQL.AppendLine(" ) AS JHA ")

                ' In the union case, sorting must use the JHA alias of the derived table, because
                ' JH is not visible here.
                strSQL.AppendLine("ORDER BY ")
                ' JDATA_NO comes last as the final tie-breaker, so rows with equal dates and order
                ' numbers keep a fixed order across searches.
                If radSortField_DenYmd.Checked Then
                    ' radSortField_DenYmd selects date-first ordering, and any other sort choice
                    ' falls to order-number ordering in the Else branch. The direction is
                    ' descending only when radSortOrder_Desc is checked, and ascending otherwise.
                    If radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" JHA.DEN_YMD DESC, JHA.JYU_NO DESC, JHA.JDATA_NO DESC ")
                    Else
                        strSQL.AppendLine(" JHA.DEN_YMD ASC, JHA.JYU_NO ASC, JHA.JDATA_NO ASC ")
                    End If
                Else
                    If radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" JHA.JYU_NO DESC, JHA.JDATA_NO DESC ")
                    Else
                        strSQL.AppendLine(" JHA.JYU_NO ASC, JHA.JDATA_NO ASC ")
                    End If
                End If
            Else
                strSQL.Length = 0
                ' Without log data the header query is used as it is, so the ORDER BY refers to
                ' the JH alias.
                strSQL.AppendLine(sql_HEAD)
                ' ORDER BY comes right after the WHERE chain that sql_HEAD ends with. Because the
                ' select is DISTINCT, every sort column must also be a selected column, and
                ' DEN_YMD, JYU_NO and JDATA_NO all are.
                strSQL.AppendLine("ORDER BY ")
                If radSortField_DenYmd.Checked Then
                    If radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" JH.DEN_YMD DESC, JH.JYU_NO DESC, JH.JDATA_NO DESC ")
                    Else
                        strSQL.AppendLine(" JH.DEN_YMD ASC, JH.JYU_NO ASC, JH.JDATA_NO ASC ")
                    End If
                Else
                    If radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" JH.JYU_NO DESC, JH.JDATA_NO DESC ")
                    Else
                        strSQL.AppendLine(" JH.JYU_NO ASC, JH.JDATA_NO ASC ")
                    End If
                End If
            End If


            PO_Sql = strSQL.ToString
            ' Zero is set last, after PO_Sql. An exception at any earlier point leaves the -255
            ' from the declaration in iRtn.
            iRtn = 0

        Catch ex As Exception
            ' The trace is taken inside the Catch, not from ex, so it names the method that caught
            ' the error rather than any deeper method where the exception was raised.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message holds the exception text, a blank line, then the class and method name
            ' of this frame, so the caller can tell where the failure came from.
            PO_ErrMsg = (ex.Message) & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        ' Callers receive 0 after a complete build or -255 after any caught exception. No other
        ' value is returned.
        Return iRtn
    End Function

#End Region

End Class
