' Builds a per-terminal work table of sales-order lines and then reads order, sales, purchase,
' issue, cut, production and processing figures for those lines, for a cost report. FncMakeWkTbl_1
' runs first: it clears this terminal's rows in WLU51_GENKA_1, has SubMakeJokenSql turn the
' m_Joken criteria into the shared WHERE fragment m_JokenSql, inserts matching order lines, and,
' when a completion-date range is set, stamps each row with its latest sales date and deletes rows
' outside the range. The GetJyuNo and GetData_* readers then join the surviving work rows to each
' source table. Every statement is scoped by gstrTanmatu and gstrKaiCd, so terminals do not see
' each other's work rows. Each function returns 0 on success and -255 on failure, and passes back
' a message in PO_ErrMsg.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module MDL_LU51_001

    ''' <summary>
    ''' Report kinds chosen in m_Joken.Tyohyo. The code only ever tests whether the value is one of
    ''' the two JyuLine kinds. Those two keep line numbers and item names, and they filter delivery
    ''' dates on order lines. The other two kinds work per order number.
    ''' </summary>
    Enum TyohyoSyu
        JyuNoGokei
        JyuNoMeisai
        JyuLineNoGokei
        JyuLineNoMeisai
    End Enum

    ''' <summary>
    ''' Delivery-status filter on the order lines' SYUKKA_FL. All adds no condition. Zan and Sumi
    ''' add a condition that differs slightly between the per-order and per-line inserts.
    ''' </summary>
    Enum NohinStatus
        All
        Zan
        Sumi
    End Enum

    ''' <summary>
    ''' Shared WHERE fragment, rebuilt from scratch by each SubMakeJokenSql call and appended as-is
    ''' by both insert functions. It refers to the aliases B, H, DN, TK and HN. It always ends in
    ''' "AND ", so the query that appends it must add a closing predicate.
    ''' </summary>
    Public m_JokenSql As New Text.StringBuilder

    ''' <summary>
    ''' Search criteria for one report run. The string fields are inclusive From/To bounds or
    ''' exact-match codes. An empty string means no condition, except that the JyuNo bounds are also
    ''' skipped when they are only blanks.
    ''' </summary>
    Structure Joken

        Public Tyohyo As TyohyoSyu
        Public JyuNoFr As String
        Public JyuNoTo As String
        Public JyuYmdFr As String
        Public JyuYmdTo As String
        Public TokskCd As String
        Public HinCd As String
        Public JigyouCd As String

        Public UriTiahi As Boolean

        ''' <summary>
        ''' Read only by the two insert functions. In FncInsertWk1_JyuNo it applies only when
        ''' NouhinKanno is False.
        ''' </summary>
        Public NouhinStatus As NohinStatus
        ''' <summary>
        ''' When True, the per-order insert keeps only orders whose every counted line has SYUKKA_FL
        ''' = 1. FncMakeWkTbl_1 also uses this flag to pick the per-order completion-date update
        ''' over the per-line one.
        ''' </summary>
        Public NouhinKanno As Boolean

        Public TokTanCd As String
        Public TokBnrCd As String

        ''' <summary>
        ''' Completion-date range. If either bound is set, FncMakeWkTbl_1 fills MAX_URI_YMD and
        ''' deletes the work rows that fall outside the range.
        ''' </summary>
        Public SumiYmdFr As String
        Public SumiYmdTo As String

        ''' <summary>
        ''' Delivery-date range. For the JyuLine reports it is checked against the order line
        ''' (B.NOUKI_YMD), and for the other reports against the order header (H.NOUKI_YMD).
        ''' </summary>
        Public NoukiYmdFr As String
        Public NoukiYmdTo As String

        Public TokskKbn1 As String
        Public TokskKbn2 As String
        Public TokskKbn3 As String
        Public TokskKbn4 As String
        Public TokskKbn5 As String

        Public HinBnrCd1Fr As String
        Public HinBnrCd1To As String
        Public HinBnrCd2Fr As String
        Public HinBnrCd2To As String
        Public HinBnrCd3Fr As String
        Public HinBnrCd3To As String

        ''' <summary>
        ''' Resets every criterion to "no condition" and the report kind to JyuNoGokei. The only
        ''' preset value is the office code, which is filled in when the office setting asks for the
        ''' login office.
        ''' </summary>
        Public Sub Initialize()

            '帳票種類
            Tyohyo = TyohyoSyu.JyuNoGokei
            '受注No
            JyuNoFr = ""
            JyuNoTo = ""
            '受注日
            JyuYmdFr = ""
            JyuYmdTo = ""
            '得意先
            TokskCd = ""
            '品名
            HinCd = ""
            '事業所
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                ' The office filter starts as the login office, so SubMakeJokenSql adds an
                ' H.JIGYOU_CD condition unless the user clears it.
                JigyouCd = gstrInpJigyou
            Else
                JigyouCd = ""
            End If
            '売上後
            UriTiahi = False
            '納品ステータス
            NouhinStatus = MDL_LU51_001.NohinStatus.All
            '納品済み
            NouhinKanno = False
            '得意先担当者
            TokTanCd = ""
            '分類コード1
            TokBnrCd = ""
            '完納日
            SumiYmdFr = ""
            SumiYmdTo = ""
            '納期
            NoukiYmdFr = ""
            NoukiYmdTo = ""
            '得意先区分1
            TokskKbn1 = ""
            TokskKbn2 = ""
            TokskKbn3 = ""
            TokskKbn4 = ""
            TokskKbn5 = ""
            '品物分類CD1
            HinBnrCd1Fr = ""
            HinBnrCd1To = ""
            '品物分類CD2
            HinBnrCd2Fr = ""
            HinBnrCd2To = ""
            '品物分類CD3
            HinBnrCd3Fr = ""
            HinBnrCd3To = ""

        End Sub

    End Structure


    '　　　機能：受注NoデータGET
    '　　　引数：Byref PO_ds　      - (OUT)ダイアログデータセット
    '　　　　　：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function GetJyuNo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Lists the work rows for the report heading, one row per order for the order-level kinds
        ' and one per line for the JyuLine kinds. It needs m_Joken.Tyohyo to be the same value
        ' that was used when FncMakeWkTbl_1 filled the table.
        Dim strSql As New Text.StringBuilder
        Const fncNAME As String = "MDL_LU51_001.GetJyuNo"

        ' -255 stays the result on every early exit and on any exception. Only the last statement
        ' of the Try sets 0.
        GetJyuNo = -255
        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            ' The work table holds one row per order line, even for order-level reports. DISTINCT,
            ' together with the constant LINE_NO and HIN_NM1 below, folds the lines of one order
            ' into a single row.
            strSql.AppendLine("SELECT DISTINCT ")
            strSql.AppendLine(" WK.JDATA_NO, ")
            strSql.AppendLine(" WK.JYU_NO, ")
            If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Or m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then
                strSql.AppendLine(" WK.LINE_NO, ")
                strSql.AppendLine(" WK.HIN_NM1, ")
            Else
                ' With a constant line number and empty item name, the lines of one order become
                ' identical, so DISTINCT leaves one row per JDATA_NO. The column shape stays the
                ' same as in the line-level branch.
                strSql.AppendLine(" 0 AS LINE_NO, ")
                strSql.AppendLine(" '' AS HIN_NM1, ")
            End If
            strSql.AppendLine(" H.DEN_YMD, ")
            strSql.AppendLine(" TK.TOKSK_RM, ")
            ' The staff join is a LEFT JOIN, so an order with no matching staff row still appears,
            ' with an empty TAN_RM instead of NULL.
            strSql.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" WLU51_GENKA_1 AS WK ")
            strSql.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
            ' The header and customer joins are inner joins, so a work row whose order header or
            ' customer is missing for this company is left out of the result.
            strSql.AppendLine(" H.JDATA_NO = WK.JDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            strSql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSql.AppendLine(" TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("WHERE ")
            ' TANID and KAISYA_CD select only the rows this terminal wrote, matching the delete
            ' and insert in FncMakeWkTbl_1.
            strSql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' LINE_NO here is the output column, so the order-level branch sorts on the constant
            ' 0. The result is then ordered by order number and data number only.
            strSql.AppendLine("ORDER BY WK.JYU_NO ASC, WK.JDATA_NO ASC, LINE_NO ASC ")

            ' A negative result from ExecuteAdapter is treated as failure. Each reader passes its
            ' own label (JYU_NO here, then JYU, URI, SIR, SYUKKA, CUT, PRD, MAC), so the result
            ' sets stay apart in PO_ds.
            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "JYU_NO") < 0 Then
                PO_ErrMsg = "ワークから受注Noの読み込みに失敗しました"
                Exit Function
            End If

            GetJyuNo = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            ' A StackTrace created inside the handler has the running method as frame 0. The
            ' message therefore ends with this module's type name and the function name, after a
            ' blank line.
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function


    '　　　機能：受注データGET
    '　　　引数：Byref PO_ds　      - (OUT)ダイアログデータセット
    '　　　　　：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function GetData_Jyu(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Reads the order-side figures (quantity, units, unit-price type, unit price, amount
        ' before tax) for each work row, one row per order line.
        Dim strSql As New Text.StringBuilder
        Const fncNAME As String = "MDL_LU51_001.GetData_Jyu"

        GetData_Jyu = -255

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" WK.JDATA_NO, ")
            strSql.AppendLine(" WK.JYU_NO, ")
            strSql.AppendLine(" WK.LINE_NO, ")
            strSql.AppendLine(" WK.HIN_NM1, ")
            strSql.AppendLine(" H.DEN_YMD, ")
            ' The header's tax flag is returned as it is, so that the caller can handle tax per
            ' order.
            strSql.AppendLine(" H.TAX_PROC_FL, ")
            strSql.AppendLine(" B.INSU, ")
            strSql.AppendLine(" B.JUR, ")
            strSql.AppendLine(" B.TANKA_KBN, ")
            strSql.AppendLine(" B.TANKA, ")
            strSql.AppendLine(" B.ZEIOFF, ")
            strSql.AppendLine(" TK.TOKSK_RM, ")
            strSql.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" WLU51_GENKA_1 AS WK ")
            strSql.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
            strSql.AppendLine(" H.JDATA_NO = WK.JDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN D07_JYU_BD AS B ON ")
            ' The work row keeps JMEI_SEQ from the insert, so each work row joins to exactly its
            ' own order line, not to every line of the order.
            strSql.AppendLine(" B.JDATA_NO = WK.JDATA_NO AND B.JMEI_SEQ = WK.JMEI_SEQ AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            strSql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSql.AppendLine(" TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Sorts on the order line's JYU_NO, then data number and line number, so all lines of
            ' one order come out together in line order.
            strSql.AppendLine(" ORDER BY B.JYU_NO ASC, WK.JDATA_NO ASC, WK.LINE_NO ASC ")

            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "JYU") < 0 Then
                PO_ErrMsg = "受注データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Jyu = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function


    '　　　機能：売上データGET
    '　　　引数：Byref PO_ds　      - (OUT)ダイアログデータセット
    '　　　　　：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function GetData_Uri(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Reads the booked sales lines tied to each work row's order line. One order line can give
        ' several rows, one per sales line that points back to it.
        Dim strSql As New Text.StringBuilder
        Const fncNAME As String = "MDL_LU51_001.GetData_Uri"

        GetData_Uri = -255

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" WK.JDATA_NO, ")
            strSql.AppendLine(" WK.JYU_NO, ")
            strSql.AppendLine(" WK.LINE_NO, ")
            strSql.AppendLine(" WK.HIN_NM1, ")
            ' MAX_URI_YMD is set only when a completion-date range was given. Otherwise it is
            ' whatever the insert left, because the inserts do not write this column.
            strSql.AppendLine(" WK.MAX_URI_YMD, ")
            strSql.AppendLine(" H.DATA_NO, ")
            strSql.AppendLine(" H.DEN_YMD, ")
            strSql.AppendLine(" H.TAX_PROC_FL, ")
            ' The alias keeps the sales line number apart from the order line number WK.LINE_NO in
            ' the same row.
            strSql.AppendLine(" B.LINE_NO AS URI_LINE_NO, ")
            strSql.AppendLine(" B.INSU, ")
            strSql.AppendLine(" B.JUR, ")
            strSql.AppendLine(" B.TANKA_KBN, ")
            strSql.AppendLine(" B.TANKA, ")
            strSql.AppendLine(" B.ZEIOFF, ")
            strSql.AppendLine(" TK.TOKSK_RM, ")
            strSql.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" WLU51_GENKA_1 AS WK ")
            strSql.AppendLine(" INNER JOIN D12_URI_BD AS B ON ")
            ' The sales body links back to the order through JDATA_NO and JMEI_SEQ. Sales lines
            ' that no work row points to are therefore never read.
            strSql.AppendLine(" B.JDATA_NO = WK.JDATA_NO AND B.JMEI_SEQ = WK.JMEI_SEQ AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN D11_URI_HD AS H ON ")
            strSql.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            strSql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSql.AppendLine(" TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("WHERE ")
            ' Only sales headers with KEIJO_FL = 1 are returned. Other sales are skipped even when
            ' they are linked to the order line.
            strSql.AppendLine(" H.KEIJO_FL = " & CStr(1) & " AND ")
            strSql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("ORDER BY B.JYU_NO ASC, WK.LINE_NO ASC ")

            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "URI") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Uri = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function


    '　　　機能：仕入データGET
    '　　　引数：Byref PO_ds　      - (OUT)ダイアログデータセット
    '　　　　　：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function GetData_Sir(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Reads the purchase lines booked against each work row's order line. GetData_Syukko,
        ' GetData_Cut and GetData_Seisan return the same column names, so their rows can be
        ' handled in one shape.
        Dim strSql As New Text.StringBuilder
        Const fncNAME As String = "MDL_LU51_001.GetData_Sir"

        GetData_Sir = -255

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" WK.JDATA_NO, ")
            strSql.AppendLine(" WK.JYU_NO, ")
            strSql.AppendLine(" WK.LINE_NO, ")
            ' DATA_NO is returned twice, once under the shared name SIR_DATA_NO used by the other
            ' cost readers and once under its own name.
            strSql.AppendLine(" H.DATA_NO AS SIR_DATA_NO, ")
            ' The constant DEN_BNR_CD marks which source a row came from. The other readers use
            ' '7', 'D', 'A' and 'K'.
            strSql.AppendLine(" '1' AS DEN_BNR_CD, ")
            strSql.AppendLine(" H.DATA_NO, ")
            strSql.AppendLine(" H.DEN_NO, ")
            strSql.AppendLine(" H.DEN_YMD AS SIR_YMD, ")
            ' Purchases pass on their real tax flag. The issue, cut, production and processing
            ' readers put a fixed number in this column instead.
            strSql.AppendLine(" H.TAX_PROC_FL, ")
            strSql.AppendLine(" B.LINE_NO AS SIR_LINE_NO, ")
            strSql.AppendLine(" B.HIN_NM1, ")
            strSql.AppendLine(" B.INSU, ")
            strSql.AppendLine(" B.JUR, ")
            strSql.AppendLine(" B.G_TANKA_KBN, ")
            strSql.AppendLine(" B.TANKA, ")
            strSql.AppendLine(" B.ZEIOFF, ")
            ' The item-kind master is a LEFT JOIN, so a line with no item kind still appears with
            ' an empty HIN_SYU_RM.
            strSql.AppendLine(" IsNull(HNS.HIN_SYU_RM,'') AS HIN_SYU_RM, ")
            strSql.AppendLine(" SK.SIRSK_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" WLU51_GENKA_1 AS WK ")
            strSql.AppendLine(" INNER JOIN D32_SIR_BD AS B ON ")
            strSql.AppendLine(" B.JDATA_NO = WK.JDATA_NO AND B.JMEI_SEQ = WK.JMEI_SEQ AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN D31_SIR_HD AS H ON ")
            strSql.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            strSql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
            strSql.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            strSql.AppendLine(" HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("WHERE ")
            ' Purchase lines whose transaction type has ZEIDEN_FL = 1 are excluded, and so are
            ' unbooked headers (KEIJO_FL other than 1). The supplier join is inner, so a line
            ' without a supplier row is dropped.
            strSql.AppendLine(" DN.ZEIDEN_FL <> " & CStr(1) & " AND ")
            strSql.AppendLine(" H.KEIJO_FL = " & CStr(1) & " AND ")
            strSql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("ORDER BY B.JYU_NO ASC, WK.LINE_NO ASC ")

            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "SIR") < 0 Then
                PO_ErrMsg = "仕入データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Sir = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function

    '　　　機能：出庫データGET
    '　　　引数：Byref PO_ds　      - (OUT)ダイアログデータセット
    '　　　　　：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function GetData_Syukko(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Reads stock-issue lines linked to each work row's order line, in the purchase column
        ' shape. The warehouse name stands in for the supplier name.
        Dim strSql As New Text.StringBuilder
        Const fncNAME As String = "MDL_LU51_001.GetData_Syukko"

        GetData_Syukko = -255

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" WK.JDATA_NO, ")
            strSql.AppendLine(" WK.JYU_NO, ")
            strSql.AppendLine(" WK.LINE_NO, ")
            strSql.AppendLine(" H.DATA_NO AS SIR_DATA_NO, ")
            ' The issue rows take the source code '7' and a fixed tax flag of 0. No tax-flag
            ' column is read from the issue tables.
            strSql.AppendLine(" '7' AS DEN_BNR_CD, ")
            strSql.AppendLine(" H.DATA_NO, ")
            strSql.AppendLine(" H.DEN_NO, ")
            strSql.AppendLine(" H.DEN_YMD AS SIR_YMD, ")
            ' The tax flag is a fixed 0, not a value read from the issue data.
            strSql.AppendLine(CStr(0) & " AS TAX_PROC_FL, ")
            strSql.AppendLine(" B.LINE_NO AS SIR_LINE_NO, ")
            strSql.AppendLine(" B.HIN_NM1, ")
            strSql.AppendLine(" B.INSU, ")
            strSql.AppendLine(" B.JUR, ")
            strSql.AppendLine(" B.G_TANKA_KBN, ")
            strSql.AppendLine(" B.TANKA, ")
            strSql.AppendLine(" B.ZEIOFF, ")
            strSql.AppendLine(" '' AS HIN_SYU_RM, ")
            ' Uses the header's issuing warehouse name when it is non-empty, else the line's
            ' warehouse name, else an empty string. For example, if SYUSOUKO_CD finds no
            ' warehouse, SO is NULL, ISNULL makes it '', and the line warehouse's name is used.
            strSql.AppendLine(" CASE ISNULL(SO.SOUKO_RM,'') WHEN '' THEN ISNULL(SO_MEI.SOUKO_RM,'') ELSE ISNULL(SO.SOUKO_RM,'') END AS SIRSK_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" WLU51_GENKA_1 AS WK ")
            strSql.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON ")
            strSql.AppendLine(" B.JDATA_NO = WK.JDATA_NO AND B.JMEI_SEQ = WK.JMEI_SEQ AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN D41_NYUSYU_HD AS H ON ")
            strSql.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Both warehouse joins are LEFT JOINs, so issue lines stay in the result even when
            ' neither warehouse code matches a master row.
            strSql.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")       'hd倉庫
            strSql.AppendLine(" SO.SOUKO_CD = H.SYUSOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN M50_SOUKO AS SO_MEI ON ")  'mei倉庫
            strSql.AppendLine(" SO_MEI.SOUKO_CD = B.SOUKO_CD AND SO_MEI.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            strSql.AppendLine(" HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("ORDER BY B.JYU_NO ASC, WK.LINE_NO ASC ")

            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "SYUKKO") < 0 Then
                PO_ErrMsg = "出庫データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Syukko = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function

    '　　　機能：切断データGET
    '　　　引数：Byref PO_ds　      - (OUT)ダイアログデータセット
    '　　　　　：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function GetData_Cut(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Reads cut records linked to each work row's order line, in the purchase column shape.
        ' Cost unit price and cost amount fill TANKA and ZEIOFF.
        Dim strSql As New Text.StringBuilder
        Const fncNAME As String = "MDL_LU51_001.GetData_Cut"

        GetData_Cut = -255

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" WK.JDATA_NO, ")
            strSql.AppendLine(" WK.JYU_NO, ")
            strSql.AppendLine(" WK.LINE_NO, ")
            strSql.AppendLine(" CT.DATA_NO AS SIR_DATA_NO, ")
            ' Cut rows carry the source code 'D' and a fixed tax flag of 9, as production and
            ' processing rows do.
            strSql.AppendLine(" 'D' AS DEN_BNR_CD, ")
            strSql.AppendLine(" CT.DATA_NO, ")
            strSql.AppendLine(" CT.DEN_NO, ")
            strSql.AppendLine(" CT.DEN_YMD AS SIR_YMD, ")
            strSql.AppendLine(CStr(9) & " AS TAX_PROC_FL, ")
            strSql.AppendLine(" CT.LINE_NO AS SIR_LINE_NO, ")
            strSql.AppendLine(" CT.HIN_NM1, ")
            strSql.AppendLine(" CT.INSU, ")
            strSql.AppendLine(" CT.JUR, ")
            strSql.AppendLine(" CT.G_TANKA_KBN, ")
            ' GENTANKA and GENKA are renamed to TANKA and ZEIOFF, so callers read the same columns
            ' as for purchases.
            strSql.AppendLine(" CT.GENTANKA AS TANKA , ")
            strSql.AppendLine(" CT.GENKA AS ZEIOFF, ")
            strSql.AppendLine(" '' AS HIN_SYU_RM, ")
            strSql.AppendLine(" SO.SOUKO_RM AS SIRSK_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" WLU51_GENKA_1 AS WK ")
            strSql.AppendLine(" INNER JOIN D63_CUT AS CT ON ")
            strSql.AppendLine(" CT.JDATA_NO = WK.JDATA_NO AND CT.JMEI_SEQ = WK.JMEI_SEQ AND CT.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The warehouse join here is inner. A cut record whose warehouse code has no master
            ' row for this company is therefore not returned.
            strSql.AppendLine(" INNER JOIN M50_SOUKO AS SO ON ")
            strSql.AppendLine(" SO.SOUKO_CD = CT.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("ORDER BY WK.JYU_NO ASC, WK.LINE_NO ASC ")

            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "CUT") < 0 Then
                PO_ErrMsg = "切断データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Cut = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function

    '　　　機能：生産データGET
    '　　　引数：Byref PO_ds　      - (OUT)ダイアログデータセット
    '　　　　　：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function GetData_Seisan(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Reads production lines for each work row's order line, in the purchase column shape. The
        ' production header is found by JDATA_NO and JMEI_SEQ, and its lines by DATA_NO. Each
        ' figure comes from either the K_ or the Z_ set of columns.
        Dim strSql As New Text.StringBuilder
        Const fncNAME As String = "MDL_LU51_001.GetData_Seisan"

        GetData_Seisan = -255

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" WK.JDATA_NO, ")
            strSql.AppendLine(" WK.JYU_NO, ")
            strSql.AppendLine(" WK.LINE_NO, ")
            strSql.AppendLine(" H.DATA_NO AS SIR_DATA_NO, ")
            strSql.AppendLine(" 'A' AS DEN_BNR_CD, ")
            strSql.AppendLine(" H.DATA_NO, ")
            strSql.AppendLine(" H.DEN_NO, ")
            strSql.AppendLine(" H.START_YMD AS SIR_YMD, ")
            strSql.AppendLine(CStr(9) & " AS TAX_PROC_FL, ")
            strSql.AppendLine(" B.LINE_NO AS SIR_LINE_NO, ")
            strSql.AppendLine(" B.HIN_NM1, ")
            ' All five figures use the same rule: the K_ columns unless K_KIN is 0 and Z_KIN is
            ' non-zero. For example, K_KIN 300 gives K_INSU, K_KIN 0 with Z_KIN 0 gives K_INSU,
            ' and K_KIN 0 with Z_KIN 500 gives Z_INSU. A NULL K_KIN matches no WHEN and also gives
            ' the K side.
            strSql.AppendLine(" CASE B.K_KIN WHEN 0 THEN ")
            strSql.AppendLine("      CASE B.Z_KIN WHEN 0  ")
            strSql.AppendLine("      THEN B.K_INSU  ")
            strSql.AppendLine("      ELSE B.Z_INSU  ")
            strSql.AppendLine("      END  ")
            strSql.AppendLine("      ELSE B.K_INSU  ")
            strSql.AppendLine("      END AS INSU,  ")
            strSql.AppendLine(" CASE B.K_KIN WHEN 0 THEN ")
            strSql.AppendLine("      CASE B.Z_KIN WHEN 0  ")
            strSql.AppendLine("      THEN B.K_JUR  ")
            strSql.AppendLine("      ELSE B.Z_JUR  ")
            strSql.AppendLine("      END  ")
            strSql.AppendLine("      ELSE B.K_JUR  ")
            strSql.AppendLine("      END AS JUR,  ")
            strSql.AppendLine(" CASE B.K_KIN WHEN 0 THEN ")
            strSql.AppendLine("      CASE B.Z_KIN WHEN 0  ")
            strSql.AppendLine("      THEN B.K_G_TANKA_KBN  ")
            strSql.AppendLine("      ELSE B.Z_G_TANKA_KBN  ")
            strSql.AppendLine("      END  ")
            strSql.AppendLine("      ELSE B.K_G_TANKA_KBN  ")
            strSql.AppendLine("      END AS G_TANKA_KBN,  ")
            ' The unit price switches on the amounts as well, so it comes from the same side as
            ' the quantities. For example, K_KIN 0, Z_KIN 500 and K_TANKA 20 give the Z
            ' quantities with Z_TANKA.
            strSql.AppendLine(" CASE B.K_KIN WHEN 0 THEN ")
            strSql.AppendLine("      CASE B.Z_KIN WHEN 0  ")
            strSql.AppendLine("      THEN B.K_TANKA  ")
            strSql.AppendLine("      ELSE B.Z_TANKA  ")
            strSql.AppendLine("      END  ")
            strSql.AppendLine("      ELSE B.K_TANKA  ")
            strSql.AppendLine("      END AS TANKA,  ")
            strSql.AppendLine(" CASE B.K_KIN WHEN 0 THEN ")
            strSql.AppendLine("      CASE B.Z_KIN WHEN 0  ")
            strSql.AppendLine("      THEN B.K_KIN  ")
            strSql.AppendLine("      ELSE B.Z_KIN  ")
            strSql.AppendLine("      END  ")
            strSql.AppendLine("      ELSE B.K_KIN  ")
            strSql.AppendLine("      END AS ZEIOFF,  ")
            strSql.AppendLine(" IsNull(HNS.HIN_SYU_RM,'') AS HIN_SYU_RM, ")
            ' The warehouse name depends on K_KIN alone. A value of 0 uses the Z warehouse and any
            ' other value uses the K warehouse, and an unmatched warehouse becomes ''.
            strSql.AppendLine(" IsNull(CASE K_KIN WHEN 0 THEN SO_Z.SOUKO_RM ELSE SO_K.SOUKO_RM END,'') AS SIRSK_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" WLU51_GENKA_1 AS WK ")
            strSql.AppendLine(" INNER JOIN D61_PRD_HD AS H ON ")
            ' The production header is matched on the order line itself (JMEI_SEQ), so a
            ' production run is tied to one order line. All its body lines are returned for that
            ' line.
            strSql.AppendLine(" H.JDATA_NO = WK.JDATA_NO AND H.JMEI_SEQ = WK.JMEI_SEQ AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN D62_PRD_BD AS B ON ")
            strSql.AppendLine(" B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("LEFT JOIN M50_SOUKO AS SO_Z ON ")
            strSql.AppendLine(" SO_Z.SOUKO_CD = B.Z_SOUKO_CD AND SO_Z.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN M50_SOUKO AS SO_K ON ")
            strSql.AppendLine(" SO_K.SOUKO_CD = B.K_SOUKO_CD AND SO_K.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            strSql.AppendLine(" HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("ORDER BY WK.JYU_NO ASC, WK.LINE_NO ASC ")

            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "PRD") < 0 Then
                PO_ErrMsg = "生産データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Seisan = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function

    '　　　機能：加工データGET
    '　　　引数：Byref PO_ds　      - (OUT)ダイアログデータセット
    '　　　　　：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function GetData_Mac(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Reads booked processing lines for each work row's order line. The columns are the same
        ' as for purchases, except that the data and line numbers are named MAC_DATA_NO and
        ' MAC_LINE_NO.
        Dim strSql As New Text.StringBuilder
        Const fncNAME As String = "MDL_LU51_001.GetData_Mac"

        GetData_Mac = -255

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" WK.JDATA_NO, ")
            strSql.AppendLine(" WK.JYU_NO, ")
            strSql.AppendLine(" WK.LINE_NO, ")
            ' This reader uses MAC_DATA_NO and MAC_LINE_NO where the other cost readers use
            ' SIR_DATA_NO and SIR_LINE_NO. Code that reads these columns must use the MAC_ names
            ' for MAC rows.
            strSql.AppendLine(" H.DATA_NO AS MAC_DATA_NO, ")
            strSql.AppendLine(" 'K' AS DEN_BNR_CD, ")
            strSql.AppendLine(" H.DATA_NO, ")
            strSql.AppendLine(" H.DEN_NO, ")
            strSql.AppendLine(" H.KANRYO_YMD AS SIR_YMD, ")
            strSql.AppendLine(CStr(9) & " AS TAX_PROC_FL, ")
            strSql.AppendLine(" B.LINE_NO AS MAC_LINE_NO, ")
            strSql.AppendLine(" B.HIN_NM1, ")
            strSql.AppendLine(" B.INSU, ")
            strSql.AppendLine(" B.JUR, ")
            strSql.AppendLine(" B.G_TANKA_KBN, ")
            strSql.AppendLine(" B.GENTANKA AS TANKA, ")
            strSql.AppendLine(" B.GENKA AS ZEIOFF, ")
            strSql.AppendLine(" '' AS HIN_SYU_RM, ")

            strSql.AppendLine(" SK.SIRSK_RM ")

            strSql.AppendLine("FROM ")
            strSql.AppendLine(" WLU51_GENKA_1 AS WK ")
            strSql.AppendLine(" INNER JOIN D67_KAKOU_BD AS B ON ")
            strSql.AppendLine(" B.JDATA_NO = WK.JDATA_NO AND B.JMEI_SEQ = WK.JMEI_SEQ AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN D65_KAKOU_HD AS H ON ")
            strSql.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The transaction-type join is inner, but the WHERE clause has no ZEIDEN_FL test. Here
            ' the join only requires that the type code exists.
            strSql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            strSql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
            strSql.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine("WHERE ")
            ' Only processing headers with KAKOU_FL = 1 are returned.
            strSql.AppendLine(" H.KAKOU_FL = " & CStr(1) & " AND ")
            strSql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("ORDER BY B.JYU_NO ASC, WK.LINE_NO ASC ")

            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "MAC") < 0 Then
                PO_ErrMsg = "加工データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Mac = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function


    '　　　機能：ワークテーブル作成
    '　　　引数：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function FncMakeWkTbl_1(ByRef PO_ErrMsg As String) As Integer

        ' Fills WLU51_GENKA_1 for this terminal from m_Joken, and must run before any reader.
        ' Order: clear old rows, build m_JokenSql, insert lines (per line or per order), check for
        ' cancel, then apply the completion-date step when a range is set, and check for cancel
        ' again.
        Dim strSql As New Text.StringBuilder

        Dim intAns As Integer
        Const fncNAME As String = "MDL_LU51_001.FncMakeWkTbl_1"

        FncMakeWkTbl_1 = -255

        Try

            PO_ErrMsg = ""

            ' Sets up the progress bar on m_frmSyori. The two CountUp calls below advance it after
            ' each main step.
            m_frmSyori.SetBarValue(2, 0, 0)

            '---------------------------------------------
            '   ワークデータクリア
            '---------------------------------------------
            strSql.Length = 0
            ' Removes only this terminal's and company's rows, so other terminals' work data is
            ' untouched. Without this step, rows from an earlier run would be mixed into the
            ' readers' results.
            strSql.Append("DELETE FROM WLU51_GENKA_1 WHERE TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")
            ' This call counts only a negative RunSql result as failure. The later RunSql calls in
            ' this module treat any non-zero result as failure.
            If gcnnMain.RunSql(strSql.ToString, 0) < 0 Then
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました"
                Exit Function
            End If

            ' Must run before the inserts, because both insert queries append m_JokenSql.
            ' PO_ErrMsg is passed along, but success here is not checked.
            Call SubMakeJokenSql(PO_ErrMsg)

            '===================================================
            '   処理開始
            '===================================================

            If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Or m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then

                '------------------------------------------------
                '   ワークテーブル設定（行No：１）
                '------------------------------------------------
                intAns = FncInsertWk1_JyuLineNo(PO_ErrMsg)
                If intAns < 0 Then
                    Exit Function
                End If

            Else

                '------------------------------------------------
                '   ワークテーブル設定（行No：なし）
                '------------------------------------------------
                intAns = FncInsertWk1_JyuNo(PO_ErrMsg)
                If intAns < 0 Then
                    Exit Function
                End If

            End If

            ' DoEvents lets the progress form handle a click on its cancel button before
            ' CancelClicked is read. On cancel the function returns -255 with a message, and the
            ' rows already written stay in the table.
            Call m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '--------------------------------------------------
            '   ワーク更新（受注No別）
            '--------------------------------------------------
            '（条件指定ありの時のみ実行）
            If m_Joken.SumiYmdFr <> "" Or m_Joken.SumiYmdTo <> "" Then

                ' The per-order update is used only for an order-level report with NouhinKanno
                ' set. Every other combination, such as an order-level report without NouhinKanno,
                ' gets per-line completion dates.
                If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Or m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Or Not m_Joken.NouhinKanno Then
                    '------------------------------------------------
                    '   ワークテーブル設定（行No：１）
                    '------------------------------------------------
                    intAns = FncSetWk1_Kanno_JyuLineNo(PO_ErrMsg)
                    If intAns < 0 Then
                        Exit Function
                    End If

                Else
                    '------------------------------------------------
                    '   ワークテーブル設定（行No：なし）
                    '------------------------------------------------
                    intAns = FncSetWk1_Kanno_JyuNo(PO_ErrMsg)
                    If intAns < 0 Then
                        Exit Function
                    End If
                End If

                '---------------------------------------------
                'ワーク削除「完納日範囲外」
                '---------------------------------------------
                strSql.Length = 0
                ' Rows whose completion date falls outside the range are removed. Rows with no
                ' completion date in MAX_URI_YMD are removed as well.
                strSql.AppendLine("DELETE FROM WLU51_GENKA_1 WHERE ")

                ' The bounds are compared with MAX_URI_YMD as quoted strings, so they must use the
                ' same format as the stored sales dates. Quotes in the input are doubled before
                ' they are embedded.
                If m_Joken.SumiYmdFr <> "" And m_Joken.SumiYmdTo <> "" Then
                    strSql.AppendLine(" (ISNULL(MAX_URI_YMD, '') = '' OR MAX_URI_YMD < '" & m_Joken.SumiYmdFr.Replace("'", "''") & "' OR ")
                    strSql.AppendLine(" MAX_URI_YMD > '" & m_Joken.SumiYmdTo.Replace("'", "''") & "') AND ")
                Else
                    ' Only one bound is set at this point, so the range is open on the other side.
                    ' Rows without a date are still removed.
                    If m_Joken.SumiYmdFr <> "" Then
                        strSql.AppendLine(" (ISNULL(MAX_URI_YMD, '') = '' OR MAX_URI_YMD < '" & m_Joken.SumiYmdFr.Replace("'", "''") & "') AND ")
                    Else
                        strSql.AppendLine(" (ISNULL(MAX_URI_YMD, '') = '' OR MAX_URI_YMD > '" & m_Joken.SumiYmdTo.Replace("'", "''") & "') AND ")
                    End If
                End If

                strSql.AppendLine(" TANID =  '" & gstrTanmatu & "' AND ")
                strSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                ' A non-zero result from the delete ends the run with -255. The rows already
                ' stamped with MAX_URI_YMD stay in the table.
                If gcnnMain.RunSql(strSql.ToString, 0) <> 0 Then
                    PO_ErrMsg = "ワークの更新に失敗しました。(完納日範囲外削除)"
                    Exit Function
                End If

            End If

            Call m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            ' 0 is returned only when the table is cleared, filled, filtered and not cancelled.
            FncMakeWkTbl_1 = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds m_JokenSql from m_Joken. Each criterion that is set adds one "condition AND" line,
    ''' and user values have their single quotes doubled. The PO_ErrMsg parameter is not written
    ''' here.
    ''' </summary>
    Public Sub SubMakeJokenSql(ByRef PO_ErrMsg As String)
        ' Clearing first means a second run never carries over conditions from an earlier one.
        m_JokenSql.Length = 0

        With m_Joken

            ' These two exclusions are always written, so the fragment is never empty. Lines of
            ' type '490' and lines whose transaction type has ZEIDEN_FL = 1 never reach the work
            ' table.
            m_JokenSql.AppendLine(" B.DENKU_CD <> '490' AND ")                          '仕入除く
            m_JokenSql.AppendLine(" DN.ZEIDEN_FL <> " & CStr(1) & " AND ")             '非仕入除く

            '受注No
            If .JyuNoFr.Trim <> "" Then
                ' The order-number bounds are tested after trimming, but the value is embedded
                ' untrimmed. For example, " 100" is compared with its leading space.
                m_JokenSql.AppendLine(" B.JYU_NO >= '" & .JyuNoFr.Replace("'", "''") & "' AND ")
            End If
            If .JyuNoTo.Trim <> "" Then
                m_JokenSql.AppendLine(" B.JYU_NO <= '" & .JyuNoTo.Replace("'", "''") & "' AND ")
            End If

            '受注日
            If .JyuYmdFr <> "" Then
                ' Order-date bounds are compared as strings against the header's DEN_YMD. The
                ' other fields in this method are skipped only when they are exactly empty, not
                ' when they are only blanks.
                m_JokenSql.AppendLine(" H.DEN_YMD >= '" & .JyuYmdFr.Replace("'", "''") & "' AND ")
            End If
            If .JyuYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD <= '" & .JyuYmdTo.Replace("'", "''") & "' AND ")
            End If

            '得意先
            If .TokskCd <> "" Then
                m_JokenSql.AppendLine(" H.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")
            End If

            '品名
            If .HinCd <> "" Then
                m_JokenSql.AppendLine(" B.HIN_CD = '" & .HinCd.Replace("'", "''") & "' AND ")
            End If

            '事業所
            If .JigyouCd <> "" Then
                m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & .JigyouCd.Replace("'", "''") & "' AND ")
            End If

            '得意先担当者
            If .TokTanCd <> "" Then
                ' The customer staff and customer class conditions test the customer master TK,
                ' not the order.
                m_JokenSql.AppendLine(" TK.EIG_TNT_CD = '" & .TokTanCd.Replace("'", "''") & "' AND ")
            End If

            '分類コード1
            If .TokBnrCd <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_BNR_CD = '" & .TokBnrCd.Replace("'", "''") & "' AND ")
            End If

            ' The delivery date is per line for the line-level reports and per header otherwise.
            ' This matches what each report shows.
            Select Case .Tyohyo
                Case TyohyoSyu.JyuLineNoGokei, TyohyoSyu.JyuLineNoMeisai
                    '納期
                    If .NoukiYmdFr <> "" Then
                        m_JokenSql.AppendLine(" B.NOUKI_YMD >= '" & .NoukiYmdFr.Replace("'", "''") & "' AND ")
                    End If
                    If .NoukiYmdTo <> "" Then
                        m_JokenSql.AppendLine(" B.NOUKI_YMD <= '" & .NoukiYmdTo.Replace("'", "''") & "' AND ")
                    End If
                Case Else
                    '納期
                    If .NoukiYmdFr <> "" Then
                        m_JokenSql.AppendLine(" H.NOUKI_YMD >= '" & .NoukiYmdFr.Replace("'", "''") & "' AND ")
                    End If
                    If .NoukiYmdTo <> "" Then
                        m_JokenSql.AppendLine(" H.NOUKI_YMD <= '" & .NoukiYmdTo.Replace("'", "''") & "' AND ")
                    End If
            End Select


            '得意先区分1
            If .TokskKbn1 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN1 = '" & .TokskKbn1.Replace("'", "''") & "' AND ")
            End If
            '得意先区分2
            If .TokskKbn2 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN2 = '" & .TokskKbn2.Replace("'", "''") & "' AND ")
            End If
            '得意先区分3
            If .TokskKbn3 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN3 = '" & .TokskKbn3.Replace("'", "''") & "' AND ")
            End If
            '得意先区分4
            If .TokskKbn4 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN4 = '" & .TokskKbn4.Replace("'", "''") & "' AND ")
            End If
            '得意先区分5
            If .TokskKbn5 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN5 = '" & .TokskKbn5.Replace("'", "''") & "' AND ")
            End If

            '品物分類CD1
            If .HinBnrCd1Fr <> "" Then
                ' The item class ranges need the item master under the alias HN, which both insert
                ' queries join as M52_HIN.
                m_JokenSql.AppendLine(" HN.HIN_BNR_CD1 >= '" & .HinBnrCd1Fr.Replace("'", "''") & "' AND ")
            End If
            If .HinBnrCd1To <> "" Then
                m_JokenSql.AppendLine(" HN.HIN_BNR_CD1 <= '" & .HinBnrCd1To.Replace("'", "''") & "' AND ")
            End If
            '品物分類CD2
            If .HinBnrCd2Fr <> "" Then
                m_JokenSql.AppendLine(" HN.HIN_BNR_CD2 >= '" & .HinBnrCd2Fr.Replace("'", "''") & "' AND ")
            End If
            If .HinBnrCd2To <> "" Then
                m_JokenSql.AppendLine(" HN.HIN_BNR_CD2 <= '" & .HinBnrCd2To.Replace("'", "''") & "' AND ")
            End If
            '品物分類CD3
            If .HinBnrCd3Fr <> "" Then
                m_JokenSql.AppendLine(" HN.HIN_BNR_CD3 >= '" & .HinBnrCd3Fr.Replace("'", "''") & "' AND ")
            End If
            If .HinBnrCd3To <> "" Then
                m_JokenSql.AppendLine(" HN.HIN_BNR_CD3 <= '" & .HinBnrCd3To.Replace("'", "''") & "' AND ")
            End If

        End With

    End Sub


    '　　　機能：ワーク１作成
    '　　　引数：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function FncInsertWk1_JyuNo(ByRef PO_ErrMsg As String) As Integer

        ' Inserts one work row per matching order line for the order-level reports, stamped with
        ' this terminal, company, the server time and the input user. With NouhinKanno set, only
        ' orders whose lines are all marked shipped are kept.
        Dim strSql As New Text.StringBuilder

        Const fncNAME As String = "MDL_LU51_001.FncInsertWk1_JyuNo"

        FncInsertWk1_JyuNo = -255

        Try

            PO_ErrMsg = ""

            With m_Joken

                strSql.Length = 0
                ' MAX_URI_YMD is not in the column list. It keeps the table default until one of
                ' the FncSetWk1_Kanno functions fills it.
                strSql.AppendLine("INSERT INTO WLU51_GENKA_1 (")
                strSql.AppendLine(" TANID, ")
                strSql.AppendLine(" KAISYA_CD, ")
                strSql.AppendLine(" JDATA_NO, ")
                strSql.AppendLine(" JYU_NO, ")
                strSql.AppendLine(" JMEI_SEQ, ")
                strSql.AppendLine(" LINE_NO, ")
                strSql.AppendLine(" HIN_NM1, ")
                strSql.AppendLine(" TRK_YMD , ")
                strSql.AppendLine(" MNT_YMD , ")
                strSql.AppendLine(" INPMAN ")
                strSql.AppendLine(") ")
                ' The selected columns include JMEI_SEQ, so DISTINCT still keeps one row per order
                ' line. It only removes exact repeats that come out of the joins.
                strSql.AppendLine("SELECT DISTINCT ")
                strSql.AppendLine("'" & gstrTanmatu & "', ")
                strSql.AppendLine("'" & gstrKaiCd & "', ")
                strSql.AppendLine(" B.JDATA_NO, ")
                strSql.AppendLine(" B.JYU_NO, ")
                strSql.AppendLine(" B.JMEI_SEQ, ")
                strSql.AppendLine(" B.LINE_NO, ")
                strSql.AppendLine(" B.HIN_NM1, ")
                ' TRK_YMD and MNT_YMD each get their own GetSvrTime call, embedded as string
                ' literals.
                strSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                strSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                strSql.AppendLine(" '" & gstrInpMan & "' ")
                strSql.AppendLine("FROM ")
                strSql.AppendLine("D06_JYU_HD AS H ")
                strSql.AppendLine("INNER JOIN D07_JYU_BD AS B ON ")
                strSql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSql.AppendLine("INNER JOIN M32_TOKSK AS TK ON ")
                strSql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSql.AppendLine("INNER JOIN C06_DENKU AS DN ON ")
                strSql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
                ' The item master is an inner join, so an order line whose item code has no master
                ' row for this company is never inserted.
                strSql.AppendLine("INNER JOIN M52_HIN AS HN ON ")
                strSql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")

                If .NouhinKanno Then
                    ' The subquery lists orders whose counted lines all have SYUKKA_FL = 1. It
                    ' counts only lines that pass the '490' and ZEIDEN_FL exclusions and the
                    ' order-number range.
                    strSql.AppendLine("INNER JOIN (SELECT H.JDATA_NO FROM ")
                    strSql.AppendLine("D06_JYU_HD AS H ")
                    strSql.AppendLine("INNER JOIN D07_JYU_BD AS B ON ")
                    strSql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    strSql.AppendLine("INNER JOIN C06_DENKU AS DN ON ")
                    strSql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
                    strSql.AppendLine(" WHERE ")
                    strSql.AppendLine(" B.DENKU_CD <> '490' AND ")
                    strSql.AppendLine(" DN.ZEIDEN_FL <> " & CStr(1) & " AND ")
                    If .JyuNoFr.Trim <> "" Then
                        strSql.AppendLine(" H.JYU_NO >= '" & .JyuNoFr.Replace("'", "''") & "' AND ")
                    End If
                    If .JyuNoTo.Trim <> "" Then
                        strSql.AppendLine(" H.JYU_NO <= '" & .JyuNoTo.Replace("'", "''") & "' AND ")
                    End If

                    strSql.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
                    strSql.AppendLine(" GROUP BY H.JDATA_NO ")
                    ' MIN and MAX must both be 1, so one line flagged otherwise removes the whole
                    ' order. For example, flags 1, 1 and 2 give MIN 1 and MAX 2, and the order is
                    ' left out.
                    strSql.AppendLine(" HAVING MIN(B.SYUKKA_FL) = " & CStr(1) & " AND MAX(B.SYUKKA_FL) = " & CStr(1) & " ")
                    strSql.AppendLine(") AS SYUKKA ON ")
                    strSql.AppendLine(" SYUKKA.JDATA_NO = B.JDATA_NO ")
                End If

                strSql.AppendLine("WHERE ")
                ' m_JokenSql already ends in "AND ", so the status condition and the closing
                ' company test below complete the WHERE clause.
                strSql.Append(m_JokenSql)

                If Not .NouhinKanno Then
                    ' With NouhinKanno set, the order-level join already decides shipping status,
                    ' so NouhinStatus is ignored.
                    Select Case .NouhinStatus
                        Case NohinStatus.Zan
                            ' Zan here keeps only flags 0 and 2. The per-line insert uses "<> 1"
                            ' instead, which also admits any other flag value.
                            strSql.AppendLine(" (B.SYUKKA_FL = " & CStr(0) & " OR B.SYUKKA_FL = " & CStr(2) & ") AND ")
                        Case NohinStatus.Sumi
                            strSql.AppendLine(" B.SYUKKA_FL = " & CStr(1) & " AND ")
                    End Select
                End If

                ' This test closes the trailing "AND " left by m_JokenSql and by the status lines,
                ' and it limits the header to this company.
                strSql.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            End With

            ' A non-zero result from RunSql counts as failure, and the function then returns -255.
            If gcnnMain.RunSql(strSql.ToString, 0) <> 0 Then
                PO_ErrMsg = "ワークの追加に失敗しました。(受注No別)"
                Exit Function
            End If

            FncInsertWk1_JyuNo = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function

    '　　　機能：ワーク１作成
    '　　　引数：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function FncInsertWk1_JyuLineNo(ByRef PO_ErrMsg As String) As Integer

        ' Inserts one work row per matching order line for the JyuLine reports. The columns and
        ' joins match FncInsertWk1_JyuNo, without the whole-order shipped join, and NouhinStatus
        ' always applies to each line.
        Dim strSql As New Text.StringBuilder

        Const fncNAME As String = "MDL_LU51_001.FncInsertWk1_JyuLineNo"

        FncInsertWk1_JyuLineNo = -255

        Try

            PO_ErrMsg = ""

            With m_Joken

                strSql.Length = 0
                strSql.AppendLine("INSERT INTO WLU51_GENKA_1 (")
                strSql.AppendLine(" TANID, ")
                strSql.AppendLine(" KAISYA_CD, ")
                strSql.AppendLine(" JDATA_NO, ")
                strSql.AppendLine(" JYU_NO, ")
                strSql.AppendLine(" JMEI_SEQ, ")
                strSql.AppendLine(" LINE_NO, ")
                strSql.AppendLine(" HIN_NM1, ")
                strSql.AppendLine(" TRK_YMD , ")
                strSql.AppendLine(" MNT_YMD , ")
                strSql.AppendLine(" INPMAN ")
                strSql.AppendLine(") ")
                strSql.AppendLine("SELECT DISTINCT ")
                strSql.AppendLine("'" & gstrTanmatu & "', ")
                strSql.AppendLine("'" & gstrKaiCd & "', ")
                strSql.AppendLine(" B.JDATA_NO, ")
                strSql.AppendLine(" B.JYU_NO, ")
                strSql.AppendLine(" B.JMEI_SEQ, ")
                strSql.AppendLine(" B.LINE_NO, ")
                strSql.AppendLine(" B.HIN_NM1, ")
                strSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                strSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                strSql.AppendLine(" '" & gstrInpMan & "' ")
                strSql.AppendLine("FROM ")
                strSql.AppendLine("D06_JYU_HD AS H ")
                strSql.AppendLine("INNER JOIN D07_JYU_BD AS B ON ")
                strSql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSql.AppendLine("INNER JOIN M32_TOKSK AS TK ON ")
                strSql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSql.AppendLine("INNER JOIN C06_DENKU AS DN ON ")
                strSql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSql.AppendLine("INNER JOIN M52_HIN AS HN ON ")
                strSql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")

                strSql.AppendLine("WHERE ")
                strSql.Append(m_JokenSql)

                ' All adds nothing. Zan keeps lines whose flag is not 1 and Sumi keeps lines whose
                ' flag is 1. A line with a NULL flag fails both tests.
                Select Case .NouhinStatus
                    Case NohinStatus.Zan
                        strSql.AppendLine(" B.SYUKKA_FL <> " & CStr(1) & " AND  ")
                    Case NohinStatus.Sumi
                        strSql.AppendLine(" B.SYUKKA_FL = " & CStr(1) & " AND  ")
                End Select
                ' Closes the trailing "AND " left by m_JokenSql and the status line, whichever of
                ' them came last.
                strSql.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            End With


            If gcnnMain.RunSql(strSql.ToString, 0) <> 0 Then
                PO_ErrMsg = "ワークの追加に失敗しました。(受注行No別)"
                Exit Function
            End If

            FncInsertWk1_JyuLineNo = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function

    '　　　機能：ワーク更新
    '　　　引数：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function FncSetWk1_Kanno_JyuNo(ByRef PO_ErrMsg As String) As Integer

        ' For the order-level report with NouhinKanno, sets MAX_URI_YMD on every work row of an
        ' order to the latest sales date among that order's shipment records. Work rows of orders
        ' that do not qualify keep their old value.
        Dim strSql As New Text.StringBuilder

        Const fncNAME As String = "MDL_LU51_001.FncSetWk1_Kanno_JyuNo"

        FncSetWk1_Kanno_JyuNo = -255

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            ' UPDATE with a FROM clause joined to a derived table is SQL Server syntax, as is
            ' IsNull elsewhere in this module.
            strSql.AppendLine("UPDATE WLU51_GENKA_1 SET ")
            strSql.AppendLine(" MAX_URI_YMD = URI_MAX.DEN_YMD ")

            strSql.AppendLine(" FROM  ")
            strSql.AppendLine(" (SELECT ")
            strSql.AppendLine(" SYUKKA.JDATA_NO, ")
            strSql.AppendLine(" MAX(URI.DEN_YMD) AS DEN_YMD ")
            strSql.AppendLine(" FROM ")
            ' Shipment records link an order line (JDATA_NO, JMEI_SEQ) to a sales header through
            ' URI_DATA_NO. Inner joins drop shipments with no matching order line or sales header.
            strSql.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            strSql.AppendLine(" INNER JOIN D07_JYU_BD AS JYU_B ON ")
            strSql.AppendLine(" JYU_B.JDATA_NO = SYUKKA.JDATA_NO AND JYU_B.JMEI_SEQ = SYUKKA.JMEI_SEQ AND JYU_B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN D11_URI_HD AS URI ON ")
            strSql.AppendLine(" URI.DATA_NO = SYUKKA.URI_DATA_NO AND URI.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSql.AppendLine(" WHERE ")
            ' The order-number range is applied to the shipment records' JYU_NO, which narrows the
            ' aggregation to the orders the insert could have chosen.
            If m_Joken.JyuNoFr.Trim <> "" Then
                strSql.AppendLine(" SYUKKA.JYU_NO >= '" & m_Joken.JyuNoFr.Replace("'", "''") & "' AND ")
            End If
            If m_Joken.JyuNoTo.Trim <> "" Then
                strSql.AppendLine(" SYUKKA.JYU_NO <= '" & m_Joken.JyuNoTo.Replace("'", "''") & "' AND ")
            End If
            strSql.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" GROUP BY SYUKKA.JDATA_NO ")
            ' Only the largest flag has to be 1. For example, lines flagged 0 and 1 give MAX 1 and
            ' the order is dated, but flags 1 and 2 give MAX 2, and the order keeps no date and is
            ' deleted later.
            strSql.AppendLine(" HAVING MAX(JYU_B.SYUKKA_FL) = " & CStr(1) & " ")
            strSql.AppendLine(" ) AS URI_MAX ")

            strSql.AppendLine(" WHERE")
            ' Joining on JDATA_NO alone gives every line of the order the same order-level date.
            strSql.AppendLine(" URI_MAX.JDATA_NO = WLU51_GENKA_1.JDATA_NO AND ")
            strSql.AppendLine(" WLU51_GENKA_1.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WLU51_GENKA_1.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(strSql.ToString, 0) <> 0 Then
                PO_ErrMsg = "ワークの更新に失敗しました。(受注No別完納日)"
                Exit Function
            End If

            FncSetWk1_Kanno_JyuNo = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function

    '　　　機能：ワーク更新（受注No,行No別）
    '　　　引数：Byref PO_ErrMsg    - (OUT)エラーメッセージ
    '　　　戻値：0:正常 0以外:エラー
    Public Function FncSetWk1_Kanno_JyuLineNo(ByRef PO_ErrMsg As String) As Integer

        ' Sets MAX_URI_YMD on each work row to the latest sales date among the shipments of its
        ' own order line, counting only lines flagged as shipped. Rows that find no match keep
        ' their old value and are removed by the later range delete.
        Dim strSql As New Text.StringBuilder

        Const fncNAME As String = "MDL_LU51_001.FncSetWk1_Kanno_JyuLineNo"

        FncSetWk1_Kanno_JyuLineNo = -255

        Try

            PO_ErrMsg = ""

            strSql.Length = 0
            strSql.AppendLine("UPDATE WLU51_GENKA_1 SET ")

            strSql.AppendLine(" MAX_URI_YMD = URI_MAX.DEN_YMD ")

            strSql.AppendLine(" FROM  ")
            strSql.AppendLine(" (SELECT ")
            strSql.AppendLine(" SYUKKA.JDATA_NO, ")
            ' Grouping on JMEI_SEQ as well gives each order line its own latest sales date.
            strSql.AppendLine(" SYUKKA.JMEI_SEQ, ")
            strSql.AppendLine(" MAX(URI.DEN_YMD) AS DEN_YMD ")
            strSql.AppendLine(" FROM ")
            strSql.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            strSql.AppendLine(" INNER JOIN D07_JYU_BD AS JYU_B ON ")
            strSql.AppendLine(" JYU_B.JDATA_NO = SYUKKA.JDATA_NO AND JYU_B.JMEI_SEQ = SYUKKA.JMEI_SEQ AND JYU_B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" INNER JOIN D11_URI_HD AS URI ON ")
            strSql.AppendLine(" URI.DATA_NO = SYUKKA.URI_DATA_NO AND URI.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSql.AppendLine(" WHERE ")
            If m_Joken.JyuNoFr.Trim <> "" Then
                strSql.AppendLine(" SYUKKA.JYU_NO >= '" & m_Joken.JyuNoFr.Replace("'", "''") & "' AND ")
            End If
            If m_Joken.JyuNoTo.Trim <> "" Then
                strSql.AppendLine(" SYUKKA.JYU_NO <= '" & m_Joken.JyuNoTo.Replace("'", "''") & "' AND ")
            End If
            ' Shipments of lines not flagged 1 are filtered out before grouping, so an order line
            ' that is not fully shipped gets no date.
            strSql.AppendLine(" JYU_B.SYUKKA_FL = " & CStr(1) & " AND  ")
            strSql.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" GROUP BY SYUKKA.JDATA_NO, SYUKKA.JMEI_SEQ")
            strSql.AppendLine(" ) AS URI_MAX ")

            strSql.AppendLine(" WHERE")
            strSql.AppendLine(" URI_MAX.JDATA_NO = WLU51_GENKA_1.JDATA_NO AND ")
            ' The join needs the work row's JMEI_SEQ, which both insert functions copy from the
            ' order line.
            strSql.AppendLine(" URI_MAX.JMEI_SEQ = WLU51_GENKA_1.JMEI_SEQ AND")
            strSql.AppendLine(" WLU51_GENKA_1.TANID = '" & gstrTanmatu & "' AND ")
            strSql.AppendLine(" WLU51_GENKA_1.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' A non-zero result means failure. FncMakeWkTbl_1 then exits without running the range
            ' delete.
            If gcnnMain.RunSql(strSql.ToString, 0) <> 0 Then
                PO_ErrMsg = "ワークの更新に失敗しました。(完納日)"

                Exit Function
            End If

            FncSetWk1_Kanno_JyuLineNo = 0

        Catch ex As Exception
            '   エラーメッセージを返します
            Dim trace As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
            trace.GetFrame(0).GetMethod.Name
        End Try

    End Function


End Module
