' Holds no logic beyond a few Initialize methods: it declares the grid column indexes, task codes
' and working structures that the rest of the partial form class FRM_D11_001 shares, and the class
' derives from FRM_COM01_001. fldId gives each grid column's position, with the counted display
' columns first and hidden working columns after them. Background work is described in two
' parallel sets. A kick type, kick result and typBgKickInfo describe launching another program,
' and an update type, update result and typBgKousinInfo describe a data update. Each set has a
' completion delegate. Structures that carry List fields leave those lists as Nothing until their
' Initialize runs.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports MiteRio.FKDef

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '----------------------------------------------------------------------------
    '   Delegate定義
    '----------------------------------------------------------------------------
    ''' <summary>
    '''     [イベント]相手プログラム起動（背景処理）完了
    ''' </summary>
    ''' <param name="sender">イベント発生元Obj</param>
    ''' <remarks>
    '''     2017/02/14
    ''' </remarks>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)

    ''' <summary>
    '''     [イベント]そのほかの追加更新処理（背景処理）完了
    ''' </summary>
    ''' <param name="sender">イベント発生元Obj</param>
    ''' <remarks>
    '''     2017/02/14
    ''' </remarks>
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)


    '----------------------------------------------------------------------------
    '   定数定義
    '----------------------------------------------------------------------------
    Private Enum fldId
        ''' <summary>
        ''' Each member's value is its column index, counted from 0. DelChk through KAZEI_RM
        ''' therefore run 0 to 41, and Count_Dsp, which follows them, takes 42 as the count of that
        ''' run.
        ''' </summary>
        DelChk = 0
        ''' <summary>
        ''' CUT_KBN is column 1, directly after DelChk at 0, whatever the trailing note names.
        ''' </summary>
        CUT_KBN                 ' Grid1_1_Delete_Check   '削除チェック
        JYU_NO                  'admGrid1_1_JYU_NO       '受注№
        JLINE_NO                'admGrid1_1_JLINE_NO     '計上行№
        DENKU_RM                'admGrid1_1_DENKU_RM     '"伝区"
        LOT_NO                  'admGrid1_1_LOT_NO       '出庫元:ロット№
        LOT_RENBAN              'admGrid1_1_LOT_RENBAN   '出庫元:ロット№枝番
        HIN_CD                  'admGrid1_1_HIN_CD       '"品　　　　　　　　　コード"
        KIKAKU                  'admGrid1_1_KIKAKU       '"規　　　　　　　　　格"
        SOUKO_CD                'admGrid1_1_SOUKO_CD     '"倉庫"
        SOUKO_RM                'admGrid1_1_SOUKO_RM     '"倉庫(名称)"
        HIN_NM1                 'admGrid1_1_HIN_NM1      '品　　　　　　　　　名
        SUNPOU_1                'admGrid1_1_SUNPOU_1     '"寸　　法""1"
        KOUSA_1_P               'admGrid1_1_KOUSA_1_P    '"1"
        KOUSA_1_N               'admGrid1_1_KOUSA_1_N    '"1"
        SUNPOU_2                'admGrid1_1_SUNPOU_2     '"2"
        KOUSA_2_P               'admGrid1_1_KOUSA_2_P    '"2"
        KOUSA_2_N               'admGrid1_1_KOUSA_2_N    '"2"
        SUNPOU_3                'admGrid1_1_SUNPOU_3     '"3"
        KOUSA_3_P               'admGrid1_1_KOUSA_3_P    '"3"
        KOUSA_3_N               'admGrid1_1_KOUSA_3_N    '"3"
        SUNPOU_4                'admGrid1_1_SUNPOU_4     '"4"
        KOUSA_4_P               'admGrid1_1_KOUSA_4_P    '"4"
        KOUSA_4_N               'admGrid1_1_KOUSA_4_N    '"4"
        TANI_JUR                'admGrid1_1_TANI_JUR     '"単　　　　重"
        INSU                    'admGrid1_1_INSU         '"員数"
        JUR                     'admGrid1_1_JUR          '"重量"
        G_TANKA_KBN             'admGrid1_1_G_TANKA_KBN  '単価区分
        TANKA_KBN               'admGrid1_1_TANKA_KBN    '単価区分
        SUR_TANI_NM             'admGrid1_1_SUR_TANI_NM  '数量単位
        CHOKUSO_FL              'admGrid1_1_CHOKUSO_FL   '直送
        URI_NAGASA              'admGrid1_1_URI_NAGASA   '"売上長さ"
        SUR                     'admGrid1_1_SUR          '"数量"
        GENTANKA                'admGrid1_1_GENTANKA     '"原単価"
        GENKA                   'admGrid1_1_GENKA        '"原価"
        TANKA                   'admGrid1_1_TANKA        '"売上単価"
        KIN                     'admGrid1_1_KIN          '"金額"
        BIKOU                   'admGrid1_1_BIKOU        '摘要
        SIRSK_RM                'admGrid1_1_SIRSK_RM     '仕入先1
        CHECK_MK                'admGrid1_1_CHECK_MK     'チェック
        HIN_SYU_RM              'admGrid1_1_HIN_SYU_RM   '品種
        KAZEI_RM                'admGrid1_1_KAZEI_RM     '課税
        ''' <summary>
        ''' Count_Dsp gets 42, one past KAZEI_RM at 41, so it is a count and not a column of its
        ''' own.
        ''' </summary>
        Count_Dsp               '表示行の項目数、メモ入力、使わない
        ''' <summary>
        ''' MEI_SEQ is set to 42 so the hidden columns begin exactly where Count_Dsp ends. MEI_SEQ
        ''' and Count_Dsp share a value, which VB enums allow, so comparing an index with Count_Dsp
        ''' also matches MEI_SEQ.
        ''' </summary>
        MEI_SEQ = 42
        ''' <summary>
        ''' From here each member counts up by one from MEI_SEQ: JDATA_NO is 43 and JCNTER is 44.
        ''' Inserting or removing a member in this run shifts the index of every later member.
        ''' </summary>
        JDATA_NO                'admGrid1_1_JDATA_NO     '受注in
        JCNTER                  'admGrid1_1_JCNTER       '受注枝番
        JMEI_SEQ                'admGrid1_1_JMEI_SEQ     '受注明細№
        DENKU_CD                'admGrid1_1_DENKU_CD     '伝区コード
        KAZEI_CD                'admGrid1_1_KAZEI_CD     '課税区分コード
        ZEIRIT                  'admGrid1_1_ZEIRIT       '税率
        ZEIOFF                  'admGrid1_1_ZEIOFF       '"内消費税"
        ZEI                     'admGrid1_1_ZEI          '"消費税"
        GEN_ZEIOFF              'admGrid1_1_GEN_ZEIOFF   '"原内消費税"
        GEN_ZEI                 'admGrid1_1_GEN_ZEI      '"原消費税"
        HIN_SYU_CD              'admGrid1_1_HIN_SYU_CD   '品種コード
        HIN_SYU_BNR             'admGrid1_1_HIN_SYU_BNR  '品種分類
        SIRSK_CD                'admGrid1_1_SIRSK_CD     '仕入先コード
        SIR_DATA_NO             'admGrid1_1_SIR_DATA_NO  '仕入データinデータno
        ''' <summary>
        ''' The five _Other members take 57 to 61.
        ''' </summary>
        SyukkaCnt_Other         '、僚品用表示行出庫済「枚数」、表示せず
        SyukkaInsu_Other        '、僚品用表示行出庫済「員数」、表示せず
        SyukkaJur_Other         '、僚品用表示行出庫済「重量」、表示せず
        SyukkaNagasa_Other      '、僚品用表示行出庫済「受注長さ」、非表示
        SyukkaKin_Other         '、僚品用表示行出庫済「金額」、非表示
        ''' <summary>
        ''' JyuInsu through JyuKin take 62 to 65.
        ''' </summary>
        JyuInsu                 '、受注員数、非表示
        JyuJur                  '、受注重量、非表示
        JyuNagasa               '、受注長さ、非表示
        JyuKin                  '、金額（原単価 * 受注数量）、非表示
        ''' <summary>
        ''' The Hin_ run starts at 66, and the block ends with SYUKKA_FL at 84.
        ''' </summary>
        Hin_JIGYOU_CD           '、事業・処理区分、非表示（民生品のみ表示）<2019/12/04 追加>
        Hin_ZAIKO_YOUHI         '、在庫要否、非表示<2019/12/04 追加>
        Hin_GENKA_HOU           '、原価方法、非表示<2019/12/04 追加>
        Hin_SUR_KANRI_KBN       '、数量管理区分、非表示<2019/12/04 追加>
        Hin_KNG_HSU_FL          '、金額端数フラグ、非表示<2019/12/04 追加>
        Hin_YOTEI_SUR_YOUHI     '、予定数量要否、非表示<2019/12/04 追加>
        Hin_YOTEI_SUR           '、予定数量（初期値0）、非表示<2019/12/04 追加>
        SurGenTnk_Standard      '、標準原単価（その後の従来２レコード行の数量で逆算した原単価）、非表示<2019/12/04 追加>
        JurGenTnk_Standard      '、標準原単価（その後の従来２レコード行の数量で逆算した重量）、非表示<2019/12/04 追加>
        SurZaikoTnk             '、在庫単価（その後の従来２レコード行の数量で逆算した原単価）、非表示<2019/12/04 追加>
        JurZaikoTnk             '、在庫単価（その後の従来２レコード行の数量で逆算した重量）、非表示<2019/12/04 追加>
        Hin_LOT_FL              '、ロット区分、非表示（民生品のみ表示）<2019/12/04 追加>
        Hin_JUR_HSU_FL          '、重量端数処理フラグ、非表示<2019/12/04 追加>
        Hin_KOUSYU_CD           '、構種区分、非表示（民生品のみ表示）<2019/12/04 追加>
        Hin_KEIJOU_CD           '、形状コード、非表示（民生品のみ表示）<2019/12/04 追加>
        Kou_HIJYU               '、比重、非表示（民生品のみ表示）<2019/12/04 追加>
        Hyo_METUKE              '、表面目付、非表示（民生品のみ表示）<2019/12/04 追加>
        Kei_JUR_KEI_FL          '、重量計算区分（民生品のみ表示）<2019/12/04 追加>
        SYUKKA_FL               '、売上出庫済フラグ(1=済、0=未)、非表示<2019/12/04 追加>
        ' 以下、フォームの各処理が読み書きする非表示の作業項目
        URI_DATA_NO             '、売上データNo、非表示
        URI_KEIJYOU_KBN         '、売上計上区分、非表示
        ''' <summary>
        ''' ROW_NO is 87, after URI_DATA_NO at 85 and URI_KEIJYOU_KBN at 86.
        ''' </summary>
        ROW_NO                  '、行番号、非表示
        ROSU                    '、炉数、非表示
        JyuSur                  '、受注数量、非表示
        LOT_JUR_HTIJTANI        '、ロット重量の単位、非表示
        LOT_JUR_LTI             '、ロット重量、非表示
        LOT_GENNYU_FL           '、ロット現入フラグ、非表示
        KTNK                    '、単価数量（基本単価）、非表示
        TNK_KIRISAGE_GAK        '、単価切下額、非表示
        OROSI_TNK               '、卸区分単価、非表示
        SUR_GENKA_TNK           '、数量計算原価単価、非表示
        JUR_GENKA_TNK           '、重量計算原価単価、非表示
        ZAIKO_TNK               '、在庫単価、非表示
        SYUKKA_TNK              '、出荷単価、非表示
        JITU_BUNRYO             '、実分量、非表示
        JIKA_TNK                '、時価単価、非表示
        HYOJUN_BUNRYO           '、標準分量、非表示
        HASU                    '、端数、非表示
        KAZEI_TAISYO_GAK        '、課税対象額、非表示
        HIKAZEI_GAK             '、非課税額、非表示
        TEKIYO_FL               '、適用、非表示
        BUSYO_TANTOU_CD         '、部署担当者、非表示
        SAISYU_BANGOU           '、最終番号（経理システム）、非表示
        SAISYU_GYOU             '、最終行番号（経理システム）、非表示
        WORK_DEN_GYO            '、伝票行（作業用）、非表示
        GENKAKE_FL              '、減掛フラグ、非表示
        SIKIN_AMOUNT            '、消込済み資金額、非表示
        ''' <summary>
        ''' TESURYO_AMOUNT is 113, the last column, which makes Count_All one higher.
        ''' </summary>
        TESURYO_AMOUNT          '、消込済み手数料、非表示

        ''' <summary>
        ''' Count_All comes out as 114. Count_Dsp and MEI_SEQ share 42, so this counts the 42 members
        ''' from DelChk to KAZEI_RM plus the 72 from MEI_SEQ to TESURYO_AMOUNT.
        ''' </summary>
        Count_All
    End Enum

    ' 2017/02/14 Add Start
    '   画面上の特定アクション（追加、更新など）に起因する、
    '   相手プログラム起動、そのほかの追加更新処理など、処理の分類を表すEnum
    Private Enum bgKickType
        ''' <summary>
        ''' Empty is 0, the value of any bgKickType never assigned, and typBgKickInfo.Initialize
        ''' resets TaskType to it.
        ''' </summary>
        Empty = 0
        ''' <summary>
        ''' With no explicit values, KickNhn is 1, KickDeleteSir 2 and KickSir_AddEdtRelay 3.
        ''' </summary>
        KickNhn              '納品書起動のみ
        KickDeleteSir        '「削除」を行ってから、納品書起動
        KickSir_AddEdtRelay  '「追加」「編集」を行ってから、納品書起動指示（その後、仕入入力メニュー側より“仕入入力”を起動します）
    End Enum
    ' 2017/02/14 Add End

    ' 2017/02/14 Add Start
    '   納品書起動背景処理の結果を受け取るEnum
    Private Enum bgKickResult
        ''' <summary>
        ''' Ok is 0 and Err is 1, so a bgKickResult that was never assigned reads as Ok.
        ''' </summary>
        Ok     ' 成功
        Err    ' 失敗
    End Enum
    ' 2017/02/14 Add End

    ' 2017/02/15 Add Start
    '   データ更新背景処理の実行結果を受け取るEnum
    Private Enum bgKousinResult
        ''' <summary>
        ''' Ok is 0, Warikomi 1, Err 2 and Cancel 3. The enum default is Ok, but
        ''' typBgKousinInfo.Initialize sets Result to Err, so an update task reads as failed until
        ''' something assigns another result.
        ''' </summary>
        Ok
        Warikomi
        Err
        Cancel      '利用者による中止
    End Enum
    ' 2017/02/15 Add End

    ' 2017/02/15 Add Start
    '   データ更新の背景処理で
    Private Enum bgKousinType
        ''' <summary>
        ''' Empty is 0 and is what typBgKousinInfo.Initialize assigns. DataInsert is 1 and the rest
        ''' follow up to DataDelete_IkkatuZei at 5.
        ''' </summary>
        Empty = 0
        DataInsert
        DataUpdate
        DataUpdate_IkkatuZei  ' 一括消費税を更新
        DataDelete
        DataDelete_IkkatuZei  ' 一括消費税を削除
    End Enum
    ' 2017/02/15 Add End

    ' 2017/02/15 Add Start
    ' グリッドへの一覧表示は行わない。
    ' 相手プロセス起動が必要な行に対して行われる「追加、削除、編集」の種類を表すEnum型
    Private Enum DoujiSirType As Integer
        ''' <summary>
        ''' The values are fixed explicitly, so they stay 0 to 4 even if members are reordered.
        ''' None, at 0, is what a new variable of this type holds.
        ''' </summary>
        None = 0              ' 無し
        DoujiSir = 1          ' 納品書起動せず、単純に仕入入力を起動する
        DoujiHtuSir = 2       ' 複数発注仕入データを一括追加する
        DoujiEditSir = 3      ' 単一仕入データを複数一括更新
        DoujiDeleteSir = 4    ' 前回入力された仕入データを一括削除する
    End Enum
    ' 2017/02/15 Add End

    ' 2017/02/15 Add Start
    '   明細行入力処理の際、フォームの現在モードを表すEnum型
    Private Enum MyMode
        ''' <summary>
        ''' InitErr is 0, so a MyMode never set reads InitErr. The others follow as Add_1 1, Edit_1
        ''' 2, Delete_1 3, Add_2 4, Edit_2 5 and Delete_2 6.
        ''' </summary>
        InitErr = 0
        Add_1       '1行目に新しい入力レコード行を追加->（その後、仕入処理が呼ばれる）->2017/03/27 Enumにニーモニックを追加
        Edit_1      '１行目の更新（その後、仕入処理が呼ばれる）
        Delete_1    '１行目がすでに読み込まれているケースで削除ボタン
        Add_2       '2行目に新しい入力レコード行を追加（その後、仕入処理は呼ばれない）->2017/03/27 Enumにニーモニックを追加
        Edit_2      '２行目の更新（その後、仕入処理は呼ばれない）
        Delete_2    '２行目が読み込まれているケースで削除ボタン
    End Enum
    ' 2017/02/15 Add End

#Region " 内部用構造体定義 "

    '   レシートNO構造体
    Private Structure typSaiban
        ''' <summary>
        ''' The structure has no Initialize, so a new value starts with every Integer at 0 and
        ''' SAIBANHOU at 0.
        ''' </summary>
        Dim DATA_NO As Integer
        Dim SAIBANHOU As genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer

    End Structure

    '   権限構造体
    Private Structure typKengen

        ''' <summary>
        ''' All four flags start False on a new structure, so every permission is off until it is
        ''' assigned.
        ''' </summary>
        Dim Syokai As Boolean
        Dim Add As Boolean
        Dim Edit As Boolean
        Dim Delete As Boolean
    End Structure

    ' 画面明細列「在庫チェック」に使われる内部変数
    Private Structure typZaikoChecked_Lot
        ''' <summary>
        ''' LOT_NO together with LOT_RENBAN mirrors the fldId LOT_NO and LOT_RENBAN columns, holding
        ''' a lot number and its branch number as one value.
        ''' </summary>
        Dim LOT_NO As String
        Dim LOT_RENBAN As Integer
    End Structure

    Private Structure typZaikoChecked
        '  納品書新規入力/変更モード時に、倉庫・品・寸法を修正する時、
        ' 元の倉庫・品・寸法の組合せが「在庫データ」（上記データのうち１つでもある）の時、
        ' 倉庫・品・寸法変更を行うた時、変更前の（すでに存在する）露品が出庫済みでないとき、
        ' 変更前在庫の出庫済数量を減じて、露品在庫を復元する必要があり。
        ' 上記の"過去の在庫データの出庫済数量の減じ行為”は、倉庫・品・寸法が変更されたことが確認できた時、
        ' 一度だけ行われるべきである。
        ' ここで"納品書画面項目（ロット催促（古処理））の説明で記載した、上記の処理とよく似た処理で行っている”が、
        ' 倉庫・品・寸法の更新が複数回繰り返して行われたとき、上記の判断を行うのは本構造体である。
        Dim SOUKO_CD As String
        ''' <summary>
        ''' With no Initialize, a new value has Nothing in its strings and 0 in the four SUNPOU
        ''' dimensions until the row's current values are copied in.
        ''' </summary>
        Dim SOUKO_RM As String
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
    End Structure

    Private Structure typDoujiHtuSir_Bd
        Dim HDATA_NO As Integer
        Dim HTU_NO As String

        ''' <summary>
        '''     未入力数
        ''' </summary>
        ''' <remarks>
        '''     2017/03/22
        ''' </remarks>
        Dim MinyuuCnt As Integer

        ''' <summary>
        ''' Resets all three fields, leaving HTU_NO as an empty string rather than Nothing.
        ''' </summary>
        Sub Initialize()
            HDATA_NO = 0
            HTU_NO = ""
            MinyuuCnt = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Groups order entries under one supplier: the supplier code and name sit here, and HtuLst
    ''' holds that supplier's typDoujiHtuSir_Bd entries.
    ''' </summary>
    Private Structure typDoujiHtuSir_Hd
        Dim SIRSK_CD As String
        Dim SIRSK_RM As String
        Dim KAKOU_FL As genmKakouFl
        ''' <summary>
        ''' typDoujiHtuSir_Bd is a structure, so an item read from HtuLst is a copy. A change such
        ''' as raising MinyuuCnt persists only if it is stored back into the list by index.
        ''' </summary>
        Dim HtuLst As List(Of typDoujiHtuSir_Bd)

        ''' <summary>
        ''' HtuLst is Nothing on a new structure, so Initialize has to run before anything is added.
        ''' It supplies a fresh empty list and sets KAKOU_FL to Sir.
        ''' </summary>
        Sub Initialize()
            SIRSK_CD = ""
            SIRSK_RM = ""
            KAKOU_FL = genmKakouFl.Sir
            ' Copying a typDoujiHtuSir_Hd copies only this list reference, so both copies share
            ' one HtuLst until one of them is re-initialized.
            HtuLst = New List(Of typDoujiHtuSir_Bd)
            HtuLst.Clear()
        End Sub
    End Structure

    ''' <summary>
    '''     同時に仕入を起動する対象となる発注内容（室レベル）一覧を表す構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typDoujiHtuSir


        ''' <summary>
        '''     対象となる発注内容（室・発注№レベル）のトータル件数
        ''' </summary>
        ''' <remarks>
        '''     2017/02/15
        ''' </remarks>
        Dim TotalCnt_HtuLst As Integer

        ''' <summary>
        ''' Sirsk follows the same rule as HtuLst: its elements come out as structure copies, while
        ''' every copy of the outer structure shares the list object itself.
        ''' </summary>
        Dim Sirsk As List(Of typDoujiHtuSir_Hd)

        ''' <summary>
        ''' TotalCnt_HtuLst is kept by hand rather than computed from the nested lists. Initialize
        ''' zeroes it at the same moment Sirsk is replaced, so the count and the lists start out
        ''' consistent.
        ''' </summary>
        Sub Initialize()
            TotalCnt_HtuLst = 0
            Sirsk = New List(Of typDoujiHtuSir_Hd)
            Sirsk.Clear()
        End Sub
    End Structure

    Private Structure typDoujiSir
        Dim SIRSK_CD As String
        Dim SIRSK_RM As String
        Dim SIR_DATA_NO As Integer
    End Structure

    ''' <summary>
    ''' Carries one update task's request and outcome. TaskType says what to do, Result, ErrMsg and
    ''' SaiWrnMsg report back, and FocusRow, FocusCol and FocusCtl hold a grid cell and a control
    ''' for focus.
    ''' </summary>
    Private Structure typBgKousinInfo
        Dim TaskType As bgKousinType
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String

        ''' <summary>
        ''' FocusRow and FocusCol are -1 after Initialize, a value no grid row or column index
        ''' takes, so they read as no cell chosen.
        ''' </summary>
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control

        ''' <summary>
        ''' Assigns every field, including FocusCtl to Nothing, so code reading FocusCtl has to
        ''' allow for Nothing.
        ''' </summary>
        Sub Initialize()
            TaskType = bgKousinType.Empty
            MntYmd = ""
            Result = bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub

    End Structure

    ''' <summary>
    ''' Describes one launch of another program. TaskType picks the kind, TargetPgId, ExeFullPath
    ''' and ExeCmdLine hold what is started, four Idx fields hold positions, and IsEntryOk, IsKickOk
    ''' and ErrMsg report the outcome.
    ''' </summary>
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String

        ''' <summary>
        ''' Initialize sets this and the other three Idx fields to -255, which no list position can
        ''' be, so the value reads as no position chosen.
        ''' </summary>
        Dim DoujiSirIdx As Integer

        Dim DoujiHtuSirIdx As Integer
        Dim DoujiEditSirIdx As Integer
        Dim DoujiDeleteSirIdx As Integer

        '   仕入の追加、編集、削除処理が終わったか（納品書起動が行われないケースでは最初から終わった状態となる）
        Dim DoujiSir_Sumi As Boolean

        ''' <summary>
        ''' Like DoujiSir_Sumi, this starts False on a new structure. Initialize does not assign any
        ''' of the three _Sumi flags, so they keep their values across a call to it.
        ''' </summary>
        Dim DoujiHtuSir_Sumi As Boolean
        Dim DoujiEditSir_Sumi As Boolean


        ''' <summary>
        ''' Both start False and Initialize sets them False again, so success has to be recorded
        ''' explicitly.
        ''' </summary>
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean

        Dim ErrMsg As String

        Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            DoujiSirIdx = -255
            DoujiHtuSirIdx = -255
            DoujiEditSirIdx = -255
            DoujiDeleteSirIdx = -255
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub

    End Structure

#End Region


    ''' <summary>
    '''     印刷された行番号
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typMeiJLineNoInput

        ''' <summary>
        '''     売上データ№
        ''' </summary>
        ''' <remarks></remarks>
        Dim Hd_JDATA_NO As Integer

        ''' <summary>
        '''     受注№
        ''' </summary>
        ''' <remarks></remarks>
        Dim Hd_JYU_NO As String

        ''' <summary>
        '''     伝区＋受注№
        ''' </summary>
        ''' <remarks></remarks>
        Dim Hd_CNTER As Integer

        ''' <summary>
        '''     売上明細№
        ''' </summary>
        ''' <remarks></remarks>
        Dim JMEI_SEQ As Integer

        ''' <summary>
        '''     売上行№
        ''' </summary>
        ''' <remarks></remarks>
        Dim LINE_NO As Integer

        ''' <summary>
        '''     伝区コード
        ''' </summary>
        ''' <remarks></remarks>
        Dim DENKU_CD As String

        ''' <summary>
        '''     出荷チェック
        ''' </summary>
        ''' <remarks></remarks>
        Dim SYUKKA_FL As genmSyukkaFl

        ''' <summary>
        '''     出庫倉庫コード
        ''' </summary>
        ''' <remarks></remarks>
        Dim SOUKO_CD As String

        ''' <summary>
        '''     品コード
        ''' </summary>
        ''' <remarks></remarks>
        Dim HIN_CD As String

        ''' <summary>
        '''     寸法
        ''' </summary>
        ''' <remarks></remarks>
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal

        ''' <summary>
        '''     許容差
        ''' </summary>
        ''' <remarks></remarks>
        Dim KOUSA_1_P As Decimal
        ''' <summary>
        ''' Each of the four dimensions has a _P and an _N tolerance, eight fields in all, named
        ''' like the fldId KOUSA columns.
        ''' </summary>
        Dim KOUSA_1_N As Decimal
        Dim KOUSA_2_P As Decimal
        Dim KOUSA_2_N As Decimal
        Dim KOUSA_3_P As Decimal
        Dim KOUSA_3_N As Decimal
        Dim KOUSA_4_P As Decimal
        Dim KOUSA_4_N As Decimal

        '
        '   以下は画面表示上の情報
        '
        ''' <summary>
        '''     品　　　　　　　　　名
        ''' </summary>
        ''' <remarks></remarks>
        Dim HIN_NM1 As String

        ''' <summary>
        '''     規格
        ''' </summary>
        ''' <remarks></remarks>
        Dim KIKAKU As String

        '   登録画面を上書き表示する時で紛失する時、表示又は画面を返してから、
        '   KIKAKU内容を戻せるよう、表示時にセットすべき領域
        Dim HIN_SYU_CD As String
        Dim KOUSEIHIN_FL As genmKanseihinFl
        Dim SET_OYAKO_FL As genmSetOyakoFl
        Dim KAZEI_CD As String

        ''' <summary>
        '''     税率
        ''' </summary>
        ''' <remarks></remarks>
        Dim ZEIRIT As Integer

        ''' <summary>
        '''     (伝区分によって)カット単価かそのままの単価か
        ''' </summary>
        ''' <remarks></remarks>
        Dim CUT_KBN As genmCutTnkKbn
        ''' <summary>
        ''' Both price-class fields are plain strings rather than enums, and Initialize seeds each
        ''' with "P".
        ''' </summary>
        Dim TANKA_KBN As String
        Dim G_TANKA_KBN As String
        Dim TANI_JUR As Decimal
        Dim INSU As Decimal
        Dim JYU_NAGASA As Decimal
        Dim SUR As Decimal
        Dim SUR_TANI_NM As String
        Dim JUR As Decimal
        Dim TANKA As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        ''' <summary>
        ''' No fldId column has this name, so this value is held only in the structure.
        ''' </summary>
        Dim IKKATUZEI As Decimal
        Dim GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim GEN_ZEIOFF As Decimal
        Dim GEN_ZEI As Decimal
        Dim NOUKI_YMD As String
        Dim BIKOU As String

        ''' <summary>
        '''     仕入先コード
        ''' </summary>
        ''' <remarks></remarks>
        Dim SIRSK_CD As String
        ''' <summary>
        ''' HDATA_NO and HTU_NO carry the same names as the typDoujiHtuSir_Bd fields.
        ''' </summary>
        Dim HDATA_NO As Integer
        Dim HTU_NO As String
        Dim CHECK_MK As Integer
        Dim CHOKUSO_FL As Integer
        Dim DENKU_RM As String
        Dim SOUKO_RM As String
        Dim Sou_JIGYOU_CD As String
        Dim HIN_SYU_RM As String

        Dim HIN_SYU_BNR As genmHinSyuBnr
        Dim SIRSK_RM As String
        Dim KAZEI_RM As String

        '   同一受注・明細・行番号を持つ同時出荷、及び僚品の「出荷済」「未出荷」フラグ：文字列<2013/01/10>
        '   （*同一受注、明細、行で複数の出庫ロットを持つケースはない前提）
        Dim SyukkaCnt As Integer
        ''' <summary>
        ''' These five share their names, minus the _Other suffix, with the fldId columns 57 to 61.
        ''' </summary>
        Dim SyukkaInsu As Decimal
        Dim SyukkaJur As Decimal
        Dim SyukkaNagasa As Decimal
        Dim SyukkaKin As Decimal

        '
        '   以下はメモ入力で使う。<2019/11/29>
        '

        '   事業・処理区分、非表示（民生品のみ表示）
        Dim Hin_JIGYOU_CD As String

        Dim Hin_JUR_HSU_FL As genmJurHsuFl
        Dim Kou_HIJYU As Decimal
        Dim Hyo_METUKE As Decimal
        Dim Hin_LOT_FL As genmLotFl
        ''' <summary>
        ''' Hin_KAZEI_URICD, Hin_KAZEI_SIRCD, the four TNK fields and Hin_LEAD_TIME have no fldId
        ''' column, unlike most other Hin_ fields here.
        ''' </summary>
        Dim Hin_KAZEI_URICD As String
        Dim Hin_KAZEI_SIRCD As String
        Dim Hin_SUR_HGEN_TNK_NUKI As Decimal
        Dim Hin_JUR_HGEN_TNK_NUKI As Decimal
        Dim Hin_SUR_ZAI_TNK As Decimal
        Dim Hin_JUR_ZAI_TNK As Decimal
        Dim Hin_LEAD_TIME As Integer
        Dim Hin_ZAIKO_YOUHI As genmZaikoYouhi
        Dim Hin_GENKA_HOU As genmGenkaHou
        Dim Hin_SUR_KANRI_KBN As genmSurKanriKbn
        Dim Hin_KNG_HSU_FL As genmKngHsuFl

        '   予定数量要否、非表示<2019/12/04 追加>
        Dim Hin_YOTEI_SUR_YOUHI As genmYoteiSurYouhi
        '   予定数量（初期値0）、非表示<2019/12/04 追加>
        Dim Hin_YOTEI_SUR As Decimal
        Dim Hin_KOUSYU_CD As String
        Dim Hin_KEIJOU_CD As String
        Dim Kei_JUR_KEI_FL As genmJurKeiFl

        ''' <summary>
        '''     初期化（明細行追加）
        ''' </summary>
        ''' <remarks></remarks>
        Sub Initialize()

            ' Initialize assigns every field declared in the structure, so reusing one value for a
            ' new row carries nothing over from the previous row.
            Hd_JDATA_NO = 0
            Hd_JYU_NO = ""
            ' Hd_CNTER starts at -1, while every other numeric field here starts at 0, so a test
            ' for an unset counter has to look for -1.
            Hd_CNTER = -1

            JMEI_SEQ = 0
            LINE_NO = 0

            DENKU_CD = ""
            ' A new row starts in the Mi shipping state.
            SYUKKA_FL = genmSyukkaFl.Mi

            SOUKO_CD = ""
            HIN_CD = ""

            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            KOUSA_1_P = 0
            KOUSA_1_N = 0
            KOUSA_2_P = 0
            KOUSA_2_N = 0
            KOUSA_3_P = 0
            KOUSA_3_N = 0
            KOUSA_4_P = 0
            KOUSA_4_N = 0
            '
            '   以下は画面表示上の情報
            '
            HIN_NM1 = ""
            '   登録画面を上書き表示する時で紛失する時、表示又は画面を返してから、
            '   KIKAKU内容を戻せるよう、表示時にセットすべき領域
            KIKAKU = ""

            HIN_SYU_CD = ""
            KOUSEIHIN_FL = genmKanseihinFl.Normal
            SET_OYAKO_FL = genmSetOyakoFl.Nasi

            '   明細行に消費税が入っているのは、一括消費税入力に関わらず（消費税項目を表示している時も隠している時も）
            KAZEI_CD = ""
            ZEIRIT = 0
            '   消費税が増えると、明細行に消費税項目が出現するが、伝区分も変えられた時、伝区分の既定値をセットできないので、
            '   初期値を既定値にしておく。
            CUT_KBN = genmCutTnkKbn.None
            TANKA_KBN = "P"
            G_TANKA_KBN = "P"

            TANI_JUR = 0
            INSU = 0
            JYU_NAGASA = 0
            SUR = 0
            SUR_TANI_NM = ""
            JUR = 0
            TANKA = 0

            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0

            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0

            NOUKI_YMD = ""
            BIKOU = ""

            SIRSK_CD = ""
            HDATA_NO = 0
            HTU_NO = ""
            CHECK_MK = 0
            CHOKUSO_FL = 0
            DENKU_RM = ""
            SOUKO_RM = ""
            Sou_JIGYOU_CD = ""

            HIN_SYU_RM = ""

            HIN_SYU_BNR = genmHinSyuBnr.Hanbai
            SIRSK_RM = ""
            KAZEI_RM = ""

            SyukkaCnt = 0
            SyukkaInsu = 0
            SyukkaJur = 0
            SyukkaNagasa = 0
            SyukkaKin = 0

            '
            '   以下はメモ入力で使う。<2019/11/29>
            '
            Hin_JIGYOU_CD = ""
            ' Enum fields are set to named members instead of being left at 0, so their starting
            ' values depend on the genm enum definitions.
            Hin_JUR_HSU_FL = genmJurHsuFl.MarumeJis
            Kou_HIJYU = 0
            Hyo_METUKE = 0
            Hin_LOT_FL = genmLotFl.Normal
            Hin_KAZEI_URICD = ""
            Hin_KAZEI_SIRCD = ""
            Hin_SUR_HGEN_TNK_NUKI = 0
            Hin_JUR_HGEN_TNK_NUKI = 0
            Hin_SUR_ZAI_TNK = 0
            Hin_JUR_ZAI_TNK = 0
            Hin_LEAD_TIME = 0
            Hin_ZAIKO_YOUHI = genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = genmGenkaHou.StandardCost
            Hin_SUR_KANRI_KBN = genmSurKanriKbn.KanriSur
            Hin_KNG_HSU_FL = genmKngHsuFl.Down
            Hin_YOTEI_SUR_YOUHI = genmYoteiSurYouhi.NotNeed
            Hin_YOTEI_SUR = 0
            Hin_KOUSYU_CD = ""
            Hin_KEIJOU_CD = ""
            ' Kei_JUR_KEI_FL, the last declared field, is also the last one reset here.
            Kei_JUR_KEI_FL = genmJurKeiFl.NotNeed
        End Sub
    End Structure

End Class
