' Maintains a grid of unit-price master records: a background worker loads them into spdMaster,
' overlay editor controls are laid over the active cell for typing, and a second worker writes
' additions, updates and deletions in one transaction. Row state lives in the grid itself: the
' hidden HenkoFlg column marks edited rows, a blank TrkYmd marks rows not yet registered, the
' DelBtn check marks deletions, and with update rights one blank row is kept at the bottom for new
' input. m_curRow, m_curCol and m_curEditor tie the editor to its cell, so each move goes through
' HideEditor, which commits the text, before ShowEditor opens the next cell.
Option Explicit On
Option Strict On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.model
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Public Class FRM_M57_001
    Inherits FRM_COM01_001

#Region " 定数定義 "

    ''' <summary>
    ''' Screen states passed to SubChangeMode, which sets the function-key buttons for each one and
    ''' records the last state in m_mode.
    ''' </summary>
    Private Enum MyMode
        Init = 0
        InitErr
        ItiranChanged
    End Enum

    ''' <summary>
    ''' Column order of spdMaster: each value is a column index, so SetSpdDefine creates Cnter + 1 =
    ''' 10 columns, hides HenkoFlg (0) and Cnter (9), and the Home and End keys in FncItiranKeyDown
    ''' jump to the literal indices 1 and 9.
    ''' </summary>
    Public Enum enmCol
        HenkoFlg = 0
        DelBtn
        BnrCd
        Nm
        SurTanka
        JurTanka
        TrkYmd
        MntYmd
        Inpman
        Cnter
    End Enum

    Public Enum enmSht
        Bnr = 0
    End Enum

#End Region

#Region " 変数定義 "

    ''' <summary>
    ''' Named cell styles registered once in SetSpdDefine and then applied by name to loaded rows
    ''' and to each row added by SpdAddRow.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TANKA As String = "styTnk"

    ''' <summary>
    ''' Filled by bgWorkerHyoji_DoWork on the worker thread and read in
    ''' bgWorkerHyoji_RunWorkerCompleted once the worker has finished, so it must not be used
    ''' between RunWorkerAsync and completion.
    ''' </summary>
    Private m_BnrTankaData As List(Of CLS_M57_HinBnrTanka.gtypTanka)

    ''' <summary>
    ''' Cell the overlay editor belongs to; ShowEditor sets both, and HideEditor, ResizeEditor,
    ''' SetEditor and CellUpdateFromEditor act on this cell rather than on the spread's active cell.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer
    ''' <summary>
    ''' Overlay control currently open over the m_curRow, m_curCol cell, or Nothing when the cell is
    ''' read-only or has no editor; HideEditor commits its text and sets it back to Nothing.
    ''' </summary>
    Private m_curEditor As Control
    ''' <summary>
    ''' Set on mouse down in the spread so that spdMaster_Enter leaves focus on the clicked cell
    ''' instead of jumping to the open editor; Enter, EnterCell and LeaveCell clear it again.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False
    ''' <summary>
    ''' Column indices copied from enmCol in SetSpdDefine and used by ShowEditor,
    ''' CellUpdateFromEditor, FncErrCheck and the save code.
    ''' </summary>
    Private m_chgCol As Integer
    Private m_delCol As Integer
    Private m_cdCol As Integer
    Private m_trkCol As Integer

    ' 現在の画面状態を保持
    Private m_mode As MyMode

#End Region

    ''' <summary>
    ''' Sets up rights, layout, grid definition and the hidden editors; an exception is reported and
    ''' sets DialogResult to Abort, while a failing SetSpdDefine only leaves early after showing its
    ''' own message.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim wErrMsg As String = ""

        Try
            ' このコードを InitializeComponent() 呼び出しの後に追加して下さい。
            Me.Text = lblFrmTitle.Text

            lblSetumei.Text = ""

            m_curEditor = Nothing

            ' ユーザ権限取得
            m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1)  ' 表示
            ' The three rights flags are read once here and decide, for the life of the form, what
            ' SetSpdCellLock, ShowEditor, SpdAddRow and SubChangeMode allow.
            m_kengenUpd = FK01.FK01_Kengen_CanExecute(-1) ' 実行(更新)
            m_kengenPrn = FK01.FK01_Kengen_CanPrint(-1)  ' 印刷

            '「表示一覧」の非表示化
            pnl1.SendToBack()
            pnlSetumei.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            ' Sending the panels to the back before docking spdMaster with Fill lets the other
            ' docked panels claim their edges first, so the spread fills only the space that
            ' remains.
            spdMaster.Dock = DockStyle.Fill

            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' Data access object used for loading, checking and saving; it is created only after
            ' SetSpdDefine succeeds, so an early exit above leaves it unset.
            m_clsBnrTanka = New CLS_M57_HinBnrTanka(FK01.gcnnMain)

            m_BnrTankaData = New List(Of CLS_M57_HinBnrTanka.gtypTanka)

            ' The editors stay hidden until ShowEditor positions one over a cell.
            txtItiranMstCd.Visible = False
            txtItiranCd.Visible = False
            txtItiranNum.Visible = False

            ' The maximum length of 15 is also quoted to the user by ShowSetumei for the code
            ' column.
            Me.txtItiranCd.MaxLength = 15

            Dim NumCtl As Ctl_GcColorNum = Me.txtItiranNum

            ' Same range, 0 to 9999999, as the C_STYLENAME_TANKA currency style, so a value typed
            ' in the editor fits the cell it is written back to.
            NumCtl.orgMaxValue = 9999999
            NumCtl.orgMinValue = 0
            NumCtl.SetInputFields(7, FK01.gKetaTANKA_SYOSU_DISP, "")

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Registers the screen as the active program, restores the saved window geometry from the ini
    ''' section named after the form, then starts loading the grid.
    ''' </summary>
    Private Sub FRM_M57_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim wErrMsg As String = ""
        Dim wIniValue As String = ""

        Try

            ' A negative result ends loading before the grid is filled; any message the call
            ' returned in wErrMsg is shown in Finally.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, wErrMsg) < 0 Then
                Exit Sub
            End If

            '画面サイズを復元する
            If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", wIniValue) = 0) And (wIniValue <> "") Then
                ' FormClosing saves WindowState as its numeric text, so CStr of the enum matches
                ' it: Maximized is "2", Minimized is "1", Normal is "0".
                If wIniValue = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf wIniValue = CStr(FormWindowState.Minimized) Then
                    '画面がアイコン化されていた場合は再表示しない
                Else
                    ' Size and position are restored only for the Normal state, each key on its
                    ' own; a missing or empty key keeps the designer value.
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", wIniValue) = 0) And (wIniValue <> "") Then
                        Me.Width = CInt(wIniValue)
                    End If

                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", wIniValue) = 0) And (wIniValue <> "") Then
                        Me.Height = CInt(wIniValue)
                    End If

                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", wIniValue) = 0) And (wIniValue <> "") Then
                        Me.Top = CInt(wIniValue)
                    End If

                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", wIniValue) = 0) And (wIniValue <> "") Then
                        Me.Left = CInt(wIniValue)
                    End If
                End If
            Else
                'iniファイルが存在しない場合も何もしない
            End If

            ' Returns as soon as the worker has started; the grid is filled later in
            ' bgWorkerHyoji_RunWorkerCompleted.
            FncShowItiran()

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation only while F5 is enabled; within this form F5 is enabled only by
    ''' SubChangeMode(ItiranChanged) with update rights, so an unchanged screen closes without
    ''' asking.
    ''' </summary>
    Private Sub FRM_M57_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If Me.btnF5.Enabled = True Then
            If MessageBox.Show("終了してよろしいですか？", "商品分類単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                e.Cancel = True
                ' After a cancel the editor reopens on the last cell, or on row 0, column 2
                ' (BnrCd) when m_curRow is negative.
                If m_curRow < 0 Then
                    ShowEditor(0, 2)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If

        '画面サイズを保存する
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        ' These keys are read back by FRM_M57_001_Load from the same section; they are written on
        ' every close that is not cancelled.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
    End Sub

    Private Sub FRM_M57_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso Me.Enabled Then

        End If

    End Sub

#Region " スプレッド制御 "

    ''' <summary>
    ''' Configures spdMaster once: single-cell selection, the three named styles and the ten
    ''' columns; returns 0 on success, or -255 with the message already shown when a style cannot be
    ''' added or an exception occurs.
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        Dim wErrMsg As String = ""
        Dim wRtn As Integer = -255

        Try

            ' シート数を設定
            spdMaster.TabStripPolicy = TabStripPolicy.Always
            ' マウスホイール時のフォーカス移動を有効にする
            SpdComm.SetFocusIndicator(spdMaster)
            SpdComm.ChangeInputmap(spdMaster)
            spdMaster.SelectionBlockOptions = SelectionBlockOptions.None
            spdMaster.ActiveSheet.ReferenceStyle = ReferenceStyle.R1C1
            ' セル選択モード
            With spdMaster.ActiveSheet.Models.Selection
                ' One selected cell at a time keeps the spread's active cell in step with
                ' m_curRow, m_curCol and the overlay editor.
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With
            spdMaster.ActiveSheet.OperationMode = OperationMode.Normal

            ' スタイル設定
            If SpdComm.AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, wErrMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, wErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try
            ' The 0 and 9999999 bounds here match the numeric editor's range set in the
            ' constructor.
            If SpdComm.AddNamedStyle_Currency(spdMaster, _
                                                    C_STYLENAME_TANKA, _
                                                    FK01.gKetaTANKA_SYOSU_DISP, _
                                                    0, _
                                                    9999999, _
                                                    True, _
                                                    wErrMsg, _
                                                    True, _
                                                    True, _
                                                    True, _
                                                    CellHorizontalAlignment.Right, _
                                                    CellVerticalAlignment.Center, _
                                                    LeadingZero.Yes) <> 0 Then Exit Try

            ' スプレッドシート関係
            With spdMaster.ActiveSheet
                .ColumnCount = CInt(enmCol.Cnter) + 1
                ' Rows are added only later, by bgWorkerHyoji_RunWorkerCompleted and SpdAddRow.
                .RowCount = 0

                '非表示列
                .Columns(enmCol.HenkoFlg).Visible = False

                ' Cached indices used wherever the code reads the flag, delete, code and
                ' registration-date columns through a variable.
                m_chgCol = CInt(enmCol.HenkoFlg)
                m_delCol = CInt(enmCol.DelBtn)
                m_cdCol = CInt(enmCol.BnrCd)
                m_trkCol = CInt(enmCol.TrkYmd)

                .Columns(enmCol.Cnter).Visible = False

            End With

            wRtn = 0

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' Sets edit state for rows PI_FirstRow to PI_LastRow from the update right and from the TrkYmd
    ''' text of PI_FirstRow alone, so a multi-row call applies the first row's state to all rows.
    ''' With update rights: DelBtn editable, BnrCd editable only while TrkYmd is blank, SurTanka and
    ''' JurTanka editable, Nm and TrkYmd to Cnter read-only. Returns 0, or -255 with PO_ErrMsg set
    ''' and no message shown.
    ''' </summary>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, _
                                    ByVal PI_LastRow As Integer, _
                                    ByRef PO_ErrMsg As String _
                                    ) As Integer

        Dim ColS As Integer
        Dim ColE As Integer
        Dim wRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            '削除列
            If m_kengenUpd = True Or spdMaster.ActiveSheet.Cells(PI_FirstRow, CInt(enmCol.TrkYmd)).Text = "" Then
                ' Without update rights, the Else branch further down makes the whole range from
                ' DelBtn on read-only again after this step.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, CInt(enmCol.DelBtn), PI_LastRow, CInt(enmCol.DelBtn), SpdComm.genmCellState.Editable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, CInt(enmCol.DelBtn), PI_LastRow, CInt(enmCol.DelBtn)).Locked = False
            Else
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, CInt(enmCol.DelBtn), PI_LastRow, CInt(enmCol.DelBtn), SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, CInt(enmCol.DelBtn), PI_LastRow, CInt(enmCol.DelBtn)).Locked = True
            End If

            '入力可能列
            If m_kengenUpd = True Then
                '権限がある場合(以前に取得していたらロックする・・・他にこのコードを入力した行がある場合・・・ってことはないか)
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, CInt(enmCol.BnrCd), PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)

                '登録済のコードはロック
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, CInt(enmCol.TrkYmd)).Text <> "" Then
                    ' BnrCd to the last column was opened just above, so the narrower locks that
                    ' follow must come after it or they would be overwritten.
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, CInt(enmCol.BnrCd), PI_LastRow, CInt(enmCol.BnrCd), SpdComm.genmCellState.UnEditable_Skip)
                End If

                '名称は入力不可
                ColS = CInt(enmCol.Nm)
                ColE = CInt(enmCol.Nm)
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, ColS, PI_LastRow, ColE, SpdComm.genmCellState.UnEditable_Skip)

                '登録日時～更新回数は入力不可
                ColS = CInt(enmCol.TrkYmd)
                ColE = CInt(enmCol.Cnter)
                ' TrkYmd through Cnter holds the dates, input person and counter, which come only
                ' from the database.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, ColS, PI_LastRow, ColE, SpdComm.genmCellState.UnEditable_Skip)
            Else
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, CInt(enmCol.DelBtn), PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            End If

            wRtn = 0

        Catch ex As Exception
            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name
        End Try

        Return wRtn

    End Function

#End Region

#Region " 画面制御 "

    ''' <summary>
    ''' Sets the F5 to F11 buttons for a screen state and stores it in m_mode. F5 being enabled is
    ''' what FormClosing and SubF6Syori treat as unsaved changes, so Init turns it off and
    ''' ItiranChanged turns it on only with update rights.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim wErrMsg As String = ""

        Try
            Select Case PI_Mode

                Case MyMode.InitErr

                    ' After a failed load pnl1 is hidden and every button from F5 to F11 is
                    ' disabled.
                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Exit Select

                Case MyMode.Init
                    '一覧表示直後
                    SyoriBtnChg(SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    If m_kengenPrn = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                    Exit Select

                ' Only F5 and F10 are touched here; the other buttons keep the state Init gave
                ' them.
                Case MyMode.ItiranChanged
                    '一覧の内容を変更した時

                    If m_kengenUpd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                    End If
                    If m_kengenPrn = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If

                    Exit Select

                Case Else

                    wErrMsg = "入力パラメータが不正です。" & ControlChars.CrLf & "PI_Mode = " & CInt(PI_Mode) & "  SubChangeModeプロシージャ"

            End Select
            m_mode = PI_Mode

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region " スプレッド表示 "

    ''' <summary>
    ''' Starts a reload: disables the form, shows the progress display, clears all rows and hands
    ''' the fetch to bgWorkerHyoji. Returns 0 once the worker has started; the form is re-enabled by
    ''' bgWorkerHyoji_RunWorkerCompleted, or here in Catch when starting fails, for example while
    ''' the worker is still busy, which BackgroundWorker reports with an InvalidOperationException.
    ''' </summary>
    Private Function FncShowItiran() As Integer

        Dim wErrMsg As String = ""
        Dim wRtn As Integer = -255

        Try

            lblSetumei.Text = ""
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' Rows are cleared before the worker runs, so the grid stays empty until the
            ' completion handler fills it.
            spdMaster.ActiveSheet.RowCount = 0

            bgWorkerHyoji.RunWorkerAsync()

            wRtn = 0

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' A failed start leaves the screen in InitErr with F5 to F11 disabled.
                SubChangeMode(MyMode.InitErr)
            End If

        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' Runs on the worker thread and only fetches into m_BnrTankaData; e.Result becomes 0 on
    ''' success and stays -255 when GetHinBnrTanka returns a negative value or throws, which the
    ''' completion handler treats as a connection failure.
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        Dim wErrMsg As String = ""

        Try

            e.Result = -255

            ' データの取得
            If m_clsBnrTanka.GetHinBnrTanka(m_BnrTankaData, wErrMsg) < 0 Then
                Exit Try
            End If

            e.Result = 0

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the fetch: fills the grid from m_BnrTankaData, adds the blank
    ''' input row, focuses row 0 and sets Init mode. Its Finally re-enables the form on every path,
    ''' early exits included.
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        Dim wRtn As Integer = -255

        Dim wErrMsg As String = ""

        Try

            ' A negative result puts the screen into InitErr and calls FK01_FncToTopGamenEx; the
            ' grid stays empty.
            If CInt(e.Result) < 0 Then

                'プロジェクトＤＢに接続できない場合
                SubChangeMode(MyMode.InitErr)
                FK01.FK01_FncToTopGamenEx(Me.Handle, wErrMsg)

                Exit Try
            End If

            ' With neither display nor update rights the data is withheld, and SpdAddRow below
            ' adds nothing without update rights, so the grid ends empty.
            If m_kengenHyj = False And m_kengenUpd = False Then
                MessageBox.Show("権限がないのでデータを表示できません", "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' 取得したデータを一覧に設定
                With spdMaster.ActiveSheet

                    .ColumnCount = CInt(enmCol.Cnter) + 1

                    ' One grid row per fetched record: 3 records give rows 0 to 2, and SpdAddRow
                    ' then makes row 3 the blank input row.
                    .RowCount = m_BnrTankaData.Count

                    '取得データあり    
                    If .RowCount <> 0 Then

                        '行全体が編集不可能な列
                        .Cells(0, CInt(enmCol.DelBtn), .RowCount - 1, CInt(enmCol.DelBtn)).StyleName = C_STYLENAME_DELCHK
                        ' The text style covers BnrCd to the last column first and the currency
                        ' style is applied after it, so SurTanka and JurTanka end up with the
                        ' currency style.
                        .Cells(0, CInt(enmCol.BnrCd), .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                        .Cells(0, CInt(enmCol.SurTanka), .RowCount - 1, CInt(enmCol.JurTanka)).StyleName = C_STYLENAME_TANKA

                        Dim cnt As Integer
                        For cnt = 0 To m_BnrTankaData.Count - 1

                            ' Every enmCol value is 0 or more, so each of these tests passes and
                            ' every column is written.
                            If CInt(enmCol.BnrCd) <> -1 Then
                                .Cells(cnt, CInt(enmCol.BnrCd)).Text = Trim(m_BnrTankaData(cnt).CD)
                            End If

                            If CInt(enmCol.Nm) <> -1 Then
                                .Cells(cnt, CInt(enmCol.Nm)).Text = Trim(m_BnrTankaData(cnt).NM)
                            End If

                            If CInt(enmCol.SurTanka) <> -1 Then
                                ' Prices go in through Value so the currency cell type formats
                                ' them; dates and input person go in as text.
                                .Cells(cnt, CInt(enmCol.SurTanka)).Value = m_BnrTankaData(cnt).SUR_URI_TNK_NUKI
                            End If

                            If CInt(enmCol.JurTanka) <> -1 Then
                                .Cells(cnt, CInt(enmCol.JurTanka)).Value = m_BnrTankaData(cnt).JUR_URI_TNK_NUKI
                            End If

                            If CInt(enmCol.TrkYmd) <> -1 Then
                                .Cells(cnt, CInt(enmCol.TrkYmd)).Text = m_BnrTankaData(cnt).TRK_YMD
                            End If

                            If CInt(enmCol.MntYmd) <> -1 Then
                                .Cells(cnt, CInt(enmCol.MntYmd)).Text = m_BnrTankaData(cnt).MNT_YMD
                            End If

                            If CInt(enmCol.Inpman) <> -1 Then
                                .Cells(cnt, CInt(enmCol.Inpman)).Text = m_BnrTankaData(cnt).INPMAN
                            End If

                            If CInt(enmCol.Cnter) <> -1 Then
                                ' Cnter sits in the hidden column and is sent back on update by
                                ' KousinHinBnrTanka.
                                .Cells(cnt, CInt(enmCol.Cnter)).Value = m_BnrTankaData(cnt).CNTER
                            End If

                        Next cnt

                        ' Locks all loaded rows in one call, decided from row 0's TrkYmd.
                        If SetSpdCellLock(0, .RowCount - 1, wErrMsg) < 0 Then
                            Exit Try
                        End If

                    End If

                End With
            End If

            '一行追加
            If SpdAddRow() < 0 Then
                Exit Try
            End If

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            Ani_ProgressRev1.EndDsp()

            If spdMaster.ActiveSheet.RowCount > 0 Then
                ' １行目の削除列にフォーカスを設定
                spdMaster.ActiveSheet.SetActiveCell(0, CInt(enmCol.Nm))
                spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdMaster.ActiveSheet.SetActiveCell(0, CInt(enmCol.DelBtn))
                spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                ShowEditor(0, CInt(enmCol.DelBtn))
                ShowSetumei(0, CInt(enmCol.DelBtn))
            End If

            ' Init disables F5, so a freshly loaded grid counts as unchanged.
            SubChangeMode(MyMode.Init)

            wRtn = 0

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            Ani_ProgressRev1.EndDsp()

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region " スプレッドイベント "

    ''' <summary>
    ''' A click on a button-type cell, here the DelBtn check, re-applies the row's locks and colour
    ''' and counts as a change, which enables F5 when update rights exist.
    ''' </summary>
    Private Sub spdMaster_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spdMaster.ButtonClicked

        SetLineBackColor(e.Row)
        SubChangeMode(MyMode.ItiranChanged)

    End Sub

    ''' <summary>
    ''' Keeps the editor aligned with its cell whenever a column width or row height changes.
    ''' </summary>
    Private Sub spdMaster_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ResizeEditor()
    End Sub

    Private Sub spdMaster_RowHeightChanged(sender As Object, e As RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' Keyboard entry into the spread hands focus to the open editor; after a mouse click the focus
    ''' is left on the clicked cell.
    ''' </summary>
    Private Sub spdMaster_Enter(sender As Object, e As EventArgs) Handles spdMaster.Enter
        If m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing AndAlso m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                Me.ActiveControl = m_curEditor
            End If
        End If
        m_SpdMouseDownFlg = False
        ShowSetumei(m_curRow, m_curCol)
    End Sub

    ''' <summary>
    ''' Opens the overlay editor for the entered cell; LeaveCell has committed and closed the
    ''' previous one.
    ''' </summary>
    Private Sub spdMaster_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdMaster.EnterCell

        m_SpdMouseDownFlg = False

        ShowEditor(e.Row, e.Column)

    End Sub

    Private Sub spdMaster_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMaster.KeyDown
        Call FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' Leaving a cell commits the editor text into its cell through HideEditor and
    ''' CellUpdateFromEditor.
    ''' </summary>
    Private Sub spdMaster_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spdMaster.LeaveCell
        m_SpdMouseDownFlg = False
        HideEditor(True)
    End Sub

    ''' <summary>
    ''' Frozen columns do not move on horizontal scrolling, so only an editor on a scrolling column
    ''' is repositioned; ResizeEditor closes it when its cell leaves the view.
    ''' </summary>
    Private Sub spdMaster_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spdMaster.LeftChange

        '水平スクローする場合は後ろの子画面クリックイベントは発生しない？
        If m_curEditor IsNot Nothing Then
            If m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If

    End Sub

    Private Sub spdMaster_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMaster.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' Same rule as LeftChange, for frozen rows and vertical scrolling.
    ''' </summary>
    Private Sub spdMaster_TopChange(sender As Object, e As TopChangeEventArgs) Handles spdMaster.TopChange
        If m_curEditor IsNot Nothing Then
            If m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
                ResizeEditor()
            End If
        End If

    End Sub

#End Region

#Region " エディットコントロール表示 "

    ''' <summary>
    ''' Makes PI_Row, PI_Col the current cell and, where rights and cell state allow, lays the
    ''' matching editor over it; positions outside the sheet do nothing. Without update rights, or
    ''' on BnrCd of a registered row, the cell becomes active but no editor opens, and Finally
    ''' leaves focus on spdMaster.
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Dim wErrMsg As String = ""

        Try
            If PI_Row >= 0 And PI_Row < spdMaster.ActiveSheet.RowCount And PI_Col >= 0 And PI_Col < spdMaster.ActiveSheet.ColumnCount Then

                ' The help line is refreshed only when the cell actually changes.
                If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                    m_curCol = PI_Col
                    m_curRow = PI_Row
                    ShowSetumei(PI_Row, PI_Col)
                End If

                ' Cleared before any early exit so that a later HideEditor does not commit into a
                ' cell that has no open editor.
                m_curEditor = Nothing

                spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
                spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                ' A blank TrkYmd marks a row not yet registered, where the code can still be
                ' typed; once registered, the code column stays locked here and in SetEditor.
                If spdMaster.ActiveSheet.Cells(PI_Row, m_trkCol).Text = "" Then
                    If m_kengenUpd = False Then
                        Exit Sub
                    End If
                Else
                    If m_kengenUpd = False Then
                        Exit Sub
                    End If
                    If PI_Col = m_cdCol Then
                        'すでに登録されている場合コードはロック
                        Exit Sub
                    End If
                End If

                SetEditor()

                If m_curEditor Is Nothing Then
                    Exit Sub
                Else
                    If TypeOf (m_curEditor) Is Ctl_GcColorCombo Then
                    ElseIf TypeOf (m_curEditor) Is Ctl_GcColorNum Then
                        ' The numeric editor takes the cell value through CDec; an empty cell
                        ' gives Nothing, which CDec turns into 0.
                        CType(m_curEditor, Ctl_GcColorNum).Value = CDec(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)
                    Else
                        m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
                    End If
                End If

                Dim wCellRec As Drawing.Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, PI_Row, PI_Col)

                ' The editor sits 2 pixels inside the cell on each side: a cell at (50, 30) sized
                ' 100 by 20 gives an editor at (52, 32) sized 96 by 16.
                m_curEditor.Top = wCellRec.Top + 2
                m_curEditor.Left = wCellRec.Left + 2
                m_curEditor.Width = wCellRec.Width - 4
                m_curEditor.Height = wCellRec.Height - 4
                m_curEditor.BringToFront()
                m_curEditor.Show()
                Me.ActiveControl = m_curEditor

            End If
        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Focus ends on the editor if one opened, otherwise on the spread, also after the
            ' early exits above.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If

        End Try

    End Sub

#End Region

#Region " エディットコントロールの表示位置の移動・サイズ変更 "

    ''' <summary>
    ''' Follows the current cell after scrolling or resizing: a rectangle with Left or Top of 0 or
    ''' less is taken as out of view and closes the editor, committing its text; otherwise the
    ''' editor is moved, or reopened through ShowEditor if it had been closed.
    ''' </summary>
    Private Sub ResizeEditor()
        'editor_GotFocus時の処理と同様(サイズの取り方が異なるのかセル・エディタで位置が揃わない為)
        Dim wCellRec As Drawing.Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)

        If wCellRec.Left <= 0 Or wCellRec.Top <= 0 Then
            HideEditor()
        Else
            If m_curEditor Is Nothing Then
                ShowEditor(m_curRow, m_curCol)
            Else
                m_curEditor.Top = wCellRec.Top + 2
                m_curEditor.Left = wCellRec.Left + 2
                m_curEditor.Width = wCellRec.Width - 4
                m_curEditor.Height = wCellRec.Height - 4
            End If
        End If

    End Sub

#End Region

#Region " エディットコントロール設定 "

    ''' <summary>
    ''' Chooses the overlay control for m_curRow, m_curCol: the code editor for BnrCd of an
    ''' unregistered row, the numeric editor for SurTanka and JurTanka, otherwise Nothing. DelBtn
    ''' gets no overlay, so its check is toggled directly in the spread.
    ''' </summary>
    Private Sub SetEditor()

        If SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol) = False Then
            ' データなし/入力不可の場合
            m_curEditor = Nothing
        Else
            Select Case m_curCol

                Case CInt(enmCol.BnrCd)

                    If spdMaster.ActiveSheet.Cells(m_curRow, CInt(enmCol.TrkYmd)).Text = "" Then
                        m_curEditor = txtItiranMstCd
                    Else
                        'すでに登録されている場合コードはロック
                        m_curEditor = Nothing
                    End If

                Case CInt(enmCol.SurTanka), CInt(enmCol.JurTanka)
                    m_curEditor = txtItiranNum

                Case Else
                    m_curEditor = Nothing

            End Select
        End If

    End Sub

#End Region

#Region " エディットコントロール非表示 "

    ''' <summary>
    ''' Commits and closes the current overlay editor; with no editor it does nothing. Focus moves
    ''' to spdMaster before Hide is called on the editor.
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim wErrMsg As String = ""

        Try

            If m_curEditor Is Nothing Then
                Exit Try
            End If

            CellUpdateFromEditor()

            Me.ActiveControl = spdMaster
            m_curEditor.Hide()
            If PI_SpdFocus = True Then
                Me.ActiveControl = spdMaster
            End If
            ' Clearing the reference stops ResizeEditor and CellUpdateFromEditor from acting on an
            ' editor that is already closed.
            m_curEditor = Nothing

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub



#End Region

#Region " エディットコントロールからセルへの反映 "

    ''' <summary>
    ''' Copies the editor text into the m_curRow, m_curCol cell and, when it differs, marks the row:
    ''' HenkoFlg becomes "1", the row header is coloured, ItiranChanged enables F5 and, on the last
    ''' row, a new blank row is appended.
    ''' </summary>
    Private Sub CellUpdateFromEditor()

        Dim wErrMsg As String = ""
        Dim wChangeFlg As Boolean = False

        Try

            If m_curEditor Is Nothing Then
                Exit Try
            End If

            ' Moving focus to txtDummy and back takes the editor through its leave and enter
            ' events before its text is read.
            Me.ActiveControl = txtDummy

            Me.ActiveControl = m_curEditor

            With spdMaster.ActiveSheet
                ' For the code editor, CdCheck runs first and its m_Nm1 is written to the next
                ' column, Nm, whether or not the code itself changed.
                If m_curEditor.Name = "txtItiranMstCd" Then
                    txtItiranMstCd.CdCheck()
                    .Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Nm1
                End If

                If TypeOf (m_curEditor) Is Ctl_GcColorNum Then
                    ' Commas are removed from the cell text before comparing: a cell showing
                    ' "1,200" matches an editor text of "1200", so nothing is flagged.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        wChangeFlg = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                Else
                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                        wChangeFlg = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                End If

                If wChangeFlg = True Then
                    .Cells(m_curRow, m_chgCol).Value = "1"
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                    ' Typing into the trailing blank row turns it into a data row, so another
                    ' blank row is appended to keep one at the end.
                    If m_curRow = .RowCount - 1 Then

                        SpdAddRow()

                    End If

                    SubChangeMode(MyMode.ItiranChanged)
                End If

            End With

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region " スプレッド操作関連 "

    ''' <summary>
    ''' Applies the DelBtn state of PI_Row: a checked row is made read-only from BnrCd to the end,
    ''' shaded with SpdComm.spdDeathRowBackColor and marked changed in its header, while an
    ''' unchecked row gets its normal locks back from SetSpdCellLock.
    ''' </summary>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)

        Dim wErrMsg As String = ""
        Dim wPoint As New List(Of Drawing.Point)

        Try

            With spdMaster.ActiveSheet
                ' An empty check cell gives Nothing, which CBool reads as False.
                If CBool(.Cells(PI_Row, CInt(enmCol.DelBtn)).Value) = True Then
                    '削除
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, CInt(enmCol.BnrCd), PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(PI_Row, CInt(enmCol.BnrCd), PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                    .RowHeader.Rows(PI_Row).BackColor = FK01.gcolorChangeRow
                Else
                    If SetSpdCellLock(PI_Row, PI_Row, wErrMsg) < 0 Then
                        Exit Try
                    End If
                End If
            End With

        Catch ex As Exception
            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name
        Finally
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "●一覧操作処理"

#Region "行追加"

    ''' <summary>
    ''' Appends the blank input row with the same styles as loaded rows, prices of 0 and Cnter "0",
    ''' then locks it as a new row. Without update rights it adds nothing and still returns 0, which
    ''' callers treat as success.
    ''' </summary>
    Private Function SpdAddRow() As Integer

        Dim wErrMsg As String = ""
        Dim wRtn As Integer = -255

        Try

            If m_kengenUpd = False Then
                wRtn = 0
                Exit Try
            End If

            With spdMaster.ActiveSheet

                '行の追加
                .AddRows(spdMaster.ActiveSheet.RowCount, 1)
                '追加された行
                Dim wRows As Integer = .RowCount - 1

                .Cells(wRows, CInt(enmCol.DelBtn)).StyleName = C_STYLENAME_DELCHK
                .Cells(wRows, CInt(enmCol.BnrCd), wRows, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                .Cells(wRows, CInt(enmCol.SurTanka), wRows, CInt(enmCol.JurTanka)).StyleName = C_STYLENAME_TANKA

                ' Prices start at 0, so a new row saved without a typed price is inserted with 0.
                .Cells(wRows, CInt(enmCol.SurTanka), wRows, CInt(enmCol.JurTanka)).Value = 0

                ' A counter of 0 is what a new row carries into KousinHinBnrTanka.
                .Cells(wRows, CInt(enmCol.Cnter)).Text = "0"

                If SetSpdCellLock(wRows, wRows, wErrMsg) < 0 Then
                    Exit Try
                End If

            End With

            wRtn = 0

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return wRtn

    End Function

#End Region

#End Region

    ''' <summary>
    ''' Fills lblSetumei with help text for column PI_Col; PI_Row is not used, and columns without a
    ''' case, such as the hidden HenkoFlg, clear the label.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Select Case PI_Col

            Case CInt(enmCol.DelBtn)
                '削除
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"

            ' The length quoted here is read from txtItiranCd.MaxLength, set to 15 in the
            ' constructor.
            Case CInt(enmCol.BnrCd)
                '鋼種CD
                lblSetumei.Text = "【ｺｰﾄﾞ】新規登録時のみ半角英数字" & txtItiranCd.MaxLength & "文字まで指定できます。登録後の変更はできません"

            Case CInt(enmCol.Nm)
                '鋼種名
                lblSetumei.Text = "【名称】鋼種名です"

            Case CInt(enmCol.SurTanka)
                '員数単価
                lblSetumei.Text = "【員数単価】員数単価を入力します"

            Case CInt(enmCol.JurTanka)
                '重量単価
                lblSetumei.Text = "【重量単価】重量単価を入力します"

            Case CInt(enmCol.TrkYmd)
                '登録日時
                lblSetumei.Text = "【登録日時】登録日時です"

            Case CInt(enmCol.MntYmd)
                '更新日時
                lblSetumei.Text = "【更新日時】最終更新日時です"

            Case CInt(enmCol.Inpman)
                '登録担当者
                lblSetumei.Text = "【登録担当者】このデータを登録した担当者のコードです"

            Case CInt(enmCol.Cnter)
                lblSetumei.Text = "【更新回数】更新された回数です"

            Case Else
                lblSetumei.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' Shows help text when a function-key button gets focus, chosen by the control's name; F7 to
    ''' F10 give an empty line.
    ''' </summary>
    Private Sub btnF5_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter

        Select Case CType(sender, Control).Name

            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"

            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"

            Case "btnF7"
                lblSetumei.Text = ""

            Case "btnF8"
                lblSetumei.Text = ""

            Case "btnF9"
                lblSetumei.Text = ""

            Case "btnF10"
                lblSetumei.Text = ""

            Case "btnF11"
                lblSetumei.Text = "出力"

            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            Case Else
                lblSetumei.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' Enter in the code editor first checks the code; if the check leaves it empty, the key is
    ''' consumed and the lookup is opened with an F4 key event instead of moving on. Every other key
    ''' in the overlay editors goes to FncItiranKeyDown.
    ''' </summary>
    Private Sub txtItiran_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItiranMstCd.KeyDown, txtItiranNum.KeyDown, txtItiranNm.KeyDown
        Dim wErrMsg As String = ""

        Try

            If Me.ActiveControl.Name = "txtItiranMstCd" And e.KeyCode = Keys.Enter Then
                txtItiranMstCd.CdCheck()
                If txtItiranMstCd.Text = "" Then
                    e.Handled = True
                    txtItiranMstCd.ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.F4))
                    Exit Sub
                End If
            End If

            Call FncItiranKeyDown(sender, e)

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name
        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Tab inside an overlay editor, recognised by a name whose first 9 characters are txtItiran or
    ''' cboItiran, moves to the control after spdMaster in tab order and returns True so the base
    ''' form does not handle it as well; other keys go to the base implementation.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean

        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            'spdMaster上の入力中のコントロール

            'これのちリターンキーを押すのと同じイベントが発生するから・・・タブだけfalse?
            If keyData = Keys.Tab Then
                'タブでの移動無し
                'これのちリターンキーを押すのと同じイベントが発生するから・・・タブだけfalse?
                SelectNextControl(spdMaster, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        End If

        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Grid navigation shared by the spread and the overlay editors: unmodified Enter, arrow, Home
    ''' and End keys commit the current editor with HideEditor and open the target cell with
    ''' ShowEditor. Nothing happens while a drop-down is open. Returns e.Handled, which is True only
    ''' when a move was made.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        Dim wErrMsg As String = ""
        Dim NextRow As Integer
        Dim NextCol As Integer

        Try
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
                Exit Try
            End If

            Select Case e.KeyCode

                Case Windows.Forms.Keys.Enter

                    '右移動は編集中の動作を邪魔するから・・・

                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then

                        e.Handled = True

                        HideEditor(True)

                        '非表示列もあるから
                        With spdMaster
                            ' SubSearchNextCell picks the next cell, skipping hidden columns, and
                            ' returns it through NextRow and NextCol.
                            SpdComm.SubSearchNextCell(.ActiveSheet, m_curRow, m_curCol, NextRow, NextCol)
                        End With
                        ShowEditor(NextRow, NextCol)

                    End If

                Case Windows.Forms.Keys.Up

                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then

                        ' At row 0 the key is left unhandled, so nothing moves.
                        If m_curRow = 0 Then
                            Exit Try
                        End If

                        e.Handled = True
                        HideEditor(True)
                        NextRow = m_curRow - 1
                        NextCol = m_curCol
                        ShowEditor(NextRow, NextCol)

                    End If

                Case Windows.Forms.Keys.Down

                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then

                        ' On the last row, the blank input row when update rights exist, Down does
                        ' nothing.
                        If m_curRow = spdMaster.ActiveSheet.RowCount - 1 Then
                            Exit Try
                        End If

                        e.Handled = True
                        HideEditor(True)
                        NextRow = m_curRow + 1
                        NextCol = m_curCol
                        ShowEditor(NextRow, NextCol)

                    End If

                Case Windows.Forms.Keys.Left

                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curCol = 0 Then
                            Exit Try
                        End If

                        'エディタの文字移動にかかってしまう場合がある
                        If TypeOf sender Is Ctl_GcColorText Then
                            ' In a text editor Left leaves the cell only with the caret at
                            ' position 0 and nothing selected; otherwise it moves the caret inside
                            ' the text.
                            Dim txt As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
                            If txt.SelectionStart <> 0 Or txt.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        End If

                        e.Handled = True
                        HideEditor(True)
                        NextRow = m_curRow
                        NextCol = m_curCol

                        Dim SearchCol As Integer
                        ' Scans left for the nearest visible column; from DelBtn (1) the only
                        ' column left is the hidden HenkoFlg (0), so NextCol stays 1 and the same
                        ' cell reopens.
                        For SearchCol = (m_curCol - 1) To 0 Step -1
                            If spdMaster.ActiveSheet.Columns(SearchCol).Visible = True Then
                                NextCol = SearchCol
                                Exit For
                            End If
                        Next SearchCol

                        ShowEditor(NextRow, NextCol)

                    End If

                Case Windows.Forms.Keys.Right

                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then

                        'スタイル的に選択されることはないが・・・
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If

                        'エディタの文字移動にかかってしまう場合がある
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim txt As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
                            ' Right leaves the cell only with the caret after the last character:
                            ' for "ABC" the caret must be at 3 with nothing selected.
                            If txt.SelectionStart <> txt.Text.Length Or txt.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        End If

                        e.Handled = True
                        HideEditor(True)
                        NextRow = m_curRow
                        NextCol = m_curCol

                        Dim SearchCol As Integer
                        ' Scans right for the next visible column; if none is found, NextCol keeps
                        ' the current column.
                        For SearchCol = (m_curCol + 1) To spdMaster.ActiveSheet.Columns.Count - 1
                            If spdMaster.ActiveSheet.Columns(SearchCol).Visible = True Then
                                NextCol = SearchCol
                                Exit For
                            End If
                        Next SearchCol

                        ShowEditor(NextRow, NextCol)

                    End If

                Case Windows.Forms.Keys.Home

                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then

                        If m_curCol = 0 Then
                            Exit Try
                        End If

                        'エディタの文字移動にかかってしまう場合がある
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim txt As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
                            If txt.SelectionStart <> 0 Or txt.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim txt As Ctl_GcColorNum = CType(sender, Ctl_GcColorNum)
                            If txt.SelectionStart <> 0 Or txt.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        End If

                        e.Handled = True
                        HideEditor(True)
                        NextRow = m_curRow
                        ' Column 1 is DelBtn, the first visible column.
                        NextCol = 1

                        ShowEditor(NextRow, NextCol)

                    End If

                Case Windows.Forms.Keys.End

                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then

                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If

                        'エディタの文字移動にかかってしまう場合がある
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim txt As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
                            If txt.SelectionStart <> txt.Text.Length Or txt.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim txt As Ctl_GcColorNum = CType(sender, Ctl_GcColorNum)
                            If txt.SelectionStart <> txt.Text.Length Or txt.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        End If

                        e.Handled = True
                        HideEditor(True)
                        NextRow = m_curRow
                        ' Column 9 is enmCol.Cnter, the last column.
                        NextCol = 9

                        ShowEditor(NextRow, NextCol)

                    End If

            End Select

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name
        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return e.Handled

    End Function


#Region " F5 更新 "

    ''' <summary>
    ''' Save: commits the open editor, blocks the form and validates with FncErrCheck; only if that
    ''' passes does bgWorkerKousin write the changes. On a validation failure Exit Sub still runs
    ''' Finally, which re-enables the form because wAsyncStart is still False.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Dim wErrMsg As String = ""
        Dim wAsyncStart As Boolean = False

        Try

            ' The editor must be committed first so its last input is in the grid when FncErrCheck
            ' and KousinHinBnrTanka read it.
            HideEditor(True)

            lblSetumei.Text = ""
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            wAsyncStart = True
            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Once the worker has started, bgWorkerKousin_RunWorkerCompleted restores the form
            ' instead.
            If wAsyncStart = False Then
                Me.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

        End Try

    End Sub

#End Region
#Region " F6 取消 "
    ''' <summary>
    ''' Cancel: commits the editor, asks for confirmation only while F5 shows unsaved changes, then
    ''' reloads everything from the database, dropping the edits.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        Dim wErrMsg As String = ""

        Try

            HideEditor(True)

            If (btnF5.Enabled = True) Then
                If MessageBox.Show("入力内容を破棄し、再読み込みを行います。よろしいですか？", "商品分類単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                    ' Same editor restore as in FormClosing when the user keeps the edits.
                    If m_curRow < 0 Then
                        ShowEditor(0, 2)
                    Else
                        ShowEditor(m_curRow, m_curCol)
                    End If
                    Exit Sub
                End If
            End If

            FncShowItiran()

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region
#Region " F7 F11 使用不可 "
    Protected Overrides Sub SubF7Syori()


    End Sub
    Protected Overrides Sub SubF11Syori()


    End Sub
#End Region
#Region " F8  "

    Protected Overrides Sub SubF8Syori()

    End Sub

#End Region

#Region " F9  "

    Protected Overrides Sub SubF9Syori()

    End Sub

#End Region

#Region " F10 出力 "

    ''' <summary>
    ''' Opens FRM_M57_002 modally while F10 shows as in use, and sets F10 back to usable afterwards
    ''' whether or not an error occurred.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim wErrMsg As String = ""
        Dim f As FRM_M57_002

        Try

            f = New FRM_M57_002()
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
            f.ShowDialog(Me)
            f.Dispose()

        Catch ex As Exception
            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name
        Finally
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
        End Try


    End Sub

#End Region


    ''' <summary>
    ''' Checks unregistered, unchecked rows before saving: the code must be filled in, must not
    ''' exist already according to GetOneHinBnrTanka, and must not repeat an earlier row's code.
    ''' Registered rows are not checked. Returns 0 when all pass, else -255 after showing the
    ''' message; for a row error the form is re-enabled and the editor opened on the offending code
    ''' cell first.
    ''' </summary>
    Private Function FncErrCheck() As Integer

        Dim wErrMsg As String = ""
        Dim wRtn As Integer = -255
        Dim wRow As Integer
        Dim wErrRow As Integer = -1
        Dim wErrCol As Integer = -1
        Dim wBnr As New CLS_M57_HinBnrTanka.gtypTanka
        Dim wCdList As New List(Of String)

        Try
            'コードは重複しないこと
            'コードはマスタに存在しないこと

            With spdMaster.ActiveSheet

                '最終行以外(なにもない行)
                For wRow = 0 To .RowCount - 2
                    ' The loop ends at RowCount - 2 to skip the trailing blank row: with 5 rows,
                    ' rows 0 to 3 are checked.
                    If .Cells(wRow, m_trkCol).Text = "" Then  '登録行？
                        '「新規追加」分
                        If CBool(.Cells(wRow, m_delCol).Value) <> True Then
                            '追加指定
                            If .Cells(wRow, m_cdCol).Text = "" Then
                                wErrMsg = FK01.gstrHIN_BNR1 & "ｺｰﾄﾞを入力して下さい。"
                                wErrRow = wRow
                                wErrCol = m_cdCol
                                Exit Try
                            End If

                            ' A negative count is a lookup failure whose message is already in
                            ' wErrMsg; a count of 0 is treated as the code already being in the
                            ' master.
                            Dim wGetCnt As Integer = m_clsBnrTanka.GetOneHinBnrTanka(.Cells(wRow, m_cdCol).Text, wBnr, wErrMsg)

                            If wGetCnt < 0 Then
                                Exit Try
                            End If

                            If wGetCnt = 0 Then
                                wErrMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & _
                                          "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & _
                                          "画面に同じｺｰﾄﾞが表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & _
                                          "一度、画面を閉じてから再度開いてください。"
                                wErrRow = wRow
                                wErrCol = m_cdCol
                                Exit Try
                            End If

                            ' wCdList holds the codes of earlier new rows; matching is on the
                            ' exact cell text, so codes differing only in letter case count as
                            ' different.
                            If wCdList.IndexOf(.Cells(wRow, m_cdCol).Text) <> -1 Then
                                wErrMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されています。" & vbCrLf & _
                                          "同じｺｰﾄﾞで登録する事は出来ません。"
                                wErrRow = wRow
                                wErrCol = m_cdCol
                                Exit Try

                            End If
                            wCdList.Add(.Cells(wRow, m_cdCol).Text)
                        Else
                            '追加→削除の時は何もしない
                        End If

                    Else
                        ' Edited or deleted registered rows need no check here; KousinHinBnrTanka
                        ' decides what to write for them.
                        If CBool(.Cells(wRow, m_delCol).Value) <> True Then
                            Select Case CInt(.Cells(wRow, m_chgCol).Value)
                                Case 1
                                    '変更の時は何もしない
                            End Select
                        Else
                            '追加行以外を削除する時は何もしない
                        End If
                    End If
                Next wRow

            End With

            wRtn = 0

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name


        Finally

            ' A row error shows the message after moving to the cell, then clears wErrMsg so the
            ' check below does not show it a second time; other errors are shown once, below.
            If wErrRow <> -1 And wErrCol <> -1 Then
                Me.Enabled = True
                spdMaster.Focus()
                ShowEditor(wErrRow, wErrCol)
                If wErrMsg <> "" Then
                    MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    wErrMsg = ""
                End If
            End If

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' Runs on the bgWorkerKousin thread and turns each row except the trailing blank one into a
    ''' write instruction: unregistered and unchecked becomes Add, registered and checked becomes
    ''' Del, registered with HenkoFlg 1 becomes Upd, and anything else, such as a new row later
    ''' checked for deletion, is skipped. The list goes to HinBnrTankaWriteList; returns 0 or -255.
    ''' </summary>
    Private Function KousinHinBnrTanka() As Integer

        Dim wErrMsg As String = ""
        Dim wRow As Integer
        Dim wWriteInfo As New List(Of CLS_M57_HinBnrTanka.gtypTanka)
        Dim wBnrTkInfo As New CLS_M57_HinBnrTanka.gtypTanka
        Dim wRtn As Integer = -255

        Try

            With spdMaster.ActiveSheet

                '最終行以外(なにもない行は書き込まない)
                For wRow = 0 To .RowCount - 2
                    ' Initialize runs at the start of each row, before KousinSiji is tested
                    ' against 0 below.
                    wBnrTkInfo.Initialize()
                    If .Cells(wRow, m_trkCol).Text = "" Then  '登録行？
                        '「新規追加」分
                        If CBool(.Cells(wRow, m_delCol).Value) <> True Then
                            '追加指定
                            wBnrTkInfo.KousinSiji = MstDef.defKousin.Add
                        End If
                    Else
                        '(変更)・削除指定分
                        If CBool(.Cells(wRow, m_delCol).Value) = True Then
                            '削除指定
                            wBnrTkInfo.KousinSiji = MstDef.defKousin.Del
                        Else
                            ' HenkoFlg holds "1" once CellUpdateFromEditor saw a change; CInt
                            ' reads an empty cell as 0, so unedited registered rows are skipped.
                            If CInt(.Cells(wRow, m_chgCol).Value) = 1 Then
                                '変更指定
                                wBnrTkInfo.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If
                    End If

                    If wBnrTkInfo.KousinSiji <> 0 Then
                        '何かしら更新指定ありの行
                        wBnrTkInfo.CD = .Cells(wRow, CInt(enmCol.BnrCd)).Text

                        ' A Del entry carries only the code; prices, input person and counter are
                        ' filled in for Add and Upd.
                        If wBnrTkInfo.KousinSiji = MstDef.defKousin.Add Or wBnrTkInfo.KousinSiji = MstDef.defKousin.Upd Then
                            '追加，変更
                            wBnrTkInfo.SUR_URI_TNK_NUKI = CDec(.Cells(wRow, CInt(enmCol.SurTanka)).Value)
                            wBnrTkInfo.JUR_URI_TNK_NUKI = CDec(.Cells(wRow, CInt(enmCol.JurTanka)).Value)

                            ' MNT_YMD is sent empty, INPMAN comes from FK01.gstrInpMan and CNTER
                            ' is the counter loaded with the row, 0 for new rows.
                            wBnrTkInfo.MNT_YMD = ""
                            wBnrTkInfo.INPMAN = FK01.gstrInpMan
                            wBnrTkInfo.CNTER = CInt(.Cells(wRow, CInt(enmCol.Cnter)).Value)

                        End If

                        wWriteInfo.Add(wBnrTkInfo)
                    End If

                Next wRow

            End With

            If HinBnrTankaWriteList(wWriteInfo, wErrMsg) < 0 Then
                Exit Try
            End If

            wRtn = 0

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' Writes every entry of PI_WriteData in list order inside one transaction, dispatching on
    ''' KousinSiji to FncDelete, FncInsert or FncUpdate. A missing or empty list returns 0 without
    ''' opening a transaction. The first nonzero result stops the loop with PO_ErrMsg from that
    ''' call, and Finally rolls back; 0 is returned only after a successful commit.
    ''' </summary>
    Private Function HinBnrTankaWriteList(ByRef PI_WriteData As List(Of CLS_M57_HinBnrTanka.gtypTanka), _
                                          ByRef PO_ErrMsg As String _
                                          ) As Integer

        Dim wRowCnt As Integer
        Dim wBnrTk As CLS_M57_HinBnrTanka.gtypTanka
        Dim wStart As Boolean = False
        Dim wRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            If PI_WriteData Is Nothing OrElse PI_WriteData.Count = 0 Then
                wRtn = 0
                Exit Try
            End If

            If m_clsBnrTanka.m_Com01.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' wStart marks an open transaction from here until the commit succeeds.
            wStart = True

            For wRowCnt = 0 To PI_WriteData.Count - 1

                wBnrTk = PI_WriteData.Item(wRowCnt)

                Select Case wBnrTk.KousinSiji

                    Case MstDef.defKousin.Del
                        '削除
                        If m_clsBnrTanka.FncDelete(wBnrTk.CD, False, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        If m_clsBnrTanka.FncInsert(wBnrTk, False, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd

                        If m_clsBnrTanka.FncUpdate(wBnrTk, False, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If

                End Select

            Next wRowCnt

            If m_clsBnrTanka.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            wStart = False

            wRtn = 0

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            ' A rollback happens only when the transaction was begun and not committed, because
            ' wStart is cleared right after a successful commit.
            If wRtn <> 0 And wStart = True Then
                Call m_clsBnrTanka.m_Com01.RollBack()
                wStart = False
            End If

        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' Runs the save on the worker thread; e.Result carries KousinHinBnrTanka's 0 or -255 to the
    ''' completion handler.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork

        Dim wErrMsg As String = ""

        Try
            'スレッドが起動時に実行

            e.Result = -255
            Dim wRtn As Integer = -255

            wRtn = KousinHinBnrTanka()

            e.Result = wRtn

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name
        Finally

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged
        'スレッドが途中経過したときに実行

    End Sub

    ''' <summary>
    ''' On the UI thread after the save: -255 calls FK01_FncToTopGamenEx, any other result reloads
    ''' the grid through FncShowItiran, which rebuilds the rows from the database and returns the
    ''' screen to Init mode. Finally restores the cursor, the progress display and the form's
    ''' enabled state.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        'スレッドが完了時に実行

        Dim wErrMsg As String = ""
        Dim wRtn As Integer = -255
        Dim wResult As Integer = -255

        Try
            wResult = CInt(e.Result)

            If wResult = -255 Then
                '失敗ならプロジェクトDBが接続できないか
                FK01.FK01_FncToTopGamenEx(Me.Handle, wErrMsg)

            Else
                '一覧再表示
                wRtn = FncShowItiran()

            End If

        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim stfrm As StackFrame
            stfrm = stack.GetFrame(0)
            wErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
             stfrm.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
             stfrm.GetMethod().Name

        Finally

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, "商品分類単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub


End Class
