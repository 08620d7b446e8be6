' Builds the two SQL fragments for a purchase-order search: a run of WHERE predicates taken from a
' Joken condition object, and the table-join text that defines the aliases those predicates use
' (HH, HB, SK, DN, HN, KS, SirTN and others). MakeJokenSQL adds one predicate per filled-in
' condition, each ending in " AND ", so the result either is empty or ends with a dangling AND
' that whoever assembles the statement must close. MakeJoinTblSQL reads some of the same Joken
' fields (NouhinState, ZeiKomi, NeedZanSyukei) to decide extra join conditions and an optional
' work-table join, so both fragments must come from the same Joken. Text values pass through
' SqlLiteralText, which doubles single quotes inside literals that the callers quote themselves,
' and numeric values pass through SqlNumberText, which writes an invariant-culture number or falls
' back to a quoted literal.
Option Explicit On
Imports System.Globalization
Imports System.Text


Partial Module MDL_LS01_001

    ''' <summary>
    ''' Returns an empty string when no condition applies: all three state flags on, Tekiyou on,
    ''' every text field empty, NouhinState neither Zan nor Sumi, all three Torihiki flags on,
    ''' KakouKbn All, and ZeiKomi on with ZeiSyutuHou other than Gyou. Otherwise each predicate is
    ''' on its own line and ends in " AND ".
    ''' </summary>
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken) As String
        Dim ret_Str As New System.Text.StringBuilder()

        '状態
        If PI_Joken.HtuState_Mit = False OrElse PI_Joken.HtuState_Htu = False OrElse PI_Joken.HtuState_Sit = False Then
            ' Builds a comma-separated state list from the flags that are on. Example: Mit and Sit
            ' on, Htu off gives "0, 2", so the predicate is HH.HTU_STATE IN (0, 2).
            Dim Htu_State As String = ""
            If PI_Joken.HtuState_Mit Then '未発注           0 
                If Htu_State <> "" Then
                    Htu_State = Htu_State & ", "
                End If
                Htu_State = Htu_State & CStr(0)
            End If
            If PI_Joken.HtuState_Htu Then '発注済(未入荷）  1
                If Htu_State <> "" Then
                    Htu_State = Htu_State & ", "
                End If
                Htu_State = Htu_State & CStr(1)
            End If
            If PI_Joken.HtuState_Sit Then ' 一部入荷完了   2
                If Htu_State <> "" Then
                    Htu_State = Htu_State & ", "
                End If

                Htu_State = Htu_State & CStr(2)
            End If
            ' Reached with an empty list only when all three flags are off; IN (NULL) matches no
            ' row in SQL, so the search returns nothing instead of dropping the filter.
            If Htu_State = "" Then Htu_State = "NULL"
            ret_Str.AppendLine(" HH.HTU_STATE IN (" & Htu_State & ") AND ")
        End If
        '摘要を含める
        If PI_Joken.Tekiyou = False Then
            ' With Tekiyou off, detail lines whose slip category is '090' are excluded.
            ret_Str.AppendLine("HB.DENKU_CD <> '090' AND ")
        End If
        '伝票日付で始まり、で範囲抽出を行う
        If Not PI_Joken.DenYmdFr = "" Then
            ' Slip and delivery dates are compared as text exactly as entered; unlike the change
            ' dates below, no formatting or time part is added.
            ret_Str.AppendLine("HH.DEN_YMD >= '" + SqlLiteralText(PI_Joken.DenYmdFr) + "' AND ")
        End If
        If Not PI_Joken.DenYmdTo = "" Then
            ret_Str.AppendLine("HH.DEN_YMD <= '" + SqlLiteralText(PI_Joken.DenYmdTo) + "' AND ")
        End If
        '発注データで変更日付で始まり、で範囲抽出を行う
        If Not PI_Joken.ChgYmdFr = "" Then
            ' The change date is a date-time column, so the start bound is padded to 00:00:00 and
            ' the end bound to 23:59:59 after formatting with Com06.Com06_DayFmt. This lets the
            ' end day be included in full.
            ret_Str.AppendLine("HH.CHG_YMD >= '" + SqlLiteralText(Com06.Com06_DayFmt(PI_Joken.ChgYmdFr)) + " 00:00:00' AND ")
        End If
        If Not PI_Joken.ChgYmdTo = "" Then
            ret_Str.AppendLine("HH.CHG_YMD <= '" + SqlLiteralText(Com06.Com06_DayFmt(PI_Joken.ChgYmdTo)) + " 23:59:59' AND ")
        End If
        '納品状態
        Select Case PI_Joken.NouhinState
            ' Zan keeps lines whose arrival flag is not 1, and Sumi keeps lines whose flag is 1. A
            ' NULL flag fails both tests. Any other NouhinState adds no predicate.
            Case enmJokenNouhin.Zan
                ret_Str.AppendLine("HB.NYUUKA_FL <> " & CStr(1) & " AND ")
            Case enmJokenNouhin.Sumi
                ret_Str.AppendLine("HB.NYUUKA_FL = " & CStr(1) & " AND ")
        End Select
        '発注番号___始まり＊＊＊＊を空白迄削除しなくてはいけない Trim
        If Not Trim(PI_Joken.HtuNoFr) = "" Then
            ret_Str.AppendLine("HH.HTU_NO >= '" + SqlLiteralText(PI_Joken.HtuNoFr) + "' AND ")
        End If
        If Not Trim(PI_Joken.HtuNoTo) = "" Then
            ret_Str.AppendLine("HH.HTU_NO <= '" + SqlLiteralText(PI_Joken.HtuNoTo) + "' AND ")
        End If
        '受注番号____始まり
        If Not Trim(PI_Joken.JyuNoFr) = "" Then
            ret_Str.AppendLine("HH.JYU_NO >= '" + SqlLiteralText(PI_Joken.JyuNoFr) + "' AND ")
        End If
        If Not Trim(PI_Joken.JyuNoTo) = "" Then
            ret_Str.AppendLine("HH.JYU_NO <= '" + SqlLiteralText(PI_Joken.JyuNoTo) + "' AND ")
        End If
        ' 事業所コード()
        If Not PI_Joken.JigyouCd = "" Then
            ret_Str.AppendLine("HH.JIGYOU_CD = '" + SqlLiteralText(PI_Joken.JigyouCd) + "' AND ")
        End If
        ' 部課
        If Not PI_Joken.BukaCd = "" Then
            ret_Str.AppendLine("HH.BUKA_CD = '" + SqlLiteralText(PI_Joken.BukaCd) + "' AND ")
        End If
        ' 担当者(発注データ)
        If Not PI_Joken.TanCd = "" Then
            ret_Str.AppendLine("HH.TAN_CD = '" + SqlLiteralText(PI_Joken.TanCd) + "' AND ")
        End If
        ' 納期範囲              
        If Not PI_Joken.NoukiYmdFr = "" Then
            ret_Str.AppendLine("HH.NOUKI_YMD >= '" + SqlLiteralText(PI_Joken.NoukiYmdFr) + "' AND ")
        End If
        If Not PI_Joken.NoukiYmdTo = "" Then
            ret_Str.AppendLine("HH.NOUKI_YMD <= '" + SqlLiteralText(PI_Joken.NoukiYmdTo) + "' AND ")
        End If
        '仕先コード(発注データ)
        If Not PI_Joken.SirskCd = "" Then
            ret_Str.AppendLine("HH.SIRSK_CD = '" + SqlLiteralText(PI_Joken.SirskCd) + "' AND ")
        End If
        ' 直送先              
        If Not PI_Joken.ChokusoCd = "" Then
            ret_Str.AppendLine("HH.CHOKUSO_CD = '" + SqlLiteralText(PI_Joken.ChokusoCd) + "' AND ")
        End If
        ' 御担当              
        If Not PI_Joken.Gotantou_Like = "" Then
            ' Contains match with an N'' Unicode literal. SqlLiteralText only doubles quotes, so a
            ' % or _ typed by the user keeps its LIKE meaning. The same applies to every LIKE
            ' below.
            ret_Str.AppendLine("(HH.GOTANTOU LIKE N'%" + SqlLiteralText(PI_Joken.Gotantou_Like) + "%') AND ")
        End If
        ' 地区       
        If Not PI_Joken.TikuCd = "" Then
            ret_Str.AppendLine("HH.TIKU_CD = '" + SqlLiteralText(PI_Joken.TikuCd) + "' AND ")
        End If

        ' 件名           
        If Not PI_Joken.Kenmei_Like = "" Then
            ret_Str.AppendLine("HH.KENMEI LIKE N'%" + SqlLiteralText(PI_Joken.Kenmei_Like) + "%' AND ")
        End If
        '摘要              
        If Not PI_Joken.Tekiyou_Like = "" Then
            ' The same text may match either summary column. The OR pair is parenthesised so it
            ' does not bind with the surrounding ANDs.
            ret_Str.AppendLine("(HH.TEKI_NM1 LIKE N'%" + SqlLiteralText(PI_Joken.Tekiyou_Like) + "%' OR HH.TEKI_NM2 LIKE N'%" + SqlLiteralText(PI_Joken.Tekiyou_Like) + "%') AND ")
        End If
        'メモ              
        If Not PI_Joken.Memo_Like = "" Then
            ret_Str.AppendLine("(HH.MEMO LIKE N'%" + SqlLiteralText(PI_Joken.Memo_Like) + "%') AND ")
        End If
        ' 入力者コード
        If Not PI_Joken.InpmanCd = "" Then
            ret_Str.AppendLine("HH.INPMAN = '" + SqlLiteralText(PI_Joken.InpmanCd) + "' AND ")
        End If
        ' 取引区分
        If Not (PI_Joken.Torihiki_Kake And PI_Joken.Torihiki_Miha And PI_Joken.Torihiki_Gen) Then
            Dim srtTorihikiS As New StringBuilder()
            srtTorihikiS.Length = 0
            If PI_Joken.Torihiki_Kake Then
                srtTorihikiS.AppendLine(" (HH.GENKAKE_FL = " & CStr(1) & " AND HB.DENKU_CD <> '014') ")
            End If
            If PI_Joken.Torihiki_Miha Then
                If srtTorihikiS.Length <> 0 Then
                    srtTorihikiS.Append(" OR ")
                End If
                srtTorihikiS.AppendLine(" HB.DENKU_CD = '014' ")
            End If
            If PI_Joken.Torihiki_Gen Then
                If srtTorihikiS.Length <> 0 Then
                    srtTorihikiS.Append(" OR ")
                End If
                srtTorihikiS.AppendLine(" HH.GENKAKE_FL = " & CStr(2) & " ")
            End If
            If srtTorihikiS.Length <> 0 Then
                ret_Str.Append("(" & srtTorihikiS.ToString & ") AND ")
            End If
        End If
        ' 加工区分
        If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
            ' The enum's underlying integer is written as an unquoted number, so any value other
            ' than All filters KAKOU_FL by that number.
            ret_Str.AppendLine("HH.KAKOU_FL = " & CInt(PI_Joken.KakouKbn) & " AND ")
        End If
        ' 伝区コード
        If Not PI_Joken.DenkuCd = "" Then
            ret_Str.AppendLine("HB.DENKU_CD = '" + SqlLiteralText(PI_Joken.DenkuCd) + "' AND ")
        End If
        ' 倉庫コード
        If Not PI_Joken.SoukoCd = "" Then
            ret_Str.AppendLine("HB.SOUKO_CD = '" + SqlLiteralText(PI_Joken.SoukoCd) + "' AND ")
        End If
        ' 品コード(発注データ明細)範囲
        If Not PI_Joken.HinCdFr = "" Then
            ret_Str.AppendLine("HB.HIN_CD >= '" + SqlLiteralText(PI_Joken.HinCdFr) + "' AND ")
        End If
        If Not PI_Joken.HinCdTo = "" Then
            ret_Str.AppendLine("HB.HIN_CD <= '" + SqlLiteralText(PI_Joken.HinCdTo) + "' AND ")
        End If
        ' 品名(発注データ明細)
        If Not PI_Joken.Hinmei_Like = "" Then
            ret_Str.AppendLine("(HB.HIN_NM1 LIKE N'%" + SqlLiteralText(PI_Joken.Hinmei_Like) + "%') AND ")
        End If
        ' 品名２
        If Not PI_Joken.HinNm2_Like = "" Then
            ret_Str.AppendLine("(HB.KIKAKU LIKE N'%" + SqlLiteralText(PI_Joken.HinNm2_Like) + "%') AND ")
        End If
        ' 付帯情報1     
        If Not PI_Joken.SunPou1 = "" Then
            ' Numeric columns compare unquoted when the input parses. Example: " 1,000 " becomes
            ' 1000. Text that does not parse is sent as a quoted literal and compared against the
            ' column as is.
            ret_Str.AppendLine(" HB.SUNPOU_1 = " + SqlNumberText(PI_Joken.SunPou1) + " AND ")
        End If
        ' 付帯情報2
        If Not PI_Joken.SunPou2 = "" Then
            ret_Str.AppendLine(" HB.SUNPOU_2 = " + SqlNumberText(PI_Joken.SunPou2) + " AND ")
        End If
        ' 付帯情報3
        If Not PI_Joken.SunPou3 = "" Then
            ret_Str.AppendLine(" HB.SUNPOU_3 = " + SqlNumberText(PI_Joken.SunPou3) + " AND ")
        End If
        ' 付帯情報4
        If Not PI_Joken.Sunpou4 = "" Then
            ret_Str.AppendLine(" HB.SUNPOU_4 = " + SqlNumberText(PI_Joken.Sunpou4) + " AND ")
        End If
        ' 重量
        If Not PI_Joken.JurFr = "" Then
            ret_Str.AppendLine("HB.JUR >= " + SqlNumberText(PI_Joken.JurFr) + " AND ")
        End If
        If Not PI_Joken.JurTo = "" Then
            ret_Str.AppendLine("HB.JUR <= " + SqlNumberText(PI_Joken.JurTo) + " AND ")
        End If
        ' 入数
        If Not PI_Joken.InsuFr = "" Then
            ret_Str.AppendLine("HB.INSU >= " + SqlNumberText(PI_Joken.InsuFr) + " AND ")
        End If
        If Not PI_Joken.InsuTo = "" Then
            ret_Str.AppendLine("HB.INSU <= " + SqlNumberText(PI_Joken.InsuTo) + " AND ")
        End If
        ' 単価
        If Not PI_Joken.TankaFr = "" Then
            ret_Str.AppendLine("HB.TANKA >= " + SqlNumberText(PI_Joken.TankaFr) + " AND ")
        End If
        If Not PI_Joken.TankaTo = "" Then
            ret_Str.AppendLine("HB.TANKA <= " + SqlNumberText(PI_Joken.TankaTo) + " AND ")
        End If
        ' 金額
        If Not PI_Joken.KinFr = "" Then
            ret_Str.AppendLine("HB.KIN >= " + SqlNumberText(PI_Joken.KinFr) + " AND ")
        End If
        If Not PI_Joken.KinTo = "" Then
            ret_Str.AppendLine("HB.KIN <= " + SqlNumberText(PI_Joken.KinTo) + " AND ")
        End If
        ' 明細納期範囲              
        If Not PI_Joken.MeiNoukiFr = "" Then
            ret_Str.AppendLine("HB.NOUKI_YMD >= '" + SqlLiteralText(PI_Joken.MeiNoukiFr) + "' AND ")
        End If
        If Not PI_Joken.MeiNoukiTo = "" Then
            ret_Str.AppendLine("HB.NOUKI_YMD <= '" + SqlLiteralText(PI_Joken.MeiNoukiTo) + "' AND ")
        End If
        ' 備考Like検索
        If Not PI_Joken.Bikou_Like = "" Then
            ret_Str.AppendLine("HB.BIKOU LIKE N'%" + SqlLiteralText(PI_Joken.Bikou_Like) + "%' AND ")
        End If
        ' チェックマーク内容
        If Not PI_Joken.Mark = "" Then
            ' Check mark and direct-delivery flag are numeric, so they go through SqlNumberText
            ' like the dimensions above.
            ret_Str.AppendLine("HB.CHECK_MK = " + SqlNumberText(PI_Joken.Mark) + " AND ")
        End If
        ' 直送区分
        If Not PI_Joken.Chokuso = "" Then
            ret_Str.AppendLine("HB.CHOKUSO_FL = " + SqlNumberText(PI_Joken.Chokuso) + " AND ")
        End If
        ' 仕先区分1              
        If Not PI_Joken.SirskKbn1 = "" Then
            ' Supplier-master conditions rely on the SK alias, which MakeJoinTblSQL introduces
            ' through an inner join.
            ret_Str.AppendLine("SK.SIRSK_KBN1 = '" + SqlLiteralText(PI_Joken.SirskKbn1) + "' AND ")
        End If
        ' 仕先区分2              
        If Not PI_Joken.SirskKbn2 = "" Then
            ret_Str.AppendLine("SK.SIRSK_KBN2 = '" + SqlLiteralText(PI_Joken.SirskKbn2) + "' AND ")
        End If
        ' 仕先区分3              
        If Not PI_Joken.SirskKbn3 = "" Then
            ret_Str.AppendLine("SK.SIRSK_KBN3 = '" + SqlLiteralText(PI_Joken.SirskKbn3) + "' AND ")
        End If
        ' 仕先区分4              
        If Not PI_Joken.SirskKbn4 = "" Then
            ret_Str.AppendLine("SK.SIRSK_KBN4 = '" + SqlLiteralText(PI_Joken.SirskKbn4) + "' AND ")
        End If
        ' 仕先区分5              
        If Not PI_Joken.SirskKbn5 = "" Then
            ret_Str.AppendLine("SK.SIRSK_KBN5 = '" + SqlLiteralText(PI_Joken.SirskKbn5) + "' AND ")
        End If
        ' 仕先分類             
        If Not PI_Joken.SirskBnrCd = "" Then
            ret_Str.AppendLine("SK.SIRSK_BNR_CD = '" + SqlLiteralText(PI_Joken.SirskBnrCd) + "' AND ")
        End If
        ' 仕先締め             
        If Not PI_Joken.SirskSime = "" Then
            ' "0" or "00" matches only the first closing-day column, written as '0'. Any other
            ' value may match any of the three columns. Example: "20" gives (SK.SIME_YMD1 = '20'
            ' OR SK.SIME_YMD2 = '20' OR SK.SIME_YMD3 = '20'). Values are compared as typed text,
            ' so "5" and "05" differ.
            If PI_Joken.SirskSime = "0" Or PI_Joken.SirskSime = "00" Then
                ret_Str.AppendLine("SK.SIME_YMD1 = '0' AND ")
            Else
                ret_Str.AppendLine("(SK.SIME_YMD1 = '" + SqlLiteralText(PI_Joken.SirskSime) + "' OR ")
                ret_Str.AppendLine("SK.SIME_YMD2 = '" + SqlLiteralText(PI_Joken.SirskSime) + "' OR ")
                ret_Str.AppendLine("SK.SIME_YMD3 = '" + SqlLiteralText(PI_Joken.SirskSime) + "') AND ")
            End If
        End If
        ' 仕先事業所             
        If Not PI_Joken.SirJigyouCd = "" Then
            ret_Str.AppendLine("SK.JIGYOU_CD = '" + SqlLiteralText(PI_Joken.SirJigyouCd) + "' AND ")
        End If
        ' 仕先部課             
        If Not PI_Joken.SirBukaCd = "" Then
            ' The department is taken from SirTN, the staff row of the supplier's assigned person,
            ' not from the order's own staff.
            ret_Str.AppendLine("SirTN.BUKA_CD = '" + SqlLiteralText(PI_Joken.SirBukaCd) + "' AND ")
        End If
        ' 仕先担当者             
        If Not PI_Joken.SirTanCd = "" Then
            ret_Str.AppendLine("SK.EIG_TNT_CD = '" + SqlLiteralText(PI_Joken.SirTanCd) + "' AND ")
        End If

        ' 品集計項目抽出付 [ 査定対象:KS.HIJYU = 査定対象 ]            
        If Not PI_Joken.HiJyu = "" Then
            ' KS and HN come from LEFT JOINs. An equality test on them drops rows with no matching
            ' master row, because the column is NULL there.
            ret_Str.AppendLine(" KS.HIJYU = " + SqlNumberText(PI_Joken.HiJyu) + " AND ")
        End If
        ' 品集計項目抽出付 [ HN.SUNPOU_4 = 定着対象 ]               
        If Not PI_Joken.Teijyaku = "" Then
            ret_Str.AppendLine(" HN.SUNPOU_4 = " + SqlNumberText(PI_Joken.Teijyaku) + " AND ")
        End If
        ' 品集計項目抽出付 [ HN.LOT_FL = 品区分 ]               
        If Not PI_Joken.LotKubun = "" Then
            ret_Str.AppendLine(" HN.LOT_FL = " + SqlNumberText(PI_Joken.LotKubun) + " AND ")
        End If
        '品区分１
        If Not PI_Joken.HinKbn1 = "" Then
            ret_Str.AppendLine("HN.HIN_KBN1 = '" + SqlLiteralText(PI_Joken.HinKbn1) + "' AND ")
        End If
        '品区分2
        If Not PI_Joken.HinKbn2 = "" Then
            ret_Str.AppendLine("HN.HIN_KBN2 = '" + SqlLiteralText(PI_Joken.HinKbn2) + "' AND ")
        End If
        '品区分3
        If Not PI_Joken.HinKbn3 = "" Then
            ret_Str.AppendLine("HN.HIN_KBN3 = '" + SqlLiteralText(PI_Joken.HinKbn3) + "' AND ")
        End If
        '品区分4
        If Not PI_Joken.HinKbn4 = "" Then
            ret_Str.AppendLine("HN.HIN_KBN4 = '" + SqlLiteralText(PI_Joken.HinKbn4) + "' AND ")
        End If
        '品区分5
        If Not PI_Joken.HinKbn5 = "" Then
            ret_Str.AppendLine("HN.HIN_KBN5 = '" + SqlLiteralText(PI_Joken.HinKbn5) + "' AND ")
        End If
        '品分類1
        If Not PI_Joken.HinBnrCd1 = "" Then
            ret_Str.AppendLine("HN.HIN_BNR_CD1 = '" + SqlLiteralText(PI_Joken.HinBnrCd1) + "' AND ")
        End If
        '品分類2
        If Not PI_Joken.HinBnrCd2 = "" Then
            ret_Str.AppendLine("HN.HIN_BNR_CD2 = '" + SqlLiteralText(PI_Joken.HinBnrCd2) + "' AND ")
        End If
        '品分類3
        If Not PI_Joken.HinBnrCd3 = "" Then
            ret_Str.AppendLine("HN.HIN_BNR_CD3 = '" + SqlLiteralText(PI_Joken.HinBnrCd3) + "' AND ")
        End If
        '品分類4
        If Not PI_Joken.HinBnrCd4 = "" Then
            ret_Str.AppendLine("HN.HIN_BNR_CD4 = '" + SqlLiteralText(PI_Joken.HinBnrCd4) + "' AND ")
        End If
        '品分類5
        If Not PI_Joken.HinBnrCd5 = "" Then
            ret_Str.AppendLine("HN.HIN_BNR_CD5 = '" + SqlLiteralText(PI_Joken.HinBnrCd5) + "' AND ")
        End If
        '品分類6
        If Not PI_Joken.HinBnrCd6 = "" Then
            ret_Str.AppendLine("HN.HIN_BNR_CD6 = '" + SqlLiteralText(PI_Joken.HinBnrCd6) + "' AND ")
        End If

        '税込
        If PI_Joken.ZeiKomi = False Then
            ' With ZeiKomi off, rows whose slip category is a tax slip (ZEIDEN_FL = 1) are
            ' excluded. NOT applied to a NULL comparison is also not true, so NULL flags drop out
            ' too. MakeJoinTblSQL adds ZEIDEN_FL = 0 to the DN join in this case as well.
            ret_Str.AppendLine(" NOT DN.ZEIDEN_FL = " & CStr(1) & " AND ")
        Else
            ' With ZeiKomi on and the Gyou calculation method, only tax-slip lines carrying zero
            ' in both ZEIOFF and ZEI are removed. Other tax-slip lines stay.
            If PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                ret_Str.AppendLine(" NOT (DN.ZEIDEN_FL = " & CStr(1) & " AND HB.ZEIOFF = 0 AND HB.ZEI = 0 ) AND ")
            End If
        End If
        Return ret_Str.ToString
    End Function


    ''' <summary>
    ''' Returns the table list that follows FROM, starting with the order header HH. HB, SK and DN
    ''' are INNER JOINs, so headers without detail lines, or with no supplier or slip-category
    ''' master row, are left out. Every other master is LEFT JOINed so missing master rows keep the
    ''' order line. Most joins also match KAISYA_CD to keep company data apart.
    ''' </summary>
    Public Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String
        Dim ret_Str As New StringBuilder()
        '発注ヘッダーテーブル
        ret_Str.AppendLine("D21_HTU_HD AS HH ")
        '発注ヘッダーデータと発注明細データを結合
        ret_Str.AppendLine("INNER JOIN D22_HTU_BD AS HB ON " &
                           " HB.HDATA_NO = HH.HDATA_NO AND HB.KAISYA_CD = HH.KAISYA_CD ")
        '発注ヘッダーデータと仕先マスターを結合
        ret_Str.AppendLine("INNER JOIN M42_SIRSK AS SK ON " &
                           " SK.SIRSK_CD = HH.SIRSK_CD AND SK.KAISYA_CD = HH.KAISYA_CD ")

        '発注ヘッダーデータと、事業所コードマスターを結合
        ret_Str.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        ret_Str.AppendLine(" JG.JIGYOU_CD = HH.JIGYOU_CD AND JG.KAISYA_CD = HH.KAISYA_CD ")

        '発注明細データと伝区マスターを結合
        ret_Str.AppendLine("INNER JOIN C06_DENKU AS DN ON " &
                           " DN.DENKU_CD = HB.DENKU_CD AND DN.KAISYA_CD = HB.KAISYA_CD ")

        ' This line extends the ON clause of the DN inner join just above it. The order matters:
        ' moved after another join, it would attach to that join. It keeps only non-tax-slip lines
        ' whenever NouhinState is Zan or Sumi or ZeiKomi is off.
        If PI_Joken.NouhinState = enmJokenNouhin.Zan Or PI_Joken.NouhinState = enmJokenNouhin.Sumi _
        Or PI_Joken.ZeiKomi = False Then
            ret_Str.AppendLine(" AND DN.ZEIDEN_FL = " & CStr(0) & " ")
        End If
        '発注受払テーブル
        If (PI_Joken.NouhinState = enmJokenNouhin.Zan Or PI_Joken.NeedZanSyukei = True) Then
            ' The receipt work table is joined only for Zan or when NeedZanSyukei is set, and is
            ' limited to the current terminal and company from FK01. Any select list or predicate
            ' that refers to HS must follow the same condition, or the alias will not exist.
            ret_Str.AppendLine("LEFT JOIN WLS01_HATTYU_NYUUKA AS HS ON " &
                               " HS.HDATA_NO = HB.HDATA_NO AND HS.HMEI_SEQ = HB.HMEI_SEQ " &
                               "AND  HS.TANID = '" & FK01.gstrTanmatu & "' AND HS.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        End If
        '発注ヘッダーデータと、担当者マスターを結合
        ret_Str.AppendLine("LEFT JOIN M29_TANTO AS TN ON " &
                           "TN.TAN_CD = HH.TAN_CD AND TN.KAISYA_CD = HH.KAISYA_CD ")

        '発注ヘッダーデータと、直送先コードマスターを結合
        ret_Str.AppendLine("LEFT JOIN M34_CHOKUSOSAKI AS CS ON " &
                           "CS.CHOKUSO_CD = HH.CHOKUSO_CD AND CS.KAISYA_CD = HH.KAISYA_CD ")
        '発注ヘッダーデータと、地区マスターを結合
        ret_Str.AppendLine("LEFT JOIN M27_TIKU AS TI ON " &
                           " TI.TIKU_CD = HH.TIKU_CD AND TI.KAISYA_CD = HH.KAISYA_CD ")

        '発注明細データと品種コードマスターを結合

        ret_Str.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " &
                           " HNS.HIN_SYU_CD = HB.HIN_SYU_CD AND HNS.KAISYA_CD = HB.KAISYA_CD ")

        '発注明細データと倉庫コードマスターを結合
        ret_Str.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " &
                           " SO.SOUKO_CD = HB.SOUKO_CD AND SO.KAISYA_CD = HB.KAISYA_CD ")
        '発注明細データと、品コードマスターを結合
        ret_Str.AppendLine("LEFT JOIN M52_HIN AS HN ON " &
                           " HN.HIN_CD = HB.HIN_CD AND HN.KAISYA_CD = HB.KAISYA_CD ")
        '品マスター(M52)と工種マスター(M11)を結合
        ret_Str.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " &
                           " KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")
        '品マスター(M52)と品分類マスターM51を結合
        '品分類１～６をそれぞれ結合
        ret_Str.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " &
                           " HNB1.HIN_BNR_KBN = '1' AND " &
                           " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
        '品分類マスターM51結合　分類2
        ret_Str.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " &
                           " HNB2.HIN_BNR_KBN = '2' AND " &
                           " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
        '品分類マスターM51結合　分類3
        ret_Str.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " &
                           " HNB3.HIN_BNR_KBN = '3' AND " &
                           " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
        '品分類マスターM51結合　分類4
        ret_Str.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " &
                           " HNB4.HIN_BNR_KBN = '4' AND " &
                           " HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
        '品分類マスターM51結合　分類5
        ret_Str.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " &
                           " HNB5.HIN_BNR_KBN = '5' AND " &
                           " HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
        '品分類マスターM51結合　分類6
        ret_Str.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " &
                           " HNB6.HIN_BNR_KBN = '6' AND " &
                           " HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")

        '仕先マスターと仕先分類マスターを結合
        ret_Str.AppendLine("LEFT JOIN M41_SIRSK_BNR AS SKB ON " &
                           " SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD AND SKB.KAISYA_CD = SK.KAISYA_CD ")
        '仕先マスターと担当者マスター(仕先)を結合
        ret_Str.AppendLine("LEFT JOIN M29_TANTO AS SirTN ON " &
                           "SirTN.TAN_CD = SK.EIG_TNT_CD AND SirTN.KAISYA_CD = SK.KAISYA_CD ")

        '発注明細データと受注データ明細を結合
        ret_Str.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON " &
                           "JB.JDATA_NO = HB.JDATA_NO AND JB.JMEI_SEQ = HB.JMEI_SEQ " &
                           "AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        '課税・非課税CDマスター{ 一般納品書品名表示で"課税"''非課税"データを抜き取る}
        ret_Str.AppendLine("LEFT JOIN M01_KAZEI_HD AS KZ ON " &
                           " KZ.ZEIBUN = 2 AND KZ.KAZEI = HB.KAZEI_CD ")

        ' M51_HIN_BNR is joined six times as HNB1 to HNB6, each fixed to its classification
        ' number. The order-detail join uses FK01.gstrKaiCd instead of HB.KAISYA_CD, and the tax
        ' master KZ has no company condition.
        Return ret_Str.ToString
    End Function

    ''' <summary>
    ''' Doubles every single quote so the value stays inside the quotes the caller adds. Example:
    ''' O'Neil becomes O''Neil. It adds no quotes itself.
    ''' </summary>
    Private Function SqlLiteralText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Parses with the invariant culture, allowing sign, decimal point and thousands separators.
    ''' Examples: " 1,000 " gives 1000 and "-3.5" gives -3.5, both returned unquoted. Input that
    ''' does not parse, such as "12a", is returned as the quoted literal '12a', so the statement
    ''' stays well-formed.
    ''' </summary>
    Private Function SqlNumberText(ByVal value As String) As String
        Dim num As Decimal
        If Decimal.TryParse(Trim(value), NumberStyles.Number, CultureInfo.InvariantCulture, num) Then
            Return num.ToString(CultureInfo.InvariantCulture)
        End If
        Return "'" & SqlLiteralText(value) & "'"
    End Function

End Module
