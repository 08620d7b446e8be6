' Reads product master data and totals lot-level stock amounts for the stock entry form; both
' functions return an Integer status and pass any error text back through a ByRef message.
' Read_M52_HIN looks up one product's name and JIGYOU_CD, plus the matching M20_JIGYOUSYO
' JIGYOU_RM, for the company held in FK01. CalcAllLotZaiko builds a working table of per-line
' amounts for one product and warehouse. In edit mode it takes the saved slip in m_NskOld as "old"
' amounts and the current spd1_Main entries as "new" amounts, then collapses them into one row per
' lot key with summed old and new INSU and JUR. The grid walk relies on m_SpdInfo giving how many
' sheet rows (DanSuu) make up one entry and where each field sits, and on cboSyoriKbn choosing
' each entry's warehouse and sign.
Imports CtlCom
Imports SpdComm

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------------------------
    '変数定義
    '---------------------------------------------------------------------------------------------

    '画面制御用型定義

    ' 修正前の入出庫データ

    Private Function Read_M52_HIN(ByVal PI_HinCd As String,
                                  ByRef PO_HinNm1 As String,
                                  ByRef PO_JigyouCd As String,
                                  ByRef PO_JigyouRm As String,
                                  ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless the read succeeds (0) or returns no row (15); a failed read and an
        ' exception both leave -255 and both set PO_ErrMsg.
        Dim iRtn As Integer = -255
        Dim errSth As Com01Def.Com01Err
        Dim SqlStr As String
        Dim HinDs As DataSet = Nothing

        Try
            ' The message and the three outputs are cleared up front, so on the 15 and -255
            ' returns the caller gets empty strings rather than whatever it passed in.
            PO_ErrMsg = ""

            '初期値設定
            PO_HinNm1 = ""
            PO_JigyouCd = ""
            PO_JigyouRm = ""

            ' Trimmed so that surrounding spaces in the incoming code are not sent in the WHERE
            ' clause.
            PI_HinCd = Trim(PI_HinCd)

            '-----------------------------------------------------------------------
            ' 商品マスタ読込みSql文 (M52_HIN)
            '-----------------------------------------------------------------------
            SqlStr = ""
            SqlStr &= "SELECT "
            SqlStr &= " M52.HIN_NM, M52.JIGYOU_CD, "
            ' ISNULL turns a missing M20 row from the LEFT JOIN into an empty JIGYOU_RM, so a
            ' product whose JIGYOU_CD has no M20 row is still returned.
            SqlStr &= " ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM "
            SqlStr &= "FROM "
            SqlStr &= " M52_HIN AS M52 "
            SqlStr &= " LEFT JOIN M20_JIGYOUSYO AS M20 ON "
            SqlStr &= "  (M52.KAISYA_CD = M20.KAISYA_CD AND "
            SqlStr &= "   M52.JIGYOU_CD = M20.JIGYOU_CD) "
            SqlStr &= "WHERE "
            ' Single quotes are doubled because the values are concatenated straight into the SQL
            ' text; the company code from FK01.gstrKaiCd gets the same escaping.
            SqlStr &= " M52.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            SqlStr &= " M52.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            HinDs = New DataSet
            ' ExecuteAdapter fills HinDs and returns a Com01Err status; any nonzero status means
            ' the table must not be read.
            errSth = FK01.gcnnMain.ExecuteAdapter(SqlStr, HinDs, "")
            If errSth <> 0 Then
                ' Com01Err.Inv is handled as the no-rows case and returned as 15 with no message,
                ' so the caller can tell an unknown product code apart from a failed read.
                If errSth = Com01Def.Com01Err.Inv Then
                    'データが０件だった場合
                    iRtn = 15
                    Exit Try
                Else
                    'データリードが失敗した場合
                    PO_ErrMsg = "商品マスタ、事業所マスタの読み込みに失敗しました。"

                    Exit Try
                End If
            End If

            ' Only the first row is used; any further rows produced by the join are ignored.
            With HinDs.Tables(0).Rows(0)
                PO_HinNm1 = CStr(.Item("HIN_NM")).Trim
                PO_JigyouCd = CStr(.Item("JIGYOU_CD")).Trim
                PO_JigyouRm = CStr(.Item("JIGYOU_RM")).Trim
            End With

            iRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this class and
            ' method name after the exception text.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally

            ' Disposal has its own Try so that a failure while disposing cannot replace the status
            ' or message already set.
            Try
                If HinDs IsNot Nothing Then
                    HinDs.Dispose()
                    HinDs = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try
        Read_M52_HIN = iRtn
    End Function

    ''' <summary>
    ''' ロット別在庫数量計算
    ''' 修正前数量と入力数量をロット単位に集計する
    ''' </summary>
    ''' <param name="PI_HinCd">品名コード</param>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PO_dt">計算データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、-255：エラー</returns>
    Private Function CalcAllLotZaiko(ByVal PI_HinCd As String,
                                     ByVal PI_SoukoCd As String,
                                     ByRef PO_dt As DataTable,
                                     ByRef PO_ErrMsg As String) As Integer

        ' -255 is kept only when an exception is thrown; every other path reaches the 0 below.
        Dim iRtn As Integer = -255
        ' Counter for new-lot entries: it is decremented before each one, giving -1, -2, ..., so
        ' each new lot gets its own NEW_LOT_RENBAN and is never merged with another new lot or
        ' with an existing lot (those rows carry NEW_LOT_RENBAN 0).
        Dim iretu As Integer = 0
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim dr As DataRow
        Dim forWrite As Boolean = True
        ' The columns that together identify one lot in the result; forWrite is True, so
        ' DataView.ToTable returns only distinct combinations of them, one row per lot.
        Dim grpkey() As String = {"SOUKO_CD", "HIN_CD", "SUNPOU_1", "SUNPOU_2", "SUNPOU_3", "SUNPOU_4", "BIKOU", "MILL_NO", "KIKAKU", "LOT_IN_YMD",
                                  "LOT_SUR_GENTANKA", "LOT_JUR_GENTANKA", "LOT_NO", "LOT_RENBAN", "NEW_LOT_RENBAN"}

        Dim resDT As DataTable

        Dim iMaxRow As Integer
        Dim bDel As Boolean
        Dim strHinCd As String
        Dim strKikaku As String
        Dim strSoukoCd As String
        Dim strLotNo As String
        Dim strBikou As String
        Dim strMillNo As String
        Dim strLotRenban As String
        Dim strTankaKbn As String
        Dim decInsu As Decimal
        Dim decJur As Decimal
        Dim decTanka As Decimal
        Dim decSurGentanka As Decimal
        Dim decJurGentanka As Decimal
        Dim decSunpou1 As Decimal
        Dim decSunpou2 As Decimal
        Dim decSunpou3 As Decimal
        Dim decSunpou4 As Decimal
        Dim decKingaku As Decimal
        Dim iLotRenban As Integer

        Try
            PO_ErrMsg = ""
            PI_HinCd = PI_HinCd.Trim
            PI_SoukoCd = PI_SoukoCd.Trim
            ' Cleared first so that an exception, or a mode other than new and update, leaves the
            ' caller with Nothing.
            PO_dt = Nothing

            Dim ds1 As New DataSet
            ' LotCalc holds one row per contributing slip line or grid entry before grouping: the
            ' 15 key columns plus the old and new INSU and JUR.
            dt = ds1.Tables.Add("LotCalc")
            dt.Columns.Add("SOUKO_CD", Type.GetType("System.String"))
            dt.Columns.Add("HIN_CD", Type.GetType("System.String"))
            dt.Columns.Add("SUNPOU_1", Type.GetType("System.Decimal"))
            dt.Columns.Add("SUNPOU_2", Type.GetType("System.Decimal"))
            dt.Columns.Add("SUNPOU_3", Type.GetType("System.Decimal"))
            dt.Columns.Add("SUNPOU_4", Type.GetType("System.Decimal"))
            dt.Columns.Add("BIKOU", Type.GetType("System.String"))
            dt.Columns.Add("MILL_NO", Type.GetType("System.String"))
            dt.Columns.Add("KIKAKU", Type.GetType("System.String"))
            dt.Columns.Add("LOT_IN_YMD", Type.GetType("System.String"))
            dt.Columns.Add("LOT_SUR_GENTANKA", Type.GetType("System.Decimal"))
            dt.Columns.Add("LOT_JUR_GENTANKA", Type.GetType("System.Decimal"))
            dt.Columns.Add("LOT_NO", Type.GetType("System.String"))
            dt.Columns.Add("LOT_RENBAN", Type.GetType("System.Int32"))
            dt.Columns.Add("NEW_LOT_RENBAN", Type.GetType("System.Int32"))

            ' Old_* carry amounts from the saved slip and New_* amounts from the grid; each row
            ' fills one pair and zeroes the other, so the later sums keep them apart.
            dt.Columns.Add("Old_INSU", Type.GetType("System.Decimal"))
            dt.Columns.Add("Old_JUR", Type.GetType("System.Decimal"))
            dt.Columns.Add("New_INSU", Type.GetType("System.Decimal"))
            dt.Columns.Add("New_JUR", Type.GetType("System.Decimal"))

            ' Only update mode reads the previously saved slip in m_NskOld.
            Select Case m_Mode
                Case MyMode.Edit_2
                    With m_NskOld
                        'あからじめ更新前数量を集計する
                        For ix As Integer = 0 To .Bd.Count - 1
                            ' A saved line counts for PI_SoukoCd when the header SYUSOUKO_CD is
                            ' that warehouse, or, when the header DENKU_CD is 714, when a 712
                            ' line's own SOUKO_CD is. This branch is tested first, so a slip whose
                            ' SYUSOUKO_CD and NYUSOUKO_CD both equal PI_SoukoCd only goes through
                            ' here.
                            If m_NskOld.SYUSOUKO_CD = PI_SoukoCd Or
                               (m_NskOld.DENKU_CD = "714" AndAlso m_NskOld.Bd(ix).DENKU_CD = "712" AndAlso m_NskOld.Bd(ix).SOUKO_CD = PI_SoukoCd) Then
                                ' Lines with LOT_RENBAN 0 are skipped, so only amounts already
                                ' tied to a numbered lot count as old amounts.
                                If m_NskOld.Bd(ix).HIN_CD = PI_HinCd AndAlso m_NskOld.Bd(ix).LOT_RENBAN <> 0 Then
                                    With m_NskOld.Bd(ix)
                                        dr = dt.NewRow
                                        dr("SOUKO_CD") = PI_SoukoCd
                                        dr("HIN_CD") = .HIN_CD
                                        dr("SUNPOU_1") = .SUNPOU_1
                                        dr("SUNPOU_2") = .SUNPOU_2
                                        dr("SUNPOU_3") = .SUNPOU_3
                                        dr("SUNPOU_4") = .SUNPOU_4
                                        dr("BIKOU") = ""
                                        dr("MILL_NO") = ""
                                        dr("KIKAKU") = ""
                                        dr("LOT_IN_YMD") = ""
                                        ' BIKOU, MILL_NO, KIKAKU, LOT_IN_YMD and both unit costs
                                        ' are blanked exactly as for existing-lot grid entries,
                                        ' and SOUKO_CD is PI_SoukoCd, so a saved line and a grid
                                        ' entry with the same LOT_NO, LOT_RENBAN and SUNPOU values
                                        ' share every key and fall into one group.
                                        dr("LOT_SUR_GENTANKA") = 0
                                        dr("LOT_JUR_GENTANKA") = 0

                                        dr("LOT_NO") = .LOT_NO
                                        dr("LOT_RENBAN") = .LOT_RENBAN
                                        dr("NEW_LOT_RENBAN") = 0
                                        ' In this branch only a line whose own DENKU_CD is 711
                                        ' keeps its sign; every other line, including the 712
                                        ' lines of a 714 slip, is negated, so a line with INSU 5
                                        ' gives Old_INSU -5.
                                        If m_NskOld.Bd(ix).DENKU_CD = "711" Then
                                            dr("Old_INSU") = .INSU
                                            dr("Old_JUR") = .JUR
                                        Else
                                            dr("Old_INSU") = .INSU * -1
                                            dr("Old_JUR") = .JUR * -1
                                        End If

                                        dr("New_INSU") = 0
                                        dr("New_JUR") = 0

                                        dt.Rows.Add(dr)

                                    End With

                                End If
                            ElseIf m_NskOld.NYUSOUKO_CD = PI_SoukoCd Or
                               (m_NskOld.DENKU_CD = "714" AndAlso m_NskOld.Bd(ix).DENKU_CD = "711" AndAlso m_NskOld.Bd(ix).SOUKO_CD = PI_SoukoCd) Then
                                If m_NskOld.Bd(ix).HIN_CD = PI_HinCd AndAlso m_NskOld.Bd(ix).LOT_RENBAN <> 0 Then
                                    With m_NskOld.Bd(ix)
                                        dr = dt.NewRow
                                        dr("SOUKO_CD") = PI_SoukoCd
                                        dr("HIN_CD") = .HIN_CD
                                        dr("SUNPOU_1") = .SUNPOU_1
                                        dr("SUNPOU_2") = .SUNPOU_2
                                        dr("SUNPOU_3") = .SUNPOU_3
                                        dr("SUNPOU_4") = .SUNPOU_4
                                        dr("BIKOU") = ""
                                        dr("MILL_NO") = ""
                                        dr("KIKAKU") = ""
                                        dr("LOT_IN_YMD") = ""
                                        dr("LOT_SUR_GENTANKA") = 0
                                        dr("LOT_JUR_GENTANKA") = 0

                                        dr("LOT_NO") = .LOT_NO
                                        dr("LOT_RENBAN") = .LOT_RENBAN
                                        dr("NEW_LOT_RENBAN") = 0
                                        ' Lines matched through NYUSOUKO_CD, or a 711 line of a
                                        ' 714 slip, are always added as positive amounts whatever
                                        ' their own DENKU_CD.
                                        dr("Old_INSU") = .INSU
                                        dr("Old_JUR") = .JUR
                                        dr("New_INSU") = 0
                                        dr("New_JUR") = 0

                                        dt.Rows.Add(dr)

                                    End With

                                End If
                            End If
                        Next
                    End With
            End Select

            'LOTデータを展開
            Select Case m_Mode
                Case MyMode.Add_2, MyMode.Edit_2
                    ' iMaxRow is the last sheet row index; when m_GamenKyoka.RowAdd is on, the
                    ' last DanSuu-row block is left out of the scan.
                    iMaxRow = spd1_Main.RowCount - 1
                    If m_GamenKyoka.RowAdd Then
                        iMaxRow -= m_SpdInfo.DanSuu
                    End If

                    With m_SpdInfo
                        ' Each entry spans DanSuu sheet rows starting at iRow, and each field is
                        ' read at iRow plus its Fld().Dan offset. Example: RowCount 6, DanSuu 2,
                        ' RowAdd on gives iMaxRow 5 - 2 = 3; the loop runs 0 to 2 step 2, so
                        ' entries start at rows 0 and 2 and rows 4-5 are skipped.
                        For iRow As Integer = 0 To iMaxRow - .DanSuu + 1 Step .DanSuu
                            bDel = SpdComm.GetCellValue_Boolean(spd1_Main, iRow + .Fld(0).Dan, .Fld(0).Retu)
                            strHinCd = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(4).Dan, .Fld(4).Retu)
                            strKikaku = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(6).Dan, .Fld(6).Retu)
                            strLotNo = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(2).Dan, .Fld(2).Retu)
                            strLotRenban = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(3).Dan, .Fld(3).Retu)
                            strBikou = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(22).Dan, .Fld(22).Retu)
                            strMillNo = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(23).Dan, .Fld(23).Retu)
                            decInsu = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(15).Dan, .Fld(15).Retu)
                            decJur = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(17).Dan, .Fld(17).Retu)
                            decTanka = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(20).Dan, .Fld(20).Retu)
                            decSunpou1 = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(7).Dan, .Fld(7).Retu)
                            decSunpou2 = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(8).Dan, .Fld(8).Retu)
                            decSunpou3 = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(9).Dan, .Fld(9).Retu)
                            decSunpou4 = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(10).Dan, .Fld(10).Retu)
                            strTankaKbn = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(14).Dan, .Fld(14).Retu)
                            decKingaku = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(21).Dan, .Fld(21).Retu)

                            ' cboSyoriKbn decides the entry's warehouse: index 1 takes
                            ' txtNyuSoukoCd, index 4 takes the entry's own Fld(12) cell, and any
                            ' other index takes txtSyuSoukoCd.
                            Select Case cboSyoriKbn.SelectedIndex
                                Case 1
                                    strSoukoCd = txtNyuSoukoCd.Text.Trim
                                Case 4
                                    strSoukoCd = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(12).Dan, .Fld(12).Retu)
                                Case Else
                                    strSoukoCd = txtSyuSoukoCd.Text.Trim
                            End Select

                            ' Entries flagged in Fld(0), entries for another product or warehouse,
                            ' and entries with a blank lot number add nothing.
                            If Not bDel AndAlso strHinCd = PI_HinCd AndAlso strSoukoCd = PI_SoukoCd AndAlso strLotNo.Trim <> "" Then
                                ' An empty or non-numeric renban becomes 0 and is then handled as
                                ' a new lot below.
                                If IsNumeric(strLotRenban) Then
                                    iLotRenban = CInt(strLotRenban)
                                Else
                                    iLotRenban = 0
                                End If

                                If iLotRenban <> 0 Then
                                    dr = dt.NewRow
                                    dr("SOUKO_CD") = strSoukoCd
                                    dr("HIN_CD") = strHinCd
                                    dr("SUNPOU_1") = decSunpou1
                                    dr("SUNPOU_2") = decSunpou2
                                    dr("SUNPOU_3") = decSunpou3
                                    dr("SUNPOU_4") = decSunpou4
                                    dr("BIKOU") = ""
                                    dr("MILL_NO") = ""
                                    dr("KIKAKU") = ""
                                    dr("LOT_IN_YMD") = ""
                                    dr("LOT_SUR_GENTANKA") = 0
                                    dr("LOT_JUR_GENTANKA") = 0
                                    dr("LOT_NO") = strLotNo
                                    dr("LOT_RENBAN") = iLotRenban
                                    dr("NEW_LOT_RENBAN") = 0
                                    dr("Old_INSU") = 0
                                    dr("Old_JUR") = 0
                                    ' Only cboSyoriKbn index 1 adds grid amounts as positive;
                                    ' every other index, 4 included, negates them, so an entry of
                                    ' INSU 3 under index 0 gives New_INSU -3.
                                    Select Case cboSyoriKbn.SelectedIndex
                                        Case 1
                                            dr("New_INSU") = decInsu
                                            dr("New_JUR") = decJur
                                        Case Else
                                            dr("New_INSU") = decInsu * -1
                                            dr("New_JUR") = decJur * -1
                                    End Select
                                    dt.Rows.Add(dr)
                                Else
                                    ' A new lot keeps its BIKOU, MILL_NO, KIKAKU, the slip date
                                    ' and its computed unit costs as key columns; LOT_RENBAN 0
                                    ' together with the negative iretu marks it as not yet
                                    ' numbered.
                                    iretu -= 1
                                    dr = dt.NewRow
                                    ' When Fld(14) is "K", the Fld(20) price becomes the JUR unit
                                    ' cost and the INSU unit cost is the Fld(21) amount divided by
                                    ' INSU; otherwise the roles swap. A zero divisor gives a cost
                                    ' of 0 instead of a division error.
                                    If strTankaKbn = "K" Then
                                        If decInsu = 0 Then
                                            decSurGentanka = 0
                                        Else
                                            decSurGentanka = decKingaku / decInsu
                                        End If
                                        ' Example: an amount of 1000 over INSU 3 is 333.333...,
                                        ' which COM07_RoundDecimal then rounds as set by
                                        ' FK01.gKetaTANKA_SYOSU_CALC before it becomes part of the
                                        ' lot key.
                                        decSurGentanka = CDec(Com07.COM07_RoundDecimal(CDbl(decSurGentanka), FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False))
                                        decJurGentanka = decTanka
                                    Else
                                        decSurGentanka = decTanka
                                        If decJur = 0 Then
                                            decJurGentanka = 0
                                        Else
                                            decJurGentanka = decKingaku / decJur
                                        End If
                                        decJurGentanka = CDec(Com07.COM07_RoundDecimal(CDbl(decJurGentanka), FK01.gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False))
                                    End If
                                    dr("SOUKO_CD") = strSoukoCd
                                    dr("HIN_CD") = strHinCd
                                    dr("SUNPOU_1") = decSunpou1
                                    dr("SUNPOU_2") = decSunpou2
                                    dr("SUNPOU_3") = decSunpou3
                                    dr("SUNPOU_4") = decSunpou4
                                    dr("BIKOU") = strBikou
                                    dr("MILL_NO") = strMillNo
                                    dr("KIKAKU") = strKikaku
                                    ' The slip date text from txtDenYmd is stored as LOT_IN_YMD,
                                    ' so it is also part of the new lot's grouping key.
                                    dr("LOT_IN_YMD") = txtDenYmd.Text
                                    dr("LOT_SUR_GENTANKA") = decSurGentanka
                                    dr("LOT_JUR_GENTANKA") = decJurGentanka
                                    dr("LOT_NO") = strLotNo
                                    dr("LOT_RENBAN") = 0
                                    ' iretu is never reset within a call, so two new-lot entries
                                    ' with identical fields still form two separate groups.
                                    dr("NEW_LOT_RENBAN") = iretu
                                    dr("Old_INSU") = 0
                                    dr("Old_JUR") = 0
                                    Select Case cboSyoriKbn.SelectedIndex
                                        Case 1
                                            dr("New_INSU") = decInsu
                                            dr("New_JUR") = decJur
                                        Case Else
                                            dr("New_INSU") = decInsu * -1
                                            dr("New_JUR") = decJur * -1
                                    End Select
                                    dt.Rows.Add(dr)
                                End If
                            End If
                        Next
                    End With

                    ' Grouping takes two steps: ToTable yields the distinct keys, then Compute
                    ' sums each amount over the LotCalc rows that match all 15 keys.
                    Dim dv As New DataView(dt)
                    resDT = dv.ToTable(forWrite, grpkey)
                    resDT.Columns.Add("SUM_Old_INSU", GetType(Decimal))
                    resDT.Columns.Add("SUM_Old_JUR", GetType(Decimal))
                    resDT.Columns.Add("SUM_New_INSU", GetType(Decimal))
                    resDT.Columns.Add("SUM_New_JUR", GetType(Decimal))

                    For Each resRow As DataRow In resDT.Rows
                        ' Every key value, numeric ones included, is quoted in the filter text.
                        ' Example: a saved line with Old_INSU 10 and a grid entry with New_INSU -4
                        ' on the same lot give one row with SUM_Old_INSU 10 and SUM_New_INSU -4.
                        Dim strFilter As String = String.Format("SOUKO_CD = '{0}' AND HIN_CD = '{1}' AND SUNPOU_1 = '{2}' AND SUNPOU_2 = '{3}' AND SUNPOU_3 = '{4}' AND SUNPOU_4 = '{5}' AND BIKOU = '{6}' AND MILL_NO = '{7}' AND KIKAKU = '{8}' AND LOT_IN_YMD = '{9}' AND LOT_SUR_GENTANKA = '{10}' AND LOT_JUR_GENTANKA = '{11}' AND LOT_NO = '{12}' AND LOT_RENBAN = '{13}' AND NEW_LOT_RENBAN = '{14}'",
                                                                resRow("SOUKO_CD"), resRow("HIN_CD"), resRow("SUNPOU_1"), resRow("SUNPOU_2"), resRow("SUNPOU_3"), resRow("SUNPOU_4"),
                                                                resRow("BIKOU"), resRow("MILL_NO"), resRow("KIKAKU"), resRow("LOT_IN_YMD"), resRow("LOT_SUR_GENTANKA"), resRow("LOT_JUR_GENTANKA"),
                                                                resRow("LOT_NO"), resRow("LOT_RENBAN"), resRow("NEW_LOT_RENBAN"))
                        resRow("SUM_Old_INSU") = dt.Compute("SUM(Old_INSU)", strFilter)
                        resRow("SUM_Old_JUR") = dt.Compute("SUM(Old_JUR)", strFilter)
                        resRow("SUM_New_INSU") = dt.Compute("SUM(New_INSU)", strFilter)
                        resRow("SUM_New_JUR") = dt.Compute("SUM(New_JUR)", strFilter)
                    Next

                    ' PO_dt is set only in new and update modes; any other mode returns 0 with PO_dt
                    ' left as Nothing.
                    PO_dt = resDT
            End Select

            ' 0 is returned for every mode that gets here, whether or not PO_dt was filled.
            iRtn = 0

        Catch ex As Exception
            ' PO_dt is assigned only after all the grouping, so on this path it stays Nothing; the
            ' message holds the exception text plus this class and method name, and -255 is
            ' returned.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        CalcAllLotZaiko = iRtn

    End Function

End Class
