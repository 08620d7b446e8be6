' Maps an item ID string and an enmTaisyo target to a KoumokuDef holding that item's Japanese
' display name and its Key flag. The single function creates a fresh KoumokuDef, lets Initialize
' set its defaults, stamps the ID, then one Select Case fills JpnNm and Key. Most items get fixed
' values. The address, postal code, phone, closing date and amount items vary with the target, and
' the four document-number items vary with the global numbering setting in g_Saiban. An ID with no
' matching case only raises a message box, and the function still returns the object.
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Module MDL_C22_001

    ''' <summary>
    ''' Each call builds and returns a new object, so a caller can change the result without
    ''' affecting definitions returned by other calls. PI_Taisyo matters only for the cases that
    ''' test it; every other case ignores it.
    ''' </summary>
    Function MakeKoumokuDef(ByVal PI_KoumokuID As String, ByVal PI_Taisyo As enmTaisyo) As KoumokuDef
        Dim RtKoumokuDef As KoumokuDef = New KoumokuDef
        ' Initialize runs before any field is assigned, so the ID and the values chosen below
        ' replace its defaults instead of being reset by it. Any field that a case leaves alone
        ' keeps the value Initialize gave it.
        RtKoumokuDef.Initialize()
        RtKoumokuDef.ID = PI_KoumokuID

        ' Matching is on the exact ID string. One case further down lists four IDs that share a
        ' single label.
        Select Case PI_KoumokuID
            Case "DEN_YMD"      '伝票日付
                RtKoumokuDef.JpnNm = "伝票日付"
                ' Of all the date items handled here, only DEN_YMD and NOUKI_YMD are flagged Key.
                RtKoumokuDef.Key = True

            Case "NOUKI_YMD"    '納期
                RtKoumokuDef.JpnNm = "納期"
                RtKoumokuDef.Key = True

            ' HAIT_YMD carries one combined label for the shipping date and the receiving date and
            ' does not check PI_Taisyo.
            Case "HAIT_YMD"     '出庫日・入荷日
                RtKoumokuDef.JpnNm = "出庫日・入荷日"
                RtKoumokuDef.Key = False

            Case "MIT_NO"       '見積No
                RtKoumokuDef.JpnNm = "見積No"
                ' Key is True only when g_Saiban.SaibanHou_Mit equals Nyuryoku, and any other
                ' numbering method gives False. The setting is read on every call, so a change to
                ' g_Saiban takes effect on the next definition built.
                If g_Saiban.SaibanHou_Mit = FKDef.genmSaibanHou.Nyuryoku Then RtKoumokuDef.Key = True Else RtKoumokuDef.Key = False

            Case "JYU_NO"       '受注No
                RtKoumokuDef.JpnNm = "受注No"
                ' This case reads the same SaibanHou_Mit setting as MIT_NO, so 受注No, 発注No and 伝票番号
                ' always get the same Key value that MIT_NO gets.
                If g_Saiban.SaibanHou_Mit = FKDef.genmSaibanHou.Nyuryoku Then RtKoumokuDef.Key = True Else RtKoumokuDef.Key = False

            Case "HTU_NO"       '発注No
                RtKoumokuDef.JpnNm = "発注No"
                If g_Saiban.SaibanHou_Mit = FKDef.genmSaibanHou.Nyuryoku Then RtKoumokuDef.Key = True Else RtKoumokuDef.Key = False

            Case "DEN_NO"       '伝票番号
                RtKoumokuDef.JpnNm = "伝票番号"
                If g_Saiban.SaibanHou_Mit = FKDef.genmSaibanHou.Nyuryoku Then RtKoumokuDef.Key = True Else RtKoumokuDef.Key = False

            Case "JYU_KAKUDO"   '受注確度
                RtKoumokuDef.JpnNm = "受注確度"
                RtKoumokuDef.Key = False

            Case "SHIHA_HOU"    '支払条件
                RtKoumokuDef.JpnNm = "支払条件"
                RtKoumokuDef.Key = False

            Case "NOUNYU_KIGEN" '納入期限
                RtKoumokuDef.JpnNm = "納入期限"
                RtKoumokuDef.Key = False

            Case "YUKO_KIGEN"   '有効期限
                RtKoumokuDef.JpnNm = "有効期限"
                RtKoumokuDef.Key = False

            Case "GENKAKE_FL"   '現掛区分
                RtKoumokuDef.JpnNm = "現掛区分"
                RtKoumokuDef.Key = False

            Case "TAX_PROC_FL"  '税処理区分
                RtKoumokuDef.JpnNm = "税処理区分"
                RtKoumokuDef.Key = False

            Case "TAN_CD"       '担当者コード
                RtKoumokuDef.JpnNm = "担当者コード"
                RtKoumokuDef.Key = False

            Case "GOTANTOU"     'ご担当者名
                RtKoumokuDef.JpnNm = "ご担当者名"
                RtKoumokuDef.Key = False

            Case "SIRSK_CD"     '仕入先コード
                RtKoumokuDef.JpnNm = "仕入先コード"
                ' Supplier and payee codes are flagged Key, while the supplier name lines below
                ' are not.
                RtKoumokuDef.Key = True

            Case "SIHSK_CD"     '支払先コード
                RtKoumokuDef.JpnNm = "支払先コード"
                RtKoumokuDef.Key = True
            Case "SIRSK_NM1"    '仕入先名１
                RtKoumokuDef.JpnNm = "仕入先名１"
                RtKoumokuDef.Key = False
            Case "SIRSK_NM2"    '仕入先名２
                RtKoumokuDef.JpnNm = "仕入先名２"
                RtKoumokuDef.Key = False

            Case "TOKSK_CD"     '得意先コード
                RtKoumokuDef.JpnNm = "得意先コード"
                RtKoumokuDef.Key = True

            Case "SEQSK_CD"     '請求先コード
                RtKoumokuDef.JpnNm = "請求先コード"
                RtKoumokuDef.Key = True

            Case "TOKSK_NM1"    '得意先名１
                RtKoumokuDef.JpnNm = "得意先名１"
                RtKoumokuDef.Key = False
            Case "TOKSK_NM2"    '得意先名２
                RtKoumokuDef.JpnNm = "得意先名２"
                RtKoumokuDef.Key = False
            Case "TIKU_CD"      '地区コード
                RtKoumokuDef.JpnNm = "地区コード"
                RtKoumokuDef.Key = False
            Case "TOKSK_TNO"    '先方注文No
                RtKoumokuDef.JpnNm = "先方注文No"
                RtKoumokuDef.Key = False
            Case "KAKOU_FL"     '加工伝票区分
                RtKoumokuDef.JpnNm = "加工伝票区分"
                RtKoumokuDef.Key = False
            Case "HTU_STATE"    '発注状況
                RtKoumokuDef.JpnNm = "発注状況"
                RtKoumokuDef.Key = False

            Case "KENMEI"       '件名
                RtKoumokuDef.JpnNm = "件名"
                RtKoumokuDef.Key = False
            Case "NOUNYU_CD"    '納入先コード
                RtKoumokuDef.JpnNm = "納入先コード"
                RtKoumokuDef.Key = False
            Case "NOUNYU_NM1"   '納入先名１
                RtKoumokuDef.JpnNm = "納入先名１"
                RtKoumokuDef.Key = False
            Case "NOUNYU_NM2"   '納入先名２
                RtKoumokuDef.JpnNm = "納入先名２"
                RtKoumokuDef.Key = False

            Case "CHOKUSO_CD"   '直送先コード
                RtKoumokuDef.JpnNm = "直送先コード"
                RtKoumokuDef.Key = False
            Case "CHOKUSO_NM1"  '直送先名１
                RtKoumokuDef.JpnNm = "直送先名１"
                RtKoumokuDef.Key = False
            Case "CHOKUSO_NM2"  '直送先名２
                RtKoumokuDef.JpnNm = "直送先名２"
                RtKoumokuDef.Key = False

            Case "POST_NO"      '郵便番号
                ' Mit, Jyu and Uri targets label the postal code as the delivery destination's.
                ' Every other target, for example Nyk or Sha, falls through to the direct-shipment
                ' label. Or evaluates both comparisons, which is harmless for enum values.
                If PI_Taisyo = enmTaisyo.Mit Or PI_Taisyo = enmTaisyo.Jyu Or PI_Taisyo = enmTaisyo.Uri Then
                    '見積・受注・売上時は‘納入先’の郵便番号
                    RtKoumokuDef.JpnNm = "納入先郵便番号"
                Else
                    RtKoumokuDef.JpnNm = "直送先郵便番号"
                End If
                RtKoumokuDef.Key = False

            Case "ADR1"         '住所１
                ' This case uses the same target split as POST_NO. It sets only JpnNm, so Key
                ' stays at whatever Initialize gave it, whereas ADR2 and TELNO set Key to False
                ' explicitly.
                If PI_Taisyo = enmTaisyo.Mit Or PI_Taisyo = enmTaisyo.Jyu Or PI_Taisyo = enmTaisyo.Uri Then
                    '見積・受注・売上時は‘納入先’の住所
                    RtKoumokuDef.JpnNm = "納入先住所１"
                Else
                    RtKoumokuDef.JpnNm = "直送先住所１"
                End If

            Case "ADR2"         '住所２
                If PI_Taisyo = enmTaisyo.Mit Or PI_Taisyo = enmTaisyo.Jyu Or PI_Taisyo = enmTaisyo.Uri Then
                    '見積・受注・売上時は‘納入先’の住所
                    RtKoumokuDef.JpnNm = "納入先住所２"
                Else
                    RtKoumokuDef.JpnNm = "直送先住所２"
                End If
                RtKoumokuDef.Key = False

            Case "TELNO"        '電話番号
                If PI_Taisyo = enmTaisyo.Mit Or PI_Taisyo = enmTaisyo.Jyu Or PI_Taisyo = enmTaisyo.Uri Then
                    '見積・受注・売上時は‘納入先’の電話番号
                    RtKoumokuDef.JpnNm = "納入先電話番号"
                Else
                    RtKoumokuDef.JpnNm = "直送先電話番号"
                End If
                RtKoumokuDef.Key = False

            Case "SIME_YMD"     '締年月日
                ' Uri and Nyk get the billing closing-date label, and all other targets, including
                ' Mit, Jyu and Sha, get the payment closing-date label. For example, PI_Taisyo =
                ' Sha gives 支払締切日.
                If PI_Taisyo = enmTaisyo.Uri Or PI_Taisyo = enmTaisyo.Nyk Then
                    RtKoumokuDef.JpnNm = "請求締切日"
                Else
                    RtKoumokuDef.JpnNm = "支払締切日"
                End If
                RtKoumokuDef.Key = False

            Case "KEIJO_FL"     '計上フラグ
                RtKoumokuDef.JpnNm = "計上フラグ"
                RtKoumokuDef.Key = False

            Case "TEKI_CD"      '摘要コード
                RtKoumokuDef.JpnNm = "摘要コード"
                RtKoumokuDef.Key = False

            Case "TEKI_NM1"     '摘要１
                RtKoumokuDef.JpnNm = "摘要１"
                RtKoumokuDef.Key = False

            Case "TEKI_NM2"     '摘要２
                RtKoumokuDef.JpnNm = "摘要２"
                RtKoumokuDef.Key = False

            Case "MEMO"         'メモ
                RtKoumokuDef.JpnNm = "メモ"
                RtKoumokuDef.Key = False

            ' DENKU_CD, SOUKO_CD and HIN_CD are flagged Key for every target, unlike the
            ' descriptive product attributes that follow.
            Case "DENKU_CD"     '伝区コード
                RtKoumokuDef.JpnNm = "伝区コード"
                RtKoumokuDef.Key = True

            Case "SOUKO_CD"     '倉庫コード
                RtKoumokuDef.JpnNm = "倉庫コード"
                RtKoumokuDef.Key = True

            Case "HIN_CD"       '商品コード
                RtKoumokuDef.JpnNm = "商品コード"
                RtKoumokuDef.Key = True
            Case "HIN_NM1"      '品名
                RtKoumokuDef.JpnNm = "品名"
                RtKoumokuDef.Key = False

            Case "KIKAKU"       '型番・規格
                RtKoumokuDef.JpnNm = "型番・規格"
                RtKoumokuDef.Key = False

            Case "HIN_SYU_CD"   '商品種別コード
                RtKoumokuDef.JpnNm = "商品種別コード"
                RtKoumokuDef.Key = False

            Case "KAZEI_CD"     '課税区分コード
                RtKoumokuDef.JpnNm = "課税区分コード"
                RtKoumokuDef.Key = False

            Case "SUNPOU_1"     '寸法１
                RtKoumokuDef.JpnNm = "寸法１"
                RtKoumokuDef.Key = False

            Case "SUNPOU_2"     '寸法２
                RtKoumokuDef.JpnNm = "寸法２"
                RtKoumokuDef.Key = False

            Case "SUNPOU_3"     '寸法３
                RtKoumokuDef.JpnNm = "寸法３"
                RtKoumokuDef.Key = False
            Case "SUNPOU_4"     '長さ
                RtKoumokuDef.JpnNm = "長さ"
                RtKoumokuDef.Key = False

            ' Each tolerance has a separate plus and minus item, giving eight definitions in all,
            ' and none of them is flagged Key.
            Case "KOUSA_1_P"    '公差１(+)
                RtKoumokuDef.JpnNm = "公差１(+)"
                RtKoumokuDef.Key = False
            Case "KOUSA_1_N"    '公差１(-)
                RtKoumokuDef.JpnNm = "公差１(-)"
                RtKoumokuDef.Key = False
            Case "KOUSA_2_P"    '公差２(+)
                RtKoumokuDef.JpnNm = "公差２(+)"
                RtKoumokuDef.Key = False
            Case "KOUSA_2_N"    '公差２(-)
                RtKoumokuDef.JpnNm = "公差２(-)"
                RtKoumokuDef.Key = False
            Case "KOUSA_3_P"    '公差３(+)
                RtKoumokuDef.JpnNm = "公差３(+)"
                RtKoumokuDef.Key = False
            Case "KOUSA_3_N"    '公差３(-)
                RtKoumokuDef.JpnNm = "公差３(-)"
                RtKoumokuDef.Key = False
            Case "KOUSA_4_P"    '公差４(+)
                RtKoumokuDef.JpnNm = "公差４(+)"
                RtKoumokuDef.Key = False
            Case "KOUSA_4_N"    '公差４(-)
                RtKoumokuDef.JpnNm = "公差４(-)"
                RtKoumokuDef.Key = False

            Case "JUR_KEI_FL"   '重量計算区分
                RtKoumokuDef.JpnNm = "重量計算区分"
                RtKoumokuDef.Key = False

            Case "TANKA_KBN"    '単価区分
                RtKoumokuDef.JpnNm = "単価区分"
                RtKoumokuDef.Key = False

            Case "G_TANKA_KBN"  '原価単価区分
                RtKoumokuDef.JpnNm = "原価単価区分"
                RtKoumokuDef.Key = False
            Case "KAKOU_MEI_FL" '加工明細区分
                RtKoumokuDef.JpnNm = "加工明細区分"
                RtKoumokuDef.Key = False
            Case "TANI_NAGASA"  '単位長さ
                RtKoumokuDef.JpnNm = "単位長さ"
                RtKoumokuDef.Key = False
            Case "TANI_JUR"     '単位重量
                RtKoumokuDef.JpnNm = "単位重量"
                RtKoumokuDef.Key = False
            ' These four length IDs all show the same label 延べ長さ, so the label alone does not tell
            ' which document type a column came from.
            Case "JYU_NAGASA",
                 "URI_NAGASA",
                 "HTU_NAGASA",
                 "SIR_NAGASA"
                '延べ長さ
                RtKoumokuDef.JpnNm = "延べ長さ"
                RtKoumokuDef.Key = False

            ' INSU, TANKA and GENTANKA are flagged Key regardless of PI_Taisyo.
            Case "INSU"         '員数
                RtKoumokuDef.JpnNm = "員数"
                RtKoumokuDef.Key = True

            Case "TANKA"        '単価
                RtKoumokuDef.JpnNm = "単価"
                RtKoumokuDef.Key = True

            Case "GENTANKA"     '原単価
                RtKoumokuDef.JpnNm = "原単価"
                RtKoumokuDef.Key = True

            Case "SUR_TANI_NM"  '数量単位名称
                RtKoumokuDef.JpnNm = "数量単位名称"
                RtKoumokuDef.Key = False

            Case "JUR"          '重量
                RtKoumokuDef.JpnNm = "重量"
                RtKoumokuDef.Key = False

            Case "KIN"          '金額
                RtKoumokuDef.JpnNm = "金額"
                ' KIN is the only amount item whose Key depends on the target. Nyk or Sha give
                ' True, while Uri, Mit or any other target give False.
                If PI_Taisyo = enmTaisyo.Nyk Or PI_Taisyo = enmTaisyo.Sha Then
                    RtKoumokuDef.Key = True
                Else
                    RtKoumokuDef.Key = False
                End If

            Case "GENKA"        '原価
                RtKoumokuDef.JpnNm = "原価"
                RtKoumokuDef.Key = False

            Case "MEI_NOUKI_YMD"
                RtKoumokuDef.JpnNm = "明細納期"
                RtKoumokuDef.Key = False

            Case "BIKOU"        '備考
                RtKoumokuDef.JpnNm = "備考"
                RtKoumokuDef.Key = False

            Case "MILL_NO"      'MILL No
                ' Unlike the other labels, this one is written in half-width katakana.
                RtKoumokuDef.JpnNm = "ﾐﾙｼｰﾄNo"
                RtKoumokuDef.Key = False

            ' The detail-level supplier and customer codes reuse the header labels of SIRSK_CD and
            ' TOKSK_CD but set Key to False. As a result, two definitions can carry the same JpnNm
            ' with different Key values.
            Case "MEI_SIRSK_CD" '明細仕入先コード

                RtKoumokuDef.JpnNm = "仕入先コード"
                RtKoumokuDef.Key = False

            Case "MEI_TOKSK_CD" '明細得意先コード
                RtKoumokuDef.JpnNm = "得意先コード"
                RtKoumokuDef.Key = False

            Case "CHECK_MK"     '明細チェックマーク
                RtKoumokuDef.JpnNm = "チェックマーク"
                RtKoumokuDef.Key = False
            Case "CHOKUSO_FL"   '直送区分
                RtKoumokuDef.JpnNm = "直送区分"
                RtKoumokuDef.Key = False
            Case "CUT_KBN"
                RtKoumokuDef.JpnNm = "切断区分"
                RtKoumokuDef.Key = False

            Case "TEG_NO"       '手形No
                RtKoumokuDef.JpnNm = "手形No"
                RtKoumokuDef.Key = False

            Case "FUR_YMD"      '振出日
                RtKoumokuDef.JpnNm = "振出日"
                RtKoumokuDef.Key = False

            Case "TEG_YMD"      '手形期日
                RtKoumokuDef.JpnNm = "手形期日"
                RtKoumokuDef.Key = False

            Case "TEG_YMD_HEN"  '変換手形期日
                RtKoumokuDef.JpnNm = "変換手形期日"
                RtKoumokuDef.Key = False

            Case "KOZA_CD"      '口座コード
                RtKoumokuDef.JpnNm = "口座コード"
                RtKoumokuDef.Key = False

            Case "MIHA_KIN"     '内未払額
                RtKoumokuDef.JpnNm = "内未払額"
                RtKoumokuDef.Key = False

            ' An empty ID is listed explicitly so that it does not reach the Case Else message. It
            ' gets a single full-width space as its label and Key False.
            Case "" '空欄
                RtKoumokuDef.JpnNm = "　"
                RtKoumokuDef.Key = False

            ' An unknown ID shows a modal message naming it and then carries on without throwing.
            ' The caller therefore receives an object that has only its ID set, with the
            ' Initialize defaults for everything else, and cannot tell from the return value that
            ' the lookup failed.
            Case Else
                System.Windows.Forms.MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select

        ' Every path, including Case Else, reaches this single return.
        Return RtKoumokuDef
    End Function

End Module
