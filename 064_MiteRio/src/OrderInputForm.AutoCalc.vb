' Calculates the derived figures of an order line and starts the registration of an order. The
' AutoCalc methods turn inputs into outputs that can feed one another: unit weight from
' dimensions, specific gravity or lot data; total weight from unit weight and count; cost and
' amount from weight or count times a unit price; a tax-inclusive unit price; and the tax of one
' line. Each AutoCalc method writes its result through a ByRef parameter. On overflow, each
' replaces that result with 0. SubDataInsert reads the spread and header into structures,
' validates them, optionally checks stock allocation, fills m_BgKousin and hands the insert to the
' bgwKousin background worker. A failure before that point is stored in m_BgKousin and passed to
' SubAfterKousinBtn.
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    '受注用スプレッドレイアウト

    '受注入力モジュール


    Private Sub AutoCalc_TaniJur(ByVal PI_Sunpou1 As Decimal _
                           , ByVal PI_Sunpou2 As Decimal _
                           , ByVal PI_Sunpou3 As Decimal _
                           , ByVal PI_Sunpou4 As Decimal _
                           , ByVal PI_Hijyu As Decimal _
                           , ByVal PI_Metuke As Decimal _
                           , ByVal PI_LotRenban As Integer _
                           , ByVal PI_JurKeiFl As FKDef.genmJurKeiFl _
                           , ByVal PI_LotFl As FKDef.genmLotFl _
                           , ByRef PO_TaniJur As Decimal)
        ' PO_TaniJur is both the fallback input and the output. JurSur and JurNagasaSur, a coil
        ' without lot data, and any rounding method other than JIS hand the incoming value back
        ' unchanged. A shape not named in the Select returns 0. Results outside 0 to 999999.999999
        ' and overflow exceptions give 0 without a message. Other exceptions show their text.
        Dim wMsg As String = ""
        Dim wOverFlowFl As Boolean = False
        Dim wTaniJur As Decimal  '単位重量の自動計算用

        wTaniJur = 0.0
        Try
            ' Working copies of the inputs. Only wHijyu is reassigned, in the Kan and Maru
            ' branches, where it becomes a π-based factor rounded to 4 places.
            Dim wSnp1 As Decimal = PI_Sunpou1
            Dim wSnp2 As Decimal = PI_Sunpou2
            Dim wSnp4 As Decimal = PI_Sunpou4
            Dim wHijyu As Decimal = PI_Hijyu
            Dim wLotInf As New FK13Lot.gtypeLotInputInfo

            'ロット情報の初期化
            wLotInf.Initialize()

            ' Every shape formula sits inside this branch. Under any other rounding method the
            ' incoming value is kept for every shape.
            If FK01.gunyMARUME_KEI_HOU = FKDef.genmMarumeKeiHou.Jis Then
                'JIS丸め
                Select Case PI_JurKeiFl
                    '管
                    Case FKDef.genmJurKeiFl.Kan
                        ' Factor for round sections: gravity × 3.1416 / 1000, rounded to 4 places.
                        ' Example: gravity 7.85 gives 0.02466156, which rounds to 0.0247.
                        wHijyu = COM07_MarumeEx((wHijyu * 3.1416 / 1000) _
                                                , 4 _
                                                , True)
                        ' (Sunpou1 − Sunpou2) × Sunpou2 × factor, rounded to 3 places, then ×
                        ' Sunpou4 / 1000 and rounded to 3 again. CDec keeps the second step in
                        ' Decimal. Example: Sunpou1 60, Sunpou2 4, factor 0.0247 gives 5.5328,
                        ' which rounds to 5.533. Sunpou4 2000 then gives 11.066. A Sunpou2 larger
                        ' than Sunpou1 gives a negative value, which the range check turns into 0.
                        wTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx((wSnp1 - wSnp2) * wSnp2 * wHijyu _
                                                                 , 3 _
                                                                 , True)) _
                                                  * wSnp4 / 1000 _
                                                  , 3 _
                                                  , True)

                        '丸
                    Case FKDef.genmJurKeiFl.Maru
                        wHijyu = COM07_MarumeEx((wHijyu * 3.1416 / 1000) _
                                                , 4 _
                                                , True)
                        ' (Sunpou1 / 2)² × the same factor; Sunpou2 is not used. Example: Sunpou1
                        ' 20 with factor 0.0247 gives 100 × 0.0247 = 2.47. Sunpou4 1000 then gives
                        ' 2.470.
                        wTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx((wSnp1 / 2) * (wSnp1 / 2) * wHijyu _
                                                                 , 3 _
                                                                 , True)) _
                                                  * wSnp4 / 1000 _
                                                  , 3 _
                                                  , True)

                        '平鋼
                    Case FKDef.genmJurKeiFl.FlatBar
                        ' Sunpou1 × Sunpou2 × gravity / 1000, with no π factor, rounded to 3
                        ' places, then scaled by Sunpou4 / 1000. Example: 6 × 50 × 7.85 / 1000 =
                        ' 2.355. Sunpou4 3000 then gives 7.065.
                        wTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx(wSnp1 * wSnp2 * wHijyu / 1000 _
                                                                 , 3 _
                                                                , True)) _
                                                  * wSnp4 / 1000 _
                                                  , 3 _
                                                  , True)


                        '板
                    Case FKDef.genmJurKeiFl.Ita
                        ' Area times weight per unit area. Sunpou4 is part of the area here, not a
                        ' length multiplier, and PI_Metuke is used by this shape only. Example:
                        ' Sunpou2 1000 and Sunpou4 2000 give area 2.0000. Sunpou1 3 × gravity 7.85
                        ' = 23.55, plus PI_Metuke 0, gives 23.55. The result is 2 × 23.55 =
                        ' 47.100.
                        Dim wMenseki As Decimal = 0
                        Dim wKanseki As Decimal

                        wMenseki = COM07_MarumeEx((wSnp2 * wSnp4) / 1000000 _
                                                  , 4 _
                                                  , True)
                        wKanseki = CDec(COM07_MarumeEx(wSnp1 * wHijyu _
                                                  , 4 _
                                                  , True)) + _
                                    PI_Metuke

                        wTaniJur = COM07_MarumeEx(wMenseki * wKanseki _
                                                  , 3 _
                                                  , True)


                        '六角
                    Case FKDef.genmJurKeiFl.Rokkaku
                        ' (Sunpou1 / 2)² × 3.464 × gravity / 1000, rounded to 3 places, then
                        ' scaled by Sunpou4 / 1000. Example: Sunpou1 10 and gravity 7.85 give 25 ×
                        ' 3.464 × 7.85 / 1000 = 0.67981, which rounds to 0.680. Sunpou4 1000 keeps
                        ' 0.680.
                        wTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx((wSnp1 / 2) * (wSnp1 / 2) * 3.464 * wHijyu / 1000 _
                                                                 , 3 _
                                                                 , True)) _
                                                  * wSnp4 / 1000 _
                                                  , 3 _
                                                  , True)

                        'コイル
                    Case FKDef.genmJurKeiFl.Coil
                        ' Lot data is read only for a lot-managed line with a nonzero serial. A
                        ' nonzero return from GetLotInputInfo leaves the Try at once and skips the
                        ' fallback below. The output then becomes 0, and any message it left in
                        ' wMsg is shown by Finally.
                        If (PI_LotFl = FKDef.genmLotFl.LOT And PI_LotRenban <> 0) Then
                            If (FK13Lot.GetLotInputInfo(PI_LotRenban, wLotInf, wMsg, "") <> 0) Then Exit Try

                            ' A zero lot count or zero lot Sunpou2 would divide by zero, so the
                            ' calculation is skipped and the fallback applies. Otherwise the
                            ' result is Sunpou2 × lot weight / lot count / lot Sunpou2. Example:
                            ' 500 × 1200 / 2 / 1000 = 300.000.
                            If (wLotInf.LOT_INSU = 0 Or wLotInf.LOT_SUNPOU_2 = 0) Then
                            Else
                                '単位重量の自動計算
                                wTaniJur = COM07_MarumeEx(((wSnp2 * wLotInf.LOT_JUR) / wLotInf.LOT_INSU) / wLotInf.LOT_SUNPOU_2 _
                                                          , 3 _
                                                          , True)
                            End If
                        End If

                        'コイルに寸法がないのにカーソルがはいってエラーになるため追加
                        'もともと値があった場合は上記にて計算されるため条件を追加
                        If (wTaniJur <> 0) Then
                        Else
                            ' A computed value of exactly 0 is also replaced by the incoming
                            ' value.
                            wTaniJur = PO_TaniJur
                        End If

                    Case FKDef.genmJurKeiFl.JurSur, _
                         FKDef.genmJurKeiFl.JurNagasaSur
                        wTaniJur = PO_TaniJur
                End Select
            Else
                wTaniJur = PO_TaniJur
            End If

            ' Negative results fail this check as well. With no message set, the caller only sees
            ' 0.
            If 0.0 <= wTaniJur AndAlso wTaniJur <= 999999.999999 Then
            Else
                wOverFlowFl = True
            End If


        Catch oExcept As OverflowException
            ' オーバフロー等の例外
            wOverFlowFl = True
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names the class
            ' and method where the error was caught.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            ' This block also runs after Exit Try and after exceptions. After an exception other
            ' than overflow, the output keeps whatever wTaniJur held when the error occurred.
            If wOverFlowFl = True Then wTaniJur = 0

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The output is assigned after the Try, so it is replaced on every handled path, including
        ' errors.
        PO_TaniJur = wTaniJur

    End Sub

    ''' <summary>
    ''' Total weight from unit weight and count. Every listed shape except JurNagasaSur multiplies
    ''' the unit weight by PI_Insu directly. JurNagasaSur first scales the unit weight by Sunpou4 /
    ''' 1000, rounded to 3 places. PI_JurHsuFl then picks the rounding: MarumeJis to 1 place,
    ''' MarumeUpDown to 0 places, UnyouJis and UnyouDown to FK01.gKetaJUR_SYOSU_CALC places. An
    ''' uncovered shape or flag leaves 0. A result beyond ±9999999 becomes 0 silently.
    ''' </summary>
    Private Sub AutoCalc_Jur(ByVal PI_JurKeiFl As FKDef.genmJurKeiFl _
                               , ByVal PI_TaniJur As Decimal _
                               , ByVal PI_Sunpou4 As Decimal _
                               , ByVal PI_Insu As Decimal _
                               , ByVal PI_JurHsuFl As FKDef.genmJurHsuFl _
                               , ByRef PO_Jur As Decimal)
        Dim wMsg As String = ""
        Dim wOverFlowFl As Boolean = False
        ' In this method wTaniJur holds the total weight that is returned in PO_Jur.
        Dim wTaniJur As Decimal  '単位重量の自動計算用

        wTaniJur = 0.0
        Try
            Select Case PI_JurKeiFl
                Case FKDef.genmJurKeiFl.Kan, _
                     FKDef.genmJurKeiFl.Maru, _
                     FKDef.genmJurKeiFl.Ita, _
                     FKDef.genmJurKeiFl.JurSur, _
                     FKDef.genmJurKeiFl.Rokkaku, _
                     FKDef.genmJurKeiFl.FlatBar, _
                     FKDef.genmJurKeiFl.Coil
                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis
                            ' Example: unit weight 2.355 × count 4 = 9.42, which becomes 9.4.
                            wTaniJur = COM07_MarumeEx(PI_TaniJur * PI_Insu _
                                                     , 1 _
                                                     , True)
                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            wTaniJur = COM07_RoundDecimal(PI_TaniJur * PI_Insu _
                                                         , 0 _
                                                          , Com07.Com07_RoundKbn.UpDown _
                                                          , False)
                        Case FKDef.genmJurHsuFl.UnyouJis
                            wTaniJur = COM07_MarumeEx(PI_TaniJur * PI_Insu _
                                                      , FK01.gKetaJUR_SYOSU_CALC _
                                                      , False)
                        Case FKDef.genmJurHsuFl.UnyouDown
                            wTaniJur = COM07_RoundDecimal(PI_TaniJur * PI_Insu _
                                                          , FK01.gKetaJUR_SYOSU_CALC _
                                                          , Com07.Com07_RoundKbn.Down _
                                                          , False)
                    End Select

                Case FKDef.genmJurKeiFl.JurNagasaSur
                    Dim wTaniJur1 As Decimal

                    '単位重量、長さでの単位重量
                    wTaniJur1 = COM07_MarumeEx(PI_TaniJur * PI_Sunpou4 / 1000 _
                                               , 3 _
                                               , True)

                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis
                            wTaniJur = COM07_MarumeEx(wTaniJur1 * PI_Insu _
                                                      , 1 _
                                                      , True)
                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            wTaniJur = COM07_RoundDecimal(wTaniJur1 * PI_Insu _
                                                          , 0 _
                                                          , Com07.Com07_RoundKbn.UpDown _
                                                          , False)
                        Case FKDef.genmJurHsuFl.UnyouJis
                            wTaniJur = COM07_MarumeEx(wTaniJur1 * PI_Insu _
                                                      , FK01.gKetaJUR_SYOSU_CALC _
                                                      , False)
                        Case FKDef.genmJurHsuFl.UnyouDown
                            wTaniJur = COM07_RoundDecimal(wTaniJur1 * PI_Insu _
                                                          , FK01.gKetaJUR_SYOSU_CALC _
                                                          , Com07.Com07_RoundKbn.Down _
                                                          , False)
                    End Select
            End Select

            If (9999999 >= wTaniJur AndAlso wTaniJur >= -9999999) Then
            Else
                wOverFlowFl = True
            End If


        Catch oExcept As OverflowException
            ' オーバフロー等の例外
            wOverFlowFl = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If wOverFlowFl = True Then wTaniJur = 0

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PO_Jur = wTaniJur

    End Sub

    ''' <summary>
    ''' Cost is weight × unit cost when PI_GTankaKbn is "K", and count × unit cost for any other
    ''' value. The result is rounded to a whole number with the UpDown kind. Example: weight 12.5 ×
    ''' cost 180 = 2250. A result above 9999999999 or below −999999999, or an overflow exception,
    ''' gives 0.
    ''' </summary>
    Private Sub AutoCalc_Genka(ByVal PI_GTankaKbn As String _
                               , ByVal PI_Insu As Decimal _
                               , ByVal PI_Jur As Decimal _
                               , ByVal PI_GenTanka As Decimal _
                               , ByVal PI_KngHsuFl As FKDef.genmKngHsuFl _
                               , ByRef PO_Genka As Decimal)
        Dim wMsg As String = ""
        Dim wOverFlowFl As Boolean = False
        Dim wGenka As Decimal  '原価の自動計算用

        wGenka = 0.0
        Try
            If PI_GTankaKbn = "K" Then
                wGenka = COM07_RoundDecimal(PI_Jur * PI_GenTanka _
                                        , 0 _
                                        , Com07.Com07_RoundKbn.UpDown _
                                        , False)

            Else
                wGenka = COM07_RoundDecimal(PI_Insu * PI_GenTanka _
                                        , 0 _
                                        , Com07.Com07_RoundKbn.UpDown _
                                        , False)
            End If


            If (9999999999 >= wGenka AndAlso wGenka >= -999999999) Then
            Else
                wOverFlowFl = True
            End If

        Catch oExcept As OverflowException
            ' オーバフロー等の例外
            wOverFlowFl = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            ' Unlike AutoCalc_TaniJur and AutoCalc_Jur, overflow here also shows a fixed message
            ' asking for count, weight and unit cost to be entered again.
            If wOverFlowFl = True Then
                wGenka = 0
                wMsg = "原価の自動計算でオーバーフローしました。" & vbCrLf _
                     & "員数、重量、原単価を再入力して下さい。"
            End If

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PO_Genka = wGenka

    End Sub

    ''' <summary>
    ''' Tax-inclusive unit price: PI_TankaNuki × (1 + PI_Zeirit / 100), rounded to
    ''' FK01.gKetaTANKA_SYOSU_CALC places with the rounding kind in PI_KngHsuFl. Example: 1000 at
    ''' rate 10 gives 1100. The result leaves through the ByRef PI_TankaKomu. Beyond ±999999999 it
    ''' becomes 0, and a message asks for the price again.
    ''' </summary>
    Private Sub AutoCalc_TankaUti(ByVal PI_TankaNuki As Decimal _
                                   , ByVal PI_Zeirit As Decimal _
                                   , ByVal PI_KngHsuFl As FKDef.genmKngHsuFl _
                                   , ByRef PI_TankaKomu As Decimal)
        Dim wMsg As String = ""
        Dim wOverFlowFl As Boolean = False
        Dim wTanka As Decimal  '単価の自動計算用

        wTanka = 0.0
        Try
            wTanka = COM07_RoundDecimal(PI_TankaNuki _
                                        * (1 + (PI_Zeirit / 100)) _
                                        , FK01.gKetaTANKA_SYOSU_CALC _
                                        , PI_KngHsuFl _
                                        , True)

            If (999999999 >= wTanka AndAlso wTanka >= -999999999) Then
            Else
                wOverFlowFl = True
            End If

        Catch oExcept As OverflowException
            ' オーバフロー等の例外
            wOverFlowFl = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If wOverFlowFl = True Then
                wTanka = 0
                wMsg = "内税単価の自動計算でオーバーフローしました。" & vbCrLf _
                     & "単価を再入力してください"
            End If

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PI_TankaKomu = wTanka

    End Sub

    ''' <summary>
    ''' Line amount, chosen like the cost: weight × price for "K", count × price otherwise. It is
    ''' rounded to a whole number with the kind passed in PI_KngHsuFl. Example: count 3 × price 1250
    ''' = 3750. The range limits and the zero-and-message rule on overflow match AutoCalc_Genka,
    ''' with its own message.
    ''' </summary>
    Private Sub AutoCalc_Kin(ByVal PI_TankaKbn As String _
                               , ByVal PI_Insu As Decimal _
                               , ByVal PI_Jur As Decimal _
                               , ByVal PI_Tanka As Decimal _
                               , ByVal PI_KngHsuFl As FKDef.genmKngHsuFl _
                               , ByRef PO_Kin As Decimal)
        Dim wMsg As String = ""
        Dim wOverFlowFl As Boolean = False
        Dim wKin As Decimal  '金額の自動計算用

        wKin = 0.0
        Try
            If PI_TankaKbn = "K" Then
                wKin = COM07_RoundDecimal(PI_Jur * PI_Tanka _
                                          , 0 _
                                          , PI_KngHsuFl _
                                          , True)
            Else
                wKin = COM07_RoundDecimal(PI_Insu * PI_Tanka _
                                          , 0 _
                                          , PI_KngHsuFl _
                                          , True)
            End If

            If (9999999999 >= wKin AndAlso wKin >= -999999999) Then
            Else
                wOverFlowFl = True
            End If

        Catch oExcept As OverflowException
            ' オーバフロー等の例外
            wOverFlowFl = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If wOverFlowFl = True Then
                wKin = 0
                wMsg = "金額の自動計算でオーバーフローしました。" & vbCrLf _
                     & "員数、重量、単価を再入力して下さい。"
            End If

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PO_Kin = wKin

    End Sub

    ''' <summary>
    ''' Tax for one line amount. DenUti passes the amount to COM07_CalcZeiOff with the Uti class,
    ''' and the three Soto modes pass it with the Soto class. Any other mode returns the amount
    ''' unchanged in PO_Zeioff with zero tax. Both results must lie between −999999999 and
    ''' 9999999999; otherwise both become 0 and a message is shown.
    ''' </summary>
    Private Sub AutoCalc_LineZei(ByVal PI_Kin As Decimal _
                                   , ByVal PI_TaxProcFl As FKDef.genmTaxProcFl _
                                   , ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl _
                                   , ByVal PI_Zeirit As Integer _
                                   , ByRef PO_Zeioff As Decimal _
                                   , ByRef PO_Zei As Decimal)
        Dim wMsg As String = ""
        Dim wOverFlowFl As Boolean = False
        Dim wZei As Decimal
        Dim wZeioff As Decimal

        wZei = 0.0
        wZeioff = 0.0
        Try
            Select Case PI_TaxProcFl
                Case FKDef.genmTaxProcFl.DenUti
                    Call COM07_CalcZeiOff(PI_Kin _
                                          , PI_Zeirit _
                                          , Com07.Com07_Zeikbn.Uti _
                                          , PI_TaxHsuFl _
                                          , wZeioff _
                                          , wZei)

                Case FKDef.genmTaxProcFl.DenMeisaiSoto, _
                     FKDef.genmTaxProcFl.SeiqSoto, _
                     FKDef.genmTaxProcFl.DenSoto
                    Call COM07_CalcZeiOff(PI_Kin _
                                          , PI_Zeirit _
                                          , Com07.Com07_Zeikbn.Soto _
                                          , PI_TaxHsuFl _
                                          , wZeioff _
                                          , wZei)

                Case Else
                    wZeioff = PI_Kin
                    wZei = 0
            End Select

            If (9999999999 >= wZei AndAlso wZei >= -999999999) AndAlso _
               (9999999999 >= wZeioff AndAlso wZeioff >= -999999999) Then
            Else
                ' オーバフロー
                wOverFlowFl = True
            End If

        Catch oExcept As OverflowException
            ' オーバフロー等の例外
            wOverFlowFl = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString() + vbCrLf + sf.GetMethod.Name
        Finally
            If wOverFlowFl = True Then
                wZei = 0
                wZeioff = 0
                wMsg = "行別消費税の自動計算でオーバーフローしました。" & vbCrLf _
                     & "員数、重量、単価、原単価を再入力して下さい。"
            End If

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Both outputs are assigned together after the Try, so neither can be left from an earlier
        ' call.
        PO_Zei = wZei
        PO_Zeioff = wZeioff

    End Sub

    ''' <summary>
    ''' Registers the order in stages. Each stage returns 0 to continue, and any other value ends
    ''' the method. A nonzero return or an exception leaves through Finally with flgReado False,
    ''' which stores the message and cursor position in m_BgKousin and calls SubAfterKousinBtn. Only
    ''' when every stage and the stock check pass is the insert given to bgwKousin. On that path the
    ''' form stays disabled here and SubAfterKousinBtn is not called.
    ''' </summary>
    Private Sub SubDataInsert()
        Dim wMsg As String = ""
        Dim wErrCtrl As Control = Nothing
        Dim wErrRow As Integer = -1
        Dim wErrCol As Integer = -1
        Dim wRet As Integer

        Dim flgReado As Boolean = False


        Try
            ' Both flags are reset first, so a failed run carries no value from an earlier
            ' attempt. They are set again only after all checks pass.
            m_bLetSokudenSyukko = False
            _simultaneousShipType = DoujiHtuType.None
            CellUpdateFromEditor(btnF5)

            'バックグラウンド更新中に登録ボタンが使用できないように
            Me.Enabled = False

            'ログ出力
            Call FK01_WriteOpeLog("追加", "得意先コード: " & Me.txtTokskCd.Text _
                                        & ", 伝票日付: " & Me.txtDenYmd.Text.Trim)

            wRet = ReadSpdToList(wMsg)
            If wRet <> 0 Then Exit Sub

            ' ErrCheck_2 receives the error control and cell position variables. Whatever it
            ' leaves in them is what Finally copies into m_BgKousin to place the cursor.
            wRet = ErrCheck_2(wErrCtrl, wErrRow, wErrCol, wMsg)
            If wRet <> 0 Then Exit Sub

            wRet = ReadHdControlsToStruct(wMsg)
            If wRet <> 0 Then Exit Sub

            wRet = UpdateBdList(wMsg)
            If wRet <> 0 Then Exit Sub

            wRet = ReadZaikoHikiateToList(wMsg, False)
            If wRet <> 0 Then Exit Sub

            '在庫推奨チェック
            If gunyCHECK_ZAIKO <> 0 Then
                ' m_ZaikoChecked is reset to one element before the allocation rows are checked.
                ReDim m_ZaikoChecked(0)
                For ii As Integer = 0 To m_JyuNew.HikiateZaiko.Count - 1
                    ' Allocation rows marked for deletion are skipped.
                    If Not (m_JyuNew.HikiateZaiko(ii).KousinSiji = CLS_D06_Jyu.enmKouSiji.Del) Then
                        With m_JyuNew.HikiateZaiko(ii)
                            wRet = ZaikoCheck(.JYU_NOUKI_YMD _
                                              , .SOUKO_CD _
                                              , .SOUKO_RM _
                                              , .HIN_CD _
                                              , .SUNPOU_1, .SUNPOU_2, .SUNPOU_3, .SUNPOU_4 _
                                              , wMsg)
                        End With

                        ' 0 passes. 100 and 200 are treated as a warning or an error according to
                        ' gunyCHECK_ZAIKO. Any other value stops the insert with the cursor on
                        ' that row.
                        Select Case wRet
                            Case 0
                                '正常の場合
                            Case 100 _
                                , 200
                                If gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Warning Then
                                    'ワーニングの場合（勝手に検査する設定の場合でタブが非表示になる場合でもワーニングは出す）
                                    'エラーのある最初の項目にカーソルを移動する
                                    wErrRow = m_JyuNew.HikiateZaiko(ii).LINE_NO + m_SpdInfo.Fld(4).Dan
                                    wErrCol = m_SpdInfo.Fld(4).Retu

                                    ' The form is enabled only while the question is open, so the
                                    ' user can see the marked cell. It is disabled again right
                                    ' after the answer.
                                    Me.Enabled = True

                                    'エディットを非表示にする
                                    HideEditor(False)

                                    Me.DetailSpread.Focus()
                                    'エラーのある行にカーソルを移動する
                                    ShowEditor(wErrRow, wErrCol, True, False)

                                    'メッセージを表示して質問
                                    wRet = MessageBox.Show(wMsg & vbCrLf & vbCrLf & "このまま続行してもよろしいですか？" _
                                                           , C_GAMEN_NAME _
                                                           , MessageBoxButtons.YesNo _
                                                           , MessageBoxIcon.Question _
                                                           , MessageBoxDefaultButton.Button2)

                                    Me.Enabled = False
                                    ' The message is cleared so it is not shown again by Finally.
                                    ' A No answer therefore exits with an empty message but keeps
                                    ' the cursor position.
                                    wMsg = ""

                                    If wRet = Windows.Forms.DialogResult.Yes Then
                                        wErrRow = -1
                                        wErrCol = -1
                                        ' Yes clears the cursor position and continues with the
                                        ' next allocation row.
                                        Exit Select
                                    Else
                                        Exit Sub
                                    End If
                                Else
                                    'エラーのある最初の項目にカーソルを移動する
                                    wErrRow = m_JyuNew.HikiateZaiko(ii).LINE_NO + m_SpdInfo.Fld(4).Dan
                                    wErrCol = m_SpdInfo.Fld(4).Retu

                                    ' Under the error setting, the ZaikoCheck message stays in
                                    ' wMsg and is stored by Finally.
                                    Exit Sub
                                End If
                            Case Else
                                wErrRow = m_JyuNew.HikiateZaiko(ii).LINE_NO + m_SpdInfo.Fld(4).Dan
                                wErrCol = m_SpdInfo.Fld(4).Retu
                                Exit Sub
                        End Select
                    End If
                Next
            End If

            m_bLetSokudenSyukko = Me.chkSokuden_Syukko.Checked
            ' The simultaneous order type changes only when both feature flags are on, the
            ' permission allows adding, and _sameSlipSuppliers has more than one entry. Otherwise
            ' it stays None from the reset.
            If gkinoJYU_USE_DOJIHTU AndAlso gkinoHTU_USE_JYUNO AndAlso FK01_Kengen_CanAdd(Me._permissionKind) _
               AndAlso _sameSlipSuppliers.Length > 1 Then
                ' すべての条件を満たした場合にのみ同時に発注書を作成する。
                _simultaneousShipType = DoujiHtuType.EachSirsk
            End If

            With m_BgKousin
                .Initialize()

                .TaskType = bgKousinType.DataInsert
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With

            Call m_BgKick.Initialize()

            'ＢＧスレッドを呼び出し、Command関連の処理は終了する
            bgwKousin.RunWorkerAsync()

            ' flgReado is set only after RunWorkerAsync returns, so an exception while starting
            ' the worker is still handled as a failure.
            flgReado = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally
            ' Exit Sub inside the Try still runs this block, so every early return above ends
            ' here.
            If flgReado = False Then
                '失敗の場合
                'エラー時のカーソル位置，メッセージを退避
                With m_BgKousin
                    .Initialize()

                    '実行された作業種別
                    .TaskType = bgKousinType.DataInsert
                    '処理結果
                    .Result = bgKousinResult.Err
                    .ErrMsg = wMsg
                    .FocusRow = wErrRow
                    .FocusCol = wErrCol
                    .FocusCtl = wErrCtrl
                End With

                Call SubAfterKousinBtn()
            End If
        End Try


    End Sub

End Class
