' Recalculates amounts for one detail row of the main spread grid, spd1_Main. Each method finds a
' cell by adding the field's Dan offset to PI_FirstRow and reading the field's Retu column from
' m_SpdInfo.Fld. It reads the row's cells, computes amounts with the AutoCalc helpers and writes
' the results back to the grid. SpdInput_On_Jur is the full path: it may refresh the sales unit
' price, then computes quantity, cost amount and sales amount, and chains into SpdInput_On_Genka
' and SpdInput_On_Kin with totals suppressed. SpdInput_On_GTankaKbn and SpdInput_On_GenTanka
' recompute the cost amount and call SpdInput_On_Genka only when writing Fld(34) sets WW_Updated.
' Each method traps its exceptions, builds a message in Finally and shows it as a warning, and
' calls RefreshTotal only when PI_RefreshTotal is True.
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '****************************************************************************
    '*		売上入力
    '****************************************************************************
    '
    '****************************************************************************

    '== モジュール変数 ==

#Region "スプレッド定義フィールド クラスモジュール"

#End Region

#Region "スプレッド画面項目設定"
#Region "スプレッド項目設定"

#End Region
#End Region

#Region "スプレッド画面制御"

#Region "スプレッド明細 項目アクティブ設定＆各種制御"
#End Region

#Region "スプレッド計算 スプレッドデータ取得→計算処理→編集データ設定"
#Region "スプレッドオンイベント計算"

    ''' <summary>
    ''' Full recalculation of one row: all inputs are read first, then the unit price may be
    ''' replaced, then quantity and both amounts are written. The chained calls get False so
    ''' RefreshTotal runs at most once, at the end.
    ''' </summary>
    Private Sub SpdInput_On_Jur(ByVal PI_FirstRow As Integer,
                                Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Stays empty unless the Catch fills it; Finally shows a warning only for a non-empty
        ' value, so a normal run shows nothing.
        Dim WW_ErrDataInfo As String = ""   'エラー時情報hit項目 退避項目
        Dim WW_Denku As String
        Dim WW_NOUNYUSAKI As String
        Dim WW_GENKA_TANI As String
        Dim WW_URI_TANI As String
        Dim WW_GCD As Integer
        Dim WW_SU_HON As Decimal
        Dim WW_SU_KO As Decimal
        Dim WW_SU As Decimal
        Dim WW_GENKA_TNK As Decimal
        Dim WW_TANKA As Decimal
        Dim WW_GENKA_KIN As Decimal
        Dim WW_KinUri As Decimal

        Try
            Dim WW_SOKO_CD As Decimal
            Dim WW_BUMON As Decimal
            Dim WW_KEITAI_KBN As Decimal
            Dim WW_GENKAKA_KBN As String
            Dim WW_SUURYOU_KBN As String
            ' Integer in the Fld(1) cell cast to the enum; it is only passed on to GetUriTnk.
            Dim WW_CUT_TNK_KBN As FKDef.genmCutTnkKbn
            Dim WW_ZEI_RITU As Decimal

            With m_SpdInfo
                With .Fld(45)
                    WW_GCD = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(46)
                    WW_Denku = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(7)
                    WW_NOUNYUSAKI = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(12)
                    WW_SOKO_CD = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(15)
                    WW_BUMON = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(21)
                    WW_KEITAI_KBN = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(25)
                    WW_SU_HON = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(26)
                    WW_SU_KO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(27)
                    WW_GENKA_TANI = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(33)
                    WW_GENKA_TNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(28)
                    WW_URI_TANI = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(35)
                    WW_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(1)
                    WW_CUT_TNK_KBN = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu), FKDef.genmCutTnkKbn)
                End With
                With .Fld(79)
                    WW_GENKAKA_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(80)
                    WW_SUURYOU_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(48)
                    WW_ZEI_RITU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' The special price lookup runs only when FK01.gunyTOKHIN_TANKA_KBN is 2 or more
                ' and the Fld(45) value is 0; otherwise the Fld(35) unit price is used as entered.
                If FK01.gunyTOKHIN_TANKA_KBN >= 2 AndAlso _
                    WW_GCD = 0 Then

                    ' Only slip kinds 510, 511, 520 and 521 qualify; for example kind "530" skips
                    ' the lookup and keeps the entered price.
                    If WW_Denku = "510" OrElse _
                       WW_Denku = "520" OrElse _
                       WW_Denku = "511" OrElse _
                       WW_Denku = "521" Then                 '510/520 商品仕入/商品仕入返品
                        ' An empty Fld(7) cell also skips the lookup.
                        If WW_NOUNYUSAKI <> "" Then

                            '特別単価
                            Dim WW_SpTanka As Decimal = 0
                            ' Starts as None; GetUriTnk fills it ByRef with the table the price
                            ' came from.
                            Dim WW_Idx As FK08.FK08GetUriTnk_SourceTable = FK08.FK08GetUriTnk_SourceTable.None

                            '単価検索
                            If FK08.GetUriTnk(m_FK08UriTnkArg, _
                                               txtNounyuCd.Text, _
                                               WW_NOUNYUSAKI, _
                                               WW_SOKO_CD, _
                                               WW_BUMON, _
                                               WW_KEITAI_KBN, _
                                               WW_URI_TANI, _
                                               WW_GENKAKA_KBN, _
                                               WW_SUURYOU_KBN, _
                                               txtDenYmd.Text.Trim, _
                                               WW_SU_HON, _
                                               WW_SU_KO, _
                                               WW_CUT_TNK_KBN, _
                                               WW_SpTanka, _
                                               WW_Idx, _
                                               FKDef.genmKakerituYouhi.Need) = 0 Then

                                ' A found price is applied only when GetUriTnk returned 0 and
                                ' reported SurTnk; a price from any other table leaves Fld(35)
                                ' untouched.
                                If WW_Idx = FK08.FK08GetUriTnk_SourceTable.SurTnk Then
                                    ' Writes back only on a difference, so an equal price causes
                                    ' no cell write.
                                    If WW_SpTanka <> WW_TANKA Then '単価の変更があった場合
                                        WW_TANKA = WW_SpTanka
                                        ' Under DenUti tax processing, the found price goes
                                        ' through AutoCalc_TankaUti with the row's Fld(48) value
                                        ' and the customer's KNG_HSU_FL, and the result replaces
                                        ' WW_TANKA before it is stored.
                                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                            AutoCalc_TankaUti(WW_TANKA, WW_ZEI_RITU, m_Toksk.KNG_HSU_FL, WW_TANKA)
                                        End If
                                        '単価を再セット
                                        With .Fld(35)
                                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_TANKA)
                                        End With
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Both amounts use the customer's KNG_HSU_FL rounding flag. The cost amount uses
                ' the Fld(27) unit and the sales amount uses the Fld(28) unit, so the two can
                ' follow different counts on one row.
                AutoCalc_Genka(WW_GENKA_TANI, WW_SU_HON, WW_SU_KO, WW_GENKA_TNK, m_Toksk.KNG_HSU_FL, WW_GENKA_KIN)
                AutoCalc_Kin(WW_URI_TANI, WW_SU_HON, WW_SU_KO, WW_TANKA, m_Toksk.KNG_HSU_FL, WW_KinUri)

                ' The quantity shown in Fld(32) follows the sales unit. "K" takes the Fld(26)
                ' value and any other unit takes Fld(25); for example HON=3, KO=36 and unit "K"
                ' give 36.
                If WW_URI_TANI = "K" Then
                    WW_SU = WW_SU_KO
                Else
                    WW_SU = WW_SU_HON
                End If

                'グリッドエリアへの転記
                With .Fld(32)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_SU)
                End With
                With .Fld(34)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_GENKA_KIN)
                End With
                ' Must follow the Fld(34) write, because SpdInput_On_Genka reads the cost amount
                ' back from the grid to compute line tax; False defers the totals.
                SpdInput_On_Genka(PI_FirstRow, False)
                With .Fld(36)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_KinUri)
                End With
                ' Runs after Fld(36) holds the new sales amount, also with False so totals are
                ' refreshed only once below.
                SpdInput_On_Kin(PI_FirstRow, False)
            End With

            '再計算
            If PI_RefreshTotal = True Then
                ' Totals are refreshed once for this row, after both chained calls have updated
                ' their cells.
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception

            ' Frame 0 of a fresh StackTrace is this method, so the message ends with the declaring
            ' type and the method name.
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            WW_ErrDataInfo = (ex.Message + ControlChars.CrLf + ControlChars.CrLf + SF.GetMethod().ReflectedType.ToString + ControlChars.CrLf + SF.GetMethod.Name)

        Finally
            ' Finally runs on both normal and failed paths; only a message captured in Catch
            ' triggers the box.
            If WW_ErrDataInfo <> "" Then
                MessageBox.Show(WW_ErrDataInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

#Region "原価方法変更時 原価単価項目再計算"
    ''' <summary>
    ''' Resets the cost unit price from the row's cost method in Fld(68) and recomputes the cost
    ''' amount. Only slip kinds 510, 511, 520 and 521 are handled; any other kind returns without
    ''' touching the row.
    ''' </summary>
    Private Sub SpdInput_On_GTankaKbn(ByVal PI_FirstRow As Integer,
                                      Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_ErrDataInfo As String = ""   'エラー時情報hit項目 退避項目
        Dim WW_Updated As Boolean = False
        Dim WW_Denku As String
        Dim WW_TANI As String
        Dim WW_DenkuIdx As Integer
        Dim WW_SU_HON As Decimal
        Dim WW_SU_KO As Decimal
        Dim WW_GENKA_TNK As Decimal
        Dim WW_GENKA_KIN As Decimal
        ' The StandardCost default is replaced by the Fld(68) cell value before any use.
        Dim WW_GENKA_HOU As FKDef.genmGenkaHou = FKDef.genmGenkaHou.StandardCost
        Dim WW_HYOJUN_TNK As Decimal
        Dim WW_HYOJUN_TNK_K As Decimal
        Dim WW_MASHU_TNK As Decimal
        Dim WW_MASHU_TNK_K As Decimal
        Dim WW_LOT_TNK As Decimal
        Dim WW_LOT_TNK_K As Decimal

        Try
            Dim WW_LOT_NO As Integer

            With m_SpdInfo
                With .Fld(46)
                    WW_Denku = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                ' Position of this slip kind in m_DenkuUri, used later for the TANKA_FUGO sign
                ' factor.
                WW_DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, WW_Denku)
                With .Fld(25)
                    WW_SU_HON = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(26)
                    WW_SU_KO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(27)
                    WW_TANI = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(33)
                    WW_GENKA_TNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '原価方法
                With .Fld(68)
                    WW_GENKA_HOU = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu), FKDef.genmGenkaHou)
                End With
                '標準単価
                With .Fld(73)
                    WW_HYOJUN_TNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '標準個単価
                With .Fld(74)
                    WW_HYOJUN_TNK_K = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(75)
                    WW_MASHU_TNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(76)
                    WW_MASHU_TNK_K = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                'LotNo
                With .Fld(6)
                    WW_LOT_NO = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' Exit Sub inside Try still runs Finally, so a message is shown only if one was
                ' captured.
                If WW_Denku <> "510" AndAlso _
                   WW_Denku <> "520" AndAlso _
                   WW_Denku <> "511" AndAlso _
                   WW_Denku <> "521" Then
                    Exit Sub
                End If

                ' In each branch unit "K" picks the _K variant. StandardCost uses Fld(74) or
                ' Fld(73), Lot uses the lot prices, and any other method uses Fld(76) or Fld(75).
                Select Case WW_GENKA_HOU
                    Case FKDef.genmGenkaHou.StandardCost
                        If WW_TANI = "K" Then
                            WW_GENKA_TNK = WW_HYOJUN_TNK_K
                        Else
                            WW_GENKA_TNK = WW_HYOJUN_TNK
                        End If
                    Case FKDef.genmGenkaHou.Lot
                        ' With LotNo 0 the Lot branch keeps the Fld(33) price as read, so only the
                        ' sign and the amount are recomputed.
                        If WW_LOT_NO <> 0 Then
                            ' A non-zero return falls back to the standard prices; any text
                            ' GetLotTnk leaves in WW_ErrDataInfo is shown as a warning by Finally.
                            If FK13Lot.GetLotTnk(WW_LOT_NO, WW_LOT_TNK, WW_LOT_TNK_K, WW_ErrDataInfo) <> 0 Then
                                WW_LOT_TNK = WW_HYOJUN_TNK
                                WW_LOT_TNK_K = WW_HYOJUN_TNK_K
                            End If
                            If WW_TANI = "K" Then
                                WW_GENKA_TNK = WW_LOT_TNK_K
                            Else
                                WW_GENKA_TNK = WW_LOT_TNK
                            End If
                        End If
                    Case Else
                        If WW_TANI = "K" Then
                            WW_GENKA_TNK = WW_MASHU_TNK_K
                        Else
                            WW_GENKA_TNK = WW_MASHU_TNK
                        End If
                End Select

                ' The sign comes from the slip kind, not from the source price: Abs(-120) * 1
                ' gives 120, and Abs(120) * -1 gives -120.
                WW_GENKA_TNK = Math.Abs(WW_GENKA_TNK) * m_DenkuUri(WW_DenkuIdx).TANKA_FUGO
                AutoCalc_Genka(WW_TANI, WW_SU_HON, WW_SU_KO, WW_GENKA_TNK, m_Toksk.KNG_HSU_FL, WW_GENKA_KIN)

                'グリッドエリアへの転記
                With .Fld(33)
                    ' The unit price is written without a change check; only the amount write
                    ' below reports WW_Updated.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_GENKA_TNK)
                End With
                With .Fld(34)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_GENKA_KIN, WW_Updated)
                End With
            End With

            ' Line tax and totals are recomputed only when the cost amount cell actually changed,
            ' so an unchanged amount skips RefreshTotal even when PI_RefreshTotal is True.
            If WW_Updated Then
                SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception

            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            WW_ErrDataInfo = (ex.Message + ControlChars.CrLf + ControlChars.CrLf + SF.GetMethod().ReflectedType.ToString + ControlChars.CrLf + SF.GetMethod.Name)

        Finally
            If WW_ErrDataInfo <> "" Then
                MessageBox.Show(WW_ErrDataInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

#Region "原価単価 原価金額再計算"
    ''' <summary>
    ''' Recomputes the cost amount from the unit price already in Fld(33), the Fld(27) unit and the
    ''' two counts. Unlike SpdInput_On_GTankaKbn, it applies no slip kind filter and no sign
    ''' adjustment.
    ''' </summary>
    Private Sub SpdInput_On_GenTanka(ByVal PI_FirstRow As Integer,
                                     Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_ErrDataInfo As String = ""   'エラー時情報hit項目 退避項目
        Dim WW_Updated As Boolean = False
        Dim WW_TANI As String
        Dim WW_SU_HON As Decimal
        Dim WW_SU_KO As Decimal
        Dim WW_GENKA_TNK As Decimal
        Dim WW_GENKA_KIN As Decimal
        Try

            With m_SpdInfo
                With .Fld(25)
                    WW_SU_HON = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(26)
                    WW_SU_KO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(27)
                    WW_TANI = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '原価単価
                With .Fld(33)
                    WW_GENKA_TNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' Uses the same helper and the same KNG_HSU_FL rounding as the other paths, so a
                ' given unit, count and price always yield the same cost amount.
                AutoCalc_Genka(WW_TANI, WW_SU_HON, WW_SU_KO, WW_GENKA_TNK, m_Toksk.KNG_HSU_FL, WW_GENKA_KIN)

                'グリッドエリアへの転記
                With .Fld(34)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_GENKA_KIN, WW_Updated)
                End With
            End With

            ' The tax chain runs only on a changed amount; PI_RefreshTotal is passed through, so
            ' the caller still decides whether totals are refreshed.
            If WW_Updated Then
                SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception

            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            WW_ErrDataInfo = (ex.Message + ControlChars.CrLf + ControlChars.CrLf + SF.GetMethod().ReflectedType.ToString + ControlChars.CrLf + SF.GetMethod.Name)

        Finally
            If WW_ErrDataInfo <> "" Then
                MessageBox.Show(WW_ErrDataInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

#Region "原価金額 原価単価再計算"
    ''' <summary>
    ''' Computes line tax from the cost amount in Fld(34) and writes the two results to Fld(51) and
    ''' Fld(52). The other three methods call it right after writing Fld(34).
    ''' </summary>
    Private Sub SpdInput_On_Genka(ByVal PI_FirstRow As Integer,
                                  Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_ErrDataInfo As String = ""   'エラー時情報hit項目 退避項目
        Dim WW_GENKA_KIN As Decimal
        Dim WW_ZEI_GAKU_S As Decimal
        Dim WW_ZEI_GAKU_R As Decimal
        Try

            With m_SpdInfo
                ' Read from Fld(48) as an Integer and passed unchanged to AutoCalc_LineZei.
                Dim WW_ZEI_ARARE_KBN As Integer

                With .Fld(34)
                    WW_GENKA_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(48)
                    WW_ZEI_ARARE_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' Rounding follows the target's TAX_PROC_FL and the customer's TAX_HSU_FL; both
                ' tax values come back ByRef.
                AutoCalc_LineZei(WW_GENKA_KIN, m_Target.TAX_PROC_FL, _
                                 m_Toksk.TAX_HSU_FL, WW_ZEI_ARARE_KBN, WW_ZEI_GAKU_S, WW_ZEI_GAKU_R)

                'グリッドエリアへの転記
                With .Fld(51)
                    ' Overwritten on every call, so a cost amount of 0 replaces any earlier tax
                    ' with whatever AutoCalc_LineZei returns for 0.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_ZEI_GAKU_S)
                End With
                With .Fld(52)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_ZEI_GAKU_R)
                End With
            End With

            '再計算
            If PI_RefreshTotal = True Then
                ' Skipped when a caller passes False, as SpdInput_On_Jur does so it can refresh
                ' totals itself.
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception

            ' Captured here instead of thrown, so callers always continue after a failed
            ' recalculation.
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            WW_ErrDataInfo = (ex.Message + ControlChars.CrLf + ControlChars.CrLf + SF.GetMethod().ReflectedType.ToString + ControlChars.CrLf + SF.GetMethod.Name)

        Finally
            If WW_ErrDataInfo <> "" Then
                MessageBox.Show(WW_ErrDataInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

#End Region

#End Region

#End Region

End Class
