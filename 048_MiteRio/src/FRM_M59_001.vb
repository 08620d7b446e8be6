''' <summary>
''' Lets the user pick a key in cboJigyou, txtKousyuCd, txtKeijouCd, txtTokskRankCd and cboTnkKbn.
''' It loads the matching CLS_M59_KousyuTnk rows into the spdMeisai grid on bgWorkerHyoji, and
''' writes added, changed and deleted rows back on bgWorkerKousin inside one transaction. Grid cells
''' are not edited in place: ShowEditor lays the hidden txtItiranSunpou or txtItiranNum box over the
''' current cell, and HideEditor copies its value back through CellUpdateFromEditor, sharing
''' m_curRow, m_curCol and m_curEditor with the spread events. Each row carries hidden columns
''' HenkoFlg (changed) and Cnter (-1 for rows added on screen, else the loaded CNTER), which
''' KousinTokskHinTnk combines with the DelBtn check to choose Add, Upd or Del. SubModeKakutei
''' copies the key into the m_ key fields before loading, and both workers read those copies rather
''' than the controls.
''' </summary>
Public Class FRM_M59_001
    Inherits FRM_COM01_001

    '=================================================================================================
    '  [定数]
    '=================================================================================================

    Public Enum enmCol
        ''' <summary>
        ''' Column indexes of spdMeisai in display order; SetSpdDefine sets ColumnCount to 8 to
        ''' match these members, so a column added here needs that count raised too. HenkoFlg (0)
        ''' and Cnter (7) are hidden, so ToSunpou_1 is index 2, which is why several callers pass
        ''' column 2 when they mean the first size cell.
        ''' </summary>
        HenkoFlg = 0
        DelBtn
        ToSunpou_1
        ToSunpou_2
        ToSunpou_4
        Tanka
        CutTanka
        Cnter
    End Enum

    ''' <summary>
    ''' Named styles registered once in SetSpdDefine and then applied per row by SpdAddRow and
    ''' bgWorkerHyoji_RunWorkerCompleted; the names only have to be unique within the spread.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_TANKA As String = "styTnk"

    '=================================================================================================
    '  [変数]
    '=================================================================================================

    Dim m_KousyuTnk As New List(Of CLS_M59_KousyuTnk.gtypKousyuTnk)

    ''' <summary>
    ''' Row and column of the cell the floating editor belongs to; ShowEditor sets them and
    ''' CellUpdateFromEditor may move m_curRow after a sort so it keeps pointing at the same record.
    ''' </summary>
    Dim m_curRow As Integer                         '現在の行
    Dim m_curCol As Integer                         '現在の列
    ''' <summary>
    ''' Nothing whenever no editor is laid over the grid; ShowEditor, HideEditor, ResizeEditor and
    ''' spdMeisai_Enter all branch on this, so every path that hides the editor must also reset it.
    ''' </summary>
    Dim m_curEditor As System.Windows.Forms.Control '現在表示中のエディタ
    ''' <summary>
    ''' Set by MouseDown and cleared by the cell events; spdMeisai_Enter reads it to tell a mouse
    ''' click (focus stays on the grid) from keyboard entry (focus goes to the editor).
    ''' </summary>
    Dim m_SpdMouseDownFlg As Boolean = False        'スプレッドに対してマウスイベントが発生したことを示すフラグ

    ''' <summary>
    ''' Last mode passed to SubChangeMode; written there after the buttons have been switched.
    ''' </summary>
    Private m_mode As MyMode
    ''' <summary>
    ''' Key values copied from the controls in SubModeKakutei just before bgWorkerHyoji starts; the
    ''' load filter and every record built by KousinTokskHinTnk use these copies, so a save always
    ''' targets the key that was displayed.
    ''' </summary>
    Dim m_jigyouCd As String            '事業所CD
    Dim m_kousyuCd As String            '鋼種CD
    Dim m_keijouCd As String            '形状CD
    Dim m_TokskRankCd As String         '得意先ランクCD
    Dim m_tankaKbn As String            '単価区分

    ''' <summary>
    ''' Screen states handled by SubChangeMode: InitErr after a failed load, Init for key entry,
    ''' Kakutei for grid editing. Changed has no branch in SubChangeMode and would fall to its
    ''' parameter error.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init
        Kakutei
        Changed
    End Enum

    Private Sub lblHinNm2_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Builds the form: reads permissions, prepares the spread, creates the shared data classes on
    ''' FK01.gcnnMain, and fills the key controls. Any exception is turned into a message and
    ''' DialogResult Abort.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim strErrMsg As String = ""
        Try
            Me.Text = Me.lblFrmTitle.Text

            m_curEditor = Nothing

            ' The three permission flags are stored in MDL_M59_Main and read throughout the form
            ' to lock cells, enable buttons and decide whether an editor is shown at all.
            MDL_M59_Main.m_kengenUpd = FK01.FK01_Kengen_CanExecute(-1)
            MDL_M59_Main.m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1)
            MDL_M59_Main.m_kengenPrn = FK01.FK01_Kengen_CanPrint(-1)

            '規定のコントロールの配置・サイズ・Dock設定
            Me.pnl1.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            Me.spdMeisai.Dock = DockStyle.Fill

            ' When the spread cannot be prepared the constructor stops before the data classes are
            ' created; SetSpdDefine has already shown its own message in that case.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' All four classes share the main connection; m_clsKousyuTnk is the one used for
            ' loading, the transaction and the writes further down.
            MDL_M59_Main.m_clsKousyuTnk = New CLS_M59_KousyuTnk(FK01.gcnnMain)
            MDL_M59_Main.m_clsJigyou = New CLS_M20_Jigyou(FK01.gcnnMain)
            MDL_M59_Main.m_clsKousyu = New CLS_M11_KOUSYU(FK01.gcnnMain)
            MDL_M59_Main.m_clsKeijou = New CLS_M12_KEIJOU(FK01.gcnnMain)

            '定義用項目は非表示にしておく
            Me.txtItiranNum.Visible = False             '売上単価
            Me.txtItiranSunpou.Visible = False          '寸法

            ' Limits mirror the styTnk style so the editor accepts the same range as the cell it
            ' edits: 9 integer digits with FK01.gKetaTANKA_SYOSU_DISP decimals, from 0 to
            ' 999999999.
            With Me.txtItiranNum
                .orgMaxValue = 999999999
                .orgMinValue = 0
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
            End With
            ' Six integer digits and two decimals, from 0 to 999999.99, matching stySunpou;
            ' 999999.99 is also the value SpdAddRow(True) writes and the value that locks a row's
            ' size cells.
            With Me.txtItiranSunpou
                .orgMaxValue = 999999.99D
                .orgMinValue = 0
                .SetInputFields(6, 2, "")
            End With

            ' Fills the business-office combo and then selects the entry matching
            ' FK01.gstrInpJigyou.
            FK04.FK04_SetCombo_Jigyou(False, strErrMsg, Me.cboJigyou)
            FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK01.gstrInpJigyou, True, -1, 0)
            Me.txtKousyuCd.Text = ""
            Me.lblKousyuNm.Text = ""
            Me.txtKeijouCd.Text = ""
            Me.lblKeijouNm.Text = ""
            Me.txtTokskRankCd.Text = ""
            Me.lblTokskRankNm.Text = ""

            ' Each item keeps its code in Tag; "P" and "K" are read back through SelectedItem.Tag
            ' when loading, validating, sorting and saving, and "P" alone shows the ToSunpou_4
            ' column.
            With Me.cboTnkKbn
                .Items.Clear()
                .AddList("員数", "P")
                .AddList("重量", "K")
                .SelectedIndex = 0
            End With

            ' The bulk delete and restore buttons only change DelBtn cells, so they follow the
            ' update permission.
            If Not MDL_M59_Main.m_kengenUpd Then
                Me.btnAllAlive.Enabled = False
                Me.btnAllDelete.Enabled = False
            Else
                Me.btnAllAlive.Enabled = True
                Me.btnAllDelete.Enabled = True
            End If

        Catch ex As Exception
            ' The message names the exception, then the type and method of the current frame, so
            ' the dialog shows where the failure was caught.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            ' The Finally block shows the message for both the caught exception and the combo-fill
            ' error string, and marks the dialog result as Abort.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Registers this program as running, restores the window placement saved by FormClosing, and
    ''' enters key-entry mode.
    ''' </summary>
    Private Sub FRM_M59_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""
        Dim strXmlWk As String = ""

        Try
            '稼働PGであることを明示
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                Exit Sub
            End If

            '共通の項目
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, {"txtItiranNum",
                                                     "txtItiranSunpou",
                                                     "txtTokskCd",
                                                     "txtHinCd"}, True)

            'Xml情報取得
            '─初期化
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strXmlWk) = 0 And strXmlWk <> "" Then
                ' CStr on a FormWindowState gives its number, matching the CStr(CInt(...)) text
                ' written on closing; for example Maximized is stored and compared as "2".
                If strXmlWk = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strXmlWk <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strXmlWk) = 0 And strXmlWk <> "" Then
                        Me.Width = CInt(strXmlWk)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strXmlWk) = 0 And strXmlWk <> "" Then
                        Me.Height = CInt(strXmlWk)
                    End If

                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strXmlWk) = 0 And strXmlWk <> "" Then
                        Me.Top = CInt(strXmlWk)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strXmlWk) = 0 And strXmlWk <> "" Then
                        Me.Left = CInt(strXmlWk)
                    End If

                End If
            End If

            ' Key-entry mode hides the grid and puts focus on cboJigyou.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation while saving is possible, then writes the close log and stores window
    ''' state, size and position for the next Load.
    ''' </summary>
    Private Sub FRM_M59_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' btnF5 is usable only in Kakutei mode with update permission, so the question is asked
        ' only while unsaved grid edits could exist.
        If Me.btnF5.Enabled Then
            Select Case MessageBox.Show("終了してよろしいですか？",
                                        "鋼種形状寸法別単価登録",
                                        MessageBoxButtons.YesNo,
                                        MessageBoxIcon.Question,
                                        MessageBoxDefaultButton.Button2)
                ' MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter cancels
                ' the close and the editor is shown again.
                Case System.Windows.Forms.DialogResult.No
                    e.Cancel = True

                    ' Column 2 is ToSunpou_1; a negative row falls back to the first row,
                    ' otherwise the editor returns to the cell it was on.
                    If m_curRow < 0 Then
                        Call ShowEditor(0, 2)
                    Else
                        Call ShowEditor(m_curRow, m_curCol)
                    End If

                    Exit Sub

            End Select
        End If

        'オペレーションログ書込み
        FK01.FK01_WriteOpeLog("終了", "")

        'xml設定
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
        ' Size and position are saved even when the form is maximized; Load applies them only when
        ' the saved state is neither Maximized nor Minimized.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
    End Sub

    ''' <summary>
    ''' スプレッドの項目定義設定
    ''' </summary>
    ''' <returns>0:正常終了、0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer

        ' Stays -255 unless every step succeeds; each failing style call jumps to Finally, which
        ' shows the message in strErrMsg, and the constructor then stops.
        Dim strErrMsg As String = ""
        Dim intNowRState As Integer = -255

        Try
            ' Sheet behaviour used by the custom editing: single-cell selection with no block
            ' selection, so the current cell is always exactly m_curRow and m_curCol.
            Me.spdMeisai.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            SpdComm.SetFocusIndicator(Me.spdMeisai)
            SpdComm.ChangeInputmap(Me.spdMeisai)

            Me.spdMeisai.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            Me.spdMeisai.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            With Me.spdMeisai.ActiveSheet.Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With

            Me.spdMeisai.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            '//.スタイル
            If SpdComm.AddNamedStyle_CheckBox(Me.spdMeisai,
                                              C_STYLENAME_DELCHK,
                                              strErrMsg,
                                              False,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Every style helper reports failure through a nonzero return and fills strErrMsg,
                ' so leaving the Try here keeps the result at -255.
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(Me.spdMeisai,
                                          C_STYLENAME_TEXT,
                                          strErrMsg,
                                          255,
                                          True,
                                          FarPoint.Win.Spread.CellHorizontalAlignment.Left,
                                          FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            ' Size cells: two decimals, range 0 to 999999.99, right aligned, the same limits as
            ' txtItiranSunpou.
            If SpdComm.AddNamedStyle_Currency(Me.spdMeisai,
                                              C_STYLENAME_SUNPOU,
                                              2,
                                              0,
                                              999999.99,
                                              True,
                                              strErrMsg,
                                              True,
                                              True,
                                              True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Try
            End If
            ' Price cells: FK01.gKetaTANKA_SYOSU_DISP decimals and range 0 to 999999999, the same
            ' limits as txtItiranNum.
            If SpdComm.AddNamedStyle_Currency(Me.spdMeisai,
                                              C_STYLENAME_TANKA,
                                              FK01.gKetaTANKA_SYOSU_DISP,
                                              0,
                                              999999999,
                                              True,
                                              strErrMsg,
                                              True,
                                              True,
                                              True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                Exit Try
            End If

            With Me.spdMeisai.ActiveSheet
                ' Eight columns cover every enmCol member; rows start at zero and are created by
                ' bgWorkerHyoji_RunWorkerCompleted and SpdAddRow.
                .ColumnCount = 8
                .RowCount = 0

                ' The change flag and Cnter are kept in cells so they move with their rows when
                ' CellUpdateFromEditor or SortSpread reorders the sheet.
                .Columns(enmCol.HenkoFlg).Visible = False
                .Columns(enmCol.Cnter).Visible = False

            End With

            intNowRState = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return intNowRState

    End Function

    ''' <summary>
    ''' Sets editability of rows PI_FirstRow to PI_LastRow from the update permission and row
    ''' contents. The Cnter of the first row decides for the whole range, which fits the callers:
    ''' either all loaded rows at once, or a single row. Returns 0 or -255 with PO_ErrMsg filled.
    ''' </summary>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer,
                                    ByVal PI_LastRow As Integer,
                                    ByRef PO_ErrMsg As String) As Integer

        Dim intNowRState As Integer = -255

        Try
            PO_ErrMsg = ""

            ' With update permission the delete check is editable and unlocked, and the size and
            ' price columns start out editable before the narrower rules below remove some.
            If MDL_M59_Main.m_kengenUpd Then
                '//.最左列（行選択欄）
                SpdComm.SetCellState(Me.spdMeisai.ActiveSheet,
                                     PI_FirstRow, enmCol.DelBtn,
                                     PI_LastRow, enmCol.DelBtn,
                                     SpdComm.genmCellState.Editable_Skip)
                Me.spdMeisai.ActiveSheet.Cells(PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn).Locked = False

                '//.2列目以降
                SpdComm.SetCellState(Me.spdMeisai.ActiveSheet,
                                     PI_FirstRow, enmCol.ToSunpou_1,
                                     PI_LastRow, Me.spdMeisai.ActiveSheet.ColumnCount - 1,
                                     SpdComm.genmCellState.Editable_NoSkip)

                '既存行の場合は寸法項目を入力不能にする
                If Me.spdMeisai.ActiveSheet.Cells(PI_FirstRow, enmCol.Cnter).Text <> "-1" Then
                    ' Rows loaded from the table (Cnter not "-1") keep their sizes fixed, since
                    ' KousinTokskHinTnk sends those size values with Upd and Del; only prices and
                    ' the delete check stay editable.
                    SpdComm.SetCellState(Me.spdMeisai.ActiveSheet,
                                         PI_FirstRow, enmCol.ToSunpou_1,
                                         PI_LastRow, enmCol.ToSunpou_4,
                                         SpdComm.genmCellState.UnEditable_Skip)
                End If

            End If

            '編集不可設定
            If Not MDL_M59_Main.m_kengenUpd Then

                ' Without update permission the delete check is locked and the size and price
                ' columns made uneditable, so SetEditor never finds an editable cell.
                For iRow As Integer = PI_FirstRow To Me.spdMeisai.ActiveSheet.RowCount - 1

                    '最左列（行選択欄）は入力不能
                    Me.spdMeisai.ActiveSheet.Cells(PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn).Locked = True

                    '入力可能列は編集不可
                    SpdComm.SetCellState(Me.spdMeisai.ActiveSheet,
                                         iRow, enmCol.ToSunpou_1,
                                         iRow, enmCol.CutTanka,
                                         SpdComm.genmCellState.UnEditable_Skip)

                Next iRow

            Else
                ' A row whose ToSunpou_1 is 999999.99 also gets its size cells locked, even when
                ' it was added on screen. For example, the row SpdAddRow(True) creates with all
                ' sizes at 999999.99 can only have its prices changed.
                For iRow As Integer = PI_FirstRow To PI_LastRow
                    '寸法が999999.99の時は999999.99の寸法項目は入力不能にする
                    If CDbl(CDec(Me.spdMeisai.ActiveSheet.Cells(iRow, enmCol.ToSunpou_1).Value)) = 999999.99 Then
                        SpdComm.SetCellState(Me.spdMeisai.ActiveSheet,
                                             iRow, enmCol.ToSunpou_1,
                                             iRow, enmCol.ToSunpou_4,
                                             SpdComm.genmCellState.UnEditable_Skip)
                    End If

                Next iRow
            End If

            intNowRState = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        End Try

        Return intNowRState

    End Function

    ''' <summary>
    ''' モードに応じて画面編集可否を切り替える
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Applies one MyMode to the key controls, the grid group and the function buttons, then
        ' records it in m_mode; an unknown mode produces a parameter error message.
        Dim strErrMsg As String = ""

        Try
            Select Case PI_Mode
                ' Load failure: the main panel is hidden and F5 to F11 are disabled, leaving only
                ' what the base form keeps usable.
                Case MyMode.InitErr
                    '••••••••••
                    'エラー終了
                    '••••••••••
                    Me.pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Key entry: grid hidden and key controls writable. F10 follows the print
                ' permission and all other function keys stay off.
                Case MyMode.Init
                    '••••••••
                    'キー入力
                    '••••••••
                    Me.grpKey.Visible = True
                    Me.grpMeisai.Visible = False

                    Me.cboJigyou.ReadOnly = False            '事業所CD（開始）
                    Me.txtKousyuCd.ReadOnly = False         '鋼種CD
                    Me.txtKeijouCd.ReadOnly = False         '形状CD
                    Me.txtTokskRankCd.ReadOnly = False      '得意先ランクCD
                    Me.cboTnkKbn.ReadOnly = False           '単価区分
                    If MDL_M59_Main.m_kengenHyj Or MDL_M59_Main.m_kengenUpd Then
                        Me.btnKakutei.Enabled = True       '確定
                    Else
                        Me.btnKakutei.Enabled = True       '確定
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If MDL_M59_Main.m_kengenPrn Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = cboJigyou

                ' Grid editing: the key controls are locked so they cannot drift from the copies
                ' in m_jigyouCd and the other key fields. F5 saving follows the update permission
                ' and F6 always allows returning to key entry.
                Case MyMode.Kakutei
                    '••••••••
                    '一覧表示
                    '••••••••

                    Me.cboJigyou.ReadOnly = True            '事業所CD（開始）
                    Me.txtKousyuCd.ReadOnly = True         '鋼種CD
                    Me.txtKeijouCd.ReadOnly = True         '形状CD
                    Me.txtTokskRankCd.ReadOnly = True      '得意先ランクCD
                    Me.cboTnkKbn.ReadOnly = True           '単価区分
                    Me.btnKakutei.Enabled = False       '確定

                    If MDL_M59_Main.m_kengenUpd Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If MDL_M59_Main.m_kengenPrn Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Any other value, including MyMode.Changed, only builds an error message shown by
                ' Finally.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"

            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

#Region "スプレッドイベント"

    ''' <summary>
    ''' スプレッドのボタンがクリックされたときの処理
    ''' </summary>
    Private Sub spdMeisai_ButtonClicked(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMeisai.ButtonClicked

        ' Fires for the DelBtn check box; SetLineBackColor marks the row changed and locks or
        ' unlocks it according to the new check state.
        Call SetLineBackColor(e.Row)

    End Sub

    ''' <summary>
    ''' スプレッドの列幅を変更した際に再配置する処理
    ''' </summary>
    Private Sub spdMeisai_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMeisai.ColumnWidthChanged
        ' Column and row size changes move the current cell, so the editor is laid over it again.
        Call ResizeEditor()
    End Sub

    ''' <summary>
    ''' スプレッドの行幅を変更した際に再配置する処理
    ''' </summary>
    Private Sub spdMeisai_RowHeightChanged(sender As Object, e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMeisai.RowHeightChanged
        Call ResizeEditor()
    End Sub

    ''' <summary>
    ''' スプレッドのフォーカスが有った場合（タブ移動等）
    ''' </summary>
    Private Sub spdMeisai_Enter(sender As Object, e As EventArgs) Handles spdMeisai.Enter
        ' Keyboard entry into the grid passes focus straight to a visible, enabled editor; after a
        ' mouse click focus stays on the grid so the click lands on its cell. The flag is cleared
        ' either way.
        If m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing AndAlso
                m_curEditor.Visible AndAlso
                m_curEditor.Enabled Then

                Me.ActiveControl = m_curEditor
            End If
        End If
        m_SpdMouseDownFlg = False

        ' Refreshes the help label for the remembered cell, since other controls overwrite
        ' lblSetumei while they have focus.
        Call ShowSetumei(m_curRow, m_curCol)
    End Sub

    ''' <summary>
    ''' スプレッドのセルに入った時に編集項目を入れる
    ''' </summary>
    Private Sub spdMeisai_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMeisai.EnterCell
        ' Every cell entry, by mouse or keyboard, opens the editor for the new cell.
        m_SpdMouseDownFlg = False
        Call ShowEditor(e.Row, e.Column)
    End Sub

    ''' <summary>
    ''' キーが押された場合の処理
    ''' </summary>
    Private Sub spdMeisai_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMeisai.KeyDown
        ' Keys pressed while the grid itself has focus use the same navigation as keys pressed
        ' inside an editor.
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' スプレッドのセルを離れた時（エディタの値をスプレッドに設定する）
    ''' </summary>
    Private Sub spdMeisai_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMeisai.LeaveCell
        ' Leaving a cell commits the editor value into it and hides the editor before the next
        ' cell is entered.
        m_SpdMouseDownFlg = False
        Call HideEditor()
    End Sub

    ''' <summary>
    ''' 列が左に移動したら隠す
    ''' </summary>
    Private Sub spdMeisai_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMeisai.LeftChange
        ' Horizontal scrolling only moves the editor when the current column scrolls, that is when
        ' it is not one of the frozen columns.
        If Not m_curEditor Is Nothing AndAlso m_curCol >= Me.spdMeisai.ActiveSheet.FrozenColumnCount Then
            Call ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' スプレッドのフォーカスがあたる直前に発生
    ''' </summary>
    Private Sub spdMeisai_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMeisai.MouseDown
        ' Raised before Enter, so spdMeisai_Enter can see that the grid was entered by mouse.
        m_SpdMouseDownFlg = True
    End Sub


    ''' <summary>
    ''' 行が上に移動したら隠す
    ''' </summary>
    Private Sub spdMeisai_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMeisai.TopChange
        ' Vertical scrolling only moves the editor when the current row is not one of the frozen
        ' rows.
        If Not m_curEditor Is Nothing AndAlso m_curRow >= Me.spdMeisai.ActiveSheet.FrozenRowCount Then
            Call ResizeEditor()
        End If
    End Sub

#End Region

#Region "セル編集制御"

    ''' <summary>
    ''' エディタを表示する
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' Makes (PI_Row, PI_Col) current, scrolls it into view and, with update permission and an
        ' editable cell, fills and places the matching editor over it. Any failure is shown as a
        ' message, and focus ends on the editor if one is shown, otherwise on the grid.
        Dim strErrMsg As String = ""

        Try
            ' Out-of-range coordinates are ignored, for example row 0 when the sheet has no rows,
            ' so callers may pass m_curRow plus or minus one without checking.
            If PI_Row < 0 Or Me.spdMeisai.ActiveSheet.RowCount <= PI_Row Or
                PI_Col < 0 Or Me.spdMeisai.ActiveSheet.ColumnCount <= PI_Col Then
                Exit Sub
            End If

            '上段と同じ行は区分に変化ないため再表示の必要なし
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                ' The help label is rewritten only when the cell actually changes; the editor is
                ' still rebuilt for the same cell.
                m_curCol = PI_Col
                m_curRow = PI_Row

                Call ShowSetumei(PI_Row, PI_Col)
            End If

            'エディタ無し状態にしておく
            m_curEditor = Nothing

            'セルが選択されていない場合（スプレッドにフォーカスがない場合）
            Me.spdMeisai.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            Me.spdMeisai.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest,
                                        FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ' Without update permission the cell is only selected and no editor is shown, so
            ' nothing can be typed into the grid.
            If Not MDL_M59_Main.m_kengenUpd Then
                Exit Sub
            End If

            ' SetEditor sets m_curEditor from the column and the cell state; Nothing means the
            ' cell is read-only or has no editor.
            Call SetEditor()
            If m_curEditor Is Nothing Then Exit Sub

            '値の設定
            If TypeOf m_curEditor Is Ctl_GcColorCombo Then
            ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then
                ' An empty cell gives the number editor no value rather than zero, so the editor
                ' stays blank instead of showing 0.
                If Me.spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Text = "" Then
                    DirectCast(m_curEditor, Ctl_GcColorNum).Value = Nothing
                Else
                    ' The number editor receives the cell's stored value, not its formatted text,
                    ' so separators or decimal formatting in the display do not reach the editor.
                    DirectCast(m_curEditor, Ctl_GcColorNum).Value = CDec(Me.spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Value)
                End If
            Else
                ' Editors other than the number editor take the cell's displayed text.
                m_curEditor.Text = Me.spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            Dim rectWk As Rectangle = SpdComm.GetCellRectangle(Me.spdMeisai, Me.spdMeisai.ActiveSheet, PI_Row, PI_Col)

            'エディタ配置
            m_curEditor.Top = rectWk.Top + 4
            ' The editor sits 4 pixels inside the cell rectangle returned by
            ' SpdComm.GetCellRectangle, so the grid lines stay visible around it.
            m_curEditor.Left = rectWk.Left + 4
            m_curEditor.Width = rectWk.Width - 4
            m_curEditor.Height = rectWk.Height - 4

            ' BringToFront keeps the editor above the spread, which fills the form through Dock
            ' Fill.
            m_curEditor.BringToFront()
            m_curEditor.Show()
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Runs even after an early exit, which is what returns focus to the grid for read-only
            ' cells and for users without update permission.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = Me.spdMeisai
            End If

        End Try

    End Sub

    ''' <summary>
    ''' エディタの配置等を再設定する
    ''' </summary>
    Private Sub ResizeEditor()
        ' Recomputes where the current cell is after a scroll or resize and hides, rebuilds or
        ' only moves the editor to match.
        Dim rectWk As Rectangle = SpdComm.GetCellRectangle(Me.spdMeisai,
                                                           Me.spdMeisai.ActiveSheet,
                                                           m_curRow,
                                                           m_curCol)

        ' A rectangle at or left of/above the origin is taken to mean the cell is scrolled out of
        ' view, and the editor is hidden, which also commits its value.
        If rectWk.Left <= 0 Or rectWk.Top <= 0 Then
            '非表示
            Call HideEditor()
        ElseIf m_curEditor Is Nothing Then
            '表示、編集可能に応じてエディタ設定とエディタ値設定し直し
            Call ShowEditor(m_curRow, m_curCol)
        Else
            'エディタが表示されていればサイズのみ設定し直す
            m_curEditor.Top = rectWk.Top + 2
            m_curEditor.Left = rectWk.Left + 2
            m_curEditor.Width = rectWk.Width - 4
            m_curEditor.Height = rectWk.Height - 4
        End If

    End Sub

    ''' <summary>
    ''' エディタ配置、Dataty
    ''' </summary>
    Private Sub SetEditor()

        ' Chooses the floating editor for m_curCol, or Nothing for cells that are not editable or
        ' have no editor.
        If Not SpdComm.GetCellState_Editable(Me.spdMeisai.ActiveSheet, m_curRow, m_curCol) Then
            '入力不可の場合は何もしない
            m_curEditor = Nothing 'エディタ無し状態にしておく
            Exit Sub
        End If

        ' Both size columns and the length column share txtItiranSunpou; both price columns share
        ' txtItiranNum. DelBtn and the hidden columns fall to Case Else.
        Select Case m_curCol
            Case enmCol.ToSunpou_1,
                enmCol.ToSunpou_2,
                enmCol.ToSunpou_4
                ' Limits are set again on each use so the editor matches the column's style even
                ' if something changed them after the constructor.
                With Me.txtItiranSunpou
                    .orgMaxValue = 999999.99D
                    .orgMinValue = 0
                    .SetInputFields(6, 2, "")
                End With
                m_curEditor = Me.txtItiranSunpou

            Case enmCol.Tanka,
                enmCol.CutTanka
                With Me.txtItiranNum
                    .orgMaxValue = 999999999
                    .orgMinValue = 0
                    .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
                End With
                m_curEditor = Me.txtItiranNum

            Case Else
                m_curEditor = Nothing 'エディタ無し状態にしておく
        End Select

    End Sub

    ''' <summary>
    ''' 選択行のエディタを隠す
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        ' Commits and hides the current editor and clears m_curEditor. The grid takes focus in
        ' every case; PI_SpdFocus only controls whether focus is set a second time after Hide.
        Dim strErrMsg As String = ""

        Try
            'エディタが無ければ何もしない
            If m_curEditor Is Nothing Then Exit Sub

            ' The value is copied into the cell before anything else, so a later sort or row
            ' search in CellUpdateFromEditor sees the new value.
            Call CellUpdateFromEditor()

            Me.ActiveControl = Me.spdMeisai '一旦スプレッドにフォーカスを移さないとエディタに再度入れない

            m_curEditor.Hide()

            If PI_SpdFocus Then
                Me.ActiveControl = Me.spdMeisai
            End If

            ' Clearing the reference is what lets ShowEditor, ResizeEditor and spdMeisai_Enter
            ' know no editor is displayed.
            m_curEditor = Nothing

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' エディタの値をセルにセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()

        ' Copies the editor's text into the current cell when it differs, marks the row changed,
        ' and after a size edit may sort the rows, append a blank row and move m_curRow to follow
        ' the edited record.
        Dim strErrMsg As String = ""
        Dim blnChangeFl As Boolean = False

        Try
            If m_curEditor Is Nothing Then
                Exit Sub
            Else
                'エディタの値が確定していない場合、確定している状態にする
                Me.ActiveControl = Me.txtDummy
                ' Moving focus to txtDummy and back forces the editor to finish its pending input
                ' before its Text is read.
                Me.ActiveControl = m_curEditor
            End If

            With Me.spdMeisai.ActiveSheet

                ' For a combo editor the code from the selected item's Tag is kept in the column
                ' to the left and the shown text in the current column; a change is detected by
                ' comparing the code.
                If TypeOf m_curEditor Is Ctl_GcColorCombo Then
                    Dim cboWk As Ctl_GcColorCombo = DirectCast(m_curEditor, Ctl_GcColorCombo)

                    If .Cells(m_curRow, m_curCol - 1).Text <> CStr(cboWk.SelectedItem.Tag) Then
                        blnChangeFl = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        .Cells(m_curRow, m_curCol - 1).Text = CStr(cboWk.SelectedItem.Tag)
                    End If

                ElseIf TypeOf m_curEditor Is Ctl_GcColorNum Then

                    ' Commas are removed from the cell text before comparing, so a cell showing
                    ' 1,234 and an editor holding 1234 count as unchanged and the row is not
                    ' marked.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        blnChangeFl = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                Else
                    ' Plain text compares trimmed values, so only leading or trailing spaces never
                    ' mark a row as changed.
                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                        blnChangeFl = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                End If

                ' HenkoFlg set to 1 is what KousinTokskHinTnk later uses to choose rows to write;
                ' the row header colour shows the same state.
                If blnChangeFl Then
                    .Cells(m_curRow, enmCol.HenkoFlg).Value = 1
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                    ' Only a changed cell reaches this Select, so re-entering the same value never
                    ' sorts rows or adds a blank row.
                    Select Case m_curCol
                        ' A ToSunpou_1 edit alone neither sorts nor adds a row; the row moves only
                        ' once ToSunpou_2, or ToSunpou_4 for "P", is committed.
                        Case enmCol.ToSunpou_1
                        Case enmCol.ToSunpou_2
                            ' When the price kind is not "P" the length column is hidden, so
                            ' ToSunpou_2 is the last size entered and the row is sorted into place
                            ' now.
                            If Not CStr(Me.cboTnkKbn.SelectedItem.Tag) = "P" Then
                                ' The three sizes are read before sorting because the sort moves
                                ' the row and m_curRow no longer points at it afterwards.
                                Dim decToSunpou_2 As Decimal = CDec(.Cells(m_curRow, enmCol.ToSunpou_2).Value)
                                Dim decKeySunpou_1 As Decimal = CDec(.Cells(m_curRow, enmCol.ToSunpou_1).Value)
                                Dim decKeySunpou_4 As Decimal = CDec(.Cells(m_curRow, enmCol.ToSunpou_4).Value)

                                ' Sorts the whole sheet ascending by ToSunpou_1, then ToSunpou_2,
                                ' then ToSunpou_4. Hidden HenkoFlg and Cnter cells move with their
                                ' rows, so each record keeps its change flag and its new or loaded
                                ' state.
                                .SortRange(0, 0, .RowCount, .ColumnCount, True,
                                           New FarPoint.Win.Spread.SortInfo(enmCol.ToSunpou_1, True),
                                           New FarPoint.Win.Spread.SortInfo(enmCol.ToSunpou_2, True),
                                           New FarPoint.Win.Spread.SortInfo(enmCol.ToSunpou_4, True))

                                ' The test uses the row's index from before the sort: when the
                                ' edited row was the bottom blank row, a fresh blank row is
                                ' appended so there is always one to type into.
                                If m_curRow = Me.spdMeisai.ActiveSheet.RowCount - 1 Then
                                    '//.新規行追加
                                    Call SpdAddRow(False)
                                End If

                                ' The row is found again by value, matching size 1, size 2 and
                                ' length together.
                                For iRow As Integer = 0 To Me.spdMeisai.ActiveSheet.RowCount - 1
                                    If decToSunpou_2 = CDec(.Cells(iRow, enmCol.ToSunpou_2).Value) AndAlso
                                        decKeySunpou_1 = CDec(.Cells(iRow, enmCol.ToSunpou_1).Value) AndAlso
                                        decKeySunpou_4 = CDec(.Cells(iRow, enmCol.ToSunpou_4).Value) Then
                                        m_curRow = iRow
                                        Exit For
                                    End If
                                Next

                                ' Row header colours are redrawn from HenkoFlg for every row,
                                ' because the sort moves cell values while the header colours stay
                                ' with their positions.
                                For i As Integer = 0 To Me.spdMeisai.ActiveSheet.RowCount - 1
                                    If CInt(.Cells(i, enmCol.HenkoFlg).Value) = 1 Then
                                        .RowHeader.Rows(i).BackColor = FK01.gcolorChangeRow
                                    Else
                                        .RowHeader.Rows(i).BackColor = FK01.gcolorLabelBack
                                    End If
                                Next
                            Else
                                ' For "P" no sort happens here; only an edit on the bottom row
                                ' appends a new blank row. An edit elsewhere leaves the Try, which
                                ' skips nothing else.
                                If Not m_curRow = Me.spdMeisai.ActiveSheet.RowCount - 1 Then
                                    Exit Try
                                End If
                                '//.新規行追加
                                Call SpdAddRow(False)
                            End If
                        ' With price kind "P", ToSunpou_4 is the last size typed, so this edit
                        ' sorts the row into place using the same three keys as the ToSunpou_2
                        ' case.
                        Case enmCol.ToSunpou_4
                            'ToSunpou_4列の行を移動させるためにソート
                            Dim decToSunpou_4 As Decimal = CDec(.Cells(m_curRow, enmCol.ToSunpou_4).Value)
                            Dim decKeySunpou_1 As Decimal = CDec(.Cells(m_curRow, enmCol.ToSunpou_1).Value)
                            Dim decKeySunpou_2 As Decimal = CDec(.Cells(m_curRow, enmCol.ToSunpou_2).Value)

                            ' Same sort order as the ToSunpou_2 case: ToSunpou_1, then ToSunpou_2,
                            ' then ToSunpou_4, all ascending.
                            .SortRange(0, 0, .RowCount, .ColumnCount, True,
                                       New FarPoint.Win.Spread.SortInfo(enmCol.ToSunpou_1, True),
                                       New FarPoint.Win.Spread.SortInfo(enmCol.ToSunpou_2, True),
                                       New FarPoint.Win.Spread.SortInfo(enmCol.ToSunpou_4, True))

                            ' As above, the bottom-row test uses the pre-sort index so a blank
                            ' input row is appended after the blank row has been filled.
                            If m_curRow = Me.spdMeisai.ActiveSheet.RowCount - 1 Then
                                '//.新規行追加
                                Call SpdAddRow(False)
                            End If

                            ' As with size 2, the row is found again by size 1, size 2 and
                            ' length together.
                            For j As Integer = 0 To Me.spdMeisai.ActiveSheet.RowCount - 1
                                If decToSunpou_4 = CDec(.Cells(j, enmCol.ToSunpou_4).Value) AndAlso
                                    decKeySunpou_1 = CDec(.Cells(j, enmCol.ToSunpou_1).Value) AndAlso
                                    decKeySunpou_2 = CDec(.Cells(j, enmCol.ToSunpou_2).Value) Then
                                    m_curRow = j
                                    Exit For
                                End If
                            Next

                            ' Header colours are rebuilt from HenkoFlg after the sort, as in the
                            ' ToSunpou_2 case.
                            For i As Integer = 0 To Me.spdMeisai.ActiveSheet.RowCount - 1
                                If CInt(.Cells(i, enmCol.HenkoFlg).Value) = 1 Then
                                    .RowHeader.Rows(i).BackColor = FK01.gcolorChangeRow
                                Else
                                    .RowHeader.Rows(i).BackColor = FK01.gcolorLabelBack
                                End If
                            Next


                        ' The price value is converted to Decimal, so a cell value CDec cannot
                        ' convert raises here and is reported by the Catch.
                        Case enmCol.Tanka
                            Dim decTanka As Decimal = CDec(.Cells(m_curRow, enmCol.Tanka).Value)


                        Case enmCol.CutTanka
                            Dim decCutTanka As Decimal = CDec(.Cells(m_curRow, enmCol.CutTanka).Value)


                        Case Else
                    End Select

                End If
            End With

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' 行を追加する
    ''' </summary>
    ''' <param name="PI_IsJogen">寸法を上限値（999999.99）で設定する場合True</param>
    ''' <returns>0:正常終了、0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function SpdAddRow(ByVal PI_IsJogen As Boolean) As Integer

        ' Appends one row at the bottom, styles it, marks it as added on screen with Cnter -1, and
        ' applies SetSpdCellLock. Without update permission nothing is added and 0 is returned, so
        ' callers may call it unconditionally.
        Dim strErrMsg As String = ""
        Dim intNowRState As Integer = -255

        Try
            If Not MDL_M59_Main.m_kengenUpd Then
                intNowRState = 0
                Exit Try
            End If

            '行追加
            With Me.spdMeisai.ActiveSheet
                ' Rows are always added at the end; the blank input row is therefore the last row,
                ' which FncErrCheck_Kousin, CellUpdateFromEditor and SortSpread depend on.
                .AddRows(.RowCount, 1)
                Dim iRow As Integer = .RowCount - 1

                ' The text style goes on first across all data columns; the size and price styles
                ' then overwrite their own ranges, leaving the text style only on the hidden Cnter
                ' column.
                .Cells(iRow, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                .Cells(iRow, enmCol.ToSunpou_1, iRow, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(iRow, enmCol.ToSunpou_1, iRow, enmCol.ToSunpou_4).StyleName = C_STYLENAME_SUNPOU
                .Cells(iRow, enmCol.Tanka, iRow, enmCol.CutTanka).StyleName = C_STYLENAME_TANKA

                ' PI_IsJogen True fills all three sizes with 999999.99, the upper limit;
                ' SetSpdCellLock then locks those size cells because ToSunpou_1 equals that limit.
                If PI_IsJogen Then
                    .Cells(iRow, enmCol.ToSunpou_1).Value = 999999.99
                    .Cells(iRow, enmCol.ToSunpou_2).Value = 999999.99
                    .Cells(iRow, enmCol.ToSunpou_4).Value = 999999.99
                End If

                ' Prices start at 0 so CDec and the save code never meet an empty price on a new
                ' row.
                .Cells(iRow, enmCol.Tanka, iRow, enmCol.CutTanka).Value = 0
                ' -1 is what marks the row as added on screen: SetSpdCellLock keeps its sizes
                ' editable and KousinTokskHinTnk turns it into an Add.
                .Cells(iRow, enmCol.Cnter).Value = -1
                '編集不可処理
                If SetSpdCellLock(iRow, iRow, strErrMsg) < 0 Then
                    Exit Try
                End If
            End With

            intNowRState = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return intNowRState

    End Function

    ''' <summary>
    ''' 行の背景色を変更し、削除状態と変更の管理を行う
    ''' </summary>
    ''' <param name="PI_Row">行インデックス</param>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)

        ' Called after the delete check changes, for one row or for each row from the bulk
        ' buttons. The row is always marked changed, even if the box returned to its old state, so
        ' it will be considered when saving.
        Dim strMsg As String = ""

        Try
            With Me.spdMeisai.ActiveSheet
                ' Both the header colour and HenkoFlg are set before the check state is read, so
                ' restoring a row still leaves it flagged as changed.
                .RowHeader.Rows(PI_Row).BackColor = FK01.gcolorChangeRow
                .Cells(PI_Row, enmCol.HenkoFlg).Value = "1"

                ' A checked row has its size and price cells made uneditable and grey; an
                ' unchecked row gets the normal rules back through SetSpdCellLock.
                If CBool(.Cells(PI_Row, enmCol.DelBtn).Value) Then
                    '削除行の場合、編集不可処理とする
                    SpdComm.SetCellState(Me.spdMeisai.ActiveSheet,
                                         PI_Row, enmCol.ToSunpou_1,
                                         PI_Row, .ColumnCount - 1,
                                         SpdComm.genmCellState.UnEditable_Skip)

                    .Cells(PI_Row, enmCol.ToSunpou_1, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                Else
                    '編集可処理
                    If SetSpdCellLock(PI_Row, PI_Row, strMsg) < 0 Then
                        Exit Try
                    End If
                End If
            End With

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 選択されているセルの説明を表示する
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Fills lblSetumei with the help text for the column; PI_Row is not used, so every row of
        ' a column shows the same text.
        Select Case PI_Col
            '--------------------
            '変更FLは見せない　
            '--------------------
            Case enmCol.DelBtn

                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case enmCol.ToSunpou_1
                lblSetumei.Text = "【To寸法１】単価を設定する寸法１の範囲を指定してください"
            Case enmCol.ToSunpou_2
                lblSetumei.Text = "【To寸法２】単価を設定する寸法２の範囲を指定してください"
            Case enmCol.ToSunpou_4
                lblSetumei.Text = "【長さ】単価を設定する長さの範囲を指定してください"
            Case enmCol.Tanka
                lblSetumei.Text = "【売上単価】この寸法の売上単価を設定してください"
            Case enmCol.CutTanka

                lblSetumei.Text = "【切断単価】この寸法の切断単価を設定してください　商品単価を含めずに登録します"


            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' コントロールがフォーカスを得た場合
    ''' </summary>
    Private Sub txtCd_Enter(sender As Object, e As EventArgs) Handles _
                                                        cboJigyou.Enter,
                                                        txtKousyuCd.Enter,
                                                        txtKeijouCd.Enter,
                                                        txtTokskRankCd.Enter,
                                                        cboTnkKbn.Enter,
                                                        btnKakutei.Enter
        ' Help texts for the key controls; the control name picks the text, so renaming a control
        ' means updating its Case here.
        Select Case DirectCast(sender, Control).Name
            Case "cboJigyou" : lblSetumei.Text = "【得意先事業所】単価を設定する事業所を指定してください。必須入力です"
            Case "txtKousyuCd" : lblSetumei.Text = "【鋼種】単価を設定する鋼種を指定してください。必須入力です"
            Case "txtKeijouCd" : lblSetumei.Text = "【形状】単価を設定する形状を指定してください。必須入力です"
            Case "txtTokskRankCd" : lblSetumei.Text = "【得意先ランク】単価を設定する得意先ランクを指定してください。"
            Case "cboTnkKbn" : lblSetumei.Text = "【単価区分】単価を設定する単価区分を選択してください"
            Case "btnKakutei" : lblSetumei.Text = "【単価入力へ進む】クリックすると数量別単価を表示します"
            Case Else : lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Help texts for the function buttons; F7, F8, F9 and F11 have no function on this form and
    ''' clear the label.
    ''' </summary>
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles _
                                                            btnF5.Enter, _
                                                            btnF6.Enter, _
                                                            btnF7.Enter, _
                                                            btnF8.Enter, _
                                                            btnF9.Enter, _
                                                            btnF10.Enter, _
                                                            btnF11.Enter, _
                                                            btnF12.Enter

        '//. マウスが乗った時に説明分を表示
        Select Case DirectCast(sender, Control).Name
            Case "btnF5" : lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6" : lblSetumei.Text = "【取消】入力内容を破棄して事業所・鋼種・形状・得意先ランク・単価区分指定へ戻ります"
            Case "btnF7" : lblSetumei.Text = ""
            Case "btnF8" : lblSetumei.Text = ""
            Case "btnF9" : lblSetumei.Text = ""
            Case "btnF10" : lblSetumei.Text = "【出力】エクセル出力、テキスト出力をします"
            Case "btnF11" : lblSetumei.Text = ""
            Case "btnF12" : lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else : lblSetumei.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' キーイベント-検索用
    ''' </summary>
    Private Sub txtItiran_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItiranNum.KeyDown, txtItiranNum.KeyDownArrow,
                                                                                 txtItiranSunpou.KeyDown, txtItiranSunpou.KeyDownArrow
        ' Key presses inside either floating editor go through the same navigation as key presses
        ' on the grid.
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' Takes Tab away from the grid's own handling while a floating editor has focus, so Tab leaves
    ''' the grid instead of moving between cells.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

        ' The first 9 characters pick out the editor controls: names beginning "txtItiran" or
        ' "cboItiran". The check reads ActiveControl.Name, so it depends on a control being
        ' active.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or
           Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            '一覧の場合
            If keyData = Keys.Tab Then
                '継承元を呼ばずにここで処理する
                Me.SelectNextControl(Me.spdMeisai, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)

        End If

    End Function

    ''' <summary>
    ''' 一覧のキーイベント処理本体
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, e As KeyEventArgs) As Boolean

        ' Moves the floating editor with Enter, the arrow keys, Home and End when no modifier is
        ' held, returning True when the key was handled. Left, Right, Home and End only leave the
        ' cell when the caret is already at the matching edge of the text with nothing selected.
        Dim strErrMsg As String = ""

        Try
            ' While a drop-down list is open the keys belong to that list, so no cell movement
            ' happens.
            If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then
                Select Case e.KeyCode
                    ' Enter commits the cell and moves to the cell that SpdComm.SubSearchNextCell
                    ' picks after the current one.
                    Case Keys.Enter
                        If Not e.Control AndAlso
                            Not e.Alt AndAlso
                            Not e.Shift Then

                            e.Handled = True

                            Call HideEditor()

                            Dim curRow As Integer
                            Dim curCol As Integer
                            ' The next cell is looked up from m_curRow and m_curCol after
                            ' HideEditor, which may already have moved m_curRow to the sorted
                            ' position of the edited row.
                            SpdComm.SubSearchNextCell(Me.spdMeisai.ActiveSheet, m_curRow, m_curCol, curRow, curCol)

                            Call ShowEditor(curRow, curCol)

                        End If


                    ' Up moves one row while keeping the column; on the first row the key is left
                    ' to the control.
                    Case Keys.Up
                        If Not e.Control AndAlso
                            Not e.Alt AndAlso
                            Not e.Shift Then
                            If m_curRow = 0 Then
                                '最上行の場合何もしない
                            Else
                                e.Handled = True

                                Call HideEditor()

                                Call ShowEditor(m_curRow - 1, m_curCol)

                            End If
                        End If


                    ' Down moves one row while keeping the column; on the bottom row, usually the
                    ' blank input row, nothing happens.
                    Case Keys.Down
                        If Not e.Control AndAlso
                            Not e.Alt AndAlso
                            Not e.Shift Then
                            If m_curRow = Me.spdMeisai.ActiveSheet.RowCount - 1 Then
                                '最下行の場合何もしない
                            Else
                                e.Handled = True

                                Call HideEditor()

                                Call ShowEditor(m_curRow + 1, m_curCol)

                            End If
                        End If


                    ' Left moves to the nearest visible column to the left, skipping hidden
                    ' HenkoFlg and, for price kinds other than "P", hidden ToSunpou_4.
                    Case Keys.Left
                        If Not e.Control AndAlso
                            Not e.Alt AndAlso
                            Not e.Shift Then
                            If m_curCol = 0 Then
                                '最左行の場合何もしない
                            Else
                                ' Inside a text or number editor the caret must be at position 0
                                ' with no selection; otherwise the key only moves the caret within
                                ' the text.
                                If TypeOf sender Is Ctl_GcColorText Then
                                    With DirectCast(sender, Ctl_GcColorText)
                                        If .SelectionStart = 0 And
                                            .SelectionLength = 0 Then
                                            '先頭ならは行移動
                                        Else
                                            Exit Try
                                        End If
                                    End With
                                ElseIf TypeOf sender Is Ctl_GcColorNum Then
                                    '半角表示の場合
                                    With DirectCast(sender, Ctl_GcColorNum)
                                        If .SelectionStart = 0 And
                                            .SelectionLength = 0 Then
                                            '先頭なら行移動
                                        Else
                                            Exit Try
                                        End If
                                    End With
                                End If

                                e.Handled = True

                                Call HideEditor()


                                Dim curRow As Integer = m_curRow
                                Dim curCol As Integer = m_curCol
                                ' Searches leftwards for a visible column; if none is found curCol
                                ' stays on the current column and ShowEditor simply reopens the
                                ' same cell.
                                For iCol As Integer = m_curCol - 1 To 0 Step -1
                                    If Me.spdMeisai.ActiveSheet.Columns(iCol).Visible Then
                                        curCol = iCol
                                        Exit For
                                    End If
                                Next

                                Call ShowEditor(curRow, curCol)

                            End If
                        End If

                    ' Right moves to the nearest visible column to the right, under the same caret
                    ' rule as Left but checked at the end of the text.
                    Case Keys.Right
                        If Not e.Control AndAlso
                            Not e.Alt AndAlso
                            Not e.Shift Then
                            If m_curCol = Me.spdMeisai.ActiveSheet.ColumnCount - 1 Then
                                '最右列の場合何もしない
                            Else
                                If TypeOf sender Is Ctl_GcColorText Then
                                    With DirectCast(sender, Ctl_GcColorText)
                                        If .SelectionStart = .Text.Length And
                                            .SelectionLength = 0 Then
                                            '右端なら行移動
                                        Else
                                            Exit Try
                                        End If
                                    End With
                                    '半角表示の場合
                                ElseIf TypeOf sender Is Ctl_GcColorNum Then
                                    With DirectCast(sender, Ctl_GcColorNum)
                                        If .SelectionStart = .Text.Length And
                                            .SelectionLength = 0 Then
                                            '右端なら行移動
                                        Else
                                            Exit Try
                                        End If
                                    End With
                                End If

                                e.Handled = True

                                Call HideEditor()

                                Dim curRow As Integer = m_curRow
                                Dim curCol As Integer = m_curCol
                                ' Searching rightwards skips hidden columns. From CutTanka only
                                ' the hidden Cnter column follows, so curCol stays put and the
                                ' editor reopens on the same cell.
                                For iCol As Integer = m_curCol + 1 To Me.spdMeisai.ActiveSheet.Columns.Count - 1
                                    If Me.spdMeisai.ActiveSheet.Columns(iCol).Visible Then
                                        curCol = iCol
                                        Exit For
                                    End If
                                Next

                                Call ShowEditor(curRow, curCol)

                            End If
                        End If

                    ' Home under the caret-at-start rule jumps to column 1, the DelBtn check of
                    ' the same row.
                    Case Keys.Home
                        If Not e.Control AndAlso
                            Not e.Alt AndAlso
                            Not e.Shift Then
                            If m_curCol = 0 Then
                                '最左列の場合何もしない
                            Else
                                If TypeOf sender Is Ctl_GcColorText Then
                                    With DirectCast(sender, Ctl_GcColorText)
                                        If .SelectionStart = 0 And
                                            .SelectionLength = 0 Then
                                            '先頭ならは行移動
                                        Else
                                            Exit Try
                                        End If
                                    End With
                                ElseIf TypeOf sender Is Ctl_GcColorNum Then
                                    ''半角表示の場合
                                    With DirectCast(sender, Ctl_GcColorNum)
                                        If .SelectionStart = 0 And
                                            .SelectionLength = 0 Then
                                            '先頭なら行移動
                                        Else
                                            Exit Try
                                        End If
                                    End With
                                End If

                                e.Handled = True

                                Call HideEditor()

                                ' Column 1 is DelBtn, which has no floating editor, so ShowEditor
                                ' only selects it.
                                Call ShowEditor(m_curRow, 1)

                            End If
                        End If


                    ' End under the caret-at-end rule jumps to CutTanka, the last visible data
                    ' column.
                    Case Keys.End
                        If Not e.Control AndAlso
                            Not e.Alt AndAlso
                            Not e.Shift Then
                            If m_curCol = Me.spdMeisai.ActiveSheet.ColumnCount - 1 Then
                                '最終行の場合何もしない
                            Else
                                If TypeOf sender Is Ctl_GcColorText Then
                                    With DirectCast(sender, Ctl_GcColorText)
                                        If .SelectionStart = .Text.Length And
                                            .SelectionLength = 0 Then
                                            '右端なら行移動
                                        Else
                                            Exit Try
                                        End If
                                    End With
                                ElseIf TypeOf sender Is Ctl_GcColorNum Then
                                    '半角表示の場合
                                    With DirectCast(sender, Ctl_GcColorNum)
                                        If .SelectionStart = .Text.Length And
                                            .SelectionLength = 0 Then
                                            '右端なら行移動
                                        Else
                                            Exit Try
                                        End If
                                    End With
                                End If

                                e.Handled = True

                                Call HideEditor()

                                Call ShowEditor(m_curRow, enmCol.CutTanka)

                            End If
                        End If

                End Select
            End If

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' Returns whether the key was consumed; the grid and editor handlers ignore this value,
        ' and e.Handled itself is what stops the default key action.
        Return e.Handled

    End Function

    ''' <summary>
    ''' 画面に入力された情報を削除する
    ''' </summary>
    Private Sub InitControl(ByRef PO_ErrMsg As String)

        ' Only clears PO_ErrMsg; the grid is reset later by SubChangeMode and the next load.
        Try
            PO_ErrMsg = ""
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        End Try

    End Sub

    ''' <summary>
    ''' F5押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF5Syori()

        ' F5 save: commits the open editor, locks the form, validates, and starts bgWorkerKousin.
        ' bgWorkerKousin_RunWorkerCompleted unlocks the form after saving.
        Dim strErrMsg As String = ""
        Dim blnFinishFl As Boolean = False

        Try
            '//.編集中のセルをコミット
            HideEditor() '[Main]

            Me.lblSetumei.Text = ""

            ' The form is disabled before validation; every path that does not start the worker
            ' must enable it again.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()

            '//.入力チェック
            If FncErrCheck_Kousin() < 0 Then
                ' FncErrCheck_Kousin has already shown its message and moved to the faulty cell;
                ' the Finally below enables the form again because blnFinishFl is still False.
                Exit Sub
            End If

            ' Set before starting the worker so the Finally leaves the form disabled while the
            ' save runs in the background.
            blnFinishFl = True
            Me.bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Any path that did not reach the worker, a validation failure or an exception,
            ' restores the form, cursor and progress animation here.
            If Not blnFinishFl Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Me.Ani_ProgressRev1.EndDsp()
            End If
        End Try

        '//処理の終了
    End Sub

    ''' <summary>
    ''' F6押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF6Syori()

        ' F6 discard: commits the open editor, asks for confirmation, and on Yes returns to key
        ' entry without saving.
        Dim strErrMsg As String = ""

        Try
            '//.編集中のセルをコミット
            Me.HideEditor()

            ' HideEditor runs before the question, so a No answer reopens the editor on the cell
            ' where editing stopped.
            If MessageBox.Show("表示内容を破棄してよろしいですか？",
                              "鋼種形状寸法別単価登録",
                              MessageBoxButtons.YesNo,
                              MessageBoxIcon.Question,
                              MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                ' A negative row falls back to the first row's ToSunpou_1 cell (column 2), as in
                ' FormClosing.
                If m_curRow < 0 Then
                    Call ShowEditor(0, 2)
                Else
                    Call ShowEditor(m_curRow, m_curCol)
                End If

                Exit Sub
            End If
            ' Init mode hides the grid and unlocks the key controls; unsaved grid rows stay in the
            ' sheet until the next load replaces them.
            Call SubChangeMode(MyMode.Init)


        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F7押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF7Syori()
    End Sub

    ''' <summary>
    ''' F8押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF8Syori()
    End Sub

    ''' <summary>
    ''' F9押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' F10押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF10Syori()

        ' F10 opens FRM_M59_002 modally; the F10 button shows as in use while that form is open.
        Dim strErrMsg As String = ""

        Try

            Dim frmSyori As New FRM_M59_002()

            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
            frmSyori.ShowDialog(Me)
            frmSyori.Dispose()


        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Runs even when opening the form fails, so F10 is never left in the in-use state.
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)

        End Try

    End Sub

    ''' <summary>
    ''' F11押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF11Syori()
    End Sub


    ''' <summary>
    ''' キー入力条件エラーチェック
    ''' (共通)
    ''' </summary>
    ''' <returns>0:正常終了、0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck_Key() As Integer

        ' Checks that the office, the code in txtKousyuCd and the code in txtKeijouCd are filled;
        ' txtTokskRankCd and cboTnkKbn are not checked. Returns 0 or -255 and moves focus to the
        ' first empty control.
        Dim strErrMsg As String = ""
        Dim intNowRState As Integer = -255

        Try
            ' Each check shows its own message and leaves the Try with the result still -255, so
            ' only the first empty control is reported.
            If Trim(cboJigyou.Text) = "" Then
                MessageBox.Show("事業所を入力してください", "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.ActiveControl = cboJigyou
                Exit Try
            End If

            If Trim(txtKousyuCd.Text) = "" Then
                MessageBox.Show("鋼種を入力して下さい", "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.ActiveControl = txtKousyuCd
                Exit Try
            End If

            If Trim(txtKeijouCd.Text) = "" Then
                MessageBox.Show("形状を入力して下さい", "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.ActiveControl = txtKeijouCd
                Exit Try
            End If

            intNowRState = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            ' On failure this function enables the form again itself, because SubModeKakutei
            ' disabled it before calling and only re-enables on its own exceptions.
            If intNowRState <> 0 Then
                Enabled = True
                Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return intNowRState

    End Function

    ''' <summary>
    ''' 更新前エラーチェック
    ''' </summary>
    ''' <returns>0:正常終了、0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck_Kousin() As Integer
        ' Validates the grid before saving and returns 0 or -255. New, not-deleted rows need
        ' ToSunpou_1, and ToSunpou_4 too for "P", and must not duplicate the sizes of any earlier
        ' row or the row below. Failures put the editor on the faulty cell and show the message.
        Dim strErrMsg As String = ""
        Dim iRow As Integer
        Dim iKey As Integer = -1
        Dim jKey As Integer = -1
        Dim intNowRState As Integer = -255

        ' blnTourokuFl turns False when any row not marked for deletion has some size other than
        ' 999999.99. blnSaigoFl follows the last row whose three sizes are all 999999.99: True
        ' when that row is marked for deletion, False otherwise.
        Dim blnTourokuFl As Boolean = True
        Dim blnSaigoFl As Boolean = False '最大寸法を含む

        Try
            With Me.spdMeisai.ActiveSheet

                ' The bottom row is the blank input row appended after every load. It is
                ' checked only when it has been changed, and the iRow + 1 comparison below is
                ' skipped for it.
                For iRow = 0 To Me.spdMeisai.ActiveSheet.RowCount - 1
                    ' Because of this exit, an unchanged bottom row is never checked and never
                    ' counted in the 999999.99 flags below.
                    If iRow = .RowCount - 1 AndAlso CInt(.Cells(iRow, enmCol.HenkoFlg).Value) <> 1 Then Exit For
                    ' Rows marked for deletion skip every input check, so bulk delete can never
                    ' fail on empty or repeated sizes.
                    If (Not CBool(.Cells(iRow, enmCol.DelBtn).Value)) Then
                        ' Only rows added on screen (Cnter -1) are checked; loaded rows have
                        ' locked sizes and are taken as valid.
                        If CInt(.Cells(iRow, enmCol.Cnter).Value) = -1 Then

                            '//. To寸法１の入力チェック
                            If CDec(.Cells(iRow, enmCol.ToSunpou_1).Value) = 0 Then
                                ' A zero or empty ToSunpou_1 is reported on that cell; CDec of an
                                ' empty cell gives 0, so both cases are caught by the same test.
                                strErrMsg = "寸法１を入力して下さい。"
                                iKey = iRow
                                jKey = enmCol.ToSunpou_1
                                Exit Try
                            End If

                            '員数の場合長さの入力チェックする
                            If CStr(Me.cboTnkKbn.SelectedItem.Tag) = "P" Then
                                ' The length only needs checking for "P", because for other kinds
                                ' the column is hidden and the save writes 999999.99 for it.
                                If CDec(.Cells(iRow, enmCol.ToSunpou_4).Value) = 0 Then
                                    '//. 長さの入力チェック
                                    strErrMsg = "長さを入力して下さい。"
                                    iKey = iRow
                                    jKey = enmCol.ToSunpou_4
                                    Exit Try
                                End If
                            End If

                            '//. 重複行無しチェック
                            For iSyarouHukubyo As Integer = 0 To iRow - 1
                                ' Compares the row with every earlier row on all three sizes,
                                ' deleted rows included. For example, a new row (50, 10, 0) after
                                ' a loaded row (50, 10, 0) is reported at the new row's
                                ' ToSunpou_1.
                                If CDec(.Cells(iSyarouHukubyo, enmCol.ToSunpou_1).Value) = CDec(.Cells(iRow, enmCol.ToSunpou_1).Value) AndAlso
                                    CDec(.Cells(iSyarouHukubyo, enmCol.ToSunpou_2).Value) = CDec(.Cells(iRow, enmCol.ToSunpou_2).Value) AndAlso
                                    CDec(.Cells(iSyarouHukubyo, enmCol.ToSunpou_4).Value) = CDec(.Cells(iRow, enmCol.ToSunpou_4).Value) Then

                                    strErrMsg = "寸法が重複しています"
                                    iKey = iRow
                                    jKey = enmCol.ToSunpou_1
                                    Exit Try

                                End If
                            Next iSyarouHukubyo

                            ' The earlier-row loop cannot see a later duplicate, so the next row
                            ' is also compared; the bottom row has no next row and is skipped.
                            If iRow < .RowCount - 1 AndAlso (CDec(.Cells(iRow + 1, enmCol.ToSunpou_1).Value) = CDec(.Cells(iRow, enmCol.ToSunpou_1).Value) AndAlso
                            CDec(.Cells(iRow + 1, enmCol.ToSunpou_2).Value) = CDec(.Cells(iRow, enmCol.ToSunpou_2).Value) AndAlso
                            CDec(.Cells(iRow + 1, enmCol.ToSunpou_4).Value) = CDec(.Cells(iRow, enmCol.ToSunpou_4).Value)) Then

                                strErrMsg = "寸法が重複しています"
                                iKey = iRow
                                jKey = enmCol.ToSunpou_1
                                Exit Try

                            End If

                        End If
                    End If

                    '//.最大寸法を含まなければ登録しない
                    If CDbl(CDec(.Cells(iRow, enmCol.ToSunpou_1).Value)) = 999999.99 AndAlso
                        CDbl(CDec(.Cells(iRow, enmCol.ToSunpou_2).Value)) = 999999.99 AndAlso
                        CDbl(CDec(.Cells(iRow, enmCol.ToSunpou_4).Value)) = 999999.99 Then
                        ' Only the last row with all three sizes at 999999.99 decides blnSaigoFl,
                        ' since each such row overwrites it.
                        If (CBool(.Cells(iRow, enmCol.DelBtn).Value)) Then
                            blnSaigoFl = True
                        Else
                            blnSaigoFl = False
                        End If
                    Else
                        ' A single row kept with any smaller size is enough to clear blnTourokuFl.
                        If Not CBool(.Cells(iRow, enmCol.DelBtn).Value) Then
                            '//.登録する行が999999.99でない場合
                            blnTourokuFl = False
                        End If
                    End If
                Next iRow

                '//. 最大寸法チェック
                If blnSaigoFl Then
                    ' The error needs both flags: the last all-999999.99 row is marked for
                    ' deletion and some other kept row has a smaller size. The message is tied to
                    ' the bottom row's delete cell.
                    If Not blnTourokuFl Then
                        strErrMsg = "最大寸法を登録してください"
                        ' Focus goes to the delete cell of the bottom row.
                        iKey = .RowCount - 1
                        jKey = enmCol.DelBtn
                        Exit Try
                    End If
                End If

            End With

            intNowRState = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().Name
        Finally

            ' Validation errors with a known cell are shown after the form is enabled and the
            ' editor placed on that cell; the message is then cleared so the block below does not
            ' show it twice.
            If iKey <> -1 And jKey <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = Me.spdMeisai
                Call ShowEditor(iKey, jKey)
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録",
                                             MessageBoxButtons.OK,
                                             MessageBoxIcon.Warning)
                    strErrMsg = ""
                End If
            End If

            ' Messages without a cell, such as a caught exception, are shown here without moving
            ' focus.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

        Return intNowRState

    End Function

    ''' <summary>
    ''' 鋼種単価P更新処理
    ''' </summary>
    ''' <returns></returns>
    Private Function KousinTokskHinTnk() As Integer

        ' Builds one CLS_M59_KousyuTnk.gtypKousyuTnk per changed row, using the key captured in
        ' SubModeKakutei, and passes the list to SurHinTnkWriteList. Returns 0 on success and -255
        ' otherwise, showing any message itself. It runs on bgWorkerKousin's thread.
        Dim strErrMsg As String = ""
        Dim iKey As Integer
        Dim lstWkKousyuTnk As New List(Of CLS_M59_KousyuTnk.gtypKousyuTnk)
        Dim wkKousyuTnk As New CLS_M59_KousyuTnk.gtypKousyuTnk
        Dim intNowRState As Integer = -255

        Try
            With Me.spdMeisai.ActiveSheet

                For iKey = 0 To .RowCount - 1
                    ' The record is initialized at the start of each row; the KousinSiji test
                    ' below then skips rows for which no instruction was chosen.
                    wkKousyuTnk.Initialize()

                    ' Only rows with HenkoFlg 1 get an instruction. A row added on screen and then
                    ' checked for deletion gets none, so it never reaches the table.
                    If CInt(.Cells(iKey, enmCol.HenkoFlg).Value) = 1 Then
                        If .Cells(iKey, enmCol.Cnter).Text = "-1" Then
                            If Not CBool(.Cells(iKey, enmCol.DelBtn).Value) Then
                                '追加
                                wkKousyuTnk.KousinSiji = MstDef.defKousin.Add
                            End If
                        Else
                            If CBool(.Cells(iKey, enmCol.DelBtn).Value) Then
                                '削除
                                wkKousyuTnk.KousinSiji = MstDef.defKousin.Del
                            Else
                                '更新
                                wkKousyuTnk.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If
                    End If

                    ' Unchanged rows and deleted new rows are skipped here before any key or value
                    ' is filled.
                    If wkKousyuTnk.KousinSiji = 0 Then Continue For

                    ' The key comes from the fields captured when the grid was loaded, not from
                    ' the controls, which are read-only in Kakutei mode.
                    wkKousyuTnk.JIGYOU_CD = m_jigyouCd
                    wkKousyuTnk.KOUSYU_CD = m_kousyuCd
                    wkKousyuTnk.KEIJOU_CD = m_keijouCd
                    wkKousyuTnk.TOKSK_RANK_CD = m_TokskRankCd
                    wkKousyuTnk.TANKA_KBN = m_tankaKbn

                    wkKousyuTnk.TO_SUNPOU_1 = CDec(.Cells(iKey, enmCol.ToSunpou_1).Value)
                    wkKousyuTnk.TO_SUNPOU_2 = CDec(.Cells(iKey, enmCol.ToSunpou_2).Value)
                    ' For kinds other than "P" the length column is hidden and always saved as
                    ' 999999.99, so the three-size key stays complete.
                    If m_tankaKbn = "P" Then
                        wkKousyuTnk.TO_SUNPOU_4 = CDec(.Cells(iKey, enmCol.ToSunpou_4).Value)
                    Else
                        wkKousyuTnk.TO_SUNPOU_4 = 999999.99D
                    End If

                    ' Prices, the input user and CNTER are filled only for Add and Upd; a Del
                    ' carries just the key and sizes. For new rows CNTER is the -1 set by
                    ' SpdAddRow.
                    If wkKousyuTnk.KousinSiji = MstDef.defKousin.Add Or
                        wkKousyuTnk.KousinSiji = MstDef.defKousin.Upd Then
                        wkKousyuTnk.TANKA = CDec(.Cells(iKey, enmCol.Tanka).Value)
                        wkKousyuTnk.CUT_TANKA = CDec(.Cells(iKey, enmCol.CutTanka).Value)
                        wkKousyuTnk.INPMAN = FK01.gstrInpMan
                        wkKousyuTnk.CNTER = CInt(.Cells(iKey, enmCol.Cnter).Value)
                    End If

                    lstWkKousyuTnk.Add(wkKousyuTnk)

                Next

            End With

            ' A failed write leaves the result at -255; the message returned in strErrMsg is shown
            ' by the Finally.
            If SurHinTnkWriteList(lstWkKousyuTnk, strErrMsg) < 0 Then
                Exit Try
            End If

            intNowRState = 0

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return intNowRState

    End Function

    ''' <summary>
    ''' 商品_単価テーブルの更新用リストの内容でDB更新
    ''' </summary>
    ''' <param name="PI_WriteData"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function SurHinTnkWriteList(ByRef PI_WriteData As List(Of CLS_M59_KousyuTnk.gtypKousyuTnk),
                                   ByRef PO_ErrMsg As String) As Integer

        ' Writes every record in PI_WriteData in one transaction, choosing FncDelete, FncInsert or
        ' FncUpdate by KousinSiji, commits, then calls FncDeleteAll. Returns 0 or -255 with
        ' PO_ErrMsg filled, and rolls back any open transaction on failure.
        Dim intNowRState As Integer = -255
        Dim blnTransStart As Boolean

        Try
            PO_ErrMsg = ""

            ' Nothing to write counts as success and opens no transaction, so saving with no
            ' changed rows still returns 0.
            If PI_WriteData Is Nothing Then
                intNowRState = 0
                Exit Try
            End If
            If PI_WriteData.Count = 0 Then
                intNowRState = 0
                Exit Try
            End If

            ' BeginTrans and Commit are called on m_Com01 of the same shared class that performs
            ' the writes.
            If MDL_M59_Main.m_clsKousyuTnk.m_Com01.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTransStart = True

            'オペレーションログ書込み
            FK01.FK01_WriteOpeLog("更新", "事業所: " & Me.cboJigyou.Text & ", " &
                                                      "鋼種コード: " & Me.txtKousyuCd.Text & ", " &
                                                      "形状コード: " & Me.txtKeijouCd.Text & ", " &
                                                      "単価区分: " & Me.cboTnkKbn.Text)

            ' Records are written in list order, which is grid row order; the first failing write
            ' leaves the loop and the Finally rolls everything back.
            For i As Integer = 0 To PI_WriteData.Count - 1
                Dim pData As CLS_M59_KousyuTnk.gtypKousyuTnk = PI_WriteData(i)

                Select Case pData.KousinSiji
                    Case MstDef.defKousin.Del
                        If MDL_M59_Main.m_clsKousyuTnk.FncDelete(pData, False, PO_ErrMsg) <> 0 Then Exit Try
                    Case MstDef.defKousin.Add
                        If MDL_M59_Main.m_clsKousyuTnk.FncInsert(pData, False, PO_ErrMsg) <> 0 Then Exit Try
                    Case MstDef.defKousin.Upd
                        If MDL_M59_Main.m_clsKousyuTnk.FncUpdate(pData, False, PO_ErrMsg) <> 0 Then Exit Try

                End Select

            Next

            ' blnTransStart is cleared only after a successful commit, so the Finally rolls back
            ' for every failure before this point.
            If MDL_M59_Main.m_clsKousyuTnk.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            blnTransStart = False

            ' FncDeleteAll runs after the commit and outside the transaction, so a failure here
            ' returns -255 but cannot undo the rows already committed.
            If MDL_M59_Main.m_clsKousyuTnk.FncDeleteAll(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            intNowRState = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            ' Uses And rather than AndAlso; both operands are plain Booleans, so the result is the
            ' same.
            If intNowRState <> 0 And blnTransStart Then
                MDL_M59_Main.m_clsKousyuTnk.m_Com01.RollBack()
                blnTransStart = False
            End If
        End Try

        Return intNowRState

    End Function

    ''' <summary>
    ''' Runs the save on the worker thread and passes KousinTokskHinTnk's return value out through
    ''' e.Result.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Try
            ' Preset as the failure result. An exception from KousinTokskHinTnk is passed on to
            ' RunWorkerCompleted through e.Error.
            e.Result = -255

            Dim intRtn As Integer = -255

            intRtn = KousinTokskHinTnk()

            e.Result = intRtn

        Catch ex As Exception
            ' Rethrowing hands the exception to bgWorkerKousin_RunWorkerCompleted as e.Error
            ' instead of ending the thread silently.
            Throw
        End Try
    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after saving: success returns to key entry, while an exception or a
    ''' -255 result shows the error and calls FK01.FK01_FncToTopGamenEx. The form is enabled again
    ''' in every case.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted

        Dim strErrMsg As String = ""

        Try
            ' e.Result must not be read when e.Error is set, so the error case is tested first.
            If e.Error IsNot Nothing Then
                MessageBox.Show(e.Error.Message, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                FK01.FK01_FncToTopGamenEx(Me.Handle, strErrMsg)
            ElseIf CInt(e.Result) = -255 Then
                ' A -255 result has already had its message shown by KousinTokskHinTnk, so this
                ' path only hands over to FK01.FK01_FncToTopGamenEx.
                FK01.FK01_FncToTopGamenEx(Me.Handle, strErrMsg)
            Else
                '画面入力初期化
                Call InitControl(strErrMsg)
                '再検索
                Call SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            ' This is where the form disabled by SubF5Syori is enabled again, in the success,
            ' failure and exception cases alike.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The button is disabled in Kakutei mode, so loading can only start from key entry.
    ''' </summary>
    Private Sub btnKakutei_Click(sender As Object, e As EventArgs) Handles btnKakutei.Click
        Call SubModeKakutei()
    End Sub

    ''' <summary>
    ''' 確定モードに移行する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeKakutei()

        ' Starts loading the grid: checks permission and the key, writes the search log, copies
        ' the key into the m_ fields and starts bgWorkerHyoji. The form stays disabled until
        ' bgWorkerHyoji_RunWorkerCompleted.
        Dim strErrMsg As String = ""
        Dim blnFinishFl As Boolean = False

        Try
            ' With neither update nor view permission the click does nothing, not even a message.
            If Not MDL_M59_Main.m_kengenUpd And Not MDL_M59_Main.m_kengenHyj Then
                Exit Sub
            End If

            Me.lblSetumei.Text = ""

            ' Disabling the form here stops key edits and button clicks while the background load
            ' runs.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()

            ' FncErrCheck_Key re-enables the form only when a check fails, so the form stays
            ' disabled while the display worker runs.
            If FncErrCheck_Key() <> 0 Then
                Exit Sub
            End If

            'オペレーションログ書込み
            FK01.FK01_WriteOpeLog("検索", "事業所: " & Me.cboJigyou.Text & ", " &
                                                      "鋼種コード: " & Me.txtKousyuCd.Text & ", " &
                                                      "形状コード: " & Me.txtKeijouCd.Text & ", " &
                                                      "単価区分: " & Me.cboTnkKbn.Text)

            ' cboJigyou and cboTnkKbn give their codes from SelectedItem.Tag, the code boxes their
            ' text; bgWorkerHyoji_DoWork and KousinTokskHinTnk read only these copies.
            m_jigyouCd = CStr(Me.cboJigyou.SelectedItem.Tag)    '事業所CD
            m_kousyuCd = Me.txtKousyuCd.Text                    '鋼種CD
            m_keijouCd = Me.txtKeijouCd.Text                    '形状CD
            m_TokskRankCd = Me.txtTokskRankCd.Text              '得意先ランクCD
            m_tankaKbn = CStr(Me.cboTnkKbn.SelectedItem.Tag)    '単価区分CD

            ' Set before the worker starts so the Finally does not re-enable the form while
            ' loading.
            blnFinishFl = True
            Me.bgWorkerHyoji.RunWorkerAsync()

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            If Not blnFinishFl Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Me.Ani_ProgressRev1.EndDsp()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 一覧表示処理
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        ' Sets the m_Joken filter from the captured key and fills m_KousyuTnk through
        ' GetKousyuTnk. Result is 0 when GetKousyuTnk returns 0 or 15, and -255 otherwise,
        ' including after an exception.
        Dim strErrMsg As String = ""
        Try
            e.Result = -255

            Dim intRtn As Integer = -255

            ' m_Joken is shared on m_clsKousyuTnk, so it is reset before each search to drop
            ' filter values from an earlier load.
            MDL_M59_Main.m_clsKousyuTnk.m_Joken.Initialize()

            MDL_M59_Main.m_clsKousyuTnk.m_Joken.JigyouCd = m_jigyouCd
            MDL_M59_Main.m_clsKousyuTnk.m_Joken.KousyuCd = m_kousyuCd
            MDL_M59_Main.m_clsKousyuTnk.m_Joken.KeijouCd = m_keijouCd
            MDL_M59_Main.m_clsKousyuTnk.m_Joken.TokskRankCd = m_TokskRankCd
            MDL_M59_Main.m_clsKousyuTnk.m_Joken.TankaKbn = m_tankaKbn

            ' m_KousyuTnk is a form field, so the completion handler reads the rows filled here
            ' without passing them through e.Result.
            intRtn = MDL_M59_Main.m_clsKousyuTnk.GetKousyuTnk(m_KousyuTnk, strErrMsg)
            Select Case intRtn
                ' Any other return code leaves e.Result at -255, which the completion handler
                ' treats as a load failure.
                Case 0, 15
                    e.Result = 0
                Case Else
            End Select

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub

    ''' <summary>
    ''' Fills the grid from m_KousyuTnk, adds the blank input row, shows the grid and switches to
    ''' Kakutei mode. A negative result switches to InitErr and hands over to
    ''' FK01.FK01_FncToTopGamenEx.
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        Dim strWkErrMsg As String = ""

        Try
            ' A negative result puts the form into the error state before handing over, so no grid
            ' editing is possible.
            If CInt(e.Result) < 0 Then
                SubChangeMode(MyMode.InitErr)
                FK01.FK01_FncToTopGamenEx(Me.Handle, strWkErrMsg)
            Else
                With spdMeisai.ActiveSheet

                    ' Setting the count to 0 first drops every row, with its styles, flags and
                    ' Cnter, left from the previous key.
                    .RowCount = 0
                    .RowCount = m_KousyuTnk.Count

                    '-----------------------------
                    'ToSunpou_4列を表示・非表示にする
                    If CStr(Me.cboTnkKbn.SelectedItem.Tag) = "P" Then
                        ' The length column is shown only for "P"; for other kinds it stays
                        ' hidden, and its cells are left out of arrow-key moves and saved as
                        ' 999999.99.
                        .Columns(enmCol.ToSunpou_4).Visible = True
                    Else
                        .Columns(enmCol.ToSunpou_4).Visible = False
                    End If

                    If .RowCount <> 0 Then
                        ' As in SpdAddRow, the text style is applied to the whole data range first
                        ' and then overwritten by the size and price styles.
                        .Cells(0, enmCol.DelBtn, .RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                        .Cells(0, enmCol.ToSunpou_1, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                        .Cells(0, enmCol.ToSunpou_1, .RowCount - 1, enmCol.ToSunpou_4).StyleName = C_STYLENAME_SUNPOU
                        .Cells(0, enmCol.Tanka, .RowCount - 1, enmCol.CutTanka).StyleName = C_STYLENAME_TANKA

                        ' Loaded rows keep their table CNTER in Cnter, which differs from -1 for
                        ' rows read from the table; SetSpdCellLock and KousinTokskHinTnk rely on
                        ' this to treat them as existing.
                        For iKey As Integer = 0 To m_KousyuTnk.Count - 1

                            .Cells(iKey, enmCol.ToSunpou_1).Value = m_KousyuTnk(iKey).TO_SUNPOU_1
                            .Cells(iKey, enmCol.ToSunpou_2).Value = m_KousyuTnk(iKey).TO_SUNPOU_2
                            .Cells(iKey, enmCol.ToSunpou_4).Value = m_KousyuTnk(iKey).TO_SUNPOU_4
                            .Cells(iKey, enmCol.Tanka).Value = m_KousyuTnk(iKey).TANKA
                            .Cells(iKey, enmCol.CutTanka).Value = m_KousyuTnk(iKey).CUT_TANKA
                            .Cells(iKey, enmCol.Cnter).Value = m_KousyuTnk(iKey).CNTER

                        Next

                        '編集不可処理
                        If SetSpdCellLock(0, .RowCount - 1, strWkErrMsg) < 0 Then
                            ' A lock failure skips adding the blank row and showing the grid; the
                            ' message is shown by the Finally.
                            Exit Try
                        End If

                    Else
                        ' With no stored rows and update permission, an all-999999.99 row is
                        ' created first and flagged as changed. The first save therefore inserts
                        ' that row even if the user adds nothing else.
                        If MDL_M59_Main.m_kengenUpd Then
                            '新規行追加
                            If SpdAddRow(True) < 0 Then
                                Exit Try
                            End If
                            ' SpdAddRow(True) created the row with HenkoFlg empty, so it is marked
                            ' changed here by hand.
                            .RowHeader.Rows(0).BackColor = FK01.gcolorChangeRow
                            .Cells(0, enmCol.HenkoFlg).Value = 1

                            ' The sizes are rewritten as formatted text; CDec in the checks and in
                            ' KousinTokskHinTnk turns them back into 999999.99.
                            .Cells(0, enmCol.ToSunpou_1).Value = Format(999999.99, FK01.gstrFmtSunpouSyosuDisp)
                            .Cells(0, enmCol.ToSunpou_2).Value = Format(999999.99, FK01.gstrFmtSunpouSyosuDisp)
                            .Cells(0, enmCol.ToSunpou_4).Value = Format(999999.99, FK01.gstrFmtSunpouSyosuDisp)
                            .Cells(0, enmCol.Tanka).Value = 0
                            .Cells(0, enmCol.CutTanka).Value = 0

                            .Cells(0, enmCol.Cnter).Value = -1

                            '編集不可処理
                            If SetSpdCellLock(0, 0, strWkErrMsg) < 0 Then
                                Exit Try
                            End If
                        End If

                    End If

                End With

                '新規行追加
                If SpdAddRow(False) < 0 Then
                    Exit Try
                End If

                ' SpdAddRow(False) has just added the blank input row at the bottom, or nothing
                ' without update permission; the form is then unlocked before focus moves into the
                ' grid.
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Me.Ani_ProgressRev1.EndDsp()

                ' Column 1 is DelBtn on the first row; ShowEditor below then moves to the bottom
                ' row.
                Me.spdMeisai.ActiveSheet.SetActiveCell(0, 1)
                Me.spdMeisai.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest,
                                        FarPoint.Win.Spread.HorizontalPosition.Nearest)

                Me.grpMeisai.Visible = True

                ' The editor opens on ToSunpou_1 (column 2) of the bottom row, the blank input row
                ' when update is allowed, so typing starts on a new record.
                Call ShowEditor(Me.spdMeisai.ActiveSheet.RowCount - 1, 2)
                Call ShowSetumei(0, 2)
                ' Kakutei mode locks the key controls and enables F5 and F6 only after the grid is
                ' ready.
                Call SubChangeMode(MyMode.Kakutei)


            End If


        Catch ex As Exception
            strWkErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            ' Runs on every path, including failure, so the form disabled in SubModeKakutei never
            ' stays disabled.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

            If strWkErrMsg <> "" Then
                MessageBox.Show(strWkErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Enter in a filled code box moves to the next control; in an empty box it opens the lookup
    ''' through ShowSansyo, as if F4 had been pressed.
    ''' </summary>
    Private Sub txtKousyuKeijouCd_KeyDown(sender As Object, e As KeyEventArgs) Handles _
        txtKeijouCd.KeyDown,
        txtKousyuCd.KeyDown


        Dim ctl As Ctl_GcCdBox = DirectCast(sender, Ctl_GcCdBox)

        If e.KeyCode = Keys.Enter Then
            If ctl.Text <> "" Then
                Me.SelectNextControl(ctl, True, True, True, True)
            Else
                ctl.ShowSansyo(New KeyEventArgs(Keys.F4))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Picking a code in the lookup moves focus on, so the user does not have to press Enter
    ''' afterwards.
    ''' </summary>
    Private Sub txtKousyuKeijouCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) _
    Handles txtKeijouCd.SansyoSelected,
                txtKousyuCd.SansyoSelected

        '参照画面からてコードを選択したらタブ移動
        Dim ctl As Ctl_GcCdBox = DirectCast(sender, Ctl_GcCdBox)

        Me.SelectNextControl(ctl, True, True, True, True)

    End Sub

    ''' <summary>
    ''' Checks DelBtn on every row, the blank input row included, and marks each row changed and
    ''' locked through SetLineBackColor.
    ''' </summary>
    Private Sub btnAllDelete_Click(sender As Object, e As EventArgs) Handles btnAllDelete.Click

        For iRow As Integer = 0 To Me.spdMeisai.ActiveSheet.RowCount - 1
            Me.spdMeisai.ActiveSheet.Cells(iRow, enmCol.DelBtn).Value = 1
            Call SetLineBackColor(iRow)
        Next

    End Sub

    ''' <summary>
    ''' Clears DelBtn on every row and restores editing through SetLineBackColor; every row is still
    ''' left flagged as changed.
    ''' </summary>
    Private Sub btnAllAlive_Click(sender As Object, e As EventArgs) Handles btnAllAlive.Click

        For iRow As Integer = 0 To Me.spdMeisai.ActiveSheet.RowCount - 1
            Me.spdMeisai.ActiveSheet.Cells(iRow, enmCol.DelBtn).Value = 0
            Call SetLineBackColor(iRow)
        Next

    End Sub

    ''' <summary>
    ''' ソート
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortSpread()

        ' Sorts rows ascending by ToSunpou_1 only, with a bubble sort built on MoveRow. The bottom
        ' row is left out when its ToSunpou_1 is empty. The form is disabled during the sort and
        ' enabled again in the Finally.
        Dim strErrMsg As String = ""

        Try
            Me.lblSetumei.Text = ""

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()

            With Me.spdMeisai.ActiveSheet

                Dim rowCnt As Integer

                ' rowCnt is the last row index taking part. For example, with 4 rows and an empty
                ' bottom ToSunpou_1 it is 2, so rows 0 to 2 are sorted and the blank row stays
                ' last.
                If .Cells(.RowCount - 1, enmCol.ToSunpou_1).Value Is Nothing Then
                    rowCnt = .RowCount - 2
                Else
                    rowCnt = .RowCount - 1
                End If

                '//. ループ回数
                For cnt As Integer = 0 To rowCnt
                    '//. 回数分調査
                    For cnt2 As Integer = 0 To rowCnt - (1 + cnt)
                        ' Each pass moves a larger value one place down. For example, 30, 10, 20
                        ' becomes 10, 30, 20 and then 10, 20, 30 in the first pass; equal values
                        ' are never swapped, so their order stays the same.
                        If CDec(.Cells(cnt2, enmCol.ToSunpou_1).Value) > CDec(.Cells(cnt2 + 1, enmCol.ToSunpou_1).Value) Then
                            .MoveRow(cnt2, cnt2 + 1, True)
                        End If
                    Next
                Next


            End With

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                    (New StackTrace).GetFrame(0).GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "鋼種形状寸法別単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

End Class
