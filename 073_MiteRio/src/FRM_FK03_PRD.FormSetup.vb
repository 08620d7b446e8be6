' Configures a search-and-select form that lists records in a FarPoint spread grid. The
' constructor stores the initial conditions and runs MyInitialize. MyInitialize sets up the grid
' columns and selection mode, fills cboJigyou, applies default filters and a default start date,
' and shows or hides controls according to those conditions. Failures are gathered into a message
' string instead of being thrown; a non-empty message is shown and the dialog result becomes
' Abort. The Load handler restores layout from an INI section on the first call only, then
' searches; later loads re-run the search with a flag that depends on the previous query.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_FK03_PRD
    Inherits System.Windows.Forms.Form

#Region "定数"
#End Region 'ーーー定数ーーーー

#Region "変数"
    ''' <summary>
    ''' Default start date as a yyyyMMdd string, computed in MyInitialize.
    ''' </summary>
    Private m_sSearchYmd_1_Def As String = ""
    Private m_sSearchYmd_2_Def As String = "" '計上年月日（至）
    Private m_nGrpJoken2Height_Disp As Integer = 171
    Private m_nGrpJoken2Height_Hide As Integer = 20
    Private m_IsDispJoken2 As Boolean = False

    Private m_sSql As String = ""

    Private m_nSelectRowIdx As Integer = -1

    ''' <summary>
    ''' Makes the layout restore in Load run once; Load clears it at its end.
    ''' </summary>
    Private m_IsFirstCall As Boolean = True
    Private m_RefreshOnly_On_Knsk As Boolean = False    '制御データに依る再表示
    ''' <summary>
    ''' Set on the first Load from the form name and the owner name, so each calling owner keeps its
    ''' own INI section.
    ''' </summary>
    Private m_sIniSectionNm As String = ""   'フォームのロード/アンロード時処理に使用する
    Private m_sBgErrMsg As String = ""
#End Region 'ーーー変数ーーーー

    Public Sub New(ByVal PI_InitialCond As FK03PRD.gtypFK03PRDInitialCond)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim sErrMsg As String = "" '本 Form の内部で発生したエラーメッセージを記録

        ' The Finally block catches both failure routes: a message returned through sErrMsg by
        ' MyInitialize, and an exception caught here.
        Try
            m_InitialCond = PI_InitialCond
            MyInitialize(sErrMsg)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method.
            Dim SF As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & SF.GetMethod.ReflectedType.ToString & ControlChars.CrLf & SF.GetMethod.Name

        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                '【abort】本 Form 内で問題発生
                DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer     ' PO_ErrMsg: エラーメッセージ

        Dim iRtn As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
        '-255: 初期値
        MyInitialize = -255
        Try
            PO_ErrMsg = ""

            '### 1. Main Spreadのプロパティの設定
            '      (1) Main SpreadのTabStripの表示
            spd1.TabStripPolicy = TabStripPolicy.Always '表示
            spd1.Dock = DockStyle.Fill            'コントロールの大きさとメインフォームとを一致させる
            SetFocusIndicator(Me.spd1)
            ChangeInputmap(Me.spd1)
            '      (2) Main Spreadの行ヘッダーの非表示設定
            With spd1_Main '←この記述が完了するまでMain Spread のイベント処理を持つことが出来ないことに注目
                .Columns(SS_ALLCOLUMS).Resizable = True     '列幅の変更許可
                .RowHeader.Columns(SS_ALLCOLUMS).Resizable = False '行ヘッダーの列幅の変更禁止
                .Rows.Default.Height = 20
                .Rows(SS_ALLROWS).Resizable = False     '行高さの変更禁止
                .ColumnHeader.Rows(SS_ALLROWS).Resizable = False '列ヘッダーの行高さ変更禁止
            End With
            '      (3) Main Spread のカラム設定
            '      (4)F1のプロパティを設定する。
            spd1.SelectionBlockOptions = SelectionBlockOptions.Rows
            ' CanMultiSelect also decides, further down, whether btnAll and btnNone are shown.
            If m_InitialCond.CanMultiSelect Then
                spd1_Main.OperationMode = OperationMode.ExtendedSelect
            Else
                spd1_Main.OperationMode = OperationMode.SingleSelect
            End If
            ' Auto-generation is turned off, so the grid's columns come only from the colIdx enum,
            ' with ColCnt as the count.
            spd1_Main.AutoGenerateColumns = False
            spd1_Main.DataAutoCellTypes = False
            spd1_Main.DataAutoSizeColumns = False
            spd1_Main.ColumnCount = colIdx.ColCnt
            For C = 0 To colIdx.ColCnt - 1
                ' DataField is the enum member's name, so data source columns must match those
                ' names exactly; for example, column colIdx.INSU binds to a field named "INSU".
                spd1_Main.Columns(C).DataField = CType(C, colIdx).ToString
                If C = colIdx.INSU Then
                    ' This cast requires the column to already have a CurrencyCellType; any other
                    ' type throws, and the Catch below turns that into PO_ErrMsg.
                    CType(spd1_Main.Columns(C).CellType, CurrencyCellType).DecimalPlaces = gKetaSUR_SYOSU_DISP
                ElseIf C = colIdx.JUR Then
                    CType(spd1_Main.Columns(C).CellType, CurrencyCellType).DecimalPlaces = gKetaJUR_SYOSU_DISP
                End If
            Next
            ' The grid starts empty and unbound until a search runs.
            spd1_Main.DataSource = Nothing
            spd1_Main.RowCount = 0
            spd1_Main.Columns(colIdx.DenKbnTV).Visible = False
            SetNrmCtlProperty() '制御データ／デフォルト値設定後にここを実行すると
            'デフォルト値がNRMプロパティを決定してしまうので、ここで実行すべきではない

            '      コンテキスト・メニュー (Ctl_Generalで定義済み)
            '      (1) 事業所
            If SetShortcutsAll(PO_ErrMsg) <> Com01Def.C_OK Then
                Exit Function
            End If

            If FK04_SetCombo_Jigyou(True, PO_ErrMsg, Me.cboJigyou) < Com01Def.C_OK Then Exit Function

            '★デフォルトチェック
            Me.chkPrdState_Mi.Checked = True
            Me.chkPrdState_Start.Checked = True
            Me.chkPrdState_Finish.Checked = True

            '計上年月の自動設定
            m_sSearchYmd_1_Def = Com06.Com06_ToDate(FK01.gcnnMain.GetSvrTime(False).Substring(0, 7) + "/01", Com06.DATESTR_TYPE.SLASH_YMD).AddMonths(FK01.gunyDEN_SEARCH_DEFAULT_YMD).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
            m_sSearchYmd_2_Def = ""
            ' Runs only after both default dates are assigned.
            InitJoken()

            '******伝票区分に応じて表示の制御
            iRtn = DispSetting_By_DenpyoKinou(PO_ErrMsg) '変動する
            ' Any non-OK result leaves MyInitialize at -255, with PO_ErrMsg as filled by the
            ' callee.
            If iRtn <> Com01Def.C_OK Then Exit Function

            'ログデータ表示の制御
            If m_InitialCond.Default_LogData = genmFK03PRDInitialCond_LogData.OutOfUse Then
                Me.lblLogData_Title.Visible = False '見せたいけど無効にする仕様
                With Me.pnlLogData
                    .Enabled = False
                    .Visible = False
                End With
                spd1_Main.Columns(colIdx.LOG_FL_Dsp).Visible = False
            Else
                Me.lblLogData_Title.Visible = True
                With Me.pnlLogData
                    .Enabled = True
                    .Visible = True
                End With
                spd1_Main.Columns(colIdx.LOG_FL_Dsp).Visible = True
            End If

            If m_InitialCond.CanMultiSelect Then
                Me.btnAll.Visible = True
                Me.btnNone.Visible = True
            Else
                Me.btnAll.Visible = False
                Me.btnNone.Visible = False
            End If

            If m_InitialCond.CanUseDenpyoHyouji = False Then
                Me.btnDenpyo.Visible = False
            Else
                Me.btnDenpyo.Visible = True
            End If

            ' btnSelect starts disabled when the form is created.
            Me.btnSelect.Enabled = False

            Me.lblSrsrchTop.Text = ""

            MyInitialize = Com01Def.C_OK

        Catch ex As Exception
            Dim SF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & SF.GetMethod.ReflectedType.ToString & ControlChars.CrLf & SF.GetMethod.Name

        End Try
    End Function

    'Form Moving中表示対策
    Private Sub FRM_FK03_PRD_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' Disabling the form shows a wait cursor and the progress animation; enabling it again
        ' reverses both.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    Private Sub FRM_FK03_PRD_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sErrMsg As String = ""
        Dim sBuf As String = ""

        If m_IsFirstCall Then
            ' Me.Owner must be set before the form loads, or this line throws.
            m_sIniSectionNm = Me.Name & " <= " & Me.Owner.Name

            '列幅の復元
            RestoreColWidth()

            ' A failure here is only reported; loading continues.
            If ShrinkJoken2Panel(sErrMsg) <> Com01Def.C_OK Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            DispJoken2(m_IsDispJoken2)
            '前回終了時の 本 Form の Size 復元
            '（ただし、本 Form 上では最小化不採用のこと・・再呼び出しできなくなる・・）
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", sBuf) = Com01Def.C_OK _
            AndAlso IsNumeric(sBuf) Then
                ' WindowState is stored as an integer; for example, 0 is Normal, which places the
                ' form at the top right. 2 is Maximized. 1 (Minimized), or any other number, falls
                ' to Case Else.
                Select Case CInt(sBuf)
                    Case FormWindowState.Normal
                        Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        ' Each bound is restored on its own; a missing or non-numeric key leaves
                        ' that one bound unchanged.
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", sBuf) = Com01Def.C_OK _
                        AndAlso IsNumeric(sBuf) Then
                            Me.Left = CInt(sBuf)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", sBuf) = Com01Def.C_OK _
                        AndAlso IsNumeric(sBuf) Then
                            Me.Top = CInt(sBuf)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", sBuf) = Com01Def.C_OK _
                        AndAlso IsNumeric(sBuf) Then
                            Me.Width = CInt(sBuf)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", sBuf) = Com01Def.C_OK _
                        AndAlso IsNumeric(sBuf) Then
                            Me.Height = CInt(sBuf)
                        End If
                End Select
            Else
                ' No usable stored state, so the form uses the default top-right placement.
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
            End If
            SearchData(False)
        Else
            ' Later loads pass True only when both a previous query string and a dataset exist;
            ' otherwise they search as on the first load.
            If m_sSql <> "" AndAlso Not m_ds Is Nothing Then
                SearchData(True)
            Else
                SearchData(False)
            End If
        End If

        m_IsFirstCall = False
    End Sub

End Class
