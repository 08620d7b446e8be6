' Builds the order-number cost table on the two-sheet spread, from DataTables already loaded into
' m_ds. ShowData_Gokei fills sheet 0 with one summary row per entry in the JYU_NO table, then a
' grand-total row. ShowData_Meisai fills sheet 1 with a header row per entry, followed by detail
' rows written by ShowData_MeisaiUri or ShowData_MeisaiJyu and by ShowData_MeisaiSir. The two
' display methods share m_Joken (UriTiahi picks sales or orders; Tyohyo picks per-line or
' per-order), the running totals in m_KeiTotal and m_KeiJyuNo, and the m_frmSyori progress/cancel
' dialog. Option Strict Off lets the Object results of DataTable.Compute and DataRow items be
' assigned straight to String and Decimal variables.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_LU51_001
    Inherits MiteRio.FRM_COM01_001

    '********************************************************************************
    '*  処理概要：  合計表示の場合、データを取得してスプレッドに表示する
    '*
    '*  戻り値　：　０ｏｒ１　：　正常
    '*          ：　−１　　　：　エラー
    '********************************************************************************
    Private Function ShowData_Gokei() As Integer

        Dim strMsg As String = ""
        ' Holds each DataTable.Compute result, which is DBNull when no row matches the filter, so
        ' every use is checked with IsDBNull before assignment.
        Dim objTemp As Object = Nothing

        Dim strDenYmd As String
        Dim curKinUriage As Decimal
        Dim curKinSir As Decimal
        Dim curKinSyukko As Decimal
        Dim curKinGenka_Z As Decimal
        Dim curKinGenka_P As Decimal
        Dim curKinGenka_KAKO As Decimal
        Dim curKinGenka As Decimal  '在庫費は入れない

        Dim intSpdRow As Integer
        ' Stays -255 unless the whole method finishes, so cancel, exceptions and early exits all
        ' return -255.
        Dim intRet As Integer = -255

        Try
            ' Totals are reset per call because they accumulate across the loop below and feed the
            ' grand-total row.
            m_KeiTotal.Initialize()
            ' Sheet 0 is the summary layout; the detail method uses sheet 1 and hides this one, so
            ' only one layout shows at a time.
            spdMain.Sheets(0).Visible = True
            spdMain.ActiveSheetIndex = 0
            spdMain.ActiveSheet.Rows.Clear()
            spdMain.Sheets(1).Visible = False

            Dim dtbJyuNoList As DataTable
            dtbJyuNoList = m_ds.Tables("JYU_NO")

            ' The progress bar is sized by the number of JYU_NO entries; each loop pass advances
            ' it through CountUp.
            m_frmSyori.SetBarValue(dtbJyuNoList.Rows.Count, 0, 0)

            With spdMain.ActiveSheet
                ' Column 3 and 6 headers follow the data source chosen below: URI dates and
                ' amounts when UriTiahi is set, otherwise order data.
                If m_Joken.UriTiahi Then
                    .ColumnHeader.Cells(0, 3).Text = "売上日"
                    .ColumnHeader.Cells(0, 6).Text = "売上金額"
                Else
                    .ColumnHeader.Cells(0, 3).Text = "受注日"
                    .ColumnHeader.Cells(0, 6).Text = "受注金額"
                End If

                ' Per-line mode shows column 2 for the item name and labels column 1 as order
                ' no-line no; per-order mode hides column 2.
                If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Then
                    .ColumnHeader.Cells(0, 1).Text = "受注No-行No"
                    .Columns(2).Visible = True
                Else
                    .ColumnHeader.Cells(0, 1).Text = "受注No"
                    .Columns(2).Visible = False
                End If

                ' One row per JYU_NO entry plus one extra last row for the grand total; rows for
                ' entries without data are later removed from the end, so the total row stays
                ' last.
                .AddRows(0, dtbJyuNoList.Rows.Count + 1)

                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, 1, .RowCount - 1, 1).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(0, C_DSN_COLS_SUM_LINE_NO, .RowCount - 1, C_DSN_COLS_SUM_LINE_NO).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(0, 6, .RowCount - 1, 6).StyleName = C_STYLENAME_KIN
                .Cells(0, 7, .RowCount - 1, 12).StyleName = C_STYLENAME_KIN
                .Cells(0, C_DSN_COLS_SUM, .RowCount - 1, C_DSN_COLS_SUM).StyleName = C_STYLENAME_KIN

                intSpdRow = 0

                For i As Integer = 0 To dtbJyuNoList.Rows.Count - 1
                    strDenYmd = ""
                    curKinUriage = 0
                    curKinSir = 0
                    curKinSyukko = 0
                    curKinGenka_Z = 0
                    curKinGenka_P = 0
                    curKinGenka_KAKO = 0
                    curKinGenka = 0

                    Dim strWHERE As String
                    If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Then
                        ' Per-line mode narrows every Compute below to a single JDATA_NO and
                        ' LINE_NO pair; otherwise all lines of the JDATA_NO are summed together.
                        strWHERE = "JDATA_NO = " & CStr(dtbJyuNoList.Rows(i)("JDATA_NO")) & " AND LINE_NO = " & CStr(dtbJyuNoList.Rows(i)("LINE_NO"))
                    Else
                        strWHERE = "JDATA_NO = " & CStr(dtbJyuNoList.Rows(i)("JDATA_NO"))
                    End If
                    '売上金額取得
                    If m_Joken.UriTiahi Then
                        ' Takes the latest DEN_YMD among matching URI rows; if none match,
                        ' strDenYmd stays empty.
                        objTemp = m_ds.Tables("URI").Compute("MAX(DEN_YMD)", strWHERE)
                        If Not IsDBNull(objTemp) Then
                            strDenYmd = objTemp
                        End If
                        objTemp = m_ds.Tables("URI").Compute("SUM(ZEIOFF)", strWHERE)
                        If Not IsDBNull(objTemp) Then
                            curKinUriage = objTemp
                        End If
                    Else
                        ' In order mode the date comes straight from the JYU_NO entry rather than
                        ' from a Compute.
                        strDenYmd = dtbJyuNoList.Rows(i)("DEN_YMD")
                        objTemp = m_ds.Tables("JYU").Compute("SUM(ZEIOFF)", strWHERE)
                        If Not IsDBNull(objTemp) Then
                            curKinUriage = objTemp
                        End If
                    End If

                    '仕入金額
                    objTemp = m_ds.Tables("GENKA").Compute("SUM(ZEIOFF)", strWHERE & " AND DEN_BNR_CD = '1'")
                    ' Each cost bucket is the ZEIOFF sum of GENKA rows for one DEN_BNR_CD: '1'
                    ' purchase, '7' issue, 'D' cutting, 'A' packing, 'K' processing fee, as the
                    ' existing comments label them.
                    If Not IsDBNull(objTemp) Then
                        curKinSir = objTemp
                    End If
                    '出庫金額
                    objTemp = m_ds.Tables("GENKA").Compute("SUM(ZEIOFF)", strWHERE & " AND DEN_BNR_CD = '7'")
                    If Not IsDBNull(objTemp) Then
                        curKinSyukko = objTemp
                    End If
                    '原価金額  切断
                    objTemp = m_ds.Tables("GENKA").Compute("SUM(ZEIOFF)", strWHERE & " AND DEN_BNR_CD = 'D'")
                    If Not IsDBNull(objTemp) Then
                        curKinGenka_Z = objTemp
                    End If
                    '原価金額 梱包
                    objTemp = m_ds.Tables("GENKA").Compute("SUM(ZEIOFF)", strWHERE & " AND DEN_BNR_CD = 'A'")
                    If Not IsDBNull(objTemp) Then
                        curKinGenka_P = objTemp
                    End If
                    '原価金額 加工賃
                    objTemp = m_ds.Tables("GENKA").Compute("SUM(ZEIOFF)", strWHERE & " AND DEN_BNR_CD = 'K'")
                    If Not IsDBNull(objTemp) Then
                        curKinGenka_KAKO = objTemp
                    End If

                    '原価
                    curKinGenka = curKinSir + curKinSyukko + curKinGenka_Z + curKinGenka_P + curKinGenka_KAKO

                    'データ無なら削除
                    If curKinUriage = 0 And curKinSir = 0 And curKinSyukko = 0 And curKinGenka_Z = 0 And curKinGenka_P = 0 And curKinGenka_KAKO = 0 Then
                        ' An entry whose six amounts are all zero gets no row; removing the last
                        ' row instead of a middle one works because data rows are filled top-down
                        ' at intSpdRow. Example: 3 entries give 4 rows; if the second is empty,
                        ' one row is removed, leaving rows 0 and 1 for data and row 2 for the
                        ' total.
                        .Rows.Remove(.RowCount - 1, 1)
                    Else
                        .Cells(intSpdRow, 0).Text = dtbJyuNoList.Rows(i)("JDATA_NO")
                        If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Then
                            .Cells(intSpdRow, 1).Text = CStr(dtbJyuNoList.Rows(i)("JYU_NO")) & "-" & String.Format("{0:000}", CInt(dtbJyuNoList.Rows(i)("LINE_NO")))
                            .Cells(intSpdRow, 2).Text = dtbJyuNoList.Rows(i)("HIN_NM1")
                        Else
                            .Cells(intSpdRow, 1).Text = dtbJyuNoList.Rows(i)("JYU_NO")
                        End If
                        .Cells(intSpdRow, 4).Text = dtbJyuNoList.Rows(i)("TOKSK_RM")
                        ' Column 3 is filled after column 4, but the order does not matter;
                        ' strDenYmd may be empty when no URI rows matched.
                        .Cells(intSpdRow, 3).Text = Com06_DayFmt(strDenYmd)
                        .Cells(intSpdRow, 5).Text = dtbJyuNoList.Rows(i)("TAN_RM")
                        .Cells(intSpdRow, 6).Value = curKinUriage
                        .Cells(intSpdRow, 7).Value = curKinSir
                        .Cells(intSpdRow, 8).Value = curKinSyukko
                        .Cells(intSpdRow, 9).Value = curKinGenka_Z
                        .Cells(intSpdRow, 10).Value = curKinGenka_P
                        .Cells(intSpdRow, 11).Value = curKinGenka_KAKO
                        .Cells(intSpdRow, 12).Value = curKinGenka  '来庫費は入れない
                        ' Gross profit is sales minus the sum of the five cost buckets. Example:
                        ' sales 1000, purchase 600, issue 50, cutting 20, packing 0, processing 30
                        ' gives cost 700 and profit 300.
                        .Cells(intSpdRow, C_DSN_COLS_SUM).Value = curKinUriage - curKinGenka
                        ' The percentage is written only for non-zero sales, because Decimal
                        ' division by zero would throw. With the numbers above, (1000 - 700) /
                        ' 1000 * 100 = 30, which is passed to COM07_RoundDecimal with 1 and Down,
                        ' then shown with a trailing %.
                        If curKinUriage <> 0 Then .Cells(intSpdRow, C_DSN_COLS_SUM_LINE_NO).Value = CStr(Com07.COM07_RoundDecimal(CDbl((curKinUriage - curKinGenka) / curKinUriage * 100), 1, Com07.Com07_RoundKbn.Down, False)) & "%"

                        ' intSpdRow advances only for kept entries, so data rows stay contiguous
                        ' from row 0.
                        intSpdRow = intSpdRow + 1

                        ' Only kept entries add to the totals; GenkaKin is not accumulated here,
                        ' and total cost is rebuilt from the parts further down.
                        m_KeiTotal.JyuKin += curKinUriage
                        m_KeiTotal.SirKin += curKinSir
                        m_KeiTotal.SyukkoKin += curKinSyukko
                        m_KeiTotal.cutKin += curKinGenka_Z
                        m_KeiTotal.prdKin += curKinGenka_P
                        m_KeiTotal.macKin += curKinGenka_KAKO
                    End If

                    m_frmSyori.CountUp(3)
                    ' DoEvents lets the progress dialog process a click on its cancel button
                    ' before CancelClicked is read.
                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        strMsg = "処理を中止しました。"
                        ' Cancelling leaves the rows filled so far, skips the total row and the
                        ' mode change, and returns -255 after the message is shown.
                        Exit Try
                    End If
                Next

                curKinUriage = m_KeiTotal.JyuKin
                curKinSir = m_KeiTotal.SirKin
                curKinSyukko = m_KeiTotal.SyukkoKin
                curKinGenka_Z = m_KeiTotal.cutKin
                curKinGenka_P = m_KeiTotal.prdKin
                curKinGenka_KAKO = m_KeiTotal.macKin
                ' Total cost repeats the per-row formula on the accumulated buckets, so the total
                ' row's profit equals the sum of the row profits.
                curKinGenka = m_KeiTotal.SirKin + m_KeiTotal.SyukkoKin + m_KeiTotal.cutKin + m_KeiTotal.prdKin + m_KeiTotal.macKin

                ' RowCount - 1 is the reserved total row, whatever number of empty-entry rows was
                ' removed.
                .Cells(.RowCount - 1, 1).Text = "総合計"
                .Cells(.RowCount - 1, 6).Value = curKinUriage
                .Cells(.RowCount - 1, 7).Value = curKinSir
                .Cells(.RowCount - 1, 8).Value = curKinSyukko
                .Cells(.RowCount - 1, 9).Value = curKinGenka_Z
                .Cells(.RowCount - 1, 10).Value = curKinGenka_P
                .Cells(.RowCount - 1, 11).Value = curKinGenka_KAKO
                .Cells(.RowCount - 1, 12).Value = curKinGenka    '来庫費は入れない
                .Cells(.RowCount - 1, C_DSN_COLS_SUM).Value = curKinUriage - curKinGenka
                If curKinUriage <> 0 Then .Cells(.RowCount - 1, C_DSN_COLS_SUM_LINE_NO).Value = CStr(Com07.COM07_RoundDecimal(CDbl((curKinUriage - curKinGenka) / curKinUriage * 100), 1, Com07.Com07_RoundKbn.Down, False)) & "%"
                ' The total row is set apart from data rows only by this background colour.
                .Rows(.RowCount - 1).BackColor = FK01.gcolorGokeiBack

            End With

            ' The mode switch happens only on the success path, after the total row is written.
            Call SubChangeMode(MyMode.Hyoji)
            intRet = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            ' Frame 0 of a trace taken inside the catch is this method, so the message names this
            ' class and method along with the exception text.
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString _
                     & vbNewLine & sf.GetMethod.Name
        Finally
            '処理メイン画面へメッセージを表示する
            If strMsg <> "" Then
                ' The Finally block shows a message for both exceptions and cancellation; an empty
                ' strMsg means success or a silent early exit.
                MessageBox.Show(strMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRet

    End Function

    '********************************************************************************
    '*  処理概要：  明細表示の場合、データを取得してスプレッドに表示する
    '*
    '*  戻り値　：　０ｏｒ１　：　正常
    '*          ：　−１　　　：　エラー
    '********************************************************************************
    Private Function ShowData_Meisai() As Integer

        Dim strMsg As String = ""

        Dim intJDataNo As Integer
        Dim intLineNo As Integer
        Dim strTanRm As String
        Dim strDenYmd As String

        Dim intFirstSpdRow As Integer = 0
        Dim intRet_Jyu As Integer
        Dim intRet_Sir As Integer
        ' Early exits through Exit Try leave -255. When a helper fails, strMsg stays empty here,
        ' because the helper already showed its own message box.
        Dim intRet As Integer = -255

        Try

            ' m_KeiJyuNo is reset again for each entry in the loop; m_KeiTotal accumulates across
            ' all entries.
            m_KeiJyuNo.Initialize()
            m_KeiTotal.Initialize()
            ' Sheet 1 is the detail layout with a two-row column header; row 1 holds the quantity,
            ' unit price and amount labels.
            spdMain.Sheets(1).Visible = True
            spdMain.ActiveSheetIndex = 1
            spdMain.ActiveSheet.Rows.Clear()
            spdMain.Sheets(0).Visible = False
            '1段目が出荷日、2段目が受注NOの時は2段にする
            With spdMain.ActiveSheet
                If m_Joken.UriTiahi Then
                    .ColumnHeader.Cells(0, 9).Text = "売上日"
                    .ColumnHeader.Cells(1, 6).Text = "売上数量"
                    .ColumnHeader.Cells(1, 9).Text = "売上単価"
                    .ColumnHeader.Cells(1, 10).Text = "売上金額"
                Else
                    .ColumnHeader.Cells(0, 9).Text = "受注日"
                    .ColumnHeader.Cells(1, 6).Text = "受注数量"
                    .ColumnHeader.Cells(1, 9).Text = "受注単価"
                    .ColumnHeader.Cells(1, 10).Text = "受注金額"
                End If

                If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then
                    .ColumnHeader.Cells(0, 4).Text = "受注No-行No"
                Else
                    .ColumnHeader.Cells(0, 4).Text = "受注No"
                End If

                Dim dtbJyuNoList As DataTable
                dtbJyuNoList = m_ds.Tables("JYU_NO")

                m_frmSyori.SetBarValue(dtbJyuNoList.Rows.Count, 0, 0)

                For i As Integer = 0 To dtbJyuNoList.Rows.Count - 1
                    strDenYmd = ""
                    strTanRm = ""

                    intLineNo = 0

                    ' Per-entry subtotals start from zero so the helper calls below and
                    ' ShowData_MeisaiKei(False) see only this entry's amounts.
                    m_KeiJyuNo.Initialize()
                    intJDataNo = dtbJyuNoList.Rows(i)("JDATA_NO")
                    If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then
                        ' LINE_NO is read only in per-line mode; otherwise intLineNo stays 0 and
                        ' the helpers ignore it in their filters.
                        intLineNo = dtbJyuNoList.Rows(i)("LINE_NO")
                    End If

                    ' The new last row becomes this entry's header row; the helpers append detail
                    ' rows after it and number them from intFirstSpdRow + 1, so it must be the
                    ' last row when they are called.
                    .AddRows(.RowCount, 1)
                    intFirstSpdRow = .RowCount - 1

                    .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    .Cells(.RowCount - 1, 4, .RowCount - 1, 4).StyleName = C_STYLENAME_TEXT_RIGHT

                    If m_Joken.UriTiahi Then
                        ' URI or JYU detail is chosen by UriTiahi. The helper returns its
                        ' detail-row count, fills strTanRm and strDenYmd by reference, and returns
                        ' a negative value on error.
                        intRet_Jyu = ShowData_MeisaiUri(intJDataNo, intLineNo, intFirstSpdRow, strTanRm, strDenYmd)
                        If intRet_Jyu < 0 Then
                            Exit Try
                        End If
                    Else
                        intRet_Jyu = ShowData_MeisaiJyu(intJDataNo, intLineNo, intFirstSpdRow, strTanRm, strDenYmd)
                        If intRet_Jyu < 0 Then
                            Exit Try
                        End If
                    End If

                    ' Purchase/cost detail is added for the same entry and header row, after the
                    ' sales or order rows.
                    intRet_Sir = ShowData_MeisaiSir(intJDataNo, intLineNo, intFirstSpdRow)
                    If intRet_Sir < 0 Then
                        Exit Try
                    End If

                    ' Zero rows from both helpers means only the header row was added, so removing
                    ' the last row drops exactly that row.
                    If intRet_Jyu = 0 And intRet_Sir = 0 Then
                        'データ無しなので余計な行は削除

                        .RemoveRows(.RowCount - 1, 1) '最後の行削除
                    Else
                        If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then
                            ' If only the cost side had rows, strTanRm and strDenYmd stay empty
                            ' because the helpers reset them before searching.
                            .Cells(intFirstSpdRow, 4).Text = CStr(dtbJyuNoList.Rows(i)("JYU_NO")) & "-" & String.Format("{0:000}", intLineNo)
                        Else
                            .Cells(intFirstSpdRow, 4).Text = dtbJyuNoList.Rows(i)("JYU_NO")
                        End If
                        .Cells(intFirstSpdRow, 5).Text = dtbJyuNoList.Rows(i)("TOKSK_RM")
                        .Cells(intFirstSpdRow, 9).Text = Com06_DayFmt(strDenYmd)
                        .Cells(intFirstSpdRow, 10).Text = strTanRm


                        '-------------------------------
                        '計の行作成
                        '-------------------------------
                        If ShowData_MeisaiKei(False) < 0 Then
                            Exit Try
                        End If

                        '-------------------------------
                        '罫線を引く
                        '-------------------------------
                        If SpdWriteKeisen(intFirstSpdRow, .RowCount - intFirstSpdRow) < 0 Then
                            Exit Try
                        End If

                        ' Per-entry sums are folded into the grand totals only for entries that
                        ' were displayed.
                        m_KeiTotal.JyuKin += m_KeiJyuNo.JyuKin
                        m_KeiTotal.SirKin += m_KeiJyuNo.SirKin
                        m_KeiTotal.SyukkoKin += m_KeiJyuNo.SyukkoKin
                        m_KeiTotal.GenkaKin += m_KeiJyuNo.GenkaKin

                    End If


                    ' Each entry advances the progress bar and checks for cancel, the same as the
                    ' summary loop.
                    m_frmSyori.CountUp(2)
                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        strMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                '-------------------------------
                '総計
                '-------------------------------
                If ShowData_MeisaiKei(True) < 0 Then
                    Exit Try
                End If

                '-------------------------------
                '罫線を引く
                '-------------------------------
                If SpdWriteKeisen(.RowCount - 1, 1) < 0 Then
                    Exit Try
                End If
            End With


            Call SubChangeMode(MyMode.Hyoji)
            intRet = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString _
                     & vbNewLine & sf.GetMethod.Name
        Finally
            '処理メイン画面へメッセージを表示する
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRet

    End Function

    '********************************************************************************
    '*  処理概要：  明細表示の場合、データを取得してスプレッドに表示する　受注
    '*
    '*  戻り値　：　表示真球数
    '*          ：　−１ ：　エラー
    '********************************************************************************
    Private Function ShowData_MeisaiJyu(ByVal PI_JDataNo As Integer, ByVal PI_LineNo As Integer, ByVal PI_firstSpdRow As Integer, ByRef PO_TanRm As String, ByRef PO_DenYmd As String) As Integer

        Dim strMsg As String = ""
        Dim RowsDetail() As DataRow
        Dim intCnt As Integer = 0
        Dim intRet As Integer = -255

        Try
            ' Outputs are cleared first, so a call that finds no rows hands back empty strings.
            PO_TanRm = ""
            PO_DenYmd = ""

            With spdMain.ActiveSheet
                If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then
                    ' Per-line mode matches one order line; otherwise every line of the JDATA_NO
                    ' is taken, sorted by LINE_NO.
                    RowsDetail = m_ds.Tables("JYU").Select("JDATA_NO = '" & PI_JDataNo & "' AND LINE_NO = '" & PI_LineNo & "'")
                Else
                    RowsDetail = m_ds.Tables("JYU").Select("JDATA_NO = '" & PI_JDataNo & "'", "LINE_NO ASC ")
                End If

                ' Zero matches returns 0 without adding rows; the caller counts this as "no order
                ' data" for the entry.
                If RowsDetail.Length = 0 Then
                    intRet = 0
                    Exit Try
                End If

                ' Detail rows are appended at the end, directly after the header row, and styled
                ' as a block from intCnt to the new last row.
                .AddRows(.RowCount, RowsDetail.Length)
                intCnt = PI_firstSpdRow + 1

                .Cells(intCnt, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(intCnt, 9, .RowCount - 1, 9).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(intCnt, 6, .RowCount - 1, 6).StyleName = C_STYLENAME_SUR
                .Cells(intCnt, 7, .RowCount - 1, 7).StyleName = C_STYLENAME_JUR
                .Cells(intCnt, 10, .RowCount - 1, 10).StyleName = C_STYLENAME_KIN

                For i As Integer = 0 To RowsDetail.Length - 1
                    ' Row index is relative to the header row: the i-th detail row goes at header
                    ' + 1 + i.
                    intCnt = PI_firstSpdRow + 1 + i
                    .Cells(intCnt, 0).Value = CStr(RowsDetail(i)("JDATA_NO"))
                    ' The leading full-width space indents item names under the header row's order
                    ' number.
                    .Cells(intCnt, 5).Value = "　" & CStr(RowsDetail(i)("HIN_NM1"))
                    .Cells(intCnt, 6).Value = CDec(RowsDetail(i)("INSU"))
                    .Cells(intCnt, 7).Value = CDec(RowsDetail(i)("JUR"))
                    .Cells(intCnt, 8).Value = CStr(RowsDetail(i)("TANKA_KBN"))
                    ' Unit prices of rows with TAX_PROC_FL equal to 2 get a leading asterisk; the
                    ' price is written as formatted text, which is why column 9 uses the
                    ' right-aligned text style.
                    If CInt(RowsDetail(i)("TAX_PROC_FL")) = 2 Then
                        .Cells(intCnt, 9).Text = "*" & Format(CDec(RowsDetail(i)("TANKA")), FK01.gstrFmtTankaSyosuDisp)
                    Else
                        .Cells(intCnt, 9).Text = Format(CDec(RowsDetail(i)("TANKA")), FK01.gstrFmtTankaSyosuDisp)
                    End If
                    .Cells(intCnt, 10).Value = CDec(RowsDetail(i)("ZEIOFF"))

                    ' The order amount adds into the per-entry subtotal that the caller folds into
                    ' m_KeiTotal.
                    m_KeiJyuNo.JyuKin += CDec(RowsDetail(i)("ZEIOFF"))

                    '摘要と伝票日付は最後のデータでいいかな
                    PO_TanRm = RowsDetail(i)("TAN_RM")
                    ' Each pass overwrites both outputs, so the caller receives TAN_RM and DEN_YMD
                    ' from the last selected row.
                    PO_DenYmd = RowsDetail(i)("DEN_YMD")
                Next
            End With

            ' The number of detail rows added is returned; the caller treats any positive value as
            ' data present.
            intRet = RowsDetail.Length

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString _
                     & vbNewLine & sf.GetMethod.Name
        Finally
            '処理メイン画面へメッセージを表示する
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        ' Exceptions are shown here and -255 is returned, which the caller's negative check turns
        ' into an early exit.
        Return intRet

    End Function

    '********************************************************************************
    '*  処理概要：  明細表示の場合、データを取得してスプレッドに表示する 売上
    '*
    '*  戻り値　：　表示真球数
    '*          ：　−１ ：　エラー
    '********************************************************************************
    Private Function ShowData_MeisaiUri(ByVal PI_JDataNo As Integer, ByVal PI_LineNo As Integer, ByVal PI_firstSpdRow As Integer, ByRef PO_TanRm As String, ByRef PO_DenYmd As String) As Integer

        Dim strMsg As String = ""
        Dim RowsDetail() As DataRow
        Dim intCnt As Integer = 0
        Dim intRet As Integer = -255

        Try
            PO_TanRm = ""
            PO_DenYmd = ""

            With spdMain.ActiveSheet

                If m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then
                    ' Sales rows are sorted by DATA_NO and then URI_LINE_NO in both modes, so one
                    ' order line can list several sales slips in slip order.
                    RowsDetail = m_ds.Tables("URI").Select("JDATA_NO = '" & PI_JDataNo & "' AND LINE_NO = '" & PI_LineNo & "'", "DATA_NO ASC, URI_LINE_NO ASC ")
                Else
                    RowsDetail = m_ds.Tables("URI").Select("JDATA_NO = '" & PI_JDataNo & "'", "DATA_NO ASC, URI_LINE_NO ASC ")
                End If

                ' No matching sales rows returns 0 and leaves the spread unchanged.
                If RowsDetail.Length = 0 Then
                    intRet = 0
                    Exit Try
                End If

                ' Rows are appended after the header row exactly as in the order version, using
                ' the same column styles.
                .AddRows(.RowCount, RowsDetail.Length)
                intCnt = PI_firstSpdRow + 1

                .Cells(intCnt, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(intCnt, 9, .RowCount - 1, 9).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(intCnt, 6, .RowCount - 1, 6).StyleName = C_STYLENAME_SUR
                .Cells(intCnt, 7, .RowCount - 1, 7).StyleName = C_STYLENAME_JUR
                .Cells(intCnt, 10, .RowCount - 1, 10).StyleName = C_STYLENAME_KIN

                For i As Integer = 0 To RowsDetail.Length - 1
                    intCnt = PI_firstSpdRow + 1 + i
                    ' Column 0 shows the sales slip's DATA_NO, whereas the order version shows
                    ' JDATA_NO.
                    .Cells(intCnt, 0).Value = CStr(RowsDetail(i)("DATA_NO"))
                    .Cells(intCnt, 5).Value = "　" & CStr(RowsDetail(i)("HIN_NM1"))
                    .Cells(intCnt, 6).Value = CDec(RowsDetail(i)("INSU"))
                    .Cells(intCnt, 7).Value = CDec(RowsDetail(i)("JUR"))
                    .Cells(intCnt, 8).Value = CStr(RowsDetail(i)("TANKA_KBN"))
                    If CInt(RowsDetail(i)("TAX_PROC_FL")) = 2 Then
                        .Cells(intCnt, 9).Text = "*" & Format(CDec(RowsDetail(i)("TANKA")), FK01.gstrFmtTankaSyosuDisp)
                    Else
                        .Cells(intCnt, 9).Text = Format(CDec(RowsDetail(i)("TANKA")), FK01.gstrFmtTankaSyosuDisp)
                    End If
                    .Cells(intCnt, 10).Value = CDec(RowsDetail(i)("ZEIOFF"))

                    ' Sales amounts go into the same JyuKin subtotal as order amounts, so the
                    ' subtotal and total rows read the same field in either mode.
                    m_KeiJyuNo.JyuKin += CDec(RowsDetail(i)("ZEIOFF"))

                    '摘要と伝票日付は最後のデータでいいかな
                    PO_TanRm = RowsDetail(i)("TAN_RM")
                    ' With the DATA_NO, URI_LINE_NO sort, the date and note returned come from the
                    ' highest-numbered sales slip line.
                    PO_DenYmd = RowsDetail(i)("DEN_YMD")
                Next
            End With

            ' The count of sales detail rows is returned; zero together with zero cost rows makes
            ' the caller remove the header row.
            intRet = RowsDetail.Length

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString _
                     & vbNewLine & sf.GetMethod.Name
        Finally
            '処理メイン画面へメッセージを表示する
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        ' -255 after an exception, 0 for no rows, otherwise the number of rows added.
        Return intRet

    End Function

End Class
