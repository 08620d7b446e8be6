' Builds a purchase slip from a sales slip, for the purchase that goes with the sale, and returns
' it in PO_SirData. Header fields come from the sales header, from m_Target (cash/credit,
' processing and tax-method flags) and from the supplier master m_Sirsk (rounding flags and
' purchase staff). Each sales line that passes the filter becomes one purchase line. On that line
' the slip code and tax code are remapped, the quantity, price and amount are set, and line tax is
' computed with AutoCalc_LineZei. The line is then added to the per-rate totals with
' AddToTotalByZeirit. Slip tax is computed with CalcDenpyoZei only after every line is done.
' Before the call, the form members m_Target, m_Sirsk, m_DenkuSir, m_KazeiSir, m_KazeiAll,
' m_KjnDate and m_FK08SirTnkArg must already hold their master data.
Option Strict On
Option Explicit On

Imports LornefenRTL
Imports FarPoint.Win.Spread

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    'FKD_D31から渡された値を格納する変数

    '----------------------------------------------------------------------------------------
    '　機能：更新対象の売上データの売上明細から同時仕入データを作成してPO_SirDataにセットする
    '　引数：PI_UriData      (I) 売上データ
    '      ：PI_SirskCd      (I) 対象仕入先
    '      ：PO_SirData      (O) 仕入データ
    '      ：PO_ErrMsg       (O) エラーメッセージ
    '　戻値：0     ：正常
    '      ：0以外：異常
    '　備考：呼び元の
    '　　　　１．パラメータエリアセット 項目PO_SirData
    '----------------------------------------------------------------------------------------
    Private Function MakeSirData_From_UriData_DoujiSir(ByRef PI_UriData As CLS_D11_Uri.gtypUriHd, _
                             ByVal PI_SirskCd As String, _
                             ByRef PO_SirData As CLS_D31_Sir.gtypSirHd, _
                             ByRef PO_ErrMsg As String) As Integer
        ' Return code: -255 is kept on every error path (unknown slip code, missing slip master
        ' record, exception), 0 means success, and 15 means no sales line qualified; the -255
        ' start value is what makes the GoTo exits report failure.
        Dim stRtn As Integer = -255
        Dim stBd As CLS_D31_Sir.gtypSirBd
        Dim wShori As Integer
        Dim wDenkuSirIdx As Integer
        Dim wKazeiSirIdx As Integer
        Dim wLineNo As Integer

        '----- <初期処理> ---------------------------------------------------------------------
        stBd = New CLS_D31_Sir.gtypSirBd
        wLineNo = 0
        '----- <処理> -------------------------------------------------------------------------
        Try
            ' Cleared first so that the success and "no target lines" (15) results reach the
            ' caller with an empty message.
            PO_ErrMsg = ""
            PO_SirData.Initialize()
            '初期化
            PO_SirData.Initialize()
            '仕入ヘッダをセット
            PO_SirData.KAISYA_CD = PI_UriData.KAISYA_CD  '会社コード
            PO_SirData.DEN_YMD = PI_UriData.DEN_YMD  '伝票年月日
            ' The order date is filled from the sales slip date as well, so both dates in the
            ' purchase header are the same.
            PO_SirData.HAIT_YMD = PI_UriData.DEN_YMD  '発注年月日
            ' These three flags come from m_Target, not from the sales data; GENKAKE_FL later
            ' picks the cash or credit slip code, KAKOU_FL picks the warehouse rule and
            ' TAX_PROC_FL is passed to the line tax calculation.
            PO_SirData.GENKAKE_FL = m_Target.GENKAKE_FL '現金掛区分
            PO_SirData.KAKOU_FL = m_Target.KAKOU_FL   '加工区分
            PO_SirData.TAX_PROC_FL = m_Target.TAX_PROC_FL '消費税処理方法
            PO_SirData.JDATA_NO = PI_UriData.JDATA_NO '受発注データNo
            PO_SirData.JYU_NO = PI_UriData.JYU_NO    '受発注番号
            PO_SirData.KENMEI = PI_UriData.KENMEI    '件名
            PO_SirData.CHOKUSO_NM1 = PI_UriData.NOUNYU_NM1  '直送納品名1
            PO_SirData.CHOKUSO_NM2 = PI_UriData.NOUNYU_NM2  '直送納品名2
            PO_SirData.POST_NO = PI_UriData.POST_NO    '郵便番号
            PO_SirData.ADR1 = PI_UriData.ADR1       '住所１
            PO_SirData.ADR2 = PI_UriData.ADR2       '住所２
            PO_SirData.TELNO = PI_UriData.TELNO      '電話番号
            PO_SirData.CNTER_Jyu = PI_UriData.CNTER_Jyu '受発担当者コード
            ' The rounding flags come from the supplier master; KNG_HSU_FL is the rounding mode
            ' for line amounts and TAX_HSU_FL is passed to the line tax calculation.
            PO_SirData.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL   '金額端数区分
            PO_SirData.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL   '税額端数区分
            PO_SirData.CNTER_Sir = m_Sirsk.CNTER     '仕入担当者コード=仕入先マスタの担当者コード
            ' Keeps the link from the purchase header back to the sales data it came from.
            PO_SirData.UDATA_NO = PI_UriData.DATA_NO '売上データNo
            PO_SirData.URI_CNTER = PI_UriData.CNTER     '売上担当者コード
            '同時仕入先の売上明細部をもとに仕入明細部を作成する
            For wShori = 0 To PI_UriData.Bd.Count - 1
                '対象の売上明細の行が、
                '明細最終レコード,伝区590,仕入計上済(仕入デー
                'タあり),仕入先<>同時仕入先以外の行なら
                If Not PI_UriData.Bd(wShori).LINE_NO = FK01.gunyTAX_LAST_LINE_NO Then
                    If Not PI_UriData.Bd(wShori).DENKU_CD = "590" Then
                        If PI_UriData.Bd(wShori).SIR_DATA_NO = 0 Then
                            If PI_UriData.Bd(wShori).SIRSK_CD = PI_SirskCd Then
                                '仕入行Noをカウントアップ
                                wLineNo = wLineNo + 1
                                '構造体の初期化
                                stBd.Initialize()
                                '仕入行NO
                                stBd.LINE_NO = wLineNo

                                '仕入伝区コード
                                Select Case PI_UriData.Bd(wShori).DENKU_CD
                                    ' Sales slip codes map in pairs to a purchase code whose last
                                    ' digit matches; the middle digit is 2 when m_Target is cash
                                    ' and 1 otherwise. For example, sales 521 with cash gives 121,
                                    ' and sales 510 on credit gives 110.
                                    Case "510", "520"
                                        Select Case m_Target.GENKAKE_FL
                                            Case FKDef.genmGenKakeFl.Cash : stBd.DENKU_CD = "120" '現金
                                            Case Else : stBd.DENKU_CD = "110" '掛
                                        End Select
                                    Case "511", "521"
                                        Select Case m_Target.GENKAKE_FL
                                            Case FKDef.genmGenKakeFl.Cash : stBd.DENKU_CD = "121" '現金
                                            Case Else : stBd.DENKU_CD = "111" '掛
                                        End Select
                                    Case "512", "522"
                                        Select Case m_Target.GENKAKE_FL
                                            Case FKDef.genmGenKakeFl.Cash : stBd.DENKU_CD = "122" '現金
                                            Case Else : stBd.DENKU_CD = "112" '掛
                                        End Select
                                    Case "513", "523"
                                        Select Case m_Target.GENKAKE_FL
                                            Case FKDef.genmGenKakeFl.Cash : stBd.DENKU_CD = "123" '現金
                                            Case Else : stBd.DENKU_CD = "113" '掛
                                        End Select
                                    ' Any other sales slip code stops the whole conversion with
                                    ' stRtn still -255; lines added before this point remain in
                                    ' PO_SirData.Bd, so callers have to go by the return value,
                                    ' not by the line count.
                                    Case Else
                                        '上の区分ではありえない
                                        PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                                    "仕入対象の売上明細に予期しない伝区が入力されています。" & vbCrLf & _
                                                    "（売上伝票No＝" & PI_UriData.DEN_NO & vbCrLf & _
                                                    "  売上データNo＝" & PI_UriData.DATA_NO & vbCrLf & _
                                                    "　売上明細SEQ＝" & PI_UriData.Bd(wShori).MEI_SEQ & vbCrLf & _
                                                    "　売上行No＝" & PI_UriData.Bd(wShori).LINE_NO & vbCrLf & _
                                                    "　伝区コード＝" & PI_UriData.Bd(wShori).DENKU_CD & vbCrLf & _
                                                    "　伝区略称＝" & PI_UriData.Bd(wShori).DENKU_RM & "）"
                                        GoTo PROC_EXIT
                                End Select

                                '伝区マスタ
                                wDenkuSirIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, _
                                                                stBd.DENKU_CD)
                                ' -1 means the mapped purchase slip code is not in m_DenkuSir;
                                ' this also ends the conversion with -255 and the message set.
                                If wDenkuSirIdx = -1 Then
                                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                                "伝区マスタに伝区コード＝" & stBd.DENKU_CD & "のレコードがありません。"
                                    GoTo PROC_EXIT
                                End If
                                ' The abbreviation and the price-change flag come from the
                                ' purchase slip master, not from the sales line.
                                stBd.DENKU_RM = m_DenkuSir(wDenkuSirIdx).DENKU_RM '伝区略称
                                stBd.TANKA_UPD_FL = m_DenkuSir(wDenkuSirIdx).TANKA_UPD_FL '単価変更区分
                                ' UDATA_NO and UMEI_SEQ tie this purchase line back to the exact
                                ' sales line it was built from.
                                stBd.UDATA_NO = PI_UriData.DATA_NO
                                stBd.UMEI_SEQ = PI_UriData.Bd(wShori).MEI_SEQ
                                '発注データNo
                                stBd.JDATA_NO = PI_UriData.Bd(wShori).JDATA_NO
                                '発注番号
                                stBd.JYU_NO = PI_UriData.Bd(wShori).JYU_NO
                                '発注明細SEQ
                                stBd.JMEI_SEQ = PI_UriData.Bd(wShori).JMEI_SEQ
                                '発注行No
                                stBd.JLINE_NO = PI_UriData.Bd(wShori).JLINE_NO
                                '倉庫コードはヘッダの加工区分が’倉庫’の場合は売上明細の倉庫コードを、
                                '　　　　　　それ以外の場合はロット区分が0の明細のみ売上明細の倉庫コードをセット
                                If m_Target.KAKOU_FL = 0 Then
                                    ' When KAKOU_FL is 0 the sales warehouse is always copied;
                                    ' otherwise only lines whose Hin_LOT_FL is 0 get it, and the
                                    ' others keep the warehouse values set by Initialize.
                                    stBd.SOUKO_CD = PI_UriData.Bd(wShori).SOUKO_CD
                                    stBd.SOUKO_RM = PI_UriData.Bd(wShori).SOUKO_RM
                                    stBd.Sou_JIGYOU_CD = PI_UriData.Bd(wShori).Sou_JIGYOU_CD '(2021_1675)
                                Else
                                    If PI_UriData.Bd(wShori).Hin_LOT_FL = 0 Then '(2021_1675)
                                        stBd.SOUKO_CD = PI_UriData.Bd(wShori).SOUKO_CD
                                        stBd.SOUKO_RM = PI_UriData.Bd(wShori).SOUKO_RM
                                        stBd.Sou_JIGYOU_CD = PI_UriData.Bd(wShori).Sou_JIGYOU_CD '(2021_1675)
                                    End If
                                End If
                                '品番
                                stBd.HIN_CD = PI_UriData.Bd(wShori).HIN_CD
                                '寸法項目1
                                stBd.SUNPOU_1 = PI_UriData.Bd(wShori).SUNPOU_1
                                '寸法項目2
                                stBd.SUNPOU_2 = PI_UriData.Bd(wShori).SUNPOU_2
                                '寸法項目3
                                stBd.SUNPOU_3 = PI_UriData.Bd(wShori).SUNPOU_3
                                '寸法項目4
                                stBd.SUNPOU_4 = PI_UriData.Bd(wShori).SUNPOU_4
                                '公差１−正
                                stBd.KOUSA_1_P = PI_UriData.Bd(wShori).KOUSA_1_P
                                '公差１−負
                                stBd.KOUSA_1_N = PI_UriData.Bd(wShori).KOUSA_1_N
                                '公差２−正
                                stBd.KOUSA_2_P = PI_UriData.Bd(wShori).KOUSA_2_P
                                '公差２−負
                                stBd.KOUSA_2_N = PI_UriData.Bd(wShori).KOUSA_2_N
                                '公差３−正
                                stBd.KOUSA_3_P = PI_UriData.Bd(wShori).KOUSA_3_P
                                '公差３−負
                                stBd.KOUSA_3_N = PI_UriData.Bd(wShori).KOUSA_3_N
                                '公差４−正
                                stBd.KOUSA_4_P = PI_UriData.Bd(wShori).KOUSA_4_P
                                '公差４−負
                                stBd.KOUSA_4_N = PI_UriData.Bd(wShori).KOUSA_4_N
                                '品名
                                stBd.HIN_NM1 = PI_UriData.Bd(wShori).HIN_NM1
                                '規格
                                stBd.KIKAKU = PI_UriData.Bd(wShori).KIKAKU '(2022_0800)
                                stBd.Kou_HIJYU = PI_UriData.Bd(wShori).Kou_HIJYU '(2022_0800)
                                stBd.Hyo_METUKE = PI_UriData.Bd(wShori).Hyo_METUKE '(2022_0800)
                                stBd.Hin_LOT_FL = PI_UriData.Bd(wShori).Hin_LOT_FL '(2021_1675)
                                stBd.Hin_JIGYOU_CD = PI_UriData.Bd(wShori).Hin_JIGYOU_CD '(2021_1675)
                                ' Unlike the neighbouring item fields, this flag is not copied
                                ' from the sales line but is always set to 0.
                                stBd.Hin_SYOKEIHI_FL = 0 '(2021_1675)
                                stBd.Hin_JUR_HSU_FL = PI_UriData.Bd(wShori).Hin_JUR_HSU_FL '(2021_1675)
                                stBd.Hin_KAZEI_SIRCD = PI_UriData.Bd(wShori).Hin_KAZEI_SIRCD '(2021_1675)
                                stBd.Hin_ZAIKO_YOUHI = PI_UriData.Bd(wShori).Hin_ZAIKO_YOUHI '(2021_1675)
                                stBd.Hin_SUR_KANRI_KBN = PI_UriData.Bd(wShori).Hin_SUR_KANRI_KBN '(2021_1675)
                                '品種CD
                                stBd.HIN_SYU_CD = PI_UriData.Bd(wShori).HIN_SYU_CD
                                '品種RM
                                stBd.HIN_SYU_RM = PI_UriData.Bd(wShori).HIN_SYU_RM
                                '品種分類(区分略式名称)
                                stBd.HIN_SYU_BNR = PI_UriData.Bd(wShori).HIN_SYU_BNR
                                '入数
                                stBd.INSU = PI_UriData.Bd(wShori).INSU
                                '数量単位名称
                                stBd.SUR_TANI_NM = PI_UriData.Bd(wShori).SUR_TANI_NM
                                '重量
                                stBd.JUR = PI_UriData.Bd(wShori).JUR
                                '仕入長さ
                                stBd.SIR_NAGASA = PI_UriData.Bd(wShori).URI_NAGASA '(2022_0800)
                                '単／高区分
                                stBd.G_TANKA_KBN = PI_UriData.Bd(wShori).G_TANKA_KBN
                                '備考
                                stBd.BIKOU = PI_UriData.Bd(wShori).BIKOU
                                '直送
                                stBd.CHOKUSO_FL = PI_UriData.Bd(wShori).CHOKUSO_FL
                                '景品重量計区分
                                stBd.Kei_JUR_KEI_FL = PI_UriData.Bd(wShori).Kei_JUR_KEI_FL
                                '単位重量
                                stBd.TANI_JUR = PI_UriData.Bd(wShori).TANI_JUR
                                '課税コート
                                '•A3→Q3にする。
                                '•A9→Q9にする
                                '•それ以外→Q2にする
                                If PI_UriData.Bd(wShori).KAZEI_CD = "A9" Then
                                    ' Tax code mapping: A9 becomes Q9, A3 becomes Q3, and every
                                    ' other sales code, including an empty one, becomes Q2.
                                    stBd.KAZEI_CD = "Q9"
                                ElseIf PI_UriData.Bd(wShori).KAZEI_CD = "A3" Then
                                    stBd.KAZEI_CD = "Q3"
                                Else
                                    stBd.KAZEI_CD = "Q2"
                                End If
                                wKazeiSirIdx = FK07.FK07_GetKazeiIdx(m_KazeiSir, _
                                                                    stBd.KAZEI_CD)
                                ' The abbreviation comes from the purchase tax master. The rate is
                                ' looked up separately in the full tax master for the tax base
                                ' date, so the rate follows that date rather than the abbreviation
                                ' row.
                                stBd.KAZEI_RM = m_KazeiSir(wKazeiSirIdx).KAZEI_RM
                                '課税マスタ全件から、税額基準日で該当する課税コードの税率を求める
                                stBd.ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, stBd.KAZEI_CD, m_KjnDate.TaxKjnYmd)
                                '数量仕入側に直す
                                '数量 :G_TANKA_KBN='K'の場合は、重量
                                '       それ以外の場合は、入数
                                If stBd.G_TANKA_KBN = "K" Then
                                    ' Quantity follows the unit-price basis: with G_TANKA_KBN "K"
                                    ' the weight becomes the quantity, so JUR 12.5 and INSU 3 give
                                    ' SUR 12.5; with any other value SUR would be 3.
                                    stBd.SUR = stBd.JUR
                                Else
                                    stBd.SUR = stBd.INSU
                                End If

                                '単価
                                '  伝区コードが110,120,111,121の場合
                                '     売上明細の原価単価または仕入単価を取得する
                                '  その他                                       ⇒ 売上明細の単価をセット
                                Select Case stBd.DENKU_CD
                                    ' Codes 110, 120, 111 and 121 come from sales 510/520/511/521.
                                    ' They use the sales cost price when
                                    ' FK01.gkinoSIR_USE_GENKATOTANKA is on and the unit basis
                                    ' matches the sales line. stBd.G_TANKA_KBN was copied from
                                    ' this same line above. Otherwise FK08.GetSirTnk is asked for
                                    ' the latest purchase price, and stBd.TANKA is passed to it
                                    ' for the result.
                                    Case "110", "120", "111", "121"
                                        '単／高区分が売上明細と同じ場合は売上明細の原価単価を採用する
                                        If FK01.gkinoSIR_USE_GENKATOTANKA AndAlso stBd.G_TANKA_KBN = PI_UriData.Bd(wShori).G_TANKA_KBN Then
                                            stBd.TANKA = PI_UriData.Bd(wShori).GENTANKA
                                        Else
                                            '上記以外の場合は最新単価の計算
                                            FK08.GetSirTnk(m_FK08SirTnkArg, stBd.HIN_CD, stBd.G_TANKA_KBN, stBd.TANKA, FKDef.genmKakerituYouhi.NotNeed)
                                        End If
                                    ' The remaining codes (112, 113, 122 and 123) keep the sales
                                    ' line's unit price unchanged.
                                    Case Else
                                        stBd.TANKA = PI_UriData.Bd(wShori).TANKA
                                End Select

                                '金額
                                '伝区が110,120,111,121の場合は数量と単価から親明細の金額を作成する
                                Select Case stBd.DENKU_CD
                                    Case "110", "120", "111", "121"
                                        ' Amount = quantity × price, rounded to 0 decimals by the
                                        ' supplier's KNG_HSU_FL; for example, SUR 12.5 and TANKA
                                        ' 101 give 1262.5, which becomes 1262 or 1263 depending on
                                        ' that mode.
                                        stBd.KIN = CDec(Com07.COM07_RoundDecimal(stBd.SUR * stBd.TANKA, 0, CType(PO_SirData.KNG_HSU_FL, Com07.Com07_RoundKbn), True))
                                    ' For the other codes, a zero price or zero quantity falls
                                    ' back to the sales line amount; for example, SUR 0 with a
                                    ' sales KIN of 5000 gives KIN 5000 instead of 0. The line tax
                                    ' is then computed from this KIN, and only after that is the
                                    ' line added to the per-rate totals, so the totals see its
                                    ' final KIN, ZEIOFF and ZEI.
                                    Case Else
                                        '単価、数量どちらか0だと0登録データが出来るため、売上金額をセット
                                        If stBd.TANKA = 0 OrElse stBd.SUR = 0 Then stBd.KIN = PI_UriData.Bd(wShori).KIN Else stBd.KIN = CDec(Com07.COM07_RoundDecimal(stBd.SUR * stBd.TANKA, 0, CType(PO_SirData.KNG_HSU_FL, Com07.Com07_RoundKbn), True))
                                End Select

                                '一括税の金額
                                stBd.IKKATUZEI = 0

                                '行の消費税を計算する
                                Call AutoCalc_LineZei(stBd.KIN, _
                                                      m_Target.TAX_PROC_FL, _
                                                      PO_SirData.TAX_HSU_FL, _
                                                      stBd.ZEIRIT, _
                                                      stBd.ZEIOFF, _
                                                      stBd.ZEI)
                                '税率毎の合計を作成する
                                Call AddToTotalByZeirit(stBd.DENKU_CD, _
                                                        stBd.KAZEI_CD, _
                                                        stBd.KAZEI_RM, _
                                                        stBd.ZEIRIT, _
                                                        stBd.KIN, _
                                                        stBd.ZEIOFF, _
                                                        stBd.ZEI)
                                '明細クラスにセット
                                PO_SirData.Bd.Add(stBd)
                            End If
                        End If
                    End If
                End If
            Next

            ' If no line qualified the result is 15, not an error; PO_ErrMsg stays empty and slip
            ' tax is not computed.
            If PO_SirData.Bd.Count = 0 Then
                '問題は無いが対象となる売上明細がないので処理中止
                stRtn = 15
                GoTo PROC_EXIT
            End If

            '取り込み時も伝票消費税計算処理(M038関数)が必要 2022_0800
            '伝票消費税計を計算して
            'メンバに値をセットする
            Call CalcDenpyoZei(False)

            ' This point is reached only after CalcDenpyoZei(False) has run over a slip that has
            ' at least one line.
            stRtn = 0
        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with its class and name; stRtn stays
            ' -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & st.GetMethod().ReflectedType.ToString() & vbCrLf _
            & st.GetMethod().Name
        End Try
' Every GoTo and the normal flow meet here, so stRtn is the only way the outcome leaves the
' method.
PROC_EXIT:
        Return stRtn
    End Function

End Class
