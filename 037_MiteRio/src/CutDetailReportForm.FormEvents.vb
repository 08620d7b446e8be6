' Sets up and tears down the cut detail report screen. The constructor restores window state, size
' and position and the preview checkbox from the program's INI file, then defines the spreadsheet
' styles through SetSpdDefine. It also loads permissions, the sort and office combos and the
' condition names, and sets the date range to the current month. Load registers the running
' program and switches to the initial mode, and FormClosing writes the condition name, geometry
' and preview flag back for the next start. btnSyosai_Click and the F1 key both lead into
' btnSearch_Click, so a search runs only after the screen's controls are filled from the current
' condition.
Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class CutDetailReportForm
    Inherits FRM_COM01_001

#Region " 定数 "

    '2016/04/20 「単価」 特別処理　START
    '2016/04/20 「単価」 特別処理　END

    '2016/09/30 数量小数点以下桁数設定対応 START

    '2018/10/09                           *** 2018/10月対応 ***  START


#End Region

#Region " 変数 "

#Region " フラグ(メニュー操作に対する権限) "

#End Region

    Dim m_cellList As New List(Of CutDetailReport.CellDef)

    ''' <summary>
    ''' Declared with upper bound 4, so it holds five slots, indices 0 through 4.
    ''' </summary>
    Dim _groupTotals(4) As KeiStruct
    Dim m_prtJoken As New StringBuilder

    '2018/07/18                           *** 2018/07月対応 ***  START
    Dim m_preKey() As String = {"", "", "", ""}
    ''' <summary>
    ''' Four key slots, each starting as an empty string; index i here pairs with index i of
    ''' m_preKey and m_keyNm.
    ''' </summary>
    Dim m_curKey() As String = {"", "", "", ""}
    ''' <summary>
    ''' Only the first slot has a name, taken from FK01.gstrKaiRyk; the other three start empty.
    ''' </summary>
    Dim m_keyNm() As String = {FK01.gstrKaiRyk, "", "", ""}
#End Region

#Region " コントロール "
#End Region

#Region " New : コンストラクタ "
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' Any text left here when Finally runs is shown to the user and makes the form return
        ' DialogResult.Abort.
        Dim strErrMsg As String = ""
        Dim strVal As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            ' 画面最終終了位置をINIから取得
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 And strVal <> "" Then
                ' WindowState is stored as the enum's integer text, so it is compared against CStr
                ' of the enum value rather than its name.
                If strVal = CStr(FormWindowState.Maximized) Then
                    WindowState = FormWindowState.Maximized
                ElseIf strVal <> CStr(FormWindowState.Minimized) Then
                    ' Width, height and position are restored only for a normal state; a saved
                    ' Maximized value skips them, and a saved Minimized value restores nothing so
                    ' the form never reopens minimized.
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 And strVal <> "" Then
                        ' CInt throws on non-numeric INI text, which the Catch turns into a
                        ' message and an Abort result.
                        Me.Width = CInt(strVal)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 And strVal <> "" Then
                        Me.Height = CInt(strVal)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 And strVal <> "" Then
                        Me.Top = CInt(strVal)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 And strVal <> "" Then
                        Me.Left = CInt(strVal)
                    End If
                End If
            End If

            '履歴取得
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strVal) = 0 And strVal = "0" Then
                ' Only an exact "0" unchecks preview; a missing key, a failed read or any other
                ' value leaves it checked.
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            ' Built as "FkHb_ListFmt" & program ID & "_" & program name & ".xlsx", so renaming
            ' the program means renaming the template file too.
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ' Each SendToBack moves its panel to the back of the z-order, so after these three
            ' calls pnlTitle is rearmost and pnl1 frontmost. WinForms docks from the back forward,
            ' so the Fill panel takes whatever space the other two leave.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill

            ' スプレッド定義
            If SetSpdDefine() <> 0 Then
                ' SetSpdDefine has already shown its own message and strErrMsg here is still
                ' empty, so Abort is set directly rather than through Finally.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
                Exit Try
            End If

            ' 権限取得
            If FK01.FK01_GetKengen(C_NSKINP_PGID, FK01.gstrInpMan, _permissionKind, strErrMsg) <> 0 Then
                ' Any message FK01_GetKengen places in strErrMsg is shown by Finally, which also
                ' sets Abort.
                Exit Try
            End If

            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_NSKINP_EXENAME, m_exePath_NskInp)

            ' ソートコンボ設定
            Call CutDetailReport.SetSortCombo(cboKey1, cboKey2, cboKey3)

            ' 事業所コンボ設定
            Call FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)

            ' 既定の条件
            m_defaultJoken.Clear()
            ' Index 0 also serves as the fallback name passed to ReadZenkaiNm below.
            m_defaultJoken.Add("受注No別切断明細表")
            m_defaultJoken.Add("商品別切断明細表")

            ' 前回条件名の取得
            Dim strZenkaiNm As String = ""
            ' Only a negative return stops setup; zero or positive carries on with whatever name
            ' was read.
            If FK12_Joken.ReadZenkaiNm(strZenkaiNm, m_defaultJoken(0), strErrMsg) < 0 Then
                Exit Try
            End If

            JokenSelectChanged(strZenkaiNm)

            ' InvariantInfo keeps the yyyyMM digits Gregorian whatever calendar the user's culture
            ' uses; appending "01" makes the from-date the first day of the current month.
            txtDenYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            txtDenYmdTo.Text = Com06.Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")
            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub
#End Region

#Region " CutDetailReportForm_Load : フォーム Load ｲﾍﾞﾝﾄ処理 "
    Private Sub CutDetailReportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strErrMsg As String = ""

        Try
            '起動PGポート登録
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                Exit Try
            End If

            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' メイン画面 初期化
            Call SubChangeMode(MyMode.Init)


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                ' メイン画面 初期化(エラー起動)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try


    End Sub
#End Region

#Region " CutDetailReportForm_FormClosing : フォーム FormClosing ｲﾍﾞﾝﾄ処理 "
    Private Sub CutDetailReportForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim strErrMsg As String = ""

        ' Saves the selected condition name under ZenkaiJokenNm. This runs outside any Try, so
        ' cboJoken must have a selected item when the form closes.
        Call FK01.FK01_WriteUnyoInfo(
                "LZ63", FK01.gstrInpMan,
                "ZenkaiJokenNm", cboJoken.SelectedItem.Text,
                strErrMsg, True, True, "", "", "", "")

        '操作ログ書き込み（終了ボタン押下）
        Call FK01.FK01_WriteOpeLog("終了", "")

        ' 画面最終終了位置をINIに保存
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        ' Geometry is saved even when maximized or minimized, but the constructor ignores these
        ' values unless the saved state is normal.
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        '履歴保存
        If chkPreview.Checked Then
            ' Written as "1" or "0" to match the constructor, which treats only "0" as unchecked.
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If
    End Sub
#End Region

#Region "CutDetailReportForm_KeyDown : キー操作"
    Private Sub CutDetailReportForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While a custom control's dropdown is open, keys are left to that control.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub

        ' btnSyosai_Click disables the form while it rebuilds the condition, so F1 cannot start a
        ' search in the middle of that work.
        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.F1       '検索
                ' Marking F1 handled keeps other handlers from acting on it after the search
                ' starts.
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)

        End Select

    End Sub
#End Region


#Region " spd定義 : 初期化 "
    ''' <summary>
    ''' Returns 0 only when every named style is added, and -255 otherwise. Failures show their own
    ''' message, so callers need only check the return value.
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        Dim strErrMsg As String = ""

        ' Stays -255 unless control reaches the final assignment, so any Exit Try or exception
        ' reports failure.
        Dim rtn As Integer = -255
        Dim nRet As Integer

        Try
            ' Keeps the first sheet in _reportSheet for use elsewhere in the class; the settings
            ' below configure the same sheet.
            _reportSheet = spdMain.Sheets(0)

            '-------- スプレッド定義 --------

            ' ********************************************************************************
            ' スタイル定義
            ' ********************************************************************************
            spdMain.TabStripPolicy = TabStripPolicy.Never

            'フォーカスの位置を示す外枠の表示を無効にする
            SpdComm.SetFocusIndicator(spdMain)

            '入力モード設定
            SpdComm.ChangeInputmap(spdMain)

            ' セル番地スタイル
            spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            ' スプレッド操作
            spdMain.Sheets(0).OperationMode = OperationMode.Normal  '選択単位：セル

            ' 行見出し消す
            spdMain.Sheets(0).RowHeader.Visible = False

            ' ********************************************************************************
            ' スプレッドの styleオブジェクト の 設定
            ' ********************************************************************************

            ' 名前付きスタイル定義
            nRet = SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center)
            ' Each style call must return 0; Exit Try jumps past rtn = 0, and Finally shows
            ' whatever message the call filled in.
            If nRet <> 0 Then
                Exit Try
            End If

            nRet = SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center)
            If nRet <> 0 Then
                Exit Try
            End If

            nRet = SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CNTER, strErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
            If nRet <> 0 Then
                Exit Try
            End If

            ' 通貨型(符号有り)
            nRet = SpdComm.AddNamedStyle_Currency(
              spdMain, C_STYLENAME_CURRENCY, 0, _
              -99999999999999, 99999999999999, True, strErrMsg,
              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional)
            ' General signed amounts have no decimals and a range of ±99999999999999.
            If nRet <> 0 Then
                Exit Try
            End If

            '2016/04/20 「単価」 特別処理　START
            ' 通貨型(符号有り)
            nRet = SpdComm.AddNamedStyle_Currency(
              spdMain, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP,
              -999999999, 999999999, True, strErrMsg,
              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional)
            ' Decimal places come from FK01.gKetaTANKA_SYOSU_DISP, with a narrower range of
            ' ±999999999.
            If nRet <> 0 Then
                Exit Try
            End If
            '2016/04/20 「単価」 特別処理　END

            ' 通貨型(符号有り)
            nRet = SpdComm.AddNamedStyle_Currency(
              spdMain, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP,
              -9999999, 9999999, True, strErrMsg,
              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional)
            ' This style and the next take their decimal places from FK01 settings and allow
            ' ±9999999.
            If nRet <> 0 Then
                Exit Try
            End If

            nRet = SpdComm.AddNamedStyle_Currency(
              spdMain, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP,
              -9999999, 9999999, True, strErrMsg,
              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional)
            If nRet <> 0 Then
                Exit Try
            End If

            nRet = SpdComm.AddNamedStyle_Currency(
              spdMain, C_STYLENAME_SUNPOU, 2,
              0, 999999.99, True, strErrMsg,
              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional)
            ' Two decimals, with a lower limit of 0, so negative values are outside this style's
            ' range.
            If nRet <> 0 Then
                Exit Try
            End If

            '2018/10/09                           *** 2018/10月対応 ***  START
            nRet = SpdComm.AddNamedStyle_Currency(
              spdMain, C_STYLENAME_TANIJUR, 6,
              0, 999999.999999, True, strErrMsg,
              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional)
            ' This style and the next use six decimals with a lower limit of 0, differing only in
            ' their upper limits.
            If nRet <> 0 Then
                Exit Try
            End If
            nRet = SpdComm.AddNamedStyle_Currency(
              spdMain, C_STYLENAME_HIJYU, 6,
              0, 9999.999999, True, strErrMsg,
              True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional)
            If nRet <> 0 Then
                Exit Try
            End If
            '2018/10/09                           *** 2018/10月対応 ***  END

            ' 2016/09/30 数量小数点以下桁数設定対応 END

            '------- シート(Sheet1)定義 --------
            spdMain.Sheets(0).Columns(0).Visible = False     ' 先頭列を非表示にする

            ' Reached only after every style call has returned 0.
            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return rtn
    End Function

#End Region

#Region " btnSyosai_Click : 条件設定ボタンClick時の動作 "
    ''' <summary>
    ''' Opens the condition dialog for the selected condition, then rebuilds the combo and controls
    ''' from m_curJoken. A search runs only when the dialog returns OK.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSyosai.Click
        Dim strErrMsg As String = ""
        Dim dlg As CutDetailPrintForm = Nothing

        Try
            ' Column widths are saved only while results are shown, since the grid is hidden
            ' otherwise.
            If spdMain.Visible Then
                SaveColumnWidth()
            End If

            '内部変数にコントロールの設定を保存
            SetJokenFromCtrl()

            dlg = New CutDetailPrintForm(cboJoken.SelectedItem.Text)
            ' ShowDialog blocks until the dialog closes, so the steps below see its final state.
            Dim res As DialogResult = dlg.ShowDialog(Me)

            ' Disabling the form makes KeyDown ignore F1 while the controls are rebuilt.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'コンボボックスに追加
            cboJoken.Items.Clear()
            ' The combo is cleared and refilled with just m_curJoken.JokenNm at index 0, whatever
            ' the dialog result was.
            cboJoken.AddList(m_curJoken.JokenNm, "")
            cboJoken.SelectedIndex = 0

            '内部変数の値をコントロールに設定
            SetCtrlFromJoken()


            '検索・集計
            If res = System.Windows.Forms.DialogResult.OK Then
                ' On Cancel the combo and controls are still refreshed, but no search runs.
                btnSearch_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            ' Runs on success and on failure, so the form never stays disabled with a wait cursor.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

            If dlg IsNot Nothing Then
                ' A form shown with ShowDialog is not disposed when it closes, so it is released
                ' here.
                dlg.Dispose()
                dlg = Nothing
            End If
        End Try
    End Sub
#End Region

End Class
