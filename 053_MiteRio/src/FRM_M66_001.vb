' Maintains the component list of one finished product: the user enters a product code, the
' existing components are loaded in the background into a spreadsheet grid, edited through overlay
' editor controls, checked, and saved in one database transaction. SubChangeMode moves the form
' between modes and decides which function keys are usable from the user's permissions and from
' whether lblMode shows new (新規) or edit (修正). Text and number columns are not typed into the
' cells directly: ShowEditor places one of three hidden controls over the active cell, and
' HideEditor writes its text back through CellUpdateFromEditor, which also looks up product data
' and appends a blank entry row. The shared fields m_curRow, m_curCol and m_curEditor tie these
' handlers together, so the navigation handlers hide the old editor before showing the next.
' Loading and saving run on BackgroundWorkers, and the form stays disabled until their completion
' handlers enable it again.
Imports FarPoint.Win.Spread
Imports System.ComponentModel
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType

Imports GrapeCity.Win
Imports GrapeCity.Win.Editors

Public Class FRM_M66_001

    Inherits FRM_COM01_001

    ''' <summary>
    ''' Screen states handled by SubChangeMode: InitErr disables the screen after a failed load,
    ''' Init waits for a finished-product code, and Kakutei shows the loaded grid. Changed has no
    ''' branch there and falls into the invalid-parameter message.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Kakutei = 2
        Changed = 3
    End Enum

    ''' <summary>
    ''' Grid column indexes. The loader's completion handler applies styles with literal indexes 0,
    ''' 1, 2 to 5 and 6 that assume this order, so reordering members means changing those lines
    ''' too. Cnter is hidden and holds 1 for rows read from the database and -1 for rows added on
    ''' screen.
    ''' </summary>
    Public Enum enmCol
        DelBtn = 0
        HinCd = 1
        Sunpou_1 = 2
        Sunpou_2 = 3
        Sunpou_3 = 4
        Sunpou_4 = 5
        Insu = 6
        HinNm = 7
        HinNm2 = 8
        Cnter = 9
    End Enum

    ''' <summary>
    ''' Named cell styles registered once in SetSpdDefine and assigned per row in SpdAddRow and when
    ''' loading; only the names have to match between registration and use.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_SUR As String = "styInsu"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"

    ''' <summary>
    ''' Filled by the background load: empty when the product has no components yet, which means new
    ''' mode; otherwise the completion handler reads only the first entry's counter and body lines.
    ''' </summary>
    Private m_kouseiHin As New List(Of CLS_M66_Kousei.gtypKouseiHd)

    ''' <summary>
    ''' Row and column of the cell that owns the overlay editor; ShowEditor updates them, and the
    ''' other editor methods read them instead of the grid's active cell.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer

    ''' <summary>
    ''' Overlay control now placed over the current cell, or Nothing when the cell has no editor or
    ''' the editor has been hidden; HideEditor writes its text back before clearing it.
    ''' </summary>
    Private m_curEditor As Control
    ''' <summary>
    ''' Set by MouseDown so spdMeisai_Enter can tell a click from keyboard focus; the Enter,
    ''' EnterCell and LeaveCell handlers reset it.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False
    ' True while the current cell's editor is hidden because the cell is scrolled out of view.
    Private m_editorScrolledOut As Boolean = False

    Private m_mode As MyMode

    ''' <summary>
    ''' Finished-product code latched when loading starts, or replaced by the copy dialog; saving
    ''' writes under this code and validation rejects a component equal to it.
    ''' </summary>
    Private m_kanseiHinCd As String
    ''' <summary>
    ''' Set from the loaded header, or to -1 for a new or copied product; KousinKouseiHin passes it
    ''' on as CNTER.
    ''' </summary>
    Private m_kanseihinCnter As Integer

    ''' <summary>
    ''' Builds the grid before creating the data-access objects and leaves the overlay editors
    ''' hidden. Errors are collected into one message and end the dialog with Abort.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        Dim strErrMsg As String = ""

        Try

            Me.Text = lblFrmTitle.Text

            m_curEditor = Nothing

            ''権限セット
            m_kengenHyj = FK01_Kengen_CanSyokai(-1)
            m_kengenAdd = FK01_Kengen_CanAdd(-1)
            m_kengenEdt = FK01_Kengen_CanEdit(-1)
            m_kengenDel = FK01_Kengen_CanDelete(-1)

            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            spdMeisai.Dock = System.Windows.Forms.DockStyle.Fill

            ' SetSpdDefine has already shown its own message on failure, so the constructor just
            ' returns, leaving m_clsKousei and m_clsHin unset.
            If SetSpdDefine() <> 0 Then Exit Sub

            ' Both data-access objects use the global connection gcnnMain; the save transaction in
            ' KouseiHinWriteList is opened through m_clsKousei.
            m_clsKousei = New CLS_M66_Kousei(gcnnMain)
            m_clsHin = New CLS_M52_Hin(gcnnMain)

            ' The three overlay editors start hidden; ShowEditor shows one at a time over the
            ' current cell.
            txtItiranHinCd.Visible = False
            txtItiranKouseiSur.Visible = False
            txtItiranSunpou.Visible = False

            With Me.txtItiranSunpou
                ' 99999999 / 100 uses VB's floating division and gives 999999.99, the same upper
                ' bound as the size column style registered in SetSpdDefine.
                .orgMaxValue = 99999999I / 100I
                .orgMinValue = 0I
                .SetInputFields(6, 2, "")
            End With

            With Me.txtItiranKouseiSur
                .orgMaxValue = 9999999I
                .orgMinValue = 0I
                .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            End With

            ' Clearing the code and running CdCheck on the empty text starts the form with an
            ' empty finished-product field that can be typed into.
            txtKanseiHinCd.Text = ""
            txtKanseiHinCd.CdCheck()

            txtKanseiHinCd.ReadOnly = False

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name


        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort     '呼出し元画面にAbortして抜けたことを知らせる。
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Registers this form, restores its saved window placement from the program's ini file and
    ''' enters Init mode. A negative FK01_UpdateActivePG result leaves before Init mode, with a
    ''' message only if the call filled strErrMsg.
    ''' </summary>
    Private Sub FRM_M66_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim strErrMsg As String = ""
        Dim WK_DATA As String = ""

        Try
            If FK01_UpdateActivePG(gstrPgID, MyBase.Handle, strErrMsg) < 0 Then Exit Sub

            ''ショートカットキー設定
            Call CtlDef.SetShortcuts(Me, GcShortcut1, {"txtKanseiHinCd", "txtItiranSunpou", "txtItiranHinCd", "txtItiranKouseiSur"}, True)

            'ウィンドウ状態復元
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", WK_DATA) = 0 And WK_DATA <> "" Then
                ' The state is stored as CStr of the enum, which is its numeric text, so Maximized
                ' is saved as "2". A stored Minimized state restores neither the state nor the
                ' size; any other state restores the saved size and position.
                If WK_DATA = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf WK_DATA = CStr(FormWindowState.Minimized) Then
                Else
                    ' Each value is applied only when the read succeeds and returns text, so a
                    ' missing key keeps the designer value.
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", WK_DATA) = 0 And WK_DATA <> "" Then
                        Me.Width = CInt(WK_DATA)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", WK_DATA) = 0 And WK_DATA <> "" Then
                        Me.Height = CInt(WK_DATA)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", WK_DATA) = 0 And WK_DATA <> "" Then
                        Me.Top = CInt(WK_DATA)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", WK_DATA) = 0 And WK_DATA <> "" Then
                        Me.Left = CInt(WK_DATA)
                    End If
                End If
            End If

            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' SubChangeMode makes F5 usable only in Kakutei mode with save permission, and confirmation is
    ''' asked only while btnF5 is enabled. Answering No cancels the close and puts the editor back
    ''' on the current cell, or on row 0, column 1 when no row is current.
    ''' </summary>
    Private Sub FRM_M66_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If btnF5.Enabled Then
            If MessageBox.Show("終了してよろしいですか？", "構成品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                e.Cancel = True
                If m_curRow < 0 Then
                    ShowEditor(0, 1)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If
        ' Placement is written on each confirmed close, including the numeric window state that
        ' Load compares against.
        FK01_WriteOpeLog("終了", "")
        'ウィンドウ状態保存 
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

    End Sub

    ''' <summary>
    ''' Form-level KeyDown: Enter on cboKouseiHinFl jumps into the grid at the product-code cell of
    ''' row 0. It returns early while GetCustomControlIsDroppedDown reports the sender as dropped
    ''' down, or while the form is disabled during a load or save.
    ''' </summary>
    Private Sub FRM_M66_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If GetCustomControlIsDroppedDown(sender) Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.Name
                    Case "cboKouseiHinFl"
                        e.Handled = True
                        Me.ActiveControl = Me.spdMeisai
                        ShowEditor(0, enmCol.HinCd)
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Configures the grid once: single-cell selection, R1C1 references, four named styles and ten
    ''' columns with Cnter hidden. Returns 0 on success and -255 otherwise; a failing style helper
    ''' fills WK_ERR_MSG, Exit Try skips the rest, and the Finally shows the message here, so
    ''' callers only check the status.
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        Dim WK_ERR_MSG As String = ""
        Dim WK_ERR_STS As Integer = -255

        Try
            With spdMeisai
                .TabStripPolicy = Spread.TabStripPolicy.Always
                SetFocusIndicator(spdMeisai)
                ChangeInputmap(spdMeisai)
                .SelectionBlockOptions = SelectionBlockOptions.None
                .ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                With .ActiveSheet.Models.Selection
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                End With

                .ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                If AddNamedStyle_CheckBox(spdMeisai, C_STYLENAME_DELCHK, WK_ERR_MSG, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try
                If AddNamedStyle_Text(spdMeisai, C_STYLENAME_TEXT, WK_ERR_MSG, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try
                If AddNamedStyle_Currency(spdMeisai, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, WK_ERR_MSG, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then Exit Try
                If AddNamedStyle_Currency(spdMeisai, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, 0, 9999999, True, WK_ERR_MSG, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then Exit Try

                With .ActiveSheet
                    .ColumnHeader.Cells(0, CInt(enmCol.HinNm2)).Text = gstrKIKAKU_TITLE
                    .ColumnCount = 10
                    ' No rows exist until a product is loaded; the loader and SpdAddRow create
                    ' them.
                    .RowCount = 0
                    .Columns(CInt(enmCol.Cnter)).Visible = False
                End With

                WK_ERR_STS = 0

            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' エラーメッセージを表示
            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_ERR_STS

    End Function

    ''' <summary>
    ''' Restores the normal editing states for a block of rows. Order matters: the range from HinCd
    ''' to the last column is made editable first, then HinNm and HinNm2 are overridden as
    ''' read-only; swapping the two calls would leave the name columns editable. Returns 0, or -255
    ''' with the exception text in PO_ErrMsg.
    ''' </summary>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim WK_FirstCol As Integer
        Dim WK_LastCol As Integer

        Dim WK_ERR_STS As Integer = -255

        Try
            PO_ErrMsg = ""

            With spdMeisai
                SetCellState(.ActiveSheet, PI_FirstRow, CInt(enmCol.DelBtn), PI_LastRow, CInt(enmCol.DelBtn), genmCellState.Editable_Skip)
                ' The delete check box is unlocked explicitly so it stays clickable in the grid,
                ' because SetEditor gives that column no overlay editor.
                .ActiveSheet.Cells(PI_FirstRow, CInt(enmCol.DelBtn), PI_LastRow, CInt(enmCol.DelBtn)).Locked = False

                SetCellState(.ActiveSheet, PI_FirstRow, CInt(enmCol.HinCd), PI_LastRow, .ActiveSheet.ColumnCount - 1, genmCellState.Editable_NoSkip)

                WK_FirstCol = CInt(enmCol.HinNm)
                WK_LastCol = CInt(enmCol.HinNm2)

                SetCellState(.ActiveSheet, PI_FirstRow, WK_FirstCol, PI_LastRow, WK_LastCol, genmCellState.UnEditable_Skip)

            End With

            WK_ERR_STS = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return WK_ERR_STS

    End Function

    ''' <summary>
    ''' Applies a screen state: visibility of the key and detail areas and which function keys are
    ''' usable. Kakutei reads lblMode.Text, so callers must set the mode label (新規 or 修正) before
    ''' switching; the loader and the copy handler both do so. F7 and F8 are out of use in every
    ''' branch.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim WK_ERR_MSG As String = ""

        Try

            Select Case PI_Mode
                Case MyMode.InitErr

                    pnl1.Visible = False

                    lblMode.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init

                    grpKey.Visible = True
                    grpMeisai.Visible = False

                    lblMode.Visible = False

                    txtKanseiHinCd.ReadOnly = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    ' Output (F10) is offered in Init mode only with view permission.
                    If m_kengenHyj = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = Me.txtKanseiHinCd

                Case MyMode.Kakutei

                    txtKanseiHinCd.ReadOnly = True

                    ' Save is allowed for a new product only with add permission and for an
                    ' existing one only with edit permission; the label text is the only thing
                    ' that tells the two cases apart here.
                    If (lblMode.Text = "新規" And m_kengenAdd = True) Or (lblMode.Text = "修正" And m_kengenEdt = True) Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If

                    ' Cancel (F6) is usable whenever a product is shown, whatever the permissions.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)

                    If m_kengenDel = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    End If

                    If m_kengenHyj = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    ' Copy (F11) needs add permission because it creates a new product.
                    If m_kengenAdd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                Case Else
                    ' Any other value, Changed included, only builds this message.
                    WK_ERR_MSG = "入力パラメータが不正です。" & vbCrLf &
                               "PI_Mode = " & PI_Mode & "  " &
                               "SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#Region " spdMeisai関係処理 "
    ''' <summary>
    ''' The delete column is the only check box style, so a click there re-applies the row's editing
    ''' state and colour from the new check value.
    ''' </summary>
    Private Sub spdMeisai_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spdMeisai.ButtonClicked
        SetLineBackColor(e.Row)
        SetBuhinSur()
    End Sub

    ''' <summary>
    ''' Column and row size changes move the overlay editor so it keeps covering the current cell.
    ''' </summary>
    Private Sub spdMeisai_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles spdMeisai.ColumnWidthChanged
        ResizeEditor()
    End Sub

    Private Sub spdMeisai_RowHeightChanged(sender As Object, e As RowHeightChangedEventArgs) Handles spdMeisai.RowHeightChanged
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' Keyboard entry into the grid forwards focus to the visible, enabled overlay editor so typing
    ''' continues in it; after a mouse click the flag is set and the grid keeps focus so the click
    ''' can choose a cell. The flag is cleared either way.
    ''' </summary>
    Private Sub spdMeisai_Enter(sender As Object, e As EventArgs) Handles spdMeisai.Enter
        If m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible = True Then
                    If m_curEditor.Enabled = True Then
                        Me.ActiveControl = m_curEditor
                    End If
                End If
            End If
        End If
        m_SpdMouseDownFlg = False

        ' Refreshes the help text for the stored cell even when focus arrives from another
        ' control.
        ShowSetumei(m_curRow, m_curCol)

    End Sub

    ''' <summary>
    ''' Entering a cell places the matching overlay editor, while LeaveCell hides and commits the
    ''' previous one.
    ''' </summary>
    Private Sub spdMeisai_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdMeisai.EnterCell
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column)
    End Sub

    Private Sub spdMeisai_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMeisai.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' Leaving a cell commits the overlay editor's text back to the grid through HideEditor.
    ''' </summary>
    Private Sub spdMeisai_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spdMeisai.LeaveCell
        m_SpdMouseDownFlg = False

        HideEditor()
    End Sub

    ''' <summary>
    ''' Horizontal scrolling moves only the columns right of the frozen ones, so only then is the
    ''' editor repositioned. m_editorScrolledOut keeps this running after ResizeEditor has hidden
    ''' the editor, so it can come back when the cell scrolls into view again.
    ''' </summary>
    Private Sub spdMeisai_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spdMeisai.LeftChange
        If m_curEditor Is Nothing = False Or m_editorScrolledOut = True Then
            If m_curCol >= spdMeisai.ActiveSheet.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If
    End Sub

    Private Sub spdMeisai_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMeisai.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' Vertical counterpart of LeftChange, limited to rows below the frozen rows.
    ''' </summary>
    Private Sub spdMeisai_TopChange(sender As Object, e As TopChangeEventArgs) Handles spdMeisai.TopChange
        If m_curEditor Is Nothing = False Or m_editorScrolledOut = True Then
            If m_curRow >= spdMeisai.ActiveSheet.FrozenRowCount Then
                ResizeEditor()
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Moves the editing position to a cell and covers it with the matching editor loaded from the
    ''' cell value. Out-of-range coordinates return at once, which also covers a grid with no rows.
    ''' Help text changes only when the position changes. Callers normally call HideEditor first,
    ''' because m_curEditor is overwritten here without writing anything back.
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Dim WK_ERR_MSG As String = ""

        Try
            If PI_Row < 0 Or spdMeisai.ActiveSheet.RowCount <= PI_Row Or PI_Col < 0 Or spdMeisai.ActiveSheet.ColumnCount <= PI_Col Then Exit Sub

            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                m_curCol = PI_Col
                m_curRow = PI_Row

                ShowSetumei(PI_Row, PI_Col)
            End If

            m_curEditor = Nothing
            ' ShowActiveCell below scrolls the cell into view, so the scrolled-out marker is
            ' cleared.
            m_editorScrolledOut = False
            spdMeisai.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            spdMeisai.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            SetEditor()

            If m_curEditor Is Nothing Then Exit Sub

            ' Combo boxes keep their own selection; number editors take the cell value as Decimal
            ' and text editors take the displayed text.
            If Not TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then

                If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                    DirectCast(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Value)
                Else
                    m_curEditor.Text = spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Text
                End If

            End If

            Dim WK_Rect As Drawing.Rectangle

            ' The editor is placed from the cell rectangle returned by GetCellRectangle, inset by
            ' 4 pixels on top and left.
            WK_Rect = GetCellRectangle(spdMeisai, spdMeisai.ActiveSheet, PI_Row, PI_Col)

            m_curEditor.Top = WK_Rect.Top + 4
            m_curEditor.Left = WK_Rect.Left + 4
            m_curEditor.Width = WK_Rect.Width - 4
            m_curEditor.Height = WK_Rect.Height - 4

            m_curEditor.BringToFront()
            m_curEditor.Show()

            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Focus ends on the editor if one was placed, otherwise on the grid, which is how
            ' read-only and unmapped cells leave keys to the grid.
            If m_curEditor Is Nothing = False Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMeisai
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Keeps the overlay aligned with the current cell after scrolling or resizing. A rectangle
    ''' with Left or Top at 0 or less counts as scrolled out of view: the editor is hidden with its
    ''' text committed, and m_editorScrolledOut is set so scroll events keep calling back here. When
    ''' the cell is visible again and no editor is placed, ShowEditor places one afresh; otherwise
    ''' the editor is only moved and resized.
    ''' </summary>
    Private Sub ResizeEditor()

        Dim WK_Rect As Drawing.Rectangle

        WK_Rect = GetCellRectangle(spdMeisai, spdMeisai.ActiveSheet, m_curRow, m_curCol)

        If WK_Rect.Left <= 0 Or WK_Rect.Top <= 0 Then
            If m_curEditor IsNot Nothing Then m_editorScrolledOut = True
            HideEditor(True)
            Exit Sub
        End If

        If m_curEditor Is Nothing Then
            ShowEditor(m_curRow, m_curCol)
            Exit Sub
        End If

        m_curEditor.Top = WK_Rect.Top + 2
        m_curEditor.Left = WK_Rect.Left + 2
        m_curEditor.Width = WK_Rect.Width - 4
        m_curEditor.Height = WK_Rect.Height - 4

    End Sub

    ''' <summary>
    ''' Chooses the overlay for m_curRow and m_curCol: none when the cell state is not editable
    ''' (ticked rows and the name columns), the code box for HinCd, one shared number box for all
    ''' four size columns and the quantity box for Insu. Every other column, DelBtn included, gets
    ''' none and is handled by the grid itself.
    ''' </summary>
    Private Sub SetEditor()

        If GetCellState_Editable(spdMeisai.ActiveSheet, m_curRow, m_curCol) = False Then
            m_curEditor = Nothing
            Exit Sub
        End If

        Select Case m_curCol
            Case CInt(enmCol.HinCd)
                m_curEditor = txtItiranHinCd

            Case CInt(enmCol.Sunpou_1), CInt(enmCol.Sunpou_2), CInt(enmCol.Sunpou_3), CInt(enmCol.Sunpou_4)
                m_curEditor = txtItiranSunpou

            Case CInt(enmCol.Insu)
                m_curEditor = txtItiranKouseiSur

            Case Else
                m_curEditor = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' Commits and removes the overlay editor, and does nothing when none is placed. Focus is moved
    ''' to the grid before Hide so that the control being hidden does not hold focus; the optional
    ''' flag only repeats that move afterwards.
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        Dim WK_ERR_MSG As String = ""

        Try
            If m_curEditor Is Nothing = True Then Exit Sub

            Call CellUpdateFromEditor()

            Me.ActiveControl = spdMeisai

            m_curEditor.Hide()

            If PI_SpdFocus = True Then
                Me.ActiveControl = spdMeisai
            End If

            ' A cleared m_curEditor is what tells ResizeEditor and the scroll handlers that no
            ' editor is placed.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Writes the overlay's text into its cell and reacts to a changed product code. Focus is
    ''' bounced to txtDummy and back so the editor goes through its Leave and validation events
    ''' before its Text is read. Texts are compared trimmed, so adding only spaces is no change. A
    ''' changed HinCd fills the row from the product master and, when the edited row is the last
    ''' one, appends a new blank row: typing a code into the only row of a new product fills row 0
    ''' and adds row 1 as the next entry row.
    ''' </summary>
    Private Sub CellUpdateFromEditor()

        Dim WK_ERR_MSG As String = ""
        Dim WK_EditorChanged As Boolean = False

        Try
            If m_curEditor Is Nothing = True Then Exit Sub

            Me.ActiveControl = txtDummy
            Me.ActiveControl = m_curEditor

            With spdMeisai.ActiveSheet
                If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                    WK_EditorChanged = True
                    .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                End If

                If WK_EditorChanged = True Then
                    Select Case m_curCol
                        Case CInt(enmCol.HinCd)

                            ' The code is read from txtItiranHinCd, the only editor SetEditor uses
                            ' for this column.
                            SetHinInfo(txtItiranHinCd.Text, m_curRow)

                            If m_curRow = .RowCount - 1 Then
                                SpdAddRow()
                            End If

                            Call SetBuhinSur()

                    End Select
                End If

            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Applies the delete check box state to one row. When ticked, every cell after the check box
    ''' becomes uneditable and takes spdDeathRowBackColor, so SetEditor gives it no editor. When
    ''' cleared, SetSpdCellLock puts back the normal per-column states; if that fails, its message
    ''' is shown by the Finally.
    ''' </summary>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)

        Dim WK_ERR_MSG As String = ""

        Try

            With spdMeisai.ActiveSheet
                If CBool(.Cells(PI_Row, CInt(enmCol.DelBtn)).Value) = True Then
                    SetCellState(spdMeisai.ActiveSheet, PI_Row, CInt(enmCol.HinCd), PI_Row, .ColumnCount - 1, genmCellState.UnEditable_Skip)

                    .Cells(PI_Row, CInt(enmCol.HinCd), PI_Row, .ColumnCount - 1).BackColor = spdDeathRowBackColor

                Else
                    If SetSpdCellLock(PI_Row, PI_Row, WK_ERR_MSG) < 0 Then Exit Sub

                End If
            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank entry row at the bottom: styles, sizes 0, quantity 1 and Cnter -1 mark it as
    ''' an on-screen row, then the normal lock states are applied. Validation and saving loop only
    ''' to RowCount - 2, so the last row is never checked or written. Returns 0 or -255.
    ''' </summary>
    Private Function SpdAddRow() As Integer

        Dim WK_ERR_MSG As String = ""
        Dim WK_ADDROW As Integer

        Dim WK_ERR_STS As Integer = -255

        Try
            With spdMeisai.ActiveSheet
                .AddRows(.RowCount, 1)
                WK_ADDROW = .RowCount - 1
                .Cells(WK_ADDROW, CInt(enmCol.DelBtn)).StyleName = C_STYLENAME_DELCHK
                ' The text style covers the whole row first and the size and quantity styles
                ' override parts of it afterwards, so the order of these assignments matters.
                .Cells(WK_ADDROW, CInt(enmCol.HinCd), WK_ADDROW, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(WK_ADDROW, CInt(enmCol.Sunpou_1), WK_ADDROW, CInt(enmCol.Sunpou_4)).StyleName = C_STYLENAME_SUNPOU
                .Cells(WK_ADDROW, CInt(enmCol.Insu)).StyleName = C_STYLENAME_SUR
                .Cells(WK_ADDROW, CInt(enmCol.Sunpou_1), WK_ADDROW, CInt(enmCol.Sunpou_4)).Value = 0
                .Cells(WK_ADDROW, CInt(enmCol.Insu)).Value = 1
                .Cells(WK_ADDROW, CInt(enmCol.Cnter)).Value = -1

                If SetSpdCellLock(WK_ADDROW, WK_ADDROW, WK_ERR_MSG) < 0 Then
                    Exit Try
                End If
            End With

            WK_ERR_STS = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return WK_ERR_STS

    End Function

    ''' <summary>
    ''' Shows the help line for the column. The HinNm2 text uses gstrKIKAKU_TITLE, the same title
    ''' SetSpdDefine gives that column header; columns without help, such as the hidden Cnter, clear
    ''' the line.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Select Case PI_Col
            Case CInt(enmCol.DelBtn)
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case CInt(enmCol.HinCd)
                lblSetumei.Text = "【商品コード】構成する商品（部品）を指定してください"
            Case CInt(enmCol.HinNm)
                lblSetumei.Text = "【品名】この商品の品名です"
            Case CInt(enmCol.HinNm2)
                lblSetumei.Text = "【" & gstrKIKAKU_TITLE & "】この商品の" & gstrKIKAKU_TITLE & "です"
            Case CInt(enmCol.Sunpou_1), CInt(enmCol.Sunpou_2), CInt(enmCol.Sunpou_3)
                lblSetumei.Text = "【寸法】この商品の寸法です"
            Case CInt(enmCol.Sunpou_4)
                lblSetumei.Text = "【長さ】この商品の長さです"
            Case CInt(enmCol.Insu)
                lblSetumei.Text = "【構成員数】構成員数を指定してください。"

            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' Help text shown when the finished-product code box gets focus.
    ''' </summary>
    Private Sub txtKanseiHinCd_Enter(sender As Object, e As EventArgs) Handles txtKanseiHinCd.Enter

        Select Case CType(sender, Control).Name
            Case "txtKanseiHinCd"
                lblSetumei.Text = "【完成品】完成品を指定してください。必須入力です"

            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' Help text for the function-key buttons; F7, F8, F9 and F11 clear the line.
    ''' </summary>
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter

        Select Case CType(sender, Control).Name
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"

            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して完成品指定に戻ります"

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
    ''' Shared KeyDown for the three overlay editors, plus KeyDownArrow of the quantity box. Enter
    ''' in the code editor first runs CdCheck; if the code is then empty, the lookup opens as if F4
    ''' were pressed and the cell is not left. All other keys go to FncItiranKeyDown for cell
    ''' navigation.
    ''' </summary>
    Private Sub txtItiran_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItiranHinCd.KeyDown, txtItiranKouseiSur.KeyDown, txtItiranKouseiSur.KeyDownArrow, txtItiranSunpou.KeyDown

        Dim WK_ERR_MSG As String = ""

        Try
            If Me.ActiveControl.Name = "txtItiranHinCd" And e.KeyCode = Keys.Enter Then
                txtItiranHinCd.CdCheck()
                If txtItiranHinCd.Text = "" Then
                    e.Handled = True
                    txtItiranHinCd.ShowSansyo(New KeyEventArgs(Keys.F4))
                    Exit Sub
                End If
            End If

            FncItiranKeyDown(sender, e)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Tab from an overlay editor, recognised by the first 9 characters of its name being txtItiran
    ''' or cboItiran, moves to the control after spdMeisai in tab order instead of the next overlay
    ''' control, and reports the key as handled. Other keys and controls get the normal processing.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean

        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or
           Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then

            If keyData = Keys.Tab Then
                Me.SelectNextControl(spdMeisai, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        End If

        Return MyBase.ProcessDialogKey(keyData)

    End Function

    ''' <summary>
    ''' Turns unmodified Enter, arrow, Home and End keys into cell moves: hide and commit the
    ''' current editor, then ShowEditor at the target. Keys with Ctrl, Alt or Shift do nothing here,
    ''' and moves past the grid edge jump to Catch_Sonota, which only reaches the Finally. Returns
    ''' e.Handled so callers can tell whether the key was used.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean

        Dim WK_ERR_MSG As String = ""
        Dim WK_CUR_ROW As Integer
        Dim WK_CUR_COL As Integer

        Try

            If GetCustomControlIsDroppedDown(sender) Then
                'SorryComboが開いているので抜ける
                Exit Try
            End If

            Select Case e.KeyCode
                Case Keys.Enter
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        HideEditor()

                        ' Enter goes to the cell that SubSearchNextCell picks from the current
                        ' position.
                        SubSearchNextCell(spdMeisai.ActiveSheet, m_curRow, m_curCol, WK_CUR_ROW, WK_CUR_COL)
                        ShowEditor(WK_CUR_ROW, WK_CUR_COL)

                    End If

                Case Keys.Up
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Row 0 stops Up and the last row stops Down; the key is left to the
                        ' editor or grid.
                        If m_curRow = 0 Then GoTo Catch_Sonota
                        e.Handled = True
                        HideEditor()
                        ShowEditor(m_curRow - 1, m_curCol)

                    End If

                Case Keys.Down
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curRow = spdMeisai.ActiveSheet.RowCount - 1 Then GoTo Catch_Sonota
                        e.Handled = True
                        HideEditor()
                        ShowEditor(m_curRow + 1, m_curCol)

                    End If

                Case Keys.Left
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then GoTo Catch_Sonota
                        ' Left leaves the cell only when the caret is at position 0 with nothing
                        ' selected; with "A12" and the caret after "A", the key just moves the
                        ' caret. Senders that are neither GcTextBox nor GcNumber skip this check.
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    GoTo Catch_Sonota
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    GoTo Catch_Sonota
                                End If
                            End With
                        End If
                        e.Handled = True
                        HideEditor()
                        WK_CUR_ROW = m_curRow
                        WK_CUR_COL = m_curCol
                        ' Hidden columns are skipped. With gunyUSE_SUNPOU_3 = 0 the Sunpou_3
                        ' column (4) is hidden, so Left from Sunpou_4 (5) lands on Sunpou_2 (3);
                        ' if no visible column is found the position stays put.
                        For ii = m_curCol - 1 To 0 Step -1
                            If spdMeisai.ActiveSheet.Columns(ii).Visible = True Then
                                WK_CUR_COL = ii
                                Exit For
                            End If
                        Next

                        ShowEditor(WK_CUR_ROW, WK_CUR_COL)

                    End If

                Case Keys.Right
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = spdMeisai.ActiveSheet.ColumnCount - 1 Then GoTo Catch_Sonota
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                ' Right mirrors Left: the caret must be at the end of the text,
                                ' for example at position 3 in "A12".
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    GoTo Catch_Sonota
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    GoTo Catch_Sonota
                                End If
                            End With
                        End If
                        e.Handled = True
                        HideEditor()
                        WK_CUR_ROW = m_curRow
                        WK_CUR_COL = m_curCol
                        ' From HinNm2 (8) the only column to the right is the hidden Cnter (9), so
                        ' the column stays at 8 and ShowEditor places no editor on that read-only
                        ' cell.
                        For ii = m_curCol + 1 To spdMeisai.ActiveSheet.Columns.Count - 1
                            If spdMeisai.ActiveSheet.Columns(ii).Visible = True Then
                                WK_CUR_COL = ii
                                Exit For
                            End If
                        Next

                        ShowEditor(WK_CUR_ROW, WK_CUR_COL)

                    End If

                Case Keys.Home
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then GoTo Catch_Sonota
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    GoTo Catch_Sonota
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    GoTo Catch_Sonota
                                End If
                            End With
                        End If
                        e.Handled = True
                        HideEditor()
                        WK_CUR_ROW = m_curRow

                        ' Home goes to column 0, the delete check box, which has no overlay
                        ' editor, so the grid takes focus there.
                        WK_CUR_COL = 0

                        ShowEditor(WK_CUR_ROW, WK_CUR_COL)

                    End If

                Case Keys.End
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = spdMeisai.ActiveSheet.ColumnCount - 1 Then GoTo Catch_Sonota
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    GoTo Catch_Sonota
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    GoTo Catch_Sonota
                                End If
                            End With
                        End If
                        e.Handled = True
                        HideEditor()
                        WK_CUR_ROW = m_curRow

                        ' End goes to the sheet's last column index.
                        WK_CUR_COL = spdMeisai.ActiveSheet.ColumnCount - 1

                        ShowEditor(WK_CUR_ROW, WK_CUR_COL)

                    End If

            End Select

' Target of the GoTo exits above: the key stays unhandled and the editor or grid applies its
' default behaviour.
Catch_Sonota:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return e.Handled

    End Function

    ''' <summary>
    ''' Save. The current editor is committed first so the grid holds the last typed value. The form
    ''' is disabled before validation; when FncErrCheck_Kousin fails the flag is still False and the
    ''' Finally enables the form again. Once the background save starts the flag is True and the
    ''' form stays disabled until bgWorkerKousin_RunWorkerCompleted enables it.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Dim WK_ERR_MSG As String = ""
        Dim WK_ChkHinKakuteiNG As Boolean

        Try
            HideEditor()

            lblSetumei.Text = ""

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            If FncErrCheck_Kousin() < 0 Then
                Exit Sub
            End If

            WK_ChkHinKakuteiNG = True

            Me.bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If WK_ChkHinKakuteiNG = False Then
                Me.Enabled = True

                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Cancel: commits the editor, then asks. No puts the editor back on the current cell, or on
    ''' row 0, column 1 when no row is current; Yes returns to Init mode, hiding the grid and
    ''' unlocking the code box. The grid rows stay until the next load replaces them.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

        Dim WK_ERR_MSG As String = ""

        Try
            HideEditor()
            If MessageBox.Show("表示内容を破棄してよろしいですか？", "構成品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                If m_curRow < 0 Then
                    ShowEditor(0, 1)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            Else
                SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Protected Overrides Sub SubF7Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

    ''' <summary>
    ''' Deletes the whole composition of the shown finished product after a confirmation that
    ''' defaults to No. When FncDelete fails, the message it returned is shown by the Finally and
    ''' the screen stays as it is; on success the form goes back to Init mode. The Finally enables
    ''' the form again and stops the progress display in either case.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()

        Dim WK_ERR_MSG As String = ""

        Try

            If MessageBox.Show("表示中の構成品を削除してもよろしいですか？", "構成品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                If m_curEditor Is Nothing = False Then
                    Me.ActiveControl = m_curEditor
                Else
                    Me.ActiveControl = spdMeisai
                End If

                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            FK01_WriteOpeLog("削除", "完成品コード: " & txtKanseiHinCd.Text)

            If m_clsKousei.FncDelete(txtKanseiHinCd.Text, True, WK_ERR_MSG) < 0 Then
                Exit Sub
            Else
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Opens FRM_M66_002 modally for the current finished-product code; F10 shows as in use while
    ''' it is open and is set back to usable in the Finally, also after an error.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        Dim WK_ERR_MSG As String = ""
        Dim WK_FRM As FRM_M66_002

        Try

            WK_FRM = New FRM_M66_002

            WK_FRM.txtKanseiHinCd.Text = Me.txtKanseiHinCd.Text
            WK_FRM.txtKanseiHinCd.CdCheck()

            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)

            WK_FRM.ShowDialog(Me)

            WK_FRM.Dispose()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
        End Try

    End Sub

    'F11が複写用
    Protected Overrides Sub SubF11Syori()

        ' Copy: the copy dialog starts with the current code in txtNewHinCd, and only an OK result
        ' continues. The screen then switches to new mode under the code entered there with
        ' counter -1, so the next save is an insert, while the grid keeps the rows now shown,
        ' which become the new product's components. Each path disposes the dialog and sets it to
        ' Nothing so the Finally does not dispose it twice.
        Dim WK_ERR_MSG As String = ""
        '複写画面呼び出し 
        Dim WK_FrmCopy As FRM_M66_004 = Nothing

        Try
            'メモリ確保 
            WK_FrmCopy = New FRM_M66_004

            WK_FrmCopy.txtNewHinCd.Text = txtKanseiHinCd.Text

            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.InUse)

            If WK_FrmCopy.ShowDialog(Me) <> DialogResult.OK Then
                WK_FrmCopy.Dispose()
                WK_FrmCopy = Nothing
                SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                Exit Sub
            End If

            ' lblMode must be set before SubChangeMode(Kakutei) below, which reads it to decide
            ' whether F5 is usable.
            lblMode.Text = "新規"
            lblMode.BackColor = gcolorModeNew
            lblMode.Visible = True

            m_kanseihinCnter = -1

            txtKanseiHinCd.Text = WK_FrmCopy.txtNewHinCd.Text
            txtKanseiHinCd.CdCheck()

            m_kanseiHinCd = txtKanseiHinCd.Text

            WK_FrmCopy.Dispose()
            WK_FrmCopy = Nothing
            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

            If m_curEditor Is Nothing = False Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMeisai
            End If

            SubChangeMode(MyMode.Kakutei)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If WK_FrmCopy Is Nothing = False Then
                WK_FrmCopy.Dispose()
                WK_FrmCopy = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Checks that a finished-product code was entered. On failure it focuses the code box and
    ''' enables the form again itself, so SubModeKakutei can simply stop. Returns 0 or -255.
    ''' </summary>
    Private Function FncErrCheck_Key() As Integer

        Dim WK_ERR_STS As Integer = -255
        Dim WK_ERR_MSG As String = ""

        Try

            If txtKanseiHinCd.Text = "" Then
                MessageBox.Show("完成品を入力して下さい", "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtKanseiHinCd
                Exit Try
            End If

            WK_ERR_STS = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_STS <> 0 Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return WK_ERR_STS

    End Function

    ''' <summary>
    ''' Validates the grid before saving and returns 0 or -255. Every row except the trailing entry
    ''' row is checked unless its delete box is ticked: the code is present, is not the finished
    ''' product itself, can be read through GetOneKousei, does not repeat an earlier live row, stays
    ''' within the allowed structure depth, and has a quantity of 0 only if the user confirms.
    ''' Errors tied to a cell record its row and column so the Finally can place the editor there
    ''' before showing the message.
    ''' </summary>
    Private Function FncErrCheck_Kousin() As Integer

        Dim WK_ERR_MSG As String = ""
        Dim WK_ERR_STS As Integer = -255

        Dim WK_ERR_ROW As Integer = -1
        Dim WK_ERR_COL As Integer = -1

        Dim WK_HIN_CNT As Integer = 0

        Dim WK_ERR_STS2 As Integer

        Dim wk_kaiso_over As Integer

        Dim ii As Integer

        Dim WK_KouseiHd As CLS_M66_Kousei.gtypKouseiHd

        Dim WK_AddKaisoKaisu As Integer

        Try
            ''構成階層数チェック(完成品の階層数確認)
            wk_kaiso_over = 0
            ' The depth already used by the finished product is left in wk_kaiso_over and added to
            ' each component's value below.
            WK_ERR_STS2 = m_clsKousei.FncCheckKaiso(True, New List(Of String)({txtKanseiHinCd.Text}), wk_kaiso_over, WK_ERR_MSG)
            If WK_ERR_STS2 < 0 Then Exit Try

            With spdMeisai.ActiveSheet
                ' A single row is just the blank entry row, so nothing was entered.
                If .RowCount = 1 Then  'データが無いとき
                    WK_ERR_MSG = "構成品を１つ以上指定してください"
                    WK_ERR_ROW = 0
                    WK_ERR_COL = CInt(enmCol.HinCd)
                    Exit Try
                End If
                For ii = 0 To .RowCount - 2
                    If CBool(.Cells(ii, CInt(enmCol.DelBtn)).Value) = False Then
                        If .Cells(ii, CInt(enmCol.HinCd)).Text = "" Then
                            WK_ERR_MSG = "構成品を入力して下さい"
                            WK_ERR_ROW = ii
                            WK_ERR_COL = CInt(enmCol.HinCd)
                            Exit Try
                        End If
                        ''完成品と同じ品目は指定できないこと
                        If .Cells(ii, CInt(enmCol.HinCd)).Text = m_kanseiHinCd Then
                            WK_ERR_MSG = "完成品と同じ商品を構成品に指定できません"
                            WK_ERR_ROW = ii
                            WK_ERR_COL = CInt(enmCol.HinCd)
                            Exit Try
                        End If
                        ''各構成品の品目マスタが正しいことの確認
                        WK_ERR_STS2 = m_clsKousei.GetOneKousei(.Cells(ii, CInt(enmCol.HinCd)).Text, WK_KouseiHd, WK_ERR_MSG)
                        If WK_ERR_STS2 < 0 Then
                            WK_ERR_MSG = "構成品のチェックに失敗しました"
                            WK_ERR_ROW = ii
                            WK_ERR_COL = CInt(enmCol.HinCd)
                            Exit Try
                        End If
                        Dim j As Integer
                        ''既存の構成品と重複していないかの確認
                        For j = 0 To ii - 1
                            If CBool(.Cells(j, CInt(enmCol.DelBtn)).Value) = False And .Cells(j, CInt(enmCol.HinCd)).Text = .Cells(ii, CInt(enmCol.HinCd)).Text Then
                                WK_ERR_MSG = "構成品が重複しています"
                                WK_ERR_ROW = ii
                                WK_ERR_COL = CInt(enmCol.HinCd)
                                Exit Try
                            End If
                        Next

                        '構成階層数の確認
                        WK_AddKaisoKaisu = 1
                        ' WK_AddKaisoKaisu starts at 1 and holds what FncCheckKaiso leaves in it.
                        ' Its sum with the finished product's value is compared with
                        ' gunyPRD_KAISO_COUNT; 2 + 3 = 5 exceeds a limit of 4, so that row is
                        ' rejected and the message shows the total.
                        WK_ERR_STS2 = m_clsKousei.FncCheckKaiso(False, New List(Of String)({.Cells(ii, CInt(enmCol.HinCd)).Text}), WK_AddKaisoKaisu, WK_ERR_MSG)
                        If WK_ERR_STS2 < 0 Then Exit Try
                        If (wk_kaiso_over + WK_AddKaisoKaisu) > gunyPRD_KAISO_COUNT Then
                            WK_ERR_MSG = "構成品登録できるのは " & gunyPRD_KAISO_COUNT & "階層 までです"
                            WK_ERR_MSG = WK_ERR_MSG & vbCrLf &
                                         .Cells(ii, CInt(enmCol.HinNm)).Text & "(" & .Cells(ii, CInt(enmCol.HinCd)).Text & ")を" &
                                         lblHinNm.Text & "の構成部品として登録すると、" &
                                         (wk_kaiso_over + WK_AddKaisoKaisu) & "階層の登録になります）"
                            WK_ERR_ROW = ii
                            WK_ERR_COL = CInt(enmCol.HinCd)
                            Exit Try
                        End If
                        ' A zero quantity asks instead of failing: the form is enabled and the
                        ' editor shown on that cell so the user sees the row. No ends the check
                        ' with the position set and no message; Yes hides the editor, disables the
                        ' form again and continues.
                        If CDec(.Cells(ii, CInt(enmCol.Insu)).Value) = 0 Then
                            WK_ERR_ROW = ii
                            WK_ERR_COL = CInt(enmCol.Insu)
                            Me.Enabled = True
                            Me.ActiveControl = spdMeisai
                            ShowEditor(WK_ERR_ROW, WK_ERR_COL)
                            If MessageBox.Show("構成員数が0ですが" & "登録してよろしいですか？", "構成品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                Exit Try
                            End If
                            HideEditor()
                            Me.Enabled = False
                        End If
                        WK_HIN_CNT += 1

                    End If
                Next
                ' When all rows are ticked for deletion the count stays at 0, and the check fails
                ' the same way as for an empty grid.
                If WK_HIN_CNT = 0 Then
                    WK_ERR_MSG = "構成品を１つ以上指定してください"
                    WK_ERR_ROW = 0
                    WK_ERR_COL = CInt(enmCol.HinCd)
                    Exit Try
                End If
            End With
            WK_ERR_STS = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' A cell-bound error enables the form, places the editor on the cell and shows the
            ' message once, clearing it so the general block below does not show it again.
            If WK_ERR_ROW <> -1 And WK_ERR_COL <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMeisai
                ShowEditor(WK_ERR_ROW, WK_ERR_COL)
                If WK_ERR_MSG <> "" Then
                    MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    WK_ERR_MSG = ""
                End If
            End If
            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return WK_ERR_STS

    End Function

    ''' <summary>
    ''' Builds the header and body records from the grid and writes them. The header carries
    ''' m_kanseiHinCd, the operator gstrInpMan and the counter, and lblMode decides between insert
    ''' and update. Each non-deleted row except the trailing entry row becomes a body line numbered
    ''' by its grid position, so ticked rows leave gaps: with row 1 ticked among rows 0 to 2 the
    ''' lines are 1 and 3. Runs on the bgWorkerKousin thread and returns 0 or -255.
    ''' </summary>
    Private Function KousinKouseiHin() As Integer

        Dim WK_ERR_MSG As String = ""

        Dim WK_ERR_STS As Integer = -255

        Dim WK_ROW_CNT As Integer

        Dim WK_KouseiHin As CLS_M66_Kousei.gtypKouseiHd
        Dim WK_KouseiBuhin As CLS_M66_Kousei.gtypKouseiBd

        Try
            With spdMeisai.ActiveSheet
                WK_KouseiHin.Initialize()
                WK_KouseiHin.KANSEIHIN_CD = m_kanseiHinCd
                WK_KouseiHin.INPMAN = gstrInpMan
                ' The counter read on display (-1 for a new or copied product) lets FncUpdate
                ' refuse a product changed by another terminal in the meantime.
                WK_KouseiHin.CNTER = m_kanseihinCnter

                If lblMode.Text = "新規" Then
                    WK_KouseiHin.KousinSiji = MstDef.defKousin.Add
                Else
                    WK_KouseiHin.KousinSiji = MstDef.defKousin.Upd
                End If

                For WK_ROW_CNT = 0 To .RowCount - 2
                    If CBool(.Cells(WK_ROW_CNT, CInt(enmCol.DelBtn)).Value) = False Then
                        WK_KouseiBuhin.Initialize()

                        WK_KouseiBuhin.KANSEIHIN_CD = WK_KouseiHin.KANSEIHIN_CD
                        WK_KouseiBuhin.LINE_NO = WK_ROW_CNT + 1
                        WK_KouseiBuhin.HIN_CD = .Cells(WK_ROW_CNT, CInt(enmCol.HinCd)).Text
                        WK_KouseiBuhin.SUNPOU_1 = CDec(.Cells(WK_ROW_CNT, CInt(enmCol.Sunpou_1)).Value)
                        WK_KouseiBuhin.SUNPOU_2 = CDec(.Cells(WK_ROW_CNT, CInt(enmCol.Sunpou_2)).Value)
                        WK_KouseiBuhin.SUNPOU_3 = CDec(.Cells(WK_ROW_CNT, CInt(enmCol.Sunpou_3)).Value)
                        WK_KouseiBuhin.SUNPOU_4 = CDec(.Cells(WK_ROW_CNT, CInt(enmCol.Sunpou_4)).Value)
                        WK_KouseiBuhin.INSU = CDec(.Cells(WK_ROW_CNT, CInt(enmCol.Insu)).Value)

                        WK_KouseiHin.bd.Add(WK_KouseiBuhin)
                    End If
                Next
            End With

            If lblMode.Text = "新規" Then
                FK01_WriteOpeLog("追加", "完成品コード: " & txtKanseiHinCd.Text)
            Else
                FK01_WriteOpeLog("修正", "完成品コード: " & txtKanseiHinCd.Text)
            End If

            If KouseiHinWriteList(WK_KouseiHin, WK_ERR_MSG) < 0 Then Exit Try

            WK_ERR_STS = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return WK_ERR_STS

    End Function

    ''' <summary>
    ''' Writes one header record inside a transaction on m_clsKousei's connection; KousinKouseiHin
    ''' sets only Add or Upd, and Del is dispatched the same way. An empty body returns 0 without
    ''' opening a transaction. A non-zero result from the write, or an exception, leaves WK_ERR_STS
    ''' non-zero and the Finally rolls back an open transaction; Commit clears the flag first, so a
    ''' committed transaction is never rolled back.
    ''' </summary>
    Private Function KouseiHinWriteList(ByRef PI_WriteData As CLS_M66_Kousei.gtypKouseiHd, ByRef PO_ErrMsg As String) As Integer

        Dim WK_ERR_STS As Integer = -255
        Dim WK_TranStart As Boolean

        Try
            PO_ErrMsg = ""

            If PI_WriteData.bd.Count = 0 Then
                WK_ERR_STS = 0
                Exit Try
            End If

            If m_clsKousei.m_Com01.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If

            WK_TranStart = True

            Select Case PI_WriteData.KousinSiji
                Case MstDef.defKousin.Del
                    If m_clsKousei.FncDelete(PI_WriteData.KANSEIHIN_CD, False, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If

                Case MstDef.defKousin.Add
                    If m_clsKousei.FncInsert(PI_WriteData, False, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If

                Case MstDef.defKousin.Upd
                    If m_clsKousei.FncUpdate(PI_WriteData, False, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If

            End Select

            m_clsKousei.m_Com01.Commit()
            WK_TranStart = False

            WK_ERR_STS = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_STS <> 0 And WK_TranStart = True Then
                m_clsKousei.m_Com01.RollBack()
                WK_TranStart = False
            End If

        End Try

        Return WK_ERR_STS

    End Function

    ''' <summary>
    ''' Runs the save off the UI thread. e.Result starts at -255 so an exception reaches the
    ''' completion handler as a failure.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgWorkerKousin.DoWork

        Dim wkFncRtn As Integer

        Try
            e.Result = -255

            wkFncRtn = -255
            wkFncRtn = KousinKouseiHin()

            e.Result = wkFncRtn


        Catch ex As Exception

        End Try
    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' A result of -255 from the save goes to FK01_FncToTopGamenEx; any other result returns to
    ''' Init mode. In both cases the Finally enables the form again, ending the disabled period
    ''' begun in SubF5Syori.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted

        Dim WK_ERR_MSG As String = ""

        Try

            Dim resultValue As Integer
            resultValue = CInt(e.Result)

            If resultValue = -255 Then
                FK01_FncToTopGamenEx(MyBase.Handle, WK_ERR_MSG)
            Else
                SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Starts loading the product named in the code box, and returns silently when the user has
    ''' none of the four permissions. The code is latched into m_kanseiHinCd before the load. Once
    ''' the background load starts, WK_FromBgWorker keeps the form disabled until
    ''' bgWorkerHyoji_RunWorkerCompleted; otherwise the Finally enables it again.
    ''' </summary>
    Private Sub SubModeKakutei()

        Dim WK_ERR_MSG As String = ""
        Dim WK_FromBgWorker As Boolean = False

        Try
            If m_kengenHyj = False And m_kengenAdd = False And m_kengenEdt = False And m_kengenDel = False Then Exit Sub

            lblSetumei.Text = ""
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            If FncErrCheck_Key() <> 0 Then
                Exit Sub
            End If

            m_kanseiHinCd = txtKanseiHinCd.Text

            FK01_WriteOpeLog("表示", "完成品コード: " & txtKanseiHinCd.Text)

            WK_FromBgWorker = True

            bgWorkerHyoji.RunWorkerAsync()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If WK_FromBgWorker = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Reads the composition into the shared m_kouseiHin. Status 15 counts as success with an empty
    ''' list, which the completion handler treats as a new product; other statuses leave -255.
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        Dim WK_ERR_MSG As String = ""
        Dim WK_ERR_STS As Integer

        Try
            e.Result = -255
            WK_ERR_STS = -255

            WK_ERR_STS = m_clsKousei.GetKouseiHin(txtKanseiHinCd.Text, m_kouseiHin, WK_ERR_MSG)

            Select Case WK_ERR_STS
                Case 0
                    e.Result = 0
                Case 15     '該当データなし 
                    e.Result = 0
                Case Else
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub

    ''' <summary>
    ''' Completes the load on the UI thread. A negative result switches to InitErr. An empty list
    ''' means new mode: add permission is required and the grid is emptied. Otherwise edit mode
    ''' needs view, edit or delete permission, and the grid is refilled from the first header's body
    ''' lines with Cnter 1. Both modes then append a blank entry row, hide Sunpou_3 when
    ''' gunyUSE_SUNPOU_3 is 0, show the grid and enter Kakutei with the editor on the first product
    ''' code.
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        Dim WK_ERR_MSG As String = ""
        Dim resultValue As Integer

        Try

            resultValue = CInt(e.Result)
            If resultValue < 0 Then
                SubChangeMode(MyMode.InitErr)
                FK01_FncToTopGamenEx(MyBase.Handle, WK_ERR_MSG)
            Else
                If m_kouseiHin.Count = 0 Then
                    lblMode.Text = "新規"
                    lblMode.BackColor = gcolorModeNew
                    lblMode.Visible = True

                    ' A permission failure leaves the grid hidden and the code box editable; the
                    ' Finally still enables the form again.
                    If m_kengenAdd = False Then
                        MessageBox.Show("追加権限がないので新しい構成品は登録できません", "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.ActiveControl = txtKanseiHinCd
                        Exit Try
                    Else
                        m_kanseihinCnter = -1
                        spdMeisai.ActiveSheet.RowCount = 0
                    End If

                Else
                    lblMode.Text = "修正"
                    lblMode.BackColor = gcolorModeEdt
                    lblMode.Visible = True

                    If m_kengenHyj = False And m_kengenEdt = False And m_kengenDel = False Then
                        MessageBox.Show("権限がないので構成品の表示はできません", "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.ActiveControl = txtKanseiHinCd
                        Exit Try
                    End If

                    m_kanseihinCnter = m_kouseiHin(0).CNTER

                    With spdMeisai.ActiveSheet
                        m_kanseihinCnter = m_kouseiHin(0).CNTER
                        .RowCount = 0
                        .RowCount = m_kouseiHin(0).bd.Count

                        If .RowCount <> 0 Then
                            ' Literal column indexes here follow enmCol: 0 is DelBtn, 1 onward
                            ' text, 2 to 5 Sunpou_1 to Sunpou_4, and 6 Insu.
                            .Cells(0, 0, .RowCount - 1, 0).StyleName = C_STYLENAME_DELCHK
                            .Cells(0, 1, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                            .Cells(0, 2, .RowCount - 1, 5).StyleName = C_STYLENAME_SUNPOU
                            .Cells(0, 6, .RowCount - 1, 6).StyleName = C_STYLENAME_SUR

                            Dim WK_KouseiBd As CLS_M66_Kousei.gtypKouseiBd
                            For ii As Integer = 0 To m_kouseiHin(0).bd.Count - 1
                                WK_KouseiBd = m_kouseiHin(0).bd(ii)
                                .Cells(ii, CInt(enmCol.HinCd)).Value = Trim(WK_KouseiBd.HIN_CD)
                                .Cells(ii, CInt(enmCol.HinNm)).Value = Trim(WK_KouseiBd.HIN_NM)
                                .Cells(ii, CInt(enmCol.HinNm2)).Value = Trim(WK_KouseiBd.HIN_NM2)
                                .Cells(ii, CInt(enmCol.Sunpou_1)).Value = WK_KouseiBd.SUNPOU_1
                                .Cells(ii, CInt(enmCol.Sunpou_2)).Value = WK_KouseiBd.SUNPOU_2
                                .Cells(ii, CInt(enmCol.Sunpou_3)).Value = WK_KouseiBd.SUNPOU_3
                                .Cells(ii, CInt(enmCol.Sunpou_4)).Value = WK_KouseiBd.SUNPOU_4
                                .Cells(ii, CInt(enmCol.Insu)).Value = WK_KouseiBd.INSU
                                ' Cnter 1 marks a row read from the database; SpdAddRow uses -1
                                ' for rows added on screen.
                                .Cells(ii, CInt(enmCol.Cnter)).Value = 1
                            Next

                            If SetSpdCellLock(0, .RowCount - 1, WK_ERR_MSG) < 0 Then Exit Try

                        End If
                    End With
                End If

                ' SpdAddRow runs after the lock states are set, so the entry row gets its own
                ' styles and states.
                If SpdAddRow() < 0 Then
                    Exit Sub
                End If

                If gunyUSE_SUNPOU_3 = 0 Then
                    spdMeisai.ActiveSheet.Columns(CInt(enmCol.Sunpou_3)).Visible = False
                End If

                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()

                spdMeisai.ActiveSheet.SetActiveCell(0, 0)
                spdMeisai.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                grpMeisai.Visible = True

                txtItiranHinCd.Visible = False
                txtItiranSunpou.Visible = False
                txtItiranKouseiSur.Visible = False

                ' The mode label was set above, so SubChangeMode can decide F5 from it.
                ShowEditor(0, enmCol.HinCd)

                SubChangeMode(MyMode.Kakutei)

            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub    'bgWorkerHyoji_RunWorkerCompleted

    ''' <summary>
    ''' Enter with a code runs CdCheck and FK02_Search_Hin; a non-zero result clears the code and
    ''' both name labels without loading. An empty code opens the lookup as if F4 were pressed.
    ''' </summary>
    Private Sub txtKanseiHinCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKanseiHinCd.KeyDown
        Dim cdbox As Ctl_GcCdBox = CType(sender, Ctl_GcCdBox)
        Dim WK_ERR_Mssage As String = ""

        Try

            If e.KeyCode = Keys.Enter Then
                cdbox.CdCheck()
                If cdbox.Text <> "" Then
                    Dim WK_CtlDefResult As Integer
                    WK_CtlDefResult = FK02_Search_Hin(txtKanseiHinCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 2, 0, 0, 0)

                    If WK_CtlDefResult <> 0 Then
                        txtKanseiHinCd.Text = ""
                        lblHinNm.Text = ""
                        lblHinNm2.Text = ""

                        Exit Sub
                    End If

                    SubModeKakutei()
                Else
                    cdbox.ShowSansyo(New KeyEventArgs(Keys.F4))
                End If

            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_Mssage = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If WK_ERR_Mssage <> "" Then
                MessageBox.Show(WK_ERR_Mssage, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub txtKanseiHinCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtKanseiHinCd.SansyoSelected

        ' Choosing from the lookup loads directly, without the FK02_Search_Hin check done for
        ' typed codes.
        SubModeKakutei()

    End Sub

    ''' <summary>
    ''' Fills a row's sizes and names for a component code. An empty code resets the row to the
    ''' entry-row defaults (sizes 0, names blank, quantity 1). Otherwise the product is read with
    ''' MstDef.defFindSiyoKbn.All; status 15 gets a fixed message, any other failure keeps
    ''' GetOneHin's message, and the row is left unchanged. Success does not touch the quantity.
    ''' Returns 0 or -255.
    ''' </summary>
    Private Function SetHinInfo(ByVal PI_HinCd As String, ByVal PI_Row As Integer) As Integer

        Dim WK_ERR_MSG As String = ""
        Dim WK_ERR_STS2 As Integer

        Dim WK_HIN As CLS_M52_Hin.gtypHin

        Dim WK_ERR_STS As Integer = -255

        Try

            If PI_HinCd.Trim = "" Then  '部品コードクリアのとき
                With spdMeisai.ActiveSheet
                    .Cells(PI_Row, CInt(enmCol.Sunpou_1)).Value = 0
                    .Cells(PI_Row, CInt(enmCol.Sunpou_2)).Value = 0
                    .Cells(PI_Row, CInt(enmCol.Sunpou_3)).Value = 0
                    .Cells(PI_Row, CInt(enmCol.Sunpou_4)).Value = 0
                    .Cells(PI_Row, CInt(enmCol.HinNm)).Text = ""
                    .Cells(PI_Row, CInt(enmCol.HinNm2)).Text = ""
                    .Cells(PI_Row, CInt(enmCol.Insu)).Value = 1
                End With

            Else
                WK_ERR_STS2 = m_clsHin.GetOneHin(PI_HinCd, WK_HIN, WK_ERR_MSG, MstDef.defFindSiyoKbn.All)
                If WK_ERR_STS2 = 0 Then
                Else
                    If WK_ERR_STS2 = 15 Then
                        WK_ERR_MSG = "商品情報が取得できませんでした"
                    End If

                    Exit Try
                End If

                With spdMeisai.ActiveSheet
                    .Cells(PI_Row, CInt(enmCol.Sunpou_1)).Value = WK_HIN.SUNPOU_1
                    .Cells(PI_Row, CInt(enmCol.Sunpou_2)).Value = WK_HIN.SUNPOU_2
                    .Cells(PI_Row, CInt(enmCol.Sunpou_3)).Value = WK_HIN.SUNPOU_3
                    .Cells(PI_Row, CInt(enmCol.Sunpou_4)).Value = WK_HIN.SUNPOU_4
                    .Cells(PI_Row, CInt(enmCol.HinNm)).Text = WK_HIN.NM1
                    .Cells(PI_Row, CInt(enmCol.HinNm2)).Text = WK_HIN.NM2

                End With
            End If
            WK_ERR_STS = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WK_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return WK_ERR_STS

    End Function

    Private Sub SetBuhinSur()

        Dim WK_KYOTSU_HINO As Integer = 0

        Dim ii As Integer

        With spdMeisai.ActiveSheet

            ' RowCount - 2 leaves out the trailing entry row, as validation and saving do.
            For ii = 0 To .RowCount - 2
                If CBool(.Cells(ii, CInt(enmCol.DelBtn)).Value) = False Then
                    WK_KYOTSU_HINO += 1
                End If
            Next
        End With

    End Sub
End Class
