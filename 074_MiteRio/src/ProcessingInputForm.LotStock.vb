' Builds per-lot stock totals for one item and warehouse and opens a lot selection dialog with
' them. ShowLotZaikoBox gathers item, warehouse and lot data either from a stock list entry in
' m_ZaiInfoLst or from a record in the spd1_Main spreadsheet. It then calls CalcAllLotZaiko, which
' merges several sources into one working table. In edit modes these include the pre-edit detail
' and stock lines of m_MacOld, and in every mode they include the current sheet records and the
' stock list. That table is collapsed into one row per lot key with summed old and new quantities.
' The table is handed to FK13Lot.ShowSansyo, and the dialog's choice comes back in PO_SelLot. Both
' methods read shared form state (m_Mode, m_SpdInfo, m_ZaiInfoLst, m_GamenKyoka) and return 0 on
' success, 100 on cancel and -255 on failure.
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "定数"

#End Region

    'SPREAD制御情報

    '処理モード

    '現在の入力画面の編集許可情報

    '入力対象

    '変更前マクロ

#Region "在庫計算"
    ''' <summary>
    ''' 全てのロット在庫を計算する
    ''' </summary>
    Private Function CalcAllLotZaiko(ByVal PI_HinCd As String, ByVal PI_SoukoCd As String, ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' RtnCode becomes 0 only after every step has completed, so any exception returns -255
        ' with PO_ErrMsg filled in.
        Dim RtnCode As Integer = -255
        ' newLotRenban is never changed here, so every row that has no existing lot sequence gets
        ' NEW_LOT_RENBAN 0.
        Dim newLotRenban As Integer = 0
        Dim dt As DataTable
        Dim newRow As DataRow
        ' Passed as the distinct flag to DataView.ToTable, so the result keeps one row per unique
        ' combination of the Arrang columns.
        Dim subtotal As Boolean = True

        ' Arrangが必要なスト
        Dim Arrang As String() =
                        {
                        "SOUKO_CD",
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
        ' Holds the grouped key rows plus four SUM_ columns and is assigned only in the Add2/Edit2
        ' branch below.
        Dim resultTable As DataTable

        Try
            PO_ErrMsg = ""

            ' Trimming matters because every later match uses plain equality, while values read
            ' from the sheet, m_MacOld and m_ZaiInfoLst are compared untrimmed, so a stored code
            ' with padding will not match.
            PI_HinCd = PI_HinCd.Trim
            PI_SoukoCd = PI_SoukoCd.Trim

            ' Cleared first so the caller gets Nothing unless the grouping step completes.
            PO_dt = Nothing

            Dim lotDs As New DataSet
            ' The working table holds one row per source line. The fifteen columns up to
            ' NEW_LOT_RENBAN form the grouping key, and the four Old_/New_ columns hold the signed
            ' quantities that are summed per key.
            dt = lotDs.Tables.Add("LotCalc")

            With dt

                .Columns.Add("SOUKO_CD", Type.GetType("System.String"))
                .Columns.Add("HIN_CD", Type.GetType("System.String"))
                .Columns.Add("SUNPOU_1", Type.GetType("System.Decimal"))
                .Columns.Add("SUNPOU_2", Type.GetType("System.Decimal"))
                .Columns.Add("SUNPOU_3", Type.GetType("System.Decimal"))
                .Columns.Add("SUNPOU_4", Type.GetType("System.Decimal"))
                .Columns.Add("BIKOU", Type.GetType("System.String"))
                .Columns.Add("MILL_NO", Type.GetType("System.String"))
                .Columns.Add("KIKAKU", Type.GetType("System.String"))
                .Columns.Add("LOT_IN_YMD", Type.GetType("System.String"))
                .Columns.Add("LOT_SUR_GENTANKA", Type.GetType("System.Decimal"))
                .Columns.Add("LOT_JUR_GENTANKA", Type.GetType("System.Decimal"))
                .Columns.Add("LOT_NO", Type.GetType("System.String"))
                .Columns.Add("LOT_RENBAN", Type.GetType("System.Int32"))
                .Columns.Add("NEW_LOT_RENBAN", Type.GetType("System.Int32"))
                ' Old_ columns carry quantities from before the edit and New_ columns carry
                ' current values; each source row fills one pair and leaves the other pair at 0.
                .Columns.Add("Old_INSU", Type.GetType("System.Decimal"))
                .Columns.Add("Old_JUR", Type.GetType("System.Decimal"))
                .Columns.Add("New_INSU", Type.GetType("System.Decimal"))
                .Columns.Add("New_JUR", Type.GetType("System.Decimal"))


                '部位
                Select Case m_Mode
                    ' Only these modes read the pre-edit state in m_MacOld, so Add2 contributes no
                    ' Old_ quantities.
                    Case MyMode.Edit2, MyMode.QuickEditWithAutoUnload
                        For i As Integer = 0 To m_MacOld.DetailLines.Count - 1
                            ' Lines with LOT_RENBAN 0 are skipped because they do not refer to an
                            ' existing lot.
                            If m_MacOld.DetailLines(i).SOUKO_CD = PI_SoukoCd AndAlso m_MacOld.DetailLines(i).HIN_CD = PI_HinCd AndAlso m_MacOld.DetailLines(i).LOT_RENBAN <> 0 Then
                                With m_MacOld.DetailLines(i)

                                    newRow = dt.NewRow

                                    newRow.Item("SOUKO_CD") = .SOUKO_CD
                                    newRow.Item("HIN_CD") = .HIN_CD
                                    newRow.Item("SUNPOU_1") = .SUNPOU_1
                                    newRow.Item("SUNPOU_2") = .SUNPOU_2
                                    ' For existing-lot rows, SUNPOU_3 and the descriptive columns
                                    ' are fixed to 0 or empty. Rows for the same lot from
                                    ' different sources therefore share one grouping key and are
                                    ' summed together.
                                    newRow.Item("SUNPOU_3") = 0
                                    newRow.Item("SUNPOU_4") = .SUNPOU_4
                                    newRow.Item("BIKOU") = ""
                                    newRow.Item("MILL_NO") = ""
                                    newRow.Item("KIKAKU") = ""
                                    newRow.Item("LOT_IN_YMD") = ""
                                    newRow.Item("LOT_SUR_GENTANKA") = 0
                                    newRow.Item("LOT_JUR_GENTANKA") = 0
                                    newRow.Item("LOT_NO") = .LOT_NO
                                    newRow.Item("LOT_RENBAN") = .LOT_RENBAN
                                    newRow.Item("NEW_LOT_RENBAN") = 0
                                    ' Detail lines enter with their stored quantity and weight,
                                    ' keeping the stored sign.
                                    newRow.Item("Old_INSU") = .INSU
                                    newRow.Item("Old_JUR") = .JUR
                                    newRow.Item("New_INSU") = 0
                                    newRow.Item("New_JUR") = 0

                                    dt.Rows.Add(newRow)

                                End With
                            End If
                        Next

                End Select

                '材料
                Select Case m_Mode
                    Case MyMode.Edit2, MyMode.QuickEditWithAutoUnload
                        For i As Integer = 0 To m_MacOld.StockLines.Count - 1
                            If m_MacOld.StockLines(i).SOUKO_CD = PI_SoukoCd AndAlso m_MacOld.StockLines(i).HIN_CD = PI_HinCd AndAlso m_MacOld.StockLines(i).LOT_RENBAN <> 0 Then
                                With m_MacOld.StockLines(i)

                                    newRow = dt.NewRow

                                    newRow.Item("SOUKO_CD") = .SOUKO_CD
                                    newRow.Item("HIN_CD") = .HIN_CD
                                    newRow.Item("SUNPOU_1") = .SUNPOU_1
                                    newRow.Item("SUNPOU_2") = .SUNPOU_2
                                    newRow.Item("SUNPOU_3") = 0
                                    newRow.Item("SUNPOU_4") = .SUNPOU_4
                                    newRow.Item("BIKOU") = ""
                                    newRow.Item("MILL_NO") = ""
                                    newRow.Item("KIKAKU") = ""
                                    newRow.Item("LOT_IN_YMD") = ""
                                    newRow.Item("LOT_SUR_GENTANKA") = 0
                                    newRow.Item("LOT_JUR_GENTANKA") = 0
                                    newRow.Item("LOT_NO") = .LOT_NO
                                    newRow.Item("LOT_RENBAN") = .LOT_RENBAN
                                    newRow.Item("NEW_LOT_RENBAN") = 0
                                    ' Stock lines enter negated, the opposite sign to detail
                                    ' lines. For example, detail INSU 10 and stock INSU 4 on the
                                    ' same lot key give SUM_Old_INSU 10 + (-4) = 6.
                                    newRow.Item("Old_INSU") = .INSU * -1
                                    newRow.Item("Old_JUR") = .JUR * -1
                                    newRow.Item("New_INSU") = 0
                                    newRow.Item("New_JUR") = 0

                                    dt.Rows.Add(newRow)

                                End With
                            End If
                        Next

                End Select
                ' Only Add2 and Edit2 reach this block, and only this block sets PO_dt. In any
                ' other mode, including QuickEditWithAutoUnload, the method returns 0 with PO_dt left
                ' Nothing, so callers must handle that case.
                Select Case m_Mode
                    Case MyMode.Add2, MyMode.Edit2

                        '画面からデータ取得
                        Dim i As Integer
                        Dim ItemKBN As Boolean
                        Dim loopend As Integer

                        Dim MY_SOUKO_CD As String
                        Dim MY_HIN_CD As String
                        Dim MY_KIKAKU As String
                        Dim MY_LOT_NO As String
                        Dim MY_LOT_RENBAN As String
                        Dim MY_BIKOU As String
                        Dim MY_INSU As Decimal
                        Dim MY_JUR As Decimal
                        Dim MY_YOTEISU As Decimal
                        Dim SUNPOU_1 As Decimal
                        Dim SUNPOU_2 As Decimal
                        Dim SUNPOU_3 As Decimal
                        Dim SUNPOU_4 As Decimal
                        Dim A_LOT_RENBAN As Integer
                        Dim A_GENTANKA As Decimal
                        Dim G_TANKA_KBN As String

                        ' loopend is the last sheet row index that holds record data.
                        loopend = (spd1_Main.RowCount - 1)

                        ' When row adding is allowed, the final DanSuu rows are the blank entry
                        ' record and are excluded; for example, RowCount 12 and DanSuu 2 give
                        ' loopend 11 - 2 = 9.
                        If m_GamenKyoka.RowAdd = True Then
                            '増し行
                            loopend = loopend - m_SpdInfo.DanSuu
                        End If

                        With m_SpdInfo

                            ' Each record spans DanSuu sheet rows, so i visits record start rows.
                            ' With loopend 9 and DanSuu 2 the bound is 8, and i takes 0, 2, 4, 6
                            ' and 8, covering rows 0 to 9.
                            For i = 0 To loopend - .DanSuu + 1 Step .DanSuu

                                ' Every cell is addressed as record start i plus the field's Dan
                                ' row offset, at column Retu, both taken from m_SpdInfo.
                                ItemKBN = SpdComm.GetCellValue_Boolean(spd1_Main, i + .Fld(FieldId.DelChk).Dan, .Fld(FieldId.DelChk).Retu)
                                MY_HIN_CD = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(FieldId.HIN_CD).Dan, .Fld(FieldId.HIN_CD).Retu)
                                MY_KIKAKU = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(FieldId.KIKAKU).Dan, .Fld(FieldId.KIKAKU).Retu)
                                MY_SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(FieldId.SOUKO_CD).Dan, .Fld(FieldId.SOUKO_CD).Retu)
                                MY_LOT_NO = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(FieldId.LOT_NO).Dan, .Fld(FieldId.LOT_NO).Retu)
                                MY_LOT_RENBAN = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(FieldId.LOT_RENBAN).Dan, .Fld(FieldId.LOT_RENBAN).Retu)
                                MY_BIKOU = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(FieldId.BIKOU).Dan, .Fld(FieldId.BIKOU).Retu)
                                MY_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(FieldId.INSU).Dan, .Fld(FieldId.INSU).Retu)
                                MY_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(FieldId.JUR).Dan, .Fld(FieldId.JUR).Retu)
                                A_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(FieldId.GENTANKA).Dan, .Fld(FieldId.GENTANKA).Retu)
                                SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(FieldId.SUNPOU_1).Dan, .Fld(FieldId.SUNPOU_1).Retu)
                                SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(FieldId.SUNPOU_2).Dan, .Fld(FieldId.SUNPOU_2).Retu)
                                SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(FieldId.SUNPOU_4).Dan, .Fld(FieldId.SUNPOU_4).Retu)
                                G_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(FieldId.G_TANKA_KBN).Dan, .Fld(FieldId.G_TANKA_KBN).Retu)

                                ' Records ticked in the DelChk cell, records for another item or
                                ' warehouse and records with a blank lot number are all ignored.
                                If ItemKBN = False AndAlso MY_HIN_CD = PI_HinCd AndAlso MY_SOUKO_CD = PI_SoukoCd AndAlso MY_LOT_NO.Trim <> "" Then

                                    ' A blank or non-numeric lot sequence counts as 0, which sends
                                    ' the record to the new-lot branch below.
                                    If IsNumeric(MY_LOT_RENBAN) Then
                                        A_LOT_RENBAN = CInt(MY_LOT_RENBAN)
                                    Else
                                        A_LOT_RENBAN = 0
                                    End If

                                    ' Existing lot: the row has the same key shape as the m_MacOld
                                    ' rows, so the current sheet value lands in New_ for the same
                                    ' key that holds the Old_ value.
                                    If A_LOT_RENBAN <> 0 Then

                                        newRow = dt.NewRow

                                        newRow.Item("SOUKO_CD") = MY_SOUKO_CD
                                        newRow.Item("HIN_CD") = MY_HIN_CD
                                        newRow.Item("SUNPOU_1") = SUNPOU_1
                                        newRow.Item("SUNPOU_2") = SUNPOU_2
                                        newRow.Item("SUNPOU_3") = SUNPOU_3
                                        newRow.Item("SUNPOU_4") = SUNPOU_4
                                        newRow.Item("BIKOU") = ""
                                        newRow.Item("MILL_NO") = ""
                                        newRow.Item("KIKAKU") = ""
                                        newRow.Item("LOT_IN_YMD") = ""
                                        newRow.Item("LOT_SUR_GENTANKA") = 0
                                        newRow.Item("LOT_JUR_GENTANKA") = 0
                                        newRow.Item("LOT_NO") = MY_LOT_NO
                                        newRow.Item("LOT_RENBAN") = A_LOT_RENBAN
                                        newRow.Item("NEW_LOT_RENBAN") = 0
                                        newRow.Item("Old_INSU") = 0
                                        newRow.Item("Old_JUR") = 0
                                        ' Existing-lot records from the sheet enter with their
                                        ' sign as entered, unlike the new-lot rows further down.
                                        newRow.Item("New_INSU") = MY_INSU
                                        newRow.Item("New_JUR") = MY_JUR

                                        dt.Rows.Add(newRow)

                                    Else

                                        ' New lot: the row carries remarks, KIKAKU, the document
                                        ' date and computed unit costs, with LOT_RENBAN 0. It
                                        ' never shares a key with an existing-lot row, because
                                        ' those always have a nonzero LOT_RENBAN.
                                        newRow = dt.NewRow

                                        Dim G_TANKA_SUR As Decimal
                                        Dim G_TANKA_JUR As Decimal

                                        '原単位 / 在庫数量（素材）
                                        If G_TANKA_KBN = "K" Then

                                            '原単位区分が”数量”の場合
                                            'NEW在庫(素材)数量
                                            'NEW在庫(素材)重量
                                            If MY_INSU = 0 Then
                                                ' The zero check avoids a division by zero when the
                                                ' piece count is 0.
                                                G_TANKA_SUR = 0
                                            Else
                                                ' The quantity-based unit cost is MY_YOTEISU divided
                                                ' by the piece count.
                                                G_TANKA_SUR = MY_YOTEISU / MY_INSU
                                            End If

                                            ' Rounded to FK01.gKetaTANKA_SYOSU_CALC decimal places
                                            ' with the UpDown mode of Com07; the value passes
                                            ' through Double for the call.
                                            G_TANKA_SUR = Com07.COM07_RoundDecimal(CDbl(G_TANKA_SUR),
                                                                                   FK01.gKetaTANKA_SYOSU_CALC,
                                                                                   Com07.Com07_RoundKbn.UpDown,
                                                                                   False)

                                            ' With class "K" the weight-based cost is taken
                                            ' unchanged from the GENTANKA cell.
                                            G_TANKA_JUR = A_GENTANKA
                                        Else
                                            'NEW在庫用予定数USE
                                            G_TANKA_SUR = A_GENTANKA
                                            '重量で在庫を計算する場合
                                            'NEW在庫(素材)数量
                                            'NEW在庫(素材)重量
                                            If MY_JUR = 0 Then
                                                ' Any G_TANKA_KBN other than "K", including blank,
                                                ' takes this path. The quantity cost comes from
                                                ' GENTANKA, and the weight cost is divided by
                                                ' MY_JUR, with the same guard against 0.
                                                G_TANKA_JUR = 0
                                            Else
                                                G_TANKA_JUR = MY_YOTEISU / MY_JUR
                                            End If
                                            ' Same rounding as the quantity-based cost, to
                                            ' FK01.gKetaTANKA_SYOSU_CALC places.
                                            G_TANKA_JUR = Com07.COM07_RoundDecimal(CDbl(G_TANKA_JUR),
                                                                                   FK01.gKetaTANKA_SYOSU_CALC,
                                                                                   Com07.Com07_RoundKbn.UpDown,
                                                                                   False)

                                        End If

                                        newRow.Item("SOUKO_CD") = MY_SOUKO_CD
                                        newRow.Item("HIN_CD") = MY_HIN_CD
                                        newRow.Item("SUNPOU_1") = SUNPOU_1
                                        newRow.Item("SUNPOU_2") = SUNPOU_2
                                        newRow.Item("SUNPOU_3") = SUNPOU_3
                                        newRow.Item("SUNPOU_4") = SUNPOU_4
                                        newRow.Item("BIKOU") = MY_BIKOU
                                        newRow.Item("MILL_NO") = ""
                                        newRow.Item("KIKAKU") = MY_KIKAKU
                                        ' New-lot rows take the document date from txtDenYmd;
                                        ' existing-lot rows keep this column empty.
                                        newRow.Item("LOT_IN_YMD") = txtDenYmd.Text
                                        newRow.Item("LOT_SUR_GENTANKA") = G_TANKA_SUR
                                        newRow.Item("LOT_JUR_GENTANKA") = G_TANKA_JUR
                                        newRow.Item("LOT_NO") = MY_LOT_NO
                                        newRow.Item("LOT_RENBAN") = 0
                                        newRow.Item("NEW_LOT_RENBAN") = newLotRenban
                                        newRow.Item("Old_INSU") = 0
                                        newRow.Item("Old_JUR") = 0
                                        ' New-lot rows from the sheet enter negated, the opposite
                                        ' sign to existing-lot records from the sheet.
                                        newRow.Item("New_INSU") = MY_INSU * -1
                                        newRow.Item("New_JUR") = MY_JUR * -1

                                        dt.Rows.Add(newRow)
                                    End If

                                End If
                            Next
                        End With

                        ' The stock list is merged with the same rules as the sheet, and entries
                        ' with a blank item code are skipped as well.
                        For a_TopRow As Integer = 0 To m_ZaiInfoLst.Count - 1
                            MY_HIN_CD = m_ZaiInfoLst(a_TopRow).HIN_CD
                            MY_KIKAKU = m_ZaiInfoLst(a_TopRow).KIKAKU
                            MY_SOUKO_CD = m_ZaiInfoLst(a_TopRow).SOUKO_CD
                            MY_LOT_NO = m_ZaiInfoLst(a_TopRow).LOT_NO
                            ' The numeric LOT_RENBAN is turned into text here and parsed back
                            ' below, so a value of 0 still takes the new-lot branch.
                            MY_LOT_RENBAN = m_ZaiInfoLst(a_TopRow).LOT_RENBAN
                            MY_BIKOU = m_ZaiInfoLst(a_TopRow).BIKOU
                            MY_INSU = m_ZaiInfoLst(a_TopRow).INSU
                            MY_JUR = m_ZaiInfoLst(a_TopRow).JUR
                            A_GENTANKA = m_ZaiInfoLst(a_TopRow).GENTANKA
                            SUNPOU_1 = m_ZaiInfoLst(a_TopRow).SUNPOU_1
                            SUNPOU_2 = m_ZaiInfoLst(a_TopRow).SUNPOU_2
                            SUNPOU_4 = m_ZaiInfoLst(a_TopRow).SUNPOU_4
                            G_TANKA_KBN = m_ZaiInfoLst(a_TopRow).G_TANKA_KBN

                            ' Same filter as the sheet, except that there is no delete tick and
                            ' blank item codes are excluded explicitly.
                            If MY_HIN_CD.Trim <> "" AndAlso MY_HIN_CD = PI_HinCd AndAlso MY_SOUKO_CD = PI_SoukoCd AndAlso MY_LOT_NO.Trim <> "" Then

                                If IsNumeric(MY_LOT_RENBAN) Then
                                    A_LOT_RENBAN = CInt(MY_LOT_RENBAN)
                                Else
                                    A_LOT_RENBAN = 0
                                End If

                                If A_LOT_RENBAN <> 0 Then

                                    newRow = dt.NewRow

                                    newRow.Item("SOUKO_CD") = MY_SOUKO_CD
                                    newRow.Item("HIN_CD") = MY_HIN_CD
                                    newRow.Item("SUNPOU_1") = SUNPOU_1
                                    newRow.Item("SUNPOU_2") = SUNPOU_2
                                    newRow.Item("SUNPOU_3") = SUNPOU_3
                                    newRow.Item("SUNPOU_4") = SUNPOU_4
                                    newRow.Item("BIKOU") = ""
                                    newRow.Item("MILL_NO") = ""
                                    newRow.Item("KIKAKU") = ""
                                    newRow.Item("LOT_IN_YMD") = ""
                                    newRow.Item("LOT_SUR_GENTANKA") = 0
                                    newRow.Item("LOT_JUR_GENTANKA") = 0
                                    newRow.Item("LOT_NO") = MY_LOT_NO
                                    newRow.Item("LOT_RENBAN") = A_LOT_RENBAN
                                    newRow.Item("NEW_LOT_RENBAN") = 0
                                    newRow.Item("Old_INSU") = 0
                                    newRow.Item("Old_JUR") = 0
                                    ' Unlike existing-lot records from the sheet, stock list
                                    ' entries for an existing lot enter negated. For example, a
                                    ' sheet record with INSU 8 and a stock entry with INSU 3 on
                                    ' the same lot key give SUM_New_INSU 8 + (-3) = 5.
                                    newRow.Item("New_INSU") = MY_INSU * -1
                                    newRow.Item("New_JUR") = MY_JUR * -1

                                    dt.Rows.Add(newRow)


                                Else

                                    ' New-lot stock entries are built exactly like new-lot sheet
                                    ' records, including the unit cost rules and the document
                                    ' date.
                                    newRow = dt.NewRow

                                    Dim G_TANKA_SUR As Decimal
                                    Dim G_TANKA_JUR As Decimal

                                    '原単位 / 在庫数量（素材）
                                    If G_TANKA_KBN = "K" Then

                                        'NEW在庫(素材)数量
                                        'NEW在庫(素材)重量
                                        If MY_INSU = 0 Then
                                            G_TANKA_SUR = 0
                                        Else
                                            ' Quantity-based cost, divided by the piece count only
                                            ' when that count is nonzero, then rounded as for the
                                            ' sheet.
                                            G_TANKA_SUR = MY_YOTEISU / MY_INSU
                                        End If

                                        G_TANKA_SUR = Com07.COM07_RoundDecimal(CDbl(G_TANKA_SUR),
                                                                               FK01.gKetaTANKA_SYOSU_CALC,
                                                                               Com07.Com07_RoundKbn.UpDown,
                                                                               False)
                                        G_TANKA_JUR = A_GENTANKA

                                    Else
                                        'NEW在庫用予定数USE
                                        G_TANKA_SUR = A_GENTANKA
                                        '重量で在庫を計算する場合
                                        'NEW在庫(素材)数量
                                        'NEW在庫(素材)重量
                                        If MY_JUR = 0 Then
                                            G_TANKA_JUR = 0
                                        Else
                                            ' Weight-based cost, divided by the weight only when
                                            ' that weight is nonzero.
                                            G_TANKA_JUR = MY_YOTEISU / MY_JUR
                                        End If
                                        G_TANKA_JUR = Com07.COM07_RoundDecimal(CDbl(G_TANKA_JUR),
                                                                               FK01.gKetaTANKA_SYOSU_CALC,
                                                                               Com07.Com07_RoundKbn.UpDown,
                                                                               False)
                                    End If

                                    newRow.Item("SOUKO_CD") = MY_SOUKO_CD
                                    newRow.Item("HIN_CD") = MY_HIN_CD
                                    newRow.Item("SUNPOU_1") = SUNPOU_1
                                    newRow.Item("SUNPOU_2") = SUNPOU_2
                                    newRow.Item("SUNPOU_3") = SUNPOU_3
                                    newRow.Item("SUNPOU_4") = SUNPOU_4
                                    newRow.Item("BIKOU") = MY_BIKOU
                                    newRow.Item("MILL_NO") = ""
                                    newRow.Item("KIKAKU") = MY_KIKAKU
                                    newRow.Item("LOT_IN_YMD") = txtDenYmd.Text
                                    newRow.Item("LOT_SUR_GENTANKA") = G_TANKA_SUR
                                    newRow.Item("LOT_JUR_GENTANKA") = G_TANKA_JUR
                                    newRow.Item("LOT_NO") = MY_LOT_NO
                                    newRow.Item("LOT_RENBAN") = 0
                                    newRow.Item("NEW_LOT_RENBAN") = newLotRenban
                                    newRow.Item("Old_INSU") = 0
                                    newRow.Item("Old_JUR") = 0
                                    newRow.Item("New_INSU") = MY_INSU * -1
                                    newRow.Item("New_JUR") = MY_JUR * -1

                                    dt.Rows.Add(newRow)

                                End If
                            End If
                        Next

                        Dim dv As DataView = New DataView(dt)
                        ' ToTable with distinct True and the Arrang columns yields one row per
                        ' unique key and drops the Old_/New_ columns. For example, three working
                        ' rows for lot A/1 and one for A/2 become two rows.
                        resultTable = dv.ToTable(subtotal, Arrang)

                        ' The four sum columns are added empty and filled per key in the loop
                        ' below.
                        resultTable.Columns.Add("SUM_Old_INSU", GetType(Decimal))
                        resultTable.Columns.Add("SUM_Old_JUR", GetType(Decimal))
                        resultTable.Columns.Add("SUM_New_INSU", GetType(Decimal))
                        resultTable.Columns.Add("SUM_New_JUR", GetType(Decimal))

                        For Each row As DataRow In resultTable.Rows
                            ' The filter rebuilds the row's full fifteen-column key. Text values
                            ' have single quotes doubled so they stay valid DataColumn expression
                            ' literals, and numeric values are also written in quotes against the
                            ' typed columns.
                            Dim filterString As String = String.Format("SOUKO_CD = '{0}' AND HIN_CD = '{1}' AND SUNPOU_1 = '{2}' AND SUNPOU_2 = '{3}' AND SUNPOU_3 = '{4}' AND SUNPOU_4 = '{5}' AND BIKOU = '{6}' AND MILL_NO = '{7}' AND KIKAKU = '{8}' AND LOT_IN_YMD = '{9}' AND LOT_SUR_GENTANKA = '{10}' AND LOT_JUR_GENTANKA = '{11}' AND LOT_NO = '{12}' AND LOT_RENBAN = '{13}' AND NEW_LOT_RENBAN = '{14}'",
                                                                        row("SOUKO_CD").ToString().Replace("'", "''"),
                                                                        row("HIN_CD").ToString().Replace("'", "''"),
                                                                        row("SUNPOU_1"),
                                                                        row("SUNPOU_2"),
                                                                        row("SUNPOU_3"),
                                                                        row("SUNPOU_4"),
                                                                        row("BIKOU").ToString().Replace("'", "''"),
                                                                        row("MILL_NO").ToString().Replace("'", "''"),
                                                                        row("KIKAKU").ToString().Replace("'", "''"),
                                                                        row("LOT_IN_YMD").ToString().Replace("'", "''"),
                                                                        row("LOT_SUR_GENTANKA"),
                                                                        row("LOT_JUR_GENTANKA"),
                                                                        row("LOT_NO").ToString().Replace("'", "''"),
                                                                        row("LOT_RENBAN"),
                                                                        row("NEW_LOT_RENBAN"))

                            ' Compute sums over every working row that matches the key. Each key
                            ' was taken from dt, so at least its own source row matches; for
                            ' example, Old_INSU values 10 and -4 under one key give 6.
                            row("SUM_Old_INSU") = dt.Compute("SUM(Old_INSU)", filterString)
                            row("SUM_Old_JUR") = dt.Compute("SUM(Old_JUR)", filterString)
                            row("SUM_New_INSU") = dt.Compute("SUM(New_INSU)", filterString)
                            row("SUM_New_JUR") = dt.Compute("SUM(New_JUR)", filterString)
                        Next

                        ' The caller receives the grouped table, not the working table, so
                        ' individual source rows are not visible to it.
                        PO_dt = resultTable

                End Select

            End With

            RtnCode = 0

        Catch ex As Exception
            ' A trace taken here has the current method at frame 0, so the message ends with this
            ' type and method name after the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                        sf.GetMethod().Name

        End Try

        ' 0 after full success, -255 after an exception; PO_ErrMsg is empty on success.
        Return RtnCode

    End Function

    ''' <summary>
    ''' ロット在庫選択ボックスを表示する
    ''' </summary>
    Private Function ShowLotZaikoBox(ByVal PI_FirstRow As Integer,
                                     ByVal PI_ZaiInput As Boolean,
                                     ByVal PI_CanSelect As Boolean,
                                     ByRef PO_SelLot As FK13Lot.gtypFK13SelLot,
                                     Optional ByVal PI_SearchLotNo As String = "") As Integer

        ' -255 is returned for errors and for any dialog result other than 0 or 100.
        Dim RtnCode As Integer = -255
        Dim Ret As Integer
        Dim ErrMsg As String = ""
        Dim LOT_RENBAN_STR As String
        Dim typArg As New FK13Lot.gtypFK13LotZaikoArg

        Try
            ' Cleared at entry so no stale selection reaches the caller if the method exits early.
            PO_SelLot.Initialize()

            typArg.Initialize()
            ' PI_ZaiInput chooses the argument source: either the stock list entry at index
            ' PI_FirstRow, or the sheet record whose first row is PI_FirstRow.
            If PI_ZaiInput = True Then

                ' The entry being looked up is kept in the form field _currentStockLine, so it is
                ' still available after this call returns.
                _currentStockLine = m_ZaiInfoLst(PI_FirstRow)

                typArg.HIN_CD = _currentStockLine.HIN_CD
                typArg.HIN_NM1 = _currentStockLine.HIN_NM1
                ' In both branches KIKAKU is passed as HIN_NM2.
                typArg.HIN_NM2 = _currentStockLine.KIKAKU
                typArg.SUNPOU_1 = _currentStockLine.SUNPOU_1
                typArg.SUNPOU_2 = _currentStockLine.SUNPOU_2
                typArg.SUNPOU_4 = _currentStockLine.SUNPOU_4
                typArg.SOUKO_CD = _currentStockLine.SOUKO_CD
                typArg.SOUKO_RM = _currentStockLine.SOUKO_RM
                ' A LOT_RENBAN of 0 becomes an empty string, which fails IsNumeric below and
                ' leaves no initial selection.
                If _currentStockLine.LOT_RENBAN = 0 Then
                    LOT_RENBAN_STR = ""
                Else
                    LOT_RENBAN_STR = CStr(_currentStockLine.LOT_RENBAN)
                End If
                typArg.LotNoAimai = PI_SearchLotNo

            Else

                With m_SpdInfo

                    ' Sheet cells are addressed the same way as in CalcAllLotZaiko, as record
                    ' start plus the Dan offset, at column Retu.
                    typArg.HIN_CD = SpdComm.GetCellValue_String(spd1_Main,
                                                                PI_FirstRow + .Fld(FieldId.HIN_CD).Dan,
                                                                .Fld(FieldId.HIN_CD).Retu)
                    typArg.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main,
                                                                PI_FirstRow + .Fld(FieldId.HIN_NM1).Dan,
                                                                .Fld(FieldId.HIN_NM1).Retu)
                    typArg.HIN_NM2 = SpdComm.GetCellValue_String(spd1_Main,
                                                                PI_FirstRow + .Fld(FieldId.KIKAKU).Dan,
                                                                .Fld(FieldId.KIKAKU).Retu)
                    typArg.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                                PI_FirstRow + .Fld(FieldId.SUNPOU_1).Dan,
                                                                .Fld(FieldId.SUNPOU_1).Retu)

                    typArg.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                                PI_FirstRow + .Fld(FieldId.SUNPOU_2).Dan,
                                                                .Fld(FieldId.SUNPOU_2).Retu)

                    typArg.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                                PI_FirstRow + .Fld(FieldId.SUNPOU_4).Dan,
                                                                .Fld(FieldId.SUNPOU_4).Retu)

                    typArg.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main,
                                                                  PI_FirstRow + .Fld(FieldId.SOUKO_CD).Dan,
                                                                  .Fld(FieldId.SOUKO_CD).Retu)
                    typArg.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main,
                                                                  PI_FirstRow + .Fld(FieldId.SOUKO_RM).Dan,
                                                                  .Fld(FieldId.SOUKO_RM).Retu)

                    ' Read as text so that a blank cell simply leaves InitSel_LOT_RENBAN unset.
                    LOT_RENBAN_STR = SpdComm.GetCellValue_String(spd1_Main,
                                                                 PI_FirstRow + .Fld(FieldId.LOT_RENBAN).Dan,
                                                                 .Fld(FieldId.LOT_RENBAN).Retu)

                    typArg.LotNoAimai = PI_SearchLotNo
                End With
            End If

            typArg.CanSelect = PI_CanSelect

            ' Only a numeric lot sequence preselects a lot; a number too large for Integer makes
            ' CInt throw, which lands in Catch.
            If IsNumeric(LOT_RENBAN_STR) = True Then
                typArg.InitSel_LOT_RENBAN = CInt(LOT_RENBAN_STR)
            End If

            ' Must run after HIN_CD and SOUKO_CD are filled in, because those values choose the
            ' lots. The per-lot totals go straight into typArg.dtMainSpdInfo for the dialog.
            Ret = CalcAllLotZaiko(typArg.HIN_CD, typArg.SOUKO_CD, typArg.dtMainSpdInfo, ErrMsg)

            ' ErrMsg already holds CalcAllLotZaiko's message here, and the Finally block shows it.
            If Ret < 0 Then
                Exit Try
            End If

            ' Only in Edit2 does the dialog also receive the code "K" and the DATA_NO of m_Target.
            If m_Mode = MyMode.Edit2 Then
                typArg.JogaiDenBnrCd = "K"
                typArg.JogaiDataNo = m_Target.DATA_NO
            End If

            ' ShowSansyo fills PO_SelLot; a result of 0 means a lot was chosen and 100 means the
            ' dialog was cancelled.
            Ret = FK13Lot.ShowSansyo(Me, typArg, PO_SelLot, 0, False)

            ' Any nonzero result clears the selection. Only 100 gives RtnCode 100; other codes
            ' keep -255 without a message, because ErrMsg is still empty.
            If Ret <> 0 Then
                If Ret = 100 Then
                    'キャンセル
                    RtnCode = 100
                End If
                PO_SelLot.Initialize()
                Exit Try
            End If

            If Ret = 0 Then
                ' The update button is enabled only after a lot has been chosen.
                Call ChangeKosinBtnStateToCanUse()
            End If

            RtnCode = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                     sf.GetMethod().Name
        Finally

            ' Shows errors from this method's Catch and from CalcAllLotZaiko alike; a cancel or a
            ' successful selection shows nothing.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' 0 means PO_SelLot holds the chosen lot; 100 and -255 both return a cleared PO_SelLot.
        Return RtnCode

    End Function

#End Region

End Class
