' Shows the change history of the code typed in txtCd, one entry at a time. ShowData calls GetData
' to fill a DataSet and keeps its Main and Sub tables. MoveRecord then draws the Main row at
' m_rowIdx into spd1, whose designer rows each name a DataTable column. Prev and Next step
' m_rowIdx through Main; each step redraws the value column, an after-change column taken from
' Sub, and colour marks against the neighbouring entry. SubChangeMode sets which panels show and
' the function-key states. Window size, position and three column widths are saved to the
' program's ini file in FormClosing and read back in Load.
Option Explicit On
Option Strict On
''' <summary>
''' The base form supplies the overridable SubF5Syori to SubF11Syori hooks, which this form
''' overrides below.
''' </summary>
Public Class FRM_MR42_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Screen states that SubChangeMode applies and then stores in m_mode.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init
        Show
    End Enum

    ''' <summary>
    ''' Names under which SetSpdDefine registers the text cell style and the numeric cell style.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"                 'NamedStyle名(テキスト型)
    Private Const C_STYLENAME_INTEGER As String = "styNum"               'NamedStyle名(数値型)

    ''' <summary>
    ''' Column indexes of spd1_Sheet1. FieldNm holds the DataTable column name that a grid row
    ''' reads, and FieldKm holds its caption. MainVal shows the current entry, AftVal the
    ''' after-change values, and Setumei is shaded as locked.
    ''' </summary>
    Private Enum enmCol
        FieldNm = 0
        FieldKm = 1
        MainVal = 2
        AftVal = 3
        Setumei = 4
    End Enum

    ''' <summary>
    ''' Targets for MoveRecord. Any value other than PrevRec, NextRec or TopRec falls to Case Else,
    ''' so EndRec moves to the last row.
    ''' </summary>
    Private Enum enmRec
        TopRec = 0
        EndRec = 1
        PrevRec = 2
        NextRec = 3
    End Enum

    ''' <summary>
    ''' Created once and passed to GetData on every search.
    ''' </summary>
    Private m_ds As DataSet = New DataSet           '呼出元パラメータデータセット
    ''' <summary>
    ''' Index into m_dtMain.Rows of the entry on screen. MoveRecord keeps it between 0 and
    ''' Rows.Count - 1 and needs m_dtMain to be set, so Prev and Next start disabled until a search
    ''' succeeds.
    ''' </summary>
    Private m_rowIdx As Integer                     '表示中データcounter（DataTable上の位置）
    ''' <summary>
    ''' Set by ShowData from the "Main" table. Each row is one history entry, and its LOG_FL marks
    ''' it as new, update or delete.
    ''' </summary>
    Private m_dtMain As DataTable                      'データテーブル(メイン）参照用
    ''' <summary>
    ''' Searched with DataTable.Select on CNTER, both to find an update's after-change row and to
    ''' find the row behind the previous entry.
    ''' </summary>
    Private m_dtSub As DataTable                      'データテーブル(ログ）参照用
    Private m_mode As MyMode

    ''' <summary>
    ''' Builds the layout and the grid. SetSpdDefine shows its own message when it fails, so the
    ''' early exit below leaves msgErr empty and no second message or Abort follows.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim msgErr As String = ""               'メッセージ

        Try
            Me.Text = lblFrmTitle.Text
            ' SendToBack moves the footer and title panels to the back of the z-order, so they
            ' dock first and the Fill of pnl1 takes only the space left between them.
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            pnl1.Dock = DockStyle.Fill
            spd1.Dock = DockStyle.Fill

            'Spread定義
            If SetSpdDefine() <> 0 Then Exit Sub

            '画面クリア
            txtCd.Text = ""
            lblLogFl.Text = ""
            lblInpman.Text = ""
            txtUpdTime.Text = ""
            lblCounter.Text = "  0/  0"
            btnAfter.Enabled = False        '[Next>]無効
            btnPrev.Enabled = False         '[Prev<]無効
            ' Row 0, column 2 is the MainVal cell of the first field row.
            spd1_Sheet1.SetActiveCell(0, 2)
            spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

        Catch ex As Exception
            ' A StackTrace created here has the current method as frame 0, so the message names
            ' this class and method, not the place where the exception started.
            Dim st As New StackTrace()
            msgErr = ex.Message() + vbCrLf + vbCrLf +
                     st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf +
                     st.GetFrame(0).GetMethod().Name
        Finally
            If msgErr <> "" Then
                MessageBox.Show(msgErr, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the constructor: it registers the form as the active program, restores the saved
    ''' layout, then enters Init.
    ''' </summary>
    Private Sub FRM_MR42_001_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim msgErr As String = ""
        Dim strValue As String = ""             'iniファイル読込用

        Try
            'アクティブ化
            If FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, msgErr) < 0 Then              'アクティブプログラムの更新
                Exit Sub
            End If

            'ショートカット設定
            CtlDef.SetShortcuts(Me, GcShortcut1, {"txtCd"}, True)
            '画面前回値設定
            If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = 0) And strValue <> "" Then
                ' FormClosing stores WindowState with the same CType conversion, so the texts
                ' match. A maximized form skips the saved size and position, and a minimized one
                ' is neither restored minimized nor moved.
                If strValue = CType(FormWindowState.Maximized, String) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strValue <> CType(FormWindowState.Minimized, String) Then
                    'GamenWidth の取得
                    If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = 0) And strValue <> "" Then
                        ' CType throws on non-numeric text. The Catch then shows the error, and
                        ' SubChangeMode(Init) is skipped.
                        Me.Width = CType(strValue, Integer)
                    End If
                    'GamenHeight の取得
                    If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strValue) = 0) And strValue <> "" Then
                        Me.Height = CType(strValue, Integer)
                    End If
                    'GamenTop の取得
                    If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strValue) = 0) And strValue <> "" Then
                        Me.Top = CType(strValue, Integer)
                    End If
                    'GamenLeft の取得
                    If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strValue) = 0) And strValue <> "" Then
                        Me.Left = CType(strValue, Integer)
                    End If
                End If

                'ColWidth の取得
                If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ColWidthMain", strValue) = 0) And strValue <> "" Then
                    ' Column widths are restored whatever window state was saved.
                    spd1_Sheet1.Columns(enmCol.MainVal).Width = CType(strValue, Integer)
                End If
                If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ColWidthSub", strValue) = 0) And strValue <> "" Then
                    spd1_Sheet1.Columns(enmCol.AftVal).Width = CType(strValue, Integer)
                End If
                If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", strValue) = 0) And strValue <> "" Then
                    spd1_Sheet1.Columns(enmCol.Setumei).Width = CType(strValue, Integer)
                End If
            End If

            '初期画面制御
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace()
            msgErr = ex.Message() + vbCrLf + vbCrLf +
                     st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf +
                     st.GetFrame(0).GetMethod().Name
        Finally
            If msgErr <> "" Then
                MessageBox.Show(msgErr, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current values every time. A form closed while maximized therefore stores its
    ''' maximized bounds, which Load ignores once it reads the maximized state.
    ''' </summary>
    Private Sub FRM_MR42_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'op log
        Call FK01_WriteOpeLog("終了", " ")
        '画面項目値保存
        'ウィンドウ状態の保存
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CType(Me.WindowState, String))
        'GamenWidth
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CType(Me.Width, String))
        'GamenHeight
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CType(Me.Height, String))
        'GamenTop
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CType(Me.Top, String))
        'GamenLeft
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CType(Me.Left, String))
        'ColWidth
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ColWidthMain", CType(spd1_Sheet1.Columns(enmCol.MainVal).Width, String))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ColWidthSub", CType(spd1_Sheet1.Columns(enmCol.AftVal).Width, String))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", CType(spd1_Sheet1.Columns(enmCol.Setumei).Width, String))

    End Sub

    Private Sub FRM_MR42_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        '■コンボボックスのドロップダウンを押下時に「Enter」を押した場合
        '　コンボボックスが項目選択状態でドロップダウンしてしまう 対策
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False Then
            If Me.Enabled = True Then
                Select Case e.KeyCode
                    Case Keys.Enter
                        Dim strActiveControlName As String = Me.ActiveControl.Name
                End Select
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns -255 unless every step completes. When a style call returns non-zero, Exit Try jumps
    ''' to Finally and -255 is kept.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim msgErr As String = ""               'メッセージ
        Dim intRtn As Integer

        SetSpdDefine = -255
        Try
            'spd1表示設定
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never
            SpdComm.SetFocusIndicator(spd1)                                         'フォーカス表示調整
            SpdComm.ChangeInputmap(spd1)                                            '改行調整
            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None     'デフォルトの選択機能を無効にしておく
            spd1.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1    'R1C1参照モードに設定
            spd1.TextTipPolicy = FarPoint.Win.Spread.TextTipPolicy.Fixed

            ' Only one cell at a time can be selected.
            With spd1.ActiveSheet.Models.Selection                              'デフォルトの選択機能を無効にしておく
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With

            spd1.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            'NamedStyle設定
            intRtn = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, msgErr, 255, True,
                                                FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If intRtn <> 0 Then Exit Try

            intRtn = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, 0, 999999999, True,
                                                    msgErr, True, True, True,
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                                    FarPoint.Win.Spread.CellType.LeadingZero.No)
            If intRtn <> 0 Then Exit Try

            '行ヘッダーに項目名を設定する
            With spd1_Sheet1
                Dim i As Integer
                ' The sheet rows come from the designer. Copying each FieldKm caption into the row
                ' header keeps every row labelled after both name columns are hidden below.
                For i = 0 To .RowCount - 1
                    .RowHeader.Cells(i, 0).Text = .Cells(i, enmCol.FieldKm).Text
                Next i
            End With
            ' Hidden but still read: MoveRecord takes FieldNm as the DataTable column for each
            ' row.
            spd1_Sheet1.Columns(enmCol.FieldNm).Visible = False         'フィールド名列を非表示
            spd1_Sheet1.Columns(enmCol.FieldKm).Visible = False         '項目名列を非表示
            spd1_Sheet1.Columns(enmCol.Setumei).BackColor = CtlDef.lockedBackColor

            '終了処理
            SetSpdDefine = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            msgErr = ex.Message() + vbCrLf + vbCrLf +
                     st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf +
                     st.GetFrame(0).GetMethod().Name
        Finally
            If msgErr <> "" Then
                MessageBox.Show(msgErr, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' モード別画面サイズ・コントロール類の状態調整
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(PI_Mode As MyMode)
        ' Only InitErr and Init change the function-key states. Show just reveals the grid and
        ' leaves panels and buttons as they were.
        Dim msgErr As String = ""               'エラーメッセージ

        Try
            Select Case PI_Mode
                ' Hides the whole content panel so no old grid stays visible, and puts F5 to F11
                ' out of use.
                Case MyMode.InitErr
                    'エラー
                    pnl1.Visible = False
                    '処理ボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Returns to an entry-only screen: the grid is hidden and focus goes to the code
                ' box.
                Case MyMode.Init
                    '初期表示状態
                    pnl1.Visible = True
                    pnlHd.Visible = True
                    spd1.Visible = False
                    '処理ボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    'ボックスにフォーカスセット
                    Me.ActiveControl = txtCd
                ' Used after each successful MoveRecord, so the function keys keep their Init
                ' states.
                Case MyMode.Show
                    spd1.Visible = True
                Case Else
                    ' Reached only when an integer outside the enum is passed. The & join shows
                    ' its numeric value.
                    msgErr = "入力パラメータが不正です。PI_Mode = " & PI_Mode
            End Select

            'モード保持
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace()
            msgErr = ex.Message() + vbCrLf + vbCrLf +
                     st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf +
                     st.GetFrame(0).GetMethod().Name
        Finally
            If msgErr <> "" Then
                MessageBox.Show(msgErr, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function FncShowItiran() As Integer
        Dim msgErr As String = ""          'エラーメッセージ

        ' Locks the form and starts the progress animation, then hands the loading to
        ' bgWorkerHyoji. It returns 0 at once, without waiting for the worker.
        FncShowItiran = -255
        Try
            '画面ロック・カーソルwait
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'コントローラ表示
            Ani_ProgressRev1.StartDsp()
            'Spread
            spd1_Sheet1.RowCount = 0

            'バックグラウンドプロセス呼出 
            bgWorkerHyoji.RunWorkerAsync()
            '終了
            FncShowItiran = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            msgErr = ex.Message() + vbCrLf + vbCrLf +
                     st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf +
                     st.GetFrame(0).GetMethod().Name
            'アニメーション開放
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally
            If msgErr <> "" Then
                MessageBox.Show(msgErr, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' InitErr is set only when an error occurred in this function.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Function

    Protected Overrides Sub SubF5Syori()

    End Sub

    ''' <summary>
    ''' 更新処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF6Syori()
        ' The Finally restores the enabled state, cursor and animation whether or not msgErr was
        ' filled.
        Dim msgErr As String = ""       'エラーメッセージ

        Try
        Finally
            '終了処理
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If msgErr <> "" Then
                MessageBox.Show(msgErr, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Protected Overrides Sub SubF7Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

    Protected Overrides Sub SubF9Syori()

    End Sub

    Protected Overrides Sub SubF10Syori()

    End Sub

    Protected Overrides Sub SubF11Syori()

    End Sub


    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        Dim msgErr As String = ""               'メッセージ

        Try
            ' With a code entered, the data is shown directly. With an empty box, a Space key
            ' event is passed to ShowSansyo instead, and a later selection comes back through
            ' txtCd_SansyoSelected.
            If txtCd.Text <> "" Then
                '表示処理実行
                ShowData()
            Else
                txtCd.ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.Space))
            End If
        Catch ex As Exception
            Dim st As New StackTrace()
            msgErr = ex.Message() + vbCrLf + vbCrLf +
                     st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf +
                     st.GetFrame(0).GetMethod().Name
        Finally
            '終了処理
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If msgErr <> "" Then
                MessageBox.Show(msgErr, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ShowData()
        Dim msgErr As String = ""               'メッセージ
        Dim intRtn As Integer

        Try
            'op log
            Call FK01_WriteOpeLog("表示", "仕入先コード: " + txtCd.Text)
            '仕入先履歴データ取得
            intRtn = GetData(txtCd.Text, m_ds, msgErr)
            If intRtn < 0 Then Exit Sub

            ' Emptiness is judged on the first table. The screen is then cleared, the grid hidden
            ' and the code selected so another can be typed.
            If m_ds.Tables(0).Rows.Count() = 0 Then
                lblLogFl.Text = ""
                lblInpman.Text = ""
                txtUpdTime.Text = ""
                lblCounter.Text = "  0 /   0"
                btnAfter.Enabled = False       '[Next>]＋｜＜[Prev]無効
                btnPrev.Enabled = False
                spd1.Visible = False
                MessageBox.Show("変更履歴はありませんでした", "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.ActiveControl = txtCd
                txtCd.SelectAll()
                Exit Sub
            Else
                ' Both tables are kept by name for MoveRecord. Moving to EndRec also resets
                ' m_rowIdx, so no position from an earlier search carries over.
                m_dtMain = m_ds.Tables("Main")
                m_dtSub = m_ds.Tables("Sub")
                '末尾移動
                MoveRecord(enmRec.EndRec)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            msgErr = ex.Message() + vbCrLf + vbCrLf +
                     st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf +
                     st.GetFrame(0).GetMethod().Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If msgErr <> "" Then
                MessageBox.Show(msgErr, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' レコード移動
    ''' </summary>
    ''' <param name="PI_iti">enmRec</param>
    ''' <remarks></remarks>
    Private Sub MoveRecord(ByVal PI_iti As enmRec)
        Dim msgErr As String = ""               'メッセージ
        Dim rowMainBefore As DataRow            '前データ１レコード（DataTable行）
        Dim rowLast As DataRow                  '最終データ１レコード（DataTable行）
        Dim intLogFl As MstDef.defLogFl         'ログフラグ
        Dim rowsBeforeLog() As DataRow
        Dim rowBefore As DataRow
        Dim i As Integer
        Dim strColName As String

        ' The new index is chosen first. An exit in this Select leaves the display unchanged, but
        ' Finally still runs and moves focus.
        Try
            Select Case PI_iti
                Case enmRec.PrevRec
                    ' At index 0, Prev is disabled and nothing moves.
                    If m_rowIdx <> 0 Then
                        m_rowIdx -= 1
                    Else
                        btnPrev.Enabled = False             '[Prev<]無効
                        Exit Sub                            '移動しない
                    End If

                ' At the last index, Next is disabled and nothing moves. With 5 rows, m_rowIdx 4
                ' stays 4.
                Case enmRec.NextRec
                    If m_rowIdx <> m_dtMain.Rows.Count - 1 Then
                        m_rowIdx += 1
                    Else
                        btnAfter.Enabled = False            '[Next>]無効
                        Exit Sub                            '移動しない
                    End If

                Case enmRec.TopRec
                    ' Top and End exit without any change when Main has no rows.
                    If m_dtMain.Rows.Count() <> 0 Then
                        m_rowIdx = 0
                    Else                                    'データなし
                        Exit Sub                            '移動しない
                    End If
                Case Else
                    If m_dtMain.Rows.Count() <> 0 Then
                        m_rowIdx = m_dtMain.Rows.Count() - 1        '末尾へ
                    Else                                    'データなし
                        Exit Sub
                    End If
            End Select
            ' Despite its name, rowLast is the entry at m_rowIdx, the one being displayed.
            rowLast = m_dtMain.Rows(m_rowIdx)           '戻ったのでRowを取得
            intLogFl = CType(rowLast("LOG_FL"), MstDef.defLogFl)
            ' LOG_FL sets the label, its colour, the MainVal header and whether AftVal shows. Only
            ' an update entry shows both its before and after values.
            Select Case intLogFl
                Case MstDef.defLogFl.Add
                    lblLogFl.Text = "新規"
                    lblLogFl.ForeColor = Color.Blue
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = False         '変更後列を非表示
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "新規登録"
                Case MstDef.defLogFl.UpdBefore
                    lblLogFl.Text = "変更"
                    lblLogFl.ForeColor = Color.Green
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = True         '変更後列を表示
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "変更前"
                Case MstDef.defLogFl.Del
                    lblLogFl.Text = "削除"
                    lblLogFl.ForeColor = Color.Red
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = False         '変更後列を非表示
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "削除内容"
            End Select
            rowBefore = Nothing
            ' For an update, the after values come from Sub: rows with CNTER equal to this entry's
            ' NEW_CNTER and a higher LOG_CNTER. For example, NEW_CNTER 15 and LOG_CNTER 3 give the
            ' filter "CNTER = 15 AND LOG_CNTER > 3", and the first row Select returns is used.
            ' With no match, rowBefore stays Nothing.
            If lblLogFl.Text = "変更" Then         '変更データの場合、後データと比較
                rowsBeforeLog = m_dtSub.Select("CNTER = " + CStr(CType(rowLast("NEW_CNTER"), Integer)) +
                                               " AND LOG_CNTER > " + CStr(CType(rowLast("LOG_CNTER"), Integer)))
                If rowsBeforeLog.Length > 0 Then rowBefore = rowsBeforeLog(0)      'データある場合は比較データとして設定、
            End If

            rowMainBefore = Nothing
            ' The previous Main entry is the reference for marking MainVal, but only for update
            ' and delete entries and never at index 0. When that entry is itself an update, its
            ' Sub row with CNTER equal to its NEW_CNTER is compared instead.
            If m_rowIdx <> 0 Then
                If (lblLogFl.Text = "変更") Or (lblLogFl.Text = "削除") Then            '差分対象のデータは、変更、削除の場合
                    rowMainBefore = m_dtMain.Rows(m_rowIdx - 1)
                    intLogFl = CType(rowMainBefore("LOG_FL"), MstDef.defLogFl)
                    If intLogFl <> 0 Then
                        If intLogFl = MstDef.defLogFl.UpdBefore Then                            '更新データの変更前データの場合はログテーブルから取得する
                            rowsBeforeLog = m_dtSub.Select("CNTER = " + CStr(CType(rowMainBefore("NEW_CNTER"), Integer)))
                            If rowsBeforeLog.Length > 0 Then rowMainBefore = rowsBeforeLog(0)      'データある場合は比較データとして設定、
                        End If
                    End If
                End If
            End If

            '表示
            For i = 0 To spd1_Sheet1.RowCount - 1
                strColName = spd1_Sheet1.Cells(i, enmCol.FieldNm).Text
                spd1_Sheet1.Cells(i, enmCol.MainVal).Text = rowLast(strColName).ToString
                Select Case strColName
                    ' Two code fields append a name from a companion column in parentheses. For
                    ' example, code 1234 with name East shows as "1234 (East)".
                    Case "EIG_TNT_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = rowLast(strColName).ToString + " (" + rowLast("EIG_TNT_NM").ToString + ")"
                    Case "SOUSAI_TOKSK_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = rowLast(strColName).ToString + " (" + rowLast("TOKSK_RM").ToString + ")"
                    Case Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = rowLast(strColName).ToString
                End Select

                ' With no after row, column 3 is cleared so no earlier entry's values stay. That
                ' column is hidden for new and deleted entries.
                If rowBefore Is Nothing = False Then
                    Select Case strColName
                        Case "EIG_TNT_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = rowBefore(strColName).ToString + " (" + rowBefore("EIG_TNT_NM").ToString + ")"
                        Case "SOUSAI_TOKSK_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = rowBefore(strColName).ToString + " (" + rowBefore("TOKSK_RM").ToString + ")"
                        Case Else
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = rowBefore(strColName).ToString
                    End Select
                    ' The comparison uses the raw column values, not the joined text. A changed
                    ' name beside an unchanged code is therefore not marked.
                    If rowLast(strColName).ToString <> rowBefore(strColName).ToString Then
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.MistyRose
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Red
                    Else
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                    End If
                Else
                    spd1_Sheet1.Cells(i, enmCol.AftVal).Text = ""
                    spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                    spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                End If

                ' Blue on light cyan marks values that differ from the previous entry. Every other
                ' case resets the cell to black on white, so marks from an earlier entry don't
                ' remain.
                If rowMainBefore Is Nothing = False Then
                    If rowLast(strColName).ToString <> rowMainBefore(strColName).ToString Then
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.LightCyan
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Blue
                    Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                    End If
                Else
                    spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                    spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                End If
            Next

            ' {0,3} pads to a width of 3, so entry 4 of 12 shows as "  4/ 12".
            lblCounter.Text = String.Format("{0,3}", m_rowIdx + 1) + "/" + String.Format("{0,3}", m_dtMain.Rows.Count)
            ' For an update with after values, the person and time come from the after row;
            ' otherwise they come from the entry itself. MNT_YMD is formatted with the invariant
            ' culture, so the separators don't follow machine settings.
            If CType(rowLast("LOG_FL"), MstDef.defLogFl) = MstDef.defLogFl.UpdBefore AndAlso rowBefore IsNot Nothing Then
                lblInpman.Text = rowBefore("INP_NM").ToString
                txtUpdTime.Text = CType(rowBefore("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Else
                lblInpman.Text = rowLast("INP_NM").ToString
                txtUpdTime.Text = CType(rowLast("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

            ' Both buttons are derived from the index each time. In a one-row table, index 0
            ' leaves both disabled.
            If m_rowIdx = 0 Then
                btnPrev.Enabled = False       '[Prev]無効
            Else
                btnPrev.Enabled = True
            End If

            If m_rowIdx = m_dtMain.Rows.Count - 1 Then
                btnAfter.Enabled = False       '[Next>]無効
            Else
                btnAfter.Enabled = True        '[Next>]有効
            End If

            'コントロールの状態復元
            SubChangeMode(MyMode.Show)

        Catch ex As Exception
            Dim st As New StackTrace()
            msgErr = ex.Message() + vbCrLf + vbCrLf +
                     st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf +
                     st.GetFrame(0).GetMethod().Name
        Finally
            If msgErr <> "" Then
                MessageBox.Show(msgErr, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Focus follows the grid's visibility. This also runs after the early exits in the
            ' index Select above.
            If spd1.Visible = True Then
                Me.ActiveControl = spd1
            Else
                Me.ActiveControl = txtCd
                txtCd.SelectAll()
            End If
        End Try
    End Sub

    Private Sub txtCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter is marked handled even when the box is empty, in which case nothing more
            ' happens.
            e.Handled = True
            If txtCd.Text <> "" Then
                ShowData()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Raised when the lookup returns a choice. If the box is still empty, no data is loaded.
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtCd.SansyoSelected
        '参照押下処理の場合
        If txtCd.Text <> "" Then
            '表示処理実行
            ShowData()
        End If

    End Sub

    Private Sub btnAfter_Click(sender As Object, e As EventArgs) Handles btnAfter.Click
        ' Bounds checks and disabling the button at the last row are done inside MoveRecord.
        MoveRecord(enmRec.NextRec)
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' At index 0, MoveRecord disables this button and leaves the display as it is.
        MoveRecord(enmRec.PrevRec)
    End Sub

End Class
