' Builds the on-screen order listing for this form on FarPoint Spread sheets, and moves search
' conditions between the form controls and the shared condition object. For each data row,
' AddRowHyo_Meisai appends a block of LineCount rows to m_shtHyo using the cell layout in
' m_cellList, and adds the row's amounts to the four accumulators in m_grpKei. AddRowHyo_Kei later
' appends a subtotal block that reads one of those accumulators. Both call SpdWriteKeisen for
' borders. ShowDataGokei binds the summary sheet m_shtSum to the first dataset table and styles
' it. SetJokenFromCtrl and SetCtrlFromJoken copy MDL_LS01_Main.m_curJoken to and from the
' controls, and SubChangeMode switches the panel, function keys and focus for each screen mode.
Imports System.Data.SqlClient

Partial Public Class FRM_LS01_001
    Inherits FRM_COM01_001

#Region "定数宣言"
    ''' <summary>
    ''' Return-code convention shared by every function here: callers test results with "&lt;
    ''' C_NORMAL", so any negative value, normally C_ERROR, means failure.
    ''' </summary>
    Private Const C_NORMAL As Integer = Com01Def.ERR_NORMAL         '正常終了
    Private Const C_ERROR As Integer = -1                           'エラー

    '帳票セルスタイル名

#End Region
#Region "変数宣言"

#End Region
#Region "一覧表示"
    ''' <summary>
    ''' 印刷対象データを一覧に表示する
    ''' </summary>
    ''' <param name="PI_row">ソース行データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 -1:エラー</returns>
    Private Function AddRowHyo_Meisai(ByRef PI_row As DataRow, ByRef PO_ErrMsg As String) As Integer

        ' Starts as failure, so any early Return or exception yields -1 and only a full run
        ' reaches C_NORMAL.
        Dim RtnSts As Integer = C_ERROR
        Dim cell As MDL_LS01_001.CellDef
        Dim iSheetCol As Integer
        Dim iSheetRow As Integer
        Dim iStaRow As Integer

        Dim i As Integer
        Dim iRow As Integer

        Try
            PO_ErrMsg = ""

            ' The new block starts at the current row count. Example: 6 existing rows and
            ' LineCount 2 give iStaRow 6, and the block becomes rows 6 and 7.
            iStaRow = m_shtHyo.RowCount
            ' Every data row takes LineCount sheet rows, so one record may span several lines;
            ' cell.pt.Y chooses the line inside the block.
            m_shtHyo.RowCount = m_shtHyo.RowCount + MDL_LS01_Main.m_curJoken.LineCount
            '最初に基本スタイル「styText」を適用しておく
            m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).StyleName = C_STYLENAME_TEXT


            'データをセット
            For i = 0 To m_cellList.Count - 1
                ' Each layout entry gives a field name, a position inside the block, a cell type
                ' for styling and an output format.
                cell = m_cellList(i)

                ' Layout entries with an empty field name are skipped and keep only the base text
                ' style.
                If cell.fieldNm <> "" Then
                    ' Column 0 is kept for the HDATA_NO key written at the end, so layout X is
                    ' shifted one column right. Example: pt (2,1) with iStaRow 6 lands at row 7,
                    ' column 3.
                    iSheetCol = cell.pt.X + 1
                    iSheetRow = iStaRow + cell.pt.Y

                    '基本スタイル以外のスタイルは個別に適用
                    Select Case cell.cellType
                        ' Cell types not listed keep the base text style applied to the whole
                        ' block above.
                        Case MDL_LS01_001.enmCellType.RightTxt
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_TEXT_RIGHT
                        Case MDL_LS01_001.enmCellType.CenterTxt
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_TEXT_CNTER
                        Case MDL_LS01_001.enmCellType.Kin
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_CURRENCY
                        Case MDL_LS01_001.enmCellType.Tnk
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_TANKA
                        Case MDL_LS01_001.enmCellType.Sur
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_SUR
                        Case MDL_LS01_001.enmCellType.Jur
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_JUR
                        Case MDL_LS01_001.enmCellType.Sunpou
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_SUNPOU
                        Case MDL_LS01_001.enmCellType.TaniJur
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_TANIJUR
                        Case MDL_LS01_001.enmCellType.Hijyu
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_HIJYU
                        Case MDL_LS01_001.enmCellType.Kousa
                            m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_KOUSA
                    End Select

                    ' Date-format fields pass through the Com06 helpers and are written as Text.
                    ' CStr on a DBNull field throws, which ends in the Catch with -1.
                    If cell.format = MDL_LS01_001.enmOutFormat.day Then
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Text = Com06.Com06_DayFmt(Com06.Com06_99toDD(CStr(PI_row.Item(cell.fieldNm))))
                    Else
                        ' Other fields are written to Value, so the numeric styles chosen above
                        ' control how they are shown.
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Value = PI_row.Item(cell.fieldNm)
                    End If
                End If
            Next i

            '累計処理
            '改頁指定されたキーごとのグループに累計を行う
            For i = 0 To 3

                '発注累計
                m_grpKei(i).Sur += CDec(PI_row.Item("SUR"))
                ' Every data row is added to all four accumulators 0-3 alike. The subtotal for a
                ' key level therefore only covers one group if the caller resets that accumulator
                ' after writing its total line. A DBNull amount makes CDec throw, which leaves the
                ' block already added to the sheet and returns -1.
                m_grpKei(i).Insu += CDec(PI_row.Item("INSU"))
                m_grpKei(i).Jur += CDec(PI_row.Item("JUR"))
                m_grpKei(i).Kin += CDec(PI_row.Item("TARGET_KIN"))

                ' The ZAN_ columns are read only when remaining-quantity totals are requested, so
                ' they are required in the row only in that case.
                If MDL_LS01_Main.m_curJoken.NeedZanSyukei = True Then
                    m_grpKei(i).ZanSur += CDec(PI_row.Item("ZAN_SUR"))
                    m_grpKei(i).ZanInsu += CDec(PI_row.Item("ZAN_INSU"))
                    m_grpKei(i).ZanJur += CDec(PI_row.Item("ZAN_JUR"))
                    m_grpKei(i).ZanKin += CDec(PI_row.Item("TARGET_ZAN_KIN"))
                End If

            Next i


            '罫線の設定
            If SpdWriteKeisen(False, iStaRow, 0, MDL_LS01_Main.m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < C_NORMAL Then Return RtnSts

            ' Skipped for the first block on the sheet, where there is no earlier row to compare.
            If m_shtHyo.RowCount > MDL_LS01_Main.m_curJoken.LineCount Then
                '2件目からは交互に背景色を入れる
                If m_shtHyo.Cells(iStaRow - 1, 0).Text <> "" Then
                    ' Stripes detail blocks. A preceding detail block (non-empty key in column 0)
                    ' that is not blue makes this block blue, so details alternate plain, blue,
                    ' plain. After a subtotal block, whose column 0 stays empty, the next detail
                    ' block starts plain. Column 0 is never tinted.
                    If m_shtHyo.Cells(iStaRow - 1, 1).BackColor <> FK01.gcolorLightBlue Then
                        m_shtHyo.Cells(iStaRow, 1, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                    End If
                End If
            End If

            '見出しにキーを書き込み
            For iRow = 0 To MDL_LS01_Main.m_curJoken.LineCount - 1
                ' The key is written after the stripe test, so that test sees the previous block's
                ' key and not this one. Every row of the block gets the key, which lets the test
                ' above use the last row of a block.
                m_shtHyo.Cells(iStaRow + iRow, 0).Text = CStr(PI_row.Item("HDATA_NO"))
            Next


            ' Reached only when the border and all cell writes have succeeded.
            RtnSts = C_NORMAL

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' Frame 0 of a stack trace taken here is this method itself, so the message carries
            ' the exception text plus this class and method name. No dialog is shown; the caller
            ' reports PO_ErrMsg.
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        End Try
        ' If the border call fails, PO_ErrMsg stays empty because SpdWriteKeisen has already shown
        ' its own message box.
        Return RtnSts
    End Function
    ''' <summary>
    ''' 印刷対象データの改ページキーの計を追加する
    ''' </summary>
    ''' <param name="PI_KeyNo">キー番号</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>処理結果 0:正常 -1:エラー</returns>
    ''' <remarks></remarks>
    Private Function AddRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim RtnSts As Integer = C_ERROR

        Dim cell As MDL_LS01_001.CellDef
        Dim iSheetCol As Integer
        Dim iSheetRow As Integer
        Dim iStaRow As Integer

        Dim i As Integer

        Try
            PO_ErrMsg = ""

            If PI_KeyNo = 0 Then
                '合計の表示フラグが計を追加しない時は正常終了
                If MDL_LS01_Main.m_curJoken.GokeiOn(PI_KeyNo) = False Then
                    ' Key 0 is the grand-total level and depends only on its display flag.
                    ' Returning 0 means success with no rows added.
                    RtnSts = 0 : Return RtnSts
                End If
            Else
                '合計の項目が無い場合も計を追加しない
                If MDL_LS01_Main.m_curJoken.GokeiOn(PI_KeyNo) = False Or _
                    MDL_LS01_Main.m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    ' Levels 1-3 are also skipped when no column is assigned to that key, so
                    ' unused break keys produce no subtotal lines.
                    RtnSts = 0 : Return RtnSts
                End If
            End If

            ' The subtotal block uses the same LineCount and layout as a detail block, so its
            ' totals line up under the matching detail columns.
            iStaRow = m_shtHyo.RowCount
            m_shtHyo.RowCount = m_shtHyo.RowCount + MDL_LS01_Main.m_curJoken.LineCount
            '最初に基本スタイル「styText」を適用しておく
            m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).StyleName = C_STYLENAME_TEXT


            'データをセット
            For i = 0 To m_cellList.Count - 1
                ' Unlike the detail pass, no entry is skipped here. Fields without a case below
                ' stay blank in the total block.
                cell = m_cellList(i)

                ' Same shift as in the detail rows, since column 0 holds the key there.
                iSheetCol = cell.pt.X + 1
                iSheetRow = iStaRow + cell.pt.Y

                ' Quantity-like fields (SUR, INSU and their ZAN_ forms) share the SUR style.
                ' Weight fields use the JUR style and amounts use the currency style, whatever
                ' cellType the layout gives.
                Select Case cell.fieldNm
                    Case "SUR"
                        m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_SUR
                        ' Reads the running total collected by AddRowHyo_Meisai for this key
                        ' level; this method does not reset it.
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Value = m_grpKei(PI_KeyNo).Sur
                    Case "INSU"
                        m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Value = m_grpKei(PI_KeyNo).Insu
                    Case "JUR"
                        m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_JUR
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Value = m_grpKei(PI_KeyNo).Jur
                    Case "TARGET_KIN"
                        m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Value = m_grpKei(PI_KeyNo).Kin

                    ' Remaining totals are printed whenever the layout has these fields, even if
                    ' NeedZanSyukei left the accumulators unchanged.
                    Case "ZAN_SUR"
                        m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Value = m_grpKei(PI_KeyNo).ZanSur
                    Case "ZAN_INSU"
                        m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Value = m_grpKei(PI_KeyNo).ZanInsu
                    Case "ZAN_JUR"
                        m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_JUR
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Value = m_grpKei(PI_KeyNo).ZanJur
                    Case "TARGET_ZAN_KIN"
                        m_shtHyo.Cells(iSheetRow, iSheetCol).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(iSheetRow, iSheetCol).Value = m_grpKei(PI_KeyNo).ZanKin

                End Select

            Next i

            '計というキャプションを入れる
            m_shtHyo.Cells(iStaRow + (MDL_LS01_Main.m_curJoken.LineCount - 1), 1).ColumnSpan = 3
            ' The caption goes on the last line of the block and spans columns 1-3. It is indented
            ' with one full-width space per key level. Example: level 2 gives two full-width
            ' spaces, then m_keyNm(2), then " 計".
            m_shtHyo.Cells(iStaRow + (MDL_LS01_Main.m_curJoken.LineCount - 1), 1).Value = New String("　"c, PI_KeyNo) + m_keyNm(PI_KeyNo) + " 計"

            '計の罫線をセット
            If SpdWriteKeisen(True, iStaRow, 0, MDL_LS01_Main.m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < C_NORMAL Then Return RtnSts

            '計用に背景色を変更
            Select Case PI_KeyNo
                ' Each break level gets its own text color on a lavender background, so nested
                ' subtotals can be told apart at a glance.
                Case 1
                    m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Blue
                    m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender
                Case 2
                    m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Green
                    m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender
                Case 3
                    m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Firebrick
                    m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender
                ' Key 0 (the grand total) and any other value use the shared grand-total colors.
                Case Else
                    m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = FK01.gcolorGokeiBack
                    m_shtHyo.Cells(iStaRow, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = FK01.gcolorGokeiFore
            End Select

            ' Only reached after the border call succeeds. Earlier failures return -1 with the
            ' rows already appended.
            RtnSts = C_NORMAL

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        End Try
        Return RtnSts
    End Function

#End Region
#Region "一覧表示"

    ''' <summary>
    ''' 合計データを一覧に表示する
    ''' </summary>
    ''' <returns>0:正常 -1:エラー</returns>
    Private Function ShowDataGokei() As Integer

        Dim StrErr As String = ""
        Dim RtnSts As Integer = C_ERROR
        Dim dt As DataTable
        Dim i As Integer


        Try
            ' Clears the sheet before binding so no rows from an earlier display remain.
            m_shtSum.RowCount = 0
            ' Resets the grand-total accumulator used by AddRowHyo_Kei with key 0.
            m_grpKei(0).Initialize()

            dt = m_ds.Tables(0)
            ' After binding, the sheet's rows follow the table, so the RowCount-based ranges below
            ' cover exactly the bound data.
            m_shtSum.DataSource = m_ds.Tables(0)


            '見出し設定
            m_shtSum.ColumnHeader.Rows(0).Height = 21.0F
            ' Header captions come from the break-key names in the current conditions. Key 1
            ' labels column 1.
            m_shtSum.ColumnHeader.Cells(0, 1).Text = MDL_LS01_Main.m_curJoken.Key(1)
            ' Columns 3-4 belong to key 2 and are hidden when that key is not chosen. Key 3 uses
            ' columns 5-6 in the same way.
            If MDL_LS01_Main.m_curJoken.Key(2) = "" Then
                m_shtSum.Columns(3).Visible = False
                m_shtSum.Columns(4).Visible = False
            Else
                m_shtSum.Columns(3).Visible = True
                m_shtSum.Columns(4).Visible = True
                m_shtSum.ColumnHeader.Cells(0, 3).Text = MDL_LS01_Main.m_curJoken.Key(2)
            End If
            If MDL_LS01_Main.m_curJoken.Key(3) = "" Then
                m_shtSum.Columns(5).Visible = False
                m_shtSum.Columns(6).Visible = False
            Else
                m_shtSum.Columns(5).Visible = True
                m_shtSum.Columns(6).Visible = True
                m_shtSum.ColumnHeader.Cells(0, 5).Text = MDL_LS01_Main.m_curJoken.Key(3)
            End If

            ' Key columns 1-6 are sized to their content, which also covers hidden ones. The
            ' quantity, weight and amount columns 7-9 get a fixed width.
            For i = 1 To 6
                m_shtSum.Columns(i).Width = m_shtSum.Columns(i).GetPreferredWidth()
            Next i

            '数量,重量,金額
            m_shtSum.Columns(7).Width = 95.0F
            m_shtSum.Columns(8).Width = 95.0F
            m_shtSum.Columns(9).Width = 95.0F

            'フォーマットをStyleに合わせる
            m_shtSum.Cells(0, 1, m_shtSum.RowCount - 1, 6).StyleName = C_STYLENAME_TEXT
            ' Columns 7, 8 and 9 take the quantity, weight and currency styles, matching the same
            ' styles used on the detail sheet.
            m_shtSum.Cells(0, 7, m_shtSum.RowCount - 1, 7).StyleName = C_STYLENAME_SUR
            m_shtSum.Cells(0, 8, m_shtSum.RowCount - 1, 8).StyleName = C_STYLENAME_JUR
            m_shtSum.Cells(0, 9, m_shtSum.RowCount - 1, 9).StyleName = C_STYLENAME_CURRENCY

            '背景色設定
            For i = 0 To m_shtSum.RowCount - 1
                ' Rows whose column 0 value is 1 are highlighted. CInt fails on a non-numeric
                ' value, which ends in the Catch.
                If CInt(m_shtSum.Cells(i, 0).Value) = 1 Then
                    m_shtSum.Cells(i, 0, i, m_shtSum.ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                End If
            Next i

            '合計は固定
            m_shtSum.FrozenTrailingRowCount = 1
            ' The last bound row is treated as the grand total. It stays frozen at the bottom
            ' while the rest scrolls, and it uses the grand-total colors.
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).BackColor = FK01.gcolorGokeiBack
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).ForeColor = FK01.gcolorGokeiFore

            RtnSts = C_NORMAL

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            StrErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            ' This method reports its own errors in a dialog; callers only see the -1 result.
            If StrErr <> "" Then
                MessageBox.Show(StrErr, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnSts
    End Function
    ''' <summary>
    ''' 罫線を書き込む
    ''' </summary>
    ''' <param name="PI_Kei">TRUE:計</param>
    ''' <param name="PI_TopRow">開始行</param>
    ''' <param name="PI_LeftCol">開始列</param>
    ''' <param name="PI_RowCount">行数</param>
    ''' <param name="PI_ColCount">列数</param>
    ''' <param name="PI_LineTop">上罫線フラグ</param>
    ''' <param name="PI_LineLeft">左罫線フラグ</param>
    ''' <param name="PI_LineRight">右罫線フラグ</param>
    ''' <param name="PI_LineBottom">下罫線フラグ</param>
    ''' <returns>0:正常 -1:エラー</returns>
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean, ByVal PI_TopRow As Integer, ByVal PI_LeftCol As Integer, ByVal PI_RowCount As Integer, ByVal PI_ColCount As Integer, _
                                    ByVal PI_LineTop As Boolean, ByVal PI_LineLeft As Boolean, ByVal PI_LineRight As Boolean, ByVal PI_LineBottom As Boolean) As Integer

        Dim StrErr As String = ""
        Dim RtnSts As Integer = C_ERROR

        Try
            ' A side left as Nothing draws no line, so only flagged sides of the outline are set.
            Dim TopSide As FarPoint.Win.ComplexBorderSide = Nothing
            Dim LeftSide As FarPoint.Win.ComplexBorderSide = Nothing
            Dim RightSide As FarPoint.Win.ComplexBorderSide = Nothing
            Dim BottomSide As FarPoint.Win.ComplexBorderSide = Nothing
            Dim sheet As FarPoint.Win.Spread.SheetView

            ' Borders are drawn on spdMain's active sheet; the range is given by row and column
            ' indexes only.
            sheet = spdMain.ActiveSheet
            Dim Rng As FarPoint.Win.Spread.Model.CellRange
            ' CellRange takes start row, start column, row count and column count. The callers
            ' pass a block's start row with LineCount rows across all columns.
            Rng = New FarPoint.Win.Spread.Model.CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)

            '罫線 外側
            If PI_LineTop Then TopSide = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            ' Callers currently pass only the top flag as True, which puts a double line above
            ' each detail or subtotal block to separate them.
            If PI_LineLeft Then LeftSide = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            If PI_LineRight Then RightSide = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            If PI_LineBottom Then BottomSide = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            ' ComplexBorder takes its sides in the order left, top, right, bottom.
            sheet.SetOutlineBorder(Rng, New FarPoint.Win.ComplexBorder(LeftSide, TopSide, RightSide, BottomSide))

            '罫線 内側
            Dim VerSide As FarPoint.Win.ComplexBorderSide


            ' The thin line is passed in the first (left) slot of ComplexBorder, so inside the
            ' range only vertical lines between columns are drawn and no lines between rows.
            VerSide = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            sheet.SetInsideBorder(Rng, New FarPoint.Win.ComplexBorder(VerSide, Nothing, Nothing, Nothing))

            RtnSts = C_NORMAL

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            StrErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            ' Errors show here in a dialog and the caller only receives -1.
            If StrErr <> "" Then
                MessageBox.Show(StrErr, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnSts
    End Function
#End Region
#Region "コントロール／パラメータ相互設定"

    ''' <summary>
    ''' Restores the controls from the saved conditions: the delivery-state radio button, the three
    ''' key combos, supplier code, division combo and staff code. Date ranges are not restored here.
    ''' </summary>
    Private Sub SetCtrlFromJoken()

        Dim strErr As String = ""

        Try
            With MDL_LS01_Main.m_curJoken

                'ラジオボタン
                Select Case .NouhinState
                    Case MDL_LS01_001.enmJokenNouhin.Zan
                        radNouhinZan.Checked = True
                    Case MDL_LS01_001.enmJokenNouhin.Sumi
                        radNouhinSumi.Checked = True
                    ' Any unknown delivery state selects the "all" button.
                    Case Else
                        radNouhinAll.Checked = True
                End Select

                'キーコンボ
                FK04.FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)

                '仕入先コード、名称
                txtSirskCd.Text = .SirskCd
                ' CdCheck runs after each code is set, so related display follows the restored
                ' code.
                txtSirskCd.CdCheck()

                FK04.FK04_GetComboSelectIndex(cboJigyou, .JigyouCd, True, 0, 0)
                txtTanCd.Text = .TanCd
                txtTanCd.CdCheck()
            End With

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Copies the controls into m_curJoken, the inverse of SetCtrlFromJoken, before a search uses
    ''' the conditions.
    ''' </summary>
    Private Sub SetJokenFromCtrl()

        Dim strErr As String = ""

        Try
            With MDL_LS01_Main.m_curJoken
                ' A combo with no selected item has SelectedItem Nothing, so the access throws.
                ' The fields after that point keep their old values and a dialog is shown.
                .Key(1) = cboKey1.SelectedItem.Text
                .Key(2) = cboKey2.SelectedItem.Text
                .Key(3) = cboKey3.SelectedItem.Text

                If radNouhinZan.Checked Then
                    .NouhinState = MDL_LS01_001.enmJokenNouhin.Zan
                ElseIf radNouhinSumi.Checked Then
                    .NouhinState = MDL_LS01_001.enmJokenNouhin.Sumi
                Else
                    .NouhinState = MDL_LS01_001.enmJokenNouhin.NoCheck
                End If

                ' Date texts are trimmed before they are stored, but the code fields below are
                ' stored as typed.
                .DenYmdFr = Trim(txtDenYmdFr.Text)
                .DenYmdTo = Trim(txtDenYmdTo.Text)
                .ChgYmdFr = Trim(txtChgYmdFr.Text)
                .ChgYmdTo = Trim(txtChgYmdTo.Text)
                .SirskCd = txtSirskCd.Text
                ' The division is stored from the selected item's Tag, not its displayed text as
                ' used for the keys.
                .JigyouCd = CStr(cboJigyou.SelectedItem.Tag)
                .TanCd = txtTanCd.Text
            End With

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region
#Region "モード切替設定(画面レイアウト)"

    ''' <summary>
    ''' Sets the panel visibility, function keys F5-F11 and focus for the given mode, and records
    ''' the mode in m_mode.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim StrErr As String = ""

        Try
            Select Case PI_Mode
                ' Initialization error: the condition panel is hidden and every function key from
                ' F5 to F11 is disabled.
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.Init
                    ' Condition-entry state: only F9 is usable and focus goes to the condition
                    ' combo.
                    pnl1.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Setting ActiveControl moves focus without the user clicking.
                    Me.ActiveControl = cboJoken

                Case MyMode.Hyoji

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    ' After data is shown, F10 and F11 are enabled along with F9, and the grid is
                    ' made visible and focused.
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    ' The grid is made visible only in this mode; the other modes leave its
                    ' visibility unchanged.
                    spdMain.Visible = True
                    Me.ActiveControl = spdMain

                ' An unknown mode only builds an error message. No exception is raised, so the
                ' Finally shows it.
                Case Else
                    StrErr = "入力パラメータが不正です。" + vbCrLf + _
                             "PI_Mode = " + CStr(PI_Mode) + _
                             "  SubChangeModeプロシージャ"

            End Select
            ' This runs for unknown modes too, because the Else branch does not leave the Try.
            ' m_mode is therefore updated even when the dialog reports a bad parameter.
            m_mode = PI_Mode
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            StrErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If StrErr <> "" Then
                MessageBox.Show(StrErr, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region
End Class
