' Keeps the detail spreadsheet's row numbers, slip codes and order totals in step with its detail
' rows, and computes the extended length for a detail. Each detail occupies a block of
' m_SpdInfo.DanSuu spreadsheet rows, and each field is found through its Dan row offset and Retu
' column. RefreshTotal clears m_BdTotal and g_TotalByZeirit, adds each counted detail to both
' (through AddToTotalByZeirit), then calls CalcDenpyoZei so each tax bucket has its lump-sum tax
' before the amount, tax, total and margin labels are written. On an overflow with a known detail
' row, RefreshTotal zeroes that detail's numeric fields through ZeroClearWhenOverFlow and sums
' again.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    'スプレッド関連構造体

    '当該画面のみの構造体

    '伝区配列

#Region "スプレッド行番号振り直し処理"

    ''' <summary>
    ''' スプレッドに再番号を振る処理
    ''' </summary>
    Private Sub SpdReNumber()

        ' An empty strMsg means no error; the Finally block shows a message only when a Catch has
        ' filled it.
        Dim strMsg As String = ""

        Try
            '表示明細数をカウントする
            Dim lngRow As Integer
            Dim lngMeisaiSu As Integer = 0

            ' Start from the last row index; when adding rows is allowed, the last DanSuu rows are
            ' taken off so the trailing new-row block gets no number.
            lngRow = spd1_Main.RowCount - 1

            If m_GamenKyoka.RowAdd _
            Then
                lngRow = lngRow - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                ' lngSpdRow is the first row of each detail block, and the bound keeps the whole
                ' block in range. For example, RowCount 10, DanSuu 2 and RowAdd on give lngRow 7,
                ' so blocks start at 0, 2, 4 and 6 and rows 8–9 are left out; with fewer rows than
                ' DanSuu the loop does not run.
                For lngSpdRow As Integer = 0 To lngRow - .DanSuu + 1 Step .DanSuu

                    ' Only blocks whose field 0 reads False get the next consecutive number, so
                    ' skipped blocks leave no gaps; the others get a blank header.
                    If SpdComm.GetCellValue_Boolean(spd1_Main, lngSpdRow + .Fld(0).Dan, .Fld(0).Retu) = False Then

                        '空行・合計行以外なら
                        lngMeisaiSu += 1
                        spd1_Main.RowHeader.Cells(lngSpdRow, 0).Value = lngMeisaiSu
                    Else
                        spd1_Main.RowHeader.Cells(lngSpdRow, 0).Value = ""
                    End If
                Next
            End With

            Exit Try

        Catch ex As Exception
            ' The message carries the exception text plus the class and method name of the current
            ' stack frame; the same pattern is used in every method here.
            Dim objStFrm As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name

        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try


    End Sub

    ''' <summary>
    ''' 現掛区分に合わせて明細の伝区を変更し、伝区名を設定し直す
    ''' 戻り値：,0:成功
    ''' ,-255:システムエラー
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    Private Function SpdReplaceDenku_ForGenkakeFlChanging(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every block is processed; each Exit Try below leaves it at -255 with
        ' PO_ErrMsg filled.
        Dim lngRtn As Integer = -255
        Dim lngSpdRow As Integer
        '明細の伝区コード（現掛区分に合わせた伝区コード）
        Dim strDenkuCdNow As String
        Dim lngIdx As Integer
        Dim lngLastRow As Integer

        Try
            With spd1_Main

                ' Unlike SpdReNumber and RefreshTotal, this loop neither drops the trailing
                ' new-row block nor checks field 0, so field 47 of every block is examined.
                lngLastRow = .RowCount - 1

                With m_SpdInfo
                    For lngSpdRow = 0 To lngLastRow - .DanSuu + 1 Step .DanSuu

                        strDenkuCdNow = _
                            SpdComm.GetCellValue_String(spd1_Main, lngSpdRow + .Fld(47).Dan, .Fld(47).Retu)

                        ' Each code pair maps to its second member when GENKAKE_FL is Cash and to
                        ' its first otherwise. For example, "412" becomes "422" under Cash, and
                        ' "422" becomes "412" otherwise; "490" is kept. Any other code, an empty
                        ' cell included, ends the method with an error, and blocks before it keep
                        ' the codes already rewritten.
                        Select Case strDenkuCdNow

                            Case "410", "420"
                                If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                    strDenkuCdNow = "420"
                                Else
                                    strDenkuCdNow = "410"
                                End If

                            Case "412", "422"
                                If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                    strDenkuCdNow = "422"
                                Else
                                    strDenkuCdNow = "412"
                                End If

                            Case "413", "423"
                                If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                    strDenkuCdNow = "423"
                                Else
                                    strDenkuCdNow = "413"
                                End If

                            Case "490"
                                '伝区はそのまま

                            Case Else
                                PO_ErrMsg = "システムエラーです。" _
                                            & vbCrLf _
                                            & "表示中の伝票の明細に予期しない伝区「" & strDenkuCdNow & "」が設定されています。"
                                Exit Try
                        End Select

                        ' Finds the code in m_DenkuJyu; -1 means it has no entry there.
                        lngIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, strDenkuCdNow)

                        If lngIdx = -1 Then
                            PO_ErrMsg = "システムエラーです。" _
                                        & vbCrLf _
                                        & "伝区マスタに伝区コード＝" & strDenkuCdNow & "のレコードがありません。"
                            Exit Try

                        Else
                            '伝区コード、伝区名をセットする
                            SpdComm.SetCellValue_String _
                                    (spd1_Main, lngSpdRow + .Fld(47).Dan, .Fld(47).Retu, strDenkuCdNow, False)

                            ' Field 2 receives the DENKU_RM of the matched entry, so the shown
                            ' name follows the new code.
                            SpdComm.SetCellValue_String _
                                    (spd1_Main, lngSpdRow + .Fld(2).Dan, .Fld(2).Retu, m_DenkuJyu(lngIdx).DENKU_RM, False)

                        End If

                    Next

                End With

            End With

            lngRtn = 0

            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name

        End Try

        Return lngRtn

    End Function

    ''' <summary>
    ''' 伝票の合計金額等をクリアし、明細の値を元に合計をカウントする
    ''' </summary>
    Private Function RefreshTotal(Optional PI_FirstRow As Integer = -1) As Integer

        ' Returns 0 on success, -100 when the totals exceed the allowed range or an
        ' OverflowException occurs, and -255 after any other exception.
        Dim intRtn As Integer = -255
        Dim strMsg As String = ""

        Try
            '明細の値を元に集計項目、伝票合計をカウントする
            Dim lngRow As Integer
            Dim lngSpdRow As Integer
            Dim decGenka As Decimal
            Dim decKin As Decimal
            Dim decZeioff As Decimal
            Dim intZeiRt As Integer
            Dim decZei As Decimal
            Dim strZeiKeisan As String
            Dim strTaxProcFl As String

            ' Both accumulators are cleared first, so repeated calls recount from scratch instead
            ' of adding to earlier sums.
            m_BdTotal.Initialize()

            '税率別集計をクリア
            g_TotalByZeirit.Clear()

            lngRow = spd1_Main.RowCount - 1

            If m_GamenKyoka.RowAdd _
            Then
                lngRow = lngRow - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo

                ' Walks the same blocks as SpdReNumber, so the counted details match the numbered
                ' ones.
                For lngSpdRow = 0 To lngRow - .DanSuu + 1 Step .DanSuu

                    If SpdComm.GetCellValue_Boolean(spd1_Main, lngSpdRow + .Fld(0).Dan, .Fld(0).Retu) = False Then
                        'スキップ行以外なら
                        decGenka = SpdComm.GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(33).Dan, .Fld(33).Retu)
                        ' Field 33 feeds decGenka and field 35 feeds decKin; below, 49 gives the
                        ' integer rate, 50 ZEIOFF, 51 the line tax, 48 the bucket code and 40 the
                        ' bucket label.
                        decKin = SpdComm.GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(35).Dan, .Fld(35).Retu)
                        intZeiRt = SpdComm.GetCellValue_Integer(spd1_Main, lngSpdRow + .Fld(49).Dan, .Fld(49).Retu)
                        decZeioff = SpdComm.GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(50).Dan, .Fld(50).Retu)
                        decZei = SpdComm.GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(51).Dan, .Fld(51).Retu)

                        strTaxProcFl = SpdComm.GetCellValue_String(spd1_Main, lngSpdRow + .Fld(48).Dan, .Fld(48).Retu)

                        strZeiKeisan = SpdComm.GetCellValue_String(spd1_Main, lngSpdRow + .Fld(40).Dan, .Fld(40).Retu)

                        With m_BdTotal
                            .LineCnt += 1
                            .GENKA += decGenka
                            .KIN += decKin
                            .ZEIOFF += decZeioff
                            .ZEI += decZei
                        End With

                        '税率別集計
                        AddToTotalByZeirit _
                            (PI_KazeiUriCd:=strTaxProcFl _
                             , PI_KazeiUriRm:=strZeiKeisan _
                             , PI_Zeirit:=intZeiRt _
                             , PI_Kin:=decKin _
                             , PI_Zeioff:=decZeioff _
                             , PI_LineZei:=decZei)

                    End If
                Next

            End With

            ' Must follow the row loop: CalcDenpyoZei derives each bucket's IKKATUZEI from the KIN
            ' and ZEI accumulated above, and the labels below read IKKATUZEI.
            CalcDenpyoZei(False)

            '金額・消費税（一括）・税込金額セット
            With m_BdTotal
                SetNumericLabelText(Me.lblInpKinSum, .KIN, "")

                With Me.txtZeiSum
                    ' The tax box holds the sum of IKKATUZEI over all buckets, not the sum of line
                    ' taxes in m_BdTotal.ZEI.
                    .Value = 0

                    For lngIdx As Integer = 0 To g_TotalByZeirit.Count - 1
                        .Value += g_TotalByZeirit(lngIdx).IKKATUZEI

                    Next
                    .Modified = False

                End With
                Me.txtZeiSum.ReadOnly = True
                Me.txtZeiSum.SideButtons(0).Enabled = True

                ' For DenSoto and DenMeisaiSoto the grand total is KIN plus the lump-sum taxes;
                ' for other flags it is KIN alone. For example, KIN 1000 with one bucket of
                ' IKKATUZEI 100 shows 1100 under DenSoto and 1000 otherwise.
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto _
                OrElse m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto _
                Then
                    Dim decZeiTotal As Decimal = 0

                    For lngIdx As Integer = 0 To g_TotalByZeirit.Count - 1
                        decZeiTotal += g_TotalByZeirit(lngIdx).IKKATUZEI

                    Next

                    SetNumericLabelText(Me.lblGokeiKin, .KIN + decZeiTotal, "")

                Else
                    SetNumericLabelText(Me.lblGokeiKin, .KIN, "")
                End If

                SetNumericLabelText(Me.lblArariGak, .KIN - .GENKA, "")

                Dim intRate As Integer = 0

                'ゼロ除算回避
                If .KIN <> 0 Then
                    ' Margin percent is (KIN − GENKA) × 100 / KIN rounded to 0 decimals with the
                    ' UpDown kind. For example, KIN 1000 and GENKA 667 give 33.3, shown as 33;
                    ' with KIN 0 the rate stays 0.
                    intRate = CInt(Com07.COM07_RoundDecimal(((.KIN - .GENKA) * 100) / .KIN, 0, Com07.Com07_RoundKbn.UpDown, False))
                End If

                SetNumericLabelText(Me.lblArariRitu, intRate, "")

            End With

            Dim blnOverFlow As Boolean

            blnOverFlow = True

            With m_BdTotal

                ' Both GENKA and KIN must lie between -999,999,999 and 9,999,999,999; either one
                ' outside gives -100.
                If -999999999 <= .GENKA _
                AndAlso .GENKA <= 9999999999 _
                AndAlso -999999999 <= .KIN _
                AndAlso .KIN <= 9999999999 Then

                    blnOverFlow = False

                End If
            End With
            '桁チェック
            If blnOverFlow = True Then
                intRtn = -100
            Else
                intRtn = 0
            End If

        Catch exOf As OverflowException
            ' Decimal arithmetic or conversion overflow during summing is reported the same way as
            ' an out-of-range total.
            intRtn = -100

        Catch ex As Exception
            Dim objStFrm As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name

        Finally

            ' With a detail row given, that detail's amount fields are zeroed and totals are
            ' recomputed with -1, so the inner call does not clear rows or recurse again. It runs
            ' and may show its own message before this call's message, and this call still returns
            ' -100.
            If intRtn = -100 Then
                strMsg = "入力した数値が大きすぎます。"
                If PI_FirstRow > -1 Then
                    ZeroClearWhenOverFlow(PI_FirstRow)
                    RefreshTotal(-1)
                End If
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' 税区分・税率別の集計Collection変数に計上する処理
    ''' </summary>
    Private Sub AddToTotalByZeirit _
        ( _
          ByVal PI_KazeiUriCd As String, _
          ByVal PI_KazeiUriRm As String, _
          ByVal PI_Zeirit As Integer, _
          ByVal PI_Kin As Decimal, _
          ByVal PI_Zeioff As Decimal, _
          ByVal PI_LineZei As Decimal _
        )

        Dim strMsg As String = ""
        ' -1 means no bucket matched yet.
        Dim lngIdx As Integer = -1

        Try
            With g_TotalByZeirit

                If .Count > 0 Then

                    'Collectionから該当する税率のレコードを探す
                    For lngLoop As Integer = 0 To g_TotalByZeirit.Count - 1
                        ' A bucket is keyed by the pair of ZEIRIT and KAZEI_CD; KAZEI_RM is not
                        ' part of the key, so a bucket keeps the label of the row that created it.
                        If g_TotalByZeirit(lngLoop).ZEIRIT = PI_Zeirit _
                        AndAlso g_TotalByZeirit(lngLoop).KAZEI_CD = PI_KazeiUriCd _
                        Then
                            lngIdx = lngLoop
                            Exit For
                        End If
                    Next


                End If

                ' Rows at (10, A, 1000), (8, A, 500) and (10, A, 200) leave two buckets: 10/A with
                ' KIN 1200 and 8/A with KIN 500.
                Dim tipTemp As New typTotalByZeirit

                If lngIdx = -1 Then
                    '該当なし：新規にレコードを作成する
                    tipTemp.Initialize()
                    tipTemp.ZEIRIT = CDec(PI_Zeirit)
                    tipTemp.KAZEI_CD = PI_KazeiUriCd
                    tipTemp.KAZEI_RM = PI_KazeiUriRm
                    tipTemp.KIN = PI_Kin
                    tipTemp.ZEIOFF = PI_Zeioff
                    tipTemp.ZEI = PI_LineZei
                    .Add(tipTemp)

                Else
                    '該当の税率のレコードが存在している
                    tipTemp = g_TotalByZeirit(lngIdx)
                    tipTemp.KIN += PI_Kin
                    tipTemp.ZEIOFF += PI_Zeioff
                    tipTemp.ZEI += PI_LineZei
                    g_TotalByZeirit(lngIdx) = tipTemp

                End If

            End With

            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 伝票税額計算処理
    ''' </summary>
    Private Sub CalcDenpyoZei(Optional ByVal blnHasuuOnly As Boolean = False)

        Dim strMsg As String = ""
        Dim decIkkatuZei As Decimal = 0
        Dim decZei As Decimal = 0
        Dim decHasuuZei As Decimal = 0

        Try

            With g_TotalByZeirit

                If .Count > 0 Then

                    '一括税額計算
                    For lngZeiRitLoop As Integer = 0 To .Count - 1

                        Dim tipWork As New typTotalByZeirit

                        tipWork = g_TotalByZeirit(lngZeiRitLoop)

                        ' When blnHasuuOnly is False, IKKATUZEI is derived per TAX_PROC_FL: DenUti
                        ' takes the tax inside a tax-inclusive amount (KIN 1100 at 10 gives 100),
                        ' DenMeisaiSoto takes the summed line taxes, and the others apply the rate
                        ' to KIN (KIN 1000 at 10 gives 100). When True, the stored IKKATUZEI is
                        ' only rounded again.
                        If blnHasuuOnly = False Then

                            Select Case m_Target.TAX_PROC_FL
                                Case FKDef.genmTaxProcFl.DenUti
                                    '税込金額に含まれる税額を計上
                                    decIkkatuZei = (tipWork.KIN * tipWork.ZEIRIT) / (100 + tipWork.ZEIRIT)

                                Case FKDef.genmTaxProcFl.DenMeisaiSoto
                                    '明細ごとに外税で計算されたものを採用
                                    decIkkatuZei = tipWork.ZEI

                                Case Else
                                    '一括税額計算
                                    decIkkatuZei = (tipWork.KIN * tipWork.ZEIRIT) / 100

                            End Select

                        Else
                            decIkkatuZei = tipWork.IKKATUZEI

                        End If

                        decZei = tipWork.ZEI

                        ' Rounds to 0 decimals using the customer's TAX_HSU_FL cast to a
                        ' Com07_RoundKbn rounding kind.
                        decIkkatuZei = CDec(Com07.COM07_RoundDecimal(decIkkatuZei, 0, CType(m_Toksk.TAX_HSU_FL, Com07.Com07_RoundKbn), False))

                        ' HasuuZei is the rounded lump-sum tax minus the summed line taxes; if
                        ' IKKATUZEI rounds to 80 and the line taxes total 79, HasuuZei is 1.
                        decHasuuZei = decIkkatuZei - decZei

                        tipWork.IKKATUZEI = decIkkatuZei
                        tipWork.HasuuZei = decHasuuZei

                        ' The changed copy is written back so later readers of g_TotalByZeirit see
                        ' IKKATUZEI and HasuuZei.
                        g_TotalByZeirit(lngZeiRitLoop) = tipWork

                    Next
                End If

            End With

            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 桁数オーバー時の数量処理
    ''' </summary>
    ''' <param name="PI_FirstRow">オーバーの発生した行</param>
    Private Sub ZeroClearWhenOverFlow(ByVal PI_FirstRow As Integer)
        ' PI_FirstRow is the first row of the detail's block; fields 7 through 21 and 30 through
        ' 35 are set to 0. Clearing 33 and 35 is what removes this detail's decGenka and decKin
        ' from the recount in RefreshTotal.
        With m_SpdInfo
            '0クリア
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, 0, False)

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, 0, False)

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, 0, False)
        End With

    End Sub
#End Region

#Region "延べ長さ自動計算"

    ''' <summary>
    ''' 延べ長さ計算処理
    ''' </summary>
    Private Sub AutoCalc_JyuNagasa(ByVal PI_TaniNagasa As Decimal, ByVal PI_Insu As Decimal, ByRef PO_JyuNagasa As Decimal)
        Dim strMsg As String = ""
        Dim blnOverFlowFlg As Boolean = False
        Dim decJyuNagasa As Decimal = 0
        ' The product of PI_TaniNagasa and PI_Insu is rounded to FK01.gKetaNAGASA_SYOSU_CALC
        ' decimals with UpDown; for example 2.5 × 4 gives 10. A result outside ±9,999,999 counts
        ' as overflow.
        Try
            '単位長さ x 員数
            decJyuNagasa = CDec(Com07.COM07_RoundDecimal(PI_TaniNagasa * PI_Insu, FK01.gKetaNAGASA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False))

            '桁チェック
            If -9999999L > decJyuNagasa OrElse decJyuNagasa > 9999999L Then
                blnOverFlowFlg = True
            End If

        Catch exof As OverflowException
            blnOverFlowFlg = True

        Catch ex As Exception
            Dim objStFrm As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name

        Finally
            ' On overflow the result becomes 0 and the message asks for both inputs again.
            If blnOverFlowFlg Then
                '桁数オーバーのため、該当項目を0クリア
                decJyuNagasa = 0
                strMsg = "延べ長さの自動計算でオーバーフローしました。" & vbCrLf & "単位長さ、員数を再入力して下さい。"
            End If
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The output is assigned after the Try block, so the caller gets 0 after an overflow, and
        ' also 0 when any other exception occurs before decJyuNagasa is set.
        PO_JyuNagasa = decJyuNagasa

    End Sub
#End Region


End Class
