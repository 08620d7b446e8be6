''' <summary>
''' Reads stock receipt and issue records for a report, either as detail rows ordered by up to three
''' keys or as grouped sums with subtotal rows. It also saves and restores named search conditions
''' as key/value rows in C15_UNYO. Joken carries the criteria, the sort keys and the display
''' columns. MakeJoinTblSQL and MakeJokenSQL supply the FROM and WHERE parts shared by GetData,
''' MakeGoukeiSQL and GetExportData, and because MakeJokenSQL leaves a trailing AND, each caller
''' appends the company condition after it. GetGokeiData runs the grouped query, and SetOtherValue
''' then depends on that query's key ordering to place subtotal rows between groups.
''' </summary>
Module MDL_LZ01_001

    ''' <summary>
    ''' 検索項目
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure Joken
        ''' <summary>
        ''' Voucher date bounds, kept as text. An empty string means no bound. Besides the main
        ''' WHERE clause, MakeJoinTblSQL also uses both values to limit the warehouse lookup table
        ''' to the same date range.
        ''' </summary>
        Public DenYmdFr As String
        Public DenYmdTo As String

        ''' <summary>
        ''' Registration date bounds. MakeJokenSQL stretches them to 00:00:00 and 23:59:59, so each
        ''' end day is included in full.
        ''' </summary>
        Public ChgYmdFr As String
        Public ChgYmdTo As String

        Public ColNm_Key1 As String
        Public ColNm_Key1Rm As String
        Public Key1RmTitle As String

        ''' <summary>
        ''' Indexed by key level 1 to 3; Initialize creates four slots, and slot 0 is not written by
        ''' the code here. For each level, GetData stores the result column that holds the level's
        ''' code and the column that holds its display name, e.g. 入庫倉庫 maps to NYUSOUKO_CD and
        ''' SOUKO_RM_NYU.
        ''' </summary>
        Public ColNm_Key() As String
        Public ColNm_KeyRm() As String
        ''' <summary>
        ''' GetData sets this to True for a level keyed on the voucher date, where the code and the
        ''' name both point at DEN_YMD.
        ''' </summary>
        Public ColNm_KeyIsDate() As Boolean

        Public JokenNm As String
        ''' <summary>
        ''' Sort and group item for each level, held as the exact text of an item offered by
        ''' SetSortCombo. GetData, MakeGoukeiSQL and SetOtherValue compare against these strings,
        ''' and an empty entry marks the level as unused. Index 0 is not used by the sorting code.
        ''' </summary>
        Public Key() As String

        ''' <summary>
        ''' Four total-row flags, defaulting to True, True, False, False. They are saved and
        ''' restored as '1'/'0' under GokeiOn0 to GokeiOn3.
        ''' </summary>
        Public GokeiOn() As Boolean
        ''' <summary>
        ''' Summary-output flag, saved as '1'/'0'. The 入出庫合計表 preset sets it to True.
        ''' </summary>
        Public SyukeiGokei As Boolean

        ''' <summary>
        ''' Number of display rows per record, 1 or 2. With 2, GetData reads Hyoji_2 at every index
        ''' it reads in Hyoji_1, so both lists must hold the same number of columns.
        ''' </summary>
        Public LineCount As Integer
        ''' <summary>
        ''' Column definitions for display rows 1 and 2, in column order. Joken is a structure, so
        ''' copying it copies only the list references, and the copies share these lists until
        ''' Initialize gives one of them new lists.
        ''' </summary>
        Public Hyoji_1 As List(Of CellDef)
        Public Hyoji_2 As List(Of CellDef)

        ''' <summary>
        ''' Text criteria. An empty string adds no condition in MakeJokenSQL. For SyoriKbn and the
        ''' order numbers, a value made only of spaces also adds no condition, because those fields
        ''' are tested after Trim.
        ''' </summary>
        Public DenNoFr As String
        Public DenNoTo As String
        Public SyoriKbn As String
        Public SyuSoukoCd As String
        Public NyuSoukoCd As String
        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String
        Public JyuNoFr As String
        Public JyuNoTo As String

        ''' <summary>
        ''' Partial-match text, searched in either of the two header summary fields.
        ''' </summary>
        Public Tekiyou_Like As String
        Public InpmanCd As String

        ''' <summary>
        ''' Only 711, 712 and 713 add a condition in MakeJokenSQL. 711 and 712 also admit rows whose
        ''' header code is 710, and any other value is ignored.
        ''' </summary>
        Public DenkuCd As String
        Public HinCdFr As String
        Public HinCdTo As String
        Public Hinmei_Like As String
        Public HinNm2_Like As String
        ''' <summary>
        ''' Dimension criteria, applied as upper bounds (&lt;=) on the detail dimensions.
        ''' </summary>
        Public SunPou1 As String
        Public SunPou2 As String
        Public SunPou3 As String
        Public Sunpou4 As String

        Public LotNo As String
        Public LotRenban As String
        ''' <summary>
        ''' Numeric bounds kept as text and passed through SqlNum. A value that is not numeric
        ''' becomes the NULL literal.
        ''' </summary>
        Public InsuFr As String
        Public InsuTo As String
        Public JurFr As String
        Public JurTo As String
        Public HinSyuCd As String

        Public TankaFr As String
        Public TankaTo As String
        Public KinFr As String
        Public KinTo As String

        Public MeiJyuNoFr As String
        Public MeiJyuNoTo As String
        Public Bikou_Like As String
        Public MillNo_Like As String
        ''' <summary>
        ''' Compared numerically with CHECK_MK through SqlNum.
        ''' </summary>
        Public Mark As String
        ''' <summary>
        ''' When False, MakeJokenSQL excludes detail rows with code 790. When True, those rows are
        ''' included.
        ''' </summary>
        Public Tekiyou As Boolean

        ''' <summary>
        ''' Product-master filters: the codes must match exactly, and the classification fields are
        ''' matched on HN.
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
        ''' <summary>
        ''' Upper bounds on the specific gravity, the standard length (HN.SUNPOU_4) and the LOT
        ''' flag.
        ''' </summary>
        Public HiJyu As String
        Public Teijyaku As String
        Public LotKubun As String

        Public KaiPage As Boolean
        Public DesignSheetNm As String
        Public PageRowCount As Integer
        Public DataStartLine As Integer

        ''' <summary>
        ''' Resets every criterion to empty and creates new arrays and lists. A Joken must be
        ''' initialized before Key, GokeiOn, ColNm_Key or the Hyoji lists are used, because a
        ''' structure's default leaves those fields as Nothing.
        ''' </summary>
        Public Sub Initialize()
            '初期化
            DenYmdFr = ""                                                                       '伝票日付FROM
            DenYmdTo = ""                                                                       '伝票日付TO

            ChgYmdFr = ""                                                                       '登録日付FROM
            ChgYmdTo = ""                                                                       '登録日付TO

            ' Four slots each, so indexes 1 to 3 can be used directly as key levels.
            ColNm_Key = New String() {"", "", "", ""}
            ColNm_KeyRm = New String() {"", "", "", ""}
            ColNm_KeyIsDate = New Boolean() {False, False, False, False}

            JokenNm = ""
            Key = New String() {"", "", "", ""}
            ' Initial total-row flags; SaveUserJoken stores all four of them.
            GokeiOn = New Boolean() {True, True, False, False}
            SyukeiGokei = False

            ' Defaults to the two-row layout, with no columns yet.
            LineCount = 2
            Hyoji_1 = New List(Of CellDef)
            Hyoji_2 = New List(Of CellDef)

            DenNoFr = ""
            DenNoTo = ""
            SyoriKbn = ""
            SyuSoukoCd = ""
            NyuSoukoCd = ""
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            JyuNoFr = ""
            JyuNoTo = ""
            Tekiyou_Like = ""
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
            HinSyuCd = ""

            TankaFr = ""
            TankaTo = ""
            KinFr = ""
            KinTo = ""

            MeiJyuNoFr = ""
            MeiJyuNoTo = ""
            Bikou_Like = ""
            MillNo_Like = ""
            Mark = ""
            Tekiyou = False

            HinKbn1 = ""                       ' 商品区分１
            HinKbn2 = ""                       ' 商品区分２
            HinKbn3 = ""                       ' 商品区分３
            HinKbn4 = ""                       ' 商品区分４
            HinKbn5 = ""                       ' 商品区分５
            HinBnrCd1 = ""                     ' 商品分類CD１
            HinBnrCd2 = ""                     ' 商品分類CD２
            HinBnrCd3 = ""                     ' 商品分類CD３
            HinBnrCd4 = ""                     ' 商品分類CD４
            HinBnrCd5 = ""                     ' 商品分類CD５
            HinBnrCd6 = ""                     ' 商品分類CD６
            HiJyu = ""                         ' 比重
            Teijyaku = ""                      ' 定尺長さ
            LotKubun = ""                      ' LOT区分

            KaiPage = False
            DesignSheetNm = ""
            PageRowCount = 60
            DataStartLine = 8
        End Sub

        ''' <summary>
        ''' Appends a column to display row 2 when PI_hyojiNo is 2, and to row 1 for any other
        ''' number. X is set to the column count before the add, and Y is 0 for row 1 or 1 for row
        ''' 2, so the third call for row 1 gives X = 2 and Y = 0. CellDef is a structure passed by
        ''' value, so the position is set on the copy that goes into the list.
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
    ''' 集計のみの出力用
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure GoukeiStruct
        ''' <summary>
        ''' Group key codes and names, copied from the first row of a group. The six totals hold
        ''' incoming and outgoing counts, weights and amounts, under the same names as the grouped
        ''' query's columns.
        ''' </summary>
        Public Key1Cd As String
        Public Key1Nm As String
        Public Key2Cd As String
        Public Key2Nm As String
        Public Key3Cd As String
        Public Key3Nm As String
        Public InsuNyu As Decimal
        Public JurNyu As Decimal
        Public KinNyu As Decimal
        Public InsuSyu As Decimal
        Public JurSyu As Decimal
        Public KinSyu As Decimal

        ''' <summary>
        ''' Sets the group keys and zeroes all six totals. SetOtherValue calls it at each group
        ''' change, so every subtotal starts from zero. Any key not passed defaults to an empty
        ''' string.
        ''' </summary>
        Public Sub Initialize(Optional ByVal PI_Key1Cd As String = "", Optional ByVal PI_Key1Nm As String = "", _
                              Optional ByVal PI_Key2Cd As String = "", Optional ByVal PI_Key2Nm As String = "", _
                              Optional ByVal PI_Key3Cd As String = "", Optional ByVal PI_Key3Nm As String = "")
            Me.Key1Cd = PI_Key1Cd
            Me.Key1Nm = PI_Key1Nm
            Me.Key2Cd = PI_Key2Cd
            Me.Key2Nm = PI_Key2Nm
            Me.Key3Cd = PI_Key3Cd
            Me.Key3Nm = PI_Key3Nm

            Me.InsuNyu = 0
            Me.JurNyu = 0
            Me.KinNyu = 0
            Me.InsuSyu = 0
            Me.JurSyu = 0
            Me.KinSyu = 0
        End Sub

        ''' <summary>
        ''' Adds the row's six measure columns to the running totals. The row must have INSU_NYU,
        ''' JUR_NYU, TARGET_KIN_NYU, INSU_SYU, JUR_SYU and TARGET_KIN_SYU, which the MakeGoukeiSQL
        ''' result provides; CDec converts each value to Decimal before the add.
        ''' </summary>
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            Me.InsuNyu += CDec(PI_DataRow.Item("INSU_NYU"))
            Me.JurNyu += CDec(PI_DataRow.Item("JUR_NYU"))
            Me.KinNyu += CDec(PI_DataRow.Item("TARGET_KIN_NYU"))
            Me.InsuSyu += CDec(PI_DataRow.Item("INSU_SYU"))
            Me.JurSyu += CDec(PI_DataRow.Item("JUR_SYU"))
            Me.KinSyu += CDec(PI_DataRow.Item("TARGET_KIN_SYU"))
        End Sub

        ''' <summary>
        ''' Fills a new row with this group's keys and totals. For level 2 with keys A, Aname, B,
        ''' Bname, the row reads A, Aname, B, 計, because the name at the given level is replaced by
        ''' 計.
        ''' </summary>
        Public Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)
            ' KEY_KEI_FL 1 marks the row as a subtotal. Data rows from the query carry 0.
            PO_DataRow.Item("KEY_KEI_FL") = 1
            PO_DataRow.Item("KEY1_CD") = Me.Key1Cd
            PO_DataRow.Item("KEY1_NM") = Me.Key1Nm
            PO_DataRow.Item("KEY2_CD") = Me.Key2Cd
            PO_DataRow.Item("KEY2_NM") = Me.Key2Nm
            PO_DataRow.Item("KEY3_CD") = Me.Key3Cd
            PO_DataRow.Item("KEY3_NM") = Me.Key3Nm
            ' Only levels 1, 2 and 3 overwrite a name; any other number leaves all names as
            ' copied.
            Select Case PI_KeyNo
                Case 1
                    PO_DataRow.Item("KEY1_NM") = "計"
                Case 2
                    PO_DataRow.Item("KEY2_NM") = "計"
                Case 3
                    PO_DataRow.Item("KEY3_NM") = "計"
            End Select
            PO_DataRow.Item("INSU_NYU") = Me.InsuNyu
            PO_DataRow.Item("JUR_NYU") = Me.JurNyu
            PO_DataRow.Item("TARGET_KIN_NYU") = Me.KinNyu
            PO_DataRow.Item("INSU_SYU") = Me.InsuSyu
            PO_DataRow.Item("JUR_SYU") = Me.JurSyu
            PO_DataRow.Item("TARGET_KIN_SYU") = Me.KinSyu
        End Sub
    End Structure

    ''' <summary>
    ''' One output column: its grid position, item ID, heading, result column name, formatting type,
    ''' width and output format.
    ''' </summary>
    Public Structure CellDef
        ''' <summary>
        ''' Set by Joken.AddHyoji: X is the column index and Y is the display row (0 or 1).
        ''' </summary>
        Public pt As Point
        Public ID As String
        Public JpnNm As String
        Public fieldNm As String
        Public cellType As enmCellType
        Public cellWidth As Integer
        Public format As enmOutFormat

        ''' <summary>
        ''' The defaults are left-aligned text, width 50 and no format. The heading is a single
        ''' space rather than empty, so GetData's pruning, which removes only headings equal to an
        ''' empty string, keeps a column whose heading was never set.
        ''' </summary>
        Public Sub Initialize()
            Me.pt = New Point(0, 0)
            Me.ID = ""
            Me.JpnNm = " "
            Me.fieldNm = ""
            Me.cellType = enmCellType.LeftTxt
            Me.cellWidth = 50
            Me.format = enmOutFormat.none
        End Sub

    End Structure

    ''' <summary>
    ''' Tells the output how to align or format a cell; MakeCellDef chooses the value by item.
    ''' </summary>
    Public Enum enmCellType
        LeftTxt = 0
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

    ''' <summary>
    ''' day marks a date column. MakeCellDef sets it only for 入出庫日.
    ''' </summary>
    Public Enum enmOutFormat
        none = 0
        day
    End Enum

    ''' <summary>
    ''' 明細データの取得
    ''' </summary>
    ''' <param name="PI_Joken">検索条件</param>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Builds the detail SELECT, then takes FROM from MakeJoinTblSQL, WHERE from MakeJokenSQL
        ' and the ORDER BY from the sort keys, and runs the statement into PO_ds.
        Dim sbSql As New System.Text.StringBuilder

        ' Stays -255 on any failure, with the reason in PO_ErrMsg. It becomes 0 only after the
        ' query succeeds.
        GetData = -255

        Try
            PO_ErrMsg = ""


            '表示項目内に空白の項目があれば削除
            If m_curJoken.Hyoji_1.Count > 0 Then
                ' Walks back from the last column and removes trailing columns whose heading is
                ' empty. It stops at the first column with a heading, so blank columns further
                ' left are kept. This pass works on the shared m_curJoken, not on PI_Joken.
                For idx As Integer = m_curJoken.Hyoji_1.Count - 1 To 0 Step -1
                    ' In the one-row layout only row 1 is tested, and row 2 is cleared whenever a
                    ' column is removed.
                    If m_curJoken.LineCount = 1 Then
                        If m_curJoken.Hyoji_1(idx).JpnNm = "" Then
                            m_curJoken.Hyoji_1.RemoveAt(idx)
                            m_curJoken.Hyoji_2.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        ' In the two-row layout a column is removed only when both of its cells
                        ' are blank. For example, row-1 headings 伝票No, '', '' and row-2 headings
                        ' 処理区分, 金額, '' lose index 2, then stop at index 1 because 金額 is set.
                        If m_curJoken.Hyoji_1(idx).JpnNm = "" And m_curJoken.Hyoji_2(idx).JpnNm = "" Then
                            m_curJoken.Hyoji_1.RemoveAt(idx)
                            m_curJoken.Hyoji_2.RemoveAt(idx)
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If

            'SQL生成
            'SELECT
            sbSql.AppendLine("SELECT ")
            '   ヘッダー
            Const DNO As String = "H_DATA_NO"
            ' The header voucher number is selected twice, and the H_DATA_NO alias is what the
            ' final ORDER BY uses.
            sbSql.AppendLine(" NH.DATA_NO AS " & DNO & ", ")                                                       '伝票内部連番
            sbSql.AppendLine(" NH.DATA_NO, NH.DEN_NO, NH.DEN_YMD, ")                                               '伝票No　伝票日付
            sbSql.AppendLine(" NH.TAN_CD, ")               '担当者ｺｰﾄﾞ
            ' For header code 714 the warehouse comes from the detail line: a 711 detail supplies
            ' the incoming warehouse, and the other side becomes a single space. Any other header
            ' uses its own warehouse codes.
            sbSql.AppendLine(" CASE NH.DENKU_CD WHEN '714' THEN  ")
            sbSql.AppendLine("  (CASE NB.DENKU_CD WHEN '711' THEN NB.SOUKO_CD ELSE ' ' END) ")
            sbSql.AppendLine(" ELSE   ")
            sbSql.AppendLine(" NH.NYUSOUKO_CD END AS NYUSOUKO_CD, ")                                               '入庫倉庫
            sbSql.AppendLine(" ")
            ' The outgoing side follows the same 714 rule with a 712 detail. For example, a 714
            ' header with a 712 detail in warehouse W gives NYUSOUKO_CD ' ' and SYUSOUKO_CD W.
            sbSql.AppendLine(" CASE NH.DENKU_CD WHEN '714' THEN  ")
            sbSql.AppendLine("  (CASE NB.DENKU_CD WHEN '712' THEN NB.SOUKO_CD ELSE ' ' END) ")
            sbSql.AppendLine(" ELSE   ")
            sbSql.AppendLine(" NH.SYUSOUKO_CD END AS SYUSOUKO_CD, ")                                               '出庫倉庫

            ' The warehouse names follow the same rule. SO_MEI looks up the detail warehouse, and
            ' SO_NYU or SO_SYU looks up the header warehouses. A missing master row gives a single
            ' space.
            sbSql.AppendLine(" CASE NH.DENKU_CD WHEN '714' THEN  ")
            sbSql.AppendLine("  (CASE NB.DENKU_CD WHEN '711' THEN ISNULL(SO_MEI.SOUKO_RM, ' ') ELSE ' ' END) ")
            sbSql.AppendLine(" ELSE   ")
            sbSql.AppendLine(" ISNULL(SO_NYU.SOUKO_RM, ' ') END AS SOUKO_RM_NYU, ")                                               '入庫倉庫
            sbSql.AppendLine("  CASE NH.DENKU_CD WHEN '714' THEN  ")
            sbSql.AppendLine("  (CASE NB.DENKU_CD WHEN '712' THEN ISNULL(SO_MEI.SOUKO_RM, ' ') ELSE ' ' END) ")
            sbSql.AppendLine(" ELSE   ")
            sbSql.AppendLine(" ISNULL(SO_SYU.SOUKO_RM, ' ') END AS SOUKO_RM_SYU, ")                                               '出庫
            ' The process code is the header code, exposed under a separate name so the sort and
            ' output columns can refer to it.
            sbSql.AppendLine(" NH.DENKU_CD AS SYORI_KBN_CD, ")                                                                    '処理区分ｺｰﾄﾞ
            ' The display name for the header code. Codes outside 710 to 714 give an empty string.
            sbSql.AppendLine(" CASE NH.DENKU_CD WHEN '710' THEN '倉庫間移動' WHEN '711' THEN '入庫処理' WHEN '712' THEN '出庫処理' WHEN '714' THEN '在庫振替' WHEN '713' THEN '棚卸処理' ELSE '' END AS SYORI_KBN_NM, ")                                                                    '処理区分名
            sbSql.AppendLine(" NH.DENKU_CD, ")              '伝区
            sbSql.AppendLine(" DN.DENKU_RM, ")
            sbSql.AppendLine(" NH.TEKI_NM1, NH.TEKI_NM2, ")                                                        '摘要(自己)

            '   明細
            sbSql.AppendLine(" NB.MEI_SEQ, NB.LINE_NO, ")                                                          '明細内部連番　行No
            sbSql.AppendLine(" NB.HIN_CD, NB.HIN_NM1, NB.KIKAKU, ")                 '商品ｺｰﾄﾞ 品名(自己) 型番・規格
            sbSql.AppendLine(" NB.TANI_JUR, ")                                                                     '単位重量

            sbSql.AppendLine(" NB.SUNPOU_1, NB.SUNPOU_2, NB.SUNPOU_3, NB.SUNPOU_4, ")                              '寸法１～４
            sbSql.AppendLine(" NB.LOT_NO, NB.LOT_RENBAN, ")                                                        'LotNo　LotVhNO
            sbSql.AppendLine(" CASE NB.DENKU_CD WHEN '790' THEN '' ELSE ")
            ' The weight unit is blank for detail code 790 or product code ZEIKIN, and Kg
            ' otherwise.
            sbSql.AppendLine(" CASE NB.HIN_CD  WHEN 'ZEIKIN' THEN '' ELSE  'Kg' END END JUR_TANI_NM,")                                   '重量単位
            sbSql.AppendLine(" NB.SUR_TANI_NM, NB.HIN_SYU_CD, ")                                                   '数量単位　　商品種別

            ' The unit-price class is blanked for product ZEIKIN only.
            sbSql.AppendLine(" CASE NB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE NB.G_TANKA_KBN END G_TANKA_KBN, ")                                                   '単区
            sbSql.AppendLine(" NB.TANKA, NB.ZEIOFF, NB.ZEI, NB.KIN, ")              '単価　　外税表示　　消費税額　　金額
            sbSql.AppendLine(" NB.BIKOU, NB.MILL_NO, ")                             '備考　ミルシートNo　　　
            sbSql.AppendLine(" NB.JYU_NO AS MEI_JYU_NO, ")                                                         '受注No
            sbSql.AppendLine(" (CASE NB.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK, ")                      'チェックマーク
            ' CONVERT style 111 turns the update time into yyyy/mm/dd text, without the time.
            sbSql.AppendLine(" CONVERT(VARCHAR,NB.CHG_YMD,111) AS CHG_YMD, ")
            ' Incoming quantity, count and weight take the detail value for codes 710 and 711, and
            ' 0 otherwise.
            sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '710' THEN NB.SUR WHEN '711' THEN NB.SUR ELSE 0 END) AS SUR_NYU, ")
            sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '710' THEN NB.INSU WHEN '711' THEN NB.INSU ELSE 0 END) AS INSU_NYU, ")
            sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '710' THEN NB.JUR WHEN '711' THEN NB.JUR ELSE 0 END) AS JUR_NYU, ")                          '入庫
            ' Outgoing values take the detail value for every code except 711. A 710 line
            ' therefore counts on both sides: INSU 5 gives INSU_NYU 5 and INSU_SYU 5. A 711 line
            ' gives 5 and 0, and a 712 line gives 0 and 5.
            sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '711' THEN 0 ELSE NB.SUR END) AS SUR_SYU, ")
            sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '711' THEN 0 ELSE NB.INSU END) AS INSU_SYU, ")                          ''出庫
            sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '711' THEN 0 ELSE NB.JUR END) AS JUR_SYU, ")
            ' TARGET_KIN here is the plain detail amount, whereas MakeGoukeiSQL splits amounts
            ' into incoming and outgoing.
            sbSql.AppendLine(" NB.KIN AS TARGET_KIN, ")                         ''金額
            sbSql.AppendLine(" (CASE WHEN NB.JYU_NO <> '' THEN NB.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")                    '受注NO-LineNo

            '   名称マスタ、ヘッダー外
            sbSql.AppendLine(" ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM,")          'JIの略名
            ' Each master name falls back to a single space when the LEFT JOIN finds nothing.
            sbSql.AppendLine(" ISNULL(TN.TAN_RM, ' ') AS TAN_RM,")                'TANの略名
            sbSql.AppendLine(" ISNULL(HN.HIN_KM, ' ') AS HIN_KM,")                'HINのカナ名
            sbSql.AppendLine(" ISNULL(HN.HIN_RM, ' ') AS HIN_RM,")                'HINの略名
            sbSql.AppendLine(" ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM, ")      '商品種別摘要
            ' The specific gravity comes from the KS master, reached through the product master's
            ' KOUSYU_CD.
            sbSql.AppendLine(" KS.HIJYU, ")                                       '比重
            ' LOT_FL 0 gives 通常商品. Any other value, including NULL when no product master matches,
            ' gives LOT商品.
            sbSql.AppendLine(" (CASE WHEN HN.LOT_FL=0 THEN '通常商品' ELSE 'LOT商品' END ) AS LOT_FL, ")                                     'LOT区分
            ' The product master's fourth dimension is shown as the standard length.
            sbSql.AppendLine(" HN.SUNPOU_4 AS TEIJYAKU, ")                        '定尺
            ' Product classification codes 1 to 6 and their names, taken from HN and HNB1 to HNB6,
            ' with a space when missing.
            sbSql.AppendLine(" ISNULL(HN.HIN_BNR_CD1, ' ') AS HIN_BNR_CD1, ")
            sbSql.AppendLine(" ISNULL(HNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1 ")
            sbSql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD2, ' ') AS HIN_BNR_CD2 ")
            sbSql.AppendLine(" ,ISNULL(HNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2 ")
            sbSql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD3, ' ') AS HIN_BNR_CD3 ")
            sbSql.AppendLine(" ,ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3 ")
            sbSql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD3, ' ') AS HIN_BNR_CD3 ")
            sbSql.AppendLine(" ,ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3 ")
            sbSql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD4, ' ') AS HIN_BNR_CD4 ")
            sbSql.AppendLine(" ,ISNULL(HNB4.HIN_BNR_NM, ' ') AS HIN_BNR_NM4 ")
            sbSql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD5, ' ') AS HIN_BNR_CD5 ")
            sbSql.AppendLine(" ,ISNULL(HNB5.HIN_BNR_NM, ' ') AS HIN_BNR_NM5 ")
            sbSql.AppendLine(" ,ISNULL(HN.HIN_BNR_CD6, ' ') AS HIN_BNR_CD6 ")
            sbSql.AppendLine(" ,ISNULL(HNB6.HIN_BNR_NM, ' ') AS HIN_BNR_NM6 ")

            'From
            sbSql.AppendLine("FROM ")
            ' The FROM and WHERE parts come from the shared builders, so detail and summary
            ' queries filter the same rows. MakeJokenSQL's text ends in AND or is empty, and the
            ' company condition appended next completes the WHERE clause in both cases.
            sbSql.Append(MakeJoinTblSQL(PI_Joken))

            'Where
            'データテーブル準備SQLのWhere条件過多
            sbSql.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            'データテーブル準備SQLのWhere条件過多
            '固有の条件

            sbSql.AppendLine(" NH.KAISYA_CD = '" & gstrKaiCd & "' ")

            'Order By
            sbSql.Append("ORDER BY ")
            ' Key(0) is not used; the sort keys are Key(1) to Key(3). A comma is written before
            ' every key except the first one written.
            For i As Integer = 1 To 3
                ' A blank level clears its column names on m_curJoken and adds nothing to ORDER
                ' BY. The key text is read from m_curJoken, while the column names for each
                ' matched level are written into PI_Joken.
                If m_curJoken.Key(i) = "" Then
                    m_curJoken.ColNm_Key(i) = ""
                    m_curJoken.ColNm_KeyRm(i) = ""
                    Continue For
                End If
                ' The EndsWith test decides whether a separator is needed. Key(1) 商品 with Key(2)
                ' 入出庫日 gives ORDER BY NB.HIN_CD ASC , NH.DEN_YMD ASC , H_DATA_NO ASC, LINE_NO ASC.
                If Not sbSql.ToString.EndsWith("ORDER BY ") Then
                    sbSql.Append(", ")
                End If
                ' The Case labels must match the items SetSortCombo offers, since Key holds the
                ' chosen item text.
                Select Case m_curJoken.Key(i)
                    Case "出庫倉庫"
                        sbSql.Append("SYUSOUKO_CD ASC ")
                        ' The output reads each level's code and name from these result columns.
                        ' For a warehouse level they are the computed columns that apply the 714
                        ' rule.
                        PI_Joken.ColNm_Key(i) = "SYUSOUKO_CD"
                        PI_Joken.ColNm_KeyRm(i) = "SOUKO_RM_SYU"
                    Case "入庫倉庫"
                        sbSql.Append("NYUSOUKO_CD ASC ")
                        PI_Joken.ColNm_Key(i) = "NYUSOUKO_CD"
                        PI_Joken.ColNm_KeyRm(i) = "SOUKO_RM_NYU"
                    Case "商品"
                        sbSql.Append("NB.HIN_CD ASC ")
                        PI_Joken.ColNm_Key(i) = "HIN_CD"
                        PI_Joken.ColNm_KeyRm(i) = "HIN_RM"
                    Case "入出庫日"
                        sbSql.Append("NH.DEN_YMD ASC ")
                        PI_Joken.ColNm_Key(i) = "DEN_YMD"
                        ' The date level has no separate name column, so the name slot also points
                        ' at DEN_YMD.
                        PI_Joken.ColNm_KeyRm(i) = "DEN_YMD"
                        ' Marks this level as a date so its code column can be handled as a date.
                        PI_Joken.ColNm_KeyIsDate(i) = True
                    Case "伝票No"
                        sbSql.Append("NH.DEN_NO ASC ")
                        PI_Joken.ColNm_Key(i) = "DEN_NO"
                        PI_Joken.ColNm_KeyRm(i) = "DEN_NO"
                    Case "処理区分"
                        sbSql.Append("SYORI_KBN_CD ASC ")
                        PI_Joken.ColNm_Key(i) = "SYORI_KBN_CD"
                        PI_Joken.ColNm_KeyRm(i) = "SYORI_KBN_NM"
                    Case "伝区"
                        sbSql.Append("DN.DENKU_RM ASC ")
                        PI_Joken.ColNm_Key(i) = "DENKU_RM"
                        PI_Joken.ColNm_KeyRm(i) = "DENKU_RM"
                    Case "商品カナ名"
                        sbSql.Append("HN.HIN_KM ASC ")
                        PI_Joken.ColNm_Key(i) = "HIN_KM"
                        PI_Joken.ColNm_KeyRm(i) = "HIN_KM"
                    ' Classification levels match either the fixed label or the configured title
                    ' in gstrHIN_BNR1, which is the text SetSortCombo lists.
                    Case "商品分類１", gstrHIN_BNR1
                        sbSql.Append("HN.HIN_BNR_CD1 ASC ")
                        PI_Joken.ColNm_Key(i) = "HIN_BNR_CD1"
                        PI_Joken.ColNm_KeyRm(i) = "HIN_BNR_NM1"
                    Case "商品分類２", gstrHIN_BNR2
                        sbSql.Append("HN.HIN_BNR_CD2 ASC ")
                        PI_Joken.ColNm_Key(i) = "HIN_BNR_CD2"
                        PI_Joken.ColNm_KeyRm(i) = "HIN_BNR_NM2"
                    Case "商品分類３", gstrHIN_BNR3
                        sbSql.Append("HN.HIN_BNR_CD3 ASC ")
                        PI_Joken.ColNm_Key(i) = "HIN_BNR_CD3"
                        PI_Joken.ColNm_KeyRm(i) = "HIN_BNR_NM3"
                End Select
            Next
            '   固有の条件
            If Not sbSql.ToString.EndsWith("ORDER BY ") Then
                sbSql.Append(", ")
            End If
            sbSql.AppendLine("H_DATA_NO ASC, LINE_NO ASC ")

            ' ExecuteAdapter signals failure with a negative value. On success the result table is
            ' in PO_ds.
            If gcnnMain.ExecuteAdapter(sbSql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "入出庫データの読み込みに失敗しました"
                Exit Try
            End If

            ' Reached only after a successful query, because each failure leaves through Exit Try
            ' first.
            GetData = 0

        Catch ex As Exception
            ' The error text adds the type and name of the method on stack frame 0, which is this
            ' method, so the message shows where it failed.
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                         st.GetFrame(0).GetMethod.Name
        Finally
        End Try
    End Function

    ''' <summary>
    ''' 検索条件文字列生成
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken) As String
        ' Every condition below ends in 'AND ', so the result is either empty or ends in AND, and
        ' the caller must add one more condition after it. Text values go through SqlStr before
        ' being quoted, and numeric values go through SqlNum.
        Dim sbSql As New System.Text.StringBuilder

        ' Lines with detail code 790 are excluded unless Tekiyou is True.
        If PI_Joken.Tekiyou = False Then
            sbSql.AppendLine("NB.DENKU_CD <> '790' AND ")
        End If

        '伝票日付
        If PI_Joken.DenYmdFr <> "" Then
            ' Voucher dates are compared as text, in whatever form the criteria hold them.
            sbSql.AppendLine("NH.DEN_YMD >= '" & SqlStr(PI_Joken.DenYmdFr) & "' AND ")
        End If
        If PI_Joken.DenYmdTo <> "" Then
            sbSql.AppendLine("NH.DEN_YMD <= '" & SqlStr(PI_Joken.DenYmdTo) & "' AND ")
        End If
        '登録日付
        If PI_Joken.ChgYmdFr <> "" Then
            ' Com06_DayFmt formats the date, and the time suffixes cover the whole day. A range
            ' with the same day at both ends still matches every record registered at any time on
            ' that day.
            sbSql.AppendLine("NH.CHG_YMD >= '" & SqlStr(Com06.Com06_DayFmt(PI_Joken.ChgYmdFr)) & " 00:00:00' AND ")
        End If
        If PI_Joken.ChgYmdTo <> "" Then
            sbSql.AppendLine("NH.CHG_YMD <= '" & SqlStr(Com06.Com06_DayFmt(PI_Joken.ChgYmdTo)) & " 23:59:59' AND ")
        End If

        '伝票No
        If PI_Joken.DenNoFr <> "" Then
            ' The voucher number range can be used with either end alone. Each bound is compared
            ' as quoted text.
            sbSql.AppendLine("NH.DEN_NO >= '" & SqlStr(PI_Joken.DenNoFr) & "' AND ")
        End If
        If PI_Joken.DenNoTo <> "" Then
            sbSql.AppendLine("NH.DEN_NO <= '" & SqlStr(PI_Joken.DenNoTo) & "' AND ")
        End If
        '処理区分
        If Trim(PI_Joken.SyoriKbn) <> "" Then
            ' SyoriKbn and the order numbers are tested after Trim, but the untrimmed text is what
            ' goes into the SQL.
            sbSql.AppendLine("NH.DENKU_CD = '" & SqlStr(PI_Joken.SyoriKbn) & "' AND ")
        End If
        '出庫倉庫
        If PI_Joken.SyuSoukoCd <> "" Then
            ' SEARCH_SOUKO is the derived table that MakeJoinTblSQL adds when a warehouse code is
            ' set. It matches 714 transfers by their detail warehouse as well as ordinary headers
            ' by their own codes.
            sbSql.AppendLine("SEARCH_SOUKO.SYUSOUKO_CD = '" & SqlStr(PI_Joken.SyuSoukoCd) & "' AND ")
        End If
        '入庫倉庫
        If PI_Joken.NyuSoukoCd <> "" Then
            sbSql.AppendLine("SEARCH_SOUKO.NYUSOUKO_CD = '" & SqlStr(PI_Joken.NyuSoukoCd) & "' AND ")
        End If
        '事業所
        If PI_Joken.JigyouCd <> "" Then
            ' Office, department and staff are exact matches on header fields.
            sbSql.AppendLine("NH.JIGYOU_CD = '" & SqlStr(PI_Joken.JigyouCd) & "' AND ")
        End If
        '部課
        If PI_Joken.BukaCd <> "" Then
            sbSql.AppendLine("NH.BUKA_CD = '" & SqlStr(PI_Joken.BukaCd) & "' AND ")
        End If
        '担当者
        If PI_Joken.TanCd <> "" Then
            sbSql.AppendLine("NH.TAN_CD = '" & SqlStr(PI_Joken.TanCd) & "' AND ")
        End If
        '受注No
        If Trim(PI_Joken.JyuNoFr) <> "" Then
            ' This order-number range filters the header's JYU_NO. MeiJyuNoFr and MeiJyuNoTo
            ' further down filter the detail's JYU_NO.
            sbSql.AppendLine("NH.JYU_NO >= '" & SqlStr(PI_Joken.JyuNoFr) & "' AND ")
        End If
        If Trim(PI_Joken.JyuNoTo) <> "" Then
            sbSql.AppendLine("NH.JYU_NO <= '" & SqlStr(PI_Joken.JyuNoTo) & "' AND ")
        End If

        '摘要
        If PI_Joken.Tekiyou_Like <> "" Then
            ' The text may appear in either header summary field. The N prefix makes the pattern a
            ' Unicode literal.
            sbSql.AppendLine("(NH.TEKI_NM1 LIKE N'%" & SqlStr(PI_Joken.Tekiyou_Like) & "%' OR NH.TEKI_NM2 LIKE N'%" & SqlStr(PI_Joken.Tekiyou_Like) & "%') AND ")
        End If
        '入力者
        If PI_Joken.InpmanCd <> "" Then
            sbSql.AppendLine("NH.INPMAN = '" & SqlStr(PI_Joken.InpmanCd) & "' AND ")
        End If
        '伝区
        If Trim(PI_Joken.DenkuCd) <> "" Then
            ' 711 gives (NB.DENKU_CD = '711' OR NH.DENKU_CD = '710'), and 712 does the same with
            ' 712, so 710 movements appear under both filters. 713 matches the detail code alone,
            ' and any other value adds no condition.
            If Trim(PI_Joken.DenkuCd) = "711" Then
                sbSql.AppendLine("(NB.DENKU_CD = '" & SqlStr(PI_Joken.DenkuCd) & "' OR ")
                sbSql.AppendLine(" NH.DENKU_CD = '710') AND ")
            ElseIf Trim(PI_Joken.DenkuCd) = "712" Then
                sbSql.AppendLine("(NB.DENKU_CD = '" & SqlStr(PI_Joken.DenkuCd) & "' OR ")
                sbSql.AppendLine(" NH.DENKU_CD = '710') AND ")
            ElseIf Trim(PI_Joken.DenkuCd) = "713" Then
                ' 713 has no header-code alternative.
                sbSql.AppendLine("NB.DENKU_CD = '" & SqlStr(PI_Joken.DenkuCd) & "' AND ")
            End If
        End If
        '商品
        If PI_Joken.HinCdFr <> "" Then
            ' The product code range compares detail codes as text.
            sbSql.AppendLine("NB.HIN_CD >= '" & SqlStr(PI_Joken.HinCdFr) & "' AND ")
        End If
        If PI_Joken.HinCdTo <> "" Then
            sbSql.AppendLine("NB.HIN_CD <= '" & SqlStr(PI_Joken.HinCdTo) & "' AND ")
        End If
        '品名
        If PI_Joken.Hinmei_Like <> "" Then
            ' 品名 and 型番・規格 are partial matches in Unicode.
            sbSql.AppendLine("(NB.HIN_NM1 LIKE N'%" & SqlStr(PI_Joken.Hinmei_Like) & "%') AND ")
        End If
        '型番・規格
        If PI_Joken.HinNm2_Like <> "" Then
            sbSql.AppendLine("(NB.KIKAKU LIKE N'%" & SqlStr(PI_Joken.HinNm2_Like) & "%') AND ")
        End If
        '寸法
        If PI_Joken.SunPou1 <> "" Then
            ' Each dimension criterion is an upper bound only; there is no lower end.
            sbSql.AppendLine("NB.SUNPOU_1 <= '" & SqlStr(PI_Joken.SunPou1) & "' AND ")
        End If
        If PI_Joken.SunPou2 <> "" Then
            sbSql.AppendLine("NB.SUNPOU_2 <= '" & SqlStr(PI_Joken.SunPou2) & "' AND ")
        End If
        If PI_Joken.SunPou3 <> "" Then
            sbSql.AppendLine("NB.SUNPOU_3 <= '" & SqlStr(PI_Joken.SunPou3) & "' AND ")
        End If
        If PI_Joken.Sunpou4 <> "" Then
            sbSql.AppendLine("NB.SUNPOU_4 <= '" & SqlStr(PI_Joken.Sunpou4) & "' AND ")
        End If
        'LOTNo
        If PI_Joken.LotNo <> "" Then
            ' The LOT number and LOT sequence are also applied as upper bounds.
            sbSql.AppendLine("NB.LOT_NO <= '" & SqlStr(PI_Joken.LotNo) & "' AND ")
        End If
        'LOT連番
        If PI_Joken.LotRenban <> "" Then
            sbSql.AppendLine("NB.LOT_RENBAN <= '" & SqlStr(PI_Joken.LotRenban) & "' AND ")
        End If

        '員数
        If PI_Joken.InsuFr <> "" Then
            ' SqlNum example: '1,000' becomes 1000, while 'abc' becomes NULL. A comparison with
            ' NULL is never true, so such a bound leaves no rows.
            sbSql.AppendLine("NB.INSU >= " & SqlNum(PI_Joken.InsuFr) & " AND ")
        End If
        If PI_Joken.InsuTo <> "" Then
            sbSql.AppendLine("NB.INSU <= " & SqlNum(PI_Joken.InsuTo) & " AND ")
        End If
        '重量
        If PI_Joken.JurFr <> "" Then
            ' Weight, unit price and amount ranges work the same way as the count range.
            sbSql.AppendLine("NB.JUR >= " & SqlNum(PI_Joken.JurFr) & " AND ")
        End If
        If PI_Joken.JurTo <> "" Then
            sbSql.AppendLine("NB.JUR <= " & SqlNum(PI_Joken.JurTo) & " AND ")
        End If
        '           単価
        If PI_Joken.TankaFr <> "" Then
            sbSql.AppendLine("NB.TANKA >= " & SqlNum(PI_Joken.TankaFr) & " AND ")
        End If
        If PI_Joken.TankaTo <> "" Then
            sbSql.AppendLine("NB.TANKA <= " & SqlNum(PI_Joken.TankaTo) & " AND ")
        End If
        '           金額
        If PI_Joken.KinFr <> "" Then
            sbSql.AppendLine("NB.KIN >= " & SqlNum(PI_Joken.KinFr) & " AND ")
        End If
        If PI_Joken.KinTo <> "" Then
            sbSql.AppendLine("NB.KIN <= " & SqlNum(PI_Joken.KinTo) & " AND ")
        End If
        '明細受注No
        If Trim(PI_Joken.MeiJyuNoFr) <> "" Then
            ' Detail order-number range on NB.JYU_NO, tested after Trim like the header range.
            sbSql.AppendLine("NB.JYU_NO >= '" & SqlStr(PI_Joken.MeiJyuNoFr) & "' AND ")
        End If
        If Trim(PI_Joken.MeiJyuNoTo) <> "" Then
            sbSql.AppendLine("NB.JYU_NO <= '" & SqlStr(PI_Joken.MeiJyuNoTo) & "' AND ")
        End If
        '備考
        If PI_Joken.Bikou_Like <> "" Then
            ' Remarks are matched in Unicode anywhere in the text.
            sbSql.AppendLine("NB.BIKOU LIKE N'%" & SqlStr(PI_Joken.Bikou_Like) & "%' AND ")
        End If
        'ﾐﾙｼｰﾄNo
        If PI_Joken.MillNo_Like <> "" Then
            ' The mill sheet number is a partial match.
            sbSql.AppendLine("NB.MILL_NO LIKE '%" & SqlStr(PI_Joken.MillNo_Like) & "%' AND ")
        End If
        'マーク
        If PI_Joken.Mark <> "" Then
            ' The mark filter is a numeric equality on CHECK_MK.
            sbSql.AppendLine("NB.CHECK_MK = " & SqlNum(PI_Joken.Mark) & " AND ")
        End If

        If PI_Joken.HinKbn1 <> "" Then
            ' Product-master fields come from HN, a LEFT JOIN, so a detail row with no product
            ' master fails any of these tests.
            sbSql.AppendLine("HN.HIN_KBN1 = '" & SqlStr(PI_Joken.HinKbn1) & "' AND ")
        End If

        If PI_Joken.HinKbn2 <> "" Then
            sbSql.AppendLine("HN.HIN_KBN2 = '" & SqlStr(PI_Joken.HinKbn2) & "' AND ")
        End If

        If PI_Joken.HinKbn3 <> "" Then
            sbSql.AppendLine("HN.HIN_KBN3 = '" & SqlStr(PI_Joken.HinKbn3) & "' AND ")
        End If

        If PI_Joken.HinKbn4 <> "" Then
            sbSql.AppendLine("HN.HIN_KBN4 = '" & SqlStr(PI_Joken.HinKbn4) & "' AND ")
        End If

        If PI_Joken.HinKbn5 <> "" Then
            sbSql.AppendLine("HN.HIN_KBN5 = '" & SqlStr(PI_Joken.HinKbn5) & "' AND ")
        End If

        '商品分類コード

        If PI_Joken.HinBnrCd1 <> "" Then
            ' Classification codes 1 to 6 must match the product master exactly.
            sbSql.AppendLine("HN.HIN_BNR_CD1 = '" & SqlStr(PI_Joken.HinBnrCd1) & "' AND ")
        End If

        If PI_Joken.HinBnrCd2 <> "" Then
            sbSql.AppendLine("HN.HIN_BNR_CD2 = '" & SqlStr(PI_Joken.HinBnrCd2) & "' AND ")
        End If

        If PI_Joken.HinBnrCd3 <> "" Then
            sbSql.AppendLine("HN.HIN_BNR_CD3 = '" & SqlStr(PI_Joken.HinBnrCd3) & "' AND ")
        End If

        If PI_Joken.HinBnrCd4 <> "" Then
            sbSql.AppendLine("HN.HIN_BNR_CD4 = '" & SqlStr(PI_Joken.HinBnrCd4) & "' AND ")
        End If

        If PI_Joken.HinBnrCd5 <> "" Then
            sbSql.AppendLine("HN.HIN_BNR_CD5 = '" & SqlStr(PI_Joken.HinBnrCd5) & "' AND ")
        End If

        If PI_Joken.HinBnrCd6 <> "" Then
            sbSql.AppendLine("HN.HIN_BNR_CD6 = '" & SqlStr(PI_Joken.HinBnrCd6) & "' AND ")
        End If

        If PI_Joken.HinSyuCd <> "" Then
            ' The product type is compared on the detail row, not on the master.
            sbSql.AppendLine("NB.HIN_SYU_CD = '" & SqlStr(PI_Joken.HinSyuCd) & "' AND ")
        End If

        If PI_Joken.HiJyu <> "" Then
            ' Specific gravity, standard length and LOT flag are applied as upper bounds.
            sbSql.AppendLine("KS.HIJYU <= '" & SqlStr(PI_Joken.HiJyu) & "' AND ")
        End If

        If PI_Joken.Teijyaku <> "" Then
            sbSql.AppendLine("HN.SUNPOU_4 <= '" & SqlStr(PI_Joken.Teijyaku) & "' AND ")
        End If

        If PI_Joken.LotKubun <> "" Then
            sbSql.AppendLine("HN.LOT_FL <= '" & SqlStr(PI_Joken.LotKubun) & "' AND ")
        End If

        ' The text can be empty when no criterion is set; the caller's company condition then
        ' forms the whole WHERE clause.
        MakeJokenSQL = sbSql.ToString
    End Function

    ''' <summary>
    ''' FROM～LEFT JOINのSQL文生成
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String
        ' Builds everything after FROM. The caller writes 'FROM ' before it and WHERE after it.
        ' Every alias the shared SELECT and WHERE parts use is defined here, including
        ' SEARCH_SOUKO when it is needed.
        Dim sbSql As New System.Text.StringBuilder

        ' The header is the driving table.
        sbSql.AppendLine("D41_NYUSYU_HD AS NH ")
        ' The join on voucher number and company gives one result row per detail line of each
        ' header.
        sbSql.AppendLine("INNER JOIN D42_NYUSYU_BD AS NB ON " & _
                         " NB.DATA_NO = NH.DATA_NO AND NB.KAISYA_CD = NH.KAISYA_CD ")
        ' SO_MEI looks up the detail warehouse, which the 714 rule uses.
        sbSql.AppendLine(" LEFT JOIN M50_SOUKO AS SO_MEI ON " & _
                         " SO_MEI.SOUKO_CD = NB.SOUKO_CD AND SO_MEI.KAISYA_CD = NB.KAISYA_CD ")
        ' SO_SYU and SO_NYU look up the header's outgoing and incoming warehouses.
        sbSql.AppendLine(" LEFT JOIN M50_SOUKO AS SO_SYU ON " & _
                         " SO_SYU.SOUKO_CD = NH.SYUSOUKO_CD AND SO_SYU.KAISYA_CD = NH.KAISYA_CD ")
        sbSql.AppendLine("LEFT JOIN M50_SOUKO AS SO_NYU ON " & _
                         " SO_NYU.SOUKO_CD = NH.NYUSOUKO_CD AND SO_NYU.KAISYA_CD = NH.KAISYA_CD ")
        ' DN is an inner join, so a detail row is kept only when its code exists in C06_DENKU for
        ' the same company.
        sbSql.AppendLine("INNER JOIN C06_DENKU AS DN ON " & _
                         " DN.DENKU_CD = NB.DENKU_CD AND DN.KAISYA_CD = NB.KAISYA_CD ")
        ' JG is tied to the global company code rather than to a column of the row.
        sbSql.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = NH.JIGYOU_CD AND JG.KAISYA_CD = '" _
                         & gstrKaiCd & "' ")

        ' Staff, product type, product and material masters are optional, so a missing master
        ' leaves NULLs instead of dropping the row.
        sbSql.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = NH.TAN_CD AND TN.KAISYA_CD = NH.KAISYA_CD ")
        sbSql.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " & _
                         " HNS.HIN_SYU_CD = NB.HIN_SYU_CD AND HNS.KAISYA_CD = NB.KAISYA_CD ")
        sbSql.AppendLine("LEFT JOIN M52_HIN AS HN ON " & _
                         " HN.HIN_CD = NB.HIN_CD AND HN.KAISYA_CD = NB.KAISYA_CD ")
        ' KS is reached through the product master, so it is NULL whenever HN is.
        sbSql.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " & _
                         " KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")
        ' HNB1 to HNB6 each look up the classification name for one level, chosen by HIN_BNR_KBN
        ' '1' to '6'.
        sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " & _
                         " HNB1.HIN_BNR_KBN = '1' AND " & _
                         " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
        sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " & _
                         " HNB2.HIN_BNR_KBN = '2' AND " & _
                         " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
        sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " & _
                         " HNB3.HIN_BNR_KBN = '3' AND " & _
                         " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
        sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " & _
                         " HNB4.HIN_BNR_KBN = '4' AND " & _
                         " HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
        sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " & _
                         " HNB5.HIN_BNR_KBN = '5' AND " & _
                         " HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
        sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " & _
                         " HNB6.HIN_BNR_KBN = '6' AND " & _
                         " HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")

        ' JB is matched on JDATA_NO and JMEI_SEQ and supplies the line number used in
        ' JYU_NO_LINE_NO.
        sbSql.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = NB.JDATA_NO AND JB.JMEI_SEQ = NB.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")

        '出庫・入庫検索表(出庫倉庫or入庫倉庫がある場合)
        If Trim(PI_Joken.NyuSoukoCd) <> "" Or Trim(PI_Joken.SyuSoukoCd) <> "" Then
            ' Added only when either warehouse code is non-blank. MakeJokenSQL's warehouse
            ' conditions refer to this table.
            sbSql.AppendLine("LEFT JOIN  ")
            sbSql.AppendLine("( ")
            ' First branch: headers other than 714 keep their own warehouse codes, one row per
            ' detail line.
            sbSql.AppendLine("SELECT H.DATA_NO,B.MEI_SEQ,H.NYUSOUKO_CD,H.SYUSOUKO_CD  ")
            sbSql.AppendLine("FROM D41_NYUSYU_HD AS H ")
            sbSql.AppendLine("LEFT JOIN D42_NYUSYU_BD AS B ON  ")
            sbSql.AppendLine("B.DATA_NO = H.DATA_NO AND  ")
            sbSql.AppendLine("B.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' Both branches are limited to the criteria's voucher date range and to the company.
            sbSql.AppendLine("WHERE H.DENKU_CD<>'714' AND " & _
                             "H.DEN_YMD >='" & SqlStr(PI_Joken.DenYmdFr) & "' AND " & _
                             "H.DEN_YMD<='" & SqlStr(PI_Joken.DenYmdTo) & "' AND " & _
                             "H.KAISYA_CD='" & gstrKaiCd & "' ")
            ' UNION ALL keeps the rows of both branches together.
            sbSql.AppendLine("UNION ALL ")
            ' Second branch: for 714 headers, a 711 detail yields the incoming warehouse and a 712
            ' detail yields the outgoing one, with '' on the other side.
            sbSql.AppendLine("SELECT H.DATA_NO,B.MEI_SEQ, ")
            sbSql.AppendLine("CASE B.DENKU_CD WHEN '711' THEN SOUKO_CD ELSE '' END AS NYUSOUKO_CD, ")
            sbSql.AppendLine("CASE B.DENKU_CD WHEN '712' THEN SOUKO_CD ELSE '' END AS SYUSOUKO_CD ")
            sbSql.AppendLine("FROM D41_NYUSYU_HD AS H  ")
            sbSql.AppendLine("LEFT JOIN D42_NYUSYU_BD AS B ON  ")
            sbSql.AppendLine("B.DATA_NO = H.DATA_NO AND  ")
            sbSql.AppendLine("B.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' The filter mirrors the first branch but selects only 714 headers, so each header
            ' falls in exactly one branch.
            sbSql.AppendLine("WHERE H.DENKU_CD='714' AND " & _
                             "H.DEN_YMD >='" & SqlStr(PI_Joken.DenYmdFr) & "' AND " & _
                             "H.DEN_YMD<='" & SqlStr(PI_Joken.DenYmdTo) & "' AND " & _
                             "H.KAISYA_CD='" & gstrKaiCd & "' ")
            ' Joined back on voucher number and detail sequence, so each detail line finds its own
            ' warehouse pair.
            sbSql.AppendLine(") AS SEARCH_SOUKO ON ")
            sbSql.AppendLine("SEARCH_SOUKO.DATA_NO=NB.DATA_NO AND  ")
            sbSql.AppendLine("SEARCH_SOUKO.MEI_SEQ=NB.MEI_SEQ   ")
        End If

        ' The returned text ends with a line break, ready for the WHERE clause.
        Return sbSql.ToString

    End Function

    ''' <summary>
    ''' 集計データ作成
    ''' </summary>
    ''' <param name="PI_Joken">検索条件</param>
    ''' <param name="PO_ds">集計データ取得結果</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGokeiData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success. Otherwise it returns -255 with the reason in PO_ErrMsg, including
        ' a cancel or error from SetOtherValue.
        GetGokeiData = -255
        Try
            PO_ErrMsg = ""

            ' Runs the grouped query from MakeGoukeiSQL into PO_ds.
            If gcnnMain.ExecuteAdapter(MakeGoukeiSQL(PI_Joken), PO_ds, "") < 0 Then
                PO_ErrMsg = "入出庫データの読み込みに失敗しました"
                Exit Try
            End If

            ' Subtotal and grand-total rows are added only when the query returned rows, so an
            ' empty result stays empty.
            If PO_ds.Tables.Item(0).Rows.Count > 0 Then
                Dim dt As DataTable = PO_ds.Tables.Item(0)
                ' SetOtherValue edits the table in place and has already shown any message it set.
                If SetOtherValue(PI_Joken, dt, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            GetGokeiData = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                         st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 集計のみのSQL生成
    ''' </summary>
    ''' <param name="PI_Joken">検索条件</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String
        Dim sbSql As New System.Text.StringBuilder
        Dim key As String
        Dim keyCd As String
        Dim keyNm As String

        ' The outer query sums the six measures for each distinct key combination. KEY_KEI_FL 0
        ' marks these as data rows, against 1 for the subtotal rows SetOtherValue inserts.
        sbSql.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        sbSql.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        sbSql.AppendLine(" SUM(A.INSU_NYU) AS INSU_NYU, SUM(A.JUR_NYU) AS JUR_NYU,  SUM(A.TARGET_KIN_NYU) AS TARGET_KIN_NYU, ")
        sbSql.AppendLine(" SUM(A.INSU_SYU) AS INSU_SYU, SUM(A.JUR_SYU) AS JUR_SYU,  SUM(A.TARGET_KIN_SYU) AS TARGET_KIN_SYU ")
        sbSql.AppendLine("FROM ")
        ' The inner query produces one row per detail line, carrying its three key values and six
        ' measures.
        sbSql.AppendLine("(SELECT ")

        ' A level that is empty or unknown yields '' for both code and name, so it adds nothing to
        ' the grouping.
        For i As Integer = 1 To 3
            keyCd = ""
            keyNm = ""
            key = ""

            ' Key(i) is the item text chosen in the sort combo for that level.
            key = PI_Joken.Key(i)

            Select Case key
                Case ""
                    ' An unused key must not match a class title that is set to empty.
                Case "出庫倉庫"
                    ' Outgoing warehouse under the 714 rule. A 714 header with a detail other than
                    ' 712 gets NULL from the inner CASE, and ISNULL turns that into a single
                    ' space.
                    keyCd = "ISNULL(CASE NH.DENKU_CD WHEN '714' THEN CASE NB.DENKU_CD WHEN '712' THEN NB.SOUKO_CD END ELSE NH.SYUSOUKO_CD END,' ')"
                    keyNm = "ISNULL(CASE NH.DENKU_CD WHEN '714' THEN CASE NB.DENKU_CD WHEN '712' THEN IsNull(SO_MEI.SOUKO_RM, ' ') END ELSE IsNull(SO_SYU.SOUKO_RM, ' ') END,' ')"
                Case "入庫倉庫"
                    ' Incoming warehouse under the same rule, taken from a 711 detail.
                    keyCd = "ISNULL(CASE NH.DENKU_CD WHEN '714' THEN CASE NB.DENKU_CD WHEN '711' THEN NB.SOUKO_CD END ELSE NH.NYUSOUKO_CD END,' ')"
                    keyNm = "ISNULL(CASE NH.DENKU_CD WHEN '714' THEN CASE NB.DENKU_CD WHEN '711' THEN IsNull(SO_MEI.SOUKO_RM, ' ') END ELSE IsNull(SO_NYU.SOUKO_RM, ' ') END,' ')"
                Case "商品"
                    ' Product levels group on the product code and show the master's short name.
                    keyCd = "NB.HIN_CD"
                    keyNm = "IsNull(HN.HIN_RM, '')"
                Case "入出庫日"
                    ' The voucher date is grouped raw. SetOtherValue reformats it for display
                    ' after the query.
                    keyCd = "NH.DEN_YMD"
                    keyNm = ""
                Case "伝票No"
                    ' The voucher number is right-aligned in nine characters so text order follows
                    ' numeric order: 123 becomes six spaces and 123, and it sorts before 1000.
                    keyCd = "RIGHT('         ' + CAST(NH.DEN_NO AS varchar), 9)"
                    keyNm = ""
                Case "処理区分"
                    keyCd = "NH.DENKU_CD"
                    ' The process code is grouped, and its display name is derived from the same
                    ' code.
                    keyNm = "(CASE NH.DENKU_CD WHEN '710' THEN '倉庫間移動' WHEN '711' THEN '入庫処理' WHEN '712' THEN '出庫処理' WHEN '714' THEN '在庫振替' WHEN '713' THEN '棚卸処理' ELSE '' END)"
                Case "伝区"
                    ' Some levels have a code only; their name is written as ''.
                    keyCd = "DN.DENKU_RM"
                    keyNm = ""
                Case "商品カナ名"
                    ' The kana name is used as the group code, with a space when missing.
                    keyCd = "IsNull(HN.HIN_KM, ' ')"
                    keyNm = ""
                Case "商品分類１", gstrHIN_BNR1
                    keyCd = "IsNull(HN.HIN_BNR_CD1, ' ')"
                    keyNm = "IsNull(HNB1.HIN_BNR_NM, ' ')"
                Case "商品分類２", gstrHIN_BNR2
                    keyCd = "IsNull(HN.HIN_BNR_CD2, ' ')"
                    keyNm = "IsNull(HNB2.HIN_BNR_NM, ' ')"
                Case "商品分類３", gstrHIN_BNR3
                    keyCd = "IsNull(HN.HIN_BNR_CD3, ' ')"
                    keyNm = "IsNull(HNB3.HIN_BNR_NM, ' ')"
                ' An item not listed here counts as an unused level.
                Case Else
                    keyCd = ""
                    keyNm = ""
            End Select

            ' The code and name columns are always written, so the outer query can group on all
            ' six key columns whatever is chosen.
            If keyCd = "" Then
                sbSql.AppendLine(" '' AS KEY" & i & "_CD, ")
            Else
                sbSql.AppendLine(" " & keyCd & " AS KEY" & i & "_CD, ")
            End If
            If keyNm = "" Then
                sbSql.AppendLine(" '' AS KEY" & i & "_NM, ")
            Else
                sbSql.AppendLine(" " & keyNm & " AS KEY" & i & "_NM, ")
            End If

        Next
        ' Amounts are split the same way as counts and weights: 710 and 711 go to incoming, and
        ' every code except 711 goes to outgoing.
        sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '710' THEN NB.INSU WHEN '711' THEN NB.INSU ELSE 0 END) AS INSU_NYU, ")
        sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '710' THEN NB.JUR WHEN '711' THEN NB.JUR ELSE 0 END) AS JUR_NYU, ")
        sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '710' THEN NB.KIN WHEN '711' THEN NB.KIN ELSE 0 END) AS TARGET_KIN_NYU, ")                          '入庫
        sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '711' THEN 0 ELSE NB.INSU END) AS INSU_SYU, ")
        sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '711' THEN 0 ELSE NB.JUR END) AS JUR_SYU, ")                          ''出庫
        sbSql.AppendLine(" (CASE NB.DENKU_CD WHEN '711' THEN 0 ELSE NB.KIN END) AS TARGET_KIN_SYU ")                          ''金額

        'From
        sbSql.AppendLine("FROM ")
        ' The shared FROM and WHERE parts keep the summary consistent with the detail query.
        sbSql.Append(MakeJoinTblSQL(PI_Joken))

        'Where
        sbSql.Append("WHERE " & MakeJokenSQL(PI_Joken))
        ' The company condition completes the WHERE clause left open by MakeJokenSQL.
        sbSql.AppendLine(" NH.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' The inner query becomes the derived table A.
        sbSql.AppendLine(") AS A ")
        ' Grouping and ordering use the three codes. SetOtherValue finds group boundaries by
        ' comparing consecutive rows, so it depends on this ORDER BY.
        sbSql.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        sbSql.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        MakeGoukeiSQL = sbSql.ToString
    End Function

    ''' <summary>
    ''' 集計行セットと行削除
    ''' </summary>
    ''' <param name="PI_Joken">検索条件</param>
    ''' <param name="PO_dt">集計データ取得結果</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetOtherValue(ByRef PI_Joken As Joken, ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' Walks the grouped table, inserts level subtotal rows between groups and appends the
        ' final subtotals and the grand total. It returns 0 when done and -255 on error or cancel.
        Dim curRow As DataRow        '処理対象行
        Dim Key1Goukei As GoukeiStruct
        Dim Key2Goukei As GoukeiStruct
        Dim TotalKei As GoukeiStruct

        ' Stays -255 on an error or a cancel; PO_ErrMsg then holds the message shown in Finally.
        SetOtherValue = -255

        Try
            ' Running totals: one for the level-2 group, one for the level-1 group and one for
            ' everything.
            Key1Goukei = New GoukeiStruct
            Key2Goukei = New GoukeiStruct
            TotalKei = New GoukeiStruct

            ' The totals start with empty keys, so the first row usually starts new groups, but no
            ' subtotal is written before it because rowIdx is 0.
            TotalKei.Initialize("", "", "", "", "", "")
            Key1Goukei.Initialize("", "", "", "", "", "")
            Key2Goukei.Initialize("", "", "", "", "", "")

            'パック編集
            Dim rowIdx As Integer = 0
            Dim newRow As DataRow

            ' rowIdx walks the table while rows are being inserted. Each insertion above the
            ' current row moves rowIdx forward, so it keeps pointing at the same data row, and
            ' Rows.Count is read again on every pass.
            Do While rowIdx < PO_dt.Rows.Count
                ' curRow holds the data row being processed, even after rows are inserted above
                ' it.
                curRow = PO_dt.Rows.Item(rowIdx)

                ' Date keys are reformatted before the comparisons below, so group detection works
                ' on the displayed form.
                For i As Integer = 1 To 3
                    '入出庫日の値整形
                    If PI_Joken.Key(i) = "入出庫日" Then
                        ' A blank date becomes a single space.
                        If curRow.Item("KEY" & i & "_CD").ToString.Trim = "" Then
                            curRow.Item("KEY" & i & "_CD") = " "                               '行削除し易くする為半角ｽﾍﾟｰｽを入れる
                        Else
                            ' A non-blank date goes through Com06_99toDD and then Com06_DayFmt
                            ' before it is shown.
                            curRow.Item("KEY" & i & "_CD") = Com06.Com06_DayFmt(Com06.Com06_99toDD(curRow.Item("KEY" & i & "_CD").ToString))
                        End If
                    End If
                Next

                ' Level-2 subtotals exist only when a third key is set. A change in key 1 or key 2
                ' closes the running group: its total row goes directly above the current row, and
                ' the struct then restarts from this row's keys.
                If PI_Joken.Key(3) <> "" Then
                    '「計」行挿入
                    If CStr(curRow.Item("KEY1_CD")) <> Key2Goukei.Key1Cd Or CStr(curRow.Item("KEY2_CD")) <> Key2Goukei.Key2Cd Then
                        ' Rows (A,x), (A,y), (B,x): at (A,y) the total for (A,x) is inserted above
                        ' it, and at (B,x) the total for (A,y) is inserted, followed by the
                        ' level-1 total for A.
                        If rowIdx <> 0 Then
                            '計行設定
                            newRow = PO_dt.NewRow                         'データセットと同じ項目の行を生成する
                            ' SetDataRow with level 2 writes 計 in KEY2_NM and flag 1.
                            Key2Goukei.SetDataRow(2, newRow)                      'newRow（計行）にデータ設定
                            ' InsertAt places the new row at the current row's index, which pushes
                            ' the data row down by one.
                            PO_dt.Rows.InsertAt(newRow, rowIdx)                                    '処理対象行の上に新しい行を挿入
                            ' Moves back onto the data row that was pushed down.
                            rowIdx += 1
                        End If

                        'GoukeiStructに処理対象行を設定
                        Key2Goukei.Initialize(CStr(curRow.Item("KEY1_CD")), CStr(curRow.Item("KEY1_NM")), CStr(curRow.Item("KEY2_CD")), CStr(curRow.Item("KEY2_NM")), "", "")

                    End If
                    'GoukeiStructに処理対象行の集計項目を加算
                    Key2Goukei.SetValueFromDataRow(curRow)
                End If

                ' Level-1 subtotals exist only when a second key is set. This block runs after the
                ' level-2 block, so when both levels change, the level-1 total lands below the
                ' level-2 total, just above the new group.
                If PI_Joken.Key(2) <> "" Then
                    '「計」行挿入
                    If CStr(curRow.Item("KEY1_CD")) <> Key1Goukei.Key1Cd Then
                        ' As at level 2, no total is written before the first row.
                        If rowIdx <> 0 Then
                            '計行設定
                            newRow = PO_dt.NewRow                         'データセットと同じ項目の行を生成する
                            Key1Goukei.SetDataRow(1, newRow)                      'newRow（計行）にデータ設定
                            PO_dt.Rows.InsertAt(newRow, rowIdx)                                      '処理対象行の上に新しい行を挿入
                            ' Moves back onto the same data row after the second insertion.
                            rowIdx += 1
                        End If
                        'GoukeiStructに処理対象行を設定
                        Key1Goukei.Initialize(CStr(curRow.Item("KEY1_CD")), CStr(curRow.Item("KEY1_NM")), "", "", "", "")
                    End If
                    'GoukeiStructに処理対象行の集計項目を加算
                    Key1Goukei.SetValueFromDataRow(curRow)
                End If

                ' Every data row counts toward the grand total. Inserted total rows are not
                ' visited, because rowIdx steps past them.
                TotalKei.SetValueFromDataRow(curRow)

                ' Moves to the next row of the query result.
                rowIdx += 1

                'バー表示 
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, rowIdx)

                ' DoEvents lets the progress form repaint and register a cancel click while the
                ' loop runs.
                Application.DoEvents()

                '中止確認
                If m_frmSyori.CancelClicked Then
                    ' Cancelling leaves the table partly edited and the return value at -255;
                    ' Finally shows this message.
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Loop

            ' After the loop, the still-open groups are appended at the end, followed by the grand
            ' total. Rows.Add takes values in the query's column order: flag, KEY1_CD, KEY1_NM,
            ' KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM, then the six sums. The grand total uses flag 0,
            ' and its label in KEY1_CD is built from gstrKaiRyk.
            If PI_Joken.Key(3) <> "" Then
                '計行設定
                PO_dt.Rows.Add(1, Key2Goukei.Key1Cd, Key2Goukei.Key1Nm, Key2Goukei.Key2Cd, "計", "", "", Key2Goukei.InsuNyu, Key2Goukei.JurNyu, Key2Goukei.KinNyu, Key2Goukei.InsuSyu, Key2Goukei.JurSyu, Key2Goukei.KinSyu)
            End If
            ' The last level-1 group gets its total after the last level-2 total, which keeps the
            ' same order used inside the loop.
            If PI_Joken.Key(2) <> "" Then
                '計行設定
                PO_dt.Rows.Add(1, Key1Goukei.Key1Cd, "計", "", "", "", "", Key1Goukei.InsuNyu, Key1Goukei.JurNyu, Key1Goukei.KinNyu, Key1Goukei.InsuSyu, Key1Goukei.JurSyu, Key1Goukei.KinSyu)
            End If
            '計行設定
            PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", TotalKei.InsuNyu, TotalKei.JurNyu, TotalKei.KinNyu, TotalKei.InsuSyu, TotalKei.JurSyu, TotalKei.KinSyu)

            ' Reached only when the whole table was processed without a cancel.
            SetOtherValue = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                         st.GetFrame(0).GetMethod.Name
        Finally
            ' Any error or cancel message is shown here, so the caller receives a message that has
            ' already been displayed.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' 入出庫明細表の条件をテーブルに書き込む
    ''' </summary>
    ''' <param name="PI_JokenNm"></param>
    ''' <param name="PI_Joken"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String, ByRef PI_Joken As Joken, ByRef PO_ErrMsg As String) As Integer
        Dim updCnt As Integer
        Dim rtnCd As Integer
        Dim sbSql As New System.Text.StringBuilder
        Dim comRtn As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim keyList As New List(Of String)
        Dim nmList As New List(Of String)
        Dim valList As New List(Of String)
        Dim JokenNo As Integer = 0

        SaveUserJoken = -255

        Try
            ' GetJokenNo looks up the number for the name. A return of 15 means there is no such
            ' condition, and a new number is allocated.
            rtnCd = FK12_Joken.GetJokenNo(PI_JokenNm, JokenNo, PO_ErrMsg)
            If rtnCd < 0 Then
                Exit Try
            End If
            If rtnCd = 15 Then
                '新規登録
                rtnCd = FK12_Joken.GetNewJokenNo(JokenNo, PO_ErrMsg)
                If rtnCd < 0 Then
                    Exit Try
                End If
            End If

            Const head As String = "Joken"
            ' Every setting key is 'Joken' plus the number, an underscore and the item name, e.g.
            ' Joken3_Key1. SetUserJoken reads the settings back by this same prefix.
            Dim keyHead As String = head & JokenNo & "_"

            'ロックテーブルへのロックを掛ける
            sbSql.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            ' Reads this program's company settings with UPDLOCK before the writes below; the rows
            ' read are discarded.
            sbSql.AppendLine(" TAN_CD = '' AND ")
            sbSql.AppendLine(" PG_ID = 'LZ01' AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ds = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(sbSql.ToString, ds, "")
            If comRtn < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try
            End If
            ds.Dispose()
            ds = Nothing

            ' keyList, nmList and valList are parallel lists: index i holds one setting's key,
            ' label and value.
            keyList.Add(keyHead & "JokenNm")
            nmList.Add("条件名")
            valList.Add(PI_Joken.JokenNm)
            ' Key(0) is not stored. Key(1) to Key(3) become Key1 to Key3, while GokeiOn stores all
            ' four flags from index 0.
            For i As Integer = 1 To PI_Joken.Key.Length - 1
                keyList.Add(keyHead & "Key" & i)
                nmList.Add("並べ替え順" & i)
                valList.Add(PI_Joken.Key(i))
            Next
            For i As Integer = 0 To PI_Joken.GokeiOn.Length - 1
                keyList.Add(keyHead & "GokeiOn" & i)
                nmList.Add("合計行表示" & i)
                ' Boolean settings are stored as '1' or '0', and SetUserJoken treats only '1' as
                ' True.
                If PI_Joken.GokeiOn(i) Then
                    valList.Add("1")
                Else
                    valList.Add("0")
                End If
            Next
            keyList.Add(keyHead & "SyukeiGokei")
            nmList.Add("集計タイプ")
            If PI_Joken.SyukeiGokei Then
                valList.Add("1")
            Else
                valList.Add("0")
            End If

            keyList.Add(keyHead & "LineCount")
            nmList.Add("出力形式")
            valList.Add(PI_Joken.LineCount.ToString)

            ' Each display row is stored as its item IDs followed by a comma each. IDs 伝票No, blank
            ' and 金額 give '伝票No,,金額,', which keeps blank placeholder columns in place.
            keyList.Add(keyHead & "Hyoji_1")
            nmList.Add("表示項目１行目")
            Dim sb As String
            sb = ""
            For i As Integer = 0 To PI_Joken.Hyoji_1.Count - 1
                sb &= PI_Joken.Hyoji_1(i).ID & ","
            Next
            valList.Add(sb)

            keyList.Add(keyHead & "Hyoji_2")
            nmList.Add("表示項目２行目")
            sb = ""
            For i As Integer = 0 To PI_Joken.Hyoji_2.Count - 1
                sb &= PI_Joken.Hyoji_2(i).ID & ","
            Next
            valList.Add(sb)

            keyList.Add(keyHead & "DenNoFr")
            nmList.Add("伝票NoFrom")
            valList.Add(PI_Joken.DenNoFr)

            keyList.Add(keyHead & "DenNoTo")
            nmList.Add("伝票NoTo")
            valList.Add(PI_Joken.DenNoTo)

            keyList.Add(keyHead & "SyoriKbn")
            nmList.Add("処理区分")
            valList.Add(PI_Joken.SyoriKbn)

            keyList.Add(keyHead & "SyuSoukoCd")
            nmList.Add("出庫倉庫コード")
            valList.Add(PI_Joken.SyuSoukoCd)

            keyList.Add(keyHead & "NyuSoukoCd")
            nmList.Add("入庫倉庫コード")
            valList.Add(PI_Joken.NyuSoukoCd)

            keyList.Add(keyHead & "JigyouCd")
            nmList.Add("事業所")
            valList.Add(PI_Joken.JigyouCd)

            keyList.Add(keyHead & "BukaCd")
            nmList.Add("部課")
            valList.Add(PI_Joken.BukaCd)

            keyList.Add(keyHead & "TanCd")
            nmList.Add("担当者")
            valList.Add(PI_Joken.TanCd)

            keyList.Add(keyHead & "JyuNoFr")
            nmList.Add("受注NoFrom")
            valList.Add(PI_Joken.JyuNoFr)

            keyList.Add(keyHead & "JyuNoTo")
            nmList.Add("受注NoTo")
            valList.Add(PI_Joken.JyuNoTo)

            keyList.Add(keyHead & "Tekiyou_Like")
            nmList.Add("摘要")
            valList.Add(PI_Joken.Tekiyou_Like)

            keyList.Add(keyHead & "InpmanCd")
            nmList.Add("入力者")
            valList.Add(PI_Joken.InpmanCd)

            keyList.Add(keyHead & "DenkuCd")
            nmList.Add("伝区")
            valList.Add(PI_Joken.DenkuCd)

            keyList.Add(keyHead & "HinCdFr")
            nmList.Add("商品From")
            valList.Add(PI_Joken.HinCdFr)

            keyList.Add(keyHead & "HinCdTo")
            nmList.Add("商品To")
            valList.Add(PI_Joken.HinCdTo)

            keyList.Add(keyHead & "Hinmei_Like")
            nmList.Add("品名")
            valList.Add(PI_Joken.Hinmei_Like)

            keyList.Add(keyHead & "HinNm2_Like")
            nmList.Add("規格・型番")
            valList.Add(PI_Joken.HinNm2_Like)

            keyList.Add(keyHead & "HinSyuCd")
            nmList.Add("商品種別")
            valList.Add(PI_Joken.HinSyuCd)

            keyList.Add(keyHead & "SunPou1")
            nmList.Add("寸法１")
            valList.Add(PI_Joken.SunPou1)

            keyList.Add(keyHead & "SunPou2")
            nmList.Add("寸法２")
            valList.Add(PI_Joken.SunPou2)

            keyList.Add(keyHead & "SunPou3")
            nmList.Add("寸法３")
            valList.Add(PI_Joken.SunPou3)

            keyList.Add(keyHead & "SunPou4")
            nmList.Add("長さ")
            valList.Add(PI_Joken.Sunpou4)

            keyList.Add(keyHead & "LotNo")
            nmList.Add("LOTNo")
            valList.Add(PI_Joken.LotNo)

            keyList.Add(keyHead & "LotRenban")
            nmList.Add("LOT連番")
            valList.Add(PI_Joken.LotRenban)

            keyList.Add(keyHead & "InsuFr")
            nmList.Add("員数From")
            valList.Add(PI_Joken.InsuFr)

            keyList.Add(keyHead & "InsuTo")
            nmList.Add("員数To")
            valList.Add(PI_Joken.InsuTo)

            keyList.Add(keyHead & "JurFr")
            nmList.Add("重量From")
            valList.Add(PI_Joken.JurFr)

            keyList.Add(keyHead & "JurTo")
            nmList.Add("重量To")
            valList.Add(PI_Joken.JurTo)

            keyList.Add(keyHead & "TankaFr")
            nmList.Add("単価From")
            valList.Add(PI_Joken.TankaFr)

            keyList.Add(keyHead & "TankaTo")
            nmList.Add("単価To")
            valList.Add(PI_Joken.TankaTo)

            keyList.Add(keyHead & "KinFr")
            nmList.Add("金額From")
            valList.Add(PI_Joken.KinFr)

            keyList.Add(keyHead & "KinTo")
            nmList.Add("金額To")
            valList.Add(PI_Joken.KinTo)

            keyList.Add(keyHead & "MeiJyuNoFr")
            nmList.Add("明細受注NoFrom")
            valList.Add(PI_Joken.MeiJyuNoFr)

            keyList.Add(keyHead & "MeiJyuNoTo")
            nmList.Add("明細受注NoTo")
            valList.Add(PI_Joken.MeiJyuNoTo)

            keyList.Add(keyHead & "Bikou_Like")
            nmList.Add("備考")
            valList.Add(PI_Joken.Bikou_Like)

            keyList.Add(keyHead & "MillNo_Like")
            nmList.Add("ﾐﾙｼｰﾄNo")
            valList.Add(PI_Joken.MillNo_Like)

            keyList.Add(keyHead & "Mark")
            nmList.Add("マーク")
            valList.Add(PI_Joken.Mark)

            keyList.Add(keyHead & "Tekiyou")
            nmList.Add("摘要行出力")
            If PI_Joken.Tekiyou Then
                valList.Add("1")
            Else
                valList.Add("0")
            End If

            keyList.Add(keyHead & "HinKbn1")
            nmList.Add("商品区分１")
            valList.Add(PI_Joken.HinKbn1)

            keyList.Add(keyHead & "HinKbn2")
            nmList.Add("商品区分２")
            valList.Add(PI_Joken.HinKbn2)

            keyList.Add(keyHead & "HinKbn3")
            nmList.Add("商品区分３")
            valList.Add(PI_Joken.HinKbn3)

            keyList.Add(keyHead & "HinKbn4")
            nmList.Add("商品区分４")
            valList.Add(PI_Joken.HinKbn4)

            keyList.Add(keyHead & "HinKbn5")
            nmList.Add("商品区分５")
            valList.Add(PI_Joken.HinKbn5)

            keyList.Add(keyHead & "HinBnrCd1")
            nmList.Add("商品分類１")
            valList.Add(PI_Joken.HinBnrCd1)

            keyList.Add(keyHead & "HinBnrCd2")
            nmList.Add("商品分類２")
            valList.Add(PI_Joken.HinBnrCd2)

            keyList.Add(keyHead & "HinBnrCd3")
            nmList.Add("商品分類３")
            valList.Add(PI_Joken.HinBnrCd3)

            keyList.Add(keyHead & "HinBnrCd4")
            nmList.Add("商品分類４")
            valList.Add(PI_Joken.HinBnrCd4)

            keyList.Add(keyHead & "HinBnrCd5")
            nmList.Add("商品分類５")
            valList.Add(PI_Joken.HinBnrCd5)

            keyList.Add(keyHead & "HinBnrCd6")
            nmList.Add("商品分類６")
            valList.Add(PI_Joken.HinBnrCd6)

            keyList.Add(keyHead & "Hijyu")
            nmList.Add("比重")
            valList.Add(PI_Joken.HiJyu)

            keyList.Add(keyHead & "Teijyaku")
            nmList.Add("定尺長さ")
            valList.Add(PI_Joken.Teijyaku)

            keyList.Add(keyHead & "LotKubun")
            nmList.Add("LOT区分")
            valList.Add(PI_Joken.LotKubun)

            keyList.Add(keyHead & "KaiPage")
            nmList.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage Then
                valList.Add("1")
            Else
                valList.Add("0")
            End If

            keyList.Add(keyHead & "DesignSheetNm")
            nmList.Add("デザインシート名")
            valList.Add(PI_Joken.DesignSheetNm)

            keyList.Add(keyHead & "PageRowCount")
            nmList.Add("１ﾍﾟｰｼﾞ行数")
            valList.Add(PI_Joken.PageRowCount.ToString)

            keyList.Add(keyHead & "DataStartLine")
            nmList.Add("データ開始行")
            valList.Add(PI_Joken.DataStartLine.ToString)

            ' Writes one setting per pass: an update first, then an insert when the update
            ' succeeded but did not change exactly one row. The rows use PG_ID LZ01 and an empty
            ' TAN_CD, the same rows the lock query read.
            For i As Integer = 0 To keyList.Count - 1
                sbSql.Length = 0

                '更新
                sbSql.AppendLine("UPDATE C15_UNYO SET ")
                sbSql.AppendLine(" KEY_NM = '" & nmList(i) & "', ")
                ' Only the value goes through SqlStr. Keys and labels are text built in this
                ' method.
                sbSql.AppendLine(" UNYO_VAL = N'" & SqlStr(valList(i)) & "', ")
                sbSql.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                sbSql.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                sbSql.AppendLine(" CNTER = CNTER+1 ")
                sbSql.AppendLine("WHERE ")
                sbSql.AppendLine(" UNYO_KEY = '" & keyList(i) & "' AND ")
                sbSql.AppendLine(" TAN_CD = '' AND ")
                sbSql.AppendLine(" PG_ID = 'LZ01' AND ")
                sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                comRtn = gcnnMain.RunSql(sbSql.ToString, updCnt)
                ' An update that matched no row falls through to the insert. A failed insert stops
                ' the loop with its own message, and a failed update is caught by the check after
                ' this block.
                If comRtn = Com01Def.Com01Err.Ok And Not updCnt = 1 Then
                    '追加
                    sbSql.Length = 0
                    sbSql.AppendLine("INSERT INTO C15_UNYO ")
                    sbSql.AppendLine("(")
                    sbSql.AppendLine(" KAISYA_CD, PG_ID, ")
                    sbSql.AppendLine(" UNYO_KEY, ")
                    sbSql.AppendLine(" KEY_NM, ")
                    sbSql.AppendLine(" UNYO_VAL, ")
                    sbSql.AppendLine(" TRK_YMD , ")
                    sbSql.AppendLine(" MNT_YMD , ")
                    sbSql.AppendLine(" INPMAN ")
                    sbSql.AppendLine(") VALUES ( ")
                    sbSql.AppendLine("'" & gstrKaiCd & "', 'LZ01', ")
                    sbSql.AppendLine("'" & keyList(i) & "', ")
                    sbSql.AppendLine("'" & nmList(i) & "', ")
                    sbSql.AppendLine("N'" & SqlStr(valList(i)) & "', ")
                    sbSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    sbSql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    sbSql.AppendLine("'" & gstrInpMan & "' ")
                    sbSql.AppendLine(")")
                    Dim insCnt As Integer = 0
                    comRtn = gcnnMain.RunSql(sbSql.ToString, insCnt)
                    If comRtn = Com01Def.Com01Err.Ok Then
                        Continue For
                    End If
                    PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                    Exit Try
                End If
                ' Reached when the update itself failed; the remaining settings are not written.
                If comRtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Try
                End If
            Next
            SaveUserJoken = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                         st.GetFrame(0).GetMethod.Name
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Loads a saved condition by name into PO_Joken. It returns 0 when loaded, and 15 when the
    ''' name exists but no settings are stored, in which case PO_Joken is only initialized. It
    ''' returns -255 on an error or when the name is not registered.
    ''' </summary>
    Public Function SetUserJoken(ByRef PO_Joken As Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim JokenNo As Integer
        Dim rtnCd As Integer
        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim row As DataRow
        Dim head As String
        SetUserJoken = -255

        Try
            PO_ErrMsg = ""

            '条件情報の読み込み
            rtnCd = FK12_Joken.GetJokenNo(PI_JokenNm, JokenNo, PO_ErrMsg)

            ' An error from the lookup leaves through Exit Try, keeping its message and the -255
            ' return.
            If rtnCd < 0 Then
                Exit Try
            End If

            ' 15 here means the name has no number, which is reported as a deleted condition.
            If rtnCd = 15 Then
                PO_ErrMsg = "指定した条件は削除されています"
                Exit Try
            End If

            ' The prefix must match the one SaveUserJoken builds, 'Joken' plus the number plus an
            ' underscore.
            head = "Joken" & JokenNo & "_"

            '条件毎の情報を読み込む
            ds = New DataSet
            ' ReadUserJoken loads this condition's setting rows into ds.
            rtnCd = FK12_Joken.ReadUserJoken(head, ds, PO_ErrMsg)
            If rtnCd < 0 Then
                Exit Try
            End If

            ' 15 from ReadUserJoken means no rows were stored, so the defaults from Initialize are
            ' used instead.
            If rtnCd = 15 Then
                PO_Joken.Initialize()
                SetUserJoken = 15
                Exit Try
            End If

            ' The first table holds one row for each saved setting.
            dt = ds.Tables.Item(0)
            ' Keying the table on UNYO_KEY lets Rows.Find fetch each setting by its key.
            dt.PrimaryKey = New DataColumn() {dt.Columns.Item("UNYO_KEY")}

            '設定
            PO_Joken.Initialize()

            ' Initialize ran first, so any setting missing from the table keeps its default value.
            row = dt.Rows.Find(head & "JokenNm")
            If row IsNot Nothing Then
                PO_Joken.JokenNm = row.Item("UNYO_VAL")
            End If

            For i As Integer = 1 To PO_Joken.Key.Length - 1
                row = dt.Rows.Find(head & "Key" & i)
                If row IsNot Nothing Then
                    PO_Joken.Key(i) = row.Item("UNYO_VAL")
                End If
            Next

            For i As Integer = 0 To PO_Joken.GokeiOn.Length - 1
                row = dt.Rows.Find(head & "GokeiOn" & i)
                If row IsNot Nothing Then
                    If CStr(row.Item("UNYO_VAL")) = "1" Then
                        PO_Joken.GokeiOn(i) = True
                    Else
                        PO_Joken.GokeiOn(i) = False
                    End If
                End If
            Next

            row = dt.Rows.Find(head & "SyukeiGokei")
            If row IsNot Nothing Then
                If CStr(row.Item("UNYO_VAL")) = "1" Then
                    PO_Joken.SyukeiGokei = True
                Else
                    PO_Joken.SyukeiGokei = False
                End If
            End If

            row = dt.Rows.Find(head & "LineCount")
            If row IsNot Nothing Then
                ' LineCount, PageRowCount and DataStartLine are converted implicitly from the
                ' stored text.
                PO_Joken.LineCount = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "Hyoji_1")
            If row IsNot Nothing Then
                ' The stored list ends with a comma, so Split yields a last empty element, which
                ' is skipped. Inner empty elements are blank placeholder columns and are kept:
                ' '伝票No,,金額,' gives three columns with the middle one blank, and an empty value
                ' gives none.
                Dim ary() As String = CStr(row.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For i As Integer = 0 To ary.Length - 1
                    If i = ary.Length - 1 And ary(i) = "" Then
                        Exit For
                    End If
                    ' AddHyoji numbers positions from 0 in list order, so the columns come back
                    ' with the same X they were saved with.
                    PO_Joken.AddHyoji(1, MakeCellDef(ary(i)))
                Next
            End If

            row = dt.Rows.Find(head & "Hyoji_2")
            If row IsNot Nothing Then
                Dim ary() As String = CStr(row.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For i As Integer = 0 To ary.Length - 1
                    If i = ary.Length - 1 And ary(i) = "" Then
                        Exit For
                    End If
                    PO_Joken.AddHyoji(2, MakeCellDef(ary(i)))
                Next
            End If


            row = dt.Rows.Find(head & "DenNoFr")
            If row IsNot Nothing Then
                PO_Joken.DenNoFr = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "DenNoTo")
            If row IsNot Nothing Then
                PO_Joken.DenNoTo = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "SyoriKbn")
            If row IsNot Nothing Then
                PO_Joken.SyoriKbn = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "SyuSoukoCd")
            If row IsNot Nothing Then
                PO_Joken.SyuSoukoCd = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "NyuSoukoCd")
            If row IsNot Nothing Then
                PO_Joken.NyuSoukoCd = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "JigyouCd")
            If row IsNot Nothing Then
                PO_Joken.JigyouCd = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "BukaCd")
            If row IsNot Nothing Then
                PO_Joken.BukaCd = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "TanCd")
            If row IsNot Nothing Then
                PO_Joken.TanCd = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "JyuNoFr")
            If row IsNot Nothing Then
                PO_Joken.JyuNoFr = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "JyuNoTo")
            If row IsNot Nothing Then
                PO_Joken.JyuNoTo = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "Tekiyou_Like")
            If row IsNot Nothing Then
                PO_Joken.Tekiyou_Like = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "InpmanCd")
            If row IsNot Nothing Then
                PO_Joken.InpmanCd = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "DenkuCd")
            If row IsNot Nothing Then
                PO_Joken.DenkuCd = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinCdFr")
            If row IsNot Nothing Then
                PO_Joken.HinCdFr = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinCdTo")
            If row IsNot Nothing Then
                PO_Joken.HinCdTo = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "Hinmei_Like")
            If row IsNot Nothing Then
                PO_Joken.Hinmei_Like = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinNm2_Like")
            If row IsNot Nothing Then
                PO_Joken.HinNm2_Like = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinSyuCd")
            If row IsNot Nothing Then
                PO_Joken.HinSyuCd = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "SunPou1")
            If row IsNot Nothing Then
                PO_Joken.SunPou1 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "SunPou2")
            If row IsNot Nothing Then
                PO_Joken.SunPou2 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "SunPou3")
            If row IsNot Nothing Then
                PO_Joken.SunPou3 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "SunPou4")
            If row IsNot Nothing Then
                PO_Joken.Sunpou4 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "LotNo")
            If row IsNot Nothing Then
                PO_Joken.LotNo = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "LotRenban")
            If row IsNot Nothing Then
                PO_Joken.LotRenban = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "InsuFr")
            If row IsNot Nothing Then
                PO_Joken.InsuFr = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "InsuTo")
            If row IsNot Nothing Then
                PO_Joken.InsuTo = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "JurFr")
            If row IsNot Nothing Then
                PO_Joken.JurFr = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "JurTo")
            If row IsNot Nothing Then
                PO_Joken.JurTo = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "TankaFr")
            If row IsNot Nothing Then
                PO_Joken.TankaFr = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "TankaTo")
            If row IsNot Nothing Then
                PO_Joken.TankaTo = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "KinFr")
            If row IsNot Nothing Then
                PO_Joken.KinFr = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "KinTo")
            If row IsNot Nothing Then
                PO_Joken.KinTo = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "MeiJyuNoFr")
            If row IsNot Nothing Then
                PO_Joken.MeiJyuNoFr = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "MeiJyuNoTo")
            If row IsNot Nothing Then
                PO_Joken.MeiJyuNoTo = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "Bikou_Like")
            If row IsNot Nothing Then
                PO_Joken.Bikou_Like = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "MillNo_Like")
            If row IsNot Nothing Then
                PO_Joken.MillNo_Like = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "Mark")
            If row IsNot Nothing Then
                PO_Joken.Mark = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "Tekiyou")
            If row IsNot Nothing Then
                If CStr(row.Item("UNYO_VAL")) = "1" Then
                    PO_Joken.Tekiyou = True
                Else
                    PO_Joken.Tekiyou = False
                End If
            End If

            row = dt.Rows.Find(head & "HinKbn1")
            If row IsNot Nothing Then
                PO_Joken.HinKbn1 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinKbn2")
            If row IsNot Nothing Then
                PO_Joken.HinKbn2 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinKbn3")
            If row IsNot Nothing Then
                PO_Joken.HinKbn3 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinKbn4")
            If row IsNot Nothing Then
                PO_Joken.HinKbn4 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinKbn5")
            If row IsNot Nothing Then
                PO_Joken.HinKbn5 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinBnrCd1")
            If row IsNot Nothing Then
                PO_Joken.HinBnrCd1 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinBnrCd2")
            If row IsNot Nothing Then
                PO_Joken.HinBnrCd2 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinBnrCd3")
            If row IsNot Nothing Then
                PO_Joken.HinBnrCd3 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinBnrCd4")
            If row IsNot Nothing Then
                PO_Joken.HinBnrCd4 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinBnrCd5")
            If row IsNot Nothing Then
                PO_Joken.HinBnrCd5 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HinBnrCd6")
            If row IsNot Nothing Then
                PO_Joken.HinBnrCd6 = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "HiJyu")
            If row IsNot Nothing Then
                PO_Joken.HiJyu = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "Teijyaku")
            If row IsNot Nothing Then
                PO_Joken.Teijyaku = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "LotKubun")
            If row IsNot Nothing Then
                PO_Joken.LotKubun = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "KaiPage")
            If row IsNot Nothing Then
                If CStr(row.Item("UNYO_VAL")) = "1" Then
                    PO_Joken.KaiPage = True
                Else
                    PO_Joken.KaiPage = False
                End If
            End If

            row = dt.Rows.Find(head & "DesignSheetNm")
            If row IsNot Nothing Then
                PO_Joken.DesignSheetNm = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "PageRowCount")
            If row IsNot Nothing Then
                PO_Joken.PageRowCount = row.Item("UNYO_VAL")
            End If

            row = dt.Rows.Find(head & "DataStartLine")
            If row IsNot Nothing Then
                PO_Joken.DataStartLine = row.Item("UNYO_VAL")
            End If

            SetUserJoken = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                         st.GetFrame(0).GetMethod.Name
        Finally
            Try
                ' The DataSet is disposed on every path; any error during disposal is ignored.
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' 項目ID表示
    ''' </summary>
    ''' <param name="PI_KoumokuID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        ' Starts from the CellDef defaults and uses the ID as the heading. Each known ID then sets
        ' the result column, the cell type and the width. The field names must be columns of
        ' GetData's SELECT list.
        MakeCellDef = New CellDef
        MakeCellDef.Initialize()

        MakeCellDef.ID = PI_KoumokuID
        MakeCellDef.JpnNm = PI_KoumokuID

        Select Case PI_KoumokuID
            Case "伝票No"
                MakeCellDef.fieldNm = "DEN_NO"
                MakeCellDef.cellType = enmCellType.RightTxt
                MakeCellDef.cellWidth = 70

            Case "処理区分"
                MakeCellDef.fieldNm = "SYORI_KBN_NM"
                MakeCellDef.cellWidth = 90

            Case "入出庫日"
                MakeCellDef.fieldNm = "DEN_YMD"
                MakeCellDef.cellWidth = 84
                MakeCellDef.format = enmOutFormat.day

            Case "入庫倉庫ｺｰﾄﾞ"
                MakeCellDef.fieldNm = "NYUSOUKO_CD"
                MakeCellDef.cellWidth = 80

            Case "入庫倉庫"
                MakeCellDef.fieldNm = "SOUKO_RM_NYU"
                MakeCellDef.cellWidth = 100

            Case "出庫倉庫ｺｰﾄﾞ"
                MakeCellDef.fieldNm = "SYUSOUKO_CD"
                MakeCellDef.cellWidth = 80

            Case "出庫倉庫"
                MakeCellDef.fieldNm = "SOUKO_RM_SYU"
                MakeCellDef.cellWidth = 100

            Case "担当者ｺｰﾄﾞ"
                MakeCellDef.fieldNm = "TAN_CD"
                MakeCellDef.cellWidth = 40

            Case "担当者名"
                MakeCellDef.fieldNm = "TAN_RM"
                MakeCellDef.cellWidth = 90

            Case "事業所略名"
                MakeCellDef.fieldNm = "JIGYOU_RM"
                MakeCellDef.cellWidth = 100

            Case "摘要１"
                MakeCellDef.fieldNm = "TEKI_NM1"
                MakeCellDef.cellWidth = 150

            Case "摘要２"
                MakeCellDef.fieldNm = "TEKI_NM2"
                MakeCellDef.cellWidth = 150

            Case "受注No-行No"
                MakeCellDef.fieldNm = "JYU_NO_LINE_NO"
                MakeCellDef.cellType = enmCellType.RightTxt
                MakeCellDef.cellWidth = 100

            Case "行No"
                MakeCellDef.fieldNm = "LINE_NO"
                MakeCellDef.cellType = enmCellType.RightTxt
                MakeCellDef.cellWidth = 54

            Case "伝区"
                MakeCellDef.fieldNm = "DENKU_RM"
                MakeCellDef.cellWidth = 54

            Case "商品ｺｰﾄﾞ"
                MakeCellDef.fieldNm = "HIN_CD"
                MakeCellDef.cellWidth = 110

            Case "品名"
                MakeCellDef.fieldNm = "HIN_NM1"
                MakeCellDef.cellWidth = 150

            Case "型番・規格"
                ' This heading, and the classification headings below, come from configured titles
                ' instead of the ID.
                MakeCellDef.JpnNm = gstrKIKAKU_TITLE
                MakeCellDef.fieldNm = "KIKAKU"
                MakeCellDef.cellWidth = 84

            Case "原区"
                MakeCellDef.fieldNm = "G_TANKA_KBN"
                MakeCellDef.cellWidth = 50

            Case "寸法１"
                MakeCellDef.fieldNm = "SUNPOU_1"
                MakeCellDef.cellType = enmCellType.Sunpou
                MakeCellDef.cellWidth = 85

            Case "寸法２"
                MakeCellDef.fieldNm = "SUNPOU_2"
                MakeCellDef.cellType = enmCellType.Sunpou
                MakeCellDef.cellWidth = 85

            Case "寸法３"
                MakeCellDef.fieldNm = "SUNPOU_3"
                MakeCellDef.cellType = enmCellType.Sunpou
                MakeCellDef.cellWidth = 85

            Case "長さ"
                MakeCellDef.fieldNm = "SUNPOU_4"
                MakeCellDef.cellType = enmCellType.Sunpou
                MakeCellDef.cellWidth = 85

            Case "単位重量"
                MakeCellDef.fieldNm = "TANI_JUR"
                MakeCellDef.cellType = enmCellType.TaniJur
                MakeCellDef.cellWidth = 85

            Case "入庫数量"
                MakeCellDef.fieldNm = "SUR_NYU"
                MakeCellDef.cellType = enmCellType.Sur
                MakeCellDef.cellWidth = 85

            Case "入庫員数"
                MakeCellDef.fieldNm = "INSU_NYU"
                MakeCellDef.cellType = enmCellType.Sur
                MakeCellDef.cellWidth = 85

            Case "入庫重量"
                MakeCellDef.fieldNm = "JUR_NYU"
                MakeCellDef.cellType = enmCellType.Jur
                MakeCellDef.cellWidth = 85

            Case "出庫数量"
                MakeCellDef.fieldNm = "SUR_SYU"
                MakeCellDef.cellType = enmCellType.Sur
                MakeCellDef.cellWidth = 85

            Case "出庫員数"
                MakeCellDef.fieldNm = "INSU_SYU"
                MakeCellDef.cellType = enmCellType.Sur
                MakeCellDef.cellWidth = 85

            Case "出庫重量"
                MakeCellDef.fieldNm = "JUR_SYU"
                MakeCellDef.cellType = enmCellType.Jur
                MakeCellDef.cellWidth = 85

            Case "LOTNo"
                MakeCellDef.fieldNm = "LOT_NO"
                MakeCellDef.cellWidth = 110

            Case "LOT連番"
                MakeCellDef.fieldNm = "LOT_RENBAN"
                MakeCellDef.cellType = enmCellType.RightTxt
                MakeCellDef.cellWidth = 60

            Case "種別"
                MakeCellDef.fieldNm = "HIN_SYU_RM"
                MakeCellDef.cellWidth = 60

            Case "単位"
                MakeCellDef.fieldNm = "SUR_TANI_NM"
                MakeCellDef.cellWidth = 100

            Case "単価"
                MakeCellDef.fieldNm = "TANKA"
                MakeCellDef.cellType = enmCellType.Tnk
                MakeCellDef.cellWidth = 85

            Case "金額"
                MakeCellDef.fieldNm = "TARGET_KIN"
                MakeCellDef.cellType = enmCellType.Kin
                MakeCellDef.cellWidth = 85

            Case "備考"
                MakeCellDef.fieldNm = "BIKOU"
                MakeCellDef.cellWidth = 150

            Case "ﾐﾙｼｰﾄNo"
                MakeCellDef.fieldNm = "MILL_NO"
                MakeCellDef.cellWidth = 150

            Case "ﾏｰｸ"
                MakeCellDef.fieldNm = "CHECK_MK"
                MakeCellDef.cellWidth = 60

            Case "更新日"
                MakeCellDef.fieldNm = "CHG_YMD"
                MakeCellDef.cellWidth = 84

            Case "商品分類１名"
                MakeCellDef.JpnNm = gstrHIN_BNR1
                MakeCellDef.fieldNm = "HIN_BNR_NM1"
                MakeCellDef.cellWidth = 100

            Case "商品分類２名"
                MakeCellDef.JpnNm = gstrHIN_BNR2
                MakeCellDef.fieldNm = "HIN_BNR_NM2"
                MakeCellDef.cellWidth = 100

            Case "商品分類３名"
                MakeCellDef.JpnNm = gstrHIN_BNR3
                MakeCellDef.fieldNm = "HIN_BNR_NM3"
                MakeCellDef.cellWidth = 100

            Case "商品分類４名"
                MakeCellDef.JpnNm = gstrHIN_BNR4
                MakeCellDef.fieldNm = "HIN_BNR_NM4"
                MakeCellDef.cellWidth = 100

            Case "商品分類５名"
                MakeCellDef.JpnNm = gstrHIN_BNR5
                MakeCellDef.fieldNm = "HIN_BNR_NM5"
                MakeCellDef.cellWidth = 100

            Case "商品分類６名"
                MakeCellDef.JpnNm = gstrHIN_BNR6
                MakeCellDef.fieldNm = "HIN_BNR_NM6"
                MakeCellDef.cellWidth = 100

            Case "比重"
                MakeCellDef.fieldNm = "HIJYU"
                MakeCellDef.cellType = enmCellType.Hijyu
                MakeCellDef.cellWidth = 85

            Case "定尺長さ"
                MakeCellDef.fieldNm = "TEIJYAKU"
                MakeCellDef.cellType = enmCellType.Sunpou
                MakeCellDef.cellWidth = 85

            Case "LOT区分"
                MakeCellDef.fieldNm = "LOT_FL"
                MakeCellDef.cellWidth = 50

            ' An empty ID is a placeholder column with no field. Its empty heading lets GetData
            ' remove it when it is a trailing blank column.
            Case ""
                MakeCellDef.JpnNm = ""

            ' An unknown ID shows a message and returns the defaults: the ID as heading and no
            ' field name.
            Case Else
                MessageBox.Show(PI_KoumokuID & "は定義されていません")

        End Select
    End Function

    ''' <summary>
    ''' デフォルトデータセット
    ''' </summary>
    ''' <param name="PO_Joken">デフォルト条件設定対象の条件</param>
    ''' <param name="PI_JokenNm">デフォルト条件の条件名</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Public Function SetDefaultJoken(ByRef PO_Joken As Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when PI_JokenNm names one of the built-in presets; otherwise it returns -255
        ' with a message. Each preset starts from Initialize and then sets the sort keys and the
        ' display columns.
        SetDefaultJoken = -255
        Try
            PO_ErrMsg = ""

            'PO_Jokenにデフォルトで使用する条件をセット
            PO_Joken.Initialize()
            '処理区分別入出庫明細表

            Select Case PI_JokenNm
                ' Process-based report: two-row layout grouped by process code, then incoming
                ' warehouse, then outgoing warehouse.
                Case "処理別入出庫明細表"
                    PO_Joken.JokenNm = "処理別入出庫明細表"
                    PO_Joken.DesignSheetNm = "処理別入出庫明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "処理区分"
                    PO_Joken.Key(2) = "入庫倉庫"
                    PO_Joken.Key(3) = "出庫倉庫"

                    ' In this two-row layout each row-1 call is followed by its row-2 partner, so
                    ' both lists grow together and every X index pairs one column's upper and
                    ' lower cell, as GetData's pruning requires.
                    PO_Joken.LineCount = 2
                    ' When the initial-office setting is the login office, the office criterion
                    ' takes the user's office code.
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    '１行目
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("処理区分"))

                    PO_Joken.AddHyoji(1, MakeCellDef("入出庫日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("担当者名"))

                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))

                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))

                    ' When gunyUSE_SUNPOU_3 is 0, a blank upper cell keeps 長さ in its own column on
                    ' row 2.
                    If gunyUSE_SUNPOU_3 = 0 Then
                        '寸法3を使用しない場合、長さに融合する
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入庫倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("出庫倉庫"))

                    PO_Joken.AddHyoji(1, MakeCellDef("入庫員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("入庫重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("出庫員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("出庫重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("原区"))

                    '単価
                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    ' 単価 sits under a blank row-1 cell, so it keeps its own column; 金額 below is
                    ' handled the same way.
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))
                    '金額

                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    PO_Joken.AddHyoji(2, MakeCellDef("金額"))

                    PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                    PO_Joken.AddHyoji(2, MakeCellDef("受注No-行No"))

                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    ' The last pair has only an upper item. Its lower cell is blank, but the
                    ' column is not blank on both rows, so GetData keeps it.
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                Case "倉庫別入出庫明細表"
                    PO_Joken.JokenNm = "倉庫別入出庫明細表"
                    PO_Joken.DesignSheetNm = "倉庫別入出庫明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "入庫倉庫"
                    PO_Joken.Key(2) = "出庫倉庫"
                    PO_Joken.Key(3) = "商品"
                    ' The single-row presets fill Hyoji_1 only.
                    PO_Joken.LineCount = 1
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("入出庫日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("入庫倉庫"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入庫員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入庫重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("出庫倉庫"))
                    PO_Joken.AddHyoji(1, MakeCellDef("出庫員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("出庫重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("処理区分"))

                Case "商品別入出庫明細表"
                    PO_Joken.JokenNm = "商品別入出庫明細表"
                    PO_Joken.DesignSheetNm = "商品別入出庫明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "入出庫日"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入出庫日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("入庫倉庫"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入庫員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入庫重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("出庫倉庫"))
                    PO_Joken.AddHyoji(1, MakeCellDef("出庫員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("出庫重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("処理区分"))

                Case "商品別出庫明細表"
                    PO_Joken.JokenNm = "商品別出庫明細表"
                    PO_Joken.DesignSheetNm = "商品別出庫明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "出庫倉庫"
                    PO_Joken.Key(3) = "入出庫日"
                    PO_Joken.LineCount = 1
                    ' DenkuCd 712 limits the report to detail code 712 plus rows whose header code
                    ' is 710, as MakeJokenSQL applies it.
                    PO_Joken.DenkuCd = "712"
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))

                    PO_Joken.AddHyoji(1, MakeCellDef("出庫倉庫"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入出庫日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("出庫倉庫"))

                    PO_Joken.AddHyoji(1, MakeCellDef("出庫員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("出庫重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("処理区分"))

                Case "商品別入庫明細表"
                    PO_Joken.JokenNm = "商品別入庫明細表"
                    PO_Joken.DesignSheetNm = "商品別入庫明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "入庫倉庫"
                    PO_Joken.Key(3) = "入出庫日"
                    PO_Joken.LineCount = 1
                    ' DenkuCd 711 limits the report to detail code 711 plus rows whose header code
                    ' is 710.
                    PO_Joken.DenkuCd = "711"
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))

                    PO_Joken.AddHyoji(1, MakeCellDef("入庫倉庫"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入出庫日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入庫倉庫"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入庫員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("入庫重量"))

                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("処理区分"))

                Case "入出庫合計表"
                    PO_Joken.JokenNm = "入出庫合計表"
                    PO_Joken.DesignSheetNm = "入出庫合計表"
                    ' The summary preset adds no display columns and uses 56 rows per page.
                    PO_Joken.PageRowCount = 56
                    PO_Joken.DataStartLine = 8

                    ' Grouped by voucher number and then product with no third level, so
                    ' SetOtherValue writes level-1 subtotals only.
                    PO_Joken.Key(1) = "伝票No"
                    PO_Joken.Key(2) = "商品"
                    PO_Joken.Key(3) = ""
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    ' Marks this preset as the summary form.
                    PO_Joken.SyukeiGokei = True
                Case Else
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Exit Try
            End Select

            SetDefaultJoken = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                         st.GetFrame(0).GetMethod.Name
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Fills the three sort combos with the same items. Their texts are exactly what GetData,
    ''' MakeGoukeiSQL and SetOtherValue match in Joken.Key.
    ''' </summary>
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, ByRef PO_Combo2 As Ctl_GcColorCombo, ByRef PO_Combo3 As Ctl_GcColorCombo)
        Dim ErrMsg As String = ""       'エラーメッセージ
        Dim curCombo As Ctl_GcColorCombo

        Try
            '初期化
            For i As Integer = 1 To 3
                ' Picks the combo for levels 1, 2 and 3 in turn.
                Select Case i
                    Case 1
                        curCombo = PO_Combo1
                    Case 2
                        curCombo = PO_Combo2
                    Case Else
                        curCombo = PO_Combo3
                End Select

                With curCombo
                    .Items.Clear()

                    ' Combos 2 and 3 begin with a blank item so their levels can be left unused;
                    ' combo 1 has no blank item.
                    If i <> 1 Then
                        .AddList("", "")
                    End If
                    .AddList("出庫倉庫", "出庫倉庫")
                    .AddList("入庫倉庫", "入庫倉庫")
                    .AddList("商品", "商品")
                    .AddList("入出庫日", "入出庫日")
                    .AddList("伝票No", "伝票No")
                    .AddList("処理区分", "処理区分")
                    .AddList("伝区", "伝区")
                    .AddList("商品カナ名", "商品カナ名")
                    ' The classification items use the configured titles, which the key Case
                    ' labels also accept.
                    .AddList(gstrHIN_BNR1, gstrHIN_BNR1)
                    .AddList(gstrHIN_BNR2, gstrHIN_BNR2)
                    .AddList(gstrHIN_BNR3, gstrHIN_BNR3)
                End With
            Next

            ' Index 0 selects 出庫倉庫 in combo 1 and the blank item in combos 2 and 3.
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                     st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                     st.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 出力用の入出庫データを取得する。
    ''' </summary>
    ''' <param name="PI_Joken">検索条件</param>
    ''' <param name="PO_ds">入出庫データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetExportData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Builds an export query: the columns come from gusrFK12_ColSelect, the joins follow
        ' MakeJoinTblSQL, and the ordering comes from the FK12 sort settings.
        Dim sbSql As New System.Text.StringBuilder
        Dim strSelect As String

        ' Stays -255 on failure, with the reason in PO_ErrMsg.
        GetExportData = -255


        Try
            PO_ErrMsg = ""
            strSelect = ""
            ' The SELECT list is made from each entry's SqlColNm, joined with ', '.
            For i As Integer = 0 To UBound(gusrFK12_ColSelect)
                If strSelect <> "" Then
                    strSelect = strSelect & ", "
                End If
                strSelect = strSelect & gusrFK12_ColSelect(i).SqlColNm
            Next i


            'SQL生成
            'SELECT
            sbSql.AppendLine("SELECT DISTINCT ")

            ' The query uses SELECT DISTINCT, which drops identical rows. The detail voucher and
            ' line numbers are selected under aliases because with DISTINCT, SQL Server allows
            ' ORDER BY only on selected items, and the final ordering uses them.
            sbSql.AppendLine(" NB.DATA_NO AS B_DATA_NO, NB.LINE_NO AS B_LINE_NO, ")                                                       '伝票内部連番

            sbSql.AppendLine(strSelect)
            sbSql.AppendLine("FROM ")


            '   ヘッダー
            sbSql.AppendLine("D41_NYUSYU_HD AS NH ")
            ' The joins mirror MakeJoinTblSQL. This one also adds the department master as BK and
            ' joins JG on the header's company.
            sbSql.AppendLine("INNER JOIN D42_NYUSYU_BD AS NB ON ")
            sbSql.AppendLine(" NB.DATA_NO = NH.DATA_NO AND NB.KAISYA_CD = NH.KAISYA_CD ")

            sbSql.AppendLine("LEFT JOIN M50_SOUKO AS SO_MEI ON " & _
                             " SO_MEI.SOUKO_CD = NB.SOUKO_CD AND SO_MEI.KAISYA_CD = NH.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M50_SOUKO AS SO_SYU ON " & _
                             " SO_SYU.SOUKO_CD = NH.SYUSOUKO_CD AND SO_SYU.KAISYA_CD = NH.KAISYA_CD ")
            sbSql.AppendLine(" LEFT JOIN M50_SOUKO AS SO_NYU ON " & _
                             " SO_NYU.SOUKO_CD = NH.NYUSOUKO_CD AND SO_NYU.KAISYA_CD = NH.KAISYA_CD ")

            sbSql.AppendLine("INNER JOIN C06_DENKU AS DN ON " & _
                             " DN.DENKU_CD = NB.DENKU_CD AND DN.KAISYA_CD = NB.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = NH.TAN_CD AND TN.KAISYA_CD = NH.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = NH.BUKA_CD AND BK.KAISYA_CD = NH.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = NH.JIGYOU_CD AND JG.KAISYA_CD = NH.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " & _
                             " HNS.HIN_SYU_CD = NB.HIN_SYU_CD AND HNS.KAISYA_CD = NB.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M52_HIN AS HN ON " & _
                             " HN.HIN_CD = NB.HIN_CD AND HN.KAISYA_CD = NB.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " & _
                             " KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")

            sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " & _
                             " HNB1.HIN_BNR_KBN = '1' AND " & _
                             " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " & _
                             " HNB2.HIN_BNR_KBN = '2' AND " & _
                             " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " & _
                             " HNB3.HIN_BNR_KBN = '3' AND " & _
                             " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " & _
                             " HNB4.HIN_BNR_KBN = '4' AND " & _
                             " HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " & _
                             " HNB5.HIN_BNR_KBN = '5' AND " & _
                             " HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
            sbSql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " & _
                             " HNB6.HIN_BNR_KBN = '6' AND " & _
                             " HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")

            ' JB is matched here on order number and JMEI_SEQ, whereas MakeJoinTblSQL uses
            ' JDATA_NO.
            sbSql.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JYU_NO = NB.JYU_NO AND JB.JMEI_SEQ = NB.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")

            '出庫・入庫検索表(出庫倉庫or入庫倉庫がある場合)
            If Trim(PI_Joken.NyuSoukoCd) <> "" Or Trim(PI_Joken.SyuSoukoCd) <> "" Then
                ' Same warehouse lookup table as in MakeJoinTblSQL, needed by MakeJokenSQL's
                ' warehouse conditions when a warehouse code is set.
                sbSql.AppendLine("LEFT JOIN  ")
                sbSql.AppendLine("( ")
                sbSql.AppendLine("SELECT H.DATA_NO,B.MEI_SEQ,H.NYUSOUKO_CD,H.SYUSOUKO_CD  ")
                sbSql.AppendLine("FROM D41_NYUSYU_HD AS H ")
                sbSql.AppendLine("LEFT JOIN D42_NYUSYU_BD AS B ON  ")
                sbSql.AppendLine("B.DATA_NO = H.DATA_NO AND  ")
                sbSql.AppendLine("B.KAISYA_CD ='" & gstrKaiCd & "' ")
                sbSql.AppendLine("WHERE H.DENKU_CD<>'714' AND " & _
                                 "H.DEN_YMD >='" & SqlStr(PI_Joken.DenYmdFr) & "' AND " & _
                                 "H.DEN_YMD<='" & SqlStr(PI_Joken.DenYmdTo) & "' AND " & _
                                 "H.KAISYA_CD='" & gstrKaiCd & "' ")
                sbSql.AppendLine("UNION ALL ")
                sbSql.AppendLine("SELECT H.DATA_NO,B.MEI_SEQ, ")
                sbSql.AppendLine("CASE B.DENKU_CD WHEN '711' THEN SOUKO_CD ELSE '' END AS NYUSOUKO_CD, ")
                sbSql.AppendLine("CASE B.DENKU_CD WHEN '712' THEN SOUKO_CD ELSE '' END AS SYUSOUKO_CD ")
                sbSql.AppendLine("FROM D41_NYUSYU_HD AS H  ")
                sbSql.AppendLine("LEFT JOIN D42_NYUSYU_BD AS B ON  ")
                sbSql.AppendLine("B.DATA_NO = H.DATA_NO AND  ")
                sbSql.AppendLine("B.KAISYA_CD ='" & gstrKaiCd & "' ")
                sbSql.AppendLine("WHERE H.DENKU_CD='714' AND " & _
                                 "H.DEN_YMD >='" & SqlStr(PI_Joken.DenYmdFr) & "' AND " & _
                                 "H.DEN_YMD<='" & SqlStr(PI_Joken.DenYmdTo) & "' AND " & _
                                 "H.KAISYA_CD='" & gstrKaiCd & "' ")
                sbSql.AppendLine(") AS SEARCH_SOUKO ON ")
                sbSql.AppendLine("SEARCH_SOUKO.DATA_NO=NB.DATA_NO AND  ")
                sbSql.AppendLine("SEARCH_SOUKO.MEI_SEQ=NB.MEI_SEQ   ")
            End If

            'Where
            ''データテーブル準備SQLのWhere条件過多
            sbSql.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            ''データテーブル準備SQLのWhere条件過多

            '固有の条件
            sbSql.AppendLine("NH.KAISYA_CD = '" & gstrKaiCd & "' ")

            'Order By
            sbSql.AppendLine("ORDER BY ")
            ' Up to three user sort items come from gintFK12_SortCol and gstrFK12_SortType, each
            ' followed by a comma, and the voucher and line order always closes the list. One item
            ' NH.DEN_YMD with DESC gives ORDER BY NH.DEN_YMD DESC, B_DATA_NO ASC, B_LINE_NO ASC.
            For lngK As Integer = 0 To 2
                If gintFK12_SortCol(lngK) <> "" Then
                    sbSql.AppendLine(gintFK12_SortCol(lngK) & " " & gstrFK12_SortType(lngK) & ", ")
                End If
            Next lngK
            ' These aliases are the ones selected at the top, which DISTINCT requires.
            sbSql.AppendLine(" B_DATA_NO ASC, B_LINE_NO ASC ") '伝票内部連番 ASC, 行No ASC

            ' A negative result means the read failed; on success PO_ds holds the rows.
            If gcnnMain.ExecuteAdapter(sbSql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "入出庫データの読み込みに失敗しました"
                Exit Try
            End If

            GetExportData = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                         st.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & _
                         st.GetFrame(0).GetMethod.Name
        Finally
        End Try
    End Function

    ''' <summary>
    ''' SQL文字列リテラル用にシングルクォートをエスケープする
    ''' </summary>
    ''' <param name="PI_Value">値</param>
    ''' <returns>エスケープ後の値</returns>
    ''' <remarks></remarks>
    Private Function SqlStr(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string, so callers can concatenate the result directly.
        If PI_Value Is Nothing Then
            Return ""
        End If
        ' Doubling each quote lets the value sit inside a quoted SQL literal: it's becomes it''s.
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' SQL数値リテラル用に値を整形する（数値でなければNULL）
    ''' </summary>
    ''' <param name="PI_Value">値</param>
    ''' <returns>数値文字列</returns>
    ''' <remarks></remarks>
    Private Function SqlNum(ByVal PI_Value As String) As String
        ' IsNumeric and CDec parse with the current culture, and the invariant-culture output uses
        ' a period and no grouping: '1,234.5' becomes 1234.5.
        If IsNumeric(PI_Value) Then
            Return CDec(PI_Value).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' Anything that is not numeric, including an empty string, becomes the NULL literal.
        Return "NULL"
    End Function
End Module
