Option Explicit On

Imports System.Data.SqlClient
Imports System.Text

'*******************************************************************************
'　機能：請求書発行 請求先ごとの請求データ抽出（FK26）
'　      抽出条件は gusrFK26_Joken、結果は gdtFK26_Seqsk に格納する
'*******************************************************************************
Module MDL_FK26_SEIQ

    ''' <summary>発行区分（All:全て Yet:未発行 Already:発行済）</summary>
    Public Enum enmFk26HakkoKbn
        ''' <summary>
        ''' Only Yet and Already filter rows in FK26_GetData_Seqsk; All keeps every row whatever its
        ''' SEIQ_FL.
        ''' </summary>
        All
        Yet
        Already
    End Enum

    ''' <summary>除外条件（金額がゼロの請求先を一覧から除く）</summary>
    Public Enum enmFk26Jogai
        ''' <summary>
        ''' The values run 0 to 4 in declaration order, and DL18 saves Jogai as this integer, so
        ''' reordering changes the meaning of saved settings.
        ''' </summary>
        None
        Uri_Nyk_Seq_Zero        '売上・入金・請求額がすべてゼロ
        Uri_Seq_Zero            '売上・請求額がゼロ
        Uri_Zero                '売上がゼロ
        Seq_Zero                '請求額がゼロ
    End Enum

    ''' <summary>請求データ抽出条件</summary>
    Public Structure typFK26_Joken
        Public PgId As String
        Public SimeYmd As String
        Public onlyPreSime As Boolean
        Public WRRenkeiOnly As Boolean
        Public HakkoKbn As enmFk26HakkoKbn
        Public gokeiUriOnly As Boolean
        Public FuyoFukumu As Boolean
        Public Jogai As enmFk26Jogai
        Public NyukinGrpKbn As String
        Public SeqskCdFr As String
        Public SeqskCdTo As String
        Public TokskBnrCd1 As String
        Public TanCd As String
        Public JigyouCd As String

        ''' <summary>
        ''' Clears the conditions. Unlike DL18's Joken.Initialize, this sets HakkoKbn to All.
        ''' </summary>
        Public Sub Initialize()
            PgId = ""
            SimeYmd = ""
            onlyPreSime = False
            WRRenkeiOnly = False
            HakkoKbn = enmFk26HakkoKbn.All
            gokeiUriOnly = False
            FuyoFukumu = False
            Jogai = enmFk26Jogai.None
            NyukinGrpKbn = ""
            SeqskCdFr = ""
            SeqskCdTo = ""
            TokskBnrCd1 = ""
            TanCd = ""
            JigyouCd = ""
        End Sub
    End Structure

    ' 抽出条件
    Public gusrFK26_Joken As typFK26_Joken

    ' 抽出結果（請求先ごとの請求額）
    Public gdtFK26_Seqsk As DataTable

    ''' <summary>
    ''' 締日（gusrFK26_Joken.SimeYmd）に売上・入金のある請求先を、前回残高・入金・売上・今回残高とともに
    ''' gdtFK26_Seqsk に取得する。戻り値 0:正常（0件含む） -1:エラー
    ''' </summary>
    Public Function FK26_GetData_Seqsk(ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Dim sql As New StringBuilder
        Dim prm As New List(Of SqlParameter)

        Try
            With gusrFK26_Joken
                sql.AppendLine("SELECT T.TOKSK_CD AS SEQSK_CD, T.TOKSK_NM1 AS SEQSK_NM1, T.TOKSK_NM2 AS SEQSK_NM2, T.TOKSK_RM AS SEQSK_RM,")
                sql.AppendLine(" T.NYUKIN_GRP_KBN, T.TAX_PROC_FL, T.JIGYOU_CD, ISNULL(J.JIGYOU_RM, '') AS JIGYOU_RM, '' AS WR_USER_NAME,")
                ' The opening balance ZENZAN is all tax-included sales before this closing date
                ' minus all payments before it. Headers with an empty SIME_YMD are left out of
                ' both sums.
                sql.AppendLine(" ISNULL(ZU.KIN, 0) - ISNULL(ZN.KIN, 0) AS ZENZAN,")
                sql.AppendLine(" ISNULL(N.KIN, 0) AS NYU_KIN, 0 AS NYU_TYOSEI,")
                sql.AppendLine(" ISNULL(U.ZEIOFF, 0) AS URI_KIN, ISNULL(U.ZEI, 0) AS IKKATUZEI,")
                ' MIN over the headers makes SEIQ_FL 1 only when every sales header for the
                ' closing date is flagged. With no sales, the payment flag is used instead, and
                ' with neither the value is 0.
                sql.AppendLine(" ISNULL(U.SEIQ_FL, ISNULL(N.SEIQ_FL, 0)) AS SEIQ_FL")
                sql.AppendLine("FROM M32_TOKSK T")
                sql.AppendLine("LEFT JOIN M20_JIGYOUSYO J ON J.KAISYA_CD = T.KAISYA_CD AND J.JIGYOU_CD = T.JIGYOU_CD")
                ' 今回売上
                sql.AppendLine("LEFT JOIN (SELECT H.SEQSK_CD, SUM(B.ZEIOFF) AS ZEIOFF, SUM(B.ZEI + B.IKKATUZEI) AS ZEI, MIN(H.SEIQ_FL) AS SEIQ_FL")
                sql.AppendLine("  FROM D11_URI_HD H INNER JOIN D12_URI_BD B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO")
                sql.AppendLine("  WHERE H.KAISYA_CD = @KAISYA_CD AND H.SIME_YMD = @SIME_YMD GROUP BY H.SEQSK_CD) U ON U.SEQSK_CD = T.TOKSK_CD")
                ' 前回までの売上
                sql.AppendLine("LEFT JOIN (SELECT H.SEQSK_CD, SUM(B.ZEIOFF + B.ZEI + B.IKKATUZEI) AS KIN")
                sql.AppendLine("  FROM D11_URI_HD H INNER JOIN D12_URI_BD B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO")
                sql.AppendLine("  WHERE H.KAISYA_CD = @KAISYA_CD AND H.SIME_YMD <> '' AND H.SIME_YMD < @SIME_YMD GROUP BY H.SEQSK_CD) ZU ON ZU.SEQSK_CD = T.TOKSK_CD")
                ' 今回入金
                sql.AppendLine("LEFT JOIN (SELECT H.SEQSK_CD, SUM(B.KIN) AS KIN, MIN(H.SEIQ_FL) AS SEIQ_FL")
                sql.AppendLine("  FROM D71_NYUKN_HD H INNER JOIN D72_NYUKN_BD B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO")
                sql.AppendLine("  WHERE H.KAISYA_CD = @KAISYA_CD AND H.SIME_YMD = @SIME_YMD GROUP BY H.SEQSK_CD) N ON N.SEQSK_CD = T.TOKSK_CD")
                ' 前回までの入金
                sql.AppendLine("LEFT JOIN (SELECT H.SEQSK_CD, SUM(B.KIN) AS KIN")
                sql.AppendLine("  FROM D71_NYUKN_HD H INNER JOIN D72_NYUKN_BD B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO")
                sql.AppendLine("  WHERE H.KAISYA_CD = @KAISYA_CD AND H.SIME_YMD <> '' AND H.SIME_YMD < @SIME_YMD GROUP BY H.SEQSK_CD) ZN ON ZN.SEQSK_CD = T.TOKSK_CD")
                ' Only billing codes with sales or payments on this closing date are listed, so a
                ' customer with only an old balance does not appear.
                sql.AppendLine("WHERE T.KAISYA_CD = @KAISYA_CD AND (U.SEQSK_CD IS NOT NULL OR N.SEQSK_CD IS NOT NULL)")
                prm.Add(New SqlParameter("@KAISYA_CD", gstrKaiCd))
                prm.Add(New SqlParameter("@SIME_YMD", .SimeYmd))
                ' Each optional filter is added only when its value is non-empty, as an AND after
                ' the base WHERE and before ORDER BY, and each has its own parameter.
                If .SeqskCdFr <> "" Then
                    sql.AppendLine(" AND T.TOKSK_CD >= @SEQSK_CD_FR")
                    prm.Add(New SqlParameter("@SEQSK_CD_FR", .SeqskCdFr))
                End If
                If .SeqskCdTo <> "" Then
                    sql.AppendLine(" AND T.TOKSK_CD <= @SEQSK_CD_TO")
                    prm.Add(New SqlParameter("@SEQSK_CD_TO", .SeqskCdTo))
                End If
                If .JigyouCd <> "" Then
                    sql.AppendLine(" AND T.JIGYOU_CD = @JIGYOU_CD")
                    prm.Add(New SqlParameter("@JIGYOU_CD", .JigyouCd))
                End If
                If .NyukinGrpKbn <> "" Then
                    sql.AppendLine(" AND T.NYUKIN_GRP_KBN = @NYUKIN_GRP_KBN")
                    prm.Add(New SqlParameter("@NYUKIN_GRP_KBN", .NyukinGrpKbn))
                End If
                If .TanCd <> "" Then
                    sql.AppendLine(" AND T.EIG_TNT_CD = @TAN_CD")
                    prm.Add(New SqlParameter("@TAN_CD", .TanCd))
                End If
                sql.AppendLine("ORDER BY T.TOKSK_CD")

                If gcnnMain.ExecuteAdapter(sql.ToString, ds, "Seqsk", prm.ToArray) = Com01Def.Com01Err.Err Then
                    PO_ErrMsg = gcnnMain.ErrorMessage
                    Return -1
                End If

                ' The two balance columns are added and computed in code after the fill, not in
                ' SQL.
                gdtFK26_Seqsk = ds.Tables("Seqsk")
                gdtFK26_Seqsk.Columns.Add("KURIKOSI", GetType(Decimal))
                gdtFK26_Seqsk.Columns.Add("KONZAN", GetType(Decimal))
                ' Select() returns a snapshot array, so rows can be removed from the table while
                ' the loop runs.
                For Each dr As DataRow In gdtFK26_Seqsk.Select()
                    Dim uri As Decimal = CDec(dr("URI_KIN"))
                    ' For example, ZENZAN 10000 and NYU_KIN 8000 give KURIKOSI 2000; URI_KIN 5000
                    ' and IKKATUZEI 500 then give KONZAN 7500 and seq 5500.
                    dr("KURIKOSI") = CDec(dr("ZENZAN")) - CDec(dr("NYU_KIN"))
                    dr("KONZAN") = CDec(dr("KURIKOSI")) + uri + CDec(dr("IKKATUZEI"))
                    Dim nyk As Decimal = CDec(dr("NYU_KIN"))
                    Dim seq As Decimal = uri + CDec(dr("IKKATUZEI"))
                    Dim drop As Boolean = False
                    ' Filters on issue state: Yet drops fully flagged rows, Already drops every
                    ' row not flagged 1, and All drops none.
                    Select Case .HakkoKbn
                        Case enmFk26HakkoKbn.Yet : drop = (CInt(dr("SEIQ_FL")) = 1)
                        Case enmFk26HakkoKbn.Already : drop = (CInt(dr("SEIQ_FL")) <> 1)
                    End Select
                    ' The zero-amount exclusion is ORed onto the issue-state result, so either
                    ' reason removes the row. Uri_Nyk_Seq_Zero needs sales, payment and KONZAN to
                    ' all be zero.
                    Select Case .Jogai
                        Case enmFk26Jogai.Uri_Nyk_Seq_Zero : drop = drop Or (uri = 0 And nyk = 0 And CDec(dr("KONZAN")) = 0)
                        Case enmFk26Jogai.Uri_Seq_Zero : drop = drop Or (uri = 0 And CDec(dr("KONZAN")) = 0)
                        Case enmFk26Jogai.Uri_Zero : drop = drop Or (uri = 0)
                        Case enmFk26Jogai.Seq_Zero : drop = drop Or (seq = 0)
                    End Select
                    If drop Then gdtFK26_Seqsk.Rows.Remove(dr)
                Next
                ' Marks the remaining rows and their computed columns as unchanged.
                gdtFK26_Seqsk.AcceptChanges()
            End With
            ' Returns 0 even when every row was removed.
            Return 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -1
        End Try
    End Function

End Module
