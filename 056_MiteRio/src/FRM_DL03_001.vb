' Provides a shipping label screen: the user enters order date, warehouse, customer, item and
' update-date criteria, matching order rows are listed in a spread sheet, and selected rows are
' printed as labels through a bpac label document. The constructor restores window geometry from
' the ini file and prepares the sheet, default fields and printer list. Load then either shows the
' input panel or, when started with an immediate-issue parameter, runs search, select-all and F10
' printing without showing the form. A search runs FncErrCheck, ReadData and ShowData in turn, and
' F10 copies the selected rows into m_dtPrintOn for PrintData. The progress form m_frmSyori is
' shared state: several methods create it, and each closes it only when it is non-null, while
' m_mode and m_sokuden steer which buttons work and whether the main menu is brought forward.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Public Class FRM_DL03_001

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '********************************************************************************
        '処理概要　：初期処理
        '関数名　　：new
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：初期処理制御を行う
        '備考　　　：
        '********************************************************************************
        Dim strErrMsg As String = ""
        ' One buffer is reused for every ini read below, so each read overwrites the value from
        ' the one before.
        Dim strReadValue As String = ""

        Try
            Me.Text = lblFrmTitle.Text

            '画面表示を隠しておく
            pnl1.Visible = False
            ' The panel stays hidden until SubChangeMode(Init) shows it, so the user never sees
            ' the half-built layout.
            pnl1.Dock = System.Windows.Forms.DockStyle.Fill
            ' フォームの状態を復元する
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strReadValue) = 0 And strReadValue <> "" Then
                Select Case strReadValue
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case FormWindowState.Minimized
                    Case Else
                        ' 標準表示の場合、サイズと位置を復元する
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strReadValue) = 0 And strReadValue <> "" Then
                            ' The saved text is converted implicitly to an integer; a non-numeric
                            ' value throws, and the Catch then turns it into a startup error that
                            ' sets DialogResult to Abort.
                            Me.Width = strReadValue
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strReadValue) = 0 And strReadValue <> "" Then
                            Me.Height = strReadValue
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strReadValue) = 0 And strReadValue <> "" Then
                            Me.Top = strReadValue
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strReadValue) = 0 And strReadValue <> "" Then
                            Me.Left = strReadValue
                        End If
                End Select
            End If

            '引数変数の初期化(Joken構造体)
            m_Joken.Initialize()

            'iniファイル読込
            ReadIni()

            '画面の初期化
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            spdBody.Visible = False
            spdBody.Dock = System.Windows.Forms.DockStyle.Fill
            'スプレッドの初期設定
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' The invariant format info keeps the start date as eight plain digits whatever the
            ' user's culture or calendar, which is the form the range checks compare as strings.
            txtJyuYmdFr.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtJyuYmdTo.Text = ""
            txtSoukoCd.Text = ""
            txtSoukoCd.CdCheck()
            txtTokskCd.Text = ""
            txtTokskCd.CdCheck()
            txtHinCd.Text = ""
            txtHinCd.CdCheck()
            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""

            'プリンタの初期化
            InitPrinter(strErrMsg)

        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is this method itself, so the message names this
            ' class and method, not the place deeper down where the exception was thrown.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Any text in strErrMsg, whether from an exception or from InitPrinter, is shown once
            ' and marks the dialog result as Abort for the caller to check.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                '初期化処理エラーの場合、アプリを終了する(戻り値にて判定)
                DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
        '
        '********************************************************************************
    End Sub
#End Region

#Region "宣言"
    ''' <summary>
    ''' Names under which SetSpdDefine registers cell styles; ShowData later applies styles by these
    ''' names, so each name must match between the two methods.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"                            'テキスト
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"                 'テキスト
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"               'テキスト
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"           '通貨スタイル

    ''' <summary>
    ''' The file is looked up in FK01.gstrXlsDirNm: SubF10Syori checks that it exists and PrintData
    ''' opens it.
    ''' </summary>
    Private Const C_LABEL_TEMPLATE As String = "DL03_出荷ラベル.lbx"        'ラベルテンプレート


    ''' <summary>
    ''' Member order matches the sheet columns as ShowData fills them, 0 for the date up to 7 for
    ''' the input person, and ListEnd equals the column count of 8.
    ''' </summary>
    Private Enum enmCol
        DenYmd
        JyuNo
        TokskRm
        HinCd
        HinNm
        Sunpou
        Nagasa
        InpmnRm
        ListEnd
    End Enum

    Private m_mode As MyMode 'モード
    ''' <summary>
    ''' InitErr hides the input panel, Init shows it with focus on the start date, and Hyoji also
    ''' shows the list and the select panel; F10 is usable only in Hyoji.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init
        Hyoji
    End Enum
    ''' <summary>
    ''' Set only in Load for an immediate issue. While it is True no call brings the main menu
    ''' forward, and a printer error adds a hint about choosing the printer beforehand.
    ''' </summary>
    Private m_sokuden As Boolean = False        '画面を表示しず即発行するモードフラグ
    ''' <summary>
    ''' ReadData disposes the previous DataSet and replaces it on every search.
    ''' </summary>
    Private m_ds As DataSet
#End Region

#Region "フォームパラメータ"
#End Region

#Region "フォームロード時処理"
    Private Sub FRM_DL03_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '********************************************************************************
        '処理概要　：フォームロード処理
        '関数名　　：FRM_DL03_001_Load
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：フォームロード初期処理を行う
        '備考　　　：
        '********************************************************************************
        Dim strErrMsg As String = ""

        Try
            ' A negative return leaves Load early; any text put into strErrMsg is then shown by
            ' the Finally block, which also switches to InitErr.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                Exit Sub
            End If

            'ファンクションキー表示設定関数呼出し
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '即伝発行引数が存在すれば、条件等を自動設定する
            'FK01.gstrAddParam(0:PG("DL03_001")　1:"" 2:"受注即伝"　3:出力対象のキー)
            If FK01.gstrAddParam.Length > 3 Then
                If FK01.gstrAddParam(2) = "受注即伝" Then
                    ' A blank number is reported by the Finally block, which also switches to
                    ' InitErr, so the form stays open with its panel hidden.
                    If FK01.gstrAddParam(3).Trim = "" Then
                        strErrMsg = "即伝発行する受注データNoが指定されていません"
                        Exit Sub
                    End If
                    ' InitErr and Visible = False keep the form hidden and its buttons disabled
                    ' while the issue runs unattended.
                    SubChangeMode(MyMode.InitErr)
                    m_sokuden = True
                    Me.Visible = False
                    ' ReadData copies the other criteria from the text boxes into m_Joken but
                    ' never touches JDataNo, so the number set here is still in place when the
                    ' search runs.
                    m_Joken.JDataNo = FK01.gstrAddParam(3)
                    '検索して、発行ボタン自動クリックで表示は行わず印刷して閉じる
                    btnSearch_Click(Nothing, Nothing)
                    btnAllChoose_Click(Nothing, Nothing)
                    SubF10Syori()
                    Me.Close()
                Else
                    SubChangeMode(MyMode.Init)
                End If
            Else
                SubChangeMode(MyMode.Init)

            End If

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub
#End Region

#Region "終了処理"
    ''' <summary>
    ''' Saves the five keys the constructor reads back, then the chosen printer. Width and height
    ''' are saved even while maximized, but the constructor ignores them in that case.
    ''' </summary>
    Private Sub FRM_DL03_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '********************************************************************************
        '処理概要　：終了処理
        '関数名　　：FRM_DL03_001_FormClosing
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：終了処理を行う
        '備考　　　：
        '********************************************************************************
        ' フォームの状態を保存する
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
        WriteIni()
        '
        '********************************************************************************
    End Sub
#End Region

#Region "キー制御"
    Private Sub FRM_DL03_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'キー割付処理
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso Me.Enabled = True Then

            '*****
            '個別にキー割付をする場合にはここに記述
            '*****
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True        '他のコントロールにキーイベントを渡さない
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If
    End Sub
#End Region

#Region "画面初期設定"
    ''' <summary>
    ''' Returns -255 unless all four named styles are registered; the first failure leaves through
    ''' Exit Try with the error text from SpdComm, which the Finally block shows.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        '********************************************************************************
        '処理概要　：スプレッドの初期設定関数
        '引数　　　：なし
        '戻り値　　：０：正常/−２５５：異常
        '処理説明　：対象スプレッドの初期設定を行う
        '********************************************************************************
        Const FNC_NAME As String = "SetSpdDefine"   '(処理名設定)
        Dim strErrMsg As String = ""                'ユーザーエラーメッセージ領域
        Dim sabun As Integer = -255                 '戻り値

        Try
            '**********************************************
            'スプレッド初期設定
            '**********************************************
            spdBody.TabStripPlacement = TabStripPlacement.Top

            'フォーカスインジケータ設定
            SpdComm.SetFocusIndicator(spdBody)

            'スプレッドのキーマップの変更（Enter→Tab）
            SpdComm.ChangeInputmap(spdBody)

            '列・行ヘッダ作成
            spdBody_Sheet1.Columns.Default.Resizable = True
            spdBody_Sheet1.Rows.Default.Resizable = False
            ' ExtendedSelect lets the user mark several row blocks with Ctrl or Shift; SubF10Syori
            ' reads these blocks back through GetSelections.
            spdBody_Sheet1.OperationMode = OperationMode.ExtendedSelect
            ' The date and order number columns stay in view when the sheet scrolls sideways.
            spdBody_Sheet1.FrozenColumnCount = 2
            spdBody_Sheet1.RowHeader.Visible = False
            '***********************
            'スタイル設定
            '***********************
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, strErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, strErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            ' Allows whole numbers from -99999999999999 to 99999999999999 with no decimals.
            If SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999.0, 99999999999999.0, True, strErrMsg _
                                              , True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then

                Exit Try
            End If

            sabun = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return sabun

    End Function
#End Region

#Region "詳細設定ボタンクリック処理"
    ''' <summary>
    ''' Only an OK result from the modal dialog runs the search again; any other result leaves the
    ''' list unchanged. The dialog is disposed in Finally either way.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click
        '********************************************************************************
        '処理概要　：詳細設定ボタンクリック処理
        '関数名　　：btnSyosai_Click
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：条件指定画面を開き閉じられたときに指定取消しされていなければ再検索する
        '備考　　　：
        '********************************************************************************
        Dim strErrMsg As String = ""
        Dim frmNew As FRM_DL03_002 = Nothing
        ' ダイアログをモーダルで表示する
        Try
            frmNew = New FRM_DL03_002
            If frmNew.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' 再表示
            Call btnSearch_Click(Nothing, Nothing)
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            ' The form and cursor are restored here in case the exception left them in the waiting
            ' state.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If frmNew IsNot Nothing Then
                frmNew.Dispose()
                frmNew = Nothing
            End If
        End Try

    End Sub
#End Region

#Region "検索ボタン処理"
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        '********************************************************************************
        '処理概要：検索ボタン処理
        '関数名  : btnSearch_Click
        '引数    : なし
        '戻り値　：なし
        '処理説明：検索ボタンクリック処理
        '備考　　：
        '********************************************************************************
        Dim strErrMsg As String = ""                                 'ユーザーエラーメッセージ領域

        Try
            ' The form stays disabled for the whole search, and each early Exit Sub still goes
            ' through the Finally block, which enables it again.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            spdBody.Visible = False
            Panel2.Visible = False

            'エラーチェック
            If FncErrCheck() < 0 Then
                Exit Sub
            End If


            '処理中のメッセージを作成//////////////////////////////////////////////
            If m_frmSyori Is Nothing Then
                m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1, 0, 0)
            End If
            'データ抽出
            If ReadData() < 0 Then
                Exit Sub
            End If

            '表示データが存在しない場合
            If m_dtDenpyo.Rows.Count < 1 Then
                strErrMsg = "集計結果は０件でした。"
                Me.ActiveControl = txtJyuYmdFr
                Exit Sub
            End If
            If m_dtDenpyo.Rows.Count = 0 Then
            Else
                ' The count is shown with thousands separators, so 1234 rows read "1,234 件".
                lblDataCnt.Text = m_dtDenpyo.Rows.Count.ToString("#,##0 件")
                'データ数をプログレスバーの最大値にセットする
                If m_frmSyori IsNot Nothing Then
                    ' The row count becomes the bar maximum because ShowData calls CountUp once
                    ' per row.
                    m_frmSyori.SetBarValue(m_dtDenpyo.Rows.Count, 0, 0)
                End If

                'データの表示//////////////////////////////////////////////////////////////
                If ShowData() < 0 Then
                    Exit Sub
                End If
                spdBody.Visible = True
                ' The sheet is first scrolled so row 0 sits at the top left, then the active cell
                ' goes back to column 0 with Nearest, which leaves the view where it is.
                spdBody.ActiveSheet.SetActiveCell(0, enmCol.JyuNo)
                spdBody.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdBody.ActiveSheet.SetActiveCell(0, 0)
                spdBody.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            End If

            'ProgressBar消去処理//////////////////////////////////////////////////
            If m_frmSyori IsNot Nothing Then
                'メインメニューへ戻る
                If m_sokuden = False Then
                    ' The progress form is closed here on success; Finally repeats the same close,
                    ' and the null check stops it from running twice.
                    FK01.FK01_FncToTopGamen(Me.Handle, strErrMsg)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            spdBody.ActiveSheet.ClearSelection()
            ' A one-row selection on the first row is preset, so F10 right after a search prints
            ' the first row unless the user changes the selection.
            spdBody.ActiveSheet.AddSelection(0, 0, 1, 7)

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Errors while closing the progress form are swallowed so that re-enabling the form
            ' and showing the message still happen.
            Try
                If m_frmSyori IsNot Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "エラーチェック関数"
    ''' <summary>
    ''' Returns 0 when both date ranges are valid and -255 otherwise. A bad range shows its message
    ''' directly and leaves strErrMsg empty, so the Finally block shows only exception text.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        '********************************************************************************
        '処理概要：エラーチェック関数
        '関数名  : FncErrCheck
        '引数    : なし
        '戻り値　：０：正常/−２５５：異常
        '処理説明：セットされたパラメータのエラーチェック
        '備考　　：
        '********************************************************************************

        Dim strErrMsg As String = ""                                 'ユーザーエラーメッセージ領域
        Const Fnc_Name As String = "FncErrCheck"

        FncErrCheck = -255

        Try
            txtTokskCd.CdCheck()
            txtHinCd.CdCheck()
            '日付範囲チェック

            If Trim(txtJyuYmdFr.Text) <> "" And Trim(txtJyuYmdTo.Text) <> "" Then
                If txtJyuYmdFr.Text > txtJyuYmdTo.Text Then
                    Me.ActiveControl = txtJyuYmdTo
                    MessageBox.Show("受注日の範囲指定が不正です", "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            If Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" Then
                If txtChgYmdFr.Text > txtChgYmdTo.Text Then
                    Me.ActiveControl = txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If


            FncErrCheck = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

    End Function
#End Region

#Region "データ取得関数"
    ''' <summary>
    ''' Returns 0 after a completed fetch, or -255 after a query error or a cancel; either failure
    ''' message is shown here, not by the caller.
    ''' </summary>
    Private Function ReadData() As Integer
        '********************************************************************************
        '処理概要：データ取得関数
        '関数名  : ReadData
        '引数    : なし
        '戻り値　：０：正常/−２５５：異常
        '処理説明：データの取得を行う
        '備考　　：
        '********************************************************************************

        Dim strErrMsg As String = ""                                 'ユーザーエラーメッセージ領域
        Const Fnc_Name As String = "FncDataRead"

        ReadData = -255

        Try
            '抽出条件退避
            m_Joken.JyuYmdFr = txtJyuYmdFr.Text.Trim
            m_Joken.JyuYmdTo = txtJyuYmdTo.Text.Trim
            m_Joken.TokskCd = txtTokskCd.Text.Trim
            m_Joken.SoukoCd = txtSoukoCd.Text.Trim
            m_Joken.HinCd = txtHinCd.Text.Trim
            m_Joken.ChgYmdFr = txtChgYmdFr.Text.Trim
            m_Joken.ChgYmdTo = txtChgYmdTo.Text.Trim

            'データの抽出////////////////////////////////////////////////////////////////
            'プログレスバー用カウントクリア
            If m_frmSyori IsNot Nothing Then
                ' The fetch stage is reset to a single step, which the CountUp(0) after the query
                ' fills.
                m_frmSyori.SetBarValue(1, 0, 0)
            End If
            '
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            'SQL文発行
            If GetData_Denpyo(m_ds, strErrMsg) < 0 Then
                Exit Try
            End If

            'チェック
            If m_frmSyori IsNot Nothing Then
                ' DoEvents lets the progress form repaint and register a click on its cancel
                ' button before CancelClicked is read.
                m_frmSyori.CountUp(0)
                Application.DoEvents()

                '中止ボタンが押された場合
                If m_frmSyori.CancelClicked = True Then
                    strErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            ReadData = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

    End Function
#End Region

#Region "データ表示関数"
    ''' <summary>
    ''' Fills one sheet row per row of m_dtDenpyo, in the same order, which SubF10Syori relies on to
    ''' map selected sheet rows back to table rows.
    ''' </summary>
    Private Function ShowData() As Integer
        '********************************************************************************
        '処理概要：データ表示関数
        '関数名  : ShowData
        '引数    : なし
        '戻り値　：０：正常/−２５５：異常
        '処理説明：取得したデータを一覧に表示する
        '備考　　：
        '********************************************************************************

        Dim strErrMsg As String = ""                                 'ユーザーエラーメッセージ領域
        Const Fnc_Name As String = "ShowData"

        ShowData = -255

        Try
            With spdBody_Sheet1
                ' btnSearch calls this only after finding at least one row, so the cell ranges
                ' ending at RowCount - 1 below are never empty.
                .RowCount = m_dtDenpyo.Rows.Count
                ' Every cell gets the left-aligned text style first, then columns 1 and 6, order
                ' number and length, are switched to right alignment.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, 1, .RowCount - 1, 1).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(0, 6, .RowCount - 1, 6).StyleName = C_STYLENAME_TEXT_RIGHT
                For i As Integer = 0 To m_dtDenpyo.Rows.Count - 1
                    Dim dr As DataRow = m_dtDenpyo.Rows(i)
                    .Cells(i, 0).Text = Com06.Com06_DayFmt(dr("DEN_YMD").ToString)
                    .Cells(i, 1).Text = dr("JYU_NO").ToString
                    .Cells(i, 2).Text = dr("TOKSK_RM").ToString
                    .Cells(i, 3).Text = dr("HIN_CD").ToString
                    .Cells(i, 4).Text = dr("HIN_NM1").ToString
                    '寸法
                    Dim sun(2) As Decimal
                    Dim sunpouMoji As String = ""
                    sun(0) = dr("SUNPOU_1")          '寸法1
                    sun(1) = dr("SUNPOU_2")          '寸法2
                    sun(2) = dr("SUNPOU_3")          '寸法3
                    ' Zero sizes are skipped and " * " goes only between non-zero values: 30, 0, 5
                    ' shows "30 * 5", and three zeros leave the cell empty. The screen uses
                    ' Decimal's own text while the label uses Format_DecToString and "*" without
                    ' spaces, so the two can differ.
                    For cntr As Integer = 0 To 2     '寸法を連結して表示
                        If sunpouMoji <> "" Then
                            If sun(cntr) <> 0 Then
                                sunpouMoji &= " * " & sun(cntr)
                            End If
                        Else
                            If sun(cntr) <> 0 Then
                                sunpouMoji &= sun(cntr)
                            End If
                        End If
                    Next
                    .Cells(i, 5).Text = sunpouMoji
                    ' Length goes through the same Format_DecToString rule as the label, with two
                    ' decimal places.
                    .Cells(i, 6).Text = Format_DecToString(dr("NAGASA"), m_Joken.SunpouInjiDecZero, 2)
                    .Cells(i, 7).Text = dr("INPMAN_RM").ToString

                    ' Each row advances the display stage by one. A cancel leaves the rows filled
                    ' so far, returns -255 and makes btnSearch leave with the sheet still hidden.
                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()

                        '中止ボタンが押された場合
                        If m_frmSyori.CancelClicked = True Then
                            strErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next
            End With

            SubChangeMode(MyMode.Hyoji)

            ShowData = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
#End Region

#Region "ファンクションキー制御処理"
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        '********************************************************************************
        '処理概要　：ファンクションキー制御
        '関数名　　：SubChangeMode
        '引数　　　：PI_Mode As MyMode
        '戻り値　　：なし
        '処理説明　：各モードに応じて利用できるファンクションキーを制御する
        '備考　　　：
        '********************************************************************************

        Dim strErrMsg As String = ""      'ユーザーエラーメッセージ領域
        Const Fnc_Name As String = "SubChangeMode"

        Try
            ' Every mode disables F5 to F9 and F11; only Hyoji enables F10, so printing can begin
            ' only after a search has shown rows.
            Select Case PI_Mode
                Case MyMode.InitErr
                    '初期表示本体を見せない
                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)                   'F7   無効   状態無しにて
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    '初期表示本体を見せる
                    pnl1.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)                  'F7   無効   条件指定（状態）
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    'パネルを隠す
                    Panel2.Visible = False

                    Me.ActiveControl = txtJyuYmdFr

                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)                  'F7   無効      条件指定( - )
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    'パネル(全選択など)表示
                    Panel2.Visible = True
                    spdBody.Visible = True
                    Me.ActiveControl = spdBody

                Case Else
                    strErrMsg = "入力パラメータが不正です。" _
                                & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select
            'このメソッド内でリセットする
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Sub
#End Region

#Region "F5・F6処理"
    ''' <summary>
    ''' These overrides are empty, so the key does nothing, and SubChangeMode keeps its button out
    ''' of use in every mode.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        '********************************************************************************
        '処理概要　：F5ボタン処理
        '関数名　　：SubF5Syori
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：なし
        '備考　　　：
        '********************************************************************************
    End Sub
    Protected Overrides Sub SubF6Syori()
        '********************************************************************************
        '処理概要　：F6ボタン処理
        '関数名　　：SubF6Syori
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：なし
        '備考　　　：
        '********************************************************************************

    End Sub

    Protected Overrides Sub SubF8Syori()
        '********************************************************************************
        '処理概要　：F8ボタン処理
        '関数名　　：SubF8Syori
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：なし
        '備考　　　：
        '********************************************************************************
    End Sub

    Protected Overrides Sub SubF9Syori()
        '********************************************************************************
        '処理概要　：F9ボタン処理
        '関数名　　：SubF9Syori
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：なし
        '備考　　　：
        '********************************************************************************

    End Sub

#End Region

#Region "F10処理----------------------------------------"
    ''' <summary>
    ''' Checks in turn for a selection, the template file and the printer model, then copies the
    ''' selected rows and prints. Every failure becomes one message shown in Finally, and the form
    ''' is enabled again there.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        '********************************************************************************
        '処理概要　：F10(発行)処理
        '関数名　　：SubF10Syori
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：出力処理を行う
        '備考　　　：
        '********************************************************************************
        Dim strErrMsg As String = ""
        Dim objSelects() As FarPoint.Win.Spread.Model.CellRange
        Const Fnc_Name As String = "SubF10Syori"

        Try
            '選択行があるか
            objSelects = spdBody_Sheet1.GetSelections
            If objSelects.Length = 0 Then
                strErrMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Try
            End If
            'ボタンを操作不能にする
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor


            'ラベルテンプレートがあるか
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & C_LABEL_TEMPLATE, False) <> 0 Then
                strErrMsg = "テンプレートファイルがありません" & vbCrLf & "(" & FK01.gstrXlsDirNm & "\" & C_LABEL_TEMPLATE & ")"
                Exit Try
            End If

            'プリンタ情報取得
            'プリンタ機種が820NWBか
            If Com03.Com03_GetPrinterInfo(cboPrinter.SelectedItem.Text).pDriverName.IndexOf("820NWB") = -1 Then
                strErrMsg = "機種が　820NWB　のプリンタを指定してください"
                If m_sokuden Then
                    strErrMsg = strErrMsg & vbCrLf & "メインメニューから「受注出荷ラベル」を表示し、あらかじめプリンタを選択してください"
                End If
                Exit Try
            End If

            '選択行からテーブルへデータを移す(出力対象データを入れるテーブル)
            m_dtPrintOn = m_dtDenpyo.Clone    'スキーマのみコピー
            ' Each selection is a block of rows. Sheet row r is read from m_dtDenpyo row r, which
            ' holds only while ShowData keeps filling the sheet row for row from the table. A row
            ' inside two overlapping blocks is imported only once and gets one label.
            Dim lstImported As New List(Of Integer)
            For i As Integer = 0 To objSelects.Length - 1
                For j As Integer = 0 To objSelects(i).RowCount - 1
                    Dim r As Integer = objSelects(i).Row + j
                    If Not lstImported.Contains(r) Then
                        lstImported.Add(r)
                        m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(r))
                    End If
                Next
            Next
            ' PrintData writes any error into strErrMsg through its ByRef argument, and the
            ' Finally block below shows it.
            PrintData(strErrMsg)
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' PrintData normally closes the progress form itself; this guarded close matters only
            ' when PrintData was never reached or did not clear it.
            Try
                If m_frmSyori IsNot Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns 0 after every row has been printed and -255 otherwise, with the reason in PO_ErrMsg.
    ''' It opens a fresh progress form and the template, sets the printer and media, and prints one
    ''' label per row of m_dtPrintOn.
    ''' </summary>
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer
        '********************************************************************************
        '処理概要　：印刷処理関数
        '関数名　　：PrintData
        '戻り値　　：０：正常/−２５５：異常
        '処理説明　：印刷に必要な処理を行う
        '備考　　　：
        '********************************************************************************
        Dim bpacDoc As bpac.DocumentClass = Nothing
        Const Fnc_Name As String = "PrintData"

        PrintData = -255
        Try
            PO_ErrMsg = ""

            bpacDoc = New bpac.DocumentClass

            'プログレスバー
            'プログレスバー表示(進捗状況表示付き)
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            'データ数をプログレスバーの最大値にセットする
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)

            'ラベルテンプレートオープン
            If bpacDoc.Open(FK01.gstrXlsDirNm & "\" & C_LABEL_TEMPLATE) = False Then
                PO_ErrMsg = "テンプレートファイルのオ－プンに失敗しました" & vbCrLf & bpacDoc.ErrorCode
                Exit Try
            End If
            'プリンタ選択
            bpacDoc.SetPrinter(cboPrinter.SelectedItem.Text, True)
            '用紙で印刷するラベルに指定
            bpacDoc.SetMediaById(bpacDoc.Printer.GetMediaId(), True)

            'ラベルテンプレートに差し込み
            bpacDoc.StartPrint("", 0)
            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                ' Each ob_ name must match an object in the template file, since every field is
                ' looked up by that name.
                bpacDoc.GetObject("ob_JYU_NO").Text = CStr(m_dtPrintOn.Rows(i).Item("JYU_NO")).Trim
                ' Customer and delivery names are each joined from two trimmed parts with no
                ' separator between them.
                bpacDoc.GetObject("ob_TOKSK_NM").Text = CStr(m_dtPrintOn.Rows(i).Item("TOKSK_NM1")).Trim & CStr(m_dtPrintOn.Rows(i).Item("TOKSK_NM2")).Trim
                bpacDoc.GetObject("ob_TOKSK_KEISYO").Text = CStr(m_dtPrintOn.Rows(i).Item("TOKSK_KEISYO")).Trim
                bpacDoc.GetObject("ob_NOUNYU_NM").Text = CStr(m_dtPrintOn.Rows(i).Item("NOUNYU_NM1")).Trim & CStr(m_dtPrintOn.Rows(i).Item("NOUNYU_NM2")).Trim
                bpacDoc.GetObject("ob_NOUNYU_KEISYO").Text = CStr(m_dtPrintOn.Rows(i).Item("NOUNYU_KEISYO")).Trim
                bpacDoc.GetObject("ob_TOKSK_TNO").Text = CStr(m_dtPrintOn.Rows(i).Item("TOKSK_TNO")).Trim
                '寸法
                Dim sun(2) As Decimal
                Dim sunpouMoji As String = ""
                sun(0) = m_dtPrintOn.Rows(i).Item("SUNPOU_1")          '寸法1(価格算出寸法)
                sun(1) = m_dtPrintOn.Rows(i).Item("SUNPOU_2")          '寸法2
                sun(2) = m_dtPrintOn.Rows(i).Item("SUNPOU_3")         '寸法3
                For cntr As Integer = 0 To 2                           '寸法迄連結して表示
                    If sunpouMoji <> "" Then
                        If sun(cntr) <> 0 Then
                            sunpouMoji &= "*" & Format_DecToString(sun(cntr), m_Joken.SunpouInjiDecZero, 2)
                        End If
                    Else
                        If sun(cntr) <> 0 Then
                            sunpouMoji &= Format_DecToString(sun(cntr), m_Joken.SunpouInjiDecZero, 2)
                        End If
                    End If
                Next
                ' Product name, specification and sizes are joined with single spaces; when all
                ' sizes are zero the text ends in a trailing space.
                bpacDoc.GetObject("ob_HIN_NM_UNPOU").Text = CStr(m_dtPrintOn.Rows(i).Item("HIN_NM1")).Trim & " " & CStr(m_dtPrintOn.Rows(i).Item("KIKAKU")).Trim & " " & sunpouMoji
                ' The length is printed as "L=" plus the formatted value only when it is nonzero;
                ' a zero length leaves the field blank.
                If CDec(m_dtPrintOn.Rows(i).Item("NAGASA")) <> 0 Then
                    bpacDoc.GetObject("ob_NAGASA").Text = "L=" & Format_DecToString(m_dtPrintOn.Rows(i).Item("NAGASA"), m_Joken.SunpouInjiDecZero, 2)
                Else
                    bpacDoc.GetObject("ob_NAGASA").Text = ""
                End If
                ' The quantity uses its own zero rule and the decimal count from
                ' FK01.gKetaSUR_SYOSU_DISP, followed by the unit name; a zero quantity leaves the
                ' field blank.
                If CDec(m_dtPrintOn.Rows(i).Item("INSU")) <> 0 Then
                    bpacDoc.GetObject("ob_INSU").Text = Format_DecToString(m_dtPrintOn.Rows(i).Item("INSU"), m_Joken.SurInjiDecZero, FK01.gKetaSUR_SYOSU_DISP) & CStr(m_dtPrintOn.Rows(i).Item("SUR_TANI_NM")).Trim
                Else
                    bpacDoc.GetObject("ob_INSU").Text = ""
                End If
                bpacDoc.GetObject("ob_BIKOU").Text = CStr(m_dtPrintOn.Rows(i).Item("BIKOU")).Trim

                bpacDoc.PrintOut(1, 0)        '1部印刷

            Next
            bpacDoc.EndPrint()          '印刷終了処理

            ' The document is closed and set to Nothing here, so the Finally block closes it only
            ' when an error came first.
            bpacDoc.Close()

            bpacDoc = Nothing

            PrintData = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' On success and on failure the progress form is closed here, and the main menu is
            ' brought forward only outside immediate-issue mode.
            If m_frmSyori IsNot Nothing Then
                If m_sokuden = False Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            If bpacDoc IsNot Nothing Then
                bpacDoc.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Chooses the formatter from the print setting: Zero and any other value use
    ''' ToEffectiveDigit_Zero, Space uses ToEffectiveDigit, and each result goes through ToCurrency.
    ''' </summary>
    Private Function Format_DecToString(ByVal PI_DecValue As Decimal, PI_injiSettei As MDL_DL03_001.enmInjiDecimalZero, PI_unyoSettei As Integer) As String

        Dim Rtn As String
        Select Case PI_injiSettei
            Case MDL_DL03_001.enmInjiDecimalZero.Zero
                '指定小数点位置に足りない場合”0”埋めする場合     999.90Aとかとなる
                Rtn = ToCurrency(ToEffectiveDigit_Zero(PI_DecValue.ToString, PI_unyoSettei))
            Case MDL_DL03_001.enmInjiDecimalZero.Space
                Rtn = ToCurrency(ToEffectiveDigit(PI_DecValue.ToString, PI_unyoSettei))
            Case Else
                '通常の画面表示や印刷と同じの場合                 999.9Aとかとなる
                '画面表示・印刷の文字数設定・文字あふれの“0”で埋めて“0”を取り除く
                If gKetaSUR_SYOSU_DISP = 0 Then
                    Rtn = ToCurrency(ToEffectiveDigit_Zero(PI_DecValue.ToString, PI_unyoSettei))
                Else
                    Rtn = ToCurrency(ToEffectiveDigit_Zero(PI_DecValue.ToString, PI_unyoSettei)).TrimEnd("0").TrimEnd(".")
                End If
        End Select

        Return Rtn
    End Function

#End Region

#Region "F11処理"
    Protected Overrides Sub SubF11Syori()
        '********************************************************************************
        '処理概要　：F11ボタン処理
        '関数名　　：SubF11Syori
        '引数　　　：なし
        '戻り値　　：なし
        '処理説明　：なし
        '備考　　　：
        '********************************************************************************
    End Sub
#End Region

#Region "Ini関係"
    ''' <summary>
    ''' The body sets the result to 0 and reads nothing; the saved printer is read in InitPrinter.
    ''' </summary>
    Private Function ReadIni() As Integer
        '********************************************************************************
        '処理概要：iniファイル読込処理
        '関数名　：ReadIni
        '引数　　：なし
        '戻り値　：０：成功/符号付整数：失敗
        '処理説明：iniファイルの読込を行う
        '備考　　：
        '********************************************************************************
        Dim strErrMsg As String = ""
        Const Fnc_Name As String = "ReadIni"
        ReadIni = -255

        Try

            ReadIni = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    Private Function WriteIni() As Integer
        '********************************************************************************
        '処理概要：iniファイル書込処理
        '関数名　：WriteIni
        '引数　　：なし
        '戻り値　：０：成功/符号付整数：失敗
        '処理説明：iniファイルの書込を行う
        '備考　　：
        '********************************************************************************
        Dim strErrMsg As String = ""
        Const Fnc_Name As String = "WriteIni"

        WriteIni = -255
        Try

            ' With no printer selected nothing is written, so the value saved before stays in the
            ' ini file.
            If cboPrinter.SelectedItem IsNot Nothing Then
                ' The key is the same one InitPrinter reads, so the next start selects this
                ' printer again.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm, cboPrinter.SelectedItem.Text)
            End If

            WriteIni = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
#End Region

#Region "全て選択処理"
    ''' <summary>
    ''' Replaces any selection with one block starting at row 0 that covers every row, so F10 then
    ''' prints all listed rows; immediate-issue mode relies on this.
    ''' </summary>
    Private Sub btnAllChoose_Click(sender As Object, e As EventArgs) Handles btnAllChoose.Click
        '全選択
        spdBody.ActiveSheet.ClearSelection()
        spdBody.ActiveSheet.AddSelection(0, 0, spdBody_Sheet1.Rows.Count, 7)

    End Sub
    Private Sub btnAllCancel_Click(sender As Object, e As EventArgs) Handles btnAllCancel.Click
        ' Removes the same block that select-all adds.
        spdBody.ActiveSheet.RemoveSelection(0, 0, spdBody_Sheet1.Rows.Count, 7)

    End Sub
#End Region

#Region "日付Fromを入力中にToが明かに不整合の時はTo初期値をFromと同じなおす。ただし非表示の時      Validated処理として分離"
    ''' <summary>
    ''' One handler serves both From boxes and picks the matching To box by sender. A To value that
    ''' is set but earlier than From is replaced by From, so the range check in FncErrCheck then
    ''' passes; a blank To stays blank.
    ''' </summary>
    Private Sub txtJyuYmdFr_Validated(sender As Object, e As EventArgs) Handles txtJyuYmdFr.Validated, txtChgYmdFr.Validated
        Dim tFrom As Ctl_GcColorDate
        Dim tTo As Ctl_GcColorDate

        If sender Is txtJyuYmdFr Then
            tFrom = txtJyuYmdFr
            tTo = txtJyuYmdTo
        Else
            tFrom = txtChgYmdFr
            tTo = txtChgYmdTo
        End If
        If tTo.Text.Trim <> "" AndAlso tTo.Text < Trim(tFrom.Text) Then
            tTo.Text = tFrom.Text
        End If
    End Sub
#End Region

#Region "プリンター初期化"
    ''' <summary>
    ''' Fills the printer combo and picks the default printer. It returns 0 on success; on an
    ''' exception it writes the text into PO_ErrMsg, which the constructor shows before setting
    ''' Abort.
    ''' </summary>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        'cboPrinterにプリンター一覧追加
        '印刷用プリンターを選択

        Const Fnc_Name As String = "InitPrinter"        '処理名（関数の場合のみ設定）

        InitPrinter = -255
        Dim strReadValue As String = ""
        Try
            Dim strIniSetteiPrinter As String = ""           'INIから取得
            Dim strUserSetPrinter As String = ""               '利用者DB既定プリンタ

            '既定設定
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm, strReadValue) = 0 And strReadValue <> "" Then
                strIniSetteiPrinter = Trim(strReadValue)
            End If
            Dim strToIsCode As String
            '印刷用プリンターの選択（優先順位　１．既定で選択していたもの　２．利用者のデフォルトプリンター）
            strToIsCode = Com03.Com03_CheckWanPrinter(strIniSetteiPrinter, _
                                                      "", _
                                                      False)
            ' Each printer is added with the same text as both display text and value, so
            ' selection by name matches either one.
            Dim arys() As String = FK04.FK04_GetPrinter(strUserSetPrinter)
            '印刷用プリンターの選択
            With cboPrinter
                For i As Integer = 0 To arys.Length - 1
                    .AddList(arys(i), arys(i))
                Next
                If strToIsCode <> "" Then
                    FK04.FK04_GetComboSelectIndex(cboPrinter, strToIsCode, True, 0, 1)
                Else
                    '印刷用プリンターの選択
                    FK04.FK04_GetComboSelectIndex(cboPrinter, strUserSetPrinter, True, 0, 1)
                    If .SelectedIndex = -1 And .Items.Count > 0 Then
                        .SelectedIndex = 0
                    End If
                End If
            End With
            InitPrinter = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function
#End Region

End Class
