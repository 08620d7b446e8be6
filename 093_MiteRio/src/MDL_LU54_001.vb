' Builds and runs the SQL reads that pair detail lines of one base document type, chosen by
' m_Joken.Tyohyo, with the lines of related documents linked to them. FncMakeKijunDenTbl must run
' first. It calls SubMakeJokenSql, which turns m_Joken into the shared WHERE fragment m_JokenSql,
' and then GetTaisyoDen_LineNo, which loads the base lines into the "TAISYO" table. The GetData_*
' functions append that same fragment without rebuilding it. Each fills its own DataSet table with
' one shared column layout, and a constant DEN_BNR_CD marks which reader produced each row. Every
' function starts its return value at -255, sets Com01Def.C_OK only after the read succeeds, and
' reports failures through PO_ErrMsg.
Option Explicit On

Imports System.Text
Imports GrapeCity.Win.Editors
Imports MiteRio.FK01
Module MDL_LU54_001

    '抽出条件Structure.
    Public Structure Joken

        ''' <summary>
        ''' Tyohyo chooses the base document type. Every query below branches on it for its base
        ''' tables, key columns, filter columns and sort order. Initialize does not touch it, so it
        ''' must be set separately from the text conditions.
        ''' </summary>
        Dim Tyohyo As TaisyoSyu

        ''' <summary>
        ''' Bounds of the document number range. SubMakeJokenSql compares them with B.JYU_NO,
        ''' B.HTU_NO or H.DEN_NO depending on Tyohyo. An empty or all-blank bound adds no condition.
        ''' </summary>
        Dim DenNoFr As String
        Dim DenNoTo As String
        ''' <summary>
        ''' Bounds of the document date range, compared with H.DEN_YMD for every base type. Only an
        ''' empty string skips a bound.
        ''' </summary>
        Dim DenYmdFr As String
        Dim DenYmdTo As String
        ''' <summary>
        ''' TokskCd filters only Jyu and Uri bases, and SirskCd filters only Htu and Sir bases. The
        ''' code that does not match the current Tyohyo is ignored.
        ''' </summary>
        Dim TokskCd As String
        Dim SirskCd As String
        ''' <summary>
        ''' HinCd filters B.HIN_CD, the item on the base line, for every base type.
        ''' </summary>
        Dim HinCd As String
        ''' <summary>
        ''' DenJigyouCd filters H.JIGYOU_CD on the base header whenever it is not empty.
        ''' </summary>
        Dim DenJigyouCd As String

        '初期化
        Public Sub Initialize()
            ' Every text condition is reset to an empty string, which SubMakeJokenSql treats as no
            ' filter.
            DenNoFr = ""
            DenNoTo = ""
            DenYmdFr = ""
            DenYmdTo = ""
            TokskCd = ""
            SirskCd = ""
            HinCd = ""
            ' The office code is pre-filled with gstrInpJigyou only when gunyKNSK_INIT_JIGYOU
            ' equals genmKnskInitJigyou.LoginJigyou. In every other case it starts empty, and no
            ' office condition is added.
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                DenJigyouCd = gstrInpJigyou
            Else
                DenJigyouCd = ""
            End If

        End Sub

    End Structure

    ''' <summary>
    ''' Jyu has the value 0. A Joken whose Tyohyo was never assigned therefore takes the Jyu branch
    ''' in every Select Case below.
    ''' </summary>
    Public Enum TaisyoSyu
        Jyu = 0
        Uri = 1
        Htu = 2
        Sir = 3
    End Enum
    Public Enum NohinStatus
        All = 0
        Zan = 1
        Sumi = 2
    End Enum
    ''' <summary>
    ''' Shared WHERE fragment, written by SubMakeJokenSql and read by GetTaisyoDen_LineNo and every
    ''' GetData_* function. Each clause it holds ends in AND, so a reader appends it right after
    ''' WHERE and must follow it with one more condition; every query here closes it with a
    ''' KAISYA_CD test. Its clauses name the aliases B, H and DN, so any query that uses it must
    ''' define all three. Rebuilding it changes the filters of every later read.
    ''' </summary>
    Public m_JokenSql As New StringBuilder


    ''' <summary>
    ''' 受注データの読み込み関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function GetData_Jyu(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder

        Const FUNCTIONNAME As String = "GetData_Jyu"
        ' The return value is preset to -255, so an early Exit Function and a caught exception
        ' both return the error code; only the last step of the Try block sets C_OK.
        GetData_Jyu = -255

        Try

            PO_ErrMsg = ""
            mP_Sql.Length = 0

            mP_Sql.AppendLine("SELECT ")
            ' The Kijun_* aliases give the base line's keys one set of names, whatever the base
            ' type. Only Htu, Uri and Sir add key columns here and a base table in FROM, so the
            ' query is complete only for those three bases.
            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Htu
                    mP_Sql.AppendLine(" B.HDATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" B.HTU_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.HMEI_SEQ AS Kijun_MEI_SEQ,  ")
                Case TaisyoSyu.Uri, TaisyoSyu.Sir
                    mP_Sql.AppendLine(" B.DATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" H.DEN_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.MEI_SEQ AS Kijun_MEI_SEQ,  ")
            End Select
            mP_Sql.AppendLine(" B.LINE_NO AS Kijun_LINE_NO,  ")

            ' DEN_BNR_CD is a fixed literal for each reader ('4' here). Every reader returns the
            ' same column names, so this value is what tells rows of the JYU table apart from
            ' those of the other readers' tables.
            mP_Sql.AppendLine(" '4' AS DEN_BNR_CD, ")
            ' The Relay_* columns come from the linked order line JYU_B and its header JYU_H, both
            ' reached by LEFT JOIN. A base line with no linked order is still returned, and ISNULL
            ' turns the missing values into 0 or ''. Example: a sales line whose JDATA_NO matches
            ' no order line gives Relay_DEN_NO 0 and Relay_HIN_NM1 ''.
            mP_Sql.AppendLine(" ISNULL(JYU_H.JDATA_NO, 0) AS Relay_DATA_NO, ")
            mP_Sql.AppendLine(" ISNULL(JYU_H.JYU_NO, 0) AS Relay_DEN_NO, ")
            mP_Sql.AppendLine(" ISNULL(JYU_B.LINE_NO, 0) AS Relay_LINE_NO, ")
            mP_Sql.AppendLine(" ISNULL(JYU_H.DEN_YMD, '') AS Relay_DEN_YMD, ")
            mP_Sql.AppendLine(" ISNULL(R_TK.TOKSK_RM, '') AS Relay_TOKSIR_RM, ")
            mP_Sql.AppendLine(" ISNULL(JYU_B.HIN_NM1, '') AS Relay_HIN_NM1, ")
            mP_Sql.AppendLine(" ISNULL(JYU_B.TANKA,0) AS Relay_TANKA, ")
            mP_Sql.AppendLine(" ISNULL(JYU_B.KIN,0) AS Relay_KIN, ")
            mP_Sql.AppendLine(" ISNULL(JYU_B.SUNPOU_1, 0) AS SUNPOU_1, ")
            mP_Sql.AppendLine(" ISNULL(JYU_B.SUNPOU_2, 0) AS SUNPOU_2, ")
            mP_Sql.AppendLine(" ISNULL(JYU_B.SUNPOU_3, 0) AS SUNPOU_3, ")
            mP_Sql.AppendLine(" ISNULL(JYU_B.SUNPOU_4, 0) AS SUNPOU_4, ")
            mP_Sql.AppendLine(" ISNULL(JYU_B.KIKAKU, '') AS KIKAKU, ")
            ' No lot number is read on the order side, so Relay_LOT_NO is always empty in the JYU
            ' table.
            mP_Sql.AppendLine(" '' AS Relay_LOT_NO, ")
            ' These two flags describe the linked line's item (R_HN) and its KEIJOU row, not the
            ' base line's item HN. They fall back to 0 when no linked line exists.
            mP_Sql.AppendLine(" ISNULL(R_HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
            mP_Sql.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL, ")
            ' This is the last select item, so it has no trailing comma before FROM.
            mP_Sql.AppendLine(" ISNULL(JYU_B.SUR,0) AS Relay_SUR ")
            mP_Sql.AppendLine("FROM ")

            ' Each base joins its detail table B to its header H, and H to its partner master (SK
            ' or TK), with INNER JOINs. Base lines without a header, or whose partner code has no
            ' master row, are therefore dropped. The order link always uses B.JDATA_NO plus
            ' B.JMEI_SEQ into D07_JYU_BD.
            Select Case m_Joken.Tyohyo

                Case TaisyoSyu.Htu

                    mP_Sql.AppendLine(" D22_HTU_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D21_HTU_HD AS H ON ")
                    ' Every joined table is limited to company gstrKaiCd inside its ON clause. For
                    ' LEFT JOINs this limits the match rather than removing base rows.
                    mP_Sql.AppendLine(" H.HDATA_NO = B.HDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
                    mP_Sql.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
                    ' JYU_H is joined from JYU_B rather than from B, so it matches only when the
                    ' order line itself was found.
                    mP_Sql.AppendLine(" LEFT JOIN D07_JYU_BD AS JYU_B ON ")
                    mP_Sql.AppendLine(" B.JDATA_NO = JYU_B.JDATA_NO AND B.JMEI_SEQ = JYU_B.JMEI_SEQ AND JYU_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D06_JYU_HD AS JYU_H ON ")
                    mP_Sql.AppendLine(" JYU_H.JDATA_NO = JYU_B.JDATA_NO AND JYU_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    ' Relay_TOKSIR_RM is the name of the customer on the linked order header, not
                    ' on the base document.
                    mP_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS R_TK ON ")
                    mP_Sql.AppendLine(" R_TK.TOKSK_CD = JYU_H.TOKSK_CD AND R_TK.KAISYA_CD = '" & gstrKaiCd & "' ")

                Case TaisyoSyu.Uri

                    mP_Sql.AppendLine(" D12_URI_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D11_URI_HD AS H ON ")
                    mP_Sql.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
                    mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D07_JYU_BD AS JYU_B ON ")
                    mP_Sql.AppendLine(" B.JDATA_NO = JYU_B.JDATA_NO AND B.JMEI_SEQ = JYU_B.JMEI_SEQ AND JYU_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D06_JYU_HD AS JYU_H ON ")
                    mP_Sql.AppendLine(" JYU_H.JDATA_NO = JYU_B.JDATA_NO AND JYU_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS R_TK ON ")
                    mP_Sql.AppendLine(" R_TK.TOKSK_CD = JYU_H.TOKSK_CD AND R_TK.KAISYA_CD = '" & gstrKaiCd & "' ")

                Case TaisyoSyu.Sir

                    mP_Sql.AppendLine(" D32_SIR_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D31_SIR_HD AS H ON ")
                    mP_Sql.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
                    mP_Sql.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D07_JYU_BD AS JYU_B ON ")
                    mP_Sql.AppendLine(" B.JDATA_NO = JYU_B.JDATA_NO AND B.JMEI_SEQ = JYU_B.JMEI_SEQ AND JYU_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D06_JYU_HD AS JYU_H ON ")
                    mP_Sql.AppendLine(" JYU_H.JDATA_NO = JYU_B.JDATA_NO AND JYU_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS R_TK ON ")
                    mP_Sql.AppendLine(" R_TK.TOKSK_CD = JYU_H.TOKSK_CD AND R_TK.KAISYA_CD = '" & gstrKaiCd & "' ")

            End Select

            ' HN and DN are INNER JOINs on the base line, so base lines whose item code or
            ' DENKU_CD has no master row are excluded. R_HN and M12 are LEFT JOINs on the linked
            ' line and only supply the two flags.
            mP_Sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            mP_Sql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M52_HIN AS R_HN ON ")
            mP_Sql.AppendLine(" R_HN.HIN_CD = JYU_B.HIN_CD AND R_HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            mP_Sql.AppendLine(" M12.KEIJOU_CD = R_HN.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")

            ' DN must be present because m_JokenSql filters on DN.ZEIDEN_FL.
            mP_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            mP_Sql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' m_JokenSql must already have been built for the current Tyohyo. Its trailing AND is
            ' completed by the company condition on the next line.
            mP_Sql.AppendLine("WHERE ")
            mP_Sql.Append(m_JokenSql)
            With m_Joken
                mP_Sql.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")
            End With

            ' Rows are sorted by base number, then data number, then line number, so the lines of
            ' one base document stay together in line order.
            Select Case m_Joken.Tyohyo

                Case TaisyoSyu.Htu
                    mP_Sql.AppendLine(" ORDER BY H.HTU_NO ASC, B.HDATA_NO ASC, B.LINE_NO ASC ")

                Case TaisyoSyu.Uri, TaisyoSyu.Sir
                    mP_Sql.AppendLine(" ORDER BY H.DEN_NO ASC, B.DATA_NO ASC, B.LINE_NO ASC ")

            End Select


            ' The rows go into the table named JYU in PO_ds. If ExecuteAdapter returns a negative
            ' value, the message is set and the function leaves with -255.
            If gcnnMain.ExecuteAdapter(mP_Sql.ToString(), PO_ds, "JYU") < 0 Then
                PO_ErrMsg = "受注データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_Jyu = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            ' GetFrame(0) is this function's own frame. The message is therefore the exception
            ' text followed by the module's type name and the function name, and the return value
            ' stays -255.
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 売上データの読み込み関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function GetData_Uri(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder

        Const FUNCTIONNAME As String = "GetData_Uri"
        ' As in GetData_Jyu, only a completed read replaces this -255.
        GetData_Uri = -255

        Try

            PO_ErrMsg = ""
            mP_Sql.Length = 0

            mP_Sql.AppendLine("SELECT ")
            ' Only Jyu and Sir bases are handled. Any other Tyohyo adds no key columns here and no
            ' base table below, so the query is complete only for those two bases.
            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" B.JDATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" B.JYU_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.JMEI_SEQ AS Kijun_MEI_SEQ,  ")
                Case TaisyoSyu.Sir
                    mP_Sql.AppendLine(" B.DATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" H.DEN_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.MEI_SEQ AS Kijun_MEI_SEQ,  ")
            End Select
            mP_Sql.AppendLine(" B.LINE_NO AS Kijun_LINE_NO,  ")

            ' '5' tags the rows of the URI table.
            mP_Sql.AppendLine(" '5' AS DEN_BNR_CD, ")
            ' The Relay_* columns read the linked sales line URI_B and its header URI_H. Unmatched
            ' base lines keep their row with ISNULL defaults, for example Relay_DATA_NO 0 and
            ' Relay_DEN_YMD ''.
            mP_Sql.AppendLine(" ISNULL(URI_H.DATA_NO, 0) AS Relay_DATA_NO, ")
            mP_Sql.AppendLine(" ISNULL(URI_H.DEN_NO, 0) AS Relay_DEN_NO, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.LINE_NO, 0) AS Relay_LINE_NO, ")
            mP_Sql.AppendLine(" ISNULL(URI_H.DEN_YMD, '') AS Relay_DEN_YMD, ")
            mP_Sql.AppendLine(" ISNULL(R_TK.TOKSK_RM, '') AS Relay_TOKSIR_RM, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.HIN_NM1, '') AS Relay_HIN_NM1, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.TANKA,0) AS Relay_TANKA, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.KIN,0) AS Relay_KIN, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.SUNPOU_1, 0) AS SUNPOU_1, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.SUNPOU_2, 0) AS SUNPOU_2, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.SUNPOU_3, 0) AS SUNPOU_3, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.SUNPOU_4, 0) AS SUNPOU_4, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.KIKAKU, '') AS KIKAKU, ")
            ' Unlike the order reader, this reader takes the lot number from the linked sales
            ' line.
            mP_Sql.AppendLine(" ISNULL(URI_B.LOT_NO, '') AS Relay_LOT_NO, ")
            mP_Sql.AppendLine(" ISNULL(R_HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
            mP_Sql.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL, ")
            mP_Sql.AppendLine(" ISNULL(URI_B.SUR,0) AS Relay_SUR ")
            mP_Sql.AppendLine("FROM ")

            Select Case m_Joken.Tyohyo

                ' For an order base, sales lines are found through the order keys JDATA_NO and
                ' JMEI_SEQ that they carry. If several sales lines carry the same keys, the base
                ' line appears once per match.
                Case TaisyoSyu.Jyu

                    mP_Sql.AppendLine(" D07_JYU_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
                    mP_Sql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
                    mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")

                    mP_Sql.AppendLine(" LEFT JOIN D12_URI_BD AS URI_B ON ")
                    mP_Sql.AppendLine(" B.JDATA_NO = URI_B.JDATA_NO AND B.JMEI_SEQ = URI_B.JMEI_SEQ AND URI_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D11_URI_HD AS URI_H ON ")
                    mP_Sql.AppendLine("URI_H.DATA_NO = URI_B.DATA_NO AND URI_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS R_TK ON ")
                    mP_Sql.AppendLine(" R_TK.TOKSK_CD = URI_H.TOKSK_CD AND R_TK.KAISYA_CD = '" & gstrKaiCd & "' ")

                ' For a purchase base the link runs the other way: the purchase line's UDATA_NO
                ' and UMEI_SEQ point at the sales line's DATA_NO and MEI_SEQ.
                Case TaisyoSyu.Sir

                    mP_Sql.AppendLine(" D32_SIR_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D31_SIR_HD AS H ON ")
                    mP_Sql.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
                    mP_Sql.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                    mP_Sql.AppendLine(" LEFT JOIN D12_URI_BD AS URI_B ON ")
                    mP_Sql.AppendLine(" B.UDATA_NO = URI_B.DATA_NO AND B.UMEI_SEQ = URI_B.MEI_SEQ AND URI_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D11_URI_HD AS URI_H ON ")
                    mP_Sql.AppendLine("URI_H.DATA_NO = URI_B.DATA_NO AND URI_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS R_TK ON ")
                    mP_Sql.AppendLine(" R_TK.TOKSK_CD = URI_H.TOKSK_CD AND R_TK.KAISYA_CD = '" & gstrKaiCd & "' ")

            End Select

            ' R_HN is keyed on URI_B.HIN_CD, so the two flags describe the sold item; HN and DN
            ' still filter on the base line.
            mP_Sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            mP_Sql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M52_HIN AS R_HN ON ")
            mP_Sql.AppendLine(" R_HN.HIN_CD = URI_B.HIN_CD AND R_HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            mP_Sql.AppendLine(" M12.KEIJOU_CD = R_HN.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")


            mP_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            mP_Sql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine("WHERE ")
            ' The shared fragment is appended unchanged. The company condition that follows closes
            ' its last AND.
            mP_Sql.Append(m_JokenSql)
            With m_Joken
                mP_Sql.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")

                ' The sort is chosen inside the With block here; the ORDER BY text comes out the
                ' same either way. It follows the base type: order number or purchase document
                ' number first.
                Select Case .Tyohyo

                    Case TaisyoSyu.Jyu
                        mP_Sql.AppendLine(" ORDER BY B.JYU_NO ASC, B.JDATA_NO ASC, B.LINE_NO ASC ")

                    Case TaisyoSyu.Sir
                        mP_Sql.AppendLine(" ORDER BY H.DEN_NO ASC, B.DATA_NO ASC, B.LINE_NO ASC ")

                End Select
            End With

            ' On success the rows are in the table named URI. A negative ExecuteAdapter result
            ' leaves the return at -255 with a message.
            If gcnnMain.ExecuteAdapter(mP_Sql.ToString(), PO_ds, "URI") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_Uri = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 発注データの読み込み関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function GetData_Htu(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder

        Const FUNCTIONNAME As String = "GetData_Htu"
        ' Stays -255 unless the read completes.
        GetData_Htu = -255

        Try

            PO_ErrMsg = ""
            mP_Sql.Length = 0

            mP_Sql.AppendLine("SELECT ")
            ' Only Jyu and Sir bases are handled; for any other Tyohyo the SELECT and FROM are
            ' left incomplete.
            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" B.JDATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" B.JYU_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.JMEI_SEQ AS Kijun_MEI_SEQ,  ")
                Case TaisyoSyu.Sir
                    mP_Sql.AppendLine(" B.DATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" H.DEN_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.MEI_SEQ AS Kijun_MEI_SEQ,  ")
            End Select
            mP_Sql.AppendLine(" B.LINE_NO AS Kijun_LINE_NO,  ")

            ' '0' tags the rows of the HTU table.
            mP_Sql.AppendLine(" '0' AS DEN_BNR_CD, ")
            ' The Relay_* columns come from the linked purchase order line HTU_B and its header
            ' HTU_H. The partner name comes from the supplier master R_SK, found through
            ' HTU_H.SIRSK_CD.
            mP_Sql.AppendLine(" ISNULL(HTU_H.HDATA_NO, 0) AS Relay_DATA_NO, ")
            mP_Sql.AppendLine(" ISNULL(HTU_H.HTU_NO, 0) AS Relay_DEN_NO, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.LINE_NO, '') AS Relay_LINE_NO, ")
            mP_Sql.AppendLine(" ISNULL(HTU_H.DEN_YMD, '') AS Relay_DEN_YMD, ")
            mP_Sql.AppendLine(" ISNULL(R_SK.SIRSK_RM, '') AS Relay_TOKSIR_RM, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.HIN_NM1, '') AS Relay_HIN_NM1, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.TANKA,0) AS Relay_TANKA, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.KIN,0) AS Relay_KIN, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.SUNPOU_1, 0) AS SUNPOU_1, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.SUNPOU_2, 0) AS SUNPOU_2, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.SUNPOU_3, 0) AS SUNPOU_3, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.SUNPOU_4, 0) AS SUNPOU_4, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.KIKAKU, '') AS KIKAKU, ")
            mP_Sql.AppendLine(" '' AS Relay_LOT_NO, ")
            mP_Sql.AppendLine(" ISNULL(R_HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
            mP_Sql.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL, ")
            mP_Sql.AppendLine(" ISNULL(HTU_B.SUR, 0) AS Relay_SUR ")
            mP_Sql.AppendLine("FROM ")

            Select Case m_Joken.Tyohyo

                ' For an order base, purchase order lines are matched through the order keys they
                ' carry. If several purchase order lines carry the same JDATA_NO and JMEI_SEQ, the
                ' base line appears once for each of them.
                Case TaisyoSyu.Jyu

                    mP_Sql.AppendLine(" D07_JYU_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
                    mP_Sql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")

                    mP_Sql.AppendLine(" LEFT JOIN D22_HTU_BD AS HTU_B ON ")
                    mP_Sql.AppendLine(" HTU_B.JDATA_NO = B.JDATA_NO AND HTU_B.JMEI_SEQ = B.JMEI_SEQ AND HTU_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D21_HTU_HD AS HTU_H ON ")
                    mP_Sql.AppendLine(" HTU_H.HDATA_NO = HTU_B.HDATA_NO AND HTU_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M42_SIRSK AS R_SK ON ")
                    mP_Sql.AppendLine(" R_SK.SIRSK_CD = HTU_H.SIRSK_CD AND R_SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                    ' This INNER JOIN references only H, so even though it comes after the LEFT
                    ' JOINs it drops only base lines whose customer has no master row.
                    mP_Sql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
                    mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")

                ' For a purchase base, the purchase line's HDATA_NO and HMEI_SEQ point at the
                ' purchase order line.
                Case TaisyoSyu.Sir

                    mP_Sql.AppendLine(" D32_SIR_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D31_SIR_HD AS H ON ")
                    mP_Sql.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")

                    mP_Sql.AppendLine(" LEFT JOIN D22_HTU_BD AS HTU_B ON ")
                    mP_Sql.AppendLine(" HTU_B.HDATA_NO = B.HDATA_NO AND HTU_B.HMEI_SEQ = B.HMEI_SEQ AND HTU_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D21_HTU_HD AS HTU_H ON ")
                    mP_Sql.AppendLine(" HTU_H.HDATA_NO = HTU_B.HDATA_NO AND HTU_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M42_SIRSK AS R_SK ON ")
                    mP_Sql.AppendLine(" R_SK.SIRSK_CD = HTU_H.SIRSK_CD AND R_SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                    ' The base supplier master is joined last. It references only H, so the
                    ' earlier LEFT JOIN rows are kept.
                    mP_Sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
                    mP_Sql.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")

            End Select

            mP_Sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            mP_Sql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M52_HIN AS R_HN ON ")
            mP_Sql.AppendLine(" R_HN.HIN_CD = HTU_B.HIN_CD AND R_HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            mP_Sql.AppendLine(" M12.KEIJOU_CD = R_HN.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")

            mP_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            mP_Sql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine("WHERE ")
            mP_Sql.Append(m_JokenSql)
            With m_Joken
                mP_Sql.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")
            End With

            Select Case m_Joken.Tyohyo

                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" ORDER BY " & " B.JYU_NO ASC, B.JDATA_NO ASC, HTU_H.HTU_NO ASC , B.LINE_NO ASC ")

                Case TaisyoSyu.Sir
                    mP_Sql.AppendLine(" ORDER BY " & " H.DEN_NO ASC, B.DATA_NO ASC, HTU_H.HTU_NO ASC , B.LINE_NO ASC ")

            End Select

            ' On success the rows are in the table named HTU.
            If gcnnMain.ExecuteAdapter(mP_Sql.ToString(), PO_ds, "HTU") < 0 Then
                PO_ErrMsg = "発注データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_Htu = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 仕入データの読み込み関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function GetData_Sir(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder

        Const FUNCTIONNAME As String = "GetData_Sir"
        ' Stays -255 unless the read completes.
        GetData_Sir = -255

        Try

            PO_ErrMsg = ""
            mP_Sql.Length = 0

            mP_Sql.AppendLine("SELECT ")
            ' This reader handles every base except Sir, so it has three key branches instead of
            ' two.
            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" B.JDATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" B.JYU_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.JMEI_SEQ  AS Kijun_MEI_SEQ,  ")
                Case TaisyoSyu.Uri
                    mP_Sql.AppendLine(" B.DATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" H.DEN_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.MEI_SEQ AS Kijun_MEI_SEQ,  ")
                Case TaisyoSyu.Htu
                    mP_Sql.AppendLine(" B.HDATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" B.HTU_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.HMEI_SEQ AS Kijun_MEI_SEQ,  ")
            End Select
            mP_Sql.AppendLine(" B.LINE_NO AS Kijun_LINE_NO,  ")

            ' '1' tags the rows of the SIR table.
            mP_Sql.AppendLine(" '1' AS DEN_BNR_CD, ")
            ' The Relay_* columns come from the linked purchase line SIR_B and header SIR_H. The
            ' partner name is the supplier on SIR_H, read through R_SK.
            mP_Sql.AppendLine(" ISNULL(SIR_H.DATA_NO, 0) AS Relay_DATA_NO, ")
            mP_Sql.AppendLine(" ISNULL(SIR_H.DEN_NO, 0) AS Relay_DEN_NO, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.LINE_NO, '') AS Relay_LINE_NO, ")
            mP_Sql.AppendLine(" ISNULL(SIR_H.DEN_YMD, '') AS Relay_DEN_YMD, ")
            mP_Sql.AppendLine(" ISNULL(R_SK.SIRSK_RM, '') AS Relay_TOKSIR_RM, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.HIN_NM1, '') AS Relay_HIN_NM1, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.TANKA,0) AS Relay_TANKA, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.KIN,0) AS Relay_KIN, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.SUNPOU_1, 0) AS SUNPOU_1, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.SUNPOU_2, 0) AS SUNPOU_2, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.SUNPOU_3, 0) AS SUNPOU_3, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.SUNPOU_4, 0) AS SUNPOU_4, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.KIKAKU, '') AS KIKAKU, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.LOT_NO, '') AS Relay_LOT_NO, ")
            mP_Sql.AppendLine(" ISNULL(R_HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
            mP_Sql.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL, ")
            mP_Sql.AppendLine(" ISNULL(SIR_B.SUR, 0) AS Relay_SUR ")
            mP_Sql.AppendLine("FROM ")

            ' Here the base tables come first, then HN and DN, then the base-specific relay joins.
            ' R_HN must stay after that second Select Case because it references SIR_B.
            Select Case m_Joken.Tyohyo

                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" D07_JYU_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
                    mP_Sql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                Case TaisyoSyu.Uri
                    mP_Sql.AppendLine(" D12_URI_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D11_URI_HD AS H ON ")
                    mP_Sql.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                Case TaisyoSyu.Htu
                    mP_Sql.AppendLine(" D22_HTU_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D21_HTU_HD AS H ON ")
                    mP_Sql.AppendLine(" H.HDATA_NO = B.HDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")

            End Select

            mP_Sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            mP_Sql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            mP_Sql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            Select Case m_Joken.Tyohyo

                Case TaisyoSyu.Jyu
                    ' For an order base, purchase lines are matched through the order keys
                    ' JDATA_NO and JMEI_SEQ they carry.
                    mP_Sql.AppendLine(" LEFT JOIN D32_SIR_BD AS SIR_B ON ")
                    mP_Sql.AppendLine(" SIR_B.JDATA_NO = B.JDATA_NO AND SIR_B.JMEI_SEQ = B.JMEI_SEQ AND SIR_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D31_SIR_HD AS SIR_H ON ")
                    mP_Sql.AppendLine(" SIR_H.DATA_NO = SIR_B.DATA_NO AND SIR_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M42_SIRSK AS R_SK ON ")
                    mP_Sql.AppendLine(" R_SK.SIRSK_CD = SIR_H.SIRSK_CD AND R_SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                    ' The customer master for an order base is joined after the relay joins. It
                    ' references only H, so the LEFT JOIN rows are not affected.
                    mP_Sql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
                    mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")

                Case TaisyoSyu.Uri
                    ' For a sales base, the purchase line's UDATA_NO and UMEI_SEQ point at the
                    ' sales line's DATA_NO and MEI_SEQ.
                    mP_Sql.AppendLine(" LEFT JOIN D32_SIR_BD AS SIR_B ON ")
                    mP_Sql.AppendLine(" SIR_B.UDATA_NO = B.DATA_NO AND SIR_B.UMEI_SEQ = B.MEI_SEQ AND SIR_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D31_SIR_HD AS SIR_H ON ")
                    mP_Sql.AppendLine(" SIR_H.DATA_NO = SIR_B.DATA_NO AND SIR_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M42_SIRSK AS R_SK ON ")
                    mP_Sql.AppendLine(" R_SK.SIRSK_CD = SIR_H.SIRSK_CD AND R_SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                    mP_Sql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
                    mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")

                Case TaisyoSyu.Htu
                    ' For a purchase order base, the purchase line's HDATA_NO and HMEI_SEQ point
                    ' at the purchase order line.
                    mP_Sql.AppendLine(" LEFT JOIN D32_SIR_BD AS SIR_B ON ")
                    mP_Sql.AppendLine(" SIR_B.HDATA_NO = B.HDATA_NO AND SIR_B.HMEI_SEQ = B.HMEI_SEQ AND SIR_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D31_SIR_HD AS SIR_H ON ")
                    mP_Sql.AppendLine(" SIR_H.DATA_NO = SIR_B.DATA_NO AND SIR_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M42_SIRSK AS R_SK ON ")
                    mP_Sql.AppendLine(" R_SK.SIRSK_CD = SIR_H.SIRSK_CD AND R_SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                    ' A purchase order base is joined to the supplier master, not the customer
                    ' master, because its header has SIRSK_CD.
                    mP_Sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
                    mP_Sql.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")

            End Select

            ' This join must follow the relay joins above, because it reads SIR_B.HIN_CD.
            mP_Sql.AppendLine(" LEFT JOIN M52_HIN AS R_HN ON ")
            mP_Sql.AppendLine(" R_HN.HIN_CD = SIR_B.HIN_CD AND R_HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            mP_Sql.AppendLine(" M12.KEIJOU_CD = R_HN.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")

            mP_Sql.AppendLine("WHERE ")
            mP_Sql.Append(m_JokenSql)
            With m_Joken
                mP_Sql.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")
            End With

            Select Case m_Joken.Tyohyo

                Case TaisyoSyu.Jyu
                    ' SIR_H.DEN_NO sorts before B.LINE_NO, so within a base data number the rows
                    ' are grouped by linked purchase number. The sort columns for each base match
                    ' that base's own key columns.
                    mP_Sql.AppendLine(" ORDER BY " & " B.JYU_NO ASC, B.JDATA_NO ASC, SIR_H.DEN_NO ASC , B.LINE_NO ASC ")

                Case TaisyoSyu.Uri
                    mP_Sql.AppendLine(" ORDER BY " & " H.DEN_NO ASC, B.DATA_NO ASC, SIR_H.DEN_NO ASC , B.LINE_NO ASC ")

                Case TaisyoSyu.Htu
                    mP_Sql.AppendLine(" ORDER BY " & " B.HTU_NO ASC, B.HDATA_NO ASC, SIR_H.DEN_NO ASC , B.LINE_NO ASC ")

            End Select

            ' On success the rows are in the table named SIR.
            If gcnnMain.ExecuteAdapter(mP_Sql.ToString(), PO_ds, "SIR") < 0 Then
                PO_ErrMsg = "仕入データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_Sir = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 入出庫（出庫）データの読み込み関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function GetData_Syukko(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder

        Const FUNCTIONNAME As String = "GetData_Syukko"
        ' Stays -255 unless the read completes.
        GetData_Syukko = -255

        Try

            PO_ErrMsg = ""
            mP_Sql.Length = 0

            ' The base is always the order tables, whatever Tyohyo is. The Kijun columns are
            ' therefore fixed to the order keys, and there is no Select Case.
            mP_Sql.AppendLine("SELECT ")
            mP_Sql.AppendLine(" B.JDATA_NO AS Kijun_DATA_NO, ")
            mP_Sql.AppendLine(" B.JYU_NO AS Kijun_DEN_NO, ")
            mP_Sql.AppendLine(" B.JMEI_SEQ AS Kijun_MEI_SEQ,  ")
            mP_Sql.AppendLine(" B.LINE_NO AS Kijun_LINE_NO,  ")

            ' '7' tags the rows of the SYUKKO table.
            mP_Sql.AppendLine(" '7' AS DEN_BNR_CD, ")
            mP_Sql.AppendLine(" ISNULL(NSK_H.DATA_NO, 0) AS Relay_DATA_NO, ")
            mP_Sql.AppendLine(" ISNULL(NSK_H.DEN_NO, 0) AS Relay_DEN_NO, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.LINE_NO, '') AS Relay_LINE_NO, ")
            mP_Sql.AppendLine(" ISNULL(NSK_H.DEN_YMD, '') AS Relay_DEN_YMD, ")
            ' The partner name column holds the name of the warehouse given by NSK_H.SYUSOUKO_CD,
            ' not a customer or supplier.
            mP_Sql.AppendLine(" ISNULL(SOU.SOUKO_RM, '') AS Relay_TOKSIR_RM, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.HIN_NM1, '') AS Relay_HIN_NM1, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.TANKA,0) AS Relay_TANKA, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.KIN,0) AS Relay_KIN, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.SUNPOU_1, 0) AS SUNPOU_1, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.SUNPOU_2, 0) AS SUNPOU_2, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.SUNPOU_3, 0) AS SUNPOU_3, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.SUNPOU_4, 0) AS SUNPOU_4, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.KIKAKU, '') AS KIKAKU, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.LOT_NO, '') AS Relay_LOT_NO, ")
            mP_Sql.AppendLine(" ISNULL(R_HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
            mP_Sql.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL, ")
            mP_Sql.AppendLine(" ISNULL(NSK_B.SUR, 0) AS Relay_SUR ")

            mP_Sql.AppendLine("FROM ")

            ' The base tables, HN, DN and the customer master are all INNER JOINs. Only order
            ' lines with a header, an item, a DENKU row and a known customer remain.
            mP_Sql.AppendLine(" D07_JYU_BD AS B ")
            mP_Sql.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
            mP_Sql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            mP_Sql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            mP_Sql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Stock lines link to order lines by JDATA_NO and JMEI_SEQ. A base line repeats once
            ' for each matching stock line and appears once with defaults if there is none.
            mP_Sql.AppendLine(" LEFT JOIN D42_NYUSYU_BD AS NSK_B ON ")
            mP_Sql.AppendLine(" NSK_B.JDATA_NO = B.JDATA_NO AND NSK_B.JMEI_SEQ = B.JMEI_SEQ AND NSK_B.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN D41_NYUSYU_HD AS NSK_H ON ")
            mP_Sql.AppendLine(" NSK_H.DATA_NO = NSK_B.DATA_NO AND NSK_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
            ' SOU must follow NSK_H, which supplies its warehouse code.
            mP_Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SOU ON ")
            mP_Sql.AppendLine(" SOU.SOUKO_CD = NSK_H.SYUSOUKO_CD AND SOU.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' R_HN reads NSK_B.HIN_CD, so the flags describe the item on the stock line.
            mP_Sql.AppendLine(" LEFT JOIN M52_HIN AS R_HN ON ")
            mP_Sql.AppendLine(" R_HN.HIN_CD = NSK_B.HIN_CD AND R_HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            mP_Sql.AppendLine(" M12.KEIJOU_CD = R_HN.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")

            mP_Sql.AppendLine("WHERE ")
            mP_Sql.Append(m_JokenSql)
            With m_Joken
                mP_Sql.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")
            End With


            ' NSK_H.DEN_NO sorts ahead of the base line number, so within an order the rows are
            ' grouped by stock document number.
            mP_Sql.AppendLine(" ORDER BY " & " B.JYU_NO ASC, B.JDATA_NO ASC, NSK_H.DEN_NO ASC , B.LINE_NO ASC ")

            ' On success the rows are in the table named SYUKKO.
            If gcnnMain.ExecuteAdapter(mP_Sql.ToString(), PO_ds, "SYUKKO") < 0 Then
                PO_ErrMsg = "入出庫データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_Syukko = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 生産データの読み込み関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function GetData_Prd(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder

        Const FUNCTIONNAME As String = "GetData_Prd"
        ' Stays -255 unless the read completes.
        GetData_Prd = -255

        Try

            PO_ErrMsg = ""
            mP_Sql.Length = 0

            mP_Sql.AppendLine("SELECT ")
            ' Only an order base is handled; for any other Tyohyo the SELECT and FROM are left
            ' incomplete.
            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" B.JDATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" B.JYU_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.JMEI_SEQ AS Kijun_MEI_SEQ,  ")
            End Select
            mP_Sql.AppendLine(" B.LINE_NO AS Kijun_LINE_NO,  ")

            ' 'A' tags the rows of the PRD table.
            mP_Sql.AppendLine(" 'A' AS DEN_BNR_CD, ")
            mP_Sql.AppendLine(" ISNULL(PRD_H.DATA_NO, 0) AS Relay_DATA_NO, ")
            mP_Sql.AppendLine(" ISNULL(PRD_H.DEN_NO, 0) AS Relay_DEN_NO, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.LINE_NO, '') AS Relay_LINE_NO, ")
            mP_Sql.AppendLine(" ISNULL(PRD_H.DEN_YMD, '') AS Relay_DEN_YMD, ")
            mP_Sql.AppendLine(" " & " ISNULL(SOU.SOUKO_RM, '') AS Relay_TOKSIR_RM, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.HIN_NM1, '') AS Relay_HIN_NM1, ")
            ' Price, amount and sizes come from the K_-prefixed columns of PRD_B, and K_INSU is
            ' exported as Relay_SUR.
            mP_Sql.AppendLine(" ISNULL(PRD_B.K_TANKA,0) AS Relay_TANKA, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.K_KIN,0) AS Relay_KIN, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.K_SUNPOU_1, 0) AS SUNPOU_1, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.K_SUNPOU_2, 0) AS SUNPOU_2, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.K_SUNPOU_3, 0) AS SUNPOU_3, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.K_SUNPOU_4, 0) AS SUNPOU_4, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.KIKAKU, '') AS KIKAKU, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.LOT_NO, '') AS Relay_LOT_NO, ")
            mP_Sql.AppendLine(" ISNULL(R_HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
            mP_Sql.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL, ")
            mP_Sql.AppendLine(" ISNULL(PRD_B.K_INSU, 0) AS Relay_SUR ")

            mP_Sql.AppendLine("FROM ")

            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" D07_JYU_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
                    mP_Sql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                    ' PRD_H links to the order line directly through JDATA_NO and JMEI_SEQ, and
                    ' PRD_B hangs off PRD_H by DATA_NO alone. Every detail of a matching
                    ' production header is returned against that order line. Example: one matching
                    ' header with three detail rows gives three rows for the order line.
                    mP_Sql.AppendLine(" LEFT JOIN D61_PRD_HD AS PRD_H ON ")
                    mP_Sql.AppendLine(" PRD_H.JDATA_NO = B.JDATA_NO AND　PRD_H.JMEI_SEQ = B.JMEI_SEQ AND PRD_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D62_PRD_BD AS PRD_B ON ")
                    mP_Sql.AppendLine(" PRD_B.DATA_NO = PRD_H.DATA_NO " & " AND PRD_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
                    mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            End Select


            ' SOU must come after the Select Case because it references PRD_H. Its warehouse name
            ' fills Relay_TOKSIR_RM.
            mP_Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SOU ON ")
            mP_Sql.AppendLine(" SOU.SOUKO_CD = PRD_H.SOUKO_CD AND SOU.KAISYA_CD =" & " '" & gstrKaiCd & "' ")


            mP_Sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            mP_Sql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            mP_Sql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' R_HN reads PRD_B.HIN_CD, so the flags describe the produced item rather than the
            ' order item.
            mP_Sql.AppendLine(" LEFT JOIN M52_HIN AS R_HN ON ")
            mP_Sql.AppendLine(" R_HN.HIN_CD = PRD_B.HIN_CD AND R_HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            mP_Sql.AppendLine(" M12.KEIJOU_CD = R_HN.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")

            mP_Sql.AppendLine("WHERE ")
            mP_Sql.Append(m_JokenSql)
            With m_Joken
                mP_Sql.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")

                Select Case .Tyohyo

                    Case TaisyoSyu.Jyu
                        ' PRD_H.DEN_NO sorts ahead of the base line number, so within an order the
                        ' rows are grouped by production document number.
                        mP_Sql.AppendLine(" ORDER BY " & " B.JYU_NO ASC, B.JDATA_NO ASC, PRD_H.DEN_NO ASC , B.LINE_NO ASC ")

                    Case TaisyoSyu.Htu
                        mP_Sql.AppendLine(" ORDER BY " & " B.HTU_NO ASC, B.HDATA_NO ASC, PRD_H.DEN_NO ASC , B.LINE_NO ASC ")

                End Select


            End With

            ' On success the rows are in the table named PRD.
            If gcnnMain.ExecuteAdapter(mP_Sql.ToString(), PO_ds, "PRD") < 0 Then
                PO_ErrMsg = "生産データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_Prd = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 切断データの読み込み関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function GetData_Cut(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder

        Const FUNCTIONNAME As String = "GetData_Cut"
        ' Stays -255 unless the read completes.
        GetData_Cut = -255

        Try

            PO_ErrMsg = ""
            mP_Sql.Length = 0

            mP_Sql.AppendLine("SELECT ")
            ' Only an order base is handled; for any other Tyohyo the SELECT and FROM are left
            ' incomplete.
            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" B.JDATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" B.JYU_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.JMEI_SEQ AS Kijun_MEI_SEQ,  ")
            End Select
            mP_Sql.AppendLine(" B.LINE_NO AS Kijun_LINE_NO,  ")

            ' 'D' tags the rows of the CUT table.
            mP_Sql.AppendLine(" 'D' AS DEN_BNR_CD, ")
            ' All relay columns come from the single table D63_CUT, which has no separate header.
            ' GENTANKA and GENKA fill the price and amount, HIN_NM2 is exported as KIKAKU, and
            ' INSU is exported as Relay_SUR.
            mP_Sql.AppendLine(" ISNULL(CUT.DATA_NO, 0) AS Relay_DATA_NO, ")
            mP_Sql.AppendLine(" ISNULL(CUT.DEN_NO, 0) AS Relay_DEN_NO, ")
            mP_Sql.AppendLine(" ISNULL(CUT.LINE_NO, '') AS Relay_LINE_NO, ")
            mP_Sql.AppendLine(" ISNULL(CUT.DEN_YMD, '') AS Relay_DEN_YMD, ")
            mP_Sql.AppendLine(" ISNULL(SOU.SOUKO_RM, '') AS Relay_TOKSIR_RM, ")
            mP_Sql.AppendLine(" ISNULL(CUT.HIN_NM1, '') AS Relay_HIN_NM1, ")
            mP_Sql.AppendLine(" ISNULL(CUT.GENTANKA,0) AS Relay_TANKA, ")
            mP_Sql.AppendLine(" ISNULL(CUT.GENKA,0) AS Relay_KIN, ")
            mP_Sql.AppendLine(" ISNULL(CUT.SUNPOU_1, 0) AS SUNPOU_1, ")
            mP_Sql.AppendLine(" ISNULL(CUT.SUNPOU_2, 0) AS SUNPOU_2, ")
            mP_Sql.AppendLine(" ISNULL(CUT.SUNPOU_3, 0) AS SUNPOU_3, ")
            mP_Sql.AppendLine(" ISNULL(CUT.SUNPOU_4, 0) AS SUNPOU_4, ")
            mP_Sql.AppendLine(" ISNULL(CUT.HIN_NM2, '') AS KIKAKU, ")
            mP_Sql.AppendLine(" ISNULL(CUT.LOT_NO, '') AS Relay_LOT_NO, ")
            mP_Sql.AppendLine(" ISNULL(R_HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
            mP_Sql.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL, ")
            mP_Sql.AppendLine(" ISNULL(CUT.INSU, 0) AS Relay_SUR ")

            mP_Sql.AppendLine("FROM ")

            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" D07_JYU_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
                    mP_Sql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                    ' Cut rows link to the order line by JDATA_NO and JMEI_SEQ. A base line
                    ' repeats once for each matching cut row.
                    mP_Sql.AppendLine(" LEFT JOIN D63_CUT AS CUT ON ")
                    mP_Sql.AppendLine(" CUT.JDATA_NO = B.JDATA_NO AND CUT.JMEI_SEQ = B.JMEI_SEQ AND CUT.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
                    mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            End Select

            ' SOU references CUT, so it must follow the Select Case that joins CUT.
            mP_Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SOU ON ")
            mP_Sql.AppendLine(" SOU.SOUKO_CD = CUT.SOUKO_CD AND SOU.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            mP_Sql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            mP_Sql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine(" LEFT JOIN M52_HIN AS R_HN ON ")
            mP_Sql.AppendLine(" R_HN.HIN_CD = CUT.HIN_CD AND R_HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            mP_Sql.AppendLine(" M12.KEIJOU_CD = R_HN.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")

            mP_Sql.AppendLine("WHERE ")
            mP_Sql.Append(m_JokenSql)
            With m_Joken
                mP_Sql.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")

                Select Case .Tyohyo

                    Case TaisyoSyu.Jyu
                        ' CUT.DEN_NO sorts ahead of the base line number, so within an order the
                        ' rows are grouped by cut document number.
                        mP_Sql.AppendLine(" ORDER BY B.JYU_NO ASC, B.JDATA_NO ASC, CUT.DEN_NO ASC , B.LINE_NO ASC ")
                End Select
            End With

            ' On success the rows are in the table named CUT.
            If gcnnMain.ExecuteAdapter(mP_Sql.ToString(), PO_ds, "CUT") < 0 Then
                PO_ErrMsg = "切断データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_Cut = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 加工データの読み込み関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function GetData_Kakou(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder

        Const FUNCTIONNAME As String = "GetData_Kakou"
        ' Stays -255 unless the read completes.
        GetData_Kakou = -255

        Try

            PO_ErrMsg = ""
            mP_Sql.Length = 0

            mP_Sql.AppendLine("SELECT ")
            ' Only an order base is handled; for any other Tyohyo the SELECT and FROM are left
            ' incomplete.
            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" B.JDATA_NO AS Kijun_DATA_NO, ")
                    mP_Sql.AppendLine(" B.JYU_NO AS Kijun_DEN_NO, ")
                    mP_Sql.AppendLine(" B.JMEI_SEQ AS Kijun_MEI_SEQ,  ")
            End Select
            mP_Sql.AppendLine(" B.LINE_NO AS Kijun_LINE_NO,  ")

            ' 'K' tags the rows of the KAKOU table.
            mP_Sql.AppendLine(" 'K' AS DEN_BNR_CD, ")
            ' Relay_DATA_NO is read from KAK_B, while the number and date come from KAK_H. Because
            ' KAK_H joins on KAK_B.DATA_NO, the two agree whenever a header is found.
            mP_Sql.AppendLine(" ISNULL(KAK_B.DATA_NO, 0) AS Relay_DATA_NO, ")
            mP_Sql.AppendLine(" ISNULL(KAK_H.DEN_NO, 0) AS Relay_DEN_NO, ")
            mP_Sql.AppendLine(" ISNULL(KAK_B.LINE_NO, '') AS Relay_LINE_NO, ")
            mP_Sql.AppendLine(" ISNULL(KAK_H.DEN_YMD, '') AS Relay_DEN_YMD, ")
            mP_Sql.AppendLine(" ISNULL(SOU.SOUKO_RM, '') AS Relay_TOKSIR_RM, ")
            mP_Sql.AppendLine(" ISNULL(KAK_B.HIN_NM1, '') AS Relay_HIN_NM1, ")
            ' GENTANKA and GENKA fill the price and amount columns, and INSU becomes Relay_SUR, as
            ' in the cut reader.
            mP_Sql.AppendLine(" ISNULL(KAK_B.GENTANKA,0) AS Relay_TANKA, ")
            mP_Sql.AppendLine(" ISNULL(KAK_B.GENKA,0) AS Relay_KIN, ")
            mP_Sql.AppendLine(" ISNULL(KAK_B.SUNPOU_1, 0) AS SUNPOU_1, ")
            mP_Sql.AppendLine(" ISNULL(KAK_B.SUNPOU_2, 0) AS SUNPOU_2, ")
            mP_Sql.AppendLine(" 0 AS SUNPOU_3, ") '加工明細に存在しない。
            mP_Sql.AppendLine(" ISNULL(KAK_B.SUNPOU_4, 0) AS SUNPOU_4, ")
            mP_Sql.AppendLine(" ISNULL(KAK_B.KIKAKU, '') AS KIKAKU, ")
            mP_Sql.AppendLine(" ISNULL(KAK_B.LOT_NO, '') AS Relay_LOT_NO, ")
            mP_Sql.AppendLine(" ISNULL(R_HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
            mP_Sql.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL, ")
            mP_Sql.AppendLine(" ISNULL(KAK_B.INSU, 0) AS Relay_SUR ")

            mP_Sql.AppendLine("FROM ")

            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    mP_Sql.AppendLine(" D07_JYU_BD AS B ")
                    mP_Sql.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
                    mP_Sql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
                    ' Processing lines link to the order line by JDATA_NO and JMEI_SEQ, and their
                    ' header by DATA_NO.
                    mP_Sql.AppendLine(" LEFT JOIN D67_KAKOU_BD AS KAK_B ON ")
                    mP_Sql.AppendLine(" KAK_B.JDATA_NO = B.JDATA_NO AND KAK_B.JMEI_SEQ = B.JMEI_SEQ AND KAK_B.KAISYA_CD = '" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN D65_KAKOU_HD AS KAK_H ON ")
                    mP_Sql.AppendLine(" KAK_H.DATA_NO = KAK_B.DATA_NO AND KAK_H.KAISYA_CD =　'" & gstrKaiCd & "' ")
                    mP_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
                    mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            End Select

            ' The warehouse comes from the processing line's SOUKO_CD, not from its header, and
            ' the join must follow KAK_B.
            mP_Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SOU ON ")
            mP_Sql.AppendLine(" SOU.SOUKO_CD = KAK_B.SOUKO_CD AND SOU.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            mP_Sql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            mP_Sql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            mP_Sql.AppendLine(" LEFT JOIN M52_HIN AS R_HN ON ")
            mP_Sql.AppendLine(" R_HN.HIN_CD = KAK_B.HIN_CD AND R_HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            mP_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            mP_Sql.AppendLine(" M12.KEIJOU_CD = R_HN.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")


            mP_Sql.AppendLine("WHERE ")
            mP_Sql.Append(m_JokenSql)
            With m_Joken
                mP_Sql.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")

                Select Case .Tyohyo

                    Case TaisyoSyu.Jyu
                        ' KAK_H.DEN_NO sorts ahead of the base line number, so within an order the
                        ' rows are grouped by processing document number.
                        mP_Sql.AppendLine(" ORDER BY B.JYU_NO ASC, B.JDATA_NO ASC, KAK_H.DEN_NO ASC , B.LINE_NO ASC ")
                End Select
            End With

            ' On success the rows are in the table named KAKOU.
            If gcnnMain.ExecuteAdapter(mP_Sql.ToString(), PO_ds, "KAKOU") < 0 Then
                PO_ErrMsg = "加工データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_Kakou = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 基準伝票データの読み込み関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function FncMakeKijunDenTbl(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder
        Const FUNCTIONNAME As String = "FncMakeKijunDenTbl"
        FncMakeKijunDenTbl = -255

        Try

            PO_ErrMsg = ""

            ' Sets up the progress bar on m_frmSyori before any query runs.
            m_frmSyori.SetBarValue(2, 0, 0)

            ' The filter fragment is built here first. GetTaisyoDen_LineNo and every GetData_*
            ' function only append m_JokenSql, so this call sets the filters for all of them.
            SubMakeJokenSql(PO_ErrMsg)

            ' If the base-line read fails, its message is left in PO_ErrMsg and -255 is returned.
            If GetTaisyoDen_LineNo(PO_ds, PO_ErrMsg) < 0 Then
                Exit Function
            End If
            ' CountUp advances the progress display. DoEvents lets the form handle a pending
            ' Cancel click before CancelClicked is read. When the user cancels, the TAISYO table
            ' already loaded stays in PO_ds, but the function returns -255 with a cancel message.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            FncMakeKijunDenTbl = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 条件SQLを生成するサブルーチン
    ''' </summary>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    Public Sub SubMakeJokenSql(ByRef PO_ErrMsg As String)
        ' Clears the shared fragment so that conditions from an earlier run don't carry over into
        ' this one.
        m_JokenSql.Length = 0

        ' Every clause appended here ends in AND, and the calling query closes the last one.
        ' Example: a Uri base with DenNoFr "100" and TokskCd set gives, in order, the DENKU
        ' exclusion, the ZEIDEN exclusion, H.DEN_NO >= '100' and H.TOKSK_CD = the code, each
        ' followed by AND.
        With m_Joken
            ' Each base type excludes one fixed DENKU_CD of its own. The literal codes are used as
            ' they stand.
            Select Case .Tyohyo

                Case TaisyoSyu.Uri
                    m_JokenSql.AppendLine(" B.DENKU_CD <> '590' AND ")

                Case TaisyoSyu.Sir
                    m_JokenSql.AppendLine(" B.DENKU_CD <> '190' AND ")

                Case TaisyoSyu.Jyu
                    m_JokenSql.AppendLine(" B.DENKU_CD <> '490' AND ")

                Case TaisyoSyu.Htu
                    m_JokenSql.AppendLine(" B.DENKU_CD <> '090' AND ")

            End Select

            ' This applies to every base: lines whose DENKU row has ZEIDEN_FL equal to
            ' genmZeidenFl.ZeiLine are excluded. Concatenating the enum writes its numeric value
            ' into the SQL.
            m_JokenSql.AppendLine(" DN.ZEIDEN_FL <> " & FKDef.genmZeidenFl.ZeiLine & " AND ")

            ' The number range column depends on the base. Order and purchase order numbers are
            ' read from the detail row B, while sales and purchase numbers are read from the
            ' header H. Trim makes a bound of only spaces count as empty.
            Select Case .Tyohyo

                Case TaisyoSyu.Jyu

                    If .DenNoFr.Trim <> "" Then
                        ' Each bound is passed through Com06_ForSql and wrapped in quotes, and
                        ' both ends are inclusive. Example: DenNoFr "100" with DenNoTo "120" keeps
                        ' numbers from 100 up to and including 120.
                        m_JokenSql.AppendLine(" B.JYU_NO >= '" & Com06_ForSql(.DenNoFr, False) & "' AND ")
                    End If

                    If .DenNoTo.Trim <> "" Then
                        m_JokenSql.AppendLine(" B.JYU_NO <= '" & Com06_ForSql(.DenNoTo, False) & "' AND ")
                    End If

                Case TaisyoSyu.Htu

                    If .DenNoFr.Trim <> "" Then
                        m_JokenSql.AppendLine(" B.HTU_NO >= '" & Com06_ForSql(.DenNoFr, False) & "' AND ")
                    End If

                    If .DenNoTo.Trim <> "" Then
                        m_JokenSql.AppendLine(" B.HTU_NO <= '" & Com06_ForSql(.DenNoTo, False) & "' AND ")
                    End If

                Case TaisyoSyu.Uri

                    If .DenNoFr.Trim <> "" Then
                        m_JokenSql.AppendLine(" H.DEN_NO >= '" & Com06_ForSql(.DenNoFr, False) & "' AND ")
                    End If

                    If .DenNoTo.Trim <> "" Then
                        m_JokenSql.AppendLine(" H.DEN_NO <= '" & Com06_ForSql(.DenNoTo, False) & "' AND ")
                    End If

                Case TaisyoSyu.Sir

                    If .DenNoFr.Trim <> "" Then
                        m_JokenSql.AppendLine(" H.DEN_NO >= '" & Com06_ForSql(.DenNoFr, False) & "' AND ")
                    End If

                    If .DenNoTo.Trim <> "" Then
                        m_JokenSql.AppendLine(" H.DEN_NO <= '" & Com06_ForSql(.DenNoTo, False) & "' AND ")
                    End If

            End Select

            ' The date bounds are inclusive and are not trimmed, unlike the number bounds, so only
            ' an empty string skips them. H.DEN_YMD exists on every base header used here.
            If .DenYmdFr <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD >= '" & Com06_ForSql(.DenYmdFr, False) & "' AND ")
            End If

            If .DenYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD <= '" & Com06_ForSql(.DenYmdTo, False) & "' AND ")
            End If

            ' The partner filter uses the supplier code for purchase order and purchase bases and
            ' the customer code for order and sales bases. The other code field is not read.
            Select Case .Tyohyo
                Case TaisyoSyu.Htu, TaisyoSyu.Sir
                    If .SirskCd <> "" Then
                        m_JokenSql.AppendLine(" H.SIRSK_CD = '" & Com06_ForSql(.SirskCd, False) & "' AND ")
                    End If

                Case TaisyoSyu.Jyu, TaisyoSyu.Uri
                    If .TokskCd <> "" Then
                        m_JokenSql.AppendLine(" H.TOKSK_CD = '" & Com06_ForSql(.TokskCd, False) & "' AND ")
                    End If

            End Select

            ' The item filter is on the base line, so in the GetData_* readers it limits the base
            ' lines, not the linked lines.
            If .HinCd <> "" Then
                m_JokenSql.AppendLine(" B.HIN_CD = '" & Com06_ForSql(.HinCd, False) & "' AND ")
            End If

            ' The office filter is on the base header. When Initialize pre-filled DenJigyouCd,
            ' this condition applies unless the caller clears it.
            If .DenJigyouCd <> "" Then
                m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & Com06_ForSql(.DenJigyouCd, False) & "' AND ")
            End If

        End With

    End Sub

    ''' <summary>
    ''' 対象データを読み込む関数
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0：正常、-255：エラー</returns>
    Public Function GetTaisyoDen_LineNo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim mP_Sql As New StringBuilder

        Const FUNCTIONNAME As String = "GetTaisyoDen_LineNo"
        ' Stays -255 unless the read completes.
        GetTaisyoDen_LineNo = -255


        Try

            PO_ErrMsg = ""


            With m_Joken
                mP_Sql.Length = 0
                ' The RIREKI subqueries return at most one row per line, so they do not multiply
                ' base lines. DISTINCT then drops any result rows that are fully identical.
                mP_Sql.AppendLine("SELECT DISTINCT ")
                mP_Sql.AppendLine(" H.DEN_YMD, ")

                ' The key columns are renamed DATA_NO, DEN_NO and MEI_SEQ for every base, so
                ' readers of TAISYO see one layout. They come from the same source columns as the
                ' Kijun_* keys in the GetData_* results. NOUKI_YMD is read only for order and
                ' purchase order lines and is '' for the others.
                Select Case .Tyohyo
                    Case TaisyoSyu.Jyu
                        mP_Sql.AppendLine(" B.JDATA_NO AS DATA_NO, ")
                        mP_Sql.AppendLine(" H.JYU_NO AS DEN_NO, ")
                        mP_Sql.AppendLine(" B.JMEI_SEQ AS MEI_SEQ, ")
                        mP_Sql.AppendLine(" B.NOUKI_YMD, ")
                    Case TaisyoSyu.Htu
                        mP_Sql.AppendLine(" B.HDATA_NO AS DATA_NO, ")
                        mP_Sql.AppendLine(" H.HTU_NO AS DEN_NO, ")
                        mP_Sql.AppendLine(" B.HMEI_SEQ AS MEI_SEQ, ")
                        mP_Sql.AppendLine(" B.NOUKI_YMD, ")
                    Case Else
                        mP_Sql.AppendLine(" B.DATA_NO, ")
                        mP_Sql.AppendLine(" H.DEN_NO, ")
                        mP_Sql.AppendLine(" B.MEI_SEQ, ")
                        mP_Sql.AppendLine(" '' AS NOUKI_YMD, ")

                End Select
                mP_Sql.AppendLine(" B.LINE_NO, ")
                mP_Sql.AppendLine(" B.HIN_NM1, ")
                Select Case .Tyohyo
                    Case TaisyoSyu.Htu
                        ' Open quantity is the ordered quantity less the summed receipts, and 0
                        ' once NYUUKA_FL equals genmNyuukaFl.All. Example: SUR 100 with receipts of
                        ' 30 and 20 gives 50. With no receipt rows the ISNULL makes it 100.
                        mP_Sql.AppendLine(" (CASE WHEN B.NYUUKA_FL = " & FKDef.genmNyuukaFl.All & " THEN 0 ")
                        mP_Sql.AppendLine("       ELSE (B.SUR - ISNULL(RIREKI.SUMI_SUR, 0)) END) AS ZAN_SUR, ")
                    Case TaisyoSyu.Jyu
                        ' Open quantity is the ordered quantity less the summed URI_SUR of its
                        ' shipments, and 0 once SYUKKA_FL equals genmSyukkaFl.All. Example: SUR 40
                        ' with shipments of 15 and 5 gives 20. With no shipment rows it stays 40.
                        mP_Sql.AppendLine(" (CASE WHEN B.SYUKKA_FL = " & FKDef.genmSyukkaFl.All & " THEN 0 ")
                        mP_Sql.AppendLine("       ELSE (B.SUR - ISNULL(RIREKI.SUMI_SUR, 0)) END) AS ZAN_SUR, ")
                    ' For sales and purchase bases ZAN_SUR is fixed at 0, and no RIREKI table is
                    ' joined.
                    Case TaisyoSyu.Uri, TaisyoSyu.Sir
                        mP_Sql.AppendLine(" 0 AS ZAN_SUR,")
                End Select
                mP_Sql.AppendLine(" B.SUR, ")

                mP_Sql.AppendLine(" B.KIKAKU, ")
                ' Order and purchase order bases return an empty LOT_NO, while sales and purchase
                ' bases read it from the line.
                Select Case .Tyohyo
                    Case TaisyoSyu.Jyu, TaisyoSyu.Htu
                        mP_Sql.AppendLine(" '' AS LOT_NO, ")
                    Case Else
                        mP_Sql.AppendLine(" B.LOT_NO, ")
                End Select
                mP_Sql.AppendLine(" B.SUNPOU_1, ")
                mP_Sql.AppendLine(" B.SUNPOU_2, ")
                mP_Sql.AppendLine(" B.SUNPOU_3, ")
                mP_Sql.AppendLine(" B.SUNPOU_4, ")

                ' Here the flags describe the base line's own item HN, whereas the GetData_*
                ' readers take them from the linked line's item.
                mP_Sql.AppendLine(" ISNULL(HN.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
                mP_Sql.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL, ")
                ' TOKSIR_RM is the customer name for order and sales bases and the supplier name
                ' for purchase order and purchase bases. It is the last select item, so it has no
                ' comma.
                Select Case .Tyohyo
                    Case TaisyoSyu.Jyu, TaisyoSyu.Uri
                        mP_Sql.AppendLine(" TK.TOKSK_RM AS TOKSIR_RM")
                    Case TaisyoSyu.Sir, TaisyoSyu.Htu
                        mP_Sql.AppendLine(" SK.SIRSK_RM AS TOKSIR_RM")
                End Select

                mP_Sql.AppendLine("FROM ")
                Select Case .Tyohyo
                    Case TaisyoSyu.Jyu
                        ' B.KAISYA_CD is checked in the detail join, and H.KAISYA_CD is checked in
                        ' the final WHERE condition.
                        mP_Sql.AppendLine("D06_JYU_HD AS H ")
                        mP_Sql.AppendLine("INNER JOIN D07_JYU_BD AS B ON ")
                        mP_Sql.AppendLine(" H.JDATA_NO = B.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
                        mP_Sql.AppendLine("INNER JOIN M32_TOKSK AS TK ON ")
                        mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
                        ' Shipped quantities are summed per order line in a grouped derived table
                        ' and LEFT JOINed. Lines with no shipments get NULL for SUMI_SUR, which
                        ' the ISNULL in ZAN_SUR turns into 0.
                        mP_Sql.AppendLine(" LEFT JOIN (")
                        mP_Sql.AppendLine(" SELECT ")
                        mP_Sql.AppendLine(" D08.KAISYA_CD, ")
                        mP_Sql.AppendLine(" D08.JDATA_NO, ")
                        mP_Sql.AppendLine(" D08.JMEI_SEQ, ")
                        mP_Sql.AppendLine(" SUM(D08.URI_SUR) AS SUMI_SUR ")
                        mP_Sql.AppendLine(" FROM ")
                        mP_Sql.AppendLine(" D08_JYU_SYUKKA AS D08 ")
                        mP_Sql.AppendLine(" WHERE ")
                        mP_Sql.AppendLine(" D08.KAISYA_CD = '" & gstrKaiCd & "' ")
                        mP_Sql.AppendLine(" GROUP BY " & " D08.KAISYA_CD, D08.JDATA_NO, D08.JMEI_SEQ ")
                        mP_Sql.AppendLine(" ) AS RIREKI ")
                        mP_Sql.AppendLine(" ON RIREKI.JDATA_NO = B.JDATA_NO AND RIREKI.JMEI_SEQ = B.JMEI_SEQ")
                        mP_Sql.AppendLine(" AND RIREKI.KAISYA_CD = '" & gstrKaiCd & "' ")
                    Case TaisyoSyu.Uri
                        mP_Sql.AppendLine("D11_URI_HD AS H ")
                        mP_Sql.AppendLine("INNER JOIN D12_URI_BD AS B ON ")
                        mP_Sql.AppendLine(" H.DATA_NO = B.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
                        mP_Sql.AppendLine("INNER JOIN M32_TOKSK AS TK ON ")
                        mP_Sql.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
                    Case TaisyoSyu.Htu
                        mP_Sql.AppendLine("D21_HTU_HD AS H ")
                        mP_Sql.AppendLine("INNER JOIN D22_HTU_BD AS B ON ")
                        mP_Sql.AppendLine(" H.HDATA_NO = B.HDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
                        mP_Sql.AppendLine("INNER JOIN M42_SIRSK AS SK ON ")
                        mP_Sql.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
                        ' Received quantities (SIR_SUR) are summed per purchase order line in the
                        ' same way. Lines with no receipts keep their full SUR as open quantity.
                        mP_Sql.AppendLine(" LEFT JOIN (")
                        mP_Sql.AppendLine(" SELECT ")
                        mP_Sql.AppendLine(" D23.KAISYA_CD, ")
                        mP_Sql.AppendLine(" D23.HDATA_NO, ")
                        mP_Sql.AppendLine(" D23.HMEI_SEQ, ")
                        mP_Sql.AppendLine(" SUM(D23.SIR_SUR) AS SUMI_SUR ")
                        mP_Sql.AppendLine(" FROM ")
                        mP_Sql.AppendLine(" D23_HTU_NYUUKA AS D23 ")
                        mP_Sql.AppendLine(" WHERE ")
                        mP_Sql.AppendLine(" D23.KAISYA_CD = '" & gstrKaiCd & "' ")
                        mP_Sql.AppendLine(" GROUP BY " & " D23.KAISYA_CD, D23.HDATA_NO, D23.HMEI_SEQ ")
                        mP_Sql.AppendLine(" ) AS RIREKI ")
                        mP_Sql.AppendLine(" ON RIREKI.HDATA_NO = B.HDATA_NO AND RIREKI.HMEI_SEQ = B.HMEI_SEQ")
                        mP_Sql.AppendLine(" AND RIREKI.KAISYA_CD = '" & gstrKaiCd & "' ")

                    Case TaisyoSyu.Sir
                        mP_Sql.AppendLine("D31_SIR_HD AS H ")
                        mP_Sql.AppendLine("INNER JOIN D32_SIR_BD AS B ON ")
                        mP_Sql.AppendLine(" H.DATA_NO = B.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
                        mP_Sql.AppendLine("INNER JOIN M42_SIRSK AS SK ON ")
                        mP_Sql.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                End Select

                ' DN is an INNER JOIN and must be present for the ZEIDEN_FL condition in
                ' m_JokenSql. HN, also INNER, drops lines whose item code has no master row.
                mP_Sql.AppendLine("INNER JOIN C06_DENKU AS DN ON ")
                mP_Sql.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

                mP_Sql.AppendLine("INNER JOIN M52_HIN AS HN ON ")
                mP_Sql.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
                ' M12 is a LEFT JOIN, so a missing KEIJOU row leaves JUR_KEI_FL at 0 through
                ' ISNULL.
                mP_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
                mP_Sql.AppendLine(" M12.KEIJOU_CD = HN.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")


                mP_Sql.AppendLine("WHERE ")
                ' m_JokenSql must have been built by SubMakeJokenSql for this same Tyohyo, because
                ' its column names depend on the base type.
                mP_Sql.Append(m_JokenSql)

                Select Case .Tyohyo
                    Case TaisyoSyu.Jyu
                        mP_Sql.AppendLine(" B.DENKU_CD <> '490' AND ")
                    Case TaisyoSyu.Uri
                        mP_Sql.AppendLine(" B.DENKU_CD <> '590' AND ")
                    Case TaisyoSyu.Htu
                        mP_Sql.AppendLine(" B.DENKU_CD <> '090' AND ")
                    Case TaisyoSyu.Sir
                        mP_Sql.AppendLine(" B.DENKU_CD <> '190' AND ")
                End Select
                ' The header company condition comes last and closes the trailing AND of the
                ' clauses before it.
                mP_Sql.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

                ' Lines are sorted by document number, data number and line number, using the
                ' number column that belongs to each base.
                Select Case m_Joken.Tyohyo

                    Case TaisyoSyu.Jyu
                        mP_Sql.AppendLine(" ORDER BY H.JYU_NO ASC, B.JDATA_NO ASC, B.LINE_NO ASC ")

                    Case TaisyoSyu.Htu
                        mP_Sql.AppendLine(" ORDER BY H.HTU_NO ASC, B.HDATA_NO ASC, B.LINE_NO ASC ")

                    Case TaisyoSyu.Uri, TaisyoSyu.Sir
                        mP_Sql.AppendLine(" ORDER BY H.DEN_NO ASC, B.DATA_NO ASC, B.LINE_NO ASC ")

                End Select


            End With

            ' The base lines go into the table named TAISYO in PO_ds. On failure the message is
            ' set and the return stays -255.
            If gcnnMain.ExecuteAdapter(mP_Sql.ToString(), PO_ds, "TAISYO") < 0 Then
                PO_ErrMsg = "対象データの取得に失敗しました。"
                Exit Function
            End If
            GetTaisyoDen_LineNo = Com01Def.C_OK

            'エラートラップ
        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString _
                & vbCrLf & SF.GetMethod.Name
        End Try

    End Function


End Module
