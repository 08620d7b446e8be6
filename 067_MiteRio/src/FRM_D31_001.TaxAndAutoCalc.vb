' Gathers tax totals for each tax rate and tax category on a purchase slip, recomputes the slip's
' consumption tax and its rounding difference, and works out line values: total length, unit
' weight, weight and tax-inclusive unit price. AddToTotalByZeirit adds one line into the shared
' list g_TotalByZeirit, keeping separate sub-totals for slip codes 110–113 and 114. CalcDenpyoZei
' then walks that same list and writes the slip-level tax and difference back into each entry, so
' it must run after every line has been added. The AutoCalc routines return through a ByRef
' parameter and zero that result when it overflows or leaves its allowed range.
' ZeroClearWhenOverFlow resets a fixed set of grid cells in one row.
Option Strict Off
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports CASTCommon
Imports CATCString
Imports FKDef
Imports FKCtl

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    'コメントはプロジェクトプロパティの共通プロパティーで入れること（Grape自動実行のため）
    ''******************************************************************************
    ''                    仕入入力
    ''******************************************************************************


    '固有定数

    ''*********************************************************************************
    ''機能      : 税率・課税区分ごとの金額と消費税額を合計用の配列に格納する
    ''          
    ''
    ''
    ''引数      : ByVal PI_DenkuCd As String, ByVal PI_KazeiUriCd As String, ByVal PI_KazeiUriRm As String
    ''          : ByVal PI_Zeirit As Integer, ByVal PI_Kin As Decimal, ByVal PI_Zeioff As Decimal
    ''          : ByVal PI_LineZei As Decimal
    ''
    ''戻り値 　: なし
    ''*********************************************************************************
    Private Sub AddToTotalByZeirit(ByVal PI_DenkuCd As String,
                                   ByVal PI_KazeiUriCd As String, ByVal PI_KazeiUriRm As String, ByVal PI_Zeirit As Integer,
                                   ByVal PI_Kin As Decimal, ByVal PI_Zeioff As Decimal,
                                   ByVal PI_LineZei As Decimal)

        ' strMsg stays empty on success; the Finally block shows a message box only when it holds
        ' text.
        Dim strMsg As String = ""
        ' Stays -1 when no entry with the same rate and tax category exists, which selects the
        ' branch that appends a new entry.
        Dim Idx As Integer = -1

        Try
            'g_TotalByZeiritにすでに追加されている場合、その行を取得
            If g_TotalByZeirit.Count > 0 Then
                ' Linear search keyed on the pair (ZEIRIT, KAZEI_CD) only, so a later line with
                ' the same key but a different KAZEI_RM keeps the first line's remark.
                For I As Integer = 0 To g_TotalByZeirit.Count - 1
                    If g_TotalByZeirit(I).ZEIRIT = PI_Zeirit And
                        g_TotalByZeirit(I).KAZEI_CD = PI_KazeiUriCd Then
                        Idx = I
                        Exit For
                    End If
                Next
            End If

            'g_TotalByZeiritに足し上げていく
            Dim wkTotalZei As New typTotalByZeirit

            ' Example: a line (8%, category A, KIN 1000, tax 80, code 110) then a line (8%, A, KIN
            ' 500, tax 40, code 114) give one entry with KIN 1500 and ZEI 120, Kake_KIN 1000 and
            ' Syokeihi_KIN 500, each LineCnt 1.
            If Idx = -1 Then
                '無い場合は初回なので設定
                wkTotalZei.Initialize()
                wkTotalZei.ZEIRIT = PI_Zeirit
                wkTotalZei.KAZEI_CD = PI_KazeiUriCd
                wkTotalZei.KAZEI_RM = PI_KazeiUriRm
                wkTotalZei.KIN = PI_Kin
                wkTotalZei.ZEIOFF = PI_Zeioff
                wkTotalZei.ZEI = PI_LineZei
                ' Codes are compared after Trim, so padded codes still match; any other code adds
                ' only to the overall totals, so Kake plus Syokeihi can be less than KIN.
                Select Case PI_DenkuCd.Trim
                    Case "110", "111", "112", "113"
                        wkTotalZei.Kake_LineCnt = 1
                        wkTotalZei.Kake_KIN = PI_Kin
                        wkTotalZei.Kake_ZEIOFF = PI_Zeioff
                        wkTotalZei.Kake_ZEI = PI_LineZei

                    Case "114"
                        wkTotalZei.Syokeihi_LineCnt = 1
                        wkTotalZei.Syokeihi_KIN = PI_Kin
                        wkTotalZei.Syokeihi_ZEIOFF = PI_Zeioff
                        wkTotalZei.Syokeihi_ZEI = PI_LineZei

                    Case Else

                End Select

                'g_TotalByZeiritへ新しく追加
                g_TotalByZeirit.Add(wkTotalZei)

            Else
                '既に設定されている場合は足し上げ処理
                wkTotalZei = g_TotalByZeirit(Idx)
                ' The entry is changed in a local copy and stored back at the end of this branch;
                ' without that store the sums would not reach the list when the element type is a
                ' structure.
                wkTotalZei.KIN += PI_Kin
                wkTotalZei.ZEIOFF += PI_Zeioff
                wkTotalZei.ZEI += PI_LineZei

                Select Case PI_DenkuCd.Trim
                    Case "110", "111", "112", "113"
                        wkTotalZei.Kake_LineCnt += 1
                        wkTotalZei.Kake_KIN += PI_Kin
                        wkTotalZei.Kake_ZEIOFF += PI_Zeioff
                        wkTotalZei.Kake_ZEI += PI_LineZei

                    Case "114"
                        wkTotalZei.Syokeihi_LineCnt += 1
                        wkTotalZei.Syokeihi_KIN += PI_Kin
                        wkTotalZei.Syokeihi_ZEIOFF += PI_Zeioff
                        wkTotalZei.Syokeihi_ZEI += PI_LineZei

                    Case Else

                End Select

                ' Store the updated copy back at the same index.
                g_TotalByZeirit(Idx) = wkTotalZei
            End If

        Catch e As Exception
            ' Builds the message text from the exception, then this method's type and name, taken
            ' from stack frame 0.
            strMsg = e.Message & vbCrLf & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''*********************************************************************************
    ''機能      : 端数、および内消費税額を再計算する
    ''
    ''
    ''
    ''引数      : Byval blnHasuuOnly：アクションで呼ばれたかどうか
    ''          :
    ''          :
    ''戻り値 　: なし
    ''*********************************************************************************
    Private Sub CalcDenpyoZei(Optional ByVal blnHasuuOnly As Boolean = False)

        Dim strMsg As String = ""

        ' These working values are declared outside the loop, so a value not reassigned for an
        ' entry carries over from the previous one.
        Dim Wk_Uri_IkkazeiOnly As Decimal = 0       '内税合計
        Dim Wk_Uri_HasuuZei As Decimal = 0          '端数消費税額  
        Dim Wk_Uri_Zei As Decimal = 0               '売上消費税額

        Dim Wk_Kake_IkkazeiOnly As Decimal = 0      '掛け内税分消費税額
        ' Set only in the Kake branch; if no entry takes that branch, it stays zero and is stored
        ' as zero.
        Dim Wk_Kake_HasuuZei As Decimal = 0         '掛け内税端数消費税額 
        Dim Wk_Kake_Zei As Decimal = 0              '掛け消費税額 

        Dim Wk_Syokeihi_IkkazeiOnly As Decimal = 0  '消耗品内税分消費税額
        Dim Wk_Syokeihi_HasuuZei As Decimal = 0     '消耗品内税端数消費税額
        Dim Wk_Syokeihi_Zei As Decimal = 0          '消耗品消費税額 

        Try

            ' Each entry is handled on its own; the result is written back into the same slot.
            If g_TotalByZeirit.Count > 0 Then
                For I As Integer = 0 To g_TotalByZeirit.Count - 1
                    '初期化
                    Dim wkTotal As New typTotalByZeirit
                    ' The newly created object is replaced at once by the list element; this is a
                    ' working copy stored back at the end of the loop.
                    wkTotal = g_TotalByZeirit(I)

                    ' False recomputes the slip tax from the totals according to TAX_PROC_FL; True
                    ' reuses the IKKATUZEI values saved by an earlier call and only redoes
                    ' rounding and the difference.
                    If blnHasuuOnly = False Then

                        '消費税の再計算の必要があれば
                        Select Case m_Target.TAX_PROC_FL
                            Case genmTaxProcFl.DenUti
                                ' DenUti treats KIN as tax-inclusive: tax = KIN × rate / (100 +
                                ' rate); for example, 1080 at 8 gives 1080 × 8 / 108 = 80.
                                Wk_Uri_IkkazeiOnly = wkTotal.KIN * wkTotal.ZEIRIT / (100 + wkTotal.ZEIRIT)
                                Wk_Kake_IkkazeiOnly = wkTotal.Kake_KIN * wkTotal.ZEIRIT / (100 + wkTotal.ZEIRIT)
                                Wk_Syokeihi_IkkazeiOnly = wkTotal.Syokeihi_KIN * wkTotal.ZEIRIT / (100 + wkTotal.ZEIRIT)
                            Case genmTaxProcFl.DenMeisaiSoto
                                ' DenMeisaiSoto uses the summed line taxes as the slip tax, so the
                                ' difference is only what rounding adds.
                                Wk_Uri_IkkazeiOnly = wkTotal.ZEI
                                Wk_Kake_IkkazeiOnly = wkTotal.Kake_ZEI
                                Wk_Syokeihi_IkkazeiOnly = wkTotal.Syokeihi_ZEI
                            Case Else '伝票外税の場合
                                ' Slip-level exclusive tax: KIN × rate / 100; for example, 1000 at
                                ' 10 gives 100.
                                Wk_Uri_IkkazeiOnly = wkTotal.KIN * wkTotal.ZEIRIT / 100
                                Wk_Kake_IkkazeiOnly = wkTotal.Kake_KIN * wkTotal.ZEIRIT / 100
                                Wk_Syokeihi_IkkazeiOnly = wkTotal.Syokeihi_KIN * wkTotal.ZEIRIT / 100
                        End Select


                    Else
                        'アクションの場合一括のみ入れなおし
                        Wk_Uri_IkkazeiOnly = wkTotal.IKKATUZEI
                        ' Values saved by the previous call at the end of this loop; if
                        ' CalcDenpyoZei has not run before, they are whatever the entry was
                        ' created with.
                        Wk_Kake_IkkazeiOnly = wkTotal.Kake_IKKATUZEI
                        Wk_Syokeihi_IkkazeiOnly = wkTotal.Syokeihi_IKKATUZEI

                    End If


                    ' Sum of the line taxes gathered by AddToTotalByZeirit; this is the baseline
                    ' the rounding difference is measured against.
                    Wk_Uri_Zei = wkTotal.ZEI
                    Wk_Kake_Zei = wkTotal.Kake_ZEI
                    Wk_Syokeihi_Zei = wkTotal.Syokeihi_ZEI


                    '計上区分によってはGets_DenpyoZeiTotalした内消費税額を再計算
                    'DB保存している定端数処理区分をいれることでDBと同じ端数処理の結果
                    Wk_Kake_IkkazeiOnly = COM07_RoundDecimal(Wk_Kake_IkkazeiOnly, 0, m_Sirsk.TAX_HSU_FL, False)
                    ' Both sub-taxes (this line and the one above) are rounded to whole units with
                    ' the supplier's m_Sirsk.TAX_HSU_FL, the same rounding setting as the stored
                    ' data.
                    Wk_Syokeihi_IkkazeiOnly = COM07_RoundDecimal(Wk_Syokeihi_IkkazeiOnly, 0, m_Sirsk.TAX_HSU_FL, False)

                    ' For Kake, the slip tax is the sum of the two rounded sub-taxes rather than
                    ' the rounded total; lines with other codes therefore add nothing to it. For
                    ' example, 80.4 and 40.4 round to 80 and 40, giving 120.
                    If m_Target.GENKAKE_FL = genmGenKakeFl.Kake Then

                        Wk_Uri_IkkazeiOnly = Wk_Kake_IkkazeiOnly + Wk_Syokeihi_IkkazeiOnly

                        ' Difference = rounded slip tax − sum of line taxes; for example, 80 − 79
                        ' = 1.
                        Wk_Kake_HasuuZei = Wk_Kake_IkkazeiOnly - Wk_Kake_Zei
                        Wk_Syokeihi_HasuuZei = Wk_Syokeihi_IkkazeiOnly - Wk_Syokeihi_Zei

                        Wk_Uri_HasuuZei = Wk_Kake_HasuuZei + Wk_Syokeihi_HasuuZei

                    Else
                        'DB保存している定端数処理区分をいれることでDBと同じ端数処理の結果
                        Wk_Uri_IkkazeiOnly = COM07_RoundDecimal(Wk_Uri_IkkazeiOnly, 0, m_Sirsk.TAX_HSU_FL, False)

                        ' Otherwise only the overall tax is rounded and compared; the Kake and
                        ' Syokeihi rounded values are still stored, but their differences are not
                        ' computed here.
                        Wk_Uri_HasuuZei = Wk_Uri_IkkazeiOnly - Wk_Uri_Zei

                    End If


                    '消費税合計の再計算
                    wkTotal.IKKATUZEI = Wk_Uri_IkkazeiOnly
                    ' The values stored here are what the blnHasuuOnly = True path reads on the
                    ' next call.
                    wkTotal.Kake_IKKATUZEI = Wk_Kake_IkkazeiOnly
                    wkTotal.Syokeihi_IKKATUZEI = Wk_Syokeihi_IkkazeiOnly

                    '端数消費税額の再計算
                    wkTotal.HasuuZei = Wk_Uri_HasuuZei
                    wkTotal.Kake_HasuuZei = Wk_Kake_HasuuZei
                    wkTotal.Syokeihi_HasuuZei = Wk_Syokeihi_HasuuZei

                    '戻し
                    g_TotalByZeirit(I) = wkTotal
                Next

            End If

        Catch e As Exception
            strMsg = e.Message & vbCrLf & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''*********************************************************************************
    ''機能      : 単位重量以外がオーバーフローした場合、0クリア
    ''          
    ''
    ''
    ''引数      : ByVal PI_FirstRow As Integer
    ''          :
    ''
    ''戻り値 　: なし
    ''*********************************************************************************
    Private Sub ZeroClearWhenOverFlow(ByVal PI_FirstRow As Integer)

        'オーバーフロー
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, Decimal.Zero, False)
        ' Each call writes zero into the cell at row PI_FirstRow + Fld(n).Dan and column
        ' Fld(n).Retu; the fields cleared are 20, 21, 29, 30, 31, 32 and 19, and all other fields
        ' keep their values.
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, Decimal.Zero, False)
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu, Decimal.Zero, False)
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, Decimal.Zero, False)

        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, Decimal.Zero, False)
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu, Decimal.Zero, False)
        ' The clears are independent of each other, so their order does not matter.
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, Decimal.Zero, False)
    End Sub

    ''*********************************************************************************
    ''機能      : 延べ長さを自動計算する
    ''
    ''
    ''
    ''引数      : ByVal PI_TaniNagasa As Decimal,ByVal PI_Insu As Decimal
    ''          : ByRef PO_SirNagasa As Decimal
    ''          :
    ''戻り値 　: なし
    ''*********************************************************************************
    Private Sub AutoCalc_SirNagasa(ByVal PI_TaniNagasa As Decimal, ByVal PI_Insu As Decimal, ByRef PO_SirNagasa As Decimal)

        Dim strMsg As String = ""
        Dim blnError As Boolean = False

        ' Returned as 0 whenever an error or overflow occurs.
        Dim wkSirNagasa As Decimal = 0

        Try

            '計算後の桁数チェック
            wkSirNagasa = COM07_RoundDecimal(PI_TaniNagasa * PI_Insu, gKetaNAGASA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)

            ' Checks the product after it has been rounded to gKetaNAGASA_SYOSU_CALC places. For
            ' example, 1500.5 × 20 = 30010 passes, while 12000 × 1000 = 12,000,000 fails and is
            ' reported as an overflow.
            If -9999999 <= wkSirNagasa AndAlso wkSirNagasa <= 9999999 Then
                '処理なし
            Else
                blnError = True
            End If


        Catch ex As OverflowException
            ' A product beyond the range of Decimal throws here; it gets the same treatment as a
            ' result outside the allowed range.
            blnError = True

        Catch e As Exception
            ' Other exceptions show this generic text; blnError stays False, so the result is
            ' still 0 unless the assignment had already finished.
            strMsg = e.Message & vbCrLf & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().Name


        Finally

            If blnError = True Then

                wkSirNagasa = 0
                ' The overflow message takes the place of any generic text, so only one box is
                ' shown.
                strMsg = "延べ長さの自動計算でオーバーフローしました。" & vbCrLf & "単位長さ、員数を再入力して下さい。"

            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' Always assigned after the Finally block, so on failure the caller receives 0.
        PO_SirNagasa = wkSirNagasa

    End Sub

    ''*********************************************************************************
    ''機能      : 単位重量を自動計算する
    ''
    ''
    ''
    ''引数      : 寸法1～4、比重、目付、ロット連番、重量計算区分、ロット区分
    ''          : ByRef PO_TaniJur As Decimal
    ''          :
    ''戻り値 　: なし
    ''*********************************************************************************
    Private Sub AutoCalc_TaniJur(ByVal PI_Sunpou1 As Decimal, ByVal PI_Sunpou2 As Decimal, ByVal PI_Sunpou3 As Decimal, ByVal PI_Sunpou4 As Decimal,
                                ByVal PI_Hijyu As Decimal, ByVal PI_Metuke As Decimal, ByVal PI_LotRenban As Integer, ByVal PI_JurKeiFl As genmJurKeiFl, ByVal PI_LotFl As genmLotFl, ByRef PO_TaniJur As Decimal)

        Dim strMsg As String = ""
        Dim blnError As Boolean = False

        Dim wkTaniJur As Decimal = 0

        Dim wkSunpou1 As Decimal = 0
        Dim wkSunpou2 As Decimal = 0
        Dim wkSunpou4 As Decimal = 0
        Dim wkHijyu As Decimal = 0

        ' Filled only in the Coil case, from the lot lookup.
        Dim Lot As New gtypeLotInputInfo

        Try
            wkSunpou1 = PI_Sunpou1
            wkSunpou2 = PI_Sunpou2
            wkSunpou4 = PI_Sunpou4
            wkHijyu = PI_Hijyu

            Lot.Initialize()

            ' Formulas apply only under the Jis setting; otherwise the incoming PO_TaniJur, which
            ' is both input and output, is passed through unchanged.
            If gunyMARUME_KEI_HOU = genmMarumeKeiHou.Jis Then
                '自動計算

                Select Case PI_JurKeiFl
                    Case genmJurKeiFl.Kan       '鐵管

                        ' 3.1416 is a Double literal, so with Option Strict Off the product is
                        ' worked out as Double before rounding to 4 places.
                        wkHijyu = COM07_MarumeEx(wkHijyu * 3.1416 / 1000, 4, True)

                        ' Computes (Sunpou1 − Sunpou2) × Sunpou2 × factor rounded to 3 places,
                        ' then × Sunpou4 / 1000 rounded to 3 places. For example, 100 and 5 with
                        ' Hijyu 7.85 give a factor of about 0.0247 and 475 × 0.0247 = 11.7325
                        ' before rounding.
                        wkTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx((((wkSunpou1 - wkSunpou2) * wkSunpou2) * wkHijyu), 3, True)) * wkSunpou4 / 1000, 3, True)

                    Case genmJurKeiFl.Maru      '丸鍋

                        wkHijyu = COM07_MarumeEx(wkHijyu * 3.1416 / 1000, 4, True)

                        ' Uses (Sunpou1 / 2)² × factor, with the same two-step rounding and
                        ' Sunpou4 / 1000 scaling as the case above.
                        wkTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx(((wkSunpou1 / 2) * (wkSunpou1 / 2)) * wkHijyu, 3, True)) * wkSunpou4 / 1000, 3, True)

                    Case genmJurKeiFl.FlatBar   '平鐵

                        ' Uses Sunpou1 × Sunpou2 × Hijyu / 1000, rounded to 3 places, then ×
                        ' Sunpou4 / 1000.
                        wkTaniJur = COM07_MarumeEx(CDec(COM07_MarumeEx((wkSunpou1 * wkSunpou2 * wkHijyu / 1000), 3, True)) * wkSunpou4 / 1000, 3, True)

                    Case genmJurKeiFl.Ita       '鋼板

                        Dim wkSyasi As Decimal = 0

                        ' The first factor is Sunpou2 × Sunpou4 / 1,000,000 to 4 places; for
                        ' example, 1000 × 2000 gives 2.
                        wkTaniJur = COM07_MarumeEx(wkSunpou2 * wkSunpou4 / 1000000, 4, True)

                        ' The second factor is Sunpou1 × Hijyu plus the entered Metuke; for
                        ' example, 3.2 × 7.85 = 25.12, so with Metuke 0 the result is 2 × 25.12 =
                        ' 50.24.
                        wkSyasi = COM07_MarumeEx((wkSunpou1 * wkHijyu), 4, True)
                        wkSyasi = wkSyasi + PI_Metuke  '目付（手入力）を加算

                        wkTaniJur = COM07_MarumeEx((wkTaniJur * wkSyasi), 3, True)

                    Case genmJurKeiFl.Rokkaku   '六角

                        ' Uses (Sunpou1 / 2)² × 3.464 × Hijyu / 1000 rounded to 3 places, then ×
                        ' Sunpou4 / 1000; 3.464 is also a Double literal.
                        wkTaniJur = COM07_MarumeEx(((CDec(COM07_MarumeEx(((wkSunpou1 / 2) * (wkSunpou1 / 2)) * 3.464 * wkHijyu / 1000, 3, True))) * wkSunpou4 / 1000), 3, True)

                    Case genmJurKeiFl.Coil      '造り込みコイル
                        ' The lookup runs only for lot entries that carry a lot serial number;
                        ' otherwise the fallback below applies.
                        If PI_LotFl = genmLotFl.LOT And PI_LotRenban <> 0 Then
                            ' A non-zero return counts as failure; Exit Try skips the range check,
                            ' and wkTaniJur is still 0 here, so the incoming unit weight is
                            ' replaced by 0 and any text put in strMsg is shown.
                            If FK13Lot.GetLotInputInfo(PI_LotRenban, Lot, strMsg, "") <> 0 Then
                                Exit Try
                            Else
                                ' The zero check keeps the division below from dividing by zero.
                                If Lot.LOT_INSU = Decimal.Zero Or Lot.LOT_SUNPOU_2 = Decimal.Zero Then              '0の場合
                                    '処理なし
                                Else
                                    ' Sunpou2 × LOT_JUR / LOT_INSU / LOT_SUNPOU_2; for example,
                                    ' 500 × 1200 / 10 / 1000 = 60.
                                    wkTaniJur = COM07_MarumeEx(wkSunpou2 * Lot.LOT_JUR / Lot.LOT_INSU / Lot.LOT_SUNPOU_2, 3, True)
                                End If
                            End If
                        End If
                        ' A zero result, including the non-lot case and zero lot data, falls back
                        ' to the unit weight passed in.
                        If wkTaniJur = Decimal.Zero Then
                            wkTaniJur = PO_TaniJur
                        End If

                    Case genmJurKeiFl.JurNagasaSur, genmJurKeiFl.JurSur         '重量数量の場合は手入力
                        ' These kinds keep the entered unit weight.
                        wkTaniJur = PO_TaniJur

                    Case Else
                        '処理無し、単位重量0

                End Select

            Else
                wkTaniJur = PO_TaniJur
            End If


            '計算後の桁数チェック
            If 0 <= wkTaniJur AndAlso wkTaniJur <= 999999.999999 Then
                '処理なし
            Else
                ' A negative value or one above 999999.999999 counts as overflow; no message is
                ' set, so the result simply becomes zero.
                blnError = True
            End If


        Catch ex As OverflowException
            blnError = True

        Catch e As Exception
            strMsg = e.Message & vbCrLf & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().Name


        Finally

            If blnError = True Then

                ' Only errors zero the result; the range failure above ends here silently.
                wkTaniJur = Decimal.Zero

            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        PO_TaniJur = wkTaniJur

    End Sub
    ''*********************************************************************************
    ''機能      : 重量を自動計算する
    ''
    ''
    ''
    ''引数      : 重量計算区分、単位重量、寸法4、員数、重量端数処理区分
    ''          : ByRef PO_Jur As Decimal
    ''          :
    ''戻り値 　: なし
    ''*********************************************************************************
    Private Sub AutoCalc_Jur(ByVal PI_JurKeiFl As genmJurKeiFl, ByVal PI_TaniJur As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_Insu As Decimal,
                                        ByVal PI_JurHsuFl As genmJurHsuFl, ByRef PO_Jur As Decimal)

        Dim strMsg As String = ""
        Dim blnError As Boolean = False

        Dim wkJur As Decimal = 0

        ' Holds the weight of one piece in the JurNagasaSur case.
        Dim wkSunpou4 As Decimal = 0

        Try

            ' Kinds not listed, and any PI_JurHsuFl outside the four handled modes, leave the
            ' weight at 0.
            Select Case PI_JurKeiFl
                Case genmJurKeiFl.Kan, genmJurKeiFl.Maru, genmJurKeiFl.Ita, genmJurKeiFl.Rokkaku, genmJurKeiFl.FlatBar, genmJurKeiFl.Coil, genmJurKeiFl.JurSur
                    Select Case PI_JurHsuFl
                        Case genmJurHsuFl.MarumeJis                         '丸め処理（実数）
                            ' Weight = unit weight × count; each mode differs only in decimal
                            ' places (1, 0, gKetaJUR_SYOSU_CALC) and rounding routine. For
                            ' example, 12.345 × 3 = 37.035 before rounding.
                            wkJur = COM07_MarumeEx(PI_TaniJur * PI_Insu, 1, True)

                        Case genmJurHsuFl.MarumeUpDown                      '丸め処理（切上・下げ）
                            wkJur = COM07_RoundDecimal(PI_TaniJur * PI_Insu, 0, Com07_RoundKbn.UpDown, False)

                        Case genmJurHsuFl.UnyouJis                          '運用処理（実数）
                            wkJur = COM07_MarumeEx(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, False)

                        Case genmJurHsuFl.UnyouDown                         '運用処理（切捨て）
                            wkJur = COM07_RoundDecimal(PI_TaniJur * PI_Insu, gKetaJUR_SYOSU_CALC, Com07_RoundKbn.Down, False)

                    End Select


                Case genmJurKeiFl.JurNagasaSur

                    ' Here the unit weight is scaled by Sunpou4 / 1000 first; for example, 2.5 ×
                    ' 6000 / 1000 = 15 per piece, and with 4 pieces the weight is 60.
                    wkSunpou4 = COM07_MarumeEx(PI_TaniJur * PI_Sunpou4 / 1000, 3, True)

                    Select Case PI_JurHsuFl
                        Case genmJurHsuFl.MarumeJis                         '丸め処理（実数）
                            wkJur = COM07_MarumeEx(wkSunpou4 * PI_Insu, 1, True)

                        Case genmJurHsuFl.MarumeUpDown                      '丸め処理（切上・下げ）
                            wkJur = COM07_RoundDecimal(wkSunpou4 * PI_Insu, 0, Com07_RoundKbn.UpDown, False)

                        Case genmJurHsuFl.UnyouJis                          '運用処理（実数）
                            wkJur = COM07_MarumeEx(wkSunpou4 * PI_Insu, gKetaJUR_SYOSU_CALC, False)

                        Case genmJurHsuFl.UnyouDown                         '運用処理（切捨て）
                            wkJur = COM07_RoundDecimal(wkSunpou4 * PI_Insu, gKetaJUR_SYOSU_CALC, Com07_RoundKbn.Down, False)

                    End Select

            End Select


            '計算後の桁数チェック
            If -9999999 <= wkJur AndAlso wkJur <= 9999999 Then
                '処理なし
            Else
                ' Weights outside ±9,999,999 count as overflow.
                blnError = True
            End If

        Catch ex As OverflowException
            blnError = True

        Catch e As Exception
            strMsg = e.Message & vbCrLf & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            If blnError = True Then

                ' The result is zeroed without a message, unlike the length and price routines.
                wkJur = Decimal.Zero

            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        PO_Jur = wkJur

    End Sub


    ''*********************************************************************************
    ''機能      : 内税の税込単価の自動計算
    ''
    ''
    ''
    ''引数      : ByVal PI_TankaNuki As Decimal,ByVal PI_Zeirit As Decimal
    ''          : ByVal PI_KngHsuFl As genmKngHsuFl,ByRef PI_TankaKomu As Decimal
    ''          :
    ''戻り値 　: なし
    ''*********************************************************************************
    Private Sub AutoCalc_TankaUti(ByVal PI_TankaNuki As Decimal, ByVal PI_Zeirit As Decimal, ByVal PI_KngHsuFl As genmKngHsuFl, ByRef PI_TankaKomu As Decimal)

        Dim strMsg As String = ""
        Dim blnError As Boolean = False
        ' Only this value is returned; the incoming value of PI_TankaKomu is never read.
        Dim wkTankaKomu As Decimal = 0

        Try


            wkTankaKomu = COM07_RoundDecimal(PI_TankaNuki * (1 + (PI_Zeirit / 100)), gKetaTANKA_SYOSU_CALC, PI_KngHsuFl, True)
            ' Net price × (1 + rate / 100), rounded to gKetaTANKA_SYOSU_CALC places with
            ' PI_KngHsuFl; for example, 1000 at 10 gives 1100. Results beyond ±999,999,999 count
            ' as overflow.
            If -999999999 <= wkTankaKomu AndAlso wkTankaKomu <= 999999999 Then
                '処理なし
            Else
                blnError = True
            End If

        Catch ex As OverflowException
            blnError = True

        Catch e As Exception
            strMsg = e.Message & vbCrLf & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                     New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            If blnError = True Then

                wkTankaKomu = Decimal.Zero
                ' The overflow message takes the place of any generic text.
                strMsg = "内税単価の自動計算でオーバーフローしました。" & vbCrLf & "単価を再入力してください"

            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' Always assigned, so the caller receives 0 after an overflow.
        PI_TankaKomu = wkTankaKomu

    End Sub


End Class
