' Runs the search for the 入出庫明細表 form and fills one of two spread sheets with the result. The
' button handler validates the inputs, loads a fresh DataSet through GetNskData, then fills either
' the total sheet or the detail sheet (m_shtHyo) via ShowDataHyo. ShowDataHyo walks rows that are
' expected to be grouped by up to three keys. It compares each row's keys with those saved by
' SetPreKey, writes subtotal rows for each key level that changed, and appends each record through
' AddRowHyo_Meisai. AddRowHyo_Meisai also adds the record's quantities and amount into the shared
' m_grpKei accumulators. The helpers return 0 on success and -255 on failure, and they show their
' own messages, so callers just stop.
Imports FarPoint.Win.Spread

Partial Public Class FRM_LZ01_001
    Inherits FRM_COM01_001

    '*************************************************************
    '   Logic:  入出庫明細表 フォーム処理クラス
    '*************************************************************

    '**************************************************************
    '*  定数定義
    '**************************************************************

    '========================================================================================
    '   クラス内変数宣言
    ' =======================================================================================
    '---------------------------------------------------------------------------------
    '   データセット
    '---------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------
    '   印字項目定義
    '---------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------
    '   シート参照
    '---------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------
    '   キー名称   集計項目表示なし
    '---------------------------------------------------------------------------------

    ' ************************************************************************************
    '   機能: 更新ボタンのクリック処理
    '   引数: なし
    '   戻値: なし
    ' ************************************************************************************
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Holds the single message shown in Finally. Helpers that already showed their own message
        ' return negative without filling this, so nothing is shown twice.
        Dim ErrMsg As String = ""
        Dim ret As Integer
        Dim i As Integer

        Try
            ' The form stays disabled for the whole run. Every Exit Sub inside Try still passes
            ' through Finally, which re-enables it.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'パラメータエラーチェック
            ret = FncErrCheck()
            ' FncErrCheck has already shown its message and focused the bad control. Finally only
            ' restores the form here.
            If ret < 0 Then Exit Sub

            'ログ出力
            Call FK01.FK01_WriteOpeLog("集計", cboJoken.Text & ", 入出庫日:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            'フォームオブジェクトを作成し、プログレスバーを表示します
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
            ' The progress window has two stages, named in the array. CountUp(0) below ends the
            ' fetch stage, and ShowDataHyo calls CountUp(1) once per row.
            m_frmSyori.SetBarValue(1, 0, 0)

            spdMain.Visible = False
            ' Old results are cleared before the new search so a failed run leaves no stale rows.
            spdMain.ActiveSheet.RowCount = 0

            Call SetJokenFromCtrl()
            'kaは詰める
            For i = 1 To 3
                ' Clearing the date flags makes SetPreKey write key names raw instead of through
                ' the date-format branch.
                m_curJoken.ColNm_KeyIsDate(i) = False
            Next
            'データの取得
            ret = GetNskData()
            ' GetNskData shows its own error, so ErrMsg stays empty.
            If ret < 0 Then Exit Sub
            'プログレスバーの更新
            m_frmSyori.CountUp(0)

            ' DoEvents lets a pending click on the progress window's cancel button be processed
            ' before the flag is read.
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                ErrMsg = "処理を中止しました。"
                Exit Sub
            End If
            'データの存在チェック
            If m_ds.Tables(0).Rows.Count = 0 Then
                ' The message is shown, and the progress window closed, in Finally.
                ErrMsg = "集計結果は０件でした。"
                Exit Sub
            End If
            ' Passes the row count so the display stage advances once per displayed row.
            m_frmSyori.SetBarValue(m_ds.Tables(0).Rows.Count, 0, 0)

            'キー印字項目の連結
            m_cellList.Clear()
            ' Line-1 cell definitions go first, then line-2. AddRowHyo_Meisai places each by its
            ' own pt, so this order only affects write order.
            For i = 0 To m_curJoken.Hyoji_1.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_1(i))
            Next
            For i = 0 To m_curJoken.Hyoji_2.Count - 1
                m_cellList.Add(m_curJoken.Hyoji_2(i))
            Next

            'データの表示
            If m_curJoken.SyukeiGokei = True Then
                '合計表示の場合
                spdMain.ActiveSheet = m_shtSum
                ' Sheet index 1 is paired with m_shtSum and index 0 with m_shtHyo, so those
                ' references must stay at these indexes.
                spdMain.Sheets(0).Visible = False
                spdMain.Sheets(1).Visible = True
                ret = ShowDataGokei()
                If ret < 0 Then Exit Sub
            Else
                '通常表示の場合
                spdMain.ActiveSheet = m_shtHyo
                spdMain.Sheets(0).Visible = True
                spdMain.Sheets(1).Visible = False
                ret = ShowDataHyo()
                If ret < 0 Then Exit Sub
            End If

            'スプレッド上の完了はここから
            spdMain.ActiveSheet.SetActiveCell(0, 1)
            ' Scrolls the view to the top-left first, then makes the first cell active without
            ' scrolling further.
            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)   '2013 add
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)   '2013 add

            ' ErrMsg is empty on this success path.
            FK01_FncToTopGamen(Me.Handle, ErrMsg)

            m_frmSyori.Close()
            ' Setting Nothing tells Finally the window is already closed.
            m_frmSyori = Nothing

            Me.Enabled = True                              'イベント発生可能に戻す
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' Display mode is entered only after a complete, uncancelled run.
            Call SubChangeMode(MyMode.Hyoji)
            Exit Sub
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            ' The StackTrace is built inside this handler, so frame 0 is this method, and the
            ' message names its class and method.
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            Try
                ' Still set only when an early exit, cancel or exception left the progress window
                ' open.
                If Not m_frmSyori Is Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Me.Enabled = True                              'イベント発生可能に戻す
            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' Shows the cancel, zero-row or exception message once.
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#Region "データ取得・表示"

    ' ************************************************************************************
    '   機能: データの取得
    '   引数: なし
    '   戻値: なし
    '
    '   機能説明:
    ' ************************************************************************************
    Private Function GetNskData() As Integer
        Dim ErrMsg As String = ""
        ' Stays -255 unless the selected retrieval call succeeds.
        Dim cnRet As Integer = -255

        Try
            If m_ds IsNot Nothing Then
                ' Each search starts from an empty DataSet; the previous one is released first.
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet()
            ' SyukeiGokei picks the query here and the sheet in the button handler, so both follow
            ' the same flag.
            If m_curJoken.SyukeiGokei = False Then
                '通常表示
                If MDL_LZ01_001.GetData(m_curJoken, m_ds, ErrMsg) < 0 Then Return cnRet
            Else
                '合計表示
                If MDL_LZ01_001.GetGokeiData(m_curJoken, m_ds, ErrMsg) < 0 Then Return cnRet
            End If
            cnRet = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            ' Shows text the module call returned in ErrMsg, or an exception. A negative return
            ' with empty ErrMsg shows nothing.
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return cnRet
    End Function

#Region "エラーチェック"
    ''' <summary>
    ''' Checks run in order and the first failure wins. It focuses the offending control, shows the
    ''' message and returns -255; otherwise it returns 0.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim ErrMsg As String = ""
        Dim cnRet As Integer = -255

        Try
            'KEY1=kye2　KEY3のチェック
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                Me.ActiveControl = Me.cboKey2
                ErrMsg = "並べ替えの選択が重複しています"
            ElseIf cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 Or _
                (cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                ' Key 3 duplicates key 1 after the offset, or equals key 2 while key 2 is set.
                ' Index 0 is excluded so two unset keys pass.
                Me.ActiveControl = Me.cboKey3
                ErrMsg = "並べ替えの選択が重複しています"
            ElseIf cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                ' A third key without a second one is rejected.
                Me.ActiveControl = Me.cboKey2
                ErrMsg = "並べ替え３を指定する場合は並べ替え２を指定してください"

                '入出庫日が入力されている場合、大小チェック
            ElseIf Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" AndAlso txtDenYmdFr.Text > txtDenYmdTo.Text Then
                ' Only a fully entered range is checked; a one-sided range passes. The texts are
                ' compared as strings, which matches date order only when both use the same
                ' fixed-width format.
                Me.ActiveControl = Me.txtDenYmdTo
                ErrMsg = "入出庫日の範囲指定が不正です"
                '更新日が入力されている場合、大小チェック
            ElseIf Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" AndAlso txtChgYmdFr.Text > txtChgYmdTo.Text Then
                ' Same rule for the update-date range.
                Me.ActiveControl = Me.txtChgYmdTo
                ErrMsg = "更新日の範囲指定が不正です"
            Else
                cnRet = 0
                ' Exit Function still runs Finally, but ErrMsg is empty, so 0 is returned
                ' silently.
                Exit Function
            End If

            ' The caller disabled the form, so it is re-enabled before the message box. ErrMsg is
            ' then cleared so Finally doesn't show it again.
            Me.Enabled = True                              'イベント発生可能に戻す
            Me.Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.MessageBox.Show(ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ErrMsg = ""

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return cnRet
    End Function
#End Region

#End Region

#Region "データ表示"
#Region "前データキー・現在データキーの設定"

    ''' <summary>
    ''' Refreshes saved key levels from PI_StartKeyNo down to PI_EndKeyNo (Step -1, so start must be
    ''' ≥ end, e.g. 3 to 2). Levels outside that range keep their saved values. An exception, such
    ''' as a missing column, becomes PO_ErrMsg and -255 for the caller to show.
    ''' </summary>
    Private Function SetPreKey(ByRef PI_Row As DataRow, ByRef PO_ErrMsg As String, ByVal PI_StartKeyNo As Integer, ByVal PI_EndKeyNo As Integer) As Integer
        Dim MyRtn As Integer = -255
        Try
            PO_ErrMsg = ""

            For i As Integer = PI_StartKeyNo To PI_EndKeyNo Step -1
                ' An unconfigured level is stored as "", matching the empty column name.
                If m_curJoken.ColNm_Key(i) = "" Then
                    m_preKey(i) = ""
                Else
                    ' Trimmed like m_curKey in ShowDataHyo so padding alone never causes a false
                    ' key break.
                    m_preKey(i) = Trim(PI_Row(m_curJoken.ColNm_Key(i)))
                End If
                If m_curJoken.ColNm_KeyRm(i) = "" Then
                    m_keyNm(i) = ""
                Else
                    If m_curJoken.ColNm_KeyIsDate(i) = True Then
                        ' Reached only when the date flag is set; the button handler clears the
                        ' flags before display.
                        m_keyNm(i) = Com06_DayFmt(Com06_99toDD((PI_Row(m_curJoken.ColNm_KeyRm(i)))))
                    Else
                        m_keyNm(i) = (PI_Row(m_curJoken.ColNm_KeyRm(i)))
                    End If
                End If
            Next
            MyRtn = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        End Try
        Return MyRtn
    End Function

#End Region

#Region "集計項目表示なし"
    Private Function ShowDataHyo() As Integer
        Dim ErrMsg As String = ""
        Dim MyTable As DataTable
        ' Starting at 3..1 seeds every level from the first row. Later these hold the range of
        ' levels that last broke, which SetPreKey refreshes.
        Dim preStartKeyNo As Integer = 3
        Dim preEndKeyNo As Integer = 1
        Dim Ret As Integer = -255

        Try
            With m_shtHyo

                'クリア
                .RowCount = 0
                ' Keeps column 0 and the last column, then inserts Hyoji_1.Count-1 columns. With 5
                ' display items and 8 existing columns: remove 6, add 4, giving 6 columns (column
                ' 0 plus 1..5).
                .Columns.Remove(1, .Columns.Count - 2)
                .Columns.Add(1, m_curJoken.Hyoji_1.Count - 1)      'フィールド名＝カラム番号－１
                ' One header row per record line.
                .ColumnHeader.Rows.Count = m_curJoken.LineCount
                For i As Integer = 0 To m_curJoken.LineCount - 1
                    .ColumnHeader.Rows(i).Height = 21
                Next
                For i As Integer = 0 To m_curJoken.Hyoji_1.Count - 1
                    .Columns(i + 1).Width = m_curJoken.Hyoji_1(i).cellWidth
                    .ColumnHeader.Cells(0, i + 1).Text = m_curJoken.Hyoji_1(i).JpnNm
                    '2013 UPDATE START
                    If m_curJoken.LineCount = 2 Then
                        ' With two lines, Hyoji_2 must have at least as many entries as Hyoji_1.
                        ' Each column takes the wider of its two cells.
                        If .Columns(i + 1).Width < m_curJoken.Hyoji_2(i).cellWidth Then
                            .Columns(i + 1).Width = m_curJoken.Hyoji_2(i).cellWidth
                        End If

                        .ColumnHeader.Cells(1, i + 1).Text = m_curJoken.Hyoji_2(i).JpnNm
                    End If
                    '2013 UPDATE END
                Next

                ' Sorting reorders single rows, which would split the lines of a two-line record,
                ' so it is allowed only for one-line records.
                If m_curJoken.LineCount = 1 Then
                    ' 2013 add start
                    .Columns(0, .Columns.Count - 1).AllowAutoSort = True
                Else
                    .Columns(0, .Columns.Count - 1).AllowAutoSort = False
                    '2013 add end
                End If

                'テーブル初期化
                For i As Integer = 0 To 3
                    ' Four accumulators: 1–3 per key level, 0 never reset during the walk so it
                    ' spans all rows.
                    m_grpKei(i).Initialize()
                Next

            End With

            'アルゴリズムの都合上　最初のデータを先に取得
            MyTable = m_ds.Tables(0)
            '最初のデータから　倉庫Ｃ・品名Ｃを退避　印字にも使う
            If SetPreKey(MyTable.Rows(0), ErrMsg, preStartKeyNo, preEndKeyNo) < 0 Then Return Ret

            ' The first row is read for the key seed before the loop, which needs a non-empty
            ' table (the button handler checks this). It is then printed with no break check.
            For i As Integer = 0 To MyTable.Rows.Count - 1
                '***初回**
                If i = 0 Then
                    If AddRowHyo_Meisai(MyTable.Rows(i), ErrMsg) < 0 Then Return Ret
                Else
                    '現在の倉庫Ｃ、品名Ｃを保持
                    For j As Integer = 1 To 3
                        If m_curJoken.ColNm_Key(j) <> "" Then
                            ' Levels with no key column leave m_curKey untouched.
                            m_curKey(j) = Trim(MyTable.Rows(i).Item(m_curJoken.ColNm_Key(j)))
                        End If
                    Next
                    '倉庫コード・品名コードのどちらかが変わった場合
                    If Not (m_preKey(1) = m_curKey(1) And _
                       (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) And _
                       (m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3))) Then

                        '①変わったキーを調べる
                        If m_preKey(1) = m_curKey(1) And m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2) Then
                            ' Keys 1 and 2 unchanged: close level 3 only, e.g. (A,X,p) → (A,X,q).
                            preStartKeyNo = 3
                            preEndKeyNo = 3
                        ElseIf m_preKey(1) = m_curKey(1) Then
                            preStartKeyNo = 3
                            ' Key 1 unchanged, key 2 changed: close levels 3 and 2, e.g. (A,X,p) →
                            ' (A,Y,p).
                            preEndKeyNo = 2
                        Else
                            preStartKeyNo = 3
                            ' Key 1 changed: close all three levels.
                            preEndKeyNo = 1
                        End If
                        '②該当キーの合計を印字
                        For j As Integer = preStartKeyNo To preEndKeyNo Step -1
                            ' The innermost total is written first. The level is then reset before
                            ' the current row is added, so the new group starts with this row.
                            If AddRowHyo_Kei(j, ErrMsg) < 0 Then Return Ret
                            m_grpKei(j).Initialize()
                        Next
                    End If
                    '③該当行の印字
                    If AddRowHyo_Meisai(MyTable.Rows(i), ErrMsg) < 0 Then Return Ret
                End If
                '④現在倉庫Ｃ、品名Ｃの保持
                If SetPreKey(MyTable.Rows(i), ErrMsg, preStartKeyNo, preEndKeyNo) < 0 Then Return Ret

                'プログレスバーの進行
                m_frmSyori.CountUp(1)

                ' Lets a cancel click register. The -255 return makes Finally show the message,
                ' and the button handler then closes the progress window.
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    ErrMsg = "処理を中止しました。"
                    Return Ret
                End If
            Next
            '---------- でざいん------------------
            For j As Integer = 3 To 0 Step -1
                ' After the last row, closes the still-open levels 3..1 and then writes level 0.
                If AddRowHyo_Kei(j, ErrMsg) < 0 Then Return Ret
            Next
            If m_curJoken.GokeiOn(0) Then
                ' Pins the final LineCount rows, written last by the level-0 call, while
                ' scrolling.
                m_shtHyo.FrozenTrailingRowCount = m_curJoken.LineCount
            Else
                m_shtHyo.FrozenTrailingRowCount = 0
            End If
            Ret = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return Ret
    End Function

#Region "通常の行追加"
    Private Function AddRowHyo_Meisai(ByRef PI_row As DataRow, ByRef PO_ErrMsg As String) As Integer
        '*************************************************************
        '   機能:通常行の追加 
        'PI_row  : dataset
        'PO_ERRLST:エラーの時のエラーメッセージ
        '  return 0:正常
        '*************************************************************
        '---------------------------------------------
        '   変数宣言
        '---------------------------------------------
        Dim MyCell As MDL_LZ01_001.CellDef
        Dim columnNo As Integer
        Dim rowNo As Integer
        Dim insRowNo As Integer
        '---------------------------------------------
        '   戻り値初期設定
        '---------------------------------------------
        Dim MyRtn As Integer = -255

        Try
            'PI_rowをスプレッドに追加します。

            PO_ErrMsg = ""
            ' Each record is appended as a block of LineCount rows starting at the current end.
            insRowNo = m_shtHyo.RowCount
            '合計項目のタイトル

            m_shtHyo.RowCount = m_shtHyo.RowCount + m_curJoken.LineCount
            ' The text style is the baseline; cell types not matched below keep it.
            m_shtHyo.Cells(insRowNo, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            'データの印字

            For i As Integer = 0 To m_cellList.Count - 1
                MyCell = m_cellList(i)
                If MyCell.fieldNm <> "" Then
                    ' Column 0 is reserved for DATA_NO, so X shifts by one; Y picks the line. For
                    ' example, pt (2,1) with insRowNo 10 lands at row 11, column 3.
                    columnNo = MyCell.pt.X + 1
                    rowNo = insRowNo + MyCell.pt.Y
                    'CellDef内のタイプにより分岐
                    Select Case MyCell.cellType
                        Case MDL_LZ01_001.enmCellType.RightTxt
                            m_shtHyo.Cells(rowNo, columnNo).StyleName = C_STYLENAME_TEXT_RIGHT
                        Case MDL_LZ01_001.enmCellType.CenterTxt
                            m_shtHyo.Cells(rowNo, columnNo).StyleName = C_STYLENAME_TEXT_CNTER
                        Case MDL_LZ01_001.enmCellType.Kin
                            m_shtHyo.Cells(rowNo, columnNo).StyleName = C_STYLENAME_CURRENCY        'スタイル名   styCurrency
                        Case MDL_LZ01_001.enmCellType.Tnk
                            m_shtHyo.Cells(rowNo, columnNo).StyleName = C_STYLENAME_TANKA
                        Case MDL_LZ01_001.enmCellType.Sur
                            m_shtHyo.Cells(rowNo, columnNo).StyleName = C_STYLENAME_SUR
                        Case MDL_LZ01_001.enmCellType.Jur
                            m_shtHyo.Cells(rowNo, columnNo).StyleName = C_STYLENAME_JUR
                        Case MDL_LZ01_001.enmCellType.Sunpou
                            m_shtHyo.Cells(rowNo, columnNo).StyleName = C_STYLENAME_SUNPOU
                        Case MDL_LZ01_001.enmCellType.TaniJur
                            m_shtHyo.Cells(rowNo, columnNo).StyleName = C_STYLENAME_TANIJUR
                        Case MDL_LZ01_001.enmCellType.Hijyu
                            m_shtHyo.Cells(rowNo, columnNo).StyleName = C_STYLENAME_HIJYU

                    End Select
                    '書式
                    Select Case MyCell.format
                        Case MDL_LZ01_001.enmOutFormat.day
                            ' Date fields are converted and written as formatted Text.
                            m_shtHyo.Cells(rowNo, columnNo).Text = Com06_DayFmt(Com06_99toDD((PI_row(MyCell.fieldNm))))
                        Case Else
                            ' Other fields are stored as raw Value and rendered by the cell's
                            ' style.
                            m_shtHyo.Cells(rowNo, columnNo).Value = PI_row(MyCell.fieldNm)
                    End Select
                End If
            Next

            'キー合計を計上
            For i As Integer = 0 To 3
                ' Every record adds into all four levels; a break resets only the closed levels.
                ' DBNull in these columns makes CDec throw, which returns -255.
                m_grpKei(i).Sur_Nyu += CDec(PI_row("SUR_NYU"))
                m_grpKei(i).Insu_Nyu += CDec(PI_row("INSU_NYU"))
                m_grpKei(i).Jur_Nyu += CDec(PI_row("JUR_NYU"))
                m_grpKei(i).Sur_Syu += CDec(PI_row("SUR_SYU"))
                m_grpKei(i).Insu_Syu += CDec(PI_row("INSU_SYU"))
                m_grpKei(i).Jur_Syu += CDec(PI_row("JUR_SYU"))
                m_grpKei(i).Kin += CDec(PI_row("TARGET_KIN"))
            Next

            '罫線（枠）の描画
            If SpdWriteKeisen(False, insRowNo, 0, m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < 0 Then Return MyRtn
            ' Banding: when a previous block exists, its last line has DATA_NO in column 0 and is
            ' not light blue, the new block is painted blue. Records therefore alternate: default,
            ' blue, default.
            If m_shtHyo.RowCount > m_curJoken.LineCount Then
                If m_shtHyo.Cells(insRowNo - 1, 0).Text <> "" Then
                    If m_shtHyo.Cells(insRowNo - 1, 1).BackColor <> gcolorLightBlue Then
                        m_shtHyo.Cells(insRowNo, 1, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorLightBlue
                    End If
                End If
            End If
            For i As Integer = 0 To m_curJoken.LineCount - 1
                ' DATA_NO goes on every line of the block. The banding check of the next record
                ' reads column 0 of this block's last line.
                m_shtHyo.Cells(insRowNo + i, 0).Text = PI_row("DATA_NO")
            Next
            MyRtn = 0

        Catch ex As Exception
            '一般エラー
            Dim st As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try
        Return MyRtn
    End Function
#End Region
#End Region
#End Region


End Class
