' Sets up and runs a form that lists stock movements on a two-sheet spread grid, driven by a named
' search condition. The constructor restores the window state, bounds and preview flag from an ini
' file, then builds the grid styles, loads the linked program's permission, fills the sort combos,
' loads the default condition names and restores the previously used condition. Load then
' registers the active program, sets shortcuts and switches to Init mode. FormClosing writes the
' same ini keys back, so the two stay in step. F1 and the detail-condition dialog both lead into
' btnSearch_Click.
Imports AdvanceSoftware.VBReport

Partial Public Class FRM_LZ01_001
	Inherits MiteRio.FRM_COM01_001

#Region "定数定義"

#End Region

#Region "クラス変数"
	Private m_cellList As New List(Of MDL_LZ01_001.CellDef)

	''' <summary>
	''' Declared with upper bound 4, so the array holds five KeiStruct elements, indexes 0 to 4.
	''' </summary>
	Private m_grpKei(4) As KeiStruct
	Private m_prtJoken As New Text.StringBuilder				'ヘッダー表示の条件設定
	Private m_preKey() As String = {"", "", "", ""}			'ひとつ前のキー情報（集計行用）
	Private m_curKey() As String = {"", "", "", ""}			'現在の行のキー情報 
	''' <summary>
	''' Only the first name slot is filled when the form is built, from FK01.gstrKaiRyk; the other
	''' three start empty.
	''' </summary>
	Private m_keyNm() As String = {FK01.gstrKaiRyk, "", "", ""}				'現在の行キー名称
#End Region

#Region "初期処理"
	Public Sub New()

		' この呼び出しはデザイナーで必要です。
		InitializeComponent()

		' sMsg also acts as the failure flag: the Finally block shows a message and sets Abort
		' only when it is non-empty.
		Dim sMsg As String = ""
		Dim stTmp As String = ""

		Try
			'ヘッダー部固定表示
			Me.Text = Me.lblFrmTitle.Text
			Me.pnl1.Visible = False				'画面部一括非表示
			Me.pnl1.Dock = DockStyle.Fill		'画面部フィル

			'----------------------------------------------------------------------------
			'前回起動時の状態を復元
			'----------------------------------------------------------------------------
			If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", stTmp) = 0) _
			And (stTmp <> "") Then
				' The saved state is the numeric value of FormWindowState, written at close with
				' CInt, and CStr of the enum gives that same digit string. Any value other than
				' Maximized reaches Case Else and reapplies the saved bounds.
				Select Case stTmp
					Case CStr(Windows.Forms.FormWindowState.Maximized)		'最大化

						Me.WindowState = FormWindowState.Maximized		'Form_Loadに進む
					Case Else							'標準・最小化：サイズ復元
						'最後に開いていたサイズで起動
						If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", stTmp) = 0) _
						And (stTmp <> "") Then Me.Width = CInt(stTmp)
						If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", stTmp) = 0) _
						And (stTmp <> "") Then Me.Height = CInt(stTmp)
						If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", stTmp) = 0) _
						And (stTmp <> "") Then Me.Top = CInt(stTmp)
						If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", stTmp) = 0) _
						And (stTmp <> "") Then Me.Left = CInt(stTmp)
				End Select
			End If
			' The checkbox is cleared only when the ini read succeeds and returns exactly "0"; a
			' missing key, a failed read or any other value leaves preview checked.
			If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", stTmp) = 0) _
			And (stTmp = "0") Then
				Me.chkPreview.Checked = False
			Else
				Me.chkPreview.Checked = True
			End If

			' The template file name is built from the program ID and name; for an ID "A" and a
			' name "B" it becomes "FkHb_ListFmtA_B.xlsx".
			MDL_LZ01_Main.m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

			' WinForms docks controls from the back of the z-order forward, so pnlTitle is laid
			' out first, then pnlFoot, and the Fill-docked pnl1 last of the three.
			pnl1.SendToBack()
			pnlFoot.SendToBack()
			pnlTitle.SendToBack()


			'明細部の変更
			Me.spdMain.Visible = False				'初期処理中に見えないように非表示とする
			Me.spdMain.Dock = DockStyle.Fill

			' SetSpdDefine shows its own message. This method's sMsg stays empty on that path, so
			' the Finally block shows nothing more and DialogResult is set to Abort here.
			If SetSpdDefine() <> 0 Then
				Me.DialogResult = Windows.Forms.DialogResult.Abort
				Exit Sub
			End If
			'連携先の権限取得
			If FK01.FK01_GetKengen(C_NSKINP_PGID, FK01.gstrInpMan, _
					m_nKyokaKbn_NskInp, sMsg) <> 0 Then
				' On a permission-read failure, the message the call leaves in sMsg decides
				' whether Finally reports it and sets Abort.
				Exit Sub
			End If

			'連携用EXEパス名設定
			Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_NSKINP_EXENAME, m_exePath_NskInp)

			'ソートコンボボックス　アイテム設定
			MDL_LZ01_001.SetSortCombo(cboKey1, cboKey2, cboKey3)

			'条件初期化
			MDL_LZ01_Main.m_defaultJoken.Clear()
			' Order matters: entry 0 is the name used as the key when the previous condition is
			' read below.
			MDL_LZ01_Main.m_defaultJoken.Add("処理別入出庫明細表")
			MDL_LZ01_Main.m_defaultJoken.Add("倉庫別入出庫明細表")
			MDL_LZ01_Main.m_defaultJoken.Add("商品別入出庫明細表")
			MDL_LZ01_Main.m_defaultJoken.Add("商品別出庫明細表")
			MDL_LZ01_Main.m_defaultJoken.Add("商品別入庫明細表")
			MDL_LZ01_Main.m_defaultJoken.Add("入出庫合計表")

			Dim zenkaiCondition As String = ""
			'前回呼び出し画面１
			If FK12_Joken.ReadZenkaiNm(zenkaiCondition, MDL_LZ01_Main.m_defaultJoken(0), sMsg) < 0 Then
				Exit Sub
			End If
			' The restored name, which may be empty, is applied before the date fields so the
			' defaults below overwrite any dates it set.
			JokenSelectChanged(zenkaiCondition)
			' The invariant culture keeps the year-month digits Gregorian whatever the user's
			' culture is, and the day part is fixed at "01".
			txtDenYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
			' The same year-month with day "99" is passed to Com06_99toDD, and its result becomes
			' the end date.
			txtDenYmdTo.Text = Com06.Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")

			txtChgYmdFr.Text = ""
			txtChgYmdTo.Text = ""

		Catch ex As Exception
			' Frame 0 of a fresh stack trace is this method, so the message names this class and
			' the constructor.
			Dim sf As StackFrame = New StackTrace().GetFrame(0)
			sMsg = ex.Message & vbCrLf & vbCrLf _
					& sf.GetMethod().ReflectedType.ToString & vbCrLf _
					& sf.GetMethod.Name
		Finally
			If sMsg <> "" Then
				MessageBox.Show(sMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

				Me.DialogResult = Windows.Forms.DialogResult.Abort
			End If
		End Try

	End Sub


	''' <summary>
	''' 初期表示処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub FRM_LZ01_001_Load(sender As Object, e As System.EventArgs) Handles Me.Load

		Dim sMsg As String = ""

		Try
			'アクティブPG更新
			If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, sMsg) < 0 Then
				' Exit Try skips the shortcut and Init-mode steps, but Finally still runs and
				' switches to InitErr if the update left a message.
				Exit Try
			End If

			'ショートカットキー(F1〜F12、矢印、Enter、Delete)を設定する
			CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

			'初期処理
			SubChangeMode(MyMode.Init)

		Catch ex As Exception
			Dim sf As StackFrame = New StackTrace().GetFrame(0)
			sMsg = ex.Message & vbCrLf & vbCrLf _
					& sf.GetMethod().ReflectedType.ToString & vbCrLf _
					& sf.GetMethod.Name
		Finally
			If sMsg <> "" Then
				MessageBox.Show(sMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

				SubChangeMode(MyMode.InitErr)
			End If
		End Try
	End Sub

#End Region

#Region "終了処理"
	''' <summary>
	''' 画面を閉じる時の終了処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub FRM_LZ01_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' Closing is never cancelled here; every save below runs on every close.
		Dim sMsg As String = ""
		'条件を変更する可能性のある処理　開始
		FK01.FK01_WriteUnyoInfo("LZ01", FK01.gstrInpMan, "ZenkaiJokenNm", cboJoken.SelectedItem.Text, sMsg, True, True, "", "", "", "")
		'条件を変更する可能性のある処理　終了

		FK01.FK01_WriteOpeLog("終了", "")

		'終了時の状態を保存
		Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
		' The normal-state bounds are written in every window state, but they are read back only
		' when the saved state reaches Case Else in the constructor.
		Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.RestoreBounds.Width)
		Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.RestoreBounds.Height)
		Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.RestoreBounds.Top)
		Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.RestoreBounds.Left)
		' Preview is stored as "1" or "0". The constructor treats only "0" as unchecked.
		If Me.chkPreview.Checked Then
			Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
		Else
			Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
		End If

	End Sub

#End Region


#Region "キーイベント"
	''' <summary>
	''' Formのキーダウンイベント(KeyPreview=True)
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub FRM_LZ01_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
		'イベントを処理済みとする場合は「e.Handled = True」としてください。

		'コンボボックスがドロップダウン中はキー操作しない
		If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub

		'無効状態のときは操作しない（モーダルダイアログが表示されているとき）
		If Me.Enabled = False Then Exit Sub

		' Only F1 is handled. Other keys are left unhandled for the focused control.
		Select Case e.KeyCode
			Case Keys.F1
				e.Handled = True
				' The search handler is called with Nothing for both arguments, so it must not
				' rely on sender or e.
				Me.btnSearch_Click(Nothing, Nothing)
		End Select
	End Sub
#End Region

#Region "関数"
	''' <summary>
	''' スプレッドデフォルト条件設定
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function SetSpdDefine() As Integer
		Dim sMsg As String = ""
		' nRtn stays -255 unless every step succeeds. Any Exit Try or exception returns it, and
		' the constructor treats any non-zero result as failure.
		Dim nRtn As Integer = -255

		Try
			'シート参照用
			m_shtHyo = Me.spdMain.Sheets(0)
			m_shtSum = Me.spdMain.Sheets(1)

			Me.spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

			'フォーカスインジケータ設定(薄青色)
			SpdComm.SetFocusIndicator(Me.spdMain)

			'スプレッドの動作設定
			SpdComm.ChangeInputmap(Me.spdMain)

			spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
			spdMain.Sheets(1).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
			spdMain.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
			spdMain.Sheets(1).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
			spdMain.Sheets(0).RowHeader.Visible = False
			spdMain.Sheets(1).RowHeader.Visible = False

			'-----------------------------------------------------------------------
			'スプレッドの表示スタイル定義
			'-----------------------------------------------------------------------
			'文字列
			If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT, sMsg, 255, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Left, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
				' Each style step works the same way: a non-zero return leaves its message in
				' sMsg, and Exit Try skips the remaining setup so Finally shows that message.
				Exit Try
			End If

			'文字列	右
			If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT_RIGHT, sMsg, 255, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
				Exit Try
			End If

			'文字列	中央
			If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT_CNTER, sMsg, 255, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
				Exit Try
			End If

			'金額
			If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_CURRENCY, 0, _
								-99999999999999, 99999999999999, _
								True, sMsg, True, True, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center, _
								FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
				Exit Try
			End If

			'単価
			If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, _
								-999999999, 999999999, _
								True, sMsg, True, True, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center, _
								FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
				Exit Try
			End If

			'数量
			If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, _
								-9999999, 9999999, _
								True, sMsg, True, True, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center, _
								FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
				Exit Try
			End If

			'重量
			If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, _
								-9999999, 9999999, _
								True, sMsg, True, True, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center, _
								FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
				Exit Try
			End If

			'寸法
			If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUNPOU, 2, _
								0, 999999.99, _
								True, sMsg, True, True, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center, _
								FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
				Exit Try
			End If

			'単位重量
			If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_TANIJUR, 6, _
								0, 999999.999999, _
								True, sMsg, True, True, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center, _
								FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
				Exit Try
			End If

			'比重
			If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_HIJYU, 6, _
								0, 9999.999999, _
								True, sMsg, True, True, True, _
								FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
								FarPoint.Win.Spread.CellVerticalAlignment.Center, _
								FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
				Exit Try
			End If

			'項目非表示
			spdMain.Sheets(0).Columns(0).Visible = False
			' Column 0 is hidden on both sheets.
			spdMain.Sheets(1).Columns(0).Visible = False

			' On the second sheet, columns 1 to 6 always merge adjacent cells that hold equal
			' values, so repeated group keys show once.
			With spdMain.Sheets(1)
				.SetColumnMerge(1, FarPoint.Win.Spread.Model.MergePolicy.Always)
				.SetColumnMerge(2, FarPoint.Win.Spread.Model.MergePolicy.Always)
				.SetColumnMerge(3, FarPoint.Win.Spread.Model.MergePolicy.Always)
				.SetColumnMerge(4, FarPoint.Win.Spread.Model.MergePolicy.Always)
				.SetColumnMerge(5, FarPoint.Win.Spread.Model.MergePolicy.Always)
				.SetColumnMerge(6, FarPoint.Win.Spread.Model.MergePolicy.Always)
			End With

			nRtn = 0

		Catch ex As Exception
			Dim sf As StackFrame = New StackTrace().GetFrame(0)
			sMsg = ex.Message & vbCrLf & vbCrLf _
					& sf.GetMethod().ReflectedType.ToString & vbCrLf _
					& sf.GetMethod.Name
		Finally
			If sMsg <> "" Then
				MessageBox.Show(sMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

		Return nRtn
	End Function

	''' <summary>
	''' 詳細条件画面表示
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnSyosai_Click(sender As Object, e As System.EventArgs) Handles btnSyosai.Click

		Dim sMsg As String = ""

		' Declared outside Try so the Finally block can dispose the dialog even when it throws.
		Dim frm As FRM_LZ01_002 = Nothing

		Try
			'一覧のサイズ保存
			If Me.spdMain.Visible Then
				' Column widths are saved only while the list is visible.
				SaveColumnWidth()
			End If
			'条件保存
			SetJokenFromCtrl()

			'条件設定画面
			frm = New FRM_LZ01_002(cboJoken.SelectedItem.Text)
			' ShowDialog blocks until the condition dialog closes, and its result is kept to
			' decide whether to search.
			Dim ret As System.Windows.Forms.DialogResult = frm.ShowDialog(Me)

			' The form stays disabled while the combo is rebuilt and any search runs, so KeyDown
			' ignores keys during that time.
			Me.Enabled = False
			Me.Cursor = Windows.Forms.Cursors.WaitCursor

			'条件一覧に追加
			cboJoken.Items.Clear()
			cboJoken.AddList(MDL_LZ01_Main.m_curJoken.JokenNm, "")
			cboJoken.SelectedIndex = 0
			SetCtrlFromJoken()

			'条件画面→OK時は検索実行
			If ret = System.Windows.Forms.DialogResult.OK Then
				' Only OK starts a search. Any other result still reloads the condition into the
				' controls.
				btnSearch_Click(Nothing, Nothing)
			End If

		Catch ex As Exception
			Dim sf As StackFrame = New StackTrace().GetFrame(0)
			sMsg = ex.Message & vbCrLf & vbCrLf _
					& sf.GetMethod().ReflectedType.ToString & vbCrLf _
					& sf.GetMethod.Name
		Finally
			' Finally re-enables the form and restores the cursor on every path, including after
			' an exception.
			Me.Enabled = True
			Me.Cursor = Windows.Forms.Cursors.Default
			If sMsg <> "" Then
				MessageBox.Show(sMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
			If frm IsNot Nothing Then
				frm.Dispose()
				frm = Nothing
			End If
		End Try
	End Sub

#End Region

End Class
