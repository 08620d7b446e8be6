' Shows a searchable grid of items with remaining quantities and lets the user pick one row for
' the calling screen. The filter boxes are copied into the shared condition
' MDL_D53_001.m_JokenHenkZan, MDL_D53_001 builds the SQL, a BackgroundWorker fills m_ds, and the
' completion handler writes the rows into spd1_Main cell by cell. Choosing a row copies it into
' MDL_D53_001.m_SansyoInfo.SelStruct, checks it against the already chosen items in listJogai,
' sets IsSelected and closes the form. A user close only hides the form, so the instance, its data
' and its saved row index stay alive for the next showing. The form is disabled while a search
' runs, and EnabledChanged ties the wait cursor and progress animation to that state.
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Public Class FRM_D53_003

    Private Const C_GAMEN_NAME As String = "返却残商品選択画面"                              'ログ表示やメッセージボックス表示に利用

    ''' <summary>
    ''' Smallest width a visible column may be dragged to; spd1_ColumnWidthChanged widens any
    ''' narrower visible column back to this value so it cannot vanish.
    ''' </summary>
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5

    ''' <summary>
    ''' Filled by bgwKnsk_DoWork and read by the completion handler and by SelectData; its Tables(0)
    ''' rows line up one to one with grid rows. Each search disposes and replaces it, and it is
    ''' disposed again when the form is disposed.
    ''' </summary>
    Private m_ds As DataSet                                                     '結果ＤＳ
    ''' <summary>
    ''' Built by SearchData through MDL_D53_001 before the worker starts, then read on the worker
    ''' thread by DoWork; cleared to empty whenever a search fails.
    ''' </summary>
    Private m_sSql As String                                                    '検索用ＳＱＬ

    ''' <summary>
    ''' Active grid row saved when the form is hidden, with -1 meaning no row; the completion
    ''' handler reuses it only when m_RefreshOnly_On_Knsk is True and the index still fits the new
    ''' row count.
    ''' </summary>
    Private m_nSelectRowIdx As Integer                                          '選択行インデックス退避用

    ''' <summary>
    ''' True until the first Load, so the saved window placement is applied only once per instance.
    ''' </summary>
    Private m_IsFirstCall As Boolean                                            '初回起動フラグ

    ''' <summary>
    ''' While False, every completed search moves the active row back to row 0 instead of restoring
    ''' m_nSelectRowIdx.
    ''' </summary>
    Private m_RefreshOnly_On_Knsk As Boolean                                    'データソース更新のみのフラグ（ソート・幅変更は変化させない）
    ''' <summary>
    ''' Written by DoWork on the worker thread and read by RunWorkerCompleted on the UI thread; the
    ''' completed event is raised only after DoWork returns, so the two never touch it at the same
    ''' time.
    ''' </summary>
    Private m_sBgErrMsg As String                                               '非同期処理のエラーメッセージ
    ''' <summary>
    ''' Set True by the Validated handlers right after they search; the F1 handler reads and clears
    ''' it to avoid a double search.
    ''' </summary>
    Private m_SearchCompFl As Boolean                                               '検索完了フラグ

    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' The fields are reset before InitializeComponent runs. If MyInitialize reports failure or
    ''' throws, its message is shown in the Finally block and the form's DialogResult is set to
    ''' Abort.
    ''' </summary>
    Public Sub New()

        m_ds = Nothing                                                      '結果ＤＳ
        m_sSql = ""                                                         '検索用ＳＱＬ

        m_nSelectRowIdx = -1                                                '選択行インデックス退避用

        m_IsFirstCall = True                                                '初回起動フラグ

        m_RefreshOnly_On_Knsk = False                                       'データソース更新のみのフラグ（ソート・幅変更は変化させない）
        m_sBgErrMsg = ""                                                    '非同期処理のエラーメッセージ
        m_SearchCompFl = False                                                '検索完了フラグ

        InitializeComponent()
        Dim w_ErrMsg As String = ""

        Try

            ' Exit Sub still passes through Finally, so a message returned by MyInitialize is
            ' shown there.
            If MyInitialize(w_ErrMsg) <> FKCom.C_NORMAL Then Exit Sub

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class and method name; every handler in this form builds its error text the same
            ' way.
            With New StackTrace().GetFrame(0)
                w_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        Finally

            If w_ErrMsg <> "" Then

                MessageBox.Show(w_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation)
                DialogResult = Windows.Forms.DialogResult.Abort

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Resets the filters, restores the order number and the order-detail checkbox, sets up the
    ''' grid and shortcuts, and returns FKCom.C_NORMAL only at the very end. It starts at
    ''' C_FATAL_ERROR, so any early Exit Function or caught exception reports failure with PO_ErrMsg
    ''' set.
    ''' </summary>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        MyInitialize = FKCom.C_FATAL_ERROR

        Try
            PO_ErrMsg = ""

            ' The base date comes from the shared condition that the calling screen prepared.
            txtKijunYmd.Text = MDL_D53_001.m_JokenHenkZan.KijunYmd

            txtHinCd.Text = ""
            txtHinCd.CdCheck()
            txtSirskCd.Text = ""
            txtSirskCd.CdCheck()
            txtHinNm_Like.Text = ""
            txtKikaku_Like.Text = ""
            txtHinBnrCd1.Text = ""
            txtHinBnrCd1.CdCheck()
            txtHinBnrCd2.Text = ""
            txtHinBnrCd2.CdCheck()
            txtHinBnrCd3.Text = ""
            txtHinBnrCd3.CdCheck()

            ' An order number left in the shared condition, for example by an earlier SelectData,
            ' is shown again.
            If MDL_D53_001.m_JokenHenkZan.JYU_NO <> "" Then
                txtJyuNo.Text = MDL_D53_001.m_JokenHenkZan.JYU_NO
            Else
                txtJyuNo.Text = ""
            End If

            ' With an order number present, the order-detail view is forced on. Otherwise the last
            ' saved setting from the ini file is used: "True" checks the box, while a value CBool
            ' cannot convert, or a failed read, leaves it unchecked.
            If txtJyuNo.Text <> "" Then
                chkJyuMei.Checked = True
            Else
                Dim w_IniValue As String = ""
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "chkJyuMei", w_IniValue) = FKCom.C_NORMAL Then
                    Try
                        chkJyuMei.Checked = CBool(w_IniValue)
                    Catch ex As Exception
                        chkJyuMei.Checked = False
                    End Try
                Else
                    chkJyuMei.Checked = False
                End If
            End If

            ' The values above were set by code, so their Modified flags are cleared here; without
            ' this the first Validated event would treat them as user edits and start an extra
            ' search.
            InitChildCtrlModified(pnlJokenLine_1, pnlJokenLine_2, pnlJokenLine_3, pnlJokenLine_4)

            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            spd1.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1, New Keys() {})

            ' The grid is fixed in size and selects whole rows. Columns are not generated from the
            ' data source, because the completion handler writes each cell itself.
            With spd1_Main
                .Columns(-1).Resizable = False
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False
                spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows
                .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False
                ' The eight column indexes 0 to 7 are mapped to the names of the colIdx_HenkZanHin
                ' enum members. No data source is bound, so these DataField names only label the
                ' columns.
                .ColumnCount = 8
                For w_Col As Integer = 0 To 7
                    .Columns(w_Col).DataField = CType(w_Col, MDL_D53_001.colIdx_HenkZanHin).ToString
                Next
                .DataSource = Nothing
                .RowCount = 0
            End With

            If SetShortcutsAll(PO_ErrMsg) <> FKCom.C_NORMAL Then Exit Function

            txtJyuNo.DropDown.AllowDrop = True

            lblItiranHinBnr1.Text = FK01.gstrHIN_BNR1

            ' Stays disabled until a search returns at least one row; the double-click, Enter and
            ' F5 paths all check it as well.
            btnSelect.Enabled = False

            MyInitialize = FKCom.C_NORMAL

        Catch ex As Exception

            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        End Try

    End Function

    '*****************************************************************************************************************
    '　Ｆｏｒｍ_Ｌｏａｄ
    '　機能：Ｆｏｒｍ_Ｌｏａｄイベント部
    '　戻値：
    '　備考：
    '*****************************************************************************************************************
    Private Sub FRM_D53_003_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' On the first Load, a saved WindowState of 2 maximizes the form. A value of 1 leaves the
        ' designer placement. Any other number, such as 0 for Normal, applies each saved Left,
        ' Top, Width and Height that is numeric. FormClosing saves CInt(WindowState), so a form
        ' closed while minimized (1) comes back at its default placement, not minimized. Both
        ' branches then search.
        Dim w_ErrMsg As String = ""

        If m_IsFirstCall = True Then
            Dim LoadMode As String = ""
            Dim gamenValue As Integer

            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", LoadMode) = FKCom.C_NORMAL AndAlso
                IsNumeric(LoadMode) = True Then
                gamenValue = CInt(LoadMode)
                Select Case gamenValue
                    Case 1
                    Case 2
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        'ウィンドウサイズ以外の設定が存在するか
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", LoadMode) = FKCom.C_NORMAL AndAlso
                            IsNumeric(LoadMode) = True Then
                            Me.Left = CInt(LoadMode)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", LoadMode) = FKCom.C_NORMAL AndAlso
                            IsNumeric(LoadMode) = True Then
                            Me.Top = CInt(LoadMode)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", LoadMode) = FKCom.C_NORMAL AndAlso
                            IsNumeric(LoadMode) = True Then
                            Me.Width = CInt(LoadMode)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", LoadMode) = FKCom.C_NORMAL AndAlso
                            IsNumeric(LoadMode) = True Then
                            Me.Height = CInt(LoadMode)
                        End If

                End Select
            End If
            Call SearchData()
        Else
            Call SearchData() 'データの再取得を行う
        End If

        m_IsFirstCall = False

    End Sub 'Form_Load


    ''' <summary>
    ''' SearchData disables the form and RunWorkerCompleted re-enables it, so this handler shows the
    ''' wait cursor and progress animation for exactly the time a search is running.
    ''' </summary>
    Private Sub FRM_D53_003_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' Each key first moves focus to the matching button so the box being edited is validated, and
    ''' acts only while that button is enabled.
    ''' </summary>
    Private Sub FRM_D53_003_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                If btnSearch.Enabled = True Then
                    e.Handled = True

                    ' Moving focus to the search button validates the field being edited. Its
                    ' Validated handler may already have run a search and set m_SearchCompFl. The
                    ' check below then skips a second search, and the flag is cleared so the next
                    ' F1 searches again.
                    m_SearchCompFl = False
                    btnSearch.Focus()

                    If m_SearchCompFl = False Then
                        SearchData()
                    End If
                    m_SearchCompFl = False
                End If
                Return
            ' F5 picks the active row, the same as the Select button, a double-click, or Enter in
            ' the grid.
            Case Keys.F5
                If btnSelect.Enabled = True Then
                    e.Handled = True

                    btnSelect.Focus()

                    SelectData()
                End If
                Return
            ' Escape closes the form, and FormClosing turns that close into a hide.
            Case Keys.Escape
                If btnCancel.Enabled = True Then
                    e.Handled = True

                    btnCancel.Focus()

                    Me.Close()
                End If
        End Select
    End Sub 'Form_KeyDown

    ''' <summary>
    ''' Saves the window placement and the checkbox on every close. For the listed reasons it
    ''' cancels the close and hides the form, keeping the active row in m_nSelectRowIdx, so the same
    ''' instance can be shown again with its data. Other close reasons let the form close. If an ini
    ''' write throws, the remaining steps, including the hide, are skipped and the close goes ahead.
    ''' </summary>
    Private Sub FRM_D53_003_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' FormWindowState is saved as its number (Normal 0, Minimized 1, Maximized 2), which
            ' is what Load compares against.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "chkJyuMei", CStr(chkJyuMei.Checked))

            Select Case e.CloseReason
                Case CloseReason.None,
                        CloseReason.UserClosing,
                        CloseReason.ApplicationExitCall
                    'ユーザーの閉じる動作による場合、画面をHideするだけ
                    With spd1_Main
                        If .ActiveRowIndex >= 0 Then
                            m_nSelectRowIdx = .ActiveRowIndex
                        Else
                            m_nSelectRowIdx = -1
                        End If
                    End With
                    e.Cancel = True
                    Me.Hide()
            End Select
        Catch ex As Exception

        End Try
    End Sub 'Form_Closing

    ''' <summary>
    ''' Releases the last result set once the form is really destroyed, not merely hidden.
    ''' </summary>
    Private Sub FRM_D53_003_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        Try
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub spd1_CellDoubleClick(ByVal sender As Object,
        ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        If btnSelect.Enabled = True Then
            SelectData()
        End If
    End Sub


    ''' <summary>
    ''' Each changed range is checked column by column. For example, a visible column dragged to 2
    ''' is set back to 5, while hidden columns, such as the order columns when the checkbox is off,
    ''' are left as they are.
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged

        Dim spd As FarPoint.Win.Spread.SheetView = Me.spd1_Main

        For Each r As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList

            For i As Integer = r.FirstColumn To r.LastColumn
                With spd.Columns(i)
                    If .Visible AndAlso .Width < C_DISPCOL_WIDTH_MIN Then
                        .Width = C_DISPCOL_WIDTH_MIN
                    End If
                End With
            Next

        Next

    End Sub

    ''' <summary>
    ''' Enter picks the row; Handled stops the grid from also moving to the next row.
    ''' </summary>
    Private Sub spd1_KeyDown(ByVal sender As Object,
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        If e.KeyCode = Keys.Enter AndAlso btnSelect.Enabled = True Then
            e.Handled = True
            SelectData()
        End If
    End Sub

    ''' <summary>
    ''' The editor's own drop-down is cancelled and the F4 path is run instead, so the button opens
    ''' the order lookup window.
    ''' </summary>
    Private Sub txtJyuNo_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtJyuNo.DropDownOpening

        e.Cancel = True

        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))

    End Sub

    ''' <summary>
    ''' Space or F4 opens the order lookup unless the box is read-only. On a normal result, the
    ''' first returned record's order number is placed in the box, Modified is set so the next
    ''' Validated event searches, and the order-detail view is switched on. An empty result list
    ''' would throw on index 0; that exception is caught and shown.
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtJyuNo.KeyDown

        Dim w_strErrMsg As String = ""
        Try

            Dim w_txtPtr As Ctl_GcColorText = CType(sender, Ctl_GcColorText)

            If w_txtPtr.ReadOnly = True Then Exit Sub

            Dim w_JyuDataList As New List(Of OrderLookup.OrderRecord)

            Select Case e.KeyCode

                Case Keys.Space, Keys.F4

                    e.Handled = True

                    OrderLookup.EndSansyo()

                    ' The shared order lookup (FK03Jyu is OrderLookup) has no TOKSK_CD / GENBA_CD limit.
                    ' On any result other than C_NORMAL the box is left unchanged.
                    If OrderLookup.ShowSansyo(Me, w_JyuDataList) <> FKCom.C_NORMAL Then

                    Else

                        w_txtPtr.Text = w_JyuDataList(0).JYU_NO

                        w_txtPtr.Modified = True
                        chkJyuMei.Checked = True

                    End If

            End Select
            ' Leaves through Finally, which shows a message only when an exception filled the
            ' error text.
            Exit Sub

        Catch ex As Exception

            With New StackTrace().GetFrame(0)
                w_strErrMsg = ex.Message & vbCrLf & vbCrLf &
                                            .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        Finally

            If w_strErrMsg <> "" Then

                MessageBox.Show(w_strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Right-aligns the order number in a 9-character field: "123" becomes six spaces followed by
    ''' "123". Trimming first keeps existing padding from being counted. SearchData trims again, so
    ''' the padding never reaches the condition. Modified is read before the text is rewritten, and
    ''' only a user edit triggers a search; the flag is then cleared, so validating again without an
    ''' edit does not search.
    ''' </summary>
    Private Sub txtJyuNo_Validated(sender As Object, e As EventArgs) Handles txtJyuNo.Validated
        Dim w_bModified As Boolean = txtJyuNo.Modified
        txtJyuNo.Text = String.Format("{0, " & CStr(9) & "}", Trim(txtJyuNo.Text))
        If w_bModified = True Then
            txtJyuNo.Modified = False
            SearchData()
            m_SearchCompFl = True
        End If
    End Sub

    ''' <summary>
    ''' Shared Validated handler for the other filter boxes. Whichever of the listed editor types
    ''' the sender is, its Modified flag is read and cleared. Only a changed value starts a search.
    ''' A sender of any other type matches no case and never searches.
    ''' </summary>
    Private Sub txtCtl_Validated(sender As Object, e As EventArgs) Handles txtHinCd.Validated, txtSirskCd.Validated, txtKikaku_Like.Validated, txtHinNm_Like.Validated, txtHinBnrCd3.Validated, txtHinBnrCd2.Validated, txtHinBnrCd1.Validated
        Dim w_strErrMsg As String = ""
        Dim w_bModified As Boolean = False
        Try
            Select Case True

                Case TypeOf sender Is Ctl_GcColorText        'Ctl_GcColorText
                    w_bModified = DirectCast(sender, Ctl_GcColorText).Modified
                    DirectCast(sender, Ctl_GcColorText).Modified = False
                Case TypeOf sender Is Ctl_GcColorNum        'Ctl_GcColorNum
                    w_bModified = DirectCast(sender, Ctl_GcColorNum).Modified
                    DirectCast(sender, Ctl_GcColorNum).Modified = False
                Case TypeOf sender Is Ctl_GcColorDate        'Ctl_GcColorDate
                    w_bModified = DirectCast(sender, Ctl_GcColorDate).Modified
                    DirectCast(sender, Ctl_GcColorDate).Modified = False
                Case TypeOf sender Is Ctl_GcColorDate_NoFormat        'Ctl_GcColorDate_NoFormat
                    w_bModified = DirectCast(sender, Ctl_GcColorDate_NoFormat).Modified
                    DirectCast(sender, Ctl_GcColorDate_NoFormat).Modified = False
                Case TypeOf sender Is Ctl_GcColorCombo        'Ctl_GcColorCombo
                    w_bModified = DirectCast(sender, Ctl_GcColorCombo).Modified
                    DirectCast(sender, Ctl_GcColorCombo).Modified = False
                Case TypeOf sender Is Ctl_GcCdBox        'Ctl_GcCdBox
                    w_bModified = DirectCast(sender, Ctl_GcCdBox).Modified
                    DirectCast(sender, Ctl_GcCdBox).Modified = False

            End Select
            If w_bModified = True Then
                SearchData()
                m_SearchCompFl = True
            End If

        Catch ex As Exception

            With New StackTrace().GetFrame(0)
                w_strErrMsg = ex.Message & vbCrLf & vbCrLf &
                                            .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        Finally

            If w_strErrMsg <> "" Then

                MessageBox.Show(w_strErrMsg, "検収入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Clears Modified on every supported editor inside the given containers, recursing only into
    ''' Panel and GroupBox children; controls nested in other kinds of container are not reached.
    ''' </summary>
    Private Sub InitChildCtrlModified(ParamArray PI_Container() As Control)
        For w_cnt As Integer = 0 To PI_Container.Length - 1
            For Each w_Ctrl As Control In PI_Container(w_cnt).Controls
                Select Case True
                    Case TypeOf w_Ctrl Is Ctl_GcColorText        'Ctl_GcColorText
                        DirectCast(w_Ctrl, Ctl_GcColorText).Modified = False
                    Case TypeOf w_Ctrl Is Ctl_GcColorNum        'Ctl_GcColorNum
                        DirectCast(w_Ctrl, Ctl_GcColorNum).Modified = False
                    Case TypeOf w_Ctrl Is Ctl_GcColorDate        'Ctl_GcColorDate
                        DirectCast(w_Ctrl, Ctl_GcColorDate).Modified = False
                    Case TypeOf w_Ctrl Is Ctl_GcColorDate_NoFormat        'Ctl_GcColorDate_NoFormat
                        DirectCast(w_Ctrl, Ctl_GcColorDate_NoFormat).Modified = False
                    Case TypeOf w_Ctrl Is Ctl_GcColorCombo        'Ctl_GcColorCombo
                        DirectCast(w_Ctrl, Ctl_GcColorCombo).Modified = False
                    Case TypeOf w_Ctrl Is Ctl_GcCdBox        'Ctl_GcCdBox
                        DirectCast(w_Ctrl, Ctl_GcCdBox).Modified = False
                    Case TypeOf w_Ctrl Is Panel,
                            TypeOf w_Ctrl Is GroupBox
                        If w_Ctrl.HasChildren = True Then
                            InitChildCtrlModified(w_Ctrl)
                        End If
                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' Starts a search. It disables the form, copies the trimmed filters into the shared condition,
    ''' empties the grid, builds the SQL, replaces the result set and starts the worker. On success
    ''' the form stays disabled until RunWorkerCompleted re-enables it. On any failure, the Finally
    ''' block clears the grid, data, SQL and Select button, re-enables the form and shows the
    ''' message.
    ''' </summary>
    Private Sub SearchData()
        Dim w_ErrMsg As String = ""
        Dim w_focusCtrl As Control = Nothing
        Dim w_Success As Boolean = False

        Try

            Me.Enabled = False

            With MDL_D53_001.m_JokenHenkZan

                .HIN_CD = txtHinCd.Text.Trim
                .SIRSK_CD = txtSirskCd.Text.Trim
                .HIN_NM1_like = txtHinNm_Like.Text.Trim
                .KIKAKU_like = txtKikaku_Like.Text.Trim
                .HIN_BNR_CD1 = txtHinBnrCd1.Text.Trim
                .HIN_BNR_CD2 = txtHinBnrCd2.Text.Trim
                .HIN_BNR_CD3 = txtHinBnrCd3.Text.Trim
                .JYU_NO = txtJyuNo.Text.Trim

                .JyuMeiHyoji = chkJyuMei.Checked

            End With

            ' Emptied before the SQL is built, so a failure at any later step leaves no stale rows
            ' for SelectData to read.
            spd1_Main.RowCount = 0

            ' The checkbox chooses between the order-detail query and the query without order
            ' details; the same flag later decides which grid columns are filled.
            If MDL_D53_001.m_JokenHenkZan.JyuMeiHyoji = True Then

                ' A builder failure exits with its message in w_ErrMsg, and Finally then runs the
                ' failure cleanup because w_Success is still False.
                If MDL_D53_001.MakeSqlRead_HenkZanHin_JyuNo(m_sSql, w_ErrMsg) <> FKCom.C_NORMAL Then Exit Sub
            Else
                If MDL_D53_001.MakeSqlRead_HenkZanHin(m_sSql, w_ErrMsg) <> FKCom.C_NORMAL Then Exit Sub
            End If

            ' The previous result set is disposed before the new one is created, so SelectData
            ' always reads the rows of the latest search.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet

            ' If the worker is still busy, RunWorkerAsync throws; the Catch block and the failure
            ' cleanup then handle it like any other error.
            Me.bgwKnsk.RunWorkerAsync()

            w_Success = True

        Catch ex As Exception

            With New StackTrace().GetFrame(0)
                w_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally

            If w_Success = False Then

                Try
                    spd1_Main.RowCount = 0

                    m_ds = Nothing
                    m_sSql = ""

                    btnSelect.Enabled = False
                Catch ex As Exception
                End Try

                Me.Enabled = True

                Try
                    If Not w_focusCtrl Is Nothing AndAlso w_focusCtrl.Enabled = True Then
                        w_focusCtrl.Focus()
                    End If
                    w_focusCtrl = Nothing
                Catch ex As Exception
                End Try

                If w_ErrMsg <> "" Then


                    MessageBox.Show(w_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation)


                End If

            End If

        End Try
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SearchData()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        SelectData()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        SetShortcutsAll = FKCom.C_FATAL_ERROR

        Dim w_al As New List(Of String)
        Try
            PO_ErrMsg = ""

            w_al.Clear()

            CtlDef.SetShortcuts(Me, GcShortcut1, w_al.ToArray, True)

            SetShortcutsAll = FKCom.C_NORMAL
        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                    .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try

    End Function


    ''' <summary>
    ''' Reads the active grid row into a structure, stores it as the selection and its order number
    ''' in the shared condition, then compares it with every item already chosen in listJogai. Only
    ''' when no conflict is found does it set IsSelected and close (hide) the form. A conflict
    ''' leaves IsSelected untouched and shows the message from the Finally block.
    ''' </summary>
    Private Sub SelectData()
        Dim w_ErrMsg As String = ""
        Dim w_HenkZanHin As MDL_D53_001.gtypHenkZanHin = Nothing
        Try
            MDL_D53_001.m_SansyoInfo.SelStruct.Initialize()

            ' With no data or no active row, the method leaves silently; SelStruct stays in its
            ' initialized state.
            If m_ds Is Nothing OrElse
                m_ds.Tables.Count = 0 OrElse
                m_ds.Tables(0).Rows.Count = 0 OrElse
                spd1_Main.ActiveRowIndex < 0 Then Exit Sub

            ' ActiveRowIndex indexes Tables(0) directly, because the completion handler writes
            ' exactly one grid row per data row, in the same order.
            MDL_D53_001.SetToStruct(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex), w_HenkZanHin)

            MDL_D53_001.m_SansyoInfo.SelStruct = w_HenkZanHin
            MDL_D53_001.m_JokenHenkZan.JYU_NO = MDL_D53_001.m_SansyoInfo.SelStruct.JYU_NO

            ' Two entries count as the same item when HIN_CD, HIN_NM1, KIKAKU and SIRSK_CD all
            ' match, and JDATA_NO is nonzero when that entry was chosen with an order number. For
            ' example, picking a row with order number 123 while listJogai holds the same item
            ' with JDATA_NO 0 is refused. Picking a row without an order number while the same
            ' item exists with a nonzero JDATA_NO is refused too. Entries for other items are
            ' skipped.
            For cnt As Integer = 0 To MDL_D53_001.m_JokenHenkZan.listJogai.Count - 1

                Dim w_hinCd As String = MDL_D53_001.m_JokenHenkZan.listJogai(cnt).HIN_CD
                Dim w_hinNm As String = MDL_D53_001.m_JokenHenkZan.listJogai(cnt).HIN_NM1
                Dim w_kikaku As String = MDL_D53_001.m_JokenHenkZan.listJogai(cnt).KIKAKU
                Dim w_sirskCd As String = MDL_D53_001.m_JokenHenkZan.listJogai(cnt).SIRSK_CD
                Dim w_jdataNo As Integer = MDL_D53_001.m_JokenHenkZan.listJogai(cnt).JDATA_NO
                Dim w_juLineNo As Integer = MDL_D53_001.m_JokenHenkZan.listJogai(cnt).JU_LINE_NO

                '■今回選択された受注NoをＮＵＬＬで選択している場合（商品をまとめた商品を選択するため）
                If MDL_D53_001.m_JokenHenkZan.JYU_NO <> "" Then

                    '■スプレッド上の選択から解放
                    If w_HenkZanHin.HIN_CD <> w_hinCd OrElse
                        w_HenkZanHin.HIN_NM1 <> w_hinNm OrElse
                        w_HenkZanHin.KIKAKU <> w_kikaku OrElse
                        w_HenkZanHin.SIRSK_CD <> w_sirskCd OrElse
                        w_jdataNo <> 0 Then
                        Continue For
                    Else
                        w_ErrMsg = "既に同一商品が受注Noを空白で指定して選択されています。" & vbCrLf &
                                    "同一商品で受注Noの指定あり/なしの混在はできません。"
                        Exit Sub
                    End If
                Else
                    If w_HenkZanHin.HIN_CD = w_hinCd AndAlso
                         w_HenkZanHin.HIN_NM1 = w_hinNm AndAlso
                         w_HenkZanHin.KIKAKU = w_kikaku AndAlso
                         w_HenkZanHin.SIRSK_CD = w_sirskCd AndAlso
                         w_jdataNo <> 0 Then
                        w_ErrMsg = "既に同一商品が受注Noを指定して選択されています。" & vbCrLf &
                                    "同一商品で受注Noの指定あり/なしの混在はできません。"
                        Exit Sub
                    End If
                End If
            Next

            MDL_D53_001.m_SansyoInfo.IsSelected = True

            Me.Close()
        Catch ex As Exception

            With New StackTrace().GetFrame(0)
                w_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                                            .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
            ' Exit Sub here still passes through Finally, which shows the exception text.
            Exit Sub
        Finally
            If w_ErrMsg <> "" Then


                MessageBox.Show(w_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation)

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and touches no controls: it only reads m_sSql and fills m_ds. The
    ''' result starts as Err; only Ok and Inv from ExecuteAdapter replace it. Any other code, or an
    ''' exception, leaves Err and stores a message for the UI thread.
    ''' </summary>
    Private Sub bgwKnsk_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork
        Try


            e.Result = Com01Def.Com01Err.Err

            m_sBgErrMsg = ""

            Select Case FK01.gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    e.Result = Com01Def.Com01Err.Inv
                Case Else
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select
        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                m_sBgErrMsg = ex.Message & vbCrLf & vbCrLf &
                                            .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
    End Sub
    Private Sub bgwKnsk_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. A result equal to FKCom.C_FATAL_ERROR shows the worker's
    ''' message, or a generic one when the worker stored none. Otherwise each data row is written to
    ''' the grid, the active row is placed, and Select is enabled when rows exist. Finally always
    ''' re-enables and shows the form, even on error.
    ''' </summary>
    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        Dim w_ErrMsg As String = ""
        Dim w_Success As Boolean = False
        Try

            If CType(e.Result, Integer) = FKCom.C_FATAL_ERROR Then
                If m_sBgErrMsg <> "" Then
                    w_ErrMsg = m_sBgErrMsg
                Else
                    w_ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                ' Exit Sub runs Finally, which clears the grid and data because w_Success is still
                ' False.
                Exit Sub
            End If

            ' Dropping to zero rows first discards every cell value from the previous search
            ' before the new row count is set.
            spd1_Main.RowCount = 0

            spd1_Main.RowCount = m_ds.Tables(0).Rows.Count

            ' Columns 0, 1 and 7 hold the order number, line number and unit price. They are
            ' shown, and their fields read, only in order-detail mode.
            If chkJyuMei.Checked = True Then
                spd1_Main.Columns(0).Visible = True
                spd1_Main.Columns(1).Visible = True
                spd1_Main.Columns(7).Visible = True
            Else
                spd1_Main.Columns(0).Visible = False
                spd1_Main.Columns(1).Visible = False
                spd1_Main.Columns(7).Visible = False
            End If

            For i As Integer = 0 To m_ds.Tables(0).Rows.Count - 1
                Dim dtwRow As DataRow = m_ds.Tables(0).Rows(i)

                If chkJyuMei.Checked = True Then
                    ' A DBNull or unconvertible value in any column read here throws; the Catch
                    ' block and Finally then clear the grid and disable Select.
                    spd1_Main.Cells(i, 0).Value = CType(dtwRow.Item("JYU_NO"), Integer)
                    spd1_Main.Cells(i, 1).Value = CType(dtwRow.Item("LINE_NO"), Integer)
                    spd1_Main.Cells(i, 7).Value = CType(dtwRow.Item("TANKA"), Decimal)
                End If
                spd1_Main.Cells(i, 2).Value = CType(dtwRow.Item("HIN_CD"), String)
                spd1_Main.Cells(i, 3).Value = CType(dtwRow.Item("HIN_NM1"), String)
                spd1_Main.Cells(i, 4).Value = CType(dtwRow.Item("KIKAKU"), String)
                spd1_Main.Cells(i, 5).Value = CType(dtwRow.Item("SIRSK_RM"), String)
                spd1_Main.Cells(i, 6).Value = CType(dtwRow.Item("HenkZanSur"), Decimal)

            Next i

            With spd1_Main
                If .RowCount > 0 Then

                    ' Row 0 is used unless a refresh-only search finds the saved index still in
                    ' range. For example, a saved index of 5 with 3 new rows falls back to 0.
                    If m_RefreshOnly_On_Knsk = False OrElse m_nSelectRowIdx < 0 OrElse m_nSelectRowIdx >= .RowCount Then
                        m_nSelectRowIdx = 0
                    End If
                    .SetActiveCell(m_nSelectRowIdx, 0)
                    Me.spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest,
                        FarPoint.Win.Spread.HorizontalPosition.Nearest)
                    .SetActiveCell(m_nSelectRowIdx, 0)
                End If

            End With

            btnSelect.Enabled = If(spd1_Main.RowCount > 0,
                True, False)
            w_Success = True
        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                w_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                                           .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        Finally

            Try
                If w_Success = False Then
                    spd1_Main.RowCount = 0

                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If
            Catch ex As Exception
            End Try

            ' Re-enabling fires EnabledChanged, which stops the progress animation. Show brings
            ' back a form that was hidden before the search.
            Me.Enabled = True

            Me.Show()

            ' Focus goes to the grid when it has rows, otherwise to the form's active control;
            ' failures, such as no active control, are ignored.
            Try
                If spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    Me.ActiveControl.Focus()
                End If
            Catch ex As Exception
            End Try

            ' The message is shown only after the form has been re-enabled and shown, so it
            ' appears over a usable form.
            If w_ErrMsg <> "" Then

                MessageBox.Show(w_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try
    End Sub
End Class
