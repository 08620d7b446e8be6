' Builds the SQL text that the slip search screen runs when a search is requested, taking every
' filter from the form's controls. MakeSqlRead first builds a WHERE chain for the current header
' table D41_NYUSYU_HD. The filters that chain meets decide whether the detail table, the item
' master and a per-line warehouse subquery are joined. When log data is included, it builds a
' second query over the log tables, combines both with UNION ALL, and applies one outer limit and
' sort; otherwise it sorts the header query directly. The text is returned through PO_Sql with 0,
' or an error message with -255.
Option Strict Off
Option Explicit On

Imports VBReport.Document
Imports FarPoint.Win.Spread
Imports GrapeCity.Spreadsheet

Partial Public Class SlipSearchForm
    Inherits Form

    ' *********************************************************************************
    ' 機能      : 検索コマンド押下時のデータ取得用のＳＱＬ生成
    ' 返り    : 0=正常 -255=エラー
    ' *********************************************************************************
    Private Function MakeSqlRead(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer

        '返り値
        MakeSqlRead = -255

        ' strWhere holds the shared condition chain and is built first. strMainSql holds the
        ' current-table query. strMainLogSql holds the log-table query, or "" when log data is
        ' excluded.
        Dim strMainSql As String = ""
        Dim strWhere As String = ""
        Dim strMainLogSql As String = ""

        ' This flag is set by any filter on detail (NSB), item (HN) or SEARCH_SOUKO columns. It
        ' must be final before the FROM clause is written, which is why the WHERE chain is built
        ' before the SELECT. A condition such as NSB.HIN_CD written without the flag would name a
        ' table the query never joins.
        Dim SQL_SOUKO_MEISAI As Boolean = False

        ' One builder is reused for the WHERE chain, the header query, the log query and the final
        ' text. Setting Length = 0 clears it between stages, so each stage's ToString must be
        ' taken before the next reset.
        Dim strBuf As New System.Text.StringBuilder

        Try
            '初期処理
            PO_Sql = ""     '「出力用SQL」変数の初期化
            ' PO_Sql is only filled once the whole text is built, so after any exception the
            ' caller gets "" here together with the error message.
            PO_ErrMsg = ""  '「エラーメッセージ」変数の初期化
            strBuf.Length = 0   '作業用SQL文字列の初期化

            '-------------------------------------------------------------------------------
            'データ取得用の条件部（WHERE部）の作成
            '-------------------------------------------------------------------------------
            '入出荷日（スタート）
            If Trim(Me.txtNshYmd_Fr.Text) <> "" Then
                ' Every condition ends in " AND ". The chain is closed by the company condition
                ' further down, which has no trailing AND. A new filter must follow the same
                ' pattern and be appended before that line, or the SQL ends in a dangling AND.
                ' DEN_YMD is compared as quoted text, so text order matches date order only when
                ' the entry uses the same eight-character form the display split below expects.
                strBuf.AppendLine(" NSH.DEN_YMD >= '" & Replace(Me.txtNshYmd_Fr.Text, "'", "''") & "' AND ")
            End If
            '入出荷日（エンド）
            If Trim(Me.txtNshYmd_To.Text) <> "" Then
                strBuf.AppendLine(" NSH.DEN_YMD <= '" & Replace(Me.txtNshYmd_To.Text, "'", "''") & "' AND ")
            End If
            '入出荷伝票番号（スタート）
            If Me.txtDenNo_Fr.Text <> "" Then
                ' CInt converts the entry, so the slip number is written unquoted: "0012" becomes
                ' 12. Non-numeric text throws, the Catch fills PO_ErrMsg, and the function returns
                ' -255 with no SQL.
                strBuf.AppendLine(" NSH.DEN_NO >= " & CInt(Me.txtDenNo_Fr.Text) & " AND ")
            End If
            '入出荷伝票番号（エンド）
            If Me.txtDenNo_To.Text <> "" Then
                strBuf.AppendLine(" NSH.DEN_NO <= " & CInt(Me.txtDenNo_To.Text) & " AND ")
            End If
            '納品区分
            If Me.cboNskKbn.SelectedIndex > 0 Then
                ' Index 0 of the combo counts as no filter. Any other selection supplies its code
                ' from the selected item's Tag, trimmed and quoted.
                strBuf.AppendLine(" NSH.DENKU_CD = '" & Trim(CType(Me.cboNskKbn.SelectedItem.Tag, String)) & "' AND ")
            End If

            '-------------------------------------------------------------------------------
            '倉庫明細側の条件
            '-------------------------------------------------------------------------------
            '入庫倉庫コード
            If Trim(Me.txtNyuSoukoCd.Text) <> "" Then
                ' Warehouse filters are tested against SEARCH_SOUKO, the per-line derived table
                ' joined below, not against the header columns. This lets slips whose warehouses
                ' are held on the lines (DENKU_CD 714) match as well. Setting the flag makes sure
                ' that table is joined.
                strBuf.AppendLine(" SEARCH_SOUKO.NYUSOUKO_CD = '" & Replace(Trim(Me.txtNyuSoukoCd.Text), "'", "''") & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If
            '出荷倉庫コード
            If Trim(Me.txtSyuSoukoCd.Text) <> "" Then
                strBuf.AppendLine(" SEARCH_SOUKO.SYUSOUKO_CD = '" & Replace(Trim(Me.txtSyuSoukoCd.Text), "'", "''") & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If
            '事業所
            If Me.cboJigyou.SelectedIndex > 0 Then
                ' Office, section, person-in-charge and input-person filters use header columns
                ' only, so they leave the join flag untouched.
                strBuf.AppendLine(" NSH.JIGYOU_CD = '" & Trim(CType(Me.cboJigyou.SelectedItem.Tag, String)) & "' AND ")
            End If
            '部課
            If Trim(Me.txtBukaCd.Text) <> "" Then
                strBuf.AppendLine(" NSH.BUKA_CD = '" & Replace(Trim(Me.txtBukaCd.Text), "'", "''") & "' AND ")
            End If
            '担当者コード
            If Trim(Me.txtTanCd.Text) <> "" Then
                strBuf.AppendLine(" NSH.TAN_CD = '" & Replace(Trim(Me.txtTanCd.Text), "'", "''") & "' AND ")
            End If
            '受注番号
            If Me.txtJyuNo.Text <> "" Then
                ' PadLeft(9) right-aligns the order number in nine characters, so "123" becomes
                ' six spaces followed by "123". The equality only matches values stored in that
                ' padded form. JYU_NO is on the detail row, hence the flag.
                strBuf.AppendLine(" NSB.JYU_NO = '" & Com06.Com06_ForSql(Me.txtJyuNo.Text.Trim.PadLeft(9), False) & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If
            '摘要名
            If Trim(Me.txtTekiNm_Like.Text) <> "" Then
                ' The same text is matched against both TEKI_NM1 and TEKI_NM2. The pair is wrapped
                ' in parentheses so the OR stays inside the AND chain. LOWER on both sides makes
                ' the match ignore letter case, and the N prefix keeps the literal Unicode for
                ' Japanese text.
                strBuf.AppendLine(" (LOWER(NSH.TEKI_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(Me.txtTekiNm_Like.Text), False) & "%') " & " OR LOWER(NSH.TEKI_NM2) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(Me.txtTekiNm_Like.Text), False) & "%')) AND ")
            End If
            '商品コード
            If Trim(Me.txtHinCd.Text) <> "" Then
                ' The item code is a detail-row column, so the detail join is required.
                strBuf.AppendLine(" NSB.HIN_CD = '" & Replace(Trim(Me.txtHinCd.Text), "'", "''") & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If

            '品番分類１
            If Trim(Me.txtHinBnrCd1.Text) <> "" Then
                ' HN is M52_HIN, left-joined from the detail row by item code, so classification
                ' filters also need the detail join. A line whose item has no master row has NULL
                ' classifications and fails every one of these equalities.
                strBuf.AppendLine(" HN.HIN_BNR_CD1 = '" & Replace(Trim(Me.txtHinBnrCd1.Text), "'", "''") & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If
            '品番分類２
            If Trim(Me.txtHinBnrCd2.Text) <> "" Then
                strBuf.AppendLine(" HN.HIN_BNR_CD2 = '" & Replace(Trim(Me.txtHinBnrCd2.Text), "'", "''") & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If
            '品番分類３
            If Trim(Me.txtHinBnrCd3.Text) <> "" Then
                strBuf.AppendLine(" HN.HIN_BNR_CD3 = '" & Replace(Trim(Me.txtHinBnrCd3.Text), "'", "''") & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If
            '品番分類４
            If Trim(Me.txtHinBnrCd4.Text) <> "" Then
                strBuf.AppendLine(" HN.HIN_BNR_CD4 = '" & Replace(Trim(Me.txtHinBnrCd4.Text), "'", "''") & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If
            '品番分類５
            If Trim(Me.txtHinBnrCd5.Text) <> "" Then
                strBuf.AppendLine(" HN.HIN_BNR_CD5 = '" & Replace(Trim(Me.txtHinBnrCd5.Text), "'", "''") & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If
            '品番分類６
            If Trim(Me.txtHinBnrCd6.Text) <> "" Then
                strBuf.AppendLine(" HN.HIN_BNR_CD6 = '" & Replace(Trim(Me.txtHinBnrCd6.Text), "'", "''") & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If

            '品名
            If Trim(Me.txtHinNm_Like.Text) <> "" Then
                '全角スペースを半角に統一し、半角スペースで区切った各語を検索に使用
                Dim w_ary() As String = Trim(Me.txtHinNm_Like.Text.Replace(ChrW(&H3000), " "c)).Split(" "c)
                Dim w_str As String

                For Each w_str In w_ary
                    If Trim(w_str) <> "" Then
                        ' COLLATE Japanese_CI_AI on the pattern sets the collation for the LIKE,
                        ' making it case- and accent-insensitive. Because neither _KS nor _WS is
                        ' named, kana type and character width are ignored too.
                        strBuf.AppendLine("  ((LOWER(NSB.HIN_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(w_str), False) & "%') COLLATE Japanese_CI_AI )  " & "OR (LOWER(NSB.KIKAKU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(w_str), False) & "%') COLLATE Japanese_CI_AI )) AND ")
                    End If
                Next
                ' Both searched columns are on the detail row, so the join flag is set once after
                ' the loop.
                SQL_SOUKO_MEISAI = True
            End If
            '品種区分
            If Me.cboHinSyu.SelectedIndex > 0 Then
                ' The product type code is read from the detail row, so this filter also forces
                ' the detail join.
                strBuf.AppendLine(" NSB.HIN_SYU_CD = '" & Trim(CType(Me.cboHinSyu.SelectedItem.Tag, String)) & "' AND ")
                SQL_SOUKO_MEISAI = True
            End If
            '備考
            If Trim(Me.txtBikou_Like.Text) <> "" Then
                ' Remarks are matched as a substring of the detail line's BIKOU, ignoring letter
                ' case.
                strBuf.AppendLine(" (LOWER(NSB.BIKOU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(Me.txtBikou_Like.Text), False) & "%')) AND ")
                SQL_SOUKO_MEISAI = True
            End If
            'チェックマーク
            Select Case True
                ' Select Case True runs the first Case whose expression is True. When neither
                ' radio button is checked, no CHECK_MK condition is added and the flag is left as
                ' it was.
                Case Me.radCheckMk_On.Checked
                    strBuf.AppendLine(" NSB.CHECK_MK = 1 AND ")
                    SQL_SOUKO_MEISAI = True
                Case Me.radCheckMk_Off.Checked
                    strBuf.AppendLine(" NSB.CHECK_MK = 0 AND ")
                    SQL_SOUKO_MEISAI = True
                Case Else
            End Select
            'インプットマン
            If Trim(Me.txtInpmanCd.Text) <> "" Then
                ' The input person is a header column, so no join is needed.
                strBuf.AppendLine(" NSH.INPMAN = '" & Replace(Trim(Me.txtInpmanCd.Text), "'", "''") & "' AND ")
            End If
            '寸法１～４
            If Trim(Me.txtSunpou1_Fr.Text) <> "" Then
                ' Each dimension bound is independent. A lower bound alone gives an open-ended
                ' range, and a filled bound pair gives an inclusive range. Both bounds are written
                ' as quoted literals.
                strBuf.AppendLine(" NSB.SUNPOU_1 >='" & Replace(Me.txtSunpou1_Fr.Text, "'", "''") & "'  AND ")
                SQL_SOUKO_MEISAI = True
            End If
            If Trim(Me.txtSunpou1_To.Text) <> "" Then
                strBuf.AppendLine(" NSB.SUNPOU_1 <='" & Replace(Me.txtSunpou1_To.Text, "'", "''") & "'  AND ")
                SQL_SOUKO_MEISAI = True
            End If
            If Trim(Me.txtSunpou2_Fr.Text) <> "" Then
                strBuf.AppendLine(" NSB.SUNPOU_2 >='" & Replace(Me.txtSunpou2_Fr.Text, "'", "''") & "'  AND ")
                SQL_SOUKO_MEISAI = True
            End If
            If Trim(Me.txtSunpou2_To.Text) <> "" Then
                strBuf.AppendLine(" NSB.SUNPOU_2 <='" & Replace(Me.txtSunpou2_To.Text, "'", "''") & "'  AND ")
                SQL_SOUKO_MEISAI = True
            End If
            If Trim(Me.txtSunpou3_Fr.Text) <> "" Then
                strBuf.AppendLine(" NSB.SUNPOU_3 >='" & Replace(Me.txtSunpou3_Fr.Text, "'", "''") & "'  AND ")
                SQL_SOUKO_MEISAI = True
            End If
            If Trim(Me.txtSunpou3_To.Text) <> "" Then
                strBuf.AppendLine(" NSB.SUNPOU_3 <='" & Replace(Me.txtSunpou3_To.Text, "'", "''") & "'  AND ")
                SQL_SOUKO_MEISAI = True
            End If
            If Trim(Me.txtSunpou4_Fr.Text) <> "" Then
                strBuf.AppendLine(" NSB.SUNPOU_4 >='" & Replace(Me.txtSunpou4_Fr.Text, "'", "''") & "'  AND ")
                SQL_SOUKO_MEISAI = True
            End If
            If Trim(Me.txtSunpou4_To.Text) <> "" Then
                strBuf.AppendLine(" NSB.SUNPOU_4 <='" & Replace(Me.txtSunpou4_To.Text, "'", "''") & "'  AND ")
                SQL_SOUKO_MEISAI = True
            End If
            ' The company condition is always appended and carries no trailing AND. It closes the
            ' chain and keeps the WHERE clause valid even when no filter is filled, restricting
            ' results to the company in gstrKaiCd.
            strBuf.AppendLine(" NSH.KAISYA_CD = '" & gstrKaiCd & "' ")                      '-- for 2006/04/11
            ' strWhere is captured here and inserted unchanged after the header query's FROM and
            ' joins.
            strWhere = strBuf.ToString()

            '-------------------------------------------------------------------------------
            'データ抽出用SQL文の作成（入出荷ヘッダーテーブル）
            '-------------------------------------------------------------------------------
            strBuf.Length = 0
            ' A limit of 0 means no TOP clause. Otherwise TOP n is applied here, or only to the
            ' merged result when log data is included, so the final list never exceeds n rows.
            If gunyDEN_SEARCH_TOP = 0 OrElse Me.radLogData_Include.Checked = True Then
                ' DISTINCT is needed because the detail join returns one row per matching line. A
                ' slip with three matching lines would otherwise be listed three times.
                strBuf.AppendLine(" SELECT DISTINCT ")
            Else
                strBuf.AppendLine(" SELECT DISTINCT TOP " & gunyDEN_SEARCH_TOP & " ")
            End If

            strBuf.AppendLine(" NSH.KAISYA_CD, ")
            strBuf.AppendLine(" NSH.DATA_NO, ")
            strBuf.AppendLine(" NSH.SETL_YMD, ")
            strBuf.AppendLine(" NSH.MON_SIMYMD, ")
            strBuf.AppendLine(" NSH.DEN_YMD, ")
            ' Characters 1–4, 5–6 and 7–8 are joined with slashes, so an eight-character YYYYMMDD
            ' value is shown as YYYY/MM/DD. DEN_YMD itself is still returned for sorting.
            strBuf.AppendLine(" (SUBSTRING(NSH.DEN_YMD, 1, 4) + '/' + ")
            strBuf.AppendLine("  SUBSTRING(NSH.DEN_YMD, 5, 2) + '/' + ")
            strBuf.AppendLine("  SUBSTRING(NSH.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            strBuf.AppendLine(" NSH.DEN_NO, ")
            strBuf.AppendLine(" NSH.DENKU_CD, ")

            '納品区分が納品Ｐ（714）の時は入出庫倉庫コードを表示しない
            strBuf.AppendLine(" CASE NSH.DENKU_CD WHEN '714' THEN ' ' ELSE NSH.NYUSOUKO_CD END AS NYUSOUKO_CD, ")
            ' For DENKU_CD 714, the code columns become a single space while the name columns
            ' below become ''. The log half uses the same expressions, so both halves return
            ' matching values.
            strBuf.AppendLine(" CASE NSH.DENKU_CD WHEN '714' THEN ' ' ELSE NSH.SYUSOUKO_CD END AS SYUSOUKO_CD, ")


            strBuf.AppendLine(" NSH.TAN_CD, ")
            strBuf.AppendLine(" NSH.BUKA_CD, ")
            strBuf.AppendLine(" NSH.JIGYOU_CD, ")
            strBuf.AppendLine(" NSH.TEKI_CD, ")
            strBuf.AppendLine(" NSH.TEKI_NM1, ")
            strBuf.AppendLine(" NSH.TEKI_NM2, ")
            strBuf.AppendLine(" NSH.CHECK_FL, ")
            strBuf.AppendLine(" NSH.DENH_FL, ")
            strBuf.AppendLine(" NSH.TRK_YMD, ")
            strBuf.AppendLine(" NSH.MNT_YMD, ")
            strBuf.AppendLine(" NSH.CHG_YMD, ")
            strBuf.AppendLine(" NSH.INPMAN, ")
            strBuf.AppendLine(" NSH.CNTER, ")
            strBuf.AppendLine(" NSH.LINE_CNT, ")

            ' The current-table rows get LOG_FL 0 and the marker '□'; log rows carry their own
            ' LOG_FL and '■'. This lets the result tell the two apart. Because the halves are
            ' merged with UNION ALL, this column list must match the log SELECT in count, order
            ' and type.
            strBuf.AppendLine(" 0 AS LOG_FL, ")
            strBuf.AppendLine(" '□' AS LOG_FL_Dsp, ")

            ' ISNULL turns a missing master row from the left joins into '', so display names are
            ' never NULL.
            strBuf.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            '納品区分が納品Ｐ（714）の時は入出庫倉庫名を表示しない
            strBuf.AppendLine(" CASE NSH.DENKU_CD WHEN '714' THEN '' ELSE ISNULL(SK1.SOUKO_NM, '')  END AS NYUSOUKO_RM,")
            strBuf.AppendLine(" CASE NSH.DENKU_CD WHEN '714' THEN '' ELSE ISNULL(SK1.JIGYOU_CD, '')  END AS NYUSOUKO_JIGYOU_CD, ")


            strBuf.AppendLine(" CASE NSH.DENKU_CD WHEN '714' THEN '' ELSE ISNULL(SK2.SOUKO_NM, '')  END AS SYUSOUKO_RM,")
            strBuf.AppendLine(" CASE NSH.DENKU_CD WHEN '714' THEN '' ELSE ISNULL(SK2.JIGYOU_CD, '')  END AS SYUSOUKO_JIGYOU_CD, ")

            strBuf.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
            strBuf.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
            strBuf.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")

            strBuf.AppendLine("FROM ")
            strBuf.AppendLine(" D41_NYUSYU_HD AS NSH ")
            If SQL_SOUKO_MEISAI = True Then
                ' With the INNER JOIN, a header without detail lines drops out whenever any
                ' detail-level filter is in use. Without the flag, only headers are read and each
                ' slip appears once.
                strBuf.AppendLine(" INNER JOIN D42_NYUSYU_BD AS NSB ON ")
                strBuf.AppendLine("  (NSH.KAISYA_CD = NSB.KAISYA_CD AND ")
                strBuf.AppendLine("   NSH.DATA_NO = NSB.DATA_NO) ")

                strBuf.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                strBuf.AppendLine("  (NSB.KAISYA_CD = HN.KAISYA_CD AND ")
                strBuf.AppendLine("   NSB.HIN_CD = HN.HIN_CD) ")

            End If
            ' Master lookups are LEFT JOINs, so a missing master row blanks a name instead of
            ' dropping the slip. Each join also matches on company code.
            strBuf.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            strBuf.AppendLine("  (NSH.KAISYA_CD = DK.KAISYA_CD AND ")
            strBuf.AppendLine("   NSH.DENKU_CD = DK.DENKU_CD) ")
            ' M50_SOUKO is joined twice: SK1 resolves the incoming warehouse code and SK2 the
            ' outgoing one.
            strBuf.AppendLine(" LEFT JOIN M50_SOUKO AS SK1 ON ")
            strBuf.AppendLine("  (NSH.KAISYA_CD = SK1.KAISYA_CD AND ")
            strBuf.AppendLine("   NSH.NYUSOUKO_CD = SK1.SOUKO_CD) ")
            strBuf.AppendLine(" LEFT JOIN M50_SOUKO AS SK2 ON ")
            strBuf.AppendLine("  (NSH.KAISYA_CD = SK2.KAISYA_CD AND ")
            strBuf.AppendLine("   NSH.SYUSOUKO_CD = SK2.SOUKO_CD) ")
            ' M29_TANTO is joined twice: TN1 for the person in charge (TAN_CD) and TN2 for the
            ' input person (INPMAN).
            strBuf.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
            strBuf.AppendLine("  (NSH.KAISYA_CD = TN1.KAISYA_CD AND ")
            strBuf.AppendLine("   NSH.TAN_CD = TN1.TAN_CD) ")
            strBuf.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            strBuf.AppendLine("  (NSH.KAISYA_CD = JG.KAISYA_CD AND ")
            strBuf.AppendLine("   NSH.JIGYOU_CD = JG.JIGYOU_CD) ")
            strBuf.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strBuf.AppendLine("  (NSH.KAISYA_CD = TN2.KAISYA_CD AND ")
            strBuf.AppendLine("   NSH.INPMAN = TN2.TAN_CD)" & " ")
            '入出庫倉庫コード検索用サブクエリ
            If SQL_SOUKO_MEISAI = True Then

                ' SEARCH_SOUKO gives each detail line its effective warehouses. Slips other than
                ' 714 take NYUSOUKO_CD and SYUSOUKO_CD from the header. Slips with 714 take the
                ' line's SOUKO_CD as incoming when the line's DENKU_CD is 711, as outgoing when it
                ' is 712, and '' otherwise. Rows are keyed by DATA_NO and MEI_SEQ.
                strBuf.AppendLine(" LEFT JOIN  ")
                strBuf.AppendLine(" ( ")
                strBuf.AppendLine(" SELECT H.DATA_NO,B.MEI_SEQ,H.NYUSOUKO_CD,H.SYUSOUKO_CD,H.MNT_YMD  ")
                strBuf.AppendLine(" FROM D41_NYUSYU_HD AS H ")
                strBuf.AppendLine(" LEFT JOIN D42_NYUSYU_BD AS B ON  ")
                strBuf.AppendLine(" B.DATA_NO = H.DATA_NO AND  ")
                ' The company test sits inside the detail join's ON. A header with no lines still
                ' yields a row with NULL MEI_SEQ, which can never satisfy the outer join on
                ' MEI_SEQ.
                strBuf.AppendLine(" B.KAISYA_CD ='" & gstrKaiCd & "' ")
                strBuf.AppendLine(" WHERE ")
                strBuf.AppendLine(" H.DENKU_CD<>'714' AND ")
                ' The slip date range is repeated inside each branch of the subquery, so it only
                ' builds rows for slips the outer date filter could keep.
                If Trim(Me.txtNshYmd_Fr.Text) <> "" Then
                    strBuf.AppendLine(" H.DEN_YMD >='" & Replace(Trim(Me.txtNshYmd_Fr.Text), "'", "''") & "' AND ")
                End If

                If Trim(Me.txtNshYmd_To.Text) <> "" Then
                    strBuf.AppendLine(" H.DEN_YMD<='" & Replace(Trim(Me.txtNshYmd_To.Text), "'", "''") & "' AND ")
                End If
                strBuf.AppendLine(" H.KAISYA_CD='" & gstrKaiCd & "' ")

                strBuf.AppendLine(" UNION ALL ")

                strBuf.AppendLine(" SELECT H.DATA_NO,B.MEI_SEQ, ")
                ' Example: a 714 slip line with DENKU_CD 711 and SOUKO_CD X gives NYUSOUKO_CD X
                ' and SYUSOUKO_CD ''. An incoming-warehouse filter of X matches that line but not
                ' its sibling lines.
                strBuf.AppendLine(" CASE B.DENKU_CD WHEN '711' THEN SOUKO_CD ELSE '' END AS NYUSOUKO_CD, ")
                strBuf.AppendLine(" CASE B.DENKU_CD WHEN '712' THEN SOUKO_CD ELSE '' END AS SYUSOUKO_CD, ")
                strBuf.AppendLine(" H.MNT_YMD  ")
                strBuf.AppendLine(" FROM D41_NYUSYU_HD AS H  ")
                strBuf.AppendLine(" LEFT JOIN D42_NYUSYU_BD AS B ON  ")
                strBuf.AppendLine(" B.DATA_NO = H.DATA_NO AND  ")
                strBuf.AppendLine(" B.KAISYA_CD ='" & gstrKaiCd & "' ")
                strBuf.AppendLine(" WHERE ")
                strBuf.AppendLine(" H.DENKU_CD='714' AND ")
                If Trim(Me.txtNshYmd_Fr.Text) <> "" Then
                    strBuf.AppendLine(" H.DEN_YMD >='" & Replace(Trim(Me.txtNshYmd_Fr.Text), "'", "''") & "' AND ")
                End If

                If Trim(Me.txtNshYmd_To.Text) <> "" Then
                    strBuf.AppendLine(" H.DEN_YMD<='" & Replace(Trim(Me.txtNshYmd_To.Text), "'", "''") & "' AND ")
                End If
                strBuf.AppendLine(" H.KAISYA_CD='" & gstrKaiCd & "' ")

                ' The join is a LEFT JOIN, but the SEARCH_SOUKO conditions in the WHERE reject
                ' NULL rows. With a warehouse filter, only lines that have a match survive;
                ' without one, the join adds no selected column.
                strBuf.AppendLine(" ) AS SEARCH_SOUKO ON ")
                strBuf.AppendLine(" SEARCH_SOUKO.DATA_NO=NSB.DATA_NO AND  ")
                strBuf.AppendLine(" SEARCH_SOUKO.MEI_SEQ=NSB.MEI_SEQ   ")

            End If

            strBuf.AppendLine("WHERE ")
            strBuf.AppendLine(strWhere)

            ' strMainSql carries no ORDER BY. The sort is added afterwards, either to this text
            ' directly or to the merged outer query, because it cannot sit inside one member of
            ' the UNION.
            strMainSql = strBuf.ToString()

            If Me.radLogData_Include.Checked = True Then    'ログデータを含む
                '-------------------------------------------------------------------------------
                'データ抽出用SQL文の作成（入出荷ヘッダーログテーブル）
                '-------------------------------------------------------------------------------
                strBuf.Length = 0
                ' This block runs only with log data included, so this test always takes its first
                ' branch. The log half never gets TOP; the limit is applied once by the outer
                ' query.
                If gunyDEN_SEARCH_TOP = 0 OrElse Me.radLogData_Include.Checked = True Then
                    strBuf.AppendLine(" SELECT DISTINCT ")
                Else
                    strBuf.AppendLine(" SELECT DISTINCT TOP " & gunyDEN_SEARCH_TOP & " ")
                End If

                strBuf.AppendLine(" NSHL.KAISYA_CD, ")
                strBuf.AppendLine(" NSHL.DATA_NO, ")
                strBuf.AppendLine(" NSHL.SETL_YMD, ")
                strBuf.AppendLine(" NSHL.MON_SIMYMD, ")
                strBuf.AppendLine(" NSHL.DEN_YMD, ")
                strBuf.AppendLine(" (SUBSTRING(NSHL.DEN_YMD, 1, 4) + '/' + ")
                strBuf.AppendLine("  SUBSTRING(NSHL.DEN_YMD, 5, 2) + '/' + ")
                strBuf.AppendLine("  SUBSTRING(NSHL.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
                strBuf.AppendLine(" NSHL.DEN_NO, ")
                strBuf.AppendLine(" NSHL.DENKU_CD, ")
                '納品区分が納品Ｐ（714）の時は入出庫倉庫コードを表示しない
                strBuf.AppendLine(" CASE NSHL.DENKU_CD WHEN '714' THEN ' ' ELSE NSHL.NYUSOUKO_CD END AS NYUSOUKO_CD, ")
                strBuf.AppendLine(" CASE NSHL.DENKU_CD WHEN '714' THEN ' ' ELSE NSHL.SYUSOUKO_CD END AS SYUSOUKO_CD, ")

                strBuf.AppendLine(" NSHL.TAN_CD, ")
                strBuf.AppendLine(" NSHL.BUKA_CD, ")
                strBuf.AppendLine(" NSHL.JIGYOU_CD, ")
                strBuf.AppendLine(" NSHL.TEKI_CD, ")
                strBuf.AppendLine(" NSHL.TEKI_NM1, ")
                strBuf.AppendLine(" NSHL.TEKI_NM2, ")
                strBuf.AppendLine(" NSHL.CHECK_FL, ")
                strBuf.AppendLine(" NSHL.DENH_FL, ")
                strBuf.AppendLine(" NSHL.TRK_YMD, ")
                strBuf.AppendLine(" NSHL.MNT_YMD, ")
                strBuf.AppendLine(" NSHL.CHG_YMD, ")
                strBuf.AppendLine(" NSHL.INPMAN, ")
                strBuf.AppendLine(" NSHL.CNTER, ")
                strBuf.AppendLine(" NSHL.LINE_CNT, ")

                ' Log rows return their stored LOG_FL, and the WHERE below keeps only value 4.
                strBuf.AppendLine(" NSHL.LOG_FL, ")
                strBuf.AppendLine(" '■' AS LOG_FL_Dsp, ")

                strBuf.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
                '納品区分が納品Ｐ（714）の時は入出庫倉庫名を表示しない
                strBuf.AppendLine(" CASE NSHL.DENKU_CD WHEN '714' THEN '' ELSE ISNULL(SK1.SOUKO_NM, '')  END AS NYUSOUKO_RM,")
                strBuf.AppendLine(" CASE NSHL.DENKU_CD WHEN '714' THEN '' ELSE ISNULL(SK1.JIGYOU_CD, '')  END AS NYUSOUKO_JIGYOU_CD, ")

                strBuf.AppendLine(" CASE NSHL.DENKU_CD WHEN '714' THEN '' ELSE ISNULL(SK2.SOUKO_NM, '')  END AS SYUSOUKO_RM,")
                strBuf.AppendLine(" CASE NSHL.DENKU_CD WHEN '714' THEN '' ELSE ISNULL(SK2.JIGYOU_CD, '')  END AS SYUSOUKO_JIGYOU_CD, ")

                strBuf.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
                strBuf.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
                strBuf.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")

                strBuf.AppendLine("FROM ")
                ' The log half reads DR41_NYUSYU_HD_LOG and DR42_NYUSYU_BD_LOG under the aliases
                ' NSHL and NSBL. That is why its conditions are written out again instead of
                ' reusing strWhere.
                strBuf.AppendLine(" DR41_NYUSYU_HD_LOG AS NSHL ")
                If SQL_SOUKO_MEISAI = True Then
                    ' The log joins add MNT_YMD because the log tables can hold several snapshots
                    ' of one DATA_NO. Matching MNT_YMD pairs each header snapshot with its own
                    ' lines; without it, lines of different snapshots would be mixed.
                    strBuf.AppendLine(" INNER JOIN DR42_NYUSYU_BD_LOG AS NSBL ON ")
                    strBuf.AppendLine("  (NSHL.KAISYA_CD = NSBL.KAISYA_CD AND ")
                    strBuf.AppendLine("   NSHL.DATA_NO = NSBL.DATA_NO AND ")
                    strBuf.AppendLine("   NSHL.MNT_YMD = NSBL.MNT_YMD) ")
                    strBuf.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    strBuf.AppendLine("  (NSBL.KAISYA_CD = HN.KAISYA_CD AND ")
                    strBuf.AppendLine("   NSBL.HIN_CD = HN.HIN_CD) ")

                End If
                strBuf.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
                strBuf.AppendLine("  (NSHL.KAISYA_CD = DK.KAISYA_CD AND ")
                strBuf.AppendLine("   NSHL.DENKU_CD = DK.DENKU_CD) ")
                strBuf.AppendLine(" LEFT JOIN M50_SOUKO AS SK1 ON ")
                strBuf.AppendLine("  (NSHL.KAISYA_CD = SK1.KAISYA_CD AND ")
                strBuf.AppendLine("   NSHL.NYUSOUKO_CD = SK1.SOUKO_CD) ")
                strBuf.AppendLine(" LEFT JOIN M50_SOUKO AS SK2 ON ")
                strBuf.AppendLine("  (NSHL.KAISYA_CD = SK2.KAISYA_CD AND ")
                strBuf.AppendLine("   NSHL.SYUSOUKO_CD = SK2.SOUKO_CD) ")
                strBuf.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
                strBuf.AppendLine("  (NSHL.KAISYA_CD = TN1.KAISYA_CD AND ")
                strBuf.AppendLine("   NSHL.TAN_CD = TN1.TAN_CD) ")
                strBuf.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
                strBuf.AppendLine("  (NSHL.KAISYA_CD = JG.KAISYA_CD AND ")
                strBuf.AppendLine("   NSHL.JIGYOU_CD = JG.JIGYOU_CD) ")
                strBuf.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
                strBuf.AppendLine("  (NSHL.KAISYA_CD = TN2.KAISYA_CD AND ")
                strBuf.AppendLine("   NSHL.INPMAN = TN2.TAN_CD)" & " ")
                '入出庫倉庫コード検索用サブクエリ
                If SQL_SOUKO_MEISAI = True Then

                    strBuf.AppendLine(" LEFT JOIN  ")
                    strBuf.AppendLine(" ( ")
                    strBuf.AppendLine(" SELECT H.DATA_NO,B.MEI_SEQ,H.NYUSOUKO_CD,H.SYUSOUKO_CD,H.MNT_YMD  ")
                    ' This subquery applies the same rules as the current-table one, but pairs log
                    ' headers and lines on MNT_YMD. The outer join also matches MNT_YMD, so each
                    ' line reads its own snapshot's warehouses.
                    strBuf.AppendLine(" FROM DR41_NYUSYU_HD_LOG AS H ")
                    strBuf.AppendLine(" LEFT JOIN DR42_NYUSYU_BD_LOG AS B ON  ")
                    strBuf.AppendLine(" B.DATA_NO = H.DATA_NO AND  ")
                    strBuf.AppendLine(" B.MNT_YMD = H.MNT_YMD AND  ")
                    strBuf.AppendLine(" B.KAISYA_CD ='" & gstrKaiCd & "' ")
                    strBuf.AppendLine(" WHERE ")
                    strBuf.AppendLine(" H.DENKU_CD<>'714' AND ")
                    If Trim(Me.txtNshYmd_Fr.Text) <> "" Then
                        strBuf.AppendLine(" H.DEN_YMD >='" & Replace(Trim(Me.txtNshYmd_Fr.Text), "'", "''") & "' AND ")
                    End If

                    If Trim(Me.txtNshYmd_To.Text) <> "" Then
                        strBuf.AppendLine(" H.DEN_YMD<='" & Replace(Trim(Me.txtNshYmd_To.Text), "'", "''") & "' AND ")
                    End If
                    strBuf.AppendLine(" H.KAISYA_CD='" & gstrKaiCd & "' ")

                    strBuf.AppendLine(" UNION ALL ")

                    strBuf.AppendLine(" SELECT H.DATA_NO,B.MEI_SEQ, ")
                    strBuf.AppendLine(" CASE B.DENKU_CD WHEN '711' THEN SOUKO_CD ELSE '' END AS NYUSOUKO_CD, ")
                    strBuf.AppendLine(" CASE B.DENKU_CD WHEN '712' THEN SOUKO_CD ELSE '' END AS SYUSOUKO_CD, ")
                    strBuf.AppendLine(" H.MNT_YMD  ")
                    strBuf.AppendLine(" FROM DR41_NYUSYU_HD_LOG AS H  ")
                    strBuf.AppendLine(" LEFT JOIN DR42_NYUSYU_BD_LOG AS B ON  ")
                    strBuf.AppendLine(" B.DATA_NO = H.DATA_NO AND  ")
                    strBuf.AppendLine(" B.MNT_YMD = H.MNT_YMD AND  ")
                    strBuf.AppendLine(" B.KAISYA_CD ='" & gstrKaiCd & "' ")
                    strBuf.AppendLine(" WHERE ")
                    strBuf.AppendLine(" H.DENKU_CD='714' AND ")
                    If Trim(Me.txtNshYmd_Fr.Text) <> "" Then
                        strBuf.AppendLine(" H.DEN_YMD >='" & Replace(Trim(Me.txtNshYmd_Fr.Text), "'", "''") & "' AND ")
                    End If

                    If Trim(Me.txtNshYmd_To.Text) <> "" Then
                        strBuf.AppendLine(" H.DEN_YMD<='" & Replace(Trim(Me.txtNshYmd_To.Text), "'", "''") & "' AND ")
                    End If
                    strBuf.AppendLine(" H.KAISYA_CD='" & gstrKaiCd & "' ")

                    strBuf.AppendLine(" ) AS SEARCH_SOUKO ON ")
                    strBuf.AppendLine(" SEARCH_SOUKO.DATA_NO=NSBL.DATA_NO AND  ")
                    strBuf.AppendLine(" SEARCH_SOUKO.MEI_SEQ=NSBL.MEI_SEQ AND  ")
                    strBuf.AppendLine(" SEARCH_SOUKO.MNT_YMD=NSBL.MNT_YMD   ")

                End If

                strBuf.AppendLine("WHERE ")
                ' This chain mirrors the first one against NSHL and NSBL. When a filter is added
                ' or changed above, it must be repeated here, or the two halves will select
                ' different slips.
                strBuf.AppendLine(" NSHL.LOG_FL = " & 4 & " AND ")     '更新前を示す"4"を取得
                '入出荷日（スタート）
                If Trim(Me.txtNshYmd_Fr.Text) <> "" Then
                    strBuf.AppendLine(" NSHL.DEN_YMD >= '" & Replace(Me.txtNshYmd_Fr.Text, "'", "''") & "' AND ")
                End If
                '入出荷日（エンド）
                If Trim(Me.txtNshYmd_To.Text) <> "" Then
                    strBuf.AppendLine(" NSHL.DEN_YMD <= '" & Replace(Me.txtNshYmd_To.Text, "'", "''") & "' AND ")
                End If
                '入出荷伝票番号（スタート）
                If Me.txtDenNo_Fr.Text <> "" Then
                    strBuf.AppendLine(" NSHL.DEN_NO >= " & CInt(Me.txtDenNo_Fr.Text) & " AND ")
                End If
                '入出荷伝票番号（エンド）
                If Me.txtDenNo_To.Text <> "" Then
                    strBuf.AppendLine(" NSHL.DEN_NO <= " & CInt(Me.txtDenNo_To.Text) & " AND ")
                End If
                '納品区分
                If Me.cboNskKbn.SelectedIndex > 0 Then
                    strBuf.AppendLine(" NSHL.DENKU_CD = '" & Trim(CType(Me.cboNskKbn.SelectedItem.Tag, String)) & "' AND ")
                End If

                '入庫倉庫コード
                If Trim(Me.txtNyuSoukoCd.Text) <> "" Then
                    ' SEARCH_SOUKO, NSBL and HN exist in this query because the first chain
                    ' already set the flag for the same filled fields before the log FROM clause
                    ' was written.
                    strBuf.AppendLine(" SEARCH_SOUKO.NYUSOUKO_CD = '" & Replace(Trim(Me.txtNyuSoukoCd.Text), "'", "''") & "' AND ")
                    SQL_SOUKO_MEISAI = True
                End If
                '出荷倉庫コード
                If Trim(Me.txtSyuSoukoCd.Text) <> "" Then
                    strBuf.AppendLine(" SEARCH_SOUKO.SYUSOUKO_CD = '" & Replace(Trim(Me.txtSyuSoukoCd.Text), "'", "''") & "' AND ")
                    SQL_SOUKO_MEISAI = True
                End If
                '事業所
                If Me.cboJigyou.SelectedIndex > 0 Then
                    strBuf.AppendLine(" NSHL.JIGYOU_CD = '" & Trim(CType(Me.cboJigyou.SelectedItem.Tag, String)) & "' AND ")
                End If
                '部課
                If Trim(Me.txtBukaCd.Text) <> "" Then
                    strBuf.AppendLine(" NSHL.BUKA_CD = '" & Replace(Trim(Me.txtBukaCd.Text), "'", "''") & "' AND ")
                End If
                '担当者コード
                If Trim(Me.txtTanCd.Text) <> "" Then
                    strBuf.AppendLine(" NSHL.TAN_CD = '" & Replace(Trim(Me.txtTanCd.Text), "'", "''") & "' AND ")
                End If
                '受注番号
                If Me.txtJyuNo.Text <> "" Then
                    ' The padding matches the first chain: the number is right-aligned in nine
                    ' characters before comparison.
                    strBuf.AppendLine(" NSBL.JYU_NO = '" & Com06.Com06_ForSql(Me.txtJyuNo.Text.Trim.PadLeft(9), False) & "' AND ")
                End If
                '摘要名
                If Trim(Me.txtTekiNm_Like.Text) <> "" Then
                    strBuf.AppendLine(" (LOWER(NSHL.TEKI_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(Me.txtTekiNm_Like.Text), False) & "%') " & " OR LOWER(NSHL.TEKI_NM2) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(Me.txtTekiNm_Like.Text), False) & "%')) AND ")
                End If
                '商品コード
                If Trim(Me.txtHinCd.Text) <> "" Then
                    strBuf.AppendLine(" NSBL.HIN_CD = '" & Replace(Trim(Me.txtHinCd.Text), "'", "''") & "' AND ")
                End If
                '品番分類1
                If Trim(Me.txtHinBnrCd1.Text) <> "" Then
                    strBuf.AppendLine(" HN.HIN_BNR_CD1 = '" & Replace(Trim(Me.txtHinBnrCd1.Text), "'", "''") & "' AND ")
                    SQL_SOUKO_MEISAI = True
                End If
                '品番分類2
                If Trim(Me.txtHinBnrCd2.Text) <> "" Then
                    strBuf.AppendLine(" HN.HIN_BNR_CD2 = '" & Replace(Trim(Me.txtHinBnrCd2.Text), "'", "''") & "' AND ")
                    SQL_SOUKO_MEISAI = True
                End If
                '品番分類3
                If Trim(Me.txtHinBnrCd3.Text) <> "" Then
                    strBuf.AppendLine(" HN.HIN_BNR_CD3 = '" & Replace(Trim(Me.txtHinBnrCd3.Text), "'", "''") & "' AND ")
                    SQL_SOUKO_MEISAI = True
                End If
                '品番分類4
                If Trim(Me.txtHinBnrCd4.Text) <> "" Then
                    strBuf.AppendLine(" HN.HIN_BNR_CD4 = '" & Replace(Trim(Me.txtHinBnrCd4.Text), "'", "''") & "' AND ")
                    SQL_SOUKO_MEISAI = True
                End If
                '品番分類5
                If Trim(Me.txtHinBnrCd5.Text) <> "" Then
                    strBuf.AppendLine(" HN.HIN_BNR_CD5 = '" & Replace(Trim(Me.txtHinBnrCd5.Text), "'", "''") & "' AND ")
                    SQL_SOUKO_MEISAI = True
                End If
                '品番分類6
                If Trim(Me.txtHinBnrCd6.Text) <> "" Then
                    strBuf.AppendLine(" HN.HIN_BNR_CD6 = '" & Replace(Trim(Me.txtHinBnrCd6.Text), "'", "''") & "' AND ")
                    SQL_SOUKO_MEISAI = True
                End If
                '品名
                If Trim(Me.txtHinNm_Like.Text) <> "" Then
                    '全角スペースを半角に統一し、半角スペースで区切った各語を検索に使用
                    Dim w_ary() As String = Trim(Me.txtHinNm_Like.Text.Replace(ChrW(&H3000), " "c)).Split(" "c)
                    Dim w_str As String

                    For Each w_str In w_ary
                        If Trim(w_str) <> "" Then
                            strBuf.AppendLine(" ((LOWER(NSBL.HIN_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(w_str), False) & "%') COLLATE Japanese_CI_AI )  " & "OR (LOWER(NSBL.KIKAKU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(w_str), False) & "%') COLLATE Japanese_CI_AI )) AND ")
                        End If
                    Next
                End If
                '品種区分
                If Me.cboHinSyu.SelectedIndex > 0 Then
                    strBuf.AppendLine(" NSBL.HIN_SYU_CD = '" & Trim(CType(Me.cboHinSyu.SelectedItem.Tag, String)) & "' AND ")
                End If
                '備考
                If Trim(Me.txtBikou_Like.Text) <> "" Then
                    strBuf.AppendLine(" (LOWER(NSBL.BIKOU) LIKE LOWER(N'%" & Com06.Com06_ForSql(Trim(Me.txtBikou_Like.Text), False) & "%')) AND ")
                End If
                'チェックマーク
                Select Case True
                    Case Me.radCheckMk_On.Checked
                        strBuf.AppendLine(" NSBL.CHECK_MK = 1 AND ")
                    Case Me.radCheckMk_Off.Checked
                        strBuf.AppendLine(" NSBL.CHECK_MK = 0 AND ")
                    Case Else
                        '条件設定不要
                End Select
                'インプットマン
                If Trim(Me.txtInpmanCd.Text) <> "" Then
                    strBuf.AppendLine(" NSHL.INPMAN = '" & Replace(Trim(Me.txtInpmanCd.Text), "'", "''") & "' AND ")
                End If
                '寸法１～４
                If Trim(Me.txtSunpou1_Fr.Text) <> "" Then
                    strBuf.AppendLine(" NSBL.SUNPOU_1 >='" & Replace(Me.txtSunpou1_Fr.Text, "'", "''") & "'  AND ")
                End If
                If Trim(Me.txtSunpou1_To.Text) <> "" Then
                    strBuf.AppendLine(" NSBL.SUNPOU_1 <='" & Replace(Me.txtSunpou1_To.Text, "'", "''") & "'  AND ")
                End If
                If Trim(Me.txtSunpou2_Fr.Text) <> "" Then
                    strBuf.AppendLine(" NSBL.SUNPOU_2 >='" & Replace(Me.txtSunpou2_Fr.Text, "'", "''") & "'  AND ")
                End If
                If Trim(Me.txtSunpou2_To.Text) <> "" Then
                    strBuf.AppendLine(" NSBL.SUNPOU_2 <='" & Replace(Me.txtSunpou2_To.Text, "'", "''") & "'  AND ")
                End If
                If Trim(Me.txtSunpou3_Fr.Text) <> "" Then
                    strBuf.AppendLine(" NSBL.SUNPOU_3 >='" & Replace(Me.txtSunpou3_Fr.Text, "'", "''") & "'  AND ")
                End If
                If Trim(Me.txtSunpou3_To.Text) <> "" Then
                    strBuf.AppendLine(" NSBL.SUNPOU_3 <='" & Replace(Me.txtSunpou3_To.Text, "'", "''") & "'  AND ")
                End If
                If Trim(Me.txtSunpou4_Fr.Text) <> "" Then
                    strBuf.AppendLine(" NSBL.SUNPOU_4 >='" & Replace(Me.txtSunpou4_Fr.Text, "'", "''") & "'  AND ")
                End If
                If Trim(Me.txtSunpou4_To.Text) <> "" Then
                    strBuf.AppendLine(" NSBL.SUNPOU_4 <='" & Replace(Me.txtSunpou4_To.Text, "'", "''") & "'  AND ")
                End If
                ' The company condition closes the log chain the same way as the first chain, with
                ' no trailing AND.
                strBuf.AppendLine(" NSHL.KAISYA_CD = '" & gstrKaiCd & "' ")                      '-- for 2006/04/11
                strMainLogSql = strBuf.ToString()
            Else
                ' This value is cleared when log data is excluded; the final step then uses
                ' strMainSql alone.
                strMainLogSql = ""
            End If

            '-------------------------------------------------------------------------------
            'データ抽出用SQL文の完成
            '-------------------------------------------------------------------------------
            If Me.radLogData_Include.Checked = True Then
                strBuf.Length = 0

                ' The outer limit applies to the merged rows. With a limit of 100, and 80 current
                ' plus 50 log rows, 100 of the 130 are returned in the chosen sort order. DISTINCT
                ' here never merges a current row with a log row, because their LOG_FL_Dsp markers
                ' differ.
                If gunyDEN_SEARCH_TOP = 0 Then
                    strBuf.AppendLine(" SELECT DISTINCT ")
                Else
                    strBuf.AppendLine(" SELECT DISTINCT TOP " & gunyDEN_SEARCH_TOP & " ")
                End If

                ' NSHA.* depends on both halves exposing identical column lists.
                strBuf.AppendLine(" NSHA.* ")
                strBuf.AppendLine("FROM ")
                strBuf.AppendLine(" (")
                ' Each half is wrapped in parentheses because each has its own DISTINCT.
                strBuf.AppendLine("(" & strMainSql & ")")
                strBuf.AppendLine(" UNION ALL ")
                strBuf.AppendLine("(" & strMainLogSql & ")")
                strBuf.AppendLine(" ) AS NSHA ")
                '-------------------------------------------------------------------------------
                'データの並び順（ソート）の決定
                '-------------------------------------------------------------------------------
                strBuf.AppendLine("ORDER BY ")
                ' The sort uses the NSHA alias because the outer derived table hides the NSH and
                ' NSHL aliases.
                If Me.radSortField_DenYmd.Checked = True Then
                    'ソートフィールド＝入出荷日＋伝票番号
                    If Me.radSortOrder_Desc.Checked = True Then
                        'ソートオーダー＝降順で設定された場合の処理
                        strBuf.AppendLine(" NSHA.DEN_YMD DESC, NSHA.DEN_NO DESC ")
                    Else
                        'ソートオーダー＝昇順で設定された場合の処理
                        strBuf.AppendLine(" NSHA.DEN_YMD ASC, NSHA.DEN_NO ASC ")
                    End If
                Else
                    'ソートフィールド＝伝票番号
                    If Me.radSortOrder_Desc.Checked = True Then
                        'ソートオーダー＝降順で設定された場合の処理
                        strBuf.AppendLine(" NSHA.DEN_NO DESC ")
                    Else
                        'ソートオーダー＝昇順で設定された場合の処理
                        strBuf.AppendLine(" NSHA.DEN_NO ASC ")
                    End If
                End If
            Else
                strBuf.Length = 0
                ' Without log data, the sort is appended directly to the header query, and any TOP
                ' written in its SELECT limits the rows.
                strBuf.AppendLine(strMainSql)
                '-------------------------------------------------------------------------------
                'データの並び順（ソート）の決定
                '-------------------------------------------------------------------------------
                strBuf.AppendLine("ORDER BY ")
                ' Choosing the date field sorts by DEN_YMD and then DEN_NO; otherwise only DEN_NO
                ' is used. The direction is descending when radSortOrder_Desc is checked and
                ' ascending otherwise.
                If Me.radSortField_DenYmd.Checked = True Then
                    'ソートフィールド＝入出荷日＋伝票番号
                    If Me.radSortOrder_Desc.Checked = True Then
                        'ソートオーダー＝降順で設定された場合の処理
                        strBuf.AppendLine(" NSH.DEN_YMD DESC, NSH.DEN_NO DESC ")
                    Else
                        'ソートオーダー＝昇順で設定された場合の処理
                        strBuf.AppendLine(" NSH.DEN_YMD ASC, NSH.DEN_NO ASC ")
                    End If
                Else
                    'ソートフィールド＝伝票番号
                    If Me.radSortOrder_Desc.Checked = True Then
                        'ソートオーダー＝降順で設定された場合の処理
                        strBuf.AppendLine(" NSH.DEN_NO DESC ")
                    Else
                        'ソートオーダー＝昇順で設定された場合の処理
                        strBuf.AppendLine(" NSH.DEN_NO ASC ")
                    End If

                End If

            End If

            ' The return value was set to -255 at entry and becomes 0 only after this assignment
            ' succeeds.
            PO_Sql = strBuf.ToString()

            '戻り値の設定
            MakeSqlRead = 0

        Catch ex As Exception
            ' A StackTrace created here has this method as frame 0. The message therefore adds the
            ' declaring type and method name after the exception text and a blank line, while
            ' PO_Sql stays "" and the return stays -255.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                & objStackFrame.GetMethod.Name
        End Try

    End Function

End Class
