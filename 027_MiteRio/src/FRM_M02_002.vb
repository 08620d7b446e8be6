' Shows the fiscal-period records of the company in m_kaisyaCd in a Spread grid and lets the user
' add, delete or bulk-change them. FncShowItiran loads m_hanbData through
' MDL_M02_Main.m_clsHanbNdo and writes one grid row per record. It is called on Load and again
' after every add, delete or external change. btnAdd derives the next period from the last row and
' confirms it in FRM_M02_004. btnDelete logically deletes checked rows. btnEdit claims the "M021"
' program ID, then runs FkHb_M021.exe on a BackgroundWorker; AfterBgwKick releases the claim when
' needed and refreshes the grid.
Imports System.Runtime.InteropServices
Imports System.Text
Imports FarPoint.Win.Spread
Public Class FRM_M02_002

#Region "インスタンス化"
    ''' <summary>
    ''' FncShowItiran gives this checkbox style only to the last row's delete cell, so only that row
    ''' can show a check.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    ''' <summary>
    ''' FncShowItiran applies this text style to every row from column 1 to the last column.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"

    '選択されている会社
    Public m_kaisyaCd As String
    'データ格納用
    Private m_hanbData As List(Of CLS_C02_HanbNdo.gtypHanbNdo)

    'フォーカスがある行列を格納する
    Private m_curRow As Integer
    ''' <summary>
    ''' m_curRow and m_curCol hold the cell last passed to ShowEditor. FncItiranKeyDown computes
    ''' moves from them, and spdMain_Enter restores the help text from them. Both start at 0.
    ''' </summary>
    Private m_curCol As Integer
    ''' <summary>
    ''' Set to True by a mouse press on the grid and reset to False when the grid or a cell is
    ''' entered or left.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False

    '各列の列番号
    Enum enmCol As Integer
        ''' <summary>
        ''' Values are the sheet's column indexes. The designer headers and the literals 16 and
        ''' 18 in this class depend on this order.
        ''' </summary>
        DelBtn = 0
        SetlYmd
        Kisu
        FromYmd
        ToYmd
        MonSimymd1
        MonSimymd2
        MonSimymd3
        MonSimymd4
        MonSimymd5
        MonSimymd6
        MonSimymd7
        MonSimymd8
        MonSimymd9
        MonSimymd10
        MonSimymd11
        MonSimymd12
        ''' <summary>
        ''' Column 17 is hidden by SetSpdDefine and holds each record's CNTER value. Because it is
        ''' the 18th column, SetSpdDefine uses ColumnCount 18, and SetSpdCellLock locks columns 0 to
        ''' 16 but not this one.
        ''' </summary>
        Cnter
    End Enum

#Region "　バックグラウンド　"

    ''' <summary>
    ''' Groups an update's outcome with the row, column or control that should get focus afterwards.
    ''' </summary>
    Private Structure typBgKousinInfo
        Public MntYmd As String   '更新年月日
        Public Result As bgKousinResult
        Public ErrMsg As String
        Public SaiWrnMsg As String
        Public FocusRow As Integer
        Public FocusCol As Integer
        Public FocusCtl As Control
        ''' <summary>
        ''' Result starts as Err and focus positions start at -1, so a record counts as failed, with
        ''' no focus target, until a result is stored.
        ''' </summary>
        Public Sub Initialize()
            MntYmd = ""
            Result = bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure

    ''' <summary>
    ''' Tracks one launch of the closing-date change program. TargetPgId is the ID to release,
    ''' IsEntryOk means the exclusive registration is held, and IsKickOk means the process was
    ''' started.
    ''' </summary>
    Private Structure typBgKickInfo
        Public TargetPgId As String
        Public ExeFullPath As String
        Public ExeCmdLine As String
        Public DoujiHtuIdx As Integer
        Public IsEntryOk As Boolean
        Public IsKickOk As Boolean
        Public ErrMsg As String
        ''' <summary>
        ''' DoujiHtuIdx starts at -1 and both flags start False. AfterBgwKick therefore releases
        ''' nothing unless btnEdit reached the exclusive registration.
        ''' </summary>
        Public Sub Initialize()
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            DoujiHtuIdx = -1
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Result codes for typBgKousinInfo.Result; Initialize defaults to Err.
    ''' </summary>
    Private Enum bgKousinResult As Integer
        Ok = 0
        Warikomi = 1
        Err = 2
    End Enum

#End Region

#Region "　バックグラウンド　"

    ''' <summary>
    ''' バックグラウンドキック処理終了(表示更新)  03/04
    ''' </summary>
    ''' <param name="sender"></param>
    Public Event AfterBgwKick(ByRef sender As Object)

    ''' <summary>
    ''' m_BgKick is written on the UI thread by btnEdit_Click and on the worker thread by
    ''' BackWork_DoWork, then read by FRM_M02_002_AfterBgwKick after the worker completes.
    ''' </summary>
    Private m_BgKousin As typBgKousinInfo
    Private m_BgKick As typBgKickInfo

    ''' <summary>
    ''' Called from BackWork_RunWorkerCompleted. The event is handled by this same form in
    ''' FRM_M02_002_AfterBgwKick.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

#End Region

    'メッセージボックスタイトル
    Private ReadOnly CSTR_MSGBOX_TITLE As String = "会社登録"
    '戻り値定数
    Private ReadOnly CINT_DELFLG_ON As Integer = 1
    ''' <summary>
    ''' Success code for the FK01 helpers and ChkActiveExe checks; every comparison with it treats 0
    ''' as "proceed".
    ''' </summary>
    Private ReadOnly CINT_RET_EXIST As Integer = 0
    ''' <summary>
    ''' In ChkActiveExe, this code from FK01_FncCheckHyojiPG means a window handle came back. That
    ''' window is brought forward and the user is asked to close it.
    ''' </summary>
    Private ReadOnly CINT_RET_NOTHING As Integer = 15
    Private ReadOnly CINT_RET_REFER_CANCEL As Integer = 100
    Private ReadOnly CINT_RET_ERR_NUMBER As Integer = -255
    '決算年月日変更画面のProcedureID
    Private ReadOnly CSTR_DB_EDIT_PG_ID As String = "M021"
    '決算年月日変更画面のProcedure名
    Private ReadOnly CSTR_DB_EDIT_PG_NM As String = "決算年月日変更"
    ''' <summary>
    ''' BackWork_DoWork appends this file name to the converted gstrExeDirNm directory to get the
    ''' path it starts.
    ''' </summary>
    Private ReadOnly CSTR_EXE_M021 As String = "FkHb_M021.exe"
    '画面重複確認　起動時メッセージ
    Private ReadOnly CMSG_W_EXE_OPEN_01 As String = "{0}画面は表示中です。{1}画面を閉じてからOKボタンをクリックしてください。"
    '画面重複確認　起動処理名表示メッセージ
    Private ReadOnly CMSG_W_EXE_OPEN_02 As String = "{0}をしない場合は「キャンセル」をクリックしてください。"
    '排他処理メッセージ定数
    Private ReadOnly CMSG_W_EXCLUSIVE_EXE_01 As String = "他端末もしくは自端末で 『{0}』 が起動されているため、"
    '一括変換確認定数
    Private ReadOnly CMSG_I_HENKAN_01 As String = "全マスタ及び、全データの決算年月日を変更します。"
#End Region

#Region "初期処理"
    ''' <summary>
    ''' If SetSpdDefine fails, its own message has already been shown, and Return leaves before
    ''' m_hanbData is created. The Finally here shows a message and sets DialogResult to Abort only
    ''' when an exception occurred.
    ''' </summary>
    Public Sub New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim msg As String = ""

        Try
            'フォームのサイズに合わせてコントロールのサイズを変更する
            pnl1.Dock = DockStyle.Fill
            spdMain.Dock = DockStyle.Fill

            'Spread初期化（項目見出し設定）
            If SetSpdDefine() <> 0 Then Return

            'データ格納用リスト作成
            m_hanbData = New List(Of CLS_C02_HanbNdo.gtypHanbNdo)

        Catch ex As Exception
            ' A new StackTrace's frame 0 is the current method, so the message names this class
            ' and method. Every error handler in the form builds its text this way.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Restores the saved window layout from the program INI, then fills the grid. Any failure is
    ''' shown in a message box and the form stays open.
    ''' </summary>
    Private Sub FRM_M02_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim msg As String = ""
        Dim retBuf As String = ""

        Try

#Region "画面サイズ復旧"
            'ウィンドウサイズ復旧処理
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", retBuf) = 0 _
            And retBuf <> "" Then
                ' CStr of an enum gives its number, so Maximized is compared as "2". This matches
                ' FormClosing, which also saves CStr(Me.WindowState). When maximized, the saved
                ' size and position are not applied. Otherwise each value is applied only when it
                ' was read and is not empty.
                If retBuf = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", retBuf) = 0 _
                    And retBuf <> "" Then
                        Me.Width = CInt(retBuf)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", retBuf) = 0 _
                    And retBuf <> "" Then
                        Me.Height = CInt(retBuf)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", retBuf) = 0 _
                    And retBuf <> "" Then
                        Me.Top = CInt(retBuf)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", retBuf) = 0 _
                    And retBuf <> "" Then
                        Me.Left = CInt(retBuf)
                    End If
                End If
            End If
#End Region

            '項目一覧表示
            FncShowItiran()

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Saves the state, size and position on every close, whatever the window state is, for the
    ''' next Load to restore.
    ''' </summary>
    Private Sub FRM_M02_002_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
    End Sub

    ''' <summary>
    ''' ESC 閉じる対応
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FRM_M02_002_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' Escape routes through btnClose_Click, so closing by key and by button take the same
        ' path.
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                btnClose_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' SpreadのStyle定義を行う
    ''' </summary>
    ''' <returns>正常終了=0　エラー=-255</returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer

        Dim msg As String = ""
        ' Starts as the error value; only reaching the end of the Try sets 0.
        SetSpdDefine = CINT_RET_ERR_NUMBER

        Try

            'タブストップ設定
            spdMain.TabStripPolicy = TabStripPolicy.Always

            'フォーカスインジケータ設定
            SpdComm.SetFocusIndicator(spdMain)

            'InputMan用イベントマップに変更（テンキーEnter→Tab）
            SpdComm.ChangeInputmap(spdMain)

            '行選択マーク設定（偽）
            spdMain.SelectionBlockOptions = SelectionBlockOptions.None
            '行選択モード禁止
            spdMain.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            ' The delete column is locked; FncShowItiran also locks the last row's checkbox cell
            ' itself.
            spdMain.ActiveSheet.Columns(enmCol.DelBtn).Locked = True
            With spdMain.ActiveSheet.Models.Selection
                .SelectionPolicy = Model.SelectionPolicy.Single   '選択されている行が一行だけに制限
                .SelectionUnit = Model.SelectionUnit.Cell    'セル選択モード
            End With
            '操作モード（通常）
            spdMain.ActiveSheet.OperationMode = OperationMode.Normal

            '名前付きスタイルをSpreadに登録
            'スタイル作成（チェックボックス:中央寄せ）
            If SpdComm.AddNamedStyle_CheckBox(spdMain, C_STYLENAME_DELCHK, msg _
                                                , False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                ' A failed style registration leaves the return at -255. The message filled by
                ' SpdComm is shown in Finally.
                Exit Try
            End If

            'スタイル作成（テキスト:左寄せ）
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, msg _
                                , 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            'スプレッドカラム数指定（列ヘッダー名以外）
            With spdMain.ActiveSheet
                ' 18 columns covers enmCol.DelBtn (0) through enmCol.Cnter (17). Row count 0
                ' leaves the grid empty until FncShowItiran sizes it.
                .ColumnCount = 18
                .RowCount = 0
                .Columns(enmCol.Cnter).Visible = False
            End With

            SetSpdDefine = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbNewLine & vbNewLine _
                 & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Spread表示"

    ''' <summary>
    ''' Sets the edit state of rows PI_FirstRow to PI_LastRow. Each later SetCellState call
    ''' overrides the earlier one on the cells they share. Returns 0 on success, or -255 with
    ''' PO_ErrMsg set, and shows no message itself.
    ''' </summary>
    Private Function SetSpdCellLock(PI_FirstRow As Integer, PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer
        SetSpdCellLock = CINT_RET_ERR_NUMBER


        Try

            PO_ErrMsg = ""

            With spdMain.ActiveSheet
                'スタイル設定（編集可能）
                Dim colFrom As Integer
                Dim colTo As Integer
                colFrom = 0
                colTo = spdMain.ActiveSheet.ColumnCount - 1
                ' With ColumnCount 18, this first marks columns 0 to 17 editable. The next call
                ' then locks 0 to 16 again, leaving only the hidden Cnter column editable.
                SpdComm.SetCellState(spdMain.ActiveSheet, PI_FirstRow, colFrom, PI_LastRow, colTo, SpdComm.genmCellState.Editable_NoSkip)

                'スタイル設定（編集不可、スキップ）
                colFrom = 0
                colTo = 16
                SpdComm.SetCellState(spdMain.ActiveSheet, PI_FirstRow, colFrom, PI_LastRow, colTo, SpdComm.genmCellState.UnEditable_Skip)

                'フィルタ行（不可視、編集不可、スキップ）
                Dim fRow As Integer
                ' The sheet's last row is always locked from column 0, whatever range was passed.
                ' A single-row call from SetLineBackColor relocks it too.
                fRow = spdMain.ActiveSheet.RowCount - 1
                colFrom = 0
                SpdComm.SetCellState(spdMain.ActiveSheet, fRow, colFrom, SpdComm.genmCellState.UnEditable_Skip)
            End With

            SetSpdCellLock = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 指定された行の背景色設定/解除（削除行：赤色）
    ''' </summary>
    ''' <param name="PI_Row">色を設定する行</param>
    ''' <remarks></remarks>
    Private Sub SetLineBackColor(PI_Row As Integer)

        ' A checked delete cell locks columns 1 onward and paints them in
        ' SpdComm.spdDeathRowBackColor. An unchecked row is reset through SetSpdCellLock, which
        ' reports errors through msg.
        Dim msg As String = ""

        Try

            With spdMain.ActiveSheet
                ' CBool of an empty cell value is False, so rows without a checkbox style always
                ' take the Else branch.
                If CBool(.Cells(PI_Row, enmCol.DelBtn).Value) = True Then

                    'スタイル設定（編集不可、スキップ）
                    SpdComm.SetCellState(spdMain.ActiveSheet, PI_Row, 1, PI_Row _
                                         , .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    '行単位操作
                    .Cells(PI_Row, 1, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                Else
                    '行単位操作
                    If SetSpdCellLock(PI_Row, PI_Row, msg) < 0 Then Exit Sub
                End If
            End With

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the help text in lblSetumei by column only; PI_Row does not affect it. Cnter and any
    ''' column outside the enum clear the label.
    ''' </summary>
    Private Sub ShowSetumei(PI_Row As Integer, PI_Col As Integer)
        Select Case PI_Col
            Case enmCol.DelBtn : lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case enmCol.SetlYmd : lblSetumei.Text = "【決算年月日】決算年月日です。末日は99です"
            Case enmCol.Kisu : lblSetumei.Text = "【期数】何期目かを示す通し番号です"
            Case enmCol.FromYmd : lblSetumei.Text = "【西暦自年月日】この決算期の開始年月日です"
            Case enmCol.ToYmd : lblSetumei.Text = "【西暦至年月日】この決算期の終了年月日です"
            Case enmCol.MonSimymd1 : lblSetumei.Text = "【月次締切日 １月目】この決算の１月目の月次締切日です。末日は99です"
            Case enmCol.MonSimymd2 : lblSetumei.Text = "【月次締切日 ２月目】この決算の２月目の月次締切日です。末日は99です"
            Case enmCol.MonSimymd3 : lblSetumei.Text = "【月次締切日 ３月目】この決算の３月目の月次締切日です。末日は99です"
            Case enmCol.MonSimymd4 : lblSetumei.Text = "【月次締切日 ４月目】この決算の４月目の月次締切日です。末日は99です"
            Case enmCol.MonSimymd5 : lblSetumei.Text = "【月次締切日 ５月目】この決算の５月目の月次締切日です。末日は99です"
            Case enmCol.MonSimymd6 : lblSetumei.Text = "【月次締切日 ６月目】この決算の６月目の月次締切日です。末日は99です"
            Case enmCol.MonSimymd7 : lblSetumei.Text = "【月次締切日 ７月目】この決算の７月目の月次締切日です"
            Case enmCol.MonSimymd8 : lblSetumei.Text = "【月次締切日 ８月目】この決算の８月目の月次締切日です"
            Case enmCol.MonSimymd9 : lblSetumei.Text = "【月次締切日 ９月目】この決算の９月目の月次締切日です"
            Case enmCol.MonSimymd10 : lblSetumei.Text = "【月次締切日 10月目】この決算の10月目の月次締切日です"
            Case enmCol.MonSimymd11 : lblSetumei.Text = "【月次締切日 11月目】この決算の11月目の月次締切日です"
            Case enmCol.MonSimymd12 : lblSetumei.Text = "【月次締切日 12月目】この決算の12月目の月次締切日です"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' btnAdd and btnDelete start disabled in the designer; FncShowItiran enables them once the
    ''' list shows, and this handler enables btnAdd.
    ''' </summary>
    Private Sub spdMain_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spdMain.ButtonClicked
        ' Repaints the clicked row as checked or unchecked through SetLineBackColor.
        SetLineBackColor(e.Row)
        Me.btnAdd.Enabled = True
    End Sub

    ''' <summary>
    ''' Re-entering the grid shows the help text for the cell stored in m_curRow/m_curCol. Before
    ''' any move, that is cell (0, 0).
    ''' </summary>
    Private Sub spdMain_Enter(sender As Object, e As EventArgs) Handles spdMain.Enter
        m_SpdMouseDownFlg = False
        ShowSetumei(m_curRow, m_curCol)
    End Sub

    Private Sub spdMain_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMain.EnterCell
        m_SpdMouseDownFlg = False
        'セルフォーカス処理
        ShowEditor(e.Row, e.Column)
    End Sub

    Private Sub spdMain_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMain.KeyDown
        'セルキー制御
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spdMain_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMain.LeaveCell
        m_SpdMouseDownFlg = False
    End Sub

    Private Sub spdMain_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMain.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' 指定行・列へのアクティブセル設定
    ''' </summary>
    ''' <param name="PI_Row">アクティブにする行</param>
    ''' <param name="PI_Col">アクティブにする列</param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(PI_Row As Integer, PI_Col As Integer)

        Dim msg As String = ""

        Try

#Region "範囲チェック"
            ' A target outside the sheet, such as row -1 on an empty grid, is ignored. Exit Sub
            ' still runs Finally, so focus returns to spdMain either way.
            If PI_Row < 0 _
                Or spdMain.ActiveSheet.RowCount <= PI_Row _
                Or PI_Col < 0 _
                Or spdMain.ActiveSheet.ColumnCount <= PI_Col Then
                Exit Sub
            End If
#End Region

            ' The help text is refreshed only when the position changes. A repeated call for the
            ' same cell just reactivates and scrolls it.
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                m_curCol = PI_Col
                m_curRow = PI_Row
                'フォーカスのある行列に該当するコントロールの項目説明文を表示
                ShowSetumei(PI_Row, PI_Col)
            End If


            '編集アクティブにする
            spdMain.ActiveSheet.SetActiveCell(PI_Row, PI_Col)   '行、列
            ' Nearest scrolls only as far as needed to bring the active cell into view.
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)  'スクロール設定

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Me.ActiveControl = spdMain
        End Try

    End Sub

    ''' <summary>
    ''' 一覧キーダウン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    Private Function FncItiranKeyDown(sender As Object, e As KeyEventArgs) As Boolean
        Dim msg As String = ""
        Dim nextRow As Integer
        Dim nextCol As Integer

        Try
            '結果格納用変数
            Dim buf_Col As Integer
            ' Handles unmodified Enter, arrows, Home and End; any key with Ctrl, Alt or Shift goes
            ' to the grid. Setting e.Handled stops the grid's own move, and the form moves through
            ' ShowEditor instead. When a guard exits without setting e.Handled, the grid handles
            ' the key normally. The return value is e.Handled.
            Select Case e.KeyCode
                Case Keys.Enter
                    'Enterキーを押された時の動作
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        '動作を無効にする
                        e.Handled = True
                        '次フォーカスセル取得（入力可能なカラム、なければ下行へ）
                        SpdComm.SubSearchNextCell(spdMain.ActiveSheet, m_curRow, m_curCol, nextRow, nextCol)
                        ' SubSearchNextCell fills nextRow and nextCol from the stored position;
                        ' ShowEditor drops the move if the result lies outside the sheet.
                        ShowEditor(nextRow, nextCol)
                    End If
                Case Keys.Up
                    '方向キー上のとき（同一入力項目で上行へ）
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' At the top row, or at the bottom row in the Down case, the key is not
                        ' marked handled.
                        If m_curRow = 0 Then Exit Try
                        '動作を無効にする
                        e.Handled = True
                        nextRow = m_curRow - 1
                        nextCol = m_curCol
                        ShowEditor(nextRow, nextCol)
                    End If
                Case Keys.Down
                    '方向キー下のとき（同一入力項目で下行へ）
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curRow = spdMain.ActiveSheet.RowCount - 1 Then Exit Try
                        '動作を無効にする
                        e.Handled = True
                        nextRow = m_curRow + 1
                        nextCol = m_curCol
                        ShowEditor(nextRow, nextCol)
                    End If
                Case Keys.Left
                    '方向キー左のとき
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' When the sender is a text or numeric editor, the caret must sit at the
                        ' edge with no selection before the key leaves the cell. Otherwise the
                        ' editor moves its caret.
                        If m_curCol = 0 Then Exit Try
                        'テキストボックスの場合カーソルが一番左にあるとき
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim actText As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
                            If actText.SelectionStart = 0 And actText.SelectionLength = 0 Then
                                '通過 前のセルへ
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim actNum As Ctl_GcColorNum = CType(sender, Ctl_GcColorNum)
                            If actNum.SelectionStart = 0 And actNum.SelectionLength = 0 Then
                                '通過 前の列へ
                            Else
                                Exit Try
                            End If
                        End If
                        '動作を無効にする
                        e.Handled = True

                        Dim targetCol As Integer
                        Dim targetRow As Integer
                        targetRow = m_curRow
                        targetCol = m_curCol
                        ' Walks left to the nearest visible column. If none is found, targetCol
                        ' stays at the current column and the cell is simply reactivated.
                        For buf_Col = m_curCol - 1 To 0 Step -1
                            If spdMain.ActiveSheet.Columns(buf_Col).Visible = True Then
                                targetCol = buf_Col
                                Exit For
                            End If
                        Next
                        ShowEditor(targetRow, targetCol)
                    End If
                Case Keys.Right
                    '方向キー右のとき
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = spdMain.ActiveSheet.ColumnCount - 1 Then Exit Try
                        'テキストボックスの場合カーソルが一番右にあるとき
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim actText As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
                            If actText.SelectionStart = actText.Text.Length And actText.SelectionLength = 0 Then
                                '通過 次のセルへ
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim actNum As Ctl_GcColorNum = CType(sender, Ctl_GcColorNum)
                            If actNum.SelectionStart = actNum.Text.Length And actNum.SelectionLength = 0 Then
                                '通過 次の列へ
                            Else
                                Exit Try
                            End If
                        End If
                        '動作を無効にする
                        e.Handled = True

                        Dim targetCol As Integer
                        Dim targetRow As Integer
                        targetRow = m_curRow
                        targetCol = m_curCol
                        ' Hidden columns are skipped. From MonSimymd12 (16), column 17 is hidden,
                        ' so targetCol stays 16 and focus does not move.
                        For buf_Col = m_curCol + 1 To spdMain.ActiveSheet.Columns.Count - 1
                            If spdMain.ActiveSheet.Columns(buf_Col).Visible = True Then
                                targetCol = buf_Col
                                Exit For
                            End If
                        Next
                        ShowEditor(targetRow, targetCol)
                    End If
                Case Keys.Home
                    'HOME のとき
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then Exit Try
                        'テキストボックスの場合カーソルが一番左にあるとき
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim actText As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
                            If actText.SelectionStart = 0 And actText.SelectionLength = 0 Then
                                '通過 前のセルへ
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim actNum As Ctl_GcColorNum = CType(sender, Ctl_GcColorNum)
                            If actNum.SelectionStart = 0 And actNum.SelectionLength = 0 Then
                                '通過 前の列へ
                            Else
                                Exit Try
                            End If
                        End If
                        '動作を無効にする
                        e.Handled = True
                        ' Home jumps to column 0, the delete column.
                        ShowEditor(m_curRow, enmCol.DelBtn)
                    End If
                Case Keys.End
                    'End のとき
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = spdMain.ActiveSheet.ColumnCount - 1 Then Exit Try
                        'テキストボックスの場合カーソルが一番右にあるとき
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim actText As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
                            If actText.SelectionStart = actText.Text.Length And actText.SelectionLength = 0 Then
                                '通過 次のセルへ
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim actNum As Ctl_GcColorNum = CType(sender, Ctl_GcColorNum)
                            If actNum.SelectionStart = actNum.Text.Length And actNum.SelectionLength = 0 Then
                                '通過 次の列へ
                            Else
                                Exit Try
                            End If
                        End If
                        '動作を無効にする
                        e.Handled = True
                        ' End targets the last visible column, MonSimymd12.
                        ShowEditor(m_curRow, enmCol.MonSimymd12)
                    End If
                Case Else
                    '他のキーに処理をさせる
            End Select

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The result tells the caller whether this method consumed the key.
        Return e.Handled

    End Function


#End Region

#Region "項目一覧表示"

    ''' <summary>
    ''' 項目一覧を表示
    ''' </summary>
    ''' <returns></returns>
    Private Function FncShowItiran() As Integer
        ' Rebuilds the grid from the database. Row i of the sheet is m_hanbData(i), and the hidden
        ' Cnter column carries each record's CNTER. On a load failure, the grid is left empty, the
        ' message is shown, and btnAdd is disabled.
        Dim msg As String = ""
        FncShowItiran = CINT_RET_ERR_NUMBER

        Try
            'スプレッド全体クリア
            spdMain.ActiveSheet.RowCount = 0

            'データ取得
            If MDL_M02_Main.m_clsHanbNdo.GetHanbNdo(m_hanbData, msg, m_kaisyaCd) < 0 Then Exit Try

            With spdMain.ActiveSheet
                ' The count is set from zero so no cells or styles survive from the previous load.
                .RowCount = 0
                .RowCount = m_hanbData.Count
                If .RowCount <> 0 Then
                    ' Only the last row gets the checkbox style, so only the newest period can be
                    ' marked for deletion.
                    .Cells(.RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                    .Cells(0, 1, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    For rowIdx As Integer = 0 To m_hanbData.Count - 1
                        .Cells(rowIdx, enmCol.SetlYmd).Text = Trim(m_hanbData(rowIdx).SETL_YMD)
                        .Cells(rowIdx, enmCol.Kisu).Value = m_hanbData(rowIdx).KISU
                        .Cells(rowIdx, enmCol.FromYmd).Text = Trim(m_hanbData(rowIdx).FROM_YMD)
                        .Cells(rowIdx, enmCol.ToYmd).Text = Trim(m_hanbData(rowIdx).TO_YMD)
                        .Cells(rowIdx, enmCol.MonSimymd1).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_1)
                        .Cells(rowIdx, enmCol.MonSimymd2).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_2)
                        .Cells(rowIdx, enmCol.MonSimymd3).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_3)
                        .Cells(rowIdx, enmCol.MonSimymd4).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_4)
                        .Cells(rowIdx, enmCol.MonSimymd5).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_5)
                        .Cells(rowIdx, enmCol.MonSimymd6).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_6)
                        .Cells(rowIdx, enmCol.MonSimymd7).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_7)
                        .Cells(rowIdx, enmCol.MonSimymd8).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_8)
                        .Cells(rowIdx, enmCol.MonSimymd9).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_9)
                        .Cells(rowIdx, enmCol.MonSimymd10).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_10)
                        .Cells(rowIdx, enmCol.MonSimymd11).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_11)
                        .Cells(rowIdx, enmCol.MonSimymd12).Text = Trim(m_hanbData(rowIdx).MON_SIMYMD_12)
                        ' CNTER goes into the hidden column so each row keeps its record value
                        ' without showing it.
                        .Cells(rowIdx, enmCol.Cnter).Value = m_hanbData(rowIdx).CNTER
                    Next
                    '行単位操作
                    If SetSpdCellLock(0, .RowCount - 1, msg) < 0 Then Exit Try
                End If

            End With

            'アクティブセル設定
            spdMain.ActiveSheet.SetActiveCell(0, 0)   '行、列
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)  'スクロール設定

            'フォーカスのある行列に該当するコントロールの項目説明文を表示
            ShowSetumei(0, 0)

            'フィルターを押せなくする為カラム追加分の入力不可設定
            With spdMain.ActiveSheet
                If .RowCount <> 0 Then
                    ' The last row is checked and locked. btnDelete therefore always offers that
                    ' row, and the user cannot uncheck it. The SetLineBackColor call that follows
                    ' paints it as a delete row.
                    .Cells(.RowCount - 1, enmCol.DelBtn).Value = CINT_DELFLG_ON
                    .Cells(.RowCount - 1, enmCol.DelBtn).Locked = True
                End If
            End With

            'データがある状態で色つけ処理
            If spdMain.ActiveSheet.RowCount <> 0 Then Call SetLineBackColor(spdMain.ActiveSheet.RowCount - 1)
            '最終行を元に追加、チェックした最終行を削除できる
            btnAdd.Enabled = True
            btnDelete.Enabled = True

            '編集アクティブにする
            Me.ActiveControl = spdMain
            FncShowItiran = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            ' The form is re-enabled and the cursor reset on every exit, so callers that disabled
            ' it need not restore it.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If msg <> "" Then
                MessageBox.Show(msg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' btnAdd reads the last grid row, so it is turned off when the list did not load.
                btnAdd.Enabled = False
            End If
        End Try
    End Function


#End Region

#Region "ボタン"
    ''' <summary>
    ''' Prefills MDL_M02_Main.m_usrHanb with the period that follows the last grid row, and passes
    ''' the previous end date to FRM_M02_004. The record is inserted and the grid reloaded only when
    ''' the dialog returns OK. The dialog is disposed in Finally on every path.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        Dim msg As String = ""
        Dim FRM_M02_004 As FRM_M02_004 = Nothing

        Try

            '最終行を元に次の決算期を追加登録
            With spdMain.ActiveSheet
                ' Always builds from the last row, which FncShowItiran loaded from the last
                ' record.
                Dim rowIndex As Integer = .RowCount - 1

                FRM_M02_004 = New FRM_M02_004
                Call MDL_M02_Main.m_usrHanb.Initialize()
                MDL_M02_Main.m_usrHanb.SETL_YMD = .Cells(rowIndex, enmCol.SetlYmd).Text
                FRM_M02_004.m_zenToYmd = Trim(.Cells(rowIndex, enmCol.ToYmd).Text)

                ' The year comes from the converted workkey, while the month and day for the new
                ' SETL_YMD come from the original text. If Com06_99toDD yields "20230331", workkey
                ' becomes "2023/03/31" and FROM_YMD becomes "20230401".
                Dim workkey As String = Com06.Com06_99toDD(MDL_M02_Main.m_usrHanb.SETL_YMD)
                workkey = Microsoft.VisualBasic.Left(workkey, 4) & "/" & Mid(workkey, 5, 2) & "/" & Mid(workkey, 7, 2)
                Dim dtFrom As Date = Com06.Com06_ToDate(workkey, Com06.DATESTR_TYPE.YMD)
                ' The new period starts one day after the previous closing date. Date arithmetic
                ' handles month and year rollover, for example 2023/12/31 becoming 20240101.
                dtFrom = DateAdd(DateInterval.Day, 1, dtFrom)

                '西暦自年月日の算出
                MDL_M02_Main.m_usrHanb.FROM_YMD = dtFrom.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                '決算年月日の算出
                Dim year As Integer = CInt(Microsoft.VisualBasic.Left$(workkey, 4)) + 1
                ' Characters 5 to 8 are the MMDD part, so with year 2024 and an original text
                ' ending "0399", SETL_YMD becomes "20240399".
                MDL_M02_Main.m_usrHanb.SETL_YMD = CStr(year) & Mid(MDL_M02_Main.m_usrHanb.SETL_YMD, 5, 4)
                '西暦至年月日の算出
                MDL_M02_Main.m_usrHanb.TO_YMD = Com06.Com06_99toDD(MDL_M02_Main.m_usrHanb.SETL_YMD)
                ' The period number is the previous row's Kisu plus one; CInt of an empty cell
                ' gives 0.
                MDL_M02_Main.m_usrHanb.KISU = CInt(.Cells(rowIndex, enmCol.Kisu).Value) + 1
            End With

            ' FncInsert gets m_usrHanb after the dialog closes. A negative result skips the reload
            ' and shows msg in Finally.
            If FRM_M02_004.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                '追加処理
                If MDL_M02_Main.m_clsHanbNdo.FncInsert(MDL_M02_Main.m_usrHanb, True, msg, m_kaisyaCd) < 0 Then Exit Sub

                '更新後項目表示
                FncShowItiran()
            End If
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            'コントロール破棄
            If FRM_M02_004 IsNot Nothing Then FRM_M02_004.Dispose() : FRM_M02_004 = Nothing
            If msg <> "" Then
                MessageBox.Show(msg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Logically deletes each checked row by its SetlYmd text, then reloads. The first failed
    ''' delete stops the loop and shows its message, and the grid is not reloaded.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim msg As String = ""

        Try
            'メッセージ表示
            If MessageBox.Show("チェックをつけた決算年月日を削除してよろしいですか？" _
                    , CSTR_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question _
                    , MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                Me.ActiveControl = spdMain
                Exit Sub
            End If

            '削除対象のデータを取得し削除フラグを立てる
            With spdMain.ActiveSheet
                ' Only the last row can carry a check (see FncShowItiran), but every row is
                ' tested.
                For intIdx As Integer = 0 To .RowCount - 1
                    If CBool(.Cells(intIdx, enmCol.DelBtn).Value) = True Then
                        '論理削除
                        If MDL_M02_Main.m_clsHanbNdo.FncDelete(.Cells(intIdx, enmCol.SetlYmd).Text _
                                                                , True, msg, m_kaisyaCd) < 0 Then Exit Sub
                    End If
                Next
            End With

            '再表示
            FncShowItiran()

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts the closing-date change program for the active row. Any failed step exits without
    ''' starting the worker. Steps in order: confirm, bring the top screen forward, build the
    ''' arguments, check that M021 is not already displayed, claim the M021 program ID. IsEntryOk is
    ''' set only after the claim succeeds, so AfterBgwKick knows whether there is something to
    ''' release.
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click

        Const ThisMethod As String = "btnEdit_Click"
        Dim strMsg As String = String.Empty
        Dim Ret_strTanmatuNm As String = String.Empty
        Dim Ret_strHandle As String = String.Empty
        Dim sbMsg As New StringBuilder
        Try
            If Not MessageBox.Show(CMSG_I_HENKAN_01,
                                   CSTR_MSGBOX_TITLE,
                                   MessageBoxButtons.YesNo,
                                    MessageBoxIcon.Information).Equals(DialogResult.Yes) _
            Then
                Exit Sub
            End If

            ' _exeId and _commandLine are fields because BackWork_DoWork reads them on the worker
            ' thread.
            Me._exeId = CSTR_EXE_M021

            With Me.m_BgKick
                .Initialize()
                .TargetPgId = CSTR_DB_EDIT_PG_ID

                Dim wH As IntPtr = Me.Handle
                Dim strTopWinHand As String = String.Empty
                Dim wResult As Integer
                ' Any result other than 0 abandons the change before anything is claimed.
                wResult = FK01_FncToTopGamenEx(wH, strTopWinHand)
                If wResult.Equals(CINT_RET_EXIST) Then
                Else
                    Exit Sub
                End If

                '引数作成
                Me._commandLine = New StringBuilder
                ' Arguments are separated by single spaces, in this order: company code, input
                ' person, terminal, terminal name, this form's handle as an integer, then the
                ' active row's SetlYmd.
                With Me._commandLine
                    .Append(gstrKaiCd & Space(1))    '会社コード
                    .Append(gstrInpMan & Space(1))     '入力者
                    .Append(gstrTanmatu & Space(1))   '端末名
                    .Append(gstrTanmatuName & Space(1))    '端末名称
                    .Append(CInt(Me.Handle))   'トップハンドル
                    .Append(Space(1))
                    .Append(spdMain.ActiveSheet.GetText(spdMain.ActiveSheet.ActiveRowIndex, enmCol.SetlYmd))  '決算年月日
                End With

                ' ChkActiveExe returns an empty string only when it is fine to proceed. Cancel or
                ' an error returns text, which ends the click here.
                If Not ChkActiveExe(CSTR_DB_EDIT_PG_ID, CSTR_DB_EDIT_PG_NM, "決算年月日変更").Equals(String.Empty) Then
                    Exit Sub
                End If

                Dim Ret_intExclusive As Integer
                Dim mgcMode As Boolean = False


                ' Claims the M021 program ID exclusively. On refusal, Ret_strHandle fills the {0}
                ' in the warning, which names where the program is running.
                Ret_intExclusive = FK01_FncEntry_PGID(CSTR_DB_EDIT_PG_ID,
                                                       Ret_strTanmatuNm,
                                                       Ret_strHandle,
                                                       strMsg,
                                                       mgcMode)

                If Not Ret_intExclusive.Equals(CINT_RET_EXIST) Then

                    sbMsg.AppendFormat(CMSG_W_EXCLUSIVE_EXE_01 & vbCrLf, Ret_strHandle)
                    MessageBox.Show(sbMsg.ToString,
                                    CSTR_MSGBOX_TITLE,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                ' Marked before the worker starts, so any later failure to launch leads
                ' AfterBgwKick to release the claim.
                .IsEntryOk = True

                'バックグラウンド開始
                Me.BackWork.RunWorkerAsync()

            End With

        Catch ex As Exception
            Dim wSt As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine _
                & wSt.GetMethod().ReflectedType.ToString & vbNewLine _
                & wSt.GetMethod().Name
            MessageBox.Show(strMsg, CSTR_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Set by btnEdit_Click just before RunWorkerAsync and read in BackWork_DoWork.
    ''' </summary>
    Private _exeId As String
    Private _commandLine As StringBuilder

    ''' <summary>
    ''' Runs on the worker thread. It starts the external program and blocks until it exits,
    ''' recording the outcome in m_BgKick for AfterBgwKick. Start failed: IsEntryOk stays True and
    ''' IsKickOk False, so the claim is released later. Start succeeded and the program exited: both
    ''' flags are cleared here.
    ''' </summary>
    Private Sub BackWork_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackWork.DoWork

        Dim strMsg As String = String.Empty

        Try
            Dim exe As String = Com05.ConvertFilePath(gstrExeDirNm) & Me._exeId

            ' The command line is passed as one string, so the child sees space-separated
            ' arguments.
            Dim srprc As Process = Process.Start(exe, Me._commandLine.ToString)

            Me.m_BgKick.IsKickOk = True

            ' Waiting here keeps the worker busy, and RunWorkerCompleted fires only after the
            ' external program has closed.
            srprc.WaitForExit()
            srprc.Dispose()

            ' Clearing both flags after a normal exit means AfterBgwKick does not call
            ' FK01_FncClear_PGID.
            Me.m_BgKick.IsKickOk = False
            Me.m_BgKick.IsEntryOk = False

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            strMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod().ReflectedType.ToString & vbNewLine _
                & st.GetMethod().Name
            ' Stored rather than shown, because this runs off the UI thread; AfterBgwKick displays
            ' it.
            Me.m_BgKick.ErrMsg = strMsg
        End Try
    End Sub

    Private Sub BackWork_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackWork.ProgressChanged

    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this after DoWork ends, on the thread that started it, so UI work in
    ''' the handler is allowed.
    ''' </summary>
    Private Sub BackWork_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackWork.RunWorkerCompleted

        RaiseEvent_AfterBgwKick()

    End Sub

    ''' <summary>
    ''' Shows any worker error, then releases the M021 claim only when the entry succeeded but the
    ''' program never started. The grid is reloaded only when the m_frm002disp flag is set. A failed
    ''' release shows its message and skips the reload.
    ''' </summary>
    Private Sub FRM_M02_002_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick

        Dim strMsg As String = String.Empty
        Dim i As Integer

        Try
            If Me.m_BgKick.ErrMsg <> "" Then
                MessageBox.Show(Me.m_BgKick.ErrMsg, CSTR_MSGBOX_TITLE,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Me.m_BgKick.IsEntryOk Then
                If Me.m_BgKick.IsKickOk Then
                Else
                    Me.m_BgKick.IsKickOk = False
                    Me.m_BgKick.IsEntryOk = False
                    ' Both flags are cleared first, so a repeat of this handler does not release
                    ' twice.
                    i = FK01_FncClear_PGID(Me.m_BgKick.TargetPgId, strMsg)
                    If Not CINT_RET_EXIST.Equals(i) Then
                        MessageBox.Show(strMsg, CSTR_MSGBOX_TITLE,
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    Else
                    End If
                End If
            End If

            If m_frm002disp Then
                FncShowItiran()
            End If


        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod().ReflectedType.ToString & vbNewLine _
                & st.GetMethod().Name
        Finally
        End Try
    End Sub

    'アクティブ無しの場合は空が返ります
    Private Function ChkActiveExe(strTargetPgId As String, _
                                  strTargetPgNm As String, _
                                  strSyoriNm As String) As String
        ' Repeats the display check for the target program until it reports 0 or an unexpected
        ' code, or the user cancels. On code 15 it brings the other window forward and asks the
        ' user to close it, then checks again after OK. Returns "Cancel" when the user cancels and
        ' otherwise strMsg, so only an empty string means proceed. Finally shows any non-empty
        ' strMsg before returning.
        Dim wH As IntPtr
        Dim strMsg As String = String.Empty
        Dim funcResult As Integer

        Dim sbMsg As New StringBuilder

        Try

            Do
                funcResult = FK01_FncCheckHyojiPG(strTargetPgId, wH, strMsg)

                If funcResult = CINT_RET_EXIST Then
                    Exit Do 'アクティブ画面有りの場合メッセージ無

                ElseIf funcResult = CINT_RET_NOTHING Then
                    ' wH is the window handle filled in by FK01_FncCheckHyojiPG on the same pass.
                    Dim intRet As Integer _
                        = FK01_FncToTopGamen(wH, strMsg)

                    If Not intRet.Equals(CINT_RET_EXIST) Then
                        MessageBox.Show(strMsg,
                                        CSTR_MSGBOX_TITLE,
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Exclamation)
                        ' When the window cannot be brought forward, the loop ends with that
                        ' message in strMsg, so the caller gets a non-empty result and stops.
                        Exit Do

                    End If
                    sbMsg.Clear()
                    sbMsg.AppendFormat(CMSG_W_EXE_OPEN_01 & vbCrLf,
                                       strTargetPgId, strTargetPgNm)
                    ' The first line names the open program ID and name; the second names this
                    ' operation so the user knows what Cancel abandons.
                    sbMsg.AppendFormat(CMSG_W_EXE_OPEN_02, strSyoriNm)

                    If DialogResult.Cancel.Equals(MessageBox.Show(sbMsg.ToString,
                            CSTR_MSGBOX_TITLE,
                            MessageBoxButtons.OKCancel,
                                    MessageBoxIcon.Exclamation)) Then

                        ' DialogResult.Cancel.ToString gives "Cancel", which is non-empty, so
                        ' btnEdit_Click stops.
                        Return DialogResult.Cancel.ToString

                    End If
                Else
                    ' Any other code ends the loop with whatever message FK01_FncCheckHyojiPG left
                    ' in strMsg.
                    Exit Do    'アクティブエラー発生

                End If
            Loop

        Catch ex As Exception


            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod().ReflectedType.ToString & vbNewLine _
                & st.GetMethod().Name
            Return strMsg
        Finally
            If Not strMsg.Equals(String.Empty) Then
                MessageBox.Show(strMsg,
                                CSTR_MSGBOX_TITLE,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' Reached after Exit Do. It returns empty when the check gave 0 with no message, and
        ' otherwise the text already shown.
        Return strMsg
    End Function

#End Region

End Class
