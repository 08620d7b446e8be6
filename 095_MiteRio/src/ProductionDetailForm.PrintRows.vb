' Writes report blocks into the "**項目" sheet of XlsxReport1: one block per data row, one bold
' total block per grouping key, and a border box around each block. PrintRowHyo_Meisai formats and
' fills a row's cells from m_cellList, adds the row's twelve amounts into every slot of
' _groupTotals, then boxes the block. PrintRowHyo_Kei writes one slot of those totals with an
' indented label. Both call PrintRowHyo_Keisen before advancing m_xlsOutRowCount by
' m_curJoken.LineCount, so the box lands on the block just written. Each function returns 0 on
' success and -255 on failure.
Option Strict Off
Option Explicit On

Imports AdvanceSoftware.VBReport
Imports MiteRio.CellDefinitions


Partial Public Class ProductionDetailForm
    Inherits FRM_COM01_001

    '----------------------------------------------------------------------
    '   明細を出力（余白，ヘッダー行，データ１～ｎ行）
    '
    '   引数   ：PI_ForExcel    ：エクセル出力の場合、True
    '   戻り値 ：戻り値
    '----------------------------------------------------------------------
    Private Function PrintRowHyo_Meisai(ByRef PI_row As DataRow, PI_Key1First As Boolean, PI_ForExcel As Boolean) As Integer
        Dim WW_Msg As String = ""
        Dim r As CellDefinitions.CellDef
        Dim X As Integer
        Dim Y As Integer

        ' The result starts at -255, so an exception or the early exit after a failed border
        ' reports failure. Only reaching the end sets 0.
        PrintRowHyo_Meisai = -255

        Try
            With XlsxReport1
                ' *****************************************************************************
                ' ヘッダー出力の処理
                ' *****************************************************************************
                If m_curJoken.KaiPage And PI_Key1First Then
                    KaiPageHyo(True, PI_ForExcel)

                Else
                    KaiPageHyo(False, PI_ForExcel)

                End If

                '
                '　エクセル時に罫線を描画しやすいためにセル立変換を行わない
                '
                For I1 = 0 To m_cellList.Count - 1
                    r = m_cellList(I1)
                    ' X is the column from the cell definition. Y is the current output-row
                    ' counter plus the definition's line within the block: with m_xlsOutRowCount 6
                    ' and pt.Y 2, Y is 8.
                    X = r.pt.X
                    Y = m_xlsOutRowCount + r.pt.Y
                    ' Alignment and number format depend only on the cell type. Kin cells use a
                    ' fixed thousands format, and the other numeric types use the shared global
                    ' format strings.
                    Select Case r.cellType
                        Case enmCellType.LeftTxt : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.左
                        Case enmCellType.RightTxt : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                        Case enmCellType.CenterTxt : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.中央
                        Case enmCellType.Kin : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                            .Cell("**項目", X, Y).Attr.Format = "#,##0"
                        Case enmCellType.Tnk : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                            .Cell("**項目", X, Y).Attr.Format = gstrFmtTankaSyosuDisp
                        Case enmCellType.Sur : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                            .Cell("**項目", X, Y).Attr.Format = gstrFmtSurSyosuDisp
                        Case enmCellType.Jur : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                            .Cell("**項目", X, Y).Attr.Format = gstrFmtJurSyosuDisp
                        Case enmCellType.Sunpou : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                            .Cell("**項目", X, Y).Attr.Format = gstrFmtSunpouSyosuDisp
                        Case enmCellType.Hijyu : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                            .Cell("**項目", X, Y).Attr.Format = gstrFmtHijyuSyosuDisp
                        Case enmCellType.TaniJur : .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                            .Cell("**項目", X, Y).Attr.Format = gstrFmtTaniJurSyosuDisp
                    End Select
                    If (r.pt.Y = 1 And r.pt.X = m_curJoken.Hyoji_1.Count - 1) OrElse (r.pt.Y = 2 And r.pt.X = m_curJoken.Hyoji_2.Count - 1) Then
                        .Cell("**項目", X, Y).Attr.WrapText = True
                    End If
                    ' Definitions with an empty field name receive formatting only and no value.
                    If r.fieldNm <> "" Then
                        Select Case r.format
                            Case enmOutFormat.day
                                ' Day values go through the two Com06 helpers before being
                                ' written.
                                .Cell("**項目", X, Y).Value = Com06.Com06_DayFmt(Com06.Com06_99toDD(CStr(PI_row(r.fieldNm))))
                            Case enmOutFormat.ym
                                ' The year-month layout takes the first four characters and the
                                ' next two. A value shorter than six characters makes Substring
                                ' throw, which the Catch below reports.
                                .Cell("**項目", X, Y).Value = CStr(PI_row(r.fieldNm)).Substring(0, 4) & "年" & CStr(PI_row(r.fieldNm)).Substring(4, 2) & "月"
                            Case Else
                                Select Case r.cellType
                                    Case enmCellType.LeftTxt, enmCellType.RightTxt, enmCellType.CenterTxt
                                        ' Text cells have each CRLF turned into a space and are
                                        ' then trimmed. An empty value takes the other branch, so
                                        ' Trim is never called on what Replace returns for empty
                                        ' input.
                                        If CStr(PI_row(r.fieldNm)) <> "" Then
                                            'Replace関数は、空文字列を返さない！！
                                            .Cell("**項目", X, Y).Value = Replace(PI_row(r.fieldNm), vbCrLf, " ").Trim
                                        Else
                                            .Cell("**項目", X, Y).Value = Replace(PI_row(r.fieldNm), vbCrLf, " ")
                                        End If
                                    Case Else
                                        .Cell("**項目", X, Y).Value = PI_row(r.fieldNm)  '--- 数値と判断し、無加工（Trimも行わない）で出力する
                                End Select
                        End Select
                    End If

                Next

                ' Each row's twelve amounts are added to all four slots 0 to 3, and
                ' PrintRowHyo_Kei later picks a slot by key number. For example, two rows with
                ' HD_KIN 1200 and 800 raise HD_Kin in every slot by 2000. A DBNull or non-numeric
                ' field makes CDec throw.
                For I1 = 0 To 3
                    _groupTotals(I1).HD_Insu += CDec(PI_row("HD_INSU"))
                    _groupTotals(I1).HD_Jur += CDec(PI_row("HD_JUR"))
                    _groupTotals(I1).HD_Kin += CDec(PI_row("HD_KIN"))

                    _groupTotals(I1).K_Insu += CDec(PI_row("K_INSU"))
                    _groupTotals(I1).K_Jur += CDec(PI_row("K_JUR"))
                    _groupTotals(I1).K_Kin += CDec(PI_row("K_KIN"))

                    _groupTotals(I1).Z_Insu += CDec(PI_row("Z_INSU"))
                    _groupTotals(I1).Z_Jur += CDec(PI_row("Z_JUR"))
                    _groupTotals(I1).Z_Kin += CDec(PI_row("Z_KIN"))

                    _groupTotals(I1).N_Insu += CDec(PI_row("N_INSU"))
                    _groupTotals(I1).N_Jur += CDec(PI_row("N_JUR"))
                    _groupTotals(I1).N_Kin += CDec(PI_row("N_KIN"))
                Next


                ' If the border fails, the result stays -255 and the row counter is not advanced.
                ' PrintRowHyo_Keisen has already shown its own message, so WW_Msg stays empty
                ' here.
                If PrintRowHyo_Keisen() < 0 Then Exit Function

            End With

            ' The counter advances only after the border is drawn, because PrintRowHyo_Keisen
            ' computes the box position from the counter's value at the start of the block.
            m_xlsOutRowCount += m_curJoken.LineCount

            PrintRowHyo_Meisai = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and function alongside the
            ' exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_Msg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            ' Because this runs in Finally, the dialog appears only when the Catch filled WW_Msg.
            If WW_Msg <> "" Then MessageBox.Show(WW_Msg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    '----------------------------------------------------------------------
    '   印刷処理（合計行）を出力（余白，ヘッダー行，印刷データ合計行）
    '
    '   引数   ：PI_KeyNo   ：キー番号
    '            PO_ErrMsg  ：エラーの場合、エラー内容
    '   戻り値 ：戻り値
    '----------------------------------------------------------------------
    Private Function PrintRowHyo_Kei(PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim r As CellDef
        Dim X As Integer
        Dim Y As Integer

        ' Defaults to failure, so only a completed total block or a skipped key returns 0.
        PrintRowHyo_Kei = -255
        Dim wk_goukeiRow As Integer

        Try
            PO_ErrMsg = ""

            ' Key 0 needs only its total switch turned on. Other keys also need a non-empty key
            ' column name. A skipped key returns 0 without writing anything or moving the row
            ' counter.
            If PI_KeyNo = 0 Then
                If m_curJoken.GokeiOn(PI_KeyNo) = False Then
                    PrintRowHyo_Kei = 0
                    Exit Function
                End If
            Else
                If m_curJoken.GokeiOn(PI_KeyNo) = False Or m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    PrintRowHyo_Kei = 0
                    Exit Function
                End If
            End If

            With XlsxReport1
                ' Total blocks always pass False for both the page-break flag and the Excel flag,
                ' whatever the caller's output mode.
                KaiPageHyo(False, False)

                '
                '　エクセル時に罫線を描画しやすいためにセル立変換を行わない
                '
                For I1 = 0 To m_cellList.Count - 1
                    r = m_cellList(I1)
                    ' Only the twelve amount fields receive values in a total block. Cells for
                    ' every other definition are left as they are.
                    Select Case r.fieldNm
                        Case "HD_INSU", "HD_JUR", "HD_KIN",
                         "K_INSU", "K_JUR", "K_KIN",
                         "Z_INSU", "Z_JUR", "Z_KIN",
                         "N_INSU", "N_JUR", "N_KIN"
                            X = r.pt.X
                            Y = m_xlsOutRowCount + r.pt.Y
                            ' Quantity fields use the Sur format, weight fields the Jur format and
                            ' amount fields "#,##0". All are right-aligned and bold, and each
                            ' reads the _groupTotals slot chosen by PI_KeyNo.
                            Select Case r.fieldNm
                                Case "HD_INSU"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = gstrFmtSurSyosuDisp
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).HD_Insu
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold
                                Case "HD_JUR"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = gstrFmtJurSyosuDisp
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).HD_Jur
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold
                                Case "HD_KIN"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = "#,##0"
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).HD_Kin
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold

                                Case "K_INSU"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = gstrFmtSurSyosuDisp
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).K_Insu
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold
                                Case "K_JUR"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = gstrFmtJurSyosuDisp
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).K_Jur
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold
                                Case "K_KIN"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = "#,##0"
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).K_Kin
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold

                                Case "Z_INSU"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = gstrFmtSurSyosuDisp
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).Z_Insu
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold
                                Case "Z_JUR"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = gstrFmtJurSyosuDisp
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).Z_Jur
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold
                                Case "Z_KIN"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = "#,##0"
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).Z_Kin
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold

                                Case "N_INSU"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = gstrFmtSurSyosuDisp
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).N_Insu
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold
                                Case "N_JUR"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = gstrFmtJurSyosuDisp
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).N_Jur
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold
                                Case "N_KIN"
                                    .Cell("**項目", X, Y).Attr.HorizontalAlignment = HorizontalAlignment.右
                                    .Cell("**項目", X, Y).Attr.Format = "#,##0"
                                    .Cell("**項目", X, Y).Value = _groupTotals(PI_KeyNo).N_Kin
                                    .Cell("**項目", X, Y).Attr.FontStyle = FontStyle.Bold
                            End Select
                        Case Else
                            'NOP
                    End Select
                Next

                ' The label goes on the last line of the block in absolute sheet rows. With
                ' DataStartLine 5, m_xlsOutRowCount 6 and LineCount 2, the label row is 5 + 6 + 1
                ' = 12.
                wk_goukeiRow = m_curJoken.DataStartLine + m_xlsOutRowCount + (m_curJoken.LineCount - 1)

                ' The label is indented by one full-width space per key level, so key 2 gets two
                ' spaces before m_keyNm(2) and " 計". Columns B to D are then merged to hold it.
                .Cell("B" & wk_goukeiRow).Value = New String("　"c, PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"
                .Cell("B" & wk_goukeiRow & ":D" & wk_goukeiRow).Attr.MergeCells = True

                'フォント太字
                .Pos(1, wk_goukeiRow - 1, m_curJoken.Hyoji_1.Count + 1, wk_goukeiRow - 1).Attr.FontStyle = FontStyle.Bold

                ' A border failure leaves the result at -255 and the row counter unchanged.
                If PrintRowHyo_Keisen() < 0 Then Exit Function

            End With

            ' The counter advances after the border, matching PrintRowHyo_Meisai, so the next
            ' block starts below this one.
            m_xlsOutRowCount += m_curJoken.LineCount

            PrintRowHyo_Kei = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Unlike the other two functions, this one returns the error text to the caller
            ' through PO_ErrMsg instead of showing a dialog. The return value stays -255.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                            sf.GetMethod.ReflectedType.ToString & vbNewLine &
                            sf.GetMethod.Name
        End Try
    End Function

    '----------------------------------------------------------------------
    '   罫線を描画する
    '
    '   引数   ：
    '   戻り値 ：戻り値
    '----------------------------------------------------------------------
    Private Function PrintRowHyo_Keisen() As Integer
        Dim WW_Msg As String = ""

        ' Returns -255 unless every border call completes.
        PrintRowHyo_Keisen = -255

        Try
            With XlsxReport1

                Dim x As Integer
                Dim y As Integer
                Dim p1 As Integer
                Dim p2 As Integer
                Dim s As BorderStyle
                Dim d As BorderStyle

                ' Thin lines form the outer box, and hairlines separate the columns inside it.
                s = BorderStyle.細線
                d = BorderStyle.極細線

                x = 1
                y = m_curJoken.DataStartLine + m_xlsOutRowCount - 1
                p1 = x + m_curJoken.Hyoji_1.Count - 1
                ' p2 is y plus LineCount minus 1 for line counts of 2, 3 or 4. Any other value,
                ' including 1, 0 or more than 4, gives a one-row box.
                If m_curJoken.LineCount = 4 Then
                    p2 = y + 3
                ElseIf m_curJoken.LineCount = 3 Then
                    p2 = y + 2
                ElseIf m_curJoken.LineCount = 2 Then
                    p2 = y + 1
                Else
                    p2 = y
                End If
                ' Every cell first gets a hairline right edge, then the four outer edges are
                ' drawn. Drawing the thin right edge last replaces the hairline on the rightmost
                ' column, so this order must be kept.
                .Pos(x, y, p1, p2).Attr.LineRight(d)
                .Pos(x, y, p1, y).Attr.LineTop(s)
                .Pos(x, p2, p1, p2).Attr.LineBottom(s)
                .Pos(x, y, x, p2).Attr.LineLeft(s)
                .Pos(p1, y, p1, p2).Attr.LineRight(s)

            End With

            ' Success is set only after all five border calls complete.
            PrintRowHyo_Keisen = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_Msg = ex.Message & vbNewLine & vbNewLine &
                            sf.GetMethod.ReflectedType.ToString & vbNewLine &
                            sf.GetMethod.Name
        Finally
            ' The dialog appears only when the Catch filled WW_Msg. Callers see -255 and stop
            ' without adding a second message.
            If WW_Msg <> "" Then MessageBox.Show(WW_Msg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

End Class
