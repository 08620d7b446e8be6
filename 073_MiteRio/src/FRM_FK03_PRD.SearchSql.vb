' Builds the search SQL for production slips from the form's filter controls and hands it back
' through ByRef parameters with a status code. Header and detail filters are first collected into
' one condition string that ends with the company-code test, and that string closes the live query
' over D61_PRD_HD. When log data is included, a second query over DR61_PRD_HD_LOG is built with
' the same filters under log aliases. The two queries are then joined with UNION ALL inside an
' outer SELECT that applies the row limit and the sort. Otherwise the live query alone receives
' the ORDER BY. The detail tables are joined only when a detail filter has been entered.
Option Explicit On

Imports System.Text
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports MiteRio.EXTEND
Imports MiteRio.FkHb_D99
Imports MiteRio.Com06

Partial Public Class FRM_FK03_PRD
    Inherits Form

#Region "メソッド"
#Region "SQL文作成"
    ''' <summary>
    ''' SQL文作成
    ''' </summary>
    ''' <param name="PO_Sql">(OUT)作成したSQL文</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0=正常, 0以外=エラーあり</returns>
    ''' <remarks>伝票検索用SQL文を作成する</remarks>
    Private Function MakeSqlRead(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        ' One builder serves four stages in turn: the condition text, the live SELECT, the log
        ' SELECT and the final statement. Each stage saves its text into a string and resets
        ' Length before the next stage starts.
        Dim strSQL As StringBuilder = New StringBuilder
        ' -255 is the failure result. Only the last step of the Try sets 0, so any exception on
        ' the way leaves -255 for the caller.
        MakeSqlRead = -255

        '固定項目用文字列変数
        Dim strBD As String = ""
        ' Receives the complete live-table SELECT, WHERE clause included. It is used either on its
        ' own or as the first half of the union.
        Dim strLogHD As String = ""
        ' Holds the filter text written with the live aliases PH and PB, ending with the
        ' company-code condition; it is pasted after WHERE in the live query.
        Dim strBDWhere As String = ""
        ' Becomes True once any filter on D62_PRD_BD columns is entered, and decides whether the
        ' detail INNER JOIN is added to both queries. Every PB or PBL condition is appended only
        ' in branches that also set this flag, so the alias always exists when the condition names
        ' it.
        Dim blnBDWhere As Boolean = False
        '寸法検索値
        Dim decKeyFr1, decKeyTo1, decKeyFr2, decKeyTo2, decKeyFr3, decKeyTo3, decKeyFr4, decKeyTo4 As Decimal

        Try
            ' The outputs are cleared first. PO_Sql is assigned again only at the end, so after a
            ' failure the caller gets an empty string.
            PO_Sql = ""
            PO_ErrMsg = ""
            strSQL.Length = 0

            '----------------------------------------------------------------------
            '生産伝票ヘッダー(D61_PRD_HD)検索用 WHERE条件部分の作成
            '----------------------------------------------------------------------
            ' 完成品コード 
            If Trim(Me.txtKanseihinCd.Text) <> "" Then
                ' Every fragment in this section ends with AND. The company-code condition
                ' appended last closes the chain without one, so a new filter must go before it
                ' and keep its trailing AND.
                strSQL.AppendLine(" PH.KANSEIHIN_CD = '" & Com06_ForSql(Trim(Me.txtKanseihinCd.Text), False) & "' AND ")
            End If

            ' 伝票№範囲 
            If Me.txtDenNo_Fr.Text <> "" Then
                ' CInt throws on text that is not an integer, which sends control to the Catch and
                ' leaves -255. The value is written unquoted as a number.
                strSQL.AppendLine(" PH.DEN_NO >= " & CInt(Me.txtDenNo_Fr.Text) & " AND ")
            End If
            If Me.txtDenNo_To.Text <> "" Then
                strSQL.AppendLine(" PH.DEN_NO <= " & CInt(Me.txtDenNo_To.Text) & " AND ")
            End If

            '伝票日付範囲 
            If Trim(Me.txtDenYmd_Fr.Text) <> "" Then
                ' DEN_YMD is compared as text, so the bound sorts correctly only if it has the
                ' same layout as the stored values.
                strSQL.AppendLine(" PH.DEN_YMD >= '" & Com06_ForSql(Me.txtDenYmd_Fr.Text, False) & "' AND ")
            End If
            If Trim(Me.txtDenYmd_To.Text) <> "" Then
                strSQL.AppendLine(" PH.DEN_YMD <= '" & Com06_ForSql(Me.txtDenYmd_To.Text, False) & "' AND ")
            End If
            ' 製造状態　一つでもチェックが外れている時に条件入れる
            If Me.chkPrdState_Mi.Checked <> True OrElse Me.chkPrdState_Start.Checked <> True OrElse Me.chkPrdState_Finish.Checked <> True Then
                ' No condition is added when all three boxes are checked, because every state
                ' would pass. Otherwise the checked boxes contribute 0, 1 and 2; for example,
                ' checking only the first and third gives IN (0, 2).
                Dim StrVal As String = ""
                If Me.chkPrdState_Mi.Checked = True Then
                    ' A separator goes in only before the second and later values.
                    If StrVal <> "" Then StrVal = StrVal & ", "
                    StrVal = StrVal & 0
                End If
                If Me.chkPrdState_Start.Checked = True Then
                    If StrVal <> "" Then StrVal = StrVal & ", "
                    StrVal = StrVal & 1
                End If
                If Me.chkPrdState_Finish.Checked = True Then
                    If StrVal <> "" Then StrVal = StrVal & ", "
                    StrVal = StrVal & 2
                End If
                strSQL.AppendLine(" PH.PRD_STATE IN (" & StrVal & ") AND ")
            End If
            ' T検索 
            If txtJyuNo_Fr.Text <> "" Then
                ' The input is right-aligned to 9 characters, so "123" becomes six spaces followed
                ' by "123". This keeps the text comparison in numeric order against values stored
                ' with the same alignment.
                strSQL.AppendLine(" PH.JYU_NO >= '" & Com06_ForSql(txtJyuNo_Fr.Text.Trim().PadLeft(9), False) & "' AND ")
            End If
            If txtJyuNo_To.Text <> "" Then
                ' A blank order number sorts below any padded upper bound, so without this test
                ' slips without an order number would pass the <= check. The lower bound needs no
                ' such test, because a blank value already fails >=.
                strSQL.AppendLine(" LTRIM(PH.JYU_NO) <> '' AND ")
                strSQL.AppendLine(" PH.JYU_NO <= '" & Com06_ForSql(Me.txtJyuNo_To.Text.Trim().PadLeft(9), False) & "' AND ")
            End If
            ' 事業所コード 
            If Me.cboJigyou.SelectedIndex > 0 Then
                ' Index 0 is treated as no filter. Any other selection supplies the office code
                ' from the item's Tag.
                strSQL.AppendLine(" PH.JIGYOU_CD = '" & Trim(CStr(Me.cboJigyou.SelectedItem.Tag)) & "' AND ")
            End If
            ' 担当者 
            If Trim(Me.txtTanCd.Text) <> "" Then
                strSQL.AppendLine(" PH.TAN_CD = '" & Com06_ForSql(Trim(Me.txtTanCd.Text), False) & "' AND ")
            End If

            ' 原料品番
            If Trim(Me.txtHinCd.Text) <> "" Then
                ' This is a detail-table condition, so the flag is raised to make both queries
                ' join the detail lines.
                strSQL.AppendLine(" PB.HIN_CD = '" & Com06_ForSql(Trim(Me.txtHinCd.Text), False) & "' AND ")
                blnBDWhere = True
            End If

            ' 品名規格(原料) 
            If Trim(Me.txtHinNm_Like.Text) <> "" Then
                ' The full-width space (ChrW(&H3000)) is replaced with a space so it also separates
                ' keywords. Each non-empty keyword adds its own condition, so "ab cd" requires
                ' both "ab" and "cd".
                Dim strKey() As String = Trim(Me.txtHinNm_Like.Text.Replace(ChrW(&H3000), " "c)).Split(" "c)
                ' Keywords left empty by consecutive spaces are skipped by the Trim test below.
                For Each strValue As String In strKey
                    If Trim(strValue) <> "" Then
                        ' LOWER on both sides together with the Japanese_CI_AI collation makes the
                        ' match ignore case and accents. The % on each side lets the keyword
                        ' appear anywhere, and a detail line qualifies when either its name or its
                        ' spec contains it.
                        strSQL.AppendLine(" ((LOWER(PB.HIN_NM1) LIKE LOWER(N'%" & Com06_ForSql(Trim(strValue), False) & "%') COLLATE Japanese_CI_AI )  OR (LOWER(PB.KIKAKU) LIKE LOWER(N'%" & Com06_ForSql(Trim(strValue), False) & "%') COLLATE Japanese_CI_AI )) AND ")
                    End If
                Next
                ' Raised after the loop, so even input that splits into no usable keyword still
                ' brings in the detail join.
                blnBDWhere = True
            End If

            '品名規格(部材) 
            If Trim(Me.txtBikou_Like.Text) <> "" Then
                ' Unlike the name field, the whole text is matched as one substring and is not
                ' split into keywords.
                strSQL.AppendLine(" (LOWER(PB.BIKOU) LIKE LOWER(N'%" & Com06_ForSql(Trim(Me.txtBikou_Like.Text), False) & "%')) AND ")
                blnBDWhere = True
            End If

            'ロットチェックマーク 
            Select Case True
                ' Select Case True runs the first Case whose Checked is True. When neither On nor
                ' Off is checked, no condition is added and the flag keeps its value.
                Case Me.radCheckMk_On.Checked
                    'ON
                    strSQL.AppendLine(" PB.CHECK_MK = 1 AND ")
                    blnBDWhere = True
                Case Me.radCheckMk_Off.Checked
                    'OFF
                    strSQL.AppendLine(" PB.CHECK_MK = 0 AND ")
                    blnBDWhere = True
                Case Else
                    'All
            End Select

            '入力担当者 
            If Trim(Me.txtInpmanCd.Text) <> "" Then
                strSQL.AppendLine(" PH.INPMAN = '" & Com06_ForSql(Trim(Me.txtInpmanCd.Text), False) & "' AND ")
            End If

            '伝票合計金額
            If Trim(Me.txtDenpyoKin_Fr.Text) <> "" Then
                strSQL.AppendLine(" PH.KIN >='" & Com06_ForSql(Me.txtDenpyoKin_Fr.Text, False) & "'  AND ")
            End If
            If Trim(Me.txtDenpyoKin_To.Text) <> "" Then
                strSQL.AppendLine(" PH.KIN <='" & Com06_ForSql(Me.txtDenpyoKin_To.Text, False) & "'  AND ")
            End If

            ' 寸法１
            If Trim(Me.txtSunpou1_Fr.Text) <> "" OrElse Trim(Me.txtSunpou1_To.Text) <> "" Then
                ' Fromチェック
                If Trim(Me.txtSunpou1_Fr.Text) <> "" Then
                    ' The String-to-Decimal conversion is implicit; non-numeric text throws and
                    ' ends in the Catch with -255.
                    decKeyFr1 = Me.txtSunpou1_Fr.Text
                    blnBDWhere = True
                Else
                    ' A missing bound becomes a wide sentinel, which makes the range one-sided;
                    ' with From blank and To 50, the test runs from -999999.99 to 50.
                    decKeyFr1 = -999999.99
                End If
                ' Toチェック
                If Trim(Me.txtSunpou1_To.Text) <> "" Then
                    decKeyTo1 = Me.txtSunpou1_To.Text
                    blnBDWhere = True
                Else
                    decKeyTo1 = 999999.99
                End If
                ' 生産部材SQL文作成
                If blnBDWhere = True Then
                    ' A detail line matches when any one of its Z_, K_ or N_ columns falls in the
                    ' range. With From 10 and To 20, a line whose K_SUNPOU_1 is 15 qualifies even
                    ' if Z_SUNPOU_1 and N_SUNPOU_1 lie outside.
                    strSQL.AppendLine(" ((PB.Z_SUNPOU_1 >= " & decKeyFr1 & _
                                      " AND PB.Z_SUNPOU_1 <= " & decKeyTo1 & ") OR  ")
                    strSQL.AppendLine(" (PB.K_SUNPOU_1 >= " & decKeyFr1 & _
                                      " AND PB.K_SUNPOU_1 <= " & decKeyTo1 & ") OR  ")
                    strSQL.AppendLine(" (PB.N_SUNPOU_1 >= " & decKeyFr1 & _
                                      " AND PB.N_SUNPOU_1 <= " & decKeyTo1 & ")) AND  ")
                End If
            End If

            ' 寸法２
            If Trim(Me.txtSunpou2_Fr.Text) <> "" OrElse Trim(Me.txtSunpou2_To.Text) <> "" Then
                ' Fromチェック
                If Trim(Me.txtSunpou2_Fr.Text) <> "" Then
                    ' Same rules as dimension 1, applied to the _2 columns and using their own
                    ' pair of bound variables.
                    decKeyFr2 = Me.txtSunpou2_Fr.Text
                    blnBDWhere = True
                Else
                    decKeyFr2 = -999999.99
                End If
                ' Toチェック
                If Trim(Me.txtSunpou2_To.Text) <> "" Then
                    decKeyTo2 = Me.txtSunpou2_To.Text
                    blnBDWhere = True
                Else
                    decKeyTo2 = 999999.99
                End If
                ' 生産部材SQL文作成
                If blnBDWhere = True Then
                    strSQL.AppendLine(" ((PB.Z_SUNPOU_2 >= " & decKeyFr2 & _
                                      " AND PB.Z_SUNPOU_2 <= " & decKeyTo2 & ") OR  ")
                    strSQL.AppendLine(" (PB.K_SUNPOU_2 >= " & decKeyFr2 & _
                                      " AND PB.K_SUNPOU_2 <= " & decKeyTo2 & ") OR  ")
                    strSQL.AppendLine(" (PB.N_SUNPOU_2 >= " & decKeyFr2 & _
                                      " AND PB.N_SUNPOU_2 <= " & decKeyTo2 & ")) AND  ")
                End If
            End If

            ' 寸法３
            If Trim(Me.txtSunpou3_Fr.Text) <> "" OrElse Trim(Me.txtSunpou3_To.Text) <> "" Then
                ' Fromチェック
                If Trim(Me.txtSunpou3_Fr.Text) <> "" Then
                    ' Same rules as dimension 1, applied to the _3 columns.
                    decKeyFr3 = Me.txtSunpou3_Fr.Text
                    blnBDWhere = True
                Else
                    decKeyFr3 = -999999.99
                End If
                ' Toチェック
                If Trim(Me.txtSunpou3_To.Text) <> "" Then
                    decKeyTo3 = Me.txtSunpou3_To.Text
                    blnBDWhere = True
                Else
                    decKeyTo3 = 999999.99
                End If
                ' 生産部材SQL文作成
                If blnBDWhere = True Then
                    strSQL.AppendLine(" ((PB.Z_SUNPOU_3 >= " & decKeyFr3 & _
                                      " AND PB.Z_SUNPOU_3 <= " & decKeyTo3 & ") OR  ")
                    strSQL.AppendLine(" (PB.K_SUNPOU_3 >= " & decKeyFr3 & _
                                      " AND PB.K_SUNPOU_3 <= " & decKeyTo3 & ") OR  ")
                    strSQL.AppendLine(" (PB.N_SUNPOU_3 >= " & decKeyFr3 & _
                                      " AND PB.N_SUNPOU_3 <= " & decKeyTo3 & ")) AND  ")
                End If
            End If

            ' 寸法４
            If Trim(Me.txtSunpou4_Fr.Text) <> "" OrElse Trim(Me.txtSunpou4_To.Text) <> "" Then
                ' Fromチェック
                If Trim(Me.txtSunpou4_Fr.Text) <> "" Then
                    ' Same rules as dimension 1, applied to the _4 columns.
                    decKeyFr4 = Me.txtSunpou4_Fr.Text
                    blnBDWhere = True
                Else
                    decKeyFr4 = -999999.99
                End If
                ' Toチェック
                If Trim(Me.txtSunpou4_To.Text) <> "" Then
                    decKeyTo4 = Me.txtSunpou4_To.Text
                    blnBDWhere = True
                Else
                    decKeyTo4 = 999999.99
                End If
                ' 生産部材SQL文作成
                If blnBDWhere = True Then
                    strSQL.AppendLine(" ((PB.Z_SUNPOU_4 >= " & decKeyFr4 & _
                                      " AND PB.Z_SUNPOU_4 <= " & decKeyTo4 & ") OR  ")
                    strSQL.AppendLine(" (PB.K_SUNPOU_4 >= " & decKeyFr4 & _
                                      " AND PB.K_SUNPOU_4 <= " & decKeyTo4 & ") OR  ")
                    strSQL.AppendLine(" (PB.N_SUNPOU_4 >= " & decKeyFr4 & _
                                      " AND PB.N_SUNPOU_4 <= " & decKeyTo4 & ")) AND  ")
                End If
            End If

            '会社コード
            strSQL.AppendLine(" PH.KAISYA_CD = '" & gstrKaiCd & "' ")

            '保持：条件項目（生産伝票部材）
            strBDWhere = strSQL.ToString

            '-------------------------------------------
            'SELECT文の作成（生産伝票ヘッダー(D61_PRD_HD) ロジック）
            'LOG_FL =0
            '-------------------------------------------
            strSQL.Length = 0
            'Select句
            If gunyDEN_SEARCH_TOP = 0 OrElse Me.radLogData_Include.Checked = True Then
                ' A setting of 0 means no row limit. With the log included, TOP is applied only
                ' on the outer query, after live and log rows are combined and sorted; for
                ' example, with 100 the result is at most 100.
                strSQL.AppendLine("SELECT DISTINCT ")
            Else
                ' In live-only mode the limit goes straight onto this query. DISTINCT is evaluated
                ' before TOP, so the limit counts distinct header rows.
                strSQL.AppendLine("SELECT DISTINCT TOP " & gunyDEN_SEARCH_TOP & " ")
            End If
            ' The column list must match the log SELECT column for column. UNION ALL pairs columns
            ' by position, so an added or moved column must change in both places.
            strSQL.AppendLine(" PH.KAISYA_CD, ")
            strSQL.AppendLine(" PH.DATA_NO, ")
            strSQL.AppendLine(" PH.SETL_YMD, ")
            strSQL.AppendLine(" PH.MON_SIMYMD, ")
            strSQL.AppendLine(" PH.DEN_YMD, ")
            ' Characters 1–4, 5–6 and 7–8 of DEN_YMD are joined with slashes, which assumes an
            ' 8-character year-month-day value.
            strSQL.AppendLine(" (SUBSTRING(PH.DEN_YMD, 1, 4) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(PH.DEN_YMD, 5, 2) + '/' + ")
            strSQL.AppendLine("  SUBSTRING(PH.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
            strSQL.AppendLine(" PH.DEN_NO, ")
            strSQL.AppendLine(" PH.KANSEIHIN_CD, ")
            strSQL.AppendLine(" PH.JDATA_NO, ")
            strSQL.AppendLine(" PH.JYU_NO, ")
            strSQL.AppendLine(" PH.JMEI_SEQ, ")
            strSQL.AppendLine(" PH.SUNPOU_1, ")
            strSQL.AppendLine(" PH.SUNPOU_2, ")
            strSQL.AppendLine(" PH.SUNPOU_3, ")
            strSQL.AppendLine(" PH.SUNPOU_4, ")
            strSQL.AppendLine(" PH.LOT_RENBAN, ")
            strSQL.AppendLine(" PH.LOT_NO, ")
            strSQL.AppendLine(" PH.SOUKO_CD, ")
            strSQL.AppendLine(" PH.TANI_JUR, ")
            strSQL.AppendLine(" PH.SUR_TANKA, ")
            strSQL.AppendLine(" PH.JUR_TANKA, ")
            strSQL.AppendLine(" PH.KIN, ")
            strSQL.AppendLine(" PH.YOTEI_YMD, ")
            strSQL.AppendLine(" PH.START_YMD, ")
            strSQL.AppendLine(" PH.END_YMD, ")
            strSQL.AppendLine(" PH.DEN_FL, ")
            strSQL.AppendLine(" PH.TAN_CD, ")
            strSQL.AppendLine(" PH.BUKA_CD, ")
            strSQL.AppendLine(" PH.JIGYOU_CD, ")
            strSQL.AppendLine(" PH.PRD_STATE, ")
            ' States 0 and 1 get their own labels, and any other value, including 2, shows the
            ' completed label.
            strSQL.AppendLine(" (CASE PH.PRD_STATE ")
            strSQL.AppendLine("   WHEN " & 0 & " THEN '未着手' ")
            strSQL.AppendLine("   WHEN " & 1 & " THEN '生産中' ")
            strSQL.AppendLine("   ELSE '完成' ")
            strSQL.AppendLine("  END) AS PRD_STATE_Dsp, ")
            strSQL.AppendLine(" PH.MEMO, ")
            strSQL.AppendLine(" PH.CHECK_FL, ")
            strSQL.AppendLine(" PH.TRK_YMD, ")
            strSQL.AppendLine(" PH.MNT_YMD, ")
            strSQL.AppendLine(" PH.CHG_YMD, ")
            strSQL.AppendLine(" PH.INPMAN, ")
            strSQL.AppendLine(" PH.CNTER, ")
            strSQL.AppendLine(" PH.INSU, ")
            strSQL.AppendLine(" PH.JUR, ")
            strSQL.AppendLine(" PH.LINE_CNT, ")
            ' Live rows get the constant 0 and '□', while log rows carry their own LOG_FL and '■'.
            ' This lets each result row show which table it came from.
            strSQL.AppendLine(" 0 AS LOG_FL, ")
            strSQL.AppendLine(" '□' AS LOG_FL_Dsp, ")
            ' The LEFT JOINs below can leave master columns NULL, and ISNULL turns those into
            ' empty strings.
            strSQL.AppendLine(" ISNULL(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" ISNULL(H_HN.HIN_NM, '') AS KANSEIHIN_NM1, ")
            strSQL.AppendLine(" ISNULL(H_HN.HIN_NM2, '') AS KANSEIHIN_NM2, ")
            strSQL.AppendLine(" ISNULL(H_HN.HIN_RM, '') AS KANSEIHIN_RM, ")
            strSQL.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
            strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
            strSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
            'From句
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D61_PRD_HD AS PH ")
            'Where条件と結合条件（生産伝票部材明細）
            If blnBDWhere = True Then
                ' The INNER JOIN drops headers that have no matching detail line. A header with
                ' several matching lines would appear several times, and DISTINCT folds them back
                ' into one row; for example, three matching lines still give a single header row.
                strSQL.AppendLine(" INNER JOIN D62_PRD_BD AS PB ON ")
                strSQL.AppendLine("  (PH.KAISYA_CD = PB.KAISYA_CD AND ")
                strSQL.AppendLine("   PH.DATA_NO = PB.DATA_NO) ")
                strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                strSQL.AppendLine("  (PB.KAISYA_CD = HN.KAISYA_CD AND ")
                strSQL.AppendLine("   PB.HIN_CD = HN.HIN_CD) ")
            End If
            ' These LEFT JOINs keep the header even when a master row is missing; they only add
            ' display names.
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSQL.AppendLine("  (PH.KAISYA_CD = SO.KAISYA_CD AND ")
            strSQL.AppendLine("   PH.SOUKO_CD = SO.SOUKO_CD) ")
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS H_HN ON ")
            strSQL.AppendLine("  (PH.KAISYA_CD = H_HN.KAISYA_CD AND ")
            strSQL.AppendLine("   PH.KANSEIHIN_CD = H_HN.HIN_CD) ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
            strSQL.AppendLine("  (PH.KAISYA_CD = TN1.KAISYA_CD AND ")
            strSQL.AppendLine("   PH.TAN_CD = TN1.TAN_CD) ")
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            strSQL.AppendLine("  (PH.KAISYA_CD = JG.KAISYA_CD AND ")
            strSQL.AppendLine("   PH.JIGYOU_CD = JG.JIGYOU_CD) ")
            ' M29_TANTO is joined twice under different aliases: TN1 for the slip's person in
            ' charge and TN2 for the person who entered it.
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strSQL.AppendLine("  (PH.KAISYA_CD = TN2.KAISYA_CD AND ")
            strSQL.AppendLine("   PH.INPMAN = TN2.TAN_CD) ")
            'Where句
            strSQL.AppendLine("WHERE ")
            ' The saved condition text closes the WHERE clause. It already ends with the
            ' company-code test, so nothing more may follow it except the ORDER BY.
            strSQL.AppendLine(strBDWhere)

            ' Saved before the builder is cleared for the log query.
            strLogHD = strSQL.ToString

            '-------------------------------------------
            'SELECT文の作成（生産伝票ヘッダー(DR61_PRD_HD_LOG) ログ）
            'LOG_FL =4
            '-------------------------------------------
            If Me.radLogData_Include.Checked = True Then

                ' The log query rebuilds the same filters from the controls, because the saved
                ' condition text is written with the PH and PB aliases.
                strSQL.Length = 0
                'Select句
                If gunyDEN_SEARCH_TOP = 0 OrElse Me.radLogData_Include.Checked = True Then
                    strSQL.AppendLine("SELECT DISTINCT ")
                Else
                    strSQL.AppendLine("SELECT DISTINCT TOP " & gunyDEN_SEARCH_TOP & " ")
                End If
                ' Same column order as the live SELECT so that the union lines up.
                strSQL.AppendLine(" PHL.KAISYA_CD, ")
                strSQL.AppendLine(" PHL.DATA_NO, ")
                strSQL.AppendLine(" PHL.SETL_YMD, ")
                strSQL.AppendLine(" PHL.MON_SIMYMD, ")
                strSQL.AppendLine(" PHL.DEN_YMD, ")
                strSQL.AppendLine(" (SUBSTRING(PHL.DEN_YMD, 1, 4) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(PHL.DEN_YMD, 5, 2) + '/' + ")
                strSQL.AppendLine("  SUBSTRING(PHL.DEN_YMD, 7, 2)) AS DEN_YMD_Dsp, ")
                strSQL.AppendLine(" PHL.DEN_NO, ")
                strSQL.AppendLine(" PHL.KANSEIHIN_CD, ")
                strSQL.AppendLine(" PHL.JDATA_NO, ")
                strSQL.AppendLine(" PHL.JYU_NO, ")
                strSQL.AppendLine(" PHL.JMEI_SEQ, ")
                strSQL.AppendLine(" PHL.SUNPOU_1, ")
                strSQL.AppendLine(" PHL.SUNPOU_2, ")
                strSQL.AppendLine(" PHL.SUNPOU_3, ")
                strSQL.AppendLine(" PHL.SUNPOU_4, ")
                strSQL.AppendLine(" PHL.LOT_RENBAN, ")
                strSQL.AppendLine(" PHL.LOT_NO, ")
                strSQL.AppendLine(" PHL.SOUKO_CD, ")
                strSQL.AppendLine(" PHL.TANI_JUR, ")
                strSQL.AppendLine(" PHL.SUR_TANKA, ")
                strSQL.AppendLine(" PHL.JUR_TANKA, ")
                strSQL.AppendLine(" PHL.KIN, ")
                strSQL.AppendLine(" PHL.YOTEI_YMD, ")
                strSQL.AppendLine(" PHL.START_YMD, ")
                strSQL.AppendLine(" PHL.END_YMD, ")
                strSQL.AppendLine(" PHL.DEN_FL, ")
                strSQL.AppendLine(" PHL.TAN_CD, ")
                strSQL.AppendLine(" PHL.BUKA_CD, ")
                strSQL.AppendLine(" PHL.JIGYOU_CD, ")
                strSQL.AppendLine(" PHL.PRD_STATE, ")
                strSQL.AppendLine(" (CASE PHL.PRD_STATE ")
                strSQL.AppendLine("   WHEN " & 0 & " THEN '未着手' ")
                strSQL.AppendLine("   WHEN " & 1 & " THEN '生産中' ")
                strSQL.AppendLine("   ELSE '完成' ")
                strSQL.AppendLine("  END) AS PRD_STATE_Dsp, ")
                strSQL.AppendLine(" PHL.MEMO, ")
                strSQL.AppendLine(" PHL.CHECK_FL, ")
                strSQL.AppendLine(" PHL.TRK_YMD, ")
                strSQL.AppendLine(" PHL.MNT_YMD, ")
                strSQL.AppendLine(" PHL.CHG_YMD, ")
                strSQL.AppendLine(" PHL.INPMAN, ")
                strSQL.AppendLine(" PHL.CNTER, ")
                strSQL.AppendLine(" PHL.INSU, ")
                strSQL.AppendLine(" PHL.JUR, ")
                strSQL.AppendLine(" PHL.LINE_CNT, ")
                ' Log rows keep their stored flag. Only value 4 passes the WHERE below, so they
                ' never carry the live value 0.
                strSQL.AppendLine(" PHL.LOG_FL, ")
                strSQL.AppendLine(" '■' AS LOG_FL_Dsp, ")
                strSQL.AppendLine(" ISNULL(SO.SOUKO_RM, '') AS SOUKO_RM, ")
                strSQL.AppendLine(" ISNULL(H_HN.HIN_NM, '') AS KANSEIHIN_NM1, ")
                strSQL.AppendLine(" ISNULL(H_HN.HIN_NM2, '') AS KANSEIHIN_NM2, ")
                strSQL.AppendLine(" ISNULL(H_HN.HIN_RM, '') AS KANSEIHIN_RM, ")
                strSQL.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
                strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
                strSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
                'From句
                strSQL.AppendLine("FROM ")
                strSQL.AppendLine(" DR61_PRD_HD_LOG AS PHL ")
                'Where条件と結合条件（ログ生産伝票部材明細）
                If blnBDWhere = True Then
                    ' The join also matches on MNT_YMD, which ties each logged header to the
                    ' detail lines with the same MNT_YMD value.
                    strSQL.AppendLine(" INNER JOIN DR12_PRD_BD_LOG AS PBL ON ")
                    strSQL.AppendLine("  (PHL.KAISYA_CD = PBL.KAISYA_CD AND ")
                    strSQL.AppendLine("   PHL.DATA_NO = PBL.DATA_NO AND ")
                    strSQL.AppendLine("   PHL.MNT_YMD = PBL.MNT_YMD) ")
                    strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    strSQL.AppendLine("  (PBL.KAISYA_CD = HN.KAISYA_CD AND ")
                    strSQL.AppendLine("   PBL.HIN_CD = HN.HIN_CD) ")
                End If
                strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
                strSQL.AppendLine("  (PHL.KAISYA_CD = SO.KAISYA_CD AND ")
                strSQL.AppendLine("   PHL.SOUKO_CD = SO.SOUKO_CD) ")
                strSQL.AppendLine(" LEFT JOIN M52_HIN AS H_HN ON ")
                strSQL.AppendLine("  (PHL.KAISYA_CD = H_HN.KAISYA_CD AND ")
                strSQL.AppendLine("   PHL.KANSEIHIN_CD = H_HN.HIN_CD) ")
                strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
                strSQL.AppendLine("  (PHL.KAISYA_CD = TN1.KAISYA_CD AND ")
                strSQL.AppendLine("   PHL.TAN_CD = TN1.TAN_CD) ")
                strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
                strSQL.AppendLine("  (PHL.KAISYA_CD = JG.KAISYA_CD AND ")
                strSQL.AppendLine("   PHL.JIGYOU_CD = JG.JIGYOU_CD) ")
                strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
                strSQL.AppendLine("  (PHL.KAISYA_CD = TN2.KAISYA_CD AND ")
                strSQL.AppendLine("   PHL.INPMAN = TN2.TAN_CD) ")
                'Where句
                strSQL.AppendLine("WHERE ")
                ' Restricts the log table to rows whose LOG_FL is 4; the filters below follow the
                ' same AND-chaining rule as the live section.
                strSQL.AppendLine(" PHL.LOG_FL = " & 4 & " AND ")
                ' 完成品コード 
                If Trim(Me.txtKanseihinCd.Text) <> "" Then
                    ' Here both sides are lowered, so the finished-product code matches without
                    ' regard to case. The live condition compares the column directly.
                    strSQL.AppendLine(" LOWER(PHL.KANSEIHIN_CD) = LOWER('" & Com06_ForSql(Trim(Me.txtKanseihinCd.Text), False) & "') AND ")
                End If
                ' 伝票№範囲 
                If Me.txtDenNo_Fr.Text <> "" Then
                    ' From here on, each condition mirrors its live counterpart under the PHL and
                    ' PBL aliases.
                    strSQL.AppendLine(" PHL.DEN_NO >= " & CInt(Me.txtDenNo_Fr.Text) & " AND ")
                End If
                If Me.txtDenNo_To.Text <> "" Then
                    strSQL.AppendLine(" PHL.DEN_NO <= " & CInt(Me.txtDenNo_To.Text) & " AND ")
                End If
                '伝票日付範囲 
                If Trim(Me.txtDenYmd_Fr.Text) <> "" Then
                    strSQL.AppendLine(" PHL.DEN_YMD >= '" & Com06_ForSql(Me.txtDenYmd_Fr.Text, False) & "' AND ")
                End If
                If Trim(Me.txtDenYmd_To.Text) <> "" Then
                    strSQL.AppendLine(" PHL.DEN_YMD <= '" & Com06_ForSql(Me.txtDenYmd_To.Text, False) & "' AND ")
                End If

                ' 製造状態　一つでもチェックが外れている時に条件入れる
                If Me.chkPrdState_Mi.Checked <> True OrElse Me.chkPrdState_Start.Checked <> True OrElse Me.chkPrdState_Finish.Checked <> True Then
                    Dim StrVal As String = ""
                    If Me.chkPrdState_Mi.Checked = True Then
                        If StrVal <> "" Then StrVal = StrVal & ", "
                        StrVal = StrVal & 0
                    End If
                    If Me.chkPrdState_Start.Checked = True Then
                        If StrVal <> "" Then StrVal = StrVal & ", "
                        StrVal = StrVal & 1
                    End If
                    If Me.chkPrdState_Finish.Checked = True Then
                        If StrVal <> "" Then StrVal = StrVal & ", "
                        StrVal = StrVal & 2
                    End If
                    strSQL.AppendLine(" PHL.PRD_STATE IN (" & StrVal & ") AND ")
                End If
                ' T検索 
                If txtJyuNo_Fr.Text <> "" Then
                    strSQL.AppendLine(" PHL.JYU_NO >= '" & Com06_ForSql(txtJyuNo_Fr.Text.Trim().PadLeft(9), False) & "' AND ")
                End If
                If txtJyuNo_To.Text <> "" Then
                    strSQL.AppendLine(" LTRIM(PHL.JYU_NO) <> '' AND ")
                    strSQL.AppendLine(" PHL.JYU_NO <= '" & Com06_ForSql(txtJyuNo_To.Text.Trim().PadLeft(9), False) & "' AND ")
                End If
                ' 事業所コード 
                If Me.cboJigyou.SelectedIndex > 0 Then
                    strSQL.AppendLine(" PHL.JIGYOU_CD = '" & Trim(CStr(Me.cboJigyou.SelectedItem.Tag)) & "' AND ")
                End If
                ' 担当者 
                If Trim(Me.txtTanCd.Text) <> "" Then
                    strSQL.AppendLine(" PHL.TAN_CD = '" & Com06_ForSql(Trim(Me.txtTanCd.Text), False) & "' AND ")
                End If

                ' 原料品番
                If Trim(Me.txtHinCd.Text) <> "" Then
                    ' PBL is available because the same input already raised the flag in the first
                    ' pass, which added the log detail join.
                    strSQL.AppendLine(" PBL.HIN_CD = '" & Com06_ForSql(Trim(Me.txtHinCd.Text), False) & "' AND ")
                End If

                ' 品名規格(原料) 
                If Trim(Me.txtHinNm_Like.Text) <> "" Then
                    Dim strKey() As String = Trim(Me.txtHinNm_Like.Text.Replace(ChrW(&H3000), " "c)).Split(" "c)
                    For Each strValue As String In strKey
                        If Trim(strValue) <> "" Then
                            strSQL.AppendLine(" ((LOWER(PBL.HIN_NM1) LIKE LOWER(N'%" & Com06_ForSql(Trim(strValue), False) & "%') COLLATE Japanese_CI_AI )  OR (LOWER(PBL.KIKAKU) LIKE LOWER(N'%" & Com06_ForSql(Trim(strValue), False) & "%') COLLATE Japanese_CI_AI )) AND ")
                        End If
                    Next
                End If

                '品名規格(部材) 
                If Trim(Me.txtBikou_Like.Text) <> "" Then
                    strSQL.AppendLine(" (LOWER(PBL.BIKOU) LIKE LOWER(N'%" & Com06_ForSql(Trim(Me.txtBikou_Like.Text), False) & "%')) AND ")
                End If

                'ロットチェックマーク 
                Select Case True
                    Case Me.radCheckMk_On.Checked
                        'ON
                        strSQL.AppendLine(" PBL.CHECK_MK = 1 AND ")
                    Case Me.radCheckMk_Off.Checked
                        'OFF
                        strSQL.AppendLine(" PBL.CHECK_MK = 0 AND ")
                    Case Else
                        'All
                End Select

                '入力担当者 
                If Trim(Me.txtInpmanCd.Text) <> "" Then
                    strSQL.AppendLine(" PHL.INPMAN = '" & Com06_ForSql(Trim(Me.txtInpmanCd.Text), False) & "' AND ")
                End If

                '伝票合計金額
                If Trim(Me.txtDenpyoKin_Fr.Text) <> "" Then
                    strSQL.AppendLine(" PHL.KIN >='" & Com06_ForSql(Me.txtDenpyoKin_Fr.Text, False) & "'  AND ")
                End If
                If Trim(Me.txtDenpyoKin_To.Text) <> "" Then
                    strSQL.AppendLine(" PHL.KIN <='" & Com06_ForSql(Me.txtDenpyoKin_To.Text, False) & "'  AND ")
                End If

                ' 寸法１
                If Trim(Me.txtSunpou1_Fr.Text) <> "" OrElse Trim(Me.txtSunpou1_To.Text) <> "" Then
                    ' Fromチェック
                    If Trim(Me.txtSunpou1_Fr.Text) <> "" Then
                        ' The flag is not changed here; the first pass has already set it for the
                        ' same input, so the range is appended.
                        decKeyFr1 = Me.txtSunpou1_Fr.Text
                    Else
                        decKeyFr1 = -999999.99
                    End If
                    ' Toチェック
                    If Trim(Me.txtSunpou1_To.Text) <> "" Then
                        decKeyTo1 = Me.txtSunpou1_To.Text
                    Else
                        decKeyTo1 = 999999.99
                    End If
                    If blnBDWhere = True Then
                        strSQL.AppendLine(" ((PBL.Z_SUNPOU_1 >= " & decKeyFr1 & _
                                          " AND PBL.Z_SUNPOU_1 <= " & decKeyTo1 & ") OR  ")
                        strSQL.AppendLine(" (PBL.K_SUNPOU_1 >= " & decKeyFr1 & _
                                          " AND PBL.K_SUNPOU_1 <= " & decKeyTo1 & ") OR  ")
                        strSQL.AppendLine(" (PBL.N_SUNPOU_1 >= " & decKeyFr1 & _
                                          " AND PBL.N_SUNPOU_1 <= " & decKeyTo1 & ")) AND  ")
                    End If
                End If

                ' 寸法２
                If Trim(Me.txtSunpou2_Fr.Text) <> "" OrElse Trim(Me.txtSunpou2_To.Text) <> "" Then
                    ' Fromチェック
                    If Trim(Me.txtSunpou2_Fr.Text) <> "" Then
                        decKeyFr2 = Me.txtSunpou2_Fr.Text
                    Else
                        decKeyFr2 = -999999.99
                    End If
                    ' Toチェック
                    If Trim(Me.txtSunpou2_To.Text) <> "" Then
                        decKeyTo2 = Me.txtSunpou2_To.Text
                    Else
                        decKeyTo2 = 999999.99
                    End If
                    If blnBDWhere = True Then
                        strSQL.AppendLine(" ((PBL.Z_SUNPOU_2 >= " & decKeyFr2 & _
                                          " AND PBL.Z_SUNPOU_2 <= " & decKeyTo2 & ") OR  ")
                        strSQL.AppendLine(" (PBL.K_SUNPOU_2 >= " & decKeyFr2 & _
                                          " AND PBL.K_SUNPOU_2 <= " & decKeyTo2 & ") OR  ")
                        strSQL.AppendLine(" (PBL.N_SUNPOU_2 >= " & decKeyFr2 & _
                                          " AND PBL.N_SUNPOU_2 <= " & decKeyTo2 & ")) AND  ")
                    End If
                End If

                ' 寸法３
                If Trim(Me.txtSunpou3_Fr.Text) <> "" OrElse Trim(Me.txtSunpou3_To.Text) <> "" Then
                    ' Fromチェック
                    If Trim(Me.txtSunpou3_Fr.Text) <> "" Then
                        decKeyFr3 = Me.txtSunpou3_Fr.Text
                    Else
                        decKeyFr3 = -999999.99
                    End If

                    ' Toチェック
                    If Trim(Me.txtSunpou3_To.Text) <> "" Then
                        decKeyTo3 = Me.txtSunpou3_To.Text
                    Else
                        decKeyTo3 = 999999.99
                    End If

                    If blnBDWhere = True Then
                        strSQL.AppendLine(" ((PBL.Z_SUNPOU_3 >= " & decKeyFr3 & _
                                          " AND PBL.Z_SUNPOU_3 <= " & decKeyTo3 & ") OR  ")
                        strSQL.AppendLine(" (PBL.K_SUNPOU_3 >= " & decKeyFr3 & _
                                          " AND PBL.K_SUNPOU_3 <= " & decKeyTo3 & ") OR  ")
                        strSQL.AppendLine(" (PBL.N_SUNPOU_3 >= " & decKeyFr3 & _
                                          " AND PBL.N_SUNPOU_3 <= " & decKeyTo3 & ")) AND  ")
                    End If
                End If

                ' 寸法４
                If Trim(Me.txtSunpou4_Fr.Text) <> "" OrElse Trim(Me.txtSunpou4_To.Text) <> "" Then
                    ' Fromチェック
                    If Trim(Me.txtSunpou4_Fr.Text) <> "" Then
                        decKeyFr4 = Me.txtSunpou4_Fr.Text
                    Else
                        decKeyFr4 = -999999.99
                    End If
                    ' Toチェック
                    If Trim(Me.txtSunpou4_To.Text) <> "" Then
                        decKeyTo4 = Me.txtSunpou4_To.Text
                    Else
                        decKeyTo4 = 999999.99
                    End If

                    If blnBDWhere = True Then
                        strSQL.AppendLine(" ((PBL.Z_SUNPOU_4 >= " & decKeyFr4 & _
                                          " AND PBL.Z_SUNPOU_4 <= " & decKeyTo4 & ") OR  ")
                        strSQL.AppendLine(" (PBL.K_SUNPOU_4 >= " & decKeyFr4 & _
                                          " AND PBL.K_SUNPOU_4 <= " & decKeyTo4 & ") OR  ")
                        strSQL.AppendLine(" (PBL.N_SUNPOU_4 >= " & decKeyFr4 & _
                                          " AND PBL.N_SUNPOU_4 <= " & decKeyTo4 & ")) AND  ")
                    End If
                End If

                '会社コード
                strSQL.AppendLine(" PHL.KAISYA_CD = '" & gstrKaiCd & "' ")

                ' Holds the complete log SELECT. It stays empty when log data is excluded, and in
                ' that case it is not used.
                strBD = strSQL.ToString
            Else
                strBD = ""
            End If

            ' ログ検索用
            If Me.radLogData_Include.Checked = True Then
                strSQL.Length = 0
                'Select句
                If gunyDEN_SEARCH_TOP = 0 Then
                    ' In log mode this outer query is the only place where TOP applies, so the
                    ' limit counts rows after the live and log halves are combined.
                    strSQL.AppendLine("SELECT DISTINCT ")
                Else
                    strSQL.AppendLine("SELECT DISTINCT TOP " & gunyDEN_SEARCH_TOP & " ")
                End If
                ' PHL here is the alias of the derived table, not of the log table inside it. Its
                ' columns are the ones named in the live SELECT list.
                strSQL.AppendLine(" PHL.* ")
                'From句
                strSQL.AppendLine("FROM ")
                strSQL.AppendLine(" (")
                ' Each SELECT is wrapped in parentheses so that its own DISTINCT stays inside
                ' that half.
                strSQL.AppendLine("(" & strLogHD & ")")
                ' UNION ALL skips duplicate removal across the halves; a live row and a log row
                ' can never be identical anyway, since their LOG_FL values are 0 and 4.
                strSQL.AppendLine(" UNION ALL ")
                strSQL.AppendLine("(" & strBD & ")")
                strSQL.AppendLine(" ) AS PHL ")
                'Order句
                strSQL.AppendLine("ORDER BY ")
                ' Sorting by date uses the slip number as a tiebreaker. Sorting by number uses the
                ' number alone. The order is ascending unless the descending option is checked.
                If Me.radSortField_DenYmd.Checked Then
                    If Me.radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" PHL.DEN_YMD DESC, PHL.DEN_NO DESC ")
                    Else
                        strSQL.AppendLine(" PHL.DEN_YMD ASC, PHL.DEN_NO ASC ")
                    End If
                Else
                    If Me.radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" PHL.DEN_NO DESC ")
                    Else
                        strSQL.AppendLine(" PHL.DEN_NO ASC ")
                    End If
                End If
            Else
                ' Live only: the saved query gets its ORDER BY directly, using the PH alias
                ' because there is no derived table.
                strSQL.Length = 0
                strSQL.AppendLine(strLogHD)

                'Order句
                strSQL.AppendLine("ORDER BY ")
                If Me.radSortField_DenYmd.Checked Then
                    If Me.radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" PH.DEN_YMD DESC, PH.DEN_NO DESC ")
                    Else
                        strSQL.AppendLine(" PH.DEN_YMD ASC, PH.DEN_NO ASC ")
                    End If
                Else
                    If Me.radSortOrder_Desc.Checked Then
                        strSQL.AppendLine(" PH.DEN_NO DESC ")
                    Else
                        strSQL.AppendLine(" PH.DEN_NO ASC ")
                    End If
                End If
            End If

            'Return値
            PO_Sql = strSQL.ToString
            ' 0 is set only after PO_Sql has been assigned, so a 0 result always comes with a
            ' finished statement.
            MakeSqlRead = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is the current method, so the message names
            ' this form type and MakeSqlRead.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' The message joins the exception text with that type and method name. The result
            ' stays -255 and PO_Sql stays empty.
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
                        sf.GetMethod.ReflectedType.ToString & ControlChars.NewLine & sf.GetMethod.Name
        End Try

    End Function

#End Region
#End Region

End Class
