' Builds the accounts-payable balance list data for the current terminal (gstrTanmatu) and company
' (gstrKaiCd) in three stages that must run in order. FncMakeWkTbl_1 clears WLS30_KAIKAKE_1 and
' fills it with balance rows and per-category slip rows for each payee, then computes totals and
' balances on every row. FncMakeWkTbl_2 sums those rows per payee into WLS30_KAIKAKE_2, adds
' grouping columns, and deletes zero rows according to the exclusion flags. GetData reads
' WLS30_KAIKAKE_2 back as detail rows, optional group subtotals and one company total. All stages
' read the output conditions from m_Joken, and the Wk1 inserts share the WHERE fragment held in
' m_JokenSql; each function returns HAJIME until it finishes and OK on success, reporting failure
' or user cancellation through PO_ErrMsg.
Option Strict Off
Option Explicit On

Module MDL_LS30_001

    '帳票のグルーピング方法
    Enum TyohyoSyu
        ''' <summary>
        ''' Cd and Kana put every supplier into one blank group (see FncMakeWk2_FromWk1), so GetData
        ''' adds group subtotal rows only for the other five values; the three Kana values sort
        ''' detail rows by SIRSK_KM instead of SIHSK_CD.
        ''' </summary>
        Cd
        Bnr
        Tanto
        Kana
        BnrKana
        TantoKana
        Tiku
    End Enum

    '残高自社出力区分
    Enum JisyaSyuturyoku
        ''' <summary>
        ''' Ari adds no condition, while Nasi and Nomi become SIRSK_SYUBETU &lt;&gt; 1 and
        ''' SIRSK_SYUBETU = 1 in SubMakeJokenSql.
        ''' </summary>
        Ari
        Nasi
        Nomi
    End Enum

    '対象
    Enum Taisyo
        Mae
        Kai
        All
    End Enum

    'WLS30_KAIKAKE_1 の金区分
    Enum KinKbn
        ''' <summary>
        ''' The values run from 0 to 14 in declaration order, and FncMakeWk1_SirSiharaiData loops a
        ''' plain Integer counter over exactly that range, matching each counter value to a member
        ''' through Select Case. Adding, removing or reordering a member changes which column and
        ''' filter each pass uses, and the loop bound has to follow the last member.
        ''' </summary>
        Siire           '仕入額
        Henpin          '返品額
        Nebiki          '値引額
        Keihi           '経費等
        Sirzei          '仕入税
        SirTotal        '仕入_合計

        ''' <summary>
        ''' These are the payment categories; each one except ShaSousai selects a single slip code,
        ''' and ShaSousai takes every negative-sign slip that the other six leave out.
        ''' </summary>
        ShaGenkin       '現金
        ShaKogitte      '小切手
        ShaFurikomi     '振込額
        ShaTesuuryou    '手数料
        ShaTegata       '手形額
        ShaNebiki       '支払値引額
        ShaSousai       '相殺額

        ''' <summary>
        ''' These two are not period amounts: they collect slips dated after the balance start date
        ''' and before KikanFr, and they feed ZENZAN so that the balance at the start of the period
        ''' includes the activity before it.
        ''' </summary>
        ZanKaikake      '買掛
        ZanSiharai      '支払
    End Enum

    '帳票出力条件
    Structure Joken
        ''' <summary>
        ''' Decides which grouping columns FncMakeWk2_FromWk1 fills, whether GetData adds subtotal
        ''' rows, and which column GetData sorts detail rows by.
        ''' </summary>
        Public Tyohyo As TyohyoSyu              '帳票のグループ方法


        ''' <summary>
        ''' Both bounds are quoted into the SQL with single quotes doubled; KikanFr is the inclusive
        ''' start of the period range and the exclusive end of the ZanKaikake/ZanSiharai range, and
        ''' KikanTo is the inclusive end of the period range.
        ''' </summary>
        Public KikanFr As String                '集計期間（自）
        Public KikanTo As String                '集計期間（至）
        ''' <summary>
        ''' An empty string drops that bound from m_JokenSql, so leaving both empty selects every
        ''' payee.
        ''' </summary>
        Public SihskCdFr As String              '支払先コード（自）
        Public SihskCdTo As String              '支払先コード（至）
        ''' <summary>
        ''' Each of these filters applies only when it is non-empty, as an equality test on the
        ''' matching M42_SIRSK column.
        ''' </summary>
        Public SirTanCd As String               '支払先の営業担当者コード
        Public SirTikuCd As String              '支払先の地区コード
        Public SirskKbn1 As String              '支払先の支払先区分１
        Public SirskKbn2 As String              '支払先の支払先区分２
        Public SirskKbn3 As String              '支払先の支払先区分３
        Public SirskKbn4 As String              '支払先の支払先区分４
        Public SirskKbn5 As String              '支払先の支払先区分５
        Public SirJigyouCd As String            '仕入先の事業所

        ''' <summary>
        ''' Gyou makes the tax-bearing categories use KAIK_ZEI; any other value makes them use
        ''' KAIK_IKKATUZEI.
        ''' </summary>
        Public ZeiSyutuHou As FKDef.genmZeiSansyutu   '税出力方法
        ''' <summary>
        ''' Each of these four flags triggers one DELETE in FncMakeWkTbl_2 after the summed rows
        ''' exist; Initialize turns on Hassei0 and All0 and leaves the two balance flags off.
        ''' </summary>
        Public Jogai_Hassei0 As Boolean         '発生合計が０のもの
        Public Jogai_StartZan0 As Boolean       '開始残高が０のもの
        Public Jogai_EndZan0 As Boolean         '最終残高が０のもの
        Public Jogai_All0 As Boolean            '全部が０のもの
        Public Jisya As JisyaSyuturyoku         '自社出力区分
        ''' <summary>
        ''' When True, GetData returns every category column separately; when False, it adds the
        ''' four purchase columns into SIR_NUKI and the four cash-type payment columns into
        ''' SHA_GENYOKIN, so the result set has fewer columns.
        ''' </summary>
        Public DenkuSyosai As Boolean           '伝区別詳細印刷フラグ
        Public Taisyo As Taisyo

        ''' <summary>
        ''' Sets the defaults for a new report; the string fields are Nothing until this runs. The
        ''' office filter starts from the login office only when FK01 says so, and ZeiSyutuHou
        ''' copies the tax setting held in FK01.
        ''' </summary>
        Public Sub Initialize()
            Tyohyo = TyohyoSyu.Cd

            KikanFr = ""
            KikanTo = ""
            SihskCdFr = ""
            SihskCdTo = ""

            SirTanCd = ""
            SirTikuCd = ""
            SirskKbn1 = ""
            SirskKbn2 = ""
            SirskKbn3 = ""
            SirskKbn4 = ""
            SirskKbn5 = ""
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                SirJigyouCd = FK01.gstrInpJigyou
            Else
                SirJigyouCd = ""
            End If

            ZeiSyutuHou = FK01.gunyZEI_SANSYUTU
            Jogai_Hassei0 = True
            Jogai_StartZan0 = False
            Jogai_EndZan0 = False
            Jogai_All0 = True
            Jisya = JisyaSyuturyoku.Ari
            DenkuSyosai = False
            ' The field and the enum share the name Taisyo, so the field is reached through Me and
            ' the enum through the module name.
            Me.Taisyo = MDL_LS30_001.Taisyo.Kai
        End Sub
    End Structure

    '帳票出力に必要なデータの取得
    Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Reads WLS30_KAIKAKE_2 for this terminal and company after FncMakeWkTbl_2 has built it,
        ' as one UNION of detail rows, optional group subtotal rows and one company total row. The
        ' SELECTs must return the same number of columns, and they do because all three builders
        ' branch on DenkuSyosai in the same way.
        Dim AL_Sql As New System.Text.StringBuilder

        ' The result stays HAJIME unless every step below completes.
        GetData = HAJIME

        Try
            PO_ErrMsg = ""
            AL_Sql.Length = 0
            ' Wrapping the UNION as derived table A lets a single ORDER BY sort the combined rows
            ' by the synthetic sort keys.
            AL_Sql.Append("SELECT * FROM (")
            AL_Sql.Append(SubMakeSql_GetSirsk)

            ' UNION without ALL also removes rows that are equal in every column.
            AL_Sql.Append("UNION ")
            ' Cd and Kana give every row the same blank group, so a subtotal would only repeat the
            ' company total; the subtotal SELECT is therefore added only for the grouped report
            ' types.
            If m_Joken.Tyohyo <> TyohyoSyu.Cd And _
                m_Joken.Tyohyo <> TyohyoSyu.Kana Then
                AL_Sql.Append(SubMakeSql_GetGroupKei)

                AL_Sql.Append("UNION ")
            End If

            AL_Sql.Append(SubMakeSql_GetKaisyaKei)
            AL_Sql.Append(") AS A ")

            ' SORT_KEY1 is 0 for details and subtotals and 10 for the company total, so the total
            ' comes last. Within a GROUP_CD, SORT_KEY2 of 0 comes before 1, which puts the details
            ' ahead of their subtotal. For Tanto this gives: group A details, group A subtotal,
            ' group B details, group B subtotal, company total.
            AL_Sql.Append(" ORDER BY SORT_KEY1, GROUP_CD, SORT_KEY2, ")
            Select Case m_Joken.Tyohyo
                ' The Kana types order details by SIRSK_KM; subtotal and total rows have an empty
                ' SIRSK_KM, but their sort keys have already placed them.
                Case TyohyoSyu.Kana, TyohyoSyu.BnrKana, TyohyoSyu.TantoKana
                    AL_Sql.Append(" SIRSK_KM ")
                Case Else
                    AL_Sql.Append(" SIHSK_CD ")
            End Select

            ' Any result below OK counts as a failure and leaves the return value at HAJIME.
            If gcnnMain.ExecuteAdapter(AL_Sql.ToString, PO_ds, "") < OK Then
                PO_ErrMsg = "買掛残高一覧データの読み込みに失敗しました"
                Exit Function
            End If

            GetData = OK
        Catch ex As Exception
            ' GetFrame(0) is the frame of the method running this Catch, so the message gives the
            ' exception text followed by this module's type and this function's name.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function

    '仕入先情報（SQL文の生成）
    Public Function SubMakeSql_GetSirsk() As String
        ' Builds the detail SELECT, one row per WLS30_KAIKAKE_2 row of this terminal and company;
        ' sort keys of 0 and 0 put these rows first within their group.
        Dim AL_Sql As New System.Text.StringBuilder
        AL_Sql.Length = 0

        AL_Sql.Append("SELECT ")
        AL_Sql.Append("0 AS SORT_KEY1, ")
        AL_Sql.Append("0 AS SORT_KEY2, ")
        AL_Sql.Append("WK.GROUP_CD, ")
        AL_Sql.Append("WK.GROUP_RM, ")
        AL_Sql.Append("WK.SIHSK_CD, ")
        AL_Sql.Append("WK.SIRSK_RM, ")
        AL_Sql.Append("WK.SIRSK_KM, ")
        AL_Sql.Append("WK.ZEN_ZAN, ")
        ' SIR_NUKI adds the four pre-tax purchase categories and SHA_GENYOKIN adds the cash,
        ' cheque, transfer and fee payments; the remaining columns pass through unchanged.
        If m_Joken.DenkuSyosai = False Then
            '伝区別詳細印刷なし
            AL_Sql.Append("(WK.SIR_SIIRE + WK.SIR_HENPIN + WK.SIR_NEBIKI + WK.SIR_KEIHI) AS SIR_NUKI, ")
            AL_Sql.Append("WK.SIR_ZEI, ")
            AL_Sql.Append("WK.SIR_GOKEI, ")
            AL_Sql.Append("(WK.SHA_GENKIN + WK.SHA_KOGITTE + WK.SHA_FURIKOMI + WK.SHA_TESUURYOU) AS SHA_GENYOKIN, ")
            AL_Sql.Append("WK.SHA_TEGATA, ")
            AL_Sql.Append("WK.SHA_NEBIKI, ")
            AL_Sql.Append("WK.SHA_SOUSAI, ")
            AL_Sql.Append("WK.SHA_GOKEI, ")
        Else
            AL_Sql.Append("WK.SIR_SIIRE, ")
            AL_Sql.Append("WK.SIR_HENPIN, ")
            AL_Sql.Append("WK.SIR_NEBIKI, ")
            AL_Sql.Append("WK.SIR_KEIHI, ")
            AL_Sql.Append("WK.SIR_ZEI, ")
            AL_Sql.Append("WK.SIR_GOKEI, ")
            AL_Sql.Append("WK.SHA_GENKIN, ")
            AL_Sql.Append("WK.SHA_KOGITTE, ")
            AL_Sql.Append("WK.SHA_FURIKOMI, ")
            AL_Sql.Append("WK.SHA_TESUURYOU, ")
            AL_Sql.Append("WK.SHA_TEGATA, ")
            AL_Sql.Append("WK.SHA_NEBIKI, ")
            AL_Sql.Append("WK.SHA_SOUSAI, ")
            AL_Sql.Append("WK.SHA_GOKEI, ")
        End If
        AL_Sql.Append("WK.KON_ZAN ")
        ' The inner join to M42_SIRSK drops any work row whose SIHSK_CD has no supplier master row
        ' in the same company, even though no master column is selected.
        AL_Sql.Append("FROM WLS30_KAIKAKE_2 AS WK ")
        AL_Sql.Append(" INNER JOIN M42_SIRSK AS SK ON ")
        AL_Sql.Append(" SK.SIRSK_CD = WK.SIHSK_CD AND SK.KAISYA_CD = WK.KAISYA_CD ")
        AL_Sql.Append("WHERE ")
        AL_Sql.Append(" WK.TANID = '" & gstrTanmatu & "' AND WK.KAISYA_CD = '" & gstrKaiCd & "' ")

        Return AL_Sql.ToString
    End Function

    ''' <summary>
    ''' Builds one subtotal row per GROUP_CD and GROUP_RM by summing every amount column. SIHSK_CD
    ''' is empty, the name column shows the group name framed by asterisks with 計, and sort keys 0
    ''' and 1 place the row after its group's details. The column order and count mirror
    ''' SubMakeSql_GetSirsk so the UNION lines up, and the unnamed SUM columns take their names from
    ''' that first SELECT.
    ''' </summary>
    Public Function SubMakeSql_GetGroupKei() As String
        Dim AL_Sql As New System.Text.StringBuilder
        AL_Sql.Length = 0

        AL_Sql.Append("SELECT ")
        AL_Sql.Append("0 AS SORT_KEY1, ")
        AL_Sql.Append("1 AS SORT_KEY2, ")
        AL_Sql.Append("WK.GROUP_CD, ")
        AL_Sql.Append("WK.GROUP_RM, ")
        AL_Sql.Append("'' AS SIHSK_CD, ")
        AL_Sql.Append("('＊　' + WK.GROUP_RM + '計　＊') AS SIRSK_RM, ")
        AL_Sql.Append("'' AS SIRSK_KM, ")
        AL_Sql.Append("SUM(WK.ZEN_ZAN) AS ZEN_ZAN, ")
        If m_Joken.DenkuSyosai = False Then
            '伝区別詳細印刷なし
            AL_Sql.Append("(SUM(WK.SIR_SIIRE) + SUM(WK.SIR_HENPIN) + SUM(WK.SIR_NEBIKI) + SUM(WK.SIR_KEIHI)) AS SIR_NUKI, ")
            AL_Sql.Append("SUM(WK.SIR_ZEI), ")
            AL_Sql.Append("SUM(WK.SIR_GOKEI), ")
            AL_Sql.Append("(SUM(WK.SHA_GENKIN) + SUM(WK.SHA_KOGITTE) + SUM(WK.SHA_FURIKOMI) + SUM(WK.SHA_TESUURYOU)) AS SHA_GENYOKIN, ")
            AL_Sql.Append("SUM(WK.SHA_TEGATA), ")
            AL_Sql.Append("SUM(WK.SHA_NEBIKI), ")
            AL_Sql.Append("SUM(WK.SHA_SOUSAI), ")
            AL_Sql.Append("SUM(WK.SHA_GOKEI), ")
        Else
            AL_Sql.Append("SUM(WK.SIR_SIIRE), ")
            AL_Sql.Append("SUM(WK.SIR_HENPIN), ")
            AL_Sql.Append("SUM(WK.SIR_NEBIKI), ")
            AL_Sql.Append("SUM(WK.SIR_KEIHI), ")
            AL_Sql.Append("SUM(WK.SIR_ZEI), ")
            AL_Sql.Append("SUM(WK.SIR_GOKEI), ")
            AL_Sql.Append("SUM(WK.SHA_GENKIN), ")
            AL_Sql.Append("SUM(WK.SHA_KOGITTE), ")
            AL_Sql.Append("SUM(WK.SHA_FURIKOMI), ")
            AL_Sql.Append("SUM(WK.SHA_TESUURYOU), ")
            AL_Sql.Append("SUM(WK.SHA_TEGATA), ")
            AL_Sql.Append("SUM(WK.SHA_NEBIKI), ")
            AL_Sql.Append("SUM(WK.SHA_SOUSAI), ")
            AL_Sql.Append("SUM(WK.SHA_GOKEI), ")
        End If
        AL_Sql.Append("SUM(WK.KON_ZAN) ")
        AL_Sql.Append("FROM WLS30_KAIKAKE_2 AS WK ")
        AL_Sql.Append("WHERE ")
        AL_Sql.Append(" WK.TANID = '" & gstrTanmatu & "' AND WK.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' GROUP_RM is in the GROUP BY so that it can be selected; rows with the same code but
        ' different names would form separate subtotals.
        AL_Sql.Append("GROUP BY WK.GROUP_CD, WK.GROUP_RM ")

        Return AL_Sql.ToString
    End Function

    '会社全体計情報（SQL文の生成）
    Public Function SubMakeSql_GetKaisyaKei() As String
        ' Builds the company total row by summing every work row for the terminal and company
        ' without grouping. This returns one row even when the table is empty, in which case every
        ' sum is NULL.
        Dim AL_Sql As New System.Text.StringBuilder
        AL_Sql.Length = 0

        AL_Sql.Append("SELECT ")
        ' Using 10 for both keys sorts this row after every detail and subtotal row, which use 0
        ' or 1.
        AL_Sql.Append("10 AS SORT_KEY1, ")
        AL_Sql.Append("10 AS SORT_KEY2, ")
        AL_Sql.Append("'' AS GROUP_CD, ")
        AL_Sql.Append("'' AS GROUP_RM, ")
        ' SIHSK_CD here is a full-width space rather than an empty string.
        AL_Sql.Append("'　' AS SIHSK_CD, ")
        ' The company short name goes inside a string literal, so any single quotes in it are
        ' doubled.
        AL_Sql.Append("('＊　" & Replace(gstrKaiRyk, "'", "''") & "計　＊') AS SIRSK_RM, ")
        AL_Sql.Append("'' AS SIRSK_KM, ")
        AL_Sql.Append("SUM(WK.ZEN_ZAN) AS ZEN_ZAN, ")
        If m_Joken.DenkuSyosai = False Then
            '伝区別詳細印刷なし
            AL_Sql.Append("(SUM(WK.SIR_SIIRE) + SUM(WK.SIR_HENPIN) + SUM(WK.SIR_NEBIKI) + SUM(WK.SIR_KEIHI)) AS SIR_NUKI, ")
            AL_Sql.Append("SUM(WK.SIR_ZEI), ")
            AL_Sql.Append("SUM(WK.SIR_GOKEI), ")
            AL_Sql.Append("(SUM(WK.SHA_GENKIN) + SUM(WK.SHA_KOGITTE) + SUM(WK.SHA_FURIKOMI) + SUM(WK.SHA_TESUURYOU)) AS SHA_GENYOKIN, ")
            AL_Sql.Append("SUM(WK.SHA_TEGATA), ")
            AL_Sql.Append("SUM(WK.SHA_NEBIKI), ")
            AL_Sql.Append("SUM(WK.SHA_SOUSAI), ")
            AL_Sql.Append("SUM(WK.SHA_GOKEI), ")
        Else
            AL_Sql.Append("SUM(WK.SIR_SIIRE), ")
            AL_Sql.Append("SUM(WK.SIR_HENPIN), ")
            AL_Sql.Append("SUM(WK.SIR_NEBIKI), ")
            AL_Sql.Append("SUM(WK.SIR_KEIHI), ")
            AL_Sql.Append("SUM(WK.SIR_ZEI), ")
            AL_Sql.Append("SUM(WK.SIR_GOKEI), ")
            AL_Sql.Append("SUM(WK.SHA_GENKIN), ")
            AL_Sql.Append("SUM(WK.SHA_KOGITTE), ")
            AL_Sql.Append("SUM(WK.SHA_FURIKOMI), ")
            AL_Sql.Append("SUM(WK.SHA_TESUURYOU), ")
            AL_Sql.Append("SUM(WK.SHA_TEGATA), ")
            AL_Sql.Append("SUM(WK.SHA_NEBIKI), ")
            AL_Sql.Append("SUM(WK.SHA_SOUSAI), ")
            AL_Sql.Append("SUM(WK.SHA_GOKEI), ")
        End If
        AL_Sql.Append("SUM(WK.KON_ZAN) ")
        AL_Sql.Append("FROM WLS30_KAIKAKE_2 AS WK ")
        AL_Sql.Append("WHERE ")
        AL_Sql.Append(" WK.TANID = '" & gstrTanmatu & "' AND WK.KAISYA_CD = '" & gstrKaiCd & "' ")

        Return AL_Sql.ToString
    End Function

    ''' <summary>
    ''' Holds the WHERE fragment built by SubMakeJokenSql. Each clause ends in AND and uses the SK
    ''' and ZAN aliases, so the fragment is only valid when it is placed before a final condition in
    ''' a query that defines both aliases, as the two Wk1 inserts do.
    ''' </summary>
    Public m_JokenSql As New Text.StringBuilder

    '条件部のSQL文生成
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        ' Cleared first so that a repeated run does not stack a second copy of the conditions.
        m_JokenSql.Length = 0

        Dim sqlAdp As New System.Text.StringBuilder
        Dim ds As New DataSet

        SubMakeJokenSql = HAJIME

        '支払先
        With m_Joken
            ' Each non-empty condition adds one clause with single quotes doubled, and empty
            ' values add nothing. With every field empty the fragment is empty, and the
            ' SK.KAISYA_CD test that callers append stands alone.
            If .SihskCdFr <> "" Then
                ' Example: SihskCdFr 1000 and SihskCdTo 1999 give ZAN.SIHSK_CD >= '1000' AND
                ' ZAN.SIHSK_CD <= '1999' AND, which compares the codes as strings.
                m_JokenSql.Append(" ZAN.SIHSK_CD >= '" & Replace(.SihskCdFr, "'", "''") & "' AND")
            End If
            If .SihskCdTo <> "" Then
                m_JokenSql.Append(" ZAN.SIHSK_CD <= '" & Replace(.SihskCdTo, "'", "''") & "' AND")
            End If

            '特定の管理事業所だけ出力する
            If .SirJigyouCd <> "" Then
                m_JokenSql.Append(" SK.JIGYOU_CD = '" & Replace(.SirJigyouCd, "'", "''") & "' AND")
            End If

            '支払先
            If .SirTanCd <> "" Then
                m_JokenSql.Append(" SK.EIG_TNT_CD = '" & Replace(.SirTanCd, "'", "''") & "' AND")
            End If
            If .SirTikuCd <> "" Then
                m_JokenSql.Append(" SK.TIKU_CD = '" & Replace(.SirTikuCd, "'", "''") & "' AND")
            End If
            If .SirskKbn1 <> "" Then
                m_JokenSql.Append(" SK.SIRSK_KBN1 = '" & Replace(.SirskKbn1, "'", "''") & "' AND")
            End If
            If .SirskKbn2 <> "" Then
                m_JokenSql.Append(" SK.SIRSK_KBN2 = '" & Replace(.SirskKbn2, "'", "''") & "' AND")
            End If
            If .SirskKbn3 <> "" Then
                m_JokenSql.Append(" SK.SIRSK_KBN3 = '" & Replace(.SirskKbn3, "'", "''") & "' AND")
            End If
            If .SirskKbn4 <> "" Then
                m_JokenSql.Append(" SK.SIRSK_KBN4 = '" & Replace(.SirskKbn4, "'", "''") & "' AND")
            End If
            If .SirskKbn5 <> "" Then
                m_JokenSql.Append(" SK.SIRSK_KBN5 = '" & Replace(.SirskKbn5, "'", "''") & "' AND")
            End If

            ' Ari adds no clause, so both own-company and other suppliers remain.
            If .Jisya = JisyaSyuturyoku.Nasi Then
                '自社を印字しない
                m_JokenSql.Append(" SK.SIRSK_SYUBETU <> " & CStr(1) & " AND")
            ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                '自社のみ印字
                m_JokenSql.Append(" SK.SIRSK_SYUBETU = " & CStr(1) & " AND")
            End If

        End With

        SubMakeJokenSql = OK
    End Function

    ''' <summary>
    ''' Rebuilds WLS30_KAIKAKE_1 for this terminal and company in this order: conditions, clear,
    ''' balance rows, slip rows, then per-row totals. Each step depends on the earlier ones: the
    ''' inserts use m_JokenSql, and the totals update reads the inserted columns. A failure or
    ''' cancel stops at that point, leaving the table partly filled and the result at HAJIME.
    ''' </summary>
    Public Function FncMakeWkTbl_1(ByRef PO_ErrMsg As String) As Integer
        Dim AL_Sql As New System.Text.StringBuilder

        FncMakeWkTbl_1 = HAJIME

        Try
            PO_ErrMsg = ""

            ' The first argument equals the number of CountUp(0) calls below, one after each
            ' completed step.
            m_frmSyori.SetBarValue(3, 0, 0)

            '■■■■■■■■ 条件部のSQL文生成 ■■■■■■■■
            If SubMakeJokenSql(PO_ErrMsg) < OK Then
                Exit Function
            End If
            '■■■■■■■■ 買掛金残高一覧表１次ワークのクリア ■■■■■■■■
            AL_Sql.Length = 0
            ' Clearing first is required because the inserts only add rows and FncMakeWk2_FromWk1
            ' sums every row per payee, so rows left from an earlier run would be counted again.
            AL_Sql.Append("DELETE FROM WLS30_KAIKAKE_1 WHERE TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")
            If gcnnMain.RunSql(AL_Sql.ToString, 0) < OK Then
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました"
                Exit Function
            End If
            '■■■■■■■■ 買掛金残高一覧表１次ワークへの挿入（買掛残高データより）■■■■■■■■
            If FncMakeWk1_ZanData(PO_ErrMsg) < OK Then
                Exit Function
            End If
            ' DoEvents lets the progress form handle a click on its cancel button before
            ' CancelClicked is read.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '■■■■■■■■ 買掛金残高一覧表１次ワークへの挿入（仕入支払データより）■■■■■■■■
            If FncMakeWk1_SirSiharaiData(PO_ErrMsg) < OK Then
                Exit Function
            End If
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If


            '■■■■■■■■ 買掛金残高一覧表１次ワーク合計、残高更新 ■■■■■■■■
            If FncMakeWk1_TotalZan(PO_ErrMsg) < OK Then
                Exit Function
            End If
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            FncMakeWkTbl_1 = OK
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function

    'WLS30_KAIKAKE_1 への挿入（残高）（親レコード）
    Private Function FncMakeWk1_ZanData(ByRef PO_ErrMsg As String) As Integer
        ' Adds one ZAN row per supplier whose code also appears as a payee code in M64_SIHSK_ZAN,
        ' with ST_KAZN_KIN stored as KAISI_ZAN; the category amounts come later from
        ' FncMakeWk1_SirSiharaiData.
        Dim AL_Sql As New System.Text.StringBuilder

        FncMakeWk1_ZanData = HAJIME

        Try
            PO_ErrMsg = ""

            AL_Sql.Length = 0

            AL_Sql.AppendLine("INSERT INTO WLS30_KAIKAKE_1 (")
            AL_Sql.AppendLine(" TANID, ")
            AL_Sql.AppendLine(" KAISYA_CD, ")
            AL_Sql.AppendLine(" DATA_TYPE, ")
            AL_Sql.AppendLine(" SIRSK_CD, ")
            AL_Sql.AppendLine(" SIHSK_CD, ")
            AL_Sql.AppendLine(" KAISI_ZAN, ")
            AL_Sql.AppendLine(" TRK_YMD , ")
            AL_Sql.AppendLine(" MNT_YMD , ")
            AL_Sql.AppendLine(" INPMAN ")
            AL_Sql.AppendLine(") ")

            AL_Sql.AppendLine(" SELECT ")
            AL_Sql.AppendLine(" '" & gstrTanmatu & "', ")
            AL_Sql.AppendLine(" '" & gstrKaiCd & "', ")
            AL_Sql.AppendLine(" 'ZAN', ")
            AL_Sql.AppendLine(" SK.SIRSK_CD, ")
            AL_Sql.AppendLine(" ZAN.SIHSK_CD, ")
            AL_Sql.AppendLine(" ZAN.ST_KAZN_KIN, ")
            ' The registration and maintenance times both come from the server clock, read once
            ' for each column.
            AL_Sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "',")
            AL_Sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "',")
            AL_Sql.AppendLine(" '" & gstrInpMan & "' ")

            '仕入先マスタ
            AL_Sql.AppendLine("FROM")
            AL_Sql.AppendLine(" M42_SIRSK AS SK ")

            '支払先残高マスタ
            AL_Sql.AppendLine(" INNER JOIN M64_SIHSK_ZAN AS ZAN ON ")
            ' Joining the balance SIHSK_CD to the supplier SIRSK_CD means a supplier gets a
            ' balance row only when its own code is a payee code in the balance master.
            AL_Sql.AppendLine(" ZAN.SIHSK_CD = SK.SIRSK_CD AND ")
            AL_Sql.AppendLine(" ZAN.KAISYA_CD = SK.KAISYA_CD ")

            '出力条件
            AL_Sql.AppendLine("WHERE")
            ' m_JokenSql ends in AND, so it has to come right before the company test that closes
            ' the WHERE.
            AL_Sql.AppendLine(m_JokenSql.ToString)
            AL_Sql.AppendLine(" SK.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(AL_Sql.ToString, 0) <> OK Then
                PO_ErrMsg = "買掛1次ワークの更新に失敗しました。(残高データ)"
                Exit Function
            End If

            FncMakeWk1_ZanData = OK
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function

    'WLS30_KAIKAKE_1 への挿入（発生）（親レコード）
    Private Function FncMakeWk1_SirSiharaiData(ByRef PO_ErrMsg As String) As Integer
        ' Runs fifteen INSERT ... SELECT statements, one per KinKbn value. Each writes a single
        ' amount column, labelled in DATA_TYPE, with one row per payee that has matching booked
        ' slips. Each statement joins the supplier master, the balance master (for the start
        ' date), the slips and the slip-type master (for sign and flags).
        Dim AL_Sql As New System.Text.StringBuilder

        FncMakeWk1_SirSiharaiData = HAJIME

        Try
            PO_ErrMsg = ""

            ' 0 To 14 covers every KinKbn member because the enum values start at 0 and run in
            ' declaration order.
            For cntNh As Integer = 0 To 14
                AL_Sql.Length = 0

                AL_Sql.Append("INSERT INTO WLS30_KAIKAKE_1 (")
                AL_Sql.Append(" TANID, ")
                AL_Sql.Append(" KAISYA_CD, ")
                AL_Sql.Append(" DATA_TYPE, ")
                AL_Sql.Append(" SIHSK_CD, ")
                ' The column list, the DATA_TYPE literal, the amount expression and the WHERE
                ' filter are each chosen from the same counter, so the four Select Case blocks
                ' must stay in step.
                Select Case cntNh
                    Case KinKbn.Siire
                        AL_Sql.Append(" SIR_SIIRE, ")
                    Case KinKbn.Henpin
                        AL_Sql.Append(" SIR_HENPIN, ")
                    Case KinKbn.Nebiki
                        AL_Sql.Append(" SIR_NEBIKI, ")
                    Case KinKbn.Keihi
                        AL_Sql.Append(" SIR_KEIHI, ")
                    Case KinKbn.Sirzei
                        AL_Sql.Append(" SIR_ZEI, ")
                    Case KinKbn.SirTotal
                        AL_Sql.Append(" GEN_SIR_TOTAL, ")
                    Case KinKbn.ShaGenkin
                        AL_Sql.Append(" SHA_GENKIN, ")
                    Case KinKbn.ShaKogitte
                        AL_Sql.Append(" SHA_KOGITTE, ")
                    Case KinKbn.ShaFurikomi
                        AL_Sql.Append(" SHA_FURIKOMI, ")
                    Case KinKbn.ShaTesuuryou
                        AL_Sql.Append(" SHA_TESUURYOU, ")
                    Case KinKbn.ShaTegata
                        AL_Sql.Append(" SHA_TEGATA, ")
                    Case KinKbn.ShaNebiki
                        AL_Sql.Append(" SHA_NEBIKI, ")
                    Case KinKbn.ShaSousai
                        AL_Sql.Append(" SHA_SOUSAI, ")
                    Case KinKbn.ZanKaikake
                        AL_Sql.Append(" ZENZAN_SIR, ")
                    Case KinKbn.ZanSiharai
                        AL_Sql.Append(" ZENZAN_SHA, ")
                End Select

                AL_Sql.Append(" TRK_YMD , ")
                AL_Sql.Append(" MNT_YMD , ")
                AL_Sql.Append(" INPMAN ")
                AL_Sql.Append(")  ")

                AL_Sql.Append(" SELECT ")
                AL_Sql.Append(" '" & gstrTanmatu & "', ")
                AL_Sql.Append(" '" & gstrKaiCd & "', ")
                Select Case cntNh
                    Case KinKbn.Siire
                        AL_Sql.Append(" 'SIR_SIIRE', ")
                    Case KinKbn.Henpin
                        AL_Sql.Append(" 'SIR_HENPIN', ")
                    Case KinKbn.Nebiki
                        AL_Sql.Append(" 'SIR_NEBIKI', ")
                    Case KinKbn.Keihi
                        AL_Sql.Append(" 'SIR_KEIHI', ")
                    Case KinKbn.Sirzei
                        AL_Sql.Append(" 'SIR_ZEI', ")
                    Case KinKbn.SirTotal
                        AL_Sql.Append(" 'GEN_SIR_TOTAL', ")
                    Case KinKbn.ShaGenkin
                        AL_Sql.Append(" 'SHA_GENKIN', ")
                    Case KinKbn.ShaKogitte
                        AL_Sql.Append(" 'SHA_KOGITTE', ")
                    Case KinKbn.ShaFurikomi
                        AL_Sql.Append(" 'SHA_FURIKOMI', ")
                    Case KinKbn.ShaTesuuryou
                        AL_Sql.Append(" 'SHA_TESUURYOU', ")
                    Case KinKbn.ShaTegata
                        AL_Sql.Append(" 'SHA_TEGATA', ")
                    Case KinKbn.ShaNebiki
                        AL_Sql.Append(" 'SHA_NEBIKI', ")
                    Case KinKbn.ShaSousai
                        AL_Sql.Append(" 'SHA_SOUSAI', ")
                    Case KinKbn.ZanKaikake
                        AL_Sql.Append(" 'ZENZAN_SIR', ")
                    Case KinKbn.ZanSiharai
                        AL_Sql.Append(" 'ZENZAN_SHA', ")
                End Select
                AL_Sql.Append(" TUR.SIHSK_CD, ")
                '金額・税
                Select Case cntNh
                    ' The four purchase categories store only the pre-tax sum; tax goes into its
                    ' own Sirzei row.
                    Case KinKbn.Siire, KinKbn.Henpin, _
                        KinKbn.Nebiki, KinKbn.Keihi
                        '仕入額・仕入返品額・仕入値引額・仕入経費等
                        AL_Sql.Append(" ISNULL(SUM(TUR.KAIK_ZEIOFF), 0) AS ZEIOFF,")
                    Case KinKbn.Sirzei
                        '仕入外税額
                        If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                            AL_Sql.Append(" ISNULL(SUM(TUR.KAIK_ZEI), 0) AS ZEI,")
                        Else
                            AL_Sql.Append(" ISNULL(SUM(TUR.KAIK_IKKATUZEI), 0) AS IKKATUZEI,")
                        End If
                    ' ZanKaikake and every payment category add tax, chosen the same way, to the
                    ' pre-tax sum. ISNULL turns a NULL sum into 0 before the addition, because
                    ' adding NULL would make the whole amount NULL.
                    Case KinKbn.ZanKaikake
                        '買掛
                        If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                            AL_Sql.Append(" ISNULL(SUM(TUR.KAIK_ZEIOFF), 0) + ISNULL(SUM(TUR.KAIK_ZEI), 0) AS KIN,")
                        Else
                            AL_Sql.Append(" ISNULL(SUM(TUR.KAIK_ZEIOFF), 0) + ISNULL(SUM(TUR.KAIK_IKKATUZEI), 0) AS KIN,")
                        End If

                    Case Else
                        'それ以外
                        If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                            AL_Sql.Append(" ISNULL(SUM(TUR.KAIK_ZEIOFF), 0) + ISNULL(SUM(TUR.KAIK_ZEI), 0) AS KIN,")
                        Else
                            AL_Sql.Append(" ISNULL(SUM(TUR.KAIK_ZEIOFF), 0) + ISNULL(SUM(TUR.KAIK_IKKATUZEI), 0) AS KIN,")
                        End If
                End Select
                AL_Sql.Append("'" & gcnnMain.GetSvrTime(False) & "', ")
                AL_Sql.Append("'" & gcnnMain.GetSvrTime(False) & "', ")
                AL_Sql.Append(" '" & gstrInpMan & "' ")
                '仕入先マスタ
                AL_Sql.Append("FROM")
                AL_Sql.Append(" M42_SIRSK AS SK ")

                '支払先残高マスタ
                AL_Sql.Append(" INNER JOIN M64_SIHSK_ZAN AS ZAN ON ")
                AL_Sql.Append(" ZAN.SIHSK_CD = SK.SIRSK_CD AND ZAN.KAISYA_CD = SK.KAISYA_CD ")
                '仕入支払データ
                AL_Sql.Append(" INNER JOIN R21_SIRSHA AS TUR ON ")
                ' Only slips with KEIJO_FL 1 count; the DENKU join supplies the KAIK_FUGO and
                ' GENKAKE_FL values used by the filters below.
                AL_Sql.Append(" TUR.KEIJO_FL = " & CStr(1) & " AND ")
                AL_Sql.Append(" TUR.SIHSK_CD = SK.SIRSK_CD AND TUR.KAISYA_CD = SK.KAISYA_CD ")
                AL_Sql.Append(" INNER JOIN C06_DENKU AS DN ON ")
                AL_Sql.Append(" DN.DENKU_CD = TUR.DENKU_CD AND DN.KAISYA_CD = TUR.KAISYA_CD ")

                '出力条件
                AL_Sql.Append("WHERE")
                ' Each case selects slips either by a fixed DENKU_CD code or by the slip type's
                ' sign and flags; RTRIM lets codes with trailing padding match the literals.
                Select Case cntNh
                    Case KinKbn.Siire
                        '仕入額
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN (")
                        AL_Sql.Append("'110') AND ")
                    Case KinKbn.Henpin
                        '仕入返品額
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN (")
                        AL_Sql.Append("'111') AND ")
                    Case KinKbn.Nebiki
                        '仕入値引額
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN (")
                        AL_Sql.Append("'112') AND ")
                    Case KinKbn.Keihi
                        '仕入経費等
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN (")
                        AL_Sql.Append("'113') AND ")
                    ' Tax, purchase total and pre-period purchases take every slip type with
                    ' KAIK_FUGO 1 whose GENKAKE_FL is not 2, not only the four codes used above.
                    Case KinKbn.Sirzei
                        '仕入税
                        AL_Sql.Append(" DN.GENKAKE_FL NOT IN ")
                        AL_Sql.Append("(" & CStr(2) & ") AND")
                        AL_Sql.Append(" DN.KAIK_FUGO = " & CStr(1) & " AND ")
                    Case KinKbn.SirTotal
                        '仕入合計
                        AL_Sql.Append(" DN.KAIK_FUGO = " & CStr(1) & "  AND")
                        AL_Sql.Append(" DN.GENKAKE_FL NOT IN ")
                        AL_Sql.Append("(" & CStr(2) & ") AND")
                    Case KinKbn.ShaGenkin
                        '現金
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN ('312') AND ")
                    Case KinKbn.ShaKogitte
                        '小切手
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN ('313') AND ")
                    Case KinKbn.ShaFurikomi
                        '振込額
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN ('310') AND ")
                    Case KinKbn.ShaTesuuryou
                        '手数料
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN ('311') AND ")
                    Case KinKbn.ShaTegata
                        '手形額
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN ('314') AND ")
                    Case KinKbn.ShaNebiki
                        '支払値引額
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) IN ('317') AND ")
                    ' Offsets are every KAIK_FUGO -1 slip outside the six codes the other payment
                    ' cases use, so no slip is counted under two payment columns.
                    Case KinKbn.ShaSousai
                        '相殺額
                        AL_Sql.Append(" DN.KAIK_FUGO = " & CStr(-1) & " AND")
                        AL_Sql.Append(" RTRIM(TUR.DENKU_CD) NOT IN (")
                        AL_Sql.Append("'312', ")
                        AL_Sql.Append("'313', ")
                        AL_Sql.Append("'310', ")
                        AL_Sql.Append("'311', ")
                        AL_Sql.Append("'314', ")
                        AL_Sql.Append("'317'")
                        AL_Sql.Append(") AND ")
                    Case KinKbn.ZanKaikake
                        '買掛
                        AL_Sql.Append(" DN.KAIK_FUGO = " & CStr(1) & " AND")
                        AL_Sql.Append(" DN.GENKAKE_FL NOT IN ")
                        AL_Sql.Append("(" & CStr(2) & ") AND")
                    Case KinKbn.ZanSiharai
                        '支払
                        AL_Sql.Append(" DN.KAIK_FUGO = " & CStr(-1) & " AND ")
                End Select

                ' The pre-period categories use an open range after ST_KAZN_YMD and before
                ' KikanFr, so slips dated exactly on the balance start date or on KikanFr are left
                ' out. The period categories use BETWEEN, which includes both KikanFr and KikanTo.
                If cntNh = KinKbn.ZanKaikake Or cntNh = KinKbn.ZanSiharai Then
                    '買掛、支払は残高開始日から集計期間開始前までの値を持ってくる
                    AL_Sql.Append(" TUR.DEN_YMD > ZAN.ST_KAZN_YMD AND")
                    AL_Sql.Append(" TUR.DEN_YMD < '" & Replace(m_Joken.KikanFr, "'", "''") & "' AND")
                Else
                    AL_Sql.Append(" (TUR.DEN_YMD BETWEEN '" & Replace(m_Joken.KikanFr, "'", "''") & "' AND '" & Replace(m_Joken.KikanTo, "'", "''") & "') AND")
                End If

                ' The shared condition fragment ends with AND and is followed by the company test.
                AL_Sql.Append(m_JokenSql)
                AL_Sql.Append(" SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                ' Grouping by payee gives one row per payee per category; a payee with no matching
                ' slips gets no row at all rather than a zero row.
                AL_Sql.Append("GROUP BY TUR.SIHSK_CD ")

                If gcnnMain.RunSql(AL_Sql.ToString, 0) <> OK Then
                    PO_ErrMsg = "買掛2次ワークの更新に失敗しました。(仕入支払データ)"
                    Exit Function
                End If
            Next

            FncMakeWk1_SirSiharaiData = OK
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function

    'WLS30_KAIKAKE_1 合計、残高更新
    Private Function FncMakeWk1_TotalZan(ByRef PO_ErrMsg As String) As Integer
        ' Computes totals and balances on every Wk1 row of this terminal and company in a single
        ' UPDATE. Each expression is a plain sum, so adding the rows per payee in
        ' FncMakeWk2_FromWk1 gives the same result as computing on the summed columns.
        Dim AL_Sql As New System.Text.StringBuilder

        FncMakeWk1_TotalZan = HAJIME

        Try
            PO_ErrMsg = ""

            AL_Sql.Length = 0

            AL_Sql.Append("UPDATE WLS30_KAIKAKE_1 SET ")
            AL_Sql.Append(" SIR_GOKEI = SIR_SIIRE + SIR_HENPIN + SIR_NEBIKI + SIR_KEIHI + SIR_ZEI, ")
            AL_Sql.Append(" SHA_GOKEI = SHA_GENKIN + SHA_KOGITTE + SHA_FURIKOMI + SHA_TESUURYOU + SHA_TEGATA + SHA_NEBIKI + SHA_SOUSAI, ")
            ' Example: rows with KAISI_ZAN 1000, ZENZAN_SIR 500 and ZENZAN_SHA -300 sum to a
            ' ZEN_ZAN of 1200; a period purchase of 200 and a payment of -150 then give a KON_ZAN
            ' of 1250.
            AL_Sql.Append(" ZENZAN = KAISI_ZAN + ZENZAN_SIR + ZENZAN_SHA, ")
            ' KONZAN repeats the ZENZAN expression instead of reading ZENZAN, because within one
            ' UPDATE the right-hand side sees the row's values as they were before the SET.
            AL_Sql.Append(" KONZAN = (KAISI_ZAN + ZENZAN_SIR + ZENZAN_SHA) + (SIR_SIIRE + SIR_HENPIN + SIR_NEBIKI + SIR_KEIHI + SIR_ZEI) + (SHA_GENKIN + SHA_KOGITTE + SHA_FURIKOMI + SHA_TESUURYOU + SHA_TEGATA + SHA_NEBIKI + SHA_SOUSAI) ")
            '条件
            AL_Sql.Append("WHERE")
            AL_Sql.Append(" TANID = '" & gstrTanmatu & "' AND ")
            AL_Sql.Append(" KAISYA_CD ='" & gstrKaiCd & "' ")


            If gcnnMain.RunSql(AL_Sql.ToString, 0) <> OK Then
                PO_ErrMsg = "買掛1次ワークの更新に失敗しました。(合計、残高)"
                Exit Function
            End If

            FncMakeWk1_TotalZan = OK
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds WLS30_KAIKAKE_2 from Wk1 and then removes rows: an all-zero cleanup that always
    ''' runs, up to four deletions chosen by the Jogai flags, and a final cleanup for suppliers with
    ''' SIYO_KBN 0. It must run after FncMakeWkTbl_1 and before GetData, and it stops at the first
    ''' failure or cancel.
    ''' </summary>
    Public Function FncMakeWkTbl_2(ByRef PO_ErrMsg As String) As Integer
        Dim AL_Sql As New System.Text.StringBuilder

        FncMakeWkTbl_2 = HAJIME

        Try
            PO_ErrMsg = ""

            ' Seven CountUp(1) calls follow, one after each step, whether or not a conditional
            ' delete ran.
            m_frmSyori.SetBarValue(7, 0, 0)

            '■■■■■■■■ 買掛金残高一覧表２次ワークのクリア ■■■■■■■■
            AL_Sql.Length = 0
            ' Cleared first because FncMakeWk2_FromWk1 only inserts, and old rows would otherwise
            ' appear again in GetData.
            AL_Sql.Append("DELETE FROM WLS30_KAIKAKE_2 WHERE TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")
            If gcnnMain.RunSql(AL_Sql.ToString, 0) < OK Then
                Exit Function
            End If

            '■■■■■■■■ 買掛金残高一覧表１次ワークからの挿入 ■■■■■■■■
            If FncMakeWk2_FromWk1(PO_ErrMsg) < OK Then
                Exit Function
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '■■■■■■■■ 同時に全て０除外ﾚｺｰﾄﾞ削除の場合 ■■■■■■■■
            AL_Sql.Length = 0

            ' Runs regardless of the flags. It deletes all-zero rows whose supplier master row,
            ' matched by SIRSK_CD equal to the row's SIHSK_CD, has a different SIHSK_CD; rows
            ' whose supplier is its own payee are kept here and go only if a flag below removes
            ' them.
            AL_Sql.AppendLine("DELETE WL2 FROM WLS30_KAIKAKE_2 AS WL2 ")
            AL_Sql.AppendLine("INNER JOIN M42_SIRSK AS SK ON ")
            AL_Sql.AppendLine("SK.SIRSK_CD=WL2.SIHSK_CD AND SK.KAISYA_CD= '" & gstrKaiCd & "' ")
            AL_Sql.AppendLine("WHERE ")
            AL_Sql.AppendLine("(SIR_SIIRE = 0 AND SIR_HENPIN = 0 AND SIR_NEBIKI = 0 AND ")
            AL_Sql.AppendLine(" SIR_KEIHI = 0 AND SIR_ZEI = 0 AND SIR_GOKEI = 0 AND SHA_GENKIN = 0 AND ")
            AL_Sql.AppendLine(" SHA_KOGITTE = 0 AND SHA_FURIKOMI = 0 AND SHA_TESUURYOU = 0 AND SHA_TEGATA = 0 AND ")
            AL_Sql.AppendLine(" SHA_NEBIKI = 0 AND SHA_SOUSAI = 0 AND SHA_GOKEI = 0 ) AND ")
            AL_Sql.AppendLine("(ZEN_ZAN = 0) AND ")
            AL_Sql.AppendLine("(KON_ZAN = 0) AND ")
            AL_Sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")
            AL_Sql.AppendLine(" WL2.SIHSK_CD <> SK.SIHSK_CD AND ")
            AL_Sql.AppendLine(" WL2.KAISYA_CD ='" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(AL_Sql.ToString, 0) < OK Then
                PO_ErrMsg = "買掛2次ワークの更新に失敗しました。(子の同時に全て０除外ﾚｺｰﾄﾞ削除)"
                Exit Function
            End If

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '■■■■■■■■ 発生0除外する場合 ■■■■■■■■
            If m_Joken.Jogai_Hassei0 = True Then
                AL_Sql.Length = 0

                AL_Sql.Append("DELETE FROM WLS30_KAIKAKE_2 WHERE ")
                AL_Sql.Append("(SIR_SIIRE = 0 AND SIR_HENPIN = 0 AND SIR_NEBIKI = 0 AND ")
                AL_Sql.Append(" SIR_KEIHI = 0 AND SIR_ZEI = 0 AND SIR_GOKEI = 0 AND SHA_GENKIN = 0 AND ")
                AL_Sql.Append(" SHA_KOGITTE = 0 AND SHA_FURIKOMI = 0 AND SHA_TESUURYOU = 0 AND SHA_TEGATA = 0 AND ")
                AL_Sql.Append(" SHA_NEBIKI = 0 AND SHA_SOUSAI = 0 AND SHA_GOKEI = 0 ) AND ")
                AL_Sql.Append(" TANID = '" & gstrTanmatu & "' AND ")
                AL_Sql.Append(" KAISYA_CD ='" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(AL_Sql.ToString, 0) < OK Then
                    PO_ErrMsg = "買掛2次ワークの更新に失敗しました。(発生0除外ﾚｺｰﾄﾞ削除)"
                    Exit Function
                End If
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '■■■■■■■■ 開始残高0除外する場合 ■■■■■■■■
            If m_Joken.Jogai_StartZan0 = True Then
                AL_Sql.Length = 0

                AL_Sql.Append("DELETE FROM WLS30_KAIKAKE_2 WHERE ")
                AL_Sql.Append("(ZEN_ZAN = 0) AND ")
                AL_Sql.Append(" TANID = '" & gstrTanmatu & "' AND ")
                AL_Sql.Append(" KAISYA_CD ='" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(AL_Sql.ToString, 0) < OK Then
                    PO_ErrMsg = "買掛2次ワークの更新に失敗しました。(開始残高0除外ﾚｺｰﾄﾞ削除)"
                    Exit Function
                End If
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '■■■■■■■■ 終了残高0除外する場合 ■■■■■■■■
            If m_Joken.Jogai_EndZan0 = True Then
                AL_Sql.Length = 0

                AL_Sql.Append("DELETE FROM WLS30_KAIKAKE_2 ")
                AL_Sql.Append("WHERE ")
                AL_Sql.Append("(KON_ZAN = 0) AND ")
                AL_Sql.Append(" TANID = '" & gstrTanmatu & "' AND ")
                AL_Sql.Append(" KAISYA_CD ='" & gstrKaiCd & "' ")
                If gcnnMain.RunSql(AL_Sql.ToString, 0) < OK Then
                    PO_ErrMsg = "買掛2次ワークの更新に失敗しました。(終了残高0除外ﾚｺｰﾄﾞ削除)"
                    Exit Function
                End If
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '■■■■■■■■ 同じ時にすべて0である除外の場合 ■■■■■■■■
            If m_Joken.Jogai_All0 = True Then
                AL_Sql.Length = 0

                AL_Sql.Append("DELETE FROM WLS30_KAIKAKE_2 ")
                AL_Sql.Append("WHERE ")
                AL_Sql.Append("(SIR_SIIRE = 0 AND SIR_HENPIN = 0 AND SIR_NEBIKI = 0 AND ")
                AL_Sql.Append(" SIR_KEIHI = 0 AND SIR_ZEI = 0 AND SIR_GOKEI = 0 AND SHA_GENKIN = 0 AND ")
                AL_Sql.Append(" SHA_KOGITTE = 0 AND SHA_FURIKOMI = 0 AND SHA_TESUURYOU = 0 AND SHA_TEGATA = 0 AND ")
                AL_Sql.Append(" SHA_NEBIKI = 0 AND SHA_SOUSAI = 0 AND SHA_GOKEI = 0 ) AND ")
                AL_Sql.Append("(ZEN_ZAN = 0) AND ")
                AL_Sql.Append("(KON_ZAN = 0) AND ")
                AL_Sql.Append(" TANID = '" & gstrTanmatu & "' AND ")
                AL_Sql.Append(" KAISYA_CD ='" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(AL_Sql.ToString, 0) < OK Then
                    PO_ErrMsg = "買掛2次ワークの更新に失敗しました。(同時に全て０除外ﾚｺｰﾄﾞ削除)"
                    Exit Function
                End If
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '■■■■■■■■ 使用区分がＯＦＦの仕入先の0ﾚｺｰﾄﾞ削除 ■■■■■■■■
            AL_Sql.Length = 0

            ' Deletes all-zero rows of suppliers whose master SIYO_KBN is 0, whatever the flags
            ' say; the subquery finds their SIRSK_CD values among this terminal's rows.
            AL_Sql.Append("DELETE FROM WLS30_KAIKAKE_2 ")
            AL_Sql.Append("WHERE ")
            AL_Sql.Append(" TANID = '" & gstrTanmatu & "' AND ")
            AL_Sql.Append(" KAISYA_CD ='" & gstrKaiCd & "' AND ")
            AL_Sql.Append(" SIRSK_CD IN ( ")
            AL_Sql.Append(" SELECT WK.SIRSK_CD FROM ")
            AL_Sql.Append(" WLS30_KAIKAKE_2 AS WK ")
            AL_Sql.Append(" INNER JOIN M42_SIRSK AS SK ON ")
            AL_Sql.Append(" SK.SIYO_KBN = 0 AND ")
            AL_Sql.Append(" SK.SIRSK_CD = WK.SIRSK_CD AND SK.KAISYA_CD = WK.KAISYA_CD ")
            AL_Sql.Append("WHERE ")
            AL_Sql.Append(" WK.ZEN_ZAN = 0 AND WK.SIR_SIIRE = 0 AND ")
            AL_Sql.Append(" WK.SIR_HENPIN = 0 AND WK.SIR_NEBIKI = 0 AND ")
            AL_Sql.Append(" WK.SIR_KEIHI = 0 AND WK.SIR_ZEI = 0 AND WK.SIR_GOKEI = 0 AND ")
            AL_Sql.Append(" WK.SHA_GENKIN = 0 AND WK.SHA_KOGITTE = 0 AND WK.SHA_FURIKOMI = 0 AND ")
            AL_Sql.Append(" WK.SHA_TESUURYOU = 0 AND WK.SHA_TEGATA = 0 AND WK.SHA_NEBIKI = 0 AND ")
            AL_Sql.Append(" WK.SHA_SOUSAI = 0 AND WK.SHA_GOKEI = 0 AND WK.KON_ZAN = 0 AND ")
            AL_Sql.Append(" WK.TANID = '" & gstrTanmatu & "' AND ")
            AL_Sql.Append(" WK.KAISYA_CD ='" & gstrKaiCd & "' ")
            AL_Sql.Append(")")


            If gcnnMain.RunSql(AL_Sql.ToString, 0) < OK Then
                PO_ErrMsg = "買掛2次ワークの更新に失敗しました。(使用区分OFFﾚｺｰﾄﾞ削除)"
                Exit Function
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            FncMakeWkTbl_2 = OK
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Inserts one row per supplier that has Wk1 rows. It sums every Wk1 amount column per payee
    ''' and adds the group code and name needed by the report type, plus the supplier name and kana
    ''' from the master.
    ''' </summary>
    Private Function FncMakeWk2_FromWk1(ByRef PO_ErrMsg As String) As Integer
        Dim AL_Sql As New System.Text.StringBuilder

        FncMakeWk2_FromWk1 = HAJIME

        Try
            '基本
            PO_ErrMsg = ""

            AL_Sql.Length = 0
            AL_Sql.Append("INSERT INTO WLS30_KAIKAKE_2")
            AL_Sql.Append(" (")
            AL_Sql.Append("TANID, ")
            AL_Sql.Append("KAISYA_CD, ")
            AL_Sql.Append("GROUP_CD, ")
            AL_Sql.Append("GROUP_RM, ")
            AL_Sql.Append("SYUK_FL, ")
            AL_Sql.Append("SIHSK_CD, ")
            AL_Sql.Append("SIRSK_CD, ")
            AL_Sql.Append("SIRSK_RM, ")
            AL_Sql.Append("SIRSK_KM, ")
            AL_Sql.Append("ZEN_ZAN, ")
            AL_Sql.Append("SIR_SIIRE, ")
            AL_Sql.Append("SIR_HENPIN, ")
            AL_Sql.Append("SIR_NEBIKI, ")
            AL_Sql.Append("SIR_KEIHI, ")
            AL_Sql.Append("SIR_ZEI, ")
            AL_Sql.Append("SIR_GOKEI, ")
            AL_Sql.Append("SHA_GENKIN, ")
            AL_Sql.Append("SHA_KOGITTE, ")
            AL_Sql.Append("SHA_FURIKOMI, ")
            AL_Sql.Append("SHA_TESUURYOU, ")
            AL_Sql.Append("SHA_TEGATA, ")
            AL_Sql.Append("SHA_NEBIKI, ")
            AL_Sql.Append("SHA_SOUSAI, ")
            AL_Sql.Append("SHA_GOKEI, ")
            AL_Sql.Append("KON_ZAN, ")
            AL_Sql.Append(" TRK_YMD , ")
            AL_Sql.Append(" MNT_YMD , ")
            AL_Sql.Append("INPMAN")
            AL_Sql.Append(")")

            AL_Sql.Append(" SELECT ")
            AL_Sql.Append(" '" & gstrTanmatu & "', ")
            AL_Sql.Append(" '" & gstrKaiCd & "', ")
            'グループコード、グループ略称
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Bnr, TyohyoSyu.BnrKana
                    AL_Sql.Append(" SK.SIRSK_BNR_CD, ")
                    AL_Sql.Append(" IsNull(BNR.SIRSK_BNR_NM, ' '), ")
                Case TyohyoSyu.Tanto, TyohyoSyu.TantoKana
                    AL_Sql.Append(" SK.EIG_TNT_CD, ")
                    AL_Sql.Append(" IsNull(TN.TAN_RM, ' '), ")
                Case TyohyoSyu.Tiku
                    AL_Sql.Append(" SK.TIKU_CD, ")
                    AL_Sql.Append(" IsNull(TIK.TIKU_NM, ' '), ")
                Case Else
                    AL_Sql.Append(" '" & Space(4) & "', ")
                    AL_Sql.Append(" '" & Space(10) & "', ")
            End Select
            ' SYUK_FL is 0 on every inserted row.
            AL_Sql.Append(" 0, ")
            AL_Sql.Append(" WK.SIHSK_CD, ")
            AL_Sql.Append(" SK.SIRSK_CD, ")
            AL_Sql.Append(" SK.SIRSK_RM, ")
            AL_Sql.Append(" SK.SIRSK_KM, ")
            AL_Sql.Append(" WK.ZENZAN, ")
            AL_Sql.Append(" WK.SIR_SIIRE, ")
            AL_Sql.Append(" WK.SIR_HENPIN, ")
            AL_Sql.Append(" WK.SIR_NEBIKI, ")
            AL_Sql.Append(" WK.SIR_KEIHI, ")
            AL_Sql.Append(" WK.SIR_ZEI, ")
            AL_Sql.Append(" WK.SIR_GOKEI, ")
            AL_Sql.Append(" WK.SHA_GENKIN, ")
            AL_Sql.Append(" WK.SHA_KOGITTE, ")
            AL_Sql.Append(" WK.SHA_FURIKOMI, ")
            AL_Sql.Append(" WK.SHA_TESUURYOU, ")
            AL_Sql.Append(" WK.SHA_TEGATA, ")
            AL_Sql.Append(" WK.SHA_NEBIKI, ")
            AL_Sql.Append(" WK.SHA_SOUSAI, ")
            AL_Sql.Append(" WK.SHA_GOKEI, ")
            AL_Sql.Append(" WK.KONZAN, ")
            AL_Sql.Append("'" & gcnnMain.GetSvrTime(False) & "', ")
            AL_Sql.Append("'" & gcnnMain.GetSvrTime(False) & "', ")
            AL_Sql.Append(" '" & gstrInpMan & "' ")
            AL_Sql.Append("FROM")
            AL_Sql.Append(" M42_SIRSK AS SK ")

            '仕入先追加情報
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Bnr, TyohyoSyu.BnrKana
                    AL_Sql.Append(" LEFT JOIN M41_SIRSK_BNR AS BNR ON ")
                    AL_Sql.Append(" BNR.SIRSK_BNR_CD = SK.SIRSK_BNR_CD AND ")
                    AL_Sql.Append(" BNR.KAISYA_CD = SK.KAISYA_CD ")
                Case TyohyoSyu.Tanto, TyohyoSyu.TantoKana
                    AL_Sql.Append(" LEFT JOIN M29_TANTO AS TN ON ")
                    AL_Sql.Append(" TN.TAN_CD = SK.EIG_TNT_CD AND ")
                    AL_Sql.Append(" TN.KAISYA_CD = SK.KAISYA_CD ")
                Case TyohyoSyu.Tiku
                    AL_Sql.Append(" LEFT JOIN M27_TIKU AS TIK ON ")
                    AL_Sql.Append(" TIK.TIKU_CD = SK.TIKU_CD AND ")
                    AL_Sql.Append(" TIK.KAISYA_CD = SK.KAISYA_CD ")
            End Select
            '買掛金残高一覧表１次ワーク
            AL_Sql.Append(" INNER JOIN (")
            AL_Sql.Append(" SELECT ")
            AL_Sql.Append(" SIHSK_CD, ")
            AL_Sql.Append(" SUM(ZENZAN) AS ZENZAN, ")
            AL_Sql.Append(" SUM(SIR_SIIRE) AS SIR_SIIRE, ")
            AL_Sql.Append(" SUM(SIR_HENPIN) AS SIR_HENPIN, ")
            AL_Sql.Append(" SUM(SIR_NEBIKI) AS SIR_NEBIKI, ")
            AL_Sql.Append(" SUM(SIR_KEIHI) AS SIR_KEIHI, ")
            AL_Sql.Append(" SUM(SIR_ZEI) AS SIR_ZEI, ")
            AL_Sql.Append(" SUM(SIR_GOKEI) AS SIR_GOKEI, ")
            AL_Sql.Append(" SUM(SHA_GENKIN) AS SHA_GENKIN, ")
            AL_Sql.Append(" SUM(SHA_KOGITTE) AS SHA_KOGITTE, ")
            AL_Sql.Append(" SUM(SHA_FURIKOMI) AS SHA_FURIKOMI, ")
            AL_Sql.Append(" SUM(SHA_TESUURYOU) AS SHA_TESUURYOU, ")
            AL_Sql.Append(" SUM(SHA_TEGATA) AS SHA_TEGATA, ")
            AL_Sql.Append(" SUM(SHA_NEBIKI) AS SHA_NEBIKI, ")
            AL_Sql.Append(" SUM(SHA_SOUSAI) AS SHA_SOUSAI, ")
            AL_Sql.Append(" SUM(SHA_GOKEI) AS SHA_GOKEI, ")
            AL_Sql.Append(" SUM(KONZAN) AS KONZAN ")
            AL_Sql.Append(" FROM WLS30_KAIKAKE_1 ")
            AL_Sql.Append(" WHERE  ")
            AL_Sql.Append(" TANID = '" & gstrTanmatu & "' AND ")
            AL_Sql.Append(" KAISYA_CD = '" & gstrKaiCd & "' ")
            AL_Sql.Append(" GROUP BY SIHSK_CD ")
            AL_Sql.Append(" ) AS WK ON ")
            ' Only the payee code is matched to SIRSK_CD here, with the company taken from the
            ' WHERE, so each stored row has a SIRSK_CD equal to its SIHSK_CD.
            AL_Sql.Append(" WK.SIHSK_CD = SK.SIRSK_CD ")
            AL_Sql.Append("WHERE ")
            AL_Sql.Append(" SK.KAISYA_CD = '" & gstrKaiCd & "'")

            If gcnnMain.RunSql(AL_Sql.ToString, 0) < OK Then
                PO_ErrMsg = "買掛2次ワークの更新に失敗しました。"
                Exit Function
            End If

            FncMakeWk2_FromWk1 = OK

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function
End Module
