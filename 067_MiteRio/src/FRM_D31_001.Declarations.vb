' Declares the shared types for this form: its operating modes, the kinds and results of its
' background update and program-launch tasks, the column index map for its grid, a per-row data
' buffer, and small records for permissions, numbering and stock lookup keys. A background task
' takes a task type in an info structure and returns its result, messages and a focus target in
' that same structure. The fldId indices run from the visible grid columns into hidden data slots,
' so the same index addresses one item in the display and in the stored row data. The structures'
' Initialize methods set the documented starting values before use.
Option Explicit On

Imports System.Data.SqlClient

Imports GrapeCity.Win.Editors

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "構造体＆列挙体定義"
    '-----------------------------------------------------------------------
    '   フォームモードの定義
    '-----------------------------------------------------------------------
    Friend Enum MyMode As Integer
        ''' <summary>
        ''' Zero is the default of any MyMode variable, so a mode that was never assigned reads as
        ''' InitErr.
        ''' </summary>
        InitErr = 0                 ' 初期処理エラー
        Add_1 = 1                   ' 受付単位新規登録(各値は初期値状態の入力)
        Edit_1 = 2                  ' 受付単位修正    (各値はDBより読込み)
        Delete_1 = 3                ' 受付単位削除要求(各値はDBより読込み)
        ''' <summary>
        ''' The three order-level modes start from the data of the matching reception-level mode.
        ''' Add_2 builds on Add_1, Edit_2 on Edit_1 and Delete_2 on Delete_1.
        ''' </summary>
        Add_2 = 4                   ' 発注単位新規登録(Add_1のデータを基に初期化)
        Edit_2 = 5                  ' 発注単位修正    (Edit_1のデータを基に初期化)
        Delete_2 = 6                ' 発注単位削除    (DELETE_1のデータを基に初期化)

        ''' <summary>
        ''' No value is given from here on, so numbering continues after Delete_2 = 6:
        ''' QuickEditWithAutoUnload is 7, QuickDeleteWithAutoUnload 8, DoujiSir 9 and DoujiHtuSir
        ''' 10.
        ''' </summary>
        QuickEditWithAutoUnload     ' 受付単位修正    (各値はDBより読込み)(自動解放)
        QuickDeleteWithAutoUnload   ' 受付単位削除    (各値はDBより読込み)(自動解放)
        DoujiSir                    ' 同時仕入入力    (各値はDBより読込み)
        DoujiHtuSir                 ' 同時発注仕入入力(各値はDBより読込み)
    End Enum

    '-----------------------------------------------------------------------
    '   バックグラウンドタスクの種類
    '       作業内容が比較的大きい場合や、終了を待たずに次の処理が動
    '       作できる事が望ましい場合はバックグラウンドタスクを実行する。
    '-----------------------------------------------------------------------
    Private Enum bgKousinType As Integer
        ''' <summary>
        ''' Empty is the zero value and the value Initialize sets, so a task type stays Empty until
        ''' a caller chooses one.
        ''' </summary>
        Empty = 0       ' 未定義

        ''' <summary>
        ''' The implicit numbering gives DataInsert 1, DataInsert_DoujiSir 2, DataInsert_DoujiHtuSir
        ''' 3, DataUpdate 4, DataUpdate_IkkatuZei 5, DataDelete 6 and DataDelete_IkkatuZei 7.
        ''' </summary>
        DataInsert      ' 新規データの登録
        DataInsert_DoujiSir         ' 新規データの登録(同時実行・同時仕入)
                                    '   ※ここでの流れは下記となる。
                                    '       DataInsert              (フォーム毎)
                                    '       →DataUpdate            (コネクション内)
                                    '         →DataUpdate_IkkatuZei    (トランザクション内)
                                    '         →DataUpdate              (トランザクション内)
                                    '       →DataUpdate            (コネクション外)
                                    '       →DataDelete            (コネクション内)
                                    '         →DataDelete_IkkatuZei    (トランザクション内)
                                    '         →DataDelete              (トランザクション内)
        DataInsert_DoujiHtuSir      ' 新規データの登録(同時実行・同時発注仕入)
                                    '   DataInsert_DoujiSirとの違いは、MAKE_HMEI
                                    '   も１レコードを超えた場合、重複エラーとして行う点
                                    '   ※但し重複エラーの際もMAKE_HMEIは更新する点は同様
                                    '   ※呼出元はFRM_D25_001限定 
        DataUpdate                  ' データの更新
        ''' <summary>
        ''' The IkkatuZei variants cover changes to a lump-sum tax amount that must update several
        ''' records together, not only the edited row.
        ''' </summary>
        DataUpdate_IkkatuZei        ' 一括税額が変り、複数レコードの更新が必要な場合
        DataDelete                  ' データの削除
        DataDelete_IkkatuZei        ' 一括税額が変り、複数レコードの更新が必要な場合
    End Enum

    '-----------------------------------------------------------------------
    '   バックグラウンドタスクの結果
    '-----------------------------------------------------------------------
    Private Enum bgKousinResult As Integer
        ''' <summary>
        ''' Ok is the zero value, but Initialize sets Err. A structure that has only been zeroed
        ''' therefore reads as success, while an initialized one reads as failure until the task
        ''' sets a result.
        ''' </summary>
        Ok = 0          ' 更新正常終了

        ''' <summary>
        ''' Implicit values: Warikomi is 1 and Err is 2. Both Ok and Warikomi count as a completed
        ''' update.
        ''' </summary>
        Warikomi        ' 更新正常終了(但し割込み表示有り)

        Err             ' 更新エラー
    End Enum

    '-----------------------------------------------------------------------
    '   更新バックグラウンドタスク終了イベントデリゲート
    '-----------------------------------------------------------------------
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)

    '-----------------------------------------------------------------------
    '   更新バックグラウンドタスク情報構造体
    '-----------------------------------------------------------------------
    Private Structure typBgKousinInfo
        ''' <summary>
        ''' The caller fills TaskType and MntYmd before the task runs. The task fills Result, the
        ''' messages and the focus fields for the completion handler.
        ''' </summary>
        Dim TaskType As bgKousinType        ' バッググラウンドタスクの種類
        Dim MntYmd As String                ' 仕入年月日（ＣＳＶ出力時のデータ選択用）
        Dim Result As bgKousinResult        ' 更新結果
        Dim ErrMsg As String                ' エラーメッセージ(エラーの場合の内容)
        Dim SaiWrnMsg As String             ' 最終警告メッセージ(警告の場合の内容)
        ''' <summary>
        ''' Initialize sets both indices to -1, which lies outside any 0-based row or column index.
        ''' A value of 0 or more therefore shows that the task chose a cell for the focus.
        ''' </summary>
        Dim FocusRow As Integer             ' (エラーの場合)フォーカスをセットする行番号
        Dim FocusCol As Integer             ' (エラーの場合)フォーカスをセットする列番号
        Dim FocusCtl As Control             ' (エラーの場合)フォーカスをセットするコントロール

        ''' <summary>
        ''' A new structure leaves its String fields as Nothing. This method sets them to "", sets
        ''' Result to Err and sets the focus targets to none, so each use starts from the same
        ''' state.
        ''' </summary>
        Public Sub Initialize()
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

    '-----------------------------------------------------------------------
    '   印刷・導入システムKICK用バックグラウンドタスク終了イベントデリゲート
    '-----------------------------------------------------------------------
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)

    '-----------------------------------------------------------------------
    '   バックグラウンドタスクの種類(任向け)
    '-----------------------------------------------------------------------
    Private Enum bgKickType As Integer
        ''' <summary>
        ''' Empty is 0 and the value Initialize sets. KickNyukaLabel follows implicitly as 1.
        ''' </summary>
        Empty = 0           ' 未定義

        KickNyukaLabel      ' 入庫ラベル印刷メニュー
                            '   ※台紙選択、印刷出力を複数PDに分割したためKick先のPDはFKSHANY入力となる
                            '   ※よって起動メニューを切り替える

    End Enum

    '-----------------------------------------------------------------------
    '   バックグラウンドタスクの実行結果(任向け)
    '-----------------------------------------------------------------------
    Private Enum bgKickResult As Integer
        Ok = 0          ' 正常終了
        Err = 1         ' 異常終了
    End Enum

    '-----------------------------------------------------------------------
    '   印刷・導入システムKICK用バックグラウンドタスク情報構造体
    '-----------------------------------------------------------------------
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType      ' バッググラウンドタスクの種類
        Dim TargetPgId As String         ' 起動PG
        Dim ExeFullPath As String       ' ファイルフルパス
        Dim ExeCmdLine As String        ' コマンドパラメータ
        ''' <summary>
        ''' The two flags record separate stages: whether the launch entry was valid, then whether
        ''' the launch itself succeeded. Both start False, so a stage that never runs leaves its
        ''' flag showing failure.
        ''' </summary>
        Dim IsEntryOk As Boolean        ' KICKPROのエントリは正常か？ ※PROにPssMainが含まれるか？
        Dim IsKickOk As Boolean         ' PROのKICK(起動)は正常か？   ※PROの起動に成功したか？
        Dim ErrMsg As String            ' エラーメッセージ(エラーの場合の内容)

        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

    '-----------------------------------------------------------------------
    '   フィールドのIndexを定数定義
    ' ※各Fieldの配列番号を 0 ～ で定義する。
    ' ※Count_Dspは表示項目の数、Count_Allは全項目の数を示す。
    '------------------------------------------------------------------------
    Private Enum fldId As Integer
        ''' <summary>
        ''' Index 0 is reserved for the delete checkbox even though it holds no data, so every real
        ''' item begins at 1.
        ''' </summary>
        DelChk = 0      ' 削除チェックボックス ※実体は無い
        HTU_NO = 1
        HLINE_NO = 2
        DENKU_RM = 3
        HIN_CD = 4
        HIN_NM1 = 5
        KIKAKU = 6
        SUNPOU_1 = 7
        KOUSA_1_P = 8
        KOUSA_1_N = 9
        SUNPOU_2 = 10
        KOUSA_2_P = 11
        KOUSA_2_N = 12
        SUNPOU_3 = 13
        KOUSA_3_P = 14
        KOUSA_3_N = 15
        SUNPOU_4 = 16
        KOUSA_4_P = 17
        KOUSA_4_N = 18
        TANI_JUR = 19
        INSU = 20
        JUR = 21
        SOUKO_CD = 22
        SOUKO_RM = 23
        LOT_NO = 24
        LOT_RENBAN = 25
        G_TANKA_KBN = 26
        SUR_TANI_NM = 27
        CHOKUSO_FL = 28
        SIR_NAGASA = 29
        SUR = 30
        TANKA = 31
        KIN = 32
        BIKOU = 33
        MILL_NO = 34
        JYU_NO = 35
        JLINE_NO = 36
        CHECK_MK = 37
        HIN_SYU_RM = 38
        KAZEI_RM = 39
        ''' <summary>
        ''' Count_Dsp is 40, one more than the last visible index, 39. A loop from 0 to Count_Dsp -
        ''' 1 visits exactly the displayed items.
        ''' </summary>
        Count_Dsp = 40                  ' 表示項目の数

        ''' <summary>
        ''' The hidden slots start at Count_Dsp, so MEI_SEQ is 40. Each following member is its
        ''' predecessor plus 1, and inserting a member shifts every index below it.
        ''' </summary>
        MEI_SEQ = Count_Dsp             '***************************************************
        HDATA_NO = MEI_SEQ + 1          ' 以下、DBへのデータを格納するための項目。
        HCNTER = HDATA_NO + 1           'メモ:この辺の項目追加こそOO設計の真骨頂のはず.
        HMEI_SEQ = HCNTER + 1           '    Rowを移動されると困るので、新規追加は定義の最後にしている.
        UDATA_NO = HMEI_SEQ + 1         '***
        UMEI_SEQ = UDATA_NO + 1
        ''' <summary>
        ''' By the chain, JDATA_NO is 46 and JMEI_SEQ is 47. These hold the reception slip number
        ''' and its sequence for the row.
        ''' </summary>
        JDATA_NO = UMEI_SEQ + 1         ' 受付伝票番号
        JMEI_SEQ = JDATA_NO + 1         ' 受付伝票ＳＥＱ
        DENKU_CD = JMEI_SEQ + 1         ' 伝票区分
        KAZEI_CD = DENKU_CD + 1         ' 課税区分
        ''' <summary>
        ''' ZEIRIT is 50, ZEIOFF 51 and ZEI 52. These keep the per-row tax rate, the amount before
        ''' tax and the tax.
        ''' </summary>
        ZEIRIT = KAZEI_CD + 1           ' 税率
        ZEIOFF = ZEIRIT + 1             ' 税抜金額
        ZEI = ZEIOFF + 1                ' 消費税額
        HIN_SYU_CD = ZEI + 1            ' 品種コード
        HIN_SYU_BNR = HIN_SYU_CD + 1    ' 品種分類
        ''' <summary>
        ''' These five slots, at 55 through 59, hold quantity, pieces, weight, length and amount
        ''' under names that end in _Other.
        ''' </summary>
        NyuukaCnt_Other = HIN_SYU_BNR + 1     ' 入庫数量
        NyuukaInsu_Other = NyuukaCnt_Other + 1      ' 入庫員数
        NyuukaJur_Other = NyuukaInsu_Other + 1      ' 入庫重量
        NyuukaNagasa_Other = NyuukaJur_Other + 1    ' 入庫長さ
        NyuukaKin_Other = NyuukaNagasa_Other + 1    ' 入庫金額

        ''' <summary>
        ''' Order-detail slots follow at 60 through 64, from the delivery date HMeiNoukiYmd through
        ''' the order amount HtuKin.
        ''' </summary>
        HMeiNoukiYmd = NyuukaKin_Other + 1       ' 発注明細納期
        HtuInsu = HMeiNoukiYmd + 1       ' 発注員数
        HtuJur = HtuInsu + 1       ' 発注重量
        HtuNagasa = HtuJur + 1       ' 発注長さ
        HtuKin = HtuNagasa + 1       ' 発注金額

        ''' <summary>
        ''' The Hin_ slots from 65 onward keep item master attributes per row. Several of them match
        ''' master fields that the row buffer's Initialize also resets.
        ''' </summary>
        Hin_JIGYOU_CD = HtuKin + 1       ' 事業所コード
        Hin_SYOKEIHI_FL = Hin_JIGYOU_CD + 1   ' 少計表示区分
        Hin_ZAIKO_YOUHI = Hin_SYOKEIHI_FL + 1   ' 在庫用区分
        Hin_SUR_KANRI_KBN = Hin_ZAIKO_YOUHI + 1   ' 数量管理区分
        Hin_LOT_FL = Hin_SUR_KANRI_KBN + 1   ' ロット管理フラグ
        ''' <summary>
        ''' The five lot count slots take indices 70 through 74.
        ''' </summary>
        LotUriCnt = Hin_LOT_FL + 1   ' ロット売切り項目数
        LotNskCnt = LotUriCnt + 1   ' ロット入中止項目数
        LotCutCnt = LotNskCnt + 1   ' ロットカット項目数
        LotPrdCnt = LotCutCnt + 1   ' ロット発注残項目数
        LotMacCnt = LotPrdCnt + 1   ' ロット全項目数
        Hin_JUR_HSU_FL = LotMacCnt + 1   ' 重量端数区分 0:円四捨五入 1:円切捨て 2:小数切捨て 3：小数切上げ 4：小数以下四捨五入
        Kou_HIJYU = Hin_JUR_HSU_FL + 1   ' 比重
        Hyo_METUKE = Kou_HIJYU + 1   ' 表示目付
        Kei_JUR_KEI_FL = Hyo_METUKE + 1   ' 重量計算区分
        NYUUKA_FL = Kei_JUR_KEI_FL + 1   ' 入庫済フラグ

        ''' <summary>
        ''' Count_All works out to 80: 40 visible indices plus 40 hidden slots from MEI_SEQ (40) to
        ''' NYUUKA_FL (79). Storage sized by Count_All covers every index.
        ''' </summary>
        Count_All = NYUUKA_FL + 1       ' 全項目数
    End Enum

    '------------------------------------------------------------------
    '   入力行情報のためのデータバッファ(受付明細行の検索をするため)
    '　  維持するデータは、GetMeiHLine()する際に必要な値。
    '   ※ＲＯＷの移動などで、Focusが変わるたびにデータを取り出すのは
    '     かなり苦しいので、一覧からマシンにメモリーかき、管理するよう
    '     にする。
    '   ※しかし考えてみれば重要なもの以外はデータベースの値を信用でき
    '     る様に思う。　{
    '                     Output   {Tanka ..... }
    '                     Add/Mod. …
    '                     Output   {Tanka ..... }
    '                    }
    '   そうしてしまうと保守性/作業性が著しく悪化するので、それはしない。
    ' 【登録日】    2005.07.26
    '------------------------------------------------------------------
    Partial Private Structure typMeiHLineNoInput
        '-------------------------------------------------------------------------------
        ' HEADER 発注内容
        '-------------------------------------------------------------------------------

        '-------------------------------------------------------------------------------
        ' DETAIL 発注明細内容
        '-------------------------------------------------------------------------------
        '-------------------------------------------------
        ' 参照項目
        '-------------------------------------------------
        '-------------------------------------------------
        ' 入力項目
        '-------------------------------------------------

        '--------------------
        '-------------------------------------------------
        ' Supporting Member Item
        '-------------------------------------------------
        '-------------------------------------------------
        ' Summation Member Item
        '-------------------------------------------------
        '-------------------------------------------------
        ' MASTER INFORMATION (品名マスターより引用)
        '-------------------------------------------------
        '-------------------------------------------------

        Public Sub Initialize()

            '-------------------------------------------------
            ' HEADER 発注内容
            '-------------------------------------------------
            Hd_HDATA_NO = 0             ' 伝票番号
            Hd_HTU_NO = ""              ' 発注NO
            ' The generation starts at -1, while the header slip number starts at 0. Code that
            ' tests for an unset generation must compare with -1.
            Hd_CNTER = -1               ' 世代
            '-------------------------------------------------
            HMEI_SEQ = 0                ' 発注明細ＳＥＱ
            LINE_NO = 0                 ' 行番号
            DENKU_CD = ""               ' 伝票区分     

            JDATA_NO = 0                ' 伝票番号
            JYU_NO = ""                 ' 受付NO
            JMEI_SEQ = 0                ' 明細SEQ
            JLINE_NO = 0                ' LINE_NO
            ' The received flag starts at the enum member Mi, not a raw number.
            NYUUKA_FL = genmNyuukaFl.Mi ' 入荷済FLG
            '-------------------------------------------------
            ' 入力項目
            '-------------------------------------------------
            SOUKO_CD = ""           ' 倉庫コード
            HIN_CD = ""             ' 品名
            SUNPOU_1 = 0            ' 寸法1
            SUNPOU_2 = 0            ' 寸法2
            SUNPOU_3 = 0            ' 寸法3
            SUNPOU_4 = 0            ' 寸法4
            KOUSA_1_P = 0           ' 公差1＋
            KOUSA_1_N = 0           ' 公差1－
            KOUSA_2_P = 0           ' 公差2＋
            KOUSA_2_N = 0           ' 公差2－
            KOUSA_3_P = 0           ' 公差3＋
            KOUSA_3_N = 0           ' 公差3－
            KOUSA_4_P = 0           ' 公差4＋
            KOUSA_4_N = 0           ' 公差4－
            HIN_NM1 = ""            ' 単品名
            KIKAKU = ""             ' 単品規格
            HIN_SYU_CD = ""         ' 単品品種
            ' The item flags start at named enum members, Normal and Nasi, rather than at bare
            ' zeros.
            KOUSEIHIN_FL = genmKanseihinFl.Normal  '完成品ﾌﾗｸﾞ
            SET_OYAKO_FL = genmSetOyakoFl.Nasi     ' ｾｯﾄ親子FLG

            KAZEI_CD = ""           ' 課税区分
            ZEIRIT = 0              ' 税率
            ' G_TANKA_KBN is the only string in this buffer with a non-empty starting value. It
            ' starts as "P" instead of "".
            G_TANKA_KBN = "P"       ' 外貨単価区分

            TANI_JUR = 0            ' 単位重量
            INSU = 0                ' 員数
            HTU_NAGASA = 0          ' 発注長さ
            SUR = 0                 ' 数量
            SUR_TANI_NM = ""        ' 単位
            JUR = 0                 ' 重量
            TANKA = 0               ' 単価
            KIN = 0                 ' 金額
            ZEIOFF = 0              ' 税抜金額
            ZEI = 0                 ' 消費税
            ' The lump-sum tax holding value is cleared with the row amounts, so a reused buffer
            ' carries no tax from an earlier row.
            IKKATUZEI = 0           ' 仮勘定（一括税額）
            NOUKI_YMD = ""          ' 納期
            BIKOU = ""              ' 備考
            CHECK_MK = 0            ' ﾁｪｯｸ
            CHOKUSO_FL = 0          ' 直送FLG
            '-------------------------------------------------
            ' Supporting Member Item
            '-------------------------------------------------
            DENKU_RM = ""           ' 伝票区分 (サポートフィールド)
            SOUKO_RM = ""           ' 倉庫     (サポートフィールド)
            Sou_JIGYOU_CD = ""      ' 事業所ｺｰﾄﾞ
            HIN_SYU_RM = ""         ' 品種     (サポートフィールド)
            ' Casting 0 gives the zero value of genmHinSyuBnr, whether or not that enum names a
            ' member for 0.
            HIN_SYU_BNR = CType(0, genmHinSyuBnr)   ' 品種分類
            KAZEI_RM = ""           ' 課税区分 (サポートフィールド)
            '-------------------------------------------------
            ' Summation Member Item
            '-------------------------------------------------
            NyuukaCnt = 0         ' HIN_CD,JYU_CD一致の入力数量
            NyuukaInsu = 0              ' HIN_CD,JYU_CD一致の入力員数
            NyuukaJur = 0               ' HIN_CD,JYU_CD一致の入力重量
            NyuukaNagasa = 0            ' HIN_CD,JYU_CD一致の入力長さ
            NyuukaKin = 0               ' HIN_CD,JYU_CD一致の入力金額
            '-------------------------------------------------
            ' MASTER INFORMATION (from HIN_MEI)
            '-------------------------------------------------
            Hin_JIGYOU_CD = ""
            Hin_SYOKEIHI_FL = 0
            ' The master attributes reset to named defaults. Weight rounding is MarumeJis, lot
            ' handling Normal, stock use NotNeed, quantity control KanriSur and weight calculation
            ' NotNeed.
            Hin_JUR_HSU_FL = genmJurHsuFl.MarumeJis
            Hin_LOT_FL = genmLotFl.Normal
            Hin_KAZEI_SIRCD = ""
            Hin_ZAIKO_YOUHI = genmZaikoYouhi.NotNeed
            Hin_SUR_KANRI_KBN = genmSurKanriKbn.KanriSur
            Kei_JUR_KEI_FL = genmJurKeiFl.NotNeed
            Kou_HIJYU = 0
            Hyo_METUKE = 0
            '-------------------------------------------------
        End Sub
    End Structure
    '------------------------------------------------------------------
    '   権限に関する構造体
    ' 【登録日】    2005.07.26
    '------------------------------------------------------------------
    Private Structure typKengen
        ''' <summary>
        ''' A new Boolean is False, so any permission left unset is denied.
        ''' </summary>
        Dim Syokai As Boolean       ' 初回権有
        Dim Add As Boolean          ' 追加権有
        Dim Edit As Boolean         ' 変更権有
        Dim Delete As Boolean       ' 削除権有
    End Structure

    '------------------------------------------------------------------
    '   採番用の構造体
    ' 【登録日】    2005.07.26
    '------------------------------------------------------------------
    Private Structure typSaiban
        Dim DATA_NO As Integer                      ' データNO.
        ''' <summary>
        ''' SAIBANHOU and DEN_NO are set only for counter-based numbering. MIN_NO and MAX_NO serve
        ''' as reference data.
        ''' </summary>
        Dim SAIBANHOU As FKDef.genmSaibanHou        ' 採番方法 …計数器採番の場合ｾｯﾄ
        Dim DEN_NO As Integer                       ' 伝票NO.  …計数器採番の場合ｾｯﾄ
        Dim MIN_NO As Integer                       ' 採番最小値 …参考ﾃﾞｰﾀ
        Dim MAX_NO As Integer                       ' 採番最大値 …参考ﾃﾞｰﾀ
    End Structure

    '----------------------------------------------------------------------
    ' 構造体定義
    ' 【機能】  MK_ZAIKO処理の在庫用検索キーの構造体
    ' 【履歴】  2004.03.01  Created
    '           2005.12.20  Changed
    '----------------------------------------------------------------------
    Private Structure typZaikoChecked
        ''' <summary>
        ''' These fields form a lookup key for stock by warehouse, item and dimensions. SOUKO_RM is
        ''' kept alongside the warehouse code.
        ''' </summary>
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim HIN_CD As String

        ''' <summary>
        ''' Because the four dimensions are part of the key, the same warehouse and item with
        ''' different dimensions count as separate entries.
        ''' </summary>
        Dim SUNPOU_1 As Decimal             '<--12/20 inserted
        Dim SUNPOU_2 As Decimal             '<--12/20 inserted
        Dim SUNPOU_3 As Decimal             '<--12/20 inserted
        Dim SUNPOU_4 As Decimal             '<--12/20 inserted
    End Structure
#End Region

End Class
