Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Text

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Module JokenPersistence

    '''<summary>出力用の受注データを取得する</summary>
    Public Function GetExportData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim sbSQL As New StringBuilder
        Dim strCol As String
        ' Stays -255 on every Exit Try and on any exception. Only the assignment at the end of the
        ' Try sets 0.
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""

            '選択された出力項目
            strCol = ""
            ' Joins the SqlColNm of each selected column with ", " in array order. For example,
            ' two columns "JB.HIN_CD" and "HN.HINMEI" give "JB.HIN_CD, HN.HINMEI".
            For intIdx As Integer = 0 To UBound(FK12.gusrFK12_ColSelect)
                If strCol <> "" Then
                    strCol &= ", "
                End If
                strCol &= FK12.gusrFK12_ColSelect(intIdx).SqlColNm
            Next

            '残数項目がある場合は出荷集計ワークを作成
            If strCol.IndexOf("ZAN_INSU") >= 0 Or strCol.IndexOf("ZAN_JUR") >= 0 Or strCol.IndexOf("ZAN_KIN") >= 0 Then
                ' The work table must exist before the query runs, because the LEFT JOIN to
                ' WLU06_JYUTYU_SYUKKA below reads it. A negative result stops here with the
                ' message MakeWkTbl_Syukka left in PO_ErrMsg.
                If MakeWkTbl_Syukka(PI_Joken, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            ' JB.JDATA_NO and JB.LINE_NO always come first, so DISTINCT compares them together
            ' with every chosen column.
            sbSQL.AppendLine("SELECT DISTINCT ")
            sbSQL.AppendLine(" JB.JDATA_NO, JB.LINE_NO, ")
            sbSQL.AppendLine(strCol)
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine("D06_JYU_HD AS JH ")
            sbSQL.AppendLine("INNER JOIN D07_JYU_BD AS JB ON  JB.JDATA_NO = JH.JDATA_NO AND JB.KAISYA_CD = JH.KAISYA_CD ")
            sbSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON  TK.TOKSK_CD = JH.TOKSK_CD AND TK.KAISYA_CD = JH.KAISYA_CD ")
            sbSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON  DN.DENKU_CD = JB.DENKU_CD AND DN.KAISYA_CD = JB.KAISYA_CD ")
            ' With Zan, the extra condition sits inside the INNER JOIN to C06_DENKU. Lines whose
            ' slip type has a ZEIDEN_FL other than 0 find no match and are dropped from the
            ' result.
            If PI_Joken.NouhinState = enmJokenNouhin.Zan Then
                sbSQL.AppendLine(" AND DN.ZEIDEN_FL = " & 0 & " ")
            End If
            ' Uses the same test as the work table build above, so this join is added only in the
            ' case where that table was just made.
            If strCol.IndexOf("ZAN_INSU") >= 0 Or strCol.IndexOf("ZAN_JUR") >= 0 Or strCol.IndexOf("ZAN_KIN") >= 0 Then
                ' Reads only this terminal's and this company's rows of the shared work table.
                ' Single quotes in both values are doubled before they are placed in the literal.
                sbSQL.AppendLine("LEFT JOIN WLU06_JYUTYU_SYUKKA AS JS ON  JS.JDATA_NO = JB.JDATA_NO AND JS.JMEI_SEQ = JB.JMEI_SEQ AND  JS.TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND JS.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            End If
            sbSQL.AppendLine("LEFT JOIN M33_NOUNYUSAKI AS NN ON NN.NOUNYU_CD = JH.NOUNYU_CD AND NN.KAISYA_CD = JH.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = JH.TAN_CD AND TN.KAISYA_CD = JH.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = JH.BUKA_CD AND BK.KAISYA_CD = JH.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = JH.JIGYOU_CD AND JG.KAISYA_CD = JH.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON  TI.TIKU_CD = JH.TIKU_CD AND TI.KAISYA_CD = JH.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON  HNS.HIN_SYU_CD = JB.HIN_SYU_CD AND HNS.KAISYA_CD = JB.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = JB.SOUKO_CD AND SO.KAISYA_CD = JB.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M42_SIRSK AS SK ON  SK.SIRSK_CD = JB.SIRSK_CD AND SK.KAISYA_CD = JB.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = JB.HIN_CD AND HN.KAISYA_CD = JB.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON  KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")
            ' M51_HIN_BNR is joined six times, once per classification level, with HIN_BNR_KBN set
            ' to '1' through '6' to choose the level.
            sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON  HNB1.HIN_BNR_KBN = '1' AND  HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON  HNB2.HIN_BNR_KBN = '2' AND  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON  HNB3.HIN_BNR_KBN = '3' AND  HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON  HNB4.HIN_BNR_KBN = '4' AND  HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON  HNB5.HIN_BNR_KBN = '5' AND  HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON  HNB6.HIN_BNR_KBN = '6' AND  HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M31_TOKSK_BNR AS TKB ON  TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = TK.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M29_TANTO AS TokTN ON  TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = TK.KAISYA_CD ")
            sbSQL.AppendLine("LEFT JOIN M32_TOKSK AS TK2 ON  TK2.TOKSK_CD = JH.SEQSK_CD AND TK2.KAISYA_CD = JH.KAISYA_CD ")
            ' Unlike the other joins, this one takes the company code from FK01.gstrKaiCd and not
            ' from the header row.
            sbSQL.AppendLine("LEFT JOIN M32_TOKSK AS SEQ ON  SEQ.TOKSK_CD = JH.SEQSK_CD AND SEQ.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            ' The text from MakeJokenSQL is placed directly before the company filter on the next
            ' line, and nothing between them joins the two.
            sbSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            ' The company filter is always the last condition, whatever the other conditions are.
            sbSQL.AppendLine("JH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            '並び順
            sbSQL.AppendLine("ORDER BY ")
            ' Up to three sort slots are read. Each slot that is filled adds "column direction, ",
            ' so the trailing comma always leads into the fixed key JB.JDATA_NO.
            For i As Integer = 0 To 2
                If FK12.gintFK12_SortCol(i) <> "" Then
                    sbSQL.AppendLine(FK12.gintFK12_SortCol(i) & " " & FK12.gstrFK12_SortType(i) & ", ")
                End If
            Next
            ' JB.JDATA_NO ASC is always a sort key, after any chosen keys. For example, slots
            ' {"TK.TOKSK_CD","",""} with direction "DESC" give "TK.TOKSK_CD DESC, JB.JDATA_NO ASC
            ' , JB.LINE_NO ASC".
            sbSQL.AppendLine(" JB.JDATA_NO ASC ")
            ' JB.LINE_NO is appended only when no slot already sorts by it, so it never appears
            ' twice in ORDER BY. This check trims the slot, but the check in the loop above does
            ' not.
            If Trim(FK12.gintFK12_SortCol(0)) <> "JB.LINE_NO" And Trim(FK12.gintFK12_SortCol(1)) <> "JB.LINE_NO" And Trim(FK12.gintFK12_SortCol(2)) <> "JB.LINE_NO" Then
                sbSQL.AppendLine(" , JB.LINE_NO ASC")
            End If

            ' A negative result from ExecuteAdapter is treated as a read failure and replaces
            ' PO_ErrMsg with a fixed message.
            If FK01.gcnnMain.ExecuteAdapter(sbSQL.ToString(), PO_ds, "") < 0 Then
                PO_ErrMsg = "受注データの読み込みに失敗しました"
                Exit Try
            End If

            intRet = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this module and
            ' GetExportData, not the place where the exception was raised.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

        Return intRet
    End Function

    ''' <summary>
    ''' Carries one full set of search conditions, total settings and print layout. It is a
    ''' structure, so its arrays and lists are Nothing until Initialize runs, and AddHyoji or any
    ''' index into Key would fail before that.
    ''' </summary>
    Public Structure Joken
        Dim DenYmdFr As String
        Dim DenYmdTo As String
        Dim ChgYmdFr As String
        Dim ChgYmdTo As String
        ''' <summary>
        ''' ColNm_Key, ColNm_KeyRm and ColNm_KeyIsDate each get four slots from Initialize.
        ''' </summary>
        Dim ColNm_Key As String()
        Dim ColNm_KeyRm As String()
        Dim ColNm_KeyIsDate As Boolean()
        Dim NeedZanSyukei As Boolean
        Dim JokenNm As String
        Dim NouhinState As enmJokenNouhin
        ''' <summary>
        ''' Initialize sets four slots, and the saved-condition loader reads only slots 1 to 3.
        ''' </summary>
        Dim Key As String()
        ''' <summary>
        ''' Each slot switches one total level on or off. Initialize makes four slots with the first
        ''' two on.
        ''' </summary>
        Dim GokeiOn As Boolean()
        Dim SyukeiGokei As Boolean
        Dim LineCount As Integer                '行数（1 or 2）
        Dim ZeiKomi As Boolean                  '印字時金額に税を含む
        Dim ZeiSyutuHou As FKDef.genmZeiSansyutu
        ''' <summary>
        ''' Hyoji_1 and Hyoji_2 are the two display lines. Each CellDef records its column and row
        ''' in pt, set by AddHyoji.
        ''' </summary>
        Dim Hyoji_1 As List(Of CellDef)
        Dim Hyoji_2 As List(Of CellDef)
        Dim JyuNoFr As String
        Dim JyuNoTo As String
        Dim JigyouCd As String
        Dim BukaCd As String
        Dim TanCd As String
        Dim NoukiYmdFr As String
        Dim NoukiYmdTo As String
        Dim TokskCd As String
        Dim NounyuCd As String
        Dim Gotantou_Like As String
        Dim TokskTno_Like As String
        Dim TikuCd As String
        Dim Kenmei_Like As String
        Dim Tekiyou_Like As String
        Dim Memo_Like As String
        Dim InpmanCd As String
        Dim Torihiki As enmJokenTorihiki
        Dim DenkuCd As String
        Dim SoukoCd As String
        Dim HinCdFr As String
        Dim HinCdTo As String
        Dim Hinmei_Like As String
        Dim HinNm2_Like As String
        Dim SunPou1 As String
        Dim SunPou2 As String
        Dim SunPou3 As String
        Dim Sunpou4 As String
        Dim JurFr As String
        Dim JurTo As String
        Dim HinSyuCd As String
        Dim InsuFr As String
        Dim InsuTo As String
        Dim TankaFr As String
        Dim TankaTo As String
        Dim KinFr As String
        Dim KinTo As String
        Dim MeiNoukiFr As String
        Dim MeiNoukiTo As String
        Dim SirskCd As String
        Dim Bikou_Like As String
        Dim Mark As String
        Dim Chokuso As String
        Dim Tekiyou As Boolean
        Dim TokskKbn1 As String
        Dim TokskKbn2 As String
        Dim TokskKbn3 As String
        Dim TokskKbn4 As String
        Dim TokskKbn5 As String
        Dim TokskBnrCd As String
        Dim TokskSime As String
        Dim TokJigyouCd As String
        Dim TokBukaCd As String
        Dim TokTanCd As String
        Dim SeiKskCd As String
        Dim SeikskNm As String
        Dim SeikskNm2 As String
        Dim SeikskRm As String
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
        Dim HiJyu As String
        Dim Teijyaku As String
        Dim LotKubun As String
        Dim KaiPage As Boolean
        Dim DesignSheetNm As String
        Dim PageRowCount As Integer
        Dim DataStartLine As Integer

        Sub Initialize()
            DenYmdFr = ""
            DenYmdTo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            ' Four empty key names, matching the four slots of Key and GokeiOn.
            ColNm_Key = New String() {"", "", "", ""}
            ColNm_KeyRm = New String() {"", "", "", ""}
            ColNm_KeyIsDate = New Boolean(3) {}
            JokenNm = ""
            NouhinState = enmJokenNouhin.NoCheck

            Key = New String() {"", "", "", ""}
            ' Defaults to the first two totals on and the last two off.
            GokeiOn = New Boolean() {True, True, False, False}
            SyukeiGokei = False
            LineCount = 2
            ZeiKomi = True                                          '印字時金額に税を含む
            ZeiSyutuHou = FKDef.genmZeiSansyutu.Denpyo
            Hyoji_1 = New List(Of CellDef)
            Hyoji_2 = New List(Of CellDef)
            JyuNoFr = ""
            JyuNoTo = ""
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            NoukiYmdFr = ""
            NoukiYmdTo = ""
            TokskCd = ""
            NounyuCd = ""
            Gotantou_Like = ""
            TokskTno_Like = ""
            TikuCd = ""
            Kenmei_Like = ""
            Tekiyou_Like = ""
            Memo_Like = ""
            InpmanCd = ""
            Torihiki = enmJokenTorihiki.All
            DenkuCd = ""
            SoukoCd = ""
            HinCdFr = ""
            HinCdTo = ""
            Hinmei_Like = ""
            HinNm2_Like = ""
            SunPou1 = ""
            SunPou2 = ""
            SunPou3 = ""
            Sunpou4 = ""
            JurFr = ""
            JurTo = ""
            HinSyuCd = ""
            InsuFr = ""
            InsuTo = ""
            TankaFr = ""
            TankaTo = ""
            KinFr = ""
            KinTo = ""
            MeiNoukiFr = ""
            MeiNoukiTo = ""
            SirskCd = ""
            Bikou_Like = ""
            Mark = ""
            Tekiyou = False
            TokskKbn1 = ""
            TokskKbn2 = ""
            TokskKbn3 = ""
            TokskKbn4 = ""
            TokskKbn5 = ""
            TokskBnrCd = ""
            TokskSime = ""
            TokJigyouCd = ""
            TokBukaCd = ""
            TokTanCd = ""
            SeiKskCd = ""
            SeikskNm = ""
            SeikskNm2 = ""
            SeikskRm = ""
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
            HiJyu = ""
            Teijyaku = ""
            LotKubun = ""

            KaiPage = False

            DesignSheetNm = ""
            ' Page layout defaults come from the module constants, and saved values may replace
            ' them.
            PageRowCount = MC_DSN_HYO_PAGEROW
            DataStartLine = MC_DSN_HYO_START_ROW
        End Sub
        ''' <summary>
        ''' PI_hyojiNo 2 adds to the second line at row 1. Any other number, 0 or 3 included, adds
        ''' to the first line at row 0.
        ''' </summary>
        Sub AddHyoji(ByVal PI_hyojiNo As Integer, ByVal PI_cellDef As CellDef)
            If PI_hyojiNo = 2 Then
                PI_cellDef.pt.X = Hyoji_2.Count
                PI_cellDef.pt.Y = 1
                ' PI_cellDef is passed ByVal, so the position is set on this method's copy only.
                ' The caller's CellDef keeps its own pt.
                Hyoji_2.Add(PI_cellDef)
            Else
                PI_cellDef.pt.X = Hyoji_1.Count
                PI_cellDef.pt.Y = 0
                Hyoji_1.Add(PI_cellDef)
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Accumulates the totals for one group, named by up to three key code and name pairs, and
    ''' writes them out as a total row. Call Initialize first, then SetValueFromDataRow once per
    ''' detail row, then SetDataRow.
    ''' </summary>
    Public Structure GoukeiStruct
        Dim Key1Cd As String                    'キー１（レベル１）の項目コード
        Dim Key1Nm As String                    'キー１（レベル１）の項目表示名
        Dim Key2Cd As String                    'キー２（レベル２）の項目コード
        Dim Key2Nm As String                    'キー２（レベル２）の項目表示名
        Dim Key3Cd As String                    'キー３（レベル３）の項目コード
        Dim Key3Nm As String                    'キー３（レベル３）の項目表示名
        Dim Sur As Decimal                      '数量
        Dim Insu As Decimal                     '員数
        Dim Jur As Decimal                      '重量
        Dim Kin As Decimal                      '金額
        Dim Zeioff As Decimal
        Dim GenZeioff As Decimal

        ''' <summary>
        ''' Sets the group keys and sets all amounts back to zero. It is called when a new group
        ''' starts.
        ''' </summary>
        Public Sub Initialize(Optional ByVal PI_Key1Cd As String = "", Optional ByVal PI_Key1Nm As String = "", Optional ByVal PI_Key2Cd As String = "", Optional ByVal PI_Key2Nm As String = "", Optional ByVal PI_Key3Cd As String = "", Optional ByVal PI_Key3Nm As String = "")
            Key1Cd = PI_Key1Cd
            Key1Nm = PI_Key1Nm
            Key2Cd = PI_Key2Cd
            Key2Nm = PI_Key2Nm
            Key3Cd = PI_Key3Cd
            Key3Nm = PI_Key3Nm
            Sur = 0
            Insu = 0
            Jur = 0
            Kin = 0
            Zeioff = 0
            GenZeioff = 0
        End Sub

        ''' <summary>
        ''' Adds one detail row to the running totals. A DBNull in any of the five columns makes
        ''' CDec throw.
        ''' </summary>
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            Insu += CDec(PI_DataRow("INSU"))        '員数
            Jur += CDec(PI_DataRow("JUR"))          '重量
            Kin += CDec(PI_DataRow("TARGET_KIN"))   '金額
            Zeioff += CDec(PI_DataRow("ZEIOFF"))
            GenZeioff += CDec(PI_DataRow("GEN_ZEIOFF"))
        End Sub

        ''' <summary>
        ''' Writes the totals into PO_DataRow and marks it as a total row with KEY_KEI_FL = 1. The
        ''' row must have all the columns used below.
        ''' </summary>
        Public Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)
            '計（KEY_KEI_FL＝１）
            PO_DataRow.Item("KEY_KEI_FL") = 1
            PO_DataRow.Item("KEY1_CD") = Key1Cd
            PO_DataRow.Item("KEY1_NM") = Key1Nm
            PO_DataRow.Item("KEY2_CD") = Key2Cd
            PO_DataRow.Item("KEY2_NM") = Key2Nm
            PO_DataRow.Item("KEY3_CD") = Key3Cd
            PO_DataRow.Item("KEY3_NM") = Key3Nm

            '計集計行の場合、該当キーの名称を「計」にする。
            Select Case PI_KeyNo
                ' PI_KeyNo chooses which key level the row totals. That level's name becomes "計",
                ' and any other value leaves all three names as they were.
                Case 1
                    PO_DataRow.Item("KEY1_NM") = "計"
                Case 2
                    PO_DataRow.Item("KEY2_NM") = "計"
                Case 3
                    PO_DataRow.Item("KEY3_NM") = "計"
            End Select

            PO_DataRow.Item("INSU") = Insu
            PO_DataRow.Item("JUR") = Jur
            PO_DataRow.Item("TARGET_KIN") = Kin
            ' Gross profit is the tax-excluded sales total minus the tax-excluded cost total. For
            ' example, Zeioff 1000 and GenZeioff 700 give ARARI 300.
            PO_DataRow.Item("ARARI") = Zeioff - GenZeioff
            ' The rate text is computed by CalcArariRituStr from the same two totals as ARARI.
            PO_DataRow.Item("ARARI_RITU") = CalcArariRituStr(Zeioff, GenZeioff)
        End Sub
    End Structure

    ''' <summary>
    ''' Delivery state filter. GetExportData tests only for Zan, where it requires ZEIDEN_FL = 0 on
    ''' the slip type.
    ''' </summary>
    Public Enum enmJokenNouhin
        NoCheck = 0
        Zan = 1
        Sumi = 2
    End Enum

    ''' <summary>
    ''' Transaction type filter, stored as its number and read back with CType.
    ''' </summary>
    Public Enum enmJokenTorihiki
        All = 0
        Kake = 1
        Cash = 2
    End Enum


    ''' <summary>
    ''' One display cell. pt holds its column (X) and display line (Y), and AddHyoji sets both.
    ''' </summary>
    Public Structure CellDef
        Dim pt As Point
        Dim ID As String                    '項目ID
        Dim JpnNm As String
        Dim fieldNm As String
        Dim fieldSQL As String
        Dim cellType As enmCellType
        Dim cellWidth As Integer
        Dim format As enmOutFormat
        Public Sub Initialize()
            pt = New Point(0, 0)
            ID = ""                            '項目ID
            ' A single space, not an empty string, is the default heading.
            JpnNm = " "                        '日本語項目名
            fieldNm = ""                       'フィールド名
            fieldSQL = ""
            cellType = enmCellType.LeftTxt                   '項目Type

            ' Default cell width when none is given.
            cellWidth = 50
            format = enmOutFormat.none         'Day or YM
        End Sub
    End Structure

    '明細で使用するソート項目セット
    Public Structure MeisaiSortDef
        ''' <summary>
        ''' SQL expressions and result field names for one sort key: code, name and sort order.
        ''' </summary>
        Dim KeyCd_SQL As String
        Dim KeyNm_SQL As String
        Dim Sort_SQL As String
        Dim KeyCd_FieldNm As String
        Dim KeyNm_FieldNm As String
        ''' <summary>
        ''' Marks a key that holds a date value.
        ''' </summary>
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

    'セルタイプ（表示項目）
    Public Enum enmCellType
        ''' <summary>
        ''' How a cell's value is aligned or formatted. Values 3 and above name the kind of quantity
        ''' shown.
        ''' </summary>
        LeftTxt = 0
        RightTxt = 1
        CenterTxt = 2
        Sur = 3
        Jur = 4
        Tnk = 5
        Kin = 6
        Sunpou = 7
        TaniJur = 8
        Hijyu = 9
        Kousa = 10

    End Enum

    '出力形式
    Public Enum enmOutFormat
        ''' <summary>
        ''' Date output style for a cell: none, by day, or by year and month.
        ''' </summary>
        none = 0
        day = 1
        ym = 2
    End Enum

End Module
