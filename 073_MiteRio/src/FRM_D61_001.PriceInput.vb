' Recomputes the unit price and amount of one detail record in spd1_Main after an edit, working on
' the process (KouLine), material (ZaiLine) or receipt (NyuLine) columns chosen by PI_MeisaiKbn.
' Both methods find cells through m_SpdInfo.Fld(n), adding the field's Dan offset to the record's
' first row and using its Retu column. SpdInput_On_GTankaKbn picks a computed unit price from the
' row's cost method and writes it into Fld(28), Fld(16) or Fld(40) before writing an amount.
' SpdInput_On_Tanka reads those same cells back and only refreshes the amount, so it depends on
' that computed price already being stored. Each method ends by recalculating totals through
' RefreshTotal(-1) and shows any error in a message box titled C_GAMEN_NAME.
Option Explicit On
Partial Public Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

#Region "スプレッド関連・同一行で材料・工程・入庫の商品コード・数量から単価・金額を再計算してセット（EnterReturn_Spd1参考）"
    ''' <summary>単価を自動計算してセット
    ''' </summary>
    ''' <param name="PI_FirstRow">対象先頭処理行</param>
    ''' <param name="PI_MeisaiKbn">明細区分</param>
    ''' <remarks>金額・単価 入力後 </remarks>
    Private Sub SpdInput_On_GTankaKbn(ByVal PI_FirstRow As Integer, ByVal PI_MeisaiKbn As enmSpdOneMeisaiKbn)
        ' Collects the text shown by the Finally block. It stays empty on success, and any text
        ' placed here, either by GetLotTnk or by the Catch block, becomes a dialog.
        Dim wErrMsg As String = ""

        ' Passed as the last argument of each amount write, while the computed-price writes pass a
        ' literal False.
        Dim wCellChanged As Boolean = False

        Dim wKbn As String
        Dim wMasterKbn As String
        Dim wTankaKbn As String

        Dim wSeikyuSuryou As Decimal
        Dim wSeikyuTanka As Decimal
        Dim wSuryou As Decimal
        Dim wTanka As Decimal
        Dim wHacyuSuryou As Decimal
        Dim wHacyuTanka As Decimal

        ' This StandardCost start value is always overwritten by the Fld(54) read below, so it
        ' never decides the branch.
        Dim wKeisanTanka As FKDef.genmGenkaHou = FKDef.genmGenkaHou.StandardCost
        Dim wHyojyunTanka As Decimal
        Dim wHyojyunKihonTanka As Decimal
        Dim wNouhinTanka As Decimal
        Dim wNouhinKihonTanka As Decimal
        Dim wLotTanka As Decimal
        Dim wLotKihonTanka As Decimal
        Dim wKeisangoTanka As Decimal

        Dim wSeikyuGaku As Decimal
        Dim wKinGaku As Decimal
        Dim wHacyuGaku As Decimal

        Try
            Dim wGenkaKeisanSeihin As Integer

            ' Every read below uses the same addressing: row PI_FirstRow + Dan, column Retu. For
            ' example, with PI_FirstRow 10 and a field whose Dan is 2, the value comes from row
            ' 12. All three detail groups are read whatever PI_MeisaiKbn is, but only the group it
            ' selects is used.
            With Me.m_SpdInfo
                '3.入力項目対象値取得
                With .Fld(25)
                    wSeikyuSuryou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(26)
                    wSeikyuTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(27)
                    wKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(13)
                    wSuryou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(14)
                    wTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(15)
                    wMasterKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(37)
                    wHacyuSuryou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(38)
                    wHacyuTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(39)
                    wTankaKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '原価計算方法取得
                With .Fld(54)
                    ' The stored integer is cast to genmGenkaHou. StandardCost and Lot get their
                    ' own branches, and every other value falls to Case Else, which uses the
                    ' Nouhin prices from Fld(61) and Fld(62).
                    wKeisanTanka = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu), FKDef.genmGenkaHou)
                End With
                '標準原価
                With .Fld(59)
                    wHyojyunTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(60)
                    wHyojyunKihonTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(61)
                    wNouhinTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(62)
                    wNouhinKihonTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(2)
                    ' Integer key passed to FK13Lot.GetLotTnk. It is only used in the Lot
                    ' branches.
                    wGenkaKeisanSeihin = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' Each case makes the same price choice but keys it on its own flag: Fld(27) for
                ' KouLine, Fld(15) for ZaiLine and Fld(39) for NyuLine. A flag of exactly "K"
                ' selects the Kihon price variant, and any other value, including empty, selects
                ' the plain one. A PI_MeisaiKbn that matches no case writes nothing, yet totals
                ' are still refreshed.
                Select Case PI_MeisaiKbn
                    Case enmSpdOneMeisaiKbn.KouLine
                        '原価計算方法取得
                        Select Case wKeisanTanka
                            ' Example: cost method StandardCost with Fld(27) holding "K" gives
                            ' wKeisangoTanka = Fld(60). Any other flag gives Fld(59).
                            Case FKDef.genmGenkaHou.StandardCost
                                '標準原価
                                If wKbn = "K" Then
                                    wKeisangoTanka = wHyojyunKihonTanka
                                Else
                                    wKeisangoTanka = wHyojyunTanka
                                End If
                            ' The lot prices come only from this call, since wLotTanka and
                            ' wLotKihonTanka get no other assignment before they are used.
                            Case FKDef.genmGenkaHou.Lot
                                'ロット別
                                If FK13Lot.GetLotTnk(wGenkaKeisanSeihin, wLotTanka, wLotKihonTanka, wErrMsg) _
                                       <> 0 Then
                                    ' A nonzero return leaves the Sub before any cell is written
                                    ' and skips RefreshTotal. The Finally block still runs, so any
                                    ' message left in wErrMsg is shown.
                                    Exit Sub
                                End If
                                '単価を選択
                                If wKbn = "K" Then
                                    wKeisangoTanka = wLotKihonTanka
                                Else
                                    wKeisangoTanka = wLotTanka
                                End If
                            Case Else
                                If wKbn = "K" Then
                                    wKeisangoTanka = wNouhinKihonTanka
                                Else
                                    wKeisangoTanka = wNouhinTanka
                                End If
                        End Select

                        ' The amount comes back through the fifth argument and is written below.
                        ' The computed price is passed alongside the quantity from Fld(25) and the
                        ' entered unit price from Fld(26).
                        Call AutoCalc_Kin(wKbn, wSeikyuSuryou, wSeikyuTanka, wKeisangoTanka, wSeikyuGaku)

                        '直接項目に値をセットして戻す
                        With .Fld(28)
                            ' The computed price is written to Fld(28) first. SpdInput_On_Tanka
                            ' later reads this same cell back when only the unit price changes.
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKeisangoTanka, False)
                        End With
                        With .Fld(29)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wSeikyuGaku, wCellChanged)
                        End With

                    ' Same steps as KouLine, but on the material columns: flag Fld(15), quantity
                    ' Fld(13) and entered price Fld(14), with results going to Fld(16) and
                    ' Fld(17).
                    Case enmSpdOneMeisaiKbn.ZaiLine
                        '原価計算方法取得
                        Select Case wKeisanTanka
                            Case FKDef.genmGenkaHou.StandardCost
                                '標準原価
                                If wMasterKbn = "K" Then
                                    wKeisangoTanka = wHyojyunKihonTanka
                                Else
                                    wKeisangoTanka = wHyojyunTanka
                                End If
                            Case FKDef.genmGenkaHou.Lot
                                'ロット別
                                If FK13Lot.GetLotTnk(wGenkaKeisanSeihin, wLotTanka, wLotKihonTanka, wErrMsg) _
                                       <> 0 Then
                                    Exit Sub
                                End If
                                '単価を選択
                                If wMasterKbn = "K" Then
                                    wKeisangoTanka = wLotKihonTanka
                                Else
                                    wKeisangoTanka = wLotTanka
                                End If
                            Case Else
                                If wMasterKbn = "K" Then
                                    wKeisangoTanka = wNouhinKihonTanka
                                Else
                                    wKeisangoTanka = wNouhinTanka
                                End If
                        End Select

                        Call AutoCalc_Kin(wMasterKbn, wSuryou, wTanka, wKeisangoTanka, wKinGaku)

                        '直接項目に値をセットして戻す
                        With .Fld(16)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKeisangoTanka, False)
                        End With
                        With .Fld(17)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKinGaku, wCellChanged)
                        End With

                    ' Same steps on the receipt columns: flag Fld(39), quantity Fld(37) and
                    ' entered price Fld(38), with results going to Fld(40) and Fld(41). Example:
                    ' cost method Lot, flag "K" and GetLotTnk returning 0 put wLotKihonTanka into
                    ' Fld(40).
                    Case enmSpdOneMeisaiKbn.NyuLine
                        '原価計算方法取得
                        Select Case wKeisanTanka
                            Case FKDef.genmGenkaHou.StandardCost
                                '標準原価
                                If wTankaKbn = "K" Then
                                    wKeisangoTanka = wHyojyunKihonTanka
                                Else
                                    wKeisangoTanka = wHyojyunTanka
                                End If
                            Case FKDef.genmGenkaHou.Lot
                                'ロット別
                                If FK13Lot.GetLotTnk(wGenkaKeisanSeihin, wLotTanka, wLotKihonTanka, wErrMsg) _
                                       <> 0 Then
                                    Exit Sub
                                End If
                                '単価を選択
                                If wTankaKbn = "K" Then
                                    wKeisangoTanka = wLotKihonTanka
                                Else
                                    wKeisangoTanka = wLotTanka
                                End If
                            Case Else
                                If wTankaKbn = "K" Then
                                    wKeisangoTanka = wNouhinKihonTanka
                                Else
                                    wKeisangoTanka = wNouhinTanka
                                End If
                        End Select

                        Call AutoCalc_Kin(wTankaKbn, wHacyuSuryou, wHacyuTanka, wKeisangoTanka, wHacyuGaku)

                        '直接項目に値をセットして戻す
                        With .Fld(40)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKeisangoTanka, False)
                        End With
                        With .Fld(41)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wHacyuGaku, wCellChanged)
                        End With

                End Select
            End With

            ' Runs only after a branch has finished its writes, so the totals include the new
            ' amount.
            Call RefreshTotal(-1)
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class and method name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' Runs on success, on exception and on the early Exit Sub alike. Only a non-empty
            ' message produces the dialog.
            If wErrMsg <> "" Then
                '' エラー表示
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>単価を自動計算してセット
    ''' </summary>
    ''' <param name="PI_FirstRow">対象先頭処理行</param>
    ''' <param name="PI_MeisaiKbn">明細区分</param>
    ''' <remarks>単価 入力後 </remarks>
    Private Sub SpdInput_On_Tanka(ByVal PI_FirstRow As Integer, ByVal PI_MeisaiKbn As enmSpdOneMeisaiKbn)
        ' Unlike SpdInput_On_GTankaKbn, this method does no cost-method choice or lot lookup, so
        ' it has no early exit and any message comes only from the Catch block.
        Dim wErrMsg As String = ""

        Dim wCellChanged As Boolean = False

        Dim wKbn As String
        Dim wMasterKbn As String
        Dim wTankaKbn As String

        Dim wSeikyuSuryou As Decimal
        Dim wSuryou As Decimal
        Dim wHacyuSuryou As Decimal
        Dim wSeikyuTanka As Decimal
        Dim wTanka As Decimal
        Dim wHacyuTanka As Decimal

        Dim wSeikyu As Decimal
        Dim wZaiko As Decimal
        Dim wHacChu As Decimal

        Dim wSeikyuGaku As Decimal
        Dim wKinGaku As Decimal
        Dim wHacyuGaku As Decimal

        Try
            ' Reads, for all three groups, the quantity, the entered unit price, the flag and the
            ' computed unit price stored by SpdInput_On_GTankaKbn, using the same PI_FirstRow +
            ' Dan row rule.
            With Me.m_SpdInfo
                '3.入力項目対象値取得
                With .Fld(25)
                    wSeikyuSuryou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(13)
                    wSuryou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(37)
                    wHacyuSuryou = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(26)
                    wSeikyuTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(14)
                    wTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(38)
                    wHacyuTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(27)
                    wKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(15)
                    wMasterKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(39)
                    wTankaKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(28)
                    ' These computed prices are read back, not recomputed. If the cost method or
                    ' master prices changed since they were written, the amount still uses the
                    ' stored values.
                    wSeikyu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(16)
                    wZaiko = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(40)
                    wHacChu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With


                ' Only the amount cells are written here. The computed-price cells Fld(28),
                ' Fld(16) and Fld(40) stay as they are.
                Select Case PI_MeisaiKbn
                    Case enmSpdOneMeisaiKbn.KouLine
                        ' 工程明細の場合
                        Call AutoCalc_Kin(wKbn, wSeikyuSuryou, wSeikyuTanka, wSeikyu, wSeikyuGaku)

                        With .Fld(29)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wSeikyuGaku, wCellChanged)
                        End With

                    Case enmSpdOneMeisaiKbn.ZaiLine
                        ' 材料明細の場合
                        Call AutoCalc_Kin(wMasterKbn, wSuryou, wTanka, wZaiko, wKinGaku)

                        With .Fld(17)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKinGaku, wCellChanged)
                        End With

                    Case enmSpdOneMeisaiKbn.NyuLine
                        ' 入庫明細の場合
                        Call AutoCalc_Kin(wTankaKbn, wHacyuSuryou, wHacyuTanka, wHacChu, wHacyuGaku)

                        With .Fld(41)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wHacyuGaku, wCellChanged)
                        End With

                    ' A PI_MeisaiKbn outside the three named values recalculates all three groups
                    ' in turn, writing Fld(29), Fld(17) and Fld(41), so one call refreshes every
                    ' amount of the record.
                    Case Else
                        ' 工程明細の場合
                        Call AutoCalc_Kin(wKbn, wSeikyuSuryou, wSeikyuTanka, wSeikyu, wSeikyuGaku)

                        With .Fld(29)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wSeikyuGaku, wCellChanged)
                        End With
                        ' 材料明細の場合
                        Call AutoCalc_Kin(wMasterKbn, wSuryou, wTanka, wZaiko, wKinGaku)

                        With .Fld(17)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wKinGaku, wCellChanged)
                        End With
                        ' 入庫明細の場合
                        Call AutoCalc_Kin(wTankaKbn, wHacyuSuryou, wHacyuTanka, wHacChu, wHacyuGaku)

                        With .Fld(41)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, wHacyuGaku, wCellChanged)
                        End With

                End Select
            End With
            ' Same total refresh as in SpdInput_On_GTankaKbn. It is reached after every branch,
            ' including Case Else.
            Call RefreshTotal(-1)
            Exit Sub

        Catch ex As Exception
            ' As in the first method, frame 0 makes the message name this method and its class.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If wErrMsg <> "" Then
                ''エラー表示
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region


End Class
