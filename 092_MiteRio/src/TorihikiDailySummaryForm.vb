''' <summary>
''' Daily transaction summary screen. A print run clears this terminal's rows in WLU44_TORIHIKI,
''' seeds one row per slip code for the chosen mode, fills amounts and tax, adds one total row per
''' family, then reads the table back and writes each row into named cells of the Excel template.
''' Me.Name is the section key for every setting this form saves in the program's INI file, so
''' renaming the form moves all saved settings.
''' </summary>
Public Class TorihikiDailySummaryForm

#Region "定数定義"

    ''' <summary>
    ''' Caption of every message box in this form, the name handed to Report.Start and to
    ''' GetDocument, and the title given to the preview window. Because the report is started and
    ''' its document fetched under this one name, both uses must keep the same value.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "取引日計表"         '画面名
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CNTER As String = "styTextCnter"


    ''' <summary>
    ''' One sheet per transaction mode, looked up in the template by these exact names.
    ''' PrintDataSetting picks the sheet from m_Joken.Torihiki; C_XLS_SHEET_NM_MAE is reached only
    ''' for a mode other than All, Kake and Cash.
    ''' </summary>
    Private Const C_XLS_SHEET_NM_ALL As String = "取引日計表_全て"
    Private Const C_XLS_SHEET_NM_KAKE As String = "取引日計表_掛"
    Private Const C_XLS_SHEET_NM_CASH As String = "取引日計表_現金"
    Private Const C_XLS_SHEET_NM_MAE As String = "取引日計表_前受"

    '帳票項目定義
    Private Const C_DSN_START_ROW As Integer = 7    '明細の開始行
    Private Const C_DSN_ROWS As Integer = 1         '明細行数
    Private Const C_DSN_KEIROWS As Integer = 1      '集計行数 残高＋差引き残高＋計
    ''' <summary>
    ''' Page length of the template in rows. SubF10Syori assigns the literal 60 to m_Design_PageRow
    ''' rather than reading this constant, and PrintDataSetting's RowDelete also passes 60 directly,
    ''' so a change of page length has to be made in all three places.
    ''' </summary>
    Private Const C_DSN_PAGEROW As Integer = 60     '行数
    Private Const C_DSN_TEMPLATE As Integer = 60    '行数
    Private Const C_DSN_TEMPLATE_KEI As Integer = 61    '集計行数 残高＋差引き残高＋計

#End Region
#Region "変数定義"

    ''' <summary>
    ''' Holds the TORIHIKI table read back from the work table. FncMakeWkTbl_1 disposes and replaces
    ''' it on every run, so it only ever holds the latest run.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Current screen mode. Only SubChangeMode writes it, once its Select has finished.
    ''' </summary>
    Private m_mode As MyMode                            '画面モード
    Private m_ds As DataSet = Nothing           'データセット再利用

    Private m_outPageCount As Integer           'エクセル出力件数
    Private m_xlsOutRowCount As Integer           'エクセル出力行数

    ''' <summary>
    ''' File name only; the folder is FK01.gstrXlsDirNm. Built in the constructor from the program
    ''' ID and name, and checked for existence before each print.
    ''' </summary>
    Public m_ExcelTemplateNm As String          'テンプレート名

    ''' <summary>
    ''' Layout values filled by SubF10Syori just before PrintDataSetting runs; they hold the same
    ''' numbers as the C_DSN_ constants above.
    ''' </summary>
    Private m_Design_StartRow As Integer
    Private m_Design_Rows As Integer
    Private m_Design_KeiRows As Integer
    Private m_Design_PageRow As Integer

    ''' <summary>
    ''' Progress form, alive only during a print. PrintDataSetting closes it and sets it to Nothing
    ''' before the preview, and SubF10Syori's Finally closes it only while it is still set, so it is
    ''' never closed twice.
    ''' </summary>
    Private m_frmSyori As FRM_COM09_001 = Nothing

#End Region
#Region "画面コントロール"
    ''' <summary>
    ''' データ表示モードenum
    ''' </summary>
    Private Enum Denku
        ''' <summary>
        ''' Slip families, in the order FncMakeWkTbl_1 loops over them (0 to 4): sales, receipts,
        ''' purchases, payments and stock movements. The values are also used as plain integers
        ''' (the loop index is passed as PI_Denku), so renumbering the enum means changing those literals
        ''' too. Nyu and Sha are the two families Cash mode leaves out.
        ''' </summary>
        Uri = 0
        Nyu = 1
        Sir = 2
        Sha = 3
        Nyusyu = 4
    End Enum

    ''' <summary>
    ''' Screen states that SubChangeMode understands; the value last requested is kept in m_mode.
    ''' </summary>
    Private Enum MyMode
        ''' <summary>
        ''' Only Init enables printing; InitErr hides the input panel and leaves every function key
        ''' disabled.
        ''' </summary>
        InitErr = 0
        ''' <summary>
        ''' Requested by Load once setup has finished: the input panel is shown, F10 is enabled and
        ''' focus goes to the office combo.
        ''' </summary>
        Init = 1
        ''' <summary>
        ''' SubChangeMode has no branch for this value, so passing it shows the invalid-parameter
        ''' message and changes no control.
        ''' </summary>
        Hyoji = 2
    End Enum
#End Region

#Region "フォーム機能解説"

#End Region

#Region "フォームロード処理"
    ''' <summary>
    ''' デフォルトコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()


        ' Errors are gathered into strErrMsg and shown in Finally. A non-empty message also sets
        ' DialogResult to Abort so the caller can tell that the screen failed to set up.
        Dim strErrMsg As String = ""
        ' Passed to FK04_GetPrinter, which fills it with a printer name; that name is the fallback
        ' selection when the saved printer name comes back empty.
        Dim strWK As String = ""

        ' No error leaves this block: the Catch turns it into strErrMsg, so a failure in one step
        ' skips the remaining setup steps of this Try but the form is still created.
        Try
            '画面タイトル設定
            Me.Text = Me.lblFrmTitle.Text

            'パネル表示設定1
            pnl1.Visible = False

            'パネル幅高さ設定
            pnl1.Dock = DockStyle.Fill

            ' The office list must be filled before the saved office code is matched against it
            ' further down.
            Call FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)

            '前回選択されていたプリンタ情報を取得
            Dim strDefPrinter As String = ""
            Dim strPrinter As String = ""
            ' The saved printer is used only when the INI read succeeds (returns 0) and the value
            ' is not empty.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strPrinter) = 0 And strPrinter <> "" Then
                '改行及びスペース削除してセット
                strDefPrinter = Trim(strPrinter)
            End If

            ' The saved name goes through Com02_CheckWanPrinter before it is matched against the
            ' list. If it comes back empty, the name FK04_GetPrinter returned in strWK is tried
            ' instead.
            strDefPrinter = Com02.Com02_CheckWanPrinter(strDefPrinter, "", False)

            ' The printer names to offer. An empty array leaves the combo empty, and the loop body
            ' never runs.
            Dim aryPri() As String = FK04.FK04_GetPrinter(strWK)
            For i As Integer = 0 To aryPri.Length - 1
                ' The same name is used as display text and as value, so the name that SubF10Syori
                ' later saves from SelectedItem.Text can be matched here on the next start.
                cboPrinter.AddList(aryPri(i), aryPri(i))
            Next

            If strDefPrinter <> "" Then
                Call FK04.FK04_GetComboSelectIndex(cboPrinter, strDefPrinter, True, 0, 1)
            Else
                'デフォルトプリンタ名が辞書に該当しない場合
                Call FK04.FK04_GetComboSelectIndex(cboPrinter, strWK, True, 0, 1)
                ' If that name did not match either, the first printer in the list is chosen; an
                ' empty list leaves no selection.
                If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                    cboPrinter.SelectedIndex = 0
                End If
            End If


            '抽出条件の初期化
            MDL_LU44_Main.m_Joken.Initialize()


            '保存条件を読み込む
            Call ReadIni()

            'テンプレート名の設定
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ' m_Joken.Initialize ran above and ReadIni sets only GyoZei, so the office selected
            ' here is whatever JigyouCd Initialize leaves. The combo was filled at the top of this
            ' Try, before this lookup needs it.
            Call FK04.FK04_GetComboSelectIndex(cboJigyou, MDL_LU44_Main.m_Joken.JigyouCd, True, -1, 0)

            '最背面へ
            pnl1.SendToBack()
            ' WinForms lays out docked controls from the back of the z-order forward. Sending pnl1
            ' back first and pnlTitle last leaves pnlTitle rearmost, then pnlFoot, then pnl1, so
            ' the title and footer panels are laid out before pnl1's Fill takes the space that
            ' remains.
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names the type and the method
            ' in which the exception was caught. The same pattern is used by every handler in this
            ' form.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                '呼び出し元へ終了通知
                Me.DialogResult = DialogResult.Abort
            End If

        End Try

    End Sub


    ''' <summary>
    ''' フォーム表示処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LU44_001_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Collects the message from FK01_UpdateActivePG or from the Catch; Finally shows it and
        ' switches the screen to InitErr.
        Dim strErrMsg As String = ""
        ' InvariantInfo keeps the year Gregorian and the digits ASCII whatever the user's culture,
        ' so the text can be used directly as a yyyyMM prefix in the date boxes.
        Dim strDateNow As String = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo)     '前月処理を考慮

        Dim blnModeSetFlg As Boolean = False    'モードセットフラグ

        ' One buffer for every INI key read in this method. Each read is tested for a zero return
        ' before its value is used.
        Dim strData As String = ""

        Try

            'アップデート処理
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then

                ' Leaving here still runs Finally: blnModeSetFlg is still False, so the screen
                ' drops to InitErr with printing disabled.
                Exit Sub
            End If

            'ショートカットキー設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' Window geometry is restored only for a saved Normal state. A saved Maximized state
            ' restores maximized without applying size, and a saved Minimized state is ignored, so
            ' the form never opens minimized.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strData) = 0 And strData <> "" Then
                ' CStr of an enum gives its number, which matches the CInt value FormClosing
                ' writes. "2" is Maximized and "1" is Minimized; anything else, normally "0" for
                ' Normal, falls to the Else branch and restores size and position.
                If strData = CStr(FormWindowState.Maximized) Then
                    'Windowアップデート
                    Me.WindowState = FormWindowState.Maximized

                ElseIf strData = CStr(FormWindowState.Minimized) Then
                Else

                    ' Each dimension is read and applied on its own, so a missing or empty key
                    ' leaves only that dimension at its designer value.
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strData) = 0 And strData <> "" Then
                        ' CType throws on a non-numeric value; the Catch turns that into a message
                        ' and Finally switches the screen to InitErr.
                        Me.Width = CType(strData, Integer)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strData) = 0 And strData <> "" Then
                        Me.Height = CType(strData, Integer)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strData) = 0 And strData <> "" Then
                        ' Position is applied after size, under the same rule: only a zero return
                        ' with a non-empty value changes Top or Left.
                        Me.Top = CType(strData, Integer)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strData) = 0 And strData <> "" Then
                        Me.Left = CType(strData, Integer)
                    End If
                End If
            End If

            ' Only "2" turns preview off; a missing or unreadable value leaves preview on.
            ' FormClosing writes "1" or "2".
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strData) = 0 _
            And strData = "2" Then

                '印刷プレビュー
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True

            End If


            ' From is the first day of the current month. To is built from the same year-month
            ' with day part 99 and passed through Com06_99toDD.
            txtDenYmd_F.Text = strDateNow & "01"
            txtDenYmd_T.Text = Com06.Com06_99toDD(strDateNow & "99")
            ' Must run before the Initialize call below. It copies the GyoZei value that ReadIni
            ' loaded in the constructor onto the check box, and the print handler later reads the
            ' check box, not m_Joken.
            chkRowTax.Checked = MDL_LU44_Main.m_Joken.GyoZei
            '抽出条件の初期化
            MDL_LU44_Main.m_Joken.Initialize()


            '画面モードの初期化
            Call SubChangeMode(MyMode.Init)
            ' Set only after SubChangeMode(Init) returns; if anything above throws, Finally sees
            ' False and switches to InitErr.
            blnModeSetFlg = True


        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally

            If blnModeSetFlg = False Then
                '画面モードの設定
                Call SubChangeMode(MyMode.InitErr)
            End If

            ' An error message reaches here after the flag check above has already switched to
            ' InitErr, so SubChangeMode(InitErr) runs a second time. It sets the same hidden panel
            ' and disabled keys again, so the result does not change.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                '画面モードの設定
                Call SubChangeMode(MyMode.InitErr)
            End If


        End Try

    End Sub

    ''' <summary>
    ''' Runs on every close. Writes the window state, size, position, the preview choice ("1" on,
    ''' "2" off) and, through WriteIni, the per-row tax choice. The constructor and Load read the
    ''' same keys under the section Me.Name.
    ''' </summary>
    Private Sub FRM_LU44_001_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'フォームサイズをファイルに格納
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        ' Size and position are written in every window state, but Load reads them back only when
        ' the saved state is neither Maximized nor Minimized.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        '印刷プレビュー
        If chkPreview.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "2")
        End If

        '行毎税表示情報を保存
        Call WriteIni()


    End Sub


    ''' <summary>
    ''' Handles the form's own KeyDown. Up and Down are matched but have no action yet. Nothing is
    ''' matched while a custom control's drop-down list is open, or while the form is disabled as it
    ''' is during a print.
    ''' </summary>
    Private Sub FRM_LU44_001_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        'キー入力則登録処理
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = False _
            AndAlso Me.Enabled Then

            Select Case e.KeyCode
                Case Keys.Up

                Case Keys.Down


            End Select
        End If
    End Sub

#End Region

#Region "各種チェック処理"

    '----------------------------------------------------------------------
    '   処理概要：パラメータ・データの入力チェック処理
    '----------------------------------------------------------------------
    '入力チェック処理
    '----------------------------------------------------------------------
    Private Function FncErrCheck() As Integer
        ' Returns 0 when the dates are usable and -255 otherwise. On a validation failure the form
        ' is re-enabled and the cursor reset before the message, because SubF10Syori disabled the
        ' form before calling and exits at once on a negative result.
        Dim strErrMsg As String = ""
        ' Starts as the failure code; only the Else branch below sets 0.
        Dim intFncRetCd As Integer = -255
        Try
            '伝票日付||が未入力
            If txtDenYmd_F.Text.Trim = "" Then
                Me.ActiveControl = txtDenYmd_F
                strErrMsg = "伝票日付(From)の入力は必須です"

                '伝票日付||が未入力
            ElseIf txtDenYmd_T.Text.Trim = "" Then
                Me.ActiveControl = txtDenYmd_T
                strErrMsg = "伝票日付(To)の入力は必須です"

            ElseIf txtDenYmd_F.Text > txtDenYmd_T.Text Then
                Me.ActiveControl = txtDenYmd_F
                strErrMsg = "伝票日付の範囲指定が不正です"

            Else
                intFncRetCd = 0
                ' Exit Try goes straight to Finally with an empty message and skips the re-enable
                ' lines below. On success the form therefore stays disabled and SubF10Syori
                ' carries on.
                Exit Try
            End If

            ' Re-enabled here only after a validation failure. SubF10Syori's Finally re-enables
            ' the form again after its Exit Sub, so both paths end with the form usable.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Cleared so Finally does not show the same message a second time.
            strErrMsg = ""


        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' 0 lets SubF10Syori continue. -255 means the message has already been shown, so the
        ' caller only stops.
        Return intFncRetCd

    End Function

#End Region

#Region "イベント処理"

    Private Sub txtDenYmd_F_Validated(sender As Object, e As EventArgs) Handles txtDenYmd_F.Validated
        ' Keeps the range ordered after From is edited by pulling To forward to the same value.
        ' Uses the same string comparison as FncErrCheck.
        If txtDenYmd_T.Text < txtDenYmd_F.Text Then
            ' An empty To also compares lower than any non-empty From, so it takes From's value.
            ' An empty From leaves To alone, because no text compares lower than an empty string.
            txtDenYmd_T.Text = txtDenYmd_F.Text
        End If
    End Sub

#End Region

#Region "画面制御処理"

    '----------------------------------------------------------------------
    '   処理概要：画面モード変更処理
    '----------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Holds the message for an unknown mode or for a failure while setting controls. Finally
        ' shows it, but the caller is not told.
        Dim strErrMsg As String = ""

        Try


            ' Both handled modes set all seven keys F5 to F11 explicitly, so switching between
            ' them never leaves a key in the previous mode's state.
            Select Case PI_Mode
                Case MyMode.InitErr         '初期時エラー


                    'パネル表示設定1
                    pnl1.Visible = False

                    'スペースキーボタン制御
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                Case MyMode.Init       '初期時

                    'パネル表示設定1
                    pnl1.Visible = True


                    'スペースキーボタン制御
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    ' Print (F10) is the only key enabled in normal mode; the overrides behind the
                    ' other keys are empty.
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Call SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                    '初期フォーカス
                    Me.ActiveControl = cboJigyou

                ' Reached for Hyoji or any other value. The numeric value of PI_Mode is put into
                ' the message.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " _
                               & PI_Mode & "  SubChangeModeプロシージャ"

            End Select

            ' Stored even when PI_Mode reached Case Else, so m_mode can hold a mode whose panel
            ' and key settings were never applied.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region "ボタン押下処理"

    '---------------------------------------------------------------------------
    '   処理概要：スペースキー押下処理
    '---------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()

    End Sub

    '---------------------------------------------------------------------------
    '   処理概要：前ブロックボタン押下処理
    '---------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()

    End Sub

    '---------------------------------------------------------------------------
    '   処理概要：次ブロックボタン押下処理
    '---------------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()

    End Sub

    '---------------------------------------------------------------------------
    '   処理概要：終了ボタン押下処理
    '---------------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()

    End Sub

    '---------------------------------------------------------------------------
    '   処理概要：印刷ボタン押下処理
    '---------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()
        '------<変数定義>------------------------------------------------------------------
        Dim strErrMsg As String = ""

        ' An exception in any step below becomes strErrMsg and is shown once by Finally, after the
        ' form has been re-enabled.
        Try

            ' The form stays disabled for the whole run so a second print cannot start while
            ' DoEvents pumps messages during the build. Every Exit Sub below still passes through
            ' Finally, which re-enables the form, restores the cursor and closes the progress
            ' form.
            Me.Enabled = False
            ' The wait cursor and the disabled form are undone together in Finally, on every way
            ' out of this method.
            Me.Cursor = Cursors.WaitCursor

            'エラーチェック
            If FncErrCheck() < 0 Then
                ' FncErrCheck has already shown its message and strErrMsg here is still empty, so
                ' Finally only restores the form and cursor.
                Exit Sub
            End If

            ' Checked first so a missing template is reported with its full path before any
            ' work-table rows are written.
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                strErrMsg = "デザインファイルがありません" & vbCrLf & "(" & FK01.gstrXlsDirNm & "\" _
                                                                        & m_ExcelTemplateNm & ")"
                ' Exit Try carries the missing-template message to Finally, which shows it after
                ' re-enabling the form. No work-table rows have been written at this point.
                Exit Try
            End If


            '選択されていたプリンタ情報を保存
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)

            ' The selection is saved just above and read straight back into strPrinter, so the
            ' name checked below is the one now stored in the INI file.
            Dim strPrinter As String = ""
            Dim blnUseDefault As Boolean = False
            Dim strDefPrinter As String = ""
            '前回選択されていたプリンタ情報を取得
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strPrinter)

            Dim strWanPrinter As String = ""
            ' Called with the name just read, an empty default and False, the same shape of call
            ' the constructor uses for the saved printer.
            strWanPrinter = Com02.Com02_CheckWanPrinter(strPrinter, strDefPrinter, blnUseDefault)

            ' If no usable name comes back, strDefPrinter is used. With that also empty, printing
            ' stops here unless preview is on; the preview is still allowed without a printer.
            If strWanPrinter = "" Then
                strWanPrinter = strDefPrinter
                If chkPreview.Checked = False _
                    And strWanPrinter = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf &
                                    "プリンタを設定してください", C_GAMEN_NAME, MessageBoxButtons.OK)
                    ' Leaves through Finally before any progress form exists, so Finally only
                    ' restores the form and cursor.
                    Exit Sub
                End If
            End If

            '########## 20100930 ↑ 印刷先プリンタ取得 ------------------------


            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})

            ' ************** 処理中バー *******************
            m_frmSyori.SetBarValue(1, 0, 0)

            '>>抽出条件のセット処理-------------
            With MDL_LU44_Main.m_Joken

                'データ取得条件-----------

                '伝票の事業所
                .JigyouCd = cboJigyou.SelectedItem.Tag.ToString

                '伝票日付範囲指定
                .DenYmdFr = txtDenYmd_F.Text
                ' Both dates are copied as the boxes' text, and the SQL builders compare DEN_YMD
                ' against this text, inclusive at both ends.
                .DenYmdTo = txtDenYmd_T.Text

                ' Select Case True takes the first checked option; anything other than Kake or
                ' Cash maps to All.
                Select Case True
                    Case radTorihikiKake.Checked
                        ' The mode chosen here decides which slip codes FncMakeWkTbl_1 seeds and
                        ' sums, and which sheet and label PrintDataSetting writes.
                        .Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake

                    Case radTorihikiCash.Checked
                        .Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash

                    Case Else
                        .Torihiki = MDL_LU44_001.enmJokenTorihiki.All

                End Select

                ' MakeSqlWK_ZEI reads GyoZei to choose between ZEI and IKKATUZEI for sales and
                ' purchases. The value must therefore be copied before FncMakeWkTbl_1 runs.
                If chkRowTax.Checked Then
                    .GyoZei = True
                Else
                    .GyoZei = False
                End If

            End With
            '取引日計表データ作成
            If FncMakeWkTbl_1(strErrMsg) < 0 Then
                ' Errors from the build are already in strErrMsg through the ByRef argument;
                ' Finally shows them.
                Exit Sub
            End If


            ' Always 1 at this point, so PrintDataSetting always takes its single-page branch.
            m_outPageCount = 1


            ' Same values as C_DSN_START_ROW, C_DSN_ROWS, C_DSN_KEIROWS and C_DSN_PAGEROW.
            ' m_Design_PageRow is the page length handed to Page.Repeat.
            m_Design_StartRow = 7
            m_Design_Rows = 1
            m_Design_KeiRows = 1
            m_Design_PageRow = 60

            ' PrintDataSetting shows its own errors, and its return code is not read here.
            ' strErrMsg stays empty on that path, so Finally adds no second message.
            Call PrintDataSetting(strWanPrinter)


        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally


            ' Wrapped on its own so a failure while closing the progress form cannot stop the form
            ' from being re-enabled below.
            Try
                ' ************ 処理中バー ********************
                If Not m_frmSyori Is Nothing Then
                    ' Runs only while the progress form is still open. That happens when
                    ' FncMakeWkTbl_1 failed or was cancelled, or when PrintDataSetting left before
                    ' its own close. On PrintDataSetting's normal path the form is closed and
                    ' m_frmSyori cleared first, so this block is skipped.
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Holds the message from the template check, from the build (including a cancel), or
            ' from an exception caught in this method.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

    '---------------------------------------------------------------------------
    '   処理概要：クリアボタン押下処理
    '---------------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()

    End Sub

#End Region

#Region "データ読み込み処理"


    ''' <summary>
    ''' Loads the per-row tax setting into m_Joken.GyoZei. The stored value is inverted: "1" means
    ''' off, so a successful read of any other value turns it on, and a failed read turns it off.
    ''' Returns 0, or -255 after showing an error.
    ''' </summary>
    Private Function ReadIni() As Integer
        Dim strErrMsg As String = ""
        Dim strWK As String = ""
        ' Starts as the failure code, so an exception returns -255. The function's name serves as
        ' its return variable.
        ReadIni = -255
        Try

            '***保存されていた行毎税表示情報を取得
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GyoZei", strWK) = 0 And strWK <> "1" Then

                ' Example: a stored "0" and a stored "2" both turn per-row tax on, because only
                ' "1" is read as off.
                MDL_LU44_Main.m_Joken.GyoZei = True
            Else
                MDL_LU44_Main.m_Joken.GyoZei = False
            End If


            ' Reached only when no exception occurred. The constructor ignores the return value.
            ReadIni = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Function

    ''' <summary>
    ''' Counterpart of ReadIni: writes "0" when the box is checked and "1" when not. Both methods
    ''' must change together if the encoding changes.
    ''' </summary>
    Private Function WriteIni() As Integer
        Dim strErrMsg As String = ""
        ' Failure code by default. FormClosing ignores the return value.
        WriteIni = -255
        Try

            '***行毎税表示情報を保存
            If chkRowTax.Checked Then
                ' "0" is the value ReadIni reads as on. Any value other than "1" would be read as
                ' on too.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GyoZei", "0")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GyoZei", "1")

            End If

            WriteIni = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Function

#End Region

#Region "エクセル出力処理関連"

#Region "共通"
    ''' <summary>
    ''' Fills the Excel template from ds.Tables("TORIHIKI") and previews or prints it on
    ''' PI_PrinterNm. Expects FncMakeWkTbl_1 to have succeeded and m_frmSyori to be open. Returns 0
    ''' on success, -255 after showing the error.
    ''' </summary>
    Private Function PrintDataSetting(ByVal PI_PrinterNm As String) As Integer
        Dim strErrMsg As String = ""
        Dim dt As DataTable         'データテーブル
        Dim intRowIdx As Integer = 0    'データテーブル行index
        Dim intFncRetCd As Integer = -255      '関数戻り値

        Try
            ' The TORIHIKI table exists whenever FncMakeWkTbl_1 returned 0, because GetSqlWK's
            ' second read fills it into the DataSet created for this run.
            dt = ds.Tables("TORIHIKI")


            'エクセル開始
            XlsxReport1.Dispose()
            ' A new report object for each print keeps cells from the last print out of this one.
            ' XlsxReport1 carries a Handles clause, so it is a WithEvents field, and assigning it
            ' moves the Error handler to the new object.
            XlsxReport1 = New AdvanceSoftware.VBReport8.CellReport()

            With XlsxReport1
                ' The same folder and file name whose existence SubF10Syori checked before
                ' building the work table.
                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(C_GAMEN_NAME)       'レポート開始

                .Report.File()

                ' The sheet names must exist in the template exactly as the constants spell them.
                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                    .Page.Start(C_XLS_SHEET_NM_ALL, "1")        'ページ開始
                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                    .Page.Start(C_XLS_SHEET_NM_KAKE, "1")       'ページ開始
                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                    .Page.Start(C_XLS_SHEET_NM_CASH, "1")       'ページ開始
                Else
                    .Page.Start(C_XLS_SHEET_NM_MAE, "1")       'ページ開始
                End If

                ' Passes rows 1 to m_Design_PageRow, which is 60 here, as the block the report
                ' repeats for each page.
                .Page.Repeat(1, m_Design_PageRow)    'ページの繰り返し（改ページ）

                '事業所名
                .Cell("**事業所名").Value = FK01.gstrKaiMei
                ' Shows the combo text. SubF10Syori took JigyouCd from the same item's Tag, so the
                ' label and the filter come from one selection.
                .Cell("**営業所名").Value = cboJigyou.SelectedItem.Text
                ' Both dates are reformatted with slashes for the header; the range shown is the
                ' one used in the SQL.
                .Cell("**伝票日付").Value = "範囲 ： " _
                                           & Com06.ToYMDFormat(txtDenYmd_F.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD) _
                                           & " ～ " _
                                           & Com06.ToYMDFormat(txtDenYmd_T.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' Only All and Kake have their own label here; the Else branch writes the Cash
                ' label.
                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                    .Cell("**取引対象").Value = "取引対象：全て"

                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                    .Cell("**取引対象").Value = "取引対象：掛"

                Else
                    MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash
                    .Cell("**取引対象").Value = "取引対象：現金"

                End If

                '作成日
                .Cell("**作成日").Value = Now().ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"


                ' One row per slip code or family total. Each code writes to its own named cells,
                ' so row order does not matter. Codes with no case here, such as seeded codes that
                ' never got an amount, are skipped.
                For intRowIdx = 0 To dt.Rows.Count - 1

                    ' Codes are trimmed before matching, so padding stored with DENKU_CD does not
                    ' stop a row from reaching its case.
                    Select Case Trim(dt.Rows.Item(intRowIdx).Item("DENKU_CD").ToString)

                        ' For sales and purchases, only the base rows 510, 520, 110 and 120 show
                        ' tax, because MakeSqlWK_ZEI adds the tax of the whole group into those
                        ' rows. Return, discount and expense rows show the amount only.
                        Case "510"

                            .Cell("**取引金額_掛売上").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            .Cell("**消費税_掛売上").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEI"))


                        Case "511"

                            .Cell("**取引金額_掛売上返品").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            ' Continue For has the same effect as falling out of the Select,
                            ' because nothing follows End Select inside the loop. The cases
                            ' without it, such as 510 and 520, therefore behave the same way.
                            Continue For

                        Case "512"

                            .Cell("**取引金額_掛売上品値引").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For

                        Case "513"

                            .Cell("**取引金額_掛売上経費").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For

                        Case "520"

                            ' Base row for cash sales. In All and Cash mode it receives the tax of
                            ' 520 to 523 plus 971. In Kake mode the row is never seeded, so this
                            ' case is not reached.
                            .Cell("**取引金額_現金売上").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            .Cell("**消費税_現金売上").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEI"))

                        Case "521"

                            .Cell("**取引金額_現金売上返品").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For

                        Case "522"

                            .Cell("**取引金額_現金売上品値引").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For

                        Case "523"

                            .Cell("**取引金額_現金売上経費").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For


                        ' Receipts and payments print one figure, amount plus tax. Example:
                        ' SUM_ZEIOFF 10000 with SUM_ZEI 0 prints 10000; SUM_ZEI 500 would make it
                        ' 10500.
                        Case "612"

                            ' CDec throws on DBNull, so these rows must have gone through
                            ' MakeSqlWK_KIN and MakeSqlWK_ZEI, both of which wrap the sum in
                            ' ISNULL(...,0).
                            .Cell("**取引金額_現金入金").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "613"

                            .Cell("**取引金額_小切手入金").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For


                        Case "610"

                            .Cell("**取引金額_振込入金").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "614"

                            .Cell("**取引金額_手形入金").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "611"

                            .Cell("**取引金額_振込手数料入金").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "618"

                            .Cell("**取引金額_相殺入金").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "617"

                            .Cell("**取引金額_値引入金").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For


                        ' Base row for credit purchases, filled the same way as 510: its tax cell
                        ' carries the tax of 110 to 113 plus 965 and 995.
                        Case "110"

                            .Cell("**取引金額_掛仕入").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            .Cell("**消費税_掛仕入").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEI"))

                        Case "111"

                            .Cell("**取引金額_掛仕入返品").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For

                        Case "112"

                            .Cell("**取引金額_掛仕入品値引").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For

                        Case "113"

                            .Cell("**取引金額_掛仕入経費").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For


                        Case "120"

                            ' Base row for cash purchases, with the tax of 120 to 123 plus 975.
                            .Cell("**取引金額_現金仕入").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            .Cell("**消費税_現金仕入").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEI"))


                        Case "121"

                            .Cell("**取引金額_現金仕入返品").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For


                        Case "122"

                            .Cell("**取引金額_現金仕入品値引").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For

                        Case "123"

                            .Cell("**取引金額_現金仕入経費").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For

                        Case "312"

                            .Cell("**取引金額_現金支払").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "313"

                            .Cell("**取引金額_小切手支払").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For


                        Case "310"

                            .Cell("**取引金額_振込支払").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "314"

                            .Cell("**取引金額_手形支払").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "311"

                            .Cell("**取引金額_振込手数料支払").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "318"

                            .Cell("**取引金額_相殺支払").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For

                        Case "317"

                            .Cell("**取引金額_値引支払").Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))
                            Continue For


                        ' Printed as stored; the signs for stock rows were already set by the * -1
                        ' in MakeSqlWK_KIN and MakeSqlWK_ZEI.
                        Case "710"

                            ' Row 710 holds the sum of 713 lines whose SUR is below zero,
                            ' multiplied by -1 in both update passes. The missing Continue For
                            ' makes no difference here.
                            .Cell("**取引金額_棚卸調整入庫").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))

                        Case "711"

                            ' 711 is the one stock row stored without a sign change.
                            .Cell("**取引金額_その他入庫").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For


                        Case "712"

                            .Cell("**取引金額_その他出庫").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            Continue For

                        Case "713"

                            .Cell("**取引金額_棚卸調整出庫").Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))

                        ' Family totals use one-character codes. Example: SUM_ZEIOFF 100000 and
                        ' SUM_ZEI 10000 fill the amount and tax cells with those values and the
                        ' sales total with 110000.
                        Case "5"

                            .Cell(("**取引金額_取引金額合計売上")).Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            .Cell(("**消費税_消費税合計売上")).Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEI"))
                            .Cell(("**売上合計")).Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))

                        ' In Cash mode there are no receipt or payment rows, so the totals "6" and
                        ' "3" are not written and their cells keep whatever the template holds.
                        Case "6"

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                Continue For

                            Else
                                ' Receipts print only the combined figure; the separate amount and
                                ' tax held in row "6" are not shown.
                                .Cell(("**入金合計")).Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))

                            End If


                        Case "1"

                            ' Purchase total "1" fills three cells the same way as the sales
                            ' total: amount, tax, and their sum.
                            .Cell(("**取引金額_取引金額合計仕入")).Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF"))
                            .Cell(("**消費税_消費税合計仕入")).Value = Com06.ToCurrency(dt.Rows.Item(intRowIdx).Item("SUM_ZEI"))
                            .Cell(("**仕入合計")).Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))

                        Case "3"

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                Continue For

                            Else
                                .Cell(("**支払合計")).Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))


                            End If



                        Case "7"

                            ' The stock total is printed as one figure, amount plus tax. It sums
                            ' rows whose signs were already set, so it is a net figure.
                            .Cell(("**入出庫合計")).Value = Com06.ToCurrency(CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEIOFF")) + CDec(dt.Rows.Item(intRowIdx).Item("SUM_ZEI")))

                    End Select

                Next intRowIdx
                '#### 印刷設定されたデータを出力 ####

                ' *************** 処理中バー ********************
                m_frmSyori.CountUp(0)

                ' DoEvents lets the progress form process a click on its cancel button before
                ' CancelClicked is read.
                Application.DoEvents()
                ' *************** 限界値チェックイン*************

                'CANCELチェック
                If m_frmSyori.CancelClicked Then
                    ' A cancel here discards the filled report. Exit Try skips the preview,
                    ' Finally ends the page and report and shows this message, and SubF10Syori's
                    ' Finally then closes the progress form.
                    strErrMsg = "処理を中止しました。"
                    Exit Try
                End If

                ' m_outPageCount is 1 on every call from SubF10Syori, so this branch always runs.
                ' Row 60 in the RowDelete below matches m_Design_PageRow; if the template's page
                ' length changes, both must change together.
                If m_outPageCount = 1 Then

                    '#### 一つも出力するページがなかった場合の処理 ####

                    '改頁
                    .Page.Next(True)

                    '全体の罫線を消さないよう
                    '不必要な行を削除
                    .RowDelete(60, 2)


                End If

                ' Page and report are ended before GetDocument below reads the finished document.
                .Page.End()
                .Report.End()

                '------------------------------------------------
                ' 前画面表示
                '------------------------------------------------
                FK01.FK01_FncToTopGamen(Me.Handle, strErrMsg)

                ' *************** 処理中バー ********************
                m_frmSyori.Close()
                ' Set to Nothing so SubF10Syori's Finally does not close it again.
                m_frmSyori = Nothing

                '------------------------------------------------
                ' ダイアログ表示
                '------------------------------------------------
                Dim pv As New FRM_COM01_Preview(C_GAMEN_NAME, FK01.gstrMyTmpDirNm _
                                                                & "\取引日計表", PI_PrinterNm)
                ' The document is fetched under the same C_GAMEN_NAME that Report.Start received.
                ' The preview is also given a path in the temporary folder and the printer name.
                pv.SetDocument(XlsxReport1.GetDocument(C_GAMEN_NAME))

                '印刷プレビュー
                If chkPreview.Checked Then
                    ' ShowDialog is modal. PrintDataSetting, and so SubF10Syori with the form
                    ' still disabled, waits here until the preview window is closed.
                    pv.ShowDialog(Me)
                Else
                    ' With preview off, the report goes straight to PI_PrinterNm. SubF10Syori
                    ' stops earlier when no printer name was found and preview is off, so this
                    ' call always receives a non-empty name.
                    pv.PrintDirect()
                End If

                'プレビュー画面破棄
                pv.Dispose()
                pv = Nothing

            End With

            ' Reached only after the preview or the print. A cancel or an exception leaves -255,
            ' and SubF10Syori does not read the value.
            intFncRetCd = 0
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        Finally
            ' On the error path the report is still open here. On the normal path it was already
            ' ended, and any failure of this second End is ignored.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try

            'エラー時処理

            'エラー批評が返された場合メッセージを表示する
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try
        Return intFncRetCd

    End Function

    ''' <summary>
    ''' Errors raised by the report are passed to Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport8.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Receives errors raised by the report object and hands both the report and the event data
        ' to Com02_JudgeVBReportError.
        Call Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

#End Region


#End Region


#Region "DB更新関数"

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    Private Function EscapeSql(ByVal PI_Value As String) As String
        ' Nothing is returned unchanged; VB string concatenation treats it as an empty string.
        If PI_Value Is Nothing Then
            Return PI_Value
        End If
        ' Doubling single quotes keeps a value inside its SQL string literal, e.g. ab'c becomes
        ' ab''c.
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds WLU44_TORIHIKI for this terminal and company. Order matters: rows are seeded first,
    ''' MakeSqlWK_KIN and MakeSqlWK_ZEI only UPDATE existing rows, and MakeSqlWK_TOTAL sums those
    ''' rows, so totals built before both update passes would miss values. Returns 0, or -255 with
    ''' PO_ErrMsg set. Expects m_frmSyori to be open.
    ''' </summary>
    Public Function FncMakeWkTbl_1(ByRef PO_ErrMsg As String) As Integer
        ' Used only for the DELETE; each helper builds its own statements.
        Dim strSQL As New System.Text.StringBuilder   'SQL文INSERT
        Dim cntr As Integer = 0
        ' Counts finished steps, with one CountUp per step. In All and Kake mode that is 1 seed, 5
        ' + 5 + 5 family calls and 1 read-back, 17 in all. Cash mode skips Nyu and Sha in all
        ' three passes, giving 1 + 3 + 3 + 3 + 1 = 11.
        Dim intBarStep As Integer = 0
        ' Stays the failure code until the read-back and the last cancel check have passed.
        Dim intRtn As Integer = -255
        Try


            ' Cleared at entry so the caller sees only a message from this run.
            PO_ErrMsg = ""

            ' ************** 処理中バー *******************
            m_frmSyori.SetBarValue(16, 0, 0)


            ' A fresh DataSet per run keeps the previous run's TORIHIKI table out of this one.
            If ds IsNot Nothing Then

                ds.Dispose()
                ds = Nothing

            End If

            ds = New DataSet

            '---------------------
            'ワーク全削除
            '---------------------
            strSQL.Length = 0

            ' Rows are keyed by terminal (TANID) and company, so each terminal rebuilds only its
            ' own rows.
            strSQL.Append("DELETE FROM WLU44_TORIHIKI WHERE TANID = '" _
                           & EscapeSql(FK01.gstrTanmatu) _
                           & "' AND KAISYA_CD = '" _
                           & EscapeSql(FK01.gstrKaiCd) _
                           & "' ")


            '全ワーク削除
            If FK01.gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then


                ' Here only a negative result counts as failure, while the INSERT and UPDATE
                ' helpers treat any non-zero result as failure.
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました"
                ' Exit Try leaves intRtn at -255 and falls through to the Return below; no rows of
                ' this run exist yet.
                Exit Try

            End If

            '取引日計表ワークテーブル作成
            If MakeSqlWK_Denku(PO_ErrMsg) < 0 Then
                ' MakeSqlWK_Denku has already set PO_ErrMsg through the same ByRef argument.
                Exit Try

            End If

            ' *************** 処理中バー ********************
            intBarStep += 1
            ' intBarStep counts finished steps: one after seeding, one per family per pass, one
            ' after reading back.
            m_frmSyori.CountUp(intBarStep)

            ' Lets the progress form paint the new count and register a cancel click before
            ' CancelClicked is read.
            Application.DoEvents()
            ' *************** 限界値チェックイン*************

            'CANCELチェック
            If m_frmSyori.CancelClicked Then
                ' A cancel leaves this terminal's partial rows in the work table; the DELETE at
                ' the start of the next run removes them.
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If


            ' Five families, one call each, in Denku order. In Cash mode Nyu and Sha are skipped
            ' entirely. Otherwise they are handled in the inner block, and the GoTo skips the
            ' shared call below, so no family is updated twice.
            For cntr = 0 To 4 Step 1
                ' Trace for Kake mode: cntr 0 takes the shared call for sales, 1 the inner call
                ' for receipts and jumps, 2 the shared call for purchases, 3 the inner call for
                ' payments and jumps, and 4 the shared call for stock. In Cash mode 1 and 3 jump
                ' at once, so only 0, 2 and 4 are updated.
                If cntr = Denku.Nyu Or cntr = Denku.Sha Then
                    If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                        ' The GoTo target sits just before Next, so this acts as "continue with
                        ' the next family".
                        GoTo lbl_Denku_1

                    Else
                        '# 取引日計表ワークテーブル更新# 
                        If MakeSqlWK_KIN(cntr, PO_ErrMsg) < 0 Then
                            Exit Try

                        End If

                        ' *************** 処理中バー ********************
                        intBarStep += 1
                        m_frmSyori.CountUp(intBarStep)

                        Application.DoEvents()
                        ' *************** 限界値チェックイン*************

                        'CANCELチェック
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                        GoTo lbl_Denku_1

                    End If

                End If


                '# 取引日計表ワークテーブル更新# 
                If MakeSqlWK_KIN(cntr, PO_ErrMsg) < 0 Then
                    Exit Try

                End If

                ' *************** 処理中バー ********************
                intBarStep += 1
                m_frmSyori.CountUp(intBarStep)

                Application.DoEvents()
                ' *************** 限界値チェックイン*************

                'CANCELチェック
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If


' Placed directly before Next, so jumping here ends this iteration and the loop goes on with the
' next cntr.
lbl_Denku_1:

            Next cntr

            ' Second pass fills SUM_ZEI under the same skipping rules. It writes a different
            ' column from the first pass, but both must be complete before the totals pass.
            For cntr = 0 To 4 Step 1
                ' Same branch layout as the first pass; cntr is compared with the Denku values as
                ' plain integers.
                If cntr = Denku.Nyu Or cntr = Denku.Sha Then
                    If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                        GoTo lbl_Denku_2
                    Else
                        '# 取引日計表ワークテーブル更新# 
                        If MakeSqlWK_ZEI(cntr, PO_ErrMsg) < 0 Then
                            Exit Try

                        End If
                        ' *************** 処理中バー ********************
                        intBarStep += 1
                        m_frmSyori.CountUp(intBarStep)

                        Application.DoEvents()
                        ' *************** 限界値チェックイン*************

                        'CANCELチェック
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                        GoTo lbl_Denku_2

                    End If

                End If


                '# 取引日計表ワークテーブル更新# 
                If MakeSqlWK_ZEI(cntr, PO_ErrMsg) < 0 Then
                    Exit Try

                End If

                ' *************** 処理中バー ********************
                intBarStep += 1
                m_frmSyori.CountUp(intBarStep)

                Application.DoEvents()
                ' *************** 限界値チェックイン*************

                'CANCELチェック
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

lbl_Denku_2:

            Next cntr
            ' Third pass inserts one total row per family from the rows the first two passes
            ' filled.
            For cntr = 0 To 4 Step 1
                ' Cash mode inserts no "6" or "3" total row, which is why PrintDataSetting skips
                ' those two codes in Cash mode.
                If cntr = Denku.Nyu Or cntr = Denku.Sha Then
                    If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                        GoTo lbl_Denku_3

                    Else
                        '# 取引日計表ワークテーブル更新# 
                        If MakeSqlWK_TOTAL(cntr, PO_ErrMsg) < 0 Then
                            Exit Try

                        End If

                        ' *************** 処理中バー ********************
                        intBarStep += 1
                        m_frmSyori.CountUp(intBarStep)

                        Application.DoEvents()
                        ' *************** 限界値チェックイン*************

                        'CANCELチェック
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If

                        GoTo lbl_Denku_3

                    End If

                End If

                '# 取引日計表ワークテーブル更新# 
                If MakeSqlWK_TOTAL(cntr, PO_ErrMsg) < 0 Then
                    Exit Try

                End If

                ' *************** 処理中バー ********************
                intBarStep += 1
                m_frmSyori.CountUp(intBarStep)

                Application.DoEvents()
                ' *************** 限界値チェックイン*************

                'CANCELチェック
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

lbl_Denku_3:

            Next cntr

            '# 取引日計表データ取得 # 
            If GetSqlWK(PO_ErrMsg) < 0 Then
                ' GetSqlWK reports both a failed read and the case of no non-zero rows, and either
                ' one stops the print here.
                Exit Try

            End If

            ' *************** 処理中バー ********************
            intBarStep += 1
            m_frmSyori.CountUp(intBarStep)

            Application.DoEvents()
            ' *************** 限界値チェックイン*************

            'CANCELチェック
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' Success is set only after the last cancel check; every earlier exit returns -255.
            intRtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try
        ' On failure PO_ErrMsg carries the reason, and SubF10Syori shows it in its Finally.
        Return intRtn

    End Function
    ''' <summary>
    ''' Seeds WLU44_TORIHIKI with one row per slip code found in C06_DENKU for each family, limited
    ''' by mode; amounts are left to the update passes. A code missing from C06_DENKU gets no row,
    ''' so its later UPDATE touches nothing and it never prints.
    ''' </summary>
    Private Function MakeSqlWK_Denku(ByRef PO_ErrMsg As String) As Integer
        ' Rebuilt for each family: one INSERT ... SELECT per family.
        Dim strSQL As New System.Text.StringBuilder   'SQL文INSERT
        Dim ii As Integer = 0              '行index
        ' Failure code; only the line after the loop sets 0.
        MakeSqlWK_Denku = -255
        Try

            With strSQL

                ' The index values match Denku, so each pass picks its family in the Select below.
                For ii = 0 To 4 Step 1

                    ' Cleared before each statement so the previous family's SQL is not appended
                    ' to.
                    .Length = 0
                    .AppendLine("")
                    .AppendLine("INSERT INTO WLU44_TORIHIKI   ")

                    .AppendLine(" ( ")

                    .AppendLine(" TANID, ")
                    .AppendLine(" KAISYA_CD, ")
                    .AppendLine(" DENKU_CD, ")
                    .AppendLine(" DENKU_NM, ")

                    .AppendLine(" TRK_YMD, ")
                    .AppendLine(" MNT_YMD ")
                    .AppendLine(" ) ")
                    .AppendLine(" SELECT  ")

                    ' Terminal and company are written as literals on every seeded row, so the
                    ' later UPDATEs and the totals can find this terminal's rows.
                    .AppendLine(" '" & EscapeSql(FK01.gstrTanmatu) & "' AS TANID, ")
                    .AppendLine(" '" & EscapeSql(FK01.gstrKaiCd) & "' AS KAISYA_CD, ")
                    .AppendLine(" DENKU_CD,  ")
                    .AppendLine(" DENKU_NM, ")

                    ' Server time, not client time, stamps TRK_YMD and MNT_YMD; it is embedded as
                    ' a string literal.
                    .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS TRK_YMD, ")
                    .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS MNT_YMD ")

                    ' Codes and names come from C06_DENKU, so DENKU_NM on each work row is the
                    ' master's name for that code.
                    .AppendLine(" FROM C06_DENKU ")
                    .AppendLine(" WHERE ")
                    ' Range per family and mode. Example: Kake sales seed 510 to 513, Cash sales
                    ' 520 to 523, All sales 510 to 523. Kake receipts take 610 to 618 plus 660,
                    ' and Kake payments 310 to 318 plus 322.
                    Select Case ii

                        Case Denku.Uri

                            ' Codes are compared as text. The DEN_BNR_CD filter keeps codes of
                            ' other families out of the range.
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                                .AppendLine(" DEN_BNR_CD='5' AND")
                                .AppendLine(" DENKU_CD >= '510' AND")
                                .AppendLine(" DENKU_CD <= '523' AND ")

                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                    .AppendLine(" DEN_BNR_CD='5' AND")
                                    .AppendLine(" DENKU_CD >= '510' AND")
                                    .AppendLine(" DENKU_CD <= '513' AND")

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                    .AppendLine(" DEN_BNR_CD='5' AND")
                                    .AppendLine(" DENKU_CD >= '520' AND")
                                    .AppendLine(" DENKU_CD <= '523' AND ")

                                End If

                            End If


                        Case Denku.Nyu

                            ' All mode takes 610 to 660, a wider range than Kake, which uses 610
                            ' to 618 and 660 only.
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                                .AppendLine(" DEN_BNR_CD='6' AND")
                                .AppendLine(" DENKU_CD >= '610' AND")
                                .AppendLine(" DENKU_CD <= '660' AND ")
                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                    .AppendLine(" DEN_BNR_CD='6' AND")
                                    ' The parentheses keep the OR inside the code test. Without
                                    ' them AND would bind first: the family test would then cover
                                    ' only the 610 to 618 part, and the company test only the 660
                                    ' part.
                                    .AppendLine(" ( (DENKU_CD >= '610' AND")
                                    .AppendLine(" DENKU_CD <= '618') OR ")
                                    .AppendLine(" DENKU_CD = '660') AND")

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                    ' Cash mode seeds no receipt rows; Continue For skips the
                                    ' INSERT for this family.
                                    Continue For

                                End If
                            End If

                        ' Purchases use the same split as sales: 110 to 113 for Kake, 120 to 123
                        ' for Cash, and 110 to 123 for All.
                        Case Denku.Sir

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                                .AppendLine(" DEN_BNR_CD='1' AND")
                                .AppendLine(" DENKU_CD >= '110' AND")
                                .AppendLine(" DENKU_CD <= '123' AND ")
                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                    .AppendLine(" DEN_BNR_CD='1' AND")
                                    .AppendLine(" DENKU_CD >= '110' AND")
                                    .AppendLine(" DENKU_CD <= '113' AND ")

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then

                                    .AppendLine(" DEN_BNR_CD='1' AND")
                                    .AppendLine(" DENKU_CD >= '120' AND")
                                    .AppendLine(" DENKU_CD <= '123' AND ")
                                End If
                            End If


                        Case Denku.Sha

                            ' All payments take 310 to 322. Kake takes 310 to 318 plus 322,
                            ' bracketed the same way as receipts.
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                                .AppendLine(" DEN_BNR_CD='3' AND")
                                .AppendLine(" DENKU_CD >= '310' AND")
                                .AppendLine(" DENKU_CD <= '322' AND ")

                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                    .AppendLine(" DEN_BNR_CD='3' AND")
                                    .AppendLine(" ( (DENKU_CD >= '310' AND")
                                    .AppendLine(" DENKU_CD <= '318') OR ")
                                    .AppendLine(" DENKU_CD = '322') AND")

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                    Continue For

                                End If

                            End If


                        ' Stock movements are seeded the same way in every mode.
                        Case Denku.Nyusyu

                            .AppendLine(" DEN_BNR_CD='7' AND")
                            .AppendLine(" DENKU_CD >= '710' AND")
                            .AppendLine(" DENKU_CD <= '713' AND ")

                    End Select

                    ' The company filter closes the WHERE, so every branch above must end its
                    ' condition with AND.
                    .AppendLine(" KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "'  ")

                    ' Any result other than 0 is treated as failure; Exit Function leaves the
                    ' return value at -255.
                    If FK01.gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then

                        '# 取引日計表ワークテーブル更新失敗 #
                        PO_ErrMsg = "取引日計表ワークの更新に失敗しました。(伝区)"
                        Exit Function

                    End If

                Next ii

            End With
            ' Reached only when every INSERT returned 0. A family skipped in Cash mode counts as
            ' done.
            MakeSqlWK_Denku = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' Fills SUM_ZEIOFF for family PI_Denku, one UPDATE per slip code. Each UPDATE targets the row
    ''' whose DENKU_CD equals strDENKU_CD for this terminal, so the code filtered in the subquery
    ''' and strDENKU_CD must be set together in every case.
    ''' </summary>
    Private Function MakeSqlWK_KIN(ByVal PI_Denku As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder   'SQL文INSERT
        MakeSqlWK_KIN = -255
        ' Code of the work row to update. It is set in the same case that adds the slip filter and
        ' is used in the final WHERE.
        Dim strDENKU_CD As String = ""
        Dim cntr As Integer = 0
        ' Last index for the family and mode. Example: All sales run 0 to 9, but only 0 to 7 have
        ' a case, so 8 and 9 reach Case Else and jump past the UPDATE.
        Dim cntrMax As Integer = 0

        Try


            With strSQL


                ' cntrMax is the last loop index for the family and mode.
                Select Case PI_Denku

                    Case Denku.Uri

                        If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                            cntrMax = 9 '0から9までループ

                        Else
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                ' Kake sales: indexes 0 to 3 build statements for 510 to 513,
                                ' while 4 and 5 reach Case Else and are skipped.
                                cntrMax = 5 '0から5までループ


                            ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                ' Cash sales: indexes 0 to 3 map to 520 to 523.
                                cntrMax = 3 '0から3までループ

                            End If
                        End If


                    Case Denku.Nyu

                        If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                            ' All and Kake receipts both run seven indexes, for 612, 613, 610,
                            ' 614, 611, 617 and 618.
                            cntrMax = 6 '0から6までループ
                        Else
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                cntrMax = 6 '0から6までループ

                            ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                cntrMax = 0 '0から0までループ

                            End If

                        End If

                    Case Denku.Sir

                        If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                            ' All purchases: indexes 0 to 7 cover 110 to 113 and 120 to 123, and
                            ' every index has a case.
                            cntrMax = 7 '0から7までループ

                        Else
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                ' Kake and Cash purchases each use four indexes.
                                cntrMax = 3 '0から3までループ

                            ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                cntrMax = 3 '0から3までループ

                            End If

                        End If

                    Case Denku.Sha

                        If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                            ' Payments use seven indexes in All and Kake mode, in the order 312,
                            ' 313, 310, 314, 317, 311, 318.
                            cntrMax = 6 '0から6までループ
                        Else
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                cntrMax = 6 '0から6までループ

                            ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                cntrMax = 0 '0から0までループ

                            End If

                        End If

                    Case Denku.Nyusyu
                        ' Stock uses four indexes in every mode: 710 (713 lines with SUR below
                        ' zero), 711, 713 (SUR above zero) and 712.
                        cntrMax = 3 '0から3までループ


                End Select

                ' A cntrMax of 0 means there is nothing to update in this mode (Cash receipts and
                ' payments) and skips the loop.
                If cntrMax = 0 Then
                    GoTo lbl_MakeSqlWK_KIN_End


                End If

                ' One UPDATE per index. An index without a case jumps to the label before Next and
                ' runs no SQL.
                For cntr = 0 To cntrMax Step 1

                    ' Reset for each index so each UPDATE is built from scratch.
                    .Length = 0
                    .AppendLine("")
                    ' Only SUM_ZEIOFF is written here; SUM_ZEI is left to MakeSqlWK_ZEI.
                    .AppendLine("UPDATE WLU44_TORIHIKI SET   ")
                    .AppendLine("WLU44_TORIHIKI.SUM_ZEIOFF = ")
                    ' ISNULL turns "no matching slips" into 0, so the row shows zero rather than
                    ' NULL; CDec in PrintDataSetting relies on this.
                    .AppendLine("ISNULL(( ")
                    .AppendLine(" SELECT ")
                    .AppendLine(" SUM(ZEIOFF) AS ZEIOFF ")
                    .AppendLine(" FROM  ")

                    Select Case PI_Denku

                        Case Denku.Uri
                            ' Header and body are joined on DATA_NO and KAISYA_CD. Header columns
                            ' carry the date, office and posting filters, and body columns carry
                            ' the slip code.
                            .AppendLine(" D11_URI_HD AS D11  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D12_URI_BD AS D12 ON ")
                            .AppendLine(" D11.DATA_NO = D12.DATA_NO AND  ")
                            .AppendLine(" D11.KAISYA_CD = D12.KAISYA_CD ")


                        Case Denku.Nyu
                            .AppendLine(" D71_NYUKN_HD AS D71  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D72_NYUKN_BD AS D72 ON ")
                            .AppendLine(" D71.DATA_NO = D72.DATA_NO AND  ")
                            .AppendLine(" D71.KAISYA_CD = D72.KAISYA_CD ")


                        Case Denku.Sir
                            .AppendLine(" D31_SIR_HD AS D31  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D32_SIR_BD AS D32 ON ")
                            .AppendLine(" D31.DATA_NO = D32.DATA_NO AND  ")
                            .AppendLine(" D31.KAISYA_CD = D32.KAISYA_CD ")


                        Case Denku.Sha
                            .AppendLine(" D81_SHA_HD AS D81  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D82_SHA_BD AS D82 ON ")
                            .AppendLine(" D81.DATA_NO = D82.DATA_NO AND  ")
                            .AppendLine(" D81.KAISYA_CD = D82.KAISYA_CD ")


                        Case Denku.Nyusyu
                            .AppendLine(" D41_NYUSYU_HD AS D41  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D42_NYUSYU_BD AS D42 ON ")
                            .AppendLine(" D41.DATA_NO = D42.DATA_NO AND  ")
                            .AppendLine(" D41.KAISYA_CD = D42.KAISYA_CD ")


                    End Select

                    .AppendLine(" WHERE ")

                    Select Case PI_Denku


                        Case Denku.Uri
                            ' Sales and purchases count only slips with KEIJO_FL = 1; receipts,
                            ' payments and stock movements have no such filter.
                            .AppendLine(" D11.KEIJO_FL = " & 1 & " AND ")
                            ' An empty date adds no bound. FncErrCheck rejects empty dates, so
                            ' runs started from SubF10Syori always carry both bounds.
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D11.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D11.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            ' An empty JigyouCd adds no office filter, so all offices are summed.
                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D11.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If


                        Case Denku.Nyu
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D71.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D71.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D71.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If


                        Case Denku.Sir
                            .AppendLine(" D31.KEIJO_FL = " & 1 & " AND ")
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D31.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D31.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D31.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If

                        Case Denku.Sha
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D81.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D81.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D81.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If


                        Case Denku.Nyusyu
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D41.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D41.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D41.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If


                    End Select

                    Select Case PI_Denku

                        Case Denku.Uri

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                                Select Case cntr

                                    Case 0
                                        ' Each case adds the slip-code test and then the company
                                        ' test, which closes the subquery's WHERE. That is why
                                        ' every filter added above ends with AND.
                                        .AppendLine(" D12.DENKU_CD='510' AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "510"

                                    Case 1
                                        .AppendLine(" D12.DENKU_CD='511' AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "511"

                                    Case 2
                                        .AppendLine(" D12.DENKU_CD='512' AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "512"

                                    Case 3
                                        .AppendLine(" D12.DENKU_CD='513' AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "513"
                                    Case 4
                                        .AppendLine(" D12.DENKU_CD='520' AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        ' Example: in All mode index 4 sums D12 lines coded 520
                                        ' and writes the total to the work row 520 seeded by
                                        ' MakeSqlWK_Denku.
                                        strDENKU_CD = "520"

                                    Case 5
                                        .AppendLine(" D12.DENKU_CD='521' AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "521"
                                    Case 6
                                        .AppendLine(" D12.DENKU_CD='522' AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "522"
                                    Case 7
                                        .AppendLine(" D12.DENKU_CD='523' AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "523"

                                    Case Else
                                        GoTo lbl_MakeSqlWK_KIN_Next

                                End Select

                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then

                                    Select Case cntr

                                        Case 0
                                            .AppendLine(" D12.DENKU_CD='510' AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "510"

                                        Case 1
                                            .AppendLine(" D12.DENKU_CD='511' AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "511"

                                        Case 2
                                            .AppendLine(" D12.DENKU_CD='512' AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "512"

                                        Case 3
                                            .AppendLine(" D12.DENKU_CD='513' AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "513"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_KIN_Next

                                    End Select

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                    Select Case cntr

                                        Case 0
                                            .AppendLine(" D12.DENKU_CD='520' AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "520"

                                        Case 1
                                            .AppendLine(" D12.DENKU_CD='521' AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "521"

                                        Case 2
                                            .AppendLine(" D12.DENKU_CD='522' AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "522"

                                        Case 3
                                            .AppendLine(" D12.DENKU_CD='523' AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            ' No Case Else is needed here, because Cash sales stop
                                            ' at index 3.
                                            strDENKU_CD = "523"
                                    End Select


                                End If

                            End If

                        Case Denku.Nyu

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                                Select Case cntr

                                    Case 0
                                        ' The index order 612, 613, 610, 614, 611, 617, 618 does
                                        ' not affect the result, because each index writes only
                                        ' its own row.
                                        .AppendLine(" D72.DENKU_CD='612' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "612"

                                    Case 1
                                        .AppendLine(" D72.DENKU_CD='613' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "613"

                                    Case 2
                                        .AppendLine(" D72.DENKU_CD='610' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "610"

                                    Case 3
                                        .AppendLine(" D72.DENKU_CD='614' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "614"
                                    Case 4
                                        .AppendLine(" D72.DENKU_CD='611' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "611"

                                    Case 5
                                        .AppendLine(" D72.DENKU_CD='617' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "617"
                                    Case 6
                                        .AppendLine(" D72.DENKU_CD='618' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "618"


                                    Case Else
                                        GoTo lbl_MakeSqlWK_KIN_Next

                                End Select
                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then

                                    Select Case cntr

                                        Case 0
                                            .AppendLine(" D72.DENKU_CD='612' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "612"

                                        Case 1
                                            .AppendLine(" D72.DENKU_CD='613' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "613"

                                        Case 2
                                            .AppendLine(" D72.DENKU_CD='610' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "610"

                                        Case 3
                                            .AppendLine(" D72.DENKU_CD='614' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "614"
                                        Case 4
                                            .AppendLine(" D72.DENKU_CD='611' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "611"

                                        Case 5
                                            .AppendLine(" D72.DENKU_CD='617' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "617"
                                        Case 6
                                            .AppendLine(" D72.DENKU_CD = '618'  AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "618"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_KIN_Next

                                    End Select

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then

                                End If

                            End If

                        Case Denku.Sir

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                                Select Case cntr

                                    Case 0
                                        .AppendLine(" D32.DENKU_CD='110' AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        ' Purchase codes are written to rows of the same code, one
                                        ' index per code.
                                        strDENKU_CD = "110"

                                    Case 1
                                        .AppendLine(" D32.DENKU_CD='111' AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "111"

                                    Case 2
                                        .AppendLine(" D32.DENKU_CD='112' AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "112"

                                    Case 3
                                        .AppendLine(" D32.DENKU_CD='113' AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "113"
                                    Case 4
                                        .AppendLine(" D32.DENKU_CD='120' AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "120"

                                    Case 5
                                        .AppendLine(" D32.DENKU_CD='121' AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "121"
                                    Case 6
                                        .AppendLine(" D32.DENKU_CD='122' AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "122"
                                    Case 7
                                        .AppendLine(" D32.DENKU_CD='123' AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "123"

                                    Case Else
                                        GoTo lbl_MakeSqlWK_KIN_Next

                                End Select

                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then

                                    Select Case cntr

                                        Case 0
                                            .AppendLine(" D32.DENKU_CD='110' AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "110"

                                        Case 1
                                            .AppendLine(" D32.DENKU_CD='111' AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "111"

                                        Case 2
                                            .AppendLine(" D32.DENKU_CD='112' AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "112"

                                        Case 3
                                            .AppendLine(" D32.DENKU_CD='113' AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "113"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_KIN_Next

                                    End Select

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                    Select Case cntr

                                        Case 0
                                            .AppendLine(" D32.DENKU_CD='120' AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "120"

                                        Case 1
                                            .AppendLine(" D32.DENKU_CD='121' AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "121"

                                        Case 2
                                            .AppendLine(" D32.DENKU_CD='122' AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "122"


                                        Case 3
                                            .AppendLine(" D32.DENKU_CD='123' AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "123"


                                    End Select

                                End If

                            End If


                        Case Denku.Sha

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                                Select Case cntr

                                    Case 0
                                        .AppendLine(" D82.DENKU_CD='312' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        ' Payments mirror receipts: one index per code, written to
                                        ' the row of that code.
                                        strDENKU_CD = "312"

                                    Case 1
                                        .AppendLine(" D82.DENKU_CD='313' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "313"

                                    Case 2
                                        .AppendLine(" D82.DENKU_CD='310' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "310"

                                    Case 3
                                        .AppendLine(" D82.DENKU_CD='314' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "314"

                                    Case 4
                                        .AppendLine(" D82.DENKU_CD='317' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "317"
                                    Case 5
                                        .AppendLine(" D82.DENKU_CD='311' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "311"

                                    Case 6
                                        .AppendLine(" D82.DENKU_CD='318' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "318"

                                    Case Else
                                        GoTo lbl_MakeSqlWK_KIN_Next

                                End Select
                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then

                                    Select Case cntr

                                        Case 0
                                            .AppendLine(" D82.DENKU_CD='312' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "312"

                                        Case 1
                                            .AppendLine(" D82.DENKU_CD='313' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "313"

                                        Case 2
                                            .AppendLine(" D82.DENKU_CD='310' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "310"

                                        Case 3
                                            .AppendLine(" D82.DENKU_CD='314' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "314"

                                        Case 4
                                            .AppendLine(" D82.DENKU_CD='317' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "317"
                                        Case 5
                                            .AppendLine(" D82.DENKU_CD='311' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "311"

                                        Case 6
                                            .AppendLine(" D82.DENKU_CD='318' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "318"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_KIN_Next

                                    End Select

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then

                                End If

                            End If

                        Case Denku.Nyusyu

                            Select Case cntr

                                Case 0
                                    .AppendLine(" D42.DENKU_CD='713' AND")
                                    ' Stock adjustments (713) are split by quantity sign: lines
                                    ' with SUR < 0 go to row 710 and lines with SUR > 0 stay in
                                    ' row 713; lines with SUR = 0 go to neither.
                                    .AppendLine(" D42.SUR < 0 AND ")
                                    .AppendLine(" D41.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                    ' Filters code 713 but writes row 710.
                                    strDENKU_CD = "710"

                                Case 1
                                    .AppendLine(" D42.DENKU_CD='711' AND")
                                    .AppendLine(" D41.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                    ' 711 is summed as a whole, with no SUR test.
                                    strDENKU_CD = "711"


                                Case 2
                                    .AppendLine(" D42.DENKU_CD='713' AND")
                                    .AppendLine(" D42.SUR > 0 AND ")
                                    .AppendLine(" D41.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                    ' Lines of 713 with SUR above zero stay in row 713. Together
                                    ' with index 0, this splits one slip code over two rows.
                                    strDENKU_CD = "713"

                                Case 3
                                    .AppendLine(" D42.DENKU_CD='712' AND")
                                    .AppendLine(" D41.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                    ' 712 is the last index; the sign change below also applies to
                                    ' it.
                                    strDENKU_CD = "712"

                                Case Else
                                    GoTo lbl_MakeSqlWK_KIN_Next

                            End Select

                    End Select


                    ' The single-code filter above keeps GROUP BY to at most one row, as the
                    ' scalar subquery in SET requires.
                    .AppendLine(" GROUP BY ")

                    Select Case PI_Denku

                        Case Denku.Uri
                            ' Grouped by the single filtered code, so the subquery returns one row
                            ' when matching lines exist and none when they do not.
                            .AppendLine(" DENKU_CD ")


                        Case Denku.Nyu
                            .AppendLine(" DENKU_CD ")

                        Case Denku.Sir
                            .AppendLine(" DENKU_CD ")


                        Case Denku.Sha
                            .AppendLine(" DENKU_CD ")


                        Case Denku.Nyusyu
                            .AppendLine("D42.DENKU_CD ")

                    End Select


                    ' A subquery that returns no row yields NULL, and ISNULL replaces it with 0
                    ' before any sign change below. Example: no 712 lines in range gives 0, and 0
                    ' * -1 stays 0.
                    .AppendLine(" ),0) ")

                    ' PI_Denku 4 is Denku.Nyusyu. Indexes 0, 2 and 3 (rows 710, 713 and 712) are
                    ' negated, 711 is not. Example: a sum of -5000 for 713 lines with SUR < 0 is
                    ' written to row 710 as 5000, and a sum of 3000 for 712 becomes -3000.
                    If PI_Denku = Denku.Nyusyu Then
                        Select Case cntr

                            Case 0
                                .AppendLine(" * -1")

                            Case 2
                                .AppendLine(" * -1")

                            Case 3
                                .AppendLine(" * -1")

                        End Select

                    End If

                    ' The work-table row is matched by DENKU_CD and TANID.
                    .AppendLine(" WHERE ")

                    Select Case PI_Denku

                        Case Denku.Uri
                            ' strDENKU_CD comes only from the literals set above, not from user
                            ' input, so it is embedded without EscapeSql.
                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND")


                        Case Denku.Nyu
                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND")


                        Case Denku.Sir
                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND")


                        Case Denku.Sha
                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND")

                        Case Denku.Nyusyu
                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND")


                    End Select

                    ' TANID limits the UPDATE to this terminal's rows, the same key the DELETE in
                    ' FncMakeWkTbl_1 used.
                    .AppendLine(" WLU44_TORIHIKI.TANID = '" & EscapeSql(FK01.gstrTanmatu) & "' ")

                    If FK01.gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then

                        '# 取引日計表ワークテーブル更新失敗 #
                        PO_ErrMsg = "取引日計表ワークの更新に失敗しました。(取引金額)"
                        ' Exit Function skips the remaining indexes and leaves the return value at
                        ' -255, and FncMakeWkTbl_1 then stops the run.
                        Exit Function

                    End If

' Jump target for indexes with no case; placed just before Next so the loop continues.
lbl_MakeSqlWK_KIN_Next:
                Next cntr
            End With
' Reached after the loop or by the early jump for cntrMax 0; both paths return 0.
lbl_MakeSqlWK_KIN_End:
            MakeSqlWK_KIN = 0


        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' Fills SUM_ZEI for family PI_Denku. Sales and purchases write their whole group's tax into the
    ''' base rows 510/520 and 110/120 in one UPDATE each; receipts, payments and stock update one
    ''' row per code, as MakeSqlWK_KIN does.
    ''' </summary>
    Private Function MakeSqlWK_ZEI(ByVal PI_Denku As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder   'SQL文INSERT
        ' Failure code until the end label is reached.
        MakeSqlWK_ZEI = -255
        ' Work row that receives SUM_ZEI. For sales and purchases it is the group's base row.
        Dim strDENKU_CD As String = ""
        Dim cntr As Integer = 0
        Dim cntrMax As Integer = 0

        Try

            With strSQL


                Select Case PI_Denku
                    Case Denku.Uri

                        If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                            ' Two indexes for All (credit group into 510, cash group into 520),
                            ' one for Kake or Cash.
                            cntrMax = 1 '0から1までループ

                        Else
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                ' Kake sales need one index, for row 510, and Cash sales one, for
                                ' row 520.
                                cntrMax = 0 '0から0までループ

                            ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                cntrMax = 0 '0から0までループ

                            End If
                        End If


                    Case Denku.Nyu
                        If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                            ' Receipts in All and Kake mode use the same seven codes as the amount
                            ' pass.
                            cntrMax = 6 '0から6までループ
                        Else
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                cntrMax = 6 '0から6までループ

                            ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                ' Cash mode updates no receipt tax; the jump returns 0. Unlike
                                ' MakeSqlWK_KIN, a cntrMax of 0 still runs index 0 once, so this
                                ' family has to leave by jumping.
                                GoTo lbl_MakeSqlWK_ZEI_End

                            End If

                        End If

                    Case Denku.Sir

                        If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                            ' Purchases work like sales: two indexes in All mode for rows 110 and
                            ' 120, and one in Kake or Cash mode.
                            cntrMax = 1 '0から1までループ

                        Else
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                cntrMax = 0 '0から0までループ


                            ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                cntrMax = 0 '0から0までループ

                            End If

                        End If

                    Case Denku.Sha

                        If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then
                            cntrMax = 6 '0から6までループ

                        Else
                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then
                                cntrMax = 6 '0から6までループ


                            ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                GoTo lbl_MakeSqlWK_ZEI_End

                            End If

                        End If

                    Case Denku.Nyusyu
                        ' Stock uses the same four indexes and code mapping as the amount pass.
                        cntrMax = 3 '0から3までループ

                End Select

                ' Each index builds one UPDATE. An index without a case jumps to the label before
                ' Next.
                For cntr = 0 To cntrMax Step 1

                    .Length = 0
                    .AppendLine("")
                    .AppendLine("UPDATE WLU44_TORIHIKI SET   ")
                    ' Only SUM_ZEI is written here, so the amounts written by MakeSqlWK_KIN stay
                    ' as they are.
                    .AppendLine("WLU44_TORIHIKI.SUM_ZEI = ")
                    .AppendLine("ISNULL(( ")
                    .AppendLine(" SELECT ")
                    '行毎判定
                    Select Case PI_Denku

                        Case Denku.Uri
                            ' With per-row tax on, the per-line ZEI column is summed; otherwise
                            ' IKKATUZEI. Only sales and purchases have this choice; the other
                            ' families always sum ZEI.
                            If MDL_LU44_Main.m_Joken.GyoZei Then
                                .AppendLine(" SUM(ZEI) AS ZEI ")

                            Else
                                .AppendLine(" SUM(IKKATUZEI) AS ZEI ")

                            End If

                        Case Denku.Nyu
                            .AppendLine(" SUM(ZEI) AS ZEI ")

                        Case Denku.Sir
                            If MDL_LU44_Main.m_Joken.GyoZei Then
                                .AppendLine(" SUM(ZEI) AS ZEI ")

                            Else
                                .AppendLine(" SUM(IKKATUZEI) AS ZEI ")

                            End If

                        Case Denku.Sha
                            .AppendLine(" SUM(ZEI) AS ZEI ")

                        Case Denku.Nyusyu
                            .AppendLine(" SUM(ZEI) AS ZEI ")

                    End Select

                    .AppendLine(" FROM  ")

                    Select Case PI_Denku

                        Case Denku.Uri
                            ' Same joins as the amount pass, so the amount and tax of a row are
                            ' drawn from the same kind of slips.
                            .AppendLine(" D11_URI_HD AS D11  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D12_URI_BD AS D12 ON ")
                            .AppendLine(" D11.DATA_NO = D12.DATA_NO AND  ")
                            .AppendLine(" D11.KAISYA_CD = D12.KAISYA_CD ")


                        Case Denku.Nyu
                            .AppendLine(" D71_NYUKN_HD AS D71  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D72_NYUKN_BD AS D72 ON ")
                            .AppendLine(" D71.DATA_NO = D72.DATA_NO AND  ")
                            .AppendLine(" D71.KAISYA_CD = D72.KAISYA_CD ")


                        Case Denku.Sir
                            .AppendLine(" D31_SIR_HD AS D31  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D32_SIR_BD AS D32 ON ")
                            .AppendLine(" D31.DATA_NO = D32.DATA_NO AND  ")
                            .AppendLine(" D31.KAISYA_CD = D32.KAISYA_CD ")


                        Case Denku.Sha
                            .AppendLine(" D81_SHA_HD AS D81  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D82_SHA_BD AS D82 ON ")
                            .AppendLine(" D81.DATA_NO = D82.DATA_NO AND  ")
                            .AppendLine(" D81.KAISYA_CD = D82.KAISYA_CD ")


                        Case Denku.Nyusyu
                            .AppendLine(" D41_NYUSYU_HD AS D41  ")
                            .AppendLine(" INNER JOIN ")
                            .AppendLine(" D42_NYUSYU_BD AS D42 ON ")
                            .AppendLine(" D41.DATA_NO = D42.DATA_NO AND  ")
                            .AppendLine(" D41.KAISYA_CD = D42.KAISYA_CD ")
                    End Select

                    .AppendLine(" WHERE ")
                    Select Case PI_Denku


                        Case Denku.Uri
                            ' Same header filters as MakeSqlWK_KIN: posting flag, date range and
                            ' office.
                            .AppendLine(" D11.KEIJO_FL = " & 1 & " AND ")
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D11.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D11.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D11.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If


                        Case Denku.Nyu
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D71.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D71.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D71.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If


                        Case Denku.Sir
                            .AppendLine(" D31.KEIJO_FL = " & 1 & " AND ")
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D31.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D31.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D31.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If

                        Case Denku.Sha
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D81.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D81.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D81.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If


                        Case Denku.Nyusyu
                            If MDL_LU44_Main.m_Joken.DenYmdFr <> "" Then
                                .AppendLine(" D41.DEN_YMD >='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdFr) & "' AND ")
                            End If
                            If MDL_LU44_Main.m_Joken.DenYmdTo <> "" Then
                                .AppendLine(" D41.DEN_YMD <='" & EscapeSql(MDL_LU44_Main.m_Joken.DenYmdTo) & "' AND ")
                            End If

                            If MDL_LU44_Main.m_Joken.JigyouCd <> "" Then
                                .AppendLine(" D41.JIGYOU_CD = '" & EscapeSql(MDL_LU44_Main.m_Joken.JigyouCd) & "' AND ")
                            End If


                    End Select

                    Select Case PI_Denku

                        Case Denku.Uri

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                                Select Case cntr

                                    Case 0
                                        ' The IN list spans several codes, including 961 and 991,
                                        ' which have no row of their own; all their tax lands in
                                        ' row 510. Example: tax of 800 on 510 and -50 on 511 puts
                                        ' 750 in row 510, and row 511's tax is not set by this
                                        ' method.
                                        .AppendLine(" D12.DENKU_CD IN ('510','511','512','961','991','513') AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "510"

                                    Case 1
                                        ' Row 520 takes the tax of 520 to 523 plus 971, so rows
                                        ' 521 to 523 get no SUM_ZEI from this method, just as 511
                                        ' to 513 get none.
                                        .AppendLine(" D12.DENKU_CD IN ('520','521','522','971','523') AND")
                                        .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "520"

                                    Case Else
                                        GoTo lbl_MakeSqlWK_ZEI_Next

                                End Select

                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then

                                    Select Case cntr

                                        Case 0
                                            ' Kake mode uses the same IN list as All mode's index
                                            ' 0.
                                            .AppendLine(" D12.DENKU_CD IN ('510','511','512','961','991','513') AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "510"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_ZEI_Next

                                    End Select

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                    Select Case cntr

                                        Case 0
                                            ' Cash mode uses the same IN list as All mode's index
                                            ' 1.
                                            .AppendLine(" D12.DENKU_CD IN ('520','521','522','971','523') AND")
                                            .AppendLine(" D11.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "520"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_ZEI_Next

                                    End Select

                                End If

                            End If

                        Case Denku.Nyu

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                                Select Case cntr

                                    Case 0
                                        ' Receipts keep one code per index, so each receipt row
                                        ' gets the tax of its own code.
                                        .AppendLine(" D72.DENKU_CD='612' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "612"

                                    Case 1
                                        .AppendLine(" D72.DENKU_CD='613' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "613"

                                    Case 2
                                        .AppendLine(" D72.DENKU_CD='610' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "610"

                                    Case 3
                                        .AppendLine(" D72.DENKU_CD='614' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "614"
                                    Case 4
                                        .AppendLine(" D72.DENKU_CD='611' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "611"

                                    Case 5
                                        .AppendLine(" D72.DENKU_CD='617' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "617"
                                    Case 6
                                        .AppendLine(" D72.DENKU_CD='618' AND")
                                        .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "618"


                                    Case Else
                                        GoTo lbl_MakeSqlWK_ZEI_Next

                                End Select
                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then

                                    Select Case cntr

                                        Case 0
                                            .AppendLine(" D72.DENKU_CD='612' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "612"

                                        Case 1
                                            .AppendLine(" D72.DENKU_CD='613' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "613"

                                        Case 2
                                            .AppendLine(" D72.DENKU_CD='610' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "610"

                                        Case 3
                                            .AppendLine(" D72.DENKU_CD='614' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "614"
                                        Case 4
                                            .AppendLine(" D72.DENKU_CD='611' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "611"

                                        Case 5
                                            .AppendLine(" D72.DENKU_CD='617' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "617"
                                        Case 6
                                            .AppendLine(" D72.DENKU_CD='618' AND")
                                            .AppendLine(" D71.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "618"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_ZEI_Next

                                    End Select

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then

                                End If

                            End If

                        Case Denku.Sir

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                                Select Case cntr

                                    Case 0
                                        ' Purchases follow the same pattern: row 110 takes the
                                        ' credit codes plus 965 and 995, and row 120 below takes
                                        ' the cash codes plus 975.
                                        .AppendLine("  D32.DENKU_CD IN ('110','111','112','113','965','995') AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "110"

                                    Case 1
                                        ' Row 120 collects the cash-purchase group: 120 to 123 and
                                        ' 975.
                                        .AppendLine(" D32.DENKU_CD IN ('120','121','122','123','975') AND")
                                        .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "120"

                                    Case Else
                                        GoTo lbl_MakeSqlWK_ZEI_Next

                                End Select

                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then

                                    Select Case cntr

                                        Case 0
                                            .AppendLine("  D32.DENKU_CD IN ('110','111','112','113','965','995') AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "110"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_ZEI_Next

                                    End Select

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then
                                    Select Case cntr

                                        Case 0
                                            .AppendLine(" D32.DENKU_CD IN ('120','121','122','123','975') AND")
                                            .AppendLine(" D31.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "120"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_ZEI_Next

                                    End Select

                                End If
                            End If

                        Case Denku.Sha

                            If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.All Then

                                Select Case cntr

                                    Case 0
                                        ' Payments, like receipts, write tax code by code.
                                        .AppendLine(" D82.DENKU_CD='312' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "312"

                                    Case 1
                                        .AppendLine(" D82.DENKU_CD='313' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "313"

                                    Case 2
                                        .AppendLine(" D82.DENKU_CD='310' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "310"

                                    Case 3
                                        .AppendLine(" D82.DENKU_CD='314' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "314"
                                    Case 4
                                        .AppendLine(" D82.DENKU_CD='317' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "317"

                                    Case 5
                                        .AppendLine(" D82.DENKU_CD='311' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "311"
                                    Case 6
                                        .AppendLine(" D82.DENKU_CD='318' AND")
                                        .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                        strDENKU_CD = "318"

                                    Case Else
                                        GoTo lbl_MakeSqlWK_ZEI_Next

                                End Select
                            Else
                                If MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Kake Then

                                    Select Case cntr

                                        Case 0
                                            .AppendLine(" D82.DENKU_CD='312' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "312"

                                        Case 1
                                            .AppendLine(" D82.DENKU_CD='313' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "313"

                                        Case 2
                                            .AppendLine(" D82.DENKU_CD='310' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "310"

                                        Case 3
                                            .AppendLine(" D82.DENKU_CD='314' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "314"
                                        Case 4
                                            .AppendLine(" D82.DENKU_CD='317' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "317"

                                        Case 5
                                            .AppendLine(" D82.DENKU_CD='311' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "311"
                                        Case 6
                                            .AppendLine(" D82.DENKU_CD='318' AND")
                                            .AppendLine(" D81.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                            strDENKU_CD = "318"

                                        Case Else
                                            GoTo lbl_MakeSqlWK_ZEI_Next

                                    End Select

                                ElseIf MDL_LU44_Main.m_Joken.Torihiki = MDL_LU44_001.enmJokenTorihiki.Cash Then

                                End If

                            End If


                        Case Denku.Nyusyu

                            Select Case cntr

                                Case 0
                                    ' Same split as the amount pass: 713 lines with SUR below zero
                                    ' go to row 710, and lines with SUR of zero go to no row.
                                    .AppendLine(" D42.DENKU_CD='713' AND")
                                    .AppendLine(" D42.SUR < 0 AND ")
                                    .AppendLine(" D41.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                    strDENKU_CD = "710"

                                Case 1
                                    .AppendLine(" D42.DENKU_CD='711' AND")
                                    .AppendLine(" D41.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                    strDENKU_CD = "711"


                                Case 2
                                    .AppendLine(" D42.DENKU_CD='713' AND")
                                    .AppendLine(" D42.SUR > 0 AND ")
                                    .AppendLine(" D41.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                    strDENKU_CD = "713"

                                Case 3
                                    .AppendLine(" D42.DENKU_CD='712' AND")
                                    .AppendLine(" D41.KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "' ")
                                    strDENKU_CD = "712"

                                Case Else
                                    GoTo lbl_MakeSqlWK_ZEI_Next

                            End Select

                    End Select


                    ' No GROUP BY here, unlike MakeSqlWK_KIN: grouping an IN list by code would
                    ' return several rows to the scalar subquery.
                    .AppendLine(" ),0) ")

                    ' Same negation as the amount pass, so amount and tax keep matching signs on
                    ' stock rows.
                    If PI_Denku = Denku.Nyusyu Then
                        Select Case cntr

                            Case 0
                                .AppendLine(" * -1")
                            Case 2
                                .AppendLine(" * -1")
                            Case 3
                                .AppendLine(" * -1")

                        End Select

                    End If

                    .AppendLine(" WHERE ")

                    Select Case PI_Denku

                        Case Denku.Uri

                            ' strDENKU_CD is one of the literals above. With an IN list it is the
                            ' group's base code, so a single row receives the whole group's tax.
                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND ")

                        Case Denku.Nyu

                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND ")

                        Case Denku.Sir

                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND ")

                        Case Denku.Sha

                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND ")

                        Case Denku.Nyusyu


                            .AppendLine(" WLU44_TORIHIKI.DENKU_CD='" & strDENKU_CD & "' AND ")


                    End Select

                    ' Same terminal key as the amount pass.
                    .AppendLine("WLU44_TORIHIKI.TANID = '" & EscapeSql(FK01.gstrTanmatu) & "' ")

                    If FK01.gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then

                        '# 取引日計表ワークテーブル更新失敗 #
                        PO_ErrMsg = "取引日計表ワークの更新に失敗しました。(消費税額)"
                        ' Exit Function leaves -255 and skips the remaining indexes.
                        Exit Function

                    End If

' Jump target for indexes without a case.
lbl_MakeSqlWK_ZEI_Next:
                Next cntr
            End With
' Also reached by the Cash-mode jumps for receipts and payments, so those calls return 0 without
' running any SQL.
lbl_MakeSqlWK_ZEI_End:
            MakeSqlWK_ZEI = 0


        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' Inserts one total row for family PI_Denku by summing that family's work rows for this terminal.
    ''' The total rows use codes "5", "6", "1", "3" and "7"; as strings they sort before their
    ''' family's three-digit codes ("5" &lt; "510"), so a range like 510 to 523 never counts a total
    ''' row. Must run after the amount and tax passes. SUM skips NULL amounts and gives NULL if the
    ''' family has no rows.
    ''' </summary>
    Private Function MakeSqlWK_TOTAL(ByVal PI_Denku As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder   'SQL文INSERT
        ' Failure code; set to 0 only after the INSERT returns 0.
        MakeSqlWK_TOTAL = -255

        Try

            With strSQL

                ' One INSERT ... SELECT per call, chosen by family. Each reads back the rows the
                ' two update passes filled.
                Select Case PI_Denku

                    Case Denku.Uri

                        .Length = 0
                        .AppendLine("")
                        .AppendLine("INSERT INTO WLU44_TORIHIKI   ")

                        .AppendLine(" ( ")

                        .AppendLine(" TANID, ")
                        .AppendLine(" KAISYA_CD, ")
                        .AppendLine(" DENKU_CD, ")
                        .AppendLine(" DENKU_NM, ")
                        .AppendLine(" SUM_ZEIOFF, ")
                        .AppendLine(" SUM_ZEI, ")
                        .AppendLine(" TRK_YMD, ")
                        .AppendLine(" MNT_YMD ")
                        .AppendLine(" ) ")
                        .AppendLine(" SELECT  ")

                        .AppendLine(" '" & EscapeSql(FK01.gstrTanmatu) & "' AS TANID, ")
                        .AppendLine(" '" & EscapeSql(FK01.gstrKaiCd) & "' AS KAISYA_CD, ")
                        ' DENKU_CD of the total row; PrintDataSetting matches it as "5" after
                        ' Trim.
                        .AppendLine(" '5',  ")
                        .AppendLine(" '売上合計' , ")
                        ' Example: amounts of 80000, -5000 and 25000, with tax of 8000, unset and
                        ' 2000, give SUM_ZEIOFF 100000 and SUM_ZEI 10000, because SUM ignores the
                        ' unset (NULL) value.
                        .AppendLine(" SUM(SUM_ZEIOFF) AS SUM_ZEIOFF,  ")
                        .AppendLine(" SUM(SUM_ZEI) AS SUM_ZEI, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS TRK_YMD, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS MNT_YMD ")

                        .AppendLine(" FROM WLU44_TORIHIKI ")
                        .AppendLine(" WHERE ")
                        .AppendLine(" DENKU_CD >= '510' AND")
                        .AppendLine(" DENKU_CD <= '523' AND ")
                        ' The sum covers only this terminal's and this company's rows.
                        .AppendLine(" TANID ='" & EscapeSql(FK01.gstrTanmatu) & "'  AND ")
                        .AppendLine(" KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "'  ")
                    Case Denku.Nyu

                        .Length = 0
                        .AppendLine("")
                        .AppendLine("INSERT INTO WLU44_TORIHIKI   ")

                        .AppendLine(" ( ")

                        .AppendLine(" TANID, ")
                        .AppendLine(" KAISYA_CD, ")
                        .AppendLine(" DENKU_CD, ")
                        .AppendLine(" DENKU_NM, ")
                        .AppendLine(" SUM_ZEIOFF, ")
                        .AppendLine(" SUM_ZEI, ")
                        .AppendLine(" TRK_YMD, ")
                        .AppendLine(" MNT_YMD ")
                        .AppendLine(" ) ")
                        .AppendLine(" SELECT  ")

                        .AppendLine(" '" & EscapeSql(FK01.gstrTanmatu) & "' AS TANID, ")
                        .AppendLine(" '" & EscapeSql(FK01.gstrKaiCd) & "' AS KAISYA_CD, ")
                        ' Receipt total row "6", read back by PrintDataSetting's Case "6".
                        .AppendLine(" '6',  ")
                        .AppendLine(" '入金合計' , ")
                        .AppendLine(" SUM(SUM_ZEIOFF) AS SUM_ZEIOFF,  ")
                        .AppendLine(" SUM(SUM_ZEI) AS SUM_ZEI, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS TRK_YMD, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS MNT_YMD ")

                        .AppendLine(" FROM WLU44_TORIHIKI ")
                        .AppendLine(" WHERE ")
                        .AppendLine(" DENKU_CD >= '610' AND")
                        ' 610 to 660 covers every receipt row seeded for the mode, including 660.
                        .AppendLine(" DENKU_CD <= '660' AND ")
                        .AppendLine(" TANID ='" & EscapeSql(FK01.gstrTanmatu) & "'  AND ")
                        .AppendLine(" KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "'  ")


                    Case Denku.Sir
                        .Length = 0
                        .AppendLine("")
                        .AppendLine("INSERT INTO WLU44_TORIHIKI   ")

                        .AppendLine(" ( ")

                        .AppendLine(" TANID, ")
                        .AppendLine(" KAISYA_CD, ")
                        .AppendLine(" DENKU_CD, ")
                        .AppendLine(" DENKU_NM, ")
                        .AppendLine(" SUM_ZEIOFF, ")
                        .AppendLine(" SUM_ZEI, ")
                        .AppendLine(" TRK_YMD, ")
                        .AppendLine(" MNT_YMD ")
                        .AppendLine(" ) ")
                        .AppendLine(" SELECT  ")

                        .AppendLine(" '" & EscapeSql(FK01.gstrTanmatu) & "' AS TANID, ")
                        .AppendLine(" '" & EscapeSql(FK01.gstrKaiCd) & "' AS KAISYA_CD, ")
                        ' Purchase total "1". Its range of 110 to 123 covers both credit and cash
                        ' purchase rows, and only the rows seeded for the mode exist.
                        .AppendLine(" '1',  ")
                        .AppendLine(" '仕入合計' , ")
                        .AppendLine(" SUM(SUM_ZEIOFF) AS SUM_ZEIOFF,  ")
                        .AppendLine(" SUM(SUM_ZEI) AS SUM_ZEI, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS TRK_YMD, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS MNT_YMD ")

                        .AppendLine(" FROM WLU44_TORIHIKI ")
                        .AppendLine(" WHERE ")
                        .AppendLine(" DENKU_CD >= '110' AND")
                        .AppendLine(" DENKU_CD <= '123' AND ")
                        .AppendLine(" TANID ='" & EscapeSql(FK01.gstrTanmatu) & "'  AND ")
                        .AppendLine(" KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "'  ")


                    Case Denku.Sha
                        .Length = 0
                        .AppendLine("")
                        .AppendLine("INSERT INTO WLU44_TORIHIKI   ")

                        .AppendLine(" ( ")

                        .AppendLine(" TANID, ")
                        .AppendLine(" KAISYA_CD, ")
                        .AppendLine(" DENKU_CD, ")
                        .AppendLine(" DENKU_NM, ")
                        .AppendLine(" SUM_ZEIOFF, ")
                        .AppendLine(" SUM_ZEI, ")
                        .AppendLine(" TRK_YMD, ")
                        .AppendLine(" MNT_YMD ")
                        .AppendLine(" ) ")
                        .AppendLine(" SELECT  ")

                        .AppendLine(" '" & EscapeSql(FK01.gstrTanmatu) & "' AS TANID, ")
                        .AppendLine(" '" & EscapeSql(FK01.gstrKaiCd) & "' AS KAISYA_CD, ")
                        ' Payment total "3". The range of 310 to 322 also covers the 322 row
                        ' seeded in Kake and All mode.
                        .AppendLine(" '3',  ")
                        .AppendLine(" '支払合計' , ")
                        .AppendLine(" SUM(SUM_ZEIOFF) AS SUM_ZEIOFF,  ")
                        .AppendLine(" SUM(SUM_ZEI) AS SUM_ZEI, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS TRK_YMD, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS MNT_YMD ")

                        .AppendLine(" FROM WLU44_TORIHIKI ")
                        .AppendLine(" WHERE ")
                        .AppendLine(" DENKU_CD >= '310' AND")
                        .AppendLine(" DENKU_CD <= '322' AND")
                        .AppendLine(" TANID ='" & EscapeSql(FK01.gstrTanmatu) & "'  AND ")
                        .AppendLine(" KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "'  ")

                    ' The stock total sums rows after the sign changes of the update passes, so
                    ' "7" is the net of the negated 710, 712 and 713 rows and the unnegated 711
                    ' row.
                    Case Denku.Nyusyu

                        .Length = 0
                        .AppendLine("")
                        .AppendLine("INSERT INTO WLU44_TORIHIKI   ")

                        .AppendLine(" ( ")

                        .AppendLine(" TANID, ")
                        .AppendLine(" KAISYA_CD, ")
                        .AppendLine(" DENKU_CD, ")
                        .AppendLine(" DENKU_NM, ")
                        .AppendLine(" SUM_ZEIOFF, ")
                        .AppendLine(" SUM_ZEI, ")
                        .AppendLine(" TRK_YMD, ")
                        .AppendLine(" MNT_YMD ")
                        .AppendLine(" ) ")
                        .AppendLine(" SELECT  ")

                        .AppendLine(" '" & EscapeSql(FK01.gstrTanmatu) & "' AS TANID, ")
                        .AppendLine(" '" & EscapeSql(FK01.gstrKaiCd) & "' AS KAISYA_CD, ")
                        .AppendLine(" '7',  ")
                        .AppendLine(" '入出庫合計' , ")
                        .AppendLine(" SUM(SUM_ZEIOFF) AS SUM_ZEIOFF,  ")
                        .AppendLine(" SUM(SUM_ZEI) AS SUM_ZEI, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS TRK_YMD, ")
                        .AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "' AS MNT_YMD ")

                        .AppendLine(" FROM WLU44_TORIHIKI ")
                        .AppendLine(" WHERE ")
                        .AppendLine(" DENKU_CD >= '710' AND")
                        .AppendLine(" DENKU_CD <= '713' AND ")
                        .AppendLine(" TANID ='" & EscapeSql(FK01.gstrTanmatu) & "'  AND ")
                        .AppendLine(" KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "'  ")


                End Select

                ' Any non-zero result counts as failure, as in the other helpers.
                If FK01.gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then

                    '# 取引日計表ワークテーブル更新失敗 #
                    PO_ErrMsg = "取引日計表ワークの更新に失敗しました。(合計)"
                    ' Exit Try leaves -255 for FncMakeWkTbl_1, which stops the run.
                    Exit Try

                End If


            End With
            MakeSqlWK_TOTAL = 0


        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' Two reads. The first is an existence check: if no row has a non-zero amount or tax, the run
    ''' stops with a "no data" message. The second loads every row, zero ones included, into ds as
    ''' TORIHIKI for PrintDataSetting.
    ''' </summary>
    Private Function GetSqlWK(ByRef PO_ErrMsg As String) As Integer
        ' Result of each ExecuteAdapter call: a negative value is failure, and Com01Err.Inv means
        ' no rows.
        Dim intDBRet As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder   'SQL

        GetSqlWK = -255    'デフォルトではエラーを返す
        ' Scratch DataSet for the existence check only; the rows used for printing go into ds.
        Dim dsTest As New DataSet

        Try

            With strSQL
                '------------------
                'TEST SQL取得処理
                '------------------

                .Length = 0
                .AppendLine("") 'SQL文
                .AppendLine("SELECT ")      'SQL文
                .AppendLine(" * ")
                .AppendLine(" FROM WLU44_TORIHIKI ")
                .AppendLine(" WHERE ")
                ' Both reads are limited to this terminal and company, the same key the build
                ' used.
                .AppendLine(" TANID ='" & EscapeSql(FK01.gstrTanmatu) & "' AND ")
                ' NULL amounts fail both comparisons, so rows that were never updated do not count
                ' as data.
                .AppendLine(" (SUM_ZEIOFF <> 0 OR SUM_ZEI <> 0) AND ")
                .AppendLine(" KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "'  ")

                ' Fills dsTest under the name TEST. Only the return code is used, not the rows.
                intDBRet = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString(), dsTest, "TEST")

                If intDBRet < 0 Then

                    PO_ErrMsg = "取引日計表データの取得に失敗しました。"
                    Exit Try
                End If
                ' Com01Err.Inv is handled as "no rows returned".
                If intDBRet = Com01Def.Com01Err.Inv Then
                    ' Exit Try leaves -255, so FncMakeWkTbl_1 stops and no report is opened.
                    PO_ErrMsg = "取引データがありません。出力条件を変更して下さい。"
                    Exit Try
                End If


                '------------------
                '取引日計表SQL取得処理
                '------------------


                '伝票
                .Length = 0
                .AppendLine("") 'SQL文
                .AppendLine("SELECT ")      'SQL文
                .AppendLine(" * ")
                .AppendLine(" FROM WLU44_TORIHIKI ")
                .AppendLine(" WHERE ")
                .AppendLine(" TANID ='" & EscapeSql(FK01.gstrTanmatu) & "' AND ")
                .AppendLine(" KAISYA_CD='" & EscapeSql(FK01.gstrKaiCd) & "'  ")
                ' Com01Err.Inv is not tested here, because the check read above already found at
                ' least one row for this key.
                intDBRet = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString(), ds, "TORIHIKI")

                If intDBRet < 0 Then

                    PO_ErrMsg = "取引日計表データの取得に失敗しました。"
                    Exit Try
                End If

            End With

            ' Reached only when both reads succeeded.
            GetSqlWK = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name

        End Try

        ' dsTest serves only the check and is disposed whether or not the reads succeeded.
        If dsTest IsNot Nothing Then
            dsTest.Dispose()
            dsTest = Nothing

        End If

    End Function


#End Region

End Class
