' Drives the lifecycle and the shared control events of a production-entry form that works with
' production and order classes over the main connection. The constructor builds the grid styles
' and columns, reads permissions and creates the business classes. Load fills the lists and dates,
' allocates numbers, applies display settings, restores the saved window geometry and picks the
' starting mode from the launch parameters and the permissions. Closing asks before discarding
' input, saves the geometry and brings the calling window forward. Shared handlers send F4,
' dropdown and full-width space presses to each field's own KeyDown handler. They also move focus
' on Enter and enable the update buttons once a value changes.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Spread
Imports FarPoint.Win.Spread
Imports System.ComponentModel

Imports MiteRio.FK01
Imports MiteRio.FK02
Imports MiteRio.FK07
Imports MiteRio.FKDef
Imports MiteRio.CtlDef

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------
    ' 定数
    '---------------------------------------------------------------------------

    '**スプレッド特有**
    'コンストラクタで変数設定してください！！
    Private m_curRow As Integer = -1             ' 現在行
    ''' <summary>
    ''' Both start at -1, which is not a valid grid row or column index.
    ''' </summary>
    Private m_curCol As Integer = -1             ' 現在列
    Private m_SpdMouseDownFlg As Boolean = False

    Private m_bAutoDenpyoBox As Boolean = False
    ''' <summary>
    ''' Window handle of the calling screen, parsed from the launch parameters in Load. When it is
    ''' nonzero, FormClosing asks for that window to be brought to the front.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0
    Private m_IsSkip_PrdState As Boolean = False
    ''' <summary>
    ''' Stays empty unless the startup setting selects the login user's office, in which case Load
    ''' copies the input office code into it.
    ''' </summary>
    Private m_sKnskInitJigyouCd As String = ""
    ''' <summary>
    ''' Height given back to grpHd when a header control gets focus while the panel is collapsed to
    ''' 0. With its initial value of 0, that restore leaves the panel collapsed.
    ''' </summary>
    Private m_grpHdHeight As Integer = 0

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' コンストラクタ 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22              新規作成  
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim sErrMsg As String = ""

        ' Errors are not thrown out of the constructor. Each failure, including an early Exit Sub
        ' from a setup call that filled sErrMsg, passes through Finally, which shows the message
        ' and marks the dialog result Abort.
        Try
            ' The window caption is copied from the title label so both show the same text.
            Me.Text = Me.lblFrmTitle.Text
            lblSetumei.Text = ""

            'Formモードのコントロール初期設定
            SetNrmCtlProperty()

            '=== スプレッド初期処理 =============================================================

            'スタイルセル定義
            If SpdMakeNamedStyle(sErrMsg) <> 0 Then Exit Sub

            'スプレッドに表示する項目設定
            If SetSpdInfo(sErrMsg) <> 0 Then Exit Sub

            '=== その他の初期処理 ============================================================
            '画面項目の権限設定
            With m_Kengen
                ' The four flags are queried with -1. Load later uses them to choose the starting
                ' mode, with the priority add, then edit or view, then delete.
                .Syokai = FK01_Kengen_CanSyokai(-1)
                .Add = FK01_Kengen_CanAdd(-1)
                .Edit = FK01_Kengen_CanEdit(-1)
                .Delete = FK01_Kengen_CanDelete(-1)
            End With

            '生産クラス
            m_clsPrd = New CLS_D61_Prd(gcnnMain)
            '受注クラス
            m_clsJyu = New CLS_D06_Jyu(gcnnMain)


            titleMenu.Visible = True

            '2019/02/01 EBS側タイトルメニュー連携 カスタムメニュークラスに移動 Start ->
            SetMyTitleMenu()
            '2019/02/01 EBS側タイトルメニュー連携 カスタムメニュークラスに移動 End <--

        Catch ex As Exception
            ' Frame 0 of a new stack trace is the running method, so the message ends with this
            ' class's name and the constructor's method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' FRM_D61_001_Load処理 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.10.27       新規作成  
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub FRM_D61_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load
        ' Failures in Load are reported through sErrMsg and the Finally block rather than thrown
        ' to the caller.
        Dim sErrMsg As String = ""
        Dim wk As String = ""
        ' Becomes True only on the last line of the Try. Any Exit Sub or exception leaves it
        ' False, so Finally switches the form into the InitErr mode.
        Dim wLoadOK As Boolean = False

        Try

            'アクティブウィンドウ情報更新 START
            If FK01_UpdateActivePG(FK01.gstrPgID, _
                                   Me.Handle, _
                                   sErrMsg) < 0 Then
                ' This call signals failure with a negative result, while most later setup calls
                ' treat any nonzero result as failure.
                Exit Sub
            End If
            'アクティブウィンドウ情報更新 END

            'ショートカットキー
            If SetShortcutsAll(sErrMsg) <> 0 Then Exit Sub

            '=== 画面項目の設定 ==========================================================================================

            '品種名称設定
            If FK07_SetHinsyuLst("A", m_Hinsyu, cboEditor_Hinsyu, sErrMsg, "", True) < 0 Then Exit Sub
            '単位名称設定
            If FK07_SetTaniLst(m_Tani, cboEditor_Tani, sErrMsg, "", True) < 0 Then Exit Sub

            '各種日付情報をクリア
            With m_KjnDate
                .Initialize()
                ' The startup date comes from the server clock, not the local PC, and the default
                ' slip date starts equal to it.
                .StartUpSysYmd = gcnnMain.GetSvrTime(True)
                .DefaultDenYmd = .StartUpSysYmd
            End With

            '前回値
            m_PreVal.Initialize()

            '現在の画面権限情報
            m_GamenKyoka.Initialize()

            '初期設定：基準事業所が「ログインユーザー」の場合、ログインユーザーの事業所コードを取得する
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = gstrInpJigyou
            End If

            '採番取得
            With m_Saiban
                ' Numbering is read for category "A" as of the startup date. It fills the method,
                ' data number, slip number and the min/max range in m_Saiban, and a nonzero result
                ' stops the load.
                If FK01_GetSaiban(False, "A", m_KjnDate.StartUpSysYmd, _
                                  .SAIBANHOU, .DATA_NO, .DEN_NO, sErrMsg, .MIN_NO, .MAX_NO) <> 0 Then Exit Sub
            End With

            '=== 表示制御 ================================================================================================

            '運用制御設定
            If DispSetting_By_Unyou(sErrMsg) <> 0 Then Exit Sub

            '伝票入力機能に応じた表示制御
            If DispSetting_By_DenpyoKinou(sErrMsg) <> 0 Then Exit Sub

            '項目設定に応じたスキップ設定
            If SkipSetting_By_C11_KOUMOKU(sErrMsg) <> 0 Then Exit Sub

            '=== スプレッド ==============================================================================================

            spd1_Main.RowCount = 0

            '----------------------------------------------------------------------------------------------------------------
            ' カスタムファイル設定の読込
            '----------------------------------------------------------------------------------------------------------------
            'デフォルト設定
            g_Settei.Initialize()
            '運用設定　読込
            ReadUnyo_Settei()

            'デフォルト設定 反映
            ChangeFromSettei_FontSize(g_Settei.FromFontSize)

            '見出し部の最小化
            If ShrinkHeaderPanel(sErrMsg) <> 0 Then
                ' The custom settings are read before the font size is applied, and the header is
                ' shrunk before the grid is initialized. SpdInitialize therefore works on the
                ' final layout.
                Exit Sub
            End If

            'スプレッド上の初期設定(初期値表示など)
            If SpdInitialize(sErrMsg) <> 0 Then Exit Sub

            'ウィンドウの状態、大きさの復元処理
            '-------------------------------------
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", wk) = 0 Then
                ' The saved state is compared against the FormWindowState values: Normal is 0,
                ' Minimized 1 and Maximized 2. For example, a saved "2" opens the form maximized
                ' and the four geometry keys are not read.
                If IsNumeric(wk) Then
                    Select Case CInt(wk)
                        ' A saved Minimized value falls into this empty case, so the form opens at
                        ' its designer size and position instead of minimized.
                        Case FormWindowState.Minimized
                        Case FormWindowState.Maximized
                            '最大化状態で開く
                            Me.WindowState = FormWindowState.Maximized
                        ' Normal and any other number restore position and size. Each key is
                        ' applied on its own, so a missing or non-numeric entry only leaves that
                        ' one value at its designer default.
                        Case Else
                            '通常の大きさに戻して表示し、位置も復元する。
                            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", wk) = 0 Then
                                If IsNumeric(wk) Then Me.Left = CInt(wk)
                            End If
                            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", wk) = 0 Then
                                If IsNumeric(wk) Then Me.Top = CInt(wk)
                            End If
                            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", wk) = 0 Then
                                If IsNumeric(wk) Then Me.Width = CInt(wk)
                            End If
                            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", wk) = 0 Then
                                If IsNumeric(wk) Then Me.Height = CInt(wk)
                            End If
                    End Select
                End If
            End If

            '権限取得(初期設定)
            If FK01_GetKengen(C_HTUINP_PGID, gstrInpMan, m_nKyokaKbn_HtuInp, sErrMsg) <> 0 Then Exit Sub
            ' Permission levels are fetched for three other screens reachable from this one. A
            ' nonzero result stops the load like the earlier steps.
            If FK01_GetKengen(C_PRDLST_PGID, gstrInpMan, m_nKyokaKbn_NhnLst, sErrMsg) <> 0 Then Exit Sub
            If FK01_GetKengen(C_JYUDSP_PGID, gstrInpMan, m_nKyokaKbn_JyuDsp, sErrMsg) <> 0 Then Exit Sub

            '検索対象クリア
            m_Target.Initialize()
            ' The search fields are cleared, and the product code box is set to suggest from its
            ' custom source list.
            txtDenNo.Text = ""
            txtJyuNo.Text = ""
            txtKanseihinCd.Text = ""
            txtKanseihinCd.AutoCompleteMode = AutoCompleteMode.Suggest
            txtKanseihinCd.AutoCompleteSource = AutoCompleteSource.CustomSource
            lblKanseihinNm1.Text = ""
            lblKanseihinNm2.Text = ""

            '20110729 下記に変更 ---->
            If gstrAddParam.Length = 4 _
                AndAlso IsNumeric(gstrAddParam(1)) _
                AndAlso gstrAddParam(2) = "即時修正" _
                AndAlso IsNumeric(gstrAddParam(3)) _
                AndAlso (m_Kengen.Edit Or m_Kengen.Syokai) Then

                m_Yobidasimoto_Handle = CInt(gstrAddParam(1))
                SubModeQuickEdit_2(CInt(gstrAddParam(3)), MyMode.Edit_2)

            ElseIf m_Kengen.Add Then
                SubModeAdd_1()
            ElseIf (m_Kengen.Edit Or m_Kengen.Syokai) Then
                SubModeEdit_1(MyMode.Edit_1)
            ElseIf m_Kengen.Delete Then
                SubModeEdit_1(MyMode.Delete_1)
            Else
                ' Having no permission at all is treated like a failed load. The message is shown
                ' and Finally sets InitErr.
                sErrMsg = "この画面の操作権限がありません。"
                Exit Sub
            End If

            wLoadOK = True

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            ' InitErr is applied before any message, and Show makes the form visible so the
            ' message box appears over it rather than before the window exists.
            If wLoadOK = False Then SubChangeMode(MyMode.InitErr)
            If sErrMsg <> "" Then
                Me.Show()
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' FRM_D61_001_Shown処理 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.10.27       新規作成  
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub FRM_D61_001_Shown(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.Shown
        Dim sErrMsg As String = ""

        Try
            ' Runs after the form is on screen, so the product code lookup does not delay the
            ' first paint. Its errors are reported the same way as in Load.
            GetHinCd(sErrMsg)
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                Me.Show()
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' FRM_D61_001_EnabledChanged処理 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.10.28       新規作成  
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub FRM_D61_001_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' Disabling the form is the busy signal: it shows the wait cursor and starts the progress
        ' animation. Re-enabling restores the cursor and stops the animation.
        If Me.Enabled = False Then
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        Else
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' FRM_D61_001_FormClosing処理
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.10.27        新規作成  
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub FRM_D61_001_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Confirmation is asked only in the Add_2 and Edit_2 modes while btnF5 is enabled.
        ' Answering anything but Yes cancels the close, and nothing after this point runs.
        Select Case m_Mode
            Case MyMode.Add_2, MyMode.Edit_2
                If btnF5.Enabled = True Then
                    If MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
        End Select

        ' The empty Catch keeps errors from blocking the close. A failure still skips the
        ' remaining steps, so if a reference release throws, the window geometry is not saved.
        Try
            '参照表示している受注、品名を戻す
            FK03PRD.EndSansyo()

            '参照表示している受注名聴を戻す
            FK03JyuMei.EndSansyo()

            'ログ出力
            FK01_WriteOpeLog("終了", "")

            'ウィンドウの状態、大きさの記録
            '-------------------------------------
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            ' These keys are what Load reads back. WindowState is stored as its integer value, and
            ' when the window is maximized the stored left, top, width and height are not used on
            ' the next start.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            '引当結果画面からの場合
            If m_Yobidasimoto_Handle <> 0 Then
                '生産一覧画面更新
                Dim wHandle As IntPtr = CType(m_Yobidasimoto_Handle, IntPtr)
                Dim sErrMsg As String = ""
                ' The handle saved from the quick-edit launch parameters is passed back so the
                ' calling screen comes to the front. Any error text it returns is ignored.
                FK01_FncToTopGamenEx(wHandle, sErrMsg)
            End If

        Catch ex As Exception
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' NrmCtrl_DropDownOpening処理 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.10.27       新規作成  
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtDenNo.DropDownOpening, _
            txtJyuNo.DropDownOpening, txtKanseihinCd.DropDownOpening, txtJyuNo_Hd.DropDownOpening, _
            txtSoukoCd.DropDownOpening, txtTanCd.DropDownOpening

        ' The control's own dropdown is cancelled and the action is treated as an F4 press. That
        ' press is forwarded to the matching field's KeyDown handler, chosen by comparing control
        ' names.
        e.Cancel = True
        Dim wKeyEvent As New KeyEventArgs(Keys.F4)
        With CType(sender, Control)
            Select Case .Name
                Case txtDenNo.Name : txtDenNo_KeyDown(sender, wKeyEvent)
                Case txtJyuNo.Name : txtJyuNo_KeyDown(sender, wKeyEvent)      '受注番号
                Case txtKanseihinCd.Name : txtKanseihinCd_KeyDown(sender, wKeyEvent)
                Case txtJyuNo_Hd.Name : txtJyuNo_Hd_KeyDown(sender, wKeyEvent)    '受注番号
                Case txtTanCd.Name : txtTanCd_KeyDown(sender, wKeyEvent)
                Case txtSoukoCd.Name : txtSoukoCd_KeyDown(sender, wKeyEvent)
            End Select
        End With
    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' NrmCtl_GotFocus処理
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.10.27       新規作成  
    ''' H22.11.17       各一覧画面の全フィールドからも参照するためSub Categoryを変更  
    '''                 KFO-00091,KFO-00094
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtDenNo.GotFocus, txtDenYmd.GotFocus, txtKanseihinCd.GotFocus, txtTanCd.GotFocus, txtJyuNo.GotFocus, _
            txtInsu.GotFocus, txtJur.GotFocus, txtLotNo.GotFocus, txtStartYmd.GotFocus, txtEndYmd.GotFocus, txtYoteiYmd.GotFocus, txtSunpou_1.GotFocus, txtSunpou_2.GotFocus, txtSunpou_3.GotFocus, txtSunpou_4.GotFocus, _
            btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus, txtTaniJur.GotFocus, _
            txtJyuNo_Hd.GotFocus, pnlprdState.Enter, btnMemo.GotFocus
        ' The control's name is the key for the explanation text. The -1 arguments pass no grid
        ' row or column.
        Dim wSetumei As String = CType(sender, Control).Name
        ShowSetumei(wSetumei, -1, -1)

        ' For a date control that holds a value, the selection is set to the two characters
        ' starting at index 4. When Value is Nothing, the selection is left as it is.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                If IsNothing(.Value) = False Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' 見出しコントロールGotFocus時イベントプロシージャ(グリッドヘッダー領域用)
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.11.25       新規作成
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub hdCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtDenYmd.GotFocus, txtTanCd.GotFocus, txtJyuNo_Hd.GotFocus, txtLotNo.GotFocus, txtStartYmd.GotFocus, txtEndYmd.GotFocus, txtYoteiYmd.GotFocus, txtSunpou_1.GotFocus, txtSunpou_2.GotFocus, txtSunpou_3.GotFocus, txtSunpou_4.GotFocus, _
            txtInsu.GotFocus, txtJur.GotFocus, txtTaniJur.GotFocus, txtSoukoCd.GotFocus, pnlprdState.Enter, btnMemo.GotFocus

        ' A header control can get focus through Tab or Enter while the header panel is collapsed.
        ' The panel is then reopened to the stored height, but only if it is visible.
        If grpHd.Visible = True Then
            If grpHd.Height = 0 Then
                grpHd.Height = m_grpHdHeight
            End If
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' NrmCtl_ModifiedChanged処理 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.11.25       新規作成
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub NrmCtl_ModifiedChanged(sender As Object, e As EventArgs) _
                Handles txtDenNo.ModifiedChanged, txtDenYmd.ModifiedChanged, txtKanseihinCd.ModifiedChanged, txtTanCd.ModifiedChanged, _
                    txtLotNo.ModifiedChanged, txtInsu.ModifiedChanged, txtJur.ModifiedChanged, txtSunpou_1.ModifiedChanged, txtSunpou_2.ModifiedChanged, txtSunpou_3.ModifiedChanged, txtSunpou_4.ModifiedChanged, _
                    txtStartYmd.ModifiedChanged, txtEndYmd.ModifiedChanged, txtYoteiYmd.ModifiedChanged, txtJyuNo.ModifiedChanged, txtTaniJur.ModifiedChanged, txtJyuNo_Hd.ModifiedChanged, pnlprdState.Enter
        ' The type is matched by its name string. Any other sender, such as the state panel that
        ' is also wired here, leaves bModified False and enables nothing.
        Dim bModified As Boolean = False

        Select Case TypeName(sender)
            Case "Ctl_GcColorText" : bModified = CType(sender, Ctl_GcColorText).Modified
            Case "Ctl_GcColorNum" : bModified = CType(sender, Ctl_GcColorNum).Modified
            Case "Ctl_GcColorDate" : bModified = CType(sender, Ctl_GcColorDate).Modified
            Case "Ctl_GcColorCombo" : bModified = CType(sender, Ctl_GcColorCombo).Modified
            Case "Ctl_GcCdBox" : bModified = CType(sender, Ctl_GcCdBox).Modified
        End Select

        ' Only a True Modified flag enables the update buttons. A change back to False does not
        ' disable them here.
        If bModified Then
            'コントロール使用可否更新(ここでの呼び出しは登録・修正・削除モードのみ)
            ChangeKosinBtnStateToCanUse()
        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' NrmCtl_KeyDown処理 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.11.25       新規作成
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub NrmCtl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txtDenNo.KeyDown, txtDenYmd.KeyDown, txtKanseihinCd.KeyDown, txtTanCd.KeyDown, _
            txtJyuNo.KeyDown, radPrdState_Start.KeyDown, radPrdState_Mi.KeyDown, txtJyuNo_Hd.KeyDown, radPrdState_Finish.KeyDown, _
                    txtStartYmd.KeyDown, txtEndYmd.KeyDown, txtYoteiYmd.KeyDown, txtLotNo.KeyDown, txtInsu.KeyDown, txtJur.KeyDown, txtSunpou_1.KeyDown, txtSunpou_2.KeyDown, txtSunpou_3.KeyDown, txtSunpou_4.KeyDown, _
                    txtTaniJur.KeyDown, pnlprdState.KeyDown

        ' Dropdown以外 画面共通
        If GetCustomControlIsDroppedDown(sender) Then Exit Sub

        ' When a custom dropdown is open, the method has already returned, so Enter stays with the
        ' dropdown list instead of moving focus.
        Select Case e.KeyCode
            Case Keys.Enter
                ' Handled stops the default Enter processing. Shift+Enter passes False as the
                ' direction, so focus moves to the previous control instead of the next.
                e.Handled = True
                '次のコントロールへフォーカスを移動
                SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
        End Select
    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' txtNrmCtrl_KeyPress処理
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.11.25       新規作成
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub txtNrmCtrl_KeyPress(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                Handles txtKanseihinCd.KeyPress, txtJyuNo.KeyPress, txtTanCd.KeyPress, txtJyuNo_Hd.KeyPress, txtSoukoCd.KeyPress
        '全角スペースの場合、検索起動
        If e.KeyChar = "　" Then
            ' The literal is the full-width space. It is swallowed so it never enters the text,
            ' and a Space key press goes to the field's search handler. txtJyuNo_Hd is wired here
            ' but has no Case, so in that field the key is only swallowed.
            e.Handled = True
            '検索起動
            Dim wKeyEvent As New KeyEventArgs(Keys.Space)
            With CType(sender, Control)
                Select Case .Name
                    Case txtJyuNo.Name : txtJyuNo_KeyDown(sender, wKeyEvent)
                    Case txtKanseihinCd.Name : txtKanseihinCd_KeyDown(sender, wKeyEvent)
                    Case txtTanCd.Name : txtTanCd_KeyDown(sender, wKeyEvent)
                    Case txtSoukoCd.Name : txtSoukoCd_KeyDown(sender, wKeyEvent)
                End Select
            End With
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' txtNrmCtl_Validating処理(汎用コントロール共通) 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.11.25       新規作成  
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub txtNrmCtl_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) _
            Handles txtKanseihinCd.Validating, txtTanCd.Validating, txtDenNo.Validating, txtJyuNo.Validating, txtJyuNo_Hd.Validating, txtLotNo.Validating, txtSoukoCd.Validating

        ' Every control wired here is cast to GcTextBox. Trimming leading and trailing spaces at
        ' validation means later lookups see the code without padding.
        Dim wCtrl As GcTextBox = CType(sender, GcTextBox)
        wCtrl.Text = wCtrl.Text.Trim
    End Sub

    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' cboUnEditableFirstBlank_KeyDown処理 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' H22.11.25       新規作成
    ''' </history>
    '------------------------------------------------------------------------------------------------------------
    Private Sub cboUnEditableFirstBlank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEditor_Hinsyu.KeyDown

        '選択可能なデータ内にBlank行を準備し、BackSpaceキーを押下されたら入力データをクリアする仕組み
        ' Dropdown以外 画面共通
        If GetCustomControlIsDroppedDown(sender) Then Exit Sub

        ' Index 0 is the blank entry of the list, so Back or Delete clears the selection and sets
        ' Modified. An entry already at index 0 is left as is, and on a disabled or read-only
        ' combo the key is still swallowed.
        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete
                e.Handled = True
                With CType(sender, Ctl_GcColorCombo)
                    '使用可能なら
                    If .Enabled = True AndAlso .ReadOnly = False Then
                        If .SelectedIndex <> 0 Then
                            '該当コンボボックスで選択されている場合
                            .SelectedIndex = 0
                            .Modified = True
                        End If
                    End If
                End With
        End Select

    End Sub


    '▼ 20130827 StartProgressの移動
#Region "Ani_ProgressRev1"
    ''' <summary>
    ''' A Visual Basic event can be raised only inside its declaring class, so these public wrappers
    ''' let outside code raise the form's background-update events.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub
#End Region

End Class
