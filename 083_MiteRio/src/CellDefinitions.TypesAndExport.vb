' Defines the search-condition, subtotal, display-cell and sort-key structures for the sales
' detail export, and the query that reads sales rows into a DataSet. A Joken is reset with
' Initialize, filled in (display cells go through AddHyoji), and passed to GetExportData.
' GetExportData builds one SELECT over the sales header and body tables and their lookup joins,
' then fills the caller's DataSet. GoukeiStruct adds up the numeric columns of those rows with
' SetValueFromDataRow and writes a subtotal row with SetDataRow. Both of those methods read the
' module-level m_curJoken to decide whether tax amounts are carried, so that variable must be set
' before totals are built.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.CalcEngine
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports VB = Microsoft.VisualBasic
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports VBReport.Viewer.v10
Imports VBReport.CellReport.v10
Imports VBReport.Document.v10
Imports System.Data

Partial Module CellDefinitions

    '条件エリア構造体
    Public Structure Joken
        Dim DenYmdFr As String      '伝票日付FROM
        Dim DenYmdTo As String      '伝票日付TO
        Dim ChgYmdFr As String      '計上日FROM
        Dim ChgYmdTo As String      '計上日TO

        ''' <summary>
        ''' ColNm_Key, ColNm_KeyRm, ColNm_KeyIsDate, Key and GokeiOn are parallel arrays with slots
        ''' 0 to 3, created by Initialize. They stay Nothing until it runs, because a structure's
        ''' array fields start unallocated.
        ''' </summary>
        Dim ColNm_Key() As String   '出力するキー項目カラム名
        Dim ColNm_KeyRm() As String '出力するキー項目カラム名(留置き)
        Dim ColNm_KeyIsDate() As Boolean '出力するキー項目が日付か？(出力書式に使用)

        Dim NeedKesiSyukei As Boolean '消し込みが必要な集計をしているか
        Dim JokenNm As String       '集計パターン名漢字

        Dim Key() As String         '集計キーの多機能コード
        ''' <summary>
        ''' Initialize turns this on for the first two key slots and off for the last two.
        ''' </summary>
        Dim GokeiOn As Boolean() '集計キーに対する個別集計 TRUE:計を表示

        ''' <summary>
        ''' When this is gokei_zei, GoukeiStruct accumulates TARGET_ZEI and writes it to subtotal
        ''' rows; the other modes leave tax out.
        ''' </summary>
        Dim SyukeiGokei As AggregationMode '集計・合計種別
        Dim KesiAll As Boolean      '消込状況-指定なし
        Dim KesiZan As Boolean      '消込状況-消し込み残
        Dim KaiPage As Boolean      '得意先ページ改ページ
        Dim ZeiKomi As Boolean      '消費税込み
        Dim ZeiSyutuHou As FKDef.genmZeiSansyutu '消費税計算方法
        Dim LineCount As Integer    '行数
        ''' <summary>
        ''' Both lists are Nothing until Initialize creates them, so AddHyoji fails on a Joken that
        ''' was never initialized.
        ''' </summary>
        Dim Hyoji_1 As List(Of CellDef)   '表示項目、１行目
        Dim Hyoji_2 As List(Of CellDef)   '表示項目、２行目

        Dim DenNoFr As String       '伝票のFROM
        Dim DenNoTo As String       '伝票のTo
        Dim KeijoOn As Boolean      '計上区分がTRUEのもののみ
        Dim KeijoOff As Boolean       '計上区分がFALSEのもののみ

        Dim JigyouCd As String '事業所CD
        Dim BukaCd As String '部課CD
        Dim TanCd As String '担当者CD
        Dim TokskCd As String '得意先CD
        Dim SimeYmd As String '締め日付
        Dim NounyuCd As String '納入先CD
        Dim Gotantou_Like As String '御担当者（Like検索）--------------------------
        Dim TokskTno_Like As String  '得意先電話番号（Like検索）--------------------
        Dim TikuCd As String '地区CD
        Dim Kenmei_Like As String  '件名(Like検索)--------------------------------
        Dim Tekiyou_Like As String  '伝票摘要(Like検索)--------------------------------
        Dim Memo_Like As String   'メモ(Like検索)----------------------------------
        Dim InpmanCd As String   '入力担当CD(Like検索)----------------------------------
        Dim Torihiki As enmJokenTorihiki  '取引条件タイプ
        Dim DenkuCd As String  '伝区CD
        Dim SoukoCd As String '倉庫CD
        Dim JyuNoFr As String  '受注NO(From)
        Dim JyuNoTo As String  '・・・・(To)
        Dim HinCdFr As String '品名CD
        Dim Hinmei_Like As String  '品名(Like検索)
        Dim HinNm2_Like As String  '品名2(Like検索)
        Dim SunPou1 As String  '寸法-１
        Dim SunPou2 As String  '寸法-２
        Dim SunPou3 As String  '寸法-３
        Dim Sunpou4 As String  '寸法-４
        Dim LotNo As String  'LOT番号(１カラム目)
        Dim LotRenban As String 'LOT番号(2カラム目)
        Dim HinSyuCd As String '品種CD
        Dim InsuFr As String  '員数(From)
        Dim InsuTo As String  '員数(To)
        Dim JurFr As String  '重量(From)
        Dim JurTo As String  '重量(To)
        Dim TankaFr As String  '単価(From)
        Dim TankaTo As String  '単価(To)
        Dim KinFr As String  '金額(From)
        Dim KinTo As String  '金額(To)
        Dim SirskCd As String '仕入先CD
        Dim Bikou_Like As String  '備考(Like検索)
        Dim Mark As String  'マーク（取得:all・黄色マークのみ取得:1・黄色マーク以外を取得：０）------------------------------------------
        Dim Chokuso As String  '直送（取得:all・直送のみ取得:1・直送のみ以外を取得：０）
        Dim Tekiyou As Boolean  '摘要科目以外出力
        Dim TokskKbn1 As String  '得意先区分１
        Dim TokskKbn2 As String  '得意先区分２
        Dim TokskKbn3 As String  '得意先区分３
        Dim TokskKbn4 As String  '得意先区分４
        Dim TokskKbn5 As String  '得意先区分５
        Dim TokskBnrCd As String  '得意先分類CD
        Dim TokskSime As String   '得意先の締め日
        Dim NyukinGrpKbn As String '入金グループ区分
        Dim TokJigyouCd As String  '得意先担当者　事業所
        Dim TokBukaCd As String '得意先担当者　部課
        Dim TokTanCd As String '得意先担当者：得意先台帳の情報
        Dim HinKbn1 As String '品区分１
        Dim HinKbn2 As String '品区分２
        Dim HinKbn3 As String '品区分３
        Dim HinKbn4 As String '品区分４
        Dim HinKbn5 As String '品区分５
        Dim HinBnrCd1 As String '品分類CD１
        Dim HinBnrCd2 As String '品分類CD２
        Dim HinBnrCd3 As String '品分類CD３
        Dim HinBnrCd4 As String '品分類CD４
        Dim HinBnrCd5 As String '品分類CD５
        Dim HinBnrCd6 As String '品分類CD６
        Dim KousyuCd As String '工種CD
        Dim KeijouCd As String 'HD：計上区分
        Dim HiJyu As String '費銭
        Dim Teijyaku As String '定着
        Dim LotKubun As String  'LOT区分
        Dim DesignSheetNm As String   '資材名　追加X-1239
        '===============================================================================================
        '機能：初期化
        '引数：なし
        '戻値：なし
        '備考：
        '===============================================================================================
        Public Sub Initialize()
            ' Resets every field to its default. It must run before AddHyoji or any array access,
            ' because the lists and arrays are otherwise Nothing.
            Me.DenYmdFr = ""
            Me.DenYmdTo = ""
            Me.ChgYmdFr = ""
            Me.ChgYmdTo = ""
            ' ReDim with upper bound 3 gives four elements, indexes 0 to 3, matching the four key
            ' slots.
            ReDim Me.ColNm_Key(3)
            Me.ColNm_Key(0) = ""
            Me.ColNm_Key(1) = ""
            Me.ColNm_Key(2) = ""
            Me.ColNm_Key(3) = ""
            ReDim Me.ColNm_KeyRm(3)
            Me.ColNm_KeyRm(0) = ""
            Me.ColNm_KeyRm(1) = ""
            Me.ColNm_KeyRm(2) = ""
            Me.ColNm_KeyRm(3) = ""
            ' Unlike its sibling arrays, this one is not filled explicitly, so every slot keeps
            ' the Boolean default False.
            ReDim Me.ColNm_KeyIsDate(3)
            Me.JokenNm = ""
            ReDim Key(3)
            Key(0) = ""
            Key(1) = ""
            Key(2) = ""
            Key(3) = ""
            ReDim GokeiOn(3)
            GokeiOn(0) = True
            GokeiOn(1) = True
            GokeiOn(2) = False
            GokeiOn(3) = False

            ' Defaults are detail mode, both clearing-status flags on, tax included, per-slip tax
            ' calculation, and only records with the posting flag on.
            SyukeiGokei = AggregationMode.meisai
            KesiAll = True      '消込状況-指定なし
            KesiZan = True      '消込状況-消し込み残
            ' Two display rows by default, matching the two lists Hyoji_1 and Hyoji_2.
            LineCount = 2
            KaiPage = False
            ZeiKomi = True   '消費税込み
            ZeiSyutuHou = FKDef.genmZeiSansyutu.Denpyo
            Hyoji_1 = New List(Of CellDef)
            Hyoji_2 = New List(Of CellDef)
            DenNoFr = ""
            DenNoTo = ""
            KeijoOn = True
            KeijoOff = False
            JigyouCd = ""       '事業所CD
            BukaCd = ""       '部課CD
            TanCd = ""       '担当者CD
            TokskCd = ""       '得意先CD
            SimeYmd = ""       '締め日付
            NounyuCd = ""       '納入先CD
            Gotantou_Like = ""      '御担当者（Like検索）
            TokskTno_Like = ""       '得意先電話番号（Like検索）
            TikuCd = ""      '地区CD
            Kenmei_Like = ""       '件名(Like検索)
            Tekiyou_Like = ""       '摘要(Like検索)
            Memo_Like = ""       'メモ(Like検索)
            InpmanCd = ""       '入力担当CD
            Torihiki = enmJokenTorihiki.All       '取引条件タイプ
            DenkuCd = ""       '伝区CD
            SoukoCd = ""       '倉庫CD
            JyuNoFr = ""       '受注NO(From)
            JyuNoTo = ""       '・・・・(To)
            HinCdFr = ""       '品名CD
            Hinmei_Like = ""       '品名(Like検索)
            HinNm2_Like = ""       '品名2(Like検索)
            SunPou1 = ""       '寸法-１
            SunPou2 = ""       '寸法-２
            SunPou3 = ""       '寸法-３
            Sunpou4 = ""       '寸法-４
            LotNo = ""       'LOT番号(１カラム目)
            LotRenban = ""      'LOT番号(2カラム目)
            HinSyuCd = ""       '品種CD
            InsuFr = ""       '員数(From)
            InsuTo = ""       '員数(To)
            JurFr = ""       '重量(From)
            JurTo = ""       '重量(To)
            TankaFr = ""       '単価(From)
            TankaTo = ""       '単価(To)
            KinFr = ""       '金額(From)
            KinTo = ""       '金額(To)
            SirskCd = ""       '仕入先CD
            Bikou_Like = ""       '備考(Like検索)
            Mark = ""       'マーク
            Tekiyou = False      '摘要科目
            TokskKbn1 = ""       '得意先区分１
            TokskKbn2 = ""       '得意先区分２
            TokskKbn3 = ""       '得意先区分３
            TokskKbn4 = ""       '得意先区分４
            TokskKbn5 = ""       '得意先区分５
            TokskBnrCd = ""       '得意先分類CD
            TokskSime = ""        '得意先の締め日
            NyukinGrpKbn = ""       '入金グループ区分
            TokJigyouCd = ""        '得意先担当者　事業所
            TokBukaCd = ""       '得意先担当者　部課
            TokTanCd = ""       '得意先担当者：得意先台帳の情報
            HinKbn1 = ""       '品区分１
            HinKbn2 = ""       '品区分２
            HinKbn3 = ""       '品区分３
            HinKbn4 = ""       '品区分４
            HinKbn5 = ""       '品区分５
            HinBnrCd1 = ""       '品分類CD１
            HinBnrCd2 = ""       '品分類CD２
            HinBnrCd3 = ""       '品分類CD３
            HinBnrCd4 = ""       '品分類CD４
            HinBnrCd5 = ""       '品分類CD５
            HinBnrCd6 = ""       '品分類CD６
            KousyuCd = ""       '工種CD
            KeijouCd = ""       '計上区分
            HiJyu = ""       '費銭
            Teijyaku = ""       '定着
            LotKubun = ""       'LOT区分
            DesignSheetNm = ""   '資材名　追加X-1239
        End Sub

        'ちょっとだけ作った Publicメソッド
        Public Sub AddHyoji(ByVal PI_hyojiNo As Integer, ByVal PI_cellDef As CellDef)
            ' Only 2 selects the second row; any other number, including 0 or 1, goes to the
            ' first. X is the list's current count, so cells get consecutive column indexes in the
            ' order they are added. For example, with three cells already in Hyoji_1, the next one
            ' gets (3, 0). CellDef is a structure passed ByVal, so the caller's own copy keeps its
            ' original pt.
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

    '集計構造体
    Public Structure GoukeiStruct
        ''' <summary>
        ''' The three key code/name pairs are copied as they are into the subtotal row that
        ''' SetDataRow writes.
        ''' </summary>
        Dim Key1Cd As String        '集計キー１コード
        Dim Key1Nm As String        '集計キー１名称
        Dim Key2Cd As String        '集計キー２コード
        Dim Key2Nm As String        '集計キー２名称
        Dim Key3Cd As String        '集計キー３コード
        Dim Key3Nm As String        '集計キー３名称
        Dim Insu As Decimal         '員数
        Dim Jur As Decimal          '重量
        Dim Kin As Decimal          '対象金額
        Dim Zeioff As Decimal       '非課税額
        Dim GenZeioff As Decimal    '軽減非課税額（常に初期化）

        Dim Zei As Decimal          '消費税額

        '===============================================================================================
        '機能：初期化
        '引数：なし
        '戻値：なし
        '備考：内容はパラメータにて与える
        '===============================================================================================
        Public Sub Initialize(Optional ByVal PI_Key1Cd As String = "", _
                               Optional ByVal PI_Key1Nm As String = "", _
                               Optional ByVal PI_Key2Cd As String = "", _
                               Optional ByVal PI_Key2Nm As String = "", _
                               Optional ByVal PI_Key3Cd As String = "", _
                               Optional ByVal PI_Key3Nm As String = "")
            ' Sets the keys from the optional arguments and zeroes all six totals, so a reused
            ' instance starts a fresh subtotal.
            Key1Cd = PI_Key1Cd
            Key1Nm = PI_Key1Nm
            Key2Cd = PI_Key2Cd
            Key2Nm = PI_Key2Nm
            Key3Cd = PI_Key3Cd
            Key3Nm = PI_Key3Nm
            Insu = 0
            Jur = 0
            Kin = 0
            Zeioff = 0
            GenZeioff = 0
            Zei = 0
        End Sub

        '===============================================================================================
        '機能：データテーブルの内容を構造体にあてる
        '引数：PI_DataRow    : IN     データテーブルの1行(集計加算元)
        '戻値：なし
        '備考：
        '===============================================================================================
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            ' Adds this row's values to the running totals. CDec cannot convert DBNull, so every
            ' column read here must hold a value.
            Insu += CDec(PI_DataRow("INSU"))
            Jur += CDec(PI_DataRow("JUR"))
            Kin += CDec(PI_DataRow("TARGET_KIN"))
            ' Tax is summed only in gokei_zei mode; in the other modes Zei stays at whatever
            ' Initialize set.
            If m_curJoken.SyukeiGokei = AggregationMode.gokei_zei Then
                Zei += CDec(PI_DataRow("TARGET_ZEI"))
            End If


            ' These two are summed in every mode because SetDataRow always derives ARARI from
            ' them.
            Zeioff += CDec(PI_DataRow("ZEIOFF"))
            GenZeioff += CDec(PI_DataRow("GEN_ZEIOFF"))
        End Sub

        '===============================================================================================
        '機能：構造体の内容をデータテーブルの1行にあてる
        '引数：PI_KeyNo      : IN     計を表示する集計キー番号
        '      PO_DataRow    : OUT    データテーブルの1行(集計出力先)
        '戻値：なし
        '備考：
        '===============================================================================================
        Public Sub SetDataRow(PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)

            ' Marks the row as a total row. The destination row must already have every column
            ' named below, or the DataRow indexer throws.
            PO_DataRow("KEY_KEI_FL") = 1 '計データ
            PO_DataRow("KEY1_CD") = Me.Key1Cd
            PO_DataRow("KEY1_NM") = Me.Key1Nm
            PO_DataRow("KEY2_CD") = Me.Key2Cd
            PO_DataRow("KEY2_NM") = Me.Key2Nm
            PO_DataRow("KEY3_CD") = Me.Key3Cd
            PO_DataRow("KEY3_NM") = Me.Key3Nm
            ' PI_KeyNo picks which key name is replaced by "計". For example, 2 overwrites KEY2_NM
            ' and leaves KEY1_NM as copied. Any value other than 1 to 3 replaces none.
            Select Case PI_KeyNo
                Case 1
                    PO_DataRow("KEY1_NM") = "計"
                Case 2
                    PO_DataRow("KEY2_NM") = "計"
                Case 3
                    PO_DataRow("KEY3_NM") = "計"
            End Select

            PO_DataRow("INSU") = Me.Insu
            PO_DataRow("JUR") = Me.Jur
            PO_DataRow("TARGET_KIN") = Me.Kin
            ' ARARI is Zeioff minus GenZeioff; for example, 1000 and 700 give 300. The same two
            ' figures go to CalcArariRituStr for ARARI_RITU.
            PO_DataRow("ARARI") = Me.Zeioff - Me.GenZeioff
            PO_DataRow("ARARI_RITU") = CalcArariRituStr(Me.Zeioff, Me.GenZeioff)
            ' Outside gokei_zei mode, TARGET_ZEI is not written and keeps whatever the row already
            ' held.
            If m_curJoken.SyukeiGokei = AggregationMode.gokei_zei Then
                PO_DataRow("TARGET_ZEI") = Me.Zei
            End If
        End Sub


    End Structure

    ''' <summary>
    ''' Describes one output cell. pt.X is its column index and pt.Y its row (0 or 1), both stamped
    ''' by Joken.AddHyoji.
    ''' </summary>
    Public Structure CellDef
        Dim pt As Point     '座標
        Dim ID As String    '項目ID
        Dim JpnNm As String '漢字名称
        Dim fieldNm As String 'データテーブルフィールド名
        Dim fieldSQL As String  'FIELD句と抽出した時に表示されるエイリアス
        Dim cellType As enmCellType 'セルタイプ：追加 2018/06/14
        Dim cellWidth As Integer    'セル幅（単位ピクセル）追加 2018/06/14
        Dim format As enmOutFormat  '出力フォーマット 追加 2018/06/14

        Public Sub Initialize()
            pt = New Point(0, 0)
            ID = ""
            ' The default caption is a single space rather than an empty string, and the default
            ' width is 50 pixels.
            JpnNm = " "
            fieldNm = ""
            fieldSQL = ""
            cellType = CellDefinitions.enmCellType.LeftTxt
            cellWidth = 50
            format = enmOutFormat.none
        End Sub
    End Structure

    ''' <summary>
    ''' Holds the SELECT and ORDER BY fragments and the result field names for one grouping key.
    ''' </summary>
    Public Structure MeisaiSortDef
        Dim KeyCd_SQL As String 'キーコードのSELECT句の中身。
        Dim KeyNm_SQL As String 'キー名称のSELECT句の中身。
        Dim Sort_SQL As String  'キーをソートするときのORDER BY 句の中身。
        Dim KeyCd_FieldNm As String
        Dim KeyNm_FieldNm As String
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

    ''' <summary>
    ''' Read through m_curJoken.SyukeiGokei by GoukeiStruct to decide whether tax totals are
    ''' carried.
    ''' </summary>
    Public Enum AggregationMode
        meisai = 0          '明細
        gokei = 1           '合計
        gokei_zei = 2       '消費税集計付き合計
    End Enum

    Public Enum enmJokenTorihiki
        All = 0             'すべて
        Kake = 1            '掛売上のみ
        Cash = 2            '現金売上のみ
    End Enum

    Public Enum enmCellType '追加 2018/06/14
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

    Public Enum enmOutFormat '日付型タイプ追加 2018/06/14
        none = 0
        day = 1
        ym = 2
    End Enum

    ''' <summary>
    ''' Returns -255 on any failure and 0 on success. PO_ErrMsg is cleared first and set only when a
    ''' step fails. PI_Joken is used only to build the WHERE conditions.
    ''' </summary>
    Public Function GetExportData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder
        Dim strCol As String
        GetExportData = -255
        Try
            PO_ErrMsg = ""

            strCol = ""
            ' Joins the selected column expressions with ", "; for example, "A" and "B" become "A,
            ' B". This text is also searched for MIKESI_KIN below.
            For i = 0 To UBound(FK12.gusrFK12_ColSelect)
                If strCol <> "" Then
                    strCol &= ", "
                End If
                strCol &= FK12.gusrFK12_ColSelect(i).SqlColNm
            Next

            ' "取消分（残額）" がカラムに含まれている場合、計算用Worktableを作成する。
            If strCol.IndexOf("MIKESI_KIN") >= 0 Then
                ' A negative result aborts with the -255 return, leaving in PO_ErrMsg whatever
                ' that call placed there.
                If MakeWkTbl_Kesi(PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            ' Putting DATA_NO and LINE_NO in the DISTINCT list keeps separate body lines apart,
            ' while exact duplicates produced by the lookup joins collapse.
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine(" UB.DATA_NO, UB.LINE_NO, ")
            strSQL.AppendLine(strCol)
            strSQL.AppendLine("FROM ")                                   '2013/8/5　変更
            strSQL.AppendLine("D11_URI_HD AS UH ")
            ' The body, customer and slip-type joins are inner, so rows without those matches are
            ' dropped. The later lookups are LEFT joins and give NULL columns when no master row
            ' exists. Every join also matches KAISYA_CD.
            strSQL.AppendLine("INNER JOIN D12_URI_BD AS UB ON " & _
                              " UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = UH.KAISYA_CD ")
            strSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON " & _
                              " TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = UH.KAISYA_CD ")
            strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON " & _
                              " DN.DENKU_CD = UB.DENKU_CD AND DN.KAISYA_CD = UB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M33_NOUNYUSAKI AS NN ON " & _
                              "NN.NOUNYU_CD = UH.NOUNYU_CD AND NN.KAISYA_CD = UH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON " & _
                              "TN.TAN_CD = UH.TAN_CD AND TN.KAISYA_CD = UH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON " & _
                              "BK.BUKA_CD = UH.BUKA_CD AND BK.KAISYA_CD = UH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON " & _
                              "JG.JIGYOU_CD = UH.JIGYOU_CD AND JG.KAISYA_CD = UH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON " & _
                              " TI.TIKU_CD = UH.TIKU_CD AND TI.KAISYA_CD = UH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " & _
                              " HNS.HIN_SYU_CD = UB.HIN_SYU_CD AND HNS.KAISYA_CD = UB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " & _
                              " SO.SOUKO_CD = UB.SOUKO_CD AND SO.KAISYA_CD = UB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M42_SIRSK AS SK ON " & _
                              " SK.SIRSK_CD = UB.SIRSK_CD AND SK.KAISYA_CD = UB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " & _
                              " HN.HIN_CD = UB.HIN_CD AND HN.KAISYA_CD = UB.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " & _
                              " KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")
            ' The same classification table is joined six times. Each alias is limited to one
            ' level, '1' to '6', and to the product's matching HIN_BNR_CDn column.
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " & _
                              " HNB1.HIN_BNR_KBN = '1' AND " & _
                              " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")                '2013/8/5　これだけ変更
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " & _
                              " HNB2.HIN_BNR_KBN = '2' AND " & _
                              " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")              '2013/8/5　これだけ変更
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " & _
                              " HNB3.HIN_BNR_KBN = '3' AND " & _
                              " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")              '2013/8/5　これだけ変更
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " & _
                              " HNB4.HIN_BNR_KBN = '4' AND " & _
                              " HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")              '2013/8/5　これだけ変更
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " & _
                              " HNB5.HIN_BNR_KBN = '5' AND " & _
                              " HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")              '2013/8/5　これだけ変更
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " & _
                              " HNB6.HIN_BNR_KBN = '6' AND " & _
                              " HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")              '2013/8/5　これだけ変更
            strSQL.AppendLine("LEFT JOIN M31_TOKSK_BNR AS TKB ON " & _
                              " TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = TK.KAISYA_CD ")
            ' A second alias of the staff table, reached through the customer's EIG_TNT_CD, kept
            ' separate from TN, which follows the header's TAN_CD.
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TokTN ON " & _
                              " TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = TK.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN D06_JYU_HD AS JH ON " & _
                              " JH.JDATA_NO = UH.JDATA_NO AND JH.KAISYA_CD = UH.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN D31_SIR_HD AS SH ON " & _
                              " SH.DATA_NO = UB.SIR_DATA_NO AND SH.KAISYA_CD = UB.KAISYA_CD ")
            ' A second alias of the customer table, joined through the header's SEQSK_CD instead
            ' of TOKSK_CD.
            strSQL.AppendLine("LEFT JOIN M32_TOKSK AS TK2 ON " & _
                              " TK2.TOKSK_CD = UH.SEQSK_CD AND TK2.KAISYA_CD = UH.KAISYA_CD ")
            ' Uses the same test as the work-table step, so this join appears only when that table
            ' was built. It is limited to the current terminal and company. Apostrophes are
            ' doubled so the values stay inside their SQL string literals.
            If strCol.IndexOf("MIKESI_KIN") >= 0 Then
                strSQL.AppendLine("LEFT JOIN WLU01_URI_MIKESI AS KESI ON " & _
                                  " KESI.DATA_NO = UB.DATA_NO AND KESI.MEI_SEQ = UB.MEI_SEQ AND " & _
                                  " KESI.TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND KESI.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            End If
            ' The text from MakeJokenSQL is followed directly by the company condition, so any
            ' connector between them must come from that returned text.
            strSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken, False))
            strSQL.AppendLine(" UH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("ORDER BY ")

            ' Each non-empty sort slot is added with its direction and a trailing ", ". The fixed
            ' DATA_NO item that follows always closes the list, so the trailing comma stays valid.
            ' For example, one slot "TK.TOKSK_CD" with "ASC" yields "TK.TOKSK_CD ASC, UB.DATA_NO
            ' ASC , UB.LINE_NO ASC".
            For i = 0 To 2
                If FK12.gintFK12_SortCol(i) <> "" Then
                    strSQL.AppendLine(FK12.gintFK12_SortCol(i) & " " & FK12.gstrFK12_SortType(i) & ", ")
                End If
            Next

            strSQL.AppendLine(" UB.DATA_NO ASC ")
            ' LINE_NO is added only when none of the three trimmed sort slots already is
            ' UB.LINE_NO, so it never appears twice in ORDER BY.
            If Trim(FK12.gintFK12_SortCol(0)) <> "UB.LINE_NO" And _
                Trim(FK12.gintFK12_SortCol(1)) <> "UB.LINE_NO" And _
                Trim(FK12.gintFK12_SortCol(2)) <> "UB.LINE_NO" Then
                strSQL.AppendLine(" , UB.LINE_NO ASC")
            End If

            '売上データを取り込む
            If FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Try
            End If

            GetExportData = 0

        Catch ex As Exception
            ' エラー内容を表示する
            Dim st As New System.Diagnostics.StackTrace()
            ' Frame 0 of a new stack trace is this method, so the message names GetExportData and
            ' its declaring type rather than the failing callee.
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try
    End Function

End Module
