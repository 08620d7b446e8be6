' Computes the per-line amounts for a maintenance-sales entry line (cost, sale amount, base charge
' and line tax) and reads one stored order-body line back from D07_JYU_BD. The four calculation
' functions share one flow. Each switches on the slip code, then on the product classification,
' and rounds through COM07_RoundDecimal. Each then rejects any result outside ±99,999,999,999, and
' in Finally it zeroes results on overflow and shows a message box when display is enabled.
' Results go back through ByRef parameters. Only the D07 reader touches the database, through
' FK01.gcnnMain and the company code in FK01.gstrKaiCd.
Option Strict Off
Imports System.Math
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields.Validations

Partial Public Module FK23Uri


    ''' <summary>
    ''' 行別自動計算　原価
    ''' </summary>
    ''' <param name="PI_DenkuCd">伝区コード</param>
    ''' <param name="PI_HinSyuBnr">品種分類</param>
    ''' <param name="PI_Sur">数量</param>
    ''' <param name="PI_Gentanka">原単価</param>
    ''' <param name="PI_Tukisu">月数</param>
    ''' <param name="PI_Nissu">日数</param>
    ''' <param name="PO_Genka">原価金額</param>
    ''' <param name="PI_TukiOnlyTukiAnbun">True=整備月貸 Wnd21・Wnd22(勤務中)の場合に月数を月割按分(金額あり)とする(False=月契約(金額なし)/Wnd23の場合は指定なしでOK)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function AutoCalc_Genka(ByVal PI_DenkuCd As String, _
                                   ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                   ByVal PI_Sur As Decimal, _
                                   ByVal PI_Gentanka As Decimal, _
                                   ByVal PI_Tukisu As Decimal, _
                                   ByVal PI_Nissu As Decimal, _
                                   ByRef PO_Genka As Decimal, _
                                   Optional ByVal PI_TukiOnlyTukiAnbun As Boolean = False, _
                                   Optional ByRef PO_ErrMsg As String = "エラー表示する" _
                                   ) As Integer
        ' wErrDsp is set only when PO_ErrMsg arrives holding the default sentinel text, which
        ' happens when the caller omits that optional argument; any other incoming text suppresses
        ' the message box.
        Dim wErrDsp As Boolean = False
        Dim wOverFlow As Boolean = False

        Dim wGenka As Decimal = 0D
        Dim wTanka_Still As Decimal

        Try
            ' The sentinel is checked before PO_ErrMsg is cleared, because clearing it first would
            ' lose the caller's choice.
            If PO_ErrMsg = "エラー表示する" Then
                wErrDsp = True
            End If
            PO_ErrMsg = ""


            ' Slip codes 510 and 520 fall through to the classification switch below. Codes 511
            ' and 521 use plain quantity times unit cost, and every other code leaves the cost at
            ' 0.
            Select Case PI_DenkuCd
                Case "510", "520"

                Case "511", "521"
                    GoTo Render_STILL

                Case Else
                    GoTo OverFlowChk

            End Select

            '以下、リース・整備売上の処理

            '伝区ｺｰﾄﾞが510：整備売上,520：事務所,でレンダー(リース・リース2)の場合は貸出日数を加味
            '品種分類表　参照

            Select Case PI_HinSyuBnr
                ' Daily rentals multiply by days, so 2 units × 5 days × 1,000 gives 10,000 before
                ' rounding to whole yen.
                Case FKDef.genmHinSyuBnr.Rent_HigimeIkkatu, FKDef.genmHinSyuBnr.Rent_Higime
                    '日々・日々一括…数量×日数×単価

                    wGenka = COM07_RoundDecimal((PI_Sur * PI_Nissu * PI_Gentanka), 0, Com07.Com07_RoundKbn.UpDown, True)

                ' When PI_TukiOnlyTukiAnbun is False, this class always uses months × cost, even
                ' if months is 0 and days are given, which yields 0.
                Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly

                    ' Pro-rating by days applies only when months is 0 and days is nonzero. Any
                    ' month count, or zero days, takes the months × cost branch.
                    If PI_TukiOnlyTukiAnbun = True Then
                        '整備月貸・月契約
                        If PI_Tukisu = 0 AndAlso PI_Nissu <> 0 Then
                            '月数:0, 日数:ありのとき＝月割

                            If FK01.gunyHIWARI_TNK_HSU_HOU = 0 Then
                                '端数処理：する［数量×月数×(単価÷30日×日数)］

                                wTanka_Still = COM07_RoundDecimal((PI_Gentanka / 30), FK01.gKetaTANKA_SYOSU_DISP, Com07.Com07_RoundKbn.UpDown, False)
                                ' The daily unit cost is rounded to FK01.gKetaTANKA_SYOSU_DISP
                                ' decimals before it is multiplied. Take a cost of 1,000 for 15
                                ' days with 0 decimals: 33.33… becomes 33 or 34 depending on the
                                ' rounding mode, giving 495 or 510. The unrounded branch below
                                ' gives 500.
                                wGenka = COM07_RoundDecimal((PI_Sur * PI_Nissu * wTanka_Still), 0, Com07.Com07_RoundKbn.UpDown, True)
                            Else
                                ' This branch divides by 30 only after the multiplication, so the
                                ' single rounding to whole yen is the only one applied.
                                wGenka = COM07_RoundDecimal((PI_Sur * PI_Nissu * PI_Gentanka / 30), 0, Com07.Com07_RoundKbn.UpDown, True)
                            End If
                        Else
                            '月割以外…数量×月数×単価
                            wGenka = COM07_RoundDecimal((PI_Sur * PI_Tukisu * PI_Gentanka), 0, Com07.Com07_RoundKbn.UpDown, True)
                        End If
                    Else
                        '整備月貸(勤務中)…数量×月数×単価
                        wGenka = COM07_RoundDecimal((PI_Sur * PI_Tukisu * PI_Gentanka), 0, Com07.Com07_RoundKbn.UpDown, True)
                    End If


                ' This class charges whole months and extra days together. For example, 2 units, 1
                ' month, 15 days and a cost of 3,000 gives 6,000 + 2 × 15 × 100 = 9,000.
                Case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew
                    '月貸日割（新）…[(数量×月数×単価)+(数量×日数×単価÷30)] 

                    If FK01.gunyHIWARI_TNK_HSU_HOU = 0 Then
                        '端数処理：する［Σ:{数量×月数 ×単価} + Σ:{数量×日数×(単価÷30日)}］

                        wTanka_Still = COM07_RoundDecimal((PI_Gentanka / 30), FK01.gKetaTANKA_SYOSU_DISP, Com07.Com07_RoundKbn.UpDown, False)
                        ' Only the day portion uses the pre-rounded daily cost. The month portion
                        ' is exact, and the sum is rounded once.
                        wGenka = COM07_RoundDecimal((PI_Sur * PI_Tukisu * PI_Gentanka) + (PI_Sur * PI_Nissu * wTanka_Still), 0, Com07.Com07_RoundKbn.UpDown, True)
                    Else
                        wGenka = COM07_RoundDecimal((PI_Sur * PI_Tukisu * PI_Gentanka) + (PI_Sur * PI_Nissu * PI_Gentanka / 30), 0, Com07.Com07_RoundKbn.UpDown, True)
                    End If

                ' All other classifications, including non-rental ones, ignore months and days
                ' entirely.
                Case Else
                    '従来通り…数量×単価
                    wGenka = COM07_RoundDecimal(PI_Sur * PI_Gentanka, 0, Com07.Com07_RoundKbn.UpDown, True)

            End Select

            ' This jump skips the Render_STILL calculation so that the classification result is
            ' not overwritten.
            GoTo OverFlowChk


' This label is reached only by the GoTo for slip codes 511 and 521.
Render_STILL:

            wGenka = COM07_RoundDecimal(PI_Sur * PI_Gentanka, 0, Com07.Com07_RoundKbn.UpDown, True)


' Every path, including unhandled slip codes with a cost of 0, ends at this range check before
' leaving the Try.
OverFlowChk:

            '処理を抜ける前にオーバーフローのチェックをする
            If -99999999999D > wGenka OrElse wGenka > 99999999999D Then
                wOverFlow = True
            End If


        Catch ex As OverflowException
            ' A Decimal multiplication that overflows throws OverflowException here. It is treated
            ' the same as an out-of-range result, so the Finally block zeroes the cost.
            wOverFlow = True

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with this
            ' module's type name and the method name.
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                .GetMethod().ReflectedType.ToString & vbCrLf & _
                .GetMethod().Name
            End With
        Finally
            'オーバーフローしていた場合
            If wOverFlow = True Then
                'オーバーフローする値は返さない様に初期化する
                wGenka = 0D
                ' The overflow message replaces any text already in PO_ErrMsg, and because the
                ' sentinel was cleared earlier it is still shown when display is enabled.
                PO_ErrMsg = "原価の自動計算でオーバーフローしました。"
            End If

            'エラー時のメッセージボックス表示
            If wErrDsp = True AndAlso PO_ErrMsg.Trim <> "" Then
                MessageBox.Show(PO_ErrMsg, "整備売上入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The output is written after Finally, so the caller receives either the computed cost or
        ' 0. Nothing partial is returned.
        PO_Genka = wGenka

        ' This function returns C_OK on every path; failures show only as a zero cost and text in
        ' PO_ErrMsg.
        Return Com01Def.C_OK

    End Function

    ''' <summary>
    ''' 行別自動計算　金額
    ''' </summary>
    ''' <param name="PI_DenkuCd">伝区コード</param>
    ''' <param name="PI_HinSyuBnr">品種分類</param>
    ''' <param name="PI_Sur">数量</param>
    ''' <param name="PI_Tanka">単価</param>
    ''' <param name="PI_Tukisu">月数</param>
    ''' <param name="PI_Nissu">日数</param>
    ''' <param name="PI_KngHsuFl">金額端数処理区分</param>
    ''' <param name="PO_Kin">金額</param>
    ''' <param name="PI_TukiOnlyTukiAnbun">True=整備月貸 Wnd21・Wnd22(勤務中)の場合に月数を月割按分(金額あり)とする(False=月契約(金額なし)/Wnd23の場合は指定なしでOK)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function AutoCalc_Kin(ByVal PI_DenkuCd As String, _
                                 ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                 ByVal PI_Sur As Decimal, _
                                 ByVal PI_Tanka As Decimal, _
                                 ByVal PI_Tukisu As Decimal, _
                                 ByVal PI_Nissu As Decimal, _
                                 ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, _
                                 ByRef PO_Kin As Decimal, _
                                 Optional ByVal PI_TukiOnlyTukiAnbun As Boolean = False, _
                                 Optional ByRef PO_ErrMsg As String = "エラー表示する" _
                                 ) As Integer

        Dim wErrDsp As Boolean = False
        Dim wOverFlow As Boolean = False
        ' -255 stays as the return value unless the range check passes, so both overflow and any
        ' other exception return -255.
        Dim BaseRtnCode As Integer = -255

        Dim wKin As Decimal = 0D
        Dim wTanka_Still As Decimal

        Try
            If PO_ErrMsg = "エラー表示する" Then
                wErrDsp = True
            End If
            PO_ErrMsg = ""


            Select Case PI_DenkuCd
                Case "510", "520"

                ' Slip codes 512 and 522 bypass the classification switch. Zero days means
                ' quantity × price, and any nonzero day count, even a negative one, multiplies by
                ' days.
                Case "512", "522"
                    '日数なし…数量×単価、日数あり…数量×日数×単価
                    If PI_Nissu = 0 Then
                        wKin = COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, PI_KngHsuFl, True)
                    Else
                        wKin = COM07_RoundDecimal((PI_Sur * PI_Nissu * PI_Tanka), 0, PI_KngHsuFl, True)
                    End If
                    GoTo OverFlowChk

                ' Codes 513 and 523 are also routed to plain quantity × price here, unlike
                ' AutoCalc_Genka, which sends them to the zero default.
                Case "511", "521", "513", "523"
                    GoTo Render_STILL

                ' Unknown slip codes return an amount of 0 with C_OK, because 0 passes the range
                ' check.
                Case Else
                    GoTo OverFlowChk

            End Select

            '以下、リース・整備売上の処理

            '伝区ｺｰﾄﾞが510,520でレンダー(リース・リース2)の場合は貸出日数を加味
            '品種分類表　参照
            Select Case PI_HinSyuBnr
                ' Unlike the cost calculation, the amount uses the caller's rounding class
                ' PI_KngHsuFl instead of a fixed mode, so equal inputs can round differently from
                ' the cost.
                Case FKDef.genmHinSyuBnr.Rent_HigimeIkkatu, FKDef.genmHinSyuBnr.Rent_Higime
                    '日々・日々一括

                    wKin = Com07.COM07_RoundDecimal((PI_Sur * PI_Nissu * PI_Tanka), 0, PI_KngHsuFl, True)

                ' This uses the same month and day rules as AutoCalc_Genka, but the pre-rounded
                ' daily price also uses PI_KngHsuFl.
                Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly
                    '月契約（新）または月貸勤中

                    If PI_TukiOnlyTukiAnbun = True Then
                        '月貸(勤務中)
                        If PI_Tukisu = 0 AndAlso PI_Nissu <> 0 Then
                            '月数:0, 日数:ありのとき＝月割

                            If FK01.gunyHIWARI_TNK_HSU_HOU = 0 Then
                                '端数処理：する［数量×月数×(単価÷30日×日数)］

                                wTanka_Still = COM07_RoundDecimal((PI_Tanka / 30), FK01.gKetaTANKA_SYOSU_DISP, PI_KngHsuFl, False)
                                wKin = COM07_RoundDecimal((PI_Sur * PI_Nissu * wTanka_Still), 0, PI_KngHsuFl, True)

                            Else
                                wKin = COM07_RoundDecimal((PI_Sur * PI_Nissu * PI_Tanka / 30), 0, PI_KngHsuFl, True)
                            End If
                        Else
                            '月割以外…数量×月数×単価
                            wKin = COM07_RoundDecimal((PI_Sur * PI_Tukisu * PI_Tanka), 0, PI_KngHsuFl, True)
                        End If
                    Else
                        '月契約（新）または月貸勤中
                        wKin = COM07_RoundDecimal((PI_Sur * PI_Tukisu * PI_Tanka), 0, PI_KngHsuFl, True)
                    End If

                ' The monthly part and the pro-rated daily part are added before a single rounding
                ' to whole yen.
                Case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew
                    '月貸日割（新）

                    If FK01.gunyHIWARI_TNK_HSU_HOU = 0 Then
                        '端数処理：する［Σ:{数量×月数 ×単価} + Σ:{数量×日数×(単価÷30日)}］

                        wTanka_Still = COM07_RoundDecimal((PI_Tanka / 30), FK01.gKetaTANKA_SYOSU_DISP, PI_KngHsuFl, False)
                        wKin = COM07_RoundDecimal((PI_Sur * PI_Tukisu * PI_Tanka) + (PI_Sur * PI_Nissu * wTanka_Still), 0, PI_KngHsuFl, True)

                    Else
                        wKin = COM07_RoundDecimal((PI_Sur * PI_Tukisu * PI_Tanka) + (PI_Sur * PI_Nissu * PI_Tanka / 30), 0, PI_KngHsuFl, True)
                    End If

                ' Classifications without rental terms fall back to quantity × price whatever
                ' months and days hold.
                Case Else
                    '従来通り…数量×単価
                    wKin = COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, PI_KngHsuFl, True)


            End Select

            GoTo OverFlowChk

Render_STILL:

            ' Render_STILL is reached only by the GoTo for slip codes 511, 521, 513 and 523.
            wKin = Com07.COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, PI_KngHsuFl, True)


OverFlowChk:

            '処理を抜ける前にオーバーフローのチェックをする
            If -99999999999D > wKin OrElse wKin > 99999999999D Then
                wOverFlow = True
            Else
                ' C_OK is set only here, after the result is known to fit within 11 integer
                ' digits.
                BaseRtnCode = Com01Def.C_OK
            End If


        Catch ex As OverflowException
            wOverFlow = True

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                .GetMethod().ReflectedType.ToString & vbCrLf & _
                .GetMethod().Name
            End With
        Finally
            'オーバーフローしていた場合
            If wOverFlow = True Then
                'オーバーフローする値は返さない様に初期化する
                wKin = 0D
                PO_ErrMsg = "金額の自動計算でオーバーフローしました。"

            End If

            'エラー時のメッセージボックス表示
            If wErrDsp = True AndAlso PO_ErrMsg.Trim <> "" Then
                MessageBox.Show(PO_ErrMsg, "整備売上入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PO_Kin = wKin

        ' The return value is C_OK or -255, and the amount output is 0 whenever it is -255 because
        ' of overflow.
        Return BaseRtnCode

    End Function

    ''' <summary>
    ''' 行別自動計算　基本料
    ''' </summary>
    ''' <param name="PI_DenkuCd">伝区コード</param>
    ''' <param name="PI_HinSyuBnr">品種分類</param>
    ''' <param name="PI_Sur">数量</param>
    ''' <param name="PI_KihonTanka">基本料単価</param>
    ''' <param name="PI_KngHsuFl">金額端数処理区分</param>
    ''' <param name="PO_KihonKin">基本料金額</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <remarks>使用箇所は整備売上計算及び表示、リース売上表示のみ</remarks>
    Public Function AutoCalc_KihonKin(ByVal PI_DenkuCd As String, _
                                      ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                      ByVal PI_Sur As Decimal, _
                                      ByVal PI_KihonTanka As Decimal, _
                                      ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, _
                                      ByRef PO_KihonKin As Decimal, _
                                      Optional ByRef PO_ErrMsg As String = "エラー表示する" _
                                      ) As Integer
        Dim wErrDsp As Boolean = False
        Dim wOverFlow As Boolean = False
        ' As in AutoCalc_Kin, -255 is returned unless the range check succeeds.
        Dim BaseRtnCode As Integer = -255

        Dim wKihonKin As Decimal = 0D

        Try
            If PO_ErrMsg = "エラー表示する" Then
                wErrDsp = True
            End If
            PO_ErrMsg = ""

            ' A base charge is computed only for slip codes 510 and 520. Every other code returns
            ' 0 with C_OK.
            Select Case PI_DenkuCd
                Case "510", "520"
                    '事務所　基本料計算あり

                    '整備売上　基本料計算がある
                    If PI_HinSyuBnr >= 101 Then
                        ' The classification enum is compared with the number 101, which Option
                        ' Strict Off allows. Classifications below 101 give a base charge of 0.
                        wKihonKin = COM07_RoundDecimal((PI_Sur * PI_KihonTanka), 0, PI_KngHsuFl, True)
                    End If

            End Select


            '処理を抜ける前にオーバーフローのチェックをする
            If -99999999999D > wKihonKin OrElse wKihonKin > 99999999999D Then
                wOverFlow = True
            Else
                ' The range check runs for every slip code, so a zero base charge still returns
                ' C_OK.
                BaseRtnCode = Com01Def.C_OK
            End If


        Catch ex As OverflowException
            wOverFlow = True

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                .GetMethod().ReflectedType.ToString & vbCrLf & _
                .GetMethod().Name
            End With
        Finally
            'オーバーフローしていた場合
            If wOverFlow = True Then
                'オーバーフローする値は返さない様に初期化する
                wKihonKin = 0D
                PO_ErrMsg = "基本料の自動計算でオーバーフローしました。"

            End If

            'エラー時のメッセージボックス表示
            If wErrDsp = True AndAlso PO_ErrMsg.Trim <> "" Then
                MessageBox.Show(PO_ErrMsg, "整備売上入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PO_KihonKin = wKihonKin

        Return BaseRtnCode

    End Function
    ''' <summary>
    ''' 行別自動計算　消費税
    ''' </summary>
    ''' <param name="PI_Kin">金額</param>
    ''' <param name="PI_TaxProcFl">消費税処理区分</param>
    ''' <param name="PI_TaxHsuFl">金額端数処理区分</param>
    ''' <param name="PI_Zeirit">税率</param>
    ''' <param name="PO_Zeioff">税抜金額</param>
    ''' <param name="PO_Zei">消費税額</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function AutoCalc_LineZei(ByVal PI_Kin As Decimal, _
                                     ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, _
                                     ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, _
                                     ByVal PI_Zeirit As Integer, _
                                     ByRef PO_Zeioff As Decimal, _
                                     ByRef PO_Zei As Decimal, _
                                     Optional ByRef PO_ErrMsg As String = "エラー表示する" _
                                     ) As Integer
        Dim wErrDsp As Boolean = False
        Dim wOverFlow As Boolean = False
        Dim BaseRtnCode As Integer = -255

        Dim wLineZei As Decimal = 0D
        Dim wZeiOff As Decimal = 0D

        Try
            If PO_ErrMsg = "エラー表示する" Then
                wErrDsp = True
            End If
            PO_ErrMsg = ""

            ' Only the four outside-tax processing modes compute tax from the amount. Every other
            ' mode is handled by the Case Else branch.
            Select Case PI_TaxProcFl
                Case FKDef.genmTaxProcFl.SeiqSoto, FKDef.genmTaxProcFl.DenSoto, _
                     FKDef.genmTaxProcFl.DenMeisaiSoto, FKDef.genmTaxProcFl.GyoSoto

                    ' COM07_CalcZeiOff fills both the pre-tax amount and the tax through its last
                    ' two arguments, rounding with PI_TaxHsuFl at rate PI_Zeirit.
                    Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Soto, PI_TaxHsuFl, wZeiOff, wLineZei)

                ' Here the amount is taken as already tax-free and no line tax is added.
                Case Else
                    wZeiOff = PI_Kin
                    wLineZei = 0D
            End Select

            ' Both outputs are range-checked, and an overflow in either zeroes both in Finally.
            If -99999999999D > wLineZei OrElse wLineZei > 99999999999D OrElse _
               -99999999999D > wZeiOff OrElse wZeiOff > 99999999999D Then
                wOverFlow = True
            Else
                BaseRtnCode = Com01Def.C_OK
            End If

        Catch ex As OverflowException
            wOverFlow = True
        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                .GetMethod().ReflectedType.ToString & vbCrLf & _
                .GetMethod().Name
            End With
        Finally
            'オーバーフローしていた場合
            If wOverFlow = True Then
                'オーバーフローする値は返さない様に初期化する
                wLineZei = 0D
                wZeiOff = 0D
                PO_ErrMsg = "行別消費税の自動計算でオーバーフローしました。"
            End If

            'エラー時のメッセージボックス表示
            If wErrDsp = True AndAlso PO_ErrMsg.Trim <> "" Then
                MessageBox.Show(PO_ErrMsg, "整備売上入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Both outputs are written after Finally, so on failure the caller gets 0 for the pre-tax
        ' amount and 0 for the tax together.
        PO_Zei = wLineZei
        PO_Zeioff = wZeiOff

        Return BaseRtnCode

    End Function

#Region " D07_JYUチェック処理 "

    ''' <summary>
    ''' データ処理関数 D07_JYU_BDからデータの読み込みを行う
    ''' </summary>
    ''' <param name="PI_JDataNo">[INP]受注伝票番号</param>
    ''' <param name="PI_JMeiSeq">[INP]受注明細SEQ</param>
    ''' <param name="PI_GyoSyuFl">[INP]行種別区分</param>
    ''' <param name="PO_SubLine">[OUT]行毎のデータが格納されるクラス</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ格納</param>
    ''' <returns>RTN_OK：正常終了</returns>
    Public Function Read_D07_JYU_BD_SubLine(ByVal PI_JDataNo As Integer, _
                                        ByVal PI_JMeiSeq As Integer, _
                                        ByVal PI_GyoSyuFl As FKDef.genmGyoSyuFl, _
                                        ByRef PO_SubLine As CLS_D11_Uri.gtypUriBd2, _
                                        ByRef PO_ErrMsg As String) As Integer

        ' The function returns C_OK on success, 15 when no row matches, and -255 on a read failure
        ' or exception.
        Dim wReturn As Integer = -255

        Dim wComRtn As Com01Def.Com01Err

        Dim wSBuilder As New System.Text.StringBuilder
        Dim wData As DataSet = Nothing
        Dim wRow As DataRow

        Try
            ' The output structure is reset first, so ExistLine and the fields hold initialized
            ' values whenever the read fails before the row is copied.
            PO_SubLine.Initialize()

            PO_ErrMsg = ""

            'データ読み込み
            wSBuilder.Length = 0
            wSBuilder.AppendLine("SELECT ")
            wSBuilder.AppendLine(" D07.KAZEI_CD, ")
            wSBuilder.AppendLine(" D07.ZEIRIT, ")
            wSBuilder.AppendLine(" D07.TANKA, ")
            wSBuilder.AppendLine(" D07.KIN, ")
            wSBuilder.AppendLine(" D07.ZEIOFF, ")
            wSBuilder.AppendLine(" D07.ZEI, ")
            wSBuilder.AppendLine(" D07.IKKATUZEI, ")
            wSBuilder.AppendLine(" D07.GENTANKA, ")
            wSBuilder.AppendLine(" D07.GENKA, ")
            wSBuilder.AppendLine(" D07.GEN_ZEIOFF, ")
            wSBuilder.AppendLine(" D07.GEN_ZEI, ")
            wSBuilder.AppendLine(" D07.CNTER ")
            wSBuilder.AppendLine("FROM ")
            wSBuilder.AppendLine(" D07_JYU_BD AS D07 ")
            wSBuilder.AppendLine("WHERE ")
            ' The integer keys are concatenated directly into the SQL, and the enum is written as
            ' its numeric value.
            wSBuilder.AppendLine(" D07.JDATA_NO = " & PI_JDataNo & " AND ")
            wSBuilder.AppendLine(" D07.JMEI_SEQ = " & PI_JMeiSeq & " AND ")
            wSBuilder.AppendLine(" D07.GYO_SYU_FL = " & PI_GyoSyuFl & " AND ")
            ' Single quotes in the company code are doubled so the literal stays well formed
            ' inside the SQL text.
            wSBuilder.AppendLine(" D07.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            wData = New DataSet
            ' A nonzero result from ExecuteAdapter is checked before the table is touched.
            wComRtn = FK01.gcnnMain.ExecuteAdapter(wSBuilder.ToString, wData, "")

            If wComRtn <> 0 Then
                ' Com01Err.Inv is treated as no matching data and returns 15 with an empty
                ' message. Any other error code returns -255 with a read-failure message.
                If wComRtn = Com01Def.Com01Err.Inv Then
                    '該当データなし
                    wReturn = 15
                    Exit Try
                Else
                    PO_ErrMsg = "受注データボディの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            ' Only the first row is used, so if several rows match the key only one is read.
            wRow = wData.Tables(0).Rows(0)

            ' ExistLine is set before the columns are converted. If a conversion throws, for
            ' example on a DBNull column, the structure is left partly filled with ExistLine True
            ' while the function returns -255.
            PO_SubLine.ExistLine = True

            ' The tax code is trimmed so that padding from a fixed-width column does not affect
            ' comparisons.
            PO_SubLine.KAZEI_CD = CStr(wRow("KAZEI_CD")).Trim
            PO_SubLine.ZEIRIT = CInt(wRow("ZEIRIT"))
            PO_SubLine.TANKA = CDec(wRow("TANKA"))
            PO_SubLine.KIN = CDec(wRow("KIN"))
            PO_SubLine.ZEIOFF = CDec(wRow("ZEIOFF"))
            PO_SubLine.ZEI = CDec(wRow("ZEI"))
            PO_SubLine.IKKATUZEI = CDec(wRow("IKKATUZEI"))

            PO_SubLine.GENTANKA = CDec(wRow("GENTANKA"))
            PO_SubLine.GENKA = CDec(wRow("GENKA"))
            PO_SubLine.GEN_ZEIOFF = CDec(wRow("GEN_ZEIOFF"))
            PO_SubLine.GEN_ZEI = CDec(wRow("GEN_ZEI"))
            PO_SubLine.CNTER = CInt(wRow("CNTER"))

            ' C_OK is set only after every column has been copied.
            wReturn = Com01Def.C_OK

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                .GetMethod().ReflectedType.ToString & vbCrLf & _
                .GetMethod().Name
            End With
        Finally
            ' Errors from disposing the DataSet are swallowed so that they cannot replace the
            ' return code or message set above.
            Try
                If wData IsNot Nothing Then
                    wData.Dispose()
                    wData = Nothing
                End If
            Catch ex As Exception
                'DataSet解放エラーは無視
            End Try
        End Try

        ' The return value is written outside the Try so it is returned for every path.
        Return wReturn

    End Function

#End Region

End Module
