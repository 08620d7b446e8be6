' Builds and runs the queries behind the cut-detail report, and keeps the report's condition sets.
' A Joken value carries filters, up to three sort keys and a two-line cell layout. MakeJokenSQL
' and MakeJoinTblSQL turn it into WHERE and FROM text, and GetData or GetExportData wrap those
' into a full SELECT that runs on FK01.gcnnMain. GetData also reads and changes the module-level
' MDL_LZ63_Main.m_curJoken, trimming its layout and clearing the column names of unused sort
' levels, so that shared value must be set up before the call. SetOtherValue walks a table that
' has KEY1_CD to KEY3_NM columns and inserts GoukeiStruct subtotal rows plus a grand total, while
' SaveUserJoken and SetUserJoken store and restore a Joken as one C15_UNYO row per field, and
' SetDefaultJoken with MakeCellDef builds the two built-in layouts.
Imports System.Runtime.InteropServices
Imports GrapeCity.Win.Editors

''' <summary>
''' Integer functions below start their result at -255 and set it to 0 only after their last step
''' succeeds (SetUserJoken can also return 15), so an Exit Try on failure returns -255. On an
''' exception, PO_ErrMsg receives the message followed by the type and name of stack frame 0, which
''' is the method that caught it.
''' </summary>
Module CutDetailReport

#Region "構造体"
    ''' <summary>
    ''' Holds one report condition set. A fresh New Joken leaves its arrays and lists at Nothing, so
    ''' Initialize must run before Key, GokeiOn or the display lists are used; SetUserJoken and
    ''' SetDefaultJoken both call it first. String filters use "" to mean no filter, and
    ''' MakeJokenSQL adds a clause only for fields that are not empty.
    ''' </summary>
    Public Structure Joken
        Public DenYmdFr As String
        Public DenYmdTo As String
        Public ChgYmdFr As String
        Public ChgYmdTo As String
        Public ColNm_Key1 As String
        Public ColNm_Key1Rm As String
        Public Key1RmTitle As String

        ''' <summary>
        ''' GetData fills these for sort levels 1 to 3: the column that holds the group code and the
        ''' column that holds its display name. Example: Key(2) = "倉庫" gives "SOUKO_CD" and
        ''' "SOUKO_RM". The shown loops never touch index 0.
        ''' </summary>
        Public ColNm_Key() As String
        Public ColNm_KeyRm() As String
        ''' <summary>
        ''' GetData sets an entry to True only when that level sorts by 伝票日付. Nothing in GetData
        ''' sets it back to False, so an earlier True stays until Initialize runs.
        ''' </summary>
        Public ColNm_KeyIsDate() As Boolean

        Public JokenNm As String
        ''' <summary>
        ''' Sort key labels for levels 1 to 3, using the texts that SetSortCombo offers and that
        ''' GetData's ORDER BY cases test. "" marks an unused level. In SetOtherValue an empty
        ''' Key(3) turns off the level-2 subtotals and an empty Key(2) turns off the level-1
        ''' subtotals.
        ''' </summary>
        Public Key() As String
        ''' <summary>
        ''' Per-slot subtotal switches. SaveUserJoken writes them as "1" or "0" under the keys
        ''' GokeiOn0 to GokeiOn3.
        ''' </summary>
        Public GokeiOn() As Boolean
        Public LineCount As Integer
        Public DisplayLine1Items As List(Of CellDef)
        Public DisplayLine2Items As List(Of CellDef)

        ''' <summary>
        ''' Range and match filters as typed on screen. The numeric ones (Insu, Jur, Tanka, Kin) go
        ''' through SqlNumLiteral, so a non-numeric value makes query building throw.
        ''' </summary>
        Public DenNoFr As String
        Public DenNoTo As String
        Public SoukoCd As String
        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String
        Public JyuNoFr As String
        Public JyuNoTo As String
        Public InpmanCd As String
        Public DenkuCd As String
        Public HinCdFr As String
        Public HinCdTo As String
        Public Hinmei_Like As String
        Public HinNm2_Like As String
        Public SunPou1 As String
        Public SunPou2 As String
        Public SunPou3 As String
        Public Sunpou4 As String
        Public LotNo As String
        Public LotRenban As String
        Public InsuFr As String
        Public InsuTo As String
        Public JurFr As String
        Public JurTo As String
        Public TankaFr As String
        Public TankaTo As String
        Public KinFr As String
        Public KinTo As String
        Public Bikou_Like As String
        Public HinKbn1 As String
        Public HinKbn2 As String
        Public HinKbn3 As String
        Public HinKbn4 As String
        Public HinKbn5 As String
        Public HinBnrCd1 As String
        Public HinBnrCd2 As String
        Public HinBnrCd3 As String
        Public HinBnrCd4 As String
        Public HinBnrCd5 As String
        Public HinBnrCd6 As String
        Public HiJyu As String
        Public Teijyaku As String
        Public LotKubun As String

        ''' <summary>
        ''' Page layout settings. SaveUserJoken stores them as text (KaiPage as "1" or "0"), and
        ''' SetUserJoken converts them back on load.
        ''' </summary>
        Public KaiPage As Boolean
        Public DesignSheetNm As String
        Public PageRowCount As Integer
        Public DataStartLine As Integer

        ''' -----------------------------------------------------------------------
        ''' <summary>
        ''' 構造体を初期化します
        ''' </summary>
        ''' <remarks>表示項目設定以外を初期化します</remarks>
        ''' -----------------------------------------------------------------------
        Public Sub Initialize()
            ' Resets filters and page settings to the values used when no saved setting exists. It
            ' also replaces both display lists with new empty ones, so any cells added before the
            ' call are dropped and AddHyoji calls must come after it.
            DenYmdFr = ""
            DenYmdTo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            ' Each array has four slots so that levels 1 to 3 can be used as indexes directly. The
            ' Key and ColNm loops start at 1 and leave slot 0 alone.
            ColNm_Key = {"", "", "", ""}
            ColNm_KeyRm = {"", "", "", ""}
            ColNm_KeyIsDate = New Boolean(3) {}
            JokenNm = ""
            Key = {"", "", "", ""}
            ' Subtotal switches start on for slots 0 and 1 and off for slots 2 and 3. SetUserJoken
            ' overwrites only the slots whose GokeiOn keys it finds.
            GokeiOn = {True, True, False, False}
            LineCount = 2
            DisplayLine1Items = New List(Of CellDef)
            DisplayLine2Items = New List(Of CellDef)

            DenNoFr = ""
            DenNoTo = ""
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            JyuNoFr = ""
            JyuNoTo = ""
            InpmanCd = ""
            DenkuCd = ""
            HinCdFr = ""
            HinCdTo = ""
            Hinmei_Like = ""
            HinNm2_Like = ""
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
            Bikou_Like = ""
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

            ' Default page settings: 60 rows per page and a DataStartLine of 8. Both
            ' SetDefaultJoken presets also set these same numbers explicitly.
            KaiPage = False
            DesignSheetNm = ""
            PageRowCount = 60
            DataStartLine = 8
        End Sub

        ''' -----------------------------------------------------------------------
        ''' <summary>
        ''' セルデータを追加します
        ''' </summary>
        ''' <param name="PI_hyojiNo">追加先</param>
        ''' <param name="PI_cellDef">追加するセル</param>
        ''' <remarks></remarks>
        ''' -----------------------------------------------------------------------
        Public Sub AddHyoji(PI_hyojiNo As Integer, PI_cellDef As CellDef)
            If PI_hyojiNo = 2 Then
                PI_cellDef.pt.X = DisplayLine2Items.Count
                PI_cellDef.pt.Y = 1
                DisplayLine2Items.Add(PI_cellDef)
            Else
                PI_cellDef.pt.X = DisplayLine1Items.Count
                PI_cellDef.pt.Y = 0
                DisplayLine1Items.Add(PI_cellDef)
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Running totals for one group, together with the key codes and names that identify it.
    ''' SetOtherValue keeps one of these per subtotal level and one for the grand total.
    ''' </summary>
    Public Structure GoukeiStruct
        Public Key1Cd As String
        Public Key1Nm As String
        Public Key2Cd As String
        Public Key2Nm As String
        Public Key3Cd As String
        Public Key3Nm As String

        ''' <summary>
        ''' Decimal sums of INSU, JUR and TARGET_KIN; Initialize sets them back to 0.
        ''' </summary>
        Public Insu As Decimal
        Public Jur As Decimal
        Public Kin As Decimal

        ''' -----------------------------------------------------------------------
        ''' <summary>
        ''' キーを設定し、合計値を初期化する
        ''' </summary>
        ''' <remarks></remarks>
        ''' -----------------------------------------------------------------------
        Public Sub Initialize(Optional PI_Key1Cd As String = "",
                              Optional PI_Key1Nm As String = "",
                              Optional PI_Key2Cd As String = "",
                              Optional PI_Key2Nm As String = "",
                              Optional PI_Key3Cd As String = "",
                              Optional PI_Key3Nm As String = "")
            ' Starts a new group: it stores the group's keys (unused ones stay "") and zeroes the
            ' sums. SetOtherValue calls it only after the previous group's subtotal row has been
            ' written from these fields.
            Key1Cd = PI_Key1Cd
            Key1Nm = PI_Key1Nm
            Key2Cd = PI_Key2Cd
            Key2Nm = PI_Key2Nm
            Key3Cd = PI_Key3Cd
            Key3Nm = PI_Key3Nm
            Insu = 0
            Jur = 0
            Kin = 0
        End Sub

        ''' -----------------------------------------------------------------------
        ''' <summary>
        ''' データ行から合計に必要な項目を読み込む
        ''' </summary>
        ''' <param name="PI_DataRow">読み込むデータ行</param>
        ''' <remarks></remarks>
        ''' -----------------------------------------------------------------------
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            ' Adds one data row into the sums, converting each value with CDec. TARGET_KIN is the
            ' alias GetData gives to CUT.GENKA, so rows from GetData's query carry it.
            Insu += CDec(PI_DataRow("INSU"))
            Jur += CDec(PI_DataRow("JUR"))
            Kin += CDec(PI_DataRow("TARGET_KIN"))
        End Sub

        ''' -----------------------------------------------------------------------
        ''' <summary>
        ''' 合計行として設定する
        ''' </summary>
        ''' <param name="PI_KeyNo"></param>
        ''' <param name="PO_DataRow">設定する行を追加するDataTable</param>
        ''' <remarks></remarks>
        ''' -----------------------------------------------------------------------
        Public Sub SetDataRow(PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)
            ' Writes this group as a subtotal row. A KEY_KEI_FL of 1 marks it as a subtotal, while
            ' the grand total row that SetOtherValue appends uses 0.
            PO_DataRow("KEY_KEI_FL") = 1
            PO_DataRow("KEY1_CD") = Key1Cd
            PO_DataRow("KEY1_NM") = Key1Nm
            PO_DataRow("KEY2_CD") = Key2Cd
            PO_DataRow("KEY2_NM") = Key2Nm
            PO_DataRow("KEY3_CD") = Key3Cd
            PO_DataRow("KEY3_NM") = Key3Nm
            ' PI_KeyNo picks which name column is overwritten with "計". Example: for the level-2
            ' group (key1 A, key2 B), SetOtherValue passes 2, so KEY1_NM keeps its stored value
            ' and KEY2_NM becomes "計". A number outside 1 to 3 leaves all the names as stored.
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
        End Sub

    End Structure

    ''' <summary>
    ''' Defines one report cell: the ID that is saved, the header text, the source column, the cell
    ''' type, the width and the output format. MakeCellDef fills it from the ID, and AddHyoji places
    ''' it in a line.
    ''' </summary>
    Public Structure CellDef
        Public pt As Point
        Public ID As String
        Public JpnNm As String
        ''' <summary>
        ''' Name of the column in GetData's result that the cell shows, such as "DEN_NO". It is ""
        ''' for blank spacer cells and for IDs that MakeCellDef does not know.
        ''' </summary>
        Public fieldNm As String
        Public cellType As enmCellType
        Public cellWidth As Integer
        Public format As enmOutFormat

        ''' -----------------------------------------------------------------------
        ''' <summary>
        ''' 初期化します
        ''' </summary>
        ''' <remarks></remarks>
        ''' -----------------------------------------------------------------------
        Public Sub Initialize()
            pt = New Point(0, 0)
            ID = ""
            ' A single space, not "", so a plainly initialized cell does not count as blank in
            ' GetData's trailing-column trim. Only MakeCellDef("") produces the empty header that
            ' the trim removes.
            JpnNm = " "
            fieldNm = ""
            cellType = enmCellType.LeftTxt
            cellWidth = 50
            format = enmOutFormat.none
        End Sub
    End Structure
#End Region

#Region "列挙体"
    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' セルのタイプ
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------
    Public Enum enmCellType
        ''' <summary>
        ''' MakeCellDef uses LeftTxt (through Initialize) and RightTxt for text fields. For numeric
        ''' fields it uses Sur for 員数, Jur for 重量, Tnk for 原単価, Kin for 原価, Sunpou for the
        ''' dimensions and TaniJur for 単位重量. It assigns neither CenterTxt nor Hijyu.
        ''' </summary>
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
    End Enum

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' 出力フォーマット
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------
    Public Enum enmOutFormat
        ''' <summary>
        ''' MakeCellDef sets day only for the 伝票日付 cell; every other cell keeps none.
        ''' </summary>
        none
        day
    End Enum

#End Region

#Region "データ抽出"
    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' データの読み込み
    ''' </summary>
    ''' <param name="PI_Joken">抽出条件</param>
    ''' <param name="PO_ds">読み込んだデータテーブル</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:エラー終了</returns>
    ''' <remarks>
    ''' </remarks>
    ''' 「000」問題対応　20200602
    ''' -----------------------------------------------------------------------
    Public Function GetData(ByRef PI_Joken As Joken,
                             ByRef PO_ds As DataSet,
                             ByRef PO_ErrMsg As String) As Integer
        ' Runs the report's main SELECT into PO_ds. Before building the SQL it trims trailing
        ' blank columns from MDL_LZ63_Main.m_curJoken. The sort loop reads Key from m_curJoken and
        ' writes ColNm_Key, ColNm_KeyRm and ColNm_KeyIsDate into PI_Joken, while the WHERE clause
        ' comes from PI_Joken.
        Dim _Sql As New System.Text.StringBuilder
        Dim _RetFunc As Integer = -255

        Try

            Dim _intNo As Integer
            PO_ErrMsg = ""

            If MDL_LZ63_Main.m_curJoken.DisplayLine1Items.Count > 0 Then
                For _intNo = MDL_LZ63_Main.m_curJoken.DisplayLine1Items.Count - 1 To 0 Step -1
                    If MDL_LZ63_Main.m_curJoken.LineCount = 1 Then
                        If MDL_LZ63_Main.m_curJoken.DisplayLine1Items.Item(_intNo).JpnNm = "" Then
                            MDL_LZ63_Main.m_curJoken.DisplayLine1Items.RemoveAt(_intNo)
                            MDL_LZ63_Main.m_curJoken.DisplayLine2Items.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        ' Two-line layout: a column is removed only when both of its cells are
                        ' blank. DisplayLine2Items must have an entry at every index that is
                        ' checked here, or the Item call throws.
                        If MDL_LZ63_Main.m_curJoken.DisplayLine1Items.Item(_intNo).JpnNm = "" And
                           MDL_LZ63_Main.m_curJoken.DisplayLine2Items.Item(_intNo).JpnNm = "" Then
                            MDL_LZ63_Main.m_curJoken.DisplayLine1Items.RemoveAt(_intNo)
                            MDL_LZ63_Main.m_curJoken.DisplayLine2Items.RemoveAt(_intNo)
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If

            '********** ↓SQL文・共通部分を作成 **********
            _Sql.AppendLine("SELECT ")

            ' Raw cut-record columns. DATA_NO and MEI_SEQ also act as the final ORDER BY
            ' tie-breakers.
            _Sql.AppendLine(" CUT.DATA_NO, CUT.DEN_NO, CUT.TAN_CD, CUT.JDATA_NO, CUT.JYU_NO, CUT.JMEI_SEQ, ")
            _Sql.AppendLine(" CUT.DEN_YMD, CUT.LINE_NO, CUT.MEI_SEQ, CUT.DENKU_CD, CUT.HIN_CD, CUT.HIN_NM1, CUT.HIN_NM2, ")
            _Sql.AppendLine(" CUT.SUNPOU_1, CUT.SUNPOU_2, CUT.SUNPOU_3, CUT.SUNPOU_4, CUT.TANI_JUR, CUT.SOUKO_CD, CUT.LOT_NO, CUT.LOT_RENBAN, ")
            ' CUT.GENKA is returned as TARGET_KIN. This is the name GoukeiStruct sums and the 原価
            ' cell reads.
            _Sql.AppendLine(" CUT.INSU, CUT.JUR, CUT.G_TANKA_KBN, CUT.GENTANKA, CUT.GENKA AS TARGET_KIN, CUT.BIKOU, ")
            _Sql.AppendLine(" DN.DENKU_RM, ")
            ' Order number plus the order line number padded to three digits. Example: JYU_NO
            ' "A100" with JB.LINE_NO 7 gives RIGHT('0007', 3) = "007", so the result is
            ' "A100-007". When no order detail row joins, ISNULL yields '' and the result ends in
            ' "-000". An empty JYU_NO gives ''.
            _Sql.AppendLine(" (CASE WHEN CUT.JYU_NO <> '' THEN CUT.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")
            ' The order-side columns come from LEFT JOINs, so ISNULL gives '' or 0 when a cut
            ' record has no matching order detail or header.
            _Sql.AppendLine(" ISNULL(JH.TOKSK_NM1,'') AS JYU_TOKSK_NM1, ")
            _Sql.AppendLine(" ISNULL(JB.HIN_CD,'') AS JYU_HIN_CD, ")
            _Sql.AppendLine(" ISNULL(JB.HIN_NM1,'') AS JYU_HIN_NM1, ")
            _Sql.AppendLine(" ISNULL(JB.KIKAKU,'') AS JYU_KIKAKU, ")
            _Sql.AppendLine(" ISNULL(JB.SUNPOU_1,0) AS JYU_SUNPOU_1, ")
            _Sql.AppendLine(" ISNULL(JB.SUNPOU_2,0) AS JYU_SUNPOU_2, ")
            _Sql.AppendLine(" ISNULL(JB.SUNPOU_3,0) AS JYU_SUNPOU_3, ")
            _Sql.AppendLine(" ISNULL(JB.SUNPOU_4,0) AS JYU_SUNPOU_4, ")
            _Sql.AppendLine(" ISNULL(JB.SOUKO_CD,'') AS JYU_SOUKO_CD, ")
            _Sql.AppendLine(" ISNULL(JSO.SOUKO_RM,'') AS JYU_SOUKO_RM, ")
            _Sql.AppendLine(" ISNULL(JB.INSU,0) AS JYU_INSU, ")
            _Sql.AppendLine(" ISNULL(JB.JUR,0) AS JYU_JUR, ")

            ' When the LEFT JOIN finds no master row, these master names come out as a single
            ' space instead of NULL.
            _Sql.AppendLine(" ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM,")
            _Sql.AppendLine(" ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM,")
            _Sql.AppendLine(" ISNULL(TN.TAN_RM, ' ') AS TAN_RM,")
            _Sql.AppendLine(" ISNULL(HN.HIN_KM, ' ') AS HIN_KM,")
            _Sql.AppendLine(" ISNULL(HN.HIN_RM, ' ') AS HIN_RM,")

            ' Turns the product's LOT flag into a label. A value of 0 gives '通常商品'. Any other
            ' value gives 'LOT商品', including NULL when no M52_HIN row matches.
            _Sql.AppendLine(" (CASE WHEN HN.LOT_FL=0 THEN '通常商品' ELSE 'LOT商品' END ) AS LOT_FL, ")

            ' 定尺長さ
            _Sql.AppendLine(" HN.SUNPOU_4 AS TEIJYAKU, ")

            ' N202204 'DRY NO DATA 対応 20220706 START
            _Sql.AppendLine(" ISNULL(HN.HIN_BNR_CD1, ' ') AS HIN_BNR_CD1, ")
            ' This column has no trailing comma, and each column after it starts with a comma, so
            ' the list ends without a stray comma before FROM. A column added after this point
            ' must also start with a comma.
            _Sql.AppendLine(" ISNULL(HNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1 ")

            _Sql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD2, ' ') AS HIN_BNR_CD2 ")
            _Sql.AppendLine(" ,ISNULL(HNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2 ")

            _Sql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD3, ' ') AS HIN_BNR_CD3 ")
            _Sql.AppendLine(" ,ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3 ")

            _Sql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD3, ' ') AS HIN_BNR_CD3 ")
            _Sql.AppendLine(" ,ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3 ")

            _Sql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD4, ' ') AS HIN_BNR_CD4 ")
            _Sql.AppendLine(" ,ISNULL(HNB4.HIN_BNR_NM, ' ') AS HIN_BNR_NM4 ")

            _Sql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD5, ' ') AS HIN_BNR_CD5 ")
            _Sql.AppendLine(" ,ISNULL(HNB5.HIN_BNR_NM, ' ') AS HIN_BNR_NM5 ")

            _Sql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD6, ' ') AS HIN_BNR_CD6 ")
            _Sql.AppendLine(" ,ISNULL(HNB6.HIN_BNR_NM, ' ') AS HIN_BNR_NM6 ")

            ' DRY NO DATA 対応 20220706 END

            _Sql.AppendLine("FROM ")
            ' MakeJoinTblSQL supplies the FROM text. The column list above and MakeJokenSQL's
            ' clauses depend on its aliases: CUT, SO, DN, TN, BK, JG, HN, HNB1 to HNB6, JB, JH and
            ' JSO.
            _Sql.Append(MakeJoinTblSQL(PI_Joken))

            ' Every clause from MakeJokenSQL ends with "AND ", so the company condition appended
            ' next is what closes the chain. With no filters set, the WHERE holds only that
            ' condition.
            _Sql.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            _Sql.AppendLine(" CUT.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            '********** ↑SQL文・共通部分を作成 **********
            _Sql.Append("ORDER BY ")
            ' Builds ORDER BY from sort levels 1 to 3. The first combo in SetSortCombo has no
            ' blank entry, so Key(1) normally has a value and gets no leading comma. Later levels
            ' that are not empty are prefixed with ", ".
            For intNo As Integer = 1 To 3
                ' An unused level clears its column names on m_curJoken itself, so later steps
                ' find no group column for that level.
                If MDL_LZ63_Main.m_curJoken.Key(intNo) = "" Then
                    MDL_LZ63_Main.m_curJoken.ColNm_Key(intNo) = ""
                    MDL_LZ63_Main.m_curJoken.ColNm_KeyRm(intNo) = ""
                Else
                    If intNo <> 1 Then
                        _Sql.Append(", ")
                    End If
                    ' Maps each key label to its sort columns, and records the code and name
                    ' columns for the level. Example: Key(1) = "商品" appends "CUT.HIN_CD ASC" and
                    ' sets ColNm_Key(1) = "HIN_CD" and ColNm_KeyRm(1) = "HIN_RM".
                    Select Case MDL_LZ63_Main.m_curJoken.Key(intNo)
                        Case "受注No"
                            ' 受注No sorts by the order number and then the order detail sequence,
                            ' so the lines of one order keep their order. JYU_NO serves as both
                            ' the code column and the name column.
                            _Sql.Append("CUT.JYU_NO ASC, CUT.JMEI_SEQ ASC ")
                            PI_Joken.ColNm_Key(intNo) = "JYU_NO"
                            PI_Joken.ColNm_KeyRm(intNo) = "JYU_NO"
                        Case "倉庫"
                            _Sql.Append("CUT.SOUKO_CD ASC ")
                            PI_Joken.ColNm_Key(intNo) = "SOUKO_CD"
                            PI_Joken.ColNm_KeyRm(intNo) = "SOUKO_RM"
                        Case "商品"
                            _Sql.Append("CUT.HIN_CD ASC ")
                            PI_Joken.ColNm_Key(intNo) = "HIN_CD"
                            PI_Joken.ColNm_KeyRm(intNo) = "HIN_RM"
                        Case "伝票日付"
                            _Sql.Append("CUT.DEN_YMD ASC ")
                            PI_Joken.ColNm_Key(intNo) = "DEN_YMD"
                            PI_Joken.ColNm_KeyRm(intNo) = "DEN_YMD"
                            PI_Joken.ColNm_KeyIsDate(intNo) = True
                        Case "伝票No"
                            _Sql.Append("CUT.DEN_NO ASC ")
                            PI_Joken.ColNm_Key(intNo) = "DEN_NO"
                            PI_Joken.ColNm_KeyRm(intNo) = "DEN_NO"
                        Case "伝区"
                            ' 伝区 sorts by DN.DENKU_RM, the name column, and uses it as both the
                            ' code and the name for the level.
                            _Sql.Append("DN.DENKU_RM ASC ")
                            PI_Joken.ColNm_Key(intNo) = "DENKU_RM"
                            PI_Joken.ColNm_KeyRm(intNo) = "DENKU_RM"
                        Case "商品カナ名"
                            _Sql.Append("HN.HIN_KM ASC ")
                            PI_Joken.ColNm_Key(intNo) = "HIN_KM"
                            PI_Joken.ColNm_KeyRm(intNo) = "HIN_KM"
                        Case "商品分類１"
                            _Sql.Append("HN.HIN_BNR_CD1 ASC ")
                            PI_Joken.ColNm_Key(intNo) = "HIN_BNR_CD1"
                            PI_Joken.ColNm_KeyRm(intNo) = "HIN_BNR_NM1"
                        Case "商品分類２"
                            _Sql.Append("HN.HIN_BNR_CD2 ASC ")
                            PI_Joken.ColNm_Key(intNo) = "HIN_BNR_CD2"
                            PI_Joken.ColNm_KeyRm(intNo) = "HIN_BNR_NM2"
                        Case "商品分類３"
                            _Sql.Append("HN.HIN_BNR_CD3 ASC ")
                            PI_Joken.ColNm_Key(intNo) = "HIN_BNR_CD3"
                            PI_Joken.ColNm_KeyRm(intNo) = "HIN_BNR_NM3"
                    End Select
                End If
            Next
            ' Tie-breakers after the chosen keys, so records with equal keys come out in DATA_NO
            ' order and then MEI_SEQ order.
            _Sql.AppendLine(", CUT.DATA_NO ASC, MEI_SEQ ASC ")

            ' A negative result from ExecuteAdapter counts as failure. On success, that call has
            ' filled PO_ds.
            If FK01.gcnnMain.ExecuteAdapter(_Sql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "切断データの読み込みに失敗しました"
                Exit Try
            End If

            _RetFunc = 0

        Catch _ex As Exception

            ' Frame 0 of a new StackTrace is GetData itself, so the message names this module and
            ' method after the exception text.
            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            PO_ErrMsg = _ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.Name

        End Try

        Return _RetFunc

    End Function

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' SQL文のWHERE句を作成します
    ''' </summary>
    ''' <param name="PI_Joken">画面の抽出条件</param>
    ''' <returns>作成したWHERE句(Where自体は含みません)</returns>
    ''' <remarks></remarks>
    ''' 「000」問題対応　20200602
    ''' -----------------------------------------------------------------------
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken) As String
        ' Builds the filter part of the WHERE clause, with one clause for each Joken field that is
        ' not empty. Each clause ends with "AND ", so the caller must append a final condition.
        ' Text values go through SqlStrLiteral and numbers through SqlNumLiteral before being
        ' placed in the SQL.
        Dim _sbSQL As New System.Text.StringBuilder

        '**********　↓抽出条件分　↓**********
        '伝票日付
        If Not PI_Joken.DenYmdFr = "" Then
            ' Each bound of a range is applied on its own, so either end can be left open by
            ' leaving it empty.
            _sbSQL.AppendLine("CUT.DEN_YMD >= '" & SqlStrLiteral(PI_Joken.DenYmdFr) & "' AND ")
        End If
        If Not PI_Joken.DenYmdTo = "" Then
            _sbSQL.AppendLine("CUT.DEN_YMD <= '" & SqlStrLiteral(PI_Joken.DenYmdTo) & "' AND ")
        End If

        '更新日時設定
        If PI_Joken.ChgYmdFr <> "" Then
            ' Update dates are widened to whole days: From starts at 00:00:00 and To ends at
            ' 23:59:59. A To date therefore includes records changed at any time on that day.
            ' Com06_DayFmt shapes the date text first.
            _sbSQL.AppendLine("CUT.CHG_YMD >= '" & SqlStrLiteral(Com06.Com06_DayFmt(PI_Joken.ChgYmdFr)) & " 00:00:00' AND ")
        End If
        If PI_Joken.ChgYmdTo <> "" Then
            _sbSQL.AppendLine("CUT.CHG_YMD <= '" & SqlStrLiteral(Com06.Com06_DayFmt(PI_Joken.ChgYmdTo)) & " 23:59:59' AND ")
        End If

        '伝票No
        If Not PI_Joken.DenNoFr = "" Then
            _sbSQL.AppendLine("CUT.DEN_NO >= '" & SqlStrLiteral(PI_Joken.DenNoFr) & "' AND ")
        End If
        If Not PI_Joken.DenNoTo = "" Then
            _sbSQL.AppendLine("CUT.DEN_NO <= '" & SqlStrLiteral(PI_Joken.DenNoTo) & "' AND ")
        End If
        '倉庫
        If Not PI_Joken.SoukoCd = "" Then
            _sbSQL.AppendLine("CUT.SOUKO_CD = '" & SqlStrLiteral(PI_Joken.SoukoCd) & "' AND ")
        End If
        '事業所
        If Not PI_Joken.JigyouCd = "" Then
            ' JG is reached from TN through BK by LEFT JOINs. A condition on JG here drops cut
            ' records whose 担当者 has no matching 部課 or 事業所, because NULL never equals the code.
            _sbSQL.AppendLine("JG.JIGYOU_CD = '" & SqlStrLiteral(PI_Joken.JigyouCd) & "' AND ")
        End If
        '部課
        If Not PI_Joken.BukaCd = "" Then
            _sbSQL.AppendLine("BK.BUKA_CD = '" & SqlStrLiteral(PI_Joken.BukaCd) & "' AND ")
        End If
        '担当者
        If Not PI_Joken.TanCd = "" Then
            _sbSQL.AppendLine("CUT.TAN_CD = '" & SqlStrLiteral(PI_Joken.TanCd) & "' AND ")
        End If
        '受注No
        If Not Trim(PI_Joken.JyuNoFr) = "" Then
            ' Only the 受注No range and 伝区 test the trimmed value, so a value made only of spaces
            ' counts as empty for them. The other fields add a clause for any string that is not
            ' empty.
            _sbSQL.AppendLine("CUT.JYU_NO >= '" & SqlStrLiteral(PI_Joken.JyuNoFr) & "' AND ")
        End If
        If Not Trim(PI_Joken.JyuNoTo) = "" Then
            _sbSQL.AppendLine("CUT.JYU_NO <= '" & SqlStrLiteral(PI_Joken.JyuNoTo) & "' AND ")
        End If
        '入力者
        If Not PI_Joken.InpmanCd = "" Then
            _sbSQL.AppendLine("CUT.INPMAN = '" & SqlStrLiteral(PI_Joken.InpmanCd) & "' AND ")
        End If
        '商品From/To
        If Not PI_Joken.HinCdFr = "" Then
            _sbSQL.AppendLine("CUT.HIN_CD >= '" & SqlStrLiteral(PI_Joken.HinCdFr) & "' AND ")
        End If
        If Not PI_Joken.HinCdTo = "" Then
            _sbSQL.AppendLine("CUT.HIN_CD <= '" & SqlStrLiteral(PI_Joken.HinCdTo) & "' AND ")
        End If
        '品名
        If Not PI_Joken.Hinmei_Like = "" Then
            ' Contains match: the text is wrapped in % on both sides and sent as an N'' literal so
            ' Unicode names match.
            _sbSQL.AppendLine("(CUT.HIN_NM1 LIKE N'%" & SqlStrLiteral(PI_Joken.Hinmei_Like) & "%') AND ")
        End If
        '規格・型番
        If Not PI_Joken.HinNm2_Like = "" Then
            _sbSQL.AppendLine("(CUT.HIN_NM2 LIKE N'%" & SqlStrLiteral(PI_Joken.HinNm2_Like) & "%') AND ")
        End If
        '伝区
        If Not Trim(PI_Joken.DenkuCd) = "" Then
            _sbSQL.AppendLine("CUT.DENKU_CD = '" & SqlStrLiteral(PI_Joken.DenkuCd) & "' AND ")
        End If
        '員数
        If Not PI_Joken.InsuFr = "" Then
            ' Numeric bounds are inserted without quotes, after SqlNumLiteral has normalised them.
            ' A value that does not parse throws, and the calling function's Catch turns that into
            ' its -255 result.
            _sbSQL.AppendLine("CUT.INSU >= " & SqlNumLiteral(PI_Joken.InsuFr) & " AND ")
        End If
        If Not PI_Joken.InsuTo = "" Then
            _sbSQL.AppendLine("CUT.INSU <= " & SqlNumLiteral(PI_Joken.InsuTo) & " AND ")
        End If
        '重量
        If Not PI_Joken.JurFr = "" Then
            _sbSQL.AppendLine("CUT.JUR >= " & SqlNumLiteral(PI_Joken.JurFr) & " AND ")
        End If
        If Not PI_Joken.JurTo = "" Then
            _sbSQL.AppendLine("CUT.JUR <= " & SqlNumLiteral(PI_Joken.JurTo) & " AND ")
        End If
        '単価
        If Not PI_Joken.TankaFr = "" Then
            _sbSQL.AppendLine("CUT.GENTANKA >= " & SqlNumLiteral(PI_Joken.TankaFr) & " AND ")
        End If
        If Not PI_Joken.TankaTo = "" Then
            _sbSQL.AppendLine("CUT.GENTANKA <= " & SqlNumLiteral(PI_Joken.TankaTo) & " AND ")
        End If
        '金額
        If Not PI_Joken.KinFr = "" Then
            _sbSQL.AppendLine("CUT.GENKA >= " & SqlNumLiteral(PI_Joken.KinFr) & " AND ")
        End If
        If Not PI_Joken.KinTo = "" Then
            _sbSQL.AppendLine("CUT.GENKA <= " & SqlNumLiteral(PI_Joken.KinTo) & " AND ")
        End If
        '備考
        If Not PI_Joken.Bikou_Like = "" Then
            _sbSQL.AppendLine("CUT.BIKOU LIKE N'%" & SqlStrLiteral(PI_Joken.Bikou_Like) & "%' AND ")
        End If
        '寸法１
        If Not PI_Joken.SunPou1 = "" Then
            ' The dimension, LOT and 定尺 fields act only as upper bounds. Each adds a <= test
            ' against a quoted literal, with no matching lower bound.
            _sbSQL.AppendLine("CUT.SUNPOU_1 <= '" & SqlStrLiteral(PI_Joken.SunPou1) & "' AND ")
        End If
        '寸法２
        If Not PI_Joken.SunPou2 = "" Then
            _sbSQL.AppendLine("CUT.SUNPOU_2 <= '" & SqlStrLiteral(PI_Joken.SunPou2) & "' AND ")
        End If
        '寸法３
        If Not PI_Joken.SunPou3 = "" Then
            _sbSQL.AppendLine("CUT.SUNPOU_3 <= '" & SqlStrLiteral(PI_Joken.SunPou3) & "' AND ")
        End If
        '寸法４
        If Not PI_Joken.Sunpou4 = "" Then
            _sbSQL.AppendLine("CUT.SUNPOU_4 <= '" & SqlStrLiteral(PI_Joken.Sunpou4) & "' AND ")
        End If
        'LOTNo
        If Not PI_Joken.LotNo = "" Then
            _sbSQL.AppendLine("CUT.LOT_NO <= '" & SqlStrLiteral(PI_Joken.LotNo) & "' AND ")
        End If
        'LOT連番
        If Not PI_Joken.LotRenban = "" Then
            _sbSQL.AppendLine("CUT.LOT_RENBAN <= '" & SqlStrLiteral(PI_Joken.LotRenban) & "' AND ")
        End If
        '商品区分１
        If Not PI_Joken.HinKbn1 = "" Then
            ' 商品区分 and 商品分類 fields are exact matches on product master columns. When any of them
            ' is set, records whose product has no M52_HIN row are excluded.
            _sbSQL.AppendLine("HN.HIN_KBN1 = '" & SqlStrLiteral(PI_Joken.HinKbn1) & "' AND ")
        End If
        '商品区分２
        If Not PI_Joken.HinKbn2 = "" Then
            _sbSQL.AppendLine("HN.HIN_KBN2 = '" & SqlStrLiteral(PI_Joken.HinKbn2) & "' AND ")
        End If
        '商品区分３
        If Not PI_Joken.HinKbn3 = "" Then
            _sbSQL.AppendLine("HN.HIN_KBN3 = '" & SqlStrLiteral(PI_Joken.HinKbn3) & "' AND ")
        End If
        '商品区分４
        If Not PI_Joken.HinKbn4 = "" Then
            _sbSQL.AppendLine("HN.HIN_KBN4 = '" & SqlStrLiteral(PI_Joken.HinKbn4) & "' AND ")
        End If
        '商品区分５
        If Not PI_Joken.HinKbn5 = "" Then
            _sbSQL.AppendLine("HN.HIN_KBN5 = '" & SqlStrLiteral(PI_Joken.HinKbn5) & "' AND ")
        End If
        '商品分類１
        If Not PI_Joken.HinBnrCd1 = "" Then
            _sbSQL.AppendLine("HN.HIN_BNR_CD1 = '" & SqlStrLiteral(PI_Joken.HinBnrCd1) & "' AND ")
        End If
        '商品分類２
        If Not PI_Joken.HinBnrCd2 = "" Then
            _sbSQL.AppendLine("HN.HIN_BNR_CD2 = '" & SqlStrLiteral(PI_Joken.HinBnrCd2) & "' AND ")
        End If
        '商品分類３
        If Not PI_Joken.HinBnrCd3 = "" Then
            _sbSQL.AppendLine("HN.HIN_BNR_CD3 = '" & SqlStrLiteral(PI_Joken.HinBnrCd3) & "' AND ")
        End If
        '商品分類４
        If Not PI_Joken.HinBnrCd4 = "" Then
            _sbSQL.AppendLine("HN.HIN_BNR_CD4 = '" & SqlStrLiteral(PI_Joken.HinBnrCd4) & "' AND ")
        End If
        '商品分類５
        If Not PI_Joken.HinBnrCd5 = "" Then
            _sbSQL.AppendLine("HN.HIN_BNR_CD5 = '" & SqlStrLiteral(PI_Joken.HinBnrCd5) & "' AND ")
        End If
        '商品分類６
        If Not PI_Joken.HinBnrCd6 = "" Then
            _sbSQL.AppendLine("HN.HIN_BNR_CD6 = '" & SqlStrLiteral(PI_Joken.HinBnrCd6) & "' AND ")
        End If
        '定尺長さ
        If Not PI_Joken.Teijyaku = "" Then
            _sbSQL.AppendLine("HN.SUNPOU_4 <= '" & SqlStrLiteral(PI_Joken.Teijyaku) & "' AND ")
        End If
        'LOT区分
        If Not PI_Joken.LotKubun = "" Then
            _sbSQL.AppendLine("HN.LOT_FL <= '" & SqlStrLiteral(PI_Joken.LotKubun) & "' AND ")
        End If

        '**********　↑抽出条件分　↑**********

        Return _sbSQL.ToString

    End Function

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符を二重化します
    ''' </summary>
    ''' -----------------------------------------------------------------------
    Private Function SqlStrLiteral(ByVal PI_Str As String) As String
        ' Doubles single quotes so the value can sit inside a '...' SQL literal; Nothing becomes
        ' "". Example: ab'c becomes ab''c, which SQL Server reads back as ab'c.
        If PI_Str Is Nothing Then
            Return ""
        End If
        Return PI_Str.Replace("'", "''")
    End Function

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' SQL数値リテラルとして数値文字列を整形します
    ''' </summary>
    ''' -----------------------------------------------------------------------
    Private Function SqlNumLiteral(ByVal PI_Str As String) As String
        ' Parses the text using the current culture's number rules (sign, thousands separators,
        ' decimal point) and writes the result in invariant form. Example: under a culture that
        ' groups with commas, " 1,234.50 " becomes "1234.50". The shown callers pass only strings
        ' that are not empty.
        Return Decimal.Parse(PI_Str.Trim(), Globalization.NumberStyles.Number,
                             Globalization.CultureInfo.CurrentCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' 結合テーブル用SQLを作成する
    ''' </summary>
    ''' <param name="PI_Joken">抽出条件</param>
    ''' <returns>作成したSQL</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------
    Public Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String
        ' Returns the FROM list, starting at D63_CUT AS CUT. Each join matches on KAISYA_CD as
        ' well as on the code, which keeps master rows of other companies out.
        Dim _sbSQL As New System.Text.StringBuilder

        _sbSQL.AppendLine("D63_CUT AS CUT ")
        _sbSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = CUT.SOUKO_CD AND SO.KAISYA_CD = CUT.KAISYA_CD ")
        ' INNER JOIN: a cut record whose DENKU_CD has no C06_DENKU row is left out of the result
        ' entirely, unlike with the LEFT JOINs around it.
        _sbSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON  DN.DENKU_CD = CUT.DENKU_CD AND DN.KAISYA_CD = CUT.KAISYA_CD ")
        _sbSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = CUT.TAN_CD AND TN.KAISYA_CD = CUT.KAISYA_CD ")
        ' 部課 is found through the 担当者's BUKA_CD, and 事業所 through the 部課's JIGYOU_CD. This forms
        ' the chain that MakeJokenSQL filters on.
        _sbSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = TN.BUKA_CD AND BK.KAISYA_CD = TN.KAISYA_CD ")
        _sbSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = BK.JIGYOU_CD AND JG.KAISYA_CD = BK.KAISYA_CD ")
        _sbSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = CUT.HIN_CD AND HN.KAISYA_CD = CUT.KAISYA_CD ")

        ' N202204 'DRY NO DATA 対応 20220705 START
        _sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON  HNB1.HIN_BNR_KBN = '1' AND  HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
        ' The classification master is joined six times, once for each HIN_BNR_KBN from '1' to
        ' '6'. Each of the product's six classification codes thus gets its own name, HIN_BNR_NM1
        ' to HIN_BNR_NM6.
        _sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON  HNB2.HIN_BNR_KBN = '2' AND  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
        _sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON  HNB3.HIN_BNR_KBN = '3' AND  HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
        _sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON  HNB4.HIN_BNR_KBN = '4' AND  HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
        _sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON  HNB5.HIN_BNR_KBN = '5' AND  HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
        _sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON  HNB6.HIN_BNR_KBN = '6' AND  HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")
        ' N202204 'DRY NO DATA 対応 20220705 END

        _sbSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = CUT.JDATA_NO AND JB.JMEI_SEQ = CUT.JMEI_SEQ " &
                          "AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        ' JB and JH match on the company code in FK01.gstrKaiCd rather than on CUT's column.
        ' Because the WHERE clause limits CUT to the same code, the result is the same either way.
        _sbSQL.AppendLine("LEFT JOIN D06_JYU_HD AS JH ON JH.JDATA_NO = JB.JDATA_NO AND JH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        ' A second M50_SOUKO alias, keyed on JB's warehouse, supplies the order's warehouse name
        ' (JYU_SOUKO_RM). SO is separate and covers the cut record's own warehouse.
        _sbSQL.AppendLine(" LEFT JOIN M50_SOUKO AS JSO ON  JSO.SOUKO_CD = JB.SOUKO_CD AND JSO.KAISYA_CD = JB.KAISYA_CD ")

        Return _sbSQL.ToString

    End Function

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' 抽出したデータに不足項目を追加する
    ''' </summary>
    ''' <param name="PI_Joken">抽出条件</param>
    ''' <param name="PO_dt">編集対象のデータテーブル</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------
    Private Function SetOtherValue(ByRef PI_Joken As Joken,
                                   ByRef PO_dt As DataTable,
                                   ByRef PO_ErrMsg As String) As Integer
        ' Post-processes a result table whose columns include KEY_KEI_FL, KEY1_CD to KEY3_NM,
        ' INSU, JUR and TARGET_KIN. It formats 切断日 keys, inserts a subtotal row at each group
        ' change, and finally appends the last subtotals and a grand total. Rows must already be
        ' sorted by the keys, because a subtotal is emitted whenever a key differs from the
        ' previous row's.
        Dim _dr As DataRow
        Dim _RetFunc As Integer = -255
        Try
            Dim gokei1 As New GoukeiStruct
            Dim gokei2 As New GoukeiStruct
            Dim gokei_mae As New GoukeiStruct
            Dim intRowPos As Integer
            gokei_mae.Initialize()
            gokei1.Initialize()
            gokei2.Initialize()
            intRowPos = 0
            ' A position counter is used instead of For Each because subtotal rows are inserted
            ' into the same table while it is being walked. Rows.Count is read again on every
            ' pass.
            Do Until Not intRowPos < PO_dt.Rows.Count
                _dr = PO_dt.Rows(intRowPos)

                '切断日のスラッシュを入れる
                For intNo As Integer = 1 To 3
                    ' For a level keyed on 切断日, the stored code passes through Com06_99toDD and
                    ' then Com06_DayFmt. An empty code is replaced by a single space.
                    If PI_Joken.Key(intNo) = "切断日" Then
                        If _dr("KEY" & intNo & "_CD").ToString.Trim = "" Then
                            _dr("KEY" & intNo & "_CD") = " "
                        Else
                            _dr("KEY" & intNo & "_CD") = Com06.Com06_DayFmt(Com06.Com06_99toDD(_dr("KEY" & intNo & "_CD").ToString))
                        End If
                    End If
                Next

                ' Level-2 subtotals exist only when a third key is set. They break when either
                ' KEY1_CD or KEY2_CD changes, because a new outer group also ends the inner one.
                If PI_Joken.Key(3) <> "" Then
                    If CStr(_dr("KEY1_CD")) <> gokei2.Key1Cd _
                        Or CStr(_dr("KEY2_CD")) <> gokei2.Key2Cd Then
                        ' The first row has no previous group to close, so its keys only start the
                        ' accumulator.
                        If intRowPos = 0 Then
                            '何もしない
                        Else
                            Dim _drGoukei As DataRow
                            _drGoukei = PO_dt.NewRow
                            gokei2.SetDataRow(2, _drGoukei)
                            ' The subtotal goes in at the current position, which pushes the data
                            ' row down one place. The counter moves with it, so _dr is still the
                            ' row being processed. Example: for groups (A,1) and (A,2), at the
                            ' first (A,2) row at position 1, the (A,1) total is inserted at 1 and
                            ' the data row moves to 2.
                            PO_dt.Rows.InsertAt(_drGoukei, intRowPos)
                            intRowPos += 1
                        End If
                        ' The accumulator restarts with the new row's keys, and
                        ' SetValueFromDataRow below then adds that row.
                        gokei2.Initialize(_dr("KEY1_CD"),
                                          _dr("KEY1_NM"),
                                          _dr("KEY2_CD"),
                                          _dr("KEY2_NM"))
                    End If
                    gokei2.SetValueFromDataRow(_dr)
                End If
                ' Level 1 is handled after level 2 so that, when the outer key changes, the inner
                ' total is inserted first and the outer total follows it. Example: moving from
                ' (A,2) to (B,1) inserts the (A,2) total, then the A total, and leaves the B row
                ' after them.
                If PI_Joken.Key(2) <> "" Then
                    If CStr(_dr("KEY1_CD")) <> gokei1.Key1Cd Then
                        If intRowPos = 0 Then
                            '何もしない
                        Else
                            Dim _drGoukei As DataRow
                            _drGoukei = PO_dt.NewRow
                            gokei1.SetDataRow(1, _drGoukei)
                            PO_dt.Rows.InsertAt(_drGoukei, intRowPos)
                            intRowPos += 1
                        End If
                        gokei1.Initialize(_dr("KEY1_CD"),
                                          _dr("KEY1_NM"))
                    End If
                    gokei1.SetValueFromDataRow(_dr)
                End If
                ' Every data row feeds the grand total. The counter steps past each inserted
                ' subtotal, so subtotal rows are not visited as _dr.
                gokei_mae.SetValueFromDataRow(_dr)
                intRowPos += 1

                ' Progress is reported against the row count, which grows as subtotals are
                ' inserted. DoEvents lets the progress form repaint and register a cancel click
                ' during the loop.
                MDL_LZ63_Main.m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, intRowPos)
                Application.DoEvents()

                ' Cancelling exits with -255 and a message; rows already inserted stay in the
                ' table.
                If MDL_LZ63_Main.m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Loop
            ' When the loop ends, the last open groups have not been written yet, so their totals
            ' are appended at the end, inner level first.
            If PI_Joken.Key(3) <> "" Then
                ' Rows.Add with an array fills columns by position. This relies on the first ten
                ' columns lining up with the flag, the three key code/name pairs and the three
                ' sums, which are the fields SetDataRow writes by name.
                PO_dt.Rows.Add({1, gokei2.Key1Cd, gokei2.Key1Nm,
                               gokei2.Key2Cd, "計", "",
                              "", gokei2.Insu, gokei2.Jur, gokei2.Kin})
            End If
            If PI_Joken.Key(2) <> "" Then
                PO_dt.Rows.Add({1, gokei1.Key1Cd, "計", "", "", "",
                              "", gokei1.Insu, gokei1.Jur, gokei1.Kin})
            End If
            ' Grand total row: the flag is 0 instead of 1, and a label built from FK01.gstrKaiRyk
            ' sits in the KEY1_CD slot.
            PO_dt.Rows.Add({0, "＊" & FK01.gstrKaiRyk & "計＊", "", "", "", "",
                          "", gokei_mae.Insu, gokei_mae.Jur, gokei_mae.Kin})

            _RetFunc = 0

        Catch _ex As Exception

            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            PO_ErrMsg = _ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.Name

        Finally
            ' Any message, whether from a cancel or an exception, is shown here in a dialog and is
            ' also returned through PO_ErrMsg.
            If Not PO_ErrMsg = "" Then
                MessageBox.Show(PO_ErrMsg, "切断明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try

        Return _RetFunc
    End Function
#End Region

#Region "条件設定・取得"
    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' 抽出条件を保存する
    ''' </summary>
    ''' <param name="PI_JokenNm">保存する条件名</param>
    ''' <param name="PI_Joken">抽出条件</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------
    Public Function SaveUserJoken(ByRef PI_JokenNm As String,
                                  ByRef PI_Joken As Joken,
                                  ByRef PO_ErrMsg As String) As Integer
        Dim _intRow As Integer
        Dim _RetFunc As Integer = -255
        Dim _ret As Integer
        Dim _sq As New System.Text.StringBuilder
        Dim _rtn As Com01Def.Com01Err
        Dim _ds As DataSet = Nothing
        Dim _key As New List(Of String)
        Dim _lbl As New List(Of String)
        Dim _val As New List(Of String)
        Dim _intNo As Integer = 0

        Try
            ' Looks up the number stored for this condition name. A negative result aborts,
            ' leaving GetJokenNo's message in PO_ErrMsg.
            _ret = FK12_Joken.GetJokenNo(PI_JokenNm, _intNo, PO_ErrMsg)
            If _ret < 0 Then
                Exit Try
            End If

            ' When GetJokenNo returns 15, GetNewJokenNo assigns _intNo instead. SetUserJoken
            ' reports the same 15 as a deleted condition.
            If _ret = 15 Then
                _ret = FK12_Joken.GetNewJokenNo(_intNo, PO_ErrMsg)
                If _ret < 0 Then
                    Exit Try
                End If
            End If

            ' Every field is stored under a key built from this prefix; for example, number 3 and
            ' field DenNoFr give "Joken3_DenNoFr". SetUserJoken builds the same names to read the
            ' fields back.
            Dim _key_Base As String = "Joken" & _intNo & "_"

            'ロックする 


            _sq.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) " &
                            "WHERE ")
            ' Reads this program's shared C15_UNYO rows with UPDLOCK, so other writers wait for as
            ' long as the connection's transaction holds the lock. The fetched data is not used
            ' and is disposed right afterwards.
            _sq.AppendLine(" TAN_CD = '' AND ")
            _sq.AppendLine(" PG_ID = 'LZ63' AND ")
            _sq.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            _ds = New DataSet
            _rtn = FK01.gcnnMain.ExecuteAdapter(_sq.ToString, _ds, "")
            If _rtn < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try
            End If
            _ds.Dispose()
            _ds = Nothing

            '抽出条件
            _key.Add(_key_Base & "JokenNm")
            ' The three lists grow in step, so index n in _key, _lbl and _val describes the same
            ' setting. The write loop below depends on that pairing.
            _lbl.Add("条件名")
            _val.Add(PI_Joken.JokenNm)

            ' Sort keys are saved from index 1, which gives Key1 to Key3 for the four-slot array
            ' that Initialize creates.
            For intLoop As Integer = 1 To PI_Joken.Key.Length - 1
                _key.Add(_key_Base & "Key" & intLoop)
                _lbl.Add("並べ替え順" & intLoop)
                _val.Add(PI_Joken.Key(intLoop))
            Next
            ' Subtotal flags are written as "1" or "0", the form that SetUserJoken checks.
            For intLoop As Integer = 0 To PI_Joken.GokeiOn.Length - 1
                _key.Add(_key_Base & "GokeiOn" & intLoop)
                _lbl.Add("合計行表示" & intLoop)
                If PI_Joken.GokeiOn(intLoop) Then
                    _val.Add("1")
                Else
                    _val.Add("0")
                End If
            Next
            _key.Add(_key_Base & "LineCount")
            _lbl.Add("出力形式")
            _val.Add(PI_Joken.LineCount.ToString)

            _key.Add(_key_Base & "Hyoji_1")
            _lbl.Add("表示項目１行目")
            Dim strCommaJoin As String = ""
            ' Layout lines are saved as cell IDs, each followed by a comma; the headers are not
            ' saved. Example: cells 品名, blank, 原価 give "品名,,原価,". SetUserJoken splits this, skips
            ' the final empty piece and rebuilds the blank cell through MakeCellDef("").
            For intLoop As Integer = 0 To PI_Joken.DisplayLine1Items.Count - 1
                strCommaJoin = strCommaJoin & PI_Joken.DisplayLine1Items(intLoop).ID & ","
            Next
            _val.Add(strCommaJoin)

            _key.Add(_key_Base & "Hyoji_2")
            _lbl.Add("表示項目２行目")
            strCommaJoin = ""
            For intLoop As Integer = 0 To PI_Joken.DisplayLine2Items.Count - 1
                strCommaJoin = strCommaJoin & PI_Joken.DisplayLine2Items(intLoop).ID & ","
            Next
            _val.Add(strCommaJoin)

            _key.Add(_key_Base & "DenNoFr")
            _lbl.Add("伝票NoFrom")
            _val.Add(PI_Joken.DenNoFr)

            _key.Add(_key_Base & "DenNoTo")
            _lbl.Add("伝票NoTo")
            _val.Add(PI_Joken.DenNoTo)

            _key.Add(_key_Base & "SoukoCd")
            _lbl.Add("倉庫コード")
            _val.Add(PI_Joken.SoukoCd)

            _key.Add(_key_Base & "JigyouCd")
            _lbl.Add("事業所")
            _val.Add(PI_Joken.JigyouCd)

            _key.Add(_key_Base & "BukaCd")
            _lbl.Add("部課")
            _val.Add(PI_Joken.BukaCd)

            _key.Add(_key_Base & "TanCd")
            _lbl.Add("担当者")
            _val.Add(PI_Joken.TanCd)

            _key.Add(_key_Base & "JyuNoFr")
            _lbl.Add("受注NoFrom")
            _val.Add(PI_Joken.JyuNoFr)

            _key.Add(_key_Base & "JyuNoTo")
            _lbl.Add("受注NoTo")
            _val.Add(PI_Joken.JyuNoTo)

            _key.Add(_key_Base & "InpmanCd")
            _lbl.Add("入力者")
            _val.Add(PI_Joken.InpmanCd)

            _key.Add(_key_Base & "DenkuCd")
            _lbl.Add("伝区")
            _val.Add(PI_Joken.DenkuCd)

            _key.Add(_key_Base & "HinCdFr")
            _lbl.Add("商品From")
            _val.Add(PI_Joken.HinCdFr)

            _key.Add(_key_Base & "HinCdTo")
            _lbl.Add("商品To")
            _val.Add(PI_Joken.HinCdTo)

            _key.Add(_key_Base & "Hinmei_Like")
            _lbl.Add("品名")
            _val.Add(PI_Joken.Hinmei_Like)

            _key.Add(_key_Base & "HinNm2_Like")
            _lbl.Add("規格・型番")
            _val.Add(PI_Joken.HinNm2_Like)

            _key.Add(_key_Base & "SunPou1")
            _lbl.Add("寸法１")
            _val.Add(PI_Joken.SunPou1)

            _key.Add(_key_Base & "SunPou2")
            _lbl.Add("寸法２")
            _val.Add(PI_Joken.SunPou2)

            _key.Add(_key_Base & "SunPou3")
            _lbl.Add("寸法３")
            _val.Add(PI_Joken.SunPou3)

            _key.Add(_key_Base & "SunPou4")
            _lbl.Add("長さ")
            _val.Add(PI_Joken.Sunpou4)

            _key.Add(_key_Base & "LotNo")
            _lbl.Add("LOTNo")
            _val.Add(PI_Joken.LotNo)

            _key.Add(_key_Base & "LotRenban")
            _lbl.Add("LOT連番")
            _val.Add(PI_Joken.LotRenban)

            _key.Add(_key_Base & "InsuFr")
            _lbl.Add("員数From")
            _val.Add(PI_Joken.InsuFr)

            _key.Add(_key_Base & "InsuTo")
            _lbl.Add("員数To")
            _val.Add(PI_Joken.InsuTo)

            _key.Add(_key_Base & "JurFr")
            _lbl.Add("重量From")
            _val.Add(PI_Joken.JurFr)

            _key.Add(_key_Base & "JurTo")
            _lbl.Add("重量To")
            _val.Add(PI_Joken.JurTo)

            _key.Add(_key_Base & "TankaFr")
            _lbl.Add("単価From")
            _val.Add(PI_Joken.TankaFr)

            _key.Add(_key_Base & "TankaTo")
            _lbl.Add("単価To")
            _val.Add(PI_Joken.TankaTo)

            _key.Add(_key_Base & "KinFr")
            _lbl.Add("金額From")
            _val.Add(PI_Joken.KinFr)

            _key.Add(_key_Base & "KinTo")
            _lbl.Add("金額To")
            _val.Add(PI_Joken.KinTo)

            _key.Add(_key_Base & "Bikou_Like")
            _lbl.Add("備考")
            _val.Add(PI_Joken.Bikou_Like)

            _key.Add(_key_Base & "HinKbn1")
            _lbl.Add("商品区分１")
            _val.Add(PI_Joken.HinKbn1)

            _key.Add(_key_Base & "HinKbn2")
            _lbl.Add("商品区分２")
            _val.Add(PI_Joken.HinKbn2)

            _key.Add(_key_Base & "HinKbn3")
            _lbl.Add("商品区分３")
            _val.Add(PI_Joken.HinKbn3)

            _key.Add(_key_Base & "HinKbn4")
            _lbl.Add("商品区分４")
            _val.Add(PI_Joken.HinKbn4)

            _key.Add(_key_Base & "HinKbn5")
            _lbl.Add("商品区分５")
            _val.Add(PI_Joken.HinKbn5)

            _key.Add(_key_Base & "HinBnrCd1")
            _lbl.Add("商品分類１")
            _val.Add(PI_Joken.HinBnrCd1)

            _key.Add(_key_Base & "HinBnrCd2")
            _lbl.Add("商品分類２")
            _val.Add(PI_Joken.HinBnrCd2)

            _key.Add(_key_Base & "HinBnrCd3")
            _lbl.Add("商品分類３")
            _val.Add(PI_Joken.HinBnrCd3)

            _key.Add(_key_Base & "HinBnrCd4")
            _lbl.Add("商品分類４")
            _val.Add(PI_Joken.HinBnrCd4)

            _key.Add(_key_Base & "HinBnrCd5")
            _lbl.Add("商品分類５")
            _val.Add(PI_Joken.HinBnrCd5)

            _key.Add(_key_Base & "HinBnrCd6")
            _lbl.Add("商品分類６")
            _val.Add(PI_Joken.HinBnrCd6)

            _key.Add(_key_Base & "Teijyaku")
            _lbl.Add("定尺長さ")
            _val.Add(PI_Joken.Teijyaku)

            _key.Add(_key_Base & "LotKubun")
            _lbl.Add("LOT区分")
            _val.Add(PI_Joken.LotKubun)

            _key.Add(_key_Base & "KaiPage")
            _lbl.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage Then
                _val.Add("1")
            Else
                _val.Add("0")
            End If
            _key.Add(_key_Base & "DesignSheetNm")
            _lbl.Add("デザインシート名")
            _val.Add(PI_Joken.DesignSheetNm)

            _key.Add(_key_Base & "PageRowCount")
            _lbl.Add("１ﾍﾟｰｼﾞ行数")
            _val.Add(PI_Joken.PageRowCount.ToString)

            _key.Add(_key_Base & "DataStartLine")
            _lbl.Add("データ開始行")
            _val.Add(PI_Joken.DataStartLine.ToString)

            ' Each setting is an upsert: an UPDATE on the key first, then an INSERT when the
            ' UPDATE succeeds but does not touch exactly one row. A failure stops the loop, and
            ' keys written before it stay in place.
            For intRow As Integer = 0 To _key.Count - 1
                _sq.Length = 0
                _sq.AppendLine("UPDATE C15_UNYO SET ")
                ' Labels, values and keys pass through SqlStrLiteral. Values are sent as N''
                ' literals so that Japanese text is kept.
                _sq.AppendLine(" KEY_NM = '" & SqlStrLiteral(_lbl(intRow)) & "', ")
                _sq.AppendLine(" UNYO_VAL = N'" & SqlStrLiteral(_val(intRow)) & "', ")
                _sq.AppendLine(" MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "', ")
                _sq.AppendLine(" INPMAN = '" & FK01.gstrInpMan & "', ")
                _sq.AppendLine(" CNTER = CNTER+1 ")
                _sq.AppendLine("WHERE ")
                _sq.AppendLine(" UNYO_KEY = '" & SqlStrLiteral(_key(intRow)) & "' AND ")
                _sq.AppendLine(" TAN_CD = '' AND ")
                _sq.AppendLine(" PG_ID = 'LZ63' AND ")
                _sq.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                _rtn = FK01.gcnnMain.RunSql(_sq.ToString, _intRow)
                ' RunSql fills _intRow, and the check reads it as the number of rows the UPDATE
                ' changed. Any count other than 1 sends the setting to the INSERT below.
                If _rtn = Com01Def.Com01Err.Ok And Not _intRow = 1 Then
                    _sq.Length = 0
                    _sq.AppendLine("INSERT INTO C15_UNYO ")
                    _sq.AppendLine("(")
                    _sq.AppendLine(" KAISYA_CD, PG_ID, ")
                    _sq.AppendLine(" UNYO_KEY, ")
                    _sq.AppendLine(" KEY_NM, ")
                    _sq.AppendLine(" UNYO_VAL, ")
                    _sq.AppendLine(" TRK_YMD , ")
                    _sq.AppendLine(" MNT_YMD , ")
                    _sq.AppendLine(" INPMAN ")
                    _sq.AppendLine(") VALUES ( ")
                    ' New rows get the company code, the program ID 'LZ63', and the server time
                    ' from GetSvrTime for both the registration date and the maintenance date.
                    _sq.AppendLine("'" & FK01.gstrKaiCd & "', 'LZ63', ")
                    _sq.AppendLine("'" & SqlStrLiteral(_key(intRow)) & "', ")
                    _sq.AppendLine("'" & SqlStrLiteral(_lbl(intRow)) & "', ")
                    _sq.AppendLine("N'" & SqlStrLiteral(_val(intRow)) & "', ")
                    _sq.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "', ")
                    _sq.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "', ")
                    _sq.AppendLine("'" & FK01.gstrInpMan & "' ")
                    _sq.AppendLine(")")

                    _rtn = FK01.gcnnMain.RunSql(_sq.ToString, 0)
                    If Not _rtn = Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        Exit Try
                    End If
                ElseIf Not _rtn = Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Try
                End If
            Next

            _RetFunc = 0

        Catch _ex As Exception

            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            PO_ErrMsg = _ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.Name

        End Try

        Return _RetFunc

    End Function
    ''' -----------------------------------------------------------------------
    ''' <summary>
    '''　登録されている条件を設定する
    ''' </summary>
    ''' <param name="PO_Joken">設定対象の構造体</param>
    ''' <param name="PI_JokenNm">条件名</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------
    Public Function SetUserJoken(ByRef PO_Joken As Joken,
                                 ByVal PI_JokenNm As String,
                                 ByRef PO_ErrMsg As String) As Integer
        Dim _intJokenNo As Integer
        Dim _ret As Integer
        Dim _ds As DataSet = Nothing
        Dim _dt As DataTable
        Dim _dr As DataRow
        Dim _key_base As String
        Dim _RetFunc As Integer = -255
        Try
            PO_ErrMsg = ""
            '条件番号を取得
            _ret = FK12_Joken.GetJokenNo(PI_JokenNm, _intJokenNo, PO_ErrMsg)
            ' A negative lookup result aborts, keeping GetJokenNo's own message.
            If _ret < 0 Then
                Exit Try
            End If

            ' A 15 from GetJokenNo ends the load with -255 and a message saying the condition was
            ' deleted.
            If _ret = 15 Then
                PO_ErrMsg = "指定した条件は削除されています"
                Exit Try
            End If
            _key_base = "Joken" & _intJokenNo & "_"

            _ds = New DataSet()
            ' ReadUserJoken receives the key prefix and fills _ds. The rows are then read from
            ' Tables(0).
            _ret = FK12_Joken.ReadUserJoken(_key_base, _ds, PO_ErrMsg)

            If _ret < 0 Then
                Exit Try
            End If

            ' A 15 from ReadUserJoken resets PO_Joken to its defaults and is returned as the
            ' result instead of 0, so the caller can tell it apart from a normal load.
            If _ret = 15 Then
                PO_Joken.Initialize()
                _RetFunc = 15
                Exit Try
            End If

            _dt = _ds.Tables(0)
            ' Making UNYO_KEY the primary key lets each setting be fetched with Rows.Find. If the
            ' table held duplicate keys, this assignment would throw and the method would end in
            ' the Catch.
            _dt.PrimaryKey = {_dt.Columns("UNYO_KEY")}

            ' Defaults are set first, so any setting not found below keeps its Initialize value.
            ' This also empties both layout lists before AddHyoji refills them.
            PO_Joken.Initialize()

            _dr = _dt.Rows.Find(_key_base & "JokenNm")
            If Not _dr Is Nothing Then
                PO_Joken.JokenNm = _dr("UNYO_VAL")
            End If

            ' The loop bound is the array length from Initialize, so only Key1 to Key3 are looked
            ' up.
            For intLoop As Integer = 1 To PO_Joken.Key.Length - 1
                _dr = _dt.Rows.Find(_key_base & "Key" & intLoop)
                If Not _dr Is Nothing Then
                    PO_Joken.Key(intLoop) = _dr("UNYO_VAL")
                End If
            Next
            For intLoop As Integer = 0 To PO_Joken.GokeiOn.Length - 1
                _dr = _dt.Rows.Find(_key_base & "GokeiOn" & intLoop)
                If Not _dr Is Nothing Then
                    ' Only the exact text "1" means on. Any other stored value, including "",
                    ' gives False.
                    If CStr(_dr("UNYO_VAL")) = "1" Then
                        PO_Joken.GokeiOn(intLoop) = True
                    Else
                        PO_Joken.GokeiOn(intLoop) = False
                    End If
                End If
            Next
            _dr = _dt.Rows.Find(_key_base & "LineCount")
            If Not _dr Is Nothing Then
                ' UNYO_VAL is converted to Integer implicitly. A non-numeric value throws, and the
                ' method returns -255 with the exception text.
                PO_Joken.LineCount = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "Hyoji_1")
            If Not _dr Is Nothing Then
                Dim _strItem() As String
                ' Split keeps empty pieces (StringSplitOptions.None), so blank spacer cells
                ' survive. The trailing comma written by SaveUserJoken leaves one empty last
                ' piece, which the check below skips. Example: "伝票No,,原価," gives 伝票No, a blank
                ' cell and 原価.
                _strItem = CStr(_dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For intLoop As Integer = 0 To _strItem.Length - 1
                    If intLoop = _strItem.Length - 1 And _strItem(intLoop) = "" Then
                        Exit For
                    Else
                        ' Cells are rebuilt from their IDs, so headers and widths come from the
                        ' current MakeCellDef and user titles rather than from saved data. An ID
                        ' that MakeCellDef does not know shows a message box and still adds a cell
                        ' with no field.
                        PO_Joken.AddHyoji(1, MakeCellDef(_strItem(intLoop)))
                    End If
                Next
            End If
            _dr = _dt.Rows.Find(_key_base & "Hyoji_2")
            If Not _dr Is Nothing Then
                Dim _strItem() As String
                _strItem = CStr(_dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For intLoop As Integer = 0 To _strItem.Length - 1
                    If intLoop = _strItem.Length - 1 And _strItem(intLoop) = "" Then
                        Exit For
                    Else
                        PO_Joken.AddHyoji(2, MakeCellDef(_strItem(intLoop)))
                    End If
                Next
            End If

            ' The remaining fields all follow one pattern: a missing key keeps the default from
            ' Initialize, and a key that is present replaces the default with the stored text.
            _dr = _dt.Rows.Find(_key_base & "DenNoFr")
            If Not _dr Is Nothing Then
                PO_Joken.DenNoFr = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "DenNoTo")
            If Not _dr Is Nothing Then
                PO_Joken.DenNoTo = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "SoukoCd")
            If Not _dr Is Nothing Then
                PO_Joken.SoukoCd = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "JigyouCd")
            If Not _dr Is Nothing Then
                PO_Joken.JigyouCd = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "BukaCd")
            If Not _dr Is Nothing Then
                PO_Joken.BukaCd = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "TanCd")
            If Not _dr Is Nothing Then
                PO_Joken.TanCd = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "JyuNoFr")
            If Not _dr Is Nothing Then
                PO_Joken.JyuNoFr = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "JyuNoTo")
            If Not _dr Is Nothing Then
                PO_Joken.JyuNoTo = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "InpmanCd")
            If Not _dr Is Nothing Then
                PO_Joken.InpmanCd = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "DenkuCd")
            If Not _dr Is Nothing Then
                PO_Joken.DenkuCd = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "HinCdFr")
            If Not _dr Is Nothing Then
                PO_Joken.HinCdFr = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinCdTo")
            If Not _dr Is Nothing Then
                PO_Joken.HinCdTo = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "Hinmei_Like")
            If Not _dr Is Nothing Then
                PO_Joken.Hinmei_Like = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "HinNm2_Like")
            If Not _dr Is Nothing Then
                PO_Joken.HinNm2_Like = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "SunPou1")
            If Not _dr Is Nothing Then
                PO_Joken.SunPou1 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "SunPou2")
            If Not _dr Is Nothing Then
                PO_Joken.SunPou2 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "SunPou3")
            If Not _dr Is Nothing Then
                PO_Joken.SunPou3 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "SunPou4")
            If Not _dr Is Nothing Then
                PO_Joken.Sunpou4 = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "LotNo")
            If Not _dr Is Nothing Then
                PO_Joken.LotNo = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "LotRenban")
            If Not _dr Is Nothing Then
                PO_Joken.LotRenban = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "InsuFr")
            If Not _dr Is Nothing Then
                PO_Joken.InsuFr = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "InsuTo")
            If Not _dr Is Nothing Then
                PO_Joken.InsuTo = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "JurFr")
            If Not _dr Is Nothing Then
                PO_Joken.JurFr = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "JurTo")
            If Not _dr Is Nothing Then
                PO_Joken.JurTo = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "TankaFr")
            If Not _dr Is Nothing Then
                PO_Joken.TankaFr = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "TankaTo")
            If Not _dr Is Nothing Then
                PO_Joken.TankaTo = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "KinFr")
            If Not _dr Is Nothing Then
                PO_Joken.KinFr = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "KinTo")
            If Not _dr Is Nothing Then
                PO_Joken.KinTo = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "Bikou_Like")
            If Not _dr Is Nothing Then
                PO_Joken.Bikou_Like = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "HinKbn1")
            If Not _dr Is Nothing Then
                PO_Joken.HinKbn1 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinKbn2")
            If Not _dr Is Nothing Then
                PO_Joken.HinKbn2 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinKbn3")
            If Not _dr Is Nothing Then
                PO_Joken.HinKbn3 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinKbn4")
            If Not _dr Is Nothing Then
                PO_Joken.HinKbn4 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinKbn5")
            If Not _dr Is Nothing Then
                PO_Joken.HinKbn5 = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "HinBnrCd1")
            If Not _dr Is Nothing Then
                PO_Joken.HinBnrCd1 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinBnrCd2")
            If Not _dr Is Nothing Then
                PO_Joken.HinBnrCd2 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinBnrCd3")
            If Not _dr Is Nothing Then
                PO_Joken.HinBnrCd3 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinBnrCd4")
            If Not _dr Is Nothing Then
                PO_Joken.HinBnrCd4 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinBnrCd5")
            If Not _dr Is Nothing Then
                PO_Joken.HinBnrCd5 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HinBnrCd6")
            If Not _dr Is Nothing Then
                PO_Joken.HinBnrCd6 = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "HiJyu")
            If Not _dr Is Nothing Then
                PO_Joken.HiJyu = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "Teijyaku")
            If Not _dr Is Nothing Then
                PO_Joken.Teijyaku = _dr("UNYO_VAL")
            End If
            _dr = _dt.Rows.Find(_key_base & "LotKubun")
            If Not _dr Is Nothing Then
                PO_Joken.LotKubun = _dr("UNYO_VAL")
            End If

            ' KaiPage becomes True only for the stored text "1".
            _dr = _dt.Rows.Find(_key_base & "KaiPage")
            If Not _dr Is Nothing Then
                If CStr(_dr("UNYO_VAL")) = "1" Then
                    PO_Joken.KaiPage = True
                Else
                    PO_Joken.KaiPage = False
                End If
            End If
            _dr = _dt.Rows.Find(_key_base & "DesignSheetNm")
            If Not _dr Is Nothing Then
                PO_Joken.DesignSheetNm = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "PageRowCount")
            If Not _dr Is Nothing Then
                ' PageRowCount and DataStartLine are converted implicitly, like LineCount, so
                ' non-numeric text ends in the Catch.
                PO_Joken.PageRowCount = _dr("UNYO_VAL")
            End If

            _dr = _dt.Rows.Find(_key_base & "DataStartLine")
            If Not _dr Is Nothing Then
                PO_Joken.DataStartLine = _dr("UNYO_VAL")
            End If

            _RetFunc = 0

        Catch _ex As Exception

            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            PO_ErrMsg = _ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.Name

        Finally
            ' Errors during disposal are swallowed so that they cannot replace the result already
            ' decided.
            Try
                If Not _ds Is Nothing Then
                    _ds.Dispose()
                End If
            Catch _ex As Exception

            End Try
        End Try
        Return _RetFunc

    End Function

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' 表示項目用セル定義を返す
    ''' </summary>
    ''' <param name="PI_KoumokuID">項目名</param>
    ''' <returns>セル定義</returns>
    ''' <remarks></remarks>
    '''' 「900」定尺長さ　20200708
    ''' -----------------------------------------------------------------------
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        ' Builds a cell from its layout ID. The header text defaults to the ID, and the Select
        ' sets the result column, type and width. SaveUserJoken stores these IDs, so renaming an
        ' ID here breaks saved layouts that use it.
        Dim _cellDef As New CellDef

        _cellDef.Initialize()
        _cellDef.ID = PI_KoumokuID
        _cellDef.JpnNm = PI_KoumokuID

        Select Case PI_KoumokuID
            ' Each Case maps an ID to a column of GetData's SELECT. Whatever a Case does not set
            ' keeps the Initialize defaults: LeftTxt, width 50 and no format.
            Case "伝票No"
                _cellDef.fieldNm = "DEN_NO"
                _cellDef.cellType = enmCellType.RightTxt
                _cellDef.cellWidth = 70
            Case "伝票日付"
                _cellDef.fieldNm = "DEN_YMD"
                _cellDef.cellWidth = 84
                _cellDef.format = enmOutFormat.day
            Case "担当者ｺｰﾄﾞ"
                _cellDef.fieldNm = "TAN_CD"
                _cellDef.cellWidth = 40
            Case "担当者名"
                _cellDef.fieldNm = "TAN_RM"
                _cellDef.cellWidth = 90
            Case "事業所略名"
                _cellDef.fieldNm = "JIGYOU_RM"
                _cellDef.cellWidth = 100
            Case "受注No-行No"
                _cellDef.fieldNm = "JYU_NO_LINE_NO"
                _cellDef.cellType = enmCellType.RightTxt
                _cellDef.cellWidth = 100
            Case "受注商品ｺｰﾄﾞ"
                _cellDef.fieldNm = "JYU_HIN_CD"
                _cellDef.cellWidth = 110
            Case "受注品名１"
                _cellDef.fieldNm = "JYU_HIN_NM1"
                _cellDef.cellWidth = 150
            ' The header comes from FK01.gstrKIKAKU_TITLE, but the ID stays "受注品名２", so a changed
            ' title does not affect saved layouts.
            Case "受注品名２"
                'ユーザー情報設定項目名に変更
                _cellDef.JpnNm = FK01.gstrKIKAKU_TITLE
                _cellDef.fieldNm = "JYU_KIKAKU"
                _cellDef.cellWidth = 84
            Case "受注寸法１"
                _cellDef.fieldNm = "JYU_SUNPOU_1"
                _cellDef.cellType = enmCellType.Sunpou
                _cellDef.cellWidth = 85
            Case "受注寸法２"
                _cellDef.fieldNm = "JYU_SUNPOU_2"
                _cellDef.cellType = enmCellType.Sunpou
                _cellDef.cellWidth = 85
            Case "受注寸法３"
                _cellDef.fieldNm = "JYU_SUNPOU_3"
                _cellDef.cellType = enmCellType.Sunpou
                _cellDef.cellWidth = 85
            Case "受注長さ"
                _cellDef.fieldNm = "JYU_SUNPOU_4"
                _cellDef.cellType = enmCellType.Sunpou
                _cellDef.cellWidth = 85
            Case "受注倉庫ｺｰﾄﾞ"
                _cellDef.fieldNm = "JYU_SOUKO_CD"
                _cellDef.cellWidth = 150
            Case "受注倉庫略名"
                _cellDef.fieldNm = "JYU_SOUKO_RM"
                _cellDef.cellWidth = 150
            Case "受注得意先名"
                _cellDef.fieldNm = "JYU_TOKSK_NM1"
                _cellDef.cellWidth = 200
            Case "倉庫ｺｰﾄﾞ"
                _cellDef.fieldNm = "SOUKO_CD"
                _cellDef.cellWidth = 80
            Case "倉庫略名"
                _cellDef.fieldNm = "SOUKO_RM"
                _cellDef.cellWidth = 100
            Case "受注員数"
                _cellDef.fieldNm = "JYU_INSU"
                _cellDef.cellType = enmCellType.Sur
                _cellDef.cellWidth = 85
            Case "受注重量"
                _cellDef.fieldNm = "JYU_JUR"
                _cellDef.cellType = enmCellType.Jur
                _cellDef.cellWidth = 85
            Case "商品ｺｰﾄﾞ"
                _cellDef.fieldNm = "HIN_CD"
                _cellDef.cellWidth = 110
            Case "品名"
                _cellDef.fieldNm = "HIN_NM1"
                _cellDef.cellWidth = 150
            Case "型番・規格"
                'ユーザー情報設定項目名に変更
                _cellDef.JpnNm = FK01.gstrKIKAKU_TITLE
                _cellDef.fieldNm = "HIN_NM2"
                _cellDef.cellWidth = 84
            Case "行No"
                _cellDef.fieldNm = "LINE_NO"
                _cellDef.cellType = enmCellType.RightTxt
                _cellDef.cellWidth = 54
            Case "伝区"
                _cellDef.fieldNm = "DENKU_RM"
                _cellDef.cellWidth = 54
            Case "寸法１"
                _cellDef.fieldNm = "SUNPOU_1"
                _cellDef.cellType = enmCellType.Sunpou
                _cellDef.cellWidth = 85
            Case "寸法２"
                _cellDef.fieldNm = "SUNPOU_2"
                _cellDef.cellType = enmCellType.Sunpou
                _cellDef.cellWidth = 85
            Case "寸法３"
                _cellDef.fieldNm = "SUNPOU_3"
                _cellDef.cellType = enmCellType.Sunpou
                _cellDef.cellWidth = 85
            Case "長さ"
                _cellDef.fieldNm = "SUNPOU_4"
                _cellDef.cellType = enmCellType.Sunpou
                _cellDef.cellWidth = 85
            Case "単位重量"
                _cellDef.fieldNm = "TANI_JUR"
                _cellDef.cellType = enmCellType.TaniJur
                _cellDef.cellWidth = 85
            Case "LOTNo"
                _cellDef.fieldNm = "LOT_NO"
                _cellDef.cellWidth = 110
            Case "LOT連番"
                _cellDef.fieldNm = "LOT_RENBAN"
                _cellDef.cellType = enmCellType.RightTxt
                _cellDef.cellWidth = 80
            Case "員数"
                _cellDef.fieldNm = "INSU"
                _cellDef.cellType = enmCellType.Sur
                _cellDef.cellWidth = 85
            Case "重量"
                _cellDef.fieldNm = "JUR"
                _cellDef.cellType = enmCellType.Jur
                _cellDef.cellWidth = 85
            Case "原区"
                _cellDef.fieldNm = "G_TANKA_KBN"
                _cellDef.cellWidth = 50
            Case "原単価"
                _cellDef.fieldNm = "GENTANKA"
                _cellDef.cellType = enmCellType.Tnk
                _cellDef.cellWidth = 85
            Case "原価"
                _cellDef.fieldNm = "TARGET_KIN"
                _cellDef.cellType = enmCellType.Kin
                _cellDef.cellWidth = 85
            Case "備考"
                _cellDef.fieldNm = "BIKOU"
                _cellDef.cellWidth = 150
            Case "更新日"
                _cellDef.fieldNm = "CHG_YMD"
                _cellDef.cellWidth = 84
            ' The header text FK01.gstrHIN_BNR1 is the same text SetSortCombo offers as a sort
            ' choice. The HIN_BNR_NM columns exist because the query joins one classification
            ' master per level.
            Case "商品分類１名"
                'ユーザー情報設定項目名に変更
                _cellDef.JpnNm = FK01.gstrHIN_BNR1
                _cellDef.fieldNm = "HIN_BNR_NM1"
                _cellDef.cellWidth = 100
            Case "商品分類２名"
                'ユーザー情報設定項目名に変更
                _cellDef.JpnNm = FK01.gstrHIN_BNR2
                _cellDef.fieldNm = "HIN_BNR_NM2"
                _cellDef.cellWidth = 100
            Case "商品分類３名"
                'ユーザー情報設定項目名に変更
                _cellDef.JpnNm = FK01.gstrHIN_BNR3
                _cellDef.fieldNm = "HIN_BNR_NM3"
                _cellDef.cellWidth = 100

            ' N202204 Dry 対応項目追加 'DRY NO DATA 対応 20220705 START
            Case "商品分類４名"
                'ユーザー情報設定項目名に変更
                _cellDef.JpnNm = FK01.gstrHIN_BNR4
                _cellDef.fieldNm = "HIN_BNR_NM4"
                _cellDef.cellWidth = 100
            Case "商品分類５名"
                'ユーザー情報設定項目名に変更
                _cellDef.JpnNm = FK01.gstrHIN_BNR5
                _cellDef.fieldNm = "HIN_BNR_NM5"
                _cellDef.cellWidth = 100
            Case "商品分類６名"
                'ユーザー情報設定項目名に変更
                _cellDef.JpnNm = FK01.gstrHIN_BNR6
                _cellDef.fieldNm = "HIN_BNR_NM6"
                _cellDef.cellWidth = 100
                'DRY NO DATA 対応 20220705 END

                '「900」定尺長さ　20200708
            Case "定尺長さ"
                ' 定尺 is the product master's SUNPOU_4, which GetData aliases as TEIJYAKU, and it
                ' is shown as a dimension.
                _cellDef.fieldNm = "TEIJYAKU"
                _cellDef.cellType = enmCellType.Sunpou
                _cellDef.cellWidth = 85
                'LOT区分
            Case "LOT区分"
                ' Shows the '通常商品' or 'LOT商品' label that GetData computes into LOT_FL.
                _cellDef.fieldNm = "LOT_FL"
                _cellDef.cellWidth = 50
            ' Blank spacer column: the header is empty, so GetData can drop trailing blank
            ' columns, and no field is read.
            Case ""
                _cellDef.JpnNm = ""
            ' An unknown ID is reported to the user but not rejected. The returned cell keeps the
            ' ID as its header and has an empty field name.
            Case Else
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select

        Return _cellDef
    End Function

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' デフォルト設定
    ''' </summary>
    ''' <param name="PO_Joken">設定対象の構造体</param>
    ''' <param name="PI_JokenNm">設定項目</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常、0以外:エラー</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------
    Public Function SetDefaultJoken(ByRef PO_Joken As Joken,
                                    ByVal PI_JokenNm As String,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Fills PO_Joken with one of two built-in layouts, chosen by name; any other name returns
        ' -255 with a message. Initialize runs first, so both presets start from empty layouts and
        ' default filters.
        Dim _RetFunc As Integer = -255
        Try
            PO_ErrMsg = ""
            PO_Joken.Initialize()

            Select Case PI_JokenNm
                ' Two-line preset grouped by 受注No and then 商品, with no third key, so
                ' SetOtherValue's level-2 subtotals stay off for it.
                Case "受注No別切断明細表"
                    PO_Joken.JokenNm = "受注No別切断明細表"
                    PO_Joken.DesignSheetNm = "受注No別切断明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "受注No"
                    PO_Joken.Key(2) = "商品"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2

                    ' When the system setting makes the login 事業所 the initial one, the 事業所 filter
                    ' starts as FK01.gstrInpJigyou; otherwise it stays empty.
                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    ' Cells are added in line-1/line-2 pairs so that both lists keep the same
                    ' length and stay index-aligned, which GetData's trimming loop needs. Example:
                    ' after this pair, 受注No-行No sits at (0,0) and 受注得意先名 at (0,1).
                    PO_Joken.AddHyoji(1, MakeCellDef("受注No-行No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("受注得意先名"))

                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("担当者名"))

                    PO_Joken.AddHyoji(1, MakeCellDef("伝票日付"))
                    PO_Joken.AddHyoji(2, MakeCellDef("伝区"))

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))

                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                    PO_Joken.AddHyoji(1, MakeCellDef("受注寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法１"))

                    PO_Joken.AddHyoji(1, MakeCellDef("受注寸法２"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))

                    PO_Joken.AddHyoji(1, MakeCellDef("受注長さ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("長さ"))

                    PO_Joken.AddHyoji(1, MakeCellDef("受注員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("員数"))

                    PO_Joken.AddHyoji(1, MakeCellDef("受注重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    PO_Joken.AddHyoji(2, MakeCellDef("倉庫略名"))

                    PO_Joken.AddHyoji(1, MakeCellDef("LOTNo"))
                    PO_Joken.AddHyoji(2, MakeCellDef("LOT連番"))

                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    PO_Joken.AddHyoji(2, MakeCellDef("原区"))

                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    PO_Joken.AddHyoji(2, MakeCellDef("原単価"))

                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    PO_Joken.AddHyoji(2, MakeCellDef("原価"))

                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    PO_Joken.AddHyoji(2, MakeCellDef("備考"))

                Case "商品別切断明細表"
                    PO_Joken.JokenNm = "商品別切断明細表"
                    PO_Joken.DesignSheetNm = "商品別切断明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "伝票日付"
                    PO_Joken.Key(3) = "伝票No"
                    PO_Joken.LineCount = 1

                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票日付"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法２"))
                    PO_Joken.AddHyoji(1, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("LOTNo"))
                    PO_Joken.AddHyoji(1, MakeCellDef("LOT連番"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))

                ' For an unknown preset name, the result stays -255 and PO_Joken is left
                ' initialized with an empty layout.
                Case Else
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Exit Try
            End Select

            _RetFunc = 0

        Catch _ex As Exception

            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            PO_ErrMsg = _ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.Name

        End Try
        Return _RetFunc
    End Function

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' N・並べ替え１～３のコンボボックスのSQL名称設定
    ''' </summary>
    ''' <param name="PO_Combo1">１つ目の並べ替えコンボ</param>
    ''' <param name="PO_Combo2">２つ目の並べ替えコンボ</param>
    ''' <param name="PO_Combo3">３つ目の並べ替えコンボ</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo,
                            ByRef PO_Combo2 As Ctl_GcColorCombo,
                            ByRef PO_Combo3 As Ctl_GcColorCombo)

        ' Fills the three sort combos with the key labels that GetData's ORDER BY cases test. Only
        ' combos 2 and 3 get a leading blank entry, so after index 0 is selected the first level
        ' is 受注No and the other two are unused.
        Dim _ErrMsg As String = ""
        Dim _combo As Ctl_GcColorCombo
        Try
            For intNo As Integer = 1 To 3
                Select Case intNo
                    Case 1
                        _combo = PO_Combo1
                    Case 2
                        _combo = PO_Combo2
                    Case Else
                        _combo = PO_Combo3
                End Select
                With _combo
                    .Items.Clear()
                    If intNo <> 1 Then
                        .AddList("", "")
                    End If
                    .AddList("受注No", "受注No")
                    .AddList("倉庫", "倉庫")
                    .AddList("商品", "商品")
                    .AddList("伝票日付", "伝票日付")
                    .AddList("伝票No", "伝票No")
                    .AddList("伝区", "伝区")
                    .AddList("商品カナ名", "商品カナ名")
                    ' N202204 'DRY NO DATA 対応 20220706 START
                    .AddList(FK01.gstrHIN_BNR1, FK01.gstrHIN_BNR1)
                    ' The classification entries use the user-set titles FK01.gstrHIN_BNR1 to
                    ' FK01.gstrHIN_BNR3 for both arguments.
                    .AddList(FK01.gstrHIN_BNR2, FK01.gstrHIN_BNR2)
                    .AddList(FK01.gstrHIN_BNR3, FK01.gstrHIN_BNR3)
                    ' DRY NO DATA 対応 20220706 END
                End With
            Next
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch _ex As Exception

            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            _ErrMsg = _ex.Message & vbCrLf & vbCrLf
            _ErrMsg = _ErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf
            _ErrMsg = _ErrMsg & sf.GetMethod.Name

        Finally
            ' Errors are shown here because this Sub has no result or message parameter to pass
            ' them back through.
            If Not _ErrMsg = "" Then
                MessageBox.Show(_ErrMsg, "切断明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "エクセル出力"
    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' エクセル出力用データの取得
    ''' </summary>
    ''' <param name="PI_Joken">抽出条件</param>
    ''' <param name="PO_ds">読み込んだデータテーブル</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:エラー終了</returns>
    ''' <remarks>エクセル出力でデータ項目選択を使用時。
    ''' </remarks>
    ''' 「000」問題対応　20200602
    ''' -----------------------------------------------------------------------
    Public Function GetExportData(ByRef PI_Joken As Joken,
                                  ByRef PO_ds As DataSet,
                                  ByRef PO_ErrMsg As String) As Integer

        ' Builds the export query from the column and sort choices in FK12's globals rather than
        ' from the Joken layout. The Joken supplies only the WHERE filters, through MakeJokenSQL.
        Dim _Sql As New System.Text.StringBuilder
        Dim _strTitleSelCol As String
        Dim _RetFunc As Integer = -255
        Try
            PO_ErrMsg = ""

            ' 選択項目＆並び替えから分類情報を取得
            _strTitleSelCol = ""
            ' Joins the chosen SQL column expressions with ", ". In the SELECT they follow
            ' B_DATA_NO and B_LINE_NO.
            For i As Integer = 0 To UBound(FK12.gusrFK12_ColSelect)
                If _strTitleSelCol <> "" Then
                    _strTitleSelCol = _strTitleSelCol & ", "
                End If
                _strTitleSelCol = _strTitleSelCol & FK12.gusrFK12_ColSelect(i).SqlColNm
            Next

            '********** ↓SQL文・共通部分を作成 **********
            _Sql.AppendLine("SELECT DISTINCT ")
            ' SELECT DISTINCT removes repeated rows. SQL Server then requires every ORDER BY item
            ' to appear in the select list: B_DATA_NO and B_LINE_NO do, and the FK12 sort columns
            ' must as well.
            _Sql.AppendLine(" CUT.DATA_NO AS B_DATA_NO, CUT.LINE_NO AS B_LINE_NO, ")
            _Sql.AppendLine(_strTitleSelCol)

            _Sql.AppendLine("FROM ")
            ' Uses the same joins as MakeJoinTblSQL except the JSO warehouse alias. Selected
            ' export columns can therefore refer to any of these aliases, but not to JSO.
            _Sql.AppendLine("D63_CUT AS CUT ")
            _Sql.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = CUT.SOUKO_CD AND SO.KAISYA_CD = CUT.KAISYA_CD ")
            _Sql.AppendLine("INNER JOIN C06_DENKU AS DN ON  DN.DENKU_CD = CUT.DENKU_CD AND DN.KAISYA_CD = CUT.KAISYA_CD ")
            _Sql.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = CUT.TAN_CD AND TN.KAISYA_CD = CUT.KAISYA_CD ")
            _Sql.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = TN.BUKA_CD AND BK.KAISYA_CD = TN.KAISYA_CD ")
            _Sql.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = BK.JIGYOU_CD AND JG.KAISYA_CD = BK.KAISYA_CD ")
            _Sql.AppendLine("LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = CUT.HIN_CD AND HN.KAISYA_CD = CUT.KAISYA_CD ")

            ' N202204 'DRY NO DATA 対応 20220705 START
            _Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON  HNB1.HIN_BNR_KBN = '1' AND  HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
            _Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON  HNB2.HIN_BNR_KBN = '2' AND  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
            _Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON  HNB3.HIN_BNR_KBN = '3' AND  HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
            _Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON  HNB4.HIN_BNR_KBN = '4' AND  HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
            _Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON  HNB5.HIN_BNR_KBN = '5' AND  HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
            _Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON  HNB6.HIN_BNR_KBN = '6' AND  HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")
            ' N202204 'DRY NO DATA 対応 20220705 END

            _Sql.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = CUT.JDATA_NO AND JB.JMEI_SEQ = CUT.JMEI_SEQ " &
                      "AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            _Sql.AppendLine("LEFT JOIN D06_JYU_HD AS JH ON JH.JDATA_NO = JB.JDATA_NO AND JH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' The filters come from MakeJokenSQL, the same as in GetData, and the company
            ' condition closes its trailing AND.
            _Sql.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            _Sql.AppendLine("CUT.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            '********** ↑SQL文・共通部分を作成 **********
            _Sql.AppendLine("ORDER BY ")
            ' Adds up to three sort columns, each with its direction from FK12.gstrFK12_SortType
            ' and a trailing comma, and the fixed tie-breakers below follow them. Example: sort
            ' column "HIN_CD" with "DESC" adds "HIN_CD DESC, ".
            For i As Integer = 0 To 2
                If Not FK12.gintFK12_SortCol(i) = "" Then
                    _Sql.AppendLine(FK12.gintFK12_SortCol(i) & " " & FK12.gstrFK12_SortType(i) & ", ")
                End If
            Next
            _Sql.AppendLine(" B_DATA_NO ASC, B_LINE_NO ASC ")

            ' A negative ExecuteAdapter result is reported with the same message GetData uses.
            If FK01.gcnnMain.ExecuteAdapter(_Sql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "切断データの読み込みに失敗しました"
                Exit Try
            End If

            _RetFunc = 0

        Catch _ex As Exception

            Dim stk As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stk.GetFrame(0)
            PO_ErrMsg = _ex.Message & vbCrLf & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.Name

        End Try

        Return _RetFunc

    End Function
#End Region

End Module
