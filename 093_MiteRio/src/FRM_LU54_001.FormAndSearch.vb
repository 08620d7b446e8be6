' Runs a search form: the constructor restores window geometry from the program ini file, reads
' eight permission levels, sets up the spdMain grid and fills default search conditions, and the
' Load handler then registers the form and puts it in Init mode. The search button or F1 runs
' FncErrCheck, logs the chosen slip type with its number and date ranges, fills m_ds through
' GetDenData and then fills the grid through ShowData_Meisai while a progress form in m_frmSyori
' is shown. On closing, the geometry is written back for the next constructor call to restore.
' Most routines catch exceptions and show them in a message box titled C_XLS_SHEET_NM_MEI.
Option Explicit On

Partial Public Class FRM_LU54_001
    Inherits MiteRio.FRM_COM01_001

    'Excel情報

    '明細表データセット

    Private m_prtJoken As New Text.StringBuilder


    ''' <summary>
    ''' Whether the Try block ends by an exception or by an early Exit Sub, a non-empty strMsg at
    ''' the end is shown and DialogResult becomes Abort, so a caller can tell that setup did not
    ''' finish.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""
        Dim strWk As String = ""

        Try

            Me.Text = Me.lblFrmTitle.Text

            ' pnl1 and spdMain are both docked to fill but start hidden, so showing either later
            ' needs no layout change.
            Me.pnl1.Visible = False
            Me.pnl1.Dock = DockStyle.Fill

            Me.InitChildCtrlAllowDrop(
                {Me.Panel1})

            ' WindowState is matched against CStr of the enum values, which in VB is the number,
            ' e.g. "2" for Maximized. A saved Minimized state restores nothing. Only another state
            ' reads the four geometry keys, and each key is applied only if it was read and is
            ' non-empty.
            If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWk) = Com01Def.C_OK And strWk <> "") Then
                If strWk = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWk = CStr(FormWindowState.Minimized) Then
                Else
                    If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWk) = Com01Def.C_OK And strWk <> "") Then
                        ' CInt throws on non-numeric text, which lands in Catch and aborts the
                        ' form.
                        Me.Width = CInt(strWk)
                    End If
                    If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWk) = Com01Def.C_OK And strWk <> "") Then
                        Me.Height = CInt(strWk)
                    End If
                    If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWk) = Com01Def.C_OK And strWk <> "") Then
                        Me.Top = CInt(strWk)
                    End If
                    If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWk) = Com01Def.C_OK And strWk <> "") Then
                        Me.Left = CInt(strWk)
                    End If
                End If
            End If

            ' Reset before ReadIni runs and before cboJigyou is selected from m_Joken.DenJigyouCd.
            Call m_Joken.Initialize()

            ' Each SendToBack moves that panel behind the ones before it, so pnlTitle ends up
            ' rearmost. WinForms docks the rearmost controls first, so the title and footer panels
            ' take their edges before pnl1 fills what is left. Changing this order can make pnl1
            ' overlap them.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill

            ' SetSpdDefine shows its own errors and leaves strMsg here empty, so this exit does
            ' not set Abort.
            If SetSpdDefine() <> Com01Def.C_OK Then Exit Sub

            ' Each call reads one permission level into its own m_nKyokaKbn_ field. The first
            ' failure stops the constructor, and the later levels are then left unread.
            If FK01.FK01_GetKengen(C_JYU_PGID, FK01.gstrInpMan, Me.m_nKyokaKbn_Jyu, strMsg) <> Com01Def.C_OK Then Exit Sub
            If FK01.FK01_GetKengen(C_URI_PGID, FK01.gstrInpMan, Me.m_nKyokaKbn_Uri, strMsg) <> Com01Def.C_OK Then Exit Sub
            If FK01.FK01_GetKengen(C_HTU_PGID, FK01.gstrInpMan, Me.m_nKyokaKbn_Htu, strMsg) <> Com01Def.C_OK Then Exit Sub
            If FK01.FK01_GetKengen(C_SIR_PGID, FK01.gstrInpMan, Me.m_nKyokaKbn_Sir, strMsg) <> Com01Def.C_OK Then Exit Sub
            If FK01.FK01_GetKengen(C_NSK_PGID, FK01.gstrInpMan, Me.m_nKyokaKbn_Nsk, strMsg) <> Com01Def.C_OK Then Exit Sub
            If FK01.FK01_GetKengen(C_PRD_PGID, FK01.gstrInpMan, Me.m_nKyokaKbn_Prd, strMsg) <> Com01Def.C_OK Then Exit Sub
            If FK01.FK01_GetKengen(C_CUT_PGID, FK01.gstrInpMan, Me.m_nKyokaKbn_Cut, strMsg) <> Com01Def.C_OK Then Exit Sub
            If FK01.FK01_GetKengen(C_KAKOU_PGID, FK01.gstrInpMan, Me.m_nKyokaKbn_Kakou, strMsg) <> Com01Def.C_OK Then Exit Sub

            Me.radJyu.Checked = True

            Call ReadIni()

            ' This runs after ReadIni, so its setting wins for the lot checkbox: hidden and
            ' unchecked when gunyLOT_YOUHI is genmLotYouhi.Need, otherwise visible.
            chkHyoji_LotNo.Visible = False
            If gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                chkHyoji_LotNo.Checked = False
            Else
                chkHyoji_LotNo.Visible = True
            End If

            txtDenNoFr.Text = ""
            txtDenNoTo.Text = ""
            ' The invariant culture keeps yyyyMM in Gregorian digits whatever the user's calendar
            ' is, and appending "01" gives the first day of the current month.
            txtDenYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            ' Builds yyyyMM99 from the From date's month and passes it to Com06_99toDD, so the To
            ' date is whatever that helper makes of day 99 in the same month.
            txtDenYmdTo.Text = Com06_99toDD(txtDenYmdFr.Text.Substring(0, 6) & "99")

            txtTokskCd.Text = ""
            ' CdCheck runs right after clearing, so anything it derives from the code is
            ' recomputed for the empty value.
            txtTokskCd.CdCheck()

            txtSirskCd.Text = ""
            txtSirskCd.CdCheck()

            txtHinCd.Text = ""
            txtHinCd.CdCheck()

            Call FK04_SetCombo_Jigyou(True, strMsg, Me.cboJigyou)
            ' Fills the combo first, because the index can only be chosen after the items exist.
            Call FK04_GetComboSelectIndex(Me.cboJigyou, m_Joken.DenJigyouCd, True, 0, 0)

        Catch ex As Exception

            strMsg = ex.Message & vbCrLf & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            If (Not (strMsg = "")) Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' If FK01_UpdateActivePG returns below C_OK, SetShortcuts and Init mode are skipped. If strMsg
    ''' is non-empty at the end, the message is shown and the form switches to InitErr.
    ''' </summary>
    Private Sub FRM_LU54_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strMsg As String = ""

        Try

            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsg) < Com01Def.C_OK Then Exit Sub

            SetShortcuts(Me, GcShortcut1, Nothing, True)

            Call SubChangeMode(FRM_LU54_001.MyMode.Init)

        Catch ex As Exception

            strMsg = ex.Message & vbCrLf & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            If (Not (strMsg = "")) Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Call SubChangeMode(FRM_LU54_001.MyMode.InitErr)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Writes the same five keys the constructor reads. Width, height and position are saved even
    ''' when the form is maximized or minimized, but the constructor applies them only when the
    ''' saved state is neither.
    ''' </summary>
    Private Sub FRM_LU54_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '-----------------------------
        'ログデータ出力
        '-----------------------------
        '終了ログ出力
        Call FK01_WriteOpeLog("終了", "")

        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        Call WriteIni()

    End Sub

    ''' <summary>
    ''' Nothing happens while a custom drop-down is open, so that list keeps Enter and F1. Nothing
    ''' happens while the form is disabled either, which btnSearch_Click sets during a search, so F1
    ''' cannot start a second search. Enter is handled only on cboJigyou, moving forward through tab
    ''' stops with wrap-around.
    ''' </summary>
    Private Sub FRM_LU54_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Not GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            If Not Me.Enabled Then
            ElseIf e.KeyCode = Keys.Enter Then
                Select Case Me.ActiveControl.Name
                    Case "cboJigyou"
                        e.Handled = True
                        Me.SelectNextControl(Me.cboJigyou, True, True, True, True)
                End Select
            ElseIf e.KeyCode = Keys.F1 Then
                e.Handled = True
                ' Calls the click handler directly with Nothing arguments. The handler never reads
                ' them.
                btnSearch_Click(Nothing, Nothing)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns C_OK only when every step succeeds. A failed style call jumps to PROC_EXIT with rtn
    ''' still -255, and its strMsg is shown in Finally.
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        Dim strMsg As String = ""
        Dim rtn As Integer = -255

        Try

            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom

            Call SetFocusIndicator(Me.spdMain)
            Call ChangeInputmap(Me.spdMain)

            ' This loop covers sheet 0 only.
            For i As Integer = 0 To 0
                spdMain.Sheets(i).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                spdMain.Sheets(i).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
                spdMain.Sheets(i).RowHeader.Visible = False
            Next

            If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> Com01Def.C_OK Then
                GoTo PROC_EXIT
            End If
            If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> Com01Def.C_OK Then
                GoTo PROC_EXIT
            End If
            ' Quantity cells accept ±9,999,999 with FK01.gKetaSUR_SYOSU_DISP decimals. The next
            ' two styles allow ±999,999,999 for unit price and ±99,999,999,999,999 with no
            ' decimals for amounts.
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -1 * 9999999.0, 9999999.0, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> Com01Def.C_OK Then
                GoTo PROC_EXIT
            End If

            If AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -1 * 999999999.0, 999999999.0, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> Com01Def.C_OK Then
                GoTo PROC_EXIT
            End If
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_KIN, 0, -1 * 99999999999999.0, 99999999999999.0, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> Com01Def.C_OK Then
                GoTo PROC_EXIT
            End If

            With spdMain.Sheets(0)
                'データ項目
                For i As Integer = 12 To 97
                    .ColumnHeader.Columns(i).BackColor = FK01.gcolorLightBlue
                Next

                '非表示列
                .Columns(0).Visible = False
                ' These hidden columns are fixed indexes, so adding or removing a grid column
                ' changes which ones are hidden.
                .Columns(1).Visible = False
                .Columns(12).Visible = False
                .Columns(22).Visible = False
                .Columns(33).Visible = False
                .Columns(43).Visible = False
                .Columns(54).Visible = False
                .Columns(65).Visible = False
                .Columns(76).Visible = False
                .Columns(87).Visible = False
            End With

            rtn = Com01Def.C_OK
PROC_EXIT:
        Catch ex As Exception

            strMsg = ex.Message & vbCrLf & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            If (Not (strMsg = "")) Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        SetSpdDefine = rtn

    End Function

    ''' <summary>
    ''' The form is disabled for the whole search. Finally re-enables it and closes the progress
    ''' form on every exit path, including early Exit Sub and exceptions.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Dim strMsg As String = ""

        Try

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '入力チェック
            If FncErrCheck() < Com01Def.C_OK Then Exit Sub

            ' Only the four radio buttons tested here write a log entry. If none of them is
            ' checked, the search runs unlogged.
            Select Case True
                Case Me.radJyu.Checked
                    Call FK01_WriteOpeLog("集計", radJyu.Text & _
                                          ", 受注No: " & txtDenNoFr.Text & " ～ " & txtDenNoTo.Text & _
                                          ", 受注日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)
                Case Me.radUri.Checked
                    Call FK01_WriteOpeLog("集計", radUri.Text & _
                                           ", 売上No: " & txtDenNoFr.Text & " ～ " & txtDenNoTo.Text & _
                                           ", 売上日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)
                Case Me.radHtu.Checked
                    Call FK01_WriteOpeLog("集計", radHtu.Text & _
                                           ", 発注No: " & txtDenNoFr.Text & " ～ " & txtDenNoTo.Text & _
                                           ", 発注日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)
                Case Me.radSir.Checked
                    Call FK01_WriteOpeLog("集計", radSir.Text & _
                                           ", 仕入No: " & txtDenNoFr.Text & " ～ " & txtDenNoTo.Text & _
                                           ", 仕入日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)
            End Select

            '表示初期化
            spdMain.Visible = False
            ' Clearing the rows first means a failed fetch leaves an empty, hidden grid instead of
            ' old results.
            spdMain.ActiveSheet.RowCount = 0

            'メッセージ画面
            m_frmSyori = New FRM_COM09_001(Me, True, {"基準伝票データ取得中", "リレーデータ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            'DBよりデータ取得
            If GetDenData() < Com01Def.C_OK Then Exit Sub
            ' An empty TAISYO table ends the search with a zero-result message, whatever RELAY
            ' holds.
            If m_ds.Tables("TAISYO").Rows.Count = 0 Then
                strMsg = "集計結果は０件でした。"
                Exit Sub
            End If

            '基準伝票０件かつリレー０件なら終了
            If m_ds.Tables("TAISYO").Rows.Count = 0 And m_ds.Tables("RELAY").Rows.Count = 0 Then
                strMsg = "集計結果は０件でした。"
                Exit Sub
            End If

            'スプレッド表示
            m_frmSyori.SetBarValue(1, 0, 0)
            If ShowData_Meisai() < Com01Def.C_OK Then Exit Sub
            spdMain.Visible = True

            '処理終了
            m_frmSyori.CountUp(3)
            ' DoEvents lets a pending click on the progress form's cancel button be processed
            ' before CancelClicked is read. Cancellation is checked only after the grid has been
            ' filled.
            Call Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strMsg = "処理を中止しました。"
                Exit Sub
            End If

            ' First scrolls the view to the top-left using column 1. It then moves the active cell
            ' to column 0 with Nearest positioning, so the view does not jump again.
            spdMain.ActiveSheet.SetActiveCell(0, 1)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
            spdMain.ActiveSheet.SetActiveCell(0, 0)       'アクティブを一列目に移動
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            Call FK01_FncToTopGamen(Me.Handle, strMsg)

            m_frmSyori.Close()
            m_frmSyori = Nothing

            '処理実行後に条件変更、もしくはOKできるようにEnabledをTrueにする

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            Call SubChangeMode(FRM_LU54_001.MyMode.Hyoji)

        Catch ex As Exception

            strMsg = ex.Message & vbCrLf & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            ' Errors while closing the progress form are swallowed, so re-enabling the form and
            ' showing strMsg still happen.
            Try

                If m_frmSyori IsNot Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If (Not (strMsg = "")) Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns C_OK, or -255 after showing its own message. A missing relay checkbox jumps straight
    ''' to PROC_EXIT and is reported in Finally. Range errors go through ERR_EXIT, which shows the
    ''' message and clears strMsg so Finally does not show it twice.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim strMsg As String = ""
        Dim rtn As Integer = -255

        Try

            'ﾁｪｯｸ
            If chkJyu.Checked = False And chkUri.Checked = False And chkHtu.Checked = False _
                And chkSir.Checked = False And chkPrd.Checked = False And chkCut.Checked = False _
                And chkKakou.Checked = False And chkSyukko.Checked = False Then
                Me.ActiveControl = chkJyu
                strMsg = "リレー表示はどれか１つ以上チェックを付けてください"
                GoTo PROC_EXIT
            End If


            If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then

                Select Case True
                    Case Me.radJyu.Checked
                        ' "{0, 9}" left-pads to width 9, so shorter numbers compare as smaller.
                        ' "99" against "100" becomes "       99" against "      100", which is
                        ' less, while a plain string compare puts "99" after "100". Text longer
                        ' than 9 characters gets no padding.
                        If (String.Format("{0, " & 9 & "}", txtDenNoFr.Text) > String.Format("{0, " & 9 & "}", txtDenNoTo.Text)) Then
                            Me.ActiveControl = txtDenNoTo
                            strMsg = "伝票Noの範囲指定が不正です"
                            GoTo ERR_EXIT
                        End If
                    Case Me.radHtu.Checked
                        If (String.Format("{0, " & 9 & "}", txtDenNoFr.Text) > String.Format("{0, " & 9 & "}", txtDenNoTo.Text)) Then
                            Me.ActiveControl = txtDenNoTo
                            strMsg = "伝票Noの範囲指定が不正です"
                            GoTo ERR_EXIT
                        End If
                    Case Me.radUri.Checked, Me.radSir.Checked    '売上 or 仕入
                        ' This is a plain trimmed string compare, so "99" > "100" is true and that
                        ' range is rejected.
                        If txtDenNoFr.Text.Trim > txtDenNoTo.Text.Trim Then
                            Me.ActiveControl = txtDenNoTo
                            strMsg = "伝票Noの範囲指定が不正です"
                            GoTo ERR_EXIT
                        End If
                End Select

            End If

            If Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" Then
                ' Dates are compared as text, which follows date order only when both values are
                ' same-length yyyyMMdd strings.
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    Me.ActiveControl = txtDenYmdTo
                    strMsg = "伝票日付の範囲指定が不正です"
                    GoTo ERR_EXIT
                End If
            End If

            rtn = Com01Def.C_OK
            GoTo PROC_EXIT
' Reached only through GoTo, after a range check fails.
ERR_EXIT:
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strMsg, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strMsg = ""
        Catch ex As Exception

            strMsg = ex.Message & vbCrLf & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf &
                        New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            If (Not (strMsg = "")) Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
' Reached on success and from the missing-checkbox path, after Finally has run.
PROC_EXIT:

        FncErrCheck = rtn


    End Function

End Class
