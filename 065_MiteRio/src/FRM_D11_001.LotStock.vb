' Builds a table of lot stock movements for one item and warehouse, then opens a lot-stock lookup
' dialog with it. CalcAllLotZaiko gathers signed quantity rows from two sources into a working
' table. In edit and delete modes these are the saved slip lines in m_UriOld, and in add and edit
' modes they are the records on spd1_Main. It then collapses those rows into distinct lots with
' summed quantities. ShowLotZaikoBox reads one grid record, calls CalcAllLotZaiko to fill
' arg.dtMainSpdInfo, and passes it to FK13Lot.ShowSansyo. Both functions read form state (m_Mode,
' m_SpdInfo, spd1_Main, txtDenYmd) and return -255 until they succeed.
Imports FarPoint.Win.Spread
Imports System.Windows.Forms

Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

#Region "在庫のある全てのローットデータを取得する。"

    ''' <summary>
    ''' Returns 0 on success and -255 on any exception, with the message in PO_ErrMsg. Only the add
    ''' and edit modes assign PO_dt, so in the two delete modes it returns 0 with PO_dt still
    ''' Nothing.
    ''' </summary>
    Private Function CalcAllLotZaiko(ByVal PI_HinCd As String, ByVal PI_SoukoCd As String, ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' The -255 default stays as the return value whenever the Catch block runs.
        CalcAllLotZaiko = -255
        ' Counter for temporary serials given to new lots on the grid. It is decremented before
        ' use, so the first new lot gets -1, the next -2, and so on.
        Dim n As Integer = 0
        Dim dataset As DataSet = New DataSet
        Dim dt_Calc As DataTable
        Dim dr As DataRow
        Dim dt_temp As DataTable
        ' Passed as the distinct flag to DataView.ToTable, so identical key rows collapse into
        ' one.
        Dim IsKeep As Boolean = True
        ' The grouping key for the summary table. It leaves out the four Old_/New_ quantity
        ' columns so that those can be summed per key instead.
        Dim columns() As String = New String() {"SOUKO_CD",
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
                                            "NEW_LOT_RENBAN"}

        Try
            PO_ErrMsg = ""
            PI_HinCd = PI_HinCd.Trim
            PI_SoukoCd = PI_SoukoCd.Trim
            ' Cleared first so the caller never keeps an old table when this call fails.
            PO_dt = Nothing

            dataset = New DataSet
            dt_Calc = dataset.Tables.Add("LotCalc")
            dt_Calc.Columns.Add("SOUKO_CD", Type.GetType("System.String"))
            dt_Calc.Columns.Add("HIN_CD", Type.GetType("System.String"))
            dt_Calc.Columns.Add("SUNPOU_1", Type.GetType("System.Decimal"))
            dt_Calc.Columns.Add("SUNPOU_2", Type.GetType("System.Decimal"))
            dt_Calc.Columns.Add("SUNPOU_3", Type.GetType("System.Decimal"))
            dt_Calc.Columns.Add("SUNPOU_4", Type.GetType("System.Decimal"))
            dt_Calc.Columns.Add("BIKOU", Type.GetType("System.String"))
            dt_Calc.Columns.Add("MILL_NO", Type.GetType("System.String"))
            dt_Calc.Columns.Add("KIKAKU", Type.GetType("System.String"))
            dt_Calc.Columns.Add("LOT_IN_YMD", Type.GetType("System.String"))
            dt_Calc.Columns.Add("LOT_SUR_GENTANKA", Type.GetType("System.Decimal"))
            dt_Calc.Columns.Add("LOT_JUR_GENTANKA", Type.GetType("System.Decimal"))
            dt_Calc.Columns.Add("LOT_NO", Type.GetType("System.String"))
            dt_Calc.Columns.Add("LOT_RENBAN", Type.GetType("System.Int32"))
            dt_Calc.Columns.Add("NEW_LOT_RENBAN", Type.GetType("System.Int32"))
            ' The Old_ columns hold signed quantities from the saved slip, and the New_ columns
            ' hold those read from the grid. Each working row fills only one pair and zeroes the
            ' other.
            dt_Calc.Columns.Add("Old_INSU", Type.GetType("System.Decimal"))
            dt_Calc.Columns.Add("Old_JUR", Type.GetType("System.Decimal"))
            dt_Calc.Columns.Add("New_INSU", Type.GetType("System.Decimal"))
            dt_Calc.Columns.Add("New_JUR", Type.GetType("System.Decimal"))

            ' In edit and delete modes the already-saved lines are added so that their effect on
            ' stock is counted alongside the grid.
            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Edit_2, MyMode.Delete_1, MyMode.Delete_2
                    For i As Integer = 0 To m_UriOld.Bd.Count - 1
                        ' Takes only saved lines for the requested warehouse and item that already
                        ' point to a lot, meaning LOT_RENBAN is nonzero.
                        If m_UriOld.Bd(i).SOUKO_CD = PI_SoukoCd AndAlso
                            m_UriOld.Bd(i).HIN_CD = PI_HinCd AndAlso
                            m_UriOld.Bd(i).LOT_RENBAN <> 0 Then
                            With m_UriOld.Bd(i)
                                dr = dt_Calc.NewRow
                                dr.Item("SOUKO_CD") = .SOUKO_CD
                                dr.Item("HIN_CD") = .HIN_CD
                                dr.Item("SUNPOU_1") = .SUNPOU_1
                                dr.Item("SUNPOU_2") = .SUNPOU_2
                                dr.Item("SUNPOU_3") = .SUNPOU_3
                                dr.Item("SUNPOU_4") = .SUNPOU_4
                                ' The descriptive columns are blanked, as they are for
                                ' existing-lot grid rows below. This lets a saved line and a grid
                                ' record for the same lot and sizes share one key.
                                dr.Item("BIKOU") = ""
                                dr.Item("MILL_NO") = ""
                                dr.Item("KIKAKU") = ""
                                dr.Item("LOT_IN_YMD") = ""
                                dr.Item("LOT_SUR_GENTANKA") = 0
                                dr.Item("LOT_JUR_GENTANKA") = 0
                                dr.Item("LOT_NO") = .LOT_NO
                                dr.Item("LOT_RENBAN") = .LOT_RENBAN
                                dr.Item("NEW_LOT_RENBAN") = 0
                                'Old_INSU, Old_JUR
                                Select Case m_UriOld.Bd(i).DENKU_CD
                                    ' The sign depends on the slip type code. For example, INSU 10
                                    ' on code 511 gives Old_INSU 10, while the same line on any
                                    ' other code gives -10.
                                    Case "511", "521"
                                        dr.Item("Old_INSU") = .INSU
                                        dr.Item("Old_JUR") = .JUR
                                    Case Else
                                        dr.Item("Old_INSU") = .INSU * -1
                                        dr.Item("Old_JUR") = .JUR * -1
                                End Select
                                dr.Item("New_INSU") = 0
                                dr.Item("New_JUR") = 0

                                dt_Calc.Rows.Add(dr)
                            End With
                        End If
                    Next
            End Select

            ' Add and edit modes also count what is currently on the grid, including records not
            ' yet saved.
            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Add_2, MyMode.Edit_1, MyMode.Edit_2
                    ' Index of the last grid row. When row adding is allowed, the trailing DanSuu
                    ' rows form the blank input block and are excluded.
                    Dim lastSpd As Integer = spd1_Main.RowCount - 1
                    ' Example: with RowCount 12, DanSuu 3 and RowAdd True, lastSpd is 8, so the
                    ' loop visits records starting at rows 0, 3 and 6.
                    If m_GamenKyoka.RowAdd = True Then lastSpd -= m_SpdInfo.DanSuu

                    With m_SpdInfo
                        Dim hinCd As String
                        Dim kikaku As String
                        Dim LotNo As String
                        Dim SOUKO_CD As String
                        Dim LOT_RENBAN As String
                        Dim BIKOU As String
                        Dim SURYO_INSU As Decimal
                        Dim TAN_NUKI As Decimal
                        Dim INSU As Decimal
                        Dim KIN_GAKU As Decimal
                        Dim TAN_ZEI As Decimal
                        Dim KIN_ZEI As Decimal
                        Dim SUR_SHIR_GENTANKA As Decimal
                        Dim JUR_SHIR_GENTANKA As Decimal
                        Dim NEW_Kin As Decimal
                        Dim KIN_SHIR_GENTANKA As Decimal
                        Dim LWTankaFl As String
                        Dim KIN_SHIR_GENTANKA_ZEI As Decimal
                        Dim NEW_LOT_RENBAN As Integer
                        ' Each slip record spans DanSuu grid rows. dan is the record's first row,
                        ' Fld(k).Dan is the row offset inside it, and Fld(k).Retu is the column.
                        For dan As Integer = 0 To lastSpd - .DanSuu + 1 Step .DanSuu
                            ' Records whose field 0 cell is True are skipped by the condition
                            ' below.
                            Dim GetCellLock As Boolean = SpdComm.GetCellValue_Boolean(spd1_Main, dan + .Fld(0).Dan, .Fld(0).Retu)
                            hinCd = SpdComm.GetCellValue_String(spd1_Main, dan + .Fld(7).Dan, .Fld(7).Retu)
                            kikaku = SpdComm.GetCellValue_String(spd1_Main, dan + .Fld(8).Dan, .Fld(8).Retu)
                            SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, dan + .Fld(9).Dan, .Fld(9).Retu)
                            LotNo = SpdComm.GetCellValue_String(spd1_Main, dan + .Fld(5).Dan, .Fld(5).Retu)
                            LOT_RENBAN = SpdComm.GetCellValue_String(spd1_Main, dan + .Fld(6).Dan, .Fld(6).Retu)
                            BIKOU = SpdComm.GetCellValue_String(spd1_Main, dan + .Fld(37).Dan, .Fld(37).Retu)
                            SURYO_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, dan + .Fld(25).Dan, .Fld(25).Retu)
                            INSU = SpdComm.GetCellValue_Decimal(spd1_Main, dan + .Fld(26).Dan, .Fld(26).Retu)
                            NEW_Kin = SpdComm.GetCellValue_Decimal(spd1_Main, dan + .Fld(33).Dan, .Fld(33).Retu)
                            TAN_NUKI = SpdComm.GetCellValue_Decimal(spd1_Main, dan + .Fld(12).Dan, .Fld(12).Retu)
                            KIN_GAKU = SpdComm.GetCellValue_Decimal(spd1_Main, dan + .Fld(15).Dan, .Fld(15).Retu)
                            TAN_ZEI = SpdComm.GetCellValue_Decimal(spd1_Main, dan + .Fld(18).Dan, .Fld(18).Retu)
                            KIN_ZEI = SpdComm.GetCellValue_Decimal(spd1_Main, dan + .Fld(21).Dan, .Fld(21).Retu)
                            LWTankaFl = SpdComm.GetCellValue_String(spd1_Main, dan + .Fld(27).Dan, .Fld(27).Retu)
                            KIN_SHIR_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, dan + .Fld(48).Dan, .Fld(48).Retu)
                            KIN_SHIR_GENTANKA_ZEI = SpdComm.GetCellValue_Decimal(spd1_Main, dan + .Fld(51).Dan, .Fld(51).Retu)

                            ' Only unskipped records for the same item and warehouse that carry a
                            ' lot number take part.
                            If GetCellLock = False AndAlso
                                hinCd = PI_HinCd AndAlso
                                SOUKO_CD = PI_SoukoCd AndAlso
                                LotNo.Trim <> "" Then
                                ' An empty or non-numeric serial counts as 0, so the record is
                                ' treated as a new lot.
                                If IsNumeric(LOT_RENBAN) = True Then
                                    NEW_LOT_RENBAN = CInt(LOT_RENBAN)
                                Else
                                    NEW_LOT_RENBAN = 0
                                End If

                                ' A nonzero serial means the record draws from an existing lot.
                                ' Its grid quantities are stored negated, so SURYO_INSU 5 and INSU
                                ' 12.5 become New_INSU -5 and New_JUR -12.5.
                                If NEW_LOT_RENBAN <> 0 Then
                                    'ロット
                                    '削除による変更
                                    dr = dt_Calc.NewRow
                                    dr.Item("SOUKO_CD") = SOUKO_CD
                                    dr.Item("HIN_CD") = hinCd
                                    dr.Item("SUNPOU_1") = TAN_NUKI
                                    dr.Item("SUNPOU_2") = KIN_GAKU
                                    dr.Item("SUNPOU_3") = TAN_ZEI
                                    dr.Item("SUNPOU_4") = KIN_ZEI
                                    dr.Item("BIKOU") = ""
                                    dr.Item("MILL_NO") = ""
                                    dr.Item("KIKAKU") = ""
                                    dr.Item("LOT_IN_YMD") = ""
                                    dr.Item("LOT_SUR_GENTANKA") = 0
                                    dr.Item("LOT_JUR_GENTANKA") = 0
                                    dr.Item("LOT_NO") = LotNo
                                    dr.Item("LOT_RENBAN") = NEW_LOT_RENBAN
                                    dr.Item("NEW_LOT_RENBAN") = 0
                                    dr.Item("Old_INSU") = 0
                                    dr.Item("Old_JUR") = 0
                                    dr.Item("New_INSU") = SURYO_INSU * -1
                                    dr.Item("New_JUR") = INSU * -1

                                    dt_Calc.Rows.Add(dr)
                                Else
                                    '追加による変更
                                    n = n - 1
                                    dr = dt_Calc.NewRow
                                    ' With flag "K", the per-count cost is derived from the count
                                    ' quantity, and the weight-side cost comes from the amount
                                    ' cell, field 33.
                                    If LWTankaFl = "K" Then
                                        '【入数】で計算
                                        If SURYO_INSU = 0 Then
                                            ' A zero count gives a cost of 0 instead of a Decimal
                                            ' DivideByZeroException.
                                            SUR_SHIR_GENTANKA = 0
                                        Else
                                            ' Example: KIN_SHIR_GENTANKA_ZEI 1000 over SURYO_INSU
                                            ' 4 gives 250 before rounding.
                                            SUR_SHIR_GENTANKA = KIN_SHIR_GENTANKA_ZEI / SURYO_INSU
                                        End If
                                        ' Rounded to gKetaTANKA_SYOSU_CALC decimals using the
                                        ' UpDown rounding kind.
                                        SUR_SHIR_GENTANKA = COM07_RoundDecimal(SUR_SHIR_GENTANKA,
                                                                               gKetaTANKA_SYOSU_CALC,
                                                                               Com07.Com07_RoundKbn.UpDown,
                                                                               False)

                                        ' In this tax mode the amount is scaled by
                                        ' 100/(100+KIN_SHIR_GENTANKA). Example: NEW_Kin 110 with
                                        ' KIN_SHIR_GENTANKA 10 gives 110*100/110 = 100.
                                        If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                                            '内税処理          
                                            JUR_SHIR_GENTANKA = (NEW_Kin * 100) / (100 + KIN_SHIR_GENTANKA)
                                            JUR_SHIR_GENTANKA = COM07_RoundDecimal(JUR_SHIR_GENTANKA,
                                                                                   gKetaTANKA_SYOSU_CALC,
                                                                                   Com07.Com07_RoundKbn.UpDown,
                                                                                   False)
                                        Else
                                            ' In other tax modes the amount cell is taken
                                            ' unchanged.
                                            JUR_SHIR_GENTANKA = NEW_Kin
                                        End If
                                    Else
                                        '【重量】で計算
                                        If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                                            '内税処理          
                                            SUR_SHIR_GENTANKA = (NEW_Kin * 100) / (100 + KIN_SHIR_GENTANKA)
                                            ' Weight branch: the same amount scaling as above, but
                                            ' it sets the per-count cost instead.
                                            SUR_SHIR_GENTANKA = COM07_RoundDecimal(SUR_SHIR_GENTANKA,
                                                                                   gKetaTANKA_SYOSU_CALC,
                                                                                   Com07.Com07_RoundKbn.UpDown,
                                                                                   False)
                                        Else
                                            ' In other tax modes the per-count cost is the amount
                                            ' cell as it stands.
                                            SUR_SHIR_GENTANKA = NEW_Kin
                                        End If
                                        ' A zero weight gives a cost of 0 and avoids dividing by
                                        ' zero.
                                        If INSU = 0 Then
                                            JUR_SHIR_GENTANKA = 0
                                        Else
                                            ' Example: KIN_SHIR_GENTANKA_ZEI 1000 over INSU 12.5
                                            ' gives 80.
                                            JUR_SHIR_GENTANKA = KIN_SHIR_GENTANKA_ZEI / INSU
                                        End If
                                        ' Rounded like the other unit costs so that equal values
                                        ' group together in the distinct step.
                                        JUR_SHIR_GENTANKA = COM07_RoundDecimal(JUR_SHIR_GENTANKA,
                                                                               gKetaTANKA_SYOSU_CALC,
                                                                               Com07.Com07_RoundKbn.UpDown,
                                                                               False)

                                    End If

                                    dr.Item("SOUKO_CD") = SOUKO_CD
                                    dr.Item("HIN_CD") = hinCd
                                    dr.Item("SUNPOU_1") = TAN_NUKI
                                    dr.Item("SUNPOU_2") = KIN_GAKU
                                    dr.Item("SUNPOU_3") = TAN_ZEI
                                    dr.Item("SUNPOU_4") = KIN_ZEI
                                    ' Unlike existing-lot rows, new-lot rows keep their note,
                                    ' spec, slip date and computed unit costs, so these travel
                                    ' with the lot that the lookup will show.
                                    dr.Item("BIKOU") = BIKOU
                                    dr.Item("MILL_NO") = ""
                                    dr.Item("KIKAKU") = kikaku
                                    ' The incoming date of a new lot is the slip date text exactly
                                    ' as typed.
                                    dr.Item("LOT_IN_YMD") = txtDenYmd.Text
                                    dr.Item("LOT_SUR_GENTANKA") = SUR_SHIR_GENTANKA
                                    dr.Item("LOT_JUR_GENTANKA") = JUR_SHIR_GENTANKA
                                    dr.Item("LOT_NO") = LotNo
                                    ' LOT_RENBAN 0 with a negative NEW_LOT_RENBAN marks a lot that
                                    ' does not exist yet.
                                    dr.Item("LOT_RENBAN") = 0
                                    dr.Item("NEW_LOT_RENBAN") = n
                                    dr.Item("Old_INSU") = 0
                                    dr.Item("Old_JUR") = 0
                                    dr.Item("New_INSU") = SURYO_INSU * -1
                                    dr.Item("New_JUR") = INSU * -1

                                    ' Quantities are negated as for existing lots. Example:
                                    ' SURYO_INSU 3 gives New_INSU -3.
                                    dt_Calc.Rows.Add(dr)
                                End If
                            End If
                        Next

                        ' The distinct projection over the key columns yields one row per lot key,
                        ' and the quantity columns are dropped.
                        Dim dv_temp As DataView
                        dv_temp = New DataView(dt_Calc)
                        dt_temp = dv_temp.ToTable(IsKeep, columns)
                        ' These four columns receive the per-key totals from the working table.
                        dt_temp.Columns.Add("SUM_Old_INSU", GetType(Decimal))
                        dt_temp.Columns.Add("SUM_Old_JUR", GetType(Decimal))
                        dt_temp.Columns.Add("SUM_New_INSU", GetType(Decimal))
                        dt_temp.Columns.Add("SUM_New_JUR", GetType(Decimal))
                        For Each row As DataRow In dt_temp.Rows
                            ' The filter matches every key column by equality. Single quotes in
                            ' text values are doubled because DataColumn expressions use
                            ' quote-delimited literals.
                            Dim filter As String = String.Format("SOUKO_CD = '{0}' AND HIN_CD = '{1}' AND SUNPOU_1 = '{2}' AND SUNPOU_2 = '{3}' AND SUNPOU_3 = '{4}' AND SUNPOU_4 = '{5}' AND BIKOU = '{6}' AND MILL_NO = '{7}' AND KIKAKU = '{8}' AND LOT_IN_YMD = '{9}' AND LOT_SUR_GENTANKA = '{10}' AND LOT_JUR_GENTANKA = '{11}' AND LOT_NO = '{12}' AND LOT_RENBAN = '{13}' AND NEW_LOT_RENBAN = '{14}'",
                                                                 row("SOUKO_CD").ToString.Replace("'", "''"),
                                                                 row("HIN_CD").ToString.Replace("'", "''"),
                                                                 row("SUNPOU_1"),
                                                                 row("SUNPOU_2"),
                                                                 row("SUNPOU_3"),
                                                                 row("SUNPOU_4"),
                                                                 row("BIKOU").ToString.Replace("'", "''"),
                                                                 row("MILL_NO").ToString.Replace("'", "''"),
                                                                 row("KIKAKU").ToString.Replace("'", "''"),
                                                                 row("LOT_IN_YMD").ToString.Replace("'", "''"),
                                                                 row("LOT_SUR_GENTANKA"),
                                                                 row("LOT_JUR_GENTANKA"),
                                                                 row("LOT_NO").ToString.Replace("'", "''"),
                                                                 row("LOT_RENBAN"),
                                                                 row("NEW_LOT_RENBAN"))
                            ' Compute sums over all working rows sharing this key, and each key
                            ' matches at least the row it came from. Example: a saved row with
                            ' Old_INSU 10 and a grid row with New_INSU -4 for the same lot give
                            ' SUM_Old_INSU 10 and SUM_New_INSU -4.
                            row("SUM_Old_INSU") = dt_Calc.Compute("SUM(Old_INSU)", filter)
                            row("SUM_Old_JUR") = dt_Calc.Compute("SUM(Old_JUR)", filter)
                            row("SUM_New_INSU") = dt_Calc.Compute("SUM(New_INSU)", filter)
                            row("SUM_New_JUR") = dt_Calc.Compute("SUM(New_JUR)", filter)
                        Next
                    End With
                    ' The summary table, not the working table, is handed back.
                    PO_dt = dt_temp
            End Select

            ' Reached only when no exception occurred.
            CalcAllLotZaiko = 0

        Catch ex As Exception
            ' Frame 0 is this method's own frame, so the message ends with its class and method
            ' name.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try
    End Function
#End Region

#Region "ロット管理の商品の時、在庫のある全てのローットデータを取得する。"

    ''' <summary>
    ''' ロット在庫ボックスを表示する
    ''' </summary>
    ''' <param name="PI_FirstRow">商品のあるスプレットの行（行の先頭）</param>
    ''' <returns></returns>
    ''' <remarks>FK13_LotZaiko参照</remarks>
    Private Function ShowLotZaikoBox(ByVal PI_FirstRow As Integer,
                                     ByVal PI_CanSelect As Boolean,
                                     ByRef PO_SelLot As FK13Lot.gtypFK13SelLot,
                                     ByVal PI_KeyDownF3 As Boolean,
                                     Optional ByVal PI_SearchLotNo As String = "",
                                     Optional ByVal PI_HinSouko_Lock As Boolean = False) As Integer
        ' Stays -255 on failure. 100 and 0 are set only from the dialog's result below.
        ShowLotZaikoBox = -255

        Dim errmsg As String = ""
        Dim sts As Integer
        Dim arg As New FK13Lot.gtypFK13LotZaikoArg
        Dim intLOT_RENBAN As Integer
        Dim PI_DENKU_CD As String = ""

        Try
            ' The selection is cleared first, so a cancel or failure leaves the caller with an
            ' empty selection.
            PO_SelLot.Initialize()

            arg.Initialize()

            With m_SpdInfo
                ' Fields are read from the record starting at PI_FirstRow. Fields 12, 15, 18 and
                ' 21 are the same cells that CalcAllLotZaiko stores as SUNPOU_1 to SUNPOU_4.
                arg.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)
                arg.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu)
                arg.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                arg.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu)
                arg.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                arg.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu)
                arg.HIN_NM2 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu)
                arg.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu)
                arg.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                ' The record's current lot serial, which is also used as the dialog's initial
                ' selection.
                intLOT_RENBAN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu)
                ' Slip type code of this record, which decides the dialog mode below.
                PI_DENKU_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(46).Dan, .Fld(46).Retu)
                arg.SUR_KANRI_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu)
                Dim varCellValue As Integer
                ' A nonzero value in field 45 locks both the item and the warehouse search fields
                ' in the dialog.
                varCellValue = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(45).Dan, .Fld(45).Retu)
                If varCellValue <> 0 Then
                    arg.bSearchHinLocked = True
                    arg.bSearchSoukoLocked = True
                Else
                    arg.bSearchHinLocked = False
                    arg.bSearchSoukoLocked = False
                End If
                ' The same lot number is passed as both the exact and the fuzzy search text.
                arg.SearchLotNo = PI_SearchLotNo
                arg.LotNoAimai = PI_SearchLotNo
            End With

            arg.CanSelect = PI_CanSelect
            arg.InitSel_LOT_RENBAN = intLOT_RENBAN
            arg.LOT_RENBAN = intLOT_RENBAN
            arg.DEN_YMD = txtDenYmd.Text
            arg.KeyDownF3 = PI_KeyDownF3

            arg.DENKU_CD = PI_DENKU_CD

            Dim dt_dtl As New DataTable

            ' The lot table is written straight into the dialog argument. On failure the function
            ' exits with -255, and the Finally block shows CalcAllLotZaiko's message.
            sts = CalcAllLotZaiko(arg.HIN_CD, arg.SOUKO_CD, arg.dtMainSpdInfo, errmsg)
            If sts < 0 Then Exit Function


            ' Mode 1 is used for codes 511 and 521. Otherwise it is mode 2 when opened by F3, else
            ' mode 0.
            If PI_DENKU_CD = "511" Or
                    PI_DENKU_CD = "521" Then
                sts = FK13Lot.ShowSansyo(Me, arg, PO_SelLot, 1, False)
            Else
                If PI_KeyDownF3 Then
                    sts = FK13Lot.ShowSansyo(Me, arg, PO_SelLot, 2, False)
                Else
                    sts = FK13Lot.ShowSansyo(Me, arg, PO_SelLot, 0, False)
                End If
            End If

            ' Any nonzero dialog result clears the selection. Only 100 is passed through, and
            ' every other nonzero result leaves -255.
            If sts <> 0 Then
                If sts = 100 Then
                    ShowLotZaikoBox = 100
                End If
                PO_SelLot.Initialize()

                Exit Function
            Else

                ShowLotZaikoBox = 0
            End If

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Finally also runs after Exit Function, so both a failed calculation and an exception
            ' here end in this warning box.
            If errmsg <> "" Then
                MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try


    End Function
#End Region

End Class
