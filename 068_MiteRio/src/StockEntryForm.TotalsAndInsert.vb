' Computes the slip totals for the entry grid, derives the automatic row values (length, unit
' weight, weight, amount) and starts inserting a new slip. Totaling walks the grid one record at a
' time, each record being m_SpdInfo.DanSuu rows. It writes the sums to labels. When a total is out
' of range, it zeroes the given record and totals again. The AutoCalc routines share one pattern:
' compute inside Try, treat an OverflowException or an out-of-range result as overflow, replace
' the result with 0 in Finally, show any message, and assign the ByRef output only at the very
' end. SubDataInsert starts bgwKousin only when every preparation step returns 0; otherwise it
' fills m_BgKousin as an error and calls SubAfterKousinBtn directly.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

#Region " 定数定義 "
#End Region

#Region "構造体宣言"
    '-------------------------------------------------------------------------------
    '   スプレッド情報
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    '   使用する検索コード・ワーニングコードの定義
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    '   合計枚数・数量・重量・金額
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    '   更新情報
    '-------------------------------------------------------------------------------

#End Region

#Region "コントロール"
#End Region

#Region "合計計算処理"
    ''' <summary>
    ''' 集計処理
    ''' </summary>
    Private Function RefreshTotal(Optional PI_FirstRow As Integer = -1) As Integer

        Const FUNCTION_NAME As String = "RefreshTotal"
        Dim iRtn As Integer = -255
        Dim sErrMsg As String = ""
        Dim bAlertMsg As Boolean

        Try
            ' Totals are rebuilt from zero on every call, so they reflect only what the grid holds
            ' now.
            m_BdTotal.Initialize()
            Dim iRow As Integer '行カウンタ
            Dim iLastRow As Integer  '最終行数
            Dim sSyoriKbn As String = ""

            iLastRow = spd1_Main.RowCount - 1

            ' When row adding is allowed, the last DanSuu rows form the blank entry record and are
            ' cut from the summed range.
            If m_GamenKyoka.RowAdd = True Then
                '追加行が有効 → 集計対象外にする
                iLastRow = iLastRow - m_SpdInfo.DanSuu
            End If

            ' Steps one record at a time. Example: RowCount 6, DanSuu 2, RowAdd on gives iLastRow
            ' = 5 - 2 = 3 and upper bound 3 - 2 + 1 = 2. Records starting at rows 0 and 2 are
            ' summed, and rows 4–5 are not.
            For iRow = 0 To (iLastRow - m_SpdInfo.DanSuu + 1) Step m_SpdInfo.DanSuu

                ' Field 0 is read as a Boolean; checked records are skipped entirely, including
                ' from LineCnt.
                Dim bDelChk As Boolean = SpdComm.GetCellValue_Boolean(spd1_Main, iRow + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu)
                ' Field 31 holds the record's code, which matters only when the combo is at index
                ' 4.
                sSyoriKbn = SpdComm.GetCellValue_String(spd1_Main, iRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)

                If bDelChk = False Then

                    Dim decSUR As Decimal = 0
                    Dim decJUR As Decimal = 0
                    Dim decSurFurSyukko As Decimal = 0
                    Dim decJurFurSyukko As Decimal = 0

                    ' At index 4, code "711" adds fields 15 and 17 to the main totals and "712"
                    ' adds them to the second totals. Any other code adds zero to both but is
                    ' still counted in LineCnt.
                    If cboSyoriKbn.SelectedIndex = 4 Then
                        If sSyoriKbn = "711" Then
                            decSUR = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
                            decJUR = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu)
                        ElseIf sSyoriKbn = "712" Then
                            decSurFurSyukko = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
                            decJurFurSyukko = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu)
                        End If
                    Else
                        decSUR = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
                        decJUR = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu)
                    End If

                    With m_BdTotal
                        .LineCnt += 1
                        .SUR += decSUR
                        .JUR += decJUR
                        .SUR_FURI_SYUKKO += decSurFurSyukko
                        .JUR_FURI_SYUKKO += decJurFurSyukko
                    End With

                End If
            Next

            With m_BdTotal
                ' Labels are filled before the range check, so an out-of-range total is displayed
                ' until the re-total in Finally overwrites it.
                SetNumericLabelText(lblSurSum, .SUR, FK01.gstrFmtSurSyosuDisp)
                SetNumericLabelText(lblJurSum, .JUR, FK01.gstrFmtJurSyosuDisp)

                ' The second pair of labels is refreshed only at index 4; otherwise they keep
                ' their previous text.
                If cboSyoriKbn.SelectedIndex = 4 Then
                    SetNumericLabelText(lblSurSum2, .SUR_FURI_SYUKKO, FK01.gstrFmtSurSyosuDisp)
                    SetNumericLabelText(lblJurSum2, .JUR_FURI_SYUKKO, FK01.gstrFmtJurSyosuDisp)
                End If
            End With

            ' Overflow is assumed and cleared only when both SUR and JUR lie within ±9,999,999.
            ' The second totals are never range-checked.
            bAlertMsg = True 'オーバーフロー

            With m_BdTotal
                If (-9999999 <= .SUR) AndAlso (.SUR <= 9999999) Then
                    If (-9999999 <= .JUR) AndAlso (.JUR <= 9999999) Then
                        bAlertMsg = False
                    End If
                End If
            End With

            If bAlertMsg = True Then
                iRtn = -100
                ' Exit Try still runs Finally, where the -100 code triggers the message and the
                ' recovery.
                Exit Try
            Else
                iRtn = 0
            End If

        Catch ofEx As System.OverflowException
            iRtn = -100

        Catch ex As Exception
            ' Any other exception leaves iRtn at -255 and reports the message plus the type and
            ' method taken from the current stack frame.
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbNewLine & st.GetFrame(0).GetMethod.Name
        Finally
            ' On -100 the fixed message replaces any other text. When a start row was given, that
            ' record's numbers are zeroed and the method calls itself with -1, which cannot
            ' recurse again. The outer call still returns -100 even when the re-total succeeds.
            If iRtn = -100 Then
                sErrMsg = "入力した数値が大きすぎます。"

                'アラートオーバーフロー時の開始行が指定されていた場合
                If PI_FirstRow > -1 Then
                    '指定行の数値をクリア
                    ZeroClearWhenOverFlow(PI_FirstRow)
                    '再集計して表示に反映する
                    RefreshTotal(-1)
                End If

            End If

            ' After a recursive call, the inner call's message, if any, appears before this outer
            ' one.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn
    End Function

    ''' <summary>
    ''' アラートオーバーフロー時、指定行の数値をクリアする
    ''' </summary>
    ''' <param name="PI_FirstRow">開始行</param>
    Private Sub ZeroClearWhenOverFlow(ByVal PI_FirstRow As Integer)

        ' Clears fields 15, 17, 18–21 and 11 of the record starting at PI_FirstRow, each offset by
        ' its field's Dan row, so RefreshTotal's re-total no longer sees the values that
        ' overflowed.
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, Decimal.Zero, False)
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, Decimal.Zero, False)
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, Decimal.Zero, False)
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, Decimal.Zero, False)
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, Decimal.Zero, False)
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, Decimal.Zero, False)
        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, Decimal.Zero, False)

    End Sub

    ''' <summary>
    ''' 自動計算(単位長さ×員数)
    ''' </summary>
    ''' <param name="PI_TaniNagasa">単位長さ</param>
    ''' <param name="PI_Insu">員数</param>
    ''' <param name="PO_Nagasa">長さ</param>
    Private Sub AutoCalc_Nagasa(ByVal PI_TaniNagasa As Decimal, _
 ByVal PI_Insu As Decimal, ByRef PO_Nagasa As Decimal)

        Const FUNCTION_NAME As String = "AutoCalc_Nagasa"
        Dim sErrMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim decNagasa As Decimal = 0

        Try
            ' The product goes through Double and is rounded to gKetaNAGASA_SYOSU_CALC decimals
            ' with UpDown rounding. For example, unit length 2.5 and count 4 give 10.
            decNagasa = CDec(Com07.COM07_RoundDecimal(CDbl(PI_TaniNagasa * PI_Insu), _
             FK01.gKetaNAGASA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False))

            ' A result beyond ±9,999,999 is handled exactly like an OverflowException.
            If ((-9999999 <= decNagasa) AndAlso (decNagasa <= 9999999)) = False Then
                '数値が大きすぎた場合
                bOverFlow = True
            End If

        Catch ofEx As System.OverflowException
            bOverFlow = True
        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbNewLine & st.GetFrame(0).GetMethod.Name
        Finally
            ' On overflow the length becomes 0 and the user is asked to re-enter. Because the
            ' output is assigned after Finally, the caller receives 0 rather than the oversized
            ' value.
            If bOverFlow = True Then
                decNagasa = 0
                sErrMsg = "延べ長さの自動計算でオーバーフローしました。" & vbCrLf _
                & "単位長さ、員数を再入力して下さい。"
            End If

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PO_Nagasa = decNagasa
    End Sub

    ''' <summary>
    ''' 自動計算(単位量，比重，目付から単位重量)
    ''' </summary>
    ''' <param name="PI_Sunpou1">単位量１</param>
    ''' <param name="PI_Sunpou2">単位量２</param>
    ''' <param name="PI_Sunpou3">単位量３(未使用)</param>
    ''' <param name="PI_Sunpou4">単位量４</param>
    ''' <param name="PI_Hijyu">比重</param>
    ''' <param name="PI_Metuke">目付</param>
    ''' <param name="PI_LotRenban">LOT連番</param>
    ''' <param name="PI_JurKeiFl">重量計算形態フラグ</param>
    ''' <param name="PI_LotFl">LOTフラグ</param>
    ''' <param name="PO_TaniJur">単位重量</param>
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

        Const FUNCTION_NAME As String = "AutoCalc_TaniJur"
        Dim sErrMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim decTaniJyuryo As Decimal = 0

        Dim dSunpou1 As Decimal = 0
        Dim dSunpou2 As Decimal = 0
        Dim dSunpou4 As Decimal = 0
        Dim dHijyu As Decimal = 0

        Dim uLotInfo As FK13Lot.gtypeLotInputInfo = Nothing

        Try

            ' Works on local copies; PO_TaniJur is read as the fallback value and written only at
            ' the end.
            dSunpou1 = PI_Sunpou1
            dSunpou2 = PI_Sunpou2
            dSunpou4 = PI_Sunpou4
            dHijyu = PI_Hijyu
            uLotInfo.Initialize()

            ' Outside the JIS rounding method no shape is calculated, so the incoming value is kept
            ' for every shape.
            If FK01.gunyMARUME_KEI_HOU = FKDef.genmMarumeKeiHou.Jis Then
                '重量形態別の自動計算項目設定処理
                Select Case PI_JurKeiFl

                    ' Kan scales the gravity by 3.1416/1000 and rounds it to 4 decimals. (Sunpou1
                    ' - Sunpou2) × Sunpou2 × that value is rounded to 3 decimals, then multiplied
                    ' by Sunpou4, divided by 1000 and rounded to 3 decimals again.
                    Case FKDef.genmJurKeiFl.Kan

                        '比重の丸め;小数点以下４位未満はJIS丸め
                        dHijyu = Com07.COM07_MarumeEx(dHijyu * 3.1416 / 1000, 4, True)

                        decTaniJyuryo = Com07.COM07_MarumeEx((CDec(Com07.COM07_MarumeEx((dSunpou1 - dSunpou2) * dSunpou2 * dHijyu, 3, True)) * dSunpou4) / 1000, 3, True)

                    ' Maru example: Sunpou1 20 and gravity 7.85 give 7.85 × 3.1416 / 1000 =
                    ' 0.02466156, rounded to 0.0247. Then 10 × 10 × 0.0247 = 2.47, and with
                    ' Sunpou4 1000 the result is 2470 / 1000 = 2.470.
                    Case FKDef.genmJurKeiFl.Maru

                        '比重の丸め;小数点以下４位未満はJIS丸め
                        dHijyu = Com07.COM07_MarumeEx(dHijyu * 3.1416 / 1000, 4, True)

                        decTaniJyuryo = Com07.COM07_MarumeEx((CDec(Com07.COM07_MarumeEx((dSunpou1 / 2) * (dSunpou1 / 2) * dHijyu, 3, True)) * dSunpou4) / 1000, 3, True)

                    ' FlatBar uses the gravity unscaled: Sunpou1 × Sunpou2 × gravity / 1000 is
                    ' rounded to 3 decimals, then multiplied by Sunpou4 / 1000.
                    Case FKDef.genmJurKeiFl.FlatBar

                        decTaniJyuryo = Com07.COM07_MarumeEx((CDec(Com07.COM07_MarumeEx(dSunpou1 * dSunpou2 * dHijyu / 1000, 3, True)) * dSunpou4) / 1000, 3, True)

                    ' Ita is the only case that uses PI_Metuke. Example: Sunpou2 1000 and Sunpou4
                    ' 2000 give an area of 2.0000. Sunpou1 3 × gravity 7.85 = 23.55, plus
                    ' PI_Metuke 0, times 2 = 47.100.
                    Case FKDef.genmJurKeiFl.Ita
                        Dim dTaniJyuryo As Decimal = 0

                        '単位重量 = ((板厚×比重)+目付)×幅×長さ÷１００００００

                        Dim dMenseki As Decimal = Com07.COM07_MarumeEx((dSunpou2 * dSunpou4) / 1000000, 4, True)

                        dTaniJyuryo = Com07.COM07_MarumeEx((dSunpou1 * dHijyu), 4, True)

                        dTaniJyuryo = dTaniJyuryo + PI_Metuke

                        decTaniJyuryo = Com07.COM07_MarumeEx((dMenseki * dTaniJyuryo), 3, True)

                    ' Rokkaku uses (Sunpou1/2)² × 3.464 in place of the 3.1416 factor, with the
                    ' same two-stage rounding as Maru.
                    Case FKDef.genmJurKeiFl.Rokkaku

                        decTaniJyuryo = Com07.COM07_MarumeEx((CDec(Com07.COM07_MarumeEx(((dSunpou1 / 2) * (dSunpou1 / 2)) * 3.464 * dHijyu / 1000, 3, True)) * dSunpou4) / 1000, 3, True)

                    Case FKDef.genmJurKeiFl.Coil

                        ' Coil computes only with the LOT flag and a non-zero LOT serial. Example:
                        ' Sunpou2 500, LOT_JUR 1000, LOT_INSU 2 and LOT_SUNPOU_2 250 give 500 ×
                        ' 1000 / 2 / 250 = 1000.000.
                        If (PI_LotFl = FKDef.genmLotFl.LOT) And (PI_LotRenban <> 0) Then

                            ' A failed lookup leaves its text in sErrMsg and jumps to Finally,
                            ' skipping the fallback below. The output then becomes 0 and the
                            ' message is shown.
                            If FK13Lot.GetLotInputInfo(PI_LotRenban, uLotInfo, sErrMsg, "") <> 0 Then
                                Exit Try
                            End If

                            ' A zero count or zero LOT_SUNPOU_2 would divide by zero, so the
                            ' weight stays 0 and the fallback below applies.
                            If Not ((uLotInfo.LOT_INSU = 0) Or (uLotInfo.LOT_SUNPOU_2 = 0)) Then
                                decTaniJyuryo = Com07.COM07_MarumeEx((((dSunpou2 * uLotInfo.LOT_JUR) / uLotInfo.LOT_INSU) / uLotInfo.LOT_SUNPOU_2), 3, True)
                            End If

                        End If

                        ' A zero result keeps the unit weight the caller passed in.
                        If decTaniJyuryo = 0 Then
                            decTaniJyuryo = PO_TaniJur
                        End If

                    ' These two shapes are not computed here; the incoming unit weight passes
                    ' straight through.
                    Case FKDef.genmJurKeiFl.JurSur
                        decTaniJyuryo = PO_TaniJur
                    Case FKDef.genmJurKeiFl.JurNagasaSur
                        decTaniJyuryo = PO_TaniJur
                End Select

            Else
                decTaniJyuryo = PO_TaniJur
            End If

            ' The allowed range is 0 to 999,999.999999, so a negative unit weight also counts as
            ' overflow. Unlike the length and amount routines, overflow here zeroes the result
            ' without any message.
            If ((0 <= decTaniJyuryo) AndAlso (decTaniJyuryo <= 999999.999999)) = False Then
                bOverFlow = True
            End If

        Catch ofEx As System.OverflowException
            bOverFlow = True
        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbNewLine & st.GetFrame(0).GetMethod.Name
        Finally
            If bOverFlow = True Then
                decTaniJyuryo = 0
            End If

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        PO_TaniJur = decTaniJyuryo
    End Sub
    ''' <summary>
    ''' 自動計算(重量計算区分から)
    ''' </summary>
    ''' <param name="PI_JurKeiFl">重量計算形態フラグ</param>
    ''' <param name="PI_TaniJur">単位重量</param>
    ''' <param name="PI_Sunpou4">単位量4</param>
    ''' <param name="PI_Insu">員数</param>
    ''' <param name="PI_JurHsuFl">重量端数フラグ</param>
    ''' <param name="PO_Jur">重量</param>
    Private Sub AutoCalc_Jur(ByVal PI_JurKeiFl As FKDef.genmJurKeiFl, _
   ByVal PI_TaniJur As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_Insu As Decimal, ByVal PI_JurHsuFl As FKDef.genmJurHsuFl, ByRef PO_Jur As Decimal)

        Const FUNCTION_NAME As String = "AutoCalc_Jur"
        Dim sErrMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim decJur As Decimal = 0

        Try

            Dim decTyoseiJur As Decimal
            ' A shape not listed in either case leaves the weight at 0.
            Select Case PI_JurKeiFl

                Case FKDef.genmJurKeiFl.Kan _
                 , FKDef.genmJurKeiFl.Maru _
                 , FKDef.genmJurKeiFl.Ita _
                 , FKDef.genmJurKeiFl.JurSur _
                 , FKDef.genmJurKeiFl.Rokkaku _
                 , FKDef.genmJurKeiFl.FlatBar _
                 , FKDef.genmJurKeiFl.Coil

                    ' PI_JurHsuFl chooses the rounding. MarumeJis rounds to 1 decimal and
                    ' MarumeUpDown to whole units. The two Unyou kinds round to
                    ' gKetaJUR_SYOSU_CALC decimals, by JIS rounding or downward respectively. An
                    ' unmatched flag leaves 0.
                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis
                            decJur = Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, 1, True)

                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            decJur = Com07.COM07_RoundDecimal(CDbl(PI_TaniJur * PI_Insu), _
                             0, Com07.Com07_RoundKbn.UpDown, False)

                        Case FKDef.genmJurHsuFl.UnyouJis
                            decJur = Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, FK01.gKetaJUR_SYOSU_CALC, False)

                        Case FKDef.genmJurHsuFl.UnyouDown
                            decJur = Com07.COM07_RoundDecimal(CDbl(PI_TaniJur * PI_Insu), _
                             FK01.gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, False)
                    End Select

                ' JurNagasaSur first scales the unit weight by Sunpou4/1000. Example: 2.47 × 1500
                ' / 1000 = 3.705; times count 4 = 14.82, which MarumeJis gives as 14.8.
                Case FKDef.genmJurKeiFl.JurNagasaSur
                    decTyoseiJur = Com07.COM07_MarumeEx((PI_TaniJur * PI_Sunpou4) / 1000, 3, True)

                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis
                            decJur = Com07.COM07_MarumeEx(decTyoseiJur * PI_Insu, 1, True)

                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            decJur = Com07.COM07_RoundDecimal(CDbl(decTyoseiJur * PI_Insu), _
                             0, Com07.Com07_RoundKbn.UpDown, False)

                        Case FKDef.genmJurHsuFl.UnyouJis
                            decJur = Com07.COM07_MarumeEx(decTyoseiJur * PI_Insu, FK01.gKetaJUR_SYOSU_CALC, False)

                        Case FKDef.genmJurHsuFl.UnyouDown
                            decJur = Com07.COM07_RoundDecimal(CDbl(decTyoseiJur * PI_Insu), _
                             FK01.gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, False)

                    End Select

            End Select

            ' Outside ±9,999,999 the weight is zeroed silently; only unexpected exceptions produce
            ' a message.
            If ((-9999999 <= decJur) AndAlso (decJur <= 9999999)) = False Then
                bOverFlow = True
            End If

        Catch ofEx As System.OverflowException
            bOverFlow = True
        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbNewLine & st.GetFrame(0).GetMethod.Name
        Finally
            If bOverFlow = True Then
                decJur = 0
            End If

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        PO_Jur = decJur
    End Sub
    ''' <summary>
    ''' 自動計算(金額計算区分から)
    ''' </summary>
    ''' <param name="PI_GTankaKbn">総額単価区分</param>
    ''' <param name="PI_Insu">員数</param>
    ''' <param name="PI_Jur">重量</param>
    ''' <param name="PI_Tanka">単価</param>
    ''' <param name="PI_KngHsuFl">金額端数フラグ</param>
    ''' <param name="PO_Kin">金額</param>
    Private Sub AutoCalc_Kin(ByVal PI_GTankaKbn As String, ByVal PI_Insu As Decimal, ByVal PI_Jur As Decimal, _
                             ByVal PI_Tanka As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_Kin As Decimal)

        Const FUNCTION_NAME As String = "AutoCalc_Kin"
        Dim sErrMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim decKin As Decimal = 0

        Try
            ' "K" prices by weight, and any other value, including empty, prices by count. The
            ' result is rounded to whole units by the kind in PI_KngHsuFl. Example: weight 14.8 ×
            ' unit price 120 = 1776.
            If PI_GTankaKbn = "K" Then   'K は重量単価の意味
                decKin = Com07.COM07_RoundDecimal(CDbl(PI_Jur * PI_Tanka), _
                  0, PI_KngHsuFl, True)
            Else
                decKin = Com07.COM07_RoundDecimal(CDbl(PI_Insu * PI_Tanka), _
                          0, PI_KngHsuFl, True)
            End If

            ' The accepted range is -999,999,999 to 9,999,999,999; the D suffix makes the upper
            ' bound a Decimal literal.
            If ((-999999999 <= decKin) AndAlso (decKin <= 9999999999D)) = False Then
                bOverFlow = True
            End If

        Catch ofEx As System.OverflowException
            bOverFlow = True
        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbNewLine & st.GetFrame(0).GetMethod.Name
        Finally
            ' On overflow the amount becomes 0 and the user is prompted to re-enter the count,
            ' weight and unit price.
            If bOverFlow = True Then
                decKin = 0
                sErrMsg = "金額の自動計算でオーバーフローしました。" & vbCrLf _
                & "員数、重量、単価を再入力して下さい。"
            End If

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        PO_Kin = decKin
    End Sub
#End Region

#Region "サブデータ挿入"
    ''' <summary>
    ''' サブデータ挿入
    ''' </summary>
    Private Sub SubDataInsert()

        Const FUNCTION_NAME As String = "SubDataInsert"
        Dim sErrMsg As String = ""

        Dim ctl As Control = Nothing        'エラーの場合にフォーカスを設定するコントロール
        Dim iRow As Integer = -1
        Dim iCol As Integer = -1

        Dim bKousinIsStarted As Boolean = False '更新処理を開始しているか

        Try
            ' Commits any value still in the grid's cell editor so the reads below see it. The
            ' form is then disabled while processing runs.
            CellUpdateFromEditor(btnF5)
            Me.Enabled = False

            ' Logs the operation with the warehouse fields that apply to each index; an index
            ' outside 1–5 writes no log.
            Select Case cboSyoriKbn.SelectedIndex

                Case 1
                    FK01.FK01_WriteOpeLog("追加", "処理区分: " & cboSyoriKbn.Text & ", " _
                        & "入庫倉庫コード: " & txtNyuSoukoCd.Text & ", " _
                        & "伝票日付: " & txtDenYmd.Text.Trim)

                Case 2

                    FK01.FK01_WriteOpeLog("追加", "処理区分: " & cboSyoriKbn.Text & ", " _
                        & "出庫倉庫コード: " & txtSyuSoukoCd.Text & ", " _
                        & "伝票日付: " & txtDenYmd.Text.Trim)

                Case 3

                    FK01.FK01_WriteOpeLog("追加", "処理区分: " & cboSyoriKbn.Text & ", " _
                        & "入庫倉庫コード: " & txtNyuSoukoCd.Text & ", " _
                        & "出庫倉庫コード: " & txtSyuSoukoCd.Text & ", " _
                        & "伝票日付: " & txtDenYmd.Text.Trim)

                Case 4

                    FK01.FK01_WriteOpeLog("追加", "処理区分: " & cboSyoriKbn.Text & ", " _
                        & "伝票日付: " & txtDenYmd.Text.Trim)

                Case 5

                    FK01.FK01_WriteOpeLog("追加", "処理区分: " & cboSyoriKbn.Text & ", " _
                        & "入庫倉庫コード: " & txtNyuSoukoCd.Text & ", " _
                        & "出庫倉庫コード: " & txtSyuSoukoCd.Text & ", " _
                        & "伝票日付: " & txtDenYmd.Text.Trim)

            End Select

            'スプレッドのデータをリスト構造体に読込
            If ReadSpdToList(sErrMsg) <> 0 Then Exit Sub

            'エラーチェック
            If ValidateSlip(ctl, iRow, iCol, sErrMsg) <> 0 Then Exit Sub

            'ヘッダーコントロールのデータを見出し構造体に読込
            If ReadHdControlsToStruct(sErrMsg) <> 0 Then Exit Sub

            'リストに対し初期データの更新を行う
            If UpdateBdList(sErrMsg) <> 0 Then Exit Sub

            'ＤＢ更新情報を設定
            With m_BgKousin
                ' Reached only when the list read, validation, header read and list update all
                ' returned 0. An Exit Sub from any of them still passes through Finally, which
                ' reports the error with the control and cell set by ValidateSlip.
                .Initialize()
                .TaskType = bgKousinType.DataInsert

                ' The maintenance timestamp comes from the server through gcnnMain, not from the
                ' local clock.
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With

            'キック関連情報をクリア
            m_BgKick.Initialize()

            '更新処理(BackgroundWorker)実行
            bgwKousin.RunWorkerAsync()

            ' Set only after RunWorkerAsync returns, so an exception from starting the worker
            ' still gets the error handling below.
            bKousinIsStarted = True

        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbNewLine & st.GetFrame(0).GetMethod.Name

        Finally
            ' The error state is built synchronously: Result Err, the message and the focus row,
            ' column and control. SubAfterKousinBtn then handles it in place of the worker's
            ' completion.
            If bKousinIsStarted = False Then
                'データ更新処理を開始していない(入力チェックでエラー等)場合
                '直ぐに後処理を行う
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataInsert
                    .Result = bgKousinResult.Err
                    .ErrMsg = sErrMsg
                    .FocusRow = iRow
                    .FocusCol = iCol
                    .FocusCtl = ctl
                End With

                '更新ボタンクリック後処理へ
                SubAfterKousinBtn()
            End If
        End Try

    End Sub

#End Region

End Class
