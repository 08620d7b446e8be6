' Runs the lifecycle of a search-and-pick form that lists rows in a nine-column spreadsheet grid.
' The constructor stores the initial condition and calls MyInitialize, which sets up the grid, the
' shortcuts, the default search dates and which buttons and panels are shown; if that fails, the
' form is marked Abort. On the first Load, column widths, window placement and the
' detail-condition panel are restored from an INI section named after this form and its owner.
' When Load runs again and a previous query exists, that search is repeated. A user close normally
' only hides the form and remembers the chosen row, and disposal writes the layout back to the
' same INI section.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class FRM_FK03_SEB
    Inherits System.Windows.Forms.Form

#Region "INIファイルで管理するセクション名"
    ''' <summary>
    ''' Stays empty until Load builds it. Disposed skips every INI write while it is empty, so a
    ''' form that never loaded saves nothing.
    ''' </summary>
    Private m_sIniSectionNm As String = ""
#End Region

    ''' <summary>
    ''' MyInitialize reports failure through strErrMsg, not by throwing. An exception caught here
    ''' lands in the same variable, and the Finally block then shows the message and sets
    ''' DialogResult to Abort.
    ''' </summary>
    Sub New(ByVal PI_InitialCond As FK03Seb.gtypFK03SebInitialCond)
        ' Must run first, because MyInitialize configures the controls this call creates.
        Me.InitializeComponent()
        Dim strErrMsg As String = ""
        Try
            m_InitialCond = PI_InitialCond
            MyInitialize(strErrMsg)

        Catch ex As Exception
            ' Frame 0 of StackTrace(0) is the current method, so the message ends with this class
            ' name and "New".
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 on success and -255 otherwise. When a helper fails, it fills PO_ErrMsg and Exit
    ''' Try skips the success assignment. The constructor ignores the return value and checks only
    ''' PO_ErrMsg.
    ''' </summary>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        Try
            PO_ErrMsg = ""
            Me.spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            Me.spd1.Dock = DockStyle.Fill


            SpdComm.SetFocusIndicator(Me.spd1)      'アクティブセルを分かり易くする
            SpdComm.ChangeInputmap(Me.spd1)     'スペースキーでセルの値操作がされてしまうのを防ぐ。

            ' The grid is bound by hand rather than from the data source's schema. Column widths
            ' can be dragged, but rows and headers cannot be resized.
            With Me.spd1_Main
                .Columns(-1).Resizable = True
                .RowHeader.Columns(-1).Resizable = False
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False
                Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows

                ' MultiSelect lets several rows be chosen; RowMode makes the active row the
                ' selection. FormClosing reads the chosen row differently for each mode.
                If m_InitialCond.CanMultiSelect Then
                    .OperationMode = FarPoint.Win.Spread.OperationMode.MultiSelect
                Else
                    .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
                End If
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False
                .ColumnCount = 9

                Dim intCol As Integer
                ' Each column is bound to the field named after the colIdx_FK03Seb value with the
                ' same number. For example, column 0 uses the name of enum value 0, so the enum
                ' order must match the column order and the data must expose these exact names.
                For intCol = 0 To 8
                    .Columns(intCol).DataField = CType(intCol, colIdx_FK03Seb).ToString()
                Next
                ' The grid starts with no rows; rows appear only after a search.
                .DataSource = Nothing
                .RowCount = 0
            End With

            ' Sets the date limits and enables drop on dropdown text boxes before any condition
            ' values are filled in.
            Me.SetNrmCtlProperty()

            ' If shortcut setup fails, initialisation stops here and the rest of the form is left
            ' unconfigured.
            If Me.SetShortcutsAll(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            Me.lblKikaku_Title.Text = gstrKIKAKU_TITLE
            ' Takes the first day of the current month from server time, then steps back one
            ' month. A server date in March gives the 1st of February, and January gives the 1st
            ' of December of the year before. The result is stored as yyyyMMdd.
            m_sSearchYmd_1_Def = Format(CDate(gcnnMain.GetSvrTime(False)), "yyyy/MM") & "/01"
            m_sSearchYmd_1_Def = Format(DateAdd("m", -1, CType(m_sSearchYmd_1_Def, Date)), "yyyyMMdd")
            m_sSearchYmd_2_Def = ""
            ' Runs after both defaults are assigned; btnJokenInit calls the same method later.
            InitJoken()

            If Me.DispSetting_By_DenpyoKinou(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            ' A value of 0 hides and disables the log-data panel and its title and hides grid
            ' column 0. Any other value shows them all.
            If m_InitialCond.Default_LogData = 0 Then
                With Me
                    .lblLogData_Title.Visible() = False
                    With .pnlLogData
                        .Enabled() = False
                        .Visible() = False
                    End With
                    .spd1_Main.Columns(0).Visible() = False
                End With
            Else
                With Me
                    .lblLogData_Title.Visible() = True
                    With .pnlLogData
                        .Enabled() = True
                        .Visible() = True
                    End With
                    .spd1_Main.Columns(0).Visible() = True
                End With
            End If

            ' Select-all and select-none are shown only in multi-select mode.
            If m_InitialCond.CanMultiSelect Then
                With Me
                    .btnAll.Visible() = True
                    .btnNone.Visible() = True
                End With
            Else
                With Me
                    .btnAll.Visible() = False
                    .btnNone.Visible() = False
                End With
            End If

            ' The slip-display button appears only when the caller allows it.
            If m_InitialCond.CanUseDenpyoHyouji Then
                With Me
                    .btnDenpyo.Visible() = True
                End With
            Else
                With Me
                    .btnDenpyo.Visible() = False
                End With
            End If

            With Me
                ' Select starts disabled, so F5, Enter in the grid and double-click do nothing
                ' until something enables it.
                .btnSelect.Enabled() = False

                .lblSrsrchTop.Text = ""

            End With

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
RtnLbl:
        Return intRtn
    End Function

    ''' <summary>
    ''' Has three paths: the first call restores layout and may auto-search; a later call with a
    ''' stored SQL and dataset reruns the search and moves focus to the grid; otherwise it only
    ''' auto-searches when the setting allows.
    ''' </summary>
    Private Sub FRM_FK03_SEB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""
        Dim str1 As String = ""

        If m_IsFirstCall Then

            ' Combining the owner's name keeps a separate layout for each calling screen. Owner
            ' must be set when the form is shown, or this line throws.
            m_sIniSectionNm = Me.Name() & " <= " & Me.Owner.Name

            ' Must follow the line above, because RestoreColWidth reads from this section.
            Me.RestoreColWidth()

            If Me.ShrinkJoken2Panel(strErrMsg) <> 0 Then
                MessageBox.Show(strErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Me.DispJoken2(m_IsDispJoken2)

            ' WindowState is stored as the integer value of FormWindowState. A saved Minimized is
            ' not restored minimized; it is placed at the top right, as when nothing is saved. For
            ' Normal, each of Left, Top, Width and Height is applied on its own, and any missing
            ' or non-numeric value is skipped.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", str1) = 0 AndAlso IsNumeric(str1) Then
                Select Case CInt(str1)
                    Case FormWindowState.Minimized
                        Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", str1) = 0 AndAlso IsNumeric(str1) Then
                            Me.Left = CInt(str1)
                        End If
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", str1) = 0 AndAlso IsNumeric(str1) Then
                            Me.Top = CInt(str1)
                        End If
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", str1) = 0 AndAlso IsNumeric(str1) Then
                            Me.Width = CInt(str1)
                        End If
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", str1) = 0 AndAlso IsNumeric(str1) Then
                            Me.Height = CInt(str1)
                        End If
                End Select
            Else
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
            End If

            ' After the automatic first search, focus stays where it is; the search runs only when
            ' gunyDENPYO_KENSAKU_INIT_ON is Ari.
            m_bIsSetFocusToSpd_After_Search = False
            If gunyDENPYO_KENSAKU_INIT_ON = genmKyokaKbn.Ari Then
                Me.SearchData(False)
            End If

        ElseIf m_sSql <> "" AndAlso m_ds IsNot Nothing Then

            ' Runs when the hidden form is shown again with a previous query: the search repeats
            ' with True and focus goes to the grid.
            m_bIsSetFocusToSpd_After_Search = True
            Me.SearchData(True)

        Else
            m_bIsSetFocusToSpd_After_Search = False
            If gunyDENPYO_KENSAKU_INIT_ON = genmKyokaKbn.Ari Then
                Me.SearchData(False)
            End If
        End If
        ' Cleared last, so every branch above sees whether this is the first call.
        m_IsFirstCall = False
    End Sub

    ''' <summary>
    ''' Disabling the form acts as the busy indicator: it shows a wait cursor and starts the
    ''' progress animation, and re-enabling the form undoes both.
    ''' </summary>
    Private Sub FRM_FK03_SEB_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' Each key acts only if its button is enabled. It marks the key handled and focuses the button
    ''' before acting, so the control being edited loses focus first. A disabled button leaves the
    ''' key unhandled.
    ''' </summary>
    Private Sub FRM_FK03_SEB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F1   'F1
                If Me.btnSearch.Enabled Then
                    e.Handled = True
                    ' F1 behaves like clicking Search: focus moves to the grid after the search.
                    m_bIsSetFocusToSpd_After_Search = True
                    Me.btnSearch.Focus()
                    Me.SearchData(False)
                Else
                    Exit Select
                End If
            Case System.Windows.Forms.Keys.F8   'F8
                If Me.btnSyousai.Enabled Then
                    e.Handled = True
                    Me.btnSyousai.Focus()
                    Me.DispJoken2(Not m_IsDispJoken2)
                Else
                    Exit Select
                End If
            Case System.Windows.Forms.Keys.F10  'F10
                If Me.btnDenpyo.Enabled Then
                    e.Handled = True
                    Me.btnDenpyo.Focus()
                    Me.DenpyoHyouji()
                Else
                    Exit Select
                End If
            Case System.Windows.Forms.Keys.A
                ' Alt+A selects every row and Alt+C clears the selection; plain A or C is left
                ' alone.
                If e.Alt = True And Me.btnAll.Enabled Then
                    e.Handled = True
                    Me.btnAll.Focus()
                    Me.SelectRowsAllOrNone(True)
                Else
                    Exit Select
                End If
            Case System.Windows.Forms.Keys.C
                If e.Alt = True And Me.btnNone.Enabled Then
                    e.Handled = True
                    Me.btnNone.Focus()
                    Me.SelectRowsAllOrNone(False)
                Else
                    Exit Select
                End If
            Case System.Windows.Forms.Keys.F5   'F5
                If Me.btnSelect.Enabled Then
                    e.Handled = True
                    Me.btnSelect.Focus()
                    Me.SelectData()
                Else
                    Exit Select
                End If
            Case System.Windows.Forms.Keys.Escape    'Esc
                If Me.btnCancel.Enabled Then
                    e.Handled = True
                    Me.btnCancel.Focus()
                    Me.Close()
                Else
                    Exit Select
                End If

        End Select

    End Sub

    ' この画面専用の操作キャンセルする。
    Private Sub FRM_FK03_SEB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes caused by the owner, an MDI parent, Task Manager or shutdown go ahead. Any other
        ' close, including Esc and Cancel, becomes a hide unless LetFormClose is True, so the form
        ' and its search result survive for the next show.
        Select Case e.CloseReason
            Case CloseReason.FormOwnerClosing,
                 CloseReason.MdiFormClosing,
                 CloseReason.TaskManagerClosing,
                 CloseReason.WindowsShutDown
                'そのままクローズ
            Case Else
                If FK03Seb.m_SansyoInfo.LetFormClose = False Then
                    With Me.spd1_Main
                        If m_InitialCond.CanMultiSelect Then
                            If .SelectionCount > 0 Then
                                ' In multi-select mode, the top row of the first selection block
                                ' is kept; in row mode, the active row. -1 means nothing was
                                ' chosen.
                                m_nSelectRowIdx = .GetSelection(0).Row
                            Else
                                m_nSelectRowIdx = -1
                            End If
                        Else
                            If .ActiveRowIndex >= 0 Then
                                m_nSelectRowIdx = .ActiveRowIndex
                            Else
                                m_nSelectRowIdx = -1
                            End If
                        End If
                    End With
                    e.Cancel = True
                    Me.Hide()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Disposes the dataset, then saves column widths and window bounds. Bounds are written in
    ''' every state but read back only for Normal. Any exception is ignored so that disposal itself
    ''' does not fail.
    ''' </summary>
    Private Sub FRM_FK03_SEB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            ' ウィンドウ状態を INI ファイルに保存
            If m_sIniSectionNm <> "" Then
                Me.SaveColWidth()
                Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", CStr(Me.WindowState))
                Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", CStr(Me.Left))
                Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", CStr(Me.Top))
                Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", CStr(Me.Width))
                Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", CStr(Me.Height))
            End If

        Catch ex As Exception
            '無視
        End Try
    End Sub

    ''' <summary>
    ''' Only the three date boxes are wired here. When one gets focus and holds a value, the two
    ''' characters starting at offset 4 are selected, so typing replaces that part.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenYmd_Fr.GotFocus, txtDenYmd_To.GotFocus, txtLastChgYmd_Fr.GotFocus
        If TypeOf sender Is Ctl_GcColorDate Then

            With CType(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then
                    .SelectionStart() = 4
                    .SelectionLength() = 2
                End If
            End With
        End If

    End Sub


    Private Sub cboUnEditableFirstBlank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Acts only while the dropdown is closed. Back or Delete is swallowed either way, but the
        ' combo is reset to index 0 and marked Modified only when it is enabled, editable and not
        ' already at index 0.
        If Not GetCustomControlIsDroppedDown(sender) Then
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Delete
                    e.Handled = True
                    With CType(sender, Ctl_GcColorCombo)
                        If .Enabled AndAlso Not .ReadOnly AndAlso .SelectedIndex <> 0 Then
                            .SelectedIndex = 0
                            .Modified = True
                        End If
                    End With
            End Select
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        m_bIsSetFocusToSpd_After_Search = True
        Me.SearchData(False)
    End Sub

    Private Sub btnSyousai_Click(sender As Object, e As EventArgs) Handles btnSyousai.Click
        Me.DispJoken2(Not m_IsDispJoken2)
    End Sub

    Private Sub btnJokenInit_Click(sender As Object, e As EventArgs) Handles btnJokenInit.Click
        Me.InitJoken()
    End Sub

    ''' <summary>
    ''' With the dropdown closed, Shift+Enter moves back one tab stop, wrapping and entering nested
    ''' containers; plain Enter moves to Search without searching.
    ''' </summary>
    Private Sub txtInpmanCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtInpmanCd.KeyDown
        If Not GetCustomControlIsDroppedDown(sender) Then
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    If e.Shift Then
                        Me.SelectNextControl(DirectCast(sender, Control), False, True, True, True)
                    Else
                        Me.btnSearch.Focus()
                    End If
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Like F5 and Enter, double-click selects only while btnSelect is enabled.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(sender As Object, e As Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        If Me.btnSelect.Enabled Then
            Me.SelectData()
        End If
    End Sub

    ''' <summary>
    ''' Any visible column dragged narrower than 5 is set back to 5, so it cannot vanish; hidden
    ''' columns are not touched. RestoreColWidth applies the same minimum.
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        With Me.spd1_Main
            Dim intC As Integer
            Dim objColumn As Column

            ' Process each object reference in the collection.
            For Each objColumnWidthChangeExtents As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList
                For intC = objColumnWidthChangeExtents.FirstColumn To objColumnWidthChangeExtents.LastColumn
                    objColumn = .Columns(intC)
                    If objColumn.Visible AndAlso objColumn.Width < 5 Then
                        objColumn.Width = 5
                    End If
                    objColumn = Nothing
                Next intC
            Next
        End With
    End Sub

    ''' <summary>
    ''' Enter in the grid selects the data instead of moving to the next row, but only while Select
    ''' is enabled.
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                If Me.btnSelect.Enabled Then
                    e.Handled = True
                    Me.SelectData()
                End If
        End Select
    End Sub

    Private Sub btnDenpyo_Click(sender As Object, e As EventArgs) Handles btnDenpyo.Click
        Me.DenpyoHyouji()
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        Me.SelectRowsAllOrNone(True)
    End Sub

    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        Me.SelectRowsAllOrNone(False)
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Me.SelectData()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Limits all three date boxes to 1901/01/01 through 2999/12/31, then enables drop inside both
    ''' condition groups.
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        With Me.txtDenYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtDenYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtLastChgYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        Me.InitChildCtrlAllowDrop(Me.grpJoken1)
        Me.InitChildCtrlAllowDrop(Me.grpJoken2)

    End Sub

    ''' <summary>
    ''' Walks the controls of each container. A text box whose first side button is visible gets
    ''' AllowDrop on its dropdown. Panels and GroupBoxes are searched recursively; no other
    ''' container type is entered.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        Dim intC As Integer

        For intC = 0 To PI_Container.Length - 1
            For Each objCtrl As Control In PI_Container(intC).Controls
                Select Case True
                    Case TypeOf objCtrl Is Ctl_GcColorText
                        With CType(objCtrl, Ctl_GcColorText)
                            If .SideButtons.Count > 0 Then
                                If .SideButtons(0).Visible Then
                                    .DropDown.AllowDrop = True
                                End If
                            End If
                        End With
                    Case TypeOf objCtrl Is Panel OrElse TypeOf objCtrl Is GroupBox
                        If objCtrl.HasChildren Then
                            Me.InitChildCtrlAllowDrop(objCtrl)
                        End If
                End Select
            Next
        Next intC

    End Sub

    ''' <summary>
    ''' The person-code box gets its own shortcut setup first. Its name is then passed in the list
    ''' to the form-wide SetShortcuts call. Returns 0 on success and -255 on an exception.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        Dim item As New List(Of String)
        Try
            PO_ErrMsg = ""

            item.Clear()

            item.Add(txtInpmanCd.Name)

            SetShortcuts_Control(CType(Me.txtInpmanCd, Control), Me.GcShortcut1, Nothing, False)

            SetShortcuts(Me, Me.GcShortcut1, item.ToArray, True)


            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
        Return intRtn
    End Function


    ''' <summary>
    ''' Reads ColWidth_&lt;enum name&gt; for each visible column and applies it only if it is
    ''' numeric and at least 5. Hidden columns, such as column 0 when log data is off, keep their
    ''' current width. On an exception, the remaining columns are skipped and the message is shown.
    ''' </summary>
    Private Sub RestoreColWidth()

        Dim strErrMsg As String = ""
        Dim strTmp As String = ""

        Try

            For intColIdx As Integer = 0 To 8

                With spd1_Main.Columns(intColIdx)

                    If .Visible Then
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(intColIdx, colIdx_FK03Seb).ToString(), strTmp) = 0 AndAlso
                            IsNumeric(strTmp) AndAlso CInt(strTmp) >= 5 Then
                            .Width = CSng(CInt(strTmp))
                        End If
                    End If

                End With
            Next intColIdx

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
