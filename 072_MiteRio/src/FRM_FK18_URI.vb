' Shows past sales unit prices as a grid of up to 100 rows and, when the user picks a row, writes
' its TANKA into FK18Uri.m_SansyoInfo and closes. The constructor runs MyInitialize, which binds
' each grid column to a result column named after a colIdx member and hides every display target
' except sales. Load copies the search conditions from FK18Uri.m_SansyoInfo, restores layout from
' the ini file and calls SearchData. SearchData validates, has MakeSqlRead join the per-type
' SELECTs and wrap them in a TOP 100 ordered query, then starts bgwKnsk. The worker fills m_ds
' from m_sSql off the UI thread, and RunWorkerCompleted binds m_ds to the grid and re-enables the
' form. m_ds, m_sSql and m_sBgErrMsg are the state shared between these steps, and FormClosing
' saves column widths and window bounds for the next Load.
Option Explicit On

Imports MiteRio.Ctl_SpreadEx
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports System.ComponentModel
Imports System.Data.SqlClient

''' <summary>
''' 売上単価履歴フォームクラス
''' </summary>
''' <remarks>売上単価履歴フォームのクラス</remarks>
Public Class FRM_FK18_URI

#Region "列挙子定数"

    ''' <summary>
    ''' 検索結果一覧列インデックス定数
    ''' </summary>
    ''' <remarks>列インデックス定数の定義</remarks>
    Private Enum colIdx As Integer
        ''' <summary>
        ''' Member order fixes the grid column order, and each member name becomes that column's
        ''' DataField, so every name must match a column alias returned by the MakeSqlRead_*
        ''' SELECTs; for example TANKA binds to the "TANKA" column.
        ''' </summary>
        DENPYO_TYPE                     '伝票種別
        START_YMD_Dsp                   '開始日(表示用)
        HIN_NM                          '品名
        SUR                             '数量
        TANKA                           '単価
        BIKOU                           '備考
        TOKSK_RM                        '得意先略名
        GENBA_NM1                       '現場名１
        JYU_NO_Dsp                      '受注№(表示用)
        DEN_NO_Dsp                      '伝票№(表示用)
        MIT_NO_Dsp                      '見積№(表示用)
        HIN_SYU_RM                      '商品種別
        TUKISU                          '月数
        NISSU                           '日数
        KIN                             '金額
        ZEI_KBN_Dsp                     '税区分(表示用)
        ''' <summary>
        ''' Kept last so that its value, 16, equals the number of real columns; loops run 0 To
        ''' ColCnt - 1, so it never becomes a grid column itself.
        ''' </summary>
        ColCnt                          '列数
    End Enum

#End Region

    '***********************************************************************************
    '*  Constant
    '***********************************************************************************

#Region "定数"

    ''' <summary>
    ''' 画面名称
    ''' </summary>
    ''' <remarks>MDI、画面等のタイトル設定用</remarks>
    Private Const C_GAMEN_NAME As String = "売上単価履歴"

    ''' <summary>
    ''' 一覧列幅の最小値
    ''' </summary>
    ''' <remarks>一覧列幅の最小値の定義</remarks>
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5

#End Region


    '***********************************************************************************
    '*  Variable
    '***********************************************************************************

#Region "変数"

    ''' <summary>
    ''' データセット
    ''' </summary>
    ''' <remarks>検索結果格納用</remarks>
    Private m_ds As DataSet = Nothing

    ''' <summary>
    ''' 検索SQL文
    ''' </summary>
    ''' <remarks>検索SQL文格納用</remarks>
    Private m_sSql As String = ""

    ''' <summary>
    ''' 検索処理時のバックグラウンドワーカエラーメッセージ用
    ''' </summary>
    ''' <remarks>検索処理時のバックグラウンドワーカエラーメッセージ格納用</remarks>
    Private m_sBgErrMsg As String = ""

#End Region


    '***********************************************************************************
    '*  Constructor
    '***********************************************************************************

#Region "New"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""      'エラーメッセージ
        ' Errors from MyInitialize, whether returned in strMsg or thrown, all reach the Finally
        ' block, which shows them and sets DialogResult to Abort.
        Try

            '初期処理
            MyInitialize(strMsg)

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message holds the
            ' exception text, then the reflected type and method name; the other reporting catch
            ' blocks in this class build their message the same way.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            ' strMsg is non-empty either because MyInitialize returned a message through its ByRef
            ' argument or because an exception was caught here.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

#End Region


    '***********************************************************************************
    '*  Method (Initialize)
    '***********************************************************************************

#Region "初期処理"

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">リターンエラーメッセージ</param>
    ''' <returns>正常終了:0、例外エラー:-255</returns>
    ''' <remarks>初期処理を行う</remarks>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        ' The result starts as -255 and becomes 0 only after the last step, so any Exit Try or
        ' exception returns -255 with PO_ErrMsg set by the failing step.
        MyInitialize = -255
        Try
            PO_ErrMsg = ""


            '検索一覧初期化
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.AsNeeded
            ' Fill docking lets the grid follow the form's size, which Load restores from the ini
            ' file.
            spd1.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(spd1)                                            'フォーカス行インジケータ表示設定
            SpdComm.ChangeInputmap(spd1)                                               'Enterキーをタブキーと同期
            With spd1_Main
                '列幅変更可
                .Columns(-1).Resizable = True
                '行ヘッダの幅変更不可
                .RowHeader.Columns(-1).Resizable = False
                '既定行高さ設定
                .Rows.Default.Height = 20.0F
                '行ヘッダの高さ変更不可
                .Rows(-1).Resizable = False
                '先頭行の高さ変更不可
                .ColumnHeader.Rows(-1).Resizable = False

                '選択範囲の設定変更（グループ選択がないため）
                spd1.SelectionBlockOptions = SelectionBlockOptions.Columns

                ' In row mode a click activates a whole row, and SelectData takes the chosen row
                ' from ActiveRowIndex.
                .OperationMode = OperationMode.RowMode                                  '行選択モード設定
                ' With automatic column creation off, only the ColCnt columns defined here are
                ' shown; extra result columns such as MDATA_NO, JDATA_NO, START_YMD, TAX_PROC_FL
                ' and MNT_YMD stay in m_ds but get no grid column.
                .AutoGenerateColumns = False                                            '列自動生成を無効とする
                .DataAutoCellTypes = False                                              '列書式の自動設定を止める
                .DataAutoSizeColumns = False                                            '列幅の自動設定を止める
                .ColumnCount = CInt(colIdx.ColCnt)                                      '列数設定
                For i As Integer = 0 To CInt(colIdx.ColCnt) - 1
                    ' CType(i, colIdx).ToString yields the member name, e.g. i = 4 gives "TANKA",
                    ' so column 4 displays the TANKA field of the bound table.
                    .Columns(i).DataField = CType(i, colIdx).ToString                   'コードデータフィールド設定
                Next
                '符号付数値列の小数点以下桁数設定（データの読込元のSELECT文で数量・単価は4桁で返す為、1桁に四捨五入）
                CType(.Columns(colIdx.TUKISU).CellType, FarPoint.Win.Spread.CellType.NumberCellType).DecimalPlaces = 0       '月数
                CType(.Columns(colIdx.NISSU).CellType, FarPoint.Win.Spread.CellType.NumberCellType).DecimalPlaces = 0        '日数

                ' Decimal places for quantity and unit price come from FK01 values rather than
                ' constants.
                CType(.Columns(colIdx.SUR).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaSUR_SYOSU_DISP          '数量(グリッドの設定と一致させる)
                CType(.Columns(colIdx.TANKA).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = FK01.gKetaTANKA_SYOSU_DISP      '単価(グリッドの設定と一致させる)


                ' The grid starts unbound and empty; RunWorkerCompleted binds m_ds after each
                ' successful search.
                .DataSource = Nothing                                                   'データソースクリア
                .RowCount = 0                                                           '行数リセット
            End With

            '画面コントロールのプロパティ設定
            Call SetNrmCtlProperty()

            'ショートカットキー設定
            If SetShortcutsAll(PO_ErrMsg) <> 0 Then
                ' PO_ErrMsg already holds the callee's message, and the result stays -255.
                Exit Try
            End If

            '商品種別コンボセット
            If FK04.FK04_SetCombo_HinSyu_IncludeSiyoOff(True, PO_ErrMsg, cboHinSyu) < 0 Then
                Exit Try
            End If
            '事業所コンボセット
            If FK04.FK04_SetCombo_Jigyou(True, PO_ErrMsg, cboJigyo) < 0 Then
                Exit Try
            End If

            '伝票機能により表示制御
            If DispSetting_By_DenpyoKinou(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            '選択ボタン使用不可
            btnSelect.Enabled = False

            MyInitialize = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

#End Region


    '***********************************************************************************
    '*  Method (Form)
    '***********************************************************************************

#Region "Form Load,Close,Form Key Down etc..."

    ''' <summary>
    ''' フォーム　ロード時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_FK18_URI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strMsg As String = ""           'エラーメッセージ
        Dim strIniVal As String = ""        'iniファイル設定値
        Dim blnRet As Boolean = False       '構築の結果
        Try

            '---------------------------------------------------------------------------------------
            ' 動作環境による制御処理
            '---------------------------------------------------------------------------------------
            '*** 伝票機能による制御のみなので、処理なし


            '売上単価履歴検索条件設定(初期選択状態)
            lblTokskCd.Text = FK18Uri.m_SansyoInfo.TOKSK_CD
            ' The conditions come from FK18Uri.m_SansyoInfo, the same structure SelectData writes
            ' the chosen price back to.
            lblTokskNm.Text = FK18Uri.m_SansyoInfo.TOKSK_NM
            With txtHinCd
                .Text = FK18Uri.m_SansyoInfo.HIN_CD
                .CdCheck()
            End With
            ' The product type combo is set from HIN_SYU_CD; each MakeSqlRead_* method reads this
            ' combo's SelectedItem.Tag when it builds its SQL.
            FK04.FK04_GetComboSelectIndex(cboHinSyu, FK18Uri.m_SansyoInfo.HIN_SYU_CD, True, 0, 0)

            '単価入力の事業所で初期表示
            FK04.FK04_GetComboSelectIndex(cboJigyo, FK01.gstrInpJigyou, True, 0, 0)

            '一覧列幅復元
            Call RestoreColWidth()

            'フォームのサイズと位置を復元
            'iniファイル設定値取得
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, MyBase.Name, "WindowState", strIniVal) = 0 AndAlso IsNumeric(strIniVal) = True Then
                ' WindowState is stored by FormClosing as the number of the FormWindowState value,
                ' so 2 restores Maximized, 1 (Minimized) is placed at the right top as on a first
                ' run, and 0 falls to Case Else and reuses the saved bounds.
                Select Case CInt(strIniVal)
                    Case FormWindowState.Minimized
                        Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        ' Each bound is read on its own; a missing or non-numeric entry leaves
                        ' that property as the designer set it.
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, MyBase.Name, "GamenLeft", strIniVal) = 0 Then
                            If IsNumeric(strIniVal) = True Then MyBase.Left = CInt(strIniVal)
                        End If

                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, MyBase.Name, "GamenTop", strIniVal) = 0 Then
                            If IsNumeric(strIniVal) = True Then MyBase.Top = CInt(strIniVal)
                        End If

                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, MyBase.Name, "GamenWidth", strIniVal) = 0 Then
                            If IsNumeric(strIniVal) = True Then MyBase.Width = CInt(strIniVal)
                        End If

                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, MyBase.Name, "GamenHeight", strIniVal) = 0 Then
                            If IsNumeric(strIniVal) = True Then MyBase.Height = CInt(strIniVal)
                        End If
                End Select
            Else
                ' With no valid WindowState entry, such as on a first run, the form is placed at
                ' the right top.
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
            End If


            '検索条件：全得意先で検索 OFF
            chkAllToksk.Checked = False

            '表示対象(仮見積み)
            chkTarget_KariMit.Checked = False

            '表示対象
            '売上単価履歴は売上のみを検索する(見積・受注は使用不可のまま)
            If FK18Uri.m_SansyoInfo.ChkTarget = FK18Uri.genmchkTarget.JyuOnly Then                         '受注
                chkTarget_Mit.Checked = False
                chkTarget_Jyu.Checked = False
                chkTarget_Uri.Checked = True
            ElseIf FK18Uri.m_SansyoInfo.ChkTarget = FK18Uri.genmchkTarget.UriOnly Then                    '売上
                chkTarget_Mit.Checked = False
                chkTarget_Jyu.Checked = False
                chkTarget_Uri.Checked = True
            Else
                chkTarget_Mit.Checked = False
                chkTarget_Jyu.Checked = False
                chkTarget_Uri.Checked = True
            End If

            '初期表示の処理(データを取得して表示)
            SearchData()

            ' True means only that no exception occurred in Load; search failures are reported by
            ' SearchData and the worker handlers.
            blnRet = True
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            '検索処理に失敗している場合、検索ボタン、選択ボタン使用不可
            If blnRet = False Then
                ' After a failed Load, F1, F5, double-click and Enter are all blocked, because
                ' each of them checks the Enabled state of these buttons.
                btnSearch.Enabled = False
                btnSelect.Enabled = False
            End If

            If strMsg <> "" Then
                ' The form is shown first, so the message box appears over a visible form even
                ' while Load is still running.
                MyBase.Show()
                'エラーメッセージ表示
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 使用不可設定時はフォームのカーソルをWAITカーソルに変更、使用可設定時はDEFAULTに戻す
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">イベント内容</param>
    ''' <remarks></remarks>
    Private Sub FRM_FK18_URI_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' SearchData disables the form and RunWorkerCompleted enables it again, so this handler is
        ' what shows the wait cursor and progress animation for the whole time a search runs.
        If Me.Enabled = True Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            '処理中表示終了
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            '処理中表示開始
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' フォームキーダウンイベント：Escapeキーでフォームを閉じる、F5で単価採用、F1で検索
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">イベント内容</param>
    ''' <remarks></remarks>
    Private Sub FRM_FK18_URI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Each key acts only when its button is enabled, so F1 does nothing after a failed Load
        ' and F5 does nothing until a search has returned rows.
        Select Case e.KeyCode
            Case Keys.F1                                   '検索
                If btnSearch.Enabled = True Then
                    e.Handled = True
                    btnSearch.Focus()
                    SearchData()
                End If
            Case Keys.F5                                   '選択
                If btnSelect.Enabled = True Then
                    e.Handled = True
                    btnSelect.Focus()
                    SelectData()
                End If
            Case Keys.Escape                               '閉じる
                ' Closing here leaves FK18Uri.m_SansyoInfo.IsSelected unchanged, unlike
                ' SelectData, which sets it before closing.
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()
                    '単価採用せず閉じる
                    Me.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' フォームクロージング時の処理：開放処理等
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">フォームクロージング イベントの内容</param>
    ''' <remarks></remarks>
    Private Sub FRM_FK18_URI_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every error is swallowed, so failing to save the layout never stops the form from
        ' closing.
        Try
            '開放処理
            If Not m_ds Is Nothing Then
                ' The result DataSet is released here because SearchData and RunWorkerCompleted
                ' replace m_ds but leave its last instance for the close.
                m_ds.Dispose()
                m_ds = Nothing
            End If

            '一覧列幅保存
            Call SaveColWidth()
            'フォームのサイズと位置を保存
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, MyBase.Name, "WindowState", CType(Me.WindowState, String))
            ' Bounds are saved even when the window is maximized or minimized; Load reads them
            ' back only for the normal state.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, MyBase.Name, "GamenLeft", CType(Me.Left, String))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, MyBase.Name, "GamenTop", CType(Me.Top, String))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, MyBase.Name, "GamenWidth", CType(Me.Width, String))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, MyBase.Name, "GamenHeight", CType(Me.Height, String))

        Catch ex As Exception
            '何もしない
        End Try

    End Sub

#End Region

    '***********************************************************************************
    '*  Method (Control)
    '***********************************************************************************

#Region "コントロール関連(Gotfocusイベント、中央に表示など)"

    ''' <summary>
    ''' 汎用コントロール　フォーカス取得時の処理
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        'フォーカスを取得したのが入力規制コントロールの場合、半角オールを選択する
        If TypeOf (sender) Is Ctl_GcColorDate Then

            '日付入力コントロール
            With DirectCast(sender, Ctl_GcColorDate)
                ' With a value present, the two characters starting at index 4 of the date text
                ' are selected when the control gets focus.
                If IsNothing(.Value) = False Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' 全得意先で検索チェックボックス値変更時の処理
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub chkAllToksk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllToksk.CheckedChanged
        ' The labels are hidden when all customers are searched, because the MakeSqlRead_* methods
        ' then drop the TOKSK_CD condition.
        With chkAllToksk
            lblTokskCd.Visible = Not .Checked
            lblTokskNm.Visible = Not .Checked
        End With
    End Sub

#End Region


    '***********************************************************************************
    '*  Method (Button)
    '***********************************************************************************

#Region "ボタン類"

    ''' <summary>
    ''' 検索ボタン押下
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Same path as F1: validate, build the SQL, then start the background search.
        Call SearchData()

    End Sub

#End Region

    '***********************************************************************************
    '*  Method (On Convert)
    '***********************************************************************************

#Region "キー関連(キーダウンイベントなど)"

    ''' <summary>
    ''' 一覧ダブルクリック時の処理：決定処理を行う
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">セルクリックイベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub spd1_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        ' The select button is enabled only after a search returned rows, so a double-click on an
        ' empty or failed result does nothing.
        If btnSelect.Enabled = True Then
            Call SelectData()   'データ選択(採用処理)を実施(フォームは閉じる)
        End If

    End Sub

    ''' <summary>
    ''' 明細一覧列幅リサイズ時の処理：制限処理を行う
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">列幅変更イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub spd1_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        ' Widths are clamped to C_DISPCOL_WIDTH_MIN: a visible column dragged to 2 is reset to 5,
        ' while hidden columns are left at any width.
        With spd1_Main
            ' One resize event can report several ranges, and each range can span several columns,
            ' so both levels are walked.
            For Each aryCrnt As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList
                For i As Integer = aryCrnt.FirstColumn To aryCrnt.LastColumn
                    With .Columns(i)
                        If .Visible = True AndAlso .Width < C_DISPCOL_WIDTH_MIN Then
                            .Width = C_DISPCOL_WIDTH_MIN
                        End If
                    End With
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' スプレッドキーダウンイベント時の処理：決定処理を行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spd1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        ' Enter in the grid takes the active row's price, the same as F5 and double-click.
        If e.KeyCode = Keys.Enter Then
            If btnSelect.Enabled = True Then
                e.Handled = True
                Call SelectData()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 採用ボタン押下
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' All selection paths end in SelectData, which checks m_ds and the active row itself.
        Call SelectData()
    End Sub

    ''' <summary>
    ''' キャンセルボタン押下
    ''' </summary>
    ''' <param name="sender">呼び出し元のオブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '単価採用せず閉じる
        Me.Close()
    End Sub

#End Region

    '***********************************************************************************
    '*  Method (Protected,Public)
    '***********************************************************************************

#Region "データ取得・コントロールへの表示処理など"

    ''' <summary>
    ''' 一覧列幅復元処理
    ''' </summary>
    ''' <remarks>一覧列幅のiniファイルからの復元処理</remarks>
    Private Sub RestoreColWidth()
        ' Errors here are shown but never returned, so Load goes on with designer widths.
        Dim strMsg As String = ""           'エラーメッセージ
        Dim strIniVal As String = ""        'iniファイル設定値
        Try
            'iniファイルから一覧幅設定値を復元
            With spd1_Main
                ' The ini key is "ColWidth_" plus the member name, e.g. "ColWidth_TANKA"; only
                ' visible columns are restored, and values below C_DISPCOL_WIDTH_MIN or
                ' non-numeric ones are ignored.
                For i As Integer = 0 To CInt(colIdx.ColCnt) - 1
                    With .Columns(i)
                        If .Visible = True Then
                            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, MyBase.Name, "ColWidth_" & CType(i, colIdx).ToString, strIniVal) = 0 Then
                                If IsNumeric(strIniVal) Then
                                    If CInt(strIniVal) >= C_DISPCOL_WIDTH_MIN Then  '最小値以上の場合
                                        .Width = CInt(strIniVal)
                                    End If
                                End If
                            End If
                        End If
                    End With
                Next
            End With

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            ' The message is shown from here because this method does not return a result to Load.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 一覧列幅保存処理
    ''' </summary>
    ''' <remarks>一覧列幅のiniファイルへの保存処理</remarks>
    Private Sub SaveColWidth()

        ' All columns are saved, hidden ones included, under the same keys RestoreColWidth reads;
        ' there is no Try here, so an exception goes to FormClosing's catch and ends the saving
        ' there.
        For i As Integer = 0 To CInt(colIdx.ColCnt) - 1
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, MyBase.Name, "ColWidth_" & CType(i, colIdx).ToString, CType(spd1_Main.Columns(i).Width, String))
        Next i

    End Sub

    ''' <summary>
    ''' 表示対象パネル内コントロールの使用可不可一括処理
    ''' </summary>
    ''' <param name="PI_Enabled">使用可不可</param>
    ''' <remarks></remarks>
    Private Sub ChangeEnabled_Target(ByVal PI_Enabled As Boolean)
        '表示対象パネル使用不可・外観処理
        With Me.pnlTarget
            ' When enabled the panel gets a transparent background; when disabled it gets
            ' CtlDef.lockedBackColor, so its state is visible as well as enforced.
            If PI_Enabled Then  '使える場合
                .Enabled = True
                .BackColor = Color.Transparent
            Else                '使用不可の場合
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' 画面コントロールのプロパティ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetNrmCtlProperty()

    End Sub

    ''' <summary>
    ''' ショートカットキーを全てのコントロールに設定
    ''' ※フォーム上に現在実装されている全てのコントロールに付与する
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>>正常終了:0、例外エラー:-255</returns>
    ''' <remarks>ショートカットキーを全コントロールに設定する。
    ''' </remarks>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' The key list stays empty, so SetShortcuts is passed a zero-length array along with the
        ' form and GcShortcut1.
        Dim lstSCKeys As New List(Of String)

        SetShortcutsAll = -255
        Try
            PO_ErrMsg = ""

            lstSCKeys.Clear()

            'NOTE::共通関数使用時にフォーム上の全コントロールに付与する
            CtlDef.SetShortcuts(Me, GcShortcut1, lstSCKeys.ToArray, True)

            ' 0 is returned only after SetShortcuts has completed without throwing; MyInitialize
            ' stops on any other value.
            SetShortcutsAll = 0
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 伝票機能による表示制御処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">リターンエラーメッセージ</param>
    ''' <returns>正常終了:0、例外エラー:-255</returns>
    ''' <remarks>表示制御を行う</remarks>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        ' This keeps the screen to sales data only: estimate, provisional estimate and order
        ' targets are unchecked, disabled and hidden, and the panel is locked so the user cannot
        ' change it.
        DispSetting_By_DenpyoKinou = -255
        Try
            PO_ErrMsg = ""
            '売上単価履歴は売上のみを検索する

            '表示対象  仮見積
            With chkTarget_KariMit
                ' The checkbox is unchecked as well as hidden, because MakeSqlRead builds the
                ' estimate SQL whenever a target is checked, even when the checkbox cannot be
                ' seen.
                .Checked = False
                .Enabled = False
                .Visible = False
            End With

            '表示対象  見積
            With chkTarget_Mit
                .Checked = False
                .Enabled = False
                .Visible = False
            End With

            '表示対象  受注
            With chkTarget_Jyu
                .Checked = False
                .Enabled = False
                .Visible = False
            End With

            '表示対象  売上
            chkTarget_Uri.Checked = True

            '表示対象使用不可
            pnlTarget.Enabled = False

            '受注№列を非表示
            spd1_Main.Columns(colIdx.JYU_NO_Dsp).Visible = False

            ' Because chkTarget_Uri is forced on and pnlTarget is locked, ErrCheck_Joken always
            ' passes and MakeSqlRead builds only the sales part.
            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

#End Region


    '***********************************************************************************
    '*  Method (Check)
    '***********************************************************************************

#Region "エラーチェック系処理"

    ''' <summary>
    ''' 売上単価履歴　検索条件　チェック処理
    ''' </summary>
    ''' <param name="PO_FocusCtl">リターンエラー発生時フォーカスコントロール</param>
    ''' <param name="PO_ErrMsg">リターンエラーメッセージ</param>
    ''' <returns>正常終了:0、例外エラー:-255</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ' An input error returns -255 with a message but without an exception, so SearchData
        ' treats a rule violation and a crash the same way.
        ErrCheck_Joken = -255
        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '表示対象チェック(面倒な計算処理をせず、見積・受注・売上すべての表示対象がOFFの状態の時例外とする)
            If chkTarget_KariMit.Checked = False AndAlso chkTarget_Mit.Checked = False AndAlso chkTarget_Jyu.Checked = False AndAlso chkTarget_Uri.Checked = False Then
                ' Focus goes to the sales checkbox; SearchData focuses it only if it is enabled,
                ' and it is not while pnlTarget is locked.
                PO_ErrMsg = "表示対象のいずれか１つ以上をチェックONにしてください"
                PO_FocusCtl = chkTarget_Uri
                Exit Try
            End If

            ErrCheck_Joken = 0
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

#End Region


    '***********************************************************************************
    '*  Method (SubData)
    '***********************************************************************************

#Region "サブ処理"

    ''' <summary>
    ''' データ検索処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SearchData()
        ' Search lifecycle: disable the form, validate, build m_sSql, replace m_ds, start bgwKnsk.
        ' On success the form stays disabled until RunWorkerCompleted; on failure the Finally
        ' block undoes this.
        Dim strMsg As String = ""       'エラーメッセージ
        Dim wFocusCtl As Control = Nothing
        Dim blnRet As Boolean = False
        Try
            ' Disabling the form starts the wait cursor through EnabledChanged and blocks a second
            ' search while the worker runs.
            Me.Enabled = False  'フォーム使用不可
            ' Old rows are cleared at once so stale prices cannot be chosen during the search.
            spd1_Main.RowCount = 0

            '入力チェック
            If ErrCheck_Joken(wFocusCtl, strMsg) <> 0 Then
                Exit Try
            End If

            'ＳＱＬ生成
            If MakeSqlRead(m_sSql, strMsg) <> 0 Then
                Exit Try
            End If

            '検索処理
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet()

            ' RunWorkerAsync throws if the worker is still busy; the disabled form keeps a second
            ' search from starting, and a throw would land in Catch.
            bgwKnsk.RunWorkerAsync()

            ' Here success means only that the worker started, so the cleanup below is skipped and
            ' the form stays disabled until the worker finishes.
            blnRet = True
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            ' On failure, results, SQL and selection are reset so nothing from a previous search
            ' can be chosen.
            If blnRet = False Then
                Try
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                Catch ex As Exception
                End Try

                ' The form is re-enabled only on the failure path; after a successful start,
                ' RunWorkerCompleted does it.
                Me.Enabled = True
                Try
                    'フォーカスを移す
                    If Not wFocusCtl Is Nothing AndAlso wFocusCtl.Enabled = True Then
                        wFocusCtl.Focus()
                    End If
                    wFocusCtl = Nothing
                Catch ex As Exception
                End Try

                If strMsg <> "" Then
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' データ取得用ＳＱＬ生成処理
    ''' </summary>
    ''' <param name="PO_Sql">リターンＳＱＬ</param>
    ''' <param name="PO_ErrMsg">リターンエラーメッセージ</param>
    ''' <returns>正常終了:0、例外エラー:-255</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        ' Each enabled target contributes one SELECT; they are joined with UNION ALL and then
        ' wrapped in an outer TOP 100 ordered query stored in PO_Sql.
        Dim sbSql As New System.Text.StringBuilder       'ＳＱＬ生成
        Dim sSql_Mit As String = ""
        Dim sSql_Jyu As String = ""
        Dim sSql_Uri As String = ""
        Dim sSqlWrk As String = ""
        MakeSqlRead = -255
        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            '見積取得用ＳＱＬ生成
            If chkTarget_KariMit.Checked = True OrElse chkTarget_Mit.Checked = True Then
                If MakeSqlRead_MitData(sSql_Mit, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
            End If

            '受注取得用ＳＱＬ生成
            If chkTarget_Jyu.Checked = True Then
                If MakeSqlRead_JyuData(sSql_Jyu, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
            End If

            '売上取得用ＳＱＬ生成
            If chkTarget_Uri.Checked = True Then
                If MakeSqlRead_UriData(sSql_Uri, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
            End If

            '見積・受注・売上のUNIONを行う
            If sSql_Mit <> "" Then
                If sSql_Jyu <> "" Then
                    If sSql_Uri <> "" Then
                        ' Each part is wrapped in parentheses, e.g. estimate and sales only give
                        ' "( estimate ) UNION ALL ( sales )"; UNION ALL keeps rows that appear in
                        ' more than one part.
                        sbSql.Length = 0
                        sbSql.AppendLine("( ")
                        sbSql.AppendLine(sSql_Mit)
                        sbSql.AppendLine(") ")
                        sbSql.AppendLine("UNION ALL ")
                        sbSql.AppendLine("( ")
                        sbSql.AppendLine(sSql_Jyu)
                        sbSql.AppendLine(") ")
                        sbSql.AppendLine("UNION ALL ")
                        sbSql.AppendLine("( ")
                        sbSql.AppendLine(sSql_Uri)
                        sbSql.AppendLine(") ")
                        sSqlWrk = sbSql.ToString
                    Else
                        sbSql.Length = 0
                        sbSql.AppendLine("( ")
                        sbSql.AppendLine(sSql_Mit)
                        sbSql.AppendLine(") ")
                        sbSql.AppendLine("UNION ALL ")
                        sbSql.AppendLine("( ")
                        sbSql.AppendLine(sSql_Jyu)
                        sbSql.AppendLine(") ")
                        sSqlWrk = sbSql.ToString
                    End If
                ElseIf sSql_Uri <> "" Then
                    sbSql.Length = 0
                    sbSql.AppendLine("( ")
                    sbSql.AppendLine(sSql_Mit)
                    sbSql.AppendLine(") ")
                    sbSql.AppendLine("UNION ALL ")
                    sbSql.AppendLine("( ")
                    sbSql.AppendLine(sSql_Uri)
                    sbSql.AppendLine(") ")
                    sSqlWrk = sbSql.ToString
                Else
                    ' A single part is used as it is, without parentheses or UNION.
                    sSqlWrk = sSql_Mit
                End If
            ElseIf sSql_Jyu <> "" Then
                If sSql_Uri <> "" Then
                    sbSql.Length = 0
                    sbSql.AppendLine("( ")
                    sbSql.AppendLine(sSql_Jyu)
                    sbSql.AppendLine(") ")
                    sbSql.AppendLine("UNION ALL ")
                    sbSql.AppendLine("( ")
                    sbSql.AppendLine(sSql_Uri)
                    sbSql.AppendLine(") ")
                    sSqlWrk = sbSql.ToString
                Else
                    sSqlWrk = sSql_Jyu
                End If
            ElseIf sSql_Uri <> "" Then
                ' If no target is checked, sSqlWrk stays empty and the outer query gets an empty
                ' derived table; ErrCheck_Joken prevents this by requiring at least one checked
                ' target.
                sSqlWrk = sSql_Uri
            End If

            '上記の全結果を並び替え
            sbSql.Length = 0

            '上位100件までを表示とする
            sbSql.AppendLine("SELECT TOP 100 ")
            ' The combined parts become the derived table MJU, so TOP and ORDER BY apply to the
            ' whole union rather than to one part.
            sbSql.AppendLine(" MJU.* ")
            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" ( ")
            sbSql.AppendLine(sSqlWrk)
            sbSql.AppendLine(" ) AS MJU ")

            ' Newest START_YMD first, with ties broken by JYU_NO, DEN_NO and MNT_YMD, all
            ' descending; for example, two sales on the same date with DEN_NO 12 and 15 list 15
            ' first, and TOP 100 then keeps the 100 rows at the top of this order.
            sbSql.AppendLine("ORDER BY ")
            sbSql.AppendLine(" MJU.START_YMD DESC, MJU.JYU_NO DESC, ")
            sbSql.AppendLine(" MJU.DEN_NO DESC, MJU.MNT_YMD DESC ")

            PO_Sql = sbSql.ToString

            MakeSqlRead = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 見積取得用ＳＱＬ生成処理
    ''' </summary>
    ''' <param name="PO_Sql">リターンＳＱＬ</param>
    ''' <param name="PO_ErrMsg">リターンエラーメッセージ</param>
    ''' <returns>正常終了:0、例外エラー:-255</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_MitData(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        ' Builds the estimate SELECT; its column list must match the order and sales SELECTs
        ' position by position.
        Dim sbSql As New System.Text.StringBuilder       'ＳＱＬ生成

        MakeSqlRead_MitData = -255
        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            sbSql.Length = 0
            ' DISTINCT folds rows that are identical in every selected column, such as those
            ' produced by the joins.
            sbSql.AppendLine("SELECT DISTINCT ")

            '見積（仮見積含む）データ　取得分
            sbSql.AppendLine(" (CASE D01.MIT_STATE ")
            ' MIT_STATE 10 and 0 get their own labels, and any other state shows the general
            ' estimate label.
            sbSql.AppendLine("   WHEN 10 THEN '仮見積' ")
            sbSql.AppendLine("   WHEN 0 THEN '失注' ")
            sbSql.AppendLine("   ELSE '見積' ")
            sbSql.AppendLine("  END) AS DENPYO_TYPE, ")
            sbSql.AppendLine(" D01.START_YMD, ")
            ' START_YMD is cut at characters 1-4, 5-6 and 7-8 and joined with slashes, so an
            ' 8-character yyyymmdd value becomes yyyy/mm/dd; a NULL START_YMD gives NULL.
            sbSql.AppendLine(" (SUBSTRING(D01.START_YMD, 1, 4) + '/' + ")
            sbSql.AppendLine("  SUBSTRING(D01.START_YMD, 5, 2) + '/' + ")
            sbSql.AppendLine("  SUBSTRING(D01.START_YMD, 7, 2)) AS START_YMD_Dsp, ")
            sbSql.AppendLine(" D01.MDATA_NO, ")
            sbSql.AppendLine(" D01.MIT_NO, ")
            sbSql.AppendLine(" D01.MIT_NO AS MIT_NO_Dsp, ")
            ' Estimates have no order or slip, so fixed values fill those positions: 0 for the
            ' numbers, a space for JYU_NO, and SPACE(9) for DEN_NO_Dsp.
            sbSql.AppendLine(" 0 AS JDATA_NO, ")
            sbSql.AppendLine(" ' ' AS JYU_NO, ")
            sbSql.AppendLine(" ' ' AS JYU_NO_Dsp, ")
            sbSql.AppendLine(" 0 AS DEN_NO, ")
            sbSql.AppendLine(" SPACE(9) AS DEN_NO_Dsp, ")
            sbSql.AppendLine(" D01.TAX_PROC_FL, ")
            ' The tax column is the same fixed text in all three parts.
            sbSql.AppendLine(" '外' AS ZEI_KBN_Dsp, ")
            sbSql.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            sbSql.AppendLine(" D02.TUKISU, ")
            sbSql.AppendLine(" D02.NISSU, ")
            sbSql.AppendLine(" D02.SUR, ")
            sbSql.AppendLine(" D02.TANKA, ")
            sbSql.AppendLine(" D02.KIN, ")
            sbSql.AppendLine(" M32.TOKSK_RM, ")
            sbSql.AppendLine(" D01.GENBA_NM1, ")

            '商品種別：投入の場合は種別名も付与する(現場名１を利用するため、現場データの雑品名は使用しない)
            If CType(Me.cboHinSyu.SelectedItem.Tag, String).Trim() = "061" Then
                ' RTRIM drops trailing blanks before joining with single spaces, so HIN_NM1 "ABC
                ' " and KIKAKU "10x20 " give "ABC 10x20"; if any part is NULL, the whole name
                ' becomes NULL.
                sbSql.AppendLine(" (RTRIM(D02.HIN_NM1) + ' ' + RTRIM(D02_N.HIN_NM1) + ' ' + RTRIM(D02_N.KIKAKU)) AS HIN_NM, ")
            Else
                sbSql.AppendLine(" (RTRIM(D02.HIN_NM1) + ' ' + RTRIM(D02.KIKAKU)) AS HIN_NM, ")
            End If

            sbSql.AppendLine(" D02.BIKOU, ")
            sbSql.AppendLine(" D02.MNT_YMD ")
            sbSql.AppendLine("FROM ")
            ' The bodies are LEFT JOINed, but the WHERE clause tests D02 columns, so headers
            ' without a matching body row never reach the result.
            sbSql.AppendLine(" D01_MIT_HD AS D01 ")
            sbSql.AppendLine(" LEFT JOIN D02_MIT_BD AS D02 ON ")
            sbSql.AppendLine("   D02.MDATA_NO = D01.MDATA_NO ")
            ' Every joined table is also limited to FK01.gstrKaiCd, so rows of another company
            ' cannot match through shared numbers.
            sbSql.AppendLine("   AND D02.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbSql.AppendLine("   M62.HIN_SYU_CD = D02.HIN_SYU_CD ")
            sbSql.AppendLine("   AND M62.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            sbSql.AppendLine("   M32.TOKSK_CD = D01.TOKSK_CD ")
            sbSql.AppendLine("   AND M32.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbSql.AppendLine("   M52.HIN_CD = D02.HIN_CD ")
            sbSql.AppendLine("   AND M52.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '商品種別：投入の場合、品名ＣＤ・品名ＣＤ略称を考慮する
            If CType(Me.cboHinSyu.SelectedItem.Tag, String).Trim() = "061" Then
                ' The second copy of the body table picks the GYO_SYU_FL = 0 row with the same
                ' MDATA_NO and MMEI_SEQ, giving the extra name and spec used in HIN_NM.
                sbSql.AppendLine(" LEFT JOIN D02_MIT_BD AS D02_N ON ")
                sbSql.AppendLine("   D02_N.GYO_SYU_FL = 0 ")
                sbSql.AppendLine("   AND D02_N.MDATA_NO = D02.MDATA_NO ")
                sbSql.AppendLine("   AND D02_N.MMEI_SEQ = D02.MMEI_SEQ ")
                sbSql.AppendLine("   AND D02_N.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            End If

            ' Each optional condition ends in "AND", and the company condition closes the clause
            ' without one, so any mix of optional filters still yields valid SQL.
            sbSql.AppendLine("WHERE ")

            '全得意先OFFの場合
            If chkAllToksk.Checked = False Then
                ' Single quotes in the code are doubled so the value stays inside its SQL string
                ' literal.
                sbSql.AppendLine(" D01.TOKSK_CD = '" & FK18Uri.m_SansyoInfo.TOKSK_CD.Trim.Replace("'", "''") & "' AND ")
            End If

            'まずは、事業所で絞る
            If cboJigyo.SelectedIndex <> 0 Then
                ' Because this tests the LEFT JOINed M32, rows whose customer has no M32 match are
                ' dropped whenever an office is chosen.
                sbSql.AppendLine(" M32.JIGYOU_CD = '" & CType(cboJigyo.SelectedItem.Tag, String).Trim() & "' AND ")
            End If

            '行種別：単価入力と一緒
            sbSql.AppendLine(" D02.GYO_SYU_FL = " & CType(FK18Uri.m_SansyoInfo.GYO_SYU_FL, Integer).ToString & " AND ")

            '商品
            If txtHinCd.Text.Trim() <> "" Then
                ' Surrounding spaces are trimmed first, so an input made only of blanks adds no
                ' product filter.
                sbSql.AppendLine(" D02.HIN_CD = '" & txtHinCd.Text.Trim().Replace("'", "''") & "' AND ")
            End If

            '表示対象
            If chkTarget_KariMit.Checked = True Then           '仮見積選択されてる場合
                ' Both targets give MIT_STATE IN (10, 1), provisional only gives = 10, normal only
                ' gives = 1, and neither adds no state filter at all.
                If chkTarget_Mit.Checked = True Then           '見積も選択されてる場合
                    sbSql.AppendLine(" D01.MIT_STATE IN (10, 1) AND ")
                Else                                               '見積は含まない
                    sbSql.AppendLine(" D01.MIT_STATE = 10 AND ")
                End If
            Else                                               '仮見積含まない
                If chkTarget_Mit.Checked = True Then           '見積だけ選択されてる場合
                    sbSql.AppendLine(" D01.MIT_STATE = 1 AND ")
                End If

            End If

            '商品種別
            If Me.cboHinSyu.SelectedIndex > 0 Then
                ' Index 0 and -1 both add no filter; note that the office combo uses <> 0 instead.
                sbSql.AppendLine(" D02.HIN_SYU_CD = '" & CType(Me.cboHinSyu.SelectedItem.Tag, String).Trim() & "' AND ")
            End If

            '単価入力で絞る
            sbSql.AppendLine(" D02.DENKU_CD IN ('C10') AND ")

            'その他共通
            'ロス行以外
            sbSql.AppendLine(" D02.LOSS_FL <> 1 AND ")
            '会社CD
            sbSql.AppendLine(" D01.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' Only the estimate part also excludes rows with LOSS_FL = 1; the order and sales
            ' parts have no such condition.
            PO_Sql = sbSql.ToString

            MakeSqlRead_MitData = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 受注取得用ＳＱＬ生成処理
    ''' </summary>
    ''' <param name="PO_Sql">リターンＳＱＬ</param>
    ''' <param name="PO_ErrMsg">リターンエラーメッセージ</param>
    ''' <returns>正常終了:0、例外エラー:-255</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_JyuData(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        ' Builds the order SELECT with the same column order as the estimate and sales parts,
        ' filtered by DENKU_CD '410' and '420' and by the same customer, office, row type, product
        ' and product type conditions.
        Dim sbSql As New System.Text.StringBuilder       'ＳＱＬ生成

        MakeSqlRead_JyuData = -255
        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("SELECT DISTINCT ")

            '受注データ　取得分
            sbSql.AppendLine(" '受注' AS DENPYO_TYPE, ")
            sbSql.AppendLine(" D06.START_YMD, ")
            sbSql.AppendLine(" (SUBSTRING(D06.START_YMD, 1, 4) + '/' + ")
            sbSql.AppendLine("  SUBSTRING(D06.START_YMD, 5, 2) + '/' + ")
            sbSql.AppendLine("  SUBSTRING(D06.START_YMD, 7, 2)) AS START_YMD_Dsp, ")
            sbSql.AppendLine(" D06.MDATA_NO, ")
            sbSql.AppendLine(" D06.MIT_NO, ")
            sbSql.AppendLine(" D06.MIT_NO AS MIT_NO_Dsp, ")
            sbSql.AppendLine(" D06.JDATA_NO, ")
            sbSql.AppendLine(" D06.JYU_NO, ")
            ' JYU_NO_Dsp puts one space on each side of the order number; a NULL JYU_NO makes the
            ' whole value NULL.
            sbSql.AppendLine(" SPACE(1) + D06.JYU_NO + SPACE(1) AS JYU_NO_Dsp, ")
            ' Orders have no slip, so DEN_NO is 0 and DEN_NO_Dsp nine spaces, matching the
            ' estimate part.
            sbSql.AppendLine(" 0 AS DEN_NO, ")
            sbSql.AppendLine(" SPACE(9) AS DEN_NO_Dsp, ")
            sbSql.AppendLine(" D06.TAX_PROC_FL, ")
            sbSql.AppendLine(" '外' AS ZEI_KBN_Dsp, ")
            sbSql.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            sbSql.AppendLine(" D07.TUKISU, ")
            sbSql.AppendLine(" D07.NISSU, ")
            sbSql.AppendLine(" D07.SUR, ")
            sbSql.AppendLine(" D07.TANKA, ")
            sbSql.AppendLine(" D07.KIN, ")
            sbSql.AppendLine(" M32.TOKSK_RM, ")
            sbSql.AppendLine(" D06.GENBA_NM1, ")

            '商品種別：投入の場合は種別名も付与する(現場名１を利用するため、現場データの雑品名は使用しない)
            If CType(Me.cboHinSyu.SelectedItem.Tag, String).Trim() = "061" Then
                ' As in the estimate part, this test must agree with the one before the D07_N join
                ' below, or the alias would be missing.
                sbSql.AppendLine(" (RTRIM(D07.HIN_NM1) + ' ' + RTRIM(D07_N.HIN_NM1) + ' ' + RTRIM(D07_N.KIKAKU)) AS HIN_NM, ")
            Else
                sbSql.AppendLine(" (RTRIM(D07.HIN_NM1) + ' ' + RTRIM(D07.KIKAKU)) AS HIN_NM, ")
            End If

            sbSql.AppendLine(" D07.BIKOU, ")
            sbSql.AppendLine(" D07.MNT_YMD ")

            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" D06_JYU_HD AS D06 ")
            ' The WHERE clause tests D07 columns, so this LEFT JOIN works as an inner join in
            ' practice.
            sbSql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            sbSql.AppendLine("   D07.JDATA_NO = D06.JDATA_NO ")
            sbSql.AppendLine("   AND D07.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbSql.AppendLine("   M62.HIN_SYU_CD = D07.HIN_SYU_CD ")
            sbSql.AppendLine("   AND M62.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            sbSql.AppendLine("   M32.TOKSK_CD = D06.TOKSK_CD ")
            sbSql.AppendLine("   AND M32.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbSql.AppendLine("   M52.HIN_CD = D07.HIN_CD ")
            sbSql.AppendLine("   AND M52.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '商品種別：投入の場合、品名ＣＤ・品名ＣＤ略称を考慮する
            If CType(Me.cboHinSyu.SelectedItem.Tag, String).Trim() = "061" Then
                ' The GYO_SYU_FL = 0 row with the same JDATA_NO and JMEI_SEQ supplies the extra
                ' name and spec for HIN_NM.
                sbSql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07_N ON ")
                sbSql.AppendLine("   D07_N.GYO_SYU_FL = 0 ")
                sbSql.AppendLine("   AND D07_N.JDATA_NO = D07.JDATA_NO ")
                sbSql.AppendLine("   AND D07_N.JMEI_SEQ = D07.JMEI_SEQ ")
                sbSql.AppendLine("   AND D07_N.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            End If

            sbSql.AppendLine("WHERE ")

            '全得意先OFFの場合
            If chkAllToksk.Checked = False Then
                ' Quotes in the customer code are doubled, as in the estimate part.
                sbSql.AppendLine(" D06.TOKSK_CD = '" & FK18Uri.m_SansyoInfo.TOKSK_CD.Trim.Replace("'", "''") & "' AND ")
            End If

            'まずは、事業所で絞る
            If cboJigyo.SelectedIndex <> 0 Then
                ' As in the estimate part, an office filter drops rows whose customer has no M32
                ' match.
                sbSql.AppendLine(" M32.JIGYOU_CD = '" & CType(cboJigyo.SelectedItem.Tag, String).Trim() & "' AND ")
            End If

            '行種別：単価入力と一緒
            sbSql.AppendLine(" D07.GYO_SYU_FL = " & CType(FK18Uri.m_SansyoInfo.GYO_SYU_FL, Integer).ToString & " AND ")

            '商品
            If txtHinCd.Text.Trim() <> "" Then
                ' A product code made only of blanks adds no filter.
                sbSql.AppendLine(" D07.HIN_CD = '" & txtHinCd.Text.Trim().Replace("'", "''") & "' AND ")
            End If

            '商品種別
            If Me.cboHinSyu.SelectedIndex > 0 Then
                sbSql.AppendLine(" D07.HIN_SYU_CD = '" & CType(Me.cboHinSyu.SelectedItem.Tag, String).Trim() & "' AND ")
            End If

            '単価入力で絞る
            'NOTE::【注意】DENKU_CDは下記２データのみとする
            sbSql.AppendLine(" D07.DENKU_CD IN ('410', '420') AND ")

            'その他共通
            '会社CD
            sbSql.AppendLine(" D06.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' The text ends with the company condition and no trailing "AND", so MakeSqlRead can
            ' wrap it directly.
            PO_Sql = sbSql.ToString

            MakeSqlRead_JyuData = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 売上取得用ＳＱＬ生成処理
    ''' </summary>
    ''' <param name="PO_Sql">リターンＳＱＬ</param>
    ''' <param name="PO_ErrMsg">リターンエラーメッセージ</param>
    ''' <returns>正常終了:0、例外エラー:-255</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_UriData(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        ' Builds the sales SELECT, the only part used while DispSetting_By_DenpyoKinou forces
        ' sales-only; order data is joined in to fill the estimate and order columns where a sales
        ' row is linked to an order.
        Dim sbSql As New System.Text.StringBuilder       'ＳＱＬ生成

        MakeSqlRead_UriData = -255
        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            sbSql.Length = 0
            sbSql.AppendLine("SELECT DISTINCT ")

            '売上データ　取得分
            sbSql.AppendLine(" '売上' AS DENPYO_TYPE, ")
            ' The linked order's start date is used when it exists; otherwise the slip date is
            ' used, so sales with no order still sort and display by a date.
            sbSql.AppendLine(" IsNull(D06.START_YMD, D11.DEN_YMD) AS START_YMD, ")
            sbSql.AppendLine(" (SUBSTRING(IsNull(D06.START_YMD, D11.DEN_YMD), 1, 4) + '/' + ")
            sbSql.AppendLine("  SUBSTRING(IsNull(D06.START_YMD, D11.DEN_YMD), 5, 2) + '/' + ")
            sbSql.AppendLine("  SUBSTRING(IsNull(D06.START_YMD, D11.DEN_YMD), 7, 2)) AS START_YMD_Dsp, ")
            ' With no matching order body, MDATA_NO becomes 0 and MIT_NO an empty string, keeping
            ' the types compatible with the other parts.
            sbSql.AppendLine(" ISNULL(D07.MDATA_NO, 0) AS MDATA_NO, ")
            sbSql.AppendLine(" ISNULL(D07.MIT_NO, '') AS MIT_NO, ")
            sbSql.AppendLine(" ISNULL(D07.MIT_NO, '') AS MIT_NO_Dsp, ")
            sbSql.AppendLine(" D12.JDATA_NO, ")
            sbSql.AppendLine(" D12.JYU_NO, ")
            ' A NULL D12.JYU_NO makes JYU_NO_Dsp NULL, since concatenating with NULL gives NULL.
            sbSql.AppendLine(" ' ' + D12.JYU_NO + ' ' AS JYU_NO_Dsp, ")
            sbSql.AppendLine(" D11.DEN_NO, ")
            ' DEN_NO is cast to text for display, while the numeric DEN_NO stays for the outer
            ' ORDER BY.
            sbSql.AppendLine(" CAST(D11.DEN_NO AS varchar(9)) AS DEN_NO_Dsp, ")
            sbSql.AppendLine(" D11.TAX_PROC_FL, ")
            sbSql.AppendLine(" '外' AS ZEI_KBN_Dsp, ")
            sbSql.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            sbSql.AppendLine(" D12.TUKISU, ")
            sbSql.AppendLine(" D12.NISSU, ")
            sbSql.AppendLine(" D12.SUR, ")
            ' SelectData reads this TANKA column from m_ds as the price handed back to the caller.
            sbSql.AppendLine(" D12.TANKA AS TANKA, ")
            sbSql.AppendLine(" D12.KIN, ")
            sbSql.AppendLine(" M32.TOKSK_RM, ")
            sbSql.AppendLine(" D11.GENBA_NM1, ")

            '商品種別：投入の場合は種別名も付与する(現場名１を利用するため、現場データの雑品名は使用しない)
            If CType(Me.cboHinSyu.SelectedItem.Tag, String).Trim() = "061" Then
                sbSql.AppendLine(" (RTRIM(D12.HIN_NM1) + ' ' + RTRIM(D12_N.HIN_NM1) + ' ' + RTRIM(D12_N.KIKAKU)) AS HIN_NM, ")
            Else
                sbSql.AppendLine(" (RTRIM(D12.HIN_NM1) + ' ' + RTRIM(D12.KIKAKU)) AS HIN_NM, ")
            End If

            sbSql.AppendLine(" D12.BIKOU, ")
            sbSql.AppendLine(" D12.MNT_YMD ")

            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" D11_URI_HD AS D11 ")
            sbSql.AppendLine(" LEFT JOIN D12_URI_BD AS D12 ON ")
            sbSql.AppendLine("   D11.DATA_NO = D12.DATA_NO ")
            sbSql.AppendLine("   AND D12.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbSql.AppendLine("   D12.HIN_SYU_CD = M62.HIN_SYU_CD ")
            sbSql.AppendLine("   AND M62.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' The order header is joined only by JDATA_NO, and the order body by JDATA_NO plus
            ' JMEI_SEQ, so each sales line meets at most its own order line.
            sbSql.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
            sbSql.AppendLine("   D06.JDATA_NO = D12.JDATA_NO ")
            sbSql.AppendLine("   AND D06.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            sbSql.AppendLine("   D07.JDATA_NO = D12.JDATA_NO AND D07.JMEI_SEQ = D12.JMEI_SEQ ")
            sbSql.AppendLine("   AND D07.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            sbSql.AppendLine("   M32.TOKSK_CD = D11.TOKSK_CD ")
            sbSql.AppendLine("   AND M32.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbSql.AppendLine("   M52.HIN_CD = D12.HIN_CD ")
            sbSql.AppendLine("   AND M52.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '商品種別：投入の場合、品名ＣＤ・品名ＣＤ略称を考慮する
            If CType(Me.cboHinSyu.SelectedItem.Tag, String).Trim() = "061" Then
                ' The GYO_SYU_FL = 0 row with the same DATA_NO and MEI_SEQ supplies the extra name
                ' and spec for HIN_NM.
                sbSql.AppendLine(" LEFT JOIN D12_URI_BD AS D12_N ON ")
                sbSql.AppendLine("   D12_N.GYO_SYU_FL = 0 ")
                sbSql.AppendLine("   AND D12_N.DATA_NO = D12.DATA_NO ")
                sbSql.AppendLine("   AND D12_N.MEI_SEQ = D12.MEI_SEQ ")
                sbSql.AppendLine("   AND D12_N.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            End If

            sbSql.AppendLine("WHERE ")

            '全得意先OFFの場合
            If chkAllToksk.Checked = False Then
                ' When all customers are searched, this condition is left out and every customer's
                ' sales are included.
                sbSql.AppendLine(" D11.TOKSK_CD = '" & FK18Uri.m_SansyoInfo.TOKSK_CD.Trim.Replace("'", "''") & "' AND ")
            End If

            'まずは、事業所で絞る
            If cboJigyo.SelectedIndex <> 0 Then
                ' Filtering on the customer's JIGYOU_CD drops sales whose customer has no M32
                ' match.
                sbSql.AppendLine(" M32.JIGYOU_CD = '" & CType(cboJigyo.SelectedItem.Tag, String).Trim() & "' AND ")
            End If

            '行種別：単価入力と一緒
            sbSql.AppendLine(" D12.GYO_SYU_FL = " & CType(FK18Uri.m_SansyoInfo.GYO_SYU_FL, Integer).ToString & " AND ")

            '商品
            If txtHinCd.Text.Trim() <> "" Then
                ' Doubled quotes keep the product code inside its literal.
                sbSql.AppendLine(" D12.HIN_CD = '" & txtHinCd.Text.Trim().Replace("'", "''") & "' AND ")
            End If

            '商品種別
            If Me.cboHinSyu.SelectedIndex > 0 Then
                sbSql.AppendLine(" D12.HIN_SYU_CD = '" & CType(Me.cboHinSyu.SelectedItem.Tag, String).Trim() & "' AND ")
            End If

            '単価入力で絞る
            'NOTE::【注意】DENKU_CDは下記２データのみとする
            sbSql.AppendLine(" D12.DENKU_CD IN ('510', '520') AND ")

            'その他共通
            '会社CD
            sbSql.AppendLine(" D11.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' PO_Sql is set only when every step above succeeded; on an exception it stays empty
            ' and -255 is returned.
            PO_Sql = sbSql.ToString

            MakeSqlRead_UriData = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' データ選択
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelectData()
        ' The price is handed back only when m_ds holds rows and a grid row is active; otherwise
        ' nothing happens and the form stays open.
        Dim strMsg As String = ""       'エラーメッセージ
        Try
            If m_ds Is Nothing = False Then
                ' ActiveRowIndex is used directly as the index into Tables(0), which relies on the
                ' grid showing the rows in table order.
                If m_ds.Tables.Count > 0 AndAlso m_ds.Tables(0).Rows.Count > 0 AndAlso spd1_Main.ActiveRowIndex >= 0 Then
                    '選択単価を設定する
                    With FK18Uri.m_SansyoInfo
                        ' IsSelected is set to True only here, so closing by Cancel or Escape
                        ' leaves whatever value it had before.
                        .IsSelected = True
                        ' A DBNull or non-numeric TANKA makes CType throw; the message is shown
                        ' and the form stays open without closing.
                        .SelTanka = CType(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("TANKA"), Decimal)
                    End With
                    '閉じる
                    Me.Close()

                End If
            End If

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                'エラーメッセージ出力
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


    '***********************************************************************************
    '*  BackgroundWorker
    '***********************************************************************************

#Region "BackgroundWorker関連"

    ''' <summary>
    ''' BackgroundWorker DoWorkイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwKnsk_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork
        ' Runs on the worker thread, so it touches no controls; it only reads m_sSql, fills m_ds
        ' and leaves its outcome in e.Result and m_sBgErrMsg.
        Try
            ' Err is the default result, so an exception or an unexpected return code leaves Err
            ' for RunWorkerCompleted to report.
            e.Result = Com01Def.Com01Err.Err
            m_sBgErrMsg = ""

            '検索処理実施
            Select Case FK01.gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
                ' Ok and Inv are passed through unchanged; RunWorkerCompleted treats both as
                ' success and binds m_ds.
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    e.Result = Com01Def.Com01Err.Inv
                Case Else
                    ' Any other return code keeps e.Result at Err with this fixed message.
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            ' The exception is caught here rather than left to the worker, so e.Error stays empty
            ' and the message goes through m_sBgErrMsg instead.
            m_sBgErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        End Try

    End Sub


    ''' <summary>
    ''' BackgroundWorker ProgressChangedイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwKnsk_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged

    End Sub


    ''' <summary>
    ''' BackgroundWorker RunWorkerCompletedイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        ' Runs on the UI thread after DoWork, and ends the search that SearchData started.
        Dim strMsg As String = ""       'エラーメッセージ
        Dim blnRet As Boolean = False
        Try
            ' Only Err counts as failure; the message from DoWork is preferred, with a generic
            ' text as a fallback.
            If CType(e.Result, Com01Def.Com01Err) = Com01Def.Com01Err.Err Then
                '例外エラー
                If m_sBgErrMsg <> "" Then
                    strMsg = m_sBgErrMsg
                Else
                    strMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Try
            End If

            '検索結果反映処理
            spd1_Main.DataSource = m_ds
            ' The first row, which is the newest under the ORDER BY, becomes active in the TANKA
            ' column, so Enter or F5 takes it without any click.
            spd1_Main.SetActiveCell(0, colIdx.TANKA)
            ' Selection is possible only when the search returned rows.
            If spd1_Main.RowCount > 0 Then
                btnSelect.Enabled = True        '選択ボタン有効制御

            Else
                btnSelect.Enabled = False       '選択ボタン有効制御

            End If
            blnRet = True

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
        Finally
            Try
                ' On failure, results, SQL and selection are cleared, the same as SearchData's own
                ' cleanup.
                If blnRet = False Then
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If
            Catch ex As Exception
            End Try

            ' The form is re-enabled on both paths, which ends the wait cursor and progress
            ' animation through EnabledChanged.
            Me.Enabled = True
            MyBase.Show()
            Try
                'フォーカスを移す
                If spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    Me.SelectNextControl(pnlJoken1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
            Catch ex As Exception
            End Try

            ' The message is shown last, after the form is enabled and visible again.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


End Class
