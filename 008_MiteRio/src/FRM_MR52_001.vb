''' <summary>
''' Looks up the change history of one product code and shows it one entry at a time in a
''' spreadsheet with one row per field. ShowData logs the request and fills m_ds through
''' MDL_MR52_001.GetData, then caches its "Main" and "Sub" tables. MoveRecord then draws the entry
''' at m_rowIdx: column 2 holds that entry's values, and column 3 holds the matching Sub row for
''' change entries. Cells that differ from the compared row are coloured. The Prev and Next buttons
''' step m_rowIdx through Main. Load restores the window state, size, position and three column
''' widths from the program's ini file, and FormClosing writes them back.
''' </summary>
Public Class FRM_MR52_001
    Inherits FRM_COM01_001
    '----------------------------------------------------------------------
    '　クラス名          ：FRM_MR52_001
    '　クラス概要        ：商品履歴照会 クラスモジュール
    '　作成日            ：2022/02/03
    '　履歴              ：新規
    '----------------------------------------------------------------------

    Const C_STYLENAME_TEXT As String = "styText"                         'スタイルテキスト用
    ''' <summary>
    ''' Both style names are registered on spd1 in SetSpdDefine; the numeric one is created with the
    ''' range 0 to 999999999 and leading zeros.
    ''' </summary>
    Const C_STYLENAME_INTEGER As String = "styNum"                       'スタイル数値用


    ''' <summary>
    ''' Filled by MDL_MR52_001.GetData on every search and reused across searches; its "Main" and
    ''' "Sub" tables are cached in the two fields below.
    ''' </summary>
    Dim m_ds As New DataSet
    ''' <summary>
    ''' Zero-based index into m_dtMain of the entry on screen; lblCounter shows it plus one.
    ''' </summary>
    Dim m_rowIdx As Integer
    ''' <summary>
    ''' One row per history entry; MoveRecord reads the LOG_FL, NEW_CNTER, LOG_CNTER, INP_NM and
    ''' MNT_YMD columns plus every field column named in spd1's column 0.
    ''' </summary>
    Dim m_dtMain As DataTable
    ''' <summary>
    ''' Searched with DataTable.Select on CNTER (and LOG_CNTER) to find the row a change entry is
    ''' compared with.
    ''' </summary>
    Dim m_dtSub As DataTable

    '画面モード
    Private Enum MyMode
        ''' <summary>
        ''' Modes applied by SubChangeMode: InitErr hides pnl1 and puts F5 to F11 out of use, Init
        ''' shows the header, hides spd1 and focuses txtCd, and Show only makes spd1 visible.
        ''' </summary>
        InitErr = 0
        Init = 1
        Show = 2
    End Enum
    ''' <summary>
    ''' Holds the last value passed to SubChangeMode, including values outside the enum.
    ''' </summary>
    Private m_mode As MyMode

    ''' <summary>
    ''' Names spd1's five columns in order; the code indexes them by number: 0 holds the DataRow
    ''' column name read in MoveRecord, 1 the label copied to the row header, 2 the entry's values,
    ''' 3 the compared values, 4 a locked-colour description column.
    ''' </summary>
    Private Enum enmCol
        FieldNm = 0
        FieldKm
        MainVal
        AftVal
        Setumei
    End Enum

    '表示レコード位置
    Private Enum enmRec
        ''' <summary>
        ''' Directions for MoveRecord; EndRec is handled by its Case Else and is what each new
        ''' search starts with.
        ''' </summary>
        TopRec = 0
        EndRec
        PrevRec
        NextRec
    End Enum
    '----------------------------------------------------------------------
    '　機能名      ：新規作成（コンストラクタ）
    '　関数名      ：Public Sub New()
    '　処理説明    ：
    '　備考        ：VBデフォルトのサブルーチンのため改変禁止！
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim strErrMsg As String = ""                                                'エラーメッセージ
        Try

            ' The window caption is taken from the title label so both show the same text.
            Me.Text = lblFrmTitle.Text

            ' WinForms docks controls from the back of the z-order first, so sending the footer
            ' and title panels back lets pnl1, filled below, take only the space they leave.
            Me.pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            pnl1.Dock = DockStyle.Fill
            spd1.Dock = DockStyle.Fill

            ' SetSpdDefine shows its own message on failure, so this just stops; the field resets
            ' below are then skipped and the dialog result is not changed.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            txtCd.Text = ""
            lblLogFl.Text = ""
            lblInpman.Text = ""
            txtUpdTime.Text = ""
            ' Same three-wide layout that MoveRecord writes with String.Format("{0,3}").
            lblCounter.Text = "  0/  0"

            ' No history is loaded yet, so there is nothing to page through.
            btnAfter.Enabled = False
            btnPrev.Enabled = False

            ' Starts on row 0 of column 2, the value column, since columns 0 and 1 are hidden by
            ' SetSpdDefine.
            spd1_Sheet1.SetActiveCell(0, 2)
            spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message carries the
            ' exception text, the declaring type and this method's name; every handler in this
            ' class builds its message the same way.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then   'Mod
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The constructor is the only place that sets DialogResult to Abort on failure;
                ' the other handlers only show the message.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：フォームのロード
    '　関数名      ：Private Sub FRM_MR52_001_Load()
    '　処理説明    ：
    '　備考        ：
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Private Sub FRM_MR52_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""                                                'エラーメッセージ
        Dim strIniVal As String = ""
        Try

            ' 自身のアクティブ化
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                Exit Sub
            End If
            '----------------------------------ショートカットキー設定
            CtlDef.SetShortcuts(Me, GcShortcut1, {"txtCd"}, True)

            '----------------------------------前回終了時の状態にする

            'フォームの位置が指定されていた場合、指定されたフォームを開く
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strIniVal) = 0 And strIniVal <> "" Then
                If strIniVal = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strIniVal = CStr(FormWindowState.Minimized) Then
                Else
                    'フォームの幅
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strIniVal) = 0 And strIniVal <> "" Then
                        ' Each key is applied on its own. Non-numeric text makes CInt throw, and
                        ' the Catch then skips the remaining keys and the switch to Init mode.
                        Me.Width = CInt(strIniVal)
                    End If

                    'フォームの高さ
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strIniVal) = 0 And strIniVal <> "" Then
                        Me.Height = CInt(strIniVal)
                    End If

                    'フォームの位置 上
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strIniVal) = 0 And strIniVal <> "" Then
                        Me.Top = CInt(strIniVal)
                    End If

                    'フォームの位置 左
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strIniVal) = 0 And strIniVal <> "" Then
                        Me.Left = CInt(strIniVal)
                    End If
                End If

                '列幅
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", strIniVal) = 0 And strIniVal <> "" Then
                    ' Column widths are restored in every window state, but only inside the
                    ' WindowState branch; columns 2, 3 and 4 are the value, compared and
                    ' description columns.
                    spd1_Sheet1.Columns(2).Width = CInt(strIniVal)
                End If
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", strIniVal) = 0 And strIniVal <> "" Then
                    spd1_Sheet1.Columns(3).Width = CInt(strIniVal)
                End If
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", strIniVal) = 0 And strIniVal <> "" Then
                    spd1_Sheet1.Columns(4).Width = CInt(strIniVal)
                End If

            End If

            ' Shows the header, hides the grid until a search succeeds and puts focus on the code
            ' box.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then   'Mod
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：フォームのクローズ
    '　関数名      ：Private Sub FRM_MR52_001_FormClosing()
    '　処理説明    ：終了ログ　履歴に書き込み
    '　備考        ：
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Private Sub FRM_MR52_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' The end of the screen is logged before the layout is saved.
        FK01.FK01_WriteOpeLog("終了", "")

        '----------------------------------ｗｉｎｄｏｗの位置状態を保存

        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", MyBase.WindowState)
        ' These keys mirror the ones Load reads. When closing minimized, the saved state is "1",
        ' so Load ignores the size and position saved alongside it.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
        ' Widths are saved even when column 3 is hidden for the current entry.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", spd1_Sheet1.Columns(2).Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", spd1_Sheet1.Columns(3).Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", spd1_Sheet1.Columns(4).Width)

    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：フォームのキーダウンイベント
    '　関数名      ：Private Sub FRM_MR52_001_KeyDown()
    '　処理説明    ：
    '　備考        ：
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Private Sub FRM_MR52_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Enter is examined only when the active control has no open dropdown and the form is
        ' enabled; the name switch has no specific cases, so no control gets its own Enter
        ' handling here.
        If CtlDef.GetCustomControlIsDroppedDown(CType(Me.ActiveControl, Control)) = True Then
            '何もしない
        Else
            If Me.Enabled = True Then
                Select Case e.KeyCode
                    Case Keys.Enter
                        Dim strTarget As String = Me.ActiveControl.Name
                        Select Case strTarget
                            Case Else
                        End Select
                End Select
            End If
        End If
    End Sub


    '----------------------------------------------------------------------
    '　機能名      ：詳細スプレッドの初期定義
    '　関数名      ：Private Function SetSpdDefine() As Integer
    '　処理説明    ：
    '　備考        ：
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer
        Dim strErrMsg As String = ""                                                        'エラーメッセージ
        ' Stays -255 unless every step succeeds; the constructor treats any non-zero result as
        ' failure.
        Dim intRtn As Integer = -255                                                        '関数戻り値
        Dim i As Integer                                                                    'ループカウンタ変数
        Try

            ' SpdComm helpers set the focus frame and the input key map before the sheet options
            ' below.
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            'フォーカス外枠
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            ' R1C1 referencing and no block selection are set on the active sheet, which is
            ' spd1_Sheet1.
            spd1.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1       '参照形式設定
            spd1.TextTipPolicy = FarPoint.Win.Spread.TextTipPolicy.Fixed
            Dim selectionModel As FarPoint.Win.Spread.Model.ISheetSelectionModel = spd1.ActiveSheet.Models.Selection
            spd1.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal     '操作モード

            '文字入力セル用スタイル
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Exit Try jumps to Finally with intRtn still -255; any message the helper put in
                ' strErrMsg is shown there.
                Exit Try
            End If
            '数値入力セル用スタイル
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, 0, 999999999, True, strErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            With spd1_Sheet1
                ' The field rows are defined in advance; each row's column 1 text becomes its row
                ' header so the label stays visible after columns 0 and 1 are hidden below.
                For i = 0 To .RowCount - 1
                    .RowHeader.Cells(i, 0).Text = .Cells(i, 1).Text
                Next
            End With

            ' Column 0 must keep the exact DataRow column name for each row, because MoveRecord
            ' looks values up by it.
            spd1_Sheet1.Columns(0).Visible = False
            spd1_Sheet1.Columns(1).Visible = False

            ' The description column only gets the locked back colour; its text is not written
            ' anywhere in this class.
            spd1_Sheet1.Columns(4).BackColor = CtlDef.lockedBackColor

            intRtn = 0      '返り値設定（関数が終了した状態値を返します）

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then   'Mod
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function


    '----------------------------------------------------------------------
    '　機能名      ：モード変更
    '　関数名      ：Private Sub SubChangeMode
    '　処理説明    ：画面の操作モードを変更する
    '　備考        ：
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""                                                'エラーメッセージ

        Try
            ' Init and InitErr both put F5 to F11 out of use; Show changes no function keys and
            ' keeps whatever state was set before.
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
                    pnlHd.Visible = True
                    spd1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtCd
                Case MyMode.Show
                    spd1.Visible = True
                Case Else
                    ' An out-of-range value only produces this message; the value is still stored
                    ' in m_mode below.
                    strErrMsg = "入力パラメータが不正です。PI_Mode = " & PI_Mode
            End Select

            m_mode = PI_Mode
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then   'Mod
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '----------------------------------------------------------------------
    '　機能名      ：一覧表示処理呼出
    '　関数名      ：Private Function FncShowItiran() As Integer
    '　処理説明    ：一覧表示処理サブ呼出
    '　備考        ：
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Private Function FncShowItiran() As Integer
        Dim strErrMsg As String = ""                                                                '関数内エラーメッセージ保管
        Dim intRtn As Integer = -255                                                                '関数戻り値

        Try
            ' On success the form stays disabled with the wait cursor and progress display
            ' running; only the Catch below turns them back off here.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' RowCount 0 empties spd1, including the predefined field rows that MoveRecord walks.
            spd1_Sheet1.RowCount = 0

            bgWorkerHyoji.RunWorkerAsync()

            intRtn = 0                                                          '返り値設定（関数が終了した状態値を返します）

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            If (strErrMsg <> "") Then   'Mod
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After an error the screen switches to InitErr, which hides pnl1 entirely.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

        Return intRtn

    End Function



    '----------------------------------------------------------------------
    '　機能名      ：F5
    '　関数名      ：Protected Overridable Sub SubF5Syori()
    '　処理説明    ：継承使用しない
    '　備考        ：使用する場合は、継承先のFRM(前画面を継承している)のFRM.Designer.Vbで下記追記
    '　　　　　　　　Protected Overrides Sub SubF5Syori()
    '　　　　　　　　End Sub
    '　　　　　　　
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()


    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：F6
    '　関数名      ：Protected Overridable Sub SubF6Syori()
    '　処理説明    ：継承使用しない
    '　備考        ：使用する場合は、継承先のFRM(前画面を継承している)のFRM.Designer.Vbで下記追記
    '　　　　　　　　Protected Overrides Sub SubF6Syori()
    '　　　　　　　　End Sub
    '　　　　　　　
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()
        ' F6 has no work in its Try, but its Finally still re-enables the form, resets the cursor
        ' and stops the progress display.
        Dim strErrMsg As String = ""                                                '関数内エラーメッセージ保管
        Try
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If (strErrMsg <> "") Then   'Mod
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：F7
    '　関数名      ：Protected Overridable Sub SubF7Syori()
    '　処理説明    ：継承使用しない（継承元で使用されていない場合）
    '　備考        ：使用する場合は、継承先のFRM(前画面を継承している)のFRM.Designer.Vbで下記追記
    '　　　　　　　　Protected Overrides Sub SubF7Syori()
    '　　　　　　　　End Sub
    '　　　　　　　
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Protected Overrides Sub SubF7Syori()

    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：F8
    '　関数名      ：Protected Overridable Sub SubF8Syori()
    '　処理説明    ：継承使用しない
    '　備考        ：使用する場合は、継承先のFRM(前画面を継承している)のFRM.Designer.Vbで下記追記
    '　　　　　　　　Protected Overrides Sub SubF8Syori()
    '　　　　　　　　End Sub
    '　　　　　　　
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()


    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：F9
    '　関数名      ：Protected Overridable Sub SubF9Syori()
    '　処理説明    ：継承使用しない
    '　備考        ：使用する場合は、継承先のFRM(前画面を継承している)のFRM.Designer.Vbで下記追記
    '　　　　　　　　Protected Overrides Sub SubF9Syori()
    '　　　　　　　　End Sub
    '　　　　　　　
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()

    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：F10
    '　関数名      ：Protected Overridable Sub SubF10Syori()
    '　処理説明    ：継承使用する（継承元で使用されている場合）
    '　備考        ：使用する場合は、継承先のFRM(前画面を継承している)のFRM.Designer.Vbで下記追記
    '　　　　　　　　Protected Overrides Sub SubF10Syori()
    '　　　　　　　　End Sub
    '　　　　　　　
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()

    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：F11
    '　関数名      ：Protected Overridable Sub SubF11Syori()
    '　処理説明    ：継承使用しない（継承元で使用されていない場合）
    '　備考        ：使用する場合は、継承先のFRM(前画面を継承している)のFRM.Designer.Vbで下記追記
    '　　　　　　　　Protected Overrides Sub SubF11Syori()
    '　　　　　　　　End Sub
    '　　　　　　　
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()


    End Sub

    '----------------------------------------------------------------------
    '　機能名      ：表示ボタンのクリックイベント
    '　関数名      ：Private Sub btnHyoji_Click()
    '　処理説明    ：
    '　備考        ：
    '　ソース跡    ：
    '----------------------------------------------------------------------
    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        Dim strErrMsg As String = ""                                                '関数内エラーメッセージ保管

        Try
            ' A search runs only for a non-empty code. An empty box opens the lookup as if Space
            ' were pressed, and a choice there raises SansyoSelected, which calls ShowData.
            If txtCd.Text <> "" Then
                ShowData()
            Else
                txtCd.ShowSansyo(New KeyEventArgs(Keys.Space))
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Runs after ShowData, which already restores the same state; repeating it keeps the
            ' form usable even if the lookup path left it disabled.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If (strErrMsg <> "") Then   'Mod
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ShowData()
        Dim strErrMsg As String = ""                                                '関数内エラーメッセージ保管

        Try
            ' Every search is logged with the entered code before the data is fetched.
            FK01.FK01_WriteOpeLog("表示", "商品コード: " & txtCd.Text)

            ' A negative result exits early; Finally then shows whatever message GetData returned,
            ' and the previous entry stays on screen.
            If MDL_MR52_001.GetData(txtCd.Text, m_ds, strErrMsg) < 0 Then
                Exit Sub
            End If

            ' Emptiness is judged by the first table of m_ds. With no rows the labels and counter
            ' are cleared, navigation and the grid are hidden, and the code is selected in txtCd
            ' for retyping.
            If m_ds.Tables(0).Rows.Count = 0 Then
                lblLogFl.Text = ""
                lblInpman.Text = ""
                txtUpdTime.Text = ""
                lblCounter.Text = "  0 /   0"

                btnAfter.Enabled = False
                btnPrev.Enabled = False

                spd1.Visible = False

                MessageBox.Show("変更履歴はありませんでした", "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.ActiveControl = txtCd
                txtCd.SelectAll()

                Exit Sub
            End If

            ' The tables are looked up by name; MoveRecord assumes both exist.
            m_dtMain = m_ds.Tables("Main")
            m_dtSub = m_ds.Tables("Sub")

            ' Each new search starts on the last row of Main.
            MoveRecord(enmRec.EndRec)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If (strErrMsg <> "") Then   'Mod
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub MoveRecord(ByVal PI_iti As enmRec)

        Dim strErrMsg As String = ""                                                '関数内エラーメッセージ保管

        Try
            Select Case PI_iti
                Case enmRec.PrevRec
                    ' At either end the button is disabled and the Sub leaves without redrawing.
                    ' Example: with 5 rows and m_rowIdx 4, Next disables btnAfter, and Prev moves
                    ' to 3.
                    If m_rowIdx <> 0 Then
                        m_rowIdx -= 1
                    Else
                        btnPrev.Enabled = False
                        Exit Sub
                    End If

                Case enmRec.NextRec
                    If m_rowIdx <> m_dtMain.Rows.Count - 1 Then
                        m_rowIdx += 1
                    Else
                        btnAfter.Enabled = False
                        Exit Sub
                    End If

                Case enmRec.TopRec
                    ' Top and End do nothing on an empty table, which also leaves m_rowIdx
                    ' unchanged.
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = 0
                    Else
                        Exit Sub
                    End If

                Case Else   'enmRec.EndRec
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = m_dtMain.Rows.Count - 1
                    Else
                        Exit Sub
                    End If

            End Select

            Dim dr As DataRow
            Dim drSub As DataRow = Nothing
            Dim drSub2 As DataRow = Nothing

            dr = m_dtMain.Rows.Item(m_rowIdx)

            ' LOG_FL selects the header text, colour and column 3 visibility. A value matching
            ' none of the three cases leaves lblLogFl as it was for the previous entry, and the
            ' checks below read that text.
            Select Case CType(dr.Item("LOG_FL"), MstDef.defLogFl)
                Case MstDef.defLogFl.Add
                    lblLogFl.Text = "新規"
                    lblLogFl.ForeColor = Color.Blue

                    spd1_Sheet1.Columns(3).Visible = False
                    spd1_Sheet1.Columns(2).Label = "新規登録"

                Case MstDef.defLogFl.UpdBefore
                    lblLogFl.Text = "変更"
                    lblLogFl.ForeColor = Color.Green

                    spd1_Sheet1.Columns(3).Visible = True
                    spd1_Sheet1.Columns(2).Label = "変更前"

                Case MstDef.defLogFl.Del
                    lblLogFl.Text = "削除"
                    lblLogFl.ForeColor = Color.Red

                    spd1_Sheet1.Columns(3).Visible = False
                    spd1_Sheet1.Columns(2).Label = "削除内容"

            End Select

            If lblLogFl.Text = "変更" Then
                Dim drs As DataRow()
                ' For a change entry the compared row is the first Sub row whose CNTER equals this
                ' entry's NEW_CNTER and whose LOG_CNTER is larger. Example: NEW_CNTER 12 and
                ' LOG_CNTER 3 give "CNTER = 12 AND LOG_CNTER > 3". CInt throws if either column is
                ' DBNull.
                drs = m_dtSub.Select("CNTER = " & CInt(dr.Item("NEW_CNTER")) & " AND " & "LOG_CNTER > " & CInt(dr.Item("LOG_CNTER")))
                If drs.Length > 0 Then
                    drSub = drs(0)
                End If
            End If

            ' Change and delete entries after the first are compared with the previous Main row.
            ' If that row is itself a change entry, the first Sub row with its NEW_CNTER replaces
            ' it when one exists.
            If m_rowIdx <> 0 AndAlso (lblLogFl.Text = "変更" Or lblLogFl.Text = "削除") Then
                drSub2 = m_dtMain.Rows.Item(m_rowIdx - 1)
                Select Case CType(drSub2.Item("LOG_FL"), MstDef.defLogFl)
                    Case MstDef.defLogFl.UpdBefore
                        Dim drs2 As DataRow()
                        drs2 = m_dtSub.Select("CNTER = " & CInt(drSub2.Item("NEW_CNTER")))
                        If drs2.Length > 0 Then
                            drSub2 = drs2(0)
                        End If

                End Select
            End If

            Dim colCount As Integer
            Dim strColCd As String
            ' Each grid row's hidden column 0 names a DataRow column; a name missing from Main
            ' throws and the Catch shows it with the grid partly filled.
            For colCount = 0 To Me.spd1_Sheet1.RowCount - 1
                strColCd = spd1_Sheet1.Cells(colCount, 0).Text
                spd1_Sheet1.Cells(colCount, 2).Text = dr.Item(strColCd).ToString
                Select Case strColCd
                    Case "HIN_SYU_CD"
                        ' Code fields are shown with their trimmed name in brackets, e.g. code
                        ' "05" with name "ABC  " becomes "05 (ABC)"; the comparisons below use
                        ' only the raw code.
                        spd1_Sheet1.Cells(colCount, 2).Text = dr.Item(strColCd).ToString & " (" & dr.Item("HIN_SYU_RM").ToString.Trim & ")"
                    Case "KOUSYU_CD"
                        spd1_Sheet1.Cells(colCount, 2).Text = dr.Item(strColCd).ToString & " (" & dr.Item("KOUSYU_NM").ToString.Trim & ")"
                    Case "KEIJOU_CD"
                        spd1_Sheet1.Cells(colCount, 2).Text = dr.Item(strColCd).ToString & " (" & dr.Item("KEIJOU_NM").ToString.Trim & ")"
                    Case "TOKSK_CD"
                        spd1_Sheet1.Cells(colCount, 2).Text = dr.Item(strColCd).ToString & " (" & dr.Item("TOKSK_RM").ToString.Trim & ")"
                    Case "SIRSK_CD"
                        spd1_Sheet1.Cells(colCount, 2).Text = dr.Item(strColCd).ToString & " (" & dr.Item("SIRSK_RM").ToString.Trim & ")"
                    Case Else
                        spd1_Sheet1.Cells(colCount, 2).Text = dr.Item(strColCd).ToString
                End Select


                ' Column 3 is written only when a matching Sub row was found for a change entry.
                If Not drSub Is Nothing Then
                    Select Case strColCd
                        Case "HIN_SYU_CD"
                            spd1_Sheet1.Cells(colCount, 3).Text = drSub.Item(strColCd).ToString & " (" & drSub.Item("HIN_SYU_RM").ToString.Trim & ")"
                        Case "KOUSYU_CD"
                            spd1_Sheet1.Cells(colCount, 3).Text = drSub.Item(strColCd).ToString & " (" & drSub.Item("KOUSYU_NM").ToString.Trim & ")"
                        Case "KEIJOU_CD"
                            spd1_Sheet1.Cells(colCount, 3).Text = drSub.Item(strColCd).ToString & " (" & drSub.Item("KEIJOU_NM").ToString.Trim & ")"
                        Case "TOKSK_CD"
                            spd1_Sheet1.Cells(colCount, 3).Text = drSub.Item(strColCd).ToString & " (" & drSub.Item("TOKSK_RM").ToString.Trim & ")"
                        Case "SIRSK_CD"
                            spd1_Sheet1.Cells(colCount, 3).Text = drSub.Item(strColCd).ToString & " (" & drSub.Item("SIRSK_RM").ToString.Trim & ")"
                        Case Else
                            spd1_Sheet1.Cells(colCount, 3).Text = drSub.Item(strColCd).ToString
                    End Select

                    ' Differences are found by comparing the raw text of the same column in both
                    ' rows, so a field with only a changed name is not marked.
                    If dr.Item(strColCd).ToString <> drSub.Item(strColCd).ToString Then
                        spd1_Sheet1.Cells(colCount, 3).BackColor = Color.MistyRose
                        spd1_Sheet1.Cells(colCount, 3).ForeColor = Color.Red
                    Else
                        spd1_Sheet1.Cells(colCount, 3).BackColor = Color.White
                        spd1_Sheet1.Cells(colCount, 3).ForeColor = Color.Black
                    End If
                End If

                ' Without a previous row to compare, column 2 is reset to white and black so
                ' highlights from the last entry shown do not carry over.
                If Not drSub2 Is Nothing Then
                    If dr.Item(strColCd).ToString <> drSub2.Item(strColCd).ToString Then
                        spd1_Sheet1.Cells(colCount, 2).BackColor = Color.LightCyan
                        spd1_Sheet1.Cells(colCount, 2).ForeColor = Color.Blue
                    Else
                        spd1_Sheet1.Cells(colCount, 2).BackColor = Color.White
                        spd1_Sheet1.Cells(colCount, 2).ForeColor = Color.Black
                    End If
                Else
                    spd1_Sheet1.Cells(colCount, 2).BackColor = Color.White
                    spd1_Sheet1.Cells(colCount, 2).ForeColor = Color.Black
                End If
            Next

            ' Both numbers are padded to three characters; index 4 of 12 rows gives "  5/ 12".
            lblCounter.Text = String.Format("{0,3}", m_rowIdx + 1) & "/" & String.Format("{0,3}", m_dtMain.Rows.Count)

            ' For LOG_FL 1 the user and time come from the Sub row matched above, not from the
            ' main row. When no Sub row was found for this entry, the main row is used.
            If CInt(dr.Item("LOG_FL")) = 1 AndAlso drSub IsNot Nothing Then
                lblInpman.Text = drSub.Item("INP_NM").ToString
                ' InvariantInfo keeps the slashes and colons literal whatever the machine's
                ' culture; CDate throws if MNT_YMD is DBNull.
                txtUpdTime.Text = CDate(drSub.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Else
                lblInpman.Text = dr.Item("INP_NM").ToString
                txtUpdTime.Text = CDate(dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If


            ' The buttons are set from the new position, so a one-row history disables both.
            If m_rowIdx = 0 Then
                btnPrev.Enabled = False
            Else
                btnPrev.Enabled = True
            End If
            If m_rowIdx = m_dtMain.Rows.Count - 1 Then
                btnAfter.Enabled = False
            Else
                btnAfter.Enabled = True
            End If

            ' Only makes the grid visible; the header values were already written above.
            SubChangeMode(MyMode.Show)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then   'Mod
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Runs on every exit, including the early ones at either end: focus goes to the grid
            ' when it is shown, otherwise back to the code box with its text selected.
            If spd1.Visible = True Then
                Me.ActiveControl = spd1
            Else
                Me.ActiveControl = txtCd
                txtCd.SelectAll()
            End If
        End Try
    End Sub

    Private Sub txtCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter is consumed here and searches only for a non-empty code; unlike the display
            ' button, an empty box does nothing.
            e.Handled = True
            If txtCd.Text <> "" Then
                ShowData()
            End If
        End If
    End Sub

    Private Sub txtCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtCd.SansyoSelected
        ' Reads the code from txtCd.Text rather than from the Cd argument.
        If txtCd.Text <> "" Then
            ShowData()
        End If
    End Sub

    Private Sub btnAfter_Click(sender As Object, e As EventArgs) Handles btnAfter.Click
        ' MoveRecord disables this button when it is called on the last row.
        MoveRecord(enmRec.NextRec)
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' MoveRecord disables this button when it is called on the first row.
        MoveRecord(enmRec.PrevRec)
    End Sub
End Class
