' Searches production slips using the date, code and change-date boxes on the form, lists them in
' a grid, and prints one label for each selected row through the bpac label library. A search runs
' btnSearch_Click, then FncErrCheck, then ReadData, which copies the criteria into the shared
' MDL_DL62_Main.m_Joken and calls ProductionLabelModule.GetData_Denpyo, then ShowData, which
' renders MDL_DL62_Main.m_dtDenpyo into spdBody. SubChangeMode then leaves only F10 usable. F10
' (SubF10Syori) copies the selected rows into MDL_DL62_Main.m_dtPrintOn, and PrintData fills the
' label template's named objects once per row. Window geometry and the chosen printer persist in
' the program INI file between runs.
Imports FarPoint.Win.Spread

Imports System.Runtime.InteropServices
Imports GrapeCity.Win.Editors
Imports bpac
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win

''' <summary>
''' The base form supplies the overridable F-key hooks (SubF5Syori to SubF11Syori) that this form
''' fills or leaves empty. It also supplies the button-state switching used by SubChangeMode.
''' </summary>
Public Class FRM_DL62_001
    Inherits MiteRio.FRM_COM01_001

#Region " 変数定義 "
    'グリッド列定数
    Private Enum enmCol
        ''' <summary>
        ''' Column indexes of spdBody_Sheet1, in display order starting at 0. ShowData writes each
        ''' cell by these names, so reordering members moves data between columns.
        ''' </summary>
        DenYmd = 0              '伝票日付
        DenNo                   '生産伝票No
        StartYmd                '開始日
        FinishYmd               '完成日
        PrdState                '状況
        HinCd                   '商品
        HinNm                   '品名
        Sunpou                  '寸法
        Nagasa                  '長さ
        InpmnRm                 '入力担当者略名

        ''' <summary>
        ''' Sentinel equal to the number of data columns (10). The selection calls pass ListEnd - 1
        ''' as their column count.
        ''' </summary>
        ListEnd
    End Enum

    '画面のモード
    Private Enum MyMode
        ''' <summary>
        ''' Screen states applied by SubChangeMode. InitErr hides the condition panel, Init shows it
        ''' for input, and Hyoji shows the result grid with F10 enabled.
        ''' </summary>
        InitErr         '初期処理エラー
        Init            '初期処理
        Hyoji           '集計結果表示
    End Enum

    ''' <summary>
    ''' Named styles that SetSpdDefine registers on spdBody. ShowData then assigns them to cell
    ''' ranges by name, so a name must be registered before it is used.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"

    ''' <summary>
    ''' Label template file name. It is resolved under FK01.gstrXlsDirNm, existence-checked in
    ''' SubF10Syori and opened by PrintData.
    ''' </summary>
    Private Const C_LABEL_TEMPLATE As String = "DL62_生産ラベル.lbx"


    '変数定義
    Private m_mode As MyMode
    ''' <summary>
    ''' True only in immediate-issue mode, where the form stays hidden. It suppresses
    ''' FK01_FncToTopGamen and adds a printer hint to the printer-model error.
    ''' </summary>
    Private m_sokuden As Boolean = False

    ''' <summary>
    ''' Disposed and recreated on every ReadData, so each search gets a fresh DataSet.
    ''' </summary>
    Private m_ds As DataSet


#End Region

#Region " コンストラクタ処理 "
    ''' <summary>
    ''' Restores the window, loads settings, configures the grid, sets default criteria and fills
    ''' the printer list. Any error text left in strErrMsg is shown in Finally, and DialogResult is
    ''' set to Abort.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        Me.InitializeComponent()

        Dim strErrMsg As String = ""
        Dim strBuff As String = ""

        Try

            ' The caption is taken from the title label, so the two always match.
            Me.Text = Me.lblFrmTitle.Text

            'パネル非表示。
            Me.pnl1.Visible = False
            Me.pnl1.Dock = DockStyle.Fill

            '画面サイズ復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strBuff) = 0 And strBuff <> "" Then
                ' A zero return with non-empty text counts as a saved value. Maximized restores
                ' only the state, and Minimized restores nothing, so the form opens normally. Any
                ' other state applies each saved size and position key that is present.
                If strBuff = CStr(FormWindowState.Maximized) Then
                    '最大化されていた場合
                    Me.WindowState = FormWindowState.Maximized

                ElseIf strBuff = CStr(FormWindowState.Minimized) Then

                Else

                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strBuff) = 0 And strBuff <> "" Then
                        Me.Width = CInt(strBuff)
                    End If

                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strBuff) = 0 And strBuff <> "" Then
                        Me.Height = CInt(strBuff)
                    End If

                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strBuff) = 0 And strBuff <> "" Then
                        Me.Top = CInt(strBuff)
                    End If

                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strBuff) = 0 And strBuff <> "" Then
                        Me.Left = CInt(strBuff)
                    End If

                End If

            End If

            'INI共通項目読込
            MDL_DL62_Main.m_Joken.Initialize()

            'INI読込
            ReadIni()

            'パネルを一番奥に。
            Me.pnl1.SendToBack()
            Me.pnlFoot.SendToBack()
            ' SendToBack on docked panels changes docking order, which decides which panel claims
            ' its edge before spdBody fills the remaining space.
            Me.pnlTitle.SendToBack()

            Me.spdBody.Visible = False
            Me.spdBody.Dock = DockStyle.Fill

            'スプレッドの初期設定
            If SetSpdDefine() <> 0 Then
                ' SetSpdDefine has already shown its own message, so strErrMsg stays empty here.
                ' The default criteria and printer list are then skipped.
                Return
            End If

            '画面クリア。
            Me.txtDenYmdFr.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Me.txtDenYmdTo.Text = ""
            Me.txtTokskCd.Text = ""
            Me.txtTokskCd.CdCheck()
            Me.txtKanseihinCd.Text = ""
            Me.txtKanseihinCd.CdCheck()
            Me.txtHinCd.Text = ""
            Me.txtHinCd.CdCheck()
            Me.txtChgYmdFr.Text = ""
            Me.txtChgYmdTo.Text = ""

            ' InitPrinter reports failure only through strErrMsg, which the Finally block then
            ' displays.
            InitPrinter(strErrMsg)
            '初期処理正常終了
            Return

        Catch ex As Exception
            ' Every handler in this form builds the same message: exception text, a blank line,
            ' then the reflected type and method name of the current frame.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Abort marks the failed start for a caller that shows this form as a dialog.
                Me.DialogResult = DialogResult.Abort
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Registers the window as active, installs grid shortcuts, then chooses between normal
    ''' interactive start and immediate-issue mode. Any text left in strBuff is shown, and the
    ''' screen falls back to InitErr.
    ''' </summary>
    Private Sub FRM_DL62_001_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Dim strBuff As String = ""

        Try
            'アクティブウィンドウの更新
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strBuff) < 0 Then Return

            'グリッドショートカットキーの設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '即伝フォーカスを合わせるコントロールを制御を追加
            If FK01.gstrAddParam.Length > 3 AndAlso FK01.gstrAddParam(2) = "生産即伝" Then
                ' Immediate-issue mode needs at least four parameters, with the third equal to the
                ' mode keyword. A blank fourth parameter (the data number) aborts with a message
                ' instead of printing everything.
                If FK01.gstrAddParam(3).Trim = "" Then
                    strBuff = "即伝発行する受注データNoが指定されていません"
                    Return
                End If

                ' InitErr hides the condition panel before the hidden form runs its automatic
                ' search.
                Call SubChangeMode(MyMode.InitErr)
                m_sokuden = True
                Me.Visible = False

                ' The data number goes into the shared criteria object so that the following
                ' search can use it.
                MDL_DL62_Main.m_Joken.DataNo = FK01.gstrAddParam(3)
                ' The order matters: search fills the grid, select-all marks every row, and
                ' SubF10Syori prints the selection. The form then closes itself.
                btnSearch_Click(Nothing, Nothing)
                btnAllChoose_Click(Nothing, Nothing)
                SubF10Syori()

                Me.Close()

            Else
                '画面モード設定
                Call SubChangeMode(MyMode.Init)

            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strBuff = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
        Finally
            If strBuff <> "" Then
                MessageBox.Show(strBuff, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call SubChangeMode(MyMode.InitErr)

            End If
        End Try

    End Sub
    ''' <summary>
    ''' Saves the window state, size and position under the form's INI section, then the selected
    ''' printer. Errors are only reported, so closing always continues.
    ''' </summary>
    Private Sub FRM_DL62_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'ウィンドウの状態を記憶
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        'INI情報書込
        WriteIni()

    End Sub
    ''' <summary>
    ''' F1 runs a search, but only while the form is enabled and the active control is not a
    ''' dropped-down custom list. This keeps the key from acting during menu or list interaction.
    ''' </summary>
    Private Sub FRM_DL62_001_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        'メニュー処理中の場合
        If Not CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            If Me.Enabled = True Then

                Select Case e.KeyCode
                    Case Keys.F1
                        e.Handled = True
                        '検索(F1)画面表示処理。
                        Call btnSearch_Click(Nothing, Nothing)

                End Select

            End If
        End If
    End Sub

    ''' <summary>
    ''' Spreadの初期処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Private Function SetSpdDefine() As Integer

        ' Returns 0 when all styles register, otherwise -255. The first failing style stops the
        ' remaining ones.
        Dim strErrMsg As String = ""

        Dim rtnCd As Integer = -255

        Try
            ' ExtendedSelect lets the user hold several disjoint row ranges, and SubF10Syori
            ' prints every one of them.
            Me.spdBody.TabStripPlacement = TabStripPlacement.Top
            SpdComm.SetFocusIndicator(Me.spdBody)

            SpdComm.ChangeInputmap(Me.spdBody)

            '列をリサイズ可能とする
            Me.spdBody_Sheet1.Columns.Default.Resizable = True

            '行のサイズ変更禁止
            Me.spdBody_Sheet1.Rows.Default.Resizable = False

            '操作モードの設定
            Me.spdBody_Sheet1.OperationMode = OperationMode.ExtendedSelect
            ' Freezes the first two columns (slip date and slip number) so they stay visible
            ' during horizontal scrolling.
            Me.spdBody_Sheet1.FrozenColumnCount = 2
            '行ヘッダー非表示
            Me.spdBody_Sheet1.RowHeader.Visible = False

            'テキスト系
            If SpdComm.AddNamedStyle_Text(Me.spdBody, C_STYLENAME_TEXT, strErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Return rtnCd
            End If
            If SpdComm.AddNamedStyle_Text(Me.spdBody, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then
                Return rtnCd
            End If
            If SpdComm.AddNamedStyle_Text(Me.spdBody, C_STYLENAME_TEXT_CENTER, strErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Return rtnCd
            End If
            '数値系
            If SpdComm.AddNamedStyle_Currency(Me.spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Return rtnCd
            End If

            rtnCd = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rtnCd

    End Function
#End Region

#Region " 詳細設定ボタン（出力条件） "
    ''' <summary>
    ''' 詳細設定ボタン（出力条件）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSyosai_Click(sender As System.Object, e As System.EventArgs) Handles btnSyosai.Click
        ' Opens the detail-condition dialog modally. A new search runs only when the dialog
        ' returns OK, and the dialog is disposed in Finally either way.
        Dim strErrMsg As String = ""

        Dim objSyosaiJoken As ProductionLabelDetailForm = Nothing

        Try
            objSyosaiJoken = New ProductionLabelDetailForm
            If objSyosaiJoken.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            'データ検索
            Call btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
            ' Restores the form in case it was disabled when the exception occurred.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not objSyosaiJoken Is Nothing Then
                objSyosaiJoken.Dispose()
                objSyosaiJoken = Nothing
            End If
        End Try

    End Sub
#End Region

#Region " 検索ボタン "
    ''' <summary>
    ''' 検索ボタン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click

        ' Drives one full search and refresh. The Finally block always re-enables the form and
        ' restores the cursor, so an early Return on a validation failure or an empty result never
        ' leaves the UI locked.
        Dim strErrMsg As String = ""


        Try


            '►►開始処理
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Grid and Panel2 are hidden until fresh data is shown, so stale results never remain
            ' visible after a failed search.
            spdBody.Visible = False
            Me.Panel2.Visible = False

            'エラーチェック
            If FncErrCheck() < 0 Then Return


            If MDL_DL62_Main.m_frmSyori IsNot Nothing Then
                MDL_DL62_Main.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
                MDL_DL62_Main.m_frmSyori.SetBarValue(1, 0, 0)
            End If

            If ReadData() < 0 Then Return

            ' Zero rows end the search with a message and put focus back on the first date box,
            ' and the grid stays hidden.
            If MDL_DL62_Main.m_dtDenpyo.Rows.Count() < 1 Then
                strErrMsg = "集計結果は０件でした。"
                Me.ActiveControl = Me.txtDenYmdFr
                Return
            End If

            If MDL_DL62_Main.m_dtDenpyo.Rows.Count <> 0 Then
                ' The count is formatted with a thousands separator and a trailing unit, for
                ' example 1234 rows becomes "1,234 件".
                Me.lblDataCnt.Text = MDL_DL62_Main.m_dtDenpyo.Rows.Count.ToString("#,##0 件")

                If MDL_DL62_Main.m_frmSyori IsNot Nothing Then MDL_DL62_Main.m_frmSyori.SetBarValue(MDL_DL62_Main.m_dtDenpyo.Rows.Count, 0, 0)

                If ShowData() < 0 Then Return

                Me.spdBody.Visible = True

                'フォーカスをスプレッドに。
                Me.spdBody.ActiveSheet.SetActiveCell(0, 1)
                ' Scrolls the grid to the top-left corner first, then moves the active cell to the
                ' first column without scrolling further.
                Me.spdBody.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                Me.spdBody.ActiveSheet.SetActiveCell(0, 0)
                Me.spdBody.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            End If

            ' The progress form is closed here. Outside immediate-issue mode, the main window is
            ' brought back to the front first. The first row is then added as a selection.
            If Not MDL_DL62_Main.m_frmSyori Is Nothing Then
                If m_sokuden = False Then
                    FK01.FK01_FncToTopGamen(Me.Handle, strErrMsg)
                End If
                MDL_DL62_Main.m_frmSyori.Close()
                MDL_DL62_Main.m_frmSyori = Nothing
            End If

            '全選択の状態にする
            Me.spdBody.ActiveSheet.AddSelection(0, 0, 1, enmCol.ListEnd - 1)

            '終了処理
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
        Finally

            ' Errors while closing the progress form are swallowed so that they cannot hide the
            ' search's own error message.
            Try
                If Not MDL_DL62_Main.m_frmSyori Is Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    MDL_DL62_Main.m_frmSyori.Close()
                    MDL_DL62_Main.m_frmSyori = Nothing
                End If

            Catch ex As Exception

            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' エラーチェック
    ''' </summary>
    ''' <returns></returns>
    Private Function FncErrCheck() As Integer
        ' Returns 0 when the criteria pass, otherwise -255 after focusing the offending "to" box
        ' and showing a warning. Each range is checked only when both of its ends are non-blank.
        Dim strMsg As String = ""
        Dim rtnCd As Integer = -255

        Try

            Me.txtTokskCd.CdCheck()
            Me.txtHinCd.CdCheck()

            '伝票日付 相関チェック
            'FROM > TOの場合
            If Trim(Me.txtDenYmdFr.Text) <> "" And Trim(Me.txtDenYmdTo.Text) <> "" Then
                ' This is an ordinal text comparison. It matches date order only when both texts
                ' share the same fixed-width digit layout.
                If Me.txtDenYmdFr.Text > Me.txtDenYmdTo.Text Then
                    Me.ActiveControl = Me.txtDenYmdTo
                    MessageBox.Show("受注日の範囲指定が不正です", "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return rtnCd
                End If
            End If

            '更新日 相関チェック
            'FROM > TOの場合
            If Trim(Me.txtChgYmdFr.Text) <> "" And Trim(Me.txtChgYmdTo.Text) <> "" Then
                If Me.txtChgYmdFr.Text > Me.txtChgYmdTo.Text Then
                    Me.ActiveControl = Me.txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return rtnCd
                End If
            End If

            rtnCd = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtnCd
    End Function
    ''' <summary>
    ''' データ取得
    ''' </summary>
    ''' <returns></returns>
    Private Function ReadData() As Integer
        ' Copies the trimmed criteria into MDL_DL62_Main.m_Joken before the query runs. Returns 0
        ' on success and -255 on query failure or cancel, with any message shown in Finally.
        Dim strMsg As String = ""
        Dim rtnCd As Integer = -255

        Try
            '検索条件
            MDL_DL62_Main.m_Joken.DenYmdFr = Me.txtDenYmdFr.Text.Trim
            MDL_DL62_Main.m_Joken.DenYmdTo = Me.txtDenYmdTo.Text.Trim
            MDL_DL62_Main.m_Joken.JyuTokskCd = Me.txtTokskCd.Text.Trim
            MDL_DL62_Main.m_Joken.KanseihinCd = Me.txtKanseihinCd.Text.Trim
            MDL_DL62_Main.m_Joken.HinCd = Me.txtHinCd.Text.Trim
            MDL_DL62_Main.m_Joken.ChgYmdFr = Me.txtChgYmdFr.Text.Trim
            MDL_DL62_Main.m_Joken.ChgYmdTo = Me.txtChgYmdTo.Text.Trim

            If MDL_DL62_Main.m_frmSyori IsNot Nothing Then MDL_DL62_Main.m_frmSyori.SetBarValue(1, 0, 0)

            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet
            ' A negative return stops here. GetData_Denpyo's message, if it wrote one, is shown by
            ' the Finally block.
            If ProductionLabelModule.GetData_Denpyo(m_ds, strMsg) < 0 Then Return rtnCd
            If MDL_DL62_Main.m_frmSyori IsNot Nothing Then
                MDL_DL62_Main.m_frmSyori.CountUp(0)
                ' DoEvents lets the progress form handle a pending Cancel click before
                ' CancelClicked is read.
                Application.DoEvents()

                '処理中止
                If MDL_DL62_Main.m_frmSyori.CancelClicked Then
                    strMsg = "処理を中止しました。"
                    Return rtnCd
                End If
            End If

            rtnCd = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtnCd

    End Function

    ''' <summary>
    ''' データ表示
    ''' </summary>
    ''' <returns></returns>
    Private Function ShowData() As Integer

        ' Fills spdBody_Sheet1 from MDL_DL62_Main.m_dtDenpyo one row at a time. Returns 0 when all
        ' rows are shown and -255 when the user cancels or an exception is caught.
        Dim strMsg As String = ""
        Dim rtnCd As Integer = -255

        Try

            With Me.spdBody_Sheet1

                ' Setting RowCount to the data count also clears the old rows. With zero rows the
                ' range calls below would get a negative end row, but btnSearch_Click returns
                ' before calling ShowData in that case.
                .RowCount = MDL_DL62_Main.m_dtDenpyo.Rows.Count
                ' All cells start left-aligned, then the slip-number and length columns are
                ' switched to right alignment.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol.DenNo, .RowCount - 1, enmCol.DenNo).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(0, enmCol.Nagasa, .RowCount - 1, enmCol.Nagasa).StyleName = C_STYLENAME_TEXT_RIGHT
                For intCnt As Integer = 0 To MDL_DL62_Main.m_dtDenpyo.Rows.Count - 1
                    Dim dr As DataRow = MDL_DL62_Main.m_dtDenpyo.Rows(intCnt)

                    '伝票日付
                    .Cells(intCnt, enmCol.DenYmd).Text = Com06.Com06_DayFmt(dr("DEN_YMD").ToString)
                    '生産伝票№
                    .Cells(intCnt, enmCol.DenNo).Text = dr("DEN_NO").ToString
                    '開始日
                    .Cells(intCnt, enmCol.StartYmd).Text = Com06.Com06_DayFmt(dr("START_YMD").ToString)
                    '完成日
                    .Cells(intCnt, enmCol.FinishYmd).Text = Com06.Com06_DayFmt(dr("END_YMD").ToString)
                    '状況
                    .Cells(intCnt, enmCol.PrdState).Text = dr("PRD_STATE").ToString
                    '商品
                    .Cells(intCnt, enmCol.HinCd).Text = dr("HIN_CD").ToString
                    '品名
                    .Cells(intCnt, enmCol.HinNm).Text = dr("HIN_NM1").ToString
                    '寸法
                    Dim sunpouVal(2) As Decimal
                    ' Empty when all three sizes are zero. The first nonzero value gets no
                    ' separator.
                    Dim sunpouDsp As String = ""
                    sunpouVal(0) = CDec(dr("K_SUNPOU_1"))
                    sunpouVal(1) = CDec(dr("K_SUNPOU_2"))
                    sunpouVal(2) = CDec(dr("K_SUNPOU_3"))
                    ' The grid joins with " * " and plain Decimal text, while the label uses "*"
                    ' and Format_DecToString. The grid and the label can therefore show the same
                    ' size differently. For example, 10, 0, 5 shows "10 * 5" here.
                    For i As Integer = 0 To 2
                        If sunpouDsp <> "" Then
                            If sunpouVal(i) <> 0 Then
                                sunpouDsp &= " * " & sunpouVal(i)
                            End If
                        Else
                            If sunpouVal(i) <> 0 Then sunpouDsp &= sunpouVal(i)
                        End If
                    Next
                    ' Uses two decimal places, shaped by the SunpouInjiDecZero setting, so this
                    ' column matches the label's length field.
                    .Cells(intCnt, enmCol.Sunpou).Text = sunpouDsp
                    '長さ
                    .Cells(intCnt, enmCol.Nagasa).Text = Format_DecToString(CDec(dr("K_SUNPOU_4")), MDL_DL62_Main.m_Joken.SunpouInjiDecZero, 2)
                    '入力担当者略名
                    .Cells(intCnt, enmCol.InpmnRm).Text = dr("INPMAN_RM").ToString


                    '処理中止
                    If MDL_DL62_Main.m_frmSyori IsNot Nothing Then
                        ' Advances the progress bar once per row and checks for cancel. Rows
                        ' already written stay in the grid when the user cancels.
                        MDL_DL62_Main.m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        If MDL_DL62_Main.m_frmSyori.CancelClicked Then
                            strMsg = "処理を中止しました。"
                            Return rtnCd
                        End If
                    End If
                Next
            End With
            'スプレッドセルのスタイル設定
            Call SubChangeMode(MyMode.Hyoji)

            rtnCd = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtnCd

    End Function
#End Region

#Region " 画面モード切替 "
    ''' <summary>
    ''' 画面モード切替
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Sets panel visibility, the enabled F-keys and focus for the requested mode, then records
        ' it in m_mode. An unknown value shows a parameter error but is still stored.
        Dim strMsg As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    '画面右パネル非表示
                    Me.pnl1.Visible = False
                    ' F5 to F11 are all set to out of use in this mode.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Init hides Panel2, the area that Hyoji shows, so no results appear before a
                    ' search.
                    Panel2.Visible = False

                    Me.ActiveControl = txtDenYmdFr

                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    ' F10 (issue labels) is the only function key enabled once results are
                    ' displayed.
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Panel2.Visible = True

                    spdBody.Visible = True

                    Me.ActiveControl = spdBody

                Case Else
                    ' Not reachable through MyMode's three members. Only a cast integer could
                    ' arrive here.
                    strMsg = "入力パラメータが不正です。" & Chr(13) & Chr(10) & _
                             "PI_Mode = " & CInt(PI_Mode) & _
                             "  SubChangeModeプロシージャ"
            End Select

            '状態保存
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region " 未使用ファンクションキー処理 "
    '=========================================================
    '戻るF5キー押下処理
    '=========================================================
    Protected Overrides Sub SubF5Syori()

    End Sub

    '=========================================================
    '次へF6キー押下処理
    '=========================================================
    Protected Overrides Sub SubF6Syori()

    End Sub

    '=========================================================
    '項目クリアF8キー押下処理
    '=========================================================
    Protected Overrides Sub SubF8Syori()

    End Sub

    '=========================================================
    '項目戻しF9キー押下処理
    '=========================================================
    Protected Overrides Sub SubF9Syori()

    End Sub

    '=========================================================
    '登録F11キー押下処理
    '=========================================================
    Protected Overrides Sub SubF11Syori()

    End Sub

#End Region

#Region " 発行ボタン "
    ''' <summary>
    ''' 発行ボタン処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF10Syori()

        ' Collects the rows to print and checks that the template exists and that the selected
        ' printer driver name contains "820NWB". It then calls PrintData, and any error text is
        ' shown once in Finally.
        Dim strErrMsg As String = ""

        Try
            Dim rngTbl() As CellRange = spdBody_Sheet1.GetSelections()

            ' With no selection, nothing is printed and the user is asked to select rows.
            If rngTbl.Length = 0 Then
                strErrMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Return
            End If

            '開始処理
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & C_LABEL_TEMPLATE, False) <> 0 Then
                strErrMsg = "テンプレートファイルがありません" & Chr(13) & Chr(10) &
                            "(" & FK01.gstrXlsDirNm & "\" & C_LABEL_TEMPLATE & ")"
                Return
            End If


            ' The model check runs before any rows are copied, so a wrong printer leaves
            ' m_dtPrintOn unchanged.
            If Com03.Com03_GetPrinterInfo(cboPrinter.SelectedItem.Text).pDriverName.IndexOf("820NWB") = -1 Then
                strErrMsg = "機種が　820NWB　のプリンタを指定してください"
                If m_sokuden Then
                    ' In immediate-issue mode the form is never shown, so the message points the
                    ' user to choosing the printer from the normal screen, which saves it to the
                    ' INI.
                    strErrMsg &= vbCrLf & "メインメニューから「受注生産ラベル」を表示し、あらかじめプリンタを選択してください"
                End If
                Return
            End If

            'table データコピー
            MDL_DL62_Main.m_dtPrintOn = MDL_DL62_Main.m_dtDenpyo.Clone

            ' In ExtendedSelect mode a selection can be several ranges. Each range is imported row
            ' by row; a row covered by two ranges is imported, and printed, only once.
            Dim lstImported As New List(Of Integer)
            ' Worked case: selections covering rows 0 to 2 and 1 to 4 import rows 0, 1, 2, 3 and 4
            ' in that order. The overlapping rows 1 and 2 are skipped the second time, and labels
            ' print in selection order.
            For intSelCnt As Integer = 0 To rngTbl.Length - 1
                Dim rngWk As CellRange = rngTbl(intSelCnt)
                For intRwCnt As Integer = 0 To rngWk.RowCount - 1
                    Dim intRtRow As Integer = rngWk.Row + intRwCnt
                    If Not lstImported.Contains(intRtRow) Then
                        lstImported.Add(intRtRow)
                        MDL_DL62_Main.m_dtPrintOn.ImportRow(MDL_DL62_Main.m_dtDenpyo.Rows(intRtRow))
                    End If
                Next
            Next

            ' PrintData writes its own error into strErrMsg. Its return code is not checked,
            ' because that text alone decides whether a message appears.
            PrintData(strErrMsg)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name
        Finally

            ' This clean-up duplicates PrintData's own Finally. Its errors are swallowed so they
            ' cannot replace the print error text.
            Try
                If Not MDL_DL62_Main.m_frmSyori Is Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    MDL_DL62_Main.m_frmSyori.Close()
                    MDL_DL62_Main.m_frmSyori = Nothing
                End If

            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' ラベル出力
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer

        ' Opens the template, sends the label to the selected printer, and prints one copy per row
        ' of m_dtPrintOn between StartPrint and EndPrint. Returns 0 on success and -255 on
        ' failure, with the message in PO_ErrMsg. The Finally block closes the progress form and
        ' the document.
        Dim rtnCd As Integer = -255
        Dim Doc As bpac.DocumentClass = Nothing
        Try
            PO_ErrMsg = ""

            Doc = New bpac.DocumentClass
            MDL_DL62_Main.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            MDL_DL62_Main.m_frmSyori.SetBarValue(MDL_DL62_Main.m_dtPrintOn.Rows.Count, 0, 0)


            ' On failure, the library's ErrorCode is added after the message.
            If Not Doc.Open(FK01.gstrXlsDirNm & "\" & C_LABEL_TEMPLATE) Then
                PO_ErrMsg = "テンプレートファイルのオ－プンに失敗しました" & Chr(13) & Chr(10) & Doc.ErrorCode
                Return rtnCd
            End If
            Doc.SetPrinter(cboPrinter.SelectedItem.Text, True)
            ' Applies the media id that the printer reports, so the document matches the media
            ' loaded in the printer.
            Doc.SetMediaById(Doc.Printer.GetMediaId, True)

            '印刷開始
            Doc.StartPrint("", bpac.PrintOptionConstants.bpoDefault)

            ' Each pass sets every named object on the template and then calls PrintOut. A field
            ' left unset would keep the previous row's text.
            For intCnt As Integer = 0 To MDL_DL62_Main.m_dtPrintOn.Rows.Count - 1
                '寸法  魔法の条件  (完成品)
                Dim sunpouVal(2) As Decimal
                Dim sunpouDsp As String = ""
                sunpouVal(0) = CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("HD_SUNPOU_1"))
                sunpouVal(1) = CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("HD_SUNPOU_2"))
                sunpouVal(2) = CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("HD_SUNPOU_3"))
                ' Finished-product sizes: nonzero values are joined with "*" and formatted to two
                ' places. For example, 0, 12 and 3 give "12*3", formatted by Format_DecToString.
                For i As Integer = 0 To 2
                    If sunpouDsp <> "" Then
                        If sunpouVal(i) <> 0 Then
                            sunpouDsp &= "*" & Format_DecToString(sunpouVal(i), MDL_DL62_Main.m_Joken.SunpouInjiDecZero, 2)
                        End If
                    Else
                        If sunpouVal(i) <> 0 Then sunpouDsp &= Format_DecToString(sunpouVal(i), MDL_DL62_Main.m_Joken.SunpouInjiDecZero, 2)
                    End If
                Next
                '完成品
                CType(Doc.GetObject("ob_KANSEIHIN_SUNPOU"), bpac.IObject).Text =
                    CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("KANSEIHIN_NM1")).Trim & " " &
                    CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("KANSEIHIN_NM2")).Trim & " " &
                    sunpouDsp
                '完成品長さ
                If CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("HD_SUNPOU_4")) <> 0 Then
                    CType(Doc.GetObject("ob_KANSEIHIN_NAGASA"), bpac.IObject).Text =
                        Format_DecToString(CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("HD_SUNPOU_4")), MDL_DL62_Main.m_Joken.SunpouInjiDecZero, 2)
                Else
                    CType(Doc.GetObject("ob_KANSEIHIN_NAGASA"), bpac.IObject).Text = ""
                End If

                '得意先
                CType(Doc.GetObject("ob_JYU_TOKSK_NM"), bpac.IObject).Text =
                    CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("JYU_TOKSK_NM1")).Trim &
                    CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("JYU_TOKSK_NM2")).Trim
                '員数
                If CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("JYU_INSU")) <> 0 Then
                    CType(Doc.GetObject("ob_INSU_TITLE"), bpac.IObject).Text = "員数"
                    CType(Doc.GetObject("ob_JYU_INSU"), bpac.IObject).Text =
                        Format_DecToString(CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("JYU_INSU")), MDL_DL62_Main.m_Joken.SurInjiDecZero, FK01.gKetaSUR_SYOSU_DISP)
                Else
                    CType(Doc.GetObject("ob_JYU_INSU"), bpac.IObject).Text = ""
                End If

                '半加工品
                '寸法  魔法の条件  
                Dim kSunpouVal(2) As Decimal
                Dim kSunpouDsp As String = ""
                kSunpouVal(0) = CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("K_SUNPOU_1"))
                kSunpouVal(1) = CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("K_SUNPOU_2"))
                kSunpouVal(2) = CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("K_SUNPOU_3"))
                ' Same joining rule as the finished-product sizes, applied to the K_SUNPOU fields.
                For i As Integer = 0 To 2
                    If kSunpouDsp <> "" Then
                        If kSunpouVal(i) <> 0 Then
                            kSunpouDsp &= "*" & Format_DecToString(kSunpouVal(i), MDL_DL62_Main.m_Joken.SunpouInjiDecZero, 2)
                        End If
                    Else
                        If kSunpouVal(i) <> 0 Then kSunpouDsp &= Format_DecToString(kSunpouVal(i), MDL_DL62_Main.m_Joken.SunpouInjiDecZero, 2)
                    End If
                Next

                '品名&寸法
                CType(Doc.GetObject("ob_HIN_K_SUNPOU"), bpac.IObject).Text =
                    CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("HIN_NM1")).Trim & " " &
                    kSunpouDsp
                '規格
                CType(Doc.GetObject("ob_KIKAKU"), bpac.IObject).Text =
                    CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("KIKAKU")).Trim
                '長さ
                If CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("K_SUNPOU_4")) <> 0 Then
                    CType(Doc.GetObject("ob_K_NAGASA"), bpac.IObject).Text =
                        Format_DecToString(CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("K_SUNPOU_4")), MDL_DL62_Main.m_Joken.SunpouInjiDecZero, 2)
                Else
                    CType(Doc.GetObject("ob_K_NAGASA"), bpac.IObject).Text = ""
                End If

                '個数単位
                If CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("K_INSU")) <> 0 Then
                    ' Count followed directly by the unit name. Blank when the count is zero.
                    CType(Doc.GetObject("ob_K_INSU_TANI"), bpac.IObject).Text =
                        Format_DecToString(CDec(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("K_INSU")), MDL_DL62_Main.m_Joken.SurInjiDecZero, FK01.gKetaSUR_SYOSU_DISP) & CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("TANI_NM")).Trim
                Else
                    CType(Doc.GetObject("ob_K_INSU_TANI"), bpac.IObject).Text = ""
                End If
                '納期
                If CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("JYU_NOUKI_YMD")).Trim <> "" Then          '納期日(西暦年月日)
                    ' Takes characters 5 to 6 and 7 to 8 of the trimmed text. For an 8-digit
                    ' yyyyMMdd value this prints month/day, and a shorter non-blank value makes
                    ' Substring throw.
                    CType(Doc.GetObject("ob_JYU_NOUKI"), bpac.IObject).Text =
                        CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("JYU_NOUKI_YMD")).Trim.Substring(4, 2) & "/" & CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("JYU_NOUKI_YMD")).Trim.Substring(6, 2)
                Else
                    CType(Doc.GetObject("ob_JYU_NOUKI"), bpac.IObject).Text = ""
                End If

                '受注_伝票備考3  	PRT_BIK_M3(60)       '印刷備考3
                CType(Doc.GetObject("ob_JYU_GOTANTOU"), bpac.IObject).Text =
                    CStr(MDL_DL62_Main.m_dtPrintOn.Rows(intCnt)("JYU_GOTANTOU")).Trim
                ' One copy of the current label is queued. EndPrint after the loop sends the whole
                ' job.
                Doc.PrintOut(1, bpac.PrintOptionConstants.bpoDefault)

            Next
            Doc.EndPrint()
            Doc.Close()
            Doc = Nothing

            rtnCd = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = _
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _
                st.GetMethod.Name

        Finally
            If Not MDL_DL62_Main.m_frmSyori Is Nothing Then
                If m_sokuden = False Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                End If
                MDL_DL62_Main.m_frmSyori.Close()
                MDL_DL62_Main.m_frmSyori = Nothing
            End If
            ' Releases the template when an error left it open.
            If Doc IsNot Nothing Then
                Doc.Close()
            End If
        End Try

        Return rtnCd

    End Function
    ''' <summary>
    ''' 数値を文字列へ変換 (小数桁数０時の設定に従う)
    ''' </summary>
    ''' <param name="PI_DecValue">変換元数値</param>
    ''' <param name="PI_injiSettei">小数点第1位以下０時の印字設定</param>
    ''' <param name="PI_unyoSettei">運用設定端数桁設定パラメータ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Format_DecToString(ByVal PI_DecValue As Decimal, ByVal PI_injiSettei As ProductionLabelModule.enmInjiDecimalZero, ByVal PI_unyoSettei As Integer) As String

        ' Converts a decimal to text with PI_unyoSettei decimal digits. Zero mode keeps zeros
        ' through ToEffectiveDigit_Zero, and Space mode uses ToEffectiveDigit.
        Select Case PI_injiSettei
            Case ProductionLabelModule.enmInjiDecimalZero.Zero
                Format_DecToString = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_DecValue.ToString, PI_unyoSettei))
            Case ProductionLabelModule.enmInjiDecimalZero.Space
                Format_DecToString = Com06.ToCurrency(Com06.ToEffectiveDigit(PI_DecValue.ToString, PI_unyoSettei))
            Case Else
                ' For any other setting the result depends on the global digit setting. If it is 0
                ' the behaviour is the same as Zero mode. Otherwise trailing '0' characters and
                ' then a trailing '.' are removed, so converted text "12.50" becomes "12.5" and
                ' "12.00" becomes "12".
                If FK01.gKetaSUR_SYOSU_DISP = 0 Then
                    Format_DecToString = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_DecValue.ToString, PI_unyoSettei))
                Else
                    Format_DecToString = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_DecValue.ToString, PI_unyoSettei)).TrimEnd("0"c).TrimEnd("."c)
                End If
        End Select

    End Function
#End Region


#Region " 共通関数 "

    ''' <summary>
    ''' Performs no reads and returns 0. The only printer setting is read later by InitPrinter.
    ''' </summary>
    Private Function ReadIni() As Integer


        Dim rtnCd As Integer = -255

        Dim strMsg As String = ""
        Try

            rtnCd = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg =
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) &
                st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return rtnCd
    End Function
    ''' <summary>
    ''' Saves the selected printer's text under m_iniKeyPrinterNm, the key InitPrinter reads at the
    ''' next start. Returns 0 on success, -255 on error.
    ''' </summary>
    Private Function WriteIni() As Integer

        Dim rtnCd As Integer = -255

        Dim strMsg As String = ""
        Try
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, MDL_DL62_Main.m_iniKeyPrinterNm, cboPrinter.SelectedItem.Text)
            rtnCd = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg =
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) &
                st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return rtnCd
    End Function

    ''' <summary>
    ''' Adds a selection over every row and ListEnd - 1 columns. SubF10Syori reads only each
    ''' selection's rows, so the column span does not change what prints.
    ''' </summary>
    Private Sub btnAllChoose_Click(sender As Object, e As EventArgs) Handles btnAllChoose.Click
        Me.spdBody.ActiveSheet.AddSelection(0, 0, Me.spdBody_Sheet1.Rows.Count, enmCol.ListEnd - 1)
    End Sub

    Private Sub btnAllCancel_Click(sender As Object, e As EventArgs) Handles btnAllCancel.Click
        ' Removes the same block that btnAllChoose_Click adds.
        Me.spdBody.ActiveSheet.RemoveSelection(0, 0, Me.spdBody_Sheet1.Rows.Count, enmCol.ListEnd - 1)
    End Sub

    ''' <summary>
    ''' 検索日付 相関チェック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtDenYmdFr_Validated(sender As System.Object, e As System.EventArgs) Handles txtDenYmdFr.Validated, txtChgYmdFr.Validated

        ' Shared by both "from" date boxes. The sender picks which from/to pair is checked.
        Dim fromText As Ctl_GcColorDate
        Dim toText As Ctl_GcColorDate
        If sender Is txtDenYmdFr Then
            fromText = txtDenYmdFr
            toText = txtDenYmdTo
        Else
            fromText = txtChgYmdFr
            toText = txtChgYmdTo
        End If

        '未入力の場合
        If toText.Text.Trim = "" Then

            'FROM > TOの場合
            'TOにFROMを複写する
        ElseIf toText.Text < Trim(fromText.Text) Then
            ' A non-blank "to" earlier in text order than "from" is overwritten with "from", so
            ' the range becomes a single day. A blank "to" stays blank and leaves the range
            ' open-ended.
            toText.Text = fromText.Text
        End If

    End Sub
#End Region

#Region " プリンタ名称を設定 "

    ''' <summary>
    ''' コンボボックスにプリンタリストを設定
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer

        ' Fills cboPrinter with every name from FK04_GetPrinter and picks the starting selection.
        ' Returns 0 on success, and on an exception returns -255 with the text in PO_ErrMsg.
        Dim rtnCd As Integer = -255
        Dim strBuf As String = ""
        Try

            Dim strDefPrinterNm As String = ""
            Dim strFoundPrinter As String = ""

            With Me.cboPrinter

                ' INIファイルからデフォルトプリンタを取得
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, MDL_DL62_Main.m_iniKeyPrinterNm, strBuf) = 0 And strBuf <> "" Then
                    ' The name saved by WriteIni under the same key is the first choice.
                    strDefPrinterNm = Trim(strBuf)

                End If
                '無ければ正式名称のデフォルトプリンター
                Dim strWanPrinterNm As String = Com03.Com03_CheckWanPrinter(strDefPrinterNm, "", False)

                ' strFoundPrinter is passed in here and later used as the fallback selection when
                ' no saved name is resolved.
                Dim strPrinterNameList() As String = FK04.FK04_GetPrinter(strFoundPrinter)


                Dim intCnt As Integer
                For intCnt = 0 To strPrinterNameList.Length - 1
                    .AddList(strPrinterNameList(intCnt), strPrinterNameList(intCnt))
                Next

                ' A resolved saved name is selected directly. Otherwise the fallback name is
                ' tried, and if nothing matches, the first list entry is chosen when the list is
                ' not empty.
                If strWanPrinterNm <> "" Then
                    FK04.FK04_GetComboSelectIndex(cboPrinter, strWanPrinterNm, True, 0, 1)
                Else

                    FK04.FK04_GetComboSelectIndex(cboPrinter, strFoundPrinter, True, 0, 1)

                    If .SelectedIndex = -1 And .Items.Count > 0 Then
                        .SelectedIndex = 0
                    End If
                End If
            End With

            rtnCd = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg =
                ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) &
                st.GetMethod.Name
        End Try

        Return rtnCd

    End Function

#End Region
End Class
