Imports System.ComponentModel
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports System.Text
''' <summary>
''' Overrides SubF5Syori through SubF11Syori from FRM_COM01_001 and uses SyoriBtnChg and the btnF5
''' to btnF12 buttons inherited from it; btnF5.Enabled doubles as the "there are unsaved grid
''' changes" flag read by FormClosing, FncShowItiran and SubF6Syori.
''' </summary>
Public Class WarehouseStockForm
    Inherits FRM_COM01_001

    '***********************************************************************
    '
    '　機能：在庫登録
    '
    '***********************************************************************

    Private m_frmSyori As FRM_COM09_001 = Nothing
    ''' <summary>
    ''' Named styles are registered once in SetSpdDefine and then assigned by name to cells in
    ''' SpdAddRow and bgWorkerHyoji_RunWorkerCompleted, so a name used on a cell must match one
    ''' registered there or the cell has no style.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' Registered as a whole-number style with a range of -9999999999 to 9999999999 and assigned
    ''' only to the Cnter column.
    ''' </summary>
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    ''' <summary>
    ''' Quantity style: its decimal places come from gKetaSUR_SYOSU_DISP and its range is 0 to
    ''' 9999999; JUR below is the weight equivalent using gKetaJUR_SYOSU_DISP.
    ''' </summary>
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_TANKA As String = "styTnk"
    ''' <summary>
    ''' Dimension style for Sunpou1 to Sunpou4: two decimals, 0 to 999999.99, which matches the
    ''' 6-integer, 2-decimal limits given to txtItiranNum in SetEditor.
    ''' </summary>
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"

    'データを保存するコレクション
    Private m_zanData As List(Of CLS_M52_Hin.gtypSoukoHin)

    ''' <summary>
    ''' Grid coordinates of the cell the overlay editor belongs to; ShowEditor updates them, and
    ''' HideEditor, CellUpdateFromEditor, ResizeEditor and the key navigation all work from them.
    ''' They start at 0, so the "&lt; 0" fallbacks in FormClosing and SubF6Syori apply only if
    ''' something sets them negative.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer
    ''' <summary>
    ''' The control currently laid over the grid, or Nothing when no cell is being edited.
    ''' ShowEditor sets it via SetEditor, and HideEditor commits it and resets it to Nothing; the
    ''' scroll and resize handlers test it before moving anything.
    ''' </summary>
    Private m_curEditor As Control

    ''' <summary>
    ''' Set on a mouse press in the grid so spdMaster_Enter knows focus arrived by clicking and does
    ''' not pull focus back into the overlay editor; every grid event that follows clears it again.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False

    ''' <summary>
    ''' Captured from txtSoukoCd when the list is loaded and reused by KousinSoukoHin as SOUKO_CD,
    ''' so saved rows belong to the warehouse that was displayed even if the search box is edited
    ''' afterwards.
    ''' </summary>
    Private m_soukoCd As String
    ''' <summary>
    ''' Column indexes of the grid; ColumnCount is set to Cnter + 1 = 17. The literals 2 (Home key,
    ''' FormClosing, SubF6Syori) and 8 (ShowEditor after loading) stand for HinCd and Saitei_Insu,
    ''' so reordering members means updating those literals too.
    ''' </summary>
    Public Enum enmCol As Integer
        HenkoFlg = 0
        DelBtn = 1
        HinCd = 2
        HinNm = 3
        Sunpou1 = 4
        Sunpou2 = 5
        Sunpou3 = 6
        Sunpou4 = 7
        Saitei_Insu = 8
        Saitei_Jur = 9
        Saidai_Insu = 10
        Saidai_Jur = 11
        Tekisei_Insu = 12
        Tekisei_Jur = 13
        TrkYmd = 14
        MntYmd = 15
        Cnter = 16
    End Enum

    ''' <summary>
    ''' Set at the end of SubChangeMode. InitErr disables the screen, Init is the state before or
    ''' after a list, Kakutei is a freshly loaded list, and KakuteiChangeed is a list with unsaved
    ''' edits.
    ''' </summary>
    Private m_mode As MyMode
    Private Enum MyMode
        InitErr = 0
        Init
        Kakutei
        KakuteiChangeed
    End Enum

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks>イベントハンドラの定義等を行う。</remarks>
    Sub New()

        InitializeComponent()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        '------------------------------------------------------------

        Try
            '初期化成功時の設定
            Me.Text = lblFrmTitle.Text	'タイトル
            ' No editor is active until the first cell is entered; the resize and scroll handlers
            ' rely on Nothing here.
            m_curEditor = Nothing

            ' Each SendToBack puts that panel behind the previous one, leaving the back-to-front
            ' order pnlTitle, pnlFoot, pnlSetumei, pnl1; WinForms docks from the back of the
            ' z-order, so pnl1 with Fill takes whatever space the other docked panels leave.
            pnl1.SendToBack()
            pnlSetumei.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            pnl1.Dock = DockStyle.Fill
            pnlItiran.Dock = DockStyle.Fill
            spdMaster.Dock = DockStyle.Fill

            ' SetSpdDefine has already shown its own message when it fails, and M_ERRMSG is still
            ' empty here, so the form is left without data objects and without the Abort result.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' Data-access objects on the shared connection gcnnMain; the display worker, the save
            ' path and the import all go through them.
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            m_clsSouko = New CLS_M50_Souko(gcnnMain)
            Me.m_zanData = New List(Of CLS_M52_Hin.gtypSoukoHin)

            ' Fills the item-code autocomplete list; the result is not checked, and an empty list
            ' simply means SetEditor does not switch autocomplete on.
            GetHinCd(M_ERRMSG)

            Me.lblZaikoKaisiYmd.Text = Com06_DayFmt(gunyZAIKO_KAISI_YMD)

            ' Overlay editors stay hidden until ShowEditor positions one over a cell.
            Me.txtDummy.Visible = False
            Me.txtItiranNum.Visible = False
            Me.txtItiranDate.Visible = False

            ' Each search code box is cleared and then CdCheck is run on the empty value, the same
            ' text-then-CdCheck pairing used wherever code boxes are filled programmatically in
            ' this form.
            txtHinCdFrom.Text = ""
            txtHinCdFrom.CdCheck()
            txtHinCdTo.Text = ""
            txtHinCdTo.CdCheck()
            txtSoukoCd.Text = ""
            txtSoukoCd.CdCheck()

            Me.txtItiranHinCd.Visible = False

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the method running this line, so the message carries
            ' the exception text plus the declaring type and the method name; the same pattern is
            ' repeated in every Catch below.
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets the caller of the form see that construction failed.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>フォームをロードする時の処理</remarks>
    Private Sub FRM_M50_002_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim M_ERRMSG As String = ""
        Dim M_TmpMsg As String = ""
        Try
            ' アップデート・フォームステータス
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, M_ERRMSG) < 0 Then
                Exit Sub
            End If

            Call SetShortcuts(Me, GcShortcut1, New String() {"txtItiranHinCd", "txtItiranDate", "txtItiranNum", "txtSoukoCd"}, True)

            ' WindowState is stored as the enum's integer by FormClosing and compared back through
            ' implicit conversion, e.g. a stored "2" equals Maximized. A stored Minimized is
            ' deliberately not restored, and for any other state the four geometry keys are
            ' applied one by one, each only when it was read successfully and is non-empty.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                If M_TmpMsg = Windows.Forms.FormWindowState.Maximized Then
                    Me.WindowState = Windows.Forms.FormWindowState.Maximized

                ElseIf M_TmpMsg = Windows.Forms.FormWindowState.Minimized Then
                    'do nothing

                Else
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                        Me.Width = M_TmpMsg
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                        Me.Height = M_TmpMsg
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                        Me.Top = M_TmpMsg
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", M_TmpMsg) = 0 And M_TmpMsg <> "" Then
                        Me.Left = M_TmpMsg
                    End If
                End If
            End If

            ' Init mode enables buttons according to the rights flags and puts focus in the
            ' warehouse code box.
            SubChangeMode(MyMode.Init)
        Catch ex As Exception

            ' Switching to InitErr hides the input panel and disables F5 to F11 so nothing can run
            ' on a half-initialised form.
            SubChangeMode(MyMode.InitErr)	'操作できなくする

            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームクローズ時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>フォームをクローズする時の処理</remarks>
    Private Sub FRM_M50_002_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' btnF5 is only enabled in KakuteiChangeed mode, so the confirmation appears only when
        ' edits are unsaved; answering No cancels the close and reopens the editor on the last
        ' cell (or on the item-code cell of row 0).
        If btnF5.Enabled = True Then
            If MessageBox.Show("終了してよろしいですか？", "倉庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True

                If m_curRow < 0 Then
                    ShowEditor(0, 2)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If

        ' Geometry is saved on every close that is not cancelled; Width, Height, Top and Left are
        ' written even when maximized but are read back by the Load handler only when the saved
        ' state is neither maximized nor minimized.
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

    End Sub

    ''' <summary>
    ''' イベントハンドラ(フォームキーダウン)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M50_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys are ignored while a drop-down of a custom control is open or while the form is
        ' disabled during background work.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True OrElse Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Enter
                '改行キー → 何もしない(SelectNextControlで次項目へ移動するが、
                'その動作でbeep音がならないようにするため取り消す)
            Case Keys.F1
                ' F1 is consumed even when the display button is disabled, so it never reaches
                ' other handlers.
                e.Handled = True
                If btnHyoji.Enabled = False Then
                    Exit Select
                End If
                Call btnHyoji_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' 入力項目の定義
    ''' </summary>
    ''' <remarks>SPREADに入力項目の定義を行う</remarks>
    Private Function SetSpdDefine() As Integer
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        ' Stays -255 unless every style is registered and the columns are configured; the
        ' constructor treats any nonzero value as failure.
        Dim M_RtnCd As Integer = -255
        '------------------------------------------------------------
        Try

            ' Grid behaviour is set before any styles or columns exist: single-cell selection,
            ' R1C1 references and the Normal operation mode that allows in-cell editing.
            spdMaster.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.AsNeeded       'シートタブを表示しない
            SetFocusIndicator(spdMaster)                                   'フォーカスインジケータのスキン変更
            ChangeInputmap(spdMaster)                                          'フォーカス移動をEnterキーからTabキーに変更

            spdMaster.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None          '複数行選択不可

            spdMaster.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1    '列をRに変更

            With spdMaster.ActiveSheet.Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With

            spdMaster.ActiveSheet.OperationMode = OperationMode.Normal    '編集可能モード

            ' Each registration failure jumps to ExitRoutine, which is still inside the Try, so
            ' the Finally shows M_ERRMSG and the function returns -255.
            If AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, M_ERRMSG, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                GoTo ExitRoutine
            End If
            If AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, M_ERRMSG, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                GoTo ExitRoutine
            End If
            ' Arguments are the style name, decimal places, minimum and maximum; here 0 decimals
            ' with a range of -9999999999 to 9999999999.
            If AddNamedStyle_Currency(spdMaster, C_STYLENAME_INTEGER, 0, -9999999999, 9999999999, True, M_ERRMSG, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                GoTo ExitRoutine
            End If
            If AddNamedStyle_Currency(spdMaster, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, 0, 9999999, True, M_ERRMSG, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                GoTo ExitRoutine
            End If
            ' Two decimals with a range of 0 to 999999.99, the same limits SetEditor gives
            ' txtItiranNum for the dimension columns.
            If AddNamedStyle_Currency(spdMaster, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, M_ERRMSG, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                GoTo ExitRoutine
            End If
            If AddNamedStyle_Currency(spdMaster, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, 0, 9999999, True, M_ERRMSG, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then
                GoTo ExitRoutine
            End If

            With spdMaster.ActiveSheet
                ' 17 columns, 0 to 16; rows are added later by the load handler and SpdAddRow.
                .ColumnCount = enmCol.Cnter + 1
                .RowCount = 0

                '変更ﾌﾗｸﾞは非表示
                .Columns(enmCol.HenkoFlg).Visible = False

                ' 手入力させたくない
                .Columns(enmCol.Tekisei_Insu, enmCol.Tekisei_Jur).Visible = False        ' 適正在庫員数・重量 
                ' Column ranges with the same start and end select a single column; the weight
                ' columns and the target columns stay hidden, so they are only ever set by
                ' loading, the zero defaults in SpdAddRow or the save path.
                .Columns(enmCol.Saitei_Jur, enmCol.Saitei_Jur).Visible = False         ' 最低在庫重量
                .Columns(enmCol.Saidai_Jur, enmCol.Saidai_Jur).Visible = False         ' 最大在庫重量
                .Columns(enmCol.Cnter).Visible = False      ' 更新回数

            End With
            M_RtnCd = 0
ExitRoutine:
        Catch ex As Exception

            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return M_RtnCd
    End Function

    ''' <summary>
    ''' セルロック(変更不可または変更可)
    ''' </summary>
    ''' <param name="PI_FirstRow">ロックする開始行（-1:見出し行）</param>
    ''' <param name="PI_LastRow">ロックする終了行（-1:見出し行）</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <remarks></remarks>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------------
        Dim M_Rtn As Integer = -255
        ' Column range reused for the two always-locked blocks set further down.
        Dim M_StartCol As Integer
        Dim M_EndCol As Integer
        '------------------------------------------------------------
        Try
            ' Only PI_FirstRow's registration date is read and its outcome is applied to the whole
            ' PI_FirstRow..PI_LastRow range. An empty TrkYmd marks a row not yet saved; such rows,
            ' or any row when delete is allowed, get an unlocked delete checkbox.
            If m_kengenDel Or (spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.TrkYmd).Text = "") Then
                ' 権限:削除　or　データ行が新規行の場合、変更可能
                SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn, genmCellState.Editable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn).Locked = False
            Else
                SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn, genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn).Locked = True
            End If

            ' Row content is editable when the row is new and adding is allowed, or when it is
            ' saved and editing is allowed. Example: a saved row with only the edit right gets
            ' HinCd to Sunpou4 locked, the quantity and weight columns editable, and TrkYmd to
            ' Cnter plus HinNm locked.
            If (m_kengenAdd And spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.TrkYmd).Text = "") Or (m_kengenEdt And spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.TrkYmd).Text <> "") Then
                SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.HinCd, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, genmCellState.Editable_NoSkip)

                ' 登録済データの場合（TrkYmdがセットされている場合）次の項目は修正不可
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.TrkYmd).Text <> "" Then

                    ' 商品コード・寸法は変更不可
                    SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.HinCd, PI_LastRow, enmCol.Sunpou4, genmCellState.UnEditable_Skip)
                End If
                ' Registration date, maintenance date and update counter come from the database
                ' and are locked for every editable row, as is the item name, which
                ' CellUpdateFromEditor fills from the item-code lookup.
                M_StartCol = enmCol.TrkYmd
                M_EndCol = enmCol.Cnter
                SetCellState(spdMaster.ActiveSheet, PI_FirstRow, M_StartCol, PI_LastRow, M_EndCol, genmCellState.UnEditable_Skip)
                M_StartCol = enmCol.HinNm
                M_EndCol = enmCol.HinNm
                SetCellState(spdMaster.ActiveSheet, PI_FirstRow, M_StartCol, PI_LastRow, M_EndCol, genmCellState.UnEditable_Skip)

            Else
                ' With neither matching right the whole row from DelBtn onwards is made
                ' uneditable; this range includes DelBtn, so its state set above is replaced here,
                ' while its Locked value keeps what was assigned above.
                SetCellState(spdMaster.ActiveSheet, PI_FirstRow, enmCol.DelBtn, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, genmCellState.UnEditable_Skip)

            End If

            M_Rtn = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            ' Returns -255 with PO_ErrMsg filled; showing the message is left to the caller.
            GoTo ExitRoutine
        End Try
ExitRoutine:
        Return M_Rtn
    End Function

    ''' <summary>
    ''' 行背景色変更と更新用フラグの設定
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <remarks></remarks>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)
        Dim M_ErrMsg As String = ""
        Dim WkSheet As FarPoint.Win.Spread.SheetView
        '------------------------------------------------------------
        Try
            WkSheet = spdMaster.ActiveSheet
            ' CBool treats an empty checkbox value as False. Ticking delete locks the data
            ' columns, paints them with the delete colour and sets the change flag so
            ' KousinSoukoHin sees the row.
            If CBool(WkSheet.Cells(PI_Row, enmCol.DelBtn).Value) Then
                ' 削除ボタンがチェックされた場合はセルをロックしてDELETEスタイルセット
                SetCellState(spdMaster.ActiveSheet, PI_Row, enmCol.HinCd, PI_Row, WkSheet.ColumnCount - 1, genmCellState.UnEditable_Skip)
                WkSheet.Cells(PI_Row, enmCol.HinCd, PI_Row, WkSheet.ColumnCount - 1).BackColor = spdDeathRowBackColor

                ' The change flag and header colour are set on the ticked row.
                WkSheet.Cells(PI_Row, enmCol.HenkoFlg).Value = "1"
                ' The row header colour is the same change marker CellUpdateFromEditor uses for
                ' edited rows.
                WkSheet.RowHeader.Rows(PI_Row).BackColor = gcolorChangeRow

            Else
                ' 削除ボタンがチェックされていない場合はセルのロックを解除する
                If SetSpdCellLock(PI_Row, PI_Row, M_ErrMsg) < 0 Then
                    ' On untick only the cell states are recomputed by SetSpdCellLock; the change
                    ' flag and colours set when the box was ticked are left as they are.
                    Exit Sub
                End If
            End If
            WkSheet = Nothing

            ' Exit Sub inside the Try still runs the Finally, which shows any message
            ' SetSpdCellLock returned.
            Exit Sub
        Catch ex As Exception

            M_ErrMsg = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ErrMsg <> "" Then
                MessageBox.Show(M_ErrMsg, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' スプレッド行追加
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SpdAddRow() As Integer
        '------------------------------------------------------------
        Dim M_ErrMsg As String = ""
        ' -255 until the row is added and locked; without the add right the function returns 0
        ' without adding anything, which KousinSoukoHin accounts for by scanning one row further.
        Dim M_Ret As Integer = -255
        Dim M_Row As Integer
        Dim WkSheet As FarPoint.Win.Spread.SheetView
        '------------------------------------------------------------
        Try

            If m_kengenAdd = False Then
                M_Ret = 0
                Exit Try
            End If

            WkSheet = spdMaster.ActiveSheet
            ' AddRows at index RowCount appends after the last row, so the new row's index is
            ' RowCount - 1 after the call.
            WkSheet.AddRows(WkSheet.RowCount, 1)
            M_Row = WkSheet.RowCount - 1

            WkSheet.Cells(M_Row, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
            ' The text style is applied to the whole row first and the numeric styles then
            ' overwrite it column by column; reversing the order would leave every column as text.
            WkSheet.Cells(M_Row, enmCol.HinCd, M_Row, WkSheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            WkSheet.Cells(M_Row, enmCol.Sunpou1, M_Row, enmCol.Sunpou4).StyleName = C_STYLENAME_SUNPOU
            WkSheet.Cells(M_Row, enmCol.Saitei_Insu, M_Row, enmCol.Saitei_Insu).StyleName = C_STYLENAME_SUR
            WkSheet.Cells(M_Row, enmCol.Tekisei_Insu, M_Row, enmCol.Tekisei_Insu).StyleName = C_STYLENAME_SUR
            WkSheet.Cells(M_Row, enmCol.Saidai_Insu, M_Row, enmCol.Saidai_Insu).StyleName = C_STYLENAME_SUR

            WkSheet.Cells(M_Row, enmCol.Saitei_Jur, M_Row, enmCol.Saitei_Jur).StyleName = C_STYLENAME_JUR
            WkSheet.Cells(M_Row, enmCol.Tekisei_Jur, M_Row, enmCol.Tekisei_Jur).StyleName = C_STYLENAME_JUR
            WkSheet.Cells(M_Row, enmCol.Saidai_Jur, M_Row, enmCol.Saidai_Jur).StyleName = C_STYLENAME_JUR
            WkSheet.Cells(M_Row, enmCol.Saidai_Insu, M_Row, enmCol.Saidai_Insu).StyleName = C_STYLENAME_SUR
            WkSheet.Cells(M_Row, enmCol.Saidai_Jur, M_Row, enmCol.Saidai_Jur).StyleName = C_STYLENAME_JUR

            WkSheet.Cells(M_Row, enmCol.Cnter).StyleName = C_STYLENAME_INTEGER

            ' New rows start with zero dimensions so the duplicate key built in FncErrCheck has a
            ' value in every part.
            WkSheet.Cells(M_Row, enmCol.Sunpou1).Value = 0
            WkSheet.Cells(M_Row, enmCol.Sunpou2).Value = 0
            WkSheet.Cells(M_Row, enmCol.Sunpou3).Value = 0
            WkSheet.Cells(M_Row, enmCol.Sunpou4).Value = 0

            ' Columns 8 to 13 (Saitei_Insu through Tekisei_Jur) are set to 0 in one range
            ' assignment.
            WkSheet.Cells(M_Row, enmCol.Saitei_Insu, M_Row, enmCol.Tekisei_Jur).Value = 0

            WkSheet.Cells(M_Row, enmCol.Cnter).Text = "0"

            ' The new row has an empty TrkYmd, so SetSpdCellLock applies the new-row rules to it.
            If SetSpdCellLock(M_Row, M_Row, M_ErrMsg) < 0 Then
                Exit Try
            End If
            WkSheet = Nothing

            M_Ret = 0
        Catch ex As Exception

            M_ErrMsg = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ErrMsg <> "" Then
                MessageBox.Show(M_ErrMsg, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return M_Ret
    End Function

    ''' <summary>
    ''' モード別の入力制御
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks>モードによって使用するボタン及び入力項目等を制御する。</remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim M_ERRMSG As String = ""

        Try
            Select Case PI_Mode

                ' Hiding pnl1 removes the search fields and grid; with F5 to F11 out of use, only
                ' closing remains.
                Case MyMode.InitErr
                    pnl1.Visible = False          '入力項目入りパネル

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init

                    ' Display is gated by m_kengenHyj, import (F7) by m_kengenUpd and output (F10)
                    ' by m_kengenPrn; F5 and F6 stay off because no list is loaded.
                    If m_kengenHyj = True Then
                        btnHyoji.Enabled = True
                    Else
                        btnHyoji.Enabled = False
                    End If

                    pnl1.Visible = True          '入力項目入りパネル

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    If m_kengenUpd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenPrn = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Focus starts in the warehouse code box, the one field FncShowItiran
                    ' requires.
                    Me.ActiveControl = txtSoukoCd

                ' A freshly loaded list allows cancel (F6) but not saving until something changes;
                ' import is switched off while a list is shown.
                Case MyMode.Kakutei

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenPrn = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.KakuteiChangeed

                    ' This check runs after the one above, so the final F5 state in this mode
                    ' follows the add, edit and delete rights.
                    If btnF5.Enabled = False Then
                        If m_kengenAdd Or m_kengenEdt Or m_kengenDel Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                        End If
                    End If

                    If m_kengenAdd Or m_kengenEdt Or m_kengenDel Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If

                Case Else

                    M_ERRMSG = "入力パラメータが不正です。PI_Mode = " & PI_Mode

            End Select

            Me.m_mode = PI_Mode
        Catch ex As Exception

            M_ERRMSG = ex.Message & vbCrLf & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 一覧表示ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        '表示処理
        FncShowItiran()

    End Sub

    ''' <summary>
    ''' 一覧クリック時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtItiranHinCd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Call SubF8Syori()
    End Sub

    ''' <summary>
    ''' SPREAD押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        ' This event fires for button-type cells, and the delete checkbox is the only one in this
        ' grid; the row is restyled and F5 becomes available.
        SetLineBackColor(e.Row)
        SubChangeMode(MyMode.KakuteiChangeed)
    End Sub

    Private Sub spdMaster_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ' Keeps the overlay editor matched to its cell when column widths or row heights change.
        ResizeEditor()
    End Sub

    Private Sub spdMaster_RowHeightChanged(sender As Object, e As RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        ResizeEditor()
    End Sub

    Private Sub spdMaster_Enter(sender As Object, e As EventArgs) Handles spdMaster.Enter
        ' When focus reaches the grid by keyboard, it is forwarded to a visible, enabled overlay
        ' editor; after a mouse press the grid keeps it so the click can select a cell.
        If Not m_SpdMouseDownFlg Then
            If Not m_curEditor Is Nothing Then
                If m_curEditor.Visible AndAlso m_curEditor.Enabled Then
                    Me.ActiveControl = m_curEditor
                End If
            End If
        End If
        m_SpdMouseDownFlg = False
        ' The help line is refreshed for the remembered cell whichever way focus arrived.
        ShowSetumei(m_curRow, m_curCol)
    End Sub

    Private Sub spdMaster_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdMaster.EnterCell
        m_SpdMouseDownFlg = False
        ' Entering a cell opens the overlay editor there if the cell and the rights allow it.
        ShowEditor(e.Row, e.Column)
    End Sub

    Private Sub spdMaster_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMaster.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spdMaster_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spdMaster.LeaveCell
        m_SpdMouseDownFlg = False
        ' Leaving a cell commits the overlay editor's text back into the cell and hides it.
        HideEditor()
    End Sub

    Private Sub spdMaster_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spdMaster.LeftChange
        If Not m_curEditor Is Nothing Then
            ' Horizontal scrolling only moves columns beyond the frozen ones, so the editor needs
            ' repositioning only when its column is one of those; the TopChange handler does the
            ' same for rows.
            If m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If
    End Sub

    Private Sub spdMaster_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMaster.MouseDown
        ' Read by spdMaster_Enter, which then leaves focus in the grid.
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spdMaster_TopChange(sender As Object, e As TopChangeEventArgs) Handles spdMaster.TopChange
        If Not m_curEditor Is Nothing Then
            If m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
                ResizeEditor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 入力コントロールの生成及び設定
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        '------------------------------------------------------------
        Dim M_ErrMsg As String = ""
        '------------------------------------------------------------
        Try

            ' Out-of-range coordinates change nothing, but the Finally still runs and puts focus
            ' on the current editor or the grid; this covers the calls with row 0 on an empty
            ' grid.
            If PI_Row < 0 Or spdMaster.ActiveSheet.RowCount <= PI_Row Or PI_Col < 0 Or spdMaster.ActiveSheet.ColumnCount <= PI_Col Then
                Exit Sub
            End If

            ' The help text changes only when the target cell differs from the remembered one.
            If m_curCol = PI_Col And m_curRow = PI_Row Then
                'do nothing
            Else
                m_curCol = PI_Col
                m_curRow = PI_Row
                ShowSetumei(PI_Row, PI_Col)
            End If

            ' Cleared before any rights check, so every early Exit Try below leaves no editor and
            ' the Finally focuses the grid.
            m_curEditor = Nothing

            ' The cell is made active and scrolled into view first, so GetCellRectangle below
            ' measures a visible cell.
            spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            ' New rows need the add right and saved rows need the edit right; on saved rows the
            ' item-code column never gets an editor.
            If spdMaster.ActiveSheet.Cells(PI_Row, enmCol.TrkYmd).Text = "" Then
                If m_kengenAdd = False Then
                    Exit Try
                End If
            Else
                If m_kengenEdt = False Then
                    Exit Try
                Else
                    ' 修正時、商品CDの修正は不可
                    If PI_Col = enmCol.HinCd Then
                        Exit Try
                    End If
                End If
            End If

            ' SetEditor picks and configures the overlay control for m_curCol, or leaves
            ' m_curEditor Nothing when the cell state is not editable.
            SetEditor()

            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            ' The value is copied in the form each control expects: the number control gets the
            ' cell's Value as a Decimal, the date control gets the text without slashes, and any
            ' other control gets the display text.
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
                'do nothing
            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                CType(m_curEditor, Ctl_GcColorNum).Value = CDec(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            ElseIf TypeOf m_curEditor Is Ctl_GcColorDate Then
                CType(m_curEditor, Ctl_GcColorDate).Text = Replace(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text, "/", "")
            Else
                m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' The editor sits 2 pixels inside the cell on each side, e.g. a cell at (100, 40) of
            ' 80 x 20 gives an editor at (102, 42) of 76 x 16; ResizeEditor uses the same offsets.
            Dim tmpRect = GetCellRectangle(spdMaster, spdMaster.ActiveSheet, PI_Row, PI_Col)
            m_curEditor.Top = tmpRect.Top + 2
            m_curEditor.Left = tmpRect.Left + 2
            m_curEditor.Width = tmpRect.Width - 4
            m_curEditor.Height = tmpRect.Height - 4

            m_curEditor.BringToFront()
            m_curEditor.Show()

            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            M_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ErrMsg <> "" Then
                MessageBox.Show(M_ErrMsg, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Focus ends on the editor when one is shown, otherwise on the grid, including after
            ' an error.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If

        End Try
    End Sub

    ''' <summary>
    ''' 入力コントロールのサイズを現在開いているセルに合わせる処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeEditor()
        Dim tmpRect = GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)
        With tmpRect
            ' A rectangle at or left of or above the grid's origin is treated as scrolled out of
            ' view, so the editor is committed and hidden instead of being drawn outside the grid.
            If .Left <= 0 Or .Top <= 0 Then
                Call HideEditor()
                Exit Sub
            End If
            ' After HideEditor has cleared m_curEditor, a later resize or scroll back into view
            ' reopens the editor through ShowEditor.
            If m_curEditor Is Nothing Then
                Call ShowEditor(m_curRow, m_curCol)
            Else
                m_curEditor.Top = .Top + 2
                m_curEditor.Left = .Left + 2
                m_curEditor.Width = .Width - 4
                m_curEditor.Height = .Height - 4
            End If
        End With
    End Sub

    ''' <summary>
    ''' 入力コントロールの生成及び設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()
        Dim M_EditorEnabled As Boolean
        With spdMaster
            ' Reads the state last set by SetSpdCellLock or SetLineBackColor, so locked rows and
            ' rows ticked for delete get no editor.
            M_EditorEnabled = GetCellState_Editable(.ActiveSheet, m_curRow, m_curCol)
        End With

        If M_EditorEnabled = False Then
            m_curEditor = Nothing
            Exit Sub
        End If

        Select Case m_curCol
            Case enmCol.HinCd
                ' An item-code editor is offered only on rows not yet saved, with a 20-character
                ' limit; saved rows keep their code fixed.
                If spdMaster.ActiveSheet.Cells(m_curRow, enmCol.TrkYmd).Text = "" Then
                    txtItiranHinCd.MaxLength = 20
                    txtItiranHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
                    '商品マスタと同一フォーマットにする
                    ''**** GCエディタ書式 ****'
                    ' ALPHA NUM
                    '  crlf='N' 改行↓キー入力を受け付けない
                    '   ali='L' 左寄せ
                    ' allsp='A' 前後空白の許可(文字中の半角スペース以外の半角スペースを許可)
                    ' brd='N' 罫線なし
                    ' 　ime='OFF'
                    '文字のマッチング
                    ' *	全てを許可する。
                    ' 9	  0～9
                    ' A	  A～Z（英大文字のみ)
                    ' a	  a～z（英小文字のみ)
                    ' aA	A～Z（英大文字小文字）
                    ' AL	A～Z（英大文字）,Ｌ（小文字）
                    ' ｶ	カタカナ全角
                    ' ¥	  半角記号
                    ' \mark2円記号常に全角に変換
                    '  &	  制御文字以外の半角文字
                    ' Z	  \マークエラー用
                    'GCエディターは文字入力時、書式に一致しない文字を排除する。
                    'またデータ表示時も書式に一致しない文字を排除する。
                    'デフォルト書式は全ての半角文字を許可するフォーマットになっている。
                    '新書式設定->'UpperLower = 英大文字小文字 = aA
                    '            ,NumOnly = 半角数字(前後空白あり)= #9
                    'UpperLower,NumOnly →Aa #9
                    'Aa9#
                    txtItiranHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All                                             ''' 先頭と最後の末尾のスペ－スを許可
                    txtItiranHinCd.Format = gusrEditerCharSet_MstCd.Format                                                  ' コ－ド専用フォーマット 'Aa9#' 
                    txtItiranHinCd.ImeMode = gusrEditerCharSet_MstCd.ImeMode                                                ' 日本語入力を不可
                    ' The side button is kept visible on the code editor.
                    txtItiranHinCd.SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                    txtItiranHinCd.ReadOnly = False
                    ' Suggest-mode autocomplete is switched on only when GetHinCd loaded at least
                    ' one code.
                    If txtItiranHinCd.AutoCompleteCustomSource.Count <> 0 Then
                        txtItiranHinCd.AutoCompleteMode = Windows.Forms.AutoCompleteMode.Suggest
                        txtItiranHinCd.AutoCompleteSource = Windows.Forms.AutoCompleteSource.CustomSource
                    End If
                    m_curEditor = txtItiranHinCd
                Else
                    m_curEditor = Nothing
                End If

            Case enmCol.Sunpou1, enmCol.Sunpou2, enmCol.Sunpou3, enmCol.Sunpou4
                With txtItiranNum
                    ' Six integer digits and two decimals; the maximum 99999999 / 100 = 999999.99
                    ' (VB's "/" gives a floating result), matching the dimension style in the
                    ' grid.
                    .SetInputFields(6, 2, "")
                    .orgMaxValue = 99999999 / 100
                    .orgMinValue = 0
                End With
                m_curEditor = txtItiranNum

            Case enmCol.Saitei_Insu, enmCol.Saidai_Insu, enmCol.Tekisei_Insu
                With txtItiranNum
                    ' Quantities are whole numbers of up to 7 digits, from -9999999 to 9999999;
                    ' the weight columns below get the same editor settings.
                    .SetInputFields(7, 0, "")
                    .orgMaxValue = 9999999
                    .orgMinValue = -9999999
                End With
                m_curEditor = txtItiranNum

            Case enmCol.Saitei_Jur, enmCol.Saidai_Jur, enmCol.Tekisei_Jur
                With txtItiranNum
                    .SetInputFields(7, 0, "")
                    .orgMaxValue = 9999999
                    .orgMinValue = -9999999
                End With
                m_curEditor = txtItiranNum

            Case Else
                ' Delete checkboxes are edited by the grid itself; names, dates and the counter
                ' get no overlay.
                m_curEditor = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' 入力コントロールを隠し、入力内容を反映する処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        '------------------------------------------------------------
        Dim M_ErrMsg As String = ""
        '------------------------------------------------------------
        Try
            ' With no editor there is nothing to commit, so this is safe to call repeatedly, as
            ' FncShowItiran, SubF5Syori and the key handlers do.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If
            ' The text is written back before the control is hidden, so leaving a cell never loses
            ' typed input.
            CellUpdateFromEditor()
            ' Focus is moved to the grid before Hide, since hiding the focused control would let
            ' WinForms move focus to some other control.
            Me.ActiveControl = spdMaster
            m_curEditor.Hide()

            If PI_SpdFocus = True Then
                Me.ActiveControl = spdMaster
            End If

            m_curEditor = Nothing

        Catch ex As Exception
            M_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If M_ErrMsg <> "" Then
                MessageBox.Show(M_ErrMsg, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 入力コントロールに入力された内容をリストへ反映する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()

        '------------------------------------------------------------
        Dim M_ErrMsg As String = ""
        Dim M_IsChanged As Boolean = False
        '------------------------------------------------------------
        Try

            ' Only called by HideEditor, which has already checked m_curEditor; this repeats the
            ' check.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            Me.ActiveControl = txtDummy
            Me.ActiveControl = m_curEditor

            With spdMaster.ActiveSheet
                If TypeOf m_curEditor Is Ctl_GcColorNum Then

                    ' Thousands separators are removed from the cell text before comparing, e.g.
                    ' cell "1,234" against editor "1234" counts as unchanged and leaves the change
                    ' flag alone.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        M_IsChanged = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                ElseIf TypeOf m_curEditor Is Ctl_GcColorDate Then
                    ' Compared without slashes and written back through Com06_DayFmt, so an
                    ' unchanged date does not mark the row.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), "/", "") <> Trim(m_curEditor.Text) Then
                        M_IsChanged = True
                        .Cells(m_curRow, m_curCol).Text = Com06_DayFmt(Trim(m_curEditor.Text))
                    End If

                Else
                    ' CdCheck runs on the code editor before the comparison, and its m_Nm1 is then
                    ' written into the next column, HinNm (HinCd + 1), whether or not the code
                    ' changed.
                    If m_curEditor.Name = "txtItiranHinCd" Then
                        txtItiranHinCd.CdCheck()
                    End If

                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then

                        M_IsChanged = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                    If m_curEditor.Name = "txtItiranHinCd" Then
                        .Cells(m_curRow, m_curCol + 1).Value = txtItiranHinCd.m_Nm1
                    End If
                End If

                ' A real change marks the row for saving. Editing the last row, which is the blank
                ' row added by SpdAddRow, appends a new blank row so there is always one for the
                ' next entry, and the mode switch enables F5.
                If M_IsChanged = True Then

                    .Cells(m_curRow, enmCol.HenkoFlg).Value = "1"
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow
                    If m_curRow = .RowCount - 1 Then
                        SpdAddRow()
                    End If

                    Call SubChangeMode(MyMode.KakuteiChangeed)

                End If

            End With

        Catch ex As Exception
            M_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If M_ErrMsg <> "" Then
                MessageBox.Show(M_ErrMsg, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 項目説明表示
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' The help line describes the column of the focused cell; PI_Row does not affect the text.
        Select Case PI_Col

            Case enmCol.DelBtn
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"

            Case enmCol.HinCd
                lblSetumei.Text = "【商品コード】商品コードを入力します"

            Case enmCol.Sunpou1, enmCol.Sunpou2, enmCol.Sunpou3, enmCol.Sunpou4
                lblSetumei.Text = "【寸法】寸法を入力します"

            Case enmCol.Saitei_Insu
                lblSetumei.Text = "【最低在庫員数】伝票更新時に、在庫員数がここで入力した数値を下回る場合にチェックを行います"

            Case enmCol.Saitei_Jur
                lblSetumei.Text = "【最低在庫重量】伝票更新時に、在庫重量がここで入力した数値を下回る場合にチェックを行います"

            Case enmCol.Saidai_Insu
                lblSetumei.Text = "【最大在庫員数】伝票更新時に、在庫員数がここで入力した数値を上回る場合にチェックを行います"

            Case enmCol.Saidai_Jur
                lblSetumei.Text = "【最大在庫重量】伝票更新時に、在庫重量がここで入力した数値を上回る場合にチェックを行います"

            Case enmCol.TrkYmd
                lblSetumei.Text = "【登録日時】登録日時です"

            Case enmCol.MntYmd
                lblSetumei.Text = "【更新日時】最終更新日時です"

            Case Else
                lblSetumei.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' フンクションボタンカーソル入場時イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnF5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnF5.Enter, btnF7.Enter, btnF8.Enter, _
            btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter, btnF6.Enter, _
            txtSoukoCd.Enter, txtHinCdFrom.Enter, txtHinCdTo.Enter, _
            btnHyoji.Enter

        ' One handler serves the function buttons, the search boxes and the display button,
        ' choosing the help text by the control's Name; unmatched names clear it.
        Select Case DirectCast(sender, Control).Name()

            Case "btnF5"
                Me.lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                Me.lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"
            Case "btnF7"
                Me.lblSetumei.Text = ""
            Case "btnF8"
                Me.lblSetumei.Text = ""
            Case "btnF9"
                Me.lblSetumei.Text = ""
            Case "btnF10"
                Me.lblSetumei.Text = ""
            Case "btnF11"
                Me.lblSetumei.Text = ""
            Case "btnF12"
                Me.lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case "txtSoukoCd"
                Me.lblSetumei.Text = "【倉庫】在庫設定を行う倉庫を指定します。必須入力です"
            Case "txtHinCdFrom", "txtHinCdTo"
                Me.lblSetumei.Text = "【商品】設定済の商品を抜粋して表示する場合に指定します"
            Case "btnHyoji"
                Me.lblSetumei.Text = "【表示】クリックすると指定した条件で一覧表示します"
            Case Else
                Me.lblSetumei.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' 一覧での上下キー処理用イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtJigyouCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles txtItiranHinCd.KeyDown, txtItiranDate.KeyDown, txtItiranNum.KeyDown, txtItiranNum.KeyDownArrow
        ' The overlay editors forward their keys to the same navigation logic the grid uses.
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    '''  Tabキー押下時、フォーカスをSPREADへ移動
    ''' </summary>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Dim rtn As Boolean
        ' Mid(..., 1, 9) takes the first nine characters, which is "txtItiran" for the overlay
        ' editors. Tab from an editor selects the control after spdMaster in tab order, so it
        ' leaves the grid rather than moving to the next cell; other keys take the default path.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" _
            Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Windows.Forms.Keys.Tab Then

                Me.SelectNextControl(spdMaster, True, True, True, True)
                rtn = True
            Else
                rtn = MyBase.ProcessDialogKey(keyData)
            End If
        Else
            rtn = MyBase.ProcessDialogKey(keyData)
        End If

        Return rtn

    End Function

    ''' <summary>
    ''' 一覧キー押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_NextRow As Integer
        Dim M_NextCol As Integer
        '------------------------------------------------------------

        Try
            ' While a drop-down of the sender is open, arrow keys and Enter belong to the
            ' drop-down.
            If GetCustomControlIsDroppedDown(sender) = True Then
                Exit Try
            End If


            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter without modifiers commits the cell, asks SubSearchNextCell for the
                    ' next cell from the current one and opens the editor there.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        e.Handled = True
                        Call HideEditor()

                        With spdMaster
                            Call SubSearchNextCell(.ActiveSheet, m_curRow, m_curCol, M_NextRow, M_NextCol)
                        End With
                        Call ShowEditor(M_NextRow, M_NextCol)

                    End If

                Case Keys.Up
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        ' Up on the first row, or Down on the last row, is left unhandled and no
                        ' cell change happens.
                        If m_curRow = 0 Then
                            Exit Try
                        End If
                        e.Handled = True
                        Call HideEditor()
                        M_NextRow = m_curRow - 1
                        M_NextCol = m_curCol
                        Call ShowEditor(M_NextRow, M_NextCol)

                    End If

                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        If m_curRow = spdMaster.ActiveSheet.RowCount - 1 Then Exit Try
                        e.Handled = True
                        Call HideEditor()
                        M_NextRow = m_curRow + 1
                        M_NextCol = m_curCol
                        Call ShowEditor(M_NextRow, M_NextCol)

                    End If

                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        ' Left only leaves the cell when the caret is at the start with nothing
                        ' selected; otherwise the key moves the caret inside the text. Senders of
                        ' other types leave the cell at once.
                        If m_curCol = 0 Then Exit Try

                        If TypeOf (sender) Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                    '何もしない
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                    '何もしない
                                Else
                                    Exit Try
                                End If
                            End With
                        Else
                        End If

                        e.Handled = True
                        Call HideEditor()
                        M_NextRow = m_curRow
                        M_NextCol = m_curCol
                        ' Walks left to the nearest visible column, e.g. from Saidai_Insu (10) it
                        ' skips the hidden Saitei_Jur (9) and lands on Saitei_Insu (8); if every
                        ' column to the left is hidden it stays put.
                        For iCol As Integer = m_curCol - 1 To 0 Step -1
                            If spdMaster.ActiveSheet.Columns(iCol).Visible = True Then
                                M_NextCol = iCol
                                Exit For
                            End If
                        Next iCol
                        Call ShowEditor(M_NextRow, M_NextCol)

                    End If

                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf (sender) Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                ' Right leaves the cell only when the caret is after the last
                                ' character with no selection.
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                    '何もしない
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                    '何もしない
                                Else
                                    Exit Try
                                End If
                            End With
                        Else
                        End If

                        e.Handled = True
                        Call HideEditor()
                        M_NextRow = m_curRow
                        M_NextCol = m_curCol
                        ' Walks right to the nearest visible column, e.g. from Saidai_Insu (10) it
                        ' skips the hidden 11, 12 and 13 and lands on TrkYmd (14).
                        For iCol As Integer = m_curCol + 1 To spdMaster.ActiveSheet.Columns.Count - 1
                            If spdMaster.ActiveSheet.Columns(iCol).Visible = True Then
                                M_NextCol = iCol
                                Exit For
                            End If
                        Next iCol
                        Call ShowEditor(M_NextRow, M_NextCol)

                    End If

                Case Keys.Home
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        If m_curCol = 0 Then Exit Try
                        If TypeOf (sender) Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                    '何もしない
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                    '何もしない
                                Else
                                    Exit Try
                                End If
                            End With
                        Else
                        End If

                        e.Handled = True
                        Call HideEditor()
                        M_NextRow = m_curRow
                        ' Home jumps to column 2, the item-code column, on the same row.
                        M_NextCol = 2
                        Call ShowEditor(M_NextRow, M_NextCol)
                    End If


                Case Keys.End
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf (sender) Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                    '何もしない
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                    '何もしない
                                Else
                                    Exit Try
                                End If
                            End With
                        Else
                        End If

                        e.Handled = True
                        Call HideEditor()
                        M_NextRow = m_curRow
                        ' End targets Cnter, a hidden column that SetEditor gives no editor, so
                        ' ShowEditor ends with focus on the grid.
                        M_NextCol = enmCol.Cnter
                        Call ShowEditor(M_NextRow, M_NextCol)
                    End If

            End Select

        Catch ex As Exception

            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

        ' Returns whether the key was consumed; the event handlers that call this do not use the
        ' value.
        Return e.Handled
    End Function

    ''' <summary>
    ''' 一覧表示処理呼出ロジック
    ''' </summary>
    ''' <remarks></remarks>
    Private Function FncShowItiran() As Integer
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_Ret As Integer = -255
        '------------------------------------------------------------
        Try

            ' An enabled F5 means unsaved edits; answering No keeps them and reopens the editor on
            ' the active cell.
            If btnF5.Enabled = True Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "倉庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Exit Try
                End If
            End If

            ' The item-code range is checked only when both ends are filled, by string comparison
            ' of the two texts.
            If txtHinCdFrom.Text <> "" And txtHinCdTo.Text <> "" Then
                If txtHinCdFrom.Text > txtHinCdTo.Text Then
                    MessageBox.Show("商品の範囲指定が不正です", "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.ActiveControl = txtHinCdTo
                    Exit Try
                End If
            End If

            'マスタチェック
            If txtSoukoCd.Text = "" Then
                ' The warehouse code is the one required filter; the item range may be empty.
                MessageBox.Show("倉庫を指定してください", "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtSoukoCd
                Exit Try
            End If

            ' The operation log records the warehouse and item range before the search starts.
            FK01_WriteOpeLog("表示", "在庫設定" _
                & ", 倉庫コード:" & txtSoukoCd.Text _
                & ", 商品コード:" & txtHinCdFrom.Text & " ～ " & txtHinCdTo.Text)

            ' Any open editor is committed before the rows are cleared.
            Call HideEditor()
            Me.lblSetumei.Text = ""
            ' 視覚効果
            Me.Enabled = False                          ''' 進捗初期化時、画面制御後に実行
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()              ''' 進捗表示

            ' Rows are cleared before the worker starts so stale data is not shown; the form stays
            ' disabled until bgWorkerHyoji_RunWorkerCompleted re-enables it.
            Me.spdMaster.ActiveSheet.RowCount = 0
            '一覧表示処理
            Me.bgWorkerHyoji.RunWorkerAsync()

            '終了処理
            M_Ret = 0
        Catch ex As Exception
            ' If starting the worker failed, its completion handler will not run, so the wait
            ' cursor and progress display are undone here.
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            Me.Enabled = True                           ''' 進捗初期化時、画面制御後に実行
            Me.Cursor = Cursors.Default                 ''' カーソルワイトキャンセル
            Me.Ani_ProgressRev1.EndDsp()                ''' 進捗終了
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Any error here switches to InitErr, leaving only closing available.
                SubChangeMode(MyMode.InitErr)	'操作できなくする
            End If
        End Try
        Return M_Ret
    End Function

    ''' <summary>
    ''' 対象データを取得するバックグラウンドで実行するデータ収集処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        ' 新たなスレッドで処理を行う
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        '------------------------------------------------------------
        Try
            ' -255 is the result unless the lookup succeeds; the completion handler treats any
            ' negative result as failure.
            e.Result = -255

            '************************************************************************************************************
            '（補足）メソッドに渡す引数について
            '  コントロールの値を直接ひきわたすと、SubProcessThreadでコントロールにアクセスしようとした時に
            '  アクセスのしすぎでエラーになる場合があるため、一旦変数に値をとり、それを引数として渡すこと。
            'これでも改善されない場合、Invokeという仕組みを使うと改善されるかも
            'マルチスレッド使用時のコントロール操作禁止についてを調べること
            '************************************************************************************************************
            m_soukoCd = txtSoukoCd.Text

            ' GetSoukoHin receives the item range from the search boxes and the captured warehouse
            ' code and fills m_zanData; a negative result leaves e.Result at -255.
            If m_clsHin.GetSoukoHin(txtHinCdFrom.Text, txtHinCdTo.Text, m_soukoCd, m_zanData, M_ERRMSG) < 0 Then
                Exit Try
            End If

            e.Result = 0
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged


    End Sub

    ''' <summary>
    ''' 一覧表示処理バックグラウンドが完了したときに実行する処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        ' 処理終了
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        '------------------------------------------------------------
        Try
            ' On failure the screen is disabled and FK01_FncToTopGamenEx is called; the Finally
            ' still restores the cursor and re-enables the form.
            If CInt(e.Result) < 0 Then
                SubChangeMode(MyMode.InitErr)	'操作できなくする
                FK01_FncToTopGamenEx(Me.Handle, M_ERRMSG)

                Exit Try
            End If
            '一覧で表示する件数分、行数の枠を作成する
            With spdMaster.ActiveSheet
                ' One grid row per loaded record; with no records the styling and copy steps are
                ' skipped.
                .RowCount = m_zanData.Count
                If .RowCount = 0 Then
                Else
                    ' Same layering as SpdAddRow: the text style across each row, then the numeric
                    ' styles column by column over the whole block.
                    .Cells(0, enmCol.DelBtn, .RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK   ''' 書式
                    .Cells(0, enmCol.HinCd, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT   ''' 書式
                    .Cells(0, enmCol.Sunpou1, .RowCount - 1, enmCol.Sunpou4).StyleName = C_STYLENAME_SUNPOU   ''' 寸法書式
                    .Cells(0, enmCol.Saitei_Insu, .RowCount - 1, enmCol.Saitei_Insu).StyleName = C_STYLENAME_SUR   ''' 員数書式
                    .Cells(0, enmCol.Saidai_Insu, .RowCount - 1, enmCol.Saidai_Insu).StyleName = C_STYLENAME_SUR   ''' 員数書式
                    .Cells(0, enmCol.Tekisei_Insu, .RowCount - 1, enmCol.Tekisei_Insu).StyleName = C_STYLENAME_SUR   ''' 員数書式
                    .Cells(0, enmCol.Saitei_Jur, .RowCount - 1, enmCol.Saitei_Jur).StyleName = C_STYLENAME_JUR   ''' 重量書式
                    .Cells(0, enmCol.Saidai_Jur, .RowCount - 1, enmCol.Saidai_Jur).StyleName = C_STYLENAME_JUR   ''' 重量書式
                    .Cells(0, enmCol.Tekisei_Jur, .RowCount - 1, enmCol.Tekisei_Jur).StyleName = C_STYLENAME_JUR   ''' 重量書式
                    .Cells(0, enmCol.Cnter).StyleName = C_STYLENAME_INTEGER   ''' 更新回数書式

                    '一覧データ表示
                    For iData As Integer = 0 To m_zanData.Count - 1
                        ' Codes and names are trimmed; the dimensions and thresholds are copied as
                        ' values so the numeric styles format them.
                        .Cells(iData, enmCol.HinCd).Text = Trim(m_zanData(iData).HIN_CD)
                        .Cells(iData, enmCol.HinNm).Text = Trim(m_zanData(iData).HIN_NM)
                        .Cells(iData, enmCol.Sunpou1).Value = m_zanData(iData).SUNPOU_1
                        .Cells(iData, enmCol.Sunpou2).Value = m_zanData(iData).SUNPOU_2
                        .Cells(iData, enmCol.Sunpou3).Value = m_zanData(iData).SUNPOU_3
                        .Cells(iData, enmCol.Sunpou4).Value = m_zanData(iData).SUNPOU_4
                        .Cells(iData, enmCol.Saitei_Insu).Value = m_zanData(iData).SAITEI_ZAI_SUR
                        .Cells(iData, enmCol.Tekisei_Insu).Value = m_zanData(iData).TEKISEI_ZAI_SUR
                        .Cells(iData, enmCol.Saidai_Insu).Value = m_zanData(iData).SAIDAI_ZAI_SUR
                        .Cells(iData, enmCol.Saitei_Jur).Value = m_zanData(iData).SAITEI_ZAI_JUR
                        .Cells(iData, enmCol.Tekisei_Jur).Value = m_zanData(iData).TEKISEI_ZAI_JUR
                        .Cells(iData, enmCol.Saidai_Jur).Value = m_zanData(iData).SAIDAI_ZAI_JUR
                        ' A non-empty registration date is what marks a row as saved for
                        ' SetSpdCellLock, ShowEditor, SetEditor and KousinSoukoHin.
                        .Cells(iData, enmCol.TrkYmd).Text = m_zanData(iData).TRK_YMD
                        .Cells(iData, enmCol.MntYmd).Text = m_zanData(iData).MNT_YMD
                        .Cells(iData, enmCol.Cnter).Value = m_zanData(iData).CNTER

                    Next iData
                End If
            End With


            ' Cell states are set for the loaded block only when it has rows, since SetSpdCellLock
            ' reads PI_FirstRow's cells.
            If spdMaster.ActiveSheet.Rows.Count <> 0 Then
                If SetSpdCellLock(0, spdMaster.ActiveSheet.RowCount - 1, M_ERRMSG) < 0 Then
                    Exit Try
                End If
            End If
            ' Appends the blank entry row when the add right is held.
            If SpdAddRow() < 0 Then
                Exit Try
            End If

            ' The first pair of calls scrolls row 0 to the top and column 8 to the left edge; the
            ' active cell is then moved to the item-code column with minimal scrolling, and
            ' ShowEditor opens the editor on column 8, Saitei_Insu.
            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.Saitei_Insu)
            spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.HinCd)
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            ShowEditor(0, 8)

            ShowSetumei(0, enmCol.Saitei_Insu)

            ' Kakutei leaves F5 off until the first edit switches to KakuteiChangeed.
            SubChangeMode(MyMode.Kakutei)
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' 視覚効果
            Me.Enabled = True                           ''' 進捗初期化時、画面制御後に実行
            ' The form is re-enabled in every path, success or failure.
            Me.Cursor = Cursors.Default                 ''' カーソルワイトキャンセル
            Me.Ani_ProgressRev1.EndDsp()                ''' 進捗終了

            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F5登録ボタン押下時処理
    ''' </summary>
    ''' <remarks>データの新規登録を行う。</remarks>
    Protected Overrides Sub SubF5Syori()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_Bg As Boolean = False
        '------------------------------------------------------------
        Try

            ' The open editor is committed first so FncErrCheck and the save see the last typed
            ' value.
            Call HideEditor()
            Me.lblSetumei.Text = ""
            ' 視覚効果
            Me.Enabled = False                              ''' 進捗初期化時、画面制御後に実行
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()              ''' 進捗表示

            ' A failed check exits with M_Bg still False, so the Finally re-enables the form;
            ' FncErrCheck has already re-enabled it and placed the editor on the offending cell.
            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            ' Set before the worker starts so the Finally leaves the form disabled;
            ' bgWorkerKousin_RunWorkerCompleted restores it when the save ends.
            M_Bg = True
            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' 視覚効果
            If M_Bg = False Then
                Me.Enabled = True                           ''' 進捗初期化時、画面制御後に実行
                Me.Cursor = Cursors.Default                 ''' カーソルワイトキャンセル
                Me.Ani_ProgressRev1.EndDsp()                ''' 進捗終了
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F6取消ボタン押下時処理
    ''' </summary>
    ''' <remarks>入力項目を初期画面に戻す。</remarks>
    Protected Overrides Sub SubF6Syori()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        '------------------------------------------------------------
        Try
            Call HideEditor()
            ' The confirmation is asked only when there are unsaved edits; unlike the other
            ' prompts its default button is Yes.
            If btnF5.Enabled = True Then
                If MessageBox.Show("表示内容を破棄してよろしいですか？", "倉庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    If m_curRow < 0 Then
                        Call ShowEditor(0, 2)
                    Else
                        Call ShowEditor(m_curRow, m_curCol)
                    End If
                    Exit Sub
                End If
            End If

            ' The grid is emptied, so the ShowEditor call below hits its bounds check and only
            ' sets focus.
            spdMaster.ActiveSheet.RowCount = 0
            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.Saitei_Insu)
            spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.HinCd)
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            ShowEditor(0, enmCol.HinCd)
            lblSetumei.Text = ""
            ' Init mode turns F5 and F6 off again.
            SubChangeMode(MyMode.Init)
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' 視覚効果
            Me.Enabled = True                           ''' 進捗初期化時、画面制御後に実行
            Me.Cursor = Cursors.Default                 ''' カーソルワイトキャンセル
            Me.Ani_ProgressRev1.EndDsp()                ''' 進捗終了

            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F7インポートボタン押下時処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF7Syori()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_FRM As FRM_M50_004 = Nothing
        Dim M_InTran As Boolean
        '------------------------------------------------------------
        Try

            ' The transaction opens before the import dialog and spans the whole import, so every
            ' line SoukoHinImport writes is committed or rolled back together.
            If m_clsSouko.Database.BeginTrans() <> 0 Then
                M_ERRMSG = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            M_InTran = True

            M_FRM = New FRM_M50_004()
            M_FRM.ShowDialog(Me)

            ' Only an OK result imports, using the path in m_InpfilePath; closing the dialog
            ' otherwise commits an empty transaction.
            If M_FRM.DialogResult = Windows.Forms.DialogResult.OK Then
                ' 倉庫品インポート処理
                If SoukoHinImport(m_InpfilePath, M_ERRMSG) < 0 Then
                    Exit Try
                End If
            End If

            m_clsSouko.Database.Commit()
            M_InTran = False

            M_FRM.Dispose()
            M_FRM = Nothing

            Exit Try

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Reached with M_InTran still True when the commit was not reached, e.g. after a
            ' failed line, so the rows already written by the import are rolled back.
            If M_InTran = True Then
                m_clsHin.m_Com01.RollBack()
                M_InTran = False
            End If
            If Not M_FRM Is Nothing Then
                Try
                    M_FRM.Dispose()
                    M_FRM = Nothing
                Catch ex As Exception

                End Try
            End If
            ' F7 is set back to usable in every path.
            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)

        End Try
    End Sub

    ''' <summary>
    ''' F8予備ボタン押下時処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF8Syori()
    End Sub

    ''' <summary>
    ''' F9予備ボタン押下時処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' F10出力ボタン押下時処理
    ''' </summary>
    ''' <remarks>出力画面を表示する。</remarks>
    Protected Overrides Sub SubF10Syori()
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_FRM As FRM_M50_003
        '------------------------------------------------------------
        Try
            ' The output form receives the current warehouse and item-range filters, with CdCheck
            ' run after each one is set.
            M_FRM = New FRM_M50_003
            M_FRM.txtHinCdFrom.Text = txtHinCdFrom.Text
            M_FRM.txtHinCdFrom.CdCheck()
            M_FRM.txtHinCdTo.Text = txtHinCdTo.Text
            M_FRM.txtHinCdTo.CdCheck()
            M_FRM.txtSoukoCd.Text = txtSoukoCd.Text
            M_FRM.txtSoukoCd.CdCheck()

            ' F10 is shown as in use while the modal output form is open and is set back to usable
            ' in the Finally, even after an error.
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
            M_FRM.ShowDialog(Me)

            M_FRM.Dispose()
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally

            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
        End Try
    End Sub

    ''' <summary>
    ''' F11予備ボタン押下時処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF11Syori()
    End Sub

    ''' <summary>
    ''' 更新前エラーチェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        ' -1 means no offending cell; the Finally moves the editor only when both are set.
        Dim M_CheckRow As Integer = -1
        Dim M_CheckCol As Integer = -1
        Dim M_Ret As Integer = -255
        Dim M_HIN_CD_SUNPOU1 As String = ""
        Dim WORK As New List(Of String)
        '------------------------------------------------------------
        Try

            Dim ws As FarPoint.Win.Spread.SheetView
            ws = spdMaster.ActiveSheet
            ' RowCount - 2 stops before the last row, the blank entry row; with zero or one rows
            ' the loop body does not run.
            For iRow As Integer = 0 To ws.RowCount - 2

                ' Rows ticked for delete are skipped entirely, so they need no code and do not
                ' take part in the duplicate check.
                If Not CBool(ws.Cells(iRow, enmCol.DelBtn).Value) Then
                    If ws.Cells(iRow, enmCol.HinCd).Text = "" Then
                        M_ERRMSG = "商品ｺｰﾄﾞを入力して下さい。"
                        M_CheckRow = iRow
                        M_CheckCol = enmCol.HinCd
                        Exit Try
                    End If

                    ' The duplicate key joins the displayed item code and four dimension texts
                    ' with "-", e.g. "A100-10.00-5.00-0.00-0.00"; the first row with a key is
                    ' accepted and any later row with the same key is reported.
                    M_HIN_CD_SUNPOU1 = ws.Cells(iRow, enmCol.HinCd).Text & "-" & ws.Cells(iRow, enmCol.Sunpou1).Text & "-" & ws.Cells(iRow, enmCol.Sunpou2).Text & "-" & ws.Cells(iRow, enmCol.Sunpou3).Text & "-" & ws.Cells(iRow, enmCol.Sunpou4).Text
                    If WORK.IndexOf(M_HIN_CD_SUNPOU1) <> -1 Then
                        M_ERRMSG = "指定された行の前に同じｺｰﾄﾞ、寸法が指定されています。" & vbCrLf & "同じｺｰﾄﾞ、寸法の組み合わせを複数登録する事は出来ません。"
                        M_CheckRow = iRow
                        M_CheckCol = enmCol.HinCd
                        Exit Try
                    Else
                        WORK.Add(M_HIN_CD_SUNPOU1)
                    End If

                End If

            Next
            ws = Nothing

            M_Ret = 0
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' On a cell error the form is re-enabled first so focus can move, the editor opens on
            ' the offending cell, and the message is shown once; clearing M_ERRMSG stops the
            ' general block below from showing it again.
            If (M_CheckRow <> -1) And (M_CheckCol <> -1) Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                Call ShowEditor(M_CheckRow, M_CheckCol)

                If M_ERRMSG <> "" Then
                    MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    M_ERRMSG = ""
                End If
            End If
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' 0 only when every row passed; SubF5Syori stops on a negative value.
        Return M_Ret
    End Function

    ''' <summary>
    ''' 倉庫商品登録
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KousinSoukoHin() As Integer
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        Dim M_RowIdx As Integer
        Dim M_LoopCnt As Integer
        Dim M_WriteData As New List(Of CLS_M52_Hin.gtypSoukoHin)
        Dim M_SaveData As CLS_M52_Hin.gtypSoukoHin = Nothing
        Dim M_Ret As Integer = -255
        '------------------------------------------------------------

        Try

            ' With the add right the last row is the blank entry row added by SpdAddRow and is
            ' excluded; without it no such row exists. E.g. five rows with the add right are
            ' scanned as 0 to 3.
            If m_kengenAdd Then
                M_LoopCnt = 2
            Else
                M_LoopCnt = 1
            End If

            With spdMaster.ActiveSheet
                For M_RowIdx = 0 To .RowCount - M_LoopCnt

                    '新規追加
                    M_SaveData.Initialize()

                    ' New rows not ticked for delete become Add; new rows that are ticked are
                    ' dropped. Saved rows become Del when ticked, Upd when the change flag is "1",
                    ' and are otherwise skipped.
                    If .Cells(M_RowIdx, enmCol.TrkYmd).Text = "" Then

                        If Not CBool(.Cells(M_RowIdx, enmCol.DelBtn).Value) Then
                            M_SaveData.KousinSiji = MstDef.defKousin.Add

                        End If

                    Else
                        If CBool(.Cells(M_RowIdx, enmCol.DelBtn).Value) Then
                            M_SaveData.KousinSiji = MstDef.defKousin.Del

                        ElseIf CInt(.Cells(M_RowIdx, enmCol.HenkoFlg).Value) = 1 Then
                            M_SaveData.KousinSiji = MstDef.defKousin.Upd

                        Else
                            'update対象なし
                        End If
                    End If


                    ' KousinSiji is tested as a Boolean, so only a row given a nonzero instruction
                    ' above is written.
                    If M_SaveData.KousinSiji Then

                        ' The warehouse comes from m_soukoCd, captured when the list was loaded;
                        ' the key fields (code and dimensions) are sent for every instruction.
                        M_SaveData.SOUKO_CD = m_soukoCd
                        M_SaveData.HIN_CD = Trim(.Cells(M_RowIdx, enmCol.HinCd).Text)

                        '寸法は検査用、画面特性用に使用する
                        M_SaveData.SUNPOU_1 = .Cells(M_RowIdx, enmCol.Sunpou1).Value
                        M_SaveData.SUNPOU_2 = .Cells(M_RowIdx, enmCol.Sunpou2).Value
                        M_SaveData.SUNPOU_3 = .Cells(M_RowIdx, enmCol.Sunpou3).Value
                        M_SaveData.SUNPOU_4 = .Cells(M_RowIdx, enmCol.Sunpou4).Value

                        ' Thresholds and the input user are sent only for Add and Upd; a Del
                        ' carries just the key fields and the counter.
                        If M_SaveData.KousinSiji = MstDef.defKousin.Add Or M_SaveData.KousinSiji = MstDef.defKousin.Upd Then
                            M_SaveData.SAITEI_ZAI_SUR = .Cells(M_RowIdx, enmCol.Saitei_Insu).Value
                            M_SaveData.TEKISEI_ZAI_SUR = .Cells(M_RowIdx, enmCol.Tekisei_Insu).Value
                            M_SaveData.SAIDAI_ZAI_SUR = .Cells(M_RowIdx, enmCol.Saidai_Insu).Value

                            M_SaveData.SAITEI_ZAI_JUR = .Cells(M_RowIdx, enmCol.Saitei_Jur).Value
                            M_SaveData.TEKISEI_ZAI_JUR = .Cells(M_RowIdx, enmCol.Tekisei_Jur).Value
                            M_SaveData.SAIDAI_ZAI_JUR = .Cells(M_RowIdx, enmCol.Saidai_Jur).Value

                            M_SaveData.INPMAN = gstrInpMan
                        End If
                        ' The update counter read at load time goes back with the record.
                        M_SaveData.CNTER = .Cells(M_RowIdx, enmCol.Cnter).Value

                        FK01_WriteOpeLog("設定", "在庫設定" _
                            & ", 倉庫コード:" & M_SaveData.SOUKO_CD _
                            & ", 商品コード:" & M_SaveData.HIN_CD)

                        M_WriteData.Add(M_SaveData)
                    End If
                Next M_RowIdx
            End With

            ' Rows are collected first and written in one call, so nothing reaches the database
            ' until every row has been read from the grid.
            If SoukoHinWriteList(M_WriteData, M_ERRMSG) < 0 Then
                Exit Try
            End If

            M_Ret = 0
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return M_Ret
    End Function

    ''' <summary>
    ''' 一覧一括書込処理
    ''' </summary>
    ''' <param name="PI_WriteData"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SoukoHinWriteList(ByRef PI_WriteData As List(Of CLS_M52_Hin.gtypSoukoHin), ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------------
        Dim M_IdxCnt As Integer
        Dim M_InTran As Boolean
        Dim M_KousinData As CLS_M52_Hin.gtypSoukoHin
        Dim M_Ret As Integer = -255
        '------------------------------------------------------------
        Try
            PO_ErrMsg = ""
            ' An absent or empty list returns 0 without opening a transaction.
            If PI_WriteData Is Nothing Then
                M_Ret = 0
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                M_Ret = 0
                Exit Try
            End If

            If m_clsSouko.Database.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            M_InTran = True


            ' Records are applied in grid order; the first nonzero result leaves the loop with
            ' M_Ret still -255, and the Finally rolls back everything written so far.
            For M_IdxCnt = 0 To PI_WriteData.Count - 1

                M_KousinData = PI_WriteData(M_IdxCnt)
                ' 一覧データ更新
                Select Case M_KousinData.KousinSiji
                    Case MstDef.defKousin.Del
                        If m_clsHin.FncDeleteSoukoHin(M_KousinData, False, PO_ErrMsg) <> 0 Then
                            Exit Try

                        End If

                    Case MstDef.defKousin.Add

                        If m_clsHin.FncInsertSoukoHin(M_KousinData, False, PO_ErrMsg) <> 0 Then
                            Exit Try

                        End If

                    Case MstDef.defKousin.Upd
                        If m_clsHin.FncUpdateSoukoHin(M_KousinData, False, PO_ErrMsg, True, 0, 0) <> 0 Then
                            Exit Try
                        End If

                End Select

            Next M_IdxCnt

            m_clsSouko.Database.Commit()
            M_InTran = False

            M_Ret = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Rolls back only when the method failed after the transaction was opened; a commit
            ' clears M_InTran first.
            If M_Ret <> 0 And M_InTran = True Then
                m_clsHin.m_Com01.RollBack()
                M_InTran = False
            End If
        End Try
        Return M_Ret

    End Function

    ''' <summary>
    ''' データ更新を行うバックグラウンドで実行する処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        ' 新たなスレッドで処理を行う
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        '------------------------------------------------------------
        Try
            e.Result = -255

            '************************************************************************************************************
            '（補足）メソッドに渡す引数について
            '  コントロールの値を直接ひきわたすと、SubProcessThreadでコントロールにアクセスしようとした時に
            '  アクセスのしすぎでエラーになる場合があるため、一旦変数に値をとり、それを引数として渡すこと。
            'これでも改善されない場合、Invokeという仕組みを使うと改善されるかも
            'マルチスレッド使用時のコントロール操作禁止についてを調べること
            '************************************************************************************************************
            Dim M_Ret As Integer

            M_Ret = -255
            ' KousinSoukoHin returns 0 or -255, and that value becomes the worker's result.
            M_Ret = KousinSoukoHin()

            e.Result = M_Ret

        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged


    End Sub

    ''' <summary>
    ''' データ更新処理が完了したときに実行する処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        ' 処理終了
        '------------------------------------------------------------
        Dim M_ERRMSG As String = ""
        '------------------------------------------------------------
        Try
            ' Only -255 is treated as failure. On success the grid is cleared and the screen
            ' returns to Init, so the user must display the list again to see the saved rows.
            If CInt(e.Result) = -255 Then
                FK01_FncToTopGamenEx(Me.Handle, M_ERRMSG)
            Else
                Me.spdMaster.ActiveSheet.RowCount = 0
                spdMaster.ActiveSheet.SetActiveCell(0, enmCol.Saitei_Insu)
                spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdMaster.ActiveSheet.SetActiveCell(0, enmCol.HinCd)
                spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                ShowEditor(0, enmCol.HinCd)

                lblSetumei.Text = ""
                SubChangeMode(MyMode.Init)

            End If
        Catch ex As Exception
            M_ERRMSG = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' 視覚効果
            Me.Enabled = True                           ''' 進捗初期化時、画面制御後に実行
            Me.Cursor = Cursors.Default                 ''' カーソルワイトキャンセル
            Me.Ani_ProgressRev1.EndDsp()                ''' 進捗終了

            If M_ERRMSG <> "" Then
                MessageBox.Show(M_ERRMSG, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 商品コードが空だったらコピー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHinCdFrom_Validated(sender As Object, e As System.EventArgs) Handles txtHinCdFrom.Validated
        '終了コードが空なら開始コードをコピー
        If txtHinCdTo.Text = "" Then
            ' An empty end code is filled with the start code, e.g. From "A100" and To empty gives
            ' the single-code range A100 to A100.
            txtHinCdTo.Text = txtHinCdFrom.Text
            txtHinCdTo.CdCheck()
        End If

    End Sub

    Private Sub txtSoukoCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSoukoCd.KeyDown

        ' Enter with a warehouse code moves to the next field; with an empty box it opens the
        ' lookup as if F4 were pressed.
        If e.KeyCode = Keys.Enter Then
            If txtSoukoCd.Text <> "" Then
                Me.SelectNextControl(txtSoukoCd, True, True, True, True)    '次項目へフォーカス移動
            Else
                Call txtSoukoCd.ShowSansyo(New KeyEventArgs(System.Windows.Forms.Keys.F4))

            End If
        End If
    End Sub

    ''' <summary>
    ''' 倉庫商品インポート処理
    ''' </summary>
    ''' <param name="PI_FilePath"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SoukoHinImport(ByVal PI_FilePath As String, ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------------
        Dim M_Ret As Integer = -255
        Dim M_UpdRet As Integer
        Dim M_nyusyutuko_tbl_Stream As System.IO.StreamReader = Nothing
        Dim M_KenSuu As Integer
        Dim M_InpRecCnt_Total As Integer
        Dim M_Readline As String
        Dim M_Fields() As String
        Dim M_Data As String
        Dim M_SoukoHin As CLS_M52_Hin.gtypSoukoHin
        Dim M_WriteData As New List(Of CLS_M52_Hin.gtypSoukoHin)
        Dim M_Ret_Num As Integer
        Dim M_HinData As CLS_M52_Hin.gtypHin
        Dim WORK As New List(Of String)
        Dim M_SoukoData As CLS_M50_Souko.gtypSouko
        Dim WORK2 As New List(Of String)

        '------------------------------------------------------------
        Try
            PO_ErrMsg = ""
            M_WriteData.Clear()

            ' The progress form is created with captions for the reading and importing stages and
            ' closed in the Finally.
            Me.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"ファイル読み込み中", "インポート中"})

            m_frmSyori.SetBarValue(10000, 0, 0)
            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form repaint and register a click on its cancel button
            ' before the check below.
            Call System.Windows.Forms.Application.DoEvents()

            ' キャンセルボタンが押されている場合
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' The file is read as Shift_JIS text, one tab-separated record per line; M_KenSuu
            ' counts lines from 1 for the error messages.
            M_nyusyutuko_tbl_Stream = New System.IO.StreamReader(PI_FilePath, System.Text.Encoding.GetEncoding("Shift_JIS"))
            M_KenSuu = 0
            Do Until (M_nyusyutuko_tbl_Stream.EndOfStream)
                M_SoukoHin.Initialize()
                M_Readline = M_nyusyutuko_tbl_Stream.ReadLine()
                M_KenSuu = M_KenSuu + 1

                M_Fields = Split(M_Readline, vbTab)

                ' UBound below 7 means fewer than eight fields; fields after the eighth are
                ' ignored. Expected order: warehouse, item, dimensions 1 to 3, the fourth
                ' dimension (called length), minimum quantity and maximum quantity.
                If UBound(M_Fields) < 7 Then
                    PO_ErrMsg = "ファイルの項目数が足りません（倉庫コード、商品コード、寸法１、寸法２、寸法３、長さ、最低在庫員数、最大在庫員数　の８項目を設定してください！）"
                    Exit Try

                End If

                For iData As Integer = 0 To 7

                    M_Data = Trim(M_Fields(iData))

                    Select Case iData
                        Case 0
                            M_SoukoHin.SOUKO_CD = M_Data
                            'キーチェック-------------------------
                            ' 倉庫コードマスタチェック
                            M_SoukoData.Initialize()
                            ' Empty codes are rejected before the master lookup, which is not
                            ' given an empty value.
                            If M_SoukoHin.SOUKO_CD.Trim() = "" Then
                                '便利関数側で例外が発生するので、先に文字数をチェックする
                                PO_ErrMsg = M_KenSuu & "行目" & " の倉庫コードを指定してください"
                                Exit Try

                            End If
                            ' WORK2 holds warehouse codes already found in the master, so each
                            ' distinct code is looked up once; WORK does the same for item codes.
                            If WORK2.IndexOf(M_SoukoHin.SOUKO_CD.Trim()) = -1 Then
                                Select Case m_clsSouko.GetOneSouko(M_SoukoHin.SOUKO_CD, M_SoukoData, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
                                    Case Com01Def.Com01Err.Ok
                                        WORK2.Add(M_SoukoHin.SOUKO_CD)

                                    ' Com01Err.Inv (what GetOneSouko returns for a missing code) is handled as
                                    ' "not registered". Any other nonzero result is reported as a lookup failure,
                                    ' without a line number.
                                    Case Com01Def.Com01Err.Inv
                                        PO_ErrMsg = M_KenSuu & "行目" & " の倉庫コードが倉庫マスタに登録されていません"
                                        Exit Try

                                    Case Else
                                        PO_ErrMsg = "倉庫マスタの検索に失敗しました"
                                        Exit Try

                                End Select
                            End If

                        Case 1
                            M_SoukoHin.HIN_CD = M_Data
                            'キーチェック-------------------------
                            ' 商品マスタチェック
                            M_HinData.Initialize(False)
                            If M_SoukoHin.HIN_CD.Trim() = "" Then
                                '便利関数側で例外が発生するので、先に文字数をチェックする
                                PO_ErrMsg = M_KenSuu & "行目" & " の商品コードを指定してください"
                                Exit Try

                            End If
                            If WORK.IndexOf(M_SoukoHin.HIN_CD.Trim()) = -1 Then
                                Select Case m_clsHin.GetOneHin(M_SoukoHin.HIN_CD, M_HinData, PO_ErrMsg, MstDef.defFindSiyoKbn.All)

                                    Case Com01Def.Com01Err.Ok
                                        ' この商品コードはチェックの必要がないとマーク
                                        WORK.Add(M_SoukoHin.HIN_CD)

                                    Case Com01Def.Com01Err.Inv
                                        PO_ErrMsg = M_KenSuu & "行目" & " の商品コードが商品マスタに登録されていません"
                                        Exit Try

                                    Case Else
                                        PO_ErrMsg = "商品マスタの検索に失敗しました"
                                        Exit Try

                                End Select
                            End If

                        Case 2

                            ' IsNumeric guards each numeric field, and the checked string is then
                            ' converted implicitly when assigned to the record.
                            If IsNumeric(M_Data) = False Then
                                PO_ErrMsg = M_KenSuu & "行目" & " の寸法１が数値ではありません"
                                Exit Try

                            End If
                            M_SoukoHin.SUNPOU_1 = M_Data

                        Case 3

                            If IsNumeric(M_Data) = False Then
                                PO_ErrMsg = M_KenSuu & "行目" & " の寸法２が数値ではありません"
                                Exit Try

                            End If
                            M_SoukoHin.SUNPOU_2 = M_Data

                        Case 4

                            If IsNumeric(M_Data) = False Then
                                PO_ErrMsg = M_KenSuu & "行目" & " の寸法３が数値ではありません"
                                Exit Try

                            End If
                            M_SoukoHin.SUNPOU_3 = M_Data

                        Case 5

                            If IsNumeric(M_Data) = False Then
                                PO_ErrMsg = M_KenSuu & "行目" & " の長さが数値ではありません"
                                Exit Try

                            End If
                            M_SoukoHin.SUNPOU_4 = M_Data

                        Case 6

                            If IsNumeric(M_Data) = False Then
                                PO_ErrMsg = M_KenSuu & "行目" & " の最低在庫量が数値ではありません"
                                Exit Try

                            End If
                            M_SoukoHin.SAITEI_ZAI_SUR = M_Data

                        Case 7

                            If IsNumeric(M_Data) = False Then
                                PO_ErrMsg = M_KenSuu & "行目" & " の最大在庫量が数値ではありません"
                                Exit Try

                            End If
                            M_SoukoHin.SAIDAI_ZAI_SUR = M_Data


                    End Select
                Next iData

                ' M_WriteData is used only for the line count in the final message; each record is
                ' written just below.
                M_WriteData.Add(M_SoukoHin)

                m_frmSyori.CountUp(0)
                Call System.Windows.Forms.Application.DoEvents()

                ' キャンセルボタンが押されている場合
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

                ' An operation-log entry is written for every imported line.
                FK01_WriteOpeLog("インポート", "在庫設定のインポート")

                Dim M_WriteNum As Integer = 0           '追加行数
                Dim M_UpdateNum As Integer = 0          '更新行数
                ' Each line is written immediately. No transaction is opened here, so the writes
                ' fall inside the one SubF7Syori opened and are rolled back together if a later
                ' line fails. The two ByRef counters report added and updated rows for this line.
                M_UpdRet = m_clsHin.FncUpdateSoukoHin(M_SoukoHin, False, PO_ErrMsg,
                                                     True, M_WriteNum, M_UpdateNum)
                ' A failed write keeps the lookup's message and adds a hint about the item not
                ' being registered in the warehouse.
                If M_UpdRet < 0 Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & "インポートしようとしている倉庫に商品が登録されていない可能性があります。" _
                        & vbCrLf & "商品登録（一覧表示）→「商品を倉庫へ登録」ボタンを押して、該当商品が倉庫に登録されているか確認してください"
                    Exit Try

                Else
                    ' Running totals, e.g. 10 lines of which 2 were added and 8 updated show as
                    ' 10, 2 and 8 in the summary.
                    M_InpRecCnt_Total = M_InpRecCnt_Total + M_WriteNum   ' インポート件数（追加）
                    M_Ret_Num = M_Ret_Num + M_UpdateNum                  ' インポート件数（更新）

                End If

            Loop

            M_nyusyutuko_tbl_Stream.Close()
            M_nyusyutuko_tbl_Stream = Nothing

            m_frmSyori.SetBarValue(10000, 0, 10000)

            MessageBox.Show(M_WriteData.Count & "行　インポートしました" & vbCrLf _
                            & "追加：" & M_InpRecCnt_Total & "件" & vbCrLf _
                            & "更新：" & M_Ret_Num & "件" & vbCrLf, "倉庫登録", MessageBoxButtons.OK, MessageBoxIcon.Information)

            M_Ret = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' The stream and progress form are closed in every path, with their own errors ignored
            ' so they cannot hide PO_ErrMsg.
            Try
                If M_nyusyutuko_tbl_Stream Is Nothing = False Then
                    M_nyusyutuko_tbl_Stream.Close()
                    M_nyusyutuko_tbl_Stream = Nothing
                End If
            Catch ex As Exception

            End Try
            Try
                If Me.m_frmSyori Is Nothing = False Then
                    Me.m_frmSyori.Close()
                    Me.m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return M_Ret

    End Function

#Region "商品マスタの取得（予測変換用）"

    ''' <summary>
    ''' 商品検索
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>商品マスタから商品コードデータを取得する</remarks>
    Private Function GetHinCd(ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------------
        Dim M_Ret As Integer = -255
        Dim M_Com01ERR As Com01Def.Com01Err
        Dim M_Sql As String
        Dim M_ADOWriteDS As DataSet = Nothing
        '------------------------------------------------------------

        Try
            'エラークリア
            PO_ErrMsg = ""
            M_Sql = ""
            ' Only rows with SIYO_KBN '1' for the current company code gstrKaiCd are read; the
            ' codes feed the item-code editor's autocomplete.
            M_Sql = M_Sql & "SELECT HIN_CD FROM M52_HIN WHERE SIYO_KBN ='1' AND KAISYA_CD = '" & gstrKaiCd & "'"
            M_ADOWriteDS = New DataSet
            M_Com01ERR = gcnnMain.ExecuteAdapter(M_Sql, M_ADOWriteDS, "")

            ' Ok replaces the autocomplete list with the query's codes; Inv returns 15 and leaves
            ' the list unchanged; any other result sets a message. The constructor ignores both
            ' the return value and the message.
            Select Case M_Com01ERR
                Case Com01Def.Com01Err.Ok
                    txtItiranHinCd.AutoCompleteCustomSource.Clear()
                    For iData As Integer = 0 To M_ADOWriteDS.Tables(0).Rows.Count - 1
                        txtItiranHinCd.AutoCompleteCustomSource.Add(CStr(M_ADOWriteDS.Tables(0).Rows(iData).Item("HIN_CD")))
                    Next iData
                Case Com01Def.Com01Err.Inv
                    M_Ret = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "予測商品ｺｰﾄﾞの取得に失敗しました。"
                    Exit Try
            End Select
            M_Ret = 0
        Catch ex As Exception
            Dim trace As New StackTrace
            Dim M_StackTrace As StackFrame = trace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & New Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() _
                & vbCrLf & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            Try
                ' The DataSet is disposed whether or not the query worked.
                If M_ADOWriteDS Is Nothing = False Then
                    M_ADOWriteDS.Dispose()
                    M_ADOWriteDS = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
        Return M_Ret
    End Function
#End Region

End Class
