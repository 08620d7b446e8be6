Option Strict Off
Option Explicit On
Imports System.Text

''' <summary>
''' Builds and runs the queries behind a processing report, adds subtotal rows to its summary form,
''' and stores and restores the report conditions. A Joken value carries the filters, up to three
''' sort and group keys, and a one- or two-line layout of CellDef cells. SetDefaultJoken fills it
''' from a named preset, and SetUserJoken fills it from stored rows, rebuilding each cell through
''' MakeCellDef and AddHyoji. GetData, GetDataScrap, GetGokeiData and GetExportData assemble SQL
''' text, take their WHERE body from MakeJokenSQL, and fill a DataSet through gcnnMain. For the
''' summary type, SetOtherValue walks the key-sorted result with GoukeiStruct accumulators and
''' inserts subtotal rows and a company total. Module state such as gstrKaiCd and m_curJoken must be
''' set before these calls, because MakeJokenSQL, AddHyoji and SetSortCombo read m_curJoken rather
''' than the condition they are given.
''' </summary>
Module ProcessingReportData

#Region "構造体"
    ''' <summary>
    ''' One report condition: the filters passed to MakeJokenSQL, up to three sort and group keys,
    ''' the summary type, and the two-line column layout. Several fields are persisted by
    ''' SaveUserJoken and SetUserJoken.
    ''' </summary>
    Public Structure Joken
        '伝票日付 From - To
        Public DenYmdFr As String
        Public DenYmdTo As String
        '最終更新日 From - To
        Public ChgYmdFr As String
        Public ChgYmdTo As String

        ''' <summary>
        ''' Result column that holds each sort level's code. GetData and GetDataScrap fill it from
        ''' Key(1..3), so it is only valid after one of them has run for this condition.
        ''' </summary>
        Public ColNm_Key() As String
        ''' <summary>
        ''' Result column that holds the caption shown for each sort level. For date, slip-number,
        ''' person-code and kind-code keys it names the same column as ColNm_Key.
        ''' </summary>
        Public ColNm_KeyRm() As String
        ''' <summary>
        ''' True for a level whose key is the slip date. Only the query builders set it to True, so
        ''' a level that stops being a date key keeps True until Initialize runs.
        ''' </summary>
        Public ColNm_KeyIsDate() As Boolean

        ''' <summary>
        ''' Condition name, stored as the JokenNm entry by SaveUserJoken. AddHyoji takes the ini
        ''' section from m_curJoken's name, not from this field of the instance it runs on.
        ''' </summary>
        Public JokenNm As String
        ''' <summary>
        ''' Sort and group keys by caption, used at indices 1..3. Each query builder switches on
        ''' these exact strings, including the runtime classification captions gstrHIN_BNR1..3.
        ''' </summary>
        Public Key() As String
        ''' <summary>
        ''' Four flags, persisted per index as "1" or "0" under GokeiOn0..GokeiOn3.
        ''' </summary>
        Public GokeiOn() As Boolean
        Public SyukeiGokei As SubtotalType '集計・合計・スクラップ集計の別
        ''' <summary>
        ''' 1 gives a single-line layout. The trimming in GetData treats any other value as two
        ''' lines and then indexes Hyoji_1 and Hyoji_2 together.
        ''' </summary>
        Public LineCount As Integer         '行数
        ''' <summary>
        ''' Cells in column order. AddHyoji keeps each cell's pt.X equal to its position in its own
        ''' list.
        ''' </summary>
        Public Hyoji_1 As List(Of CellDef)  '表示項目1行目
        Public Hyoji_2 As List(Of CellDef)  '表示項目2行目

        ''' <summary>
        ''' The text filters from here on are added by MakeJokenSQL only when they are not "". Range
        ''' pairs each give one bound, so a From value alone makes an open-ended range.
        ''' </summary>
        Public DenNoFr As String
        Public DenNoTo As String
        Public KakousyuCd As String
        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String
        Public JyuNoFr As String
        Public JyuNoTo As String
        Public NoukiYmdFr As String     '加工納期From
        Public NoukiYmdTo As String     '　　　　　To
        Public FinYmdFr As String       '加工完成日From
        Public FinYmdTo As String       '　　　 　To
        Public SirskCd As String
        Public NounyuCd As String
        ''' <summary>
        ''' Fields ending in _Like become substring LIKE matches with % on both sides.
        ''' </summary>
        Public Gotantou_Like As String
        Public InpmanCd As String

        ''' <summary>
        ''' Each flag's All value adds no condition. Any other value is written into the SQL as its
        ''' enum number.
        ''' </summary>
        Public KakouFl As enmJoken_KakouFl      '加工区分
        Public ZaiSyuFl As enmJoken_ZaiSyuFl    '材料種別
        Public ScrapFl As enmJoken_ScrapFl      'スクラップ区分

        ''' <summary>
        ''' Comma-separated codes, turned into an IN list by MakeJokenSQL. It is skipped when
        ''' m_curJoken is a scrap condition.
        ''' </summary>
        Public DenkuCd As String
        Public SoukoCd As String
        Public HinCdFr As String
        Public Hinmei_Like As String
        Public HinNm2_Like As String
        ''' <summary>
        ''' Numeric filters held as text. MakeJokenSQL passes them through SqlNumber, so text that
        ''' is not a number compares against NULL.
        ''' </summary>
        Public SunPou1 As String
        Public SunPou2 As String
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
        ''' <summary>
        ''' Product-master filters matched against M52 and M11 columns. Only queries that join those
        ''' tables can take them, which the scrap query does not.
        ''' </summary>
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
        Public KousyuCd As String
        Public KeijouCd As String
        Public HiJyu As String
        Public Teijyaku As String
        Public LotKubun As String
        ''' <summary>
        ''' Persisted as "1" or "0". SetUserJoken reads only "1" as True.
        ''' </summary>
        Public KaiPage As Boolean
        Public DesignSheetNm As String
        ''' <summary>
        ''' Page size and first data row of the printed sheet. Initialize sets 60 and 8, and only
        ''' the summary preset uses a different page size.
        ''' </summary>
        Public PageRowCount As Integer
        Public DataStartLine As Integer



        ''' <summary>
        ''' Every field must be set here before use. A new structure has Nothing in its arrays and
        ''' lists. The sort-key arrays have four slots, but the sort code only reads 1..3. GokeiOn
        ''' is read 0..3 when saving.
        ''' </summary>
        Public Sub Initialize()
            ' Every string filter starts as "", so a freshly initialized condition adds no WHERE
            ' terms beyond the company filter.
            Me.DenYmdFr = ""
            Me.DenYmdTo = ""
            Me.ChgYmdFr = ""
            Me.ChgYmdTo = ""
            Me.ColNm_Key = {"", "", "", ""}
            Me.ColNm_KeyRm = {"", "", "", ""}
            ' New Boolean(3) has four elements, indices 0..3, all False.
            Me.ColNm_KeyIsDate = New Boolean(3) {}
            Me.JokenNm = ""
            ' Key(0) is never read. SaveUserJoken and SetUserJoken loop from 1 to Key.Length - 1,
            ' so four slots means three saved keys.
            Me.Key = {"", "", "", ""}
            ' The length of four makes SaveUserJoken write four GokeiOn entries and SetUserJoken
            ' read four back.
            Me.GokeiOn = {True, True, False, False}
            ' meisai is the default type. SetDefaultJoken changes it only for the summary and
            ' scrap presets.
            Me.SyukeiGokei = SubtotalType.meisai
            ' Two lines by default. The one-line and scrap presets set 1 explicitly, and the
            ' summary preset keeps this 2.
            Me.LineCount = 2
            ' New lists drop any previous layout. SetDefaultJoken and SetUserJoken call Initialize
            ' before AddHyoji, so columns are never appended to an old layout.
            Me.Hyoji_1 = New List(Of CellDef)
            Me.Hyoji_2 = New List(Of CellDef)
            Me.DenNoFr = ""
            Me.DenNoTo = ""
            Me.KakousyuCd = ""
            Me.JigyouCd = ""
            Me.BukaCd = ""
            Me.TanCd = ""
            Me.JyuNoFr = ""
            Me.JyuNoTo = ""
            Me.NoukiYmdFr = ""
            Me.NoukiYmdTo = ""
            Me.FinYmdFr = ""
            Me.FinYmdTo = ""
            Me.SirskCd = ""

            Me.NounyuCd = ""
            Me.Gotantou_Like = ""
            Me.InpmanCd = ""
            ' All on each of the three flags means none of them filters.
            Me.KakouFl = enmJoken_KakouFl.All
            Me.ZaiSyuFl = enmJoken_ZaiSyuFl.All
            Me.ScrapFl = enmJoken_ScrapFl.All
            Me.DenkuCd = ""
            Me.SoukoCd = ""
            Me.HinCdFr = ""
            Me.Hinmei_Like = ""
            Me.HinNm2_Like = ""
            Me.SunPou1 = ""
            Me.SunPou2 = ""
            Me.Sunpou4 = ""
            Me.LotNo = ""
            Me.LotRenban = ""
            Me.InsuFr = ""
            Me.InsuTo = ""
            Me.JurFr = ""
            Me.JurTo = ""
            Me.TankaFr = ""
            Me.TankaTo = ""
            Me.KinFr = ""
            Me.KinTo = ""

            Me.SirskCd = ""
            Me.Bikou_Like = ""
            Me.HinKbn1 = ""
            Me.HinKbn2 = ""
            Me.HinKbn3 = ""
            Me.HinKbn4 = ""
            Me.HinKbn5 = ""
            Me.HinBnrCd1 = ""
            Me.HinBnrCd2 = ""
            Me.HinBnrCd3 = ""
            Me.HinBnrCd4 = ""
            Me.HinBnrCd5 = ""
            Me.HinBnrCd6 = ""
            Me.KousyuCd = ""
            Me.KeijouCd = ""
            Me.HiJyu = ""
            Me.Teijyaku = ""
            Me.LotKubun = ""
            Me.KaiPage = False
            Me.DesignSheetNm = ""
            ' These defaults stay in place when a stored condition lacks the PageRowCount or
            ' DataStartLine entry.
            Me.PageRowCount = 60
            Me.DataStartLine = 8

        End Sub
        ''' <summary>
        ''' 表示項目再設定
        ''' </summary>
        ''' <param name="PI_hyojiNo"></param>
        ''' <param name="PI_cellDef"></param>
        ''' <remarks></remarks>
        Public Sub AddHyoji(ByVal PI_hyojiNo As Integer, ByVal PI_cellDef As CellDef)

            If PI_hyojiNo = 2 Then
                ' Because X counts the cells already in Hyoji_2, adding line-1 and line-2 cells in
                ' pairs keeps each pair at the same column index.
                PI_cellDef.pt.X = Me.Hyoji_2.Count
                PI_cellDef.pt.Y = 1
                Me.Hyoji_2.Add(PI_cellDef)
                Exit Sub
            End If

            PI_cellDef.pt.X = Me.Hyoji_1.Count
            PI_cellDef.pt.Y = 0

            ' A saved width is only looked up from the second line-1 cell on. The first column
            ' keeps its defined width.
            If Me.Hyoji_1.Count > 0 Then

                ' tmpWidth receives the ini value as text, and sizeX holds it once converted.
                Dim tmpWidth As String = ""
                Dim sizeX As Integer = 0

                ' The ini key comes from m_curJoken's name, not this instance's. The entry index
                ' is the cell's column position. Example: the third cell (index 2) of "加工合計表"
                ' reads entry 2 under "加工明細表_加工合計表_幅".
                Com05_IniGet(gstrMyPgIniFullPath, "加工明細表_" & m_curJoken.JokenNm & "_幅", Me.Hyoji_1.Count, tmpWidth)
                ' An empty result means no saved width for this column.
                If tmpWidth <> "" Then
                    Try
                        sizeX = 0
                        ' CInt turns "120" into 120. Text it cannot convert throws, the empty
                        ' Catch swallows it, and sizeX stays 0.
                        sizeX = CInt(tmpWidth)
                    Catch ex As Exception
                    End Try
                    ' A non-numeric, zero or negative width leaves the default from MakeCellDef in
                    ' place.
                    If sizeX > 0 Then PI_cellDef.cellWidth = sizeX
                End If
            End If

            ' PI_cellDef is a structure passed ByVal, so the position and width set above change
            ' only this copy. The copy is what goes into the list, and the caller's value is left
            ' unchanged.
            Me.Hyoji_1.Add(PI_cellDef)

        End Sub
    End Structure
    ''' <summary>
    ''' Running totals for one subtotal group, with the key codes and names that identify it.
    ''' SetValueFromDataRow adds a row into the totals, and SetDataRow writes them out as a subtotal
    ''' row.
    ''' </summary>
    Public Structure GoukeiStruct
        ''' <summary>
        ''' Group keys as they appear in the summary result's KEY columns. SetOtherValue compares
        ''' row keys against them to detect a break.
        ''' </summary>
        Public Key1Cd As String
        Public Key1Nm As String
        Public Key2Cd As String
        Public Key2Nm As String
        Public Key3Cd As String
        Public Key3Nm As String
        ''' <summary>
        ''' Totals per quantity kind. Zai_ sums K12 rows, Sei_ K13 rows and Bak_ K14 rows, following
        ''' the split made in MakeGoukeiSQL.
        ''' </summary>
        Public Zai_Insu As Decimal
        Public Zai_Jur As Decimal
        Public Zai_Genka As Decimal
        Public Sei_Insu As Decimal
        Public Sei_Jur As Decimal
        Public Sei_Genka As Decimal
        Public Bak_Insu As Decimal
        Public Bak_Jur As Decimal
        Public Bak_Genka As Decimal
        Public Sub Initialize( _
                        Optional ByVal PI_Key1Cd As String = "", _
                        Optional ByVal PI_Key1Nm As String = "", _
                        Optional ByVal PI_Key2Cd As String = "", _
                        Optional ByVal PI_Key2Nm As String = "", _
                        Optional ByVal PI_Key3Cd As String = "", _
                        Optional ByVal PI_Key3Nm As String = "")
            ' Omitted keys become "". A fresh accumulator therefore differs from almost any first
            ' row, which SetOtherValue counts as a break.
            Me.Key1Cd = PI_Key1Cd
            Me.Key1Nm = PI_Key1Nm
            Me.Key2Cd = PI_Key2Cd
            Me.Key2Nm = PI_Key2Nm
            Me.Key3Cd = PI_Key3Cd
            Me.Key3Nm = PI_Key3Nm

            ' Totals restart at zero for each new group.
            Me.Zai_Insu = 0
            Me.Zai_Jur = 0
            Me.Zai_Genka = 0
            Me.Sei_Insu = 0
            Me.Sei_Jur = 0
            Me.Sei_Genka = 0
            Me.Bak_Insu = 0
            Me.Bak_Jur = 0
            Me.Bak_Genka = 0

        End Sub

        ''' <summary>
        ''' Adds one summary row into the totals. CDec throws on DBNull, which the caller's Try
        ''' catches.
        ''' </summary>
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)

            ' The row's table must have all nine columns. The summary query provides them, and
            ' each value is converted with CDec before it is added.
            Me.Zai_Insu += CDec(PI_DataRow.Item("ZAI_INSU"))
            Me.Zai_Jur += CDec(PI_DataRow.Item("ZAI_JUR"))
            Me.Zai_Genka += CDec(PI_DataRow.Item("ZAI_GENKA"))
            Me.Sei_Insu += CDec(PI_DataRow.Item("SEI_INSU"))
            Me.Sei_Jur += CDec(PI_DataRow.Item("SEI_JUR"))
            Me.Sei_Genka += CDec(PI_DataRow.Item("SEI_GENKA"))
            Me.Bak_Insu += CDec(PI_DataRow.Item("BAK_INSU"))
            Me.Bak_Jur += CDec(PI_DataRow.Item("BAK_JUR"))
            Me.Bak_Genka += CDec(PI_DataRow.Item("BAK_GENKA"))

        End Sub
        ''' <summary>
        ''' Writes a subtotal row: KEY_KEI_FL 1, the group keys, and "計" in the name at level
        ''' PI_KeyNo. Example: a level-2 subtotal for supplier A and product X gives KEY1_CD A,
        ''' KEY2_CD X and KEY2_NM "計". Keys not passed to Initialize stay "".
        ''' </summary>
        Public Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)

            ' 1 marks an inserted subtotal row. The company total that SetOtherValue appends
            ' carries 0, the same as the grouped data rows.
            PO_DataRow.Item("KEY_KEI_FL") = 1
            PO_DataRow.Item("KEY1_CD") = Me.Key1Cd
            PO_DataRow.Item("KEY1_NM") = Me.Key1Nm
            PO_DataRow.Item("KEY2_CD") = Me.Key2Cd
            PO_DataRow.Item("KEY2_NM") = Me.Key2Nm
            PO_DataRow.Item("KEY3_CD") = Me.Key3Cd
            PO_DataRow.Item("KEY3_NM") = Me.Key3Nm
            ' A PI_KeyNo outside 1..3 leaves every name as stored and still writes the flag and
            ' totals.
            Select Case PI_KeyNo
                Case 1
                    PO_DataRow.Item("KEY1_NM") = "計"
                Case 2
                    PO_DataRow.Item("KEY2_NM") = "計"
                Case 3
                    PO_DataRow.Item("KEY3_NM") = "計"
            End Select

            ' The totals are written as they stand. The structure keeps them, so the caller must
            ' Initialize it before starting the next group.
            PO_DataRow.Item("ZAI_INSU") = Me.Zai_Insu
            PO_DataRow.Item("ZAI_JUR") = Me.Zai_Jur
            PO_DataRow.Item("ZAI_GENKA") = Me.Zai_Genka
            PO_DataRow.Item("SEI_INSU") = Me.Sei_Insu
            PO_DataRow.Item("SEI_JUR") = Me.Sei_Jur
            PO_DataRow.Item("SEI_GENKA") = Me.Sei_Genka
            PO_DataRow.Item("BAK_INSU") = Me.Bak_Insu
            PO_DataRow.Item("BAK_JUR") = Me.Bak_Jur
            PO_DataRow.Item("BAK_GENKA") = Me.Bak_Genka

        End Sub

    End Structure

    ''' <summary>
    ''' One report cell. pt.X is the column index and pt.Y the line (0 or 1). ID is the persisted
    ''' item name, JpnNm the caption, and fieldNm the result column shown.
    ''' </summary>
    Public Structure CellDef
        Public pt As Point
        Public ID As String
        Public JpnNm As String
        Public fieldNm As String
        ''' <summary>
        ''' Alignment or numeric kind of the cell. MakeCellDef chooses it per item, and LeftTxt is
        ''' the default.
        ''' </summary>
        Public cellType As enmCellType
        ''' <summary>
        ''' Column width. Initialize gives 50, MakeCellDef sets a width per item, and AddHyoji may
        ''' replace it from the ini for line-1 cells after the first.
        ''' </summary>
        Public cellWidth As Integer
        ''' <summary>
        ''' MakeCellDef sets day for the slip, due and completion date columns. Other cells keep
        ''' none.
        ''' </summary>
        Public format As enmOutFormat

        Public Sub Initialize()
            Me.pt = New Point(0, 0)
            Me.ID = ""
            ' The default caption is a single space, not "". A bare initialized cell is therefore
            ' not treated as blank by the trailing-column trimming; only MakeCellDef("") sets "".
            Me.JpnNm = " "
            Me.fieldNm = ""
            Me.cellType = enmCellType.LeftTxt
            ' Fallback width for IDs that MakeCellDef does not list, including the blank item.
            Me.cellWidth = 50
            Me.format = enmOutFormat.none
        End Sub

    End Structure
#End Region
#Region "列挙体"
    ''' <summary>
    ''' Stored as its number by SaveUserJoken, so these values must not be renumbered.
    ''' </summary>
    Public Enum SubtotalType
        meisai = 0 '明細表
        gokei = 1  '集計合計表
        Scrap = 2  ' スクラップ集計表
    End Enum
    ''' <summary>
    ''' Cell kinds that MakeCellDef assigns: three text alignments, then numeric kinds for quantity,
    ''' weight, price, amount, size, unit weight, specific gravity and tolerance.
    ''' </summary>
    Public Enum enmCellType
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
        Kosa = 10

    End Enum
    ''' <summary>
    ''' Compared and stored by number, and inlined into SQL against KAKOU_FL. Irai and Jisseki must
    ''' match the stored codes, and All means no filter.
    ''' </summary>
    Public Enum enmJoken_KakouFl
        Irai = 0
        Jisseki = 1
        All = 2
    End Enum
    ''' <summary>
    ''' Inlined into SQL against ZAI_SYU_FL, so Jisya and Chin must match the stored codes. All
    ''' means no filter.
    ''' </summary>
    Public Enum enmJoken_ZaiSyuFl
        Jisya = 0
        Chin = 1
        All = 2
    End Enum
    ''' <summary>
    ''' Inlined into SQL against SCRAP_FL, so Scrap_OFF and Scrap_ON must match the stored codes.
    ''' All means no filter.
    ''' </summary>
    Public Enum enmJoken_ScrapFl
        Scrap_OFF = 0
        Scrap_ON = 1
        All = 2
    End Enum

    ''' <summary>
    ''' Output format per cell. MakeCellDef assigns none or day.
    ''' </summary>
    Public Enum enmOutFormat
        none = 0 '標準
        day = 1  '日付
        ym = 2  '年月
    End Enum

#End Region


    ''' <summary>
    ''' Reads the detail rows for the report into PO_ds. Returns 0 on success and -255 on failure,
    ''' with PO_ErrMsg set. PI_Joken is ByRef and is changed: trailing empty columns are dropped and
    ''' the ColNm_Key arrays are filled.
    ''' </summary>
    Function GetData(ByRef PI_Joken As Joken, _
                     ByRef PO_ds As DataSet, _
                     ByRef PO_ErrMsg As String) As Int32
#Region "ローカル変数"

        Dim strSQL As New StringBuilder

#End Region

        ' The failure value is set first, and only the assignment after a successful read replaces
        ' it. Every early exit and every exception therefore returns -255.
        GetData = -255

        Try

            ' The message is cleared, so a stale message from the caller does not survive a
            ' successful call.
            PO_ErrMsg = ""

            Dim Index As Integer
            ' Trailing columns whose captions are empty on every line are dropped from the
            ' caller's layout before the query runs. Only a JpnNm that is exactly "" counts as
            ' empty, as MakeCellDef gives blank items.
            If PI_Joken.Hyoji_1.Count > 0 Then
                ' The scan starts at the last column and moves left, stopping at the first column
                ' that has a caption.
                Index = PI_Joken.Hyoji_1.Count - 1
                Do
                    ' Single-line layout: only line-1 captions decide, and Hyoji_2 is emptied once
                    ' any column is removed.
                    If PI_Joken.LineCount = 1 Then
                        If PI_Joken.Hyoji_1(Index).JpnNm <> "" Then Exit Do
                        PI_Joken.Hyoji_1.RemoveAt(Index)
                        PI_Joken.Hyoji_2.Clear()
                    ElseIf PI_Joken.Hyoji_1(Index).JpnNm = "" And PI_Joken.Hyoji_2(Index).JpnNm = "" Then
                        PI_Joken.Hyoji_1.RemoveAt(Index)
                        PI_Joken.Hyoji_2.RemoveAt(Index)
                    Else
                        Exit Do
                    End If
                    ' When every column is blank the loop empties both lists and stops after index
                    ' 0.
                    Index = Index - 1
                Loop While Index >= 0
            End If

            ' The aliases in this list are the fieldNm values used by MakeCellDef. Renaming a
            ' column here breaks the cells that show it.
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("HD.DEN_NO, ")
            strSQL.AppendLine("HD.JYU_NO, ")
            strSQL.AppendLine("HD.SIRSK_CD, ")
            strSQL.AppendLine("HD.SIRSK_NM1, ")
            strSQL.AppendLine("HD.SIRSK_NM2, ")

            ' The enum numbers are inlined into the SQL, so they must equal the codes stored in
            ' KAKOU_FL and ZAI_SYU_FL. Any value other than the first code shows as the second
            ' label.
            strSQL.AppendLine("CASE HD.KAKOU_FL WHEN " & enmJoken_KakouFl.Irai & " THEN '依頼' ELSE '実績' END AS KAKOU_FL, ")
            strSQL.AppendLine("CASE HD.ZAI_SYU_FL WHEN " & enmJoken_ZaiSyuFl.Jisya & " THEN '自社' ELSE '賃加工' END AS ZAI_SYU_FL, ")

            strSQL.AppendLine("HD.KAKOUSYU_CD, ")
            ' A SCRAP_FL of 0 shows one label; every other value, including 1, shows the other.
            strSQL.AppendLine("CASE SCRAP_FL WHEN 0 THEN '算出しない' ELSE '算出する' END AS SCRAP_FL, ")
            strSQL.AppendLine("HD.TAN_CD, ")
            strSQL.AppendLine("HD.JIGYOU_CD, ")
            strSQL.AppendLine("HD.GOTANTOU, ")
            strSQL.AppendLine("HD.NOUNYU_CD, ")
            strSQL.AppendLine("HD.NOUNYU_NM1, ")
            strSQL.AppendLine("HD.NOUNYU_NM2, ")
            strSQL.AppendLine("HD.DEN_YMD, ")
            strSQL.AppendLine("HD.NOUKI_YMD, ")
            strSQL.AppendLine("HD.KANRYO_YMD, ")
            strSQL.AppendLine("HD.REMARKS_1, ")
            strSQL.AppendLine("HD.REMARKS_2, ")
            strSQL.AppendLine("HD.REMARKS_3, ")
            strSQL.AppendLine("HD.REMARKS_4, ")
            strSQL.AppendLine("HD.REMARKS_5, ")
            strSQL.AppendLine("HD.REMARKS_6, ")
            strSQL.AppendLine("HD.REMARKS_7, ")
            strSQL.AppendLine("HD.REMARKS_8, ")
            strSQL.AppendLine("HD.REMARKS_9, ")
            strSQL.AppendLine("HD.REMARKS_10, ")
            strSQL.AppendLine("HD.REMARKS_11, ")
            strSQL.AppendLine("HD.REMARKS_12, ")
            strSQL.AppendLine("HD.CHG_YMD, ")
            ' The master names are wrapped in ISNULL because the master tables are LEFT joined, so
            ' a missing master row shows "" instead of NULL.
            strSQL.AppendLine("ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
            strSQL.AppendLine("ISNULL(M68.KAKOUSYU_NM,'') AS KAKOUSYU_NM, ")
            strSQL.AppendLine("ISNULL(M29.TAN_RM,'') AS TAN_RM, ")
            strSQL.AppendLine("ISNULL(M20.JIGYOU_RM,'') AS JIGYOU_RM, ")
            ' The BD columns come from the union defined in the FROM clause below. Each one named
            ' here must exist in both branches.
            strSQL.AppendLine("BD.KAISYA_CD, ")
            strSQL.AppendLine("BD.DATA_NO, ")
            strSQL.AppendLine("BD.MEI_SEQ, ")
            strSQL.AppendLine("BD.DENKU_CD, ")
            strSQL.AppendLine("BD.GROUP_NO, ")
            strSQL.AppendLine("BD.HIN_CD, ")
            strSQL.AppendLine("BD.LOT_NO, ")
            strSQL.AppendLine("BD.LOT_RENBAN, ")
            strSQL.AppendLine("BD.HIN_NM1, ")
            strSQL.AppendLine("BD.KIKAKU, ")
            strSQL.AppendLine("BD.SUNPOU_1, ")
            strSQL.AppendLine("BD.SUNPOU_2, ")
            strSQL.AppendLine("BD.SUNPOU_4, ")
            strSQL.AppendLine("BD.TANI_JUR, ")

            strSQL.AppendLine("BD.INSU, ")
            strSQL.AppendLine("BD.JUR, ")

            ' Zero placeholders give the detail result the same ZAI_, SEI_ and SCR_ column names
            ' as the scrap result. Layouts that reference them show 0 here.
            strSQL.AppendLine(" 0 AS ZAI_INSU, ")
            strSQL.AppendLine(" 0 AS ZAI_JUR, ")
            strSQL.AppendLine(" 0 AS ZAI_GENKA, ")

            strSQL.AppendLine(" 0 AS SEI_INSU, ")
            strSQL.AppendLine(" 0 AS SEI_JUR, ")
            strSQL.AppendLine(" 0 AS SEI_GENKA, ")

            strSQL.AppendLine(" 0 AS SCR_JUR, ")
            strSQL.AppendLine(" 0 AS SCR_GENKA, ")

            ' SUR_TANI_NM is always '' for rows from the D66 branch.
            strSQL.AppendLine("BD.SUR_TANI_NM, ")
            strSQL.AppendLine("BD.G_TANKA_KBN, ")
            strSQL.AppendLine("BD.GENTANKA, ")
            strSQL.AppendLine("BD.GENKA, ")
            strSQL.AppendLine("BD.BIKOU, ")
            strSQL.AppendLine("BD.SOUKO_CD, ")
            strSQL.AppendLine("BD.KOUSA_1_P, ")
            strSQL.AppendLine("BD.KOUSA_1_N, ")
            strSQL.AppendLine("BD.KOUSA_2_P, ")
            strSQL.AppendLine("BD.KOUSA_2_N, ")
            strSQL.AppendLine("BD.KOUSA_4_P, ")
            strSQL.AppendLine("BD.KOUSA_4_N, ")
            strSQL.AppendLine("ISNULL(C06.DENKU_RM,'') AS DENKU_RM, ")
            strSQL.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            strSQL.AppendLine("ISNULL(M52.HIN_RM,'') AS HIN_RM, ")
            strSQL.AppendLine("ISNULL(M52.HIN_KM,'') AS HIN_KM, ")
            strSQL.AppendLine("ISNULL(M52.HIN_BNR_CD1,'') AS HIN_BNR_CD1, ")
            strSQL.AppendLine("ISNULL(M52.HIN_BNR_CD2,'') AS HIN_BNR_CD2, ")
            strSQL.AppendLine("ISNULL(M52.HIN_BNR_CD3,'') AS HIN_BNR_CD3, ")
            ' The product master's length gets its own alias, HIN_SUNPOU_4, so it does not clash
            ' with BD.SUNPOU_4.
            strSQL.AppendLine("ISNULL(M52.SUNPOU_4,0) AS HIN_SUNPOU_4, ")
            ' The CASE compares against the inlined number of enmJoken_KakouFl.Irai. A product
            ' with no master row has a NULL LOT_FL, which falls to the ELSE label, so the outer
            ' ISNULL never sees NULL.
            strSQL.AppendLine("ISNULL(CASE M52.LOT_FL WHEN " & enmJoken_KakouFl.Irai & " THEN '通常商品' ELSE 'LOT商品' END ,'') AS LOT_FL, ")
            strSQL.AppendLine("ISNULL(M11.HIJYU,0) AS HIJYU, ")
            strSQL.AppendLine("ISNULL(M51_1.HIN_BNR_NM,'') AS HIN_BNR_NM1, ")
            strSQL.AppendLine("ISNULL(M51_2.HIN_BNR_NM,'') AS HIN_BNR_NM2, ")
            strSQL.AppendLine("ISNULL(M51_3.HIN_BNR_NM,'') AS HIN_BNR_NM3, ")
            strSQL.AppendLine("ISNULL(M51_4.HIN_BNR_NM,'') AS HIN_BNR_NM4, ")
            strSQL.AppendLine("ISNULL(M51_5.HIN_BNR_NM,'') AS HIN_BNR_NM5, ")
            strSQL.AppendLine("ISNULL(M51_6.HIN_BNR_NM,'') AS HIN_BNR_NM6 ")

            'From句作成
            strSQL.AppendLine("FROM ")
            ' BD merges two detail sources into one row shape. D67 rows keep their own DENKU_CD.
            ' D66 rows are forced to 'K12', with no unit name and zero tolerances. UNION ALL pairs
            ' columns by position, so both column lists must keep the same count and order.
            strSQL.AppendLine("( ")
            ' This branch keeps D67's own DENKU_CD and tolerance columns.
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("D67.KAISYA_CD, ")
            strSQL.AppendLine("D67.DATA_NO, ")
            strSQL.AppendLine("D67.MEI_SEQ, ")
            strSQL.AppendLine("D67.DENKU_CD, ")
            strSQL.AppendLine("D67.GROUP_NO, ")
            strSQL.AppendLine("D67.HIN_CD, ")
            strSQL.AppendLine("D67.LOT_NO, ")
            strSQL.AppendLine("D67.LOT_RENBAN, ")
            strSQL.AppendLine("D67.HIN_NM1, ")
            strSQL.AppendLine("D67.KIKAKU, ")
            strSQL.AppendLine("D67.SUNPOU_1, ")
            strSQL.AppendLine("D67.SUNPOU_2, ")
            strSQL.AppendLine("D67.SUNPOU_4, ")
            strSQL.AppendLine("D67.TANI_JUR, ")
            strSQL.AppendLine("D67.INSU, ")
            strSQL.AppendLine("D67.JUR, ")
            strSQL.AppendLine("D67.SUR_TANI_NM, ")
            strSQL.AppendLine("D67.G_TANKA_KBN, ")
            strSQL.AppendLine("D67.GENTANKA, ")
            strSQL.AppendLine("D67.GENKA, ")
            strSQL.AppendLine("D67.BIKOU, ")
            strSQL.AppendLine("D67.SOUKO_CD, ")
            strSQL.AppendLine("D67.KOUSA_1_P, ")
            strSQL.AppendLine("D67.KOUSA_1_N, ")
            strSQL.AppendLine("D67.KOUSA_2_P, ")
            strSQL.AppendLine("D67.KOUSA_2_N, ")
            strSQL.AppendLine("D67.KOUSA_4_P, ")
            strSQL.AppendLine("D67.KOUSA_4_N ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("D67_KAKOU_BD AS D67 ")
            strSQL.AppendLine("UNION ALL ")
            ' The D66 branch fills the columns it lacks with constants so that both branches have
            ' the same shape.
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("D66.KAISYA_CD, ")
            strSQL.AppendLine("D66.DATA_NO, ")
            strSQL.AppendLine("D66.MEI_SEQ, ")
            strSQL.AppendLine("'K12' AS DENKU_CD, ")
            strSQL.AppendLine("D66.GROUP_NO, ")
            strSQL.AppendLine("D66.HIN_CD, ")
            strSQL.AppendLine("D66.LOT_NO, ")
            strSQL.AppendLine("D66.LOT_RENBAN, ")
            strSQL.AppendLine("D66.HIN_NM1, ")
            strSQL.AppendLine("D66.KIKAKU, ")
            strSQL.AppendLine("D66.SUNPOU_1, ")
            strSQL.AppendLine("D66.SUNPOU_2, ")
            strSQL.AppendLine("D66.SUNPOU_4, ")
            strSQL.AppendLine("D66.TANI_JUR, ")
            strSQL.AppendLine("D66.INSU, ")
            strSQL.AppendLine("D66.JUR, ")
            strSQL.AppendLine("'' AS SUR_TANI_NM, ")
            strSQL.AppendLine("D66.G_TANKA_KBN, ")
            strSQL.AppendLine("D66.GENTANKA, ")
            strSQL.AppendLine("D66.GENKA, ")
            strSQL.AppendLine("D66.BIKOU, ")
            strSQL.AppendLine("D66.SOUKO_CD, ")
            strSQL.AppendLine("0 AS KOUSA_1_P, ")
            strSQL.AppendLine("0 AS KOUSA_1_N, ")
            strSQL.AppendLine("0 AS KOUSA_2_P, ")
            strSQL.AppendLine("0 AS KOUSA_2_N, ")
            strSQL.AppendLine("0 AS KOUSA_4_P, ")
            strSQL.AppendLine("0 AS KOUSA_4_N ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("D66_KAKOU_ZI AS D66 ")
            ' BD is the alias that MakeJoinTblSQL and MakeJokenSQL refer to.
            strSQL.AppendLine(") AS BD ")

            ' MakeJokenSQL ends every condition with "AND ", so a final condition must always
            ' follow it. The company filter appended next closes the chain. Example: with only
            ' DenNoFr "100" set, this yields WHERE HD.DEN_NO >= '100' AND BD.KAISYA_CD = '...'.
            ' With no conditions set, WHERE is followed directly by the company filter.
            strSQL.Append(MakeJoinTblSQL(PI_Joken))
            strSQL.Append("WHERE " & MakeJokenSQL(PI_Joken))
            ' This closing filter applies the company to the detail rows themselves. The joins add
            ' the same company filter to every joined table.
            strSQL.AppendLine(" BD.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("ORDER BY ")

            ' Builds ORDER BY from Key(1..3); slot 0 is not used. Only Key(1) is written without a
            ' leading comma, and the fixed tie-breakers below start with ", ". Key(1) must
            ' therefore be set, and set whenever a later key is.
            For Index = 1 To 3
                If PI_Joken.Key(Index) = "" Then
                    ' ColNm_Key and ColNm_KeyRm record which result columns hold each level's code
                    ' and caption for later grouping. Cleared levels get empty names.
                    ' ColNm_KeyIsDate is only ever set to True here; Initialize is what clears it.
                    PI_Joken.ColNm_Key(Index) = ""
                    PI_Joken.ColNm_KeyRm(Index) = ""
                    Continue For
                End If
                ' Example: Key(1) "加工先" and Key(2) "伝票No" yield "HD.SIRSK_CD ASC , HD.DEN_NO ASC"
                ' followed by the fixed tie-breakers.
                If Index <> 1 Then strSQL.Append(", ")
                Select Case PI_Joken.Key(Index)
                    ' Each case sets the ORDER BY term and the result columns for the code and
                    ' caption of this level. Date and number keys reuse the code column as the
                    ' caption.
                    Case "加工先"
                        strSQL.AppendLine("HD.SIRSK_CD ASC ")
                        PI_Joken.ColNm_Key(Index) = "SIRSK_CD"
                        PI_Joken.ColNm_KeyRm(Index) = "SIRSK_RM"
                    Case "商品"
                        strSQL.AppendLine("BD.HIN_CD ASC ")
                        PI_Joken.ColNm_Key(Index) = "HIN_CD"
                        PI_Joken.ColNm_KeyRm(Index) = "HIN_RM"
                    Case "伝票日付"
                        strSQL.AppendLine("HD.DEN_YMD ASC ")
                        PI_Joken.ColNm_Key(Index) = "DEN_YMD"
                        PI_Joken.ColNm_KeyRm(Index) = "DEN_YMD"
                        PI_Joken.ColNm_KeyIsDate(Index) = True
                    Case "伝票No"
                        strSQL.AppendLine("HD.DEN_NO ASC ")
                        PI_Joken.ColNm_Key(Index) = "DEN_NO"
                        PI_Joken.ColNm_KeyRm(Index) = "DEN_NO"
                    Case "担当者名"
                        ' Append instead of AppendLine here changes only the line breaks in the
                        ' SQL text, not its meaning.
                        strSQL.Append("HD.TAN_CD ASC ")
                        PI_Joken.ColNm_Key(Index) = "TAN_CD"
                        PI_Joken.ColNm_KeyRm(Index) = "TAN_CD"
                    Case "加工種別"
                        strSQL.Append("HD.KAKOUSYU_CD ASC ")
                        PI_Joken.ColNm_Key(Index) = "KAKOUSYU_CD"
                        PI_Joken.ColNm_KeyRm(Index) = "KAKOUSYU_CD"
                    Case "商品カナ名"
                        strSQL.Append("M52.HIN_KM ASC ")
                        PI_Joken.ColNm_Key(Index) = "HIN_KM"
                        PI_Joken.ColNm_KeyRm(Index) = "HIN_KM"

                    ' These cases match the runtime classification captions. They are the same
                    ' strings SetSortCombo puts in the combos. If a caption equals one of the
                    ' fixed labels above, the earlier case wins.
                    Case gstrHIN_BNR1
                        strSQL.Append("M52.HIN_BNR_CD1 ASC ")
                        PI_Joken.ColNm_Key(Index) = "HIN_BNR_CD1"
                        PI_Joken.ColNm_KeyRm(Index) = "HIN_BNR_NM1"

                    Case gstrHIN_BNR2
                        strSQL.Append("M52.HIN_BNR_CD2 ASC ")
                        PI_Joken.ColNm_Key(Index) = "HIN_BNR_CD2"
                        PI_Joken.ColNm_KeyRm(Index) = "HIN_BNR_NM2"

                    Case gstrHIN_BNR3
                        strSQL.Append("M52.HIN_BNR_CD3 ASC ")
                        PI_Joken.ColNm_Key(Index) = "HIN_BNR_CD3"
                        PI_Joken.ColNm_KeyRm(Index) = "HIN_BNR_NM3"

                End Select
            Next
            ' The fixed tie-breakers keep all lines of one slip together, in DENKU_CD then MEI_SEQ
            ' order, within each key group.
            strSQL.AppendLine(", HD.DATA_NO ASC, BD.DENKU_CD, BD.MEI_SEQ ASC ")

            ' A negative result from ExecuteAdapter is a read failure. PO_ds keeps whatever
            ' gcnnMain left in it, and the return value stays -255.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "加工データの読み込みに失敗しました"
                GoTo STT_END
            End If

            ' Success is reached only after the read has completed.
            GetData = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message names this
            ' function.
            Dim s As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & s.GetMethod().ReflectedType.ToString() & vbNewLine & s.GetMethod().Name
        End Try

' Both the success and failure paths end here. The return value is what tells them apart.
STT_END:

    End Function

    ''' <summary>
    ''' Reads one row per processing header for the scrap summary. Material totals come from all D66
    ''' rows and product totals only from D67 rows with DENKU_CD 'K13'. Example: D66 rows with INSU
    ''' 3 and 2 and one K13 row with INSU 4 give ZAI_INSU 5 and SEI_INSU 4. The INNER JOIN drops
    ''' headers that have neither kind of row.
    ''' </summary>
    Function GetDataScrap(ByRef PI_Joken As Joken, _
                   ByRef PO_ds As DataSet, _
                   ByRef PO_ErrMsg As String) As Int32
#Region "ローカル変数"

        Dim strSQL As New StringBuilder

#End Region

        ' The failure value is set first, so every early exit and every exception returns -255.
        GetDataScrap = -255

        Try

            PO_ErrMsg = ""

            Dim Index As Integer
            ' Trailing blank columns are dropped by the same rule as in GetData.
            If PI_Joken.Hyoji_1.Count > 0 Then
                Index = PI_Joken.Hyoji_1.Count - 1
                Do
                    If PI_Joken.LineCount = 1 Then
                        If PI_Joken.Hyoji_1(Index).JpnNm <> "" Then Exit Do
                        PI_Joken.Hyoji_1.RemoveAt(Index)
                        PI_Joken.Hyoji_2.Clear()
                    ElseIf PI_Joken.Hyoji_1(Index).JpnNm = "" And PI_Joken.Hyoji_2(Index).JpnNm = "" Then
                        PI_Joken.Hyoji_1.RemoveAt(Index)
                        PI_Joken.Hyoji_2.RemoveAt(Index)
                    Else
                        Exit Do
                    End If
                    Index = Index - 1
                Loop While Index >= 0
            End If

            ' One row per processing header. The header's own scrap columns are renamed with the
            ' SCR_ prefix so that layout cells share column names with the detail query.
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("HD.DATA_NO, ")
            strSQL.AppendLine("HD.DEN_NO, ")
            strSQL.AppendLine("HD.DEN_YMD, ")
            strSQL.AppendLine("HD.KANRYO_YMD, ")
            strSQL.AppendLine("HD.JYU_NO, ")
            strSQL.AppendLine("HD.KAKOUSYU_CD, ")
            strSQL.AppendLine("HD.SIRSK_CD, ")
            strSQL.AppendLine("HD.TAN_CD, ")
            ' INSU, JUR and GENKA are zero here so detail-layout columns still resolve in this
            ' result.
            strSQL.AppendLine("0 AS INSU, 0 AS JUR, 0 AS GENKA, ")
            strSQL.AppendLine("CASE SCRAP_FL WHEN 0 THEN '算出しない' ELSE '算出する' END AS SCRAP_FL, ")
            strSQL.AppendLine("HD.SCRAP_JUR AS SCR_JUR, ")
            strSQL.AppendLine("HD.SCRAP_GENTANKA AS SCR_GENTANKA, ")
            strSQL.AppendLine("HD.SCRAP_GENKA AS SCR_GENKA, ")
            ' ISNULL guards the sums. The INNER JOIN guarantees a BD row for each header, but a
            ' SUM over only NULL quantities is still NULL.
            strSQL.AppendLine("ISNULL(BD.ZAI_INSU,0) AS ZAI_INSU, ")
            strSQL.AppendLine("ISNULL(BD.ZAI_JUR,0) AS ZAI_JUR, ")
            strSQL.AppendLine("ISNULL(BD.ZAI_GENKA,0) AS ZAI_GENKA, ")
            strSQL.AppendLine("ISNULL(BD.SEI_INSU,0) AS SEI_INSU, ")
            strSQL.AppendLine("ISNULL(BD.SEI_JUR,0) AS SEI_JUR, ")
            strSQL.AppendLine("ISNULL(BD.SEI_GENKA,0) AS SEI_GENKA, ")
            strSQL.AppendLine("CASE HD.KAKOU_FL WHEN " & enmJoken_KakouFl.Irai & " THEN '依頼' ELSE '実績' END AS KAKOU_FL, ")
            strSQL.AppendLine("ISNULL(M20.JIGYOU_RM,'') AS JIGYOU_RM, ")
            strSQL.AppendLine("ISNULL(M29.TAN_RM,'') AS TAN_RM, ")
            strSQL.AppendLine("ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
            strSQL.AppendLine("ISNULL(M68.KAKOUSYU_NM,'') AS KAKOUSYU_NM ")
            strSQL.AppendLine("FROM D65_KAKOU_HD AS HD ")
            strSQL.AppendLine("INNER JOIN ")
            strSQL.AppendLine("( ")
            ' The aggregate per DATA_NO puts material and product quantities into separate
            ' columns, so one GROUP BY pass gives both.
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("A.DATA_NO, ")
            strSQL.AppendLine("SUM(A.ZAI_INSU) AS ZAI_INSU, ")
            strSQL.AppendLine("SUM(A.ZAI_JUR) AS ZAI_JUR, ")
            strSQL.AppendLine("SUM(A.ZAI_GENKA) AS ZAI_GENKA, ")
            strSQL.AppendLine("SUM(A.SEI_INSU) AS SEI_INSU, ")
            strSQL.AppendLine("SUM(A.SEI_JUR) AS SEI_JUR, ")
            strSQL.AppendLine("SUM(A.SEI_GENKA) AS SEI_GENKA ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("D66.DATA_NO, ")
            strSQL.AppendLine("D66.INSU AS ZAI_INSU, ")
            strSQL.AppendLine("D66.JUR AS ZAI_JUR, ")
            strSQL.AppendLine("D66.GENKA AS ZAI_GENKA, ")
            strSQL.AppendLine("0 AS SEI_INSU, ")
            strSQL.AppendLine("0 AS SEI_JUR, ")
            strSQL.AppendLine("0 AS SEI_GENKA ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("D66_KAKOU_ZI AS D66 ")
            strSQL.AppendLine("WHERE  ")
            ' Each branch filters to the company before the union, because the aggregate carries
            ' no company column for the outer query to test.
            strSQL.AppendLine("D66.KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine("UNION ALL ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("D67.DATA_NO, ")
            strSQL.AppendLine("0 AS ZAI_INSU, ")
            strSQL.AppendLine("0 AS ZAI_JUR, ")
            strSQL.AppendLine("0 AS ZAI_GENKA, ")
            strSQL.AppendLine("D67.INSU AS SEI_INSU, ")
            strSQL.AppendLine("D67.JUR AS SEI_JUR, ")
            strSQL.AppendLine("D67.GENKA AS SEI_GENKA ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("D67_KAKOU_BD AS D67 ")
            strSQL.AppendLine("WHERE  ")
            ' Only D67 rows with code K13 feed the SEI_ columns. Every company row from D66 feeds
            ' the ZAI_ columns.
            strSQL.AppendLine("D67.DENKU_CD = 'K13' AND ")
            strSQL.AppendLine("D67.KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine(") AS A  ")
            ' Grouping the union on DATA_NO gives one row per header number, which the join then
            ' matches to HD.
            strSQL.AppendLine("GROUP BY DATA_NO ")
            strSQL.AppendLine(") AS BD ON ")
            strSQL.AppendLine("BD.DATA_NO = HD.DATA_NO ")
            ' The master joins are written here instead of taken from MakeJoinTblSQL. Those joins
            ' reference BD detail columns that this aggregate does not have.
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
            strSQL.AppendLine("M20.JIGYOU_CD = HD.JIGYOU_CD AND  ")
            strSQL.AppendLine("M20.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON ")
            strSQL.AppendLine("M29.TAN_CD = HD.TAN_CD AND  ")
            strSQL.AppendLine("M29.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M42_SIRSK AS M42 ON ")
            strSQL.AppendLine("M42.SIRSK_CD = HD.SIRSK_CD AND  ")
            strSQL.AppendLine("M42.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M68_KAKOUSYU AS M68 ON ")
            strSQL.AppendLine("M68.KAKOUSYU_CD = HD.KAKOUSYU_CD AND  ")
            strSQL.AppendLine("M68.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' In this query BD is the aggregate, with only DATA_NO and sums, and M52 and M11 are
            ' not joined. Conditions on BD or M52 columns must stay empty for a scrap run. DenkuCd
            ' is skipped only because MakeJokenSQL checks m_curJoken.SyukeiGokei, so m_curJoken
            ' must be the scrap condition when this runs.
            strSQL.Append("WHERE " & MakeJokenSQL(PI_Joken))
            ' This closing filter tests HD, because this BD has no KAISYA_CD column.
            strSQL.AppendLine(" HD.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("ORDER BY ")
            For Index = 1 To 3
                If PI_Joken.Key(Index) = "" Then
                    PI_Joken.ColNm_Key(Index) = ""
                    PI_Joken.ColNm_KeyRm(Index) = ""
                    Continue For
                End If
                ' As in GetData, Key(1) must be set, because only later keys get a leading comma.
                If Index <> 1 Then strSQL.Append(", ")
                ' Only header columns can be keys here. This list must match the scrap branch of
                ' SetSortCombo; any other key adds no ORDER BY term.
                Select Case PI_Joken.Key(Index)
                    Case "加工先"
                        strSQL.AppendLine("HD.SIRSK_CD ASC ")
                        PI_Joken.ColNm_Key(Index) = "SIRSK_CD"
                        PI_Joken.ColNm_KeyRm(Index) = "SIRSK_RM"
                    Case "伝票日付"
                        strSQL.AppendLine("HD.DEN_YMD ASC ")
                        PI_Joken.ColNm_Key(Index) = "DEN_YMD"
                        PI_Joken.ColNm_KeyRm(Index) = "DEN_YMD"
                        PI_Joken.ColNm_KeyIsDate(Index) = True
                    Case "加工種別"
                        strSQL.Append("HD.KAKOUSYU_CD ASC ")
                        PI_Joken.ColNm_Key(Index) = "KAKOUSYU_CD"
                        PI_Joken.ColNm_KeyRm(Index) = "KAKOUSYU_CD"
                    Case "伝票No"
                        strSQL.AppendLine("HD.DEN_NO ASC ")
                        PI_Joken.ColNm_Key(Index) = "DEN_NO"
                        PI_Joken.ColNm_KeyRm(Index) = "DEN_NO"
                    Case "担当者名"
                        strSQL.Append("HD.TAN_CD ASC ")
                        PI_Joken.ColNm_Key(Index) = "TAN_CD"
                        PI_Joken.ColNm_KeyRm(Index) = "TAN_CD"

                End Select
            Next
            ' DATA_NO breaks ties, so headers with equal keys come out in a fixed order.
            strSQL.AppendLine(", HD.DATA_NO ASC ")

            ' A negative result is a read failure, and the function returns -255 with the scrap
            ' message.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "ｽｸﾗｯﾌﾟデータの読み込みに失敗しました"
                GoTo STT_END
            End If

            GetDataScrap = 0

        Catch ex As Exception
            Dim s As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & s.GetMethod().ReflectedType.ToString() & vbNewLine & s.GetMethod().Name
        End Try

STT_END:

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープ
    ''' </summary>
    Private Function SqlText(ByVal PI_Value As String) As String
        ' Only single quotes are doubled, so O'Brien becomes O''Brien. Inside the LIKE patterns
        ' built with this, % and _ typed by the user still act as wildcards.
        If PI_Value Is Nothing Then Return ""
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' SQL数値リテラル用に数値として解釈できる値のみ返す
    ''' </summary>
    Private Function SqlNumber(ByVal PI_Value As String) As String
        ' Decimal.TryParse reads the value in the current culture with thousands separators
        ' allowed. The output is written in invariant form, so "1,234" becomes "1234".
        Dim decValue As Decimal
        If Decimal.TryParse(PI_Value, decValue) Then
            Return decValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' Text that is not a number becomes NULL. A comparison such as "= NULL" or ">= NULL" then
        ' matches no row under default SQL Server null handling.
        Return "NULL"
    End Function

    ''' <summary>
    ''' Builds the shared WHERE body from the condition fields. Each condition that is set adds one
    ''' line ending in "AND ", and the caller must append the closing condition. Fields left at ""
    ''' add nothing.
    ''' </summary>
    Function MakeJokenSQL(ByRef PI_Joken As Joken) As String
#Region "ローカル変数"

        ' Each condition is one line in this builder, so the caller places the whole result
        ' directly after WHERE.
        Dim strSQL As New StringBuilder

#End Region

        ' Unlike the change-date range below, the slip-date bounds are quoted as given, without
        ' reformatting. They must already match the stored format of DEN_YMD.
        If PI_Joken.DenYmdFr <> "" Then
            strSQL.AppendLine("HD.DEN_YMD >= '" & SqlText(PI_Joken.DenYmdFr) & "' AND ")
        End If
        If PI_Joken.DenYmdTo <> "" Then
            strSQL.AppendLine("HD.DEN_YMD <= '" & SqlText(PI_Joken.DenYmdTo) & "' AND ")
        End If
        If PI_Joken.ChgYmdFr <> "" Then
            ' CHG_YMD is a date-time, so the From day starts at 00:00:00 and the To day ends at
            ' 23:59:59 to cover whole days.
            strSQL.AppendLine("HD.CHG_YMD >= '" & SqlText(Com06_DayFmt(PI_Joken.ChgYmdFr)) & " 00:00:00' AND ")
        End If
        If PI_Joken.ChgYmdTo <> "" Then
            strSQL.AppendLine("HD.CHG_YMD <= '" & SqlText(Com06_DayFmt(PI_Joken.ChgYmdTo)) & " 23:59:59' AND ")
        End If
        ' Slip numbers are compared as quoted text.
        If PI_Joken.DenNoFr <> "" Then
            strSQL.AppendLine("HD.DEN_NO >= '" & SqlText(PI_Joken.DenNoFr) & "' AND ")
        End If
        If PI_Joken.DenNoTo <> "" Then
            strSQL.AppendLine("HD.DEN_NO <= '" & SqlText(PI_Joken.DenNoTo) & "' AND ")
        End If
        ' The office, section and person filters are plain equality tests on header columns.
        If PI_Joken.JigyouCd <> "" Then
            strSQL.AppendLine("HD.JIGYOU_CD = '" & SqlText(PI_Joken.JigyouCd) & "' AND ")
        End If
        If PI_Joken.BukaCd <> "" Then
            strSQL.AppendLine("HD.BUKA_CD = '" & SqlText(PI_Joken.BukaCd) & "' AND ")
        End If
        If PI_Joken.TanCd <> "" Then
            strSQL.AppendLine("HD.TAN_CD = '" & SqlText(PI_Joken.TanCd) & "' AND ")
        End If
        ' These order-number and date fields are trimmed before the emptiness test, so whitespace
        ' alone adds no condition. The other text fields are compared to "" untrimmed.
        If Trim(PI_Joken.JyuNoFr) <> "" Then
            strSQL.AppendLine("HD.JYU_NO >= '" & SqlText(PI_Joken.JyuNoFr) & "' AND ")
        End If
        If Trim(PI_Joken.JyuNoTo) <> "" Then
            strSQL.AppendLine("HD.JYU_NO <= '" & SqlText(PI_Joken.JyuNoTo) & "' AND ")
        End If
        If Trim(PI_Joken.NoukiYmdFr) <> "" Then
            strSQL.AppendLine("HD.NOUKI_YMD >= '" & SqlText(PI_Joken.NoukiYmdFr) & "' AND ")
        End If
        If Trim(PI_Joken.NoukiYmdTo) <> "" Then
            strSQL.AppendLine("HD.NOUKI_YMD <= '" & SqlText(PI_Joken.NoukiYmdTo) & "' AND ")
        End If
        If Trim(PI_Joken.FinYmdFr) <> "" Then
            strSQL.AppendLine("HD.KANRYO_YMD >= '" & SqlText(PI_Joken.FinYmdFr) & "' AND ")
        End If
        If Trim(PI_Joken.FinYmdTo) <> "" Then
            strSQL.AppendLine("HD.KANRYO_YMD <= '" & SqlText(PI_Joken.FinYmdTo) & "' AND ")
        End If

        ' Processing kind, supplier and delivery codes are exact matches on the header.
        If PI_Joken.KakousyuCd <> "" Then
            strSQL.AppendLine("HD.KAKOUSYU_CD = '" & SqlText(PI_Joken.KakousyuCd) & "' AND ")
        End If
        If PI_Joken.SirskCd <> "" Then
            strSQL.AppendLine("HD.SIRSK_CD = '" & SqlText(PI_Joken.SirskCd) & "' AND ")
        End If
        If PI_Joken.NounyuCd <> "" Then
            strSQL.AppendLine("HD.NOUNYU_CD = '" & SqlText(PI_Joken.NounyuCd) & "' AND ")
        End If
        If PI_Joken.Gotantou_Like <> "" Then
            ' The N prefix keeps Unicode text, and the surrounding % makes this a substring match.
            strSQL.AppendLine("(HD.GOTANTOU LIKE N'%" & SqlText(PI_Joken.Gotantou_Like) & "%') AND ")
        End If
        ' InpmanCd is matched against HD.INPMAN.
        If PI_Joken.InpmanCd <> "" Then
            strSQL.AppendLine("HD.INPMAN = '" & SqlText(PI_Joken.InpmanCd) & "' AND ")
        End If
        ' All means no filter. Any other value is inlined as its enum number, so it must equal the
        ' stored code.
        If PI_Joken.KakouFl <> enmJoken_KakouFl.All Then
            strSQL.AppendLine("HD.KAKOU_FL = " & PI_Joken.KakouFl & " AND ")
        End If
        ' Example: ZaiSyuFl Chin writes "HD.ZAI_SYU_FL = 1 AND ".
        If PI_Joken.ZaiSyuFl <> enmJoken_ZaiSyuFl.All Then
            strSQL.AppendLine("HD.ZAI_SYU_FL = " & PI_Joken.ZaiSyuFl & " AND ")
        End If
        If PI_Joken.ScrapFl <> enmJoken_ScrapFl.All Then
            strSQL.AppendLine("HD.SCRAP_FL = " & PI_Joken.ScrapFl & " AND ")
        End If
        ' The DENKU_CD filter is driven by m_curJoken.SyukeiGokei, not PI_Joken. It is left out of
        ' scrap queries, whose BD has no DENKU_CD column.
        If m_curJoken.SyukeiGokei <> SubtotalType.Scrap Then
            ' An empty DenkuCd adds no filter, so every DENKU_CD, including the forced 'K12' of
            ' D66 rows, is included.
            If PI_Joken.DenkuCd <> "" Then
                Dim strWork As String = ""
                ' A comma list becomes an IN list: "K12, K13" gives ('K12','K13'). Entries are
                ' trimmed, and an empty entry such as the one after a trailing comma becomes ''.
                Dim strWork_All() As String = PI_Joken.DenkuCd.Split(",")
                For i = 0 To strWork_All.Length - 1
                    If i = 0 Then
                        strWork = SqlText(strWork_All(i).Trim)
                    Else
                        strWork = strWork & "','" & SqlText(strWork_All(i).Trim)
                    End If
                Next
                strSQL.AppendLine(" (BD.DENKU_CD IN ('" & strWork & "')) AND  ")
            End If
        End If
        ' From here on the conditions reference BD, M52 and M11. They only work in queries built
        ' on MakeJoinTblSQL or on the copy of its joins in GetExportData.
        If PI_Joken.SoukoCd <> "" Then
            strSQL.AppendLine("BD.SOUKO_CD = '" & SqlText(PI_Joken.SoukoCd) & "' AND ")
        End If
        ' HinCdFr gives an exact product-code match. There is no upper bound paired with it.
        If PI_Joken.HinCdFr <> "" Then
            strSQL.AppendLine("BD.HIN_CD = '" & SqlText(PI_Joken.HinCdFr) & "' AND ")
        End If
        ' Product name and spec are substring matches, like the other _Like fields.
        If PI_Joken.Hinmei_Like <> "" Then
            strSQL.AppendLine("(BD.HIN_NM1 LIKE N'%" & SqlText(PI_Joken.Hinmei_Like) & "%') AND ")
        End If
        If PI_Joken.HinNm2_Like <> "" Then
            strSQL.AppendLine("(BD.KIKAKU LIKE N'%" & SqlText(PI_Joken.HinNm2_Like) & "%') AND ")
        End If
        If PI_Joken.SunPou1 <> "" Then
            ' Numeric fields go through SqlNumber, so non-numeric input turns the condition into a
            ' comparison with NULL.
            strSQL.AppendLine("BD.SUNPOU_1 = " & SqlNumber(PI_Joken.SunPou1) & " AND ")
        End If
        If PI_Joken.SunPou2 <> "" Then
            strSQL.AppendLine("BD.SUNPOU_2　= " & SqlNumber(PI_Joken.SunPou2) & " AND ")
        End If
        If PI_Joken.Sunpou4 <> "" Then
            strSQL.AppendLine("BD.SUNPOU_4  = " & SqlNumber(PI_Joken.Sunpou4) & " AND ")
        End If
        ' LotNo is matched as quoted text, while LotRenban on the next condition is compared as a
        ' number.
        If PI_Joken.LotNo <> "" Then
            strSQL.AppendLine("BD.LOT_NO = '" & SqlText(PI_Joken.LotNo) & "' AND ")
        End If
        If PI_Joken.LotRenban <> "" Then
            strSQL.AppendLine("BD.LOT_RENBAN = " & SqlNumber(PI_Joken.LotRenban) & " AND ")
        End If
        ' Quantity, weight, unit price and amount ranges each compare against SqlNumber output.
        ' Example: InsuFr "1,000" writes "BD.INSU >= 1000".
        If PI_Joken.InsuFr <> "" Then
            strSQL.AppendLine("BD.INSU >= " & SqlNumber(PI_Joken.InsuFr) & " AND ")
        End If
        If PI_Joken.InsuTo <> "" Then
            strSQL.AppendLine("BD.INSU <= " & SqlNumber(PI_Joken.InsuTo) & " AND ")
        End If
        If PI_Joken.JurFr <> "" Then
            strSQL.AppendLine("BD.JUR >= " & SqlNumber(PI_Joken.JurFr) & " AND ")
        End If
        If PI_Joken.JurTo <> "" Then
            strSQL.AppendLine("BD.JUR <= " & SqlNumber(PI_Joken.JurTo) & " AND ")
        End If
        If PI_Joken.TankaFr <> "" Then
            strSQL.AppendLine("BD.GENTANKA >= " & SqlNumber(PI_Joken.TankaFr) & " AND ")
        End If
        If PI_Joken.TankaTo <> "" Then
            strSQL.AppendLine("BD.GENTANKA <= " & SqlNumber(PI_Joken.TankaTo) & " AND ")
        End If
        If PI_Joken.KinFr <> "" Then
            strSQL.AppendLine("BD.GENKA >= " & SqlNumber(PI_Joken.KinFr) & " AND ")
        End If
        If PI_Joken.KinTo <> "" Then
            strSQL.AppendLine("BD.GENKA <= " & SqlNumber(PI_Joken.KinTo) & " AND ")
        End If

        ' The remarks text is a substring match with the N prefix, like the other _Like fields.
        If PI_Joken.Bikou_Like <> "" Then
            strSQL.AppendLine("BD.BIKOU Like N'%" & SqlText(PI_Joken.Bikou_Like) & "%' AND ")
        End If
        ' The product class and category filters are exact matches on M52. A detail row without a
        ' master row has NULL there and fails them.
        If PI_Joken.HinKbn1 <> "" Then
            strSQL.AppendLine("M52.HIN_KBN1 = '" & SqlText(PI_Joken.HinKbn1) & "' AND ")
        End If
        If PI_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine("M52.HIN_KBN2 = '" & SqlText(PI_Joken.HinKbn2) & "' AND ")
        End If
        If PI_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine("M52.HIN_KBN3 = '" & SqlText(PI_Joken.HinKbn3) & "' AND ")
        End If
        If PI_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine("M52.HIN_KBN4 = '" & SqlText(PI_Joken.HinKbn4) & "' AND ")
        End If
        If PI_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine("M52.HIN_KBN5 = '" & SqlText(PI_Joken.HinKbn5) & "' AND ")
        End If
        If PI_Joken.HinBnrCd1 <> "" Then
            strSQL.AppendLine("M52.HIN_BNR_CD1 = '" & SqlText(PI_Joken.HinBnrCd1) & "' AND ")
        End If
        If PI_Joken.HinBnrCd2 <> "" Then
            strSQL.AppendLine("M52.HIN_BNR_CD2 = '" & SqlText(PI_Joken.HinBnrCd2) & "' AND ")
        End If
        If PI_Joken.HinBnrCd3 <> "" Then
            strSQL.AppendLine("M52.HIN_BNR_CD3 = '" & SqlText(PI_Joken.HinBnrCd3) & "' AND ")
        End If
        If PI_Joken.HinBnrCd4 <> "" Then
            strSQL.AppendLine("M52.HIN_BNR_CD4 = '" & SqlText(PI_Joken.HinBnrCd4) & "' AND ")
        End If
        If PI_Joken.HinBnrCd5 <> "" Then
            strSQL.AppendLine("M52.HIN_BNR_CD5 = '" & SqlText(PI_Joken.HinBnrCd5) & "' AND ")
        End If
        If PI_Joken.HinBnrCd6 <> "" Then
            strSQL.AppendLine("M52.HIN_BNR_CD6 = '" & SqlText(PI_Joken.HinBnrCd6) & "' AND ")
        End If
        If PI_Joken.KousyuCd <> "" Then
            strSQL.AppendLine("M52.KOUSYU_CD = '" & SqlText(PI_Joken.KousyuCd) & "' AND ")
        End If
        If PI_Joken.KeijouCd <> "" Then
            strSQL.AppendLine("M52.KEIJOU_CD = '" & SqlText(PI_Joken.KeijouCd) & "' AND ")
        End If
        If PI_Joken.HiJyu <> "" Then
            ' HiJyu, Teijyaku and LotKubun act as upper bounds (<=), not as equality matches.
            strSQL.AppendLine("M11.HIJYU <= '" & SqlText(PI_Joken.HiJyu) & "' AND ")
        End If
        If PI_Joken.Teijyaku <> "" Then
            strSQL.AppendLine("M52.SUNPOU_4 <= '" & SqlText(PI_Joken.Teijyaku) & "' AND ")
        End If
        If PI_Joken.LotKubun <> "" Then
            strSQL.AppendLine("M52.LOT_FL <= '" & SqlText(PI_Joken.LotKubun) & "' AND ")
        End If

        ' An empty string means no condition was set. WHERE is then followed directly by the
        ' caller's closing filter.
        Return strSQL.ToString

    End Function
    ''' <summary>
    ''' Joins shared by the detail and summary queries. Every join is restricted to the login
    ''' company. HD is an INNER join, so detail rows without a header drop out. Master tables are
    ''' LEFT joins, so a missing master row gives NULL, which the SELECT lists wrap in ISNULL.
    ''' </summary>
    Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String
#Region "ローカル変数"

        ' The text is appended directly after the BD derived table, so it starts with a join, not
        ' with FROM.
        Dim strSQL As New StringBuilder

#End Region

        ' HD is joined first because the later M42, M68, M29 and M20 joins reference HD columns.
        strSQL.AppendLine("INNER JOIN D65_KAKOU_HD AS HD ON ")
        strSQL.AppendLine("HD.DATA_NO = BD.DATA_NO AND  ")
        strSQL.AppendLine("HD.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' A detail row whose product is missing from M52 stays in the result with NULL master
        ' columns. Any M52 filter from MakeJokenSQL then drops it, because NULL fails the
        ' comparison.
        strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
        strSQL.AppendLine("M52.HIN_CD = BD.HIN_CD AND  ")
        strSQL.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' The warehouse master supplies SOUKO_RM, which the 倉庫 cell shows.
        strSQL.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON ")
        strSQL.AppendLine("M50.SOUKO_CD = BD.SOUKO_CD AND ")
        strSQL.AppendLine("M50.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' M51 and M11 reference M52 columns, so these joins must stay after the M52 join.
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_1 ON ")
        strSQL.AppendLine("M51_1.HIN_BNR_CD = '1' AND  ")
        strSQL.AppendLine("M51_1.HIN_BNR_CD = M52.HIN_BNR_CD1 AND ")
        strSQL.AppendLine("M51_1.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_2 ON ")
        strSQL.AppendLine("M51_2.HIN_BNR_CD = '2' AND  ")
        strSQL.AppendLine("M51_2.HIN_BNR_CD = M52.HIN_BNR_CD2 AND ")
        strSQL.AppendLine("M51_2.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_3 ON ")
        strSQL.AppendLine("M51_3.HIN_BNR_CD = '3' AND  ")
        strSQL.AppendLine("M51_3.HIN_BNR_CD = M52.HIN_BNR_CD3 AND ")
        strSQL.AppendLine("M51_3.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_4 ON ")
        strSQL.AppendLine("M51_4.HIN_BNR_CD = '4' AND  ")
        strSQL.AppendLine("M51_4.HIN_BNR_CD = M52.HIN_BNR_CD4 AND ")
        strSQL.AppendLine("M51_4.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_5 ON ")
        strSQL.AppendLine("M51_5.HIN_BNR_CD = '5' AND  ")
        strSQL.AppendLine("M51_5.HIN_BNR_CD = M52.HIN_BNR_CD5 AND ")
        strSQL.AppendLine("M51_5.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_6 ON ")
        strSQL.AppendLine("M51_6.HIN_BNR_CD = '6' AND  ")
        strSQL.AppendLine("M51_6.HIN_BNR_CD = M52.HIN_BNR_CD6 AND ")
        strSQL.AppendLine("M51_6.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS M11 ON ")
        strSQL.AppendLine("M11.KOUSYU_CD = M52.KOUSYU_CD AND ")
        strSQL.AppendLine("M11.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' C06 supplies the DENKU_RM caption. D66 rows match it through their forced 'K12' code.
        strSQL.AppendLine("LEFT JOIN C06_DENKU AS C06 ON ")
        strSQL.AppendLine("C06.DENKU_CD = BD.DENKU_CD AND ")
        strSQL.AppendLine("C06.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' The supplier, processing-kind, person and office masters hang off the header columns.
        strSQL.AppendLine("LEFT JOIN M42_SIRSK AS M42 ON  ")
        strSQL.AppendLine("M42.SIRSK_CD = HD.SIRSK_CD AND  ")
        strSQL.AppendLine("M42.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M68_KAKOUSYU AS M68 ON ")
        strSQL.AppendLine("M68.KAKOUSYU_CD = HD.KAKOUSYU_CD AND  ")
        strSQL.AppendLine("M68.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON ")
        strSQL.AppendLine("M29.TAN_CD = HD.TAN_CD AND ")
        strSQL.AppendLine("M29.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
        strSQL.AppendLine("M20.JIGYOU_CD = HD.JIGYOU_CD AND ")
        strSQL.AppendLine("M20.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' The same join text serves GetData and MakeGoukeiSQL, so a change here affects both
        ' reports.
        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Runs the summary query and then inserts the subtotal rows. Returns 0 on success and -255 on
    ''' failure or cancel, with PO_ErrMsg set. An empty result skips SetOtherValue, so not even a
    ''' company total row is added.
    ''' </summary>
    Public Function GetGokeiData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' The failure value is set first. A read failure, a SetOtherValue failure or a cancel
        ' leaves it at -255.
        GetGokeiData = -255
        Dim strSQL As New StringBuilder
        Try



            PO_ErrMsg = ""
            ' MakeGoukeiSQL builds the complete statement, including the filters from PI_Joken.
            strSQL.Append(MakeGoukeiSQL(PI_Joken))


            ' A negative result from ExecuteAdapter is a read failure.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "加工データの読み込みに失敗しました"
                GoTo ERR_END
            End If

            ' SetOtherValue inserts its rows into this same table, so the caller sees the
            ' subtotals in place among the grouped rows.
            If PO_ds.Tables(0).Rows.Count > 0 Then
                ' SetOtherValue shows its own message box on an exception or a cancel. The message
                ' also stays in PO_ErrMsg for the caller.
                If SetOtherValue(PI_Joken, PO_ds.Tables(0), PO_ErrMsg) < 0 Then GoTo ERR_END
            End If

            ' Success is reached only after the subtotals have been added.
            GetGokeiData = 0

        Catch ex As Exception
            Dim s As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & s.GetMethod().ReflectedType.ToString() & vbNewLine & s.GetMethod().Name
        End Try
ERR_END:
    End Function

    ''' <summary>
    ''' Builds the summary query. The inner SELECT projects each row onto KEY1..KEY3 per Key(1..3)
    ''' plus per-DENKU_CD quantities. The outer SELECT sums them per key combination. It uses the
    ''' same BD union, joins and filters as GetData.
    ''' </summary>
    Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String
        ' The statement is one outer GROUP BY over a derived table A, whose rows carry the
        ' projected keys and quantities.
        Dim strSQL As New StringBuilder

        ' KEY_KEI_FL is 0 for every grouped row. SetOtherValue writes 1 for inserted subtotal rows
        ' and 0 for the company total. The outer column order must stay in step with the
        ' positional Rows.Add calls in SetOtherValue.
        strSQL.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        ' The outer select list has sixteen columns in a fixed order: flag, three code and name
        ' pairs, then nine sums. The positional Rows.Add calls in SetOtherValue depend on this
        ' order.
        strSQL.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        strSQL.AppendLine(" SUM(A.ZAI_INSU) AS ZAI_INSU, SUM(A.ZAI_JUR) AS ZAI_JUR,  SUM(A.ZAI_GENKA) AS ZAI_GENKA, ")
        strSQL.AppendLine(" SUM(A.SEI_INSU) AS SEI_INSU, SUM(A.SEI_JUR) AS SEI_JUR,  SUM(A.SEI_GENKA) AS SEI_GENKA, ")
        strSQL.AppendLine(" SUM(A.BAK_INSU) AS BAK_INSU, SUM(A.BAK_JUR) AS BAK_JUR,  SUM(A.BAK_GENKA) AS BAK_GENKA ")
        strSQL.AppendLine("FROM ")
        ' This opens derived table A, which is closed by ") AS A" after the WHERE.
        strSQL.AppendLine("(SELECT ")

        ' Each level gets a KEYn_CD and KEYn_NM pair, so the outer query can group on fixed names
        ' whatever keys are chosen.
        For ii = 1 To 3

            Dim strKey As String = ""
            Dim strKeyField As String = ""
            Dim strKeyFieldNm As String = ""


            ' Key(ii) must match one of the captions below exactly.
            strKey = PI_Joken.Key(ii)

            Select Case strKey
                Case ""
                    ' An empty key stays a constant level, even where a class caption below is
                    ' empty too.
                Case "加工先"
                    strKeyField = "HD.SIRSK_CD"
                    strKeyFieldNm = "IsNull(M42.SIRSK_RM, '')"
                Case "商品"
                    strKeyField = "BD.HIN_CD"
                    strKeyFieldNm = "IsNull(M52.HIN_RM, '')"
                ' Date and kana keys have no separate name, so their KEYn_NM is ''.
                Case "伝票日付"
                    strKeyField = "HD.DEN_YMD"
                    strKeyFieldNm = ""
                Case "伝票No"
                    ' DEN_NO is cast to text and left-padded to 9 characters so a text sort
                    ' follows numeric order. For example 42 becomes "       42", which sorts
                    ' before "      100".
                    strKeyField = "RIGHT('         ' + CAST(HD.DEN_NO AS varchar), 9)"
                    strKeyFieldNm = ""
                Case "担当者名"
                    strKeyField = "HD.TAN_CD"
                    strKeyFieldNm = "IsNull(M29.TAN_RM, '')"
                ' NULL kana names become a space, so products without a master row group together
                ' instead of by NULL.
                Case "商品カナ名"
                    strKeyField = "IsNull(M52.HIN_KM, ' ')"
                    strKeyFieldNm = ""
                ' The classification keys use the runtime captions. If a caption equals one of the
                ' fixed labels above, the earlier case wins.
                Case gstrHIN_BNR1
                    strKeyField = "IsNull(M52.HIN_BNR_CD1, ' ')"
                    strKeyFieldNm = "IsNull(M51_1.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR2
                    strKeyField = "IsNull(M52.HIN_BNR_CD2, ' ')"
                    strKeyFieldNm = "IsNull(M51_2.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR3
                    strKeyField = "IsNull(M52.HIN_BNR_CD3, ' ')"
                    strKeyFieldNm = "IsNull(M51_3.HIN_BNR_NM, ' ')"
                ' A key not listed here, including an empty one, projects a constant '' for that
                ' level. That level then never splits groups, and SetOtherValue sees no break on
                ' it.
                Case Else
                    strKeyField = ""
                    strKeyFieldNm = ""
            End Select

            ' Levels without a key field project a constant '', which never splits a group.
            If strKeyField = "" Then
                strSQL.AppendLine(" '' AS KEY" & ii & "_CD, ")
            Else
                strSQL.AppendLine(" " & strKeyField & " AS KEY" & ii & "_CD, ")
            End If
            If strKeyFieldNm = "" Then
                strSQL.AppendLine(" '' AS KEY" & ii & "_NM, ")
            Else
                strSQL.AppendLine(" " & strKeyFieldNm & " AS KEY" & ii & "_NM, ")
            End If
        Next
        ' Quantities are split by DENKU_CD: K12 rows feed ZAI_, K13 rows feed SEI_, and K14 rows
        ' feed BAK_. Any other code adds 0 to all three. Example: one group holds a K12 row with
        ' INSU 10, a K13 row with INSU 8 and a K14 row with INSU 1. It sums to ZAI_INSU 10,
        ' SEI_INSU 8, BAK_INSU 1.
        strSQL.AppendLine("CASE BD.DENKU_CD WHEN 'K12' THEN BD.INSU  ELSE 0 END AS ZAI_INSU, ")
        strSQL.AppendLine("CASE BD.DENKU_CD WHEN 'K13' THEN BD.INSU  ELSE 0 END AS SEI_INSU, ")
        strSQL.AppendLine("CASE BD.DENKU_CD WHEN 'K14' THEN BD.INSU  ELSE 0 END AS BAK_INSU, ")
        strSQL.AppendLine("CASE BD.DENKU_CD WHEN 'K12' THEN BD.JUR  ELSE 0 END AS ZAI_JUR, ")
        strSQL.AppendLine("CASE BD.DENKU_CD WHEN 'K13' THEN BD.JUR  ELSE 0 END AS SEI_JUR, ")
        strSQL.AppendLine("CASE BD.DENKU_CD WHEN 'K14' THEN BD.JUR  ELSE 0 END AS BAK_JUR,  ")
        strSQL.AppendLine("CASE BD.DENKU_CD WHEN 'K12' THEN BD.GENKA  ELSE 0 END AS ZAI_GENKA, ")
        strSQL.AppendLine("CASE BD.DENKU_CD WHEN 'K13' THEN BD.GENKA  ELSE 0 END AS SEI_GENKA, ")
        strSQL.AppendLine("CASE BD.DENKU_CD WHEN 'K14' THEN BD.GENKA  ELSE 0 END AS BAK_GENKA, ")

        ' The remaining detail columns are projected into A, but the outer query reads only the
        ' key and quantity columns.
        strSQL.AppendLine("HD.DEN_NO, ")
        strSQL.AppendLine("HD.JYU_NO, ")
        strSQL.AppendLine("HD.SIRSK_CD, ")
        strSQL.AppendLine("HD.SIRSK_NM1, ")
        strSQL.AppendLine("HD.SIRSK_NM2, ")

        strSQL.AppendLine("CASE HD.KAKOU_FL WHEN " & enmJoken_KakouFl.Irai & " THEN '依頼' ELSE '実績' END AS KAKOU_FL, ")
        strSQL.AppendLine("HD.KAKOUSYU_CD, ")
        strSQL.AppendLine("CASE SCRAP_FL WHEN 0 THEN '算出しない' ELSE '算出する' END AS SCRAP_FL, ")
        strSQL.AppendLine("HD.TAN_CD, ")
        strSQL.AppendLine("HD.JIGYOU_CD, ")
        strSQL.AppendLine("HD.GOTANTOU, ")
        strSQL.AppendLine("HD.NOUNYU_CD, ")
        strSQL.AppendLine("HD.NOUNYU_NM1, ")
        strSQL.AppendLine("HD.NOUNYU_NM2, ")
        strSQL.AppendLine("HD.DEN_YMD, ")
        strSQL.AppendLine("HD.NOUKI_YMD, ")
        strSQL.AppendLine("HD.KANRYO_YMD, ")
        strSQL.AppendLine("HD.REMARKS_1, ")
        strSQL.AppendLine("HD.REMARKS_2, ")
        strSQL.AppendLine("HD.REMARKS_3, ")
        strSQL.AppendLine("HD.REMARKS_4, ")
        strSQL.AppendLine("HD.REMARKS_5, ")
        strSQL.AppendLine("HD.REMARKS_6, ")
        strSQL.AppendLine("HD.REMARKS_7, ")
        strSQL.AppendLine("HD.REMARKS_8, ")
        strSQL.AppendLine("HD.REMARKS_9, ")
        strSQL.AppendLine("HD.REMARKS_10, ")
        strSQL.AppendLine("HD.REMARKS_11, ")
        strSQL.AppendLine("HD.REMARKS_12, ")
        strSQL.AppendLine("HD.CHG_YMD, ")
        strSQL.AppendLine("ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
        strSQL.AppendLine("ISNULL(M68.KAKOUSYU_NM,'') AS KAKOUSYU_NM, ")
        strSQL.AppendLine("ISNULL(M29.TAN_RM,'') AS TAN_RM, ")
        strSQL.AppendLine("ISNULL(M20.JIGYOU_RM,'') AS JIGYOU_RM, ")
        strSQL.AppendLine("BD.KAISYA_CD, ")
        strSQL.AppendLine("BD.DATA_NO, ")
        strSQL.AppendLine("BD.MEI_SEQ, ")
        strSQL.AppendLine("BD.DENKU_CD, ")
        strSQL.AppendLine("BD.GROUP_NO, ")
        strSQL.AppendLine("BD.HIN_CD, ")
        strSQL.AppendLine("BD.LOT_NO, ")
        strSQL.AppendLine("BD.LOT_RENBAN, ")
        strSQL.AppendLine("BD.HIN_NM1, ")
        strSQL.AppendLine("BD.KIKAKU, ")
        strSQL.AppendLine("BD.SUNPOU_1, ")
        strSQL.AppendLine("BD.SUNPOU_2, ")
        strSQL.AppendLine("BD.SUNPOU_4, ")
        strSQL.AppendLine("BD.TANI_JUR, ")
        strSQL.AppendLine("BD.SUR_TANI_NM, ")
        strSQL.AppendLine("BD.G_TANKA_KBN, ")
        strSQL.AppendLine("BD.GENTANKA, ")
        strSQL.AppendLine("BD.BIKOU, ")
        strSQL.AppendLine("BD.SOUKO_CD, ")
        strSQL.AppendLine("BD.KOUSA_1_P, ")
        strSQL.AppendLine("BD.KOUSA_1_N, ")
        strSQL.AppendLine("BD.KOUSA_2_P, ")
        strSQL.AppendLine("BD.KOUSA_2_N, ")
        strSQL.AppendLine("BD.KOUSA_4_P, ")
        strSQL.AppendLine("BD.KOUSA_4_N, ")
        strSQL.AppendLine("ISNULL(C06.DENKU_RM,'') AS DENKU_RM, ")
        strSQL.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
        strSQL.AppendLine("ISNULL(M52.HIN_RM,'') AS HIN_RM, ")
        strSQL.AppendLine("ISNULL(M52.HIN_KM,'') AS HIN_KM, ")
        strSQL.AppendLine("ISNULL(M52.HIN_BNR_CD1,'') AS HIN_BNR_CD1, ")
        strSQL.AppendLine("ISNULL(M52.HIN_BNR_CD2,'') AS HIN_BNR_CD2, ")
        strSQL.AppendLine("ISNULL(M52.HIN_BNR_CD3,'') AS HIN_BNR_CD3, ")
        strSQL.AppendLine("ISNULL(M52.SUNPOU_4,0) AS HIN_SUNPOU_4, ")
        strSQL.AppendLine("ISNULL(CASE M52.LOT_FL WHEN " & enmJoken_KakouFl.Irai & " THEN '通常商品' ELSE 'LOT商品' END ,'') AS LOT_FL, ")
        strSQL.AppendLine("ISNULL(M11.HIJYU,0) AS HIJYU, ")
        strSQL.AppendLine("ISNULL(M51_1.HIN_BNR_NM,'') AS HIN_BNR_NM1, ")
        strSQL.AppendLine("ISNULL(M51_2.HIN_BNR_NM,'') AS HIN_BNR_NM2, ")
        strSQL.AppendLine("ISNULL(M51_3.HIN_BNR_NM,'') AS HIN_BNR_NM3, ")
        strSQL.AppendLine("ISNULL(M51_4.HIN_BNR_NM,'') AS HIN_BNR_NM4, ")
        strSQL.AppendLine("ISNULL(M51_5.HIN_BNR_NM,'') AS HIN_BNR_NM5, ")
        strSQL.AppendLine("ISNULL(M51_6.HIN_BNR_NM,'') AS HIN_BNR_NM6 ")

        'From句作成
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine("( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("D67.KAISYA_CD, ")
        strSQL.AppendLine("D67.DATA_NO, ")
        strSQL.AppendLine("D67.MEI_SEQ, ")
        strSQL.AppendLine("D67.DENKU_CD, ")
        strSQL.AppendLine("D67.GROUP_NO, ")
        strSQL.AppendLine("D67.HIN_CD, ")
        strSQL.AppendLine("D67.LOT_NO, ")
        strSQL.AppendLine("D67.LOT_RENBAN, ")
        strSQL.AppendLine("D67.HIN_NM1, ")
        strSQL.AppendLine("D67.KIKAKU, ")
        strSQL.AppendLine("D67.SUNPOU_1, ")
        strSQL.AppendLine("D67.SUNPOU_2, ")
        strSQL.AppendLine("D67.SUNPOU_4, ")
        strSQL.AppendLine("D67.TANI_JUR, ")
        strSQL.AppendLine("D67.INSU, ")
        strSQL.AppendLine("D67.JUR, ")
        strSQL.AppendLine("D67.SUR_TANI_NM, ")
        strSQL.AppendLine("D67.G_TANKA_KBN, ")
        strSQL.AppendLine("D67.GENTANKA, ")
        strSQL.AppendLine("D67.GENKA, ")
        strSQL.AppendLine("D67.BIKOU, ")
        strSQL.AppendLine("D67.SOUKO_CD, ")
        strSQL.AppendLine("D67.KOUSA_1_P, ")
        strSQL.AppendLine("D67.KOUSA_1_N, ")
        strSQL.AppendLine("D67.KOUSA_2_P, ")
        strSQL.AppendLine("D67.KOUSA_2_N, ")
        strSQL.AppendLine("D67.KOUSA_4_P, ")
        strSQL.AppendLine("D67.KOUSA_4_N ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("D67_KAKOU_BD AS D67 ")
        strSQL.AppendLine("UNION ALL ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("D66.KAISYA_CD, ")
        strSQL.AppendLine("D66.DATA_NO, ")
        strSQL.AppendLine("D66.MEI_SEQ, ")
        strSQL.AppendLine("'K12' AS DENKU_CD, ")
        strSQL.AppendLine("D66.GROUP_NO, ")
        strSQL.AppendLine("D66.HIN_CD, ")
        strSQL.AppendLine("D66.LOT_NO, ")
        strSQL.AppendLine("D66.LOT_RENBAN, ")
        strSQL.AppendLine("D66.HIN_NM1, ")
        strSQL.AppendLine("D66.KIKAKU, ")
        strSQL.AppendLine("D66.SUNPOU_1, ")
        strSQL.AppendLine("D66.SUNPOU_2, ")
        strSQL.AppendLine("D66.SUNPOU_4, ")
        strSQL.AppendLine("D66.TANI_JUR, ")
        strSQL.AppendLine("D66.INSU, ")
        strSQL.AppendLine("D66.JUR, ")
        strSQL.AppendLine("'' AS SUR_TANI_NM, ")
        strSQL.AppendLine("D66.G_TANKA_KBN, ")
        strSQL.AppendLine("D66.GENTANKA, ")
        strSQL.AppendLine("D66.GENKA, ")
        strSQL.AppendLine("D66.BIKOU, ")
        strSQL.AppendLine("D66.SOUKO_CD, ")
        strSQL.AppendLine("0 AS KOUSA_1_P, ")
        strSQL.AppendLine("0 AS KOUSA_1_N, ")
        strSQL.AppendLine("0 AS KOUSA_2_P, ")
        strSQL.AppendLine("0 AS KOUSA_2_N, ")
        strSQL.AppendLine("0 AS KOUSA_4_P, ")
        strSQL.AppendLine("0 AS KOUSA_4_N ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("D66_KAKOU_ZI AS D66 ")
        strSQL.AppendLine(") AS BD ")

        ' The same joins and filters as GetData, so the summary covers exactly the rows of the
        ' detail report.
        strSQL.Append(MakeJoinTblSQL(PI_Joken))
        strSQL.Append("WHERE " & MakeJokenSQL(PI_Joken))
        strSQL.AppendLine(" BD.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' This closes derived table A. The GROUP BY and ORDER BY that follow apply to the outer
        ' query.
        strSQL.AppendLine(") AS A ")
        ' Grouping by both code and name means a code whose name differs between rows yields two
        ' groups with the same code.
        strSQL.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        ' SetOtherValue finds group breaks by comparing each row with the previous one. It depends
        ' on this ordering to keep each group contiguous.
        strSQL.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")
        Return strSQL.ToString
    End Function
    ''' <summary>
    ''' 計の行を追加
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <param name="PO_dt"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetOtherValue(ByRef PI_Joken As Joken, ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' The failure value is set first. Only reaching the end of the loop and appending the
        ' total rows sets 0.
        SetOtherValue = -255

        Try


            Dim drwGoukei As DataRow

            ' Three accumulators: level 2 tracks KEY1 and KEY2, level 1 tracks KEY1, and curKaisya
            ' sums every grouped row for the company total.
            Dim curGoukei1 As New GoukeiStruct
            Dim curGoukei2 As New GoukeiStruct
            Dim curKaisya As New GoukeiStruct
            curKaisya.Initialize()
            curGoukei1.Initialize()
            curGoukei2.Initialize()
            ' Count indexes PO_dt and steps past inserted rows. The loop condition rereads
            ' Rows.Count, which grows with each insertion.
            Dim Count As Integer = 0
            While Count < PO_dt.Rows.Count
                ' drwGoukei refers to the row object, so it stays on the same row when rows are
                ' inserted before it.
                drwGoukei = PO_dt.Rows(Count)

                ' A date key is reformatted for display before the break comparisons. Subtotal
                ' rows therefore carry the same display text as their detail rows. A blank date
                ' becomes a single space, which still forms its own group.
                For i = 1 To 3
                    If PI_Joken.Key(i) = "伝票日付" Then
                        If drwGoukei.Item("KEY" & i & "_CD").ToString.Trim = "" Then
                            drwGoukei.Item("KEY" & i & "_CD") = " "
                            Continue For
                        End If

                        '   伝票日付
                        drwGoukei.Item("KEY" & i & "_CD") = Com06_DayFmt(Com06_99toDD(drwGoukei.Item("KEY" & i & "_CD").ToString))
                    End If
                Next

                ' A level-2 subtotal exists only when a third key is set. In general every key
                ' level except the last gets subtotals.
                If PI_Joken.Key(3) <> "" Then

                    ' Level-2 break: a change in KEY1 or KEY2 closes the running KEY1+KEY2 group.
                    ' This check runs before the level-1 check. When both keys change on one row,
                    ' the level-2 subtotal therefore lands above the level-1 subtotal.
                    If CStr(drwGoukei.Item("KEY1_CD")) <> curGoukei2.Key1Cd Or CStr(drwGoukei.Item("KEY2_CD")) <> curGoukei2.Key2Cd Then

                        ' The accumulators start with empty keys, so the first row always counts
                        ' as a break. This guard stops an empty subtotal row from being inserted
                        ' at the top.
                        If Count <> 0 Then
                            '   計行を追加
                            Dim drwNew As DataRow = PO_dt.NewRow

                            curGoukei2.SetDataRow(2, drwNew)
                            ' InsertAt puts the subtotal row at the current position, so the
                            ' current row moves down by one. Count is bumped so it points at that
                            ' row again. drwGoukei still refers to the same row object, so it is
                            ' the row summed below.
                            PO_dt.Rows.InsertAt(drwNew, Count)
                            Count = Count + 1
                        End If
                        ' The new group starts from this row's keys. The row is then added below,
                        ' so the row that caused the break counts toward the new group.
                        curGoukei2.Initialize(drwGoukei.Item("KEY1_CD"), drwGoukei.Item("KEY1_NM") _
                                             , drwGoukei.Item("KEY2_CD"), drwGoukei.Item("KEY2_NM"))
                    End If
                    '   集計値セット
                    curGoukei2.SetValueFromDataRow(drwGoukei)
                End If
                ' Example with keys A/X followed by B/Y: the loop inserts the A/X level-2 row,
                ' then the A level-1 row, and then sums the B/Y row into fresh groups.
                If PI_Joken.Key(2) <> "" Then
                    ' Only KEY1 decides a level-1 break.
                    If CStr(drwGoukei.Item("KEY1_CD")) <> curGoukei1.Key1Cd Then
                        If Count <> 0 Then
                            '   計行を追加
                            Dim drwNew As DataRow = PO_dt.NewRow
                            curGoukei1.SetDataRow(1, drwNew)
                            PO_dt.Rows.InsertAt(drwNew, Count)
                            Count = Count + 1
                        End If
                        ' The level-1 accumulator keeps only the KEY1 code and name, so its
                        ' subtotal row leaves the lower key columns "".
                        curGoukei1.Initialize(drwGoukei.Item("KEY1_CD"), drwGoukei.Item("KEY1_NM"))
                    End If
                    '   集計値セット
                    curGoukei1.SetValueFromDataRow(drwGoukei)
                End If
                '   集計値セット
                curKaisya.SetValueFromDataRow(drwGoukei)


                'バーの設定 stt----------------------------------------------
                Count += 1
                ' The bar is updated and DoEvents is pumped on every row so the Cancel button can
                ' be clicked mid-loop. A cancel leaves PO_dt holding whatever subtotal rows were
                ' already inserted.
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, Count)
                Application.DoEvents()

                '処理中断判定
                If m_frmSyori.CancelClicked = True Then
                    ' The cancel is checked after each processed row, so the rows already handled
                    ' keep their inserted subtotals.
                    PO_ErrMsg = "処理を中止しました。"
                    ' GoTo out of the Try still runs the Finally block, so the cancel message is
                    ' shown there. The function then returns -255.
                    GoTo ERR_END
                End If
                'バーの設定 end----------------------------------------------
            End While
            ' The last open groups are closed by rows appended at the end, level 2 before level 1,
            ' and the company total follows them.
            If PI_Joken.Key(3) <> "" Then
                '   計行を追加
                PO_dt.Rows.Add(1, curGoukei2.Key1Cd, curGoukei2.Key1Nm, curGoukei2.Key2Cd, "計", "", "" _
                               , curGoukei2.Zai_Insu, curGoukei2.Zai_Jur, curGoukei2.Zai_Genka _
                               , curGoukei2.Sei_Insu, curGoukei2.Sei_Jur, curGoukei2.Sei_Genka _
                               , curGoukei2.Bak_Insu, curGoukei2.Bak_Jur, curGoukei2.Bak_Genka)

            End If
            ' Rows.Add fills columns by position in MakeGoukeiSQL's outer order. The company total
            ' that follows carries flag 0 and its label in KEY1_CD, built from gstrKaiRyk.
            If PI_Joken.Key(2) <> "" Then
                '   計行を追加
                PO_dt.Rows.Add(1, curGoukei1.Key1Cd, "計", "", "", "", "" _
                               , curGoukei1.Zai_Insu, curGoukei1.Zai_Jur, curGoukei1.Zai_Genka _
                               , curGoukei1.Sei_Insu, curGoukei1.Sei_Jur, curGoukei1.Sei_Genka _
                               , curGoukei1.Bak_Insu, curGoukei1.Bak_Jur, curGoukei1.Bak_Genka)
            End If
            '   計行を追加
            PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "" _
                           , curKaisya.Zai_Insu, curKaisya.Zai_Jur, curKaisya.Zai_Genka _
                           , curKaisya.Sei_Insu, curKaisya.Sei_Jur, curKaisya.Sei_Genka _
                           , curKaisya.Bak_Insu, curKaisya.Bak_Jur, curKaisya.Bak_Genka)


            ' 0 is set only after all closing rows have been appended.
            SetOtherValue = 0

            ' Exit Function inside the Try still runs Finally. With PO_ErrMsg empty, no message is
            ' shown.
            Exit Function

        Catch ex As Exception
            Dim s As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & s.GetMethod().ReflectedType.ToString() & vbNewLine & s.GetMethod().Name
        Finally
            ' Any message left in PO_ErrMsg is shown here, whether from an exception or a cancel.
            ' This includes a non-empty value passed in by the caller.
            If PO_ErrMsg <> "" Then
                ' The caption is fixed, and the exclamation icon marks both exceptions and
                ' cancels.
                MessageBox.Show(PO_ErrMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

ERR_END:

    End Function

    ''' <summary>
    ''' Saves the condition as one C15_UNYO row per field under keys "Joken&lt;n&gt;_&lt;field&gt;"
    ''' for program LZ65. A name that GetJokenNo does not find (return 15) gets a new number from
    ''' GetNewJokenNo.
    ''' </summary>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String, ByRef PI_Joken As Joken, ByRef PO_ErrMsg As String) As Integer
        ' The failure value is set first. Any failed lock, update or insert, or any exception,
        ' returns -255.
        SaveUserJoken = -255
        Dim strSQL As New StringBuilder
        Dim Com01Err As Com01Def.Com01Err
        Dim rs As DataSet = Nothing
        ' Three parallel lists: the storage key, the display name and the value share an index,
        ' and the loop at the end writes one row per index.
        Dim colKey As New List(Of String)
        Dim colNm As New List(Of String)
        Dim colValue As New List(Of String)

        Try

            Dim saveNo As Integer
            Dim JokenKeyHead As String
            Dim ret = FK12_Joken.GetJokenNo(PI_JokenNm, saveNo, PO_ErrMsg)
            If ret < 0 Then GoTo ERR_END
            If ret = 15 Then
                ret = FK12_Joken.GetNewJokenNo(saveNo, PO_ErrMsg)
                If ret < 0 Then GoTo ERR_END
            End If

            ' Example: saveNo 3 gives keys such as "Joken3_Key1" and "Joken3_Hyoji_1".
            JokenKeyHead = "Joken" & saveNo & "_"

            ' The UPDLOCK read takes update locks on this program's existing setting rows for the
            ' company before they are rewritten.
            strSQL.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            ' Only rows with an empty TAN_CD are locked here, and the same filter applies to the
            ' updates below.
            strSQL.AppendLine(" TAN_CD = '' AND ")
            strSQL.AppendLine(" PG_ID = 'LZ65' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            rs = New DataSet
            Com01Err = gcnnMain.ExecuteAdapter(strSQL.ToString, rs, "")
            If Com01Err < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                GoTo ERR_END
            End If
            ' The rows read here are not inspected, so the DataSet is released straight away.
            rs.Dispose()
            rs = Nothing

            ' The entry order below only decides the order of the writes. Each entry is found
            ' again by its key.
            colKey.Add(JokenKeyHead & "JokenNm")
            colNm.Add("条件名")
            colValue.Add(PI_Joken.JokenNm)

            Dim Count As Integer
            ' Only sort keys 1..3 are saved, since slot 0 is not used. GokeiOn is saved in full,
            ' as "1" or "0".
            For Count = 1 To PI_Joken.Key.Length - 1
                colKey.Add(JokenKeyHead & "Key" & Count)
                colNm.Add("並べ替え順" & Count)
                colValue.Add(PI_Joken.Key(Count))
            Next
            For Count = 0 To PI_Joken.GokeiOn.Length - 1
                colKey.Add(JokenKeyHead & "GokeiOn" & Count)
                colNm.Add("合計行表示" & Count)
                If PI_Joken.GokeiOn(Count) = True Then
                    colValue.Add("1")
                Else
                    colValue.Add("0")
                End If
            Next
            colKey.Add(JokenKeyHead & "SyukeiGokei")
            colNm.Add("集計タイプ")
            ' The enum is stored as its number, so renumbering SubtotalType would change how saved
            ' conditions load.
            colValue.Add(PI_Joken.SyukeiGokei)

            colKey.Add(JokenKeyHead & "LineCount")
            colNm.Add("出力形式")
            ' LineCount is stored as text and converted back to an integer on load.
            colValue.Add(PI_Joken.LineCount.ToString)

            colKey.Add(JokenKeyHead & "Hyoji_1")
            colNm.Add("表示項目１行目")
            Dim hyojiset As String = ""
            ' Each column ID is written followed by a comma, for example "伝票No,,品名,". An empty ID
            ' keeps a blank column's place, and SetUserJoken skips the final empty piece.
            For Count = 0 To PI_Joken.Hyoji_1.Count - 1
                ' Example: cells with IDs "伝票No", "" and "品名" give "伝票No,,品名,".
                hyojiset = hyojiset & PI_Joken.Hyoji_1.Item(Count).ID & ","
            Next
            colValue.Add(hyojiset)


            colKey.Add(JokenKeyHead & "Hyoji_2")
            colNm.Add("表示項目２行目")
            hyojiset = ""
            For Count = 0 To PI_Joken.Hyoji_2.Count - 1
                hyojiset = hyojiset & PI_Joken.Hyoji_2.Item(Count).ID & ","
            Next
            colValue.Add(hyojiset)

            ' The slip-date and change-date ranges are not among the saved fields.
            colKey.Add(JokenKeyHead & "DenNoFr")
            colNm.Add("伝票NoFrom")
            colValue.Add(PI_Joken.DenNoFr)
            colKey.Add(JokenKeyHead & "DenNoTo")
            colNm.Add("伝票NoTo")
            colValue.Add(PI_Joken.DenNoTo)

            colKey.Add(JokenKeyHead & "JigyouCd")
            colNm.Add("事業所略名")
            colValue.Add(PI_Joken.JigyouCd)
            colKey.Add(JokenKeyHead & "BukaCd")
            colNm.Add("部課")
            colValue.Add(PI_Joken.BukaCd)
            colKey.Add(JokenKeyHead & "TanCd")
            colNm.Add("担当者")
            colValue.Add(PI_Joken.TanCd)
            colKey.Add(JokenKeyHead & "SirskCd")
            colNm.Add("加工先")
            colValue.Add(PI_Joken.SirskCd)
            colKey.Add(JokenKeyHead & "KakousyuCd")
            colNm.Add("加工種別")
            colValue.Add(PI_Joken.KakousyuCd)
            colKey.Add(JokenKeyHead & "NounyuCd")
            colNm.Add("納入先")
            colValue.Add(PI_Joken.NounyuCd)
            colKey.Add(JokenKeyHead & "Gotantou_Like")
            colNm.Add("ご担当者")
            colValue.Add(PI_Joken.Gotantou_Like)
            colKey.Add(JokenKeyHead & "InpmanCd")
            colNm.Add("入力者")
            colValue.Add(PI_Joken.InpmanCd)
            colKey.Add(JokenKeyHead & "NoukiYmdFr")
            colNm.Add("加工納期Fr")
            colValue.Add(PI_Joken.NoukiYmdFr)
            colKey.Add(JokenKeyHead & "NoukiYmdTo")
            colNm.Add("加工納期To")
            colValue.Add(PI_Joken.NoukiYmdTo)
            colKey.Add(JokenKeyHead & "FinYmdFr")
            colNm.Add("加工完成日Fr")
            colValue.Add(PI_Joken.FinYmdFr)
            colKey.Add(JokenKeyHead & "FinYmdTo")
            colNm.Add("加工完成日To")
            colValue.Add(PI_Joken.FinYmdTo)


            ' The three flags are stored as their enum numbers, like SyukeiGokei.
            colKey.Add(JokenKeyHead & "KakouFl")
            colNm.Add("加工区分")
            colValue.Add(PI_Joken.KakouFl)
            colKey.Add(JokenKeyHead & "ZaiSyuFl")
            colNm.Add("材料種別")
            colValue.Add(PI_Joken.ZaiSyuFl)
            colKey.Add(JokenKeyHead & "ScrapFl")
            colNm.Add("ｽｸﾗｯﾌﾟ区分")
            colValue.Add(PI_Joken.ScrapFl)
            ' DenkuCd is stored as typed, commas included, and split only when the SQL is built.
            colKey.Add(JokenKeyHead & "DenkuCd")
            colNm.Add("伝区")
            colValue.Add(PI_Joken.DenkuCd)
            colKey.Add(JokenKeyHead & "SoukoCd")
            colNm.Add("倉庫")
            colValue.Add(PI_Joken.SoukoCd)

            colKey.Add(JokenKeyHead & "JyuNoFr")
            colNm.Add("受注NoFrom")
            colValue.Add(PI_Joken.JyuNoFr)
            colKey.Add(JokenKeyHead & "JyuNoTo")
            colNm.Add("受注NoTo")
            colValue.Add(PI_Joken.JyuNoTo)

            colKey.Add(JokenKeyHead & "HinCdFr")
            colNm.Add("商品From")
            colValue.Add(PI_Joken.HinCdFr)
            colKey.Add(JokenKeyHead & "Hinmei_Like")
            colNm.Add("品名")
            colValue.Add(PI_Joken.Hinmei_Like)
            colKey.Add(JokenKeyHead & "HinNm2_Like")
            colNm.Add("規格・型番")
            colValue.Add(PI_Joken.HinNm2_Like)
            colKey.Add(JokenKeyHead & "SunPou1")
            colNm.Add("寸法１")
            colValue.Add(PI_Joken.SunPou1)
            colKey.Add(JokenKeyHead & "SunPou2")
            colNm.Add("寸法２")
            colValue.Add(PI_Joken.SunPou2)
            colKey.Add(JokenKeyHead & "SunPou4")
            colNm.Add("長さ")
            colValue.Add(PI_Joken.Sunpou4)
            colKey.Add(JokenKeyHead & "LotNo")
            colNm.Add("LOTNo")
            colValue.Add(PI_Joken.LotNo)
            colKey.Add(JokenKeyHead & "LotRenban")
            colNm.Add("LOT連番")
            colValue.Add(PI_Joken.LotRenban)
            colKey.Add(JokenKeyHead & "InsuFr")
            colNm.Add("員数From")
            colValue.Add(PI_Joken.InsuFr)
            colKey.Add(JokenKeyHead & "InsuTo")
            colNm.Add("員数To")
            colValue.Add(PI_Joken.InsuTo)
            colKey.Add(JokenKeyHead & "JurFr")
            colNm.Add("重量From")
            colValue.Add(PI_Joken.JurFr)
            colKey.Add(JokenKeyHead & "JurTo")
            colNm.Add("重量To")
            colValue.Add(PI_Joken.JurTo)
            colKey.Add(JokenKeyHead & "TankaFr")
            colNm.Add("原単価From")
            colValue.Add(PI_Joken.TankaFr)
            colKey.Add(JokenKeyHead & "TankaTo")
            colNm.Add("原単価To")
            colValue.Add(PI_Joken.TankaTo)
            colKey.Add(JokenKeyHead & "KinFr")
            colNm.Add("金額From")
            colValue.Add(PI_Joken.KinFr)
            colKey.Add(JokenKeyHead & "KinTo")
            colNm.Add("金額To")
            colValue.Add(PI_Joken.KinTo)

            colKey.Add(JokenKeyHead & "Bikou_Like")
            colNm.Add("備考")
            colValue.Add(PI_Joken.Bikou_Like)
            colKey.Add(JokenKeyHead & "HinKbn1")
            colNm.Add("商品区分１")
            colValue.Add(PI_Joken.HinKbn1)
            colKey.Add(JokenKeyHead & "HinKbn2")
            colNm.Add("商品区分２")
            colValue.Add(PI_Joken.HinKbn2)
            colKey.Add(JokenKeyHead & "HinKbn3")
            colNm.Add("商品区分３")
            colValue.Add(PI_Joken.HinKbn3)
            colKey.Add(JokenKeyHead & "HinKbn4")
            colNm.Add("商品区分４")
            colValue.Add(PI_Joken.HinKbn4)
            colKey.Add(JokenKeyHead & "HinKbn5")
            colNm.Add("商品区分５")
            colValue.Add(PI_Joken.HinKbn5)
            colKey.Add(JokenKeyHead & "HinBnrCd1")
            colNm.Add("商品分類１")
            colValue.Add(PI_Joken.HinBnrCd1)
            colKey.Add(JokenKeyHead & "HinBnrCd2")
            colNm.Add("商品分類２")
            colValue.Add(PI_Joken.HinBnrCd2)
            colKey.Add(JokenKeyHead & "HinBnrCd3")
            colNm.Add("商品分類３")
            colValue.Add(PI_Joken.HinBnrCd3)
            colKey.Add(JokenKeyHead & "HinBnrCd4")
            colNm.Add("商品分類４")
            colValue.Add(PI_Joken.HinBnrCd4)
            colKey.Add(JokenKeyHead & "HinBnrCd5")
            colNm.Add("商品分類５")
            colValue.Add(PI_Joken.HinBnrCd5)
            colKey.Add(JokenKeyHead & "HinBnrCd6")
            colNm.Add("商品分類６")
            colValue.Add(PI_Joken.HinBnrCd6)
            colKey.Add(JokenKeyHead & "KousyuCd")
            colNm.Add("鋼種コード")
            colValue.Add(PI_Joken.KousyuCd)
            colKey.Add(JokenKeyHead & "KeijouCd")
            colNm.Add("形状コード")
            colValue.Add(PI_Joken.KeijouCd)
            colKey.Add(JokenKeyHead & "Hijyu")
            colNm.Add("比重")
            colValue.Add(PI_Joken.HiJyu)
            colKey.Add(JokenKeyHead & "Teijyaku")
            colNm.Add("定尺長さ")
            colValue.Add(PI_Joken.Teijyaku)
            colKey.Add(JokenKeyHead & "LotKubun")
            colNm.Add("LOT区分")
            colValue.Add(PI_Joken.LotKubun)

            ' KaiPage is stored as "1" or "0".
            colKey.Add(JokenKeyHead & "KaiPage")
            colNm.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage = True Then
                colValue.Add("1")
            Else
                colValue.Add("0")
            End If
            colKey.Add(JokenKeyHead & "DesignSheetNm")
            colNm.Add("デザインシート名")
            colValue.Add(PI_Joken.DesignSheetNm)
            colKey.Add(JokenKeyHead & "PageRowCount")
            colNm.Add("１ﾍﾟｰｼﾞ行数")
            colValue.Add(PI_Joken.PageRowCount.ToString)
            colKey.Add(JokenKeyHead & "DataStartLine")
            colNm.Add("データ開始行")
            colValue.Add(PI_Joken.DataStartLine.ToString)

            For Count = 0 To colKey.Count - 1
                Dim rowAffect As Integer

                ' strSQL is reused, so its Length is reset before each statement is built.
                strSQL.Length = 0
                strSQL.AppendLine("UPDATE C15_UNYO SET ")
                ' KEY_NM stores the display name next to each value.
                strSQL.AppendLine(" KEY_NM = '" & colNm(Count) & "', ")
                ' The N prefix keeps Unicode text, and SqlText doubles quotes in user values.
                ' KEY_NM and UNYO_KEY come from fixed strings here.
                strSQL.AppendLine(" UNYO_VAL = N'" & SqlText(colValue(Count)) & "', ")
                ' MNT_YMD takes the server time from gcnnMain, read again for each statement.
                strSQL.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                ' CNTER is incremented on every update of a row.
                strSQL.AppendLine(" CNTER = CNTER+1 ")
                strSQL.AppendLine("WHERE ")
                ' Each update targets one key within this program's rows for the company.
                strSQL.AppendLine(" UNYO_KEY = '" & colKey(Count) & "' AND ")
                strSQL.AppendLine(" TAN_CD = '' AND ")
                strSQL.AppendLine(" PG_ID = 'LZ65' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                Com01Err = gcnnMain.RunSql(strSQL.ToString, rowAffect)

                ' The write is an update first. Only when the update succeeds but touches a row
                ' count other than 1 is an insert tried. A failed update stops the save with its
                ' own message.
                If Com01Err = Com01Def.Com01Err.Ok And rowAffect <> 1 Then
                    '追加
                    strSQL.Length = 0
                    ' A new row gets the server time for both TRK_YMD and MNT_YMD, and INPMAN is
                    ' the current input user.
                    strSQL.AppendLine("INSERT INTO C15_UNYO ")
                    strSQL.AppendLine("(")
                    strSQL.AppendLine(" KAISYA_CD, PG_ID, ")
                    strSQL.AppendLine(" UNYO_KEY, ")
                    strSQL.AppendLine(" KEY_NM, ")
                    strSQL.AppendLine(" UNYO_VAL, ")
                    strSQL.AppendLine(" TRK_YMD , ")
                    strSQL.AppendLine(" MNT_YMD , ")
                    strSQL.AppendLine(" INPMAN ")
                    strSQL.AppendLine(") VALUES ( ")
                    strSQL.AppendLine("'" & gstrKaiCd & "', 'LZ65', ")
                    strSQL.AppendLine("'" & colKey(Count) & "', ")
                    strSQL.AppendLine("'" & colNm(Count) & "', ")
                    strSQL.AppendLine("N'" & SqlText(colValue(Count)) & "', ")
                    strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.AppendLine("'" & gstrInpMan & "' ")
                    strSQL.AppendLine(")")

                    ' The insert's row count is not checked. Only its error code decides failure.
                    Com01Err = gcnnMain.RunSql(strSQL.ToString, 0)
                    If Com01Err <> Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        GoTo ERR_END
                    End If
                ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    GoTo ERR_END
                End If
            Next

            ' 0 is set only after every entry has been written.
            SaveUserJoken = 0

        Catch ex As Exception
            Dim s As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & s.GetMethod().ReflectedType.ToString() & vbNewLine & s.GetMethod().Name
        End Try
ERR_END:

    End Function
    ''' <summary>
    ''' Loads a saved condition into PO_Joken. Returns 0 on success and -255 on failure. Returns 15
    ''' when the name exists but has no stored rows, leaving PO_Joken at its Initialize defaults. A
    ''' name not found at all is reported as deleted.
    ''' </summary>
    Public Function SetUserJoken(ByRef PO_Joken As Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer

        Dim rs As DataSet = Nothing
        Dim dt As DataTable
        Dim drw As DataRow

        ' The failure value is set first. A 15 result is assigned explicitly on the empty-rows
        ' path.
        SetUserJoken = -255

        Try
            PO_ErrMsg = ""

            Dim saveNo As Integer
            Dim JokenKeyHead As String
            Dim ret = FK12_Joken.GetJokenNo(PI_JokenNm, saveNo, PO_ErrMsg)
            If ret < 0 Then GoTo ERR_END
            If ret = 15 Then
                PO_ErrMsg = "指定した条件は削除されています"
                GoTo ERR_END
            End If
            JokenKeyHead = "Joken" & saveNo & "_"

            rs = New DataSet
            ' ReadUserJoken loads the rows under this key head into rs.
            ret = FK12_Joken.ReadUserJoken(JokenKeyHead, rs, PO_ErrMsg)
            If ret < 0 Then GoTo ERR_END
            If ret = 15 Then
                PO_Joken.Initialize()
                SetUserJoken = 15
                GoTo ERR_END
            End If

            dt = rs.Tables(0)
            ' Rows.Find needs UNYO_KEY as the primary key. Setting it throws if two rows share a
            ' key.
            dt.PrimaryKey = {dt.Columns("UNYO_KEY")}
            ' Initialize runs before the fields are read. Any key missing from storage keeps its
            ' default, and AddHyoji starts from empty lists.
            PO_Joken.Initialize()
            drw = dt.Rows.Find(JokenKeyHead & "JokenNm")
            If drw IsNot Nothing Then
                ' Values are assigned with Option Strict Off conversion. A DBNull in UNYO_VAL
                ' would throw into the Catch and return -255.
                PO_Joken.JokenNm = drw.Item("UNYO_VAL")
            End If

            ' Keys are read back into slots 1..3, the same range SaveUserJoken writes.
            For Count = 1 To PO_Joken.Key.Length - 1
                drw = dt.Rows.Find(JokenKeyHead & "Key" & Count)
                If drw IsNot Nothing Then
                    PO_Joken.Key(Count) = drw.Item("UNYO_VAL")
                End If
            Next
            For Count = 0 To PO_Joken.GokeiOn.Length - 1
                drw = dt.Rows.Find(JokenKeyHead & "GokeiOn" & Count)
                If drw IsNot Nothing Then
                    ' Only the text "1" gives True. Any other stored text gives False.
                    If CStr(drw.Item("UNYO_VAL")) = "1" Then
                        PO_Joken.GokeiOn(Count) = True
                    Else
                        PO_Joken.GokeiOn(Count) = False
                    End If
                End If
            Next

            drw = dt.Rows.Find(JokenKeyHead & "SyukeiGokei")
            If drw IsNot Nothing Then
                ' With Option Strict Off the stored text is converted to the enum. A stored "2"
                ' gives 2, and non-numeric text throws into the Catch below.
                PO_Joken.SyukeiGokei = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "LineCount")
            If drw IsNot Nothing Then
                ' LineCount converts from text, and non-numeric text throws into the Catch.
                PO_Joken.LineCount = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "Hyoji_1")
            If drw IsNot Nothing Then
                ' The split keeps empty pieces, so blank columns keep their positions.
                Dim Hyoji() As String = CStr(drw.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For ii = 0 To Hyoji.Length - 1

                    ' Only the last empty piece, left by the trailing comma, is skipped. Empty
                    ' pieces in between become blank cells.
                    If ii = Hyoji.Length - 1 And Hyoji(ii) = "" Then Exit For
                    ' Reloading through AddHyoji recomputes the cell positions and reapplies the
                    ' saved ini widths.
                    PO_Joken.AddHyoji(1, MakeCellDef(Hyoji(ii)))
                Next
            End If

            drw = dt.Rows.Find(JokenKeyHead & "Hyoji_2")
            If drw IsNot Nothing Then
                Dim Hyoji() As String = CStr(drw.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For ii = 0 To Hyoji.Length - 1

                    If ii = Hyoji.Length - 1 And Hyoji(ii) = "" Then Exit For
                    ' Line-2 cells are rebuilt the same way, but AddHyoji looks up no width for
                    ' them.
                    PO_Joken.AddHyoji(2, MakeCellDef(Hyoji(ii)))
                Next
            End If

            ' The remaining filters are plain text copies. Each key that is not stored keeps the
            ' "" set by Initialize.
            drw = dt.Rows.Find(JokenKeyHead & "DenNoFr")
            If drw IsNot Nothing Then
                PO_Joken.DenNoFr = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "DenNoTo")
            If drw IsNot Nothing Then
                PO_Joken.DenNoTo = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "JigyouCd")
            If drw IsNot Nothing Then
                PO_Joken.JigyouCd = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "BukaCd")
            If drw IsNot Nothing Then
                PO_Joken.BukaCd = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "TanCd")
            If drw IsNot Nothing Then
                PO_Joken.TanCd = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "SirskCd")
            If drw IsNot Nothing Then
                PO_Joken.SirskCd = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "NounyuCd")
            If drw IsNot Nothing Then
                PO_Joken.NounyuCd = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "Gotantou_Like")
            If drw IsNot Nothing Then
                PO_Joken.Gotantou_Like = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "InpmanCd")
            If drw IsNot Nothing Then
                PO_Joken.InpmanCd = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "KakouFl")
            If drw IsNot Nothing Then
                ' The flags convert from their stored numbers in the same way as SyukeiGokei.
                PO_Joken.KakouFl = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "ZaiSyuFl")
            If drw IsNot Nothing Then
                PO_Joken.ZaiSyuFl = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "KakousyuCd")
            If drw IsNot Nothing Then
                PO_Joken.KakousyuCd = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "NoukiYmdFr")
            If drw IsNot Nothing Then
                PO_Joken.NoukiYmdFr = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "NoukiYmdTo")
            If drw IsNot Nothing Then
                PO_Joken.NoukiYmdTo = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "FinYmdFr")
            If drw IsNot Nothing Then
                PO_Joken.FinYmdFr = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "FinYmdTo")
            If drw IsNot Nothing Then
                PO_Joken.FinYmdTo = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "ScrapFl")
            If drw IsNot Nothing Then
                PO_Joken.ScrapFl = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "DenkuCd")
            If drw IsNot Nothing Then
                PO_Joken.DenkuCd = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "SoukoCd")
            If drw IsNot Nothing Then
                PO_Joken.SoukoCd = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "JyuNoFr")
            If drw IsNot Nothing Then
                PO_Joken.JyuNoFr = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "JyuNoTo")
            If drw IsNot Nothing Then
                PO_Joken.JyuNoTo = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "HinCdFr")
            If drw IsNot Nothing Then
                PO_Joken.HinCdFr = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "Hinmei_Like")
            If drw IsNot Nothing Then
                PO_Joken.Hinmei_Like = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "HinNm2_Like")
            If drw IsNot Nothing Then
                PO_Joken.HinNm2_Like = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "SunPou1")
            If drw IsNot Nothing Then
                PO_Joken.SunPou1 = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "SunPou2")
            If drw IsNot Nothing Then
                PO_Joken.SunPou2 = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "SunPou4")
            If drw IsNot Nothing Then
                PO_Joken.Sunpou4 = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "LotNo")
            If drw IsNot Nothing Then
                PO_Joken.LotNo = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "LotRenban")
            If drw IsNot Nothing Then
                PO_Joken.LotRenban = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "InsuFr")
            If drw IsNot Nothing Then
                PO_Joken.InsuFr = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "InsuTo")
            If drw IsNot Nothing Then
                PO_Joken.InsuTo = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "JurFr")
            If drw IsNot Nothing Then
                PO_Joken.JurFr = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "JurTo")
            If drw IsNot Nothing Then
                PO_Joken.JurTo = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "TankaFr")
            If drw IsNot Nothing Then
                PO_Joken.TankaFr = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "TankaTo")
            If drw IsNot Nothing Then
                PO_Joken.TankaTo = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "KinFr")
            If drw IsNot Nothing Then
                PO_Joken.KinFr = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "KinTo")
            If drw IsNot Nothing Then
                PO_Joken.KinTo = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "Bikou_Like")
            If drw IsNot Nothing Then
                PO_Joken.Bikou_Like = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinKbn1")
            If drw IsNot Nothing Then
                PO_Joken.HinKbn1 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinKbn2")
            If drw IsNot Nothing Then
                PO_Joken.HinKbn2 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinKbn3")
            If drw IsNot Nothing Then
                PO_Joken.HinKbn3 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinKbn4")
            If drw IsNot Nothing Then
                PO_Joken.HinKbn4 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinKbn5")
            If drw IsNot Nothing Then
                PO_Joken.HinKbn5 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinBnrCd1")
            If drw IsNot Nothing Then
                PO_Joken.HinBnrCd1 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinBnrCd2")
            If drw IsNot Nothing Then
                PO_Joken.HinBnrCd2 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinBnrCd3")
            If drw IsNot Nothing Then
                PO_Joken.HinBnrCd3 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinBnrCd4")
            If drw IsNot Nothing Then
                PO_Joken.HinBnrCd4 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinBnrCd5")
            If drw IsNot Nothing Then
                PO_Joken.HinBnrCd5 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HinBnrCd6")
            If drw IsNot Nothing Then
                PO_Joken.HinBnrCd6 = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "KousyuCd")
            If drw IsNot Nothing Then
                PO_Joken.KousyuCd = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "KeijouCd")
            If drw IsNot Nothing Then
                PO_Joken.KeijouCd = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "HiJyu")
            If drw IsNot Nothing Then
                PO_Joken.HiJyu = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "Teijyaku")
            If drw IsNot Nothing Then
                PO_Joken.Teijyaku = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "LotKubun")
            If drw IsNot Nothing Then
                PO_Joken.LotKubun = drw.Item("UNYO_VAL")
            End If

            drw = dt.Rows.Find(JokenKeyHead & "KaiPage")
            If drw IsNot Nothing Then
                ' Only the text "1" sets the page-break flag.
                If CStr(drw.Item("UNYO_VAL")) = "1" Then
                    PO_Joken.KaiPage = True
                Else
                    PO_Joken.KaiPage = False
                End If

            End If
            drw = dt.Rows.Find(JokenKeyHead & "DesignSheetNm")
            If drw IsNot Nothing Then
                PO_Joken.DesignSheetNm = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "PageRowCount")
            If drw IsNot Nothing Then
                ' The page metrics convert from text, so non-numeric values throw into the Catch.
                PO_Joken.PageRowCount = drw.Item("UNYO_VAL")
            End If
            drw = dt.Rows.Find(JokenKeyHead & "DataStartLine")
            If drw IsNot Nothing Then
                PO_Joken.DataStartLine = drw.Item("UNYO_VAL")
            End If

            ' 0 is set only after every lookup has completed.
            SetUserJoken = 0

        Catch ex As Exception
            Dim s As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & s.GetMethod().ReflectedType.ToString() & vbNewLine & s.GetMethod().Name
        Finally
            Try
                ' The DataSet is disposed on every path, including early exits through ERR_END
                ' from inside the Try.
                If rs IsNot Nothing Then rs.Dispose()
            Catch ex As Exception
            End Try

        End Try
' Early exits jump here only after Finally has disposed of rs.
ERR_END:
    End Function

    ''' <summary>
    ''' Maps a persisted item ID to its cell. JpnNm defaults to the ID and is replaced by a runtime
    ''' caption for the spec and classification items. An unknown ID shows a message and returns a
    ''' cell with an empty fieldNm.
    ''' </summary>
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        ' The function name serves as the result variable. The cell is built in place and returned
        ' at End Function.
        MakeCellDef = New CellDef
        MakeCellDef.Initialize()
        MakeCellDef.ID = PI_KoumokuID
        ' The caption starts as the ID. Only items whose case sets JpnNm show a different caption.
        MakeCellDef.JpnNm = PI_KoumokuID
        ' Each case sets fieldNm to a column alias from the queries. A cell whose column is
        ' missing from the current result has nothing to show.
        Select Case PI_KoumokuID
            Case "伝票No"
                MakeCellDef.fieldNm = "DEN_NO"
                MakeCellDef.cellWidth = 70
                MakeCellDef.cellType = enmCellType.RightTxt
            Case "受注No"
                MakeCellDef.fieldNm = "JYU_NO"
                MakeCellDef.cellWidth = 70
                MakeCellDef.cellType = enmCellType.RightTxt
            Case "加工先ｺｰﾄﾞ"
                MakeCellDef.fieldNm = "SIRSK_CD"
                MakeCellDef.cellWidth = 110
            Case "加工先名１"
                MakeCellDef.fieldNm = "SIRSK_NM1"
                MakeCellDef.cellWidth = 150
            Case "加工先名２"
                MakeCellDef.fieldNm = "SIRSK_NM2"
                MakeCellDef.cellWidth = 150
            Case "加工先略名"
                MakeCellDef.fieldNm = "SIRSK_RM"
                MakeCellDef.cellWidth = 120
            Case "加工区分"
                MakeCellDef.fieldNm = "KAKOU_FL"
                MakeCellDef.cellWidth = 80
            Case "材料種別"
                MakeCellDef.fieldNm = "ZAI_SYU_FL"
                MakeCellDef.cellWidth = 80
            Case "ｽｸﾗｯﾌﾟ区分"
                MakeCellDef.fieldNm = "SCRAP_FL"
                MakeCellDef.cellWidth = 90
            Case "担当者ｺｰﾄﾞ"
                MakeCellDef.fieldNm = "TAN_CD"
                MakeCellDef.cellWidth = 90
            Case "ご担当者名"
                MakeCellDef.fieldNm = "GOTANTOU"
                MakeCellDef.cellWidth = 150
            Case "納入先ｺｰﾄﾞ"
                MakeCellDef.fieldNm = "NOUNYU_CD"
                MakeCellDef.cellWidth = 110
            Case "納入先名１"
                MakeCellDef.fieldNm = "NOUNYU_NM1"
                MakeCellDef.cellWidth = 180
            Case "納入先名２"
                MakeCellDef.fieldNm = "NOUNYU_NM2"
                MakeCellDef.cellWidth = 180
            ' The date columns get format day. CHG_YMD further down keeps none.
            Case "伝票日付"
                MakeCellDef.fieldNm = "DEN_YMD"
                MakeCellDef.cellWidth = 84
                MakeCellDef.format = enmOutFormat.day
            Case "加工納期"
                MakeCellDef.fieldNm = "NOUKI_YMD"
                MakeCellDef.cellWidth = 84
                MakeCellDef.format = enmOutFormat.day
            Case "加工完了日"
                MakeCellDef.fieldNm = "KANRYO_YMD"
                MakeCellDef.cellWidth = 90
                MakeCellDef.format = enmOutFormat.day
            Case "詳細項目１"
                MakeCellDef.fieldNm = "REMARKS_1"
                MakeCellDef.cellWidth = 180
            Case "詳細項目２"
                MakeCellDef.fieldNm = "REMARKS_2"
                MakeCellDef.cellWidth = 180
            Case "詳細項目３"
                MakeCellDef.fieldNm = "REMARKS_3"
                MakeCellDef.cellWidth = 180
            Case "詳細項目４"
                MakeCellDef.fieldNm = "REMARKS_4"
                MakeCellDef.cellWidth = 180
            Case "詳細項目５"
                MakeCellDef.fieldNm = "REMARKS_5"
                MakeCellDef.cellWidth = 180
            Case "詳細項目６"
                MakeCellDef.fieldNm = "REMARKS_6"
                MakeCellDef.cellWidth = 180
            Case "詳細項目７"
                MakeCellDef.fieldNm = "REMARKS_7"
                MakeCellDef.cellWidth = 180
            Case "詳細項目８"
                MakeCellDef.fieldNm = "REMARKS_8"
                MakeCellDef.cellWidth = 180
            Case "詳細項目９"
                MakeCellDef.fieldNm = "REMARKS_9"
                MakeCellDef.cellWidth = 180
            Case "詳細項目１０"
                MakeCellDef.fieldNm = "REMARKS_10"
                MakeCellDef.cellWidth = 180
            Case "詳細項目１１"
                MakeCellDef.fieldNm = "REMARKS_11"
                MakeCellDef.cellWidth = 180
            Case "詳細項目１２"
                MakeCellDef.fieldNm = "REMARKS_12"
                MakeCellDef.cellWidth = 180
            ' Row number, group number and product columns read BD values from either branch of
            ' the union.
            Case "行No"
                MakeCellDef.fieldNm = "MEI_SEQ"
                MakeCellDef.cellWidth = 50
            Case "Gno"
                MakeCellDef.fieldNm = "GROUP_NO"
                MakeCellDef.cellWidth = 60
                MakeCellDef.cellType = enmCellType.CenterTxt
            Case "商品ｺｰﾄﾞ"
                MakeCellDef.fieldNm = "HIN_CD"
                MakeCellDef.cellWidth = 150
            Case "LOTNo"
                MakeCellDef.fieldNm = "LOT_NO"
                MakeCellDef.cellWidth = 110
            Case "LOT連番"
                MakeCellDef.fieldNm = "LOT_RENBAN"
                MakeCellDef.cellWidth = 110
            Case "品名"
                MakeCellDef.fieldNm = "HIN_NM1"
                MakeCellDef.cellWidth = 150
            Case "型番・規格"
                ' The caption comes from gstrKIKAKU_TITLE, while the ID stays "型番・規格" for saving.
                MakeCellDef.JpnNm = gstrKIKAKU_TITLE
                MakeCellDef.fieldNm = "KIKAKU"
                MakeCellDef.cellWidth = 150
            Case "寸法１"
                MakeCellDef.fieldNm = "SUNPOU_1"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Sunpou
            Case "寸法２"
                MakeCellDef.fieldNm = "SUNPOU_2"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Sunpou
            Case "長さ"
                MakeCellDef.fieldNm = "SUNPOU_4"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Sunpou
            Case "定尺長さ"
                MakeCellDef.fieldNm = "HIN_SUNPOU_4"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Sunpou
            Case "単位重量"
                MakeCellDef.fieldNm = "TANI_JUR"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.TaniJur
            Case "員数"
                MakeCellDef.fieldNm = "INSU"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Sur
            Case "重量"
                MakeCellDef.fieldNm = "JUR"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Jur
            Case "単位"
                MakeCellDef.fieldNm = "SUR_TANI_NM"
                MakeCellDef.cellWidth = 50
            Case "原区"
                MakeCellDef.fieldNm = "G_TANKA_KBN"
                MakeCellDef.cellWidth = 50
            Case "原単価"
                MakeCellDef.fieldNm = "GENTANKA"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Tnk
            Case "原価"
                MakeCellDef.fieldNm = "GENKA"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Kin
            Case "備考"
                MakeCellDef.fieldNm = "BIKOU"
                MakeCellDef.cellWidth = 150
            ' The tolerance cells read values that are 0 for every row from the D66 branch.
            Case "寸法１公差（＋）"
                MakeCellDef.fieldNm = "KOUSA_1_P"
                MakeCellDef.cellWidth = 130
                MakeCellDef.cellType = enmCellType.Kosa
            Case "寸法１公差（－）"
                MakeCellDef.fieldNm = "KOUSA_1_N"
                MakeCellDef.cellWidth = 130
                MakeCellDef.cellType = enmCellType.Kosa
            Case "寸法２公差（＋）"
                MakeCellDef.fieldNm = "KOUSA_2_P"
                MakeCellDef.cellWidth = 130
                MakeCellDef.cellType = enmCellType.Kosa
            Case "寸法２公差（－）"
                MakeCellDef.fieldNm = "KOUSA_2_N"
                MakeCellDef.cellWidth = 130
                MakeCellDef.cellType = enmCellType.Kosa
            Case "長さ公差（＋）"
                MakeCellDef.fieldNm = "KOUSA_4_P"
                MakeCellDef.cellWidth = 120
                MakeCellDef.cellType = enmCellType.Kosa
            Case "長さ公差（－）"
                MakeCellDef.fieldNm = "KOUSA_4_N"
                MakeCellDef.cellWidth = 120
                MakeCellDef.cellType = enmCellType.Kosa
            ' The warehouse item shows the name column SOUKO_RM, not the code.
            Case "倉庫"
                MakeCellDef.fieldNm = "SOUKO_RM"
                MakeCellDef.cellWidth = 85
            Case "加工種別名"
                MakeCellDef.fieldNm = "KAKOUSYU_NM"
                MakeCellDef.cellWidth = 100
            Case "担当者略名"
                MakeCellDef.fieldNm = "TAN_RM"
                MakeCellDef.cellWidth = 90
            Case "事業所略名"
                MakeCellDef.fieldNm = "JIGYOU_RM"
                MakeCellDef.cellWidth = 100
            Case "伝区"
                MakeCellDef.fieldNm = "DENKU_RM"
                MakeCellDef.cellWidth = 50
            Case "LOT区分"
                MakeCellDef.fieldNm = "LOT_FL"
                MakeCellDef.cellWidth = 80
            Case "比重"
                MakeCellDef.fieldNm = "HIJYU"
                MakeCellDef.cellWidth = 84
                MakeCellDef.cellType = enmCellType.Hijyu
            ' The classification name captions are the runtime values gstrHIN_BNR1..6, while the
            ' IDs stay fixed for saving.
            Case "商品分類１名"
                MakeCellDef.JpnNm = gstrHIN_BNR1
                MakeCellDef.fieldNm = "HIN_BNR_NM1"
                MakeCellDef.cellWidth = 150
            Case "商品分類２名"
                MakeCellDef.JpnNm = gstrHIN_BNR2
                MakeCellDef.fieldNm = "HIN_BNR_NM2"
                MakeCellDef.cellWidth = 150
            Case "商品分類３名"
                MakeCellDef.JpnNm = gstrHIN_BNR3
                MakeCellDef.fieldNm = "HIN_BNR_NM3"
                MakeCellDef.cellWidth = 150
            Case "商品分類４名"
                MakeCellDef.JpnNm = gstrHIN_BNR4
                MakeCellDef.fieldNm = "HIN_BNR_NM4"
                MakeCellDef.cellWidth = 150
            Case "商品分類５名"
                MakeCellDef.JpnNm = gstrHIN_BNR5
                MakeCellDef.fieldNm = "HIN_BNR_NM5"
                MakeCellDef.cellWidth = 150
            Case "商品分類６名"
                MakeCellDef.JpnNm = gstrHIN_BNR6
                MakeCellDef.fieldNm = "HIN_BNR_NM6"
                MakeCellDef.cellWidth = 150
            Case "更新日"
                MakeCellDef.fieldNm = "CHG_YMD"
                MakeCellDef.cellWidth = 84

            ' These quantity cells read the ZAI_ and SEI_ columns, which hold sums in the scrap
            ' result and 0 in the detail result.
            Case "材料員数"
                MakeCellDef.fieldNm = "ZAI_INSU"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Sur
            Case "材料重量"
                MakeCellDef.fieldNm = "ZAI_JUR"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Jur
            Case "材料原価"
                MakeCellDef.fieldNm = "ZAI_GENKA"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Kin
            Case "製品員数"
                MakeCellDef.fieldNm = "SEI_INSU"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Sur
            Case "製品重量"
                MakeCellDef.fieldNm = "SEI_JUR"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Jur
            Case "製品原価"
                MakeCellDef.fieldNm = "SEI_GENKA"
                MakeCellDef.cellWidth = 85
                MakeCellDef.cellType = enmCellType.Kin
            Case "ｽｸﾗｯﾌﾟ重量"
                MakeCellDef.fieldNm = "SCR_JUR"
                MakeCellDef.cellWidth = 110
                MakeCellDef.cellType = enmCellType.Jur
            ' SCR_GENTANKA exists only in the GetDataScrap result. The detail query has zero
            ' SCR_JUR and SCR_GENKA but no SCR_GENTANKA.
            Case "ｽｸﾗｯﾌﾟ原単価"
                MakeCellDef.fieldNm = "SCR_GENTANKA"
                MakeCellDef.cellWidth = 110
                MakeCellDef.cellType = enmCellType.Tnk
            Case "ｽｸﾗｯﾌﾟ原価"
                MakeCellDef.fieldNm = "SCR_GENKA"
                MakeCellDef.cellWidth = 110
                MakeCellDef.cellType = enmCellType.Kin
            Case ""
                ' A blank item gets an empty caption, so it is removed when trailing columns are
                ' trimmed.
                MakeCellDef.JpnNm = ""

            ' An unknown ID shows a message but still returns a cell. Its caption equals the ID,
            ' so the trailing-column trimming keeps it.
            Case Else
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select

    End Function
    ''' <summary>
    ''' Builds a named preset. The name must match exactly, including the full-width space in the
    ''' product presets. Returns 0 on success and -255 with a message for an unknown name.
    ''' </summary>
    Public Function SetDefaultJoken(ByRef PO_Joken As Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        ' The failure value is set first. An unknown preset name or an exception returns -255.
        SetDefaultJoken = -255

        Try
            PO_ErrMsg = ""

            ' Initialize clears the previous layout before the new columns are added.
            PO_Joken.Initialize()
            ' Each preset sets its name, design sheet, page metrics, keys and layout on the
            ' freshly initialized condition.
            Select Case PI_JokenNm

                Case "加工先別加工明細表(２行形式)"
                    PO_Joken.JokenNm = "加工先別加工明細表(２行形式)"
                    PO_Joken.DesignSheetNm = "加工先別加工明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "加工先"
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2
                    ' When configured to start from the login office, the preset is limited to
                    ' that office.
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    ' In two-line presets line-1 and line-2 cells are added in pairs, so both
                    ' lists stay the same length. The trimming in GetData indexes Hyoji_2 with the
                    ' Hyoji_1 index.
                    PO_Joken.AddHyoji(1, MakeCellDef("加工先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("伝票No"))

                    PO_Joken.AddHyoji(1, MakeCellDef("加工先略名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("伝票日付"))

                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("納入先名１"))

                    PO_Joken.AddHyoji(1, MakeCellDef("加工区分"))
                    PO_Joken.AddHyoji(2, MakeCellDef("加工種別名"))

                    PO_Joken.AddHyoji(1, MakeCellDef("加工納期"))
                    PO_Joken.AddHyoji(2, MakeCellDef("加工完了日"))

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者略名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("ｽｸﾗｯﾌﾟ区分"))

                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("LOTNo"))

                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))

                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))

                    PO_Joken.AddHyoji(1, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単位重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("原区"))

                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("原価"))

                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                    PO_Joken.AddHyoji(2, MakeCellDef("担当者略名"))

                Case "商品別加工明細表　(２行形式)"

                    PO_Joken.JokenNm = "商品別加工明細表　(２行形式)"
                    PO_Joken.DesignSheetNm = "商品別加工明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("伝区"))

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("LOTNo"))

                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))

                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１公差（＋）"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法１公差（－）"))

                    PO_Joken.AddHyoji(1, MakeCellDef("寸法２"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                    PO_Joken.AddHyoji(1, MakeCellDef("寸法２公差（＋）"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２公差（－）"))

                    PO_Joken.AddHyoji(1, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                    PO_Joken.AddHyoji(1, MakeCellDef("長さ公差（＋）"))
                    PO_Joken.AddHyoji(2, MakeCellDef("長さ公差（－）"))

                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("原区"))

                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("原価"))

                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                    PO_Joken.AddHyoji(1, MakeCellDef("加工区分"))
                    PO_Joken.AddHyoji(2, MakeCellDef("加工種別名"))

                Case "担当者別加工明細表(２行形式)"

                    PO_Joken.JokenNm = "担当者別加工明細表(２行形式)"
                    PO_Joken.DesignSheetNm = "担当者別加工明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者名"
                    PO_Joken.Key(2) = "加工先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("伝票No"))

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者略名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("伝票日付"))

                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("加工先略名"))

                    PO_Joken.AddHyoji(1, MakeCellDef("加工区分"))
                    PO_Joken.AddHyoji(2, MakeCellDef("加工種別名"))

                    PO_Joken.AddHyoji(1, MakeCellDef("加工納期"))
                    PO_Joken.AddHyoji(2, MakeCellDef("加工完了日"))

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者略名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("ｽｸﾗｯﾌﾟ区分"))

                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("LOTNo"))

                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))

                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))

                    PO_Joken.AddHyoji(1, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単位重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("原区"))

                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("原価"))

                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                    PO_Joken.AddHyoji(2, MakeCellDef("納入先名１"))

                ' One-line presets add only line-1 cells, so Hyoji_2 stays empty.
                Case "加工先別加工明細表(１行形式)"

                    PO_Joken.JokenNm = "加工先別加工明細表(１行形式)"
                    PO_Joken.DesignSheetNm = "加工先別加工明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "加工先"
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("加工先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票日付"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工区分"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("LOTNo"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法２"))
                    PO_Joken.AddHyoji(1, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))

                Case "商品別加工明細表　(１行形式)"

                    PO_Joken.JokenNm = "商品別加工明細表　(１行形式)"
                    PO_Joken.DesignSheetNm = "商品別加工明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("LOTNo"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法２"))
                    PO_Joken.AddHyoji(1, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工区分"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工種別名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))

                Case "担当者別加工明細表(１行形式)"

                    PO_Joken.JokenNm = "担当者別加工明細表(１行形式)"
                    PO_Joken.DesignSheetNm = "担当者別加工明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者名"
                    PO_Joken.Key(2) = "加工先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工区分"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工種別名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法２"))
                    PO_Joken.AddHyoji(1, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))

                ' The summary preset adds no display columns and keeps LineCount 2 from
                ' Initialize. It uses 56 rows per page.
                Case "加工合計表"

                    ' The summary preset groups by supplier and then product, so SetOtherValue
                    ' adds supplier subtotals.
                    PO_Joken.JokenNm = "加工合計表"
                    PO_Joken.DesignSheetNm = "加工合計表"
                    PO_Joken.PageRowCount = 56
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "加工先"
                    PO_Joken.Key(2) = "商品"
                    PO_Joken.Key(3) = ""
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    ' This preset alone is given the summary type.
                    PO_Joken.SyukeiGokei = SubtotalType.gokei

                ' The scrap preset sorts by slip number only. Key 2 and 3 stay empty, so no
                ' subtotal levels are produced.
                Case "スクラップ集計表"
                    PO_Joken.JokenNm = "スクラップ集計表"
                    PO_Joken.DesignSheetNm = "ｽｸﾗｯﾌﾟ集計表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "伝票No"
                    PO_Joken.Key(2) = ""
                    PO_Joken.Key(3) = ""
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    PO_Joken.SyukeiGokei = SubtotalType.Scrap
                    ' The scrap preset is single-line and shows the header-level columns that
                    ' GetDataScrap returns.
                    PO_Joken.LineCount = 1

                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票日付"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工完了日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("事業所略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工区分"))
                    PO_Joken.AddHyoji(1, MakeCellDef("加工種別名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("材料員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("材料重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("材料原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("製品員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("製品重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("製品原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("ｽｸﾗｯﾌﾟ重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("ｽｸﾗｯﾌﾟ原単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("ｽｸﾗｯﾌﾟ原価"))

                ' Any name not listed above fails with a message, leaving PO_Joken at its
                ' Initialize defaults.
                Case Else

                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    GoTo ERR_END

            End Select

            ' 0 is set only after a listed preset has been built.
            SetDefaultJoken = 0

        Catch ex As Exception
            Dim s As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & s.GetMethod().ReflectedType.ToString() & vbNewLine & s.GetMethod().Name
        End Try

ERR_END:
    End Function
    ''' <summary>
    ''' Fills the three sort combos with the exact strings the query builders switch on. Combo 1 has
    ''' no blank entry, so a first key is always chosen. Combos 2 and 3 start with a blank meaning
    ''' no key. m_curJoken.SyukeiGokei must be set first, since it chooses the list.
    ''' </summary>
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, ByRef PO_Combo2 As Ctl_GcColorCombo, ByRef PO_Combo3 As Ctl_GcColorCombo)
        Dim ErrMsg As String = ""

        Try

            ' All three combos are filled in the same pass, so they always offer the same keys.
            For kk = 1 To 3
                Dim WorkCombo As Ctl_GcColorCombo

                Select Case kk
                    Case 1
                        WorkCombo = PO_Combo1
                    Case 2
                        WorkCombo = PO_Combo2
                    Case Else
                        WorkCombo = PO_Combo3
                End Select

                With WorkCombo
                    ' Clearing first lets this run again after the report type changes.
                    .Items.Clear()
                    If kk <> 1 Then .AddList("", "")

                    ' The scrap list offers only header columns, matching the keys GetDataScrap
                    ' handles.
                    If m_curJoken.SyukeiGokei = SubtotalType.Scrap Then
                        .AddList("加工先", "加工先")
                        .AddList("伝票日付", "伝票日付")
                        .AddList("伝票No", "伝票No")
                        .AddList("担当者名", "担当者名")
                        .AddList("加工種別", "加工種別")
                    Else
                        .AddList("加工先", "加工先")
                        .AddList("商品", "商品")
                        .AddList("伝票日付", "伝票日付")
                        .AddList("伝票No", "伝票No")
                        .AddList("担当者名", "担当者名")
                        .AddList("加工種別", "加工種別")
                        .AddList("商品カナ名", "商品カナ名")
                        ' The runtime classification captions are added as both text and value. If
                        ' two are equal, the query builders take the first matching case.
                        .AddList(gstrHIN_BNR1, gstrHIN_BNR1)
                        .AddList(gstrHIN_BNR2, gstrHIN_BNR2)
                        .AddList(gstrHIN_BNR3, gstrHIN_BNR3)
                    End If
                End With
            Next
            ' Index 0 selects 加工先 in combo 1 and the blank entry in combos 2 and 3.
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

            ' Exit Sub still runs Finally, which shows nothing while ErrMsg is empty.
            Exit Sub

        Catch ex As Exception
            Dim s As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & s.GetMethod().ReflectedType.ToString() & vbNewLine & s.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                ' Only exceptions reach this message. The method returns no status.
                MessageBox.Show(ErrMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reads rows for export using the columns chosen in gusrFK12_ColSelect. The joins repeat
    ''' MakeJoinTblSQL and must be kept in step with it. Returns 0 on success and -255 on failure.
    ''' </summary>
    Function GetExportData(ByRef PI_Joken As Joken, _
                         ByRef PO_ds As DataSet, _
                         ByRef PO_ErrMsg As String) As Int32
#Region "ローカル変数"

        Dim strSQL As New StringBuilder
        Dim strColSelect As String

#End Region

        ' The failure value is set first, so early exits and exceptions return -255.
        GetExportData = -255

        Try

            PO_ErrMsg = ""
            strColSelect = ""
            ' Every entry's SqlColNm is joined with ", ". Example: "HD.DEN_NO" and "BD.HIN_CD"
            ' give "HD.DEN_NO, BD.HIN_CD".
            For intNo1 As Integer = 0 To UBound(gusrFK12_ColSelect)
                If strColSelect <> "" Then
                    strColSelect = strColSelect & ", "
                End If
                strColSelect = strColSelect & gusrFK12_ColSelect(intNo1).SqlColNm
            Next intNo1

            ' With SELECT DISTINCT, SQL Server requires every ORDER BY item to appear in the
            ' select list. DATA_NO and MEI_SEQ are selected for the fixed tie-breakers, and any
            ' chosen sort column must be among the selected columns.
            strSQL.AppendLine("SELECT DISTINCT ")
            ' DATA_NO and MEI_SEQ lead the list, so DISTINCT keeps separate rows for separate
            ' detail lines.
            strSQL.AppendLine(" BD.DATA_NO, BD.MEI_SEQ, ")
            strSQL.AppendLine(strColSelect)
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("(  ")
            strSQL.AppendLine("SELECT   ")
            strSQL.AppendLine("D67.KAISYA_CD,  ")
            strSQL.AppendLine("D67.DATA_NO,  ")
            strSQL.AppendLine("D67.MEI_SEQ,  ")
            strSQL.AppendLine("D67.DENKU_CD,  ")
            strSQL.AppendLine("D67.GROUP_NO,  ")
            strSQL.AppendLine("D67.HIN_CD,  ")
            strSQL.AppendLine("D67.LOT_NO,  ")
            strSQL.AppendLine("D67.LOT_RENBAN,  ")
            strSQL.AppendLine("D67.HIN_NM1,  ")
            strSQL.AppendLine("D67.KIKAKU,  ")
            strSQL.AppendLine("D67.SUNPOU_1,  ")
            strSQL.AppendLine("D67.SUNPOU_2,  ")
            strSQL.AppendLine("D67.SUNPOU_4,  ")
            strSQL.AppendLine("D67.TANI_JUR,  ")
            strSQL.AppendLine("D67.INSU,  ")
            strSQL.AppendLine("D67.JUR,  ")
            strSQL.AppendLine("D67.SUR_TANI_NM,  ")
            strSQL.AppendLine("D67.G_TANKA_KBN,  ")
            strSQL.AppendLine("D67.GENTANKA,  ")
            strSQL.AppendLine("D67.GENKA,  ")
            strSQL.AppendLine("D67.BIKOU,  ")
            strSQL.AppendLine("D67.SOUKO_CD,  ")
            strSQL.AppendLine("D67.KOUSA_1_P,  ")
            strSQL.AppendLine("D67.KOUSA_1_N,  ")
            strSQL.AppendLine("D67.KOUSA_2_P,  ")
            strSQL.AppendLine("D67.KOUSA_2_N,  ")
            strSQL.AppendLine("D67.KOUSA_4_P,  ")
            strSQL.AppendLine("D67.KOUSA_4_N  ")
            strSQL.AppendLine("FROM   ")
            strSQL.AppendLine("D67_KAKOU_BD AS D67  ")
            strSQL.AppendLine("UNION ALL  ")
            strSQL.AppendLine("SELECT   ")
            strSQL.AppendLine("D66.KAISYA_CD,  ")
            strSQL.AppendLine("D66.DATA_NO,  ")
            strSQL.AppendLine("D66.MEI_SEQ,  ")
            strSQL.AppendLine("'K12' AS DENKU_CD,  ")
            strSQL.AppendLine("D66.GROUP_NO,  ")
            strSQL.AppendLine("D66.HIN_CD,  ")
            strSQL.AppendLine("D66.LOT_NO,  ")
            strSQL.AppendLine("D66.LOT_RENBAN,  ")
            strSQL.AppendLine("D66.HIN_NM1,  ")
            strSQL.AppendLine("D66.KIKAKU,  ")
            strSQL.AppendLine("D66.SUNPOU_1,  ")
            strSQL.AppendLine("D66.SUNPOU_2,  ")
            strSQL.AppendLine("D66.SUNPOU_4,  ")
            strSQL.AppendLine("D66.TANI_JUR,  ")
            strSQL.AppendLine("D66.INSU,  ")
            strSQL.AppendLine("D66.JUR,  ")
            strSQL.AppendLine("'' AS SUR_TANI_NM,  ")
            strSQL.AppendLine("D66.G_TANKA_KBN,  ")
            strSQL.AppendLine("D66.GENTANKA,  ")
            strSQL.AppendLine("D66.GENKA,  ")
            strSQL.AppendLine("D66.BIKOU,  ")
            strSQL.AppendLine("D66.SOUKO_CD,  ")
            strSQL.AppendLine("0 AS KOUSA_1_P,  ")
            strSQL.AppendLine("0 AS KOUSA_1_N,  ")
            strSQL.AppendLine("0 AS KOUSA_2_P,  ")
            strSQL.AppendLine("0 AS KOUSA_2_N,  ")
            strSQL.AppendLine("0 AS KOUSA_4_P,  ")
            strSQL.AppendLine("0 AS KOUSA_4_N  ")
            strSQL.AppendLine("FROM   ")
            strSQL.AppendLine("D66_KAKOU_ZI AS D66  ")
            strSQL.AppendLine(") AS BD  ")
            strSQL.AppendLine("INNER JOIN D65_KAKOU_HD AS HD ON  ")
            strSQL.AppendLine("HD.DATA_NO = BD.DATA_NO AND   ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON   ")
            strSQL.AppendLine("M52.HIN_CD = BD.HIN_CD AND   ")
            strSQL.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON  ")
            strSQL.AppendLine("M50.SOUKO_CD = BD.SOUKO_CD AND  ")
            strSQL.AppendLine("M50.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_1 ON  ")
            strSQL.AppendLine("M51_1.HIN_BNR_CD = '1' AND   ")
            strSQL.AppendLine("M51_1.HIN_BNR_CD = M52.HIN_BNR_CD1 AND  ")
            strSQL.AppendLine("M51_1.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_2 ON  ")
            strSQL.AppendLine("M51_2.HIN_BNR_CD = '2' AND   ")
            strSQL.AppendLine("M51_2.HIN_BNR_CD = M52.HIN_BNR_CD2 AND  ")
            strSQL.AppendLine("M51_2.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_3 ON  ")
            strSQL.AppendLine("M51_3.HIN_BNR_CD = '3' AND   ")
            strSQL.AppendLine("M51_3.HIN_BNR_CD = M52.HIN_BNR_CD3 AND  ")
            strSQL.AppendLine("M51_3.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_4 ON  ")
            strSQL.AppendLine("M51_4.HIN_BNR_CD = '4' AND   ")
            strSQL.AppendLine("M51_4.HIN_BNR_CD = M52.HIN_BNR_CD4 AND  ")
            strSQL.AppendLine("M51_4.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_5 ON  ")
            strSQL.AppendLine("M51_5.HIN_BNR_CD = '5' AND   ")
            strSQL.AppendLine("M51_5.HIN_BNR_CD = M52.HIN_BNR_CD5 AND  ")
            strSQL.AppendLine("M51_5.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS M51_6 ON  ")
            strSQL.AppendLine("M51_6.HIN_BNR_CD = '6' AND   ")
            strSQL.AppendLine("M51_6.HIN_BNR_CD = M52.HIN_BNR_CD6 AND  ")
            strSQL.AppendLine("M51_6.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS M11 ON  ")
            strSQL.AppendLine("M11.KOUSYU_CD = M52.KOUSYU_CD AND  ")
            strSQL.AppendLine("M11.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN C06_DENKU AS C06 ON  ")
            strSQL.AppendLine("C06.DENKU_CD = BD.DENKU_CD AND  ")
            strSQL.AppendLine("C06.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M42_SIRSK AS M42 ON   ")
            strSQL.AppendLine("M42.SIRSK_CD = HD.SIRSK_CD AND   ")
            strSQL.AppendLine("M42.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M68_KAKOUSYU AS M68 ON  ")
            strSQL.AppendLine("M68.KAKOUSYU_CD = HD.KAKOUSYU_CD AND   ")
            strSQL.AppendLine("M68.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON  ")
            strSQL.AppendLine("M29.TAN_CD = HD.TAN_CD AND  ")
            strSQL.AppendLine("M29.KAISYA_CD = '" & gstrKaiCd & "'  ")
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS M20 ON  ")
            strSQL.AppendLine("M20.JIGYOU_CD = HD.JIGYOU_CD AND  ")
            strSQL.AppendLine("M20.KAISYA_CD = '" & gstrKaiCd & "'  ")

            ' The WHERE body comes from MakeJokenSQL and is closed by the company filter on BD, as
            ' in GetData.
            strSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            strSQL.AppendLine("BD.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("ORDER BY ")

            ' Each chosen sort column is written followed by ", ". DATA_NO always follows, so the
            ' list never ends on a comma.
            For intNo1 As Integer = 0 To 2
                ' Each non-empty entry is SQL column text followed by its direction from
                ' gstrFK12_SortType. Example: "HD.DEN_YMD" with "DESC" writes "HD.DEN_YMD DESC, ".
                If gintFK12_SortCol(intNo1) <> "" Then
                    strSQL.AppendLine(gintFK12_SortCol(intNo1) & " " & gstrFK12_SortType(intNo1) & ", ")
                End If
            Next intNo1

            ' DATA_NO always follows the chosen columns as a tie-breaker.
            strSQL.AppendLine(" BD.DATA_NO ASC ")
            ' MEI_SEQ is appended only when not already chosen, since SQL Server rejects a column
            ' listed twice in ORDER BY.
            If Trim(gintFK12_SortCol(0)) <> "BD.MEI_SEQ" And _
               Trim(gintFK12_SortCol(1)) <> "BD.MEI_SEQ" And _
               Trim(gintFK12_SortCol(2)) <> "BD.MEI_SEQ" Then
                strSQL.AppendLine(" , BD.MEI_SEQ ASC")
            End If

            ' A negative result from ExecuteAdapter is a read failure, and the function returns
            ' -255.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "加工データの読み込みに失敗しました"
                GoTo STT_END
            End If

            ' Success is reached only after the read has completed.
            GetExportData = 0

        Catch ex As Exception
            Dim s As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & s.GetMethod().ReflectedType.ToString() & vbNewLine & s.GetMethod().Name
        End Try

STT_END:

    End Function


End Module
