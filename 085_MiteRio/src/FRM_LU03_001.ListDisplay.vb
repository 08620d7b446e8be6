' Builds the on-screen estimate detail list in spread sheets and moves search conditions between
' the form controls and m_curJoken. AddRowHyo_Meisai appends one block of LineCount rows per
' record and adds the record's amounts into all four _subtotals entries. AddRowHyo_Kei appends a
' block for one key level built from that level's entry. It reads the entry but never clears it,
' so clearing between groups is left to the caller. Both methods draw borders through
' SpdWriteKeisen, which works on spdMain's active sheet, so the row indexes they pass land
' correctly only when m_shtHyo is that sheet. ShowDataGokei binds the summary sheet m_shtSum
' directly to the first dataset table and styles it by fixed column positions.
Imports GrapeCity.Win.Editors

Imports System.Drawing.Printing
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model


Partial Public Class FRM_LU03_001
    Inherits FRM_COM01_001

    '2024 ADD START


#Region "実績"

    ''' <summary>
    ''' 明細行追加(帳票）
    ''' </summary>
    ''' <param name="PI_row">データ行</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常,-1:異常終了</returns>
    ''' <remarks></remarks>
    Private Function AddRowHyo_Meisai(ByRef PI_row As DataRow, ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 so that an early Exit Function after a border failure, or any exception,
        ' still returns a failure code; only reaching the end sets 0.
        AddRowHyo_Meisai = -255 '戻り値"不正終了"で初期化

        Try
            PO_ErrMsg = "" ''エラーメッセージ初期化

            Dim NewR As Integer

            ' NewR is the first row of the new block. Example: with RowCount 6 and LineCount 3,
            ' rows 6 to 8 are added and NewR is 6.
            NewR = m_shtHyo.RowCount
            m_shtHyo.RowCount = m_shtHyo.RowCount + m_curJoken.LineCount

            ' The whole block gets the plain text style first, so layout-only cells and cell types
            ' not matched below keep text styling.
            m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            Dim cell As CellDef
            Dim col As Integer
            Dim row As Integer
            For i As Integer = 0 To m_cellList.Count - 1
                cell = m_cellList(i)
                ' Cell definitions with an empty field name only reserve space and get no style or
                ' value.
                If cell.fieldNm <> "" Then
                    ' pt gives the cell's place inside the block, X as the column and Y as the row
                    ' offset from NewR. Example: pt (2,1) with NewR 6 lands on row 7, column 3,
                    ' and column 0 is left for the record number written at the end.
                    col = cell.pt.X + 1 '+チェック欄及び伝票選択欄
                    row = NewR + cell.pt.Y

                    'データ設定
                    Select Case cell.cellType
                        Case enmCellType.RightTxt
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_TEXT_RIGHT

                        Case enmCellType.CenterTxt
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_TEXT_CNTER

                        Case enmCellType.Kin
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_CURRENCY

                        Case enmCellType.Tnk
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_TANKA

                        Case enmCellType.Sur
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUR

                        Case enmCellType.Jur
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_JUR

                        Case enmCellType.Sunpou
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUNPOU

                        Case enmCellType.TaniJur
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_TANIJUR

                        Case enmCellType.Hijyu
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_HIJYU

                        Case enmCellType.Kousa
                            m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_KOUSA

                    End Select

                    ' Date fields pass through Com06_99toDD and Com06_DayFmt and are written as
                    ' text. Other fields are written as raw values so that the numeric styles
                    ' above do the formatting.
                    Select Case cell.format
                        Case enmOutFormat.day
                            m_shtHyo.Cells(row, col).Text = Com06_DayFmt(com06_99toDD(CStr(PI_row.Item(cell.fieldNm))))
                        Case Else
                            m_shtHyo.Cells(row, col).Value = PI_row.Item(cell.fieldNm)
                    End Select

                End If
            Next

            'グループ部用　集計
            For i As Integer = 0 To 3 Step 1
                ' Every record adds into levels 0 to 3 at once, so each level's running total
                ' keeps growing until that entry is reinitialized. CDec throws on a non-numeric
                ' value, which ends in the Catch with -255.
                _subtotals(i).Sur += CDec(PI_row.Item("SUR"))
                _subtotals(i).Insu += CDec(PI_row.Item("INSU"))
                _subtotals(i).Jur += CDec(PI_row.Item("JUR"))
                _subtotals(i).Kin += CDec(PI_row.Item("TARGET_KIN"))
                _subtotals(i).Genka += CDec(PI_row.Item("GEN_ZEIOFF"))
                _subtotals(i).Arari += CDec(PI_row.Item("ARARI"))

            Next

            '罫線描画（行数が帳票１票分なので直接ページ設定
            If SpdWriteKeisen(False, NewR, 0, m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < 0 Then
                ' Returns -255, but by this point the rows have been appended and this record is
                ' already counted in _subtotals.
                Exit Function
            End If

            'パターン変更
            If m_shtHyo.RowCount > m_curJoken.LineCount AndAlso m_shtHyo.Cells(NewR - 1, 0).Text <> "" Then
                If m_shtHyo.Cells(NewR - 1, 1).BackColor <> gcolorLightBlue Then
                    m_shtHyo.Cells(NewR, 1, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorLightBlue
                End If
            End If

            'マージしてる部分全てに設定
            For i As Integer = 0 To m_curJoken.LineCount - 1
                ' MDATA_NO is written into column 0 of every row of the block, so any row
                ' identifies the record, and the tint check above relies on it.
                m_shtHyo.Cells(NewR + i, 0).Text = CStr(PI_row.Item("MDATA_NO"))
            Next

            AddRowHyo_Meisai = 0 '戻り値"正常終了"

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message carries the exception
            ' text, the declaring type and the method name. It goes back to the caller through
            ' PO_ErrMsg and is not shown here.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & st.GetMethod().Name
        Finally
        End Try

    End Function

#End Region


#Region "小計印刷"
    ''' <summary>
    ''' 小計行追加(帳票）
    ''' </summary>
    ''' <param name="PI_KeyNo">キー№</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常,-1:異常終了</returns>
    ''' <remarks></remarks>
    Private Function AddRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Same failure-first return code as AddRowHyo_Meisai; skipped levels below return 0
        ' without adding rows.
        AddRowHyo_Kei = -255 '戻り値"不正終了"で初期化

        Try
            PO_ErrMsg = "" ''エラーメッセージ初期化

            ' Level 0, the grand total, needs only GokeiOn. Levels 1 to 3 also need a key column
            ' name, so an unused key level adds nothing and still reports success.
            If PI_KeyNo = 0 Then
                If m_curJoken.GokeiOn(PI_KeyNo) = False Then
                    AddRowHyo_Kei = 0 '戻り値"正常終了"
                    Exit Function
                End If
            Else
                If m_curJoken.GokeiOn(PI_KeyNo) = False Or
                   m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    AddRowHyo_Kei = 0 '戻り値"正常終了"
                    Exit Function
                End If
            End If

            Dim NewR As Integer
            NewR = m_shtHyo.RowCount
            ' The block is sized like a detail block so that the total columns line up with the
            ' detail layout.
            m_shtHyo.RowCount = m_shtHyo.RowCount + m_curJoken.LineCount

            m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            Dim cell As CellDef
            Dim col As Integer
            Dim row As Integer
            ' Only cells whose field name is one of the listed amount columns receive a value.
            ' Every other cell of the block stays blank text, and all values are totals since the
            ' entry was last initialized.
            For i As Integer = 0 To m_cellList.Count - 1
                cell = m_cellList(i)
                col = cell.pt.X + 1 '+チェック欄及び伝票選択欄
                row = NewR + cell.pt.Y

                'データ設定
                Select Case cell.fieldNm
                    Case "SUR"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).Sur

                    Case "INSU"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).Insu

                    Case "JUR"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_JUR
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).Jur

                    Case "TARGET_KIN"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).Kin

                    Case "GEN_ZEIOFF"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).Genka

                    Case "ZAN_SUR"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).ZanSur

                    Case "ZAN_INSU"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).ZanInsu

                    Case "ZAN_JUR"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_JUR
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).ZanJur

                    Case "TARGET_ZAN_KIN"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).ZanKin

                    Case "ZAN_GENKA"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).ZanGenka

                    Case "ARARI"
                        m_shtHyo.Cells(row, col).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(row, col).Value = _subtotals(PI_KeyNo).Arari

                End Select
            Next

            'キーNo別の計欄
            m_shtHyo.Cells(NewR + (m_curJoken.LineCount - 1), 1).ColumnSpan = 3
            ' The label goes in column 1 of the block's last row, spanning three columns, so it
            ' can overwrite a total placed at that cell. It is indented by PI_KeyNo ideographic
            ' spaces. Example: level 2 gives two full-width spaces, then m_keyNm(2), then " 計";
            ' level 0 has no indent.
            m_shtHyo.Cells(NewR + (m_curJoken.LineCount - 1), 1).Value = New String(ChrW(&H3000), PI_KeyNo) + m_keyNm(PI_KeyNo) + " 計"

            '罫線描画（行数が帳票１票分なので直接ページ設定
            If SpdWriteKeisen(True, NewR, 0, m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < 0 Then
                Exit Function
            End If

            ' Levels 1 to 3 get blue, green or firebrick text on lavender. Level 0, and any other
            ' value, gets the grand-total colors across the whole block, column 0 included.
            Select Case PI_KeyNo
                Case 1
                    m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Blue
                    m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender
                Case 2
                    m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Green
                    m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender
                Case 3
                    m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Firebrick
                    m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender
                Case Else
                    m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorGokeiBack
                    m_shtHyo.Cells(NewR, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = gcolorGokeiFore
            End Select


            AddRowHyo_Kei = 0 '戻り値"正常終了"

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & st.GetMethod().Name
        Finally
        End Try

    End Function

#End Region


#Region "検索ボタンのダブルクリック"

    ''' <summary>
    '''全体集計処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ShowDataGokei() As Integer

        '戻り値"不正終了"で初期化
        ShowDataGokei = -255
        ' This method keeps its error message local and shows it itself in Finally, unlike the Add
        ' methods, which hand the message back.
        Dim PO_ErrMsg As String = ""

        Try
            m_shtSum.RowCount = 0
            ' Only the level-0 entry is reset here, so any grand total accumulated earlier starts
            ' again from zero.
            _subtotals(0).Initialize()

            Dim tblTmpGoukei As DataTable = _dataSet.Tables(0)

            ' Binding replaces the rows with the table's rows. The fixed indexes below expect
            ' column 0 to hold a numeric row flag, keys 1 to 3 to sit in the pairs 1–2, 3–4 and
            ' 5–6, amounts in 7 to 10, and right-aligned text in 11.
            m_shtSum.DataSource = _dataSet.Tables(0)

            m_shtSum.ColumnHeader.Rows(0).Height = 21

            m_shtSum.ColumnHeader.Cells(0, 1).Text = m_curJoken.Key(1)

            ' The column pair for key 2 or key 3 is hidden when that key is unset. Key 1's columns
            ' are never hidden here.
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

            ' Auto-sizing runs after the header texts are set, so the widths account for the key
            ' names.
            For i As Integer = 1 To 6
                m_shtSum.Columns(i).Width = m_shtSum.Columns(i).GetPreferredWidth()
            Next

            m_shtSum.Columns(7).Width = 95
            m_shtSum.Columns(8).Width = 95
            m_shtSum.Columns(9).Width = 95
            m_shtSum.Columns(10).Width = 95
            m_shtSum.Columns(11).Width = 60

            m_shtSum.Cells(0, 1, m_shtSum.RowCount - 1, 6).StyleName = C_STYLENAME_TEXT
            m_shtSum.Cells(0, 11, m_shtSum.RowCount - 1, 11).StyleName = C_STYLENAME_TEXT_RIGHT
            m_shtSum.Cells(0, 7, m_shtSum.RowCount - 1, 7).StyleName = C_STYLENAME_SUR
            m_shtSum.Cells(0, 8, m_shtSum.RowCount - 1, 8).StyleName = C_STYLENAME_JUR
            m_shtSum.Cells(0, 9, m_shtSum.RowCount - 1, 10).StyleName = C_STYLENAME_CURRENCY



            For row As Integer = 0 To m_shtSum.RowCount - 1
                ' Rows flagged 1 in column 0 get the light blue background; CInt on a non-numeric
                ' flag throws into the Catch.
                Select Case CInt(m_shtSum.Cells(row, 0).Value)
                    Case 1
                        m_shtSum.Cells(row, 0, row, m_shtSum.ColumnCount - 1).BackColor = gcolorLightBlue
                End Select

            Next

            ' The table's last row is treated as the grand total: it is frozen at the bottom and
            ' given the total colors.
            m_shtSum.FrozenTrailingRowCount = 1
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).BackColor = gcolorGokeiBack
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).ForeColor = gcolorGokeiFore

            ShowDataGokei = 0   '戻り値"正常終了"

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & st.GetMethod().Name
        Finally
            ' The return value stays -255 when a message is shown.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "見積明細表", MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


#End Region


    ''' <summary>
    ''' シート罫線(ActiveSheet)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>罫線を描いた所は必ず背景色を消す　グレーの上に罫線がのってしまう（OutLineは外枠のみ）</remarks>
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean, ByVal PI_TopRow As Integer, ByVal PI_LeftCol As Integer, ByVal PI_RowCount As Integer, ByVal PI_ColCount As Integer, ByVal PI_LineTop As Boolean, ByVal PI_LineLeft As Boolean, ByVal PI_LineRight As Boolean, ByVal PI_LineBottom As Boolean) As Integer
        Dim PO_ErrMsg As String = ""
        ' 戻り値"不正終了"で初期化
        SpdWriteKeisen = -255

        Try
            ' A side left as Nothing draws no line on that edge.
            Dim CborderTop As FarPoint.Win.ComplexBorderSide = Nothing
            Dim CborderLeft As FarPoint.Win.ComplexBorderSide = Nothing
            Dim CborderRight As FarPoint.Win.ComplexBorderSide = Nothing
            Dim CborderBottom As FarPoint.Win.ComplexBorderSide = Nothing

            Dim sht As SheetView = spdMain.ActiveSheet
            ' CellRange takes a start row and column plus counts, so callers pass the block height
            ' and width, not end indexes.
            Dim rng As New CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)

            If PI_LineTop Then
                CborderTop = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineLeft Then
                CborderLeft = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineRight Then
                CborderRight = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineBottom Then
                CborderBottom = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If

            ' ComplexBorder takes left, top, right, bottom in that order. The callers here request
            ' only the top edge, so each block is set off from the one above by a double line.
            sht.SetOutlineBorder(rng, New ComplexBorder(CborderLeft, CborderTop, CborderRight, CborderBottom))

            Dim CborderInside As FarPoint.Win.ComplexBorderSide = New ComplexBorderSide(ComplexBorderSideStyle.ThinLine)
            ' The thin line is passed as the left side only, so inside the range it draws vertical
            ' lines between columns and no horizontal lines between the block's rows.
            sht.SetInsideBorder(rng, New ComplexBorder(CborderInside, Nothing, Nothing, Nothing))

            SpdWriteKeisen = 0   '戻り値"正常終了"

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & st.GetMethod().Name
        Finally
            ' Failures are shown here, and callers see only the -255 return code.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "見積明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

#Region "画面項目"
    ''' <summary>
    ''' Copies the stored conditions back onto the controls. Each key and the business code is
    ''' passed to FK04.FK04_GetComboSelectIndex together with its combo, and the rep code is written
    ''' to its text box. The date ranges are not restored here.
    ''' </summary>
    Private Sub SetCtrlFromJoken()
        Dim PO_ErrMsg As String = ""
        Try
            With m_curJoken
                '履歴作成
                FK04.FK04_GetComboSelectIndex(CObj(cboKey1), .Key(1), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(CObj(cboKey2), .Key(2), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(CObj(cboKey3), .Key(3), True, 0, 0)


                FK04.FK04_GetComboSelectIndex(CObj(cboJigyou), .JigyouCd, True, 0, 0)

                txtTanCd.Text = .TanCd
                ' CdCheck runs after the text is assigned so that the check sees the restored rep
                ' code.
                txtTanCd.CdCheck()

            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & st.GetMethod().Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "見積明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the controls into m_curJoken, the reverse of SetCtrlFromJoken. Any exception is shown
    ''' as a message box and the remaining assignments are skipped.
    ''' </summary>
    Private Sub SetJokenFromCtrl()
        Dim PO_ErrMsg As String = ""
        Try

            With m_curJoken
                ' Keys are stored from the items' display text, because AddRowHyo_Kei and
                ' ShowDataGokei test them against empty text and use them as column headers.
                .Key(1) = cboKey1.SelectedItem.Text
                .Key(2) = cboKey2.SelectedItem.Text
                .Key(3) = cboKey3.SelectedItem.Text


                ' Date bounds are trimmed before storing, while the rep code is stored exactly as
                ' typed.
                .DenYmdFr = Trim(txtDenYmdFr.Text)
                .DenYmdTo = Trim(txtDenYmdTo.Text)
                .ChgYmdFr = Trim(txtChgYmdFr.Text)
                .ChgYmdTo = Trim(txtChgYmdTo.Text)
                ' The business code is taken from the selected item's Tag rather than its text.
                .JigyouCd = CStr(cboJigyou.SelectedItem.Tag)
                .TanCd = txtTanCd.Text
            End With


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & st.GetMethod().Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "見積明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region
End Class
