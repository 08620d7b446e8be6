''' <summary>
''' Builds and runs the SQL behind the payment list and total reports, and stores, loads and presets
''' the report conditions held in a Joken structure. GetData, GetGokeiData and GetExportData
''' assemble a SELECT from shared pieces. MakeJoinTblSQL, or an inline join list, supplies FROM.
''' MakeJokenSQL supplies filter terms that each end in AND, so the caller closes the WHERE with the
''' company code. SetSortDef or MakeGoukeiSQL turns the three sort keys into columns. For 消込残合計表,
''' MakeWkTbl_Kesi refills this terminal's WLS04_SHA_KESI rows, which the joins and filters then
''' read. SetOtherValue adds subtotal rows to grouped results, and SaveUserJoken and SetUserJoken
''' move a Joken to and from C15_UNYO.
''' </summary>
Module MDL_LS04_001

    ''' <summary>
    ''' Returns 0 with the SB rows in PO_ds, or -255 with PO_ErrMsg set; every failure path, thrown
    ''' or not, leaves lngRecCnt at its initial -255. PI_Joken supplies the filters and joins and
    ''' has its display lists trimmed. The select list and sort keys are read from the module-level
    ''' m_curJoken, whose ColNm_Key, ColNm_KeyRm and ColNm_KeyIsDate are also filled here.
    ''' </summary>
    Public Function GetData(ByRef PI_Joken As MDL_LS04_001.Joken,
                            ByRef PO_ds As DataSet,
                            ByRef PO_ErrMsg As String
                            ) As Integer

        '********************************************************************************
        '機能：画面の入力条件より該当するデータセットを返す
        ' 戻  り  値: 戻り値<0:エラー, 0:正常復帰
        '*********************************************************************************
        Dim strSQL As New System.Text.StringBuilder
        Dim lngRecCnt As Integer = -255
        Dim lstSort As New List(Of MeisaiSortDef)
        Dim lstSel As New List(Of String)
        Dim iLoop As Integer
        Dim strCol As String
        Dim i As Integer

        Try

            PO_ErrMsg = ""

            '表示項目枠未入力のものを事前に削除
            If PI_Joken.Hyoji_1.Count > 0 Then
                ' Walks backward so RemoveAt does not shift indexes still to be visited, and stops
                ' at the first filled cell, so only trailing empty cells go: JpnNm values A, "",
                ' B, "", "" lose the last two and keep the empty one between A and B.
                For i = PI_Joken.Hyoji_1.Count - 1 To 0 Step -1
                    ' In one-line layout only Hyoji_1 is tested, and Hyoji_2 is emptied on each
                    ' removal, so after any trimming a one-line condition carries no second-line
                    ' cells.
                    If PI_Joken.LineCount = 1 Then
                        ' Only an exactly empty JpnNm counts as blank; CellDef.Initialize sets a
                        ' single space and MakeCellDef("") a full-width space, so cells made by
                        ' those are kept.
                        If PI_Joken.Hyoji_1(i).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(i)
                            PI_Joken.Hyoji_2.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        ' In two-line layout a position is dropped only when both lines are empty
                        ' there; Hyoji_2 is indexed with the same i, so it must have at least as
                        ' many entries as Hyoji_1.
                        If PI_Joken.Hyoji_1(i).JpnNm = "" And PI_Joken.Hyoji_2(i).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(i)
                            PI_Joken.Hyoji_2.RemoveAt(i)
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If

            ' Produces three MeisaiSortDef entries, indexes 0 to 2 for Key(1) to Key(3); the ORDER
            ' BY loop below relies on that alignment through lstSort(iLoop - 1).
            SetSortDef(lstSort)

            '出力項目をセット ------------------------------------------------------------
            lstSel.Add("SB.KIN AS TARGET_KIN")
            ' TARGET_KIN and MIHA_KIN are always selected, which is why MakeCellDef gives the 支払額
            ' and 内未払額 cells an empty fieldSQL: the loops below skip empty entries and those cells
            ' read these fixed columns by fieldNm.
            lstSel.Add("SB.MIHA_KIN")

            If m_curJoken.JokenNm = "消込残合計表" Then
                ' KESI_ZAN comes from the KESI work-table join, which MakeJoinTblSQL adds only
                ' under this same report name; an SB row with no work row shows 0 through IsNull.
                lstSel.Add("IsNull(KESI.SHA_KIN - KESI.KESI_KIN, 0) AS KESI_ZAN")
            End If

            '表示項目１に定義されているものをセット
            For iLoop = 0 To m_curJoken.Hyoji_1.Count - 1
                ' Duplicates are dropped by exact text after trimming, so a cell and a sort key
                ' producing the same expression select it once: the 支払先ｺｰﾄﾞ cell and the 支払先 sort
                ' key both give SH.SIRSK_CD and yield a single column.
                strCol = m_curJoken.Hyoji_1(iLoop).fieldSQL.Trim
                If strCol <> "" Then
                    If lstSel.IndexOf(strCol) < 0 Then
                        lstSel.Add(strCol)
                    End If
                End If
            Next
            '表示項目2に定義されているものをセット
            For iLoop = 0 To m_curJoken.Hyoji_2.Count - 1
                strCol = m_curJoken.Hyoji_2(iLoop).fieldSQL.Trim
                If strCol <> "" Then
                    If lstSel.IndexOf(strCol) < 0 Then
                        lstSel.Add(strCol)
                    End If
                End If
            Next
            'ソートキーに定義されているものをセット
            For iLoop = 0 To lstSort.Count - 1
                ' Sort keys are merged after the display cells so their code and name columns
                ' exist in the result even when no cell shows them; the name expression is empty
                ' for date and 伝票No keys and is skipped.
                strCol = lstSort(iLoop).KeyCd_SQL.Trim
                If strCol.Trim <> "" Then
                    If lstSel.IndexOf(strCol) < 0 Then
                        lstSel.Add(strCol)
                    End If
                End If
                strCol = lstSort(iLoop).KeyNm_SQL.Trim
                If strCol <> "" Then
                    If lstSel.IndexOf(strCol) < 0 Then
                        lstSel.Add(strCol)
                    End If
                End If
            Next

            'SELECT ------------------------------------------------------------------------
            strSQL.AppendLine("SELECT ")
            ' DATA_NO and DEN_NO lead every result whatever cells are chosen, so each lstSel entry
            ' after them is written with a leading comma.
            strSQL.AppendLine(" SH.DATA_NO, SH.DEN_NO ")
            For iLoop = 0 To lstSel.Count - 1
                strSQL.AppendLine(" ," & lstSel(iLoop))
            Next

            'FROM --------------------------------------------------------------------------
            strSQL.AppendLine("FROM ")
            ' The joins must define every alias used by the select list and by MakeJokenSQL: SH,
            ' SB, SK, DN, TN, KZ, TK, SirTN and, for 消込残合計表, KESI.
            strSQL.AppendLine(MakeJoinTblSQL(PI_Joken))

            'WHERE -------------------------------------------------------------------------
            strSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            ' MakeJokenSQL ends each term with AND, so the company code closes the WHERE; with no
            ' filters set the clause is just the fixed DENKU_CD <> '590' term and this one.
            strSQL.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")

            'ORDER BY

            strSQL.AppendLine("ORDER BY ")
            ' Sort levels use indexes 1 to 3 of Key; each chosen key is sorted ascending by its
            ' Sort_SQL. An unused level clears its ColNm entries so names left in m_curJoken by an
            ' earlier run do not remain.
            For iLoop = 1 To 3
                If m_curJoken.Key(iLoop) = "" Then
                    m_curJoken.ColNm_Key(iLoop) = ""
                    m_curJoken.ColNm_KeyRm(iLoop) = ""
                Else
                    ' The comma is skipped only for the first level, so the list is well formed
                    ' when Key(1) is set; SetSortCombo offers no blank entry for the first combo.
                    If iLoop <> 1 Then strSQL.Append(", ")
                    strSQL.Append(lstSort(iLoop - 1).Sort_SQL & " ASC ")
                    ' ColNm_Key and ColNm_KeyRm record result column names, not SQL, for each
                    ' level; for date keys both hold the same date column, e.g. DEN_YMD for 支払日.
                    m_curJoken.ColNm_Key(iLoop) = lstSort(iLoop - 1).KeyCd_FieldNm.Trim
                    m_curJoken.ColNm_KeyRm(iLoop) = lstSort(iLoop - 1).KeyNm_FieldNm.Trim
                    m_curJoken.ColNm_KeyIsDate(iLoop) = lstSort(iLoop - 1).isDate
                End If
            Next
            'データ番号の古い順，行No.の小さい順
            strSQL.AppendLine(", SH.DATA_NO ASC, SB.LINE_NO ASC ")

            ' A negative result from ExecuteAdapter counts as failure; Exit Try skips the
            ' assignment of 0 below, so -255 is returned with the message set.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "支払データの読み込みに失敗しました"
                Exit Try
            End If

            lngRecCnt = 0

        Catch ex As Exception
            ' Frame 0 of a trace taken here is the current method, so the message appends the
            ' module and method name to the exception text; the same pattern recurs in the other
            ' methods.
            Dim st As New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return lngRecCnt

    End Function


    ''' <summary>
    ''' Appends one entry per sort level in order, always three, so the list passed in should start
    ''' empty for indexes 0 to 2 to line up with Key(1) to Key(3). A blank key leaves an all-empty
    ''' definition, which GetData's select loop skips for its empty strings and its ORDER BY loop
    ''' skips because the key is blank.
    ''' </summary>
    Public Sub SetSortDef(ByRef PO_sortDefList As List(Of MeisaiSortDef))
        Dim i As Integer
        Dim sortDef As MeisaiSortDef

        For i = 1 To 3
            sortDef = New MeisaiSortDef
            sortDef.Initialize()
            ' These case labels must match the items SetSortCombo offers and the cases in
            ' MakeGoukeiSQL, or a chosen key yields no columns.
            Select Case m_curJoken.Key(i)
                Case "支払先"
                    sortDef.KeyCd_SQL = "SH.SIRSK_CD"
                    ' The name is wrapped in ISNULL with an alias so a NULL SIRSK_RM still yields
                    ' a single space and the result column is named SIRSK_RM, matching
                    ' KeyNm_FieldNm.
                    sortDef.KeyNm_SQL = "ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM"
                    sortDef.Sort_SQL = "SH.SIRSK_CD"
                    sortDef.KeyCd_FieldNm = "SIRSK_CD"
                    sortDef.KeyNm_FieldNm = "SIRSK_RM"
                Case "支払日"
                    sortDef.KeyCd_SQL = "SH.DEN_YMD"
                    ' Date keys have no separate name: KeyNm_SQL is empty so nothing extra is
                    ' selected, both field names point to the date column, and isDate is copied
                    ' into ColNm_KeyIsDate by GetData.
                    sortDef.KeyNm_SQL = ""
                    sortDef.Sort_SQL = "SH.DEN_YMD"
                    sortDef.KeyCd_FieldNm = "DEN_YMD"
                    sortDef.KeyNm_FieldNm = "DEN_YMD"
                    sortDef.isDate = True
                Case "手形期日"
                    sortDef.KeyCd_SQL = "SB.TEG_YMD"
                    sortDef.KeyNm_SQL = ""
                    sortDef.Sort_SQL = "SB.TEG_YMD"
                    sortDef.KeyCd_FieldNm = "TEG_YMD"
                    sortDef.KeyNm_FieldNm = "TEG_YMD"
                    sortDef.isDate = True
                Case "口座"
                    sortDef.KeyCd_SQL = "SB.KOZA_CD"
                    sortDef.KeyNm_SQL = "ISNULL(KZ.KOZA_NM, ' ') AS KOZA_NM"
                    sortDef.Sort_SQL = "SB.KOZA_CD"
                    sortDef.KeyCd_FieldNm = "KOZA_CD"
                    sortDef.KeyNm_FieldNm = "KOZA_NM"
                Case "担当者"
                    sortDef.KeyCd_SQL = "SH.TAN_CD"
                    sortDef.KeyNm_SQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                    sortDef.Sort_SQL = "SH.TAN_CD"
                    sortDef.KeyCd_FieldNm = "TAN_CD"
                    sortDef.KeyNm_FieldNm = "TAN_RM"
                Case "伝区"
                    sortDef.KeyCd_SQL = "SB.DENKU_CD"
                    sortDef.KeyNm_SQL = "ISNULL(DN.DENKU_RM, ' ') AS DENKU_RM"
                    sortDef.Sort_SQL = "SB.DENKU_CD"
                    sortDef.KeyCd_FieldNm = "DENKU_CD"
                    sortDef.KeyNm_FieldNm = "DENKU_RM"
                Case "伝票No"
                    ' 伝票No sorts here by SH.DEN_NO as stored, while MakeGoukeiSQL left-pads it
                    ' with spaces to nine characters.
                    sortDef.KeyCd_SQL = "SH.DEN_NO"
                    sortDef.KeyNm_SQL = ""
                    sortDef.Sort_SQL = "SH.DEN_NO"
                    sortDef.KeyCd_FieldNm = "DEN_NO"
                    sortDef.KeyNm_FieldNm = "DEN_NO"
            End Select
            PO_sortDefList.Add(sortDef)
        Next

    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' literal, e.g. it's becomes
    ''' it''s; Nothing is returned unchanged.
    ''' </summary>
    Private Function SqlEsc(ByVal PI_Value As String) As String
        If PI_Value Is Nothing Then Return PI_Value
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Parses the text as a decimal with invariant culture and writes it back the same way, so only
    ''' a number reaches the SQL: " 12.50 " gives 12.50 and 1e3 gives 1000. Text with a thousands
    ''' separator such as 1,000, blanks only or letters throws FormatException, which the calling
    ''' method's Catch turns into PO_ErrMsg.
    ''' </summary>
    Private Function SqlNum(ByVal PI_Value As String) As String
        Return Decimal.Parse(PI_Value.Trim, System.Globalization.NumberStyles.Float,
                             System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Builds only the body of a WHERE clause: one term per non-empty condition, each ending in
    ''' AND, so the caller must append a final term. Text values are quoted through SqlEsc, amounts
    ''' and the mark go through SqlNum, and the terms reference SH, SB, SK, SirTN and KESI, so the
    ''' caller's FROM must define them.
    ''' </summary>
    Public Function MakeJokenSQL(ByRef PI_Joken As MDL_LS04_001.Joken) As String

        Dim sql As New System.Text.StringBuilder

        'WHERE -------------------------------------------------------------------------
        sql.AppendLine("SB.DENKU_CD <> '590' AND ")

        ' Each bound is added only when filled, so either side of a range can stay open.
        If PI_Joken.DenYmdFr <> "" Then
            sql.AppendLine("SH.DEN_YMD >= '" & SqlEsc(PI_Joken.DenYmdFr) & "' AND ")
        End If
        If PI_Joken.DenYmdTo <> "" Then
            sql.AppendLine("SH.DEN_YMD <= '" & SqlEsc(PI_Joken.DenYmdTo) & "' AND ")
        End If
        If PI_Joken.ChgYmdFr <> "" Then
            ' Change-date bounds cover whole days: From gets 00:00:00 and To gets 23:59:59
            ' appended to the formatted date, so rows changed any time on the To date are
            ' included.
            sql.AppendLine("SH.CHG_YMD >= '" & SqlEsc(Com06_DayFmt(PI_Joken.ChgYmdFr)) & " 00:00:00' AND ")
        End If
        If PI_Joken.ChgYmdTo <> "" Then
            sql.AppendLine("SH.CHG_YMD <= '" & SqlEsc(Com06_DayFmt(PI_Joken.ChgYmdTo)) & " 23:59:59' AND ")
        End If
        If PI_Joken.DenNoFr <> "" Then
            sql.AppendLine("SH.DEN_NO >= '" & SqlEsc(PI_Joken.DenNoFr) & "' AND ")
        End If
        If PI_Joken.DenNoTo <> "" Then
            sql.AppendLine("SH.DEN_NO <= '" & SqlEsc(PI_Joken.DenNoTo) & "' AND ")
        End If
        If PI_Joken.SimeYmd <> "" Then
            sql.AppendLine("SH.SIME_YMD = '" & SqlEsc(Com06_DDto99(PI_Joken.SimeYmd)) & "' AND ")
        End If
        If PI_Joken.JigyouCd <> "" Then
            sql.AppendLine("SH.JIGYOU_CD = '" & SqlEsc(PI_Joken.JigyouCd) & "' AND ")
        End If
        If PI_Joken.BukaCd <> "" Then
            sql.AppendLine("SH.BUKA_CD = '" & SqlEsc(PI_Joken.BukaCd) & "' AND ")
        End If
        If PI_Joken.TanCd <> "" Then
            sql.AppendLine("SH.TAN_CD = '" & SqlEsc(PI_Joken.TanCd) & "' AND ")
        End If
        If PI_Joken.SihskCd <> "" Then
            sql.AppendLine("SH.SIHSK_CD = '" & SqlEsc(PI_Joken.SihskCd) & "' AND ")
        End If
        If PI_Joken.Tekiyou_Like <> "" Then
            ' Matches the text anywhere in either TEKI_NM column; the OR pair is parenthesised so
            ' it does not bind with the surrounding AND terms, and the N prefix makes the literal
            ' Unicode.
            sql.AppendLine("(SH.TEKI_NM1 LIKE N'%" & SqlEsc(PI_Joken.Tekiyou_Like) & "%' OR SH.TEKI_NM2 LIKE N'%" & SqlEsc(PI_Joken.Tekiyou_Like) & "%') AND ")
        End If
        If PI_Joken.InpmanCd <> "" Then
            sql.AppendLine("SH.INPMAN = '" & SqlEsc(PI_Joken.InpmanCd) & "' AND ")
        End If
        If PI_Joken.DenkuCd <> "" Then
            sql.AppendLine("SB.DENKU_CD = '" & SqlEsc(PI_Joken.DenkuCd) & "' AND ")
        End If
        ' With GetFuriTe False, DENKU_CD 311 rows are excluded along with the always-excluded 590;
        ' Joken.Initialize sets it True, so by default only 590 is left out.
        If PI_Joken.GetFuriTe = False Then
            sql.AppendLine("SB.DENKU_CD <> '311' AND ")
        End If
        If PI_Joken.KozaCd <> "" Then
            sql.AppendLine("SB.KOZA_CD = '" & SqlEsc(PI_Joken.KozaCd) & "' AND ")
        End If
        If PI_Joken.TegNoFr <> "" Then
            sql.AppendLine("SB.TEG_NO >= '" & SqlEsc(PI_Joken.TegNoFr) & "' AND ")
        End If
        If PI_Joken.TegNoTo <> "" Then
            sql.AppendLine("SB.TEG_NO <= '" & SqlEsc(PI_Joken.TegNoTo) & "' AND ")
        End If
        If PI_Joken.TegYmdFr <> "" Then
            sql.AppendLine("SB.TEG_YMD >= '" & SqlEsc(PI_Joken.TegYmdFr) & "' AND ")
        End If
        If PI_Joken.TegYmdTo <> "" Then
            sql.AppendLine("SB.TEG_YMD <= '" & SqlEsc(PI_Joken.TegYmdTo) & "' AND ")
        End If
        If PI_Joken.KinFr <> "" Then
            ' Amounts are inserted unquoted, so they go through SqlNum rather than SqlEsc.
            sql.AppendLine("SB.KIN >= " & SqlNum(PI_Joken.KinFr) & " AND ")
        End If
        If PI_Joken.KinTo <> "" Then
            sql.AppendLine("SB.KIN <= " & SqlNum(PI_Joken.KinTo) & " AND ")
        End If
        If PI_Joken.MihaKinFr <> "" Then
            sql.AppendLine("SB.MIHA_KIN >= " & SqlNum(PI_Joken.MihaKinFr) & " AND ")
        End If
        If PI_Joken.MihaKinTo <> "" Then
            sql.AppendLine("SB.MIHA_KIN <= " & SqlNum(PI_Joken.MihaKinTo) & " AND ")
        End If
        If PI_Joken.Bikou_Like <> "" Then
            sql.AppendLine("SB.BIKOU LIKE N'%" & SqlEsc(PI_Joken.Bikou_Like) & "%' AND ")
        End If
        If PI_Joken.Mark <> "" Then
            ' The mark is compared as a number, e.g. Mark "1" gives SB.CHECK_MK = 1.
            sql.AppendLine("SB.CHECK_MK = " & SqlNum(PI_Joken.Mark) & " AND ")
        End If
        If PI_Joken.TokskCd <> "" Then
            sql.AppendLine("SB.TOKSK_CD = '" & SqlEsc(PI_Joken.TokskCd) & "' AND ")
        End If
        If PI_Joken.SirskKbn1 <> "" Then
            ' The SK terms need the M42_SIRSK join, which is an inner join in every query built
            ' with these terms.
            sql.AppendLine("SK.SIRSK_KBN1 = '" & SqlEsc(PI_Joken.SirskKbn1) & "' AND ")
        End If
        If PI_Joken.SirskKbn2 <> "" Then
            sql.AppendLine("SK.SIRSK_KBN2 = '" & SqlEsc(PI_Joken.SirskKbn2) & "' AND ")
        End If
        If PI_Joken.SirskKbn3 <> "" Then
            sql.AppendLine("SK.SIRSK_KBN3 = '" & SqlEsc(PI_Joken.SirskKbn3) & "' AND ")
        End If
        If PI_Joken.SirskKbn4 <> "" Then
            sql.AppendLine("SK.SIRSK_KBN4 = '" & SqlEsc(PI_Joken.SirskKbn4) & "' AND ")
        End If
        If PI_Joken.SirskKbn5 <> "" Then
            sql.AppendLine("SK.SIRSK_KBN5 = '" & SqlEsc(PI_Joken.SirskKbn5) & "' AND ")
        End If
        If PI_Joken.SirskBnrCd <> "" Then
            sql.AppendLine("SK.SIRSK_BNR_CD = '" & SqlEsc(PI_Joken.SirskBnrCd) & "' AND ")
        End If
        If PI_Joken.SirskSime <> "" Then
            ' Value 0 or 00 matches only SIME_YMD1 = '0'; any other value, e.g. 25, matches when
            ' SIME_YMD1, SIME_YMD2 or SIME_YMD3 equals it, the three alternatives grouped in
            ' parentheses.
            If PI_Joken.SirskSime = "0" Or PI_Joken.SirskSime = "00" Then
                sql.AppendLine("SK.SIME_YMD1 = '0' AND ")
            Else
                sql.AppendLine("(SK.SIME_YMD1 = '" & SqlEsc(PI_Joken.SirskSime) & "' OR ")
                sql.AppendLine("SK.SIME_YMD2 = '" & SqlEsc(PI_Joken.SirskSime) & "' OR ")
                sql.AppendLine("SK.SIME_YMD3 = '" & SqlEsc(PI_Joken.SirskSime) & "') AND ")
            End If
        End If

        If PI_Joken.SirJigyouCd <> "" Then
            sql.AppendLine("SK.JIGYOU_CD = '" & SqlEsc(PI_Joken.SirJigyouCd) & "' AND ")
        End If
        If PI_Joken.SirBukaCd <> "" Then
            ' SirTN is the second M29_TANTO join, on SK.EIG_TNT_CD, so this tests that row's
            ' BUKA_CD rather than SH.BUKA_CD, which BukaCd tests above.
            sql.AppendLine("SirTN.BUKA_CD = '" & SqlEsc(PI_Joken.SirBukaCd) & "' AND ")
        End If
        If PI_Joken.SirTanCd <> "" Then
            sql.AppendLine("SK.EIG_TNT_CD = '" & SqlEsc(PI_Joken.SirTanCd) & "' AND ")
        End If

        If PI_Joken.JokenNm = "消込残合計表" Then
            ' Keeps only DATA_NO values whose SHA_KIN differs from KESI_KIN; an SB row with no
            ' work row has NULL on both sides, the comparison is not true, and the row is dropped
            ' as well.
            sql.AppendLine("KESI.SHA_KIN <> KESI.KESI_KIN AND ")
        End If

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Returns the FROM body shared by GetData and MakeGoukeiSQL: SH joined to SB on DATA_NO and
    ''' company, then the masters. Inner joins to M42_SIRSK and C06_DENKU drop SB rows whose
    ''' SIRSK_CD or DENKU_CD has no master row. The other joins are LEFT, so those rows stay with
    ''' NULL names, which the ISNULL wrappers in the select lists turn into a space.
    ''' </summary>
    Public Function MakeJoinTblSQL(ByRef PI_Joken As MDL_LS04_001.Joken) As String

        Dim sql As New System.Text.StringBuilder

        'FROM --------------------------------------------------------------------------
        sql.AppendLine("D81_SHA_HD AS SH ")
        sql.AppendLine("INNER JOIN D82_SHA_BD AS SB ON " &
                            " SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD ")
        If PI_Joken.JokenNm = "消込残合計表" Then
            ' Work rows are filtered by gstrTanmatu and company, so each terminal reads the rows
            ' it wrote in MakeWkTbl_Kesi; the join is on DATA_NO alone, so every SB row of one
            ' DATA_NO gets the same work row.
            sql.AppendLine("LEFT JOIN WLS04_SHA_KESI AS KESI ON ")
            sql.AppendLine(" KESI.SHA_DATA_NO = SB.DATA_NO AND ")
            sql.AppendLine(" KESI.TANID = '" & gstrTanmatu & "' AND KESI.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If
        sql.AppendLine("INNER JOIN M42_SIRSK AS SK ON " &
                            " SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD ")
        sql.AppendLine("INNER JOIN C06_DENKU AS DN ON " &
                            " DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
        sql.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = SH.TAN_CD AND TN.KAISYA_CD = SH.KAISYA_CD ")
        sql.AppendLine("LEFT JOIN M24_KOZA AS KZ ON " &
                            " KZ.KOZA_CD = SB.KOZA_CD AND KZ.KAISYA_CD = SB.KAISYA_CD ")
        sql.AppendLine("LEFT JOIN M32_TOKSK AS TK ON " &
                            " TK.TOKSK_CD = SB.TOKSK_CD AND TK.KAISYA_CD = SB.KAISYA_CD ")
        ' M29_TANTO is joined twice under different aliases: TN on SH.TAN_CD and SirTN on
        ' SK.EIG_TNT_CD, which MakeJokenSQL's SirBukaCd term needs.
        sql.AppendLine("LEFT JOIN M29_TANTO AS SirTN ON SirTN.TAN_CD = SK.EIG_TNT_CD AND SirTN.KAISYA_CD = SK.KAISYA_CD ")

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Rebuilds this terminal's WLS04_SHA_KESI rows by deleting them and inserting one row per
    ''' DATA_NO of the company, with SHA_KIN the sum of SB.KIN and KESI_KIN the sum from
    ''' D36_SIR_KESI. Returns 0, or -255 with PO_ErrMsg. PI_Joken is not read; every DATA_NO is
    ''' written, and the report filters act later through the join.
    ''' </summary>
    Public Function MakeWkTbl_Kesi(ByRef PI_Joken As Joken,
                                   ByRef PO_ErrMsg As String) As Integer

        Dim sql As New System.Text.StringBuilder
        Dim lngRecCnt As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The delete keeps one row per DATA_NO for this terminal; a second set would match the
            ' DATA_NO-only join twice and repeat each SB row.
            sql.AppendLine("DELETE FROM WLS04_SHA_KESI WHERE")
            sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")
            sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            If gcnnMain.RunSql(sql.ToString, 0) < 0 Then
                PO_ErrMsg = "支払消込ワークの削除に失敗しました"
                Exit Try
            End If

            sql.Length = 0
            sql.AppendLine("INSERT INTO WLS04_SHA_KESI (")
            sql.AppendLine(" TANID, KAISYA_CD, ")
            sql.AppendLine(" SHA_DATA_NO, ")
            sql.AppendLine(" SHA_KIN, ")
            sql.AppendLine(" KESI_KIN ")
            sql.AppendLine(" ) ")

            sql.AppendLine(" SELECT ")
            sql.AppendLine(" '" & gstrTanmatu & "', ")
            sql.AppendLine(" '" & gstrKaiCd & "', ")
            sql.AppendLine(" SHA.SHA_DATA_NO, ")
            sql.AppendLine(" SHA.KIN, ")
            ' A DATA_NO with no D36_SIR_KESI rows gets 0, not NULL, so KESI_ZAN is the full
            ' SHA_KIN. For example, SB.KIN values of 3000 and 2000 with KESI_KIN 1500 give SHA_KIN
            ' 5000, KESI_KIN 1500 and KESI_ZAN 3500 in the report queries.
            sql.AppendLine(" IsNull(KESI.KESI_KIN, 0) ")
            sql.AppendLine("FROM")
            ' Both sides are summed in derived tables before joining, so a DATA_NO with several SB
            ' rows and several D36_SIR_KESI rows is not multiplied; summing after a direct join
            ' would count each KESI_KIN once per SB row.
            sql.AppendLine("(SELECT DATA_NO AS SHA_DATA_NO, SUM(KIN) AS KIN FROM D82_SHA_BD")
            sql.AppendLine("WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            sql.AppendLine("GROUP BY DATA_NO ")
            sql.AppendLine(") AS SHA ")
            sql.AppendLine("LEFT JOIN ")
            sql.AppendLine("(SELECT SHA_DATA_NO, SUM(KESI_KIN) AS KESI_KIN FROM D36_SIR_KESI")
            sql.AppendLine("WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            sql.AppendLine("GROUP BY SHA_DATA_NO ")
            sql.AppendLine(") AS KESI ON ")
            sql.AppendLine("KESI.SHA_DATA_NO = SHA.SHA_DATA_NO ")
            If gcnnMain.RunSql(sql.ToString, 0) < 0 Then
                PO_ErrMsg = "支払消込ワークの更新に失敗しました"
                Exit Try
            End If


            lngRecCnt = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return lngRecCnt

    End Function

    ''' <summary>
    ''' Produces the grouped total rows: refreshes the work table for 消込残合計表, runs MakeGoukeiSQL,
    ''' then, if rows came back, lets SetOtherValue insert subtotal and grand-total rows into the
    ''' same table. Returns 0 or -255; an empty result gets no total rows at all, since
    ''' SetOtherValue is then skipped.
    ''' </summary>
    Public Function GetGokeiData(ByRef PI_Joken As MDL_LS04_001.Joken,
                            ByRef PO_ds As DataSet,
                            ByRef PO_ErrMsg As String
                            ) As Integer

        Dim lngRecCnt As Integer = -255

        Try

            PO_ErrMsg = ""

            If PI_Joken.JokenNm = "消込残合計表" Then
                ' MakeWkTbl_Kesi sets PO_ErrMsg itself, so only Exit Try is needed here.
                If MakeWkTbl_Kesi(PI_Joken, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            If gcnnMain.ExecuteAdapter(MakeGoukeiSQL(PI_Joken), PO_ds, "") < 0 Then
                PO_ErrMsg = "支払データの読み込みに失敗しました"
                Exit Try
            End If

            ' SetOtherValue changes Tables(0) in place and shows its own error or cancel message
            ' before returning.
            If PO_ds.Tables(0).Rows.Count > 0 Then
                If SetOtherValue(PI_Joken,
                                    PO_ds.Tables(0),
                                    PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            lngRecCnt = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return lngRecCnt

    End Function

    ''' <summary>
    ''' Builds a two-level query. The inner SELECT turns each sort key into KEY1_CD to KEY3_NM
    ''' columns plus SB.KIN. The outer SELECT groups by all six key columns and sums TARGET_KIN,
    ''' sorted by the three code columns. KEY_KEI_FL is 0 on every returned row; SetOtherValue marks
    ''' the subtotal rows it inserts with 1.
    ''' </summary>
    Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String

        Dim sql As New System.Text.StringBuilder

        'SELECT ------------------------------------------------------------------------
        sql.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        sql.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        sql.AppendLine(" SUM(A.TARGET_KIN) AS TARGET_KIN ")
        sql.AppendLine("FROM ")
        sql.AppendLine("(SELECT ")
        Dim i As Integer
        For i = 1 To 3
            Dim key As String = ""
            Dim keyCd As String = ""
            Dim keyNm As String = ""

            key = PI_Joken.Key(i)
            Select Case key
                Case "支払先"
                    keyCd = "SH.SIRSK_CD"
                    keyNm = "IsNull(SK.SIRSK_RM, ' ')"
                Case "支払日"
                    keyCd = "SH.DEN_YMD"
                    keyNm = ""
                Case "手形期日"
                    keyCd = "SB.TEG_YMD"
                    keyNm = ""
                Case "口座"
                    keyCd = "SB.KOZA_CD"
                    keyNm = "IsNull(KZ.KOZA_NM, ' ')"
                Case "担当者"
                    keyCd = "SH.TAN_CD"
                    keyNm = "IsNull(TN.TAN_RM, ' ')"
                Case "伝区"
                    keyCd = "SB.DENKU_CD"
                    keyNm = "IsNull(DN.DENKU_RM, ' ')"
                Case "伝票No"
                    ' Right-aligns DEN_NO in nine characters so text order follows number order:
                    ' 45 becomes seven spaces plus 45 and sorts before 123, whereas as plain text
                    ' '45' would follow '123'.
                    keyCd = "RIGHT('         ' + CAST(SH.DEN_NO AS varchar), 9)"
                    keyNm = ""
                ' An unknown or blank key falls here and becomes the literal ' ' below.
                Case Else
                    keyCd = ""
                    keyNm = ""
            End Select
            ' A constant ' ' keeps all six KEY columns present, so the outer GROUP BY, ORDER BY
            ' and SetOtherValue's positional rows keep one shape; every row shares that value, so
            ' an unused level does not split groups.
            If keyCd = "" Then
                sql.AppendLine(" ' ' AS KEY" & i & "_CD, ")
            Else
                sql.AppendLine(" " & keyCd & " AS KEY" & i & "_CD, ")
            End If
            If keyNm = "" Then
                sql.AppendLine(" ' ' AS KEY" & i & "_NM, ")
            Else
                sql.AppendLine(" " & keyNm & " AS KEY" & i & "_NM, ")
            End If


        Next

        ' SB.KIN is the last inner column and has no trailing comma, which is why every key column
        ' above ends with one.
        sql.AppendLine(" (SB.KIN) AS TARGET_KIN ")

        ' Adds KESI_ZAN to the inner select for this report; it depends on the KESI join
        ' MakeJoinTblSQL adds under the same condition.
        If PI_Joken.JokenNm = "消込残合計表" Then
            sql.AppendLine(", IsNull(KESI.SHA_KIN - KESI.KESI_KIN, 0) AS KESI_ZAN ")
        End If

        sql.AppendLine("FROM ")
        sql.AppendLine(MakeJoinTblSQL(PI_Joken))
        sql.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
        sql.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
        sql.AppendLine(") AS A ")
        ' The name columns are grouped too so the outer SELECT can list them; ordering uses the
        ' codes only, and SetOtherValue's break detection relies on rows arriving in this order.
        sql.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        sql.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Running subtotal for one key level in SetOtherValue: holds the key values of the current
    ''' group and the summed TARGET_KIN, and writes them out as a subtotal row.
    ''' </summary>
    Public Structure GoukeiStruct
        Dim Key1Cd As String
        Dim Key1Nm As String
        Dim Key2Cd As String
        Dim Key2Nm As String
        Dim Key3Cd As String
        Dim Key3Nm As String
        Dim Kin As Decimal
        ''' <summary>
        ''' Starts a new group: stores the given keys and resets Kin to 0; keys not passed stay
        ''' empty, e.g. the level-1 accumulator gets only Key1Cd and Key1Nm.
        ''' </summary>
        Public Sub Initialize(
            Optional ByVal PI_Key1Cd As String = "",
            Optional ByVal PI_Key1Nm As String = "",
            Optional ByVal PI_Key2Cd As String = "",
            Optional ByVal PI_Key2Nm As String = "",
            Optional ByVal PI_Key3Cd As String = "",
            Optional ByVal PI_Key3Nm As String = "")
            Key1Cd = PI_Key1Cd
            Key1Nm = PI_Key1Nm
            Key2Cd = PI_Key2Cd
            Key2Nm = PI_Key2Nm
            Key3Cd = PI_Key3Cd
            Key3Nm = PI_Key3Nm
            Kin = 0
        End Sub
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            ' Adds the row's TARGET_KIN; CDec throws on a DBNull value, and the error ends in
            ' SetOtherValue's Catch.
            Kin += CDec(PI_DataRow("TARGET_KIN"))
        End Sub
        ''' <summary>
        ''' Fills a NewRow as a subtotal: KEY_KEI_FL 1, the stored keys, and the literal 計 in the
        ''' name column of level PI_KeyNo. For level 2 with keys A and X it gives KEY1_CD A, KEY2_CD
        ''' X, KEY2_NM 計, empty KEY3 values and Kin in TARGET_KIN.
        ''' </summary>
        Public Sub SetDataRow(PI_KeyNo As Integer,
                              ByRef PO_DataRow As DataRow)
            PO_DataRow("KEY_KEI_FL") = 1
            PO_DataRow("KEY1_CD") = Key1Cd
            PO_DataRow("KEY1_NM") = Key1Nm
            PO_DataRow("KEY2_CD") = Key2Cd
            PO_DataRow("KEY2_NM") = Key2Nm
            PO_DataRow("KEY3_CD") = Key3Cd
            PO_DataRow("KEY3_NM") = Key3Nm

            Select Case PI_KeyNo
                Case 1
                    PO_DataRow("KEY1_NM") = "計"
                Case 2
                    PO_DataRow("KEY2_NM") = "計"
                Case 3
                    PO_DataRow("KEY3_NM") = "計"
            End Select
            PO_DataRow("TARGET_KIN") = Kin
        End Sub
    End Structure


    ''' <summary>
    ''' Walks the grouped rows as a control break: when KEY1, or KEY1 with KEY2, changes, the
    ''' finished group's subtotal row is inserted just before the current row. After the loop the
    ''' open subtotals and a grand total are appended. Level-2 subtotals exist only when Key(3) is
    ''' set, level-1 only when Key(2) is set. Returns 0, or -255 after an error or cancel.
    ''' </summary>
    Private Function SetOtherValue(ByRef PI_Joken As MDL_LS04_001.Joken,
                                   ByRef PO_dt As DataTable,
                                   ByRef PO_ErrMsg As String) As Integer

        Dim dr As DataRow
        Dim i As Integer
        Dim lngRecCnt As Integer = -255
        ' gkK1 totals the current KEY1 group, gkK2 the current KEY1 and KEY2 group and gkK3 the
        ' whole table; their keys start empty, and at i = 0 a key change starts a group without
        ' inserting a subtotal.
        Dim gkK1 As New GoukeiStruct
        Dim gkK2 As New GoukeiStruct
        Dim gkK3 As New GoukeiStruct

        Try
            gkK3.Initialize()

            gkK1.Initialize()
            gkK2.Initialize()

            i = 0
            ' A Do While with a hand-kept index is used because rows are inserted during the walk
            ' and Rows.Count grows; a For loop would fix its bound at the start.
            Do While i < PO_dt.Rows.Count
                dr = PO_dt.Rows(i)

                For iLoop As Integer = 1 To 3
                    If PI_Joken.Key(iLoop) = "支払日" Or PI_Joken.Key(iLoop) = "手形期日" Then
                        ' Date keys are rewritten in the row before any comparison, so break
                        ' detection and the stored subtotal keys use the formatted text; an empty
                        ' date becomes a single space.
                        If dr("KEY" & iLoop & "_CD").ToString.Trim = "" Then
                            dr("KEY" & iLoop & "_CD") = " "
                        Else
                            dr("KEY" & iLoop & "_CD") = Com06_DayFmt(Com06_99toDD(dr("KEY" & iLoop & "_CD").ToString))
                        End If
                    End If
                Next

                '------------------------
                '２キーの計をセット
                '------------------------
                If PI_Joken.Key(3) <> "" Then
                    ' This level-2 check runs before the level-1 check, so when KEY1 changes the
                    ' inner subtotal is inserted first and the outer one after it, giving detail
                    ' rows, KEY2 subtotal, KEY1 subtotal, then the next group.
                    If CStr(dr("KEY1_CD")) <> gkK2.Key1Cd Or
                        CStr(dr("KEY2_CD")) <> gkK2.Key2Cd Then
                        '計が変わった場合，計行を１行挿入する
                        If i <> 0 Then
                            ' InsertAt(i) puts the subtotal where the current row was and pushes
                            ' that row to i + 1; dr still refers to it, and the increment keeps i
                            ' on it so the later i += 1 moves past it.
                            Dim drKei As DataRow = PO_dt.NewRow
                            gkK2.SetDataRow(2, drKei)
                            PO_dt.Rows.InsertAt(drKei, i)
                            i += 1
                        End If

                        gkK2.Initialize(CStr(dr("KEY1_CD")), CStr(dr("KEY1_NM")), CStr(dr("KEY2_CD")), CStr(dr("KEY2_NM")))
                    End If
                    gkK2.SetValueFromDataRow(dr)
                End If

                '------------------------
                '１キーの計をセット
                '------------------------
                If PI_Joken.Key(2) <> "" Then
                    ' Example with Key(2) set and Key(3) blank, rows A/X, A/Y, B/Z: at B the A
                    ' subtotal is inserted at index 2 and i becomes 3, giving A/X, A/Y, A 計, B/Z;
                    ' after the loop the B subtotal and the grand total are appended.
                    If CStr(dr("KEY1_CD")) <> gkK1.Key1Cd Then
                        '計が変わった場合，計行を１行挿入する
                        If i <> 0 Then
                            Dim drKei As DataRow = PO_dt.NewRow
                            gkK1.SetDataRow(1, drKei)
                            PO_dt.Rows.InsertAt(drKei, i)
                            i += 1
                        End If

                        gkK1.Initialize(CStr(dr("KEY1_CD")), CStr(dr("KEY1_NM")))
                    End If
                    gkK1.SetValueFromDataRow(dr)
                End If

                ' The grand total adds each grouped row once; inserted subtotal rows are stepped
                ' over and never summed.
                gkK3.SetValueFromDataRow(dr)

                i += 1

                '進行状況表示
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, i)
                Application.DoEvents()

                If m_frmSyori.CancelClicked Then
                    ' A cancel leaves the table partly processed and returns -255; Finally shows
                    ' the message.
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Loop

            If PI_Joken.Key(3) <> "" Then
                ' The object arrays are positional and must follow MakeGoukeiSQL's outer column
                ' order: KEY_KEI_FL, KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM,
                ' TARGET_KIN.
                PO_dt.Rows.Add(New Object() {1, gkK2.Key1Cd, gkK2.Key1Nm, gkK2.Key2Cd, "計", "", "", gkK2.Kin})
            End If

            If PI_Joken.Key(2) <> "" Then
                PO_dt.Rows.Add(New Object() {1, gkK1.Key1Cd, "計", "", "", "", "", gkK1.Kin})
            End If

            ' The grand-total row has KEY_KEI_FL 0, like the grouped rows, and carries its label
            ' in KEY1_CD, built from gstrKaiRyk between full-width asterisks.
            PO_dt.Rows.Add(New Object() {0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", gkK3.Kin})

            lngRecCnt = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Any message, including the cancel text, is shown here, so GetGokeiData receives it
            ' already displayed.
            If Not PO_ErrMsg = "" Then
                MessageBox.Show(PO_ErrMsg, "支払明細表",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return lngRecCnt

    End Function

    ''' <summary>
    ''' Stores each setting of PI_Joken as one C15_UNYO row for PG_ID LS04 and the company, keyed
    ''' Joken{n}_ plus the setting name, where n is the number GetJokenNo gives for PI_JokenNm. Each
    ''' row is updated, or inserted when the update does not touch exactly one row. Returns 0, or
    ''' -255 with PO_ErrMsg. The key names here must match those SetUserJoken reads.
    ''' </summary>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String, ByRef PI_Joken As MDL_LS04_001.Joken, ByRef PO_ErrMsg As String) As Integer
        Dim lngResult As Integer = -255
        Dim intRet As Integer
        Dim intResult As Com01Def.Com01Err
        Dim intCnt As Integer
        Dim sql As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing
        Dim lstKey As New List(Of String)
        Dim lstName As New List(Of String)
        Dim lstVal As New List(Of String)
        Dim i As Integer
        Dim j As Integer
        Dim intJokenNo As Integer = 0
        Dim strKeyHeader As String

        Try
            ' A negative result aborts; a result of 15 is followed by GetNewJokenNo, whose number
            ' is then used.
            intRet = FK12_Joken.GetJokenNo(PI_JokenNm, intJokenNo, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            ElseIf intRet = 15 Then
                intRet = FK12_Joken.GetNewJokenNo(intJokenNo, PO_ErrMsg)
                If intRet < 0 Then
                    Exit Try
                End If
            End If
            ' For number 3 this gives keys such as Joken3_JokenNm and Joken3_Key1.
            strKeyHeader = "Joken" & intJokenNo & "_"

            '排他
            sql.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            sql.AppendLine(" TAN_CD = '' AND ")
            sql.AppendLine(" PG_ID = 'LS04' AND ")
            sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            ds = New DataSet
            intResult = gcnnMain.ExecuteAdapter(sql.ToString, ds, "")
            If intResult < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try
            End If
            ds.Dispose()
            ds = Nothing

            lstKey.Add(strKeyHeader & "JokenNm")
            lstName.Add("条件名")
            lstVal.Add(PI_Joken.JokenNm)
            ' Saves Key(1) to Key(3), skipping index 0; GokeiOn below is saved from index 0, all
            ' four entries.
            For i = 1 To PI_Joken.Key.Length - 1
                lstKey.Add(strKeyHeader & "Key" & i)
                lstName.Add("並べ替え順" & i)
                lstVal.Add(PI_Joken.Key(i))
            Next
            For i = 0 To PI_Joken.GokeiOn.Length - 1
                lstKey.Add(strKeyHeader & "GokeiOn" & i)
                lstName.Add("合計行表示" & i)
                ' Booleans are stored as the text 1 or 0; SetUserJoken treats only 1 as True.
                If PI_Joken.GokeiOn(i) Then
                    lstVal.Add("1")
                Else
                    lstVal.Add("0")
                End If
            Next
            lstKey.Add(strKeyHeader & "SyukeiGokei")
            lstName.Add("集計タイプ")
            If PI_Joken.SyukeiGokei Then
                lstVal.Add("1")
            Else
                lstVal.Add("0")
            End If
            lstKey.Add(strKeyHeader & "LineCount")
            lstName.Add("出力形式")
            lstVal.Add(PI_Joken.LineCount.ToString)
            lstKey.Add(strKeyHeader & "Hyoji_1")
            lstName.Add("表示項目１行目")
            Dim strBuf As String
            strBuf = ""
            For j = 0 To PI_Joken.Hyoji_1.Count - 1
                ' Only cell IDs are stored, each followed by a comma, e.g. 支払先ｺｰﾄﾞ,支払日, ;
                ' SetUserJoken rebuilds the cells through MakeCellDef and drops the empty piece
                ' after the last comma.
                strBuf &= PI_Joken.Hyoji_1(j).ID & ","
            Next
            lstVal.Add(strBuf)

            lstKey.Add(strKeyHeader & "Hyoji_2")
            lstName.Add("表示項目２行目")
            strBuf = ""
            For j = 0 To PI_Joken.Hyoji_2.Count - 1
                strBuf &= PI_Joken.Hyoji_2(j).ID & ","
            Next
            lstVal.Add(strBuf)

            lstKey.Add(strKeyHeader & "DenNoFr")
            lstName.Add("伝票NoFrom")
            lstVal.Add(PI_Joken.DenNoFr)
            lstKey.Add(strKeyHeader & "DenNoTo")
            lstName.Add("伝票NoTo")
            lstVal.Add(PI_Joken.DenNoTo)
            lstKey.Add(strKeyHeader & "JigyouCd")
            lstName.Add("事業所")
            lstVal.Add(PI_Joken.JigyouCd)
            lstKey.Add(strKeyHeader & "BukaCd")
            lstName.Add("部課")
            lstVal.Add(PI_Joken.BukaCd)
            lstKey.Add(strKeyHeader & "TanCd")
            lstName.Add("担当者")
            lstVal.Add(PI_Joken.TanCd)
            lstKey.Add(strKeyHeader & "SihskCd")
            lstName.Add("支払先")
            lstVal.Add(PI_Joken.SihskCd)
            lstKey.Add(strKeyHeader & "SimeYmd")
            lstName.Add("支払締日")
            lstVal.Add(PI_Joken.SimeYmd)
            lstKey.Add(strKeyHeader & "Tekiyou_Like")
            lstName.Add("摘要")
            lstVal.Add(PI_Joken.Tekiyou_Like)
            lstKey.Add(strKeyHeader & "InpmanCd")
            lstName.Add("入力者")
            lstVal.Add(PI_Joken.InpmanCd)
            lstKey.Add(strKeyHeader & "DenkuCd")
            lstName.Add("伝区")
            lstVal.Add(PI_Joken.DenkuCd)
            lstKey.Add(strKeyHeader & "GetFuriTe")
            lstName.Add("振込手数料取得")
            If PI_Joken.GetFuriTe Then
                lstVal.Add("1")
            Else
                lstVal.Add("0")
            End If
            lstKey.Add(strKeyHeader & "KozaCd")
            lstName.Add("口座")
            lstVal.Add(PI_Joken.KozaCd)
            lstKey.Add(strKeyHeader & "TegNoFr")
            lstName.Add("手形NoFrom")
            lstVal.Add(PI_Joken.TegNoFr)
            lstKey.Add(strKeyHeader & "TegNoTo")
            lstName.Add("手形NoTo")
            lstVal.Add(PI_Joken.TegNoTo)
            lstKey.Add(strKeyHeader & "TegYmdFr")
            lstName.Add("手形期日From")
            lstVal.Add(PI_Joken.TegYmdFr)
            lstKey.Add(strKeyHeader & "TegYmdTo")
            lstName.Add("手形期日To")
            lstVal.Add(PI_Joken.TegYmdTo)
            lstKey.Add(strKeyHeader & "KinFr")
            lstName.Add("支払額From")
            lstVal.Add(PI_Joken.KinFr)
            lstKey.Add(strKeyHeader & "KinTo")
            lstName.Add("支払額To")
            lstVal.Add(PI_Joken.KinTo)
            lstKey.Add(strKeyHeader & "MihaKinFr")
            lstName.Add("内未払額From")
            lstVal.Add(PI_Joken.MihaKinFr)
            lstKey.Add(strKeyHeader & "MihaKinTo")
            lstName.Add("内未払額To")
            lstVal.Add(PI_Joken.MihaKinTo)
            lstKey.Add(strKeyHeader & "Bikou_Like")
            lstName.Add("備考")
            lstVal.Add(PI_Joken.Bikou_Like)
            lstKey.Add(strKeyHeader & "Mark")
            lstName.Add("マーク")
            lstVal.Add(PI_Joken.Mark)
            lstKey.Add(strKeyHeader & "TokskCd")
            lstName.Add("相殺得意先コード")
            lstVal.Add(PI_Joken.TokskCd)
            lstKey.Add(strKeyHeader & "SirskKbn1")
            lstName.Add("仕入先区分１")
            lstVal.Add(PI_Joken.SirskKbn1)
            lstKey.Add(strKeyHeader & "SirskKbn2")
            lstName.Add("仕入先区分２")
            lstVal.Add(PI_Joken.SirskKbn2)
            lstKey.Add(strKeyHeader & "SirskKbn3")
            lstName.Add("仕入先区分３")
            lstVal.Add(PI_Joken.SirskKbn3)
            lstKey.Add(strKeyHeader & "SirskKbn4")
            lstName.Add("仕入先区分４")
            lstVal.Add(PI_Joken.SirskKbn4)
            lstKey.Add(strKeyHeader & "SirskKbn5")
            lstName.Add("仕入先区分５")
            lstVal.Add(PI_Joken.SirskKbn5)
            ' The key is SirskBnrCd1 while the field is SirskBnrCd; SetUserJoken reads the same
            ' key, so both must change together.
            lstKey.Add(strKeyHeader & "SirskBnrCd1")
            lstName.Add("仕入先分類")
            lstVal.Add(PI_Joken.SirskBnrCd)
            lstKey.Add(strKeyHeader & "SirskSime")
            lstName.Add("仕入先締日")
            lstVal.Add(PI_Joken.SirskSime)
            lstKey.Add(strKeyHeader & "SirJigyouCd")
            lstName.Add("仕入先事業所")
            lstVal.Add(PI_Joken.SirJigyouCd)
            lstKey.Add(strKeyHeader & "SirBukaCd")
            lstName.Add("仕入先部課")
            lstVal.Add(PI_Joken.SirBukaCd)
            lstKey.Add(strKeyHeader & "SirTanCd")
            lstName.Add("仕入先担当者")
            lstVal.Add(PI_Joken.SirTanCd)
            lstKey.Add(strKeyHeader & "KaiPage")
            lstName.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage Then
                lstVal.Add("1")
            Else
                lstVal.Add("0")
            End If
            lstKey.Add(strKeyHeader & "DesignSheetNm")
            lstName.Add("デザインシート名")
            lstVal.Add(PI_Joken.DesignSheetNm)
            lstKey.Add(strKeyHeader & "PageRowCount")
            lstName.Add("１ﾍﾟｰｼﾞ行数")
            lstVal.Add(PI_Joken.PageRowCount.ToString)
            lstKey.Add(strKeyHeader & "DataStartLine")
            lstName.Add("データ開始行")
            lstVal.Add(PI_Joken.DataStartLine.ToString)

            ' One UPDATE per key; intCnt receives the affected row count, and a successful update
            ' touching any number of rows other than one is followed by an INSERT for that key.
            For i = 0 To lstKey.Count - 1
                sql.Length = 0
                sql.AppendLine("UPDATE C15_UNYO SET ")
                sql.AppendLine(" KEY_NM = '" & lstName(i) & "', ")
                ' Only the value is escaped and sent as Unicode; the key and label are fixed text
                ' built above.
                sql.AppendLine(" UNYO_VAL = N'" & SqlEsc(lstVal(i)) & "', ")
                sql.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                sql.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                sql.AppendLine(" CNTER = CNTER+1 ")
                sql.AppendLine("WHERE ")
                sql.AppendLine(" UNYO_KEY = '" & lstKey(i) & "' AND ")
                sql.AppendLine(" TAN_CD = '' AND ")
                sql.AppendLine(" PG_ID = 'LS04' AND ")
                sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                intResult = gcnnMain.RunSql(sql.ToString, intCnt)
                If intResult = Com01Def.Com01Err.Ok And Not intCnt = 1 Then
                    sql.Length = 0
                    sql.AppendLine("INSERT INTO C15_UNYO ")
                    sql.AppendLine("(")
                    sql.AppendLine(" KAISYA_CD, PG_ID, ")
                    sql.AppendLine(" UNYO_KEY, ")
                    sql.AppendLine(" KEY_NM, ")
                    sql.AppendLine(" UNYO_VAL, ")
                    sql.AppendLine(" TRK_YMD , ")
                    sql.AppendLine(" MNT_YMD , ")
                    sql.AppendLine(" INPMAN ")
                    sql.AppendLine(") VALUES ( ")
                    sql.AppendLine("'" & gstrKaiCd & "', 'LS04', ")
                    sql.AppendLine("'" & lstKey(i) & "', ")
                    sql.AppendLine("'" & lstName(i) & "', ")
                    sql.AppendLine("N'" & SqlEsc(lstVal(i)) & "', ")
                    ' TRK_YMD and MNT_YMD both get the server time on insert; CNTER is left out of
                    ' the insert, while the update increments it.
                    sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    sql.AppendLine("'" & gstrInpMan & "' ")
                    sql.AppendLine(")")
                    intResult = gcnnMain.RunSql(sql.ToString, 0)
                    If Not intResult = Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        Exit Try
                    End If
                ElseIf Not intResult = Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Try
                End If
            Next

            lngResult = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
        Return lngResult
    End Function

    ''' <summary>
    ''' Loads the condition named PI_JokenNm from C15_UNYO into PO_Joken: Initialize runs first,
    ''' then each field whose key row exists is overwritten, so a missing key keeps its Initialize
    ''' default. Returns 0 when loaded, -255 on error, or 15 passed through from ReadUserJoken, with
    ''' PO_Joken left at its defaults.
    ''' </summary>
    Public Function SetUserJoken(ByRef PO_Joken As MDL_LS04_001.Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim lngResult As Integer = -255
        Dim intRet As Integer
        Dim strKeyHeader As String
        Dim intJokenNo As Integer = 0
        Dim ds As DataSet = Nothing
        Dim tbl As DataTable
        Dim dr As DataRow
        Dim strBuf() As String
        Dim i As Integer

        Try
            PO_ErrMsg = ""

            intRet = FK12_Joken.GetJokenNo(PI_JokenNm, intJokenNo, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            ElseIf intRet = 15 Then
                PO_ErrMsg = "指定した条件は削除されています"
                Exit Try
            End If
            strKeyHeader = "Joken" & intJokenNo & "_"

            ds = New DataSet
            intRet = FK12_Joken.ReadUserJoken(strKeyHeader, ds, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            ElseIf intRet = 15 Then
                PO_Joken.Initialize()
                lngResult = 15
                Exit Try
            End If

            tbl = ds.Tables(0)
            ' UNYO_KEY is made the primary key so Rows.Find can look up each setting; duplicate
            ' keys in the rows read make this assignment throw, ending in the Catch.
            tbl.PrimaryKey = {tbl.Columns("UNYO_KEY")}

            PO_Joken.Initialize()

            dr = tbl.Rows.Find(strKeyHeader & "JokenNm")
            If Not dr Is Nothing Then
                ' UNYO_VAL is assigned through implicit conversion from Object to the field's
                ' type.
                PO_Joken.JokenNm = dr("UNYO_VAL")
            End If
            For i = 1 To PO_Joken.Key.Length - 1
                dr = tbl.Rows.Find(strKeyHeader & "Key" & i)
                If Not dr Is Nothing Then
                    PO_Joken.Key(i) = dr("UNYO_VAL")
                End If
            Next
            For i = 0 To PO_Joken.GokeiOn.Length - 1
                dr = tbl.Rows.Find(strKeyHeader & "GokeiOn" & i)
                If Not dr Is Nothing Then
                    ' Only the text 1 sets True; any other stored text, empty included, sets
                    ' False.
                    If CStr(dr("UNYO_VAL")) = "1" Then
                        PO_Joken.GokeiOn(i) = True
                    Else
                        PO_Joken.GokeiOn(i) = False
                    End If
                End If
            Next
            dr = tbl.Rows.Find(strKeyHeader & "SyukeiGokei")
            If Not dr Is Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then
                    PO_Joken.SyukeiGokei = True
                Else
                    PO_Joken.SyukeiGokei = False
                End If
            End If
            dr = tbl.Rows.Find(strKeyHeader & "LineCount")
            If Not dr Is Nothing Then
                ' A non-numeric stored LineCount, PageRowCount or DataStartLine throws on
                ' conversion and ends the load in the Catch.
                PO_Joken.LineCount = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "Hyoji_1")
            If Not dr Is Nothing Then
                ' Split keeps empty pieces, so the trailing comma yields a final empty piece that
                ' is skipped: A,B, gives cells A and B. An empty stored value gives one empty
                ' piece and no cells, while an empty piece in the middle becomes a spacer cell
                ' from MakeCellDef("").
                strBuf = (CType(dr("UNYO_VAL"), String)).Split(New String() {","}, StringSplitOptions.None)
                For i = 0 To strBuf.Length - 1
                    If i = strBuf.Length - 1 And strBuf(i) = "" Then
                        'カンマがあるので、さらに配列が生成されているはず
                        Exit For
                    End If
                    ' AddHyoji gives each cell its position in arrival order and may replace its
                    ' width from the ini file.
                    PO_Joken.AddHyoji(1, MakeCellDef(strBuf(i)))
                Next
            End If
            dr = tbl.Rows.Find(strKeyHeader & "Hyoji_2")
            If Not dr Is Nothing Then
                strBuf = (CType(dr("UNYO_VAL"), String)).Split(New String() {","}, StringSplitOptions.None)
                For i = 0 To strBuf.Length - 1
                    If i = strBuf.Length - 1 And strBuf(i) = "" Then
                        'カンマがあるので、さらに配列が生成されているはず
                        Exit For
                    End If
                    PO_Joken.AddHyoji(2, MakeCellDef(strBuf(i)))
                Next
            End If
            dr = tbl.Rows.Find(strKeyHeader & "DenNoFr")
            If Not dr Is Nothing Then
                PO_Joken.DenNoFr = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "DenNoTo")
            If Not dr Is Nothing Then
                PO_Joken.DenNoTo = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "JigyouCd")
            If Not dr Is Nothing Then
                PO_Joken.JigyouCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "BukaCd")
            If Not dr Is Nothing Then
                PO_Joken.BukaCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "TanCd")
            If Not dr Is Nothing Then
                PO_Joken.TanCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SihskCd")
            If Not dr Is Nothing Then
                PO_Joken.SihskCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SimeYmd")
            If Not dr Is Nothing Then
                PO_Joken.SimeYmd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "Tekiyou_Like")
            If Not dr Is Nothing Then
                PO_Joken.Tekiyou_Like = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "InpmanCd")
            If Not dr Is Nothing Then
                PO_Joken.InpmanCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "DenkuCd")
            If Not dr Is Nothing Then
                PO_Joken.DenkuCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "GetFuriTe")
            If Not dr Is Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then
                    PO_Joken.GetFuriTe = True
                Else
                    PO_Joken.GetFuriTe = False
                End If
            End If
            dr = tbl.Rows.Find(strKeyHeader & "KozaCd")
            If Not dr Is Nothing Then
                PO_Joken.KozaCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "TegNoFr")
            If Not dr Is Nothing Then
                PO_Joken.TegNoFr = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "TegNoTo")
            If Not dr Is Nothing Then
                PO_Joken.TegNoTo = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "TegYmdFr")
            If Not dr Is Nothing Then
                PO_Joken.TegYmdFr = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "TegYmdTo")
            If Not dr Is Nothing Then
                PO_Joken.TegYmdTo = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "KinFr")
            If Not dr Is Nothing Then
                PO_Joken.KinFr = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "KinTo")
            If Not dr Is Nothing Then
                PO_Joken.KinTo = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "MihaKinFr")
            If Not dr Is Nothing Then
                PO_Joken.MihaKinFr = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "MihaKinTo")
            If Not dr Is Nothing Then
                PO_Joken.MihaKinTo = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "Bikou_Like")
            If Not dr Is Nothing Then
                PO_Joken.Bikou_Like = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "Mark")
            If Not dr Is Nothing Then
                PO_Joken.Mark = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "TokskCd")
            If Not dr Is Nothing Then
                PO_Joken.TokskCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SirskKbn1")
            If Not dr Is Nothing Then
                PO_Joken.SirskKbn1 = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SirskKbn2")
            If Not dr Is Nothing Then
                PO_Joken.SirskKbn2 = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SirskKbn3")
            If Not dr Is Nothing Then
                PO_Joken.SirskKbn3 = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SirskKbn4")
            If Not dr Is Nothing Then
                PO_Joken.SirskKbn4 = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SirskKbn5")
            If Not dr Is Nothing Then
                PO_Joken.SirskKbn5 = dr("UNYO_VAL")
            End If
            ' Reads the SirskBnrCd1 key that SaveUserJoken writes for SirskBnrCd.
            dr = tbl.Rows.Find(strKeyHeader & "SirskBnrCd1")
            If Not dr Is Nothing Then
                PO_Joken.SirskBnrCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SirskSime")
            If Not dr Is Nothing Then
                PO_Joken.SirskSime = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SirJigyouCd")
            If Not dr Is Nothing Then
                PO_Joken.SirJigyouCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SirBukaCd")
            If Not dr Is Nothing Then
                PO_Joken.SirBukaCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "SirTanCd")
            If Not dr Is Nothing Then
                PO_Joken.SirTanCd = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "KaiPage")
            If Not dr Is Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then
                    PO_Joken.KaiPage = True
                Else
                    PO_Joken.KaiPage = False
                End If
            End If
            dr = tbl.Rows.Find(strKeyHeader & "DesignSheetNm")
            If Not dr Is Nothing Then
                PO_Joken.DesignSheetNm = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "PageRowCount")
            If Not dr Is Nothing Then
                PO_Joken.PageRowCount = dr("UNYO_VAL")
            End If
            dr = tbl.Rows.Find(strKeyHeader & "DataStartLine")
            If Not dr Is Nothing Then
                PO_Joken.DataStartLine = dr("UNYO_VAL")
            End If
            lngResult = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Errors from Dispose are swallowed so they cannot replace the result or message
            ' already set.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return lngResult
    End Function

    ''' <summary>
    ''' Turns a display item ID into a CellDef. ID and heading start as the ID, then each known ID
    ''' sets the SELECT expression (fieldSQL), result column name (fieldNm), alignment, width and
    ''' date format. fieldNm must equal the column name fieldSQL produces, which is why computed
    ''' expressions carry an AS alias. An unknown ID shows a message box and returns Initialize
    ''' defaults with empty fieldSQL, which GetData does not select.
    ''' </summary>
    Public Function MakeCellDef(PI_KoumokuID As String) As CellDef
        Dim newCellDef As New CellDef
        newCellDef.Initialize()

        newCellDef.ID = PI_KoumokuID
        newCellDef.JpnNm = PI_KoumokuID
        Select Case PI_KoumokuID
            Case "伝票No"
                newCellDef.fieldSQL = "SH.DEN_NO"
                newCellDef.fieldNm = "DEN_NO"
                newCellDef.cellType = enmCellType.RightTxt
                newCellDef.cellWidth = 70
            Case "支払日"
                newCellDef.fieldSQL = "SH.DEN_YMD"
                newCellDef.fieldNm = "DEN_YMD"
                newCellDef.cellWidth = 84
                newCellDef.format = enmOutFormat.day
            Case "支払締日"
                newCellDef.fieldSQL = "SH.SIME_YMD"
                newCellDef.fieldNm = "SIME_YMD"
                newCellDef.cellWidth = 84
                newCellDef.format = enmOutFormat.day
            Case "支払先ｺｰﾄﾞ"
                newCellDef.fieldSQL = "SH.SIRSK_CD"
                newCellDef.fieldNm = "SIRSK_CD"
                newCellDef.cellWidth = 110
            Case "支払先略名"
                newCellDef.fieldSQL = "SK.SIRSK_RM"
                newCellDef.fieldNm = "SIRSK_RM"
                newCellDef.cellWidth = 150
            Case "支払先名１"
                newCellDef.fieldSQL = "SK.SIRSK_NM1"
                newCellDef.fieldNm = "SIRSK_NM1"
                newCellDef.cellWidth = 180
            Case "支払先名２"
                newCellDef.fieldSQL = "SK.SIRSK_NM2"
                newCellDef.fieldNm = "SIRSK_NM2"
                newCellDef.cellWidth = 100
            Case "担当者ｺｰﾄﾞ"
                newCellDef.fieldSQL = "SH.TAN_CD"
                newCellDef.fieldNm = "TAN_CD"
                newCellDef.cellWidth = 40
            Case "担当者名"
                ' ISNULL with an alias keeps the column named TAN_RM and gives a space when the
                ' LEFT JOIN to M29_TANTO finds no row.
                newCellDef.fieldSQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                newCellDef.fieldNm = "TAN_RM"
                newCellDef.cellWidth = 90
            Case "摘要１"
                newCellDef.fieldSQL = "SH.TEKI_NM1"
                newCellDef.fieldNm = "TEKI_NM1"
                newCellDef.cellWidth = 150
            Case "摘要２"
                newCellDef.fieldSQL = "SH.TEKI_NM2"
                newCellDef.fieldNm = "TEKI_NM2"
                newCellDef.cellWidth = 150
            Case "行No"
                newCellDef.fieldSQL = "SB.LINE_NO"
                newCellDef.fieldNm = "LINE_NO"
                newCellDef.cellType = enmCellType.RightTxt
                newCellDef.cellWidth = 54
            Case "伝区"
                newCellDef.fieldSQL = "DN.DENKU_RM"
                newCellDef.fieldNm = "DENKU_RM"
                newCellDef.cellWidth = 54
            Case "手形No"
                newCellDef.fieldSQL = "SB.TEG_NO"
                newCellDef.fieldNm = "TEG_NO"
                newCellDef.cellWidth = 84
            Case "振出日"
                newCellDef.fieldSQL = "SB.FUR_YMD"
                newCellDef.fieldNm = "FUR_YMD"
                newCellDef.format = enmOutFormat.day
                newCellDef.cellWidth = 84
            Case "手形期日"
                newCellDef.fieldSQL = "SB.TEG_YMD"
                newCellDef.fieldNm = "TEG_YMD"
                newCellDef.format = enmOutFormat.day
                newCellDef.cellWidth = 84
            Case "取引口座"
                newCellDef.fieldSQL = "ISNULL(KZ.KOZA_NM, ' ') AS KOZA_NM"
                newCellDef.fieldNm = "KOZA_NM"
                newCellDef.cellWidth = 150
            Case "口座種別"
                newCellDef.JpnNm = "種別"
                ' A blank SB.KOZA_CD gives an empty value; otherwise 普通 when KZ.KOZA_SYU equals
                ' KOZA_SYU_FUTUU, and 当座 for anything else, including NULL when no M24_KOZA row
                ' matched.
                newCellDef.fieldSQL = "CASE SB.KOZA_CD WHEN '' THEN '' ELSE "
                newCellDef.fieldSQL &= "(CASE KZ.KOZA_SYU WHEN " & KOZA_SYU_FUTUU & " THEN '普通' ELSE '当座' END) END AS KOZA_SYU_NM"
                newCellDef.fieldNm = "KOZA_SYU_NM"
                newCellDef.cellWidth = 60
            Case "支払額"
                newCellDef.JpnNm = "支払額"
                ' Empty fieldSQL: the value comes from the TARGET_KIN column GetData always
                ' selects, and the Kin cell type marks it as an amount cell.
                newCellDef.fieldSQL = ""
                newCellDef.fieldNm = "TARGET_KIN"
                newCellDef.cellType = enmCellType.Kin
                newCellDef.cellWidth = 85
            Case "内未払額"
                newCellDef.JpnNm = "内未払額"
                newCellDef.fieldSQL = ""
                newCellDef.fieldNm = "MIHA_KIN"
                newCellDef.cellType = enmCellType.Kin
                newCellDef.cellWidth = 85
            Case "相殺得意先"
                newCellDef.fieldSQL = "ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM"
                newCellDef.fieldNm = "TOKSK_RM"
                newCellDef.cellWidth = 150
            Case "備考"
                newCellDef.fieldSQL = "SB.BIKOU"
                newCellDef.fieldNm = "BIKOU"
                newCellDef.cellWidth = 150
            Case "ﾏｰｸ"
                ' CHECK_MK 1 shows ○, any other value or NULL an empty string; the alias reuses
                ' the column name so fieldNm still matches.
                newCellDef.fieldSQL = "(CASE SB.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK"
                newCellDef.fieldNm = "CHECK_MK"
                newCellDef.cellWidth = 60
            Case "更新日"
                ' Style 111 converts the datetime to yyyy/mm/dd text, dropping the time.
                newCellDef.fieldSQL = "CONVERT(VARCHAR, SB.CHG_YMD,111) AS CHG_YMD"
                newCellDef.fieldNm = "CHG_YMD"
                newCellDef.cellWidth = 84
            Case "ファイル"
                newCellDef.fieldSQL = "SH.FILE_PATH"
                newCellDef.fieldNm = "FILE_PATH"
                newCellDef.cellWidth = 150
            Case "FB銀行ｺｰﾄﾞ"
                newCellDef.fieldSQL = "ISNULL(SK.FB_BANK_CD, '') AS FB_BANK_CD"
                newCellDef.fieldNm = "FB_BANK_CD"
                newCellDef.cellWidth = 90
            Case "FB銀行ｶﾅ"
                newCellDef.fieldSQL = "ISNULL(SK.FB_BANK_KN, '') AS FB_BANK_KN"
                newCellDef.fieldNm = "FB_BANK_KN"
                newCellDef.cellWidth = 120
            Case "FB支店ｺｰﾄﾞ"
                newCellDef.fieldSQL = "ISNULL(SK.FB_SITEN_CD, '') AS FB_SITEN_CD"
                newCellDef.fieldNm = "FB_SITEN_CD"
                newCellDef.cellWidth = 90
            Case "FB支店ｶﾅ"
                newCellDef.fieldSQL = "ISNULL(SK.FB_SITEN_KN, '') AS FB_SITEN_KN"
                newCellDef.fieldNm = "FB_SITEN_KN"
                newCellDef.cellWidth = 120
            Case "FB口座番号"
                newCellDef.fieldSQL = "ISNULL(SK.FB_KOZA_NO, '') AS FB_KOZA_NO"
                newCellDef.fieldNm = "FB_KOZA_NO"
                newCellDef.cellWidth = 90
            Case "FB口座名義"
                newCellDef.fieldSQL = "ISNULL(SK.FB_KOZA_KN, '') AS FB_KOZA_KN"
                newCellDef.fieldNm = "FB_KOZA_KN"
                newCellDef.cellWidth = 150
            Case "FB口座種別"
                ' An empty FB_KOZA_NO gives an empty value; otherwise a NULL FB_KOZA_SYU counts as
                ' KOZA_SYU_FUTUU, so only a stored KOZA_SYU_TOUZA shows 当座.
                newCellDef.fieldSQL = "(CASE WHEN ISNULL(SK.FB_KOZA_NO, '')='' THEN '' ELSE "
                newCellDef.fieldSQL &= " (CASE WHEN ISNULL(SK.FB_KOZA_SYU, " & KOZA_SYU_FUTUU & ") = " & KOZA_SYU_TOUZA & " THEN '当座' "
                newCellDef.fieldSQL &= " ELSE '普通' END) END) AS FB_KOZA_SYU"
                newCellDef.fieldNm = "FB_KOZA_SYU"
                newCellDef.cellWidth = 90
            Case "自社口座関係"
                ' FB_TAKO_FL equal to True_DB gives 同行同店, equal to False_DB gives 同行他店, and any
                ' other value, NULL included, gives 他行.
                newCellDef.fieldSQL = "(CASE WHEN (SK.FB_TAKO_FL = " & True_DB & ") THEN '同行同店'"
                newCellDef.fieldSQL &= " WHEN (SK.FB_TAKO_FL = " & False_DB & ") THEN '同行他店' "
                newCellDef.fieldSQL &= " ELSE '他行' END) AS FB_TAKO_FL"
                newCellDef.fieldNm = "FB_TAKO_FL"
                newCellDef.cellWidth = 110
            ' An empty ID gives a spacer cell headed by a full-width space; fieldSQL stays empty,
            ' so nothing is selected for it.
            Case ""
                newCellDef.JpnNm = "　"
            Case Else
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select

        Return newCellDef
    End Function

    ''' <summary>
    ''' One report cell: pt holds its position, with X its index within its line and Y 0 for the
    ''' first line or 1 for the second, both set by AddHyoji. The other fields hold its heading,
    ''' result column, SELECT expression, alignment, width and format.
    ''' </summary>
    Public Structure CellDef
        Dim pt As System.Drawing.Point
        Dim ID As String 'PI_KoumokuID
        Dim JpnNm As String
        Dim fieldNm As String
        Dim fieldSQL As String
        Dim cellType As enmCellType
        Dim cellWidth As Integer
        Dim format As enmOutFormat
        ''' <summary>
        ''' Defaults: a single-space heading, empty SQL and field name, left-aligned text, width 50
        ''' and no format.
        ''' </summary>
        Public Sub Initialize()
            pt = New System.Drawing.Point(0, 0)
            ID = ""
            JpnNm = " "
            fieldNm = ""
            fieldSQL = ""
            cellType = enmCellType.LeftTxt
            cellWidth = 50
            format = enmOutFormat.none
        End Sub
    End Structure

    ''' <summary>
    ''' Fills PO_Joken with one of four built-in presets chosen by name, after Initialize. The two
    ''' 明細表 presets set sort keys, a one-line layout and fourteen first-line cells; the two 合計表
    ''' presets set only the keys, page layout and SyukeiGokei. Each sets JigyouCd to gstrInpJigyou
    ''' when gunyKNSK_INIT_JIGYOU equals LoginJigyou; an unknown name returns -255 with a message.
    ''' </summary>
    Public Function SetDefaultJoken(ByRef PO_Joken As MDL_LS04_001.Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim lngResult As Integer = -255

        Try
            PO_ErrMsg = ""
            PO_Joken.Initialize()
            Select Case PI_JokenNm
                Case "支払先別支払明細表"
                    PO_Joken.JokenNm = "支払先別支払明細表"
                    PO_Joken.DesignSheetNm = "支払先別支払明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "支払先"
                    PO_Joken.Key(2) = "支払日"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    ' Cells are added in display order; AddHyoji numbers them from 0 and may take
                    ' a stored width from the ini file for each cell after the first.
                    PO_Joken.AddHyoji(1, MakeCellDef("支払先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("支払先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("支払日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("取引口座"))
                    PO_Joken.AddHyoji(1, MakeCellDef("口座種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("手形No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("振出日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("手形期日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("支払額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                Case "担当者別支払明細表"
                    PO_Joken.JokenNm = "担当者別支払明細表"
                    PO_Joken.DesignSheetNm = "担当者別支払明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者"
                    PO_Joken.Key(2) = "支払先"
                    PO_Joken.Key(3) = "支払日"
                    PO_Joken.LineCount = 1
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("支払先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("支払先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("支払日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("取引口座"))
                    PO_Joken.AddHyoji(1, MakeCellDef("口座種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("手形No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("振出日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("手形期日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("支払額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                Case "消込残合計表"
                    PO_Joken.JokenNm = "消込残合計表"
                    PO_Joken.DesignSheetNm = "消込残合計表"
                    PO_Joken.PageRowCount = 56
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "支払先"
                    ' With 伝票No as the second key, each grouped row covers one DEN_NO under its
                    ' SIRSK_CD, and SetOtherValue adds level-1 subtotals per SIRSK_CD because
                    ' Key(2) is set.
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    PO_Joken.SyukeiGokei = True
                Case "支払合計表"
                    PO_Joken.JokenNm = "支払合計表"
                    PO_Joken.DesignSheetNm = "支払合計表"
                    PO_Joken.PageRowCount = 56
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "支払先"
                    PO_Joken.Key(2) = "支払日"
                    PO_Joken.Key(3) = ""
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    PO_Joken.SyukeiGokei = True
                Case Else
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Exit Try
            End Select

            lngResult = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
        Return lngResult

    End Function

    ''' <summary>
    ''' Fills the three sort-key combos with the same seven keys, whose texts must match the cases
    ''' in SetSortDef and MakeGoukeiSQL. Combos 2 and 3 get a leading blank item so those levels can
    ''' stay unused. Combo 1 has none, so Key(1) is always a real key, which GetData's ORDER BY
    ''' needs. Errors are shown in a message box, not returned.
    ''' </summary>
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, ByRef PO_Combo2 As Ctl_GcColorCombo, ByRef PO_Combo3 As Ctl_GcColorCombo)
        Dim strErrMsg As String = ""
        Dim PO_Combo As Ctl_GcColorCombo

        Try
            For i As Integer = 1 To 3
                Select Case i
                    Case 1
                        PO_Combo = PO_Combo1
                    Case 2
                        PO_Combo = PO_Combo2
                    Case Else
                        PO_Combo = PO_Combo3
                End Select
                With PO_Combo
                    .Items.Clear()
                    If i <> 1 Then .AddList("", "")
                    .AddList("支払先", "支払先")
                    .AddList("支払日", "支払日")
                    .AddList("手形期日", "手形期日")
                    .AddList("口座", "口座")
                    .AddList("担当者", "担当者")
                    .AddList("伝区", "伝区")
                    .AddList("伝票No", "伝票No")
                End With
            Next

            ' Index 0 selects 支払先 in the first combo and the blank item in the other two.
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If Not strErrMsg = "" Then
                MessageBox.Show(strErrMsg, "支払明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the export query. Columns come from gusrFK12_ColSelect, sort columns and directions
    ''' from gintFK12_SortCol and gstrFK12_SortType, and filters from MakeJokenSQL. The joins are
    ''' written out here rather than taken from MakeJoinTblSQL and add BK, JG and SKB, but they must
    ''' still define every alias MakeJokenSQL uses. Returns 0 with rows in PO_ds, or -255 with
    ''' PO_ErrMsg.
    ''' </summary>
    Public Function GetExportData(ByRef PI_Joken As MDL_LS04_001.Joken,
                            ByRef PO_ds As DataSet,
                            ByRef PO_ErrMsg As String
                            ) As Integer

        Dim sql As New System.Text.StringBuilder
        Dim strColSQL As String
        Dim lngRecCnt As Integer = -255
        Dim intCol As Integer

        Try

            PO_ErrMsg = ""

            If PI_Joken.JokenNm = "消込残合計表" Then
                If MakeWkTbl_Kesi(PI_Joken, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            strColSQL = ""
            ' Joins the chosen expressions with commas; at least one entry is needed, because the
            ' select list below puts a comma after SB.LINE_NO.
            For intCol = 0 To UBound(gusrFK12_ColSelect)
                If strColSQL <> "" Then strColSQL &= ", "
                strColSQL &= gusrFK12_ColSelect(intCol).SqlColNm
            Next

            'SELECT ------------------------------------------------------------------------
            sql.AppendLine("SELECT DISTINCT ")
            ' With SELECT DISTINCT, every ORDER BY item must appear in the select list, so DATA_NO
            ' and LINE_NO are selected for the fixed ordering below, and each chosen sort column
            ' must be among the selected expressions.
            sql.AppendLine(" SB.DATA_NO, SB.LINE_NO, ")
            sql.AppendLine(strColSQL)
            'FROM --------------------------------------------------------------------------
            sql.AppendLine("FROM ")
            sql.AppendLine("D81_SHA_HD AS SH ")
            sql.AppendLine("INNER JOIN D82_SHA_BD AS SB ON " &
                                " SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD ")
            sql.AppendLine("INNER JOIN M42_SIRSK AS SK ON " &
                                " SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD ")
            sql.AppendLine("INNER JOIN C06_DENKU AS DN ON " &
                                " DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")

            If PI_Joken.JokenNm = "消込残合計表" Then
                sql.AppendLine("LEFT JOIN WLS04_SHA_KESI AS KESI ON ")
                sql.AppendLine(" KESI.SHA_DATA_NO = SB.DATA_NO AND ")
                sql.AppendLine(" KESI.TANID = '" & gstrTanmatu & "' AND KESI.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If
            sql.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = SH.TAN_CD AND TN.KAISYA_CD = SH.KAISYA_CD ")
            sql.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = SH.BUKA_CD AND BK.KAISYA_CD = SH.KAISYA_CD ")
            sql.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = SH.JIGYOU_CD AND JG.KAISYA_CD = SH.KAISYA_CD ")
            sql.AppendLine("LEFT JOIN M24_KOZA AS KZ ON " &
                                " KZ.KOZA_CD = SB.KOZA_CD AND KZ.KAISYA_CD = SB.KAISYA_CD ")
            sql.AppendLine("LEFT JOIN M32_TOKSK AS TK ON " &
                                " TK.TOKSK_CD = SB.TOKSK_CD AND TK.KAISYA_CD = SB.KAISYA_CD ")
            sql.AppendLine("LEFT JOIN M41_SIRSK_BNR AS SKB ON " &
                                " SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD AND SKB.KAISYA_CD = SK.KAISYA_CD ")
            sql.AppendLine("LEFT JOIN M29_TANTO AS SirTN ON " &
                                " SirTN.TAN_CD = SK.EIG_TNT_CD AND SirTN.KAISYA_CD = SK.KAISYA_CD ")

            'WHERE -------------------------------------------------------------------------
            sql.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            sql.AppendLine("SH.KAISYA_CD = '" & gstrKaiCd & "' ")


            'ORDER BY

            sql.AppendLine("ORDER BY ")
            For i As Integer = 0 To 2
                ' Each used sort column is followed by a comma, so the list always closes with
                ' SB.DATA_NO.
                If gintFK12_SortCol(i) <> "" Then
                    sql.AppendLine(gintFK12_SortCol(i) & " " & gstrFK12_SortType(i) & ", ")
                End If
            Next
            sql.AppendLine(" SB.DATA_NO ASC ")
            ' SB.LINE_NO is appended only when no sort slot already names it, since SQL Server
            ' rejects a column listed twice in ORDER BY; the test compares the trimmed text
            ' exactly.
            If Trim(gintFK12_SortCol(0)) <> "SB.LINE_NO" And
                    Trim(gintFK12_SortCol(1)) <> "SB.LINE_NO" And
                    Trim(gintFK12_SortCol(2)) <> "SB.LINE_NO" Then
                sql.AppendLine(" , SB.LINE_NO ASC")
            End If

            If gcnnMain.ExecuteAdapter(sql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "支払データの読み込みに失敗しました"
                Exit Try
            End If

            lngRecCnt = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return lngRecCnt

    End Function

    ''' <summary>
    ''' All settings of one report condition. Initialize must run before use, since the arrays and
    ''' lists are Nothing until then. Key, ColNm_Key, ColNm_KeyRm and ColNm_KeyIsDate have four
    ''' slots and the code uses indexes 1 to 3; GokeiOn uses all four. Copying the structure copies
    ''' the field values, but arrays and lists are reference types, so copies share them.
    ''' </summary>
    Public Structure Joken '条件用構造体
        Dim DenYmdFr As String
        Dim DenYmdTo As String
        Dim ChgYmdFr As String
        Dim ChgYmdTo As String
        Dim ColNm_Key() As String
        Dim ColNm_KeyRm() As String
        Dim ColNm_KeyIsDate() As Boolean
        Dim JokenNm As String
        Dim Key() As String
        Dim GokeiOn() As Boolean
        Dim SyukeiGokei As Boolean
        Dim LineCount As Integer
        Dim Hyoji_1 As List(Of CellDef)
        Dim Hyoji_2 As List(Of CellDef)
        Dim DenNoFr As String
        Dim DenNoTo As String
        Dim SimeYmd As String
        Dim JigyouCd As String
        Dim BukaCd As String
        Dim TanCd As String
        Dim SihskCd As String
        Dim Tekiyou_Like As String
        Dim InpmanCd As String
        Dim DenkuCd As String
        Dim GetFuriTe As Boolean
        Dim KozaCd As String
        Dim TegNoFr As String
        Dim TegNoTo As String
        Dim TegYmdFr As String
        Dim TegYmdTo As String
        Dim KinFr As String
        Dim KinTo As String
        Dim MihaKinFr As String
        Dim MihaKinTo As String
        Dim Bikou_Like As String
        Dim Mark As String
        Dim TokskCd As String
        Dim SirskKbn1 As String '支払先グループ
        Dim SirskKbn2 As String
        Dim SirskKbn3 As String
        Dim SirskKbn4 As String
        Dim SirskKbn5 As String
        Dim SirskBnrCd As String '支払先分類
        Dim SirskSime As String '支払先締日
        Dim SirJigyouCd As String
        Dim SirBukaCd As String
        Dim SirTanCd As String
        Dim KaiPage As Boolean 'Sort1改ﾍﾟｰｼﾞ
        Dim DesignSheetNm As String
        Dim PageRowCount As Integer
        Dim DataStartLine As Integer
        Public Sub Initialize()
            DenYmdFr = ""
            DenYmdTo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            ColNm_Key = {"", "", "", ""}
            ColNm_KeyRm = {"", "", "", ""}
            ReDim ColNm_KeyIsDate(3)
            JokenNm = ""
            Key = {"", "", "", ""}
            GokeiOn = {True, True, False, False}
            SyukeiGokei = False
            LineCount = 1
            Hyoji_1 = New List(Of MDL_LS04_001.CellDef)
            Hyoji_2 = New List(Of MDL_LS04_001.CellDef)
            DenNoFr = ""
            DenNoTo = ""
            SimeYmd = ""
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            SihskCd = ""
            Tekiyou_Like = ""
            InpmanCd = ""
            DenkuCd = ""
            GetFuriTe = True
            KozaCd = ""
            TegNoFr = ""
            TegNoTo = ""
            TegYmdFr = ""
            TegYmdTo = ""
            KinFr = ""
            KinTo = ""
            MihaKinFr = ""
            MihaKinTo = ""
            Bikou_Like = ""
            Mark = ""
            TokskCd = ""
            SirskKbn1 = ""
            SirskKbn2 = ""
            SirskKbn3 = ""
            SirskKbn4 = ""
            SirskKbn5 = ""
            SirskBnrCd = ""
            SirskSime = ""
            SirJigyouCd = ""
            SirBukaCd = ""
            SirTanCd = ""
            KaiPage = False
            DesignSheetNm = ""
            PageRowCount = 60
            DataStartLine = 8
        End Sub
        Public Sub AddHyoji(PI_hyojiNo As Integer,
                            PI_cellDef As MDL_LS04_001.CellDef)
            Dim strWidth As String
            Dim cellWidth As Integer

            If PI_hyojiNo = 2 Then
                PI_cellDef.pt.X = Me.Hyoji_2.Count
                PI_cellDef.pt.Y = 1
                Hyoji_2.Add(PI_cellDef)
            Else
                PI_cellDef.pt.X = Me.Hyoji_1.Count
                PI_cellDef.pt.Y = 0

                '登録済み幅があれば使用する
                If Me.Hyoji_1.Count > 0 Then
                    strWidth = ""
                    Com05_IniGet(gstrMyPgIniFullPath,
                                 "支払明細表_" & m_curJoken.JokenNm & "_幅",
                                  Me.Hyoji_1.Count,
                                  strWidth)
                    If Not strWidth = "" Then
                        Try
                            cellWidth = 0
                            ' A CInt failure is swallowed and leaves cellWidth at 0, which the
                            ' test below treats as no saved width.
                            cellWidth = CInt(strWidth)
                        Catch ex As Exception
                        End Try
                        If cellWidth > 0 Then
                            PI_cellDef.cellWidth = cellWidth
                        End If
                    End If
                End If
                Hyoji_1.Add(PI_cellDef)
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Alignment kinds for a cell; Kin marks amount cells such as 支払額 and 内未払額.
    ''' </summary>
    Public Enum enmCellType
        LeftTxt = 0
        RightTxt
        CenterTxt
        Kin
    End Enum
    ''' <summary>
    ''' day is set by MakeCellDef on the date items (支払日, 支払締日, 振出日, 手形期日).
    ''' </summary>
    Public Enum enmOutFormat
        none = 0
        day
    End Enum

    ''' <summary>
    ''' One sort level as built by SetSortDef: expressions selecting the key code and name, the
    ''' ORDER BY expression, the result column names for code and name, and whether the key is a
    ''' date. All fields empty marks an unused level.
    ''' </summary>
    Public Structure MeisaiSortDef
        Dim KeyCd_SQL As String
        Dim KeyNm_SQL As String
        Dim Sort_SQL As String
        Dim KeyCd_FieldNm As String
        Dim KeyNm_FieldNm As String
        Dim isDate As Boolean
        Public Sub Initialize()
            KeyCd_SQL = ""
            KeyNm_SQL = ""
            Sort_SQL = ""
            KeyCd_FieldNm = ""
            KeyNm_FieldNm = ""
            isDate = False
        End Sub
    End Structure

End Module
