' Builds a new purchase record as a template from an order record, for the user to edit. Header
' fields are copied from the order. Each order line that is still open becomes a purchase line
' carrying what remains: its code is remapped, master lookups fill the code names, the remaining
' quantities and amount are worked out, and the line tax is added to per-rate totals. The work
' reads form state set up before the call: m_DenkuSir, m_KazeiSir, m_KazeiAll, m_KjnDate and
' m_Target. Once every line has been added to the per-rate totals, CalcDenpyoZei(False) computes
' the slip-level tax. The result is 0 for success, 15 when no line qualifies, and -255 with
' PO_ErrMsg set on any failure.
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '税率マスタ（1品目につき1回分取得）

    '伝区マスタ
    '課税区分マスタ

    ''' <summary>
    '''     発注データから新しい仕入データを作るための雛形を作成する関数
    ''' </summary>
    ''' <param name="PI_HtuData">（I,M/-)追加元の発注データ</param>
    ''' <param name="PO_SirData">(I,-/M)雛形データが格納されるエリア</param>
    ''' <returns>処理結果（0=成功)</returns>
    Private Function MakeSirData_From_HtuData _
            (ByRef PI_HtuData As CLS_D21_Htu.gtypHtuHd,
             ByRef PO_SirData As CLS_D31_Sir.gtypSirHd,
             ByRef PO_ErrMsg As String) As Integer

        ' Every early Return before the end reports -255, because only the no-lines case (15) and
        ' the success path (0) overwrite this value.
        Dim rtn As Integer = -255
        Dim tmpTeian_Bd As CLS_D31_Sir.gtypSirBd

        Dim Idx As Integer
        Dim tmpLineNo As Integer     'データ行カウンタ
        Dim DenkuIdx As Integer
        Dim KazeiIdx As Integer

        Try
            PO_ErrMsg = ""

            PO_SirData.Initialize()
            PO_SirData.Initialize()
            PO_SirData.KAISYA_CD = PI_HtuData.KAISYA_CD
            ' Both dates take the form's default slip date rather than any date from the order.
            PO_SirData.DEN_YMD = m_KjnDate.DefaultDenYmd
            PO_SirData.HAIT_YMD = m_KjnDate.DefaultDenYmd
            PO_SirData.TIKU_CD = PI_HtuData.TIKU_CD
            PO_SirData.SIRSK_CD = PI_HtuData.SIRSK_CD
            PO_SirData.GOTANTOU = PI_HtuData.GOTANTOU
            PO_SirData.GENKAKE_FL = PI_HtuData.GENKAKE_FL
            PO_SirData.KAKOU_FL = PI_HtuData.KAKOU_FL
            PO_SirData.TAX_PROC_FL = PI_HtuData.TAX_PROC_FL
            PO_SirData.JDATA_NO = PI_HtuData.JDATA_NO
            PO_SirData.JYU_NO = PI_HtuData.JYU_NO
            PO_SirData.HDATA_NO = PI_HtuData.HDATA_NO
            PO_SirData.HTU_NO = PI_HtuData.HTU_NO
            PO_SirData.TAN_CD = PI_HtuData.TAN_CD
            PO_SirData.BUKA_CD = PI_HtuData.BUKA_CD
            PO_SirData.JIGYOU_CD = PI_HtuData.JIGYOU_CD
            PO_SirData.KENMEI = PI_HtuData.KENMEI
            PO_SirData.CHOKUSO_CD = PI_HtuData.CHOKUSO_CD
            PO_SirData.CHOKUSO_NM1 = PI_HtuData.CHOKUSO_NM1
            PO_SirData.CHOKUSO_NM2 = PI_HtuData.CHOKUSO_NM2
            PO_SirData.POST_NO = PI_HtuData.POST_NO
            PO_SirData.ADR1 = PI_HtuData.ADR1
            PO_SirData.ADR2 = PI_HtuData.ADR2
            PO_SirData.TELNO = PI_HtuData.TELNO
            ' The new record is always given genmKeijoFl.Sumi, whatever the order's own state.
            PO_SirData.KEIJO_FL = genmKeijoFl.Sumi
            PO_SirData.TEKI_CD = PI_HtuData.TEKI_CD
            PO_SirData.TEKI_NM1 = PI_HtuData.TEKI_NM1
            PO_SirData.TEKI_NM2 = PI_HtuData.TEKI_NM2
            PO_SirData.MEMO = PI_HtuData.MEMO
            PO_SirData.CNTER_Htu = PI_HtuData.CNTER
            PO_SirData.CNTER_Jyu = PI_HtuData.CNTER_Jyu
            PO_SirData.KNG_HSU_FL = PI_HtuData.KNG_HSU_FL
            PO_SirData.TAX_HSU_FL = PI_HtuData.TAX_HSU_FL
            PO_SirData.CNTER_Sir = PI_HtuData.CNTER_Sir
            PO_SirData.TIKU_NM = PI_HtuData.TIKU_NM
            PO_SirData.SIRSK_NM1 = PI_HtuData.SIRSK_NM1
            PO_SirData.SIRSK_NM2 = PI_HtuData.SIRSK_NM2
            PO_SirData.SIRSK_RM = PI_HtuData.SIRSK_RM
            PO_SirData.TAN_RM = PI_HtuData.TAN_RM
            PO_SirData.JIGYOU_RM = PI_HtuData.JIGYOU_RM

            For Idx = 0 To PI_HtuData.Bd.Count - 1
                ' A line is skipped when its LINE_NO is at or above gunyTAX_LAST_LINE_NO or it is
                ' already marked genmNyuukaFl.All, so such lines neither get a number nor add to
                ' the tax totals.
                If PI_HtuData.Bd(Idx).LINE_NO >= gunyTAX_LAST_LINE_NO _
                                OrElse PI_HtuData.Bd(Idx).NYUUKA_FL = genmNyuukaFl.All Then
                    '行Noが課税計上行以上、もしくは全入荷済の行は仕入を作らないので対象外
                    Continue For
                End If

                tmpLineNo += 1

                ' Clears the values left over from the previous loop pass before this line is
                ' filled.
                tmpTeian_Bd.Initialize()
                tmpTeian_Bd.LINE_NO = tmpLineNo
                ' Each pair of order codes maps to one purchase code, and GENKAKE_FL chooses the
                ' family: Cash gives 12x and anything else gives 11x. For example, 012 gives 122
                ' under Cash and 112 otherwise. Codes 014 and 090 map the same way whatever the
                ' flag.
                Select Case PI_HtuData.Bd(Idx).DENKU_CD
                    Case "010", "020"
                        '原価のコードをセット
                        Select Case PO_SirData.GENKAKE_FL
                            Case genmGenKakeFl.Cash
                                tmpTeian_Bd.DENKU_CD = "120"
                            Case Else
                                tmpTeian_Bd.DENKU_CD = "110"
                        End Select
                    Case "012", "022"
                        Select Case PO_SirData.GENKAKE_FL
                            Case genmGenKakeFl.Cash
                                tmpTeian_Bd.DENKU_CD = "122"
                            Case Else
                                tmpTeian_Bd.DENKU_CD = "112"
                        End Select
                    Case "013", "023"
                        Select Case PO_SirData.GENKAKE_FL
                            Case genmGenKakeFl.Cash
                                tmpTeian_Bd.DENKU_CD = "123"
                            Case Else
                                tmpTeian_Bd.DENKU_CD = "113"
                        End Select
                    Case "014"
                        tmpTeian_Bd.DENKU_CD = "114"
                    Case "090"
                        tmpTeian_Bd.DENKU_CD = "190"
                    ' Any other code stops the whole build with -255 and a message naming the
                    ' order and line; lines already added stay in PO_SirData.Bd.
                    Case Else
                        '存在しないデータのためランタイムエラーとする
                        PO_ErrMsg = "システムエラーです。" & vbCrLf _
                                        & "仕入対象の発注明細に予期しない伝区が入力されています。" & vbCrLf _
                                        & "（発注No＝" & PI_HtuData.HTU_NO & vbCrLf _
                                        & "  発注データNo＝" & PI_HtuData.HDATA_NO & vbCrLf _
                                        & "　発注明細SEQ＝" & PI_HtuData.Bd(Idx).HMEI_SEQ & vbCrLf _
                                        & "　発注行No＝" & PI_HtuData.Bd(Idx).LINE_NO & vbCrLf _
                                        & "　伝区コード＝" & PI_HtuData.Bd(Idx).DENKU_CD & vbCrLf _
                                        & "　伝区略称＝" & PI_HtuData.Bd(Idx).DENKU_RM & "）"
                        Return rtn
                End Select

                ' The mapped code must exist in m_DenkuSir, which supplies its short name and
                ' TANKA_UPD_FL; a result of -1 stops the build.
                DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, tmpTeian_Bd.DENKU_CD)
                If DenkuIdx = -1 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & "伝区マスタに伝区コード＝" & tmpTeian_Bd.DENKU_CD & "のレコードがありません。"
                    Return rtn
                End If

                tmpTeian_Bd.DENKU_RM = m_DenkuSir(DenkuIdx).DENKU_RM
                tmpTeian_Bd.TANKA_UPD_FL = m_DenkuSir(DenkuIdx).TANKA_UPD_FL
                ' The new line is marked as receiving everything, so the template proposes taking
                ' in the whole remainder.
                tmpTeian_Bd.NYUUKA_FL = genmNyuukaFl.All

                tmpTeian_Bd.HDATA_NO = PI_HtuData.HDATA_NO
                tmpTeian_Bd.HTU_NO = PI_HtuData.HTU_NO
                tmpTeian_Bd.CNTER_Htu = PI_HtuData.CNTER
                tmpTeian_Bd.HMEI_SEQ = PI_HtuData.Bd(Idx).HMEI_SEQ
                tmpTeian_Bd.HLINE_NO = PI_HtuData.Bd(Idx).LINE_NO

                tmpTeian_Bd.JDATA_NO = PI_HtuData.Bd(Idx).JDATA_NO
                tmpTeian_Bd.JYU_NO = PI_HtuData.Bd(Idx).JYU_NO
                tmpTeian_Bd.JMEI_SEQ = PI_HtuData.Bd(Idx).JMEI_SEQ
                tmpTeian_Bd.JLINE_NO = PI_HtuData.Bd(Idx).JLINE_NO

                ' The form's m_Target.KAKOU_FL is checked here, not the copied header flag. Under
                ' Kakou the warehouse is always copied; otherwise it is copied only for
                ' genmLotFl.Normal items, and the warehouse fields stay as Initialize left them
                ' for other items.
                If m_Target.KAKOU_FL = genmKakouFl.Kakou Then
                    tmpTeian_Bd.SOUKO_CD = PI_HtuData.Bd(Idx).SOUKO_CD
                    tmpTeian_Bd.SOUKO_RM = PI_HtuData.Bd(Idx).SOUKO_RM
                    tmpTeian_Bd.Sou_JIGYOU_CD = PI_HtuData.Bd(Idx).Sou_JIGYOU_CD
                Else
                    If PI_HtuData.Bd(Idx).Hin_LOT_FL = genmLotFl.Normal Then
                        tmpTeian_Bd.SOUKO_CD = PI_HtuData.Bd(Idx).SOUKO_CD
                        tmpTeian_Bd.SOUKO_RM = PI_HtuData.Bd(Idx).SOUKO_RM
                        tmpTeian_Bd.Sou_JIGYOU_CD = PI_HtuData.Bd(Idx).Sou_JIGYOU_CD
                    End If
                End If

                tmpTeian_Bd.HIN_CD = PI_HtuData.Bd(Idx).HIN_CD
                tmpTeian_Bd.SUNPOU_1 = PI_HtuData.Bd(Idx).SUNPOU_1
                tmpTeian_Bd.SUNPOU_2 = PI_HtuData.Bd(Idx).SUNPOU_2
                tmpTeian_Bd.SUNPOU_3 = PI_HtuData.Bd(Idx).SUNPOU_3
                tmpTeian_Bd.SUNPOU_4 = PI_HtuData.Bd(Idx).SUNPOU_4
                tmpTeian_Bd.KOUSA_1_P = PI_HtuData.Bd(Idx).KOUSA_1_P
                tmpTeian_Bd.KOUSA_1_N = PI_HtuData.Bd(Idx).KOUSA_1_N
                tmpTeian_Bd.KOUSA_2_P = PI_HtuData.Bd(Idx).KOUSA_2_P
                tmpTeian_Bd.KOUSA_2_N = PI_HtuData.Bd(Idx).KOUSA_2_N
                tmpTeian_Bd.KOUSA_3_P = PI_HtuData.Bd(Idx).KOUSA_3_P
                tmpTeian_Bd.KOUSA_3_N = PI_HtuData.Bd(Idx).KOUSA_3_N
                tmpTeian_Bd.KOUSA_4_P = PI_HtuData.Bd(Idx).KOUSA_4_P
                tmpTeian_Bd.KOUSA_4_N = PI_HtuData.Bd(Idx).KOUSA_4_N
                tmpTeian_Bd.HIN_NM1 = PI_HtuData.Bd(Idx).HIN_NM1
                tmpTeian_Bd.KIKAKU = PI_HtuData.Bd(Idx).KIKAKU
                tmpTeian_Bd.Kou_HIJYU = PI_HtuData.Bd(Idx).Kou_HIJYU
                tmpTeian_Bd.Hyo_METUKE = PI_HtuData.Bd(Idx).Hyo_METUKE
                tmpTeian_Bd.Hin_LOT_FL = PI_HtuData.Bd(Idx).Hin_LOT_FL
                tmpTeian_Bd.Hin_JIGYOU_CD = PI_HtuData.Bd(Idx).Hin_JIGYOU_CD
                tmpTeian_Bd.Hin_SYOKEIHI_FL = PI_HtuData.Bd(Idx).Hin_SYOKEIHI_FL
                tmpTeian_Bd.Hin_JUR_HSU_FL = PI_HtuData.Bd(Idx).Hin_JUR_HSU_FL
                tmpTeian_Bd.Hin_KAZEI_SIRCD = PI_HtuData.Bd(Idx).Hin_KAZEI_SIRCD
                tmpTeian_Bd.Hin_ZAIKO_YOUHI = PI_HtuData.Bd(Idx).Hin_ZAIKO_YOUHI
                tmpTeian_Bd.Hin_SUR_KANRI_KBN = PI_HtuData.Bd(Idx).Hin_SUR_KANRI_KBN

                tmpTeian_Bd.HIN_SYU_CD = PI_HtuData.Bd(Idx).HIN_SYU_CD
                tmpTeian_Bd.HIN_SYU_RM = PI_HtuData.Bd(Idx).HIN_SYU_RM
                tmpTeian_Bd.HIN_SYU_BNR = PI_HtuData.Bd(Idx).HIN_SYU_BNR
                tmpTeian_Bd.SUR_TANI_NM = PI_HtuData.Bd(Idx).SUR_TANI_NM
                tmpTeian_Bd.G_TANKA_KBN = PI_HtuData.Bd(Idx).G_TANKA_KBN
                tmpTeian_Bd.Kei_JUR_KEI_FL = PI_HtuData.Bd(Idx).Kei_JUR_KEI_FL
                tmpTeian_Bd.TANI_JUR = PI_HtuData.Bd(Idx).TANI_JUR

                tmpTeian_Bd.BIKOU = PI_HtuData.Bd(Idx).BIKOU
                tmpTeian_Bd.CHOKUSO_FL = PI_HtuData.Bd(Idx).CHOKUSO_FL

                tmpTeian_Bd.KAZEI_CD = PI_HtuData.Bd(Idx).KAZEI_CD
                ' Tax name and rate are looked up only when the line has a tax code. The rate
                ' comes from m_KazeiAll as of m_KjnDate.TaxKjnYmd; otherwise KAZEI_RM and ZEIRIT
                ' keep their initialized values.
                If tmpTeian_Bd.KAZEI_CD <> "" Then
                    KazeiIdx = FK07.FK07_GetKazeiIdx(m_KazeiSir, tmpTeian_Bd.KAZEI_CD)
                    tmpTeian_Bd.KAZEI_RM = m_KazeiSir(KazeiIdx).KAZEI_RM
                    tmpTeian_Bd.ZEIRIT = FK14_GetZeirit(m_KazeiAll, tmpTeian_Bd.KAZEI_CD, m_KjnDate.TaxKjnYmd)
                End If

                ' Totals of receipts already recorded against this order line are kept on the
                ' purchase line and subtracted below.
                tmpTeian_Bd.NyuukaCnt_Other = PI_HtuData.Bd(Idx).NyuukaCnt
                tmpTeian_Bd.NyuukaInsu_Other = PI_HtuData.Bd(Idx).NyuukaInsu
                tmpTeian_Bd.NyuukaJur_Other = PI_HtuData.Bd(Idx).NyuukaJur
                tmpTeian_Bd.NyuukaNagasa_Other = PI_HtuData.Bd(Idx).NyuukaNagasa
                tmpTeian_Bd.NyuukaKin_Other = PI_HtuData.Bd(Idx).NyuukaKin

                tmpTeian_Bd.HMeiNoukiYmd = PI_HtuData.Bd(Idx).NOUKI_YMD
                tmpTeian_Bd.HtuInsu = PI_HtuData.Bd(Idx).INSU
                tmpTeian_Bd.HtuJur = PI_HtuData.Bd(Idx).JUR
                tmpTeian_Bd.HtuNagasa = PI_HtuData.Bd(Idx).HTU_NAGASA
                tmpTeian_Bd.HtuKin = PI_HtuData.Bd(Idx).KIN

                ' The remainder is ordered minus already received; for example, INSU 10 ordered
                ' with 4 received proposes 6.
                tmpTeian_Bd.INSU = tmpTeian_Bd.HtuInsu - tmpTeian_Bd.NyuukaInsu_Other
                tmpTeian_Bd.JUR = tmpTeian_Bd.HtuJur - tmpTeian_Bd.NyuukaJur_Other
                tmpTeian_Bd.SIR_NAGASA = tmpTeian_Bd.HtuNagasa - tmpTeian_Bd.NyuukaNagasa_Other

                ' When G_TANKA_KBN is "K" the line is priced by JUR, otherwise by INSU, and SUR
                ' follows the same choice.
                If tmpTeian_Bd.G_TANKA_KBN = "K" Then
                    tmpTeian_Bd.SUR = tmpTeian_Bd.JUR
                Else
                    tmpTeian_Bd.SUR = tmpTeian_Bd.INSU
                End If

                tmpTeian_Bd.TANKA = PI_HtuData.Bd(Idx).TANKA
                ' With no earlier receipts the ordered amount is used unchanged, so no rounding
                ' difference is introduced.
                If tmpTeian_Bd.NyuukaCnt_Other = 0 Then
                    'まだ入荷がない場合（発注金額をセット）
                    tmpTeian_Bd.KIN = tmpTeian_Bd.HtuKin
                Else
                    'すでに入荷がある場合は、金額を逆算する。再計算時の誤差を最小に

                    If tmpTeian_Bd.G_TANKA_KBN = "K" Then
                        ' With earlier receipts the amount is recomputed from the remaining
                        ' quantity, for example JUR 6 × TANKA 150 = 900, rounded to 0 decimals per
                        ' KNG_HSU_FL. When the price or quantity is 0, the amount is HtuKin minus
                        ' NyuukaKin_Other instead, for example 1000 − 400 = 600.
                        If tmpTeian_Bd.TANKA = 0 OrElse tmpTeian_Bd.JUR = 0 Then
                            '単価=０なら 発注金額-入荷合計額 = 残仕入金額
                            tmpTeian_Bd.KIN = tmpTeian_Bd.HtuKin - tmpTeian_Bd.NyuukaKin_Other
                        Else
                            '数量*単価の額に四捨五入処理（金額丸め区分による）をしてセット
                            tmpTeian_Bd.KIN = COM07_RoundDecimal(tmpTeian_Bd.JUR * tmpTeian_Bd.TANKA, 0, PO_SirData.KNG_HSU_FL, True)
                        End If
                    Else
                        ' Same rule as the weight branch, applied to INSU.
                        If tmpTeian_Bd.TANKA = 0 OrElse tmpTeian_Bd.INSU = 0 Then
                            '単価=０なら 発注金額-入荷合計額 = 残仕入金額
                            tmpTeian_Bd.KIN = tmpTeian_Bd.HtuKin - tmpTeian_Bd.NyuukaKin_Other
                        Else
                            '数量*単価の額に四捨五入処理（金額丸め区分による）をしてセット
                            tmpTeian_Bd.KIN = COM07_RoundDecimal(tmpTeian_Bd.INSU * tmpTeian_Bd.TANKA, 0, PO_SirData.KNG_HSU_FL, True)
                        End If
                    End If
                End If

                ' The line tax uses the form's m_Target.TAX_PROC_FL but the record's TAX_HSU_FL.
                ' The resulting ZEIOFF and ZEI are then passed on to the per-rate totals.
                tmpTeian_Bd.IKKATUZEI = 0
                '行の税金額を取得
                AutoCalc_LineZei(tmpTeian_Bd.KIN, m_Target.TAX_PROC_FL, PO_SirData.TAX_HSU_FL, tmpTeian_Bd.ZEIRIT, tmpTeian_Bd.ZEIOFF, tmpTeian_Bd.ZEI)
                '税率ごとの合計額に加算
                AddToTotalByZeirit(tmpTeian_Bd.DENKU_CD, tmpTeian_Bd.KAZEI_CD,
                                        tmpTeian_Bd.KAZEI_RM, tmpTeian_Bd.ZEIRIT, tmpTeian_Bd.KIN, tmpTeian_Bd.ZEIOFF, tmpTeian_Bd.ZEI)
                ' A line is added only after every lookup for it has succeeded and its tax has
                ' already been added to the per-rate totals.
                PO_SirData.Bd.Add(tmpTeian_Bd)
            Next

            ' When every order line was skipped, 15 is returned before the slip tax is computed.
            If PO_SirData.Bd.Count = 0 Then
                '追加すべきデータが1件もないのでエラーとする
                rtn = 15
                Return rtn
            End If

            '伝票全体の消費税も計算
            CalcDenpyoZei(False)
            ' CalcDenpyoZei(False) runs only after every line has been added to the per-rate
            ' totals, and only then does the result become 0.
            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message adds this class and
            ' method name to the exception text; rtn stays at -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)       'スタック情報の取得
            PO_ErrMsg = ex.Message _
                                  & vbCrLf _
                                  & vbCrLf _
                                  & st.GetMethod().ReflectedType.ToString() _
                                  & vbCrLf _
                                  & st.GetMethod().Name
        End Try

        Return rtn
    End Function

End Class
