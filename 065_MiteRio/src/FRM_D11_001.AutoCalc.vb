' Computes the derived figures of an entry row on this screen: total length, unit weight by shape,
' weight, cost, tax-inclusive unit price, amount and per-line consumption tax. Each method takes
' its inputs by value and writes its result through a ByRef argument; AutoCalc_LineZei writes two.
' AutoCalc_Jur takes a unit weight, and AutoCalc_Genka and AutoCalc_Kin take a weight, matching
' the outputs of AutoCalc_TaniJur and AutoCalc_Jur. Every method computes inside Try, range-checks
' the result, turns an OverflowException or out-of-range value into 0 in Finally, shows any
' message there, and only then assigns the output. Option Strict Off lets rounding-helper results
' and Double literals such as 3.1416 be used with Decimal values without explicit conversions.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_D11_001 : Inherits FRM_COM01_001

    ''===============================================================================

    ''===============================================================================
    ''' <summary>
    ''' 延べ長さ自動計算
    ''' </summary>
    ''' <param name="PI_TaniNagasa">(INT)単位長さ</param>
    ''' <param name="PI_Insu">(INT)員数</param>
    ''' <param name="PO_UriNagasa">(OUT)延べ長さ</param>
    ''' <remarks></remarks>
    ''===============================================================================
    Private Sub AutoCalc_UriNagasa(ByVal PI_TaniNagasa As Decimal, _
                                    ByVal PI_Insu As Decimal, _
                                    ByRef PO_UriNagasa As Decimal)

        '//エラーメッセージ用
        Dim ErrMsg As String = ""
        ' Set either by the range check or by an OverflowException. Finally reads it to replace
        ' the result with 0 and the message with the overflow text.
        Dim OverFlowFlg As Boolean = False

        '//初期化
        Dim UriNagasa_Calc As Decimal = 0

        ' Example: unit length 1500 and count 3 give 4500, which is rounded to
        ' gKetaNAGASA_SYOSU_CALC decimals with the UpDown kind and passes the ±9999999 check. With
        ' 5000000 and 2, the product 10000000 is out of range, so the output becomes 0 and the
        ' overflow message is shown.
        Try
            ' 延べ長さ＝単位長さ（mm）×員数
            UriNagasa_Calc = CDec(COM07_RoundDecimal(PI_TaniNagasa * PI_Insu, gKetaNAGASA_SYOSU_CALC, COM07.Com07_RoundKbn.UpDown))

            '//制限チェック
            If UriNagasa_Calc < -9999999 OrElse UriNagasa_Calc > 9999999 Then
                OverFlowFlg = True
            End If

        Catch oEx As OverflowException
            OverFlowFlg = True
        Catch ex As Exception
            ' Any other failure builds a message from the exception text plus the declaring type
            ' and name of the current method, which is frame 0 of a new StackTrace. If the
            ' rounding call itself threw, UriNagasa_Calc keeps its initial 0.
            ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Finally runs whether the Try completed or failed, so the zeroing and the message box
            ' always happen before the output is written. The overflow text replaces any exception
            ' message.
            If OverFlowFlg Then
                '//制限外の場合は０円を設定する
                UriNagasa_Calc = 0
                ErrMsg = "延べ長さの自動計算でオーバーフローしました。" & vbCrLf & _
                            "単位長さ、員数を再入力して下さい。"
            End If
            ' An empty ErrMsg means success. The box is modal, so the output parameter is assigned
            ' only after the user dismisses it.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

        '//出力パラメータ設定
        PO_UriNagasa = UriNagasa_Calc

    End Sub

    ''===============================================================================
    ''' <summary>
    ''' 単位重量自動計算
    ''' </summary>
    ''' <param name="PI_Sunpou1">(INT)寸法１</param>
    ''' <param name="PI_Sunpou2">(INT)寸法２</param>
    ''' <param name="PI_Sunpou3">(INT)寸法３</param>
    ''' <param name="PI_Sunpou4">(INT)寸法４</param>
    ''' <param name="PI_Hijyu">(INT)比重</param>
    ''' <param name="PI_Metuke">(INT)目付量</param>
    ''' <param name="PI_LotRenban">(IN)ロット連番</param>
    ''' <param name="PI_JurKeiFl">(IN)重量計区分</param>
    ''' <param name="PI_LotFl">(IN)ロットフラグ</param>
    ''' <param name="PO_TaniJur">(INT)入力された単位重量</param>
    ''' <remarks></remarks>
    ''===============================================================================
    Private Sub AutoCalc_TaniJur(ByVal PI_Sunpou1 As Decimal, _
                                ByVal PI_Sunpou2 As Decimal, _
                                ByVal PI_Sunpou3 As Decimal, _
                                ByVal PI_Sunpou4 As Decimal, _
                                ByVal PI_Hijyu As Decimal, _
                                ByVal PI_Metuke As Decimal, _
                                ByVal PI_LotRenban As Integer, _
                                ByVal PI_JurKeiFl As FKDef.genmJurKeiFl, _
                                ByVal PI_LotFl As FKDef.genmLotFl, _
                                ByRef PO_TaniJur As Decimal)

        '//エラーメッセージ用
        Dim ErrMsg As String = ""
        ' A unit weight is computed only when gunyMARUME_KEI_HOU is Jis. Under any other setting the
        ' unit weight the caller passed in is kept; for any 重量計区分 not handled below the output
        ' becomes 0.
        Dim OverFlowFlg As Boolean = False

        '//初期化
        Dim TaniJur_Calc As Decimal = 0
        Dim Sunpou1 As Decimal = 0
        Dim Sunpou2 As Decimal = 0
        Dim Sunpou4 As Decimal = 0
        ' Hijyu is a working copy because the Kan and Maru branches overwrite it with a π-scaled
        ' value, while PI_Hijyu stays as entered.
        Dim Hijyu As Decimal = 0
        ' Filled only in the Coil branch by FK13Lot.GetLotInputInfo. Initialize runs first, so its
        ' fields start from known values even when that lookup is skipped.
        Dim typeLotInfo As New FK13Lot.gtypeLotInputInfo
        Try

            '//処理開始
            Sunpou1 = PI_Sunpou1
            Sunpou2 = PI_Sunpou2
            Sunpou4 = PI_Sunpou4
            Hijyu = PI_Hijyu

            '//ロット在庫情報の初期化
            typeLotInfo.Initialize()

            '//単位丸め形態区分 が　$01(JIS)の場合
            If gunyMARUME_KEI_HOU = FKDef.genmMarumeKeiHou.Jis Then
                '//重量計区分　による 丸め処理で単位重量計算する
                Select Case PI_JurKeiFl
                    ' Hijyu becomes gravity×3.1416/1000, rounded to 4 decimals. Then
                    ' (dim1−dim2)×dim2×Hijyu is rounded to 3 decimals, multiplied by dim4, divided
                    ' by 1000 and rounded to 3 decimals again. The intermediate roundings mean the
                    ' result can differ slightly from evaluating the whole product at once.
                    Case FKDef.genmJurKeiFl.Kan              '管
                        '////円周率　丸め区分 に従って丸め処理
                        Hijyu = COM07_MarumeEx(Hijyu * 3.1416 / 1000, 4)
                        '////単位重量＝比重ｘπｘｑｘ（寸１-寸２）/(4･10^6)
                        TaniJur_Calc = COM07_MarumeEx((CDec(COM07_MarumeEx((Sunpou1 - Sunpou2) * Sunpou2 * Hijyu, 3)) * Sunpou4) / 1000, 3)

                    ' This branch uses the same scaled gravity as Kan, applied to the square of
                    ' half of dim1, so only dim1 and dim4 matter. Example: gravity 7.85 gives
                    ' 0.02466… and rounds to 0.0247. dim1 20 gives 10×10=100, and 100×0.0247=2.47.
                    ' With dim4 1000, 2.47×1000/1000 = 2.47.
                    Case FKDef.genmJurKeiFl.Maru             '丸
                        '////円周率　丸め区分 に従って丸め処理
                        Hijyu = COM07_MarumeEx((Hijyu * 3.1416) / 1000, 4)
                        '////単位重量＝比重ｘπｘｑｘ（寸１)2 /(4･1･10^(-6))に従って計算する
                        TaniJur_Calc = COM07_MarumeEx(CDec(COM07_MarumeEx((((Sunpou1 / 2) * (Sunpou1 / 2)) * Hijyu), 3)) * Sunpou4 / 1000, 3)

                    ' Example: dim1 50, dim2 10 and gravity 7.85 give 3925/1000 = 3.925. With dim4
                    ' 1000, that becomes 3.925×1000/1000 = 3.925.
                    Case FKDef.genmJurKeiFl.FlatBar          '平棒
                        '////単位重量=寸法１・寸法２・比重・寸法４・1･10^(-6)
                        TaniJur_Calc = COM07_MarumeEx((CDec(COM07_MarumeEx((Sunpou1 * Sunpou2 * Hijyu) / 1000, 3)) * Sunpou4) / 1000, 3)

                    ' This is the only branch that reads PI_Metuke, which is added to the per-area
                    ' weight before multiplying by the area.
                    Case FKDef.genmJurKeiFl.Ita              '板
                        '////単位重量=寸法２・寸法４・比重・1･10^(-6)
                        Dim dHijyutmp As Decimal = 0
                        ' The area dim2×dim4/1000000 and the product dim1×gravity are each rounded
                        ' to 4 decimals before they are combined. Example: dim2 1000 and dim4 2000
                        ' give area 2. dim1 2 with gravity 7.85 gives 15.7, plus Metuke 0, so the
                        ' unit weight is 2×15.7 = 31.4.
                        Dim dMensekitmp As Decimal = COM07_MarumeEx(Sunpou2 * Sunpou4 / 1000000, 4)      '一旦、面積を求める
                        dHijyutmp = COM07_MarumeEx(Sunpou1 * Hijyu, 4)                  '一旦、比重を求める
                        dHijyutmp = dHijyutmp + PI_Metuke                               '目付量を加算する
                        TaniJur_Calc = COM07_MarumeEx(dMensekitmp * dHijyutmp, 3)

                    ' Follows the Maru pattern, but the constant 3.464 and the raw gravity replace
                    ' the scaled gravity, and the /1000 is applied before the first rounding.
                    Case FKDef.genmJurKeiFl.Rokkaku          '六角
                        '////単位重量=(寸法１/2)2･3.464･寸法４･比重・1･10^(-6)
                        TaniJur_Calc = COM07_MarumeEx(CDec(COM07_MarumeEx(((Sunpou1 / 2) * (Sunpou1 / 2)) * 3.464 * Hijyu / 1000, 3)) * Sunpou4 / 1000, 3)

                    ' A unit weight is derived from lot data only for a lot-managed row with a
                    ' nonzero lot serial. Otherwise, or when the lot data yields 0, the incoming
                    ' PO_TaniJur is kept.
                    Case FKDef.genmJurKeiFl.Coil              'コイル
                        '----Start 2013/6/13
                        If PI_LotFl = FKDef.genmLotFl.LOT And PI_LotRenban <> 0 Then
                            ' A nonzero return from the lookup leaves via Exit Try, so the limit
                            ' check and the fallback below are skipped. Finally shows whatever
                            ' ErrMsg then holds, and the output becomes 0 rather than the incoming
                            ' unit weight.
                            If FK13Lot.GetLotInputInfo(PI_LotRenban, typeLotInfo, ErrMsg, "") <> 0 Then
                                Exit Try
                            End If

                            ' Both divisors are tested first, so a zero lot count or zero lot dim2
                            ' skips the division and falls through to the fallback. Example: dim2
                            ' 500, lot weight 1000, lot count 2 and lot dim2 1000 give
                            ' 500×1000/2/1000 = 250.
                            If typeLotInfo.LOT_INSU <> 0 And typeLotInfo.LOT_SUNPOU_2 <> 0 Then
                                '////単位長さ expr = QA ・(q/員数)・(1/寸2(FT))
                                TaniJur_Calc = COM07_MarumeEx(((Sunpou2 * typeLotInfo.LOT_JUR / typeLotInfo.LOT_INSU) / typeLotInfo.LOT_SUNPOU_2), 3)
                            End If

                        End If
                        '----End 2013/6/13
                        If TaniJur_Calc = 0 Then
                            '----Start 2013/8/2
                            TaniJur_Calc = PO_TaniJur
                            '----End 2013/8/2
                        End If

                    ' These kinds take the unit weight as entered. AutoCalc_Jur later multiplies
                    ' it by the count or by the length.
                    Case FKDef.genmJurKeiFl.JurSur, FKDef.genmJurKeiFl.JurNagasaSur ' 定量数 or 重量長数(長さをmmからmへ) の場合、単位重量値を保持
                        '----Start 2013/8/2
                        TaniJur_Calc = PO_TaniJur
                        '----End 2013/8/2

                End Select
            Else
                ' The passed-through value is still subject to the range check below, so a
                ' negative entered unit weight becomes 0.
                TaniJur_Calc = PO_TaniJur
            End If

            '//制限チェック
            If 0 <= System.Convert.ToDouble(TaniJur_Calc) AndAlso System.Convert.ToDouble(TaniJur_Calc) <= 999999.999999 Then
            Else
                ' Only 0 through 999999.999999 is accepted, compared as Double, so negative
                ' weights are rejected as well. No overflow text is set in this method, so an
                ' out-of-range value becomes 0 without a message.
                OverFlowFlg = True
            End If

        Catch oEx As OverflowException
            OverFlowFlg = True
        Catch ex As Exception
            ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Zeroing covers the range failure and an OverflowException. Any other exception
            ' leaves TaniJur_Calc at whatever was assigned before the failure, and that value is
            ' returned.
            If OverFlowFlg Then
                '//制限外の場合は０円を設定する
                TaniJur_Calc = 0
            End If
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

        '//出力パラメータ設定
        PO_TaniJur = TaniJur_Calc

    End Sub


    ''===============================================================================
    ''' <summary>
    ''' 重量自動計算
    ''' </summary>
    ''' <param name="PI_JurKeiFl">(IN)重量計区分</param>
    ''' <param name="PI_TaniJur">(IN)単位重量</param>
    ''' <param name="PI_Sunpou4">(IN)寸法4</param>
    ''' <param name="PI_Insu">(IN)員数</param>
    ''' <param name="PO_Jur">(OUT)重量</param>
    ''' <remarks></remarks>
    ''===============================================================================
    Private Sub AutoCalc_Jur(ByVal PI_JurKeiFl As FKDef.genmJurKeiFl, _
                            ByVal PI_TaniJur As Decimal, _
                            ByVal PI_Sunpou4 As Decimal, _
                            ByVal PI_Insu As Decimal, _
                            ByVal PI_JurHsuFl As FKDef.genmJurHsuFl, _
                            ByRef PO_Jur As Decimal)
        '//エラーメッセージ用
        Dim ErrMsg As String = ""
        Dim OverFlowFlg As Boolean = False

        '//初期化
        Dim Jur_Calc As Decimal = 0


        ' Only the kinds listed in the two Case clauses produce a weight. Any other 重量計区分, or a
        ' 重量端数処理区分 outside the four handled values, leaves Jur_Calc at 0, which passes the range
        ' check and is returned.
        Try
            '重量計区分　場合、
            Select Case PI_JurKeiFl
                '----Start 2012/1/31
                Case FKDef.genmJurKeiFl.Kan, FKDef.genmJurKeiFl.Maru, FKDef.genmJurKeiFl.Ita, _
                        FKDef.genmJurKeiFl.JurSur, FKDef.genmJurKeiFl.Rokkaku, FKDef.genmJurKeiFl.FlatBar, _
                        FKDef.genmJurKeiFl.Coil

                    '----End 2012/1/31
                    '  次の定義により必要なら丸め区分で丸める
                    '単位重量*員数　　　→　重量　
                    Select Case PI_JurHsuFl

                        ' $01 rounds the weight × count product with COM07_MarumeEx to 1 decimal.
                        Case FKDef.genmJurHsuFl.MarumeJis           '$01:四捨五入(JIS)
                            '//重量=単位重量*員数 の値をJIS丸め処理（四捨五入）
                            Jur_Calc = COM07_MarumeEx(PI_TaniJur * PI_Insu, 1)

                        ' $02 rounds to a whole number with the UpDown kind. Example: unit weight
                        ' 3.925 × count 4 = 15.7, which becomes 16 here, whereas $01 keeps one
                        ' decimal.
                        Case FKDef.genmJurHsuFl.MarumeUpDown        '$02:四捨五入
                            '//戻り値＝単位重量 * 員数
                            Jur_Calc = COM07_RoundDecimal(PI_TaniJur * PI_Insu, 0, Com07.Com07_RoundKbn.UpDown)

                        ' $03 and $04 both use the configured gKetaJUR_SYOSU_CALC decimals. $03
                        ' calls COM07_MarumeEx with a third argument of False.
                        Case FKDef.genmJurHsuFl.UnyouJis            '$03:運用上の端数処理(JIS)
                            '//戻り値＝単位重量 * 員数
                            Jur_Calc = COM07_MarumeEx(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, False)

                        ' The code passes the Down kind to COM07_RoundDecimal.
                        Case FKDef.genmJurHsuFl.UnyouDown           '$04:運用上の端数処理(切捨て)
                            '//戻り値=単位重量 * 員数 の値を　重量小数桁　によってJIS丸め処理（四捨五入）
                            Jur_Calc = COM07_RoundDecimal(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down)

                    End Select

                ' This branch computes weight by length. dim4 is converted from mm to metres,
                ' multiplied by the unit weight and rounded to 3 decimals, and only then is the
                ' count applied. Example: dim4 2500 becomes 2.5, unit weight 4 gives 10, and count
                ' 3 gives 30 before the final rounding.
                Case FKDef.genmJurKeiFl.JurNagasaSur    '長数(寸法4がmmで入っているので、mに直す為割る1000をかける

                    ' PI_Sunpou4 is ByVal, so this reassignment changes only the local copy, not
                    ' the caller's value.
                    PI_Sunpou4 = PI_Sunpou4 / 1000

                    Dim Jur_Cal As Decimal
                    '//計算式：単価　×　寸法4
                    '//戻り値：重量
                    Jur_Cal = COM07_MarumeEx(PI_TaniJur * PI_Sunpou4, 3)

                    ' Applies the same four rounding rules as the shape kinds, but to the
                    ' per-piece weight Jur_Cal times the count.
                    Select Case PI_JurHsuFl

                        Case FKDef.genmJurHsuFl.MarumeJis
                            '//単位重量 * 員数
                            '//$01:四捨五入(JIS)
                            Jur_Calc = COM07_MarumeEx(Jur_Cal * PI_Insu, 1)

                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            '//単位重量 * 員数
                            '//$02:四捨五入
                            Jur_Calc = COM07_RoundDecimal(Jur_Cal * PI_Insu, 0, Com07.Com07_RoundKbn.UpDown)

                        Case FKDef.genmJurHsuFl.UnyouJis
                            '//単位重量 * 員数
                            '//$03:運用上の端数処理(JIS)
                            Jur_Calc = COM07_MarumeEx(Jur_Cal * PI_Insu, gKetaJUR_SYOSU_CALC, False)

                        Case FKDef.genmJurHsuFl.UnyouDown
                            '//単位重量 * 員数
                            '//$04:運用上の端数処理(切捨て)
                            Jur_Calc = COM07_RoundDecimal(Jur_Cal * PI_Insu, gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down)
                    End Select

            End Select

            '//制限チェック
            If -9999999 <= Jur_Calc AndAlso 9999999 >= Jur_Calc Then
            Else
                ' A weight outside ±9999999 is flagged and zeroed in Finally. No overflow text is
                ' set here, so the message box appears only when an exception message exists.
                OverFlowFlg = True
            End If
            If -9999999 <= Jur_Calc AndAlso 9999999 >= Jur_Calc Then

            Else
                OverFlowFlg = True
            End If

        Catch oEx As OverflowException
            OverFlowFlg = True
        Catch ex As Exception
            ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' The range case only zeroes the weight; the box below shows exception text alone.
            If OverFlowFlg Then
                '//制限外の場合
                Jur_Calc = 0
            End If
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

        '//出力パラメータ設定
        PO_Jur = Jur_Calc

    End Sub

    ''===============================================================================
    ''' <summary>
    ''' 原価自動計算
    ''' </summary>
    ''' <param name="PI_GTankaKbn">(INT)原単価区分</param>
    ''' <param name="PI_Insu">(INT)員数</param>
    ''' <param name="PI_Jur">(INT)重量</param>
    ''' <param name="PI_GenTanka">(INT)原単価</param>
    ''' <param name="PI_KngHsuFl">(IN)金額端数処理区分</param>
    ''' <param name="PO_Genka">(OUT)原価</param>
    ''' <remarks></remarks>
    ''===============================================================================
    Private Sub AutoCalc_Genka(ByVal PI_GTankaKbn As String, _
                                    ByVal PI_Insu As Decimal, _
                                    ByVal PI_Jur As Decimal, _
                                    ByVal PI_GenTanka As Decimal, _
                                    ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, _
                                    ByRef PO_Genka As Decimal)
        '//エラーメッセージ用
        Dim ErrMsg As String = ""
        Dim OverFlowFlg As Boolean = False

        '//初期化
        Dim Genka_Calc As Decimal = 0

        ' Only the exact string "K" selects weight × cost unit price. Every other value, including
        ' "S" and an empty string, uses count × cost unit price. The product is rounded to whole
        ' units with the UpDown kind. Example: weight 15.7 × 100 = 1570, and count 3 × 250 = 750.
        Try
            '//原価 ＝ [K]の場合(PI_GTankaKbn="K")　重量＊原単価
            '　　　　 [S]の場合(PI_GTankaKbn="S")　員数＊原単価
            If PI_GTankaKbn = "K" Then
                Genka_Calc = COM07_RoundDecimal(PI_Jur * PI_GenTanka, 0, Com07.Com07_RoundKbn.UpDown)
            Else
                Genka_Calc = COM07_RoundDecimal(PI_Insu * PI_GenTanka, 0, Com07.Com07_RoundKbn.UpDown)
            End If

            '//制限チェック
            If -999999999 <= Genka_Calc AndAlso 9999999999 >= Genka_Calc Then
            Else
                ' The accepted range is -999999999 through 9999999999 as written. Outside it, the
                ' cost becomes 0 and the overflow message asking to re-enter count, weight and
                ' cost price is shown.
                OverFlowFlg = True
            End If

        Catch oEx As OverflowException
            OverFlowFlg = True
        Catch ex As Exception
            ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If OverFlowFlg Then
                '//制限外の場合
                Genka_Calc = 0
                ErrMsg = "原価の自動計算でオーバーフローしました。" & vbCrLf & _
                            "員数、重量、原単価を再入力して下さい。"
            End If
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

        '//出力パラメータ設定
        PO_Genka = Genka_Calc

    End Sub

    ''===============================================================================
    ''' <summary>
    ''' 内税自動計算
    ''' </summary>
    ''' <param name="PI_TankaNuki">(IN)単価(抜き)</param>
    ''' <param name="PI_Zeirit">(INT)税率</param>
    ''' <param name="PI_KngHsuFl">(IN)金額端数処理区分</param>
    ''' <param name="PI_TankaKomu">(OUT)単価(込み)</param>
    ''' <remarks>自動計算を実施し、項目に値を設定する</remarks>
    ''===============================================================================
    Private Sub AutoCalc_TankaUti(ByVal PI_TankaNuki As Decimal, _
                                  ByVal PI_Zeirit As Decimal, _
                                  ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, _
                                  ByRef PI_TankaKomu As Decimal)

        '//エラーメッセージ用
        Dim ErrMsg As String = ""
        Dim OverFlowFlg As Boolean = False

        '//初期化
        Dim TankaKomu_Calc As Decimal = 0

        Try
            ' The tax rate is a percentage: price × (1 + rate/100), rounded to
            ' gKetaTANKA_SYOSU_CALC decimals with the caller's amount rounding kind. Example: 1000
            ' at a rate of 10 gives 1100. The parameter PI_TankaKomu is ByRef despite its name and
            ' receives the result.
            TankaKomu_Calc = COM07_RoundDecimal(PI_TankaNuki * (1 + (PI_Zeirit / 100)), gKetaTANKA_SYOSU_CALC, PI_KngHsuFl, True)

            '//制限チェック
            If -999999999 <= TankaKomu_Calc AndAlso 999999999 >= TankaKomu_Calc Then
            Else
                ' The accepted range is ±999999999. Outside it, the price becomes 0 and the
                ' re-entry message is shown.
                OverFlowFlg = True
            End If

        Catch oEx As OverflowException
            OverFlowFlg = True
        Catch ex As Exception
            ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If OverFlowFlg Then
                '//制限外の場合
                TankaKomu_Calc = 0
                ErrMsg = "内税単価の自動計算でオーバーフローしました。" & vbCrLf & _
                         "単価を再入力してください"
            End If
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

        '//出力パラメータ設定
        PI_TankaKomu = TankaKomu_Calc

    End Sub

    ''===============================================================================
    ''' <summary>
    ''' 金額の自動計算
    ''' </summary>
    ''' <param name="PI_TankaKbn">(INT)単価区分</param>
    ''' <param name="PI_Insu">(INT)員数</param>
    ''' <param name="PI_Jur">(INT)重量</param>
    ''' <param name="PI_Tanka">(INT)単価</param>
    ''' <param name="PI_KngHsuFl">(IN)金額端数処理区分</param>
    ''' <param name="PO_Kin">(OUT)金額</param>
    ''' <remarks>自動計算を実施し、項目に値を設定する</remarks>
    ''===============================================================================
    Private Sub AutoCalc_Kin(ByVal PI_TankaKbn As String, _
                            ByVal PI_Insu As Decimal, _
                            ByVal PI_Jur As Decimal, _
                            ByVal PI_Tanka As Decimal, _
                            ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, _
                            ByRef PO_Kin As Decimal)

        '//エラーメッセージ用
        Dim ErrMsg As String = ""
        Dim OverFlowFlg As Boolean = False

        '//初期化
        Dim Kin_Calc As Decimal = 0

        ' Uses the same "K"/other selection as AutoCalc_Genka, but rounds to whole units with the
        ' caller's PI_KngHsuFl and the extra True argument that AutoCalc_TankaUti also passes.
        ' Example: count 3 × price 250.5 = 751.5, and how that is rounded depends on PI_KngHsuFl.
        Try
            '金額 ＝ [K]の場合(PI_TankaKbn="K")　重量＊単価
            '　　　　[S]の場合(PI_TankaKbn="S")　員数＊単価
            If PI_TankaKbn = "K" Then
                Kin_Calc = COM07_RoundDecimal(PI_Jur * PI_Tanka, 0, PI_KngHsuFl, True)
            Else
                Kin_Calc = COM07_RoundDecimal(PI_Insu * PI_Tanka, 0, PI_KngHsuFl, True)
            End If

            '//制限チェック
            If -999999999 <= Kin_Calc AndAlso 9999999999 >= Kin_Calc Then
            Else
                ' Uses the same bounds as the cost check. Outside them, the amount becomes 0 and
                ' the message asks to re-enter count, weight and price.
                OverFlowFlg = True
            End If

        Catch oEx As OverflowException
            OverFlowFlg = True
        Catch ex As Exception
            ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If OverFlowFlg Then
                '//制限外の場合
                Kin_Calc = 0
                ErrMsg = "金額の自動計算でオーバーフローしました。" & vbCrLf & _
                            "員数、重量、単価を再入力して下さい。"
            End If
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

        '//出力パラメータ設定
        PO_Kin = Kin_Calc

    End Sub

    ''===============================================================================
    ''' <summary>
    ''' 行別消費税
    ''' </summary>
    ''' <param name="PI_Kin">(IN)金額</param>
    ''' <param name="PI_TaxProcFl">(IN)消費税処理区分</param>
    ''' <param name="PI_TaxHsuFl">(IN)消費税端数処理区分</param>
    ''' <param name="PI_Zeirit">(IN)消費税率</param>
    ''' <param name="PO_Zeioff">(OUT)消費税対象額</param>
    ''' <param name="PO_Zei">(OUT)消費税額</param>
    ''' <remarks></remarks>
    ''===============================================================================
    Private Sub AutoCalc_LineZei(ByVal PI_Kin As Decimal, _
                                 ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, _
                                 ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, _
                                 ByVal PI_Zeirit As Integer, _
                                 ByRef PO_Zeioff As Decimal, _
                                 ByRef PO_Zei As Decimal)

        '//エラーメッセージ用
        Dim ErrMsg As String = ""
        Dim OverFlowFlg As Boolean = False

        '//初期化
        Dim Zei As Decimal = 0
        Dim Zeioff As Decimal = 0

        ' The processing kind selects the COM07_CalcZeiOff mode: DenUti uses Uti (内税), and the
        ' three Soto kinds use Soto. The taxable base and the tax come back through that call's
        ' last two arguments.
        Try
            '//消費税処理区分による処理
            Select Case PI_TaxProcFl
                '//内税
                Case FKDef.genmTaxProcFl.DenUti
                    '//内税計算
                    COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Uti, PI_TaxHsuFl, Zeioff, Zei)
                    '//外税
                Case FKDef.genmTaxProcFl.SeiqSoto, FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    '//外税計算
                    COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Soto, PI_TaxHsuFl, Zeioff, Zei)
                ' Any other processing kind makes the full amount the taxable base with zero tax.
                ' Example: an amount of 5000 yields 5000 and 0.
                Case Else
                    Zeioff = PI_Kin
                    Zei = 0
            End Select

            '//制限チェック
            If -999999999 <= Zeioff AndAlso 9999999999 >= Zeioff AndAlso _
                -999999999 <= Zei AndAlso 9999999999 >= Zei Then
            Else
                ' Both the taxable base and the tax must fall within -999999999 through
                ' 9999999999. If either fails, both outputs are zeroed together.
                OverFlowFlg = True
            End If

        Catch oEx As OverflowException
            OverFlowFlg = True
        Catch ex As Exception
            ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If OverFlowFlg Then
                '//制限外の場合
                Zei = 0
                Zeioff = 0
                ErrMsg = "行別消費税の自動計算でオーバーフローしました。" & vbCrLf & _
                            "員数、重量、単価、原単価を再入力して下さい。"
            End If
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

        '//出力パラメータ設定
        PO_Zei = Zei
        ' Both outputs are written on every path, including after an exception, so the caller
        ' never keeps a value from before the call.
        PO_Zeioff = Zeioff

    End Sub

End Class
