''' <summary>
''' Builds and runs the SQL for a stock ledger listed by warehouse and item over a date range.
''' GetData puts the SELECT branches from the SubMakeSql_ builders into one parenthesised union and
''' sorts it by warehouse, item, date and branch. GetZandaka returns opening and closing quantities
''' for each warehouse and item by joining two SubMakeSql_Rui aggregates. Every builder reads the
''' shared m_Joken conditions and FK01 settings at the moment it is called, so m_Joken must be
''' filled before either loader runs. Values taken from m_Joken reach the SQL only through SqlText
''' or SqlNumber. Both loaders return 0 on success, or -255 with a message in PO_ErrMsg.
''' </summary>
Module MDL_LZ12_001
    Public m_JokenSql As New Text.StringBuilder()

    '印刷データの読込み
    Public Function GetData(ByRef PO_ds As DataSet, _
                          ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer
        Dim strSQL As New Text.StringBuilder()
        ' rtn only becomes 0 when the Try block reaches its last step. The adapter failure path
        ' (Exit Try) and the Catch both leave it at -255, so callers only ever see 0 or -255.
        Dim rtn As Integer = -255

        Try
            ' Cleared first so that a successful call hands back an empty message even if the
            ' caller passed in text left over from an earlier call.
            PO_ErrMsg = ""


            strSQL.Length = 0
            ' The whole union is wrapped as derived table ZK so that one ORDER BY can sort rows
            ' from every branch. ZK takes its column names from the first branch, the purchase
            ' SELECT. Every later branch must therefore emit the same number of columns in the
            ' same order, and their own aliases do not rename anything.
            strSQL.AppendLine("SELECT ZK.* FROM")

            strSQL.AppendLine(" (")

            ' Purchases and sales are always part of the union; the branches after them are added
            ' only when their m_Joken flag is True.
            strSQL.AppendLine(" (")
            '仕入れ
            strSQL.AppendLine(SubMakeSql_GetSir())
            strSQL.AppendLine(") ")

            ' UNION, unlike UNION ALL, merges rows that are equal in every column. Each branch
            ' writes its own SORT_KEY, so rows can only merge with rows from the same branch.
            strSQL.AppendLine("UNION  (")
            '売上
            strSQL.AppendLine(SubMakeSql_GetUri())
            strSQL.AppendLine(") ")

            ' Adds both sides of D41/D42 movement documents. A body line coded 710 matches the
            ' WHERE of both the incoming and the outgoing branch, so it appears twice: once under
            ' the receiving warehouse with NYU_ quantities and once under the sending warehouse
            ' with SYU_ quantities.
            If m_Joken.NskData = True Then
                strSQL.AppendLine("UNION  (")
                '入庫
                strSQL.AppendLine(SubMakeSql_GetNsk_Nyuko())
                strSQL.AppendLine(") ")

                strSQL.AppendLine("UNION  (")
                '出庫
                strSQL.AppendLine(SubMakeSql_GetNsk_Syuko())
                strSQL.AppendLine(") ")
            End If

            ' Adds cutting records from D63_CUT, with signed CUT_ quantities.
            If m_Joken.CutData = True Then
                strSQL.AppendLine("UNION  (")
                '切断
                strSQL.AppendLine(SubMakeSql_GetCut())
                strSQL.AppendLine(") ")
            End If

            ' Production adds two branches. One gives one row per finished header, dated by its
            ' end date. The other gives per-line consumed-material and completed rows, dated by
            ' the header start date.
            If m_Joken.PrdData = True Then
                strSQL.AppendLine("UNION  (")
                '製造ヘッダー
                strSQL.AppendLine(SubMakeSql_GetPrdHd())
                strSQL.AppendLine(") ")

                strSQL.AppendLine("UNION  (")
                '製造完成 製造材料
                strSQL.AppendLine(SubMakeSql_GetPrdBd())
                strSQL.AppendLine(") ")
            End If

            '2014/1/14 追加
            If m_Joken.MacData = True Then
                ' Processing adds the material lines (sign reversed) and the result lines (as
                ' stored), both dated by the header completion date.
                strSQL.AppendLine("UNION  (")
                '加工ZAI
                strSQL.AppendLine(SubMakeSql_GetMacZai())
                strSQL.AppendLine(") ")

                strSQL.AppendLine("UNION  (")
                '加工TEN
                strSQL.AppendLine(SubMakeSql_GetMac())
                strSQL.AppendLine(") ")
            End If

            strSQL.AppendLine(" ) AS ZK ")

            ' When HinJun is Cd, every branch writes '' as HIN_KM, so the second key has no effect
            ' and rows follow HIN_CD. When it is Km, HIN_KM comes from the item master. Within one
            ' item and date, SORT_KEY 1 to 9 orders the kinds: purchase, sale, incoming, outgoing,
            ' cut, production header, production line, processing material, processing result.
            If m_Joken.HinJun = HinNarabi.Cd Then
                strSQL.AppendLine("ORDER BY ZK.SOUKO_CD, ZK.HIN_CD, ZK.YMD, ZK.SORT_KEY, ZK.DEN_NO, ZK.LINE_NO")
            Else
                strSQL.AppendLine("ORDER BY ZK.SOUKO_CD, ZK.HIN_KM, ZK.YMD, ZK.SORT_KEY, ZK.DEN_NO, ZK.LINE_NO")
            End If

            ' ExecuteAdapter fills PO_ds from the finished SQL text. A negative result is treated
            ' as failure, and Exit Try then skips the success assignment.
            intRtn = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "")
            If intRtn < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました"
                Exit Try
            End If

            '-----------------
            '正常終了
            '-----------------
            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is GetData itself, so the message gives the
            ' exception text, then the declaring type and the method name on separate lines.
            Dim callerFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        callerFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        callerFrame.GetMethod().Name

        End Try

        Return rtn

    End Function

    '仕入
    Public Function SubMakeSql_GetSir() As String
        ' Builds the purchase branch: one row per D32 body line, carrying its D31 header values,
        ' with the quantities in SIR_SUR and SIR_JUR. Being the first SELECT of GetData's union,
        ' its column list fixes the count, order and names that every other builder follows.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        ' SORT_KEY 1 places purchases first among same-day rows of one item. PRD_ROW_TYPE 0 is
        ' written by every branch except the production and processing ones.
        strSQL.AppendLine(" 1 AS SORT_KEY,")
        strSQL.AppendLine("0 AS PRD_ROW_TYPE,")
        strSQL.AppendLine(" '1' AS DATA_TYPE,")
        strSQL.AppendLine(" B.SOUKO_CD, ")
        strSQL.AppendLine(" B.HIN_CD, ")
        ' The item name is only read when the report sorts by name. Otherwise an empty string
        ' fills the position so the column count stays the same.
        If m_Joken.HinJun = HinNarabi.Cd Then
            strSQL.AppendLine(" '' AS HIN_KM, ")
        Else
            strSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
        End If
        ' With the HaitYmd setting, a header whose HAIT_YMD is blank is dated by DEN_YMD, and one
        ' with HAIT_YMD set is dated by HAIT_YMD. The WHERE further down tests the same choice, so
        ' a row's displayed YMD is always the date checked against KikanFr and KikanTo.
        If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
            strSQL.AppendLine(" (CASE H.HAIT_YMD WHEN '' THEN H.DEN_YMD ELSE H.HAIT_YMD END) AS YMD, ")
        Else
            strSQL.AppendLine(" H.DEN_YMD AS YMD, ")
        End If
        strSQL.AppendLine(" H.KAKOU_FL AS KAKOU_FL,")
        strSQL.AppendLine(" H.DATA_NO,")
        strSQL.AppendLine(" H.DEN_NO,")
        strSQL.AppendLine(" B.LINE_NO,")
        strSQL.AppendLine(" B.MEI_SEQ,")
        strSQL.AppendLine(" DN.DENKU_RM,")
        strSQL.AppendLine(" SK.SIRSK_RM AS SAKI_NM,")
        strSQL.AppendLine(" B.SUNPOU_1,")
        strSQL.AppendLine(" B.SUNPOU_2,")
        strSQL.AppendLine(" B.SUNPOU_3,")
        strSQL.AppendLine(" B.SUNPOU_4,")
        strSQL.AppendLine(" ISNULL(B.LOT_NO,'') AS LOT_NO,")
        strSQL.AppendLine(" ISNULL(B.LOT_RENBAN,'') AS LOT_RENBAN,")
        ' For purchases TANKA is the body TANKA and URI_TANKA is 0. Only the sales branch puts a
        ' selling price in URI_TANKA.
        strSQL.AppendLine(" B.TANKA AS TANKA,")
        strSQL.AppendLine(" 0 AS URI_TANKA,")
        strSQL.AppendLine(" B.G_TANKA_KBN AS G_TANKA_KBN,")
        strSQL.AppendLine(" B.INSU AS SIR_SUR,")
        strSQL.AppendLine(" B.JUR AS SIR_JUR,")

        ' Each branch fills only its own quantity pair and writes Null to all the others. The pair
        ' that is not Null therefore tells which kind a ZK row is. ZAN_SUR and ZAN_JUR are Null in
        ' every branch of this module.
        strSQL.AppendLine(" Null AS URI_SUR,")
        strSQL.AppendLine(" Null AS URI_JUR,")
        strSQL.AppendLine(" Null AS NYU_SUR,")
        strSQL.AppendLine(" Null AS NYU_JUR,")
        strSQL.AppendLine(" Null AS SYU_SUR,")
        strSQL.AppendLine(" Null AS SYU_JUR,")
        strSQL.AppendLine(" Null AS CUT_SUR,")
        strSQL.AppendLine(" Null AS CUT_JUR,")
        strSQL.AppendLine(" Null AS PRD_SUR,")
        strSQL.AppendLine(" Null AS PRD_JUR,")
        strSQL.AppendLine(" Null AS MAC_SUR,")
        strSQL.AppendLine(" Null AS MAC_JUR,")
        strSQL.AppendLine(" Null AS ZAN_SUR,")
        strSQL.AppendLine(" Null AS ZAN_JUR,")

        ' Joins the trimmed order number and the order line number padded to three digits. JYU_NO
        ' ' J10 ' with JB.LINE_NO 7 gives 'J10-007'. If no D07 line matched the LEFT JOIN, IsNull
        ' yields '' and RIGHT('000', 3) gives 'J10-000'. A blank JYU_NO gives ''. JB is matched on
        ' JDATA_NO and JMEI_SEQ here.
        strSQL.AppendLine(" (CASE WHEN B.JYU_NO <> '' THEN LTRIM(RTRIM(B.JYU_NO)) + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")

        strSQL.AppendLine(" B.BIKOU ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D31_SIR_HD AS H ")
        ' Header and body are paired on DATA_NO and company. The inner joins to the item,
        ' supplier, warehouse and document-kind masters drop any body line that lacks a matching
        ' master record.
        strSQL.AppendLine(" INNER JOIN D32_SIR_BD AS B ON " & _
                          " B.DATA_NO = H.DATA_NO AND " & _
                          "B.KAISYA_CD = H.KAISYA_CD  ")
        strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                          " HN.HIN_CD = B.HIN_CD AND " & _
                          "HN.KAISYA_CD = B.KAISYA_CD ")

        '20140211add
        strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        strSQL.AppendLine(" INNER JOIN M42_SIRSK AS SK ON " & _
                          " SK.SIRSK_CD = H.SIRSK_CD AND " & _
                          "SK.KAISYA_CD = B.KAISYA_CD ")
        strSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
                          " SO.SOUKO_CD = B.SOUKO_CD AND " & _
                          "SO.KAISYA_CD = B.KAISYA_CD ")

        ' Only document kinds whose ZAIK_FUGO is non-zero pass this inner join. Lines of a kind
        ' with ZAIK_FUGO 0 never reach the ledger.
        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                          " DN.ZAIK_FUGO <> 0 AND ")
        strSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
                          "DN.KAISYA_CD = B.KAISYA_CD ")

        strSQL.AppendLine("WHERE")

        '在庫計上日が検収日なら
        If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
            ' Same date choice as the YMD column: a blank HAIT_YMD falls back to DEN_YMD for the
            ' range test. BETWEEN is inclusive at both ends, and the dates are compared as
            ' strings, so KikanFr and KikanTo must use the stored format.
            strSQL.AppendLine(" ((H.HAIT_YMD = '' AND " & _
                              " (H.DEN_YMD " & _
                              " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "')) OR " & _
                              "(H.HAIT_YMD <> '' AND " & _
                              "(H.HAIT_YMD" & _
                              " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "'))) AND ")
        Else
            strSQL.AppendLine(" (H.DEN_YMD" & _
                              " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND")
        End If

        ' Every optional condition ends in AND, and the company condition appended last closes the
        ' chain. That closing term must stay last or the SQL ends in a dangling AND. An empty
        ' field adds nothing. An unset field also adds nothing, because VB compares a Nothing
        ' string as equal to "".
        If m_Joken.SoukoCd <> "" Then
            strSQL.AppendLine(" B.SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND")
        End If
        ' The code range is compared as text and is inclusive. Either bound may be given alone,
        ' leaving the other side open.
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" B.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" B.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlText(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlText(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlText(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN4= '" & SqlText(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlText(m_Joken.HinKbn5) & "' AND")
        End If
        ' The lot text is wrapped in % for a contains match. SqlText only doubles quotes, so a %
        ' or _ typed in the condition keeps its LIKE wildcard meaning.
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" B.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine(" HN.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine(" HN.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            ' Sizes are compared as numbers. SqlNumber throws on text that is not a number, and
            ' GetData's Catch turns that into PO_ErrMsg with a -255 result.
            strSQL.AppendLine("B.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("B.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
        End If
        If m_Joken.Sunpou_3 <> "" Then
            strSQL.AppendLine("B.SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND")
        End If
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("B.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
        End If
        ' The company code closes the WHERE chain opened above and keeps rows to the current
        ' company.
        strSQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return strSQL.ToString
    End Function

    '売上
    Public Function SubMakeSql_GetUri() As String
        ' Builds the sales branch, with the same column layout as purchases. It differs in
        ' SORT_KEY 2, DATA_TYPE '5', a blank KAKOU_FL, the customer short name as SAKI_NM, and
        ' quantities in URI_SUR and URI_JUR.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 2 AS SORT_KEY,")
        strSQL.AppendLine("0 AS PRD_ROW_TYPE,")
        strSQL.AppendLine(" '5' AS DATA_TYPE,")
        strSQL.AppendLine(" B.SOUKO_CD, ")
        strSQL.AppendLine(" B.HIN_CD, ")
        If m_Joken.HinJun = HinNarabi.Cd Then
            strSQL.AppendLine(" '' AS HIN_KM, ")
        Else
            strSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
        End If
        If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
            strSQL.AppendLine(" (CASE H.HAIT_YMD WHEN '' THEN H.DEN_YMD ELSE H.HAIT_YMD END) AS YMD, ")
        Else
            strSQL.AppendLine(" H.DEN_YMD AS YMD, ")
        End If
        strSQL.AppendLine(" '' AS KAKOU_FL,")
        strSQL.AppendLine(" H.DATA_NO,")
        strSQL.AppendLine(" H.DEN_NO,")
        strSQL.AppendLine(" B.LINE_NO,")
        strSQL.AppendLine(" B.MEI_SEQ,")
        strSQL.AppendLine(" DN.DENKU_RM,")
        strSQL.AppendLine(" TK.TOKSK_RM AS SAKI_NM,")
        strSQL.AppendLine(" B.SUNPOU_1,")
        strSQL.AppendLine(" B.SUNPOU_2,")
        strSQL.AppendLine(" B.SUNPOU_3,")
        strSQL.AppendLine(" B.SUNPOU_4,")
        strSQL.AppendLine(" ISNULL(B.LOT_NO,'') AS LOT_NO,")
        strSQL.AppendLine(" ISNULL(B.LOT_RENBAN,'') AS LOT_RENBAN,")
        ' Sales put the body GENTANKA in the TANKA position and the body TANKA in URI_TANKA. TANKA
        ' therefore holds the body GENTANKA here, not the price charged.
        strSQL.AppendLine(" B.GENTANKA AS TANKA,")
        strSQL.AppendLine(" B.TANKA AS URI_TANKA,")
        strSQL.AppendLine(" B.G_TANKA_KBN AS G_TANKA_KBN,")
        strSQL.AppendLine(" Null AS SIR_SUR,")
        strSQL.AppendLine(" Null AS SIR_JUR,")
        ' Sales quantities go into the URI pair as stored, without a sign change.
        strSQL.AppendLine(" B.INSU AS URI_SUR,")
        strSQL.AppendLine(" B.JUR AS URI_JUR,")
        strSQL.AppendLine(" Null AS NYU_SUR,")
        strSQL.AppendLine(" Null AS NYU_JUR,")
        strSQL.AppendLine(" Null AS SYU_SUR,")
        strSQL.AppendLine(" Null AS SYU_JUR,")
        strSQL.AppendLine(" Null AS CUT_SUR,")
        strSQL.AppendLine(" Null AS CUT_JUR,")
        strSQL.AppendLine(" Null AS PRD_SUR,")
        strSQL.AppendLine(" Null AS PRD_JUR,")
        strSQL.AppendLine(" Null AS MAC_SUR,")
        strSQL.AppendLine(" Null AS MAC_JUR,")
        strSQL.AppendLine(" Null AS ZAN_SUR,")
        strSQL.AppendLine(" Null AS ZAN_JUR,")

        strSQL.AppendLine(" (CASE WHEN B.JYU_NO <> '' THEN LTRIM(RTRIM(B.JYU_NO)) + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")

        strSQL.AppendLine(" B.BIKOU ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D11_URI_HD AS H ")
        strSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON " & _
                          " B.DATA_NO = H.DATA_NO AND " & _
                          "B.KAISYA_CD = H.KAISYA_CD  ")
        ' After the item join, the order line lookup for sales matches D07 on JYU_NO and JMEI_SEQ,
        ' where purchases match on JDATA_NO. The same three-digit suffix rule applies when no line
        ' is found.
        strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                          " HN.HIN_CD = B.HIN_CD AND " & _
                          "HN.KAISYA_CD = B.KAISYA_CD ")
        '20140211add
        strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JYU_NO = B.JYU_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' The customer comes from the header TOKSK_CD. A header without a matching M32_TOKSK
        ' record removes all of its lines from the ledger.
        strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON " & _
                          " TK.TOKSK_CD = H.TOKSK_CD AND " & _
                          "TK.KAISYA_CD = B.KAISYA_CD ")
        strSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
                          " SO.SOUKO_CD = B.SOUKO_CD AND " & _
                          "SO.KAISYA_CD = B.KAISYA_CD ")

        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                          " DN.ZAIK_FUGO <> 0 AND ")
        strSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
                          "DN.KAISYA_CD = B.KAISYA_CD ")

        strSQL.AppendLine("WHERE")

        '在庫計上日が検収日なら
        If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
            ' The range test uses the same HAIT_YMD / DEN_YMD choice as the YMD column above, so
            ' sales dated by receipt and by document follow the purchase rules exactly.
            strSQL.AppendLine(" ((H.HAIT_YMD = '' AND " & _
                              " (H.DEN_YMD " & _
                              " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "')) OR " & _
                              "(H.HAIT_YMD <> '' AND " & _
                              "(H.HAIT_YMD" & _
                              " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "'))) AND ")
        Else
            strSQL.AppendLine(" (H.DEN_YMD" & _
                              " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND")
        End If

        If m_Joken.SoukoCd <> "" Then
            strSQL.AppendLine(" B.SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND")
        End If
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" B.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" B.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlText(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlText(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlText(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN4= '" & SqlText(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlText(m_Joken.HinKbn5) & "' AND")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" B.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine(" HN.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine(" HN.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("B.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("B.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
        End If
        If m_Joken.Sunpou_3 <> "" Then
            strSQL.AppendLine("B.SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND")
        End If
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("B.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
        End If
        ' Closes the sales WHERE chain with the company code.
        strSQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return strSQL.ToString
    End Function

    '入庫
    Public Function SubMakeSql_GetNsk_Nyuko() As String
        ' Builds the incoming side of D41/D42 movement documents, keeping only body lines coded
        ' 710 or 711. Its YMD is always the header DEN_YMD, without the HAIT_YMD switch used by
        ' purchases and sales.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 3 AS SORT_KEY,")
        strSQL.AppendLine("0 AS PRD_ROW_TYPE,")
        strSQL.AppendLine(" '711' AS DATA_TYPE,")
        ' The warehouse is the body SOUKO_CD when the header is coded 714, and the header
        ' NYUSOUKO_CD otherwise. The alias differs from SOUKO_CD, but the value lands in
        ' ZK.SOUKO_CD because union columns match by position.
        strSQL.AppendLine(" CASE H.DENKU_CD WHEN '714' THEN B.SOUKO_CD ELSE H.NYUSOUKO_CD END AS NYUSOUKO_CD, ")
        strSQL.AppendLine(" B.HIN_CD, ")
        If m_Joken.HinJun = HinNarabi.Cd Then
            strSQL.AppendLine(" '' AS HIN_KM, ")
        Else
            strSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
        End If
        strSQL.AppendLine(" H.DEN_YMD AS YMD, ")
        strSQL.AppendLine(" '' AS KAKOU_FL,")
        strSQL.AppendLine(" H.DATA_NO,")
        strSQL.AppendLine(" H.DEN_NO,")
        strSQL.AppendLine(" B.LINE_NO,")
        strSQL.AppendLine(" B.MEI_SEQ,")
        strSQL.AppendLine(" DN.DENKU_RM,")
        ' The partner text depends on the codes. A header coded 714 gives '（在庫振替）'. A body coded
        ' 710 names the sending warehouse from SO_SYU, for example '（Xから入庫）' for a warehouse named
        ' X, or '（から入庫）' when no warehouse matched. Anything else gives '（入庫）'.
        strSQL.AppendLine(" CASE H.DENKU_CD WHEN 714 THEN '（在庫振替）' ELSE")
        strSQL.AppendLine(" (CASE B.DENKU_CD " & _
                          " WHEN '710' THEN '（' + IsNull(SO_SYU.SOUKO_RM, '') +'から入庫）' " & _
                          " ELSE '（入庫）' END) END AS SAKI_NM, ")
        strSQL.AppendLine(" B.SUNPOU_1,")
        strSQL.AppendLine(" B.SUNPOU_2,")
        strSQL.AppendLine(" B.SUNPOU_3,")
        strSQL.AppendLine(" B.SUNPOU_4,")
        strSQL.AppendLine(" ISNULL(B.LOT_NO,'') AS LOT_NO,")
        strSQL.AppendLine(" ISNULL(B.LOT_RENBAN,'') AS LOT_RENBAN,")
        ' TANKA is the body TANKA and URI_TANKA is 0, as for purchases.
        strSQL.AppendLine(" B.TANKA AS TANKA,")
        strSQL.AppendLine(" 0 AS URI_TANKA,")
        strSQL.AppendLine(" B.G_TANKA_KBN AS G_TANKA_KBN,")

        strSQL.AppendLine(" Null AS SIR_SUR,")
        strSQL.AppendLine(" Null AS SIR_JUR,")
        strSQL.AppendLine(" Null AS URI_SUR,")
        strSQL.AppendLine(" Null AS URI_JUR,")
        strSQL.AppendLine(" B.INSU AS NYU_SUR,")
        strSQL.AppendLine(" B.JUR AS NYU_JUR,")
        strSQL.AppendLine(" Null AS SYU_SUR,")
        strSQL.AppendLine(" Null AS SYU_JUR,")
        strSQL.AppendLine(" Null AS CUT_SUR,")
        strSQL.AppendLine(" Null AS CUT_JUR,")
        strSQL.AppendLine(" Null AS PRD_SUR,")
        strSQL.AppendLine(" Null AS PRD_JUR,")
        strSQL.AppendLine(" Null AS MAC_SUR,")
        strSQL.AppendLine(" Null AS MAC_JUR,")
        strSQL.AppendLine(" Null AS ZAN_SUR,")
        strSQL.AppendLine(" Null AS ZAN_JUR,")

        ' Incoming rows always carry an empty order reference. This branch has no D07 join.
        strSQL.AppendLine(" '' AS JYU_NO_LINE_NO,")

        strSQL.AppendLine(" B.BIKOU ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D41_NYUSYU_HD AS H ")

        strSQL.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON " & _
                          " B.DATA_NO = H.DATA_NO AND " & _
                          "B.KAISYA_CD = H.KAISYA_CD  ")

        strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                          " HN.HIN_CD = B.HIN_CD AND " & _
                          "HN.KAISYA_CD = B.KAISYA_CD ")

        ' Both warehouse joins are LEFT joins, so a missing warehouse record does not drop the
        ' line. SO_SYU is the one read for the partner text.
        strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON " & _
                          " SO.SOUKO_CD = H.NYUSOUKO_CD AND " & _
                          "SO.KAISYA_CD = H.KAISYA_CD ")

        strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_SYU ON " & _
                          " SO_SYU.SOUKO_CD = H.SYUSOUKO_CD AND " & _
                          "SO_SYU.KAISYA_CD = H.KAISYA_CD ")

        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                          " DN.ZAIK_FUGO <> 0 AND ")
        strSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
                          "DN.KAISYA_CD = B.KAISYA_CD ")

        strSQL.AppendLine("WHERE")
        ' 710 and 711 are the only body codes kept here. 710 also passes the outgoing branch's
        ' WHERE, which gives the pair of rows described in GetData.
        strSQL.AppendLine(" (B.DENKU_CD= '710' OR ")
        strSQL.AppendLine("  B.DENKU_CD= '711') AND ")

        strSQL.AppendLine(" (H.DEN_YMD" & _
                          " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND")

        If m_Joken.SoukoCd <> "" Then
            ' The warehouse filter repeats the CASE used for the column, so a selected warehouse
            ' matches exactly the rows shown under it.
            strSQL.AppendLine(" CASE H.DENKU_CD WHEN '714' THEN B.SOUKO_CD ELSE H.NYUSOUKO_CD END ='" & SqlText(m_Joken.SoukoCd) & "' AND")
        End If
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" B.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" B.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlText(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlText(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlText(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN4= '" & SqlText(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlText(m_Joken.HinKbn5) & "' AND")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" B.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine(" HN.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine(" HN.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("B.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("B.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
        End If
        If m_Joken.Sunpou_3 <> "" Then
            strSQL.AppendLine("B.SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND")
        End If
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("B.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
        End If
        ' Closes the incoming WHERE chain with the company code.
        strSQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return strSQL.ToString
    End Function

    '出庫
    Public Function SubMakeSql_GetNsk_Syuko() As String
        ' Builds the outgoing side of the same D41/D42 documents, keeping body lines coded 710,
        ' 712 or 713, with the quantities in SYU_SUR and SYU_JUR. The warehouse is the header
        ' SYUSOUKO_CD unless the header is coded 714.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 4 AS SORT_KEY,")
        strSQL.AppendLine("0 AS PRD_ROW_TYPE,")
        strSQL.AppendLine(" '712' AS DATA_TYPE,")
        strSQL.AppendLine(" CASE H.DENKU_CD WHEN '714' THEN B.SOUKO_CD ELSE H.SYUSOUKO_CD END AS SYUSOUKO_CD, ")
        strSQL.AppendLine(" B.HIN_CD, ")
        If m_Joken.HinJun = HinNarabi.Cd Then
            strSQL.AppendLine(" '' AS HIN_KM, ")
        Else
            strSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
        End If
        strSQL.AppendLine(" H.DEN_YMD AS YMD, ")
        ' This position corresponds to KAKOU_FL in ZK. The value is an empty string, as in the
        ' other non-purchase branches.
        strSQL.AppendLine(" '' AS KAKOU_MEI_FL,")
        strSQL.AppendLine(" H.DATA_NO,")
        strSQL.AppendLine(" H.DEN_NO,")
        strSQL.AppendLine(" B.LINE_NO,")
        strSQL.AppendLine(" B.MEI_SEQ,")
        strSQL.AppendLine(" DN.DENKU_RM,")
        ' The partner text depends on the codes. A header coded 714 gives '（在庫振替）'. A body coded
        ' 710 names the receiving warehouse from SO_NYU, for example '（Xへ出庫）'. 712 gives '（出庫）'.
        ' Given the WHERE below, only 713 reaches the ELSE text '（棚卸差異）'.
        strSQL.AppendLine(" CASE H.DENKU_CD WHEN 714 THEN '（在庫振替）' ELSE")
        strSQL.AppendLine(" (CASE B.DENKU_CD " & _
                          " WHEN '710' THEN '（' + IsNull(SO_NYU.SOUKO_RM,'') +'へ出庫）' " & _
                          " WHEN '712' THEN '（出庫）' " & _
                          " ELSE '（棚卸差異）' END) END AS SAKI_NM, ")
        strSQL.AppendLine(" B.SUNPOU_1,")
        strSQL.AppendLine(" B.SUNPOU_2,")
        strSQL.AppendLine(" B.SUNPOU_3,")
        strSQL.AppendLine(" B.SUNPOU_4,")
        strSQL.AppendLine(" ISNULL(B.LOT_NO,'') AS LOT_NO,")
        strSQL.AppendLine(" ISNULL(B.LOT_RENBAN,'') AS LOT_RENBAN,")
        strSQL.AppendLine(" B.TANKA AS TANKA,")
        strSQL.AppendLine(" 0 AS URI_TANKA,")
        strSQL.AppendLine(" B.G_TANKA_KBN AS G_TANKA_KBN,")
        strSQL.AppendLine(" Null AS SIR_SUR,")
        strSQL.AppendLine(" Null AS SIR_JUR,")
        strSQL.AppendLine(" Null AS URI_SUR,")
        strSQL.AppendLine(" Null AS URI_JUR,")
        strSQL.AppendLine(" Null AS NYU_SUR,")
        strSQL.AppendLine(" Null AS NYU_JUR,")
        ' Outgoing quantities are written as stored, with no sign change here.
        strSQL.AppendLine(" B.INSU AS SYU_SUR,")
        strSQL.AppendLine(" B.JUR AS SYU_JUR,")
        strSQL.AppendLine(" Null AS CUT_SUR,")
        strSQL.AppendLine(" Null AS CUT_JUR,")
        strSQL.AppendLine(" Null AS PRD_SUR,")
        strSQL.AppendLine(" Null AS PRD_JUR,")
        strSQL.AppendLine(" Null AS MAC_SUR,")
        strSQL.AppendLine(" Null AS MAC_JUR,")
        strSQL.AppendLine(" Null AS ZAN_SUR,")
        strSQL.AppendLine(" Null AS ZAN_JUR,")

        strSQL.AppendLine(" (CASE WHEN B.JYU_NO <> '' THEN LTRIM(RTRIM(B.JYU_NO)) + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")

        strSQL.AppendLine(" B.BIKOU ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D41_NYUSYU_HD AS H ")

        strSQL.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON " & _
                          " B.DATA_NO = H.DATA_NO AND " & _
                          "B.KAISYA_CD = H.KAISYA_CD  ")

        strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                          " HN.HIN_CD = B.HIN_CD AND " & _
                          "HN.KAISYA_CD = B.KAISYA_CD ")

        ' The order line is matched on JYU_NO and JMEI_SEQ, as in sales. Unlike the incoming
        ' branch, outgoing rows can carry an order reference.
        strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JYU_NO = B.JYU_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON " & _
                          " SO.SOUKO_CD = H.SYUSOUKO_CD AND " & _
                          "SO.KAISYA_CD = B.KAISYA_CD ")

        strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_NYU ON " & _
                          " SO_NYU.SOUKO_CD = H.NYUSOUKO_CD AND " & _
                          "SO_NYU.KAISYA_CD = H.KAISYA_CD ")

        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                          " DN.ZAIK_FUGO <> 0 AND ")
        strSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
                          "DN.KAISYA_CD = B.KAISYA_CD ")

        strSQL.AppendLine("WHERE")
        ' 710 is shared with the incoming branch, while 712 and 713 appear only here.
        strSQL.AppendLine(" (B.DENKU_CD= '710' OR ")
        strSQL.AppendLine("  B.DENKU_CD= '712' OR ")
        strSQL.AppendLine("  B.DENKU_CD= '713') AND ")

        strSQL.AppendLine(" (H.DEN_YMD" & _
                          " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND")
        If m_Joken.SoukoCd <> "" Then
            ' The warehouse filter uses the same 714 switch as the displayed warehouse column.
            strSQL.AppendLine(" CASE H.DENKU_CD WHEN '714' THEN B.SOUKO_CD ELSE H.SYUSOUKO_CD END ='" & SqlText(m_Joken.SoukoCd) & "' AND")
        End If

        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" B.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" B.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlText(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlText(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlText(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN4= '" & SqlText(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlText(m_Joken.HinKbn5) & "' AND")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" B.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine(" HN.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine(" HN.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("B.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("B.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
        End If
        If m_Joken.Sunpou_3 <> "" Then
            strSQL.AppendLine("B.SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND")
        End If
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("B.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
        End If
        ' Closes the outgoing WHERE chain with the company code.
        strSQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return strSQL.ToString
    End Function

    '切断
    Public Function SubMakeSql_GetCut() As String
        ' Builds the cutting branch from the single table D63_CUT, which needs no header join. Its
        ' YMD and range test use CT.DEN_YMD, and the partner text is fixed.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 5 AS SORT_KEY,")
        strSQL.AppendLine("0 AS PRD_ROW_TYPE,")
        strSQL.AppendLine(" 'D' AS DATA_TYPE,")
        strSQL.AppendLine(" CT.SOUKO_CD, ")
        strSQL.AppendLine(" CT.HIN_CD, ")
        If m_Joken.HinJun = HinNarabi.Cd Then
            strSQL.AppendLine(" '' AS HIN_KM, ")
        Else
            strSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
        End If
        strSQL.AppendLine(" CT.DEN_YMD AS YMD, ")
        strSQL.AppendLine(" '' AS KAKOU_FL,")
        strSQL.AppendLine(" CT.DATA_NO,")
        strSQL.AppendLine(" CT.DEN_NO,")
        strSQL.AppendLine(" CT.LINE_NO,")
        strSQL.AppendLine(" CT.MEI_SEQ,")
        strSQL.AppendLine(" DN.DENKU_RM,")
        strSQL.AppendLine(" '（切断入力より）' AS SAKI_NM,")
        strSQL.AppendLine(" CT.SUNPOU_1,")
        strSQL.AppendLine(" CT.SUNPOU_2,")
        strSQL.AppendLine(" CT.SUNPOU_3,")
        strSQL.AppendLine(" CT.SUNPOU_4,")
        strSQL.AppendLine(" ISNULL(CT.LOT_NO,'') AS LOT_NO,")
        strSQL.AppendLine(" ISNULL(CT.LOT_RENBAN,'') AS LOT_RENBAN,")
        ' Cut rows take the record's GENTANKA as TANKA.
        strSQL.AppendLine(" CT.GENTANKA AS TANKA,")
        strSQL.AppendLine(" 0 AS URI_TANKA,")
        strSQL.AppendLine(" CT.G_TANKA_KBN AS G_TANKA_KBN,")
        strSQL.AppendLine(" Null AS SIR_SUR,")
        strSQL.AppendLine(" Null AS SIR_JUR,")
        strSQL.AppendLine(" Null AS URI_SUR,")
        strSQL.AppendLine(" Null AS URI_JUR,")
        strSQL.AppendLine(" Null AS NYU_SUR,")
        strSQL.AppendLine(" Null AS NYU_JUR,")
        strSQL.AppendLine(" Null AS SYU_SUR,")
        strSQL.AppendLine(" Null AS SYU_JUR,")

        ' The sign depends on the document kind. Codes D11, D13 and D14 keep the stored INSU, and
        ' any other code is negated. INSU 5 on a D12 record gives CUT_SUR -5, and the same record
        ' coded D11 gives 5. JUR follows the same rule on the next line.
        strSQL.AppendLine(" CASE WHEN CT.DENKU_CD IN('D11','D13','D14') THEN CT.INSU ELSE CT.INSU *-1 END AS CUT_SUR,")
        strSQL.AppendLine(" CASE WHEN CT.DENKU_CD IN('D11','D13','D14') THEN CT.JUR ELSE CT.JUR *-1 END AS CUT_JUR,")

        strSQL.AppendLine(" Null AS PRD_SUR,")
        strSQL.AppendLine(" Null AS PRD_JUR,")
        strSQL.AppendLine(" Null AS MAC_SUR,")
        strSQL.AppendLine(" Null AS MAC_JUR,")
        strSQL.AppendLine(" Null AS ZAN_SUR,")
        strSQL.AppendLine(" Null AS ZAN_JUR,")


        'spaceが入っている時
        strSQL.AppendLine(" (CASE WHEN LTRIM(RTRIM(CT.JYU_NO)) <> '' THEN LTRIM(RTRIM(CT.JYU_NO)) + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")

        strSQL.AppendLine(" CT.BIKOU ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D63_CUT AS CT ")
        ' The item, warehouse and document-kind masters are inner joined. The order line lookup
        ' between them is a LEFT join on JDATA_NO and JMEI_SEQ.
        strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                          " HN.HIN_CD = CT.HIN_CD AND " & _
                          "HN.KAISYA_CD = CT.KAISYA_CD ")
        '20140211 add
        strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = CT.JDATA_NO AND JB.JMEI_SEQ = CT.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
                          " SO.SOUKO_CD = CT.SOUKO_CD AND " & _
                          "SO.KAISYA_CD = CT.KAISYA_CD ")

        ' Only cutting kinds whose ZAIK_FUGO is non-zero are kept.
        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                          " DN.ZAIK_FUGO <> 0 AND ")
        strSQL.AppendLine(" DN.DENKU_CD = CT.DENKU_CD AND " & _
                          "DN.KAISYA_CD = CT.KAISYA_CD ")

        strSQL.AppendLine("WHERE")
        ' The range test is on the record's own DEN_YMD.
        strSQL.AppendLine(" (CT.DEN_YMD" & _
                          " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND")

        If m_Joken.SoukoCd <> "" Then
            strSQL.AppendLine(" CT.SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND")
        End If
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" CT.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" CT.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlText(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlText(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlText(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN4= '" & SqlText(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlText(m_Joken.HinKbn5) & "' AND")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" CT.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine(" HN.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine(" HN.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("CT.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("CT.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
        End If
        If m_Joken.Sunpou_3 <> "" Then
            strSQL.AppendLine("CT.SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND")
        End If
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("CT.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
        End If
        ' Closes the cutting WHERE chain on the record's own company column.
        strSQL.AppendLine(" CT.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return strSQL.ToString
    End Function

    '製造ヘッダー
    Public Function SubMakeSql_GetPrdHd() As String
        ' Builds one row per production header whose PRD_STATE is '2', dated by END_YMD. The
        ' finished item code is put in the HIN_CD position, and the header quantities go into
        ' PRD_SUR and PRD_JUR.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 6 AS SORT_KEY,")
        strSQL.AppendLine("1 AS PRD_ROW_TYPE,")
        strSQL.AppendLine(" 'A' AS DATA_TYPE,")
        strSQL.AppendLine(" H.SOUKO_CD, ")
        ' Because KANSEIHIN_CD occupies the HIN_CD position, the code range filters further down
        ' compare against KANSEIHIN_CD for this branch.
        strSQL.AppendLine(" H.KANSEIHIN_CD, ")
        If m_Joken.HinJun = HinNarabi.Cd Then
            strSQL.AppendLine(" '' AS HIN_KM, ")
        Else
            strSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
        End If
        strSQL.AppendLine(" H.END_YMD AS YMD, ")
        strSQL.AppendLine(" '' AS KAKOU_FL,")
        strSQL.AppendLine(" H.DATA_NO,")
        strSQL.AppendLine(" H.DEN_NO,")
        ' A header has no line, so 0 fills LINE_NO and MEI_SEQ. These sort before any real line
        ' number within the same document.
        strSQL.AppendLine(" 0 AS LINE_NO,")
        strSQL.AppendLine(" 0 AS MEI_SEQ,")
        strSQL.AppendLine(" DN.DENKU_RM,")
        ' The partner text is the name of the warehouse the header is booked to.
        strSQL.AppendLine(" SO.SOUKO_RM AS SAKI_NM,")
        strSQL.AppendLine(" H.SUNPOU_1,")
        strSQL.AppendLine(" H.SUNPOU_2,")
        strSQL.AppendLine(" H.SUNPOU_3,")
        strSQL.AppendLine(" H.SUNPOU_4,")
        strSQL.AppendLine(" ISNULL(H.LOT_NO,'') AS LOT_NO,")
        strSQL.AppendLine(" ISNULL(H.LOT_RENBAN,'') AS LOT_RENBAN,")


        '数量管理区分"1"金額管理（金額管理では数量管理された商品は出ない為）
        strSQL.AppendLine(" CASE HN.SUR_KANRI_KBN WHEN 1" & _
                         " THEN H.JUR_TANKA ELSE H.SUR_TANKA END AS TANKA,")

        strSQL.AppendLine(" 0 AS URI_TANKA,")

        ' Paired with the TANKA choice above: SUR_KANRI_KBN 1 gives JUR_TANKA and 'K', and any
        ' other value gives SUR_TANKA and 'P'.
        strSQL.AppendLine(" CASE HN.SUR_KANRI_KBN WHEN 1" & _
                         " THEN 'K' ELSE 'P' END AS G_TANKA_KBN,")

        strSQL.AppendLine(" Null AS SIR_SUR,")
        strSQL.AppendLine(" Null AS SIR_JUR,")
        strSQL.AppendLine(" Null AS URI_SUR,")
        strSQL.AppendLine(" Null AS URI_JUR,")
        strSQL.AppendLine(" Null AS NYU_SUR,")
        strSQL.AppendLine(" Null AS NYU_JUR,")
        strSQL.AppendLine(" Null AS SYU_SUR,")
        strSQL.AppendLine(" Null AS SYU_JUR,")
        strSQL.AppendLine(" Null AS CUT_SUR,")
        strSQL.AppendLine(" Null AS CUT_JUR,")
        ' Header quantities are written as stored, with no sign change.
        strSQL.AppendLine(" H.INSU AS PRD_SUR,")
        strSQL.AppendLine(" H.JUR AS PRD_JUR,")
        strSQL.AppendLine(" Null AS MAC_SUR,")
        strSQL.AppendLine(" Null AS MAC_JUR,")
        strSQL.AppendLine(" Null AS ZAN_SUR,")
        strSQL.AppendLine(" Null AS ZAN_JUR,")

        strSQL.AppendLine(" (CASE WHEN H.JYU_NO <> '' THEN LTRIM(RTRIM(H.JYU_NO)) + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")

        ' Headers have no remark of their own, so an empty string fills the BIKOU position.
        strSQL.AppendLine(" '' AS BIKOU ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D61_PRD_HD AS H ")
        strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                          " HN.HIN_CD = H.KANSEIHIN_CD AND " & _
                          "HN.KAISYA_CD = H.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = H.JDATA_NO AND JB.JMEI_SEQ = H.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        strSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
                          " SO.SOUKO_CD = H.SOUKO_CD AND " & _
                          "SO.KAISYA_CD = H.KAISYA_CD ")

        ' The document kind is fixed to 'A13' instead of being taken from the row, and no
        ' ZAIK_FUGO test is applied. Every qualifying header gets a row as long as an A13 record
        ' exists for the company.
        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        strSQL.AppendLine(" DN.DENKU_CD = 'A13' AND " & _
                          "DN.KAISYA_CD = H.KAISYA_CD ")

        strSQL.AppendLine("WHERE")
        ' Only headers in state '2' are listed here. The body branch accepts every state except
        ' '0', so a production still running can have line rows without a header row.
        strSQL.AppendLine("H.PRD_STATE ='2' AND ")
        strSQL.AppendLine(" (H.END_YMD" & _
                          " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND")

        If m_Joken.SoukoCd <> "" Then
            strSQL.AppendLine(" H.SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND")
        End If
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" H.KANSEIHIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" H.KANSEIHIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlText(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlText(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlText(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN4= '" & SqlText(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlText(m_Joken.HinKbn5) & "' AND")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" H.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine(" HN.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine(" HN.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("H.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("H.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
        End If
        If m_Joken.Sunpou_3 <> "" Then
            strSQL.AppendLine("H.SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND")
        End If
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("H.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
        End If
        ' Closes the header WHERE chain with the company code.
        strSQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return strSQL.ToString
    End Function


    '製造ボディ
    Public Function SubMakeSql_GetPrdBd() As String
        ' Builds production line rows from derived table S, which holds one consumed-material row
        ' and one completed row for each D62 body line. The outer SELECT then adds item,
        ' warehouse, order and document-kind details and applies the item master filters.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 7 AS SORT_KEY,")
        ' PRD_ROW_TYPE comes from S: 1 for the consumed-material half and 2 for the completed
        ' half.
        strSQL.AppendLine("S.PRD_ROW_TYPE,")
        strSQL.AppendLine(" 'A' AS DATA_TYPE,")
        strSQL.AppendLine(" S.SOUKO_CD, ")
        strSQL.AppendLine(" S.HIN_CD, ")
        If m_Joken.HinJun = HinNarabi.Cd Then
            strSQL.AppendLine(" '' AS HIN_KM, ")
        Else
            strSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
        End If
        ' Lines are dated by the header START_YMD. A production that starts inside the range but
        ' ends outside it therefore lists its lines without the matching header row.
        strSQL.AppendLine(" S.START_YMD AS YMD, ")
        strSQL.AppendLine(" '' AS KAKOU_FL,")
        strSQL.AppendLine(" S.DATA_NO,")
        strSQL.AppendLine(" S.DEN_NO,")
        strSQL.AppendLine(" S.LINE_NO,")
        strSQL.AppendLine(" S.MEI_SEQ,")
        strSQL.AppendLine(" DN.DENKU_RM,")
        strSQL.AppendLine(" SO.SOUKO_RM AS SAKI_NM,")
        strSQL.AppendLine(" S.SUNPOU_1,")
        strSQL.AppendLine(" S.SUNPOU_2,")
        strSQL.AppendLine(" S.SUNPOU_3,")
        strSQL.AppendLine(" S.SUNPOU_4,")
        strSQL.AppendLine(" ISNULL(S.LOT_NO,'') AS LOT_NO,")
        strSQL.AppendLine(" ISNULL(S.LOT_RENBAN,'') AS LOT_RENBAN,")
        ' A missing body unit price becomes 0 instead of Null.
        strSQL.AppendLine(" ISNULL(S.TANKA,0) AS TANKA,")
        strSQL.AppendLine(" 0 AS URI_TANKA,")
        strSQL.AppendLine(" S.G_TANKA_KBN AS G_TANKA_KBN,")

        strSQL.AppendLine(" Null AS SIR_SUR,")
        strSQL.AppendLine(" Null AS SIR_JUR,")
        strSQL.AppendLine(" Null AS URI_SUR,")
        strSQL.AppendLine(" Null AS URI_JUR,")
        strSQL.AppendLine(" Null AS NYU_SUR,")
        strSQL.AppendLine(" Null AS NYU_JUR,")
        strSQL.AppendLine(" Null AS SYU_SUR,")
        strSQL.AppendLine(" Null AS SYU_JUR,")
        strSQL.AppendLine(" Null AS CUT_SUR,")
        strSQL.AppendLine(" Null AS CUT_JUR,")
        strSQL.AppendLine(" S.INSU AS PRD_SUR,")
        strSQL.AppendLine(" S.JUR AS PRD_JUR,")
        strSQL.AppendLine(" Null AS MAC_SUR,")
        strSQL.AppendLine(" Null AS MAC_JUR,")
        strSQL.AppendLine(" Null AS ZAN_SUR,")
        strSQL.AppendLine(" Null AS ZAN_JUR,")

        strSQL.AppendLine(" (CASE WHEN S.JYU_NO <> '' THEN LTRIM(RTRIM(S.JYU_NO)) + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")

        strSQL.AppendLine(" S.BIKOU ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine("( ")
        '製造実績（完成品以外）
        strSQL.AppendLine("SELECT")
        ' Consumed-material half: every column is taken from the Z_-prefixed body fields.
        strSQL.AppendLine("1 AS PRD_ROW_TYPE,")
        strSQL.AppendLine("B.KAISYA_CD,")
        strSQL.AppendLine("B.DATA_NO,")
        strSQL.AppendLine("H.DEN_NO,")
        strSQL.AppendLine("H.JDATA_NO,")
        strSQL.AppendLine("H.JMEI_SEQ,")
        strSQL.AppendLine("H.JYU_NO,")
        strSQL.AppendLine("H.START_YMD,")
        ' The fixed code 'A11' is matched against C06_DENKU further down, so this half only
        ' appears if A11 has a non-zero ZAIK_FUGO.
        strSQL.AppendLine("'A11' AS DENKU_CD,")
        strSQL.AppendLine("B.HIN_CD AS HIN_CD,")
        strSQL.AppendLine("B.MEI_SEQ AS MEI_SEQ,")
        strSQL.AppendLine("B.LINE_NO AS LINE_NO,")
        strSQL.AppendLine("B.LOT_NO AS LOT_NO,")
        strSQL.AppendLine("B.LOT_RENBAN AS LOT_RENBAN,")
        strSQL.AppendLine("B.BIKOU AS BIKOU,")
        strSQL.AppendLine("B.Z_SOUKO_CD AS SOUKO_CD,")
        strSQL.AppendLine("B.Z_SUNPOU_1 AS SUNPOU_1,")
        strSQL.AppendLine("B.Z_SUNPOU_2 AS SUNPOU_2,")
        strSQL.AppendLine("B.Z_SUNPOU_3 AS SUNPOU_3,")
        strSQL.AppendLine("B.Z_SUNPOU_4 AS SUNPOU_4,")
        ' Consumed quantities are negated. A Z_INSU of 4 becomes INSU -4, and Z_JUR is treated the
        ' same way.
        strSQL.AppendLine("B.Z_INSU * -1 AS INSU,")
        strSQL.AppendLine("B.Z_JUR  * -1 AS JUR,")

        strSQL.AppendLine("B.Z_G_TANKA_KBN AS G_TANKA_KBN,")
        strSQL.AppendLine("B.Z_TANKA AS TANKA,")
        strSQL.AppendLine("B.Z_KIN AS KIN")

        strSQL.AppendLine("FROM D62_PRD_BD AS B ")
        strSQL.AppendLine("INNER JOIN D61_PRD_HD AS H ON ")
        strSQL.AppendLine("H.DATA_NO = B.DATA_NO AND ")
        ' The header is joined on DATA_NO and tied to the current company directly, rather than to
        ' the body's company column.
        strSQL.AppendLine("H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine("WHERE ")

        ' Both halves skip headers in state '0'.
        strSQL.AppendLine("H.PRD_STATE <>'0' AND ")
        strSQL.AppendLine(" (H.START_YMD" & _
                          " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND ")

        ' Inside S, the warehouse, code, lot and size filters test the Z_ columns, so a line is
        ' kept or dropped separately for each half.
        If m_Joken.SoukoCd <> "" Then
            strSQL.AppendLine(" B.Z_SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND ")
        End If
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" B.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND ")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" B.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND ")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" B.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If

        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("B.Z_SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND ")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("B.Z_SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND ")
        End If
        If m_Joken.Sunpou_3 <> "" Then
            strSQL.AppendLine("B.Z_SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND ")
        End If
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("B.Z_SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND ")
        End If

        strSQL.AppendLine("B.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' UNION ALL keeps every row from both halves, including equal ones. It also takes its
        ' column names from the first SELECT.
        strSQL.AppendLine("UNION ALL ")
        '製造実績（完成品）
        strSQL.AppendLine("SELECT")
        ' Completed half: N_-prefixed body fields, quantities as stored, fixed code 'A12'.
        strSQL.AppendLine("2 AS PRD_ROW_TYPE,")
        strSQL.AppendLine("B.KAISYA_CD,")
        strSQL.AppendLine("B.DATA_NO,")
        strSQL.AppendLine("H.DEN_NO,")
        strSQL.AppendLine("H.JDATA_NO,")
        strSQL.AppendLine("H.JMEI_SEQ,")
        strSQL.AppendLine("H.JYU_NO,")
        strSQL.AppendLine("H.START_YMD,")
        strSQL.AppendLine("'A12' AS DENKU_CD,")
        strSQL.AppendLine("B.HIN_CD AS HIN_CD,")
        ' The alias does not rename anything: the value reaches S.MEI_SEQ because union columns
        ' are matched by position.
        strSQL.AppendLine("B.MEI_SEQ AS MEI_SQ,")
        strSQL.AppendLine("B.LINE_NO AS LINE_NO,")
        strSQL.AppendLine("B.LOT_NO AS LOT_NO,")
        strSQL.AppendLine("B.LOT_RENBAN AS LOT_RENBAN,")
        strSQL.AppendLine("B.BIKOU AS BIKOU,")
        strSQL.AppendLine("B.N_SOUKO_CD AS SOUKO_CD,")
        strSQL.AppendLine("B.N_SUNPOU_1 AS SUNPOU_1,")
        strSQL.AppendLine("B.N_SUNPOU_2 AS SUNPOU_2,")
        strSQL.AppendLine("B.N_SUNPOU_3 AS SUNPOU_3,")
        strSQL.AppendLine("B.N_SUNPOU_4 AS SUNPOU_4,")
        strSQL.AppendLine("B.N_INSU AS INSU,")
        strSQL.AppendLine("B.N_JUR AS JUR,")
        strSQL.AppendLine("B.N_G_TANKA_KBN AS G_TANKA_KBN,")
        strSQL.AppendLine("B.N_TANKA AS TANKA,")
        strSQL.AppendLine("B.N_KIN AS KIN")

        strSQL.AppendLine("FROM D62_PRD_BD AS B ")
        strSQL.AppendLine("INNER JOIN D61_PRD_HD AS H ON ")
        strSQL.AppendLine("H.DATA_NO = B.DATA_NO AND ")
        strSQL.AppendLine("H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine("WHERE ")

        strSQL.AppendLine("H.PRD_STATE <>'0' AND ")
        strSQL.AppendLine(" (H.START_YMD" & _
                          " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND ")

        If m_Joken.SoukoCd <> "" Then
            ' The completed half filters on N_SOUKO_CD. A line whose two warehouses differ can
            ' therefore keep one half and lose the other.
            strSQL.AppendLine(" B.N_SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND ")
        End If
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" B.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND ")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" B.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND ")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" B.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("B.N_SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND ")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("B.N_SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND ")
        End If
        If m_Joken.Sunpou_3 <> "" Then
            strSQL.AppendLine("B.N_SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND ")
        End If
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("B.N_SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND ")
        End If
        strSQL.AppendLine("B.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
        strSQL.AppendLine(") AS S ")

        ' Item and warehouse are LEFT joined, so a missing master record alone does not drop a
        ' line.
        strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON  ")

        strSQL.AppendLine("HN.HIN_CD =S.HIN_CD AND ")
        strSQL.AppendLine("HN.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

        strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  ")
        strSQL.AppendLine("SO.SOUKO_CD =S.SOUKO_CD AND ")
        strSQL.AppendLine("SO.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

        ' The document kind is inner joined with the ZAIK_FUGO test. Either half disappears
        ' entirely if its fixed code fails that test.
        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                          " DN.ZAIK_FUGO <> 0 AND ")
        strSQL.AppendLine(" DN.DENKU_CD = S.DENKU_CD AND " & _
                          "DN.KAISYA_CD = S.KAISYA_CD ")

        strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = S.JDATA_NO AND JB.JMEI_SEQ = S.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        strSQL.AppendLine("WHERE ")

        ' The item master filters are applied outside S because S has no item columns. When any of
        ' them is set, lines without an M52_HIN record drop out, since a Null column never equals
        ' a value.
        If m_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlText(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlText(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlText(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN4= '" & SqlText(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlText(m_Joken.HinKbn5) & "' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine(" HN.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine(" HN.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        ' This company term closes the outer WHERE chain. It has to be there because WHERE is
        ' written even when no item filter adds a condition.
        strSQL.AppendLine(" S.KAISYA_CD = '" & FK01.gstrKaiCd & "'")


        Return strSQL.ToString
    End Function

    '加工ZAI
    Public Function SubMakeSql_GetMacZai() As String
        ' Builds the processing-material branch from D66 lines under D65 headers, dated by
        ' KANRYO_YMD. The stored quantities are negated, and the supplier short name comes from
        ' the header SIRSK_CD.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 8 AS SORT_KEY,")
        strSQL.AppendLine(" 1 AS PRD_ROW_TYPE,")
        strSQL.AppendLine(" 'K' AS DATA_TYPE,")
        strSQL.AppendLine(" B.SOUKO_CD, ")
        strSQL.AppendLine(" B.HIN_CD, ")
        If m_Joken.HinJun = HinNarabi.Cd Then
            strSQL.AppendLine(" '' AS HIN_KM, ")
        Else
            strSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
        End If
        strSQL.AppendLine(" H.KANRYO_YMD AS YMD, ")
        strSQL.AppendLine(" '' AS KAKOU_FL,")
        strSQL.AppendLine(" H.DATA_NO,")
        strSQL.AppendLine(" H.DEN_NO,")
        ' These lines have no LINE_NO of their own, so MEI_SEQ fills both positions.
        strSQL.AppendLine(" B.MEI_SEQ AS LINE_NO,")
        strSQL.AppendLine(" B.MEI_SEQ,")
        strSQL.AppendLine(" DN.DENKU_RM,")
        strSQL.AppendLine(" SR.SIRSK_RM AS SAKI_NM,")
        strSQL.AppendLine(" B.SUNPOU_1,")
        strSQL.AppendLine(" B.SUNPOU_2,")
        ' SUNPOU_3 is the constant 0 here, and the Sunpou_3 condition is not applied in this
        ' branch. Setting it does not narrow these rows.
        strSQL.AppendLine(" 0 AS SUNPOU_3,")
        strSQL.AppendLine(" B.SUNPOU_4,")
        strSQL.AppendLine(" ISNULL(B.LOT_NO,'') AS LOT_NO,")
        strSQL.AppendLine(" ISNULL(B.LOT_RENBAN,'') AS LOT_RENBAN,")
        ' TANKA is the line GENTANKA.
        strSQL.AppendLine(" B.GENTANKA AS TANKA,")
        strSQL.AppendLine(" 0 AS URI_TANKA,")
        strSQL.AppendLine(" B.G_TANKA_KBN AS G_TANKA_KBN,")
        strSQL.AppendLine(" Null AS SIR_SUR,")
        strSQL.AppendLine(" Null AS SIR_JUR,")
        strSQL.AppendLine(" Null AS URI_SUR,")
        strSQL.AppendLine(" Null AS URI_JUR,")
        strSQL.AppendLine(" Null AS NYU_SUR,")
        strSQL.AppendLine(" Null AS NYU_JUR,")
        strSQL.AppendLine(" Null AS SYU_SUR,")
        strSQL.AppendLine(" Null AS SYU_JUR,")
        strSQL.AppendLine(" Null AS CUT_SUR,")
        strSQL.AppendLine(" Null AS CUT_JUR,")
        strSQL.AppendLine(" Null AS PRD_SUR,")
        strSQL.AppendLine(" Null AS PRD_JUR,")

        '符号逆転
        strSQL.AppendLine(" B.INSU *-1 AS MAC_SUR,")
        ' A stored INSU of 3 is listed as MAC_SUR -3, and JUR is reversed the same way.
        strSQL.AppendLine(" B.JUR *-1 AS MAC_JUR,")
        strSQL.AppendLine(" Null AS ZAN_SUR,")
        strSQL.AppendLine(" Null AS ZAN_JUR,")

        ' Only the order header number is shown, trimmed and without a line suffix. When the LEFT
        ' join finds no header, the outer ISNULL turns the Null into ''.
        strSQL.AppendLine(" ISNULL((CASE WHEN JH.JYU_NO <> '' THEN LTRIM(RTRIM(JH.JYU_NO)) ELSE '' END),'') AS JYU_NO_LINE_NO, ")

        strSQL.AppendLine(" B.BIKOU ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D65_KAKOU_HD AS H ")

        ' The body and the masters are tied to the current company code directly, instead of to
        ' the header's company column.
        strSQL.AppendLine(" INNER JOIN D66_KAKOU_ZI AS B ON " & _
                          " B.DATA_NO = H.DATA_NO AND " & _
                          "B.KAISYA_CD = '" & FK01.gstrKaiCd & "' " & " ")

        strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                          " HN.HIN_CD = B.HIN_CD AND " & _
                          "HN.KAISYA_CD = '" & FK01.gstrKaiCd & "'" & " ")

        '2014/8/29追加
        '加工指示時にのっとっている入荷を消した場合左結合に。
        strSQL.AppendLine("LEFT JOIN D06_JYU_HD AS JH ON JH.JDATA_NO = H.JDATA_NO AND JH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' A header without a matching supplier record drops all of its lines, because this is an
        ' inner join.
        strSQL.AppendLine(" INNER JOIN M42_SIRSK AS SR ON " & _
                          " SR.SIRSK_CD = H.SIRSK_CD AND " & _
                          "SR.KAISYA_CD = '" & FK01.gstrKaiCd & "'" & " ")

        strSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
                          " SO.SOUKO_CD = B.SOUKO_CD AND " & _
                          "SO.KAISYA_CD = '" & FK01.gstrKaiCd & "'" & " ")

        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                          " DN.ZAIK_FUGO <> 0 AND ")
        ' The document kind is fixed to 'K12' and must have a non-zero ZAIK_FUGO, or this branch
        ' returns no rows.
        strSQL.AppendLine(" DN.DENKU_CD = 'K12' AND " & _
                          "DN.KAISYA_CD = '" & FK01.gstrKaiCd & "'" & " ")

        strSQL.AppendLine("WHERE")
        ' The range test is on the header completion date, the same date shown as YMD.
        strSQL.AppendLine(" (H.KANRYO_YMD" & _
                          " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND")

        If m_Joken.SoukoCd <> "" Then
            strSQL.AppendLine(" B.SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND")
        End If
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" B.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" B.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlText(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlText(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlText(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN4= '" & SqlText(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlText(m_Joken.HinKbn5) & "' AND")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" B.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine(" HN.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine(" HN.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("B.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("B.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
        End If
        ' Only sizes 1, 2 and 4 are filtered in this branch.
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("B.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
        End If
        ' Closes the processing-material WHERE chain with the header company code.
        strSQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return strSQL.ToString
    End Function
    '加工TEN
    Public Function SubMakeSql_GetMac() As String
        ' Builds the processing-result branch from D67 lines. It has the same header, supplier and
        ' date handling as the material branch, but quantities are kept as stored, the document
        ' kind comes from the line, and SORT_KEY 9 with PRD_ROW_TYPE 2 places these rows after the
        ' material rows.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 9 AS SORT_KEY,")
        strSQL.AppendLine(" 2 AS PRD_ROW_TYPE,")
        strSQL.AppendLine(" 'K' AS DATA_TYPE,")
        strSQL.AppendLine(" B.SOUKO_CD, ")
        strSQL.AppendLine(" B.HIN_CD, ")
        If m_Joken.HinJun = HinNarabi.Cd Then
            strSQL.AppendLine(" '' AS HIN_KM, ")
        Else
            strSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
        End If
        strSQL.AppendLine(" H.KANRYO_YMD AS YMD, ")
        strSQL.AppendLine(" '' AS KAKOU_FL,")
        strSQL.AppendLine(" H.DATA_NO,")
        strSQL.AppendLine(" H.DEN_NO,")
        ' Unlike the material branch, result lines carry their own LINE_NO.
        strSQL.AppendLine(" B.LINE_NO,")
        strSQL.AppendLine(" B.MEI_SEQ,")
        strSQL.AppendLine(" DN.DENKU_RM,")
        strSQL.AppendLine(" SR.SIRSK_RM AS SAKI_NM,")
        strSQL.AppendLine(" B.SUNPOU_1,")
        strSQL.AppendLine(" B.SUNPOU_2,")
        strSQL.AppendLine(" 0 AS SUNPOU_3,")
        strSQL.AppendLine(" B.SUNPOU_4,")
        strSQL.AppendLine(" ISNULL(B.LOT_NO,'') AS LOT_NO,")
        strSQL.AppendLine(" ISNULL(B.LOT_RENBAN,'') AS LOT_RENBAN,")
        strSQL.AppendLine(" B.GENTANKA AS TANKA,")
        strSQL.AppendLine(" 0 AS URI_TANKA,")
        strSQL.AppendLine(" B.G_TANKA_KBN AS G_TANKA_KBN,")
        strSQL.AppendLine(" Null AS SIR_SUR,")
        strSQL.AppendLine(" Null AS SIR_JUR,")
        strSQL.AppendLine(" Null AS URI_SUR,")
        strSQL.AppendLine(" Null AS URI_JUR,")
        strSQL.AppendLine(" Null AS NYU_SUR,")
        strSQL.AppendLine(" Null AS NYU_JUR,")
        strSQL.AppendLine(" Null AS SYU_SUR,")
        strSQL.AppendLine(" Null AS SYU_JUR,")
        strSQL.AppendLine(" Null AS CUT_SUR,")
        strSQL.AppendLine(" Null AS CUT_JUR,")
        strSQL.AppendLine(" Null AS PRD_SUR,")
        strSQL.AppendLine(" Null AS PRD_JUR,")

        ' Result quantities are positive, while material quantities are negated. On one processing
        ' document, the material and result rows of an item can therefore offset each other in the
        ' ledger.
        strSQL.AppendLine(" B.INSU AS MAC_SUR,")
        strSQL.AppendLine(" B.JUR AS MAC_JUR,")
        strSQL.AppendLine(" Null AS ZAN_SUR,")
        strSQL.AppendLine(" Null AS ZAN_JUR,")

        strSQL.AppendLine(" ISNULL((CASE WHEN JH.JYU_NO <> '' THEN LTRIM(RTRIM(JH.JYU_NO)) ELSE '' END),'') AS JYU_NO_LINE_NO, ")


        strSQL.AppendLine(" B.BIKOU ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D65_KAKOU_HD AS H ")

        strSQL.AppendLine(" INNER JOIN D67_KAKOU_BD AS B ON " & _
                          " B.DATA_NO = H.DATA_NO AND " & _
                          "B.KAISYA_CD = '" & FK01.gstrKaiCd & "' " & " ")

        strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                          " HN.HIN_CD = B.HIN_CD AND " & _
                          "HN.KAISYA_CD = '" & FK01.gstrKaiCd & "'" & " ")

        '2014/8/29追加
        '加工指示時にのっとっている入荷を消した場合左結合に。
        strSQL.AppendLine("LEFT JOIN D06_JYU_HD AS JH ON JH.JDATA_NO = H.JDATA_NO AND JH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        strSQL.AppendLine(" INNER JOIN M42_SIRSK AS SR ON " & _
                          " SR.SIRSK_CD = H.SIRSK_CD AND " & _
                          "SR.KAISYA_CD = '" & FK01.gstrKaiCd & "'" & " ")

        strSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
                          " SO.SOUKO_CD = B.SOUKO_CD AND " & _
                          "SO.KAISYA_CD = '" & FK01.gstrKaiCd & "'" & " ")

        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                          " DN.ZAIK_FUGO <> 0 AND ")
        ' The document kind is the line's own DENKU_CD, and only kinds with a non-zero ZAIK_FUGO
        ' pass.
        strSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND " & _
                          "DN.KAISYA_CD = '" & FK01.gstrKaiCd & "'" & " ")

        strSQL.AppendLine("WHERE")
        strSQL.AppendLine(" (H.KANRYO_YMD" & _
                          " BETWEEN '" & SqlText(m_Joken.KikanFr) & "' AND '" & SqlText(m_Joken.KikanTo) & "') AND")

        If m_Joken.SoukoCd <> "" Then
            strSQL.AppendLine(" B.SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND")
        End If
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine(" B.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine(" B.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlText(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlText(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlText(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN4= '" & SqlText(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlText(m_Joken.HinKbn5) & "' AND")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine(" B.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine(" HN.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine(" HN.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("B.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("B.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
        End If
        ' Sizes 1, 2 and 4 only; SUNPOU_3 is the constant 0 in this branch as well.
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("B.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
        End If
        ' Closes the processing-result WHERE chain with the header company code.
        strSQL.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return strSQL.ToString
    End Function

    '残高の読込み
    Public Function GetZandaka(ByRef PO_ds As DataSet, _
                          ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer
        Dim strSQL As New Text.StringBuilder()
        ' Same result convention as GetData: 0 only when the last step of the Try block runs,
        ' otherwise -255 with PO_ErrMsg set.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0

            strSQL.Length = 0
            ' DISTINCT folds the R31 rows of one warehouse and item into a single output row,
            ' because none of the R31 columns that tell those rows apart are selected.
            strSQL.AppendLine("SELECT DISTINCT  ")
            strSQL.AppendLine("R31.SOUKO_CD, ")
            strSQL.AppendLine("R31.HIN_CD, ")
            strSQL.AppendLine("M52.HIN_KM, ")
            strSQL.AppendLine("M50.SOUKO_RM, ")
            strSQL.AppendLine("M52.HIN_NM, ")
            strSQL.AppendLine("M52.HIN_RM, ")
            strSQL.AppendLine("M52.HIN_NM2 AS KIKAKU, ")
            ' Pairs with no R31 rows in a window have no match in ST or ED, so ISNULL reports 0
            ' instead of Null.
            strSQL.AppendLine("ISNULL(ST.SUR,0) AS START_ZAN_SUR, ")
            strSQL.AppendLine("ISNULL(ST.JUR,0) AS START_ZAN_JUR, ")
            strSQL.AppendLine("ISNULL(ED.SUR,0) AS END_ZAN_SUR, ")
            strSQL.AppendLine("ISNULL(ED.JUR,0) AS END_ZAN_JUR ")
            strSQL.AppendLine("FROM R31_SOUKO_HIN AS R31 ")

            ' ST sums R31 from the stock start date up to, but not including, KikanFr. This is the
            ' balance carried into the period.
            strSQL.AppendLine("LEFT JOIN (  ")
            strSQL.AppendLine(SubMakeSql_Rui(False))
            strSQL.AppendLine(") AS ST ON  ")
            strSQL.AppendLine("ST.SOUKO_CD=R31.SOUKO_CD AND  ")
            strSQL.AppendLine("ST.HIN_CD=R31.HIN_CD AND  ")
            strSQL.AppendLine("R31.KAISYA_CD='" & FK01.gstrKaiCd & "' ")

            ' ED sums R31 from the stock start date through KikanTo inclusive. Take one pair with
            ' SUR 10 dated before KikanFr, 4 inside the period and 2 after KikanTo: START_ZAN_SUR
            ' is 10, END_ZAN_SUR is 14, and the 2 counts in neither.
            strSQL.AppendLine("LEFT JOIN (  ")
            strSQL.AppendLine(SubMakeSql_Rui(True))
            strSQL.AppendLine(") AS ED ON  ")
            strSQL.AppendLine("ED.SOUKO_CD=R31.SOUKO_CD AND  ")
            strSQL.AppendLine("ED.HIN_CD=R31.HIN_CD AND  ")
            strSQL.AppendLine("R31.KAISYA_CD='" & FK01.gstrKaiCd & "' ")

            '品名、規格などのマスターを付ける
            strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            ' Item names and the M52 HIN_NM2 column (returned as KIKAKU) are LEFT joined, so a
            ' pair without a master record is still listed, with Null names.
            strSQL.AppendLine("M52.HIN_CD =R31.HIN_CD AND ")
            strSQL.AppendLine("M52.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON ")
            strSQL.AppendLine("M50.SOUKO_CD =R31.SOUKO_CD AND ")
            strSQL.AppendLine("M50.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            ' The outer filters pick which warehouse and item pairs are listed, and SubMakeSql_Rui
            ' repeats them so that the sums cover the same rows. There is no date condition here,
            ' so a pair with R31 rows only outside both windows is listed with zero balances.
            strSQL.AppendLine("WHERE  ")
            If m_Joken.SoukoCd <> "" Then
                strSQL.AppendLine("R31.SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCdFr <> "" Then
                strSQL.AppendLine("R31.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
            End If
            If m_Joken.HinCdTo <> "" Then
                strSQL.AppendLine("R31.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
            End If
            If m_Joken.Sunpou_1 <> "" Then
                strSQL.AppendLine("R31.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
            End If
            If m_Joken.Sunpou_2 <> "" Then
                strSQL.AppendLine("R31.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
            End If
            If m_Joken.Sunpou_3 <> "" Then
                strSQL.AppendLine("R31.SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND")
            End If
            If m_Joken.Sunpou_4 <> "" Then
                strSQL.AppendLine("R31.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
            End If
            If m_Joken.LotNo_Aimai <> "" Then
                strSQL.AppendLine("R31.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
            End If
            If m_Joken.KousyuCd <> "" Then
                strSQL.AppendLine("M52.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
            End If
            If m_Joken.KeijouCd <> "" Then
                strSQL.AppendLine("M52.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
            End If
            ' Closes the WHERE chain with the company code.
            strSQL.AppendLine("R31.KAISYA_CD ='" & FK01.gstrKaiCd & "'")

            ' A negative adapter result sets the balance-specific message and skips the success
            ' assignment.
            intRtn = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "")
            If intRtn < 0 Then
                PO_ErrMsg = "残高の取得に失敗しました"
                Exit Try
            End If

            '-----------------
            '正常終了
            '-----------------
            rtn = 0

        Catch ex As Exception
            ' Frame 0 is GetZandaka itself, so its name follows the exception text in the message.
            Dim callerFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        callerFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        callerFrame.GetMethod().Name

        End Try

        Return rtn

    End Function

    '開始残高・終了残高
    Public Function SubMakeSql_Rui(ByVal PI_GetTo As Boolean) As String
        ' Returns a grouped SELECT giving the total SUR and JUR for each warehouse and item within
        ' one date window. PI_GetTo picks the window: False for the opening balance, True for the
        ' closing balance.
        Dim strSQL As New Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine("R31.SOUKO_CD, ")
        strSQL.AppendLine("R31.HIN_CD, ")
        strSQL.AppendLine("SUM(R31.SUR) AS SUR, ")
        strSQL.AppendLine("SUM(R31.JUR) AS JUR ")
        strSQL.AppendLine("FROM")
        strSQL.AppendLine("R31_SOUKO_HIN AS R31 ")

        '品名、規格などのマスターを付ける
        strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
        ' The item master is joined only so that the KOUSYU_CD and KEIJOU_CD conditions can be
        ' tested.
        strSQL.AppendLine("M52.HIN_CD =R31.HIN_CD AND ")
        strSQL.AppendLine("M52.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

        strSQL.AppendLine("WHERE ")

        ' The date column follows FK01.gunyZAIKO_KJN: DenYmd tests R31.DEN_YMD, and any other
        ' setting tests R31.INOUT_YMD. Both windows start at FK01.gunyZAIKO_KAISI_YMD, so rows
        ' dated earlier count in neither.
        If PI_GetTo = False Then

            '開始年月日から取得開始日の一日前を取得
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd Then
                strSQL.AppendLine("R31.DEN_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                ' The strict < leaves KikanFr itself out, so movements on the first day of the
                ' period fall only into the closing total.
                strSQL.AppendLine("R31.DEN_YMD < '" & SqlText(m_Joken.KikanFr) & "' AND ")
            Else
                strSQL.AppendLine("R31.INOUT_YMD >='" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                strSQL.AppendLine("R31.INOUT_YMD < '" & SqlText(m_Joken.KikanFr) & "' AND ")
            End If
        Else
            '開始年月日から取得終了日を取得
            '取得終了日の情報も戻り値に含む
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd Then
                strSQL.AppendLine("R31.DEN_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                ' The <= includes the last day of the period.
                strSQL.AppendLine("R31.DEN_YMD <= '" & SqlText(m_Joken.KikanTo) & "' AND ")
            Else
                strSQL.AppendLine("R31.INOUT_YMD >='" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                strSQL.AppendLine("R31.INOUT_YMD <= '" & SqlText(m_Joken.KikanTo) & "' AND ")
            End If
        End If
        ' The filters repeat GetZandaka's WHERE and end in AND. The company condition below closes
        ' the chain and must stay after them.
        If m_Joken.SoukoCd <> "" Then
            strSQL.AppendLine("R31.SOUKO_CD = '" & SqlText(m_Joken.SoukoCd) & "' AND")
        End If
        If m_Joken.HinCdFr <> "" Then
            strSQL.AppendLine("R31.HIN_CD >= '" & SqlText(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSQL.AppendLine("R31.HIN_CD <= '" & SqlText(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.Sunpou_1 <> "" Then
            strSQL.AppendLine("R31.SUNPOU_1 = " & SqlNumber(m_Joken.Sunpou_1) & " AND")
        End If
        If m_Joken.Sunpou_2 <> "" Then
            strSQL.AppendLine("R31.SUNPOU_2 = " & SqlNumber(m_Joken.Sunpou_2) & " AND")
        End If
        If m_Joken.Sunpou_3 <> "" Then
            strSQL.AppendLine("R31.SUNPOU_3 = " & SqlNumber(m_Joken.Sunpou_3) & " AND")
        End If
        If m_Joken.Sunpou_4 <> "" Then
            strSQL.AppendLine("R31.SUNPOU_4 = " & SqlNumber(m_Joken.Sunpou_4) & " AND")
        End If
        If m_Joken.LotNo_Aimai <> "" Then
            strSQL.AppendLine("R31.LOT_NO LIKE '%" & SqlText(m_Joken.LotNo_Aimai) & "%' AND")
        End If
        If m_Joken.KousyuCd <> "" Then
            strSQL.AppendLine("M52.KOUSYU_CD = '" & SqlText(m_Joken.KousyuCd) & "' AND")
        End If
        If m_Joken.KeijouCd <> "" Then
            strSQL.AppendLine("M52.KEIJOU_CD = '" & SqlText(m_Joken.KeijouCd) & "' AND")
        End If
        strSQL.AppendLine("R31.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        ' One total per warehouse and item. Lots and sizes within a pair are summed together.
        strSQL.AppendLine("GROUP BY  ")
        strSQL.AppendLine("R31.SOUKO_CD,R31.HIN_CD  ")

        Return strSQL.ToString
    End Function

    '文字列リテラル用に単一引用符を二重化
    Private Function SqlText(ByVal value As String) As String
        ' Nothing becomes "", and each single quote is doubled so that the value stays inside its
        ' quoted SQL literal: AB'C is written as AB''C.
        Return If(value, "").Replace("'", "''")
    End Function

    '数値リテラル用に数値として解釈して書き出す
    Private Function SqlNumber(ByVal value As String) As String
        ' Parses with the invariant culture and writes the decimal back out, so only a plain
        ' number reaches the SQL. ' 2.50 ' becomes 2.50, an exponent such as 1e2 is accepted, and
        ' text like 1,000 or abc throws a FormatException that the calling loader catches.
        Return Decimal.Parse(value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Holds the search conditions that every SQL builder in this module reads through m_Joken.
    ''' Empty strings mean no filter, and the four Boolean data flags choose which optional branches
    ''' GetData adds to its union.
    ''' </summary>
    Public Structure Joken
        Public HinJun As HinNarabi
        Public KikanFr As String
        Public KikanTo As String
        Public SoukoCd As String
        Public HinCdFr As String
        Public HinCdTo As String
        Public KousyuCd As String
        Public KeijouCd As String
        Public Sunpou_1 As String
        Public Sunpou_2 As String
        Public Sunpou_3 As String
        Public Sunpou_4 As String
        Public LotNo_Aimai As String
        Public HinKbn1 As String
        Public HinKbn2 As String
        Public HinKbn3 As String
        Public HinKbn4 As String
        Public HinKbn5 As String
        Public NskData As Boolean
        Public CutData As Boolean
        Public PrdData As Boolean
        Public MacData As Boolean

        Public Jogai_Hassei0 As Boolean
        Public Jogai_StartZan0 As Boolean
        Public Jogai_EndZan0 As Boolean
        Public Jogai_All0 As Boolean

        ''' <summary>
        ''' A Structure's fields start as Nothing and False, so this sets the report defaults: code
        ''' order, no text filters, and all four optional branches switched on. Without it, GetData
        ''' would list only purchases and sales.
        ''' </summary>
        Public Sub Initialize()
            HinJun = HinNarabi.Cd
            KikanFr = ""
            KikanTo = ""
            SoukoCd = ""
            HinCdFr = ""
            HinCdTo = ""
            KousyuCd = ""
            KeijouCd = ""
            Sunpou_1 = ""
            Sunpou_2 = ""
            Sunpou_3 = ""
            Sunpou_4 = ""
            LotNo_Aimai = ""
            HinKbn1 = ""
            HinKbn2 = ""
            HinKbn3 = ""
            HinKbn4 = ""
            HinKbn5 = ""
            NskData = True
            CutData = True
            PrdData = True
            MacData = True

            ' The four Jogai flags are reset to False along with everything else.
            Jogai_Hassei0 = False
            Jogai_StartZan0 = False
            Jogai_EndZan0 = False
            Jogai_All0 = False

        End Sub
    End Structure

    ''' <summary>
    ''' Chooses the second sort key in GetData and whether each branch reads the item master name.
    ''' Cd writes an empty HIN_KM, and Km fills HIN_KM from M52_HIN.
    ''' </summary>
    Enum HinNarabi
        '品名コード順
        Cd
        '品名漢字順
        Km
    End Enum

    Enum HidukeSentaku
        '伝票日付
        DenYmd
        '入庫日付
        HaitYmd
    End Enum

End Module
