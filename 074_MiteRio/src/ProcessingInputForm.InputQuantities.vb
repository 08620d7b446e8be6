' Recalculates a row of the spread spd1_Main after one of its input cells changes: the group
' number, the quantity, the weight, the price-source kind or the unit price. Each handler reads
' the row's cells through m_SpdInfo.Fld(n), where the field's Dan is added to PI_FirstRow to pick
' the row and Retu gives the column. It then derives new values with the AutoCalc_ helpers and
' writes them back. Handlers chain into one another and pass amount changes on to
' SpdInput_On_Genka, with group data taken from m_ZaiInfoLst and price signs from m_DenkuMac.
' PI_RefreshTotal is handed down the chain, and the handlers here call RefreshTotal themselves
' only when it is True; an exception is caught and shown in a message box instead of being
' rethrown.
Imports FarPoint.Win.Spread
Imports EBC
Imports FarPoint.Win

Partial Public Class ProcessingInputForm

    Inherits FRM_COM01_001

#Region "変数定義"

#End Region

#Region "スプレッドイベント"

#Region "スプレッドInput Row=Change Col=Gno"

    ''' <summary>
    ''' Called when the group number cell changes. It looks up the group's standard-cost record in
    ''' m_ZaiInfoLst, recomputes the unit weight for coil rows, then picks a unit price from that
    ''' record and recomputes the amount. The price keeps the value already in the Fld(24) cell when
    ''' no division can be done.
    ''' </summary>
    Private Sub SpdInput_On_Gno(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim wMsg As String = ""

        Dim wKbnRenew As Boolean = False

        Dim wGno As Integer = 0

        Dim wSetKin As Decimal = 0
        Dim wSetSuryo As Decimal = 0

        Dim wTanka As Decimal = 0
        Dim wKin As Decimal = 0

        Dim wKngHsuFl As FKDef.genmKngHsuFl

        Dim wTaniJur As Decimal = 0
        Dim wJurKeiFl As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed

        Dim wJur As Decimal = 0
        Dim wRenkan As Decimal = 0

        Dim wLotFl As FKDef.genmLotFl = FKDef.genmLotFl.Normal

        Dim wRoundSu As Decimal = 0
        Dim wZaiJur As Decimal = 0

        Dim wSiireJur As Decimal = 0

        '標準原価
        Dim wGentanka As Decimal = 0
        Dim wGenka As Decimal = 0

        Dim wGTnkKbn As String = ""
        Dim wGTnkKbnCur As String = ""

        'LOT単価対応（20140707）
        Dim wLotRenban As Integer = 0
        'LOT数対応（20140806）
        Dim wHyoMetuke As Decimal = 0
        Dim wLotNo As String = ""
        Try

            With m_SpdInfo

                '電卓区分
                With .Fld(30)
                    Dim wDenku As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'Gno
                With .Fld(5)
                    wGno = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'IRISU
                With .Fld(20)
                    wSetSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'SETKIN
                With .Fld(21)
                    wSetKin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANIKBN
                With .Fld(22)
                    wGTnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANKA
                With .Fld(24)
                    wTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'KIN
                With .Fld(25)
                    wKin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '金額_端数処理区分
                With .Fld(39)
                    wKngHsuFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量計量区分
                With .Fld(37)
                    wJurKeiFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量
                With .Fld(8)
                    wJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'RENKAN
                With .Fld(11)
                    wRenkan = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '仕入重量
                With .Fld(35)
                    wSiireJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'ロット区分
                With .Fld(33)
                    wLotFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '単位重量
                With .Fld(C_ZAIFIELD_COLS)
                    wTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '標準原価の情報取得
                For wCnt As Integer = 0 To m_ZaiInfoLst.Count - 1
                    If wGno = m_ZaiInfoLst(wCnt).GROUP_NO Then
                        wGTnkKbnCur = m_ZaiInfoLst(wCnt).G_TANKA_KBN
                        wGentanka = m_ZaiInfoLst(wCnt).GENTANKA
                        wGenka = m_ZaiInfoLst(wCnt).GENKA
                        wRoundSu = m_ZaiInfoLst(wCnt).INSU
                        wZaiJur = m_ZaiInfoLst(wCnt).JUR
                        'LOT単価対応（20140707）
                        wLotNo = m_ZaiInfoLst(wCnt).LOT_NO
                        wLotRenban = m_ZaiInfoLst(wCnt).LOT_RENBAN
                        'LOT数対応（20140806）
                        wHyoMetuke = m_ZaiInfoLst(wCnt).Hyo_METUKE
                        Exit For
                    End If
                Next

                '単位重量の計算
                If wJurKeiFl = FKDef.genmJurKeiFl.Coil Then
                    Call AutoCalc_TaniJur _
                    (wJur, wRenkan, CDec(0), CDec(0), wSiireJur, wHyoMetuke, wLotNo, wLotRenban, wJurKeiFl, wLotFl, _
                     wTaniJur)
                    ' The unit weight is stored before SpdInput_On_TaniJur is called, so that
                    ' handler sees the new value, and both happen before the price is chosen
                    ' below.
                    With .Fld(C_ZAIFIELD_COLS)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wTaniJur, True)
                    End With
                    Call SpdInput_On_TaniJur(PI_FirstRow, PI_RefreshTotal)

                End If


                ' When the row's unit kind (Fld(22)) equals the group's G_TANKA_KBN, the group's
                ' GENTANKA is used as is. For kind "K" the group's GENKA is divided by its JUR,
                ' and otherwise GENKA is divided by INSU, both rounded by COM07_RoundDecimal to
                ' gKetaTANKA_SYOSU_CALC in UpDown mode. For example, GENKA 1200 and JUR 8 give
                ' 150. A zero divisor skips the division.
                If wGTnkKbn = wGTnkKbnCur Then
                    wTanka = wGentanka
                ElseIf wGTnkKbn = "K" Then
                    If wZaiJur <> 0 Then
                        wTanka = CDec(Com07.COM07_RoundDecimal(wGenka / wZaiJur, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False))
                    End If
                Else
                    If wRoundSu <> 0 Then
                        wTanka = CDec(Com07.COM07_RoundDecimal(wGenka / wRoundSu, FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False))
                    End If
                End If


                With .Fld(24)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wTanka, False)
                End With

                ' SpdInput_On_GenTanka recomputes the amount from the price just stored. The
                ' amount is then computed again here from Fld(20), Fld(21), the unit kind, the new
                ' price and the Fld(39) rounding flag.
                Call SpdInput_On_GenTanka(PI_FirstRow, PI_RefreshTotal)
                Call AutoCalc_Kin(wGTnkKbn, wSetSuryo, wSetKin, wTanka, wKngHsuFl, wKin)

                'KIN
                With .Fld(25)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKin, wKbnRenew)
                End With

                ' SpdInput_On_Genka runs here only when wKbnRenew is True after the write. The
                ' scrap weight display is redrawn after the With block on every pass that raises
                ' no exception.
                If wKbnRenew Then
                    Call SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)
                End If

            End With

            '素材重量再表示
            Call RefreshScrapJur_Genka()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler, so the message adds the reflected type
            ' and method name after the exception text. The Finally block shows the message only
            ' when it is not empty.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                   st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "スプレッドInput Row=Change Col=Insu"

    ''' <summary>
    ''' Called when the quantity (Fld(20)) changes. For rows whose weight-measure flag is not
    ''' NotNeed, it derives the weight with AutoCalc_Jur and lets SpdInput_On_Jur react. It then
    ''' recomputes the amount and cost and, when PI_RefreshTotal is True, redraws the totals once at
    ''' the end.
    ''' </summary>
    Private Sub SpdInput_On_Insu(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim wMsg As String = ""

        Dim wKbnRenew As Boolean = False

        Dim wKngHsuFl As FKDef.genmKngHsuFl

        Dim wTanka As Decimal = 0
        Dim wKin As Decimal = 0
        Dim wGTnkKbn As String = ""
        Dim wJurKeiFl As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed

        Dim wRenkan As Decimal = 0
        Dim wJur As Decimal = 0
        Dim wTaniJur As Decimal = 0

        Dim wJurHsuFl As FKDef.genmJurHsuFl = FKDef.genmJurHsuFl.MarumeJis

        Dim wRoundSu As Decimal = 0

        Try

            With m_SpdInfo

                '電卓区分
                With .Fld(30)
                    Dim wDenku As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '課税区分
                With .Fld(4)
                    Dim wKazeiKbn As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '数量
                With .Fld(20)
                    wRoundSu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量
                With .Fld(21)
                    wJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANIKBN
                With .Fld(22)
                    wGTnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANKA
                With .Fld(24)
                    wTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量計量区分
                With .Fld(37)
                    wJurKeiFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'RENKAN
                With .Fld(14)
                    wRenkan = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '単位重量
                With .Fld(C_ZAIFIELD_COLS)
                    wTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量数量端数処理フラグ
                With .Fld(34)
                    wJurHsuFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '金額_端数処理区分
                With .Fld(39)
                    wKngHsuFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' AutoCalc_Jur takes the unit weight, RENKAN, the quantity and the weight rounding
                ' flag from Fld(34) and yields the new weight in wJur. For NotNeed rows the weight
                ' typed in Fld(21) is kept untouched.
                If wJurKeiFl <> FKDef.genmJurKeiFl.NotNeed Then

                    Call AutoCalc_Jur(wJurKeiFl, wTaniJur, wRenkan, wRoundSu, wJurHsuFl, wJur)
                End If

                If wJurKeiFl <> FKDef.genmJurKeiFl.NotNeed Then
                    With .Fld(21)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wJur, wKbnRenew)
                    End With

                    ' SpdInput_On_Jur runs only when wKbnRenew is True after the weight write. It
                    ' recomputes amount, cost and scrap weight, and passes PI_RefreshTotal on.
                    If wKbnRenew Then
                        SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                    End If
                End If

                '20081209 金額計算
                'TANKA
                With .Fld(24)
                    ' Price, weight and unit kind are read again because the weight cell was just
                    ' rewritten and the handlers run above may change other cells. Using the
                    ' earlier copies would compute the amount from stale values.
                    wTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量
                With .Fld(21)
                    wJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANIKBN
                With .Fld(22)
                    wGTnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' The amount comes from the unit kind, the quantity, the current weight and the
                ' price, with rounding set by the Fld(39) flag.
                Call AutoCalc_Kin(wGTnkKbn, wRoundSu, wJur, wTanka, wKngHsuFl, wKin)

                'KIN
                With .Fld(25)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKin, False)
                End With

                ' Cost is recomputed with False so that it does not redraw the totals itself. The
                ' single RefreshTotal call below does that when PI_RefreshTotal is True.
                SpdInput_On_Genka(PI_FirstRow, False)

                If PI_RefreshTotal Then
                    Call RefreshTotal(PI_FirstRow)
                End If

            End With

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                   st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "スプレッドInput Row=Change Col=Jur"

    ''' <summary>
    ''' Called when the weight (Fld(21)) changes, and by SpdInput_On_Insu after it sets a new
    ''' weight. It recomputes the amount from the row's unit kind, quantity, weight and price, then
    ''' the cost, the scrap weight display and, if requested, the totals.
    ''' </summary>
    Private Sub SpdInput_On_Jur(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim wMsg As String = ""

        Dim wKngHsuFl As FKDef.genmKngHsuFl

        Dim wDenku As String = ""
        Dim wTanka As Decimal = 0
        Dim wRoundSu As Decimal = 0

        Dim wKin As Decimal = 0
        Dim wGTnkKbn As String = ""

        Dim wJur As Decimal = 0

        Try

            With m_SpdInfo

                '変更された行の電卓区分,単価,重量,数量
                '電卓区分
                With .Fld(30)
                    wDenku = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '課税区分
                With .Fld(4)
                    Dim wKazeiKbn As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '数量
                With .Fld(20)
                    wRoundSu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '重量
                With .Fld(21)
                    wJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANIKBN
                With .Fld(22)
                    wGTnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANKA
                With .Fld(24)
                    wTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '金額_端数処理区分
                With .Fld(39)
                    wKngHsuFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '単価と数量から金額を求める
                Call AutoCalc_Kin(wGTnkKbn, wRoundSu, wJur, wTanka, wKngHsuFl, wKin)

                'KIN
                With .Fld(25)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKin, False)
                End With

                ' Cost is recomputed without a total refresh, so RefreshTotal below runs at most
                ' once for this change.
                SpdInput_On_Genka(PI_FirstRow, False)

                '素材重量再表示
                Call RefreshScrapJur_Genka()

                If PI_RefreshTotal Then
                    Call RefreshTotal(PI_FirstRow)
                End If

            End With

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                   st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "スプレッドInput Row=change Col=GTankaKbn"

    ''' <summary>
    ''' Called when the price-source kind changes. Fld(38) picks which stored price feeds Fld(24):
    ''' standard cost, lot price or current price, each in a "K" or non-"K" form chosen by the unit
    ''' kind. The result's sign is then set by the calculator kind's TANKA_FUGO before the amount
    ''' and cost are recomputed.
    ''' </summary>
    Private Sub SpdInput_On_GTankaKbn(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim wMsg As String = ""

        Dim wKbnRenew As Boolean = False

        Dim wDenkuIdx As Integer

        Dim wKngHsuFl As FKDef.genmKngHsuFl

        Dim wTanka As Decimal = 0
        Dim wKin As Decimal = 0
        Dim wSetKin As Decimal = 0
        Dim wSetSuryo As Decimal = 0
        Dim wGno As Integer = 0
        Dim wDenku As String = ""
        Dim wGTnkKbn As String = ""

        Dim wKazeiKbn As String = ""

        '単価(0:単価,1:現在単価,2:標準原価)
        Dim wGenTankaKbn As FKDef.genmGenkaHou

        'LOT単価対応（20140626）
        Dim wLotTnk As Decimal = 0
        Dim wLotGenTanka As Decimal = 0
        Dim wGentanka As Decimal = 0
        Dim wGenkazei As Decimal = 0
        Dim wNowTanka As Decimal = 0
        Dim wNowTankaZei As Decimal = 0

        Try

            With m_SpdInfo

                'DENKUKBN
                With .Fld(30)
                    wDenku = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' Position of the row's calculator kind in m_DenkuMac, used below to sign the
                ' price.
                wDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuMac, wDenku)

                '課税区分
                With .Fld(4)
                    wKazeiKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'IRISU
                With .Fld(20)
                    wSetSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'SETKIN
                With .Fld(21)
                    wSetKin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANIKBN
                With .Fld(22)
                    wGTnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANKA
                With .Fld(24)
                    wTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '金額_端数処理区分
                With .Fld(39)
                    wKngHsuFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'Gno
                With .Fld(3)
                    ' The group number here comes from Fld(3) and keys the lot price lookup below.
                    wGno = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '標準原価
                With .Fld(40)
                    wGenkazei = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(41)
                    wGentanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '現在単価
                With .Fld(42)
                    wNowTankaZei = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(43)
                    wNowTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '単価取得単価区分（20131106）
                With .Fld(38)
                    wGenTankaKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                Select Case wGenTankaKbn

                    ' "K" rows take the Fld(41) value, and every other unit kind takes the Fld(40)
                    ' value.
                    Case FKDef.genmGenkaHou.StandardCost  '標準原価

                        If wGTnkKbn = "K" Then
                            wTanka = wGentanka
                        Else
                            wTanka = wGenkazei
                        End If

                    ' GetLotTnk is asked for this group's lot prices. A non-zero return falls back
                    ' to the standard-cost cells Fld(40) and Fld(41), so the lot case then gives
                    ' the same price as the standard-cost case. Since wMsg is also passed to it,
                    ' any text left in wMsg is shown by the Finally block even when no exception
                    ' occurs.
                    Case FKDef.genmGenkaHou.Lot  'LOT単価（20140701）

                        'LOT単価取得（20140626）
                        If FK13Lot.GetLotTnk(wGno, wLotTnk, wLotGenTanka, wMsg) <> 0 Then

                            wLotTnk = wGenkazei
                            wLotGenTanka = wGentanka

                        End If

                        If wGTnkKbn = "K" Then
                            wTanka = wLotGenTanka
                        Else
                            wTanka = wLotTnk
                        End If


                    ' Any other Fld(38) value uses the current-price cells: Fld(43) for "K" rows
                    ' and Fld(42) otherwise.
                    Case Else  '現在単価

                        If wGTnkKbn = "K" Then
                            wTanka = wNowTanka
                        Else
                            wTanka = wNowTankaZei
                        End If

                End Select


                ' The sign comes only from the calculator kind. With a TANKA_FUGO of -1, a chosen
                ' price of 250 or -250 both become -250; with 1, both become 250.
                wTanka = Math.Abs(wTanka) * m_DenkuMac(wDenkuIdx).TANKA_FUGO

                With .Fld(24)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wTanka, False)
                End With

                ' SpdInput_On_GenTanka recomputes the amount from the new price, and the amount is
                ' then computed and written once more here.
                Call SpdInput_On_GenTanka(PI_FirstRow, PI_RefreshTotal)
                Call AutoCalc_Kin(wGTnkKbn, wSetSuryo, wSetKin, wTanka, wKngHsuFl, wKin)

                'KIN
                With .Fld(25)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKin, wKbnRenew)
                End With

                If wKbnRenew Then
                    Call SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)

                End If

            End With

            ' RefreshBCGentanka runs after the With block on every pass that raises no exception,
            ' whatever wKbnRenew holds.
            Call RefreshBCGentanka(PI_FirstRow)

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                   st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "スプレッドInput Row=change Col=GenTanka(単価)"

    ''' <summary>
    ''' Called when the unit price changes, and by the group and price-source handlers after they
    ''' set one. It computes the amount from Fld(20), Fld(21), the unit kind and the price with the
    ''' Fld(39) rounding flag, then recomputes the cost when wKbnRenew is True.
    ''' </summary>
    Private Sub SpdInput_On_GenTanka(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim wMsg As String = ""

        Dim wKbnRenew As Boolean = False

        Dim wKngHsuFl As FKDef.genmKngHsuFl

        Dim wDenku As String = ""
        Dim wTanka As Decimal = 0

        Dim wKin As Decimal = 0
        Dim wSetKin As Decimal = 0
        Dim wSetSuryo As Decimal = 0
        Dim wGTnkKbn As String = ""

        Try

            With m_SpdInfo

                '電卓区分
                With .Fld(30)
                    wDenku = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'IRISU　セット入数
                With .Fld(20)
                    wSetSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'SETKIN　セット金額
                With .Fld(21)
                    wSetKin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANIKBN 単位区分
                With .Fld(22)
                    wGTnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'TANKA
                With .Fld(24)
                    wTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '金額_端数処理区分
                With .Fld(39)
                    wKngHsuFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                Call AutoCalc_Kin(wGTnkKbn, wSetSuryo, wSetKin, wTanka, wKngHsuFl, wKin)

                'KIN
                With .Fld(25)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKin, wKbnRenew)
                End With

                If wKbnRenew Then
                    Call SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)

                End If

            End With

            ' Only rows whose calculator kind is exactly "K14" redraw the scrap weight and cost
            ' here. Other kinds leave that display as it was.
            If wDenku = "K14" Then
                '素材重量再表示
                Call RefreshScrapJur_Genka()
            End If

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                   st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#End Region

End Class
