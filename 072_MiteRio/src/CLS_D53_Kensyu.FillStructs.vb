' Builds a filtered SQL query for maintenance detail rows and copies database rows into header and
' detail structures. MakeSqlRead_Bd_Seibi first turns the search conditions in m_Joken into a
' WHERE clause, then wraps that clause in a SELECT that joins the detail table D54_KENSYU_BD_SEIBI
' to header D53 and to masters M42 and M29, always limited to company gstrKaiCd. SetToStructHd
' resets the header structure and fills it from one row. SetToStructBd builds one detail entry
' from a row and adds it to the Bd collection of the header passed in. The header and its details
' travel together through that shared structure.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text

Partial Public Class CLS_D53_Kensyu

    '================================
    '構造体定義　検収
    '================================

    '------------------------------------------------------------------------------------
    '　機能：　備品・資材（明細）のSQL取得
    '　引数：　I　
    '　戻値：　String
    '------------------------------------------------------------------------------------
    Private Function MakeSqlRead_Bd_Seibi() As String

        ' Holds the finished condition text while the same builder is reused for the full
        ' statement.
        Dim strWk As String
        Dim sb As New StringBuilder
        sb.Length = 0

        ' Each optional condition below ends in " AND ", and the company condition always comes
        ' last without one. That keeps the WHERE clause well formed even when no filter is set,
        ' e.g. only DataNo_Fr = 100 gives "KENSYU_DATA_NO >= 100 AND KAISYA_CD = '…'".
        With m_Joken
            '検収No(データ番号) FROM～TO
            If .DataNo_Fr <> 0 Then
                ' Zero means no lower bound, so data number 0 itself can never be used as a limit.
                sb.AppendLine(" D53.KENSYU_DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            ' Zero likewise means no upper bound. Setting both bounds makes an inclusive range.
            If .DataNo_To <> 0 Then
                sb.AppendLine(" D53.KENSYU_DATA_NO <= " & .DataNo_To & " AND ")
            End If

            '検収No(文字) FROM～TO
            If .KensyuNo_Fr <> "" Then
                ' Trims the input and left-pads it with spaces to 9 characters so the string
                ' comparison orders like numbers. For example, "99" becomes "       99", which
                ' sorts below "      100". Unpadded, "99" would sort above "100". Input longer
                ' than 9 characters is not cut. In VB a Nothing string equals "", so Nothing also
                ' skips the condition.
                sb.AppendLine(" D53.KENSYU_NO >= '" & .KensyuNo_Fr.Trim.PadLeft(9).Replace("'", "''") & "' AND ")
            End If
            If .KensyuNo_To <> "" Then
                ' Uses the same padding as the lower bound so both ends compare on the same width.
                sb.AppendLine(" D53.KENSYU_NO <= '" & .KensyuNo_To.Trim.PadLeft(9).Replace("'", "''") & "' AND ")
            End If

            '得意先
            If Not String.IsNullOrEmpty(.TokskCd) Then
                ' Doubling each single quote keeps the value inside the SQL string literal.
                ' IsNullOrEmpty skips the filter for both Nothing and "".
                sb.AppendLine(" D53.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")
            End If

            '現場
            If Not String.IsNullOrEmpty(.GenbaCd) Then
                sb.AppendLine(" D53.GENBA_CD = '" & .GenbaCd.Replace("'", "''") & "' AND ")
            End If

            '担当者
            If Not String.IsNullOrEmpty(.TanCd) Then
                sb.AppendLine(" D53.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
            End If

            '返却日 FROM～TO
            If .HenkYmd_Fr <> "" Then
                ' Dates are compared as text, so the inclusive range only works if the input uses
                ' the same format and width as the stored column.
                sb.AppendLine(" D53.HENK_YMD >= '" & .HenkYmd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .HenkYmd_To <> "" Then
                sb.AppendLine(" D53.HENK_YMD <= '" & .HenkYmd_To.Replace("'", "''") & "' AND ")
            End If

            '検収日 FROM～TO
            If .KensyuYmd_Fr <> "" Then
                ' Uses the same text comparison as the return date range. Each bound is applied on
                ' its own, so either one may be left empty.
                sb.AppendLine(" D53.KENSYU_YMD >= '" & .KensyuYmd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .KensyuYmd_To <> "" Then
                sb.AppendLine(" D53.KENSYU_YMD <= '" & .KensyuYmd_To.Replace("'", "''") & "' AND ")
            End If

            '終値 FROM～TO
            If .EndYmd_Fr <> "" Then
                ' Filters on the header's LEASE_END_YMD column, not on any detail-level date.
                sb.AppendLine(" D53.LEASE_END_YMD >= '" & .EndYmd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .EndYmd_To <> "" Then
                sb.AppendLine(" D53.LEASE_END_YMD <= '" & .EndYmd_To.Replace("'", "''") & "' AND ")
            End If

            '入力者
            If Not String.IsNullOrEmpty(.Inpman) Then
                ' Matches the header's input person, not the detail's INPMAN, which is used
                ' separately in the M29 join below.
                sb.AppendLine(" D53.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
            End If
            ' Always added and without a trailing AND, so it closes the condition list. Because it
            ' tests a D53 column in WHERE, detail rows with no matching header (NULLs from the
            ' LEFT JOIN) are dropped.
            sb.AppendLine(" D53.KAISYA_CD = '" & gstrKaiCd & "' ")
        End With

        ' Saves the conditions and clears the builder so it can now assemble the outer statement
        ' around them.
        strWk = sb.ToString
        sb.Length = 0
        sb.AppendLine("SELECT ")
        sb.AppendLine(" D54_SEIBI.KAISYA_CD, ") 'IntegerかもDB='char6'
        sb.AppendLine(" D54_SEIBI.KENSYU_DATA_NO, ")
        sb.AppendLine(" D54_SEIBI.KENSYU_MEI_SEQ, ")
        sb.AppendLine(" D54_SEIBI.KENSYU_LINE_NO, ")
        sb.AppendLine(" D54_SEIBI.HIN_NM, ")
        sb.AppendLine(" D54_SEIBI.SUR, ")
        sb.AppendLine(" D54_SEIBI.TANKA, ")
        sb.AppendLine(" D54_SEIBI.GENTANKA, ")
        sb.AppendLine(" D54_SEIBI.BIKOU, ")
        sb.AppendLine(" D54_SEIBI.SIRSK_CD, ")
        sb.AppendLine(" D54_SEIBI.TRK_YMD, ")
        sb.AppendLine(" D54_SEIBI.MNT_YMD, ")
        sb.AppendLine(" D54_SEIBI.CHG_YMD, ")
        sb.AppendLine(" D54_SEIBI.INPMAN, ")
        sb.AppendLine(" D54_SEIBI.CNTER, ")
        ' ISNULL turns a missing supplier master row into '' instead of NULL, so readers of this
        ' column get an empty name rather than DBNull.
        sb.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS Sirsk_SIRSK_RM, ")
        ' Does the same for the input person's short name when no staff row matches.
        sb.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")
        sb.AppendLine("FROM ")
        sb.AppendLine(" D54_KENSYU_BD_SEIBI AS D54_SEIBI ")
        ' The header join repeats the company code, so a header from another company with the same
        ' data number is never attached.
        sb.AppendLine(" LEFT JOIN D53_KENSYU_HD AS D53 ON ")
        sb.AppendLine("   D54_SEIBI.KENSYU_DATA_NO = D53.KENSYU_DATA_NO AND ")
        sb.AppendLine("   D54_SEIBI.KAISYA_CD = D53.KAISYA_CD AND ")
        ' Each master join is also limited to gstrKaiCd, so codes are looked up only within the
        ' current company.
        sb.AppendLine("   D53.KAISYA_CD = '" & gstrKaiCd & "'")
        sb.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
        sb.AppendLine("   D54_SEIBI.SIRSK_CD = M42.SIRSK_CD AND ")
        sb.AppendLine("   M42.KAISYA_CD = '" & gstrKaiCd & "'")
        sb.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        sb.AppendLine("   M29_INP.TAN_CD = D54_SEIBI.INPMAN AND ")
        sb.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")
        sb.AppendLine("WHERE ")
        ' Inserts the condition text saved earlier. It always holds at least the company
        ' condition, so the WHERE keyword never stands alone.
        sb.AppendLine(strWk)
        sb.AppendLine("ORDER BY ")
        ' Groups rows by data number, then detail sequence, then line number, so all lines of one
        ' detail come back together and in order.
        sb.AppendLine(" D54_SEIBI.KENSYU_DATA_NO ASC , D54_SEIBI.KENSYU_MEI_SEQ ASC , D54_SEIBI.KENSYU_LINE_NO ASC ")

        ' Returns the full SQL text only. Running it is left to the caller.
        Return sb.ToString

    End Function

    '********************************************************************************
    '*  機能：　検収（ヘッダ）-ストア保存　
    '*  引数：　I　DataRow
    '*          O  検収（ヘッダ）-ストア変数
    '*  戻値：　なし
    '********************************************************************************
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypKensyuHd)

        ' Resets the structure before filling it, so no value from a previous row survives.
        PO_Struct.Initialize()

        ' CType of DBNull to String throws, and this method has no Try block. A NULL in any column
        ' read here therefore raises an exception to the caller. Trim removes padding from
        ' fixed-width char columns.
        PO_Struct.KAISYA_CD = CType(PI_dr("KAISYA_CD"), String).Trim                      '会社ｺｰﾄﾞ	
        ' The numeric columns are converted straight to Integer or Decimal, so the row must carry
        ' real numbers and not NULL.
        PO_Struct.KENSYU_DATA_NO = CType(PI_dr("KENSYU_DATA_NO"), Integer)                '検収No(データ番号)	
        PO_Struct.KENSYU_NO = CType(PI_dr("KENSYU_NO"), String).Trim                      '検収No	
        PO_Struct.TOKSK_CD = CType(PI_dr("TOKSK_CD"), String).Trim                        '得意先ｺｰﾄﾞ	
        PO_Struct.TOKSK_NM1 = CType(PI_dr("TOKSK_NM1"), String).Trim                      '得意先名1	
        PO_Struct.TOKSK_NM2 = CType(PI_dr("TOKSK_NM2"), String).Trim                      '得意先名2	
        PO_Struct.GENBA_CD = CType(PI_dr("GENBA_CD"), String).Trim                        '現場ｺｰﾄﾞ	
        PO_Struct.SOUKO_CD = CType(PI_dr("SOUKO_CD"), String).Trim                        '倉庫ｺｰﾄﾞ	
        PO_Struct.HENK_YMD = CType(PI_dr("HENK_YMD"), String).Trim                        '返却日	
        PO_Struct.KENSYU_YMD = CType(PI_dr("KENSYU_YMD"), String).Trim                    '検収日	
        PO_Struct.LEASE_END_YMD = CType(PI_dr("LEASE_END_YMD"), String).Trim              '終値日付	
        PO_Struct.TAN_CD = CType(PI_dr("TAN_CD"), String).Trim                            '担当者ｺｰﾄﾞ	
        PO_Struct.BUKA_CD = CType(PI_dr("BUKA_CD"), String).Trim                          '部課ｼｽﾃﾑ	
        PO_Struct.JIGYOU_CD = CType(PI_dr("JIGYOU_CD"), String).Trim                      '営業所	
        PO_Struct.HANBAI_1_HIN_CD = CType(PI_dr("HANBAI_1_HIN_CD"), String).Trim          '販売(スクラップ)-品名ｺｰﾄﾞ	
        PO_Struct.HANBAI_1_HIN_NM1 = CType(PI_dr("HANBAI_1_HIN_NM1"), String).Trim        '販売(スクラップ)-品名	
        ' Each of the three sales groups (scrap, coil, other) is read the same way: code, name,
        ' quantity, unit price, cost price, supplier, supplier short name and remarks.
        PO_Struct.HANBAI_1_SUR = CType(PI_dr("HANBAI_1_SUR"), Decimal)                    '販売(スクラップ)-数量	
        PO_Struct.HANBAI_1_TANKA = CType(PI_dr("HANBAI_1_TANKA"), Decimal)                '販売(スクラップ)-単価	
        PO_Struct.HANBAI_1_GENTANKA = CType(PI_dr("HANBAI_1_GENTANKA"), Decimal)          '販売(スクラップ)-原単価	
        PO_Struct.HANBAI_1_SIRSK_CD = CType(PI_dr("HANBAI_1_SIRSK_CD"), String).Trim      '販売(スクラップ)-仕入先ｺｰﾄﾞ	
        PO_Struct.HANBAI_1_M42_SIRSK_RM = CType(PI_dr("HANBAI_1_M42_SIRSK_RM"), String).Trim '販売(スクラップ)-M42_仕入先略称	
        PO_Struct.HANBAI_1_BIKOU = CType(PI_dr("HANBAI_1_BIKOU"), String).Trim            '販売(スクラップ)-備考	
        PO_Struct.HANBAI_2_HIN_CD = CType(PI_dr("HANBAI_2_HIN_CD"), String).Trim          '販売(コイル)-品名ｺｰﾄﾞ	
        PO_Struct.HANBAI_2_HIN_NM1 = CType(PI_dr("HANBAI_2_HIN_NM1"), String).Trim        '販売(コイル)-品名	
        PO_Struct.HANBAI_2_SUR = CType(PI_dr("HANBAI_2_SUR"), Decimal)                    '販売(コイル)-数量	
        PO_Struct.HANBAI_2_TANKA = CType(PI_dr("HANBAI_2_TANKA"), Decimal)                '販売(コイル)-単価	
        PO_Struct.HANBAI_2_GENTANKA = CType(PI_dr("HANBAI_2_GENTANKA"), Decimal)          '販売(コイル)-原単価	
        PO_Struct.HANBAI_2_SIRSK_CD = CType(PI_dr("HANBAI_2_SIRSK_CD"), String).Trim      '販売(コイル)-仕入先ｺｰﾄﾞ	
        PO_Struct.HANBAI_2_M42_SIRSK_RM = CType(PI_dr("HANBAI_2_M42_SIRSK_RM"), String).Trim '販売(コイル)-M42_仕入先略称	
        PO_Struct.HANBAI_2_BIKOU = CType(PI_dr("HANBAI_2_BIKOU"), String).Trim            '販売(コイル)-備考	
        PO_Struct.HANBAI_3_HIN_CD = CType(PI_dr("HANBAI_3_HIN_CD"), String).Trim          '販売(その他)-品名ｺｰﾄﾞ	
        PO_Struct.HANBAI_3_HIN_NM1 = CType(PI_dr("HANBAI_3_HIN_NM1"), String).Trim        '販売(その他)-品名	
        PO_Struct.HANBAI_3_SUR = CType(PI_dr("HANBAI_3_SUR"), Decimal)                    '販売(その他)-数量	
        PO_Struct.HANBAI_3_TANKA = CType(PI_dr("HANBAI_3_TANKA"), Decimal)                '販売(その他)-単価	
        PO_Struct.HANBAI_3_GENTANKA = CType(PI_dr("HANBAI_3_GENTANKA"), Decimal)          '販売(その他)-原単価	
        PO_Struct.HANBAI_3_SIRSK_CD = CType(PI_dr("HANBAI_3_SIRSK_CD"), String).Trim      '販売(その他)-仕入先ｺｰﾄﾞ	
        PO_Struct.HANBAI_3_M42_SIRSK_RM = CType(PI_dr("HANBAI_3_M42_SIRSK_RM"), String).Trim '販売(その他)-M42_仕入先略称	
        PO_Struct.HANBAI_3_BIKOU = CType(PI_dr("HANBAI_3_BIKOU"), String).Trim            '販売(その他)-備考	
        PO_Struct.MEMO = CType(PI_dr("MEMO"), String).Trim                                'メモ	
        PO_Struct.DENHA_FL = CType(PI_dr("DENHA_FL"), Integer)                            '伝票発行済フラグ	
        ' The invariant format info keeps "/" and ":" as written, so the result reads
        ' year/month/day hours:minutes:seconds whatever the current culture is.
        PO_Struct.TRK_YMD = CType(PI_dr("TRK_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) '登録年月日	
        PO_Struct.MNT_YMD = CType(PI_dr("MNT_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) '最終変更年月日	
        PO_Struct.CHG_YMD = CType(PI_dr("CHG_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) '変更回数	
        PO_Struct.INPMAN = CType(PI_dr("INPMAN"), String).Trim                            '入力者	
        ' Copies the counter as read so a later update can compare it against the stored value.
        PO_Struct.CNTER = CType(PI_dr("CNTER"), Integer)                                  '同時更新防止用ｶｳﾝﾀ	
        PO_Struct.M32_SEQSK_CD = CType(PI_dr("M32_SEQSK_CD"), String).Trim                '(M32_得意先)-請求先得意先ｺｰﾄﾞ	
        PO_Struct.M32_TOKSK_NM1 = CType(PI_dr("M32_TOKSK_NM1"), String).Trim              '(M32_得意先)-得意先名1	
        PO_Struct.M32_TOKSK_NM2 = CType(PI_dr("M32_TOKSK_NM2"), String).Trim              '(M32_得意先)-得意先名2	
        PO_Struct.M32_CNTER = CType(PI_dr("M32_CNTER"), Integer)                          '(M32_得意先)-更新カウンター	
        PO_Struct.M32_TAN_CD = CType(PI_dr("M32_TAN_CD"), String).Trim                    '(M32_得意先)-担当者コード	
        PO_Struct.M33_GENBA_NM1 = CType(PI_dr("M33_GENBA_NM1"), String).Trim              '(M33_現場)-現場名1	
        PO_Struct.M33_GENBA_NM2 = CType(PI_dr("M33_GENBA_NM2"), String).Trim              '(M33_現場)-現場名2	
        PO_Struct.M50_SOUKO_RM = CType(PI_dr("M50_SOUKO_RM"), String).Trim                '(M50_倉庫)-倉庫名_略称	
        ' Both relay counts are read as Integer, so the query must supply a number here even when
        ' no row is linked.
        PO_Struct.RelayCnt_as_SEIBIURI_DATA_NO = CType(PI_dr("RelayCnt_as_SEIBIURI_DATA_NO"), Integer) '紐付き件数(整備売上で使用中の時Nothing以外)
        PO_Struct.RelayCnt_as_SEIBI_DATA_NO = CType(PI_dr("RelayCnt_as_SEIBI_DATA_NO"), Integer) '紐付き件数(整備伝票で使用中の時Nothing以外)

        ' The field is filled from the column named M32_TOKSK_RM, so the source row must carry
        ' that alias. The remaining short names are read under their plain names.
        PO_Struct.TOKSK_RM = CType(PI_dr("M32_TOKSK_RM"), String).Trim                  'M32_得意先.得意先_略称 
        PO_Struct.TAN_RM = CType(PI_dr("TAN_RM"), String).Trim                          'M29_担当者.担当者_略称 
        PO_Struct.JIGYOU_RM = CType(PI_dr("JIGYOU_RM"), String).Trim                    'M20_事業所.事業所_略称 
        PO_Struct.INPMAN_RM = CType(PI_dr("INPMAN_RM"), String).Trim                    '入力者(M29_担当者.担当者_rm)

    End Sub
    '********************************************************************************
    '*  機能：　検収（明細）-ストア保存　
    '*  引数：　I　DataRow
    '*          O  検収（明細）-ストア変数
    '*          O  Error message
    '*  戻値：　int  関数処理結果  0:正常 0以外:異常
    '********************************************************************************
    Private Function SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypKensyuHd, ByRef PO_ErrMsg As String) As Integer

        ' Starts from the failure code -255. Only a run that reaches the end of the Try block
        ' changes it to 0.
        SetToStructBd = -255

        ' A new detail value is made on each call, so every row adds its own entry to the header.
        Dim typBd As New gtypKensyuBd
        Try
            PO_ErrMsg = ""
            ' Clears the error text and the detail values first, so a success leaves PO_ErrMsg
            ' empty.
            typBd.Initialize()

            ' Any missing column, NULL or failed cast from here on jumps to the Catch block. The
            ' detail is then not added and the result stays -255.
            typBd.KENSYU_DATA_NO = CType(PI_dr("KENSYU_DATA_NO"), Integer)                         '検収No(データ番号)
            typBd.KENSYU_MEI_SEQ = CType(PI_dr("KENSYU_MEI_SEQ"), Integer)                         '検収（明細）-検収明細連番
            typBd.JDATA_NO = CType(PI_dr("JDATA_NO"), Integer)                                     '検収（明細）-受付(データ番号)
            typBd.JMEI_SEQ = CType(PI_dr("JMEI_SEQ"), Integer)                                     '検収（明細）-受付明細連番
            typBd.HIN_CD = CType(PI_dr("HIN_CD"), String).Trim                                     '検収（明細）-品名ｺｰﾄﾞ
            typBd.HIN_NM1 = CType(PI_dr("HIN_NM1"), String).Trim                                  '検収（明細）-品名
            typBd.KIKAKU = CType(PI_dr("KIKAKU"), String).Trim                                 '検収（明細）-規格
            typBd.SIRSK_CD = CType(PI_dr("SIRSK_CD"), String).Trim                                 '検収（明細）-仕入先ｺｰﾄﾞ
            typBd.SUR = CType(PI_dr("SUR"), Decimal)                                     '検収（明細）-数量
            typBd.SEIBI_SUMI_SUR = CType(PI_dr("SEIBI_SUMI_SUR"), Decimal)                         '検収（明細）-整備済数量
            ' Reads the Bd_-prefixed column rather than LEASE_END_YMD. The same applies to the Bd_
            ' dates, input person and counter below, which keep detail values apart from the
            ' header columns in the same row.
            typBd.LEASE_END_YMD = CType(PI_dr("Bd_LEASE_END_YMD"), String).Trim                    '検収（明細）-終値日付
            typBd.BIKOU = CType(PI_dr("BIKOU"), String).Trim                                       '検収（明細）-備考
            typBd.MESSON_SUR = CType(PI_dr("MESSON_SUR"), Decimal)                                 '検収（明細）-目減り数量
            typBd.MESSON_HIN_CD = CType(PI_dr("MESSON_HIN_CD"), String).Trim                       '検収（明細）-目減り品名ｺｰﾄﾞ
            typBd.MESSON_HIN_NM = CType(PI_dr("MESSON_HIN_NM"), String).Trim                       '検収（明細）-目減り品名
            typBd.MESSON_TANKA = CType(PI_dr("MESSON_TANKA"), Decimal)                           '検収（明細）-目減り単価
            typBd.MESSON_GENTANKA = CType(PI_dr("MESSON_GENTANKA"), Decimal)                       '検収（明細）-目減り原単価
            typBd.MESSON_BIKOU = CType(PI_dr("MESSON_BIKOU"), String).Trim                         '検収（明細）-目減り備考
            typBd.MESSON_SIRSK_CD = CType(PI_dr("MESSON_SIRSK_CD"), String).Trim                   '検収（明細）-目減り仕入先コード
            typBd.ZENSON_SUR = CType(PI_dr("ZENSON_SUR"), Decimal)                                 '検収（明細）-前損数量
            typBd.ZENSON_HIN_CD = CType(PI_dr("ZENSON_HIN_CD"), String).Trim                       '検収（明細）-前損品名コード
            typBd.ZENSON_HIN_NM = CType(PI_dr("ZENSON_HIN_NM"), String).Trim                       '検収（明細）-前損品名
            typBd.ZENSON_TANKA = CType(PI_dr("ZENSON_TANKA"), Decimal)                           '検収（明細）-前損単価
            typBd.ZENSON_GENTANKA = CType(PI_dr("ZENSON_GENTANKA"), Decimal)                       '検収（明細）-前損原単価
            typBd.ZENSON_BIKOU = CType(PI_dr("ZENSON_BIKOU"), String).Trim                         '検収（明細）-前損備考
            typBd.ZENSON_SIRSK_CD = CType(PI_dr("ZENSON_SIRSK_CD"), String).Trim                   '検収（明細）-前損仕入先コード
            typBd.SYANAI_SEIBI_1_SUR = CType(PI_dr("SYANAI_SEIBI_1_SUR"), Decimal)                 '検収（明細）-社内整備1数量
            typBd.SYANAI_SEIBI_1_BIKOU = CType(PI_dr("SYANAI_SEIBI_1_BIKOU"), String).Trim         '検収（明細）-社内整備1備考
            typBd.SYANAI_SEIBI_2_SUR = CType(PI_dr("SYANAI_SEIBI_2_SUR"), Decimal)                 '検収（明細）-社内整備2数量
            typBd.SYANAI_SEIBI_2_BIKOU = CType(PI_dr("SYANAI_SEIBI_2_BIKOU"), String).Trim         '検収（明細）-社内整備2備考
            typBd.SYANAI_SEIBI_3_SUR = CType(PI_dr("SYANAI_SEIBI_3_SUR"), Decimal)                 '検収（明細）-社内整備3数量
            typBd.SYANAI_SEIBI_3_BIKOU = CType(PI_dr("SYANAI_SEIBI_3_BIKOU"), String).Trim         '検収（明細）-社内整備3備考
            typBd.MESSON_SEIBIURI_DATA_NO = CType(PI_dr("MESSON_SEIBIURI_DATA_NO"), Integer)       '検収（明細）-目減り-整備売上(明細)件数
            typBd.ZENSON_SEIBIURI_DATA_NO = CType(PI_dr("ZENSON_SEIBIURI_DATA_NO"), Integer)       '検収（明細）-前損-整備売上(明細)件数
            typBd.SEIBI_SEIBIURI_DATA_NO = CType(PI_dr("SEIBI_SEIBIURI_DATA_NO"), Integer)         '検収（明細）-整備-整備売上(明細)件数
            typBd.LEASE_END_AKA_FL = CType(PI_dr("LEASE_END_AKA_FL"), Integer)                     '検収（明細）-終値前赤伝発行フラグ
            ' These three values are computed in the source query and only copied here. Their
            ' meaning follows the inline notes, with child rows (Sgn = -1) applied or not.
            typBd.HenkZanSur = CType(PI_dr("HenkZanSur"), Decimal)                                 '検収（明細）-返却残数（本明細かつ、子明細(Sgn=-1)を加減算後）
            typBd.JyuMeiHenkZanSur = CType(PI_dr("JyuMeiHenkZanSur"), Decimal)                     '検収（明細）-受付明細返却残数（子明細(Sgn=-1)を加減算前）
            typBd.SumSeibiSur = CType(PI_dr("SumSeibiSur"), Decimal)                               '検収（明細）-整備(伝票)子明細(Sgn=-1)数量
            ' Uses the same invariant yyyy/MM/dd HH:mm:ss formatting as the header timestamps.
            typBd.TRK_YMD = CType(PI_dr("Bd_TRK_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)      '検収（明細）-登録年月日(yyyy/MM/dd HH:mm:ss形式)
            typBd.MNT_YMD = CType(PI_dr("Bd_MNT_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)    '検収（明細）-最終変更年月日(yyyy/MM/dd HH:mm:ss形式)
            typBd.CHG_YMD = CType(PI_dr("Bd_CHG_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)      '検収（明細）-変更回数(yyyy/MM/dd HH:mm:ss形式)
            typBd.INPMAN = CType(PI_dr("Bd_INPMAN"), String).Trim                                  '検収（明細）-入力者
            typBd.CNTER = CType(PI_dr("Bd_CNTER"), Integer)                                        '検収（明細）-同時更新防止用ｶｳﾝﾀ
            typBd.D07_JYU_NO = CType(PI_dr("D07_JYU_NO"), String).Trim                             '整備売上(明細)-受注NO
            typBd.D07_LINE_NO = CType(PI_dr("D07_LINE_NO"), String).Trim                           '整備売上(明細)-行NO
            ' The counts are copied as read. The remark below explains that sales slip presence is
            ' counted again elsewhere.
            typBd.UriDenCnt = CType(PI_dr("UriDenCnt"), Integer)                                   '売上伝票-有り件数
            typBd.SeibiDenCnt = CType(PI_dr("SeibiDenCnt"), Integer)                               '整備伝票-有り件数
            typBd.Sirsk_SIRSK_RM = CType(PI_dr("Sirsk_SIRSK_RM"), String).Trim                     '仕入先ﾁｪｯｸ用-M42_仕入先.仕入先_略称
            typBd.Sirsk_Messon_SIRSK_RM = CType(PI_dr("Sirsk_Messon_SIRSK_RM"), String).Trim       '仕入先ﾁｪｯｸ用-M42_仕入先.仕入先_略称(目減り)
            typBd.Sirsk_Zenson_SIRSK_RM = CType(PI_dr("Sirsk_Zenson_SIRSK_RM"), String).Trim       '仕入先ﾁｪｯｸ用-M42_仕入先.仕入先_略称(前損)
            typBd.Hin_HIN_NM = CType(PI_dr("Hin_HIN_NM"), String).Trim                             '検収(明細)-M80_品名.品名
            typBd.Hin_SIRSK_CD = CType(PI_dr("Hin_SIRSK_CD"), String).Trim                         '検収(明細)-M80_品名,仕入先CD
            typBd.Hin_TANI_JUR = CType(PI_dr("Hin_TANI_JUR"), Decimal)                             '検収(明細)-M80_品名,単位重量
            typBd.Hin_MESSON_TNK_NUKI = CType(PI_dr("Hin_MESSON_TNK_NUKI"), Decimal)               '検収(明細)-M80_品名,目減り単価抜き
            typBd.Hin_MESSON_GEN_TNK_NUKI = CType(PI_dr("Hin_MESSON_GEN_TNK_NUKI"), Decimal)       '検収(明細)-M80_品名,目減り原単価抜き
            ' Converts the numeric column value to the genmZaikoYouhi enum type.
            typBd.Hin_ZAIKO_YOUHI = CType(PI_dr("Hin_ZAIKO_YOUHI"), genmZaikoYouhi)               '検収(明細)-M80_品名,在庫要否
            typBd.Hin_SEIBI_BNR_CD = CType(PI_dr("Hin_SEIBI_BNR_CD"), String).Trim                 '検収(明細)-M80_品名,整備分類コード
            typBd.Hin_SEIBI_BNR_NM = CType(PI_dr("Hin_SEIBI_BNR_NM"), String).Trim                 '検収(明細)-整備分類名
            '売上伝票の有無はsetDenpyouReportでもう一度集計する
            'D53を読み込んでる時点で、子データ(D54)も読み込んでいるから集計できるけど排他処理がややこしいので止める

            PO_Struct.Bd.Add(typBd)

            ' Success is reported only after the detail has been added to PO_Struct.Bd.
            SetToStructBd = 0

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this method, which lets the message name the class
            ' and method where the failure occurred.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            ' The message holds the exception text, a blank line, the declaring type, then the
            ' method name. The return value stays -255, so callers must check it before trusting
            ' PO_Struct.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

End Class
