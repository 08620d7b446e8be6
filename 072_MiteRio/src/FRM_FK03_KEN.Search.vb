' Runs the search side of a list screen: it sets up the condition controls, validates and copies
' them into m_JokenFk03Ken, builds m_sSql and starts bgwKnsk with a fresh m_ds. Grid rows are
' selected with the Select button, a double-click or Enter. ShrinkJoken2Panel must run before
' DispJoken2 because it computes m_nGrpJoken2Height_Disp, and ErrCheck_Joken must run before
' MakeSqlRead_FK03Ken because it fills the condition object. The helper functions return -255 by
' default and 0 on success, and they pass the error text back through PO_ErrMsg. m_IsDispJoken2,
' m_ds, m_sSql and m_RefreshOnly_On_Knsk are shared across these handlers.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports MiteRio.CtlDef
Imports MiteRio.Com05
Imports MiteRio.FK01
Imports MiteRio.FkDef
Imports MiteRio.FK03Ken
Imports MiteRio.FK04

Partial Public Class FRM_FK03_KEN
    Inherits System.Windows.Forms.Form

    '***************************************************************************************************
    '  定数
    '***************************************************************************************************

    '***************************************************************************************************
    '  変数
    '***************************************************************************************************

#Region "コンボ等、一覧チック表示&入力不可の場合、あるいはチェックボックスなどの場合にする"
    ''' <summary>
    ''' ドロップで内容未設定(先頭に未設定なのがあるもの)の場合、Back,deleteキーで未設定を設定する。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>個別対応必要</remarks>
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles cboJigyou.KeyDown

        ' While GetCustomControlIsDroppedDown reports true, Back and Delete are not intercepted
        ' here.
        If GetCustomControlIsDroppedDown(sender) = True Then Return

        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete
                ' Handled is set for both keys even when the selection is not changed, so the key
                ' never reaches the combo's own editing.
                e.Handled = True

                Dim cbo As Ctl_GcColorCombo = DirectCast(sender, Ctl_GcColorCombo)

                ' Index 0 is the blank leading entry. For example, SelectedIndex 3 becomes 0 and
                ' Modified becomes True. If the index is already 0, or the combo is disabled or
                ' read-only, nothing changes.
                If cbo.Enabled = True _
                AndAlso cbo.ReadOnly = False _
                AndAlso cbo.SelectedIndex <> 0 Then
                    cbo.SelectedIndex = 0
                    cbo.Modified = True
                End If

                cbo = Nothing
        End Select

    End Sub
#End Region

#Region "各ボタン"
    '***************************************************
    '* 検索クリック (btnSearch.Click)
    '*
    '* [機能] 
    '*  一覧表示
    '*
    '***************************************************
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        ' This flag is set only on the button path, before SearchData runs. Other callers of
        ' SearchData leave it as it was.
        m_bIsSetFocusToSpd_After_Search = True

        SearchData()
    End Sub

    '***************************************************
    '* 詳細ボタンクリック
    '*
    '* [機能] 
    '*  詳細エリアの表示非表示
    '*
    '***************************************************
    Private Sub btnSyousai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSyousai.Click

        ' Toggles the details area. The current state comes from m_IsDispJoken2, which only
        ' DispJoken2 updates.
        DispJoken2(Not m_IsDispJoken2)

    End Sub

    '***************************************************
    '* 条件クリアボタンクリック
    '*
    '* [機能] 
    '*  条件を初期状態に戻す
    '*
    '***************************************************
    Private Sub btnJokenInit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnJokenInit.Click

        InitJoken()

    End Sub

    ''' <summary>
    ''' In the input-person code box, Enter jumps straight to the Search button. Shift+Enter moves
    ''' back through the tab order, with wrap-around and nested controls included.
    ''' </summary>
    Private Sub txtInpmanCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtInpmanCd.KeyDown
        ' An open dropdown keeps Enter for itself.
        If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then Return

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                If e.Shift = True Then
                    Me.SelectNextControl(DirectCast(sender, Control), False, True, True, True)
                Else
                    Me.btnSearch.Focus()
                End If
        End Select
    End Sub

    '***************************************************
    '* データ行ダブルクリック (spd1.CellDoubleClick)
    '*
    '* [機能] 選択ボタンが有効とき選択処理を行う
    '***************************************************
    Private Sub spd1_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        'データ行ダブルクリック

        If btnSelect.Enabled = True Then
            ' btnSelect is disabled when SearchData fails, so a double-click then does nothing.
            SelectData()

        End If
    End Sub

    '***************************************************
    '* 列幅変更 (spd1.ColumnWidthChanged)
    '*
    '* [機能] ５pix未満の幅にさせない
    '***************************************************
    Private Sub spd1_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged

        ' ColumnList may report several column ranges. Every column in each range is checked.
        With Me.spd1_Main
            For Each cwce As ColumnWidthChangeExtents In e.ColumnList
                For i As Integer = cwce.FirstColumn To cwce.LastColumn
                    With .Columns(i)
                        ' Only visible columns are clamped. A hidden column can keep a zero width.
                        ' The minimum of 5 matches the one RestoreColWidth accepts from the ini
                        ' file.
                        If .Visible = True AndAlso .Width < 5 Then .Width = 5
                    End With
                Next
            Next
        End With
    End Sub
    '***************************************************
    '* SpreadキーDown
    '*
    '* [機能] 
    '*  <ENTER>　選択ボタンが有効とき選択処理を行う
    '***************************************************
    Private Sub spd1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown

        ' Enter is consumed only when a selection can happen. Otherwise the grid's normal Enter
        ' behaviour is kept.
        If e.KeyCode = Keys.Enter AndAlso Me.btnSelect.Enabled = True Then
            e.Handled = True

            SelectData()

        End If

    End Sub

    '***************************************************
    '* 全選択ボタンクリック (btnAll.Click)
    '*
    '* [機能] 全行の選択を行う
    '***************************************************
    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click

        ' Selects every cell of every row of spd1_Main.
        SelectRowsAllOrNone(True)

    End Sub

    '***************************************************
    '* 選択解除ボタンクリック
    '*
    '* [機能] 選択解除を行う
    '***************************************************
    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        ' Clears the whole selection of spd1_Main.
        SelectRowsAllOrNone(False)
    End Sub

    '***************************************************
    '* 選択(F9)クリック (btnSelect.Click)
    '*
    '* [機能] 
    '*  選択処理を行います。
    '*
    '***************************************************
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        SelectData()

    End Sub
    '***************************************************
    '* キャンセル(ESC)クリック (btnCancel.Click)
    '*
    '* [機能] 
    '*  検索を終了します。
    '*
    '***************************************************
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Closing the form is the whole cancel action. No state is reset here.
        Me.Close()

    End Sub
#End Region

    '***************************************************
    '* 各種コントロールに数字のみ入力許可等を行う。
    '*
    '* [機能] 
    '*  個別対応必要
    '*
    '***************************************************
    Private Sub SetNrmCtlProperty()

        ' The number range boxes take at most 9 characters. ErrCheck_Joken pads to this same width
        ' before comparing From and To.
        With Me.txtKensyuNo_Fr
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        With Me.txtKensyuNo_To
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        With Me.txtKensyuYmd_Fr
            ' Every date condition box gets the same allowed range. txtLastChgYmd has only a From
            ' box.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtKensyuYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtHenkYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtHenkYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtLastChgYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtLeaseEndYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtLeaseEndYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        'Contol内の任意のTEXTBOXコントロール等にテキストボックスショートカットをドロップでセットするには、最終部分は下記のコードでできる。
        InitChildCtrlAllowDrop(Me.grpJoken1)
        ' Both condition groups are scanned, including the details group even while it is hidden.
        InitChildCtrlAllowDrop(Me.grpJoken2)

    End Sub

    '***************************************************
    '* ドロップ受け入れ可能な、任意のTEXTBOXコントロール等にテキストボックスショートカットをドロップでセットするには、
    '* 各コントロールのInitialize後下記を実行する。
    '*
    '* [機能] 
    '*  ドロップ受け入れ可能、可能な各テキストボックスにセット可能とする
    '*
    '***************************************************
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        ' The ParamArray lets a single container be passed when the method recurses into child
        ' panels.
        Dim i As Integer
        Dim c As Control

        For i = 0 To PI_Container.Length - 1

            For Each c In PI_Container(i).Controls
                Select Case True
                    Case TypeOf c Is Ctl_GcColorText
                        ' Only text boxes whose first side button is shown get drop support on
                        ' their DropDown. Boxes without side buttons are left alone.
                        If DirectCast(c, Ctl_GcColorText).SideButtons.Count > 0 AndAlso _
                           DirectCast(c, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then

                            'Drop元の非表示コントロール破棄を行わい、Text内容も置き換えない場合
                            DirectCast(c, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    ' Panels and group boxes are searched recursively, so text boxes nested at any
                    ' depth are reached. Other container types are not entered.
                    Case TypeOf c Is Panel, TypeOf c Is GroupBox
                        If c.HasChildren = True Then
                            InitChildCtrlAllowDrop(c)
                        End If
                End Select
            Next
        Next

    End Sub

    '***************************************************
    '* 必要に応じショートカットキー押下処理定義
    '*
    '* [機能] 
    '*  ｺﾝﾎﾞボックス等のショートカットキー指定
    '*
    '***************************************************
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' If an exception occurs, the function leaves without a Return and the caller gets -255
        ' with PO_ErrMsg filled.
        SetShortcutsAll = -255

        With Me

            Dim sSkipCtrl As List(Of String) = New List(Of String)

            Try
                PO_ErrMsg = ""

                sSkipCtrl.Clear()

                ' txtInpmanCd is excluded from the generic pass because it receives its own
                ' shortcut setup on the next line. Without the skip, it would be configured twice.
                sSkipCtrl.Add(Me.txtInpmanCd.Name)

                SetShortcuts_Control(Me.txtInpmanCd, Me.GcShortcut1, Nothing, False)

                SetShortcuts(Me, Me.GcShortcut1, sSkipCtrl.ToArray, True)

                Return 0

            Catch ex As Exception
                ' Frame 0 of a new StackTrace is this method. The message therefore ends with the
                ' declaring type and the method name.
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            End Try

        End With
    End Function

    '***************************************************
    '* 一覧の各列幅を保存している場合にはこれを復元
    '*
    '* [機能] 
    '*  一覧の各列幅を復元
    '***************************************************
    Private Sub RestoreColWidth()

        Dim sErrMsg As String = ""
        Dim sIniRead As String = ""
        Try

            ' Columns 0 to 12 are handled, which is 13 columns. Each ini key is "ColWidth_" plus
            ' the colIdx_FK03Ken member name. A stored value is applied only when the read returns
            ' 0, the value is numeric and it is at least 5. For example, "120" sets the width to
            ' 120, while "3" or "abc" keeps the design width. Hidden columns are skipped.
            For i As Integer = 0 To 12
                With Me.spd1_Main.Columns(i)
                    If .Visible = True Then
                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(i, colIdx_FK03Ken).ToString(), sIniRead) = 0 AndAlso IsNumeric(sIniRead) = True AndAlso CInt(sIniRead) >= 5 Then
                            .Width = CInt(sIniRead)
                        End If
                    End If
                End With
            Next

            ' Exit Sub still runs Finally. sErrMsg is empty at that point, so no message appears.
            Exit Sub

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '***************************************************
    '* 一覧の各列幅を保存
    '*
    '* [機能] 
    '*  一覧の各列幅を保存
    '***************************************************
    Private Sub SaveColWidth()

        ' Saves all 13 widths, including those of hidden columns, under the same keys
        ' RestoreColWidth reads. There is no Try here, so an ini error reaches the caller.
        For i As Integer = 0 To 12
            Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(i, colIdx_FK03Ken).ToString(), CStr(Me.spd1_Main.Columns(i).Width))
        Next

    End Sub


    '***************************************************
    '* 詳細部を閉じたり拡げる
    '*
    '* [機能] 
    '*  PI_IsDisp=True時は詳細部を表示、False時は非表示
    '***************************************************
    Private Sub DispJoken2(ByVal PI_IsDisp As Boolean)

        ' Disabling pnlJoken2 also takes its controls out of the tab order while the area is
        ' hidden.
        If PI_IsDisp = True Then
            With Me.pnlJoken2
                .Enabled = True
                .Visible = True
            End With
            ' m_nGrpJoken2Height_Disp comes from ShrinkJoken2Panel, so it reflects only the panels
            ' that still have visible controls.
            Me.grpJoken2.Height = m_nGrpJoken2Height_Disp
            ' The caption shows "－" when the area is open and "＋" when it is closed. Both captions
            ' carry the F8 key label.
            Me.btnSyousai.Text = "－(F8)"
            ' m_IsDispJoken2 is updated in both branches so that btnSyousai_Click and SearchData
            ' toggle from the true state.
            m_IsDispJoken2 = True
        Else
            With Me.pnlJoken2
                .Enabled = False
                .Visible = False
            End With
            Me.grpJoken2.Height = m_nGrpJoken2Height_Hide
            Me.btnSyousai.Text = "＋(F8)"
            m_IsDispJoken2 = False
        End If

    End Sub

    '***************************************************
    '* 全てをクリア(条件クリア)
    '*
    '* [機能] 
    '*  検索条件を極力初期状態に戻す
    '***************************************************
    Private Sub InitJoken()

        Dim sErrMsg As String = ""

        Try

            ''検収先
            Me.txtTokskCd.Text = ""
            Me.lblTokskRm.Text = ""

            Me.txtKensyuNo_Fr.Text = ""
            Me.txtKensyuNo_To.Text = ""

            ' The acceptance-date range is left blank or filled with the defaults depending on a
            ' global setting. The return-date range is always reset to the defaults.
            If gunyKENSYU_INIT_KENSYU_YMD_BLANK = FkDef.genmKyokaKbn.Ari Then
                Me.txtKensyuYmd_Fr.Text = ""
                Me.txtKensyuYmd_To.Text = ""
            Else
                Me.txtKensyuYmd_Fr.Text = m_sSearchYmd_1_Def
                Me.txtKensyuYmd_To.Text = m_sSearchYmd_2_Def
            End If

            Me.txtHenkYmd_Fr.Text = m_sSearchYmd_1_Def
            Me.txtHenkYmd_To.Text = m_sSearchYmd_2_Def

            ''現場(リース主体)
            Me.txtGenbaCd.Text = ""
            Me.lblGenbaRm.Text = ""
            Me.txtGenbaNm_Like.Text = ""

            Me.txtHikSoukoCd.Text = ""
            ' CdCheck runs on the now-empty warehouse code so that anything the control derives
            ' from its code is derived again.
            Me.txtHikSoukoCd.CdCheck()

            Me.txtLastChgYmd_Fr.Text = ""

            ' The log-data radio default comes from m_InitialCond rather than a fixed choice.
            If m_InitialCond.Default_LogData = genmFK03KenInitialCond_LogData.Include Then
                Me.radLogData_Include.Checked = True
            Else
                Me.radLogData_Declude.Checked = True
            End If

            Me.txtLeaseEndYmd_Fr.Text = ""
            Me.txtLeaseEndYmd_To.Text = ""

            ' Under the login setting, the combo is positioned on the login business unit through
            ' FK04_GetComboSelectIndex. Otherwise the blank first entry is chosen.
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                FK04_GetComboSelectIndex(Me.cboJigyou, gstrInpJigyou, True, 0, 0)
            Else
                Me.cboJigyou.SelectedIndex = 0
            End If

            Me.txtBukaCd.Text = ""
            Me.lblBukaRm.Text = ""

            Me.txtTanCd.Text = ""
            Me.lblTanRm.Text = ""

            Me.txtHinCd.Text = ""
            Me.lblHinRm.Text = ""

            Me.txtHinNm_Like.Text = ""
            Me.txtKikaku_Like.Text = ""

            Me.txtInpmanCd.Text = ""
            Me.lblInpmanRm.Text = ""

            Me.txtBikou_Like.Text = ""

            '並び順
            Me.radSortField_MntYmd.Checked = True
            ' These defaults map in ErrCheck_Joken to sorting by CHG_YMD with SortAsc set to
            ' False.
            Me.radSortOrder_Desc.Checked = True

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '***************************************************
    '* 伝票種類別コントロール配置に関する設定
    '*
    '* [機能] 
    '*  なし
    '***************************************************
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        ' The body only clears the message and returns 0.
        DispSetting_By_DenpyoKinou = -255

        Try
            PO_ErrMsg = ""


            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    '***************************************************
    '* Panel.Controlコレクション中の個別のコントロールで全てのコントロールが非表示となっているPanelを非表示化する
    '*
    '* [機能] 
    '*  なし
    '***************************************************
    Private Function ShrinkJoken2Panel(ByRef PO_ErrMsg As String) As Integer

        ShrinkJoken2Panel = -255

        Dim c As New Control, cc As New Control
        Dim bIsDisp As Boolean
        Dim nMaxBottom As Integer = 0

        Try
            PO_ErrMsg = ""

            ' First pass: each direct child whose runtime type name is exactly "Panel" is checked.
            ' A subclass has a different name and is not matched.
            For Each c In pnlJoken2.Controls
                If c.GetType.Name = "Panel" Then
                    bIsDisp = False

                    For Each cc In c.Controls
                        ' One visible child is enough to keep the panel. A panel with no children
                        ' counts as having nothing shown.
                        If cc.Visible = True Then
                            bIsDisp = True
                            Exit For
                        End If
                    Next

                    If bIsDisp = False Then
                        c.Enabled = False
                        ' Collapsed panels keep their Top, so they still take part in the bottom
                        ' calculation below.
                        c.Height = 0
                    End If
                End If
            Next

            ' Second pass: finds the lowest bottom edge among the panels. For example, one panel
            ' at Top 10 with Height 40 gives 50, and a collapsed panel at Top 60 with Height 0
            ' gives 60. The maximum is then 60, and adding 24 gives 84.
            For Each c In pnlJoken2.Controls
                If c.GetType.Name = "Panel" Then
                    With c
                        If .Top + .Height > nMaxBottom Then
                            nMaxBottom = .Top + .Height
                        End If

                    End With
                End If

            Next

            ' The 24-pixel allowance is added on top of the panel contents. DispJoken2 applies
            ' this height when the details area is opened.
            Me.m_nGrpJoken2Height_Disp = nMaxBottom + 24

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    '***************************************************
    '* 検索条件のエラーチェック
    '*
    '* [機能] 
    '*  検索条件を入力規則等に合わせトリムする
    '*  エラーがあればフォーカスを当てるコントロールとエラー内容を戻す
    '***************************************************
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 on every early exit, whether from a rule violation or an exception. Only a
        ' full pass returns 0.
        ErrCheck_Joken = -255

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '前後空白を除去
            With Me.txtTokskCd
                ' Trimmed values are written back to the controls, so the range checks below and
                ' the condition copy all use the trimmed text.
                .Text = .Text.Trim
            End With
            With Me.txtGenbaCd
                .Text = .Text.Trim
            End With
            With Me.txtGenbaNm_Like
                .Text = .Text.Trim
            End With
            With Me.txtKensyuNo_Fr
                .Text = .Text.Trim
            End With
            With Me.txtKensyuNo_To
                .Text = .Text.Trim
            End With
            With Me.txtHikSoukoCd
                .Text = .Text.Trim
            End With
            With Me.txtBukaCd
                .Text = .Text.Trim
            End With
            With Me.txtTanCd
                .Text = .Text.Trim
            End With
            With Me.txtHinCd
                .Text = .Text.Trim
            End With
            With Me.txtHinNm_Like
                .Text = .Text.Trim
            End With
            With Me.txtKikaku_Like
                .Text = .Text.Trim
            End With
            With Me.txtInpmanCd
                .Text = .Text.Trim
            End With
            With Me.txtBikou_Like
                .Text = .Text.Trim
            End With

            '体系的・関連チェック
            If Trim(Me.txtKensyuYmd_Fr.Text) <> "" AndAlso _
               Trim(Me.txtKensyuYmd_To.Text) <> "" AndAlso _
               Me.txtKensyuYmd_Fr.Text > Me.txtKensyuYmd_To.Text Then

                ' Reached only when both dates are filled and From sorts after To as text. The
                ' ordinal text comparison gives date order only for fixed-width, year-first date
                ' strings.
                PO_ErrMsg = "検収日の範囲指定が不正です。"
                PO_FocusCtl = Me.txtKensyuYmd_To
                ' Leaving here returns -255 with the message and a control to focus. SearchData
                ' then stops and moves focus to that control.
                Exit Function
            End If

            ' The return-date range uses the same text comparison as the acceptance-date range.
            If Trim(Me.txtHenkYmd_Fr.Text) <> "" AndAlso _
               Trim(Me.txtHenkYmd_To.Text) <> "" AndAlso _
               Me.txtHenkYmd_Fr.Text > Me.txtHenkYmd_To.Text Then

                PO_ErrMsg = "返却日の範囲指定が不正です。"
                PO_FocusCtl = Me.txtHenkYmd_To
                Exit Function
            End If

            ' PadLeft(9) right-aligns both numbers, so digit strings compare by magnitude. For
            ' example, "99" becomes seven spaces plus "99", which sorts before six spaces plus
            ' "100" because a space sorts before "1". Unpadded, "99" would sort after "100".
            If Me.txtKensyuNo_Fr.Text <> "" AndAlso _
               Me.txtKensyuNo_To.Text <> "" AndAlso _
               Me.txtKensyuNo_Fr.Text.PadLeft(9) > Me.txtKensyuNo_To.Text.PadLeft(9) Then

                PO_ErrMsg = "検収Noの範囲指定が不正です。"
                PO_FocusCtl = Me.txtKensyuNo_To
                Exit Function
            End If
            ' The lease-end range is checked the same way. txtLastChgYmd has only a From bound, so
            ' it needs no check.
            If Trim(Me.txtLeaseEndYmd_Fr.Text) <> "" AndAlso _
               Trim(Me.txtLeaseEndYmd_To.Text) <> "" AndAlso _
               Me.txtLeaseEndYmd_Fr.Text > Me.txtLeaseEndYmd_To.Text Then

                PO_ErrMsg = "リース止日の範囲指定が不正です。"
                PO_FocusCtl = Me.txtLeaseEndYmd_To
                Exit Function
            End If


            '諸条件を検索条件クラスに反映

            m_JokenFk03Ken.Initialize()

            ' m_JokenFk03Ken.Initialize runs before the fill, so any field not assigned here keeps
            ' its initial value instead of a value from the previous search. JIGYOU_CD is one such
            ' field when the blank entry is selected.
            With m_JokenFk03Ken
                .KENSYU_NO_from = Me.txtKensyuNo_Fr.Text
                .KENSYU_NO_to = Me.txtKensyuNo_To.Text
                .KENSYU_YMD_from = Me.txtKensyuYmd_Fr.Text
                .KENSYU_YMD_to = Me.txtKensyuYmd_To.Text
                .HENK_YMD_from = Me.txtHenkYmd_Fr.Text
                .HENK_YMD_to = Me.txtHenkYmd_To.Text
                .TOKSK_CD = Trim(Me.txtTokskCd.Text)
                .GENBA_CD = Trim(Me.txtGenbaCd.Text)
                .GENBA_NM_like = Trim(Me.txtGenbaNm_Like.Text)
                .LastChgYmd_from = Me.txtLastChgYmd_Fr.Text
                .SOUKO_CD = Me.txtHikSoukoCd.Text
                .LEASE_END_YMD_from = Me.txtLeaseEndYmd_Fr.Text
                .LEASE_END_YMD_to = Me.txtLeaseEndYmd_To.Text
                ' Index 0 is the blank entry and means no business-unit filter. Other entries
                ' carry their code in Tag.
                If Me.cboJigyou.SelectedIndex > 0 Then
                    .JIGYOU_CD = Trim(CStr(Me.cboJigyou.SelectedItem.Tag))
                End If
                .BUKA_CD = Trim(Me.txtBukaCd.Text)
                .TAN_CD = Trim(Me.txtTanCd.Text)
                .HIN_CD = Trim(Me.txtHinCd.Text)
                .HIN_NM1_like = Trim(Me.txtHinNm_Like.Text)
                .KIKAKU_like = Trim(Me.txtKikaku_Like.Text)
                .BIKOU_like = Trim(Me.txtBikou_Like.Text)
                .INPMAN = Trim(Me.txtInpmanCd.Text)

                ' The same gunyDEN_SEARCH_TOP value also drives the "top N" label in SearchData.
                ' Zero means no limit.
                If gunyDEN_SEARCH_TOP = 0 Then
                    .topN = False
                Else
                    .topN = True
                End If
                .LogData_Include = Me.radLogData_Include.Checked
                ' These two exclusion flags come only from m_InitialCond and have no control on
                ' this screen.
                .SeibiUriJogai = m_InitialCond.SeibiUriJogai
                .SeibiKanryoJogai = m_InitialCond.SeibiKanryoJogai

                ' If neither the document-date nor the maintenance-date radio is checked, the sort
                ' falls back to KENSYU_NO.
                If Me.radSortField_DenYmd.Checked Then
                    .SortField = genmFK03KenSort.KENSYU_YMD
                ElseIf Me.radSortField_MntYmd.Checked Then
                    .SortField = genmFK03KenSort.CHG_YMD
                Else
                    .SortField = genmFK03KenSort.KENSYU_NO
                End If

                If radSortOrder_Desc.Checked Then
                    .SortAsc = False
                Else
                    .SortAsc = True
                End If

            End With


            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    '***************************************************
    '* データ抽出
    '*
    '* [機能] 検索条件をもとにデータ抽出します
    '***************************************************
    Private Sub SearchData(Optional PI_RefreshOnly As Boolean = False)
        Dim sErrMsg As String = ""
        Dim oFocusCtrl As Control = Nothing
        Dim bIsProcOk_SearchData As Boolean = False
        Try
            ' The form is disabled while the search starts. The Finally block re-enables it only
            ' on failure. On success, this method leaves it disabled while bgwKnsk runs.
            Me.Enabled = False

            ' A refresh-only call skips validation and SQL building and reruns the previous
            ' m_sSql.
            m_RefreshOnly_On_Knsk = PI_RefreshOnly '検収画面での使用時

            Me.spd1_Main.RowCount = 0 'Background_Work中にエラーになる為、先に行う。

            If m_RefreshOnly_On_Knsk = False Then
                ' An early Exit Sub leaves bIsProcOk_SearchData False. Finally then clears the
                ' results, re-enables the form, focuses the reported control and shows the
                ' message.
                If ErrCheck_Joken(oFocusCtrl, sErrMsg) <> 0 Then Exit Sub

                ' MakeSqlRead_FK03Ken writes the SQL into m_sSql, which the worker uses after this
                ' method returns.
                If MakeSqlRead_FK03Ken(m_sSql, sErrMsg) <> 0 Then Exit Sub
            End If


            If gunyDEN_SEARCH_TOP = 0 Then
                Me.lblSrsrchTop.Text = ""
            Else
                ' For example, a setting of 1000 shows "上位1,000件まで表示".
                Me.lblSrsrchTop.Text = "上位" & gunyDEN_SEARCH_TOP.ToString("#,##0") & "件まで表示"
            End If

            ' The previous result set is disposed before a new empty DataSet is created for the
            ' worker to fill.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet()

            ' RunWorkerAsync throws when the worker is already busy. The Catch turns that into a
            ' message, and the failure cleanup then runs.
            Me.bgwKnsk.RunWorkerAsync()

            bIsProcOk_SearchData = True

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            ' On failure, the grid, dataset and SQL are cleared and Select is disabled. A later
            ' refresh-only call then has no previous SQL to reuse.
            If bIsProcOk_SearchData = False Then
                Try
                    Me.spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    Me.btnSelect.Enabled = False
                Catch ex As Exception

                End Try
                Me.Enabled = True
                Try
                    If oFocusCtrl IsNot Nothing Then
                        ' A control whose parent name starts with "pnlJoken2" sits in the details
                        ' area, so that area is opened first to make the control focusable. A
                        ' parent name shorter than nine characters makes Substring throw, and the
                        ' surrounding Try absorbs it, so focus is skipped.
                        If oFocusCtrl.Parent.Name.Substring(0, 9) = "pnlJoken2" AndAlso m_IsDispJoken2 = False Then DispJoken2(True)
                        If oFocusCtrl.Enabled = True Then oFocusCtrl.Focus()
                    End If

                    oFocusCtrl = Nothing

                Catch ex As Exception

                End Try

                ' The message is shown after focus is set, so focus returns to the offending
                ' control when the dialog closes.
                If sErrMsg <> "" Then
                    MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try

    End Sub

    '***************************************************
    '* データ行の全選択・選択解除を行う
    '*
    '* [機能] 全行の選択・選択解除を行う
    '* Return In: Boolean PI_Select <br>
    '*            True  - 全選択 <br>
    '*            False - 全選択解除 <br>
    '***************************************************
    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)

        Dim sErrMsg As String = ""

        Try

            With spd1_Main

                If PI_Select Then
                    ' The selection is cleared first so the full-sheet range replaces any partial
                    ' selection.
                    .Models.Selection.ClearSelection()
                    If .RowCount > 0 Then
                        ' The range starts at row 0, column 0 and spans RowCount rows and
                        ' ColumnCount columns. With no rows, only the clear happens.
                        .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)
                    End If
                Else
                    .Models.Selection.ClearSelection()
                End If

            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
