' Shows the change history of one customer code as a record-by-record comparison grid. A code
' typed or picked in txtCd goes to ShowData, which has MDL_MR32_001.GetData fill m_ds and then
' calls MoveRecord for the last row of the Main table. MoveRecord fills the spreadsheet, colours
' the values that differ, updates the counter and the previous and next buttons, and switches to
' Show mode. The sheet's rows are laid out at design time: each row carries a data column name and
' a caption, and SetSpdDefine turns the captions into row headers. Window state, size, position
' and three column widths are read from a per-user INI file on load and written back on closing.
Imports FarPoint.Win.Spread

Public Class FRM_MR32_001


    ''' <summary>
    ''' Style names registered on spd1 by SetSpdDefine; if either registration fails, SetSpdDefine
    ''' returns non-zero and the constructor stops before clearing the controls.
    ''' </summary>
    Const C_STYLENAME_TEXT As String = "styText"
    Const C_STYLENAME_INTEGER As String = "styNum"

    ''' <summary>
    ''' Receives the Main and Sub tables from MDL_MR32_001.GetData; every search passes this same
    ''' DataSet instance.
    ''' </summary>
    Dim m_ds As DataSet = New DataSet
    ''' <summary>
    ''' Index into m_dtMain of the record on screen; MoveRecord keeps it between 0 and Rows.Count -
    ''' 1, and the counter label shows it plus one.
    ''' </summary>
    Dim m_rowIdx As Integer         '読込データの行位置
    ''' <summary>
    ''' MoveRecord walks Main by index, one history entry per row. It searches Sub by CNTER and
    ''' LOG_CNTER for the data an entry changed to, or for the row to compare against.
    ''' </summary>
    Dim m_dtMain As DataTable
    Dim m_dtSub As DataTable
    ''' <summary>
    ''' Last mode passed to SubChangeMode; it is assigned even when that mode fell into the Case
    ''' Else message.
    ''' </summary>
    Dim m_mode As MyMode

    ''' <summary>
    ''' InitErr hides the whole input panel, Init shows the panel but keeps the grid hidden, and
    ''' Show reveals the grid once a record is loaded.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0
        Init
        Show
    End Enum

    ''' <summary>
    ''' Column indices of spd1_Sheet1. FieldNm holds the DataRow column name read for each row,
    ''' FieldKm its caption, MainVal the shown record's value, AftVal the value after a change and
    ''' Setumei a description column painted with the locked colour.
    ''' </summary>
    Private Enum enmCol
        FieldNm = 0
        FieldKm
        MainVal
        AftVal
        Setumei
    End Enum

    ''' <summary>
    ''' Targets for MoveRecord; EndRec is never tested by name but reached through Case Else, so any
    ''' unlisted value also jumps to the last record.
    ''' </summary>
    Private Enum enmRec
        TopRec = 0
        EndRec
        PrevRec
        NextRec
    End Enum


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Only an exception fills this; a non-zero SetSpdDefine result exits without text here,
        ' since SetSpdDefine shows its own message.
        Dim Pstr_MsgText As String = ""

        Try

            Me.Text = lblFrmTitle.Text

            ' Controls at the back of the z-order are docked first, so the footer and title panels
            ' claim their edges and pnl1 with Dock Fill gets only the space left between them.
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            'スプレッドの配置
            pnl1.Dock = DockStyle.Fill
            spd1.Dock = DockStyle.Fill

            'スプレッドの定義
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            'コントロールクリア
            txtCd.Text = ""
            lblLogFl.Text = ""
            lblInpman.Text = ""
            txtUpdTime.Text = ""
            lblCounter.Text = "  0/  0"

            '前後ボタン【使用不可】
            btnAfter.Enabled = False
            btnPrev.Enabled = False


            'フォーカス設定
            spd1_Sheet1.SetActiveCell(0, enmCol.MainVal)
            spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

        Catch ex As Exception
            Pstr_MsgText = ex.Message _
                                & vbCrLf & vbCrLf _
                                & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                                & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If Pstr_MsgText <> "" Then
                MessageBox.Show(Pstr_MsgText, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Abort records on the form's result that construction failed.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    Private Sub FRM_MR32_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim Pstr_MsgText As String = ""
        Dim PstrBuf As String = ""

        Try
            '自分のプログラムID保持＆タイトル更新
            If FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, Pstr_MsgText) < 0 Then
                Exit Sub
            End If

            'ショートカット設定
            SetShortcuts(Me, Me.GcShortcut1, {"txtCd"}, True)

            '### INIファイルから設定（ユーザー別）を取得 ###
            'ウィンドウの状態
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", PstrBuf) = 0 _
                                            And PstrBuf <> "" Then
                If PstrBuf = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf PstrBuf = CStr(FormWindowState.Minimized) Then
                    '最小化する時は前回表示時の終了時を表示？？？
                Else
                    'ウィンドウサイズ
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", PstrBuf) = 0 _
                                            And PstrBuf <> "" Then
                        ' Each dimension is applied on its own, so a missing key leaves only that
                        ' one at its designer value. A non-numeric entry makes CInt throw into
                        ' Catch, which skips everything after it, including the Init mode switch.
                        Me.Width = CInt(PstrBuf)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", PstrBuf) = 0 _
                                            And PstrBuf <> "" Then
                        Me.Height = CInt(PstrBuf)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", PstrBuf) = 0 _
                                                        And PstrBuf <> "" Then
                        Me.Top = CInt(PstrBuf)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", PstrBuf) = 0 _
                                            And PstrBuf <> "" Then
                        Me.Left = CInt(PstrBuf)
                    End If
                End If

                'カラムサイズ
                'メインコード
                If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", PstrBuf) = 0 _
                                            And PstrBuf <> "" Then
                    ' The column widths are restored for every saved window state, minimized
                    ' included.
                    spd1_Sheet1.Columns(enmCol.MainVal).Width = CInt(PstrBuf)
                End If
                'サブコード
                If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", PstrBuf) = 0 _
                                            And PstrBuf <> "" Then
                    spd1_Sheet1.Columns(enmCol.AftVal).Width = CInt(PstrBuf)
                End If
                'サブコード説明
                If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", PstrBuf) = 0 _
                                            And PstrBuf <> "" Then
                    spd1_Sheet1.Columns(enmCol.Setumei).Width = CInt(PstrBuf)
                End If
            End If


            '### 画面初期設定 ###

            'モード設定（初期処理）
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Pstr_MsgText = (ex.Message _
                                & vbCrLf & vbCrLf _
                                & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                                & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If Pstr_MsgText <> "" Then
                MessageBox.Show(Pstr_MsgText, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' アプリケーション終了時処理
    ''' </summary>
    Private Sub FRM_MR32_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        '操作ログ
        FK01_WriteOpeLog("終了", "")

        'ウィンドウの状態（通常/最大化）
        'Normal = 0  状態未設定
        'Maximized = 2 最大化
        'Minimized = 1 最小化
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))

        'ウィンドウサイズ
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        ' Size and position are saved in every state, so after a maximized session they hold the
        ' maximized bounds; Load applies them only when the saved state is neither maximized nor
        ' minimized.
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        'カラムサイズ
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", spd1_Sheet1.Columns(enmCol.MainVal).Width)       'メインコード
        ' These keys are the ones Load reads back into the same three columns.
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", spd1_Sheet1.Columns(enmCol.AftVal).Width)         'サブコード
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", spd1_Sheet1.Columns(enmCol.Setumei).Width)   'サブコード説明

    End Sub

    ''' <summary>
    ''' キー押下時処理
    ''' </summary>
    Private Sub FRM_MR32_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        'コンボボックスがドロップダウンされていない場合のみ処理実施
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Exit Sub
        End If
        'フォームが使用可の場合のみ処理実施
        If Me.Enabled = False Then
            ' FncShowItiran disables the form while its background load runs, so keystrokes are
            ' ignored while that lock holds.
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.Name
                End Select
        End Select

    End Sub

#Region "内部処理"

    ''' <summary>
    ''' スプレッドの定義設定
    ''' </summary>
    ''' <returns>処理結果(0:正常 0以外:エラー)</returns>
    Private Function SetSpdDefine() As Integer

        Dim PstrMsgText As String = ""
        ' Stays -255 unless every step up to the column setup succeeds; a failed style
        ' registration leaves the Try early with this value unchanged.
        Dim intRtn As Integer = -255

        Try

            'タブの位置
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            'フォーカスインジケータ表示
            SetFocusIndicator(spd1)

            '入力マップ変更
            ChangeInputmap(spd1)


            '選択モード 
            spd1.SelectionBlockOptions = SelectionBlockOptions.None
            'セル番地表示用チェック
            spd1.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spd1.TextTipPolicy = FarPoint.Win.Spread.TextTipPolicy.Floating
            ' Single-cell selection with block selection turned off keeps one active cell, which
            ' the constructor places in the first visible column.
            Dim selectionModel As FarPoint.Win.Spread.Model.ISheetSelectionModel = spd1.ActiveSheet.Models.Selection
            selectionModel.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
            selectionModel.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            '操作モード
            spd1.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal


            'スタイルシート定義（文字列型）
            If AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PstrMsgText, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then

                ' Any text the helper leaves in PstrMsgText is shown by Finally before the error
                ' code is returned.
                Exit Try
            End If
            '整数型（数値入力）
            If AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, 0, 999999999, True, PstrMsgText, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then

                Exit Try
            End If

            With spd1_Sheet1

                'ヘッダー設定
                For intR As Integer = 0 To .RowCount - 1
                    ' Row headers take each row's caption from the hidden FieldKm column, so the
                    ' rows and both hidden columns must already be filled at design time; RowCount
                    ' decides how many fields are listed.
                    .RowHeader.Cells(intR, 0).Text = .Cells(intR, enmCol.FieldKm).Text
                Next

                '非表示列設定
                spd1_Sheet1.Columns(enmCol.FieldNm).Visible = False       'フィールド名
                ' Hiding does not clear FieldNm; MoveRecord still reads it to choose the DataRow
                ' column for each row.
                spd1_Sheet1.Columns(enmCol.FieldKm).Visible = False       '項目名

                '項目色設定（説明）
                spd1_Sheet1.Columns(enmCol.Setumei).BackColor = lockedBackColor	'説明

            End With

            intRtn = 0

        Catch ex As Exception

            PstrMsgText = (ex.Message _
                    & vbCrLf & vbCrLf _
                    & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                    & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name)

        Finally
            If PstrMsgText <> "" Then
                MessageBox.Show(PstrMsgText, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' モードの変更
    ''' </summary>
    ''' <param name="PI_Mode">モード</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim Pstr_MsgText As String = ""

        Try

            Select Case PI_Mode
                Case MyMode.InitErr     '初期処理エラー

                    ' InitErr hides the whole panel, code box and grid together, and marks F5 to
                    ' F11 out of use as Init does.
                    pnl1.Visible = False

                    'ボタンの状態設定
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】

                Case MyMode.Init
                    pnl1.Visible = True
                    pnlHd.Visible = True
                    ' The grid stays hidden in Init and appears only when MoveRecord switches to
                    ' Show after a record has been filled in.
                    spd1.Visible = False

                    'ボタンの状態設定
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse) '【未使用】

                    'TAB順先頭へのフォーカス設定
                    Me.ActiveControl = txtCd

                Case MyMode.Show
                    spd1.Visible = True

                Case Else
                    ' An unknown mode only produces a message; the assignment below still stores
                    ' it in m_mode.
                    Pstr_MsgText = "入力パラメータが不正です。PI_Mode = " & PI_Mode
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Pstr_MsgText = (ex.Message _
                        & vbCrLf & vbCrLf _
                        & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                        & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If Pstr_MsgText <> "" Then
                MessageBox.Show(Pstr_MsgText, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 表示処理
    ''' </summary>
    ''' <returns>0：正常、0以外：エラー</returns>
    Private Function FncShowItiran() As Integer

        Dim Pstr_MsgText As String = ""
        Dim intRtn As Integer = -255

        Try

            '画面をロック
            Me.Enabled = False
            ' On success the form stays disabled, with the wait cursor and progress dialog, when
            ' this returns; only the Catch path below restores them.
            Me.Cursor = Cursors.WaitCursor

            '処理中ダイアログ表示
            Ani_ProgressRev1.StartDsp()

            'データ取得処理
            spd1_Sheet1.RowCount = 0    'スプレッド行数０
            bgWorkerHyoji.RunWorkerAsync()
            '--- 終了後処理へ進む ---

            intRtn = 0
            ' Exit Function still passes through Finally, where the empty message skips the dialog
            ' and the mode change.
            Exit Function

        Catch ex As Exception
            Pstr_MsgText = (ex.Message _
                            & vbCrLf & vbCrLf _
                            & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                            & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name)
            '画面をロック解除
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            '処理中ダイアログ非表示
            Ani_ProgressRev1.EndDsp()

        Finally

            If Pstr_MsgText <> "" Then
                MessageBox.Show(Pstr_MsgText, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' After a failure the screen drops to InitErr, which hides the input panel.
                Call SubChangeMode(MyMode.InitErr)
            End If

        End Try

        Return intRtn

    End Function

#End Region

#Region "F5～F11押下処理"
    Protected Overrides Sub SubF5Syori()

    End Sub

    Protected Overrides Sub SubF6Syori()

        Dim Pstr_MsgText As String = ""

        ' The Try is empty, so this only restores the form: enabled, default cursor and progress
        ' dialog closed.
        Try
        Finally
            '画面を使用可にする
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            '処理中ダイアログ非表示
            Ani_ProgressRev1.EndDsp()
            'エラーメッセージがあれば表示
            If Pstr_MsgText <> "" Then
                MessageBox.Show(Pstr_MsgText, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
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
#End Region

#Region "コントロールイベント"
    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click

        Dim Pstr_MsgText As String = ""

        Try

            ' With a code entered this loads its history; with the box empty it calls
            ' txtCd.ShowSansyo with a Space key event instead.
            If txtCd.Text <> "" Then
                Call ShowData()
            Else
                txtCd.ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.Space))
            End If

        Catch ex As Exception
            Pstr_MsgText = (ex.Message _
                        & vbCrLf & vbCrLf _
                        & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                        & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally

            'ロック解除
            Me.Enabled = True
            ' ShowData also unlocks in its own Finally, so this repeat matters mainly on the
            ' lookup path.
            Me.Cursor = Cursors.Default
            '処理中ダイアログ非表示
            Ani_ProgressRev1.EndDsp()

            If Pstr_MsgText <> "" Then
                MessageBox.Show(Pstr_MsgText, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' データの検索（指定された得意先コードの履歴を取得し、画面に表示する）
    ''' </summary>
    Private Sub ShowData()

        Dim Pstr_MsgText As String = ""

        Try
            'ログ出力
            FK01_WriteOpeLog("表示", "得意先コード: " & txtCd.Text)

            'データ取得
            If MDL_MR32_001.GetData(txtCd.Text, m_ds, Pstr_MsgText) < 0 Then
                ' A negative GetData result exits here; Finally then shows whatever GetData left
                ' in Pstr_MsgText and unlocks the form.
                Exit Sub
            End If

            ' Emptiness is judged on the first table only, while Main and Sub are then looked up
            ' by name.
            If m_ds.Tables(0).Rows.Count = 0 Then
                lblLogFl.Text = ""
                lblInpman.Text = ""
                txtUpdTime.Text = ""
                ' Clears the previous record's labels and hides the grid. m_dtMain and m_dtSub
                ' keep the old tables, but both navigation buttons are disabled.
                lblCounter.Text = "  0 /   0"
                btnAfter.Enabled = False
                btnPrev.Enabled = False

                spd1.Visible = False


                MessageBox.Show("変更履歴はありませんでした", "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Me.ActiveControl = txtCd
                txtCd.SelectAll()

                Exit Sub
            Else
                m_dtMain = m_ds.Tables("Main")
                m_dtSub = m_ds.Tables("Sub")

            End If

            'レコード移動（最終レコードを表示）
            Call MoveRecord(enmRec.EndRec)

        Catch ex As Exception
            Pstr_MsgText = ex.Message _
                            & vbCrLf & vbCrLf _
                            & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                            & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            'ロック解除
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            '処理中ダイアログ非表示
            Ani_ProgressRev1.EndDsp()

            If Pstr_MsgText <> "" Then
                MessageBox.Show(Pstr_MsgText, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' レコード移動
    ''' </summary>
    ''' <param name="PI_iti">移動位置</param>
    Private Sub MoveRecord(ByVal PI_iti As enmRec)
        Dim PstrMsgText As String = ""
        Try
            ' drMainAfter is the Main row shown, drSub the Sub row holding the values a change led
            ' to, and drMainBefore the row used for the MainVal colouring.
            Dim drMainBefore As DataRow
            Dim drMainAfter As DataRow
            Dim drSub As DataRow

            'モード設定用にカウンターの値を設定する
            '移動位置により振り分け
            Select Case PI_iti
                Case enmRec.PrevRec		'前レコード
                    ' At either end the move disables that button and exits; Exit Sub still runs
                    ' Finally, which sets the focus. Example: with 3 rows at index 2, PrevRec
                    ' moves to 1, while NextRec disables btnAfter.
                    If m_rowIdx <> 0 Then
                        m_rowIdx -= 1
                    Else
                        btnPrev.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.NextRec		'次レコード
                    If m_rowIdx <> (m_dtMain.Rows.Count - 1) Then
                        m_rowIdx += 1
                    Else
                        btnAfter.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.TopRec		'先頭レコード
                    ' Top and End leave m_rowIdx and the screen untouched when Main has no rows.
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = 0
                    Else
                        Exit Sub
                    End If
                Case Else					'最終レコード（デフォルト）
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = m_dtMain.Rows.Count - 1
                    Else
                        Exit Sub
                    End If
            End Select

            'クラス、コントロールにデータをセット
            drMainAfter = m_dtMain.Rows(m_rowIdx)

            ' The label text set here drives the later branches. A LOG_FL outside these three
            ' cases keeps the label, colour and column settings of the previously shown record.
            Select Case CType(drMainAfter("LOG_FL"), MstDef.defLogFl)
                Case MstDef.defLogFl.Add 'DB操作 = 追加
                    lblLogFl.Text = "新規"
                    lblLogFl.ForeColor = Color.Blue
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = False     '変更後
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "新規登録"
                Case MstDef.defLogFl.UpdBefore 'DB操作 = 変更
                    lblLogFl.Text = "変更"
                    lblLogFl.ForeColor = Color.Green
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = True      '変更後
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "変更前"
                Case MstDef.defLogFl.Del 'DB操作 = 削除
                    lblLogFl.Text = "削除"
                    lblLogFl.ForeColor = Color.Red
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = False     '変更後
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "削除内容"
            End Select
            '変更後データ保持用変数初期化
            drSub = Nothing
            If lblLogFl.Text = "変更" Then
                'サブテーブルから、次のTIMEスタンプであるデータを取得する
                Dim drs() As DataRow = m_dtSub.Select(
                    "CNTER = " & CInt(drMainAfter("NEW_CNTER")) _
                    & " AND LOG_CNTER > " & CInt(drMainAfter("LOG_CNTER")))  'カウンター＞データNO
                If drs.Length > 0 Then drSub = drs(0)
            End If
            '変更元データ保持用変数を初期化
            drMainBefore = Nothing
            ' From the second row on, a change or delete is compared with the preceding Main row.
            ' If that row is an Add or Del, the Main row itself stays as drMainBefore. If it is an
            ' update, the first Sub row with its NEW_CNTER replaces it, with no LOG_CNTER limit.
            If m_rowIdx <> 0 AndAlso (lblLogFl.Text = "変更" Or lblLogFl.Text = "削除") Then
                '2行目以降かつ、表示中のデータが「変更」もしくは「削除」である場合
                ' →次のTIMESTAMPであるデータ（表示中データより一行前のデータ)を取得
                drMainBefore = m_dtMain.Rows(m_rowIdx - 1)
                Select Case CType(drMainBefore("LOG_FL"), MstDef.defLogFl)
                    Case MstDef.defLogFl.Add   'DB操作 = 追加
                        '直前の変更具合は取得しない
                    Case MstDef.defLogFl.UpdBefore   'DB操作 = 更新
                        '直前の更新時の更新元データを取得する
                        Dim drs() As DataRow = m_dtSub.Select(
                                    "CNTER = " & CInt(drMainBefore("NEW_CNTER")))  'カウンター
                        If drs.Length > 0 Then drMainBefore = drs(0)
                    Case MstDef.defLogFl.Del   'DB操作 = 削除
                        '直前でデータが削除されている場合削除前データは取得できない
                End Select
            End If

            ' Each sheet row reads the DataRow column named in its hidden FieldNm cell, so every
            ' such name must exist in Main, and in Sub whenever a Sub row is used; a missing
            ' column throws into Catch.
            For i As Integer = 0 To spd1_Sheet1.RowCount - 1

                Dim tmpItemNm = spd1_Sheet1.Cells(i, enmCol.FieldNm).Text

                'データ内容表示
                spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMainAfter(tmpItemNm).ToString

                ' Three code fields get their companion name appended in the form code (name); for
                ' example, EIG_TNT_CD is shown with EIG_TNT_NM in parentheses.
                Select Case tmpItemNm
                    Case "EIG_TNT_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMainAfter(tmpItemNm).ToString _
                                                        & " (" & drMainAfter("EIG_TNT_NM").ToString & ")"
                    Case "SOUSAI_SIRSK_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMainAfter(tmpItemNm).ToString _
                                                        & " (" & drMainAfter("SIRSK_RM").ToString & ")"
                    Case "TOKSK_RANK_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMainAfter(tmpItemNm).ToString _
                                                        & " (" & drMainAfter("TOKSK_RANK_NM").ToString & ")"
                    Case Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMainAfter(tmpItemNm).ToString
                End Select

                '色の設定

                If Not drSub Is Nothing Then
                    '------↓------ログ.変更後と次レコード.変更前を比較 ------↓------
                    Select Case tmpItemNm
                        Case "EIG_TNT_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(tmpItemNm).ToString _
                                                            & " (" & drSub("EIG_TNT_NM").ToString & ")"
                        Case "SOUSAI_SIRSK_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(tmpItemNm).ToString _
                                                         & " (" & drSub("SIRSK_RM").ToString & ")"
                        Case "TOKSK_RANK_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(tmpItemNm).ToString _
                                                         & " (" & drSub("TOKSK_RANK_NM").ToString & ")"
                        Case Else
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(tmpItemNm).ToString
                    End Select

                    ' Colours compare the raw field values, not the decorated text, so a code cell
                    ' whose companion name alone differs stays white.
                    If drMainAfter(tmpItemNm).ToString <> drSub(tmpItemNm).ToString Then
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.MistyRose
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Red

                    Else
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                    End If
                    '------↑------ログ.変更後と次レコード.変更前を比較 ------↑------
                Else
                    ' Cells are reused across records, so text and colours are reset here when
                    ' there is no later row to compare.
                    spd1_Sheet1.Cells(i, enmCol.AftVal).Text = ""
                    spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                    spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                End If

                ' A MainVal cell turns light cyan with blue text when its value differs from the
                ' comparison row, marking what changed relative to the entry before it.
                If Not drMainBefore Is Nothing Then
                    '------↓------ログ.変更前と前レコード.変更後を比較 ------↓------
                    If drMainAfter(tmpItemNm).ToString <> drMainBefore(tmpItemNm).ToString Then
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.LightCyan
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Blue
                    Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                    End If
                    '------↑------ ログ.変更前と前レコード.変更後を比較 ------↑------
                Else
                    spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                    spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                End If

            Next

            '現在レコード位置／件数を表示
            lblCounter.Text = String.Format("{0,3}", m_rowIdx + 1) _
                                & "/" & String.Format("{0,3}", m_dtMain.Rows.Count)

            'LOG_FL=1(更新）以外の場合、担当者＝メインテーブルのINP_NM
            '更新の場合、担当者 = 次のレコードのサブテーブルのINP_NM
            If CInt(drMainAfter("LOG_FL")) = 1 Then
                If Not drSub Is Nothing Then
                    lblInpman.Text = drSub("INP_NM").ToString
                    txtUpdTime.Text = CDate(drSub("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                Else
                    lblInpman.Text = ""
                    txtUpdTime.Text = ""
                End If
            Else
                lblInpman.Text = drMainAfter("INP_NM").ToString
                txtUpdTime.Text = CDate(drMainAfter("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

            'ボタン使用可否設定
            If m_rowIdx = 0 Then
                btnPrev.Enabled = False		'前レコードボタン
            Else
                btnPrev.Enabled = True
            End If

            '最終レコードの場合
            If m_rowIdx = (m_dtMain.Rows.Count - 1) Then
                btnAfter.Enabled = False	'次レコードボタン
            Else
                btnAfter.Enabled = True
            End If

            'モードの変更（表示）
            Call SubChangeMode(MyMode.Show)

        Catch ex As Exception
            PstrMsgText = (ex.Message _
                       & vbCrLf & vbCrLf _
                       & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                       & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If PstrMsgText <> "" Then
                MessageBox.Show(PstrMsgText, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Focus goes to the grid when a record is showing, otherwise back to txtCd with its
            ' text selected for retyping; this also runs after the early exits at either end.
            If spd1.Visible = True Then
                Me.ActiveControl = spd1
            Else
                Me.ActiveControl = txtCd
                txtCd.SelectAll()

            End If
        End Try

    End Sub

    ''' <summary>
    ''' 得意先コードボックスで【Enter】キー押下時処理
    ''' </summary>
    Private Sub txtCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCd.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' Enter is marked handled even when the box is empty, and an empty box then does
            ' nothing.
            e.Handled = True
            If txtCd.Text <> "" Then
                Call ShowData()
            End If
        End If

    End Sub

    ''' <summary>
    ''' 得意先コードボックスで参照後
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtCd.SansyoSelected

        ' Loads the history of the code placed in txtCd by the lookup; an empty box is ignored.
        If txtCd.Text <> "" Then
            Call ShowData()
        End If

    End Sub
    ''' <summary>
    ''' 次レコード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnAfter_Click(sender As Object, e As EventArgs) Handles btnAfter.Click
        ' MoveRecord disables this button itself once the last row is shown.
        Call MoveRecord(enmRec.NextRec)
    End Sub
    ''' <summary>
    ''' 前レコード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' MoveRecord disables this button itself once the first row is shown.
        Call MoveRecord(enmRec.PrevRec)
    End Sub

#End Region

End Class
