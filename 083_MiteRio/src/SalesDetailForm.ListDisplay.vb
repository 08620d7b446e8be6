' Builds the sales detail grid and two summary grids from the first table of _dataSet. ShowDataHyo
' rebuilds the detail sheet's columns from the display definitions, then walks the rows in order:
' AddRowHyo_Meisai writes each row as a block, and when grouping keys change AddRowHyo_Kei writes
' subtotal blocks, deepest level first. The accumulators _subtotalGroups(0..3) are shared by both
' helpers. Every detail row adds to all four, and each subtotal block reads its level's totals
' before the caller resets them. ShowDataGokei and ShowDataGokei_Nuki bind the same table to their
' own sheets and style fixed column positions. Each function returns 0 on success and -255
' otherwise.
Imports FarPoint.Win.Spread

Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001
    '売上明細表 帳票作成

#Region "========== フォームメンバー ================================================="

#End Region

#Region "========== フォームイベント ================================================="

#End Region

#Region "========== フォームメソッド ================================================="

#Region "メインデータ表示"
    ''' <summary>
    ''' メインデータの表示
    ''' </summary>
    ''' <returns>0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    Private Function ShowDataHyo() As Integer

        ' Collects failure text from this method and from the helpers' ByRef messages; the Finally
        ' block shows it only when it is non-empty.
        Dim ERRMSG As String = ""
        Dim dtRead As DataTable
        Dim i As Integer

        ' The level range starts at 3..1, so the first SetPreKey calls are passed the full range
        ' of key levels.
        Const C_MAXLEVEL As Integer = 3
        Dim iMaxLevel As Integer = C_MAXLEVEL
        Dim iMinLevel As Integer = 1

        ' Stays -255 unless the end of the Try is reached, so every Exit Try returns failure.
        Dim RtnCode As Integer = -255

        Try

            'スプレッドクリア
            m_shtHyo.RowCount = 0
            ' Removes every column except column 0 and the last one. With 10 columns, Count - 2 =
            ' 8 columns (indices 1..8) go. Inserting Hyoji_1.Count - 1 columns at index 1 then
            ' leaves Hyoji_1.Count + 1 columns: with Count = 5 that is 6 columns, and columns 1..5
            ' (the kept last column included) are filled below.
            m_shtHyo.Columns.Remove(1, m_shtHyo.Columns.Count - 2)

            'スプレッドにヘッダー項目追加
            '一行目
            m_shtHyo.Columns.Add(1, m_curJoken.Hyoji_1.Count - 1)
            '二行表示の場合に必要
            m_shtHyo.ColumnHeader.Rows.Count = m_curJoken.LineCount
            ' One header row per display line, so each record later takes LineCount sheet rows.
            For iTmp As Integer = 0 To m_curJoken.LineCount - 1
                m_shtHyo.ColumnHeader.Rows(iTmp).Height = 21
            Next
            ' Definitions start at column 1 because column 0 holds DATA_NO for each detail block.
            For i = 0 To m_curJoken.Hyoji_1.Count - 1
                m_shtHyo.Columns(1 + i).Width = m_curJoken.Hyoji_1(i).cellWidth
                m_shtHyo.ColumnHeader.Cells(0, 1 + i).Text = m_curJoken.Hyoji_1(i).JpnNm

                '二行の場合
                If m_curJoken.LineCount = 2 Then
                    ' In two-line mode the column takes the wider of the two definitions. Hyoji_2
                    ' is indexed with the same i, so it needs at least as many entries as Hyoji_1.
                    If m_shtHyo.Columns(1 + i).Width < m_curJoken.Hyoji_2(i).cellWidth Then
                        m_shtHyo.Columns(1 + i).Width = m_curJoken.Hyoji_2(i).cellWidth
                    End If
                    m_shtHyo.ColumnHeader.Cells(1, 1 + i).Text = m_curJoken.Hyoji_2(i).JpnNm
                End If

            Next i

            'ソート設定変更
            If m_curJoken.LineCount = 1 Then
                '1行表示の場合：ソート可能
                m_shtHyo.Columns(0, m_shtHyo.Columns.Count - 1).AllowAutoSort = True
            Else
                '2行表示の場合：ソート不可
                m_shtHyo.Columns(0, m_shtHyo.Columns.Count - 1).AllowAutoSort = False
            End If


            ' Index 0 is reset only here and is never cleared inside the loop, so it accumulates
            ' the whole table. Indices 1 to 3 follow key levels 1 to 3.
            _subtotalGroups(0).Initialize()
            _subtotalGroups(1).Initialize()
            _subtotalGroups(2).Initialize()
            _subtotalGroups(3).Initialize()

            ' Only the first table of the data set is read.
            dtRead = _dataSet.Tables(0)

            ' Reads Rows(0) before the loop, so an empty table throws here and the error is
            ' reported through the Catch.
            If SetPreKey(dtRead.Rows(0), ERRMSG, iMaxLevel, iMinLevel) < 0 Then
                Exit Try
            End If

            ' The loop's three branches each write the current row, record its keys, advance the
            ' progress counter and check for cancel, always in that order.
            For iTmp As Integer = 0 To dtRead.Rows.Count - 1

                '初めの項目
                If iTmp = 0 Then

                    ' The first row has no previous keys to compare with, so it is written without
                    ' any subtotal check.
                    If AddRowHyo_Meisai(dtRead.Rows(iTmp), ERRMSG) < 0 Then
                        Exit Try
                    End If

                    If SetPreKey(dtRead.Rows(iTmp), ERRMSG, iMaxLevel, iMinLevel) < 0 Then
                        Exit Try
                    End If

                    ' DoEvents lets the progress form repaint and register a Cancel click. A
                    ' cancel sets a message and exits, so the method returns -255.
                    MDL_LU01_Main.m_frmSyori.CountUp(1)
                    System.Windows.Forms.Application.DoEvents()

                    ' 処理中にキャンセルが押された場合
                    If MDL_LU01_Main.m_frmSyori.CancelClicked = True Then
                        ERRMSG = "処理を中止しました。"
                        Exit Try
                    End If

                    Continue For
                End If

                '現項目レベル判定
                For i = 1 To 3
                    ' Levels whose key column name is empty are skipped, so m_curKey keeps its
                    ' earlier value for unused levels.
                    If m_curJoken.ColNm_Key(i) <> "" Then
                        m_curKey(i) = Trim(dtRead.Rows(iTmp).Item(m_curJoken.ColNm_Key(i)))
                    End If
                Next

                'カレント判定
                If m_preKey(1) = m_curKey(1) And
                   ((m_curJoken.ColNm_Key(2) <> "") And (m_preKey(2) = m_curKey(2))) And
                   ((m_curJoken.ColNm_Key(3) <> "") And (m_preKey(3) = m_curKey(3))) Then    'レベル2,3共に同一
                    '前行までのカレントと同一　カレントデータあり
                    If AddRowHyo_Meisai(dtRead.Rows(iTmp), ERRMSG) < 0 Then
                        ' Reached only when keys 1 to 3 are all configured and all unchanged. If
                        ' key 3 is unconfigured and keys 1 and 2 match, the flow falls through
                        ' with iMinLevel = 3. AddRowHyo_Kei(3) then writes nothing, accumulator 3
                        ' is reset, and the row is written as a plain detail row.
                        Exit Try
                    End If

                    If SetPreKey(dtRead.Rows(iTmp), ERRMSG, iMaxLevel, iMinLevel) < 0 Then
                        Exit Try
                    End If

                    MDL_LU01_Main.m_frmSyori.CountUp(1)
                    System.Windows.Forms.Application.DoEvents()

                    ' 処理中にキャンセルが押された場合
                    If MDL_LU01_Main.m_frmSyori.CancelClicked = True Then
                        ERRMSG = "処理を中止しました。"
                        Exit Try
                    End If

                    Continue For

                End If

                'カレントレベル判定
                If m_preKey(1) = m_curKey(1) And
                   ((m_curJoken.ColNm_Key(2) <> "") And (m_preKey(2) = m_curKey(2))) Then    'レベル2まで同一
                    ' Keys 1 and 2 unchanged: only the level 3 group has ended.
                    iMaxLevel = 3
                    iMinLevel = 3
                ElseIf m_preKey(1) = m_curKey(1) Then    'レベル1のみ同一
                    iMaxLevel = 3
                    ' Only key 1 unchanged: groups at levels 3 and 2 end.
                    iMinLevel = 2
                Else
                    iMaxLevel = 3
                    ' Key 1 changed: all three key levels end. Level 0 is never closed here.
                    iMinLevel = 1
                End If

                ' Closing deepest first puts inner subtotals above outer ones. Each closed level
                ' is reset before the current row is added below, so that row counts toward the
                ' new groups and not the ones just printed.
                For i = iMaxLevel To iMinLevel Step -1
                    If AddRowHyo_Kei(i, ERRMSG) < 0 Then
                        Exit Try
                    End If
                    '合計クリア
                    _subtotalGroups(i).Initialize()
                Next

                ' Written only after any subtotal blocks, so the new group's first detail row
                ' follows them.
                If AddRowHyo_Meisai(dtRead.Rows(iTmp), ERRMSG) < 0 Then
                    Exit Try
                End If
                ' SetPreKey receives the level range that was just closed.
                If SetPreKey(dtRead.Rows(iTmp), ERRMSG, iMaxLevel, iMinLevel) < 0 Then
                    Exit Try
                End If

                MDL_LU01_Main.m_frmSyori.CountUp(1)
                System.Windows.Forms.Application.DoEvents()

                ' 処理中にキャンセルが押された場合
                If MDL_LU01_Main.m_frmSyori.CancelClicked = True Then
                    ERRMSG = "処理を中止しました。"
                    Exit Try
                End If

            Next iTmp

            ' After the last row, all open groups are closed, from level 3 down to the grand total
            ' at 0. The accumulators are not reset afterwards.
            For i = 3 To 0 Step -1
                If AddRowHyo_Kei(i, ERRMSG) < 0 Then
                    Exit Try
                End If
            Next
            '合計表示
            If m_curJoken.GokeiOn(0) = True Then
                'スプレッド固定再設定
                m_shtHyo.FrozenTrailingRowCount = m_curJoken.LineCount
            Else
                ' A grand-total block is LineCount rows high, so freezing that many trailing rows
                ' keeps exactly that block in view. Without it, nothing at the bottom is frozen.
                m_shtHyo.FrozenTrailingRowCount = 0
            End If

            RtnCode = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class and method name.
            ERRMSG = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                    & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            ' Covers exceptions, cancel and helper messages alike. A helper that fails with an
            ' empty message still makes this method return -255 without a box.
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' スプレッドへの追記（明細）
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    Private Function AddRowHyo_Meisai(ByRef PI_row As System.Data.DataRow, ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255        'リターンコード
        Dim l_cellTgt As CellDef

        Try

            ' Cleared first so the caller sees text only when this call fails.
            PO_ErrMsg = ""

            Dim iCol As Integer
            Dim iRow As Integer

            Dim iRowTop As Integer
            ' The new block starts at the old row count. With 4 rows and LineCount 2, this block
            ' is rows 4 and 5.
            iRowTop = m_shtHyo.RowCount

            m_shtHyo.RowCount = m_shtHyo.RowCount + m_curJoken.LineCount

            '各項目セルスタイル設定(初期設定)
            m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            'スプレッドへの書込み(まず１行表示)
            For i As Integer = 0 To m_cellList.Count - 1

                ' pt.X is the column offset, shifted by 1 past the DATA_NO column, and pt.Y is the
                ' row within the block. pt (2,1) with iRowTop 4 lands in cell (5,3).
                l_cellTgt = m_cellList(i)

                ' Definitions with no field name leave their cell blank in the base text style.
                If l_cellTgt.fieldNm <> "" Then

                    iCol = l_cellTgt.pt.X + 1
                    iRow = iRowTop + l_cellTgt.pt.Y

                    '書式毎のセルスタイル
                    Select Case l_cellTgt.cellType
                        ' Cell types not listed keep the text style set for the whole block above.
                        Case CellDefinitions.enmCellType.RightTxt
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_TEXT_RIGHT
                        Case CellDefinitions.enmCellType.CenterTxt
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_TEXT_CNTER
                        Case CellDefinitions.enmCellType.Kin
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_CURRENCY
                        Case CellDefinitions.enmCellType.Tnk
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_TANKA
                        Case CellDefinitions.enmCellType.Sur
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_SUR
                        Case CellDefinitions.enmCellType.Jur
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_JUR
                        Case CellDefinitions.enmCellType.Sunpou
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_SUNPOU
                        Case CellDefinitions.enmCellType.TaniJur
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_TANIJUR
                        Case CellDefinitions.enmCellType.Hijyu
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_HIJYU
                        Case CellDefinitions.enmCellType.Kousa
                            m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_KOUSA
                    End Select

                    '書式設定
                    Select Case l_cellTgt.format
                        ' Day values pass through Com06_99toDD and then Com06_DayFmt. Year-month
                        ' values take the first four and next two characters, so 123456 becomes
                        ' 1234年56月; a value shorter than six characters throws in Substring.
                        Case CellDefinitions.enmOutFormat.day
                            m_shtHyo.Cells(iRow, iCol).Text = Com06_DayFmt(Com06_99toDD(PI_row.Item(l_cellTgt.fieldNm)))
                        Case CellDefinitions.enmOutFormat.ym
                            m_shtHyo.Cells(iRow, iCol).Text = CStr(PI_row.Item(l_cellTgt.fieldNm)).Substring(0, 4) & "年" & CStr(PI_row.Item(l_cellTgt.fieldNm)).Substring(4, 2) & "月"
                        Case Else
                            ' Other formats store the raw value, so the numeric cell style does
                            ' the formatting.
                            m_shtHyo.Cells(iRow, iCol).Value = PI_row.Item(l_cellTgt.fieldNm)
                    End Select

                End If

            Next

            '以下計算
            For i As Integer = 0 To 3
                ' Adds to all four accumulators, so the grand total and every open group include
                ' this row. A DBNull in any of these columns makes CDec throw.
                _subtotalGroups(i).Quantity += CDec(PI_row.Item("SUR"))
                _subtotalGroups(i).Insu += CDec(PI_row.Item("INSU"))
                _subtotalGroups(i).Amount += CDec(PI_row.Item("JUR"))
                _subtotalGroups(i).Total += CDec(PI_row.Item("TARGET_KIN"))
                _subtotalGroups(i).Genka += CDec(PI_row.Item("GEN_ZEIOFF"))
                _subtotalGroups(i).Arari += CDec(PI_row.Item("ARARI"))

                '未消サーチ
                If m_curJoken.NeedKesiSyukei Then
                    ' MIKESI_KIN is read only when NeedKesiSyukei is set, so the column has to
                    ' exist only in that case.
                    _subtotalGroups(i).MikesiKin += CDec(PI_row.Item("MIKESI_KIN"))
                End If

            Next

            '罫線設定
            If SpdWriteKeisen(False, iRowTop, 0, m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < 0 Then
                ' Returns -255 on failure with PO_ErrMsg still empty.
                Exit Try
            End If

            '見づらいので２行目より背景色を若干変更
            If m_shtHyo.RowCount > m_curJoken.LineCount Then

                ' Applies to blocks after the first one; iRowTop - 1 is the last row of the
                ' previous block. Only detail blocks put text in column 0, so tinting alternates
                ' between consecutive detail blocks: plain, blue, plain. After a subtotal block
                ' the next detail block stays plain. Column 0 is never tinted.
                If Not m_shtHyo.Cells(iRowTop - 1, 0).Text = "" Then

                    If Not m_shtHyo.Cells(iRowTop - 1, 1).BackColor = gcolorLightBlue Then
                        m_shtHyo.Cells(iRowTop, 1, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorLightBlue
                    End If

                End If

            End If

            ' DATA_NO fills column 0 of every row in the block, which the tint check above uses to
            ' recognise detail blocks.
            For i As Integer = 0 To m_curJoken.LineCount - 1
                m_shtHyo.Cells(iRowTop + i, 0).Text = PI_row.Item("DATA_NO")
            Next

            RtnCode = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                    & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' スプレッドへの追記（小計）
    ''' </summary>
    ''' <param name="PI_KeyNo">キー番号</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    Private Function AddRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255        'リターンコード
        Dim l_cellTgt As CellDef

        Try

            PO_ErrMsg = ""

            ' Level 0 depends only on its GokeiOn flag. Levels 1 to 3 also need a configured key
            ' column. A skipped level adds no rows and returns 0, and the caller still resets its
            ' accumulator.
            If PI_KeyNo = 0 Then
                If m_curJoken.GokeiOn(PI_KeyNo) = False Then
                    Return 0
                End If
            Else
                If m_curJoken.GokeiOn(PI_KeyNo) = False Or m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    Return 0
                End If
            End If

            Dim iCol As Integer
            Dim iRow As Integer
            Dim iRowTop As Integer
            ' Appends a block the same way as a detail row, directly after the last written row.
            iRowTop = m_shtHyo.RowCount
            m_shtHyo.RowCount = m_shtHyo.RowCount + m_curJoken.LineCount
            '各項目セルスタイル設定(初期設定)
            m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            ' Only the seven summed fields get values. Every other definition, including those
            ' with no field name, is left empty, which leaves room for the label.
            For i As Integer = 0 To m_cellList.Count - 1
                l_cellTgt = m_cellList(i)
                iCol = l_cellTgt.pt.X + 1
                iRow = iRowTop + l_cellTgt.pt.Y

                '書式毎のセルスタイル
                Select Case l_cellTgt.fieldNm

                    Case "SUR"
                        m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(iRow, iCol).Value = _subtotalGroups(PI_KeyNo).Quantity

                    Case "INSU"
                        m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(iRow, iCol).Value = _subtotalGroups(PI_KeyNo).Insu

                    Case "JUR"
                        m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_JUR
                        m_shtHyo.Cells(iRow, iCol).Value = _subtotalGroups(PI_KeyNo).Amount

                    Case "TARGET_KIN"
                        m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(iRow, iCol).Value = _subtotalGroups(PI_KeyNo).Total

                    Case "GEN_ZEIOFF"
                        m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(iRow, iCol).Value = _subtotalGroups(PI_KeyNo).Genka

                    Case "ARARI"
                        m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(iRow, iCol).Value = _subtotalGroups(PI_KeyNo).Arari

                    Case "MIKESI_KIN"      '未消項目サーチ
                        m_shtHyo.Cells(iRow, iCol).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(iRow, iCol).Value = _subtotalGroups(PI_KeyNo).MikesiKin

                    Case Else

                End Select
            Next

            m_shtHyo.Cells(iRowTop + m_curJoken.LineCount - 1, 1).ColumnSpan = 3
            m_shtHyo.Cells(iRowTop + m_curJoken.LineCount - 1, 1).Value = New String("　"c, PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"

            '罫線設定
            If SpdWriteKeisen(True, iRowTop, 0, m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < 0 Then
                Exit Try
            End If

            ' Each key level gets its own text color on a lavender background. Case Else covers
            ' level 0, the grand total.
            Select Case PI_KeyNo
                Case 1
                    m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Blue
                    m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender
                Case 2
                    m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Green
                    m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender
                Case 3
                    m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Firebrick
                    m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender
                Case Else
                    m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorGokeiBack
                    m_shtHyo.Cells(iRowTop, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = gcolorGokeiFore
            End Select

            RtnCode = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                    & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        End Try

        Return RtnCode

    End Function

#End Region


#Region "合計データの表示"
    ''' <summary>
    ''' 合計データの表示
    ''' </summary>
    ''' <returns>0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    Private Function ShowDataGokei() As Integer

        Dim ERRMSG As String = ""
        Dim dtRead As DataTable

        Dim RtnCode As Integer = -255

        Try

            '合計書式設定
            m_shtSum.RowCount = 0
            _subtotalGroups(0).Initialize()

            dtRead = _dataSet.Tables(0)

            'データ設定

            m_shtSum.DataSource = _dataSet.Tables(0)
            '合計表スタイル設定
            m_shtSum.ColumnHeader.Rows(0).Height = 21    '行高
            '一行目キー名称表示
            m_shtSum.ColumnHeader.Cells(0, 1).Text = m_curJoken.Key(1)
            ' Columns 3–4 belong to key 2 and 5–6 to key 3. Each pair is shown or hidden together,
            ' and only its first column gets the key name as header.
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

            '表示幅自動調整
            For i As Integer = 1 To 6
                ' Text columns 1 to 6 are fitted to the bound content. Numeric columns 7 to 10 get
                ' a fixed 110 and column 11 gets 60.
                m_shtSum.Columns(i).Width = m_shtSum.Columns(i).GetPreferredWidth
            Next

            m_shtSum.Columns(7).Width = 110
            m_shtSum.Columns(8).Width = 110
            m_shtSum.Columns(9).Width = 110
            m_shtSum.Columns(10).Width = 110
            m_shtSum.Columns(11).Width = 60

            'スタイル適用
            m_shtSum.Cells(0, 1, m_shtSum.RowCount - 1, 6).StyleName = C_STYLENAME_TEXT
            ' The ranges use the row count of the bound table: column 11 right-aligned text, 7
            ' quantity, 8 JUR format, 9–10 currency.
            m_shtSum.Cells(0, 11, m_shtSum.RowCount - 1, 11).StyleName = C_STYLENAME_TEXT_RIGHT
            m_shtSum.Cells(0, 7, m_shtSum.RowCount - 1, 7).StyleName = C_STYLENAME_SUR
            m_shtSum.Cells(0, 8, m_shtSum.RowCount - 1, 8).StyleName = C_STYLENAME_JUR
            m_shtSum.Cells(0, 9, m_shtSum.RowCount - 1, 10).StyleName = C_STYLENAME_CURRENCY

            For iLoop As Integer = 0 To m_shtSum.RowCount - 1
                ' Rows whose column 0 holds 1 get the light blue tint. CInt fails on values that
                ' cannot be converted to an integer.
                If CInt(m_shtSum.Cells(iLoop, 0).Value) = 1 Then
                    m_shtSum.Cells(iLoop, 0, iLoop, m_shtSum.ColumnCount - 1).BackColor = gcolorLightBlue
                End If
            Next

            'スプレッド固定再設定
            m_shtSum.FrozenTrailingRowCount = 1

            '合計行色付け
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).BackColor = gcolorGokeiBack
            ' With the single frozen trailing row, the last bound row is styled as the totals row,
            ' so the table is expected to end with it.
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).ForeColor = gcolorGokeiFore

            RtnCode = 0

        Catch ex As Exception
            ERRMSG = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                    & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return RtnCode

    End Function
#End Region

#Region "合計データの表示(抜き)"
    ''' <summary>
    ''' 合計データの表示
    ''' </summary>
    ''' <returns>0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    Private Function ShowDataGokei_Nuki() As Integer

        Dim ERRMSG As String = ""
        Dim dtRead As DataTable

        Dim RtnCode As Integer = -255

        Try

            '合計書式設定
            m_shtSum_Nuki.RowCount = 0
            ' Same layout as ShowDataGokei, but with one more currency column: 7 quantity, 8 JUR
            ' format, 9–11 currency, 12 right-aligned text.
            _subtotalGroups(0).Initialize()

            dtRead = _dataSet.Tables(0)

            'データ設定

            m_shtSum_Nuki.DataSource = _dataSet.Tables(0)
            '合計表スタイル設定
            m_shtSum_Nuki.ColumnHeader.Rows(0).Height = 21    '行高
            '一行目キー名称表示
            m_shtSum_Nuki.ColumnHeader.Cells(0, 1).Text = m_curJoken.Key(1)
            ' Key 2 again controls columns 3–4 and key 3 controls columns 5–6, shown or hidden as
            ' pairs.
            If m_curJoken.Key(2) = "" Then
                m_shtSum_Nuki.Columns(3).Visible = False
                m_shtSum_Nuki.Columns(4).Visible = False
            Else
                m_shtSum_Nuki.Columns(3).Visible = True
                m_shtSum_Nuki.Columns(4).Visible = True
                m_shtSum_Nuki.ColumnHeader.Cells(0, 3).Text = m_curJoken.Key(2)
            End If
            If m_curJoken.Key(3) = "" Then
                m_shtSum_Nuki.Columns(5).Visible = False
                m_shtSum_Nuki.Columns(6).Visible = False
            Else
                m_shtSum_Nuki.Columns(5).Visible = True
                m_shtSum_Nuki.Columns(6).Visible = True
                m_shtSum_Nuki.ColumnHeader.Cells(0, 5).Text = m_curJoken.Key(3)
            End If

            '表示幅自動調整
            For i As Integer = 1 To 6
                ' Text columns 1 to 6 are fitted to content. Columns 7 to 11 get a fixed 110 and
                ' column 12 gets 60.
                m_shtSum_Nuki.Columns(i).Width = m_shtSum_Nuki.Columns(i).GetPreferredWidth
            Next

            m_shtSum_Nuki.Columns(7).Width = 110
            m_shtSum_Nuki.Columns(8).Width = 110
            m_shtSum_Nuki.Columns(9).Width = 110
            m_shtSum_Nuki.Columns(10).Width = 110
            m_shtSum_Nuki.Columns(11).Width = 110
            m_shtSum_Nuki.Columns(12).Width = 60

            'スタイル適用
            m_shtSum_Nuki.Cells(0, 1, m_shtSum_Nuki.RowCount - 1, 6).StyleName = C_STYLENAME_TEXT
            ' Column 12 takes the right-aligned text style that column 11 has on the other summary
            ' sheet.
            m_shtSum_Nuki.Cells(0, 12, m_shtSum_Nuki.RowCount - 1, 12).StyleName = C_STYLENAME_TEXT_RIGHT
            m_shtSum_Nuki.Cells(0, 7, m_shtSum_Nuki.RowCount - 1, 7).StyleName = C_STYLENAME_SUR
            m_shtSum_Nuki.Cells(0, 8, m_shtSum_Nuki.RowCount - 1, 8).StyleName = C_STYLENAME_JUR
            m_shtSum_Nuki.Cells(0, 9, m_shtSum_Nuki.RowCount - 1, 11).StyleName = C_STYLENAME_CURRENCY

            ' The column 0 value of 1 marks rows for the light blue tint, as on the other summary
            ' sheet.
            For iLoop As Integer = 0 To m_shtSum_Nuki.RowCount - 1
                If CInt(m_shtSum_Nuki.Cells(iLoop, 0).Value) = 1 Then
                    m_shtSum_Nuki.Cells(iLoop, 0, iLoop, m_shtSum_Nuki.ColumnCount - 1).BackColor = gcolorLightBlue
                End If
            Next

            'スプレッド固定再設定
            m_shtSum_Nuki.FrozenTrailingRowCount = 1

            '合計行色付け
            m_shtSum_Nuki.Cells(m_shtSum_Nuki.RowCount - 1, 0, m_shtSum_Nuki.RowCount - 1, m_shtSum_Nuki.ColumnCount - 1).BackColor = gcolorGokeiBack
            ' The last bound row is frozen and colored as the totals row, so this table is also
            ' expected to end with it.
            m_shtSum_Nuki.Cells(m_shtSum_Nuki.RowCount - 1, 0, m_shtSum_Nuki.RowCount - 1, m_shtSum_Nuki.ColumnCount - 1).ForeColor = gcolorGokeiFore

            RtnCode = 0

        Catch ex As Exception
            ' Same message format as the other methods, naming this method from stack frame 0.
            ERRMSG = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                    & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return RtnCode

    End Function
#End Region

#End Region

End Class
