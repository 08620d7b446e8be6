' Searches estimate headers for a list screen, reads the detail lines of the chosen estimates for
' printing, marks them as issued, and loads and saves the print options. The search criteria sit
' in a Joken value held in m_Joken. SubMakeJokenSql turns m_Joken into a chain of "condition AND "
' pieces in m_JokenSql, and GetData_Denpyo closes that chain with the company condition.
' GetData_Meisai and Update_DENHA_FL both work on the MDATA_NO values in m_dtPrintOn, so that
' table must be filled before either runs. ReadUnyo_Kyoyu and WriteUnyo_Kyoyu keep the
' decimal-zero and flag options of m_Joken under form id "DL01" in the same text format.
Option Strict On
Option Explicit On

Imports CASTCommon
Imports System.Text
Module MDL_DL01_001

    ''' <summary>
    ''' WHERE fragment shared between SubMakeJokenSql, which clears and fills it, and
    ''' GetData_Denpyo, which reads it. Every piece ends in "AND ", so whatever follows it must
    ''' supply a final condition.
    ''' </summary>
    Public m_JokenSql As New StringBuilder
    ''' <summary>
    ''' Issued-state filter: Yet adds DENHA_FL = '0', Already adds DENHA_FL = '1', and All adds no
    ''' condition.
    ''' </summary>
    Public enum enmHakkoKbn
        All
        Yet
        Already
    End Enum
    ''' <summary>
    ''' Print option for decimal zeros, kept per field (quantity, JUR, unit price) and saved by
    ''' WriteUnyo_Kyoyu as its integer value: Nasi = 0, Zero = 1, Space = 2.
    ''' </summary>
    Public enum enmInjiDecimalZero
        Nasi
        Zero
        Space
    End Enum
    ''' <summary>
    ''' Line-check filter. MarkOn selects B.CHECK_MK = 1, MarkOff selects 0, and All adds no
    ''' condition.
    ''' </summary>
    Public Enum enmMark
        All = 0
        MarkOn = 1
        MarkOff = 2
    End Enum


    ''' <summary>
    ''' Search criteria and print options for the estimate list. An empty string or All means "no
    ''' filter" in SubMakeJokenSql. Fields ending in _Like are matched as partial, case-insensitive
    ''' text. Fields ending in Fr/To are inclusive bounds.
    ''' </summary>
    Structure Joken
        Public HakkoKbn As enmHakkoKbn
        Public MDataNo As String
        Public ChgYmdFr As String
        Public ChgYmdTo As String
        Public WRRenkeiOnly As Boolean
        Public SurInjiDecZero As enmInjiDecimalZero
        Public JurInjiDecZero As enmInjiDecimalZero
        Public TankaInjiDecZero As enmInjiDecimalZero
        Public injiKubunKisai As Boolean
        Public injiTaxInvoiceNo As Boolean
        Public WrOn_Mitumori_Sd As Boolean
        Public MitNoFr As String
        Public MitNoTo As String
        Public MitYmdFr As String
        Public MitYmdTo As String
        Public TokskCd As String
        Public TokskNm_Like As String
        Public NounyuCd As String
        Public NounyuNm_Like As String
        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String
        Public Tekiyou_Like As String
        Public HinCd As String
        Public HinNm_Like As String
        Public Kenmei_Like As String
        Public Bikou_Like As String
        Public Mark As enmMark
        Public Inpman As String
        Public SortTokskCd As Boolean
        Public SokudenPreviewOn As Boolean

        ''' <summary>
        ''' Resets every criterion to its default. The first search therefore shows only unissued
        ''' estimates (HakkoKbn = Yet) and opens the preview (SokudenPreviewOn = True).
        ''' </summary>
        Public Sub Initialize()
            HakkoKbn = enmHakkoKbn.Yet
            MDataNo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            WRRenkeiOnly = False
            SurInjiDecZero = enmInjiDecimalZero.Space
            JurInjiDecZero = enmInjiDecimalZero.Space
            TankaInjiDecZero = enmInjiDecimalZero.Space
            injiKubunKisai = False
            injiTaxInvoiceNo = False
            ' ReadUnyo_Kyoyu writes into m_Joken, not into this instance, so the stored options
            ' land here only when Initialize is run on m_Joken itself. It runs after the three
            ' Space defaults above, so stored values override them. A value it cannot read leaves
            ' the default in place. WrOn_Mitumori_Sd is set only by this call.
            ReadUnyo_Kyoyu()
            MitNoFr = ""
            MitNoTo = ""
            MitYmdFr = ""
            MitYmdTo = ""
            TokskCd = ""
            TokskNm_Like = ""
            NounyuCd = ""
            NounyuNm_Like = ""
            ' The office filter starts as the login office only when the shared setting asks for
            ' it; otherwise it starts empty, which means all offices.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                JigyouCd = gstrInpJigyou
            Else
                JigyouCd = ""
            End If
            BukaCd = ""
            TanCd = ""
            Tekiyou_Like = ""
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

    '------------------------------------------------------------------------------------
    '   機能：伝票データの抽出
    '------------------------------------------------------------------------------------
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, _
                                   ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success and -255 on any failure, with the reason in PO_ErrMsg.
        Dim SbSql As New StringBuilder
        GetData_Denpyo = -255

        Try
            PO_ErrMsg = ""

            SbSql.Length = 0
            SbSql.AppendLine("SELECT A.* FROM ")
            SbSql.AppendLine("(")
            ' Joining the body table B produces one row per detail line, so DISTINCT reduces the
            ' result to one row per estimate header. Item and check-mark filters can then match on
            ' any line without duplicating the header in the list.
            SbSql.AppendLine("SELECT DISTINCT ")
            SbSql.AppendLine(" H.DEN_YMD, ")
            SbSql.AppendLine(" H.MDATA_NO, ")
            SbSql.AppendLine(" H.MIT_NO, ")
            SbSql.AppendLine(" H.TOKSK_CD, ")
            SbSql.AppendLine(" H.TOKSK_NM1, ")
            SbSql.AppendLine(" H.NOUNYU_NM1, ")
            SbSql.AppendLine(" TK.WR_USER_NAME, ")
            SbSql.AppendLine(" TN.TAN_RM, ")
            ' The same staff table is joined twice under different aliases: TN resolves the person
            ' in charge (TAN_CD) and INP resolves the person who entered the record (INPMAN). LEFT
            ' JOIN keeps headers that have no match.
            SbSql.AppendLine(" INP.TAN_RM AS INPMAN_RM ")
            SbSql.AppendLine("FROM ")
            SbSql.AppendLine(" D01_MIT_HD AS H ")
            SbSql.AppendLine(" INNER JOIN D02_MIT_BD AS B ON B.MDATA_NO = H.MDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            'WHERE句
            SubMakeJokenSql(PO_ErrMsg)

            SbSql.AppendLine("WHERE ")
            SbSql.Append(m_JokenSql)
            ' Closes the "AND " chain from m_JokenSql. With no criteria the WHERE clause holds
            ' only this company condition.
            SbSql.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            SbSql.AppendLine(") AS A ")

            'ORDER
            SbSql.AppendLine(" ORDER BY ")
            ' The ORDER BY sits outside the DISTINCT subquery and sorts the deduplicated rows:
            ' newest slip date first, then estimate number, then the newest data number.
            SbSql.AppendLine(" A.DEN_YMD DESC, A.MIT_NO, A.MDATA_NO DESC ")

            Try
                ' Remove throws when the table is not in the DataSet yet, for example on the first
                ' call. That exception is ignored, so a repeated search replaces the old "Denpyo"
                ' table instead of adding a second one.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception

            End Try
            If gcnnMain.ExecuteAdapter(SbSql.ToString, PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Function
            End If

            ' Keeps a module-level reference to the loaded table for other code in the module.
            m_dtDenpyo = PO_ds.Tables("Denpyo")
            GetData_Denpyo = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with the module's type name and
            ' "GetData_Denpyo".
            Dim Mtd As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + Mtd.GetMethod.ReflectedType.ToString + vbCrLf + Mtd.GetMethod.Name

        End Try
    End Function


    '------------------------------------------------------------------------------------
    '   機能：抽出条件ＳＱＬ生成
    '   戻値：0:正常
    '------------------------------------------------------------------------------------
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer

        ' -255 stays the result unless the method reaches its end or the MDataNo exit.
        SubMakeJokenSql = -255

        m_JokenSql.Length = 0

        With m_Joken

            '見積(修正・複写用)
            If .MDataNo <> "" Then
                ' A specific data number (used for edit or copy) overrides every other criterion.
                ' It is the only condition added, and the method returns at once.
                m_JokenSql.AppendLine(" H.MDATA_NO = '" & SqlStr(.MDataNo) & "' AND ")
                SubMakeJokenSql = 0
                Exit Function
            End If
            If .HakkoKbn = enmHakkoKbn.Yet Then
                m_JokenSql.AppendLine(" H.DENHA_FL = '0' AND ")
            End If
            If .HakkoKbn = enmHakkoKbn.Already Then
                m_JokenSql.AppendLine(" H.DENHA_FL = '1' AND ")
            End If
            If .ChgYmdFr <> "" Then
                ' Com06_DayFmt formats the date, then a start-of-day time is appended. Together
                ' with the 23:59:59 bound below, a From and To on the same day covers that whole
                ' day of CHG_YMD timestamps.
                m_JokenSql.AppendLine(" H.CHG_YMD >= '" & SqlStr(Com06_DayFmt(.ChgYmdFr)) & " 00:00:00' AND ")
            End If
            If .ChgYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.CHG_YMD <= '" & SqlStr(Com06_DayFmt(.ChgYmdTo)) & " 23:59:59' AND ")
            End If
            If .WRRenkeiOnly Then
                ' Keeps only customers that have a WR user name set, excluding both the empty
                ' value and the value '9'.
                m_JokenSql.AppendLine(" TK.WR_USER_NAME <> '' AND ")
                m_JokenSql.AppendLine(" TK.WR_USER_NAME <> '9' AND ")
            End If
            ' The blank check uses Trim, but the untrimmed value is what goes into the SQL.
            If .MitNoFr.Trim <> "" Then
                m_JokenSql.AppendLine(" H.MIT_NO >= '" & SqlStr(.MitNoFr) & "' AND ")
            End If
            If .MitNoTo.Trim <> "" Then
                m_JokenSql.AppendLine(" H.MIT_NO <= '" & SqlStr(.MitNoTo) & "' AND ")
            End If
            If .MitYmdFr <> "" Then
                ' The estimate date bounds are compared as text against DEN_YMD without day
                ' formatting or time suffix, so they must already be in the column's format.
                m_JokenSql.AppendLine(" H.DEN_YMD >= '" & SqlStr(.MitYmdFr) & "' AND ")
            End If
            If .MitYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD <= '" & SqlStr(.MitYmdTo) & "' AND ")
            End If
            If .TokskCd <> "" Then
                m_JokenSql.AppendLine(" H.TOKSK_CD = '" & SqlStr(.TokskCd) & "' AND ")
            End If
            If .TokskNm_Like <> "" Then
                ' A name matches if either name line contains the text. LOWER on both sides makes
                ' the match case-insensitive, and the N prefix keeps the literal Unicode for
                ' Japanese text.
                m_JokenSql.AppendLine(" (LOWER(H.TOKSK_NM1) LIKE LOWER(N'%" & Com06_ForSql(.TokskNm_Like, False) & "%') OR " & _
                                      " LOWER(H.TOKSK_NM2) LIKE LOWER(N'%" & Com06_ForSql(.TokskNm_Like, False) & "%')) AND ")
            End If
            If .NounyuCd <> "" Then
                m_JokenSql.AppendLine(" H.NOUNYU_CD = '" & SqlStr(.NounyuCd) & "' AND ")
            End If
            If .NounyuNm_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(H.NOUNYU_NM1) LIKE LOWER(N'%" & Com06_ForSql(.NounyuNm_Like, False) & "%') OR " & _
                                      " LOWER(H.NOUNYU_NM2) LIKE LOWER(N'%" & Com06_ForSql(.NounyuNm_Like, False) & "%')) AND ")
            End If
            If .JigyouCd <> "" Then
                m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & SqlStr(.JigyouCd) & "' AND ")
            End If
            If .BukaCd <> "" Then
                m_JokenSql.AppendLine(" H.BUKA_CD = '" & SqlStr(.BukaCd) & "' AND ")
            End If
            If .TanCd <> "" Then
                m_JokenSql.AppendLine(" H.TAN_CD = '" & SqlStr(.TanCd) & "' AND ")
            End If
            If .Tekiyou_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(H.TEKI_NM1) LIKE LOWER(N'%" & Com06_ForSql(.Tekiyou_Like, False) & "%') OR " & _
                                      " LOWER(H.TEKI_NM2) LIKE LOWER(N'%" & Com06_ForSql(.Tekiyou_Like, False) & "%')) AND ")
            End If
            If .HinCd <> "" Then
                ' Item conditions test the body alias B. A header is listed if any of its lines
                ' matches, and GetData_Denpyo's DISTINCT keeps it to one row.
                m_JokenSql.AppendLine(" B.HIN_CD = '" & SqlStr(.HinCd) & "' AND ")
            End If
            If .HinNm_Like <> "" Then
                ' Item name text is searched in both the item name and the KIKAKU column.
                m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%') OR " & _
                                      " LOWER(B.KIKAKU) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
            End If
            If .Kenmei_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(H.KENMEI) LIKE LOWER(N'%" & Com06_ForSql(.Kenmei_Like, False) & "%')) AND ")
            End If
            If .Bikou_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER(N'%" & Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
            End If
            If .Mark = enmMark.MarkOn Then
                m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")
            ElseIf .Mark = enmMark.MarkOff Then
                m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")
            End If
            If .Inpman <> "" Then
                m_JokenSql.AppendLine(" H.INPMAN = '" & SqlStr(.Inpman) & "' AND ")
            End If


        End With

        ' Success also covers the case where no condition was added and m_JokenSql is empty.
        SubMakeJokenSql = 0
    End Function

    '------------------------------------------------------------------------------------
    '   機能：ＳＱＬ文字列リテラル用に単引用符を重ねる
    '------------------------------------------------------------------------------------
    Private Function SqlStr(ByVal PI_Val As String) As String
        ' Doubles each single quote so the value stays inside its '...' literal. For example, a'b
        ' becomes a''b.
        Return Replace(PI_Val, "'", "''")
    End Function

    '------------------------------------------------------------------------------------
    '   機能：見積データ読込
    '------------------------------------------------------------------------------------
    Public Function GetData_Meisai(ByRef PO_ds As DataSet, _
                                   ByRef PO_ErrMsg As String) As Integer

        Dim SbSql As New StringBuilder
        ' Returns 0 on success and -255 on failure, with the reason in PO_ErrMsg.
        GetData_Meisai = -255

        Try
            PO_ErrMsg = ""

            SbSql.Length = 0
            SbSql.AppendLine("SELECT ")
            SbSql.AppendLine(" H.DEN_YMD, ")
            SbSql.AppendLine(" H.NOUKI_YMD, ")
            SbSql.AppendLine(" H.MIT_NO, ")
            SbSql.AppendLine(" H.MDATA_NO, ")
            SbSql.AppendLine(" H.TOKSK_CD, ")
            SbSql.AppendLine(" H.TOKSK_NM1, ")
            SbSql.AppendLine(" H.TOKSK_NM2, ")
            ' IsNull turns missing joined values into '' or 0, so the print side gets plain values
            ' instead of DBNull.
            SbSql.AppendLine(" IsNull(TK.POST_NO, '') AS TOKSK_POST_NO, ")
            SbSql.AppendLine(" IsNull(TK.ADR1, '') AS TOKSK_ADR1, ")
            SbSql.AppendLine(" IsNull(TK.ADR2, '') AS TOKSK_ADR2, ")
            SbSql.AppendLine(" IsNull(TK.TELNO, '') AS TOKSK_TELNO, ")
            SbSql.AppendLine(" IsNull(TK.FAXNO, '') AS TOKSK_FAXNO, ")
            SbSql.AppendLine(" IsNull(TK.KEISYO_NM, '') AS TOKSK_KEISYO_NM,  ")
            SbSql.AppendLine(" H.GOTANTOU, ")
            SbSql.AppendLine(" H.TEKI_NM1, ")
            SbSql.AppendLine(" H.TEKI_NM2, ")
            SbSql.AppendLine(" H.TAX_PROC_FL, ")
            SbSql.AppendLine(" H.JIGYOU_CD, ")
            SbSql.AppendLine(" H.KENMEI, ")
            SbSql.AppendLine(" H.SHIHA_HOU, ")
            SbSql.AppendLine(" H.NOUNYU_KIGEN, ")
            SbSql.AppendLine(" H.YUKO_KIGEN, ")
            SbSql.AppendLine(" H.NOUNYU_NM1,  ")
            SbSql.AppendLine(" H.NOUNYU_NM2,  ")
            SbSql.AppendLine(" H.POST_NO AS NOUNYU_POST_NO,  ")
            SbSql.AppendLine(" H.ADR1 AS NOUNYU_ADR1,  ")
            SbSql.AppendLine(" H.ADR2 AS NOUNYU_ADR2,  ")
            SbSql.AppendLine(" H.TELNO AS NOUNYU_TELNO,  ")
            SbSql.AppendLine(" B.DENKU_CD, ")
            SbSql.AppendLine(" B.CUT_KBN, ")
            SbSql.AppendLine(" B.LINE_NO, ")
            SbSql.AppendLine(" B.SUNPOU_1, ")
            SbSql.AppendLine(" B.SUNPOU_2, ")
            SbSql.AppendLine(" B.SUNPOU_3, ")
            SbSql.AppendLine(" B.SUNPOU_4, ")
            SbSql.AppendLine(" B.INSU, ")
            SbSql.AppendLine(" B.JUR, ")
            SbSql.AppendLine(" B.SUR_TANI_NM, ")
            SbSql.AppendLine(" B.TANKA_KBN, ")
            SbSql.AppendLine(" B.HIN_CD, ")
            SbSql.AppendLine(" B.HIN_NM1, ")
            SbSql.AppendLine(" B.KIKAKU, ")
            SbSql.AppendLine(" B.TANKA, ")
            SbSql.AppendLine(" B.KIN, ")
            SbSql.AppendLine(" B.ZEIOFF, ")
            SbSql.AppendLine(" B.IKKATUZEI, ")
            SbSql.AppendLine(" B.BIKOU, ")
            SbSql.AppendLine(" B.ZEI, ")
            SbSql.AppendLine(" B.KAZEI_CD, ")
            SbSql.AppendLine(" B.ZEIRIT, ")
            ' Dimension unit names and the print flag come from the item master (LEFT JOIN); items
            ' not in the master print with no units and flag 0.
            SbSql.AppendLine(" IsNull(HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI,  ")
            SbSql.AppendLine(" IsNull(HN.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI,  ")
            SbSql.AppendLine(" TK.KEISYO_NM, ")
            SbSql.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            SbSql.AppendLine(" IsNull(DN.DENKU_RM, '') AS DENKU_RM, ")
            SbSql.AppendLine(" IsNull(JI.JIGYOU_NM, '') AS JIGYOU_NM, ")
            SbSql.AppendLine(" IsNull(KA.KAISYA_NM, '') AS JISYA_KAISYA_NM, ")
            SbSql.AppendLine(" IsNull(KA.POST_NO, '') AS JISYA_POST_NO, ")
            SbSql.AppendLine(" IsNull(KA.ADR1, '') AS JISYA_ADR1, ")
            SbSql.AppendLine(" IsNull(KA.ADR2, '') AS JISYA_ADR2, ")
            SbSql.AppendLine(" IsNull(KA.TELNO, '') AS JISYA_TELNO, ")
            SbSql.AppendLine(" IsNull(KA.FAXNO, '') AS JISYA_FAXNO, ")
            SbSql.AppendLine(" IsNull(KA.TAXINVOICE_NO, '') AS TAXINVOICE_NO, ")
            SbSql.AppendLine(" IsNull(ZE.KAZEI_RM, '') AS KAZEI_RM, ")
            SbSql.AppendLine(" IsNull(ZE.ZEIRIT_KBN, '') AS ZEIRIT_KBN, ")
            ' Customer-specific print name and code for the item, from the table keyed by customer
            ' plus item. The output is empty when no such entry exists.
            SbSql.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            SbSql.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ")
            SbSql.AppendLine(" IsNull(INS.HIN_NM2, '') AS OUTHIN_NM2 ")
            SbSql.AppendLine("FROM ")
            SbSql.AppendLine(" D01_MIT_HD AS H ")
            SbSql.AppendLine(" INNER JOIN D02_MIT_BD AS B ON B.MDATA_NO = H.MDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN C06_DENKU AS DN ON DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' This join has no link to H or B, so every row carries the same issuing company's
            ' name, address and TAXINVOICE_NO.
            SbSql.AppendLine(" LEFT JOIN M02_KAISYA AS KA ON KA.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Tax class name and rate class are taken from ZEIBUN 1 of the tax header table for
            ' the line's KAZEI_CD.
            SbSql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS ZE ON ZE.KAZEI = B.KAZEI_CD AND ZE.ZEIBUN = " & CStr(1) & " ")
            SbSql.AppendLine("WHERE ")
            Dim InStrMData As String = ""
            ' Builds a comma-separated list of the data numbers in m_dtPrintOn, for example rows
            ' 12 and 15 give "12,15". The numbers go into the SQL without quotes, and m_dtPrintOn
            ' is expected to hold at least one row.
            For intRow As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If intRow = 0 Then
                    InStrMData = CStr(m_dtPrintOn.Rows(intRow).Item("MDATA_NO"))
                Else
                    InStrMData += "," & CStr(m_dtPrintOn.Rows(intRow).Item("MDATA_NO"))
                End If
            Next
            SbSql.AppendLine(" (H.MDATA_NO IN (" & InStrMData & ")) AND  ")
            SbSql.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            'ORDER
            SbSql.AppendLine(" ORDER BY ")
            ' Lines are grouped per estimate and kept in LINE_NO order within each one, so a
            ' report can break on MDATA_NO.
            SbSql.AppendLine(" H.DEN_YMD DESC, H.MDATA_NO DESC, B.LINE_NO ASC ")

            Try
                ' Ignores the error when "Meisai" does not exist yet, so repeated reads replace
                ' the previous table.
                PO_ds.Tables.Remove("Meisai")
            Catch ex As Exception

            End Try
            If gcnnMain.ExecuteAdapter(SbSql.ToString, PO_ds, "Meisai") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました"
                Exit Function
            End If

            m_dtMeisai = PO_ds.Tables("Meisai")
            GetData_Meisai = 0

        Catch ex As Exception
            Dim Mtd As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + Mtd.GetMethod.ReflectedType.ToString + vbCrLf + Mtd.GetMethod.Name

        End Try
    End Function


    '------------------------------------------------------------------------------------
    '   見積書発行フラグをＯＮに更新
    '------------------------------------------------------------------------------------
    Public Function Update_DENHA_FL(ByRef PO_ErrMsg As String) As Integer
        ' Sets DENHA_FL = 1 on every estimate in m_dtPrintOn inside one transaction. Either all
        ' rows are marked or, on any error, none are.
        Dim SbSql As New StringBuilder
        Dim rtn As Com01Def.Com01Err
        Dim blnTransStart As Boolean
        Update_DENHA_FL = -255
        blnTransStart = False

        Try
            PO_ErrMsg = ""

            'トランザクション開始
            rtn = gcnnMain.BeginTrans
            If rtn <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' From here on, the Finally block rolls back unless the method reaches its success
            ' assignment.
            blnTransStart = True

            For intRow As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                Dim mDataNo As String = CStr(m_dtPrintOn.Rows(intRow).Item("MDATA_NO"))

                'ロック制御
                SbSql.Length = 0
                ' Reading the row before the update is the lock check: ExecuteAdapter reports
                ' LockErr when another process holds the row and Inv when the row no longer
                ' exists.
                SbSql.AppendLine("SELECT CNTER FROM D01_MIT_HD WHERE MDATA_NO = " & mDataNo & _
                                 " AND KAISYA_CD = '" & gstrKaiCd & "'")

                Dim dsLock As New DataSet
                rtn = gcnnMain.ExecuteAdapter(SbSql.ToString, dsLock, "")
                If rtn = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（見積データNo= " _
                                & mDataNo & "）"
                    ' Each early exit leaves the result at -255 with blnTransStart still True, so
                    ' Finally rolls back the rows already updated in this loop.
                    Exit Function
                ElseIf rtn = Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = "他の端末または他の処理により削除されています（見積データNo= " _
                                & mDataNo & "）"
                    Exit Function
                ElseIf rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "見積受注データのロックに失敗しました（受注データNo= " _
                                & mDataNo & "）"
                    Exit Function
                End If
                dsLock.Dispose()
                dsLock = Nothing

                'ロックが取れた時の処理

                SbSql.Length = 0
                SbSql.AppendLine("UPDATE D01_MIT_HD SET" & _
                                 " DENHA_FL = 1" & _
                                 " WHERE MDATA_NO = " & mDataNo & _
                                 " AND KAISYA_CD = '" & gstrKaiCd & "'")

                rtn = gcnnMain.RunSql(SbSql.ToString, 0)
                If rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "見積書発行フラグの更新に失敗しました（見積データNo= " _
                                & mDataNo & "）"
                    Exit Function
                End If
            Next


            'ここまでくれば、コミット
            gcnnMain.Commit()
            ' Cleared after Commit so the Finally block does not roll back committed work.
            blnTransStart = False

            Update_DENHA_FL = 0

        Catch ex As Exception
            Dim Mtd As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + Mtd.GetMethod.ReflectedType.ToString + vbCrLf + Mtd.GetMethod.Name
        Finally
            'エラーならロールバック
            If Update_DENHA_FL <> 0 And blnTransStart Then
                gcnnMain.RollBack()
                blnTransStart = False
            End If
        End Try

    End Function

    '----------------------------------------------------------------------------
    '   見積書発行フラグをＯＮに更新
    '----------------------------------------------------------------------------
    Public Function Update_DENHA_FL_WRUpload(ByVal PI_drPrintOn As DataRow,
                                              ByRef PO_ErrMsg As String) As Integer

        ' Single-row version of Update_DENHA_FL for the row passed in. It uses its own
        ' transaction, so a caller looping over rows commits each row separately, and a failure
        ' affects only that row.
        Dim sSQL As New StringBuilder

        Dim rtn As Com01Def.Com01Err
        Dim blnTransStart As Boolean

        Update_DENHA_FL_WRUpload = -255
        blnTransStart = False

        Try
            PO_ErrMsg = ""

            'トランザクション開始
            rtn = gcnnMain.BeginTrans
            If rtn <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            blnTransStart = True

            '  対象データをロック
            Dim sMdataNo As String = CStr(PI_drPrintOn("MDATA_NO"))
            sSQL.Length = 0

            ' Same lock check as Update_DENHA_FL: LockErr means busy elsewhere, Inv means deleted,
            ' and any other non-Ok code is a general lock failure.
            sSQL.AppendLine("SELECT CNTER FROM D01_MIT_HD WHERE MDATA_NO = " + sMdataNo +
                            " AND KAISYA_CD = '" + gstrKaiCd + "'")
            Dim dsLock As New DataSet
            rtn = gcnnMain.ExecuteAdapter(sSQL.ToString, dsLock, "")

            If rtn = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（見積データNo= " _
                            + sMdataNo + "）"
                Exit Function
            ElseIf rtn = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "他の端末または他の処理により削除されています（見積データNo= " _
                            + sMdataNo + "）"
                Exit Function
            ElseIf rtn <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "見積データのロックに失敗しました（見積データNo= " + sMdataNo + "）"
                Exit Function
            End If

            dsLock.Dispose()
            dsLock = Nothing

            'ロックが取れた時の処理
            sSQL.Length = 0
            sSQL.AppendLine("UPDATE D01_MIT_HD SET DENHA_FL = 1 WHERE MDATA_NO = " + sMdataNo +
                         " AND KAISYA_CD = '" + gstrKaiCd + "'")

            rtn = gcnnMain.RunSql(sSQL.ToString, 0)
            If rtn <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "見積書発行フラグの更新に失敗しました（見積データNo= " + sMdataNo + "）"
                Exit Function
            End If

            'ここまで来ればコミット
            gcnnMain.Commit()
            blnTransStart = False

            Update_DENHA_FL_WRUpload = 0

        Catch ex As Exception
            Dim Mtd As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + Mtd.GetMethod.ReflectedType.ToString + vbCrLf + Mtd.GetMethod.Name
        Finally
            'エラーならロールバック
            If Update_DENHA_FL_WRUpload <> 0 And blnTransStart Then
                gcnnMain.RollBack()
                blnTransStart = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads the stored print options for form "DL01" into m_Joken. Errors are ignored and
    ''' strErrMsg is not checked, so a failed read leaves the current values.
    ''' </summary>
    Public Sub ReadUnyo_Kyoyu()
        Dim strErrMsg = ""
        Try

            Dim PI_strVal1 As String = ""
            FK01_GetUnyoInfoOne("DL01", "", "SUR_INJI_DEC_ZERO", PI_strVal1, strErrMsg, "", "", "")
            Try
                ' Stored as integer text (see WriteUnyo_Kyoyu). A value that is not numeric makes
                ' CInt throw, and this inner Catch keeps the earlier setting while the other
                ' options still load.
                m_Joken.SurInjiDecZero = CType(CInt(PI_strVal1), enmInjiDecimalZero)
            Catch ex As Exception

            End Try

            PI_strVal1 = ""
            FK01_GetUnyoInfoOne("DL01", "", "JUR_INJI_DEC_ZERO", PI_strVal1, strErrMsg, "", "", "")
            Try
                m_Joken.JurInjiDecZero = CType(CInt(PI_strVal1), enmInjiDecimalZero)
            Catch ex As Exception

            End Try

            PI_strVal1 = ""
            FK01_GetUnyoInfoOne("DL01", "", "TANKA_INJI_DEC_ZERO", PI_strVal1, strErrMsg, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CType(CInt(PI_strVal1), enmInjiDecimalZero)
            Catch ex As Exception

            End Try

            PI_strVal1 = ""
            FK01_GetUnyoInfoOne("DL01", "", "INJI_KUBUN_KISAI", PI_strVal1, strErrMsg, "", "", "")
            ' Only "0" means off; any other text read back sets the flag to True.
            If PI_strVal1 = "0" Then
                m_Joken.injiKubunKisai = False
            Else
                m_Joken.injiKubunKisai = True
            End If

            PI_strVal1 = ""
            FK01_GetUnyoInfoOne("DL01", "", "INJI_TAXINVOICE_NO", PI_strVal1, strErrMsg, "", "", "")
            If PI_strVal1 = "0" Then
                m_Joken.injiTaxInvoiceNo = False
            Else
                m_Joken.injiTaxInvoiceNo = True
            End If

            PI_strVal1 = ""
            FK01_GetUnyoInfoOne("DL01", "", "WrOn_Mitumori_Sd", PI_strVal1, strErrMsg, "", "", "")
            If PI_strVal1 = "0" Then
                m_Joken.WrOn_Mitumori_Sd = False
            Else
                m_Joken.WrOn_Mitumori_Sd = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the print options in m_Joken under form "DL01", in the format ReadUnyo_Kyoyu reads.
    ''' Failures are ignored.
    ''' </summary>
    Public Sub WriteUnyo_Kyoyu()
        Dim strErrMsg = ""
        Try

            Dim PI_strFormId As String = "DL01"
            Dim PI_strGrpNm As String = ""
            Dim PI_strKoumokuNm As String = "SUR_INJI_DEC_ZERO"

            ' The enum is saved as its integer, for example Space is written as "2".
            Dim PI_strVal As String = CInt(m_Joken.SurInjiDecZero).ToString
            FK01_WriteUnyoInfo(PI_strFormId, PI_strGrpNm, PI_strKoumokuNm, PI_strVal, strErrMsg, True, True, "", "", "", "")

            PI_strFormId = "DL01"
            PI_strGrpNm = ""
            PI_strKoumokuNm = "JUR_INJI_DEC_ZERO"
            PI_strVal = CInt(m_Joken.JurInjiDecZero).ToString
            FK01_WriteUnyoInfo(PI_strFormId, PI_strGrpNm, PI_strKoumokuNm, PI_strVal, strErrMsg, True, True, "", "", "", "")

            PI_strFormId = "DL01"
            PI_strGrpNm = ""
            PI_strKoumokuNm = "TANKA_INJI_DEC_ZERO"
            PI_strVal = CInt(m_Joken.TankaInjiDecZero).ToString
            FK01_WriteUnyoInfo(PI_strFormId, PI_strGrpNm, PI_strKoumokuNm, PI_strVal, strErrMsg, True, True, "", "", "", "")

            ' Booleans are saved as "1" or "0", matching the "0"-means-off test in ReadUnyo_Kyoyu.
            If m_Joken.injiKubunKisai Then
                PI_strFormId = "DL01"
                PI_strGrpNm = ""
                PI_strKoumokuNm = "INJI_KUBUN_KISAI"
                PI_strVal = "1"
                FK01_WriteUnyoInfo(PI_strFormId, PI_strGrpNm, PI_strKoumokuNm, PI_strVal, strErrMsg, True, True, "", "", "", "")
            Else
                PI_strFormId = "DL01"
                PI_strGrpNm = ""
                PI_strKoumokuNm = "INJI_KUBUN_KISAI"
                PI_strVal = "0"
                FK01_WriteUnyoInfo(PI_strFormId, PI_strGrpNm, PI_strKoumokuNm, PI_strVal, strErrMsg, True, True, "", "", "", "")
            End If

            If m_Joken.injiTaxInvoiceNo Then
                PI_strFormId = "DL01"
                PI_strGrpNm = ""
                PI_strKoumokuNm = "INJI_TAXINVOICE_NO"
                PI_strVal = "1"
                FK01_WriteUnyoInfo(PI_strFormId, PI_strGrpNm, PI_strKoumokuNm, PI_strVal, strErrMsg, True, True, "", "", "", "")
            Else
                PI_strFormId = "DL01"
                PI_strGrpNm = ""
                PI_strKoumokuNm = "INJI_TAXINVOICE_NO"
                PI_strVal = "0"
                FK01_WriteUnyoInfo(PI_strFormId, PI_strGrpNm, PI_strKoumokuNm, PI_strVal, strErrMsg, True, True, "", "", "", "")
            End If

            PI_strFormId = "DL01"
            PI_strGrpNm = ""
            PI_strKoumokuNm = "WrOn_Mitumori_Sd"
            If m_Joken.WrOn_Mitumori_Sd = True Then
                PI_strVal = "1"
            Else
                PI_strVal = "0"
            End If
            FK01_WriteUnyoInfo(PI_strFormId, PI_strGrpNm, PI_strKoumokuNm, PI_strVal, strErrMsg, True, True, "", "", "", "")
        Catch ex As Exception

        End Try
    End Sub


End Module
