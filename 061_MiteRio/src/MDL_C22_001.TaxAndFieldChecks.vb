' Computes line amounts and consumption tax for slip entry, sums them per tax rate and taxation
' code, and validates delimited import text row by row and field by field. Amount and line tax are
' computed first. AddToTotalByZeirit then adds each line into the shared list g_TotalByZeirit, and
' AutoCalcDenpyoZei or AutoCalcDenpyoZei_Sir later derive slip-level tax and its rounding
' difference from those totals, so the list must be filled before either runs. The import checks
' read the module-level m_taisyo and m_Koumoku to get the expected field count, and they record
' problems in a typImpErr list with 1-based row numbers. Each function starts from -255 and
' returns 0 only when its Try block runs to the end.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Module MDL_C22_001

    '================================
    ' モジュール内で使用する項目数（DBから求める）
    '================================

    '================================
    ' モジュール内で使用するグローバル変数
    '================================

    Public Function AutoCalc_Kin(ByVal PI_TankaKbn As String, ByVal PI_Insu As Decimal, ByVal PI_Jur As Decimal, ByVal PI_Tanka As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_Kin As Decimal, ByRef PO_ErrMsg As String) As Integer
        ' Multiplies PI_Jur or PI_Insu by the unit price, rounds to a whole amount with
        ' PI_KngHsuFl, and rejects results below -999,999,999 or above 9,999,999,999. RtnCode
        ' stays -255 unless the last line of the Try block is reached.
        Dim RtnCode As Integer = -255

        Dim blnErr As Boolean = False
        Dim ret_Kin As Decimal = 0

        Try
            ' Only the exact value "K" uses PI_Jur; any other value, including Nothing, uses
            ' PI_Insu. Example: "K", PI_Jur 2.5 and PI_Tanka 1200 give 3000 before rounding.
            If PI_TankaKbn = "K" Then
                ret_Kin = COM07_RoundDecimal(PI_Jur * PI_Tanka, 0, PI_KngHsuFl, True)
            Else
                ret_Kin = COM07_RoundDecimal(PI_Insu * PI_Tanka, 0, PI_KngHsuFl, True)
            End If
            '2021.10.25 マイナスか100億を越える場合はエラー
            If Decimal.Compare(-999999999D, ret_Kin) > 0 _
                OrElse Decimal.Compare(ret_Kin, 9999999999D) > 0 Then
                ' Exit Try still runs Finally, which zeroes the amount and sets the fixed overflow
                ' message, while RtnCode is left at -255.
                blnErr = True
                Exit Try
            End If
            RtnCode = 0
        Catch ex As OverflowException
            ' A Decimal overflow during multiplication or rounding is reported the same way as an
            ' out-of-range result.
            blnErr = True
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with its declaring
            ' type and name. Finally does not overwrite it because blnErr is still False.
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf _
                & st.GetFrame(0).GetMethod.Name
        Finally
            If blnErr Then
                ret_Kin = 0
                PO_ErrMsg = "金額の自動計算でオーバーフローしました。" & vbCrLf & "員数、重量、単価を確認して下さい。"
            End If
        End Try

        ' PO_Kin is assigned after the Try block, so on range or overflow failure the caller
        ' receives 0.
        PO_Kin = ret_Kin
        Return RtnCode
    End Function

    Public Function AutoCalc_LineZei(ByVal PI_Kin As Decimal, ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl,
                                     ByVal PI_Zeirit As Integer, ByRef PO_Zeioff As Decimal, ByRef PO_Zei As Decimal, ByRef PO_ErrMsg As String) As Integer
        ' Splits one line amount into a tax-exclusive amount and a tax amount according to the
        ' processing flag, rate and tax rounding flag. It uses the same range limits and error
        ' flow as AutoCalc_Kin, and on failure both outputs become 0.
        Dim RtnCode As Integer = -255

        Dim blnErr As Boolean = False
        Dim ret_Zei As Decimal = 0
        Dim ret_ZeiOff As Decimal = 0

        Try
            '（内税・外税区分によって）消費税のの自動計算を行う
            Select Case PI_TaxProcFl
                ' DenUti passes PI_Kin as tax-inclusive (Uti) to COM07_CalcZeiOff, which fills
                ' ret_ZeiOff and ret_Zei.
                Case FKDef.genmTaxProcFl.DenUti
                    '(1) 内税：伝票金額は税込金額→税込金額より消費税額を算出
                    COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07_Zeikbn.Uti, PI_TaxHsuFl, ret_ZeiOff, ret_Zei)
                ' All three Soto flags take the same per-line path. How the slip total is formed
                ' for them is decided later in AutoCalcDenpyoZei.
                Case FKDef.genmTaxProcFl.SeiqSoto, FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    '(2) 外税：伝票金額は税抜金額→税抜金額より消費税額を算出
                    COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07_Zeikbn.Soto, PI_TaxHsuFl, ret_ZeiOff, ret_Zei)
                ' For any other flag no tax is applied: PI_Kin 5000 gives a tax-exclusive amount
                ' of 5000 and tax 0.
                Case Else
                    '(3) その他
                    ret_ZeiOff = PI_Kin
                    ret_Zei = 0
            End Select
            '2021.10.25 マイナスか100億を越える場合はエラー
            If Decimal.Compare(-999999999D, ret_Zei) > 0 _
                OrElse Decimal.Compare(ret_Zei, 9999999999D) > 0 _
                OrElse Decimal.Compare(-999999999D, ret_ZeiOff) > 0 _
                OrElse Decimal.Compare(ret_ZeiOff, 9999999999D) > 0 Then
                ' Either output being out of range fails the whole line, and Finally then zeroes
                ' both.
                blnErr = True
                Exit Try
            End If
            RtnCode = 0
        Catch ex As OverflowException
            blnErr = True
        Catch ex As Exception
            ' Unexpected exceptions leave blnErr False, so this detailed message survives and the
            ' outputs keep whatever had been computed.
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf _
                & st.GetFrame(0).GetMethod.Name
        Finally
            If blnErr Then
                ret_Zei = 0
                ret_ZeiOff = 0
                PO_ErrMsg = "行別消費税の自動計算でオーバーフローしました。" & vbCrLf & "員数、重量、単価、原単価を確認して下さい。"
            End If
        End Try

        PO_Zei = ret_Zei
        PO_Zeioff = ret_ZeiOff
        Return RtnCode
    End Function

    Public Function AutoCalcDenpyoZei(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, ByRef PO_ErrMsg As String, Optional ByVal blnHasuuOnly As Boolean = False) As Integer
        ' For each entry of g_TotalByZeirit, computes the slip-level tax and its difference from
        ' the summed line tax, and stores them as IKKATUZEI and HasuuZei. Call it after every line
        ' has been added through AddToTotalByZeirit. An empty list is left unchanged and 0 is
        ' returned. PO_ErrMsg is not cleared on success.
        Dim RtnCode As Integer = -255

        Dim denpyoZei As Decimal = 0
        Dim lnZei As Decimal = 0
        Dim diffZei As Decimal = 0

        Try
            If g_TotalByZeirit.Count > 0 Then
                For row As Integer = 0 To g_TotalByZeirit.Count - 1
                    Dim sTotalZei As typTotalByZeirit = New typTotalByZeirit
                    ' The entry is copied out, changed, and written back at the same index at the
                    ' end of the loop body.
                    sTotalZei = g_TotalByZeirit.Item(row)

                    ' With blnHasuuOnly True, the previously stored IKKATUZEI is reused and only
                    ' the difference against the current line tax total is refreshed.
                    If blnHasuuOnly = False Then
                        Select Case PI_TaxProcFl
                            ' The tax contained in a tax-inclusive total is KIN × rate / (100 +
                            ' rate). Example: KIN 1100 at ZEIRIT 10 gives 11000 / 110 = 100.
                            Case FKDef.genmTaxProcFl.DenUti
                                '内税：伝票金額-（伝票金額/ 1.消費税率）を伝票単位にまとめる
                                denpyoZei = (sTotalZei.KIN * sTotalZei.ZEIRIT) / (100 + sTotalZei.ZEIRIT)

                            ' With per-line external tax, the slip tax is simply the summed line
                            ' tax, so HasuuZei comes only from rounding that sum.
                            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                                '消費税計算を「外税・明細単位」とする場合：伝票消費税を伝票単位にまとめた消費税 ※但し、行別消費税の端数処理を使用する場合伝票単位からの表示をしない
                                denpyoZei = sTotalZei.ZEI
                            ' Every other flag treats KIN as tax-exclusive. Example: KIN 1000 at
                            ' ZEIRIT 10 gives 100.
                            Case Else
                                '内税・外税・非課税・不課税以外の場合(課税仕入逆算もこの計算式で問題ないか？)：
                                '2019/10/04 伝票になんらかのデータが入力してある場合に端数がマイナスになる問題を修正するため
                                '外税：伝票金額*消費税率/100とする
                                denpyoZei = (sTotalZei.KIN * sTotalZei.ZEIRIT) / 100

                        End Select
                    Else
                        denpyoZei = sTotalZei.IKKATUZEI

                    End If

                    ' lnZei is the running line tax total that AddToTotalByZeirit accumulated for
                    ' this entry.
                    lnZei = sTotalZei.ZEI

                    '端数処理区分で四捨五入した金額を罫線別消費税に再設定
                    denpyoZei = COM07_RoundDecimal(denpyoZei, 0, PI_TaxHsuFl, False)
                    '消費税額－伝票単位での消費税額
                    diffZei = denpyoZei - lnZei

                    ' Example: the slip tax rounds to 100 and the line taxes summed to 99, giving
                    ' HasuuZei 1. The difference is negative when the line taxes exceed the slip
                    ' tax.
                    sTotalZei.IKKATUZEI = denpyoZei
                    sTotalZei.HasuuZei = diffZei
                    g_TotalByZeirit.Item(row) = sTotalZei
                Next
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf &
                    st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode

    End Function

    Public Function AutoCalcDenpyoZei_Sir(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, ByVal PI_GenkakeFl As FKDef.genmGenKakeFl, ByRef PO_ErrMsg As String, Optional ByVal blnHasuuOnly As Boolean = False) As Integer
        ' Works like AutoCalcDenpyoZei, and also keeps a separate slip tax and difference for the
        ' Kake and Syokeihi subtotals that AddToTotalByZeirit fills for purchase lines.
        ' PI_GenkakeFl decides whether the entry's slip tax is built from those subtotals.
        ' PO_ErrMsg is cleared first.
        Dim RtnCode As Integer = -255
        Dim denpyoZei As Decimal = 0
        Dim lnZei As Decimal = 0
        Dim diffZei As Decimal = 0

        Dim Kake_denpyoZei As Decimal = 0
        Dim Kake_lnZei As Decimal = 0
        Dim Kake_diffZei As Decimal = 0

        Dim Syokeihi_denpyoZei As Decimal = 0
        Dim Syokeihi_lnZei As Decimal = 0
        Dim Syokeihi_diffZei As Decimal = 0

        Try

            PO_ErrMsg = ""

            If g_TotalByZeirit.Count > 0 Then
                For row As Integer = 0 To g_TotalByZeirit.Count - 1
                    Dim sTotalZei As typTotalByZeirit = New typTotalByZeirit
                    sTotalZei = g_TotalByZeirit.Item(row)

                    If blnHasuuOnly = False Then
                        Select Case PI_TaxProcFl
                            Case FKDef.genmTaxProcFl.DenUti
                                '内税：伝票金額-（伝票金額/ 1.消費税率）を伝票単位にまとめる
                                denpyoZei = (sTotalZei.KIN * sTotalZei.ZEIRIT) / (100 + sTotalZei.ZEIRIT)

                                ' Each subtotal uses the same formula as the whole entry, applied
                                ' to its own amount.
                                Kake_denpyoZei = (sTotalZei.Kake_KIN * sTotalZei.ZEIRIT) / (100 + sTotalZei.ZEIRIT)
                                Syokeihi_denpyoZei = (sTotalZei.Syokeihi_KIN * sTotalZei.ZEIRIT) / (100 + sTotalZei.ZEIRIT)

                            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                                '消費税計算を「外税・明細単位」とする場合：伝票消費税を伝票単位にまとめた消費税 ※但し、行別消費税の端数処理を使用する場合伝票単位からの表示をしない
                                denpyoZei = sTotalZei.ZEI

                                Kake_denpyoZei = sTotalZei.Kake_ZEI
                                Syokeihi_denpyoZei = sTotalZei.Syokeihi_ZEI

                            Case Else
                                '内税・外税・非課税・不課税以外の場合(課税仕入逆算もこの計算式で問題ないか？)：
                                '2019/10/04 伝票になんらかのデータが入力してある場合に端数がマイナスになる問題を修正するため
                                '外税：伝票金額*消費税率/100とする
                                denpyoZei = (sTotalZei.KIN * sTotalZei.ZEIRIT) / 100

                                Kake_denpyoZei = (sTotalZei.Kake_KIN * sTotalZei.ZEIRIT) / 100
                                Syokeihi_denpyoZei = (sTotalZei.Syokeihi_KIN * sTotalZei.ZEIRIT) / 100

                        End Select
                    Else
                        ' With blnHasuuOnly True, all three stored slip taxes are reused as the
                        ' starting values.
                        denpyoZei = sTotalZei.IKKATUZEI
                        Kake_denpyoZei = sTotalZei.Kake_IKKATUZEI
                        Syokeihi_denpyoZei = sTotalZei.Syokeihi_IKKATUZEI
                    End If

                    lnZei = sTotalZei.ZEI
                    Kake_lnZei = sTotalZei.Kake_ZEI
                    Syokeihi_lnZei = sTotalZei.Syokeihi_ZEI

                    '端数処理区分で四捨五入した金額を罫線別消費税に再設定
                    Kake_denpyoZei = COM07_RoundDecimal(Kake_denpyoZei, 0, PI_TaxHsuFl, False)
                    ' Both subtotals are always rounded here. The whole-entry figure is rounded
                    ' only in the non-Kake branch below.
                    Syokeihi_denpyoZei = COM07_RoundDecimal(Syokeihi_denpyoZei, 0, PI_TaxHsuFl, False)

                    ' With the Kake flag, the slip tax is the sum of the separately rounded
                    ' subtotals, and lines with codes outside 110 to 114 add nothing to it.
                    ' Example: Kake_KIN 1050 and Syokeihi_KIN 1050 at 10% inclusive give 95.45
                    ' each. Under round-half-up each becomes 95, for a sum of 190, whereas
                    ' rounding 190.91 for the whole entry would give 191.
                    If PI_GenkakeFl = FKDef.genmGenKakeFl.Kake Then
                        denpyoZei = Kake_denpyoZei + Syokeihi_denpyoZei
                        Kake_diffZei = Kake_denpyoZei - Kake_lnZei
                        Syokeihi_diffZei = Syokeihi_denpyoZei - Syokeihi_lnZei
                        diffZei = Kake_diffZei + Syokeihi_diffZei
                    Else
                        ' Without the Kake flag, the whole entry is rounded once and compared only
                        ' with the overall line tax total.
                        denpyoZei = COM07_RoundDecimal(denpyoZei, 0, PI_TaxHsuFl, False)
                        diffZei = denpyoZei - lnZei
                    End If

                    ' The subtotal slip taxes and differences are written back in both branches.
                    sTotalZei.IKKATUZEI = denpyoZei

                    sTotalZei.Kake_IKKATUZEI = Kake_denpyoZei
                    sTotalZei.Syokeihi_IKKATUZEI = Syokeihi_denpyoZei

                    sTotalZei.HasuuZei = diffZei

                    sTotalZei.Kake_HasuuZei = Kake_diffZei
                    sTotalZei.Syokeihi_HasuuZei = Syokeihi_diffZei

                    g_TotalByZeirit.Item(row) = sTotalZei

                Next
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                    st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    Public Function AddToTotalByZeirit(ByVal PI_KazeiCd As String, ByVal PI_KazeiRm As String, ByVal PI_Zeirit As Integer, ByVal PI_Kin As Decimal, ByVal PI_Zeioff As Decimal, ByVal PI_LineZei As Decimal, ByVal PI_SirDenpyo As Boolean, ByVal PI_DenkuCd As String, ByRef PO_ErrMsg As String) As Integer
        ' Adds one line into g_TotalByZeirit, keyed by the pair of tax rate and taxation code. The
        ' first matching entry is updated; otherwise a new entry is appended. PI_DenkuCd is read
        ' only when PI_SirDenpyo is True.
        Dim RtnCode As Integer = -255
        Dim _index As Integer = -1

        Try
            '存在チェック
            If g_TotalByZeirit.Count > 0 Then
                For i As Integer = 0 To g_TotalByZeirit.Count - 1
                    ' The search is linear. The same rate with different KAZEI_CD values, such as
                    ' (10, "A") and (10, "B"), yields two separate entries.
                    If g_TotalByZeirit.Item(i).ZEIRIT = PI_Zeirit AndAlso g_TotalByZeirit.Item(i).KAZEI_CD = PI_KazeiCd Then
                        _index = i
                        Exit For
                    End If
                Next
            End If

            Dim sTotalZei As typTotalByZeirit = New typTotalByZeirit

            If _index = -1 Then
                '存在しなければ無条件に足す
                sTotalZei.Initialize()
                sTotalZei.ZEIRIT = PI_Zeirit
                sTotalZei.KAZEI_CD = PI_KazeiCd
                sTotalZei.KAZEI_RM = PI_KazeiRm
                sTotalZei.KIN = PI_Kin
                sTotalZei.ZEIOFF = PI_Zeioff
                sTotalZei.ZEI = PI_LineZei

                If PI_SirDenpyo Then
                    ' Codes 110 to 113 go to the Kake subtotal and 114 to Syokeihi. Any other code
                    ' counts only in the overall KIN, ZEIOFF and ZEI, so the subtotals can sum to
                    ' less than the totals.
                    Select Case PI_DenkuCd.Trim
                        Case "110", "111", "112", "113"
                            sTotalZei.Kake_LineCnt = 1
                            sTotalZei.Kake_KIN = PI_Kin
                            sTotalZei.Kake_ZEIOFF = PI_Zeioff
                            sTotalZei.Kake_ZEI = PI_LineZei
                        Case "114"
                            sTotalZei.Syokeihi_LineCnt = 1
                            sTotalZei.Syokeihi_KIN = PI_Kin
                            sTotalZei.Syokeihi_ZEIOFF = PI_Zeioff
                            sTotalZei.Syokeihi_ZEI = PI_LineZei
                    End Select

                End If

                ' KAZEI_RM is taken from the first line of each key; later lines with that key do
                ' not change it.
                g_TotalByZeirit.Add(sTotalZei)
            Else
                '2018/10/09
                '仕入伝票処理の場合、合計消費税額マスター用データの計上区分は、掛の時は主に掛の金額(税込)を計上する。
                '掛けだけの場合は掛の税額(税込)を計上する。掛けを含まない場合で掛の金額(税込)が0の時は
                '消耗品費の金額(税込)をそれぞれ計上する

                '存在すれば一旦変数に取り出し加算
                sTotalZei = g_TotalByZeirit.Item(_index)
                ' These are running sums: lines of 1000 and 500 under one key leave KIN at 1500.
                sTotalZei.KIN += PI_Kin
                sTotalZei.ZEIOFF += PI_Zeioff
                sTotalZei.ZEI += PI_LineZei
                If PI_SirDenpyo Then
                    Select Case PI_DenkuCd.Trim
                        Case "110", "111", "112", "113"
                            sTotalZei.Kake_LineCnt += 1
                            sTotalZei.Kake_KIN += PI_Kin
                            sTotalZei.Kake_ZEIOFF += PI_Zeioff
                            sTotalZei.Kake_ZEI += PI_LineZei
                        Case "114"
                            sTotalZei.Syokeihi_LineCnt += 1
                            sTotalZei.Syokeihi_KIN += PI_Kin
                            sTotalZei.Syokeihi_ZEIOFF += PI_Zeioff
                            sTotalZei.Syokeihi_ZEI += PI_LineZei
                    End Select
                End If


                ' The updated entry replaces the one found at _index.
                g_TotalByZeirit.Item(_index) = sTotalZei
            End If
            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                    st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    Public Function KaigyoChk(ByRef PO_sLineArray() As String, ByVal PI_Separator As Char, ByVal PI_StartRow As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Scans lines from PI_StartRow and returns 0 only if no field looks like a quoted value
        ' cut off by a line break. Otherwise it returns -255 with PO_ErrMsg empty, so the caller
        ' tells the two cases apart by the code alone.
        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Rows before PI_StartRow, such as a header, are skipped. An empty array, or a start
            ' row past the end, returns 0.
            For i As Integer = PI_StartRow To PO_sLineArray.Length - 1
                Dim sField() As String = Nothing
                ' Split ignores quoting, so a quoted value containing the separator is split as
                ' well: "a,b" becomes "a and b", and "a then trips the check below.
                sField = Split(PO_sLineArray(i), PI_Separator)
                For j As Integer = 0 To sField.Length - 1
                    '""で囲われていない値の途中で改行が含まれているデータはインポート処理が行われないようエラーを返す
                    If (sField(j).StartsWith("""") And Not sField(j).EndsWith("""")) _
                        OrElse (sField(j) = """") Then
                        Exit Try
                    End If
                Next
            Next

            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    Public Function KoumokuChk(ByRef PO_sLineArray() As String, ByVal PI_Separator As Char, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_StartRow As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Checks the field count and single quotes of every row from PI_StartRow, collecting every
        ' problem in PO_ImpErrLst before deciding. Returns -255 if any row failed or m_taisyo is
        ' not one of the listed targets.
        Dim RtnCode As Integer = -255
        Dim sField() As String
        Dim isErr As Boolean = False
        Dim Cnt As Integer = 0

        Try
            PO_ErrMsg = ""

            '対象の項目数をセット
            Select Case m_taisyo
                ' Cnt is the index of the last expected field, that is the item count minus 1; 20
                ' items give 19.
                Case enmTaisyo.Mit
                    Cnt = m_Koumoku.Koumoku_Mit.Count - 1
                Case enmTaisyo.Jyu
                    Cnt = m_Koumoku.Koumoku_Jyu.Count - 1
                Case enmTaisyo.Uri
                    Cnt = m_Koumoku.Koumoku_Uri.Count - 1
                Case enmTaisyo.Htu
                    Cnt = m_Koumoku.Koumoku_Htu.Count - 1
                Case enmTaisyo.Sir
                    Cnt = m_Koumoku.Koumoku_Sir.Count - 1
                Case enmTaisyo.Nyk
                    Cnt = m_Koumoku.Koumoku_Nyk.Count - 1
                Case enmTaisyo.Sha
                    Cnt = m_Koumoku.Koumoku_Sha.Count - 1
                Case Else
                    PO_ErrMsg = "処理対象が不正です。"
                    Exit Try
            End Select

            '項目数チェック
            For i As Integer = PI_StartRow To PO_sLineArray.Length - 1
                sField = Nothing
                sField = Split(PO_sLineArray(i), PI_Separator)
                '項目数が足りない行がある場合
                If sField.Length - 1 < Cnt Then
                    ' A row is short when it has fewer fields than items. With Cnt 19, a row of 19
                    ' fields gives Length - 1 = 18 < 19. Extra fields are accepted. i + 1 turns
                    ' the array index into a 1-based row number.
                    AddToImpErrLst(PO_ImpErrLst, i + 1, "項目数が不足しているため、インポートできません。")
                    isErr = True
                End If

                'シングルクォーテーション[']をチェック
                For j As Integer = 0 To sField.Length - 1
                    ' Every field goes through CheckSingle, including fields past Cnt. One message
                    ' is added per offending column, using the 1-based column number j + 1.
                    If CheckSingle(sField(j), PO_ErrMsg) <> 0 Then
                        AddToImpErrLst(PO_ImpErrLst, i + 1, j + 1 & "列目の項目にシングルクォーテーション[']が使用されているため、インポートできません。")
                        isErr = True
                    End If
                Next
            Next

            'エラーがあればここで処理終了
            If isErr = True Then
                ' Errors were only collected up to this point, so one call reports the whole file.
                Exit Try
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf &
                st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    Public Function DeleteKakomi(ByRef PO_sFieldArray() As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Trims fields 0 to Cnt and removes one surrounding pair of double quotes from each. The
        ' array must hold at least Cnt + 1 elements, which KoumokuChk's field-count check ensures
        ' for rows it accepts.
        Dim RtnCode As Integer = -255

        Dim Cnt As Integer = 0

        Try
            PO_ErrMsg = ""

            '対象の項目数をセット
            Select Case m_taisyo
                Case enmTaisyo.Mit
                    Cnt = m_Koumoku.Koumoku_Mit.Count - 1
                Case enmTaisyo.Jyu
                    Cnt = m_Koumoku.Koumoku_Jyu.Count - 1
                Case enmTaisyo.Uri
                    Cnt = m_Koumoku.Koumoku_Uri.Count - 1
                Case enmTaisyo.Htu
                    Cnt = m_Koumoku.Koumoku_Htu.Count - 1
                Case enmTaisyo.Sir
                    Cnt = m_Koumoku.Koumoku_Sir.Count - 1
                Case enmTaisyo.Nyk
                    Cnt = m_Koumoku.Koumoku_Nyk.Count - 1
                Case enmTaisyo.Sha
                    Cnt = m_Koumoku.Koumoku_Sha.Count - 1
                Case Else
                    PO_ErrMsg = "処理対象が不正です。"
                    Exit Try
            End Select

            '項目の前後の「"」を外す
            For i As Integer = 0 To Cnt
                ' Trimming comes first so that spaces outside the quotes do not hide them: ` "AB "
                ' ` becomes AB.
                PO_sFieldArray(i) = PO_sFieldArray(i).Trim
                If PO_sFieldArray(i).StartsWith("""") _
                AndAlso PO_sFieldArray(i).EndsWith("""") Then
                    Dim len As Integer = PO_sFieldArray(i).Length
                    ' A lone " or an empty pair "" becomes an empty string.
                    If len <= 2 Then
                        PO_sFieldArray(i) = ""
                    Else
                        ' Only the outer pair is removed: ""A"" becomes "A".
                        PO_sFieldArray(i) = PO_sFieldArray(i).Substring(1, len - 2).Trim()
                    End If
                ElseIf PO_sFieldArray(i).StartsWith("""") _
                OrElse PO_sFieldArray(i).EndsWith("""") Then
                    '項目の一部で「"」が前後どちらか一方にしかついていない場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "項目の一部で「""」が前後どちらか一方にしかついていないため、インポートできません。")
                    ' The remaining fields are left unstripped. RtnCode still becomes 0, and this
                    ' error is reported only through PO_ImpErrLst.
                    Exit For
                End If
            Next

            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf &
                st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    Private Function CheckCode(ByVal PI_chkCode As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByVal PI_ColNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Accepts the code only if it is non-empty and every character is an ASCII letter, a
        ' digit, or a character in the ranges $ to % or + to . (which covers +, comma, - and
        ' period), or a backslash. Otherwise it adds a row error naming PI_ColNm and returns -255.
        Dim RtnCode As Integer = -255

        '20211028 Unicode文字に置き換えて確認するように変更
        Const pattern As String = "^[a-zA-Z0-9$-%+-.\\]+$"
        Try
            PO_ErrMsg = ""

            If Not Regex.IsMatch(PI_chkCode, pattern) Then
                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PI_ColNm & "コードが「半角英数字」「$%+,.-\」以外が使用されているため、インポートできません。")
                Exit Try
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf &
                st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    Private Function CheckJyuHtuNo(ByVal PI_chkDenNo As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByVal PI_ColNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Allows only ASCII letters and digits, with at least one character: "AB12" passes, while
        ' "AB-12" and "" fail.
        Dim RtnCode As Integer = -255

        '20211028 Unicode文字に置き換えて確認するように変更
        Const pattern As String = "^[a-zA-Z0-9]+$"
        Try
            PO_ErrMsg = ""

            If Not Regex.IsMatch(PI_chkDenNo, pattern) Then
                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PI_ColNm & "が「半角英数字」以外が使用されているため、インポートできません。")
                Exit Try
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf &
                st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    Private Function CheckDenNo(ByVal PI_chkDenNo As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByVal PI_ColNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Allows only ASCII digits, because [0-9] is used rather than \d: "00123" passes, while
        ' "12-3", full-width digits and "" fail.
        Dim RtnCode As Integer = -255

        '20211028 Unicode文字に置き換えて確認するように変更
        Const pattern As String = "^[0-9]+$"
        Try
            PO_ErrMsg = ""

            ' PI_Row + 1 reports a 1-based row, matching KoumokuChk's i + 1 when PI_Row is the
            ' array index.
            If Not Regex.IsMatch(PI_chkDenNo, pattern) Then
                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PI_ColNm & "が「半角数字」以外が使用されているため、インポートできません。")
                Exit Try
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf &
                st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

    Private Function CheckTegNo(ByVal PI_chkCode As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByVal PI_ColNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Accepts ASCII letters, digits, the ASCII punctuation ranges !-/, :-@, [-` and {-~, the
        ' yen sign, and halfwidth katakana U+FF61 to U+FF9F. Spaces, full-width characters and an
        ' empty value fail.
        Dim RtnCode As Integer = -255

        '20211028 Unicode文字に置き換えて確認するように変更
        Const pattern As String = "^[a-zA-Z0-9\uFF61-\uFF9F!-/:-@¥[-`{-~]+$"
        Try
            PO_ErrMsg = ""

            If Not Regex.IsMatch(PI_chkCode, pattern) Then
                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PI_ColNm & "コードが「半角英数字、半角記号、半角カタカナ」以外が使用されているため、インポートできません。")
                Exit Try
            End If

            RtnCode = 0
        Catch ex As Exception
            Dim st = New StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetFrame(0).GetMethod.ReflectedType.ToString & C_CHR_LINE_SEPARATER_vbcrlf &
                st.GetFrame(0).GetMethod.Name
        End Try

        Return RtnCode
    End Function

End Module
