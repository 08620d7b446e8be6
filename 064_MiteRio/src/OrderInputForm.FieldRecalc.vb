' Rebuilds parts of the order being edited in m_JyuNew when the customer, the cash/credit flag or
' the tax processing flag on m_Target changes, or when a copied order's lines are prepared for
' adding. The header and line methods work in place on m_JyuNew.Bd, drawing on the customer in
' m_Toksk and the target settings in m_Target. The tax methods also feed each line into the
' per-rate box totals through AddToTotalByZeirit, then recompute the footer tax with
' CalcDenpyoZei. The two query methods read shipment sales per line into m_SyukkaByJMeiSeq and
' pick a customer's most frequent delivery destination. Each method returns 0 on success and -255
' when it stops early or catches an exception; caught exceptions are reported through PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports MiteRio.CLS_D06_Jyu
Imports MiteRio.CLS_M32_Toksk

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Copies the customer master in m_Toksk into the header of m_JyuNew, then resolves the entry
    ''' staff and takes their department and business unit. Free-text header fields left over from
    ''' the previous customer are blanked.
    ''' </summary>
    Private Function ReplaceHdFields_ForTokskChanging(ByRef PO_ErrMsg As String) As Integer

        Dim blnSetNounyusakiFlg As Boolean = False

        ' Stays -255 unless the end of the Try block is reached, so every Exit Function below
        ' reports failure.
        ReplaceHdFields_ForTokskChanging = -255
        Dim rtnNounyu As FK02.gtypNounyu_Rec = New FK02.gtypNounyu_Rec()

        Try

            With m_JyuNew

                '得意先
                .TOKSK_CD = m_Toksk.CD.Trim
                .TOKSK_NM1 = m_Toksk.NM1.Trim
                .TOKSK_NM2 = m_Toksk.NM2.Trim
                .TOKSK_RM = m_Toksk.RM.Trim
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .CNTER_Tok = m_Toksk.CNTER
                ' The staff code comes from the logged-in user or from the customer's sales staff,
                ' depending on the global entry-staff setting; the lookup below runs in both
                ' cases.
                If gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Login Then
                    '入力担当はログインマンにする
                    .TAN_CD = gstrInpMan
                Else
                    '入力担当は得意先・営業担当にする
                    .TAN_CD = Trim$(m_Toksk.EIG_TNT_CD)
                End If
                ' A negative result from the staff search ends the method at -255; this method
                ' does not write PO_ErrMsg on that path.
                If FK02.FK02_Search_Tanto(.TAN_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                    Exit Function
                End If
                ' The lookup result is read from the shared FK02.gusrFK02_Tanto, so this
                ' must come straight after the search call.
                m_Tanto = FK02.gusrFK02_Tanto
                ' The staff name, department and business unit come from the looked-up staff
                ' record, not from the customer, so they follow whichever TAN_CD was chosen above.
                .TAN_RM = m_Tanto.TAN_RM
                .BUKA_CD = m_Tanto.BUKA_CD
                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                .JIGYOU_RM = m_Tanto.JIGYOU_RM

                .GOTANTOU = ""

                '納入先
                .NOUNYU_CD = ""
                ' Delivery fields are blanked first, so when the optional fill below does not
                ' happen they end up empty instead of keeping the previous customer's destination.
                .NOUNYU_NM1 = ""
                .NOUNYU_NM2 = ""
                .POST_NO = ""
                .ADR1 = ""
                .ADR2 = ""
                .TELNO = ""

                '納入先(任意)
                If gkinoJYU_USE_NOUNYUSAKI And blnSetNounyusakiFlg Then
                    ' A negative return ends the method at -255 with the lookup's message already
                    ' in PO_ErrMsg.
                    If GetNounyusaki_HindoMax(m_Toksk.CD, rtnNounyu, PO_ErrMsg) < 0 Then
                        Exit Function
                    End If
                    ' GetNounyusaki_HindoMax returns 15 with a blank record when it finds nothing,
                    ' so an empty NOUNYU_CD is how this case is seen here.
                    If rtnNounyu.NOUNYU_CD <> "" Then
                        .NOUNYU_CD = rtnNounyu.NOUNYU_CD
                        .NOUNYU_NM1 = rtnNounyu.NOUNYU_NM1
                        .NOUNYU_NM2 = rtnNounyu.NOUNYU_NM2
                        ' Address and phone are copied only when the address feature is on;
                        ' otherwise they stay blank even though the destination code and names
                        ' were set.
                        If gkinoJYU_USE_NOUNYUSAKIADR Then
                            .POST_NO = rtnNounyu.POST_NO
                            .ADR1 = rtnNounyu.ADR1
                            .ADR2 = rtnNounyu.ADR2
                            .TELNO = rtnNounyu.TELNO
                        End If
                    End If
                End If

                '地区
                If gkinoJYU_USE_TIKU Then
                    ' Area code and name follow the customer only when the area feature is on, and
                    ' are blanked otherwise.
                    .TIKU_CD = Trim$(m_Toksk.TIKU_CD)
                    .TIKU_NM = Trim$(m_Toksk.TIKU_NM)
                Else
                    .TIKU_CD = ""
                    .TIKU_NM = ""
                End If

                '得意先伝票№
                .TOKSK_TNO = ""

                '件名
                .KENMEI = ""

                '摘要
                .TEKI_CD = ""
                .TEKI_NM1 = ""
                .TEKI_NM2 = ""

                'メモ
                .MEMO = ""

                'ファイルパス
                .FILE_PATH = ""

                'プロジェクトコード
                .PROJ_CD = ""

            End With


            ' Reached only after every field above was set; the exception path leaves -255.
            ReplaceHdFields_ForTokskChanging = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + vbCrLf + st.GetFrame(0).GetMethod().Name
        End Try

ExitProc:

    End Function

    ''' <summary>
    ''' Rewrites each line's slip category code to match the cash/credit flag in m_Target and
    ''' refreshes its short name from m_DenkuJyu. Codes come in pairs, a credit form and a cash
    ''' form, and a line is switched to the member of its pair that fits the flag.
    ''' </summary>
    Private Function ReplaceDenku_ForGenkakeFlChanging(ByRef PO_ErrMsg As String) As Integer

        Dim otyp As CLS_D06_Jyu.gtypJyuBd
        Dim blnKaki As Boolean
        Dim idx As Integer

        ReplaceDenku_ForGenkakeFlChanging = -255

        otyp = New CLS_D06_Jyu.gtypJyuBd

        Try

            With m_JyuNew

                ' Lines are handled in order, so if a later line fails, the earlier lines have
                ' already been rewritten in Bd.
                For i As Integer = 0 To .Bd.Count - 1

                    '現在値をセット
                    otyp = .Bd(i)

                    '変数初期化
                    blnKaki = False

                    '伝区設定
                    Select Case otyp.DENKU_CD
                        ' Example: a line with "420" stays "420" when the flag is Cash and becomes
                        ' "410" for any other flag value.
                        Case "410", "420"   '手形/現金
                            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                otyp.DENKU_CD = "420"
                            Else
                                otyp.DENKU_CD = "410"
                            End If
                        Case "412", "422"   '掛/現金掛
                            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                otyp.DENKU_CD = "422"
                            Else
                                otyp.DENKU_CD = "412"
                            End If
                        Case "413", "423"   '取手形/現金取手形
                            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                otyp.DENKU_CD = "423"
                            Else
                                otyp.DENKU_CD = "413"
                            End If
                        ' "490" keeps its code but still goes through the name lookup below.
                        Case "490"          '合計逆処理
                            '何もしない
                        Case "961", "971"   '請求業務・字面用
                            ' For this pair the short name is set to empty rather than looked up,
                            ' because blnKaki is set.
                            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                otyp.DENKU_CD = "971"
                            Else
                                otyp.DENKU_CD = "961"
                            End If
                            blnKaki = True      '請求業務・字面用の場合は他と異なり掛け金額に設定するため
                        ' Any code outside the listed pairs stops the method at -255 with a
                        ' message naming the code.
                        Case Else
                            PO_ErrMsg = "システムエラーです。" + vbCrLf +
                                    "複写元の伝票の明細に予期しない伝区「" + otyp.DENKU_CD + "」が設定されています。"
                            Exit Function
                    End Select

                    If blnKaki = False Then
                        ' The lookup returns -1 when the code is missing from the loaded
                        ' slip-category list, which is also treated as a failure.
                        idx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, otyp.DENKU_CD)
                        If idx = -1 Then
                            PO_ErrMsg = "システムエラーです。" + vbCrLf +
                                    "伝区マスタに伝区コード＝" + otyp.DENKU_CD + "のレコードがありません。"
                            Exit Function
                        End If
                        otyp.DENKU_RM = m_DenkuJyu(idx).DENKU_RM
                    Else
                        otyp.DENKU_RM = ""
                    End If


                    ' The edited line is stored back at the same index.
                    .Bd(i) = otyp

                Next i

            End With

            ReplaceDenku_ForGenkakeFlChanging = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + vbCrLf + st.GetFrame(0).GetMethod().Name
        End Try

ExitProc:

    End Function

    ''' <summary>
    ''' Recomputes every line after the tax processing flag changed. Link, shipment and history
    ''' fields are cleared, and lines at or past the tax line number are collected for removal. For
    ''' each other line it refreshes the tax rate, converts the unit price when moving into or out
    ''' of slip-based inner tax, and recalculates amount, tax and standard and stock unit prices.
    ''' After the loop it removes the collected lines and recalculates the footer tax.
    ''' </summary>
    Private Function ReCalcKinFields_ForTaxProcFlChanging(ByRef PO_ErrMsg As String) As Integer

        Dim otyp As CLS_D06_Jyu.gtypJyuBd
        Dim intDelLineNoList As List(Of Integer)
        Dim sTekiyoYmd As String
        Dim newTanka As Decimal
        Dim newZei As Decimal

        ReCalcKinFields_ForTaxProcFlChanging = -255

        otyp = New CLS_D06_Jyu.gtypJyuBd
        intDelLineNoList = New List(Of Integer)
        newTanka = 0

        Try

            PO_ErrMsg = ""

            With m_JyuNew

                For i As Integer = 0 To .Bd.Count - 1

                    otyp = .Bd(i)

                    '明細№リンク用管理項目クリア
                    otyp.JMEI_SEQ = 0

                    '出荷リンク用管理項目クリア
                    otyp.SYUKKA_FL = FKDef.genmSyukkaFl.Mi
                    otyp.MDATA_NO = 0
                    otyp.MIT_NO = ""
                    otyp.MMEI_SEQ_for_JyuSumiFlUpd = 0

                    '見積リンク用管理項目クリア
                    otyp.HDATA_NO = 0
                    otyp.HTU_NO = ""

                    '履歴情報(日付、データNo等)クリア
                    otyp.TRK_YMD = ""
                    otyp.MNT_YMD = ""
                    otyp.CHG_YMD = ""
                    otyp.INPMAN = ""
                    ' CNTER is set to -1 and the history dates and user are blanked, which
                    ' detaches the line from any saved record.
                    otyp.CNTER = -1

                    '出荷履歴ｸﾞﾘｯﾄﾞにはない項目
                    otyp.SyukkaCnt = 0
                    otyp.SyukkaInsu = 0
                    otyp.SyukkaJur = 0
                    otyp.SyukkaNagasa = 0
                    otyp.SyukkaKin = 0

                    ' Lines whose LINE_NO is at or past gunyTAX_LAST_LINE_NO are only collected
                    ' here, not recalculated; they are removed after the loop.
                    If otyp.LINE_NO >= gunyTAX_LAST_LINE_NO Then
                        '●課税処理区分=伝票計算, 複写元区分=伝票計算の場合
                        '　課税処理区分=伝票計算でない場合　複写元区分=内税or外税(＋明細消費税の場合)
                        intDelLineNoList.Add(i)
                    Else

                        '適用日付設定
                        If otyp.NOUKI_YMD.Trim <> "" Then
                            ' The tax rate is looked up for the line's delivery date when one is
                            ' set, else for the order's tax base date held in m_KjnDate.
                            sTekiyoYmd = otyp.NOUKI_YMD
                        Else
                            sTekiyoYmd = m_KjnDate.TaxKjnYmd
                        End If

                        '税率取得
                        otyp.ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, otyp.KAZEI_CD, sTekiyoYmd)

                        '単価計算（伝票区分が内税から内税以外、外税以外から内税に変わった場合）
                        If MDL_Main.g_CopySetting.Old_TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti AndAlso
                           m_Target.TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti Then
                            '内税から内税以外の場合
                            Call COM07_CalcZeiOff(otyp.TANKA, otyp.ZEIRIT,
                                          Com07.Com07_Zeikbn.Uti,
                                          m_Toksk.TAX_HSU_FL,
                                          newTanka, newZei)
                            ' Moving away from slip inner tax replaces TANKA with the price
                            ' returned in newTanka. Moving into it uses the sum newTanka + newZei.
                            ' When the old and new flags are both inner tax or both not, TANKA is
                            ' kept.
                            otyp.TANKA = newTanka
                        ElseIf MDL_Main.g_CopySetting.Old_TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti AndAlso
                               m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            '内税以外から内税の場合
                            Call COM07_CalcZeiOff(otyp.TANKA, otyp.ZEIRIT,
                                          Com07.Com07_Zeikbn.Soto,
                                          m_Toksk.TAX_HSU_FL,
                                          newTanka, newZei)
                            otyp.TANKA = newTanka + newZei
                        End If

                        '金額計算
                        If otyp.TANKA_KBN = "K" Then
                            'Kの場合は重量に単価を掛ける
                            otyp.KIN = COM07_RoundDecimal((otyp.JUR * otyp.TANKA),
                                                           0,
                                                           m_Toksk.KNG_HSU_FL, True)
                        Else
                            'S、M、Nの場合は数量に単価を掛ける
                            otyp.KIN = COM07_RoundDecimal((otyp.INSU * otyp.TANKA),
                                                           0,
                                                           m_Toksk.KNG_HSU_FL, True)
                        End If

                        '税額、税抜額計算
                        Call Me.AutoCalc_LineZei(otyp.KIN,
                                             m_Target.TAX_PROC_FL,
                                             m_Toksk.TAX_HSU_FL,
                                             otyp.ZEIRIT, otyp.ZEIOFF, otyp.ZEI)

                        ' KIN was rebuilt above from the new TANKA, using JUR for TANKA_KBN "K"
                        ' and INSU otherwise. It is rounded to 0 decimals under the customer's
                        ' KNG_HSU_FL, e.g. JUR 12.5 × TANKA 80 = 1000. AutoCalc_LineZei then split
                        ' KIN into ZEIOFF and ZEI under the new flag, and the bulk-tax field is
                        ' reset.
                        otyp.IKKATUZEI = 0

                        '現金単価(標準)
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            ' Under slip inner tax the standard cash unit prices are derived from
                            ' the tax-excluded item prices with the line's rate. Otherwise they
                            ' are copied as they are.
                            Call AutoCalc_TankaUti(otyp.Hin_SUR_HGEN_TNK_NUKI, otyp.ZEIRIT, m_Toksk.KNG_HSU_FL, otyp.SurGenTnk_Standard)
                            Call AutoCalc_TankaUti(otyp.Hin_JUR_HGEN_TNK_NUKI, otyp.ZEIRIT, m_Toksk.KNG_HSU_FL, otyp.JurGenTnk_Standard)
                        Else
                            otyp.SurGenTnk_Standard = otyp.Hin_SUR_HGEN_TNK_NUKI
                            otyp.JurGenTnk_Standard = otyp.Hin_JUR_HGEN_TNK_NUKI
                        End If

                        '在庫金額
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            ' Stock unit prices follow the same rule as the standard cash prices
                            ' above.
                            Call AutoCalc_TankaUti(otyp.Hin_SUR_ZAI_TNK, otyp.ZEIRIT, m_Toksk.KNG_HSU_FL, otyp.SurZaikoTnk)
                            Call AutoCalc_TankaUti(otyp.Hin_JUR_ZAI_TNK, otyp.ZEIRIT, m_Toksk.KNG_HSU_FL, otyp.JurZaikoTnk)
                        Else
                            otyp.SurZaikoTnk = otyp.Hin_SUR_ZAI_TNK
                            otyp.JurZaikoTnk = otyp.Hin_JUR_ZAI_TNK
                        End If

                        'ボックス合計計算（消費税）
                        Call AddToTotalByZeirit(otyp.KAZEI_CD, otyp.KAZEI_RM, otyp.ZEIRIT, otyp.KIN, otyp.ZEIOFF, otyp.ZEI)

                    End If

                    ' Collected tax lines are also written back here; they are removed by index
                    ' only after the loop.
                    .Bd(i) = otyp

                Next i

                ' ●複写元課税処理区分=伝票計算、画面上の課税処理区分が変わった場合
                '　->中間/最終行は消費税設定自体ができないので削除する(中間行）
                '　->繰越行は全て消す
                If intDelLineNoList.Count > 0 Then
                    ' Removal runs from the highest index down so earlier indices stay valid. With
                    ' collected indices 3 and 5, removing 3 first would shift the line at 5 to 4,
                    ' and RemoveAt(5) would then take the wrong line.
                    For i As Integer = intDelLineNoList.Count - 1 To 0 Step -1
                        .Bd.RemoveAt(intDelLineNoList.Item(i))
                    Next i
                End If

            End With

            'フッター消費税計算
            Call CalcDenpyoZei(False)

            ' CalcDenpyoZei runs only after the tax lines are gone, so the footer total is based
            ' on the remaining lines alone.
            ReCalcKinFields_ForTaxProcFlChanging = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + vbCrLf + st.GetFrame(0).GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Prepares a copied order's lines for adding. It clears the link, history and shipment fields,
    ''' refreshes the standard and stock unit prices for the target flag, and recomputes each line's
    ''' tax from its existing KIN and ZEIRIT. Unlike the tax-change recalculation, it keeps the
    ''' rate, unit price and amount as copied. Tax lines are moved out of Bd into m_TaxLineOldData,
    ''' and PO_ExistTaxLine reports whether any were found.
    ''' </summary>
    Private Function PullOutTaxInfoFromBdList_ForCopyAdd(ByRef PO_ExistTaxLine As Boolean, ByRef PO_ErrMsg As String) As Integer

        Dim otyp As CLS_D06_Jyu.gtypJyuBd
        Dim intDelLineNoList As List(Of Integer)

        PullOutTaxInfoFromBdList_ForCopyAdd = -255

        otyp = New CLS_D06_Jyu.gtypJyuBd
        intDelLineNoList = New List(Of Integer)

        Try

            ' Both outputs are reset first, so a caller sees False and an empty message unless tax
            ' lines are found or an exception occurs.
            PO_ExistTaxLine = False
            PO_ErrMsg = ""

            With m_JyuNew

                For i As Integer = 0 To .Bd.Count - 1

                    otyp = .Bd(i)

                    '明細№リンク用管理項目クリア
                    otyp.JMEI_SEQ = 0
                    otyp.MDATA_NO = 0
                    otyp.MIT_NO = ""
                    otyp.MMEI_SEQ_for_JyuSumiFlUpd = 0
                    otyp.SYUKKA_FL = FKDef.genmSyukkaFl.Mi

                    otyp.HDATA_NO = 0
                    otyp.HTU_NO = ""

                    'その他管理項目クリア
                    otyp.TRK_YMD = ""
                    otyp.MNT_YMD = ""
                    otyp.CHG_YMD = ""
                    otyp.INPMAN = ""
                    otyp.CNTER = -1

                    '出荷履歴ｸﾞﾘｯﾄﾞにはない項目
                    otyp.SyukkaCnt = 0
                    otyp.SyukkaInsu = 0
                    otyp.SyukkaJur = 0
                    otyp.SyukkaNagasa = 0
                    otyp.SyukkaKin = 0

                    ' Same cut-off as in the tax-change recalculation: lines at or past the tax
                    ' line number are kept aside instead of recalculated.
                    If otyp.LINE_NO >= gunyTAX_LAST_LINE_NO Then
                        intDelLineNoList.Add(i)
                    Else
                        ' Under slip inner tax the standard cash unit prices are converted from
                        ' the tax-excluded item prices; for inner or outer line tax they are
                        ' copied unchanged.
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            '伝票計算の場合

                            '現金単価(標準)
                            Call AutoCalc_TankaUti(otyp.Hin_SUR_HGEN_TNK_NUKI, otyp.ZEIRIT, m_Toksk.KNG_HSU_FL, otyp.SurGenTnk_Standard)
                            Call AutoCalc_TankaUti(otyp.Hin_JUR_HGEN_TNK_NUKI, otyp.ZEIRIT, m_Toksk.KNG_HSU_FL, otyp.JurGenTnk_Standard)
                        Else
                            '内税/外税の場合

                            '現金単価(標準)
                            otyp.SurGenTnk_Standard = otyp.Hin_SUR_HGEN_TNK_NUKI
                            otyp.JurGenTnk_Standard = otyp.Hin_JUR_HGEN_TNK_NUKI
                        End If

                        '在庫金額
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            '伝票計算の場合

                            '在庫単価
                            Call AutoCalc_TankaUti(otyp.Hin_SUR_ZAI_TNK, otyp.ZEIRIT, m_Toksk.KNG_HSU_FL, otyp.SurZaikoTnk)
                            Call AutoCalc_TankaUti(otyp.Hin_JUR_ZAI_TNK, otyp.ZEIRIT, m_Toksk.KNG_HSU_FL, otyp.JurZaikoTnk)

                        Else
                            '内税/外税の場合

                            '在庫単価
                            otyp.SurZaikoTnk = otyp.Hin_SUR_ZAI_TNK
                            otyp.JurZaikoTnk = otyp.Hin_JUR_ZAI_TNK

                        End If

                        '税額、税抜額計算
                        Call Me.AutoCalc_LineZei(otyp.KIN,
                                                             m_Target.TAX_PROC_FL,
                                                             m_Toksk.TAX_HSU_FL,
                                                             otyp.ZEIRIT, otyp.ZEIOFF, otyp.ZEI)

                        'ボックス合計計算（消費税）
                        Call AddToTotalByZeirit(otyp.KAZEI_CD, otyp.KAZEI_RM, otyp.ZEIRIT, otyp.KIN, otyp.ZEIOFF, otyp.ZEI)

                    End If

                    ' Every line, including the ones to be moved out, is written back before any
                    ' removal.
                    .Bd(i) = otyp

                Next i

                '複写元伝票の消費税行を退避し、明細から削除
                If intDelLineNoList.Count > 0 Then
                    ' The flag is set as soon as at least one tax line exists, before the lines
                    ' are moved.
                    PO_ExistTaxLine = True

                    For i As Integer = intDelLineNoList.Count - 1 To 0 Step -1
                        Dim otypTax As CLS_D06_Jyu.gtypJyuBd
                        otypTax = New CLS_D06_Jyu.gtypJyuBd
                        otypTax = .Bd.Item(intDelLineNoList.Item(i))
                        m_TaxLineOldData.Add(otypTax)
                        .Bd.RemoveAt(intDelLineNoList.Item(i))
                    Next i
                End If

                ' The footer tax is recalculated only for slip-based tax; for line tax the
                ' per-line values computed above are kept as they are.
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    '伝票計算の場合、フッター消費税計算
                    Call CalcDenpyoZei(False)
                End If


            End With

            ' Success is reported whether or not any tax lines were moved.
            PullOutTaxInfoFromBdList_ForCopyAdd = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + vbCrLf + st.GetFrame(0).GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Fills m_SyukkaByJMeiSeq with one entry per order line, in Bd order. Each entry holds the
    ''' line's JMEI_SEQ and its shipped sales quantity and weight, totalled per sales slip date,
    ''' read from the order-shipment table joined to the sales headers.
    ''' </summary>
    Private Function CalcSyukkaSurByJMeiSeq(ByRef PO_ErrMsg As String) As Integer

        Dim intIdx As Integer
        Dim iRet As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim oUri As typSyukkaByUriYmd
        Dim oByJMeiSeq As typSyukkaByJMeiSeq

        CalcSyukkaSurByJMeiSeq = -255

        oUri = New typSyukkaByUriYmd
        oByJMeiSeq = New typSyukkaByJMeiSeq

        Try

            PO_ErrMsg = ""

            '初期化
            Call m_SyukkaByJMeiSeq.Clear()

            '受注データに明細がある場合
            If m_JyuNew.Bd.Count > 0 Then

                '■受注データから順次読み込み
                For intIdx = 0 To m_JyuNew.Bd.Count - 1

                    '対象外の伝区は除外
                    Select Case Trim(m_JyuNew.Bd(intIdx).DENKU_CD)
                        ' Lines with these slip category codes get no entry at all, so positions
                        ' in m_SyukkaByJMeiSeq need not match positions in Bd.
                        Case "412", "422", "490"
                            Continue For
                    End Select

                    '初期化
                    Call oByJMeiSeq.Initialize()

                    '明細№セット
                    oByJMeiSeq.JMEI_SEQ = m_JyuNew.Bd(intIdx).JMEI_SEQ

                    '出荷月毎の売上データから数量等を読み込み
                    strSQL = ""
                    ' Rows are grouped by sales slip date and sorted ascending, so each date
                    ' appears once. Example: two shipments dated the same day with quantities 3
                    ' and 2 give one entry with URI_SUR 5.
                    strSQL += "SELECT "
                    strSQL += " UH.DEN_YMD, "
                    strSQL += " SUM(JSR.URI_INSU) AS URI_SUR, "
                    strSQL += " SUM(JSR.URI_JUR) AS URI_JUR "
                    strSQL += "FROM "
                    strSQL += " D08_JYU_SYUKKA AS JSR "
                    strSQL += " INNER JOIN D11_URI_HD AS UH ON "
                    strSQL += "  (JSR.KAISYA_CD = UH.KAISYA_CD AND "
                    strSQL += "   JSR.URI_DATA_NO = UH.DATA_NO) "
                    strSQL += "WHERE "
                    ' Each line's query is limited by the order's JDATA_NO, the line's JMEI_SEQ
                    ' and the company code, with single quotes in the company code doubled inside
                    ' the SQL literal.
                    strSQL += " JSR.JDATA_NO = " & CStr(m_JyuNew.JDATA_NO) & " AND "
                    strSQL += " JSR.JMEI_SEQ = " & CStr(m_JyuNew.Bd(intIdx).JMEI_SEQ) & " AND "
                    strSQL += " JSR.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
                    strSQL += "GROUP BY "
                    strSQL += " UH.DEN_YMD "
                    strSQL += "ORDER BY "
                    strSQL += " UH.DEN_YMD "

                    ds = New DataSet

                    '売上データの読み込み
                    iRet = gcnnMain.ExecuteAdapter(strSQL, ds, "")

                    ' Inv is accepted like Ok, and any other result stops the method at -255 with
                    ' a read-failure message.
                    Select Case iRet
                        Case Com01Def.Com01Err.Inv
                        Case Com01Def.Com01Err.Ok
                        Case Else
                            PO_ErrMsg = "受注出荷履歴、売上データヘッダの読み込みに失敗しました。"
                            Exit Function
                    End Select

                    ' A line with no matching rows still gets an entry, with an empty Syukka list.
                    If ds.Tables.Item(0).Rows.Count > 0 Then

                        For i As Integer = 0 To ds.Tables.Item(0).Rows.Count - 1

                            Call oUri.Initialize()

                            oUri.URI_YMD = CStr(ds.Tables.Item(0).Rows(i).Item("DEN_YMD")).Trim
                            oUri.URI_SUR = CDec(ds.Tables.Item(0).Rows(i).Item("URI_SUR"))
                            oUri.URI_JUR = CDec(ds.Tables.Item(0).Rows(i).Item("URI_JUR"))

                            Call oByJMeiSeq.Syukka.Add(oUri)

                        Next i

                    End If

                    ' The entry is added after all its date rows are filled.
                    Call m_SyukkaByJMeiSeq.Add(oByJMeiSeq)

                    ' Disposing and clearing ds here means the Finally block only has to dispose
                    ' it when a pass was cut short.
                    ds.Dispose()
                    ds = Nothing

                Next intIdx

            End If

            CalcSyukkaSurByJMeiSeq = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + vbCrLf + st.GetFrame(0).GetMethod().Name

        Finally

            ' Errors raised while disposing are swallowed, so they cannot replace the message
            ' already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

    End Function

    ''' <summary>
    ''' Reads the most frequently used active delivery destination of the given customer for the
    ''' current company from the delivery-destination master into PO_Nounyu. It returns 0 when a row
    ''' is found, 15 when the query reports Inv, and -255 on failure.
    ''' </summary>
    Private Function GetNounyusaki_HindoMax(ByVal PI_TokskCd As String,
                                            ByRef PO_Nounyu As FK02.gtypNounyu_Rec, ByRef PO_ErrMsg As String) As Integer

        'PO_ErrMsgがセットされているときエラー

        Dim iRet As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing

        ' The -255 set here is what leaves through the error label, because that path never sets
        ' the result.
        GetNounyusaki_HindoMax = -255

        Try
            PO_ErrMsg = ""

            '得意先の納入先マスタより納入先コードを取得
            PO_Nounyu.TOKSK_CD = ""
            ' The output record is blanked before the query, so a 15 result or any failure leaves
            ' every field empty rather than holding earlier values.
            PO_Nounyu.NOUNYU_CD = ""
            PO_Nounyu.NOUNYU_NM1 = ""
            PO_Nounyu.NOUNYU_NM2 = ""
            PO_Nounyu.NOUNYU_RM = ""
            PO_Nounyu.POST_NO = ""
            PO_Nounyu.ADR1 = ""
            PO_Nounyu.ADR2 = ""
            PO_Nounyu.TELNO = ""
            PO_Nounyu.FAXNO = ""
            PO_Nounyu.JIGYOU_CD = ""

            '納入先発生頻度数の大きい納入先抽出
            strSQL = ""
            ' TOP 1 with HINDO descending and then NOUNYU_CD ascending picks a single row.
            ' Example: two destinations with HINDO 7, coded "002" and "005", give "002".
            strSQL += "SELECT TOP 1"
            strSQL += " NN.TOKSK_CD, NN.NOUNYU_CD,"
            strSQL += " NN.NOUNYU_KM, NN.NOUNYU_NM1, NN.NOUNYU_NM2, NN.NOUNYU_RM,"
            strSQL += " NN.POST_NO, NN.ADR1, NN.ADR2, NN.TELNO, NN.FAXNO,"
            strSQL += " NN.JIGYOU_CD "
            strSQL += "FROM"
            strSQL += " M33_NOUNYUSAKI AS NN "
            strSQL += "WHERE"
            strSQL += " NN.TOKSK_CD = '" & Replace(Trim$(PI_TokskCd), "'", "''") & "' AND"
            ' Only destinations with SIYO_KBN 1 are considered.
            strSQL += " NN.SIYO_KBN = " & 1 & " AND"
            strSQL += " NN.KAISYA_CD = '" + Replace(gstrKaiCd, "'", "''") + "' "
            strSQL += "ORDER BY"
            strSQL += " NN.HINDO DESC, NN.NOUNYU_CD ASC "


            ds = New DataSet
            iRet = gcnnMain.ExecuteAdapter(strSQL, ds, "")

            Select Case iRet

                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.Inv
                    ' Inv returns 15, a non-negative value, with PO_ErrMsg empty and the record
                    ' still blank.
                    Return 15

                Case Else
                    PO_ErrMsg = "納入先マスタの読み込みに失敗しました。"
                    ' Other results set the message and jump past the success assignment, so the
                    ' function returns -255; the Finally block still disposes ds.
                    GoTo GetNounyusaki_HindoMax_Err
            End Select

            ' Only the Ok path reaches these reads, and each value is trimmed before it is stored.
            PO_Nounyu.TOKSK_CD = Trim$(ds.Tables.Item(0).Rows(0).Item("TOKSK_CD"))
            PO_Nounyu.NOUNYU_CD = Trim$(ds.Tables.Item(0).Rows(0).Item("NOUNYU_CD"))
            PO_Nounyu.NOUNYU_NM1 = Trim$(ds.Tables.Item(0).Rows(0).Item("NOUNYU_NM1"))
            PO_Nounyu.NOUNYU_NM2 = Trim$(ds.Tables.Item(0).Rows(0).Item("NOUNYU_NM2"))
            PO_Nounyu.NOUNYU_RM = Trim$(ds.Tables.Item(0).Rows(0).Item("NOUNYU_RM"))
            PO_Nounyu.POST_NO = Trim$(ds.Tables.Item(0).Rows(0).Item("POST_NO"))
            PO_Nounyu.ADR1 = Trim$(ds.Tables.Item(0).Rows(0).Item("ADR1"))
            PO_Nounyu.ADR2 = Trim$(ds.Tables.Item(0).Rows(0).Item("ADR2"))
            PO_Nounyu.TELNO = Trim$(ds.Tables.Item(0).Rows(0).Item("TELNO"))
            PO_Nounyu.FAXNO = Trim$(ds.Tables.Item(0).Rows(0).Item("FAXNO"))
            PO_Nounyu.JIGYOU_CD = Trim$(ds.Tables.Item(0).Rows(0).Item("JIGYOU_CD"))

            GetNounyusaki_HindoMax = 0

            ' Jumping to the end label runs the Finally block first and skips the error label,
            ' leaving the result at 0.
            GoTo GetNounyusaki_HindoMax_End

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + vbCrLf + st.GetFrame(0).GetMethod().Name

        Finally
            ' Disposal errors are swallowed so they cannot change the result or message already
            ' set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception
            End Try
        End Try

GetNounyusaki_HindoMax_Err:

GetNounyusaki_HindoMax_End:

    End Function

End Class
