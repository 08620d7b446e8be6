' Supports the slip-entry grid's lot stock handling by working out per-lot quantity changes,
' opening the lot stock reference dialog and offering a slip picker before a row delete.
' ShowLotZaikoBox reads one grid record, passes its item and warehouse to CalcAllLotZaiko, and
' hands the resulting table to FK13Lot.ShowSansyo. CalcAllLotZaiko reads the form state m_Mode,
' m_SirOld, spd1_Main, m_SpdInfo, m_GamenKyoka, m_Target and txtDenYmd, so it reflects the grid as
' it stands when called. ShowSansyoForDenNo is independent: it shapes a list of slip headers into
' rows for FK05.ShowSansyo and returns the chosen index. Each function returns 0 on success and
' -255 on failure; ShowLotZaikoBox also passes back 100 from the dialog.
Option Explicit On

Imports MiteRio.FK01
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' For one item and warehouse, collects every lot-bearing line as it was saved (m_SirOld) and
    ''' as it now stands on the grid, then totals the before and after quantities per lot key. On
    ''' success it returns 0 with PO_dt set. On an exception it returns -255 with PO_ErrMsg filled.
    ''' In Delete_2 mode only saved lines are collected, and the grouping step is skipped, so PO_dt
    ''' comes back Nothing.
    ''' </summary>
    Private Function CalcAllLotZaiko(ByVal PI_HinCd As String, ByVal PI_SoukoCd As String,
                                 ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String _
                                 ) As Integer

        ' Stays -255 unless the Try block runs to its end without an exception.
        Dim FuncRtn As Integer = -255
        ' Counts down from 0, so the first new-lot line gets -1, the next -2, and so on.
        Dim NewLotRenban As Integer = 0     '新規 Lot連番
        Dim DataSet As New DataSet
        Dim TbNyuusyukkinLotCalc As DataTable
        Dim drSir As DataRow
        ' True makes ToTable keep only distinct key combinations, which gives one row per group.
        Dim flgGroup As Boolean = True

        ' Grouping key for the totals. It deliberately leaves out the four Old_/New_ quantity
        ' columns, so those can be summed per key.
        Dim colAry() As String = {"SOUKO_CD",
                                  "HIN_CD",
                                  "SUNPOU_1",
                                  "SUNPOU_2",
                                  "SUNPOU_3",
                                  "SUNPOU_4",
                                  "BIKOU",
                                  "MILL_NO",
                                  "KIKAKU",
                                 "LOT_IN_YMD",
                                 "LOT_SUR_GENTANKA",
                                 "LOT_JUR_GENTANKA",
                                 "LOT_NO",
                                 "LOT_RENBAN",
                                 "NEW_LOT_RENBAN"
                                 }

        Dim dtGroup As DataTable

        Try

            'エラーメッセージ初期化
            PO_ErrMsg = ""

            ' Only the parameters are trimmed; saved and grid values are compared as they are.
            PI_HinCd = PI_HinCd.Trim
            PI_SoukoCd = PI_SoukoCd.Trim

            ' Cleared first, so the caller gets Nothing after an exception or in a mode that skips
            ' grouping.
            PO_dt = Nothing

            '変数初期化
            DataSet = New DataSet
            TbNyuusyukkinLotCalc = DataSet.Tables.Add("LotCalc")

            TbNyuusyukkinLotCalc.Columns.Add("SOUKO_CD", Type.GetType("System.String"))
            TbNyuusyukkinLotCalc.Columns.Add("HIN_CD", Type.GetType("System.String"))
            TbNyuusyukkinLotCalc.Columns.Add("SUNPOU_1", Type.GetType("System.Decimal"))
            TbNyuusyukkinLotCalc.Columns.Add("SUNPOU_2", Type.GetType("System.Decimal"))
            TbNyuusyukkinLotCalc.Columns.Add("SUNPOU_3", Type.GetType("System.Decimal"))
            TbNyuusyukkinLotCalc.Columns.Add("SUNPOU_4", Type.GetType("System.Decimal"))
            TbNyuusyukkinLotCalc.Columns.Add("BIKOU", Type.GetType("System.String"))
            TbNyuusyukkinLotCalc.Columns.Add("MILL_NO", Type.GetType("System.String"))
            TbNyuusyukkinLotCalc.Columns.Add("KIKAKU", Type.GetType("System.String"))
            TbNyuusyukkinLotCalc.Columns.Add("LOT_IN_YMD", Type.GetType("System.String"))
            TbNyuusyukkinLotCalc.Columns.Add("LOT_SUR_GENTANKA", Type.GetType("System.Decimal"))
            TbNyuusyukkinLotCalc.Columns.Add("LOT_JUR_GENTANKA", Type.GetType("System.Decimal"))
            TbNyuusyukkinLotCalc.Columns.Add("LOT_NO", Type.GetType("System.String"))
            TbNyuusyukkinLotCalc.Columns.Add("LOT_RENBAN", Type.GetType("System.Int32"))
            TbNyuusyukkinLotCalc.Columns.Add("NEW_LOT_RENBAN", Type.GetType("System.Int32"))

            ' Each row fills either the Old pair or the New pair and leaves the other at zero.
            ' Summing per key therefore yields before and after totals side by side.
            TbNyuusyukkinLotCalc.Columns.Add("Old_INSU", Type.GetType("System.Decimal"))
            TbNyuusyukkinLotCalc.Columns.Add("Old_JUR", Type.GetType("System.Decimal"))
            TbNyuusyukkinLotCalc.Columns.Add("New_INSU", Type.GetType("System.Decimal"))
            TbNyuusyukkinLotCalc.Columns.Add("New_JUR", Type.GetType("System.Decimal"))

            Select Case m_Mode

                ' Saved lines exist only when editing or deleting. Their descriptive columns are
                ' blanked and their unit costs set to 0, so they can merge only with grid lines
                ' that carry the same blank values.
                Case MyMode.Edit_2, MyMode.Delete_2

                    For i As Integer = 0 To m_SirOld.Bd.Count - 1

                        ' A LOT_RENBAN of 0 marks a saved line with no existing lot, so it adds
                        ' nothing to the old totals.
                        If m_SirOld.Bd(i).SOUKO_CD = PI_SoukoCd AndAlso m_SirOld.Bd(i).HIN_CD = PI_HinCd AndAlso
                            m_SirOld.Bd(i).LOT_RENBAN <> 0 Then

                            With m_SirOld.Bd(i)

                                drSir = TbNyuusyukkinLotCalc.NewRow

                                drSir("SOUKO_CD") = .SOUKO_CD
                                drSir("HIN_CD") = .HIN_CD
                                drSir("SUNPOU_1") = .SUNPOU_1
                                drSir("SUNPOU_2") = .SUNPOU_2
                                drSir("SUNPOU_3") = .SUNPOU_3
                                drSir("SUNPOU_4") = .SUNPOU_4
                                drSir("BIKOU") = ""
                                drSir("MILL_NO") = ""
                                drSir("KIKAKU") = ""
                                drSir("LOT_IN_YMD") = ""
                                drSir("LOT_SUR_GENTANKA") = 0
                                drSir("LOT_JUR_GENTANKA") = 0
                                drSir("LOT_NO") = .LOT_NO
                                drSir("LOT_RENBAN") = .LOT_RENBAN
                                drSir("NEW_LOT_RENBAN") = 0

                                drSir("Old_INSU") = .INSU
                                drSir("Old_JUR") = .JUR
                                drSir("New_INSU") = 0
                                drSir("New_JUR") = 0

                                TbNyuusyukkinLotCalc.Rows.Add(drSir)

                            End With

                        End If

                    Next

            End Select

            Select Case m_Mode

                ' Adding or editing reads the current grid. Each record spans DanSuu spreadsheet
                ' rows.
                Case MyMode.Add_2, MyMode.Edit_2

                    Dim LastRow As Integer

                    LastRow = spd1_Main.RowCount - 1

                    ' When row adding is allowed, the final DanSuu rows form the blank entry
                    ' record and are left out.
                    If m_GamenKyoka.RowAdd Then LastRow = LastRow - m_SpdInfo.DanSuu

                    With m_SpdInfo

                        ' Example: DanSuu 2, RowCount 10, RowAdd on: LastRow = 9 - 2 = 7, so row
                        ' takes 0, 2, 4, 6, covering records in rows 0–7.
                        For row As Integer = 0 To LastRow - .DanSuu + 1 Step .DanSuu

                            Dim i As Integer
                            Dim chkVal As Boolean
                            Dim soukoVal As String
                            Dim hinCdVal As String
                            Dim kikakuVal As String
                            Dim billNoVal As String
                            Dim lotNoVal As String
                            Dim LotRenbanVal As String
                            Dim millNoVal As String

                            Dim insuSu As Decimal
                            Dim jur As Decimal
                            Dim tanka As Decimal
                            Dim LotSurGentanka As Decimal
                            Dim LotJurGentanka As Decimal
                            Dim Sunpou1 As Decimal
                            Dim Sunpou2 As Decimal
                            Dim Sunpou3 As Decimal
                            Dim Sunpou4 As Decimal

                            Dim TAX_TARGET_KBN As String
                            Dim ZEI_RITU As Decimal
                            Dim ZEIKOMI_KINGAKU As Decimal

                            ' Each Fld(n) gives a row offset within the record (Dan) and a column
                            ' (Retu), so every cell is read relative to the record's first row.
                            chkVal = SpdComm.GetCellValue_Boolean(spd1_Main, row + .Fld(0).Dan, .Fld(0).Retu)

                            hinCdVal = SpdComm.GetCellValue_String(spd1_Main, row + .Fld(4).Dan, .Fld(4).Retu)

                            kikakuVal = SpdComm.GetCellValue_String(spd1_Main, row + .Fld(6).Dan, .Fld(6).Retu)

                            soukoVal = SpdComm.GetCellValue_String(spd1_Main, row + .Fld(22).Dan, .Fld(22).Retu)

                            lotNoVal = SpdComm.GetCellValue_String(spd1_Main, row + .Fld(24).Dan, .Fld(24).Retu)

                            LotRenbanVal = SpdComm.GetCellValue_String(spd1_Main, row + .Fld(25).Dan, .Fld(25).Retu)

                            billNoVal = SpdComm.GetCellValue_String(spd1_Main, row + .Fld(33).Dan, .Fld(33).Retu)

                            millNoVal = SpdComm.GetCellValue_String(spd1_Main, row + .Fld(34).Dan, .Fld(34).Retu)

                            insuSu = SpdComm.GetCellValue_Decimal(spd1_Main, row + .Fld(20).Dan, .Fld(20).Retu)

                            jur = SpdComm.GetCellValue_Decimal(spd1_Main, row + .Fld(21).Dan, .Fld(21).Retu)

                            tanka = SpdComm.GetCellValue_Decimal(spd1_Main, row + .Fld(31).Dan, .Fld(31).Retu)

                            Sunpou1 = SpdComm.GetCellValue_Decimal(spd1_Main, row + .Fld(7).Dan, .Fld(7).Retu)

                            Sunpou2 = SpdComm.GetCellValue_Decimal(spd1_Main, row + .Fld(10).Dan, .Fld(10).Retu)

                            Sunpou3 = SpdComm.GetCellValue_Decimal(spd1_Main, row + .Fld(13).Dan, .Fld(13).Retu)

                            Sunpou4 = SpdComm.GetCellValue_Decimal(spd1_Main, row + .Fld(16).Dan, .Fld(16).Retu)

                            TAX_TARGET_KBN = SpdComm.GetCellValue_String(spd1_Main, row + .Fld(26).Dan, .Fld(26).Retu)

                            ZEI_RITU = SpdComm.GetCellValue_Decimal(spd1_Main, row + .Fld(50).Dan, .Fld(50).Retu)

                            ZEIKOMI_KINGAKU = SpdComm.GetCellValue_Decimal(spd1_Main, row + .Fld(51).Dan, .Fld(51).Retu)

                            ' Only records whose first check cell is False are counted.
                            If chkVal = False Then

                                ' Lines of another item or warehouse, and lines with a blank lot
                                ' number, are ignored.
                                If hinCdVal = PI_HinCd _
                                AndAlso soukoVal = PI_SoukoCd _
                                    AndAlso lotNoVal.Trim <> "" Then

                                    ' A non-numeric or empty lot sequence counts as 0 and sends
                                    ' the line down the new-lot branch.
                                    If IsNumeric(LotRenbanVal) Then
                                        i = CInt(LotRenbanVal)
                                    Else
                                        i = 0
                                    End If

                                    ' A line on an existing lot keeps its LOT_RENBAN and blank
                                    ' descriptive values, so it merges with the saved line of the
                                    ' same lot, sizes and lot number. Example: saved INSU 10 and
                                    ' grid INSU 8 on lot 5 give one group with SUM_Old_INSU 10 and
                                    ' SUM_New_INSU 8.
                                    If i <> 0 Then

                                        drSir = TbNyuusyukkinLotCalc.NewRow

                                        drSir("SOUKO_CD") = soukoVal
                                        drSir("HIN_CD") = hinCdVal
                                        drSir("SUNPOU_1") = Sunpou1
                                        drSir("SUNPOU_2") = Sunpou2
                                        drSir("SUNPOU_3") = Sunpou3
                                        drSir("SUNPOU_4") = Sunpou4
                                        drSir("BIKOU") = ""
                                        drSir("MILL_NO") = ""
                                        drSir("KIKAKU") = ""
                                        drSir("LOT_IN_YMD") = ""
                                        drSir("LOT_SUR_GENTANKA") = 0
                                        drSir("LOT_JUR_GENTANKA") = 0
                                        drSir("LOT_NO") = lotNoVal
                                        drSir("LOT_RENBAN") = i
                                        drSir("NEW_LOT_RENBAN") = 0

                                        drSir("Old_INSU") = 0
                                        drSir("Old_JUR") = 0
                                        drSir("New_INSU") = insuSu
                                        drSir("New_JUR") = jur

                                        TbNyuusyukkinLotCalc.Rows.Add(drSir)

                                    Else
                                        '新規 lot連番
                                        NewLotRenban = NewLotRenban - 1
                                        '集計用 lot連番を付与

                                        drSir = TbNyuusyukkinLotCalc.NewRow

                                        ' A new-lot line gets its own negative NEW_LOT_RENBAN, so
                                        ' it never merges with another new line or with an
                                        ' existing lot (which has 0). For kind "K", the first unit
                                        ' cost comes from the tax-included amount per INSU and the
                                        ' second from the unit price.
                                        If TAX_TARGET_KBN = "K" Then

                                            ' Guards the division, since a Decimal division by
                                            ' zero throws.
                                            If insuSu = 0 Then
                                                LotSurGentanka = 0
                                            Else
                                                ' Example: tax-included amount 5500 over INSU 5
                                                ' gives 1100, then rounded to gKetaTANKA_SYOSU_CALC
                                                ' places.
                                                LotSurGentanka = ZEIKOMI_KINGAKU / insuSu
                                            End If
                                            LotSurGentanka = COM07_RoundDecimal(LotSurGentanka, gKetaTANKA_SYOSU_CALC, COM07_RoundKbn.UpDown, False)

                                            ' With the slip-level tax setting, tax is taken out of
                                            ' the price. Example: tanka 1100 at ZEI_RITU 10 gives
                                            ' 1100 × 100 / 110 = 1000.
                                            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                                '税込単価（伝票単位設定）
                                                LotJurGentanka = tanka * 100 / (100 + ZEI_RITU)
                                                LotJurGentanka = COM07_RoundDecimal(LotJurGentanka, gKetaTANKA_SYOSU_CALC, COM07_RoundKbn.UpDown, False)
                                            Else
                                                LotJurGentanka = tanka
                                            End If

                                        Else

                                            ' Other kinds reverse the roles: the first unit cost
                                            ' comes from the unit price and the second from the
                                            ' tax-included amount per JUR.
                                            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                                '税込単価（伝票単位設定）
                                                LotSurGentanka = tanka * 100 / (100 + ZEI_RITU)
                                                LotSurGentanka = COM07_RoundDecimal(LotSurGentanka, gKetaTANKA_SYOSU_CALC, COM07_RoundKbn.UpDown, False)
                                            Else
                                                LotSurGentanka = tanka
                                            End If

                                            ' Same zero guard as for INSU, here on JUR.
                                            If jur = 0 Then
                                                LotJurGentanka = 0
                                            Else
                                                LotJurGentanka = ZEIKOMI_KINGAKU / jur
                                            End If
                                            LotJurGentanka = COM07_RoundDecimal(LotJurGentanka, gKetaTANKA_SYOSU_CALC, COM07_RoundKbn.UpDown, False)

                                        End If

                                        drSir("SOUKO_CD") = soukoVal
                                        drSir("HIN_CD") = hinCdVal
                                        drSir("SUNPOU_1") = Sunpou1
                                        drSir("SUNPOU_2") = Sunpou2
                                        drSir("SUNPOU_3") = Sunpou3
                                        drSir("SUNPOU_4") = Sunpou4
                                        ' Bill number, mill number, spec, slip date and both unit
                                        ' costs enter the grouping key only for new lots. New
                                        ' lines that differ in any of these stay separate even
                                        ' apart from their distinct negative numbers.
                                        drSir("BIKOU") = billNoVal
                                        drSir("MILL_NO") = millNoVal
                                        drSir("KIKAKU") = kikakuVal
                                        drSir("LOT_IN_YMD") = txtDenYmd.Text
                                        drSir("LOT_SUR_GENTANKA") = LotSurGentanka
                                        drSir("LOT_JUR_GENTANKA") = LotJurGentanka
                                        drSir("LOT_NO") = lotNoVal
                                        drSir("LOT_RENBAN") = 0
                                        drSir("NEW_LOT_RENBAN") = NewLotRenban

                                        drSir("Old_INSU") = 0
                                        drSir("Old_JUR") = 0
                                        ' Like existing-lot lines, a new-lot line stores its
                                        ' quantities as entered.
                                        drSir("New_INSU") = insuSu
                                        drSir("New_JUR") = jur

                                        TbNyuusyukkinLotCalc.Rows.Add(drSir)

                                    End If

                                End If

                            End If

                        Next

                    End With

                    ' ToTable with distinct True over colAry yields one row per unique key
                    ' combination from the detail rows.
                    Dim work As New DataView(TbNyuusyukkinLotCalc)

                    ' 複数キーによる View の作成（重複行の削除：True or False）
                    dtGroup = work.ToTable(flgGroup, colAry)

                    ' The total columns exist only on the grouped table and are filled per group
                    ' below.
                    dtGroup.Columns.Add("SUM_Old_INSU", GetType(Decimal))
                    dtGroup.Columns.Add("SUM_Old_JUR", GetType(Decimal))
                    dtGroup.Columns.Add("SUM_New_INSU", GetType(Decimal))
                    dtGroup.Columns.Add("SUM_New_JUR", GetType(Decimal))

                    '計算値をセット
                    For Each dr As DataRow In dtGroup.Rows
                        'キーを指定
                        Dim key As String = String.Format("SOUKO_CD = '{0}' AND HIN_CD = '{1}' AND " &
                        "SUNPOU_1 = '{2}' AND SUNPOU_2 = '{3}' AND SUNPOU_3 = '{4}' AND " &
                        "SUNPOU_4 = '{5}' AND BIKOU = '{6}' AND MILL_NO = '{7}' AND " &
                        "KIKAKU = '{8}' AND LOT_IN_YMD = '{9}' AND " &
                        "LOT_SUR_GENTANKA = '{10}' AND LOT_JUR_GENTANKA = '{11}' AND " &
                        "LOT_NO = '{12}' AND LOT_RENBAN = '{13}' AND NEW_LOT_RENBAN = '{14}'",
                        dr("SOUKO_CD").ToString.Replace("'", "''"), dr("HIN_CD").ToString.Replace("'", "''"), dr("SUNPOU_1"), dr("SUNPOU_2"),
                        dr("SUNPOU_3"), dr("SUNPOU_4"), dr("BIKOU").ToString.Replace("'", "''"), dr("MILL_NO").ToString.Replace("'", "''"),
                        dr("KIKAKU").ToString.Replace("'", "''"), dr("LOT_IN_YMD").ToString.Replace("'", "''"),
                        dr("LOT_SUR_GENTANKA"), dr("LOT_JUR_GENTANKA"), dr("LOT_NO").ToString.Replace("'", "''"), dr("LOT_RENBAN"), dr("NEW_LOT_RENBAN"))

                        ' Each filter matches the detail rows that share every key value of this
                        ' group, with apostrophes doubled so text values cannot end the quoted
                        ' literal early. Compute then sums the chosen quantity over those rows.
                        dr("SUM_Old_INSU") = TbNyuusyukkinLotCalc.Compute("SUM(Old_INSU)", key)
                        dr("SUM_Old_JUR") = TbNyuusyukkinLotCalc.Compute("SUM(Old_JUR)", key)
                        dr("SUM_New_INSU") = TbNyuusyukkinLotCalc.Compute("SUM(New_INSU)", key)
                        dr("SUM_New_JUR") = TbNyuusyukkinLotCalc.Compute("SUM(New_JUR)", key)

                    Next

                    ' The grouped table, not the per-line table, is what the caller receives.
                    PO_dt = dtGroup

            End Select

            ' Reached only if nothing threw, including in Delete_2, where PO_dt is still Nothing.
            FuncRtn = 0

        Catch ex As Exception

            '例外が発生した時の処理　*****************************************

            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' Frame 0 of a fresh StackTrace is this method, so the message ends with this class
            ' and method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                                sf.GetMethod.ReflectedType.ToString & vbCrLf &
                                sf.GetMethod.Name

        Finally

            '終了処理 *********************************************************

        End Try

        Return FuncRtn

    End Function

    ''' <summary>
    ''' Opens the lot stock reference for the grid record starting at PI_FirstRow and returns the
    ''' user's lot choice in PO_SelLot. It returns 0 when a lot is chosen, 100 when the dialog
    ''' returns 100, and -255 otherwise. Errors are shown here in a message box rather than
    ''' returned.
    ''' </summary>
    Private Function ShowLotZaikoBox(ByVal PI_FirstRow As Integer, ByVal PI_CanSelect As Boolean,
                                     ByRef PO_SelLot As FK13Lot.gtypFK13SelLot
                                     ) As Integer

        Const PROC_NAME As String = "在庫参照"

        Dim FuncRtn As Integer = -255
        Dim FuncWk As Integer
        Dim ErrMsg As String = ""

        Dim LotRenban As String
        Dim ArgInfo As FK13Lot.gtypFK13LotZaikoArg
        Try

            ' Cleared first, so every path that does not succeed leaves an empty selection.
            PO_SelLot.Initialize()

            ArgInfo.Initialize()
            With m_SpdInfo

                ' All values are read relative to PI_FirstRow with the same Fld offsets used in
                ' CalcAllLotZaiko. The item code and warehouse read here are what select the lots
                ' to total.
                ArgInfo.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)
                ArgInfo.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu)
                ArgInfo.HIN_NM2 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu)

                ArgInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)
                ArgInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                ArgInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu)
                ArgInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)

                ArgInfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu)
                ArgInfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu)

                LotRenban = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu)

                'ロット管理区分：格子色の為
                ArgInfo.SUR_KANRI_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(68).Dan, .Fld(68).Retu)

            End With

            ' Passed through to the dialog unchanged.
            ArgInfo.CanSelect = PI_CanSelect

            ' A non-numeric lot sequence leaves the value set by Initialize, so no initial lot is
            ' preselected from the grid.
            If IsNumeric(LotRenban) Then
                ArgInfo.InitSel_LOT_RENBAN = CInt(LotRenban)
            End If

            Dim dtMainSpdInfo As New DataTable

            ' The ByRef output writes the totals straight into ArgInfo.dtMainSpdInfo for the
            ' dialog to use.
            FuncWk = CalcAllLotZaiko(ArgInfo.HIN_CD, ArgInfo.SOUKO_CD, ArgInfo.dtMainSpdInfo, ErrMsg)

            ' Leaving here keeps FuncRtn at -255. ErrMsg has been filled by CalcAllLotZaiko, so
            ' Finally shows it.
            If FuncWk < 0 Then Exit Try

            '在庫詳細参照
            FuncWk = FK13Lot.ShowSansyo(Me, ArgInfo, PO_SelLot, 0, False)    '共通仕入れ処理で行う
            ' Any nonzero dialog result discards the selection. Only 100 is passed back; every
            ' other code becomes -255 with no message.
            If FuncWk <> 0 Then
                If FuncWk = 100 Then
                    FuncRtn = 100
                End If
                PO_SelLot.Initialize()
                Exit Try
            End If

            FuncRtn = 0

        Catch ex As Exception

            ''例外が発生した時の処理　*****************************************
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                                sf.GetMethod.ReflectedType.ToString & vbCrLf &
                                sf.GetMethod.Name

        Finally

            ''終了処理 *********************************************************

            If ErrMsg <> "" Then

                ' Shown in Finally, so errors from CalcAllLotZaiko and exceptions caught here both
                ' reach the user exactly once.
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        ' Only 0 or 100 signals that the dialog finished; PO_SelLot holds a lot only after 0.
        Return FuncRtn

    End Function

    ''' <summary>
    ''' 行削除前伝票参照
    ''' </summary>
    ''' <param name="PI_DataLst">   (INP)伝票Noが同一の配列</param>
    ''' <param name="PO_SelIdx">    (OUT)選択データ配列のINDEX</param>
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of CLS_D31_Sir.gtypSirHd), ByRef PO_SelIdx As Integer) As Integer
        ' Builds a nine-column list of slips that share a slip number, shows it with
        ' FK05.ShowSansyo and returns the picked index in PO_SelIdx. It returns 0 when the picker
        ' returns 0, and -255 otherwise.
        Const PROC_NAME As String = "伝票参照"

        Dim FuncRtn As Integer = -255
        Dim ErrMsg As String = ""
        Dim ColInfos As FK05.gtypFK05ColStyles = Nothing
        Dim DspLst As New List(Of FK05.gtypFK05Data)
        Dim DspData As FK05.gtypFK05Data = Nothing
        Dim i As Integer

        Try


            '初期処理
            PO_SelIdx = 0
            ColInfos.Initialize()
            ' The first three columns (data no, slip no, date) stay fixed while scrolling
            ' horizontally.
            ColInfos.FrozenColCnt = 3

            With ColInfos.Col_0
                .Title = "データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                ' A width of 0 keeps the data number in each row without giving it visible space.
                .Width = 0
                .Visible = True
            End With

            With ColInfos.Col_1
                .Title = "伝票No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With

            With ColInfos.Col_2
                .Title = "仕入日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With

            With ColInfos.Col_3
                .Title = "計上"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 40
                .Visible = True
            End With

            With ColInfos.Col_4
                .Title = "発注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With

            With ColInfos.Col_5
                .Title = "受注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With

            With ColInfos.Col_6
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                ' The subject column appears only when the shared FK01.gunyUSE_KENMEI setting
                ' converts to True.
                .Visible = CBool(FK01.gunyUSE_KENMEI)
            End With

            With ColInfos.Col_7
                .Title = "仕入先略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With

            With ColInfos.Col_8
                .Title = "直送先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With

            With DspLst
                .Clear()
                ' Rows are added in PI_DataLst order, so a position in the displayed list matches
                ' the same index in PI_DataLst.
                For i = 0 To PI_DataLst.Count - 1
                    DspData.Initialize()
                    DspData.Fld_0 = CStr(PI_DataLst(i).DATA_NO)
                    DspData.Fld_1 = CStr(PI_DataLst(i).DEN_NO)
                    DspData.Fld_2 = PI_DataLst(i).DEN_YMD
                    ' Only 8-character dates are reformatted with slashes; other lengths are shown
                    ' as stored.
                    If DspData.Fld_2.Length = 8 Then
                        DspData.Fld_2 = Com06.ToYMDFormat(DspData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    ' A filled square marks a slip whose posting flag equals Sumi; any other value
                    ' shows an empty square.
                    If PI_DataLst(i).KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                        DspData.Fld_3 = "■"
                    Else
                        DspData.Fld_3 = "□"
                    End If
                    DspData.Fld_4 = PI_DataLst(i).HTU_NO
                    DspData.Fld_5 = PI_DataLst(i).JYU_NO
                    DspData.Fld_6 = PI_DataLst(i).KENMEI
                    DspData.Fld_7 = PI_DataLst(i).SIRSK_RM
                    DspData.Fld_8 = PI_DataLst(i).CHOKUSO_NM1

                    .Add(DspData)
                Next
            End With

            '伝票参照
            If FK05.ShowSansyo(Me, "伝票No", ColInfos, DspLst, PO_SelIdx, False) <> 0 Then
                ' A nonzero result from the picker ends the method with -255 and no message,
                ' because ErrMsg is still empty.
                Exit Try
            End If

            FuncRtn = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Only exceptions set ErrMsg, so a message box appears only for those.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' PO_SelIdx starts at 0 and is meaningful only when the return value is 0.
        Return FuncRtn
    End Function

End Class
