' Sets up and tears down a data-entry form, and routes the keyboard and focus events shared by its
' header input controls. The constructor prepares the controls, combos and spreadsheet, reads the
' permission flags and creates the data-access objects on gcnnMain. The Load handler then reads
' master and settings data, restores the saved window bounds and picks the starting mode from the
' permissions and launch parameters. If any load step fails, the form is left in MyMode.InitErr
' and the collected error text is shown. Key handlers turn drop-down opening, full-width space and
' F1 into calls to each code box's own KeyDown handler, so one code path serves mouse and
' keyboard.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports System.IO.Stream
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Imports MiteRio.MDL_Main
Imports MiteRio.FKDef
Imports MiteRio.MST
Imports MiteRio.CtlDef
Imports MiteRio.MDL_FK14

Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

    '****************************************************************************
    'コントロール
    '****************************************************************************

    '****************************************************************************
    '定数
    '****************************************************************************
    Private Const C_GAMEN_NAME As String = "整備売上入力"
    ''' <summary>
    ''' Program IDs passed to FK01_GetKengen during load, together with gstrInpMan; each result
    ''' lands in the matching m_nKyokaKbn_* field below.
    ''' </summary>
    Private Const C_HINMST_PGID As String = "M52"
    Private Const C_TOKMST_PGID As String = "M32"
    Private Const C_GENBAMST_PGID As String = "M33"

    '****************************************************************************
    '変数
    '****************************************************************************
    Private m_curRow As Integer = -1
    Private m_curCol As Integer = -1
    Private m_curEditor As Control = Nothing
    Private m_SpdMouseDownFlg As Boolean = False

    ''' <summary>
    ''' Current screen mode; FormClosing reads it, and only Add_2 and Edit_2 can trigger the discard
    ''' confirmation.
    ''' </summary>
    Private m_Mode As MyMode

    ''' <summary>
    ''' Filled in the constructor; Load tests Add, then Edit or Syokai, then Delete, in that order,
    ''' to choose the first mode, so Delete only matters when the others are all False.
    ''' </summary>
    Private m_Kengen As typKengen
    Private m_GamenKyoka As typGamenKyoka
    Private m_bAutoDenpyoBox As Boolean = False
    Private m_Target As typTarget

    ''' <summary>
    ''' Set only on a quick-edit launch, from the second launch parameter; while nonzero,
    ''' FormClosing passes it to FK01_FncToTopGamenEx. It stays 0 on a normal launch.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0

    ''' <summary>
    ''' Height given back to grpHd by pnlHd_Enter when the group has been collapsed to 0.
    ''' </summary>
    Private m_grpHdHeight As Integer = 0
    Private m_GrpHdH As Integer = 204
    Private m_DummyTop As Integer = 168

    '検収入力で使う物と共通
    Private m_nKyokaKbn_HinMst As Integer
    ''' <summary>
    ''' Permission levels returned by FK01_GetKengen for the three program IDs above; a failed
    ''' lookup stops loading.
    ''' </summary>
    Private m_nKyokaKbn_TokMst As Integer
    Private m_nKyokaKbn_GenbaMst As Integer

    '画面起動・クローズ時以外で扱うデータクラス
    '----------------------------------------------
    Private m_clsKensyu As CLS_D53_Kensyu
    ''' <summary>
    ''' Created in the constructor over the shared connection gcnnMain; they stay Nothing if the
    ''' constructor leaves early.
    ''' </summary>
    Private m_clsSeibiUri As CLS_D57_SeibiUri
    Private m_clsUri As CLS_D11_Uri

    Private m_clsKaisyu As CLS_M23_Kaisyu
    Private m_clsToksk As CLS_M32_Toksk
    Private m_clsHinSyu As CLS_M62_HinSyu

    Private m_UriNew_Sei As List(Of CLS_D11_Uri.gtypUriHd) = New List(Of CLS_D11_Uri.gtypUriHd)

    ''' <summary>
    ''' Filled during load by FK01_GetSaiban for key "G" as of m_KjnDate.StartUpSysYmd.
    ''' </summary>
    Private m_Saiban As typSaiban
    Private m_PreVal As typPreVal
    Private m_SpdHideFldLst As List(Of typSpdHideFld) = New List(Of typSpdHideFld)
    ''' <summary>
    ''' StartUpSysYmd is taken from the server clock at load, and DefaultDenYmd starts equal to it.
    ''' </summary>
    Private m_KjnDate As typKjnDate

    ''' <summary>
    ''' Set at load to gstrInpJigyou only when gunyKNSK_INIT_JIGYOU equals
    ''' genmKnskInitJigyou.LoginJigyou; otherwise it stays empty.
    ''' </summary>
    Private m_sKnskInitJigyouCd As String = ""

    Private m_typHinsyu_Seibi As CLS_M62_HinSyu.gtypHinSyu      '登録か読込直後に設定し、変わらない
    Private m_typHinsyu_Messon As CLS_M62_HinSyu.gtypHinSyu      '登録か読込直後に設定し、変わらない
    Private m_typHinsyu_Zenson As CLS_M62_HinSyu.gtypHinSyu      '登録か読込直後に設定し、変わらない

    '****************************************************************************
    'イベント定義
    '****************************************************************************

    Public Event AfterBgwKick As AfterBgwKickEventHandler

    '----------------------------------------------------------------------------
    ' イベント発行
    '----------------------------------------------------------------------------
    Sub RaiseEvent_AfterBgwKick()
        ' Passes this form as the argument so handlers can reach it.
        RaiseEvent AfterBgwKick(Me)
    End Sub

    '****************************************************************************
    'コンストラクタ
    '****************************************************************************
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Any text left in emsg when the Try ends is shown by the Finally block, and the dialog
        ' result becomes Abort; each early Exit Sub below relies on the failing call having filled
        ' emsg.
        Dim emsg As String = ""

        Try
            ' InitializeComponent() 呼び出しの後で初期化を追加します。
            Me.Text = Me.lblFrmTitle.Text                   'FormタイトルにlblFrmTitleをコピー
            Me.lblSetumei.Text = ""

            'コントロール共通設定
            '-------------------
            SetNrmCtlProperty()

            '静的コンボのアイテム設定
            '-----------------------
            If SetStaticCombo(emsg) <> 0 Then
                Exit Sub
            End If

            'スプレッドの名前付きスタイル
            '--------------------------
            If SpdMakeNamedStyle(emsg) <> 0 Then
                Exit Sub
            End If

            'スプレッド設定初期化
            '------------------
            If SetSpdInfo(emsg) <> 0 Then
                Exit Sub
            End If

            ' When this run setting equals Ari the form refuses to start. The message is set, and
            ' Exit Sub skips the permission reads and the data-object creation that follow.
            If gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Ari Then
                emsg = "運用設定で「検収入力で整備売上を同時計上する」が「する」に設定されて" & vbCrLf _
                     & "いるため、整備売上入力は起動できません。" & vbCrLf _
                     & "システム管理者に確認して下さい。"
                Exit Sub
            End If

            ' Each permission check receives -1 as written.
            m_Kengen.Syokai = FK01.FK01_Kengen_CanSyokai(-1)
            m_Kengen.Add = FK01.FK01_Kengen_CanAdd(-1)
            m_Kengen.Edit = FK01.FK01_Kengen_CanEdit(-1)
            m_Kengen.Delete = FK01.FK01_Kengen_CanDelete(-1)     '検収からは削除できない

            ' All data objects share gcnnMain. Load calls m_clsHinSyu directly, so Load depends on
            ' this step having run.
            m_clsSeibiUri = New CLS_D57_SeibiUri(gcnnMain)
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            m_clsKensyu = New CLS_D53_Kensyu(gcnnMain)
            m_clsUri = New CLS_D11_Uri(gcnnMain)
            m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)
            m_clsHinSyu = New CLS_M62_HinSyu(gcnnMain)

            '定型タイトルメニュー
            '--------------------
            Me.titleMenu.Visible = True
            SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this constructor, so the message names this
            ' class and method rather than the place where the exception was raised.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            emsg = ex.Message & vbCrLf & vbCrLf _
                   & sf.GetMethod.ReflectedType.ToString _
                   & vbCrLf & sf.GetMethod.Name
        Finally
            '初期化時のエラーメッセージ表示
            If emsg <> "" Then
                MessageBox.Show(emsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets a caller that opened the form with ShowDialog see that setup failed.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub


    '****************************************************************************
    'フォームロード処理
    '****************************************************************************
    Private Sub FRM_D57_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim wRtn As Integer
        Dim emsg As String = ""

        Dim wWordWinSt As String = ""
        Dim bCancel As Boolean = False

        ' Each step must return 0 to continue. An Exit Sub still runs Finally, and because bCancel
        ' is still False there, the form switches to InitErr.
        Try
            'プロセス管理テーブルに起動中を更新
            '-----------------------------------------------------------------
            wRtn = FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, emsg)
            ' Only a negative result stops loading here, while the later steps treat any nonzero
            ' result as failure.
            If wRtn < 0 Then
                Exit Sub
            End If

            'ファンクションキーにショートカット割り当て（F1～F12）
            '-----------------------------------------------------------------
            wRtn = SetShortcutsAll(emsg)
            If wRtn <> 0 Then
                Exit Sub
            End If

            'グローバル変数 g_Kazei に 課税割合情報を読み込み格納
            wRtn = MDL_FK14.FK14_SetKazeiInfo(g_Kazei, emsg)
            If wRtn <> 0 Then
                ' A return of 15 replaces the callee's text with a fixed message about the empty
                ' master; any other nonzero code keeps whatever emsg already holds.
                If wRtn = 15 Then
                    emsg = "システムエラーです。" & vbCrLf &
                           "（課税区分マスタのデータが空です。）"
                End If

                Exit Sub
            End If

            '[KP134] 伝区一覧(売上)（ｸﾞﾛｰﾊﾞﾙ変数に格納）
            wRtn = FK07.FK07_SetDenkuLst("5", g_DenkuUriAll, Nothing, emsg, 1, "", False)
            If wRtn <> 0 Then
                If wRtn = 15 Then
                    emsg = "システムエラーです。" & vbCrLf &
                           "（伝区マスタの売上伝区データが不足しています。）"
                End If

                Exit Sub
            End If

            '商品情報を取得する
            If gstrSEIBI_HIN_CD <> "" Then
                ' The lookup runs only when a code is configured; with an empty code, g_SeibiHin
                ' keeps its previous content. Both records are cleared first, and
                ' FK02.gusrFK02_Hin is copied into g_SeibiHin only after a successful search.
                g_SeibiHin.Initialize()
                FK02.gusrFK02_Hin.Initialize()

                wRtn = FK02.FK02_Search_Hin(gstrSEIBI_HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                If wRtn <> 0 Then
                    If wRtn = 15 Then
                        emsg = "運用設定で設定されている『整備商品コード』が商品マスタに存在しません。"
                    End If

                    Exit Sub
                End If
                g_SeibiHin = FK02.gusrFK02_Hin
            End If

            '商品種別を取得する（登録時のチェックに使用）
            '-----------------------------------------------------------------
            m_typHinsyu_Seibi = New CLS_M62_HinSyu.gtypHinSyu
            ' Three product-kind records are read by fixed code into the fields that keep them for
            ' the rest of the session. A failure on any of them ends loading.
            wRtn = m_clsHinSyu.GetOneHinSyu("041", m_typHinsyu_Seibi, emsg)
            If wRtn <> 0 Then
                If wRtn = 15 Then
                    '発生しない
                    emsg = "商品種別マスタに整備が登録されていません。システム管理者に" & _
                            "確認して下さい。"
                End If
                Exit Sub
            End If

            '商品種別を取得する（登録時のチェックに使用）
            '-----------------------------------------------------------------
            m_typHinsyu_Messon = New CLS_M62_HinSyu.gtypHinSyu
            wRtn = m_clsHinSyu.GetOneHinSyu("051", m_typHinsyu_Messon, emsg)
            If wRtn <> 0 Then
                If wRtn = 15 Then
                    '発生しない
                    emsg = "商品種別マスタに整備が登録されていません。システム管理者に" & _
                            "確認して下さい。"
                End If
                Exit Sub
            End If

            '商品種別を取得する（登録時のチェックに使用）
            '-----------------------------------------------------------------
            m_typHinsyu_Zenson = New CLS_M62_HinSyu.gtypHinSyu
            wRtn = m_clsHinSyu.GetOneHinSyu("052", m_typHinsyu_Zenson, emsg)
            If wRtn <> 0 Then
                If wRtn = 15 Then
                    '発生しない
                    emsg = "商品種別マスタに全損が登録されていません。システム管理者に" & _
                            "確認して下さい。"
                End If
                Exit Sub
            End If

            'デフォルト伝票日付読込、起動時システム日付
            '---------------------------------------------
            With m_KjnDate
                .Initialize()
                ' FK01_GetSaiban below is keyed on this server-side startup date.
                .StartUpSysYmd = gcnnMain.GetSvrTime(True)       'サーバー日付
                .DefaultDenYmd = .StartUpSysYmd                 '初期化時は起動日をデフォルト伝票日付とする。
            End With

            'PreVal初期値
            m_PreVal.Initialize()

            m_GamenKyoka.Initialize()
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = gstrInpJigyou
            End If

            '採番情報
            '--------
            With m_Saiban
                ' Reads the numbering method, the current numbers and the MIN_NO/MAX_NO range for
                ' key "G" into m_Saiban.
                wRtn = FK01.FK01_GetSaiban(False, "G", m_KjnDate.StartUpSysYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, emsg, .MIN_NO, .MAX_NO)
                If wRtn <> 0 Then
                    Exit Sub
                End If
            End With

            'ー表示設定をクリアー（欄、ボタン表示）
            '-----------------------------------
            wRtn = DispSetting_By_DenpyoKinou(emsg)
            If wRtn <> 0 Then
                Exit Sub
            End If

            'ー設定されているスキップを解除
            '------------------------------
            wRtn = SkipSetting_By_C11_KOUMOKU(emsg)
            If wRtn <> 0 Then
                Exit Sub
            End If

            'レコード０が何も無いまま新規行データ入力開始する
            spd1_Main.RowCount = 0

            'ー運用設定読込み
            '------------------------
            g_Settei.Initialize()
            ' Settings must be in g_Settei before the two ChangeFromSettei calls, which apply the
            ' display flags and g_Settei.FromFontSize to the layout.
            ReadUnyo_Settei()

            '画面に反映
            '------------------------
            'ー表示設定を反映（行表示・列表示）
            ChangeFromSettei_Hyoji()

            'ーフォントサイズを反映
            ChangeFromSettei_FontSize(g_Settei.FromFontSize)

            'ヘッダー部の上詰め
            '------------------
            wRtn = ShrinkHeaderPanel(emsg)
            If wRtn <> 0 Then
                Exit Sub
            End If

            'スプレッドの初期化
            '------------------
            wRtn = SpdInitialize(emsg)
            If wRtn <> 0 Then
                Exit Sub
            End If

            ' 画面の開いたサイズ、位置を復元
            wRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", wWordWinSt)
            ' Saved state 0 (Normal) changes nothing and 2 (Maximized) maximizes. Any other
            ' numeric value restores Left, Top, Width and Height one by one, skipping any key that
            ' is missing or not numeric. For example, a saved "1" (Minimized) takes the Else
            ' branch, so the form opens at its saved bounds instead of minimized.
            If wRtn = 0 AndAlso IsNumeric(wWordWinSt) Then
                Select Case CInt(wWordWinSt)
                    Case FormWindowState.Normal
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        wRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", wWordWinSt)
                        If wRtn = 0 AndAlso IsNumeric(wWordWinSt) Then Me.Left = CInt(wWordWinSt)
                        wRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", wWordWinSt)
                        If wRtn = 0 AndAlso IsNumeric(wWordWinSt) Then Me.Top = CInt(wWordWinSt)
                        wRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", wWordWinSt)
                        If wRtn = 0 AndAlso IsNumeric(wWordWinSt) Then Me.Width = CInt(wWordWinSt)
                        wRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", wWordWinSt)
                        If wRtn = 0 AndAlso IsNumeric(wWordWinSt) Then Me.Height = CInt(wWordWinSt)
                End Select
            End If

            ' Any failed permission lookup ends loading with bCancel still False.
            wRtn = FK01.FK01_GetKengen(C_TOKMST_PGID, gstrInpMan, m_nKyokaKbn_TokMst, emsg)
            If wRtn <> 0 Then Exit Sub
            wRtn = FK01.FK01_GetKengen(C_GENBAMST_PGID, gstrInpMan, m_nKyokaKbn_GenbaMst, emsg)
            If wRtn <> 0 Then Exit Sub
            wRtn = FK01.FK01_GetKengen(C_HINMST_PGID, gstrInpMan, m_nKyokaKbn_HinMst, emsg)
            If wRtn <> 0 Then Exit Sub

            'フォーム情報の初期化
            '------------------
            m_Target.Initialize()
            Me.txtSeibiUriNo.Text = ""
            Me.txtKensyuNo.Text = ""
            g_Toksk.Initialize()
            g_GenbaRec.Initialize()

            ' A quick-edit launch needs exactly four parameters: element 1 numeric, element 2 the
            ' literal "即時修正", element 3 numeric, plus Edit or Syokai rights. For example, {x,
            ' "1234", "即時修正", "56"} stores 1234 in m_Yobidasimoto_Handle and calls
            ' SubModeQuickEdit_2(56, MyMode.Edit_2). Any other parameter set falls through to the
            ' permission-based modes.
            If gstrAddParam.Length = 4 AndAlso
               IsNumeric(gstrAddParam(1)) AndAlso
               gstrAddParam(2) = "即時修正" AndAlso
               IsNumeric(gstrAddParam(3)) AndAlso
               (m_Kengen.Edit Or m_Kengen.Syokai) Then
                m_Yobidasimoto_Handle = CInt(gstrAddParam(1))
                SubModeQuickEdit_2(CInt(gstrAddParam(3)), MyMode.Edit_2)
            ElseIf m_Kengen.Add Then
                SubModeAdd_1()
            ElseIf (m_Kengen.Edit Or m_Kengen.Syokai) Then
                SubModeEdit_1(MyMode.Edit_1)
            ElseIf m_Kengen.Delete Then
                SubModeEdit_1(MyMode.Delete_1)                               '検収からは削除できない
            Else
                emsg = "この画面の操作権限がありません。"
                Exit Sub
            End If

            bCancel = True      '固有入力処理で必要な情報を取得できた場合は必ずTrue
        Catch ex As System.Exception
            ' 例外が発生した時の処理
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            emsg = ex.Message & vbCrLf & vbCrLf _
                   & sf.GetMethod.ReflectedType.ToString _
                   & vbCrLf & sf.GetMethod.Name
        Finally
            If bCancel = False Then
                ' 必要な情報を取得できない場合はキャンセル
                SubChangeMode(MyMode.InitErr)
            End If
            If emsg <> "" Then
                '他のフォームから呼ばれて表示されていないので、表示する。
                Me.Show()
                MessageBox.Show(emsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '****************************************************************************
    '画面のイネーブル属性が変わったときの処理
    '****************************************************************************
    Private Sub FRM_D57_001_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' Toggling Enabled doubles as a busy signal: disabling shows the wait cursor and starts
        ' the progress animation, and re-enabling ends both.
        If Me.Enabled = True Then
            '画面が活性になった
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
        Else
            '画面が非活性になった
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    '****************************************************************************
    'フォームクローズイベント
    '****************************************************************************
    Private Sub FRM_D57_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'キー操作によるクローズのときも再度確認
        Select Case m_Mode
            ' The question is asked only in the two input modes and only while btnF5 is enabled.
            ' Any answer but Yes cancels the close before anything is saved or hidden.
            Case MyMode.Add_2, MyMode.Edit_2
                If Me.btnF5.Enabled = True Then
                    If MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            Case Else
                '処理なし
        End Select

        ' Exceptions in these steps are caught and ignored, so a failure part-way skips the
        ' remaining steps without stopping the close.
        Try
            '参照伝票一覧画面を消す
            FK03SEU.EndSansyo()

            ' 画面の開いたサイズ、位置を保存
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            ' Load reads these bounds back only when the saved state is neither Normal nor
            ' Maximized.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            ' An Integer tested by If is True when nonzero, so this runs only after a quick-edit
            ' launch stored a handle.
            If m_Yobidasimoto_Handle Then
                Dim PubWinSt As String = ""
                FK01.FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), PubWinSt)
            End If

        Catch ex As System.Exception
            ' ブロック内で例外が発生した時の処理
        End Try
    End Sub

    '****************************************************************************
    'フォーム・キーダウンイベント(KeyPreview=True)
    '****************************************************************************
    Private Sub FRM_D57_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim ac As System.Windows.Forms.Control
        Dim kEnt As System.Windows.Forms.KeyEventArgs

        ' While a custom drop-down is open, or while the form is disabled during work, the
        ' form-level keys do nothing.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub

        If Not Enabled Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Return
                'イベント内部だけで使用
            Case Keys.F1
                'ファンクション
                ac = Me.ActiveControl
                ' F1 acts only while btnHyoji is enabled. If the focus is on txtSeibiUriNo, its
                ' Enter handling runs first; then focus moves to btnHyoji and its click handler
                ' runs with no sender.
                If btnHyoji.Enabled Then
                    'F1が押されたときにEnterでF4として処理するコントロール名は、ここに記載する
                    Select Case ac.Name
                        Case "txtSeibiUriNo"
                            kEnt = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Return)
                            txtSeibiUriNo_KeyDown(sender, kEnt)
                    End Select
                    Me.ActiveControl = btnHyoji
                    btnHyoji_Click(Nothing, Nothing)
                End If
        End Select
    End Sub

    '****************************************************************************
    'ヘッダーパネルにフォーカスが来た時
    'スプレッドを短かくしている時は広げる
    'btnHyoji_Clickは使用不可 htnHyoji_Clickの中では消す指定なので
    '****************************************************************************
    Private Sub pnlHd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlHd.Enter
        ' Only a visible group collapsed to height 0 is widened back; a visible group of any other
        ' height is left as it is.
        If grpHd.Visible = True Then
            If grpHd.Height = 0 Then
                grpHd.Height = m_grpHdHeight
            End If
        End If
    End Sub

    '****************************************************************************
    'ドロップダウンボタンでドロップダウンウィンドウを開かない指定をしている
    'コントロールに対してキーボード操作で開こうとしてもキャンセル
    'し，Spaceキーが押されたときにF4を擬似的に発生させる
    'しかし，NrmCtrl_KeyDownに書く訳にいかないため，その条件にあっていたらNrmCtrl_KeyDownに処理だけ飛ばす
    '****************************************************************************
    Private Sub NrmCtrl_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) _
                                        Handles txtTanCd.DropDownOpening, txtTokskCd.DropDownOpening, txtGenbaCd.DropDownOpening, txtSeibiUriNo.DropDownOpening, txtKensyuNo.DropDownOpening
        Dim kEnt As System.Windows.Forms.KeyEventArgs

        'ドロップダウンを無効
        e.Cancel = True

        ' Every drop-down opening is cancelled and replaced by a synthetic F4 sent to that
        ' control's own KeyDown handler, matched by control name; unlisted names get the cancel
        ' only.
        kEnt = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F4)
        Select Case CType(sender, Control).Name
            Case CType(txtSeibiUriNo, System.Windows.Forms.Control).Name
                txtSeibiUriNo_KeyDown(sender, kEnt)
            Case CType(txtKensyuNo, System.Windows.Forms.Control).Name
                txtKensyuNo_KeyDown(sender, kEnt)
            Case CType(txtTanCd, System.Windows.Forms.Control).Name
                txtTanCd_KeyDown(sender, kEnt)
            Case CType(txtTokskCd, System.Windows.Forms.Control).Name
                txtTokskCd_KeyDown(sender, kEnt)
            Case CType(txtGenbaCd, System.Windows.Forms.Control).Name
                txtGenbaCd_KeyDown(sender, kEnt)
        End Select
    End Sub

    '****************************************************************************
    '入力コントロールにフォーカスが来た時
    '****************************************************************************
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKensyuNo.GotFocus, txtSeibiUriNo.GotFocus, btnF7.GotFocus, txtTokskCd.GotFocus, txtGenbaCd.GotFocus, txtTanCd.GotFocus, txtTokskNm1.GotFocus,
                                    txtTokskNm2.GotFocus, txtLeaseEndYmd.GotFocus, btnMemo.GotFocus, txtKensyuYmd.GotFocus, txtHenkYmd.GotFocus, txtUriYmd.GotFocus, btnF12.GotFocus, btnF11.GotFocus, btnF10.GotFocus, btnF9.GotFocus, btnF8.GotFocus,
                                    btnF6.GotFocus, btnF5.GotFocus, txtSoukoCd.GotFocus
        '説明文の表示
        ShowSetumei(CType(sender, Control).Name, -1, -1)
        '入力項目へのフォーカスが来た時の処理
        If TypeOf sender Is Ctl_GcColorDate Then
            ' When a value is present, two characters starting at offset 4 are selected; an empty
            ' date control keeps its default caret.
            With CType(sender, Ctl_GcColorDate)
                If IsNothing(.Value) = False _
                    Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    '****************************************************************************
    '入力コントロールの変更有無が変わった時
    '****************************************************************************
    Private Sub NrmCtl_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                       Handles txtUriYmd.ModifiedChanged, txtHenkYmd.ModifiedChanged, txtLeaseEndYmd.ModifiedChanged,
                                               txtTanCd.ModifiedChanged, txtGenbaCd.ModifiedChanged, txtTokskNm1.ModifiedChanged,
                                               txtTokskNm2.ModifiedChanged,
                                               txtKensyuYmd.ModifiedChanged,
                                               txtTokskCd.ModifiedChanged,
                                               txtSeibiUriNo.ModifiedChanged,
                                               txtKensyuNo.ModifiedChanged
        ' Only the listed control types are read; any other sender leaves bMod False. The update
        ' button is enabled when Modified turns True, and the same event firing as Modified
        ' returns to False does nothing here.
        Dim bMod As Boolean = False
        'キャストしてから書かないと．NetのVer.によってはコンパイルエラーになる
        If TypeOf sender Is Ctl_GcColorText Then
            bMod = CType(sender, Ctl_GcColorText).Modified
        ElseIf TypeOf sender Is Ctl_GcColorNum Then
            bMod = CType(sender, Ctl_GcColorNum).Modified
        ElseIf TypeOf sender Is Ctl_GcColorDate Then
            bMod = CType(sender, Ctl_GcColorDate).Modified
        ElseIf TypeOf sender Is Ctl_GcColorDate_NoFormat Then
            bMod = CType(sender, Ctl_GcColorDate_NoFormat).Modified
        ElseIf TypeOf sender Is Ctl_GcColorCombo Then
            bMod = CType(sender, Ctl_GcColorCombo).Modified
        ElseIf TypeOf sender Is Ctl_GcCdBox Then
            bMod = CType(sender, Ctl_GcCdBox).Modified
        End If
        If bMod = True Then
            '更新ボタン使用可設定
            ChangeKosinBtnStateToCanUse()
        End If
    End Sub

    '****************************************************************************
    '入力コントロールで何らかのキーが押された時
    '****************************************************************************
    Private Sub NrmCtl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                               Handles txtUriYmd.KeyDown, txtHenkYmd.KeyDown, txtLeaseEndYmd.KeyDown,
                                       txtTokskNm1.KeyDown, txtTokskNm2.KeyDown,
                                       txtKensyuYmd.KeyDown,
                                       btnMemo.KeyDown
        If GetCustomControlIsDroppedDown(sender) = True Then Exit Sub
        Select Case e.KeyCode
            ' Enter moves focus through SetFocusToNextControl; Shift+Enter passes False instead of
            ' True as the third argument, and the sender's TabStop is passed through.
            Case System.Windows.Forms.Keys.Enter
                'イベント内部だけで使用
                '明示的に入力コントロールの場合はこれが無いとEnter→Enterイベントが２重に発生する
                e.Handled = True 'キー押下時にビープ音がならなくなる
                SetFocusToNextControl(CType(Me, Control),
                                      CType(sender, Control),
                                      Not e.Shift,
                                      CType(sender, Control).TabStop,
                                      True)
        End Select
    End Sub

    '****************************************************************************
    '入力コントロールで全角スペースが押された時
    '※コンボボックスでは使わないこと
    '****************************************************************************
    Private Sub txtNrmCtrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                    Handles txtTanCd.KeyPress, txtTokskCd.KeyPress, txtGenbaCd.KeyPress, txtSeibiUriNo.KeyPress, txtKensyuNo.KeyPress
        Dim kEnt As System.Windows.Forms.KeyEventArgs

        ' ChrW(&H3000) is the ideographic (full-width) space. It is swallowed and passed on as a
        ' Space KeyDown to the matching code box handler; ordinary characters pass through
        ' untouched.
        If CType(e.KeyChar, String) = ChrW(&H3000) Then
            e.Handled = True
            kEnt = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Space)
            Select Case CType(sender, Control).Name
                Case CType(txtSeibiUriNo, Control).Name
                    txtSeibiUriNo_KeyDown(sender, kEnt)
                Case CType(txtKensyuNo, Control).Name
                    txtKensyuNo_KeyDown(sender, kEnt)
                Case CType(txtTanCd, Control).Name
                    txtTanCd_KeyDown(sender, kEnt)
                Case CType(txtTokskCd, Control).Name
                    txtTokskCd_KeyDown(sender, kEnt)
                Case CType(txtGenbaCd, Control).Name
                    txtGenbaCd_KeyDown(sender, kEnt)
            End Select
        End If
    End Sub

    '****************************************************************************
    '入力コントロールで入力値の前後の空白を除去する
    '****************************************************************************
    Private Sub txtNrmCtl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
                                     Handles txtTokskNm1.Validating, txtTokskNm2.Validating
        ' The cast requires each wired sender to be a GcTextBox. Trimming runs as focus leaves, so
        ' anything reading Text afterwards gets the value without leading or trailing blanks.
        Dim sdr As GrapeCity.Win.Editors.GcTextBox = CType(sender, GrapeCity.Win.Editors.GcTextBox)
        sdr.Text = sdr.Text.Trim()
    End Sub

    '****************************************************************************
    '入力コントロールである先頭ブランクコンボボックスでBackSpace及びDeleteが押された時
    '****************************************************************************
    Private Sub cboUnEditableFirstBlank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Backspace and Delete are always swallowed. The selection returns to item 0 and Modified
        ' is set only when the combo is enabled, not read-only and not already on item 0, so
        ' pressing them on item 0 changes nothing.
        Dim cboObj As Ctl_GcColorCombo

        If GetCustomControlIsDroppedDown(sender) = True Then Exit Sub

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Delete
                e.Handled = True
                'InputManコンボボックスはSelectedIndexChangedが発生しないため、ModifiedChangedがTrueにならない
                cboObj = CType(sender, Ctl_GcColorCombo)
                If cboObj.Enabled AndAlso
                   cboObj.ReadOnly = False AndAlso
                   cboObj.SelectedIndex <> 0 Then

                    cboObj.SelectedIndex = 0
                    cboObj.Modified = True
                End If
                cboObj = Nothing
            Case Else
                '処理なし
        End Select
    End Sub
End Class
