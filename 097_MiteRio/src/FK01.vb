' Collects the program-wide constants and shared state used across the FK code: folder and file
' names, slip category codes and the three-character transaction state codes built on them, unit
' codes, and Public fields for settings, display formats, directory paths, session data, colors
' and per-screen feature flags. Because the container is a Module, every member is shared by the
' whole process with no instance, so a value written by one screen is seen by every other. Apart
' from the few fields that have initializers, nothing here assigns these fields, so each holds its
' type's default (Nothing, 0, False or Color.Empty) until other code sets it. The Win32
' declarations near the end let callers read and restore a window's placement and bring a window
' to the front.
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Module FK01

#Region "メイン共通処理"
    'メイン共通処理(Com01)へのポインタを宣言
    Private Const C_MODULE_NAME As String = "MDL_FK01"
    ''' <summary>
    ''' Starts as Nothing, so a Com01 instance has to be assigned before any code dereferences it,
    ''' or the access raises a NullReferenceException. Because the field is Public and shared,
    ''' replacing it changes what every caller sees at once.
    ''' </summary>
    Public gcnnMain As Com01
#End Region

#Region "FKのみ使用イヅ"
    '発行OPT[短期前払前受契約対象外分への分割]
    Public Const GC_KMK_BUNKATSU_FOR_URI As Boolean = False

#End Region

#Region "グローバルな定数"
    ''' <summary>端末数維持画面で使用するパスワード</summary>
    Public Const GC_TANMATU_MNT_PWD As String = "METSA"
    ''' <summary>環境設定変更コマンドボタンへのパスワード</summary>
    Public Const GC_TANMATU_CLR_PWD As String = "@MAGIC@"
    ''' <summary>機能制限クリア用</summary>
    Public Const GC_ADMIN_KOTEI_PWD As String = "Azure14"
    ''' <summary>システム同時使用端末数ライセンス数が指定パラメータを超えている時に使用するダミー端末ID</summary>
    Public Const GC_NO_LICENCE_TANMATU_ID As String = "AS01"

    ''' <summary>
    ''' A bare relative folder name with no path separator, as are the other folder-name constants
    ''' below, so each has to be joined to a root path before use.
    ''' </summary>
    Public Const GC_AVI_FOLDERNM As String = "Avi"
    Public Const GC_VBEXE_FOLDERNM As String = "Bin"
    Public Const GC_ERRLOG_FOLDERNM As String = "ErrLog"
    Public Const GC_IMAGE_FOLDERNM As String = "Img"
    Public Const GC_REGIST_FOLDERNM As String = "Reg"
    Public Const GC_TEMP_FOLDERNM As String = "Temp"
    Public Const GC_XLS_FOLDERNM As String = "Xls"
    Public Const GC_REP_FOLDERNM As String = "RepDesign"
    Public Const GC_SKIN_FOLDERNM As String = "ComSkin"
    Public Const GC_MANUAL_FOLDERNM As String = "Manual"

    ''' <summary>
    ''' These hold file names only, with no directory part, so a folder must be combined with them
    ''' before a file is opened.
    ''' </summary>
    Public Const GC_MAIN_UDL_FILENM As String = "MainDB.udl"
    Public Const GC_MAIN_INI_FILENM As String = "FkHanbai.ini"
    ''' <summary>
    ''' Used as name prefixes rather than complete file names, so a full log file name needs further
    ''' text appended.
    ''' </summary>
    Public Const GC_PREFIX_ERR_LOG As String = "Com01Err"
    Public Const GC_PREFIX_JIKKO_LOG As String = "Jikko"
    Public Const GC_PG_INI_FILENM As String = "FkHb_PgInfo.ini"
    ''' <summary>
    ''' Unlike the other file names in this group, this value carries no extension, so whoever uses
    ''' it has to supply one.
    ''' </summary>
    Public Const GC_XLS_TEMPLATE_FIX As String = "FkHb_ListFmt"

    ''' <summary>
    ''' Three distinct skin file names that share the .skn extension; like the other file constants,
    ''' they need the skin folder joined in front.
    ''' </summary>
    Public Const GC_SKIN_FILENM_COMMON As String = "FKCommonSkin.skn"
    Public Const GC_SKIN_FILENM_HYO As String = "FKHyoSkin.skn"
    Public Const GC_SKIN_FILENM_LINE As String = "FKLineSkin.skn"

    ''' <summary>共通スキンファイルの格納場所</summary>
    Public Const GC_FTP_DIR As String = "ftp://ftp.vendor.example/home/ftp_dl/"
    ''' <summary>共通スキンファイルの格納場所ログインID（Reg\ExtraConfig.ini の [FTP] LoginUser を FK01_Initialize で取得）</summary>
    Public gstrFtpLoginUser As String = ""
    ''' <summary>共通スキンファイルの格納場所ログインPWD（Reg\ExtraConfig.ini の [FTP] LoginPass を FK01_Initialize で取得）</summary>
    Public gstrFtpLoginPass As String = ""
#End Region

#Region "伝票区分"
    'GC_HEN_DEN_BNR_CDよりでかい数にする
    Public Const GC_HTU_DEN_BNR_CD As String = "0"
    ''' <summary>
    ''' Slip category codes are one-character strings, not numbers, and letters ("B", "C") appear
    ''' among them. In ordinal order the digits sort before the letters, so sorting by this code
    ''' puts the letter categories last. Each category's character also opens its transaction state
    ''' codes below; for example, "1" here leads "110" through "190".
    ''' </summary>
    Public Const GC_SIR_DEN_BNR_CD As String = "1"
    Public Const GC_SHA_DEN_BNR_CD As String = "3"
    Public Const GC_MIT_DEN_BNR_CD As String = "C"
    Public Const GC_JYU_DEN_BNR_CD As String = "4"
    Public Const GC_URI_DEN_BNR_CD As String = "5"
    Public Const GC_NYK_DEN_BNR_CD As String = "6"
    Public Const GC_NSK_DEN_BNR_CD As String = "7"
    'データが入らない伝票区分は０とする
    Public Const GC_HEN_DEN_BNR_CD As String = "8"
    ''' <summary>
    ''' "9" also leads the tax handling codes 961 through 997 further down.
    ''' </summary>
    Public Const GC_JDO_DEN_BNR_CD As String = "9"
    ''' <summary>
    ''' "B" is the only slip category in this module that has no transaction state codes.
    ''' </summary>
    Public Const GC_LOT_DEN_BNR_CD As String = "B"

    '発注経過★取引状態の下桁（最後の数字）→経過の状態を表す
    Public Const GC_HTU_DENKU_K_HTU As String = "010"
    ''' <summary>
    ''' For HTU, SIR, JYU and URI the layout is the same. The first character repeats the category,
    ''' the second is "1" for K, "2" for G and "9" for TEK, and the last picks the state. NEB ends
    ''' in 2 and KEI in 3 in all four: "012"/"022", "112"/"122", "412"/"422", "512"/"522".
    ''' </summary>
    Public Const GC_HTU_DENKU_K_NEB As String = "012"
    Public Const GC_HTU_DENKU_K_KEI As String = "013"
    ''' <summary>
    ''' The KEI_MIHARAI code ends in 4 and exists only in the K variant, the same as the SIR code
    ''' "114".
    ''' </summary>
    Public Const GC_HTU_DENKU_K_KEI_MIHARAI As String = "014"
    Public Const GC_HTU_DENKU_G_HTU As String = "020"
    Public Const GC_HTU_DENKU_G_NEB As String = "022"
    Public Const GC_HTU_DENKU_G_KEI As String = "023"
    Public Const GC_HTU_DENKU_TEK As String = "090"

    '仕入経過★取引状態
    Public Const GC_SIR_DENKU_K_SIR As String = "110"
    ''' <summary>
    ''' For SIR the last digit 1 marks HEN ("111", "121"), a state HTU lacks. URI uses the same
    ''' digit for its HEN ("511", "521").
    ''' </summary>
    Public Const GC_SIR_DENKU_K_HEN As String = "111"
    Public Const GC_SIR_DENKU_K_NEB As String = "112"
    Public Const GC_SIR_DENKU_K_KEI As String = "113"
    Public Const GC_SIR_DENKU_K_KEI_MIHARAI As String = "114"
    Public Const GC_SIR_DENKU_G_SIR As String = "120"
    Public Const GC_SIR_DENKU_G_HEN As String = "121"
    Public Const GC_SIR_DENKU_G_NEB As String = "122"
    Public Const GC_SIR_DENKU_G_KEI As String = "123"
    Public Const GC_SIR_DENKU_TEK As String = "190"

    '支払経過★取引状態
    Public Const GC_SHA_DENKU_K_FUR As String = "310"
    ''' <summary>
    ''' Payment codes have no K/G split in the second digit: they run 310–314, jump to 317–318, then
    ''' continue at 321–322. Each one has a receipt counterpart in the "6" category with the same
    ''' last two digits, for example FUR "310"/"610" and NEB "317"/"617".
    ''' </summary>
    Public Const GC_SHA_DENKU_K_TES As String = "311"
    Public Const GC_SHA_DENKU_K_GEN As String = "312"
    Public Const GC_SHA_DENKU_K_KOG As String = "313"
    Public Const GC_SHA_DENKU_K_TEG As String = "314"
    Public Const GC_SHA_DENKU_K_NEB As String = "317"
    Public Const GC_SHA_DENKU_K_SOU As String = "318"
    Public Const GC_SHA_DENKU_K_ZSYU As String = "321"
    Public Const GC_SHA_DENKU_K_ZSON As String = "322"

    '見積経過★取引状態
    Public Const GC_MIT_DENKU_MIT As String = "C10"
    ''' <summary>
    ''' Because estimate states start with the letter "C", Integer.Parse throws on them. NEB "C12"
    ''' and KEI "C13" still keep the last digits used by the other categories.
    ''' </summary>
    Public Const GC_MIT_DENKU_NEB As String = "C12"
    Public Const GC_MIT_DENKU_KEI As String = "C13"
    Public Const GC_MIT_DENKU_TEK As String = "C90"
    ''' <summary>
    ''' MEMO "C91" sits beside TEK "C90" in the 9x range.
    ''' </summary>
    Public Const GC_MIT_DENKU_MEMO As String = "C91"
    '以下、凡用見積書用追加 2014/10/02
    '見積経過★取引状態（凡用見積書用）
    Public Const GC_MIT_DENKU_SKE As String = "CA1"
    ''' <summary>
    ''' These four use "A" as the second character, outside the digit layout of C10–C91. Each base
    ''' code is followed by its KAI form on the next digit: CA1/CA2 and CA3/CA4.
    ''' </summary>
    Public Const GC_MIT_DENKU_SKE_KAI As String = "CA2"
    Public Const GC_MIT_DENKU_CKE As String = "CA3"
    Public Const GC_MIT_DENKU_CKE_KAI As String = "CA4"

    '受注経過★取引状態
    Public Const GC_JYU_DENKU_K_JYU As String = "410"
    ''' <summary>
    ''' JYU mirrors HTU digit for digit, with a leading "4" in place of "0": "410" matches "010" and
    ''' "423" matches "023".
    ''' </summary>
    Public Const GC_JYU_DENKU_K_NEB As String = "412"
    Public Const GC_JYU_DENKU_K_KEI As String = "413"
    Public Const GC_JYU_DENKU_G_JYU As String = "420"
    Public Const GC_JYU_DENKU_G_NEB As String = "422"
    Public Const GC_JYU_DENKU_G_KEI As String = "423"
    'Gp1 2008/02/13
    Public Const GC_JYU_DENKU_TEK As String = "490"

    '売上経過★取引状態
    Public Const GC_URI_DENKU_K_URI As String = "510"
    ''' <summary>
    ''' URI extends the SIR pattern. After HEN, the K variant adds NURI, NHEN, OTOSI and IRI at
    ''' 514–517, and the G variant repeats them at 524–527, so the K and G codes for one state
    ''' differ only in the second digit.
    ''' </summary>
    Public Const GC_URI_DENKU_K_HEN As String = "511"
    Public Const GC_URI_DENKU_K_NEB As String = "512"
    Public Const GC_URI_DENKU_K_KEI As String = "513"
    'Gv1 2008/05/06
    Public Const GC_URI_DENKU_K_NURI As String = "514"
    Public Const GC_URI_DENKU_K_NHEN As String = "515"
    Public Const GC_URI_DENKU_K_OTOSI As String = "516"
    Public Const GC_URI_DENKU_K_IRI As String = "517"
    Public Const GC_URI_DENKU_G_URI As String = "520"
    Public Const GC_URI_DENKU_G_HEN As String = "521"
    Public Const GC_URI_DENKU_G_NEB As String = "522"
    Public Const GC_URI_DENKU_G_KEI As String = "523"
    'Gv1 2008/05/06
    Public Const GC_URI_DENKU_G_NURI As String = "524"
    Public Const GC_URI_DENKU_G_NHEN As String = "525"
    Public Const GC_URI_DENKU_G_OTOSI As String = "526"
    Public Const GC_URI_DENKU_G_IRI As String = "527"
    'Gp1 2008/05/01
    Public Const GC_URI_DENKU_TEK As String = "590"

    '入金経過★取引状態
    Public Const GC_NYK_DENKU_K_FUR As String = "610"
    ''' <summary>
    ''' Receipt codes follow the payment codes and add YUSO "623" and KEKEFURI "660". KEKEFURI is
    ''' the only receipt code whose second digit is 6.
    ''' </summary>
    Public Const GC_NYK_DENKU_K_TES As String = "611"
    Public Const GC_NYK_DENKU_K_GEN As String = "612"
    Public Const GC_NYK_DENKU_K_KOG As String = "613"
    Public Const GC_NYK_DENKU_K_TEG As String = "614"
    Public Const GC_NYK_DENKU_K_NEB As String = "617"
    Public Const GC_NYK_DENKU_K_SOU As String = "618"
    Public Const GC_NYK_DENKU_K_ZSYU As String = "621"
    Public Const GC_NYK_DENKU_K_ZSON As String = "622"
    Public Const GC_NYK_DENKU_K_YUSO As String = "623"
    Public Const GC_NYK_DENKU_K_KEKEFURI As String = "660"

    '入出庫経過★取引状態
    '入出庫区分02ほか場合は、取引状態の下桁(最後の一桁)の数字をそのまま使う
    '但し、取引状態の終端 は90とする
    Public Const GC_NSK_DENKU_NYUSYUKO As String = "710"
    ''' <summary>
    ''' Last digits 0 to 3 separate NYUSYUKO, NYUKO, SYUKO and TANA. Per the note above they are
    ''' used as they stand, with "790" as the terminal value.
    ''' </summary>
    Public Const GC_NSK_DENKU_NYUKO As String = "711"
    Public Const GC_NSK_DENKU_SYUKO As String = "712"
    Public Const GC_NSK_DENKU_TANA As String = "713"
    Public Const GC_NSK_DENKU_TEK As String = "790"

    '変換経過★取引状態
    Public Const GC_HEN_DENKU_HEN As String = "810"

    '免税事業者場合の課税売上・課税仕入の処遇を表す特別区分コードをこの画面では使用する
    Public Const GC_JDO_DENKU_K_URI_ZEI As String = "961"  '課売=客先へ請求時、消費税計上
    ''' <summary>
    ''' Within these four, the second digit is 6 for the K pair (961, 965) and 7 for the G pair
    ''' (971, 975). The last digit separates sales (1) from purchases (5).
    ''' </summary>
    Public Const GC_JDO_DENKU_K_SIR_ZEI As String = "965"  '課仕=仕入先へ支払時、消費税計上
    Public Const GC_JDO_DENKU_G_URI_ZEI As String = "971"  '課売(含)
    Public Const GC_JDO_DENKU_G_SIR_ZEI As String = "975"  '課仕(含)

    '発行OPT[消費税計上タイプ] タイプによって作る部門が違う
    Public Const GC_JDO_DENKU_K_URI_ZEI_SEIQ As String = "991"  '課売=請求書発行時、消費税計上
    ''' <summary>
    ''' All five codes share the second digit 9. The sales codes end in 1 or 2 (991, 992) and the
    ''' purchase codes in 5, 6 or 7 (995–997).
    ''' </summary>
    Public Const GC_JDO_DENKU_M_URI_ZEI_SEIQ As String = "992"  '課売=請求書発行時、税込計上 P-20211214-000121
    Public Const GC_JDO_DENKU_K_SIR_ZEI_SIHA As String = "995"  '課仕=仕入額確定（月末）時、消費税計上
    Public Const GC_JDO_DENKU_M_SIR_ZEI_SIHA As String = "996"  '課仕=仕入額確定（月末）時、税込計上 P-20220331-000065 202203 月末に登録したデータが集計対象にならない不具合
    Public Const GC_JDO_DENKU_K_SIR_ZEI_SIHA_MIHARAI As String = "997" '課仕=仕入額確定（月末）時、未払が課税消費税計上  P-20211205-000011 202112 仕入内訳(課仕_未払金用)を追加

#End Region 'グローバルな定数

#Region "単価区分"
    ''' <summary>
    ''' Single-character unit-kind codes held as strings rather than enum values, so they are
    ''' matched by string comparison.
    ''' </summary>
    Public Const GC_TANKA_KBN_SUR As String = "P"
    Public Const GC_TANKA_KBN_JUR As String = "K"
#End Region

#Region "長さ単位"
    ''' <summary>
    ''' Display label for the weight unit, kept separate from the unit-kind codes above.
    ''' </summary>
    Public Const GC_JUR_TANI_NM As String = "Kg"
    ''' <summary>
    ''' An Integer, unlike the string codes around it. As a Const, its value is compiled into every
    ''' assembly that references it, so those assemblies need rebuilding after a change.
    ''' </summary>
    Public Const GC_JURNAGASA_YUKO_KETA As Integer = 3
#End Region
    ''' <summary>一括税転嫁用伝票番号</summary>
    Public Const GC_IKKATUZEI_DEN_NO = 999999999

    '得意先マスタの上位検索用への得意先、仕入先の全ては選択時の得意先コード
    Public Const GC_ALLMIGHTY_TOKSK_CD As String = "99999999999999"
    '仕入先マスタの上位検索用への得意先、仕入先の全ては選択時の仕入先コード
    Public Const GC_ALLMIGHTY_SIRSK_CD As String = "99999999999999"
    '弥生指定勘定科目
    Public Const GC_EXCEPT_YAYOI_HJO As String = "------------------------"
    '倉庫マスタを終端指定
    Public Const GC_ALL9_SOUKO_CD As String = "99999999999999"
    '削除済を表す時に使う名称への接続する文字列
    Public Const GC_DEADNAME_CHR As String = "＊"

    ''' <summary>エラーログの寿命（月）</summary>
    Private Const C_ERRLOG_KILL_MONTH As Integer = 6

    '採番シーケンスマスタの上限に対し、SystemWarningを出す閾値
    Public Const GC_SAIBAN_WARNING_POINT As Integer = 50000

    '--- 権限の管理のための定数群 (権限マスタのShifItem,ComboItemを）

    ''' <summary>管理者含むユーザ入力されている場合の会社コード を設定</summary>
    Public Const GC_ADMIN_TAN_CD As String = "9999"
    ''' <summary>使用権限</summary>
    Public Const GC_KENGEN_MASK_USE As Integer = 1
    ''' <summary>実行権限</summary>
    Public Const GC_KENGEN_MASK_EXECUTE As Integer = 2
    ''' <summary>追加権限</summary>
    Public Const GC_KENGEN_MASK_ADD As Integer = 4
    ''' <summary>更新権限</summary>
    Public Const GC_KENGEN_MASK_EDIT As Integer = 8
    ''' <summary>削除権限</summary>
    Public Const GC_KENGEN_MASK_DELETE As Integer = 16
    ''' <summary>出力権限</summary>
    Public Const GC_KENGEN_MASK_EXPORT As Integer = 32
    ''' <summary>印刷権限</summary>
    Public Const GC_KENGEN_MASK_PRINT As Integer = 64
    ''' <summary>エクセル出力権限</summary>
    Public Const GC_KENGEN_MASK_EXCEL As Integer = 128
    ''' <summary>初回表示のコード・名称欄入力時自動表示 （プログラムマスタの ShifItem・初期項目となっている）</summary>
    Public Const GC_KENGEN_MASK_SYOKAI As Integer = 256
    ''' <summary>全権限</summary>
    Public Const GC_KENGEN_MASK_ALL As Integer = 2147483647

    ''' <summary>既定の会社コード</summary>
    Public Const GC_DEFAULT_KAISYA_CD As String = "9999"

#Region "FKの設定データ遺伝子"

    ''' <summary>入力最小上限期間 </summary>
    ''' <remarks>日付入力ボックスに入力可能な上限下限期間を記録</remarks>
    Public gunyINP_MIN_YMD As String
    ''' <summary>
    ''' The bounds are Strings, so any range check on them is a string comparison. It orders
    ''' correctly only when both sides use the same fixed-width digit layout; "9" sorts after "10",
    ''' for example.
    ''' </summary>
    Public gunyINP_MAX_YMD As String

    ''' <summary>購買用入力最小上限期間 </summary>
    ''' <remarks>購買用日付入力ボックスに入力可能な上限下限期間を記録</remarks>
    Public gunyINP_MIN_YMD_JYUHTU As String
    ''' <summary>
    ''' A separate pair of bounds for the JYUHTU date boxes, independent of the general pair above,
    ''' so changing one range leaves the other unchanged.
    ''' </summary>
    Public gunyINP_MAX_YMD_JYUHTU As String

    ''' <summary>入力単位区分 </summary>
    ''' <remarks>入力単位区分 単位区分選択の際に数量単位と重量単位を同方法にて並列表示 1:数量のみ、2:重量のみ、3:並列表示 4:台帳表示
    '伝票明細の数量、重量を同時表示する</remarks>
    Public gunyINP_TAN_KBN As FKDef.genmInpTanKbn


    ''' <summary>有効在庫区分</summary>
    ''' <remarks>有効在庫数検索、更新区分 【伝票の有効在庫区分が参照する在庫数の区分】、　部分データ抽出対象区分を設定している</remarks>
    Public gunyYUKOUZAIKO_KBN As FKDef.genmYukoZaikoKbn

    ''' <summary>DIC_ログデータ消去年月 </summary>
    ''' <remarks>DIC_ログデータの消去時期を示す。前回消去による年月を記録（新規起動時に設定</remarks>
    Public gunyDLT_LOG_YMD As String

    ''' <summary>DIC_決算データ（更新系）消去決算年月 </summary>
    ''' <remarks>DIC_決算データ（更新系）の消去時期を示す。前回消去による年月を記録（新規起動時に設定</remarks>
    Public gunyDLT_SETL_YMD As String
    ''' <summary>原価再計算の終了年月(月次処理 F10 が記録する)</summary>
    Public gunyRECALCGENKA_END_YM As String

    ''' <summary>得意先品名親単価設定区分 </summary>
    ''' <remarks>得意先品名親単価設定区分 得意先品名親単価設定時、従前得意先品名設定時のEnterキーの動作
    '従前得意先品名設定時のEnterキーの動作　　1:従前得意先品名を素通り 2:一段商品を開く</remarks>
    Public gunyTOKHIN_TANKA_KBN As FKDef.genmTokhinTankaKbn


    ''' <summary>仕入先品名単価設定区分 </summary>
    ''' <remarks>仕入先品名単価設定時のEnterキーの動作　1:仕入品名を素通り 2:一段商品を開く</remarks>
    Public gunySIRHIN_TANKA_KBN As FKDef.genmSirhinTankaKbn


    ''' <summary>【所】倉庫使用設定</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】倉庫使用設定 ======
    '倉庫を入力されるか
    '   1:使う
    '   0:使わない　その場合、最初に仮置きの「標準倉庫」が作成される
    '</remarks>
    Public gunyUSE_SOUKO As FKDef.genmKyokaKbn

    ''' <summary>【所】入数・ケース設定</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】入数・ケース設定 ======
    '入数／ケースを設定するか
    '   1:設定する
    '   0:設定しない
    '</remarks>
    Public gunyUSE_IRISU_CASE As FKDef.genmKyokaKbn

    ''' <summary>【所】件名入力設定</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】項名入力設定 ======
    '   1:設定する
    '   0:設定しない
    '</remarks>
    Public gunyUSE_KENMEI As FKDef.genmKyokaKbn

    ''' <summary>【所】原価割れ確認設定</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】原価割れ確認設定 ======
    '   0:確認しない
    '   1:金額を表示する
    '   2:警告メッセージを表示する
    '</remarks>
    Public gunyCHECK_GENKAWARE As FKDef.genmCheck3Type

    ''' <summary>【所】在庫不足数計算設定</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】在庫不足数計算設定 ======
    '在庫不足数を表示するか
    '   0:確認しない
    '   1:在庫不足数を表示する
    '   2:警告メッセージを表示する
    '　この設定は社内の方針で決まると思う
    '</remarks>
    Public gunyCHECK_ZAIKO As FKDef.genmCheck3Type

    ''' <summary>【所】限度額チェック設定</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】限度額チェック設定 ======
    '限度額チェックをするか
    '   0:確認しない
    '   1:限度額を表示する
    '   2:警告メッセージを表示する
    '   5:強制警告
    '　この設定は社内の方針で決まると思う
    'Gv14 2008/05/21
    '</remarks>
    Public gunyCHECK_YOSINGAKU As FKDef.genmCheck3Type

    ''' <summary>【所】隣受入・発注</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】隣受入・発注 ======
    'F5,F6、F12で他部門への変換をしない
    'Gp1 2008/02/13
    '</remarks>
    Public gunyJYU_YOSHIN_CHECK As FKDef.genmKyokaKbn

    ''' <summary>【所】隣倉庫変更 ★</summary>
    ''' <remarks>'【機】//------ [伝票] 【所】隣倉庫変更 ======
    '隣の倉庫に変更の時、確認メッセージを表示する
    '　Ｆ１１で隣の倉庫への変換をしない
    'Gp1 2008/02/13
    '</remarks>
    Public gunyUSE_RELAY_SOUKO_HENKO As FKDef.genmKyokaKbn

    ''' <summary>【所】入金時消込区分</summary>
    ''' <remarks>'【機】//------ [伝票] 【所】入金時消込区分 ======
    '【機】入金時消込区分(旧：消費税込／別入金区分) 
    '0:消込を行わない
    '1:消込を行う
    '</remarks>
    Public gunyUSE_NYUKN_KESI As FKDef.genmKyokaKbn

    ''' <summary>【所】仕入時消込区分</summary>
    ''' <remarks>'【機】//------ [伝票] 【所】仕入時消込区分 ======
    '【機】仕入時逆消込区分(旧：消費税込／別仕入区分)
    '0:逆消込を行わない
    '1:逆消込を行う
    '</remarks>
    Public gunyUSE_SHA_KESI As FKDef.genmKyokaKbn
    ''' <summary>【所】履歴区分</summary>
    ''' <remarks>
    '【機】//------ [共通] 【所】履歴区分 ======
    '0:不使用
    '1:使用
    '</remarks>
    Public gunyRIREKI_KBN As FKDef.genmRirekiKbn
    ''' <summary>【所】棚番方法区分</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】棚番方法区分 ======
    '【機】棚番方法区分
    '
    '     0:商品上の棚番
    '     1:入力した最新(伝票上の棚番
    '     2:在庫テーブル上の棚番</remarks>
    Public gunyTANA_HOU As FKDef.genmTanaHou

    ''' <summary>【所】仕入単価の計算方法</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】仕入単価の計算方法 ======
    '1：最新仕入単価
    '2：移動平均法仕入単価
    ''GN3 2012/05/12
    '</remarks>
    Public gunyCALC_LAST_SIR_TNK As FKDef.genmCalcLastSirTnk

    ''' <summary>【所】原価の計算方法</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】原価の計算方法 ======
    '1：最新仕入単価
    '2：移動平均法
    '3：総平均法
    ' 2011/08/02
    '</remarks>
    Public gunyGENKA_HOU As FKDef.genmGenkaHou

    ''' <summary>【所】在庫金額の計算方法</summary>
    ''' <remarks>
    '【機】//------ [伝票] 【所】在庫金額の計算方法 ======
    '1：原価法
    '2：低価法
    'Gz2 2010/06/10
    '</remarks>
    Public gunyZAIKO_KJN As FKDef.genmZaikoKjn

    ''' <summary>【所】丸め計算方法</summary>
    ''' <remarks>
    '【機】//------ 丸め計算方法 ======
    '表示価格を計算
    '1：四捨五入
    '2：五捨六入
    '</remarks>
    Public gunyMARUME_KEI_HOU As FKDef.genmMarumeKeiHou
    ''' <summary>【所】在庫計算開始年月日(Java判決算表で使用)</summary>
    ''' <remarks></remarks>
    Public gunyZAIKO_KAISI_YMD As String

    ''' <summary>【所】在庫管理ロット管理有無</summary>
    ''' <remarks>在庫管理ロット管理有無 0：なし 1：あり </remarks>
    Public gunyLOT_YOUHI As FKDef.genmLotYouhi

    ''' <summary>【所】他社會計連動</summary>
    ''' <remarks>他社会計ソフトコード（0：無し 1：弥生 2：SUMEシリーズ）</remarks>
    Public gunyKAIKEI_SOFT As FKDef.genmKaikeiSoft

    ''' <summary>【所】分割仕訳計上区分</summary>
    ''' <remarks>分割仕訳計上区分（1：なし 2：伝票毎 3：部門／部門）</remarks>
    Public gunySIWAKE_BMN As FKDef.genmSiwakeBmn

    ''' <summary>【所】未払が受け皿科目か本体科目の選択</summary>
    ''' <remarks>未払が本体科目(デフォルト)なら「０」
    '未払が受け皿科目(デフォルト)なら「１」</remarks>
    Public gunyMIHARAI_OPTION As FKDef.genmMiharaiOption

    '【機】//年号表示を２桁にする
    'Gp1 2008/01/18
    Public gunyBUGYO_21_WAREKI_HOSEI As Integer

    '-----[部行]
    '【機】//科目コードの桁数
    'Gp1 2008/01/18
    Public gunyBUGYO_I_KETA_KMK_CD As Integer
    '【機】//補助コードの桁数
    'Gp1 2008/01/18

    Public gunyBUGYO_I_KETA_HJO_CD As Integer
    '【機】//部門コードの桁数
    'Gp1 2008/01/18
    Public gunyBUGYO_I_KETA_BMN_CD As Integer
    '【機】//取引先コードの桁数
    'Gp1 2008/01/18
    Public gunyBUGYO_I_KETA_TORSK_CD As Integer
    '【機】//伝票番号の桁数
    'Gp1 2008/01/18
    Public gunyBUGYO_I_KETA_DEN_NO As Integer

    '【機】//残る項目など
    ''' <summary>【所】赤黒転記区分</summary>
    ''' <remarks>【機】//------ [伝票関連] その他 ======
    '【機】//赤黒転記区分
    '   1：赤字
    '   2：黒字
    '   3：その他
    'Gm1 2014/01/06
    'Gv15 2008/05/26
    '</remarks>
    Public gunyAKAKUROTENKI_KBN As FKDef.genmAkakuroTenkiKbn

    '【機】転記区分
    ''' <summary>【所】転記処理有無</summary>
    ''' <remarks>
    'Gv12 2008/05/13
    '【機】転記処理有無
    '   1：有り
    '   2：無し
    'Gv16 2008/05/26
    '</remarks>
    Public gunyTENKIKYOKA_KBN As FKDef.genmKyokaKbn

    ''' <summary>【所】仕訳の作成対象</summary>
    ''' <remarks>
    'Gv12 2008/05/13
    '【機】//仕訳の作成対象
    ''     1：働き方グループコード
    ''     0：伝票区分
    ''
    'Gv17 2008/05/29
    '</remarks>
    Public gunySIHAKYOKA_KBN As FKDef.genmKyokaKbn


    '勘定奉行決済方法初期収入仕入区分
    Public gunyKNSK_INIT_JIGYOU As FKDef.genmKnskInitJigyou
    '勘定奉行決済方法初期売上入金区分
    Public gunyKNSK_INIT_URI_NOUNYU As FKDef.genmKnskInitUriNounyu
    '勘定奉行決済方法初期売上品名区分
    Public gunyKNSK_INIT_URI_HIN As FKDef.genmKnskInitUriHin
    '勘定奉行決済方法初期仕入直送区分
    Public gunyKNSK_INIT_SIR_CHOKUSO As FKDef.genmKnskInitSirChokuso
    '勘定奉行決済方法初期仕入品名区分
    Public gunyKNSK_INIT_SIR_HIN As FKDef.genmKnskInitSirHin

    '区分Ｍテーブルから読み込み
    Public gunyMST_SEARCH_TOP As Integer
    ''' <summary>
    ''' Both are Integers and hold 0 until assigned.
    ''' </summary>
    Public gunyDEN_SEARCH_TOP As Integer
    '表示単価小数桁数
    Public gKetaTANKA_SYOSU_DISP As Integer
    ''' <summary>
    ''' Each decimal-place count has its own format-string field beside it. They are separate
    ''' variables and nothing here keeps them in step, so whoever sets a count must also rebuild the
    ''' matching string, or the shown digits will disagree with the count.
    ''' </summary>
    Public gstrFmtTankaSyosuDisp As String
    '表示数量小数桁数
    Public gKetaSUR_SYOSU_DISP As Integer
    Public gstrFmtSurSyosuDisp As String
    '表示重量小数桁数
    Public gKetaJUR_SYOSU_DISP As Integer
    Public gstrFmtJurSyosuDisp As String
    Public gKetaNAGASA_SYOSU_DISP As Integer
    Public gstrFmtNagasaSyosuDisp As String

    '社内計算用小数桁数
    Public gKetaTANKA_SYOSU_CALC As Integer
    ''' <summary>
    ''' A second set of counts and formats for internal calculation, apart from the display set
    ''' above, so a value can be calculated with a different number of places than it is shown with.
    ''' </summary>
    Public gstrFmtTankaSyosuCalc As String
    Public gKetaSUR_SYOSU_CALC As Integer
    Public gstrFmtSurSyosuCalc As String
    Public gKetaJUR_SYOSU_CALC As Integer
    Public gstrFmtJurSyosuCalc As String
    Public gKetaNAGASA_SYOSU_CALC As Integer
    Public gstrFmtNagasaSyosuCalc As String

    '在庫キー単位計算用小数桁数
    Public gstrFmtJurYukoCalc As String

    '品目マスタ操作用
    Public gKetaHINMST_TANKA_SYOSU_DISP As Integer
    ''' <summary>
    ''' Item master formats. Of these, the length format at 561 has no matching digit-count field,
    ''' unlike the unit price, quantity and weight pairs.
    ''' </summary>
    Public gstrFmtHinMstTankaSyosuDisp As String
    Public gKetaHINMST_SUR_SYOSU_DISP As Integer
    Public gstrFmtHinMstSurSyosuDisp As String
    Public gKetaHINMST_JUR_SYOSU_DISP As Integer
    Public gstrFmtHinMstJurSyosuDisp As String
    Public gstrFmtHinMstNagasaSyosuDisp As String
    ''' <summary>
    ''' These label strings start as Nothing, not "". VB's = "" comparison treats Nothing as equal
    ''' to "", but calling a member such as Length on an unset one throws.
    ''' </summary>
    Public gstrKIKAKU_TITLE As String
    Public gstrTOKSK_KBN1 As String
    Public gstrTOKSK_KBN2 As String
    Public gstrTOKSK_KBN3 As String
    Public gstrTOKSK_KBN4 As String
    Public gstrTOKSK_KBN5 As String
    ''' <summary>
    ''' The five supplier labels mirror the five customer labels above. The item group has five KBN
    ''' labels but six BNR labels.
    ''' </summary>
    Public gstrSIRSK_KBN1 As String
    Public gstrSIRSK_KBN2 As String
    Public gstrSIRSK_KBN3 As String
    Public gstrSIRSK_KBN4 As String
    Public gstrSIRSK_KBN5 As String
    Public gstrHIN_KBN1 As String
    Public gstrHIN_KBN2 As String
    Public gstrHIN_KBN3 As String
    Public gstrHIN_KBN4 As String
    Public gstrHIN_KBN5 As String
    Public gstrHIN_BNR1 As String
    Public gstrHIN_BNR2 As String
    Public gstrHIN_BNR3 As String
    Public gstrHIN_BNR4 As String
    Public gstrHIN_BNR5 As String
    Public gstrHIN_BNR6 As String   '2021/12/20 P-20210827-000039 品目マスタの在庫管理単位が「P」の場合に、数量表示数量単位で重量・長さを入力できるようにする
    Public gunyNISSU_LOT_DISP As Integer
    '2009/10/13 Lot日数を現:過去Lot日数に持たせます
    Public m_dtC12 As DataTable


#End Region 'FKの設定データ遺伝子

#Region "各システムディレクトリ"
    ''' <summary>
    ''' Directory fields hold full paths once set. They start as Nothing, and nothing here derives
    ''' them from the folder-name constants, so each must be filled in before any file path is built
    ''' from it.
    ''' </summary>
    Public gstrDirNm As String           'ルートのディレクトリフルパス

    Public gstrAviDirNm As String        'Aviディレクトリフルパス
    Public gstrExeDirNm As String        'Exeディレクトリフルパス
    Public gstrLogDirNm As String        'ErrLogディレクトリフルパス
    ''' <summary>
    ''' The "My" fields (log, reg and temp) are separate from the general Log, Reg and Tmp paths
    ''' beside them, so each pair can point to different folders.
    ''' </summary>
    Public gstrMyLogDirNm As String        '自動更新ログファイル出力先
    Public gstrRegDirNm As String        'Regディレクトリフルパス
    Public gstrMyRegDirNm As String        'レジストリファイル保管先
    Public gstrImgDirNm As String        'Imgディレクトリフルパス
    Public gstrTmpDirNm As String        'Tempディレクトリフルパス
    Public gstrMyTmpDirNm As String        '一時処理用ディレクトリ
    Public gstrXlsDirNm As String        'Xlsディレクトリフルパス
    Public gstrSkinDirNm As String       'SkinDirディレクトリフルパス
    Public gstrManualDirNm As String       'Manualディレクトリフルパス
    ''' <summary>
    ''' These hold full paths, while GC_MAIN_INI_FILENM and GC_PG_INI_FILENM above hold bare file
    ''' names.
    ''' </summary>
    Public gstrMyIniFullPath As String     'True INiをフルパス
    Public gstrMyPgIniFullPath As String     'True INi Pg用 2019/06/06 2019該0420-00450 P-20190509-00121 コード・名称欄が青で表示されるのを非表示にする

#End Region '各システムディレクトリ

    ''' <summary>会社コード</summary>
    Public gstrKaiCd As String
    ''' <summary>会社名</summary>
    Public gstrKaiMei As String
    Public gstrKaiRyk As String
    Public gstrSetlYmd As String
    Public gstrSyoriYmd As String
    ''' <summary>
    ''' The year, month and day parts are separate copies. Reassigning gstrSyoriYmd alone leaves
    ''' them holding the old date, so all four have to be set together.
    ''' </summary>
    Public gstrSyoriYear As String       'gstrYMD の Year 部分
    Public gstrSyoriMonth As String           'gstrYMD の Month部分
    Public gstrSyoriDay As String            'gstrYMD の Day部分

    Public gstrInpMan As String           '入力担当者
    Public gstrInpBuka As String         '入力部課
    Public gstrInpJigyou As String       '入力事業所

    Public gstrTanmatu As String           'PC
    Public gstrTanmatuName As String           'PC
    ''' <summary>現在アクティブになっている画面に対応するｺﾝﾄﾛｰﾙ配列のインデックス </summary>
    ''' <remarks>複写処理で利用</remarks>
    Public gstrFormCaption As String

    ''' <summary>現在アクティブになっている画面に対応するプログラムID </summary>
    Public gstrPgID As String
    Public gstrPgNm As String           'メインメニュー画面のPG_NM用

    Public glngKyokaKbn As Integer

    ''' <summary>
    ''' The array is Nothing until assigned, so check it with IsNothing before reading Length or
    ''' indexing. An empty array and Nothing are different states here.
    ''' </summary>
    Public gstrAddParam() As String        'メインメニュー画面から渡されたパラメータ

    '■色設定■
#Region "色設定"
    ''' <summary>
    ''' Stored as Integer, while the window API declarations below take IntPtr, so it must be
    ''' wrapped, for example in New IntPtr(glngMainMenu_hWnd), before being passed to them.
    ''' </summary>
    Public glngMainMenu_hWnd As Integer          'メインメニューのウィンドウハンドル
    'フォームの色設定
    Public gcolorFormBack As System.Drawing.Color
    ''' <summary>
    ''' Color is a structure, so until assigned each of these color fields holds Color.Empty, with
    ''' all components zero, rather than a visible color.
    ''' </summary>
    Public gcolorFormFore As System.Drawing.Color
    'タイトルフォームの色設定
    Public gcolorTitleBack As System.Drawing.Color
    Public gcolorTitleFore As System.Drawing.Color
    'ラベルフォームの色設定
    Public gcolorLabelBack As System.Drawing.Color
    Public gcolorLabelFore As System.Drawing.Color
    'コマンドフォームの色設定
    Public gcolorButtonBack As System.Drawing.Color
    Public gcolorButtonFore As System.Drawing.Color
    'その他(合計等)の色設定
    Public gcolorGokeiBack As System.Drawing.Color
    Public gcolorGokeiFore As System.Drawing.Color
    Public gcolorChangeRow As System.Drawing.Color
    Public gcolorLightBlue As System.Drawing.Color
    Public gcolorModeNew As System.Drawing.Color
    Public gcolorModeEdt As System.Drawing.Color
    Public gcolorModeDel As System.Drawing.Color
    ''' <summary>
    ''' Typed as Color despite the lng prefix, so these hold colors, not numbers.
    ''' </summary>
    Public glngColorLock As System.Drawing.Color
    Public glngColorUnLock As System.Drawing.Color


#End Region

    '******************************************************************************************************************************
    '********************************************************** 外部API **********************************************************
    '******************************************************************************************************************************
#Region "外部API"
    ''' <summary>
    ''' A native user32 entry point declared with no body. WINDOWPLACEMENT is passed ByRef so the
    ''' function can write into it. Win32 requires its length member to be set to the structure size
    ''' before the call. A zero return means failure, and because SetLastError is True the error
    ''' code can be read with Marshal.GetLastWin32Error.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)>
    Public Function GetWindowPlacement(ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Integer
    End Function

    ''' <summary>
    ''' Takes the same structure as the getter, so a placement read by GetWindowPlacement can be
    ''' passed back here to restore position and show state. A zero return means failure.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)>
    Public Function SetWindowPlacement(ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Integer
    End Function

    'GV20 2008/05/28
    <System.Runtime.InteropServices.DllImport("user32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)>
    Public Function BringWindowToTop(ByVal hWnd As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' ExactSpelling:=True makes the runtime look the entry point up under exactly this name, with
    ''' no A or W suffix. Windows can refuse a foreground change requested from a background
    ''' process, and the call then returns zero.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)>
    Public Function SetForegroundWindow(ByVal hWnd As IntPtr) As Integer
    End Function
#End Region

#Region "Gv7 ユーザOPT  EditerCharSettingへのポインタを宣言 Gv7 2008/04/21"
    ''' <summary>
    ''' Both instances are created once, when the module is initialized, and are shared by every
    ''' caller. They differ only in the second constructor argument.
    ''' </summary>
    Public gusrEditerCharSet_MstCd As New gtypCdTxtEditorCharSetting(False, True)
    Public gusrEditerCharSet_DenNo As New gtypCdTxtEditorCharSetting(False, False)
#End Region

#Region " ● 当年度会計年度情報"

#Region " ● カレンダーテーブルから取得する会計情報"
    '開始年月日
    Public gunyKAISI_YMD As String
    '決算月日
    Public gunyKESSAN_MD As String
#End Region

#End Region

#Region "売上入力用情報"
    ''' <summary>本体・消費税額差異時の調整行数</summary>
    ''' <remarks>消費税計算後、移動無しor奇数移動の場合の調整行数</remarks>
    Public gunyTAX_LAST_LINE_NO As Integer

    Public gunyKAZEI_URI_CD As String
    Public gunyKAZEI_SIR_CD As String
    Public gunyHIKZI_URI_CD As String
    Public gunyHIKZI_SIR_CD As String
#End Region

#Region "機能部分OPTIONの群"

    ''' <summary>機能部分OPTIONの群</summary>
    Public gunyZEI_SANSYUTU As FKDef.genmZeiSansyutu

    ''' <summary>【所】 発行OPT[消費税計上方法]を内部コードに変換後の値を格納</summary>
    ''' <remarks>画面ロード時に設定する。</remarks>
    Public gunyZEI_KEISAN As FKDef.genmZeiKeisan

    ''' <summary>【所】OPTの消費税計上方法の値に対応した部門コードを格納</summary>
    ''' <remarks>消費税額を計上する部門コードを格納</remarks>
    Public gunyZEI_CD As String

#End Region

#Region " ● 単位の桁数の国有変数"
    ''' <summary>
    ''' Builds "#,##0.00": thousands separators and exactly two decimals, so 1234.5 shows as
    ''' "1,234.50" and 0.004 as "0.00".
    ''' </summary>
    Public gstrFmtSunpouSyosuDisp As String = "#,##0." & New String("0"c, 2)
    ''' <summary>
    ''' Six zeros give "#,##0.000000", so 1.5 shows as "1.500000". The next line uses the same
    ''' pattern. Unlike the other gstrFmt fields, these three are set at initialization instead of
    ''' starting as Nothing.
    ''' </summary>
    Public gstrFmtHijyuSyosuDisp As String = "#,##0." & New String("0"c, 6)
    Public gstrFmtTaniJurSyosuDisp As String = "#,##0." & New String("0"c, 6)
#End Region

#Region " ● 各社ユーザオプション用の定数定義 "

#Region "Config.DATｔの設定値"
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string members can be called on it before
    ''' it is reassigned.
    ''' </summary>
    Public gstrDefaultPrinterNm As String = ""
#End Region

#End Region

    '######## 各社ビジネス毎OPTION
    '--発注情報画面（HTU)
    '【機】//------ [発注情報] 【所】受注Ｎｏを使う/使わない ======

    Public gkinoHTU_USE_JYUNO As Boolean
    ''' <summary>
    ''' Each feature flag is a Boolean that defaults to False, so every feature stays off until its
    ''' flag is assigned True.
    ''' </summary>
    Public gkinoHTU_HISSU_JYUNO As Boolean
    Public gkinoHTU_USE_GOTANTOU As Boolean
    Public gkinoHTU_USE_CHOKUSOSAKI As Boolean
    Public gkinoHTU_USE_CHOKUSOSAKIADR As Boolean
    Public gkinoHTU_COPY_JYUNOUNYUSAKI As Boolean
    Public gkinoHTU_USE_TIKU As Boolean
    Public gkinoHTU_USE_TEKIYOU As Boolean
    Public gkinoHTU_USE_MEMO As Boolean
    Public gkinoHTU_PRIORITY_YUKOZAIKO As Boolean
    Public gkinoHTU_USE_NOUKIMEISAI As Boolean
    Public gkinoHTU_USE_LASTTANKA As Boolean
    Public gkinoHTU_AUTO_TANKABOX As Boolean
    Public gkinoHTU_USE_GENKATOTANKA As Boolean
    'Gm1 2014/01/16
    Public gkinoHTU_USE_SOKUDEN As Boolean

    '--仕入情報画面（SIR)
    Public gkinoSIR_USE_HTUNO As Boolean
    ''' <summary>
    ''' SIR repeats many HTU flag names (USE_GOTANTOU, USE_LASTTANKA, AUTO_TANKABOX and others) as
    ''' separate fields, so setting one screen's flag does not change the other's.
    ''' </summary>
    Public gkinoSIR_HISSU_HTUNO As Boolean
    Public gkinoSIR_USE_JYUNO As Boolean
    Public gkinoSIR_USE_ZEIDENPYU As Boolean
    Public gkinoSIR_USE_GOTANTOU As Boolean
    Public gkinoSIR_USE_CHOKUSOSAKI As Boolean
    Public gkinoSIR_USE_CHOKUSOSAKIADR As Boolean
    Public gkinoSIR_COPY_JYUNOUNYUSAKI As Boolean
    Public gkinoSIR_USE_TIKU As Boolean
    Public gkinoSIR_USE_TEKIYOU As Boolean
    Public gkinoSIR_USE_MEMO As Boolean
    Public gkinoSIR_AUTO_SYUKKAKBN As Boolean
    Public gkinoSIR_PRIORITY_YUKOZAIKO As Boolean
    Public gkinoSIR_USE_HTUNOMEISAI As Boolean
    Public gkinoSIR_USE_LASTTANKA As Boolean
    Public gkinoSIR_AUTO_TANKABOX As Boolean
    Public gkinoSIR_USE_DOJISEI As Boolean
    Public gkinoSIR_USE_GENKATOTANKA As Boolean

    '--支払画面（SHA)
    Public gkinoSHA_USE_TEKIYOU As Boolean
    Public gkinoSHA_DISP_TOUGETUSIHARAI As Boolean
    Public gkinoSHA_DISP_SIHARAIYOTEI As Boolean
    Public gkinoSHA_DISP_KAIKAKEZAN As Boolean
    Public gkinoSHA_USE_DOJISOUSAI As Boolean

    '--見積画面（MIT)
    Public gkinoMIT_USE_GOTANTOU As Boolean
    Public gkinoMIT_USE_TEKIYOU As Boolean
    Public gkinoMIT_USE_MEMO As Boolean
    Public gkinoMIT_USE_NOUNYUSAKI As Boolean
    Public gkinoMIT_USE_NOUNYUSAKIADR As Boolean
    Public gkinoMIT_USE_LASTTANKA As Boolean
    Public gkinoMIT_AUTO_TANKABOX As Boolean
    Public gkinoMIT_DISP_ARARI As Boolean
    Public gkinoMIT_USE_SOKUDEN As Boolean
    Public gkinoMIT_USE_TIKU As Boolean


    '--受注情報（受注、発注、仕入）（JYU)
    Public gkinoJYU_USE_GOTANTOU As Boolean
    Public gkinoJYU_USE_NOUNYUSAKI As Boolean
    Public gkinoJYU_USE_NOUNYUSAKIADR As Boolean
    Public gkinoJYU_COPY_NOUNYUSAKIDOUJIHTU As Boolean
    Public gkinoJYU_USE_TIKU As Boolean
    Public gkinoJYU_USE_TOKSKTNO As Boolean
    Public gkinoJYU_USE_TEKIYOU As Boolean
    Public gkinoJYU_USE_OKURI As Boolean
    Public gkinoJYU_USE_MEMO As Boolean
    Public gkinoJYU_PRIORITY_YUKOZAIKO As Boolean
    Public gkinoJYU_USE_NOUKIMEISAI As Boolean
    Public gkinoJYU_USE_LASTTANKA As Boolean
    Public gkinoJYU_AUTO_TANKABOX As Boolean
    Public gkinoJYU_USE_MITGENKA As Boolean                     '受注伝票_見積の原価単価を使う (D06 見積→受注)
    Public gkinoJYU_USE_DOJIHTU As Boolean
    Public gkinoJYU_DISP_ARARI As Boolean
    Public gkinoJYU_USE_SOKUDEN As Boolean      'Gp1 2008/03/11
    Public gkinoJYU_USE_SOKUDEN_SYUKKO As Boolean  'Gp1 2008/03/11

    '--売上情報（売上)
    Public gkinoURI_USE_JYUNO As Boolean
    ''' <summary>
    ''' URI has the longest flag list in this module, with both USE_DOJISIR and USE_DOJISEI, where
    ''' JYU has USE_DOJIHTU.
    ''' </summary>
    Public gkinoURI_HISSU_JYUNO As Boolean
    Public gkinoURI_USE_ZEIDENPYU As Boolean
    Public gkinoURI_USE_GOTANTOU As Boolean
    Public gkinoURI_USE_NOUNYUSAKI As Boolean
    Public gkinoURI_USE_NOUNYUSAKIADR As Boolean
    Public gkinoURI_COPY_NOUNYUSAKIDOUJISIR As Boolean
    Public gkinoURI_USE_TIKU As Boolean
    Public gkinoURI_USE_TOKSKTNO As Boolean
    Public gkinoURI_USE_TEKIYOU As Boolean
    Public gkinoURI_USE_OKURI As Boolean
    Public gkinoURI_USE_MEMO As Boolean
    Public gkinoURI_AUTO_SYUKKAKBN As Boolean
    Public gkinoURI_PRIORITY_YUKOZAIKO As Boolean
    Public gkinoURI_USE_JYUNOMEISAI As Boolean
    Public gkinoURI_USE_LASTTANKA As Boolean
    Public gkinoURI_AUTO_TANKABOX As Boolean
    Public gkinoURI_USE_DOJISIR As Boolean
    Public gkinoURI_USE_DOJISEI As Boolean
    Public gkinoURI_USE_JYUGENKA As Boolean
    Public gkinoURI_DISP_ARARI As Boolean
    Public gkinoURI_USE_SOKUDEN As Boolean
    'Gm1 2014/01/13
    Public gkinoURI_USE_SOKUDENOKURI As Boolean


    '--入金情報（入金)
    Public gkinoNYUKN_USE_TEKIYOU As Boolean
    ''' <summary>
    ''' Five flags, the same count as SHA, with USE_TEKIYOU and USE_DOJISOUSAI named identically in
    ''' both groups.
    ''' </summary>
    Public gkinoNYUKN_DISP_KAISYUYOTEI As Boolean
    Public gkinoNYUKN_DISP_TOUGETUKAISYU As Boolean
    Public gkinoNYUKN_DISP_URIKAKEZAN As Boolean
    Public gkinoNYUKN_USE_DOJISOUSAI As Boolean

    '--入出庫(入庫)(NYUSYUKO)
    Public gkinoNYUSYUKO_USE_TEKIYOU As Boolean
    Public gkinoNYUSYUKO_USE_JYUNOMEISAI As Boolean
    ' 加工伝票(D65)の機能設定 C15_UNYO PG_ID='Kinou' UNYO_KEY 'MAC_*' と運用設定のスクラップ重量
    Public gkinoMAC_USE_JYUNO As Boolean                 '加工伝票_受注番号入力
    Public gkinoMAC_COPY_JYUGOTANTOU As Boolean          '加工伝票_受注の部門担当者をコピー
    Public gkinoMAC_COPY_JYUNOUNYUSAKI As Boolean        '加工伝票_受注の納入先をコピー
    Public gkinoMAC_MAC_FL_DEFAULT_JISEKI As Boolean     '加工伝票_加工区分の初期値を実績にする
    Public gkinoMAC_SCRAPKIN_GENKA_MINUS As Boolean      '加工伝票_スクラップ金額を原価から差し引く
    Public gkinoMAC_SCRAPJUR_GENKA_PLUS As Boolean       '加工伝票_スクラップ重量を原価に加える
    Public gunyUSE_SCRAP_JUR As Integer                  'スクラップ重量を使用 0:しない/1:する
    ''' <summary>
    ''' Being Decimal, multiplying a weight by this unit price keeps exact decimal digits, with no
    ''' binary floating-point rounding.
    ''' </summary>
    Public gunySCRAP_JUR_GENTANKA As Decimal             'スクラップ重量原単価
    ''' <summary>
    ''' By name, these two NYUSYUKO flags go with USE_TEKIYOU and USE_JYUNOMEISAI further up,
    ''' although they are declared after the MAC block.
    ''' </summary>
    Public gkinoNYUSYUKO_HISSU_JYUNO As Boolean
    Public gkinoNYUSYUKO_PRIORITY_YUKOZAIKO As Boolean

End Module
