' Builds the production detail spreadsheet from the first table of _dataSet. ShowDataHyo sets the
' sheet's columns and multi-line headers from the current condition set m_curJoken. It then walks
' the rows in order and writes each record as a block of LineCount sheet rows through
' AddRowHyo_Meisai. At each row it compares up to three key columns with the previous row's
' values; on a change it calls AddRowHyo_Kei from the innermost level outward to write each
' subtotal and then reset it. The four-entry _groupTotals array is shared state: every detail row
' adds into all four levels, and level 0 is never reset, so it ends up holding the grand total.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Chart
Imports FarPoint.CalcEngine

Imports FarPoint.Win.Spread.Model

Imports FarPoint.Win.Spread.Design



Imports FarPoint.Win

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Imports VB = Microsoft.VisualBasic

Partial Public Class ProductionDetailForm

    Inherits FRM_COM01_001

#Region "定数定義 ※※※↓↓↓以下は必要に応じて変更↓↓↓※※※"

#Region "スタイル名"
#End Region

#End Region

#Region "グループ計定義"

    '=========================
    '   データ明細出力用
    '=========================

    '======================================
    '   グループ識別フラグ用
    '======================================

#End Region

#Region "帳票印字処理"
    ''' <summary>
    ''' 帳票印字処理（画面より呼出）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ShowDataHyo() As Integer

        Const ThisMethodName As String = "ShowDataHyo"
        Dim WW_ErrMsg As String = ""

        '----------------------------------------------------------
        '明細データの書式設定
        '----------------------------------------------------------
        '   開始行：３行目
        '   開始列：Ａ列
        '   開始行のデータ書式は初期値とする。

        Dim WW_dt As DataTable                      '明細データ
        ' These two values set the range of key levels whose subtotals are written when a break is
        ' found. The subtotal loop runs from the first value down to the second. Both are also
        ' handed to SetPreKey.
        Dim WW_MeisaiLineCount As Integer = 3       '各列項目データの出力begin行（1/2読む様にした際の行送り幅）
        Dim WW_MeisaiSc As Integer = 1              '各列項目データの出力begin桁（縦にした際の桁送り幅）

        ' Every exit before the final assignment leaves -255 as the result, including a cancel or
        ' a helper failure. A result of 0 means the whole sheet was built.
        ShowDataHyo = -255

        '-------------------------------------------------------------------
        Try

            '------------------------------------------------------------------ 
            '前帳票（合計帳票）のクリア処理
            '------------------------------------------------------------------ 
            _detailSheet.RowCount = 0
            ' Removes Count-2 columns starting at index 1, which leaves column 0 (it receives
            ' DATA_NO) and the last column. The Add below then brings the total to Hyoji_1.Count +
            ' 1 columns, so field i lands in column i+1.
            _detailSheet.Columns.Remove(1, _detailSheet.Columns.Count - 2)

            _detailSheet.Columns.Add(1, m_curJoken.Hyoji_1.Count - 1)
            ' One header row per line of a record. Each record and each subtotal uses LineCount
            ' sheet rows.
            _detailSheet.ColumnHeader.Rows.Count = m_curJoken.LineCount

            'スプレッドのタイトルデータセット
            For k As Integer = 0 To m_curJoken.LineCount - 1
                _detailSheet.ColumnHeader.Rows(k).Height = 21.0
            Next
            ' Each column's width becomes the largest cellWidth among the header lines in use, and
            ' each line gets its own caption. When a line is used, Hyoji_2..4 need at least as
            ' many entries as Hyoji_1. Captions below row 0 are written only for LineCount 2 to 4.
            For iFor0 As Integer = 0 To m_curJoken.Hyoji_1.Count - 1
                _detailSheet.Columns(iFor0 + 1).Width = m_curJoken.Hyoji_1(iFor0).cellWidth

                _detailSheet.ColumnHeader.Cells(0, iFor0 + 1).Text = m_curJoken.Hyoji_1(iFor0).JpnNm
                If m_curJoken.LineCount = 2 Then
                    If _detailSheet.Columns(iFor0 + 1).Width < m_curJoken.Hyoji_2(iFor0).cellWidth Then
                        _detailSheet.Columns(iFor0 + 1).Width = m_curJoken.Hyoji_2(iFor0).cellWidth
                    End If

                    _detailSheet.ColumnHeader.Cells(1, iFor0 + 1).Text = m_curJoken.Hyoji_2(iFor0).JpnNm
                End If
                If m_curJoken.LineCount = 3 Then

                    If _detailSheet.Columns(iFor0 + 1).Width < m_curJoken.Hyoji_2(iFor0).cellWidth Then
                        _detailSheet.Columns(iFor0 + 1).Width = m_curJoken.Hyoji_2(iFor0).cellWidth
                    End If
                    _detailSheet.ColumnHeader.Cells(1, iFor0 + 1).Text = m_curJoken.Hyoji_2(iFor0).JpnNm
                    If _detailSheet.Columns(iFor0 + 1).Width < m_curJoken.Hyoji_3(iFor0).cellWidth Then
                        _detailSheet.Columns(iFor0 + 1).Width = m_curJoken.Hyoji_3(iFor0).cellWidth
                    End If
                    _detailSheet.ColumnHeader.Cells(2, iFor0 + 1).Text = m_curJoken.Hyoji_3(iFor0).JpnNm
                End If
                If m_curJoken.LineCount = 4 Then
                    If _detailSheet.Columns(iFor0 + 1).Width < m_curJoken.Hyoji_2(iFor0).cellWidth Then
                        _detailSheet.Columns(iFor0 + 1).Width = m_curJoken.Hyoji_2(iFor0).cellWidth
                    End If
                    _detailSheet.ColumnHeader.Cells(1, iFor0 + 1).Text = m_curJoken.Hyoji_2(iFor0).JpnNm
                    If _detailSheet.Columns(iFor0 + 1).Width < m_curJoken.Hyoji_3(iFor0).cellWidth Then
                        _detailSheet.Columns(iFor0 + 1).Width = m_curJoken.Hyoji_3(iFor0).cellWidth
                    End If
                    _detailSheet.ColumnHeader.Cells(2, iFor0 + 1).Text = m_curJoken.Hyoji_3(iFor0).JpnNm
                    If _detailSheet.Columns(iFor0 + 1).Width < m_curJoken.Hyoji_4(iFor0).cellWidth Then
                        _detailSheet.Columns(iFor0 + 1).Width = m_curJoken.Hyoji_4(iFor0).cellWidth
                    End If
                    _detailSheet.ColumnHeader.Cells(3, iFor0 + 1).Text = m_curJoken.Hyoji_4(iFor0).JpnNm
                End If
            Next

            ' Sorting is allowed only when a record fills one sheet row. With multi-line records,
            ' a row sort would reorder the lines of one record on their own.
            If m_curJoken.LineCount = 1 Then
                _detailSheet.Columns(0, _detailSheet.Columns.Count - 1).AllowAutoSort = True
            Else
                _detailSheet.Columns(0, _detailSheet.Columns.Count - 1).AllowAutoSort = False
            End If

            '------------------------------------------------------------------------------------------
            '合計項目の初期化
            '------------------------------------------------------------------------------------------
            _groupTotals(0).Initialize()
            ' All four levels, including level 0 above, start empty here. Afterwards only levels 1
            ' to 3 are reset at breaks.
            _groupTotals(1).Initialize()
            _groupTotals(2).Initialize()
            _groupTotals(3).Initialize()

            ' Only the first table is read. Breaks are detected only between adjacent rows, so
            ' rows must already be ordered by the key columns. SetPreKey on row 0 seeds the
            ' previous keys; an empty table makes Rows(0) throw, and the exception is caught and
            ' reported below.
            WW_dt = _dataSet.Tables(0)

            '---------------------------------------------
            '   KEY情報の設定（初期値＝先頭データへ）
            '---------------------------------------------
            If SetPreKey(WW_dt.Rows(0), WW_ErrMsg, WW_MeisaiLineCount, WW_MeisaiSc) < 0 Then
                Exit Function
            End If

            '------------------------------
            '   データ明細出力処理
            '------------------------------
            For i As Integer = 0 To WW_dt.Rows.Count - 1

                ' The first row has no predecessor, so it is written without a break test.
                If i = 0 Then
                    '-----------------------------------
                    '明細行の出力処理（先頭行）
                    '-----------------------------------
                    If AddRowHyo_Meisai(WW_dt.Rows(i), WW_ErrMsg) < 0 Then
                        Exit Function
                    End If

                Else
                    '------------------------------------------------------------
                    '   KEY情報の設定（現在情報への取得）
                    '------------------------------------------------------------
                    For k As Integer = 1 To 3
                        'KEY情報に値があるならば
                        If m_curJoken.ColNm_Key(k) <> "" Then
                            ' Current keys are read only for configured key columns and are
                            ' trimmed, so trailing padding does not count as a change.
                            m_curKey(k) = Trim(WW_dt.Rows(i)(m_curJoken.ColNm_Key(k)))
                        End If
                    Next

                    '------------------------------------------------------------
                    '   キー項目のブレイク判定
                    '------------------------------------------------------------
                    If Not (m_preKey(1) = m_curKey(1) _
                        And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) _
                        And (m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3))) Then

                        ' Picks which levels have closed. Example: previous keys (A, X, 1) and
                        ' current keys (A, Y, 5). Key 1 matches but key 2 differs, so the range is
                        ' 3 to 2, giving the level-3 subtotal and then the level-2 subtotal. When
                        ' key 3 is unset the outer test is true for every row, but this branch
                        ' then requests only level 3, which AddRowHyo_Kei skips because its key
                        ' column is empty.
                        If m_preKey(1) = m_curKey(1) _
                            And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then
                            '０）検索条件
                            '１）工場
                            '２）供給場所
                            '３）明細
                            WW_MeisaiLineCount = 3
                            WW_MeisaiSc = 3

                        ElseIf m_preKey(1) = m_curKey(1) Then
                            '０）検索条件
                            '１）部門
                            '２）明細
                            WW_MeisaiLineCount = 3
                            WW_MeisaiSc = 2

                        Else
                            WW_MeisaiLineCount = 3
                            ' Key 1 changed, so levels 3, 2 and 1 all close.
                            WW_MeisaiSc = 1

                        End If

                        '-----------------------------------
                        '   合計行の出力処理
                        '-----------------------------------
                        For cnt As Integer = WW_MeisaiLineCount To WW_MeisaiSc Step -1
                            ' Innermost first, so deeper subtotals appear above the ones that
                            ' enclose them. Each level is cleared right after its subtotal, before
                            ' the current row adds into the totals. Level 0 is never in this
                            ' range.
                            If AddRowHyo_Kei(cnt, WW_ErrMsg) < 0 Then
                                Exit Function
                            End If
                            '合計項目の初期化
                            _groupTotals(cnt).Initialize()
                        Next

                    End If

                    '-----------------------------------
                    '   明細行の出力処理（先頭行以外）
                    '-----------------------------------
                    If AddRowHyo_Meisai(WW_dt.Rows(i), WW_ErrMsg) < 0 Then
                        ' The current row is written after the subtotals it closes. It therefore
                        ' starts the new group, and its amounts go into the freshly cleared
                        ' levels.
                        Exit Function
                    End If

                End If
                '---------------------------------
                '   KEY情報の退避（現在情報へ）
                '---------------------------------
                If SetPreKey(WW_dt.Rows(i), WW_ErrMsg, WW_MeisaiLineCount, WW_MeisaiSc) < 0 Then
                    ' Saves this row's keys as the previous keys for the next row's comparison.
                    Exit Function
                End If

                '------------------------ 
                'プログレスバー　進捗
                '------------------------ 
                Call m_frmSyori.CountUp(1)
                ' DoEvents lets the progress form process a cancel click while this loop runs.
                Application.DoEvents()

                '処理の中断チェック
                If m_frmSyori.CancelClicked = True Then
                    ' On cancel, the rows written so far stay on the sheet and the result stays
                    ' -255. The message is shown in Finally.
                    WW_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Next

            '-----------------------------------------
            '最終行の合計を出力
            '-----------------------------------------
            '0）検索条件
            '-----------------------------------
            '   合計行の出力処理
            '-----------------------------------
            For cnt As Integer = 3 To 0 Step -1
                ' After the last row every level closes, innermost first, ending with the grand
                ' total at level 0. Levels that are turned off are skipped inside AddRowHyo_Kei.
                If AddRowHyo_Kei(cnt, WW_ErrMsg) < 0 Then
                    Exit Function
                End If
            Next

            '固定行数
            If m_curJoken.GokeiOn(0) Then
                ' The grand-total block is the last LineCount rows appended. Freezing that many
                ' trailing rows keeps it visible at the bottom while the user scrolls.
                _detailSheet.FrozenTrailingRowCount = m_curJoken.LineCount
            Else
                _detailSheet.FrozenTrailingRowCount = 0
            End If

            ShowDataHyo = 0

        Catch ex As Exception
            ' A StackTrace created here has this method as frame 0, so the message names this
            ' class and method.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & sf.GetMethod.ReflectedType.ToString & ControlChars.NewLine & sf.GetMethod.Name
        Finally
            ' A single dialog shows any message: one from the catch, the cancel message, or one
            ' set by a helper through the ByRef WW_ErrMsg.
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, _
                                "生産明細表", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
    ''' <summary>
    ''' 明細データの出力処理
    ''' </summary>
    ''' <param name="PI_row">出力するデータレコード（DataRow)</param>
    ''' <param name="PO_ErrMsg">エラー発生時のエラーメッセージ</param>
    ''' <returns>実行結果（正常:0/異常:-1)</returns>
    ''' <remarks></remarks>
    Private Function AddRowHyo_Meisai(ByRef PI_row As DataRow, ByRef PO_ErrMsg As String) As Integer

        Const ThisMethodName As String = "AddRowHyo_Meisai"

        Dim WW_CellDef As CellDef
        Dim WW_Sc As Integer
        Dim WW_Lc As Integer
        Dim WW_StartRow As Integer

        ' Any failure leaves -255, and the caller tests only for a negative value.
        AddRowHyo_Meisai = -255

        Try

            ' Cleared first so that a stale message cannot reach the caller's dialog after a
            ' successful call.
            PO_ErrMsg = ""

            ' The block starts at the current end of the sheet. All LineCount lines get the plain
            ' text style first, and cells with a field are restyled below.
            WW_StartRow = _detailSheet.RowCount
            '１）行追加
            _detailSheet.RowCount += m_curJoken.LineCount
            '明細行（あとは数字等設定）
            _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            For j As Integer = 0 To m_cellList.Count - 1
                WW_CellDef = m_cellList(j)

                ' Cell definitions with no field name are skipped. pt.X is shifted by one because
                ' column 0 holds DATA_NO, and pt.Y picks the line within the block. For example,
                ' pt (2,1) in a block starting at row 10 writes cell (11, 3).
                If WW_CellDef.fieldNm <> "" Then
                    WW_Sc = WW_CellDef.pt.X + 1
                    WW_Lc = WW_StartRow + WW_CellDef.pt.Y
                    Select Case WW_CellDef.cellType
                        Case enmCellType.RightTxt
                            _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_TEXT_RIGHT
                        Case enmCellType.CenterTxt
                            _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_TEXT_CNTER
                        Case enmCellType.Kin
                            _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_CURRENCY
                        Case enmCellType.Tnk
                            _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_TANKA
                        Case enmCellType.Sur
                            _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_SUR
                        Case enmCellType.Jur
                            _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_JUR
                        Case enmCellType.Sunpou
                            _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_SUNPOU
                        Case enmCellType.TaniJur
                            _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_TANIJUR
                        Case enmCellType.Hijyu
                            _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_HIJYU
                    End Select

                    ' For ym, the first four characters become the year before 年 and the next two
                    ' the month before 月; a value shorter than six characters throws and is
                    ' reported. Formats other than day and ym store the raw column value.
                    Select Case WW_CellDef.format
                        Case enmOutFormat.day
                            _detailSheet.Cells(WW_Lc, WW_Sc).Text = Com06_DayFmt(Com06_99toDD(CStr(PI_row(WW_CellDef.fieldNm))))
                        Case enmOutFormat.ym
                            _detailSheet.Cells(WW_Lc, WW_Sc).Text = CStr(PI_row(WW_CellDef.fieldNm)).Substring(0, 4) & "年" & CStr(PI_row(WW_CellDef.fieldNm)).Substring(4, 2) & "月"
                        Case Else
                            _detailSheet.Cells(WW_Lc, WW_Sc).Value = PI_row(WW_CellDef.fieldNm)
                    End Select
                End If
            Next

            '２）集計処理
            For i As Integer = 0 To 3
                ' Each row adds into all four levels, so every level holds the sum since its last
                ' reset. These twelve columns are read whatever the cell list contains, and a
                ' DBNull in any of them makes CDec throw.
                _groupTotals(i).HD_Insu += CDec(PI_row("HD_INSU"))
                _groupTotals(i).HD_Jur += CDec(PI_row("HD_JUR"))
                _groupTotals(i).HD_Kin += CDec(PI_row("HD_KIN"))

                _groupTotals(i).K_Insu += CDec(PI_row("K_INSU"))
                _groupTotals(i).K_Jur += CDec(PI_row("K_JUR"))
                _groupTotals(i).K_Kin += CDec(PI_row("K_KIN"))

                _groupTotals(i).Z_Insu += CDec(PI_row("Z_INSU"))
                _groupTotals(i).Z_Jur += CDec(PI_row("Z_JUR"))
                _groupTotals(i).Z_Kin += CDec(PI_row("Z_KIN"))

                _groupTotals(i).N_Insu += CDec(PI_row("N_INSU"))
                _groupTotals(i).N_Jur += CDec(PI_row("N_JUR"))
                _groupTotals(i).N_Kin += CDec(PI_row("N_KIN"))
            Next

            '３）罫線セット
            '（条件による枠情報の設定）
            If SpdWriteKeisen(False, WW_StartRow, 0, m_curJoken.LineCount, _detailSheet.ColumnCount, True, False, False, False) < 0 Then
                Exit Function
            End If

            ' Banding rule: if a block already exists above, and its last row has text in column 0
            ' and is not light blue, this block is shaded light blue. Subtotal blocks leave column
            ' 0 empty, so the first detail after a subtotal is never shaded, and details alternate
            ' within a group.
            If _detailSheet.RowCount > m_curJoken.LineCount _
                AndAlso _detailSheet.Cells(WW_StartRow - 1, 0).Text <> "" _
                AndAlso _detailSheet.Cells(WW_StartRow - 1, 1).BackColor <> gcolorLightBlue Then
                _detailSheet.Cells(WW_StartRow, 1, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = gcolorLightBlue
            End If

            '====================================
            ' DATA_ID転記
            '====================================
            For p As Integer = 0 To m_curJoken.LineCount - 1
                ' DATA_NO goes on every line, so any line identifies its record. This text also
                ' marks the block as a detail block for the banding test.
                _detailSheet.Cells(WW_StartRow + p, 0).Text = PI_row("DATA_NO")
            Next

            AddRowHyo_Meisai = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & sf.GetMethod.ReflectedType.ToString & ControlChars.NewLine & sf.GetMethod.Name
        End Try

        Exit Function

    End Function

    ''' <summary>
    ''' 合計行の出力処理
    ''' </summary>
    ''' <param name="PI_KeyNo">合計対象のキーNo</param>
    ''' <param name="PO_ErrMsg">エラー発生時のエラーメッセージ</param>
    ''' <returns>実行結果（正常:0/異常:-1)</returns>
    ''' <remarks></remarks>
    Private Function AddRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Const ThisMethodName As String = "AddRowHyo_Kei"

        Dim WW_CellDef As CellDef
        Dim WW_Sc As Integer
        Dim WW_Lc As Integer
        Dim WW_StartRow As Integer

        AddRowHyo_Kei = -255

        Try

            PO_ErrMsg = ""

            '-----------------------------------
            '   総計でない場合
            '       LEVエリアにValueが設定されているか
            '       合計対象になっているか
            '   総計の場合
            '       合計対象になっているか
            'も確認し、該当しない場合は出力を行わない。
            '-----------------------------------
            If PI_KeyNo = 0 Then
                '総計は、GokeiOn(0)に入っているはずなので、True/Falseのみで制御する。
                If m_curJoken.GokeiOn(PI_KeyNo) = False Then
                    ' Level 0 depends only on GokeiOn(0). A level that is off returns 0 without
                    ' adding rows, so the caller's loop carries on as if it had succeeded.
                    AddRowHyo_Kei = 0
                    Exit Function
                End If

            ElseIf m_curJoken.GokeiOn(PI_KeyNo) = False Or m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                ' Levels 1 to 3 also need a configured key column.
                AddRowHyo_Kei = 0
                Exit Function
            End If

            ' Uses the same block layout as detail rows: LineCount lines appended at the end, all
            ' in plain text style first.
            WW_StartRow = _detailSheet.RowCount
            '１）行追加
            _detailSheet.RowCount += m_curJoken.LineCount
            _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            '２）合計値のセット
            For j As Integer = 0 To m_cellList.Count - 1
                WW_CellDef = m_cellList(j)

                WW_Sc = WW_CellDef.pt.X + 1
                WW_Lc = WW_StartRow + WW_CellDef.pt.Y

                ' Only the twelve amount fields get values. Every other cell in the block stays
                ' empty in the text style. Unlike detail rows, the style here is chosen by field
                ' name, not by cellType.
                Select Case WW_CellDef.fieldNm
                    Case "HD_INSU"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_SUR
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).HD_Insu
                    Case "HD_JUR"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_JUR
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).HD_Jur
                    Case "HD_KIN"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_CURRENCY
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).HD_Kin
                    Case "K_INSU"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_SUR
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).K_Insu
                    Case "K_JUR"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_JUR
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).K_Jur
                    Case "K_KIN"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_CURRENCY
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).K_Kin
                    Case "Z_INSU"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_SUR
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).Z_Insu
                    Case "Z_JUR"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_JUR
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).Z_Jur
                    Case "Z_KIN"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_CURRENCY
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).Z_Kin
                    Case "N_INSU"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_SUR
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).N_Insu
                    Case "N_JUR"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_JUR
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).N_Jur
                    Case "N_KIN"
                        _detailSheet.Cells(WW_Lc, WW_Sc).StyleName = C_STYLENAME_CURRENCY
                        _detailSheet.Cells(WW_Lc, WW_Sc).Value = _groupTotals(PI_KeyNo).N_Kin
                End Select

            Next
            ' The label goes on the last line of the block, in column 1, spanning three columns,
            ' and overwrites whatever the loop wrote there. It is indented with PI_KeyNo
            ' full-width spaces (U+3000): none for level 0, three for level 3. The spaces are
            ' followed by m_keyNm(PI_KeyNo) and " 計".
            _detailSheet.Cells(WW_StartRow + (m_curJoken.LineCount - 1), 1).ColumnSpan = 3
            _detailSheet.Cells(WW_StartRow + (m_curJoken.LineCount - 1), 1).Value = New String(ChrW(&H3000), PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"
            '３）罫線セット
            '（条件による枠情報の設定）
            If SpdWriteKeisen(True, WW_StartRow, 0, m_curJoken.LineCount, _detailSheet.ColumnCount, True, False, False, False) < 0 Then
                Exit Function
            End If

            ' Colours are set per level. The non-light-blue background, together with the empty
            ' column 0, keeps the next detail block unshaded.
            Select Case PI_KeyNo
                Case 1
                    _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).ForeColor = Color.Blue
                    _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.Lavender
                Case 2
                    _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).ForeColor = Color.Green
                    _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.Lavender
                Case 3
                    _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).ForeColor = Color.Firebrick
                    _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.Lavender
                Case Else
                    '配色
                    _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).BackColor = gcolorGokeiBack
                    _detailSheet.Cells(WW_StartRow, 0, _detailSheet.RowCount - 1, _detailSheet.ColumnCount - 1).ForeColor = gcolorGokeiFore
            End Select
            AddRowHyo_Kei = 0

        Catch ex As Exception
            ' Frame 0 of this new trace is this method, so the message names this class and method
            ' for the caller's dialog.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & sf.GetMethod.ReflectedType.ToString & ControlChars.NewLine & sf.GetMethod.Name
        End Try

        Exit Function

    End Function

#End Region

End Class
