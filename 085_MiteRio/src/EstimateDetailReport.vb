Imports VBReport.Document
''' <summary>
''' Builds the SQL for the estimate detail and total reports from a Joken, and saves and loads named
''' Joken presets. Besides its parameters, it reads the module fields m_curJoken and m_frmSyori and
''' global settings.
''' </summary>
Module EstimateDetailReport

#Region "見積明細表条件（メモリ内容）"
    ''' <summary>
    ''' These values are stored in presets as integers and written into the GENKAKE_FL condition, so
    ''' they must match that column's codes.
    ''' </summary>
    Public Enum enmJokenTorihiki
        All = 0
        Kake = 1
        Cash = 2
    End Enum
    ''' <summary>
    ''' Report conditions held in memory. The arrays and lists are Nothing until Initialize runs, so
    ''' Initialize, or one of the preset loaders, must be called before use. Key, ColNm_Key,
    ''' ColNm_KeyRm and ColNm_KeyIsDate have four slots, of which only 1 to 3 are used; GokeiOn uses
    ''' all four.
    ''' </summary>
    Public Structure Joken
        ''' <summary>
        ''' The estimate-date range is compared as quoted text against H.DEN_YMD with &gt;= and
        ''' &lt;=, so both ends are inclusive. An empty value adds no bound on that side, and quotes
        ''' inside a value are doubled by SqlStr before it is quoted.
        ''' </summary>
        Public DenYmdFr As String
        Public DenYmdTo As String
        ''' <summary>
        ''' The change-date range goes through Com06_DayFmt before a time suffix is added, so its
        ''' text must be in a form that helper accepts. The From end gets 00:00:00 and the To end
        ''' gets 23:59:59.
        ''' </summary>
        Public ChgYmdFr As String
        Public ChgYmdTo As String
        ''' <summary>
        ''' GetData fills ColNm_Key, ColNm_KeyRm and ColNm_KeyIsDate on m_curJoken from the sort
        ''' definitions, giving the report layer the result column names for each used key. Presets
        ''' never store these three arrays, so they are rebuilt on every GetData call.
        ''' </summary>
        Public ColNm_Key() As String
        Public ColNm_KeyRm() As String
        Public ColNm_KeyIsDate() As Boolean
        Public JokenNm As String
        ''' <summary>
        ''' Key holds the sort labels offered by SetSortCombo, and SetSortDef and MakeGoukeiSQL pick
        ''' their SQL by exact match on the same labels. An empty string marks an unused key, and
        ''' slot 0 is never read.
        ''' </summary>
        Public Key() As String
        ''' <summary>
        ''' GokeiOn is saved as GokeiOn0 to GokeiOn3 with the text "1" or "0", and read back with
        ''' "1" meaning True and anything else False.
        ''' </summary>
        Public GokeiOn() As Boolean
        ''' <summary>
        ''' Among the defaults built by SetDefaultJoken, SyukeiGokei is True only in the 見積合計表
        ''' preset.
        ''' </summary>
        Public SyukeiGokei As Boolean
        ''' <summary>
        ''' LineCount 1 means single-line output. GetData's blank-column trimming treats any other
        ''' value, not just 2, as the paired two-line layout.
        ''' </summary>
        Public LineCount As Integer
        Public MeisaiMemo As Boolean
        ''' <summary>
        ''' With MeisaiLoss False, MakeJokenSQL drops lines with LOSS_FL 1. With MeisaiKei False it
        ''' drops the four slip types CA1 to CA4.
        ''' </summary>
        Public MeisaiLoss As Boolean
        Public MeisaiKei As Boolean
        ''' <summary>
        ''' The two relay flags filter H.JYU_RELAY_FL: only Ari set gives = 1, only Nasi set gives =
        ''' 0, and both set or both cleared leave the column unfiltered.
        ''' </summary>
        Public JyuRelay_Ari As Boolean
        Public JyuRelay_Nasi As Boolean
        ''' <summary>
        ''' ZeiKomi changes three things together: the TARGET_KIN expression in GetData and
        ''' MakeGoukeiSQL, a ZEIDEN_FL condition on the slip-type join in MakeJoinTblSQL, and a
        ''' ZEIDEN_FL filter in MakeJokenSQL.
        ''' </summary>
        Public ZeiKomi As Boolean
        ''' <summary>
        ''' The display lists hold CellDefs added through AddHyoji. List order is column order, and
        ''' SaveUserJoken stores each list as comma-separated IDs, which SetUserJoken turns back
        ''' into cells through MakeCellDef.
        ''' </summary>
        Public FirstRowDisplayItems As List(Of CellDef)
        Public SecondRowDisplayItems As List(Of CellDef)
        ''' <summary>
        ''' The three state flags choose which MIT_STATE values pass: Kari 10, Mitumori 1 and Sittyu
        ''' 0. All three set means no state filter.
        ''' </summary>
        Public MitStateKari As Boolean
        Public MitStateMitumori As Boolean
        Public MitStateSittyu As Boolean
        ''' <summary>
        ''' Only this range is trimmed before its empty check. The untrimmed text is what goes into
        ''' the SQL, so a value with surrounding spaces is compared with those spaces.
        ''' </summary>
        Public MitNoFr As String
        Public MitNoTo As String
        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String
        Public TokskCd As String
        Public NounyuCd As String
        ''' <summary>
        ''' Fields ending in _Like become substring LIKE searches with % on both sides. Most of the
        ''' other text fields become exact equality or range checks.
        ''' </summary>
        Public Gotantou_Like As String
        Public Shihahou_Like As String
        Public Nounyukigen_Like As String
        Public Yukokigen_Like As String
        Public TikuCd As String
        Public Kenmei_Like As String
        Public Tekiyou_Like As String
        Public Memo_Like As String
        Public InpmanCd As String
        ''' <summary>
        ''' Torihiki is saved as its integer text and compared directly to H.GENKAKE_FL, so Kake
        ''' gives "H.GENKAKE_FL = 1".
        ''' </summary>
        Public Torihiki As enmJokenTorihiki
        Public DenkuCd As String
        Public SoukoCd As String
        ''' <summary>
        ''' The product-code range is a quoted-text comparison on the line's B.HIN_CD, inclusive at
        ''' both ends.
        ''' </summary>
        Public HinCdFr As String
        Public HinCdTo As String
        Public Hinmei_Like As String
        Public HinNm2_Like As String
        ''' <summary>
        ''' SunPou1 to Sunpou4 each give only an upper bound, B.SUNPOU_n &lt;= value, on the size
        ''' stored on the estimate line.
        ''' </summary>
        Public SunPou1 As String
        Public SunPou2 As String
        Public SunPou3 As String
        Public Sunpou4 As String
        ''' <summary>
        ''' The weight, count, unit-price and amount ranges go through SqlNum, so text that
        ''' IsNumeric rejects becomes NULL in the comparison.
        ''' </summary>
        Public JurFr As String
        Public JurTo As String
        Public HinSyuCd As String
        Public InsuFr As String
        Public InsuTo As String
        Public TankaFr As String
        Public TankaTo As String
        Public KinFr As String
        Public KinTo As String
        Public SirskCd As String
        Public Bikou_Like As String
        ''' <summary>
        ''' Mark is compared as a number to B.CHECK_MK through SqlNum, while MakeCellDef shows
        ''' CHECK_MK 1 as ○.
        ''' </summary>
        Public Mark As String
        ''' <summary>
        ''' Tekiyou True keeps slip-type C90 lines, which MakeJokenSQL drops otherwise. The value is
        ''' saved as "1" or "0".
        ''' </summary>
        Public Tekiyou As Boolean
        Public TokskKbn1 As String
        Public TokskKbn2 As String
        Public TokskKbn3 As String
        Public TokskKbn4 As String
        Public TokskKbn5 As String
        Public TokskBnrCd As String
        ''' <summary>
        ''' TokskSime is matched against the customer's three closing-day columns, and "0" and "00"
        ''' are handled as a special case in MakeJokenSQL.
        ''' </summary>
        Public TokskSime As String
        Public TokJigyouCd As String
        Public TokBukaCd As String
        Public TokTanCd As String
        ''' <summary>
        ''' The billing-customer code filters H.SEQSK_CD on the header. The three billing name
        ''' fields are matched exactly against the TK2 join on that same code.
        ''' </summary>
        Public SeiKskCd As String
        Public SeikskNm As String
        Public SeikskNm2 As String
        Public SeikskRm As String
        ''' <summary>
        ''' The product class and category fields filter columns of the HN join, which is a LEFT
        ''' JOIN, so setting any of them also drops lines whose product has no master record.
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
        ''' HiJyu filters KS.HIJYU, Teijyaku filters HN.SUNPOU_4 and LotKubun filters HN.LOT_FL,
        ''' each as quoted text.
        ''' </summary>
        Public HiJyu As String
        Public Teijyaku As String
        Public LotKubun As String
        Public KaiPage As Boolean
        ''' <summary>
        ''' DesignSheetNm, PageRowCount and DataStartLine are saved with each preset. The default
        ''' presets set a sheet name per report.
        ''' </summary>
        Public DesignSheetNm As String
        Public PageRowCount As Integer
        Public DataStartLine As Integer
        ''' <summary>
        ''' Joken is a value type, but its arrays and lists are references. A copy of a Joken shares
        ''' them with the original until one side calls Initialize, which gives that copy new ones
        ''' and leaves the other copy's contents unchanged.
        ''' </summary>
        Public Sub Initialize()
            Me.DenYmdFr = ""
            Me.DenYmdTo = ""
            Me.ChgYmdFr = ""
            Me.ChgYmdTo = ""
            ' Four slots let the key numbers 1 to 3 be used directly as indexes. GetData, the
            ' presets and the loaders only ever touch slots 1 to 3 of these arrays.
            Me.ColNm_Key = {"", "", "", ""}
            Me.ColNm_KeyRm = {"", "", "", ""}
            ' New Boolean(3) allocates four elements, indexes 0 to 3, all False.
            Me.ColNm_KeyIsDate = New Boolean(3) {}
            Me.JokenNm = ""
            Me.Key = {"", "", "", ""}
            ' Subtotals default to on for flags 0 and 1 and off for flags 2 and 3.
            Me.GokeiOn = {True, True, False, False}
            Me.SyukeiGokei = False
            ' The default is the two-line layout. Every detail preset in SetDefaultJoken sets
            ' LineCount itself, while 見積合計表 keeps this 2.
            Me.LineCount = 2
            Me.MeisaiMemo = False
            Me.MeisaiLoss = False
            Me.MeisaiKei = False
            ' With both relay flags set, MakeJokenSQL adds no relay filter.
            Me.JyuRelay_Ari = True
            Me.JyuRelay_Nasi = True
            Me.ZeiKomi = True
            ' Fresh lists mean that AddHyoji after Initialize always starts both rows at column 0.
            Me.FirstRowDisplayItems = New List(Of CellDef)
            Me.SecondRowDisplayItems = New List(Of CellDef)
            ' With these defaults, the state filter keeps MIT_STATE 10 and 1.
            Me.MitStateKari = True
            Me.MitStateMitumori = True
            Me.MitStateSittyu = False
            Me.MitNoFr = ""
            Me.MitNoTo = ""
            Me.JigyouCd = ""
            Me.BukaCd = ""
            Me.TanCd = ""
            Me.TokskCd = ""
            Me.NounyuCd = ""
            Me.Gotantou_Like = ""
            Me.Shihahou_Like = ""
            Me.Nounyukigen_Like = ""
            Me.Yukokigen_Like = ""
            Me.TikuCd = ""
            Me.Kenmei_Like = ""
            Me.Tekiyou_Like = ""
            Me.Memo_Like = ""
            Me.InpmanCd = ""
            ' With All, MakeJokenSQL adds no GENKAKE_FL condition.
            Me.Torihiki = enmJokenTorihiki.All
            Me.DenkuCd = ""
            Me.SoukoCd = ""
            Me.HinCdFr = ""
            Me.HinCdTo = ""
            Me.Hinmei_Like = ""
            Me.HinNm2_Like = ""
            Me.SunPou1 = ""
            Me.SunPou2 = ""
            Me.SunPou3 = ""
            Me.Sunpou4 = ""
            Me.JurFr = ""
            Me.JurTo = ""
            Me.HinSyuCd = ""
            Me.InsuFr = ""
            Me.InsuTo = ""
            Me.TankaFr = ""
            Me.TankaTo = ""
            Me.KinFr = ""
            Me.KinTo = ""
            Me.SirskCd = ""
            Me.Bikou_Like = ""
            Me.Mark = ""
            Me.Tekiyou = False
            Me.TokskKbn1 = ""
            Me.TokskKbn2 = ""
            Me.TokskKbn3 = ""
            Me.TokskKbn4 = ""
            Me.TokskKbn5 = ""
            Me.TokskBnrCd = ""
            Me.TokskSime = ""
            Me.TokJigyouCd = ""
            Me.TokBukaCd = ""
            Me.TokTanCd = ""
            Me.SeiKskCd = ""
            Me.SeikskNm = ""
            Me.SeikskNm2 = ""
            Me.SeikskRm = ""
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
            Me.HiJyu = ""
            Me.Teijyaku = ""
            Me.LotKubun = ""
            Me.KaiPage = False
            Me.DesignSheetNm = ""
            ' The presets set the same page values, except the total preset, which uses 58 rows.
            Me.PageRowCount = 60
            Me.DataStartLine = 8
        End Sub
        ''' <summary>
        ''' 見積明細に表示するセルの設定を追加する
        ''' </summary>
        ''' <param name="PI_hyojiNo"></param>
        ''' <param name="PI_cellDef"></param>
        ''' <remarks></remarks>
        Public Sub AddHyoji(PI_hyojiNo As Integer, PI_cellDef As CellDef)
            ' A cell's column is the count of its row before adding, so cells get columns 0, 1, 2
            ' and so on in call order. Y is 0 for the first row and 1 for the second, and any
            ' number other than 2 goes to the first row. In two-line layouts, calls must pair a
            ' first-row cell with a second-row cell so both lists stay the same length, because
            ' GetData reads both lists with one index.
            If PI_hyojiNo = 2 Then
                PI_cellDef.pt.X = Me.SecondRowDisplayItems.Count
                PI_cellDef.pt.Y = 1
                Me.SecondRowDisplayItems.Add(PI_cellDef)
            Else
                PI_cellDef.pt.X = Me.FirstRowDisplayItems.Count
                PI_cellDef.pt.Y = 0
                Me.FirstRowDisplayItems.Add(PI_cellDef)
            End If
        End Sub
    End Structure
    ''' <summary>
    ''' MakeCellDef leaves text items at LeftTxt and sets the numeric kinds on quantity, weight,
    ''' price, amount, size, unit-weight, specific-gravity and tolerance items.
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
        Kousa = 10
    End Enum
    ''' <summary>
    ''' Of the items MakeCellDef knows, only 見積日 sets day. Every other item keeps none.
    ''' </summary>
    Public Enum enmOutFormat
        none = 0
        day = 1
        ym = 2
    End Enum
    ''' <summary>
    ''' One report cell: its position, set by AddHyoji; header JpnNm; result column fieldNm; select
    ''' expression fieldSQL, which is empty when a fixed column supplies the value; its type; and
    ''' its width.
    ''' </summary>
    Public Structure CellDef
        ''' <summary>
        ''' pt.X is the column index and pt.Y is the row, 0 or 1. MakeCellDef leaves it at 0,0, and
        ''' AddHyoji sets it from the list length.
        ''' </summary>
        Public pt As Point
        ''' <summary>
        ''' ID is the text stored in presets and the key MakeCellDef matches on. JpnNm is the
        ''' header, which equals the ID except for a few items.
        ''' </summary>
        Public ID As String
        Public JpnNm As String
        ''' <summary>
        ''' fieldNm names the result column the report reads. For cells with an empty fieldSQL it is
        ''' one of the columns GetData always selects: SUR, INSU, JUR, GEN_ZEIOFF, TARGET_KIN or
        ''' ARARI.
        ''' </summary>
        Public fieldNm As String
        ''' <summary>
        ''' fieldSQL goes into the select list as written. When it is more than a bare column, it
        ''' carries its own alias, which must equal fieldNm for the report to find the value.
        ''' </summary>
        Public fieldSQL As String
        Public cellType As enmCellType
        ''' <summary>
        ''' The width defaults to 50, and MakeCellDef sets it for each known item.
        ''' </summary>
        Public cellWidth As Integer
        Public format As enmOutFormat
        Public Sub Initialize()
            Me.pt = New Point(0, 0)
            Me.ID = ""
            ' A single space is not empty, so GetData's trailing-blank check would keep a cell
            ' that still had it. MakeCellDef overwrites it with the ID straight away.
            Me.JpnNm = " "
            Me.fieldNm = ""
            Me.fieldSQL = ""
            Me.cellType = enmCellType.LeftTxt
            Me.cellWidth = 50
            Me.format = enmOutFormat.none
        End Sub
    End Structure
#End Region

#Region "見積明細表メモ"
    'フィールド
    '所属（SQL:見積D02、マスタ　ディスプレイ）、マスタコード，マスタ名称，フィールド名
    '
    '・得意先          M32  \  TOKSK_RM      TOKSK_CD
    '・倉庫            M50   \  SOUKO_RM      SOUKO_CD
    '・商品コード      M52    \  HIN_CD
    '・商品カナ名      M52      \    HIN_KM
    '・商品分類１～６  M51        \  HIN_BNR_CD HIN_BNR_NM    HIN_BNR_KBN（分類区分）
    '・税区分          M01
    '・担当者（見積）  D01、M29  \  TAN_RM      TAN_CD
    '・納入先          M33   \  NOUNYU_RM   NOUNYU_CD
    '倉庫については、伝区ごとの倉庫が行によって違う可能性がある。
    '倉庫コードから倉庫名を表示する場合はマスタ参照の倉庫Ｋ外部結合がある。
    '----------------------------------------------------------------------------
    'キー１～３に「倉庫」を設定した場合も参照のためマスタを外部結合する。
#End Region

#Region "見積明細表作成処理（メイン処理）"
    ''' <summary>
    ''' Sort key definition. The _SQL members go into the select list and the ORDER BY, and the
    ''' _FieldNm members name the resulting columns.
    ''' </summary>
    Public Structure MeisaiSortDef
        ''' <summary>
        ''' KeyCd_SQL and KeyNm_SQL go into GetData's select list, so those built with ISNULL carry
        ''' an alias equal to KeyCd_FieldNm or KeyNm_FieldNm.
        ''' </summary>
        Public KeyCd_SQL As String
        Public KeyNm_SQL As String
        ''' <summary>
        ''' Sort_SQL holds a bare column, because an ORDER BY item cannot contain the AS alias that
        ''' the select expressions carry.
        ''' </summary>
        Public Sort_SQL As String
        Public KeyCd_FieldNm As String
        Public KeyNm_FieldNm As String
        ''' <summary>
        ''' isDate is True only for 見積日, and GetData copies it to ColNm_KeyIsDate.
        ''' </summary>
        Public isDate As Boolean
        ''' <summary>
        ''' Every string starts as empty rather than Nothing, which GetData relies on when it calls
        ''' Trim on unmatched entries.
        ''' </summary>
        Public Sub Initialize()
            Me.KeyCd_SQL = ""
            Me.KeyNm_SQL = ""
            Me.Sort_SQL = ""
            Me.KeyCd_FieldNm = ""
            Me.KeyNm_FieldNm = ""
            Me.isDate = False
        End Sub
    End Structure

    ''' <summary>
    ''' Builds and runs the detail query and returns 0, or -255 with the reason in PO_ErrMsg.
    ''' PI_Joken is passed by reference, so trailing blank columns removed here stay removed for the
    ''' caller. The joins and filters come from PI_Joken, while the select list, the ORDER BY and
    ''' the ColNm_Key fields are built from m_curJoken.
    ''' </summary>
    Public Function GetData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder
        ' intRtn starts at -255 and becomes 0 only after the query has run, so both the GoTo on a
        ' failed query and the Catch return -255.
        Dim intRtn As Integer = -255
        ' fieldList holds the select items that follow the two fixed header columns. Their order
        ' is amount and quantity columns, first-row fields, second-row fields, then sort-key
        ' fields, and the IndexOf checks keep each exact text once.
        Dim fieldList As New List(Of String)
        ' SetSortDef adds exactly three entries, index 0 for key 1 up to index 2 for key 3.
        Dim sortDefList As New List(Of MeisaiSortDef)

        Try
            ' PO_ErrMsg is cleared first, so after a call any text in it comes from this call.
            PO_ErrMsg = ""
            '----------------------------------------------------------------------------
            '非表示フィールドをオブジェクト削除
            '----------------------------------------------------------------------------
            If PI_Joken.FirstRowDisplayItems.Count > 0 Then
                ' The loop runs backwards so RemoveAt does not shift entries it has not visited
                ' yet. It stops at the first non-empty header, so only trailing blank columns are
                ' removed and blanks between columns keep their place.
                For L1x As Integer = PI_Joken.FirstRowDisplayItems.Count - 1 To 0 Step -1
                    ' Example with LineCount 1 and first-row headers A, "", B, "", "": the loop
                    ' removes indexes 4 and 3, stops at B, and leaves A, "", B.
                    If PI_Joken.LineCount = 1 Then
                        '２行にしない場合、１行目が「"」なら削除
                        If PI_Joken.FirstRowDisplayItems(L1x).JpnNm = "" Then
                            PI_Joken.FirstRowDisplayItems.RemoveAt(L1x)
                            ' In single-line output the second row is emptied as soon as one
                            ' trailing blank is removed.
                            PI_Joken.SecondRowDisplayItems.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        ' The second row is read with the first row's index, which needs it to be
                        ' at least as long as the first row. A column is removed only when both of
                        ' its cells have an empty header.
                        If PI_Joken.FirstRowDisplayItems(L1x).JpnNm = "" And PI_Joken.SecondRowDisplayItems(L1x).JpnNm = "" Then
                            ' Example in two-line mode, with pairs (X, Y), ("", "C"), ("", ""):
                            ' the last column is removed and the pair with C stops the loop, so an
                            ' empty first-row header can remain above a filled second-row cell.
                            PI_Joken.FirstRowDisplayItems.RemoveAt(L1x)
                            PI_Joken.SecondRowDisplayItems.RemoveAt(L1x)
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If
            '----------------------------------------------------------------------------
            '並べ替えフィールド定義のセット
            SetSortDef(sortDefList)
            '----------------------------------------------------------------------------
            '金額計算方法チェック
            If m_curJoken.ZeiKomi = True Then
                ' For tax-included output, a header with TAX_PROC_FL 2 takes the line's B.KIN; any
                ' other value takes B.ZEIOFF plus B.IKKATUZEI. Tax-excluded output takes B.ZEIOFF
                ' alone.
                fieldList.Add("CASE H.TAX_PROC_FL WHEN " & 2 & " THEN B.KIN ELSE (B.ZEIOFF+B.IKKATUZEI) END AS TARGET_KIN")
            Else
                ' Tax-excluded mode takes the line's ZEIOFF as it stands, with no CASE on the
                ' header's tax handling.
                fieldList.Add("(B.ZEIOFF) AS TARGET_KIN")
            End If
            ' These columns are always selected. That is why the display cells for quantity,
            ' weight, cost, amount and profit carry an empty fieldSQL.
            fieldList.Add("B.GEN_ZEIOFF")
            ' Gross profit is always tax-excluded. ZEIOFF 10000 and GEN_ZEIOFF 7000 give ARARI
            ' 3000, whatever ZeiKomi says.
            fieldList.Add("(B.ZEIOFF - B.GEN_ZEIOFF) AS ARARI")
            ' SUR, INSU and JUR are selected unconditionally, so the quantity, count and weight
            ' cells can read them by fieldNm whatever the display lists hold.
            fieldList.Add("B.SUR")
            fieldList.Add("B.INSU")
            fieldList.Add("B.JUR")
            '----------------------------------------------------------------------------

            '選択フィールドの重複を除外
            '----------------------------------------------------------------------------
            For L1x As Integer = 0 To m_curJoken.FirstRowDisplayItems.Count - 1
                ' The fields come from m_curJoken even though the blank columns were trimmed on
                ' PI_Joken. When the two differ, the select list follows m_curJoken's cells.
                Dim fSQL As String = m_curJoken.FirstRowDisplayItems(L1x).fieldSQL.Trim
                If fSQL <> "" Then
                    ' Only identical trimmed text is merged. Two different expressions that
                    ' produce the same column alias would both be selected.
                    If fieldList.IndexOf(fSQL) < 0 Then
                        ' The first occurrence wins, so an expression used in both rows, or in
                        ' both a cell and a sort key, is selected once and every user reads the
                        ' same column.
                        fieldList.Add(fSQL)
                    End If
                End If
            Next
            ' The second row is handled like the first and after it, so its new expressions follow
            ' the first row's in the select list.
            For L1x As Integer = 0 To m_curJoken.SecondRowDisplayItems.Count - 1
                Dim fSQL As String = m_curJoken.SecondRowDisplayItems(L1x).fieldSQL.Trim
                If fSQL <> "" Then
                    If fieldList.IndexOf(fSQL) < 0 Then
                        fieldList.Add(fSQL)
                    End If
                End If
            Next
            '----------------------------------------------------------------------------
            '並べ替えキーのフィールド定義追加
            '----------------------------------------------------------------------------
            For L1x As Integer = 0 To sortDefList.Count - 1
                ' Sort key expressions are added after the display fields, with the same duplicate
                ' check.
                Dim kSQL As String = sortDefList(L1x).KeyCd_SQL.Trim
                If kSQL.Trim <> "" Then
                    If fieldList.IndexOf(kSQL) < 0 Then
                        fieldList.Add(kSQL)
                    End If
                End If
                ' Keys with no name column, such as 見積日, 見積No and 商品カナ名, have an empty KeyNm_SQL
                ' and add nothing here.
                kSQL = sortDefList(L1x).KeyNm_SQL.Trim
                If kSQL <> "" Then
                    If fieldList.IndexOf(kSQL) < 0 Then
                        fieldList.Add(kSQL)
                    End If
                End If
            Next
            '----------------------------------------------------------------------------
            '----------------------------------------------------------------------------
            'SQL文作成
            strSQL.AppendLine("SELECT ")
            ' The two header columns are written first without a comma, which lets every later
            ' item start with " ,".
            strSQL.AppendLine(" H.MDATA_NO, H.MIT_NO ")      '必須項目
            '----------------------------------------------------------------------------
            For L1x As Integer = 0 To fieldList.Count - 1
                strSQL.AppendLine(" ," & fieldList(L1x))
            Next
            '----------------------------------------------------------------------------
            strSQL.AppendLine("FROM ")
            ' The FROM list is built from PI_Joken, so PI_Joken.ZeiKomi decides the ZEIDEN_FL join
            ' condition while the amount expression above followed m_curJoken.ZeiKomi.
            strSQL.Append(MakeJoinTblSQL(PI_Joken))
            ' Every condition from MakeJokenSQL ends with "AND ", and the company condition on the
            ' next line closes the chain. With no filters, the WHERE holds only the company check.
            strSQL.Append("WHERE " & MakeJokenSQL(PI_Joken))
            ' The company condition has no trailing AND, so it closes whatever chain MakeJokenSQL
            ' left open.
            strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' ORDER BY is appended without a line break, so the EndsWith checks below can test for
            ' the exact text "ORDER BY ".
            strSQL.Append("ORDER BY ")
            ' Every key but the first one written gets a comma in front. Unused keys get blank
            ' column names, so the report layer treats them as absent.
            For L1x As Integer = 1 To 3
                ' The key labels are read from m_curJoken, the same source SetSortDef used, so
                ' sortDefList index L1x - 1 always belongs to key L1x.
                If m_curJoken.Key(L1x) = "" Then
                    m_curJoken.ColNm_Key(L1x) = ""
                    m_curJoken.ColNm_KeyRm(L1x) = ""
                Else
                    '最初を除いてカンマ区切り追加
                    If Not strSQL.ToString.EndsWith("ORDER BY ") Then strSQL.Append(", ")
                    ' Example: keys 得意先, empty, 見積No give "ORDER BY H.TOKSK_CD ASC , H.MIT_NO ASC
                    ' , H.MDATA_NO ASC, B.LINE_NO ASC".
                    strSQL.Append(sortDefList(L1x - 1).Sort_SQL & " ASC ")
                    ' Trim removes stray spaces, so the report layer gets exact column names to
                    ' look up in the result table.
                    m_curJoken.ColNm_Key(L1x) = sortDefList(L1x - 1).KeyCd_FieldNm.Trim
                    m_curJoken.ColNm_KeyRm(L1x) = sortDefList(L1x - 1).KeyNm_FieldNm.Trim
                    ' ColNm_KeyIsDate is set only for used keys. For an unused key the array keeps
                    ' whatever value it already held.
                    m_curJoken.ColNm_KeyIsDate(L1x) = sortDefList(L1x - 1).isDate
                End If
            Next
            ' Within equal keys, MDATA_NO and LINE_NO keep the lines of one estimate together and
            ' in line order.
            If Not strSQL.ToString.EndsWith("ORDER BY ") Then strSQL.Append(", ")
            ' With no keys at all, the clause is just "ORDER BY H.MDATA_NO ASC, B.LINE_NO ASC".
            strSQL.AppendLine("H.MDATA_NO ASC, B.LINE_NO ASC ")
            '----------------------------------------------------------------------------

            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                ' A negative return from ExecuteAdapter gets this fixed message. If ExecuteAdapter
                ' throws instead, the Catch builds the message from the exception.
                PO_ErrMsg = "見積データの読み込みに失敗しました"
                GoTo Exit_Renamed
            End If
            intRtn = 0
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message names the method
            ' that holds the catch.
            Dim sTrace As New StackTrace
            Dim sFrame As StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                        sFrame.GetMethod.Name
        End Try
' The label sits after End Try, so the early GoTo, the Catch and a normal finish all return
' through it.
Exit_Renamed:
        Return intRtn
    End Function
    ''' <summary>
    ''' 並べ替え項目ごとの定義セット
    ''' </summary>
    ''' <param name="PO_sortDefList"></param>
    ''' <remarks></remarks>
    Public Sub SetSortDef(ByRef PO_sortDefList As List(Of MeisaiSortDef))
        ' Maps sort labels 1 to 3 of m_curJoken to SQL. Each entry holds select expressions, which
        ' may carry an alias, a bare ORDER BY expression, and the resulting column names. An empty
        ' or unknown label leaves an initialized, empty entry. Select Case takes the first match,
        ' so a category label equal to an earlier literal never reaches its own case.
        For L1x As Integer = 1 To 3
            ' A new entry for each key, so no values carry over from one key to the next.
            Dim colSortflg As New MeisaiSortDef
            colSortflg.Initialize()
            ' The labels come from m_curJoken, not from a parameter, so m_curJoken must already
            ' hold the keys when GetData calls this.
            Select Case m_curJoken.Key(L1x)
                ' Date and estimate-number keys have no name column, so both field names point at
                ' the code column.
                Case "見積日"
                    ' Dates sort on the raw H.DEN_YMD value, and isDate is passed on to
                    ' ColNm_KeyIsDate.
                    colSortflg.KeyCd_SQL = "H.DEN_YMD"
                    colSortflg.KeyNm_SQL = ""
                    colSortflg.Sort_SQL = "H.DEN_YMD"
                    colSortflg.KeyCd_FieldNm = "DEN_YMD"
                    colSortflg.KeyNm_FieldNm = "DEN_YMD"
                    colSortflg.isDate = True
                Case "得意先"
                    ' Customer keys take the code from the estimate header and the short name from
                    ' the TK join.
                    colSortflg.KeyCd_SQL = "H.TOKSK_CD"
                    ' The master is LEFT JOINed, so a missing record yields one space instead of
                    ' NULL.
                    colSortflg.KeyNm_SQL = "ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM"
                    colSortflg.Sort_SQL = "H.TOKSK_CD"
                    colSortflg.KeyCd_FieldNm = "TOKSK_CD"
                    colSortflg.KeyNm_FieldNm = "TOKSK_RM"
                Case "倉庫"
                    ' The warehouse key uses the line's B.SOUKO_CD, so lines of one estimate can
                    ' fall under different warehouses.
                    colSortflg.KeyCd_SQL = "B.SOUKO_CD"
                    colSortflg.KeyNm_SQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM"
                    colSortflg.Sort_SQL = "B.SOUKO_CD"
                    colSortflg.KeyCd_FieldNm = "SOUKO_CD"
                    colSortflg.KeyNm_FieldNm = "SOUKO_RM"
                Case "商品"
                    ' Product keys use the line's B.HIN_CD. The short name comes from the HN join
                    ' and is a space when the product master has no record.
                    colSortflg.KeyCd_SQL = "B.HIN_CD"
                    colSortflg.KeyNm_SQL = "ISNULL(HN.HIN_RM, ' ') AS HIN_RM"
                    colSortflg.Sort_SQL = "B.HIN_CD"
                    colSortflg.KeyCd_FieldNm = "HIN_CD"
                    colSortflg.KeyNm_FieldNm = "HIN_RM"
                Case "納入先"
                    colSortflg.KeyCd_SQL = "H.NOUNYU_CD"
                    colSortflg.KeyNm_SQL = "ISNULL(NN.NOUNYU_RM, ' ') AS NOUNYU_RM"
                    colSortflg.Sort_SQL = "H.NOUNYU_CD"
                    colSortflg.KeyCd_FieldNm = "NOUNYU_CD"
                    colSortflg.KeyNm_FieldNm = "NOUNYU_RM"
                Case "見積No"
                    colSortflg.KeyCd_SQL = "H.MIT_NO"
                    colSortflg.KeyNm_SQL = ""
                    colSortflg.Sort_SQL = "H.MIT_NO"
                    colSortflg.KeyCd_FieldNm = "MIT_NO"
                    colSortflg.KeyNm_FieldNm = "MIT_NO"
                Case "担当者"
                    ' Staff keys use the estimate's H.TAN_CD and the TN join, not the customer's
                    ' sales rep.
                    colSortflg.KeyCd_SQL = "H.TAN_CD"
                    colSortflg.KeyNm_SQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                    colSortflg.Sort_SQL = "H.TAN_CD"
                    colSortflg.KeyCd_FieldNm = "TAN_CD"
                    colSortflg.KeyNm_FieldNm = "TAN_RM"
                Case "商品カナ名"
                    ' The select replaces NULL with a space, but the ORDER BY uses the raw
                    ' HN.HIN_KM, and SQL Server sorts NULLs first in ascending order.
                    colSortflg.KeyCd_SQL = "ISNULL(HN.HIN_KM, ' ') AS HIN_KM"
                    colSortflg.KeyNm_SQL = ""
                    colSortflg.Sort_SQL = "HN.HIN_KM"
                    colSortflg.KeyCd_FieldNm = "HIN_KM"
                    colSortflg.KeyNm_FieldNm = "HIN_KM"
                ' Category keys match on the runtime value of gstrHIN_BNR1 to gstrHIN_BNR6. Code
                ' and name both come from the category master row, so a product without a matching
                ' category gets a space in each.
                Case gstrHIN_BNR1
                    colSortflg.KeyCd_SQL = "ISNULL(HNB1.HIN_BNR_CD, ' ') AS HIN_BNR_CD1"
                    colSortflg.KeyNm_SQL = "ISNULL(HNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1"
                    ' The sort uses the master's code, so lines whose category record is missing
                    ' have NULL here and come before all others.
                    colSortflg.Sort_SQL = "HNB1.HIN_BNR_CD"
                    colSortflg.KeyCd_FieldNm = "HIN_BNR_CD1"
                    colSortflg.KeyNm_FieldNm = "HIN_BNR_NM1"
                Case gstrHIN_BNR2
                    colSortflg.KeyCd_SQL = "ISNULL(HNB2.HIN_BNR_CD, ' ') AS HIN_BNR_CD2"
                    colSortflg.KeyNm_SQL = "ISNULL(HNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2"
                    colSortflg.Sort_SQL = "HNB2.HIN_BNR_CD"
                    colSortflg.KeyCd_FieldNm = "HIN_BNR_CD2"
                    colSortflg.KeyNm_FieldNm = "HIN_BNR_NM2"
                Case gstrHIN_BNR3
                    colSortflg.KeyCd_SQL = "ISNULL(HNB3.HIN_BNR_CD, ' ') AS HIN_BNR_CD3"
                    colSortflg.KeyNm_SQL = "ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3"
                    colSortflg.Sort_SQL = "HNB3.HIN_BNR_CD"
                    colSortflg.KeyCd_FieldNm = "HIN_BNR_CD3"
                    colSortflg.KeyNm_FieldNm = "HIN_BNR_NM3"
                Case gstrHIN_BNR4
                    colSortflg.KeyCd_SQL = "ISNULL(HNB4.HIN_BNR_CD, ' ') AS HIN_BNR_CD4"
                    colSortflg.KeyNm_SQL = "ISNULL(HNB4.HIN_BNR_NM, ' ') AS HIN_BNR_NM4"
                    colSortflg.Sort_SQL = "HNB4.HIN_BNR_CD"
                    colSortflg.KeyCd_FieldNm = "HIN_BNR_CD4"
                    colSortflg.KeyNm_FieldNm = "HIN_BNR_NM4"
                Case gstrHIN_BNR5
                    colSortflg.KeyCd_SQL = "ISNULL(HNB5.HIN_BNR_CD, ' ') AS HIN_BNR_CD5"
                    colSortflg.KeyNm_SQL = "ISNULL(HNB5.HIN_BNR_NM, ' ') AS HIN_BNR_NM5"
                    colSortflg.Sort_SQL = "HNB5.HIN_BNR_CD"
                    colSortflg.KeyCd_FieldNm = "HIN_BNR_CD5"
                    colSortflg.KeyNm_FieldNm = "HIN_BNR_NM5"
                Case gstrHIN_BNR6
                    colSortflg.KeyCd_SQL = "ISNULL(HNB6.HIN_BNR_CD, ' ') AS HIN_BNR_CD6"
                    colSortflg.KeyNm_SQL = "ISNULL(HNB6.HIN_BNR_NM, ' ') AS HIN_BNR_NM6"
                    colSortflg.Sort_SQL = "HNB6.HIN_BNR_CD"
                    colSortflg.KeyCd_FieldNm = "HIN_BNR_CD6"
                    colSortflg.KeyNm_FieldNm = "HIN_BNR_NM6"
            End Select
            ' The entry is added even when no case matched, which keeps the list at three entries
            ' in key order.
            PO_sortDefList.Add(colSortflg)
        Next
    End Sub
    ''' <summary>
    ''' WHERE句以降作成
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken) As String
        ' Every fragment appended ends with "AND " and a line break, so the result can follow
        ' "WHERE " directly and be closed by one more condition. When no filter applies, the
        ' result is an empty string.
        Dim strSQL As New System.Text.StringBuilder

        ' Lines with slip type C90 are dropped unless Tekiyou is set.
        If PI_Joken.Tekiyou = False Then
            ' With Initialize's defaults, this C90 filter, the loss filter, the CA1 to CA4 filter
            ' and the state filter are all on.
            strSQL.AppendLine("B.DENKU_CD <> 'C90' AND ")               '見積一覧一括摘要行はスキップ
        End If

        ' Each end of the range is inclusive, and SqlStr doubles any quote in the value before it
        ' is placed inside the literal.
        If PI_Joken.DenYmdFr <> "" Then
            strSQL.AppendLine("H.DEN_YMD >= '" & SqlStr(PI_Joken.DenYmdFr) & "' AND ")
        End If
        If PI_Joken.DenYmdTo <> "" Then
            strSQL.AppendLine("H.DEN_YMD <= '" & SqlStr(PI_Joken.DenYmdTo) & "' AND ")
        End If
        If PI_Joken.ChgYmdFr <> "" Then
            ' The change-date range covers whole days: the From date starts at 00:00:00 and the To
            ' date ends at 23:59:59.
            strSQL.AppendLine("H.CHG_YMD >= '" & SqlStr(Com06_DayFmt(PI_Joken.ChgYmdFr)) & " 00:00:00' AND ")
        End If
        If PI_Joken.ChgYmdTo <> "" Then
            ' Com06_DayFmt formats the date first. Only then is the end-of-day time appended,
            ' inside the same literal.
            strSQL.AppendLine("H.CHG_YMD <= '" & SqlStr(Com06_DayFmt(PI_Joken.ChgYmdTo)) & " 23:59:59' AND ")
        End If
        '失注は直前の"失注"項目を見る
        If PI_Joken.MeisaiLoss = False Then
            ' Lines with LOSS_FL 1 are left out unless MeisaiLoss is set.
            strSQL.AppendLine(" B.LOSS_FL <> " & 1 & " AND ")
        End If
        If PI_Joken.MeisaiKei = False Then
            '伝票区分が集計系の場合スキップ
            strSQL.AppendLine(" B.DENKU_CD <> 'CA1' AND ")
            strSQL.AppendLine(" B.DENKU_CD <> 'CA2' AND ")
            strSQL.AppendLine(" B.DENKU_CD <> 'CA3'  AND ")
            strSQL.AppendLine(" B.DENKU_CD <> 'CA4' AND ")
        End If
        ' A condition is added only when exactly one of the two relay flags is set. Both set, or
        ' both cleared, gives no condition.
        If PI_Joken.JyuRelay_Ari = False OrElse PI_Joken.JyuRelay_Nasi = False Then
            ' Ari set with Nasi cleared keeps only estimates with JYU_RELAY_FL 1.
            If PI_Joken.JyuRelay_Ari = True Then
                strSQL.AppendLine(" H.JYU_RELAY_FL = " & 1 & " AND ")
            ElseIf PI_Joken.JyuRelay_Nasi = True Then
                ' Nasi set with Ari cleared keeps only estimates with JYU_RELAY_FL 0.
                strSQL.AppendLine(" H.JYU_RELAY_FL = " & 0 & " AND ")
            End If
        End If
        ' All three states set means no filter. None set also means no filter, since the list
        ' stays empty and the loop below adds nothing. Two states give "(H.MIT_STATE = 10 OR
        ' H.MIT_STATE = 1) AND".
        If Not (PI_Joken.MitStateKari = True And PI_Joken.MitStateMitumori = True And PI_Joken.MitStateSittyu = True) Then
            Dim mitStateJoken As New List(Of String)
            If PI_Joken.MitStateKari = True Then
                mitStateJoken.Add("H.MIT_STATE = " & 10)
            End If
            If PI_Joken.MitStateMitumori = True Then
                mitStateJoken.Add("H.MIT_STATE = " & 1)
            End If
            If PI_Joken.MitStateSittyu = True Then
                mitStateJoken.Add("H.MIT_STATE = " & 0)
            End If
            ' A single state needs no parentheses. The other path wraps several states in one OR
            ' group so they stay a single condition.
            If mitStateJoken.Count = 1 Then
                strSQL.AppendLine(mitStateJoken(0) & " AND ")
            Else
                For L1x As Integer = 0 To mitStateJoken.Count - 1
                    If L1x = 0 Then
                        ' Example with Kari and Sittyu: index 0 writes "(H.MIT_STATE = 10 " and
                        ' index 1 writes " OR H.MIT_STATE = 0) AND ".
                        strSQL.Append("(" & mitStateJoken(L1x) & " ")
                    ElseIf L1x = mitStateJoken.Count - 1 Then
                        strSQL.AppendLine(" OR " & mitStateJoken(L1x) & ") AND  ")
                    Else
                        strSQL.Append(" OR " & mitStateJoken(L1x) & "  ")
                    End If
                Next
            End If
        End If
        ' Only the estimate-number range is trimmed before the check. Other fields that contain
        ' only spaces still produce a condition.
        If Trim(PI_Joken.MitNoFr) <> "" Then
            ' The untrimmed value is quoted into the SQL, even though the check above used the
            ' trimmed one.
            strSQL.AppendLine("H.MIT_NO >= '" & SqlStr(PI_Joken.MitNoFr) & "' AND ")
        End If
        If Trim(PI_Joken.MitNoTo) <> "" Then
            strSQL.AppendLine("H.MIT_NO <= '" & SqlStr(PI_Joken.MitNoTo) & "' AND ")
        End If
        ' Office, department, staff, customer and delivery codes are exact matches on the estimate
        ' header's own columns.
        If PI_Joken.JigyouCd <> "" Then
            strSQL.AppendLine("H.JIGYOU_CD = '" & SqlStr(PI_Joken.JigyouCd) & "' AND ")
        End If
        If PI_Joken.BukaCd <> "" Then
            strSQL.AppendLine("H.BUKA_CD = '" & SqlStr(PI_Joken.BukaCd) & "' AND ")
        End If
        If PI_Joken.TanCd <> "" Then
            strSQL.AppendLine("H.TAN_CD = '" & SqlStr(PI_Joken.TanCd) & "' AND ")
        End If
        If PI_Joken.TokskCd <> "" Then
            strSQL.AppendLine("H.TOKSK_CD = '" & SqlStr(PI_Joken.TokskCd) & "' AND ")
        End If
        If PI_Joken.NounyuCd <> "" Then
            strSQL.AppendLine("H.NOUNYU_CD = '" & SqlStr(PI_Joken.NounyuCd) & "' AND ")
        End If
        If PI_Joken.Gotantou_Like <> "" Then
            ' The input is wrapped in % on both sides, making a substring search, and a % or _
            ' typed by the user keeps its LIKE meaning. The N prefix keeps Japanese text as
            ' Unicode.
            strSQL.AppendLine("(H.GOTANTOU LIKE N'%" & SqlStr(PI_Joken.Gotantou_Like) & "%') AND ")
        End If
        If PI_Joken.Shihahou_Like <> "" Then
            strSQL.AppendLine("(H.SHIHA_HOU LIKE N'%" & SqlStr(PI_Joken.Shihahou_Like) & "%') AND ")
        End If
        If PI_Joken.Nounyukigen_Like <> "" Then
            strSQL.AppendLine("(H.NOUNYU_KIGEN LIKE N'%" & SqlStr(PI_Joken.Nounyukigen_Like) & "%') AND ")
        End If
        If PI_Joken.Yukokigen_Like <> "" Then
            strSQL.AppendLine("(H.YUKO_KIGEN LIKE N'%" & SqlStr(PI_Joken.Yukokigen_Like) & "%') AND ")
        End If
        If PI_Joken.TikuCd <> "" Then
            strSQL.AppendLine("H.TIKU_CD = '" & SqlStr(PI_Joken.TikuCd) & "' AND ")
        End If
        If PI_Joken.Kenmei_Like <> "" Then
            strSQL.AppendLine("H.KENMEI LIKE N'%" & SqlStr(PI_Joken.Kenmei_Like) & "%' AND ")
        End If
        If PI_Joken.Tekiyou_Like <> "" Then
            ' The two LIKE tests are wrapped in parentheses, so the OR stays inside this condition
            ' and does not split the AND chain.
            strSQL.AppendLine("(H.TEKI_NM1 LIKE N'%" & SqlStr(PI_Joken.Tekiyou_Like) & "%' OR H.TEKI_NM2 LIKE N'%" & SqlStr(PI_Joken.Tekiyou_Like) & "%') AND ")
        End If
        If PI_Joken.Memo_Like <> "" Then
            strSQL.AppendLine("(H.MEMO LIKE N'%" & SqlStr(PI_Joken.Memo_Like) & "%') AND ")
        End If
        If PI_Joken.InpmanCd <> "" Then
            strSQL.AppendLine("H.INPMAN = '" & SqlStr(PI_Joken.InpmanCd) & "' AND ")
        End If
        If PI_Joken.Torihiki <> enmJokenTorihiki.All Then
            ' The enum's integer is written directly: Kake 1, Cash 2.
            strSQL.AppendLine("H.GENKAKE_FL = " & CInt(PI_Joken.Torihiki) & " And ")
        End If
        If PI_Joken.DenkuCd <> "" Then
            ' DenkuCd C90 with Tekiyou False, or one of CA1 to CA4 with MeisaiKei False, produces
            ' two contradictory conditions, and the query returns no lines.
            strSQL.AppendLine("B.DENKU_CD = '" & SqlStr(PI_Joken.DenkuCd) & "' AND ")
        End If
        If PI_Joken.SoukoCd <> "" Then
            strSQL.AppendLine("B.SOUKO_CD = '" & SqlStr(PI_Joken.SoukoCd) & "' AND ")
        End If
        If PI_Joken.HinCdFr <> "" Then
            strSQL.AppendLine("B.HIN_CD >= '" & SqlStr(PI_Joken.HinCdFr) & "' AND ")
        End If
        If PI_Joken.HinCdTo <> "" Then
            strSQL.AppendLine("B.HIN_CD <= '" & SqlStr(PI_Joken.HinCdTo) & "' AND ")
        End If
        If PI_Joken.Hinmei_Like <> "" Then
            ' The product-name and spec searches look at the text stored on the estimate line,
            ' B.HIN_NM1 and B.KIKAKU, not at the product master.
            strSQL.AppendLine("(B.HIN_NM1 LIKE N'%" & SqlStr(PI_Joken.Hinmei_Like) & "%') AND ")
        End If
        If PI_Joken.HinNm2_Like <> "" Then
            strSQL.AppendLine("(B.KIKAKU LIKE N'%" & SqlStr(PI_Joken.HinNm2_Like) & "%') AND ")
        End If
        ' Size fields set only an upper bound.
        If PI_Joken.SunPou1 <> "" Then
            strSQL.AppendLine("B.SUNPOU_1 <= '" & SqlStr(PI_Joken.SunPou1) & "' AND ")
        End If
        If PI_Joken.SunPou2 <> "" Then
            strSQL.AppendLine("B.SUNPOU_2 <= '" & SqlStr(PI_Joken.SunPou2) & "' AND ")
        End If
        If PI_Joken.SunPou3 <> "" Then
            strSQL.AppendLine("B.SUNPOU_3 <= '" & SqlStr(PI_Joken.SunPou3) & "' AND ")
        End If
        If PI_Joken.Sunpou4 <> "" Then
            strSQL.AppendLine("B.SUNPOU_4 <= '" & SqlStr(PI_Joken.Sunpou4) & "' AND ")
        End If
        If PI_Joken.JurFr <> "" Then
            ' Example: JurFr "1,000" becomes "B.JUR >= 1000", while JurFr "abc" becomes "B.JUR >=
            ' NULL", which is never true under SQL's null rules, so no line passes.
            strSQL.AppendLine("B.JUR >= " & SqlNum(PI_Joken.JurFr) & " AND ")
        End If
        If PI_Joken.JurTo <> "" Then
            strSQL.AppendLine("B.JUR <= " & SqlNum(PI_Joken.JurTo) & " AND ")
        End If
        If PI_Joken.InsuFr <> "" Then
            strSQL.AppendLine("B.INSU >= " & SqlNum(PI_Joken.InsuFr) & " AND ")
        End If
        If PI_Joken.InsuTo <> "" Then
            strSQL.AppendLine("B.INSU <= " & SqlNum(PI_Joken.InsuTo) & " AND ")
        End If
        If PI_Joken.TankaFr <> "" Then
            strSQL.AppendLine("B.TANKA >= " & SqlNum(PI_Joken.TankaFr) & " AND ")
        End If
        If PI_Joken.TankaTo <> "" Then
            strSQL.AppendLine("B.TANKA <= " & SqlNum(PI_Joken.TankaTo) & " AND ")
        End If
        If PI_Joken.KinFr <> "" Then
            strSQL.AppendLine("B.KIN >= " & SqlNum(PI_Joken.KinFr) & " AND ")
        End If
        If PI_Joken.KinTo <> "" Then
            strSQL.AppendLine("B.KIN <= " & SqlNum(PI_Joken.KinTo) & " AND ")
        End If
        If PI_Joken.SirskCd <> "" Then
            strSQL.AppendLine("B.SIRSK_CD = '" & SqlStr(PI_Joken.SirskCd) & "' AND ")
        End If
        If PI_Joken.Bikou_Like <> "" Then
            strSQL.AppendLine("B.BIKOU LIKE N'%" & SqlStr(PI_Joken.Bikou_Like) & "%' AND ")
        End If
        If PI_Joken.Mark <> "" Then
            ' Mark goes through SqlNum, so a non-numeric mark becomes NULL and matches no line.
            strSQL.AppendLine("B.CHECK_MK = " & SqlNum(PI_Joken.Mark) & " AND ")
        End If
        '請求先
        If PI_Joken.SeiKskCd <> "" Then
            strSQL.AppendLine("H.SEQSK_CD = '" & SqlStr(PI_Joken.SeiKskCd) & "' AND ")
        End If
        If PI_Joken.SeikskNm <> "" Then
            ' Billing-customer names are matched exactly, not with LIKE, against the TK2 join.
            strSQL.AppendLine("TK2.TOKSK_NM1 = '" & SqlStr(PI_Joken.SeikskNm) & "' AND ")
        End If
        If PI_Joken.SeikskNm2 <> "" Then
            strSQL.AppendLine("TK2.TOKSK_NM2 = '" & SqlStr(PI_Joken.SeikskNm2) & "' AND ")
        End If
        If PI_Joken.SeikskRm <> "" Then
            strSQL.AppendLine("TK2.TOKSK_RM = '" & SqlStr(PI_Joken.SeikskRm) & "' AND ")
        End If
        '得意先区分
        If PI_Joken.TokskKbn1 <> "" Then
            ' TK is INNER JOINed, so these customer filters always have a customer row to test.
            strSQL.AppendLine("TK.TOKSK_KBN1 = '" & SqlStr(PI_Joken.TokskKbn1) & "' AND ")
        End If
        If PI_Joken.TokskKbn2 <> "" Then
            strSQL.AppendLine("TK.TOKSK_KBN2 = '" & SqlStr(PI_Joken.TokskKbn2) & "' AND ")
        End If
        If PI_Joken.TokskKbn3 <> "" Then
            strSQL.AppendLine("TK.TOKSK_KBN3 = '" & SqlStr(PI_Joken.TokskKbn3) & "' AND ")
        End If
        If PI_Joken.TokskKbn4 <> "" Then
            strSQL.AppendLine("TK.TOKSK_KBN4 = '" & SqlStr(PI_Joken.TokskKbn4) & "' AND ")
        End If
        If PI_Joken.TokskKbn5 <> "" Then
            strSQL.AppendLine("TK.TOKSK_KBN5 = '" & SqlStr(PI_Joken.TokskKbn5) & "' AND ")
        End If
        If PI_Joken.TokskBnrCd <> "" Then
            strSQL.AppendLine("TK.TOKSK_BNR_CD = '" & SqlStr(PI_Joken.TokskBnrCd) & "' AND ")
        End If
        If PI_Joken.TokskSime <> "" Then
            ' "0" or "00" matches only SIME_YMD1 = '0'. Any other value matches any of the three
            ' closing days.
            If PI_Joken.TokskSime = "0" Or PI_Joken.TokskSime = "00" Then
                strSQL.AppendLine("TK.SIME_YMD1 = '0' AND ")
            Else
                ' The three closing-day tests are grouped in one pair of parentheses, so the ORs
                ' stay within this condition.
                strSQL.AppendLine("(TK.SIME_YMD1 = '" & SqlStr(PI_Joken.TokskSime) & "' OR ")
                strSQL.AppendLine("TK.SIME_YMD2 = '" & SqlStr(PI_Joken.TokskSime) & "' OR ")
                strSQL.AppendLine("TK.SIME_YMD3 = '" & SqlStr(PI_Joken.TokskSime) & "') AND ")
            End If
        End If
        If PI_Joken.TokJigyouCd <> "" Then
            ' TokJigyouCd filters the customer's own office, TK.JIGYOU_CD, unlike JigyouCd, which
            ' filters the estimate header.
            strSQL.AppendLine("TK.JIGYOU_CD = '" & SqlStr(PI_Joken.TokJigyouCd) & "' AND ")
        End If
        If PI_Joken.TokBukaCd <> "" Then
            ' This filters on the department of the customer's sales rep, through the TokTN join,
            ' not on the estimate's own department.
            strSQL.AppendLine("TokTN.BUKA_CD = '" & SqlStr(PI_Joken.TokBukaCd) & "' AND ")
        End If
        If PI_Joken.TokTanCd <> "" Then
            strSQL.AppendLine("TK.EIG_TNT_CD = '" & SqlStr(PI_Joken.TokTanCd) & "' AND ")
        End If
        '商品区分
        If PI_Joken.HinKbn1 <> "" Then
            ' HN is LEFT JOINed, so a line whose product has no master record has NULL here and is
            ' dropped by any product class, category, length or lot filter.
            strSQL.AppendLine("HN.HIN_KBN1 = '" & SqlStr(PI_Joken.HinKbn1) & "' AND ")
        End If
        If PI_Joken.HinKbn2 <> "" Then
            strSQL.AppendLine("HN.HIN_KBN2 = '" & SqlStr(PI_Joken.HinKbn2) & "' AND ")
        End If
        If PI_Joken.HinKbn3 <> "" Then
            strSQL.AppendLine("HN.HIN_KBN3 = '" & SqlStr(PI_Joken.HinKbn3) & "' AND ")
        End If
        If PI_Joken.HinKbn4 <> "" Then
            strSQL.AppendLine("HN.HIN_KBN4 = '" & SqlStr(PI_Joken.HinKbn4) & "' AND ")
        End If
        If PI_Joken.HinKbn5 <> "" Then
            strSQL.AppendLine("HN.HIN_KBN5 = '" & SqlStr(PI_Joken.HinKbn5) & "' AND ")
        End If
        '商品分類1～6
        If PI_Joken.HinBnrCd1 <> "" Then
            strSQL.AppendLine("HN.HIN_BNR_CD1 = '" & SqlStr(PI_Joken.HinBnrCd1) & "' AND ")
        End If
        If PI_Joken.HinBnrCd2 <> "" Then
            strSQL.AppendLine("HN.HIN_BNR_CD2 = '" & SqlStr(PI_Joken.HinBnrCd2) & "' AND ")
        End If
        If PI_Joken.HinBnrCd3 <> "" Then
            strSQL.AppendLine("HN.HIN_BNR_CD3 = '" & SqlStr(PI_Joken.HinBnrCd3) & "' AND ")
        End If
        If PI_Joken.HinBnrCd4 <> "" Then
            strSQL.AppendLine("HN.HIN_BNR_CD4 = '" & SqlStr(PI_Joken.HinBnrCd4) & "' AND ")
        End If
        If PI_Joken.HinBnrCd5 <> "" Then
            strSQL.AppendLine("HN.HIN_BNR_CD5 = '" & SqlStr(PI_Joken.HinBnrCd5) & "' AND ")
        End If
        If PI_Joken.HinBnrCd6 <> "" Then
            strSQL.AppendLine("HN.HIN_BNR_CD6 = '" & SqlStr(PI_Joken.HinBnrCd6) & "' AND ")
        End If
        If PI_Joken.HiJyu <> "" Then
            ' KS is reached through HN, so a HiJyu filter also drops lines that have no product
            ' master or no matching KOUSYU record.
            strSQL.AppendLine("KS.HIJYU = '" & SqlStr(PI_Joken.HiJyu) & "' AND ")
        End If
        If PI_Joken.Teijyaku <> "" Then
            ' Teijyaku is matched against the product master's SUNPOU_4, the same column
            ' MakeCellDef shows as 定尺長さ.
            strSQL.AppendLine("HN.SUNPOU_4 = '" & SqlStr(PI_Joken.Teijyaku) & "' AND ")
        End If
        If PI_Joken.LotKubun <> "" Then
            strSQL.AppendLine("HN.LOT_FL = '" & SqlStr(PI_Joken.LotKubun) & "' AND ")
        End If
        ' This condition also applies in GetExportData, whose joins lack the ZEIDEN_FL condition
        ' on the slip-type join.
        If PI_Joken.ZeiKomi = False Then
            strSQL.AppendLine(" NOT DN.ZEIDEN_FL = " & 1 & " AND ")
        End If


        ' When any condition was added the text ends with "AND ", so every caller appends the
        ' company check straight after it.
        Return strSQL.ToString
    End Function
    ''' <summary>
    ''' SQLの文字列リテラル用に引用符をエスケープする
    ''' </summary>
    ''' <param name="PI_Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SqlStr(ByVal PI_Value As String) As String
        ' Nothing is returned unchanged, and concatenating Nothing into the SQL text in VB gives
        ' an empty string there.
        If PI_Value Is Nothing Then Return PI_Value
        ' Example: A'B becomes A''B, which SQL reads back as A'B inside a quoted literal.
        Return PI_Value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' SQLの数値用に数値以外を除外する
    ''' </summary>
    ''' <param name="PI_Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SqlNum(ByVal PI_Value As String) As String
        ' Returns the number as plain invariant text when IsNumeric accepts it, so "1,000" becomes
        ' "1000" and "12.5" stays "12.5". Anything else, including an empty string, becomes NULL.
        If IsNumeric(PI_Value) Then Return CDec(PI_Value).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Return "NULL"
    End Function
    ''' <summary>
    ''' FROM clause shared by the detail and total queries. Header, lines, customer and slip type
    ''' are INNER JOINed, so a line whose customer or slip type is missing from its master is left
    ''' out. Other masters are LEFT JOINed and yield NULL when missing. MakeJokenSQL, SetSortDef,
    ''' MakeCellDef and MakeGoukeiSQL all refer to these aliases.
    ''' </summary>
    Public Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String
        Dim strSQL As New System.Text.StringBuilder

        ' Only the FROM list is returned. The caller writes "FROM " before it and the WHERE clause
        ' after it.
        strSQL.AppendLine("D01_MIT_HD AS H ")
        ' B gives one row per estimate line, so every row count and sum built on this FROM list is
        ' per line, not per estimate.
        strSQL.AppendLine("INNER JOIN D02_MIT_BD AS B ON  B.MDATA_NO = H.MDATA_NO AND B.KAISYA_CD = H.KAISYA_CD ")
        strSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = H.KAISYA_CD ")
        ' The ZeiKomi condition below is appended right after this line, so it becomes part of
        ' this INNER JOIN's ON clause and drops lines whose slip type does not have ZEIDEN_FL 0.
        strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON  DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = B.KAISYA_CD ")

        '64394：【見積明細】設定した項目の抽出が行われない
        If PI_Joken.ZeiKomi = False Then
            '税込でなければ通常明細を。
            strSQL.AppendLine(" AND DN.ZEIDEN_FL = " & 0 & " ")
        End If

        strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = H.KAISYA_CD ")
        ' TK2, JG and TKB are matched on the logged-in company rather than the row's company. The
        ' WHERE limits H.KAISYA_CD to that same company.
        strSQL.AppendLine("LEFT JOIN M32_TOKSK AS TK2 ON TK2.TOKSK_CD = H.SEQSK_CD AND TK2.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M33_NOUNYUSAKI AS NN ON NN.NOUNYU_CD = H.NOUNYU_CD AND NN.KAISYA_CD = H.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON  TI.TIKU_CD = H.TIKU_CD AND TI.KAISYA_CD = H.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = B.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = B.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M42_SIRSK AS SK ON  SK.SIRSK_CD = B.SIRSK_CD AND SK.KAISYA_CD = B.KAISYA_CD ")
        ' HN is the base for KS and HNB1 to HNB6, so those joins yield NULL whenever HN does.
        strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = B.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON  KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")
        ' Each HNBn join fixes the category kind to n, so one master table serves six separate
        ' classifications under six aliases.
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON  HNB1.HIN_BNR_KBN = '1' AND  HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON  HNB2.HIN_BNR_KBN = '2' AND  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON  HNB3.HIN_BNR_KBN = '3' AND  HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON  HNB4.HIN_BNR_KBN = '4' AND  HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON  HNB5.HIN_BNR_KBN = '5' AND  HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON  HNB6.HIN_BNR_KBN = '6' AND  HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M31_TOKSK_BNR AS TKB ON  TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M29_TANTO AS TokTN ON TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = TK.KAISYA_CD ")
        ' The tax master is joined without a company condition, on ZEIBUN 1 only.
        strSQL.AppendLine("LEFT JOIN M01_KAZEI_HD AS KZ ON  KZ.ZEIBUN = 1 AND KZ.KAZEI = B.KAZEI_CD ")

        Return strSQL.ToString
    End Function
#End Region

#Region "見積合計表データ取得・加工"
    ''' <summary>
    ''' Accumulates the sums of one subtotal group, identified by its key codes and names.
    ''' </summary>
    Public Structure GoukeiStruct
        ''' <summary>
        ''' Key1 to Key3 hold the group's codes and names. A subtotal written from the accumulator
        ''' repeats them, with "計" in the name at its level.
        ''' </summary>
        Public Key1Cd As String
        Public Key1Nm As String
        Public Key2Cd As String
        Public Key2Nm As String
        Public Key3Cd As String
        Public Key3Nm As String
        Public Sur As Decimal
        Public Insu As Decimal
        Public Jur As Decimal
        ''' <summary>
        ''' Kin sums TARGET_KIN, so it follows ZeiKomi. Zeioff and GenZeioff are always tax-excluded
        ''' and feed only the gross-profit fields.
        ''' </summary>
        Public Kin As Decimal
        Public Zeioff As Decimal
        Public GenZeioff As Decimal

        ''' <summary>
        ''' Resets the sums and sets the group's keys. Keys that are omitted become empty strings.
        ''' </summary>
        Public Sub Initialize(Optional ByVal PI_Key1Cd As String = "", _
                              Optional ByVal PI_Key1Nm As String = "", _
                              Optional ByVal PI_Key2Cd As String = "", _
                              Optional ByVal PI_Key2Nm As String = "", _
                              Optional ByVal PI_Key3Cd As String = "", _
                              Optional ByVal PI_Key3Nm As String = "")
            Me.Key1Cd = PI_Key1Cd
            Me.Key1Nm = PI_Key1Nm
            Me.Key2Cd = PI_Key2Cd
            Me.Key2Nm = PI_Key2Nm
            Me.Key3Cd = PI_Key3Cd
            Me.Key3Nm = PI_Key3Nm
            ' The sums restart at 0 on every Initialize, which SetOtherValue calls each time a
            ' group starts.
            Me.Sur = 0
            Me.Insu = 0
            Me.Jur = 0
            Me.Kin = 0
            Me.Zeioff = 0
            Me.GenZeioff = 0
        End Sub

        ''' <summary>
        ''' Each call adds the sums of one grouped row. A DBNull in any of the five columns makes
        ''' CDec throw, and SetOtherValue's Catch reports it.
        ''' </summary>
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            Me.Insu += CDec(PI_DataRow("INSU"))
            Me.Jur += CDec(PI_DataRow("JUR"))
            Me.Kin += CDec(PI_DataRow("TARGET_KIN"))
            Me.Zeioff += CDec(PI_DataRow("ZEIOFF"))
            Me.GenZeioff += CDec(PI_DataRow("GEN_ZEIOFF"))
        End Sub
        ''' <summary>
        ''' Fills a subtotal row with KEY_KEI_FL 1 and the group's keys, and puts "計" in the name
        ''' column of the level given by PI_KeyNo.
        ''' </summary>
        Public Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)
            ' KEY_KEI_FL 1 marks a subtotal, while rows from the query carry 0.
            PO_DataRow("KEY_KEI_FL") = 1
            PO_DataRow("KEY1_CD") = Me.Key1Cd
            PO_DataRow("KEY1_NM") = Me.Key1Nm
            PO_DataRow("KEY2_CD") = Me.Key2Cd
            PO_DataRow("KEY2_NM") = Me.Key2Nm
            PO_DataRow("KEY3_CD") = Me.Key3Cd
            PO_DataRow("KEY3_NM") = Me.Key3Nm

            Select Case PI_KeyNo
                Case 1
                    ' Example at level 1: KEY1_CD shows the group's code, KEY1_NM shows "計", and
                    ' the KEY2 and KEY3 columns show the stored keys, which are empty for a
                    ' level-1 accumulator.
                    PO_DataRow("KEY1_NM") = "計"
                Case 2
                    PO_DataRow("KEY2_NM") = "計"
                Case 3
                    PO_DataRow("KEY3_NM") = "計"
            End Select

            PO_DataRow("INSU") = Me.Insu
            PO_DataRow("JUR") = Me.Jur
            PO_DataRow("TARGET_KIN") = Me.Kin
            ' ARARI and ARARI_RITU are computed from the summed amounts, so the rate is the
            ' group's overall rate and not an average of row rates.
            PO_DataRow("ARARI") = Me.Zeioff - Me.GenZeioff
            PO_DataRow("ARARI_RITU") = CalcArariRituStr(Me.Zeioff, Me.GenZeioff)
        End Sub
    End Structure
    ''' <summary>
    ''' Runs the grouping query and, when it returned rows, adds subtotals and gross-profit columns.
    ''' Returns 0 on success and -255 on failure or cancel. With no rows the table keeps ZEIOFF and
    ''' GEN_ZEIOFF and gets no ARARI columns and no total row.
    ''' </summary>
    Public Function GetGokeiData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            ' The grouped query fills PO_ds, and its first table is then changed in place.
            If gcnnMain.ExecuteAdapter(MakeGoukeiSQL(PI_Joken), PO_ds, "") < 0 Then
                PO_ErrMsg = "見積データの読み込みに失敗しました"
                GoTo Exit_Renamed
            End If
            If PO_ds.Tables(0).Rows.Count > 0 Then
                ' SetOtherValue has already shown its message box by the time this returns, and
                ' the same text stays in PO_ErrMsg for the caller.
                If SetOtherValue(PI_Joken, PO_ds.Tables(0), PO_ErrMsg) < 0 Then
                    GoTo Exit_Renamed
                End If
            End If
            intRtn = 0
        Catch ex As Exception
            Dim sTrace As New StackTrace
            Dim sFrame As StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                        sFrame.GetMethod.Name
        End Try
Exit_Renamed:
        Return intRtn
    End Function
    ''' <summary>
    ''' 合計行のSQL文作成
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String
        Dim strSQL As New System.Text.StringBuilder
        Dim strKey As String, keyCodeSql As String, keyNameSql As String

        '----------------------------------------------------------------------------
        strSQL.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        ' The outer SELECT reads the key columns and the sums from the derived table A.
        strSQL.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        strSQL.AppendLine(" SUM(A.INSU) AS INSU, SUM(A.JUR) AS JUR, SUM(A.TARGET_KIN) AS TARGET_KIN, ")
        strSQL.AppendLine(" SUM(A.ZEIOFF) AS ZEIOFF, SUM(A.GEN_ZEIOFF) AS GEN_ZEIOFF ")
        strSQL.AppendLine("FROM ")
        ' The key expressions are computed per line inside A, so the outer GROUP BY can refer to
        ' their aliases KEY1_CD to KEY3_NM.
        strSQL.AppendLine("(SELECT ")
        '----------------------------------------------------------------------------
        For L1x As Integer = 1 To 3
            strKey = ""
            keyCodeSql = ""
            keyNameSql = ""
            Select Case L1x
                Case 1
                    strKey = PI_Joken.Key(1)
                Case 2
                    strKey = PI_Joken.Key(2)
                Case 3
                    strKey = PI_Joken.Key(3)
            End Select
            ' The labels are the same as in SetSortDef, but these expressions have no AS, since
            ' the alias is written below.
            Select Case strKey
                Case "見積日"
                    ' Dates group on the raw value, and SetOtherValue reformats them after the
                    ' query.
                    keyCodeSql = "H.DEN_YMD"
                    keyNameSql = ""
                Case "得意先"
                    keyCodeSql = "H.TOKSK_CD"
                    keyNameSql = "IsNull(TK.TOKSK_RM, ' ')"
                Case "倉庫"
                    keyCodeSql = "B.SOUKO_CD"
                    keyNameSql = "IsNull(SO.SOUKO_RM, ' ')"
                Case "商品"
                    keyCodeSql = "B.HIN_CD"
                    keyNameSql = "IsNull(HN.HIN_RM, ' ')"
                Case "納入先"
                    keyCodeSql = "H.NOUNYU_CD"
                    ' Unlike the other names, a missing delivery record yields an empty string
                    ' here instead of a space.
                    keyNameSql = "IsNull(NN.NOUNYU_RM, '')"
                Case "見積No"
                    keyCodeSql = "H.MIT_NO"
                    keyNameSql = ""
                Case "商品カナ名"
                    keyCodeSql = "IsNull(HN.HIN_KM, ' ')"
                    keyNameSql = ""
                Case gstrHIN_BNR1
                    ' The category code comes from the product row, so it is kept when the
                    ' category master has no record. Only the name falls back to a space.
                    keyCodeSql = "IsNull(HN.HIN_BNR_CD1, ' ')"
                    keyNameSql = "IsNull(HNB1.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR2
                    keyCodeSql = "IsNull(HN.HIN_BNR_CD2, ' ')"
                    keyNameSql = "IsNull(HNB2.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR3
                    keyCodeSql = "IsNull(HN.HIN_BNR_CD3, ' ')"
                    keyNameSql = "IsNull(HNB3.HIN_BNR_NM, ' ')"
                ' Only product categories 1 to 3 are handled here, matching the three that
                ' SetSortCombo offers. Categories 4 to 6 fall to Case Else.
                Case "担当者"
                    keyCodeSql = "H.TAN_CD"
                    keyNameSql = "IsNull(TN.TAN_RM, ' ')"
                ' Empty and unmatched labels leave both expressions empty, which become constant '
                ' ' columns below.
                Case Else
                    keyCodeSql = ""
                    keyNameSql = ""
            End Select
            ' A constant ' ' keeps all six KEY columns present for the GROUP BY and for
            ' SetOtherValue's positional Rows.Add calls, and it puts every row in one group for
            ' that key.
            If keyCodeSql = "" Then
                strSQL.Append(" ' ' AS KEY" & L1x & "_CD, ")
            Else
                strSQL.Append(" " & keyCodeSql & " AS KEY" & L1x & "_CD, ")
            End If
            If keyNameSql = "" Then
                strSQL.AppendLine(" ' ' AS KEY" & L1x & "_NM, ")
            Else
                strSQL.AppendLine(" " & keyNameSql & " AS KEY" & L1x & "_NM, ")
            End If
        Next

        '----------------------------------------------------------------------------
        strSQL.AppendLine(" (B.INSU) AS INSU, (B.JUR) AS JUR, ")
        ' This amount expression must stay the same as the one in GetData, or the detail and total
        ' reports will disagree.
        If PI_Joken.ZeiKomi = True Then
            strSQL.AppendLine("CASE H.TAX_PROC_FL WHEN " & 2 & " THEN B.KIN ELSE (B.ZEIOFF+B.IKKATUZEI) END AS TARGET_KIN,")
        Else
            strSQL.AppendLine(" (B.ZEIOFF) AS TARGET_KIN, ")
        End If
        ' ZEIOFF and GEN_ZEIOFF are returned only so SetOtherValue can compute gross profit, and
        ' it drops them afterwards.
        strSQL.AppendLine(" (B.ZEIOFF) AS ZEIOFF, ")
        strSQL.AppendLine(" (B.GEN_ZEIOFF) AS GEN_ZEIOFF ")
        strSQL.AppendLine("FROM ")

        strSQL.Append(MakeJoinTblSQL(PI_Joken))
        strSQL.Append("WHERE " & MakeJokenSQL(PI_Joken))
        strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

        '----------------------------------------------------------------------------
        strSQL.AppendLine(") AS A ")
        ' The GROUP BY includes the name columns, so one code that appears with two different
        ' names splits into two rows.
        strSQL.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        ' Rows are ordered by codes only. SetOtherValue's breaks compare codes, so all rows with
        ' one code must be adjacent, which this ordering ensures.
        strSQL.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return strSQL.ToString
    End Function
    ''' <summary>
    ''' 合計行にその他の項目(ARARI、ARARI_RITU)をセット
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <param name="PO_dt"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetOtherValue(ByRef PI_Joken As Joken, ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        Dim DR As DataRow
        Try
            ' Goukei1 tracks key-1 groups, Goukei2 tracks key-1-and-2 groups, and GoukeiAll
            ' collects every data row.
            Dim Goukei1 As New GoukeiStruct, Goukei2 As New GoukeiStruct, GoukeiAll As New GoukeiStruct
            GoukeiAll.Initialize()
            Goukei1.Initialize()
            Goukei2.Initialize()

            ' These columns are added before the loop, so the subtotal rows created with NewRow
            ' also have them.
            PO_dt.Columns.Add("ARARI", Type.GetType("System.Decimal"))
            PO_dt.Columns.Add("ARARI_RITU", Type.GetType("System.String"))

            Dim intCnt As Integer = 0
            Do Until intCnt >= PO_dt.Rows.Count       '可変なのでcntは伸びたり縮んだり
                DR = PO_dt.Rows(intCnt)

                '最終キーが見積日だと「キー：合計」行と認識しない
                '-------------------------------------------------------------
                For L1x As Integer = 1 To 3
                    ' Date keys are reformatted in place before the break checks below, so groups
                    ' are compared on the formatted text. An empty date becomes a single space.
                    If PI_Joken.Key(L1x) = "見積日" Then
                        '空の場合は"　"を出力
                        If DR("KEY" & L1x & "_CD").ToString.Trim = "" Then
                            DR("KEY" & L1x & "_CD") = " "
                        Else
                            ' The formatted text replaces the raw value in the row, so the break
                            ' checks and the output both use it.
                            DR("KEY" & L1x & "_CD") = Com06_DayFmt(Com06_99toDD(DR("KEY" & L1x & "_CD").ToString))
                        End If
                    End If
                Next
                ' Gross profit here is tax-excluded sales minus tax-excluded cost, whatever
                ' ZeiKomi is set to.
                DR("ARARI") = CDec(DR("ZEIOFF")) - CDec(DR("GEN_ZEIOFF"))
                DR("ARARI_RITU") = CalcArariRituStr(CDec(DR("ZEIOFF")), CDec(DR("GEN_ZEIOFF")))

                ' The key 1+2 level is checked before the key 1 level. When both change on the
                ' same row, the inner subtotal is inserted first and the outer one lands after it,
                ' directly above the current row.
                If PI_Joken.Key(3) <> "" Then
                    ' The codes are compared as text through CStr, so any change in a code's text
                    ' starts a new group.
                    If CStr(DR("KEY1_CD")) <> Goukei2.Key1Cd Or CStr(DR("KEY2_CD")) <> Goukei2.Key2Cd Then
                        ' The first row always differs from the empty codes the accumulators start
                        ' with. There is no earlier group to close yet, so nothing is emitted and
                        ' the accumulator is only seeded.
                        If intCnt <> 0 Then
                            ' NewRow creates a row with the table's current columns. It joins the
                            ' table only when InsertAt places it.
                            Dim row2 As DataRow = PO_dt.NewRow
                            Goukei2.SetDataRow(2, row2)
                            ' InsertAt places the subtotal at the current position: after the last
                            ' row of the finished group and before the row that starts the new
                            ' one. The current row moves down one place, which the following
                            ' increment accounts for.
                            PO_dt.Rows.InsertAt(row2, intCnt)
                            intCnt += 1
                        End If
                        ' Only key 1 and key 2 are stored, so a subtotal written from this
                        ' accumulator has empty key 3 columns.
                        Goukei2.Initialize(CStr(DR("KEY1_CD")), CStr(DR("KEY1_NM")), _
                                           CStr(DR("KEY2_CD")), CStr(DR("KEY2_NM")))
                    End If
                    ' The row is added after any break is handled, so it counts toward the group
                    ' it starts.
                    Goukei2.SetValueFromDataRow(DR)
                End If
                If PI_Joken.Key(2) <> "" Then
                    ' Example with keys 得意先 and 商品 and rows (A,x), (A,y), (B,x): A's subtotal is
                    ' inserted at index 2 when B arrives. After the loop, B's subtotal and the
                    ' grand total are added, giving A x, A y, A計, B x, B計, total.
                    If CStr(DR("KEY1_CD")) <> Goukei1.Key1Cd Then
                        If intCnt <> 0 Then
                            Dim row1 As DataRow = PO_dt.NewRow
                            Goukei1.SetDataRow(1, row1)
                            PO_dt.Rows.InsertAt(row1, intCnt)
                            intCnt += 1
                        End If
                        ' Only key 1 is stored, so a level-1 subtotal has empty key 2 and key 3
                        ' columns.
                        Goukei1.Initialize(CStr(DR("KEY1_CD")), CStr(DR("KEY1_NM")))
                    End If
                    Goukei1.SetValueFromDataRow(DR)
                End If
                ' Every data row is added to the grand total. Inserted subtotal rows are never
                ' visited, because intCnt is moved past each one as it is inserted.
                GoukeiAll.SetValueFromDataRow(DR)

                ' This step moves past the data row just handled. With the increments for inserted
                ' rows, the next index is always the next row from the query.
                intCnt += 1
                ' DoEvents lets the processing form repaint and register its cancel button during
                ' a long table.
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, intCnt)
                Application.DoEvents()
                ' On cancel the method returns -255. Subtotal rows already inserted stay in the
                ' table, and the Finally block still shows the message.
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Return intRtn
                End If
            Loop
            ' The helper columns are removed only after the loop, because every pass reads them.
            ' After removal the column order is KEY_KEI_FL, KEY1_CD to KEY3_NM, INSU, JUR,
            ' TARGET_KIN, ARARI, ARARI_RITU. The positional Rows.Add calls below depend on this
            ' order.
            PO_dt.Columns.Remove("ZEIOFF")
            ' After this, every row, the inserted subtotals included, holds only the columns the
            ' report reads.
            PO_dt.Columns.Remove("GEN_ZEIOFF")

            ' The last group never meets a key change inside the loop, so its subtotals are added
            ' here. They follow the same inner-then-outer order and come before the grand total.
            If PI_Joken.Key(3) <> "" Then
                ' Values are positional and follow the column order left after the removal: flag,
                ' six key columns, INSU, JUR, TARGET_KIN, ARARI and ARARI_RITU.
                PO_dt.Rows.Add(1, Goukei2.Key1Cd, Goukei2.Key1Nm, Goukei2.Key2Cd, "計", "", "", Goukei2.Insu, Goukei2.Jur, _
                               Goukei2.Kin, Goukei2.Zeioff - Goukei2.GenZeioff, CalcArariRituStr(Goukei2.Zeioff, Goukei2.GenZeioff))
            End If
            If PI_Joken.Key(2) <> "" Then
                PO_dt.Rows.Add(1, Goukei1.Key1Cd, "計", "", "", "", "", Goukei1.Insu, Goukei1.Jur, Goukei1.Kin, _
                               Goukei1.Zeioff - Goukei1.GenZeioff, CalcArariRituStr(Goukei1.Zeioff, Goukei1.GenZeioff))
            End If
            ' The grand total carries KEY_KEI_FL 0, like a data row. Its label is built from the
            ' company short name and goes in the KEY1_CD column.
            PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", GoukeiAll.Insu, GoukeiAll.Jur, GoukeiAll.Kin, _
                           GoukeiAll.Zeioff - GoukeiAll.GenZeioff, CalcArariRituStr(GoukeiAll.Zeioff, GoukeiAll.GenZeioff))

            intRtn = 0
        Catch ex As Exception
            Dim sTrace As New StackTrace
            Dim sFrame As StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                        sFrame.GetMethod.Name
        Finally
            ' Errors and the cancel message are shown here, and they are also returned through
            ' PO_ErrMsg.
            If PO_ErrMsg <> "" Then
                ' The message is shown here, so a caller that gets -255 has PO_ErrMsg holding text
                ' the user has already seen.
                MessageBox.Show(PO_ErrMsg, "見積明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function
    ''' <summary>
    ''' Returns the gross-profit rate as text. Zero sales return an empty string instead of dividing
    ''' by zero. Sales 1000 and cost 750 give (1000 - 750) / 1000 * 100 = 25, shown as "25%". Cost
    ''' 1200 gives -20, shown as "-20%". Rounding is to 0 digits in the Down mode.
    ''' </summary>
    Private Function CalcArariRituStr(ByVal PI_Zeioff As Decimal, ByRef PI_GenZeioff As Decimal) As String
        If PI_Zeioff = 0 Then
            Return ""
        End If
        Return COM07_RoundDecimal((PI_Zeioff - PI_GenZeioff) / PI_Zeioff * 100, 0, Com07_RoundKbn.Down, False) & "%"
    End Function
#End Region

#Region "見積明細表データ取得"

    ''' <summary>
    ''' 現在設定されている条件でユーザーごとの設定ファイルを作成する処理
    ''' </summary>
    ''' <param name="PI_JokenNm">条件設定名</param>
    ''' <param name="PI_Joken">条件</param>
    ''' <param name="PO_ErrMsg">メッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String, ByRef PI_Joken As Joken, ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        Dim intJokenRtn As Integer
        Dim strSQL As New System.Text.StringBuilder
        Dim cnt As Integer
        Dim comRtn As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        Dim aryUnyoKey As New List(Of String)
        Dim aryKeyNm As New List(Of String)
        Dim aryKeyVal As New List(Of String)

        ' jokenNo stays 0 until GetJokenNo or GetNewJokenNo sets it.
        Dim jokenNo As Integer = 0

        Try
            ' The preset name is turned into a number, and every stored key for the preset starts
            ' with that number.
            intJokenRtn = FK12_Joken.GetJokenNo(PI_JokenNm, jokenNo, PO_ErrMsg)
            If intJokenRtn < 0 Then GoTo Exit_Renamed
            ' A return of 15 means the name has no number yet, so a new number is taken.
            If intJokenRtn = 15 Then
                intJokenRtn = FK12_Joken.GetNewJokenNo(jokenNo, PO_ErrMsg)
                If intJokenRtn < 0 Then GoTo Exit_Renamed
            End If

            ' Example: number 7 gives keys such as Joken7_JokenNm, Joken7_Key1 and Joken7_Hyoji_1.
            Dim Joken As String = "Joken" & jokenNo & "_"

            ' The read takes update locks on this company's LU03 rows, and the rows themselves are
            ' not used. The lock lasts only as long as the transaction the connection is in.
            strSQL.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            ' The lock read and the UPDATE below select the same rows: PG_ID LU03 for the
            ' logged-in company with this TAN_CD value.
            strSQL.AppendLine(" TAN_CD = '" & "" & "' AND ")
            strSQL.AppendLine(" PG_ID = '" & "LU03" & "' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ds = New DataSet
            comRtn = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            If comRtn < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                GoTo Exit_Renamed
            End If
            ' The lock query's result is disposed at once, because only the locks matter.
            ds.Dispose()
            ds = Nothing

            ' The UNYO_KEY suffixes written here must match those looked up in SetUserJoken. A
            ' field saved under any other key stays at its default when loaded.
            aryUnyoKey.Add(Joken & "JokenNm")
            ' aryUnyoKey, aryKeyNm and aryKeyVal are filled in step, so index i of each list
            ' describes the same stored row.
            aryKeyNm.Add("条件名")
            aryKeyVal.Add(PI_Joken.JokenNm)

            ' Sort keys 1 to 3 are saved; index 0 is not.
            For L1x As Integer = 1 To PI_Joken.Key.Length - 1
                aryUnyoKey.Add(Joken & "Key" & L1x)
                aryKeyNm.Add("並べ替え順" & L1x)
                aryKeyVal.Add(PI_Joken.Key(L1x))
            Next

            ' All four GokeiOn slots are saved, index 0 included, unlike the sort keys.
            For L1x As Integer = 0 To PI_Joken.GokeiOn.Length - 1
                aryUnyoKey.Add(Joken & "GokeiOn" & L1x)
                aryKeyNm.Add("合計行表示" & L1x)
                ' Booleans are stored as "1" or "0", and SetUserJoken reads them back with "1"
                ' meaning True.
                If PI_Joken.GokeiOn(L1x) = True Then
                    aryKeyVal.Add("1")
                Else
                    aryKeyVal.Add("0")
                End If
            Next
            aryUnyoKey.Add(Joken & "SyukeiGokei")
            aryKeyNm.Add("集計タイプ")
            If PI_Joken.SyukeiGokei = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "LineCount")
            aryKeyNm.Add("出力形式")
            ' Integer settings are stored as decimal text and read back with CInt.
            aryKeyVal.Add(PI_Joken.LineCount.ToString)
            aryUnyoKey.Add(Joken & "MeisaiLoss")
            aryKeyNm.Add("失注行表示")
            If PI_Joken.MeisaiLoss = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "MeisaiKei")
            aryKeyNm.Add("小計中計行表示")
            If PI_Joken.MeisaiKei = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "JyuRelay_Ari")
            aryKeyNm.Add("受注リレー　あり")
            If PI_Joken.JyuRelay_Ari = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "JyuRelay_Nasi")
            aryKeyNm.Add("受注リレー　なし")
            If PI_Joken.JyuRelay_Nasi = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "ZeiKomi")
            aryKeyNm.Add("税込み")
            If PI_Joken.ZeiKomi = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "Hyoji_1")
            aryKeyNm.Add("表示項目１行目")
            Dim valHyoji1 As String = ""
            ' A blank cell stores its empty ID, so it comes back as an empty piece, and
            ' MakeCellDef("") restores its empty header.
            For L1x As Integer = 0 To PI_Joken.FirstRowDisplayItems.Count - 1
                ' Every ID is followed by a comma, so "見積No,,金額," keeps a blank column between two
                ' others. SetUserJoken drops only the empty piece after the last comma.
                valHyoji1 &= PI_Joken.FirstRowDisplayItems(L1x).ID & ","
            Next
            aryKeyVal.Add(valHyoji1)
            aryUnyoKey.Add(Joken & "Hyoji_2")
            aryKeyNm.Add("表示項目２行目")
            Dim valHyoji2 As String = ""
            For L1x As Integer = 0 To PI_Joken.SecondRowDisplayItems.Count - 1
                valHyoji2 &= PI_Joken.SecondRowDisplayItems(L1x).ID & ","
            Next
            aryKeyVal.Add(valHyoji2)
            aryUnyoKey.Add(Joken & "MitStateKari")
            aryKeyNm.Add("状況_仮見積")
            If PI_Joken.MitStateKari = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "MitStateMitumori")
            aryKeyNm.Add("状況_見積")
            If PI_Joken.MitStateMitumori = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "MitStateSittyu")
            aryKeyNm.Add("状況_失注")
            If PI_Joken.MitStateSittyu = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "MitNoFr")
            aryKeyNm.Add("見積NoFrom")
            aryKeyVal.Add(PI_Joken.MitNoFr)
            aryUnyoKey.Add(Joken & "MitNoTo")
            aryKeyNm.Add("見積NoTo")
            aryKeyVal.Add(PI_Joken.MitNoTo)
            aryUnyoKey.Add(Joken & "JigyouCd")
            aryKeyNm.Add("事業所")
            aryKeyVal.Add(PI_Joken.JigyouCd)
            aryUnyoKey.Add(Joken & "BukaCd")
            aryKeyNm.Add("部課")
            aryKeyVal.Add(PI_Joken.BukaCd)
            aryUnyoKey.Add(Joken & "TanCd")
            aryKeyNm.Add("担当者")
            aryKeyVal.Add(PI_Joken.TanCd)
            aryUnyoKey.Add(Joken & "TokskCd")
            aryKeyNm.Add("得意先")
            aryKeyVal.Add(PI_Joken.TokskCd)
            aryUnyoKey.Add(Joken & "NounyuCd")
            aryKeyNm.Add("納入先")
            aryKeyVal.Add(PI_Joken.NounyuCd)
            aryUnyoKey.Add(Joken & "Gotantou_Like")
            aryKeyNm.Add("ご担当者")
            aryKeyVal.Add(PI_Joken.Gotantou_Like)
            aryUnyoKey.Add(Joken & "Shihahou_Like")
            aryKeyNm.Add("支払条件")
            aryKeyVal.Add(PI_Joken.Shihahou_Like)
            aryUnyoKey.Add(Joken & "Nounyukigen_Like")
            aryKeyNm.Add("納入期限")
            aryKeyVal.Add(PI_Joken.Nounyukigen_Like)
            aryUnyoKey.Add(Joken & "Yukokigen_Like")
            aryKeyNm.Add("有効期限")
            aryKeyVal.Add(PI_Joken.Yukokigen_Like)
            aryUnyoKey.Add(Joken & "TikuCd")
            aryKeyNm.Add("地区")
            aryKeyVal.Add(PI_Joken.TikuCd)
            aryUnyoKey.Add(Joken & "Kenmei_Like")
            aryKeyNm.Add("件名")
            aryKeyVal.Add(PI_Joken.Kenmei_Like)
            aryUnyoKey.Add(Joken & "Tekiyou_Like")
            aryKeyNm.Add("摘要")
            aryKeyVal.Add(PI_Joken.Tekiyou_Like)
            aryUnyoKey.Add(Joken & "Memo_Like")
            aryKeyNm.Add("メモ")
            aryKeyVal.Add(PI_Joken.Memo_Like)
            aryUnyoKey.Add(Joken & "Torihiki")
            aryKeyNm.Add("取引対象")
            ' Example: Cash is stored as "2" and Kake as "1".
            aryKeyVal.Add(CStr(CInt(PI_Joken.Torihiki)))
            aryUnyoKey.Add(Joken & "InpmanCd")
            aryKeyNm.Add("入力者")
            aryKeyVal.Add(PI_Joken.InpmanCd)
            aryUnyoKey.Add(Joken & "DenkuCd")
            aryKeyNm.Add("伝区")
            aryKeyVal.Add(PI_Joken.DenkuCd)
            aryUnyoKey.Add(Joken & "SoukoCd")
            aryKeyNm.Add("倉庫")
            aryKeyVal.Add(PI_Joken.SoukoCd)
            aryUnyoKey.Add(Joken & "HinCdFr")
            aryKeyNm.Add("商品From")
            aryKeyVal.Add(PI_Joken.HinCdFr)
            aryUnyoKey.Add(Joken & "HinCdTo")
            aryKeyNm.Add("商品To")
            aryKeyVal.Add(PI_Joken.HinCdTo)
            aryUnyoKey.Add(Joken & "Hinmei_Like")
            aryKeyNm.Add("品名")
            aryKeyVal.Add(PI_Joken.Hinmei_Like)
            aryUnyoKey.Add(Joken & "HinNm2_Like")
            aryKeyNm.Add("規格・型番")
            aryKeyVal.Add(PI_Joken.HinNm2_Like)
            aryUnyoKey.Add(Joken & "HinSyuCd")
            aryKeyNm.Add("商品種別")
            aryKeyVal.Add(PI_Joken.HinSyuCd)
            aryUnyoKey.Add(Joken & "SunPou1")
            aryKeyNm.Add("寸法１")
            aryKeyVal.Add(PI_Joken.SunPou1)
            aryUnyoKey.Add(Joken & "SunPou2")
            aryKeyNm.Add("寸法２")
            aryKeyVal.Add(PI_Joken.SunPou2)
            aryUnyoKey.Add(Joken & "SunPou3")
            aryKeyNm.Add("寸法３")
            aryKeyVal.Add(PI_Joken.SunPou3)
            aryUnyoKey.Add(Joken & "SunPou4")
            aryKeyNm.Add("長さ")
            aryKeyVal.Add(PI_Joken.Sunpou4)
            aryUnyoKey.Add(Joken & "InsuFr")
            aryKeyNm.Add("員数From")
            aryKeyVal.Add(PI_Joken.InsuFr)
            aryUnyoKey.Add(Joken & "InsuTo")
            aryKeyNm.Add("員数To")
            aryKeyVal.Add(PI_Joken.InsuTo)
            aryUnyoKey.Add(Joken & "JurFr")
            aryKeyNm.Add("重量From")
            aryKeyVal.Add(PI_Joken.JurFr)
            aryUnyoKey.Add(Joken & "JurTo")
            aryKeyNm.Add("重量To")
            aryKeyVal.Add(PI_Joken.JurTo)
            aryUnyoKey.Add(Joken & "TankaFr")
            aryKeyNm.Add("単価From")
            aryKeyVal.Add(PI_Joken.TankaFr)
            aryUnyoKey.Add(Joken & "TankaTo")
            aryKeyNm.Add("単価To")
            aryKeyVal.Add(PI_Joken.TankaTo)
            aryUnyoKey.Add(Joken & "KinFr")
            aryKeyNm.Add("金額From")
            aryKeyVal.Add(PI_Joken.KinFr)
            aryUnyoKey.Add(Joken & "KinTo")
            aryKeyNm.Add("金額To")
            aryKeyVal.Add(PI_Joken.KinTo)
            aryUnyoKey.Add(Joken & "SirskCd")
            aryKeyNm.Add("仕入先")
            aryKeyVal.Add(PI_Joken.SirskCd)
            aryUnyoKey.Add(Joken & "Bikou_Like")
            aryKeyNm.Add("備考")
            aryKeyVal.Add(PI_Joken.Bikou_Like)
            aryUnyoKey.Add(Joken & "Mark")
            aryKeyNm.Add("マーク")
            aryKeyVal.Add(PI_Joken.Mark)
            aryUnyoKey.Add(Joken & "Tekiyou")
            aryKeyNm.Add("摘要行出力")
            If PI_Joken.Tekiyou = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "SeiKskCd")
            aryKeyNm.Add("請求先コード")
            aryKeyVal.Add(PI_Joken.SeiKskCd)
            aryUnyoKey.Add(Joken & "SeiKskRm")
            aryKeyNm.Add("請求先略名")
            aryKeyVal.Add(PI_Joken.SeikskRm)
            aryUnyoKey.Add(Joken & "SeiKskNm")
            aryKeyNm.Add("請求先名１")
            aryKeyVal.Add(PI_Joken.SeikskNm)
            aryUnyoKey.Add(Joken & "SeiKskNm2")
            aryKeyNm.Add("請求先名２")
            aryKeyVal.Add(PI_Joken.SeikskNm2)
            aryUnyoKey.Add(Joken & "TokskKbn1")
            aryKeyNm.Add("得意先区分１")
            aryKeyVal.Add(PI_Joken.TokskKbn1)
            aryUnyoKey.Add(Joken & "TokskKbn2")
            aryKeyNm.Add("得意先区分２")
            aryKeyVal.Add(PI_Joken.TokskKbn2)
            aryUnyoKey.Add(Joken & "TokskKbn3")
            aryKeyNm.Add("得意先区分３")
            aryKeyVal.Add(PI_Joken.TokskKbn3)
            aryUnyoKey.Add(Joken & "TokskKbn4")
            aryKeyNm.Add("得意先区分４")
            aryKeyVal.Add(PI_Joken.TokskKbn4)
            aryUnyoKey.Add(Joken & "TokskKbn5")
            aryKeyNm.Add("得意先区分５")
            aryKeyVal.Add(PI_Joken.TokskKbn5)
            aryUnyoKey.Add(Joken & "TokskBnrCd")
            aryKeyNm.Add("得意先分類")
            aryKeyVal.Add(PI_Joken.TokskBnrCd)
            aryUnyoKey.Add(Joken & "TokskSime")
            aryKeyNm.Add("得意先締日")
            aryKeyVal.Add(PI_Joken.TokskSime)
            aryUnyoKey.Add(Joken & "TokJigyouCd")
            aryKeyNm.Add("得意先事業所")
            aryKeyVal.Add(PI_Joken.TokJigyouCd)
            aryUnyoKey.Add(Joken & "TokBukaCd")
            aryKeyNm.Add("得意先部課")
            aryKeyVal.Add(PI_Joken.TokBukaCd)
            aryUnyoKey.Add(Joken & "TokTanCd")
            aryKeyNm.Add("得意先担当者")
            aryKeyVal.Add(PI_Joken.TokTanCd)
            aryUnyoKey.Add(Joken & "HinKbn1")
            aryKeyNm.Add("商品区分１")
            aryKeyVal.Add(PI_Joken.HinKbn1)
            aryUnyoKey.Add(Joken & "HinKbn2")
            aryKeyNm.Add("商品区分２")
            aryKeyVal.Add(PI_Joken.HinKbn2)
            aryUnyoKey.Add(Joken & "HinKbn3")
            aryKeyNm.Add("商品区分３")
            aryKeyVal.Add(PI_Joken.HinKbn3)
            aryUnyoKey.Add(Joken & "HinKbn4")
            aryKeyNm.Add("商品区分４")
            aryKeyVal.Add(PI_Joken.HinKbn4)
            aryUnyoKey.Add(Joken & "HinKbn5")
            aryKeyNm.Add("商品区分５")
            aryKeyVal.Add(PI_Joken.HinKbn5)
            aryUnyoKey.Add(Joken & "HinBnrCd1")
            aryKeyNm.Add("商品分類１")
            aryKeyVal.Add(PI_Joken.HinBnrCd1)
            aryUnyoKey.Add(Joken & "HinBnrCd2")
            aryKeyNm.Add("商品分類２")
            aryKeyVal.Add(PI_Joken.HinBnrCd2)
            aryUnyoKey.Add(Joken & "HinBnrCd3")
            aryKeyNm.Add("商品分類３")
            aryKeyVal.Add(PI_Joken.HinBnrCd3)
            aryUnyoKey.Add(Joken & "HinBnrCd4")
            aryKeyNm.Add("商品分類４")
            aryKeyVal.Add(PI_Joken.HinBnrCd4)
            aryUnyoKey.Add(Joken & "HinBnrCd5")
            aryKeyNm.Add("商品分類５")
            aryKeyVal.Add(PI_Joken.HinBnrCd5)
            aryUnyoKey.Add(Joken & "HinBnrCd6")
            aryKeyNm.Add("商品分類６")
            aryKeyVal.Add(PI_Joken.HinBnrCd6)
            aryUnyoKey.Add(Joken & "Hijyu")
            aryKeyNm.Add("比重")
            aryKeyVal.Add(PI_Joken.HiJyu)
            aryUnyoKey.Add(Joken & "Teijyaku")
            aryKeyNm.Add("定尺長さ")
            aryKeyVal.Add(PI_Joken.Teijyaku)
            aryUnyoKey.Add(Joken & "LotKubun")
            aryKeyNm.Add("LOT区分")
            aryKeyVal.Add(PI_Joken.LotKubun)
            aryUnyoKey.Add(Joken & "KaiPage")
            aryKeyNm.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage = True Then
                aryKeyVal.Add("1")
            Else
                aryKeyVal.Add("0")
            End If
            aryUnyoKey.Add(Joken & "DesignSheetNm")
            aryKeyNm.Add("デザインシート名")
            aryKeyVal.Add(PI_Joken.DesignSheetNm)
            aryUnyoKey.Add(Joken & "PageRowCount")
            aryKeyNm.Add("１ﾍﾟｰｼﾞ行数")
            aryKeyVal.Add(PI_Joken.PageRowCount.ToString)
            aryUnyoKey.Add(Joken & "DataStartLine")
            aryKeyNm.Add("データ開始行")
            aryKeyVal.Add(PI_Joken.DataStartLine.ToString)

            '----------------------------------------------------------------------------
            ' 運用設定マスタへ登録（更新できなければ追加）
            '----------------------------------------------------------------------------
            For L1x As Integer = 0 To aryUnyoKey.Count - 1
                ' Each field is written with an UPDATE, followed by an INSERT when the update
                ' succeeded but did not touch exactly one row. Every key is a separate statement,
                ' so a failure partway through leaves the earlier keys written.
                strSQL.Length = 0
                ' Each pass clears strSQL with Length = 0 before building that key's statement.
                strSQL.AppendLine("UPDATE C15_UNYO SET ")
                strSQL.AppendLine(" KEY_NM = '" & aryKeyNm(L1x) & "', ")
                ' The value goes through SqlStr and into an N'' literal, so quotes are doubled and
                ' Unicode text is kept.
                strSQL.AppendLine(" UNYO_VAL = N'" & SqlStr(aryKeyVal(L1x)) & "', ")
                strSQL.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                ' CNTER counts the saves of a row that already exists.
                strSQL.AppendLine(" CNTER = CNTER+1 ")
                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine(" UNYO_KEY = '" & aryUnyoKey(L1x) & "' AND ")
                strSQL.AppendLine(" TAN_CD = '" & "" & "' AND ")
                strSQL.AppendLine(" PG_ID = '" & "LU03" & "' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                ' RunSql reports in cnt how many rows the UPDATE touched, which decides whether an
                ' INSERT follows.
                comRtn = gcnnMain.RunSql(strSQL.ToString, cnt)
                If comRtn = Com01Def.Com01Err.Ok And Not cnt = 1 Then
                    'レコードがない場合
                    strSQL.Length = 0
                    ' The insert writes the company, program ID, key, label, value, two timestamps
                    ' and input person, and sets TRK_YMD and MNT_YMD from the same server-time
                    ' call.
                    strSQL.AppendLine("INSERT INTO C15_UNYO ")
                    strSQL.AppendLine("(")
                    strSQL.AppendLine(" KAISYA_CD, " & "PG_ID, ")
                    strSQL.AppendLine(" UNYO_KEY, ")
                    strSQL.AppendLine(" KEY_NM, ")
                    strSQL.AppendLine(" UNYO_VAL, ")
                    strSQL.AppendLine(" TRK_YMD , ")
                    strSQL.AppendLine(" MNT_YMD , ")
                    strSQL.AppendLine(" INPMAN ")
                    strSQL.AppendLine(") VALUES ( ")
                    strSQL.AppendLine("'" & gstrKaiCd & "', " & "'" & "LU03" & "', ")
                    strSQL.AppendLine("'" & aryUnyoKey(L1x) & "', ")
                    strSQL.AppendLine("'" & aryKeyNm(L1x) & "', ")
                    strSQL.AppendLine("N'" & SqlStr(aryKeyVal(L1x)) & "', ")
                    strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.AppendLine("'" & gstrInpMan & "' ")
                    strSQL.AppendLine(")")
                    Dim insCnt As Integer = 0
                    comRtn = gcnnMain.RunSql(strSQL.ToString, insCnt)
                    If comRtn <> Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        GoTo Exit_Renamed
                    End If
                ElseIf comRtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    GoTo Exit_Renamed
                End If
            Next

            ' intRtn becomes 0 only after every key has been written.
            intRtn = 0
        Catch ex As Exception
            Dim sTrace As New StackTrace
            Dim sFrame As StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                        sFrame.GetMethod.Name
        End Try
Exit_Renamed:
        Return intRtn
    End Function

    ''' <summary>
    ''' 指定された見積条件をアプリケーションにセット
    ''' </summary>
    ''' <param name="PO_Joken">[Out]条件データ値</param>
    ''' <param name="PI_JokenNm">条件設定名</param>
    ''' <param name="PO_ErrMsg">[Out]メッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetUserJoken(ByRef PO_Joken As Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        Dim intJokenRtn As Integer
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            Dim jokenNo As Integer
            ' The name is looked up first, so a preset is always read through its number and never
            ' by its name.
            intJokenRtn = FK12_Joken.GetJokenNo(PI_JokenNm, jokenNo, PO_ErrMsg)
            If intJokenRtn < 0 Then GoTo Exit_Renamed
            ' For loading, a return of 15 from GetJokenNo is reported as a deleted preset, with
            ' -255 returned.
            If intJokenRtn = 15 Then
                PO_ErrMsg = "指定した条件は削除されています" : GoTo Exit_Renamed
            End If

            Dim Joken As String = "Joken" & jokenNo & "_"

            ds = New DataSet
            ' ReadUserJoken fills ds with the stored rows whose keys start with this prefix.
            intJokenRtn = FK12_Joken.ReadUserJoken(Joken, ds, PO_ErrMsg)
            If intJokenRtn < 0 Then GoTo Exit_Renamed
            ' A return of 15 from ReadUserJoken leaves PO_Joken at the Initialize defaults and
            ' passes 15 back, which is neither 0 nor -255.
            If intJokenRtn = 15 Then
                PO_Joken.Initialize()
                intRtn = 15 : GoTo Exit_Renamed
            End If
            Dim dt As DataTable = ds.Tables(0)
            ' Rows.Find needs a primary key. Two rows with the same UNYO_KEY make this assignment
            ' throw.
            dt.PrimaryKey = {dt.Columns("UNYO_KEY")}

            ' PO_Joken is reset first, so any field without a stored row keeps its default. A
            ' preset saved before a field existed still loads.
            PO_Joken.Initialize()

            Dim dr As DataRow
            ' Each field is looked up by its full key, prefix included, and fields with no row
            ' keep the Initialize default.
            dr = dt.Rows.Find(Joken & "JokenNm")
            If dr IsNot Nothing Then PO_Joken.JokenNm = CStr(dr("UNYO_VAL"))

            ' Key.Length - 1 is 3 after Initialize, so Key1 to Key3 are read.
            For L1x As Integer = 1 To PO_Joken.Key.Length - 1
                dr = dt.Rows.Find(Joken & "Key" & L1x)
                If dr IsNot Nothing Then PO_Joken.Key(L1x) = CStr(dr("UNYO_VAL"))
            Next

            ' All four GokeiOn slots are read, index 0 included, matching SaveUserJoken.
            For L1x As Integer = 0 To PO_Joken.GokeiOn.Length - 1
                dr = dt.Rows.Find(Joken & "GokeiOn" & L1x)
                If dr IsNot Nothing Then
                    ' Any stored value other than "1" reads as False.
                    If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.GokeiOn(L1x) = True Else PO_Joken.GokeiOn(L1x) = False
                End If
            Next

            dr = dt.Rows.Find(Joken & "SyukeiGokei")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.SyukeiGokei = True Else PO_Joken.SyukeiGokei = False
            End If
            dr = dt.Rows.Find(Joken & "LineCount")
            ' CInt throws on non-numeric text. The catch then returns -255 with PO_Joken only
            ' partly filled.
            If dr IsNot Nothing Then PO_Joken.LineCount = CInt(dr("UNYO_VAL"))

            dr = dt.Rows.Find(Joken & "MeisaiLoss")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.MeisaiLoss = True Else PO_Joken.MeisaiLoss = False
            End If

            dr = dt.Rows.Find(Joken & "MeisaiKei")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.MeisaiKei = True Else PO_Joken.MeisaiKei = False
            End If

            dr = dt.Rows.Find(Joken & "JyuRelay_Ari")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.JyuRelay_Ari = True Else PO_Joken.JyuRelay_Ari = False
            End If
            dr = dt.Rows.Find(Joken & "JyuRelay_Nasi")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.JyuRelay_Nasi = True Else PO_Joken.JyuRelay_Nasi = False
            End If
            dr = dt.Rows.Find(Joken & "ZeiKomi")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.ZeiKomi = True Else PO_Joken.ZeiKomi = False
            End If
            dr = dt.Rows.Find(Joken & "MitStateKari")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.MitStateKari = True Else PO_Joken.MitStateKari = False
            End If
            dr = dt.Rows.Find(Joken & "MitStateMitumori")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.MitStateMitumori = True Else PO_Joken.MitStateMitumori = False
            End If
            dr = dt.Rows.Find(Joken & "MitStateSittyu")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.MitStateSittyu = True Else PO_Joken.MitStateSittyu = False
            End If
            '表示項目１
            dr = dt.Rows.Find(Joken & "Hyoji_1")
            If dr IsNot Nothing Then
                ' StringSplitOptions.None keeps empty pieces, so blank columns keep their
                ' position. An empty value gives a single empty piece, which is skipped, and no
                ' items are added.
                Dim arr() As String = CStr(dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                ' Example: "見積No,,金額," splits into "見積No", "", "金額" and ""; the last piece is
                ' skipped, giving three cells with a blank one in the middle.
                For L1x As Integer = 0 To arr.Length - 1
                    If L1x = arr.Length - 1 And arr(L1x) = "" Then
                        Exit For
                    End If
                    ' The cells go through AddHyoji, so their columns are numbered from 0 in
                    ' stored order.
                    PO_Joken.AddHyoji(1, MakeCellDef(arr(L1x)))
                Next
            End If
            '表示項目2
            dr = dt.Rows.Find(Joken & "Hyoji_2")
            If dr IsNot Nothing Then
                Dim arr() As String = CStr(dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                For L1x As Integer = 0 To arr.Length - 1
                    If L1x = arr.Length - 1 And arr(L1x) = "" Then
                        Exit For
                    End If
                    ' The second row is rebuilt the same way. Its pairing with the first row
                    ' depends on both stored lists having the same number of pieces.
                    PO_Joken.AddHyoji(2, MakeCellDef(arr(L1x)))
                Next
            End If
            '----------------------------------------------------------------------------
            'その他項目セット
            dr = dt.Rows.Find(Joken & "MitNoFr")
            If dr IsNot Nothing Then PO_Joken.MitNoFr = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "MitNoTo")
            If dr IsNot Nothing Then PO_Joken.MitNoTo = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "JigyouCd")
            If dr IsNot Nothing Then PO_Joken.JigyouCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "BukaCd")
            If dr IsNot Nothing Then PO_Joken.BukaCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TanCd")
            If dr IsNot Nothing Then PO_Joken.TanCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokskCd")
            If dr IsNot Nothing Then PO_Joken.TokskCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "NounyuCd")
            If dr IsNot Nothing Then PO_Joken.NounyuCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Gotantou_Like")
            If dr IsNot Nothing Then PO_Joken.Gotantou_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Shihahou_Like")
            If dr IsNot Nothing Then PO_Joken.Shihahou_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Nounyukigen_Like")
            If dr IsNot Nothing Then PO_Joken.Nounyukigen_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Yukokigen_Like")
            If dr IsNot Nothing Then PO_Joken.Yukokigen_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TikuCd")
            If dr IsNot Nothing Then PO_Joken.TikuCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Kenmei_Like")
            If dr IsNot Nothing Then PO_Joken.Kenmei_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Tekiyou_Like")
            If dr IsNot Nothing Then PO_Joken.Tekiyou_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Memo_Like")
            If dr IsNot Nothing Then PO_Joken.Memo_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Torihiki")
            ' The integer is cast without a range check, and MakeJokenSQL writes it directly into
            ' the GENKAKE_FL condition.
            If dr IsNot Nothing Then PO_Joken.Torihiki = CType(CInt(dr("UNYO_VAL")), enmJokenTorihiki)
            dr = dt.Rows.Find(Joken & "InpmanCd")
            If dr IsNot Nothing Then PO_Joken.InpmanCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "DenkuCd")
            If dr IsNot Nothing Then PO_Joken.DenkuCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "SoukoCd")
            If dr IsNot Nothing Then PO_Joken.SoukoCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinCdFr")
            If dr IsNot Nothing Then PO_Joken.HinCdFr = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinCdTo")
            If dr IsNot Nothing Then PO_Joken.HinCdTo = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Hinmei_Like")
            If dr IsNot Nothing Then PO_Joken.Hinmei_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinNm2_Like")
            If dr IsNot Nothing Then PO_Joken.HinNm2_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinSyuCd")
            If dr IsNot Nothing Then PO_Joken.HinSyuCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "SunPou1")
            If dr IsNot Nothing Then PO_Joken.SunPou1 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "SunPou2")
            If dr IsNot Nothing Then PO_Joken.SunPou2 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "SunPou3")
            If dr IsNot Nothing Then PO_Joken.SunPou3 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "SunPou4")
            If dr IsNot Nothing Then PO_Joken.Sunpou4 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "InsuFr")
            If dr IsNot Nothing Then PO_Joken.InsuFr = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "InsuTo")
            If dr IsNot Nothing Then PO_Joken.InsuTo = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "JurFr")
            If dr IsNot Nothing Then PO_Joken.JurFr = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "JurTo")
            If dr IsNot Nothing Then PO_Joken.JurTo = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TankaFr")
            If dr IsNot Nothing Then PO_Joken.TankaFr = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TankaTo")
            If dr IsNot Nothing Then PO_Joken.TankaTo = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "KinFr")
            If dr IsNot Nothing Then PO_Joken.KinFr = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "KinTo")
            If dr IsNot Nothing Then PO_Joken.KinTo = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "SirskCd")
            If dr IsNot Nothing Then PO_Joken.SirskCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Bikou_Like")
            If dr IsNot Nothing Then PO_Joken.Bikou_Like = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Mark")
            If dr IsNot Nothing Then PO_Joken.Mark = CStr(dr("UNYO_VAL"))

            dr = dt.Rows.Find(Joken & "Tekiyou")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.Tekiyou = True Else PO_Joken.Tekiyou = False
            End If

            dr = dt.Rows.Find(Joken & "SeiKskCd")
            If dr IsNot Nothing Then PO_Joken.SeiKskCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "SeiKskRm")
            If dr IsNot Nothing Then PO_Joken.SeikskRm = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "SeiKskNm")
            If dr IsNot Nothing Then PO_Joken.SeikskNm = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "SeiKskNm2")
            If dr IsNot Nothing Then PO_Joken.SeikskNm2 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokskKbn1")
            If dr IsNot Nothing Then PO_Joken.TokskKbn1 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokskKbn2")
            If dr IsNot Nothing Then PO_Joken.TokskKbn2 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokskKbn3")
            If dr IsNot Nothing Then PO_Joken.TokskKbn3 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokskKbn4")
            If dr IsNot Nothing Then PO_Joken.TokskKbn4 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokskKbn5")
            If dr IsNot Nothing Then PO_Joken.TokskKbn5 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokskBnrCd")
            If dr IsNot Nothing Then PO_Joken.TokskBnrCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokskSime")
            If dr IsNot Nothing Then PO_Joken.TokskSime = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokJigyouCd")
            If dr IsNot Nothing Then PO_Joken.TokJigyouCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokBukaCd")
            If dr IsNot Nothing Then PO_Joken.TokBukaCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "TokTanCd")
            If dr IsNot Nothing Then PO_Joken.TokTanCd = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinKbn1")
            If dr IsNot Nothing Then PO_Joken.HinKbn1 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinKbn2")
            If dr IsNot Nothing Then PO_Joken.HinKbn2 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinKbn3")
            If dr IsNot Nothing Then PO_Joken.HinKbn3 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinKbn4")
            If dr IsNot Nothing Then PO_Joken.HinKbn4 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinKbn5")
            If dr IsNot Nothing Then PO_Joken.HinKbn5 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinBnrCd1")
            If dr IsNot Nothing Then PO_Joken.HinBnrCd1 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinBnrCd2")
            If dr IsNot Nothing Then PO_Joken.HinBnrCd2 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinBnrCd3")
            If dr IsNot Nothing Then PO_Joken.HinBnrCd3 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinBnrCd4")
            If dr IsNot Nothing Then PO_Joken.HinBnrCd4 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinBnrCd5")
            If dr IsNot Nothing Then PO_Joken.HinBnrCd5 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HinBnrCd6")
            If dr IsNot Nothing Then PO_Joken.HinBnrCd6 = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "HiJyu")
            If dr IsNot Nothing Then PO_Joken.HiJyu = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "Teijyaku")
            If dr IsNot Nothing Then PO_Joken.Teijyaku = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "LotKubun")
            If dr IsNot Nothing Then PO_Joken.LotKubun = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "KaiPage")
            If dr IsNot Nothing Then
                If CStr(dr("UNYO_VAL")) = "1" Then PO_Joken.KaiPage = True Else PO_Joken.KaiPage = False
            End If
            dr = dt.Rows.Find(Joken & "DesignSheetNm")
            If dr IsNot Nothing Then PO_Joken.DesignSheetNm = CStr(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "PageRowCount")
            ' The page settings are converted with CInt like LineCount, so non-numeric text also
            ' ends in the Catch.
            If dr IsNot Nothing Then PO_Joken.PageRowCount = CInt(dr("UNYO_VAL"))
            dr = dt.Rows.Find(Joken & "DataStartLine")
            If dr IsNot Nothing Then PO_Joken.DataStartLine = CInt(dr("UNYO_VAL"))
            '----------------------------------------------------------------------------

            intRtn = 0
        Catch ex As Exception
            Dim sTrace As New StackTrace
            Dim sFrame As StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                        sFrame.GetMethod.Name
        Finally
            ' A failure while disposing is swallowed so it cannot replace the result or the
            ' message.
            Try
                ' ds is disposed whether the load succeeded, returned early or threw.
                If ds IsNot Nothing Then ds.Dispose()
            Catch ex As Exception
            End Try
        End Try
Exit_Renamed:
        Return intRtn
    End Function

    ''' <summary>
    ''' 抽出項目からセル定義値を作成する
    ''' </summary>
    ''' <param name="PI_KoumokuID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        ' respone is a fresh structure on every call, so no field carries over from one item to
        ' the next.
        Dim respone As CellDef
        respone.Initialize()
        '表示項目としてのID
        respone.ID = PI_KoumokuID
        ' The header defaults to the ID, and only a few items below replace it.
        respone.JpnNm = PI_KoumokuID

        Select Case PI_KoumokuID
            Case "見積No"
                respone.fieldSQL = "H.MIT_NO"
                respone.fieldNm = "MIT_NO"
                respone.cellType = enmCellType.RightTxt
                respone.cellWidth = 70
            Case "見積日"
                respone.fieldSQL = "H.DEN_YMD"
                respone.fieldNm = "DEN_YMD"
                respone.cellWidth = 84
                respone.format = enmOutFormat.day
            Case "状況"
                ' The state codes match those in MakeJokenSQL: 10 仮見積, 1 見積, 0 失注.
                respone.fieldSQL = "CASE H.MIT_STATE WHEN " & 10 & " THEN '仮見積'"
                respone.fieldSQL &= "WHEN " & 1 & " THEN '見積' "
                respone.fieldSQL &= "WHEN " & 0 & " THEN '失注' ELSE '' END AS MIT_STATE_NM"
                respone.fieldNm = "MIT_STATE_NM"
                respone.cellWidth = 60
            Case "受注確度"
                respone.fieldSQL = "H.JYU_KAKUDO"
                respone.fieldNm = "JYU_KAKUDO"
                respone.cellType = enmCellType.RightTxt
                respone.cellWidth = 60
            Case "得意先ｺｰﾄﾞ"
                respone.fieldSQL = "H.TOKSK_CD"
                respone.fieldNm = "TOKSK_CD"
                respone.cellWidth = 80
            Case "得意先略名"
                ' TK is INNER JOINed, so the customer short name needs no ISNULL here.
                respone.fieldSQL = "TK.TOKSK_RM"
                respone.fieldNm = "TOKSK_RM"
                respone.cellWidth = 100
            Case "得意先名１"
                ' Customer and delivery names 1 and 2 are read from the estimate header, not from
                ' the masters.
                respone.fieldSQL = "H.TOKSK_NM1"
                respone.fieldNm = "TOKSK_NM1"
                respone.cellWidth = 180
            Case "得意先名２"
                respone.fieldSQL = "H.TOKSK_NM2"
                respone.fieldNm = "TOKSK_NM2"
                respone.cellWidth = 100
            Case "納入先ｺｰﾄﾞ"
                respone.fieldSQL = "H.NOUNYU_CD"
                respone.fieldNm = "NOUNYU_CD"
                respone.cellWidth = 110
            Case "納入先略名"
                respone.fieldSQL = "ISNULL(NN.NOUNYU_RM, ' ') AS NOUNYU_RM"
                respone.fieldNm = "NOUNYU_RM"
                respone.cellWidth = 150
            Case "納入先名１"
                respone.fieldSQL = "H.NOUNYU_NM1"
                respone.fieldNm = "NOUNYU_NM1"
                respone.cellWidth = 180
            Case "納入先名２"
                respone.fieldSQL = "H.NOUNYU_NM2"
                respone.fieldNm = "NOUNYU_NM2"
                respone.cellWidth = 100
            Case "納入先〒"
                ' The header's postal, address and phone columns are renamed with a NOUNYU_
                ' prefix, and fieldNm repeats that alias.
                respone.fieldSQL = " H.POST_NO AS NOUNYU_POST_NO"
                respone.fieldNm = "NOUNYU_POST_NO"
                respone.cellWidth = 65
            Case "納入先住所１"
                respone.fieldSQL = "H.ADR1 AS NOUNYU_ADR1"
                respone.fieldNm = "NOUNYU_ADR1"
                respone.cellWidth = 180
            Case "納入先住所２"
                respone.fieldSQL = "H.ADR2 AS NOUNYU_ADR2"
                respone.fieldNm = "NOUNYU_ADR2"
                respone.cellWidth = 100
            Case "納入先TEL"
                respone.fieldSQL = "H.TELNO AS NOUNYU_TELNO"
                respone.fieldNm = "NOUNYU_TELNO"
                respone.cellWidth = 100
            Case "担当者ｺｰﾄﾞ"
                respone.fieldSQL = "H.TAN_CD"
                respone.fieldNm = "TAN_CD"
                respone.cellWidth = 70
            Case "担当者名"
                respone.fieldSQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                respone.fieldNm = "TAN_RM"
                respone.cellWidth = 90
            Case "事業所略名"
                respone.fieldSQL = "ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM"
                respone.fieldNm = "JIGYOU_RM"
                respone.cellWidth = 180
            Case "地区名"
                respone.fieldSQL = "ISNULL(TI.TIKU_NM, ' ') AS TIKU_NM"
                respone.fieldNm = "TIKU_NM"
                respone.cellWidth = 80
            Case "ご担当者名"
                respone.fieldSQL = "H.GOTANTOU"
                respone.fieldNm = "GOTANTOU"
                respone.cellWidth = 150
            Case "摘要１"
                respone.fieldSQL = "H.TEKI_NM1"
                respone.fieldNm = "TEKI_NM1"
                respone.cellWidth = 150
            Case "摘要２"
                respone.fieldSQL = "H.TEKI_NM2"
                respone.fieldNm = "TEKI_NM2"
                respone.cellWidth = 150
            Case "件名"
                respone.fieldSQL = "H.KENMEI"
                respone.fieldNm = "KENMEI"
                respone.cellWidth = 150
            Case "メモ"
                respone.fieldSQL = "H.MEMO"
                respone.fieldNm = "MEMO"
                respone.cellWidth = 150
            Case "支払条件"
                respone.fieldSQL = "H.SHIHA_HOU"
                respone.fieldNm = "SHIHA_HOU"
                respone.cellWidth = 150
            Case "納入期限"
                respone.fieldSQL = "H.NOUNYU_KIGEN"
                respone.fieldNm = "NOUNYU_KIGEN"
                respone.cellWidth = 150
            Case "有効期限"
                respone.fieldSQL = "H.YUKO_KIGEN"
                respone.fieldNm = "YUKO_KIGEN"
                respone.cellWidth = 150
            Case "失注"
                respone.fieldSQL = "CASE B.LOSS_FL WHEN " & 1 & " THEN '失注' ELSE '' END AS LOSS_FL_NM"
                respone.fieldNm = "LOSS_FL_NM"
                respone.cellWidth = 54
            Case "受注済"
                respone.fieldSQL = "CASE B.JYU_SUMI_FL WHEN " & 1 & " THEN '受注済' ELSE '' END AS JYU_SUMI_FL_NM"
                respone.fieldNm = "JYU_SUMI_FL_NM"
                respone.cellWidth = 70
            Case "行No"
                respone.fieldSQL = "B.LINE_NO"
                respone.fieldNm = "LINE_NO"
                respone.cellType = enmCellType.RightTxt
                respone.cellWidth = 54
            Case "伝区"
                ' DN is INNER JOINed, so the slip-type short name is always present.
                respone.fieldSQL = "DN.DENKU_RM"
                respone.fieldNm = "DENKU_RM"
                respone.cellWidth = 54
            Case "商品ｺｰﾄﾞ"
                respone.fieldSQL = "B.HIN_CD"
                respone.fieldNm = "HIN_CD"
                respone.cellWidth = 90
            Case "品名"
                respone.fieldSQL = "B.HIN_NM1"
                respone.fieldNm = "HIN_NM1"
                respone.cellWidth = 150
            Case "型番・規格"
                ' The header comes from gstrKIKAKU_TITLE instead of the ID.
                respone.JpnNm = gstrKIKAKU_TITLE
                respone.fieldSQL = "B.KIKAKU"
                respone.fieldNm = "KIKAKU"
                respone.cellWidth = 100
            Case "寸法１"
                respone.fieldSQL = "B.SUNPOU_1"
                respone.fieldNm = "SUNPOU_1"
                respone.cellType = enmCellType.Sunpou
                respone.cellWidth = 85
            Case "寸法２"
                respone.fieldSQL = "B.SUNPOU_2"
                respone.fieldNm = "SUNPOU_2"
                respone.cellType = enmCellType.Sunpou
                respone.cellWidth = 85
            Case "寸法３"
                respone.fieldSQL = "B.SUNPOU_3"
                respone.fieldNm = "SUNPOU_3"
                respone.cellType = enmCellType.Sunpou
                respone.cellWidth = 85
            Case "長さ"
                respone.fieldSQL = "B.SUNPOU_4"
                respone.fieldNm = "SUNPOU_4"
                respone.cellType = enmCellType.Sunpou
                respone.cellWidth = 85
            Case "倉庫"
                respone.fieldSQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM"
                respone.fieldNm = "SOUKO_RM"
                respone.cellWidth = 80
            Case "単区"
                ' The ZEIKIN item shows no unit-price class.
                respone.fieldSQL = "CASE B.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE B.TANKA_KBN END TANKA_KBN"
                respone.fieldNm = "TANKA_KBN"
                respone.cellWidth = 50
            Case "原区"
                respone.fieldSQL = "CASE B.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE B.G_TANKA_KBN END G_TANKA_KBN"
                respone.fieldNm = "G_TANKA_KBN"
                respone.cellWidth = 50
            Case "単位重量"
                respone.fieldSQL = "B.TANI_JUR"
                respone.fieldNm = "TANI_JUR"
                respone.cellType = enmCellType.TaniJur
                respone.cellWidth = 85
            Case "数量"
                respone.fieldSQL = "" 'SURで表示
                respone.fieldNm = "SUR"
                respone.cellType = enmCellType.Sur
                respone.cellWidth = 85
            Case "員数"
                respone.fieldSQL = "" 'INSUで表示
                respone.fieldNm = "INSU"
                respone.cellType = enmCellType.Sur
                respone.cellWidth = 85
            Case "重量"
                respone.fieldSQL = "" 'JURで表示
                respone.fieldNm = "JUR"
                respone.cellType = enmCellType.Jur
                respone.cellWidth = 85
            Case "単位"
                respone.fieldSQL = "B.SUR_TANI_NM"
                respone.fieldNm = "SUR_TANI_NM"
                respone.cellWidth = 100
            Case "切断"
                respone.fieldSQL = "B.CUT_KBN"
                respone.fieldNm = "CUT_KBN"
                respone.cellWidth = 60
            Case "原単価"
                respone.fieldSQL = "B.GENTANKA"
                respone.fieldNm = "GENTANKA"
                respone.cellType = enmCellType.Tnk
                respone.cellWidth = 85
            Case "単価"
                respone.fieldSQL = "B.TANKA"
                respone.fieldNm = "TANKA"
                respone.cellType = enmCellType.Tnk
                respone.cellWidth = 85
            Case "原価"
                respone.fieldSQL = "" 'GEN_ZEIOFFで表示
                respone.fieldNm = "GEN_ZEIOFF"
                respone.cellType = enmCellType.Kin
                respone.cellWidth = 85
            Case "金額"
                respone.fieldSQL = "" 'TARGET_KINで表示
                respone.fieldNm = "TARGET_KIN"
                respone.cellType = enmCellType.Kin
                respone.cellWidth = 85
            Case "種別"
                respone.fieldSQL = "ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM"
                respone.fieldNm = "HIN_SYU_RM"
                respone.cellWidth = 75
            Case "仕入先"
                respone.fieldSQL = "ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM"
                respone.fieldNm = "SIRSK_RM"
                respone.cellWidth = 150
            Case "備考"
                respone.fieldSQL = "B.BIKOU"
                respone.fieldNm = "BIKOU"
                respone.cellWidth = 150
            Case "ﾏｰｸ"
                ' CHECK_MK 1 shows as ○. Any other value, NULL included, shows as empty text.
                respone.fieldSQL = "(CASE B.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK"
                respone.fieldNm = "CHECK_MK"
                respone.cellWidth = 60
            Case "粗利"
                respone.fieldSQL = "" 'ARARIで表示
                respone.fieldNm = "ARARI"
                respone.cellType = enmCellType.Kin
                respone.cellWidth = 100
            Case "更新日"
                ' Style 111 produces yyyy/mm/dd text.
                respone.fieldSQL = "CONVERT(VARCHAR, B.CHG_YMD,111) AS CHG_YMD"
                respone.fieldNm = "CHG_YMD"
                respone.cellWidth = 84

            Case "請求先ｺｰﾄﾞ"
                respone.fieldSQL = "H.SEQSK_CD"
                respone.fieldNm = "SEQSK_CD"
                respone.cellWidth = 110
            Case "請求先略名"
                ' TK2 is the billing customer's master row, and a missing one shows a space.
                respone.fieldSQL = "ISNULL(TK2.TOKSK_RM, ' ') AS SEQSK_RM"
                respone.fieldNm = "SEQSK_RM"
                respone.cellWidth = 150
            Case "請求先名１"
                respone.fieldSQL = "ISNULL(TK2.TOKSK_NM1, ' ') AS SEQSK_NM1"
                respone.fieldNm = "SEQSK_NM1"
                respone.cellWidth = 180
            Case "請求先名２"
                respone.fieldSQL = "ISNULL(TK2.TOKSK_NM2, ' ') AS SEQSK_NM2"
                respone.fieldNm = "SEQSK_NM2"
                respone.cellWidth = 100

                '商品分類
            Case "商品分類１名"
                ' Category headers use the configured category labels.
                respone.JpnNm = gstrHIN_BNR1
                ' Category names fall back to an empty string here, not a space.
                respone.fieldSQL = "ISNULL(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1"
                respone.fieldNm = "HIN_BNR_NM1"
                respone.cellWidth = 90
            Case "商品分類２名"
                respone.JpnNm = gstrHIN_BNR2
                respone.fieldSQL = "ISNULL(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2"
                respone.fieldNm = "HIN_BNR_NM2"
                respone.cellWidth = 90
            Case "商品分類３名"
                respone.JpnNm = gstrHIN_BNR3
                respone.fieldSQL = "ISNULL(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3"
                respone.fieldNm = "HIN_BNR_NM3"
                respone.cellWidth = 90
            Case "商品分類４名"
                respone.JpnNm = gstrHIN_BNR4
                respone.fieldSQL = "ISNULL(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4"
                respone.fieldNm = "HIN_BNR_NM4"
                respone.cellWidth = 90
            Case "商品分類５名"
                respone.JpnNm = gstrHIN_BNR5
                respone.fieldSQL = "ISNULL(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5"
                respone.fieldNm = "HIN_BNR_NM5"
                respone.cellWidth = 90
            Case "商品分類６名"
                respone.JpnNm = gstrHIN_BNR6
                respone.fieldSQL = "ISNULL(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6"
                respone.fieldNm = "HIN_BNR_NM6"
                respone.cellWidth = 90

            Case "得意先分類名"
                respone.fieldSQL = "ISNULL(TKB.TOKSK_BNR_NM, '') AS TOKSK_BNR_NM"
                respone.fieldNm = "TOKSK_BNR_NM"
                respone.cellWidth = 90

            Case "比重"
                ' Missing specific-gravity data shows 0.
                respone.fieldSQL = "ISNULL(KS.HIJYU, 0) AS HIJYU"
                respone.fieldNm = "HIJYU"
                respone.cellType = enmCellType.Hijyu
                respone.cellWidth = 85

                '定尺長さ
            Case "定尺長さ"
                respone.fieldSQL = "ISNULL(HN.SUNPOU_4, 0) AS TEIJYAKU"
                respone.fieldNm = "TEIJYAKU"
                respone.cellType = enmCellType.Sunpou
                respone.cellWidth = 85

                'LOT区分
            Case "LOT区分"
                ' A NULL LOT_FL, as when the product master is missing, fails the = 0 test and
                ' shows as LOT商品.
                respone.fieldSQL = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END) AS LOT_FL"
                respone.fieldNm = "LOT_FL"
                respone.cellWidth = 50

            Case "税区分"
                ' KZ exists only in MakeJoinTblSQL's join list, joined on ZEIBUN 1 and the line's
                ' tax code.
                respone.fieldSQL = "ISNULL(KZ.KAZEI_RM, ' ') AS KAZEI_RM"
                respone.fieldNm = "KAZEI_RM"
                respone.cellWidth = 80
                '寸法公差
            Case "寸法１公差(＋)"
                respone.fieldSQL = "B.KOUSA_1_P"
                respone.fieldNm = "KOUSA_1_P"
                respone.cellType = enmCellType.Kousa
                respone.cellWidth = 120
            Case "寸法１公差(－)"
                respone.fieldSQL = "B.KOUSA_1_N"
                respone.fieldNm = "KOUSA_1_N"
                respone.cellType = enmCellType.Kousa
                respone.cellWidth = 120
            Case "寸法２公差(＋)"
                respone.fieldSQL = "B.KOUSA_2_P"
                respone.fieldNm = "KOUSA_2_P"
                respone.cellType = enmCellType.Kousa
                respone.cellWidth = 120
            Case "寸法２公差(－)"
                respone.fieldSQL = "B.KOUSA_2_N"
                respone.fieldNm = "KOUSA_2_N"
                respone.cellType = enmCellType.Kousa
                respone.cellWidth = 120
            Case "寸法３公差(＋)"
                respone.fieldSQL = "B.KOUSA_3_P"
                respone.fieldNm = "KOUSA_3_P"
                respone.cellType = enmCellType.Kousa
                respone.cellWidth = 120
            Case "寸法３公差(－)"
                respone.fieldSQL = "B.KOUSA_3_N"
                respone.fieldNm = "KOUSA_3_N"
                respone.cellType = enmCellType.Kousa
                respone.cellWidth = 120
            Case "長さ公差(＋)"
                respone.fieldSQL = "B.KOUSA_4_P"
                respone.fieldNm = "KOUSA_4_P"
                respone.cellType = enmCellType.Kousa
                respone.cellWidth = 120
            Case "長さ公差(－)"
                respone.fieldSQL = "B.KOUSA_4_N"
                respone.fieldNm = "KOUSA_4_N"
                respone.cellType = enmCellType.Kousa
                respone.cellWidth = 120
            Case ""
                ' An empty ID gets an empty header, so GetData can remove trailing blank columns.
                respone.JpnNm = ""
            Case Else
                ' The unknown ID still returns a cell whose header is the ID and whose fieldSQL
                ' and fieldNm are empty, so GetData does not trim it as blank.
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select
        Return respone
    End Function
#End Region

    ' セットされている条件をデフォルトに戻します
    Public Function SetDefaultJoken(ByRef PO_Joken As Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        Try
            PO_ErrMsg = ""
            ' Initialize runs first, so each preset starts from the defaults and sets only what
            ' differs.
            PO_Joken.Initialize()
            Select Case PI_JokenNm
                Case "得意先別見積明細表"
                    PO_Joken.JokenNm = "得意先別見積明細表"
                    PO_Joken.DesignSheetNm = "得意先別見積明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "得意先"
                    PO_Joken.Key(2) = "見積No"
                    PO_Joken.Key(3) = ""
                    ' Single-line presets add all 19 cells to the first row and leave the second
                    ' row empty.
                    PO_Joken.LineCount = 1

                    ' The login office becomes the filter only when the initial-office setting is
                    ' LoginJigyou.
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        ' gstrInpJigyou becomes the estimate-header office filter on H.JIGYOU_CD.
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("見積No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("見積日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("状況"))

                ' This has the same cells as the customer preset with the product columns moved to
                ' the front, and 商品 as key 1.
                Case "商品別見積明細表"
                    PO_Joken.JokenNm = "商品別見積明細表"
                    PO_Joken.DesignSheetNm = "商品別見積明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "見積No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("見積No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("見積日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("状況"))

                ' The staff preset sorts by 担当者 and then 得意先, with the staff name as the first
                ' column.
                Case "担当者別見積明細表"
                    PO_Joken.JokenNm = "担当者別見積明細表"
                    PO_Joken.DesignSheetNm = "担当者別見積明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者"
                    PO_Joken.Key(2) = "得意先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("見積No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("見積日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("状況"))

                Case "得意先別見積明細表(２行形式)"
                    PO_Joken.JokenNm = "得意先別見積明細表(２行形式)"
                    PO_Joken.DesignSheetNm = "得意先別見積明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "得意先"
                    PO_Joken.Key(2) = "見積No"
                    PO_Joken.Key(3) = ""
                    ' Two-line presets set LineCount 2, so GetData removes a trailing column only
                    ' when both of its cells are blank.
                    PO_Joken.LineCount = 2

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    ' Two-line presets add cells in first/second pairs, so both rows stay the same
                    ' length, as GetData expects. An empty ID fills a slot that has no item.
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    ' Each pair of calls is one column, 16 in all, so both lists end with the same
                    ' length.
                    PO_Joken.AddHyoji(2, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("見積日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("見積No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("状況"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    ' When size 3 is unused, its slot stays blank so the pairing is kept.
                    If gunyUSE_SUNPOU_3 = 0 Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    ' With the delivery-address option off, the second-row slot under 備考 stays
                    ' blank.
                    If gkinoURI_USE_NOUNYUSAKI = True Then
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef("納入先名１"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    ' The last column has 比重 on top and a blank below, so GetData's paired trim
                    ' keeps it.
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                Case "商品別見積明細表　(２行形式)"
                    PO_Joken.JokenNm = "商品別見積明細表　(２行形式)"
                    PO_Joken.DesignSheetNm = "商品別見積明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "見積No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    If gunyUSE_SUNPOU_3 = 0 Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("見積日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("見積No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("状況"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    If gkinoURI_USE_NOUNYUSAKI = True Then
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef("納入先名１"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                Case "担当者別見積明細表(２行形式)"
                    PO_Joken.JokenNm = "担当者別見積明細表(２行形式)"
                    PO_Joken.DesignSheetNm = "担当者別見積明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者"
                    PO_Joken.Key(2) = "得意先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("状況"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("見積日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("見積No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    If gunyUSE_SUNPOU_3 = 0 Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    If gkinoURI_USE_NOUNYUSAKI = True Then
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef("納入先名１"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                Case "見積合計表"
                    ' The total preset has no display cells and uses 58 rows per page. SyukeiGokei
                    ' marks it as the total report.
                    PO_Joken.Initialize()
                    PO_Joken.JokenNm = "見積合計表"
                    PO_Joken.DesignSheetNm = "見積合計表"
                    PO_Joken.PageRowCount = 58
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "得意先"
                    PO_Joken.Key(2) = "商品"
                    PO_Joken.Key(3) = ""
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If
                    PO_Joken.SyukeiGokei = True

                Case Else
                    ' An unknown preset name returns -255, and PO_Joken has already been reset by
                    ' Initialize.
                    PO_ErrMsg = "指定されたデフォルト条件はありません" : GoTo Exit_Renamed
            End Select

            intRtn = 0
        Catch ex As Exception
            Dim sTrace As New StackTrace
            Dim sFrame As StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sFrame.GetMethod.Name
        End Try
Exit_Renamed:
        Return intRtn
    End Function
    ''' <summary>
    ''' 並び替え項目のデフォルト値を設定する
    ''' </summary>
    ''' <param name="PO_Combo1"></param>
    ''' <param name="PO_Combo2"></param>
    ''' <param name="PO_Combo3"></param>
    ''' <remarks></remarks>
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, ByRef PO_Combo2 As Ctl_GcColorCombo, ByRef PO_Combo3 As Ctl_GcColorCombo)
        Dim strErr As String = ""
        Try
            Dim combo As Ctl_GcColorCombo
            For L1x As Integer = 1 To 3
                Select Case L1x
                    Case 1 : combo = PO_Combo1
                    Case 2 : combo = PO_Combo2
                    Case Else : combo = PO_Combo3
                End Select

                With combo
                    .Items.Clear()
                    ' Combos 2 and 3 start with an empty item, so their keys can be left unused.
                    ' Combo 1 has no empty item, so key 1 always has a label.
                    If L1x <> 1 Then .AddList("", "")
                    .AddList("見積日", "見積日")
                    .AddList("得意先", "得意先")
                    .AddList("倉庫", "倉庫")
                    .AddList("商品", "商品")
                    ' 納入先 is offered only when gkinoJYU_USE_NOUNYUSAKI is on.
                    If gkinoJYU_USE_NOUNYUSAKI Then
                        .AddList("納入先", "納入先")
                    End If
                    .AddList("見積No", "見積No")
                    .AddList("商品カナ名", "商品カナ名")
                    ' The category items show the configured labels, and these same values are
                    ' what SetSortDef and MakeGoukeiSQL match on.
                    .AddList(gstrHIN_BNR1, gstrHIN_BNR1)
                    .AddList(gstrHIN_BNR2, gstrHIN_BNR2)
                    .AddList(gstrHIN_BNR3, gstrHIN_BNR3)
                    .AddList("担当者", "担当者")
                End With
            Next
            ' Index 0 selects 見積日 for key 1 and the empty item for keys 2 and 3.
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch ex As Exception
            Dim sTrace As New StackTrace
            Dim sFrame As StackFrame = sTrace.GetFrame(0)
            strErr = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sFrame.GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "見積明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "見積明細表データエクスポート"
    ''' <summary>
    ''' Export query. Columns come from gusrFK12_ColSelect, filters from MakeJokenSQL, and the sort
    ''' from the three FK12 sort slots. It has its own join list, which must define every alias used
    ''' by the filters and the chosen columns. Returns 0 or -255.
    ''' </summary>
    Public Function GetExportData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder
        Dim strColList As String
        Dim intRtn As Integer = -255
        Dim intCnt As Integer

        Try
            PO_ErrMsg = ""

            strColList = ""
            ' Every entry of gusrFK12_ColSelect contributes its SqlColNm, separated by ", ".
            For L1x As Integer = 0 To UBound(gusrFK12_ColSelect, 1)
                If strColList <> "" Then strColList = strColList & ", "
                strColList = strColList & gusrFK12_ColSelect(L1x).SqlColNm
            Next

            ' With SELECT DISTINCT, SQL Server accepts only ORDER BY items that appear in the
            ' select list. Sort columns must therefore be among the chosen columns; MIT_NO and
            ' LINE_NO are always selected.
            strSQL.AppendLine("SELECT DISTINCT ")
            ' MIT_NO and LINE_NO come from the line table B and always lead the column list.
            strSQL.AppendLine(" B.MIT_NO, B.LINE_NO, ")
            strSQL.AppendLine(strColList)

            strSQL.AppendLine("FROM ")
            ' This FROM list is written here instead of calling MakeJoinTblSQL. It adds BK for
            ' M28_BUKA, has no KZ join, and matches JG, TKB and TK2 on the row's company instead
            ' of gstrKaiCd.
            strSQL.AppendLine("D01_MIT_HD AS H ")
            strSQL.AppendLine("INNER JOIN D02_MIT_BD AS B ON  B.MDATA_NO = H.MDATA_NO AND B.KAISYA_CD = H.KAISYA_CD ")
            strSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = H.KAISYA_CD ")
            strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON  DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = B.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M33_NOUNYUSAKI AS NN ON NN.NOUNYU_CD = H.NOUNYU_CD AND NN.KAISYA_CD = H.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = H.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = H.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = H.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON  TI.TIKU_CD = H.TIKU_CD AND TI.KAISYA_CD = H.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = B.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = B.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M42_SIRSK AS SK ON  SK.SIRSK_CD = B.SIRSK_CD AND SK.KAISYA_CD = B.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = B.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON  KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON  HNB1.HIN_BNR_KBN = '1' AND  HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON  HNB2.HIN_BNR_KBN = '2' AND  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON  HNB3.HIN_BNR_KBN = '3' AND  HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON  HNB4.HIN_BNR_KBN = '4' AND  HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON  HNB5.HIN_BNR_KBN = '5' AND  HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON  HNB6.HIN_BNR_KBN = '6' AND  HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M31_TOKSK_BNR AS TKB ON  TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = TK.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TokTN ON  TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = TK.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M32_TOKSK AS TK2 ON  TK2.TOKSK_CD = H.SEQSK_CD AND TK2.KAISYA_CD = H.KAISYA_CD ")

            ' The MakeJokenSQL conditions use the aliases H, B, TK, TK2, TokTN, DN, HN and KS, all
            ' of which are joined above.
            strSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            strSQL.AppendLine("H.KAISYA_CD = '" & gstrKaiCd & "' ")

            '---------------------------------------
            '  並び替えフィールド数分繰り返す 
            '---------------------------------------
            strSQL.AppendLine("ORDER BY ")

            intCnt = 0
            ' There are three slots, 0 to 2. Each used slot ends with ", ", and B.MIT_NO closes
            ' the list. Slots "B.HIN_CD ASC", empty, empty give "ORDER BY B.HIN_CD ASC, B.MIT_NO
            ' ASC , B.LINE_NO ASC".
            Do
                ' An empty slot adds nothing, so unused slots leave no gap in the list.
                If gintFK12_SortCol(intCnt) <> "" Then
                    ' Each used slot writes its column, then its direction from gstrFK12_SortType,
                    ' then a trailing ", ".
                    strSQL.AppendLine(gintFK12_SortCol(intCnt) & " " & _
                                      gstrFK12_SortType(intCnt) & ", ")
                End If
                intCnt = intCnt + 1
            Loop While intCnt <= 2

            ' B.MIT_NO always follows the slots, so the trailing ", " of the last used slot is
            ' always followed by a column.
            strSQL.AppendLine(" B.MIT_NO ASC ")

            ' LINE_NO is appended last unless a slot already sorts by it, which would repeat the
            ' column.
            If Trim(gintFK12_SortCol(0)) <> "B.LINE_NO" And Trim(gintFK12_SortCol(1)) <> "B.LINE_NO" And Trim(gintFK12_SortCol(2)) <> "B.LINE_NO" Then strSQL.AppendLine(" , B.LINE_NO ASC")
            '------------------------------------------------

            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "見積データの読み込みに失敗しました"
                GoTo Exit_Renamed
            End If
            intRtn = 0
        Catch ex As Exception
            Dim sTrace As New StackTrace
            Dim sFrame As StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sFrame.GetMethod.Name
        End Try
Exit_Renamed:
        Return intRtn
    End Function
#End Region


End Module
