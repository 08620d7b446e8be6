' Fills one record of the spd1_Main grid from a chosen product record, so the row shows that
' product's dimensions, names, unit weight, weight, costing attributes and a signed unit price.
' The method first reads the row's m_Denku code, entered quantity and weight, because those cells
' are rewritten later; the matching m_Denku entry then supplies the sign for quantity and price.
' Cell positions come from m_SpdInfo: a record spans DanSuu grid rows, and each Fld(n) gives its
' row offset (Dan) and column (Retu) inside the record. After filling the cells it clears the
' insulation items, resets cell states, appends an empty record when the last one was filled, and
' optionally refreshes totals.
Imports FarPoint.Win.Spread

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '入出庫権限---------------------------------------


    '**********************************************************************************
    'Name             : Sub SpdInput_On_HinCd_Input
    '処理             : グリッドでの品名入力処理
    '**********************************************************************************
    Private Sub SpdInput_On_HinCd_Input(ByVal PI_FirstRow As Integer, _
                                         ByVal PI_HinStruct As FK02.gtypHin_Rec, _
                                         Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Declared outside the Try so the Finally block can show a message built in the Catch; it
        ' stays empty when no exception occurs.
        Dim wkMsg As String = ""

        Try

            Dim wkDenku As String
            Dim wkI As Integer
            Dim wkHinSyuIdx As Integer
            Dim wkSur As Decimal
            Dim wkJur As Decimal
            Dim wkTanka As Decimal
            Dim wkSyoriKbn As Integer


            ' Quantity, weight and field 30 are read before any cell is written, since later steps
            ' overwrite fields 15 and 17 with recalculated values.
            With m_SpdInfo
                '電区コード
                wkDenku = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)
                ' Position of this row's code in m_Denku; the SUR_FUGO and TANKA_FUGO sign factors
                ' used below are read from that entry.
                wkI = FK07_GetDenkuIdx(m_Denku, wkDenku)

                '入庫数量
                wkSur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                '入庫重量
                wkJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)
                '移動番号
                wkSyoriKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu)

                '算法-------------------------------------------
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, PI_HinStruct.SUNPOU_1)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, PI_HinStruct.SUNPOU_2)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, PI_HinStruct.SUNPOU_3)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, PI_HinStruct.SUNPOU_4)
                'そのまま移記
                '袋数 fld
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "")
                '数量 fld
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "")
                '品名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, Trim(PI_HinStruct.HIN_NM))
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, Trim(PI_HinStruct.HIN_NM2))
                '倉庫コード
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, "")
                '倉庫名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, "")
                '袋数 fld
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "")
                '数量 fld
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "")
                'そのまま移記
                '数量節
                wkSur = Math.Abs(wkSur) * m_Denku(wkI).SUR_FUGO
                ' Math.Abs drops the user's sign and SUR_FUGO imposes the code's sign: with
                ' SUR_FUGO = -1, an entry of 5 or -5 is stored as -5.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, wkSur)
                'そのまま移記
                '数量単位名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, Trim(PI_HinStruct.SUR_TANI_NM))
                '単位重量
                AutoCalc_TaniJur(PI_HinStruct.SUNPOU_1, _
                                 PI_HinStruct.SUNPOU_2, _
                                 PI_HinStruct.SUNPOU_3, _
                                 PI_HinStruct.SUNPOU_4, _
                                 PI_HinStruct.HIJYU, _
                                 PI_HinStruct.METUKE, _
                                 0, _
                                 PI_HinStruct.JUR_KEI_FL, _
                                 PI_HinStruct.LOT_FL, _
                                 PI_HinStruct.TANI_JUR)
                ' Written after AutoCalc_TaniJur has run on the product's four dimensions, HIJYU,
                ' METUKE, JUR_KEI_FL, LOT_FL and TANI_JUR, with 0 as the seventh argument.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, PI_HinStruct.TANI_JUR)
                '重量
                AutoCalc_Jur(PI_HinStruct.JUR_KEI_FL, _
                             PI_HinStruct.TANI_JUR, _
                             PI_HinStruct.SUNPOU_4, _
                             wkSur, _
                             PI_HinStruct.JUR_HSU_FL, _
                             wkJur)
                ' AutoCalc_Jur is given the already signed wkSur and the weight read from the grid
                ' as wkJur; whatever wkJur holds after the call is stored as the record's weight.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, wkJur)
                'そのまま移記
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, 0D)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, 0D)
                ' G_TANKA_KBN is stored on the row; the same value decides further down whether
                ' the weight-based or quantity-based price is used.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, Trim(PI_HinStruct.G_TANKA_KBN))
                '単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, 0D)
                ' Both price cells start at zero; field 20 is overwritten with the computed price
                ' further down.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, 0D)

                '電区712は前行の値を引き継ぐ
                If FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI AndAlso wkDenku = "712" AndAlso PI_FirstRow > 0 AndAlso wkSyoriKbn = 0 Then
                    ' Only when FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI is on, the code is "712", a
                    ' previous record exists and field 30 read earlier is 0 does this record take
                    ' fields 29, 24, 30 and 25 from the record above.
                    Dim wkPrevRow As Integer
                    Dim wkPrevNo As Integer
                    Dim wkPrevCd As String
                    Dim wkPrevIdou As Integer
                    Dim wkPrevKbn As Integer

                    ' The previous record starts DanSuu rows up: with DanSuu = 2 and PI_FirstRow =
                    ' 6 it begins at row 4. The PI_FirstRow > 0 test keeps this from going
                    ' negative on the first record.
                    wkPrevRow = PI_FirstRow - m_SpdInfo.DanSuu
                    wkPrevNo = SpdComm.GetCellValue_Integer(spd1_Main, wkPrevRow + .Fld(29).Dan, .Fld(29).Retu)
                    wkPrevCd = SpdComm.GetCellValue_String(spd1_Main, wkPrevRow + .Fld(24).Dan, .Fld(24).Retu)
                    wkPrevIdou = SpdComm.GetCellValue_Integer(spd1_Main, wkPrevRow + .Fld(30).Dan, .Fld(30).Retu)
                    wkPrevKbn = SpdComm.GetCellValue_Integer(spd1_Main, wkPrevRow + .Fld(25).Dan, .Fld(25).Retu)

                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, wkPrevNo)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, wkPrevCd)
                    ' Keeps the local value in step with the copied field 30.
                    wkSyoriKbn = wkPrevIdou
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, wkPrevIdou)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, wkPrevKbn)
                End If

                'その他の項目--------------------------------------------------------
                '品種コード
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, Trim(PI_HinStruct.HIN_SYU_CD_NSK))

                '品種略称
                wkHinSyuIdx = FK07_GetHinsyuIdx(m_Hinsyu, Trim(PI_HinStruct.HIN_SYU_CD_NSK))
                ' The abbreviation here and the number in field 33 both come from the single
                ' m_Hinsyu entry found for the trimmed category code.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, m_Hinsyu(wkHinSyuIdx).HIN_SYU_RM)

                '品種番号
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, m_Hinsyu(wkHinSyuIdx).HIN_SYU_BNR)

                '重量計算項目
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, PI_HinStruct.JUR_KEI_FL)
                '単位重量
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, PI_HinStruct.TANI_JUR)
                '比重
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, PI_HinStruct.HIJYU)
                '目付
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, PI_HinStruct.METUKE)

                '事業所
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, Trim(PI_HinStruct.JIGYOU_CD))
                '重量計算方法
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, PI_HinStruct.JUR_HSU_FL)
                'lot送り
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu, PI_HinStruct.LOT_FL)
                '在庫要否
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, PI_HinStruct.ZAIKO_YOUHI)

                '原価方法
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, PI_HinStruct.GENKA_HOU)
                '在庫管理区分
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, PI_HinStruct.SUR_KANRI_KBN)
                '換算数量フラグ
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, PI_HinStruct.KNG_HSU_FL)
                '入庫数量は通常原価抜き

                Dim wkSurHkgTnk As Decimal = PI_HinStruct.SUR_HGEN_TNK_NUKI
                ' SUR_HGEN_TNK_NUKI and JUR_HGEN_TNK_NUKI are held in locals because the
                ' StandardCost branch below picks one of them as the unit price.
                Dim wkJurHkgTnk As Decimal = PI_HinStruct.JUR_HGEN_TNK_NUKI
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, wkSurHkgTnk)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, wkJurHkgTnk)

                ' The stock prices written to fields 41 and 42 are the same values the default
                ' price branch below chooses between.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu, PI_HinStruct.SUR_ZAIKO_TNK)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(42).Dan, .Fld(42).Retu, PI_HinStruct.JUR_ZAIKO_TNK)

                '単価
                Select Case PI_HinStruct.GENKA_HOU
                    ' StandardCost takes the weight-based figure when G_TANKA_KBN is "K" and the
                    ' quantity-based one otherwise; Lot gives 0; any other GENKA_HOU uses the
                    ' stock price, again by weight for "K" and by quantity otherwise.
                    Case FKDef.genmGenkaHou.StandardCost
                        '「K」のときは重量
                        If PI_HinStruct.G_TANKA_KBN = "K" Then
                            wkTanka = wkJurHkgTnk
                        Else
                            wkTanka = wkSurHkgTnk
                        End If
                    Case FKDef.genmGenkaHou.Lot
                        wkTanka = 0
                    Case Else
                        If PI_HinStruct.G_TANKA_KBN = "K" Then
                            wkTanka = PI_HinStruct.JUR_ZAIKO_TNK
                        Else
                            wkTanka = PI_HinStruct.SUR_ZAIKO_TNK
                        End If
                End Select
                ' As with the quantity, the price takes its sign from the m_Denku entry, here
                ' TANKA_FUGO; a Lot price stays 0 whatever the sign.
                wkTanka = Math.Abs(wkTanka) * m_Denku(wkI).TANKA_FUGO
                '単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, wkTanka)

                '移動売上
                If cboSyoriKbn.SelectedIndex = 4 Then

                    '移動作成先倉庫コード
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, m_Tanto.SOUKO_CD)             '登録倉庫コード
                    ' With the fifth processing-mode entry selected, the warehouse cells cleared
                    ' earlier are refilled from m_Tanto, the code above and the name here.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, m_Tanto.SOUKO_RM)           '登録倉庫名
                End If

            End With

            '==============================
            'インシュレーション計算項目クリア
            SpdInput_On_Insu(PI_FirstRow, False)

            ' Called after every value and the insulation reset have been written, so it works on
            ' the finished record.
            SpdSetCellState_OneLine(PI_FirstRow)

            '最終行なら新しい行を追加
            If m_GamenKyoka.RowAdd AndAlso PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                ' PI_FirstRow equals RowCount - DanSuu only for the last record: with RowCount 12
                ' and DanSuu 3 that is row 9. When row deletion is also allowed, the first field
                ' of this now-filled record is unlocked and made editable before a new record is
                ' appended.
                If m_GamenKyoka.RowDel Then
                    With m_SpdInfo.Fld(0)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End With
                End If
                ' The new record starts at the current RowCount, just past the last row;
                ' SpdReNumber then runs over the enlarged grid.
                SpdAddNewRow(spd1_Main.RowCount)
                SpdReNumber()
            End If

            ' Callers filling several records can pass False and refresh totals once themselves;
            ' by default this record's first row is passed to RefreshTotal.
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method, so the message names the form's type
            ' and this Sub; the error is shown here and not rethrown, so the caller carries on as
            ' if the call returned normally.
            Dim wkFrame As StackFrame = New StackTrace().GetFrame(0)
            wkMsg = ex.Message & vbCrLf & vbCrLf & wkFrame.GetMethod.ReflectedType.ToString & vbCrLf & wkFrame.GetMethod.Name
        Finally
            ' Runs on both paths; on success wkMsg is still empty and nothing is shown.
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
End Class
