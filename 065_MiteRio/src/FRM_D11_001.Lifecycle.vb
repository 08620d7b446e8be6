' Sets up and tears down this form. The constructor builds combo lists, spread styles and the
' detail format, reads permission flags, and creates the data classes on the shared main
' connection. Load restores saved column widths and window placement from the per-program ini
' file, loads master lists and numbering info, applies display settings, and chooses the starting
' mode from permissions or the call parameters. Shown runs a first lookup, and FormClosing writes
' placement and widths back to the same ini keys Load reads. Each step reports failure through an
' integer result and the sMsg text, and Finally shows that message.
Option Strict On
Option Explicit On
Option Infer Off

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "=== Global Defines ==="
    ''' <summary>
    ''' Gates the spdWidth write in FormClosing, which saves one comma-terminated width per column
    ''' of spd1's active sheet.
    ''' </summary>
    Private m_saveSpdWidth As Boolean = True   '起動時にスプレッドの幅を読み込む場合のみ、終了時に幅を記録する

#Region "=== イベント定義 ==="

#End Region

#Region "=== Class Level Variables ==="

#Region "FK04追加分"
    ''' <summary>現在のアクティブセル座標</summary>
    Private m_curRow As Integer = -1
    Private m_curCol As Integer = -1

    '2回押されて必須入力チェックがかかってしまうのを防ぐ
    Private m_SpdMouseDownFlg As Boolean = False

    Private m_bCopyAddExMode As Boolean = False

    Private m_bAutoDenpyoBox As Boolean = False

#End Region

    ''' <summary>
    ''' Nonzero only after Load takes the quick-edit path, which stores the window handle from
    ''' gstrAddParam(1); FormClosing then brings that window to the front, and 0 means there is no
    ''' caller to return to.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0

#End Region

#End Region

#Region "=== イベント発生 ==="

    ''' <summary>
    ''' RaiseEvent works only inside the declaring class, so this public wrapper lets other code
    ''' fire the event with this form as the argument.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    ''' <summary>
    ''' Same wrapper pattern for AfterBgwKick, passing this form as the sender.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

#End Region

#Region "=== Public Sub New() ==="

    '************************************************************************************************
    '* Method名      コンストラクタ
    '*
    '* 概要          初期処理が終了しなかった場合にはアプリケーションを終了する必要がある旨を通知する
    '************************************************************************************************
    Public Sub New()

        'コードの追加場所( InitializeComponent() の呼び出しの前 )
        m_IsSkip_GenkakeFl = False                      '原価算出区分をスキップする（得意先マスタの設定値を使用）

        ' These lists and records are created before InitializeComponent, so any handler raised
        ' while controls are built finds them already created instead of Nothing.
        m_MeisaiInput_JLineNo = New typMeiJLineNoInput  ' 行ヘッダエリアの行位置（[売上伝票内訳].[行位置]）

        m_MeisaiInput_CutInfo = New List(Of CLS_D63_Cut.gtypCut)  ' 切上り情報格納用のリスト

        m_TaxLineOldData = New List(Of CLS_D11_Uri.gtypUriBd)    ' 消費税区分の定義変更履歴

        m_DoujiSir_New_HtuRelay = New typDoujiHtuSir

        m_sHinSyuCd_Zei = ""

        m_sKnskInitJigyouCd = ""

        m_sKaisyuCd = ""

        m_grpHdHeight = 0       'ヘッダーの元の高さ・座標保持用

        m_SyukkaInfo = New List(Of CLS_D06_Jyu.gtypSyukkaInfo)      '選択元の出荷情報リスト

        InitializeComponent() 'InitializeComponent 呼び出しの後に初期処理を追加する

        ' The constructor cannot cancel its own creation, so failures are only recorded here and
        ' reported in Finally.
        Dim rtn As Integer
        Dim sMsg As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            'スタイルシート対応 >>>>>
            SetNrmCtlProperty()
            '<<<<< スタイルシート対応

            rtn = SetStaticCombo(sMsg)
            ' A Return inside Try still runs Finally, so a nonzero result from any setup step
            ' shows sMsg and marks the dialog as Abort.
            If rtn <> 0 Then Return

            rtn = SpdMakeNamedStyle(sMsg)
            If rtn <> 0 Then Return

            ' 内訳情報フォーマット定義
            rtn = SetSpdInfo(sMsg)
            If rtn <> 0 Then Return

            ' 権限取得
            With m_Kengen
                ' These four flags later decide the starting mode in Load, in the order Add, then
                ' Edit or view, then Delete.
                .Syokai = FK01_Kengen_CanSyokai(-1)
                .Add = FK01_Kengen_CanAdd(-1)
                .Edit = FK01_Kengen_CanEdit(-1)
                .Delete = FK01_Kengen_CanDelete(-1)
            End With

            ' All five data classes share FK01.gcnnMain rather than opening connections of their
            ' own.
            m_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
            m_clsJyu = New CLS_D06_Jyu(FK01.gcnnMain)
            m_clsCut = New CLS_D63_Cut(FK01.gcnnMain)
            m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
            m_clsKaisyu = New CLS_M23_Kaisyu(FK01.gcnnMain)

            titleMenu.Visible = True
            SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 is the method running this code, so the message names this class and the
            ' constructor.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf _
                     & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                     & sf.GetMethod.Name

        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Setting Abort, rather than throwing, leaves the form created and lets the caller
                ' see after construction that setup failed.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

#End Region

#Region "=== イベントプロシージャー ==="

#Region "--- フォームイベント ---"

    '************************************************************************************************
    '* Procedure     Form_Load Procedure
    '*
    '* 説明          フォームのロード時に実行される
    '************************************************************************************************
    Private Sub FRM_D11_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rtn As Integer
        Dim sMsg As String = ""
        Dim sWork As String = ""
        Dim flagSuccess As Boolean = False
        Dim sClipDataTmp() As String
        Dim i As Integer

        Try
            '★UpdateActivePGは最前面で処理を行う
            rtn = FK01_UpdateActivePG(gstrPgID, CType(Me.Handle, IntPtr), sMsg)
            If rtn < 0 Then Return

            'ショートカットキー対応 ＊＊＊
            rtn = SetShortcutsAll(sMsg)                             'ショートカットキーを定義し設定する
            If rtn <> 0 Then Exit Sub

            '★スプレッドの列幅を復元
            rtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "spdWidth", sWork)
            If rtn = 0 Then
                sClipDataTmp = sWork.Split(CChar(","))
                For i = 0 To spd1.ActiveSheet.ColumnCount - 1
                    If i <= sClipDataTmp.Count - 1 Then
                        If IsNumeric(sClipDataTmp(i)) Then
                            spd1.ActiveSheet.Columns(i).Width = CInt(sClipDataTmp(i))
                        End If
                    End If
                Next
            End If

            ' 最新のデータで税区分情報を取得
            rtn = FK14_SetKazeiInfo(m_KazeiAll, sMsg)
            If rtn <> 0 Then
                If rtn = 15 Then
                    sMsg = "システムエラーです。" _
                            & vbCrLf _
                            & "（課税区分マスタのデータが空です。）"
                End If
                Exit Sub
            End If

            ' A result of 0 takes the sales item-type code; a positive result continues with
            ' m_sHinSyuCd_Zei left empty; a negative result returns with sMsg still empty, so the
            ' form enters InitErr without showing a message.
            rtn = FK02_Search_Hin(gunyZEI_CD, False, FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
            If rtn = 0 Then
                m_sHinSyuCd_Zei = gusrFK02_Hin.HIN_SYU_CD_URI
            ElseIf rtn < 0 Then
                Return
            End If

            '伝区・品種・単位・課税区分マスタの取得
            rtn = FK07_SetDenkuLst("5", m_DenkuUri, Me.cboEditor_Denku, sMsg, 1, "", False)
            If rtn <> 0 Then
                If rtn = 15 Then
                    sMsg = "システムエラーです。" _
                            & vbCrLf _
                            & "（伝区マスタのデータが不足しています。）"
                End If
                Exit Sub
            End If

            ' For the item-type, unit and tax lists only a negative result aborts loading.
            rtn = FK07_SetHinsyuLst("5", m_Hinsyu, Me.cboEditor_Hinsyu, sMsg, "", True)
            If rtn < 0 Then Return

            rtn = FK07_SetTaniLst(m_Tani, Me.cboEditor_Tani, sMsg, "", True)
            If rtn < 0 Then Return

            rtn = FK07_SetKazeiLst(FKDef.genmZeibun.Uri, m_KazeiUri, Me.cboEditor_Kazei, sMsg, False)
            If rtn < 0 Then Return

            ' The default slip date starts out equal to the startup time read once from the main
            ' connection.
            With m_KjnDate
                .Initialize()
                '起動時点のシステム日付
                .StartUpSysYmd = FK01.gcnnMain.GetSvrTime(True)
                'デフォルト伝票日付＝起動時点のシステム日付
                .DefaultDenYmd = .StartUpSysYmd
            End With

            m_PreVal.Initialize() '今回入力した情報の次回ブランク用Class

            m_GamenKyoka.Initialize()

            ' The initial office code is filled only under the login-office setting; otherwise it
            ' stays an empty string.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = FK01.gstrInpJigyou
            End If

            '採番情報の取得
            With m_Saiban
                ' Numbering is read for the same kind "5" used for the slip-type list, as of the
                ' startup date, and the ByRef arguments fill the fields of m_Saiban.
                rtn = FK01_GetSaiban( _
                        False, _
                        "5", _
                        m_KjnDate.StartUpSysYmd,
                        .SAIBANHOU, .DATA_NO, .DEN_NO, sMsg, .MIN_NO, .MAX_NO)

                If rtn <> 0 Then
                    Exit Sub
                End If
            End With

            rtn = DispSetting_By_Unyou(sMsg)
            If rtn <> 0 Then Exit Sub

            rtn = DispSetting_By_DenpyoKinou(sMsg)
            If rtn <> 0 Then Exit Sub

            'C11_TOKUIPHの項目チェックを行う
            rtn = SkipSetting_By_C11_KOUMOKU(sMsg)
            If rtn <> 0 Then Exit Sub

            ' The main spread starts empty; rows are added only when a slip is entered or read.
            Me.spd1_Main.RowCount = 0

            ' The settings must be initialized and read before the font size below is applied,
            ' because that size comes from g_Settei.
            g_Settei.Initialize()
            ReadUnyo_Settei()

            ChangeFromSettei_FontSize(g_Settei.FromFontSize)

            'ヘッダー縮小 *** '
            rtn = ShrinkHeaderPanel(sMsg)
            If rtn <> 0 Then Exit Sub

            ' スプレッドの無効チェック・Lockの初期設定 ###
            rtn = SpdInitialize(sMsg)
            If rtn <> 0 Then Exit Sub

            'ウィンドウサイズ情報に応じて、フォームを復元する
            rtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", sWork)
            If rtn = 0 AndAlso IsNumeric(sWork) Then
                Select Case CInt(sWork)
                    Case FormWindowState.Minimized
                        '最小化で終了していた場合、デフォルトのままで表示する
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        rtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", sWork)
                        If rtn = 0 AndAlso IsNumeric(sWork) Then
                            Me.Left = CInt(sWork)
                        End If
                        rtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", sWork)
                        If rtn = 0 AndAlso IsNumeric(sWork) Then
                            Me.Top = CInt(sWork)
                        End If
                        rtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", sWork)
                        If rtn = 0 AndAlso IsNumeric(sWork) Then
                            Me.Width = CInt(sWork)
                        End If
                        rtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", sWork)
                        If rtn = 0 AndAlso IsNumeric(sWork) Then
                            Me.Height = CInt(sWork)
                        End If
                End Select
            End If

            '他画面の権限取得
            rtn = FK01_GetKengen(C_SIRINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_SirInp, sMsg)
            If rtn <> 0 Then Exit Sub

            rtn = FK01_GetKengen(C_NHNLST_PGID, FK01.gstrInpMan, m_nKyokaKbn_NhnLst, sMsg)
            If rtn <> 0 Then Exit Sub

            rtn = FK01_GetKengen(C_JYUDSP_PGID, FK01.gstrInpMan, m_nKyokaKbn_JyuDsp, sMsg)
            If rtn <> 0 Then Exit Sub

            m_Target.Initialize()

            Me.txtDenNo.Text = ""
            Me.txtJyuNo.Text = ""
            Me.txtTokskCd.Text = ""
            m_Toksk.Initialize(False)
            m_SimeYmdChkArgs.Initialize()
            m_Seqsk.Initialize(False)

            m_sKaisyuCd = ""

            'ヘッダー初期化
            txtTokskNm1.Text = ""
            txtTokskNm2.Text = ""

            Me.lblZeiKbn.Text = ""

            ' Quick edit needs exactly four parameters: entry 1 a numeric window handle, entry 2
            ' the literal "即時修正" and entry 3 numeric. Without edit or view permission, control
            ' falls through to the normal mode choice.
            If gstrAddParam.Length = 4 Then
                If IsNumeric(gstrAddParam(1)) _
                    AndAlso gstrAddParam(2) = "即時修正" _
                    AndAlso IsNumeric(gstrAddParam(3)) Then
                    If m_Kengen.Edit Or m_Kengen.Syokai Then
                        m_Yobidasimoto_Handle = CInt(gstrAddParam(1))
                        SubModeQuickEdit_2(CInt(gstrAddParam(3)), MyMode.Edit_2)
                        ' flagSuccess is set before Exit Sub so Finally does not switch this path
                        ' to InitErr.
                        flagSuccess = True
                        Exit Sub
                    End If
                End If
            End If
            ' Add permission wins whenever it is present; for example, a user with only Edit and
            ' Delete starts in Edit_1, and Delete_1 is used only when Delete is the sole
            ' permission.
            If m_Kengen.Add Then
                SubModeAdd_1()
            ElseIf m_Kengen.Edit Or m_Kengen.Syokai Then
                ' 参照権限がある場合で、更新権限がない場合はModeを Edit_1 のまま維持する。
                SubModeEdit_1(MyMode.Edit_1)

            ElseIf m_Kengen.Delete Then
                SubModeEdit_1(MyMode.Delete_1)
            Else
                ' With no permission at all, flagSuccess stays False, so Finally sets InitErr and
                ' shows this message.
                sMsg = "この画面の操作権限がありません。"
                Exit Sub
            End If
            flagSuccess = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf _
                     & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                     & sf.GetMethod.Name

        Finally

            ' Any early Exit Sub, Return or caught exception reaches here with flagSuccess False.
            If flagSuccess = False Then
                SubChangeMode(MyMode.InitErr)

            End If

            If sMsg <> "" Then

                MyBase.Show() 'ShowDialog時多重起動の際フォームが最前面にならない為一度前面フォームにする

                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Sub

    '************************************************************************************************
    '* Procedure     Form_Shown Procedure
    '*
    '* 説明          フォームの表示が完了した時に初回処理を実行する
    '************************************************************************************************
    Private Sub FRM_D11_001_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim sMsg As String = ""

        Try
            ' GetHinCd runs only after the window is visible, so any message it returns appears
            ' over a form that is already shown.
            GetHinCd(sMsg)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf _
                & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & sf.GetMethod.Name

        Finally
            If sMsg <> "" Then
                MyBase.Show() 'ShowDialog時多重起動の際フォームが最前面にならない為一度前面フォームにする

                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '************************************************************************************************
    '* Procedure     Form_EnabledChanged Procedure
    '*
    '* 説明          フォームの有効状態が変わった時に実行される
    '************************************************************************************************
    Private Sub FRM_D11_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        ' The cursor and the progress animation follow Enabled, so disabling the form during a
        ' long task shows both wait indicators.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    '************************************************************************************************
    '* Procedure     Form_QueryUnload Procedure
    '*
    '* 説明          フォームのアンロード時に実行される
    '************************************************************************************************
    Private Sub FRM_D11_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Confirmation is asked only in the Edit_2 and Add_2 modes, and only while btnF5 is
        ' enabled; answering No cancels the close before anything is written.
        Select Case m_Mode
            Case MyMode.Edit_2, MyMode.Add_2
                If Me.btnF5.Enabled = True Then
                    If MessageBox.Show( _
                            "入力内容を破棄して、終了してもよろしいですか？", _
                            C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then

                        e.Cancel = True
                        Exit Sub

                    End If
                End If

        End Select

        ' Exceptions in this cleanup are caught and ignored, so a failed lookup end, log or ini
        ' write never blocks closing.
        Try
            Call FK03Uri.EndSansyo()
            Call OrderLookup.EndSansyo()
            Call FK03JyuMei.EndSansyo()
            Call FK01_WriteOpeLog("終了", "")

            ' Left, Top, Width and Height are saved even when the form is minimized; Load ignores
            ' them in that case because the Minimized branch skips them.
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            If m_saveSpdWidth Then
                Dim sWork As String = ""
                ' Each width is followed by a comma, so "80,120,60," leaves an empty last entry
                ' after Load's split, and IsNumeric rejects it.
                For i As Integer = 0 To spd1.ActiveSheet.ColumnCount - 1
                    sWork += CStr(spd1.ActiveSheet.Columns(i).Width) & ","
                Next
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "spdWidth", sWork)

            End If

            '呼出元(分売済請求の訂正)を最前面に
            If m_Yobidasimoto_Handle <> 0 Then
                Dim hdl As IntPtr = CType(m_Yobidasimoto_Handle, IntPtr)
                Dim sMsg As String = ""
                FK01_FncToTopGamenEx(hdl, sMsg)
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#End Region

End Class
