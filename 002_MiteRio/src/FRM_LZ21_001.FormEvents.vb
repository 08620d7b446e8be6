' Sets up a report screen whose search conditions, spreadsheet grid and window placement are
' prepared before the user runs a search. The constructor restores window state and the preview
' flag from the per-program INI file (FK01.gstrMyPgIniFullPath, section Me.Name), defines the
' grid's named cell styles through SetSpdDefine, then loads conditions through m_Joken.Initialize
' and ReadIni and fills default condition values. Load registers the program as active and
' switches the screen mode, and FormClosing writes the same INI keys back, followed by WriteIni.
' Errors in each step are collected as text and shown in a message box with the same caption,
' rather than thrown.
Imports System.Text
Imports MiteRio.MDL_LZ21_Main
Imports FarPoint.Win.Spread.CellType
Imports FK01
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

' ********************************************************************************
'　クラス名    : FRM_LZ21_001 
'　処理名      : 商品損益一覧表     
'　かんたん説明: 商品損益一覧表     
'   【機能】    : 商品損益一覧表     
' ********************************************************************************
Partial Public Class FRM_LZ21_001
    Inherits FRM_COM01_001

    '***********************************************************************
    '*  定数定義
    '***********************************************************************

    'Fjssファイル用

    '***********************************************************************
    '*  メンバー変数定義
    '***********************************************************************

    Private m_prtJoken As New StringBuilder                            '印字条件格納

    Private C_LST_MACRO_NM_ZAIKO As String = ""

#Region "フォームイベント"
    ''' -------------------------------------------------------------------------------
    ''' <summary>
    '''     フォームロード処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' <returns>なし</returns>
    ''' -------------------------------------------------------------------------------
    Public Sub New()

        InitializeComponent()

        ' Error text for the whole constructor; it stays empty on success, and only a non-empty
        ' value makes Finally show a message and set DialogResult to Abort.
        Dim rtn_err As String = ""
        ' Reused as the output buffer for every INI read below, so each read overwrites the
        ' previous value.
        Dim strWienstate As String = ""

        Try
            Me.Text = lblFrmTitle.Text

            '-----------------------------------------------
            ' レイアウト
            '-----------------------------------------------
            Me.pnl1.Visible = False
            Me.pnl1.Dock = DockStyle.Fill

            ''Form位置情報を復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strWienstate) = 0 And
                    strWienstate <> "" Then
                ' WindowState is stored as the enum's integer text, so Maximized compares as "2".
                ' When maximized, the saved size and position are skipped. When minimized ("1"),
                ' nothing is restored and the designer defaults stay.
                If strWienstate = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWienstate <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWienstate) = 0 And
                            strWienstate <> "" Then
                        ' Each key needs a 0 return and a non-empty value before it is used. A
                        ' non-numeric value makes CInt throw, which lands in Catch and aborts the
                        ' form.
                        Me.Width = CInt(strWienstate)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWienstate) = 0 And
                            strWienstate <> "" Then
                        Me.Height = CInt(strWienstate)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strWienstate) = 0 And
                            strWienstate <> "" Then
                        Me.Top = CInt(strWienstate)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWienstate) = 0 And
                            strWienstate <> "" Then
                        Me.Left = CInt(strWienstate)
                    End If
                End If
            End If

            '-----------------------------------------------
            ' プレビューの初期値読み込み
            '-----------------------------------------------
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strWienstate) = 0 And strWienstate = "0" Then
                ' Preview is unchecked only when the read succeeds and the value is exactly "0"; a
                ' missing key or any other value leaves it checked.
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            ' Each SendToBack pushes its panel behind the previous ones, leaving pnlTitle at the
            ' back, then pnlFoot, then pnl1. WinForms docks from the back of the z-order, so this
            ' sequence decides which panel claims its edge first.
            Me.pnl1.SendToBack()                    '画面条件のパネルを最後尾に
            Me.pnlFoot.SendToBack()                 '帳票フッタ用パネルを最後尾に
            Me.pnlTitle.SendToBack()                '帳票ヘッダ用パネルを最後尾に

            ' The grid fills the remaining area but stays hidden until there is data to show.
            Me.spdMain.Visible = False                              '一覧を非表示(レイアウト)
            Me.spdMain.Dock = DockStyle.Fill                        '一覧の配置調整(レイアウト)

            '-----------------------------------------------
            ' フォームの初期化処理
            '-----------------------------------------------

            '一覧の初期化
            If SetSpdDefine() <> 0 Then
                ' A failed grid setup skips condition initialisation, ReadIni and the defaults
                ' below. This method's rtn_err is still empty, so the form is not aborted;
                ' SetSpdDefine has already shown its own message.
                Exit Try
            End If
            'データ格納クラス（Joken)の初期化
            m_Joken.Initialize()
            'INIファイルから項目名、ソートの昇降、データベース項目名を設定する
            ReadIni()

            '処理年月(基準年月日)
            txtKijunYmdFr.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            ' The To date is built from the year and month (first six characters) of today's From
            ' date with "99" as the day. How that is turned into a date is left to Com06_99toDD.
            txtKijunYmdTo.Text = Com06.Com06_99toDD(txtKijunYmdFr.Text.Substring(0, 6) & "99")

            '工種Fr
            txtKousyuCdFr.Text = ""
            ' The code range boxes and their name labels start blank on every construction; unlike
            ' the window state, they are not restored from the INI file.
            lblKousyuNmFr.Text = ""
            txtKousyuCdTo.Text = ""
            lblKousyuNmTo.Text = ""

            '経常Fr
            txtKeijouCdFr.Text = ""
            lblKeijyouNmFr.Text = ""
            txtKeijouCdTo.Text = ""
            lblKeijyouNmTo.Text = ""

            '品名範囲Fr
            txtHinCdFr.Text = ""
            lblHinRmFr.Text = ""
            txtHinCdTo.Text = ""
            lblHinRmTo.Text = ""

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method itself, so the message names this class
            ' and method rather than the place inside a helper where the exception arose.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            rtn_err = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString() & vbCrLf &
                st.GetMethod().Name
        Finally
            If rtn_err <> "" Then
                ' Abort is set only after the message has been shown, so the caller can tell that
                ' construction failed.
                MessageBox.Show(rtn_err, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'エラーを以て処理を中断
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub

    ''' -------------------------------------------------------------------------------
    ''' <summary>
    '''     フォームロード処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' <returns>なし</returns>
    ''' -------------------------------------------------------------------------------
    Private Sub FRM_LZ21_001_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Passed to FK01_UpdateActivePG, which may fill it. Any text left here after the Try block
        ' triggers the error message and the InitErr mode.
        Dim rtn_str As String = ""

        Try

            'コントロールのステイタス設定
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, rtn_str) < 0 Then
                ' A negative return skips both the shortcut setup and the switch to Init mode.
                ' InitErr follows only if rtn_str was filled.
                Exit Try
            Else
                ' Shortcut keys are registered only after the program has been registered as
                ' active.
                Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)
            End If

            '画面ロック
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            ' As in the constructor, the reported location is this handler, not the failing call
            ' inside it.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            rtn_str = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString() & vbCrLf &
                st.GetMethod().Name
        Finally
            'エラーがあった場合表示後、終了
            If rtn_str <> "" Then
                MessageBox.Show(rtn_str, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Puts the screen into its error mode after the message, instead of the Init mode
                ' set on the normal path.
                Call SubChangeMode(MyMode.InitErr)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' フォームを閉じる前　form.closingイベントで処理する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_LZ21_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The keys written here mirror those read in New. When the form is closed while minimized,
        ' its size and position are still written, but New ignores them because it restores
        ' nothing for a minimized state.
        Call FK01.FK01_WriteOpeLog("終了", "")
        'Form位置情報を保存
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        'プレビューの初期値書き込み
        If chkPreview.Checked = True Then
            ' Written as "1" or "0"; New tests only for "0", so any other stored value means
            ' preview on.
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        'ソート要素の保存
        Call WriteIni()

    End Sub

    ''' -------------------------------------------------------------------------------
    ''' <summary>
    '''     キープレス処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <returns>なし</returns>
    ''' -------------------------------------------------------------------------------
    Private Sub FRM_LZ21_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' While a custom control's drop-down is open, keys are left to that control.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub

        ' Keys are ignored while the form is disabled, so F1 cannot start a search during a locked
        ' state.
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            'F1押下
            Case Keys.F1
                ' Marks F1 as handled so no other control processes it. The search handler is then
                ' called with Nothing for sender and e, exactly as the button path.
                e.Handled = True
                Call btnSearch_Click(Nothing, Nothing)
        End Select

    End Sub

#End Region

#Region "各種メソッド"
    ''' -------------------------------------------------------------------------------
    ''' <summary>
    '''     一覧の初期化
    ''' </summary>
    ''' <remarks>スプレッドのフォーマットをセット</remarks>
    ''' <returns>終了ステータス 0:正常終了 0以外:異常終了</returns>
    ''' -------------------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer

        ' Passed by reference into each style helper, which may fill it. Finally shows it once,
        ' whether it came from a helper or from Catch.
        Dim rtn_err As String = ""
        ' Stays -255 unless every step succeeds; any Exit Try or exception returns this value, and
        ' the constructor treats any non-zero result as failure.
        Dim rtn As Integer = -255

        Try

            'タブを下に表示
            spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom

            'スプレッドの操作
            Call SpdComm.SetFocusIndicator(spdMain)
            ' Along with SetFocusIndicator, this adjusts the grid's key handling and focus display
            ' through the shared SpdComm helpers.
            Call SpdComm.ChangeInputmap(spdMain)
            ' No block selection is allowed, which together with the single-cell policy below
            ' limits the user to one cell at a time.
            spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            'セル参照はA1形式
            spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1

            '選択可能範囲
            With spdMain.Sheets(0).Models.Selection
                ' Single policy with Cell unit means only one cell can be selected, never a range,
                ' row or column.
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With

            '操作モードの設定
            spdMain.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            'セルの左にマークは出さない
            spdMain.Sheets(0).RowHeader.Visible = False

            'ユーザー定義のスタイル定義

            '***************************************************************
            '* テキスト左揃え
            '***************************************************************
            If SpdComm.AddNamedStyle_Text(spdMain, _
                                          C_STYLENAME_TEXT, rtn_err, 255, True, _
                                          FarPoint.Win.Spread.CellHorizontalAlignment.Left, _
                                          FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' The first style that fails stops the sequence, so later styles are never
                ' registered and rtn stays -255.
                Exit Try
            End If
            '***************************************************************
            '* テキスト右揃え
            '***************************************************************
            If SpdComm.AddNamedStyle_Text(spdMain, _
                                          C_STYLENAME_TEXT_RIGHT, rtn_err, 255, True, _
                                          FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                          FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            '***************************************************************
            '* 数量 styleSur (マイナス対応)
            '***************************************************************
            If SpdComm.AddNamedStyle_Currency(spdMain, _
                                            C_STYLENAME_SUR, _
                                            FK01.gKetaSUR_SYOSU_DISP, _
                                            -9999999, _
                                            9999999, _
                                            True, rtn_err, True, True, True, _
                                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                            FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                            FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                ' The quantity style accepts -9999999 to 9999999 and takes its decimal count from
                ' FK01.gKetaSUR_SYOSU_DISP. Weight and length below use the same bounds with their
                ' own FK01 decimal counts.
                Exit Try
            End If
            '***************************************************************
            '* 重量 styleJur (マイナス対応)
            '***************************************************************
            If SpdComm.AddNamedStyle_Currency(spdMain, _
                                            C_STYLENAME_JUR, _
                                            FK01.gKetaJUR_SYOSU_DISP, _
                                            -9999999, _
                                            9999999, _
                                            True, rtn_err, True, True, True, _
                                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                            FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                            FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Try
            End If
            '***************************************************************
            '* 長さ styleNagasa (マイナス対応)
            '***************************************************************
            If SpdComm.AddNamedStyle_Currency(spdMain, _
                                            C_STYLENAME_NAGASA, _
                                            FK01.gKetaNAGASA_SYOSU_DISP, _
                                            -9999999, _
                                            9999999, _
                                            True, rtn_err, True, True, True, _
                                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                            FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                            FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Try
            End If
            '***************************************************************
            '* 単位重量 styleTaniJur
            '***************************************************************

            ' 2011.09.22 単位重量の桁数は０ではなく6とする
            If SpdComm.AddNamedStyle_Currency(spdMain, _
                                            C_STYLENAME_TANIJUR, _
                                            6, _
                                            0, _
                                            999999.999999, _
                                            True, rtn_err, True, True, True, _
                                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                            FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                            FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                ' Unit weight uses a fixed 6 decimals with a lower bound of 0, so negative values
                ' fall outside its range. The upper bound 999999.999999 fits six integer digits
                ' plus six decimals.
                Exit Try
            End If
            '***************************************************************
            '* 単価 styleTanka (マイナス対応)
            '***************************************************************
            If SpdComm.AddNamedStyle_Currency(spdMain, _
                                            C_STYLENAME_TANKA, _
                                            FK01.gKetaTANKA_SYOSU_DISP, _
                                            -999999999, _
                                            999999999, _
                                            True, rtn_err, True, True, True, _
                                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                            FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                            FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                ' The unit price style widens the range to plus or minus 999999999, with decimals
                ' from FK01.gKetaTANKA_SYOSU_DISP.
                Exit Try
            End If

            '***************************************************************
            '* 率 styleRitu (マイナス対応)
            '***************************************************************
            If SpdComm.AddNamedStyle_Currency(spdMain, _
                                            C_STYLENAME_RITU, _
                                            1, _
                                            -999999999, _
                                            999999999, _
                                            True, rtn_err, True, True, True, _
                                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                            FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                            FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                ' The rate style always shows one decimal, so for example 12.34 is displayed to
                ' one place, within plus or minus 999999999.
                Exit Try
            End If

            ' 2011.09.21 追加
            '-------------------------------------------------------------------------------------------------------------
            '整数の場合　表示
            '-------------------------------------------------------------------------------------------------------------
            If SpdComm.AddNamedStyle_Currency(spdMain, _
                                            C_STYLENAME_INTEGER, _
                                            0, _
                                            -99999999999999, _
                                            99999999999999, _
                                            True, rtn_err, True, True, True, _
                                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                            FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                            FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                ' The integer style has 0 decimals and the widest range here, plus or minus
                ' 99999999999999, for totals that exceed the other styles' limits.
                Exit Try
            End If
            '***************************************************************
            '* 寸法 styleSunpou
            '***************************************************************
            If SpdComm.AddNamedStyle_Currency(spdMain, _
                                            C_STYLENAME_SUNPOU, _
                                          2, _
                                            0, _
                                            999999.99, _
                                            True, rtn_err, True, True, True, _
                                            FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                            FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                            FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                ' The dimension style uses 2 decimals from 0 to 999999.99, so negative dimensions
                ' fall outside its range.
                Exit Try
            End If
            'スプレッドをクリア
            With spdMain.Sheets(0)

                '行数
                .Visible = False
                ' The sheet starts hidden with no rows, so nothing is shown until a search fills
                ' it.
                .RowCount = 0
            End With

            ' Reached only after all ten named styles have been added and the sheet cleared.
            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            rtn_err = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString() & vbCrLf &
                st.GetMethod().Name
        Finally
            ' The message is shown here once, so callers must not show rtn_err again; the
            ' constructor keeps its own separate variable.
            If rtn_err <> "" Then MessageBox.Show(rtn_err, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' Returns 0 on success or -255 on any failure.
        Return rtn

    End Function
#End Region


End Class
