' Builds and runs the SQL for payment reports over D71_NYUKN_HD (NH) and D72_NYUKN_BD (NB) joined
' to master tables, driven by a Joken value that holds filters, up to three sort keys and a cell
' layout. MakeJokenSQL and MakeJoinTblSQL supply shared WHERE and FROM text to the detail query in
' GetData, the grouped query in MakeGoukeiSQL and the export query in GetExportData. The summary
' path fills a per-terminal work table for 消込残合計表, queries grouped sums, and then SetOtherValue
' inserts subtotal and grand-total rows. Conditions are saved to and loaded from C15_UNYO
' key/value rows, or built by SetDefaultJoken.
Imports MiteRio.FK


Module MDL_LU02_001
#Region "定数定義"
#End Region
#Region "Enumeration"
    ''' <summary>
    ''' Alignment or kind of a report cell. CellDef.Initialize starts every cell as LeftTxt.
    ''' MakeCellDef switches 伝票No and 行No to RightTxt, and sets 金額, the only amount cell, to Kin.
    ''' </summary>
    Enum enmCellType
        LeftTxt     'データ部（左詰）
        RightTxt    'データ部（右詰）
        CenterTxt   'データ部（中央）
        Kin         'データ部（金額）
    End Enum
    ''' <summary>
    ''' Output formatting for a cell value. MakeCellDef sets day on the date items (入金日, 請求締日, 振出日,
    ''' 変換手形期日, 手形期日) and leaves every other item at none.
    ''' </summary>
    Enum enmOutFormat
        none
        day         '年月日(yyyy/MM/dd)
    End Enum
#End Region
#Region "Structure"
    ''' <summary>
    ''' One report condition: filter values, up to three sort keys, a cell layout in one or two
    ''' rows, and page settings. Because it is a structure holding arrays and lists, copying it
    ''' copies only the references, so a copy shares Key, GokeiOn, the ColNm arrays and both Hyoji
    ''' lists with the original. Initialize must run before use, since a New Joken has those arrays
    ''' and lists set to Nothing.
    ''' </summary>
    Structure Joken
        Public DenYmdFr As String
        Public DenYmdTo As String
        Public ChgYmdFr As String '更新日
        Public ChgYmdTo As String '更新日
        ''' <summary>
        ''' GetData fills ColNm_Key, ColNm_KeyRm and ColNm_KeyIsDate at indexes 1 to 3 with the
        ''' result column names and the date flag of each sort key; nothing here writes index 0.
        ''' </summary>
        Public ColNm_Key() As String
        Public ColNm_KeyRm() As String
        Public ColNm_KeyIsDate() As Boolean
        Public JokenNm As String
        ''' <summary>
        ''' Key(1) to Key(3) hold the sort key names. They must be exactly the texts offered by
        ''' SetSortCombo, because SetSortDef and MakeGoukeiSQL match them with Select Case. An empty
        ''' string means no key at that level, and nothing here reads Key(0).
        ''' </summary>
        Public Key() As String
        ''' <summary>
        ''' GokeiOn uses all four indexes, 0 to 3. SaveUserJoken and SetUserJoken store each one as
        ''' "1" or "0".
        ''' </summary>
        Public GokeiOn() As Boolean
        Public SyukeiGokei As Boolean
        ''' <summary>
        ''' GetData's trimming treats LineCount 1 as a single-row layout, and any other value as two
        ''' rows whose cells line up by index.
        ''' </summary>
        Public LineCount As Integer
        Public Hyoji_1 As List(Of CellDef)
        Public Hyoji_2 As List(Of CellDef)

        Public DenNoFr As String
        Public DenNoTo As String

        Public SimeYmd As String
        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String
        Public SeqskCd As String
        Public Tekiyou_Like As String
        ''' <summary>
        ''' The three import flags select which NH.IMPORT_FL values pass: 0, 1 and 2, in that order.
        ''' With all three True, MakeJokenSQL adds no import condition at all.
        ''' </summary>
        Public ImportFl_None As Boolean
        Public ImportFl_Den As Boolean
        Public ImportFl_Fb As Boolean

        Public InpmanCd As String
        Public DenkuCd As String
        Public KozaCd As String
        Public TegNoFr As String
        Public TegNoTo As String
        Public TegYmdFr As String
        Public TegYmdTo As String
        Public TegYmdHenFr As String
        Public TegYmdHenTo As String
        Public KinFr As String
        Public KinTo As String
        Public Bikou_Like As String
        Public Mark As String
        Public SirskCd As String
        Public TokskKbn1 As String
        Public TokskKbn2 As String
        Public TokskKbn3 As String
        Public TokskKbn4 As String
        Public TokskKbn5 As String
        Public TokskBnrCd As String
        Public TokskSime As String
        Public NyukinGrpKbn As String
        Public TokJigyouCd As String
        Public TokBukaCd As String
        Public TokTanCd As String

        ''' <summary>
        ''' KaiPage, DesignSheetNm, PageRowCount and DataStartLine are only stored and restored
        ''' here; SetDefaultJoken sets them per report.
        ''' </summary>
        Public KaiPage As Boolean
        Public DesignSheetNm As String
        Public PageRowCount As Integer
        Public DataStartLine As Integer
        ''' <summary>
        ''' Resets every member to its default and allocates the arrays and both lists. SetUserJoken
        ''' and SetDefaultJoken call it first, so settings they do not find or set keep these
        ''' values.
        ''' </summary>
        Public Sub Initialize()
            DenYmdFr = ""
            DenYmdTo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            ' ReDim (3) gives four elements, 0 to 3, while the sort-key code uses indexes 1 to 3.
            ReDim ColNm_Key(3)
            ColNm_Key(0) = ""
            ColNm_Key(1) = ""
            ColNm_Key(2) = ""
            ColNm_Key(3) = ""

            ReDim ColNm_KeyRm(3)
            ColNm_KeyRm(0) = ""
            ColNm_KeyRm(1) = ""
            ColNm_KeyRm(2) = ""
            ColNm_KeyRm(3) = ""

            ReDim ColNm_KeyIsDate(3)

            JokenNm = ""
            ReDim Key(3)
            Key(0) = ""
            Key(1) = ""
            Key(2) = ""
            Key(3) = ""
            ' Defaults: GokeiOn(0) and GokeiOn(1) on, GokeiOn(2) and GokeiOn(3) off.
            ReDim GokeiOn(3)
            GokeiOn(0) = True
            GokeiOn(1) = True
            GokeiOn(2) = False
            GokeiOn(3) = False
            SyukeiGokei = False
            LineCount = 1
            Hyoji_1 = New List(Of CellDef)
            Hyoji_2 = New List(Of CellDef)

            DenNoFr = ""
            DenNoTo = ""

            SimeYmd = ""
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            SeqskCd = ""
            Tekiyou_Like = ""
            ' All three flags are True, so a fresh condition adds no IMPORT_FL filter.
            ImportFl_None = True
            ImportFl_Den = True
            ImportFl_Fb = True

            InpmanCd = ""
            DenkuCd = ""
            KozaCd = ""
            TegNoFr = ""
            TegNoTo = ""
            TegYmdFr = ""
            TegYmdTo = ""
            TegYmdHenFr = ""
            TegYmdHenTo = ""
            KinFr = ""
            KinTo = ""
            Bikou_Like = ""
            Mark = ""
            TokskKbn1 = ""
            TokskKbn2 = ""
            TokskKbn3 = ""
            TokskKbn4 = ""
            TokskKbn5 = ""
            TokskBnrCd = ""
            TokskSime = ""
            NyukinGrpKbn = ""
            TokJigyouCd = ""
            TokBukaCd = ""
            TokTanCd = ""
            KaiPage = False
            DesignSheetNm = ""
            ' Page defaults. SetDefaultJoken lowers PageRowCount to 56 for the two summary
            ' reports.
            PageRowCount = 60
            DataStartLine = 8
        End Sub
        ''' <summary>
        ''' Appends a cell to row 2 when PI_hyojiNo is 2, and to row 1 for any other number. It sets
        ''' pt to (column index, row), where the column index is the list count before adding; for
        ''' example, the third cell added to row 1 gets pt (2, 0). PI_cellDef is a ByVal structure,
        ''' so the position is written on the copy that goes into the list.
        ''' </summary>
        Public Sub AddHyoji(ByVal PI_hyojiNo As Integer, ByVal PI_cellDef As CellDef)
            If PI_hyojiNo = 2 Then
                PI_cellDef.pt.X = Me.Hyoji_2.Count
                PI_cellDef.pt.Y = 1
                Me.Hyoji_2.Add(PI_cellDef)
            Else
                PI_cellDef.pt.X = Me.Hyoji_1.Count
                PI_cellDef.pt.Y = 0
                Me.Hyoji_1.Add(PI_cellDef)
            End If
        End Sub
    End Structure
    ''' <summary>
    ''' Running total for one group level in SetOtherValue: the key codes and names of the current
    ''' group, plus the sum of TARGET_KIN seen since that group started.
    ''' </summary>
    Structure GoukeiStruct
        Dim Key1Cd As String
        Dim Key1Nm As String
        Dim Key2Cd As String
        Dim Key2Nm As String
        Dim Key3Cd As String
        Dim Key3Nm As String
        Dim Kin As Decimal
        ''' <summary>
        ''' Starts a new group: stores the given keys and sets Kin to 0. Keys left out default to
        ''' empty strings, so a level-1 total keeps only key 1, and a level-2 total keeps keys 1 and
        ''' 2.
        ''' </summary>
        Public Sub Initialize(Optional ByVal PI_Key1Cd As String = "", _
                                Optional ByVal PI_Key1Nm As String = "", _
                                Optional ByVal PI_Key2Cd As String = "", _
                                Optional ByVal PI_Key2Nm As String = "", _
                                Optional ByVal PI_Key3Cd As String = "", _
                                Optional ByVal PI_Key3Nm As String = "")

            Key1Cd = PI_Key1Cd
            Key1Nm = PI_Key1Nm
            Key2Cd = PI_Key2Cd
            Key2Nm = PI_Key2Nm
            Key3Cd = PI_Key3Cd
            Key3Nm = PI_Key3Nm
            Kin = 0
        End Sub
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            ' Adds the row's TARGET_KIN to the running sum. The value goes through CDec, so the
            ' column must hold a number.
            Me.Kin += CDec(PI_DataRow.Item("TARGET_KIN"))
        End Sub
        ''' <summary>
        ''' Fills a total row. KEY_KEI_FL 1 marks it as a total, all six key columns take the
        ''' group's stored keys, and TARGET_KIN takes its sum. PI_KeyNo then replaces that level's
        ''' name column with 計; for example, SetDataRow(2, row) writes KEY2_NM = 計 while KEY2_CD
        ''' keeps the code. Numbers other than 1 to 3 leave all names as stored.
        ''' </summary>
        Public Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)
            PO_DataRow.Item("KEY_KEI_FL") = 1
            PO_DataRow.Item("KEY1_CD") = Me.Key1Cd
            PO_DataRow.Item("KEY1_NM") = Me.Key1Nm
            PO_DataRow.Item("KEY2_CD") = Me.Key2Cd
            PO_DataRow.Item("KEY2_NM") = Me.Key2Nm
            PO_DataRow.Item("KEY3_CD") = Me.Key3Cd
            PO_DataRow.Item("KEY3_NM") = Me.Key3Nm

            Select Case PI_KeyNo
                Case 1
                    PO_DataRow.Item("KEY1_NM") = "計"
                Case 2
                    PO_DataRow.Item("KEY2_NM") = "計"
                Case 3
                    PO_DataRow.Item("KEY3_NM") = "計"
            End Select
            PO_DataRow.Item("TARGET_KIN") = Me.Kin
        End Sub
    End Structure
    ''' <summary>
    ''' Definition of one report cell: its position, heading, the result column it shows, the SELECT
    ''' expression that produces that column, alignment, width and format.
    ''' </summary>
    Structure CellDef
        ''' <summary>
        ''' X is the column index and Y the row (0 for row 1, 1 for row 2); Joken.AddHyoji sets
        ''' both.
        ''' </summary>
        Dim pt As System.Drawing.Point
        Dim ID As String
        Dim JpnNm As String
        ''' <summary>
        ''' fieldNm is the column name in the query result, while fieldSQL is the expression GetData
        ''' puts in the SELECT list. Where fieldSQL carries an alias, the alias equals fieldNm. An
        ''' empty fieldSQL adds nothing to the SELECT list.
        ''' </summary>
        Dim fieldNm As String
        Dim fieldSQL As String
        Dim cellType As enmCellType
        Dim cellWidth As Integer
        Dim format As enmOutFormat
        Public Sub Initialize()
            pt = New System.Drawing.Point(0, 0)
            ID = ""
            ' A new cell's heading is one half-width space, not an empty string, so GetData's
            ' trimming of empty headings does not remove it.
            JpnNm = " "
            fieldNm = ""
            fieldSQL = ""
            cellType = enmCellType.LeftTxt
            cellWidth = 50
            format = enmOutFormat.none
        End Sub
    End Structure
    '並び順定義
    Structure MeisaiSortDef
        ''' <summary>
        ''' How one sort key appears in GetData's query. KeyCd_SQL and KeyNm_SQL go into the SELECT
        ''' list, Sort_SQL goes into ORDER BY, and the two FieldNm members name the resulting
        ''' columns. Keys with no separate name column leave KeyNm_SQL empty and reuse the code
        ''' column name as KeyNm_FieldNm.
        ''' </summary>
        Dim KeyCd_SQL As String
        Dim KeyNm_SQL As String
        Dim Sort_SQL As String
        Dim KeyCd_FieldNm As String
        Dim KeyNm_FieldNm As String
        ''' <summary>
        ''' Marks the date keys (入金日, 変換手形期日). GetData copies it into ColNm_KeyIsDate.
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
#End Region
#Region "Public_Function"
    ''' <summary>
    ''' Runs the detail query for a condition into PO_ds. It trims empty cells off the end of the
    ''' layout, builds the SELECT list from fixed columns, layout cells and sort keys, takes FROM
    ''' and WHERE from MakeJoinTblSQL and MakeJokenSQL, and orders by the chosen keys. The field
    ''' list and ORDER BY come from m_curJoken, while joins and filters come from PI_Joken. The
    ''' resolved key column names are written back into m_curJoken. It does not fill the work table
    ''' itself.
    ''' </summary>
    Public Function GetData(ByRef PI_Joken As Joken, _
                            ByRef PO_ds As DataSet, _
                            ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        Dim returnCode As Integer = -255

        Dim SortDefList As New List(Of MeisaiSortDef)
        Dim FieldList As New List(Of String)
        Try
            PO_ErrMsg = ""

            '行項目クリア
            Dim idx As Integer
            ' Walks the layout backward from the last cell, removing cells whose heading is an
            ' empty string, and stops at the first cell that is not. Because the Hyoji lists are
            ' reference types, the removal is visible to every Joken copy that shares them.
            If PI_Joken.Hyoji_1.Count > 0 Then
                For idx = PI_Joken.Hyoji_1.Count - 1 To 0 Step -1
                    ' Single-row layout: an empty trailing cell in row 1 is dropped, and row 2 is
                    ' cleared entirely.
                    If PI_Joken.LineCount = 1 Then
                        If PI_Joken.Hyoji_1(idx).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(idx)
                            PI_Joken.Hyoji_2.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        ' Two-row layout: a column is removed only when both rows are empty at
                        ' that index. For example, with row 1 headings A, "" and row 2 headings B,
                        ' "", the last column is removed, and then A/B stops the walk.
                        If PI_Joken.Hyoji_1(idx).JpnNm = "" And PI_Joken.Hyoji_2(idx).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(idx)
                            PI_Joken.Hyoji_2.RemoveAt(idx)
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If
            '並べ替えの定義作成
            SetSortDef(SortDefList)

            '出力項目
            FieldList.Add("NB.KIN")
            '消込残がある場合
            If m_curJoken.JokenNm = "消込残合計表" Then
                ' NB.KIN is always the first extra column. For 消込残合計表 the remaining uncleared
                ' amount follows; it is computed from the work table joined as KESI, and is 0
                ' where no work row matched.
                FieldList.Add("IsNull(KESI.NYUKN_KIN - KESI.KESI_KIN, 0) AS KESI_ZAN")
            End If
            'ヘッダー選択項目
            For idx = 0 To m_curJoken.Hyoji_1.Count - 1
                ' Each layout cell adds its trimmed SELECT expression only once, because IndexOf
                ' compares the exact text. For example, the 担当者名 cell and the 担当者 sort key both
                ' yield "ISNULL(TN.TAN_RM, ' ') AS TAN_RM", and it is listed once.
                Dim getFieldSQL As String = m_curJoken.Hyoji_1(idx).fieldSQL.Trim
                If getFieldSQL <> "" Then
                    If FieldList.IndexOf(getFieldSQL) < 0 Then
                        FieldList.Add(getFieldSQL)
                    End If
                End If
            Next
            'ボディー選択項目
            For idx = 0 To m_curJoken.Hyoji_2.Count - 1
                ' Row-2 cells are added the same way after row 1, so the SELECT order follows row
                ' 1, then row 2.
                Dim getFieldSQL As String = m_curJoken.Hyoji_2(idx).fieldSQL.Trim
                If getFieldSQL <> "" Then
                    If FieldList.IndexOf(getFieldSQL) < 0 Then
                        FieldList.Add(getFieldSQL)
                    End If
                End If
            Next
            '並べ替え項目
            For idx = 0 To SortDefList.Count - 1
                ' Sort keys add their code and name expressions, skipping any already listed. A
                ' key left empty has empty expressions and adds nothing.
                Dim getFieldSQL As String = SortDefList(idx).KeyCd_SQL.Trim
                If getFieldSQL.Trim <> "" Then
                    If FieldList.IndexOf(getFieldSQL) < 0 Then
                        FieldList.Add(getFieldSQL)
                    End If
                End If
                getFieldSQL = SortDefList(idx).KeyNm_SQL.Trim
                If getFieldSQL <> "" Then
                    If FieldList.IndexOf(getFieldSQL) < 0 Then
                        FieldList.Add(getFieldSQL)
                    End If
                End If
            Next

            '検索SQL文作成
            strSQL.AppendLine("SELECT ")
            ' NH.DATA_NO and NH.DEN_NO are always selected ahead of the built list.
            strSQL.AppendLine(" NH.DATA_NO, NH.DEN_NO ")

            For idx = 0 To FieldList.Count - 1
                strSQL.AppendLine(" ," & FieldList(idx))
            Next
            strSQL.AppendLine("FROM ")
            ' The FROM and WHERE text come from the shared builders. The WHERE text ends in AND,
            ' and the company condition on the next line completes it.
            strSQL.AppendLine(MakeJoinTblSQL(PI_Joken))
            strSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            strSQL.AppendLine(" NH.KAISYA_CD = '" & gstrKaiCd & "' ")
            'ORDER BY句作成
            strSQL.AppendLine("ORDER BY ")
            ' Adds one ORDER BY column per non-empty key, using SortDefList(sortNo - 1) because
            ' SetSortDef stores keys 1 to 3 at list indexes 0 to 2. The comma goes before every
            ' level but the first, which relies on Key(1) being set; SetSortCombo gives the first
            ' combo no blank entry. For Key = {_, 請求先, "", 入金日}, the clause becomes NH.TOKSK_CD
            ' ASC, NH.DEN_YMD ASC, NH.DATA_NO ASC, NB.LINE_NO ASC.
            For sortNo As Integer = 1 To 3
                ' An empty key clears its column names, so later readers of ColNm_Key see no
                ' column at that level. ColNm_KeyIsDate is left as it was.
                If m_curJoken.Key(sortNo) = "" Then
                    m_curJoken.ColNm_Key(sortNo) = ""
                    m_curJoken.ColNm_KeyRm(sortNo) = ""

                Else
                    If sortNo <> 1 Then strSQL.Append(", ")
                    strSQL.Append(SortDefList(sortNo - 1).Sort_SQL & " ASC ")
                    m_curJoken.ColNm_Key(sortNo) = SortDefList(sortNo - 1).KeyCd_FieldNm.Trim
                    m_curJoken.ColNm_KeyRm(sortNo) = SortDefList(sortNo - 1).KeyNm_FieldNm.Trim
                    m_curJoken.ColNm_KeyIsDate(sortNo) = SortDefList(sortNo - 1).isDate
                End If
            Next
            ' DATA_NO and then LINE_NO break ties between rows with equal keys, so the body lines
            ' of one slip stay together in line order.
            strSQL.AppendLine(", NH.DATA_NO ASC, NB.LINE_NO ASC ")


            'SQL実行
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "入金データの読み込みに失敗しました"
                Exit Try
            End If
            ' Reached only when the query succeeded. Every Exit Try above jumps past this line,
            ' leaving -255; callers treat a negative result as failure and 0 as success.
            returnCode = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with the
            ' declaring type and the method name. The same pattern repeats in each function below.
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
        End Try

        Return returnCode
    End Function
    Public Sub SetSortDef(ByRef PO_sortDefList As List(Of MeisaiSortDef))

        ' Builds exactly three MeisaiSortDef entries, one each for Key(1) to Key(3) in order,
        ' reading m_curJoken rather than a parameter. An empty or unrecognised key still adds an
        ' entry left at its Initialize values, so the list index always equals the key number
        ' minus one, which GetData relies on.
        For sortNoCounter As Integer = 1 To 3
            Dim sortDef As New MeisaiSortDef
            sortDef.Initialize()
            Select Case m_curJoken.Key(sortNoCounter)
                Case "請求先"
                    sortDef.KeyCd_SQL = "NH.TOKSK_CD"
                    ' ISNULL turns a missing name into one space, and the alias gives the column
                    ' the name stored in KeyNm_FieldNm.
                    sortDef.KeyNm_SQL = "ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM"
                    sortDef.Sort_SQL = "NH.TOKSK_CD"
                    sortDef.KeyCd_FieldNm = "TOKSK_CD"
                    sortDef.KeyNm_FieldNm = "TOKSK_RM"
                Case "入金日"
                    sortDef.KeyCd_SQL = "NH.DEN_YMD"
                    sortDef.KeyNm_SQL = ""
                    sortDef.Sort_SQL = "NH.DEN_YMD"
                    sortDef.KeyCd_FieldNm = "DEN_YMD"
                    sortDef.KeyNm_FieldNm = "DEN_YMD"
                    ' Date keys have no name column, so the code column doubles as the name and
                    ' isDate is set.
                    sortDef.isDate = True
                Case "変換手形期日"
                    sortDef.KeyCd_SQL = "NB.TEG_YMD_HEN"
                    sortDef.KeyNm_SQL = ""
                    sortDef.Sort_SQL = "NB.TEG_YMD_HEN"
                    sortDef.KeyCd_FieldNm = "TEG_YMD_HEN"
                    sortDef.KeyNm_FieldNm = "TEG_YMD_HEN"
                    sortDef.isDate = True
                Case "口座"
                    sortDef.KeyCd_SQL = "NB.KOZA_CD"
                    sortDef.KeyNm_SQL = "ISNULL(KZ.KOZA_NM, ' ') AS KOZA_NM"
                    sortDef.Sort_SQL = "NB.KOZA_CD"
                    sortDef.KeyCd_FieldNm = "KOZA_CD"
                    sortDef.KeyNm_FieldNm = "KOZA_NM"
                Case "担当者"
                    sortDef.KeyCd_SQL = "NH.TAN_CD"
                    sortDef.KeyNm_SQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                    sortDef.Sort_SQL = "NH.TAN_CD"
                    sortDef.KeyCd_FieldNm = "TAN_CD"
                    sortDef.KeyNm_FieldNm = "TAN_RM"
                Case "伝区"
                    sortDef.KeyCd_SQL = "NB.DENKU_CD"
                    sortDef.KeyNm_SQL = "ISNULL(DN.DENKU_RM, ' ') AS DENKU_RM"
                    sortDef.Sort_SQL = "NB.DENKU_CD"
                    sortDef.KeyCd_FieldNm = "DENKU_CD"
                    sortDef.KeyNm_FieldNm = "DENKU_RM"
                Case "伝票No"
                    sortDef.KeyCd_SQL = "NH.DEN_NO"
                    sortDef.KeyNm_SQL = ""
                    sortDef.Sort_SQL = "NH.DEN_NO"
                    sortDef.KeyCd_FieldNm = "DEN_NO"
                    sortDef.KeyNm_FieldNm = "DEN_NO"
                Case "入金ｸﾞﾙｰﾌﾟ"
                    ' This key's SELECT expression is the ISNULL with an alias, while ORDER BY
                    ' uses the bare column TK.NYUKIN_GRP_KBN.
                    sortDef.KeyCd_SQL = "ISNULL(TK.NYUKIN_GRP_KBN, ' ') AS NYUKIN_GRP_KBN"
                    sortDef.KeyNm_SQL = ""
                    sortDef.Sort_SQL = "TK.NYUKIN_GRP_KBN"
                    sortDef.KeyCd_FieldNm = "NYUKIN_GRP_KBN"
                    sortDef.KeyNm_FieldNm = "NYUKIN_GRP_KBN"
            End Select
            ' Added even when no Case matched, which keeps the list at three entries.
            PO_sortDefList.Add(sortDef)

        Next
    End Sub

    ''' <summary>
    ''' Returns the body of a WHERE clause for the condition. It always starts with a fixed DENKU_CD
    ''' exclusion and adds one clause per filled filter, each ending in AND, so the text is never
    ''' empty and always expects a final condition after it; callers append the company condition.
    ''' An empty filter string means no condition on that column. The clauses use the aliases NH,
    ''' NB, TK, TokTN and, for 消込残合計表, KESI, so the caller's FROM must define them.
    ''' </summary>
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken) As String

        Dim strSql As New System.Text.StringBuilder

        ' Lines with DENKU_CD '590' never appear in any report built from this clause.
        strSql.AppendLine("NB.DENKU_CD <> '590' AND ")

        If PI_Joken.DenYmdFr <> "" Then
            strSql.AppendLine("NH.DEN_YMD >= '" & SqlStr(PI_Joken.DenYmdFr) & "' AND ")
        End If
        If PI_Joken.DenYmdTo <> "" Then
            strSql.AppendLine("NH.DEN_YMD <= '" & SqlStr(PI_Joken.DenYmdTo) & "' AND ")
        End If
        '更新日
        If PI_Joken.ChgYmdFr <> "" Then
            ' Update-date bounds are reformatted by Com06_DayFmt and widened to whole days: From
            ' gets 00:00:00 and To gets 23:59:59, so a To date still includes rows changed late
            ' that day.
            strSql.AppendLine("NH.CHG_YMD >= '" & SqlStr(Com06_DayFmt(PI_Joken.ChgYmdFr)) & " 00:00:00' AND ")
        End If
        If PI_Joken.ChgYmdTo <> "" Then
            strSql.AppendLine("NH.CHG_YMD <= '" & SqlStr(Com06_DayFmt(PI_Joken.ChgYmdTo)) & " 23:59:59' AND ")
        End If

        If PI_Joken.DenNoFr <> "" Then
            strSql.AppendLine("NH.DEN_NO >= '" & SqlStr(PI_Joken.DenNoFr) & "' AND ")
        End If
        If PI_Joken.DenNoTo <> "" Then
            strSql.AppendLine("NH.DEN_NO <= '" & SqlStr(PI_Joken.DenNoTo) & "' AND ")
        End If
        If PI_Joken.SimeYmd <> "" Then
            ' The closing date passes through Com06_DDto99 before the equality test.
            strSql.AppendLine("NH.SIME_YMD = '" & SqlStr(Com06_DDto99(PI_Joken.SimeYmd)) & "' AND ")
        End If
        If PI_Joken.JigyouCd <> "" Then
            strSql.AppendLine("NH.JIGYOU_CD = '" & SqlStr(PI_Joken.JigyouCd) & "' AND ")
        End If
        If PI_Joken.BukaCd <> "" Then
            strSql.AppendLine("NH.BUKA_CD = '" & SqlStr(PI_Joken.BukaCd) & "' AND ")
        End If
        If PI_Joken.TanCd <> "" Then
            strSql.AppendLine("NH.TAN_CD = '" & SqlStr(PI_Joken.TanCd) & "' AND ")
        End If
        If PI_Joken.SeqskCd <> "" Then
            strSql.AppendLine("NH.SEQSK_CD = '" & SqlStr(PI_Joken.SeqskCd) & "' AND ")
        End If
        If PI_Joken.Tekiyou_Like <> "" Then
            ' The description filter matches anywhere in either description column. Quotes are
            ' doubled, and the N prefix keeps the pattern as Unicode text. Characters such as % or
            ' _ typed into the filter keep their LIKE meaning.
            strSql.AppendLine("(NH.TEKI_NM1 LIKE N'%" & Replace(PI_Joken.Tekiyou_Like, "'", "''") & "%'" _
                                & " OR NH.TEKI_NM2 LIKE N'%" & Replace(PI_Joken.Tekiyou_Like, "'", "''") & "%') AND ")
        End If
        '2020/12/31 インポートフラグ
        If PI_Joken.ImportFl_None = False Or PI_Joken.ImportFl_Den = False Or PI_Joken.ImportFl_Fb = False Then
            ' Builds an OR list of the allowed IMPORT_FL values, only when at least one flag is
            ' off. For example, None True, Den False and Fb True give (NH.IMPORT_FL = 0 OR
            ' NH.IMPORT_FL = 2) AND.
            Dim ImportJoken As New System.Text.StringBuilder
            ImportJoken.Length = 0
            If PI_Joken.ImportFl_None = True Then
                ImportJoken.AppendLine("NH.IMPORT_FL = " & CStr(0) & "  ")
            End If
            If PI_Joken.ImportFl_Den = True Then
                If ImportJoken.ToString <> "" Then
                    ImportJoken.Append(" OR ")
                End If
                ImportJoken.AppendLine("NH.IMPORT_FL = " & CStr(1) & " ")
            End If
            If PI_Joken.ImportFl_Fb = True Then
                If ImportJoken.ToString <> "" Then
                    ImportJoken.Append(" OR ")
                End If
                ImportJoken.AppendLine("NH.IMPORT_FL = " & CStr(2) & " ")
            End If

            strSql.AppendLine("(" & ImportJoken.ToString & ") AND ")
        End If
        If PI_Joken.InpmanCd <> "" Then
            strSql.AppendLine("NH.INPMAN = '" & SqlStr(PI_Joken.InpmanCd) & "' AND ")
        End If
        If PI_Joken.DenkuCd <> "" Then
            strSql.AppendLine("NB.DENKU_CD = '" & SqlStr(PI_Joken.DenkuCd) & "' AND ")
        End If
        If PI_Joken.KozaCd <> "" Then
            strSql.AppendLine("NB.KOZA_CD = '" & SqlStr(PI_Joken.KozaCd) & "' AND ")
        End If
        If PI_Joken.TegNoFr <> "" Then
            strSql.AppendLine("NB.TEG_NO >= '" & SqlStr(PI_Joken.TegNoFr) & "' AND ")
        End If
        If PI_Joken.TegNoTo <> "" Then
            strSql.AppendLine("NB.TEG_NO <= '" & SqlStr(PI_Joken.TegNoTo) & "' AND ")
        End If
        If PI_Joken.TegYmdFr <> "" Then
            strSql.AppendLine("NB.TEG_YMD >= '" & SqlStr(PI_Joken.TegYmdFr) & "' AND ")
        End If
        If PI_Joken.TegYmdTo <> "" Then
            strSql.AppendLine("NB.TEG_YMD <= '" & SqlStr(PI_Joken.TegYmdTo) & "' AND ")
        End If
        If PI_Joken.TegYmdHenFr <> "" Then
            strSql.AppendLine("NB.TEG_YMD_HEN >= '" & SqlStr(PI_Joken.TegYmdHenFr) & "' AND ")
        End If
        If PI_Joken.TegYmdHenTo <> "" Then
            strSql.AppendLine("NB.TEG_YMD_HEN <= '" & SqlStr(PI_Joken.TegYmdHenTo) & "' AND ")
        End If
        If PI_Joken.KinFr <> "" Then
            ' Amount bounds go in as bare numbers through SqlNum. A value that does not parse as a
            ' decimal throws, and the calling function's Catch returns the error.
            strSql.AppendLine("NB.KIN >= " & SqlNum(PI_Joken.KinFr) & " AND ")
        End If
        If PI_Joken.KinTo <> "" Then
            strSql.AppendLine("NB.KIN <= " & SqlNum(PI_Joken.KinTo) & " AND ")
        End If
        If PI_Joken.Bikou_Like <> "" Then
            strSql.AppendLine("NB.BIKOU LIKE N'%" & Replace(PI_Joken.Bikou_Like, "'", "''") & "%' AND ")
        End If
        If PI_Joken.Mark <> "" Then
            ' The mark filter is also numeric and is compared with NB.CHECK_MK.
            strSql.AppendLine("NB.CHECK_MK = " & SqlNum(PI_Joken.Mark) & " AND ")
        End If
        If PI_Joken.SirskCd <> "" Then
            strSql.AppendLine("NB.SIRSK_CD = '" & SqlStr(PI_Joken.SirskCd) & "' AND ")
        End If
        If PI_Joken.TokskKbn1 <> "" Then
            strSql.AppendLine("TK.TOKSK_KBN1 = '" & SqlStr(PI_Joken.TokskKbn1) & "' AND ")
        End If
        If PI_Joken.TokskKbn2 <> "" Then
            strSql.AppendLine("TK.TOKSK_KBN2 = '" & SqlStr(PI_Joken.TokskKbn2) & "' AND ")
        End If
        If PI_Joken.TokskKbn3 <> "" Then
            strSql.AppendLine("TK.TOKSK_KBN3 = '" & SqlStr(PI_Joken.TokskKbn3) & "' AND ")
        End If
        If PI_Joken.TokskKbn4 <> "" Then
            strSql.AppendLine("TK.TOKSK_KBN4 = '" & SqlStr(PI_Joken.TokskKbn4) & "' AND ")
        End If
        If PI_Joken.TokskKbn5 <> "" Then
            strSql.AppendLine("TK.TOKSK_KBN5 = '" & SqlStr(PI_Joken.TokskKbn5) & "' AND ")
        End If
        If PI_Joken.TokskBnrCd <> "" Then
            strSql.AppendLine("TK.TOKSK_BNR_CD = '" & SqlStr(PI_Joken.TokskBnrCd) & "' AND ")
        End If
        '2014/03/07 追加 ↓
        If PI_Joken.TokskSime <> "" Then
            ' A customer closing day of "0" or "00" matches only SIME_YMD1 = '0'. Any other value
            ' matches when any of the three closing-day columns equals it; for example, "20"
            ' passes a customer whose SIME_YMD2 is '20'.
            If PI_Joken.TokskSime = "0" Or PI_Joken.TokskSime = "00" Then
                strSql.AppendLine("TK.SIME_YMD1 = '0' AND ")
            Else
                strSql.AppendLine("(TK.SIME_YMD1 = '" & SqlStr(PI_Joken.TokskSime) & "' OR ")
                strSql.AppendLine("TK.SIME_YMD2 = '" & SqlStr(PI_Joken.TokskSime) & "' OR ")
                strSql.AppendLine("TK.SIME_YMD3 = '" & SqlStr(PI_Joken.TokskSime) & "') AND ")
            End If
        End If
        '2014/03/07 追加 ↑
        '2015/03/24 
        If PI_Joken.NyukinGrpKbn <> "" Then
            ' The payment-group filter is formatted by Com06_ForSql instead of SqlStr.
            strSql.AppendLine("TK.NYUKIN_GRP_KBN = '" & Com06_ForSql(PI_Joken.NyukinGrpKbn, False) & "' AND ")
        End If

        If PI_Joken.TokJigyouCd <> "" Then
            strSql.AppendLine("TK.JIGYOU_CD = '" & SqlStr(PI_Joken.TokJigyouCd) & "' AND ")
        End If
        If PI_Joken.TokBukaCd <> "" Then
            ' The department filter goes through TokTN, the staff row of the customer's sales
            ' staff, not through TN, the payment's own staff.
            strSql.AppendLine("TokTN.BUKA_CD = '" & SqlStr(PI_Joken.TokBukaCd) & "' AND ")
        End If
        If PI_Joken.TokTanCd <> "" Then
            strSql.AppendLine("TK.EIG_TNT_CD = '" & SqlStr(PI_Joken.TokTanCd) & "' AND ")
        End If
        '2012/5/29 追加　消込残合計表の残がある金額の場合は出力しない処理を追加
        If PI_Joken.JokenNm = "消込残合計表" Then
            ' For 消込残合計表, only lines whose payment total differs from its cleared total remain. A
            ' line with no matching work row compares NULL and is dropped as well.
            strSql.AppendLine("KESI.NYUKN_KIN <> KESI.KESI_KIN AND ")
        End If

        Return strSql.ToString
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal. It adds no quotes
    ''' itself.
    ''' </summary>
    Private Function SqlStr(ByVal PI_Value As String) As String
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary>
    ''' Parses the trimmed text as a decimal with the invariant culture, then prints it back with
    ''' the invariant culture. Sign, decimal point and exponent are accepted, but thousands
    ''' separators are not. For example, " 1200 " becomes 1200, "-5.50" stays -5.50, and "1,000"
    ''' throws a FormatException.
    ''' </summary>
    Private Function SqlNum(ByVal PI_Value As String) As String
        Return Decimal.Parse(PI_Value.Trim, System.Globalization.NumberStyles.Float, _
                             System.Globalization.CultureInfo.InvariantCulture) _
                      .ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns the FROM text: NH joined to NB, then the masters. TK and DN are INNER JOINs, so a
    ''' line whose customer or slip type has no master row for the company is left out. The staff,
    ''' account, supplier and customer-staff joins are LEFT JOINs and keep the line with NULL names.
    ''' Every join also matches KAISYA_CD.
    ''' </summary>
    Public Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String
        Dim strSQL As New System.Text.StringBuilder

        strSQL.AppendLine("D71_NYUKN_HD AS NH ")
        strSQL.AppendLine("INNER JOIN D72_NYUKN_BD AS NB ON " & _
                            " NB.DATA_NO = NH.DATA_NO AND NB.KAISYA_CD = NH.KAISYA_CD ")
        '消込残がある場合
        If PI_Joken.JokenNm = "消込残合計表" Then
            ' For 消込残合計表 the work table is joined on the payment number and limited to this
            ' terminal's and company's rows; MakeWkTbl_Kesi fills those rows.
            strSQL.AppendLine("LEFT JOIN WLU02_NYUKN_KESI AS KESI ON ")
            strSQL.AppendLine(" KESI.NYUKN_DATA_NO = NB.DATA_NO AND ")
            strSQL.AppendLine(" KESI.TANID = '" & gstrTanmatu & "' AND " & _
                                "KESI.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If
        strSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON " &
                              " TK.TOKSK_CD = NH.TOKSK_CD AND TK.KAISYA_CD = NH.KAISYA_CD ")
        strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON " & _
                          " DN.DENKU_CD = NB.DENKU_CD AND DN.KAISYA_CD = NB.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON" & _
                            " TN.TAN_CD = NH.TAN_CD AND TN.KAISYA_CD = NH.KAISYA_CD ")

        strSQL.AppendLine("LEFT JOIN M24_KOZA AS KZ ON " & _
                          " KZ.KOZA_CD = NB.KOZA_CD AND KZ.KAISYA_CD = NB.KAISYA_CD ")

        strSQL.AppendLine("LEFT JOIN M42_SIRSK AS SK ON " & _
                          " SK.SIRSK_CD = NB.SIRSK_CD AND SK.KAISYA_CD = NB.KAISYA_CD ")


        ' A second join to M29_TANTO, aliased TokTN, for the customer's sales staff.
        ' MakeJokenSQL's department filter uses it.
        strSQL.AppendLine("LEFT JOIN M29_TANTO AS TokTN ON" & _
                          " TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = TK.KAISYA_CD ")
        Return strSQL.ToString
    End Function
    ''' <summary>
    ''' Refills this terminal's rows in WLU02_NYUKN_KESI. For every payment number of the company,
    ''' it stores the sum of the body amounts and the sum cleared against it in D16_URI_KESI. For
    ''' example, a payment whose lines total 5000 with 4000 cleared gets NYUKN_KIN 5000 and KESI_KIN
    ''' 4000, which the report shows as KESI_ZAN 1000. It covers all payments of the company; the
    ''' report filters apply later, through the join.
    ''' </summary>
    Public Function MakeWkTbl_Kesi(ByRef PI_Joken As Joken, _
                               ByRef PO_ErrMsg As String _
                               ) As Integer

        Dim strSQL As New System.Text.StringBuilder
        Dim returnCode As Integer = -255

        Try
            PO_ErrMsg = ""


            ' Deletes only the rows keyed by this terminal and company, so other terminals' work
            ' rows stay as they are. The delete and the insert are separate RunSql calls.
            strSQL.AppendLine("DELETE FROM WLU02_NYUKN_KESI WHERE")
            strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "入金消込ワークの削除に失敗しました"
                Exit Try
            End If

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WLU02_NYUKN_KESI (")
            strSQL.AppendLine(" TANID, KAISYA_CD, ")
            strSQL.AppendLine(" NYUKN_DATA_NO, ")
            strSQL.AppendLine(" NYUKN_KIN, ")
            strSQL.AppendLine(" KESI_KIN ")
            strSQL.AppendLine(" ) ")
            strSQL.AppendLine(" SELECT ")
            strSQL.AppendLine(" '" & gstrTanmatu & "', ")
            strSQL.AppendLine(" '" & gstrKaiCd & "', ")
            strSQL.AppendLine(" NYK.NYUKN_DATA_NO, ")
            strSQL.AppendLine(" NYK.KIN, ")
            strSQL.AppendLine(" IsNull(KESI.KESI_KIN, 0) ")
            strSQL.AppendLine("FROM")
            ' Each side is grouped by payment number before the join, so a payment with several
            ' body lines or several clearings yields a single work row.
            strSQL.AppendLine("(SELECT DATA_NO AS NYUKN_DATA_NO, SUM(KIN) AS KIN FROM D72_NYUKN_BD")
            strSQL.AppendLine("WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("GROUP BY DATA_NO ")
            strSQL.AppendLine(") AS NYK ")
            strSQL.AppendLine("LEFT JOIN ")
            ' The LEFT JOIN keeps payments with no clearing, and IsNull stores 0 for them.
            strSQL.AppendLine("(SELECT NYUKN_DATA_NO, SUM(KESI_KIN) AS KESI_KIN FROM D16_URI_KESI")
            strSQL.AppendLine("WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("GROUP BY NYUKN_DATA_NO ")
            strSQL.AppendLine(") AS KESI ON ")
            strSQL.AppendLine("KESI.NYUKN_DATA_NO = NYK.NYUKN_DATA_NO ")

            If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "入金消込ワークの更新に失敗しました"
                Exit Try
            End If

            returnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
        End Try

        Return returnCode
    End Function
    ''' <summary>
    ''' Runs the summary report. It fills the work table for 消込残合計表, runs MakeGoukeiSQL into PO_ds,
    ''' and then adds subtotal and total rows to the first table. A failing step stops the rest and
    ''' leaves -255.
    ''' </summary>
    Public Function GetGokeiData(ByRef PI_Joken As Joken, _
                            ByRef PO_ds As DataSet, _
                            ByRef PO_ErrMsg As String) As Integer

        Dim returnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            '消込残があるならワークテーブル作成
            If PI_Joken.JokenNm = "消込残合計表" Then
                ' The work table must be filled before the query, because MakeJoinTblSQL joins it
                ' for this condition. MakeWkTbl_Kesi writes its own error text into PO_ErrMsg.
                If MakeWkTbl_Kesi(PI_Joken, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            'SQL実行
            If gcnnMain.ExecuteAdapter(MakeGoukeiSQL(PI_Joken), PO_ds, "") < 0 Then
                PO_ErrMsg = "入金データの読み込みに失敗しました"
                Exit Try
            End If
            'データの連番やシェアや残・消込金額のセットを行う処理
            If PO_ds.Tables(0).Rows.Count > 0 Then
                If SetOtherValue(PI_Joken, PO_ds.Tables(0), PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If
            returnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
        End Try

        Return returnCode
    End Function
    ''' <summary>
    ''' Builds the grouped summary query. An inner SELECT maps each of the three sort keys to
    ''' KEYn_CD and KEYn_NM columns and carries the line amount as TARGET_KIN. The outer SELECT
    ''' groups by all six key columns, sums TARGET_KIN, and orders by the three code columns. Its
    ''' column order (KEY_KEI_FL, the six key columns, TARGET_KIN) is what SetOtherValue relies on
    ''' when it adds rows by position.
    ''' </summary>
    Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String

        Dim strSql As New System.Text.StringBuilder

        ' KEY_KEI_FL is 0 on every grouped row; the total rows inserted by SetOtherValue set it to
        ' 1.
        strSql.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        strSql.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        strSql.AppendLine(" SUM(A.TARGET_KIN) AS TARGET_KIN ")
        strSql.AppendLine("FROM ")
        strSql.AppendLine("(SELECT ")
        ' Key texts map to code and name expressions. For 入金ｸﾞﾙｰﾌﾟ both columns carry the group
        ' code, and keys without a name master leave the name empty.
        For keyCounter As Integer = 1 To 3
            Dim key As String = ""
            Dim setKeyCd As String = ""
            Dim setKeyNm As String = ""

            key = PI_Joken.Key(keyCounter)
            Select Case key
                Case "請求先"
                    setKeyCd = "NH.TOKSK_CD"
                    setKeyNm = "IsNull(TK.TOKSK_RM, ' ')"
                Case "入金日"
                    setKeyCd = "NH.DEN_YMD"
                    setKeyNm = ""
                Case "変換手形期日"
                    setKeyCd = "NB.TEG_YMD_HEN"
                    setKeyNm = ""
                Case "口座"
                    setKeyCd = "NB.KOZA_CD"
                    setKeyNm = "IsNull(KZ.KOZA_NM, ' ')"
                Case "担当者"
                    setKeyCd = "NH.TAN_CD"
                    setKeyNm = "IsNull(TN.TAN_RM, ' ')"
                Case "入金ｸﾞﾙｰﾌﾟ"
                    setKeyCd = "IsNull(TK.NYUKIN_GRP_KBN, ' ')"
                    setKeyNm = "IsNull(TK.NYUKIN_GRP_KBN, ' ')"
                Case "伝区"
                    setKeyCd = "NB.DENKU_CD"
                    setKeyNm = "IsNull(DN.DENKU_RM, ' ')"
                Case "伝票No"
                    ' The slip number is right-aligned in 9 characters so that the text ORDER BY
                    ' sorts numerically. For example, 123 becomes six spaces and 123, and it sorts
                    ' before 1000, which gets five spaces.
                    setKeyCd = "RIGHT('         ' + CAST(NH.DEN_NO AS varchar), 9)"
                    setKeyNm = ""

                Case Else
                    setKeyCd = ""
                    setKeyNm = ""
            End Select

            ' An empty or unknown key becomes the constant ' '. The column still exists, groups as
            ' a single value, and keeps the outer column list fixed.
            If setKeyCd = "" Then
                strSql.AppendLine(" ' ' AS KEY" & keyCounter & "_CD, ")
            Else
                strSql.AppendLine(" " & setKeyCd & " AS KEY" & keyCounter & "_CD, ")
            End If
            If setKeyNm = "" Then
                strSql.AppendLine(" ' ' AS KEY" & keyCounter & "_NM, ")
            Else
                strSql.AppendLine(" " & setKeyNm & " AS KEY" & keyCounter & "_NM, ")
            End If
        Next
        '出力項目
        strSql.AppendLine(" (NB.KIN) AS TARGET_KIN ")
        '消込残があるならば
        If PI_Joken.JokenNm = "消込残合計表" Then
            strSql.AppendLine(", IsNull(KESI.NYUKN_KIN - KESI.KESI_KIN, 0) AS KESI_ZAN ")
        End If
        strSql.AppendLine("FROM ")
        strSql.AppendLine(MakeJoinTblSQL(PI_Joken))
        strSql.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
        strSql.AppendLine(" NH.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' The FROM and WHERE text, including the company condition, sit inside the subquery
        ' aliased A.
        strSql.AppendLine(") AS A ")

        ' Rows come out in key 1, key 2, key 3 code order. SetOtherValue's break detection needs
        ' this order, because it only compares each row with the group before it.
        strSql.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        strSql.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return strSql.ToString
    End Function

    ''' <summary>
    ''' Walks the grouped rows in order and inserts a total row each time a group ends, then appends
    ''' the totals of the last groups and a grand total. Level-2 totals (key 1 and key 2) exist only
    ''' when Key(3) is set, level-1 totals (key 1) only when Key(2) is set, and the grand total
    ''' always exists. Rows are inserted into PO_dt during the walk, so rowCounter is moved past
    ''' each inserted row.
    ''' </summary>
    Private Function SetOtherValue(ByRef PI_Joken As Joken, _
                            ByRef PO_dt As DataTable, _
                            ByRef PO_ErrMsg As String) As Integer
        Dim returnCode As Integer = -255
        Dim keyCounter As Integer
        Dim dr As DataRow

        Try
            ' Key2Goukei tracks the key 1 plus key 2 group, Key1Goukei the key 1 group, and
            ' Key3Goukei the whole result. All three start with empty keys.
            Dim Key1Goukei As New GoukeiStruct
            Dim Key2Goukei As New GoukeiStruct
            Dim Key3Goukei As New GoukeiStruct
            Key3Goukei.Initialize("", "", "", "", "", "")
            Key1Goukei.Initialize("", "", "", "", "", "")
            Key2Goukei.Initialize("", "", "", "", "", "")

            Dim rowCounter As Integer = 0
            Do While rowCounter < PO_dt.Rows.Count
                dr = PO_dt.Rows(rowCounter)

                '日付項目を読める日付に変換する処理
                For keyCounter = 1 To 3
                    ' Date key codes are turned into display dates before the break checks, so the
                    ' stored group keys and the comparisons both use the display form. An empty
                    ' code becomes one space.
                    If PI_Joken.Key(keyCounter) = "入金日" Or _
                        PI_Joken.Key(keyCounter) = "手形期日" Or _
                        PI_Joken.Key(keyCounter) = "変換手形期日" Then
                        If dr.Item("KEY" & keyCounter & "_CD").ToString.Trim = "" Then
                            dr.Item("KEY" & keyCounter & "_CD") = " "
                        Else
                            dr.Item("KEY" & keyCounter & "_CD") = _
                                Com06_DayFmt(Com06_99toDD(dr.Item("KEY" & keyCounter & "_CD").ToString))
                        End If
                    End If
                Next
                '中計項目の集計セット
                If PI_Joken.Key(3) <> "" Then
                    ' A change in key 1 or key 2 ends the level-2 group. The total for the
                    ' finished group is inserted at rowCounter, just before the current row, and
                    ' rowCounter then moves on so it again points at the current row. Level 2 is
                    ' checked before level 1, so when key 1 changes, the level-2 total lands above
                    ' the level-1 total.
                    If CStr(dr.Item("KEY1_CD")) <> Key2Goukei.Key1Cd Or _
                        CStr(dr.Item("KEY2_CD")) <> Key2Goukei.Key2Cd Then
                        ' The first row has no finished group to flush, only a group to start.
                        If rowCounter <> 0 Then
                            Dim insDr As DataRow = PO_dt.NewRow
                            Key2Goukei.SetDataRow(2, insDr)
                            PO_dt.Rows.InsertAt(insDr, rowCounter)
                            rowCounter += 1
                        End If
                        Key2Goukei.Initialize(dr.Item("KEY1_CD"), dr.Item("KEY1_NM"), _
                                                dr.Item("KEY2_CD"), dr.Item("KEY2_NM"))
                    End If
                    Key2Goukei.SetValueFromDataRow(dr)
                End If
                '小計項目の集計セット
                If PI_Joken.Key(2) <> "" Then
                    ' Level 1 breaks on key 1 alone. Example with keys 請求先 and 入金日, where rows
                    ' have key 1 values A, A, B and amounts 100, 50, 30: at the B row, a row with
                    ' KEY1_CD A, KEY1_NM 計 and 150 is inserted before it. The loop then ends, a B
                    ' 計 30 row is appended, and the grand total is 180.
                    If CStr(dr.Item("KEY1_CD")) <> Key1Goukei.Key1Cd Then
                        If rowCounter <> 0 Then
                            Dim insDr As DataRow = PO_dt.NewRow
                            Key1Goukei.SetDataRow(1, insDr)
                            PO_dt.Rows.InsertAt(insDr, rowCounter)
                            rowCounter += 1
                        End If
                        Key1Goukei.Initialize(dr.Item("KEY1_CD"), dr.Item("KEY1_NM"))
                    End If
                    Key1Goukei.SetValueFromDataRow(dr)
                End If
                '総計項目の集計セット
                Key3Goukei.SetValueFromDataRow(dr)

                ' Moves past the current row. The row count passed for progress grows as total
                ' rows are inserted.
                rowCounter += 1
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, rowCounter)
                ' DoEvents lets the progress form process input, so a cancel click is seen between
                ' rows. Cancelling leaves PO_dt with the rows inserted so far and returns -255.
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Loop

            ' After the loop, the groups still open are added by position in the column order
            ' KEY_KEI_FL, KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM, TARGET_KIN. Level
            ' 2 comes first, so it precedes level 1, as it does in the loop.
            If PI_Joken.Key(3) <> "" Then
                PO_dt.Rows.Add(1, Key2Goukei.Key1Cd, Key2Goukei.Key1Nm, Key2Goukei.Key2Cd, "計", "", "", Key2Goukei.Kin)
            End If
            If PI_Joken.Key(2) <> "" Then
                PO_dt.Rows.Add(1, Key1Goukei.Key1Cd, "計", "", "", "", "", Key1Goukei.Kin)
            End If

            ' The grand total row has KEY_KEI_FL 0 and gstrKaiRyk wrapped as ＊…計＊ in KEY1_CD, and
            ' it holds the sum of every data row.
            PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", Key3Goukei.Kin)

            returnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame

            sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
            Exit Try
        Finally
            ' Any error or cancel message is shown to the user here, and GetGokeiData still
            ' receives it through PO_ErrMsg.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "入金明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return returnCode
    End Function
    ''' <summary>
    ''' Saves a condition under the number FK12_Joken resolves for PI_JokenNm. Each setting is one
    ''' C15_UNYO row for program LU02, this company and an empty TAN_CD, keyed "Joken{n}_" plus the
    ''' setting name. Each setting is updated in place, or inserted when no row exists. SetUserJoken
    ''' reads the same keys back, so a key renamed here must be renamed there too.
    ''' </summary>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String, _
                                  ByRef PI_Joken As Joken, _
                                  ByRef PO_ErrMsg As String) As Integer
        Dim returnCode As Integer = -255
        Dim jokenRtn As Integer
        Dim JokenNo As Integer

        Dim strSql As New System.Text.StringBuilder
        Dim comRtn As Com01Def.Com01Err
        Dim recordCount As Integer
        Dim ds As DataSet = Nothing

        Dim ArrayKey As New List(Of String)
        Dim ArrayKeyNm As New List(Of String)
        Dim ArrayValue As New List(Of String)
        Dim setValue As String


        Dim ArrayCount As Integer = 0
        Try

            ' A negative result stops the save. A result of 15 means the name's record was
            ' deleted, and a new condition number is taken instead.
            jokenRtn = FK12_Joken.GetJokenNo(PI_JokenNm, JokenNo, PO_ErrMsg)
            If jokenRtn < 0 Then
                Exit Try
            ElseIf jokenRtn = 15 Then	'REC削除
                jokenRtn = FK12_Joken.GetNewJokenNo(JokenNo, PO_ErrMsg)
                If jokenRtn < 0 Then Exit Try
            End If

            Dim master_Key As String = "Joken" & JokenNo & "_"
            '運用設定マスタの行ロック
            strSql.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            ' 2023.08.29 インスタンスのタンマツ名は使用を無効化する。①ＦＫ固定処理対応
            strSql.AppendLine(" TAN_CD = '' AND ")
            ' This program's and company's rows are read with UPDLOCK before any write. If that
            ' read fails, nothing is written.
            strSql.AppendLine(" PG_ID = 'LU02' AND ")
            strSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ds = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSql.ToString, ds, "")
            If comRtn < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try
            End If
            ' The data from the locking read is not needed and is disposed at once.
            ds.Dispose()
            ds = Nothing

            '運用設定マスタの更新
            ArrayKey.Add(master_Key & "JokenNm")
            ' ArrayKey, ArrayKeyNm and ArrayValue are parallel lists: every setting adds one entry
            ' to each, and the write loop pairs them by index, so any new setting must touch all
            ' three.
            ArrayKeyNm.Add("条件名")
            ArrayValue.Add(PI_Joken.JokenNm)
            ' Sort keys are saved from index 1, leaving Key(0) out, while GokeiOn is saved from
            ' index 0.
            For ArrayCount = 1 To PI_Joken.Key.Length - 1
                ArrayKey.Add(master_Key & "Key" & ArrayCount)
                ArrayKeyNm.Add("並べ替え順" & ArrayCount)
                ArrayValue.Add(PI_Joken.Key(ArrayCount))
            Next
            For ArrayCount = 0 To PI_Joken.GokeiOn.Length - 1
                ArrayKey.Add(master_Key & "GokeiOn" & ArrayCount)
                ArrayKeyNm.Add("合計行表示" & ArrayCount)
                If PI_Joken.GokeiOn(ArrayCount) Then
                    ArrayValue.Add("1")
                Else
                    ArrayValue.Add("0")
                End If
            Next
            ArrayKey.Add(master_Key & "SyukeiGokei")
            ArrayKeyNm.Add("集計タイプ")
            If PI_Joken.SyukeiGokei Then
                ArrayValue.Add("1")
            Else
                ArrayValue.Add("0")
            End If

            ArrayKey.Add(master_Key & "LineCount")
            ArrayKeyNm.Add("出力形式")
            ArrayValue.Add(PI_Joken.LineCount.ToString)

            ArrayKey.Add(master_Key & "Hyoji_1")
            ArrayKeyNm.Add("表示項目１行目")
            ' A layout row is stored as its cell IDs, each followed by a comma, for example
            ' "請求先ｺｰﾄﾞ,請求先略名,". An empty row stores an empty string. On load, MakeCellDef rebuilds
            ' the cells from these IDs.
            setValue = ""
            For ArrayCount = 0 To PI_Joken.Hyoji_1.Count - 1
                setValue &= PI_Joken.Hyoji_1(ArrayCount).ID & ","
            Next
            ArrayValue.Add(setValue)

            ArrayKey.Add(master_Key & "Hyoji_2")
            ArrayKeyNm.Add("表示項目２行目")
            setValue = ""
            For ArrayCount = 0 To PI_Joken.Hyoji_2.Count - 1
                setValue &= PI_Joken.Hyoji_2(ArrayCount).ID & ","
            Next
            ArrayValue.Add(setValue)

            ArrayKey.Add(master_Key & "DenNoFr")
            ArrayKeyNm.Add("伝票NoFrom")
            ArrayValue.Add(PI_Joken.DenNoFr)
            ArrayKey.Add(master_Key & "DenNoTo")
            ArrayKeyNm.Add("伝票NoTo")
            ArrayValue.Add(PI_Joken.DenNoTo)

            ArrayKey.Add(master_Key & "JigyouCd")
            ArrayKeyNm.Add("事業所")
            ArrayValue.Add(PI_Joken.JigyouCd)
            ArrayKey.Add(master_Key & "BukaCd")
            ArrayKeyNm.Add("部課")
            ArrayValue.Add(PI_Joken.BukaCd)
            ArrayKey.Add(master_Key & "TanCd")
            ArrayKeyNm.Add("担当者")
            ArrayValue.Add(PI_Joken.TanCd)
            ArrayKey.Add(master_Key & "SeqskCd")
            ArrayKeyNm.Add("請求先")
            ArrayValue.Add(PI_Joken.SeqskCd)
            ArrayKey.Add(master_Key & "SimeYmd")
            ArrayKeyNm.Add("請求締日")
            ArrayValue.Add(PI_Joken.SimeYmd)
            ArrayKey.Add(master_Key & "Tekiyou_Like")
            ArrayKeyNm.Add("摘要")
            ArrayValue.Add(PI_Joken.Tekiyou_Like)

            '2020/12/31 インポートフラグ
            ArrayKey.Add(master_Key & "ImportFl_None")
            ArrayKeyNm.Add("ｲﾝﾎﾟｰﾄﾌﾗｸﾞ（通常）")
            ' Booleans are stored as "1" or "0". SetUserJoken reads a blank import flag as True.
            ArrayValue.Add(If(PI_Joken.ImportFl_None = True, "1", "0"))

            ArrayKey.Add(master_Key & "ImportFl_Den")
            ArrayKeyNm.Add("ｲﾝﾎﾟｰﾄﾌﾗｸﾞ（伝票ｲﾝﾎﾟｰﾄ）")
            ArrayValue.Add(If(PI_Joken.ImportFl_Den = True, "1", "0"))

            ArrayKey.Add(master_Key & "ImportFl_Fb")
            ArrayKeyNm.Add("ｲﾝﾎﾟｰﾄﾌﾗｸﾞ（FB入金）")
            ArrayValue.Add(If(PI_Joken.ImportFl_Fb = True, "1", "0"))

            ArrayKey.Add(master_Key & "InpmanCd")
            ArrayKeyNm.Add("入力者")
            ArrayValue.Add(PI_Joken.InpmanCd)
            ArrayKey.Add(master_Key & "DenkuCd")
            ArrayKeyNm.Add("伝区")
            ArrayValue.Add(PI_Joken.DenkuCd)
            ArrayKey.Add(master_Key & "KozaCd")
            ArrayKeyNm.Add("口座")
            ArrayValue.Add(PI_Joken.KozaCd)
            ArrayKey.Add(master_Key & "TegNoFr")
            ArrayKeyNm.Add("手形NoFrom")
            ArrayValue.Add(PI_Joken.TegNoFr)
            ArrayKey.Add(master_Key & "TegNoTo")
            ArrayKeyNm.Add("手形NoTo")
            ArrayValue.Add(PI_Joken.TegNoTo)

            ArrayKey.Add(master_Key & "TegYmdFr")
            ArrayKeyNm.Add("手形期日From")
            ArrayValue.Add(PI_Joken.TegYmdFr)
            ArrayKey.Add(master_Key & "TegYmdTo")
            ArrayKeyNm.Add("手形期日To")
            ArrayValue.Add(PI_Joken.TegYmdTo)

            ArrayKey.Add(master_Key & "TegYmdHenFr")
            ArrayKeyNm.Add("変換手形期日From")
            ArrayValue.Add(PI_Joken.TegYmdHenFr)
            ArrayKey.Add(master_Key & "TegYmdHenTo")
            ArrayKeyNm.Add("変換手形期日To")
            ArrayValue.Add(PI_Joken.TegYmdHenTo)

            ArrayKey.Add(master_Key & "KinFr")
            ArrayKeyNm.Add("金額From")
            ArrayValue.Add(PI_Joken.KinFr)
            ArrayKey.Add(master_Key & "KinTo")
            ArrayKeyNm.Add("金額To")
            ArrayValue.Add(PI_Joken.KinTo)

            ArrayKey.Add(master_Key & "Bikou_Like")
            ArrayKeyNm.Add("備考")
            ArrayValue.Add(PI_Joken.Bikou_Like)
            ArrayKey.Add(master_Key & "Mark")
            ArrayKeyNm.Add("マーク")
            ArrayValue.Add(PI_Joken.Mark)
            ArrayKey.Add(master_Key & "SirskCd")
            ArrayKeyNm.Add("相殺仕入先コード")
            ArrayValue.Add(PI_Joken.SirskCd)
            ArrayKey.Add(master_Key & "TokskKbn1")
            ArrayKeyNm.Add("得意先区分１")
            ArrayValue.Add(PI_Joken.TokskKbn1)
            ArrayKey.Add(master_Key & "TokskKbn2")
            ArrayKeyNm.Add("得意先区分２")
            ArrayValue.Add(PI_Joken.TokskKbn2)
            ArrayKey.Add(master_Key & "TokskKbn3")
            ArrayKeyNm.Add("得意先区分３")
            ArrayValue.Add(PI_Joken.TokskKbn3)
            ArrayKey.Add(master_Key & "TokskKbn4")
            ArrayKeyNm.Add("得意先区分４")
            ArrayValue.Add(PI_Joken.TokskKbn4)
            ArrayKey.Add(master_Key & "TokskKbn5")
            ArrayKeyNm.Add("得意先区分５")
            ArrayValue.Add(PI_Joken.TokskKbn5)
            ArrayKey.Add(master_Key & "TokskBnrCd")
            ArrayKeyNm.Add("得意先分類")
            ArrayValue.Add(PI_Joken.TokskBnrCd)
            '2014/03/07 追加 ↓
            ArrayKey.Add(master_Key & "TokskSime")
            ArrayKeyNm.Add("得意先締日")
            ArrayValue.Add(PI_Joken.TokskSime)
            '2014/03/07 追加 ↑
            ArrayKey.Add(master_Key & "NyukinGrpKbn")
            ArrayKeyNm.Add("入金ｸﾞﾙｰﾌﾟ")
            ArrayValue.Add(PI_Joken.NyukinGrpKbn)
            '2015/04/01 追加 ↓
            ArrayKey.Add(master_Key & "TokJigyouCd")
            ArrayKeyNm.Add("得意先事業所")
            ArrayValue.Add(PI_Joken.TokJigyouCd)
            ArrayKey.Add(master_Key & "TokBukaCd")
            ArrayKeyNm.Add("得意先部課")
            ArrayValue.Add(PI_Joken.TokBukaCd)
            ArrayKey.Add(master_Key & "TokTanCd")
            ArrayKeyNm.Add("得意先担当者")
            ArrayValue.Add(PI_Joken.TokTanCd)

            ArrayKey.Add(master_Key & "KaiPage")
            ArrayKeyNm.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage Then
                ArrayValue.Add("1")
            Else
                ArrayValue.Add("0")
            End If
            ArrayKey.Add(master_Key & "DesignSheetNm")
            ArrayKeyNm.Add("デザインシート名")
            ArrayValue.Add(PI_Joken.DesignSheetNm)
            ArrayKey.Add(master_Key & "PageRowCount")
            ArrayKeyNm.Add("１ﾍﾟｰｼﾞ行数")
            ArrayValue.Add(PI_Joken.PageRowCount.ToString)
            ArrayKey.Add(master_Key & "DataStartLine")
            ArrayKeyNm.Add("データ開始行")
            ArrayValue.Add(PI_Joken.DataStartLine.ToString)

            ' Each setting is first UPDATEd, and the affected row count decides whether an INSERT
            ' is needed.
            For ArrayCount = 0 To ArrayKey.Count - 1
                '運用設定マスタに存在したらUPDATE
                strSql.Length = 0
                strSql.AppendLine("UPDATE C15_UNYO SET ")
                strSql.AppendLine(" KEY_NM = '" & ArrayKeyNm(ArrayCount) & "', ")

                ' Values are stored as Unicode literals with quotes doubled. The key and key-name
                ' texts are the strings built above.
                strSql.AppendLine(" UNYO_VAL = N'" & Replace(ArrayValue(ArrayCount), "'", "''") & "', ")
                strSql.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                strSql.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                ' CNTER counts updates of the row; inserts do not set it.
                strSql.AppendLine(" CNTER = CNTER+1 ")

                strSql.AppendLine("WHERE ")
                strSql.AppendLine(" UNYO_KEY = '" & ArrayKey(ArrayCount) & "' AND ")
                ' 2023.08.29 インスタンスのタンマツ名は使用を無効化する。①ＦＫ固定処理対応
                strSql.AppendLine(" TAN_CD = '' AND ")
                strSql.AppendLine(" PG_ID = 'LU02' AND ")
                strSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                comRtn = gcnnMain.RunSql(strSql.ToString, recordCount)
                ' An update that returns Ok but touches anything other than exactly one row is
                ' treated as a missing key, and the row is inserted with the registration and
                ' maintenance dates both set to the server time. A failed update stops the save
                ' with its own message.
                If comRtn = Com01Def.Com01Err.Ok And recordCount <> 1 Then
                    '運用設定マスタに存在しなかったらINSERT
                    strSql.Length = 0
                    strSql.AppendLine("INSERT INTO C15_UNYO ")
                    strSql.AppendLine("(")
                    strSql.AppendLine(" KAISYA_CD, PG_ID, ")
                    strSql.AppendLine(" UNYO_KEY, ")
                    strSql.AppendLine(" KEY_NM, ")
                    strSql.AppendLine(" UNYO_VAL, ")
                    strSql.AppendLine(" TRK_YMD , ")
                    strSql.AppendLine(" MNT_YMD , ")
                    strSql.AppendLine(" INPMAN ")
                    strSql.AppendLine(") VALUES ( ")
                    strSql.AppendLine("'" & gstrKaiCd & "', 'LU02', ")
                    strSql.AppendLine("'" & ArrayKey(ArrayCount) & "', ")
                    strSql.AppendLine("'" & ArrayKeyNm(ArrayCount) & "', ")
                    strSql.AppendLine("N'" & Replace(ArrayValue(ArrayCount), "'", "''") & "', ")
                    strSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSql.AppendLine("'" & gstrInpMan & "' ")
                    strSql.AppendLine(")")

                    comRtn = gcnnMain.RunSql(strSql.ToString, 0)
                    If comRtn <> Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        Exit Try
                    End If
                ElseIf comRtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Try
                End If
            Next

            returnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally

        End Try

        Return returnCode
    End Function

    ''' <summary>
    ''' Loads a saved condition into PO_Joken. It returns 0 when loaded, and 15 when nothing is
    ''' stored for the condition number (PO_Joken is then reset to defaults). It returns -255 on
    ''' error, including a deleted condition name. PO_Joken is reset first and each key found
    ''' overwrites one member, so settings missing from storage keep Initialize's defaults.
    ''' </summary>
    Public Function SetUserJoken(ByRef PO_Joken As Joken, _
                                 ByVal PI_JokenNm As String, _
                                 ByRef PO_ErrMsg As String) As Integer

        Dim JokenNo As Integer
        Dim jokenRtn As Integer
        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim dr As DataRow
        Dim master_Key As String
        Dim returnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            jokenRtn = FK12_Joken.GetJokenNo(PI_JokenNm, JokenNo, PO_ErrMsg)
            If jokenRtn < 0 Then
                Exit Try
            ElseIf jokenRtn = 15 Then	'REC削除
                PO_ErrMsg = "指定した条件は削除されています"
                Exit Try
            End If

            master_Key = "Joken" & JokenNo & "_"

            ds = New DataSet
            ' ReadUserJoken returns the stored rows for the key prefix; a result of 15 here means
            ' nothing is stored.
            jokenRtn = FK12_Joken.ReadUserJoken(master_Key, ds, PO_ErrMsg)
            If jokenRtn < 0 Then
                Exit Try
            ElseIf jokenRtn = 15 Then
                PO_Joken.Initialize()
                returnCode = 15
                Exit Try
            End If

            dt = ds.Tables(0)
            ' Making UNYO_KEY the primary key lets Rows.Find look up each setting by its full key.
            ' A duplicate UNYO_KEY in the result would make this assignment throw.
            dt.PrimaryKey = {dt.Columns("UNYO_KEY")}

            PO_Joken.Initialize()

            dr = dt.Rows.Find(master_Key & "JokenNm")
            If Not dr Is Nothing Then
                PO_Joken.JokenNm = dr.Item("UNYO_VAL")
            End If
            ' Key is read at indexes 1 to 3 and GokeiOn at 0 to 3, matching what SaveUserJoken
            ' writes. For GokeiOn, only the exact text "1" counts as True.
            For keyNo As Integer = 1 To PO_Joken.Key.Length - 1
                dr = dt.Rows.Find(master_Key & "Key" & keyNo)
                If Not dr Is Nothing Then
                    PO_Joken.Key(keyNo) = dr.Item("UNYO_VAL")
                End If
            Next
            For keyNo As Integer = 0 To PO_Joken.GokeiOn.Length - 1
                dr = dt.Rows.Find(master_Key & "GokeiOn" & keyNo)
                If Not dr Is Nothing Then
                    If CStr(dr.Item("UNYO_VAL")) = "1" Then
                        PO_Joken.GokeiOn(keyNo) = True
                    Else
                        PO_Joken.GokeiOn(keyNo) = False
                    End If
                End If
            Next
            dr = dt.Rows.Find(master_Key & "SyukeiGokei")
            If Not dr Is Nothing Then
                If CStr(dr.Item("UNYO_VAL")) = "1" Then
                    PO_Joken.SyukeiGokei = True
                Else
                    PO_Joken.SyukeiGokei = False
                End If
            End If
            dr = dt.Rows.Find(master_Key & "LineCount")
            If Not dr Is Nothing Then
                ' LineCount, PageRowCount and DataStartLine are converted implicitly from the
                ' stored text. A non-numeric value throws, and the load fails with -255.
                PO_Joken.LineCount = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "Hyoji_1")
            If Not dr Is Nothing Then
                ' The stored ID list is split on commas, and each ID is rebuilt with MakeCellDef;
                ' AddHyoji assigns the cell positions. Only the final item is skipped when empty,
                ' which drops the item left by the trailing comma: "a,b," gives a and b, and an
                ' empty string gives no cells. An empty item in the middle becomes a spacer cell.
                Dim items() As String = CStr(dr.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For cntr As Integer = 0 To items.Length - 1
                    If cntr = items.Length - 1 And CStr(items(cntr)) = "" Then
                        Exit For
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef(items(cntr)))
                Next
            End If
            dr = dt.Rows.Find(master_Key & "Hyoji_2")
            If Not dr Is Nothing Then
                Dim items() As String = CStr(dr.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)

                For cntr As Integer = 0 To items.Length - 1
                    If cntr = items.Length - 1 And CStr(items(cntr)) = "" Then
                        Exit For
                    End If
                    PO_Joken.AddHyoji(2, MakeCellDef(items(cntr)))
                Next
            End If

            dr = dt.Rows.Find(master_Key & "DenNoFr")
            If Not dr Is Nothing Then
                PO_Joken.DenNoFr = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "DenNoTo")
            If Not dr Is Nothing Then
                PO_Joken.DenNoTo = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "JigyouCd")
            If Not dr Is Nothing Then
                PO_Joken.JigyouCd = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "BukaCd")
            If Not dr Is Nothing Then
                PO_Joken.BukaCd = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TanCd")
            If Not dr Is Nothing Then
                PO_Joken.TanCd = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "SeqskCd")
            If Not dr Is Nothing Then
                PO_Joken.SeqskCd = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "SimeYmd")
            If Not dr Is Nothing Then
                PO_Joken.SimeYmd = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "Tekiyou_Like")

            If Not dr Is Nothing Then
                PO_Joken.Tekiyou_Like = dr.Item("UNYO_VAL")
            End If
            '2020/12/31 インポートフラグ
            dr = dt.Rows.Find(master_Key & "ImportFl_None")
            If Not dr Is Nothing Then
                ' A blank import flag reads as True, and otherwise only a number equal to 0 reads
                ' as False. CInt throws on non-numeric text.
                PO_Joken.ImportFl_None = If(CStr(dr.Item("UNYO_VAL")).Trim = "", True, If(CInt(dr.Item("UNYO_VAL")) = 0, False, True))
            End If
            dr = dt.Rows.Find(master_Key & "ImportFl_Den")
            If Not dr Is Nothing Then
                PO_Joken.ImportFl_Den = If(CStr(dr.Item("UNYO_VAL")).Trim = "", True, If(CInt(dr.Item("UNYO_VAL")) = 0, False, True))
            End If
            dr = dt.Rows.Find(master_Key & "ImportFl_Fb")
            If Not dr Is Nothing Then
                PO_Joken.ImportFl_Fb = If(CStr(dr.Item("UNYO_VAL")).Trim = "", True, If(CInt(dr.Item("UNYO_VAL")) = 0, False, True))
            End If

            dr = dt.Rows.Find(master_Key & "InpmanCd")
            If Not dr Is Nothing Then
                PO_Joken.InpmanCd = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "DenkuCd")
            If Not dr Is Nothing Then
                PO_Joken.DenkuCd = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "KozaCd")
            If Not dr Is Nothing Then
                PO_Joken.KozaCd = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "TegNoFr")
            If Not dr Is Nothing Then
                PO_Joken.TegNoFr = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TegNoTo")
            If Not dr Is Nothing Then
                PO_Joken.TegNoTo = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "TegYmdFr")
            If Not dr Is Nothing Then
                PO_Joken.TegYmdFr = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TegYmdTo")
            If Not dr Is Nothing Then
                PO_Joken.TegYmdTo = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "TegYmdHenFr")
            If Not dr Is Nothing Then
                PO_Joken.TegYmdHenFr = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TegYmdHenTo")
            If Not dr Is Nothing Then
                PO_Joken.TegYmdHenTo = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "KinFr")
            If Not dr Is Nothing Then
                PO_Joken.KinFr = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "KinTo")
            If Not dr Is Nothing Then
                PO_Joken.KinTo = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "Bikou_Like")
            If Not dr Is Nothing Then
                PO_Joken.Bikou_Like = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "Mark")
            If Not dr Is Nothing Then
                PO_Joken.Mark = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "SirskCd")
            If Not dr Is Nothing Then
                PO_Joken.SirskCd = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "TokskKbn1")
            If Not dr Is Nothing Then
                PO_Joken.TokskKbn1 = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TokskKbn2")
            If Not dr Is Nothing Then
                PO_Joken.TokskKbn2 = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TokskKbn3")
            If Not dr Is Nothing Then
                PO_Joken.TokskKbn3 = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TokskKbn4")
            If Not dr Is Nothing Then
                PO_Joken.TokskKbn4 = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TokskKbn5")
            If Not dr Is Nothing Then
                PO_Joken.TokskKbn5 = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TokskBnrCd")
            If Not dr Is Nothing Then
                PO_Joken.TokskBnrCd = dr.Item("UNYO_VAL")
            End If
            '2014/03/07 追加 ↓
            dr = dt.Rows.Find(master_Key & "TokskSime")
            If Not dr Is Nothing Then
                PO_Joken.TokskSime = dr.Item("UNYO_VAL")
            End If
            '2014/03/07 追加 ↑
            dr = dt.Rows.Find(master_Key & "NyukinGrpKbn")
            If Not dr Is Nothing Then
                PO_Joken.NyukinGrpKbn = dr.Item("UNYO_VAL")
            End If
            '2015/04/01 追加 ↓
            dr = dt.Rows.Find(master_Key & "TokJigyouCd")
            If Not dr Is Nothing Then
                PO_Joken.TokJigyouCd = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TokBukaCd")
            If Not dr Is Nothing Then
                PO_Joken.TokBukaCd = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "TokTanCd")
            If Not dr Is Nothing Then
                PO_Joken.TokTanCd = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "KaiPage")
            If Not dr Is Nothing Then
                If CStr(dr.Item("UNYO_VAL")) = "1" Then
                    PO_Joken.KaiPage = True
                Else
                    PO_Joken.KaiPage = False
                End If
            End If
            dr = dt.Rows.Find(master_Key & "DesignSheetNm")
            If Not dr Is Nothing Then
                PO_Joken.DesignSheetNm = dr.Item("UNYO_VAL")
            End If
            dr = dt.Rows.Find(master_Key & "PageRowCount")
            If Not dr Is Nothing Then
                PO_Joken.PageRowCount = dr.Item("UNYO_VAL")
            End If

            dr = dt.Rows.Find(master_Key & "DataStartLine")
            If Not dr Is Nothing Then
                PO_Joken.DataStartLine = dr.Item("UNYO_VAL")
            End If

            returnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
            ' The data set is disposed whether or not loading succeeded, and any error while
            ' disposing is ignored.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return returnCode
    End Function
    ''' <summary>
    ''' Maps a layout item ID to its cell definition: SELECT expression, result column name,
    ''' alignment, width and date format. The ID is kept as the stored identity, and it is also the
    ''' heading unless a case overrides it. Name columns use ISNULL with an alias equal to fieldNm
    ''' where a LEFT-joined master can be missing.
    ''' </summary>
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        Dim cellDef As New CellDef
        cellDef.Initialize()
        cellDef.ID = PI_KoumokuID
        cellDef.JpnNm = PI_KoumokuID
        Select Case PI_KoumokuID
            Case "伝票No"
                cellDef.fieldSQL = "NH.DEN_NO"
                cellDef.fieldNm = "DEN_NO"
                cellDef.cellType = enmCellType.RightTxt
                cellDef.cellWidth = 70
            Case "入金日"
                cellDef.fieldSQL = "NH.DEN_YMD"
                cellDef.fieldNm = "DEN_YMD"
                cellDef.cellWidth = 84
                cellDef.format = enmOutFormat.day
            Case "請求締日"
                cellDef.fieldSQL = "NH.SIME_YMD"
                cellDef.fieldNm = "SIME_YMD"
                cellDef.cellWidth = 84
                cellDef.format = enmOutFormat.day
            Case "請求先ｺｰﾄﾞ"
                cellDef.fieldSQL = "NH.TOKSK_CD"
                cellDef.fieldNm = "TOKSK_CD"
                cellDef.cellWidth = 110
            Case "請求先略名"
                cellDef.fieldSQL = "TK.TOKSK_RM"
                cellDef.fieldNm = "TOKSK_RM"
                cellDef.cellWidth = 150
            Case "請求先名１"
                cellDef.fieldSQL = "TK.TOKSK_NM1"
                cellDef.fieldNm = "TOKSK_NM1"
                cellDef.cellWidth = 180
            Case "請求先名２"
                cellDef.fieldSQL = "TK.TOKSK_NM2"
                cellDef.fieldNm = "TOKSK_NM2"
                cellDef.cellWidth = 100
            Case "請求先名カナ"
                cellDef.fieldSQL = "TK.TOKSK_KM"
                cellDef.fieldNm = "TOKSK_KM"
                cellDef.cellWidth = 180
            Case "担当者ｺｰﾄﾞ"
                cellDef.fieldSQL = "NH.TAN_CD"
                cellDef.fieldNm = "TAN_CD"
                cellDef.cellWidth = 40
            Case "担当者名"
                cellDef.fieldSQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                cellDef.fieldNm = "TAN_RM"
                cellDef.cellWidth = 90
            Case "摘要１"
                cellDef.fieldSQL = "NH.TEKI_NM1"
                cellDef.fieldNm = "TEKI_NM1"
                cellDef.cellWidth = 150
            Case "摘要２"
                cellDef.fieldSQL = "NH.TEKI_NM2"
                cellDef.fieldNm = "TEKI_NM2"
                cellDef.cellWidth = 150
                '2020/12/31 インポートフラグ　追加
            Case "インポート"
                ' The import flag column shows a label for the values 1 and 2, and an empty string
                ' for anything else.
                cellDef.fieldSQL = "(CASE NH.IMPORT_FL WHEN " & CStr(1) & " THEN '伝票ｲﾝﾎﾟｰﾄ' "
                cellDef.fieldSQL += " WHEN " & CStr(2) & " THEN 'FBｲﾝﾎﾟｰﾄ' "
                cellDef.fieldSQL += "ELSE '' END) AS IMPORT_FL"
                cellDef.fieldNm = "IMPORT_FL"
                cellDef.cellWidth = 90

            Case "行No"
                cellDef.fieldSQL = "NB.LINE_NO"
                cellDef.fieldNm = "LINE_NO"
                cellDef.cellType = enmCellType.RightTxt
                cellDef.cellWidth = 54
            Case "伝区"
                cellDef.fieldSQL = "DN.DENKU_RM"
                cellDef.fieldNm = "DENKU_RM"
                cellDef.cellWidth = 54
            Case "手形No"
                cellDef.fieldSQL = "NB.TEG_NO"
                cellDef.fieldNm = "TEG_NO"
                cellDef.cellWidth = 84
            Case "振出日"
                cellDef.fieldSQL = "NB.FUR_YMD"
                cellDef.fieldNm = "FUR_YMD"
                cellDef.format = enmOutFormat.day
                cellDef.cellWidth = 84
            Case "変換手形期日"
                cellDef.fieldSQL = "NB.TEG_YMD_HEN"
                cellDef.fieldNm = "TEG_YMD_HEN"
                cellDef.format = enmOutFormat.day
                cellDef.cellWidth = 110
            Case "手形期日"
                cellDef.fieldSQL = "NB.TEG_YMD"
                cellDef.fieldNm = "TEG_YMD"
                cellDef.format = enmOutFormat.day
                cellDef.cellWidth = 85
            Case "取引口座"
                cellDef.fieldSQL = "ISNULL(KZ.KOZA_NM, ' ') AS KOZA_NM"
                cellDef.fieldNm = "KOZA_NM"
                cellDef.cellWidth = 150
            '2019/08/29　改造　口座種別
            Case "口座種別"
                cellDef.JpnNm = "種別"
                ' The account type is blank when the line has no account code. Otherwise, KOZA_SYU
                ' 1 shows 普通 and any other value shows 当座.
                cellDef.fieldSQL = "CASE NB.KOZA_CD WHEN '' THEN '' ELSE "
                cellDef.fieldSQL &= "(CASE KZ.KOZA_SYU WHEN " & CStr(1) & " THEN '普通' ELSE '当座' END) END AS KOZA_SYU_NM"
                cellDef.fieldNm = "KOZA_SYU_NM"
                cellDef.cellWidth = 60
            Case "金額"
                cellDef.JpnNm = "入金額"
                ' The amount cell adds no SELECT expression, because GetData always selects
                ' NB.KIN, and fieldNm names its result column KIN.
                cellDef.fieldSQL = ""
                cellDef.fieldNm = "KIN"
                cellDef.cellType = enmCellType.Kin
                cellDef.cellWidth = 85
            Case "相殺仕入先"
                cellDef.fieldSQL = "ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM"
                cellDef.fieldNm = "SIRSK_RM"
                cellDef.cellWidth = 150
            Case "備考"
                cellDef.fieldSQL = "NB.BIKOU"
                cellDef.fieldNm = "BIKOU"
                cellDef.cellWidth = 150
            Case "ﾏｰｸ"
                cellDef.fieldSQL = "(CASE NB.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK"
                cellDef.fieldNm = "CHECK_MK"
                cellDef.cellWidth = 60

            Case "更新日"
                ' CONVERT style 111 gives the date as yyyy/mm/dd text.
                cellDef.fieldSQL = "CONVERT(VARCHAR, NB.CHG_YMD,111) AS CHG_YMD"
                cellDef.fieldNm = "CHG_YMD"
                cellDef.cellWidth = 84
            Case "入金ｸﾞﾙｰﾌﾟ"
                cellDef.fieldSQL = "ISNULL(TK.NYUKIN_GRP_KBN, ' ') AS NYUKIN_GRP_KBN"
                cellDef.fieldNm = "NYUKIN_GRP_KBN"
                cellDef.cellWidth = 150

            ' An empty or full-width-space ID becomes a spacer cell with a full-width-space
            ' heading and no SQL, which GetData's field loops skip.
            Case "　", ""
                cellDef.JpnNm = "　"
            Case Else
                ' An unknown ID shows a message but still returns a cell that uses the ID as its
                ' heading and selects nothing.
                System.Windows.Forms.MessageBox.Show(PI_KoumokuID & "は定義されていません")

        End Select
        Return cellDef
    End Function
    '　処理名：デフォルト条件の設定
    Public Function SetDefaultJoken(ByRef PO_Joken As Joken, _
                                    ByVal PI_JokenNm As String, _
                                    ByRef PO_ErrMsg As String) As Integer
        ' Fills PO_Joken with one of four built-in conditions, chosen by exact name; any other
        ' name returns -255 with a message. The two detail reports set their sort keys and
        ' fourteen row-1 cells. The two summary reports set only keys, SyukeiGokei and 56 rows per
        ' page, leaving the layout empty.
        Dim returnCode As Integer = -255

        Try
            PO_ErrMsg = ""
            ' Reset first, so settings not named below keep Initialize's defaults.
            PO_Joken.Initialize()
            Select Case PI_JokenNm
                Case "請求先別入金明細表"
                    PO_Joken.JokenNm = "請求先別入金明細表"
                    PO_Joken.DesignSheetNm = "請求先別入金明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "請求先"
                    PO_Joken.Key(2) = "入金日"
                    PO_Joken.Key(3) = ""

                    PO_Joken.LineCount = 1

                    ' When gunyKNSK_INIT_JIGYOU is LoginJigyou, the business-unit filter starts at
                    ' gstrInpJigyou. Otherwise it stays empty and does not filter.
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    ' Cells are appended in display order, so AddHyoji gives them columns 0 to 13.
                    PO_Joken.AddHyoji(1, MakeCellDef("請求先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("請求先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入金日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("取引口座"))
                    PO_Joken.AddHyoji(1, MakeCellDef("口座種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("手形No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("振出日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("変換手形期日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))

                Case "担当者別入金明細表"
                    PO_Joken.JokenNm = "担当者別入金明細表"
                    PO_Joken.DesignSheetNm = "担当者別入金明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者"
                    PO_Joken.Key(2) = "請求先"
                    PO_Joken.Key(3) = "入金日"

                    PO_Joken.LineCount = 1

                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("請求先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("請求先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入金日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("取引口座"))
                    PO_Joken.AddHyoji(1, MakeCellDef("口座種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("手形No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("振出日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("変換手形期日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))

                Case "消込残合計表"
                    PO_Joken.JokenNm = "消込残合計表"
                    PO_Joken.DesignSheetNm = "消込残合計表"
                    PO_Joken.PageRowCount = 56
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "請求先"
                    ' Key 2 伝票No groups the summary by slip, using the padded slip number from
                    ' MakeGoukeiSQL.
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""

                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    ' SyukeiGokei is set for the summary reports, and it is stored and restored
                    ' with the condition.
                    PO_Joken.SyukeiGokei = True

                Case "入金合計表"
                    PO_Joken.JokenNm = "入金合計表"
                    PO_Joken.DesignSheetNm = "入金合計表"
                    PO_Joken.PageRowCount = 56
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "請求先"
                    PO_Joken.Key(2) = "入金日"
                    PO_Joken.Key(3) = ""

                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    PO_Joken.SyukeiGokei = True
                Case Else
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Exit Try
            End Select

            returnCode = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
        End Try

        Return returnCode
    End Function
    'データ入力グリッドの並べ替え項目のコンボ作成処理
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, _
                            ByRef PO_Combo2 As Ctl_GcColorCombo, _
                            ByRef PO_Combo3 As Ctl_GcColorCombo)
        ' Fills the three sort-key combos with the same key names, which must match the Case texts
        ' in SetSortDef and MakeGoukeiSQL. Combos 2 and 3 get a leading blank entry so those
        ' levels can be left unset. Combo 1 has none, so key 1 is always chosen. Selecting index 0
        ' makes combo 1 default to 請求先 and the others blank. Errors are shown in a message box.
        Dim errMsg As String = ""
        Dim setCombo As Ctl_GcColorCombo
        Try

            For cntr As Integer = 1 To 3
                Select Case cntr
                    Case 1
                        setCombo = PO_Combo1
                    Case 2
                        setCombo = PO_Combo2
                    Case Else
                        setCombo = PO_Combo3
                End Select

                With setCombo

                    .Items.Clear()
                    If cntr <> 1 Then
                        .AddList("", "")
                    End If
                    .AddList("請求先", "請求先")
                    .AddList("入金日", "入金日")
                    .AddList("変換手形期日", "変換手形期日")
                    .AddList("口座", "口座")
                    .AddList("担当者", "担当者")
                    '2015/03/24 入金ｸﾞﾙｰﾌﾟ
                    .AddList("入金ｸﾞﾙｰﾌﾟ", "入金ｸﾞﾙｰﾌﾟ")
                    .AddList("伝区", "伝区")
                    .AddList("伝票No", "伝票No")
                End With
            Next

            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, "入金明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Runs the export query. The selected columns come from gusrFK12_ColSelect, the sort from
    ''' gintFK12_SortCol and gstrFK12_SortType, and the filters from MakeJokenSQL. It fills the work
    ''' table first for 消込残合計表 and writes its own join list. That list adds the department,
    ''' business-unit and customer-class masters, and it must keep defining every alias MakeJokenSQL
    ''' can reference.
    ''' </summary>
    Public Function GetExportData(ByRef PI_Joken As Joken, _
                                  ByRef PO_ds As DataSet, _
                                  ByRef PO_ErrMsg As String) As Integer

        Dim strSql As New System.Text.StringBuilder
        Dim returnCode As Integer = -255
        Dim column As String

        Try
            PO_ErrMsg = ""

            '消込残があるならワークテーブル作成
            If PI_Joken.JokenNm = "消込残合計表" Then
                If MakeWkTbl_Kesi(PI_Joken, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If


            column = ""
            ' Joins each selected column's SqlColNm with commas; UBound covers the whole array
            ' from index 0.
            For cntr As Integer = 0 To UBound(gusrFK12_ColSelect)
                If column <> "" Then
                    column = column & ", "
                End If
                column = column & gusrFK12_ColSelect(cntr).SqlColNm
            Next

            ' NB.DATA_NO and NB.LINE_NO are selected explicitly, so DISTINCT does not merge
            ' separate body lines and both columns may appear in ORDER BY under DISTINCT.
            strSql.AppendLine("SELECT DISTINCT ")
            strSql.AppendLine(" NB.DATA_NO, NB.LINE_NO, ")
            strSql.AppendLine(column)
            strSql.AppendLine("FROM ")
            strSql.AppendLine("D71_NYUKN_HD AS NH ")
            strSql.AppendLine("INNER JOIN D72_NYUKN_BD AS NB ON ")
            strSql.AppendLine(" NB.DATA_NO = NH.DATA_NO AND NB.KAISYA_CD = NH.KAISYA_CD ")
            strSql.AppendLine("INNER JOIN M32_TOKSK AS TK ON ")
            strSql.AppendLine(" TK.TOKSK_CD = NH.TOKSK_CD AND TK.KAISYA_CD = NH.KAISYA_CD ")
            strSql.AppendLine("INNER JOIN C06_DENKU AS DN ON ")
            strSql.AppendLine(" DN.DENKU_CD = NB.DENKU_CD AND DN.KAISYA_CD = NB.KAISYA_CD ")
            '消込残がある場合
            If PI_Joken.JokenNm = "消込残合計表" Then
                strSql.AppendLine("LEFT JOIN WLU02_NYUKN_KESI AS KESI ON ")
                strSql.AppendLine(" KESI.NYUKN_DATA_NO = NB.DATA_NO AND ")
                strSql.AppendLine(" KESI.TANID = '" & gstrTanmatu & "' AND " & _
                                "KESI.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON")
            strSql.AppendLine(" TN.TAN_CD = NH.TAN_CD AND TN.KAISYA_CD = NH.KAISYA_CD ")
            strSql.AppendLine(" LEFT JOIN M28_BUKA AS BK ON")
            strSql.AppendLine(" BK.BUKA_CD = NH.BUKA_CD AND BK.KAISYA_CD = NH.KAISYA_CD ")
            strSql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON")
            strSql.AppendLine(" JG.JIGYOU_CD = NH.JIGYOU_CD AND JG.KAISYA_CD = NH.KAISYA_CD ")

            strSql.AppendLine(" LEFT JOIN M24_KOZA AS KZ ON ")
            strSql.AppendLine(" KZ.KOZA_CD = NB.KOZA_CD AND KZ.KAISYA_CD = NB.KAISYA_CD ")
            strSql.AppendLine("LEFT JOIN M42_SIRSK AS SK ON " & _
                             " SK.SIRSK_CD = NB.SIRSK_CD AND SK.KAISYA_CD = NB.KAISYA_CD ")

            strSql.AppendLine(" LEFT JOIN M31_TOKSK_BNR AS TKB ON ")
            strSql.AppendLine(" TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = TK.KAISYA_CD ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TokTN ON ")
            strSql.AppendLine(" TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = TK.KAISYA_CD ")
            '振替入金は出力しない。
            strSql.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            ' The company condition completes the WHERE text, whose last clause ends in AND.
            strSql.AppendLine("NH.KAISYA_CD = '" & gstrKaiCd & "' ")


            strSql.AppendLine("ORDER BY ")
            ' Each non-empty sort column is written with its direction and a trailing comma, so
            ' NB.DATA_NO ASC always follows as the last or tie-breaking column.
            For keyNo As Integer = 0 To 2
                If gintFK12_SortCol(keyNo) <> "" Then
                    strSql.AppendLine(gintFK12_SortCol(keyNo) & " " & gstrFK12_SortType(keyNo) & ", ")
                End If
            Next
            strSql.AppendLine(" NB.DATA_NO ASC ")
            ' NB.LINE_NO is appended only when none of the three sort columns is already
            ' NB.LINE_NO, so it is never listed twice.
            If Trim(gintFK12_SortCol(0)) <> "NB.LINE_NO" And Trim(gintFK12_SortCol(1)) <> "NB.LINE_NO" And Trim(gintFK12_SortCol(2)) <> "NB.LINE_NO" Then
                strSql.AppendLine(" , NB.LINE_NO ASC")
            End If

            'SQL実行

            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "入金データの読み込みに失敗しました"
                Exit Try
            End If

            returnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
        End Try

        Return returnCode
    End Function
#End Region
End Module
