''' <summary>
''' Maintains opening stock for one warehouse in a FarPoint Spread grid. The warehouse and optional
''' product code drive a background read into m_ds. Those rows fill spdMaster, with a blank entry
''' row appended, and a second background worker writes the flagged rows back. Editing floats one of
''' the hidden txtItiran* controls over the active cell; ShowEditor, HideEditor and
''' CellUpdateFromEditor share m_curRow, m_curCol and m_curEditor to copy values between grid and
''' editor. SubChangeMode switches the function-key buttons, and btnF5.Enabled doubles as the
''' unsaved-changes test before closing, redisplaying or cancelling.
''' </summary>
Public Class OpeningStockForm
#Region "定数定義"
    ''' <summary>
    ''' Style names link the definitions registered in SetSpdDefine to the per-cell assignments made
    ''' in SpdAddRow and bgWorkerHyoji_RunWorkerCompleted.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
#End Region
#Region "Mode"
    ''' <summary>
    ''' Screen states applied by SubChangeMode: InitErr after a setup or load failure, Init before a
    ''' list is shown, Kakutei once a list is loaded, and KakuteiChangeed after a cell or delete
    ''' mark changes, which only switches F5 on.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Kakutei = 2
        KakuteiChangeed = 3
    End Enum
#End Region
#Region "エディタプロパティ"
    ''' <summary>
    ''' Row and column the floating editor belongs to; only ShowEditor sets them, after its bounds
    ''' check, and every later commit, resize and key move reads them.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer
    ''' <summary>
    ''' The txtItiran* control currently laid over the active cell. It is Nothing when the cell is
    ''' not editable or the editor was hidden; HideEditor and CellUpdateFromEditor return at once in
    ''' that case.
    ''' </summary>
    Private m_curEditor As Control
#End Region
#Region "スプレッド変数"
    ''' <summary>
    ''' Set by a mouse press on the grid so spdMaster_Enter skips its focus redirect; Enter,
    ''' EnterCell and LeaveCell clear it again.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False
#End Region
#Region "スプレッド内容"
    ''' <summary>
    ''' Column indexes of spdMaster. SetSpdDefine sets ColumnCount to 14 to cover 0 through 13, and
    ''' HenkoFlg, Cnter and LotFl are hidden bookkeeping columns.
    ''' </summary>
    Public Enum enmCol
        HenkoFlg = 0
        DelBtn = 1
        HinCd = 2
        HinNm = 3
        Sunpou1 = 4
        Sunpou2 = 5
        Sunpou3 = 6
        Sunpou4 = 7
        StKaznSur = 8
        StKaznJur = 9
        StKaznKinNuki = 10
        TrkYmd = 11
        Cnter = 12
        LotFl = 13
    End Enum
#End Region

#Region "内部変数"
    Private m_mode As MyMode
    ''' <summary>
    ''' Result of the last ReadZaikoData call. It is replaced by a new DataSet on each display, and
    ''' bgWorkerHyoji_RunWorkerCompleted reads it through Tables(0).
    ''' </summary>
    Private m_ds As New DataSet
#End Region

#Region "Shown処理"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Const ProcName As String = "New"
        Dim ErrMsg As String = ""

        Try
            Me.Text = lblFrmTitle.Text

            m_curEditor = Nothing
            ' Sending the panels to the back in this order fixes their z-order, which WinForms
            ' docking lays out from the back, so the other panels are placed before pnl1, docked
            ' Fill, takes the remaining area.
            Me.pnl1.SendToBack()
            Me.pnlSetumei.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()
            Me.pnl1.Dock = DockStyle.Fill
            Me.pnlItiran.Dock = DockStyle.Fill
            Me.spdMaster.Dock = DockStyle.Fill

            ' If the grid definition fails, SetSpdDefine has already shown its message, so the
            ' constructor stops before the date label and code boxes are set up.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' Shows the configured stock start date through Com06_DayFmt; Load checks the same
            ' setting and puts the screen into InitErr when it is empty.
            lblZaikoKaisiYmd.Text = Com06_DayFmt(FK01.gunyZAIKO_KAISI_YMD)

            txtHinCd.Text = ""
            txtHinCd.CdCheck()

            txtSoukoCd.Text = ""
            txtSoukoCd.CdCheck()

            ' The in-grid editors and txtDummy stay hidden until ShowEditor places one over a
            ' cell; txtDummy is used only as a focus target in CellUpdateFromEditor.
            txtDummy.Visible = False
            txtItiranNum.Visible = False
            txtItiranDate.Visible = False
            txtItiranCd.Visible = False

            ' Copying length, IME mode and format from txtHinCd makes codes typed into the grid
            ' follow the same entry rules as the product search box.
            With txtItiranCd
                .MaxLength = txtHinCd.MaxLength
                .ImeMode = txtHinCd.ImeMode
                .Format = txtHinCd.Format
            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' An Abort dialog result marks the failed construction for the code that shows the
                ' form.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub OpeningStockForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const ProcName As String = "OpeningStockForm_Load"
        Dim ErrMsg As String = ""
        Dim myRtn As String = ""

        Try
            ' A negative return from FK01_UpdateActivePG ends Load without setting any mode.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, ErrMsg) < 0 Then
                Exit Sub
            End If

            CtlDef.SetShortcuts(Me, GcShortcut1, New String() {"txtItiranCd", "txtSoukoCd", "txtItiranDate", "txtItiranNum"}, True)

            '画面の位置と大きさの復元()
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", myRtn) = 0 And myRtn <> "" Then
                If myRtn = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf myRtn <> CStr(FormWindowState.Minimized) Then
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", myRtn) = 0 And myRtn <> "" Then
                        Me.Width = CInt(myRtn)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", myRtn) = 0 And myRtn <> "" Then
                        Me.Height = CInt(myRtn)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", myRtn) = 0 And myRtn <> "" Then
                        Me.Top = CInt(myRtn)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", myRtn) = 0 And myRtn <> "" Then
                        Me.Left = CInt(myRtn)
                    End If
                End If
            End If
            '運用設定と一致チェック
            If FK01.gunyZAIKO_KAISI_YMD = "" Then
                ErrMsg = "在庫開始日が設定されていません。「システム」-「運用設定」から在庫開始日を設定してください"
                SubChangeMode(MyMode.InitErr)
            Else
                SubChangeMode(MyMode.Init)
            End If
        Catch ex As Exception
            ' Any exception during Load also leaves the screen in InitErr.
            SubChangeMode(MyMode.InitErr)
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "Formイベント処理"
    Private Sub OpeningStockForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Const ProcName As String = "OpeningStockForm_FormClosing"

        ' Of the modes, only KakuteiChangeed puts F5 in use, so an enabled btnF5 is taken as edits
        ' not yet saved. Only then is confirmation asked, with No as the default button.
        If btnF5.Enabled = True Then
            If System.Windows.Forms.MessageBox.Show _
                    ("終了してよろしいですか？", "開始在庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                    = System.Windows.Forms.DialogResult.No Then
                'イベントをキャンセル
                e.Cancel = True
                ' Cancelling the close puts the editor back on the cell that was being edited.
                If m_curRow < 0 Then
                    '初期に戻す
                    ShowEditor(0, enmCol.HinCd)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If
        ' Reached when nothing is unsaved or the user confirmed. The close is logged and window
        ' state and bounds are saved for the next Load.
        FK01.FK01_WriteOpeLog("終了", "")
        '画面の位置と大きさの保存()
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

    End Sub

    'ファンクションキー処理
    Private Sub OpeningStockForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys are ignored while the active custom control has its drop-down open or while the
        ' form is disabled during a background job. F1 runs the same display path as the display
        ' button.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso Me.Enabled = True Then
            Select Case e.KeyCode
                Case Keys.Enter
                Case Keys.F1
                    e.Handled = True
                    btnHyoji_Click(Nothing, Nothing)
            End Select
        End If
    End Sub
#End Region

#Region "スプレッド定義"
    ''' <summary>
    ''' Configures spdMaster and registers the named cell styles. Returns 0 on success, or -255 when
    ''' a style could not be added or an exception occurred; the message is already shown by then.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Const ProcName As String = "SetSpdDefine"
        Dim ErrMsg As String = ""
        Dim myRtn As Integer = -255

        Try

            With spdMaster
                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.AsNeeded     'シートタブ表示

                'フォーカスの範囲
                SpdComm.SetFocusIndicator(spdMaster)

                'Inputmapを変更
                SpdComm.ChangeInputmap(spdMaster)

                '選択範囲を汎用に設定
                .SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

                'セル参照形式をR1C1に変更
                .ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                '選択モットを変更
                With .ActiveSheet.Models.Selection
                    ' Single-cell selection keeps exactly one active cell, which the single
                    ' floating editor mirrors.
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                End With

                'Spread基本操作モードの設定。
                .ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                '名前付きスタイル（ボタン用）定義
                myRtn = SpdComm.AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, ErrMsg, False _
                                                    , FarPoint.Win.Spread.CellHorizontalAlignment.Center _
                                                    , FarPoint.Win.Spread.CellVerticalAlignment.Center)
                ' Each AddNamedStyle call reports failure through a non-zero return and ErrMsg.
                ' Exit Try skips the remaining definitions with myRtn still non-zero, and Finally
                ' shows ErrMsg.
                If myRtn <> 0 Then Exit Try

                myRtn = SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, ErrMsg, 255, True _
                                                    , FarPoint.Win.Spread.CellHorizontalAlignment.Left _
                                                    , FarPoint.Win.Spread.CellVerticalAlignment.Center)
                If myRtn <> 0 Then Exit Try

                ' Whole-number style, range -999999999 to 9999999999, used for StKaznKinNuki and
                ' the hidden Cnter column.
                myRtn = SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_INTEGER, 0 _
                                                    , -999999999 _
                                                    , 9999999999 _
                                                    , True, ErrMsg, True, True, True _
                                                    , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                                    , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                                    , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
                If myRtn <> 0 Then Exit Try

                ' Decimal places for the SUR, JUR and NAGASA styles come from the FK01 display
                ' settings. The SUR style allows negatives down to -9999999; the JUR and NAGASA
                ' styles start at 0.
                myRtn = SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP _
                                                    , -9999999 _
                                                    , 9999999 _
                                                    , True, ErrMsg, True, True, True _
                                                    , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                                    , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                                    , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
                If myRtn <> 0 Then Exit Try

                myRtn = SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP _
                                    , 0 _
                                    , 9999999 _
                                    , True, ErrMsg, True, True, True _
                                    , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                    , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                    , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
                If myRtn <> 0 Then Exit Try

                myRtn = SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_NAGASA, FK01.gKetaNAGASA_SYOSU_DISP _
                                    , 0 _
                                    , 9999999 _
                                    , True, ErrMsg, True, True, True _
                                    , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                    , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                    , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
                If myRtn <> 0 Then Exit Try

                ' Sunpou style with two decimals up to 999999.99, the same ceiling SetEditor gives
                ' txtItiranNum for the Sunpou columns (99999999 / 100).
                myRtn = SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_SUNPOU, 2 _
                                    , 0 _
                                    , 999999.99 _
                                    , True, ErrMsg, True, True, True _
                                    , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                    , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                    , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
                If myRtn <> 0 Then Exit Try


                With .ActiveSheet
                    ' Rows start at 0; only bgWorkerHyoji_RunWorkerCompleted and SpdAddRow create
                    ' them.
                    .ColumnCount = 14
                    .RowCount = 0

                    '非表示項目
                    .Columns(enmCol.HenkoFlg).Visible = False
                    .Columns(enmCol.Cnter).Visible = False
                    .Columns(enmCol.LotFl).Visible = False

                End With    'spdMaster.ActiveSheet
            End With    'spdMaster

            ' Reached only when every style was added, since each failure leaves through Exit Try
            ' first.
            myRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn
    End Function

    '画面状態に基づいて、スプレッドのセルに対するロックをかける
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer
        Const ProcName As String = "SetSpdCellLock"

        Dim myRtn As Integer = -255
        Try
            ' The order matters. First, everything from DelBtn to the last column is made
            ' editable. Then HinCd through Sunpou4 and TrkYmd are locked. Last, rows without
            ' TrkYmd have HinCd and Sunpou1–4 unlocked again.
            PO_ErrMsg = ""

            '編集可にする・・・・・
            Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.DelBtn _
                                        , PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1 _
                                        , SpdComm.genmCellState.Editable_NoSkip)

            '編集不可にする・・・・
            Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.HinCd _
                                        , PI_LastRow, enmCol.Sunpou4 _
                                        , SpdComm.genmCellState.UnEditable_Skip)

            Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.TrkYmd _
                                        , PI_LastRow, enmCol.TrkYmd _
                                        , SpdComm.genmCellState.UnEditable_Skip)

            ' TrkYmd is filled only for rows read from the database, so an empty value marks a row
            ' typed in on this screen. The test reads PI_FirstRow and applies to the whole range.
            ' Example: a loaded row ends with DelBtn, StKaznSur, StKaznJur and StKaznKinNuki
            ' editable; the entry row also has HinCd and Sunpou1–4, while HinNm stays locked in
            ' both.
            If spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.TrkYmd).Text = "" Then
                Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.HinCd _
                                            , PI_LastRow, enmCol.HinCd _
                                            , SpdComm.genmCellState.Editable_NoSkip)

                Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.Sunpou1 _
                                            , PI_LastRow, enmCol.Sunpou4 _
                                            , SpdComm.genmCellState.Editable_NoSkip)
            End If


            myRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                                   & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                                   & st.GetMethod.Name

        End Try
        Return myRtn

    End Function

    '選択行に削除背景色を設定
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)
        Const ProcName As String = "SetLineBackColor"

        Dim ErrMsg As String = ""

        Try
            With spdMaster.ActiveSheet
                ' A checked delete box locks every column from HinCd rightwards, shades them with
                ' spdDeathRowBackColor and flags the row for DbKousin. Unchecking only re-applies
                ' the normal locks through SetSpdCellLock, so HenkoFlg stays "1" and DbKousin
                ' still sends the row, with DEL_CHECK False.
                If CBool(.Cells(PI_Row, enmCol.DelBtn).Value) Then
                    '削除
                    Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, enmCol.HinCd _
                                            , PI_Row, .ColumnCount - 1 _
                                            , SpdComm.genmCellState.UnEditable_Skip)

                    .Cells(PI_Row, enmCol.HinCd, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor


                    '変更フラグを立てる
                    .Cells(PI_Row, enmCol.HenkoFlg).Value = "1"
                    .RowHeader.Rows(PI_Row).BackColor = gcolorChangeRow
                Else
                    '削除解除
                    If SetSpdCellLock(PI_Row, PI_Row, ErrMsg) < 0 Then Exit Sub
                End If
            End With
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Appends the blank entry row at the bottom with the same styles as loaded rows, numeric
    ''' columns set to 0, and locks from SetSpdCellLock. Because TrkYmd is empty, HinCd and Sunpou
    ''' stay editable. Returns 0, or -255 after an error.
    ''' </summary>
    Private Function SpdAddRow() As Integer
        Const ProcName As String = "SpdAddRow"
        Dim ErrMsg As String = ""
        Dim myRtn As Integer = -255

        Try
            With spdMaster.ActiveSheet
                ' The new row is always at index RowCount - 1, which is why callers add one only
                ' when the edited row is the last.
                .AddRows(.RowCount, 1)
                Dim myRow As Integer = .RowCount - 1

                .Cells(myRow, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                .Cells(myRow, enmCol.HinCd, myRow, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(myRow, enmCol.Sunpou1, myRow, enmCol.Sunpou4).StyleName = C_STYLENAME_SUNPOU
                .Cells(myRow, enmCol.StKaznSur).StyleName = C_STYLENAME_SUR
                .Cells(myRow, enmCol.StKaznJur).StyleName = C_STYLENAME_JUR
                .Cells(myRow, enmCol.StKaznKinNuki).StyleName = C_STYLENAME_INTEGER
                .Cells(myRow, enmCol.Cnter).StyleName = C_STYLENAME_INTEGER

                '初期値設定
                .Cells(myRow, enmCol.Sunpou1, myRow, enmCol.StKaznKinNuki).Value = 0
                .Cells(myRow, enmCol.LotFl, myRow, enmCol.LotFl).Value = 0

                If SetSpdCellLock(myRow, myRow, ErrMsg) < 0 Then Exit Try


            End With

            myRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn
    End Function

#End Region

#Region "モード設定"
    ''' <summary>
    ''' Sets button states and editability for PI_Mode. KakuteiChangeed changes only F5, so
    ''' everything the previous mode set stays in place.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Const ProcName As String = "SubChangeMode"

        Dim ErrMsg As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    ' InitErr hides pnl1 and takes every function button from F5 to F11 out of
                    ' use.
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Init makes the search fields editable, enables display and leaves only F7 and
                ' F10 usable. Focus goes to the warehouse box because display requires a
                ' warehouse.
                Case MyMode.Init
                    pnl1.Visible = True
                    txtHinCd.ReadOnly = False
                    txtSoukoCd.ReadOnly = False
                    btnHyoji.Enabled = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = txtSoukoCd
                ' Kakutei fixes the search conditions to the list being shown. F6 can discard the
                ' list; only a later KakuteiChangeed enables F5.
                Case MyMode.Kakutei
                    '確定後
                    txtHinCd.ReadOnly = True
                    txtSoukoCd.ReadOnly = True
                    btnHyoji.Enabled = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.KakuteiChangeed
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                Case Else
                    'パラメータがおかしい
                    ErrMsg = "入力パラメータが不正です。PI_Mode = " & CStr(PI_Mode)

            End Select
            m_mode = PI_Mode
            ' When gunyUSE_SUNPOU_3 is 0, the Sunpou3 column is hidden on every mode change.
            ' Hidden columns are also skipped by the Left and Right moves in FncItiranKeyDown.
            If FK01.gunyUSE_SUNPOU_3 = 0 Then
                spdMaster.ActiveSheet.Columns(enmCol.Sunpou3).Visible = False
            End If
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "ボタンイベント処理"
    Private Sub btnAllDelCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllDelCheck.Click
        ' Stops at RowCount - 2 so the trailing blank entry row is not marked. Each row goes
        ' through SetLineBackColor, which locks, shades and flags it.
        For ii As Integer = 0 To spdMaster.ActiveSheet.RowCount - 2
            spdMaster.ActiveSheet.Cells(ii, enmCol.DelBtn).Value = 1
            SetLineBackColor(ii)
        Next
        ' Marked lines carry the change flag, so F5 is enabled as for a click on one delete box.
        If spdMaster.ActiveSheet.RowCount > 1 Then SubChangeMode(MyMode.KakuteiChangeed)
    End Sub

    Private Sub btnAllDelClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllDelClear.Click
        ' Clears the marks on the same rows and re-applies locks through SetLineBackColor. The
        ' rows keep HenkoFlg and the mode does not change, so F5 keeps its current state.
        For ii As Integer = 0 To spdMaster.ActiveSheet.RowCount - 2
            spdMaster.ActiveSheet.Cells(ii, enmCol.DelBtn).Value = 0
            SetLineBackColor(ii)
        Next
    End Sub

    Private Sub btnHyoji_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHyoji.Click
        ' The display button and F1 in OpeningStockForm_KeyDown share this path through
        ' FncShowItiran.
        FncShowItiran()
    End Sub
#End Region

#Region "テキストボックスイベント処理"
    Private Sub txtItiranCd_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtItiranCd.DoubleClick

        ' Double-clicking the in-grid code editor runs the F8 handler.
        SubF8Syori()

    End Sub
#End Region

#Region "Formのユーザーイベント処理"
#Region "Spreadイベント処理"

    '削除チェックボックスクリック
    Private Sub spdMaster_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        ' Only the DelBtn cells use the check-box style, so a click here toggles a delete mark.
        ' Any toggle enables F5 through KakuteiChangeed.
        SetLineBackColor(e.Row)
        SubChangeMode(MyMode.KakuteiChangeed)
    End Sub

    '列幅変更
    Private Sub spdMaster_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ' Keeps the editor sized to its cell after a column width changes.
        ResizeEditor()
    End Sub

    '行高さ変更
    Private Sub spdMaster_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        ResizeEditor()
    End Sub

    'スプレッドにフォーカスが入った時
    Private Sub spdMaster_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spdMaster.Enter
        ' When m_SpdMouseDownFlg is not set, entering the grid hands focus straight to the
        ' visible, enabled editor. The flag is cleared afterwards in every case.
        If m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    Me.ActiveControl = m_curEditor
                End If
            End If
        End If
        m_SpdMouseDownFlg = False
    End Sub


    'セルにフォーカスが入った時
    Private Sub spdMaster_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMaster.EnterCell
        m_SpdMouseDownFlg = False
        ' Every cell entry attaches the editor for that cell; LeaveCell has already committed and
        ' hidden the previous one.
        ShowEditor(e.Row, e.Column)
    End Sub

    '一覧のkeydown
    Private Sub spdMaster_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spdMaster.KeyDown
        ' Keys pressed while the grid itself has focus, for example on a locked cell with no
        ' editor, use the same navigation as the editors.
        FncItiranKeyDown(sender, e)
    End Sub

    'セルから外れる時
    Private Sub spdMaster_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMaster.LeaveCell
        ' Leaving a cell commits the editor's value through HideEditor before the next cell is
        ' entered.
        m_SpdMouseDownFlg = False
        'エディタを隠す
        HideEditor(True)
    End Sub

    '表示領域左端の変更
    Private Sub spdMaster_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMaster.LeftChange
        ' Horizontal scrolling repositions the editor only when the current column lies outside
        ' the frozen columns, which do not move.
        If spdMaster.ActiveSheet.RowCount > 0 Then
            If m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If
    End Sub

    '一覧でのマウスクリックダウン
    Private Sub spdMaster_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spdMaster.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    '表示領域上部の変更
    Private Sub spdMaster_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMaster.TopChange
        If spdMaster.ActiveSheet.RowCount > 0 Then
            ' Vertical scrolling repositions the editor only when the current row lies below the
            ' frozen rows.
            If m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
                ResizeEditor()
            End If
        End If
    End Sub
#End Region

#Region "Spreadエディタ追従処理"
    ' ''' <summary>
    ' ''' セルエディタを表示する
    ' ''' </summary>
    ' ''' <param name="PI_Row">表示するセルのRow</param>
    ' ''' <param name="PI_Col">表示するセルのCol</param>
    ' ''' <remarks></remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, _
                           ByVal PI_Col As Integer)
        Const ProcName As String = "ShowEditor"

        Dim ErrMsg As String = ""

        Try
            ' Out-of-range targets are ignored, such as row 0 on a sheet whose RowCount was just
            ' set to 0. Finally then focuses whatever m_curEditor holds, or the grid.
            If PI_Row < 0 Or spdMaster.ActiveSheet.RowCount <= PI_Row _
                    Or PI_Col < 0 Or spdMaster.ActiveSheet.ColumnCount <= PI_Col Then
                Exit Sub
            End If

            If m_curCol <> PI_Col OrElse m_curRow <> PI_Row Then
                m_curCol = PI_Col
                m_curRow = PI_Row
            End If

            ' m_curEditor is cleared first so a target that is not editable leaves no editor
            ' attached; SetEditor decides from the cell lock and the column.
            m_curEditor = Nothing

            ' The active cell is moved and scrolled into view before the editor is measured, so
            ' GetCellRectangle returns the cell's on-screen position.
            spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)

            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            '対象を選ぶ
            SetEditor()
            If m_curEditor Is Nothing Then Exit Sub

            'エディタへ値を反映
            If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then
            ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                CType(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime Then
                CType(m_curEditor, GrapeCity.Win.Editors.GcDateTime).Text = Replace(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text, "/", "")
            Else
                m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            '対象セルからエディタの表示を計算（フォーカスはセットしない）
            Dim myCellRectangle As System.Drawing.Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, PI_Row, PI_Col)

            ' The editor is inset 2 pixels inside the cell. Example: a cell at Left 100, Top 40,
            ' 80 wide and 20 high gives an editor at 102, 42 sized 76 by 16.
            m_curEditor.Top = myCellRectangle.Top + 2
            m_curEditor.Left = myCellRectangle.Left + 2
            m_curEditor.Width = myCellRectangle.Width - 4
            m_curEditor.Height = myCellRectangle.Height - 4

            '表示
            m_curEditor.BringToFront()
            m_curEditor.Show()
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Focus ends on the editor when one was chosen, otherwise on the grid, so Enter and
            ' arrow keys still reach FncItiranKeyDown.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Repositions the editor over m_curRow, m_curCol after scrolling or after a row or column size
    ''' change.
    ''' </summary>
    Private Sub ResizeEditor()

        'セルからエディタの表示を計算（フォーカスはセットしない）
        Dim myCellRectangle As System.Drawing.Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)

        With myCellRectangle
            ' A rectangle with Left or Top at 0 or below is treated as outside the visible area.
            ' The editor is hidden, which also commits its value.
            If .Left <= 0 Or .Top <= 0 Then
                HideEditor(True)
                Exit Sub
            End If

            ' With no editor attached, ShowEditor attaches one to the current cell; otherwise only
            ' the bounds change, with the same 2-pixel inset.
            If m_curEditor Is Nothing Then
                ShowEditor(m_curRow, m_curCol)
            Else
                'エディタへ反映
                m_curEditor.Top = .Top + 2
                m_curEditor.Left = .Left + 2
                m_curEditor.Width = .Width - 4
                m_curEditor.Height = .Height - 4
            End If
        End With

    End Sub

    ''' <summary>
    ''' Picks the editor for m_curRow, m_curCol and sets its input range. These cells get none:
    ''' cells SpdComm reports as not editable, DelBtn, HinNm, TrkYmd and the hidden columns.
    ''' </summary>
    Private Sub SetEditor()
        If SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol) = False Then
            m_curEditor = Nothing
            Exit Sub
        End If

        Select Case m_curCol
            Case Is = enmCol.HinCd
                ' Product codes can be entered only on rows without TrkYmd, matching the lock
                ' SetSpdCellLock applies.
                If spdMaster.ActiveSheet.Cells(m_curRow, enmCol.TrkYmd).Text = "" Then
                    m_curEditor = txtItiranCd
                Else
                    m_curEditor = Nothing
                End If
            Case enmCol.Sunpou1 To enmCol.Sunpou4
                ' All numeric columns share txtItiranNum, so its field layout and limits are set
                ' again on each selection. For Sunpou the maximum 99999999 / 100 evaluates to
                ' 999999.99, with a minimum of 0.
                With txtItiranNum
                    .SetInputFields(6, 2, "")
                    .orgMaxValue = 99999999 / 100
                    .orgMinValue = 0
                End With
                m_curEditor = txtItiranNum
            ' StKaznSur limits are ±9999999, with decimals taken from gKetaSUR_SYOSU_DISP.
            Case Is = enmCol.StKaznSur
                With txtItiranNum
                    .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
                    .orgMaxValue = 9999999
                    .orgMinValue = -9999999
                End With
                m_curEditor = txtItiranNum
            ' StKaznJur uses the same ±9999999 limits, with decimals taken from
            ' gKetaJUR_SYOSU_DISP.
            Case Is = enmCol.StKaznJur
                With txtItiranNum
                    .SetInputFields(7, FK01.gKetaJUR_SYOSU_DISP, "")
                    .orgMaxValue = 9999999
                    .orgMinValue = -9999999
                End With
                m_curEditor = txtItiranNum
            ' StKaznKinNuki takes whole values of up to ten digits, ±9999999999.
            Case Is = enmCol.StKaznKinNuki
                With txtItiranNum
                    .SetInputFields(10, 0, "")
                    .orgMaxValue = 9999999999D
                    .orgMinValue = -9999999999D
                End With
                m_curEditor = txtItiranNum
            Case Else
                m_curEditor = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Runs when a code is chosen from the lookup of txtItiranCd. The code is searched with
    ''' FK02_Search_Hin; a hit copies HinNm, Sunpou1–4 and LotFl from FK02.gusrFK02_Hin, and a miss
    ''' empties the editor.
    ''' </summary>
    Private Sub txtItiranCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtItiranCd.SansyoSelected
        Const ProcName As String = "txtItiranCd_SansyoSelected"
        Dim ErrMsg As String = ""
        Dim HenkouFlg As Boolean = False

        Try
            With spdMaster.ActiveSheet
                Select Case m_curCol
                    Case enmCol.HinCd     '商品ｺｰﾄﾞ
                        If FK02.FK02_Search_Hin(m_curEditor.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0) = 0 Then
                            '見つかったとき
                            .Cells(m_curRow, enmCol.HinNm).Text = FK02.gusrFK02_Hin.HIN_NM
                            .Cells(m_curRow, enmCol.Sunpou1).Value = FK02.gusrFK02_Hin.SUNPOU_1
                            .Cells(m_curRow, enmCol.Sunpou2).Value = FK02.gusrFK02_Hin.SUNPOU_2
                            .Cells(m_curRow, enmCol.Sunpou3).Value = FK02.gusrFK02_Hin.SUNPOU_3
                            .Cells(m_curRow, enmCol.Sunpou4).Value = FK02.gusrFK02_Hin.SUNPOU_4
                            .Cells(m_curRow, enmCol.LotFl).Value = CInt(FK02.gusrFK02_Hin.LOT_FL)
                        Else
                            With CType(m_curEditor, Ctl_GcColorText)
                                .Text = ""
                                .Modified = False
                            End With
                        End If
                        ' HenkouFlg is set for every HinCd selection, found or not, so the row is
                        ' flagged and F5 enabled either way.
                        HenkouFlg = True
                End Select

                '変更フラグユーザーセット----

                If HenkouFlg = True Then
                    .Cells(m_curRow, enmCol.HenkoFlg).Value = "1"
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow

                    ' Editing the trailing entry row appends another, so one blank row always
                    ' stays below the last entry.
                    If m_curRow = .RowCount - 1 Then
                        SpdAddRow()
                    End If
                    SubChangeMode(MyMode.KakuteiChangeed)
                End If

            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A second handler on the same event copies m_Nm1 from the code box into HinNm.
    ''' </summary>
    Private Sub txtItiranCd_SansyoSelected2(ByRef sender As Object, ByVal Cd As String) Handles txtItiranCd.SansyoSelected
        With spdMaster.ActiveSheet
            Select Case m_curCol
                Case enmCol.HinCd     '商品ｺｰﾄﾞ
                    .Cells(m_curRow, enmCol.HinNm).Text = txtItiranCd.m_Nm1  '商品名
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Commits and hides the current editor. m_curEditor is cleared so a repeated call, such as
    ''' LeaveCell right after a key move, returns at once.
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Const ProcName As String = "HideEditor"

        Dim ErrMsg As String = ""

        Try
            If m_curEditor Is Nothing Then Exit Sub

            ' The value is committed before the editor is hidden and detached, because
            ' CellUpdateFromEditor reads m_curEditor, m_curRow and m_curCol.
            CellUpdateFromEditor()

            ' Focus moves to the grid before Hide so the editor is not the active control when it
            ' disappears.
            Me.ActiveControl = spdMaster
            m_curEditor.Hide()
            If PI_SpdFocus = True Then Me.ActiveControl = spdMaster
            m_curEditor = Nothing
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes the editor text into the current cell when it differs, looking up the product for
    ''' HinCd. Any change flags the row, colours its header, appends an entry row when needed and
    ''' enables F5.
    ''' </summary>
    Private Sub CellUpdateFromEditor()
        Const ProcName As String = "CellUpdateFromEditor"

        Dim ErrMsg As String = ""
        Dim HenkouFlg As Boolean = False

        Try
            If m_curEditor Is Nothing Then Exit Sub
            ' Moving focus to txtDummy and back makes the editor leave and regain focus before its
            ' Text is read.
            Me.ActiveControl = txtDummy
            Me.ActiveControl = m_curEditor


            With spdMaster.ActiveSheet
                ' Numbers are compared with thousands separators removed from the cell text. A
                ' cell showing "1,234" and an editor holding "1234" match, so no change is
                ' recorded.
                If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        HenkouFlg = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime Then
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), "/", "") <> Trim(m_curEditor.Text) Then
                        HenkouFlg = True
                        .Cells(m_curRow, m_curCol).Text = Com06_DayFmt(Trim(m_curEditor.Text))
                    End If
                Else
                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then

                        HenkouFlg = True

                        Select Case m_curCol
                            Case enmCol.HinCd     '商品ｺｰﾄﾞ
                                ' A new product code is kept only when FK02_Search_Hin finds it.
                                ' The product's name, Sunpou values and LotFl replace the row's
                                ' values first, then the code is written.
                                If FK02.FK02_Search_Hin(m_curEditor.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0) = 0 Then
                                    '見つかったとき
                                    .Cells(m_curRow, enmCol.HinNm).Text = FK02.gusrFK02_Hin.HIN_NM
                                    .Cells(m_curRow, enmCol.Sunpou1).Value = FK02.gusrFK02_Hin.SUNPOU_1
                                    .Cells(m_curRow, enmCol.Sunpou2).Value = FK02.gusrFK02_Hin.SUNPOU_2
                                    .Cells(m_curRow, enmCol.Sunpou3).Value = FK02.gusrFK02_Hin.SUNPOU_3
                                    .Cells(m_curRow, enmCol.Sunpou4).Value = FK02.gusrFK02_Hin.SUNPOU_4
                                    .Cells(m_curRow, enmCol.LotFl).Value = CInt(FK02.gusrFK02_Hin.LOT_FL)

                                    .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                                Else
                                    ' An unknown code empties the editor and resets the row's
                                    ' code, name, Sunpou values and LotFl. HenkouFlg is already
                                    ' set, so the row is still flagged as changed.
                                    With CType(m_curEditor, Ctl_GcCdBox)
                                        .Text = ""
                                        .Modified = False
                                    End With
                                    .Cells(m_curRow, m_curCol).Text = ""
                                    .Cells(m_curRow, enmCol.HinNm).Text = ""
                                    .Cells(m_curRow, enmCol.Sunpou1).Value = 0
                                    .Cells(m_curRow, enmCol.Sunpou2).Value = 0
                                    .Cells(m_curRow, enmCol.Sunpou3).Value = 0
                                    .Cells(m_curRow, enmCol.Sunpou4).Value = 0
                                    .Cells(m_curRow, enmCol.LotFl).Value = 0
                                End If
                            Case Else
                                .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        End Select
                    End If
                End If


                '変更フラグユーザーセット----

                If HenkouFlg = True Then
                    ' DbKousin selects rows by the "1" in the hidden HenkoFlg column, and the
                    ' header colour shows which rows will be sent.
                    .Cells(m_curRow, enmCol.HenkoFlg).Value = "1"
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow

                    If m_curRow = .RowCount - 1 Then
                        SpdAddRow()
                    End If
                    SubChangeMode(MyMode.KakuteiChangeed)
                End If
            End With


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region
#End Region

#Region "Formイベント処理"

#Region "マウスカーソルが載っている時の説明文表示処理"
    ''' <summary>
    ''' Shows a hint in lblSetumei for the button or search box that gains focus; buttons without a
    ''' hint here clear it.
    ''' </summary>
    Private Sub btnF5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                Handles btnF5.Enter, btnF6.Enter _
                                                , btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter _
                                                , btnF11.Enter, btnF12.Enter, txtSoukoCd.Enter, txtHinCd.Enter _
                                                , btnHyoji.Enter
        '処理ボタン設定
        If sender Is btnF5 Then
            lblSetumei.Text = "【登録】入力内容を保存します"

        ElseIf sender Is btnF6 Then
            lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"

        ElseIf sender Is btnF7 Then
            lblSetumei.Text = ""

        ElseIf sender Is btnF8 Then
            lblSetumei.Text = ""

        ElseIf sender Is btnF9 Then
            lblSetumei.Text = ""

        ElseIf sender Is btnF10 Then
            lblSetumei.Text = "【出力】エクセル出力、テキスト出力します"

        ElseIf sender Is btnF11 Then
            lblSetumei.Text = ""

        ElseIf sender Is btnF12 Then
            lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

        ElseIf sender Is txtSoukoCd Then
            lblSetumei.Text = "【倉庫】在庫登録する倉庫を指定します。必ず指定してください"

        ElseIf sender Is txtHinCd Then
            lblSetumei.Text = "【商品】指定した商品のみ表示されます"

        ElseIf sender Is btnHyoji Then
            lblSetumei.Text = "【表示】クリックすると指定した条件で一覧表示します"

        Else
            lblSetumei.Text = ""
        End If
    End Sub

#End Region
#End Region

#Region "一覧内キー操作イベント処理"
    ''' <summary>
    ''' Enter, arrow, Home and End keys in any in-grid editor go to FncItiranKeyDown; txtItiranNum
    ''' also routes its KeyDownArrow event there.
    ''' </summary>
    Private Sub ItiranEditor_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs _
                ) Handles txtItiranCd.KeyDown, txtItiranNum.KeyDown, txtItiranNum.KeyDownArrow, txtItiranDate.KeyDown

        '一覧keydown処理
        FncItiranKeyDown(sender, e)

    End Sub

    '一覧内でEnterを入力することによりカーソルを移動する。
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Const ProcName As String = "ProcessDialogKey"

        ' Only controls whose names start with "txtItiran" or "cboItiran" get this override. Tab
        ' then moves focus to the control after spdMaster rather than after the editor, and True
        ' marks the key as handled.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" _
            Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then

            Select Case keyData
                Case Keys.Tab
                    Call Me.SelectNextControl(spdMaster, True, True, True, True)
                Case Else
                    Return MyBase.ProcessDialogKey(keyData)
            End Select
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

        Return True

    End Function

    '一覧でのkeydown処理
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        ' Moves the editor between cells for Enter, arrow, Home and End pressed without modifiers.
        ' Each move hides the current editor first, committing its value, then shows the editor at
        ' the new cell. Returns e.Handled.
        Const ProcName As String = "FncItiranKeyDown"
        Dim tmpRow As Integer
        Dim tmpCol As Integer
        Dim ErrMsg As String = ""

        Try

            '準備-------------

            'ドロップダウン表示中
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
                Exit Try
            End If

            Select Case e.KeyCode
                Case Keys.Enter
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '次に移動
                        e.Handled = True

                        HideEditor()

                        ' Enter moves to whichever cell SubSearchNextCell picks after m_curRow,
                        ' m_curCol.
                        Call SpdComm.SubSearchNextCell(spdMaster.ActiveSheet, m_curRow, m_curCol _
                                                                , tmpRow, tmpCol)
                        ShowEditor(tmpRow, tmpCol)
                    End If

                Case Keys.Up
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '上に移動
                        If m_curRow = 0 Then Exit Try
                        e.Handled = True
                        HideEditor()
                        tmpRow = m_curRow - 1
                        tmpCol = m_curCol
                        ShowEditor(tmpRow, tmpCol)
                    End If

                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '下に移動
                        If m_curRow = spdMaster.ActiveSheet.RowCount - 1 Then Exit Try
                        e.Handled = True
                        HideEditor()
                        tmpRow = m_curRow + 1
                        tmpCol = m_curCol
                        ShowEditor(tmpRow, tmpCol)
                    End If

                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '左に移動
                        If m_curCol = 0 Then Exit Try

                        ' Left leaves the cell only when the caret is at position 0 with nothing
                        ' selected; otherwise the key just moves the caret inside the text.
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart <> 0 Or .SelectionLength <> 0 Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart <> 0 Or .SelectionLength <> 0 Then
                                    Exit Try
                                End If
                            End With
                        End If


                        e.Handled = True
                        HideEditor()

                        tmpRow = m_curRow
                        tmpCol = m_curCol

                        'spdMaster.GetNextVisibleColumn()と同等処理
                        For ii As Integer = m_curCol - 1 To 0 Step -1
                            If spdMaster.ActiveSheet.Columns(ii).Visible = True Then
                                tmpCol = ii
                                Exit For
                            End If
                        Next
                        ShowEditor(tmpRow, tmpCol)
                    End If
                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '右に移動
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        ' Right leaves the cell only when the caret is after the last character
                        ' with nothing selected.
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then
                                    Exit Try
                                End If
                            End With
                        End If


                        e.Handled = True
                        HideEditor()
                        tmpRow = m_curRow
                        tmpCol = m_curCol

                        'spdMaster.GetNextVisibleColumn()と同等処理
                        For ii As Integer = m_curCol + 1 To spdMaster.ActiveSheet.Columns.Count - 1
                            If spdMaster.ActiveSheet.Columns(ii).Visible = True Then
                                tmpCol = ii
                                Exit For
                            End If
                        Next

                        ShowEditor(tmpRow, tmpCol)
                    End If

                Case Keys.Home
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then Exit Try

                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart <> 0 Or .SelectionLength <> 0 Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart <> 0 Or .SelectionLength <> 0 Then
                                    Exit Try
                                End If
                            End With
                        End If

                        e.Handled = True
                        HideEditor()
                        tmpRow = m_curRow
                        ' Home jumps to HinCd, under the same caret rule as Left.
                        tmpCol = enmCol.HinCd
                        ShowEditor(tmpRow, tmpCol)
                    End If

                Case Keys.End
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then
                                    Exit Try
                                End If
                            End With
                        End If
                        e.Handled = True
                        HideEditor()
                        tmpRow = m_curRow
                        ' End jumps to StKaznKinNuki, under the same caret rule as Right.
                        tmpCol = enmCol.StKaznKinNuki
                        ShowEditor(tmpRow, tmpCol)
                    End If
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return e.Handled
    End Function

#End Region

#Region "一覧表示処理"
    ''' <summary>
    ''' Starts a list display. Returns 0 once the background read has started, and -255 when the
    ''' user keeps unsaved edits, no warehouse is given or an exception occurs.
    ''' bgWorkerHyoji_RunWorkerCompleted finishes the load.
    ''' </summary>
    Private Function FncShowItiran() As Integer
        Const ProcName As String = "FncShowItiran"

        Dim ErrMsg As String = ""

        Dim myRtn As Integer = -255

        Try
            ' Unsaved edits (F5 enabled) must be confirmed away first; answering No returns the
            ' editor to the grid's active cell.
            If btnF5.Enabled = True Then
                If System.Windows.Forms.MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "開始在庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                    = System.Windows.Forms.DialogResult.No Then
                    '変更行へカーソルを戻す
                    ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Exit Try
                End If
            End If

            ' HideEditor commits any open edit before the conditions are read.
            HideEditor()

            txtSoukoCd.CdCheck()
            txtHinCd.CdCheck()

            ' A warehouse is required; the product code may be empty.
            If txtSoukoCd.Text = "" Then
                MessageBox.Show("倉庫を指定してください", "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtSoukoCd
                Exit Try
            End If

            FK01.FK01_WriteOpeLog("表示", "倉庫コード：" & txtSoukoCd.Text & ", 在庫開始日: " & lblZaikoKaisiYmd.Text & ", 商品コード: " & txtHinCd.Text)

            lblSetumei.Text = ""
            ' The form stays disabled, with a wait cursor and progress animation, until
            ' bgWorkerHyoji_RunWorkerCompleted re-enables it. The Catch undoes this only when the
            ' worker never started.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            '一覧に表示しているデータを消す()
            spdMaster.ActiveSheet.RowCount = 0

            ' The grid was emptied just above, so the completion handler rebuilds it from m_ds
            ' alone.
            bgWorkerHyoji.RunWorkerAsync()

            myRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString & vbNewLine _
                & st.GetMethod.Name

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                ' Any error here leaves the screen in InitErr.
                SubChangeMode(MyMode.InitErr)
            End If

        End Try

        Return myRtn
    End Function

    ''' <summary>
    ''' Runs on the worker thread. It sets the warehouse and product codes on m_Joken, then reads
    ''' into a fresh m_ds. e.Result stays -255 unless ReadZaikoData returns a non-negative value.
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Const ProcName As String = "bgWorkerHyoji_DoWork"
        Dim ErrMsg As String = ""

        Try
            e.Result = -255

            With m_Joken
                .Initialize()
                .SoukoCd = txtSoukoCd.Text
                .HinCd = txtHinCd.Text
            End With
            m_ds = New DataSet
            If InventoryDataAccess.ReadZaikoData(m_ds, ErrMsg) < 0 Then Exit Try

            '終了--------
            e.Result = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub

    Private Sub bgWorkerHyoji_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        Const ProcName As String = "bgWorkerHyoji_RunWorkerCompleted"
        Dim ErrMsg As String = ""

        Try
            ' A failed read puts the screen into InitErr and calls FK01_FncToTopGamenEx with the
            ' form handle.
            If CInt(e.Result) < 0 Then
                '異常終了している場合はパラ設定エラー
                SubChangeMode(MyMode.InitErr)
                FK01.FK01_FncToTopGamenEx(Me.Handle, ErrMsg)
                Exit Try
            End If

            With spdMaster.ActiveSheet

                ' Creates one grid row per DataTable row and applies styles by range before any
                ' values are written, so the named styles format the numbers.
                .RowCount = Me.m_ds.Tables(0).Rows.Count()

                If .RowCount <> 0 Then
                    .Cells(0, enmCol.DelBtn, .RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                    .Cells(0, enmCol.HinCd, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    .Cells(0, enmCol.Sunpou1, .RowCount - 1, enmCol.Sunpou4).StyleName = C_STYLENAME_SUNPOU
                    .Cells(0, enmCol.StKaznSur, .RowCount - 1, enmCol.StKaznSur).StyleName = C_STYLENAME_SUR
                    .Cells(0, enmCol.StKaznJur, .RowCount - 1, enmCol.StKaznJur).StyleName = C_STYLENAME_JUR
                    .Cells(0, enmCol.StKaznKinNuki, .RowCount - 1, enmCol.StKaznKinNuki).StyleName = C_STYLENAME_INTEGER

                    For ii As Integer = 0 To m_ds.Tables(0).Rows.Count - 1 Step 1
                        Dim dr As DataRow = Me.m_ds.Tables(0).Rows(ii)
                        .Cells(ii, enmCol.HinCd).Text = CStr(dr("HIN_CD")).Trim()                      '商品ｺｰﾄﾞ
                        .Cells(ii, enmCol.HinNm).Text = CStr(dr("HIN_NM")).Trim()                      '商品名
                        .Cells(ii, enmCol.Sunpou1).Value = CDec(dr("SUNPOU_1"))                        '寸法１
                        .Cells(ii, enmCol.Sunpou2).Value = CDec(dr("SUNPOU_2"))                        '寸法２
                        .Cells(ii, enmCol.Sunpou3).Value = CDec(dr("SUNPOU_3"))                        '寸法３
                        .Cells(ii, enmCol.Sunpou4).Value = CDec(dr("SUNPOU_4"))                        '寸法長は４を入れる
                        .Cells(ii, enmCol.StKaznSur).Value = CDec(dr("SUR"))                           '開始員数
                        .Cells(ii, enmCol.StKaznJur).Value = CDec(dr("JUR"))                           '開始重量
                        .Cells(ii, enmCol.StKaznKinNuki).Value = CDec(dr("ZEIOFF"))                    '開始金額
                        ' A non-empty TrkYmd marks a stored row. SetSpdCellLock and SetEditor then
                        ' keep HinCd and Sunpou1–4 fixed, and DbKousin sends the row even when it
                        ' is marked for deletion.
                        .Cells(ii, enmCol.TrkYmd).Text = CDate(dr("TRK_YMD")).ToString( _
                                                                    "yyyy/MM/dd HH:mm:ss", _
                                                                    System.Globalization.DateTimeFormatInfo.InvariantInfo)              '登録日時
                        ' LotFl is kept in a hidden column so FncErrCheck can reject rows whose
                        ' value is 1.
                        .Cells(ii, enmCol.LotFl).Value = CInt(dr("LOT_FL"))                           'LOTフラグ

                    Next

                    ' !20100126:修正 戻り値判定追加(S)

                    If SetSpdCellLock(0, .RowCount - 1, ErrMsg) < 0 Then Exit Try

                    ' !20100126:修正 戻り値判定追加(E)

                End If
            End With


            '行追加------------
            If SpdAddRow() < 0 Then Exit Try

            ' The active cell is first set to HinNm and shown at (0, 0), then set to HinCd, before
            ' ShowEditor attaches the editor to row 0.
            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.HinNm)
            spdMaster.ShowActiveCell(0, 0)
            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.HinCd)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            ShowEditor(0, enmCol.HinCd)
            ' Kakutei is set after loading, so F5 stays out of use until the first edit.
            SubChangeMode(MyMode.Kakutei)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            'マウスカーソルをビジー→通常に()
            Me.Enabled = True
            ' Re-enables the form that FncShowItiran disabled, whether the load succeeded or
            ' failed.
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub


#End Region

#Region "F5処理(登録処理)"
    ''' <summary>
    ''' Commits the open edit, validates with FncErrCheck and starts bgWorkerKousin. enaPrg records
    ''' whether the worker started, so Finally restores the form only when it did not.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        Const ProcName As String = "SubF5Syori"
        Dim ErrMsg As String = ""
        Dim enaPrg As Boolean = False

        Try
            '前処理-------

            HideEditor()

            lblSetumei.Text = ""

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' A validation failure leaves with ErrMsg empty, because FncErrCheck has already shown
            ' its message and moved the editor.
            If FncErrCheck() < 0 Then Exit Try

            '更新処理-------
            enaPrg = True

            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If enaPrg = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try
    End Sub
#End Region

#Region "F6処理(取消処理)"
    ''' <summary>
    ''' Discards the list and returns to Init, asking first when edits are unsaved (F5 enabled),
    ''' with Yes as the default here. HideEditor runs first so an open edit counts toward the F5
    ''' state.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        Const ProcName As String = "SubF6Syori"
        Dim ErrMsg As String = ""

        Try
            '前処理-------

            HideEditor()

            '取消処理-------
            If btnF5.Enabled = True Then
                If System.Windows.Forms.MessageBox.Show _
                    ("表示内容を破棄してよろしいですか？", "開始在庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) _
                    = System.Windows.Forms.DialogResult.No Then
                    If m_curRow < 0 Then
                        '初期に戻す
                        ShowEditor(0, enmCol.HinCd)
                    Else
                        ShowEditor(m_curRow, m_curCol)
                    End If
                    Exit Try
                End If
            End If

            ' With RowCount at 0 there is no cell for ShowEditor, whose bounds check just returns.
            spdMaster.ActiveSheet.RowCount = 0
            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.HinNm)
            spdMaster.ShowActiveCell(0, 0)
            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.HinCd)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            ShowEditor(0, enmCol.HinCd)


            lblSetumei.Text = ""

            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "F7処理(ｲﾝﾎﾟｰﾄ処理)"
    ''' <summary>
    ''' Opens FRM_F02_003 modally. F7 shows InUse while it is open, and Finally sets it to CanUse
    ''' afterwards.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
        Const ProcName As String = "SubF7Syori"
        Dim ErrMsg As String = ""

        Try
            Dim myForm As New FRM_F02_003

            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)

            myForm.ShowDialog(Me)

            myForm.Dispose()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)
        End Try
    End Sub
#End Region

#Region "F8処理(削除処理)"
    Protected Overrides Sub SubF8Syori()
    End Sub
#End Region
#Region "F9処理(複写新規処理)"
    Protected Overrides Sub SubF9Syori()
    End Sub
#End Region

#Region "F10処理(エクセル出力処理)"
    ''' <summary>
    ''' Opens FRM_F02_002 modally after copying the current warehouse and product codes into its
    ''' boxes and running CdCheck on them. F10 shows InUse meanwhile and CanUse afterwards.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Const ProcName As String = "SubF10Syori"
        Dim ErrMsg As String = ""

        Try
            Dim myForm As New FRM_F02_002
            myForm.txtHinCd.Text = txtHinCd.Text
            myForm.txtHinCd.CdCheck()
            myForm.txtSoukoCd.Text = txtSoukoCd.Text
            myForm.txtSoukoCd.CdCheck()

            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)

            myForm.ShowDialog(Me)

            myForm.Dispose()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
        End Try
    End Sub
#End Region

#Region "F11処理(ＤＢ出力処理)"
    Protected Overrides Sub SubF11Syori()
    End Sub
#End Region

#Region "登録処理エラーチェック"
    ''' <summary>
    ''' Checks every row not marked for deletion, except the trailing entry row, and stops at the
    ''' first problem. Returns 0 when all rows pass; otherwise -255, after moving the editor to the
    ''' failing cell and showing the message.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Const ProcName As String = "FncErrCheck"
        Dim ErrMsg As String = ""
        Dim ii As Integer
        Dim myErrRow As Integer = -1
        Dim myErrCol As Integer = -1
        Dim myRtn As Integer = -255

        '2010.08.25：修正 入力チェック強化(S)
        Dim al As New System.Collections.Generic.List(Of String)
        Dim strAddList As String = ""
        '2010.08.25：修正 入力チェック強化(E)

        Try
            'チェック---------------
            With spdMaster.ActiveSheet
                For ii = 0 To .RowCount - 2
                    If CBool(.Cells(ii, enmCol.DelBtn).Value) = False Then
                        '商品ｺｰﾄﾞ
                        If .Cells(ii, enmCol.HinCd).Text = "" Then
                            ErrMsg = "商品ｺｰﾄﾞを入力して下さい。"
                            myErrRow = ii
                            myErrCol = enmCol.DelBtn
                            Exit Try
                            '2010.08.25：修正 入力チェック強化(S)
                        Else
                            ' The duplicate key joins the code and the four Sunpou cell texts with
                            ' hyphens, e.g. "A100-10.00-20.00-0.00-5.50". A later row with the
                            ' same texts is rejected, and rows marked for deletion never enter the
                            ' list.
                            strAddList = .Cells(ii, enmCol.HinCd).Text & "-" & .Cells(ii, enmCol.Sunpou1).Text & "-" & _
                                         .Cells(ii, enmCol.Sunpou2).Text & "-" & .Cells(ii, enmCol.Sunpou3).Text & "-" & _
                                         .Cells(ii, enmCol.Sunpou4).Text

                            If al.IndexOf(strAddList) <> -1 Then
                                ErrMsg = "指定された行の前に同じｺｰﾄﾞ、寸法が指定されています。" & vbCrLf & _
                                            "同じｺｰﾄﾞ、寸法の組み合わせを複数登録する事は出来ません。"
                                myErrRow = ii
                                myErrCol = enmCol.HinCd
                                Exit Try
                            End If

                            ' Rows whose LotFl is 1 cannot be saved from this screen.
                            If CInt(.Cells(ii, enmCol.LotFl).Value) = 1 Then
                                ErrMsg = "LOT商品は入出庫入力、またはLOT在庫登録から在庫を登録してください。"
                                myErrRow = ii
                                myErrCol = enmCol.DelBtn
                                Exit Try
                            End If

                            ' A key is recorded only after its row passes both checks, so later
                            ' rows are compared against accepted rows only.
                            al.Add(strAddList)
                            '2010.08.25：修正 入力チェック強化(E)
                        End If
                    End If
                Next    'For( i = 0 To .RowCount - 2
            End With

            myRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            ' For row errors the form is re-enabled, since SubF5Syori disabled it, and the editor
            ' moves to the failing cell before the message. ErrMsg is then cleared so the message
            ' is not shown twice.
            If myErrRow <> -1 And myErrCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                ShowEditor(myErrRow, myErrCol)
                If ErrMsg <> "" Then
                    MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ErrMsg = ""
                End If
            End If
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn
    End Function

#End Region

#Region "D/B更新処理"
    ''' <summary>
    ''' Builds a DataTable from every row with HenkoFlg 1 and passes it to Write_R31_SOUKO_HIN.
    ''' Returns 0 on success, -255 otherwise. It runs inside bgWorkerKousin_DoWork.
    ''' </summary>
    Private Function DbKousin() As Integer
        Const ProcName As String = "DbKousin"
        Dim ErrMsg As String = ""
        Dim ii As Integer
        Dim myRtn As Integer = -255

        Try

            '更新テーブルを作成（変更が行われているか否かに関係なく全件処理するため）-----
            Dim dt As New DataTable
            dt.Columns.Add("SOUKO_CD", GetType(String))
            dt.Columns.Add("DEL_CHECK", GetType(Boolean))
            dt.Columns.Add("HIN_CD", GetType(String))
            dt.Columns.Add("SUNPOU_1", GetType(Decimal))
            dt.Columns.Add("SUNPOU_2", GetType(Decimal))
            dt.Columns.Add("SUNPOU_3", GetType(Decimal))
            dt.Columns.Add("SUNPOU_4", GetType(Decimal))
            dt.Columns.Add("SUR", GetType(Decimal))
            dt.Columns.Add("JUR", GetType(Decimal))
            dt.Columns.Add("NAGASA", GetType(Decimal))
            dt.Columns.Add("ZEIOFF", GetType(Decimal))

            With spdMaster.ActiveSheet
                For ii = 0 To .RowCount - 1
                    ' Only rows flagged by an edit, a lookup or a delete mark are sent; unchanged
                    ' rows are left out.
                    If CInt(.Cells(ii, enmCol.HenkoFlg).Value) = 1 Then
                        Dim dr As DataRow = dt.NewRow

                        '新規表示行から作成--
                        dr("SOUKO_CD") = txtSoukoCd.Text '倉庫コード

                        ' DEL_CHECK carries the delete mark, so updates and deletions share one
                        ' row shape.
                        dr("DEL_CHECK") = CBool(.Cells(ii, enmCol.DelBtn).Value) '削除ﾁｪｯｸ

                        dr("HIN_CD") = .Cells(ii, enmCol.HinCd).Text '商品コード
                        dr("SUNPOU_1") = CDec(.Cells(ii, enmCol.Sunpou1).Value)
                        dr("SUNPOU_2") = CDec(.Cells(ii, enmCol.Sunpou2).Value)
                        dr("SUNPOU_3") = CDec(.Cells(ii, enmCol.Sunpou3).Value)
                        dr("SUNPOU_4") = CDec(.Cells(ii, enmCol.Sunpou4).Value)

                        dr("SUR") = CDec(.Cells(ii, enmCol.StKaznSur).Value) '開始在庫 員数
                        dr("JUR") = CDec(.Cells(ii, enmCol.StKaznJur).Value) '開始在庫 重量
                        ' NAGASA is derived rather than entered: SUR 3 with SUNPOU_4 5.50 gives
                        ' 16.50.
                        dr("NAGASA") = CDec(dr("SUR")) * CDec(dr("SUNPOU_4"))
                        dr("ZEIOFF") = CDec(.Cells(ii, enmCol.StKaznKinNuki).Value) '開始在庫 金額

                        '新規入力行か否か
                        If .Cells(ii, enmCol.TrkYmd).Text <> "" OrElse CBool(.Cells(ii, enmCol.DelBtn).Value) = False Then
                            dt.Rows.Add(dr)
                            If CBool(.Cells(ii, enmCol.DelBtn).Value) = False Then
                                FK01.FK01_WriteOpeLog("更新", "倉庫コード：" & txtSoukoCd.Text & ", 在庫開始日: " & lblZaikoKaisiYmd.Text & ", 商品コード: " & .Cells(ii, enmCol.HinCd).Text)
                            Else
                                FK01.FK01_WriteOpeLog("削除", "倉庫コード：" & txtSoukoCd.Text & ", 在庫開始日: " & lblZaikoKaisiYmd.Text & ", 商品コード: " & .Cells(ii, enmCol.HinCd).Text)
                            End If
                        End If
                    End If
                Next
            End With

            If InventoryDataAccess.Write_R31_SOUKO_HIN(dt, ErrMsg) < 0 Then Exit Try

            myRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return myRtn
    End Function
#End Region

#Region "更新処理(D/B更新＆再表示処理）"
    ''' <summary>
    ''' Runs DbKousin on the worker thread and hands its return value, 0 or -255, to the completion
    ''' handler.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Const ProcName As String = "bgWorkerKousin_DoWork"
        Dim ErrMsg As String = ""

        Try
            e.Result = -255


            Dim myRtn As Integer = -255

            'データベース更新-------------
            myRtn = DbKousin()
            e.Result = myRtn

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Const ProcName As String = "bgWorkerKousin_RunWorkerCompleted"
        Dim ErrMsg As String = ""

        Try
            ' -255 is DbKousin's failure value and also the default set at the start of DoWork. On
            ' success the list is cleared and the screen returns to Init rather than re-reading
            ' the data.
            If CInt(e.Result) = -255 Then
                '異常終了している場合はパラ設定エラー
                FK01.FK01_FncToTopGamenEx(Me.Handle, ErrMsg)
            Else
                'スプレッドクリア-----
                spdMaster.ActiveSheet.RowCount = 0
                spdMaster.ActiveSheet.SetActiveCell(0, enmCol.HinNm)
                spdMaster.ShowActiveCell(0, 0)
                spdMaster.ActiveSheet.SetActiveCell(0, enmCol.HinCd)
                spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                ShowEditor(0, enmCol.HinCd)

                lblSetumei.Text = ""

                SubChangeMode(MyMode.Init)
            End If
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString() & vbNewLine _
                & st.GetMethod.Name
        Finally
            'マウスカーソルをビジー→通常に
            Me.Enabled = True
            ' Restores the form that SubF5Syori disabled, in both outcomes.
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "開始在庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "共通イベント処理"

    ''' <summary>
    ''' Enter with a warehouse code moves to the next control. With no code it opens the code lookup
    ''' by passing an F4 key event to ShowSansyo.
    ''' </summary>
    Private Sub txtSoukoCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSoukoCd.KeyDown
        'Enterは入力時は１つ進める、未入力時は参照SHOW
        If e.KeyCode = Keys.Enter Then
            If txtSoukoCd.Text <> "" Then
                Call Me.SelectNextControl(txtSoukoCd, True, True, True, True)
                Exit Sub
            End If
            Call txtSoukoCd.ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.F4))
        End If
    End Sub

#End Region
End Class
