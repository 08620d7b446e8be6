Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Math

Imports jp.co.ais.EDI
Imports jp.co.ais.Kaikei.EXCELOUT
Imports jp.co.ais.Kaikei.DataAccess
Imports jp.co.ais.Kaikei.Exception
Imports System.Windows.Forms
Imports EBom.Excel

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '=========================================================================================
    '　処理概要：受注→売上 売上データの入力補助支援
    '　処理説明: 該当する受注データから売上データを作成する
    '   
    '   PI_JyuData：受注データに使用する場合はSetする（伝票入力用に整備）
    '   PI_CutList　：月末伝票修正の場合のみSetし、値を渡す（伝票訂正用）
    '    ＊PI_CutListは、伝票データ作成後、作成済みの分を除いて返却する
    '   PO_UriData：本メソッドで売上データを作成する
    '   PO_ErrMsg：エラー時セットする
    '   戻り値：0=正常・それ以外=エラー
    '=========================================================================================
    ''' <summary>
    ''' （抽象）受注→売上 売上データの入力補助支援
    ''' </summary>
    ''' <param name="PI_JyuData">更新対象の受注データ（参照渡し）</param>
    ''' <param name="PI_CutList">切り出しデータ（不要な場合はNOTHING）</param>
    ''' <param name="PO_UriData">更新対象の売上データ（参照渡し）</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ情報</param>
    ''' <returns>0=正常終了、それ以外=異常終了</returns>
    Private Function MakeUriData_From_JyuData(ByRef PI_JyuData As CLS_D06_Jyu.gtypJyuHd _
                                              , ByRef PI_CutList As List(Of CLS_D63_Cut.gtypCut) _
                                              , ByRef PO_UriData As CLS_D11_Uri.gtypUriHd _
                                              , ByRef PO_ErrMsg As String _
                                              ) As Integer

        ' Stays -255 on every error path, including GoTo PROC_EXIT and the Catch block. Only
        ' reaching the end of the Try sets 0, and PO_ErrMsg then carries the reason.
        Dim ret As Integer = -255
        ' Working sales line record. Initialize clears it before each line is filled, and it is
        ' then appended to PO_UriData.Bd, once per cut piece or once per order line without cut
        ' pieces.
        Dim tmpUriBd As New CLS_D11_Uri.gtypUriBd
        ' Running sales line number shared by the cut branch and the remainder branch. It is
        ' incremented before use, so the first created line gets 1 and numbering never restarts
        ' per order line.
        Dim lastLineNo As Integer = 0
        ' Indexes into m_DenkuUri and m_KazeiUri returned by the FK07 lookups. A denkuIdx of -1
        ' ends the method with an error message; kazeiIdx is used directly.
        Dim denkuIdx, kazeiIdx As Integer

        ' Holds each cut piece whose JMEI_SEQ matches the current order line, before the DENKU_CD
        ' filter decides whether it is kept.
        Dim CutBd As New CLS_D63_Cut.gtypCut
        ' Cut pieces kept for the current order line only. Its count decides between the cut
        ' branch (one sales line per piece) and the remainder branch (one line).
        Dim CurCutList As New List(Of CLS_D63_Cut.gtypCut)
        ' The cut piece being turned into a sales line. It supplies INSU, JUR, SUNPOU_4 for the
        ' length, LOT_NO, LOT_RENBAN and the first choice of GENTANKA; everything else comes from
        ' the order line.
        Dim tmpCutBd As New CLS_D63_Cut.gtypCut

        ' An exception anywhere below lands in Catch with ret still -255, and PO_ErrMsg then holds
        ' the exception text plus the method name.
        Try

            ' Cleared so no text from a previous call survives. The success path never writes it,
            ' so a 0 return always comes with an empty message.
            PO_ErrMsg = ""
            ' The output is cleared first. After an error exit it still holds the header and
            ' any lines built so far, so callers must check the return value before using it.
            PO_UriData.Initialize()

            '会社コード
            PO_UriData.KAISYA_CD = PI_JyuData.KAISYA_CD

            '伝票日付・配達日付
            PO_UriData.DEN_YMD = m_KjnDate.DefaultDenYmd
            ' The delivery date is set to the default slip date, not taken from the order.
            PO_UriData.HAIT_YMD = m_KjnDate.DefaultDenYmd

            'ヘッダの一般項目（取引先関連）・管理項目引継ぎ
            PO_UriData.TIKU_CD = PI_JyuData.TIKU_CD
            ' Customer, contact and cash/credit flag are copied from the order header. GENKAKE_FL
            ' copied here picks between the cash and credit slip codes for every line below.
            PO_UriData.TOKSK_CD = PI_JyuData.TOKSK_CD
            PO_UriData.GOTANTOU = PI_JyuData.GOTANTOU
            PO_UriData.GENKAKE_FL = PI_JyuData.GENKAKE_FL
            ' The header keeps the order's tax processing flag, but the line conversions and line
            ' tax below read m_Target.TAX_PROC_FL instead.
            PO_UriData.TAX_PROC_FL = PI_JyuData.TAX_PROC_FL

            ' Order data number linking the sales slip back to its source order; it is also copied
            ' to each line.
            PO_UriData.JDATA_NO = PI_JyuData.JDATA_NO

            '受注No・取引先・担当者・部課・事業所・案件・納入先コード
            PO_UriData.JYU_NO = PI_JyuData.JYU_NO
            ' Customer slip number, staff, department, business unit, subject and delivery-to code
            ' and names are taken over unchanged from the order.
            PO_UriData.TOKSK_TNO = PI_JyuData.TOKSK_TNO
            PO_UriData.TAN_CD = PI_JyuData.TAN_CD
            PO_UriData.BUKA_CD = PI_JyuData.BUKA_CD
            PO_UriData.JIGYOU_CD = PI_JyuData.JIGYOU_CD
            PO_UriData.KENMEI = PI_JyuData.KENMEI
            PO_UriData.NOUNYU_CD = PI_JyuData.NOUNYU_CD
            PO_UriData.NOUNYU_NM1 = PI_JyuData.NOUNYU_NM1
            PO_UriData.NOUNYU_NM2 = PI_JyuData.NOUNYU_NM2

            '納入先情報（新規）
            PO_UriData.POST_NO = PI_JyuData.POST_NO
            ' Delivery address and phone come from the order's delivery details, not from a master
            ' lookup here.
            PO_UriData.ADR1 = PI_JyuData.ADR1
            PO_UriData.ADR2 = PI_JyuData.ADR2
            PO_UriData.TELNO = PI_JyuData.TELNO

            '摘要・メモ
            PO_UriData.KEIJO_FL = FKDef.genmKeijoFl.Mi
            ' The posting flag is always set to Mi whatever the order holds; summary code, summary
            ' names and memo are copied from the order.
            PO_UriData.TEKI_CD = PI_JyuData.TEKI_CD
            PO_UriData.TEKI_NM1 = PI_JyuData.TEKI_NM1
            PO_UriData.TEKI_NM2 = PI_JyuData.TEKI_NM2
            PO_UriData.MEMO = PI_JyuData.MEMO

            '項目のマスタから持ってきた共通項目の引継ぎ
            PO_UriData.CNTER_Jyu = PI_JyuData.CNTER  'ヘッダの受注伝票の日付差し入れカウンタ[CNTER]
            ' KNG_HSU_FL is later passed to COM07_RoundDecimal for each line amount, and
            ' TAX_HSU_FL to AutoCalc_LineZei, so both must be set before the line loop.
            PO_UriData.KNG_HSU_FL = PI_JyuData.KNG_HSU_FL    '金額端数区分
            PO_UriData.TAX_HSU_FL = PI_JyuData.TAX_HSU_FL    '消費税額端数処理

            ' Display names and short names from masters are carried over so the screen can show
            ' them without new lookups.
            PO_UriData.CNTER_Tok = PI_JyuData.CNTER_Tok
            PO_UriData.TIKU_NM = PI_JyuData.TIKU_NM
            PO_UriData.TOKSK_NM1 = PI_JyuData.TOKSK_NM1
            PO_UriData.TOKSK_NM2 = PI_JyuData.TOKSK_NM2
            PO_UriData.TOKSK_RM = PI_JyuData.TOKSK_RM
            PO_UriData.TAN_RM = PI_JyuData.TAN_RM
            PO_UriData.JIGYOU_RM = PI_JyuData.JIGYOU_RM

            '-------------------------------------------------------------------------------
            '　明細の作成
            '-------------------------------------------------------------------------------
            For i As Integer = 0 To PI_JyuData.Bd.Count - 1

                '全出荷以外かつ最終行以外なら明細に追加
                If PI_JyuData.Bd(i).LINE_NO < FK01.gunyTAX_LAST_LINE_NO AndAlso _
                   PI_JyuData.Bd(i).SYUKKA_FL <> FKDef.genmSyukkaFl.All Then

                    ' Cleared for every order line so cut pieces of the previous line are not
                    ' reused.
                    CurCutList.Clear()

                    '引数CutListの格納および更新
                    If PI_CutList IsNot Nothing AndAlso PI_CutList.Count <> 0 Then
                        ' The whole caller list is scanned each time, picking every piece whose
                        ' JMEI_SEQ equals this order line's sequence.
                        For ii As Integer = 0 To PI_CutList.Count - 1
                            If PI_JyuData.Bd(i).JMEI_SEQ = PI_CutList(ii).JMEI_SEQ Then
                                'Currentデータに格納 
                                CutBd.Initialize()
                                ' The matched list element becomes the candidate piece; the
                                ' Initialize call just before it has no effect on what is kept.
                                CutBd = PI_CutList(ii)
                                ' Only cut pieces with DENKU_CD D12 or D13 become sales lines;
                                ' pieces with any other code for this order line are dropped
                                ' without a line.
                                If CutBd.DENKU_CD = "D12" Or CutBd.DENKU_CD = "D13" Then
                                    ' Pieces are kept in list order, so the sales lines they
                                    ' create follow the caller's list order. If every piece for a
                                    ' line is dropped here, CurCutList stays empty and the line
                                    ' falls through to the single remainder line.
                                    CurCutList.Add(CutBd)
                                End If
                            End If
                        Next
                        'CurrentCutList に格納されたレコードをCutListから削除する。
                        Dim jmeiSeq As Integer = PI_JyuData.Bd(i).JMEI_SEQ

                        ' Every cut piece for this order line is removed from the caller's
                        ' list, including pieces that are not D12 or D13 and so were not used.
                        ' Because the list is passed ByRef, the caller gets back only pieces
                        ' whose JMEI_SEQ matched no line processed here. That covers lines
                        ' skipped by the filter above and lines never reached because of an
                        ' earlier error exit.
                        PI_CutList.RemoveAll(Function(x) x.JMEI_SEQ = jmeiSeq)

                    End If

                    ' An order line yields one sales line per matching cut piece, or a single
                    ' line for its open remainder when it has none.
                    If CurCutList.Count <> 0 Then

                        ' Each kept piece yields its own sales line. Quantity, length, lot and
                        ' cost come from the piece; price, tax class and product data come from
                        ' the order line.
                        For iii As Integer = 0 To CurCutList.Count - 1

                            ' The previous piece's values are cleared before the next piece is
                            ' copied in.
                            tmpCutBd.Initialize()
                            ' Only the piece fields read below matter; the order line stays
                            ' PI_JyuData.Bd(i) throughout.
                            tmpCutBd = CurCutList.Item(iii)

                            ' Sales line numbers run 1, 2, 3 across all created lines, cut and
                            ' uncut alike. The order's own line number is kept separately in
                            ' JLINE_NO.
                            lastLineNo += 1
                            ' Needed because the same record is reused for every line, so fields
                            ' not set below would otherwise carry over from the previous sales
                            ' line.
                            tmpUriBd.Initialize()

                            '行番号
                            tmpUriBd.LINE_NO = lastLineNo

                            '伝票の伝票区分によって設定を変える
                            Select Case PI_JyuData.Bd(i).DENKU_CD
                                ' With cut pieces, only order slip codes 410 and 420 are
                                ' accepted. Return (412/422), adjustment (413/423) and 490
                                ' lines that have cut pieces end in the error below, while the
                                ' same lines without cut pieces are mapped further down.
                                Case "410", "420"
                                    '掛現区分による伝区コードセット
                                    Select Case PO_UriData.GENKAKE_FL
                                        ' Cash orders map to sales slip code 520.
                                        Case FKDef.genmGenKakeFl.Cash
                                            '「現／売上出荷」初期表示する
                                            tmpUriBd.DENKU_CD = "520"
                                        ' Any GENKAKE_FL other than Cash, including an unset
                                        ' value, maps to credit code 510.
                                        Case Else
                                            '「掛／売上出荷」初期表示する
                                            tmpUriBd.DENKU_CD = "510"
                                    End Select
                                ' Any other order slip code on a line with cut pieces stops the
                                ' whole conversion, not just this line.
                                Case Else
                                    '上記以外ならエラー
                                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                                "売上対象の受注明細に予期しない伝区が入力されています。" & vbCrLf & _
                                                "（受注No＝" & PI_JyuData.JYU_NO & vbCrLf & _
                                                "  受注データNo＝" & PI_JyuData.JDATA_NO & vbCrLf & _
                                                "　受注明細SEQ＝" & PI_JyuData.Bd(i).JMEI_SEQ & vbCrLf & _
                                                "　受注行No＝" & PI_JyuData.Bd(i).LINE_NO & vbCrLf & _
                                                "　伝区コード＝" & PI_JyuData.Bd(i).DENKU_CD & vbCrLf & _
                                                "　伝区略称＝" & PI_JyuData.Bd(i).DENKU_RM & "）"
                                    ' Leaves the Try with ret at -255. Lines already appended stay
                                    ' in PO_UriData.Bd, and the caller's cut list has already lost
                                    ' the pieces removed above.
                                    GoTo PROC_EXIT
                            End Select

                            '伝区情報展開
                            denkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, tmpUriBd.DENKU_CD)
                            ' -1 means the mapped sales code has no record in m_DenkuUri, which
                            ' ends the conversion.
                            If denkuIdx = -1 Then
                                PO_ErrMsg = "システムエラーです。" & vbCrLf & "伝区マスタに伝区コード＝" & _
                                     tmpUriBd.DENKU_CD & "のレコードがありません。"
                                GoTo PROC_EXIT
                            End If
                            ' Short name and the price-update flag are taken from the slip
                            ' category master for the mapped code, not from the order line.
                            tmpUriBd.DENKU_RM = m_DenkuUri(denkuIdx).DENKU_RM
                            tmpUriBd.TANKA_UPD_FL = m_DenkuUri(denkuIdx).TANKA_UPD_FL

                            '出荷区分に依らず「全出荷」に初期表示する
                            tmpUriBd.SYUKKA_FL = FKDef.genmSyukkaFl.All

                            '直接参照配置している情報（一部）の引継ぎ
                            tmpUriBd.JDATA_NO = PI_JyuData.JDATA_NO
                            ' Order number and date counter link every created line back to the
                            ' source order header.
                            tmpUriBd.JYU_NO = PI_JyuData.JYU_NO
                            tmpUriBd.CNTER_Jyu = PI_JyuData.CNTER    '受注の日付差し入れカウンタ
                            ' JMEI_SEQ and JLINE_NO are the link back to the order line.
                            ' LINE_NO is the new sales numbering.
                            tmpUriBd.JMEI_SEQ = PI_JyuData.Bd(i).JMEI_SEQ '受注明細SEQ
                            ' Warehouse code, name and warehouse business unit come from the order
                            ' line.
                            tmpUriBd.JLINE_NO = PI_JyuData.Bd(i).LINE_NO  '受注行番号
                            tmpUriBd.SOUKO_CD = PI_JyuData.Bd(i).SOUKO_CD
                            tmpUriBd.SOUKO_RM = PI_JyuData.Bd(i).SOUKO_RM
                            ' Only the product code is taken here; the product attributes below
                            ' are copied from the order line, not read again from the product
                            ' master.
                            tmpUriBd.Sou_JIGYOU_CD = PI_JyuData.Bd(i).Sou_JIGYOU_CD

                            '商品マスタを参照のうえ引き継ぐ項目
                            tmpUriBd.HIN_CD = PI_JyuData.Bd(i).HIN_CD

                            '受注単位数量を引き継ぐ
                            tmpUriBd.SUNPOU_1 = PI_JyuData.Bd(i).SUNPOU_1
                            ' All four dimensions come from the order line. For the length, only
                            ' the piece's SUNPOU_4 is used in AutoCalc_UriNagasa below.
                            tmpUriBd.SUNPOU_2 = PI_JyuData.Bd(i).SUNPOU_2
                            tmpUriBd.SUNPOU_3 = PI_JyuData.Bd(i).SUNPOU_3
                            tmpUriBd.SUNPOU_4 = PI_JyuData.Bd(i).SUNPOU_4

                            '加工度を引き継ぐ
                            tmpUriBd.KOUSA_1_P = PI_JyuData.Bd(i).KOUSA_1_P
                            ' Plus and minus tolerances for each dimension, copied pairwise from
                            ' the order line.
                            tmpUriBd.KOUSA_1_N = PI_JyuData.Bd(i).KOUSA_1_N
                            tmpUriBd.KOUSA_2_P = PI_JyuData.Bd(i).KOUSA_2_P
                            tmpUriBd.KOUSA_2_N = PI_JyuData.Bd(i).KOUSA_2_N
                            tmpUriBd.KOUSA_3_P = PI_JyuData.Bd(i).KOUSA_3_P
                            tmpUriBd.KOUSA_3_N = PI_JyuData.Bd(i).KOUSA_3_N
                            tmpUriBd.KOUSA_4_P = PI_JyuData.Bd(i).KOUSA_4_P
                            tmpUriBd.KOUSA_4_N = PI_JyuData.Bd(i).KOUSA_4_N

                            ' Product attributes (cost method, stock flags, rounding flag,
                            ' standard and stock unit prices, type and shape codes) are copied so
                            ' the cost logic below can run without a master read.
                            tmpUriBd.HIN_NM1 = PI_JyuData.Bd(i).HIN_NM1
                            tmpUriBd.KIKAKU = PI_JyuData.Bd(i).KIKAKU
                            tmpUriBd.Hin_JIGYOU_CD = PI_JyuData.Bd(i).Hin_JIGYOU_CD
                            tmpUriBd.Hin_JUR_HSU_FL = PI_JyuData.Bd(i).Hin_JUR_HSU_FL
                            tmpUriBd.Hin_LOT_FL = PI_JyuData.Bd(i).Hin_LOT_FL
                            tmpUriBd.Hin_KAZEI_URICD = PI_JyuData.Bd(i).Hin_KAZEI_URICD
                            tmpUriBd.Hin_SUR_HGEN_TNK_NUKI = PI_JyuData.Bd(i).Hin_SUR_HGEN_TNK_NUKI
                            tmpUriBd.Hin_JUR_HGEN_TNK_NUKI = PI_JyuData.Bd(i).Hin_JUR_HGEN_TNK_NUKI
                            tmpUriBd.Hin_SUR_ZAI_TNK = PI_JyuData.Bd(i).Hin_SUR_ZAI_TNK
                            tmpUriBd.Hin_JUR_ZAI_TNK = PI_JyuData.Bd(i).Hin_JUR_ZAI_TNK
                            tmpUriBd.Hin_ZAIKO_YOUHI = PI_JyuData.Bd(i).Hin_ZAIKO_YOUHI
                            tmpUriBd.Hin_GENKA_HOU = PI_JyuData.Bd(i).Hin_GENKA_HOU
                            tmpUriBd.Hin_SUR_KANRI_KBN = PI_JyuData.Bd(i).Hin_SUR_KANRI_KBN
                            tmpUriBd.Hin_KNG_HSU_FL = PI_JyuData.Bd(i).Hin_KNG_HSU_FL
                            tmpUriBd.HIN_SYU_CD = PI_JyuData.Bd(i).HIN_SYU_CD
                            tmpUriBd.HIN_SYU_RM = PI_JyuData.Bd(i).HIN_SYU_RM
                            tmpUriBd.HIN_SYU_BNR = PI_JyuData.Bd(i).HIN_SYU_BNR
                            tmpUriBd.Kou_HIJYU = PI_JyuData.Bd(i).Kou_HIJYU
                            tmpUriBd.Hyo_METUKE = PI_JyuData.Bd(i).Hyo_METUKE
                            tmpUriBd.Hin_KOUSYU_CD = PI_JyuData.Bd(i).Hin_KOUSYU_CD
                            tmpUriBd.Hin_KEIJOU_CD = PI_JyuData.Bd(i).Hin_KEIJOU_CD
                            ' Quantity unit name from the order line, shown with the sales
                            ' quantity.
                            tmpUriBd.SUR_TANI_NM = PI_JyuData.Bd(i).SUR_TANI_NM

                            ' G_TANKA_KBN "K" makes cost use weight, otherwise count. TANKA_KBN
                            ' "K" makes the sales quantity and amount use weight, otherwise count.
                            ' The two are independent.
                            tmpUriBd.G_TANKA_KBN = PI_JyuData.Bd(i).G_TANKA_KBN
                            tmpUriBd.TANKA_KBN = PI_JyuData.Bd(i).TANKA_KBN
                            ' Order line flag copied unchanged.
                            tmpUriBd.Kei_JUR_KEI_FL = PI_JyuData.Bd(i).Kei_JUR_KEI_FL

                            ' Cut type and weight unit come from the order line, not from the
                            ' piece.
                            tmpUriBd.CUT_KBN = PI_JyuData.Bd(i).CUT_KBN
                            tmpUriBd.TANI_JUR = PI_JyuData.Bd(i).TANI_JUR

                            'その他の項目
                            tmpUriBd.BIKOU = PI_JyuData.Bd(i).BIKOU
                            ' Remarks, supplier and direct-shipment flag are copied unchanged.
                            tmpUriBd.SIRSK_CD = PI_JyuData.Bd(i).SIRSK_CD
                            tmpUriBd.SIRSK_RM = PI_JyuData.Bd(i).SIRSK_RM
                            tmpUriBd.CHOKUSO_FL = PI_JyuData.Bd(i).CHOKUSO_FL

                            ' Tax class comes from the order line. The name and rate are filled in
                            ' only when the code is not empty.
                            tmpUriBd.KAZEI_CD = PI_JyuData.Bd(i).KAZEI_CD
                            '課税区分略称と消費税率をセット
                            If tmpUriBd.KAZEI_CD <> "" Then
                                ' Index of the tax class in the sales tax class list, used at once
                                ' for the short name.
                                kazeiIdx = FK07.FK07_GetKazeiIdx(m_KazeiUri, tmpUriBd.KAZEI_CD)
                                tmpUriBd.KAZEI_RM = m_KazeiUri(kazeiIdx).KAZEI_RM
                                ' The rate is chosen by m_KjnDate.TaxKjnYmd, not by the slip date
                                ' set on the header. It must be set before the DenUti conversions
                                ' below, which read ZEIRIT.
                                tmpUriBd.ZEIRIT = FK14_GetZeirit(m_KazeiAll, tmpUriBd.KAZEI_CD, m_KjnDate.TaxKjnYmd)
                            End If


                            '売上原単価
                            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                ' With the DenUti tax mode, the standard cost prices for count and
                                ' weight are converted with this line's rate into the *_Standard
                                ' fields; the master values themselves stay as they are.
                                AutoCalc_TankaUti(tmpUriBd.Hin_SUR_HGEN_TNK_NUKI, CDec(tmpUriBd.ZEIRIT), m_Toksk.KNG_HSU_FL, tmpUriBd.SurGenTnk_Standard)
                                AutoCalc_TankaUti(tmpUriBd.Hin_JUR_HGEN_TNK_NUKI, CDec(tmpUriBd.ZEIRIT), m_Toksk.KNG_HSU_FL, tmpUriBd.JurGenTnk_Standard)
                            Else
                                ' Otherwise the standard cost prices are used exactly as carried
                                ' from the order line.
                                tmpUriBd.SurGenTnk_Standard = tmpUriBd.Hin_SUR_HGEN_TNK_NUKI
                                tmpUriBd.JurGenTnk_Standard = tmpUriBd.Hin_JUR_HGEN_TNK_NUKI
                            End If

                            '在庫単価（参考）
                            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                ' Stock unit prices get the same DenUti conversion, so the
                                ' GENTANKA fallback below sees converted values.
                                AutoCalc_TankaUti(tmpUriBd.Hin_SUR_ZAI_TNK, CDec(tmpUriBd.ZEIRIT), m_Toksk.KNG_HSU_FL, tmpUriBd.SurZaikoTnk)
                                AutoCalc_TankaUti(tmpUriBd.Hin_JUR_ZAI_TNK, CDec(tmpUriBd.ZEIRIT), m_Toksk.KNG_HSU_FL, tmpUriBd.JurZaikoTnk)
                            Else
                                ' Without DenUti the stock prices are copied unchanged.
                                tmpUriBd.SurZaikoTnk = tmpUriBd.Hin_SUR_ZAI_TNK
                                tmpUriBd.JurZaikoTnk = tmpUriBd.Hin_JUR_ZAI_TNK
                            End If

                            '売上対象受注明細の出荷数
                            tmpUriBd.SyukkaCnt_Other = PI_JyuData.Bd(i).SyukkaCnt
                            ' Totals already shipped against the order line are stored for
                            ' reference. In this cut branch they do not reduce the quantities,
                            ' which come from the piece.
                            tmpUriBd.SyukkaInsu_Other = PI_JyuData.Bd(i).SyukkaInsu    '出荷済み入数計
                            tmpUriBd.SyukkaJur_Other = PI_JyuData.Bd(i).SyukkaJur    '出荷済み重量計
                            tmpUriBd.SyukkaNagasa_Other = PI_JyuData.Bd(i).SyukkaNagasa '出荷済み長さ計
                            tmpUriBd.SyukkaKin_Other = PI_JyuData.Bd(i).SyukkaKin    '出荷済み金額計

                            '受注数
                            tmpUriBd.JyuInsu = PI_JyuData.Bd(i).INSU
                            ' Ordered count, weight, length and amount, kept beside the sales
                            ' values for reference.
                            tmpUriBd.JyuJur = PI_JyuData.Bd(i).JUR
                            tmpUriBd.JyuNagasa = PI_JyuData.Bd(i).JYU_NAGASA
                            tmpUriBd.JyuKin = PI_JyuData.Bd(i).KIN

                            '入数・重量
                            tmpUriBd.INSU = tmpCutBd.INSU
                            ' Count and weight are the piece's, so several pieces of one order
                            ' line each carry only their own share.
                            tmpUriBd.JUR = tmpCutBd.JUR


                            '売上長さ
                            AutoCalc_UriNagasa(tmpCutBd.SUNPOU_4, tmpCutBd.INSU, tmpUriBd.URI_NAGASA)

                            'ロットNo
                            tmpUriBd.LOT_NO = tmpCutBd.LOT_NO

                            '連番
                            tmpUriBd.LOT_RENBAN = tmpCutBd.LOT_RENBAN


                            '売上数
                            If tmpUriBd.TANKA_KBN = "K" Then
                                ' With "K" the sales quantity is the weight, otherwise the count.
                                ' For example, JUR 25.5 and INSU 3 give 25.5 under "K" and 3
                                ' otherwise.
                                tmpUriBd.SUR = tmpUriBd.JUR
                            Else
                                tmpUriBd.SUR = tmpUriBd.INSU
                            End If

                            '原単価の引き当たり
                            If FK01.gkinoURI_USE_JYUGENKA Then
                                ' When gkinoURI_USE_JYUGENKA is on, the piece's cost unit price
                                ' wins and a 0 falls back to the order line's price.
                                tmpUriBd.GENTANKA = tmpCutBd.GENTANKA
                                '未登録なら受注の原単価を使用
                                If tmpUriBd.GENTANKA = 0 Then
                                    ' 0 is read as not entered, so the order line's cost unit
                                    ' price is used instead.
                                    tmpUriBd.GENTANKA = PI_JyuData.Bd(i).GENTANKA
                                End If
                            Else
                                ' When the flag is off, the piece's price is still tried first,
                                ' and a 0 falls back to the product defaults below.
                                tmpUriBd.GENTANKA = tmpCutBd.GENTANKA
                                '未登録ならデフォルト値を使用
                                If tmpUriBd.GENTANKA = 0 Then

                                    ' The product's cost method decides between standard cost and
                                    ' stock unit price as the default.
                                    Select Case tmpUriBd.Hin_GENKA_HOU

                                        ' Standard cost method: the weight or count standard price
                                        ' prepared above, chosen by G_TANKA_KBN.
                                        Case FKDef.genmGenkaHou.StandardCost
                                            '原単価区分が「重量」の時
                                            ' 　→ 重量の標準原単価を初期表示する
                                            '   それ以外の時
                                            ' 　→ 数量の標準原単価を初期表示する
                                            If tmpUriBd.G_TANKA_KBN = "K" Then
                                                ' Weight-based standard cost after any DenUti
                                                ' conversion.
                                                tmpUriBd.GENTANKA = tmpUriBd.JurGenTnk_Standard
                                            Else
                                                tmpUriBd.GENTANKA = tmpUriBd.SurGenTnk_Standard
                                            End If

                                        ' Any method other than StandardCost falls back to the
                                        ' stock unit price.
                                        Case Else
                                            '原単価区分が「重量」の時
                                            ' 　→ 重量の在庫単価を初期表示する
                                            '   それ以外の時
                                            ' 　→ 数量の在庫単価を初期表示する
                                            If tmpUriBd.G_TANKA_KBN = "K" Then
                                                ' This takes the stock unit price after the
                                                ' DenUti conversion that produced
                                                ' JurZaikoTnk and SurZaikoTnk above.
                                                tmpUriBd.GENTANKA = tmpUriBd.JurZaikoTnk
                                            Else
                                                ' Count-based stock unit price after any DenUti
                                                ' conversion.
                                                tmpUriBd.GENTANKA = tmpUriBd.SurZaikoTnk
                                            End If

                                    End Select

                                End If
                            End If

                            '原価金額　＝　入数または重量　×　原単価
                            If tmpUriBd.G_TANKA_KBN = "K" Then
                                ' Cost amount is rounded to 0 decimals with UpDown, independent of
                                ' the customer rounding flag. For example, JUR 12.5 × GENTANKA 80
                                ' gives 1000.
                                tmpUriBd.GENKA = Com07.COM07_RoundDecimal(tmpUriBd.JUR * tmpUriBd.GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                            Else
                                ' Count-based cost, for example INSU 4 × GENTANKA 250 gives 1000.
                                tmpUriBd.GENKA = Com07.COM07_RoundDecimal(tmpUriBd.INSU * tmpUriBd.GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                            End If

                            '単価
                            tmpUriBd.TANKA = PI_JyuData.Bd(i).TANKA

                            '  金額
                            ' TANKA_KBNが「K」の場合は金額　＝　JUR　×　単価
                            ' それ以外の場合は金額　＝　INSU　×　単価
                            If tmpUriBd.TANKA_KBN = "K" Then
                                ' The sales amount is rounded to whole units using the
                                ' rounding setting KNG_HSU_FL carried over from the order
                                ' header.
                                tmpUriBd.KIN = Com07.COM07_RoundDecimal(tmpUriBd.JUR * tmpUriBd.TANKA, 0, PO_UriData.KNG_HSU_FL, True)
                            Else
                                ' Count-based sales amount rounded with the header's KNG_HSU_FL.
                                ' For example, INSU 4 × TANKA 300 gives 1200.
                                tmpUriBd.KIN = Com07.COM07_RoundDecimal(tmpUriBd.INSU * tmpUriBd.TANKA, 0, PO_UriData.KNG_HSU_FL, True)
                            End If


                            '一括税額（初期表示は規定値なし）
                            tmpUriBd.IKKATUZEI = 0

                            '行の税額計算
                            AutoCalc_LineZei(tmpUriBd.KIN, m_Target.TAX_PROC_FL, PO_UriData.TAX_HSU_FL, tmpUriBd.ZEIRIT, tmpUriBd.ZEIOFF, tmpUriBd.ZEI)


                            '原価行税額
                            '原価は税抜が前提のため、原価金額（表示／入力可）をコピーする
                            tmpUriBd.GEN_ZEIOFF = tmpUriBd.GENKA
                            ' Cost tax is always 0, and the tax-excluded cost equals GENKA.
                            tmpUriBd.GEN_ZEI = 0

                            '課税区分別合計に加算（売上計上明細のみ対象）
                            AddToTotalByZeirit( _
                                  tmpUriBd.KAZEI_CD _
                                , tmpUriBd.KAZEI_RM _
                                , tmpUriBd.ZEIRIT _
                                , tmpUriBd.KIN _
                                , tmpUriBd.ZEIOFF _
                                , tmpUriBd.ZEI _
                                )

                            '===================================================================================
                            '　戻りデータへセット
                            '===================================================================================

                            PO_UriData.Bd.Add(tmpUriBd)

                        Next

                    Else
                        ' No kept cut pieces: a single sales line takes the order line's open
                        ' remainder.
                        lastLineNo += 1

                        ' Clears any values left from the previously created line, as in the cut
                        ' branch.
                        tmpUriBd.Initialize()

                        '行番号
                        tmpUriBd.LINE_NO = lastLineNo

                        '伝票の伝票区分によって設定を変える
                        Select Case PI_JyuData.Bd(i).DENKU_CD
                            ' Order sales codes 410/420 map to sales shipment codes 520 (cash) or
                            ' 510 (any other flag).
                            Case "410", "420"
                                '掛現区分による伝区コードセット
                                Select Case PO_UriData.GENKAKE_FL
                                    ' Cash orders get code 520.
                                    Case FKDef.genmGenKakeFl.Cash
                                        '「現／売上出荷」初期表示する
                                        tmpUriBd.DENKU_CD = "520"
                                    ' Any other GENKAKE_FL gets 510.
                                    Case Else
                                        '「掛／売上出荷」初期表示する
                                        tmpUriBd.DENKU_CD = "510"
                                End Select
                            ' Return codes 412/422 map to 522 for cash and 512 otherwise.
                            Case "412", "422"
                                '掛現区分による伝区コードセット
                                Select Case PO_UriData.GENKAKE_FL
                                    ' Cash returns map to 522.
                                    Case FKDef.genmGenKakeFl.Cash
                                        '「現／売上返品」初期表示する
                                        tmpUriBd.DENKU_CD = "522"
                                    ' All other returns map to 512.
                                    Case Else
                                        '「掛／売上返品」初期表示する
                                        tmpUriBd.DENKU_CD = "512"
                                End Select
                            ' Adjustment codes 413/423 map to 523 for cash and 513 otherwise.
                            Case "413", "423"
                                '掛現区分による伝区コードセット
                                Select Case PO_UriData.GENKAKE_FL
                                    ' Cash adjustments map to 523.
                                    Case FKDef.genmGenKakeFl.Cash
                                        '「現／売上調整」初期表示する
                                        tmpUriBd.DENKU_CD = "523"
                                    ' All other adjustments map to 513.
                                    Case Else
                                        '「掛／売上調整」初期表示する
                                        tmpUriBd.DENKU_CD = "513"
                                End Select
                            ' 490 maps to 590 whatever the cash/credit flag is.
                            Case "490"
                                '「その他」初期表示する
                                tmpUriBd.DENKU_CD = "590"
                            ' Codes outside this list stop the conversion with the same message as
                            ' in the cut branch.
                            Case Else
                                '上記以外ならエラー
                                PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                            "売上対象の受注明細に予期しない伝区が入力されています。" & vbCrLf & _
                                            "（受注No＝" & PI_JyuData.JYU_NO & vbCrLf & _
                                            "  受注データNo＝" & PI_JyuData.JDATA_NO & vbCrLf & _
                                            "　受注明細SEQ＝" & PI_JyuData.Bd(i).JMEI_SEQ & vbCrLf & _
                                            "　受注行No＝" & PI_JyuData.Bd(i).LINE_NO & vbCrLf & _
                                            "　伝区コード＝" & PI_JyuData.Bd(i).DENKU_CD & vbCrLf & _
                                            "　伝区略称＝" & PI_JyuData.Bd(i).DENKU_RM & "）"
                                ' Returns -255, with earlier lines left in PO_UriData.Bd.
                                GoTo PROC_EXIT
                        End Select

                        '伝区情報展開
                        denkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, tmpUriBd.DENKU_CD)
                        ' A mapped code that is missing from m_DenkuUri ends the conversion.
                        If denkuIdx = -1 Then
                            ' The message names the sales code that could not be found.
                            PO_ErrMsg = "システムエラーです。" & vbCrLf & "伝区マスタに伝区コード＝" & _
                                 tmpUriBd.DENKU_CD & "のレコードがありません。"
                            ' Same error exit as above: ret stays -255.
                            GoTo PROC_EXIT
                        End If
                        ' Short name and price-update flag come from the slip category master.
                        tmpUriBd.DENKU_RM = m_DenkuUri(denkuIdx).DENKU_RM
                        ' Copied from the master for the mapped code, not from the order line.
                        tmpUriBd.TANKA_UPD_FL = m_DenkuUri(denkuIdx).TANKA_UPD_FL

                        '出荷区分に依らず「全出荷」に初期表示する
                        tmpUriBd.SYUKKA_FL = FKDef.genmSyukkaFl.All

                        '直接参照配置している情報（一部）の引継ぎ
                        tmpUriBd.JDATA_NO = PI_JyuData.JDATA_NO
                        ' Same link fields as the cut branch; JMEI_SEQ and JLINE_NO tie the line
                        ' to its order line.
                        tmpUriBd.JYU_NO = PI_JyuData.JYU_NO
                        tmpUriBd.CNTER_Jyu = PI_JyuData.CNTER    '受注の日付差し入れカウンタ
                        tmpUriBd.JMEI_SEQ = PI_JyuData.Bd(i).JMEI_SEQ '受注明細SEQ
                        tmpUriBd.JLINE_NO = PI_JyuData.Bd(i).LINE_NO  '受注行番号
                        ' Warehouse data comes from the order line.
                        tmpUriBd.SOUKO_CD = PI_JyuData.Bd(i).SOUKO_CD
                        tmpUriBd.SOUKO_RM = PI_JyuData.Bd(i).SOUKO_RM
                        tmpUriBd.Sou_JIGYOU_CD = PI_JyuData.Bd(i).Sou_JIGYOU_CD

                        '商品マスタを参照のうえ引き継ぐ項目
                        tmpUriBd.HIN_CD = PI_JyuData.Bd(i).HIN_CD

                        '受注単位数量を引き継ぐ
                        tmpUriBd.SUNPOU_1 = PI_JyuData.Bd(i).SUNPOU_1
                        ' The remaining dimensions come from the order line.
                        tmpUriBd.SUNPOU_2 = PI_JyuData.Bd(i).SUNPOU_2
                        tmpUriBd.SUNPOU_3 = PI_JyuData.Bd(i).SUNPOU_3
                        tmpUriBd.SUNPOU_4 = PI_JyuData.Bd(i).SUNPOU_4

                        '加工度を引き継ぐ
                        tmpUriBd.KOUSA_1_P = PI_JyuData.Bd(i).KOUSA_1_P
                        ' Tolerance pairs copied unchanged.
                        tmpUriBd.KOUSA_1_N = PI_JyuData.Bd(i).KOUSA_1_N
                        tmpUriBd.KOUSA_2_P = PI_JyuData.Bd(i).KOUSA_2_P
                        tmpUriBd.KOUSA_2_N = PI_JyuData.Bd(i).KOUSA_2_N
                        tmpUriBd.KOUSA_3_P = PI_JyuData.Bd(i).KOUSA_3_P
                        tmpUriBd.KOUSA_3_N = PI_JyuData.Bd(i).KOUSA_3_N
                        tmpUriBd.KOUSA_4_P = PI_JyuData.Bd(i).KOUSA_4_P
                        tmpUriBd.KOUSA_4_N = PI_JyuData.Bd(i).KOUSA_4_N

                        ' Product attributes copied exactly as in the cut branch.
                        tmpUriBd.HIN_NM1 = PI_JyuData.Bd(i).HIN_NM1
                        tmpUriBd.KIKAKU = PI_JyuData.Bd(i).KIKAKU
                        tmpUriBd.Hin_JIGYOU_CD = PI_JyuData.Bd(i).Hin_JIGYOU_CD
                        tmpUriBd.Hin_JUR_HSU_FL = PI_JyuData.Bd(i).Hin_JUR_HSU_FL
                        tmpUriBd.Hin_LOT_FL = PI_JyuData.Bd(i).Hin_LOT_FL
                        tmpUriBd.Hin_KAZEI_URICD = PI_JyuData.Bd(i).Hin_KAZEI_URICD
                        tmpUriBd.Hin_SUR_HGEN_TNK_NUKI = PI_JyuData.Bd(i).Hin_SUR_HGEN_TNK_NUKI
                        tmpUriBd.Hin_JUR_HGEN_TNK_NUKI = PI_JyuData.Bd(i).Hin_JUR_HGEN_TNK_NUKI
                        tmpUriBd.Hin_SUR_ZAI_TNK = PI_JyuData.Bd(i).Hin_SUR_ZAI_TNK
                        tmpUriBd.Hin_JUR_ZAI_TNK = PI_JyuData.Bd(i).Hin_JUR_ZAI_TNK
                        tmpUriBd.Hin_ZAIKO_YOUHI = PI_JyuData.Bd(i).Hin_ZAIKO_YOUHI
                        tmpUriBd.Hin_GENKA_HOU = PI_JyuData.Bd(i).Hin_GENKA_HOU
                        tmpUriBd.Hin_SUR_KANRI_KBN = PI_JyuData.Bd(i).Hin_SUR_KANRI_KBN
                        tmpUriBd.Hin_KNG_HSU_FL = PI_JyuData.Bd(i).Hin_KNG_HSU_FL
                        tmpUriBd.HIN_SYU_CD = PI_JyuData.Bd(i).HIN_SYU_CD
                        tmpUriBd.HIN_SYU_RM = PI_JyuData.Bd(i).HIN_SYU_RM
                        tmpUriBd.HIN_SYU_BNR = PI_JyuData.Bd(i).HIN_SYU_BNR
                        tmpUriBd.Kou_HIJYU = PI_JyuData.Bd(i).Kou_HIJYU
                        tmpUriBd.Hyo_METUKE = PI_JyuData.Bd(i).Hyo_METUKE
                        tmpUriBd.Hin_KOUSYU_CD = PI_JyuData.Bd(i).Hin_KOUSYU_CD
                        tmpUriBd.Hin_KEIJOU_CD = PI_JyuData.Bd(i).Hin_KEIJOU_CD
                        tmpUriBd.SUR_TANI_NM = PI_JyuData.Bd(i).SUR_TANI_NM

                        ' The cost and sales unit kinds are copied; they decide weight versus
                        ' count below.
                        tmpUriBd.G_TANKA_KBN = PI_JyuData.Bd(i).G_TANKA_KBN
                        tmpUriBd.TANKA_KBN = PI_JyuData.Bd(i).TANKA_KBN
                        tmpUriBd.Kei_JUR_KEI_FL = PI_JyuData.Bd(i).Kei_JUR_KEI_FL

                        ' Cut type and weight unit from the order line.
                        tmpUriBd.CUT_KBN = PI_JyuData.Bd(i).CUT_KBN
                        tmpUriBd.TANI_JUR = PI_JyuData.Bd(i).TANI_JUR

                        'その他の項目
                        tmpUriBd.BIKOU = PI_JyuData.Bd(i).BIKOU
                        ' Supplier and direct-shipment flag copied unchanged.
                        tmpUriBd.SIRSK_CD = PI_JyuData.Bd(i).SIRSK_CD
                        tmpUriBd.SIRSK_RM = PI_JyuData.Bd(i).SIRSK_RM
                        tmpUriBd.CHOKUSO_FL = PI_JyuData.Bd(i).CHOKUSO_FL

                        ' Tax class from the order line; the name and rate follow only for a
                        ' non-empty code.
                        tmpUriBd.KAZEI_CD = PI_JyuData.Bd(i).KAZEI_CD
                        '課税区分略称と消費税率をセット
                        If tmpUriBd.KAZEI_CD <> "" Then
                            ' Index used at once for the short name.
                            kazeiIdx = FK07.FK07_GetKazeiIdx(m_KazeiUri, tmpUriBd.KAZEI_CD)
                            tmpUriBd.KAZEI_RM = m_KazeiUri(kazeiIdx).KAZEI_RM
                            ' Rate chosen by m_KjnDate.TaxKjnYmd; it must be set before the DenUti
                            ' conversions below.
                            tmpUriBd.ZEIRIT = FK14_GetZeirit(m_KazeiAll, tmpUriBd.KAZEI_CD, m_KjnDate.TaxKjnYmd)
                        End If

                        '売上原単価
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            ' DenUti converts the standard cost prices with this line's rate.
                            AutoCalc_TankaUti(tmpUriBd.Hin_SUR_HGEN_TNK_NUKI, CDec(tmpUriBd.ZEIRIT), m_Toksk.KNG_HSU_FL, tmpUriBd.SurGenTnk_Standard)
                            AutoCalc_TankaUti(tmpUriBd.Hin_JUR_HGEN_TNK_NUKI, CDec(tmpUriBd.ZEIRIT), m_Toksk.KNG_HSU_FL, tmpUriBd.JurGenTnk_Standard)
                        Else
                            ' Otherwise the standard cost prices are used unchanged.
                            tmpUriBd.SurGenTnk_Standard = tmpUriBd.Hin_SUR_HGEN_TNK_NUKI
                            tmpUriBd.JurGenTnk_Standard = tmpUriBd.Hin_JUR_HGEN_TNK_NUKI
                        End If

                        '在庫単価（参考）
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            ' Stock prices get the same conversion, so the default cost price
                            ' below uses converted values.
                            AutoCalc_TankaUti(tmpUriBd.Hin_SUR_ZAI_TNK, CDec(tmpUriBd.ZEIRIT), m_Toksk.KNG_HSU_FL, tmpUriBd.SurZaikoTnk)
                            AutoCalc_TankaUti(tmpUriBd.Hin_JUR_ZAI_TNK, CDec(tmpUriBd.ZEIRIT), m_Toksk.KNG_HSU_FL, tmpUriBd.JurZaikoTnk)
                        Else
                            ' Without DenUti the stock prices are copied as they are.
                            tmpUriBd.SurZaikoTnk = tmpUriBd.Hin_SUR_ZAI_TNK
                            tmpUriBd.JurZaikoTnk = tmpUriBd.Hin_JUR_ZAI_TNK
                        End If

                        '売上対象受注明細の出荷数
                        tmpUriBd.SyukkaCnt_Other = PI_JyuData.Bd(i).SyukkaCnt
                        ' Shipped totals here reduce the quantities below, unlike in the cut
                        ' branch.
                        tmpUriBd.SyukkaInsu_Other = PI_JyuData.Bd(i).SyukkaInsu    '出荷済み入数計
                        tmpUriBd.SyukkaJur_Other = PI_JyuData.Bd(i).SyukkaJur    '出荷済み重量計
                        tmpUriBd.SyukkaNagasa_Other = PI_JyuData.Bd(i).SyukkaNagasa '出荷済み長さ計
                        tmpUriBd.SyukkaKin_Other = PI_JyuData.Bd(i).SyukkaKin    '出荷済み金額計

                        '受注数
                        tmpUriBd.JyuInsu = PI_JyuData.Bd(i).INSU
                        ' Ordered totals are the starting point for the remainder.
                        tmpUriBd.JyuJur = PI_JyuData.Bd(i).JUR
                        tmpUriBd.JyuNagasa = PI_JyuData.Bd(i).JYU_NAGASA
                        tmpUriBd.JyuKin = PI_JyuData.Bd(i).KIN

                        '入数・重量・売上長さ（受注残）
                        tmpUriBd.INSU = tmpUriBd.JyuInsu - tmpUriBd.SyukkaInsu_Other
                        ' Remaining weight is ordered minus shipped; for example, JyuJur 100 and
                        ' SyukkaJur_Other 40 give 60. Count and length follow the same rule, with
                        ' no floor at zero.
                        tmpUriBd.JUR = tmpUriBd.JyuJur - tmpUriBd.SyukkaJur_Other
                        ' The remaining length is computed directly here, not through
                        ' AutoCalc_UriNagasa.
                        tmpUriBd.URI_NAGASA = tmpUriBd.JyuNagasa - tmpUriBd.SyukkaNagasa_Other


                        '売上数
                        If tmpUriBd.TANKA_KBN = "K" Then
                            ' Under "K" the sales quantity is the remaining weight.
                            tmpUriBd.SUR = tmpUriBd.JUR
                        Else
                            ' Otherwise it is the remaining count.
                            tmpUriBd.SUR = tmpUriBd.INSU
                        End If

                        '原単価の引き当たり
                        Select Case tmpUriBd.DENKU_CD

                            ' Only these sales shipment codes get a cost unit price. Return,
                            ' adjustment and 590 lines fall to Case Else.
                            Case "510", "520", "511", "521"

                                ' With the flag on, the order line's cost unit price is used
                                ' as is, even when it is 0.
                                If FK01.gkinoURI_USE_JYUGENKA Then
                                    ' With the flag on, the order line's cost unit price is used.
                                    tmpUriBd.GENTANKA = PI_JyuData.Bd(i).GENTANKA
                                Else
                                    ' With the flag off, the product cost method picks the
                                    ' default.
                                    Select Case tmpUriBd.Hin_GENKA_HOU

                                        ' Standard cost uses the standard prices prepared above.
                                        Case FKDef.genmGenkaHou.StandardCost
                                            '原単価区分が「重量」の時
                                            ' 　→ 重量の標準原単価を初期表示する
                                            '   それ以外の時
                                            ' 　→ 数量の標準原単価を初期表示する
                                            If tmpUriBd.G_TANKA_KBN = "K" Then
                                                ' Weight-based standard cost price.
                                                tmpUriBd.GENTANKA = tmpUriBd.JurGenTnk_Standard
                                            Else
                                                ' Count-based standard cost price.
                                                tmpUriBd.GENTANKA = tmpUriBd.SurGenTnk_Standard
                                            End If

                                        ' Other methods use the stock unit price.
                                        Case Else
                                            '原単価区分が「重量」の時
                                            ' 　→ 重量の在庫単価（参考）を初期表示する
                                            '   それ以外の時
                                            ' 　→ 数量の在庫単価（参考）を初期表示する
                                            If tmpUriBd.G_TANKA_KBN = "K" Then
                                                ' Weight-based stock price.
                                                tmpUriBd.GENTANKA = tmpUriBd.JurZaikoTnk
                                            Else
                                                ' Count-based stock price.
                                                tmpUriBd.GENTANKA = tmpUriBd.SurZaikoTnk
                                            End If

                                    End Select

                                End If


                            Case Else
                                ' Returns, adjustments and 590 lines get a cost unit price of 0.
                                tmpUriBd.GENTANKA = 0
                        End Select

                        '原価金額
                        If tmpUriBd.SyukkaCnt_Other = 0 Then '出荷が無い場合
                            ' With nothing shipped, the order's cost amount is reused unchanged,
                            ' whatever GENTANKA was chosen above, so the two need not match.
                            tmpUriBd.GENKA = PI_JyuData.Bd(i).GENKA
                        Else                                 '出荷済みの場合
                            ' After partial shipment, cost is recomputed from the remaining weight
                            ' or count times GENTANKA.
                            If tmpUriBd.G_TANKA_KBN = "K" Then
                                ' Weight × cost price, rounded to 0 decimals with UpDown.
                                tmpUriBd.GENKA = Com07.COM07_RoundDecimal(tmpUriBd.JUR * tmpUriBd.GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                            Else
                                ' Count × cost price with the same rounding.
                                tmpUriBd.GENKA = Com07.COM07_RoundDecimal(tmpUriBd.INSU * tmpUriBd.GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                            End If
                        End If

                        '単価 ※表示／入力可
                        '  入力値そのまま
                        tmpUriBd.TANKA = PI_JyuData.Bd(i).TANKA

                        '  金額 ※表示／入力可
                        '  出荷が無い場合
                        '  ●受注金額をそのまま使用する
                        '  出荷済みの場合
                        '  ●TANKA_KBNが「K」の場合
                        '  ＊単価または重量が0の場合は金額　＝　受注金額　－　売上対象受注明細の出荷金額計
                        '  ＊上記以外の場合は金額　＝　重量　×　単価
                        '  ●TANKA_KBNが「K」以外の場合
                        '  ＊単価または入数が0の場合は金額　＝　受注金額　－　売上対象受注明細の出荷金額計
                        '  ＊上記以外の場合は金額　＝　入数　×　単価
                        If tmpUriBd.SyukkaCnt_Other = 0 Then            '出荷が無い場合
                            ' With nothing shipped, the amount is the full order amount.
                            tmpUriBd.KIN = tmpUriBd.JyuKin
                        Else                                            '出荷済みの場合
                            If tmpUriBd.TANKA_KBN = "K" Then
                                ' A zero price or zero remaining weight falls back to the
                                ' remaining amount. For example, JyuKin 10000 and SyukkaKin_Other
                                ' 4000 give 6000.
                                If tmpUriBd.TANKA = 0 OrElse tmpUriBd.JUR = 0 Then
                                    tmpUriBd.KIN = tmpUriBd.JyuKin - tmpUriBd.SyukkaKin_Other
                                Else
                                    ' Otherwise weight × price, rounded with the header's
                                    ' KNG_HSU_FL.
                                    tmpUriBd.KIN = Com07.COM07_RoundDecimal(tmpUriBd.JUR * tmpUriBd.TANKA, 0, PO_UriData.KNG_HSU_FL, True)
                                End If
                            Else
                                ' Same fallback for count-based pricing when the price or the
                                ' remaining count is 0.
                                If tmpUriBd.TANKA = 0 OrElse tmpUriBd.INSU = 0 Then
                                    ' Remaining amount is ordered amount minus amount already
                                    ' shipped.
                                    tmpUriBd.KIN = tmpUriBd.JyuKin - tmpUriBd.SyukkaKin_Other
                                Else
                                    ' Count × price, rounded with KNG_HSU_FL.
                                    tmpUriBd.KIN = Com07.COM07_RoundDecimal(tmpUriBd.INSU * tmpUriBd.TANKA, 0, PO_UriData.KNG_HSU_FL, True)
                                End If
                            End If
                        End If

                        '一括税額（初期表示は規定なし）
                        tmpUriBd.IKKATUZEI = 0

                        '行の税額計算
                        AutoCalc_LineZei(tmpUriBd.KIN, m_Target.TAX_PROC_FL, PO_UriData.TAX_HSU_FL, tmpUriBd.ZEIRIT, tmpUriBd.ZEIOFF, tmpUriBd.ZEI)

                        '原価行税額
                        '原価は税抜が前提のため、原価金額（表示／入力可）をコピーする
                        tmpUriBd.GEN_ZEIOFF = tmpUriBd.GENKA
                        ' Cost tax is 0, and the tax-excluded cost equals GENKA.
                        tmpUriBd.GEN_ZEI = 0

                        '課税区分別合計に加算（売上計上明細のみ対象）
                        AddToTotalByZeirit( _
                              tmpUriBd.KAZEI_CD _
                            , tmpUriBd.KAZEI_RM _
                            , tmpUriBd.ZEIRIT _
                            , tmpUriBd.KIN _
                            , tmpUriBd.ZEIOFF _
                            , tmpUriBd.ZEI _
                            )

                        '===================================================================================
                        '　戻りデータへセット
                        '===================================================================================
                        PO_UriData.Bd.Add(tmpUriBd)

                    End If

                End If

            Next

            'レコードが１件もなかったら
            If PO_UriData.Bd.Count = 0 Then
                ' Reached when every order line was either at or past the tax last-line number or
                ' already fully shipped, or the order had no lines, since each other line adds at
                ' least one sales line.
                PO_ErrMsg = "指定された受注伝票は全行出荷済みです。"
                ' An empty result is treated as an error, so ret stays -255.
                GoTo PROC_EXIT
            End If

            '========================================================================================
            '　伝票単位での計算
            '========================================================================================
            'データが作成できているので、伝票単位の計算値に反映
            CalcDenpyoZei(False)

            ' Set only after all lines are built and the slip-level tax calculation has returned.
            ret = 0

        Catch ex As Exception
            ' Frame 0 of a trace built here is this method itself, not the frame that threw.
            ' The message therefore names this class and method after the exception text.
            Dim st As StackFrame = (New StackTrace()).GetFrame(0)

            ' Exception text, a blank line, then class and method name; ret stays -255.
            PO_ErrMsg = ex.Message _
            & vbCrLf _
            & vbCrLf _
            & st.GetMethod.ReflectedType.ToString _
            & vbCrLf _
            & st.GetMethod.Name

        End Try

' Both normal completion and every error exit arrive here.
PROC_EXIT:

        ' Returns 0 on success and -255 on every error exit, including those reached through GoTo.
        Return ret

    End Function

End Class
