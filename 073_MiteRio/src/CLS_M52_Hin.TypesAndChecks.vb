' Defines the search-condition and product-record structures for the product master class, along
' with the database checks and the record normalisation that go with them. GetOneHinBnr and
' CheckCd_Lower build SQL limited to the current company and run it through
' m_Com01.ExecuteAdapter. Neither returns data rows; each turns the outcome into an integer status
' and returns -255 with a message in PO_ErrMsg when an exception occurs. StructCheck edits a
' gtypHin in place before it is used further. gtypHin.Initialize resets a record and, when asked,
' overlays company defaults that GetUserDefData reads from C15_UNYO. Option Strict Off lets
' GetUserDefData assign raw Object column values directly into enum and string fields, with the
' conversion happening at run time.
Option Strict Off
Option Explicit On

Imports System.Text

'商品マスタクラス
Partial Public Class CLS_M52_Hin

    Partial Structure gtypSearch
        ''' <summary>
        ''' Search conditions for product lookups. The string fields carry codes or patterns, and
        ''' the enum-typed fields hold enmFind* choices rather than the FKDef.genm* values that
        ''' gtypHin stores, so a condition value cannot be copied straight into a record field.
        ''' </summary>
        Dim Cd1 As String                       '商品コード(表示)
        Dim Cd2 As String                       '商品コード(帳票主キー)
        ''' <summary>
        ''' A code to leave out of the results, kept separate from the inclusive Cd1/Cd2 codes
        ''' above.
        ''' </summary>
        Dim Cd_Not As String                    '除外コード指定
        Dim Cd_Like As String                   '商品コード LikeXXX
        Dim Km_Like As String                   '商品検索キーLikeXXX
        Dim Nm_Like As String                   '商品名Like
        Dim Rm_Like As String                   '商品略名Like
        Dim JigyouCd As String                  '事業コード
        Dim HinBnrCd1 As String                 '商品分類コード１
        Dim HinBnrCd2 As String                 '商品分類コード２
        Dim HinBnrCd3 As String                 '商品分類コード３
        Dim HinBnrCd4 As String                 '商品分類コード４
        Dim HinBnrCd5 As String                 '商品分類コード５
        Dim HinBnrCd6 As String                 '商品分類コード６
        Dim KousyuCd As String                  '工種コード
        Dim KeijouCd As String                  '形状コード
        Dim HyoumenCd As String                 '表面処理コード
        Dim Sunpou1 As String                   '寸法１
        ''' <summary>
        ''' The flag-like conditions from here on use enmFind* enums, whereas the matching record
        ''' fields in gtypHin use FKDef.genm* or Integer types.
        ''' </summary>
        Dim SyokeihiFl As enmFindSyokeihiKbn    '諸経費区分
        Dim BugyoKariKmk As String              '部門仮科目
        Dim BugyoKariHjo As String              '部門仮補助科目
        Dim DaijinKariKmk As String             '台帳仮科目
        Dim DaijinKariHjo As String             '台帳仮補助科目
        Dim YayoiKariKmk As String              '弥生仮科目
        Dim YayoiKariHjo As String              '弥生仮補助科目
        Dim LotFl As enmFindLotFl               'ロット管理フラグ
        Dim ZaikoYouhi As enmFindZaikoYouhi     '在庫要否
        Dim KakerituYouhi As enmFindKakerituYouhi '掛率要否
        Dim HinSyuCdHtu As String          '品種コード（発注）
        Dim HinSyuCdSir As String          '品種コード（仕入）
        Dim HinSyuCdJyu As String          '品種コード（受注）
        Dim HinSyuCdUri As String          '品種コード（売上）
        Dim HinSyuCdNsk As String          '品種コード（在庫修正）
        Dim HinSyuCdPrd As String          '品種コード（生産）
        Dim HinKbn1 As String              '商品区分１
        Dim HinKbn2 As String              '商品区分２
        Dim HinKbn3 As String              '商品区分３
        Dim HinKbn4 As String              '商品区分４
        Dim HinKbn5 As String              '商品区分５
        Dim SurKanriKbn As enmFindSurKanriKbn   '数管理区分
        Dim ZaikoNagasaYouhi As enmFindZaikoNagasaYouhi '在庫長さ要否
        Dim JurKeiKbn As enmFindJurKeiKbn       '重量係数入力区分
        Dim TankaKbn As enmFindTankaKbn         '単価区分
        Dim GTankaKbn As enmFindGTankaKbn       '合計単価区分
        Dim JurInjiKbn As enmFindJurInjiKbn     '重量印字仕様
        Dim TanaHou As enmFindTanaHou           '棚卸方法
        Dim GenkaHou As enmFindGenkaHou         '原価方法
        Dim YoteiSurYouhi As enmFindYoteiSurYouhi           '予定数要否
        Dim TokskCd As String                   '得意先コード
        Dim SirskCd As String                   '仕入先コード
        Dim Bikou As String                     '備考
        Dim Bikou2 As String                    '備考2
        Dim Bikou3 As String                    '備考3
        Dim Sunpou_1_Tani As String
        Dim Sunpou_2_Tani As String
        Dim Sunpou_3_Tani As String
        Dim Sunpou_4_Tani As String
        ''' <summary>
        ''' This is a plain Integer here, while gtypHin.KANSEIHIN_FL is an FKDef.genmKanseihinFl
        ''' enum.
        ''' </summary>
        Dim KanseihinFl As Integer              '完成品フラグ
        ''' <summary>
        ''' This takes its enum from MstDef instead of the enmFind* family used by the other flag
        ''' conditions.
        ''' </summary>
        Dim SiyoKbn As MstDef.defFindSiyoKbn    '使用区分
        Dim Hindo As String                     '頻度
        Dim TrkSouko As String                  '登録倉庫
        ''' <summary>
        ''' Registration and change dates appear as pairs, each held as a string.
        ''' </summary>
        Dim TrkDate1 As String                  '登録日１
        Dim TrkDate2 As String                  '登録日２
        Dim MntDate1 As String                  '変更日１
        Dim MntDate2 As String                  '変更日２
        Dim Inpman As String                    '入力者コード
        Dim Cnter As Integer                    'CNTER
        ''' <summary>
        ''' SortKey and Junjo are not filters; they carry the ordering choice alongside the
        ''' conditions.
        ''' </summary>
        Dim SortKey As enmSortKey
        Dim Junjo As Integer                    '順序
    End Structure
    ''' <summary>
    ''' Checks whether a product classification row exists for the current company. It returns 0
    ''' when the query succeeds with a result, 15 when ExecuteAdapter reports Com01Err.Inv, and -255
    ''' on a read failure or an exception. The selected columns are fetched, but only the status
    ''' reaches the caller. PI_Cd1 takes no part in the SQL.
    ''' </summary>
    Public Function GetOneHinBnr(PI_Kbn As String,
                                 PI_Cd1 As String,
                                 PI_Cd As String,
                                 ByRef PO_ErrMsg As String) As Integer
        Dim wrkErr As Com01Def.Com01Err
        Dim wrkSql As String
        Dim wrkDs As DataSet = Nothing

        ' This default is the return value on every path that leaves without Return 0 or the 15
        ' assignment, which covers both the read-failure exit and the Catch block.
        GetOneHinBnr = -255

        Try
            PO_ErrMsg = ""
            wrkSql = ""

            wrkSql = "SELECT "
            wrkSql += " HNB.HIN_BNR_KBN, "
            wrkSql += " HNB.HIN_BNR_CD, "
            wrkSql += " HNB.HIN_BNR_NM, "
            wrkSql += " HNB.TRK_YMD, "
            wrkSql += " HNB.MNT_YMD, "
            wrkSql += " HNB.INPMAN, "
            wrkSql += " HNB.CNTER, "
            ' The left join keeps classification rows that have no matching staff record, and
            ' IsNull turns the missing short name into an empty string.
            wrkSql += " IsNull(TNT.TAN_RM, '') AS INPMAN_RM "
            wrkSql += "FROM "
            wrkSql += " M51_HIN_BNR AS HNB "
            ' The join matches on company as well as staff code, so a staff code that exists in
            ' another company is not picked up.
            wrkSql += "LEFT JOIN M29_TANTO AS TNT ON "
            wrkSql += " TNT.TAN_CD = HNB.INPMAN AND "
            wrkSql += " TNT.KAISYA_CD = HNB.KAISYA_CD "
            wrkSql += "WHERE "
            ' An empty kind or code drops that condition entirely. Each optional clause ends in
            ' "AND ", and the company clause that is always added closes the WHERE. For example,
            ' Kbn "1" with Cd "" gives WHERE HNB.HIN_BNR_KBN = '1' AND HNB.KAISYA_CD =
            ' '<company>'.
            If PI_Kbn <> "" Then
                ' Doubling single quotes keeps the value inside the SQL literal; an input of A'B
                ' becomes 'A''B'.
                wrkSql += " HNB.HIN_BNR_KBN = '" & PI_Kbn.Replace("'", "''") & "' AND "
            End If
            If PI_Cd <> "" Then
                wrkSql += " HNB.HIN_BNR_CD = '" & PI_Cd.Replace("'", "''") & "' AND "
            End If
            wrkSql += " HNB.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            wrkSql += "ORDER BY HNB.HIN_BNR_KBN, HNB.HIN_BNR_CD ASC "

            wrkDs = New DataSet
            wrkErr = m_Com01.ExecuteAdapter(wrkSql, wrkDs, "")
            ' A negative status means the read itself failed. The message is set and the function
            ' exits with -255 still in place.
            If wrkErr < 0 Then
                PO_ErrMsg = "商品分類マスタの読み込みに失敗しました。"
                Exit Function
            End If
            If wrkErr = Com01Def.Com01Err.Inv Then
                GetOneHinBnr = 15
                ' Setting the variable to Nothing after Dispose stops the Finally block from
                ' disposing the same DataSet a second time.
                wrkDs.Dispose()
                wrkDs = Nothing
                Exit Function
            End If
            wrkDs.Dispose()
            wrkDs = Nothing
            Return 0
        Catch ex As Exception
            ' Frame 0 is this method itself, so the message ends with the class type name and
            ' "GetOneHinBnr" beneath the exception text.
            Dim trace = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        trace.GetMethod.ReflectedType.ToString & vbCrLf &
                        trace.GetMethod.Name
        Finally
            ' Dispose errors are swallowed here so that cleanup cannot replace the status or
            ' message already chosen.
            Try
                If wrkDs IsNot Nothing Then
                    wrkDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Normalises a product record in place through ByRef; it rejects nothing. When SYOKEIHI_FL is
    ''' 1, stock management is forced to NotNeed. For any other value, all nine department, ledger
    ''' and Yayoi provisional account fields and sub-account flags are cleared. For example,
    ''' SYOKEIHI_FL 0 with BUGYO_KARI_KMK "X" comes back with "". The function returns 0, or -255
    ''' with a message only if an exception occurs.
    ''' </summary>
    Public Function StructCheck(ByRef PI_Struct As gtypHin,
                                ByRef PO_ErrMsg As String) As Integer
        StructCheck = -255

        Try
            PO_ErrMsg = ""

            ' Only the exact value 1 counts as the overhead case; 2 or -1 take the Else branch and
            ' lose their provisional accounts.
            If PI_Struct.SYOKEIHI_FL = 1 Then
                PI_Struct.ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Else
                PI_Struct.BUGYO_KARI_KMK = ""
                PI_Struct.BUGYO_KARI_HJO_FL = 0
                PI_Struct.BUGYO_KARI_HJO = ""
                PI_Struct.DAIJIN_KARI_KMK = ""
                PI_Struct.DAIJIN_KARI_HJO_FL = 0
                PI_Struct.DAIJIN_KARI_HJO = ""
                PI_Struct.YAYOI_KARI_KMK = ""
                PI_Struct.YAYOI_KARI_HJO_FL = 0
                PI_Struct.YAYOI_KARI_HJO = ""
            End If

            Return 0
        Catch ex As Exception
            Dim trace = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        trace.GetMethod.ReflectedType.ToString & vbCrLf &
                        trace.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Detects a code that matches an existing product only when case is ignored. It returns 0 when
    ''' no row matches or the stored code equals the input exactly after trimming. It returns -100
    ''' when the codes differ in case only; for example, stored "AB01" with input "ab01" matches
    ''' through LOWER, then fails the exact comparison. Read failures return -255 with a message. A
    ''' Nothing input throws on Trim and ends up in the Catch block as -255.
    ''' </summary>
    Public Function CheckCd_Lower(ByVal PI_cd As String, ByRef PO_ErrMsg As String) As Integer
        Dim wSql As New StringBuilder
        CheckCd_Lower = -255

        Dim wErr As Com01Def.Com01Err
        Dim wDs As New DataSet

        Try
            PO_ErrMsg = ""

            wSql.Length = 0
            wSql.AppendLine("SELECT HIN_CD FROM M52_HIN")
            wSql.AppendLine("WHERE ")
            ' Both sides are lowered in SQL, so the database match ignores case while the
            ' comparison below does not. The input is trimmed and has its quotes doubled before it
            ' goes into the literal.
            wSql.AppendLine(" LOWER(HIN_CD) = LOWER('" & PI_cd.Trim.Replace("'", "''") & "') ")
            wSql.AppendLine(" AND KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            wDs = New DataSet
            wErr = m_Com01.ExecuteAdapter(wSql.ToString, wDs, "")
            If wErr < 0 Then
                PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' When the result is Com01Err.Inv, the code returns 0 without touching the table, so
            ' the Rows(0) access below runs only for other non-negative statuses.
            If wErr = Com01Def.Com01Err.Inv Then
                Return 0
            End If

            ' Only the first returned row is compared. If several stored codes differ only in
            ' case, the result depends on which one the database returns first.
            If CStr(wDs.Tables(0).Rows(0).Item("HIN_CD")).Trim <> PI_cd.Trim Then
                Return -100
            End If

            Return 0
        Catch ex As Exception
            Dim trace = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        trace.GetMethod.ReflectedType.ToString & vbCrLf &
                        trace.GetMethod.Name
        Finally
            Try
                If wDs IsNot Nothing Then
                    wDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Holds the subset of product defaults that can be overridden per company through settings
    ''' rows. GetUserDefData fills it, and gtypHin.Initialize copies it into a record.
    ''' </summary>
    Public Structure gtypHinDef
        Dim SUR_TANI_NM As String
        Dim KANSEIHIN_FL As FKDef.genmKanseihinFl
        Dim JUR_HSU_FL As FKDef.genmJurHsuFl
        Dim SUR_KANRI_KBN As FKDef.genmSurKanriKbn
        ''' <summary>
        ''' The unit-price kinds are stored as strings, not enums, so any text read from settings is
        ''' accepted without conversion checks.
        ''' </summary>
        Dim TANKA_KBN As String
        Dim G_TANKA_KBN As String
        Dim KNG_HSU_FL As FKDef.genmKngHsuFl
        Dim TANA_HOU As FKDef.genmTanaHou
        Dim GENKA_HOU As FKDef.genmGenkaHou
        Dim LOT_FL As FKDef.genmLotFl
        ''' <summary>
        ''' These built-in values are the same ones gtypHin.Initialize assigns to the matching
        ''' fields. With no settings rows, Initialize(True) therefore produces the same record as
        ''' Initialize(False).
        ''' </summary>
        Public Sub Initialize()
            SUR_TANI_NM = ""                                      '数量単位名
            KANSEIHIN_FL = FKDef.genmKanseihinFl.Normal           '完成品フラグ
            JUR_HSU_FL = FKDef.genmJurHsuFl.MarumeJis             '重量端数処理方法
            SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur        '数量管理区分
            TANKA_KBN = "P"                                       '単価区分
            G_TANKA_KBN = "P"                                     '合計単価区分
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down                  '金額端数処理方法
            TANA_HOU = FKDef.genmTanaHou.StandardCost             '棚卸方法
            GENKA_HOU = FKDef.genmGenkaHou.StandardCost           '原価方法
            LOT_FL = FKDef.genmLotFl.Normal                       'ロット管理フラグ
        End Sub

    End Structure
    ''' <summary>
    ''' Loads the company's product defaults from the C15_UNYO settings table into the given
    ''' structure. It starts from the built-in values, then overwrites each field whose key appears
    ''' in the settings. The method is called only from gtypHin.Initialize. It reports nothing back,
    ''' so every failure leaves built-in or partly loaded values in place.
    ''' </summary>
    Private Sub GetUserDefData(ByRef PO_TokskDef As gtypHinDef)

        Dim wrkSql As New StringBuilder
        Dim wrkDs As DataSet = Nothing

        Try
            ' Initialising first means a missing key, a failed query or an early exception all
            ' still leave usable defaults.
            PO_TokskDef.Initialize()

            'デフォルト設定の取得
            wrkSql.Length = 0
            wrkSql.AppendLine("SELECT UNYO_KEY, UNYO_VAL ")
            wrkSql.AppendLine("FROM C15_UNYO ")
            ' LIKE with wildcards on both sides fetches any key containing M52Def. The Select Case
            ' below then keeps only exact key names, so other matching keys are ignored.
            wrkSql.AppendLine("WHERE UNYO_KEY LIKE '%M52Def%' AND KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            wrkDs = New DataSet
            ' Any non-zero status, including negative failures, ends the load with the built-in
            ' defaults.
            If m_Com01.ExecuteAdapter(wrkSql.ToString, wrkDs, "") <> 0 Then
                Return
            End If

            ' Rows are applied in result order, so if a key appears twice, the later row wins.
            For ii As Integer = 0 To wrkDs.Tables(0).Rows.Count - 1
                Select Case CStr(wrkDs.Tables(0).Rows(ii).Item("UNYO_KEY"))
                    Case "M52Def_SUR_TANI_NM"
                        PO_TokskDef.SUR_TANI_NM = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                    Case "M52Def_KANSEIHIN_FL"
                        ' Under Option Strict Off, the Object value is converted to the enum at
                        ' run time. A value that cannot convert throws, and the empty Catch then
                        ' stops the loop, keeping fields already assigned and leaving the rest at
                        ' their defaults.
                        PO_TokskDef.KANSEIHIN_FL = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                    Case "M52Def_JUR_HSU_FL"
                        PO_TokskDef.JUR_HSU_FL = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                    Case "M52Def_SUR_KANRI_KBN"
                        PO_TokskDef.SUR_KANRI_KBN = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                    Case "M52Def_TANKA_KBN"
                        PO_TokskDef.TANKA_KBN = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                    Case "M52Def_G_TANKA_KBN"
                        PO_TokskDef.G_TANKA_KBN = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                    Case "M52Def_KNG_HSU_FL"
                        PO_TokskDef.KNG_HSU_FL = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                    Case "M52Def_TANA_HOU"
                        PO_TokskDef.TANA_HOU = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                    Case "M52Def_GENKA_HOU"
                        PO_TokskDef.GENKA_HOU = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                    Case "M52Def_LOT_FL"
                        PO_TokskDef.LOT_FL = wrkDs.Tables(0).Rows(ii).Item("UNYO_VAL")
                End Select
            Next

        Catch ex As Exception
        Finally
            Try
                If wrkDs IsNot Nothing Then
                    wrkDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' A full product master record holding codes, their display names, pricing, inventory values
    ''' and audit fields. It is reset by Initialize and normalised by StructCheck.
    ''' </summary>
    Public Structure gtypHin
        Dim CD As String                '検索キー
        Dim KM As String                '検索キー名
        Dim NM1 As String               '商品名１
        Dim NM2 As String               '商品名２
        Dim SUNPOU_INJI_FL As FKDef.genmSunpouInjiFl     '寸法印字フラグ
        Dim KANSEIHIN_FL As FKDef.genmKanseihinFl       '完成品フラグ
        Dim RM As String                '商品略名
        Dim SUNPOU_1 As Decimal         '寸法１
        Dim SUNPOU_2 As Decimal         '寸法２
        Dim SUNPOU_3 As Decimal         '寸法３
        Dim SUNPOU_4 As Decimal         '寸法４
        Dim LOT_FL As FKDef.genmLotFl         'ロット管理フラグ
        Dim JIGYOU_CD As String         '事業コード
        Dim JIGYOU_RM As String         '事業名
        Dim KOUSYU_CD As String         '工種コード
        Dim KOUSYU_NM As String         '工種名
        Dim HIJYU As Decimal            '比重
        Dim KEIJOU_CD As String         '形状コード
        Dim KEIJOU_NM As String         '形状名
        Dim HYOMEN_CD As String         '表面処理コード
        Dim HYOMEN_NM As String         '表面処理名
        Dim METUKE As Decimal           'メッキ目付割増率
        Dim JUR_KEI_FL As FKDef.genmJurKeiFl
        Dim HIN_BNR_CD1 As String       '商品分類コード１
        Dim HIN_BNR_NM1 As String       '商品分類名１
        Dim HIN_BNR_CD2 As String       '商品分類コード２
        Dim HIN_BNR_NM2 As String       '商品分類名２
        Dim HIN_BNR_CD3 As String       '商品分類コード３
        Dim HIN_BNR_NM3 As String       '商品分類名３
        Dim HIN_BNR_CD4 As String       '商品分類コード４ 
        Dim HIN_BNR_NM4 As String       '商品分類名４
        Dim HIN_BNR_CD5 As String       '商品分類コード５
        Dim HIN_BNR_NM5 As String       '商品分類名５
        Dim HIN_BNR_CD6 As String       '商品分類コード６
        Dim HIN_BNR_NM6 As String       '商品分類名６
        ''' <summary>
        ''' StructCheck treats exactly 1 as the overhead case, which decides whether the provisional
        ''' account fields below survive.
        ''' </summary>
        Dim SYOKEIHI_FL As Integer      '諸経費フラグ
        ''' <summary>
        ''' These nine fields are cleared by StructCheck whenever SYOKEIHI_FL is not 1.
        ''' </summary>
        Dim BUGYO_KARI_KMK As String                '部門仮科目
        Dim BUGYO_KARI_HJO_FL As Integer            '部門仮補助フラグ
        Dim BUGYO_KARI_HJO As String                '部門仮補助科目
        Dim DAIJIN_KARI_KMK As String               '台帳仮科目
        Dim DAIJIN_KARI_HJO_FL As Integer           '台帳仮補助フラグ
        Dim DAIJIN_KARI_HJO As String               '台帳仮補助科目
        Dim YAYOI_KARI_KMK As String                '弥生仮科目
        Dim YAYOI_KARI_HJO_FL As Integer            '弥生仮補助フラグ
        Dim YAYOI_KARI_HJO As String                '弥生仮補助科目
        ''' <summary>
        ''' Initialize sets this to Need, but StructCheck forces NotNeed when SYOKEIHI_FL is 1.
        ''' </summary>
        Dim ZAIKO_YOUHI As FKDef.genmZaikoYouhi             '在庫要否
        Dim KAKERITU_YOUHI As FKDef.genmKakerituYouhi       '掛率要否
        Dim HIN_SYU_CD_HTU As String    '品種コード（発注）
        Dim HIN_SYU_RM_HTU As String    '品種名（発注）
        Dim HIN_SYU_CD_SIR As String    '品種コード（仕入）
        Dim HIN_SYU_RM_SIR As String    '品種名（仕入）
        Dim HIN_SYU_CD_JYU As String    '品種コード（受注）
        Dim HIN_SYU_RM_JYU As String    '品種名（受注）
        Dim HIN_SYU_CD_URI As String    '品種コード（売上）
        Dim HIN_SYU_RM_URI As String    '品種名（売上）
        Dim HIN_SYU_CD_NSK As String    '品種コード（在庫修正）
        Dim HIN_SYU_RM_NSK As String    '品種名（在庫修正）
        Dim HIN_SYU_CD_PRD As String    '品種コード（生産）
        Dim HIN_SYU_RM_PRD As String    '品種名（生産）
        Dim HIN_KBN1 As String          '商品区分１
        Dim HIN_KBN2 As String          '商品区分２
        Dim HIN_KBN3 As String          '商品区分３
        Dim HIN_KBN4 As String          '商品区分４
        Dim HIN_KBN5 As String          '商品区分５
        Dim SUR_KANRI_KBN As FKDef.genmSurKanriKbn       '数量管理区分
        Dim TANKA_KBN As String         '単価区分
        Dim G_TANKA_KBN As String       '合計単価区分
        Dim KAZEI_URICD As String       '課税区分（売上）
        Dim KAZEI_URIRM As String       '課税区分名（売上）
        Dim KAZEI_SIRCD As String       '課税区分（仕入）
        Dim KAZEI_SIRRM As String       '課税区分名（仕入）
        Dim TANA_HOU As FKDef.genmTanaHou           '棚卸方法
        Dim GENKA_HOU As FKDef.genmGenkaHou           '原価方法
        Dim YOTEI_SUR_YOUHI As FKDef.genmYoteiSurYouhi '予定数要否
        Dim YOTEI_SUR As Decimal            '予定数
        Dim CHG_TNK_YMD As String           '単価変更日
        Dim SUR_HGEN_TNK_NUKI As Decimal    '数量（発生時単価（抜））
        Dim JUR_HGEN_TNK_NUKI As Decimal    '重量（発生時単価（抜））
        Dim JUR_HGEN_TNK_ As Decimal        '重量（発生時単価）
        Dim SUR_HSIR_TNK_NUKI As Decimal    '数量（発生時仕入単価（抜））
        Dim JUR_HSIR_TNK_NUKI As Decimal    '重量（発生時仕入単価（抜））
        Dim SUR_HURI_TNK_NUKI As Decimal    '数量（発生時売上単価（抜））平均
        Dim JUR_HURI_TNK_NUKI As Decimal    '重量（発生時売上単価（抜））平均
        Dim SUR_URI_TNK1_NUKI As Decimal    '数量（発生時売上単価１（抜））
        Dim SUR_URI_TNK2_NUKI As Decimal    '数量（発生時売上単価２（抜））
        Dim SUR_URI_TNK3_NUKI As Decimal    '数量（発生時売上単価３（抜））
        Dim SUR_URI_TNK4_NUKI As Decimal    '数量（発生時売上単価４（抜））
        Dim JUR_URI_TNK1_NUKI As Decimal    '重量（発生時売上単価１（抜））
        Dim JUR_URI_TNK2_NUKI As Decimal    '重量（発生時売上単価２（抜））
        Dim JUR_URI_TNK3_NUKI As Decimal    '重量（発生時売上単価３（抜））
        Dim JUR_URI_TNK4_NUKI As Decimal    '重量（発生時売上単価４（抜））
        ''' <summary>
        ''' The _BF fields hold earlier values of the sales unit prices above, kept for comparison
        ''' with the current figures.
        ''' </summary>
        Dim SUR_HURI_TNK_NUKI_BF As Decimal    '数量（発生時売上単価（抜））平均(前回比較用）
        Dim JUR_HURI_TNK_NUKI_BF As Decimal    '重量（発生時売上単価（抜））平均(前回比較用）
        Dim SUR_URI_TNK1_NUKI_BF As Decimal    '数量（発生時売上単価１（抜））(前回比較用）
        Dim SUR_URI_TNK2_NUKI_BF As Decimal    '数量（発生時売上単価２（抜））(前回比較用）
        Dim SUR_URI_TNK3_NUKI_BF As Decimal    '数量（発生時売上単価３（抜））(前回比較用）
        Dim SUR_URI_TNK4_NUKI_BF As Decimal    '数量（発生時売上単価４（抜））(前回比較用）
        Dim JUR_URI_TNK1_NUKI_BF As Decimal    '重量（発生時売上単価１（抜））(前回比較用）
        Dim JUR_URI_TNK2_NUKI_BF As Decimal    '重量（発生時売上単価２（抜））(前回比較用）
        Dim JUR_URI_TNK3_NUKI_BF As Decimal    '重量（発生時売上単価３（抜））(前回比較用）
        Dim JUR_URI_TNK4_NUKI_BF As Decimal    '重量（発生時売上単価４（抜））(前回比較用）
        Dim SUR_ZAI_TNK As Decimal          '数量（在庫単価）
        Dim JUR_ZAI_TNK As Decimal          '重量（在庫単価）
        Dim SUR_ENDS_DAY As String          '数量（終期棚卸日）
        Dim SUR_ENDS_TNK_NUKI As Decimal    '数量（終期棚卸単価（抜））
        Dim JUR_ENDS_DAY As String          '重量（終期棚卸日）
        Dim JUR_ENDS_TNK_NUKI As Decimal    '重量（終期棚卸単価（抜））
        Dim SUR_ENDU_DAY As String          '数量（前期末棚卸日）
        Dim SUR_ENDU_TNK_NUKI As Decimal    '数量（前期末棚卸単価（抜））
        Dim JUR_ENDU_DAY As String          '重量（前期末棚卸日）
        Dim JUR_ENDU_TNK_NUKI As Decimal    '重量（前期末棚卸単価（抜））
        Dim SUR_TANI_NM As String       '数量単位名
        Dim TOKSK_CD As String          '得意先コード
        Dim TOKSK_RM As String          '得意先略名
        Dim SIRSK_CD As String          '仕入先コード
        Dim SIRSK_RM As String          '仕入先略名
        Dim LEAD_TIME As Integer        'リードタイム
        Dim TANI_JUR As Decimal         '単位重量
        Dim KNG_HSU_FL As FKDef.genmKngHsuFl       '金額端数処理方法
        Dim JUR_HSU_FL As FKDef.genmJurHsuFl       '重量端数処理方法
        Dim BIKOU As String             '備考１
        Dim BIKOU2 As String            '備考２
        Dim BIKOU3 As String            '備考３
        Dim SUNPOU_1_TANI As String     '寸法１単位
        Dim SUNPOU_2_TANI As String     '寸法２単位
        Dim SUNPOU_3_TANI As String     '寸法３単位
        Dim SUNPOU_4_TANI As String     '寸法４単位
        Dim SIYO_KBN As FKDef.genmSiyoKbn             '使用区分
        Dim HINDO As String                 '頻度
        Dim DEN_CNT As Integer              '伝票登録有（0：無、1：有）
        Dim KANSEIHIN_CNT As Integer        '完成品登録有（0：無、1：有）
        ''' <summary>
        ''' List is a reference type, so copying a gtypHin shares these lists between both copies. A
        ''' record that has not been through Initialize holds Nothing here.
        ''' </summary>
        Dim TrkSoukoCd As List(Of String)   '登録倉庫コード。
        Dim TrkSoukoRm As List(Of String)   '登録倉庫略名。
        Dim TRK_YMD As String               '登録日
        Dim MNT_YMD As String               '変更日
        Dim INPMAN As String                '入力者コード
        Dim INPMAN_RM As String             '入力者略名
        ''' <summary>
        ''' Initialize sets this to -1 rather than 0.
        ''' </summary>
        Dim CNTER As Integer                'CNTER
        Dim KousinSiji As MstDef.defKousin  '更新指示。

        ''' <summary>
        ''' 初期化。
        ''' </summary>
        ''' <param name="PI_UserMstDef"></param>
        Public Overloads Sub Initialize(Optional PI_UserMstDef As Boolean = False)

            ' Each field is reset explicitly. The structure is a value type, so this replaces
            ' whatever a reused variable held before, including allocating fresh warehouse lists.
            CD = ""                     '検索キー
            KM = ""                     '検索キー名
            NM1 = ""                    '商品名１
            NM2 = ""                    '商品名２
            SUNPOU_INJI_FL = FKDef.genmSunpouInjiFl.InjiOff '寸法印字フラグ
            KANSEIHIN_FL = FKDef.genmKanseihinFl.Normal     '完成品フラグ
            RM = ""                     '商品略名
            SUNPOU_1 = 0                '寸法１                      
            SUNPOU_2 = 0                '寸法２                      
            SUNPOU_3 = 0                '寸法３                       
            SUNPOU_4 = 0                '寸法４                       
            LOT_FL = FKDef.genmLotFl.Normal         'ロット管理フラグ
            JIGYOU_CD = ""              '事業コード                      
            JIGYOU_RM = ""              '事業名                       
            KOUSYU_CD = ""              '工種コード                       
            KOUSYU_NM = ""              '工種名                       
            HIJYU = 0                   '比重                       
            KEIJOU_CD = ""              '形状コード
            KEIJOU_NM = ""              '形状名
            JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed '重量係数フラグ
            HYOMEN_CD = ""              '表面処理コード                       
            HYOMEN_NM = ""              '表面処理名
            METUKE = 0                  '目付割増率
            HIN_BNR_CD1 = ""             '商品分類コード１                       
            HIN_BNR_NM1 = ""             '商品分類名１                  
            HIN_BNR_CD2 = ""             '商品分類コード２                       
            HIN_BNR_NM2 = ""             '商品分類名２                       
            HIN_BNR_CD3 = ""             '商品分類コード３                       
            HIN_BNR_NM3 = ""             '商品分類名３
            HIN_BNR_CD4 = ""             '商品分類コード４
            HIN_BNR_NM4 = ""             '商品分類名４
            HIN_BNR_CD5 = ""             '商品分類コード５
            HIN_BNR_NM5 = ""             '商品分類名５
            HIN_BNR_CD6 = ""             '商品分類コード６
            HIN_BNR_NM6 = ""             '商品分類名６
            ' A fresh record has SYOKEIHI_FL 0, so StructCheck would take the clearing branch for
            ' it.
            SYOKEIHI_FL = 0              '諸経費フラグ                       
            BUGYO_KARI_KMK = ""          '部門仮科目                  
            BUGYO_KARI_HJO_FL = 0        '部門仮補助フラグ
            BUGYO_KARI_HJO = ""            '部門仮補助科目
            DAIJIN_KARI_KMK = ""         '台帳仮科目
            DAIJIN_KARI_HJO_FL = 0       '台帳仮補助フラグ                       
            DAIJIN_KARI_HJO = ""    '台帳仮補助科目
            YAYOI_KARI_KMK = ""           '弥生仮科目                       
            YAYOI_KARI_HJO_FL = 0      '弥生仮補助フラグ                       
            YAYOI_KARI_HJO = ""   '弥生仮補助科目

            ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need '在庫要否
            KAKERITU_YOUHI = FKDef.genmKakerituYouhi.Need '掛率要否

            HIN_SYU_CD_HTU = ""
            HIN_SYU_RM_HTU = ""
            HIN_SYU_CD_SIR = ""
            HIN_SYU_RM_SIR = ""
            HIN_SYU_CD_JYU = ""
            HIN_SYU_RM_JYU = ""
            HIN_SYU_CD_URI = ""
            HIN_SYU_RM_URI = ""
            HIN_SYU_CD_NSK = ""
            HIN_SYU_RM_NSK = ""
            HIN_SYU_CD_PRD = ""
            HIN_SYU_RM_PRD = ""
            HIN_KBN1 = ""
            HIN_KBN2 = ""
            HIN_KBN3 = ""
            HIN_KBN4 = ""
            HIN_KBN5 = ""
            SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur '数量管理区分
            TANKA_KBN = "P"
            G_TANKA_KBN = "P"
            KAZEI_URICD = ""
            KAZEI_URIRM = ""
            KAZEI_SIRCD = ""
            KAZEI_SIRRM = ""
            TANA_HOU = FKDef.genmTanaHou.StandardCost '棚卸方法
            GENKA_HOU = FKDef.genmGenkaHou.StandardCost '原価方法
            YOTEI_SUR_YOUHI = FKDef.genmYoteiSurYouhi.NotNeed '予定数要否
            YOTEI_SUR = 0
            CHG_TNK_YMD = ""
            SUR_HGEN_TNK_NUKI = 0
            JUR_HGEN_TNK_NUKI = 0
            JUR_HGEN_TNK_ = 0
            SUR_HSIR_TNK_NUKI = 0
            JUR_HSIR_TNK_NUKI = 0
            SUR_HURI_TNK_NUKI = 0
            JUR_HURI_TNK_NUKI = 0
            SUR_URI_TNK1_NUKI = 0
            SUR_URI_TNK2_NUKI = 0
            SUR_URI_TNK3_NUKI = 0
            SUR_URI_TNK4_NUKI = 0
            JUR_URI_TNK1_NUKI = 0
            JUR_URI_TNK2_NUKI = 0
            JUR_URI_TNK3_NUKI = 0
            JUR_URI_TNK4_NUKI = 0
            SUR_HURI_TNK_NUKI_BF = 0
            JUR_HURI_TNK_NUKI_BF = 0
            SUR_URI_TNK1_NUKI_BF = 0
            SUR_URI_TNK2_NUKI_BF = 0
            SUR_URI_TNK3_NUKI_BF = 0
            SUR_URI_TNK4_NUKI_BF = 0
            JUR_URI_TNK1_NUKI_BF = 0
            JUR_URI_TNK2_NUKI_BF = 0
            JUR_URI_TNK3_NUKI_BF = 0
            JUR_URI_TNK4_NUKI_BF = 0
            SUR_ZAI_TNK = 0
            JUR_ZAI_TNK = 0
            SUR_ENDS_DAY = ""    '数量（終期棚卸日）
            SUR_ENDS_TNK_NUKI = 0    '数量（終期棚卸単価（抜））
            JUR_ENDS_DAY = ""    '重量（終期棚卸日）
            JUR_ENDS_TNK_NUKI = 0    '重量（終期棚卸単価（抜））
            SUR_ENDU_DAY = ""    '数量（前期末棚卸日）
            SUR_ENDU_TNK_NUKI = 0    '数量（前期末棚卸単価（抜））
            JUR_ENDU_DAY = ""    '重量（前期末棚卸日）
            JUR_ENDU_TNK_NUKI = 0    '重量（前期末棚卸単価（抜））
            TOKSK_CD = ""
            TOKSK_RM = ""
            SIRSK_CD = ""
            SIRSK_RM = ""
            LEAD_TIME = 0
            TANI_JUR = 0
            SUR_TANI_NM = ""
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down        '金額端数処理方法
            JUR_HSU_FL = FKDef.genmJurHsuFl.MarumeJis   '重量端数処理方法

            BIKOU = ""              '備考１                       
            BIKOU2 = ""             '備考２
            BIKOU3 = ""             '備考３

            SUNPOU_1_TANI = ""      '寸法１単位                      
            SUNPOU_2_TANI = ""      '寸法２単位                       
            SUNPOU_3_TANI = ""      '寸法３単位                       
            SUNPOU_4_TANI = ""      '寸法４単位                       
            SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn '使用区分                            
            HINDO = ""                          '頻度                       
            DEN_CNT = 0                         '伝票登録数                       
            KANSEIHIN_CNT = 0                   '完成品登録数
            TrkSoukoCd = New List(Of String)    '登録倉庫コード。
            TrkSoukoRm = New List(Of String)    '登録倉庫略名。
            TRK_YMD = ""                '登録日                       
            MNT_YMD = ""                '変更日                       
            INPMAN = ""                 '入力者コード
            INPMAN_RM = ""              '入力者
            ' This is the only field that Initialize starts at -1.
            CNTER = -1                  'CNTER                         

            ' New records start with the update instruction set to Skip.
            KousinSiji = MstDef.defKousin.Skip

            ' When True, only the ten fields held by gtypHinDef are replaced by company defaults;
            ' every other field keeps the value set above.
            If PI_UserMstDef Then
                '完成品初期値等をデフォルトに戻す。
                Dim nd As gtypHinDef
                ' The new gtypHinDef has empty fields until GetUserDefData calls its Initialize.
                nd = New gtypHinDef
                Dim mst As CLS_M52_Hin
                ' The structure has no instance of the class, so it creates one on FK01.gcnnMain.
                ' As a nested type, it can call the Private GetUserDefData.
                mst = New CLS_M52_Hin(FK01.gcnnMain)
                'デフォルト設定の取得
                mst.GetUserDefData(nd)
                ' If loading failed, nd still holds the built-in defaults, so these assignments
                ' write the same values already set above.
                SUR_TANI_NM = nd.SUR_TANI_NM
                KANSEIHIN_FL = nd.KANSEIHIN_FL
                JUR_HSU_FL = nd.JUR_HSU_FL
                SUR_KANRI_KBN = nd.SUR_KANRI_KBN
                TANKA_KBN = nd.TANKA_KBN
                G_TANKA_KBN = nd.G_TANKA_KBN
                KNG_HSU_FL = nd.KNG_HSU_FL
                TANA_HOU = nd.TANA_HOU
                GENKA_HOU = nd.GENKA_HOU
                LOT_FL = nd.LOT_FL
            End If

        End Sub

    End Structure

End Class
