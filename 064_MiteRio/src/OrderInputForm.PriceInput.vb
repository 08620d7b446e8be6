' Recalculates one order row on the spreadsheet after the user edits its price-class, unit-price,
' amount or tax-class cell, and pushes each change on to the cells that depend on it. Every cell
' is addressed as PI_FirstRow plus the field's Dan row offset, in the field's Retu column. The
' chain runs from price class to price to amount to line order amount and tax, and on to the
' totals. Amount-dependent work runs only when the flag passed with the amount write comes back
' True. Every handler catches its own exceptions and shows them in a message box instead of
' rethrowing, so the caller carries on.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001


#Region " 方式の共通部分 【入力／内部処理】 "

#Region " スプレッドの操作  【入力】 "

    ''' <summary>
    ''' 入力セル★【単価区分】★の操作後
    ''' </summary>
    ''' <param name="PI_FirstRow">対象行の位置</param>
    ''' <param name="PI_GetTanka">「TRUE」なら単価自動取得。「FALSE」なら取得せず</param>
    Private Sub SpdInput_On_TankaKbn(ByVal PI_FirstRow As Integer, Optional ByVal PI_GetTanka As Boolean = True, Optional ByVal PI_RefreshTotal As Boolean = True)
        ' An empty errMsg means success; the Finally block shows a message only when the Catch has
        ' filled it in.
        Dim errMsg As String = ""
        Dim BlnChangedKin As Boolean = False
        Dim strUnchinjyu As String = ""
        Dim strHoukaJyu As String = ""
        Try
            Dim lngCutTnkKbn As FKDef.genmCutTnkKbn
            With m_SpdInfo

                '------------------------
                '値の取得（当行分）
                '------------------------
                lngCutTnkKbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu), FKDef.genmCutTnkKbn)
                ' The slip-category code becomes an index into m_DenkuJyu, whose TANKA_FUGO sets
                ' the sign of any looked-up price.
                Dim strDenkuCd As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu)
                Dim intDenkuIdx As Integer = FK07.FK07_GetDenkuIdx(m_DenkuJyu, strDenkuCd)
                Dim strHinCd As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)
                ' Two quantities are read; the WG class in field 27 decides which one drives the
                ' amount and the displayed quantity.
                Dim decIreSuu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                Dim decIreISuu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                Dim strWGKbn As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu)
                ' The current price cell is kept as-is when PI_GetTanka is False, and is also what
                ' gets handed to the price lookup.
                Dim decTanka As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu)
                Dim decZeiKbn As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu)
                Dim decSetuNisu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)
                Dim decKikakuCapa As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                Dim decIreKitaSu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)

                ' Fields 72 and 73 are read only to be passed on to the price lookup.
                strUnchinjyu = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(72).Dan, .Fld(72).Retu)
                strHoukaJyu = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(73).Dan, .Fld(73).Retu)

                '------------------------
                '単価の取得
                '------------------------
                If PI_GetTanka = True Then
                    '販売単価の再取得
                    FK08.GetUriTnk(m_FK08UriTnkArg _
                                , txtNounyuCd.Text _
                                , strHinCd _
                                , decSetuNisu _
                                , decKikakuCapa _
                                , decIreKitaSu _
                                , strWGKbn _
                                , strUnchinjyu _
                                , strHoukaJyu _
                                , txtDenYmd.Text.Trim _
                                , decIreSuu _
                                , decIreISuu _
                                , lngCutTnkKbn _
                                , decTanka _
                                , FK08.FK08GetUriTnk_SourceTable.None _
                                , FKDef.genmKakerituYouhi.Need)
                    '伝区の単価符号を乗じる
                    decTanka = Math.Abs(decTanka) * m_DenkuJyu(intDenkuIdx).TANKA_FUGO

                    '内税なら単価を算出
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        ' This runs after the slip sign is applied, so a looked-up 120 with
                        ' TANKA_FUGO -1 enters the inner-tax conversion as -120; the row's rate
                        ' (field 49) and the customer rounding flag are used, and the result
                        ' overwrites decTanka.
                        AutoCalc_TankaUti(decTanka, decZeiKbn, m_Toksk.KNG_HSU_FL, decTanka)
                    End If
                End If
                '------------------------
                '算出金額を取得
                '------------------------
                Dim decKingaK As Decimal
                '金額
                AutoCalc_Kin(strWGKbn, decIreSuu, decIreISuu, decTanka, m_Toksk.KNG_HSU_FL, decKingaK)

                ' Picks the quantity shown in field 31, e.g. WG "K" with values 3 and 36 shows 36;
                ' any other value, including empty, shows 3.
                Dim decSuu As Decimal
                If strWGKbn = "K" Then
                    decSuu = decIreISuu
                Else
                    decSuu = decIreSuu
                End If

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, decSuu)
                'スプレッドに戻す（販売単価）
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, decTanka)
                '金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, decKingaK, BlnChangedKin)

                ' The amount side runs only when the written amount differs, so an unchanged
                ' amount skips tax recalculation and the totals; PI_RefreshTotal is passed through
                ' so callers can defer the totals.
                If BlnChangedKin = True Then
                    SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
                End If
            End With

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names the handler and
            ' its class.
            Dim CurrentMeth As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & CurrentMeth.GetMethod.ReflectedType.ToString & ControlChars.NewLine & CurrentMeth.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 入力セル【単価】の操作後
    ''' </summary>
    Private Sub SpdInput_On_Tanka(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Unlike the price-class handler, this does no price lookup; it trusts the price cell as
        ' entered.
        Dim errMsg As String = ""
        Dim BlnChangedKin As Boolean = False

        Try
            With m_SpdInfo

                '------------------------
                '値の取得
                '------------------------
                Dim decIreSuu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                Dim decIreISuu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                Dim strWGKbn As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu)
                ' The price is read back from field 34 because the user has just edited it there.
                Dim decTanka As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu)

                '------------------------
                '算出金額を取得
                '------------------------
                Dim decKingaK As Decimal
                '金額
                AutoCalc_Kin(strWGKbn, decIreSuu, decIreISuu, decTanka, m_Toksk.KNG_HSU_FL, decKingaK)

                '金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, decKingaK, BlnChangedKin)

                ' As in the price-class handler, the amount-side work follows only a real change
                ' in field 35.
                If BlnChangedKin = True Then
                    SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
                End If
            End With

        Catch ex As Exception
            Dim CurrentMeth As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & CurrentMeth.GetMethod.ReflectedType.ToString & ControlChars.NewLine & CurrentMeth.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 入力セル【金額】の操作後
    ''' </summary>
    Private Sub SpdInput_On_Kin(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim errMsg As String = ""
        ' Both outputs start at zero and are filled by AutoCalc_LineZei before being written to
        ' fields 50 and 51.
        Dim decHattyuKin As Decimal = 0 '発注金額
        Dim decHatzeiKin As Decimal = 0 '発注税金額

        Try
            With m_SpdInfo
                ' The rate is held as an integer and read from field 49, the cell that
                ' SpdInput_On_Kazei fills from the tax-class lookup.
                Dim decZeiKbn As Integer

                '------------------------
                '値の取得
                '------------------------
                Dim decKingaK As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu)
                decZeiKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu)

                ' The line order amount and tax are derived from the amount, the target's tax
                ' processing flag, the customer's tax rounding flag and the rate.
                AutoCalc_LineZei(decKingaK, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, decZeiKbn, decHattyuKin, decHatzeiKin)
                '発注金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, decHattyuKin)
                '発注税金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, decHatzeiKin)

                ' Batch callers pass False and refresh the totals once themselves.
                If PI_RefreshTotal = True Then
                    '合計欄の再表示
                    RefreshTotal(PI_FirstRow)
                End If
            End With

        Catch ex As Exception
            Dim CurrentMeth As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & CurrentMeth.GetMethod.ReflectedType.ToString & ControlChars.NewLine & CurrentMeth.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 入力セル【課税区分】の操作後
    ''' </summary>
    Private Sub SpdInput_On_Kazei(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' BlnChangeLine reports whether writing the looked-up rate changed field 49.
        Dim errMsg As String = ""
        Dim strKazeiKbn As String
        Dim intZeiritu As Integer
        Dim BlnChangeLine As Boolean = False

        Try
            With m_SpdInfo

                '------------------------
                '値の取得
                '------------------------
                '課税区分
                strKazeiKbn = Trim(SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu))
                '税率
                intZeiritu = MDL_FK14.FK14_GetZeirit(m_KazeiAll, strKazeiKbn, m_KjnDate.TaxKjnYmd)
                '項目の表示　(税率)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, CDec(intZeiritu), BlnChangeLine)

                ' Only a changed rate triggers the rest. Cost is recalculated first, then the
                ' amount side, which is called directly even when the amount is unchanged, because
                ' the tax depends on the rate.
                If BlnChangeLine = True Then
                    '原価
                    SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)
                    '金額
                    SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
                End If

                ' When a total refresh is wanted, the totals are redrawn here whether or not the
                ' rate changed.
                If PI_RefreshTotal = True Then
                    '合計欄の再表示
                    RefreshTotal(PI_FirstRow)
                End If
            End With

        Catch ex As Exception
            ' The same error pattern applies in every handler here, so one failing row does not
            ' stop the caller.
            Dim CurrentMeth As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & CurrentMeth.GetMethod.ReflectedType.ToString & ControlChars.NewLine & CurrentMeth.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#End Region


End Class
