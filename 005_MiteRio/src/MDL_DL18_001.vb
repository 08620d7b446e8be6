Option Explicit On

Imports System.Data.SqlClient
Imports System.Text

Module MDL_DL18_001

    ''' <summary>一覧のソート順</summary>
    Public Enum enmSort
        SeqskCd         '請求先コード順
        SeqskKm         '請求先カナ順
    End Enum

    ''' <summary>明細の出力順（得意先→日付 / 日付→得意先）。SeikyuCode は得意先→日付と同じ。</summary>
    Public Enum enmKoSort
        ''' <summary>
        ''' TokskYmd and SeikyuCode share the value 0, so they compare equal and a stored "0" for
        ''' KO_SORT reads back as either one; a stored "1" becomes YmdToksk.
        ''' </summary>
        TokskYmd = 0
        SeikyuCode = 0
        YmdToksk = 1
    End Enum

    ''' <summary>小数部ゼロの印字（Nasi:印字なし Zero:ゼロ印字 Space:右詰）。"0","1","2" で保存する。</summary>
    Public Enum enmInjiDecimalZero
        ''' <summary>
        ''' The values are implicit (Nasi 0, Zero 1, Space 2), and WriteUnyo_Kyoyu saves the
        ''' integer, so reordering these members changes how already saved settings are read back.
        ''' </summary>
        Nasi
        Zero
        Space
    End Enum

    ''' <summary>伝票の種類</summary>
    Public Enum enmDataKbn
        ''' <summary>
        ''' These numbers are concatenated into the detail SELECTs as the literal DATA_KBN column,
        ''' so every sales row carries 1 and every payment row carries 2.
        ''' </summary>
        Uriage = 1      '売上
        Nyukin = 2      '入金
    End Enum

    ''' <summary>画面の抽出条件と印字設定</summary>
    Structure Joken
        Public SimeYmd As String
        Public HakkoYmd As String
        Public onlyPreSime As Boolean
        Public HakkoKbn As MDL_FK26_SEIQ.enmFk26HakkoKbn
        Public Sort As enmSort
        Public SeqskCdFr As String
        Public SeqskCdTo As String
        Public JigyouCd As String
        Public NyukinGrpKbn As String
        Public WRRenkeiOnly As Boolean
        Public TanCd As String
        Public TokskBnrCd1 As String
        Public gokeiUriOnly As Boolean
        Public FuyoFukumu As Boolean
        ''' <summary>
        ''' Jogai is saved by its integer value, so the member order of the FK26 enum fixes what a
        ''' stored number means.
        ''' </summary>
        Public Jogai As MDL_FK26_SEIQ.enmFk26Jogai
        Public SurInjiDecZero As enmInjiDecimalZero
        Public JurInjiDecZero As enmInjiDecimalZero
        Public TankaInjiDecZero As enmInjiDecimalZero
        Public injiKubunKisai As Boolean
        Public injiTaxInvoiceNo As Boolean
        Public injiNykMei As Boolean
        Public injiTekiyo As Boolean
        Public injiUriGokei As Boolean
        Public injiHakkoYmd As Boolean
        Public injiSeqskAdr As Boolean
        Public koSort As enmKoSort
        Public tokuisakiBetu As Boolean

        ''' <summary>
        ''' Sets the defaults for a new screen. ReadUnyo_Kyoyu overwrites only keys that have a
        ''' stored value, so calling this first decides what unsaved settings become. A Joken left
        ''' as Nothing would instead hold Nothing strings and every enum at 0 (HakkoKbn All, decimal
        ''' printing Nasi).
        ''' </summary>
        Public Sub Initialize()
            SimeYmd = ""
            HakkoYmd = ""
            onlyPreSime = False
            HakkoKbn = MDL_FK26_SEIQ.enmFk26HakkoKbn.Yet
            Sort = enmSort.SeqskCd
            SeqskCdFr = ""
            SeqskCdTo = ""
            JigyouCd = ""
            NyukinGrpKbn = ""
            WRRenkeiOnly = False
            TanCd = ""
            TokskBnrCd1 = ""
            gokeiUriOnly = False
            FuyoFukumu = False
            Jogai = MDL_FK26_SEIQ.enmFk26Jogai.None
            SurInjiDecZero = enmInjiDecimalZero.Space
            JurInjiDecZero = enmInjiDecimalZero.Space
            TankaInjiDecZero = enmInjiDecimalZero.Space
            injiKubunKisai = False
            injiTaxInvoiceNo = False
            injiNykMei = True
            injiTekiyo = True
            injiUriGokei = False
            injiHakkoYmd = True
            injiSeqskAdr = True
            koSort = enmKoSort.TokskYmd
            tokuisakiBetu = False
        End Sub
    End Structure

    ' 請求書の請求先情報(SeqInfo)・売上明細(SeqUriage)・入金明細(SeqNyukin)
    Public m_dsSeq As DataSet
    ' 請求先ごとの伝票（売上・入金）
    Public m_dtSeqskDen As DataTable

    ' 詳細設定の保存項目（運用情報 DL18）
    Private ReadOnly m_UnyoKeys() As String = {"SUR_INJI_DEC_ZERO", "JUR_INJI_DEC_ZERO", "TANKA_INJI_DEC_ZERO", "INJI_KUBUN_KISAI",
        "INJI_TAXINVOICE_NO", "INJI_NYK_MEI", "INJI_TEKIYO", "INJI_URI_GOKEI", "INJI_HAKKO_YMD", "INJI_SEQSK_ADR", "KO_SORT",
        "TOKUISAKI_BETU", "GOKEI_URI_ONLY", "FUYO_FUKUMU", "JOGAI", "TAN_CD"}

    ''' <summary>保存された詳細設定を m_Joken に読み込む。読めない項目は今の値のまま。</summary>
    Public Sub ReadUnyo_Kyoyu()
        ' The error text from each settings read is collected but never examined; a failed read
        ' shows up only as an empty value or as an exception.
        Dim strErrMsg As String = ""
        For Each key As String In m_UnyoKeys
            Dim v As String = ""
            Try
                ' Each key is read in its own Try, so one bad entry does not stop the keys after
                ' it.
                FK01_GetUnyoInfoOne(C_PG_ID, "", key, v, strErrMsg, "", "", "")
                ' An empty value means nothing was stored, so the field keeps the value it had
                ' before this call.
                If v = "" Then Continue For
                With m_Joken
                    Select Case key
                        ' CInt throws on non-numeric text, and the Catch below keeps the old
                        ' value. An out-of-range number such as 7 still converts, because CType to
                        ' an enum does not check membership.
                        Case "SUR_INJI_DEC_ZERO" : .SurInjiDecZero = CType(CInt(v), enmInjiDecimalZero)
                        Case "JUR_INJI_DEC_ZERO" : .JurInjiDecZero = CType(CInt(v), enmInjiDecimalZero)
                        Case "TANKA_INJI_DEC_ZERO" : .TankaInjiDecZero = CType(CInt(v), enmInjiDecimalZero)
                        ' A flag is true for any stored text except "0", which matches the "1"/"0"
                        ' that B writes.
                        Case "INJI_KUBUN_KISAI" : .injiKubunKisai = (v <> "0")
                        Case "INJI_TAXINVOICE_NO" : .injiTaxInvoiceNo = (v <> "0")
                        Case "INJI_NYK_MEI" : .injiNykMei = (v <> "0")
                        Case "INJI_TEKIYO" : .injiTekiyo = (v <> "0")
                        Case "INJI_URI_GOKEI" : .injiUriGokei = (v <> "0")
                        Case "INJI_HAKKO_YMD" : .injiHakkoYmd = (v <> "0")
                        Case "INJI_SEQSK_ADR" : .injiSeqskAdr = (v <> "0")
                        Case "KO_SORT" : .koSort = CType(CInt(v), enmKoSort)
                        Case "TOKUISAKI_BETU" : .tokuisakiBetu = (v <> "0")
                        Case "GOKEI_URI_ONLY" : .gokeiUriOnly = (v <> "0")
                        Case "FUYO_FUKUMU" : .FuyoFukumu = (v <> "0")
                        Case "JOGAI" : .Jogai = CType(CInt(v), MDL_FK26_SEIQ.enmFk26Jogai)
                        ' The code is taken as plain text with no conversion, so this key cannot
                        ' fail the cast the way the numeric keys can.
                        Case "TAN_CD" : .TanCd = v
                    End Select
                End With
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>詳細設定を ReadUnyo_Kyoyu が読む形式で保存する。エラーは無視する。</summary>
    Public Sub WriteUnyo_Kyoyu()
        Dim strErrMsg As String = ""
        Try
            With m_Joken
                ' vals must stay in exactly the same order as m_UnyoKeys, because the loop writes
                ' vals(i) under m_UnyoKeys(i); for example, index 10 is koSort, saved under
                ' KO_SORT. Enums are saved as their integer text and flags go through B.
                Dim vals() As String = {CInt(.SurInjiDecZero).ToString, CInt(.JurInjiDecZero).ToString, CInt(.TankaInjiDecZero).ToString,
                    B(.injiKubunKisai), B(.injiTaxInvoiceNo), B(.injiNykMei), B(.injiTekiyo), B(.injiUriGokei), B(.injiHakkoYmd),
                    B(.injiSeqskAdr), CInt(.koSort).ToString, B(.tokuisakiBetu), B(.gokeiUriOnly), B(.FuyoFukumu), CInt(.Jogai).ToString, .TanCd}
                ' There is one write per key. An exception on any key jumps to the Catch and skips
                ' all the remaining keys.
                For i As Integer = 0 To m_UnyoKeys.Length - 1
                    FK01_WriteUnyoInfo(C_PG_ID, "", m_UnyoKeys(i), vals(i), strErrMsg, True, True, "", "", "", "")
                Next
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Encodes a flag as "1" or "0", the form ReadUnyo_Kyoyu decodes with v &lt;&gt; "0".
    ''' </summary>
    Private Function B(ByVal PI_Val As Boolean) As String
        Return If(PI_Val, "1", "0")
    End Function

    ''' <summary>IN 句の請求先コードをパラメータで作る</summary>
    Private Function SeqskIn(ByVal PI_Codes As IEnumerable(Of String), ByVal PO_Prm As List(Of SqlParameter)) As String
        ' Builds one named parameter per code (@SEQ0, @SEQ1 and so on) and adds each to PO_Prm;
        ' for codes {"A01","B02"} it returns "(@SEQ0, @SEQ1)". Numbering restarts at 0 on every
        ' call, so each SQL statement needs its own parameter list or a cleared one.
        Dim names As New List(Of String)
        For Each cd As String In PI_Codes
            Dim nm As String = "@SEQ" & names.Count
            names.Add(nm)
            PO_Prm.Add(New SqlParameter(nm, cd))
        Next
        ' With no codes it returns a one-item list instead of "()", because an empty IN list is a
        ' syntax error in SQL Server.
        If names.Count = 0 Then Return "('')"
        Return "(" & String.Join(", ", names) & ")"
    End Function

    ''' <summary>
    ''' Collects the trimmed SEQSK_CD of every row of m_dtPrintOn in row order, so m_dtPrintOn must
    ''' be filled before any caller runs.
    ''' </summary>
    Private Function PrintOnCodes() As List(Of String)
        Dim lst As New List(Of String)
        For Each dr As DataRow In m_dtPrintOn.Rows
            lst.Add(CStr(dr("SEQSK_CD")).Trim)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' 印刷対象（m_dtPrintOn）の請求先について、締日 m_Joken.SimeYmd の売上・入金明細を m_dsSeq と
    ''' m_dtSeqskDen に取得する。戻り値 0:正常 -1:エラー
    ''' </summary>
    Public Function GetData_Seiqsyo(ByRef PO_ErrMsg As String) As Integer
        Try
            ' The code list is computed once and reused by all three queries and their IN clauses.
            Dim codes As List(Of String) = PrintOnCodes()
            ' Results are built in a local DataSet and published to m_dsSeq and m_dtSeqskDen only
            ' at the end, so on any error the module fields keep their previous contents.
            Dim ds As New DataSet
            Dim sql As New StringBuilder
            Dim prm As New List(Of SqlParameter)

            ' 請求先情報
            sql.AppendLine("SELECT T.TOKSK_CD AS SEQSK_CD, T.TOKSK_NM1 AS SEQSK_NM1, T.TOKSK_NM2 AS SEQSK_NM2, T.TOKSK_RM AS SEQSK_RM,")
            sql.AppendLine(" T.POST_NO, T.ADR1, T.ADR2, T.TELNO, ISNULL(K.KAISYA_NM, '') AS KAISYA_NM")
            sql.AppendLine("FROM M32_TOKSK T LEFT JOIN M02_KAISYA K ON K.KAISYA_CD = T.KAISYA_CD")
            ' Reads the customer master rows for the billing codes to print. The company name
            ' comes through a LEFT JOIN, so a missing company gives an empty name rather than
            ' dropping the row.
            sql.AppendLine("WHERE T.KAISYA_CD = @KAISYA_CD AND T.TOKSK_CD IN " & SeqskIn(codes, prm))
            prm.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
            ' ExecuteAdapter fills the table named SeqInfo; the detail queries below use the same
            ' DataSet under their own table names.
            If gcnnMain.ExecuteAdapter(sql.ToString, ds, "SeqInfo", prm.ToArray) = Com01Def.Com01Err.Err Then
                PO_ErrMsg = gcnnMain.ErrorMessage
                Return -1
            End If

            ' 売上明細
            sql.Clear() : prm.Clear()
            ' The parameter list was cleared just before because SeqskIn restarts at @SEQ0.
            ' DATA_KBN is the literal 1 from enmDataKbn.Uriage, so sales rows are tagged without a
            ' stored column.
            sql.AppendLine("SELECT H.SEQSK_CD, H.DATA_NO, B.LINE_NO, H.DEN_YMD, H.DEN_NO, " & CInt(enmDataKbn.Uriage) & " AS DATA_KBN,")
            sql.AppendLine(" H.TOKSK_CD, H.TOKSK_NM1, H.TOKSK_NM2, H.NOUNYU_NM1, B.DENKU_CD, ISNULL(D.DENKU_RM, '') AS DENKU_RM,")
            sql.AppendLine(" 0 AS SUNPOU_INJI_FL, B.HIN_NM1, B.KIKAKU, '' AS OUTHIN, '' AS OUTHIN_NM1, '' AS OUTHIN_NM2,")
            sql.AppendLine(" B.SUNPOU_1, B.SUNPOU_2, B.SUNPOU_3, B.SUNPOU_4, '' AS SUNPOU_1_TANI, '' AS SUNPOU_2_TANI, '' AS SUNPOU_3_TANI, '' AS SUNPOU_4_TANI,")
            ' Line tax and bulk tax are summed into one IKKATUZEI column; for example, ZEI 80 and
            ' IKKATUZEI 20 come out as 100.
            sql.AppendLine(" B.INSU, B.SUR, B.JUR, B.SUR_TANI_NM, B.TANKA, B.TANKA_KBN, B.KIN, B.ZEIOFF, B.ZEI + B.IKKATUZEI AS IKKATUZEI,")
            sql.AppendLine(" B.KAZEI_CD, ISNULL(Z.KAZEI_RM, '') AS KAZEI_RM, B.ZEIRIT, B.BIKOU, B.JYU_NO, B.JMEI_SEQ AS JYU_LINE_NO")
            sql.AppendLine("FROM D11_URI_HD H INNER JOIN D12_URI_BD B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO")
            sql.AppendLine("LEFT JOIN C06_DENKU D ON D.KAISYA_CD = B.KAISYA_CD AND D.DENKU_CD = B.DENKU_CD")
            sql.AppendLine("LEFT JOIN M01_KAZEI_HD Z ON Z.KAZEI = B.KAZEI_CD")
            sql.AppendLine("WHERE H.KAISYA_CD = @KAISYA_CD AND H.SIME_YMD = @SIME_YMD AND H.SEQSK_CD IN " & SeqskIn(codes, prm))
            ' All rows of one DATA_NO share its header date and number, so this order keeps them
            ' together in LINE_NO order; the first row the loop below sees for a slip is that
            ' slip's first line.
            sql.AppendLine("ORDER BY H.DEN_YMD, H.DEN_NO, B.LINE_NO")
            prm.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
            prm.Add(New SqlParameter("@SIME_YMD", m_Joken.SimeYmd))
            If gcnnMain.ExecuteAdapter(sql.ToString, ds, "SeqUriage", prm.ToArray) = Com01Def.Com01Err.Err Then
                PO_ErrMsg = gcnnMain.ErrorMessage
                Return -1
            End If

            ' 入金明細
            sql.Clear() : prm.Clear()
            ' Payments return the same key columns with DATA_KBN 2. Customer names come from the
            ' master through a LEFT JOIN, so a customer missing from the master gives empty names.
            sql.AppendLine("SELECT H.SEQSK_CD, H.DATA_NO, B.LINE_NO, H.DEN_YMD, H.DEN_NO, " & CInt(enmDataKbn.Nyukin) & " AS DATA_KBN,")
            sql.AppendLine(" H.TOKSK_CD, ISNULL(T.TOKSK_NM1, '') AS TOKSK_NM1, ISNULL(T.TOKSK_NM2, '') AS TOKSK_NM2,")
            sql.AppendLine(" B.DENKU_CD, ISNULL(D.DENKU_RM, '') AS DENKU_RM, ISNULL(K.KOZA_NM, '') AS KOZA_NM, B.KIN, B.BIKOU")
            sql.AppendLine("FROM D71_NYUKN_HD H INNER JOIN D72_NYUKN_BD B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO")
            sql.AppendLine("LEFT JOIN M32_TOKSK T ON T.KAISYA_CD = H.KAISYA_CD AND T.TOKSK_CD = H.TOKSK_CD")
            sql.AppendLine("LEFT JOIN C06_DENKU D ON D.KAISYA_CD = B.KAISYA_CD AND D.DENKU_CD = B.DENKU_CD")
            sql.AppendLine("LEFT JOIN M24_KOZA K ON K.KAISYA_CD = B.KAISYA_CD AND K.KOZA_CD = B.KOZA_CD")
            sql.AppendLine("WHERE H.KAISYA_CD = @KAISYA_CD AND H.SIME_YMD = @SIME_YMD AND H.SEQSK_CD IN " & SeqskIn(codes, prm))
            sql.AppendLine("ORDER BY H.DEN_YMD, H.DEN_NO, B.LINE_NO")
            prm.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
            prm.Add(New SqlParameter("@SIME_YMD", m_Joken.SimeYmd))
            If gcnnMain.ExecuteAdapter(sql.ToString, ds, "SeqNyukin", prm.ToArray) = Com01Def.Com01Err.Err Then
                PO_ErrMsg = gcnnMain.ErrorMessage
                Return -1
            End If

            ' 請求先ごとの伝票（明細の先頭行）
            Dim dt As New DataTable("SeqskDen")
            ' The slip table has string and integer columns. Every name here must exist in both
            ' SeqUriage and SeqNyukin, because rows are copied by column name.
            For Each c As String In {"SEQSK_CD", "TOKSK_CD", "TOKSK_NM1", "TOKSK_NM2", "DEN_YMD"}
                dt.Columns.Add(c, GetType(String))
            Next
            For Each c As String In {"DATA_NO", "DATA_KBN", "DEN_NO"}
                dt.Columns.Add(c, GetType(Integer))
            Next
            ' Duplicates are checked per table with a fresh set, so a sales slip and a payment
            ' slip that share a DATA_NO both get a row. All sales slips come first, then all
            ' payment slips.
            For Each tbl As String In {"SeqUriage", "SeqNyukin"}
                Dim seen As New HashSet(Of Integer)
                For Each dr As DataRow In ds.Tables(tbl).Rows
                    ' HashSet.Add returns False for a DATA_NO already seen, so only one row per
                    ' slip is kept; a slip with three lines yields one row.
                    If Not seen.Add(CInt(dr("DATA_NO"))) Then Continue For
                    Dim r As DataRow = dt.NewRow
                    For Each c As DataColumn In dt.Columns
                        r(c.ColumnName) = dr(c.ColumnName)
                    Next
                    dt.Rows.Add(r)
                Next
            Next

            ' Both fields are replaced together, so a new detail set is never paired with an old
            ' slip table.
            m_dsSeq = ds
            m_dtSeqskDen = dt
            Return 0

        Catch ex As Exception
            ' An unexpected exception returns the same -1 as a database error, with the exception
            ' text as the message.
            PO_ErrMsg = ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>印刷した請求先の締日の売上・入金伝票に請求書発行済フラグを立てる</summary>
    Public Function UpdateFl_SEIQ_FL(ByRef PO_ErrMsg As String) As Integer
        ' Uses the current m_dtPrintOn and m_Joken.SimeYmd, so it must run while they still
        ' describe what was printed.
        Return UpdateSeiqFl(PrintOnCodes(), PO_ErrMsg)
    End Function

    ''' <summary>アップロードした請求先（カンマ区切り）に請求書発行済フラグを立てる</summary>
    Public Function UpdateFl_SEIQ_FL_WRUpload(ByVal PI_SeqskCds As String, ByRef PO_ErrMsg As String) As Integer
        ' Codes are taken as split on commas, with no trimming; "A01,B02" flags A01 and B02.
        Return UpdateSeiqFl(PI_SeqskCds.Split(","c), PO_ErrMsg)
    End Function

    Private Function UpdateSeiqFl(ByVal PI_Codes As IEnumerable(Of String), ByRef PO_ErrMsg As String) As Integer
        ' blnTrans records an open transaction so the Finally block can roll it back on every
        ' failure path.
        Dim blnTrans As Boolean = False
        Try
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = gcnnMain.ErrorMessage
                Return -1
            End If
            blnTrans = True
            ' Sales and payment headers are flagged in one transaction. If the second UPDATE
            ' fails, Return -1 still runs Finally, which rolls back the first.
            For Each tbl As String In {"D11_URI_HD", "D71_NYUKN_HD"}
                ' Each statement gets a new parameter list because SeqskIn numbers from @SEQ0
                ' again. PI_Codes is enumerated once per table.
                Dim prm As New List(Of SqlParameter)
                ' The table name comes only from the fixed array above. Only headers with the
                ' current closing date and a listed billing code are set to 1.
                Dim sql As String = "UPDATE " & tbl & " SET SEIQ_FL = 1 WHERE KAISYA_CD = @KAISYA_CD AND SIME_YMD = @SIME_YMD AND SEQSK_CD IN " & SeqskIn(PI_Codes, prm)
                prm.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
                prm.Add(New SqlParameter("@SIME_YMD", m_Joken.SimeYmd))
                If gcnnMain.RunSql(sql, 0, prm.ToArray) = Com01Def.Com01Err.Err Then
                    PO_ErrMsg = gcnnMain.ErrorMessage
                    Return -1
                End If
            Next
            gcnnMain.Commit()
            ' Cleared after Commit so that Finally does not roll back committed work.
            blnTrans = False
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -1
        Finally
            If blnTrans Then gcnnMain.RollBack()
        End Try
    End Function

End Module
