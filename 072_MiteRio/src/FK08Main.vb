' Looks up sales and purchase unit prices for a product and drives the unit price calculation
' dialog. The Get functions first try the partner-specific price table when the argument's flag is
' 1 or more. Otherwise they fall back to the product master price selected by the price kind,
' scaled by the rate divided by 100, and then round the result. The Show functions load the shared
' m_FK08Info with master prices, optional partner and loss rows and an initial selection, open
' FRM_FK08 modally, and read the chosen price back from m_FK08Info. FK08_GetLastSirTnk separately
' returns the newest purchase line price for the product, reporting errors through PO_ErrMsg
' rather than a message box.
Imports CASTCommon
Imports CASTCommon.MessageManager
Imports Microsoft.VisualBasic.FileIO

Partial Public Module FK08

#Region "公開関数"

    ''' <summary>
    ''' 売上単価取得関数
    ''' </summary>
    ''' <param name="PI_UriTnkArg">          (I)売上単価取得関数に必要な引数</param>
    ''' <param name="PI_HinCd">              (I)商品コード</param>
    ''' <param name="PO_UriTnk">             (O)売上単価</param>
    ''' <param name="PO_SourceTable">        (O)売上単価取得した時のテーブル</param>
    ''' <returns> </returns>
    ''' <remarks>
    ''' </remarks>
    Function GetUriTnk_Hanbai(ByVal PI_UriTnkArg As gtypFK08UriTnkArg,
                              ByVal PI_HinCd As String,
                              ByRef PO_UriTnk As Decimal,
                              ByRef PO_SourceTable As FK08GetUriTnk_SourceTable) As Integer

        ' Price resolution runs in a fixed order. First comes the customer-product table, when
        ' TOKHIN_TANKA_KBN is 1 or more and its price is non-zero. Otherwise the product master
        ' price is picked by TKA_SYURUI and scaled by the rate. Finally the result is rounded with
        ' KNG_HSU_FL. The customer-product price is taken as stored, with no rate applied. Returns
        ' FK_OK with PO_UriTnk and PO_SourceTable set, or FK_NG when a lookup fails.
        Dim wRtn As Integer
        Dim wRet As Integer = FK_NG
        Dim wMsg As String = ""
        Dim wMstTnk As typMstTnk = Nothing
        ' Starts at ConstMaxKakeRate and is replaced by the caller's TKA_KAKE_RATE only while
        ' wKakeRateFlg stays True. A product whose master marks the rate as NotNeed is therefore
        ' priced in the master fallback with ConstMaxKakeRate as the multiplier.
        Dim wKakeRateParam As Integer = ConstMaxKakeRate

        '掛け率参照する場合FL
        Dim wKakeRateFlg As Boolean = True

        Dim wIsSuccess_TokskHinTnk As Boolean = False
        Dim wIsSuccess_Hin As Boolean = False

        Dim wInitUriTnk As Decimal = 0

        Try
            ' Outputs are cleared first, so every early exit leaves 0 and None for the caller.
            PO_UriTnk = 0
            PO_SourceTable = FK08GetUriTnk_SourceTable.None

            '商品マスタの掛率使用可否FL取得
            Dim wRet1 As Integer = FK02_Search_Hin(PI_HinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
            ' Only a successful search with KAKERITU_YOUHI equal to NotNeed turns the rate off. If
            ' the search returns NO_DATA or fails, the caller's rate stays in effect.
            If wRet1 = FK_OK AndAlso gusrFK02_Hin.KAKERITU_YOUHI = FKDef.genmKakerituYouhi.NotNeed Then
                wKakeRateFlg = False
            End If
            ' Set whatever wRet1 is, so the fallback below does not search again and decides on
            ' the wRet1 from this first search.
            wIsSuccess_Hin = True

            '//★★★掛け率使用不可の場合でも、掛け率=100で計算したいため全て100～の処理で計算★★★//
            '掛け率参照可
            If wKakeRateFlg Then
                wKakeRateParam = PI_UriTnkArg.TKA_KAKE_RATE
            End If

            ' The enum is compared as an integer: any value of 1 or above enables the
            ' customer-product lookup and 0 skips it.
            If CInt(PI_UriTnkArg.TOKHIN_TANKA_KBN) >= 1 Then
                If Not wIsSuccess_TokskHinTnk Then

                    '得意先商品別単価マスタより単価取得可能か確認
                    wRtn = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, wMstTnk, wMsg)
                    If wRtn = FK_OK Then
                        ' A stored price of 0 counts as unset: the call falls through to the
                        ' product master, and PO_SourceTable stays None until then. A database
                        ' error other than no data exits with FK_NG, and the text that
                        ' Read_M54_TOKSK_HIN_TNK wrote into wMsg is shown in the Finally block.
                        If wMstTnk.TRK_TNK_NUKI <> 0 Then
                            wInitUriTnk = wMstTnk.TRK_TNK_NUKI
                            PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                            wIsSuccess_TokskHinTnk = True
                        End If
                    ElseIf wRtn = NO_DATA Then
                        '得意先商品別単価マスタになし
                    Else
                        'エラー
                        Exit Try
                    End If
                End If
            End If

            '単価が取れていない場合、商品マスタ単価を利用
            If Not wIsSuccess_TokskHinTnk Then
                If Not wIsSuccess_Hin Then
                    wRet1 = FK02_Search_Hin(PI_HinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                End If
                ' If the product search ended in an error other than NO_DATA, the call exits with
                ' FK_NG. wMsg is empty on that path, so no message box appears.
                If wRet1 = FK_OK Then
                    ' A TKA_SYURUI value outside the six cases leaves the price at 0, while
                    ' PO_SourceTable still becomes Hin.
                    Select Case PI_UriTnkArg.TKA_SYURUI
                        Case genmTokskTkaSyurui.HyojunUri
                            '商品：標準売上単価
                            wInitUriTnk = gusrFK02_Hin.HURI_TNK_NUKI * wKakeRateParam / 100
                        Case genmTokskTkaSyurui.UriTka1
                            '商品：売上単価1
                            wInitUriTnk = gusrFK02_Hin.URI_TNK1_NUKI * wKakeRateParam / 100
                        Case genmTokskTkaSyurui.UriTka2
                            '商品：売上単価2
                            wInitUriTnk = gusrFK02_Hin.URI_TNK2_NUKI * wKakeRateParam / 100
                        Case genmTokskTkaSyurui.UriTka3
                            '商品：売上単価3
                            wInitUriTnk = gusrFK02_Hin.URI_TNK3_NUKI * wKakeRateParam / 100
                        Case genmTokskTkaSyurui.UriTka4
                            '商品：売上単価4
                            wInitUriTnk = gusrFK02_Hin.URI_TNK4_NUKI * wKakeRateParam / 100
                        Case genmTokskTkaSyurui.UriGenTka
                            '商品：標準原価単価
                            wInitUriTnk = gusrFK02_Hin.HGEN_TNK_NUKI * wKakeRateParam / 100
                    End Select
                    PO_SourceTable = FK08GetUriTnk_SourceTable.Hin
                    wIsSuccess_TokskHinTnk = True
                ElseIf wRet1 = NO_DATA Then
                    '商品マスタになし
                    wInitUriTnk = 0
                    ' A product missing from the master is not an error: the price is 0,
                    ' PO_SourceTable stays None and the function still returns FK_OK.
                    wIsSuccess_TokskHinTnk = True
                Else
                    'エラー
                    Exit Try
                End If

            End If

            ' 単価小数点以下桁数取得処理
            wInitUriTnk = CDec(Com07_RoundDecimal(wInitUriTnk, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))

            ' Both sources arrive here after the rounding above, which uses gKetaTANKA_SYOSU_DISP
            ' digits and the rounding kind converted from KNG_HSU_FL.
            PO_UriTnk = wInitUriTnk

            ' Reached only when no Exit Try fired; every error path keeps the initial FK_NG.
            wRet = FK_OK

        Catch ex As Exception
            ' Frame 0 of a new stack trace is the current method, so the message adds this
            ' function's declaring type and name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            ' Runs on success and failure alike. Any non-empty wMsg, whether from the Catch block
            ' or from Read_M54_TOKSK_HIN_TNK, is shown with C_MODULE_NAME as the caption before
            ' the return.
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return wRet

    End Function

    ''' <summary>
    ''' 売上単価取得関数(レンタル用)
    ''' </summary>
    ''' <param name="PI_UriTnkArg">          (I)売上単価取得関数に必要な引数</param>
    ''' <param name="PI_HinCd">              (I)商品コード</param>
    ''' <param name="PI_HinSyuBnr">          (I)商品種別分類</param>
    ''' <param name="PO_UriTnk">             (O)売上単価</param>
    ''' <param name="PO_SourceTable">        (O)売上単価取得した時のテーブル</param>
    ''' <returns> </returns>
    ''' <remarks>
    ''' </remarks>
    Function GetUriTnk_Rental(ByVal PI_UriTnkArg As gtypFK08UriTnkArg,
                              ByVal PI_HinCd As String,
                              ByVal PI_HinSyuBnr As genmHinSyuBnr,
                              ByRef PO_UriTnk As Decimal,
                              ByRef PO_SourceTable As FK08GetUriTnk_SourceTable,
                              ByVal PI_KihonFl As Boolean) As Integer

        ' Rental variant of the same two-step lookup, where PI_HinSyuBnr picks the price column.
        ' Rent_Ikkatu uses the RENT prices, the two Higime categories use the HI prices, and the
        ' two Tukigime categories use the TUKI prices. SystemUse uses the KIHON prices only when
        ' PI_KihonFl is True. The rate is TKA_KAKE_RATE_RENT, applied only when the product master
        ' marks KAKERITU_YOUHI as Need, whereas GetUriTnk_Hanbai applies its rate unless the flag
        ' is NotNeed.
        Dim wRtn As Integer
        Dim wRet As Integer = FK_NG
        Dim wMsg As String = ""
        Dim wMstTnk As typMstTnk = Nothing
        Dim wKakeRateParam As Integer = ConstMaxKakeRate

        Dim wIsSuccess_TokskHinTnk As Boolean = False

        Dim wInitUriTnk As Decimal = 0

        Try
            PO_UriTnk = 0
            PO_SourceTable = FK08GetUriTnk_SourceTable.None

            If CInt(PI_UriTnkArg.TOKHIN_TANKA_KBN) >= 1 Then
                If Not wIsSuccess_TokskHinTnk Then

                    '得意先商品別単価マスタより単価取得可能か確認
                    wRtn = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, wMstTnk, wMsg)
                    If wRtn = FK_OK Then
                        ' The customer-product record carries one price per rental kind; a zero in
                        ' the column for this category falls through to the product master.
                        Select Case PI_HinSyuBnr
                            Case genmHinSyuBnr.Rent_Ikkatu
                                If wMstTnk.TRK_TNK_NUKI_RENT <> 0 Then
                                    wInitUriTnk = wMstTnk.TRK_TNK_NUKI_RENT
                                    PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                                    wIsSuccess_TokskHinTnk = True
                                End If
                            Case genmHinSyuBnr.Rent_HigimeIkkatu,
                                 genmHinSyuBnr.Rent_Higime
                                If wMstTnk.TRK_TNK_NUKI_HI <> 0 Then
                                    wInitUriTnk = wMstTnk.TRK_TNK_NUKI_HI
                                    PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                                    wIsSuccess_TokskHinTnk = True
                                End If
                            Case genmHinSyuBnr.Rent_TukigimeOnly,
                                 genmHinSyuBnr.Rent_TukigimeHiwariNew
                                If wMstTnk.TRK_TNK_NUKI_TUKI <> 0 Then
                                    wInitUriTnk = wMstTnk.TRK_TNK_NUKI_TUKI
                                    PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                                    wIsSuccess_TokskHinTnk = True
                                End If
                            ' SystemUse without PI_KihonFl, and any category not listed here,
                            ' takes nothing from this table.
                            Case genmHinSyuBnr.SystemUse
                                If PI_KihonFl Then
                                    If wMstTnk.TRK_TNK_NUKI_KIHON <> 0 Then
                                        wInitUriTnk = wMstTnk.TRK_TNK_NUKI_KIHON
                                        PO_SourceTable = FK08GetUriTnk_SourceTable.TokHinTnk
                                        wIsSuccess_TokskHinTnk = True
                                    End If
                                End If
                        End Select
                    ElseIf wRtn = NO_DATA Then
                        '得意先商品別単価マスタになし
                    Else
                        'エラー
                        Exit Try

                    End If

                End If
            End If

            '単価が取れていない場合、商品マスタ単価を利用
            If Not wIsSuccess_TokskHinTnk Then

                '商品マスタの掛率使用可否FL取得
                Dim wRet1 As Integer = FK02_Search_Hin(PI_HinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                ' The product master is read only here, after the customer-product table gave no
                ' price, unlike GetUriTnk_Hanbai, which reads it up front for the rate flag.
                If wRet1 = FK_OK Then

                    ' Example: with Need and TKA_KAKE_RATE_RENT 90, a rental standard price of
                    ' 5000 becomes 5000 * 90 / 100 = 4500. Without Need, the multiplier stays
                    ' ConstMaxKakeRate.
                    If gusrFK02_Hin.KAKERITU_YOUHI = FKDef.genmKakerituYouhi.Need Then
                        wKakeRateParam = PI_UriTnkArg.TKA_KAKE_RATE_RENT
                    End If

                    ' A category with no case here, including SystemUse when PI_KihonFl is False,
                    ' leaves the price 0 and PO_SourceTable None, and the function still returns
                    ' FK_OK.
                    Select Case PI_HinSyuBnr
                        Case genmHinSyuBnr.Rent_Ikkatu
                            Select Case PI_UriTnkArg.TKA_SYURUI_RENT
                                Case genmTokskTkaSyurui.HyojunUri
                                    '商品：標準売上単価
                                    wInitUriTnk = gusrFK02_Hin.HURI_TNK_NUKI_RENT * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka1
                                    '商品：売上単価1
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK1_NUKI_RENT * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka2
                                    '商品：売上単価2
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK2_NUKI_RENT * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka3
                                    '商品：売上単価3
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK3_NUKI_RENT * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka4
                                    '商品：売上単価4
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK4_NUKI_RENT * wKakeRateParam / 100
                                ' Unlike the sales lookup there is no cost price case, so
                                ' UriGenTka and any other kind fall back to the standard rental
                                ' price.
                                Case Else
                                    '商品：標準売上単価
                                    wInitUriTnk = gusrFK02_Hin.HURI_TNK_NUKI_RENT * wKakeRateParam / 100
                            End Select
                            PO_SourceTable = FK08GetUriTnk_SourceTable.Hin
                            wIsSuccess_TokskHinTnk = True
                        Case genmHinSyuBnr.Rent_HigimeIkkatu,
                             genmHinSyuBnr.Rent_Higime
                            Select Case PI_UriTnkArg.TKA_SYURUI_RENT
                                Case genmTokskTkaSyurui.HyojunUri
                                    '商品：標準売上単価
                                    wInitUriTnk = gusrFK02_Hin.HURI_TNK_NUKI_HI * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka1
                                    '商品：売上単価1
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK1_NUKI_HI * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka2
                                    '商品：売上単価2
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK2_NUKI_HI * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka3
                                    '商品：売上単価3
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK3_NUKI_HI * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka4
                                    '商品：売上単価4
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK4_NUKI_HI * wKakeRateParam / 100
                                Case Else
                                    '商品：標準売上単価
                                    wInitUriTnk = gusrFK02_Hin.HURI_TNK_NUKI_HI * wKakeRateParam / 100
                            End Select
                            PO_SourceTable = FK08GetUriTnk_SourceTable.Hin
                            wIsSuccess_TokskHinTnk = True
                        Case genmHinSyuBnr.Rent_TukigimeOnly,
                             genmHinSyuBnr.Rent_TukigimeHiwariNew
                            Select Case PI_UriTnkArg.TKA_SYURUI_RENT
                                Case genmTokskTkaSyurui.HyojunUri
                                    '商品：標準売上単価
                                    wInitUriTnk = gusrFK02_Hin.HURI_TNK_NUKI_TUKI * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka1
                                    '商品：売上単価1
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK1_NUKI_TUKI * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka2
                                    '商品：売上単価2
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK2_NUKI_TUKI * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka3
                                    '商品：売上単価3
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK3_NUKI_TUKI * wKakeRateParam / 100
                                Case genmTokskTkaSyurui.UriTka4
                                    '商品：売上単価4
                                    wInitUriTnk = gusrFK02_Hin.URI_TNK4_NUKI_TUKI * wKakeRateParam / 100
                                Case Else
                                    '商品：標準売上単価
                                    wInitUriTnk = gusrFK02_Hin.HURI_TNK_NUKI_TUKI * wKakeRateParam / 100
                            End Select
                            PO_SourceTable = FK08GetUriTnk_SourceTable.Hin
                            wIsSuccess_TokskHinTnk = True
                        Case genmHinSyuBnr.SystemUse
                            If PI_KihonFl Then
                                Select Case PI_UriTnkArg.TKA_SYURUI_RENT
                                    Case genmTokskTkaSyurui.HyojunUri
                                        '商品：標準売上単価
                                        wInitUriTnk = gusrFK02_Hin.HURI_TNK_NUKI_KIHON * wKakeRateParam / 100
                                    Case genmTokskTkaSyurui.UriTka1
                                        '商品：売上単価1
                                        wInitUriTnk = gusrFK02_Hin.URI_TNK1_NUKI_KIHON * wKakeRateParam / 100
                                    Case genmTokskTkaSyurui.UriTka2
                                        '商品：売上単価2
                                        wInitUriTnk = gusrFK02_Hin.URI_TNK2_NUKI_KIHON * wKakeRateParam / 100
                                    Case genmTokskTkaSyurui.UriTka3
                                        '商品：売上単価3
                                        wInitUriTnk = gusrFK02_Hin.URI_TNK3_NUKI_KIHON * wKakeRateParam / 100
                                    Case genmTokskTkaSyurui.UriTka4
                                        '商品：売上単価4
                                        wInitUriTnk = gusrFK02_Hin.URI_TNK4_NUKI_KIHON * wKakeRateParam / 100
                                    Case Else
                                        '商品：標準売上単価
                                        wInitUriTnk = gusrFK02_Hin.HURI_TNK_NUKI_KIHON * wKakeRateParam / 100
                                End Select
                                PO_SourceTable = FK08GetUriTnk_SourceTable.Hin
                                wIsSuccess_TokskHinTnk = True
                            End If
                    End Select
                ElseIf wRet1 = NO_DATA Then
                    '商品マスタになし
                    wInitUriTnk = 0
                    ' No product master row yields 0 and FK_OK, as in the sales lookup.
                    wIsSuccess_TokskHinTnk = True
                Else
                    'エラー
                    Exit Try

                End If
            End If

            ' 単価小数点以下桁数取得処理
            wInitUriTnk = CDec(Com07_RoundDecimal(wInitUriTnk, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))

            PO_UriTnk = wInitUriTnk

            wRet = FK_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return wRet

    End Function

    ''' <summary>
    ''' 売上単価計算ダイアログの表示
    ''' </summary>
    ''' <param name="PI_UriTnkArg">          (I)売上単価取得関数に必要な引数</param>
    ''' <param name="PI_HinCd">              (I)商品コード</param>
    ''' <param name="PI_HinSyuBnr">          (I)商品種別分類</param>
    ''' <returns> </returns>
    ''' <remarks>
    ''' </remarks>
    Function ShowUriTnkBox_Hanbai(ByRef PI_OwnerForm As Form, ByVal PI_UriTnkArg As gtypFK08UriTnkArg,
                          ByVal PI_HinCd As String,
                          ByVal PI_HinSyuBnr As genmHinSyuBnr,
                          ByRef PO_UriTnk As Decimal) As Integer

        ' Prepares m_FK08Info for the sales layout and opens FRM_FK08 modally. Rows show the raw
        ' master prices rounded for display, not scaled by the rate; the rate and whether it
        ' applies travel in TKA_KAKE_RATE and IsUseTkaKakeRate. Returns FK_OK with the chosen
        ' price when IsSelected is set after the dialog and FK_NO_SELECT when it is not. Returns
        ' FK_NG when the product is missing, a lookup fails or the form reports Abort.
        Dim wRet As Integer = FK_NG
        Dim wMsg As String = ""
        Dim wMstTnk As typMstTnk = Nothing

        Dim wTnkBox As FRM_FK08 = Nothing    '単価計算ダイアログ

        Try
            PO_UriTnk = 0

            '単価計算ダイアログに必要な情報セットアップ
            With m_FK08Info
                ' Initialize has to come first: it reallocates Rows for the eight-row sales layout
                ' and resets the selection flags left by a previous dialog.
                .Initialize(FK08TnkType.Uri_Hanbai)
                ' Trim throws on Nothing, which would end in the Catch block with a message;
                ' gtypFK08UriTnkArg.Initialize sets both strings to empty.
                .TokskCd = PI_UriTnkArg.TOKSK_CD.Trim
                .TokskRm = PI_UriTnkArg.TOKSK_RM.Trim
                .TKA_KAKE_RATE = PI_UriTnkArg.TKA_KAKE_RATE
                .KNG_HSU_FL = PI_UriTnkArg.KNG_HSU_FL

                '商品マスタの掛率使用可否FL取得
                Dim wRet1 As Integer = FK02_Search_Hin(PI_HinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                If wRet1 = FK_OK Then
                    With m_FK08Info
                        ' The dialog-wide flag is set only on Need and is then copied into each
                        ' master price row below.
                        If gusrFK02_Hin.KAKERITU_YOUHI = FKDef.genmKakerituYouhi.Need Then
                            m_FK08Info.IsUseTkaKakeRate = True
                        End If

                        ' Each price row gets the master value, is then overwritten with that
                        ' value rounded to gKetaTANKA_SYOSU_DISP digits using KNG_HSU_FL, and is
                        ' marked selectable.
                        .Rows(rowId_Uri_Hanbai.URI_TNK1).TrkTnk.Kin = gusrFK02_Hin.URI_TNK1_NUKI
                        .Rows(rowId_Uri_Hanbai.URI_TNK1).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Hanbai.URI_TNK1).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                        .Rows(rowId_Uri_Hanbai.URI_TNK1).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                        .Rows(rowId_Uri_Hanbai.URI_TNK1).TrkTnk.CanSelect = True

                        .Rows(rowId_Uri_Hanbai.URI_TNK2).TrkTnk.Kin = gusrFK02_Hin.URI_TNK2_NUKI
                        .Rows(rowId_Uri_Hanbai.URI_TNK2).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Hanbai.URI_TNK2).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                        .Rows(rowId_Uri_Hanbai.URI_TNK2).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                        .Rows(rowId_Uri_Hanbai.URI_TNK2).TrkTnk.CanSelect = True

                        .Rows(rowId_Uri_Hanbai.URI_TNK3).TrkTnk.Kin = gusrFK02_Hin.URI_TNK3_NUKI
                        .Rows(rowId_Uri_Hanbai.URI_TNK3).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Hanbai.URI_TNK3).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                        .Rows(rowId_Uri_Hanbai.URI_TNK3).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                        .Rows(rowId_Uri_Hanbai.URI_TNK3).TrkTnk.CanSelect = True

                        .Rows(rowId_Uri_Hanbai.URI_TNK4).TrkTnk.Kin = gusrFK02_Hin.URI_TNK4_NUKI
                        .Rows(rowId_Uri_Hanbai.URI_TNK4).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Hanbai.URI_TNK4).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                        .Rows(rowId_Uri_Hanbai.URI_TNK4).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                        .Rows(rowId_Uri_Hanbai.URI_TNK4).TrkTnk.CanSelect = True

                        .Rows(rowId_Uri_Hanbai.HGEN_TNK).TrkTnk.Kin = gusrFK02_Hin.HGEN_TNK_NUKI
                        .Rows(rowId_Uri_Hanbai.HGEN_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Hanbai.HGEN_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                        .Rows(rowId_Uri_Hanbai.HGEN_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                        .Rows(rowId_Uri_Hanbai.HGEN_TNK).TrkTnk.CanSelect = True

                        .Rows(rowId_Uri_Hanbai.HURI_TNK).TrkTnk.Kin = gusrFK02_Hin.HURI_TNK_NUKI
                        .Rows(rowId_Uri_Hanbai.HURI_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Hanbai.HURI_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                        .Rows(rowId_Uri_Hanbai.HURI_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                        .Rows(rowId_Uri_Hanbai.HURI_TNK).TrkTnk.CanSelect = True

                        ' Preselects the row matching the customer's price kind; a kind outside
                        ' these cases keeps InitRowIdx 0, the first sales price row.
                        Select Case PI_UriTnkArg.TKA_SYURUI
                            Case genmTokskTkaSyurui.HyojunUri
                                .InitRowIdx = rowId_Uri_Hanbai.HURI_TNK
                                .InitColIdx = FK08ColIdx.TrkTnk
                            Case genmTokskTkaSyurui.UriTka1
                                .InitRowIdx = rowId_Uri_Hanbai.URI_TNK1
                                .InitColIdx = FK08ColIdx.TrkTnk
                            Case genmTokskTkaSyurui.UriTka2
                                .InitRowIdx = rowId_Uri_Hanbai.URI_TNK2
                                .InitColIdx = FK08ColIdx.TrkTnk
                            Case genmTokskTkaSyurui.UriTka3
                                .InitRowIdx = rowId_Uri_Hanbai.URI_TNK3
                                .InitColIdx = FK08ColIdx.TrkTnk
                            Case genmTokskTkaSyurui.UriTka4
                                .InitRowIdx = rowId_Uri_Hanbai.URI_TNK4
                                .InitColIdx = FK08ColIdx.TrkTnk
                            Case genmTokskTkaSyurui.UriGenTka
                                .InitRowIdx = rowId_Uri_Hanbai.HGEN_TNK
                                .InitColIdx = FK08ColIdx.TrkTnk
                        End Select
                    End With
                ElseIf wRet1 = NO_DATA Then
                    '商品マスタになし
                    wMsg = "商品マスタに存在しない商品コードのため、" & vbNewLine & "単価計算ダイアログを表示できません。"
                    ' The dialog is not opened for an unknown product; wRet stays FK_NG and the
                    ' Finally block shows this message.
                    Exit Try
                Else
                    'エラー
                    Exit Try
                End If

                ' Later steps may move the initial selection again, and the last one wins. The
                ' master price kind sets it first, then a non-zero customer-product price, then
                ' the loss row for loss products. Example: a loss product with a customer price of
                ' 300 opens on MESSON_TNK.
                If CInt(PI_UriTnkArg.TOKHIN_TANKA_KBN) >= 1 Then
                    'TOKUHINｔ単価マスタ読込み
                    Dim wRet2 As Integer = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, wMstTnk, wMsg)
                    If wRet2 = FK_OK Then
                        With .Rows(rowId_Uri_Hanbai.T_H_TNK)
                            ' A found row is shown and selectable even when its price is 0; only a
                            ' non-zero price moves the initial selection to it.
                            .IsVisible = True
                            With .TrkTnk
                                .Kin = wMstTnk.TRK_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .CanSelect = True
                            End With
                        End With
                        ' Overrides the row chosen from TKA_SYURUI, so a non-zero customer-product
                        ' price opens preselected.
                        If wMstTnk.TRK_TNK_NUKI <> 0 Then
                            m_FK08Info.InitRowIdx = rowId_Uri_Hanbai.T_H_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                        End If
                    ElseIf wRet2 = NO_DATA Then
                        '得意先商品単価マスタになし
                    Else
                        'エラー
                        Exit Try
                    End If
                End If

                ' The loss price row is filled and selectable for every product, but it opens
                ' preselected only for the Messon category.
                With m_FK08Info.Rows(rowId_Uri_Hanbai.MESSON_TNK)
                    '滅損単価
                    .TrkTnk.Kin = gusrFK02_Hin.MESSON_TNK_NUKI
                    .TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                    .TrkTnk.CanSelect = True
                End With
                If PI_HinSyuBnr = genmHinSyuBnr.Messon Then
                    '滅損商品品種：単価初期選択
                    m_FK08Info.InitRowIdx = rowId_Uri_Hanbai.MESSON_TNK
                    m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                End If

            End With

            ' The form is created only after m_FK08Info is complete. A DialogResult of Abort right
            ' after construction skips ShowDialog and leaves wRet at FK_NG.
            wTnkBox = New FRM_FK08
            If wTnkBox.DialogResult = DialogResult.Abort Then
                Exit Try
            End If

            ' ShowDialog blocks until the form closes. The form is then disposed and the variable
            ' cleared, so the Finally block does not dispose it a second time.
            wTnkBox.ShowDialog(PI_OwnerForm)
            wTnkBox.Dispose()
            wTnkBox = Nothing


            ' IsSelected and SelectedTnk are read from the shared m_FK08Info after the dialog.
            ' Because Initialize cleared them, a dialog closed without a choice returns
            ' FK_NO_SELECT with PO_UriTnk 0.
            If m_FK08Info.IsSelected Then
                wRet = FK_OK
                PO_UriTnk = CDec(m_FK08Info.SelectedTnk)
            Else
                wRet = FK_NO_SELECT
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            ' Disposes the form only when an exception or early exit left it alive; errors while
            ' disposing are ignored, so the message below is still shown.
            If wTnkBox IsNot Nothing Then
                Try
                    wTnkBox.Dispose()
                    wTnkBox = Nothing
                Catch ex As Exception
                    '処理なし
                End Try
            End If

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return wRet

    End Function

    ''' <summary>
    ''' 売上単価計算ダイアログの表示(レンタル用)
    ''' </summary>
    ''' <param name="PI_UriTnkArg">          (I)売上単価取得関数に必要な引数</param>
    ''' <param name="PI_HinCd">              (I)商品コード</param>
    ''' <param name="PI_HinSyuBnr">          (I)商品種別分類</param>
    ''' <returns> </returns>
    ''' <remarks>
    ''' </remarks>
    Function ShowUriTnkBox_Rental(ByRef PI_OwnerForm As Form, ByVal PI_UriTnkArg As gtypFK08UriTnkArg,
                          ByVal PI_HinCd As String,
                          ByVal PI_HinSyuBnr As genmHinSyuBnr,
                          ByRef PO_UriTnk As Decimal,
                          Optional ByVal PI_KihonFl As Boolean = False) As Integer

        ' Rental and basic-fee counterpart of ShowUriTnkBox_Hanbai. PI_HinSyuBnr chooses both the
        ' layout and the price columns, PI_KihonFl selects the basic-fee layout for SystemUse, and
        ' the rental rate TKA_KAKE_RATE_RENT is passed on instead of TKA_KAKE_RATE. Result codes
        ' and the use of m_FK08Info match the sales dialog, but this layout has no loss price row.
        Dim wRet As Integer = FK_NG
        Dim wMsg As String = ""

        Dim wTnkBox As FRM_FK08 = Nothing    '単価計算ダイアログ
        Dim wMstTnk As typMstTnk = Nothing

        Try
            PO_UriTnk = 0

            '単価計算ダイアログに必要な情報セットアップ
            With m_FK08Info
                ' The two Higime categories use Uri_Rental_Hi and the two Tukigime categories use
                ' Uri_Rental_Tuki. SystemUse with PI_KihonFl uses Uri_Kihon. Every other category,
                ' including SystemUse without the flag, uses Uri_Rental_Ikkatu.
                Select Case PI_HinSyuBnr
                    Case genmHinSyuBnr.Rent_HigimeIkkatu, genmHinSyuBnr.Rent_Higime
                        .Initialize(FK08TnkType.Uri_Rental_Hi)
                    Case genmHinSyuBnr.Rent_TukigimeOnly, genmHinSyuBnr.Rent_TukigimeHiwariNew
                        .Initialize(FK08TnkType.Uri_Rental_Tuki)
                    Case genmHinSyuBnr.SystemUse
                        If PI_KihonFl Then
                            .Initialize(FK08TnkType.Uri_Kihon)
                        Else
                            .Initialize(FK08TnkType.Uri_Rental_Ikkatu)
                        End If
                    Case genmHinSyuBnr.Rent_Ikkatu
                        .Initialize(FK08TnkType.Uri_Rental_Ikkatu)
                    Case Else
                        .Initialize(FK08TnkType.Uri_Rental_Ikkatu)
                End Select
                .TokskCd = PI_UriTnkArg.TOKSK_CD.Trim
                .TokskRm = PI_UriTnkArg.TOKSK_RM.Trim
                .TKA_KAKE_RATE = PI_UriTnkArg.TKA_KAKE_RATE_RENT
                .KNG_HSU_FL = PI_UriTnkArg.KNG_HSU_FL

                '商品マスタの掛率使用可否FL取得
                Dim wRet1 As Integer = FK02_Search_Hin(PI_HinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                If wRet1 = FK_OK Then
                    With m_FK08Info
                        If gusrFK02_Hin.KAKERITU_YOUHI = FKDef.genmKakerituYouhi.Need Then
                            m_FK08Info.IsUseTkaKakeRate = True
                        End If
                        ' Only the categories listed here fill the price rows. Others, such as
                        ' SystemUse without PI_KihonFl or a category that fell to Case Else above,
                        ' open the dialog with zero, unselectable rows and InitRowIdx 0.
                        Select Case PI_HinSyuBnr
                            Case genmHinSyuBnr.Rent_Ikkatu

                                ' Rental and basic-fee indexes share numbers, so rowId_Uri_Rental
                                ' addresses the right slot whichever rental layout Initialize
                                ' built.
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.Kin = gusrFK02_Hin.URI_TNK1_NUKI_RENT
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.Kin = gusrFK02_Hin.URI_TNK2_NUKI_RENT
                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.Kin = gusrFK02_Hin.URI_TNK3_NUKI_RENT
                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.Kin = gusrFK02_Hin.URI_TNK4_NUKI_RENT
                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.Kin = gusrFK02_Hin.HGEN_TNK_NUKI_RENT
                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.Kin = gusrFK02_Hin.HURI_TNK_NUKI_RENT
                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.CanSelect = True

                                ' Same preselection rule as the sales dialog, except that any
                                ' unmatched kind, cost price included, starts on the standard
                                ' price row.
                                Select Case PI_UriTnkArg.TKA_SYURUI_RENT
                                    Case genmTokskTkaSyurui.HyojunUri
                                        .InitRowIdx = rowId_Uri_Rental.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka1
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK1
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka2
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK2
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka3
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK3
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka4
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK4
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case Else
                                        .InitRowIdx = rowId_Uri_Rental.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                End Select

                            Case genmHinSyuBnr.Rent_HigimeIkkatu, genmHinSyuBnr.Rent_Higime

                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.Kin = gusrFK02_Hin.URI_TNK1_NUKI_HI
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.Kin = gusrFK02_Hin.URI_TNK2_NUKI_HI
                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.Kin = gusrFK02_Hin.URI_TNK3_NUKI_HI
                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.Kin = gusrFK02_Hin.URI_TNK4_NUKI_HI
                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.Kin = gusrFK02_Hin.HGEN_TNK_NUKI_HI
                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.Kin = gusrFK02_Hin.HURI_TNK_NUKI_HI
                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.CanSelect = True

                                Select Case PI_UriTnkArg.TKA_SYURUI_RENT
                                    Case genmTokskTkaSyurui.HyojunUri
                                        .InitRowIdx = rowId_Uri_Rental.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka1
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK1
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka2
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK2
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka3
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK3
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka4
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK4
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case Else
                                        .InitRowIdx = rowId_Uri_Rental.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                End Select

                            Case genmHinSyuBnr.Rent_TukigimeOnly, genmHinSyuBnr.Rent_TukigimeHiwariNew

                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.Kin = gusrFK02_Hin.URI_TNK1_NUKI_TUKI
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK1).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.Kin = gusrFK02_Hin.URI_TNK2_NUKI_TUKI
                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK2).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.Kin = gusrFK02_Hin.URI_TNK3_NUKI_TUKI
                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK3).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.Kin = gusrFK02_Hin.URI_TNK4_NUKI_TUKI
                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.URI_TNK4).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.Kin = gusrFK02_Hin.HGEN_TNK_NUKI_TUKI
                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.HGEN_TNK).TrkTnk.CanSelect = True

                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.Kin = gusrFK02_Hin.HURI_TNK_NUKI_TUKI
                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                .Rows(rowId_Uri_Rental.HURI_TNK).TrkTnk.CanSelect = True

                                Select Case PI_UriTnkArg.TKA_SYURUI_RENT
                                    Case genmTokskTkaSyurui.HyojunUri
                                        .InitRowIdx = rowId_Uri_Rental.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka1
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK1
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka2
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK2
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka3
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK3
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case genmTokskTkaSyurui.UriTka4
                                        .InitRowIdx = rowId_Uri_Rental.URI_TNK4
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    Case Else
                                        .InitRowIdx = rowId_Uri_Rental.HURI_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                End Select

                            Case genmHinSyuBnr.SystemUse
                                If PI_KihonFl Then

                                    ' Basic-fee rows take the KIHON price columns of the product
                                    ' master.
                                    .Rows(rowId_Uri_Kihon.URI_TNK1).TrkTnk.Kin = gusrFK02_Hin.URI_TNK1_NUKI_KIHON
                                    .Rows(rowId_Uri_Kihon.URI_TNK1).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Kihon.URI_TNK1).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                    .Rows(rowId_Uri_Kihon.URI_TNK1).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                    .Rows(rowId_Uri_Kihon.URI_TNK1).TrkTnk.CanSelect = True

                                    .Rows(rowId_Uri_Kihon.URI_TNK2).TrkTnk.Kin = gusrFK02_Hin.URI_TNK2_NUKI_KIHON
                                    .Rows(rowId_Uri_Kihon.URI_TNK2).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Kihon.URI_TNK2).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                    .Rows(rowId_Uri_Kihon.URI_TNK2).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                    .Rows(rowId_Uri_Kihon.URI_TNK2).TrkTnk.CanSelect = True

                                    .Rows(rowId_Uri_Kihon.URI_TNK3).TrkTnk.Kin = gusrFK02_Hin.URI_TNK3_NUKI_KIHON
                                    .Rows(rowId_Uri_Kihon.URI_TNK3).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Kihon.URI_TNK3).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                    .Rows(rowId_Uri_Kihon.URI_TNK3).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                    .Rows(rowId_Uri_Kihon.URI_TNK3).TrkTnk.CanSelect = True

                                    .Rows(rowId_Uri_Kihon.URI_TNK4).TrkTnk.Kin = gusrFK02_Hin.URI_TNK4_NUKI_KIHON
                                    .Rows(rowId_Uri_Kihon.URI_TNK4).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Kihon.URI_TNK4).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                    .Rows(rowId_Uri_Kihon.URI_TNK4).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                    .Rows(rowId_Uri_Kihon.URI_TNK4).TrkTnk.CanSelect = True

                                    .Rows(rowId_Uri_Kihon.HGEN_TNK).TrkTnk.Kin = gusrFK02_Hin.HGEN_TNK_NUKI_KIHON
                                    .Rows(rowId_Uri_Kihon.HGEN_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Kihon.HGEN_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                    .Rows(rowId_Uri_Kihon.HGEN_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                    .Rows(rowId_Uri_Kihon.HGEN_TNK).TrkTnk.CanSelect = True

                                    .Rows(rowId_Uri_Kihon.HURI_TNK).TrkTnk.Kin = gusrFK02_Hin.HURI_TNK_NUKI_KIHON
                                    .Rows(rowId_Uri_Kihon.HURI_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Uri_Kihon.HURI_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                    .Rows(rowId_Uri_Kihon.HURI_TNK).TrkTnk.IsUseTkaKakeRate = m_FK08Info.IsUseTkaKakeRate
                                    .Rows(rowId_Uri_Kihon.HURI_TNK).TrkTnk.CanSelect = True

                                    Select Case PI_UriTnkArg.TKA_SYURUI_RENT
                                        Case genmTokskTkaSyurui.HyojunUri
                                            .InitRowIdx = rowId_Uri_Kihon.HURI_TNK
                                            .InitColIdx = FK08ColIdx.TrkTnk
                                        Case genmTokskTkaSyurui.UriTka1
                                            .InitRowIdx = rowId_Uri_Kihon.URI_TNK1
                                            .InitColIdx = FK08ColIdx.TrkTnk
                                        Case genmTokskTkaSyurui.UriTka2
                                            .InitRowIdx = rowId_Uri_Kihon.URI_TNK2
                                            .InitColIdx = FK08ColIdx.TrkTnk
                                        Case genmTokskTkaSyurui.UriTka3
                                            .InitRowIdx = rowId_Uri_Kihon.URI_TNK3
                                            .InitColIdx = FK08ColIdx.TrkTnk
                                        Case genmTokskTkaSyurui.UriTka4
                                            .InitRowIdx = rowId_Uri_Kihon.URI_TNK4
                                            .InitColIdx = FK08ColIdx.TrkTnk
                                        Case Else
                                            .InitRowIdx = rowId_Uri_Kihon.HURI_TNK
                                            .InitColIdx = FK08ColIdx.TrkTnk
                                    End Select
                                End If
                        End Select
                    End With
                ElseIf wRet1 = NO_DATA Then
                    '商品マスタになし
                    wMsg = "商品マスタに存在しない商品コードのため、" & vbNewLine & "単価計算ダイアログを表示できません。"
                    Exit Try
                Else
                    'エラー
                    Exit Try
                End If

                ' The customer-product row is filled from the column matching the category, the
                ' same column GetUriTnk_Rental reads for that category.
                If CInt(PI_UriTnkArg.TOKHIN_TANKA_KBN) >= 1 Then
                    'TOKUHINｔ単価マスタ読込み
                    Dim wRet2 As Integer = Read_M54_TOKSK_HIN_TNK(PI_UriTnkArg.TOKSK_CD, PI_HinCd, wMstTnk, wMsg)
                    If wRet2 = FK_OK Then
                        With m_FK08Info

                            Select Case PI_HinSyuBnr
                                Case genmHinSyuBnr.Rent_Ikkatu
                                    With .Rows(rowId_Uri_Rental.T_H_TNK)
                                        .IsVisible = True
                                        With .TrkTnk
                                            .Kin = wMstTnk.TRK_TNK_NUKI_RENT
                                            .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                            .CanSelect = True
                                        End With
                                    End With
                                    ' A non-zero rental customer price overrides the preselection
                                    ' made from TKA_SYURUI_RENT.
                                    If wMstTnk.TRK_TNK_NUKI_RENT <> 0 Then
                                        .InitRowIdx = rowId_Uri_Rental.T_H_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    End If
                                Case genmHinSyuBnr.Rent_HigimeIkkatu, genmHinSyuBnr.Rent_Higime
                                    With .Rows(rowId_Uri_Rental.T_H_TNK)
                                        .IsVisible = True
                                        With .TrkTnk
                                            .Kin = wMstTnk.TRK_TNK_NUKI_HI
                                            .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                            .CanSelect = True
                                        End With
                                    End With
                                    If wMstTnk.TRK_TNK_NUKI_HI <> 0 Then
                                        .InitRowIdx = rowId_Uri_Rental.T_H_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    End If
                                Case genmHinSyuBnr.Rent_TukigimeOnly, genmHinSyuBnr.Rent_TukigimeHiwariNew
                                    With .Rows(rowId_Uri_Rental.T_H_TNK)
                                        .IsVisible = True
                                        With .TrkTnk
                                            .Kin = wMstTnk.TRK_TNK_NUKI_TUKI
                                            .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                            .CanSelect = True
                                        End With
                                    End With
                                    If wMstTnk.TRK_TNK_NUKI_TUKI <> 0 Then
                                        .InitRowIdx = rowId_Uri_Rental.T_H_TNK
                                        .InitColIdx = FK08ColIdx.TrkTnk
                                    End If
                                ' For SystemUse without PI_KihonFl, the customer-product row stays
                                ' hidden even though a record was read.
                                Case genmHinSyuBnr.SystemUse
                                    If PI_KihonFl Then
                                        With .Rows(rowId_Uri_Kihon.T_H_TNK)
                                            .IsVisible = True
                                            With .TrkTnk
                                                .Kin = wMstTnk.TRK_TNK_NUKI_KIHON
                                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_UriTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                                .CanSelect = True
                                            End With
                                        End With
                                        If wMstTnk.TRK_TNK_NUKI_KIHON <> 0 Then
                                            .InitRowIdx = rowId_Uri_Kihon.T_H_TNK
                                            .InitColIdx = FK08ColIdx.TrkTnk
                                        End If
                                    End If
                            End Select

                        End With
                    ElseIf wRet2 = NO_DATA Then
                        '得意先商品単価マスタになし
                    Else
                        'エラー
                        Exit Try

                    End If
                End If

            End With

            ' Dialog handling, disposal and result reading follow the same steps as
            ' ShowUriTnkBox_Hanbai.
            wTnkBox = New FRM_FK08
            If wTnkBox.DialogResult = DialogResult.Abort Then
                Exit Try
            End If

            wTnkBox.ShowDialog(PI_OwnerForm)
            wTnkBox.Dispose()
            wTnkBox = Nothing


            If m_FK08Info.IsSelected Then
                wRet = FK_OK
                PO_UriTnk = CDec(m_FK08Info.SelectedTnk)
            Else
                wRet = FK_NO_SELECT
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If wTnkBox IsNot Nothing Then
                Try
                    wTnkBox.Dispose()
                    wTnkBox = Nothing
                Catch ex As Exception
                    '処理なし
                End Try
            End If

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return wRet

    End Function

#End Region

#Region "内部関数"
    ''' <summary>
    '''得意先商品別単価マスタ読込み
    ''' </summary>
    ''' <param name="PI_TokskCd">             (I)得意先コード</param>
    ''' <param name="PI_HinCd">               (I)商品コード</param>
    ''' <param name="PO_Struct">              (O)読込みデータ（M54_TOKSK_HIN_TNK)</param>
    ''' <param name="PO_ErrMsg">              (O)エラーメッセージ</param>
    ''' <returns>0:正常終了</returns>
    ''' <remarks></remarks>
    Private Function Read_M54_TOKSK_HIN_TNK(ByVal PI_TokskCd As String, ByVal PI_HinCd As String, ByRef PO_Struct As typMstTnk, ByRef PO_ErrMsg As String) As Integer
        ' Reads the first matching row of M54_TOKSK_HIN_TNK for the customer, the product and the
        ' company code gstrKaiCd. The stored URI_TNK_NUKI columns are copied into the TRK_TNK_NUKI
        ' fields of PO_Struct. Returns FK_OK when a row is found and NO_DATA when ExecuteAdapter
        ' reports Inv. Any other database result or exception returns FK_NG with PO_ErrMsg set.
        Const THIS_METHOD_NAME As String = "Read_M54_TOKSK_HIN_TNK"

        Dim wRtn As Integer = FK_NG
        Dim wDB_ERR As Com01Def.Com01Err
        Dim wSQL As String
        Dim wDs As DataSet = Nothing
        Dim wDR As Data.DataRow

        Try
            PO_ErrMsg = ""
            '(O)の初期化
            PO_Struct.Initialize()

            wSQL = ""
            wSQL = wSQL & "SELECT "
            wSQL = wSQL & " THT.URI_TNK_NUKI, "
            wSQL = wSQL & " THT.URI_TNK_NUKI_RENT, "   '取引単価（レンタル）
            wSQL = wSQL & " THT.URI_TNK_NUKI_HI, "     '取引単価（日極め）
            wSQL = wSQL & " THT.URI_TNK_NUKI_TUKI, "   '取引単価（月極め）
            wSQL = wSQL & " THT.URI_TNK_NUKI_KIHON "   '取引単価（基本料）
            wSQL = wSQL & "FROM"
            wSQL = wSQL & " M54_TOKSK_HIN_TNK AS THT "

            wSQL = wSQL & "WHERE "
            ' Each single quote in a value is doubled so it stays inside the SQL literal; for
            ' example, the code A'1 becomes 'A''1'.
            wSQL = wSQL & " THT.TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            wSQL = wSQL & " THT.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            wSQL = wSQL & " THT.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            wDs = New DataSet
            ' ExecuteAdapter fills wDs; any result other than OK stops before Tables(0) is
            ' touched.
            wDB_ERR = gcnnMain.ExecuteAdapter(wSQL, wDs, "")
            If wDB_ERR <> Com01Def.Com01Err.OK Then
                ' Inv is treated as no matching row and returns NO_DATA with an empty PO_ErrMsg,
                ' which the callers handle as no price rather than as an error.
                If wDB_ERR = Com01Def.Com01Err.Inv Then
                    wRtn = NO_DATA
                    Exit Try
                Else
                    PO_ErrMsg = "得意先別商品単価マスタの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            With wDs.Tables(0)
                ' Only row 0 is used. A NULL price column makes CDec throw, which the Catch block
                ' turns into FK_NG with the exception text in PO_ErrMsg.
                wDR = .Rows(0)
                PO_Struct.TRK_TNK_NUKI = CDec(wDR("URI_TNK_NUKI"))
                PO_Struct.TRK_TNK_NUKI_RENT = CDec(wDR("URI_TNK_NUKI_RENT"))      '取引単価（レンタル）
                PO_Struct.TRK_TNK_NUKI_HI = CDec(wDR("URI_TNK_NUKI_HI"))          '取引単価（日極め）
                PO_Struct.TRK_TNK_NUKI_TUKI = CDec(wDR("URI_TNK_NUKI_TUKI"))      '取引単価（月極め）
                PO_Struct.TRK_TNK_NUKI_KIHON = CDec(wDR("URI_TNK_NUKI_KIHON"))    '取引単価（基本料）
            End With

            wRtn = FK_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            Try
                ' The DataSet is disposed on every path, and a failure while disposing is ignored
                ' so it cannot change the return value.
                If wDs IsNot Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
                '処理なし
            End Try
        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' 仕入単価取得関数
    ''' </summary>
    ''' <param name="PI_SirTnkArg">          (I)仕入単価取得関数に必要な引数</param>
    ''' <param name="PI_HinCd">              (I)商品コード</param>
    ''' <param name="PO_SirTnk">             (O)仕入単価</param>
    ''' <param name="PI_KakerituYouhi">      (I)掛率要否</param>
    ''' <returns> </returns>
    ''' <remarks>
    ''' </remarks>
    Function GetSirTnk(ByVal PI_SirTnkArg As gtypFK08SirTnkArg,
                       ByVal PI_HinCd As String,
                       ByRef PO_SirTnk As Decimal,
                       Optional ByVal PI_KakerituYouhi As FKDef.genmKakerituYouhi = FKDef.genmKakerituYouhi.NotNeed) As Integer

        ' Purchase counterpart of GetUriTnk_Hanbai. The supplier-product table is used when
        ' SIRHIN_TANKA_KBN is 1 or more and its price is non-zero. Otherwise the product master
        ' price is selected by TKA_SYURUI and scaled by the rate, then rounded with KNG_HSU_FL.
        ' Whether the rate applies comes from PI_KakerituYouhi supplied by the caller.
        Dim wRtn As Integer
        Dim wRet1 As Integer
        Dim wRet As Integer = FK_NG
        Dim wMsg As String = ""
        Dim wMstTnk As typMstTnk = Nothing
        Dim wKakeRateParam As Integer = ConstMaxKakeRate

        '掛け率参照する場合FL
        Dim wKakeRateFlg As Boolean = True

        Dim wIsSuccess_SirskHinTnk As Boolean = False
        Dim wIsSuccess_Hin As Boolean = False

        Dim wInitSirTnk As Decimal = 0

        Try
            PO_SirTnk = 0

            'NOTHING:自身(GetSirTnk)で掛け率参照
            If IsNothing(PI_KakerituYouhi) Then
                '商品マスタの掛率使用可否FL取得
                wRet1 = FK02_Search_Hin(PI_HinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                If wRet1 = FK_OK AndAlso gusrFK02_Hin.KAKERITU_YOUHI = FKDef.genmKakerituYouhi.NotNeed Then
                    '掛率を参照しない
                    wKakeRateFlg = False
                End If
                wIsSuccess_Hin = True
            Else
                '掛率仕様しない
                If PI_KakerituYouhi = FKDef.genmKakerituYouhi.NotNeed Then
                    ' The optional parameter defaults to NotNeed, so a caller that omits it gets
                    ' master prices scaled by ConstMaxKakeRate instead of TKA_KAKE_RATE.
                    wKakeRateFlg = False
                End If
            End If

            '//★★★掛け率使用不可の場合でも、掛け率=100で計算したいため全て100～の処理で計算★★★//
            '掛け率参照可
            If wKakeRateFlg Then
                ' Example: HSIR_TNK_NUKI 800 with rate 110 gives 800 * 110 / 100 = 880 before
                ' rounding.
                wKakeRateParam = PI_SirTnkArg.TKA_KAKE_RATE
            End If

            If CInt(PI_SirTnkArg.SIRHIN_TANKA_KBN) >= 1 Then
                If Not wIsSuccess_SirskHinTnk Then

                    '仕入先商品別単価マスタより単価取得可能か確認
                    wRtn = Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, wMstTnk, wMsg)
                    If wRtn = FK_OK Then
                        ' A zero supplier-product price falls through to the product master. A
                        ' database error exits with FK_NG and shows the message from
                        ' Read_M55_SIRSK_HIN_TNK.
                        If wMstTnk.TRK_TNK_NUKI <> 0 Then
                            wInitSirTnk = wMstTnk.TRK_TNK_NUKI
                            wIsSuccess_SirskHinTnk = True
                        End If
                    ElseIf wRtn = NO_DATA Then
                        '仕入先別商品単価マスタになし
                    Else
                        'エラー
                        Exit Try
                    End If
                End If
            End If

            '単価が取れていない場合、商品マスタ単価を利用
            If Not wIsSuccess_SirskHinTnk Then
                ' The master is searched here unless the first branch already did, and that search
                ' result decides the fallback.
                If Not wIsSuccess_Hin Then
                    '商品マスタ未取得の場合のみ取得
                    wRet1 = FK02_Search_Hin(PI_HinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                End If

                If wRet1 = FK_OK Then
                    ' Only these three kinds are priced; any other TKA_SYURUI leaves the price at
                    ' 0 and the call still returns FK_OK.
                    Select Case PI_SirTnkArg.TKA_SYURUI
                        Case genmSirskTkaSyurui.HyojunUri
                            '商品：標準売上単価
                            wInitSirTnk = gusrFK02_Hin.HURI_TNK_NUKI * wKakeRateParam / 100
                        Case genmSirskTkaSyurui.HyojunSir
                            '商品：標準仕入単価
                            wInitSirTnk = gusrFK02_Hin.HSIR_TNK_NUKI * wKakeRateParam / 100
                        Case genmSirskTkaSyurui.HyojunGenka
                            '商品：標準原価単価
                            wInitSirTnk = gusrFK02_Hin.HGEN_TNK_NUKI * wKakeRateParam / 100
                    End Select
                    wIsSuccess_SirskHinTnk = True
                ElseIf wRet1 = NO_DATA Then
                    '商品マスタになし
                    wInitSirTnk = 0
                    ' A product missing from the master yields 0 and FK_OK.
                    wIsSuccess_SirskHinTnk = True
                Else
                    'エラー
                    Exit Try
                End If

            End If

            '単価小数点以下桁数取得処理
            wInitSirTnk = CDec(Com07_RoundDecimal(wInitSirTnk, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))

            PO_SirTnk = wInitSirTnk


            wRet = FK_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return wRet

    End Function

    ''' <summary>
    ''' 仕入単価計算ダイアログの表示
    ''' </summary>
    ''' <param name="PI_OwnerForm">          (I)オーナーフォーム</param>
    ''' <param name="PI_SirTnkArg">          (I)仕入単価取得関数に必要な引数</param>
    ''' <param name="PI_HinCd">              (I)商品コード</param>
    ''' <param name="PO_SirTnk">             (O)仕入単価</param>
    ''' <returns> </returns>
    ''' <remarks>
    ''' </remarks>
    Function ShowSirTnkBox(ByRef PI_OwnerForm As Form, ByVal PI_SirTnkArg As gtypFK08SirTnkArg,
                          ByVal PI_HinCd As String,
                          ByRef PO_SirTnk As Decimal) As Integer

        ' Purchase dialog setup. Fills m_FK08Info with the four-row purchase layout, the three
        ' master prices rounded for display, and an initial row chosen from TKA_SYURUI. Adds the
        ' supplier-product row when SIRHIN_TANKA_KBN is 1 or more and a row exists. Then opens
        ' FRM_FK08 and returns FK_OK with the chosen price, FK_NO_SELECT without a choice, or
        ' FK_NG on failure.
        Dim wRet As Integer = FK_NG
        Dim wMsg As String = ""

        Dim wMstTnk As typMstTnk = Nothing
        ' Each master price row takes this value as its IsUseTkaKakeRate, while
        ' m_FK08Info.IsUseTkaKakeRate itself follows the product's KAKERITU_YOUHI.
        Dim wKakeRateParam As Boolean = True

        Dim wTnkBox As FRM_FK08 = Nothing    '単価計算ダイアログ

        Try
            PO_SirTnk = 0

            '単価計算ダイアログに必要な情報セットアップ
            With m_FK08Info
                ' TokskCd and TokskRm stay empty from Initialize; only the rate and rounding kind
                ' are copied for the purchase dialog.
                .Initialize(FK08TnkType.Sir)
                .TKA_KAKE_RATE = PI_SirTnkArg.TKA_KAKE_RATE
                .KNG_HSU_FL = PI_SirTnkArg.KNG_HSU_FL

                '商品マスタ読込み
                Dim wRet1 As Integer = FK02_Search_Hin(PI_HinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                If wRet1 = FK_OK Then
                    With m_FK08Info
                        If gusrFK02_Hin.KAKERITU_YOUHI = FKDef.genmKakerituYouhi.Need Then
                            m_FK08Info.IsUseTkaKakeRate = True
                        End If
                        .Rows(rowId_Sir.HURI_TNK).TrkTnk.Kin = gusrFK02_Hin.HURI_TNK_NUKI
                        .Rows(rowId_Sir.HURI_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Sir.HURI_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                        .Rows(rowId_Sir.HURI_TNK).TrkTnk.IsUseTkaKakeRate = wKakeRateParam
                        .Rows(rowId_Sir.HURI_TNK).TrkTnk.CanSelect = True

                        .Rows(rowId_Sir.HSIR_TNK).TrkTnk.Kin = gusrFK02_Hin.HSIR_TNK_NUKI
                        .Rows(rowId_Sir.HSIR_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Sir.HSIR_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                        .Rows(rowId_Sir.HSIR_TNK).TrkTnk.IsUseTkaKakeRate = wKakeRateParam
                        .Rows(rowId_Sir.HSIR_TNK).TrkTnk.CanSelect = True

                        .Rows(rowId_Sir.HGEN_TNK).TrkTnk.Kin = gusrFK02_Hin.HGEN_TNK_NUKI
                        .Rows(rowId_Sir.HGEN_TNK).TrkTnk.Kin = CDec(Com07.COM07_RoundDecimal(.Rows(rowId_Sir.HGEN_TNK).TrkTnk.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                        .Rows(rowId_Sir.HGEN_TNK).TrkTnk.IsUseTkaKakeRate = wKakeRateParam
                        .Rows(rowId_Sir.HGEN_TNK).TrkTnk.CanSelect = True

                        ' A kind outside these three keeps InitRowIdx 0, which in this layout is
                        ' the standard selling price row.
                        Select Case PI_SirTnkArg.TKA_SYURUI
                            Case genmSirskTkaSyurui.HyojunUri
                                .InitRowIdx = rowId_Sir.HURI_TNK
                                .InitColIdx = FK08ColIdx.TrkTnk
                            Case genmSirskTkaSyurui.HyojunSir
                                .InitRowIdx = rowId_Sir.HSIR_TNK
                                .InitColIdx = FK08ColIdx.TrkTnk
                            Case genmSirskTkaSyurui.HyojunGenka
                                .InitRowIdx = rowId_Sir.HGEN_TNK
                                .InitColIdx = FK08ColIdx.TrkTnk
                        End Select
                    End With
                ElseIf wRet1 = NO_DATA Then
                    '商品マスタになし
                    wMsg = "商品マスタに存在しない商品コードのため、" & vbNewLine & "単価計算ダイアログを表示できません。"
                    Exit Try
                Else
                    'エラー
                    Exit Try
                End If

                ' A found supplier row is shown and selectable even at price 0, and a non-zero
                ' price overrides the preselection made above.
                If CInt(PI_SirTnkArg.SIRHIN_TANKA_KBN) >= 1 Then
                    'SIRSK単価マスタ読込み
                    Dim wRet2 As Integer = Read_M55_SIRSK_HIN_TNK(PI_SirTnkArg.SIRSK_CD, PI_HinCd, wMstTnk, wMsg)
                    If wRet2 = FK_OK Then
                        With .Rows(rowId_Sir.S_H_TNK)
                            .IsVisible = True
                            With .TrkTnk
                                .Kin = wMstTnk.TRK_TNK_NUKI
                                .Kin = CDec(Com07.COM07_RoundDecimal(.Kin, gKetaTANKA_SYOSU_DISP, CType(PI_SirTnkArg.KNG_HSU_FL, Com07_RoundKbn), False))
                                .CanSelect = True
                            End With
                        End With
                        If wMstTnk.TRK_TNK_NUKI <> 0 Then
                            m_FK08Info.InitRowIdx = rowId_Sir.S_H_TNK
                            m_FK08Info.InitColIdx = FK08ColIdx.TrkTnk
                        End If
                    ElseIf wRet2 = NO_DATA Then
                        '仕入先商品単価マスタになし
                    Else
                        'エラー
                        Exit Try
                    End If
                End If

            End With

            ' Dialog handling, disposal and the return codes follow the same pattern as the sales
            ' dialogs.
            wTnkBox = New FRM_FK08
            If wTnkBox.DialogResult = DialogResult.Abort Then
                Exit Try
            End If

            wTnkBox.ShowDialog(PI_OwnerForm)
            wTnkBox.Dispose()
            wTnkBox = Nothing


            If m_FK08Info.IsSelected Then
                wRet = FK_OK
                PO_SirTnk = CDec(m_FK08Info.SelectedTnk)
            Else
                wRet = FK_NO_SELECT
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If wTnkBox IsNot Nothing Then
                Try
                    wTnkBox.Dispose()
                    wTnkBox = Nothing
                Catch ex As Exception
                    '処理なし
                End Try
            End If

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return wRet

    End Function

    ''' <summary>
    '''仕入先商品別単価マスタ読込み
    ''' </summary>
    ''' <param name="PI_SirskCd">             (I)仕入先コード</param>
    ''' <param name="PI_HinCd">               (I)商品コード</param>
    ''' <param name="PO_Struct">              (O)読込みデータ（M55_SIRSK_HIN_TNK)</param>
    ''' <param name="PO_ErrMsg">              (O)エラーメッセージ</param>
    ''' <returns>0:正常終了</returns>
    ''' <remarks></remarks>
    Private Function Read_M55_SIRSK_HIN_TNK(ByVal PI_SirskCd As String, ByVal PI_HinCd As String, ByRef PO_Struct As typMstTnk, ByRef PO_ErrMsg As String) As Integer
        ' Reads SIR_TNK_NUKI from the first M55_SIRSK_HIN_TNK row for the supplier, product and
        ' company, and stores it in TRK_TNK_NUKI; the rental and basic-fee fields of PO_Struct
        ' stay 0. Return codes match Read_M54_TOKSK_HIN_TNK: FK_OK, NO_DATA on Inv, or FK_NG with
        ' PO_ErrMsg otherwise.
        Const THIS_METHOD_NAME As String = "Read_M55_SIRSK_HIN_TNK"

        Dim wRtn As Integer = FK_NG
        Dim wDB_ERR As Com01Def.Com01Err
        Dim wSQL As String
        Dim wDs As DataSet = Nothing
        Dim wDR As Data.DataRow

        Try
            PO_ErrMsg = ""
            '(O)の初期化
            PO_Struct.Initialize()

            wSQL = ""
            wSQL = wSQL & "SELECT "
            wSQL = wSQL & " SHT.SIR_TNK_NUKI "
            wSQL = wSQL & "FROM"
            wSQL = wSQL & " M55_SIRSK_HIN_TNK AS SHT "

            wSQL = wSQL & "WHERE "
            wSQL = wSQL & " SHT.SIRSK_CD = '" & Replace(PI_SirskCd, "'", "''") & "' AND "
            wSQL = wSQL & " SHT.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            wSQL = wSQL & " SHT.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            wDs = New DataSet
            wDB_ERR = gcnnMain.ExecuteAdapter(wSQL, wDs, "")
            If wDB_ERR <> Com01Def.Com01Err.OK Then
                If wDB_ERR = Com01Def.Com01Err.Inv Then
                    wRtn = NO_DATA
                    Exit Try
                Else
                    PO_ErrMsg = "仕入先別商品単価マスタの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            With wDs.Tables(0)
                wDR = .Rows(0)
                ' A NULL value makes CDec throw, which ends in FK_NG with the exception text in
                ' PO_ErrMsg.
                PO_Struct.TRK_TNK_NUKI = CDec(wDR("SIR_TNK_NUKI"))
            End With

            wRtn = FK_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            Try
                If wDs IsNot Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
                '処理なし
            End Try
        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' 最終仕入単価 取得関数
    ''' </summary>
    ''' <param name="PI_HinCd">              (I)商品コード</param>
    ''' <param name="PI_GenkaKjnYmd">        (I)原価基準日（起動パラメーター）</param>
    ''' <param name="PO_LastSirTnk">         (O)最終仕入単価</param>
    ''' <param name="PO_ErrMsg">             (O)エラーメッセージ</param>
    ''' <returns> </returns>
    ''' <remarks>
    ''' </remarks>
    Function FK08_GetLastSirTnk(ByVal PI_HinCd As String,
                                ByVal PI_GenkaKjnYmd As String,
                                ByRef PO_LastSirTnk As Decimal,
                                ByRef PO_ErrMsg As String) As Integer

        ' Finds the unit price on the newest purchase line for the product. It joins purchase
        ' headers and lines with the slip type, product category and supplier masters. No matching
        ' line returns FK_OK with PO_LastSirTnk 0. Errors return FK_NG with PO_ErrMsg set and show
        ' no message box.
        Dim wRet As Integer = FK_NG
        Dim wDB_ERR As Com01Def.Com01Err
        Dim wSQL As String
        Dim wDs As DataSet = Nothing
        Dim wDR As DataRow

        Dim wSirTnk As Decimal

        Try
            PO_LastSirTnk = 0
            PO_ErrMsg = ""

            wSQL = ""
            ' TOP 1 combined with the descending ORDER BY below keeps only the newest line.
            wSQL = wSQL & "SELECT TOP 1 "
            wSQL = wSQL & " SB.TANKA_ZEIOFF "
            wSQL = wSQL & "FROM "
            wSQL = wSQL & " D31_SIR_HD AS SH "
            wSQL = wSQL & " INNER JOIN D32_SIR_BD AS SB ON "
            wSQL = wSQL & "  (SH.KAISYA_CD = SB.KAISYA_CD AND "
            wSQL = wSQL & "   SH.DATA_NO = SB.DATA_NO) "
            wSQL = wSQL & " INNER JOIN C06_DENKU AS DN ON "
            wSQL = wSQL & "  (SB.KAISYA_CD = DN.KAISYA_CD AND "
            wSQL = wSQL & "   SB.DENKU_CD = DN.DENKU_CD) "
            ' LEFT JOIN keeps lines whose HIN_SYU_CD has no category row; the WHERE clause then
            ' accepts them through HIN_SYU_BNR IS NULL, alongside GeneralItem lines.
            wSQL = wSQL & " LEFT JOIN M62_HIN_SYU AS HS ON "
            wSQL = wSQL & "  (SB.KAISYA_CD = HS.KAISYA_CD AND "
            wSQL = wSQL & "   SB.HIN_SYU_CD = HS.HIN_SYU_CD) "
            wSQL = wSQL & " INNER JOIN M42_SIRSK AS SR ON "
            wSQL = wSQL & "  (SH.KAISYA_CD = SR.KAISYA_CD AND "
            wSQL = wSQL & "   SH.SIRSK_CD = SR.SIRSK_CD) "
            wSQL = wSQL & "WHERE "
            wSQL = wSQL & " SB.HIN_CD = '" & Replace(Trim(PI_HinCd), "'", "''") & "' AND "

            wSQL = wSQL & " ((HS.HIN_SYU_BNR IS NULL) OR (HS.HIN_SYU_BNR = " & CStr(genmHinSyuBnr.GeneralItem) & ")) AND "
            ' Lines whose slip type has TANKA_UPD_FL 0 are excluded.
            wSQL = wSQL & " DN.TANKA_UPD_FL <> " & CStr(0) & " AND "
            '原価基準日が日付の場合に年月日をセット
            If Trim(PI_GenkaKjnYmd) <> "" Then
                ' The date filter is added only for a non-blank PI_GenkaKjnYmd, after passing the
                ' value through Com06_99toDD. It is inclusive, so a slip dated on the base date
                ' counts; a blank value searches all dates.
                wSQL = wSQL & " SH.DEN_YMD <= '" & Replace(Com06_99toDD(PI_GenkaKjnYmd), "'", "''") & "' AND "
            End If
            wSQL = wSQL & " SH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            wSQL = wSQL & "ORDER BY "
            ' Ties on the slip date are broken by the higher data number, then line number, then
            ' detail sequence, so one line is chosen even when several share a date.
            wSQL = wSQL & " SH.DEN_YMD DESC, SH.DATA_NO DESC, SB.LINE_NO DESC, SB.MEI_SEQ DESC "

            wDs = New DataSet
            wDB_ERR = gcnnMain.ExecuteAdapter(wSQL, wDs, "")
            If wDB_ERR <> Com01Def.Com01Err.OK Then
                ' Inv here means no purchase line matched, and the function returns FK_OK with
                ' PO_LastSirTnk left at 0.
                If wDB_ERR = Com01Def.Com01Err.Inv Then
                    'データなし
                    wRet = FK_OK
                    Exit Try
                Else
                    PO_ErrMsg = "最終仕入単価の取得に失敗しました。" & vbNewLine &
                                "（仕入データ、伝区マスタ、仕入先マスタの読み込みエラー）"
                    Exit Try
                End If
            End If
            'データあり
            wDR = wDs.Tables(0).Rows(0)

            wSirTnk = CDec(wDR("TANKA_ZEIOFF"))
            ' Rounding here uses gKetaTANKA_SYOSU_CALC digits and the UpDown kind, fixed for every
            ' caller, unlike the display rounding with KNG_HSU_FL in the other functions.
            wSirTnk = CDec(Com07_RoundDecimal(wSirTnk, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False))

            PO_LastSirTnk = wSirTnk

            wRet = FK_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            Try
                If wDs IsNot Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
                '処理なし
            End Try

        End Try

        Return wRet

    End Function

#End Region


End Module
