' Reads one order body line together with its header, lookup names, item-master attributes and the
' totals of its receipt rows, using a single SQL query built as text. On success it fills the
' caller's typMeiHLineNoInput structure field by field. It also appends a summary entry to the
' form's m_NyuukaInfo list, which is state shared across the partial class. The result is 0 when
' the line is found, 15 when the data layer reports it absent, and -255 on any failure, with
' PO_ErrMsg holding the message. Only lines whose DENKU_CD is one of six listed codes and whose
' NYUUKA_FL is not genmNyuukaFl.All can be returned.
Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Reflection

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' PI_HDataNo and PI_HMeiSeq identify the line within the current company gstrKaiCd. PO_Struct
    ''' and PO_ErrMsg are ByRef outputs the caller reads after checking the return value.
    ''' </summary>
    Private Function Read_D22_HTU_BD_Minyuuka(ByVal PI_HDataNo As Integer, ByVal PI_HMeiSeq As Integer, _
                                    ByRef PO_Struct As typMeiHLineNoInput, _
                                    ByRef PO_ErrMsg As String) _
            As Integer
        Dim objSQL As New StringBuilder
        ' Starts as Nothing so the Finally block can test it, even when an exception occurs before
        ' the DataSet is created.
        Dim ds As DataSet = Nothing
        ' -255 remains the result for both a data-layer failure and any exception. Only the found
        ' and not-found branches overwrite it.
        Dim intRtn As Integer = -255   'リターン値

        Try
            ' Outputs are reset first so that a failed or not-found read leaves an initialized
            ' structure, not the values from the caller's previous call.
            PO_Struct.Initialize()
            PO_ErrMsg = ""

            'SQL文作成
            objSQL.Length = 0

            objSQL.AppendLine("SELECT ")
            ' Header columns carry the Hd_ alias prefix so they can be read by name below without
            ' clashing with body columns.
            objSQL.AppendLine(" D21.HDATA_NO AS Hd_HDATA_NO, ")
            objSQL.AppendLine(" D21.HTU_NO AS Hd_HTU_NO, ")
            objSQL.AppendLine(" D21.CNTER AS Hd_CNTER, ")

            objSQL.AppendLine(" D22.HMEI_SEQ, ")
            objSQL.AppendLine(" D22.LINE_NO, ")
            objSQL.AppendLine(" D22.DENKU_CD, ")
            objSQL.AppendLine(" D22.JDATA_NO, ")
            objSQL.AppendLine(" D22.JYU_NO, ")
            objSQL.AppendLine(" D22.JMEI_SEQ, ")
            objSQL.AppendLine(" D22.NYUUKA_FL, ")
            objSQL.AppendLine(" D22.SOUKO_CD, ")
            objSQL.AppendLine(" D22.HIN_CD, ")
            objSQL.AppendLine(" D22.SUNPOU_1, ")
            objSQL.AppendLine(" D22.SUNPOU_2, ")
            objSQL.AppendLine(" D22.SUNPOU_3, ")
            objSQL.AppendLine(" D22.SUNPOU_4, ")
            objSQL.AppendLine(" D22.KOUSA_1_P, ")
            objSQL.AppendLine(" D22.KOUSA_1_N, ")
            objSQL.AppendLine(" D22.KOUSA_2_P, ")
            objSQL.AppendLine(" D22.KOUSA_2_N, ")
            objSQL.AppendLine(" D22.KOUSA_3_P, ")
            objSQL.AppendLine(" D22.KOUSA_3_N, ")
            objSQL.AppendLine(" D22.KOUSA_4_P, ")
            objSQL.AppendLine(" D22.KOUSA_4_N, ")
            objSQL.AppendLine(" D22.HIN_NM1, ")
            objSQL.AppendLine(" D22.KIKAKU, ")
            objSQL.AppendLine(" D22.HIN_SYU_CD, ")
            objSQL.AppendLine(" D22.KOUSEIHIN_FL, ")
            objSQL.AppendLine(" D22.SET_OYAKO_FL, ")
            objSQL.AppendLine(" D22.KAZEI_CD, ")
            objSQL.AppendLine(" D22.ZEIRIT, ")
            objSQL.AppendLine(" D22.G_TANKA_KBN, ")
            objSQL.AppendLine(" D22.TANI_JUR, ")
            objSQL.AppendLine(" D22.SUR, ")
            objSQL.AppendLine(" D22.HTU_NAGASA, ")
            objSQL.AppendLine(" D22.INSU, ")
            objSQL.AppendLine(" D22.SUR_TANI_NM, ")
            objSQL.AppendLine(" D22.JUR, ")
            objSQL.AppendLine(" D22.TANKA, ")
            objSQL.AppendLine(" D22.KIN, ")
            objSQL.AppendLine(" D22.ZEIOFF, ")
            objSQL.AppendLine(" D22.ZEI, ")
            objSQL.AppendLine(" D22.IKKATUZEI, ")
            objSQL.AppendLine(" D22.NOUKI_YMD, ")
            objSQL.AppendLine(" D22.BIKOU, ")
            objSQL.AppendLine(" D22.CHECK_MK, ")
            objSQL.AppendLine(" D22.CHOKUSO_FL, ")

            ' These names come from LEFT JOINs, so a code with no master row yields NULL. ISNULL
            ' turns that into '', so the CStr(...).Trim calls below never see DBNull for these
            ' columns.
            objSQL.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            objSQL.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            objSQL.AppendLine(" ISNULL(M50.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
            objSQL.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            objSQL.AppendLine(" ISNULL(M62.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
            objSQL.AppendLine(" ISNULL(M01.KAZEI_RM, '') AS KAZEI_RM, ")
            ' D23 is LEFT JOINed and grouped per line, so a line with no receipt rows gets a count
            ' of 0 and sums of 0. For example, two receipt rows of 3 and 4 pieces give NyuukaCnt 2
            ' and NyuukaInsu 7.
            objSQL.AppendLine(" ISNULL(COUNT(D23.NYUUKA_NO), 0) AS NyuukaCnt, ")
            objSQL.AppendLine(" ISNULL(SUM(D23.SIR_INSU), 0) AS NyuukaInsu, ")
            objSQL.AppendLine(" ISNULL(SUM(D23.SIR_JUR), 0) AS NyuukaJur, ")
            objSQL.AppendLine(" ISNULL(SUM(D23.SIR_NAGASA), 0) AS NyuukaNagasa, ")
            objSQL.AppendLine(" ISNULL(SUM(D23.SIR_KIN), 0) AS NyuukaKin, ")
            objSQL.AppendLine(" ISNULL(M52.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            objSQL.AppendLine(" ISNULL(M52.SYOKEIHI_FL, 0) AS Hin_SYOKEIHI_FL, ")
            ' When the item has no M52 row, these flags fall back to enum values concatenated into
            ' the SQL as literals. The structure therefore always receives a defined default.
            objSQL.AppendLine(" ISNULL(M52.JUR_HSU_FL, " & genmJurHsuFl.MarumeJis & ") AS Hin_JUR_HSU_FL, ")
            objSQL.AppendLine(" ISNULL(M52.LOT_FL, " & genmLotFl.Normal & ") AS Hin_LOT_FL, ")
            objSQL.AppendLine(" ISNULL(M52.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            objSQL.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, " & genmZaikoYouhi.NotNeed & ") AS Hin_ZAIKO_YOUHI, ")
            objSQL.AppendLine(" ISNULL(M52.SUR_KANRI_KBN, " & genmSurKanriKbn.KanriSur & ") AS Hin_SUR_KANRI_KBN, ")
            ' M11, M67 and M12 are reached only through M52. A missing item row therefore also
            ' gives 0, or the NotNeed default, for these three values.
            objSQL.AppendLine(" ISNULL(M11.HIJYU, 0) AS Kou_HIJYU, ")
            objSQL.AppendLine(" ISNULL(M67.METUKE, 0) AS Hyo_METUKE, ")
            objSQL.AppendLine(" ISNULL(M12.JUR_KEI_FL, " & genmJurKeiFl.NotNeed & ") AS Kei_JUR_KEI_FL, ")
            ' The order line number comes from D07, matched on JDATA_NO and JMEI_SEQ. It is 0 when
            ' no order body row matches.
            objSQL.AppendLine(" ISNULL(D07.LINE_NO, 0) AS JLINE_NO ")
            objSQL.AppendLine("FROM ")
            objSQL.AppendLine(" D21_HTU_HD AS D21 ")
            ' With an INNER JOIN, a body line that has no header row is never returned.
            objSQL.AppendLine(" INNER JOIN D22_HTU_BD AS D22 ON ")
            objSQL.AppendLine("  (D21.KAISYA_CD = D22.KAISYA_CD AND ")
            objSQL.AppendLine("   D21.HDATA_NO = D22.HDATA_NO) ")
            objSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            objSQL.AppendLine("  (D22.KAISYA_CD = C06.KAISYA_CD AND ")
            objSQL.AppendLine("   D22.DENKU_CD = C06.DENKU_CD) ")
            objSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            objSQL.AppendLine("  (D22.KAISYA_CD = M50.KAISYA_CD AND ")
            objSQL.AppendLine("   D22.SOUKO_CD = M50.SOUKO_CD) ")
            objSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            objSQL.AppendLine("  (D22.KAISYA_CD = M62.KAISYA_CD AND ")
            objSQL.AppendLine("   D22.HIN_SYU_CD = M62.HIN_SYU_CD) ")
            ' M01 is matched on the tax code alone, with no company condition.
            objSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS M01 ON ")
            objSQL.AppendLine("  (D22.KAZEI_CD = M01.KAZEI) ")
            ' This join repeats the body row once per receipt row. The GROUP BY below folds them
            ' back into one row per line, which is why the receipt values above are aggregated.
            objSQL.AppendLine(" LEFT JOIN D23_HTU_NYUUKA AS D23 ON ")
            objSQL.AppendLine("  (D22.KAISYA_CD = D23.KAISYA_CD AND ")
            objSQL.AppendLine("   D22.HDATA_NO = D23.HDATA_NO AND ")
            objSQL.AppendLine("   D22.HMEI_SEQ = D23.HMEI_SEQ) ")
            objSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            objSQL.AppendLine("  (D22.KAISYA_CD = M52.KAISYA_CD AND ")
            objSQL.AppendLine("   D22.HIN_CD = M52.HIN_CD) ")
            objSQL.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON ")
            objSQL.AppendLine("  (M11.KAISYA_CD = M52.KAISYA_CD AND ")
            objSQL.AppendLine("   M11.KOUSYU_CD = M52.KOUSYU_CD) ")
            objSQL.AppendLine(" LEFT JOIN M67_HYOMEN AS M67 ON ")
            objSQL.AppendLine("  (M67.KAISYA_CD = M52.KAISYA_CD AND ")
            objSQL.AppendLine("   M67.HYOMEN_CD = M52.HYOMEN_CD) ")
            objSQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            objSQL.AppendLine("  (M12.KAISYA_CD = M52.KAISYA_CD AND ")
            objSQL.AppendLine("   M12.KEIJOU_CD = M52.KEIJOU_CD) ")
            objSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            objSQL.AppendLine("  (D22.KAISYA_CD = D07.KAISYA_CD AND ")
            objSQL.AppendLine("   D22.JDATA_NO = D07.JDATA_NO AND ")
            objSQL.AppendLine("   D22.JMEI_SEQ = D07.JMEI_SEQ) ")
            objSQL.AppendLine("WHERE ")
            ' Both parameters are Integers, so concatenating them adds only digits to the SQL.
            objSQL.AppendLine(" D21.HDATA_NO = " & PI_HDataNo & " And ")
            objSQL.AppendLine(" D22.HMEI_SEQ = " & PI_HMeiSeq & " And ")
            ' A line with a slip-type code outside these six reads as absent, the same as a
            ' missing line.
            objSQL.AppendLine(" D22.DENKU_CD In ('010', '020', '012', '022', '013', '023') AND ")
            ' Lines whose receipt flag equals genmNyuukaFl.All are excluded.
            objSQL.AppendLine(" D22.NYUUKA_FL <> " & genmNyuukaFl.All & " AND ")
            ' Single quotes in the company code are doubled so that the code stays one SQL string
            ' literal.
            objSQL.AppendLine(" D22.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            ' Every non-aggregated selected column must also be listed here. When adding a column
            ' to the SELECT, add its source column (not its alias) to this list as well, or the
            ' query will fail.
            objSQL.AppendLine("GROUP BY ")
            objSQL.AppendLine(" D21.HDATA_NO, ")
            objSQL.AppendLine(" D21.HTU_NO, ")
            objSQL.AppendLine(" D21.CNTER, ")
            objSQL.AppendLine(" D22.HMEI_SEQ, ")
            objSQL.AppendLine(" D22.LINE_NO, ")
            objSQL.AppendLine(" D22.DENKU_CD, ")
            objSQL.AppendLine(" D22.JDATA_NO, ")
            objSQL.AppendLine(" D22.JYU_NO, ")
            objSQL.AppendLine(" D22.JMEI_SEQ, ")
            objSQL.AppendLine(" D22.NYUUKA_FL, ")
            objSQL.AppendLine(" D22.SOUKO_CD, ")
            objSQL.AppendLine(" D22.HIN_CD, ")
            objSQL.AppendLine(" D22.SUNPOU_1, ")
            objSQL.AppendLine(" D22.SUNPOU_2, ")
            objSQL.AppendLine(" D22.SUNPOU_3, ")
            objSQL.AppendLine(" D22.SUNPOU_4, ")
            objSQL.AppendLine(" D22.KOUSA_1_P, ")
            objSQL.AppendLine(" D22.KOUSA_1_N, ")
            objSQL.AppendLine(" D22.KOUSA_2_P, ")
            objSQL.AppendLine(" D22.KOUSA_2_N, ")
            objSQL.AppendLine(" D22.KOUSA_3_P, ")
            objSQL.AppendLine(" D22.KOUSA_3_N, ")
            objSQL.AppendLine(" D22.KOUSA_4_P, ")
            objSQL.AppendLine(" D22.KOUSA_4_N, ")
            objSQL.AppendLine(" D22.HIN_NM1, ")
            objSQL.AppendLine(" D22.KIKAKU, ")
            objSQL.AppendLine(" D22.HIN_SYU_CD, ")
            objSQL.AppendLine(" D22.KOUSEIHIN_FL, ")
            objSQL.AppendLine(" D22.SET_OYAKO_FL, ")
            objSQL.AppendLine(" D22.KAZEI_CD, ")
            objSQL.AppendLine(" D22.ZEIRIT, ")
            objSQL.AppendLine(" D22.G_TANKA_KBN, ")
            objSQL.AppendLine(" D22.TANI_JUR, ")
            objSQL.AppendLine(" D22.SUR, ")
            objSQL.AppendLine(" D22.HTU_NAGASA, ")
            objSQL.AppendLine(" D22.INSU, ")
            objSQL.AppendLine(" D22.SUR_TANI_NM, ")
            objSQL.AppendLine(" D22.JUR, ")
            objSQL.AppendLine(" D22.TANKA, ")
            objSQL.AppendLine(" D22.KIN, ")
            objSQL.AppendLine(" D22.ZEIOFF, ")
            objSQL.AppendLine(" D22.ZEI, ")
            objSQL.AppendLine(" D22.IKKATUZEI, ")
            objSQL.AppendLine(" D22.NOUKI_YMD, ")
            objSQL.AppendLine(" D22.BIKOU, ")
            objSQL.AppendLine(" D22.CHECK_MK, ")
            objSQL.AppendLine(" D22.CHOKUSO_FL, ")

            objSQL.AppendLine(" C06.DENKU_RM, ")
            objSQL.AppendLine(" M50.SOUKO_RM, ")
            objSQL.AppendLine(" M50.JIGYOU_CD, ")
            objSQL.AppendLine(" M62.HIN_SYU_RM, ")
            objSQL.AppendLine(" M62.HIN_SYU_BNR, ")
            objSQL.AppendLine(" M01.KAZEI_RM, ")
            objSQL.AppendLine(" M52.JIGYOU_CD, ")
            objSQL.AppendLine(" M52.SYOKEIHI_FL, ")
            objSQL.AppendLine(" M52.JUR_HSU_FL, ")
            objSQL.AppendLine(" M52.LOT_FL, ")
            objSQL.AppendLine(" M52.KAZEI_SIRCD, ")
            objSQL.AppendLine(" M52.ZAIKO_YOUHI, ")
            objSQL.AppendLine(" M52.SUR_KANRI_KBN, ")
            objSQL.AppendLine(" M11.HIJYU, ")
            objSQL.AppendLine(" M67.METUKE, ")
            objSQL.AppendLine(" M12.JUR_KEI_FL, ")
            objSQL.AppendLine(" D07.LINE_NO ")

            ds = New DataSet

            ' ExecuteAdapter runs the query and fills ds. Its return code alone decides the branch
            ' below, with 0 meaning success.
            Dim ReturnCode As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(objSQL.ToString, ds, "")

            '成功の場合
            If ReturnCode = 0 Then

                Dim DR As DataRow
                ' Only the first returned row is read; any further rows are ignored.
                DR = ds.Tables(0).Rows(0)

                PO_Struct.Initialize()

                ' Non-string columns are assigned directly from the DataRow and rely on implicit
                ' conversion to the field types. String columns go through CStr and Trim to remove
                ' surrounding spaces. A DBNull in any of these D21/D22 columns makes the
                ' conversion throw, which sends control to the Catch block with a result of -255.
                PO_Struct.Hd_HDATA_NO = DR("Hd_HDATA_NO")
                PO_Struct.Hd_HTU_NO = CStr(DR("Hd_HTU_NO")).Trim
                PO_Struct.Hd_CNTER = DR("Hd_CNTER")

                PO_Struct.HMEI_SEQ = DR("HMEI_SEQ")
                PO_Struct.LINE_NO = DR("LINE_NO")
                PO_Struct.DENKU_CD = CStr(DR("DENKU_CD")).Trim
                PO_Struct.JDATA_NO = DR("JDATA_NO")
                PO_Struct.JYU_NO = CStr(DR("JYU_NO")).Trim
                PO_Struct.JMEI_SEQ = DR("JMEI_SEQ")
                PO_Struct.JLINE_NO = DR("JLINE_NO")   'No1004
                PO_Struct.NYUUKA_FL = DR("NYUUKA_FL")
                PO_Struct.SOUKO_CD = CStr(DR("SOUKO_CD")).Trim
                PO_Struct.HIN_CD = CStr(DR("HIN_CD")).Trim
                PO_Struct.HIN_NM1 = CStr(DR("HIN_NM1")).Trim
                PO_Struct.SUNPOU_1 = DR("SUNPOU_1")
                PO_Struct.SUNPOU_2 = DR("SUNPOU_2")
                PO_Struct.SUNPOU_3 = DR("SUNPOU_3")
                PO_Struct.SUNPOU_4 = DR("SUNPOU_4")
                PO_Struct.KOUSA_1_P = DR("KOUSA_1_P")
                PO_Struct.KOUSA_1_N = DR("KOUSA_1_N")
                PO_Struct.KOUSA_2_P = DR("KOUSA_2_P")
                PO_Struct.KOUSA_2_N = DR("KOUSA_2_N")
                PO_Struct.KOUSA_3_P = DR("KOUSA_3_P")
                PO_Struct.KOUSA_3_N = DR("KOUSA_3_N")
                PO_Struct.KOUSA_4_P = DR("KOUSA_4_P")
                PO_Struct.KOUSA_4_N = DR("KOUSA_4_N")
                PO_Struct.KIKAKU = CStr(DR("KIKAKU")).Trim
                PO_Struct.HIN_SYU_CD = CStr(DR("HIN_SYU_CD")).Trim
                PO_Struct.KOUSEIHIN_FL = DR("KOUSEIHIN_FL")
                PO_Struct.SET_OYAKO_FL = DR("SET_OYAKO_FL")
                PO_Struct.KAZEI_CD = CStr(DR("KAZEI_CD")).Trim
                PO_Struct.ZEIRIT = DR("ZEIRIT")
                PO_Struct.G_TANKA_KBN = CStr(DR("G_TANKA_KBN")).Trim
                PO_Struct.TANI_JUR = DR("TANI_JUR")
                PO_Struct.SUR = DR("SUR")
                PO_Struct.HTU_NAGASA = DR("HTU_NAGASA")
                PO_Struct.INSU = DR("INSU")
                PO_Struct.SUR_TANI_NM = CStr(DR("SUR_TANI_NM")).Trim
                PO_Struct.JUR = DR("JUR")
                PO_Struct.TANKA = DR("TANKA")
                PO_Struct.KIN = DR("KIN")
                PO_Struct.ZEIOFF = DR("ZEIOFF")
                PO_Struct.ZEI = DR("ZEI")
                PO_Struct.IKKATUZEI = DR("IKKATUZEI")
                PO_Struct.NOUKI_YMD = CStr(DR("NOUKI_YMD")).Trim
                PO_Struct.BIKOU = CStr(DR("BIKOU")).Trim
                PO_Struct.CHECK_MK = DR("CHECK_MK")
                PO_Struct.CHOKUSO_FL = DR("CHOKUSO_FL")
                PO_Struct.DENKU_RM = CStr(DR("DENKU_RM")).Trim
                PO_Struct.SOUKO_RM = CStr(DR("SOUKO_RM")).Trim
                PO_Struct.Sou_JIGYOU_CD = CStr(DR("Sou_JIGYOU_CD")).Trim
                PO_Struct.HIN_SYU_RM = CStr(DR("HIN_SYU_RM")).Trim
                PO_Struct.HIN_SYU_BNR = DR("HIN_SYU_BNR")
                PO_Struct.NyuukaInsu = DR("NyuukaInsu")
                PO_Struct.NyuukaCnt = DR("NyuukaCnt")
                PO_Struct.NyuukaInsu = DR("NyuukaInsu")
                PO_Struct.NyuukaJur = DR("NyuukaJur")
                PO_Struct.NyuukaNagasa = DR("NyuukaNagasa")
                PO_Struct.NyuukaKin = DR("NyuukaKin")
                PO_Struct.Hin_JIGYOU_CD = CStr(DR("Hin_JIGYOU_CD")).Trim
                PO_Struct.Hin_SYOKEIHI_FL = DR("Hin_SYOKEIHI_FL")
                PO_Struct.Hin_JUR_HSU_FL = DR("Hin_JUR_HSU_FL")
                PO_Struct.Hin_LOT_FL = DR("Hin_LOT_FL")
                PO_Struct.Hin_KAZEI_SIRCD = CStr(DR("Hin_KAZEI_SIRCD")).Trim
                PO_Struct.Hin_ZAIKO_YOUHI = DR("Hin_ZAIKO_YOUHI")
                PO_Struct.Hin_SUR_KANRI_KBN = DR("Hin_SUR_KANRI_KBN")
                PO_Struct.Kou_HIJYU = DR("Kou_HIJYU")
                PO_Struct.Hyo_METUKE = DR("Hyo_METUKE")
                PO_Struct.Kei_JUR_KEI_FL = DR("Kei_JUR_KEI_FL")

                '明細単位の入荷情報(発注データ)をメンバー変数に格納
                With m_NyuukaInfo
                    ' Each successful read appends one entry that pairs the line's ordered pieces
                    ' and weight (INSU, JUR) with the totals already received (NyuukaInsu,
                    ' NyuukaJur). Nothing here checks for an existing entry with the same HDATA_NO
                    ' and HMEI_SEQ, so reading the same line twice adds two entries.
                    Dim InTemp As New CLS_D21_Htu.gtypNyuukaInfo
                    InTemp.Initialize()
                    ' HDATA_NO is taken from the parameter and HMEI_SEQ from the row. Both match
                    ' the filter values, because the WHERE clause selected on them.
                    InTemp.HDATA_NO = PI_HDataNo
                    InTemp.HMEI_SEQ = DR("HMEI_SEQ")
                    InTemp.HTU_INSU = DR("INSU")
                    InTemp.HTU_JUR = DR("JUR")
                    InTemp.NyuukaInsu_Other = DR("NyuukaInsu")
                    InTemp.NyuukaJur_Other = DR("NyuukaJur")


                    .Add(InTemp)
                End With

                ' Success is recorded only after the structure and the list entry are both
                ' complete. An exception earlier in this block leaves the result at -255.
                intRtn = 0

            Else

                '存在しない場合
                If ReturnCode = Com01Def.Com01Err.Inv Then
                    ' 15 is the not-found code returned to the caller. PO_ErrMsg stays empty in
                    ' this case, so the caller must supply its own message.
                    intRtn = 15
                Else
                    '失敗の場合
                    PO_ErrMsg = "発注データボディの読み込みに失敗しました。"
                End If

            End If

        Catch ex As Exception

            ' A StackTrace created here has this method at frame 0. The message therefore ends
            ' with this form's type name and this function's name, after the exception text. The
            ' result stays -255.
            Dim stTrace As StackTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                                   stFrame.GetMethod.ReflectedType.ToString() & vbCrLf &
                                   stFrame.GetMethod.Name

        Finally
            ' Disposal runs inside its own Try, so an error while releasing the DataSet cannot
            ' replace the result or message already set.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        ' Only 0 means PO_Struct holds a loaded line. Callers should treat 15 and -255 as "no line
        ' loaded" and use PO_ErrMsg for the reason when it is set.
        Return intRtn

    End Function

End Class
