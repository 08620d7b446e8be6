' Runs the settings form's spreadsheet-style screen: the constructor lays out the panels, restores
' the saved window geometry, defines two spreadsheets and fills the option lists; Load registers
' the form and shows the list; FormClosing writes the geometry back to the same INI section. Each
' step reports errors in one way: the Catch block builds a message from the exception plus the
' current class and method name, and the Finally block shows it. A failure in the constructor also
' sets DialogResult to Abort so the caller can tell construction did not finish. The spread event
' handlers share m_SpdMouseDownFlg, m_curEditor, m_curRow and m_curCol to keep one floating editor
' control lined up with the active cell as the user clicks, moves and scrolls.
Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Framework.Windows.Forms
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001
    'スプレッド定数

    Dim m_SpdMouseDownFlg As Boolean = False
    ''' <summary>
    ''' Lets the scroll handlers below call ResizeEditor even when m_curEditor is Nothing, as long
    ''' as this flag is set.
    ''' </summary>
    Dim m_editorScrolledOut As Boolean = False    '編集中のセルがスクロールで隠れ、エディタを隠している
    Dim m_colorSelected As Color = Color.DarkSlateBlue

    ''' <summary>
    ''' Any failure leaves DialogResult = Abort, either set directly after a failed definition
    ''' helper or in Finally when L_Msg is non-empty; the rest of the setup is then skipped.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Dim L_Msg As String = "" '{0}{1}からのエラーメッセージ
        Dim L_strWk As String = ""

        Try
            Me.Text = lblFrmTitle.Text '2022/11/04
            'a.更新権限処理　"xxx_Kengen_CanExecute"関数の定義は手動にて行うこと
            '権限(更新不可:FALSE/更新可能:TRUE)
            m_kengenUpd = FK01_Kengen_CanExecute(CLng(-1))

            'b.パネルの初期化
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' The four content panels all dock Fill into the same area, so only their Visible
            ' flags decide which one shows; all start hidden here.
            pnlDefault.Visible = False
            pnlSonota.Visible = False
            pnlKaikei.Visible = False
            pnlHyoji.Visible = False
            ' pnlSentaku and grpBugyo take the top strip, and the Fill panels get whatever space
            ' is left.
            pnlSentaku.Dock = DockStyle.Top
            pnlDefault.Dock = DockStyle.Fill
            pnlSonota.Dock = DockStyle.Fill
            pnlKaikei.Dock = DockStyle.Fill
            pnlHyoji.Dock = DockStyle.Fill
            grpBugyo.Dock = DockStyle.Top

            '起動パラメータ取得
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", L_strWk) = 0 And L_strWk <> "" Then
                ' FormClosing saves WindowState as CStr of the enum, which is its numeric text, so
                ' comparing against CStr(FormWindowState.Maximized) matches what was saved.
                ' Maximized restores only the state and ignores the stored size. Minimized
                ' restores nothing, so the form opens at its designer size rather than minimized.
                ' Normal reads each of the four keys on its own; a missing key or a non-zero
                ' return leaves that property at its default. A non-numeric value makes CInt
                ' throw, which ends in the Catch block and an Abort.
                If L_strWk = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf L_strWk <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", L_strWk) = 0 And L_strWk <> "" Then
                        Me.Width = CInt(L_strWk)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", L_strWk) = 0 And L_strWk <> "" Then
                        Me.Height = CInt(L_strWk)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", L_strWk) = 0 And L_strWk <> "" Then
                        Me.Top = CInt(L_strWk)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", L_strWk) = 0 And L_strWk <> "" Then
                        Me.Left = CInt(L_strWk)
                    End If
                End If
            End If

            'c.スプレッドの初期定義
            spdMain.Dock = DockStyle.Fill
            ' Both grids fill their parent panels; their cell formats are defined by the two
            ' helpers called next.
            spdHyoji.Dock = DockStyle.Fill
            ' Each helper shows its own message and returns nonzero on failure. Exit Try then
            ' skips the rest of construction while L_Msg stays empty, so Abort is set here.
            If SetSpdDefine() <> 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Exit Try
            End If
            If SetSpdDefineSpdHyoji() <> 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Exit Try
            End If

            '2019/06/01 標準版：消費税を端数処理TAXコンのものに統一する対応　クラス生成
            m_clsKazei = New CLS_M01_Kazei(gcnnMain)

            '選択リストを設定（ComboBox,ListBox両用のものは後でDivision変更）
            MakeSentakuList()

            '＜2015/08/11 INPMANのみオペログ表示は課題管理Noを表示するための対応＞
            If gstrInpMan <> "9999" Then
                ' The operation-log retention controls stay visible only when gstrInpMan equals
                ' "9999"; for any other value all four are hidden.
                lblTitleOpelogSaveMo.Visible = False
                txtOpelogSaveMo.Visible = False
                Label6.Visible = False
                lblOpelogSaveMo.Visible = False
            End If

            '一覧コンボ
            cboItiranCombo.Visible = False

            'デフォルトをお知らせする。（一覧のテキスト類）
            txtItiranStr.Visible = False
            ' These typed list editors start hidden; they are also the controls named in the
            ' SetShortcuts call in Load.
            txtItiranDate.Visible = False
            txtItiranNum.Visible = False
            txtItiranMstCd.Visible = False

            'ラジオボタン
            RadioButton1.Checked = False
            RadioButton2.Checked = False

            '会計ソフトコンボボックス設定
            With cboKAIKEI_SOFT
                ' Each entry's Tag holds a genmKaikeiSoft value, so a selection can be mapped by
                ' Tag instead of by display text or position; the first entry is blank and maps to
                ' Nasi.
                .Items.Clear()

                'デフォルトの値
                .Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem("", "", System.Drawing.ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = FKDef.genmKaikeiSoft.Nasi

                .Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem("弥生", "", System.Drawing.ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = FKDef.genmKaikeiSoft.Yayoi

                .Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem("奉行", "", System.Drawing.ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = FKDef.genmKaikeiSoft.Bugyo
                ' This entry stays in Items, so later positions do not shift, but it is hidden
                ' from the drop-down.
                .Items(.Items.Count - 1).Visible = False
                .Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem("奉行i", "", System.Drawing.ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = FKDef.genmKaikeiSoft.Bugyo_i

                '2017/05/19 ADD START
                .Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem("大蔵大臣", "", System.Drawing.ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = FKDef.genmKaikeiSoft.Daijin
                '2017/05/19 ADD END
            End With

            'セルロック
            If SetSpdCellLock(0, spdMain.ActiveSheet.Rows.Count - 1, L_Msg) < 0 Then
                ' SetSpdCellLock shows no message itself; on an exception it returns -255 with the
                ' text in L_Msg, and Finally then shows that text and sets Abort. The range here
                ' is every row of spdMain.
                Exit Try
            End If

            '表示用一覧スプレッドの設定
            With spdHyoji
                ' Makes every cell of the display grid non-editable and skipped by cursor
                ' movement, so spdHyoji is read-only.
                SetCellState(.ActiveSheet, 0, 0, spdHyoji.ActiveSheet.Rows.Count - 1, spdHyoji.ActiveSheet.ColumnCount - 1, genmCellState.UnEditable_Skip)
            End With

        Catch ex As Exception
            ' GetFrame(0) is the running method, so the message names this class and the
            ' constructor (".ctor") as the place of the error.
            Dim CurMethod As Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            L_Msg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + CurMethod.GetMethod().ReflectedType.ToString + ControlChars.CrLf + CurMethod.GetMethod().Name
        Finally
            ' A non-empty L_Msg is the single signal of failure here, whether it came from the
            ' Catch block or from SetSpdCellLock.
            If L_Msg <> "" Then
                MessageBox.Show(L_Msg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' No Abort is set on failure here: a failed active-program update skips the shortcuts and the
    ''' list display, but the form stays open after the message.
    ''' </summary>
    Private Sub FRM_C15_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim L_Msg As String = "" '{0}{1}からのエラーメッセージ

        Try
            '万一ダイアログの出ている場合も考慮し、エラーが発生した場合表示する
            'a.アクティブPG：管理テーブル更新（自分）
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, L_Msg) < 0 Then Exit Try

            ' Registers GcShortcut1 on the form; the five list editor controls are passed by name.
            CtlDef.SetShortcuts(Me, GcShortcut1, New String() {cboItiranCombo.Name, txtItiranDate.Name, txtItiranMstCd.Name, txtItiranNum.Name, txtItiranStr.Name}, True)

            ' Runs only after the active-program record is updated, because a negative result
            ' exits the Try block first.
            FncShowItiran()

        Catch ex As Exception
            Dim CurMethod As Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            L_Msg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + CurMethod.GetMethod().ReflectedType.ToString + ControlChars.CrLf + CurMethod.GetMethod().Name
        Finally
            If L_Msg <> "" Then
                MessageBox.Show(L_Msg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '終了処理
    Private Sub FRM_C15_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The geometry is saved whatever the state; when the form is minimized or maximized, the
        ' stored size is ignored on the next start (see the restore logic in the constructor).
        FK01_WriteOpeLog("終了", "")

        'フォームサイズを記録
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
    End Sub

    '''<summary>
    ''' スプレッドの初期定義
    '''</summary>
    '''<retuns>実行結果　0=正常</retuns>
    Private Function SetSpdDefine() As Integer

        ' The result stays -255 unless every step completes. A style helper that returns non-zero
        ' leaves through Exit Try, and its message, if it put one in L_Msg, is shown in Finally.
        Dim L_Msg As String = "" '{0}{1}からのエラーメッセージ
        Dim L_intRtn As Integer = -255 'リターンコード

        Try
            '領域設定
            spdMain.TabStripPolicy = TabStripPolicy.Never
            SetFocusIndicator(spdMain)
            ChangeInputmap(spdMain)
            ' No block selection, a single-cell selection model and R1C1 references keep the sheet
            ' limited to one active cell at a time, which the single floating editor depends on.
            spdMain.SelectionBlockOptions = SelectionBlockOptions.None
            spdMain.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            ''SelectionPolicy.Single
            With spdMain.ActiveSheet.Models.Selection
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell
            End With

            spdMain.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            'スプレッドスタイル定義
            'X 項目名
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, L_Msg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Try

            'X　単価
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, L_Msg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              CellType.LeadingZero.Yes) <> 0 Then Exit Try
            'セルスタイルを設定
            With spdMain.ActiveSheet
                ' The text style is applied to the sheet's size as it stands here, before
                ' ColumnCount is set to 8 below.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End With

            With spdMain.ActiveSheet
                ' Of the 8 columns, only 1 and 3 stay visible in spdMain; 0, 2, 4, 5, 6 and 7 are
                ' hidden.
                .ColumnCount = 8
                .Columns(0).Visible = False '１行目は会計ソフト種類データなので不可視扱い
                .Columns(2).Visible = False
                .Columns(4).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False

                '2017/03/22 標準版機能仕様書対応 単価列は 1, 3, 5
                .Columns(5).Visible = False
            End With

            ' Reached only if no helper exited early and nothing threw.
            L_intRtn = 0

        Catch ex As Exception
            Dim CurMethod As Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            L_Msg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + CurMethod.GetMethod().ReflectedType.ToString + ControlChars.CrLf + CurMethod.GetMethod().Name
        Finally
            If L_Msg <> "" Then
                MessageBox.Show(L_Msg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return L_intRtn
    End Function

    ''' <summary>
    ''' Same setup as SetSpdDefine for spdHyoji, without the currency style. Column 5 is left
    ''' visible, so the display grid shows columns 1, 3 and 5 where spdMain shows 1 and 3.
    ''' </summary>
    Private Function SetSpdDefineSpdHyoji() As Integer

        Dim L_Msg As String = "" '{0}{1}からのエラーメッセージ
        Dim L_intRtn As Integer = -255 'リターンコード

        Try
            '領域設定
            spdHyoji.TabStripPolicy = TabStripPolicy.Never
            SetFocusIndicator(spdHyoji)
            ChangeInputmap(spdHyoji)
            spdHyoji.SelectionBlockOptions = SelectionBlockOptions.None
            spdHyoji.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            ''SelectionPolicy.Single
            With spdHyoji.ActiveSheet.Models.Selection
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell
            End With

            spdHyoji.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            If SpdComm.AddNamedStyle_Text(spdHyoji, C_STYLENAME_TEXT, L_Msg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Try

            'セルスタイルを設定
            With spdHyoji.ActiveSheet
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End With

            With spdHyoji.ActiveSheet
                ' The constructor later makes this whole grid UnEditable_Skip, so the column
                ' layout here is for display only.
                .ColumnCount = 8
                .Columns(0).Visible = False '１行目は会計ソフト種類データなので不可視扱い
                .Columns(2).Visible = False
                .Columns(4).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False
            End With

            L_intRtn = 0

        Catch ex As Exception
            Dim CurMethod As Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            L_Msg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + CurMethod.GetMethod().ReflectedType.ToString + ControlChars.CrLf + CurMethod.GetMethod().Name
        Finally
            If L_Msg <> "" Then
                MessageBox.Show(L_Msg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return L_intRtn
    End Function

    '   2015.09.15
    '   単価入力列Lock処理はOutPut関数にて行われているので処理を移す
    '   ①helpともうひとつPG現行に合わせて処理を移す
    '   ②OutPut関数の中から、SetSpdCellLock関数を呼び出すように書き換える
    '   →そのPG書かれているSetSpdCellLock内でのエラーであってもメッセージを返却するだけで落とさない
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer _
                                    , ByRef PO_ErrMsg As String) As Integer

        ' The result is one editable column, 3, in rows PI_FirstRow to PI_LastRow. The order
        ' matters: the first pass opens every column, and the two later passes lock columns 0–2
        ' and 4–7 on top of it. For example, rows 0–9 leave cells (r,3) editable and all other
        ' cells in those rows UnEditable_Skip. Errors come back through PO_ErrMsg with a return of
        ' -255; nothing is shown from here.
        Dim L_intFirstCol As Integer
        Dim L_intLastCol As Integer
        Dim L_intRtn As Integer = -255

        Try
            ' Cleared first, so a caller can treat a non-empty PO_ErrMsg as coming from this call
            ' only.
            PO_ErrMsg = ""

            'オール編集可
            With spdMain
                ' The column bound is spdMain's ColumnCount - 1, which is 7 after SetSpdDefine.
                SetCellState(.ActiveSheet, PI_FirstRow, 0, PI_LastRow, spdMain.ActiveSheet.ColumnCount - 1, genmCellState.Editable_NoSkip)
            End With

            '項目名はLock
            L_intFirstCol = 0
            L_intLastCol = 2
            With spdMain
                SetCellState(.ActiveSheet, PI_FirstRow, L_intFirstCol, PI_LastRow, L_intLastCol, genmCellState.UnEditable_Skip)
            End With

            '単価はLock =2019/02/01 Tax多様対応 単価はLOCK解除　で戻し =2019/06/06
            L_intFirstCol = 4
            L_intLastCol = 7
            With spdMain
                SetCellState(.ActiveSheet, PI_FirstRow, L_intFirstCol, PI_LastRow, L_intLastCol, genmCellState.UnEditable_Skip)
            End With

            '正常終了
            L_intRtn = 0

        Catch ex As Exception
            Dim CurMethod As Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + CurMethod.GetMethod().ReflectedType.ToString + ControlChars.CrLf + CurMethod.GetMethod().Name
        End Try

        Return L_intRtn
    End Function

    '''<summary>
    '''画面モード設定処理
    '''</summary>
    '''<param name="PI_Mode">設定するモード</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' m_mode is assigned after the Select block, so it also takes an unrecognised value, even
        ' though the Case Else branch only produces a message.
        Dim L_Msg As String = "" '{0}{1}からのエラーメッセージ

        Try
            '与えられたモードへの遷移ができるかチェックする
            Select Case PI_Mode
                Case MyMode.InitErr
                    '初期処理でエラーが発生した場合
                    pnl1.Visible = False
                    ' After an initialisation error, every function key from F5 to F11 is disabled
                    ' and the main panel is hidden.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    '初期処理が終わった場合
                    pnl1.Visible = True
                    '権限による処理 2回目よ
                    If m_kengenUpd = True Then
                        ' Registration (F5) depends on m_kengenUpd, taken in the constructor from
                        ' FK01_Kengen_CanExecute. F6 is always enabled in this mode, and F7 to F11
                        ' are always disabled.
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse) '登録
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse) '登録
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse) 'リスト検索
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse) '単価参照
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse) '一覧に沿って並び替え
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse) '項目に切り替え
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse) 'マスタに切り替え
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse) '印刷


                    ' Init mode always starts with the first radio button selected; the
                    ' constructor had cleared both buttons.
                    RadioButton1.Checked = True

                Case Else
                    ' Any mode other than InitErr or Init gets this message, which includes the
                    ' numeric mode value.
                    L_Msg = "入力パラメータが不正です。" & ControlChars.CrLf & _
                        "PI_Mode = " & CStr(PI_Mode) & _
                         "  SubChangeModeプロシージャ"
            End Select

            'c.モードの更新
            m_mode = PI_Mode

            'd.終了処理
        Catch ex As Exception
            Dim CurMethod As Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            L_Msg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + CurMethod.GetMethod().ReflectedType.ToString + ControlChars.CrLf + CurMethod.GetMethod().Name
        Finally
            If L_Msg <> "" Then
                MessageBox.Show(L_Msg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "スプレッドクリック処理"
    '列幅が変更されたとき、エディタサイズを再調整する
    Private Sub spdMain_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMain.ColumnWidthChanged, FpSpread1.ColumnWidthChanged
        ' These handlers are wired to both spdMain and FpSpread1, so a size change in either grid
        ' re-fits the editor.
        ResizeEditor()
    End Sub

    ''行高さが変更されたとき、エディタサイズを再調整する
    Private Sub spdMain_RowHeightChanged(sender As Object, e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMain.RowHeightChanged, FpSpread1.RowHeightChanged
        ResizeEditor()
    End Sub

    Private Sub spdMain_Enter(sender As Object, e As EventArgs) Handles spdMain.Enter, FpSpread1.Enter
        ' Focus moves to the floating editor only when no mouse press has been recorded since the
        ' flag was last reset, and only if the editor is visible and enabled. Otherwise focus
        ' stays on the sheet. The flag is cleared afterwards either way.
        If Me.m_SpdMouseDownFlg = False Then
            If Me.m_curEditor IsNot Nothing Then
                If Me.m_curEditor.Visible = True AndAlso Me.m_curEditor.Enabled = True Then
                    Me.ActiveControl = Me.m_curEditor
                End If
            End If
        End If
        m_SpdMouseDownFlg = False
        ShowSetumei(m_curRow, m_curCol)
    End Sub
    ''セルがアクティブになった時の処理
    Private Sub spdMain_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMain.EnterCell, FpSpread1.EnterCell
        ' Clearing the flag means an Enter that follows is treated as a non-mouse entry; the
        ' editor is placed on the cell being entered, given by e.Row and e.Column.
        m_SpdMouseDownFlg = False

        '現在のセルにエディタを表示する
        ShowEditor(e.Row, e.Column)
    End Sub
    ''キー押下処理
    Private Sub spdMain_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles spdMain.KeyDown, FpSpread1.KeyDown
        ' Keys are passed to FncItiranKeyDown together with the grid that raised the event.
        FncItiranKeyDown(sender, e)
    End Sub
    ''別のセルがアクティブになる直前の処理（カーソルが移動するとき、行の選択が外れるとき）
    Private Sub spdMain_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMain.LeaveCell, FpSpread1.LeaveCell
        ' The editor is hidden before the active cell changes, so EnterCell can show it again on
        ' the new cell.
        m_SpdMouseDownFlg = False
        'エディタ隠す
        HideEditor(True)
    End Sub
    ''左スクロールが行われたときの処理
    Private Sub spdMain_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMain.LeftChange, FpSpread1.LeftChange
        'エディタを表示中のとき、選択中のセル例のエディタを表示する
        If (Me.m_curEditor IsNot Nothing OrElse m_editorScrolledOut) AndAlso m_curCol >= spdMain.ActiveSheet.FrozenColumnCount Then
            ' Frozen columns do not scroll horizontally, so the editor is re-fitted only when the
            ' current column lies past FrozenColumnCount. For example, with FrozenColumnCount = 1,
            ' a current column 0 is skipped and column 3 is re-fitted.
            ResizeEditor()
        End If
    End Sub
    ''マウスボタンが押下されたときの処理
    Private Sub spdMain_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles spdMain.MouseDown, FpSpread1.MouseDown
        ' This flag is the only marker that lets spdMain_Enter leave focus on the sheet after a
        ' click.
        m_SpdMouseDownFlg = True
    End Sub
    ''上スクロールが行われたときの処理
    Private Sub spdMain_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMain.TopChange, FpSpread1.TopChange
        'エディタを表示中のとき、選択中のセル例のエディタを表示する
        If (Me.m_curEditor IsNot Nothing OrElse m_editorScrolledOut) AndAlso m_curRow >= spdMain.ActiveSheet.FrozenRowCount Then
            ' Same rule as the left-scroll handler, applied to rows: frozen rows stay put, so only
            ' a current row at or past FrozenRowCount needs the editor moved.
            ResizeEditor()
        End If
    End Sub
#End Region

End Class
