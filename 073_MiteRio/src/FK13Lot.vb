' Defines the lot-inventory data structures and the query functions behind the lot stock inquiry
' form. GetAllLotZaiko sums per-lot quantity and weight from R31_SOUKO_HIN and joins lot,
' warehouse and item details from R33_LOT, M50_SOUKO and M52_HIN. GetOneLotZaiko, GetLotInputInfo
' and GetLotTnk each read one lot's total, its R33_LOT record or its unit prices. ShowSansyo
' copies a gtypFK13LotZaikoArg into the module-level m_SansyoInfo, shows FRM_FK13_LOT modally,
' then reads the chosen lot back out of m_SansyoInfo, so that shared structure carries data
' between caller and dialog. Each query function returns 0 on success, 15 when the adapter reports
' Inv and -255 on other failures, and appends the company code gstrKaiCd as the last condition of
' its WHERE clause.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Friend Module FK13Lot
    ''' <summary>
    ''' Used as the caption of the error MessageBox that ShowSansyo shows when it catches an
    ''' exception.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK13Lot"

    ''' <summary>
    ''' Lot明細情報構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK13LotMeisai
        ''' <summary>
        ''' One lot in one warehouse as GetAllLotZaiko builds it: keys and dimensions come from the
        ''' grouped R31_SOUKO_HIN row, names from M50/M52, and the LOT_* descriptive and price
        ''' fields from R33_LOT.
        ''' </summary>
        Dim SOUKO_CD As String          '倉庫CD
        Dim SOUKO_RM As String          '倉庫略名
        Dim HIN_CD As String            '品CD
        Dim HIN_RM As String            '品略名
        Dim LOT_NO As String            'LOT_NO
        Dim LOT_RENBAN As Integer       'LOT_連番
        Dim SUNPOU_1 As Decimal         '寸法1()
        Dim SUNPOU_2 As Decimal         '寸法2(外)
        Dim SUNPOU_3 As Decimal         '寸法3(長さ)
        Dim SUNPOU_4 As Decimal         '寸法4(中)
        Dim KIKAKU As String            '規格
        Dim BIKOU As String             '備考
        Dim MILL_NO As String           'MILL_NO
        Dim LOT_IN_YMD As String        '入荷日
        Dim LOT_SUR_GENTANKA As Decimal 'LOT数量単価（原単価）
        Dim LOT_JUR_GENTANKA As Decimal 'LOT重量単価（原単価）
        ''' <summary>
        ''' JituSur and JituJur are the SUM of R31 SUR and JUR over every row sharing this lot,
        ''' warehouse, item and dimensions, which differs from the LOT_INSU and LOT_JUR values
        ''' stored on the R33_LOT row.
        ''' </summary>
        Dim JituSur As Decimal          '在庫数（数量）
        Dim JituJur As Decimal          '在庫数（重量）
        Dim LOT_INSU As Decimal         'LOT入数
        Dim LOT_JUR As Decimal          'LOT重量
        Dim LOT_SUNPOU_2 As Decimal     'LOT単重
        ''' <summary>
        ''' GetAllLotZaiko never assigns CanSelect, so the rows it returns keep the structure
        ''' default of False.
        ''' </summary>
        Dim CanSelect As Boolean        '選択可能
        ''' <summary>
        ''' A structure declared with Dim starts with Nothing in its String fields; Initialize sets
        ''' them to empty strings and numbers to zero, so String members can then be used with
        ''' instance methods such as .Trim without a null check.
        ''' </summary>
        Public Sub Initialize()
            Me.SOUKO_CD = ""            '倉庫CD
            Me.SOUKO_RM = ""            '倉庫略名
            Me.HIN_CD = ""              '品CD
            Me.HIN_RM = ""              '品略名
            Me.LOT_NO = ""              'LOT_NO
            Me.LOT_RENBAN = 0           'LOT_連番
            Me.SUNPOU_1 = 0             '寸法1()
            Me.SUNPOU_2 = 0             '寸法2(外)
            Me.SUNPOU_3 = 0             '寸法3(長さ)
            Me.SUNPOU_4 = 0             '寸法4(中)
            Me.KIKAKU = ""              '規格
            Me.BIKOU = ""               '備考
            Me.MILL_NO = ""             'MIll_NO
            Me.LOT_IN_YMD = ""          '入荷日
            Me.LOT_SUR_GENTANKA = 0     'LOT数量単価（原単価）
            Me.LOT_JUR_GENTANKA = 0     'LOT重量単価（原単価）
            Me.JituSur = 0              ''在庫数（数量）
            Me.JituJur = 0              '在庫数（重量）
            Me.LOT_INSU = 0             'LOT入数
            Me.LOT_JUR = 0              'LOT重量
            Me.LOT_SUNPOU_2 = 0         'LOT単重
            Me.CanSelect = False        '選択可能
        End Sub
    End Structure

    ''' <summary>
    ''' Lot在庫数構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK13LotTotal
        ''' <summary>
        ''' Holds quantity and weight totals; in this file it is only reset and copied from the
        ''' argument into m_SansyoInfo, never computed.
        ''' </summary>
        Dim JituSur As Decimal          '在庫数（数量）
        Dim JituJur As Decimal          '在庫数（重量）
        Public Sub Initialize()
            Me.JituSur = 0          '在庫数（数量）
            Me.JituJur = 0          '在庫数（重量）
        End Sub
    End Structure

    ''' <summary>
    ''' Lot情報作成用のﾒｲﾝSpdの情報を保持する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypeLotInputInfo
        ''' <summary>
        ''' Fields mirror the R33_LOT columns that GetLotInputInfo reads; LOT_RENBAN, DEN_BNR_CD,
        ''' DATA_NO and MEI_SEQ are the keys stored on that lot row.
        ''' </summary>
        Dim LOT_RENBAN As Integer           'LOT連番
        Dim DEN_BNR_CD As String            '伝票番号
        Dim DATA_NO As Integer              '伝票行番号
        Dim MEI_SEQ As Integer              '明細SEQ
        Dim LOT_NO As String                'LOT_NO
        Dim LOT_IN_YMD As String            'LOT入庫日(YYYYMMDD)
        Dim G_TANKA_KBN As String           'G単価区分
        Dim KIKAKU As String                'Lot規格
        Dim BIKOU As String                 'LOT記号
        Dim MILL_NO As String               'Lotミル
        Dim LOT_SUR_GENTANKA As Decimal     'LOT数量単価（原単価）
        Dim LOT_JUR_GENTANKA As Decimal     'LOT重量単価（原単価）
        Dim LOT_SUNPOU_1 As Decimal         '寸法
        Dim LOT_SUNPOU_2 As Decimal         '単重
        Dim LOT_SUNPOU_4 As Decimal         '定尺
        Dim LOT_INSU As Decimal             'LOT入数
        Dim LOT_JUR As Decimal              'LOT重量
        ''' <summary>
        ''' GetLotInputInfo calls this before querying, so a 15 result or a query failure hands the
        ''' caller this cleared state.
        ''' </summary>
        Public Sub Initialize()
            Me.LOT_RENBAN = 0                           'LOT連番
            Me.DEN_BNR_CD = ""                          '伝票番号
            Me.DATA_NO = 0                              '伝票行番号
            Me.MEI_SEQ = 0                              '明細SEQ
            Me.LOT_NO = ""                              'LOT_NO
            Me.LOT_IN_YMD = ""                          'LOT入庫日(YYYYMMDD)
            Me.G_TANKA_KBN = ""
            Me.KIKAKU = ""
            Me.BIKOU = ""
            Me.MILL_NO = ""
            Me.LOT_SUR_GENTANKA = 0
            Me.LOT_JUR_GENTANKA = 0
            Me.LOT_SUNPOU_1 = 0
            Me.LOT_SUNPOU_2 = 0
            Me.LOT_SUNPOU_4 = 0
            Me.LOT_INSU = 0
            Me.LOT_JUR = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Lot在庫照会呼び出し時に渡される情報構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK13LotZaikoArg
        ''' <summary>
        ''' Input to ShowSansyo, which copies each field into m_SansyoInfo; LotNoAimai is copied
        ''' into LOT_NO_Aimai.
        ''' </summary>
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim HIN_NM1 As String
        Dim HIN_NM2 As String
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim SUR_KANRI_KBN As FKDef.genmSurKanriKbn
        Dim LotLst As List(Of gtypFK13LotMeisai)
        Dim Total As gtypFK13LotTotal
        Dim CanSelect As Boolean
        Dim InitSel_LOT_RENBAN As Integer
        Dim dtMainSpdInfo As DataTable
        Dim DENKU_CD As String
        Dim DEN_YMD As String
        Dim LOT_RENBAN As Integer
        Dim KeyDownF3 As Boolean
        Dim LotNoAimai As String
        Dim SearchLotNo As String
        Dim bSunpouLocked As Boolean
        Dim bSearchHinLocked As Boolean
        Dim bSearchSoukoLocked As Boolean
        ''' <summary>
        ''' JogaiDenBnrCd and JogaiDataNo name a slip code and line number whose R31_SOUKO_HIN rows
        ''' the lot queries leave out of their sums when supplied.
        ''' </summary>
        Dim JogaiDenBnrCd As String
        Dim JogaiDataNo As Integer

        ''' <summary>
        ''' Initialize gives LotLst a new list; ShowSansyo reads LotLst.Count, so an argument built
        ''' without Initialize makes that call throw and return -255.
        ''' </summary>
        Public Sub Initialize()
            Me.HIN_CD = ""                      '品CD
            Me.SUNPOU_1 = 0
            Me.SUNPOU_2 = 0
            Me.SUNPOU_3 = 0
            Me.SUNPOU_4 = 0
            Me.HIN_NM1 = ""
            Me.HIN_NM2 = ""
            Me.SOUKO_CD = ""
            Me.SOUKO_RM = ""
            Me.SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur
            Me.LotLst = New List(Of gtypFK13LotMeisai)       'Lot明細情報
            Me.LotLst.Clear()
            Me.Total.Initialize()                            '合計行数
            Me.CanSelect = False
            Me.InitSel_LOT_RENBAN = 0
            Me.dtMainSpdInfo = Nothing
            Me.DENKU_CD = ""
            Me.DEN_YMD = ""
            Me.LOT_RENBAN = 0
            Me.KeyDownF3 = False
            Me.LotNoAimai = ""
            Me.SearchLotNo = ""
            Me.bSunpouLocked = False
            Me.bSearchHinLocked = False
            Me.bSearchSoukoLocked = False
            Me.JogaiDenBnrCd = ""
            Me.JogaiDataNo = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Lot在庫照会で選択されたデータを保持する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK13SelLot
        ''' <summary>
        ''' Returned by ShowSansyo through PO_SelLot, copied whole from m_SansyoInfo.SelLot when a
        ''' row was selected.
        ''' </summary>
        Dim HIN_CD As String                'Lot指定された品番
        Dim SOUKO_CD As String              'LOT選択された倉庫
        Dim SOUKO_RM As String              '同上略名
        Dim SUNPOU_1 As Decimal             'LOT選択された寸法1  2017/07/26
        Dim SUNPOU_2 As Decimal             'LOT選択された寸法2  2017/07/26
        Dim SUNPOU_3 As Decimal             'LOT選択された寸法3  2017/07/26
        Dim SUNPOU_4 As Decimal             'LOT選択された寸法4  2017/07/26
        Dim LOT_NO As String                'LOT選択されたLOT_NO
        Dim LOT_RENBAN As Integer           'LOT選択された連番
        Dim KIKAKU As String                ''同上規格
        Dim BIKOU As String                 ''同上記号
        Dim MILL_NO As String               ''同上ミル
        Dim TANI_JUR As Decimal             '単重
        Dim LOT_IN_YMD As String                '入荷日  '2014/07/07
        Dim LOT_SUR_GENTANKA As Decimal     'LOT数量単価（原単価）　新元帳項目追加
        Dim LOT_JUR_GENTANKA As Decimal     'LOT重量単価（原単価）　新元帳項目追加
        Dim LOT_SUNPOU_2 As Decimal         'LOT単重　定尺項目追加  2020/03/05
        Dim LOT_INSU As Decimal             'LOT入数
        Dim LOT_JUR As Decimal              'LOT重量
        ''' <summary>
        ''' ShowSansyo calls this first on PO_SelLot, so return codes 100 and -255 leave the caller
        ''' with this cleared state.
        ''' </summary>
        Public Sub Initialize()
            Me.HIN_CD = ""      'Lot指定された品番
            Me.SOUKO_CD = ""    'LOT選択された倉庫
            Me.SOUKO_RM = ""    '同上倉庫名
            Me.SUNPOU_1 = 0     'LOT選択された寸法  2017/07/26
            Me.SUNPOU_2 = 0     'LOT選択された寸法  2017/07/26
            Me.SUNPOU_3 = 0     'LOT選択された寸法  2017/07/26
            Me.SUNPOU_4 = 0     'LOT選択された寸法  2017/07/26
            Me.LOT_NO = ""      'LOT選択されたLOT_NO
            Me.LOT_RENBAN = 0   'LOT選択された連番
            Me.KIKAKU = ""      'LOT選択された規格
            Me.BIKOU = ""       'LOT選択された記号
            Me.MILL_NO = ""     'LOT選択されたミル
            Me.TANI_JUR = 0     '単重
            Me.LOT_IN_YMD = ""   '入荷日  '2014/07/07
            Me.LOT_SUR_GENTANKA = 0 'LOT数量単価（原単価）　新元帳項目追加
            Me.LOT_JUR_GENTANKA = 0 'LOT重量単価（原単価）　新元帳項目追加
            Me.LOT_SUNPOU_2 = 0     'LOT単重　定尺項目追加  2020/03/05
            Me.LOT_INSU = 0     'LOT入数
            Me.LOT_JUR = 0      'LOT重量
        End Sub
    End Structure

    ''' <summary>
    ''' Lot在庫照会画面リロード時取得すべき情報を設定する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK13LotInfo
        ''''''''HAULテスト用　条件項目追加
        Dim LOT_NO_Aimai As String
        ''' <summary>
        ''' Type of the shared m_SansyoInfo and m_Joken. ShowSansyo fills the search keys, list and
        ''' lock flags from its argument before opening the dialog, and reads IsSelected and SelLot
        ''' back after the dialog closes, so whatever sets those two while the dialog is open
        ''' decides the return value.
        ''' </summary>
        Dim HIN_CD As String                'Lot指定された品番
        Dim KOUSYU_CD As String             '（HAUL用条件項目追加）
        Dim KEIJOU_CD As String             '（HAUL用条件項目追加）
        Dim SUNPOU_1 As Decimal             'Lot指定された寸法
        Dim SUNPOU_2 As Decimal             'Lot指定された寸法
        Dim SUNPOU_3 As Decimal             'Lot指定された寸法
        Dim SUNPOU_4 As Decimal             'Lot指定された寸法
        Dim HIN_NM1 As String               'Lot指定された品名1
        Dim HIN_NM2 As String               'Lot指定された品名2
        Dim SOUKO_CD As String              'Lot選択された倉庫
        Dim SOUKO_RM As String              '同上倉庫名
        Dim SUR_KANRI_KBN As FKDef.genmSurKanriKbn  '数量管理有無
        Dim LotLst As List(Of gtypFK13LotMeisai)  'Lot明細情報
        Dim Total As gtypFK13LotTotal       '合計行数
        Dim CanSelect As Boolean            '選択可能
        Dim InitSel_LOT_RENBAN As Integer   'リロード時選択状態にしたい行のLOT_RENBAN
        ''' <summary>
        ''' Nothing in this file sets this True; ShowSansyo clears it through Initialize and returns
        ''' 100 unless it is True once the dialog has closed.
        ''' </summary>
        Dim IsSelected As Boolean           '何かしらの行が選択されたかどうか
        Dim SelLot As gtypFK13SelLot        'LOT選択された情報
        Dim dtMainSpdInfo As DataTable      'Lot入力をするメインデータテーブルの情報();

        ''' <summary>
        ''' Initialize does not touch nMode, so on m_SansyoInfo it keeps whatever value it last held
        ''' across ShowSansyo calls.
        ''' </summary>
        Dim nMode As DataTable             ''Lot在庫画面の表示モードを保持するDataTable Lot在庫画面が複数の出所から来るため必要
        ''' <summary>
        ''' GetAllLotZaiko reads this from m_Joken, not from m_SansyoInfo, to choose &gt;=, &lt;= or
        ''' = for SUNPOU_4; ShowSansyo does not copy it from its argument.
        ''' </summary>
        Dim UPDOWN_FL As updownFl          '寸法の検索モード保持
        Dim DENKU_CD As String  '伝票区分　Lot情報新規作成時に利用(それ以外のShowSansyoコール時はNOTHING)
        Dim DEN_YMD As String   '伝票年月日　Lot情報新規作成時に入庫日として利用(それ以外のShowSansyoコール時はNOTHING)
        Dim LOT_RENBAN As Integer
        Dim KeyDownF3 As Boolean

        Dim SearchLotNo As String               ''2018/10/22
        Dim bSunpouLocked As Boolean            ''2017/07/26
        Dim bSearchHinLocked As Boolean
        Dim bSearchSoukoLocked As Boolean
        Dim JogaiDenBnrCd As String
        Dim JogaiDataNo As Integer

        ''' <summary>
        ''' Resets keys, locks and the selection, gives LotLst a new empty list and sets UPDOWN_FL
        ''' to Up, so a reused instance starts with nothing selected and an upward SUNPOU_4
        ''' comparison.
        ''' </summary>
        Public Sub Initialize()
            ''''''''HAULテスト用　条件項目追加
            Me.LOT_NO_Aimai = ""                        'S 2013/12/24
            Me.HIN_CD = ""                      'Lot指定された品番
            Me.KOUSYU_CD = ""                   'HAUL画面用追加
            Me.KEIJOU_CD = ""                   'HAUL画面用追加
            Me.SUNPOU_1 = 0
            Me.SUNPOU_2 = 0
            Me.SUNPOU_3 = 0
            Me.SUNPOU_4 = 0
            Me.HIN_NM1 = ""
            Me.HIN_NM2 = ""
            Me.SOUKO_CD = ""
            Me.SOUKO_RM = ""
            Me.SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur
            Me.LotLst = New List(Of gtypFK13LotMeisai)       'Lot明細情報
            Me.LotLst.Clear()
            Me.Total.Initialize()                            '合計行数
            Me.CanSelect = False
            Me.InitSel_LOT_RENBAN = 0           'リロード時選択状態にしたい行のLOT_RENBAN
            Me.IsSelected = False
            Me.SelLot.Initialize()              'LOT選択された品
            Me.dtMainSpdInfo = Nothing
            Me.UPDOWN_FL = updownFl.Up
            Me.DENKU_CD = ""
            Me.DEN_YMD = ""
            Me.LOT_RENBAN = 0
            Me.KeyDownF3 = False
            Me.SearchLotNo = ""         ''2018/10/22
            Me.bSunpouLocked = False    ''2017/07/26
            Me.bSearchHinLocked = False
            Me.bSearchSoukoLocked = False
            Me.JogaiDenBnrCd = ""
            Me.JogaiDataNo = 0
        End Sub
    End Structure

    ''' <summary>
    ''' 在庫参照一覧画面のタイトル表示時に使用する定数
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genmGamenTitle
        ''' <summary>
        ''' Named form of the Integer PI_GamenTitle that ShowSansyo switches on; only 0 and 1 are
        ''' matched explicitly, so any value other than these two behaves like Kako.
        ''' </summary>
        Normal = 0          '在庫一覧(通常時)
        UriHen = 1          '在庫一覧(売上返却)
        Kako = 2            '在庫一覧(過去参照)
    End Enum

    ''' <summary>
    ''' 寸法４の検索モード保持用  Up:↑ Down:↓ Equal:=
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum updownFl
        ''' <summary>
        ''' Chooses the comparison GetAllLotZaiko applies to SUNPOU_4 when a nonzero fourth
        ''' dimension is given: Up keeps values at or above it, Down at or below, Equal only exact
        ''' matches. Up is 0, so a gtypFK13LotInfo that was never initialised already compares
        ''' upward.
        ''' </summary>
        Up = 0
        Down = 1
        Equal = 2
    End Enum


    '== 色々な画面から呼び出される在庫参照画面のタイトル
    Public C_GAMEN_NAME_NORMAL As String = "ロット別在庫一覧"
    ''' <summary>
    ''' These strings take in gunyNISSU_LOT_DISP when the module's fields are initialised, so the
    ''' titles show the value it had at that moment, not at display time.
    ''' </summary>
    Public C_GAMEN_NAME_URIHEN As String = "ロット別在庫一覧(売上返却用 伝票日付から" & gunyNISSU_LOT_DISP & "日以内のﾛｯﾄ在庫を表示しています。)"
    Public C_GAMEN_NAME_KAKO As String = "ロット別在庫一覧(過去参照用 伝票日付から" & gunyNISSU_LOT_DISP & "日以内のﾛｯﾄ在庫を表示しています。)"

    ''照会の度に初期化・セットされるのを避けるため残しておくパラメータをここに保持する
    Public m_SansyoInfo As gtypFK13LotInfo
    ''' <summary>
    ''' m_SansyoInfo is overwritten by each ShowSansyo call. m_Joken is read by GetAllLotZaiko for
    ''' UPDOWN_FL and is not assigned anywhere in this file; as a structure field its UPDOWN_FL
    ''' defaults to Up.
    ''' </summary>
    Public m_Joken As gtypFK13LotInfo

    ''' <summary>
    ''' Lot在庫数取得関数
    ''' </summary>
    ''' <param name="PI_SoukoCd">(INP)倉庫CD</param>
    ''' <param name="PI_HinCd">(INP)品CD</param>
    ''' <param name="PO_LotLst">(OUT)Lotデータテーブル</param>
    ''' <param name="PO_ErrMsg">(OUT)エラー時のエラーメッセージ</param>
    ''' <param name="PI_Sunpou1">(INP)寸法1 省略値=0</param>
    ''' <param name="PI_Sunpou2">(INP)寸法2 省略値=0</param>
    ''' <param name="PI_SearchLotNo">(INP)LotNo 省略値=""</param>
    ''' <param name="PI_LotNoAimai">(INP)LotNo曖昧検索文字列 省略値="" 指定がある場合LotNoの部分一致で検索を行う</param>
    ''' <param name="PI_KousyuCd">(INP)HAULテスト用 省略値=""</param>
    ''' <param name="PI_KeijouCd">(INP)HAULテスト用 省略値=""</param>
    ''' <returns>0:正常 15:該当なし -255:異常</returns>
    ''' <remarks></remarks>
    Public Function GetAllLotZaiko(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, _
                                   ByRef PO_LotLst As List(Of gtypFK13LotMeisai), _
                                   ByRef PO_ErrMsg As String, _
                                   Optional ByVal PI_Sunpou1 As Decimal = 0, _
                                   Optional ByVal PI_Sunpou2 As Decimal = 0, _
                                   Optional ByVal PI_Sunpou3 As Decimal = 0, _
                                   Optional ByVal PI_Sunpou4 As Decimal = 0, _
                                   Optional ByVal PI_SearchLotNo As String = "", _
                                   Optional ByVal PI_LotNoAimai As String = "", _
                                   Optional ByVal PI_KousyuCd As String = "", _
                                   Optional ByVal PI_KeijouCd As String = "", _
                                   Optional ByVal PI_JogaiDenBnrCd As String = "", _
                                   Optional ByVal PI_JogaiDataNo As Integer = 0) As Integer

        ' Builds one SQL statement: an inner query sums R31_SOUKO_HIN quantity and weight per
        ' company, warehouse, item, lot number, lot serial and four dimensions, and an outer query
        ' left-joins R33_LOT for lot details and M50/M52 for names. Each result row becomes one
        ' gtypFK13LotMeisai in PO_LotLst. Zero dimensions and empty strings mean no filter, and
        ' only rows with a nonzero LOT_RENBAN for the current company are counted.
        Dim WW_RtnSts As Integer = -255 'Returnサブルーチンからの復帰コード
        Dim WW_Err As Com01Def.Com01Err

        Dim WW_Dt As DataSet = Nothing
        Dim WW_LotMeiMeisai As gtypFK13LotMeisai
        Dim WW_Sql As New System.Text.StringBuilder

        Try
            ' パラメータクリア
            PO_ErrMsg = ""
            ' Trimming first makes a whitespace-only warehouse or item code count as empty, so it
            ' adds no filter below.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)
            ' PO_LotLst must already be a list: it is cleared, not replaced, so a Nothing argument
            ' throws here and the Catch returns -255. After a failure inside the row loop the list
            ' can hold the rows added before the error.
            PO_LotLst.Clear()

            '----- ロットデータから品の在庫数を取得 -----
            WW_Sql.Length = 0
            WW_Sql.AppendLine(" SELECT  ")
            ' MAIN.* supplies the grouped keys plus SUR and JUR; warehouse and item names fall
            ' back to '' when no master row matches, while the R33 columns are selected as they
            ' are.
            WW_Sql.AppendLine(" MAIN.*, ")
            WW_Sql.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            WW_Sql.AppendLine(" ISNULL(M52.HIN_RM,'') AS HIN_RM, ")
            WW_Sql.AppendLine(" R33.LOT_SUNPOU_2, ")
            WW_Sql.AppendLine(" R33.LOT_INSU, ")
            WW_Sql.AppendLine(" R33.LOT_JUR, ")
            WW_Sql.AppendLine(" R33.LOT_IN_YMD, ")
            WW_Sql.AppendLine(" R33.KIKAKU, ")
            WW_Sql.AppendLine(" R33.MILL_NO, ")
            WW_Sql.AppendLine(" R33.BIKOU, ")
            WW_Sql.AppendLine(" R33.LOT_SUR_GENTANKA, ")
            WW_Sql.AppendLine(" R33.LOT_JUR_GENTANKA ")
            WW_Sql.AppendLine(" FROM ")
            WW_Sql.AppendLine(" ( ")
            WW_Sql.AppendLine(" SELECT   ")
            WW_Sql.AppendLine(" R31.KAISYA_CD,  ")
            WW_Sql.AppendLine(" R31.SOUKO_CD,  ")
            WW_Sql.AppendLine(" R31.HIN_CD,  ")
            WW_Sql.AppendLine(" R31.LOT_NO,  ")
            WW_Sql.AppendLine(" R31.LOT_RENBAN,  ")
            WW_Sql.AppendLine(" R31.SUNPOU_1,  ")
            WW_Sql.AppendLine(" R31.SUNPOU_2,  ")
            WW_Sql.AppendLine(" R31.SUNPOU_3,  ")
            WW_Sql.AppendLine(" R31.SUNPOU_4,  ")
            ' Summing over the grouped keys gives one output row per lot per warehouse and
            ' dimension set; for example, R31 rows of +100 and -30 for the same lot yield SUR =
            ' 70.
            WW_Sql.AppendLine(" SUM(R31.SUR) AS SUR,  ")
            WW_Sql.AppendLine(" SUM(R31.JUR) AS JUR  ")
            WW_Sql.AppendLine(" FROM R31_SOUKO_HIN AS R31  ")
            ' Every optional condition below ends with AND and the company-code condition is
            ' appended last without one, so the WHERE clause is well formed whichever filters are
            ' present.
            WW_Sql.AppendLine(" WHERE  ")

            '--- 除外伝票
            If PI_JogaiDenBnrCd <> "" Then
                ' Rows carrying both the given slip code and line number are left out of the sums;
                ' this is applied whenever the code is non-empty, even when PI_JogaiDataNo is 0.
                WW_Sql.AppendLine(" NOT(R31.DEN_BNR_CD ='" & Replace(PI_JogaiDenBnrCd, "'", "''") & "' AND R31.DATA_NO = " & PI_JogaiDataNo & ") AND  ")
            End If

            '--- LOTNo指定
            If Trim(PI_SearchLotNo) <> "" Then
                ' Exact lot-number match; single quotes are doubled as SQL string-literal syntax
                ' requires.
                WW_Sql.AppendLine(" R31.LOT_NO = '" & Replace(PI_SearchLotNo, "'", "''") & "' AND ")
            End If

            '--- 寸法1
            If PI_Sunpou1 <> 0 Then
                ' A zero dimension means no filter, so SUNPOU_1 = 0 cannot be requested as a value
                ' to match; the same holds for the next three dimensions.
                WW_Sql.AppendLine(" R31.SUNPOU_1 = " & PI_Sunpou1 & " AND ")
            End If

            '--- 寸法2
            If PI_Sunpou2 <> 0 Then
                WW_Sql.AppendLine(" R31.SUNPOU_2 = " & PI_Sunpou2 & " AND ")
            End If

            '--- 寸法3
            If PI_Sunpou3 <> 0 Then
                WW_Sql.AppendLine(" R31.SUNPOU_3 = " & PI_Sunpou3 & " AND ")
            End If

            '--- 寸法4
            If PI_Sunpou4 <> 0 Then
                ' The comparison mode comes from the shared m_Joken, not from a parameter. For
                ' PI_Sunpou4 = 1000, Up keeps lots whose SUNPOU_4 is 1000 or more, Down keeps 1000
                ' or less, and Equal or any other value keeps exactly 1000.
                Select Case m_Joken.UPDOWN_FL
                    Case updownFl.Up
                        WW_Sql.AppendLine(" R31.SUNPOU_4 >= " & PI_Sunpou4 & " AND ")
                    Case updownFl.Down
                        WW_Sql.AppendLine(" R31.SUNPOU_4 <= " & PI_Sunpou4 & " AND ")
                    Case Else
                        WW_Sql.AppendLine(" R31.SUNPOU_4 = " & PI_Sunpou4 & " AND ")
                End Select
            End If

            '--- LOTNo管理
            WW_Sql.AppendLine(" R31.LOT_RENBAN <> 0 AND ")

            '--- 品CD
            If PI_HinCd <> "" Then
                ' Item and warehouse filters use the values trimmed at the top of the function.
                WW_Sql.AppendLine(" R31.HIN_CD ='" & Replace(PI_HinCd, "'", "''") & "' AND ")
            End If
            '--- 倉庫指定
            If PI_SoukoCd <> "" Then
                WW_Sql.AppendLine(" R31.SOUKO_CD ='" & Replace(PI_SoukoCd, "'", "''") & "' AND ")
            End If

            'LOTNo曖昧検索
            If PI_LotNoAimai <> "" Then
                ' Partial match on the lot number: the trimmed text, passed through
                ' Com06.Com06_ForSql, is wrapped in % on both sides, and LOWER on both sides makes
                ' the comparison ignore letter case.
                WW_Sql.AppendLine(" (LOWER(R31.LOT_NO) LIKE LOWER('%" & Com06.Com06_ForSql(Trim(PI_LotNoAimai), False) & "%')) AND ")
            End If

            '--- 会社コード
            WW_Sql.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' GROUP BY lists exactly the non-aggregated columns of the inner SELECT; a column
            ' added to one list needs the same change in the other.
            WW_Sql.AppendLine(" GROUP BY  ")
            WW_Sql.AppendLine(" R31.KAISYA_CD,  ")
            WW_Sql.AppendLine(" R31.SOUKO_CD,  ")
            WW_Sql.AppendLine(" R31.HIN_CD,  ")
            WW_Sql.AppendLine(" R31.LOT_NO,  ")
            WW_Sql.AppendLine(" R31.LOT_RENBAN,  ")
            WW_Sql.AppendLine(" R31.SUNPOU_1,  ")
            WW_Sql.AppendLine(" R31.SUNPOU_2,  ")
            WW_Sql.AppendLine(" R31.SUNPOU_3,  ")
            WW_Sql.AppendLine(" R31.SUNPOU_4 ")
            WW_Sql.AppendLine(" ) AS MAIN ")
            '-- 名称、単価情報取得
            WW_Sql.AppendLine(" LEFT JOIN R33_LOT AS R33 ON ")
            ' R33_LOT is joined on the serial and company only, so a serial with several R33_LOT
            ' rows produces one output row per matching row.
            WW_Sql.AppendLine(" R33.LOT_RENBAN = MAIN.LOT_RENBAN AND ")
            WW_Sql.AppendLine(" R33.KAISYA_CD ='" & gstrKaiCd & "' ")
            WW_Sql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON   ")
            WW_Sql.AppendLine(" M50.SOUKO_CD = MAIN.SOUKO_CD AND  ")
            WW_Sql.AppendLine(" M50.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_Sql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON   ")
            WW_Sql.AppendLine(" M52.HIN_CD = MAIN.HIN_CD AND  ")
            WW_Sql.AppendLine(" M52.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' M11_KOUSYU and M12_KEIJOU are joined only when a filter on them is requested, linked
            ' through the item master's KOUSYU_CD and KEIJOU_CD.
            If PI_KousyuCd <> "" Then  ''HAUL
                WW_Sql.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON   ")
                WW_Sql.AppendLine(" M11.KOUSYU_CD = M52.KOUSYU_CD AND  ")
                WW_Sql.AppendLine(" M11.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If
            If PI_KeijouCd <> "" Then
                WW_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON   ")
                WW_Sql.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND  ")
                WW_Sql.AppendLine(" M12.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If

            ' Conditions on M11 and M12 here drop rows for which the left join found no match, so
            ' those filters act like inner joins; the company condition comes last so no trailing
            ' AND remains.
            WW_Sql.AppendLine(" WHERE  ")
            If PI_KousyuCd <> "" Then
                WW_Sql.AppendLine(" M11.KOUSYU_CD ='" & Replace(PI_KousyuCd, "'", "''") & "' AND  ")
            End If
            If PI_KeijouCd <> "" Then
                WW_Sql.AppendLine(" M12.KEIJOU_CD ='" & Replace(PI_KeijouCd, "'", "''") & "' AND  ")
            End If
            WW_Sql.AppendLine(" MAIN.KAISYA_CD = '" & gstrKaiCd & "'  ")

            WW_Dt = New DataSet
            ' ExecuteAdapter fills WW_Dt and reports a Com01Err: Ok continues, Inv returns 15
            ' without a message, and any other value returns -255 with a read-failure message.
            WW_Err = gcnnMain.ExecuteAdapter(WW_Sql.ToString, WW_Dt, "")

            '検索失敗時のエラー対応　2019/05/07
            Select Case WW_Err
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                    Return WW_RtnSts
            End Select

            ' WW_LotMeiMeisai is a structure, so each Add stores a copy and reusing one variable
            ' does not change rows already added; every field except CanSelect is overwritten for
            ' each row.
            For R As Integer = 0 To WW_Dt.Tables(0).Rows.Count - 1
                With WW_Dt.Tables(0).Rows(R)
                    'Lot明細情報作成
                    WW_LotMeiMeisai.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim
                    WW_LotMeiMeisai.HIN_CD = CStr(.Item("HIN_CD")).Trim

                    WW_LotMeiMeisai.SOUKO_RM = CStr(.Item("SOUKO_RM")).Trim
                    WW_LotMeiMeisai.HIN_RM = CStr(.Item("HIN_RM")).Trim
                    ' LOT_INSU, LOT_JUR, LOT_SUNPOU_2 and the other R33 columns are DBNull when no
                    ' R33_LOT row matched; CDec and CStr then throw InvalidCastException and the
                    ' Catch returns -255.
                    WW_LotMeiMeisai.LOT_INSU = CDec(.Item("LOT_INSU"))
                    WW_LotMeiMeisai.LOT_JUR = CDec(.Item("LOT_JUR"))

                    WW_LotMeiMeisai.LOT_SUNPOU_2 = CDec(.Item("LOT_SUNPOU_2"))

                    WW_LotMeiMeisai.LOT_NO = CStr(.Item("LOT_NO")).Trim
                    WW_LotMeiMeisai.LOT_RENBAN = CInt(.Item("LOT_RENBAN"))

                    WW_LotMeiMeisai.SUNPOU_1 = CDec(.Item("SUNPOU_1"))
                    WW_LotMeiMeisai.SUNPOU_2 = CDec(.Item("SUNPOU_2"))
                    WW_LotMeiMeisai.SUNPOU_3 = CDec(.Item("SUNPOU_3"))
                    WW_LotMeiMeisai.SUNPOU_4 = CDec(.Item("SUNPOU_4"))
                    WW_LotMeiMeisai.KIKAKU = CStr(.Item("KIKAKU")).Trim
                    WW_LotMeiMeisai.BIKOU = CStr(.Item("BIKOU")).Trim
                    WW_LotMeiMeisai.MILL_NO = CStr(.Item("MILL_NO")).Trim

                    WW_LotMeiMeisai.LOT_IN_YMD = CStr(.Item("LOT_IN_YMD")).Trim
                    WW_LotMeiMeisai.LOT_SUR_GENTANKA = CDec(.Item("LOT_SUR_GENTANKA"))
                    WW_LotMeiMeisai.LOT_JUR_GENTANKA = CDec(.Item("LOT_JUR_GENTANKA"))

                    ' SUR and JUR are the inner query's sums, after any excluded slip line has
                    ' been removed.
                    WW_LotMeiMeisai.JituSur = CDec(.Item("SUR"))  ''現在の数
                    WW_LotMeiMeisai.JituJur = CDec(.Item("JUR"))  ''現在の重量

                    PO_LotLst.Add(WW_LotMeiMeisai)
                End With
            Next

            ' If the adapter reports Ok with no rows, the result is 0 with an empty PO_LotLst.
            Return 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method's own frame, so the message ends with
            ' the module's type name and GetAllLotZaiko.
            Dim WW_sFFF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & WW_sFFF.GetMethod.ReflectedType.ToString & vbCrLf & WW_sFFF.GetMethod.Name
            Return WW_RtnSts
        Finally
            ' Disposal errors are swallowed so they cannot replace the return value already
            ' chosen.
            Try
                If WW_Dt IsNot Nothing Then
                    WW_Dt.Dispose()
                    WW_Dt = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Lot在庫照会呼び出し関数
    ''' </summary>
    ''' <param name="PI_OwnerForm">(INP)呼び出し元フォームオブジェクト</param>
    ''' <param name="PI_LotZaikoArg">(INP)在庫照会画面へ渡す初期データ情報</param>
    ''' <param name="PO_SelLot">(OUT)選択されたLot情報</param>
    ''' <param name="PI_GamenTitle">(INP)省略可=0 在庫一覧ｵﾌﾟｼｮﾝ値 0:在庫一覧 1:在庫一覧(売上返却用) 2:在庫一覧(過去参照用)</param>
    ''' <returns>0:正常 100:選択なし -255:異常</returns>
    ''' <remarks></remarks>
    Public Function ShowSansyo( _
                               ByRef PI_OwnerForm As Form, _
                               ByVal PI_LotZaikoArg As gtypFK13LotZaikoArg, _
                               ByRef PO_SelLot As gtypFK13SelLot, _
                               Optional ByVal PI_GamenTitle As Integer = 0, _
                               Optional ByVal PI_HinSouko_Lock As Boolean = False _
                               ) As Integer

        ' Sequence: reset PO_SelLot and m_SansyoInfo, copy the caller's argument into
        ' m_SansyoInfo, create FRM_FK13_LOT, set its title, show it modally, then read IsSelected
        ' and SelLot back from m_SansyoInfo. Returns 0 with the selection, 100 with none, and -255
        ' when the new form already has DialogResult Abort or an exception occurs.
        Dim WW_RtnSts As Integer = -255
        Dim WW_ErrMsg As String = ""
        Dim FRM_FK13_LOT As FRM_FK13_LOT = Nothing

        Try
            PO_SelLot.Initialize()

            With m_SansyoInfo
                ' Each call wipes what a previous inquiry left in m_SansyoInfo; fields not copied
                ' below, such as UPDOWN_FL, KOUSYU_CD, KEIJOU_CD, IsSelected and SelLot, keep
                ' their Initialize values.
                .Initialize()

                ''検索条件反映(キーコードのみ反映)
                .HIN_CD = PI_LotZaikoArg.HIN_CD         '品CD
                .SUNPOU_1 = PI_LotZaikoArg.SUNPOU_1     '寸法1()
                .SUNPOU_2 = PI_LotZaikoArg.SUNPOU_2     '寸法2(外)
                .SUNPOU_3 = PI_LotZaikoArg.SUNPOU_3     '寸法3(長さ)
                .SUNPOU_4 = PI_LotZaikoArg.SUNPOU_4     '寸法4(中)
                .HIN_NM1 = PI_LotZaikoArg.HIN_NM1       '品名1
                .HIN_NM2 = PI_LotZaikoArg.HIN_NM2       '品名2
                .SOUKO_CD = PI_LotZaikoArg.SOUKO_CD     '倉庫CD
                .SOUKO_RM = PI_LotZaikoArg.SOUKO_RM     '倉庫略名
                .SUR_KANRI_KBN = PI_LotZaikoArg.SUR_KANRI_KBN   '数量管理有無
                ' Elements are structures added to m_SansyoInfo's own new list, so the dialog
                ' works on copies and changes to that list do not reach the caller's list.
                For i As Integer = 0 To PI_LotZaikoArg.LotLst.Count - 1
                    .LotLst.Add(PI_LotZaikoArg.LotLst(i))   'Lot明細情報
                Next
                .Total = PI_LotZaikoArg.Total           '合計行数
                .CanSelect = PI_LotZaikoArg.CanSelect
                .InitSel_LOT_RENBAN = PI_LotZaikoArg.InitSel_LOT_RENBAN         'リロード時選択状態にしたい行のLOT_RENBAN
                .dtMainSpdInfo = PI_LotZaikoArg.dtMainSpdInfo

                .DENKU_CD = PI_LotZaikoArg.DENKU_CD   '伝票区分
                .DEN_YMD = PI_LotZaikoArg.DEN_YMD     '伝票年月日
                .LOT_RENBAN = PI_LotZaikoArg.LOT_RENBAN      '2014/09/10
                .KeyDownF3 = PI_LotZaikoArg.KeyDownF3                 'F3 2014/10/23
                .SearchLotNo = PI_LotZaikoArg.SearchLotNo       'F9　2018/10/22
                .bSunpouLocked = PI_LotZaikoArg.bSunpouLocked   ''寸法ロック 2017/07/26
                .bSearchHinLocked = PI_LotZaikoArg.bSearchHinLocked     ''品CDロック
                .bSearchSoukoLocked = PI_LotZaikoArg.bSearchSoukoLocked ''倉庫CDロック
                .LOT_NO_Aimai = PI_LotZaikoArg.LotNoAimai '2019/11/16
                .JogaiDenBnrCd = PI_LotZaikoArg.JogaiDenBnrCd
                .JogaiDataNo = PI_LotZaikoArg.JogaiDataNo

            End With


            FRM_FK13_LOT = New FRM_FK13_LOT

            ' The new form is checked before it is shown: if its DialogResult is already Abort, it
            ' is never displayed, -255 is returned, and the Finally still disposes it.
            If FRM_FK13_LOT.DialogResult = DialogResult.Abort Then
                Return WW_RtnSts
            End If

            ' 0 selects C_GAMEN_NAME_NORMAL and 1 selects C_GAMEN_NAME_URIHEN; every other value,
            ' not just 2, gets C_GAMEN_NAME_KAKO.
            Select Case PI_GamenTitle
                Case 0
                    FRM_FK13_LOT.Text = C_GAMEN_NAME_NORMAL
                Case 1
                    FRM_FK13_LOT.Text = C_GAMEN_NAME_URIHEN
                Case Else
                    FRM_FK13_LOT.Text = C_GAMEN_NAME_KAKO
            End Select
            ' ShowDialog blocks until the form closes, so m_SansyoInfo is read below only after
            ' the dialog is done with it.
            FRM_FK13_LOT.ShowDialog(PI_OwnerForm)

            ' Setting the variable to Nothing after disposing keeps the Finally block from
            ' disposing the form a second time.
            FRM_FK13_LOT.Dispose()
            FRM_FK13_LOT = Nothing

            ' The outcome depends only on m_SansyoInfo: IsSelected True copies SelLot out as a
            ' whole structure and returns 0; otherwise 100 is returned with PO_SelLot still
            ' cleared.
            If m_SansyoInfo.IsSelected Then
                PO_SelLot = m_SansyoInfo.SelLot
                Return 0
            Else
                Return 100
            End If
        Catch ex As Exception
            Dim WW_sFFF As StackFrame = New StackTrace().GetFrame(0)
            ' The exception text is only stored here; the Finally shows it in a MessageBox
            ' captioned with C_MODULE_NAME, and execution then reaches the final Return with -255.
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf & WW_sFFF.GetMethod.ReflectedType.ToString & vbCrLf & WW_sFFF.GetMethod.Name
        Finally
            If FRM_FK13_LOT IsNot Nothing Then
                Try
                    FRM_FK13_LOT.Dispose()
                    FRM_FK13_LOT = Nothing
                Catch ex As Exception
                End Try
            End If

            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' Reached only after a caught exception, since every other path returns from inside the
        ' Try.
        Return WW_RtnSts
    End Function

    ''' <summary>
    ''' 特定のLOTNoの現在数を取得する関数
    ''' </summary>
    ''' <param name="PI_LotRenbban">(INP)LOT連番</param>
    ''' <param name="PO_ZaikoInsu">(OUT)倉庫商品累計ファイル在庫数(数量)</param>
    ''' <param name="PO_ZaikoJur">(OUT)倉庫商品累計ファイル在庫数(重量)</param>
    ''' <param name="PO_ErrMsg">(OUT)エラー時のエラーメッセージ</param>
    ''' <returns>0:正常 15:該当なし -255:異常</returns>
    ''' <remarks></remarks>
    Public Function GetOneLotZaiko(ByVal PI_LotRenbban As Decimal, _
                                   ByRef PO_ZaikoInsu As Decimal, _
                                   ByRef PO_ZaikoJur As Decimal, _
                                   ByRef PO_ErrMsg As String, _
                                   Optional ByVal PI_JogaiDenBnrCd As String = "", _
                                   Optional ByVal PI_JogaiDataNo As Integer = 0) As Integer

        ' Totals one lot's quantity and weight over every R31_SOUKO_HIN row of the company with
        ' that LOT_RENBAN, whatever its warehouse, item or dimensions. Both outputs are zeroed
        ' first, so 15 and -255 returns leave them at 0.
        Dim WW_RtnSts As Integer = -255
        Dim WW_Err As Com01Def.Com01Err

        Dim WW_Dt As DataSet = Nothing
        Dim WW_Sql As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            PO_ZaikoInsu = 0        '倉庫商品累計ファイル在庫数(数量)
            PO_ZaikoJur = 0      '倉庫商品累計ファイル在庫数(重量)
            '----- ロットデータから品の在庫数を取得 -----
            WW_Sql.Length = 0
            WW_Sql.AppendLine("SELECT  ")
            ' ISNULL around SUM turns the no-matching-rows case into 0 instead of DBNull, so CDec
            ' below does not throw for a lot with no rows; for example, rows with SUR 50 and -20
            ' give ZAIKO_INSU = 30.
            WW_Sql.AppendLine("ISNULL(SUM(SUR),0) AS ZAIKO_INSU,  ")
            WW_Sql.AppendLine("ISNULL(SUM(JUR),0) AS ZAIKO_JUR  ")
            WW_Sql.AppendLine("FROM  ")
            WW_Sql.AppendLine("R31_SOUKO_HIN AS R31  ")
            WW_Sql.AppendLine("WHERE  ")
            WW_Sql.AppendLine("LOT_RENBAN = " & PI_LotRenbban & " AND  ")
            ' Exclusion here needs both a non-empty slip code and a nonzero line number, whereas
            ' GetAllLotZaiko applies it on the code alone.
            If PI_JogaiDenBnrCd <> "" AndAlso PI_JogaiDataNo <> 0 Then
                WW_Sql.AppendLine("NOT(R31.DEN_BNR_CD ='" & Replace(PI_JogaiDenBnrCd, "'", "''") & "' AND R31.DATA_NO =" & PI_JogaiDataNo & ") AND ")
            End If
            WW_Sql.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "'  ")

            WW_Dt = New DataSet
            WW_Err = gcnnMain.ExecuteAdapter(WW_Sql.ToString, WW_Dt, "")

            '検索失敗時のエラー対応　2019/05/07
            Select Case WW_Err
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                    Return WW_RtnSts
            End Select

            With WW_Dt.Tables(0)
                ' An aggregate query without GROUP BY returns a single row, so this loop runs once
                ' and assigns both outputs from it.
                For R As Integer = 0 To .Rows.Count - 1
                    With .Rows(R)
                        PO_ZaikoInsu = CDec(.Item("ZAIKO_INSU"))
                        PO_ZaikoJur = CDec(.Item("ZAIKO_JUR"))
                    End With
                Next
            End With

            Return 0

        Catch ex As Exception
            Dim WW_sFFF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & WW_sFFF.GetMethod.ReflectedType.ToString & vbCrLf & WW_sFFF.GetMethod.Name
            Return WW_RtnSts
        Finally
            Try
                If WW_Dt IsNot Nothing Then
                    WW_Dt.Dispose()
                    WW_Dt = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' LOT入庫時の内容を取得する関数 ※全く在庫が無くてもLOT情報自体は残ります(ダミー)
    ''' </summary>
    ''' <param name="PI_LotRenban">(INP)LOT連番</param>
    ''' <param name="PI_LotInputInfo">(OUT)Lot情報出力エリア</param>
    ''' <param name="PO_ErrMsg">(OUT)エラー時のエラーメッセージ</param>
    ''' <returns>0:正常 15:該当なし -255:異常</returns>
    ''' <remarks></remarks>
    Public Function GetLotInputInfo(ByVal PI_LotRenban As Integer, _
                                   ByRef PI_LotInputInfo As gtypeLotInputInfo, _
                                   ByRef PO_ErrMsg As String, _
                                   Optional ByVal PI_LotNo As String = "") As Integer

        ' Reads a lot's R33_LOT row by serial number, lot number or both; a zero serial or empty
        ' lot number drops that filter. Rows are ordered by LOT_IN_YMD, DATA_NO and MEI_SEQ and
        ' only the first is used, so with several matches the one earliest in that order wins.
        Dim WW_RtnSts As Integer = -255

        Dim WW_Dt As DataSet = Nothing
        Dim WW_Sql As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            ' Cleared before the query, so a 15 result or a query failure returns an initialised
            ' structure.
            PI_LotInputInfo.Initialize()
            '----- ロットデータからLOT入荷時の情報を取得 -----
            WW_Sql.Length = 0
            WW_Sql.AppendLine("SELECT  ")
            WW_Sql.AppendLine("LOT_RENBAN, ")
            WW_Sql.AppendLine("DEN_BNR_CD, ")
            WW_Sql.AppendLine("DATA_NO, ")
            WW_Sql.AppendLine("MEI_SEQ, ")
            WW_Sql.AppendLine("LOT_NO, ")
            WW_Sql.AppendLine("LOT_IN_YMD, ")
            WW_Sql.AppendLine("G_TANKA_KBN, ")
            WW_Sql.AppendLine("KIKAKU, ")
            WW_Sql.AppendLine("BIKOU, ")
            WW_Sql.AppendLine("MILL_NO, ")
            WW_Sql.AppendLine("LOT_SUR_GENTANKA, ")
            WW_Sql.AppendLine("LOT_JUR_GENTANKA, ")
            WW_Sql.AppendLine("LOT_SUNPOU_1, ")
            WW_Sql.AppendLine("LOT_SUNPOU_2, ")
            WW_Sql.AppendLine("LOT_SUNPOU_4, ")
            WW_Sql.AppendLine("LOT_INSU, ")
            WW_Sql.AppendLine("LOT_JUR ")
            WW_Sql.AppendLine("FROM R33_LOT ")
            WW_Sql.AppendLine("WHERE  ")
            ' With PI_LotRenban = 0 and PI_LotNo empty, only the company filter remains and the
            ' company's first lot row in sort order is returned.
            If PI_LotRenban <> 0 Then
                WW_Sql.AppendLine("LOT_RENBAN=" & PI_LotRenban & " AND ")
            End If
            If PI_LotNo <> "" Then
                WW_Sql.AppendLine("LOT_NO='" & Replace(PI_LotNo, "'", "''") & "' AND ")
            End If
            WW_Sql.AppendLine("KAISYA_CD ='" & gstrKaiCd & "'  ")

            WW_Sql.AppendLine("ORDER BY  LOT_IN_YMD,DATA_NO,MEI_SEQ ")

            WW_Dt = New DataSet
            ' The Ok branch reads only Rows(0); if no row is present, Rows(0) throws and the Catch
            ' returns -255.
            Select Case gcnnMain.ExecuteAdapter(WW_Sql.ToString, WW_Dt, "")
                Case Com01Def.Com01Err.Ok
                    PI_LotInputInfo.LOT_RENBAN = CInt(WW_Dt.Tables(0).Rows(0).Item("LOT_RENBAN"))
                    PI_LotInputInfo.DEN_BNR_CD = CStr(WW_Dt.Tables(0).Rows(0).Item("DEN_BNR_CD")).Trim
                    PI_LotInputInfo.DATA_NO = CInt(WW_Dt.Tables(0).Rows(0).Item("DATA_NO"))
                    PI_LotInputInfo.MEI_SEQ = CInt(WW_Dt.Tables(0).Rows(0).Item("MEI_SEQ"))
                    PI_LotInputInfo.LOT_NO = CStr(WW_Dt.Tables(0).Rows(0).Item("LOT_NO")).Trim
                    PI_LotInputInfo.LOT_IN_YMD = CStr(WW_Dt.Tables(0).Rows(0).Item("LOT_IN_YMD")).Trim
                    PI_LotInputInfo.G_TANKA_KBN = CStr(WW_Dt.Tables(0).Rows(0).Item("G_TANKA_KBN")).Trim
                    ' KIKAKU and BIKOU are copied without Trim, unlike the other text columns, so
                    ' any trailing spaces from the column are kept.
                    PI_LotInputInfo.KIKAKU = CStr(WW_Dt.Tables(0).Rows(0).Item("KIKAKU"))
                    PI_LotInputInfo.BIKOU = CStr(WW_Dt.Tables(0).Rows(0).Item("BIKOU"))
                    PI_LotInputInfo.MILL_NO = CStr(WW_Dt.Tables(0).Rows(0).Item("MILL_NO")).Trim
                    PI_LotInputInfo.LOT_SUR_GENTANKA = CDec(WW_Dt.Tables(0).Rows(0).Item("LOT_SUR_GENTANKA"))
                    PI_LotInputInfo.LOT_JUR_GENTANKA = CDec(WW_Dt.Tables(0).Rows(0).Item("LOT_JUR_GENTANKA"))
                    PI_LotInputInfo.LOT_SUNPOU_1 = CDec(WW_Dt.Tables(0).Rows(0).Item("LOT_SUNPOU_1"))
                    PI_LotInputInfo.LOT_SUNPOU_2 = CDec(WW_Dt.Tables(0).Rows(0).Item("LOT_SUNPOU_2"))
                    PI_LotInputInfo.LOT_SUNPOU_4 = CDec(WW_Dt.Tables(0).Rows(0).Item("LOT_SUNPOU_4"))
                    PI_LotInputInfo.LOT_INSU = CDec(WW_Dt.Tables(0).Rows(0).Item("LOT_INSU"))
                    PI_LotInputInfo.LOT_JUR = CDec(WW_Dt.Tables(0).Rows(0).Item("LOT_JUR"))
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "Lot入荷時情報の読み込みに失敗しました。"
                    Return WW_RtnSts
            End Select

            Return 0

        Catch ex As Exception
            Dim WW_sFFF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & WW_sFFF.GetMethod.ReflectedType.ToString & vbCrLf & WW_sFFF.GetMethod.Name
            Return WW_RtnSts
        Finally
            Try
                If WW_Dt IsNot Nothing Then
                    WW_Dt.Dispose()
                    WW_Dt = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' LOT単価の情報を取得する関数
    ''' </summary>
    ''' <param name="PI_LotRenban"></param>
    ''' <param name="PO_SurLotTnk"></param>
    ''' <param name="PO_JurLotTnk"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常 15:該当なし -255:異常</returns>
    ''' <remarks></remarks>
    Public Function GetLotTnk(ByVal PI_LotRenban As Integer, _
                                   ByRef PO_SurLotTnk As Decimal, _
                                    ByRef PO_JurLotTnk As Decimal, _
                                   ByRef PO_ErrMsg As String) As Integer

        ' Fetches a lot's quantity and weight unit prices from R33_LOT by serial number and
        ' company; both outputs are zeroed first, so 15 and -255 returns leave them at 0.
        Dim WW_RtnSts As Integer = -255

        Dim WW_Dt As DataSet = Nothing
        Dim WW_Sql As New System.Text.StringBuilder

        Try

            PO_ErrMsg = ""
            PO_SurLotTnk = 0
            PO_JurLotTnk = 0

            '----- ロットデータからLOT単価を取得 -----
            WW_Sql.Length = 0
            WW_Sql.AppendLine(" SELECT  ")
            WW_Sql.AppendLine(" LOT_SUR_GENTANKA,  ")
            WW_Sql.AppendLine(" LOT_JUR_GENTANKA  ")
            WW_Sql.AppendLine(" FROM R33_LOT   ")
            WW_Sql.AppendLine(" WHERE  ")
            WW_Sql.AppendLine(" LOT_RENBAN=" & PI_LotRenban & " AND  ")
            WW_Sql.AppendLine(" KAISYA_CD='" & gstrKaiCd & "'  ")

            WW_Dt = New DataSet
            Select Case gcnnMain.ExecuteAdapter(WW_Sql.ToString, WW_Dt, "")
                '取得成功
                Case Com01Def.Com01Err.Ok
                    ' Only the first returned row is used, and with no ORDER BY the database
                    ' decides which row that is when several R33_LOT rows share the serial.
                    PO_SurLotTnk = CDec(WW_Dt.Tables(0).Rows(0).Item("LOT_SUR_GENTANKA"))
                    PO_JurLotTnk = CDec(WW_Dt.Tables(0).Rows(0).Item("LOT_JUR_GENTANKA"))
                    '該当なし
                Case Com01Def.Com01Err.Inv
                    Return 15
                    'エラー
                Case Else
                    PO_ErrMsg = "LOT単価入荷時単価の取得に失敗しました"
                    Return WW_RtnSts
            End Select

            Return 0

        Catch ex As Exception
            Dim WW_sFFF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & WW_sFFF.GetMethod.ReflectedType.ToString & vbCrLf & WW_sFFF.GetMethod.Name
            Return WW_RtnSts

        Finally
            ' As in the other functions, disposal errors are swallowed so they cannot override the
            ' return code.
            Try
                If WW_Dt IsNot Nothing Then
                    WW_Dt.Dispose()
                    WW_Dt = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function
End Module
