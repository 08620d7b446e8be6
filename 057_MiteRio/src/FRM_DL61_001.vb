' Lists production slips that match the screen's conditions and prints the selected ones as
' production instruction sheets from an Excel template, either through a preview or straight to a
' printer. The conditions are a 発行区分 radio choice, an update-date range, a slip-number range and
' the cboJigyou selection. A search runs FncErrCheck, then ReadData (copies the conditions into
' m_Joken and reloads m_ds), then ShowData (fills spdBody). F10 then runs CheckZenkaiPrinter,
' GetData_Meisai, PrintData (which calls PrintDenpyo and MakeNewPage for each slip), the preview
' or direct print, and UpdateFl_DEN_FL. SubChangeMode sets the F5–F11 button states, and F10
' becomes usable only after a search has shown data. With a 生産即伝 start parameter the form stays
' hidden, searches the given data number, prints it and closes itself.
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.CalcEngine
Imports GrapeCity.Win.Editors
Imports System.Drawing.Printing

''' <summary>
''' The F5 through F11 handlers below override its overridable methods; the ones this screen does
''' not use are empty overrides, so pressing those keys does nothing.
''' </summary>
Public Class FRM_DL61_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Named cell styles for spdBody. SetSpdDefine registers all four, and ShowData applies two of
    ''' them by name (plain text, and right-aligned text for the slip-number column). A name changed
    ''' here must still match in both places.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"

    ''' <summary>
    ''' Template rows between consecutive detail lines on one sheet. PrintDenpyo adds it to the row
    ''' offset for each line, so the lines of one page land at offsets 0, 3, 6 and so on below the
    ''' named detail cells.
    ''' </summary>
    Private Const C_GYOSU As Integer = 3

    ''' <summary>
    ''' Serves three purposes that must agree: it is the sheet name given to Page.Start, the
    ''' document name F10 passes to Report.Start and GetDocument, and the caption of every message
    ''' box on this screen.
    ''' </summary>
    Private Const C_XLS_SHEET_NM_SEISANSIJI As String = "生産指示書"


    'デフォルト値
    Private Const C_DSN_PAGEROW As Integer = 35                    '現在設計ファイル依存
    ''' <summary>
    ''' Detail lines per printed page. PrintDenpyo opens a new page after this many lines: with 8,
    ''' the ninth detail line of a slip starts page 2 and the seventeenth starts page 3. Combined
    ''' with C_GYOSU, the eight lines use offsets 0 to 21.
    ''' </summary>
    Private Const C_DSN_MEISAI_CNT As Integer = 8

    'モード定義
    Private Enum MyMode As Integer
        ''' <summary>
        ''' InitErr hides the condition panel and disables F5–F11. The 生産即伝 start-up path also
        ''' selects it so that the search area stays hidden while the form works unseen.
        ''' </summary>
        InitErr = 0          '初期処理エラー
        Init = 1             '初期処理完了時
        Hyoji = 2            '検索結果表示時
    End Enum
    ''' <summary>
    ''' Column indexes of spdBody_Sheet1 in display order. ShowData writes each DataRow field into
    ''' the column of the same name, and btnSearch_Click places the active cell with DenYmd and
    ''' DenNo, so the order must match the spread's designed columns.
    ''' </summary>
    Private Enum enmCol As Integer
        DenYmd = 0
        DenNo
        StartYmd
        EndYmd
        PrdState
        KanseihinNm
        JyuNo
        TanNm
        InpmanRm
        ListEnd
    End Enum

    ''' <summary>
    ''' Only SubChangeMode assigns this, at the end of every call.
    ''' </summary>
    Private m_mode As MyMode
    ''' <summary>
    ''' True only while FRM_DL61_001_Load runs the hidden 生産即伝 print. It turns off the 印字する行 check
    ''' in FormClosing and skips the FK01_FncToTopGamen calls made whenever a progress window is
    ''' closed.
    ''' </summary>
    Private m_sokuden As Boolean = False
    ''' <summary>
    ''' Holds the search result tables. ReadData disposes and recreates it on every search.
    ''' SubF10Syori passes the same instance to GetData_Meisai, so the detail rows are loaded into
    ''' the data set of the last search.
    ''' </summary>
    Private m_ds As DataSet
    ''' <summary>
    ''' Set by SubF10Syori before PrintData. PrintData opens the report under this name, and the
    ''' preview then fetches the finished document back by the same name.
    ''' </summary>
    Private m_nowDocNm As String                                  '今処理中の帳票ブック名
    ''' <summary>
    ''' Built in the constructor from gstrPgID and gstrPgNm. SubF10Syori's existence check and
    ''' PrintData both look it up under gstrXlsDirNm.
    ''' </summary>
    Public m_ExcelTemplateNm As String

    '寸法指定
    Private Enum enmSunpouKbn As Integer
        ''' <summary>
        ''' Chooses which dimension columns MakeSunpouMoji reads. Kansei uses the header SUNPOU_n
        ''' values, the KANSEI flag and the Hd_ units. Zaiko uses the Z_SUNPOU_n values and Kousei
        ''' the K_SUNPOU_n values; these two share the detail flag and the detail units.
        ''' </summary>
        Kansei = 0
        Zaiko
        Kousei
    End Enum

    '--------------------------------------------------------------------------------
    '機能：画面初期処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Any text left in msg when the Try ends is shown in Finally and sets DialogResult to
        ' Abort. The same msg/Finally pattern, with the catch adding the type and method name from
        ' frame 0 of a new StackTrace, is used by nearly every method in this class.
        Dim msg As String = ""
        Dim strInfo As String = ""
        Dim wkRtn As Integer

        Try
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False                              '詳細設定画面表示中は、画面を見えなくする
            pnl1.Dock = DockStyle.Fill

            '前回の画面Windowsサイズを復元する
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strInfo) = 0 And strInfo <> "" Then
                ' FormClosing saves WindowState as the enum's integer text, which is compared
                ' here. A saved Maximized value restores only the state. A saved Minimized value
                ' is ignored, so the form opens at its designed size. Any other value restores the
                ' saved width, height, top and left, each only when its key reads back non-empty.
                If strInfo = CType(FormWindowState.Maximized, Integer).ToString Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strInfo = CType(FormWindowState.Minimized, Integer).ToString Then
                Else
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strInfo) = 0 And strInfo <> "" Then
                        ' The INI text is assigned to an Integer property through implicit
                        ' conversion. Text that is not numeric throws, and the catch turns this
                        ' into the abort message.
                        Me.Width = strInfo
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strInfo) = 0 And strInfo <> "" Then
                        Me.Height = strInfo
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strInfo) = 0 And strInfo <> "" Then
                        Me.Top = strInfo
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strInfo) = 0 And strInfo <> "" Then
                        Me.Left = strInfo
                    End If
                End If
            End If

            ' Each of the three check boxes starts checked and is cleared only when its INI value
            ' is exactly "0"; any other text leaves it on.
            chkPreview.Checked = True
            Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", strInfo)
            If strInfo = "0" Then
                chkPreview.Checked = False
            End If
            chkInjiLine_Zaiko.Checked = True
            Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "InjiLine_Zaiko", strInfo)
            If strInfo = "0" Then
                chkInjiLine_Zaiko.Checked = False
            End If
            chkInjiLine_Kousei.Checked = True
            Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "InjiLine_Kousei", strInfo)
            If strInfo = "0" Then
                chkInjiLine_Kousei.Checked = False
            End If


            ' Because the template name includes the program id and name, each program reads its
            ' own workbook.
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            '条件初期化
            m_Joken.Initialize()
            ' ReadIni runs after m_Joken.Initialize, so the SokudenPreviewOn value it loads is not
            ' reset. The combo selection below also reads m_Joken.JigyouCd after the initialize.
            Call ReadIni()

            ' Each SendToBack moves the panel to the back of the z-order, so after the three calls
            ' pnlTitle is rearmost, then pnlFoot, then pnl1. WinForms lays out docked controls
            ' from the back of the z-order forward, so this order decides which panel takes its
            ' edge first and leaves the Fill panel the space that remains.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' The grid stays hidden until a search fills it. btnSearch_Click and
            ' SubChangeMode(Hyoji) make it visible.
            spdBody.Visible = False
            spdBody.Dock = DockStyle.Fill

            '明細スプレッドの初期設定
            wkRtn = SetSpdDefine()
            ' If a spread style cannot be registered, the constructor stops here and leaves the
            ' condition fields and cboJigyou unset. SetSpdDefine has already shown its own
            ' message, so msg stays empty and DialogResult is not changed.
            If wkRtn <> 0 Then
                Exit Sub
            End If

            '明細初期化
            rdoHakkoYet.Checked = True
            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""
            txtDenNoFr.Text = ""
            txtDenNoTo.Text = ""
            ' ReadData later reads cboJigyou.SelectedItem.Tag into m_Joken.JigyouCd, so the combo
            ' needs a selected item before the first search. If it has none, that read throws and
            ' the search reports the exception.
            FK04_SetCombo_Jigyou(True, msg, cboJigyou)
            FK04_GetComboSelectIndex(cboJigyou, m_Joken.JigyouCd, True, -1, 0)

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Records Abort as the form's result for the code that opens it, so a failed
                ' start-up can be told apart from a normal close.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '--------------------------------------------------------------------------------
    '機能：画面表示完了時処理
    '
    '引数：①sender    : この処理を呼び出したオブジェクト
    '      ②e         : イベント
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Private Sub FRM_DL61_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim msg As String = ""
        Dim strInfo As String

        Try
            '-----------------------
            '画面の活性化
            '-----------------------
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, msg) < 0 Then
                ' A negative result ends start-up before SubChangeMode runs, so the condition
                ' panel stays hidden as the constructor left it. Any text FK01_UpdateActivePG put
                ' in msg is shown in Finally, which also switches to InitErr.
                Exit Sub
            End If

            'ショートカット(本体側)
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' The 生産即伝 path needs at least four parameters: index 2 holds the marker and index 3
            ' the data number. With fewer parameters, or another marker, the form starts normally
            ' in Init mode.
            If gstrAddParam.Length > 3 Then
                If gstrAddParam(2) = "生産即伝" Then
                    '生産即伝（追加パラメータ数が指定時）の時は表示せず、
                    '印刷だけして終了する

                    strInfo = gstrAddParam(3).Trim
                    ' A blank data number is reported in Finally, which also switches to InitErr.
                    ' The form then stays open and nothing is printed.
                    If strInfo = "" Then
                        msg = "即伝発行する生産データNoが指定されていません"
                    Else
                        '生産データ表示エリア非表示      ※ShowData()実行でvisibleがonになる
                        SubChangeMode(MyMode.InitErr)

                        'フラグ初期化
                        m_sokuden = True

                        '詳細設定画面・印刷プレビュー非表示
                        Me.Visible = False

                        '指定された生産データNoを条件に設定
                        m_Joken.DataNo = gstrAddParam(3)
                        ' With 全て checked, ReadData sets HakkoKbn to All. btnSearch_Click then
                        ' selects only the first listed row, and that selection is what
                        ' SubF10Syori prints.
                        rdoHakkoAll.Checked = True

                        '即伝時のプレビュー画面表示について、条件反映
                        Dim wkPreview As Boolean = chkPreview.Checked
                        ' The preview choice for this run comes from SokudenPreviewOn, not from
                        ' the user's last setting. The user's value is kept in wkPreview and
                        ' restored before Close, so FormClosing writes the normal setting to the
                        ' INI rather than this temporary one.
                        If m_Joken.SokudenPreviewOn = True Then
                            chkPreview.Checked = True
                        Else
                            chkPreview.Checked = False
                        End If

                        ' Runs the ordinary search and then the ordinary F10 print. Each one shows
                        ' its own errors, and Close follows whether or not they succeeded.
                        Call btnSearch_Click(Nothing, Nothing)

                        Call SubF10Syori()          'F10発行処理

                        chkPreview.Checked = wkPreview

                        ' Closing raises FormClosing, which skips the 印字する行 check in this mode.
                        Me.Close()

                    End If

                Else
                    'フォームコントロール初期化
                    SubChangeMode(MyMode.Init)

                End If

            Else
                'フォームコントロール初期化
                SubChangeMode(MyMode.Init)

            End If


        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)        '初期処理エラーモードにする
            End If
        End Try

    End Sub

    '--------------------------------------------------------------------------------
    '機能：画面クローズ処理
    '
    '引数：①sender    : この処理を呼び出したオブジェクト
    '      ②e         : イベント
    '
    '備考：
    '--------------------------------------------------------------------------------
    Private Sub FRM_DL61_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' At least one 印字する行 box must be on. The close is cancelled, and the settings below are
        ' not written.
        If Not m_sokuden AndAlso chkInjiLine_Zaiko.Checked = False And chkInjiLine_Kousei.Checked = False Then
            ' When both boxes are off the close is cancelled, so the form cannot be closed in
            ' normal mode until one box is checked again.
            MessageBox.Show("印字する行はどちらか必ずチェックを付けてください", C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
            Exit Sub
        End If

        '終了ログ
        FK01_WriteOpeLog("終了", "")

        'Windows状態保存
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        ' Size and position are saved even when the form is maximized or minimized. On the next
        ' start the constructor applies them only when the saved state is neither of those.
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
        If chkPreview.Checked = True Then
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If
        If chkInjiLine_Zaiko.Checked = True Then
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "InjiLine_Zaiko", "1")
        Else
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "InjiLine_Zaiko", "0")
        End If
        If chkInjiLine_Kousei.Checked = True Then
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "InjiLine_Kousei", "1")
        Else
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "InjiLine_Kousei", "0")
        End If

        ' WriteIni stores SokudenPreviewOn. It runs after the form's own keys, and only when the
        ' close was not cancelled above.
        Call WriteIni()

    End Sub

    '--------------------------------------------------------------------------------
    '機能：キーダウン操作
    '
    '引数：sender : 発生元
    '      e      : イベント
    '
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Private Sub FRM_DL61_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' F1 runs the search unless the active control's drop-down is open or the form is
        ' disabled. btnSearch_Click and SubF10Syori keep the form disabled while they work, so F1
        ' cannot start a second search mid-run.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            '何もしない
        ElseIf Me.Enabled = False Then
            '何もしない
        Else
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

    '--------------------------------------------------------------------------------
    '機能：明細スプレッド基礎設定
    '
    '引数：なし
    '
    '戻値：０：正常
    '      ０以外：異常
    '
    '備考：
    '--------------------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer

        Dim msg As String = ""
        Dim strReturn As Integer
        ' rtn stays -255 unless every step below succeeds. A style helper's nonzero result leaves
        ' through Exit Try with that helper's message already in msg, and Finally shows it.
        Dim rtn As Integer = -255

        Try
            '無条件表示
            If True Then

                spdBody.TabStripPlacement = TabStripPlacement.Top

                SpdComm.SetFocusIndicator(spdBody)                        'フォーカス行枠有

                'フォント、行高さは、スプレッドデザイナーで設定した値が反映されている
                SpdComm.ChangeInputmap(spdBody)

                spdBody_Sheet1.Columns.Default.Resizable = True           '列幅サイズ調整
                spdBody_Sheet1.Rows.Default.Resizable = False             '行幅サイズ調整

                ' ExtendedSelect lets the user select several separate blocks of rows. SubF10Syori
                ' walks every block that GetSelections returns.
                spdBody_Sheet1.OperationMode = OperationMode.ExtendedSelect  '複数行選択可

                ' Keeps the first column, DenYmd, fixed during horizontal scrolling.
                spdBody_Sheet1.FrozenColumnCount = 1                      '行数非表示
                spdBody_Sheet1.RowHeader.Visible = False

                'ｽﾀｲﾙの設定
                strReturn = SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, msg, 255, True, _
                                                       CellHorizontalAlignment.Left, CellVerticalAlignment.Center)
                ' Each of the four registrations is checked in turn, so a failure leaves the later
                ' styles unregistered and the constructor stops.
                If strReturn <> 0 Then
                    Exit Try
                End If

                'スタイルの設定(text Right)
                strReturn = SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, msg, 255, True, _
                                                       CellHorizontalAlignment.Right, CellVerticalAlignment.Center)
                If strReturn <> 0 Then
                    Exit Try
                End If

                'スタイルの設定(text Center)
                strReturn = SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, msg, 255, True, _
                                                       CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
                If strReturn <> 0 Then
                    Exit Try
                End If

                '数量項目用スタイル
                strReturn = SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999.0, _
                                                           99999999999999.0, True, msg, True, True, True, _
                                                           CellHorizontalAlignment.Right, CellVerticalAlignment.Center, _
                                                           FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
                If strReturn <> 0 Then
                    Exit Try
                End If

                rtn = 0

            End If

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn
    End Function
    '--------------------------------------------------------------------------------
    '機能：詳細設定クリック時処理
    '
    '引数：①sender    : この処理を呼び出したオブジェクト
    '      ②e         : イベント
    '
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        Dim msg As String = ""
        Dim frmSyosai As ProductionPrintSettingsForm = Nothing

        Try
            ' The settings dialog is modal. Only OK re-runs the search so that the list reflects
            ' the new settings; any other result leaves the current list as it is.
            frmSyosai = New ProductionPrintSettingsForm

            If frmSyosai.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            Call btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

            ' Resets the form state if ShowDialog or the search throws. On the normal path
            ' btnSearch_Click restores these itself.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The dialog is disposed on every path, including Exit Sub after a non-OK result,
            ' because Finally always runs.
            If frmSyosai IsNot Nothing Then
                frmSyosai.Dispose()
                frmSyosai = Nothing
            End If
        End Try

    End Sub
    '--------------------------------------------------------------------------------
    '機能：検索ボタンクリック時処理
    '
    '引数：①sender    : この処理を呼び出したオブジェクト
    '      ②e         : イベント
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim msg As String = ""
        Dim strTitle As String
        Dim strboolHakkokbn As String

        Try
            ' The form stays disabled with a wait cursor for the whole search. Every exit,
            ' including Exit Sub inside the Try, passes through Finally, which enables it again.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '一覧一括チェックできないようにする
            Panel2.Visible = False

            ' Validation failures show their own message. msg stays empty, so Finally adds no
            ' second box.
            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            spdBody.Visible = False

            '取得データの件数に関係なく、ＳＱＬ実行後の後処理は必ずする。
            '(同じデータでも表示のたびにテンポラリデータを削除・更新するようにする）
            Select Case True
                Case rdoHakkoAlready.Checked
                    strboolHakkokbn = "発行済"
                Case rdoHakkoAll.Checked
                    strboolHakkokbn = "全て"
                Case Else
                    strboolHakkokbn = "未発行"
            End Select
            ' The log text uses the 発行区分 label and the raw update-date texts, not the trimmed
            ' values that ReadData stores.
            strTitle = "発行区分: " & strboolHakkokbn & ", " & _
                            "更新日: " & Me.txtChgYmdFr.Text & " ～ " & Me.txtChgYmdTo.Text
            FK01_WriteOpeLog("検索", strTitle)

            ' The progress window is created once per search. ReadData advances it once with
            ' CountUp(0); ShowData first calls SetBarValue with the row count and then calls
            ' CountUp(1) once per row.
            If m_frmSyori Is Nothing Then
                Dim frm As Form = Me
                m_frmSyori = New FRM_COM09_001(frm _
                                                    , True _
                                                    , New String() {"データ取得中", _
                                                                    "データ表示中"})

                '処理中窓の１本目(プログレスバー)設定
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            'データの読込
            If ReadData() < 0 Then
                Exit Sub
            End If

            '読込結果が0件の場合、その旨を表示し、処理を中止とする
            If (m_dtDenpyo.Rows.Count() < 1) Then
                msg = "集計結果は０件でした。"
                Select Case True
                    Case rdoHakkoAlready.Checked
                        Me.ActiveControl = rdoHakkoAlready
                    Case rdoHakkoAll.Checked
                        Me.ActiveControl = rdoHakkoAll
                    Case Else
                        Me.ActiveControl = rdoHakkoYet
                End Select
                Exit Sub
            End If


            'データの行数分、スプレッドをあらかじめ展開する
            'ＳＱＬで実行直後、何行の結果が取れたのかを画面に表示だれるようにする
            If (m_dtDenpyo.Rows.Count() <> 0) Then
                ' Shows the row count with a thousands separator, for example 1234 rows as "1,234
                ' 件".
                lblDataCnt.Text = m_dtDenpyo.Rows.Count().ToString("#,##0 件")

                '処理中窓の２本目(プログレスバー)設定
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.SetBarValue(m_dtDenpyo.Rows.Count, 0, 0)
                End If
                If ShowData() < 0 Then
                    Exit Sub
                End If

                spdBody.Visible = True
                ' The first SetActiveCell/ShowActiveCell pair scrolls the grid to its top-left
                ' corner. The second makes row 0, column DenYmd active and scrolls only if needed,
                ' so the view opens on the first row and first column.
                spdBody.ActiveSheet.SetActiveCell(0, enmCol.DenNo)
                spdBody.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdBody.ActiveSheet.SetActiveCell(0, enmCol.DenYmd)
                spdBody.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            End If

            ' Closes the progress window before selecting rows and changing mode. Finally repeats
            ' this under the same Nothing check, so the window is closed only once.
            If m_frmSyori IsNot Nothing Then
                If Not m_sokuden Then
                    FK01_FncToTopGamen(Me.Handle, msg)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
            ' 未発行 selects every row so that all of them print. The other choices select only the
            ' first row's first eight columns. SubF10Syori uses only the row numbers of a
            ' selection, so the column count does not change what prints.
            If rdoHakkoYet.Checked Then
                btnAllChoose_Click(Nothing, Nothing)
            Else
                spdBody.ActiveSheet.AddSelection(0, 0, 1, 8)
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            ' Errors during cleanup are swallowed so they cannot replace the message in msg.
            Try
                If m_frmSyori IsNot Nothing Then
                    If Not m_sokuden Then
                        FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '-----------------------------------------------------------------------------------
    '機能：エラーチェックを行う
    '
    '
    '引数：なし
    '
    '戻り値：０：正常
    '      : ０以外：エラー
    '
    '機能説明：
    '
    '備考：
    '-----------------------------------------------------------------------------------
    Private Function FncErrCheck() As Integer

        Dim msg As String = ""
        Dim rtn As Integer = -255

        Try
            '生産Noが両方Null以外である場合
            If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then
                ' Slip numbers are compared as integers, so "120" to "100" is rejected and "100"
                ' to "120" passes. Text that CInt cannot convert throws; the catch reports it and
                ' -255 is returned.
                If CInt(txtDenNoFr.Text) > CInt(txtDenNoTo.Text) Then
                    Me.ActiveControl = txtDenNoTo
                    MessageBox.Show("生産Noの範囲指定が不正です", C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            '更新日付範囲の整合正チェック
            '相関チェック
            If Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" Then
                ' The dates are compared as strings. This gives the right order only when both use
                ' the same fixed-width digit form, such as the yyyyMMdd text that
                ' rdoHakkoAlready_CheckedChanged writes.
                If txtChgYmdFr.Text > txtChgYmdTo.Text Then
                    Me.ActiveControl = txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            ' 0 is returned only when both range checks pass or their fields are left partly
            ' empty.
            rtn = 0

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn
    End Function
    '-----------------------------------------------------------------------------------
    '機能：画面の条件で生産データを読み込む
    '
    '
    '引数：なし
    '
    '戻り値：０：正常
    '      : ０以外：エラー
    '
    '機能説明：
    '
    '備考：
    '-----------------------------------------------------------------------------------
    Private Function ReadData() As Integer

        Dim msg As String = ""
        Dim rtn As Integer = -255

        Try
            '検索条件を設定する
            Select Case True
                ' Maps the checked radio button to m_Joken.HakkoKbn. The remaining m_Joken fields
                ' are copied from the text boxes with spaces trimmed, so m_Joken holds the
                ' screen's conditions for the query.
                Case rdoHakkoAll.Checked
                    m_Joken.HakkoKbn = MDL_DL61_001.enmHakkoKbn.All
                Case rdoHakkoYet.Checked
                    m_Joken.HakkoKbn = MDL_DL61_001.enmHakkoKbn.Yet
                Case rdoHakkoAlready.Checked
                    m_Joken.HakkoKbn = MDL_DL61_001.enmHakkoKbn.Already
            End Select
            m_Joken.ChgYmdFr = txtChgYmdFr.Text.Trim
            m_Joken.ChgYmdTo = txtChgYmdTo.Text.Trim
            m_Joken.DenNoFr = txtDenNoFr.Text.Trim
            m_Joken.DenNoTo = txtDenNoTo.Text.Trim
            ' Reads the code from the selected item's Tag. If cboJigyou has no selected item,
            ' SelectedItem is Nothing and this throws into the catch.
            m_Joken.JigyouCd = CType(cboJigyou.SelectedItem.Tag, String).Trim

            If m_frmSyori IsNot Nothing Then
                '処理中窓の更新
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ' The previous search's data set is disposed before a new one replaces it, so each
            ' search starts from empty tables.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet()

            ' btnSearch_Click reads the result from m_dtDenpyo right after this returns.
            If GetData_Denpyo(m_ds, msg) < 0 Then
                Exit Try
            End If

            ' DoEvents lets the progress window process a cancel click. A cancel returns -255 with
            ' its message shown here, and btnSearch_Click then stops.
            If m_frmSyori IsNot Nothing Then
                '処理中窓に対する処理実行
                m_frmSyori.CountUp(0)
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    msg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            rtn = 0

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn
    End Function
    '-----------------------------------------------------------------------------------
    '機能：生産データを表示する
    '       ＳＱＬ発効後の処理
    '
    '
    '引数：なし
    '
    '戻り値：０：正常
    '      : ０以外：エラー
    '
    '機能説明：エラー内容がメッセージに表示されることを前提とする
    '       
    '-----------------------------------------------------------------------------------
    Private Function ShowData() As Integer

        Dim msg As String = ""
        Dim rtn As Integer = -255


        Try

            With spdBody_Sheet1
                ' RowCount is set from m_dtDenpyo before styling. The caller runs this only when
                ' there is at least one row, so RowCount - 1 is never negative.
                .RowCount = m_dtDenpyo.Rows.Count

                ' スタイルクリア
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, 1, .RowCount - 1, 1).StyleName = C_STYLENAME_TEXT_RIGHT

                Dim dw As DataRow
                ' Grid row n is written from m_dtDenpyo row n. SubF10Syori relies on that match
                ' when it maps selected rows back to data rows. Date columns go through
                ' Com06_DayFmt.
                For lngRow As Integer = 0 To m_dtDenpyo.Rows.Count - 1
                    dw = m_dtDenpyo.Rows(lngRow)
                    .Cells(lngRow, enmCol.DenYmd).Text = Com06_DayFmt(dw("DEN_YMD").ToString)          '伝票日付
                    .Cells(lngRow, enmCol.DenNo).Text = dw("DEN_NO").ToString                          '伝票No
                    .Cells(lngRow, enmCol.StartYmd).Text = Com06_DayFmt(dw("START_YMD").ToString)      '開始日
                    .Cells(lngRow, enmCol.EndYmd).Text = Com06_DayFmt(dw("END_YMD").ToString)          '完成日
                    .Cells(lngRow, enmCol.PrdState).Text = dw("PRD_STATE").ToString                    '状況
                    .Cells(lngRow, enmCol.KanseihinNm).Text = dw("KANSEIHIN_NM").ToString              '完成品名
                    .Cells(lngRow, enmCol.JyuNo).Text = dw("JYU_NO").ToString                          '受注No
                    .Cells(lngRow, enmCol.TanNm).Text = dw("TAN_RM").ToString                          '伝票担当者名
                    .Cells(lngRow, enmCol.InpmanRm).Text = dw("INPMAN_RM").ToString                    '入力担当者

                    ' A cancel leaves the grid partly filled and returns -255. btnSearch_Click
                    ' then exits with the grid still hidden.
                    If m_frmSyori IsNot Nothing Then
                        '処理中窓に対する処理実行
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            msg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If

                Next
            End With

            ' Switching to Hyoji here enables F10 and shows the grid. btnSearch_Click calls it
            ' again after it has selected rows.
            SubChangeMode(MyMode.Hyoji)

            rtn = 0
        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return rtn
    End Function
    '----------------------------------------------------------------
    '機能：画面のモードを変更する
    '
    '入力：PI_Mode  : 変更するモード
    '
    '戻り値：なし
    '
    '機能説明：モードに応じてボタンとかのenable/disableを設定する
    '
    '----------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim msg As String = ""

        Try
            ' Every mode sets F5–F11 explicitly, so the button states never depend on the previous
            ' mode. Only Hyoji makes F10 usable, so printing always needs a completed search.
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Panel2 holds the select-all and clear buttons. It is hidden until a search
                    ' has filled the grid.
                    Panel2.Visible = False

                    Me.ActiveControl = rdoHakkoYet

                Case MyMode.Hyoji    '検索処理完了時のフォーカス制御と全体制御
                    Panel2.Visible = True

                    '全ての制御を解除
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    spdBody.Visible = True
                    ' Focus moves to the grid so the user can adjust the selection before pressing
                    ' F10.
                    Me.ActiveControl = spdBody

                ' Any other value only produces a message; the button states are left as they
                ' were.
                Case Else
                    msg = "入力パラメータが不正です。" & vbCrLf & _
                          "PI_Mode = " & CType(PI_Mode, Integer) & "  " & _
                          "SubChangeModeプロシージャ"

            End Select

            '共通データの更新
            m_mode = PI_Mode

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '--------------------------------------------------------------------------------
    '機能：F5（追加）処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
        'なにもしない
    End Sub

    '--------------------------------------------------------------------------------
    '機能：F6（修正）処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()
        'なにもしない
    End Sub

    '--------------------------------------------------------------------------------
    '機能：F8（訂正）時処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()
        'なにもしない
    End Sub

    '--------------------------------------------------------------------------------
    '機能：F9（削除）時処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()
        'なにもしない
    End Sub

    '--------------------------------------------------------------------------------
    '機能：F10（発行）処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()

        Dim msg As String = ""
        ' One slot, filled by CheckZenkaiPrinter for the single document.
        Dim strPrinterNm() As String = {""}
        ' strDocNm and strPrinterNm are indexed in parallel by the loop below. Both have a single
        ' entry, matching the single-pass loops here and in CheckZenkaiPrinter.
        Dim strDocNm() As String = {C_XLS_SHEET_NM_SEISANSIJI}

        Try

            '選択されたデータの行を適格に取得し、m_dtDenpyoから選択された行を抽出する

            Dim lngSelectCount As Integer
            Dim intRange As Integer
            Dim cellRange As CellRange()
            Dim lngDtIndex As Integer
            Dim intRowIdx As Integer
            Dim intCellIdx As Integer


            '選択された行数が1行以上の時
            cellRange = spdBody_Sheet1.GetSelections()
            lngSelectCount = cellRange.Length     '範囲指定行数
            If lngSelectCount = 0 Then
                msg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Try
            End If

            ' From here until Finally the form is disabled, so F1 and F10 cannot start another run
            ' while printing.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            '-----------------------
            '0.設計ファイルの存在チェック
            '-----------------------
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                msg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If


            '-----------------------
            '0.5   前回プリンタの確認
            '-----------------------
            If CheckZenkaiPrinter(strPrinterNm, msg) < 0 Then
                Exit Try
            End If
            ' An empty name means one of two things: the print flag read by CheckZenkaiPrinter was
            ' "0", or no printer was found while preview was on.
            If strPrinterNm(0) = "" Then
                msg = "印刷設定が１つも指定されていません。詳細設定画面で出力する帳票の印刷設定をチェックONにしてください"
                Exit Try
            End If

            '選択された行を新テーブルに登録する
            m_dtPrintOn = m_dtDenpyo.Clone
            Dim lstImported As New List(Of Integer)
            intRange = cellRange.Length - 1
            ' Selected blocks can overlap, so lstImported keeps each grid row only once. For
            ' example, blocks covering rows 2–4 and 3–5 import rows 2, 3, 4 and 5. The grid row
            ' number is used as the m_dtDenpyo index, which holds while the grid rows stay in the
            ' order ShowData wrote them.
            For intRowIdx = 0 To intRange
                With cellRange(intRowIdx)
                    For intCellIdx = 0 To .RowCount - 1

                        lngDtIndex = .Row + intCellIdx
                        If Not lstImported.Contains(lngDtIndex) Then
                            lstImported.Add(lngDtIndex)
                            m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(lngDtIndex))          '選択された行の生産データを取得する
                        End If

                    Next
                End With
            Next

            '印刷データ作成のため、伝票明細が必要になる
            If GetData_Meisai(m_ds, msg) < 0 Then
                Exit Try
            End If

            ' The log uses DEN_NO from m_dtMeisai's first row. An empty detail table makes Rows(0)
            ' throw, and the catch reports it before anything is printed.
            FK01_WriteOpeLog("発行", _
                            "1行目の生産No: " & CInt(m_dtMeisai.Rows(0).Item("DEN_NO")) & _
                            ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)


            '帳票出力処理
            For i As Integer = 0 To 0

                ' A document whose printer name is empty is skipped without printing and without
                ' updating its issued flag.
                If strPrinterNm(i) = "" Then
                    Continue For
                End If

                ' m_nowDocNm must be set before PrintData, which opens the report under this name,
                ' and before the preview below fetches the document by the same name.
                m_nowDocNm = strDocNm(i)

                'プリンタおよび用紙選択
                Call FK01_SetDefaultPrinter(strPrinterNm(i))

                '帳票ごとの処理
                If PrintData(msg) < 0 Then
                    Exit Try
                End If

                'プレビュー画面の設定
                Dim frmPreview As New FRM_COM01_Preview(m_nowDocNm, gstrMyTmpDirNm & "\" & m_nowDocNm, strPrinterNm(i))
                ' With preview checked, the user sees the document in a modal preview window.
                ' Otherwise it goes straight to strPrinterNm(i). The issued-flag update below runs
                ' after either one returns.
                frmPreview.SetDocument(XlsxReport1.GetDocument(m_nowDocNm))
                If chkPreview.Checked Then
                    frmPreview.ShowDialog(Me)
                Else
                    frmPreview.PrintDirect()
                End If
                ' UpdateFl_DEN_FL is reached only after the document was previewed or sent. It
                ' does not run when PrintData fails or is cancelled, so those slips stay unissued.
                frmPreview.Dispose()
                frmPreview = Nothing

                '伝票出力処理済みフラグ更新
                If UpdateFl_DEN_FL(msg) < 0 Then
                    Exit Try
                End If

            Next i

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            '後処理
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)
            Try
                ' PrintData closes its own progress window when it succeeds. After a cancel or an
                ' error that window is still open and is closed here.
                If m_frmSyori IsNot Nothing Then
                    If Not m_sokuden Then
                        FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '--------------------------------------------------------------------------------
    '機能：F11（保存）時処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()
        'なにもしない
    End Sub

    '-----------------------------------------------------------------------------------
    '機能：前回プリンタの確認
    '      UserIni及び使用する帳票ヘッダーデータから前回使用したプリンタの確認をする
    '
    '
    '引数：なし
    '
    '戻り値：０：正常
    '      : ０以外：エラー
    '
    '機能説明：エラー内容がメッセージに表示されることを前提とする
    '
    '           非連続の指定も許容するため帳票事の前回使用プリンタを引数に格納する
    '
    '-----------------------------------------------------------------------------------
    Private Function CheckZenkaiPrinter(ByRef PO_PrinterNm() As String, _
                                        ByRef PO_ErrMsg As String) As Integer

        ' RtnCode stays -255 when no printer is usable with preview off. Unlike most methods here,
        ' an exception's text goes back in PO_ErrMsg for the caller to show rather than being
        ' shown directly.
        Dim RtnCode As Integer = -255
        Dim wkCheckOn As Boolean
        Dim strValue As String = ""
        Dim i As Integer


        Try

            For i = 0 To 0
                ' The slot is cleared first, so a document whose print flag is off comes back
                ' empty. The caller treats an empty slot as "no print setting on".
                PO_PrinterNm(i) = ""
                Dim workPrinterNm As String = ""
                Dim workUseName As String = ""
                'ただ選択されている行を印刷すればよいので、
                '印刷条件面の印刷設定ONチェックの値を採用
                Com05_IniGet(gstrMyPgIniFullPath, _
                                Replace(Me.Name, "002", "001"), _
                                m_iniKeyInsatuOn(i), _
                                strValue)
                ' The print flag is read from the section named Me.Name with "002" replaced by
                ' "001", so a form named with 002 uses the flag saved under the 001 name. The key
                ' comes from m_iniKeyInsatuOn by document index, and any value other than "0"
                ' means print.
                If strValue.Trim <> "0" Then
                    '印刷する（チェック ON ）場合


                    '前回時使用プリンタの表示
                    '出力設定情報に出力フォーマット毎に印字設定の記録がある場合のみ
                    wkCheckOn = False
                    ' The saved printer name is read from this form's own section and key from
                    ' m_iniKeyPrinterNm, not from the replaced section used for the flag above.
                    Com05_IniGet(gstrMyPgIniFullPath, _
                                    Me.Name, _
                                    m_iniKeyPrinterNm(i), _
                                    workPrinterNm)            'プリンタ名を設定

                    ' If Com02_CheckWanPrinter returns an empty name, workUseName, which is passed
                    ' to the same call, is used instead.
                    workPrinterNm = Com02_CheckWanPrinter(workPrinterNm, _
                                                        workUseName, _
                                                        wkCheckOn)
                    If workPrinterNm = "" Then
                        workPrinterNm = workUseName
                        ' With preview on, an empty name is allowed through; the caller then
                        ' reports that no print setting is on. With preview off, an empty name
                        ' stops printing here with a message and -255.
                        If chkPreview.Checked = False Then      'プレビュー有の時は直接の印刷はなし.画面で制御する
                            If workPrinterNm = "" Then
                                MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf + _
                                                "プリンタを設定してください", C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK)
                                Exit Try
                            End If
                        End If
                    End If
                    PO_PrinterNm(i) = workPrinterNm

                End If

            Next i

            RtnCode = 0

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                     stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                     stkTrc.GetFrame(0).GetMethod().Name

        End Try

        Return RtnCode

    End Function

    '-----------------------------------------------------------------------------------
    '機能：印刷する
    '       明細１行のデータで伝票作成する
    '   帳票設計の2ページ目は１行目のデータを使用する
    '   
    '    
    '引数：なし
    '
    '戻り値：0 :正常
    '      : 0以外: エラー
    '
    '
    '機能説明：
    '
    '備考：
    '-----------------------------------------------------------------------------------
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Integer = -255
        Dim i As Integer

        Try
            PO_ErrMsg = ""

            Dim frm As Form = Me
            ' A progress window with one bar counts printed slips. Its total is the number of rows
            ' chosen for printing.
            m_frmSyori = New FRM_COM09_001(frm _
                                                , True _
                                                , New String() {"データ出力中"})

            '処理中窓の１本目(プログレスバー)設定
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)        '件数を取得


            With XlsxReport1
                ' Report.Start in Create mode opens a new document named m_nowDocNm from the
                ' template. Every PrintDenpyo call below adds pages to it until Report.End.
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                .Report.Start(ReportMode.Create, m_nowDocNm)
                .Report.File()


                '印刷処理

                Dim wk_dr() As DataRow
                ' The empty filter keeps every selected row. Slips print newest DEN_YMD first and,
                ' within one date, by DATA_NO descending, whatever order they were selected in.
                wk_dr = m_dtPrintOn.Select("", "DEN_YMD DESC, DATA_NO DESC ")

                ' One PrintDenpyo call per selected slip, keyed by its DATA_NO. A failure inside
                ' it has already shown its message, so PO_ErrMsg stays empty.
                For i = 0 To wk_dr.Length - 1

                    '１ページ目は伝票単位とする
                    If PrintDenpyo(CInt(wk_dr(i).Item("DATA_NO"))) < 0 Then
                        Exit Try
                    End If

                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(0)
                        Application.DoEvents()

                        ' DoEvents lets the cancel click reach the window between slips. After a
                        ' cancel, the slips already written stay in the unfinished report, which
                        ' Finally closes.
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If

                Next i


                .Report.End()

            End With

            ' On success the progress window closes here. On a cancel or error, Exit Try skips
            ' this and SubF10Syori's Finally closes it instead.
            If m_frmSyori IsNot Nothing Then
                If Not m_sokuden Then
                    FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            rtn = 0

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                        stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                        stkTrc.GetFrame(0).GetMethod().Name

        Finally
            ' Ends any page and the report left open by an exception or cancel. Exceptions from
            ' these calls are discarded, including those raised when nothing is open, so cleanup
            ' cannot replace the result.
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception
            End Try
            Try
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try

        PrintData = rtn

    End Function

    '-----------------------------------------------------------------------------------
    '機能：生産伝票を印刷する関数
    '
    '
    '引数：１ページに出力する生産データNo
    '
    '戻り値：0: 正常
    '      : 0以外:異常
    '
    '
    '機能説明：
    '
    '備考：
    '-----------------------------------------------------------------------------------
    Private Function PrintDenpyo(ByVal PI_DataNo As Integer) As Integer

        Dim msg As String = ""
        Dim intRowCountPerSheet As Integer
        Dim intPageNo As Integer
        ' rtn stays -255 unless the whole slip is written. Errors are shown here rather than
        ' passed back to PrintData.
        Dim rtn As Integer = -255

        Try
            Dim intRowNo As Integer                           '現ページ内での行位置(設計値となる）
            Dim intIndex As Integer                           '判定中の行数 GYO は１ページ1,2ページの時に使用

            With XlsxReport1

                '伝票の１行目を取得（まとめ)

                'PI_DataNoの発生元は判定中の1行のデータとしているので、
                'この行と同一データNOで一致する行（明細行）をm_dtMeisaiから検索する
                'cmt2020.5.24 start
                '                       ORDER BY節は、GetData_Meisai()で内部BYで行順に並べられているため
                '                       削除可能とする
                Dim wkSort As String = "LINE_NO ASC"
                Dim findrow() As DataRow
                ' Selects this slip's detail rows ordered by LINE_NO. The first of them also
                ' supplies the page header through MakeNewPage. If no row matches, findrow(0)
                ' throws, and the catch shows the error and returns -255.
                findrow = m_dtMeisai.Select("DATA_NO =" & PI_DataNo, wkSort)
                'cmt2020.5.24 end

                '１ページの行数(現在は１つの帳票設計に複数行入力しているので指定を変える必要がある エラー時設定。上書き可能)
                intRowCountPerSheet = C_DSN_MEISAI_CNT          '１つの明細・構成品を複数行入力している

                ' intRowNo is the row offset within the current page. It returns to 0 whenever a
                ' new page starts.
                intRowNo = 0

                '最初のシート作成
                intPageNo = 1
                ' Page 1 is opened before the loop, so even a one-line slip gets its header.
                Call MakeNewPage(intPageNo, findrow(0))         '最初のシート作成          

                '判定している行
                '全体で何行目にいるのか
                '1ページ目は最初の行、2ページ目は最初+明細件数行、3ページ目は最初+明細件数*2行・・・・・
                intIndex = 1
                ' When the check runs, intIndex is one more than i. A page break happens when it
                ' equals C_DSN_MEISAI_CNT * intPageNo + 1. On page 1 that is intIndex 9 (i = 8,
                ' the ninth line); on page 2 it is intIndex 17 (i = 16).
                For i As Integer = 0 To findrow.Length - 1

                    Dim dr As DataRow = findrow(i)
                    ' The first row is already placed at offset 0 on the page opened above. A row
                    ' whose LINE_NO equals gunyTAX_LAST_LINE_NO never opens a new page; it is
                    ' written at the next offset of the current page.
                    If i <> 0 Then
                        '２行目以降の時の処理
                        If intIndex = C_DSN_MEISAI_CNT * intPageNo + 1 AndAlso CInt(dr("LINE_NO")) <> gunyTAX_LAST_LINE_NO Then
                            '１ページの明細件数を超えた時 改ページ
                            '   ただし、改ページ前の最終行に"*諸掛り内訳"が入力されている場合は
                            '   改ページ時に"*諸掛り内訳"を印刷する行についても１行含めるものとする
                            intPageNo = intPageNo + 1
                            ' MakeNewPage ends the current page, starts the next one and fills its
                            ' header from this row.
                            Call MakeNewPage(intPageNo, findrow(i))     '新しくシートを作成
                            intRowNo = 0
                        Else
                            ' Moves C_GYOSU template rows down, so the lines of one page sit at
                            ' offsets 0, 3, 6, … 21.
                            intRowNo = intRowNo + C_GYOSU               '前行から3行目  設計値となる
                        End If
                    End If

                    '指定の行に指定の項目を印字する
                    .Cell("**行No", 0, intRowNo).Value = CStr(dr("LINE_NO"))
                    ' Cell(name, 0, intRowNo) writes intRowNo rows below the template cell tagged
                    ' with that name, in the same column.
                    .Cell("**商品ｺｰﾄﾞ", 0, intRowNo).Value = CStr(dr("HIN_CD"))

                    ' A flag of 0 also writes KIKAKU into its own cell. With any other flag, that
                    ' cell is left unset on this line.
                    If CInt(dr("SUNPOU_INJI_FL")) = 0 Then
                        .Cell("**品名", 0, intRowNo).Value = CStr(dr("HIN_NM1"))
                        .Cell("**規格型番", 0, intRowNo).Value = CStr(dr("KIKAKU"))
                    Else
                        '寸法印字フラグ。  寸法「0」以外（「1」）の時は規格欄に印字しない
                        .Cell("**品名", 0, intRowNo).Value = CStr(dr("HIN_NM1"))
                    End If

                    .Cell("**LOTNo", 0, intRowNo).Value = CStr(dr("LOT_NO"))
                    ' The two 印字する行 check boxes decide whether the 在庫落 and 構成品 cells are written
                    ' at all. Unchecked lines stay blank in the template.
                    If chkInjiLine_Zaiko.Checked = True Then
                        .Cell("**在庫落寸法", 0, intRowNo).Value = MakeSunpouMoji(dr, enmSunpouKbn.Zaiko)
                    End If
                    If chkInjiLine_Kousei.Checked = True Then
                        .Cell("**構成品寸法", 0, intRowNo).Value = MakeSunpouMoji(dr, enmSunpouKbn.Kousei)
                    End If
                    .Cell("**単位", 0, intRowNo).Value = CStr(dr("TANI_NM"))                 '単位

                    '構成品は数量欄・重量欄にデータがない場合でも改行を考慮して印字
                    If chkInjiLine_Zaiko.Checked = True Then
                        If CDec(dr("Z_INSU")) <> 0 Then
                            Select Case m_Joken.SurInjiDecZero
                                Case MDL_DL61_001.enmInjiDecimalZero.Zero  'ゼロ
                                    .Cell("**在庫落員数", 0, intRowNo).Value = _
                                        ToCurrency(ToEffectiveDigit_Zero(dr("Z_INSU").ToString, gKetaSUR_SYOSU_DISP))
                                Case MDL_DL61_001.enmInjiDecimalZero.Space 'スペース
                                    .Cell("**在庫落員数", 0, intRowNo).Value = _
                                        ToCurrency(ToEffectiveDigit(dr("Z_INSU").ToString, gKetaSUR_SYOSU_DISP))
                                Case Else
                                    '数量小ケタ数が「0」の時、0印字しない為以下編集
                                    If gKetaSUR_SYOSU_DISP = 0 Then
                                        ' With zero decimal places the text has no point to stop
                                        ' TrimEnd, so "100" would become "1". This case therefore
                                        ' skips the trimming.
                                        .Cell("**在庫落員数", 0, intRowNo).Value = _
                                            ToCurrency(ToEffectiveDigit_Zero(dr("Z_INSU").ToString, gKetaSUR_SYOSU_DISP)) 'ToCurrencyの0以降トリムがあるため
                                    Else
                                        .Cell("**在庫落員数", 0, intRowNo).Value = _
                                            ToCurrency(ToEffectiveDigit_Zero(dr("Z_INSU").ToString, gKetaSUR_SYOSU_DISP)). _
                                                TrimEnd(New [Char]() {"0"c}). _
                                                TrimEnd(New [Char]() {"."c})
                                    End If
                            End Select
                        End If
                        ' Weight uses the same three modes, but keyed by JurInjiDecZero and
                        ' gKetaJUR_SYOSU_DISP instead of the quantity settings.
                        If CDec(dr("Z_JUR")) <> 0 Then
                            Select Case m_Joken.JurInjiDecZero
                                Case MDL_DL61_001.enmInjiDecimalZero.Zero  'ゼロ
                                    .Cell("**在庫落重量", 0, intRowNo).Value = _
                                        ToCurrency(ToEffectiveDigit_Zero(dr("Z_JUR").ToString, gKetaJUR_SYOSU_DISP))
                                Case MDL_DL61_001.enmInjiDecimalZero.Space 'スペース
                                    .Cell("**在庫落重量", 0, intRowNo).Value = _
                                        ToCurrency(ToEffectiveDigit(dr("Z_JUR").ToString, gKetaJUR_SYOSU_DISP))
                                Case Else
                                    '数量小ケタ数が「0」の時、0印字しない為以下編集
                                    If gKetaJUR_SYOSU_DISP = 0 Then
                                        .Cell("**在庫落重量", 0, intRowNo).Value = _
                                            ToCurrency(ToEffectiveDigit_Zero(dr("Z_JUR").ToString, gKetaJUR_SYOSU_DISP)) 'ToCurrencyの0以降トリムがあるため
                                    Else
                                        .Cell("**在庫落重量", 0, intRowNo).Value = _
                                            ToCurrency(ToEffectiveDigit_Zero(dr("Z_JUR").ToString, gKetaJUR_SYOSU_DISP)). _
                                                TrimEnd(New [Char]() {"0"c}). _
                                                TrimEnd(New [Char]() {"."c})
                                    End If
                            End Select
                        End If
                    End If

                    If chkInjiLine_Kousei.Checked = True Then
                        ' The 構成品 quantity and weight follow the 在庫落 rules above, using the K_
                        ' columns.
                        If CDec(dr("K_INSU")) <> 0 Then
                            Select Case m_Joken.SurInjiDecZero
                                Case MDL_DL61_001.enmInjiDecimalZero.Zero  'ゼロ
                                    .Cell("**構成品員数", 0, intRowNo).Value = _
                                        ToCurrency(ToEffectiveDigit_Zero(dr("K_INSU").ToString, gKetaSUR_SYOSU_DISP))
                                Case MDL_DL61_001.enmInjiDecimalZero.Space 'スペース
                                    .Cell("**構成品員数", 0, intRowNo).Value = _
                                        ToCurrency(ToEffectiveDigit(dr("K_INSU").ToString, gKetaSUR_SYOSU_DISP))
                                Case Else
                                    '数量小ケタ数が「0」の時、0印字しない為以下編集
                                    If gKetaSUR_SYOSU_DISP = 0 Then
                                        .Cell("**構成品員数", 0, intRowNo).Value = _
                                            ToCurrency(ToEffectiveDigit_Zero(dr("K_INSU").ToString, gKetaSUR_SYOSU_DISP)) 'ToCurrencyの0以降トリムがあるため
                                    Else
                                        .Cell("**構成品員数", 0, intRowNo).Value = _
                                            ToCurrency(ToEffectiveDigit_Zero(dr("K_INSU").ToString, gKetaSUR_SYOSU_DISP)). _
                                                TrimEnd(New [Char]() {"0"c}). _
                                                TrimEnd(New [Char]() {"."c})
                                    End If
                            End Select
                        End If
                        If CDec(dr("K_JUR")) <> 0 Then
                            Select Case m_Joken.JurInjiDecZero
                                Case MDL_DL61_001.enmInjiDecimalZero.Zero  'ゼロ
                                    .Cell("**構成品重量", 0, intRowNo).Value = _
                                        ToCurrency(ToEffectiveDigit_Zero(dr("K_JUR").ToString, gKetaJUR_SYOSU_DISP))
                                Case MDL_DL61_001.enmInjiDecimalZero.Space 'スペース
                                    .Cell("**構成品重量", 0, intRowNo).Value = _
                                        ToCurrency(ToEffectiveDigit(dr("K_JUR").ToString, gKetaJUR_SYOSU_DISP))
                                Case Else
                                    '数量小ケタ数が「0」の時、0印字しない為以下編集
                                    If gKetaJUR_SYOSU_DISP = 0 Then
                                        .Cell("**構成品重量", 0, intRowNo).Value = _
                                            ToCurrency(ToEffectiveDigit_Zero(dr("K_JUR").ToString, gKetaJUR_SYOSU_DISP)) 'ToCurrencyの0以降トリムがあるため
                                    Else
                                        .Cell("**構成品重量", 0, intRowNo).Value = _
                                            ToCurrency(ToEffectiveDigit_Zero(dr("K_JUR").ToString, gKetaJUR_SYOSU_DISP)). _
                                                TrimEnd(New [Char]() {"0"c}). _
                                                TrimEnd(New [Char]() {"."c})
                                    End If
                            End Select
                        End If
                    End If
                    ' BIKOU and SIRSK_RM are passed as the raw column values rather than through
                    ' CStr like the other fields.
                    .Cell("**備考", 0, intRowNo).Value = dr("BIKOU")                   '備考
                    .Cell("**仕入先名", 0, intRowNo).Value = dr("SIRSK_RM")            '仕入先

                    ' Counts lines written so far for the page-break test at the top of the loop.
                    intIndex = intIndex + 1
                Next


                ' Ends this slip's last page. Earlier pages were ended by MakeNewPage, so each
                ' Page.Start is paired with exactly one Page.End.
                .Page.End()
            End With


            rtn = 0

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function
    '----------------------------------------------------------------
    '機能：新しいページを追加する
    '
    '入力：PI_PageNo: 追加するページの番号
    '      PI_dr    : 現在処理中のデータ列（１ページ目の時使用）
    '戻り値：Boolean: true, 追加した
    '               : false, 追加できなかった
    '
    '機能説明：１ページ目で無い限り改ページ処理は行う
    '          １ページを作成する度にRepeatを設定する
    '          設計上では、下記条件で表示する
    '
    '              １ページ目は印刷する行があるページ数分繰り返し
    '              以降繰り返しの処理は行わない
    '
    '          PageNoが1より大きいときはEndする
    '----------------------------------------------------------------
    Private Function MakeNewPage(ByVal PI_PageNo As Integer, ByVal PI_dr As DataRow) As Boolean

        ' Callers discard the Boolean result.
        Dim bRtn As Boolean = False

        '新ワークシート作成
        With XlsxReport1
            ' No page of this slip is open when page 1 starts, because the previous slip's last
            ' page was ended by PrintDenpyo.
            If PI_PageNo <> 1 Then
                .Page.End()
            End If

            '新ワークシート作成
            '新シートの設定及び機能解除
            Dim sheetName As String = ""
            Dim repeatCount As Integer

            sheetName = C_XLS_SHEET_NM_SEISANSIJI
            repeatCount = C_DSN_PAGEROW

            ' Each page is a new sheet from the template sheet named C_XLS_SHEET_NM_SEISANSIJI.
            ' C_DSN_PAGEROW is passed as Page.Repeat's second argument.
            .Page.Start(sheetName, "1")                                     '新シートの設定及び機能解除
            .Page.Repeat(1, repeatCount)

            '改ページ及びシートタイトルの設定
            .Cell("**Page", 0, 0).Value = CStr(PI_PageNo) & "ﾍﾟｰｼﾞ"         'ページ

            '受注データがある場合出力
            If CInt(PI_dr("JDATA_NO")) <> 0 Then
                ' Order fields are filled only when JDATA_NO is nonzero. The order number is
                ' JYU_NO and JLINE_NO joined by a hyphen, so 1234 and 2 give "1234-2".
                .Cell("**受注No", 0, 0).Value = CStr(PI_dr("JYU_NO")) & "-" & CStr(PI_dr("JLINE_NO"))
                .Cell("**受注得意先", 0, 0).Value = CStr(PI_dr("TOKSK_NM"))
                .Cell("**受注納期", 0, 0).Value = ToYMDFormat(PI_dr("NOUKI_YMD"), _
                                                                      Com06.FORMAT_DATE_TYPE.JP_YMD)
                .Cell("**受注納入先", 0, 0).Value = CStr(PI_dr("NOUNYU_NM"))
                .Cell("**受注摘要", 0, 0).Value = CStr(PI_dr("TEKI_NM"))
                .Cell("**受注件名", 0, 0).Value = CStr(PI_dr("KENMEI"))
            End If

            ' Header values are read from whichever detail row opens the page, so the detail rows
            ' must carry these header columns.
            .Cell("**伝票No", 0, 0).Value = CStr(PI_dr("DEN_NO"))
            .Cell("**予定日", 0, 0).Value = ToYMDFormat(PI_dr("YOTEI_YMD"), _
                                                                Com06.FORMAT_DATE_TYPE.JP_YMD)
            .Cell("**開始日", 0, 0).Value = ToYMDFormat(PI_dr("START_YMD"), _
                                                                Com06.FORMAT_DATE_TYPE.JP_YMD)
            .Cell("**完成日", 0, 0).Value = ToYMDFormat(PI_dr("END_YMD"), _
                                                                    Com06.FORMAT_DATE_TYPE.JP_YMD)
            .Cell("**担当者略名", 0, 0).Value = CStr(PI_dr("TAN_RM"))
            .Cell("**状況", 0, 0).Value = CStr(PI_dr("PRD_STATE"))
            .Cell("**完成品名", 0, 0).Value = CStr(PI_dr("KANSEIHIN_NM"))
            .Cell("**倉庫略名", 0, 0).Value = CStr(PI_dr("SOUKO_RM"))
            .Cell("**LOTNo", 0, 0).Value = CStr(PI_dr("LOT_NO"))
            ' The finished-product dimension text uses the Kansei column set and
            ' KANSEI_SUNPOU_INJI_FL.
            .Cell("**完成品寸法", 0, 0).Value = MakeSunpouMoji(PI_dr, enmSunpouKbn.Kansei)
            ' Finished quantity and weight follow the same zero-blank and decimal-mode rules as
            ' the detail lines in PrintDenpyo.
            If CDec(PI_dr("INSU")) <> 0 Then
                Select Case m_Joken.SurInjiDecZero
                    Case MDL_DL61_001.enmInjiDecimalZero.Zero  'ゼロ
                        .Cell("**完成品員数", 0, 0).Value = _
                            ToCurrency(ToEffectiveDigit_Zero(PI_dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                    Case MDL_DL61_001.enmInjiDecimalZero.Space 'スペース
                        .Cell("**完成品員数", 0, 0).Value = _
                            ToCurrency(ToEffectiveDigit(PI_dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                    Case Else
                        '数量小ケタ数が「0」の時、0印字しない為以下編集
                        If gKetaSUR_SYOSU_DISP = 0 Then
                            .Cell("**完成品員数", 0, 0).Value = _
                                ToCurrency(ToEffectiveDigit_Zero(PI_dr("INSU").ToString, gKetaSUR_SYOSU_DISP)) 'ToCurrencyの0以降トリムがあるため
                        Else
                            .Cell("**完成品員数", 0, 0).Value = _
                                ToCurrency(ToEffectiveDigit_Zero(PI_dr("INSU").ToString, gKetaSUR_SYOSU_DISP)). _
                                    TrimEnd(New [Char]() {"0"c}). _
                                    TrimEnd(New [Char]() {"."c})
                        End If
                End Select
            End If
            If CDec(PI_dr("JUR")) <> 0 Then
                Select Case m_Joken.JurInjiDecZero
                    Case MDL_DL61_001.enmInjiDecimalZero.Zero  'ゼロ
                        .Cell("**完成品重量", 0, 0).Value = _
                            ToCurrency(ToEffectiveDigit_Zero(PI_dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                    Case MDL_DL61_001.enmInjiDecimalZero.Space 'スペース
                        .Cell("**完成品重量", 0, 0).Value = _
                            ToCurrency(ToEffectiveDigit(PI_dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                    Case Else
                        '数量小ケタ数が「0」の時、0印字しない為以下編集
                        If gKetaJUR_SYOSU_DISP = 0 Then
                            .Cell("**完成品重量", 0, 0).Value = _
                                ToCurrency(ToEffectiveDigit_Zero(PI_dr("JUR").ToString, gKetaJUR_SYOSU_DISP)) 'ToCurrencyの0以降トリムがあるため
                        Else
                            .Cell("**完成品重量", 0, 0).Value = _
                                ToCurrency(ToEffectiveDigit_Zero(PI_dr("JUR").ToString, gKetaJUR_SYOSU_DISP)). _
                                    TrimEnd(New [Char]() {"0"c}). _
                                    TrimEnd(New [Char]() {"."c})
                        End If
                End Select
            End If
        End With

        Return bRtn

    End Function

    '--------------------------------------------------------------------------------
    '機能：帳票エラー時処理
    '
    '引数：①sender    : この処理を呼び出したオブジェクト
    '      ②e         :
    '戻値：なし
    '
    '備考：
    '--------------------------------------------------------------------------------
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error

        ' Report errors are handed to Com02_JudgeVBReportError together with the report component.
        Call Com02_JudgeVBReportError(XlsxReport1, e)

    End Sub

    '--------------------------------------------------------------------------------
    '機能：システムパラメータファイル（FkHbMein.ini）の内容読み込み
    '
    '引数：　なし
    '
    '戻り値：　０：正常終了
    '　　　　　０以外：警告・エラー
    '
    '機能説明：
    '
    '備考：　呼び出し元でエラーメッセージ表示処理を行う
    '--------------------------------------------------------------------------------
    Private Function ReadIni() As Integer

        Dim msg As String = ""
        Dim strBuffer As String = ""
        Dim rtn As Integer = -255

        Try
            strBuffer = ""
            Call Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", strBuffer)
            ' Only "0" turns the 生産即伝 preview off; any other text read here turns it on.
            If strBuffer = "0" Then
                m_Joken.SokudenPreviewOn = False
            Else
                m_Joken.SokudenPreviewOn = True
            End If

            ' The result is 0 unless the INI read throws.
            rtn = 0

        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ReadIni = rtn

    End Function
    '----------------------------------------------------------------
    '機能：iniファイルに書き込む
    '
    '入力：なし
    '
    '戻り値：0: 正常
    '      : 0以外: エラー
    '
    '機能説明：
    '
    '   テーブルの値をiniファイルに書き込む
    '----------------------------------------------------------------
    Private Function WriteIni() As Integer

        Dim msg As String = ""

        Dim rtn As Integer = -255

        Try

            ' Writes "1" or "0", the two values ReadIni tells apart.
            If m_Joken.SokudenPreviewOn = True Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "0")
            End If

            rtn = 0
        Catch ex As Exception
            Dim stkTrc As New StackTrace

            msg = ex.Message & vbCrLf & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                stkTrc.GetFrame(0).GetMethod().Name

        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEISANSIJI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function

    Private Sub btnAllChoose_Click(sender As Object, e As EventArgs) Handles btnAllChoose.Click
        ' The old selection is cleared first, so this block is the only one. It covers every row
        ' and the first eight columns, which is enough because SubF10Syori reads only row numbers.
        spdBody.ActiveSheet.Models.Selection.ClearSelection()
        spdBody.ActiveSheet.AddSelection(0, 0, spdBody_Sheet1.Rows.Count, 8)
    End Sub

    Private Sub btnAllCancel_Click(sender As Object, e As EventArgs) Handles btnAllCancel.Click
        ' After this, GetSelections returns no blocks, and F10 reports that nothing is selected.
        spdBody.ActiveSheet.Models.Selection.ClearSelection()
    End Sub

    '--------------------------------------------------------------------------------
    '機能：発行済が選択され、更新日（自）が未入力の場合、１ヶ月前の日付を設定する

    '備考：
    '--------------------------------------------------------------------------------
    Private Sub rdoHakkoAlready_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHakkoAlready.CheckedChanged
        ' Fills the from-date only when it is empty, with today minus one calendar month as
        ' yyyyMMdd. AddMonths clamps to the last day of a shorter month. InvariantInfo keeps the
        ' Gregorian calendar whatever the user's culture.
        If rdoHakkoAlready.Checked AndAlso txtChgYmdFr.Text.Trim = "" Then
            txtChgYmdFr.Text = Now.AddMonths(-1).ToString("yyyyMMdd", _
                                                     System.Globalization.DateTimeFormatInfo.InvariantInfo)
        End If
    End Sub

    '--------------------------------------------------------------------------------
    '機能：更新日（自）の値が設定されたら、（至）を判定する

    '備考：
    '--------------------------------------------------------------------------------
    Private Sub txtChgYmdFr_Validated(sender As Object, e As EventArgs) Handles txtChgYmdFr.Validated
        ' The inner With refers to the to-date. The to-date is pulled up to the from-date when it
        ' sorts earlier as text. An empty to-date is left empty.
        With txtChgYmdFr
            With txtChgYmdTo
                If .Text.Trim <> "" Then
                    If .Text < Trim(txtChgYmdFr.Text) Then      'テキストボックスから半角スペース除去
                        .Text = txtChgYmdFr.Text
                    End If
                End If
            End With
        End With
    End Sub
    '--------------------------------------------------------------------------------
    '機能：生産Noの（自）が設定されたら、（至）の生産Noを設定する
    '引数；sender : 発生元
    '      e      : イベント
    '戻値：なし
    '備考：
    '--------------------------------------------------------------------------------
    Private Sub txtDenNoFr_Validated(sender As Object, e As EventArgs) Handles txtDenNoFr.Validated

        '伝票No
        If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then
            ' A smaller to-number is raised to the from-number: from 120 and to 100 give 120 and
            ' 120.
            If CInt(txtDenNoTo.Text) < CInt(txtDenNoFr.Text) Then
                txtDenNoTo.Text = txtDenNoFr.Text
                Exit Sub
            End If
        ElseIf Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) = "" Then   '開始が入力済みの時
            ' An empty to-number copies the from-number, so entering 120 alone makes the range 120
            ' to 120.
            txtDenNoTo.Text = txtDenNoFr.Text
            '生産Noへ開始に入力された値をセットし、終了の入力を促す
        End If
    End Sub
    '----------------------------------------------------------------
    '機能：寸法の文字列を返す
    '
    '入力：PI_dr      : 対象の行
    '      PI_SunpouKbn　: 寸法区分   Kansei :完成品欄　Zaiko：在庫落欄  Kousei：構成品欄
    '
    '戻り値　寸法欄文字列
    '
    '機能説明：寸法の1~4までの文字列を返す
    '
    '----------------------------------------------------------------
    Private Function MakeSunpouMoji(ByVal PI_dr As DataRow, ByVal PI_SunpouKbn As enmSunpouKbn) As String
        ' The four dimension values and their units are indexed 0 to 3, matching the column
        ' suffixes 1 to 4.
        Dim SunpouInjiFl As FKDef.genmSunpouInjiFl
        Dim wSunpou As Decimal() = New Decimal(3) {}
        Dim wSunpouMoji As String = ""
        Dim wTanni As String() = {"", "", "", ""}

        ' Kansei reads the finished-product flag; Zaiko and Kousei both read the detail line's
        ' flag.
        Select Case PI_SunpouKbn
            Case enmSunpouKbn.Kansei
                SunpouInjiFl = CType(PI_dr("KANSEI_SUNPOU_INJI_FL"), FKDef.genmSunpouInjiFl)
            Case Else
                SunpouInjiFl = CType(PI_dr("SUNPOU_INJI_FL"), FKDef.genmSunpouInjiFl)
        End Select

        ' When the flag equals InjiOff, the four dimension values and units come from the column
        ' set chosen by PI_SunpouKbn. Otherwise the text is built from KIKAKU and SUNPOU_4 in the
        ' Else branch.
        If SunpouInjiFl = FKDef.genmSunpouInjiFl.InjiOff Then
            '寸法印字するとき
            '在庫落欄・構成欄の内1~4までは在庫落欄・構成欄から、それ以外は完成品欄から取得
            Select Case PI_SunpouKbn
                Case enmSunpouKbn.Zaiko
                    wSunpou(0) = CDec(PI_dr("Z_SUNPOU_1"))
                    wSunpou(1) = CDec(PI_dr("Z_SUNPOU_2"))
                    wSunpou(2) = CDec(PI_dr("Z_SUNPOU_3"))
                    wSunpou(3) = CDec(PI_dr("Z_SUNPOU_4"))
                    wTanni(0) = CStr(PI_dr("SUNPOU_1_TANI"))
                    wTanni(1) = CStr(PI_dr("SUNPOU_2_TANI"))
                    wTanni(2) = CStr(PI_dr("SUNPOU_3_TANI"))
                    wTanni(3) = CStr(PI_dr("SUNPOU_4_TANI"))
                Case enmSunpouKbn.Kousei
                    wSunpou(0) = CDec(PI_dr("K_SUNPOU_1"))
                    wSunpou(1) = CDec(PI_dr("K_SUNPOU_2"))
                    wSunpou(2) = CDec(PI_dr("K_SUNPOU_3"))
                    wSunpou(3) = CDec(PI_dr("K_SUNPOU_4"))
                    wTanni(0) = CStr(PI_dr("SUNPOU_1_TANI"))
                    wTanni(1) = CStr(PI_dr("SUNPOU_2_TANI"))
                    wTanni(2) = CStr(PI_dr("SUNPOU_3_TANI"))
                    wTanni(3) = CStr(PI_dr("SUNPOU_4_TANI"))
                Case Else
                    wSunpou(0) = CDec(PI_dr("SUNPOU_1"))
                    wSunpou(1) = CDec(PI_dr("SUNPOU_2"))
                    wSunpou(2) = CDec(PI_dr("SUNPOU_3"))
                    wSunpou(3) = CDec(PI_dr("SUNPOU_4"))
                    wTanni(0) = CStr(PI_dr("Hd_SUNPOU_1_TANI"))
                    wTanni(1) = CStr(PI_dr("Hd_SUNPOU_2_TANI"))
                    wTanni(2) = CStr(PI_dr("Hd_SUNPOU_3_TANI"))
                    wTanni(3) = CStr(PI_dr("Hd_SUNPOU_4_TANI"))
            End Select

            ' Nonzero values are joined with " x ", each followed by its unit; zero values are
            ' skipped. For example, if the values format as "12.50", "0", "3.00", "0" with units
            ' "mm", the result is "12.5mm x 3mm".
            If wSunpou(0) <> 0 Then
                wSunpouMoji &= ToCurrency(ToEffectiveDigit_Zero(Str(wSunpou(0)), 2)). _
                                TrimEnd(New [Char]() {"0"c}). _
                                TrimEnd(New [Char]() {"."c})
                wSunpouMoji &= wTanni(0)
            End If
            ' The separator depends only on whether the string is already non-empty. So when value
            ' 1 is zero, value 2 starts the string without a leading " x ", and the same holds for
            ' values 3 and 4 below.
            If wSunpouMoji <> "" Then
                If wSunpou(1) <> 0 Then
                    wSunpouMoji &= " x " & ToCurrency(ToEffectiveDigit_Zero(Str(wSunpou(1)), 2)). _
                                TrimEnd(New [Char]() {"0"c}). _
                                TrimEnd(New [Char]() {"."c})
                    wSunpouMoji &= wTanni(1)
                End If
            Else
                If wSunpou(1) <> 0 Then
                    wSunpouMoji &= ToCurrency(ToEffectiveDigit_Zero(Str(wSunpou(1)), 2)). _
                                TrimEnd(New [Char]() {"0"c}). _
                                TrimEnd(New [Char]() {"."c})
                    wSunpouMoji &= wTanni(1)
                End If
            End If

            If wSunpouMoji <> "" Then
                If wSunpou(2) <> 0 Then
                    wSunpouMoji &= " x " & ToCurrency(ToEffectiveDigit_Zero(Str(wSunpou(2)), 2)). _
                                TrimEnd(New [Char]() {"0"c}). _
                                TrimEnd(New [Char]() {"."c})
                    wSunpouMoji &= wTanni(2)
                End If
            Else
                If wSunpou(2) <> 0 Then
                    wSunpouMoji &= ToCurrency(ToEffectiveDigit_Zero(Str(wSunpou(2)), 2)). _
                                TrimEnd(New [Char]() {"0"c}). _
                                TrimEnd(New [Char]() {"."c})
                    wSunpouMoji &= wTanni(2)
                End If
            End If

            If wSunpouMoji <> "" Then
                If wSunpou(3) <> 0 Then
                    wSunpouMoji &= " x " & ToCurrency(ToEffectiveDigit_Zero(Str(wSunpou(3)), 2)). _
                                TrimEnd(New [Char]() {"0"c}). _
                                TrimEnd(New [Char]() {"."c})
                    wSunpouMoji &= wTanni(3)
                End If
            Else
                If wSunpou(3) <> 0 Then
                    wSunpouMoji &= ToCurrency(ToEffectiveDigit_Zero(Str(wSunpou(3)), 2)). _
                                TrimEnd(New [Char]() {"0"c}). _
                                TrimEnd(New [Char]() {"."c})
                    wSunpouMoji &= wTanni(3)
                End If
            End If

        Else
            '寸法印字をしない場合
            '1~4まで、規格欄から取得
            If CStr(PI_dr("KIKAKU")).Trim <> "" Then
                ' The trimmed KIKAKU text comes first. A blank KIKAKU adds nothing.
                wSunpouMoji &= CStr(PI_dr("KIKAKU")).Trim
            End If
            ' SUNPOU_4 is added after KIKAKU when it is nonzero, with " x " only if KIKAKU
            ' produced text, and is trimmed the same way as the values above.
            If CDec(PI_dr("SUNPOU_4")) <> 0 Then
                If wSunpouMoji <> "" Then
                    wSunpouMoji &= " x "
                End If
                wSunpouMoji &= ToCurrency(ToEffectiveDigit_Zero(Str(CStr(PI_dr("SUNPOU_4"))), 2)). _
                    TrimEnd(New [Char]() {"0"c}). _
                    TrimEnd(New [Char]() {"."c})
                wSunpouMoji &= wTanni(3)
            End If

        End If


        ' The result is empty when every chosen dimension is zero, or, in the Else branch, when
        ' KIKAKU is blank and SUNPOU_4 is zero.
        Return wSunpouMoji

    End Function

End Class
