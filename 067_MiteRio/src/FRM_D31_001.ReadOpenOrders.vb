' Loads data for the purchase entry form. One function reads the unreceived body lines of chosen
' order headers for a supplier into a list of typMeiHLineNoInput, joined with master names and
' summed receipt totals. The other loads the supplier and its payment destination into form fields
' and fills the closing-date check arguments from the payment destination. Both return 0 on
' success, 15 when nothing matches and the starting -255 on any other failure, so callers must
' handle all three. The order reader needs a non-empty list of header numbers and passes its error
' text back through PO_ErrMsg, while the supplier loader shows its own errors in a message box.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Text
Imports System.Windows.Forms

Partial Public Class FRM_D31_001

    Inherits FRM_COM01_001

    '******************************************************************************
    '機能：仕入入力クラス（FRM_D31_001)の定義
    '*******************************************************************************

#Region "定数定義（画面）"
#End Region

#Region "クラス変数定義（画面）"

    '//-----------------------------------------------
    '// 対象 仕入先クラス
    '//-----------------------------------------------

    '//-----------------------------------------------
    '// 対象 仕入先  構造体
    '//-----------------------------------------------

    '//-----------------------------------------------
    '// 末日チェック用パラメータ 構造体
    '//-----------------------------------------------

#End Region

#Region "関数定義(品名チェック)"

    '''************************************************************************************************
    ''' <summary>
    '''   入力された仕入先の未入荷の発注データボディを取得し、配列にセットする関数
    ''' </summary>
    ''' <param name="PI_SirskCd">      (INP)対象仕入先コード</param>
    ''' <param name="PI_HDataNoLst">   (INP)対象発注No一覧</param>
    ''' <param name="PO_BdLst">        (OUT)発注データボディ一覧</param>
    ''' <param name="PO_HDataNoCnt">   (OUT)レコード数</param>
    ''' <param name="PO_ErrMsg">       (OUT)エラーメッセージ</param>
    ''' <returns>INTEGER
    '''   0     :読み込み成功
    '''  15     :読み込み失敗（対象データなし）
    ''' -1以下 :読み込み失敗（SELECT失敗）
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    '''************************************************************************************************
    Private Function Read_D22_HTU_BD_Minyuuka(ByVal PI_SirskCd As String,
                                              ByRef PI_HDataNoLst As List(Of Integer),
                                              ByRef PO_BdLst As List(Of typMeiHLineNoInput),
                                              ByRef PO_HDataNoCnt As Integer,
                                              ByRef PO_ErrMsg As String) As Integer

        ' The result starts at -255 and only the success and no-data paths overwrite it, so a
        ' failed SELECT, an exception or an early Exit Function all hand -255 to the caller, which
        ' falls in the documented "-1 or below" failure range.
        Read_D22_HTU_BD_Minyuuka = -255

        Dim objRet As Com01Def.Com01Err

        Dim sbSql As New StringBuilder
        Dim dsRead As DataSet = Nothing

        Dim typMeiHLineNoInput As New typMeiHLineNoInput
        Dim iLoopCnt As Integer
        Dim iHEADCNT As Integer

        Try

            ' Outputs are reset before anything else so that a failure path leaves an empty list,
            ' a zero count and, unless an error is recorded later, an empty message instead of
            ' leftovers from a previous call.
            PO_BdLst.Clear()
            PO_HDataNoCnt = 0
            PO_ErrMsg = ""

            sbSql.Length = 0

            'SELECT句作成
            sbSql.AppendLine("SELECT ")
            '### 20200222 HD追加 START ####################################################################
            sbSql.AppendLine(" D21.HDATA_NO AS Hd_HDATA_NO, ")
            ' Header columns are aliased with an Hd_ prefix so the reader below can tell them from
            ' body columns; Hd_HDATA_NO also drives the per-header count.
            sbSql.AppendLine(" D21.HTU_NO AS Hd_HTU_NO, ")
            sbSql.AppendLine(" D21.CNTER AS Hd_CNTER, ")
            '### 20200222 HD追加 E N D ####################################################################

            sbSql.AppendLine(" D22.HMEI_SEQ, ")
            sbSql.AppendLine(" D22.LINE_NO, ")
            sbSql.AppendLine(" D22.DENKU_CD, ")
            '### 20201113 順単順番号欄追加 START ####################################################################
            sbSql.AppendLine(" D22.JDATA_NO, ")
            sbSql.AppendLine(" D22.JYU_NO, ")
            sbSql.AppendLine(" D22.JMEI_SEQ, ")
            '### 20201113 順単順番号欄追加 E N D  ####################################################################
            sbSql.AppendLine(" D22.NYUUKA_FL, ")
            sbSql.AppendLine(" D22.SOUKO_CD, ")
            sbSql.AppendLine(" D22.HIN_CD, ")
            sbSql.AppendLine(" D22.SUNPOU_1, ")
            sbSql.AppendLine(" D22.SUNPOU_2, ")
            sbSql.AppendLine(" D22.SUNPOU_3, ")
            sbSql.AppendLine(" D22.SUNPOU_4, ")
            sbSql.AppendLine(" D22.KOUSA_1_P, ")
            sbSql.AppendLine(" D22.KOUSA_1_N, ")
            sbSql.AppendLine(" D22.KOUSA_2_P, ")
            sbSql.AppendLine(" D22.KOUSA_2_N, ")
            sbSql.AppendLine(" D22.KOUSA_3_P, ")
            sbSql.AppendLine(" D22.KOUSA_3_N, ")
            sbSql.AppendLine(" D22.KOUSA_4_P, ")
            sbSql.AppendLine(" D22.KOUSA_4_N, ")
            sbSql.AppendLine(" D22.HIN_NM1, ")
            sbSql.AppendLine(" D22.KIKAKU, ")
            sbSql.AppendLine(" D22.HIN_SYU_CD, ")
            sbSql.AppendLine(" D22.KOUSEIHIN_FL, ")
            sbSql.AppendLine(" D22.SET_OYAKO_FL, ")
            sbSql.AppendLine(" D22.KAZEI_CD, ")
            sbSql.AppendLine(" D22.ZEIRIT, ")
            sbSql.AppendLine(" D22.G_TANKA_KBN, ")
            sbSql.AppendLine(" D22.TANI_JUR, ")
            sbSql.AppendLine(" D22.SUR, ")
            sbSql.AppendLine(" D22.HTU_NAGASA, ")
            sbSql.AppendLine(" D22.INSU, ")
            sbSql.AppendLine(" D22.SUR_TANI_NM, ")
            sbSql.AppendLine(" D22.JUR, ")
            sbSql.AppendLine(" D22.TANKA, ")
            sbSql.AppendLine(" D22.KIN, ")
            sbSql.AppendLine(" D22.ZEIOFF, ")
            sbSql.AppendLine(" D22.ZEI, ")
            sbSql.AppendLine(" D22.IKKATUZEI, ")
            sbSql.AppendLine(" D22.NOUKI_YMD, ")
            sbSql.AppendLine(" D22.BIKOU, ")
            sbSql.AppendLine(" D22.CHECK_MK, ")
            sbSql.AppendLine(" D22.CHOKUSO_FL, ")
            ' The ISNULL wrappers on LEFT JOIN columns turn a missing master row into an empty
            ' string or 0, so the reads below can use ToString.Trim, CInt or CDec on them without
            ' meeting DBNull.
            sbSql.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            sbSql.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            sbSql.AppendLine(" ISNULL(M50.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
            sbSql.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            sbSql.AppendLine(" ISNULL(M62.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
            sbSql.AppendLine(" ISNULL(M01.KAZEI_RM, '') AS KAZEI_RM, ")
            ' COUNT(D23.NYUUKA_NO) counts only matched receipt rows, and SUM over no matched rows
            ' gives NULL, which ISNULL turns into 0; a line with receipts of SIR_INSU 3 and 4
            ' yields NyuukaCnt 2 and NyuukaInsu 7, and a line with none yields 0 and 0.
            sbSql.AppendLine(" ISNULL(COUNT(D23.NYUUKA_NO), 0) AS NyuukaCnt, ")
            sbSql.AppendLine(" ISNULL(SUM(D23.SIR_INSU), 0) AS NyuukaInsu, ")
            sbSql.AppendLine(" ISNULL(SUM(D23.SIR_JUR), 0) AS NyuukaJur, ")
            sbSql.AppendLine(" ISNULL(SUM(D23.SIR_NAGASA), 0) AS NyuukaNagasa, ")
            sbSql.AppendLine(" ISNULL(SUM(D23.SIR_KIN), 0) AS NyuukaKin, ")

            sbSql.AppendLine(" ISNULL(M52.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            sbSql.AppendLine(" ISNULL(M52.SYOKEIHI_FL, 0) AS Hin_SYOKEIHI_FL, ")
            ' The 0 is concatenated into the SQL text, so the resulting default is the literal 0.
            sbSql.AppendLine(" ISNULL(M52.JUR_HSU_FL, " & 0 & ") AS Hin_JUR_HSU_FL, ")
            sbSql.AppendLine(" ISNULL(M52.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            sbSql.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
            sbSql.AppendLine(" ISNULL(M52.SUR_KANRI_KBN, " & 0 & ") AS Hin_SUR_KANRI_KBN, ")

            ' These three masters are joined through M52 columns, so when the item master row is
            ' missing they also come back NULL and the ISNULL defaults of 0 apply.
            sbSql.AppendLine(" ISNULL(M11.HIJYU, 0) AS Kou_HIJYU, ")
            sbSql.AppendLine(" ISNULL(M67.METUKE, 0) AS Hyo_METUKE, ")
            sbSql.AppendLine(" ISNULL(M12.JUR_KEI_FL, " & 0 & ") AS Kei_JUR_KEI_FL, ")

            ' JLINE_NO is the line number of the linked order-received line, and 0 when no D07 row
            ' matches the JDATA_NO and JMEI_SEQ pair.
            sbSql.AppendLine(" ISNULL(D07.LINE_NO, 0) AS JLINE_NO ")

            sbSql.AppendLine("FROM ")
            '### 20200218 アメ色横線除外 START ####################################################################
            sbSql.AppendLine(" D21_HTU_HD AS D21 ")
            ' The inner join keeps only headers with at least one body row, and joining on
            ' KAISYA_CD as well as HDATA_NO keeps companies apart.
            sbSql.AppendLine(" INNER JOIN D22_HTU_BD AS D22 ON ")
            sbSql.AppendLine("  (D21.KAISYA_CD = D22.KAISYA_CD AND ")
            sbSql.AppendLine("   D21.HDATA_NO = D22.HDATA_NO) ")
            '### 20200218 アメ色横線除外 E N D ####################################################################

            sbSql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            sbSql.AppendLine("  (D22.KAISYA_CD = C06.KAISYA_CD AND ")
            sbSql.AppendLine("   D22.DENKU_CD = C06.DENKU_CD) ")

            '倉庫データ
            sbSql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            sbSql.AppendLine("  (D22.KAISYA_CD = M50.KAISYA_CD AND ")
            sbSql.AppendLine("   D22.SOUKO_CD = M50.SOUKO_CD) ")

            '品種データ
            sbSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbSql.AppendLine("  (D22.KAISYA_CD = M62.KAISYA_CD AND ")
            sbSql.AppendLine("   D22.HIN_SYU_CD = M62.HIN_SYU_CD) ")

            '税率データ
            sbSql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS M01 ON ")
            ' Unlike the other joins, this one matches on the tax code alone, without KAISYA_CD.
            sbSql.AppendLine("  (D22.KAZEI_CD = M01.KAZEI) ")

            ''受入明細データ
            sbSql.AppendLine(" LEFT JOIN D23_HTU_NYUUKA AS D23 ON ")
            ' A body line can match several receipt rows; the GROUP BY below folds them back into
            ' one row per line, which is what makes the aggregates above totals per line.
            sbSql.AppendLine("  (D22.KAISYA_CD = D23.KAISYA_CD AND ")
            sbSql.AppendLine("   D22.HDATA_NO = D23.HDATA_NO AND ")
            sbSql.AppendLine("   D22.HMEI_SEQ = D23.HMEI_SEQ) ")
            ''品番マスタ
            sbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbSql.AppendLine("  (D22.KAISYA_CD = M52.KAISYA_CD AND ")
            sbSql.AppendLine("   D22.HIN_CD = M52.HIN_CD) ")
            '構成マスターヘッダー
            sbSql.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON ")
            sbSql.AppendLine("  (M11.KAISYA_CD = M52.KAISYA_CD AND ")
            sbSql.AppendLine("   M11.KOUSYU_CD = M52.KOUSYU_CD) ")
            '表面マスター
            sbSql.AppendLine(" LEFT JOIN M67_HYOMEN AS M67 ON ")
            sbSql.AppendLine("  (M67.KAISYA_CD = M52.KAISYA_CD AND ")
            sbSql.AppendLine("   M67.HYOMEN_CD = M52.HYOMEN_CD) ")
            '経常マスター
            sbSql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            sbSql.AppendLine("  (M12.KAISYA_CD = M52.KAISYA_CD AND ")
            sbSql.AppendLine("   M12.KEIJOU_CD = M52.KEIJOU_CD) ")

            '### 20201113 順単順番号欄追加 START ####################################################################
            ''受注データとの紐づけ
            sbSql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            sbSql.AppendLine("  (D22.KAISYA_CD = D07.KAISYA_CD AND ")
            sbSql.AppendLine("   D22.JDATA_NO = D07.JDATA_NO AND ")
            sbSql.AppendLine("   D22.JMEI_SEQ = D07.JMEI_SEQ) ")
            '### 20201113 順単順番号欄追加 E N D  ####################################################################

            sbSql.AppendLine("WHERE ")
            ' Single quotes in the supplier code are doubled so the value stays inside the SQL
            ' string literal.
            sbSql.AppendLine(" D21.SIRSK_CD = '" & Replace(PI_SirskCd, "'", "''") & "' AND ")
            ' The IN list is built as the first number followed by ", n" for each further one, so
            ' [12, 15, 20] becomes "IN (12, 15, 20)" with line breaks between the items, which SQL
            ' ignores. PI_HDataNoLst(0) is read unconditionally, so an empty list throws here and
            ' the Catch returns -255.
            sbSql.AppendLine(" D21.HDATA_NO IN (" & PI_HDataNoLst(0))
            For iLoopCnt = 1 To PI_HDataNoLst.Count - 1
                sbSql.AppendLine(", " & PI_HDataNoLst(iLoopCnt))
            Next
            sbSql.AppendLine(") AND ")
            ' Only body lines whose DENKU_CD is one of these six codes are read.
            sbSql.AppendLine(" D22.DENKU_CD IN ('010', '020', '012', '022', '013', '023') AND ")
            ' Lines flagged 1 in NYUUKA_FL are excluded and any other value stays in; receipts
            ' already recorded for a kept line still show in its Nyuuka totals.
            sbSql.AppendLine(" D22.NYUUKA_FL <> " & 1 & " AND ")
            ' gstrKaiCd restricts the body rows to the current company, and the header and joined
            ' tables follow through their KAISYA_CD join conditions.
            sbSql.AppendLine(" D22.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Every non-aggregated column in the SELECT list must appear here, so a column added
            ' to the SELECT without being added here makes the query fail. Master columns are
            ' grouped by their raw names while the SELECT wraps them in ISNULL, which SQL Server
            ' accepts because the wrapper is an expression over a grouped column.
            sbSql.AppendLine("GROUP BY ")
            '### 20200222 HD追加 START ####################################################################
            sbSql.AppendLine(" D21.HDATA_NO, ")
            sbSql.AppendLine(" D21.HTU_NO, ")
            sbSql.AppendLine(" D21.CNTER, ")
            '### 20200222 HD追加 E N D ####################################################################
            sbSql.AppendLine(" D22.HMEI_SEQ, ")
            sbSql.AppendLine(" D22.LINE_NO, ")
            sbSql.AppendLine(" D22.DENKU_CD, ")
            '### 20201113 順単順番号欄追加 START ####################################################################
            sbSql.AppendLine(" D22.JDATA_NO, ")
            sbSql.AppendLine(" D22.JYU_NO, ")
            sbSql.AppendLine(" D22.JMEI_SEQ, ")
            '### 20201113 順単順番号欄追加 E N D  ####################################################################
            sbSql.AppendLine(" D22.NYUUKA_FL, ")
            sbSql.AppendLine(" D22.SOUKO_CD, ")
            sbSql.AppendLine(" D22.HIN_CD, ")
            sbSql.AppendLine(" D22.SUNPOU_1, ")
            sbSql.AppendLine(" D22.SUNPOU_2, ")
            sbSql.AppendLine(" D22.SUNPOU_3, ")
            sbSql.AppendLine(" D22.SUNPOU_4, ")
            sbSql.AppendLine(" D22.KOUSA_1_P, ")
            sbSql.AppendLine(" D22.KOUSA_1_N, ")
            sbSql.AppendLine(" D22.KOUSA_2_P, ")
            sbSql.AppendLine(" D22.KOUSA_2_N, ")
            sbSql.AppendLine(" D22.KOUSA_3_P, ")
            sbSql.AppendLine(" D22.KOUSA_3_N, ")
            sbSql.AppendLine(" D22.KOUSA_4_P, ")
            sbSql.AppendLine(" D22.KOUSA_4_N, ")
            sbSql.AppendLine(" D22.HIN_NM1, ")
            sbSql.AppendLine(" D22.KIKAKU, ")
            sbSql.AppendLine(" D22.HIN_SYU_CD, ")
            sbSql.AppendLine(" D22.KOUSEIHIN_FL, ")
            sbSql.AppendLine(" D22.SET_OYAKO_FL, ")
            sbSql.AppendLine(" D22.KAZEI_CD, ")
            sbSql.AppendLine(" D22.ZEIRIT, ")
            sbSql.AppendLine(" D22.G_TANKA_KBN, ")
            sbSql.AppendLine(" D22.TANI_JUR, ")
            sbSql.AppendLine(" D22.SUR, ")
            sbSql.AppendLine(" D22.HTU_NAGASA, ")
            sbSql.AppendLine(" D22.INSU, ")
            sbSql.AppendLine(" D22.SUR_TANI_NM, ")
            sbSql.AppendLine(" D22.JUR, ")
            sbSql.AppendLine(" D22.TANKA, ")
            sbSql.AppendLine(" D22.KIN, ")
            sbSql.AppendLine(" D22.ZEIOFF, ")
            sbSql.AppendLine(" D22.ZEI, ")
            sbSql.AppendLine(" D22.IKKATUZEI, ")
            sbSql.AppendLine(" D22.NOUKI_YMD, ")
            sbSql.AppendLine(" D22.BIKOU, ")
            sbSql.AppendLine(" D22.CHECK_MK, ")
            sbSql.AppendLine(" D22.CHOKUSO_FL, ")
            sbSql.AppendLine(" C06.DENKU_RM, ")
            sbSql.AppendLine(" M50.SOUKO_RM, ")
            sbSql.AppendLine(" M50.JIGYOU_CD, ")
            sbSql.AppendLine(" M62.HIN_SYU_RM, ")
            sbSql.AppendLine(" M62.HIN_SYU_BNR, ")
            sbSql.AppendLine(" M01.KAZEI_RM, ")

            sbSql.AppendLine(" M52.JIGYOU_CD, ")
            sbSql.AppendLine(" M52.SYOKEIHI_FL, ")
            sbSql.AppendLine(" M52.JUR_HSU_FL, ")
            sbSql.AppendLine(" M52.KAZEI_SIRCD, ")
            sbSql.AppendLine(" M52.ZAIKO_YOUHI, ")
            sbSql.AppendLine(" M52.SUR_KANRI_KBN, ")
            sbSql.AppendLine(" M11.HIJYU, ")
            sbSql.AppendLine(" M67.METUKE, ")
            sbSql.AppendLine(" M12.JUR_KEI_FL, ")
            '### 20201113 順単順番号欄追加 START ####################################################################
            sbSql.AppendLine(" D07.LINE_NO ")
            '### 20201113 順単順番号欄追加 E N D  ####################################################################

            sbSql.AppendLine("ORDER BY ")
            '##### 20200412 順番ソート START ####################################################
            sbSql.AppendLine(" D21.HDATA_NO, D22.LINE_NO ")
            '##### 20200412 順番ソート E N D ####################################################

            dsRead = New DataSet
            ' The ORDER BY on header number, then LINE_NO, keeps the rows of one header together
            ' and in line order, and the header count in the loop below depends on it.
            objRet = gcnnMain.ExecuteAdapter(sbSql.ToString, dsRead, "")

            ' A non-zero result is either Inv, meaning no rows matched and mapped to 15, or any
            ' other failure, which records a message and leaves through Exit Function with -255.
            If objRet <> 0 Then
                If objRet = Com01Def.Com01Err.Inv Then
                    'SELECTしても該当するデータがない場合
                    Return 15
                Else
                    'SELECTに失敗した場合
                    PO_ErrMsg = "発注データボディの読み込みに失敗しました。"
                End If
                Exit Function
            End If

            ' Reached only after ExecuteAdapter returned 0. The first row's header number seeds
            ' the tracker, so the count starts at 1 and grows only when the header changes.
            iHEADCNT = dsRead.Tables(0).Rows(0).Item("Hd_HDATA_NO")
            PO_HDataNoCnt = 1

            ' Each result row becomes one list entry, and a change of Hd_HDATA_NO between
            ' consecutive rows marks a new header.
            For iLoopCnt = 0 To dsRead.Tables(0).Rows.Count - 1
                With dsRead.Tables(0).Rows(iLoopCnt)
                    ' Initialize is called before each row is filled because the same variable is
                    ' reused for every row.
                    typMeiHLineNoInput.Initialize()
                    '### 20200222 発注日単位に分ける START ####################################################################
                    typMeiHLineNoInput.Hd_HDATA_NO = .Item("Hd_HDATA_NO")
                    typMeiHLineNoInput.Hd_HTU_NO = .Item("Hd_HTU_NO").ToString.Trim
                    typMeiHLineNoInput.Hd_CNTER = .Item("Hd_CNTER")
                    '### 20200222 発注日単位に分ける E N D ####################################################################

                    typMeiHLineNoInput.HMEI_SEQ = .Item("HMEI_SEQ")
                    typMeiHLineNoInput.LINE_NO = .Item("LINE_NO")
                    typMeiHLineNoInput.DENKU_CD = .Item("DENKU_CD").ToString.Trim
                    '### 20201113 順単順番号欄追加 START ####################################################################
                    typMeiHLineNoInput.JDATA_NO = .Item("JDATA_NO")
                    typMeiHLineNoInput.JYU_NO = .Item("JYU_NO").ToString.Trim
                    typMeiHLineNoInput.JMEI_SEQ = .Item("JMEI_SEQ")
                    ' Because of the ISNULL default in the query, JLINE_NO is 0 for lines with no
                    ' linked order-received row.
                    typMeiHLineNoInput.JLINE_NO = .Item("JLINE_NO")
                    '### 20201113 順単順番号欄追加 E N D  ####################################################################
                    typMeiHLineNoInput.NYUUKA_FL = .Item("NYUUKA_FL")
                    typMeiHLineNoInput.SOUKO_CD = .Item("SOUKO_CD").ToString.Trim
                    typMeiHLineNoInput.HIN_CD = .Item("HIN_CD").ToString.Trim
                    typMeiHLineNoInput.HIN_NM1 = .Item("HIN_NM1").ToString.Trim

                    '寸法1～4
                    typMeiHLineNoInput.SUNPOU_1 = .Item("SUNPOU_1")
                    typMeiHLineNoInput.SUNPOU_2 = .Item("SUNPOU_2")
                    typMeiHLineNoInput.SUNPOU_3 = .Item("SUNPOU_3")
                    typMeiHLineNoInput.SUNPOU_4 = .Item("SUNPOU_4")

                    '公差1～4
                    typMeiHLineNoInput.KOUSA_1_P = .Item("KOUSA_1_P")
                    typMeiHLineNoInput.KOUSA_1_N = .Item("KOUSA_1_N")
                    typMeiHLineNoInput.KOUSA_2_P = .Item("KOUSA_2_P")
                    typMeiHLineNoInput.KOUSA_2_N = .Item("KOUSA_2_N")
                    typMeiHLineNoInput.KOUSA_3_P = .Item("KOUSA_3_P")
                    typMeiHLineNoInput.KOUSA_3_N = .Item("KOUSA_3_N")
                    typMeiHLineNoInput.KOUSA_4_P = .Item("KOUSA_4_P")
                    typMeiHLineNoInput.KOUSA_4_N = .Item("KOUSA_4_N")

                    typMeiHLineNoInput.KIKAKU = .Item("KIKAKU").ToString.Trim

                    typMeiHLineNoInput.HIN_SYU_CD = .Item("HIN_SYU_CD").ToString.Trim

                    typMeiHLineNoInput.KOUSEIHIN_FL = .Item("KOUSEIHIN_FL")
                    typMeiHLineNoInput.SET_OYAKO_FL = .Item("SET_OYAKO_FL")
                    typMeiHLineNoInput.KAZEI_CD = .Item("KAZEI_CD").ToString.Trim
                    typMeiHLineNoInput.ZEIRIT = .Item("ZEIRIT")
                    typMeiHLineNoInput.G_TANKA_KBN = .Item("G_TANKA_KBN").ToString.Trim

                    typMeiHLineNoInput.TANI_JUR = .Item("TANI_JUR")
                    typMeiHLineNoInput.SUR = .Item("SUR")
                    typMeiHLineNoInput.HTU_NAGASA = .Item("HTU_NAGASA")
                    typMeiHLineNoInput.INSU = .Item("INSU")
                    typMeiHLineNoInput.SUR_TANI_NM = .Item("SUR_TANI_NM").ToString.Trim

                    typMeiHLineNoInput.JUR = .Item("JUR")
                    typMeiHLineNoInput.TANKA = .Item("TANKA")
                    typMeiHLineNoInput.KIN = .Item("KIN")
                    typMeiHLineNoInput.ZEIOFF = .Item("ZEIOFF")
                    typMeiHLineNoInput.ZEI = .Item("ZEI")
                    typMeiHLineNoInput.IKKATUZEI = .Item("IKKATUZEI")
                    typMeiHLineNoInput.NOUKI_YMD = .Item("NOUKI_YMD").ToString.Trim
                    typMeiHLineNoInput.BIKOU = .Item("BIKOU").ToString.Trim

                    typMeiHLineNoInput.CHECK_MK = .Item("CHECK_MK")
                    '### 20200116 直送フラグ追加 START ############################################################
                    typMeiHLineNoInput.CHOKUSO_FL = .Item("CHOKUSO_FL")
                    '### 20200116 直送フラグ追加 E N D ############################################################
                    typMeiHLineNoInput.DENKU_RM = .Item("DENKU_RM").ToString.Trim
                    typMeiHLineNoInput.SOUKO_RM = .Item("SOUKO_RM").ToString.Trim
                    typMeiHLineNoInput.Sou_JIGYOU_CD = .Item("Sou_JIGYOU_CD").ToString.Trim
                    typMeiHLineNoInput.HIN_SYU_RM = .Item("HIN_SYU_RM").ToString.Trim
                    typMeiHLineNoInput.HIN_SYU_BNR = .Item("HIN_SYU_BNR")
                    typMeiHLineNoInput.KAZEI_RM = .Item("KAZEI_RM").ToString.Trim

                    ' These are the per-line receipt count and sums from the GROUP BY, converted
                    ' with CInt and CDec; they are 0 for a line without receipts.
                    typMeiHLineNoInput.NyuukaCnt = CInt(.Item("NyuukaCnt"))
                    typMeiHLineNoInput.NyuukaInsu = CDec(.Item("NyuukaInsu"))
                    typMeiHLineNoInput.NyuukaJur = CDec(.Item("NyuukaJur"))
                    typMeiHLineNoInput.NyuukaNagasa = CDec(.Item("NyuukaNagasa"))
                    typMeiHLineNoInput.NyuukaKin = CDec(.Item("NyuukaKin"))

                    typMeiHLineNoInput.Hin_JIGYOU_CD = .Item("Hin_JIGYOU_CD").ToString.Trim
                    typMeiHLineNoInput.Hin_SYOKEIHI_FL = .Item("Hin_SYOKEIHI_FL")
                    typMeiHLineNoInput.Hin_JUR_HSU_FL = .Item("Hin_JUR_HSU_FL")
                    typMeiHLineNoInput.Hin_KAZEI_SIRCD = .Item("Hin_KAZEI_SIRCD").ToString.Trim
                    typMeiHLineNoInput.Hin_ZAIKO_YOUHI = .Item("Hin_ZAIKO_YOUHI")
                    typMeiHLineNoInput.Hin_SUR_KANRI_KBN = .Item("Hin_SUR_KANRI_KBN")
                    typMeiHLineNoInput.Kou_HIJYU = CDec(.Item("Kou_HIJYU"))
                    typMeiHLineNoInput.Hyo_METUKE = CDec(.Item("Hyo_METUKE"))
                    typMeiHLineNoInput.Kei_JUR_KEI_FL = .Item("Kei_JUR_KEI_FL")

                    '### 20200225 発注日単位に分ける START ####################################################################
                    If iHEADCNT <> typMeiHLineNoInput.Hd_HDATA_NO Then
                        PO_HDataNoCnt = PO_HDataNoCnt + 1
                        iHEADCNT = typMeiHLineNoInput.Hd_HDATA_NO
                    End If
                    '### 20200225 発注日単位に分ける E N D ####################################################################

                    PO_BdLst.Add(typMeiHLineNoInput)

                End With
            Next

            ' On success PO_BdLst holds one entry per selected body line and PO_HDataNoCnt the
            ' number of distinct headers among them.
            Return 0

        Catch ex As Exception
            ' The message joins the exception text with the declaring type and the method name
            ' taken from the current stack frame, and the return value stays -255.
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStack.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStack.GetMethod.Name
            Exit Function
        Finally
            Try
                ' The DataSet is disposed on every path, and any error while disposing is
                ' swallowed so it cannot replace the result or message already set.
                If dsRead IsNot Nothing Then
                    dsRead.Dispose()
                    dsRead = Nothing
                End If
            Catch ex As Exception
                ' 処理なし(エラーが発生しても後続の処理を実行する)
            End Try
        End Try

    End Function

    ''' <summary>
    '''   仕入先データ情報の取得
    ''' </summary>
    ''' <param name="PI_SirskCd">  (INP)仕入先コード</param>
    ''' <param name="PI_SihskCd">  (INP)支払先コード</param>
    ''' <param name="PI_FindSiyoKbn">  (INP)使用区分</param>
    ''' <returns>INTEGER
    '''   0     :読み込み成功
    '''  15     :読み込み失敗（対象データなし）
    ''' -1以下 :読み込み失敗（SELECT失敗）
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Private Function GetSirskStruct(ByVal PI_SirskCd As String, _
                                    ByVal PI_SihskCd As String, _
                              Optional ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn) As Integer

        ' Starts at -255 so that every Exit Function path reports failure; only 15 and 0 are
        ' returned explicitly.
        GetSirskStruct = -255

        Dim intRet As Integer
        ' strErrMsg is filled on failure and checked in Finally, where any non-empty value goes to
        ' a message box; setting it is how this function reports an error.
        Dim strErrMsg As String = ""

        ' The supplier, payment-destination and closing-date structures are all reset first, so
        ' after a failure they hold initialized values instead of those of a previously loaded
        ' supplier.
        Try

            '構造体初期化
            Call m_Sirsk.Initialize(False)

            '末日チェック構造体初期化
            Call m_SimeYmdChkArgs.Initialize()

            '構造体初期化
            Call m_Sihsk.Initialize(False)

            '仕入先データを取得
            intRet = m_clsSirsk.GetOneSirsk(PI_SirskCd, strErrMsg, PI_FindSiyoKbn)
            ' The supplier is looked up with the caller's usage filter, SiyoOn by default, while a
            ' separate payment destination below is looked up with All so that a deleted record is
            ' still found.
            Select Case intRet
                Case 0
                    '仕入先の構造体を格納
                    m_Sirsk = m_clsSirsk.myData
                ' Returning 15 here leaves m_Sirsk, m_Sihsk and the check arguments in their
                ' initialized state.
                Case 15
                    '対象データなし
                    Return 15
                Case Else
                    'エラーメッセージはGetOneSirskの中でセット済
                    Exit Function
            End Select

            '支払先の取得及び設定
            If PI_SihskCd.Trim = "" Then
                '支払先がない場合
                m_Sihsk = m_clsSirsk.OyaData
            ElseIf PI_SihskCd.Trim = PI_SirskCd.Trim Then
                '仕入先と一致する場合
                '仕入先の構造体を格納
                m_Sihsk = m_Sirsk
            ElseIf PI_SihskCd.Trim = m_Sirsk.SIHSK_CD.Trim Then
                '親会社と一致する場合
                '親会社の構造体を格納
                m_Sihsk = m_clsSirsk.OyaData
            Else
                '支払先の取得（支払先は削除の可能あり）
                intRet = m_clsSirsk.GetOneSirsk(PI_SihskCd, strErrMsg, MstDef.defFindSiyoKbn.All)
                ' Reached only when the payment code is not blank, not the supplier's own code and
                ' not the supplier's SIHSK_CD. In those three cases the data comes from the
                ' supplier record or OyaData with no second lookup. Both sides are trimmed before
                ' comparing, so "A01 " matches "A01".
                Select Case intRet
                    Case 0
                        '支払先の構造体を取得
                        m_Sihsk = m_clsSirsk.myData
                    ' Since deleted records were included in this lookup, no data means the master
                    ' row is gone. The message is shown by Finally and the function returns -255.
                    Case 15
                        '対象データなし
                        strErrMsg = "システムエラーです。" & vbCrLf & _
                                    "処理対象の仕入データの支払先のマスタのデータが削除されています。"
                        Exit Function
                    Case Else
                        'エラーメッセージはGetOneSirskの中でセット済
                        Exit Function
                End Select
            End If

            '末日チェック構造体設定（支払先）
            With m_SimeYmdChkArgs
                ' The closing-date arguments come from the payment destination, not the supplier,
                ' so when the two differ the payment destination's closing rules apply.
                .SIME_TYPE = m_Sihsk.SIME_TYPE
                ' Index 0 holds the TUDO collection code and name, and indices 1 to 3 pair each
                ' SIME_YMD with its collection code and name; SIME_YMD(0) is not set here.
                .KAISYU_CD(0) = Trim(m_Sihsk.KAISYU_CD_TUDO)
                .KAISYU_NM(0) = Trim(m_Sihsk.KAISYU_NM_TUDO)
                ' Each closing day is converted to a string and padded to two digits, so 5 becomes
                ' "05" while 25 stays "25".
                .SIME_YMD(1) = CType(m_Sihsk.SIME_YMD1, String).PadLeft(2, "0"c)
                .KAISYU_CD(1) = Trim(m_Sihsk.KAISYU_CD1)
                .KAISYU_NM(1) = Trim(m_Sihsk.KAISYU_NM1)
                .SIME_YMD(2) = CType(m_Sihsk.SIME_YMD2, String).PadLeft(2, "0"c)
                .KAISYU_CD(2) = Trim(m_Sihsk.KAISYU_CD2)
                .KAISYU_NM(2) = Trim(m_Sihsk.KAISYU_NM2)
                .SIME_YMD(3) = CType(m_Sihsk.SIME_YMD3, String).PadLeft(2, "0"c)
                .KAISYU_CD(3) = Trim(m_Sihsk.KAISYU_CD3)
                .KAISYU_NM(3) = Trim(m_Sihsk.KAISYU_NM3)
                ' The KET_ entries 0 and 1 are cleared to empty strings instead of being filled
                ' from the payment destination.
                .KET_MD(0) = ""
                .KET_KAISYU_CD(0) = ""
                .KET_KAISYU_NM(0) = ""
                .KET_MD(1) = ""
                .KET_KAISYU_CD(1) = ""
                .KET_KAISYU_NM(1) = ""
            End With

            ' On success m_Sirsk, m_Sihsk and m_SimeYmdChkArgs are left filled for later use by
            ' the form.
            Return 0

        Catch ex As Exception
            ' As in the order reader, the message names the exception, the declaring type and the
            ' method. Finally then shows it and -255 is returned.
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objStack.GetMethod.ReflectedType.ToString & vbCrLf &
                        objStack.GetMethod.Name
            Exit Function

        Finally
            ' Runs on every exit, so a message set on any failure path, including the exception
            ' path, is shown once; nothing appears when no path set a message.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

#End Region

End Class
