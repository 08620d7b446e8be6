' These methods fill and rework purchase slip data on the purchase form from linked order and sale
' data. MakeSirData_From_HtuData_DoujiHtuSir builds the header in PO_SirData, either from the sale
' header plus the current supplier m_Sirsk or from a single order header. It then turns each
' outstanding order line into a purchase line, works out the remaining quantity, amount and line
' tax, and adds each line to the per-rate totals before calling CalcDenpyoZei once.
' PullOutTaxInfoFromBdList recalculates line tax over m_SirNew.Bd and moves lines at or past
' gunyTAX_LAST_LINE_NO into m_TaxLineOldData. ReplaceHdFields_ForSirskChanging rewrites the
' m_SirNew header after a supplier change. Each method returns C_OK or C_ERR, and a caught
' exception becomes PO_ErrMsg text.
Imports System.Runtime.InteropServices
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001
#Region "メンバ変数"

#End Region

    ''' <summary>
    ''' Builds a purchase slip from outstanding order lines for a purchase created together with a
    ''' sale. Returns RTN_OK or C_ERR, and PO_ErrMsg holds the reason when one is set.
    ''' </summary>
    Private Function MakeSirData_From_HtuData_DoujiHtuSir(ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd, ByRef PI_HtuHd As CLS_D21_Htu.gtypHtuHd,
                                               ByRef PI_HtuBdLst As List(Of typMeiHLineNoInput), PI_HDataNoCnt As Integer,
                                               ByRef PO_SirData As CLS_D31_Sir.gtypSirHd, ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "Private Function MakeSirData_From_HtuData_Douji"
        ' intRtn starts at C_ERR, so every Exit Try path returns C_ERR; it becomes C_OK only when
        ' the end of the Try block is reached.
        Dim intRtn As Integer = C_ERR, intIdx As Integer
        Dim wkSirBd As New CLS_D31_Sir.gtypSirBd
        Dim intLineNo As Integer = 0, idx As Integer, idx2 As Integer

        Try
            PO_ErrMsg = ""

            PO_SirData.Initialize()
            ' A missing or empty line list returns C_ERR, leaving PO_SirData initialized and
            ' without lines.
            If PI_HtuBdLst Is Nothing OrElse PI_HtuBdLst.Count = 0 Then
                PO_ErrMsg = "未入荷発注明細のリスト(PI_HtuBdLst)がセットされていません。" & vbCrLf _
                            & "（MakeSirData_From_HtuData_Douji関数）"
                Exit Try
            End If

            ' A count above 1 takes the header from the sale header, the selected supplier m_Sirsk
            ' and a staff lookup, and takes only the order and sale link numbers from PI_HtuHd.
            ' Any other count copies almost every header field from PI_HtuHd.
            If PI_HDataNoCnt > 1 Then
                PO_SirData.Initialize()
                PO_SirData.UDATA_NO = PI_UriHd.DATA_NO
                PO_SirData.URI_CNTER = PI_UriHd.CNTER

                PO_SirData.KAISYA_CD = PI_UriHd.KAISYA_CD
                PO_SirData.DEN_YMD = PI_UriHd.DEN_YMD
                ' Both the slip date and HAIT_YMD take the sale's slip date.
                PO_SirData.HAIT_YMD = PI_UriHd.DEN_YMD
                ' Free-text fields are blanked here rather than copied from the order header.
                PO_SirData.GOTANTOU = ""
                PO_SirData.KENMEI = PI_UriHd.KENMEI
                PO_SirData.KEIJO_FL = genmKeijoFl.Sumi
                PO_SirData.TEKI_CD = ""
                PO_SirData.TEKI_NM1 = ""
                PO_SirData.TEKI_NM2 = ""
                PO_SirData.MEMO = ""
                PO_SirData.HDATA_NO = PI_HtuHd.HDATA_NO
                PO_SirData.HTU_NO = PI_HtuHd.HTU_NO
                PO_SirData.CNTER_Htu = PI_HtuHd.CNTER
                PO_SirData.JDATA_NO = PI_HtuHd.JDATA_NO
                PO_SirData.JYU_NO = PI_HtuHd.JYU_NO
                PO_SirData.CNTER_Jyu = PI_HtuHd.CNTER_Jyu

                PO_SirData.KAKOU_FL = PI_HtuHd.KAKOU_FL
                ' GENKAKE_FL comes from m_Target, and the loop below uses it to choose between
                ' cash and credit purchase slip codes.
                PO_SirData.GENKAKE_FL = m_Target.GENKAKE_FL
                PO_SirData.TAX_PROC_FL = m_Target.TAX_PROC_FL

                PO_SirData.TIKU_CD = m_Sirsk.TIKU_CD
                PO_SirData.TIKU_NM = m_Sirsk.TIKU_NM
                PO_SirData.SIRSK_CD = m_Sirsk.CD.Trim()
                PO_SirData.SIRSK_NM1 = m_Sirsk.NM1.Trim()
                PO_SirData.SIRSK_NM2 = m_Sirsk.NM2.Trim()
                PO_SirData.SIRSK_RM = m_Sirsk.RM.Trim()
                PO_SirData.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL
                PO_SirData.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL
                PO_SirData.CNTER_Sir = m_Sirsk.CNTER


                Dim strTanCd As String
                ' The staff code is the logged-in user when gunyINP_TAN_KBN is Login; otherwise it
                ' is the supplier's sales staff code, trimmed.
                If gunyINP_TAN_KBN = genmInpTanKbn.Login Then
                    strTanCd = gstrInpMan
                Else
                    strTanCd = Trim(m_Sirsk.EIG_TNT_CD)
                End If
                ' A failed staff lookup returns C_ERR with PO_ErrMsg left empty.
                If FK02_Search_Tanto(strTanCd, False, FK02Siyokbn.SiyoAll, "", "") < 0 Then
                    Exit Try
                End If
                ' These values come from gusrFK02_Tanto, which the search above has just filled
                ' for strTanCd.
                PO_SirData.TAN_CD = gusrFK02_Tanto.TAN_CD
                PO_SirData.TAN_RM = gusrFK02_Tanto.TAN_RM
                PO_SirData.BUKA_CD = gusrFK02_Tanto.BUKA_CD
                PO_SirData.JIGYOU_CD = gusrFK02_Tanto.JIGYOU_CD
                PO_SirData.JIGYOU_RM = gusrFK02_Tanto.JIGYOU_RM

                ' Only when both flags are on does the delivery name and address come from the
                ' sale's delivery destination, with the code left blank. Otherwise these fields
                ' keep their initialized values.
                If gkinoSIR_USE_CHOKUSOSAKI AndAlso gkinoURI_COPY_NOUNYUSAKIDOUJISIR Then
                    PO_SirData.CHOKUSO_CD = ""
                    PO_SirData.CHOKUSO_NM1 = PI_UriHd.NOUNYU_NM1
                    PO_SirData.CHOKUSO_NM2 = PI_UriHd.NOUNYU_NM2
                    PO_SirData.POST_NO = PI_UriHd.POST_NO
                    PO_SirData.ADR1 = PI_UriHd.ADR1
                    PO_SirData.ADR2 = PI_UriHd.ADR2
                    PO_SirData.TELNO = PI_UriHd.TELNO
                End If
            Else
                PO_SirData.Initialize()
                ' The single-header path takes supplier, staff, delivery, remarks and rounding
                ' flags from the order header; only the dates come from the sale.
                PO_SirData.KAISYA_CD = PI_HtuHd.KAISYA_CD
                PO_SirData.DEN_YMD = PI_UriHd.DEN_YMD
                ' HAIT_YMD copies the DEN_YMD set on the line above, which is the sale's slip
                ' date.
                PO_SirData.HAIT_YMD = PO_SirData.DEN_YMD
                PO_SirData.TIKU_CD = PI_HtuHd.TIKU_CD
                PO_SirData.SIRSK_CD = PI_HtuHd.SIRSK_CD
                PO_SirData.GOTANTOU = PI_HtuHd.GOTANTOU
                PO_SirData.GENKAKE_FL = m_Target.GENKAKE_FL
                PO_SirData.KAKOU_FL = PI_HtuHd.KAKOU_FL
                PO_SirData.TAX_PROC_FL = m_Target.TAX_PROC_FL

                PO_SirData.JDATA_NO = PI_HtuHd.JDATA_NO
                PO_SirData.JYU_NO = PI_HtuHd.JYU_NO
                PO_SirData.HDATA_NO = PI_HtuHd.HDATA_NO
                PO_SirData.HTU_NO = PI_HtuHd.HTU_NO
                PO_SirData.TAN_CD = PI_HtuHd.TAN_CD
                PO_SirData.BUKA_CD = PI_HtuHd.BUKA_CD
                PO_SirData.JIGYOU_CD = PI_HtuHd.JIGYOU_CD

                PO_SirData.KENMEI = PI_HtuHd.KENMEI
                PO_SirData.CHOKUSO_CD = PI_HtuHd.CHOKUSO_CD
                PO_SirData.CHOKUSO_NM1 = PI_HtuHd.CHOKUSO_NM1
                PO_SirData.CHOKUSO_NM2 = PI_HtuHd.CHOKUSO_NM2
                PO_SirData.POST_NO = PI_HtuHd.POST_NO
                PO_SirData.ADR1 = PI_HtuHd.ADR1
                PO_SirData.ADR2 = PI_HtuHd.ADR2
                PO_SirData.TELNO = PI_HtuHd.TELNO
                PO_SirData.KEIJO_FL = genmKeijoFl.Sumi
                PO_SirData.TEKI_CD = PI_HtuHd.TEKI_CD
                PO_SirData.TEKI_NM1 = PI_HtuHd.TEKI_NM1
                PO_SirData.TEKI_NM2 = PI_HtuHd.TEKI_NM2
                PO_SirData.MEMO = PI_HtuHd.MEMO
                PO_SirData.CNTER_Htu = PI_HtuHd.CNTER
                PO_SirData.CNTER_Jyu = PI_HtuHd.CNTER_Jyu

                PO_SirData.KNG_HSU_FL = PI_HtuHd.KNG_HSU_FL
                PO_SirData.TAX_HSU_FL = PI_HtuHd.TAX_HSU_FL
                PO_SirData.CNTER_Sir = PI_HtuHd.CNTER_Sir

                PO_SirData.TIKU_NM = PI_HtuHd.TIKU_NM
                PO_SirData.SIRSK_NM1 = PI_HtuHd.SIRSK_NM1
                PO_SirData.SIRSK_NM2 = PI_HtuHd.SIRSK_NM2
                PO_SirData.SIRSK_RM = PI_HtuHd.SIRSK_RM
            End If

            For idx = 0 To PI_HtuBdLst.Count - 1
                intLineNo = intLineNo + 1
                ' Resetting wkSirBd on each pass keeps values from the previous line from carrying
                ' into this one.
                wkSirBd.Initialize()
                wkSirBd.LINE_NO = intLineNo

                ' Order slip codes map to purchase codes, and GENKAKE_FL chooses the cash (12x) or
                ' credit (11x) form. "014" and "090" have no cash form. Any other code ends the
                ' build with C_ERR, and lines already added stay in PO_SirData.Bd.
                Select Case PI_HtuBdLst(idx).DENKU_CD
                    ' Example: order code "010" becomes "120" when GENKAKE_FL is Cash and "110"
                    ' for any other value.
                    Case "010", "020"
                        Select Case PO_SirData.GENKAKE_FL
                            Case genmGenKakeFl.Cash
                                wkSirBd.DENKU_CD = "120"
                            Case Else
                                wkSirBd.DENKU_CD = "110"
                        End Select
                    Case "012", "022"
                        Select Case PO_SirData.GENKAKE_FL
                            Case genmGenKakeFl.Cash
                                wkSirBd.DENKU_CD = "122"
                            Case Else
                                wkSirBd.DENKU_CD = "112"
                        End Select
                    Case "013", "023"
                        Select Case PO_SirData.GENKAKE_FL
                            Case genmGenKakeFl.Cash
                                wkSirBd.DENKU_CD = "123"
                            Case Else
                                wkSirBd.DENKU_CD = "113"
                        End Select
                    Case "014"
                        wkSirBd.DENKU_CD = "114"
                    Case "090"
                        wkSirBd.DENKU_CD = "190"
                    Case Else
                        PO_ErrMsg = "システムエラーです。" & vbCrLf _
                                    & "仕入対象の発注明細に予期しない伝区が入力されています。" & vbCrLf _
                                    & "（発注No＝" & PI_HtuBdLst(idx).Hd_HTU_NO & vbCrLf _
                                    & "  発注データNo＝" & PI_HtuBdLst(idx).Hd_HDATA_NO & vbCrLf _
                                    & "　発注明細SEQ＝" & PI_HtuBdLst(idx).HMEI_SEQ & vbCrLf _
                                    & "　発注行No＝" & PI_HtuBdLst(idx).LINE_NO & vbCrLf _
                                    & "　伝区コード＝" & PI_HtuBdLst(idx).DENKU_CD & vbCrLf _
                                    & "　伝区略称＝" & PI_HtuBdLst(idx).DENKU_RM & "）"
                        Exit Try
                End Select

                ' The mapped code must exist in the purchase slip code master m_DenkuSir; -1 means
                ' it was not found, and the build stops.
                intIdx = FK07_GetDenkuIdx(m_DenkuSir, wkSirBd.DENKU_CD)
                If intIdx = -1 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf _
                                & "伝区マスタに伝区コード＝" & wkSirBd.DENKU_CD & "のレコードがありません。"
                    Exit Try
                End If
                wkSirBd.DENKU_RM = m_DenkuSir(intIdx).DENKU_RM
                wkSirBd.TANKA_UPD_FL = m_DenkuSir(intIdx).TANKA_UPD_FL
                ' Each line is marked with NYUUKA_FL All, and its quantities below are the whole
                ' remaining balance of the order line.
                wkSirBd.NYUUKA_FL = genmNyuukaFl.All

                ' These fields link the purchase line back to its order header and order line.
                wkSirBd.HDATA_NO = PI_HtuBdLst(idx).Hd_HDATA_NO
                wkSirBd.HTU_NO = PI_HtuBdLst(idx).Hd_HTU_NO
                wkSirBd.CNTER_Htu = PI_HtuBdLst(idx).Hd_CNTER
                wkSirBd.HMEI_SEQ = PI_HtuBdLst(idx).HMEI_SEQ
                wkSirBd.HLINE_NO = PI_HtuBdLst(idx).LINE_NO

                wkSirBd.JDATA_NO = PI_HtuBdLst(idx).JDATA_NO
                wkSirBd.JYU_NO = PI_HtuBdLst(idx).JYU_NO
                wkSirBd.JMEI_SEQ = PI_HtuBdLst(idx).JMEI_SEQ
                wkSirBd.JLINE_NO = PI_HtuBdLst(idx).JLINE_NO

                '●加工ラインの場合
                If m_Target.KAKOU_FL = 0 Then
                    wkSirBd.SOUKO_CD = PI_HtuBdLst(idx).SOUKO_CD
                    wkSirBd.SOUKO_RM = PI_HtuBdLst(idx).SOUKO_RM
                    wkSirBd.Sou_JIGYOU_CD = PI_HtuBdLst(idx).Sou_JIGYOU_CD
                Else
                    '●原反入荷のうち指定数入荷（連番管理していない入荷）は、倉庫をセットする
                    If PI_HtuBdLst(idx).Hin_LOT_FL = 0 Then
                        wkSirBd.SOUKO_CD = PI_HtuBdLst(idx).SOUKO_CD
                        wkSirBd.SOUKO_RM = PI_HtuBdLst(idx).SOUKO_RM
                        wkSirBd.Sou_JIGYOU_CD = PI_HtuBdLst(idx).Sou_JIGYOU_CD
                    End If
                End If

                wkSirBd.HIN_CD = PI_HtuBdLst(idx).HIN_CD

                wkSirBd.SUNPOU_1 = PI_HtuBdLst(idx).SUNPOU_1
                wkSirBd.SUNPOU_2 = PI_HtuBdLst(idx).SUNPOU_2
                wkSirBd.SUNPOU_3 = PI_HtuBdLst(idx).SUNPOU_3
                wkSirBd.SUNPOU_4 = PI_HtuBdLst(idx).SUNPOU_4

                wkSirBd.KOUSA_1_P = PI_HtuBdLst(idx).KOUSA_1_P
                wkSirBd.KOUSA_1_N = PI_HtuBdLst(idx).KOUSA_1_N
                wkSirBd.KOUSA_2_P = PI_HtuBdLst(idx).KOUSA_2_P
                wkSirBd.KOUSA_2_N = PI_HtuBdLst(idx).KOUSA_2_N
                wkSirBd.KOUSA_3_P = PI_HtuBdLst(idx).KOUSA_3_P
                wkSirBd.KOUSA_3_N = PI_HtuBdLst(idx).KOUSA_3_N
                wkSirBd.KOUSA_4_P = PI_HtuBdLst(idx).KOUSA_4_P
                wkSirBd.KOUSA_4_N = PI_HtuBdLst(idx).KOUSA_4_N

                wkSirBd.HIN_NM1 = PI_HtuBdLst(idx).HIN_NM1
                wkSirBd.KIKAKU = PI_HtuBdLst(idx).KIKAKU
                wkSirBd.Kou_HIJYU = PI_HtuBdLst(idx).Kou_HIJYU
                wkSirBd.Hyo_METUKE = PI_HtuBdLst(idx).Hyo_METUKE

                wkSirBd.Hin_LOT_FL = PI_HtuBdLst(idx).Hin_LOT_FL
                wkSirBd.Hin_JIGYOU_CD = PI_HtuBdLst(idx).Hin_JIGYOU_CD
                wkSirBd.Hin_SYOKEIHI_FL = PI_HtuBdLst(idx).Hin_SYOKEIHI_FL
                wkSirBd.Hin_JUR_HSU_FL = PI_HtuBdLst(idx).Hin_JUR_HSU_FL
                wkSirBd.Hin_KAZEI_SIRCD = PI_HtuBdLst(idx).Hin_KAZEI_SIRCD
                wkSirBd.Hin_ZAIKO_YOUHI = PI_HtuBdLst(idx).Hin_ZAIKO_YOUHI
                wkSirBd.Hin_SUR_KANRI_KBN = PI_HtuBdLst(idx).Hin_SUR_KANRI_KBN

                wkSirBd.HIN_SYU_CD = PI_HtuBdLst(idx).HIN_SYU_CD
                wkSirBd.HIN_SYU_RM = PI_HtuBdLst(idx).HIN_SYU_RM
                wkSirBd.HIN_SYU_BNR = PI_HtuBdLst(idx).HIN_SYU_BNR
                wkSirBd.SUR_TANI_NM = PI_HtuBdLst(idx).SUR_TANI_NM
                wkSirBd.G_TANKA_KBN = PI_HtuBdLst(idx).G_TANKA_KBN
                wkSirBd.Kei_JUR_KEI_FL = PI_HtuBdLst(idx).Kei_JUR_KEI_FL
                wkSirBd.TANI_JUR = PI_HtuBdLst(idx).TANI_JUR
                wkSirBd.BIKOU = PI_HtuBdLst(idx).BIKOU
                wkSirBd.CHOKUSO_FL = PI_HtuBdLst(idx).CHOKUSO_FL

                wkSirBd.KAZEI_CD = PI_HtuBdLst(idx).KAZEI_CD
                ' idx2 is the position of the tax code in m_KazeiSir. The tax rate is looked up
                ' for that code as of m_KjnDate.TaxKjnYmd.
                idx2 = FK07_GetKazeiIdx(m_KazeiSir, wkSirBd.KAZEI_CD)
                wkSirBd.KAZEI_RM = m_KazeiSir(idx2).KAZEI_RM
                wkSirBd.ZEIRIT = FK14_GetZeirit(m_KazeiAll, wkSirBd.KAZEI_CD, m_KjnDate.TaxKjnYmd)
                ' The order line's receipt figures are kept in the _Other fields and subtracted
                ' from the ordered figures below.
                wkSirBd.NyuukaCnt_Other = PI_HtuBdLst(idx).NyuukaCnt
                wkSirBd.NyuukaInsu_Other = PI_HtuBdLst(idx).NyuukaInsu
                wkSirBd.NyuukaJur_Other = PI_HtuBdLst(idx).NyuukaJur
                wkSirBd.NyuukaNagasa_Other = PI_HtuBdLst(idx).NyuukaNagasa
                wkSirBd.NyuukaKin_Other = PI_HtuBdLst(idx).NyuukaKin
                wkSirBd.HMeiNoukiYmd = PI_HtuBdLst(idx).NOUKI_YMD

                wkSirBd.HtuInsu = PI_HtuBdLst(idx).INSU
                wkSirBd.HtuJur = PI_HtuBdLst(idx).JUR
                wkSirBd.HtuNagasa = PI_HtuBdLst(idx).HTU_NAGASA
                wkSirBd.HtuKin = PI_HtuBdLst(idx).KIN

                ' Remaining quantity is ordered minus received. Example: 10 sheets ordered with 4
                ' received gives INSU 6, and weight and length are reduced the same way.
                wkSirBd.INSU = wkSirBd.HtuInsu - wkSirBd.NyuukaInsu_Other
                wkSirBd.JUR = wkSirBd.HtuJur - wkSirBd.NyuukaJur_Other
                wkSirBd.SIR_NAGASA = wkSirBd.HtuNagasa - wkSirBd.NyuukaNagasa_Other
                ' G_TANKA_KBN "K" prices by weight, so SUR takes the remaining JUR; any other
                ' value takes the remaining sheet count INSU.
                If wkSirBd.G_TANKA_KBN = "K" Then
                    wkSirBd.SUR = wkSirBd.JUR
                Else
                    wkSirBd.SUR = wkSirBd.INSU
                End If
                wkSirBd.TANKA = PI_HtuBdLst(idx).TANKA

                ' With no receipts recorded, the order amount is used unchanged, so no rounding
                ' difference can appear on an untouched line.
                If wkSirBd.NyuukaCnt_Other = 0 Then
                    '未入荷の場合はそのままセットする
                    wkSirBd.KIN = wkSirBd.HtuKin
                Else
                    '入荷済み明細がある場合
                    If wkSirBd.G_TANKA_KBN = "K" Then
                        ' A zero price or zero remaining weight falls back to amount subtraction.
                        ' Example: HtuKin 10000 with NyuukaKin_Other 4000 gives KIN 6000.
                        If wkSirBd.TANKA = 0 OrElse wkSirBd.JUR = 0 Then
                            wkSirBd.KIN = wkSirBd.HtuKin - wkSirBd.NyuukaKin_Other
                        Else
                            ' Otherwise KIN is remaining weight times price, rounded to 0 places
                            ' using the supplier's KNG_HSU_FL. Example: 12.5 × 100 = 1250.
                            wkSirBd.KIN = COM07_RoundDecimal(wkSirBd.JUR * wkSirBd.TANKA, 0, PO_SirData.KNG_HSU_FL, True)
                        End If
                    Else
                        If wkSirBd.TANKA = 0 OrElse wkSirBd.INSU = 0 Then
                            ' The same fallback applies to sheet-count pricing when the price or
                            ' the remaining INSU is zero.
                            wkSirBd.KIN = wkSirBd.HtuKin - wkSirBd.NyuukaKin_Other
                        Else
                            wkSirBd.KIN = COM07_RoundDecimal(wkSirBd.INSU * wkSirBd.TANKA, 0, PO_SirData.KNG_HSU_FL, True)
                        End If
                    End If
                End If

                ' Line tax is worked out from KIN with the target's tax processing flag and the
                ' header's tax rounding flag. The totals call follows it so that it receives this
                ' line's ZEIOFF and ZEI.
                wkSirBd.IKKATUZEI = 0
                AutoCalc_LineZei(wkSirBd.KIN, m_Target.TAX_PROC_FL, PO_SirData.TAX_HSU_FL, wkSirBd.ZEIRIT, wkSirBd.ZEIOFF, wkSirBd.ZEI)
                AddToTotalByZeirit(wkSirBd.DENKU_CD, wkSirBd.KAZEI_CD, wkSirBd.KAZEI_RM, wkSirBd.ZEIRIT, wkSirBd.KIN, wkSirBd.ZEIOFF, wkSirBd.ZEI)

                ' A line is added only after every lookup for it has succeeded. A later failure
                ' still leaves earlier lines in PO_SirData.Bd.
                PO_SirData.Bd.Add(wkSirBd)
            Next
            ' Slip-level tax is calculated once, after every line has been added to the per-rate
            ' totals.
            CalcDenpyoZei(False)

            intRtn = Com01Def.C_OK
        Catch ex As Exception
            ' The message names the type and method taken from the current stack frame, followed
            ' by the exception text.
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
        Return intRtn
    End Function


    ''' <summary>
    ''' 始末計算による変更データのセット
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PullOutTaxInfoFromBdList(ByRef PO_ErrMsg As String) As Integer
        Const FUNCTION_NAME As String = "PullOutTaxInfoFromBdList"
        Dim intRtn As Integer = C_ERR, idx As Integer, idxRemove As Integer
        Dim wkSirBd As New CLS_D31_Sir.gtypSirBd, wkLineMeiSeqlst As New List(Of Integer)
        Dim idx2 As Integer
        Try
            PO_ErrMsg = ""

            ' Lines below gunyTAX_LAST_LINE_NO get their line tax recalculated with the current
            ' supplier's TAX_HSU_FL and are added to the per-rate totals. Lines at or past it only
            ' have their MEI_SEQ recorded for removal.
            For idx = 0 To m_SirNew.Bd.Count - 1
                wkSirBd = m_SirNew.Bd(idx)

                If wkSirBd.LINE_NO >= gunyTAX_LAST_LINE_NO Then
                    '以降の行はINSUはそのままカウントするだけ

                    wkLineMeiSeqlst.Add(wkSirBd.MEI_SEQ)
                Else
                    AutoCalc_LineZei(wkSirBd.KIN, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, wkSirBd.ZEIRIT, wkSirBd.ZEIOFF, wkSirBd.ZEI)
                    AddToTotalByZeirit(wkSirBd.DENKU_CD, wkSirBd.KAZEI_CD, wkSirBd.KAZEI_RM, wkSirBd.ZEIRIT, wkSirBd.KIN, wkSirBd.ZEIOFF, wkSirBd.ZEI)
                End If

                ' The record is stored back at the same index so that the recalculated tax values
                ' end up in m_SirNew.Bd.
                m_SirNew.Bd(idx) = wkSirBd
            Next

            If wkLineMeiSeqlst.Count > 0 Then
                '旧最終行収納リストにデータを待避して、削除する
                For idx = 0 To wkLineMeiSeqlst.Count - 1
                    ' Each recorded MEI_SEQ removes one record, scanning from the end and stopping
                    ' at the first match. A sequence number recorded twice therefore removes two
                    ' records.
                    For idx2 = m_SirNew.Bd.Count - 1 To 0 Step -1
                        Dim OldLineRec As New CLS_D31_Sir.gtypSirBd
                        OldLineRec = m_SirNew.Bd(idx2)
                        If OldLineRec.MEI_SEQ = wkLineMeiSeqlst(idx) Then
                            ' The removed line is appended to m_TaxLineOldData before it leaves
                            ' m_SirNew.Bd.
                            m_TaxLineOldData.Add(OldLineRec)
                            m_SirNew.Bd.RemoveAt(idx2)
                            Exit For
                        End If
                    Next
                Next
            End If

            '伝票税込の場合
            If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                '伝票税額の更新
                CalcDenpyoZei(False)
            End If

            intRtn = Com01Def.C_OK
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
        Return intRtn
    End Function


    ''' <summary>
    ''' 伝票ヘッダーの項目入れ替え
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReplaceHdFields_ForSirskChanging(ByRef PO_ErrMsg As String) As Integer
        Const FUNCTION_NAME As String = "ReplaceHdFields_ForSirskChanging"
        Dim intRtn As Integer = C_ERR
        Dim ChokuRec As New FK02.gtypChokuso_Rec, ChokuFurikaeFlg As Boolean = False
        Dim strWk As String = ""

        Try
            With m_SirNew
                ' The supplier's identity, amount and tax rounding flags, and counter are
                ' overwritten from m_Sirsk.
                .SIRSK_CD = m_Sirsk.CD.Trim()
                .SIRSK_NM1 = m_Sirsk.NM1.Trim()
                .SIRSK_NM2 = m_Sirsk.NM2.Trim()
                .SIRSK_RM = m_Sirsk.RM.Trim()
                .KNG_HSU_FL = m_Sirsk.KNG_HSU_FL
                .TAX_HSU_FL = m_Sirsk.TAX_HSU_FL
                .CNTER_Sir = m_Sirsk.CNTER

                ' The closing date is recalculated from the slip date and the supplier's closing
                ' type. On any result other than C_OK, SIME_YMD keeps its previous value.
                If FK01_CalcSimeYmd(.DEN_YMD, m_Sirsk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, strWk) = Com01Def.C_OK Then
                    .SIME_YMD = strWk
                End If

                ' The staff code rule matches the slip builder: the logged-in user for Login mode,
                ' otherwise the supplier's sales staff.
                If FK01.gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Login Then
                    .TAN_CD = FK01.gstrInpMan
                Else
                    .TAN_CD = Trim(m_Sirsk.EIG_TNT_CD)
                End If
                ' If the staff lookup fails, C_ERR is returned with the supplier fields above
                ' already replaced.
                If FK02_Search_Tanto(.TAN_CD, False, FK02Siyokbn.SiyoAll, "", "") < 0 Then
                    Exit Try
                End If
                ' The staff record found by the search is kept in m_Tanto, and the header takes
                ' its short name, department and business unit.
                m_Tanto = FK02.gusrFK02_Tanto
                .TAN_RM = m_Tanto.TAN_RM
                .BUKA_CD = m_Tanto.BUKA_CD
                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                .JIGYOU_RM = m_Tanto.JIGYOU_RM

                .GOTANTOU = ""

                ' The delivery destination and address are cleared first, so they stay blank
                ' unless the block below fills them.
                .CHOKUSO_CD = ""
                .CHOKUSO_NM1 = ""
                .CHOKUSO_NM2 = ""
                .POST_NO = ""
                .ADR1 = ""
                .ADR2 = ""
                .TELNO = ""
                If FK01.gkinoSIR_USE_CHOKUSOSAKI And ChokuFurikaeFlg Then
                    ' An error from GetChokusosaki_HindoMax returns C_ERR. Address fields are
                    ' copied only when gkinoSIR_USE_CHOKUSOSAKIADR is on.
                    If GetChokusosaki_HindoMax(m_Sirsk.CD, ChokuRec, PO_ErrMsg) < 0 Then
                        Exit Try
                    End If
                    If ChokuRec.CHOKUSO_CD <> "" Then
                        .CHOKUSO_CD = ChokuRec.CHOKUSO_CD
                        .CHOKUSO_NM1 = ChokuRec.CHOKUSO_NM1
                        .CHOKUSO_NM2 = ChokuRec.CHOKUSO_NM2
                        If FK01.gkinoSIR_USE_CHOKUSOSAKIADR Then
                            .POST_NO = ChokuRec.POST_NO
                            .ADR1 = ChokuRec.ADR1
                            .ADR2 = ChokuRec.ADR2
                            .TELNO = ChokuRec.TELNO
                        End If
                    End If
                End If

                ' The area code follows the supplier only when gkinoSIR_USE_TIKU is on; otherwise
                ' it is blanked.
                If FK01.gkinoSIR_USE_TIKU Then
                    .TIKU_CD = Trim(m_Sirsk.TIKU_CD)
                    .TIKU_NM = Trim(m_Sirsk.TIKU_NM)
                Else
                    .TIKU_CD = ""
                    .TIKU_NM = ""
                End If
                ' Subject, remarks, memo, file path and project code are cleared, so none of the
                ' slip's earlier text remains.
                .KENMEI = ""
                .TEKI_CD = ""
                .TEKI_NM1 = ""
                .TEKI_NM2 = ""
                .MEMO = ""
                .FILE_PATH = ""
                .PROJ_CD = ""

            End With

            ' C_OK is set only after every header field has been replaced.
            intRtn = Com01Def.C_OK

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try
        Return intRtn
    End Function
End Class
