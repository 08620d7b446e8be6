Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win
Imports GrapeCity.Win.Editors
Imports System.Data.SqlClient
Imports LornefenDB

Partial Public Class FRM_LS01_001

    Inherits FRM_COM01_001
    '----------------------------------------------------------------------
    '   一覧項目設定　外部出力
    '----------------------------------------------------------------------
    Private Sub SubSetExportCol_Edit()
        ' A single working variable is reused for every column. It is re-created before each Add,
        ' so that a FormatStr or SyosuKeta set for one column never carries into the next.
        Dim cInfo As FK12.gtypExpCol

        ' A new list replaces whatever the previous call left, so calling this again rebuilds the
        ' catalogue instead of appending duplicate columns.
        gusrFK12_ColEdit = New List(Of FK12.gtypExpCol)

        ' The first entry is created here; every later column re-creates cInfo immediately before
        ' filling it.
        cInfo = New FK12.gtypExpCol

        '発注データNo
        cInfo.JpnColNm = "発注データNo"
        ' Throughout the list, SaveColNm must equal the name of the column the SQL fragment
        ' produces. For a plain reference like HH.HDATA_NO that is the bare column name. For an
        ' expression it is the alias after AS, or after END as in G_TANKA_KBN.
        cInfo.SqlColNm = "HH.HDATA_NO "
        cInfo.SaveColNm = "HDATA_NO"
        ' Codes and dates are exported as xlText, which keeps their exact text in the sheet.
        ' Quantities, amounts and sizes further down use xlGeneral instead.
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)

        '発注No
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "発注No"
        cInfo.SqlColNm = "HH.HTU_NO "
        cInfo.SaveColNm = "HTU_NO"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '仕入先コード
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "仕入先コード"
        cInfo.SqlColNm = "HH.SIRSK_CD "
        cInfo.SaveColNm = "SIRSK_CD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '仕入先名
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "仕入先略名"
        cInfo.SqlColNm = "SK.SIRSK_RM "
        cInfo.SaveColNm = "SIRSK_RM"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '仕入先分類コード
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "仕入先分類コード"
        cInfo.SqlColNm = "SK.SIRSK_BNR_CD "
        cInfo.SaveColNm = "SIRSK_BNR_CD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '仕入先分類名
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "仕入先分類略名"
        ' IsNull turns a missing classification name into an empty string, so a row with no
        ' matching SKB record exports '' rather than NULL. The alias keeps the result column named
        ' SIRSK_BNR_NM to match SaveColNm.
        cInfo.SqlColNm = "IsNull(SKB.SIRSK_BNR_NM,'') AS SIRSK_BNR_NM "
        cInfo.SaveColNm = "SIRSK_BNR_NM"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '状況
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "状況"
        ' The state code is turned into text inside SQL by splicing the values of
        ' FKDef.genmHtuState.Mit and Htu into the CASE. Mit yields '見積', Htu yields '発注', and any
        ' other value, NULL included, falls to '失注'. The result reuses the name HTU_STATE but now
        ' holds text rather than the code.
        cInfo.SqlColNm = "CASE HH.HTU_STATE WHEN " & FKDef.genmHtuState.Mit & " THEN '見積' " + "WHEN " & FKDef.genmHtuState.Htu & " THEN '発注' " + "ELSE '失注' END AS HTU_STATE "
        cInfo.SaveColNm = "HTU_STATE"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        ' Optional columns gated by an FK01 switch are simply left out of the list when the switch
        ' is off. Every column after them then sits one or more positions earlier.
        If FK01.gkinoHTU_USE_JYUNO = True Then
            '受注No
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "受注No"
            cInfo.SqlColNm = "HH.JYU_NO "
            cInfo.SaveColNm = "JYU_NO"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '決算年月日
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "決算年月日"
        cInfo.SqlColNm = "HH.SETL_YMD "
        cInfo.SaveColNm = "SETL_YMD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '発注日
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "発注日"
        cInfo.SqlColNm = "HH.DEN_YMD "
        cInfo.SaveColNm = "DEN_YMD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '納入期日
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "納入期日"
        cInfo.SqlColNm = "HH.NOUKI_YMD "
        cInfo.SaveColNm = "NOUKI_YMD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        ' The district code and district name are added or omitted together under the same switch.
        ' The name is wrapped in IsNull so a code with no TI match exports ''.
        If FK01.gkinoHTU_USE_TIKU = True Then
            '地区コード
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "地区コード"
            cInfo.SqlColNm = "HH.TIKU_CD "
            cInfo.SaveColNm = "TIKU_CD"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
            '地区名
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "地区名"
            cInfo.SqlColNm = "IsNull(TI.TIKU_NM,'') AS TIKU_NM "
            cInfo.SaveColNm = "TIKU_NM"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        ' The contact name column is only offered when the FK01 switch for it is on.
        If FK01.gkinoHTU_USE_GOTANTOU = True Then
            'ご担当者名
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "ご担当者名"
            cInfo.SqlColNm = "HH.GOTANTOU "
            cInfo.SaveColNm = "GOTANTOU"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If

        '営業担当ｺｰﾄﾞ
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "営業担当コード"
        cInfo.SqlColNm = "HH.TAN_CD "
        cInfo.SaveColNm = "TAN_CD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '担当略名
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "担当略名"
        ' Each name column joined from a master (TN, BK, JG) is wrapped in IsNull(..., '') and
        ' re-aliased to its SaveColNm. A code with no master row therefore exports an empty name
        ' instead of NULL.
        cInfo.SqlColNm = "IsNull(TN.TAN_RM, '') AS TAN_RM "
        cInfo.SaveColNm = "TAN_RM"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '部課コード
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "部課コード"
        cInfo.SqlColNm = "HH.BUKA_CD "
        cInfo.SaveColNm = "BUKA_CD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '部課略名
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "部課略名"
        cInfo.SqlColNm = "IsNull(BK.BUKA_RM, '') AS BUKA_RM "
        cInfo.SaveColNm = "BUKA_RM"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '事業所コード
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "事業所コード"
        cInfo.SqlColNm = "HH.JIGYOU_CD "
        cInfo.SaveColNm = "JIGYOU_CD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '事業所略名
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "事業所略名"
        cInfo.SqlColNm = "IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        cInfo.SaveColNm = "JIGYOU_RM"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        ' The three direct-delivery name columns share one switch. The postal code, address and
        ' telephone columns below depend on a separate switch, so either group can appear without
        ' the other.
        If FK01.gkinoHTU_USE_CHOKUSOSAKI = True Then
            '直送先ｺｰﾄﾞ
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "直送先コード"
            cInfo.SqlColNm = "HH.CHOKUSO_CD "
            cInfo.SaveColNm = "CHOKUSO_CD"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
            '直送先名1
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "直送先名1"
            cInfo.SqlColNm = "HH.CHOKUSO_NM1 "
            cInfo.SaveColNm = "CHOKUSO_NM1"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
            '直送先名2
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "直送先名2"
            cInfo.SqlColNm = "HH.CHOKUSO_NM2 "
            cInfo.SaveColNm = "CHOKUSO_NM2"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        If FK01.gkinoHTU_USE_CHOKUSOSAKIADR = True Then
            '直送先郵便番号
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "直送先郵便番号"
            cInfo.SqlColNm = "HH.POST_NO "
            cInfo.SaveColNm = "POST_NO"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
            '直送先住所1
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "直送先住所1"
            cInfo.SqlColNm = "HH.ADR1 "
            cInfo.SaveColNm = "ADR1"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
            '直送先住所2
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "直送先住所2"
            cInfo.SqlColNm = "HH.ADR2 "
            cInfo.SaveColNm = "ADR2"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
            '直送先TEL
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "直送先電話番号"
            cInfo.SqlColNm = "HH.TELNO "
            cInfo.SaveColNm = "TELNO"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If

        '加工伝票区分
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "加工伝票区分"
        ' KAKOU_FL is decoded in SQL: 1 becomes '加工仕入伝票' and anything else, including NULL,
        ' becomes '通常仕入伝票'. Because the result is text, it gets its own alias KAKOU_FL_NM rather
        ' than the source column name.
        cInfo.SqlColNm = "(CASE HH.KAKOU_FL WHEN 1 THEN '加工仕入伝票' ELSE '通常仕入伝票' END) AS KAKOU_FL_NM "
        cInfo.SaveColNm = "KAKOU_FL_NM"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        ' Unlike the Boolean switches, this column depends on FK01.gunyUSE_KENMEI being equal to
        ' FKDef.genmKyokaKbn.Ari.
        If FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then
            '件名
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "件名"
            cInfo.SqlColNm = "HH.KENMEI "
            cInfo.SaveColNm = "KENMEI"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        ' The description code and the two description lines are added or omitted together under
        ' one switch.
        If FK01.gkinoHTU_USE_TEKIYOU = True Then
            '摘要コード
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "摘要コード"
            cInfo.SqlColNm = "HH.TEKI_CD "
            cInfo.SaveColNm = "TEKI_CD"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
            '摘要名1
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "摘要1"
            cInfo.SqlColNm = "HH.TEKI_NM1 "
            cInfo.SaveColNm = "TEKI_NM1"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
            '摘要名2
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "摘要2"
            cInfo.SqlColNm = "HH.TEKI_NM2 "
            cInfo.SaveColNm = "TEKI_NM2"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '現金掛区分
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "現掛区分"
        ' The literal 2 is spliced into the SQL. A GENKAKE_FL of 2 exports '現金', and every other
        ' value, NULL included, exports '掛'. The alias keeps the name GENKAKE_FL, so the saved
        ' column holds text, not the flag.
        cInfo.SqlColNm = "(CASE HH.GENKAKE_FL WHEN " & 2 & " THEN '現金' ELSE '掛' END) AS GENKAKE_FL "
        cInfo.SaveColNm = "GENKAKE_FL"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        If FK01.gkinoHTU_USE_MEMO = True Then
            'メモ
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "メモ"
            cInfo.SqlColNm = "HH.MEMO "
            cInfo.SaveColNm = "MEMO"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If

        'ファイル
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "ファイル"
        cInfo.SqlColNm = "HH.FILE_PATH "
        cInfo.SaveColNm = "FILE_PATH"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '行番号
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "明細行No"
        cInfo.SqlColNm = "HB.LINE_NO "
        cInfo.SaveColNm = "LINE_NO"
        ' The line number and the arrival flag use xlGeneral, so Excel treats them as numbers
        ' rather than text.
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(cInfo)
        '伝区
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "伝区"
        cInfo.SqlColNm = "HB.DENKU_CD AS DENKU_CD "
        cInfo.SaveColNm = "DENKU_CD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '伝区名
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "伝区略称"
        cInfo.SqlColNm = "DN.DENKU_RM "
        cInfo.SaveColNm = "DENKU_RM"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '入荷区分
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "入荷区分"
        cInfo.SqlColNm = "HB.NYUUKA_FL "
        cInfo.SaveColNm = "NYUUKA_FL"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(cInfo)
        ' The warehouse code and name are gated by the same FK01.gunyUSE_SOUKO test as the
        ' warehouse-type column at the end of the list. All three appear or vanish together.
        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
            '倉庫ｺｰﾄﾞ
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "倉庫コード"
            cInfo.SqlColNm = "HB.SOUKO_CD "
            cInfo.SaveColNm = "SOUKO_CD"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
            '倉庫略名
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "倉庫略名"
            cInfo.SqlColNm = "IsNull(SO.SOUKO_RM, '') AS SOUKO_RM "
            cInfo.SaveColNm = "SOUKO_RM"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '商品ｺｰﾄﾞ
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "商品コード"
        cInfo.SqlColNm = "HB.HIN_CD "
        cInfo.SaveColNm = "HIN_CD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品名
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "品名"
        cInfo.SqlColNm = "HB.HIN_NM1 "
        cInfo.SaveColNm = "HIN_NM1"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '規格
        cInfo = New FK12.gtypExpCol
        ' The caption comes from the FK01.gstrKIKAKU_TITLE setting rather than a fixed string, so
        ' it follows whatever title is configured.
        cInfo.JpnColNm = FK01.gstrKIKAKU_TITLE
        cInfo.SqlColNm = "HB.KIKAKU "
        cInfo.SaveColNm = "KIKAKU"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群コード1
        cInfo = New FK12.gtypExpCol
        ' The six product-group pairs build their captions by appending 'ｺｰﾄﾞ' or '名' to the
        ' configured group titles FK01.gstrHIN_BNR1 to 6. The codes come from HN, and the names
        ' come from HNB1 to HNB6 through IsNull, each aliased with its group number.
        cInfo.JpnColNm = FK01.gstrHIN_BNR1 & "ｺｰﾄﾞ"
        cInfo.SqlColNm = "HN.HIN_BNR_CD1 "
        cInfo.SaveColNm = "HIN_BNR_CD1"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群名1
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR1 & "名"
        cInfo.SqlColNm = "IsNull(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1 "
        cInfo.SaveColNm = "HIN_BNR_NM1"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群コード2
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR2 & "ｺｰﾄﾞ"
        cInfo.SqlColNm = "HN.HIN_BNR_CD2 "
        cInfo.SaveColNm = "HIN_BNR_CD2"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群名2
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR2 & "名"
        cInfo.SqlColNm = "IsNull(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2 "
        cInfo.SaveColNm = "HIN_BNR_NM2"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群コード3
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR3 & "ｺｰﾄﾞ"
        cInfo.SqlColNm = "HN.HIN_BNR_CD3 "
        cInfo.SaveColNm = "HIN_BNR_CD3"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群名3
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR3 & "名"
        cInfo.SqlColNm = "IsNull(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3 "
        cInfo.SaveColNm = "HIN_BNR_NM3"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群コード4
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR4 & "ｺｰﾄﾞ"
        cInfo.SqlColNm = "HN.HIN_BNR_CD4 "
        cInfo.SaveColNm = "HIN_BNR_CD4"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群名4
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR4 & "名"
        cInfo.SqlColNm = "IsNull(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4 "
        cInfo.SaveColNm = "HIN_BNR_NM4"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群コード5
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR5 & "ｺｰﾄﾞ"
        cInfo.SqlColNm = "HN.HIN_BNR_CD5 "
        cInfo.SaveColNm = "HIN_BNR_CD5"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群名5
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR5 & "名"
        cInfo.SqlColNm = "IsNull(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5 "
        cInfo.SaveColNm = "HIN_BNR_NM5"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群コード6
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR6 & "ｺｰﾄﾞ"
        cInfo.SqlColNm = "HN.HIN_BNR_CD6 "
        cInfo.SaveColNm = "HIN_BNR_CD6"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '品群名6
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = FK01.gstrHIN_BNR6 & "名"
        cInfo.SqlColNm = "IsNull(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6 "
        cInfo.SaveColNm = "HIN_BNR_NM6"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '商品種別コード
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "商品種別コード"
        cInfo.SqlColNm = "HB.HIN_SYU_CD "
        cInfo.SaveColNm = "HIN_SYU_CD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '商品種別略名
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "商品種別略名"
        cInfo.SqlColNm = "IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM "
        cInfo.SaveColNm = "HIN_SYU_RM"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '課税区分
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "課税区分ｺｰﾄﾞ"
        cInfo.SqlColNm = "HB.KAZEI_CD "
        cInfo.SaveColNm = "KAZEI_CD"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '消費税等率
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "消費税等率"
        ' The tax rate is blanked when the tax code is empty. For example, KAZEI_CD '' with ZEIRIT
        ' 10 exports NULL, while any non-empty code exports the stored ZEIRIT.
        cInfo.SqlColNm = "(CASE HB.KAZEI_CD WHEN '' THEN Null ELSE HB.ZEIRIT END) AS ZEIRIT "
        cInfo.SaveColNm = "ZEIRIT"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(cInfo)
        '寸法１
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "寸法１"
        cInfo.SqlColNm = "HB.SUNPOU_1 "
        cInfo.SaveColNm = "SUNPOU_1"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' Numeric dimension columns also set FormatStr, which comes from an FK01 display format,
        ' and SyosuKeta. SyosuKeta is fixed at 2 for dimensions, 3 for tolerances and 6 for
        ' specific gravity and unit weight.
        cInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        cInfo.SyosuKeta = 2
        gusrFK12_ColEdit.Add(cInfo)
        '寸法２
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "寸法２"
        cInfo.SqlColNm = "HB.SUNPOU_2 "
        cInfo.SaveColNm = "SUNPOU_2"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        cInfo.SyosuKeta = 2
        gusrFK12_ColEdit.Add(cInfo)
        ' SUNPOU_3 is offered only when FK01.gunyUSE_SUNPOU_3 is nonzero. The same test reappears
        ' inside the tolerance block below.
        If FK01.gunyUSE_SUNPOU_3 <> 0 Then
            '寸法３
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "寸法３"
            cInfo.SqlColNm = "HB.SUNPOU_3 "
            cInfo.SaveColNm = "SUNPOU_3"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            cInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            cInfo.SyosuKeta = 2
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '長さ
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "長さ"
        ' The column captioned 長さ is HB.SUNPOU_4. Its result name SUNPOU_4 is why the
        ' product-master length further down needs an alias.
        cInfo.SqlColNm = "HB.SUNPOU_4 "
        cInfo.SaveColNm = "SUNPOU_4"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        cInfo.SyosuKeta = 2
        gusrFK12_ColEdit.Add(cInfo)
        ' Every tolerance column needs FK01.gunyUSE_KOUSA to be nonzero. The KOUSA_3 pair
        ' additionally needs FK01.gunyUSE_SUNPOU_3 to be nonzero, so with tolerances on and the
        ' third dimension off, six tolerance columns are added instead of eight.
        If FK01.gunyUSE_KOUSA <> 0 Then
            '公差１
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "公差１(＋)"
            cInfo.SqlColNm = "HB.KOUSA_1_P "
            cInfo.SaveColNm = "KOUSA_1_P"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            cInfo.FormatStr = FK01.gstrFmtKousaSyosuDisp
            cInfo.SyosuKeta = 3
            gusrFK12_ColEdit.Add(cInfo)
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "公差１(－)"
            cInfo.SqlColNm = "HB.KOUSA_1_N "
            cInfo.SaveColNm = "KOUSA_1_N"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            cInfo.FormatStr = FK01.gstrFmtKousaSyosuDisp
            cInfo.SyosuKeta = 3
            gusrFK12_ColEdit.Add(cInfo)
            '公差２
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "公差２(＋)"
            cInfo.SqlColNm = "HB.KOUSA_2_P "
            cInfo.SaveColNm = "KOUSA_2_P"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            cInfo.FormatStr = FK01.gstrFmtKousaSyosuDisp
            cInfo.SyosuKeta = 3
            gusrFK12_ColEdit.Add(cInfo)
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "公差２(－)"
            cInfo.SqlColNm = "HB.KOUSA_2_N "
            cInfo.SaveColNm = "KOUSA_2_N"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            cInfo.FormatStr = FK01.gstrFmtKousaSyosuDisp
            cInfo.SyosuKeta = 3
            gusrFK12_ColEdit.Add(cInfo)
            If FK01.gunyUSE_SUNPOU_3 <> 0 Then
                '公差３
                cInfo = New FK12.gtypExpCol
                cInfo.JpnColNm = "公差３(＋)"
                cInfo.SqlColNm = "HB.KOUSA_3_P "
                cInfo.SaveColNm = "KOUSA_3_P"
                cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
                cInfo.FormatStr = FK01.gstrFmtKousaSyosuDisp
                cInfo.SyosuKeta = 3
                gusrFK12_ColEdit.Add(cInfo)
                cInfo = New FK12.gtypExpCol
                cInfo.JpnColNm = "公差３(－)"
                cInfo.SqlColNm = "HB.KOUSA_3_N "
                cInfo.SaveColNm = "KOUSA_3_N"
                cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
                cInfo.FormatStr = FK01.gstrFmtKousaSyosuDisp
                cInfo.SyosuKeta = 3
                gusrFK12_ColEdit.Add(cInfo)
            End If
            '長さ公差
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "長さ公差(＋)"
            cInfo.SqlColNm = "HB.KOUSA_4_P "
            cInfo.SaveColNm = "KOUSA_4_P"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            cInfo.FormatStr = FK01.gstrFmtKousaSyosuDisp
            cInfo.SyosuKeta = 3
            gusrFK12_ColEdit.Add(cInfo)
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "長さ公差(－)"
            cInfo.SqlColNm = "HB.KOUSA_4_N "
            cInfo.SaveColNm = "KOUSA_4_N"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            cInfo.FormatStr = FK01.gstrFmtKousaSyosuDisp
            cInfo.SyosuKeta = 3
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '比重
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "比重"
        cInfo.SqlColNm = "KS.HIJYU "
        cInfo.SaveColNm = "HIJYU"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtHijyuSyosuDisp
        cInfo.SyosuKeta = 6
        gusrFK12_ColEdit.Add(cInfo)
        '定尺長さ
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "定尺長さ"
        ' HN.SUNPOU_4 would otherwise produce a second result column named SUNPOU_4, clashing with
        ' HB.SUNPOU_4 above. The TEIJYAKU alias keeps the two apart and matches SaveColNm.
        cInfo.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU "
        cInfo.SaveColNm = "TEIJYAKU"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        cInfo.SyosuKeta = 2
        gusrFK12_ColEdit.Add(cInfo)
        'LOT区分
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "LOT区分"
        ' LOT_FL 0 exports '通常商品' and any other value exports 'LOT商品'. The alias keeps the
        ' original name LOT_FL for the text result.
        cInfo.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END) AS LOT_FL"
        cInfo.SaveColNm = "LOT_FL"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '員数
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "員数"
        cInfo.SqlColNm = "HB.INSU "
        cInfo.SaveColNm = "INSU"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtSurSyosuDisp
        ' For quantity and weight, both the format and SyosuKeta come from FK01 settings instead
        ' of fixed numbers.
        cInfo.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(cInfo)
        '残員数
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "残員数"
        ' The remaining count subtracts the quantity already recorded in HS, with ISNULL treating
        ' a missing HS row as 0. For example, INSU 10 with SIR_INSU 4 gives 6, and with no HS row
        ' it gives 10.
        cInfo.SqlColNm = "(HB.INSU - ISNULL(HS.SIR_INSU,0)) AS ZAN_INSU "
        cInfo.SaveColNm = "ZAN_INSU"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtSurSyosuDisp
        cInfo.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(cInfo)

        '重量
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "重量"
        cInfo.SqlColNm = "HB.JUR "
        cInfo.SaveColNm = "JUR"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtJurSyosuDisp
        cInfo.SyosuKeta = FK01.gKetaJUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(cInfo)
        '残重量
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "残重量"
        ' Remaining weight follows the same rule as remaining count. JUR 50 with SIR_JUR 20 gives
        ' 30, and a missing HS row leaves the full 50.
        cInfo.SqlColNm = "(HB.JUR - ISNULL(HS.SIR_JUR,0)) AS ZAN_JUR "
        cInfo.SaveColNm = "ZAN_JUR"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtJurSyosuDisp
        cInfo.SyosuKeta = FK01.gKetaJUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(cInfo)
        '単位重量
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "単位重量"
        cInfo.SqlColNm = "HB.TANI_JUR "
        cInfo.SaveColNm = "TANI_JUR"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtTaniJurSyosuDisp
        cInfo.SyosuKeta = 6
        gusrFK12_ColEdit.Add(cInfo)
        '単位名
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "単位名"
        cInfo.SqlColNm = "HB.SUR_TANI_NM "
        cInfo.SaveColNm = "SUR_TANI_NM"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '直送区分
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "直送区分"
        cInfo.SqlColNm = "HB.CHOKUSO_FL "
        cInfo.SaveColNm = "CHOKUSO_FL"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(cInfo)
        '原単価区分
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "原単価区分"
        ' A line whose product code is 'ZEIKIN' exports an empty cost-price type. Every other line
        ' exports HB.G_TANKA_KBN.
        cInfo.SqlColNm = "CASE HB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE HB.G_TANKA_KBN END G_TANKA_KBN  "
        cInfo.SaveColNm = "G_TANKA_KBN"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        '単価
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "単価"
        cInfo.SqlColNm = "HB.TANKA "
        cInfo.SaveColNm = "TANKA"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = FK01.gstrFmtTankaSyosuDisp
        cInfo.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(cInfo)
        '金額
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "金額"
        cInfo.SqlColNm = " HB.KIN "
        cInfo.SaveColNm = "KIN"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' Money columns use the fixed pattern '#,##0' and do not set SyosuKeta. That field keeps
        ' whatever value a freshly created gtypExpCol holds.
        cInfo.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(cInfo)
        '残金額
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "残金額"
        ' The remaining amount prorates KIN by the unsold share of SUR, multiplying before
        ' dividing. For example, KIN 1000, SUR 10 and SIR_SUR 4 give 1000*6/10 = 600. When SUR is
        ' 0, the CASE returns 0 and no division takes place.
        cInfo.SqlColNm = "CASE HB.SUR WHEN 0 THEN 0 ELSE (HB.KIN * (HB.SUR - ISNULL(HS.SIR_SUR,0)) / HB.SUR) END AS ZAN_KIN "
        cInfo.SaveColNm = "ZAN_KIN"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(cInfo)
        '税抜金額
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "税抜金額"
        cInfo.SqlColNm = " HB.ZEIOFF "
        cInfo.SaveColNm = "ZEIOFF"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(cInfo)
        '明細消費税
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "明細消費税"
        cInfo.SqlColNm = " HB.ZEI "
        cInfo.SaveColNm = "ZEI"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(cInfo)
        '税込金額
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "税込金額"
        ' The tax-inclusive amount is computed in SQL as ZEIOFF + ZEI, for example 1000 + 100 =
        ' 1100. It is not read from a stored column.
        cInfo.SqlColNm = " (HB.ZEIOFF + HB.ZEI) AS ZEIKOMI "
        cInfo.SaveColNm = "ZEIKOMI"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(cInfo)
        '一括消費税
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "一括消費税"
        cInfo.SqlColNm = "HB.IKKATUZEI "
        cInfo.SaveColNm = "IKKATUZEI"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        cInfo.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(cInfo)
        ' The line-level delivery date is aliased MEI_NOUKI_YMD because HH.NOUKI_YMD already
        ' produces a column named NOUKI_YMD.
        If FK01.gkinoHTU_USE_NOUKIMEISAI = True Then
            '伝票と同様、明細単位で納期日登録更新追加
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "明細納期"
            cInfo.SqlColNm = "HB.NOUKI_YMD AS MEI_NOUKI_YMD "
            cInfo.SaveColNm = "MEI_NOUKI_YMD"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If

        '備考
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "備考"
        cInfo.SqlColNm = "HB.BIKOU "
        cInfo.SaveColNm = "BIKOU"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)
        'マーク
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "マーク"
        cInfo.SqlColNm = "HB.CHECK_MK "
        cInfo.SaveColNm = "CHECK_MK"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)

        '入力担当者ｺｰﾄﾞ
        cInfo = New FK12.gtypExpCol
        cInfo.JpnColNm = "入力担当者コード"
        cInfo.SqlColNm = "HB.INPMAN "
        cInfo.SaveColNm = "INPMAN"
        cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(cInfo)

        '仕入先区分1
        If gstrSIRSK_KBN1 <> "" Then
            ' Each supplier category column is added only when its title string is non-empty. The
            ' caption is '仕入先区分.' followed by that title, so unused categories never reach the
            ' list.
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "仕入先区分." & gstrSIRSK_KBN1
            cInfo.SqlColNm = "SK.SIRSK_KBN1 "
            cInfo.SaveColNm = "SIRSK_KBN1"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '仕入先区分2
        If gstrSIRSK_KBN2 <> "" Then
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "仕入先区分." & gstrSIRSK_KBN2
            cInfo.SqlColNm = "SK.SIRSK_KBN2 "
            cInfo.SaveColNm = "SIRSK_KBN2"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '仕入先区分3
        If gstrSIRSK_KBN3 <> "" Then
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "仕入先区分." & gstrSIRSK_KBN3
            cInfo.SqlColNm = "SK.SIRSK_KBN3 "
            cInfo.SaveColNm = "SIRSK_KBN3"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '仕入先区分4
        If gstrSIRSK_KBN4 <> "" Then
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "仕入先区分." & gstrSIRSK_KBN4
            cInfo.SqlColNm = "SK.SIRSK_KBN4 "
            cInfo.SaveColNm = "SIRSK_KBN4"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '仕入先区分5
        If gstrSIRSK_KBN5 <> "" Then
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "仕入先区分." & gstrSIRSK_KBN5
            cInfo.SqlColNm = "SK.SIRSK_KBN5 "
            cInfo.SaveColNm = "SIRSK_KBN5"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '商品区分1
        If gstrHIN_KBN1 <> "" Then
            ' Product category columns follow the same rule as supplier categories. Each appears
            ' only when gstrHIN_KBN1 to 5 holds a title, and the caption is '商品区分.' plus that
            ' title.
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "商品区分." & gstrHIN_KBN1
            cInfo.SqlColNm = "HN.HIN_KBN1 "
            cInfo.SaveColNm = "HIN_KBN1"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '商品区分2
        If gstrHIN_KBN2 <> "" Then
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "商品区分." & gstrHIN_KBN2
            cInfo.SqlColNm = "HN.HIN_KBN2 "
            cInfo.SaveColNm = "HIN_KBN2"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '商品区分3
        If gstrHIN_KBN3 <> "" Then
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "商品区分." & gstrHIN_KBN3
            cInfo.SqlColNm = "HN.HIN_KBN3 "
            cInfo.SaveColNm = "HIN_KBN3"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '商品区分4
        If gstrHIN_KBN4 <> "" Then
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "商品区分." & gstrHIN_KBN4
            cInfo.SqlColNm = "HN.HIN_KBN4 "
            cInfo.SaveColNm = "HIN_KBN4"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '商品区分5
        If gstrHIN_KBN5 <> "" Then
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "商品区分." & gstrHIN_KBN5
            cInfo.SqlColNm = "HN.HIN_KBN5 "
            cInfo.SaveColNm = "HIN_KBN5"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If
        '倉庫区分
        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
            ' The warehouse type is decoded from SO.SOUKO_KBN: 0 becomes '直送', 1 becomes '自社', 2
            ' becomes '預け', and any other value, including NULL, becomes ''. It is the last entry,
            ' so it always ends the list when present.
            cInfo = New FK12.gtypExpCol
            cInfo.JpnColNm = "倉庫区分名"
            cInfo.SqlColNm = "CASE SO.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' END AS SOUKO_KBN "
            cInfo.SaveColNm = "SOUKO_KBN"
            cInfo.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(cInfo)
        End If

    End Sub


End Class
