' Computes the automatic values of the processing entry screen and starts its insert, update and
' delete. AutoCalc_TaniJur derives a unit weight from dimensions and specific gravity, or from lot
' data for coil. AutoCalc_Jur turns a unit weight and count into a row weight, using the length as
' well for JurNagasaSur. AutoCalc_Kin turns weight or count and a unit price into an amount. Each
' of the three sets its ByRef output to 0 when the result leaves its allowed range or an overflow
' occurs, and shows other exceptions in a warning box. SubDataInsert, SubDataUpdate and
' SubDataDelete disable the form, fill m_BgKousin and start bgwKousin; on an error, a failed step
' or a cancelled prompt they record an error in m_BgKousin and call SubAfterKousinBtn instead.
Option Explicit On

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region " 定数宣言 "

#End Region

#Region " モジュール変数 "

#End Region

#Region " コントロール "

#End Region

#Region " プライベートプロシージャ "


    '---------------------------------------------------------------------------
    ' 目的  : タブ1(荒材情報)の自動計算ロジック共通
    '
    ' 変数  : PI_Sunpou1(単位重量算定用寸法１) ←
    '       : PI_Sunpou2(単位重量算定用寸法２) ←
    '       : PI_Sunpou3(単位重量算定用寸法３) ←
    '       : PI_Sunpou4(単位重量算定用長さ)   ←
    '       : PI_Hijyu(比重)                   ←
    '       : PI_LotNo(LotNo)                  ←
    '       : PI_JurKeiFl(重量形状区分)        ← 2018.3.27追加
    '       : PI_LotFl(Lot区分)                ← 2018.3.27追加
    '       : PO_TaniJur(単位重量)             →
    '---------------------------------------------------------------------------
    Private Sub AutoCalc_TaniJur(ByVal PI_Sunpou1 As Decimal, _
                                 ByVal PI_Sunpou2 As Decimal, _
                                 ByVal PI_Sunpou3 As Decimal, _
                                 ByVal PI_Sunpou4 As Decimal, _
                                 ByVal PI_Hijyu As Decimal, _
                                 ByVal PI_Metuke As Decimal, _
                                 ByVal PI_LotNo As String, _
                                 ByVal PI_LotRenban As Integer, _
                                 ByVal PI_JurKeiFl As FKDef.genmJurKeiFl, _
                                 ByVal PI_LotFl As FKDef.genmLotFl, _
                                 ByRef PO_TaniJur As Decimal)

        ' PO_TaniJur is both input and output: the non-JIS setting, JurSur, JurNagasaSur and an
        ' empty coil result copy the incoming value back unchanged. decTaniJur starts at 0, and
        ' that 0 is written out when the shape is unmatched, the lot lookup fails or the result is
        ' rejected.
        Dim strErrMsg As String = ""
        Dim blnOverFlow As Boolean = False
        Dim decTaniJur As Decimal = 0
        Dim decSunpou1 As Decimal = 0
        Dim decSunpou2 As Decimal = 0
        Dim decSunpou4 As Decimal = 0
        Dim decHijyu As Decimal = 0
        ' Filled only in the Coil branch by FK13Lot.GetLotInputInfo; its LOT_JUR, LOT_INSU and
        ' LOT_SUNPOU_2 feed the coil formula.
        Dim typLotInputInfo As FK13Lot.gtypeLotInputInfo = Nothing

        Try

            ' These are working copies. decHijyu is overwritten with an intermediate factor in the
            ' Kan, Maru and Ita branches, while PI_Hijyu keeps the raw specific gravity.
            decSunpou1 = PI_Sunpou1
            decSunpou2 = PI_Sunpou2
            decSunpou4 = PI_Sunpou4
            decHijyu = PI_Hijyu


            ' 構造体の初期化
            typLotInputInfo.Initialize()


            '-------------------------
            ' 単位重量(ton)
            '-------------------------
            If FK01.gunyMARUME_KEI_HOU = FKDef.genmMarumeKeiHou.Jis Then
                ' This is reached only under the JIS rounding setting. Under any other setting
                ' the caller's PO_TaniJur is kept for every shape (the Else below).
                Select Case PI_JurKeiFl

                    ' Tube: the factor is specific gravity × 3.1416 / 1000 at 4 places.
                    ' (dimension1 − dimension2) × dimension2 × factor is taken at 3 places, then
                    ' multiplied by length / 1000 and taken at 3 places again. Example: 50, 4 and
                    ' factor 0.0247 give 46 × 4 × 0.0247 = 4.5448, about 4.545; length 2000 then
                    ' gives 9.090.
                    Case FKDef.genmJurKeiFl.Kan      ' 管

                        ' 直径(Φ)
                        decHijyu = Com07.COM07_MarumeEx(decHijyu * 3.1416 / 1000, 4, True)

                        ' 単位重量(ton)(JIS丸め)
                        decTaniJur = Com07.COM07_MarumeEx(CDec(Com07.COM07_MarumeEx((decSunpou1 - decSunpou2) * decSunpou2 * decHijyu, 3, True)) * decSunpou4 / 1000, 3, True) 'ADD 2021.07.08

                    ' Round bar: (dimension1 / 2) squared × the same 4-place factor, taken at 3
                    ' places, then × length / 1000 at 3 places. Example: dimension1 40 and factor
                    ' 0.0247 give 20 × 20 × 0.0247 = 9.88; length 1500 gives 14.82.
                    Case FKDef.genmJurKeiFl.Maru     ' 丸

                        ' 直径(Φ)
                        decHijyu = Com07.COM07_MarumeEx(decHijyu * 3.1416 / 1000, 4, True)

                        '単位重量(ton)(JIS丸め)
                        decTaniJur = Com07.COM07_MarumeEx(CDec(Com07.COM07_MarumeEx((decSunpou1 / 2) * (decSunpou1 / 2) * decHijyu, 3, True)) * decSunpou4 / 1000, 3, True) 'ADD 2021.07.08

                    ' Flat bar: dimension1 × dimension2 × specific gravity / 1000 at 3 places,
                    ' then × length / 1000 at 3 places. Specific gravity is used raw here, without
                    ' the 3.1416 factor. Example: 50 × 10 × 7.85 / 1000 = 3.925, and length 2000
                    ' gives 7.85.
                    Case FKDef.genmJurKeiFl.FlatBar  ' フラットバー

                        ' 単位重量(ton)(JIS丸め)
                        decTaniJur = Com07.COM07_MarumeEx(CDec(Com07.COM07_MarumeEx(((decSunpou1 * decSunpou2 * decHijyu) / 1000), 3, True)) * decSunpou4 / 1000, 3, True) 'ADD 2021.07.08

                    ' Plate: the area is dimension2 × length / 1000000 at 4 places. A per-area
                    ' weight is dimension1 × specific gravity at 4 places plus PI_Metuke, and unit
                    ' weight is their product at 3 places. Unlike the other shapes, length enters
                    ' through the area and not through a final × length / 1000.
                    Case FKDef.genmJurKeiFl.Ita      ' 板

                        Dim decTemp As Decimal = 0

                        decTemp = Com07.COM07_MarumeEx(decSunpou2 * decSunpou4 / 1000000, 4, True)

                        ' m2*比重(kg/m2)
                        decHijyu = Com07.COM07_MarumeEx(decSunpou1 * decHijyu, 4, True)

                        ' t/m2*kg/m2
                        decHijyu = decHijyu + PI_Metuke
                        ' Example: dimension2 1000 and length 2000 give area 2. Dimension1 10 with
                        ' specific gravity 7.85 gives 78.5, plus PI_Metuke 0.5 gives 79, so unit
                        ' weight is 2 × 79 = 158.
                        decTaniJur = Com07.COM07_MarumeEx((decTemp * decHijyu), 3, True)

                    ' Hexagon: (dimension1 / 2) squared × 3.464 × specific gravity / 1000 at 3
                    ' places, then × length / 1000 at 3 places. Example: dimension1 20 and
                    ' specific gravity 7.85 give 100 × 3.464 × 7.85 / 1000 = 2.71924, about 2.719;
                    ' length 1000 leaves 2.719.
                    Case FKDef.genmJurKeiFl.Rokkaku  ' 六角

                        ' 面間3
                        decTaniJur = Com07.COM07_MarumeEx(CDec(Com07.COM07_MarumeEx((((decSunpou1 / 2) * (decSunpou1 / 2)) * 3.464 * decHijyu) / 1000, 3, True)) * decSunpou4 / 1000, 3, True)

                    ' Coil: a unit weight comes from lot data only for a lot-managed row. When the
                    ' lot figures give nothing, the caller's PO_TaniJur is kept.
                    Case FKDef.genmJurKeiFl.Coil

                        ' The lookup is skipped only when the lot number is empty and the serial
                        ' is 0 at the same time; either one alone is enough. A nonzero return from
                        ' GetLotInputInfo leaves by Exit Try and skips the fallback below. The
                        ' output then becomes 0, and any message returned in strErrMsg is shown in
                        ' Finally.
                        If PI_LotFl = FKDef.genmLotFl.LOT And Not (PI_LotNo = "" And PI_LotRenban = 0) Then

                            ' LOT情報取得
                            If FK13Lot.GetLotInputInfo(PI_LotRenban, typLotInputInfo, strErrMsg, PI_LotNo) <> 0 Then Exit Try

                            ' 総重量をセットで重量計算
                            If typLotInputInfo.LOT_INSU <> 0 And typLotInputInfo.LOT_SUNPOU_2 <> 0 Then
                                ' Lot weight per piece, divided by the lot's dimension2 and scaled
                                ' by this row's dimension2; both divisors are checked for 0 first.
                                ' Example: dimension2 500, LOT_JUR 3, LOT_INSU 2 and LOT_SUNPOU_2
                                ' 1000 give 500 × 3 / 2 / 1000 = 0.75.
                                decTaniJur = Com07.COM07_MarumeEx(((decSunpou2 * typLotInputInfo.LOT_JUR) / typLotInputInfo.LOT_INSU) / typLotInputInfo.LOT_SUNPOU_2, 3, True)
                            End If
                        End If

                        ' A computed 0 counts as no result, so the existing PO_TaniJur is kept
                        ' rather than cleared.
                        If decTaniJur = 0 Then
                            decTaniJur = PO_TaniJur
                        End If

                    ' JurSur and JurNagasaSur have no formula here; the incoming PO_TaniJur passes
                    ' through unchanged, and AutoCalc_Jur applies the length for JurNagasaSur
                    ' later.
                    Case FKDef.genmJurKeiFl.JurSur
                        decTaniJur = PO_TaniJur

                    Case FKDef.genmJurKeiFl.JurNagasaSur
                        decTaniJur = PO_TaniJur

                    ' Any other shape leaves decTaniJur at 0, which clears the caller's value.
                    Case Else
                        '処理なし

                End Select


            Else
                decTaniJur = PO_TaniJur
            End If


            ' Accepted range is 0 to 999999.999999. A negative or larger result is treated like an
            ' overflow and becomes 0 in Finally, without a message.
            If 0.000000 <= decTaniJur AndAlso decTaniJur <= 999999.999999 Then
                '適合なし
            Else
                blnOverFlow = True
            End If


        Catch objExcept As System.OverflowException

            '----------------------------
            ' オーバーフロー例外発生時
            '----------------------------
            blnOverFlow = True

        Catch objExcept As Exception

            '----------------------------
            ' その他の例外発生時
            '----------------------------
            Dim stkTrace As StackTrace = New StackTrace
            ' Frame 0 of a StackTrace created here is this method. The message therefore names
            ' this class and method, not the place inside a called routine where the exception was
            ' raised.
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            strErrMsg = objExcept.Message _
                      & vbNewLine _
                      & vbNewLine _
                      & stkFrame.GetMethod().ReflectedType.ToString _
                      & vbNewLine _
                      & stkFrame.GetMethod.Name

        Finally

            ' Runs after both Catch paths and after Exit Try. Overflow clears the value silently,
            ' while any other exception keeps whatever decTaniJur held and shows its message.
            If blnOverFlow Then
                decTaniJur = 0
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        '-------------------------
        ' 出力パラメタ設定
        '-------------------------
        PO_TaniJur = decTaniJur

    End Sub

    '---------------------------------------------------------------------------
    ' 目的  : タブ1(荒材情報)の自動計算ロジック共通
    '
    ' 変数  : PI_JurKeiFl(重量形状区分)         ←2012.7.23
    '       : PI_TaniJur(単位重量)             ←
    '       : PI_Sunpou4(長さ)                 ←
    '       : PI_Insu(員数(行))                ←
    '       : PI_JurHsuFl(重量端数処理区分)    ← 2012.7.25追加
    '       : PO_Jur(重量)                     →
    '---------------------------------------------------------------------------
    Private Sub AutoCalc_Jur(ByVal PI_JurKeiFl As FKDef.genmJurKeiFl, _
                                 ByVal PI_TaniJur As Decimal, _
                                 ByVal PI_Sunpou4 As Decimal, _
                                 ByVal PI_Insu As Decimal, _
                                 ByVal PI_JurHsuFl As FKDef.genmJurHsuFl, _
                                 ByRef PO_Jur As Decimal)
        ' Row weight comes from unit weight and count, rounded by PI_JurHsuFl. The listed shapes
        ' multiply unit weight × count directly, while JurNagasaSur first makes a per-piece weight
        ' from the length. decJur stays 0 for an unmatched shape or rounding class.
        Dim strErrMsg As String = ""
        Dim blnOverFlow As Boolean = False
        Dim decTempJur As Decimal = 0
        Dim decJur As Decimal = 0

        Try

            '-------------------------
            ' 重量
            '-------------------------
            Select Case PI_JurKeiFl
                Case FKDef.genmJurKeiFl.Kan,        '管
                     FKDef.genmJurKeiFl.Maru,       '丸
                     FKDef.genmJurKeiFl.Ita,        '板
                     FKDef.genmJurKeiFl.JurSur,     '重量数
                     FKDef.genmJurKeiFl.Rokkaku,    '六角
                     FKDef.genmJurKeiFl.FlatBar,    'フラットバー
                     FKDef.genmJurKeiFl.Coil        'コイル

                    '丸め区分に従った四捨五入と表示桁数指定で重量計算
                    Select Case PI_JurHsuFl
                        ' JIS rounding fixes the weight at 1 decimal place whatever
                        ' gKetaJUR_SYOSU_CALC holds. Example: unit weight 0.746 × count 3 = 2.238
                        ' gives 2.2.
                        Case FKDef.genmJurHsuFl.MarumeJis       'JIS丸め
                            decJur = Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, 1, True)
                        ' Rounds to a whole number: the same 2.238 gives 2.
                        Case FKDef.genmJurHsuFl.MarumeUpDown    '四捨五入
                            decJur = Com07.COM07_RoundDecimal((PI_TaniJur * PI_Insu), 0, _
                                                                      Com07.Com07_RoundKbn.UpDown, False)
                        ' Both Unyou classes use the configured digits in FK01.gKetaJUR_SYOSU_CALC
                        ' and pass False as the last argument, unlike the fixed-digit JIS case
                        ' above.
                        Case FKDef.genmJurHsuFl.UnyouJis        '運用優先(JIS丸め)
                            decJur = Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, FK01.gKetaJUR_SYOSU_CALC, False)
                        Case FKDef.genmJurHsuFl.UnyouDown       '運用優先(切り捨て)
                            decJur = Com07.COM07_RoundDecimal((PI_TaniJur * PI_Insu), FK01.gKetaJUR_SYOSU_CALC, _
                                                                      Com07.Com07_RoundKbn.Down, False)
                    End Select


                ' Length-based: unit weight × length / 1000 at 3 places per piece, then × count
                ' with the same four rounding classes. Example: unit weight 0.5, length 2000 and
                ' count 3 give 1.000 per piece and 3 in total.
                Case FKDef.genmJurKeiFl.JurNagasaSur    '重量長さ数


                    ' 単位重量(ton)*長さ(mm)/1000
                    decTempJur = Com07.COM07_MarumeEx((PI_TaniJur * PI_Sunpou4) / 1000, 3, True)

                    '丸め区分に従った四捨五入と表示桁数指定で重量計算
                    Select Case PI_JurHsuFl
                        ' These rounding cases mirror the first group, with decTempJur in place of
                        ' the unit weight; a change to one group needs the same change in the
                        ' other.
                        Case FKDef.genmJurHsuFl.MarumeJis       'JIS丸め
                            decJur = Com07.COM07_MarumeEx(decTempJur * PI_Insu, 1, True)
                        Case FKDef.genmJurHsuFl.MarumeUpDown    '四捨五入
                            decJur = Com07.COM07_RoundDecimal((decTempJur * PI_Insu), 0, _
                                                                      Com07.Com07_RoundKbn.UpDown, False)
                        Case FKDef.genmJurHsuFl.UnyouJis        '運用優先(JIS丸め)
                            decJur = Com07.COM07_MarumeEx(decTempJur * PI_Insu, FK01.gKetaJUR_SYOSU_CALC, False)
                        Case FKDef.genmJurHsuFl.UnyouDown       '運用優先(切り捨て)
                            decJur = Com07.COM07_RoundDecimal((decTempJur * PI_Insu), FK01.gKetaJUR_SYOSU_CALC, _
                                                                      Com07.Com07_RoundKbn.Down, False)
                    End Select


                ' Shapes outside both lists produce weight 0.
                Case Else
                    '処理なし

            End Select

            ' Weight must lie within −9999999 to 9999999. Outside that range it becomes 0 without
            ' a message, the same as a caught OverflowException.
            If -9999999 <= decJur AndAlso decJur <= 9999999 Then
                '適合なし
            Else
                blnOverFlow = True
            End If

        Catch objExcept As System.OverflowException

            '----------------------------
            ' オーバーフロー例外発生時
            '----------------------------
            blnOverFlow = True

        Catch objExcept As Exception

            '----------------------------
            ' その他の例外発生時
            '----------------------------
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            strErrMsg = objExcept.Message _
                      & vbNewLine _
                      & vbNewLine _
                      & stkFrame.GetMethod().ReflectedType.ToString _
                      & vbNewLine _
                      & stkFrame.GetMethod.Name

        Finally

            ' The output is assigned after End Try, so the caller receives decJur in every case
            ' that reaches the end, with 0 after overflow.
            If blnOverFlow Then
                decJur = 0
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        PO_Jur = decJur
    End Sub

    '---------------------------------------------------------------------------
    ' 目的  : タブ2(加工依頼事項)の自動計算ロジック共通
    '
    ' 変数  : PI_GTankaKbn(原材単価区分)      ←2012.7.25追加
    '       : PI_Insu(員数(行))               ←
    '       : PI_Jur(重量(行))                ←
    '       : PI_Tanka(単価)                  ←
    '       : PI_KngHsuFl(金額端数処理区分    ←
    '       : PO_Kin(金額)                    →
    '---------------------------------------------------------------------------
    Private Sub AutoCalc_Kin(ByVal PI_GTankaKbn As String, _
                             ByVal PI_Insu As Decimal, _
                             ByVal PI_Jur As Decimal, _
                             ByVal PI_Tanka As Decimal, _
                             ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, _
                             ByRef PO_Kin As Decimal)

        ' The amount is weight × unit price when the raw-material price class is "K", otherwise
        ' count × unit price. It is rounded to a whole number with the rounding kind given by
        ' PI_KngHsuFl.
        Dim strErrMsg As String = ""
        Dim blnOverFlow As Boolean = False
        Dim decKin As Decimal = 0

        Try

            '金額端数区分により金額計算
            If PI_GTankaKbn = "K" Then  '重量単価の場合
                ' PI_KngHsuFl is cast straight to Com07_RoundKbn, so the two enumerations must
                ' keep matching values for each rounding kind. Example: weight 2.3 × price 1000 =
                ' 2300.
                decKin = Com07.COM07_RoundDecimal((PI_Jur * PI_Tanka), 0, _
                                              CType(PI_KngHsuFl, Com07.Com07_RoundKbn), True)
            Else                        '員数単価の場合
                ' Any class other than "K", including an empty string, prices by count: count 3 ×
                ' 1500 = 4500.
                decKin = Com07.COM07_RoundDecimal((PI_Insu * PI_Tanka), 0, _
                                              CType(PI_KngHsuFl, Com07.Com07_RoundKbn), True)
            End If


            ' Accepted amount range is −999999999 to 9999999999; the D suffix keeps the upper
            ' bound a Decimal literal.
            If -999999999 <= decKin AndAlso decKin <= 9999999999D Then
                '適合なし
            Else
                blnOverFlow = True
            End If

        Catch objExcept As System.OverflowException

            '----------------------------
            ' オーバーフロー例外発生時
            '----------------------------
            blnOverFlow = True

        Catch objExcept As Exception

            '----------------------------
            ' その他の例外発生時
            '----------------------------
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            strErrMsg = objExcept.Message _
                      & vbNewLine _
                      & vbNewLine _
                      & stkFrame.GetMethod().ReflectedType.ToString _
                      & vbNewLine _
                      & stkFrame.GetMethod.Name

        Finally

            ' Unlike the two weight methods, an overflow here replaces any message with a fixed
            ' request to re-enter count, weight and unit price. The user is therefore told
            ' whenever the amount is cleared to 0.
            If blnOverFlow Then
                decKin = 0
                strErrMsg = "金額の自動計算でオーバーフローしました。" & vbNewLine & _
                            "員数、重量、単価を再入力して下さい。"
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        ' Assigned after End Try, so PO_Kin receives decKin, which is 0 after overflow.
        PO_Kin = decKin
    End Sub

    '---------------------------------------------------------------------------
    ' 目的  : 確定ボタン押下時 データ挿入
    '
    ' 変数  : なし
    '
    ' 戻り値: なし
    '---------------------------------------------------------------------------
    Private Sub SubDataInsert()

        ' The focus control, row and column keep Nothing and −1 unless ValidateSlip sets them; on
        ' failure they are copied into m_BgKousin as they stand.
        Dim strErrMsg As String = ""
        Dim strTitle As String = ""
        Dim focusCtl As Control = Nothing
        Dim intFocusRow As Integer = -1
        Dim intFocusCol As Integer = -1
        ' Becomes True only after RunWorkerAsync returns. While it is False, Finally reports
        ' failure through m_BgKousin, so every early Exit Sub, a refused prompt and any exception
        ' end in SubAfterKousinBtn.
        Dim blnIsUpdate As Boolean = False

        Try

            ' Cleared at the start and set from the checkbox only after the checks and the prompt
            ' pass, so a failed or cancelled attempt leaves it False.
            m_bLetSokudenSijisyo = False

            ' 伝票情報がある時はカーソル位置の更新を行う
            CellUpdateFromEditor(btnF5)

            '--------------------------------------------
            ' 更新開始
            '--------------------------------------------
            Me.Enabled = False

            ' 操作ログ出力
            FK01.FK01_WriteOpeLog("追加", "加工先コード: " & txtSirskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            '--------------------------------------------
            ' 画面情報・リスト情報から構造体へ格納
            '--------------------------------------------
            '  ① 更新対象リストを読込み
            '  ② 材料情報を読込み
            '  ③ エラーチェック（フォーカスセットあり）
            '  ④ 加工情報ヘッダ部を読込み
            '  ⑤ マージ処理
            '--------------------------------------------
            If ReadSpdToList(strErrMsg) <> 0 Then Exit Sub
            ' Like ReadSpdToList above, each step stops the sequence on a nonzero return. Exit Sub
            ' inside Try still runs Finally, which passes strErrMsg and the focus position on.
            ' ValidateSlip is the only step here that fills the focus outputs.
            If ReadZaiControlsToStruct(strErrMsg) <> 0 Then Exit Sub
            If ValidateSlip(focusCtl, intFocusRow, intFocusCol, strErrMsg) <> 0 Then Exit Sub
            ' The header is read only after ValidateSlip succeeds. ReadHdControlsToStruct can
            ' still fail on the fiscal-date check, and then its message may be empty.
            If ReadHdControlsToStruct(strErrMsg) <> 0 Then Exit Sub
            If UpdateBdList(strErrMsg) <> 0 Then Exit Sub

            '--------------------------------------------
            ' 確認メッセージ出力
            '--------------------------------------------
            If strTitle <> "" Then

                ' The default button is No (Button2). Any answer other than Yes exits, and Finally
                ' records an error with an empty message.
                If MessageBox.Show(strTitle & "この内容で登録しますか？", C_GAMEN_NAME, _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                   MessageBoxDefaultButton.Button2) <> _
                                   Windows.Forms.DialogResult.Yes Then Exit Sub
            End If
            m_bLetSokudenSijisyo = Me.chkSokudenSijisyo.Checked

            '--------------------------------------------
            ' 一括更新スレッド開始
            '--------------------------------------------
            ' 更新処理情報設定
            '--------------------------------------------
            With m_BgKousin
                ' Initialize clears the previous task's state before the new task type and the
                ' server timestamp are set.
                .Initialize()
                .TaskType = bgKousinType.DataInsert
                ' 更新年月日取得（サーバーから）
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With

            ' 中断要求を初期化
            m_BgKick.Initialize()

            ' 更新スレッド開始
            bgwKousin.RunWorkerAsync()

            ' Reached only when the worker started without throwing. A BackgroundWorker that is
            ' still busy throws InvalidOperationException from RunWorkerAsync; that lands in the
            ' Catch with blnIsUpdate still False.
            blnIsUpdate = True

        Catch objExcept As Exception

            '----------------------------
            ' その他の例外発生時
            '----------------------------
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            strErrMsg = objExcept.Message _
                      & vbNewLine _
                      & vbNewLine _
                      & stkFrame.GetMethod().ReflectedType.ToString _
                      & vbNewLine _
                      & stkFrame.GetMethod.Name

        Finally

            ' Failure path: Initialize comes first so nothing from a half-filled m_BgKousin
            ' remains. The error result, message and focus target are then set before
            ' SubAfterKousinBtn is called.
            If Not blnIsUpdate Then
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataInsert
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMsg
                    .FocusRow = intFocusRow
                    .FocusCol = intFocusCol
                    .FocusCtl = focusCtl
                End With
                Call SubAfterKousinBtn()
            End If

        End Try

    End Sub

    '---------------------------------------------------------------------------
    ' 目的  : 確定ボタン押下時 データ・修正
    '
    ' 変数  : なし
    '
    ' 戻り値: なし
    '---------------------------------------------------------------------------
    Private Sub SubDataUpdate()

        ' The steps match SubDataInsert; only the log text (which adds the slip number), the
        ' prompt wording and the DataUpdate task type differ. A change to the step order belongs
        ' in both methods.
        Dim strErrMsg As String = ""
        Dim strTitle As String = ""
        Dim focusCtl As Control = Nothing
        Dim intFocusRow As Integer = -1
        Dim intFocusCol As Integer = -1
        Dim blnIsUpdate As Boolean = False

        Try
            m_bLetSokudenSijisyo = False

            ' 伝票情報がある時はカーソル位置の更新を行う
            CellUpdateFromEditor(btnF5)

            '--------------------------------------------
            ' 更新開始
            '--------------------------------------------
            Me.Enabled = False

            ' 操作ログ出力
            FK01.FK01_WriteOpeLog("修正", "加工No: " & txtDenNo.Text & ", 加工先コード: " & txtSirskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            '--------------------------------------------
            ' 画面情報・リスト情報から構造体へ格納
            '--------------------------------------------
            '  ① 更新対象リストを読込み
            '  ② 材料情報を読込み
            '  ③ エラーチェック（フォーカスセットあり）
            '  ④ 加工情報ヘッダ部を読込み
            '  ⑤ マージ処理
            '--------------------------------------------
            If ReadSpdToList(strErrMsg) <> 0 Then Exit Sub
            ' ReadHdControlsToStruct sets KousinSiji from m_Mode, so this path gives an Update2
            ' header only when m_Mode is Edit2; other modes give Add or Del.
            If ReadZaiControlsToStruct(strErrMsg) <> 0 Then Exit Sub
            If ValidateSlip(focusCtl, intFocusRow, intFocusCol, strErrMsg) <> 0 Then Exit Sub
            If ReadHdControlsToStruct(strErrMsg) <> 0 Then Exit Sub
            If UpdateBdList(strErrMsg) <> 0 Then Exit Sub

            '--------------------------------------------
            ' 確認メッセージ出力
            '--------------------------------------------
            If strTitle <> "" Then

                If MessageBox.Show(strTitle & "この内容で更新してもよろしいですか？", C_GAMEN_NAME, _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                   MessageBoxDefaultButton.Button2) <> _
                                   Windows.Forms.DialogResult.Yes Then Exit Sub
            End If
            m_bLetSokudenSijisyo = Me.chkSokudenSijisyo.Checked

            '--------------------------------------------
            ' 一括更新スレッド開始
            '--------------------------------------------
            ' 更新処理情報設定
            '--------------------------------------------
            With m_BgKousin
                .Initialize()
                ' DataUpdate is set on both the success and the failure path, so SubAfterKousinBtn
                ' is called with the same task type either way.
                .TaskType = bgKousinType.DataUpdate
                ' 更新年月日取得（サーバーから）
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With

            ' 中断要求を初期化
            m_BgKick.Initialize()

            ' 更新スレッド開始
            bgwKousin.RunWorkerAsync()

            blnIsUpdate = True

        Catch objExcept As Exception

            '----------------------------
            ' その他の例外発生時
            '----------------------------
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            strErrMsg = objExcept.Message _
                      & vbNewLine _
                      & vbNewLine _
                      & stkFrame.GetMethod().ReflectedType.ToString _
                      & vbNewLine _
                      & stkFrame.GetMethod.Name

        Finally

            If Not blnIsUpdate Then
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMsg
                    .FocusRow = intFocusRow
                    .FocusCol = intFocusCol
                    .FocusCtl = focusCtl
                End With
                Call SubAfterKousinBtn()
            End If

        End Try

    End Sub

    '---------------------------------------------------------------------------
    ' 目的  : 削除ボタン押下時 データ・削除
    '
    ' 変数  : なし
    '
    ' 戻り値: なし
    '---------------------------------------------------------------------------
    Private Sub SubDataDelete()

        ' Deletion skips the cell-editor commit and all reading and validation of the screen. It
        ' marks m_MacOld for deletion, asks for confirmation and starts the worker with
        ' DataDelete.
        Dim strErrMsg As String = ""
        Dim strTitle As String = ""
        Dim focusCtl As Control = Nothing
        Dim intFocusRow As Integer = -1
        Dim intFocusCol As Integer = -1
        Dim blnIsUpdate As Boolean = False

        Try
            m_bLetSokudenSijisyo = False

            '--------------------------------------------
            ' 更新開始
            '--------------------------------------------
            Me.Enabled = False

            ' 操作ログ出力
            FK01.FK01_WriteOpeLog("削除", "加工No: " & txtDenNo.Text & ", 加工先コード: " & txtSirskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            ' 削除
            m_MacOld.KousinSiji = CLS_D65_Mac.EditAction.Del

            '--------------------------------------------
            ' 確認メッセージ出力
            '--------------------------------------------
            If MessageBox.Show(strTitle & "この伝票を削除してもよろしいですか？", _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button2) <> _
                                Windows.Forms.DialogResult.Yes Then
                ' KousinSiji on m_MacOld was set to Del before the prompt, and nothing here resets
                ' it when the user answers No.
                Exit Sub
            End If

            '--------------------------------------------
            ' 一括更新スレッド開始
            '--------------------------------------------
            ' 更新処理情報設定
            '--------------------------------------------
            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataDelete
                ' 更新年月日取得（サーバーから）
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With

            ' 中断要求を初期化
            m_BgKick.Initialize()

            ' 更新スレッド開始
            bgwKousin.RunWorkerAsync()

            blnIsUpdate = True

        Catch objExcept As Exception

            '----------------------------
            ' その他の例外発生時
            '----------------------------
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            strErrMsg = objExcept.Message _
                      & vbNewLine _
                      & vbNewLine _
                      & stkFrame.GetMethod().ReflectedType.ToString _
                      & vbNewLine _
                      & stkFrame.GetMethod.Name

        Finally

            ' No focus target is set anywhere on this path, so a failure always reports row −1,
            ' column −1 and no control.
            If Not blnIsUpdate Then
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataDelete
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMsg
                    .FocusRow = intFocusRow
                    .FocusCol = intFocusCol
                    .FocusCtl = focusCtl
                End With
                Call SubAfterKousinBtn()
            End If

        End Try

    End Sub

    '---------------------------------------------------------------------------
    ' 目的  : 画面のヘッダ情報を加工情報ヘッダ構造体へ格納
    '
    ' 変数  : PO_ErrMsg(エラーメッセージ)    →
    '
    ' 戻り値: 0:正常 それ以外:エラー
    '---------------------------------------------------------------------------
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer

        ' Stays −255 when the method leaves early, through the fiscal-date Exit Try or any
        ' exception. It becomes 0 only after every header field has been copied.
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim intResult As Integer

            ' Fields are written into m_MacNew one by one, so a failure part-way leaves the
            ' earlier fields already changed.
            With m_MacNew

                .KAISYA_CD = FK01.gstrKaiCd

                ' 決算年月日の算出
                Dim strDenYmd As String = txtDenYmd.Text
                Dim strKessanYmd As String = ""
                ' Only the return code of FK01_CalcKessanYmd is acted on. −100 gets a message
                ' about dates older than the oldest registered fiscal period. Any other nonzero
                ' code leaves PO_ErrMsg empty, and both leave through Exit Try with −255.
                intResult = FK01.FK01_CalcKessanYmd(strDenYmd, strKessanYmd)
                If intResult <> 0 Then
                    If intResult = -100 Then
                        PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbNewLine & _
                                    "伝票日付に入力することはできません。"
                    End If
                    Exit Try
                End If

                ' JDATA_NO comes from m_Target. SIRSK_CD and KAKOUSYU_CD are trimmed, and the name
                ' fields are copied as typed.
                .JDATA_NO = m_Target.JDATA_NO
                .JYU_NO = OrderNoTextBox.Text
                .SIRSK_CD = Trim(txtSirskCd.Text)
                .SIRSK_NM1 = txtSirskNm1.Text
                .SIRSK_NM2 = txtSirskNm2.Text

                ' 加工区分
                If radKakouFl_Irai.Checked Then
                    .KAKOU_FL = FKDef.genmMacFl.Irai
                Else
                    .KAKOU_FL = FKDef.genmMacFl.Jisseki
                End If

                ' 材料種別区分
                If InventoryTypeOwnRadio.Checked Then
                    .ZAI_SYU_FL = FKDef.genmZaiSyuFl.Jisya
                Else
                    .ZAI_SYU_FL = FKDef.genmZaiSyuFl.Chin
                End If

                .KAKOUSYU_CD = Trim(txtKakouSyuCd.Text)
                .TAN_CD = txtTanCd.Text
                ' BUKA_CD and JIGYOU_CD come from m_Tanto, not from a control on this form.
                .BUKA_CD = m_Tanto.BUKA_CD
                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                .DEN_YMD = txtDenYmd.Text
                .NOUKI_YMD = DeliveryDateBox.Text
                .KANRYO_YMD = txtFinYmd.Text
                .NOUNYU_CD = txtNounyuCd.Text
                .NOUNYU_NM1 = txtNounyuNm1.Text
                .NOUNYU_NM2 = txtNounyuNm2.Text
                .GOTANTOU = txtGotantou.Text

                ' 詳細項目
                .REMARKS_1 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_1
                ' REMARKS_1 to REMARKS_12 and HD_BIKOU are all taken from the shared
                ' MDL_Main.g_SyosaiKoumoku rather than from controls on this form.
                .REMARKS_2 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_2
                .REMARKS_3 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_3
                .REMARKS_4 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_4
                .REMARKS_5 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_5
                .REMARKS_6 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_6
                .REMARKS_7 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_7
                .REMARKS_8 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_8
                .REMARKS_9 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_9
                .REMARKS_10 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_10
                .REMARKS_11 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_11
                .REMARKS_12 = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Remarks_12
                .HD_BIKOU = MDL_Main.g_SyosaiKoumoku.KakouSyosai_Hd_Bikou

                ' スクラップ
                If chkScrapKinGenkaMinus.Checked Then
                    .SCRAP_FL = FKDef.genmScrapFl.Scrap
                Else
                    .SCRAP_FL = FKDef.genmScrapFl.None
                End If

                ' Stored as the integer 1 or 0 rather than as an enumeration value.
                If chkScrapJurGenkaPlus.Checked Then
                    .SCRAPJUR_GENKA_PLUS = 1
                Else
                    .SCRAPJUR_GENKA_PLUS = 0
                End If

                ' CDec throws when the total label's text is not numeric; the Catch turns that
                ' into PO_ErrMsg, and the method returns −255.
                .SCRAP_JUR = CDec(lblTotal_ScrapJur.Text)
                .SCRAP_GENTANKA = txtScrapGentanka.Value.Value
                .SCRAP_GENKA = txtScrapGenka.Value.Value
                .INPMAN = FK01.gstrInpMan

                ' 更新指示
                Select Case m_Mode
                    ' Add2 starts with DATA_NO 0 and takes DEN_NO from txtDenNo through CInt,
                    ' which throws on a non-numeric slip number. Edit2 keeps both keys of
                    ' m_MacOld, and any other mode marks the header for deletion.
                    Case MyMode.Add2
                        .DATA_NO = 0
                        .DEN_NO = CInt(txtDenNo.Text)
                        .KousinSiji = CLS_D65_Mac.EditAction.Add
                    Case MyMode.Edit2
                        .DATA_NO = m_MacOld.DATA_NO
                        .DEN_NO = m_MacOld.DEN_NO
                        .KousinSiji = CLS_D65_Mac.EditAction.Update2
                    Case Else
                        .KousinSiji = CLS_D65_Mac.EditAction.Del
                End Select

            End With

            intRet = 0

        Catch objExcept As Exception

            '----------------------------
            ' その他の例外発生時
            '----------------------------
            Dim stkTrace As StackTrace = New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            ' As in the other procedures, stack frame 0 names this method in the message, which
            ' the caller receives through PO_ErrMsg.
            PO_ErrMsg = objExcept.Message _
                      & vbNewLine _
                      & vbNewLine _
                      & stkFrame.GetMethod().ReflectedType.ToString _
                      & vbNewLine _
                      & stkFrame.GetMethod.Name

        End Try

        Return intRet

    End Function

#End Region

End Class
