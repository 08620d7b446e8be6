' Rebuilds the sales slip held in m_UriNew when the billing customer changes or a slip is copied.
' The methods rewrite header fields from the customer record m_Toksk and a staff lookup, and
' convert each row's slip-type code between its cash and credit forms. They also reset
' copy-specific row fields, recompute prices and row tax under m_Target.TAX_PROC_FL, and feed each
' row's amounts into AddToTotalByZeirit. Rows whose LINE_NO is at or above
' FK01.gunyTAX_LAST_LINE_NO are treated as tax lines: they are removed from m_UriNew.Bd after the
' loop, and in two methods they are kept in m_TaxLineOldData. Slip-level tax from CalcDenpyoZei
' runs only after the row loop has built the totals. The methods return 0 on success and -255 on
' failure, or 15 from GetNounyusaki_HindoMax, with the text in PO_ErrMsg, and their exception
' handlers report the message plus the method's type and name.
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "請求得意先変更処理関係"
    ''' <summary>
    '''  請求得意先コード変更時に、売上明細リスト内の得意先自動判断の税項目データを取り出し
    '''  税計算方式に応じて必要な計算を行います。
    ''' </summary>
    ''' <returns>終了ステータス．0   ：正常
    '''                          0以外：summary参照</returns>
    ''' <remarks></remarks>
    Private Function PullOutTaxInfoFromBdList(ByRef PO_ErrMsg As String) As Integer
        ' RtnCd becomes 0 only after every step has finished, so an exception leaves the failure
        ' value -255 to be returned.
        Dim RtnCd As Integer = -255
        ' Each row is copied into w_Bd, edited there, and assigned back with m_UriNew.Bd(idx) =
        ' w_Bd at the end of the iteration.
        Dim w_Bd As New CLS_D11_Uri.gtypUriBd

        ' In this method delIdxList holds MEI_SEQ values, not list positions, and the rows are
        ' found again by MEI_SEQ before removal.
        Dim delIdxList As New List(Of Integer)

        Try
            PO_ErrMsg = ""

            For idx As Integer = 0 To m_UriNew.Bd.Count - 1
                w_Bd = m_UriNew.Bd(idx)

                ' Tax rows are not recalculated here. Only their MEI_SEQ is recorded, because
                ' removing rows inside this forward loop would shift the later indices and break
                ' the fixed upper bound of the For.
                If w_Bd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    delIdxList.Add(w_Bd.MEI_SEQ)

                Else
                    ' Under DenUti the standard cost prices are derived from the tax-exclusive
                    ' item prices by AutoCalc_TankaUti, using the row's rate and the customer's
                    ' amount rounding flag. Under any other method the exclusive values are copied
                    ' unchanged.
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        AutoCalc_TankaUti(w_Bd.Hin_SUR_HGEN_TNK_NUKI, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.SurGenTnk_Standard)
                        AutoCalc_TankaUti(w_Bd.Hin_JUR_HGEN_TNK_NUKI, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.JurGenTnk_Standard)
                    Else
                        w_Bd.SurGenTnk_Standard = w_Bd.Hin_SUR_HGEN_TNK_NUKI
                        w_Bd.JurGenTnk_Standard = w_Bd.Hin_JUR_HGEN_TNK_NUKI
                    End If

                    ' The inventory unit prices follow the same rule as the standard cost prices
                    ' above: they are converted under DenUti and copied otherwise.
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        AutoCalc_TankaUti(w_Bd.Hin_SUR_ZAI_TNK, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.SurZaikoTnk)
                        AutoCalc_TankaUti(w_Bd.Hin_JUR_ZAI_TNK, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.JurZaikoTnk)
                    Else
                        w_Bd.SurZaikoTnk = w_Bd.Hin_SUR_ZAI_TNK
                        w_Bd.JurZaikoTnk = w_Bd.Hin_JUR_ZAI_TNK
                    End If

                    ' Row tax is computed from KIN under the target method and the customer's tax
                    ' rounding flag into ZEIOFF and ZEI. The row is then added to the per-rate
                    ' totals, so the totals contain only non-tax rows.
                    AutoCalc_LineZei(w_Bd.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, w_Bd.ZEIRIT, w_Bd.ZEIOFF, w_Bd.ZEI)
                    AddToTotalByZeirit(w_Bd.KAZEI_CD, w_Bd.KAZEI_RM, w_Bd.ZEIRIT, w_Bd.KIN, w_Bd.ZEIOFF, w_Bd.ZEI)
                End If

                ' Tax rows are also written back here, unchanged, so they are still in the list
                ' when the removal pass looks for them.
                m_UriNew.Bd(idx) = w_Bd
            Next

            '税計算方式に応じて削除
            If delIdxList.Count > 0 Then
                ' For each recorded MEI_SEQ the list is scanned from the end, and the first match
                ' is saved and removed; Exit For limits each entry to one row. When several rows
                ' share a MEI_SEQ, the one nearest the end goes first. If 7 was recorded twice,
                ' two rows with MEI_SEQ 7 are removed.
                For listIdx As Integer = 0 To delIdxList.Count - 1
                    For MeiIdx As Integer = m_UriNew.Bd.Count - 1 To 0 Step -1
                        Dim w_BdTax As New CLS_D11_Uri.gtypUriBd
                        w_BdTax = m_UriNew.Bd(MeiIdx)

                        If w_BdTax.MEI_SEQ = delIdxList(listIdx) Then
                            '明細に戻すために要保管
                            m_TaxLineOldData.Add(w_BdTax)
                            '請求の明細から消す
                            m_UriNew.Bd.RemoveAt(MeiIdx)
                            Exit For
                        End If
                    Next
                Next
            End If

            ' Only DenUti recomputes the slip-level tax here. Under the other methods the
            ' row-level ZEI values from the loop stand.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                '伝票計税額
                CalcDenpyoZei(False)
            End If

            RtnCd = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message ends with this
            ' method's declaring type and name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
        End Try

        Return RtnCd
    End Function

    ''' <summary>
    '''  請求得意先コード変更時に、ヘッダーの得意先コード、得意先マスタから連動項目を更新します。
    ''' </summary>
    ''' <returns>終了ステータス．0   ：正常
    '''                          0以外：summary参照</returns>
    ''' <remarks></remarks>
    Private Function ReplaceHdFields_ForTokskChanging(ByRef PO_ErrMsg As String) As Integer
        Dim blnCanRegistered As Boolean = False

        ' Every early Return below passes -255, and the customer fields assigned before that point
        ' remain changed in m_UriNew.
        Dim RtnCd As Integer = -255
        Dim w_Nounyusaki_HindoMax As New FK02.gtypNounyu_Rec
        Dim w_KaDate As String = ""

        Try
            With m_UriNew
                ' The customer code and names are trimmed when copied. The rounding flags and
                ' CNTER_Tok are copied as they are, so the later amount and tax calculations use
                ' the new customer's rounding.
                .TOKSK_CD = m_Toksk.CD.Trim
                .TOKSK_NM1 = m_Toksk.NM1.Trim
                .TOKSK_NM2 = m_Toksk.NM2.Trim
                .TOKSK_RM = m_Toksk.RM.Trim
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .CNTER_Tok = m_Toksk.CNTER

                '得意先マスタ得意先伝票締日から締日を再計算し設定
                If FK01.FK01_CalcSimeYmd(.DEN_YMD, m_Toksk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, w_KaDate) = 0 Then
                    ' The closing date is replaced only when FK01_CalcSimeYmd returns 0. On any
                    ' other result SIME_YMD keeps its previous value and the method continues.
                    .SIME_YMD = w_KaDate
                End If

                '担当者コード設定・担当者マスタ読込
                If FK01.gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Login Then
                    ' In Login input mode the logged-in user becomes the staff code. Otherwise the
                    ' customer's sales staff code from m_Toksk is used.
                    .TAN_CD = FK01.gstrInpMan
                Else
                    .TAN_CD = Trim(m_Toksk.EIG_TNT_CD)
                End If

                ' A negative result means the staff lookup failed. The method then returns -255
                ' without assigning PO_ErrMsg, and the header fields after this point keep their
                ' old values.
                If FK02.FK02_Search_Tanto(.TAN_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "") >= 0 Then
                    ' m_Tanto is shared state, so later code that reads it sees the new staff
                    ' record. The department and business unit fields are taken from that record.
                    m_Tanto = FK02.gusrFK02_Tanto
                    .TAN_RM = m_Tanto.TAN_RM

                    .BUKA_CD = m_Tanto.BUKA_CD

                    .JIGYOU_CD = m_Tanto.JIGYOU_CD
                    .JIGYOU_RM = m_Tanto.JIGYOU_RM

                    .GOTANTOU = ""

                    '納入先項目初期化
                    .NOUNYU_CD = ""
                    ' The delivery fields are cleared before the optional fill below, so nothing
                    ' from the previous customer can remain when no delivery record is found.
                    .NOUNYU_NM1 = ""
                    .NOUNYU_NM2 = ""
                    .POST_NO = ""
                    .ADR1 = ""
                    .ADR2 = ""
                    .TELNO = ""

                    If FK01.gkinoURI_USE_NOUNYUSAKI And blnCanRegistered = True Then
                        '納入先コード連動
                        If GetNounyusaki_HindoMax(m_Toksk.CD, w_Nounyusaki_HindoMax, PO_ErrMsg) < 0 Then
                            ' Only a negative result aborts. GetNounyusaki_HindoMax returns 15
                            ' when ExecuteAdapter reports Inv, which is not negative, so the
                            ' header then keeps the cleared delivery fields.
                            Return RtnCd
                        End If
                        '設定があれば返ってくる
                        If w_Nounyusaki_HindoMax.NOUNYU_CD <> "" Then
                            .NOUNYU_CD = w_Nounyusaki_HindoMax.NOUNYU_CD
                            .NOUNYU_NM1 = w_Nounyusaki_HindoMax.NOUNYU_NM1
                            .NOUNYU_NM2 = w_Nounyusaki_HindoMax.NOUNYU_NM2
                            ' The postal code, addresses and phone number are copied only when the
                            ' delivery-address option is on. Otherwise they stay blank.
                            If FK01.gkinoURI_USE_NOUNYUSAKIADR = True Then
                                .POST_NO = w_Nounyusaki_HindoMax.POST_NO
                                .ADR1 = w_Nounyusaki_HindoMax.ADR1
                                .ADR2 = w_Nounyusaki_HindoMax.ADR2
                                .TELNO = w_Nounyusaki_HindoMax.TELNO
                            End If
                        End If
                    End If

                    ' The area code and name come from the customer only when the area option is
                    ' on. Otherwise they are blanked, so a previous customer's area never remains.
                    If FK01.gkinoURI_USE_TIKU = True Then
                        .TIKU_CD = Trim(m_Toksk.TIKU_CD)
                        .TIKU_NM = Trim(m_Toksk.TIKU_NM)
                    Else
                        .TIKU_CD = ""
                        .TIKU_NM = ""
                    End If

                    ' The customer slip number, subject, summary, memo and project code belong to
                    ' the old customer's slip, so all of them are cleared.
                    .TOKSK_TNO = ""

                    .KENMEI = ""
                    .TEKI_CD = ""
                    .TEKI_NM1 = ""
                    .TEKI_NM2 = ""
                    .MEMO = ""

                    .PROJ_CD = ""
                Else
                    Return RtnCd
                End If
            End With

            RtnCd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
        End Try

        Return RtnCd
    End Function

    ''' <summary>
    '''  請求得意先コード変更時に、現掛区分に応じて伝票区分の変換を行います。
    ''' </summary>
    ''' <returns>終了ステータス．0   ：正常
    '''                          0以外：summary参照</returns>
    ''' <remarks></remarks>
    Private Function ReplaceDenku_ForGenkakeFlChanging(ByRef PO_ErrMsg As String) As Integer
        ' As in the other methods, RtnCd stays -255 unless the whole loop completes.
        Dim RtnCd As Integer = -255
        Dim w_Bd As New CLS_D11_Uri.gtypUriBd

        Try
            ' The flag marks 961/971 rows, which skip the master lookup and get a blank remark and
            ' no unit-price update.
            Dim dpy_cash_kake_denku_change_flg As Boolean   '現掛区分で伝区変換が発生した場合：True

            For idx As Integer = 0 To m_UriNew.Bd.Count - 1
                w_Bd = m_UriNew.Bd(idx)
                dpy_cash_kake_denku_change_flg = False

                ' Each paired code is mapped by m_Target.GENKAKE_FL alone, whatever its current
                ' side. With Cash, "511" becomes "521"; with any other value, "521" becomes "511".
                Select Case w_Bd.DENKU_CD
                    Case "510", "520"
                        '現掛でDENKU_CD区分が510なら520
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                w_Bd.DENKU_CD = "520"
                            Case Else
                                w_Bd.DENKU_CD = "510"
                        End Select

                    Case "511", "521"
                        '現掛でDENKU_CD区分が511なら521
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                w_Bd.DENKU_CD = "521"
                            Case Else
                                w_Bd.DENKU_CD = "511"
                        End Select

                    Case "512", "522"
                        '現掛でDENKU_CD区分が512なら522
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                w_Bd.DENKU_CD = "522"
                            Case Else
                                w_Bd.DENKU_CD = "512"
                        End Select

                    Case "513", "523"
                        '現掛でDENKU_CD区分が513なら523
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                w_Bd.DENKU_CD = "523"
                            Case Else
                                w_Bd.DENKU_CD = "513"
                        End Select

                    ' 961 and 971 swap on the same cash rule, but they are not looked up in
                    ' m_DenkuUri; their remark and update flag are set below.
                    Case "961", "971"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                w_Bd.DENKU_CD = "971"
                            Case Else
                                w_Bd.DENKU_CD = "961"
                        End Select
                        dpy_cash_kake_denku_change_flg = True

                    ' 590 is left unchanged, but it still goes through the master lookup below for
                    ' its remark and unit-price flag.
                    Case "590"
                        '現掛区分に紐付けはしない

                    Case Else

                        ' Any other code aborts at this row. Earlier rows have already been
                        ' written back, so m_UriNew is left partly converted.
                        PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                    "複写元の伝票の明細に予期しない伝区「" & w_Bd.DENKU_CD & "」が設定されています。"
                        Return RtnCd
                End Select

                If dpy_cash_kake_denku_change_flg = False Then
                    ' Any code other than 961/971 must exist in m_DenkuUri, and an index of -1
                    ' aborts the method. The remark and unit-price update flag are copied from the
                    ' matching master record.
                    Dim w_DenkuIdx As Integer = FK07.FK07_GetDenkuIdx(m_DenkuUri, w_Bd.DENKU_CD)
                    If w_DenkuIdx = -1 Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                    "伝区マスタに伝区コード＝" & w_Bd.DENKU_CD & "のレコードがありません。"
                        Return RtnCd
                    End If
                    w_Bd.DENKU_RM = m_DenkuUri(w_DenkuIdx).DENKU_RM
                    w_Bd.TANKA_UPD_FL = m_DenkuUri(w_DenkuIdx).TANKA_UPD_FL

                Else
                    w_Bd.DENKU_RM = ""
                    w_Bd.TANKA_UPD_FL = FKDef.genmTankaUpdFl.Nasi
                End If

                m_UriNew.Bd(idx) = w_Bd
            Next

            RtnCd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
        End Try

        Return RtnCd
    End Function

    ''' <summary>
    '''  請求税処理方式が変更されている場合に、明細の金額（前回保持された）から税方式に対応した金額を再計算します。
    ''' </summary>
    ''' <returns>終了ステータス．0   ：正常
    '''                          0以外：summary参照</returns>
    ''' <remarks></remarks>
    Private Function ReCalcKinFields_ForTaxProcFlChanging(ByRef PO_ErrMsg As String) As Integer
        ' This method re-prices every non-tax row when the tax method differs from the one stored
        ' in g_CopySetting.Old_TAX_PROC_FL.
        Dim RtnCd As Integer = -255
        Dim w_Bd As New CLS_D11_Uri.gtypUriBd

        Dim delIdxList As New List(Of Integer)
        Try
            ' w_TAX_EBD and w_TAX_RE receive the outputs of COM07_CalcZeiOff, and each is read
            ' right after the call that fills it.
            Dim w_TAX_EBD As Decimal = 0.0
            Dim w_TAX_RE As Decimal = 0.0
            PO_ErrMsg = ""

            For idx As Integer = 0 To m_UriNew.Bd.Count - 1
                w_Bd = m_UriNew.Bd(idx)

                'MEI_SEQ重要：税計算方式が変更されている場合、このMEI_SEQをKeyに税情報の挿入場所を特定します。
                '「消費税計算」関数は複写元からコピーされたMEI_SEQを使っています。
                '複写の場合、元の伝票のMEI_SEQはコピーされないため､0にする必要があります。
                w_Bd.MEI_SEQ = 0

                ' The order-link keys are reset, with CNTER_Jyu set to -1, so the copied row no
                ' longer points at the source slip's order data.
                w_Bd.JDATA_NO = 0
                w_Bd.JYU_NO = ""
                w_Bd.CNTER_Jyu = -1
                w_Bd.JMEI_SEQ = 0
                w_Bd.JLINE_NO = 0

                'Lot連動項目は初期化
                w_Bd.LOT_RENBAN = 0
                w_Bd.LOT_NO = ""

                '仕入伝票が作成されても、売上伝票扱いのデータ・編集状態にする｡
                w_Bd.SIR_DATA_NO = 0

                '請求伝票で入力された明細行は０をセット
                w_Bd.SEI_DATA_NO = 0

                ' The registration, maintenance and change dates, the input user and CNTER are
                ' reset, so each row is handled as newly created.
                w_Bd.TRK_YMD = ""
                w_Bd.MNT_YMD = ""
                w_Bd.CHG_YMD = ""

                w_Bd.INPMAN = ""

                w_Bd.CNTER = -1

                '請求伝票入力なので０固定
                w_Bd.JyuInsu = 0
                w_Bd.JyuJur = 0
                w_Bd.JyuNagasa = 0
                w_Bd.JyuKin = 0

                '請求伝票入力では仮で出荷済みで作成
                w_Bd.SYUKKA_FL = FKDef.genmSyukkaFl.Mi

                ' The counts and amounts already shipped by other slips are zeroed, along with the
                ' order quantities above.
                w_Bd.SyukkaCnt_Other = 0
                w_Bd.SyukkaInsu_Other = 0
                w_Bd.SyukkaJur_Other = 0
                w_Bd.SyukkaNagasa_Other = 0
                w_Bd.SyukkaKin_Other = 0

                '税計算方式に応じて削除
                If w_Bd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    ' Here delIdxList holds list positions. They are removed from the highest down
                    ' after the loop, so one removal does not shift the positions still waiting.
                    delIdxList.Add(idx)
                Else

                    '税率取得・設定
                    w_Bd.ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, w_Bd.KAZEI_CD, m_KjnDate.TaxKjnYmd)

                    '「消費税計算」関数仕様変更関連修正

                    If g_CopySetting.Old_TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti AndAlso
                                                m_Target.TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti Then
                        '請求書－＞請求書
                        '削除された消費税の戻し処理
                        Com07.COM07_CalcZeiOff(w_Bd.TANKA, w_Bd.ZEIRIT, Com07.Com07_Zeikbn.Uti, m_Toksk.TAX_HSU_FL, w_TAX_EBD, w_TAX_RE)
                        ' When the method changes from DenUti to another method, COM07_CalcZeiOff
                        ' is run with the Uti option on TANKA, and its w_TAX_EBD output becomes
                        ' the new unit price.
                        w_Bd.TANKA = w_TAX_EBD
                    ElseIf g_CopySetting.Old_TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti AndAlso
                                                m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        '請求明細－＞請求書
                        '消費税加算
                        Com07.COM07_CalcZeiOff(w_Bd.TANKA, w_Bd.ZEIRIT, Com07.Com07_Zeikbn.Soto, m_Toksk.TAX_HSU_FL, w_TAX_EBD, w_TAX_RE)
                        ' When the method changes to DenUti, the Soto option is used and TANKA
                        ' becomes w_TAX_EBD + w_TAX_RE. If both methods are DenUti, or neither is,
                        ' TANKA is left unchanged.
                        w_Bd.TANKA = w_TAX_EBD + w_TAX_RE
                    End If

                    ' With TANKA_KBN "K" the amount is JUR × TANKA, and otherwise INSU × TANKA,
                    ' rounded to 0 decimals by KNG_HSU_FL. For JUR 2.5 and TANKA 101 the raw 252.5
                    ' is resolved by that flag.
                    If w_Bd.TANKA_KBN = "K" Then
                        '金額計算（重量ベース）
                        w_Bd.KIN = Com07.COM07_RoundDecimal(w_Bd.JUR * w_Bd.TANKA, 0, m_Toksk.KNG_HSU_FL, True)
                    Else
                        '金額計算（入数ベース）
                        w_Bd.KIN = Com07.COM07_RoundDecimal(w_Bd.INSU * w_Bd.TANKA, 0, m_Toksk.KNG_HSU_FL, True)
                    End If

                    '消費税計算
                    AutoCalc_LineZei(w_Bd.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, w_Bd.ZEIRIT, w_Bd.ZEIOFF, w_Bd.ZEI)

                    '一括消費税をクリアー
                    w_Bd.IKKATUZEI = 0

                    '高額消費税・軽減消費税合計計算
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        ' Because TANKA and KIN were just recomputed, the cost and inventory
                        ' prices are rebuilt the same way as in PullOutTaxInfoFromBdList.
                        ' IKKATUZEI was cleared just above.
                        AutoCalc_TankaUti(w_Bd.Hin_SUR_HGEN_TNK_NUKI, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.SurGenTnk_Standard)
                        AutoCalc_TankaUti(w_Bd.Hin_JUR_HGEN_TNK_NUKI, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.JurGenTnk_Standard)
                    Else
                        w_Bd.SurGenTnk_Standard = w_Bd.Hin_SUR_HGEN_TNK_NUKI
                        w_Bd.JurGenTnk_Standard = w_Bd.Hin_JUR_HGEN_TNK_NUKI
                    End If

                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        AutoCalc_TankaUti(w_Bd.Hin_SUR_ZAI_TNK, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.SurZaikoTnk)
                        AutoCalc_TankaUti(w_Bd.Hin_JUR_ZAI_TNK, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.JurZaikoTnk)
                    Else
                        w_Bd.SurZaikoTnk = w_Bd.Hin_SUR_ZAI_TNK
                        w_Bd.JurZaikoTnk = w_Bd.Hin_JUR_ZAI_TNK
                    End If

                    '明細行ごとの税科目別集計テーブル作成
                    AddToTotalByZeirit(w_Bd.KAZEI_CD, w_Bd.KAZEI_RM, w_Bd.ZEIRIT, w_Bd.KIN, w_Bd.ZEIOFF, w_Bd.ZEI)
                End If

                ' The reset row is written back before removal. Tax rows have their resets applied
                ' too, but they are removed afterwards.
                m_UriNew.Bd(idx) = w_Bd
            Next

            ' In contrast to the other two recalculation methods, this one keeps none of the
            ' removed rows in m_TaxLineOldData and calls CalcDenpyoZei under every tax method.
            If delIdxList.Count > 0 Then
                '税計算方式に応じて削除
                For listIdx As Integer = delIdxList.Count - 1 To 0 Step -1
                    m_UriNew.Bd.RemoveAt(delIdxList(listIdx))
                Next
            End If

            '伝票計税額
            CalcDenpyoZei(False)

            RtnCd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
        End Try

        Return RtnCd
    End Function

    ''' <summary>
    '''  複写追加時に、売上明細リスト内の得意先自動判断の税項目データを取り出し
    '''  税計算方式に応じて必要な計算を行います。
    ''' </summary>
    ''' <returns>終了ステータス．0   ：正常
    '''                          0以外：summary参照</returns>
    ''' <remarks></remarks>
    Private Function PullOutTaxInfoFromBdList_ForCopyAdd(ByRef PO_ExistTaxLine As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' This is the copy-add counterpart. It applies the same field resets as
        ' ReCalcKinFields_ForTaxProcFlChanging but keeps each row's existing TANKA, KIN and
        ' ZEIRIT.
        Dim RtnCd As Integer = -255
        Dim w_Bd As New CLS_D11_Uri.gtypUriBd

        Dim delIdxList As New List(Of Integer)

        Try
            ' PO_ExistTaxLine is cleared first, so it reads True only when at least one tax row
            ' was removed by this call.
            PO_ExistTaxLine = False
            PO_ErrMsg = ""

            For idx As Integer = 0 To m_UriNew.Bd.Count - 1
                w_Bd = m_UriNew.Bd(idx)

                ' MEI_SEQ is reset to 0 along with the order and lot links, because the copy gets
                ' its own row sequence.
                w_Bd.MEI_SEQ = 0
                w_Bd.JDATA_NO = 0
                w_Bd.JYU_NO = ""
                w_Bd.CNTER_Jyu = -1
                w_Bd.JMEI_SEQ = 0
                w_Bd.JLINE_NO = 0
                'Lot連動項目は初期化
                w_Bd.LOT_RENBAN = 0
                w_Bd.LOT_NO = ""

                '仕入伝票が作成されても、売上伝票扱いのデータ・編集状態にする｡
                w_Bd.SIR_DATA_NO = 0

                '請求伝票で入力された明細行は０をセット
                w_Bd.SEI_DATA_NO = 0

                w_Bd.TRK_YMD = ""
                w_Bd.MNT_YMD = ""
                w_Bd.CHG_YMD = ""

                w_Bd.INPMAN = ""

                w_Bd.CNTER = -1

                '請求伝票入力なので０固定
                w_Bd.JyuInsu = 0
                w_Bd.JyuJur = 0
                w_Bd.JyuNagasa = 0
                w_Bd.JyuKin = 0

                '請求伝票入力では仮で出荷済みで作成
                w_Bd.SYUKKA_FL = FKDef.genmSyukkaFl.Mi

                w_Bd.SyukkaCnt_Other = 0
                w_Bd.SyukkaInsu_Other = 0
                w_Bd.SyukkaJur_Other = 0
                w_Bd.SyukkaNagasa_Other = 0
                w_Bd.SyukkaKin_Other = 0

                '税計算方式に応じて削除
                If w_Bd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    ' Positions are collected here, as in the re-pricing method, and removed in
                    ' reverse order after the loop.
                    delIdxList.Add(idx)
                Else

                    '高額消費税・軽減消費税合計計算
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        AutoCalc_TankaUti(w_Bd.Hin_SUR_HGEN_TNK_NUKI, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.SurGenTnk_Standard)
                        AutoCalc_TankaUti(w_Bd.Hin_JUR_HGEN_TNK_NUKI, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.JurGenTnk_Standard)
                    Else
                        w_Bd.SurGenTnk_Standard = w_Bd.Hin_SUR_HGEN_TNK_NUKI
                        w_Bd.JurGenTnk_Standard = w_Bd.Hin_JUR_HGEN_TNK_NUKI
                    End If

                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        AutoCalc_TankaUti(w_Bd.Hin_SUR_ZAI_TNK, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.SurZaikoTnk)
                        AutoCalc_TankaUti(w_Bd.Hin_JUR_ZAI_TNK, w_Bd.ZEIRIT, m_Toksk.KNG_HSU_FL, w_Bd.JurZaikoTnk)
                    Else
                        w_Bd.SurZaikoTnk = w_Bd.Hin_SUR_ZAI_TNK
                        w_Bd.JurZaikoTnk = w_Bd.Hin_JUR_ZAI_TNK
                    End If

                    ' Row tax is recomputed from the unchanged KIN under the target method and
                    ' rounding, then added to the per-rate totals.
                    AutoCalc_LineZei(w_Bd.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, w_Bd.ZEIRIT, w_Bd.ZEIOFF, w_Bd.ZEI)
                    AddToTotalByZeirit(w_Bd.KAZEI_CD, w_Bd.KAZEI_RM, w_Bd.ZEIRIT, w_Bd.KIN, w_Bd.ZEIOFF, w_Bd.ZEI)
                End If

                m_UriNew.Bd(idx) = w_Bd
            Next

            '税計算方式に応じて削除
            If delIdxList.Count > 0 Then
                ' Removal goes from the highest position down, so m_TaxLineOldData receives the
                ' tax rows in reverse order. For positions 3 and 5, row 5 is saved before row 3.
                PO_ExistTaxLine = True
                For listIdx As Integer = delIdxList.Count - 1 To 0 Step -1
                    Dim w_BdTax As New CLS_D11_Uri.gtypUriBd
                    w_BdTax = m_UriNew.Bd(delIdxList(listIdx))
                    '明細に戻すために要保管
                    m_TaxLineOldData.Add(w_BdTax)
                    '請求の明細から消す
                    m_UriNew.Bd.RemoveAt(delIdxList(listIdx))
                Next
            End If

            ' As in PullOutTaxInfoFromBdList, the slip-level tax is recomputed only under DenUti.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                '伝票計税額
                CalcDenpyoZei(False)
            End If

            RtnCd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
        End Try

        Return RtnCd
    End Function
#End Region

    ''' <summary>
    '''  得意先コードの納入先マスタを頻度最大から読み込む処理。
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード(前０無し)</param>
    ''' <param name="PO_Nounyu">納入先マスタ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ出力</param>
    ''' <returns>終了ステータス．0   ：正常
    '''                         15   ：該当レコードなし
    '''                          0以外：summary参照</returns>
    ''' <remarks></remarks>
    Private Function GetNounyusaki_HindoMax(ByVal PI_TokskCd As String,
                                            ByRef PO_Nounyu As FK02.gtypNounyu_Rec,
                                            ByRef PO_ErrMsg As String) As Integer
        ' This returns 0 with PO_Nounyu filled, 15 when ExecuteAdapter reports Inv, and -255 on
        ' any other failure.
        Dim RtnCd As Integer = -255

        Dim w_ErrCd As Com01Def.Com01Err

        Dim w_SQL As String
        Dim Dsr As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' The output record is cleared first, so a caller that gets 15 or -255 sees empty
            ' strings rather than earlier data.
            PO_Nounyu.TOKSK_CD = ""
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

            w_SQL = ""
            ' TOP 1 with HINDO DESC, NOUNYU_CD ASC takes the most frequent delivery place, and
            ' ties go to the lowest code: HINDO 5 on "002" and "001" yields "001". Rows must also
            ' match the trimmed customer code, SIYO_KBN 1 and the current company code.
            w_SQL = w_SQL & "SELECT TOP 1"
            w_SQL = w_SQL & " NN.TOKSK_CD, NN.NOUNYU_CD,"
            w_SQL = w_SQL & " NN.NOUNYU_KM, NN.NOUNYU_NM1, NN.NOUNYU_NM2, NN.NOUNYU_RM,"
            w_SQL = w_SQL & " NN.POST_NO, NN.ADR1, NN.ADR2, NN.TELNO, NN.FAXNO,"
            w_SQL = w_SQL & " NN.JIGYOU_CD "
            w_SQL = w_SQL & "FROM"
            w_SQL = w_SQL & " M33_NOUNYUSAKI AS NN "
            w_SQL = w_SQL & "WHERE"
            ' Single quotes in the customer and company codes are doubled before they are put
            ' inside the SQL string literals.
            w_SQL = w_SQL & " NN.TOKSK_CD = '" & Replace(Trim(PI_TokskCd), "'", "''") & "' AND"
            w_SQL = w_SQL & " NN.SIYO_KBN = " & 1 & " AND"
            w_SQL = w_SQL & " NN.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            w_SQL = w_SQL & "ORDER BY"
            w_SQL = w_SQL & " NN.HINDO DESC, NN.NOUNYU_CD ASC "

            Dsr = New DataSet
            ' A result of Inv returns 15 with no message. Any other non-Ok result sets the
            ' read-failure message and returns -255.
            w_ErrCd = FK01.gcnnMain.ExecuteAdapter(w_SQL, Dsr, "")

            If w_ErrCd <> Com01Def.Com01Err.Ok Then
                If w_ErrCd = Com01Def.Com01Err.Inv Then
                    Return 15
                End If
                PO_ErrMsg = "納入先マスタの読み込みに失敗しました。"
                Return RtnCd
            End If

            ' Only the first row is read, and each column is trimmed as it is copied. NOUNYU_CD is
            ' what ReplaceHdFields_ForTokskChanging checks to decide whether a record was found.
            PO_Nounyu.TOKSK_CD = Trim(Dsr.Tables(0).Rows(0)("TOKSK_CD"))
            PO_Nounyu.NOUNYU_CD = Trim(Dsr.Tables(0).Rows(0)("NOUNYU_CD"))
            PO_Nounyu.NOUNYU_NM1 = Trim(Dsr.Tables(0).Rows(0)("NOUNYU_NM1"))
            PO_Nounyu.NOUNYU_NM2 = Trim(Dsr.Tables(0).Rows(0)("NOUNYU_NM2"))
            PO_Nounyu.NOUNYU_RM = Trim(Dsr.Tables(0).Rows(0)("NOUNYU_RM"))
            PO_Nounyu.POST_NO = Trim(Dsr.Tables(0).Rows(0)("POST_NO"))
            PO_Nounyu.ADR1 = Trim(Dsr.Tables(0).Rows(0)("ADR1"))
            PO_Nounyu.ADR2 = Trim(Dsr.Tables(0).Rows(0)("ADR2"))
            PO_Nounyu.TELNO = Trim(Dsr.Tables(0).Rows(0)("TELNO"))
            PO_Nounyu.FAXNO = Trim(Dsr.Tables(0).Rows(0)("FAXNO"))
            PO_Nounyu.JIGYOU_CD = Trim(Dsr.Tables(0).Rows(0)("JIGYOU_CD"))

            RtnCd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            ' The DataSet is disposed whatever the outcome, and any disposal error is swallowed so
            ' it cannot replace the return value or message already set.
            Try
                If Dsr IsNot Nothing Then
                    Dsr.Dispose()
                    Dsr = Nothing
                End If
            Catch interEx As Exception
            End Try

        End Try

        Return RtnCd
    End Function

End Class
