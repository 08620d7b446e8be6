' Lets the user pick, for each of eleven categories chosen with radio buttons, which items are
' checked in a list view, and stores those choices through SkipInfoService. On load the form
' restores its saved window state and size, disables itself and runs bgWorkerHyoji, whose
' GetSkipInfo call loads data before the completion handler checks the first category button.
' Checking a category button first copies the list's checks into m_skip for the category still
' shown, then points m_skip at that category's list in MDL_C11_Main and rebuilds the rows from it.
' F5 copies the visible checks the same way, runs bgWorkerKousin to store them, then reloads and
' returns to the first category; F6 reloads after a confirmation. m_bunruiNm and m_skip are the
' state these handlers share, and the list rows must stay index-aligned with m_skip.
Option Explicit On
Option Strict On

Public Class SkipSettingsForm
    Inherits FRM_COM01_001
#Region "変数定義"

    '***************************************** 
    '名前：List用定数
    '***************************************** 
    Public Enum enmCol
        ''' <summary>
        ''' Column positions of the list, starting at 0; ColEnd sits one past the last column, so
        ''' its value 9 equals the column count.
        ''' </summary>
        UnyoVal = 0
        KeyNm = 1
        ArrIdx = 2
        HenkoOk = 3
        HyojiOk = 4
        Bikou1 = 5
        GrpOyako = 6
        GrpNo = 7
        Bikou3 = 8
        ColEnd = 9
    End Enum

    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"

#End Region

#Region "変数定義"

    ''' <summary>
    ''' Three-letter suffix of the category button currently shown, e.g. "Sir" for radBunruiSir;
    ''' empty means no category is shown yet, which tells the CheckedChanged handler not to copy
    ''' list checks back.
    ''' </summary>
    Private m_bunruiNm As String
    ''' <summary>
    ''' Item list of the shown category, taken from MDL_C11_Main by ShowSkip; row i of lstView
    ''' corresponds to entry i, which SetCheckOnFromList relies on.
    ''' </summary>
    Private m_skip As List(Of MDL_C11_Main.typSkip)
    Private m_mode As MyMode
    ''' <summary>
    ''' Back colour given to the checked category button; every other button gets gcolorButtonBack.
    ''' </summary>
    Private m_colorSelected As Color = Color.DarkSlateBlue
    ''' <summary>
    ''' Holds the eleven category buttons at indexes 0 to 10; the CheckedChanged handler loops over
    ''' every slot, so each must be filled before any button becomes checked.
    ''' </summary>
    Private m_bnruiRad(10) As RadioButton

#End Region

#Region "列挙定義"

    ''' <summary>
    ''' Button layouts applied by SubChangeMode: InitErr hides pnl1 and disables F5 to F11, Init
    ''' shows pnl1 and enables only F5 and F6.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Kakutei = 2
    End Enum

#End Region

#Region " コンストラクタ "
    '***************************************** 
    '機能：コンストラクタ 
    '引数：なし
    '戻値：なし
    '備考：
    '***************************************** 
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '------------------------------------------------------
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '------------------------------------------------------

        Dim PO_ErrMsg As String = ""

        Try

            Me.Text = Me.lblFrmTitle.Text

            ' These calls leave pnlTitle rearmost, then pnlFoot, then pnl1; WinForms docks
            ' controls starting from the back of the z-order, so this order decides which panel
            ' claims edge space first.
            Me.pnl1.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            Me.pnlSentaku.Dock = DockStyle.Top
            Me.pnlBunrui.Dock = DockStyle.Left
            Me.lstView.Dock = DockStyle.Fill

            ' The index order here is the loop order of the CheckedChanged handler, and the array
            ' is complete before InitControl touches any button.
            m_bnruiRad(0) = Me.radBunruiHtu
            m_bnruiRad(1) = Me.radBunruiSir
            m_bnruiRad(2) = Me.radBunruiSha
            m_bnruiRad(3) = Me.radBunruiMit
            m_bnruiRad(4) = Me.radBunruiJyu
            m_bnruiRad(5) = Me.radBunruiUri
            m_bnruiRad(6) = Me.radBunruiNyk
            m_bnruiRad(7) = Me.radBunruiNsk
            m_bnruiRad(8) = Me.radBunruiPrd
            m_bnruiRad(9) = Me.radBunruiCut
            m_bnruiRad(10) = Me.radBunruiMac

            ' InitControl reports failure only through PO_ErrMsg; a non-empty message is shown in
            ' the Finally block and the form's DialogResult becomes Abort.
            Call InitControl(PO_ErrMsg)
            If PO_ErrMsg <> "" Then Exit Try

            Exit Try
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message adds this class
            ' and method name under the exception text; every handler below builds its message the
            ' same way.
            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name

        Finally
            If PO_ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "項目スキップ設定", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort

            End If

        End Try

    End Sub
#End Region

#Region " フォームイベント "
    '***************************************** 
    '名前：Form_Load
    '機能：ロード時処理                    
    '引数：なし   
    '戻値：なし
    '補足: なし                      
    '備考：なし  
    '***************************************** 
    Private Sub FRM_C11_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim PO_ErrMsg As String = ""
        Dim wini As String = ""

        Try
            'アクティブページ更新
            Dim gamennm As String = gstrPgID
            ' Passes gstrPgID and the window handle to FK01_UpdateActivePG; a negative return
            ' skips both the layout restore and the initial load.
            Dim chk As Integer = FK01_UpdateActivePG(gamennm, Me.Handle, PO_ErrMsg)
            If chk < 0 Then
                Exit Try
            End If

            ' FormClosing saves the WindowState as its number, and CStr on the enum also gives the
            ' number, so a maximized form saved as "2" matches here. A key is applied only when
            ' Com05_IniGet returns 0 and the value is non-empty.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", wini) = 0 And wini <> "" Then
                If wini = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf wini = CStr(FormWindowState.Minimized) Then
                    'ｳｨﾝﾄﾞｳステートがMinimizeだった場合は、設定情報は記憶しない
                Else
                    ' Only a Normal state, saved as "0", restores the four size and position keys;
                    ' a maximized form ignores them and a minimized one restores nothing.
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", wini) = 0 And wini <> "" Then
                        Me.Width = CInt(wini)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", wini) = 0 And wini <> "" Then
                        Me.Height = CInt(wini)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", wini) = 0 And wini <> "" Then
                        Me.Top = CInt(wini)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", wini) = 0 And wini <> "" Then
                        Me.Left = CInt(wini)
                    End If
                End If
            End If

            ' The list is filled asynchronously; the form stays disabled until bgWorkerHyoji
            ' completes, and the returned code is not checked here.
            Call FncShowItiran()

            Exit Try
        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name

        Finally
            '正常以外終了の場合
            If PO_ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "項目スキップ設定", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '***************************************** 
    '名前：FRM_Closing
    '機能:フォームクローズ処理
    '引数：
    '戻り値：
    '備考：
    '*****************************************
    Private Sub FRM_C11_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'ログINI書き込み
        FK01_WriteOpeLog("終了", "")
        ' All five keys are written on every close, whatever the state; if the form closes
        ' minimized, the next load applies none of them.
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

    End Sub

#End Region

#Region "Mode制御"
    '***************************************** 
    '名前：mChangeMode
    '機能:フォームのモードを変更させる
    '引数： PI_Mode:Mode
    '戻値：
    '補足:FKｆｗmChangeModeをコピーしパラメータ不正を文言改変しただけ
    '     その他は手を入れないこと
    '備考：
    '***************************************** 
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim PO_ErrMsg As String = ""

        Try
            ' Each mode sets every key from F5 to F11, so a switch never leaves a key state from
            ' the previous mode.
            Select Case PI_Mode
                Case MyMode.InitErr
                    Me.pnl1.Visible = False
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                Case MyMode.Init

                    Me.pnl1.Visible = True
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                    ActiveControl = lstView

                Case Else
                    ' An unknown mode only produces an error message, which the Finally block
                    ' shows.
                    PO_ErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CStr(PI_Mode) & "  " & "SubChangeModeプロシージャ"

            End Select
            'モード設定

            m_mode = PI_Mode

            Exit Try
        Catch ex As Exception

            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "項目スキップ設定", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

#Region "コントロールの初期化"
    '***************************************** 
    '機能：ユーザーコントロールの初期化処理
    '引数：O/  PO_ErrMsg            :エラーメッセージ
    '戻値：
    '補足:なし
    '備考：
    '*****************************************
    Private Sub InitControl(ByRef PO_ErrMsg As String)
        Try
            PO_ErrMsg = ""

            ' Clearing the name means the next category check does not copy list rows into m_skip,
            ' so rows from an old list are not written over data loaded just before.
            m_bunruiNm = ""

            ' Unchecking lets a later Checked = True raise CheckedChanged again, since a radio
            ' button raises it only when the value changes; the event raised by unchecking carries
            ' Checked False and the handler ignores it.
            Me.radBunruiHtu.Checked = False
            Me.radBunruiSir.Checked = False
            Me.radBunruiSha.Checked = False
            Me.radBunruiMit.Checked = False
            Me.radBunruiJyu.Checked = False
            Me.radBunruiUri.Checked = False
            Me.radBunruiNyk.Checked = False
            Me.radBunruiNsk.Checked = False
            Me.radBunruiPrd.Checked = False

            Exit Try

        Catch ex As Exception

            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name

        End Try

    End Sub

#End Region

#Region "一覧作成"
    '***************************************** 
    '名前：FncSel_ShowItiran 
    '機能：一覧表示処理 
    '***************************************** 
    Private Function FncShowItiran() As Integer
        Dim PO_ErrMsg As String = ""
        ' Returns 0 once the worker has been started and -255 if starting it threw; the outcome of
        ' the load itself arrives later in bgWorkerHyoji_RunWorkerCompleted.
        FncShowItiran = -255

        Try
            ' The form stays disabled until a Finally block in bgWorkerHyoji_RunWorkerCompleted or
            ' the Catch below re-enables it, so the user cannot act while the worker runs.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' The rows are cleared next, so when the completion handler checks a category button
            ' the copy-back in SetCheckOnFromList loops over zero rows and changes nothing.
            Me.Ani_ProgressRev1.StartDsp()

            '一覧クリア
            Me.lstView.Items.Clear()

            'バッググラウンド処理呼び出し
            bgWorkerHyoji.RunWorkerAsync()

            FncShowItiran = 0

        Catch ex As Exception

            '異常終了（キャッチした例外の原因を表示するメッセージの設定）
            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name
            ' Starting the worker failed, so the disabled state set above is undone here rather
            ' than in the completion handler.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

        Finally
            '★★★メッセージ出力する場合は要注意(2010/10/12)実行時のみ宣言部のPO_ErrMsgクリア
            '正常以外終了の場合
            If PO_ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "項目スキップ設定", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                ' Without a started load the screen switches to InitErr, hiding pnl1 and disabling
                ' F5 to F11.
                SubChangeMode(MyMode.InitErr)

            End If

        End Try

    End Function

#Region "処理中ウィンドウ（バックグラウンド）制御　一覧表示"
    ''' <summary>
    ''' Runs on a worker thread and only calls SkipInfoService.GetSkipInfo; no data travels through
    ''' e.Result, which carries just 0 for success or -255 for failure.
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Dim PO_ErrMsg As String = ""

        Try
            ' Setting -255 first means a negative GetSkipInfo result and an exception both leave
            ' the failure code for the completion handler.
            e.Result = -255
            'バッググラウンド表示処理呼び出し
            If SkipInfoService.GetSkipInfo(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            e.Result = 0

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name

        Finally
            '正常以外終了の場合
            If PO_ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "項目スキップ設定", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs after DoWork; on success it checks radBunruiHtu, whose CheckedChanged handler fills the
    ''' list, and only then switches to Init mode.
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        Dim PO_ErrMsg As String = ""

        Try

            ' A negative result, -255 from DoWork, puts the screen in InitErr and passes the
            ' window handle to FK01_FncToTopGamenEx.
            If CInt(e.Result) < 0 Then
                'イベント名設定で両対応したときはこのパスは通らないはず
                SubChangeMode(MyMode.InitErr)

                Dim wHd As IntPtr = Me.Handle
                Call FK01_FncToTopGamenEx(wHd, PO_ErrMsg)
                Exit Try
            End If

            ' If radBunruiHtu were already checked this would raise no CheckedChanged and the list
            ' would stay empty; InitControl and F6 uncheck it beforehand for that reason.
            Me.radBunruiHtu.Checked = True

            '初期モードチェンジ

            SubChangeMode(MyMode.Init)

            Exit Try
        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name
        Finally
            ' Re-enabling in Finally pairs with the disable in FncShowItiran and runs on success
            ' and failure alike.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

            '★★★メッセージ出力する場合は要注意(2010/10/12)実行時のみ宣言部のPO_ErrMsgクリア
            '正常以外終了の場合
            If PO_ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "項目スキップ設定", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#End Region

#Region "F5更新処理"
    '***************************************** 
    '機能：F5更新処理
    'フロー
    '表示中の分類のチェック状態を反映
    'バックグラウンドで更新
    '*****************************************
    Protected Overrides Sub SubF5Syori()
        Dim PO_ErrMsg As String = ""

        Try
            FK01_WriteOpeLog("更新", "")


            ' Stays disabled until the Finally block of bgWorkerKousin_RunWorkerCompleted
            ' re-enables it.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()

            '表示していた分類の項目を全て母集団Listに設定
            Call SetCheckOnFromList()

            ' The checks of the shown category are copied into m_skip just before this, since
            ' until then they exist only in the list rows; other categories were copied when the
            ' user switched away from them.
            bgWorkerKousin.RunWorkerAsync()

            Exit Try
        Catch ex As Exception

            '異常終了（キャッチした例外の原因を表示するメッセージの設定）
            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name
            ' Reached when the copy or the worker start threw, so the disabled state is undone
            ' here.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

        Finally
            '★★★メッセージ出力する場合は要注意(2010/10/12)実行時のみ宣言部のPO_ErrMsgクリア
            '正常以外終了の場合
            If PO_ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "項目スキップ設定", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region "F6ファンクションキー押下"
    '***************************************** 
    '機能:F6ファンクションキー押下
    'フロー
    '再読み込み確認
    '一覧再表示
    '*****************************************
    Protected Overrides Sub SubF6Syori()
        Dim PO_ErrMsg As String = ""

        Try
            ' Answering No returns focus to the list and keeps every check as it is.
            If System.Windows.Forms.MessageBox.Show("表示内容を破棄して再読み込みを行います。よろしいですか？", "項目スキップ設定", _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                       MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then

                ActiveControl = lstView
                Exit Try

            End If

            ' Unchecking ensures the completion handler's Checked = True raises CheckedChanged
            ' even when Htu is the category already shown. m_bunruiNm stays set, but FncShowItiran
            ' empties the list first, so the copy-back touches no rows.
            Me.radBunruiHtu.Checked = False

            Call FncShowItiran()


            Exit Try

        Catch ex As Exception

            '異常終了（キャッチした例外の原因を表示するメッセージの設定）
            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name

        Finally
            '★★★メッセージ出力する場合は要注意(2010/10/12)実行時のみ宣言部のPO_ErrMsgクリア
            '正常以外終了の場合
            If PO_ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "項目スキップ設定", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region "F7ファンクションキー押下"
    '***************************************** 
    '機能:F7ファンクションキー押下
    'フロー
    '処理なし
    '*****************************************
    Protected Overrides Sub SubF7Syori()

    End Sub
#End Region

#Region "F8ファンクションキー押下"
    '***************************************** 
    '機能:F8ファンクションキー押下処理
    'フロー
    '処理なし
    '*****************************************
    Protected Overrides Sub SubF8Syori()

    End Sub
#End Region

#Region "F9ファンクションキー押下"
    '***************************************** 
    '機能:F9ファンクションキー押下処理
    'フロー
    '処理なし
    '*****************************************
    Protected Overrides Sub SubF9Syori()

    End Sub
#End Region

#Region "F10ファンクションキー押下"
    '***************************************** 
    '機能:F10ファンクションキー押下処理
    'フロー
    '処理なし
    '***************************************** 
    Protected Overrides Sub SubF10Syori()

    End Sub

#End Region

#Region "F11ファンクションキー押下"
    '***************************************** 
    '機能:F11ファンクションキー押下処理
    'フロー
    '処理なし
    '***************************************** 
    Protected Overrides Sub SubF11Syori()

    End Sub

#End Region

#Region "確定処理"

    ''' <summary>
    ''' Runs on a worker thread and passes KousinSkip's return value through unchanged as e.Result;
    ''' an exception leaves the initial -255.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Dim PO_ErrMsg As String = ""


        Try
            e.Result = -255
            Dim ret As Integer = -255
            'バッググラウンド登録処理呼び出し

            ret = SkipInfoService.KousinSkip(PO_ErrMsg)

            e.Result = ret

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name

        Finally

            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "項目スキップ設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Dim PO_ErrMsg As String = ""


        Try
            ' Only exactly -255 counts as failure here, whether returned by KousinSkip or left by
            ' an exception; any other value goes on to reload.
            If CInt(e.Result) = -255 Then
                '★イベント名設定で両対応したときはこのパスは通らないはず
                Dim wHd As IntPtr = Me.Handle
                Call FK01_FncToTopGamenEx(wHd, PO_ErrMsg)

                Exit Try

            End If

            ' After storing, the data is loaded again; a negative result skips the reset below and
            ' leaves the list as it was.
            If SkipInfoService.GetSkipInfo(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            ' InitControl clears m_bunruiNm and unchecks the buttons, so the next line raises
            ' CheckedChanged without copying the old rows into m_skip, and the list is rebuilt
            ' from the Htu category.
            Call InitControl(PO_ErrMsg)

            Me.radBunruiHtu.Checked = True

        Catch ex As Exception

            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name
        Finally
            ' Re-enables the form disabled in SubF5Syori on every outcome.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "項目スキップ設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Enter on any category button moves focus to the list; Handled stops the key from being
    ''' processed further.
    ''' </summary>
    Private Sub radBunruiHtu_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles radBunruiHtu.KeyDown, radBunruiSir.KeyDown _
                                                                                                                        , radBunruiSha.KeyDown, radBunruiJyu.KeyDown _
                                                                                                                        , radBunruiNsk.KeyDown, radBunruiNyk.KeyDown _
                                                                                                                        , radBunruiMit.KeyDown, radBunruiUri.KeyDown _
                                                                                                                        , radBunruiPrd.KeyDown, radBunruiCut.KeyDown, radBunruiMac.KeyDown

        Dim PO_ErrMsg As String = ""

        Try
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                ActiveControl = lstView
            End If

        Catch ex As Exception

            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name
        Finally

            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "項目スキップ設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Fires both for the button being checked and for the one being unchecked; only the newly
    ''' checked one does any work.
    ''' </summary>
    Private Sub radBunruiHtu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                            Handles radBunruiHtu.CheckedChanged, radBunruiSir.CheckedChanged _
                                                  , radBunruiSha.CheckedChanged, radBunruiJyu.CheckedChanged _
                                                  , radBunruiNsk.CheckedChanged, radBunruiNyk.CheckedChanged _
                                                  , radBunruiMit.CheckedChanged, radBunruiUri.CheckedChanged _
                                                  , radBunruiPrd.CheckedChanged, radBunruiCut.CheckedChanged, radBunruiMac.CheckedChanged

        Dim PO_ErrMsg As String = ""

        Try
            Dim rdb As RadioButton = CType(sender, RadioButton)

            If rdb.Checked = True Then
                Dim i As Integer
                For i = 0 To 10
                    ' Highlights the chosen button and resets all others; e.g. checking
                    ' radBunruiSir colours index 1 with m_colorSelected and indexes 0 and 2 to 10
                    ' with gcolorButtonBack.
                    If m_bnruiRad(i) Is rdb Then
                        m_bnruiRad(i).BackColor = m_colorSelected
                    Else
                        m_bnruiRad(i).BackColor = gcolorButtonBack
                    End If
                Next i

                '表示していた分類の項目を全て母集団Listに設定
                If m_bunruiNm <> "" Then
                    ' m_skip still refers to the previous category's list here, so the rows about
                    ' to be replaced are saved into it before ShowSkip reassigns m_skip; this
                    ' order must be kept.
                    Call SetCheckOnFromList()
                End If

                ' The last three letters of the button name select the data, e.g. radBunruiNyk
                ' gives "Nyk"; each of the eleven button names ends in a suffix that ShowSkip
                ' handles.
                m_bunruiNm = Strings.Right(rdb.Name, 3)


                Call ShowSkip()

            End If

        Catch ex As Exception

            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name
        Finally

            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "項目スキップ設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Copies each row's check into CHECK_FL_New of the m_skip entry at the same index, "1" for
    ''' checked and "0" otherwise. It assumes ShowSkip built the rows from m_skip, so the list has
    ''' no more rows than m_skip; with no rows it changes nothing.
    ''' </summary>
    Private Sub SetCheckOnFromList()
        Dim wSkip As MDL_C11_Main.typSkip
        wSkip = New MDL_C11_Main.typSkip
        Dim i As Integer

        With lstView
            For i = 0 To .Items.Count - 1

                wSkip = m_skip(i)
                If .Items(i).Checked Then
                    wSkip.CHECK_FL_New = "1"
                Else
                    wSkip.CHECK_FL_New = "0"
                End If
                ' RemoveAt followed by Insert at i replaces the entry in place; e.g. with three
                ' entries, i = 1 removes the second and puts the changed copy back as the second,
                ' keeping count and order.
                m_skip.RemoveAt(i)
                m_skip.Insert(i, wSkip)

            Next i
        End With

    End Sub

    ''' <summary>
    ''' Points m_skip at the MDL_C11_Main list for m_bunruiNm and rebuilds lstView from it, one row
    ''' per entry in the same order.
    ''' </summary>
    Private Sub ShowSkip()

        Dim PO_ErrMsg As String = ""

        Try

            Select Case m_bunruiNm
                Case "Htu"
                    m_skip = MDL_C11_Main.m_SkipHtu
                Case "Sir"
                    m_skip = MDL_C11_Main.m_SkipSir
                Case "Sha"
                    m_skip = MDL_C11_Main.m_SkipSha
                Case "Mit"
                    m_skip = MDL_C11_Main.m_SkipMit
                Case "Jyu"
                    m_skip = MDL_C11_Main.JyuSkipList
                Case "Uri"
                    m_skip = MDL_C11_Main.m_SkipUri
                Case "Nyk"
                    m_skip = MDL_C11_Main.m_SkipNyk
                Case "Nsk"
                    m_skip = MDL_C11_Main.m_SkipNsk
                Case "Prd"
                    m_skip = MDL_C11_Main.m_SkipPrd
                Case "Cut"
                    m_skip = MDL_C11_Main.m_SkipCut
                Case "Mac"
                    m_skip = MDL_C11_Main.m_SkipMac
            End Select

            With lstView
                .Items.Clear()

                If m_skip.Count <> 0 Then
                    Dim i As Integer
                    For i = 0 To m_skip.Count - 1
                        Dim lvItem As New ListViewItem()
                        ' A row starts checked only when CHECK_FL is exactly "1"; any other value,
                        ' empty included, shows it unchecked.
                        If m_skip.Item(i).CHECK_FL = "1" Then
                            lvItem.Checked = True
                        Else
                            lvItem.Checked = False
                        End If
                        lvItem.Name = m_skip.Item(i).KOUMOKU
                        lvItem.Text = m_skip.Item(i).HYOUJI_MEI

                        .Items.Add(lvItem)

                    Next i
                End If

                '先頭項目を選択
                If .Items.Count <> 0 Then
                    ' The first row is selected and focus moved to the list so keyboard input acts
                    ' on it at once; an empty category selects nothing.
                    .Items(0).Selected = True
                End If


            End With

            'フォーカスセット
            ActiveControl = lstView

        Catch ex As Exception
            Dim st1 As New StackTrace()
            Dim sf1 As StackFrame = st1.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString() & vbCrLf & sf1.GetMethod.Name

        Finally

            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "項目スキップ設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Checks every row of the shown category; the change reaches m_skip only when
    ''' SetCheckOnFromList runs on a category switch or F5.
    ''' </summary>
    Private Sub btnAllCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheck.Click
        Dim i As Integer

        With lstView
            For i = 0 To .Items.Count - 1
                .Items(i).Checked = True
            Next
        End With
    End Sub

    ''' <summary>
    ''' Unchecks every row; like btnAllCheck_Click it changes only the list rows, so an F6 reload
    ''' before a switch or F5 drops the change.
    ''' </summary>
    Private Sub btnAllClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllClear.Click
        Dim i As Integer

        With lstView
            For i = 0 To .Items.Count - 1
                .Items(i).Checked = False
            Next
        End With
    End Sub


End Class
