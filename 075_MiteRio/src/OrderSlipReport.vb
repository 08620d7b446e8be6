' Builds and runs the SQL for a header table (D06_JYU_HD) and its detail lines (D07_JYU_BD),
' filtered by the field values held in m_Joken. SubMakeJokenSql turns those values into a chain of
' "condition AND" fragments in the shared m_JokenSql, and GetData_Denpyo places that chain between
' WHERE and the closing company-code test. It then fills the "Denpyo" table. GetData_Meisai and
' Update_DENHA_FL both work from the JDATA_NO values in m_dtPrintOn: the first fetches their
' detail lines, the second sets SYUKKODEN_FL to 1 for all of them in one transaction.
' ReadUnyo_Kyoyu and WriteUnyo_Kyoyu load and save five print options under the "DL02" key.
Imports System.Text

Module OrderSlipReport
    ''' <summary>
    ''' Holds every filter and print option that SubMakeJokenSql and the DL02 settings routines read
    ''' from or write to m_Joken; a blank string means that filter is not applied.
    ''' </summary>
    Structure Joken
        ''' <summary>
        ''' Selects the SYUKKODEN_FL test: Yet adds = '0', Already adds = '1', and All adds nothing.
        ''' </summary>
        Dim HakkoKbn As IssueFilter

        ''' <summary>
        ''' When non-blank, this is the only condition emitted, and every other filter below is
        ''' ignored.
        ''' </summary>
        Dim JDataNo As String
        ''' <summary>
        ''' Each Fr/To pair gives inclusive bounds, and either side may be left blank to leave that
        ''' end open.
        ''' </summary>
        Dim NoukiYmdFr As String
        Dim NoukiYmdTo As String
        Dim JyuNoFr As String
        Dim JyuNoTo As String
        Dim ChgYmdFr As String
        Dim ChgYmdTo As String
        ''' <summary>
        ''' These three modes and the two flags below are not used in the queries here; they are
        ''' loaded from and saved to the DL02 settings.
        ''' </summary>
        Dim SurInjiDecZero As enmInjiDecimalZero
        Dim JurInjiDecZero As enmInjiDecimalZero
        Dim TankaInjiDecZero As enmInjiDecimalZero
        Dim injiKubunKisai As Boolean
        Dim injiTaxInvoiceNo As Boolean

        Dim MitYmdFr As String
        Dim MitYmdTo As String
        Dim TokskCd As String
        Dim TokskNm_Like As String
        Dim NounyuCd As String
        Dim NounyuNm_Like As String
        Dim JigyouCd As String
        Dim BukaCd As String
        Dim TanCd As String
        Dim Tekiyou_Like As String
        Dim TokskTno_Like As String
        Dim HinCd As String
        Dim HinNm_Like As String
        Dim Kenmei_Like As String
        Dim Bikou_Like As String
        ''' <summary>
        ''' All adds no CHECK_MK test, while MarkOn and MarkOff require 1 and 0 respectively.
        ''' </summary>
        Dim Mark As enmMark
        Dim Inpman As String
        Dim SortTokskCd As Boolean
        Dim SokudenPreviewOn As Boolean

        ''' <summary>
        ''' Clears every filter, then sets the print options to Space/False before ReadUnyo_Kyoyu
        ''' runs, so those values remain wherever a stored setting cannot be read or converted.
        ''' </summary>
        Public Sub Initialize()
            HakkoKbn = IssueFilter.Yet
            JDataNo = ""
            NoukiYmdFr = ""
            NoukiYmdTo = ""
            JyuNoFr = ""
            JyuNoTo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""

            SurInjiDecZero = enmInjiDecimalZero.Space
            JurInjiDecZero = enmInjiDecimalZero.Space
            TankaInjiDecZero = enmInjiDecimalZero.Space
            injiKubunKisai = False

            injiTaxInvoiceNo = False

            ' ReadUnyo_Kyoyu writes into m_Joken rather than into this instance, so the stored
            ' options reach this instance only when Initialize is called on m_Joken itself.
            Call ReadUnyo_Kyoyu()

            MitYmdFr = ""
            MitYmdTo = ""
            TokskCd = ""
            TokskNm_Like = ""
            NounyuCd = ""
            NounyuNm_Like = ""
            ' The default for JigyouCd depends on a shared setting: either the login's
            ' gstrInpJigyou, or blank for no restriction.
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                JigyouCd = gstrInpJigyou
            Else
                JigyouCd = ""
            End If
            BukaCd = ""
            TanCd = ""
            Tekiyou_Like = ""
            TokskTno_Like = ""
            HinCd = ""
            HinNm_Like = ""
            Kenmei_Like = ""
            Bikou_Like = ""
            Mark = enmMark.All
            Inpman = ""
            SortTokskCd = False
            SokudenPreviewOn = True
        End Sub
    End Structure

    ''' <summary>
    ''' Values map onto the header's SYUKKODEN_FL column, which Update_DENHA_FL sets to 1; an
    ''' updated slip therefore moves from the Yet list to the Already list.
    ''' </summary>
    Public Enum IssueFilter
        All = 0
        Yet = 1
        Already = 2
    End Enum
    ''' <summary>
    ''' Persisted as its Integer value ("0", "1" or "2") by WriteUnyo_Kyoyu, and parsed back from
    ''' that form by ReadUnyo_Kyoyu.
    ''' </summary>
    Public Enum enmInjiDecimalZero
        Nasi = 0
        Zero = 1
        Space = 2
    End Enum
    Public Enum enmMark
        All = 0
        MarkOn = 1
        MarkOff = 2
    End Enum

    ''' <summary>
    ''' Rebuilt from empty on every SubMakeJokenSql call, so it only ever holds the conditions from
    ''' the most recent build.
    ''' </summary>
    Public m_JokenSql As New StringBuilder

    ''' <summary>
    ''' Returns 0 and a filled "Denpyo" table on success, or -255 with PO_ErrMsg set; the result is
    ''' also kept in m_dtDenpyo.
    ''' </summary>
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim SQL As New StringBuilder
        Dim ERR_RTN As Integer = -255

        Try
            PO_ErrMsg = ""

            SQL.Length = 0
            ' The outer SELECT wraps the DISTINCT query so that the ORDER BY is applied to the
            ' collapsed rows.
            SQL.AppendLine("SELECT A.* FROM ")
            SQL.AppendLine("(")
            ' Joining the detail table gives one row per detail line, and DISTINCT collapses these
            ' to one row per header for the listed columns.
            SQL.AppendLine("SELECT DISTINCT ")
            SQL.AppendLine(" H.DEN_YMD, ")
            SQL.AppendLine(" H.JDATA_NO, ")
            SQL.AppendLine(" H.JYU_NO, ")
            SQL.AppendLine(" H.TOKSK_CD, ")
            SQL.AppendLine(" H.TOKSK_NM1, ")
            SQL.AppendLine(" H.NOUNYU_NM1, ")
            SQL.AppendLine(" TN.TAN_RM, ")
            SQL.AppendLine(" INP.TAN_RM AS INPMAN_RM ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D06_JYU_HD AS H ")
            ' The INNER JOINs drop headers that have no detail line or no matching M32_TOKSK row,
            ' while the detail join lets filters test B columns.
            SQL.AppendLine(" INNER JOIN D07_JYU_BD AS B ON B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' M29_TANTO is joined twice, once through TAN_CD and once through INPMAN, so that both
            ' names can be returned.
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Its return value is not checked; every fragment ends with " AND ", which the
            ' company-code test appended next closes. With no filters the clause is simply WHERE
            ' H.KAISYA_CD = '...'.
            SubMakeJokenSql(PO_ErrMsg)
            SQL.AppendLine("WHERE ")
            SQL.Append(m_JokenSql)
            SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            SQL.AppendLine(") AS A ")
            SQL.AppendLine(" ORDER BY ")
            ' Newest slip date first, with JYU_NO descending inside each date.
            SQL.AppendLine(" A.DEN_YMD DESC, A.JYU_NO DESC ")

            Try
                ' Removing any earlier "Denpyo" table lets the adapter refill it from scratch; the
                ' exception thrown when the table is absent is deliberately ignored.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception

            End Try

            ' Exit Try leaves ERR_RTN at -255, so the caller sees the failure code together with
            ' this message.
            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Try
            End If

            m_dtDenpyo = PO_ds.Tables("Denpyo")
            ERR_RTN = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the module and the method in which the
            ' exception occurred.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf _
                + st.GetMethod.ReflectedType.ToString + vbCrLf _
                + st.GetMethod.Name
        End Try

        Return (ERR_RTN)
    End Function

    ''' <summary>
    ''' Returns 0 after building the fragments in m_JokenSql and never emits the closing
    ''' company-code test. Text values have each single quote doubled before they are embedded in
    ''' the SQL.
    ''' </summary>
    Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        m_JokenSql.Length = 0

        Dim ds As New DataSet

        SubMakeJokenSql = -255

        With m_Joken
            ' JDataNo takes priority: only the JDATA_NO equality is emitted, and the function
            ' returns at once.
            If .JDataNo <> "" Then
                m_JokenSql.AppendLine(" H.JDATA_NO = '" & .JDataNo.Replace("'", "''") & "' AND ")
                SubMakeJokenSql = 0
                Exit Function
            Else
                '発行区分
                Select Case .HakkoKbn
                    ' IssueFilter.All matches no Case here, so no SYUKKODEN_FL condition is added.
                    Case IssueFilter.Yet
                        m_JokenSql.AppendLine(" H.SYUKKODEN_FL = '0' AND ")
                    Case IssueFilter.Already
                        m_JokenSql.AppendLine(" H.SYUKKODEN_FL = '1' AND ")
                End Select

                ' Example: NoukiYmdFr "A" with NoukiYmdTo blank adds only " H.NOUKI_YMD >= 'A' AND
                ' ", so the range is open at the top.
                If .NoukiYmdFr <> "" Then
                    m_JokenSql.AppendLine(" H.NOUKI_YMD >= '" & .NoukiYmdFr.Replace("'", "''") & "' AND ")
                End If
                If .NoukiYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.NOUKI_YMD <= '" & .NoukiYmdTo.Replace("'", "''") & "' AND ")
                End If

                If .ChgYmdFr <> "" Then
                    ' CHG_YMD is compared against the start and end times of whole days, so both
                    ' bounds include the entire day named.
                    m_JokenSql.AppendLine(" H.CHG_YMD >= '" & Com06_DayFmt(.ChgYmdFr) & " 00:00:00' AND ")
                End If
                If .ChgYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.CHG_YMD <= '" & Com06_DayFmt(.ChgYmdTo) & " 23:59:59' AND ")
                End If

                ' A value of only spaces is skipped here, but a non-blank value is used untrimmed,
                ' spaces included.
                If .JyuNoFr.Trim <> "" Then
                    m_JokenSql.AppendLine(" H.JYU_NO >= '" & .JyuNoFr.Replace("'", "''") & "' AND ")
                End If
                If .JyuNoTo.Trim <> "" Then
                    m_JokenSql.AppendLine(" H.JYU_NO <= '" & .JyuNoTo.Replace("'", "''") & "' AND ")
                End If

                '伝票日付
                If .MitYmdFr <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_YMD >= '" & .MitYmdFr.Replace("'", "''") & "' AND ")
                End If
                If .MitYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_YMD <= '" & .MitYmdTo.Replace("'", "''") & "' AND ")
                End If
                '得意先CD
                If .TokskCd <> "" Then
                    m_JokenSql.AppendLine(" H.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")
                End If
                '得意先名
                If .TokskNm_Like <> "" Then
                    ' Each name filter is a case-insensitive substring match wrapped in %, tested
                    ' against both name columns; the parentheses stop the OR from binding to the
                    ' neighbouring AND conditions.
                    m_JokenSql.AppendLine(" (LOWER(H.TOKSK_NM1) LIKE LOWER(N'%" & Com06_ForSql(.TokskNm_Like, False) & "%')" _
                                          & " OR " _
                                          & " LOWER(H.TOKSK_NM2) LIKE LOWER(N'%" & Com06_ForSql(.TokskNm_Like, False) & "%')) AND ")
                End If
                '納入先CD
                If .NounyuCd <> "" Then
                    m_JokenSql.AppendLine(" H.NOUNYU_CD = '" & .NounyuCd.Replace("'", "''") & "' AND ")
                End If
                '納入先名
                If .NounyuNm_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.NOUNYU_NM1) LIKE LOWER(N'%" & Com06_ForSql(.NounyuNm_Like, False) & "%')" _
                                          & " OR " _
                                          & " LOWER(H.NOUNYU_NM2) LIKE LOWER(N'%" & Com06_ForSql(.NounyuNm_Like, False) & "%')) AND ")
                End If
                '事業所CD
                If .JigyouCd <> "" Then
                    m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & .JigyouCd.Replace("'", "''") & "' AND ")
                End If
                '部課CD
                If .BukaCd <> "" Then
                    m_JokenSql.AppendLine(" H.BUKA_CD = '" & .BukaCd.Replace("'", "''") & "' AND ")
                End If
                '担当者CD
                If .TanCd <> "" Then
                    m_JokenSql.AppendLine(" H.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
                End If
                '摘要
                If .Tekiyou_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.TEKI_NM1) LIKE LOWER(N'%" & Com06_ForSql(.Tekiyou_Like, False) & "%')" _
                                          & " OR " _
                                          & " LOWER(H.TEKI_NM2) LIKE LOWER(N'%" & Com06_ForSql(.Tekiyou_Like, False) & "%')) AND ")
                End If
                '得意先TEL
                If .TokskTno_Like <> "" Then
                    m_JokenSql.AppendLine(" LOWER(H.TOKSK_TNO) LIKE LOWER(N'%" & Com06_ForSql(.TokskTno_Like, False) & "%') AND ")
                End If
                '品目CD
                If .HinCd <> "" Then
                    ' Conditions on B columns keep a header when any one of its detail lines
                    ' matches.
                    m_JokenSql.AppendLine(" B.HIN_CD = '" & .HinCd.Replace("'", "''") & "' AND ")
                End If
                '品目名 
                If .HinNm_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%')" _
                                          & " OR " _
                                          & " LOWER(B.KIKAKU) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
                End If
                '　件名
                If .Kenmei_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.KENMEI) LIKE LOWER(N'%" & Com06_ForSql(.Kenmei_Like, False) & "%')) AND ")
                End If
                '備考
                If .Bikou_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER(N'%" & Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
                End If
                '印のある行
                If .Mark = enmMark.MarkOn Then
                    ' Mark = All falls through both branches, so no CHECK_MK condition is added.
                    m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")
                ElseIf .Mark = enmMark.MarkOff Then
                    m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")
                End If
                '入力者
                If .Inpman <> "" Then
                    m_JokenSql.AppendLine(" H.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
                End If
            End If
            ' Only reached on the non-JDataNo path; the other path has already returned 0.
            SubMakeJokenSql = 0
        End With
    End Function

    ''' <summary>
    ''' Returns 0 with a "Meisai" table of every detail line for the headers listed in m_dtPrintOn,
    ''' or -255 with PO_ErrMsg set; the result is also kept in m_dtMeisai.
    ''' </summary>
    Public Function GetData_Meisai(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim SQL As New StringBuilder
        Dim ERR_RTN As Integer = -255

        Try
            PO_ErrMsg = ""

            SQL.Length = 0
            SQL.AppendLine("SELECT ")
            SQL.AppendLine(" H.DEN_YMD, ")
            SQL.AppendLine(" H.NOUKI_YMD, ")
            SQL.AppendLine(" H.JDATA_NO, ")
            SQL.AppendLine(" H.JYU_NO, ")
            SQL.AppendLine(" H.TOKSK_NM1, ")
            SQL.AppendLine(" H.TOKSK_NM2, ")
            SQL.AppendLine(" H.MEMO, ")
            ' IsNull turns missing joined values into '' (or 0), so report code reading these
            ' columns gets no DBNull from them.
            SQL.AppendLine(" IsNull(TK.POST_NO, '') AS TOKSK_POST_NO, ")
            SQL.AppendLine(" IsNull(TK.ADR1, '') AS TOKSK_ADR1, ")
            SQL.AppendLine(" IsNull(TK.ADR2, '') AS TOKSK_ADR2, ")
            SQL.AppendLine(" IsNull(TK.TELNO, '') AS TOKSK_TELNO, ")
            SQL.AppendLine(" IsNull(TK.FAXNO, '') AS TOKSK_FAXNO, ")
            SQL.AppendLine(" IsNull(TK.KEISYO_NM, '') AS TOKSK_KEISYO_NM,  ")
            SQL.AppendLine(" H.TOKSK_TNO, ")
            SQL.AppendLine(" H.GOTANTOU, ")
            SQL.AppendLine(" H.TEKI_NM1, ")
            SQL.AppendLine(" H.TEKI_NM2, ")
            SQL.AppendLine(" H.TAX_PROC_FL, ")
            SQL.AppendLine(" H.JIGYOU_CD, ")
            SQL.AppendLine(" H.KENMEI, ")
            SQL.AppendLine(" H.NOUNYU_NM1,  ")
            SQL.AppendLine(" H.NOUNYU_NM2,  ")
            SQL.AppendLine(" H.POST_NO AS NOUNYU_POST_NO,  ")
            SQL.AppendLine(" H.ADR1 AS NOUNYU_ADR1,  ")
            SQL.AppendLine(" H.ADR2 AS NOUNYU_ADR2,  ")
            SQL.AppendLine(" H.TELNO AS NOUNYU_TELNO,  ")
            SQL.AppendLine(" B.DENKU_CD, ")
            SQL.AppendLine(" B.LINE_NO, ")
            SQL.AppendLine(" B.INSU, ")
            SQL.AppendLine(" B.JUR, ")
            SQL.AppendLine(" B.SUR_TANI_NM, ")
            SQL.AppendLine(" B.TANKA_KBN, ")
            SQL.AppendLine(" B.HIN_CD, ")
            SQL.AppendLine(" B.HIN_NM1, ")
            SQL.AppendLine(" B.KIKAKU, ")
            SQL.AppendLine(" B.SUNPOU_1, ")
            SQL.AppendLine(" B.SUNPOU_2, ")
            SQL.AppendLine(" B.SUNPOU_3, ")
            SQL.AppendLine(" B.SUNPOU_4, ")
            SQL.AppendLine(" B.TANKA, ")
            SQL.AppendLine(" B.KIN, ")
            SQL.AppendLine(" B.ZEIOFF, ")
            SQL.AppendLine(" B.IKKATUZEI, ")
            SQL.AppendLine(" B.BIKOU, ")
            SQL.AppendLine(" B.ZEI, ")
            SQL.AppendLine(" B.KAZEI_CD, ")
            SQL.AppendLine(" B.ZEIRIT, ")
            SQL.AppendLine(" B.CHOKUSO_FL, ")
            SQL.AppendLine(" B.CUT_KBN, ")

            SQL.AppendLine(" IsNull(HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL,  ") '寸法印字区分 
            SQL.AppendLine(" IsNull(HN.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI,  ") '寸法単位1
            SQL.AppendLine(" IsNull(HN.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI,  ") '寸法単位2
            SQL.AppendLine(" IsNull(HN.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI,  ") '寸法単位3
            SQL.AppendLine(" IsNull(HN.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI,  ") '寸法単位4

            SQL.AppendLine(" TK.KEISYO_NM, ")
            SQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            SQL.AppendLine(" IsNull(DN.DENKU_RM, '') AS DENKU_RM, ")
            SQL.AppendLine(" IsNull(JI.JIGYOU_NM, '') AS JIGYOU_NM, ")

            SQL.AppendLine(" IsNull(ZE.KAZEI_RM, '') AS KAZEI_RM, ")
            SQL.AppendLine(" IsNull(ZE.ZEIRIT_KBN, '') AS ZEIRIT_KBN, ")

            SQL.AppendLine(" IsNull(KA.TAXINVOICE_NO, '') AS TAXINVOICE_NO, ")
            SQL.AppendLine(" IsNull(KA.KAISYA_NM, '') AS JISYA_KAISYA_NM, ")
            SQL.AppendLine(" IsNull(KA.POST_NO, '') AS JISYA_POST_NO, ")
            SQL.AppendLine(" IsNull(KA.ADR1, '') AS JISYA_ADR1, ")
            SQL.AppendLine(" IsNull(KA.ADR2, '') AS JISYA_ADR2, ")
            SQL.AppendLine(" IsNull(KA.TELNO, '') AS JISYA_TELNO, ")
            SQL.AppendLine(" IsNull(KA.FAXNO, '') AS JISYA_FAXNO, ")
            SQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            SQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ")
            SQL.AppendLine(" IsNull(INS.HIN_NM2, '') AS OUTHIN_NM2 ")

            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D06_JYU_HD AS H ")
            SQL.AppendLine(" INNER JOIN D07_JYU_BD AS B ON B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Print item names come from the row matching both the customer and the item, and stay
            ' blank when no such row exists.
            SQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN C06_DENKU AS DN ON DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The company row is joined on company code alone, so the same company details repeat
            ' on every line.
            SQL.AppendLine(" LEFT JOIN M02_KAISYA AS KA ON KA.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Tax rows are limited to the genmZeibun.Uri division, so each line's tax code matches
            ' one row of that division.
            SQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS ZE ON ZE.KAZEI = B.KAZEI_CD AND ZE.ZEIBUN = " & genmZeibun.Uri & " ")

            SQL.AppendLine("WHERE ")
            Dim sqlDT As String = ""
            ' Builds an unquoted, comma-separated list; for example, rows with 12 and 15 give
            ' "12,15". At least one row in m_dtPrintOn is needed to form the IN list.
            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If i = 0 Then
                    sqlDT = CStr(m_dtPrintOn.Rows(i)("JDATA_NO"))
                Else
                    sqlDT = sqlDT & "," & CStr(m_dtPrintOn.Rows(i)("JDATA_NO"))
                End If
            Next
            SQL.AppendLine(" (H.JDATA_NO IN (" & sqlDT & ")) AND  ")
            SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            SQL.AppendLine(" ORDER BY ")
            ' Sorting by header then LINE_NO ASC keeps each slip's lines together and in line
            ' order.
            SQL.AppendLine(" H.DEN_YMD DESC, H.JDATA_NO DESC, B.LINE_NO ASC ")

            Try
                ' Same refill pattern as "Denpyo": any existing "Meisai" table is removed first,
                ' and its absence is ignored.
                PO_ds.Tables.Remove("Meisai")
            Catch ex As Exception

            End Try

            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "Meisai") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました"
                Exit Try
            End If

            m_dtMeisai = PO_ds.Tables("Meisai")
            ERR_RTN = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf _
                + st.GetMethod.ReflectedType.ToString + vbCrLf _
                + st.GetMethod.Name
        End Try

        Return (ERR_RTN)
    End Function

    ''' <summary>
    ''' Sets SYUKKODEN_FL = 1 on every header in m_dtPrintOn inside a single transaction; it either
    ''' commits them all and returns 0, or rolls back and returns -255 with a message naming the
    ''' JDATA_NO that failed.
    ''' </summary>
    Public Function Update_DENHA_FL(ByRef PO_ErrMsg As String) As Integer
        Dim SQL As New StringBuilder
        Dim ERR_NUM As Com01Def.Com01Err
        Dim ERR_RTN As Integer = -255
        Dim blnTran As Boolean = False
        Dim SData As DataSet

        Try
            PO_ErrMsg = ""

            ' blnTran is set only after a successful BeginTrans, so Finally never rolls back a
            ' transaction that was never opened.
            ERR_NUM = gcnnMain.BeginTrans
            If ERR_NUM <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTran = True

            ' Any failing row ends the loop with Exit Try, and Finally rolls back the rows already
            ' updated.
            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                Dim JDataNo As String = CStr(m_dtPrintOn.Rows(i)("JDATA_NO"))

                SQL.Length = 0
                ' This read exists only for its result code, which separates a locked row
                ' (LockErr) and a deleted one (Inv) from success before the update runs.
                SQL.AppendLine("SELECT CNTER FROM D06_JYU_HD WHERE JDATA_NO = " & JDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")

                SData = New DataSet
                ERR_NUM = gcnnMain.ExecuteAdapter(SQL.ToString, SData, "")
                ' Ok falls through to the UPDATE, and every other code aborts the whole batch.
                Select Case ERR_NUM
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（受注データNo= " & JDataNo & "）"
                        Exit Try
                    Case Com01Def.Com01Err.Ok
                    Case Com01Def.Com01Err.Inv
                        PO_ErrMsg = "他の端末または他の処理により削除されています（受注データNo= " & JDataNo & "）"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "受注受注データのロックに失敗しました（受注データNo= " & JDataNo & "）"
                        Exit Try
                End Select
                SData.Dispose()
                SData = Nothing

                SQL.Length = 0
                ' This sets the same flag that the Yet/Already filter in SubMakeJokenSql tests.
                SQL.AppendLine("UPDATE D06_JYU_HD SET SYUKKODEN_FL = 1 WHERE JDATA_NO = " & JDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")

                ERR_NUM = gcnnMain.RunSql(SQL.ToString, 0)
                If ERR_NUM <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "注文請書発行フラグの更新に失敗しました（受注データNo= " & JDataNo & "）"
                    Exit Try
                End If
            Next

            ' If Commit throws, ERR_RTN is still -255 and blnTran is still True, so Finally
            ' attempts a rollback.
            gcnnMain.Commit()
            blnTran = False

            ERR_RTN = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf _
                + st.GetMethod.ReflectedType.ToString + vbCrLf _
                + st.GetMethod.Name
        Finally
            ' ERR_RTN becomes 0 only after Commit, so every Exit Try path and every exception
            ' reaches the rollback.
            If ERR_RTN <> 0 And blnTran Then
                gcnnMain.RollBack()
                blnTran = False
            End If

        End Try

        Return (ERR_RTN)
    End Function

    ''' <summary>
    ''' Loads five print options into m_Joken; each read failure is swallowed, leaving the earlier
    ''' value in place.
    ''' </summary>
    Public Sub ReadUnyo_Kyoyu()
        Dim WrkRet As String = ""
        Dim WrkValue As String

        Try
            WrkValue = ""
            ' WrkValue is cleared before each call, so a blank result can be told apart from the
            ' previous setting's value.
            FK01_GetUnyoInfoOne("DL02", "", "SUR_INJI_DEC_ZERO", WrkValue, WrkRet, "", "", "")
            Try
                ' The string is parsed as the enum's Integer value, so "0", "1" and "2" give Nasi,
                ' Zero and Space; a blank or non-numeric string throws, and the catch keeps the
                ' earlier value.
                m_Joken.SurInjiDecZero = CType(WrkValue, enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            WrkValue = ""
            FK01_GetUnyoInfoOne("DL02", "", "JUR_INJI_DEC_ZERO", WrkValue, WrkRet, "", "", "")
            Try
                m_Joken.JurInjiDecZero = CType(WrkValue, enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            WrkValue = ""
            FK01_GetUnyoInfoOne("DL02", "", "TANKA_INJI_DEC_ZERO", WrkValue, WrkRet, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CType(WrkValue, enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            WrkValue = ""
            FK01_GetUnyoInfoOne("DL02", "", "INJI_KUBUN_KISAI", WrkValue, WrkRet, "", "", "")
            ' Only an exact "0" gives False; any other value, including a blank WrkValue, gives
            ' True.
            If WrkValue = "0" Then
                m_Joken.injiKubunKisai = False
            Else
                m_Joken.injiKubunKisai = True
            End If

            WrkValue = ""
            FK01_GetUnyoInfoOne("DL02", "", "INJI_TAXINVOICE_NO", WrkValue, WrkRet, "", "", "")
            If WrkValue = "0" Then
                m_Joken.injiTaxInvoiceNo = False
            Else
                m_Joken.injiTaxInvoiceNo = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the same five options that ReadUnyo_Kyoyu loads, in the form it parses, so the values
    ''' round-trip; write errors are swallowed and WrkRet is not checked.
    ''' </summary>
    Public Sub WriteUnyo_Kyoyu()
        Dim WrkRet As String = ""

        Try
            ' Enums are stored as their Integer text; for example, Space is written as "2" and
            ' read back as Space.
            FK01_WriteUnyoInfo("DL02", "", "SUR_INJI_DEC_ZERO", CType(m_Joken.SurInjiDecZero, Integer).ToString, WrkRet, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL02", "", "JUR_INJI_DEC_ZERO", CType(m_Joken.JurInjiDecZero, Integer).ToString, WrkRet, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL02", "", "TANKA_INJI_DEC_ZERO", CType(m_Joken.TankaInjiDecZero, Integer).ToString, WrkRet, True, True, "", "", "", "")

            ' Booleans are written as "1" or "0", and ReadUnyo_Kyoyu maps "0" back to False and
            ' "1" to True.
            If m_Joken.injiKubunKisai Then
                FK01_WriteUnyoInfo("DL02", "", "INJI_KUBUN_KISAI", "1", WrkRet, True, True, "", "", "", "")
            Else
                FK01_WriteUnyoInfo("DL02", "", "INJI_KUBUN_KISAI", "0", WrkRet, True, True, "", "", "", "")
            End If

            If m_Joken.injiTaxInvoiceNo Then
                FK01_WriteUnyoInfo("DL02", "", "INJI_TAXINVOICE_NO", "1", WrkRet, True, True, "", "", "", "")
            Else
                FK01_WriteUnyoInfo("DL02", "", "INJI_TAXINVOICE_NO", "0", WrkRet, True, True, "", "", "", "")
            End If
        Catch ex As Exception

        End Try
    End Sub

End Module
