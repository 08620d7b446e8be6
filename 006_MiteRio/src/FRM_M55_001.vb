' Maintains per-supplier product unit prices on a single screen. The user picks a supplier and a
' price category, and SubModeKakutei loads matching rows through a background worker into
' m_sirskTnk, which the completion handler copies into the FarPoint grid. Editing happens in
' floating input controls laid over the active cell: ShowEditor places one, and HideEditor writes
' its value back through CellUpdateFromEditor, which flags the row as changed. F5 validates the
' grid, then a second worker invokes KousinSirskHinTnk on the UI thread to turn flagged rows into
' add, update and delete records written in one transaction. The supplier code, price category and
' all-products flag are captured once at load time in m_sirskCd, m_tankaKbn and m_allHin, and
' every later lookup and save depends on them.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports System.ComponentModel

''' <summary>
''' Screen class whose F-key handlers override base-class procedures (SubF5Syori and the others).
''' m_curRow, m_curCol and m_curEditor track the one floating editor shared by every grid cell. The
''' permission flags m_kengenUpd, m_kengenHyj and m_kengenPrn are assigned in the constructor and
''' gate editing, display and output throughout.
''' </summary>
Public Class FRM_M55_001

    '-----------------------------------------------------------
    'スプレッド定義
    '-----------------------------------------------------------
    'コントロール初期値
    Private m_sirskTnk As New List(Of CLS_M55_SirskTnk.gtypSirskTnk)
    '現在のセル座標
    Private m_curRow As Integer
    ''' <summary>
    ''' m_curRow and m_curCol both start at 0 and change only in ShowEditor when a different
    ''' in-range cell is requested; the key navigation and ResizeEditor all work from this pair.
    ''' </summary>
    Private m_curCol As Integer
    '現在のセルで表示されているコントロール
    Private m_curEditor As Control
    'スプレッド用作業変数
    Private m_SpdMouseDownFlg As Boolean = False

    'スプレッドカラム定数
    Public Enum enmCol
        ''' <summary>
        ''' The values are grid column indexes and must match ColumnCount 8 in SetSpdDefine.
        ''' </summary>
        HenkoFlg = 0    '変更フラグ
        ''' <summary>
        ''' Clicking this checkbox column raises ButtonClicked, which marks the row changed; a
        ''' ticked box locks and shades HinCd through the last column.
        ''' </summary>
        DelBtn = 1      '削除
        HinCd = 2       '商品コード
        ''' <summary>
        ''' Text cells; SetSpdCellLock keeps HinNm and HinNm2 uneditable, and their values come only
        ''' from the product lookup in SetHinInfo or from loaded data.
        ''' </summary>
        HinNm = 3       '品名１
        ''' <summary>
        ''' Its header text and help text both come from gstrKIKAKU_TITLE, set in SetSpdDefine and
        ''' ShowSetumei.
        ''' </summary>
        HinNm2 = 4      '規格
        ''' <summary>
        ''' Uses the rate style, with whole numbers from 0 to 999, and is set to 0 on a freshly
        ''' added entry row.
        ''' </summary>
        KakeRate = 5    '掛率
        ''' <summary>
        ''' Uses the currency style, with gKetaTANKA_SYOSU_DISP decimals in the range 0 to
        ''' 999999999, matching the limits given to txtItiranNum.
        ''' </summary>
        SirTnkNuki = 6  '仕入先別単価
        ''' <summary>
        ''' Holds -1 for rows added on screen by SpdAddRow and the loaded counter for rows read from
        ''' storage. That value decides whether HinCd stays editable and whether a changed row is
        ''' saved as an add or as an update/delete.
        ''' </summary>
        Cnter = 7       '検索カウンタ
    End Enum

    'スプレッドスタイル定数
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"    '削除チェックボックス
    ''' <summary>
    ''' Style names are registered once in SetSpdDefine and then assigned by name in SpdAddRow and
    ''' bgWorkerHyoji_RunWorkerCompleted, so all three places must use the same constants.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TANKA As String = "styTnk"        '単価
    Private Const C_STYLENAME_RATE As String = "styRate"        '％

    ''' <summary>
    ''' SubChangeMode has cases for InitErr, Init and Kakutei; Changed falls into its Case Else,
    ''' which builds an error message.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Kakutei = 2
        Changed = 3
    End Enum
    ''' <summary>
    ''' Set at the end of SubChangeMode to whatever mode was passed, including one that reached Case
    ''' Else.
    ''' </summary>
    Private m_mode As MyMode    '画面状態

    ''' <summary>
    ''' Captured in SubModeKakutei when rows are loaded. KousinSirskHinTnk stamps it on every
    ''' record, and SetHinInfo and bgWorkerHyoji_DoWork use it as the lookup key.
    ''' </summary>
    Private m_sirskCd As String 'エクセル出力時に記憶した仕入先コード
    ''' <summary>
    ''' "P" when cboTnkKbn index 0 was selected at load time, "K" otherwise.
    ''' </summary>
    Private m_tankaKbn As String    'エクセル出力時に記憶した単価区分
    ''' <summary>
    ''' When True, every row is a loaded row: no blank entry row is appended, HinCd is locked on all
    ''' rows, and validation is skipped while saving covers every row including the last.
    ''' </summary>
    Private m_allHin As Boolean     '全商品表示するチェック状態
#Region "初期処理"
    ''' <summary>
    ''' Builds the screen: grid layout first, then data-access objects, editor limits and the
    ''' key-entry controls. SetSpdDefine returns 0 on success, so a nonzero (-255) result is True
    ''' and the constructor stops before creating the data classes. Any exception is shown and
    ''' DialogResult is set to Abort.
    ''' </summary>
    Public Sub New()
        'この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()

        ' Collects an exception message; the Finally block shows it and aborts the dialog only
        ' when it is non-empty.
        Dim myErrMsg As String = ""
        Try
            Me.Text = Me.lblFrmTitle.Text

            m_curEditor = Nothing

            ' Update, display and print permissions are read once here and decide editor use,
            ' button states and entry-row creation for the life of the form.
            m_kengenUpd = FK01.FK01_Kengen_CanExecute
            m_kengenHyj = FK01.FK01_Kengen_CanSyokai
            m_kengenPrn = FK01.FK01_Kengen_CanPrint

            'パネルレイヤ調整
            pnl1.SendToBack()
            ' The panels are sent back in order so the fill-docked grid and the floating editors
            ' sit above them.
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' Fill docking makes the grid resize with the form, which in turn raises the
            ' width/height events that call ResizeEditor.
            spdMeisai.Dock = DockStyle.Fill
            'スプレッド定義
            If SetSpdDefine() Then Exit Sub

            'クラスの生成
            m_clsSirTnk = New CLS_M55_SirskTnk(gcnnMain)
            ' Both data classes share gcnnMain; the supplier-price class also supplies the
            ' transaction used in SirskHinTnkWriteList.
            m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)

            '意味なし作業変数を消す
            txtItiranMstCd.Visible = False
            ' The three floating editors start hidden; ShowEditor shows one over the active cell
            ' and HideEditor hides it again.
            txtItiranNum.Visible = False
            txtItiranStr.Visible = False

            '作業用テキストBox色制御
            With txtItiranNum
                ' Same 0 to 999999999 range as the SirTnkNuki currency style, so a value typed in
                ' the editor fits the cell it is written back to.
                .orgMaxValue = 999999999
                .orgMinValue = 0
                ' Uses the same gKetaTANKA_SYOSU_DISP decimal setting as the price column style.
                .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            End With

            txtSirskCd.Text = ""
            txtSirskCd.CdCheck()

            txtSirskCd.ReadOnly = False
            ' Index 0 is mapped to price category "P" and index 1 to "K" wherever the category is
            ' read, in SubModeKakutei, bgWorkerHyoji_DoWork and SetHinInfo.
            With cboTnkKbn
                .Items.Clear()
                .AddList("員数", 0)
                .AddList("重量", 1)
                .SelectedIndex = 0
            End With

            ' Starts in partial mode: only products with stored prices load, plus a blank entry
            ' row.
            chkAllHin.Checked = False

            '掛率のコントロール
            txtSirskRate.Spin.AllowSpin = False

        Catch ex As Exception
            ' StackFrame(0) is the frame of the method building it, so the message ends with this
            ' class's type name and the current method's name; every Catch block here uses the
            ' same pattern.
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells whoever opened the form that construction failed.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    '''   ロード時の処理
    ''' </summary>
    Private Sub FRM_M55_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Records the program as active, installs shortcuts, restores the saved window state and
        ' size from the ini file, and then enters Init mode.
        Dim errMsg As String = ""
        Dim buf As String = ""
        Try
            'ユーザー操作記録
            If FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, errMsg) < 0 Then
                ' A negative result leaves without entering Init mode; errMsg, filled by the
                ' callee, is still shown by Finally.
                Exit Sub
            End If

            CtlDef.SetShortcuts(Me, GcShortcut1, {"txtItiranMstCd", "txtItiranNum", "txtItiranStr", "txtSirskCd"})

            '前回終了時の画面表示状態を復元
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", buf) = 0 And buf <> "" Then
                If buf = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf buf <> CStr(FormWindowState.Minimized) Then
                    ' CInt throws on non-numeric ini text; the Catch then reports the error and
                    ' Init mode is not entered.
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", buf) = 0 And buf <> "" Then Me.Width = CInt(buf)
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", buf) = 0 And buf <> "" Then Me.Height = CInt(buf)
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", buf) = 0 And buf <> "" Then Me.Top = CInt(buf)
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", buf) = 0 And buf <> "" Then Me.Left = CInt(buf)
                End If
            End If

            '画面状態設定
            SubChangeMode(FRM_M55_001.MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            errMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
            ' Exit Sub inside Catch still runs Finally, which shows the message.
            Exit Sub
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    '''   画面クローズ時のチェック
    ''' </summary>
    Private Sub FRM_M55_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' F5 is enabled only in Kakutei mode with update permission, so the quit confirmation
        ' appears only while grid edits could be pending. The default button is No.
        If btnF5.Enabled Then
            If MessageBox.Show("終了してよろしいですか？", "仕入先別商品単価登録", MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                ' Staying on the screen re-shows the editor at the current cell, or at row 0's
                ' product code when there is no current row.
                If m_curRow < 0 Then
                    ShowEditor(0, enmCol.HinCd)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If
        ' Reached only when closing goes ahead; the operation log records the exit before the
        ' window state is saved.
        FK01.FK01_WriteOpeLog("終了")

        'ウィンドウの状態を記憶
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(WindowState))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)


    End Sub
#End Region
#Region "スプレッド"
    ''' <summary>
    '''   スプレッド定義処理
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        ' Defines the grid's sheet options, named styles and columns. Returns 0 on success and
        ' -255 on failure; each style helper returns nonzero on failure, and Exit Try leaves myRtn
        ' at -255 with the helper's message shown from Finally.
        Dim myErrMsg As String = ""
        Dim myRtn As Integer = -255
        Try
            ' The single sheet needs no tab strip.
            spdMeisai.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never

            SpdComm.SetFocusIndicator(spdMeisai)
            SpdComm.ChangeInputmap(spdMeisai)
            ' 0 disables block selection, so together with the single-cell selection policy the
            ' user can only select one cell at a time.
            spdMeisai.SelectionBlockOptions = 0

            With spdMeisai.ActiveSheet
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                With .Models.Selection
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                End With
                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                '-- スタイル
                If SpdComm.AddNamedStyle_CheckBox(spdMeisai, C_STYLENAME_DELCHK, myErrMsg, False, _
                                                  FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                                                  FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Try
                ' Text style allows up to 255 characters; it is applied to HinCd through the last
                ' column and then partly overridden by the rate and price styles.
                If SpdComm.AddNamedStyle_Text(spdMeisai, C_STYLENAME_TEXT, myErrMsg, 255, True, _
                                                  FarPoint.Win.Spread.CellHorizontalAlignment.Left, _
                                                  FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Try
                ' Price style with range 0 to 999999999 and gKetaTANKA_SYOSU_DISP decimals.
                If SpdComm.AddNamedStyle_Currency(spdMeisai, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, _
                                                                           0, 999999999, True, myErrMsg, True, True, True) <> 0 Then Exit Try
                ' Rate style with 0 decimals and range 0 to 999.
                If SpdComm.AddNamedStyle_Currency(spdMeisai, C_STYLENAME_RATE, 0, _
                                                                           0, 999, True, myErrMsg) <> 0 Then Exit Try

                '-- スプレッドカラム定義
                '桁数が文字列長に依存するカラムは先に設定する
                With .ColumnHeader
                    .Cells(0, enmCol.HinNm2).Text = gstrKIKAKU_TITLE  '規格・型番
                End With

                '-- スプレッド表示
                .ColumnCount = 8
                .RowCount = 0

                '変更フラグ
                .Columns(enmCol.HenkoFlg).Visible = False
                '検索カウンタ
                .Columns(enmCol.Cnter).Visible = False

            End With

            '------------------------------
            'セットここまで
            '------------------------------

            myRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return myRtn
    End Function
    ''' <summary>
    '''   スプレッドのロック状態セット処理
    ''' </summary>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, _
                                    ByRef PO_ErrMsg As String) As Integer
        ' Sets which cells of rows PI_FirstRow to PI_LastRow accept input and are visited by
        ' navigation. Without update permission nothing is changed. Returns 0, or -255 with
        ' PO_ErrMsg filled.
        Dim myFirstCol As Integer
        Dim myLastCol As Integer
        Dim myRtn As Integer = -255
        Try
            PO_ErrMsg = ""

            '更新権限がある場合
            If m_kengenUpd Then
                '全てロックを解除
                'スキップにするため
                SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn, SpdComm.genmCellState.Editable_Skip)
                ' SetCellState with Editable_Skip may leave the checkbox locked, so Locked is
                ' cleared explicitly to keep it clickable.
                spdMeisai.ActiveSheet.Cells(PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn).Locked = False
                ' Every data column from HinCd to the last column is first opened for input; the
                ' lines that follow lock specific columns again.
                SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_FirstRow, enmCol.HinCd, PI_LastRow, _
                                     spdMeisai.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)

                ' With all products shown, each row is a stored product, so its code can't be
                ' changed.
                If m_allHin Then
                    SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_FirstRow, enmCol.HinCd, PI_LastRow, enmCol.HinCd, SpdComm.genmCellState.UnEditable_Skip)
                Else
                    ' Cnter is compared as text. A loaded row, for example with Cnter 5, gets a
                    ' locked HinCd, while an entry row holding -1 keeps HinCd open for typing a
                    ' new product code.
                    If spdMeisai.ActiveSheet.Cells(PI_FirstRow, enmCol.Cnter).Text <> "-1" Then
                        SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_FirstRow, enmCol.HinCd, PI_LastRow, enmCol.HinCd, SpdComm.genmCellState.UnEditable_Skip)
                    End If
                End If


                ' Names and specifications come from the product lookup only, so HinNm and HinNm2
                ' are locked and skipped on every row.
                myFirstCol = enmCol.HinNm
                myLastCol = enmCol.HinNm2
                SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_FirstRow, myFirstCol, PI_LastRow, myLastCol, SpdComm.genmCellState.UnEditable_Skip)
            End If



            myRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        End Try
        Return myRtn
    End Function

    ''' <summary>
    '''   マウスクリック時処理(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_ButtonClicked(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMeisai.ButtonClicked
        'チェックボックスクリック時は該当行の色を変える
        SetLineBackColor(e.Row)
    End Sub

    ''' <summary>
    '''   カラム幅変更時処理(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMeisai.ColumnWidthChanged
        ' The current cell's position changes with column width, so the floating editor is
        ' realigned to it.
        ResizeEditor()
    End Sub
    ''' <summary>
    '''   行高変更時処理(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_RowHeightChanged(sender As Object, e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMeisai.RowHeightChanged
        ' A row height change moves the current cell in the same way, so the editor is realigned
        ' here too.
        ResizeEditor()
    End Sub
    ''' <summary>
    '''   フォーカス入り処理(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_Enter(sender As Object, e As EventArgs) Handles spdMeisai.Enter
        ' When focus arrives through a mouse click, the click's EnterCell places the editor, so
        ' focus is not forced back to the old editor. Keyboard entry instead returns focus to the
        ' visible editor.
        If Not m_SpdMouseDownFlg Then
            If Not m_curEditor Is Nothing AndAlso m_curEditor.Visible AndAlso m_curEditor.Enabled Then
                Me.ActiveControl = m_curEditor
            End If
        End If
        ' The flag only describes the click currently in progress, so it is cleared once focus has
        ' arrived.
        m_SpdMouseDownFlg = False

        ' The help label is refreshed for the current cell each time the grid gains focus.
        ShowSetumei(m_curRow, m_curCol)
    End Sub
    ''' <summary>
    '''   セル変更時表示処理(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMeisai.EnterCell
        ' Clearing the flag here keeps a later Enter from being treated as a mouse entry.
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column)
    End Sub
    ''' <summary>
    '''   キーダウン処理(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMeisai.KeyDown
        ' Arrow, Enter, Home and End on the grid itself share the same navigation as keys pressed
        ' in the floating editors.
        FncItiranKeyDown(sender, e)
    End Sub
    ''' <summary>
    '''   セルフォーカス離れ処理(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMeisai.LeaveCell
        ' HideEditor writes the editor's value into the cell being left before the grid moves to
        ' another cell.
        m_SpdMouseDownFlg = False
        HideEditor()
    End Sub
    ''' <summary>
    '''   左変更時処理(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMeisai.LeftChange
        ' Frozen columns don't move on horizontal scroll, so only an editor in a scrolling column
        ' needs realigning.
        If Not m_curEditor Is Nothing Then
            If m_curCol >= spdMeisai.ActiveSheet.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If
    End Sub
    ''' <summary>
    '''   マウスダウン(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMeisai.MouseDown
        ' Marks the next spdMeisai_Enter as mouse-driven so it does not steal focus for the old
        ' editor.
        m_SpdMouseDownFlg = True
    End Sub
    ''' <summary>
    '''   上変更時処理(スプレッド)
    ''' </summary>
    Private Sub spdMeisai_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMeisai.TopChange
        ' Vertical scrolling realigns the editor only when editing is permitted and the current
        ' row lies below the frozen rows.
        If m_kengenUpd Then
            If m_curRow >= spdMeisai.ActiveSheet.FrozenRowCount Then
                ResizeEditor()
            End If
        End If
    End Sub

    ''' <summary>
    '''   コントロール表示制御
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Makes a cell current, scrolls it into view and, with update permission, overlays the
        ' matching editor loaded with the cell's value. Out-of-range targets are ignored, so
        ' ShowEditor(0, HinCd) on an empty grid does nothing.
        Dim myErrMsg As String = ""
        Try
            ' A negative or too-large index returns at once; Finally still runs and sets focus.
            If PI_Row < 0 Or spdMeisai.ActiveSheet.RowCount <= PI_Row Then Exit Sub
            If PI_Col < 0 Or spdMeisai.ActiveSheet.ColumnCount <= PI_Col Then Exit Sub

            ' The help text is refreshed only when the cell actually changes, so callers that
            ' re-show the same cell must call ShowSetumei themselves.
            If (m_curCol <> PI_Col Or m_curRow <> PI_Row) Then
                m_curCol = PI_Col
                m_curRow = PI_Row
                ShowSetumei(PI_Row, PI_Col)
            End If
            ' Cleared before SetEditor chooses again, so a non-editable cell leaves no stale
            ' editor reference.
            m_curEditor = Nothing

            ' The active cell is set and scrolled into view even without update permission, so
            ' read-only users can still move around the grid.
            spdMeisai.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            spdMeisai.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            If Not m_kengenUpd Then Exit Sub

            SetEditor()

            If m_curEditor Is Nothing Then Exit Sub
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
                '必要な場合のみ親処理に切替

            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                ' CDec of an empty cell's Nothing value gives 0, so a blank price opens in the
                ' editor as 0.
                CType(m_curEditor, Ctl_GcColorNum).Value = CDec(spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            Else
                m_curEditor.Text = spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' The editor is inset 4 pixels from the cell's top-left. For a cell at (100,40) sized
            ' 80x20, the editor sits at (104,44) sized 76x16, so its right and bottom edges stay
            ' inside the cell's edges at 180 and 60.
            Dim myRtgcellRectangle As Rectangle = SpdComm.GetCellRectangle(spdMeisai, spdMeisai.ActiveSheet, PI_Row, PI_Col)
            m_curEditor.Top = myRtgcellRectangle.Top + 4
            m_curEditor.Left = myRtgcellRectangle.Left + 4
            m_curEditor.Width = myRtgcellRectangle.Width - 4
            m_curEditor.Height = myRtgcellRectangle.Height - 4
            ' BringToFront draws the editor above the grid, which it overlaps.
            m_curEditor.BringToFront()
            m_curEditor.Show()

            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Finally runs on every exit, including the early returns, so focus ends on
            ' m_curEditor when one is set and otherwise on the grid.
            If Not m_curEditor Is Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMeisai
            End If
        End Try

    End Sub
    ''' <summary>
    '''   位置合わせ
    ''' </summary>
    Private Sub ResizeEditor()
        ' Realigns the floating editor to the current cell after scrolling or resizing, or hides
        ' it when the cell is out of view.
        Dim myRtgcellRectangle As Rectangle = SpdComm.GetCellRectangle(spdMeisai, spdMeisai.ActiveSheet, m_curRow, m_curCol)
        '非表示カラムに来た場合、RectangleにEmptyが渡され、バグが発生するのでチェック
        With myRtgcellRectangle
            ' A cell scrolled out of view or in a hidden column gives a rectangle at or below 0.
            ' The editor is then hidden, which also writes its value back to the cell.
            If .Left <= 0 Or .Top <= 0 Then
                HideEditor()
            Else
                ' No editor means the cell was hidden earlier or is not editable, so ShowEditor
                ' re-evaluates it instead of moving a control that doesn't exist.
                If m_curEditor Is Nothing Then
                    ShowEditor(m_curRow, m_curCol)
                Else
                    ' Uses the same 4-pixel inset as ShowEditor so the position matches after a
                    ' scroll.
                    m_curEditor.Top = .Top + 4
                    m_curEditor.Left = .Left + 4
                    m_curEditor.Width = .Width - 4
                    m_curEditor.Height = .Height - 4
                End If
            End If
        End With
    End Sub

    ''' <summary>
    '''   現在セルの入力可否判定
    ''' </summary>
    Private Sub SetEditor()
        ' A cell the lock layout marks uneditable gets no floating editor; the grid handles it
        ' directly.
        If Not SpdComm.GetCellState_Editable(spdMeisai.ActiveSheet, m_curRow, m_curCol) Then
            m_curEditor = Nothing
            Exit Sub
        End If

        ' Only product code, price and rate have floating editors. DelBtn and the name columns get
        ' none, so the delete checkbox is clicked in the grid itself.
        Select Case m_curCol
            Case enmCol.HinCd
                m_curEditor = txtItiranMstCd
            Case enmCol.SirTnkNuki
                m_curEditor = txtItiranNum
            Case enmCol.KakeRate
                m_curEditor = txtItiranRate
            Case Else
                m_curEditor = Nothing
        End Select
    End Sub
    ''' <summary>
    '''   コントロールを隠す
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        ' Commits and removes the floating editor. With no editor shown it does nothing, so it is
        ' safe to call before any action that reads the grid.
        Dim myErrMsg As String = ""
        Try
            If m_curEditor Is Nothing Then Exit Sub

            '同期
            CellUpdateFromEditor()

            ' Focus is moved to the grid before hiding, so the hidden control does not keep focus.
            Me.ActiveControl = spdMeisai

            m_curEditor.Hide()

            If PI_SpdFocus Then
                Me.ActiveControl = spdMeisai
            End If
            ' Cleared so ResizeEditor and ShowEditor know no editor is on screen.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    '''   スプレッドに入力規制コントロール入力値を適用
    ''' </summary>
    Private Sub CellUpdateFromEditor()
        ' Copies the floating editor's text into the current cell when it differs, marks the row
        ' changed, and reacts to a new product code or a price entered without one.
        Dim myErrMsg As String = ""
        Dim myUpdateFlg As Boolean = False  'データ変更有
        Try
            If m_curEditor Is Nothing Then Exit Sub

            ' Moving focus to txtDummy and back puts the editor through a leave and enter before
            ' its Text is read.
            Me.ActiveControl = txtDummy
            Me.ActiveControl = m_curEditor

            With spdMeisai.ActiveSheet
                'データ更新チェック
                If m_curEditor.Name = "txtItiranMstCd" Then
                    ' The code editor runs its own code check before its text is compared with the
                    ' cell.
                    txtItiranMstCd.CdCheck()
                End If
                ' Formatted currency cells contain thousands separators, so commas are stripped
                ' before comparing. A cell showing "1,200" and an editor holding "1200" compare
                ' equal and mark nothing.
                If TypeOf m_curEditor Is Ctl_GcColorNum Then
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        myUpdateFlg = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                Else
                    ' Other editors compare trimmed text, so changes that only add leading or
                    ' trailing spaces are ignored.
                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                        myUpdateFlg = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                End If

                ' HenkoFlg 1 is what KousinSirskHinTnk reads to include the row; the row header
                ' color shows the change on screen.
                If myUpdateFlg Then
                    .Cells(m_curRow, enmCol.HenkoFlg).Value = 1
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow

                    ' A new product code pulls name, rate, price and counter through SetHinInfo.
                    ' Editing the last row appends another blank row, so an entry row stays at the
                    ' bottom.
                    Select Case m_curCol
                        Case enmCol.HinCd
                            SetHinInfo(txtItiranMstCd.Text, m_curRow)
                            If m_curRow = (.RowCount - 1) Then
                                SpdAddRow()
                            End If

                        ' A price typed on a row without a product code is already written to the
                        ' cell and flagged; Exit Sub still runs Finally, which shows the message.
                        Case enmCol.SirTnkNuki
                            If .Cells(m_curRow, enmCol.HinCd).Text = "" Then
                                myErrMsg = "商品コードを入力してください"
                                Exit Sub
                            End If

                    End Select

                End If
            End With


        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    '''   行の色設定
    ''' </summary>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)
        ' Called when the delete checkbox is clicked. It flags the row as changed, then either
        ' locks and shades the row for deletion or restores its normal lock layout.
        Dim myErrMsg As String = ""
        Try
            With spdMeisai.ActiveSheet
                .RowHeader.Rows(PI_Row).BackColor = gcolorChangeRow
                .Cells(PI_Row, enmCol.HenkoFlg).Value = "1"

                '削除チェック
                If .Cells(PI_Row, enmCol.DelBtn).Value Then
                    SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_Row, enmCol.HinCd, _
                                         PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(PI_Row, enmCol.HinCd, PI_Row, .ColumnCount - 1). _
                                                  BackColor = SpdComm.spdDeathRowBackColor
                Else
                    ' On failure myErrMsg holds SetSpdCellLock's message and Finally shows it.
                    If SetSpdCellLock(PI_Row, PI_Row, myErrMsg) < 0 Then Exit Sub
                End If
            End With

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    '''   1行追加
    ''' </summary>
    Private Function SpdAddRow() As Integer
        ' Appends one blank entry row styled and locked like loaded rows, with rate 0 and Cnter -1
        ' marking it as new. Without update permission it adds nothing and still returns 0.
        Dim myErrMsg As String = ""
        Dim myRtn As Integer = -255

        Try
            If Not m_kengenUpd Then
                myRtn = 0
                Exit Try
            End If

            With spdMeisai.ActiveSheet
                ' AddRows at index RowCount appends after the current last row.
                .AddRows(.RowCount, 1)

                '行番号
                Dim rowCnt As Integer = .RowCount - 1

                .Cells(rowCnt, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                ' The text style is applied across HinCd to the last column first, then the rate
                ' and price columns are overridden; reversing the order would leave them as text.
                .Cells(rowCnt, enmCol.HinCd, rowCnt, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(rowCnt, enmCol.KakeRate, rowCnt, enmCol.KakeRate).StyleName = C_STYLENAME_RATE
                .Cells(rowCnt, enmCol.SirTnkNuki, rowCnt, enmCol.SirTnkNuki).StyleName = C_STYLENAME_TANKA
                .Cells(rowCnt, enmCol.KakeRate, rowCnt, enmCol.KakeRate).Value = 0
                ' -1 keeps HinCd editable in SetSpdCellLock and makes the row an add in
                ' KousinSirskHinTnk.
                .Cells(rowCnt, enmCol.Cnter).Value = -1

                ' Failure leaves myRtn at -255, and the lock helper's message is shown from
                ' Finally.
                If SetSpdCellLock(rowCnt, rowCnt, myErrMsg) < 0 Then Exit Try

            End With
            myRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return myRtn
    End Function

    ''' <summary>
    '''   セル説明表示処理
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Sets the help label for the given column; hidden columns and any other column clear it.
        ' PI_Row is not used in the choice.
        Select Case PI_Col
            Case enmCol.DelBtn
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case enmCol.HinCd
                lblSetumei.Text = "【商品ｺｰﾄﾞ】仕入先別単価を設定する商品コードを指定してください"
            Case enmCol.HinNm
                lblSetumei.Text = "【品名１】商品名１です"
            Case enmCol.HinNm2
                lblSetumei.Text = "【" & gstrKIKAKU_TITLE & "】商品の" & gstrKIKAKU_TITLE & "です"
            Case enmCol.KakeRate
                lblSetumei.Text = "【掛率（％）】仕入先別商品掛率です。掛率が入力されている場合、仕入先別商品単価よりも優先されます。"
            Case enmCol.SirTnkNuki
                lblSetumei.Text = "【単価】この得意先の税抜き商品単価です"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub
#End Region
    ''' <summary>
    '''   フォーカス入り処理(TEXT)
    ''' </summary>
    Private Sub txtCd_Enter(sender As Object, e As EventArgs) _
        Handles txtSirskCd.Enter, cboTnkKbn.Enter, chkAllHin.Enter, btnKakutei.Enter

        ' Chooses the help text from the sender's Name, so a renamed control falls through to an
        ' empty label.
        Select Case CType(sender, Control).Name
            Case "txtSirskRate"
                lblSetumei.Text = "【掛率】得意先マスタの単価掛率を表示しています。更新はされません"
            Case "btnSetAllRate"
                lblSetumei.Text = "【掛率一括設定】左側の掛率を明細掛率へ一括設定します"
            Case "txtSirskCd"
                lblSetumei.Text = "【仕入先】仕入先別商品単価を設定する仕入先を指定してください"
            Case "cboTnkKbn"
                lblSetumei.Text = "【単価区分】単価を設定する単価区分を選択してください"
            Case "cboSortOrder"
                lblSetumei.Text = "【表示順】商品を表示する順序を選択してください"
            Case "chkAllHin"
                lblSetumei.Text = "【全商品を表示する】チェックをONにすると仕入先別単価が登録されていない商品も表示します。商品数によっては表示まで時間がかかります"
            Case "chkUseKakeRate"
                lblSetumei.Text = "【仕入先単価掛率で表示する】仕入先マスタに掛率が設定されている場合は掛率を掛けた金額で表示します"
            Case "btnKakutei"
                lblSetumei.Text = "【単価入力へ進む】クリックすると商品を表示します"

            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) _
        Handles btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, _
                btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter
        ' F7, F8, F9 and F11 get an empty label; their handlers below do nothing.
        Select Case CType(sender, Control).Name
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して仕入先指定に戻ります"
            Case "btnF7"
                lblSetumei.Text = ""
            Case "btnF8"
                lblSetumei.Text = ""
            Case "btnF9"
                lblSetumei.Text = ""
            Case "btnF10"
                lblSetumei.Text = "【出力】エクセル出力、テキスト出力をします"
            Case "btnF11"
                lblSetumei.Text = ""
            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' For the product-code editor, Enter on an empty code opens the lookup (as if F4 were pressed)
    ''' instead of moving on. Every other key goes to the shared grid navigation.
    ''' </summary>
    Private Sub txtItiran_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItiranNum.KeyDownArrow, txtItiranMstCd.KeyDown, txtItiranStr.KeyDown, txtItiranNum.KeyDown
        Dim myErrMsg As String = ""

        Try
            ' The check uses the form's active control rather than sender, so it applies whenever
            ' the code editor holds focus.
            If Me.ActiveControl.Name = "txtItiranMstCd" And e.KeyCode = Keys.Enter Then
                txtItiranMstCd.CdCheck()
                If txtItiranMstCd.Text = "" Then
                    ' Marking the key handled and returning keeps FncItiranKeyDown from moving to
                    ' the next cell while the lookup is open.
                    e.Handled = True
                    txtItiranMstCd.ShowSansyo(New KeyEventArgs(Keys.F4))
                    Exit Sub
                End If
            End If

            FncItiranKeyDown(sender, e)

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Tab from any control whose first nine name characters are "txtItiran" or "cboItiran" leaves
    ''' the grid area. For example "txtItiranNum" gives "txtItiran", so focus jumps to the control
    ''' after spdMeisai. Returning True consumes the key.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                SelectNextControl(spdMeisai, True, True, True, True)
                Return True
            End If
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    '''   キーダウン処理
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean
        ' Shared cell navigation for the grid and the floating editors. Enter, the arrows, Home
        ' and End commit the editor, then show the target cell. It returns e.Handled, and nothing
        ' happens while a dropdown is open.
        Dim myErrMsg As String = ""
        Dim nextRow As Integer
        Dim nextCol As Integer

        Try
            If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then

                Select Case e.KeyCode
                    ' Only plain Enter moves on; with Ctrl, Alt or Shift held the key passes
                    ' through unhandled.
                    Case Keys.Return
                        If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                            e.Handled = True
                            HideEditor()

                            ' SubSearchNextCell fills nextRow and nextCol from the current cell
                            ' for Enter's move.
                            SpdComm.SubSearchNextCell(spdMeisai.ActiveSheet, m_curRow, m_curCol, nextRow, nextCol)

                            ShowEditor(nextRow, nextCol)

                        End If
                    Case Keys.Up
                        If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                            ' On the top row Up is not handled, so the control's own behavior
                            ' applies.
                            If m_curRow = 0 Then Exit Select

                            e.Handled = True
                            HideEditor()

                            nextRow = m_curRow - 1
                            nextCol = m_curCol

                            ShowEditor(nextRow, nextCol)

                        End If
                    Case Keys.Down
                        If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then

                            ' On the last row Down is not handled; a new row appears only by
                            ' entering a product code in the entry row.
                            If m_curRow = spdMeisai.ActiveSheet.RowCount - 1 Then Exit Select

                            e.Handled = True
                            HideEditor()

                            nextRow = m_curRow + 1
                            nextCol = m_curCol

                            ShowEditor(nextRow, nextCol)

                        End If
                    Case Keys.Left
                        If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then

                            If m_curCol = 0 Then Exit Select

                            If TypeOf (sender) Is Ctl_GcColorText Then
                                With CType(sender, Ctl_GcColorText)
                                    ' Left leaves the cell only when the caret is at position 0
                                    ' with nothing selected. With the caret at 3 in "1234", the
                                    ' key moves within the text instead.
                                    If .SelectionStart <> 0 Or .SelectionLength Then Exit Select
                                End With
                            ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                                With CType(sender, Ctl_GcColorNum)
                                    If .SelectionStart <> 0 Or .SelectionLength Then Exit Select
                                End With
                            End If

                            e.Handled = True
                            HideEditor()

                            nextRow = m_curRow
                            nextCol = m_curCol
                            Dim nowCol As Integer
                            ' Searches left for the nearest visible column. From HinCd (2) it
                            ' finds DelBtn (1); from DelBtn the only column left is hidden
                            ' HenkoFlg, so nextCol stays 1 and the same cell is re-shown.
                            For nowCol = m_curCol - 1 To 0 Step -1
                                If spdMeisai.ActiveSheet.Columns(nowCol).Visible Then
                                    nextCol = nowCol
                                    Exit For
                                End If
                            Next

                            ShowEditor(nextRow, nextCol)

                        End If
                    Case Keys.Right
                        If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                            If m_curCol = spdMeisai.ActiveSheet.ColumnCount - 1 Then Exit Select

                            If TypeOf (sender) Is Ctl_GcColorText Then
                                With CType(sender, Ctl_GcColorText)
                                    ' Right leaves the cell only when the caret is at the end of
                                    ' the text with nothing selected.
                                    If .SelectionStart <> .Text.Length Or .SelectionLength Then Exit Select
                                End With
                            ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                                With CType(sender, Ctl_GcColorNum)
                                    If .SelectionStart <> .Text.Length Or .SelectionLength Then Exit Select
                                End With
                            End If

                            e.Handled = True
                            HideEditor()

                            nextRow = m_curRow
                            nextCol = m_curCol
                            Dim nowCol As Integer
                            ' Searches right for the nearest visible column. From SirTnkNuki (6)
                            ' the only column left is hidden Cnter, so the current cell is
                            ' re-shown.
                            For nowCol = m_curCol + 1 To spdMeisai.ActiveSheet.Columns.Count - 1
                                If spdMeisai.ActiveSheet.Columns(nowCol).Visible Then
                                    nextCol = nowCol
                                    Exit For
                                End If
                            Next

                            ShowEditor(nextRow, nextCol)

                        End If
                    Case Keys.Home
                        If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                            If m_curCol = 0 Then Exit Select

                            If TypeOf (sender) Is Ctl_GcColorText Then
                                With CType(sender, Ctl_GcColorText)
                                    If .SelectionStart <> 0 Or .SelectionLength Then Exit Select
                                End With
                            ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                                With CType(sender, Ctl_GcColorNum)
                                    If .SelectionStart <> 0 Or .SelectionLength Then Exit Select
                                End With
                            End If

                            e.Handled = True
                            HideEditor()

                            nextRow = m_curRow
                            ' Home jumps to the delete checkbox, the first visible column.
                            nextCol = enmCol.DelBtn

                            ShowEditor(nextRow, nextCol)

                        End If
                    Case Keys.End
                        If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                            If m_curCol = spdMeisai.ActiveSheet.ColumnCount - 1 Then Exit Select

                            If TypeOf (sender) Is Ctl_GcColorText Then
                                With CType(sender, Ctl_GcColorText)
                                    If .SelectionStart <> .Text.Length Or .SelectionLength Then Exit Select
                                End With
                            ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                                With CType(sender, Ctl_GcColorNum)
                                    If .SelectionStart <> .Text.Length Or .SelectionLength Then Exit Select
                                End With
                            End If

                            e.Handled = True
                            HideEditor()

                            nextRow = m_curRow
                            ' End jumps to the price column, the last visible column.
                            nextCol = enmCol.SirTnkNuki

                            ShowEditor(nextRow, nextCol)

                        End If
                End Select
            End If

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' Callers can tell from the return value whether navigation consumed the key.
        Return e.Handled
    End Function
#Region "検索ボタン"

    ''' <summary>
    '''   商品参照時処理
    ''' </summary>
    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtItiranMstCd.SansyoSelected
        ' After a product is picked from the lookup, its name is written at once, then SetHinInfo
        ' refreshes name, spec, rate, price and counter for the row.
        With spdMeisai.ActiveSheet
            Select Case m_curCol
                Case enmCol.HinCd
                    .Cells(m_curRow, enmCol.HinNm).Text = txtItiranMstCd.m_Rm
                    SetHinInfo(txtItiranMstCd.Text, m_curRow)
            End Select
        End With
    End Sub
#End Region
#Region "更新処理"
    ''' <summary>
    '''   コントロール初期化
    ''' </summary>
    Private Sub InitControl(ByRef PO_ErrMsg As String)
        ' Only clears PO_ErrMsg; the caller shows whatever message it returns.
        Try
            PO_ErrMsg = ""


        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        End Try
    End Sub
    ''' <summary>
    '''   F5/更新処理
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        ' Commits any open edit, locks the form with a progress display, validates the grid, then
        ' saves on bgWorkerKousin. When the worker starts, bgWorkerKousin_RunWorkerCompleted is
        ' the one that unlocks the form.
        Dim myErrMsg As String = ""
        Dim bgworkerRunFlg As Boolean = False
        Try

            ' Hiding the editor first writes its pending value into the grid, so validation and
            ' saving see it.
            HideEditor()
            lblSetumei.Text = ""

            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            '入力チェック
            If FncErrCheck_Kousin() < 0 Then
                ' Failed validation returns here; Finally unlocks the form because the worker was
                ' never started.
                Exit Sub
            End If

            bgworkerRunFlg = True
            bgWorkerKousin.RunWorkerAsync()


        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' When the worker is running, the form stays disabled until its completion handler
            ' runs.
            If Not bgworkerRunFlg Then
                '処理中表示の非表示化
                Me.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try
    End Sub
    ''' <summary>
    '''   F6/取消処理
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        ' Asks before discarding the grid; Yes (the default) returns to Init mode, and No puts the
        ' editor back.
        Dim myErrMsg As String = ""
        Try

            HideEditor()

            If MessageBox.Show("表示内容を破棄してよろしいですか？", "仕入先別商品単価登録", MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                If m_curRow < 0 Then
                    ShowEditor(0, enmCol.HinCd)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If

            txtSirskCd.ReadOnly = False

            ' Init mode hides the grid group; its rows remain until the next load resets RowCount.
            SubChangeMode(FRM_M55_001.MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F7, F8, F9 and F11 have no action; SubChangeMode keeps their buttons OutOfUse.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    '''   F10/出力処理
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        ' Opens the output dialog FRM_M55_002 modally. F10 is shown as in use while the dialog is
        ' open and reset to usable in Finally even if opening fails.
        Dim myErrMsg As String = ""
        Try

            Dim myFrm As New FRM_M55_002

            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.InUse)

            myFrm.ShowDialog(Me)
            myFrm.Dispose()

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
        End Try
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub

    ''' <summary>
    '''   入力チェック(検索系)
    ''' </summary>
    Private Function FncErrCheck_Key() As Integer
        ' Checks the key inputs before loading: only a supplier code is required. Returns 0 when
        ' present; otherwise it warns, focuses txtSirskCd and returns -255.
        Dim myRtn As Integer = -255
        Dim myErrMsg As String = ""

        Try

            ' 仕入先(必須)
            If txtSirskCd.Text = "" Then
                MessageBox.Show("仕入先を入力して下さい", "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtSirskCd
                Exit Try
            End If

            myRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn

    End Function

    ''' <summary>
    '''   入力チェック(更新系)
    ''' </summary>
    Private Function FncErrCheck_Kousin() As Integer
        ' Validates grid rows before saving. Returns 0, or -255 after showing the error and
        ' placing the editor on the offending cell.
        Dim myErrMsg As String = ""
        Dim i As Integer
        Dim errRow As Integer = -1
        Dim errCol As Integer = -1
        Dim myRtn As Integer = -255
        Try
            With spdMeisai.ActiveSheet
                '明細が1行も入力されていない場合
                If chkAllHin.Checked = False Then
                    If .RowCount = 0 Then
                        myErrMsg = "明細を1行以上入力して下さい。"
                        errRow = 0
                        errCol = enmCol.HinCd
                        Exit Try
                    End If
                End If

                If m_allHin = False Then
                    ' Stops at RowCount - 2 so the trailing blank entry row is not checked. With 5
                    ' rows, rows 0 to 3 are checked.
                    For i = 0 To .RowCount - 2
                        '削除じゃないとき
                        If Not CBool(.Cells(i, enmCol.DelBtn).Value) Then
                            ' Only new rows (Cnter -1) not ticked for deletion are checked; loaded
                            ' rows already have a valid stored code.
                            If CInt(.Cells(i, enmCol.Cnter).Value) = -1 Then
                                '商品ｺｰﾄﾞ入力なし
                                If .Cells(i, enmCol.HinCd).Text = "" Then
                                    myErrMsg = "商品ｺｰﾄﾞを入力して下さい。"
                                    errRow = i
                                    errCol = enmCol.HinCd
                                    Exit Try
                                End If
                                '商品ｺｰﾄﾞ重複
                                For j As Integer = 0 To i - 1
                                    If .Cells(j, enmCol.HinCd).Text = .Cells(i, enmCol.HinCd).Text Then
                                        myErrMsg = "商品ｺｰﾄﾞが重複しています"
                                        errRow = i
                                        errCol = enmCol.HinCd
                                        Exit Try
                                    End If
                                Next j
                            End If
                        End If
                    Next
                End If
            End With

            myRtn = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            ' When a cell is known, the form is re-enabled, the editor is placed on that cell, and
            ' the message is shown and cleared so it is not shown twice.
            If Not errRow = -1 And Not errCol = -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMeisai
                ShowEditor(errRow, errCol)
                If myErrMsg <> "" Then
                    MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    myErrMsg = ""
                End If

            End If
            ' Reached for exceptions, where no cell is known.
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn

    End Function
    ''' <summary>
    ''' Turns flagged grid rows into save records and writes them in one transaction. Returns 0, or
    ''' -255 with the error shown. It is run on the UI thread through Invoke from
    ''' bgWorkerKousin_DoWork.
    ''' </summary>
    Private Function KousinSirskHinTnk() As Integer
        Dim myErrMsg As String = ""
        Dim myRtn As Integer = -255
        Dim i As Integer
        Dim sirskHinTnkList As New List(Of CLS_M55_SirskTnk.gtypSirskTnk)
        Dim sirskHinTnkWork As New CLS_M55_SirskTnk.gtypSirskTnk

        Try
            With spdMeisai.ActiveSheet
                Dim cnt As Integer

                ' In partial mode the last row is the blank entry row and is left out. With 4
                ' rows, rows 0 to 2 are processed.
                If m_allHin = True Then
                    cnt = .RowCount - 1
                Else
                    cnt = .RowCount - 2
                End If
                '数値まわりの更新値編集
                For i = 0 To cnt

                    '初期化処理
                    sirskHinTnkWork.Initialize()

                    '更新データがあれば
                    If CInt(.Cells(i, enmCol.HenkoFlg).Value) = 1 Then
                        If .Cells(i, enmCol.Cnter).Text = "-1" Then
                            If Not CBool(.Cells(i, enmCol.DelBtn).Value) Then
                                sirskHinTnkWork.KousinSiji = MstDef.defKousin.Add
                            End If
                        Else
                            '削除にチェックをつけた場合は
                            If CBool(.Cells(i, enmCol.DelBtn).Value) Then
                                sirskHinTnkWork.KousinSiji = MstDef.defKousin.Del
                            Else
                                sirskHinTnkWork.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If
                    End If
                    If sirskHinTnkWork.KousinSiji <> MstDef.defKousin.Skip Then

                        ' Keys come from the values captured at load time, not from the key
                        ' controls, which are read-only while the grid is shown.
                        sirskHinTnkWork.SIRSK_CD = m_sirskCd
                        sirskHinTnkWork.HIN_CD = .Cells(i, enmCol.HinCd).Text
                        sirskHinTnkWork.TANKA_KBN = m_tankaKbn


                        ' Deletes carry only the keys. Adds and updates also carry rate, price
                        ' (CDec of an empty price gives 0) and the row's counter.
                        If sirskHinTnkWork.KousinSiji = MstDef.defKousin.Add Or sirskHinTnkWork.KousinSiji = MstDef.defKousin.Upd Then
                            sirskHinTnkWork.KAKE_RATE = CInt(.Cells(i, enmCol.KakeRate).Value)
                            sirskHinTnkWork.SIR_TNK_NUKI = CDec(.Cells(i, enmCol.SirTnkNuki).Value)
                            sirskHinTnkWork.CNTER = CInt(.Cells(i, enmCol.Cnter).Value)                                 '検索カウンタ

                        End If
                        sirskHinTnkList.Add(sirskHinTnkWork)

                    End If
                Next
            End With
            'DB書込み
            If SirskHinTnkWriteList(sirskHinTnkList, myErrMsg) < 0 Then
                Exit Try
            End If

            myRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return myRtn
    End Function
#Region "仕入先単価書込"
    ''' <summary>
    '''   仕入先単価書込
    ''' </summary>
    Private Function SirskHinTnkWriteList( _
                    ByRef PI_WriteData As List(Of CLS_M55_SirskTnk.gtypSirskTnk), _
                    ByRef PO_ErrMsg As String) As Integer
        ' Writes add, update and delete records in one transaction. Nothing or an empty list
        ' returns 0 at once. Any failed call leaves myRtn at -255 so Finally rolls back every
        ' earlier write.
        Dim myTransactionFlg As Boolean
        Dim i As Integer
        Dim myHinTankaWork As CLS_M55_SirskTnk.gtypSirskTnk
        Dim myRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            If PI_WriteData Is Nothing Then
                myRtn = 0
                Exit Try
            End If
            If PI_WriteData.Count = 0 Then
                myRtn = 0
                Exit Try
            End If

            'トランザクション開始
            If m_clsSirTnk.m_Com01.BeginTrans() Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' From here on, any exit with myRtn not 0 triggers the rollback in Finally.
            myTransactionFlg = True

            '-- 実行
            For i = 0 To PI_WriteData.Count - 1
                myHinTankaWork = PI_WriteData(i)
                ' Each record is logged before its SQL runs. A nonzero result from the data call
                ' exits with PO_ErrMsg filled by that call. For example, if the second of three
                ' records fails, the first is rolled back.
                Select Case myHinTankaWork.KousinSiji
                    Case MstDef.defKousin.Del
                        'ログを書き込む
                        FK01.FK01_WriteOpeLog("削除", "仕入先コード: " & txtSirskCd.Text & ", 商品コード: " & myHinTankaWork.HIN_CD)
                        '更新SQL発行
                        If m_clsSirTnk.FncDelete(myHinTankaWork, False, PO_ErrMsg) Then Exit Try
                    Case MstDef.defKousin.Add
                        'ログを書き込む
                        FK01.FK01_WriteOpeLog("追加", "仕入先コード: " & txtSirskCd.Text & ", 商品コード: " & myHinTankaWork.HIN_CD)
                        '更新SQL発行
                        If m_clsSirTnk.FncInsert(myHinTankaWork, False, PO_ErrMsg) Then Exit Try
                    Case MstDef.defKousin.Upd
                        'ログを書き込む
                        FK01.FK01_WriteOpeLog("更新", "仕入先コード: " & txtSirskCd.Text & ", 商品コード: " & myHinTankaWork.HIN_CD)
                        '更新SQL発行
                        If m_clsSirTnk.FncUpdate(myHinTankaWork, False, PO_ErrMsg) Then Exit Try
                End Select
            Next

            ' The flag is cleared after Commit so Finally doesn't roll back a committed
            ' transaction.
            m_clsSirTnk.m_Com01.Commit()
            myTransactionFlg = False

            myRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            ' Rollback happens only on failure with an open transaction, so a failure to begin one
            ' never rolls back.
            If myRtn <> 0 And myTransactionFlg Then
                m_clsSirTnk.m_Com01.RollBack()
                myTransactionFlg = False
            End If
        End Try
        Return myRtn
    End Function

#End Region

#End Region
#Region "確定処理"
#End Region
#Region "バックグラウンドワーカー"

    ''' <summary>
    '''   DoWorkイベントハンドラ
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Try
            '戻り値の初期化
            e.Result = -255

            '処理
            Dim myRtn As Integer = -255
            ' The grid is read and saved on the UI thread, and the result is read in
            ' bgWorkerKousin_RunWorkerCompleted. An exception is swallowed here, so the result
            ' stays -255.
            myRtn = CInt(Me.Invoke(New Func(Of Integer)(AddressOf KousinSirskHinTnk)))
            e.Result = myRtn

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    '''   ProgressChangedイベントハンドラ
    ''' </summary>
    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    ''' <summary>
    '''   RunWorkerCompletedイベントハンドラ
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        ' Runs on the UI thread after saving. On success it returns to Init mode for the next
        ' supplier. The form is re-enabled whatever the outcome.
        Dim myErrMsg As String = ""
        Try

            ' Only the exact value -255, the failure value of KousinSirskHinTnk and the worker's
            ' initial result, counts as a failed save.
            If CInt(e.Result) = -255 Then
                FK01.FK01_FncToTopGamenEx(Me.Handle, myErrMsg)
                Exit Try
            End If

            'コントロール初期化
            InitControl(myErrMsg)

            ' After a successful save the grid group is hidden and the key inputs are unlocked.
            SubChangeMode(FRM_M55_001.MyMode.Init)


        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region

#Region "一括設定"
    ''' <summary>
    '''   一括設定系ボタンクリック
    ''' </summary>
    Private Sub btnSetAllRate_Click(sender As Object, e As EventArgs) Handles btnSetAllRate.Click
        ' Copies the header rate txtSirskRate into the rate column of every row that has a product
        ' code, and flags each one as changed. The blank entry row is skipped because its code is
        ' empty.
        Dim myErrMsg As String = ""

        Try
            If MessageBox.Show("表示されている商品の掛率を全て" & txtSirskRate.Text & "％で設定しますか？", _
                                                 "仕入先別商品単価登録", MessageBoxButtons.YesNo, _
                                                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                ' Answering No returns before the form is disabled, so Finally's re-enable check
                ' does nothing.
                Exit Sub
            End If

            ''処理中化
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            Dim spdRowCnt As Integer
            With spdMeisai.ActiveSheet
                '各行数分回す
                For spdRowCnt = 0 To .RowCount - 1
                    '商品コードが入力されていれば
                    If .Cells(spdRowCnt, enmCol.HinCd).Text <> "" Then
                        '単価、単価掛率右の単価掛率に更新
                        .Cells(spdRowCnt, enmCol.KakeRate).Value = txtSirskRate.Value
                        '変更フラグON
                        .Cells(spdRowCnt, enmCol.HenkoFlg).Value = 1
                        '更新行色変更
                        .RowHeader.Rows(spdRowCnt).BackColor = FK01.gcolorChangeRow
                    End If
                Next
            End With

            ' Keeps the rate editor in step with the new value, so a later HideEditor does not
            ' write an older rate over it.
            txtItiranRate.Value = txtSirskRate.Value

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Re-enables only when this handler disabled the form.
            If Me.Enabled = False Then
                Me.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try

    End Sub
#End Region
#Region "確定"
    ''' <summary>
    ''' The load button and a supplier picked from the lookup both lead to SubModeKakutei.
    ''' </summary>
    Private Sub btnKakutei_Click(sender As Object, e As EventArgs) Handles btnKakutei.Click
        Call SubModeKakutei()
    End Sub

    Private Sub SubModeKakutei()
        ' Checks permission and key inputs, captures the supplier, category and all-products flag,
        ' then loads rows on bgWorkerHyoji. When the worker starts, its completion handler unlocks
        ' the form.
        Dim myErrMsg As String = ""
        Dim bgworkerRunFlg As Boolean = False
        Try
            'アクセス権チェック
            If Not m_kengenUpd And Not m_kengenHyj Then Exit Sub

            lblSetumei.Text = ""

            '処理中化
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            'キー入力チェック
            If FncErrCheck_Key() <> 0 Then Exit Sub

            FK01.FK01_WriteOpeLog("検索", "仕入先コード: " & txtSirskCd.Text)

            m_sirskCd = txtSirskCd.Text
            ' Index 0 gives "P" and any other index "K". For example, choosing the second entry
            ' stores "K".
            If cboTnkKbn.SelectedIndex = 0 Then
                m_tankaKbn = "P"
            Else
                m_tankaKbn = "K"
            End If
            If chkAllHin.Checked Then
                m_allHin = True
            Else
                m_allHin = False
            End If

            ' The flag tells Finally to leave the form disabled for
            ' bgWorkerHyoji_RunWorkerCompleted.
            bgworkerRunFlg = True
            bgWorkerHyoji.RunWorkerAsync()

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not bgworkerRunFlg Then
                '処理中表示の非表示化
                Me.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try

    End Sub
#End Region
#Region "画面制御"
    ''' <summary>
    '''   画面状態の設定
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Sets controls and F-key buttons for a screen mode. InitErr disables F5 to F11 and hides
        ' pnl1. Init shows the key inputs and hides the grid. Kakutei locks the key inputs and
        ' enables saving and cancelling.
        Dim myErrMsg As String = ""
        Try

            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    '処理ボタンを使用不可にする
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    grpKey.Visible = True
                    grpMeisai.Visible = False

                    txtSirskCd.ReadOnly = False
                    cboTnkKbn.ReadOnly = False
                    chkAllHin.Enabled = True
                    ' The load button needs display or update permission.
                    If m_kengenHyj Or m_kengenUpd Then
                        btnKakutei.Enabled = True
                    Else
                        btnKakutei.Enabled = False
                    End If

                    '処理ボタンを使用不可にする
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    ' F10 output depends only on print permission, in both Init and Kakutei modes.
                    If m_kengenPrn Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtSirskCd

                Case MyMode.Kakutei
                    txtSirskCd.ReadOnly = True
                    cboTnkKbn.ReadOnly = True
                    chkAllHin.Enabled = False
                    btnKakutei.Enabled = False

                    ' Saving is enabled only with update permission; cancel (F6) is always usable
                    ' in Kakutei mode.
                    If m_kengenUpd Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenPrn Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ' An unhandled mode such as Changed (3) produces "PI_Mode = 3" in the message,
                    ' and m_mode is still set afterwards.
                    myErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & _
                                "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region
#Region "仕入先表示処理"
    ''' <summary>
    '''   画面キー状態取得
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        ' Fills the lookup conditions from the captured supplier, category and all-products flag,
        ' then reads rows into m_sirskTnk. e.Result is 0 on success and stays -255 on failure.
        Dim myErrMsg As String = ""

        Try
            e.Result = -255

            '処理
            Dim myRtn As Integer = -255

            '仕入先単価取得条件クラスに値セット
            m_clsSirTnk.m_Joken.Initialize()
            m_clsSirTnk.m_Joken.SirskCd = m_sirskCd
            If cboTnkKbn.SelectedIndex = 0 Then
                m_clsSirTnk.m_Joken.TankaKbn = "P"
            Else
                m_clsSirTnk.m_Joken.TankaKbn = "K"
            End If
            m_clsSirTnk.m_Joken.AllHin = m_allHin

            '仕入先単価読込み
            myRtn = m_clsSirTnk.GetSirskTnk(m_sirskTnk, myErrMsg)

            ' Result 15 is treated as no rows: in partial mode it is accepted and the grid shows
            ' only the entry row, while with all products it is reported and fails. Any other
            ' nonzero result fails.
            If Not myRtn = 0 Then
                If myRtn = 15 Then
                    If chkAllHin.Checked Then
                        MessageBox.Show("商品マスタにデータが登録されていません", "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If

            e.Result = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name

        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    '''   処理中チェック処理
    ''' </summary>
    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub
    ''' <summary>
    '''   処理中チェック完了処理
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        ' Builds the grid from m_sirskTnk on the UI thread, adds the entry row in partial mode,
        ' places focus on row 0 and switches to Kakutei mode. A negative result switches to
        ' InitErr instead.
        Dim myErrMsg As String = ""
        Try
            If CInt(e.Result) < 0 Then
                '致命的障害発生によるトップ画面遷移
                SubChangeMode(MyMode.InitErr)
                FK01.FK01_FncToTopGamenEx(Me.Handle, myErrMsg)
                Exit Sub
            End If

            'メインビュー作成
            With spdMeisai.ActiveSheet
                ' Setting RowCount to 0 first removes every row from the previous load before the
                ' new count is applied.
                .RowCount = 0
                .RowCount = m_sirskTnk.Count
                If .RowCount <> 0 Then

                    ' Styles are applied over whole column ranges in the same order as SpdAddRow:
                    ' the text style first, then the rate and price overrides.
                    .Cells(0, enmCol.DelBtn, _
                           .RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                    .Cells(0, enmCol.HinCd, _
                           .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    .Cells(0, enmCol.KakeRate, _
                           .RowCount - 1, enmCol.KakeRate).StyleName = C_STYLENAME_RATE
                    .Cells(0, enmCol.SirTnkNuki, _
                           .RowCount - 1, enmCol.SirTnkNuki).StyleName = C_STYLENAME_TANKA

                    For i As Integer = 0 To m_sirskTnk.Count - 1
                        ' Text values are trimmed so padded stored codes compare equal to typed
                        ' codes in the duplicate check and in CellUpdateFromEditor.
                        .Cells(i, enmCol.HinCd).Text = Trim(m_sirskTnk(i).HIN_CD)
                        .Cells(i, enmCol.HinNm).Text = Trim(m_sirskTnk(i).HIN_NM)
                        .Cells(i, enmCol.HinNm2).Text = Trim(m_sirskTnk(i).HIN_NM2)
                        .Cells(i, enmCol.KakeRate).Value = m_sirskTnk(i).KAKE_RATE
                        .Cells(i, enmCol.SirTnkNuki).Value = m_sirskTnk(i).SIR_TNK_NUKI
                        .Cells(i, enmCol.Cnter).Value = m_sirskTnk(i).CNTER
                    Next

                    ' Loaded rows get the lock layout in one call; in partial mode their HinCd is
                    ' locked because their counters aren't -1.
                    If SetSpdCellLock(0, .RowCount - 1, myErrMsg) < 0 Then
                        Exit Sub
                    End If
                End If
            End With

            '全商品表示OFFの場合は入力用の行を追加する
            If Not m_allHin Then
                If SpdAddRow() < 0 Then
                    Exit Sub
                End If
            End If

            '処理中化
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Ani_ProgressRev1.EndDsp()
            ' Row 0 is first scrolled to the top-left, then the active cell moves to DelBtn with
            ' minimal scrolling, so the view starts at the top.
            spdMeisai.ActiveSheet.SetActiveCell(0, enmCol.HinNm2)
            spdMeisai.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
            spdMeisai.ActiveSheet.SetActiveCell(0, enmCol.DelBtn)
            spdMeisai.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            ' The grid group is shown before ShowEditor positions anything over row 0.
            grpMeisai.Visible = True
            ShowEditor(0, enmCol.DelBtn)    '最初のセルにEditor表示
            ' ShowEditor skips the help text when m_curRow and m_curCol already match, as they do
            ' after an earlier load, so it is set explicitly.
            ShowSetumei(0, enmCol.DelBtn)
            SubChangeMode(MyMode.Kakutei)


        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            '処理中化
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    '''   RETURNキー処理
    ''' </summary>
    Private Sub txtSirskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSirskCd.KeyDown
        ' Enter with a code moves to the next control; Enter on an empty code opens the supplier
        ' lookup as if F4 were pressed.
        If e.KeyCode = Keys.Enter Then
            If txtSirskCd.Text <> "" Then
                Me.SelectNextControl(txtSirskCd, True, True, True, True)
            Else
                txtSirskCd.ShowSansyo(New KeyEventArgs(Keys.F4))
            End If
        End If
    End Sub
    ''' <summary>
    '''   仕入先参照処理
    ''' </summary>
    Private Sub txtSirskCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtSirskCd.SansyoSelected
        '処理はvalidatedに
        txtSirskCd_Validated(Nothing, Nothing)

        '確定処理に移る
        Call SubModeKakutei()
    End Sub

    ''' <summary>
    '''   仕入先入力チェック
    ''' </summary>
    Private Sub txtSirskCd_Validated(sender As Object, e As EventArgs) Handles txtSirskCd.Validated
        ' Checks a typed supplier code against the supplier master, including deleted suppliers.
        ' An unknown code is cleared, so FncErrCheck_Key rejects it on load.
        Dim myErrMsg As String = ""
        Dim sirskData As New CLS_M42_Sirsk.gtypSirsk
        Try

            ' An empty code is left for FncErrCheck_Key to report.
            If txtSirskCd.Text = "" Then
                Exit Sub
            End If

            sirskData.Initialize()

            '仕入先マスタ読込
            '削除済でも読み込む
            If m_clsSirsk.GetOneSirsk(txtSirskCd.Text, myErrMsg, MstDef.defFindSiyoKbn.All) <> 0 Then
                ' The lookup's message, if any, is shown from Finally after the code is cleared.
                txtSirskCd.Text = ""
                Exit Sub
            End If


        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region
#Region "商品参照処理"
    ''' <summary>
    '''   商品情報をセット
    ''' </summary>
    Private Function SetHinInfo(ByVal PI_HinCd As String, ByVal PI_Row As Integer) As Integer
        ' Looks up one product's name, spec, rate, price and counter for the captured supplier and
        ' category, and writes them into row PI_Row. Returns 0, or -255 after showing a message.
        Dim myErrMsg As String = ""
        Dim myRtn As Integer = -255
        Try
            m_clsSirTnk.m_Joken.Initialize()
            m_clsSirTnk.m_Joken.SirskCd = m_sirskCd
            ' Equal start and end codes limit the lookup to exactly this product, and AllHin True
            ' returns it even when no price is stored yet.
            m_clsSirTnk.m_Joken.HinCd1 = PI_HinCd
            m_clsSirTnk.m_Joken.HinCd2 = PI_HinCd
            If cboTnkKbn.SelectedIndex = 0 Then
                m_clsSirTnk.m_Joken.TankaKbn = "P"
            Else
                m_clsSirTnk.m_Joken.TankaKbn = "K"
            End If
            m_clsSirTnk.m_Joken.AllHin = True

            '仕入先単価読込み
            myRtn = m_clsSirTnk.GetSirskTnk(m_sirskTnk, myErrMsg)

            If Not myRtn = 0 Then
                ' Result 15 means the product was not found and gets its own message; other
                ' failures keep the message from the lookup.
                If myRtn = 15 Then
                    myErrMsg = "商品情報が取得できませんでした"
                End If
                Exit Try
            End If


            With spdMeisai.ActiveSheet
                .Cells(PI_Row, enmCol.HinNm).Text = Trim(m_sirskTnk(0).HIN_NM)
                .Cells(PI_Row, enmCol.HinNm2).Text = Trim(m_sirskTnk(0).HIN_NM2)
                .Cells(PI_Row, enmCol.KakeRate).Value = m_sirskTnk(0).KAKE_RATE
                .Cells(PI_Row, enmCol.SirTnkNuki).Value = m_sirskTnk(0).SIR_TNK_NUKI
                ' A counter other than -1 replaces the entry row's -1, so KousinSirskHinTnk saves
                ' that row as an update rather than an add.
                .Cells(PI_Row, enmCol.Cnter).Value = m_sirskTnk(0).CNTER
            End With

            myRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0, True))
            myErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                    st.GetFrame(0).GetMethod.Name
        Finally
            If myErrMsg <> "" Then
                MessageBox.Show(myErrMsg, "仕入先別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return myRtn
    End Function
#End Region
End Class
