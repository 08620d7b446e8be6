Option Strict Off
Option Explicit On
Imports System.Text

Partial Module MDL_LS03_001

#Region "構造体・列挙体定義"
    ''' <summary>
    ''' 仕入明細帳票の条件情報
    ''' </summary>
    Public Structure Joken
        ''' <summary>
        ''' Holds every setting for one report run: From/To range pairs, grouping keys, display
        ''' columns and code and text filters. As a Structure it is copied on assignment and when
        ''' passed ByVal, so Initialize and AddHyoji change only the copy they are called on.
        ''' GetExportData takes it ByRef.
        ''' </summary>
        Dim DenYmdFr As String
        Dim DenYmdTo As String
        Dim ChgYmdFr As String
        Dim ChgYmdTo As String
        ''' <summary>
        ''' Initialize creates the three ColNm_Key arrays, Key and GokeiOn with four slots each
        ''' (indexes 0 to 3). They are read per grouping level, so they stay parallel by index.
        ''' </summary>
        Dim ColNm_Key() As String
        Dim ColNm_KeyRm() As String
        Dim ColNm_KeyIsDate() As Boolean
        Dim NeedKesiSyukei As Boolean
        Dim JokenNm As String
        Dim Key() As String
        Dim GokeiOn() As Boolean
        ''' <summary>
        ''' Chooses between meisai, gokei and gokei_zei. GoukeiStruct reads this field from the
        ''' module's m_curJoken, not from the instance being built, and adds and writes Zei only for
        ''' gokei_zei.
        ''' </summary>
        Dim SyukeiGokei As enmSyukei
        Dim LineCount As Integer
        Dim MeisaiMemo As Boolean
        Dim KesiAll As Boolean
        Dim KesiZan As Boolean
        Dim ZeiKomi As Boolean
        Dim ZeiSyutuHou As FKDef.genmZeiSansyutu
        ''' <summary>
        ''' Hyoji_1 and Hyoji_2 are Nothing until Initialize runs, so AddHyoji on a Joken that was
        ''' never initialized fails on Hyoji_1.Count or Hyoji_2.Add.
        ''' </summary>
        Dim Hyoji_1 As List(Of CellDef)
        Dim Hyoji_2 As List(Of CellDef)
        Dim DenNoFr As String
        Dim DenNoTo As String
        Dim KeijoOn As Boolean
        Dim KeijoOff As Boolean
        Dim JigyouCd As String
        Dim BukaCd As String
        Dim TanCd As String
        Dim HtuNoFr As String
        Dim HtuNoTo As String
        Dim JyuNoFr As String
        Dim JyuNoTo As String
        Dim SirskCd As String
        Dim SimeYmd As String
        Dim ChokusoCd As String
        Dim Gotantou_Like As String
        Dim TikuCd As String
        Dim Kenmei_Like As String
        Dim Tekiyou_Like As String
        Dim Memo_Like As String
        Dim InpmanCd As String
        Dim Torihiki_Kake As Boolean
        Dim Torihiki_Miha As Boolean
        Dim Torihiki_Gen As Boolean
        ''' <summary>
        ''' GetExportData compares this with All. Any other value is written into the SQL as its
        ''' underlying number.
        ''' </summary>
        Dim KakouKbn As enmJokenKakouKbn
        Dim DenkuCd As String
        Dim SoukoCd As String
        Dim HinCdFr As String
        Dim Hinmei_Like As String
        Dim HinNm2_Like As String
        Dim HinSyuCd As String
        Dim SunPou1 As String
        Dim SunPou2 As String
        Dim SunPou3 As String
        Dim Sunpou4 As String
        Dim LotNo As String
        Dim LotRenban As String
        Dim InsuFr As String
        Dim InsuTo As String
        Dim JurFr As String
        Dim JurTo As String
        Dim TankaFr As String
        Dim TankaTo As String
        Dim KinFr As String
        Dim KinTo As String
        Dim Bikou_Like As String
        Dim MillNo_Like As String
        Dim Mark As String
        Dim Chokuso As String
        Dim Tekiyou As Boolean
        Dim SirskKbn1 As String
        Dim SirskKbn2 As String
        Dim SirskKbn3 As String
        Dim SirskKbn4 As String
        Dim SirskKbn5 As String
        Dim SirskBnrCd As String
        Dim SirskSime As String
        Dim SirJigyouCd As String
        Dim SirBukaCd As String
        Dim SirTanCd As String
        Dim HinKbn1 As String
        Dim HinKbn2 As String
        Dim HinKbn3 As String
        Dim HinKbn4 As String
        Dim HinKbn5 As String
        Dim HinBnrCd1 As String
        Dim HinBnrCd2 As String
        Dim HinBnrCd3 As String
        Dim HinBnrCd4 As String
        Dim HinBnrCd5 As String
        Dim HinBnrCd6 As String
        Dim KousyuCd As String
        Dim KeijouCd As String
        Dim HiJyu As String
        Dim Teijyaku As String
        Dim LotKubun As String
        Dim KaiPage As Boolean
        Dim DesignSheetNm As String
        Dim PageRowCount As Integer
        Dim DataStartLine As Integer

        ''' <summary>
        ''' Must run before the other members are used. It sets strings to empty, creates the lists
        ''' and the four-slot arrays, and sets the starting defaults, such as totals on for the
        ''' first two grouping levels and all three Torihiki flags on.
        ''' </summary>
        Sub Initialize()

            DenYmdFr = ""
            DenYmdTo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            ColNm_Key = New String() {"", "", "", ""}
            ColNm_KeyRm = New String() {"", "", "", ""}
            ' ReDim with upper bound 3 makes four elements, all False, matching the four-slot
            ' arrays above.
            ReDim ColNm_KeyIsDate(3)
            NeedKesiSyukei = False
            JokenNm = ""
            Key = New String() {"", "", "", ""}
            ' By default totals are on for levels 0 and 1 and off for levels 2 and 3.
            GokeiOn = New Boolean() {True, True, False, False}
            SyukeiGokei = enmSyukei.meisai
            LineCount = 2
            MeisaiMemo = False
            KesiAll = True
            KesiZan = True
            ZeiKomi = True
            ZeiSyutuHou = FKDef.genmZeiSansyutu.Denpyo
            Hyoji_1 = New List(Of CellDef)
            Hyoji_2 = New List(Of CellDef)
            DenNoFr = ""
            DenNoTo = ""
            KeijoOn = True
            KeijoOff = False
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            HtuNoFr = ""
            HtuNoTo = ""
            JyuNoFr = ""
            JyuNoTo = ""
            SirskCd = ""
            SimeYmd = ""
            ChokusoCd = ""
            Gotantou_Like = ""
            TikuCd = ""
            Kenmei_Like = ""
            Tekiyou_Like = ""
            Memo_Like = ""
            InpmanCd = ""
            Torihiki_Kake = True
            Torihiki_Miha = True
            Torihiki_Gen = True
            KakouKbn = enmJokenKakouKbn.All
            DenkuCd = ""
            SoukoCd = ""
            HinCdFr = ""
            Hinmei_Like = ""
            HinNm2_Like = ""
            HinSyuCd = ""
            SunPou1 = ""
            SunPou2 = ""
            SunPou3 = ""
            Sunpou4 = ""
            LotNo = ""
            LotRenban = ""
            InsuFr = ""
            InsuTo = ""
            JurFr = ""
            JurTo = ""
            TankaFr = ""
            TankaTo = ""
            KinFr = ""
            KinTo = ""
            SirskCd = ""
            Bikou_Like = ""
            MillNo_Like = ""
            Mark = ""
            Tekiyou = False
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
            HinKbn1 = ""
            HinKbn2 = ""
            HinKbn3 = ""
            HinKbn4 = ""
            HinKbn5 = ""
            HinBnrCd1 = ""
            HinBnrCd2 = ""
            HinBnrCd3 = ""
            HinBnrCd4 = ""
            HinBnrCd5 = ""
            HinBnrCd6 = ""
            KousyuCd = ""
            KeijouCd = ""
            HiJyu = ""
            Teijyaku = ""
            LotKubun = ""
            KaiPage = False
            DesignSheetNm = ""
            ' Nothing in this file changes these layout values (PageRowCount 60, DataStartLine 8,
            ' and LineCount 2 above), so they hold until a caller overrides them.
            PageRowCount = 60
            DataStartLine = 8

        End Sub

        ''' <summary>
        ''' Appends a column definition to one of two display rows: 2 selects Hyoji_2, and any other
        ''' number selects Hyoji_1. X comes from the current list length, so columns are numbered 0,
        ''' 1, 2 in the order they are added. Y is 0 for Hyoji_1 and 1 for Hyoji_2.
        ''' </summary>
        Sub AddHyoji(ByVal PI_hyojiNo As Integer, ByVal PI_cellDef As CellDef)
            If PI_hyojiNo = 2 Then
                ' PI_cellDef is a ByVal copy of a Structure. Setting pt here changes only the copy
                ' that is stored in the list, not the caller's variable.
                PI_cellDef.pt.X = Hyoji_2.Count
                PI_cellDef.pt.Y = 1
                Hyoji_2.Add(PI_cellDef)
            Else
                PI_cellDef.pt.X = Hyoji_1.Count
                PI_cellDef.pt.Y = 0

                ' The first column of Hyoji_1 (Count 0) skips the width lookup and keeps the width
                ' it came with. Later columns may take a width from the program's ini file.
                If Hyoji_1.Count > 0 Then
                    Dim strWidth As String = ""
                    ' The section text is built from m_curJoken.JokenNm, the module-level
                    ' condition rather than this instance's JokenNm. The key is the column's
                    ' index, the current Count, so the second column added is looked up with key
                    ' 1.
                    Call Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, "仕入明細表_" & m_curJoken.JokenNm & "_幅", Hyoji_1.Count, strWidth)
                    If strWidth <> "" Then
                        Dim intWidth As Integer
                        ' If CInt cannot convert the text, the exception is dropped and intWidth
                        ' stays 0. Example: "120" sets the width to 120, while "abc", "0" or "-5"
                        ' leave the width unchanged.
                        Try
                            intWidth = 0
                            intWidth = CInt(strWidth)
                        Catch ex As Exception

                        End Try
                        If intWidth > 0 Then
                            PI_cellDef.cellWidth = intWidth
                        End If
                    End If
                End If

                Hyoji_1.Add(PI_cellDef)
            End If
        End Sub

    End Structure

    ''' <summary>
    ''' グループ情報
    ''' </summary>
    Public Structure GoukeiStruct
        ''' <summary>
        ''' Running sums for one group. The three code and name pairs identify the group, and
        ''' SetDataRow copies them into the total row.
        ''' </summary>
        Dim Key1Cd As String
        Dim Key1Nm As String
        Dim Key2Cd As String
        Dim Key2Nm As String
        Dim Key3Cd As String
        Dim Key3Nm As String

        Dim Insu As Decimal
        Dim Jur As Decimal
        Dim Kin As Decimal
        Dim Zei As Decimal

        ''' <summary>
        ''' Sets the group keys (empty when omitted) and resets the four sums to zero. Call it
        ''' whenever a new group starts, so sums from the previous group are not carried over.
        ''' </summary>
        Sub Initialize(Optional ByVal PI_Key1Cd As String = "",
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

            Insu = 0
            Jur = 0
            Kin = 0
            Zei = 0

        End Sub

        ''' <summary>
        ''' 値加算
        ''' </summary>
        Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)

            ' CDec throws on DBNull or on non-numeric text, so these columns must hold a number in
            ' every row added. Example: rows with INSU 3 and 5 leave Insu at 8.
            Insu += CDec(PI_DataRow("INSU"))
            Jur += CDec(PI_DataRow("JUR"))
            Kin += CDec(PI_DataRow("TARGET_KIN"))
            ' Tax is summed only in gokei_zei mode, read from m_curJoken. In other modes Zei stays
            ' at the value Initialize gave it, and the row does not need a TARGET_ZEI column.
            If m_curJoken.SyukeiGokei = enmSyukei.gokei_zei Then
                Zei += CDec(PI_DataRow("TARGET_ZEI"))
            End If

        End Sub

        ''' <summary>
        ''' 計行判定用列に値を設定
        ''' </summary>
        ''' <param name="PI_KeyNo">設定するKey</param>
        Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)
            ' Marks the row as a total row through KEY_KEI_FL. The target row must already have
            ' every column written here.
            PO_DataRow("KEY_KEI_FL") = 1

            PO_DataRow("KEY1_CD") = Key1Cd
            PO_DataRow("KEY1_NM") = Key1Nm

            PO_DataRow("KEY2_CD") = Key2Cd
            PO_DataRow("KEY2_NM") = Key2Nm

            PO_DataRow("KEY3_CD") = Key3Cd
            PO_DataRow("KEY3_NM") = Key3Nm

            ' Replaces the name of the level being totalled with "計" and keeps all codes. Example:
            ' with PI_KeyNo 2, KEY1_NM keeps Key1Nm and KEY2_NM becomes "計". A number outside 1 to
            ' 3 replaces no name.
            Select Case PI_KeyNo
                Case 1
                    PO_DataRow("KEY1_NM") = "計"
                Case 2
                    PO_DataRow("KEY2_NM") = "計"
                Case 3
                    PO_DataRow("KEY3_NM") = "計"
            End Select

            PO_DataRow("INSU") = Insu
            PO_DataRow("JUR") = Jur
            PO_DataRow("TARGET_KIN") = Kin
            ' Outside gokei_zei mode, TARGET_ZEI keeps whatever value the row already had.
            If m_curJoken.SyukeiGokei = enmSyukei.gokei_zei Then
                PO_DataRow("TARGET_ZEI") = Zei
            End If

        End Sub

    End Structure

    ''' <summary>
    ''' One report column: its grid position, identifiers, heading, source field and SQL text, cell
    ''' type, width and output format.
    ''' </summary>
    Public Structure CellDef
        ''' <summary>
        ''' Column and row of the cell, assigned by Joken.AddHyoji when the cell is added.
        ''' </summary>
        Dim pt As Point
        Dim ID As String
        Dim JpnNm As String
        Dim fieldNm As String
        Dim fieldSQL As String
        Dim cellType As enmCellType
        Dim cellWidth As Integer
        Dim format As enmOutFormat

        ''' <summary>
        ''' Defaults are left-aligned text, width 50, no format, and a heading of a single space
        ''' rather than an empty string.
        ''' </summary>
        Sub Initialize()
            pt = New Point(0, 0)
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
    ''' Pairs the SQL for a key's code, name and sort order with the result field names that hold
    ''' them, plus a flag saying whether the key is a date.
    ''' </summary>
    Public Structure MeisaiSortDef
        Dim KeyCd_SQL As String
        Dim KeyNm_SQL As String
        Dim Sort_SQL As String
        Dim KeyCd_FieldNm As String
        Dim KeyNm_FieldNm As String
        Dim isDate As Boolean

        Sub Initialize()
            KeyCd_SQL = ""
            KeyNm_SQL = ""
            Sort_SQL = ""
            KeyCd_FieldNm = ""
            KeyNm_FieldNm = ""
            isDate = False
        End Sub
    End Structure
#Region "enum"
    ''' <summary>
    ''' Declaration order gives meisai 0, gokei 1 and gokei_zei 2.
    ''' </summary>
    Enum enmSyukei As Integer
        meisai
        gokei
        gokei_zei
    End Enum

    Enum enmCellType As Integer
        LeftTxt
        RightTxt
        CenterTxt
        Sur
        Jur
        Tnk
        Kin
        Sunpou
        TaniJur
        Hijyu
        Kousa
    End Enum

    Enum enmOutFormat
        none
        day
        ym
    End Enum

    ''' <remarks>DB登録されている加工情報に依存している</remarks>
    Enum enmJokenKakouKbn
        ''' <summary>
        ''' Declaration order gives Tsuu 0, Kakou 1 and All 2. GetExportData writes the number into
        ''' the SQL for Tsuu and Kakou, so reordering these members changes which rows are selected.
        ''' </summary>
        Tsuu
        Kakou
        All
    End Enum
#End Region

#End Region

#Region "データ抽出関数"
    ''' <summary>
    ''' Reads the rows for the report into PO_ds. It returns 0 on success and -255 on any failure,
    ''' with PO_ErrMsg set to the reason. The query is two SELECT DISTINCT blocks joined by UNION
    ''' ALL; they share the columns, joins and MakeJokenSQL conditions and differ in the DEN_NO test
    ''' and in where the KakouKbn filter looks. The combined result is sorted by the FK12 sort
    ''' settings.
    ''' </summary>
    Public Function GetExportData(ByRef PI_Joken As MDL_LS03_001.Joken,
                                  ByRef PO_ds As DataSet,
                                  ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder
        Dim I_ColSelect As String

        ' The result stays -255 unless every step succeeds, so each early Exit Function and the
        ' Catch block return -255.
        GetExportData = -255

        Try

            PO_ErrMsg = ""
            I_ColSelect = ""

            ' Joins each FK12 column entry's SqlColNm with ", ". Example: entries "SH.DEN_NO" and
            ' "SB.KIN" give "SH.DEN_NO, SB.KIN". Both halves use this same text as their select
            ' list, so the union's columns line up.
            For i As Integer = 0 To UBound(FK12.gusrFK12_ColSelect)
                If I_ColSelect <> "" Then
                    I_ColSelect = I_ColSelect & ", "
                End If
                I_ColSelect = I_ColSelect & FK12.gusrFK12_ColSelect(i).SqlColNm
            Next

            '抽出項目に"MIKESI_KIN"が含まれている場合は作成処理
            If I_ColSelect.IndexOf("MIKESI_KIN") >= 0 Then
                'ワークテーブル作成処理
                If (MakeWkTbl_Kesi(PO_ErrMsg) < 0) Then
                    ' Reached when the work-table step returns a negative value. The query is not
                    ' run, and PO_ErrMsg is returned as that call left it. IndexOf matches any
                    ' selected column text that contains MIKESI_KIN, and both halves join the work
                    ' table, so it must exist before the query.
                    Exit Function
                End If
            End If

            'DBへ問い合わせ
            '（計算は行っていないのでSUM指定等はせず、差額・消し込み額取得用のJOIN指定が必要）
            strSQL.AppendLine("(SELECT DISTINCT ")
            ' SB.DATA_NO and SB.LINE_NO lead each half, so the ORDER BY below can sort by them
            ' whatever columns the user selects.
            strSQL.AppendLine(" SB.DATA_NO, SB.LINE_NO, ")
            strSQL.AppendLine(I_ColSelect)
            strSQL.AppendLine("FROM ")
            ' SH, SB, SK and DN are inner joins, so a detail row with no match in any of them is
            ' left out. Every other table is a left join and only adds columns. Every join also
            ' matches KAISYA_CD.
            strSQL.AppendLine("D31_SIR_HD AS SH ")
            strSQL.AppendLine("INNER JOIN D32_SIR_BD AS SB ON " &
                              " SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("INNER JOIN M42_SIRSK AS SK ON " &
                              " SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON " &
                              " DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M34_CHOKUSOSAKI AS CS ON CS.CHOKUSO_CD = SH.CHOKUSO_CD AND CS.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = SH.TAN_CD AND TN.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = SH.BUKA_CD AND BK.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = SH.JIGYOU_CD AND JG.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON " &
                              " TI.TIKU_CD = SH.TIKU_CD AND TI.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " &
                              " HNS.HIN_SYU_CD = SB.HIN_SYU_CD AND HNS.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " &
                              " SO.SOUKO_CD = SB.SOUKO_CD AND SO.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " &
                              " HN.HIN_CD = SB.HIN_CD AND HN.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " &
                              " KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")
            ' M51_HIN_BNR is joined six times, once per level. Each join is limited by HIN_BNR_KBN
            ' to the level of the matching HIN_BNR_CD column of HN.
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " &
                              " HNB1.HIN_BNR_KBN = '1' AND " &
                              " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " &
                              " HNB2.HIN_BNR_KBN = '2' AND " &
                              " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " &
                              " HNB3.HIN_BNR_KBN = '3' AND " &
                              " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " &
                              " HNB4.HIN_BNR_KBN = '4' AND " &
                              " HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " &
                              " HNB5.HIN_BNR_KBN = '5' AND " &
                              " HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " &
                              " HNB6.HIN_BNR_KBN = '6' AND " &
                              " HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M41_SIRSK_BNR AS SKB ON " &
                              " SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD AND SKB.KAISYA_CD = SK.KAISYA_CD ")
            ' SirTN is a second alias of M29_TANTO, reached through SK.EIG_TNT_CD, separate from
            ' TN, which follows SH.TAN_CD.
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS SirTN ON " &
                              " SirTN.TAN_CD = SK.EIG_TNT_CD AND SirTN.KAISYA_CD = SK.KAISYA_CD ")

            '　消し込み額項目が含まれていたらテーブル結合
            If I_ColSelect.IndexOf("MIKESI_KIN") >= 0 Then
                '消し込み額項目があった場合は消し込み額ワークテーブル
                strSQL.AppendLine("LEFT JOIN WLS03_SIR_MIKESI AS KESI ON " &
                                  " KESI.DATA_NO = SB.DATA_NO AND KESI.MEI_SEQ = SB.MEI_SEQ AND " &
                                  " KESI.TANID = '" & FK01.gstrTanmatu & "' AND KESI.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            End If

            ' MakeJokenSQL's text follows WHERE directly and the lines below append more
            ' conditions right after it. Both halves call it with the same arguments, so they
            ' filter identically.
            strSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken, False))

            ' In this half the KakouKbn filter tests SH.KAKOU_FL. Example: Kakou produces
            ' "SH.KAKOU_FL = 1 AND ".
            If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
                strSQL.AppendLine("SH.KAKOU_FL = " & PI_Joken.KakouKbn & " AND ")
            End If

            ' The company condition always ends the first half's WHERE clause, so the text in
            ' front of it must be empty or end in AND for the SQL to be valid.
            strSQL.AppendLine("SH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '取引区分
            strSQL.AppendLine("AND SH.DEN_NO <> '999999999' ")

            'UNION ALL
            strSQL.Append(")UNION ALL( ")

            ' This half keeps only DEN_NO '999999999', and the first half excludes it. No detail
            ' row can appear in both, so UNION ALL adds no duplicates between them.
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine(" SB.DATA_NO, SB.LINE_NO, ")
            strSQL.AppendLine(I_ColSelect)
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("D31_SIR_HD AS SH ")
            strSQL.AppendLine("INNER JOIN D32_SIR_BD AS SB ON " &
                              " SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("INNER JOIN M42_SIRSK AS SK ON " &
                              " SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON " &
                              " DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M34_CHOKUSOSAKI AS CS ON CS.CHOKUSO_CD = SH.CHOKUSO_CD AND CS.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = SH.TAN_CD AND TN.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = SH.BUKA_CD AND BK.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = SH.JIGYOU_CD AND JG.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON " &
                              " TI.TIKU_CD = SH.TIKU_CD AND TI.KAISYA_CD = SH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " &
                              " HNS.HIN_SYU_CD = SB.HIN_SYU_CD AND HNS.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " &
                              " SO.SOUKO_CD = SB.SOUKO_CD AND SO.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " &
                              " HN.HIN_CD = SB.HIN_CD AND HN.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " &
                              " KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " &
                              " HNB1.HIN_BNR_KBN = '1' AND " &
                              " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " &
                              " HNB2.HIN_BNR_KBN = '2' AND " &
                              " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " &
                              " HNB3.HIN_BNR_KBN = '3' AND " &
                              " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " &
                              " HNB4.HIN_BNR_KBN = '4' AND " &
                              " HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " &
                              " HNB5.HIN_BNR_KBN = '5' AND " &
                              " HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " &
                              " HNB6.HIN_BNR_KBN = '6' AND " &
                              " HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M41_SIRSK_BNR AS SKB ON " &
                              " SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD AND SKB.KAISYA_CD = SK.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS SirTN ON " &
                              " SirTN.TAN_CD = SK.EIG_TNT_CD AND SirTN.KAISYA_CD = SK.KAISYA_CD ")

            '　消し込み額項目が含まれていたらテーブル結合
            If I_ColSelect.IndexOf("MIKESI_KIN") >= 0 Then
                '消し込み額項目があった場合は消し込み額ワークテーブル
                strSQL.AppendLine("LEFT JOIN WLS03_SIR_MIKESI AS KESI ON " &
                                  " KESI.DATA_NO = SB.DATA_NO AND KESI.MEI_SEQ = SB.MEI_SEQ AND " &
                                  " KESI.TANID = '" & FK01.gstrTanmatu & "' AND KESI.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            End If

            strSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken, False))

            If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
                ' In this half the KakouKbn filter tests SK.KAKOU_PRN_FL instead of SH.KAKOU_FL,
                ' using the same numeric value.
                strSQL.AppendLine("SK.KAKOU_PRN_FL = " & PI_Joken.KakouKbn & " AND ")
            End If

            strSQL.AppendLine("SH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '取引区分
            strSQL.AppendLine("AND SH.DEN_NO = '999999999' )")

            ' The ORDER BY comes after the closing parenthesis of the second half, so it sorts the
            ' combined result, not just one half.
            strSQL.AppendLine("ORDER BY ")
            ' Each non-empty entry among the first three FK12 sort columns is written with its
            ' sort type and a trailing comma, and SB.DATA_NO closes the list. Example: columns
            ' "SH.DEN_YMD", "", "" with type "DESC" give "ORDER BY SH.DEN_YMD DESC, SB.DATA_NO ASC
            ' , SB.LINE_NO ASC".
            For i As Integer = 0 To 2
                If FK12.gintFK12_SortCol(i) <> "" Then
                    strSQL.AppendLine(FK12.gintFK12_SortCol(i) & " " & FK12.gstrFK12_SortType(i) & ", ")
                End If
            Next
            strSQL.AppendLine(" SB.DATA_NO ASC ")
            ' SB.LINE_NO is added only when none of the three trimmed sort columns already equals
            ' it, so it never appears twice in the list.
            If Trim$(FK12.gintFK12_SortCol(0)) <> "SB.LINE_NO" And
             Trim$(FK12.gintFK12_SortCol(1)) <> "SB.LINE_NO" And
             Trim$(FK12.gintFK12_SortCol(2)) <> "SB.LINE_NO" Then
                strSQL.AppendLine(" , SB.LINE_NO ASC")
            End If

            ' A negative return from ExecuteAdapter means the read failed. The function then
            ' returns -255 with a fixed message.
            If FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "仕入データの読み込みに失敗しました"
                Exit Function
            End If

            GetExportData = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message holds the exception text,
            ' the method's reflected type and the method name. The return value stays -255.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod.ReflectedType.ToString() & vbCrLf &
                sf.GetMethod.Name()
        End Try

    End Function

#End Region

End Module
