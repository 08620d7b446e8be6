' Fills a spread sheet with detail and total rows, builds a summary grid, draws cell borders, and
' copies search conditions between the screen controls and m_curJoken. AddRowHyo_Meisai writes one
' DataRow as a block of m_curJoken.LineCount sheet rows, placed by the m_cellList layout. It also
' adds the row's numeric fields into all four _groupTotals slots, which AddRowHyo_Kei later reads
' to write a total block; it does not clear them. Both row writers append at the current end of
' _detailSheet and call SpdWriteKeisen for borders. ShowDataGokei binds the first table of
' _dataSet to m_shtSum. SetCtrlFromJoken and SetJokenFromCtrl are inverses, storing the checked 伝区
' codes as one comma-separated string.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports System.Reflection

Partial Public Class ProcessingDetailForm
    Inherits FRM_COM01_001

#Region "データセット書き込み処理"

    '========================================================================================
    '処　理：表に行を追加
    '戻り値：０　　　：正常時
    '　　　：０以外　：エラー
    'In    ：PI_row(DataRow)
    'Out   ：PO_ErrMsg,
    '備　考：ErrMsgが空の時は、処理成功
    '========================================================================================
    Private Function AddRowHyo_Meisai(ByRef PI_row As DataRow, ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the success path reaches the end. An exception, or a failed border
        ' call that jumps to ExitFunction, returns -255; in the border case SpdWriteKeisen has
        ' already shown its own message and PO_ErrMsg stays empty.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim c As CellDef

            Dim intCol As Integer
            Dim intRow As Integer

            Dim intRowPos As Integer
            Dim i As Integer

            ' The new record starts at the old row count and takes LineCount rows. Example:
            ' RowCount 10 and LineCount 2 gives rows 10 and 11, with RowCount becoming 12.
            intRowPos = _detailSheet.RowCount
            _detailSheet.RowCount += m_curJoken.LineCount
            ' Every cell of the block gets the plain text style first, so cells with no layout
            ' entry match the rest; typed styles below overwrite it per cell.
            _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            '１行書き込み
            For i = 0 To m_cellList.Count - 1
                c = m_cellList(i)

                ' Layout entries with an empty field name are skipped and leave their cell blank.
                If c.fieldNm <> "" Then
                    ' Column 0 holds DATA_NO, so layout X is shifted right by one, and Y is the
                    ' row offset inside the block. Example: pt (2,1) with intRowPos 10 lands at
                    ' row 11, column 3.
                    intCol = c.pt.X + 1
                    intRow = intRowPos + c.pt.Y

                    'スタイル選択
                    Select Case c.cellType
                        Case enmCellType.RightTxt
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_TEXT_RIGHT
                        Case enmCellType.CenterTxt
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_TEXT_CNTER
                        Case enmCellType.Kin
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_CURRENCY
                        Case enmCellType.Tnk
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_TANKA
                        Case enmCellType.Sur
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_SUR
                        Case enmCellType.Jur
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_JUR
                        Case enmCellType.Sunpou
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_SUNPOU
                        Case enmCellType.TaniJur
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_TANIJUR
                        Case enmCellType.Hijyu
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_HIJYU
                        Case enmCellType.Kosa
                            _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_KOUSA
                    End Select

                    'フォーマット処理
                    Select Case c.format
                        Case enmOutFormat.day
                            ' The raw field text goes through Com06_99toDD first, and that result
                            ' is passed to Com06_DayFmt for display.
                            _detailSheet.Cells(intRow, intCol).Text = Com06_DayFmt(Com06_99toDD(CStr(PI_row(c.fieldNm))))

                        Case enmOutFormat.ym
                            ' Needs at least six characters: characters 0–3 are followed by 年 and
                            ' characters 4–5 by 月. A shorter value throws and ends up in the Catch
                            ' block.
                            _detailSheet.Cells(intRow, intCol).Text = CStr(PI_row(c.fieldNm)).Substring(0, 4) & "年" & CStr(PI_row(c.fieldNm)).Substring(4, 2) & "月"

                        Case Else
                            ' The raw value is assigned, not text, so the numeric cell styles
                            ' chosen above do the formatting.
                            _detailSheet.Cells(intRow, intCol).Value = PI_row(c.fieldNm)

                    End Select

                End If
            Next

            '集計用処理
            For i = 0 To 3
                ' Every detail record is added to all four slots: slot 0 feeds the grand total and
                ' slots 1–3 the subtotals that AddRowHyo_Kei writes. A DBNull field makes CDec
                ' throw, which lands in the Catch block.
                _groupTotals(i).Insu += CDec(PI_row("INSU"))
                _groupTotals(i).Jur += CDec(PI_row("JUR"))
                _groupTotals(i).Genka += CDec(PI_row("GENKA"))
                _groupTotals(i).ZaiInsu += CDec(PI_row("ZAI_INSU"))
                _groupTotals(i).ZaiJur += CDec(PI_row("ZAI_JUR"))
                _groupTotals(i).ZaiGenka += CDec(PI_row("ZAI_GENKA"))
                _groupTotals(i).SeiInsu += CDec(PI_row("SEI_INSU"))
                _groupTotals(i).SeiJur += CDec(PI_row("SEI_JUR"))
                _groupTotals(i).SeiGenka += CDec(PI_row("SEI_GENKA"))
                _groupTotals(i).ScrJur += CDec(PI_row("SCR_JUR"))
                _groupTotals(i).ScrGenka += CDec(PI_row("SCR_GENKA"))
            Next
            '罫線追加
            If SpdWriteKeisen(False, intRowPos, 0, m_curJoken.LineCount, _detailSheet.ColumnCount, True, False, False, False) < 0 Then
                GoTo ExitFunction
            End If

            '交換行
            If _detailSheet.RowCount > m_curJoken.LineCount Then
                If _detailSheet.Cells(intRowPos - 1, 0).Text <> "" Then
                    '背景色が水色でなければ
                    If _detailSheet.Cells(intRowPos - 1, 1).BackColor <> gcolorLightBlue Then
                        ' Shading starts at column 1, leaving the DATA_NO column unshaded.
                        _detailSheet.Cells(intRowPos, 1, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = gcolorLightBlue
                    End If

                End If
            End If

            For i = 0 To m_curJoken.LineCount - 1
                ' DATA_NO goes on every row of the block; the shading check above reads it for the
                ' next record.
                _detailSheet.Cells(intRowPos + i, 0).Text = PI_row("DATA_NO")
            Next
            intRtn = 0

        Catch ex As Exception
            ' A fresh StackTrace's frame 0 is the current method, so the message names this method
            ' and its type.
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        End Try

ExitFunction:

        Return intRtn
    End Function
    '========================================================================================
    '処　理：表に集計行を追加
    '戻り値：０　　　：正常時
    '　　　：０以外　：エラー
    'In    ：PI_KeyNo(0:計,1～:小計)
    'Out   ：PO_ErrMsg,
    '備　考：ErrMsgが空の時は、処理成功
    '========================================================================================
    Private Function AddRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            ' The grand total (slot 0) depends only on its GokeiOn flag. Subtotal slots also need
            ' a key column name. A skipped slot returns 0 without adding rows.
            If PI_KeyNo = 0 Then
                If Not m_curJoken.GokeiOn(PI_KeyNo) Then
                    intRtn = 0
                    GoTo ExitFunction
                End If
            Else
                If Not m_curJoken.GokeiOn(PI_KeyNo) Or m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    intRtn = 0
                    GoTo ExitFunction
                End If
            End If

            Dim c As CellDef

            Dim intCol As Integer
            Dim intRow As Integer

            Dim intRowPos As Integer
            Dim j As Integer

            intRowPos = _detailSheet.RowCount
            ' A total block is appended exactly like a detail block: LineCount new rows at the
            ' end.
            _detailSheet.RowCount += m_curJoken.LineCount
            _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            '１行書き込み
            For j = 0 To m_cellList.Count - 1
                c = m_cellList(j)

                ' Every layout entry is visited, but only the eleven numeric field names below get
                ' values; other cells stay blank text.
                intCol = c.pt.X + 1
                intRow = intRowPos + c.pt.Y

                Select Case c.fieldNm
                    Case "INSU"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_SUR
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).Insu

                    Case "JUR"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_JUR
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).Jur

                    Case "GENKA"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_CURRENCY
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).Genka

                    Case "ZAI_INSU"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_SUR
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).ZaiInsu

                    Case "ZAI_JUR"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_JUR
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).ZaiJur

                    Case "ZAI_GENKA"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_CURRENCY
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).ZaiGenka

                    Case "SEI_INSU"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_SUR
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).SeiInsu

                    Case "SEI_JUR"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_JUR
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).SeiJur

                    Case "SEI_GENKA"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_CURRENCY
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).SeiGenka

                    Case "SCR_JUR"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_JUR
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).ScrJur

                    Case "SCR_GENKA"
                        'スタイル選択
                        _detailSheet.Cells(intRow, intCol).StyleName = C_STYLENAME_CURRENCY
                        'データセット
                        _detailSheet.Cells(intRow, intCol).Value = _groupTotals(PI_KeyNo).ScrGenka

                End Select
            Next

            '集計行のため明細フィールドの左を３列結合
            _detailSheet.Cells(intRowPos + m_curJoken.LineCount - 1, 1).ColumnSpan = 3
            ' The label sits on the block's last row and spans columns 1–3. It is indented by
            ' PI_KeyNo full-width spaces, so slot 2 gets two spaces before m_keyNm(2) and " 計",
            ' while slot 0 gets none.
            _detailSheet.Cells(intRowPos + m_curJoken.LineCount - 1, 1).Value = (New String("　"c, PI_KeyNo)) & m_keyNm(PI_KeyNo) & " 計"

            '罫線追加
            If SpdWriteKeisen(True, intRowPos, 0, m_curJoken.LineCount, _detailSheet.ColumnCount, True, False, False, False) < 0 Then
                GoTo ExitFunction
            End If

            ' Colours the whole block including column 0. Slots 1–3 get blue, green or firebrick
            ' text on lavender; slot 0, and any other value, gets the grand-total colours.
            Select Case PI_KeyNo
                Case 1
                    _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).ForeColor = Color.Blue
                    _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.Lavender
                Case 2
                    _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).ForeColor = Color.Green
                    _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.Lavender
                Case 3
                    _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).ForeColor = Color.Firebrick
                    _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.Lavender
                Case Else
                    _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = gcolorGokeiBack
                    _detailSheet.Cells(intRowPos, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).ForeColor = gcolorGokeiFore
            End Select

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        End Try

ExitFunction:

        Return intRtn

    End Function

#End Region

    '========================================================================================
    '処　理：合計表示
    '戻り値：０　　　：正常時
    '　　　：０以外　：エラー
    '========================================================================================
    Private Function ShowDataGokei() As Integer

        Dim strMsg As String = ""

        Dim intRtn As Integer = -255

        Try
            ' Only grand-total slot 0 is reset here; the sheet rows are cleared before rebinding.
            m_shtSum.RowCount = 0
            _groupTotals(0).Initialize()

            Dim dt As DataTable = _dataSet.Tables(0)
            ' The sheet is bound directly to table 0, so RowCount below equals the table's row
            ' count.
            m_shtSum.DataSource = _dataSet.Tables(0)
            m_shtSum.ColumnHeader.Rows(0).Height = 21

            '集計キー名設定
            m_shtSum.ColumnHeader.Cells(0, 1).Text = m_curJoken.Key(1)

            '２行目以降はキー文字がないときは消す
            If m_curJoken.Key(2) = "" Then
                m_shtSum.Columns(3).Visible = False
                m_shtSum.Columns(4).Visible = False

            Else
                m_shtSum.Columns(3).Visible = True
                m_shtSum.Columns(4).Visible = True

                m_shtSum.ColumnHeader.Cells(0, 3).Text = m_curJoken.Key(2)

            End If

            If m_curJoken.Key(3) = "" Then
                m_shtSum.Columns(5).Visible = False
                m_shtSum.Columns(6).Visible = False

            Else
                m_shtSum.Columns(5).Visible = True
                m_shtSum.Columns(6).Visible = True

                m_shtSum.ColumnHeader.Cells(0, 5).Text = m_curJoken.Key(3)

            End If
            ' All six key columns are sized to their content, including hidden ones.
            For s As Integer = 1 To 6
                m_shtSum.Columns(s).Width = m_shtSum.Columns(s).GetPreferredWidth
            Next
            ' Columns 7–15 hold nine numbers with a fixed width, in three groups of three. The
            ' styles below give each group a count column (SUR), a weight column (JUR) and an
            ' amount column (CURRENCY).
            m_shtSum.Columns(7).Width = 110
            m_shtSum.Columns(7 + 1).Width = 110
            m_shtSum.Columns(7 + 2).Width = 110
            m_shtSum.Columns(7 + 3).Width = 110
            m_shtSum.Columns(7 + 4).Width = 110
            m_shtSum.Columns(7 + 5).Width = 110
            m_shtSum.Columns(7 + 6).Width = 110
            m_shtSum.Columns(7 + 7).Width = 110
            m_shtSum.Columns(7 + 8).Width = 110

            ' 一覧の設定を行う
            m_shtSum.Cells(0, 1, m_shtSum.RowCount - 1, 1 + 5).StyleName = C_STYLENAME_TEXT

            m_shtSum.Cells(0, 7, m_shtSum.RowCount - 1, 7).StyleName = C_STYLENAME_SUR
            m_shtSum.Cells(0, 7 + 3, m_shtSum.RowCount - 1, 7 + 3).StyleName = C_STYLENAME_SUR
            m_shtSum.Cells(0, 7 + 6, m_shtSum.RowCount - 1, 7 + 6).StyleName = C_STYLENAME_SUR
            m_shtSum.Cells(0, 7 + 1, m_shtSum.RowCount - 1, 7 + 1).StyleName = C_STYLENAME_JUR
            m_shtSum.Cells(0, 7 + 4, m_shtSum.RowCount - 1, 7 + 4).StyleName = C_STYLENAME_JUR
            m_shtSum.Cells(0, 7 + 7, m_shtSum.RowCount - 1, 7 + 7).StyleName = C_STYLENAME_JUR

            m_shtSum.Cells(0, 7 + 2, m_shtSum.RowCount - 1, 7 + 2).StyleName = C_STYLENAME_CURRENCY
            m_shtSum.Cells(0, 7 + 5, m_shtSum.RowCount - 1, 7 + 5).StyleName = C_STYLENAME_CURRENCY
            m_shtSum.Cells(0, 7 + 8, m_shtSum.RowCount - 1, 7 + 8).StyleName = C_STYLENAME_CURRENCY

            For i As Integer = 0 To m_shtSum.RowCount - 1

                ' A value of 1 in column 0 marks a row to shade light blue across the full width.
                If CInt(m_shtSum.Cells(i, 0).Value) = 1 Then
                    m_shtSum.Cells(i, 0, i, m_shtSum.ColumnCount - 1).BackColor = gcolorLightBlue
                End If

            Next
            '総計行追加
            m_shtSum.FrozenTrailingRowCount = 1

            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).BackColor = gcolorGokeiBack
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).ForeColor = gcolorGokeiFore

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        Finally
            ' A message is shown only when the Catch block filled strMsg; the method then returns
            ' -255.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn

    End Function

    '**********************************************************************************
    '処　理：SPDに罫線を設定
    '   ：全線、罫線解除するには最終列まで全ての行に罫線を設定する必要がある関係上
    '   ：セルスタイルの罫線を使用すると処理が重たいため、セル範囲を指定し罫線を設定
    '引数　：PI_TopRow（IN)開始行
    '　　　：PI_LeftCol（IN)開始列
    '　　　：PI_RowCount（IN)設定行数
    '　　　：PI_ColCount（IN)設定列数
    '　　　：PI_LineTop（IN)上罫線
    '　　　：PI_LineLeft（IN)左罫線
    '　　　：PI_LineRight（IN)右罫線
    '　　　：PI_LineBottom,（IN)下罫線
    '戻り値：0 ： 設定OK
    '　　　：0以外 ： エラー（エラーメッセージ表示済み）
    '**********************************************************************************
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean, ByVal PI_TopRow As Integer, ByVal PI_LeftCol As Integer, ByVal PI_RowCount As Integer _
                      , ByVal PI_ColCount As Integer, ByVal PI_LineTop As Boolean, ByVal PI_LineLeft As Boolean _
                      , ByVal PI_LineRight As Boolean, ByVal PI_LineBottom As Boolean) As Integer

        Dim strMsg As String = ""

        Dim intRtn As Integer = -255

        Try
            ' Each outline side is created only when its flag is True; a side whose flag is False
            ' is passed as Nothing.
            Dim u As ComplexBorderSide = Nothing
            Dim d As ComplexBorderSide = Nothing
            Dim l As ComplexBorderSide = Nothing
            Dim r As ComplexBorderSide = Nothing

            If PI_LineTop Then
                u = New ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            End If

            If PI_LineLeft Then
                l = New ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            End If

            If PI_LineRight Then
                r = New ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            End If

            If PI_LineBottom Then
                d = New ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            End If
            ' The borders go on spdMain's active sheet, while the callers pass row positions
            ' inside _detailSheet.
            Dim sv As SheetView = spdMain.ActiveSheet

            ' CellRange takes a start cell plus row and column counts, not end indices. Example:
            ' top row 10, two rows and twelve columns covers rows 10–11 and columns 0–11.
            Dim span As CellRange = New CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)
            ' ComplexBorder is built in left, top, right, bottom order, matching l, u, r, d.
            sv.SetOutlineBorder(span, New ComplexBorder(l, u, r, d))

            Dim ib As ComplexBorderSide = New ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.Dotted)
            ' Only the left side is set for the inside border, giving dotted lines between columns
            ' and no inner horizontal lines.
            sv.SetInsideBorder(span, New ComplexBorder(ib, Nothing, Nothing, Nothing))


            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function

    '========================================================================================
    '処　理：条件(m_curJoken)の内容をコントロールにセット
    '戻り値：なし
    '========================================================================================
    Private Sub SetCtrlFromJoken()

        Dim strMsg As String = ""

        Try
            With m_curJoken

                ' Each key combo is set from the stored key text through FK04_GetComboSelectIndex.
                Call FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                Call FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                Call FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)

                ' CdCheck runs after each code is restored, so the box processes the new text.
                txtSirskCd.Text = .SirskCd : txtSirskCd.CdCheck()
                txtHinCdFr.Text = .HinCdFr : txtHinCdFr.CdCheck()

                '伝区情報分解・・カンマで区切られた文字列からItemCheckのStateを指定
                Dim denk() As String = .DenkuCd.Split(",")
                Dim selectCnt As Integer = 0

                If .DenkuCd = "" Then
                    For i As Integer = 0 To chkLstDenku.Items.Count - 1
                        chkLstDenku.SetItemChecked(i, True)
                        selectCnt += 1
                    Next
                Else

                    For i As Integer = 0 To chkLstDenku.Items.Count - 1
                        chkLstDenku.SetItemChecked(i, False)
                    Next

                    ' Each stored code is matched against combo Tags. Example: codes whose Tags
                    ' sit at combo indices 2 and 5 check items 1 and 4, giving selectCnt 2. A code
                    ' listed twice counts twice.
                    For i As Integer = 0 To denk.Length - 1
                        For r As Integer = 1 To cboDenkuRm.Items.Count - 1

                            If CStr(cboDenkuRm.Items(r).Tag) = denk(i) Then
                                chkLstDenku.SetItemChecked(r - 1, True)
                                selectCnt += 1
                            End If

                        Next
                    Next
                End If

                ' The label reads 全件選択中 when the match count equals the item count, otherwise
                ' shows the count.
                If chkLstDenku.Items.Count = selectCnt Then
                    txtDenku.Text = "全件選択中"
                Else
                    txtDenku.Text = selectCnt & "件選択中"
                End If

            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '========================================================================================
    '処　理：コントロールの内容を条件(m_curJoken)にセット
    '戻り値：なし
    '========================================================================================
    Private Sub SetJokenFromCtrl()

        Dim strMsg As String = ""

        Try
            With m_curJoken

                ' Keys are read first; if a combo has no selected item this throws, and fields
                ' already assigned keep their new values.
                .Key(1) = cboKey1.SelectedItem.Text
                .Key(2) = cboKey2.SelectedItem.Text
                .Key(3) = cboKey3.SelectedItem.Text

                .DenYmdFr = Trim(txtDenYmdFr.Text)  '伝票日付（自）
                .DenYmdTo = Trim(txtDenYmdTo.Text)  '伝票日付（至）

                .ChgYmdFr = Trim(ChangeDateFrom.Text)  '変更日付（自）
                .ChgYmdTo = Trim(ChangeDateTo.Text)  '変更日付（至）

                ' CdCheck runs before each code is read, so the stored text is what the check
                ' leaves in the box.
                txtSirskCd.CdCheck()
                .SirskCd = Trim(txtSirskCd.Text)

                txtHinCdFr.CdCheck()
                .HinCdFr = Trim(txtHinCdFr.Text)

                'カンマ区切りで保持
                Dim workDenkuCd As String = ""
                For i As Integer = 0 To chkLstDenku.Items.Count - 1
                    If chkLstDenku.GetItemChecked(i) Then
                        If workDenkuCd <> "" Then
                            workDenkuCd += ","
                        End If

                        workDenkuCd += CStr(cboDenkuRm.Items(i + 1).Tag)
                    End If
                Next

                .DenkuCd = workDenkuCd

            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
