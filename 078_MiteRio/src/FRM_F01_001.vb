' Imports master data from a tab- or comma-separated text file, or from pasted clipboard text,
' into the master table picked in cboMaster. The user sets the file's column order by moving items
' between listViewMoto (columns still available) and listViewSaki (columns to import, with red
' required columns fixed at the head). Column-list changes rerun SpdMain_RePreview, which shows up
' to five data rows under those headings. Per-master file path and header flag, plus the shared
' encoding and separator, live in the program INI file; each master's chosen optional columns live
' in its own F01_Config_ file. F5 checks the column list, saves the settings, then calls the
' Import_ routine for the current master.
Option Strict Off
Option Explicit On
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports Microsoft.VisualBasic.FileIO
Imports OfficeOpenXml

''' <summary>
''' マスタインポート画面
''' </summary>
Public Class FRM_F01_001
    ''' <summary>モード</summary>
    Private Enum MyMode
        ''' <summary>
        ''' Set when loading fails: SubChangeMode hides pnl1 and disables function keys F5 to F11.
        ''' </summary>
        InitErr
        ''' <summary>
        ''' Normal working mode: pnl1 is shown, F5 (import) is the one function key enabled, and
        ''' focus goes to cboMaster.
        ''' </summary>
        Init
    End Enum

    ''' <summary>モード</summary>
    Dim m_mode As MyMode

    ''' <summary>ファイルパスの保持</summary>
    Private m_filePath(13) As String
    ''' <summary>インポート時の２行目からLoadの保持</summary>
    Private m_chkTitlId(13) As Boolean

    ''' <summary>マウスがクリックされた項目の保持（位置変更判断で使用）</summary>
    Private m_dragSrc As ListView = Nothing

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()

        ' An exception anywhere below skips the remaining setup. Finally shows it in a message box
        ' and sets the form's DialogResult to Abort.
        Dim strErrMsg As String = ""
        ' Despite its name, strGamenWidth is the read buffer for every window key, including
        ' WindowState, height, top and left.
        Dim strGamenWidth As String = ""

        Try
            '初期処理
            Me.Text = lblFrmTitle.Text

            ' pnl1 stays hidden until Load switches to Init mode, so a failed Load never shows the
            ' work area.
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '画面の復元
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strGamenWidth) = 0 And strGamenWidth <> "" Then
                ' Option Strict Off lets the stored text be compared with FormWindowState values.
                ' FormClosing stores CInt(WindowState), so a saved "2" matches Maximized.
                Select Case strGamenWidth
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    ' A form closed while minimized reopens with its designer size and position,
                    ' because this case restores nothing.
                    Case FormWindowState.Minimized
                    ' In normal state, width, height, top and left are applied one by one. Each is
                    ' applied only when its key reads back with result 0 and a non-empty value, so
                    ' a missing key leaves just that property at the designer default.
                    Case Else
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strGamenWidth) = 0 And strGamenWidth <> "" Then
                            Me.Width = CInt(strGamenWidth)
                        End If
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strGamenWidth) = 0 And strGamenWidth <> "" Then
                            Me.Height = CInt(strGamenWidth)
                        End If
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strGamenWidth) = 0 And strGamenWidth <> "" Then
                            Me.Top = CInt(strGamenWidth)
                        End If
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strGamenWidth) = 0 And strGamenWidth <> "" Then
                            Me.Left = CInt(strGamenWidth)
                        End If
                End Select
            End If

            ' ReadIni must run before cboMaster.SelectedIndex is set below. The
            ' SelectedIndexChanged handler copies m_filePath and m_chkTitlId for the first master
            ' onto the screen, so they must already be loaded. ReadIni's radio-button assignments
            ' can also fire their CheckedChanged handlers.
            Call ReadIni()

            ' WinForms docks controls in reverse z-order. Sending pnl1 to the back first means it
            ' is docked last and fills whatever space the title and foot panels leave.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            '-------------------------------------------------------
            'コントロール初期化
            '-------------------------------------------------------
            lblKoumokuSetumei.Text = ""
            lblSelectSur.Text = ""
            lblImportSur.Text = ""
            txtFilePath.Text = ""

            'マスター選択コンボの設定
            With cboMaster
                ' cboMaster_SelectedIndexChanged casts SelectedItem.Tag to enmTaisyo to choose the
                ' master. btnReadClip_Click and btnOutTemplate_Click build file names from
                ' SelectedItem.Text.
                .Items.Clear()

                .AddList("得意先マスタ", enmTaisyo.Toksk)
                .AddList("仕入先マスタ", enmTaisyo.Sirsk)
                .AddList("商品マスタ", enmTaisyo.Hin)
                .AddList("得意先別商品単価マスタ", enmTaisyo.TokskTnk)
                .AddList("仕入先別商品単価マスタ", enmTaisyo.SirskTnk)
                .AddList("数量別売上単価マスタ", enmTaisyo.SurTnk)
                .AddList("納入先マスタ", enmTaisyo.Nounyu)
                .AddList("直送先マスタ", enmTaisyo.Chokuso)
                .AddList("鋼種形状別単価マスタ", enmTaisyo.KousyuTnk)
                .AddList("口座マスタ", enmTaisyo.Koza)
                .AddList("構成品マスタ", enmTaisyo.Kousei)
                .AddList("鋼種マスタ", enmTaisyo.Kousyu)
                .AddList("形状マスタ", enmTaisyo.Keijou)
                ' Setting index 0 fires cboMaster_SelectedIndexChanged while the form is not yet
                ' visible. That handler therefore skips saving a previous master and only builds
                ' the lists and restores settings for the first entry.
                .SelectedIndex = 0
            End With

            ' Both lists accept drops: listViewSaki receives new and reordered columns, and
            ' listViewMoto receives columns dragged back out of the import list.
            listViewMoto.AllowDrop = True
            listViewSaki.AllowDrop = True

            ' CheckedChanged does not fire if the button is already checked from the designer. The
            ' explicit call makes sure the file controls are enabled and the clipboard button
            ' disabled in either case.
            radFrom_File.Checked = True
            radFrom_File_CheckedChanged(Nothing, Nothing)
        Catch ex As Exception
            ' GetFrame(0) is the frame of the method running this Catch, so the message ends with
            ' the form's type name and the failing method's name. Every handler in the form builds
            ' its error text the same way.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                ' Only reached on a caught exception. The constructor has no return value, so the
                ' form's DialogResult carries the failure instead.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' フォームが読み込まれた時の処理
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub FRM_F01_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""

        ' FK01_UpdateActivePG returning below zero ends Load early. Any message it placed in
        ' strErrMsg is shown in Finally, and the form drops to InitErr.
        Try
            'アクティブ画面の更新
            If FK01_UpdateActivePG(FK01.gstrPgID, MyBase.Handle, strErrMsg) < 0 Then Exit Try

            'ショートカットキーの設定
            Call SetShortcuts(Me, GcShortcut1, {"txtFilePath"}, True)

            '画面項目制御
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' InitErr leaves the form open but with pnl1 hidden and every function key from F5
                ' to F11 disabled.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' フォームを閉じた時の処理
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub FRM_F01_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '操作ログ書き込み
        Call FK01_WriteOpeLog("終了", "")

        '画面章の保持
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        ' Size and position are saved even when the window is maximized or minimized. The
        ' constructor reapplies them only when the saved state is neither of those.
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        ' The current master's optional column list is written to its F01_Config_ file here. Its
        ' file path and header flag are not saved on close; WriteIni stores them during F5, and
        ' the master switch keeps them in memory.
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        'インポート画面の設定を保持
        Call WriteSetteiFile(m_taisyoM)

    End Sub


    ''' <summary>
    ''' KeyDownイベント
    ''' </summary>
    ''' <param name="sender">発生元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub FRM_F01_001_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key handling is skipped when the helper reports True for the active control, or while
        ' the form is disabled, as during an import in SubF5Syori.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub

        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.Name
                    ' Enter in the path box is consumed. With a path present, focus moves on to
                    ' the header-row checkbox; with an empty box, the browse dialog opens instead.
                    Case "txtFilePath"
                        e.Handled = True
                        If txtFilePath.Text.Trim <> "" Then
                            Me.ActiveControl = chkKoumokuId
                        Else
                            btnSansyo_Click(Nothing, Nothing)
                        End If
                End Select

        End Select
    End Sub

    ''' <summary>
    ''' モード別画面制御
    ''' </summary>
    ''' <param name="PI_Mode">変更モード</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""

        Try
            ' Function keys are switched through SyoriBtnChg. F6 to F11 are disabled in both
            ' modes, and their overrides below are empty.
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnl1.Visible = True
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = cboMaster

                ' This case is reached only with a value cast into MyMode from outside its two
                ' members. The message is shown, but m_mode is still set below.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            ' m_mode is set after the Select, so it records the requested mode even when the Case
            ' Else message was produced.
            m_mode = PI_Mode
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F5押下時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""

        Dim intRtn As Integer
        Dim intStartLn As Integer

        Try
            ' The form is disabled for the whole import. This also blocks FRM_F01_001_KeyDown, and
            ' Finally re-enables the form on every exit path.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '入力チェック
            intRtn = FncErrCheck()
            ' FncErrCheck shows its own message and moves focus, so a negative result just leaves
            ' the Try with strErrMsg still empty.
            If intRtn < 0 Then Exit Try

            '操作ログ
            FK01_WriteOpeLog("インポート", "対象マスタ: " & cboMaster.Text)

            '画面の設定の保持
            Call WriteIni(m_taisyoM)

            'プログレスダイアログ表示
            m_frmSyori = New FRM_COM09_001(Me, True, {"ファイル読み込み中", "インポート準備中", "項目チェック中", "インポート中"})
            ' The progress dialog is kept in m_frmSyori so that Finally can close it whichever way
            ' the import ends. Its four labels name the stages of the import.
            m_frmSyori.SetBarValue(1, 0, 0)

            intStartLn = 0
            If chkKoumokuId.Checked Then
                '１行目が項目名行だったら、インポートデータは２行目からなので１行目を飛ばす
                intStartLn = 1
            End If

            'インポートデータ作成
            Select Case m_taisyoM
                ' Each Import_ routine receives the path, the lines to skip and strErrMsg, and its
                ' return value decides whether the success message appears. The message reports
                ' m_insCnt and m_updCnt as added and changed counts.
                Case enmTaisyo.Toksk
                    intRtn = Import_Toksk(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.Sirsk
                    intRtn = Import_Sirsk(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.Hin
                    intRtn = Import_Hin(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.TokskTnk
                    intRtn = Import_TokskTnk(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.SirskTnk
                    intRtn = Import_SirskTnk(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.SurTnk
                    intRtn = Import_SurTnk(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.ExtraTnk
                    intRtn = Import_ExtraTnk(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.Nounyu
                    intRtn = Import_Nounyu(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.Chokuso
                    intRtn = Import_Chokuso(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.KousyuTnk
                    intRtn = Import_KousyuTnk(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.Koza
                    intRtn = Import_Koza(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.Kousei
                    intRtn = Import_KouseiHin(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.Kousyu
                    intRtn = Import_Kousyu(txtFilePath.Text, intStartLn, strErrMsg)
                Case enmTaisyo.Keijou
                    intRtn = Import_Keijou(txtFilePath.Text, intStartLn, strErrMsg)

            End Select

            ' A negative result skips the success message. Finally then closes the progress dialog
            ' and shows strErrMsg if the routine filled it.
            If intRtn < 0 Then Exit Try

            'メイン面にフォーカスを戻す
            Call FK01_FncToTopGamen(MyBase.Handle, strErrMsg)

            'プログレスダイアログを閉じる
            m_frmSyori.Close()
            ' Clearing m_frmSyori here stops Finally from closing the dialog a second time after a
            ' successful import.
            m_frmSyori = Nothing

            MessageBox.Show("インポートが終了しました" & vbCrLf & "追加データ数 = " & m_insCnt & "件" & vbCrLf & "変更データ数 = " & m_updCnt & "件", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            'エラー時処理
            Try
                ' Finally runs after a validation failure, an import failure, an exception or
                ' success. Errors while closing the dialog are swallowed so they cannot replace
                ' the message in strErrMsg.
                If m_frmSyori IsNot Nothing Then
                    Call FK01_FncToTopGamen(MyBase.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F6押下時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF6Syori()
    End Sub

    ''' <summary>
    ''' F8押下時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF8Syori()
    End Sub

    ''' <summary>
    ''' F9押下時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' F10押下時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF10Syori()
    End Sub

    ''' <summary>
    ''' F11押下時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF11Syori()
    End Sub

    ''' <summary>
    ''' INI読み込み処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadIni() As Integer
        Dim strErrMsg As String = ""
        Dim strWk As String = ""

        Dim intRtn As Integer = -255

        Try
            ' Every slot is reset first. A key missing from the INI file therefore leaves that
            ' master with an empty path and an unchecked header flag.
            For i = 0 To m_filePath.Length - 1
                m_filePath(i) = ""
                m_chkTitlId(i) = False
            Next

            '前回のファイルのパスをセット
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Toksk", strWk) = 0 Then
                ' Slots are fixed per master: Toksk 0, Sirsk 1, Hin 2, TokskTnk 3, SirskTnk 4,
                ' SurTnk 5, ExtraTnk 6, Nounyu 7, Chokuso 8, KousyuTnk 9, Koza 10, Kousei 11,
                ' Kousyu 12, Keijou 13. cboMaster_SelectedIndexChanged indexes both arrays with
                ' the enmTaisyo value itself, so the enum's numbers must follow this same order.
                m_filePath(0) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Sirsk", strWk) = 0 Then
                m_filePath(1) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Hin", strWk) = 0 Then
                m_filePath(2) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_TokskTnk", strWk) = 0 Then
                m_filePath(3) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_SirskTnk", strWk) = 0 Then
                m_filePath(4) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_SurTnk", strWk) = 0 Then
                m_filePath(5) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Nounyu", strWk) = 0 Then
                m_filePath(7) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Chokuso", strWk) = 0 Then
                m_filePath(8) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_ExtraTnk", strWk) = 0 Then
                m_filePath(6) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_KousyuTnk", strWk) = 0 Then
                m_filePath(9) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Koza", strWk) = 0 Then
                m_filePath(10) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Kousei", strWk) = 0 Then
                m_filePath(11) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Kousyu", strWk) = 0 Then
                m_filePath(12) = strWk
            End If
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Keijou", strWk) = 0 Then
                m_filePath(13) = strWk
            End If

            '前回の表示データの設定をセット
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Toksk", strWk) = 0 And strWk = "1") Then
                ' The header flag is True only when the key exists and holds exactly "1", which is
                ' what WriteIni writes for a checked box. Any other value, or a missing key, means
                ' the data starts on the first line.
                m_chkTitlId(0) = True
            Else
                m_chkTitlId(0) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Sirsk", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(1) = True
            Else
                m_chkTitlId(1) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Hin", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(2) = True
            Else
                m_chkTitlId(2) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_TokskTnk", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(3) = True
            Else
                m_chkTitlId(3) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_SirskTnk", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(4) = True
            Else
                m_chkTitlId(4) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_SurTnk", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(5) = True
            Else
                m_chkTitlId(5) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Nounyu", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(7) = True
            Else
                m_chkTitlId(7) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Chokuso", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(8) = True
            Else
                m_chkTitlId(8) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_ExtraTnk", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(6) = True
            Else
                m_chkTitlId(6) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_KousyuTnk", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(9) = True
            Else
                m_chkTitlId(9) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Koza", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(10) = True
            Else
                m_chkTitlId(10) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Kousei", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(11) = True
            Else
                m_chkTitlId(11) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Kousyu", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(12) = True
            Else
                m_chkTitlId(12) = False
            End If
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Keijou", strWk) = 0 And strWk = "1") Then
                m_chkTitlId(13) = True
            Else
                m_chkTitlId(13) = False
            End If

            '文字コード
            m_txtCharactorCode = 0
            ' Any stored value other than "ShiftJIS" selects code 1 (UTF-8). When the key is
            ' missing, the code is 0 but the radio buttons keep their designer state. A change of
            ' button state here fires radMoji_ShiftJIS_CheckedChanged, which writes the value back
            ' and redraws the preview.
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "CharactorCode", strWk) = 0 Then
                If strWk = "ShiftJIS" Then
                    m_txtCharactorCode = 0
                    radMoji_ShiftJIS.Checked = True
                Else
                    m_txtCharactorCode = 1
                    radMoji_UTF8.Checked = True
                End If
            End If

            '区切り文字
            m_txtSeparator = 0
            ' Separator follows the same pattern: "Tab" gives 0, any other stored value gives 1
            ' (comma), and a missing key gives 0 without touching the buttons. Changing the
            ' buttons runs radKugiri_Tab_CheckedChanged.
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Separator", strWk) = 0 Then
                If strWk = "Tab" Then
                    m_txtSeparator = 0
                    radKugiri_Tab.Checked = True
                Else
                    m_txtSeparator = 1
                    radKugiri_Comma.Checked = True
                End If
            End If


            ' Returns 0 on success, or the initial -255 after a caught exception. The constructor
            ' ignores the result, so a failed read only leaves the defaults set above.
            intRtn = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 更新されたデータをiniファイルに書き込む処理
    ''' </summary>
    ''' <param name="PI_Taisyo">対象マスタ</param>
    ''' <remarks></remarks>
    Private Function WriteIni(ByVal PI_Taisyo As enmTaisyo) As Integer
        Dim strErrMsg As String = ""

        Dim intRtn As Integer = -255

        Try
            ' Only the current master's path and header flag are written, under the same key names
            ' ReadIni reads. The flag is stored as "1" or "0".
            Select Case PI_Taisyo
                Case enmTaisyo.Toksk
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Toksk", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Toksk", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Toksk", "0")
                    End If

                Case enmTaisyo.Sirsk
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Sirsk", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Sirsk", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Sirsk", "0")
                    End If

                Case enmTaisyo.Hin
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Hin", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Hin", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Hin", "0")
                    End If

                Case enmTaisyo.TokskTnk
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_TokskTnk", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_TokskTnk", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_TokskTnk", "0")
                    End If

                Case enmTaisyo.SirskTnk
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_SirskTnk", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_SirskTnk", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_SirskTnk", "0")
                    End If

                Case enmTaisyo.SurTnk
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_SurTnk", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_SurTnk", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_SurTnk", "0")
                    End If

                Case enmTaisyo.Nounyu
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Nounyu", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Nounyu", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Nounyu", "0")
                    End If

                Case enmTaisyo.Chokuso
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Chokuso", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Chokuso", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Chokuso", "0")
                    End If

                Case enmTaisyo.ExtraTnk
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_ExtraTnk", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_ExtraTnk", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_ExtraTnk", "0")
                    End If

                Case enmTaisyo.KousyuTnk
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_KousyuTnk", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_KousyuTnk", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_KousyuTnk", "0")
                    End If

                Case enmTaisyo.Koza
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Koza", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Koza", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Koza", "0")
                    End If

                Case enmTaisyo.Kousei
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Kousei", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Kousei", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Kousei", "0")
                    End If

                Case enmTaisyo.Kousyu
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Kousyu", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Kousyu", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Kousyu", "0")
                    End If

                Case enmTaisyo.Keijou
                    Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "FilePath_Keijou", txtFilePath.Text)
                    If chkKoumokuId.Checked = True Then
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Keijou", "1")
                    Else
                        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "TitleId_Keijou", "0")
                    End If

            End Select


            '文字コード
            If m_txtCharactorCode = 0 Then
                ' Encoding and separator are shared by all masters. They are written on every
                ' call, and also whenever a radio button handler runs.
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "CharactorCode", "ShiftJIS")
            Else
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "CharactorCode", "UTF-8")
            End If

            '区切り文字
            If m_txtSeparator = 0 Then
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Separator", "Tab")
            Else
                Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Separator", "Comma")
            End If

            intRtn = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>設定ファイルからインポート項目リストを読み込む</summary>
    ''' <param name="PI_Taisyo">対象マスタ</param>
    ''' <returns>0：正常終了 0以外：異常終了</returns>
    ''' <remarks></remarks>
    Private Function ReadSetteiFile(ByVal PI_Taisyo As enmTaisyo) As Integer
        Dim strErrMsg As String = ""

        Dim intRtn As Integer = -255

        Dim objSR As IO.StreamReader = Nothing
        Dim strSettP As String = ""

        Try
            ' m_arrNm is cleared first, so a missing settings file leaves it empty and no saved
            ' columns are restored for that master.
            m_arrNm.Clear()

            '設定ファイルパス生成
            Com05_PathBuild(FK01.gstrMyRegDirNm, "F01_Config_" & PI_Taisyo.ToString, strSettP)

            ' The file name is built from the enum member name: enmTaisyo.Toksk gives
            ' F01_Config_Toksk in the FK01.gstrMyRegDirNm directory. Failure to open returns 0
            ' because the file does not exist until the master's first save.
            Try
                objSR = New System.IO.StreamReader(strSettP)
            Catch ex As Exception
                '読み込み時点ではエラーとしない
                '初回は読み込む設定がないのでエラーとなる
                Return 0
            End Try

            Dim strWk As String

            ' ReadLine returns Nothing at end of file, and in VB Nothing equals "". The loop
            ' therefore stops at end of file or at the first blank line, and lines after a blank
            ' line are ignored.
            strWk = objSR.ReadLine
            Do Until strWk = ""
                '読み込み
                m_arrNm.Add(strWk)
                strWk = objSR.ReadLine
            Loop

            ' objSR is cleared after closing so Finally does not close it again. If an exception
            ' occurs while reading, Finally closes the reader instead.
            objSR.Close()
            objSR.Dispose()
            objSR = Nothing

            intRtn = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If objSR IsNot Nothing Then objSR.Close()
            If objSR IsNot Nothing Then objSR.Dispose()
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>インポート項目リストをファイルに保持</summary>
    ''' <param name="PI_Taisyo">対象マスタ</param>
    ''' <returns>0：正常終了 0以外：異常終了</returns>
    ''' <remarks></remarks>
    Private Function WriteSetteiFile(ByVal PI_Taisyo As enmTaisyo) As Integer
        Dim strErrMsg As String = ""

        Dim intRtn As Integer = -255

        Dim objSW As IO.StreamWriter = Nothing
        Dim strSettP As String = ""

        Try
            '設定ファイルパス生成
            Com05_PathBuild(FK01.gstrMyRegDirNm, "F01_Config_" & PI_Taisyo.ToString, strSettP)

            '設定ファイルオープン
            objSW = New System.IO.StreamWriter(strSettP, False)

            ' The file is overwritten (append False) with one column name per line, in on-screen
            ' order. Red required items are left out because cboMaster_SelectedIndexChanged
            ' recreates them each time; ReadSetteiFile restores only optional names found in
            ' listViewMoto.
            For i = 0 To listViewSaki.Items.Count - 1
                If listViewSaki.Items(i).ForeColor <> Color.Red Then
                    objSW.WriteLine(listViewSaki.Items(i).Text)
                End If
            Next

            ' objSW is cleared after closing so Finally skips it. On an exception, Finally closes
            ' the partly written file instead.
            objSW.Close()
            objSW.Dispose()
            objSW = Nothing

            intRtn = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If objSW IsNot Nothing Then objSW.Close()
            If objSW IsNot Nothing Then objSW.Dispose()

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 対象マスタ切替処理
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub cboMaster_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboMaster.SelectedIndexChanged
        Dim strErrMsg As String = ""

        ' Order matters here: the outgoing master's column list, path and header flag are saved
        ' under the old m_taisyoM before it is replaced. While the constructor sets the first
        ' index the form is not visible, so nothing is saved then.
        Try
            '他のマスタに切り替わる場合は、設定を保持する
            If Me.Visible Then
                Call WriteSetteiFile(m_taisyoM)
                m_filePath(m_taisyoM) = txtFilePath.Text
                m_chkTitlId(m_taisyoM) = chkKoumokuId.Checked
            End If

            '対象マスタ切り替え
            m_taisyoM = CType(cboMaster.SelectedItem.Tag, enmTaisyo)

            '表示リスト初期化
            listViewMoto.Visible = True
            lblSetumei2.Visible = False
            lblKoumokuSetumei.Text = ""
            listViewSaki.Items.Clear()

            '選択できる項目の制限
            Dim lvItem As ListViewItem
            ' Each case puts the master's required columns into listViewSaki in red, with Tag set
            ' to their position (0, 1, 2 ...). It then fills listViewMoto with the optional
            ' columns through that master's SetList routine. The drag, drop and delete code
            ' refuses to move or remove red items, so they stay at the head in this order.
            Select Case m_taisyoM

                Case enmTaisyo.Toksk
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "得意先コード"
                        ' ToolTipText starts empty, so each &= leaves a leading line break.
                        ' ShowKoumokuSetumei shows this text below the item name, and
                        ' btnOutTemplate_Click trims it before using it as a cell comment.
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 14 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListTokskItem(listViewMoto, "")

                    ' Masters that allow either encoding re-enable both encoding buttons and
                    ' restore their normal background, undoing the lock a previous master may have
                    ' applied.
                    radMoji_ShiftJIS.Enabled = True : radMoji_ShiftJIS.BackColor = Color.Transparent
                    radMoji_UTF8.Enabled = True : radMoji_UTF8.BackColor = Color.Transparent
                    pnlMoji.BackColor = Color.Transparent

                Case enmTaisyo.Sirsk
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "仕入先コード"
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 14 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListSirskItem(listViewMoto, "")

                    radMoji_ShiftJIS.Enabled = True : radMoji_ShiftJIS.BackColor = Color.Transparent
                    radMoji_UTF8.Enabled = True : radMoji_UTF8.BackColor = Color.Transparent
                    pnlMoji.BackColor = Color.Transparent

                Case enmTaisyo.Hin
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "商品コード"
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 20 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "鋼種コード"
                        .ToolTipText &= vbCrLf & "２列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "鋼種マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "形状コード"
                        .ToolTipText &= vbCrLf & "３列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "形状マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListHinItem(listViewMoto, "")

                    radMoji_ShiftJIS.Enabled = True : radMoji_ShiftJIS.BackColor = Color.Transparent
                    radMoji_UTF8.Enabled = True : radMoji_UTF8.BackColor = Color.Transparent
                    pnlMoji.BackColor = Color.Transparent

                Case enmTaisyo.TokskTnk
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "得意先コード"
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "得意先マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "商品コード"
                        .ToolTipText &= vbCrLf & "２列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "商品マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "単価区分"
                        .ToolTipText &= vbCrLf & "３列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "PかKを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListTokskTnkItem(listViewMoto, "")

                    '後でタイトル行を作るので文字コード　シフトJISに
                    'その他項目もシフトJISに限定
                    radMoji_ShiftJIS.Checked = True
                    ' Shift_JIS is checked before the buttons are disabled. When that changes the
                    ' state, radMoji_ShiftJIS_CheckedChanged runs: m_txtCharactorCode becomes 0,
                    ' the INI value is updated and the preview is redrawn.
                    radMoji_ShiftJIS.Enabled = False : radMoji_ShiftJIS.BackColor = CtlDef.lockedBackColor
                    radMoji_UTF8.Enabled = False : radMoji_UTF8.BackColor = CtlDef.lockedBackColor
                    pnlMoji.BackColor = CtlDef.lockedBackColor

                Case enmTaisyo.SirskTnk
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "仕入先コード"
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "仕入先マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "商品コード"
                        .ToolTipText &= vbCrLf & "２列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "商品マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "単価区分"
                        .ToolTipText &= vbCrLf & "３列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "PかKを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListSirskTnkItem(listViewMoto, "")

                    '後でタイトル行を作るので文字コード　シフトJISに
                    'その他項目もシフトJISに限定
                    radMoji_ShiftJIS.Checked = True
                    radMoji_ShiftJIS.Enabled = False : radMoji_ShiftJIS.BackColor = CtlDef.lockedBackColor
                    radMoji_UTF8.Enabled = False : radMoji_UTF8.BackColor = CtlDef.lockedBackColor
                    pnlMoji.BackColor = CtlDef.lockedBackColor

                Case enmTaisyo.SurTnk
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "得意先コード"
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "得意先マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "納入先コード"
                        .ToolTipText &= vbCrLf & "２列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "納入先マスタに登録済みのコードを指定"
                        .ToolTipText &= vbCrLf & "納入先を指定しない場合は、指定しない（空白）"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "商品コード"
                        .ToolTipText &= vbCrLf & "３列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "商品マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "単価区分"
                        .ToolTipText &= vbCrLf & "４列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "PかKを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "To数量"
                        .ToolTipText &= vbCrLf & "５列目に必ず指定してください"
                        ' 9999999D is a Decimal literal. Concatenation turns it into the text
                        ' 9999999 for the tooltip range.
                        .ToolTipText &= vbCrLf & "0～" & 9999999D
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListSurTnkItem(listViewMoto, "")

                    '後でタイトル行を作るので文字コード　シフトJISに
                    'その他項目もシフトJISに限定
                    radMoji_ShiftJIS.Checked = True
                    radMoji_ShiftJIS.Enabled = False : radMoji_ShiftJIS.BackColor = CtlDef.lockedBackColor
                    radMoji_UTF8.Enabled = False : radMoji_UTF8.BackColor = CtlDef.lockedBackColor
                    pnlMoji.BackColor = CtlDef.lockedBackColor

                Case enmTaisyo.Nounyu
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "納入先コード "
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 14 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListNounyuItem(listViewMoto, "")

                    radMoji_ShiftJIS.Enabled = True : radMoji_ShiftJIS.BackColor = Color.Transparent
                    radMoji_UTF8.Enabled = True : radMoji_UTF8.BackColor = Color.Transparent
                    pnlMoji.BackColor = Color.Transparent

                Case enmTaisyo.Chokuso
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "直送先コード "
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 14 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListChokusoItem(listViewMoto, "")

                    radMoji_ShiftJIS.Enabled = True : radMoji_ShiftJIS.BackColor = Color.Transparent
                    radMoji_UTF8.Enabled = True : radMoji_UTF8.BackColor = Color.Transparent
                    pnlMoji.BackColor = Color.Transparent

                Case enmTaisyo.ExtraTnk
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "寸法区分"
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "寸法１=1、寸法２=2、長さ=3　半角数字を指定してください"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "鋼種コード"
                        .ToolTipText &= vbCrLf & "２列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "鋼種単価マスタに登録済みのコードを指定してください"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "To数量"
                        .ToolTipText &= vbCrLf & "３列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "0～" & 999999.99
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListExtraTnkItem(listViewMoto, "")

                    '後でタイトル行を作るので文字コード　シフトJISに
                    'その他項目もシフトJISに限定
                    radMoji_ShiftJIS.Checked = True
                    radMoji_ShiftJIS.Enabled = False : radMoji_ShiftJIS.BackColor = CtlDef.lockedBackColor
                    radMoji_UTF8.Enabled = False : radMoji_UTF8.BackColor = CtlDef.lockedBackColor
                    pnlMoji.BackColor = CtlDef.lockedBackColor

                Case enmTaisyo.KousyuTnk
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "事業所コード"
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "事業所マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "鋼種コード"
                        .ToolTipText &= vbCrLf & "２列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "鋼種マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "形状コード"
                        .ToolTipText &= vbCrLf & "３列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "形状マスタに登録済みのコードを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "単価区分"
                        .ToolTipText &= vbCrLf & "４列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "PかKを指定"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "To寸法１"
                        .ToolTipText &= vbCrLf & "５列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "0～" & 999999.99
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "To寸法２"
                        .ToolTipText &= vbCrLf & "６列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "0～" & 999999.99
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "To寸法４（長さ)"
                        .ToolTipText &= vbCrLf & "７列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "0～" & CStr(999999.99)
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListKousyuTnkItem(listViewMoto, "")

                    '後でタイトル行を作るので文字コード　シフトJISに
                    'その他項目もシフトJISに限定
                    radMoji_ShiftJIS.Checked = True
                    radMoji_ShiftJIS.Enabled = False : radMoji_ShiftJIS.BackColor = CtlDef.lockedBackColor
                    radMoji_UTF8.Enabled = False : radMoji_UTF8.BackColor = CtlDef.lockedBackColor
                    pnlMoji.BackColor = CtlDef.lockedBackColor

                Case enmTaisyo.Koza
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "口座コード "
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 7 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListKozaItem(listViewMoto, "")

                    '後でタイトル行を作るので文字コード　シフトJISに
                    'その他項目もシフトJISに限定
                    radMoji_ShiftJIS.Checked = True
                    radMoji_ShiftJIS.Enabled = False : radMoji_ShiftJIS.BackColor = CtlDef.lockedBackColor
                    radMoji_UTF8.Enabled = False : radMoji_UTF8.BackColor = CtlDef.lockedBackColor
                    pnlMoji.BackColor = CtlDef.lockedBackColor

                Case enmTaisyo.Kousei
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "完成品コード "
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 20 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "部品コード"
                        .ToolTipText &= vbCrLf & "２列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 20 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "構成数量"
                        .ToolTipText &= vbCrLf & "３列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & "0～" & 9999999D
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListKouseiItem(listViewMoto, "")

                    '後でタイトル行を作るので文字コード　シフトJISに
                    'その他項目もシフトJISに限定
                    radMoji_ShiftJIS.Checked = True
                    radMoji_ShiftJIS.Enabled = False : radMoji_ShiftJIS.BackColor = CtlDef.lockedBackColor
                    radMoji_UTF8.Enabled = False : radMoji_UTF8.BackColor = CtlDef.lockedBackColor
                    pnlMoji.BackColor = CtlDef.lockedBackColor

                Case enmTaisyo.Kousyu
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "鋼種コード "
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 15 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListKousyuItem(listViewMoto, "")

                    radMoji_ShiftJIS.Enabled = True : radMoji_ShiftJIS.BackColor = Color.Transparent
                    radMoji_UTF8.Enabled = True : radMoji_UTF8.BackColor = Color.Transparent
                    pnlMoji.BackColor = Color.Transparent

                Case enmTaisyo.Keijou
                    lvItem = New ListViewItem
                    With lvItem
                        .Text = "形状コード "
                        .ToolTipText &= vbCrLf & "１列目に必ず指定してください"
                        .ToolTipText &= vbCrLf & 4 & " ﾊﾞｲﾄまで"
                        .Tag = listViewSaki.Items.Count
                        .ForeColor = Color.Red
                        listViewSaki.Items.Add(lvItem)
                    End With

                    'その他項目は選択できる
                    Call SetListKeijouItem(listViewMoto, "")

                    radMoji_ShiftJIS.Enabled = True : radMoji_ShiftJIS.BackColor = Color.Transparent
                    radMoji_UTF8.Enabled = True : radMoji_UTF8.BackColor = Color.Transparent
                    pnlMoji.BackColor = Color.Transparent

            End Select

            ' This count is taken before ReadSetteiFile restores saved columns below. The drag and
            ' delete handlers update the label again afterwards.
            lblImportSur.Text = "インポート項目数: " & listViewSaki.Items.Count

            'インポート対象ファイルの表示
            txtFilePath.Text = m_filePath(m_taisyoM)
            ' The path and header flag come from the arrays indexed by the enmTaisyo value.
            ' Assigning the flag fires chkKoumokuId_CheckedChanged only when it changes, and the
            ' preview is rebuilt at the end in any case.
            chkKoumokuId.Checked = m_chkTitlId(m_taisyoM)

            'PI_taisyoに応じてm_arrNm移動
            If ReadSetteiFile(m_taisyoM) < 0 Then Exit Try

            ' Saved names are applied in file order, so listViewSaki ends up as the required
            ' columns followed by the saved columns in their saved sequence. A saved name with no
            ' match in listViewMoto is skipped.
            For i = 0 To m_arrNm.Count - 1
                For iart = 0 To listViewMoto.Items.Count - 1
                    If m_arrNm.Item(i) = listViewMoto.Items.Item(iart).Text Then
                        '表示する項目リストに移動
                        listViewSaki.Items.Add(CType(listViewMoto.Items.Item(iart).Clone, ListViewItem))
                        ' A ListViewItem can belong to only one ListView, so the clone goes to
                        ' listViewSaki and the original is removed. Exit For is needed because the
                        ' removal shifts listViewMoto's indices and the name has already been
                        ' found.
                        listViewMoto.Items.Remove(listViewMoto.Items.Item(iart))

                        Exit For
                    End If
                Next
            Next

            'プレビュー反映
            SpdMain_RePreview()
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 参照ボタン
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub btnSansyo_Click(sender As Object, e As System.EventArgs) Handles btnSansyo.Click
        Dim strErrMsg As String = ""

        Try
            ' The dialog opens at the current path's folder and file when the path is set, and at
            ' the desktop otherwise.
            Dim objSFDlg As New OpenFileDialog

            'インポートするファイルが登録済み
            If Trim(txtFilePath.Text) <> "" Then
                ' GetName and GetParentPath throw on a malformed path. That case falls back to the
                ' desktop with no file name.
                Try
                    'フォルダー指定しておく
                    objSFDlg.FileName = FileIO.FileSystem.GetName(Trim(txtFilePath.Text))
                    objSFDlg.InitialDirectory = FileIO.FileSystem.GetParentPath(Trim(txtFilePath.Text))
                Catch ex As Exception
                    objSFDlg.FileName = ""
                    objSFDlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

                End Try
            Else
                'インポートファイル登録なし
                'Desktopを表示
                objSFDlg.FileName = ""
                objSFDlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If

            ' FilterIndex 1 starts the dialog on the .txt filter. The second filter lets any file
            ' be chosen.
            objSFDlg.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            objSFDlg.FilterIndex = 1
            objSFDlg.Title = "インポートするファイルを指定してください"

            ' A chosen file replaces the path and the preview is rebuilt at once. Cancel leaves
            ' the path and preview unchanged.
            If objSFDlg.ShowDialog() = DialogResult.OK Then
                txtFilePath.Text = objSFDlg.FileName

                '参照ボタン押して取り込むファイルを変更したらプレビュー更新
                txtFilePath.Focus()
                SpdMain_RePreview()
            End If

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>マウスクリックした対象のリストを保持</summary>
    Private Sub listViewSaki_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles listViewSaki.MouseDown, listViewMoto.MouseDown
        ' Shared by both lists: MouseDown records which list a drag starts from. The DragDrop
        ' handlers compare it with the target list to tell a reorder inside listViewSaki from a
        ' move between lists, then reset it to Nothing.
        m_dragSrc = CType(sender, ListView)
    End Sub
    ''' <summary>マウスドラッグ(項目リストから)</summary>
    Private Sub listViewMoto_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles listViewMoto.ItemDrag
        ' Any item in listViewMoto can be dragged. The selected items, not only the dragged one,
        ' are what MoveToImportList moves on drop.
        Me.listViewMoto.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub
    ''' <summary>マウスドラッグ(項目リストへ)</summary>
    Private Sub listViewMoto_DragEnter(sender As Object, e As DragEventArgs) Handles listViewMoto.DragEnter
        ' Only ListViewItem data is accepted, so other drag data such as files shows the no-drop
        ' cursor.
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>マウスドラッグ(項目リストへ)</summary>
    Private Sub listViewMoto_DragDrop(sender As Object, e As DragEventArgs) Handles listViewMoto.DragDrop
        Dim strErrMsg As String = ""

        Try
            ' Only a drag that started in listViewSaki does anything here: its selected non-red
            ' items go back to listViewMoto. Dropping listViewMoto items onto listViewMoto does
            ' nothing.
            If (Not m_dragSrc Is Nothing) AndAlso Not m_dragSrc Is CType(sender, ListView) Then
                Call MoveToKoumokuList()
            End If

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        'ドロップ終了
        m_dragSrc = Nothing
    End Sub
    ''' <summary>マウスドラッグ(インポート項目から)</summary>
    Private Sub listViewSaki_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles listViewSaki.ItemDrag
        ' A drag from listViewSaki starts only if the selection holds at least one non-red item,
        ' so required columns alone cannot be dragged.
        If IsSelectedCanMoveItem() Then
            Me.listViewSaki.DoDragDrop(e.Item, DragDropEffects.Move)
        End If
    End Sub
    ''' <summary>マウスドラッグ(インポート項目へ)</summary>
    Private Sub listViewSaki_DragEnter(sender As Object, e As DragEventArgs) Handles listViewSaki.DragEnter
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>マウスドラッグ(インポート項目へ)</summary>
    ''' <remarks>入れ替え決定後に移動可否/選択を判断すると動作がもっさりするので、移動可否/選択をここで判断する</remarks>
    Private Sub listViewSaki_DragOver(sender As Object, e As DragEventArgs) Handles listViewSaki.DragOver
        Dim strErrMsg As String = ""

        Try
            ' For a drag inside listViewSaki with only red items selected, the handler stops here
            ' and the insertion mark keeps its previous position.
            If m_dragSrc Is CType(sender, ListView) Then
                If Not IsSelectedCanMoveItem() Then
                    Exit Try
                End If
            End If

            ' DragEventArgs coordinates are in screen space, so they are converted to the list's
            ' client space before hit-testing.
            Dim apt As Point = listViewSaki.PointToClient(New Point(e.X, e.Y))
            Dim info As ListViewHitTestInfo = listViewSaki.HitTest(apt)

            ' Index -1 means no mark. MoveToImportList and ReplaceImportList both treat -1 as
            ' "append at the end", which is also the result when hovering over empty space.
            If Not info.Item Is Nothing Then
                Dim ListIndex As Integer = info.Item.Index

                ' Over a red item, a mark is shown only after the last red one. For Hin (reds at
                ' 0, 1, 2), hovering item 0 or 1 gives -1, an append; hovering item 2 puts the
                ' mark after it, so items drop at index 3. Nothing can be placed between required
                ' columns.
                If info.Item.ForeColor = Color.Red Then
                    '選択位置が必須項目
                    If listViewSaki.Items.Count > ListIndex + 1 AndAlso
                       listViewSaki.Items.Item(ListIndex + 1).ForeColor = Color.Red Then
                        '次も必須項目なら行追加不可
                        listViewSaki.InsertionMark.Index = -1
                    Else
                        '次が必須項目でないなら、必須項目の直後に移動可能
                        listViewSaki.InsertionMark.AppearsAfterItem = True
                        listViewSaki.InsertionMark.Index = info.Item.Index
                    End If
                Else
                    'その他項目
                    Dim thisRect As Rectangle = listViewSaki.GetItemRect(ListIndex)
                    ' Over an optional item, the horizontal half decides the side. With Left 100
                    ' and Width 80 the midpoint is 140: X 150 marks after the item, X 130 marks
                    ' before it.
                    If apt.X > thisRect.Left + (thisRect.Width / 2) Then
                        '差し込み位置が選択位置の右半分に位置しているので、選択位置の右（印直後）に差し込み
                        listViewSaki.InsertionMark.AppearsAfterItem = True
                    Else
                        '差し込み位置が選択位置の左半分に位置しているので、選択位置の左（印直前）に差し込み
                        listViewSaki.InsertionMark.AppearsAfterItem = False
                    End If
                    listViewSaki.InsertionMark.Index = info.Item.Index
                End If
            Else
                '挿入位置に項目なし
                listViewSaki.InsertionMark.Index = -1
            End If
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>マウスドラッグ(インポートリストへ)</summary>
    Private Sub listViewSaki_DragDrop(sender As Object, e As DragEventArgs) Handles listViewSaki.DragDrop
        Dim strErrMsg As String = ""

        Try
            ' m_dragSrc equal to the target means a reorder within listViewSaki; anything else is
            ' a move in from listViewMoto.
            If m_dragSrc Is CType(sender, ListView) Then
                'インポートリスト内での移動
                Call ReplaceImportList()
            Else
                '項目リスト→インポートリスト
                Call MoveToImportList()
            End If

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        'ドロップ終了
        m_dragSrc = Nothing

        ' Refreshed here because the move routines may exit through an error path without reaching
        ' their own label update.
        lblImportSur.Text = "インポート項目数: " & listViewSaki.Items.Count
    End Sub

    ''' <summary>MoveItem 項目リストからインポート項目へ移動する</summary>
    Private Sub MoveToImportList()
        ' Called from listViewSaki_DragDrop. It copies every item selected in listViewMoto into
        ' listViewSaki at the insertion mark set during DragOver, then removes them from
        ' listViewMoto.
        Dim strErrMsg As String = ""

        Try
            Me.SuspendLayout()

            ' intSelLn records which item to select afterwards. It keeps the mark value if nothing
            ' is inserted.
            Dim intInsLn As Integer = listViewSaki.InsertionMark.Index
            Dim intSelLn As Integer = intInsLn

            If intInsLn = -1 Then
                '選択行なし
                '最後に挿入
                For i = 0 To listViewMoto.SelectedItems.Count - 1
                    listViewSaki.Items.Add(CType(listViewMoto.SelectedItems.Item(i).Clone, ListViewItem))
                    intSelLn = listViewSaki.Items.Count - 1
                Next

            Else
                ' A mark drawn after an item means inserting one further on. A mark on index 3
                ' with AppearsAfterItem becomes insertion at 4.
                If listViewSaki.InsertionMark.AppearsAfterItem Then
                    intInsLn += 1
                End If

                ' Adding i keeps the moved items in their listViewMoto selection order. Two items
                ' dropped at 4 land at 4 and 5, and intSelLn ends at 5.
                For i = 0 To listViewMoto.SelectedItems.Count - 1
                    listViewSaki.Items.Insert(intInsLn + i, CType(listViewMoto.SelectedItems.Item(i).Clone, ListViewItem))
                    intSelLn = intInsLn + i
                Next

            End If

            '選択項目反映
            If intSelLn > 0 Then
                ' The previous selection is cleared and intSelLn is selected, normally the last
                ' item inserted. Index 0 and -1 are skipped, so nothing is selected when the list
                ' was empty or nothing was inserted.
                listViewSaki.SelectedItems.Clear()
                listViewSaki.Items.Item(intSelLn).Selected = True
            End If

            '項目リストから移動したアイテム削除
            For i = listViewMoto.SelectedItems.Count - 1 To 0 Step -1
                ' Removal runs backwards because each Remove also drops the item from
                ' SelectedItems. Going forwards would shift the remaining selected indices and
                ' skip items.
                listViewMoto.Items.Remove(listViewMoto.SelectedItems.Item(i))
            Next
            Call ShowKoumokuSetumei(listViewSaki)

            'プレビュー反映
            SpdMain_RePreview()

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' ResumeLayout and the reset of m_dragSrc sit outside the Try, so they happen even after
        ' an exception.
        Me.ResumeLayout()

        'ドロップ終了
        m_dragSrc = Nothing

        lblImportSur.Text = "インポート項目数: " & listViewSaki.Items.Count
    End Sub

    ''' <summary>ReplaceItem  インポート項目内での移動</summary>
    Private Sub ReplaceImportList()
        ' Reorders listViewSaki itself: the selected non-red items are moved to the insertion
        ' mark, and red items stay where they are.
        Dim strErrMsg As String = ""

        Try
            Me.SuspendLayout()

            Dim intInsLn As Integer = listViewSaki.InsertionMark.Index
            ' With no mark the target is Items.Count, so the moved items go to the end. A mark
            ' drawn after an item moves the target one place further.
            If intInsLn = -1 Then
                '選択行なし
                '最後に挿入
                intInsLn = listViewSaki.Items.Count
            Else
                If listViewSaki.InsertionMark.AppearsAfterItem Then
                    intInsLn += 1
                End If
            End If


            '挿入できない項目を除いた項目リスト
            Dim lstItemMoved As New System.Collections.Generic.List(Of ListViewItem)

            '選択項目のアイテムを保持
            For i = 0 To listViewSaki.SelectedItems.Count - 1
                ' Red items are left out both here and in the removal loop below. Selecting
                ' required columns together with optional ones moves only the optional ones.
                If listViewSaki.SelectedItems.Item(i).ForeColor <> Color.Red Then
                    lstItemMoved.Add(CType(listViewSaki.SelectedItems.Item(i).Clone, ListViewItem))
                End If
            Next

            '挿入
            For i = 0 To lstItemMoved.Count - 1
                ' Clones are inserted before the originals are removed, because intInsLn was
                ' measured on the current list. For [R, a, b, c] with a selected and the mark
                ' after c, the clone goes to 4 and removing a gives [R, b, c, a].
                listViewSaki.Items.Insert(intInsLn + i, lstItemMoved.Item(i))
            Next

            '移動元のアイテム削除
            For i = listViewSaki.SelectedItems.Count - 1 To 0 Step -1
                ' Backward removal keeps the remaining selected indices valid while SelectedItems
                ' shrinks. The red check mirrors the copy loop so only cloned items are deleted.
                If listViewSaki.SelectedItems.Item(i).ForeColor <> Color.Red Then
                    listViewSaki.Items.Remove(listViewSaki.SelectedItems.Item(i))
                End If
            Next
            Call ShowKoumokuSetumei(listViewSaki)

            'プレビュー反映
            SpdMain_RePreview()

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Me.ResumeLayout()

        'ドロップ終了
        m_dragSrc = Nothing
    End Sub

    ''' <summary>
    ''' Deleteキー押下で項目を元に戻す
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベント発生元オブジェクトパラメータ</param>
    ''' <remarks></remarks>
    Private Sub listViewSaki_KeyDown(sender As Object, e As KeyEventArgs) Handles listViewSaki.KeyDown
        Select Case e.KeyCode
            ' Delete sends the selected optional columns back to listViewMoto, the same as
            ' dragging them onto it.
            Case Keys.Delete
                e.Handled = True

                Call MoveToKoumokuList()

            ' Ctrl+A selects every item, including red ones. The move routines then skip the red
            ' ones.
            Case Keys.A
                '全選択
                If e.Control Then
                    e.Handled = True
                    With CType(sender, ListView)
                        For i = 0 To .Items.Count - 1
                            .Items(i).Selected = True
                        Next
                    End With
                End If
        End Select
    End Sub

    ''' <summary>項目リストでの操作</summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベント発生元オブジェクトパラメータ</param>
    ''' <remarks></remarks>
    Private Sub listViewMoto_KeyDown(sender As Object, e As KeyEventArgs) Handles listViewMoto.KeyDown

        Select Case e.KeyCode
            Case Keys.A
                '全選択
                If e.Control Then
                    e.Handled = True
                    With CType(sender, ListView)
                        For i = 0 To .Items.Count - 1
                            .Items(i).Selected = True
                        Next
                    End With
                End If
        End Select
    End Sub

    ''' <summary>
    ''' SelectIndexChanged 項目数の更新
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub listViewMoto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listViewMoto.SelectedIndexChanged, listViewSaki.SelectedIndexChanged
        ' One handler serves both lists: it refreshes the description for whichever list raised
        ' the event. It updates the selection count only for listViewMoto.
        Call ShowKoumokuSetumei(CType(sender, ListView))

        If CType(sender, ListView) Is listViewMoto Then
            lblSelectSur.Text = "選択数 : " & listViewMoto.SelectedItems.Count
        End If
    End Sub

    ''' <summary>項目説明の表示</summary>
    ''' <param name="PI_View">インポート項目リスト/項目リスト</param>
    ''' <remarks></remarks>
    Private Sub ShowKoumokuSetumei(ByRef PI_View As ListView)
        Dim strMsg As String = ""

        ' The first selected item is described. For listViewSaki the text adds its 1-based column
        ' position; an empty selection clears the label.
        If PI_View.SelectedItems.Count > 0 Then
            strMsg = "主な制限事項" & vbCrLf & "(詳しくはマニュアルを確認してください)" & vbCrLf & vbCrLf & "【" & PI_View.SelectedItems(0).Text & "】" & vbCrLf & PI_View.SelectedItems(0).ToolTipText
            If PI_View Is listViewSaki Then
                strMsg &= vbCrLf & vbCrLf & vbCrLf & "(項目位置＝　" & PI_View.SelectedItems(0).Index + 1 & "　)"
            End If
        End If

        lblKoumokuSetumei.Text = strMsg
    End Sub

    ''' <summary>インポート項目→項目リストへ項目を戻す</summary>
    Private Sub MoveToKoumokuList()
        ' Called from the Delete key and from a drop onto listViewMoto. It removes the selected
        ' optional items from listViewSaki and reinserts each into listViewMoto at the place its
        ' Tag number belongs.
        Dim strErrMsg As String = ""

        Try
            Dim intSelLn As Integer = -1
            Dim intDelLn As Integer = -1
            ' If nothing is selected, the preview is still rebuilt and the label and mark are
            ' reset below.
            If listViewSaki.SelectedItems.Count > 0 Then

                ' This finds the first non-red entry in the selection. If every selected item is
                ' red, Exit Try leaves both lists unchanged.
                For i = 0 To listViewSaki.SelectedItems.Count - 1
                    If listViewSaki.SelectedItems.Item(i).ForeColor <> Color.Red Then
                        intDelLn = i
                        Exit For
                    ElseIf i = listViewSaki.SelectedItems.Count - 1 Then
                        Exit Try
                    End If
                Next

                ' SelectedItems follows list order and red items sit at the head, so everything
                ' from intDelLn on is optional. The loop runs backwards so that each Remove does
                ' not shift the entries still to be visited.
                For i = listViewSaki.SelectedItems.Count - 1 To intDelLn Step -1
                    intSelLn = listViewSaki.SelectedItems.Item(i).Index

                    '項目リスト戻し：アイテム取得
                    Dim addItem As ListViewItem = listViewSaki.SelectedItems.Item(i)

                    '項目リスト戻し：インポートリストから移動元アイテム削除
                    listViewSaki.Items.Remove(addItem)

                    '項目リスト戻し：追加
                    Dim intCutLn As Integer = CInt(addItem.Tag)

                    ' listViewMoto is kept in ascending Tag order. With Tags [2, 5, 9], a
                    ' returning Tag 7 fails the first and middle tests, then is inserted before 9
                    ' in the last case, giving [2, 5, 7, 9]. Tag 11 is appended and Tag 1 goes to
                    ' index 0.
                    With listViewMoto
                        If .Items.Count = 0 Then
                            .Items.Insert(0, addItem)
                        Else
                            For iart = 0 To .Items.Count - 1
                                Select Case iart
                                    ' With a single item, iart 0 is also the last index but Case 0
                                    ' matches first. Its ElseIf branch therefore handles the
                                    ' append that the last-item case would otherwise do.
                                    Case 0
                                        If intCutLn < CInt(.Items(iart).Tag) Then
                                            .Items.Insert(0, addItem)
                                            Exit For
                                        ElseIf iart = .Items.Count - 1 Then
                                            .Items.Add(addItem)
                                            Exit For
                                        End If
                                    Case listViewMoto.Items.Count - 1
                                        If intCutLn > CInt(.Items(iart).Tag) Then
                                            .Items.Add(addItem)
                                            Exit For
                                        Else
                                            .Items.Insert(iart, addItem)
                                            Exit For
                                        End If
                                    Case Else
                                        If CInt(.Items(iart - 1).Tag) < intCutLn AndAlso intCutLn < CInt(.Items(iart).Tag) Then
                                            .Items.Insert(iart, addItem)
                                            Exit For
                                        End If
                                End Select
                            Next
                        End If
                    End With

                Next

                '選択項目の位置調整
                If listViewSaki.Items.Count > 0 Then
                    ' intSelLn ends as the old index of the lowest removed item. From [R, a, b,
                    ' c], removing a and b gives intSelLn 1 and selects c. Removing the tail items
                    ' so that intSelLn equals Count selects the new last item instead.
                    If intSelLn = 0 Then
                        listViewSaki.Items.Item(0).Selected = True
                    ElseIf intSelLn = listViewSaki.Items.Count Then
                        listViewSaki.Items.Item(listViewSaki.Items.Count - 1).Selected = True
                    Else
                        listViewSaki.Items.Item(intSelLn).Selected = True
                    End If

                End If
            End If

            'プレビュー反映
            SpdMain_RePreview()


        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' These steps run after the Try even on an early exit. The mark is cleared so a later drop
        ' does not reuse a stale position.
        lblImportSur.Text = "インポート項目数: " & listViewSaki.Items.Count

        '挿入位置リセット
        listViewSaki.InsertionMark.Index = -1
        ' Focus goes back to listViewSaki so Delete can be pressed again straight away.
        Me.ActiveControl = listViewSaki
    End Sub

    ''' <summary>選択されている項目中に1つでも必須項目でない項目があればTrue</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSelectedCanMoveItem() As Boolean
        ' Used both before starting a drag and during DragOver. A selection holding only red
        ' items, or nothing, returns False.
        With listViewSaki
            Dim res As Boolean = False

            For i = 0 To .SelectedItems.Count - 1
                If .SelectedItems.Item(i).ForeColor <> Color.Red Then
                    res = True
                    Exit For
                End If
            Next
            Return res
        End With
    End Function

    ''' <summary>入力チェック</summary>
    Private Function FncErrCheck() As Integer
        Dim strErrMsg As String = ""

        Dim intRtn As Integer = -255

        Try
            'インポート対象ファイルチェック
            If txtFilePath.Text.Trim = "" Then
                ' Returns -255 with a message already shown, so SubF5Syori only has to stop. Focus
                ' is moved to the empty path box.
                Me.ActiveControl = txtFilePath
                MessageBox.Show("インポートするファイルを指定してください", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            '選択項目の収集
            m_arrID.Clear()
            ' m_arrID receives the Tag of every listViewSaki item in on-screen order. This is the
            ' same order the preview numbers as columns 1, 2, 3.
            For i = 0 To listViewSaki.Items.Count - 1
                m_arrID.Add(CInt(listViewSaki.Items.Item(i).Tag))
            Next

            '必須項目チェック
            Select Case m_taisyoM
                ' Each threshold is the number of red required columns plus one optional column.
                ' Toksk has 1 required column so it needs 2, TokskTnk needs 4 (3 + 1), SurTnk
                ' needs 6 and KousyuTnk needs 8.
                Case enmTaisyo.Toksk
                    If m_arrID.Count < 2 Then
                        MessageBox.Show("指定項目が足りません。（得意先コード、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.Sirsk
                    If m_arrID.Count < 2 Then
                        MessageBox.Show("指定項目が足りません。（仕入先コード、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.Hin
                    If m_arrID.Count < 2 Then
                        MessageBox.Show("指定項目が足りません。（商品コード、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.TokskTnk
                    If m_arrID.Count < 4 Then
                        MessageBox.Show("指定項目が足りません。（得意先コード、商品コード、単価区分その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.SirskTnk
                    If m_arrID.Count < 4 Then
                        MessageBox.Show("指定項目が足りません。（仕入先コード、商品コード、単価区分その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.SurTnk
                    If m_arrID.Count < 6 Then
                        MessageBox.Show("指定項目が足りません。（得意先コード、納入先コード（空白指定可）、商品コード、単価区分、To数量、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.Nounyu
                    If m_arrID.Count < 2 Then
                        MessageBox.Show("指定項目が足りません。（納入先コード、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.Chokuso
                    If m_arrID.Count < 2 Then
                        MessageBox.Show("指定項目が足りません。（直送先コード、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                ' For ExtraTnk and Kousei the threshold equals the number of required columns (3),
                ' so the red items alone pass.
                Case enmTaisyo.ExtraTnk
                    If m_arrID.Count < 3 Then
                        MessageBox.Show("指定項目が足りません。（寸法区分、商品分類ｺｰﾄﾞ(" & gstrHIN_BNR1 & ")、To員数、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.KousyuTnk
                    If m_arrID.Count < 8 Then
                        MessageBox.Show("指定項目が足りません。（事業所コード、鋼種コード、形状コード、単価区分、To寸法１、To寸法２、To寸法４（長さ）、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.Koza
                    If m_arrID.Count < 2 Then
                        MessageBox.Show("指定項目が足りません。（口座コード、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.Kousei
                    If m_arrID.Count < 3 Then
                        MessageBox.Show("指定項目が足りません。（完成品コード、商品コード、構成員数項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.Kousyu
                    If m_arrID.Count < 2 Then
                        MessageBox.Show("指定項目が足りません。（鋼種コード、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
                Case enmTaisyo.Keijou
                    If m_arrID.Count < 2 Then
                        MessageBox.Show("指定項目が足りません。（形状コード、その他設定項目 が必要）", "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Try
                    End If
            End Select

            ' 0 is returned only after every check passes. Any exit before this keeps -255.
            intRtn = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>プレビュー SpreadSheetのリセット（起動時、取り込みファイル変更時、対象項目変更時）</summary>
    Private Sub SpdMain_RePreview()
        ' The preview is rebuilt from scratch on each call. It is called from the master switch,
        ' column moves and deletes, the browse button, txtFilePath validation, the header
        ' checkbox, the clipboard button and both encoding and separator handlers.
        Dim strErrMsg As String = ""

        Try
            'SpreadSheet初期化
            spdMain_Sheet1.RowCount = 0
            ' Clearing rows and columns first removes the previous master's or file's cells,
            ' including earlier red error cells.
            spdMain_Sheet1.ColumnCount = 0

            '必要列数の取得
            '選択項目数
            Dim iColCnt As Integer

            '項目数、タイトルの設定
            Dim lstTitle As New System.Collections.Generic.List(Of String)
            ' One preview column per listViewSaki item, in on-screen order, so column n of the
            ' file appears under the nth import column.
            For i = 0 To listViewSaki.Items.Count - 1
                lstTitle.Add(listViewSaki.Items.Item(i).Text)
            Next

            iColCnt = lstTitle.Count
            'インポート項目数だけ出力用に列数確保
            spdMain_Sheet1.ColumnCount = iColCnt

            'ヘッダ描画設定
            Dim renderer1 As New FarPoint.Win.Spread.CellType.EnhancedColumnHeaderRenderer
            renderer1.WordWrap = False
            spdMain_Sheet1.ColumnHeader.DefaultStyle.Renderer = renderer1
            With spdMain_Sheet1
                For i As Integer = 0 To lstTitle.Count - 1
                    ' Header row 0 shows the 1-based column number and row 1 the column name.
                    ' Widths are fitted here for the headings and fitted again after data is
                    ' loaded.
                    .ColumnHeader.Cells(0, i).Text = CStr(i + 1)
                    .ColumnHeader.Cells(1, i).Text = lstTitle.Item(i)

                    .Columns(i).Width = .GetPreferredColumnWidth(i)
                Next
            End With

            '========================================
            '先頭5行まで反映
            '========================================
            '取り込み対象のファイルがない場合は終了
            If Com05_CheckFileExist(txtFilePath.Text.Trim, False) <> 0 Then Exit Try

            ' The file check above exits when the path does not point to a file, leaving a sheet
            ' with headings and no rows.
            Dim strPath As String = txtFilePath.Text.Trim
            ' iLine is the first line treated as data: 1 when the first line holds column names, 0
            ' otherwise.
            Dim iLine As Integer = If(chkKoumokuId.Checked, 1, 0)

            ' Five rows are added up front for the data. RowCount is trimmed below to the number
            ' of lines actually shown.
            spdMain_Sheet1.AddRows(0, 5)

            'iLineで指定された行から表示
            Dim strLines As IEnumerable(Of String)
            ' Code page 932 (Shift_JIS) or 65001 (UTF-8), matching m_txtCharactorCode.
            ' File.ReadLines is lazy, so only the lines before the Exit For are read from the
            ' file.
            If m_txtCharactorCode = 0 Then
                strLines = IO.File.ReadLines(strPath, System.Text.Encoding.GetEncoding(932))
            Else
                strLines = IO.File.ReadLines(strPath, System.Text.Encoding.GetEncoding(65001))
            End If

            Dim line As Integer = 0
            ' line counts file lines from 0, including a skipped header. Its value at the end sets
            ' RowCount.
            For Each item As String In strLines
                ' The header line, if any, is passed over. The first blank data line ends the
                ' preview before line is incremented.
                If line >= iLine Then

                    '内容あるか
                    If item.Trim = "" Then Exit For

                    '列数計算
                    '列区切り
                    Dim lstStr As String()
                    lstStr = Nothing
                    ' The split is on every separator character. Extra fields beyond the import
                    ' column count are not shown.
                    If m_txtSeparator = 0 Then
                        lstStr = item.Split(vbTab)
                    Else
                        lstStr = item.Split(",")
                    End If

                    '必要列数確保
                    For i = 0 To iColCnt - 1
                        ' Each import column is filled from the matching field, or marked as an
                        ' error when the line has too few fields.
                        If i < lstStr.Length Then

                            lstStr(i) = lstStr(i).Trim

                            '前後のダブルクォーテーションを消す
                            Dim strWk As String = lstStr(i).Trim
                            ' One leading and one trailing quote are removed: "ABC" becomes ABC. A
                            ' lone " becomes empty after the first strip, and the second check
                            ' guards against that.
                            If strWk <> "" Then
                                If strWk.Substring(0, 1) = """" Then
                                    strWk = strWk.Substring(1)
                                End If
                                If strWk <> "" AndAlso strWk.Substring(strWk.Length - 1, 1) = """" Then
                                    strWk = strWk.Substring(0, strWk.Length - 1)
                                End If
                            End If
                            spdMain_Sheet1.Cells(line - iLine, i).Text = strWk

                        Else
                            '足りなかったら埋めておく
                            With spdMain_Sheet1
                                ' Missing fields show a red error text in the preview so a short
                                ' line is visible before importing.
                                .Cells(line - iLine, i).Text = "(ｴﾗｰ!項目が足りません)"
                                .Cells(line - iLine, i).ForeColor = Color.Red
                            End With


                        End If
                    Next
                End If

                line += 1
                ' Checked after every line, the header included. With a header, reading stops once
                ' line reaches 6, after five data lines.
                If line - iLine >= 5 Then Exit For
            Next

            With spdMain_Sheet1
                ' With a header and two data lines, line ends at 3, so RowCount is 2. Max keeps 0
                ' when a header-only file leaves line at 1.
                .RowCount = Math.Max(line - iLine, 0)   '後で調整
                For i As Integer = 0 To lstTitle.Count - 1
                    .Columns(i).Width = .GetPreferredColumnWidth(i)
                Next
            End With

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 取込ファイルのテキスト入力終了
    ''' プレビューの書き直し
    ''' </summary>
    ''' <param name="sender">発生元オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub txtFilePath_Validated(sender As Object, e As EventArgs) Handles txtFilePath.Validated
        ' Typing a path updates the preview when the box loses focus and validates, not on each
        ' keystroke.
        Call SpdMain_RePreview()
    End Sub

    ''' <summary>２行目から読み込みチェック変更時 プレビューの書き直し</summary>
    Private Sub chkKoumokuId_CheckedChanged(sender As Object, e As EventArgs) Handles chkKoumokuId.CheckedChanged
        ' Toggling the header flag moves the first data line between 0 and 1, so the preview is
        ' redrawn.
        Call SpdMain_RePreview()
    End Sub

    ''' <summary>クリップボードから読み込み</summary>
    Private Sub btnReadClip_Click(sender As System.Object, e As System.EventArgs) Handles btnReadClip.Click
        Dim strErrMsg As String = ""

        Dim obj As IO.StreamWriter = Nothing

        Try

            ' Anything but Yes ends the method. Exit Sub inside Try still runs Finally, where obj
            ' is Nothing and strErrMsg is empty, so nothing more happens.
            If MessageBox.Show("エクセルでコピーした内容をそのままインポートできます。列の順番は下のインポート項目で指定している項目とあわせてください。" & vbCrLf & vbCrLf & "インポートするデータの範囲を選択してコピーしたら「はい」をクリックしてください",
                               "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub

            End If

            ' The clipboard text is saved to a temporary file named after the master, such as
            ' 得意先マスタ.txt in gstrMyTmpDirNm. The path box now holds this file, so F5 imports it
            ' like any other file.
            txtFilePath.Text = gstrMyTmpDirNm & "\" & cboMaster.SelectedItem.Text & ".txt"

            'オブジェクトのインスタンス作成
            If m_txtCharactorCode = 0 Then
                ' The file uses the selected encoding so that SpdMain_RePreview and the import
                ' read it back the same way. append False replaces any earlier copy.
                obj = New System.IO.StreamWriter(txtFilePath.Text, False, System.Text.Encoding.GetEncoding(932))
            Else
                obj = New System.IO.StreamWriter(txtFilePath.Text, False, System.Text.Encoding.GetEncoding(65001))
            End If

            ' Text copied from Excel cells is tab-separated. With the comma separator selected,
            ' tabs are turned into commas so the file matches the separator the preview and import
            ' split on.
            Dim str As String = System.Windows.Forms.Clipboard.GetText()

            If m_txtSeparator = 1 Then
                str = str.Replace(vbTab, ",")
            End If

            obj.Write(str)
            obj.Close()

            ' The preview is redrawn from the file just written, using the current column list.
            Call SpdMain_RePreview()

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            ' This covers a Write that throws before the Close above. Closing an already closed
            ' writer has no effect, and errors here are ignored.
            If obj IsNot Nothing Then
                Try
                    obj.Close()
                Catch ex As Exception

                End Try
            End If

            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>ファイル取込み、クリップボード取込みのラジオボタン制御</summary>
    Private Sub radFrom_File_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radFrom_File.CheckedChanged
        Dim strErrMsg As String = ""
        Dim blnChkU As Boolean = True

        Try
            ' blnChkU is always True, so this tests whether file mode is selected. File mode
            ' enables the path box and browse button and disables the clipboard button; clipboard
            ' mode does the reverse.
            If blnChkU = radFrom_File.Checked Then
                txtFilePath.Enabled = True
                btnSansyo.Enabled = True

                btnReadClip.Enabled = False
            Else
                txtFilePath.Enabled = False
                btnSansyo.Enabled = False

                btnReadClip.Enabled = True

            End If
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>インポート雛形出力</summary>
    Private Sub btnOutTemplate_Click(sender As System.Object, e As System.EventArgs) Handles btnOutTemplate.Click
        Dim strErrMsg As String = ""

        Try

            Dim intRtn As Integer
            Dim strPath As String = ""

            '出力先の確認(拡張子は自動で付加される)
            intRtn = COM08_ShowOpenFileDialog("保存先のファイルを指定してください", cboMaster.SelectedItem.Text & "インポート雛形.xlsx", Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), strPath, strErrMsg)
            ' A negative result from the save-location dialog ends the method. Any message it
            ' placed in strErrMsg is shown by Finally.
            If intRtn < 0 Then Exit Try

            '操作ログ書き込み
            FK01_WriteOpeLog("エクセル", "雛型出力, 対象マスタ: " & cboMaster.Text)

            '指定されたファイルが存在してたら削除する
            Dim fl As New System.IO.FileInfo(strPath)
            ' The existing file is deleted so ExcelPackage starts a new workbook instead of
            ' opening the old one. A fresh FileInfo is taken because FileInfo caches the Exists
            ' state it read.
            If fl.Exists Then fl.Delete() : fl = New System.IO.FileInfo(strPath)

            ' The Using block disposes the package even if writing a cell throws.
            Using pkg As New ExcelPackage(fl)
            Dim ws As ExcelWorksheet = pkg.Workbook.Worksheets.Add("Sheet1")

            For i = 0 To listViewSaki.Items.Count - 1
                ' Row 1 gets one heading per listViewSaki item, in on-screen order, so the
                ' template's column order matches what the import expects.
                ws.Cells(1, i + 1).Value = listViewSaki.Items.Item(i).Text

                ' Each heading carries the item's tooltip as a cell comment, trimmed to drop the
                ' leading line break left by the &= build-up.
                ws.Cells(1, i + 1).AddComment(listViewSaki.Items.Item(i).ToolTipText.Trim, "コード変更")
                ws.Cells(1, i + 1).Comment.Font.Size = 9
                CType(ws.Cells(1, i + 1).Comment, OfficeOpenXml.Drawing.Vml.ExcelVmlDrawingComment).AutoFit = True

                ' Format "@" makes each column text, so codes typed into the template keep leading
                ' zeros instead of being converted to numbers.
                ws.Column(i + 1).Style.Numberformat.Format = "@"
                ws.Column(i + 1).Style.Font.Name = "Meiryo UI"
            Next

            ' Columns are auto-fitted after all headings are written, so widths reflect the final
            ' contents.
            ws.Cells.AutoFitColumns()

            pkg.Save()
            End Using

            ' The saved workbook is opened with the application associated with .xlsx files.
            Process.Start(strPath)

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "マスタインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub radMoji_ShiftJIS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radMoji_ShiftJIS.CheckedChanged
        ' This one handler serves both encoding buttons: checking UTF-8 unchecks Shift_JIS and
        ' fires it with Checked False. The choice is written to the INI at once and the preview
        ' re-read with the new encoding.
        If radMoji_ShiftJIS.Checked Then
            m_txtCharactorCode = 0
            Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "CharactorCode", "ShiftJIS")
        Else
            m_txtCharactorCode = 1
            Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "CharactorCode", "UTF-8")
        End If

        'プレビュー再表示
        Call SpdMain_RePreview()
    End Sub

    Private Sub radKugiri_Tab_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radKugiri_Tab.CheckedChanged
        ' Same pattern for the separator: unchecking Tab means comma. The value is saved at once
        ' and the preview re-split.
        If radKugiri_Tab.Checked Then
            m_txtSeparator = 0
            Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Separator", "Tab")
        Else
            m_txtSeparator = 1
            Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Separator", "Comma")
        End If

        'プレビュー再表示
        Call SpdMain_RePreview()
    End Sub

End Class
