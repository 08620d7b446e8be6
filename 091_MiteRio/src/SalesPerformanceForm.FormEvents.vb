' Sets up and runs a sales performance report screen. The constructor fills the business and
' printer combos, restores the last printer and window layout from the program's INI file, loads
' the report conditions through m_Joken and ReadIni, and fills in default date periods. Load
' registers the program as active and switches the screen to Init mode through SubChangeMode,
' which sets the function-key states and stores the mode in m_mode. FormClosing writes the window
' layout back under the same INI keys the constructor reads, then calls WriteIni. FncErrCheck
' checks the From/To range pairs. Each routine collects any error into a message string and shows
' it from its Finally block.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity
Imports MiteRio.MDL_LU43_Main

Partial Public Class SalesPerformanceForm
    Inherits FRM_COM01_001

    '=========================================================================
    '処 理 名：初期処理
    '関 数 名：Sub New
    '引    数：なし
    '戻 り 値：なし
    '処理説明：フォームイニシャライズ
    '=========================================================================
    Public Sub New()

        InitializeComponent()

        ' strMsg is the failure flag for the constructor: if it is non-empty when Finally runs,
        ' the message is shown and DialogResult is set to Abort.
        Dim strMsg As String = ""
        ' Filled by FK01_GetHanbInfo with the half-period bounds (FROM_YMD/TO_YMD) that are used
        ' as the default for period 2.
        Dim typHanbInfo As FK01.gtypHanbInfo = Nothing
        Dim strBasYmd As String = ""
        Dim strErrMsg As String = ""

        ' strPrinterNmTmp holds the last-used printer read from the INI; strPrinterNmTmpWan holds
        ' the result of the Wan printer check, which takes priority whenever it is non-empty.
        Dim strPrinterNmTmp As String = ""
        Dim strPrinterNmTmpWan As String = ""
        Dim strBuff As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            'メイン画面ﾍﾟｲﾝﾄ
            pnl1.Visible = False        'ここでVisible=Falseにしないとﾃﾞｻﾞｲﾝ画面が崩れる
            pnl1.Dock = DockStyle.Fill

            '事業コンボボックスの設定
            FK04_SetCombo_Jigyou(True, strMsg, BusinessCombo)

            '★プリンタコンボ設定（マスタでなくWindowsに登録されているプリンタを直接取得する）

            Dim pstrInputPrintNm As String = ""

            '前回使用したプリンタを優先する
            '   INIから前回使用したプリンタ名を取得する（不揮発）
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", strBuff) = 0 And strBuff <> "" Then
                ' This value comes from the section named by Me.Name with "002" replaced by "001",
                ' so a form named "X002" reads section "X001". The value is accepted only when
                ' Com05_IniGet returns 0 and the buffer is non-empty. Because And does not
                ' short-circuit, both tests are always evaluated.
                strPrinterNmTmp = Trim(strBuff)
            End If

            '   ワン帳票用に同一のプリンタがあればワン帳票用を優先する
            Dim pstrDefPrinterNm As String = ""
            Dim pblnNoWanPrinter As Boolean = False

            'ワンプリンタの存在確認には直前に選択したプリンタを指定する
            strPrinterNmTmpWan = Com02.Com02_CheckWanPrinter(strPrinterNmTmp, pstrDefPrinterNm, pblnNoWanPrinter)

            'プリンタリスト取得
            Dim pstrInputPrinters() As String = FK04.FK04_GetPrinter(pstrInputPrintNm)

            'レポート出力コンボ編集
            Dim plngLoopFor As Integer
            ' Adds every returned printer name in order. For an empty array the upper bound is -1,
            ' so the loop does nothing and the combo stays empty.
            For plngLoopFor = 0 To pstrInputPrinters.Length - 1
                'プリンタ名出力
                cboPrinter.Items.Add(pstrInputPrinters(plngLoopFor))
            Next plngLoopFor

            ' A non-empty Wan result takes priority. Otherwise the selection uses the name that
            ' was passed into FK04_GetPrinter.
            If strPrinterNmTmpWan <> "" Then
                '   ワン帳票用に同一のプリンタがあればワン帳票用を優先する
                FK04.FK04_GetComboSelectIndex(cboPrinter, strPrinterNmTmpWan, True, 0, 1)
            Else
                FK04.FK04_GetComboSelectIndex(cboPrinter, pstrInputPrintNm, True, 0, 1)
                ' This fallback exists only in the non-Wan branch. It selects the first printer
                ' when nothing matched, so some printer is selected whenever any exists. An empty
                ' list keeps SelectedIndex at -1.
                If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                    cboPrinter.SelectedIndex = 0
                End If
            End If

            'ウィンドウの状態復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strBuff) = 0 And strBuff <> "" Then
                ' The saved value is the integer that FormClosing writes, and the comparison
                ' converts the string to a number. Example: a saved "2" restores Maximized. A
                ' saved Minimized value is skipped, so the form never reopens minimized. Size and
                ' position are applied only in the normal state, and a non-numeric value makes
                ' CInt throw, which leads to the Abort path.
                If strBuff = FormWindowState.Maximized Then
                    'ウィンドウの状態=最大化
                    Me.WindowState = FormWindowState.Maximized

                ElseIf strBuff <> FormWindowState.Minimized Then
                    'ウィンドウの状態=通常
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strBuff) = 0 And strBuff <> "" Then
                        'ウィンドウの幅
                        Me.Width = CInt(strBuff)
                    End If
                    ' Each geometry key is restored on its own. A missing or empty key leaves the
                    ' designer value for that dimension in place.
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strBuff) = 0 And strBuff <> "" Then
                        'ウィンドウの高さ
                        Me.Height = CInt(strBuff)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strBuff) = 0 And strBuff <> "" Then
                        'ウィンドウの上端位置
                        Me.Top = CInt(strBuff)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strBuff) = 0 And strBuff <> "" Then
                        'ウィンドウの左端位置
                        Me.Left = CInt(strBuff)
                    End If
                End If
            End If

            'テンプレート名を定義する
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            '帳票固有の定義の初期化
            m_Joken.Initialize()

            'INI読込
            ReadIni()

            '最後に表示位置を戻す（背面に送る）
            pnl1.SendToBack()
            ' WinForms docks controls starting from the back of the z-order. After these calls
            ' pnlTitle is furthest back, then pnlFoot, then pnl1. As a result pnl1, which is
            ' docked Fill, takes whatever space the others leave.
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            '期間を期首年月（初期値：本日年月）に設定する(期間1)
            txtKikanFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            ' The invariant format keeps Gregorian digits regardless of the user's calendar
            ' setting. The From date becomes yyyyMM plus "01". The To date is the same yyyyMM with
            ' day "99", passed through Com06_99toDD.
            txtKikanTo.Text = Com06_99toDD(txtKikanFr.Text.Substring(0, 6) & "99")

            '半期情報を取得する
            typHanbInfo.Initialize()
            ' The base date is derived from the period-1 From date. The half-period bounds are
            ' used only when FK01_GetHanbInfo returns 0 and leaves strErrMsg empty. Otherwise
            ' period 2 falls back to the same current month as period 1.
            Call FK01.FK01_CalcKessanYmd(Trim(txtKikanFr.Text), strBasYmd)
            If FK01.FK01_GetHanbInfo(strBasYmd, typHanbInfo, strErrMsg) = 0 And strErrMsg = "" Then
                txtKikanFr2.Text = typHanbInfo.FROM_YMD
                txtKikanTo2.Text = typHanbInfo.TO_YMD
            Else
                txtKikanFr2.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
                txtKikanTo2.Text = Com06_99toDD(txtKikanFr2.Text.Substring(0, 6) & "99")
            End If

            '印刷範囲対象
            lblTitle.Text = "請求先"
            ' Both ends of the print range look up the Toksk master, matching the "請求先" label set
            ' above.
            txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk

            '表題の設定
            BannerRadio1.Text = FK01.gstrHIN_BNR1
            BannerRadio2.Text = FK01.gstrHIN_BNR2
            BannerRadio3.Text = FK01.gstrHIN_BNR3
            BannerRadio4.Text = FK01.gstrHIN_BNR4
            BannerRadio5.Text = FK01.gstrHIN_BNR5
            BannerRadio6.Text = FK01.gstrHIN_BNR6

            ' These defaults are set after ReadIni and are not taken from m_Joken, so they apply
            ' on every open.
            radSeq.Checked = True
            BannerRadio1.Checked = True

            '事業
            FK04_GetComboSelectIndex(BusinessCombo, m_Joken.JigyouCd, True, -1, 0)

            ' These checkboxes are read from m_Joken, so m_Joken.Initialize and ReadIni must run
            ' before this point.
            chkAllZero.Checked = m_Joken.Jogai_0
            chkKaiSheet.Checked = m_Joken.KaiSheet
            chkKikanSiyo.Checked = m_Joken.chkKikanSiyo

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' form's type and ".ctor".
            strMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '=========================================================================
    '処 理 名：初期表示処理
    '関 数 名：FRM_LU43_001_Load
    '引    数： sender   - イベントの発生元
    '         ： e       - イベントのデータ
    '戻 り 値：なし
    '処理説明：フォームロード時処理
    '=========================================================================
    Private Sub FRM_LU43_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Exit Sub inside the Try still runs Finally. Any message in strErrMsg at that point is
        ' shown and the screen switches to InitErr. With an empty message the screen keeps its
        ' constructor state, with pnl1 hidden and no mode set.
        Dim strErrMsg As String = ""                                        'エラーメッセージ

        Try
            'プログラム固有の前処理
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                Exit Sub
            End If

            '状態をﾘｾｯﾄ
            Call SetShortcuts(Me, GcShortcut1, Nothing, True)
            ' Init mode shows the search panel and leaves F10 as the only usable function key.
            Call SubChangeMode(MyMode.Init)


        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' InitErr hides the search panel and disables F5 through F11, leaving the screen
                ' unusable after a startup error.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    '=========================================================================
    '処 理 名：終了処理
    '関 数 名：FRM_LU43_001_FormClosing
    '引    数：sender()         ByVal As System.Object， _
    '          e As ()          ByVal As System.Windows.Forms.FormClosingEventArgs
    '戻 り 値：なし
    '処理説明：フォームクローズ時処理
    '=========================================================================
    Private Sub FRM_LU43_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The size and position are saved even when the window is maximized. The constructor
        ' applies them only when the saved state is normal, so they act as the restore bounds.
        FK01.FK01_WriteOpeLog("終了", "")       '操作ログ

        'ウィンドウの状態保存
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))

        ' Stored as strings and parsed back with CInt on the next open. The Japanese comments in
        ' this block each describe the line above them.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        'ウィンドウの幅
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        'ウィンドウの高さ
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        'ウィンドウの上端位置
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        'ウィンドウの左端位置

        WriteIni()  'ＩＮＩ保存

    End Sub


    '=========================================================================
    '処 理 名：KeyDownイベント
    '関 数 名：FRM_LU43_001_KeyDown
    '引    数：なし
    '戻 り 値：なし
    '処理説明：キー押下時処理
    '=========================================================================
    Private Sub FRM_LU43_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        'ComboBox EditBox がドロップダウンしているときは何もしない
        If GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            ' While a custom dropdown is open, key presses are left to the dropdown.
            Exit Sub
        End If

        If Me.Enabled = True Then
            '未使用
        End If
    End Sub

    '=========================================================================
    '処 理 名：起動PGハンドル読込　処理
    '関 数 名：ReadPgHandle
    '戻 り 値：=0  :起動PGテーブル登録済み
    '        ：=15 :起動PGテーブル未登録
    '        ：<0  :ｴﾗｰ
    '処理説明：起動PGテーブルからアクティブなPG_IDのレコードを読み込み、ハンドルを取得する
    '=========================================================================
    Private Function ReadPgHandle(ByVal PI_PgId As String, _
                                  ByRef PO_ErrMsg As String) As Integer

        ' Holds the ExecuteAdapter return code. A negative value means the read failed, and
        ' Com01Err.Inv means no row matched.
        Dim typErrInfo As Com01Def.Com01Err
        Dim strSql As String
        Dim datSet As DataSet = Nothing

        ' Only the two success paths overwrite this -255 default. An empty ID, a failed read or an
        ' exception all return -255.
        ReadPgHandle = -255

        Try
            PO_ErrMsg = ""

            '入力チェック
            PI_PgId = Trim(PI_PgId)

            '入力チェック
            PO_ErrMsg = ""
            ' The ID is trimmed first, so an ID made only of spaces also counts as missing.
            ' Finally shows the message.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            '起動PGテーブルからアクティブなPG_IDのレコードを読み込む
            strSql = ""
            strSql = strSql & "SELECT HWND FROM C14_ACTIVE_PG "
            strSql = strSql & " WHERE"
            strSql = strSql & "   HWND <> 0 AND "
            ' Single quotes are doubled before each value is embedded, so O'X becomes 'O''X'. The
            ' query matches only non-zero handles for the current terminal and company.
            strSql = strSql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSql = strSql & "   TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            strSql = strSql & "   KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            '実行
            datSet = New DataSet
            ' Only the return code decides the result. The rows placed in datSet are not examined
            ' here.
            typErrInfo = FK01.gcnnMain.ExecuteAdapter(strSql, datSet, "")

            If typErrInfo < 0 Then
                '取得エラー
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            '結果判定
            If typErrInfo = Com01Def.Com01Err.Inv Then
                ReadPgHandle = 15       '戻り値=起動PGテーブル該当なし
            Else
                ' Return value 15 means no active record. Return value 0 means at least one record
                ' exists with a non-zero handle.
                ReadPgHandle = 0        '戻り値=起動PGテーブル登録済み（一件以上。ハンドルが0より大）
            End If

            ' Leaves with an empty PO_ErrMsg, so Finally shows no dialog.
            Exit Try


        Catch ex As Exception
            ' The exception text is shown by Finally, and the return value stays -255.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
           & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns 0 only when every range check passes, and -255 otherwise. The checks run in a fixed
    ''' order, and only the first failing pair is reported, with focus moved to the control at
    ''' fault.
    ''' </summary>
    Private Function FncErrCheck() As Integer

        Dim pstrErrMsg As String = ""

        FncErrCheck = -255

        Try
#Region " 入力項目相関チェック"
            ' Dates are compared as strings, which orders eight-digit values correctly. A To box
            ' of eight spaces counts as blank and skips the check. Period 2 is checked only while
            ' chkKikanSiyo is checked.
            If txtKikanTo.Text <> Space(8) AndAlso txtKikanFr.Text > txtKikanTo.Text Then
                Me.ActiveControl = txtKikanTo
                pstrErrMsg = "期間1の範囲指定が不正です"
            ElseIf chkKikanSiyo.Checked = True AndAlso txtKikanTo2.Text <> Space(8) AndAlso txtKikanFr2.Text > txtKikanTo2.Text Then
                Me.ActiveControl = txtKikanTo2
                pstrErrMsg = "期間2の範囲指定が不正です"
            ElseIf Trim(txtTitleCdFr.Text) <> "" And Trim(txtTitleCdTo.Text) <> "" AndAlso txtTitleCdFr.Text > txtTitleCdTo.Text Then
                Me.ActiveControl = txtTitleCdFr
                pstrErrMsg = lblTitle.Text & "の範囲指定が不正です"
            ElseIf Trim(txtTitleCdFr2.Text) <> "" And Trim(txtTitleCdTo2.Text) <> "" AndAlso txtTitleCdFr2.Text > txtTitleCdTo2.Text Then
                Me.ActiveControl = txtTitleCdFr2
                pstrErrMsg = lblTitle2.Text & "の範囲指定が不正です"
            Else
                FncErrCheck = 0
                Exit Try
            End If

            ' Restores the form and cursor and shows the message, then clears pstrErrMsg so
            ' Finally does not show it a second time. The return value stays -255.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call MessageBox.Show(pstrErrMsg, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            pstrErrMsg = ""
            Exit Try

#End Region '入力項目相関チェック


        Catch ex As Exception
            pstrErrMsg = ex.Message & vbNewLine & vbNewLine _
                   & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If pstrErrMsg <> "" Then
                MessageBox.Show(pstrErrMsg, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '=========================================================================
    '処 理 名：モード設定処理
    '関 数 名：SubChangeMode
    '引    数：PI_MODE    :実行モード
    '戻 り 値：なし
    '処理説明：画面の表示モードを制御する。
    '=========================================================================
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim pstrMsg As String = ""

        Try
            ' Invalid-mode handling: any other value builds an error message, but m_mode is still
            ' overwritten with PI_Mode after the Select.
            Select Case PI_Mode
                Case MyMode.InitErr
                    '起動時エラー
                    pnl1.Visible = False '検索パネル

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    '初期表示

                    pnl1.Visible = True '(検索パネル)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse) '印刷
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse) '閉じる
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse) '検索
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    pstrMsg = "入力パラメータが不正です。" & vbNewLine & "PI_Mode = " & PI_Mode & _
                        "  SubChangeModeプロシージャ"
            End Select

            '実行モードの格納
            m_mode = PI_Mode

        Catch ex As Exception
            pstrMsg = ex.Message & vbNewLine & vbNewLine _
                   & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If pstrMsg <> "" Then
                MessageBox.Show(pstrMsg, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '=========================================================================
    '処 理 名：エンターキー押下処理
    '関 数 名：txtDate_KeyDown
    '引    数：sender     : [I/ ]イベントの発生元
    '        ：e          : [I/ ]イベントのデータ
    '戻 り 値：なし
    '処理説明：日付ボックスで発生するエンターキー押下処理
    '=========================================================================
    Private Sub txtDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                            Handles txtKikanFr.KeyDown, txtKikanTo.KeyDown
        'ComboBox EditBox がドロップダウンしているときは何もしない
        If GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            Exit Sub
        End If

        'エンターキーが押された場合に処理
        If e.KeyCode = Keys.Enter Then
            Select Case Me.ActiveControl.Name
                Case "txtKikanTo", "txtKikanFr"     '「期間From」「期間To」の場合
                    'イベント発生されない
                    e.Handled = True
                    Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                Case "txtKikanTo2", "txtKikanFr2"     '「期間2From」「期間2To」の場合
                    'イベント発生されない
                    e.Handled = True
                    Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                Case Else
                    'イベント発生されない
                    e.Handled = True
                    Call Me.SelectNextControl(sender, True, True, True, True)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Overriding F5, F6, F8 and F9 with empty bodies means those keys run nothing on this form.
    ''' SubChangeMode also marks them out of use.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        'アップデートは行わない
    End Sub

    Protected Overrides Sub SubF6Syori()
        'アップデートは行わない
    End Sub

    ''' <summary>
    ''' Same empty override for F8 as for F5 and F6 above.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        'アップデートは行わない
    End Sub

    Protected Overrides Sub SubF9Syori()
        'アップデートは行わない
    End Sub
End Class
