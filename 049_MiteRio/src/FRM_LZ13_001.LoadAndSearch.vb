' Sets up and runs an inventory inquiry screen. The constructor restores window geometry and the
' preview flag from the per-program INI file, defines the spreadsheet styles, fills the
' report-type list and resolves permission levels and executable paths for six input programs.
' Load registers the form as the active program and enters Init mode, and FormClosing writes the
' same INI keys back. A search, started by the button, F1 or an OK from the detail dialog,
' validates input with FncErrCheck, deletes every sheet except the first, then calls
' GetZanItiranData and ShowData under a progress form before switching to display mode.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LZ13_001
    Inherits FRM_COM01_001

    '3/30追加

    Private Const C_URIINP_EXENAME As String = "FkHb_D11.exe"
    ''' <summary>
    ''' Executable names that the constructor joins to gstrExeDirNm, one per permission check,
    ''' filling the matching m_exePath_* field.
    ''' </summary>
    Private Const C_SIRINP_EXENAME As String = "FkHb_D31.exe"
    Private Const C_NSKINP_EXENAME As String = "FkHb_D41.exe"
    Private Const C_CUTINP_EXENAME As String = "FkHb_D63.exe"
    Private Const C_PRDINP_EXENAME As String = "FkHb_D61.exe"
    Private Const C_MACINP_EXENAME As String = "FkHb_D65.exe"

    'パラメータ指定・印刷用
    'プレビューダイアログに表示する印刷条件1～3
    Dim m_prtJoken1 As New System.Text.StringBuilder
    Dim m_prtJoken2 As New System.Text.StringBuilder
    Dim m_prtJoken3 As New System.Text.StringBuilder

    'フォーム上部に表示する「在庫一覧受払表」リスト帳票を検索するためのキー
    Dim C_LST_MACRO_NM_ZAIKO As String = ""

    ''' <summary>
    ''' Setup runs in a fixed order: restore the window, reset m_Joken and ReadIni, layer the
    ''' panels, define the grid, then set default inputs. Permissions and paths come last. Any error
    ''' message ends with DialogResult set to Abort.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim g_ErrFlg As String = ""

        ' One buffer receives every INI value in turn, so each read overwrites the previous one.
        Dim g_sGamenSize As String = ""

        Try

            Me.Text = lblFrmTitle.Text

            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            ' A setting counts only when the read returns 0 and the value is non-empty. With
            ' FormWindowState values Normal=0, Minimized=1 and Maximized=2, a stored "2" maximizes
            ' and "0" restores size and position. "1" keeps the defaults, so the form never
            ' reopens minimized.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", g_sGamenSize) = 0 And g_sGamenSize <> "" Then
                If g_sGamenSize = CStr(System.Windows.Forms.FormWindowState.Maximized) Then
                    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                ElseIf g_sGamenSize <> CStr(System.Windows.Forms.FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", g_sGamenSize) = 0 And g_sGamenSize <> "" Then
                        ' The INI string is assigned straight to an Integer property. Non-numeric
                        ' text throws, and the Catch turns that into a message and an Abort
                        ' result.
                        Me.Width = g_sGamenSize
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", g_sGamenSize) = 0 And g_sGamenSize <> "" Then
                        Me.Height = g_sGamenSize
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", g_sGamenSize) = 0 And g_sGamenSize <> "" Then
                        Me.Top = g_sGamenSize
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", g_sGamenSize) = 0 And g_sGamenSize <> "" Then
                        Me.Left = g_sGamenSize
                    End If
                Else
                    'なにもしない(ノーマルサイズで表示)
                End If
            End If

            ' Preview stays checked unless the key reads back exactly "0", so a missing key or a
            ' failed read both leave it on. FormClosing writes only "1" or "0".
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", g_sGamenSize) = 0 And g_sGamenSize = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            m_Joken.Initialize()

            ReadIni()


            ' WinForms docks controls in reverse z-order. pnlTitle ends up furthest back and docks
            ' first, then pnlFoot and pnl1, and the Fill-docked spdMain takes the remaining space.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill


            ' SetSpdDefine shows its own error message, so this returns quietly with g_ErrFlg
            ' empty. The rest of setup is skipped and DialogResult is not set to Abort.
            If SetSpdDefine() <> 0 Then Return

            cboTyohyo.SelectedIndex = 0
            ' The default date is today as eight digits: year, month, day.
            txtKikan.Text = Format(Now, "yyyyMMdd")

            ChbHazai.Checked = True
            ChbTeijyaku.Checked = True
            pnlHazai.Visible = False
            Label59.Visible = False
            Me.txtHinCdFr.Text = ""
            Me.txtHinCdFr.CdCheck()
            Me.txtHinCdTo.Text = ""
            Me.txtHinCdTo.CdCheck()
            ' Ranges and digit counts are set before the dimension fields are cleared below.
            SetMaxMinValueKeta()
            Me.txtSunpou1_Fr.Text = ""
            Me.txtSunpou1_To.Text = ""

            Me.txtSunpou2_Fr.Text = ""
            Me.txtSunpou2_To.Text = ""

            Me.txtSunpou3_Fr.Text = ""
            Me.txtSunpou3_To.Text = ""

            Me.txtSunpou4_Fr.Text = ""
            Me.txtSunpou4_To.Text = ""
            ' When dimension 3 is not used, its inputs are hidden and stay empty, so the dimension
            ' 3 range check in FncErrCheck always passes.
            If gunyUSE_SUNPOU_3 = 0 Then
                lblSunpou3_Fr_Title.Visible = False
                lblSunpou3_To_Title.Visible = False
                txtSunpou3_Fr.Visible = False
                txtSunpou3_To.Visible = False
            End If

            With cboTyohyo
                .Items.Clear()
                .AddList("倉庫別商品寸法順", 0)
                ' The LOT-number ordering is added only when lots are required, so list index 1
                ' exists only in that case.
                If gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                    .AddList("倉庫別商品寸法LOTNo順", 1)
                End If
                .SelectedIndex = 0
            End With

            ' Each check stores a permission level in its m_nKyokaKbn_* field. A non-zero return
            ' leaves the constructor at once, leaving later paths unset. Any text the call put in
            ' g_ErrFlg is shown in Finally and sets Abort.
            If FK01.FK01_GetKengen(C_URIINP_PGID, gstrInpMan, m_nKyokaKbn_UriInp, g_ErrFlg) <> 0 Then Exit Sub
            Com05.Com05_PathBuild(gstrExeDirNm, C_URIINP_EXENAME, m_exePath_UriInp)

            If FK01.FK01_GetKengen(C_SIRINP_PGID, gstrInpMan, m_nKyokaKbn_SirInp, g_ErrFlg) <> 0 Then Exit Sub
            Com05.Com05_PathBuild(gstrExeDirNm, C_SIRINP_EXENAME, m_exePath_SirInp)

            If FK01.FK01_GetKengen(C_NSKINP_PGID, gstrInpMan, m_nKyokaKbn_NskInp, g_ErrFlg) <> 0 Then Exit Sub
            Com05.Com05_PathBuild(gstrExeDirNm, C_NSKINP_EXENAME, m_exePath_NskInp)

            If FK01.FK01_GetKengen(C_CUTINP_PGID, gstrInpMan, m_nKyokaKbn_CutInp, g_ErrFlg) <> 0 Then Exit Sub
            Com05.Com05_PathBuild(gstrExeDirNm, C_CUTINP_EXENAME, m_exePath_CutInp)

            If FK01.FK01_GetKengen(C_PRDINP_PGID, gstrInpMan, m_nKyokaKbn_PrdInp, g_ErrFlg) <> 0 Then Exit Sub
            Com05.Com05_PathBuild(gstrExeDirNm, C_PRDINP_EXENAME, m_exePath_PrdInp)

            If FK01.FK01_GetKengen(C_MACINP_PGID, gstrInpMan, m_nKyokaKbn_MacInp, g_ErrFlg) <> 0 Then Exit Sub
            Com05.Com05_PathBuild(gstrExeDirNm, C_MACINP_EXENAME, m_exePath_MacInp)

        Catch ex As Exception
            ' The StackTrace is built inside the Catch, so frame 0 is this method itself. The
            ' message names this class and the constructor, not the place that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            g_ErrFlg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        Finally
            If g_ErrFlg <> "" Then
                MessageBox.Show(g_ErrFlg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub
    ''' <summary>
    ''' CtlClass間の最大最小間での値の編集可否を処理する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetMaxMinValueKeta()
        '桁数の設定を行う

        '範囲を設定する
        Me.txtSunpou1_Fr.orgMaxValue = 999999.99D
        ' Each of the eight dimension fields gets the same range, 0 to 999999.99. The 6 and 2
        ' passed to SetInputFields match the six integer and two decimal digits of that maximum
        ' and the 2-decimal dimension style in SetSpdDefine.
        Me.txtSunpou1_Fr.orgMinValue = 0D
        Me.txtSunpou1_Fr.SetDisplayFields(2, ",")
        Me.txtSunpou1_Fr.SetInputFields(6, 2, "")

        ' The field can be emptied, and FncErrCheck treats an empty From or To as no bound.
        Me.txtSunpou1_Fr.AllowDeleteToNull = True

        Me.txtSunpou1_To.orgMaxValue = 999999.99D
        Me.txtSunpou1_To.orgMinValue = 0D
        Me.txtSunpou1_To.SetDisplayFields(2, ",")
        Me.txtSunpou1_To.SetInputFields(6, 2, "")

        Me.txtSunpou1_To.AllowDeleteToNull = True

        Me.txtSunpou2_Fr.orgMaxValue = 999999.99D
        Me.txtSunpou2_Fr.orgMinValue = 0D
        Me.txtSunpou2_Fr.SetDisplayFields(2, ",")
        Me.txtSunpou2_Fr.SetInputFields(6, 2, "")

        Me.txtSunpou2_Fr.AllowDeleteToNull = True

        Me.txtSunpou2_To.orgMaxValue = 999999.99D
        Me.txtSunpou2_To.orgMinValue = 0D
        Me.txtSunpou2_To.SetDisplayFields(2, ",")
        Me.txtSunpou2_To.SetInputFields(6, 2, "")

        Me.txtSunpou2_To.AllowDeleteToNull = True

        Me.txtSunpou3_Fr.orgMaxValue = 999999.99D
        Me.txtSunpou3_Fr.orgMinValue = 0D
        Me.txtSunpou3_Fr.SetDisplayFields(2, ",")
        Me.txtSunpou3_Fr.SetInputFields(6, 2, "")

        Me.txtSunpou3_Fr.AllowDeleteToNull = True

        Me.txtSunpou3_To.orgMaxValue = 999999.99D
        Me.txtSunpou3_To.orgMinValue = 0D
        Me.txtSunpou3_To.SetDisplayFields(2, ",")
        Me.txtSunpou3_To.SetInputFields(6, 2, "")

        Me.txtSunpou3_To.AllowDeleteToNull = True

        Me.txtSunpou4_Fr.orgMaxValue = 999999.99D
        Me.txtSunpou4_Fr.orgMinValue = 0D
        Me.txtSunpou4_Fr.SetDisplayFields(2, ",")
        Me.txtSunpou4_Fr.SetInputFields(6, 2, "")

        Me.txtSunpou4_Fr.AllowDeleteToNull = True

        Me.txtSunpou4_To.orgMaxValue = 999999.99D
        Me.txtSunpou4_To.orgMinValue = 0D
        Me.txtSunpou4_To.SetDisplayFields(2, ",")
        Me.txtSunpou4_To.SetInputFields(6, 2, "")

        Me.txtSunpou4_To.AllowDeleteToNull = True

    End Sub

    ''' <summary>
    ''' Mode changes go through SubChangeMode, to Init on success and to InitErr once an error
    ''' message has been shown.
    ''' </summary>
    Private Sub FRM_LZ13_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim g_ErrFlg As String = ""

        Try
            ' 呼び出し元から、EXEアクティブ化ファンクション
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, g_ErrFlg) < 0 Then Exit Sub

            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '初期表示
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            g_ErrFlg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        Finally
            If g_ErrFlg <> "" Then
                MessageBox.Show(g_ErrFlg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Saves the keys the constructor reads. WindowState is written as its integer, so a maximized
    ''' form stores "2" and matches the CStr comparison on the next start. Size and position are
    ''' saved even when maximized, but the constructor ignores them in that case.
    ''' </summary>
    Private Sub FRM_LZ13_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        FK01.FK01_WriteOpeLog("終了", "")

        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
        If chkPreview.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If
        WriteIni()


    End Sub

    ''' <summary>
    ''' F1 starts a search only when no custom dropdown is open and the form is enabled.
    ''' btnSearch_Click disables the form while it runs, so a held key cannot start a second search.
    ''' </summary>
    Private Sub FRM_LZ13_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Exit Sub
        End If
        If Me.Enabled = False Then Exit Sub
        Select Case e.KeyCode
            Case Keys.F1 'F1キー
                e.Handled = True

                btnSearch_Click(Nothing, Nothing)

        End Select
    End Sub

    ''' <summary>
    ''' Returns 0 only after all five named styles are added. The first AddNamedStyle call that
    ''' returns non-zero leaves the Try with -255, and any text it put in g_ErrFlg is shown in
    ''' Finally.
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        Dim g_ErrFlg As String = ""

        Dim g_Ret As Integer = -255

        Try

            spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Top

            SpdComm.SetFocusIndicator(spdMain)
            SpdComm.ChangeInputmap(spdMain)
            spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            ' Cells use R1C1 references, with no row header and single-cell selection only.
            spdMain.Sheets(0).ReferenceStyle = ReferenceStyle.R1C1
            Dim selModel As ISheetSelectionModel = _
           spdMain.Sheets(0).Models.Selection
            selModel.SelectionPolicy = SelectionPolicy.Single
            selModel.SelectionUnit = SelectionUnit.Cell

            spdMain.Sheets(0).OperationMode = OperationMode.Normal
            spdMain.Sheets(0).RowHeader.Visible = False
            ' 3/30追加
            ' スタイル定義
            ' 文字列（左寄せ）
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, g_ErrFlg, 255, True, _
                                  CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            ' 文字列（右寄せ）
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, g_ErrFlg, 255, True, _
                                  CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            ' 数量
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, g_ErrFlg, _
                                  True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, _
                                  CType(2, FarPoint.Win.Spread.CellType.LeadingZero)) <> 0 Then
                Exit Try
            End If
            ' 重量
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0, True, g_ErrFlg, _
                                  True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, _
                                  CType(2, FarPoint.Win.Spread.CellType.LeadingZero)) <> 0 Then
                Exit Try
            End If
            ' 寸法
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU, 2, 0.0, 999999.99, True, g_ErrFlg, _
                                  True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, _
                                  CType(2, FarPoint.Win.Spread.CellType.LeadingZero)) <> 0 Then
                Exit Try
            End If
            ' Column 4 of the active sheet is hidden, and its rows are cleared so the first sheet
            ' starts empty.
            spdMain.ActiveSheet.Columns(4).Visible = False

            spdMain.Sheets(0).RowCount = 0

            g_Ret = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            g_ErrFlg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        Finally
            If g_ErrFlg <> "" Then
                MessageBox.Show(g_ErrFlg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return g_Ret

    End Function

    ''' <summary>
    ''' The dialog is disposed in Finally on every path. Only an OK result reruns the search with
    ''' the current conditions.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        Dim g_ErrFlg As String = ""

        Dim g_frm As FRM_LZ13_002 = Nothing

        Try
            g_frm = New FRM_LZ13_002
            If g_frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                '再表示処理の実行
                Call btnSearch_Click(Nothing, Nothing)

            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            g_ErrFlg = ex.Message & vbCrLf & vbCrLf & _
                              sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                              sf.GetMethod.Name
            ' The form is re-enabled here because an exception can occur after btnSearch_Click has
            ' disabled it.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        Finally
            If g_ErrFlg <> "" Then
                MessageBox.Show(g_ErrFlg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If g_frm Is Nothing = False Then
                g_frm.Dispose()
                g_frm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Every exit, including the early Exit Sub lines, passes through Finally. That closes a
    ''' progress form that is still open, then re-enables the form and restores the cursor.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click

        Dim g_ErrFlg As String = ""

        Try

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' FncErrCheck shows its own message, so g_ErrFlg stays empty and nothing is shown
            ' twice.
            If FncErrCheck() < 0 Then Exit Sub

            spdMain.Visible = False

            '(入力済みのデータは全て削除する)
            For Idx As Integer = 1 To spdMain.Sheets.Count - 1
                ' The loop bound is read once, and removing at index 1 each time shifts the next
                ' sheet down. For example, 4 sheets give three removals and leave only sheet 0.
                spdMain.Sheets.RemoveAt(1)
            Next

            '処理中フォームを表示
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
            ' The progress form has two steps, fetching and displaying, and starts at step 1 with
            ' value 0.
            m_frmSyori.SetBarValue(1, 0, 0)

            '操作ログ出力
            FK01.FK01_WriteOpeLog("集計", Me.cboTyohyo.Text & ", 日付: " & Me.txtKikan.Text & " (時点), 商品コード: " & Me.txtHinCdFr.Text & " ～ " & Me.txtHinCdTo.Text)

            ' A negative result from either step ends the search. Finally then closes the progress
            ' form without changing mode.
            If GetZanItiranData() < 0 Then Exit Sub

            If ShowData() < 0 Then Exit Sub

            ' More than one sheet means result sheets were added after sheet 0, and the second
            ' sheet is shown. The first SetActiveCell/ShowActiveCell pair scrolls to the top-left.
            ' The second moves the cursor to cell (0,0) without scrolling further.
            If spdMain.Sheets.Count > 1 Then
                '２シート目を選択
                spdMain.ActiveSheet = spdMain.Sheets(1)
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(VerticalPosition.[Nearest], HorizontalPosition.[Nearest])

            Else
                '先頭シートを選択
                spdMain.Sheets(0).Visible = True
                spdMain.ActiveSheet = spdMain.Sheets(0)
            End If
            spdMain.Visible = True

            'v18.0 UPDATE START
            FK01.FK01_FncToTopGamen(Me.Handle, g_ErrFlg)

            '処理中フォームを破棄
            m_frmSyori.Close()
            ' Cleared so Finally does not close it a second time.
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            Call SubChangeMode(MyMode.Hyoji)
            'v18.0 UPDATE END

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            g_ErrFlg = ex.Message & vbCrLf & vbCrLf & _
                                   sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                   sf.GetMethod.Name
        Finally
            'v18.0 ADD START

            Try
                ' Reached with a form still open only after an error or early exit. The inner Try
                ' swallows cleanup failures so the original message is still shown.
                If m_frmSyori Is Nothing = False Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")

                    '処理中フォームを破棄
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            'v18.0 ADD END
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If g_ErrFlg <> "" Then
                MessageBox.Show(g_ErrFlg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Checks run in order, and only the first failure is reported, with focus moved to the
    ''' offending control. Returns 0 when every check passes and -255 otherwise, including on an
    ''' exception.
    ''' </summary>
    Private Function FncErrCheck() As Integer

        Dim g_ErrFlg As String = ""
        Dim g_Ret As Integer = -255

        Try


            If Trim(txtKikan.Text) = "" Then
                ActiveControl = txtKikan
                g_ErrFlg = "日付を入力してください"
            ElseIf Trim(txtHinCdTo.Text) <> "" And Trim(txtHinCdFr.Text) = "" Then
                ActiveControl = txtHinCdFr
                g_ErrFlg = "商品ｺｰﾄﾞのを入力してください"
            ElseIf Trim(txtHinCdFr.Text) <> "" And Trim(txtHinCdTo.Text) <> "" AndAlso txtHinCdFr.Text > txtHinCdTo.Text Then
                ActiveControl = txtHinCdFr
                g_ErrFlg = "商品の範囲指定が不正です"
            ElseIf Trim(txtSunpou1_Fr.Text) <> "" And Trim(txtSunpou1_To.Text) <> "" AndAlso CDec(txtSunpou1_Fr.Text) > CDec(txtSunpou1_To.Text) Then
                ActiveControl = txtSunpou1_Fr
                g_ErrFlg = "寸法１の範囲指定が不正です"
            ElseIf Trim(txtSunpou2_Fr.Text) <> "" And Trim(txtSunpou2_To.Text) <> "" AndAlso CDec(txtSunpou2_Fr.Text) > CDec(txtSunpou2_To.Text) Then
                ActiveControl = txtSunpou2_Fr
                g_ErrFlg = "寸法２の範囲指定が不正です"
            ElseIf Trim(txtSunpou3_Fr.Text) <> "" And Trim(txtSunpou3_To.Text) <> "" AndAlso CDec(txtSunpou3_Fr.Text) > CDec(txtSunpou3_To.Text) Then
                ActiveControl = txtSunpou3_Fr
                g_ErrFlg = "寸法３の範囲指定が不正です"
            ElseIf Trim(txtSunpou4_Fr.Text) <> "" And Trim(txtSunpou4_To.Text) <> "" AndAlso CDec(txtSunpou4_Fr.Text) > CDec(txtSunpou4_To.Text) Then
                ActiveControl = txtSunpou4_Fr
                g_ErrFlg = "長さの範囲指定が不正です"
            ElseIf ChbHazai.Checked = False AndAlso ChbTeijyaku.Checked = False Then
                ActiveControl = ChbTeijyaku
                g_ErrFlg = "端材区分を一つ以上選択してください"
            Else
                g_Ret = 0
            End If

            ' The caller disabled the form, so it is re-enabled before the message box. g_ErrFlg
            ' is cleared so Finally does not show the same message again.
            If g_Ret <> 0 Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                MessageBox.Show(g_ErrFlg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                g_ErrFlg = ""
            End If


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            g_ErrFlg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        Finally
            If g_ErrFlg <> "" Then
                MessageBox.Show(g_ErrFlg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return g_Ret

    End Function

End Class
