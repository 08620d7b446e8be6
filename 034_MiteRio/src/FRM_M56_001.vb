' Edits the list of quantity-break sales prices for one customer, an optional delivery destination
' and one product. btnKakutei checks the key fields, copies them into m_tokskCd, m_nounyuCd,
' m_hinCd and m_tankaKbn, and starts bgWorkerHyoji; its completion fills spdMeisai from m_surTnk,
' appends a blank input row and switches to Kakutei mode. A single floating editor, txtItiranNum,
' is placed over the active cell by ShowEditor and written back by HideEditor through
' CellUpdateFromEditor, which flags the row and re-sorts the grid by ToSur. F5 runs
' FncErrCheck_Kousin, then bgWorkerKousin turns the flagged rows into add, update and delete
' records and writes them in one transaction. Both loading and saving use the captured m_ key
' fields, not the current text boxes.
Imports FK02
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors.Fields

Public Class FRM_M56_001
    Inherits FRM_COM01_001

#Region "  型定義定数等  "
    ''' <summary>
    ''' Named cell styles that SetSpdDefine registers on spdMeisai and that SpdAddRow and
    ''' bgWorkerHyoji_RunWorkerCompleted assign to cells; a name used in one place must match the
    ''' name registered here.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK = "styDelChk"
    Private Const C_STYLENAME_TEXT = "styText"
    Private Const C_STYLENAME_SUR = "stySur"
    Private Const C_STYLENAME_JUR = "styJur"
    Private Const C_STYLENAME_TANKA = "styTnk"

    Private Enum enmSortOrder
        HinCd = 0
        Kana = 1
        Trk = 2
        BnrHinCd = 3
    End Enum

    ''' <summary>
    ''' Column indexes of spdMeisai. SetSpdDefine sets ColumnCount to 5, so these five values cover
    ''' every column. HenkoFlg holds 1 once a row has been edited, and Cnter holds -1 for rows that
    ''' have not been saved; both columns are hidden.
    ''' </summary>
    Enum enmCol As Integer
        HenkoFlg = 0
        DelBtn = 1
        ToSur = 2
        UriTnkNuki = 3
        Cnter = 4
    End Enum
    ''' <summary>
    ''' Modes applied by SubChangeMode and recorded in m_mode. SubChangeMode has no branch for
    ''' Changed, so passing it reaches Case Else and shows the invalid-parameter message.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init
        Kakutei               '数量選択後でフリー入力の状態
        Changed         '条件表示状態、かつスプレッドの変更中
    End Enum
#End Region

#Region "  変数  "
    ''' <summary>
    ''' Filled by bgWorkerHyoji_DoWork and copied into the grid by the worker's completion handler.
    ''' Saving reads the grid and never this list.
    ''' </summary>
    Private m_surTnk As New List(Of CLS_M56_SurTnk.gtypSurTnk)
    ''' <summary>
    ''' Position of the cell that the overlay editor belongs to. Only ShowEditor sets it, and only
    ''' when the position changes; CellUpdateFromEditor may move m_curRow after a re-sort so that it
    ''' follows the edited value.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer
    ''' <summary>
    ''' The overlay control currently placed over the active cell. It is Nothing when the cell has
    ''' no editor or when the user has no update permission, and HideEditor clears it after writing
    ''' the value back.
    ''' </summary>
    Private m_curEditor As Control
    ''' <summary>
    ''' Set by MouseDown and cleared by the Enter, EnterCell and LeaveCell handlers. When the grid
    ''' is entered by keyboard, spdMeisai_Enter passes focus to a visible editor; after a mouse
    ''' click the click selects the cell instead.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False

    Private m_mode As MyMode
    Private m_tokskCd As String         '数量別単価一覧表示した時点の得意先コード
    Private m_nounyuCd As String        '数量別単価一覧表示した時点の納入先コード
    Private m_hinCd As String           '数量別単価一覧表示した時点の商品コード
    ''' <summary>
    ''' Tag of cboTnkKbn at display time, P or K. It is written as TANKA_KBN on every saved record.
    ''' </summary>
    Private m_tankaKbn As String

    ''' <summary>
    ''' Product row read by txtHinCd_Validated. Its SUR_TANI_NM stays Nothing until a product has
    ''' been read, and cboTnkKbn_SelectedIndexChanged tests for that before using it.
    ''' </summary>
    Private m_tokskInfo As CLS_M32_Toksk.gtypToksk = New CLS_M32_Toksk.gtypToksk
    Private m_hinInfo As New CLS_M52_Hin.gtypHin
    Private m_hanbTnk_Nuki As Decimal
#End Region

#Region "  Form関連事象  "
    ''' <summary>
    ''' Builds the grid layout, the data access objects and the key inputs before Load runs.
    ''' </summary>
    Public Sub New()

        'この呼び出しは、デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""
        ' An exception in this block is shown with its method name and sets DialogResult to Abort.
        ' An early exit after SetSpdDefine fails leaves strMsg empty, so there is no second
        ' message and no Abort.
        Try
            Me.Text = Me.lblFrmTitle.Text
            m_curEditor = Nothing

            '権限を得る
            m_kengenUpd = FK01.FK01_Kengen_CanExecute(-1)
            ' The three permission flags are read once here and reused for the life of the form.
            ' m_kengenUpd controls editing, adding rows and F5; m_kengenHyj together with
            ' m_kengenUpd lets SubModeKakutei run; m_kengenPrn controls F10.
            m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1)
            m_kengenPrn = FK01.FK01_Kengen_CanPrint(-1)

            ' WinForms docks controls from the back of the z-order first. Sending the panels to
            ' the back lets them take their edges before the Fill-docked grid, so the grid fills
            ' only the space that is left.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            Me.spdMeisai.Dock = DockStyle.Fill

            ' The named styles must exist before any row is added, because SpdAddRow and the load
            ' completion assign them by name.
            If SetSpdDefine() <> 0 Then Exit Sub

            m_clsSurTnk = New CLS_M56_SurTnk(FK01.gcnnMain)
            m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
            m_clsHin = New CLS_M52_Hin(FK01.gcnnMain)
            m_clsKazei = New CLS_M01_Kazei(FK01.gcnnMain)

            ' The editor starts hidden with price limits. SetEditor sets the range and digit count
            ' again each time it is placed over a cell.
            txtItiranNum.Visible = False
            With txtItiranNum
                .orgMaxValue = 999999999
                .orgMinValue = 0
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")    ''単価：整数6桁、小数3桁
            End With

            txtTokskCd.Text = ""
            txtTokskCd.CdCheck()
            txtTokskCd.ReadOnly = False
            ' The delivery code starts read-only, but SubChangeMode(Init), which Load calls, makes
            ' it writable again. txtTokskCd_Validated also unlocks it once a customer is entered.
            txtNounyuCd.Text = ""
            txtNounyuCd.CdCheck()
            txtNounyuCd.ReadOnly = True
            txtHinCd.Text = ""
            txtHinCd.CdCheck()
            txtHinCd.ReadOnly = False

            ' Item tags P and K are what every Select Case on cboTnkKbn.SelectedItem.Tag branches
            ' on. Index 0 is P and index 1 is K, and txtHinCd_Validated depends on that order when
            ' it sets SelectedIndex.
            With cboTnkKbn
                .Items.Clear()
                .AddList("員数", "P")
                .AddList("重量", "K")
                .SelectedIndex = 0
            End With

            lblTaniNm.Text = ""

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort

            End If
        End Try
    End Sub
    ''' <summary>
    ''' Registers the program as active, assigns shortcut keys, restores the saved window layout and
    ''' enters Init mode.
    ''' </summary>
    Private Sub FRM_M56_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strMsg = ""
        Dim strDefault = ""

        Try
            ' A negative result returns before the layout is restored and before Init mode is set;
            ' the Finally block shows whatever message the call placed in strMsg.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsg) < 0 Then Exit Sub
            CtlDef.SetShortcuts(Me, GcShortcut1, New String() {"txtItiranNum", "txtTokskCd", "txtHinCd"}, True)

            '画面サイズをレジストリより復元する
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strDefault) = 0 And strDefault <> "" Then
                ' The stored value is CInt of FormWindowState. For example, "2" restores
                ' Maximized; "1" (Minimized) restores nothing, so the designer size is kept; "0"
                ' reads the four size and position keys. A missing or empty key leaves that
                ' property as it is.
                Select Case strDefault
                    Case CInt(FormWindowState.Maximized)
                        Me.WindowState = FormWindowState.Maximized

                    Case CInt(FormWindowState.Minimized)

                    Case Else
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strDefault) = 0 And strDefault <> "" Then Me.Width = CInt(strDefault)
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strDefault) = 0 And strDefault <> "" Then Me.Height = CInt(strDefault)
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strDefault) = 0 And strDefault <> "" Then Me.Top = CInt(strDefault)
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strDefault) = 0 And strDefault <> "" Then Me.Left = CInt(strDefault)
                End Select
            End If

            ' Shows the key group, hides the grid and sets the function buttons for the key-entry
            ' stage.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Asks before closing while saving is possible, then writes the operation log and stores the
    ''' window layout.
    ''' </summary>
    Private Sub FRM_M56_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim rslt As DialogResult

        ' The question is asked only while btnF5 is enabled. SubChangeMode marks F5 usable only in
        ' Kakutei mode with update permission, so closing from key entry is not confirmed.
        If Me.btnF5.Enabled = True Then
            rslt = MessageBox.Show("終了してよろしいですか？", "数量別売上単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If rslt = MsgBoxResult.No Then
                ' After a cancel, the editor is put back over the cell it was on. A negative
                ' m_curRow falls back to the quantity cell of row 0.
                e.Cancel = True
                'キャンセル後の処理
                If m_curRow < 0 Then
                    ShowEditor(0, enmCol.ToSur)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If

        '操作履歴書き込み
        FK01.FK01_WriteOpeLog("終了", "")

        '画面サイズをレジストリに保存
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        ' Size and position are stored in every state, but Load reads them back only when the
        ' saved state is Normal.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
    End Sub

    ''' <summary>
    ''' Configures spdMeisai and registers the named styles. Returns 0 on success and -255 on
    ''' failure; a failed style registration exits Try with strMsg filled by SpdComm, and Finally
    ''' shows it.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            ' Only one cell can be selected at a time, and no block selection is allowed, because
            ' values are edited through the overlay editor for the single active cell.
            spdMeisai.TabStripPolicy = TabStripPolicy.Never
            SpdComm.SetFocusIndicator(spdMeisai)
            SpdComm.ChangeInputmap(spdMeisai)
            spdMeisai.SelectionBlockOptions = SelectionBlockOptions.None
            spdMeisai.ActiveSheet.ReferenceStyle = ReferenceStyle.R1C1

            With spdMeisai.ActiveSheet.Models.Selection
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell
            End With

            spdMeisai.ActiveSheet.OperationMode = OperationMode.Normal

            '一覧-列タイトル作成
            '名前付きｽﾀｲﾙ作成（削除チェック欄）
            If SpdComm.AddNamedStyle_CheckBox(spdMeisai, C_STYLENAME_DELCHK, strMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try

            '名前付きｽﾀｲﾙ作成（備考欄）
            If SpdComm.AddNamedStyle_Text(spdMeisai, C_STYLENAME_TEXT, strMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try

            '名前付きｽﾀｲﾙ作成（売上数量欄）
            If SpdComm.AddNamedStyle_Currency(spdMeisai, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, 0, 9999999, True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then Exit Try
            '名前付きｽﾀｲﾙ作成（売上数量欄）
            If SpdComm.AddNamedStyle_Currency(spdMeisai, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, 0, 9999999, True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then Exit Try
            '名前付きｽﾀｲﾙ作成（単価欄）  
            If SpdComm.AddNamedStyle_Currency(spdMeisai, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, 0, 999999999, True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) <> 0 Then Exit Try

            ' Five columns with no rows. Rows are added only by the load completion and by
            ' SpdAddRow, which also apply the styles registered above.
            With spdMeisai.ActiveSheet
                .ColumnCount = 5
                .RowCount = 0

                .Columns(enmCol.HenkoFlg).Visible = False
                .Columns(enmCol.Cnter).Visible = False

            End With

            ' Reached only when all five style registrations succeeded.
            intRtn = 0

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name


        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Sets which cells in rows PI_FirstRow to PI_LastRow can be edited. Without update permission
    ''' nothing changes and the cells stay as they are. Returns 0, or -255 with PO_ErrMsg set when
    ''' an exception occurs.
    ''' </summary>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim i As Integer
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            Dim MinToSur As Decimal

            ' All editability changes are gated on update permission, which matches ShowEditor
            ' giving no editor without it.
            If m_kengenUpd Then
                SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn, SpdComm.genmCellState.Editable_Skip)

                ' DelBtn is unlocked so that its checkbox can be toggled in the grid itself.
                ' SetEditor gives this column no overlay, and a click raises ButtonClicked.
                spdMeisai.ActiveSheet.Cells(PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn).Locked = False

                '売上数量以降の列はすべて入力可とする
                SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_FirstRow, enmCol.ToSur, PI_LastRow, spdMeisai.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)

                ' Whether ToSur stays editable is decided from the Cnter column of the first
                ' row in the range. A value of "-1" marks a row not yet saved, whose quantity may
                ' still be typed.
                If spdMeisai.ActiveSheet.Cells(PI_FirstRow, enmCol.Cnter).Text = "-1" Then
                Else
                    'データのある行のTo数量を選択不可とする
                    SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_FirstRow, enmCol.ToSur, PI_LastRow, enmCol.ToSur, SpdComm.genmCellState.UnEditable_Skip)
                End If

                '単価区分により入力可と不可を分ける
                Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                    ' P and K both use 9999999 as the top quantity, the same value SpdAddRow(True)
                    ' writes into the upper-limit row. For any other tag MinToSur stays 0.
                    Case "P"
                        MinToSur = 9999999
                    Case "K"
                        MinToSur = 9999999
                End Select

                ' A row whose quantity equals the top value has ToSur locked even when it is
                ' unsaved. For example, the row created by SpdAddRow(True) holds 9999999 and is
                ' locked, while a blank input row gives CDec(Nothing) = 0 and stays editable.
                For i = PI_FirstRow To PI_LastRow
                    '或行数が最大値の場合ロックする
                    If CDec(spdMeisai.ActiveSheet.Cells(i, enmCol.ToSur).Value) = MinToSur Then
                        SpdComm.SetCellState(spdMeisai.ActiveSheet, i, enmCol.ToSur, SpdComm.genmCellState.UnEditable_Skip)
                    End If
                Next
            End If

            intRtn = 0
        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Applies a screen mode: which key fields are editable, which groups are shown, and the state
    ''' of each function button.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strMsg As String = ""

        Try
            Select Case PI_Mode
                ' Used after a failed load. The input panel is hidden and F5 through F11 are taken
                ' out of use, leaving only F12.
                Case MyMode.InitErr
                    pnl1.Visible = False
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Key-entry stage: the key group is shown, the grid is hidden, every key input is
                ' writable and focus goes to the customer code. Only F10 can be enabled, and only
                ' with print permission.
                Case MyMode.Init
                    grpKey.Visible = True
                    grpMeisai.Visible = False
                    txtTokskCd.ReadOnly = False
                    txtNounyuCd.ReadOnly = False
                    txtHinCd.ReadOnly = False
                    cboTnkKbn.ReadOnly = False

                    If m_kengenHyj = True Or m_kengenUpd = True Then
                        btnKakutei.Enabled = True
                    Else
                        btnKakutei.Enabled = True
                    End If

                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    If m_kengenPrn Then
                        Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = txtTokskCd

                ' Grid stage: the key inputs are locked so they cannot drift from the captured m_
                ' key values that saving uses. F5 needs update permission; F6 (discard) is always
                ' usable.
                Case MyMode.Kakutei
                    txtTokskCd.ReadOnly = True
                    txtNounyuCd.ReadOnly = True
                    txtHinCd.ReadOnly = True
                    cboTnkKbn.ReadOnly = True
                    btnKakutei.Enabled = False

                    If m_kengenUpd Then
                        Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If

                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    If m_kengenPrn Then
                        Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ' Any other mode value is reported as an invalid parameter. m_mode is still
                    ' set to it on the next step.
                    strMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"

            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "  スプレッドイベント  "
    ''' <summary>
    ''' Fires for the delete checkbox. The row is flagged as changed, and SetLineBackColor locks or
    ''' unlocks the row's value cells to match the new check state.
    ''' </summary>
    Private Sub spdMeisai_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spdMeisai.ButtonClicked
        '無条件に選択行・列の背景色を変える
        SetLineBackColor(e.Row)

        Return
    End Sub
    ''' <summary>
    ''' Keeps the overlay editor aligned with its cell when a column is resized.
    ''' </summary>
    Private Sub spdMeisai_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles spdMeisai.ColumnWidthChanged
        ResizeEditor()

    End Sub

    ''' <summary>
    ''' Keeps the overlay editor aligned with its cell when a row is resized.
    ''' </summary>
    Private Sub spdMeisai_RowHeightChanged(sender As Object, e As RowHeightChangedEventArgs) Handles spdMeisai.RowHeightChanged
        ResizeEditor()

    End Sub

    ''' <summary>
    ''' When the grid is entered by keyboard, focus is passed on to the visible, enabled editor so
    ''' typing goes straight into it. The help text is refreshed either way.
    ''' </summary>
    Private Sub spdMeisai_Enter(sender As Object, e As EventArgs) Handles spdMeisai.Enter
        If m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible = True Then
                    If m_curEditor.Enabled = True Then
                        Me.ActiveControl = m_curEditor
                    End If
                End If
            End If
        End If

        ' Cleared here so that a later keyboard entry is not taken for a mouse click.
        m_SpdMouseDownFlg = False

        ShowSetumei(m_curRow, m_curCol)

    End Sub

    ''' <summary>
    ''' Each cell change, by mouse or by the grid's own navigation, moves the overlay to the new
    ''' cell through ShowEditor.
    ''' </summary>
    Private Sub spdMeisai_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdMeisai.EnterCell
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column)

    End Sub

    ''' <summary>
    ''' Grid keys use the same navigation routine as the editor's keys, so movement behaves the same
    ''' with or without an editor shown.
    ''' </summary>
    Private Sub spdMeisai_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMeisai.KeyDown
        FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' The editor's value is written back before the active cell changes, because
    ''' CellUpdateFromEditor writes to m_curRow and m_curCol.
    ''' </summary>
    Private Sub spdMeisai_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spdMeisai.LeaveCell
        m_SpdMouseDownFlg = False
        HideEditor()

    End Sub

    ''' <summary>
    ''' Horizontal scrolling. Frozen columns do not move, so an editor on one of them needs no new
    ''' position.
    ''' </summary>
    Private Sub spdMeisai_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spdMeisai.LeftChange
        If m_curEditor Is Nothing Then Exit Sub

        If m_curCol < spdMeisai.ActiveSheet.FrozenColumnCount Then Exit Sub

        ResizeEditor()
    End Sub
    Private Sub spdMeisai_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMeisai.MouseDown
        m_SpdMouseDownFlg = True

    End Sub

    ''' <summary>
    ''' Vertical scrolling. Without update permission there is never an editor to move; frozen rows
    ''' do not scroll.
    ''' </summary>
    Private Sub spdMeisai_TopChange(sender As Object, e As TopChangeEventArgs) Handles spdMeisai.TopChange
        If m_kengenUpd = False Then Exit Sub

        If m_curRow < spdMeisai.ActiveSheet.FrozenRowCount Then Exit Sub

        ResizeEditor()

    End Sub

#End Region

#Region "  スプレッド関連  "
    ''' <summary>
    ''' Makes a cell active and, when it is editable, shows the overlay editor over it. Out-of-range
    ''' positions are ignored. In every case Finally gives focus to the editor, or to the grid when
    ''' there is no editor.
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim strMsg As String = ""

        Try
            ' An invalid row or column exits before any state changes. Finally still runs and
            ' focuses whatever m_curEditor holds at that moment.
            If PI_Row < 0 Or spdMeisai.ActiveSheet.RowCount <= PI_Row Then Exit Sub
            If PI_Col < 0 Or spdMeisai.ActiveSheet.ColumnCount <= PI_Col Then Exit Sub

            ' The help text is refreshed only when the position changes, so calling this again on
            ' the same cell keeps the current text.
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                m_curCol = PI_Col
                m_curRow = PI_Row
                ShowSetumei(PI_Row, PI_Col)
            End If

            ' Cleared before SetEditor runs, so a user without update permission, or a read-only
            ' cell, leaves no stale editor behind.
            m_curEditor = Nothing

            spdMeisai.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            spdMeisai.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            '更新不可ならエディタ未設定で終了
            If m_kengenUpd = False Then Exit Sub
            ' SetEditor chooses and configures the editor from m_curRow and m_curCol, which are
            ' already set above.
            SetEditor()

            If m_curEditor Is Nothing Then Exit Sub

            ' A numeric editor receives the cell's Decimal value rather than its text, so display
            ' formatting such as thousands separators is not copied. An empty cell sets Nothing,
            ' so the editor shows blank rather than 0.
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                If spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Text = "" Then
                    DirectCast(m_curEditor, Ctl_GcColorNum).Value = Nothing
                Else
                    DirectCast(m_curEditor, Ctl_GcColorNum).Value = CDec(spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Value)
                End If
            Else
                m_curEditor.Text = spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' The editor is inset 4 pixels inside the cell rectangle so that the cell border stays
            ' visible around it.
            Dim rectp As Rectangle = SpdComm.GetCellRectangle(spdMeisai, spdMeisai.ActiveSheet, PI_Row, PI_Col)

            m_curEditor.Top = rectp.Top + 4
            m_curEditor.Left = rectp.Left + 4
            m_curEditor.Width = rectp.Width - 4
            m_curEditor.Height = rectp.Height - 4

            m_curEditor.BringToFront()
            m_curEditor.Show()

            ' Focus moves to the editor so that typing replaces the cell's value straight away.
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMeisai
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Moves the editor after scrolling or resizing. When the cell rectangle starts at or beyond
    ''' the top or left edge, the cell is treated as scrolled out of view: the editor is hidden and
    ''' its value written back. If the cell is visible again and no editor exists, ShowEditor
    ''' recreates it.
    ''' </summary>
    Private Sub ResizeEditor()
        Dim rectp As Rectangle = SpdComm.GetCellRectangle(spdMeisai, spdMeisai.ActiveSheet, m_curRow, m_curCol)

        With rectp
            If .Left <= 0 Or .Top <= 0 Then     '隠れている
                HideEditor(True)
            Else
                If m_curEditor Is Nothing Then
                    ShowEditor(m_curRow, m_curCol)
                Else
                    ' Here the inset is 2 pixels on top and left, while ShowEditor uses 4.
                    m_curEditor.Top = .Top + 2
                    m_curEditor.Left = .Left + 2
                    m_curEditor.Width = .Width - 4
                    m_curEditor.Height = .Height - 4
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Chooses the editor for the current cell and sets its range and digits. Only ToSur and
    ''' UriTnkNuki get one, and both share txtItiranNum, so it must be reconfigured on every call.
    ''' </summary>
    Private Sub SetEditor()

        ' A cell that SpdComm marks as not editable, such as a locked saved quantity or a deleted
        ' row, gets no editor.
        If SpdComm.GetCellState_Editable(spdMeisai.ActiveSheet, m_curRow, m_curCol) = False Then
            m_curEditor = Nothing
            Exit Sub
        End If

        Select Case m_curCol
            Case enmCol.ToSur
                Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                    ' For a piece count (P) the range is 1 to 9999999 with no decimals. A quantity
                    ' of 0 therefore cannot be typed; FncErrCheck_Kousin treats 0 as not entered.
                    Case "P"
                        With txtItiranNum
                            .orgMaxValue = 9999999
                            .orgMinValue = 1
                            .SetInputFields(7, 0, "")       '桁数未定
                        End With
                    ' For weight (K) the range is the same, with the decimal places taken from
                    ' FK01.gKetaJUR_SYOSU_DISP.
                    Case "K"
                        With txtItiranNum
                            .orgMaxValue = 9999999
                            .orgMinValue = 1
                            .SetInputFields(7, FK01.gKetaJUR_SYOSU_DISP, "")       '桁数未定
                        End With
                End Select

                m_curEditor = txtItiranNum

            ' Price: 0 to 999999999 with the decimal places taken from FK01.gKetaTANKA_SYOSU_DISP,
            ' so a zero price is allowed.
            Case enmCol.UriTnkNuki
                With txtItiranNum
                    .orgMaxValue = 999999999
                    .orgMinValue = 0
                    .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")    ''単価：整数6桁、小数3桁
                End With
                m_curEditor = txtItiranNum


            Case Else
                m_curEditor = Nothing
        End Select

    End Sub
    ''' <summary>
    ''' Writes the editor's value into its cell, hides the editor and returns focus to the grid.
    ''' Does nothing when there is no editor.
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim strMsg As String = ""

        Try
            If m_curEditor Is Nothing Then Exit Sub

            ' The value must be written back while m_curRow and m_curCol still point at the edited
            ' cell.
            CellUpdateFromEditor()
            ' Focus is moved to the grid before the editor is hidden, so that hiding the focused
            ' control does not pass focus to some other control on the form.
            Me.ActiveControl = spdMeisai

            m_curEditor.Hide()

            If PI_SpdFocus Then
                Me.ActiveControl = spdMeisai
            Else
            End If

            ' With m_curEditor set to Nothing, later calls here and to CellUpdateFromEditor do
            ' nothing until ShowEditor sets a new editor.
            m_curEditor = Nothing

            Exit Sub

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Copies the editor's value into the current cell when it differs. On a change it sets
    ''' HenkoFlg and the row header colour. A quantity change also re-sorts the rows, adds a new
    ''' input row when needed and moves m_curRow to the edited value.
    ''' </summary>
    Private Sub CellUpdateFromEditor()
        Dim strMsg As String = ""
        Dim blnChanged As Boolean = False

        Try
            If m_curEditor Is Nothing Then Exit Sub

            ' 一度他のコントロールにフォーカスを合わせ、値のNothingを回避する
            Me.ActiveControl = txtDummy
            ' フォーカスを戻す
            Me.ActiveControl = m_curEditor
            ' Each editor type is compared in its own way, so that merely visiting a cell does not
            ' flag the row as changed.
            With spdMeisai.ActiveSheet
                'コンボボックスなら内部値の比較
                If TypeOf m_curEditor Is Ctl_GcColorCombo Then
                    ' A combo compares its selected tag with the code stored in the column to its
                    ' left, and writes both the shown text and the code.
                    Dim cbo As Ctl_GcColorCombo = DirectCast(m_curEditor, Ctl_GcColorCombo)
                    If .Cells(m_curRow, m_curCol - 1).Text <> CStr(cbo.SelectedItem.Tag) Then
                        blnChanged = True

                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        .Cells(m_curRow, m_curCol - 1).Text = CStr(cbo.SelectedItem.Tag)
                    End If

                    'テキストボックスなら表示内容の比較
                ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                    ' Separators are removed from the cell text before the comparison. For
                    ' example, a cell showing "1,200" and an editor holding "1200" count as equal,
                    ' so the row is not flagged.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        blnChanged = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                Else
                    'テキストボックスなら表示内容の比較
                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                        blnChanged = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                End If

                ' HenkoFlg 1 is what KousinTokskHinTnk uses to pick rows for saving.
                If blnChanged Then
                    .Cells(m_curRow, enmCol.HenkoFlg).Value = 1
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow

                    Select Case m_curCol
                        ' Rows are kept in ascending ToSur order after every quantity change.
                        ' FncErrCheck_Kousin relies on this when it compares a row with the next
                        ' one.
                        Case enmCol.ToSur
                            Dim workToSur As Decimal = CDec(.Cells(m_curRow, enmCol.ToSur).Value)
                            Dim sortInfo(0) As FarPoint.Win.Spread.SortInfo
                            sortInfo(0) = New FarPoint.Win.Spread.SortInfo(enmCol.ToSur, True)
                            .SortRange(0, 0, .RowCount, .ColumnCount, True, sortInfo)

                            ' m_curRow still holds the index from before the sort. For example,
                            ' with rows 100, 9999999 and a blank input row 2, typing 50 into row 2
                            ' matches RowCount-1, so a new blank row is appended.
                            If m_curRow = (.RowCount - 1) Then
                                '追加行に入力があった場合、行を追加する
                                SpdAddRow(False)
                            End If
                            'To数量列に同じ値があれば、そこをアクティブ行とする
                            For I As Integer = 0 To .RowCount - 1
                                ' The first row whose quantity equals the typed value becomes the
                                ' current row. In the example above that is row 0, holding 50.
                                ' Duplicate quantities are left for FncErrCheck_Kousin to report.
                                If workToSur = CDec(.Cells(I, enmCol.ToSur).Value) Then
                                    m_curRow = I
                                    Exit For
                                End If
                            Next

                            ' Row header colours are set again from each row's HenkoFlg, so the
                            ' highlight follows the flags wherever the sort placed the rows.
                            For I As Integer = 0 To .RowCount - 1
                                If CInt(.Cells(I, enmCol.HenkoFlg).Value) = 1 Then
                                    .RowHeader.Rows(I).BackColor = gcolorChangeRow
                                Else
                                    .RowHeader.Rows(I).BackColor = gcolorLabelBack
                                End If
                            Next

                        Case enmCol.UriTnkNuki
                            Dim currentTnk As Decimal = CDec(.Cells(m_curRow, enmCol.UriTnkNuki).Value)

                    End Select
                End If
            End With

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Flags a row as changed, then applies its delete state: a checked row has every value cell
    ''' locked and painted, and an unchecked row gets the normal locking from SetSpdCellLock.
    ''' </summary>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)
        Dim strMsg As String = ""

        Try
            With spdMeisai.ActiveSheet
                .RowHeader.Rows(PI_Row).BackColor = gcolorChangeRow
                ' Stored as the string "1". Readers convert it with CInt, so it matches the
                ' numeric 1 set elsewhere.
                .Cells(PI_Row, enmCol.HenkoFlg).Value = "1"

                ' The checkbox value converts to Boolean here; btnAllDelete writes 1 and
                ' btnAllAlive writes 0.
                If .Cells(PI_Row, enmCol.DelBtn).Value Then
                    SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_Row, enmCol.ToSur, PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(PI_Row, enmCol.ToSur, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                Else
                    '行色設定
                    If SetSpdCellLock(PI_Row, PI_Row, strMsg) < 0 Then
                        Exit Sub
                    End If
                End If
            End With

            Exit Sub

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Appends one row with styles, a zero price and Cnter -1. With PI_IsJogen the quantity is set
    ''' to the top value, which makes it the upper-limit row; otherwise the quantity is left empty
    ''' as the input row. Without update permission nothing is added and 0 is returned.
    ''' </summary>
    Private Function SpdAddRow(ByVal PI_IsJogen As Boolean) As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            With spdMeisai.ActiveSheet
                '一覧の更新権限のない場合、ここで終了
                If Not m_kengenUpd Then
                    intRtn = 0
                    Exit Try
                End If

                ' The row always goes at the end, so the last grid row is always the most recently
                ' added one.
                .AddRows(.RowCount, 1)

                Dim lastRow As Integer = .RowCount - 1

                '列タイトル列の書式設定
                '削除欄
                .Cells(lastRow, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK

                '備考欄
                .Cells(lastRow, enmCol.ToSur, lastRow, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                '売上数量欄（書式設定）
                Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                    ' The quantity format follows the tag: the SUR style for piece counts (P), the
                    ' JUR style for weight (K). Any other tag keeps the plain text style.
                    Case "P"
                        .Cells(lastRow, enmCol.ToSur).StyleName = C_STYLENAME_SUR
                    Case "K"
                        .Cells(lastRow, enmCol.ToSur).StyleName = C_STYLENAME_JUR
                    Case Else
                End Select

                '単価欄（書式設定）
                .Cells(lastRow, enmCol.UriTnkNuki, lastRow, enmCol.UriTnkNuki).StyleName = C_STYLENAME_TANKA

                '追加行に対する設定
                If PI_IsJogen Then
                    ' The upper-limit row gets 9999999 for P or K, the same value that
                    ' SetSpdCellLock locks and that FncErrCheck_Kousin treats as the top quantity.
                    ' Any other tag gets 999999.99.
                    Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                        Case "P"
                            .Cells(lastRow, enmCol.ToSur).Value = 9999999D
                        Case "K"
                            .Cells(lastRow, enmCol.ToSur).Value = 9999999D
                        Case Else
                            .Cells(lastRow, enmCol.ToSur).Value = 999999.99
                    End Select
                End If

                .Cells(lastRow, enmCol.UriTnkNuki, lastRow, enmCol.UriTnkNuki).Value = 0
                ' Cnter -1 must be written before SetSpdCellLock runs, because that method reads
                ' this column to decide whether ToSur stays editable.
                .Cells(lastRow, enmCol.Cnter).Value = -1

                '行色設定
                If SetSpdCellLock(lastRow, lastRow, strMsg) < 0 Then
                    Exit Try
                End If
            End With

            intRtn = 0

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Shows the help line for a grid column. The quantity help uses the unit word for the current
    ''' tag.
    ''' </summary>
    Private Sub ShowSetumei(PI_Row As Integer, PI_Col As Integer)
        Dim strTaniNm As String
        Dim strSretuminan As String
        Dim strTsuuka As String

        ' Row 0 has no previous row, so PI_Row - 1 is never read for it.
        If PI_Row = 0 Then
            strSretuminan = ""
        Else
            strSretuminan = spdMeisai.ActiveSheet.Cells(PI_Row - 1, enmCol.ToSur).Text
        End If

        strTsuuka = spdMeisai.ActiveSheet.Cells(PI_Row, enmCol.ToSur).Text

        strTaniNm = ""

        ' Any tag other than P or K gets the length wording.
        Select Case CStr(cboTnkKbn.SelectedItem.Tag)
            Case "P"
                strTaniNm = "員数"
            Case "K"
                strTaniNm = "重量"
            Case Else
                strTaniNm = "長さ"
        End Select

        Select Case PI_Col
            Case enmCol.HenkoFlg
                '変更フラグ
                lblSetumei.Text = ""
            Case enmCol.DelBtn
                '削除
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case enmCol.ToSur
                '売上数量
                lblSetumei.Text = "【売上" & strTaniNm & "】この単価を採用する" & strTaniNm & "の範囲を設定します"
            Case enmCol.UriTnkNuki
                '売上単価（抜）
                lblSetumei.Text = "【単価】単価を入力します"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

    Private Sub txtCd_Enter(sender As Object, e As EventArgs) Handles txtTokskCd.Enter,
                                                                      txtNounyuCd.Enter,
                                                                      txtHinCd.Enter,
                                                                      cboTnkKbn.Enter,
                                                                      btnKakutei.Enter

        ' The help text is chosen by control name, so renaming a control in the designer stops its
        ' text from appearing.
        Dim targetCtrl As String = DirectCast(sender, Control).Name

        'コントロール毎に細則出力
        Select Case targetCtrl
            Case "txtTokskCd"
                lblSetumei.Text = "【得意先】単価を設定する得意先を指定してください。指定しないこともできます"
            Case "txtNounyuCd"
                lblSetumei.Text = "【納入先】単価を設定する納入先を指定してください。指定しないこともできます"
            Case "txtHinCd"
                lblSetumei.Text = "【商品】単価を設定する商品を指定してください。必須入力です"
            Case "cboTnkKbn"
                lblSetumei.Text = "【単価区分】単価を設定する単価区分を選択してください"
            Case "btnKakutei"
                lblSetumei.Text = "【単価入力へ進む】クリックすると数量別単価を表示します"
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub
    ''' <summary>
    ''' Fキーボタン　Enterイベント　細則更新
    ''' </summary>
    ''' <param name="sender">発生元</param>
    Private Sub btnF5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, _
btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter

        ' The help text is chosen by button name. F7, F8, F9 and F11 have no function on this
        ' screen and show nothing.
        Dim targetBtn As String = CType(sender, Control).Name
        Select Case targetBtn
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して得意先、納入先、商品指定に戻ります"
            Case "btnF7"
                lblSetumei.Text = ""
            Case "btnF8"
                lblSetumei.Text = ""
            Case "btnF9"
                lblSetumei.Text = ""
            Case "btnF10"
                lblSetumei.Text = "【出力】エクセル出力、テキスト出力をします"
            Case "btnF11"
                lblSetumei.Text = ""
            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub
    ''' <summary>
    ''' The editor's keys, including arrow keys it reports through KeyDownArrow, use the same
    ''' navigation as the grid.
    ''' </summary>
    Private Sub txtItiranNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItiranNum.KeyDown, txtItiranNum.KeyDownArrow
        FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>一覧のDialogキー処理をオーバーライドしタブキーを無効化する（独自のタブキー制御を行っているため）</summary>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean

        ' Names are matched by their first nine characters, the length of both prefixes. Tab from
        ' an overlay editor moves to the control after spdMeisai in tab order, so Tab leaves the
        ' grid instead of moving between cells.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or _
           Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then

                Me.SelectNextControl(spdMeisai, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If

        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

    ''' <summary>
    ''' Moves between cells for unmodified navigation keys and returns e.Handled. Each move first
    ''' calls HideEditor, which writes the value back and may re-sort the rows, and then calls
    ''' ShowEditor at the new position. Keys are ignored while a drop-down list is open.
    ''' </summary>
    Private Function FncItiranKeyDown(sender As Object, e As KeyEventArgs) As Boolean
        Dim strMsg As String = ""
        Dim i As Integer

        Try
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Try

            Dim rowPos As Integer
            Dim colPos As Integer

            Select Case e.KeyCode
                ' Enter moves to the cell chosen by SpdComm.SubSearchNextCell from the position
                ' left after the write-back.
                Case Keys.Enter
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        e.Handled = True

                        HideEditor()

                        '次セルへ移動
                        SpdComm.SubSearchNextCell(spdMeisai.ActiveSheet, m_curRow, m_curCol, rowPos, colPos)

                        ShowEditor(rowPos, colPos)

                    End If

                Case Keys.Up
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Up on row 0 is left unhandled, so the control processes the key itself.
                        ' The new row is computed after HideEditor, because a re-sort may have
                        ' moved m_curRow.
                        If m_curRow = 0 Then Exit Try
                        e.Handled = True

                        HideEditor()

                        rowPos = m_curRow - 1
                        colPos = m_curCol

                        ShowEditor(rowPos, colPos)

                    End If

                Case Keys.Down
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Down on the last row, the blank input row, is left unhandled.
                        If m_curRow = spdMeisai.ActiveSheet.RowCount - 1 Then Exit Try
                        e.Handled = True

                        HideEditor()

                        rowPos = m_curRow + 1
                        colPos = m_curCol

                        ShowEditor(rowPos, colPos)

                    End If

                Case Keys.Left
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then Exit Try

                        '計数欄以降では常にコントロール内カーソルを意識する。
                        If TypeOf sender Is Ctl_GcColorText Then
                            ' Left leaves the cell only when the caret is at position 0 with
                            ' nothing selected; otherwise the key moves the caret inside the text.
                            With DirectCast(sender, Ctl_GcColorText)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With

                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        e.Handled = True

                        HideEditor()

                        '行位置は不変
                        rowPos = m_curRow

                        '列位置は不可視列をスキップする
                        colPos = m_curCol
                        ' Hidden columns are skipped. For example, Left from UriTnkNuki (3) goes
                        ' to ToSur (2), while Left from DelBtn (1) finds only the hidden HenkoFlg
                        ' and stays on column 1.
                        For i = m_curCol - 1 To 0 Step -1
                            If spdMeisai.ActiveSheet.Columns(i).Visible Then
                                colPos = i
                                Exit For
                            End If
                        Next

                        ShowEditor(rowPos, colPos)

                    End If

                Case Keys.Right
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = spdMeisai.ActiveSheet.ColumnCount - 1 Then Exit Try

                        '計数欄以降では常にコントロール内カーソルを意識する。
                        If TypeOf sender Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                ' Right leaves the cell only when the caret is after the last
                                ' character with nothing selected.
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With

                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        e.Handled = True

                        HideEditor()

                        '行位置は不変
                        rowPos = m_curRow

                        '列位置は非表示列を含まない
                        colPos = m_curCol
                        ' Hidden columns are skipped. Right from UriTnkNuki (3) finds only the
                        ' hidden Cnter, so the cell stays at column 3.
                        For i = m_curCol + 1 To spdMeisai.ActiveSheet.Columns.Count - 1
                            If spdMeisai.ActiveSheet.Columns(i).Visible Then
                                colPos = i
                                Exit For
                            End If
                        Next

                        ShowEditor(rowPos, colPos)

                    End If

                Case Keys.Home
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then Exit Try

                        '計数欄以降では常にコントロール内カーソルを意識する。
                        If TypeOf sender Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With

                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        e.Handled = True

                        HideEditor()

                        rowPos = m_curRow
                        ' Home jumps to the delete checkbox, the first visible column.
                        colPos = enmCol.DelBtn

                        ShowEditor(rowPos, colPos)

                    End If

                Case Keys.End
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = spdMeisai.ActiveSheet.ColumnCount - 1 Then Exit Try

                        '計数欄以降では常にコントロール内カーソルを意識する。
                        If TypeOf sender Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With

                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        e.Handled = True

                        HideEditor()

                        rowPos = m_curRow
                        ' End jumps to the price, the last visible column.
                        colPos = enmCol.UriTnkNuki

                        ShowEditor(rowPos, colPos)

                    End If

            End Select

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' A handled key has already moved the cell. An unhandled key falls through to the
        ' control's own handling.
        Return e.Handled

    End Function
#End Region

#Region "  ボタン押下処理 "

    ''' <summary>
    ''' Only resets PO_ErrMsg to empty. It is called after a successful save, before the screen
    ''' returns to Init mode.
    ''' </summary>
    Private Sub InitControl(ByRef PO_ErrMsg As String)
        Dim i As Integer

        Try
            PO_ErrMsg = ""

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        End Try
    End Sub


    ''' <summary>
    ''' F5 saves. The editor value is written back first so that the check sees it. The form stays
    ''' disabled through the background save, and bgWorkerKousin_RunWorkerCompleted enables it
    ''' again.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        Dim strMsg As String = ""
        Dim withoutFinalProc As Boolean = False

        Try
            HideEditor()
            lblSetumei.Text = ""

            '更新条件チェック
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' On failure FncErrCheck_Kousin has already shown its message and placed the editor;
            ' this method's Finally enables the form again.
            If FncErrCheck_Kousin() < 0 Then Exit Sub

            ' From here on, the worker's completion handler owns enabling the form, the cursor and
            ' the progress display.
            withoutFinalProc = True

            bgWorkerKousin.RunWorkerAsync()

            Exit Sub

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If withoutFinalProc = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

        End Try
    End Sub
    ''' <summary>
    ''' F6 discards the grid after a confirmation and returns to key entry. The rows stay in the
    ''' hidden grid until the next load sets RowCount to 0.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        Dim strMsg As String = ""

        Try
            HideEditor()

            Dim rslt As DialogResult = MessageBox.Show("表示内容を破棄してよろしいですか？", "数量別売上単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            ' Answering No puts the editor back where it was, or on row 0's quantity cell when
            ' there is no current row.
            If rslt = MsgBoxResult.No Then
                If m_curRow < 0 Then
                    ShowEditor(0, enmCol.ToSur)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If

                Exit Sub
            End If

            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' F7 has no function here; SubChangeMode keeps it out of use in every mode.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

    End Sub
    Protected Overrides Sub SubF8Syori()

    End Sub
    Protected Overrides Sub SubF9Syori()

    End Sub

    ''' <summary>
    ''' F10 opens FRM_M56_002 as a modal dialog. The button shows InUse while the dialog is open and
    ''' is set back to CanUse afterwards, whatever the outcome.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim strMsg As String = ""

        Try
            Dim frm As New FRM_M56_002
            Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
            frm.ShowDialog(Me)
            frm.Dispose()

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
        End Try

    End Sub

    Protected Overrides Sub SubF11Syori()

    End Sub
#End Region

#Region "  検証  "
    ''' <summary>
    ''' Requires a customer code and a product code; the delivery code may be empty. Focus goes to
    ''' the first missing field. Returns 0 when both are present, otherwise -255.
    ''' </summary>
    Private Function FncErrCheck_Key() As Integer
        Dim intRtn As Integer = -255
        Dim strMsg As String = ""

        Try
            If txtTokskCd.Text = "" Then
                MessageBox.Show("得意先を入力して下さい", "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtTokskCd
                Exit Try
            End If

            If txtHinCd.Text = "" Then
                MessageBox.Show("商品を入力して下さい", "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtHinCd
                Exit Try
            End If
            ' Reached only when both codes are present.
            intRtn = 0

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            ' This runs only on failure. On success the form stays disabled until bgWorkerHyoji
            ' finishes loading.
            If intRtn <> 0 Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn
    End Function
    ''' <summary>
    ''' Checks the grid before saving. Unsaved, undeleted rows must have a quantity that no other
    ''' row repeats, and the top-quantity row may not be deleted while other undeleted rows remain.
    ''' Returns 0 when every check passes. On failure the editor is moved to the offending cell and
    ''' the message is shown once.
    ''' </summary>
    Private Function FncErrCheck_Kousin() As Integer
        Dim intRtn As Integer = -255
        Dim strMsg As String = ""
        Dim i As Integer
        Dim rowError As Integer = -1
        Dim colError As Integer = -1
        Dim beforeToSur As Decimal
        Dim currentToSur As Decimal
        Dim lastTorokuToSur As Decimal
        ' Set to 9999999 for P and K, the same top quantity that SpdAddRow and SetSpdCellLock use.
        Dim MinToSur As Decimal
        ' Stays True only while every row without the top quantity is marked for deletion.
        Dim forAdd As Boolean = True
        Dim blnMaxDataExist As Boolean = False

        Try
            '単価区分により入力可と不可を分ける
            Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                Case "P"
                    MinToSur = 9999999
                Case "K"
                    MinToSur = 9999999
            End Select

            With spdMeisai.ActiveSheet

                ' The last row is the blank input row and is not checked. Stopping at RowCount-2
                ' also means row i + 1 always exists for the comparison with the next row.
                For i = 0 To .RowCount - 2                      '削除行を無視する
                    If CBool(.Cells(i, enmCol.DelBtn).Value) = False Then
                        If CInt(.Cells(i, enmCol.Cnter).Value) = -1 Then    '削除行以外で新規に追加された行の場合
                            ' A blank quantity converts to 0, so an unsaved row left without a
                            ' quantity is reported here.
                            If CDec(.Cells(i, enmCol.ToSur).Value) = 0 Then     '売上数量が入力されていなければエラー
                                Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                                    Case "P"
                                        strMsg = "売上員数を入力して下さい。"
                                    Case "K"
                                        strMsg = "売上重量を入力して下さい。"
                                    Case Else
                                        strMsg = "売上長さを入力して下さい。"
                                End Select

                                rowError = i            '入力行をアクティブとする
                                colError = enmCol.ToSur
                                Exit Try
                            End If

                            ' Each earlier row is compared by display text, so two rows that show
                            ' the same formatted value count as a duplicate.
                            For I2 As Integer = 0 To i - 1
                                If .Cells(I2, enmCol.ToSur).Text = .Cells(i, enmCol.ToSur).Text Then

                                    Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                                        Case "P"
                                            strMsg = "売上員数が重複しています"
                                        Case "K"
                                            strMsg = "売上重量が重複しています"
                                        Case Else
                                            strMsg = "売上長さが重複しています"
                                    End Select

                                    rowError = i            '入力行をアクティブとする
                                    colError = enmCol.ToSur
                                    Exit Try
                                End If
                            Next
                            ' The rows are kept sorted by CellUpdateFromEditor, so equal
                            ' quantities end up next to each other, and a duplicate further down
                            ' is found through this comparison with the next row.
                            If .Cells(i + 1, enmCol.ToSur).Text = .Cells(i, enmCol.ToSur).Text Then

                                Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                                    Case "P"
                                        strMsg = "売上員数が重複しています"
                                    Case "K"
                                        strMsg = "売上重量が重複しています"
                                    Case Else
                                        strMsg = "売上長さが重複しています"
                                End Select

                                rowError = i            '入力行をアクティブとする
                                colError = enmCol.ToSur
                                Exit Try

                            End If
                        End If
                    End If

                    ' Only the last row holding the top quantity decides blnMaxDataExist: it is
                    ' True when that row is marked for deletion and False otherwise.
                    If CDec(.Cells(i, enmCol.ToSur).Value) = MinToSur Then
                        If CBool(.Cells(i, enmCol.DelBtn).Value) = True Then
                            blnMaxDataExist = True
                        Else
                            blnMaxDataExist = False
                        End If
                    Else
                        '削除されていないデータが１件でもあればNG
                        If CBool(.Cells(i, enmCol.DelBtn).Value) = False Then
                            forAdd = False
                        End If
                    End If

                Next
                ' Example: rows 100 (kept), 9999999 (marked for deletion) and the blank row give
                ' blnMaxDataExist True and forAdd False, so an error is raised. Marking every row
                ' for deletion keeps forAdd True, so that save is allowed.
                If blnMaxDataExist = True Then
                    If forAdd = False Then
                        strMsg = "最大To数量を登録してください"
                        ' After the For loop, i equals RowCount - 1, the blank input row, so the
                        ' editor is placed on that row's delete column.
                        rowError = i            '入力行をアクティブとする
                        colError = enmCol.DelBtn
                        Exit Try
                    End If
                End If
            End With
            intRtn = 0

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            ' When a position is known, the form is enabled first so that the editor can take
            ' focus. strMsg is then cleared so the message is not shown a second time below.
            If rowError <> -1 And colError <> -1 Then
                '共通エラー解除
                Me.Enabled = True
                Me.ActiveControl = spdMeisai
                ShowEditor(rowError, colError)
                If strMsg = "" Then
                Else
                    MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strMsg = ""
                End If
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function
#End Region

#Region "  データ更新関連  "
    ''' <summary>
    ''' Builds add, update and delete records from every flagged row except the last, blank input
    ''' row, and writes them through SurHinTnkWriteList. Key fields come from the values captured at
    ''' display time. Returns 0 on success and -255 otherwise, after showing any message.
    ''' </summary>
    Private Function KousinTokskHinTnk() As Integer
        Dim strMsg As String = ""
        Dim rowNo As Integer
        Dim workKousinData As New List(Of CLS_M56_SurTnk.gtypSurTnk)
        Dim workKousin As New CLS_M56_SurTnk.gtypSurTnk
        Dim intRtn As Integer = -255

        Try
            With spdMeisai.ActiveSheet
                '追加、修正、削除の対象データをセット
                For rowNo = 0 To .RowCount - 2
                    ' Reset at the start of each row, so no field from the previous row is carried
                    ' over. A row that sets no KousinSiji is skipped by the check that follows.
                    workKousin.Initialize()

                    If CInt(.Cells(rowNo, enmCol.HenkoFlg).Value) = 1 Then
                        ' An unsaved row (Cnter -1) becomes an insert unless it is marked for
                        ' deletion, in which case nothing is written. A saved row becomes a delete
                        ' or an update depending on its checkbox.
                        If CStr(.Cells(rowNo, enmCol.Cnter).Text) = "-1" Then
                            If CBool(.Cells(rowNo, enmCol.DelBtn).Value) = False Then
                                workKousin.KousinSiji = MstDef.defKousin.Add
                            End If
                        Else
                            If CBool(.Cells(rowNo, enmCol.DelBtn).Value) Then
                                workKousin.KousinSiji = MstDef.defKousin.Del
                            Else
                                workKousin.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If
                    End If

                    If workKousin.KousinSiji <> 0 Then
                        workKousin.TOKSK_CD = m_tokskCd
                        workKousin.NOUNYU_CD = m_nounyuCd
                        workKousin.HIN_CD = m_hinCd
                        workKousin.TANKA_KBN = m_tankaKbn
                        workKousin.TO_SUR = CDec(.Cells(rowNo, enmCol.ToSur).Value)
                        workKousin.INPMAN = FK01.gstrInpMan

                        ' Price and Cnter are filled only for inserts and updates. Delete records
                        ' carry only the key fields, TO_SUR and INPMAN.
                        If workKousin.KousinSiji = MstDef.defKousin.Add Or workKousin.KousinSiji = MstDef.defKousin.Upd Then
                            workKousin.URI_TNK_NUKI = CDec(.Cells(rowNo, enmCol.UriTnkNuki).Value)
                            workKousin.CNTER = CInt(.Cells(rowNo, enmCol.Cnter).Value)
                        End If

                        workKousinData.Add(workKousin)
                    End If

                Next
            End With
            ' When no row is flagged the list is empty, the write returns 0 without opening a
            ' transaction, and the save still counts as a success.
            If SurHinTnkWriteList(workKousinData, strMsg) < 0 Then Exit Try
            intRtn = 0

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Applies the records in list order, which is grid order, inside one transaction. Null or
    ''' empty input returns 0 without logging or opening a transaction. Any non-zero result from the
    ''' data class stops the loop and rolls back, and the method returns -255 with PO_ErrMsg from
    ''' that call.
    ''' </summary>
    Private Function SurHinTnkWriteList(ByRef PI_WriteData As List(Of CLS_M56_SurTnk.gtypSurTnk), ByRef PO_ErrMsg As String) As Integer
        Dim i As Integer
        Dim intRtn As Integer
        Dim workKousin As New CLS_M56_SurTnk.gtypSurTnk
        Dim blnIsTrans As Boolean
        Dim intRtn1 As Integer = -255

        Try
            PO_ErrMsg = ""

            If PI_WriteData Is Nothing Then
                intRtn1 = 0
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                intRtn1 = 0
                Exit Try
            End If

            ' The log entry uses the current text box values, which Kakutei mode keeps equal to
            ' the captured key values.
            FK01.FK01_WriteOpeLog("更新", "得意先コード: " & txtTokskCd.Text & ", 商品コード: " & txtHinCd.Text)

            If m_clsSurTnk.m_Com01.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnIsTrans = True

            For i = 0 To PI_WriteData.Count - 1
                workKousin = PI_WriteData.Item(i)

                Select Case workKousin.KousinSiji
                    Case MstDef.defKousin.Del
                        intRtn = m_clsSurTnk.FncDelete(workKousin, False, PO_ErrMsg)
                        ' Example: with records delete, insert, update, a failing insert exits
                        ' here with intRtn1 still -255. Finally then rolls back, so the delete
                        ' already executed is undone as well.
                        If intRtn <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        intRtn = m_clsSurTnk.FncInsert(workKousin, False, PO_ErrMsg)
                        If intRtn <> 0 Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd
                        intRtn = m_clsSurTnk.FncUpdate(workKousin, False, PO_ErrMsg)
                        If intRtn <> 0 Then
                            Exit Try
                        End If
                End Select
            Next

            ' blnIsTrans is cleared right after the commit, so Finally does not roll back a
            ' committed transaction.
            m_clsSurTnk.m_Com01.Commit()
            blnIsTrans = False

            intRtn1 = 0

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            ' The rollback runs on both failure paths, an error code or an exception, as long as
            ' the transaction was started.
            If intRtn1 <> 0 And blnIsTrans = True Then
                m_clsSurTnk.m_Com01.RollBack()
                blnIsTrans = False
            End If
        End Try

        Return intRtn1
    End Function

    ''' <summary>
    ''' Runs the save for the background worker. The grid is read and saved on the UI thread. The
    ''' result is 0 on success and -255 on any failure.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Try
            ' Result starts at -255 as the failure result. An exception is passed on to
            ' RunWorkerCompleted through e.Error.
            e.Result = -255
            Dim intRtn As Integer = -255

            '更新処理
            intRtn = CInt(Me.Invoke(New Func(Of Integer)(AddressOf KousinTokskHinTnk)))
            e.Result = intRtn

        Catch ex As Exception
            ' Rethrowing lets the BackgroundWorker pass the exception to RunWorkerCompleted as
            ' e.Error.
            Throw
        End Try

    End Sub
    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged
    End Sub

    ''' <summary>
    ''' Finishes a save on the UI thread. An exception shows its message and leaves for the top
    ''' screen. A -255 result leaves for the top screen without another message, since
    ''' KousinTokskHinTnk already showed one. Success returns to key entry.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Dim errMsg As String = ""

        Try
            ' e.Result is only read when there is no error, so a failed worker is never unboxed
            ' here.
            If e.Error IsNot Nothing Then
                MessageBox.Show(e.Error.Message, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                FK01.FK01_FncToTopGamenEx(Me.Handle, errMsg)
            ElseIf CInt(e.Result) = -255 Then
                'エラー：トップ画面へ
                FK01.FK01_FncToTopGamenEx(Me.Handle, errMsg)
            Else
                'OK
                InitControl(errMsg)

                '初期化
                SubChangeMode(MyMode.Init)

            End If

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name
        Finally

            ' Enables the form on every path, completing the hand-off from SubF5Syori.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If errMsg <> "" Then
                MessageBox.Show(errMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "  出荷条件表示処理  "
    ''' <summary>
    ''' The confirm button moves from key entry to the price list.
    ''' </summary>
    Private Sub btnKakutei_Click(sender As Object, e As EventArgs) Handles btnKakutei.Click
        SubModeKakutei()

    End Sub

    ''' <summary>
    ''' Checks the keys, captures them and starts the background load. Without either update or
    ''' display permission nothing happens. The form stays disabled until
    ''' bgWorkerHyoji_RunWorkerCompleted finishes building the grid.
    ''' </summary>
    Private Sub SubModeKakutei()
        Dim strMsg As String = ""
        Dim withoutFinalProc As Boolean = False

        Try
            If m_kengenUpd = False And m_kengenHyj = False Then Exit Sub

            lblSetumei.Text = ""

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' On failure FncErrCheck_Key has already enabled the form, so withoutFinalProc stays
            ' False and Finally only repeats the same reset.
            If FncErrCheck_Key() <> 0 Then Exit Sub

            FK01.FK01_WriteOpeLog("検索", "得意先コード: " & txtTokskCd.Text & ", 商品コード: " & txtHinCd.Text)

            ' These captured values drive both the load and the later save. Kakutei mode locks the
            ' text boxes, so the captured values and the boxes cannot drift apart.
            m_tokskCd = txtTokskCd.Text
            m_nounyuCd = txtNounyuCd.Text
            m_hinCd = txtHinCd.Text

            ' The quantity column heading matches the tag: piece count for P, weight for K.
            Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                Case "P"
                    m_tankaKbn = "P"
                    spdMeisai.ActiveSheet.ColumnHeader.Cells(0, enmCol.ToSur).Text = "売上員数"
                Case "K"
                    m_tankaKbn = "K"
                    spdMeisai.ActiveSheet.ColumnHeader.Cells(0, enmCol.ToSur).Text = "売上重量"
            End Select

            ''数量別単価テーブルの該当データを取得し、セットする
            'セットすることにより、EnterCellイベントが発生する（最小行をシーケンシャル検索で原因は不明）
            'この為、ローディング中はEnterCellイベントを発生せず、勝手にデータを編集されるので
            '読込後は一度強制フォーカスを再設定後編集可能にする為、FormShown時にセットしローディング画面は表示しない
            withoutFinalProc = True
            ' Returning straight after starting the worker leaves the form disabled;
            ' withoutFinalProc stops Finally from enabling it.
            bgWorkerHyoji.RunWorkerAsync()
            Exit Sub

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If withoutFinalProc = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the price rows for the captured keys into m_surTnk. e.Result is 0 on success and stays
    ''' -255 on any other outcome, which the completion handler checks.
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            e.Result = -255

            ' The search condition is reset before the keys are set, so no earlier condition
            ' carries over.
            m_clsSurTnk.m_Joken.Initialize()
            m_clsSurTnk.m_Joken.TokskCd = m_tokskCd
            m_clsSurTnk.m_Joken.NounyuCd = m_nounyuCd
            m_clsSurTnk.m_Joken.HinCd = m_hinCd

            Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                Case "P"
                    m_clsSurTnk.m_Joken.TankaKbn = "P"
                Case "K"
                    m_clsSurTnk.m_Joken.TankaKbn = "K"
            End Select

            ' m_surTnk is filled here and read only after the worker completes.
            intRtn = m_clsSurTnk.GetTokskSurTnk(m_surTnk, strMsg)

            Select Case intRtn
                ' A result of 15 is accepted like 0, so the completion handler builds the grid
                ' from whatever m_surTnk holds, which may be no rows.
                Case 0, 15
                    e.Result = 0

                Case Else

            End Select

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged
    End Sub

    ''' <summary>
    ''' Builds the grid from m_surTnk, always appends a blank input row, enables the form and enters
    ''' Kakutei mode. A failed load switches to InitErr and leaves for the top screen.
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        Dim strMsg As String = ""

        Try
            ' The Finally block still enables the form after this early exit.
            If CInt(e.Result) < 0 Then
                Call SubChangeMode(MyMode.InitErr)
                FK01.FK01_FncToTopGamenEx(Me.Handle, strMsg)
                Exit Sub
            End If

            With spdMeisai.ActiveSheet
                ' Setting RowCount to 0 first drops every row and cell style from the previous
                ' display before the new count is applied.
                .RowCount = 0
                .RowCount = m_surTnk.Count

                '使用可能レコードが存在する場合のみスペリングオプション設定
                If .RowCount <> 0 Then
                    '列タイトル列の書式設定
                    '削除欄
                    .Cells(0, enmCol.DelBtn, .RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                    '備考欄
                    .Cells(0, enmCol.ToSur, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                    '売上数量欄（書式設定）
                    Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                        Case "P"
                            .Cells(0, enmCol.ToSur, .RowCount - 1, enmCol.ToSur).StyleName = C_STYLENAME_SUR
                        Case "K"
                            .Cells(0, enmCol.ToSur, .RowCount - 1, enmCol.ToSur).StyleName = C_STYLENAME_JUR
                        Case Else
                    End Select

                    '単価欄（書式設定）
                    .Cells(0, enmCol.UriTnkNuki, .RowCount - 1, enmCol.UriTnkNuki).StyleName = C_STYLENAME_TANKA
                    '売上数量欄（値設定）

                    For i As Integer = 0 To m_surTnk.Count - 1
                        ' Saved rows keep their Cnter, so they are not -1. SetSpdCellLock then
                        ' locks the quantity column over the whole range and keeps only the prices
                        ' editable.
                        .Cells(i, enmCol.ToSur).Value = m_surTnk(i).TO_SUR

                        '単価欄（値設定）
                        .Cells(i, enmCol.UriTnkNuki).Value = m_surTnk(i).URI_TNK_NUKI
                        .Cells(i, enmCol.Cnter).Value = m_surTnk(i).CNTER

                    Next
                    '行色設定
                    If SetSpdCellLock(0, .RowCount - 1, strMsg) < 0 Then
                        Exit Sub
                    End If

                Else
                    '一覧データがない場合の処理
                    If SpdAddRow(True) < 0 Then
                        Exit Sub
                    End If
                    ' With no saved rows, the generated upper-limit row is flagged as changed, so
                    ' saving without edits inserts it. Example for P: row 0 holds 9999999, price
                    ' 0, HenkoFlg 1 and Cnter -1, and row 1 is the blank input row.
                    .RowHeader.Rows(0).BackColor = gcolorChangeRow
                    .Cells(0, enmCol.HenkoFlg).Value = 1

                    Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                        Case "P"
                            ' The quantity is stored as formatted text. Later checks convert it
                            ' back with CDec.
                            .Cells(0, enmCol.ToSur).Value = Format(9999999D, gstrFmtSurSyosuDisp)
                        Case "K"
                            .Cells(0, enmCol.ToSur).Value = Format(9999999D, gstrFmtJurSyosuDisp)
                        Case Else
                            .Cells(0, enmCol.ToSur).Value = Format(999999.99, gstrFmtSunpouSyosuDisp)
                    End Select

                    .Cells(0, enmCol.UriTnkNuki).Value = 0
                    .Cells(0, enmCol.Cnter).Value = -1

                    '行色設定
                    If SetSpdCellLock(0, 0, strMsg) < 0 Then
                        Exit Sub
                    End If
                End If
            End With

            ' The blank input row is always last, which is why the check, save and bulk-delete
            ' loops stop at RowCount - 2.
            If SpdAddRow(False) < 0 Then Exit Sub      '空行を拡張

            ' The form is enabled before the active cell and editor are set, because a disabled
            ' form cannot give focus to them.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            spdMeisai.ActiveSheet.SetActiveCell(0, enmCol.DelBtn)
            spdMeisai.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            grpMeisai.Visible = True

            ' Column 1 is DelBtn, which gets no overlay editor, so focus lands on the grid at row
            ' 0's delete checkbox.
            ShowEditor(0, 1)
            ShowSetumei(0, enmCol.DelBtn)

            ' Locks the key inputs and enables the save and discard buttons.
            SubChangeMode(MyMode.Kakutei)

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally

            ' Runs on every path, including the early exits above, so the form never stays
            ' disabled.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region "得意先"
    ''' <summary>
    ''' Shared by the customer and product boxes. Enter with a code moves to the next control; Enter
    ''' on an empty box opens the lookup as if F4 had been pressed.
    ''' </summary>
    Private Sub txtTokskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTokskCd.KeyDown, txtHinCd.KeyDown
        Dim txt As Ctl_GcCdBox = DirectCast(sender, Ctl_GcCdBox)

        If e.KeyCode = Keys.Enter Then
            If txt.Text <> "" Then
                '入力済の場合は検索をかけずそのまま次コントロールへ
                Me.SelectNextControl(txt, True, True, True, True)
            Else
                txt.ShowSansyo(New KeyEventArgs(Keys.F4))
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a code is picked from the customer or delivery lookup, focus moves to the next
    ''' control.
    ''' </summary>
    Private Sub txtTokskCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtTokskCd.SansyoSelected, txtNounyuCd.SansyoSelected
        Dim txt As Ctl_GcCdBox = DirectCast(sender, Ctl_GcCdBox)
        Me.SelectNextControl(txt, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Entering a customer unlocks the delivery code. Clearing the customer later does not lock it
    ''' again.
    ''' </summary>
    Private Sub txtTokskCd_Validated(sender As Object, e As EventArgs) Handles txtTokskCd.Validated
        Dim strMsg As String = ""

        Try
            If txtTokskCd.Text <> "" Then
                txtNounyuCd.ReadOnly = False
            End If

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

#Region "商品"
    ''' <summary>
    ''' A product picked from the lookup is validated straight away, so the tag and the unit label
    ''' update before focus leaves the box.
    ''' </summary>
    Private Sub txtHinCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtHinCd.SansyoSelected
        txtHinCd_Validated(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Reads the product and applies its TANKA_KBN to the combo and its unit name to the label. An
    ''' empty code is ignored. A failed read clears the code.
    ''' </summary>
    Private Sub txtHinCd_Validated(sender As Object, e As EventArgs) Handles txtHinCd.Validated
        Dim strMsg As String = ""

        Try
            If txtHinCd.Text = "" Then Exit Try

            m_hinInfo.Initialize(False)

            Dim intRtn As Integer = m_clsHin.GetOneHin(txtHinCd.Text, m_hinInfo, strMsg, MstDef.defFindSiyoKbn.All)

            If intRtn <> 0 Then
                txtHinCd.Text = ""
                Exit Try
            End If

            ' Setting SelectedIndex raises cboTnkKbn_SelectedIndexChanged, which sets Label11; the
            ' label assignment after it sets lblTaniNm again. For example, P with an empty
            ' SUR_TANI_NM shows 個当たり, and a non-empty unit name gets 当たり appended. Other TANKA_KBN
            ' values leave the combo and the label as they are.
            If m_hinInfo.TANKA_KBN = "P" Then
                cboTnkKbn.SelectedIndex = 0
                If m_hinInfo.SUR_TANI_NM.Trim = "" Then
                    lblTaniNm.Text = "個当たり"
                Else
                    lblTaniNm.Text = m_hinInfo.SUR_TANI_NM & "当たり"
                End If
            ElseIf m_hinInfo.TANKA_KBN = "K" Then
                cboTnkKbn.SelectedIndex = 1
                lblTaniNm.Text = "ｋｇ当たり"
            End If

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "単価区分"
    Private Sub cboTnkKbn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTnkKbn.SelectedIndexChanged
        ' While SUR_TANI_NM is Nothing, for example before any product has been read, nothing
        ' changes. This also keeps Trim from being called on Nothing.
        If m_hinInfo.SUR_TANI_NM Is Nothing Then
        Else
            Select Case CStr(cboTnkKbn.SelectedItem.Tag)
                Case "P"
                    If m_hinInfo.SUR_TANI_NM.Trim = "" Then
                        lblTaniNm.Text = "個当たり"
                    Else
                        lblTaniNm.Text = m_hinInfo.SUR_TANI_NM & "当たり"
                    End If
                    Label11.Text = "員数単位"
                Case "K"
                    lblTaniNm.Text = "ｋｇ当たり"
                    Label11.Text = "重量単位"
                Case Else
                    lblTaniNm.Text = "ｍ当たり"
                    Label11.Text = "長さ単位"
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Marks every row except the blank input row for deletion. Each row is also flagged as
    ''' changed, so saved rows turn into delete records and unsaved rows are dropped.
    ''' </summary>
    Private Sub btnAllDelete_Click(sender As Object, e As EventArgs) Handles btnAllDelete.Click
        For i As Integer = 0 To spdMeisai.ActiveSheet.RowCount - 2
            spdMeisai.ActiveSheet.Cells(i, enmCol.DelBtn).Value = 1
            SetLineBackColor(i)
        Next
    End Sub
    ''' <summary>
    ''' Clears the delete mark on every row except the blank input row. Each row is flagged as
    ''' changed, so on save every saved row becomes an update record and every unsaved row an
    ''' insert.
    ''' </summary>
    Private Sub btnAllAlive_Click(sender As Object, e As EventArgs) Handles btnAllAlive.Click
        For i As Integer = 0 To spdMeisai.ActiveSheet.RowCount - 2
            spdMeisai.ActiveSheet.Cells(i, enmCol.DelBtn).Value = 0
            SetLineBackColor(i)
        Next
    End Sub
#End Region

#Region "他スプレッドへのデータコピー"
    ''' <summary>
    ''' Sorts the rows by ToSur in ascending order with a bubble sort, moving adjacent rows with
    ''' MoveRow. The form is disabled during the sort and enabled again in Finally.
    ''' </summary>
    Private Sub SortSpread()
        Dim strMsg As String = ""
        Dim targetRow As Integer
        Try
            lblSetumei.Text = ""

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            With spdMeisai.ActiveSheet
                ' A last row with no quantity is the blank input row and stays at the end. For
                ' example, rows 300, 100 and a blank row give targetRow 1, so only the first two
                ' rows are compared.
                If .Cells(.RowCount - 1, enmCol.ToSur).Value Is Nothing Then
                    targetRow = .RowCount - 2
                Else
                    targetRow = .RowCount - 1
                End If

                ' After pass i, the largest i + 1 values have reached the end, so each inner pass
                ' stops i places earlier.
                For i As Integer = 0 To targetRow
                    For i2 As Integer = 0 To targetRow - (1 + i)
                        If CDec(.Cells(i2, enmCol.ToSur).Value) > CDec(.Cells(i2 + 1, enmCol.ToSur).Value) Then
                            .MoveRow(i2, i2 + 1, True)
                        End If
                    Next
                Next
            End With

            Exit Sub

        Catch ex As Exception
            Dim excStack As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & excStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & excStack.GetFrame(0).GetMethod().Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "数量別売上単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region

End Class
