' Builds and runs the queries behind an order-slip search and print. The search conditions held in
' m_Joken are turned into an AND-chained WHERE fragment in m_JokenSql, which GetData_Denpyo uses
' to load one row per matching slip. GetData_Meisai then loads the printable detail lines for the
' slips listed in m_dtPrintOn, and Update_DENHA_FL marks those same slips as issued inside one
' transaction. The three data functions return -255 on any failure with the reason in PO_ErrMsg,
' and 0 on success. ReadUnyo_Kyoyu and WriteUnyo_Kyoyu load and save the three rounding display
' settings under key "DL21".
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports VBReport.Shared
Imports System.Data.SqlClient
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Module OrderSlipQuery

    ''' <summary>
    ''' Search and print conditions. Each empty string or "all" enum value means that condition adds
    ''' nothing to the WHERE fragment. Initialize resets every field to its default.
    ''' </summary>
    Structure Joken

        '発行区分
        Dim HakkoKbn As IssueStatus

        '加工フラグ
        Dim KakouFl As ProcessingFlag

        '発行状態
        Dim HtuState As FKDef.genmHtuState

        'データNo
        Dim HDataNo As String

        '変更日付開始
        Dim ChgYmdFr As String

        '変更日付終了
        Dim ChgYmdTo As String

        '数量端数処理
        Dim SurInjiDecZero As enmInjiDecimalZero

        '重量端数処理
        Dim JurInjiDecZero As enmInjiDecimalZero

        '単価端数処理
        Dim TankaInjiDecZero As enmInjiDecimalZero

        '発注No Fr
        Dim HtuNoFr As String
        '発注No To
        Dim HtuNoTo As String
        '発注日付Fr
        Dim HtuYmdFr As String
        '発注日付To
        Dim HtuYmdTo As String


        '仕入先コード
        Dim SirskCd As String
        '仕入先名（あいまい）
        Dim SirskNm_Like As String

        '直送先コード
        Dim ChokusoCd As String
        '直送先名（あいまい）
        Dim ChokusoNm_Like As String

        '事業所コード
        Dim JigyouCd As String
        '部課コード
        Dim BukaCd As String
        '担当者コード
        Dim TanCd As String

        '摘要（あいまい）
        Dim Tekiyou_Like As String


        '品番
        Dim HinCd As String
        '品名・規格（部分一致）
        Dim HinNm_Like As String

        '件名（あいまい）
        Dim Kenmei_Like As String
        '備考（あいまい）
        Dim Bikou_Like As String


        'マーク
        Dim Mark As enmMark

        '入力者
        Dim Inpman As String

        Dim SortSirskCd As Boolean

        Dim SokudenPreviewOn As Boolean

        ''' <summary>
        ''' The defaults are unissued slips, KakouFl = Sir (0) and HtuState = Htu. The three
        ''' rounding fields are first set to Space, so Space stays in effect when a stored setting
        ''' cannot be converted. ReadUnyo_Kyoyu writes into m_Joken rather than into this instance,
        ''' so the stored values land here only when this instance is m_Joken itself.
        ''' </summary>
        Public Sub Initialize()
            HakkoKbn = IssueStatus.Yet
            KakouFl = ProcessingFlag.Sir
            HtuState = FKDef.genmHtuState.Htu
            HDataNo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""

            SurInjiDecZero = enmInjiDecimalZero.Space
            JurInjiDecZero = enmInjiDecimalZero.Space
            TankaInjiDecZero = enmInjiDecimalZero.Space
            ' Must run after the three Space assignments above, or those assignments would
            ' overwrite the stored settings it has just read.
            ReadUnyo_Kyoyu()

            HtuNoFr = ""
            HtuNoTo = ""
            HtuYmdFr = ""
            HtuYmdTo = ""
            SirskCd = ""
            SirskNm_Like = ""
            ChokusoCd = ""
            ChokusoNm_Like = ""

            ' The office code starts as the login office only when the operation setting asks for
            ' it. Otherwise it stays empty and no office filter is applied.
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
            SortSirskCd = False
            SokudenPreviewOn = True
        End Sub

    End Structure

    'クエリー用
    Public m_JokenSql As New System.Text.StringBuilder

    ''' <summary>
    ''' All adds no filter. Yet becomes DENHA_FL = '0' and Already becomes DENHA_FL = '1'.
    ''' </summary>
    Public Enum IssueStatus
        All = 0
        Yet
        Already
    End Enum

    ''' <summary>
    ''' KakouAll (-1) skips the KAKOU_FL filter. Any other member is written into the SQL as its
    ''' integer value.
    ''' </summary>
    Public Enum ProcessingFlag
        KakouAll = -1
        Sir = 0
        Kako = 1
    End Enum

    ''' <summary>
    ''' All adds no filter. MarkOn tests CHECK_MK = 1 and MarkOff tests CHECK_MK = 0 on the detail
    ''' lines.
    ''' </summary>
    Public Enum enmMark
        All = 0
        MarkOn
        MarkOff
    End Enum

    ''' <summary>
    ''' Stored by WriteUnyo_Kyoyu as its integer text ("0" to "2") and converted back by
    ''' ReadUnyo_Kyoyu.
    ''' </summary>
    Public Enum enmInjiDecimalZero
        Nasi = 0
        Zero
        Space
    End Enum

    ''' <summary>
    ''' データ取得（伝票部）
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Starts as the failure code, so every early Exit Function and every caught exception
        ' reports -255. Only a completed load sets 0.
        GetData_Denpyo = -255

        Dim SQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            SQL.Length = 0

            ' The header is joined to its detail lines, so the inner query returns one row per
            ' line. DISTINCT collapses these to one row per slip. A detail-level condition (item,
            ' remarks, mark) therefore keeps a slip when any one of its lines matches.
            SQL.AppendLine("SELECT A.* FROM ")
            SQL.AppendLine("(")
            SQL.AppendLine("SELECT DISTINCT ")
            SQL.AppendLine(" H.DEN_YMD, ")
            SQL.AppendLine(" H.HDATA_NO, ")
            SQL.AppendLine(" H.HTU_NO, ")
            SQL.AppendLine(" H.SIRSK_CD, ")
            SQL.AppendLine(" H.SIRSK_NM1, ")
            SQL.AppendLine(" H.CHOKUSO_NM1, ")

            SQL.AppendLine(" TN.TAN_RM, ")
            SQL.AppendLine(" INP.TAN_RM AS INPMAN_RM ")

            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D21_HTU_HD AS H ")
            ' Every joined table is also restricted to the current company code gstrKaiCd. The
            ' supplier join is INNER, so a slip whose supplier is missing from M42_SIRSK is not
            ' listed.
            SQL.AppendLine(" INNER JOIN D22_HTU_BD AS B ON B.HDATA_NO = H.HDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" INNER JOIN M42_SIRSK AS SR ON SR.SIRSK_CD = H.SIRSK_CD AND SR.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' LEFT JOINs keep slips whose person or input-user code has no master row. Their short
            ' names then come back as NULL.
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Rebuilds m_JokenSql from m_Joken. Its return value is not checked here.
            SubMakeJokenSql(PO_ErrMsg)

            SQL.AppendLine("WHERE ")
            ' The fragment ends in "AND ", and the company condition closes it. With no search
            ' conditions set, the WHERE holds only the company test.
            SQL.Append(m_JokenSql)
            SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            SQL.AppendLine(") AS A ")

            SQL.AppendLine(" ORDER BY ")
            ' Sorts newest slip date first, then by order number descending within the same date.
            ' The ORDER BY sits outside the derived table because of the DISTINCT.
            SQL.AppendLine(" A.DEN_YMD DESC, A.HTU_NO DESC ")

            ' Drops the previous "Denpyo" table so the new result does not merge into old rows. On
            ' the first call the table is absent, and the exception is ignored.
            Try
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception

            End Try


            'SQL発行
            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Function
            End If

            ' Keeps a module-level reference to the same DataTable that now sits in PO_ds.
            m_dtDenpyo = PO_ds.Tables("Denpyo")

            GetData_Denpyo = 0
        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the current method, so the message names this
            ' module and function after the exception text.
            Dim stkTrace As System.Diagnostics.StackTrace
            Dim stkFrame As System.Diagnostics.StackFrame

            stkTrace = New System.Diagnostics.StackTrace()
            stkFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stkFrame.GetMethod().Name

        End Try


    End Function


    ''' <summary>
    ''' 検索条件文字列作成
    ''' </summary>
    ''' <returns></returns>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer

        ' Clears the fragment first, so conditions from an earlier search never carry over.
        m_JokenSql.Length = 0

        Dim dsResult As New DataSet

        ' Any exit before the end leaves -255, except the data-number shortcut below, which sets
        ' 0.
        SubMakeJokenSql = -255

        With m_Joken

            '発注ｼｽﾃﾑからの取込データ
            If (.HDataNo <> "") Then
                ' A data number identifies one imported slip, so it replaces all other conditions
                ' and the function returns at once. For example, "12" gives only " H.HDATA_NO =
                ' '12' AND ".
                m_JokenSql.AppendLine(" H.HDATA_NO = '" & .HDataNo.Replace("'", "''") & "' AND ")

                SubMakeJokenSql = 0
                Exit Function
            End If

            '発行区分
            Select Case .HakkoKbn
                ' IssueStatus.All falls through to Case Else and adds no clause.
                Case IssueStatus.Yet
                    m_JokenSql.AppendLine(" H.DENHA_FL = '0' AND ")
                Case IssueStatus.Already
                    m_JokenSql.AppendLine(" H.DENHA_FL = '1' AND ")
                Case Else
            End Select

            '加工フラグ
            If .KakouFl <> ProcessingFlag.KakouAll Then
                ' The enum is concatenated as its integer. Sir gives " H.KAKOU_FL = 0 AND ", Kako
                ' gives 1.
                m_JokenSql.AppendLine(" H.KAKOU_FL = " & .KakouFl & " AND ")
            End If

            '発行状態
            m_JokenSql.AppendLine(" H.HTU_STATE = " & .HtuState & " AND ")


            '変更日時 FROM
            If .ChgYmdFr <> "" Then
                ' The From date is passed through Com06_DayFmt and given time 00:00:00, and the To
                ' date gets 23:59:59. Changes made at any time on the end day are included.
                m_JokenSql.AppendLine(" H.CHG_YMD >= '" & Com06_DayFmt(.ChgYmdFr) & " 00:00:00' AND ")
            End If

            '変更日時 TO
            If .ChgYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.CHG_YMD <= '" & Com06_DayFmt(.ChgYmdTo) & " 23:59:59' AND ")
            End If

            '発注No FROM
            If .HtuNoFr.Trim <> "" Then
                ' Trim is used only to decide whether the bound is set; the untrimmed value goes
                ' into the SQL. The values are compared as quoted text, so ordering follows string
                ' order rather than numeric order.
                m_JokenSql.AppendLine(" H.HTU_NO >= '" & .HtuNoFr.Replace("'", "''") & "' AND ")
            End If

            '発注No TO
            If .HtuNoTo.Trim <> "" Then
                m_JokenSql.AppendLine(" H.HTU_NO <= '" & .HtuNoTo.Replace("'", "''") & "' AND ")
            End If


            '発注日付 FROM
            If .HtuYmdFr <> "" Then
                ' Unlike the change dates, the order dates go into the SQL as entered, with only
                ' quotes doubled, and are compared against DEN_YMD.
                m_JokenSql.AppendLine(" H.DEN_YMD >= '" & .HtuYmdFr.Replace("'", "''") & "' AND ")
            End If

            '発注日付 TO
            If .HtuYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD <= '" & .HtuYmdTo.Replace("'", "''") & "' AND ")
            End If


            ' Exact-match code filters double any single quote, so a value such as O'K becomes
            ' 'O''K' in the literal.
            If .SirskCd <> "" Then
                m_JokenSql.AppendLine(" H.SIRSK_CD = '" & .SirskCd.Replace("'", "''") & "' AND ")
            End If

            If .SirskNm_Like <> "" Then
                ' Partial match on either supplier name line. The value is escaped through
                ' Com06_ForSql and wrapped in % on both sides. LOWER on both sides makes the test
                ' case-insensitive, and the N prefix keeps the literal Unicode.
                m_JokenSql.AppendLine(" (LOWER(H.SIRSK_NM1) LIKE LOWER(N'%" & Com06_ForSql(.SirskNm_Like, False) & "%') OR " &
                                           " LOWER(H.SIRSK_NM2) LIKE LOWER(N'%" & Com06_ForSql(.SirskNm_Like, False) & "%')) AND ")
            End If

            If .ChokusoCd <> "" Then
                m_JokenSql.AppendLine(" H.CHOKUSO_CD = '" & .ChokusoCd.Replace("'", "''") & "' AND ")
            End If

            If .ChokusoNm_Like <> "" Then
                ' Same pattern as the supplier name, applied to the two direct-delivery name
                ' lines.
                m_JokenSql.AppendLine(" (LOWER(H.CHOKUSO_NM1) LIKE LOWER(N'%" & Com06_ForSql(.ChokusoNm_Like, False) & "%') OR " &
                                           " LOWER(H.CHOKUSO_NM2) LIKE LOWER(N'%" & Com06_ForSql(.ChokusoNm_Like, False) & "%')) AND ")
            End If

            If .JigyouCd <> "" Then
                m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & .JigyouCd.Replace("'", "''") & "' AND ")
            End If

            If .BukaCd <> "" Then
                m_JokenSql.AppendLine(" H.BUKA_CD = '" & .BukaCd.Replace("'", "''") & "' AND ")
            End If

            If .TanCd <> "" Then
                m_JokenSql.AppendLine(" H.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
            End If

            If .Tekiyou_Like <> "" Then
                ' Matches either of the two summary lines on the header.
                m_JokenSql.AppendLine(" (LOWER(H.TEKI_NM1) LIKE LOWER(N'%" & Com06_ForSql(.Tekiyou_Like, False) & "%') OR " &
                                           " LOWER(H.TEKI_NM2) LIKE LOWER(N'%" & Com06_ForSql(.Tekiyou_Like, False) & "%')) AND ")
            End If


            If .HinCd <> "" Then
                ' Conditions on B test detail lines. Because of the DISTINCT in GetData_Denpyo,
                ' one matching line is enough to list the whole slip.
                m_JokenSql.AppendLine(" B.HIN_CD = '" & .HinCd.Replace("'", "''") & "' AND ")
            End If

            If .HinNm_Like <> "" Then
                ' A single search text is tried against both the item name and the specification
                ' column.
                m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%') OR " &
                                           " LOWER(B.KIKAKU) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
            End If

            If .Kenmei_Like <> "" Then
                ' The subject condition is on the header. The remarks condition just below is on
                ' the detail lines.
                m_JokenSql.AppendLine(" (LOWER(H.KENMEI) LIKE LOWER(N'%" & Com06_ForSql(.Kenmei_Like, False) & "%')) AND ")
            End If

            If .Bikou_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER(N'%" & Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
            End If


            ' enmMark.All adds no clause.
            If .Mark = enmMark.MarkOn Then
                m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")

            ElseIf .Mark = enmMark.MarkOff Then
                m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")

            End If

            '入力者
            If .Inpman <> "" Then
                ' Exact match on the input-user code stored on the header.
                m_JokenSql.AppendLine(" H.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
            End If

        End With

        ' Reached only after every condition was considered; the HDataNo shortcut returns earlier.
        SubMakeJokenSql = 0

    End Function

    ''' <summary>
    ''' データ取得（明細部）
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetData_Meisai(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Same return convention as GetData_Denpyo: -255 until the read completes.
        GetData_Meisai = -255

        Dim SQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            SQL.Length = 0

            ' Returns one row per detail line. Each row carries its header, supplier, item, office
            ' and own-company fields, so the printed slip needs no further lookups.
            SQL.AppendLine("SELECT ")
            SQL.AppendLine(" H.DEN_YMD, ")
            SQL.AppendLine(" H.NOUKI_YMD, ")
            SQL.AppendLine(" H.HDATA_NO, ")
            SQL.AppendLine(" H.HTU_NO, ")
            SQL.AppendLine(" H.SIRSK_NM1, ")
            SQL.AppendLine(" H.SIRSK_NM2, ")
            ' IsNull turns missing supplier master values into empty strings, so these columns
            ' never arrive as NULL.
            SQL.AppendLine(" IsNull(SR.POST_NO, '') AS SIRSK_POST_NO, ")
            SQL.AppendLine(" IsNull(SR.ADR1, '') AS SIRSK_ADR1, ")
            SQL.AppendLine(" IsNull(SR.ADR2, '') AS SIRSK_ADR2, ")
            SQL.AppendLine(" IsNull(SR.TELNO, '') AS SIRSK_TELNO, ")
            SQL.AppendLine(" IsNull(SR.FAXNO, '') AS SIRSK_FAXNO, ")
            SQL.AppendLine(" IsNull(SR.FAXNO, '') AS SIRSK_FAXNO, ")
            SQL.AppendLine(" IsNull(SR.KEISYO_NM, '') AS SIRSK_KEISYO_NM, ")

            SQL.AppendLine(" H.GOTANTOU, ")
            SQL.AppendLine(" H.TEKI_NM1, ")
            SQL.AppendLine(" H.TEKI_NM2, ")
            SQL.AppendLine(" H.TAX_PROC_FL, ")
            SQL.AppendLine(" H.JIGYOU_CD, ")
            SQL.AppendLine(" H.KENMEI, ")
            SQL.AppendLine(" H.CHOKUSO_NM1,  ")
            SQL.AppendLine(" H.CHOKUSO_NM2,  ")
            SQL.AppendLine(" H.POST_NO AS CHOKUSO_POST_NO,  ")
            SQL.AppendLine(" H.ADR1 AS CHOKUSO_ADR1,  ")
            SQL.AppendLine(" H.ADR2 AS CHOKUSO_ADR2,  ")
            SQL.AppendLine(" H.TELNO AS CHOKUSO_TELNO,  ")


            SQL.AppendLine(" B.DENKU_CD, ")
            SQL.AppendLine(" B.LINE_NO, ")
            SQL.AppendLine(" B.SUNPOU_1, ")
            SQL.AppendLine(" B.SUNPOU_2, ")
            SQL.AppendLine(" B.SUNPOU_3, ")
            SQL.AppendLine(" B.SUNPOU_4, ")
            SQL.AppendLine(" B.INSU, ")
            SQL.AppendLine(" B.JUR, ")
            SQL.AppendLine(" B.SUR_TANI_NM, ")
            SQL.AppendLine(" B.G_TANKA_KBN, ")
            SQL.AppendLine(" B.HIN_CD, ")
            SQL.AppendLine(" B.HIN_NM1, ")
            SQL.AppendLine(" B.KIKAKU, ")
            SQL.AppendLine(" B.TANKA, ")
            SQL.AppendLine(" B.KIN, ")
            SQL.AppendLine(" B.ZEIOFF, ")
            SQL.AppendLine(" B.IKKATUZEI, ")
            SQL.AppendLine(" B.BIKOU, ")

            SQL.AppendLine(" B.ZEIRIT, ")
            SQL.AppendLine(" IsNull(ZE.KAZEI_RM, '') AS KAZEI_RM, ")
            ' An item without an M52_HIN row gets SUNPOU_INJI_FL 0 and empty size units.
            SQL.AppendLine(" IsNull(HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL,  ")
            SQL.AppendLine(" IsNull(HN.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI,  ")
            SQL.AppendLine(" IsNull(HN.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI,  ")
            SQL.AppendLine(" IsNull(HN.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI,  ")
            SQL.AppendLine(" IsNull(HN.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI,  ")

            SQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            SQL.AppendLine(" IsNull(DN.DENKU_RM, '') AS DENKU_RM, ")
            SQL.AppendLine(" IsNull(JI.JIGYOU_NM, '') AS JIGYOU_NM, ")

            ' Supplier-specific printed item code and names come from M10_SIRSK_HIN_INSATU,
            ' matched on both supplier and item. They are empty when no such row exists.
            SQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            SQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ")
            SQL.AppendLine(" IsNull(INS.HIN_NM2, '') AS OUTHIN_NM2, ")

            ' KA is joined on company code alone, so the same company name and address repeat on
            ' every detail row.
            SQL.AppendLine(" IsNull(KA.KAISYA_NM, '') AS JISYA_KAISYA_NM, ")
            SQL.AppendLine(" IsNull(KA.POST_NO, '') AS JISYA_POST_NO, ")
            SQL.AppendLine(" IsNull(KA.ADR1, '') AS JISYA_ADR1, ")
            SQL.AppendLine(" IsNull(KA.ADR2, '') AS JISYA_ADR2, ")
            SQL.AppendLine(" IsNull(KA.TELNO, '') AS JISYA_TELNO, ")
            SQL.AppendLine(" IsNull(KA.FAXNO, '') AS JISYA_FAXNO ")

            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D21_HTU_HD AS H ")
            SQL.AppendLine(" INNER JOIN D22_HTU_BD AS B ON B.HDATA_NO = H.HDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" INNER JOIN M42_SIRSK AS SR ON SR.SIRSK_CD = H.SIRSK_CD AND SR.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN C06_DENKU AS DN ON DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M02_KAISYA AS KA ON KA.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M10_SIRSK_HIN_INSATU AS INS ON INS.SIRSK_CD = H.SIRSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The tax master is matched on tax code with ZEIBUN fixed to 2, and it is not
            ' restricted by company code.
            SQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS ZE ON ZE.KAZEI = B.KAZEI_CD AND ZE.ZEIBUN = 2 ")

            SQL.AppendLine("WHERE ")

            Dim strList As String = ""

            ' Joins the HDATA_NO of every row in m_dtPrintOn with commas. For rows 12 and 15 this
            ' gives "12,15", which is used unquoted in the IN list below.
            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If i = 0 Then
                    strList = m_dtPrintOn.Rows(i).Item("HDATA_NO")
                Else
                    strList = strList & "," & m_dtPrintOn.Rows(i).Item("HDATA_NO")
                End If
            Next

            SQL.AppendLine(" (H.HDATA_NO IN (" & strList & ")) AND  ")

            SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            SQL.AppendLine(" ORDER BY ")
            ' Sorts newest date first and groups by data number, with lines ascending. Each slip's
            ' lines stay together in line order.
            SQL.AppendLine(" H.DEN_YMD DESC, H.HDATA_NO DESC, B.LINE_NO ASC ")

            Try
                ' Removes the previous "Meisai" table; the error when the table is absent is
                ' ignored.
                PO_ds.Tables.Remove("Meisai")
            Catch ex As Exception

            End Try

            'SQL発行
            If gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "Meisai") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました"
                Exit Function
            End If

            ' Keeps a reference to the loaded detail table for later use in the module.
            m_dtMeisai = PO_ds.Tables("Meisai")

            GetData_Meisai = 0
        Catch ex As Exception
            Dim stkTrace As System.Diagnostics.StackTrace
            Dim stkFrame As System.Diagnostics.StackFrame

            stkTrace = New System.Diagnostics.StackTrace()
            stkFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stkFrame.GetMethod().Name

        End Try


    End Function


    'DENHA_FLを立てる
    Public Function Update_DENHA_FL(ByRef PO_ErrMsg As String) As Integer
        Dim SQL As New System.Text.StringBuilder
        Dim intRtn As Com01Def.Com01Err

        ' Starts as the failure code, and the Finally block uses it to decide on rollback. It
        ' becomes 0 only after Commit.
        Update_DENHA_FL = -255
        Dim blnTrans As Boolean = False

        Try
            PO_ErrMsg = ""

            ' Any nonzero result from BeginTrans means no transaction was opened. In that case
            ' blnTrans stays False and Finally will not roll back.
            intRtn = gcnnMain.BeginTrans()
            If intRtn <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If

            ' Tells the Finally block that a transaction is open and must be rolled back if the
            ' function fails.
            blnTrans = True

            Dim dtLock As DataSet
            Dim strHTU_NO As String
            ' For each selected slip, first reads its header row (the lock check) and then updates
            ' it. The first failure aborts the whole batch.
            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                strHTU_NO = m_dtPrintOn.Rows(i).Item("HDATA_NO")
                SQL.Length = 0
                SQL.AppendLine("SELECT CNTER FROM D21_HTU_HD WHERE HDATA_NO = " & strHTU_NO & " AND KAISYA_CD = '" & gstrKaiCd & "'")

                dtLock = New DataSet
                ' The result of this read separates three failures: LockErr (busy elsewhere), Inv
                ' (deleted) and any other error. Each one ends the function with the data number
                ' in the message.
                intRtn = gcnnMain.ExecuteAdapter(SQL.ToString, dtLock, "")

                If intRtn <> 0 Then
                    '読み込み失敗
                    If intRtn = Com01Def.Com01Err.LockErr Then
                        PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（発注データNo= " & strHTU_NO & "）"
                        Exit Function

                    ElseIf intRtn = Com01Def.Com01Err.Inv Then
                        PO_ErrMsg = "他の端末または他の処理により削除されています（発注データNo= " & strHTU_NO & "）"
                        Exit Function

                    Else
                        PO_ErrMsg = "注文発注データのロックに失敗しました（発注データNo= " & strHTU_NO & "）"
                        Exit Function

                    End If
                End If
                dtLock.Dispose()
                dtLock = Nothing


                SQL.Length = 0
                ' Setting DENHA_FL to 1 makes the slip match IssueStatus.Already, so it no longer
                ' appears in an unissued search.
                SQL.AppendLine("UPDATE D21_HTU_HD SET DENHA_FL = 1 WHERE HDATA_NO = " & strHTU_NO & " AND KAISYA_CD = '" & gstrKaiCd & "'")
                ' A nonzero result from RunSql stops the loop. Rows already updated in this batch
                ' are undone by the rollback in Finally.
                intRtn = gcnnMain.RunSql(SQL.ToString, 0)

                If intRtn <> 0 Then
                    PO_ErrMsg = "注文書発行フラグの更新に失敗しました（発注データNo= " & strHTU_NO & "）"
                    Exit Function
                End If
            Next

            ' blnTrans is cleared after Commit, so Finally does not roll back work that is already
            ' committed.
            gcnnMain.Commit()
            blnTrans = False

            Update_DENHA_FL = 0
        Catch ex As Exception
            Dim stkTrace As System.Diagnostics.StackTrace
            Dim stkFrame As System.Diagnostics.StackFrame

            stkTrace = New System.Diagnostics.StackTrace()
            stkFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stkFrame.GetMethod().Name
        Finally
            ' Rolls back whenever the function is leaving without success while a transaction is
            ' open. This covers both the Exit Function paths and exceptions.
            If Update_DENHA_FL <> 0 And blnTrans = True Then
                gcnnMain.RollBack()     'ロールバック
                blnTrans = False
            End If
        End Try


    End Function


    ''' <summary>
    ''' Reads the three rounding display settings stored under "DL21" into m_Joken. Error messages
    ''' returned through strErrMsg are not used.
    ''' </summary>
    Public Sub ReadUnyo_Kyoyu()

        Dim strErrMsg As String = ""

        Try
            Dim strNo As String

            ' Reset before each read, so one setting's text cannot be carried into the next key.
            strNo = ""
            FK01_GetUnyoInfoOne("DL21", "", "SUR_INJI_DEC_ZERO", strNo, strErrMsg, "", "", "")
            Try
                ' CType turns numeric text into the enum; for example "1" becomes Zero. Text that
                ' cannot be converted throws, is caught here, and leaves the current value
                ' unchanged.
                m_Joken.SurInjiDecZero = CType(strNo, enmInjiDecimalZero)
            Catch ex As Exception

            End Try

            strNo = ""
            FK01_GetUnyoInfoOne("DL21", "", "JUR_INJI_DEC_ZERO", strNo, strErrMsg, "", "", "")
            Try
                m_Joken.JurInjiDecZero = CType(strNo, enmInjiDecimalZero)
            Catch ex As Exception

            End Try

            strNo = ""
            FK01_GetUnyoInfoOne("DL21", "", "TANKA_INJI_DEC_ZERO", strNo, strErrMsg, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CType(strNo, enmInjiDecimalZero)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves the three rounding settings as integer text, for example Space is saved as "2", which
    ''' ReadUnyo_Kyoyu converts back. All errors are ignored.
    ''' </summary>
    Public Sub WriteUnyo_Kyoyu()

        Dim strErrMsg As String = ""

        Try
            FK01_WriteUnyoInfo("DL21", "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strErrMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL21", "", "JUR_INJI_DEC_ZERO", CInt(m_Joken.JurInjiDecZero).ToString, strErrMsg, True, True, "", "", "", "")
            FK01_WriteUnyoInfo("DL21", "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, strErrMsg, True, True, "", "", "", "")
        Catch ex As Exception

        End Try

    End Sub

End Module
