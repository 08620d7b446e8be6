' Runs the search half of a lookup screen and returns the rows the user picks. Setup code formats
' the input boxes, restores saved column widths and sizes the collapsible detail panel. SearchData
' then calls ErrCheck_Joken, which trims and range-checks the inputs and copies them into
' m_JokenFk03Seu; MakeSqlRead_FK03Seu builds m_sSql from that structure, and a BackgroundWorker
' fills a fresh m_ds with the result. SelectData maps the grid rows the user selected back to rows
' of m_ds.Tables(0) and adds them to m_SansyoInfo.SelLst before closing the form. The search must
' run before selecting, because the grid rows and m_ds rows are matched by index.
Imports System.Math
Imports FarPoint.Win.Spread

Imports GrapeCity.Win.Editors

Partial Public Class FRM_FK03_SEU
    Inherits Form

#Region "定数定義"
#End Region

#Region "変数定義"
#End Region

#Region "イベント処理"

    ''' <summary>
    ''' 「全て」ボタンClick
    ''' </summary>
    Private Sub btnAll_Click(sender As System.Object, e As System.EventArgs) Handles btnAll.Click
        ' スプレッド明細の行選択状態設定処理
        SelectRowsAllOrNone(True)
    End Sub

    ''' <summary>
    ''' 「無」ボタンClick
    ''' </summary>
    Private Sub btnNone_Click(sender As System.Object, e As System.EventArgs) Handles btnNone.Click
        ' スプレッド明細の行選択状態設定処理
        SelectRowsAllOrNone(False)
    End Sub

    ''' <summary>
    ''' 「確定(F10)」ボタンClick
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' 選択処理
        SelectData()
    End Sub

    ''' <summary>
    ''' 「閉じる(F12)」ボタンClick
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '閉じる処理
        Me.Close()
    End Sub

#End Region

#Region "初期処理"

    ''' <summary>
    ''' 通常コントロールのプロパティ設定
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        ' The four number boxes take their format and IME mode from gusrEditerCharSet_DenNo and
        ' are capped at 9 characters. ErrCheck_Joken pads to the same width of 9 when it compares
        ' From and To.
        With txtKensyuNo_Fr
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        With txtKensyuNo_To
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        With txtSeibiUriNo_Fr
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        With txtSeibiUriNo_To
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With


        ' The seven date boxes set here share one fixed lower and upper bound through orgMinValue
        ' and orgMaxValue. txtUriYmd_Fr and txtUriYmd_To get no bounds in this method.
        With txtKensyuYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtKensyuYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtHenkYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtHenkYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtLastChgYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtLeaseEndYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With txtLeaseEndYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        ' （拡張）ドロップ許可の設定
        InitChildCtrlAllowDrop(grpJoken1)
        ' Both condition groups are walked, so a side-button text box nested anywhere under their
        ' Panel and GroupBox children gets drop enabled.
        InitChildCtrlAllowDrop(grpJoken2)
    End Sub

    ''' <summary>
    ''' （拡張）ドロップ許可の設定(子コントロール対象)
    ''' </summary>
    ''' <param name="PI_Container"> PI:作業用親コントロール配列</param>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        Dim idx As Integer

        ' ParamArray lets the recursive call below pass a single container. Only the direct
        ' children of each container are looked at on this level.
        For idx = 0 To PI_Container.Length - 1

            For Each chdCtl As Control In PI_Container(idx).Controls

                ' Select Case True runs the first Case whose TypeOf test is true. Controls of any
                ' other type are left unchanged and are not searched for children.
                Select Case True

                    ' Ctl_GcColorText
                    Case TypeOf (chdCtl) Is Ctl_GcColorText
                        ' Only a Ctl_GcColorText whose first side button is not NotShown gets
                        ' DropDown.AllowDrop. AndAlso keeps SideButtons(0) from being read when
                        ' the collection is empty.
                        If CType(chdCtl, Ctl_GcColorText).SideButtons.Count > 0 AndAlso _
                           CType(chdCtl, Ctl_GcColorText).SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                            'サイドボタンを使用する場合
                            CType(chdCtl, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If

                    ' Panel、GroupBox
                    Case TypeOf (chdCtl) Is Panel, TypeOf (chdCtl) Is GroupBox
                        If chdCtl.HasChildren = True Then
                            ' Nested Panels and GroupBoxes are processed by recursion. Containers
                            ' with no children are skipped.
                            InitChildCtrlAllowDrop(chdCtl)
                        End If

                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' フォーカス移動用ショートカットキー設定
    ''' </summary>
    ''' <param name="PO_ErrMsg"> PO:エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:異常終了</returns>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        ' 初期化
        SetShortcutsAll = -255

        ' Collects the names of controls whose focus movement is handled directly. Only
        ' txtInpmanCd is added, and the list goes to the form-wide SetShortcuts call.
        Dim sFocusCtlList As New List(Of String)

        Try
            PO_ErrMsg = ""

            sFocusCtlList.Clear()

            ' フォーカス移動を直接制御するコントロールをリストに追加
            sFocusCtlList.Add(txtInpmanCd.Name)

            ' 共通関数のコール
            SetShortcuts_Control(txtInpmanCd, GcShortcut1, Nothing, False)
            ' txtInpmanCd gets its own SetShortcuts_Control call first. Then the whole form is set
            ' up with the name list.
            SetShortcuts(Me, GcShortcut1, sFocusCtlList.ToArray, True)

            ' 正常終了
            SetShortcutsAll = 0

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            ' GetFrame(0) is the frame of the method that holds this Catch. The message therefore
            ' ends with the class and method where the exception was caught. Every error handler
            ' in this class uses this same pattern.
            st = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 列幅の復元
    ''' </summary>
    Private Sub RestoreColWidth()

        Dim strMsg As String = ""
        Dim sBuf As String = ""

        Try

            ' Grid columns 0 to 14 are handled. The ini key is "ColWidth_" plus the colIdx_FK03Seu
            ' value as text, which is the enum member name when one is defined for that index.
            For i As Integer = 0 To 14

                With spd1_Main.Columns(i)

                    ' A hidden column keeps its current width, even when a saved value exists.
                    If .Visible = True Then
                        '非表示の場合は列幅復元を実施しない
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(i, colIdx_FK03Seu).ToString, sBuf) = 0 Then
                            ' A stored value is used only if it is numeric and at least 5. For
                            ' example, "80" sets the width to 80, while "3", an empty string or
                            ' non-numeric text leave the width unchanged. A failed ini read (a
                            ' non-zero return) is also skipped silently.
                            If IsNumeric(sBuf) AndAlso CInt(sBuf) >= 5 Then
                                .Width = CInt(sBuf)
                            End If
                        End If
                    End If

                End With

            Next

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod.ReflectedType.ToString & vbCrLf _
                   & st.GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 列幅の保存
    ''' </summary>
    Private Sub SaveColWidth()

        ' Every one of the 15 widths is written, hidden columns included. There is no Try here, so
        ' an exception from the ini write reaches the caller.
        For i As Integer = 0 To 14
            Com05.Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(i, colIdx_FK03Seu).ToString, CStr(spd1_Main.Columns(i).Width))
        Next

    End Sub

    ''' <summary>
    ''' 詳細条件パネルの開閉処理
    ''' </summary>
    ''' <param name="PI_IsDisp">開閉指示フラグ(True:開く False:閉じる)</param>
    Private Sub DispJoken2(PI_IsDisp As Boolean)

        ' The panel is both shown and enabled when opened, and hidden and disabled when closed.
        ' The group box height switches between the two stored heights, and the F8 button caption
        ' switches between the － and ＋ marks.
        If PI_IsDisp = True Then
            ' 「開く」の場合
            With pnlJoken2
                .Enabled = True
                .Visible = True
            End With
            grpJoken2.Height = m_nGrpJoken2Height_Disp
            btnSyousai.Text = "－(F8)"
            ' SearchData reads this flag to decide whether the panel must be opened before it
            ' moves focus to a control inside it.
            m_IsDispJoken2 = True

        Else
            ' 「閉じる」の場合
            With pnlJoken2
                .Enabled = False
                .Visible = False
            End With
            grpJoken2.Height = m_nGrpJoken2Height_Hide
            btnSyousai.Text = "＋(F8)"
            m_IsDispJoken2 = False

        End If

    End Sub

    ''' <summary>
    ''' 条件項目の初期化
    ''' </summary>
    Private Sub InitJoken()

        Dim strMsg As String = ""

        Try

            '-----------------------
            '【検索対象】の項目クリア
            '-----------------------
            ' 【得意先】
            txtTokskCd.Text = ""
            ' Code boxes and their name labels are cleared in pairs, so no stale name is left
            ' beside an empty code.
            lblTokskRm.Text = ""

            ' 【現場】
            txtGenbaCd.Text = ""
            lblGenbaRm.Text = ""
            ' 【現場名】
            txtGenbaNm_Like.Text = ""

            ''''''' 【整備売上№】
            txtSeibiUriNo_Fr.Text = ""
            txtSeibiUriNo_To.Text = ""

            ' 【社内売上日From】
            txtUriYmd_Fr.Text = m_sSearchYmd_1_Def

            ' 【社内売上日To】
            txtUriYmd_To.Text = m_sSearchYmd_2_Def

            ''''''' 【検収No】
            txtKensyuNo_Fr.Text = ""
            txtKensyuNo_To.Text = ""

            ' 【最終変更日】
            txtLastChgYmd_Fr.Text = ""

            ''''''' 【論理削除データ】
            If m_InitialCond.Default_LogData = genmFK03SeuInitialCond_LogData.Include Then
                radLogData_Include.Checked = True '含む
            Else
                radLogData_Declude.Checked = True '含まない
            End If

            ''' 【リース止日from】
            txtLeaseEndYmd_Fr.Text = ""

            ''' 【リース止日to】
            txtLeaseEndYmd_To.Text = ""

            ''''''' 【検収日From】
            txtKensyuYmd_Fr.Text = ""

            ''''''' 【検収日To】
            txtKensyuYmd_To.Text = ""

            ' 【返却日From】
            txtHenkYmd_Fr.Text = ""

            ' 【返却日To】
            txtHenkYmd_To.Text = ""

            '-----------------------
            '【出庫情報】の項目クリア
            '-----------------------
            ' 【出庫場所】(コードと名称のクリア)
            txtHikSoukoCd.Text = ""
            ' The code box is emptied and then CdCheck is run, so the box resets its own dependent
            ' display instead of this code clearing it.
            txtHikSoukoCd.CdCheck() '再設定を行う

            '------------------------
            '【担当者】の項目クリア
            '------------------------
            ''''''' 【事業所】
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                ' When the setting says to start at the login office, the combo is matched against
                ' gstrInpJigyou. Otherwise it falls back to the first entry.
                FK04_GetComboSelectIndex(cboJigyou, gstrInpJigyou, True, 0, 0)
            Else
                cboJigyou.SelectedIndex = 0
            End If

            '''''''' 【部課】（コードと名称のクリア）
            txtBukaCd.Text = ""
            lblBukaRm.Text = ""

            '''''''' 【担当】（コードと名称のクリア）
            txtTanCd.Text = ""
            lblTanRm.Text = ""

            ' 【入力担当】（コードと名称のクリア）
            txtInpmanCd.Text = ""
            lblInpmanRm.Text = ""

            '------------------------
            '【並び順】の項目クリア
            '------------------------
            radSortField_MntYmd.Checked = True '最終変更日
            ' Defaults to sorting by last change date, descending, matching the radio buttons
            ' ErrCheck_Joken reads.
            radSortOrder_Desc.Checked = True '降順

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod.ReflectedType.ToString & vbCrLf _
                   & st.GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 伝票機能によって変わる項目は表示・非表示の設定処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">PO:エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:異常終了</returns>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        ' 初期化
        DispSetting_By_DenpyoKinou = -255

        Try
            ' Clears PO_ErrMsg and returns 0. The -255 start value is kept only if an exception
            ' occurs.
            PO_ErrMsg = ""

            ' 正常終了
            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 詳細条件パネルに表示されているコントロールのみ縮める
    ''' </summary>
    ''' <param name="PO_ErrMsg">PO:エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:異常終了</returns>
    Private Function ShrinkJoken2Panel(ByRef PO_ErrMsg As String) As Integer

        ' 初期化
        ShrinkJoken2Panel = -255

        Dim ctlChild As New Control
        Dim ctlSub As New Control
        Dim blnVisible As Boolean
        Dim nChildBottom As Integer = 0

        Try

            PO_ErrMsg = ""

            With pnlJoken2

                ' First pass. Any direct child whose type is exactly Panel is collapsed to height
                ' 0 and disabled when none of its own children is visible.
                For Each ctlChild In .Controls

                    ' The match is on the runtime type name, so a class derived from Panel does
                    ' not match. A Panel with no children at all counts as having nothing visible
                    ' and is collapsed.
                    If ctlChild.GetType.Name = "Panel" Then

                        ' Panelの配下(ラジオボタン含む)にコントロールが表示中かどうか
                        blnVisible = False
                        For Each ctlSub In ctlChild.Controls
                            ' Control.Visible also reads False when an ancestor is hidden, so the
                            ' result depends on pnlJoken2 and the form being shown when this runs.
                            If ctlSub.Visible = True Then
                                blnVisible = True
                                Exit For
                            End If
                        Next

                        If blnVisible = False Then
                            ' 表示中のコントロールが存在しない場合、Panelを縮める
                            ctlChild.Enabled = False
                            ctlChild.Height = 0
                        End If

                    End If

                Next

                ' 配下に表示されているコントロールを持つPanelの最下端を取得
                For Each ctlChild In .Controls

                    ' Second pass. This finds the largest Top + Height over all Panels, including
                    ' those just collapsed, which now add only their Top.
                    If ctlChild.GetType.Name = "Panel" Then

                        With ctlChild

                            If .Top + .Height > nChildBottom Then
                                nChildBottom = .Top + .Height
                            End If

                        End With

                    End If

                Next

                ' Example: panels at Top 0 with Height 30, Top 30 with Height 0, and Top 60 with
                ' Height 25 give a bottom of 85. The stored open height is then 85 + 24 = 109.
                ' DispJoken2 applies this value when opening.
                m_nGrpJoken2Height_Disp = nChildBottom + 24
            End With

            ' 正常終了
            ShrinkJoken2Panel = 0

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetMethod.Name
        End Try

    End Function

#End Region

#Region "入力チェック"

    ''' <summary>
    ''' 検索条件入力チェック
    ''' </summary>
    ''' <param name="PO_FocusCtl">PO:フォーカス設定対象コントロール</param>
    ''' <param name="PO_ErrMsg">PO:エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:異常終了</returns>
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer

        ' 初期化
        ErrCheck_Joken = -255

        Try
            ' Both outputs are reset first. On a range error the function exits early and keeps
            ' -255, with PO_FocusCtl pointing at the To box that SearchData focuses.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            ' 入力文字列の前後空白スペース削除
            txtTokskCd.Text = txtTokskCd.Text.Trim()
            txtGenbaCd.Text = txtGenbaCd.Text.Trim()
            txtGenbaNm_Like.Text = txtGenbaNm_Like.Text.Trim()
            txtSeibiUriNo_Fr.Text = txtSeibiUriNo_Fr.Text.Trim()
            txtSeibiUriNo_To.Text = txtSeibiUriNo_To.Text.Trim()
            txtKensyuNo_Fr.Text = txtKensyuNo_Fr.Text.Trim()
            txtKensyuNo_To.Text = txtKensyuNo_To.Text.Trim()
            txtHikSoukoCd.Text = txtHikSoukoCd.Text.Trim()
            txtBukaCd.Text = txtBukaCd.Text.Trim()
            txtTanCd.Text = txtTanCd.Text.Trim()
            txtInpmanCd.Text = txtInpmanCd.Text.Trim()


            ' 売上日
            If Trim(txtUriYmd_Fr.Text) <> "" AndAlso Trim(txtUriYmd_To.Text) <> "" Then
                ' The check runs only when both ends are filled. It compares the text as strings,
                ' not as dates. Equal From and To values pass.
                If txtUriYmd_Fr.Text > txtUriYmd_To.Text Then
                    PO_ErrMsg = "売上日の範囲指定が不正です。"
                    PO_FocusCtl = txtUriYmd_To
                    Exit Function
                End If
            End If


            ' 検収日
            If Trim(txtKensyuYmd_Fr.Text) <> "" AndAlso Trim(txtKensyuYmd_To.Text) <> "" Then
                If txtKensyuYmd_Fr.Text > txtKensyuYmd_To.Text Then
                    PO_ErrMsg = "検収日の範囲指定が不正です。"
                    PO_FocusCtl = txtKensyuYmd_To
                    Exit Function
                End If
            End If

            ' 返却日
            If Trim(txtHenkYmd_Fr.Text) <> "" AndAlso Trim(txtHenkYmd_To.Text) <> "" Then
                If txtHenkYmd_Fr.Text > txtHenkYmd_To.Text Then
                    PO_ErrMsg = "返却日の範囲指定が不正です。"
                    PO_FocusCtl = txtHenkYmd_To
                    Exit Function
                End If
            End If

            ' 検収No
            If txtKensyuNo_Fr.Text <> "" AndAlso txtKensyuNo_To.Text <> "" Then
                ' Both numbers are left-padded to 9 so the strings compare like numbers. For
                ' example, "98" against "100" compares as "       98" against "      100" and
                ' passes. Without padding, "98" > "100" would fail.
                If txtKensyuNo_Fr.Text.PadLeft(9) > txtKensyuNo_To.Text.PadLeft(9) Then
                    PO_ErrMsg = "検収Noの範囲指定が不正です。"
                    PO_FocusCtl = txtKensyuNo_To
                    Exit Function
                End If
            End If

            ' 整備売上No
            If txtSeibiUriNo_Fr.Text <> "" AndAlso txtSeibiUriNo_To.Text <> "" Then
                If txtSeibiUriNo_Fr.Text.PadLeft(9) > txtSeibiUriNo_To.Text.PadLeft(9) Then
                    PO_ErrMsg = "整備売上Noの範囲指定が不正です。"
                    PO_FocusCtl = txtSeibiUriNo_To
                    Exit Function
                End If
            End If

            ' リース止日
            If Trim(txtLeaseEndYmd_Fr.Text) <> "" AndAlso Trim(txtLeaseEndYmd_To.Text) <> "" Then
                If txtLeaseEndYmd_Fr.Text > txtLeaseEndYmd_To.Text Then
                    PO_ErrMsg = "リース止日の範囲指定が不正です。"
                    PO_FocusCtl = txtLeaseEndYmd_To
                    Exit Function
                End If
            End If

            '-----------------
            '検索条件構造体の設定
            '-----------------
            m_JokenFk03Seu.Initialize()
            ' The structure is re-initialised before filling, so no value from an earlier search
            ' carries over. MakeSqlRead_FK03Seu reads it next.
            With m_JokenFk03Seu
                .SEIBIURI_NO_from = txtSeibiUriNo_Fr.Text
                .SEIBIURI_NO_to = txtSeibiUriNo_To.Text
                .KENSYU_NO_from = txtKensyuNo_Fr.Text
                .KENSYU_NO_to = txtKensyuNo_To.Text

                .URI_YMD_from = txtUriYmd_Fr.Text
                .URI_YMD_to = txtUriYmd_To.Text

                .KENSYU_YMD_from = txtKensyuYmd_Fr.Text
                .KENSYU_YMD_to = txtKensyuYmd_To.Text

                .HENK_YMD_from = txtHenkYmd_Fr.Text
                .HENK_YMD_to = txtHenkYmd_To.Text

                .LEASE_END_YMD_from = txtLeaseEndYmd_Fr.Text
                .LEASE_END_YMD_to = txtLeaseEndYmd_To.Text

                .TOKSK_CD = Trim(txtTokskCd.Text)
                .GENBA_CD = Trim(txtGenbaCd.Text)
                .GENBA_NM_like = Trim(txtGenbaNm_Like.Text)

                .LastChgYmd_from = txtLastChgYmd_Fr.Text

                .SOUKO_CD = txtHikSoukoCd.Text

                ' Index 0 leaves JIGYOU_CD at its initialised value. Any other entry contributes
                ' the trimmed Tag of the selected item.
                If cboJigyou.SelectedIndex > 0 Then
                    .JIGYOU_CD = Trim(cboJigyou.SelectedItem.Tag)
                End If
                .BUKA_CD = Trim(txtBukaCd.Text)
                .TAN_CD = Trim(txtTanCd.Text)
                .INPMAN = Trim(txtInpmanCd.Text)

                ' topN is True whenever a non-zero result limit is configured in
                ' gunyDEN_SEARCH_TOP.
                If gunyDEN_SEARCH_TOP = 0 Then .topN = False Else .topN = True

                .LogData_Include = radLogData_Include.Checked

                ' The DenYmd radio selects URI_YMD and the MntYmd radio selects CHG_YMD. Any other
                ' state falls through to SEIBIURI_NO. Ascending order is used unless the
                ' descending radio is checked.
                If radSortField_DenYmd.Checked = True Then
                    .SortField = genmFK03SeuSort.URI_YMD
                ElseIf radSortField_MntYmd.Checked = True Then
                    .SortField = genmFK03SeuSort.CHG_YMD
                Else
                    .SortField = genmFK03SeuSort.SEIBIURI_NO
                End If

                If radSortOrder_Desc.Checked = True Then .SortAsc = False Else .SortAsc = True
            End With

            ' 正常終了
            ErrCheck_Joken = 0

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetMethod.Name
        End Try
    End Function

#End Region

#Region "データ取得処理"

    ''' <summary>
    ''' 検索処理
    ''' </summary>
    ''' <param name="PI_RefreshOnly">PI:再表示のみフラグ(True:再表示のみ、False:新規検索)</param>
    Private Sub SearchData(Optional ByVal PI_RefreshOnly As Boolean = False)

        Dim strMsg As String = ""
        Dim ctlSet As Control = Nothing

        ' Set to True only after RunWorkerAsync returns. It is therefore False whenever
        ' validation, SQL building or setup stopped the search, and only then does the Finally
        ' block clean up.
        Dim bError As Boolean = False
        Try
            ' コントロールの使用不可
            Me.Enabled = False

            '再表示のみのケース:validateやSELECT発行処理を実施しない

            m_RefreshOnly_On_Knsk = PI_RefreshOnly

            ' スプレッド行クリア
            spd1_Main.RowCount = 0

            ' A refresh skips validation and SQL building and re-runs the m_sSql left by the
            ' previous search.
            If m_RefreshOnly_On_Knsk = False Then

                ' 検索条件入力チェック
                If ErrCheck_Joken(ctlSet, strMsg) <> 0 Then
                    Exit Sub
                End If


                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '（SELECT文の発行）
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If MakeSqlRead_FK03Seu(m_sSql, strMsg) <> 0 Then
                    Exit Sub
                End If
            End If

            If gunyDEN_SEARCH_TOP = 0 Then
                lblSrsrchTop.Text = ""
            Else
                ' Example: a limit of 1000 shows "上位1,000件まで表示"; a limit of 0 shows no text.
                lblSrsrchTop.Text = "上位" & gunyDEN_SEARCH_TOP.ToString("#,##0") & "件まで表示"
            End If

            ' バッググラウンドワーカー使用にてDB読込(SELECT)を実行
            If m_ds IsNot Nothing Then
                ' The previous result set is disposed, and a new empty DataSet is created for
                ' DoWork to fill.
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' The query runs on a worker thread. When the worker did start, this method returns
            ' with the form still disabled.
            bgwKnsk.RunWorkerAsync()
            bError = True

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod.ReflectedType.ToString & vbCrLf _
                   & st.GetMethod.Name
        Finally

            ' This is reached on any early exit. The grid, m_ds and m_sSql are cleared and the
            ' select button is disabled, so SelectData has nothing stale to return. The form is
            ' then re-enabled.
            If bError = False Then
                '検索が実行出来ない場合
                Try
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                Catch ex As Exception
                End Try

                '検索後処理
                Me.Enabled = True

                Try
                    If ctlSet IsNot Nothing Then
                        ' If the control to focus sits in a container whose name starts with
                        ' pnlJoken2 and the detail panel is closed, the panel is opened first so
                        ' the control can take focus. Any exception here is swallowed.
                        If ctlSet.Parent.Name.Substring(0, 9) = "pnlJoken2" AndAlso m_IsDispJoken2 = False Then
                            DispJoken2(True)
                        End If
                        If ctlSet.Enabled = True Then
                            ctlSet.Focus()
                        End If
                    End If

                    ctlSet = Nothing
                Catch ex As Exception
                    'ここでのエラーはメッセージなしでスルーすることとする。
                End Try

                If strMsg <> "" Then
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try

    End Sub

#End Region

#Region "スプレッド操作(共通)"

    ''' <summary>
    ''' スプレッド明細部　行選択(全て選択・選択解除)
    ''' </summary>
    ''' <param name="PI_Select">True:全て選択 / False:選択解除</param>
    Private Sub SelectRowsAllOrNone(PI_Select As Boolean)

        Dim strMsg As String = ""

        Try
            ' スプレッド操作用の名称が必要(スプレッド明細部用)
            With Me.spd1_Main

                ' Selecting all first clears the selection and then adds one range from cell (0,
                ' 0) covering every row and column. With zero rows, Exit Try skips that step,
                ' because adding the range would raise an error. Deselecting just clears.
                If PI_Select = True Then

                    '------------
                    '「全て」の場合
                    '------------
                    .Models.Selection.ClearSelection()

                    '行数が0の場合「選択範囲追加」はエラーになる
                    If .RowCount = 0 Then Exit Try

                    ' 選択範囲追加[行数,列数]
                    .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)

                Else

                    '------------
                    '「無」の場合
                    '------------
                    .Models.Selection.ClearSelection()

                End If

            End With

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod.ReflectedType.ToString & vbCrLf _
                   & st.GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region "選択処理"

    ''' <summary>
    ''' 選択処理
    ''' </summary>
    Private Sub SelectData()

        Dim strMsg As String = ""
        Dim row As DataRow
        Dim selRange As Model.CellRange
        Dim targetData As gtypFK03Seu

        targetData = New gtypFK03Seu
        Try
            ' SelLst is emptied first, so an early exit leaves no selection from an earlier
            ' attempt.
            m_SansyoInfo.SelLst.Clear()

            ' In multi-select mode the method exits silently when there is no DataSet, no table,
            ' no rows or no selection. Otherwise it walks every selected range.
            If m_InitialCond.CanMultiSelect Then
                '複数選択の場合
                If m_ds Is Nothing Then
                    Exit Sub
                ElseIf m_ds.Tables.Count = 0 Then
                    Exit Sub
                ElseIf m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.SelectionCount = 0 Then
                    Exit Sub
                End If

                For Each selRange In spd1_Main.GetSelections

                    ' Each grid row index in the range is used directly as the DataTable row
                    ' index. This relies on the grid rows being in the same order as
                    ' m_ds.Tables(0).
                    For intRow As Integer = selRange.Row To selRange.Row + selRange.RowCount - 1
                        row = m_ds.Tables(0).Rows(intRow)

                        SetToStruct(row, targetData)
                        m_SansyoInfo.SelLst.Add(targetData)
                    Next

                    selRange = Nothing
                Next
            Else
                '単一選択の場合
                If m_ds Is Nothing Then
                    Exit Sub
                ElseIf m_ds.Tables.Count = 0 Then
                    Exit Sub
                ElseIf m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.ActiveRowIndex < 0 Then
                    Exit Sub
                End If

                ' In single-select mode only the active row is taken. A negative ActiveRowIndex
                ' returns before this point.
                row = m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)

                SetToStruct(row, targetData)
                m_SansyoInfo.SelLst.Add(targetData)
            End If

            ' The form closes, and IsSelected is set, only when at least one row was added.
            ' Otherwise it stays open.
            If m_SansyoInfo.SelLst.Count > 0 Then
                m_SansyoInfo.IsSelected = True
                Me.Close()
            End If

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod.ReflectedType.ToString & vbCrLf _
                   & st.GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region

#Region "バックグラウンドワーカー"

    ''' <summary>
    ''' バッググラウンドワーカー DoWork イベント
    ''' </summary>
    Private Sub bgwKnsk_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork

        Try
            '''''''''''''''''''''''''''''''''''''''''''''''''
            '''データの取得
            '''''''''''''''''''''''''''''''''''''''''''''''''
            e.Result = Com01Err.Err
            m_sBgErrMsg = ""

            ' m_sSql and m_ds are filled by SearchData before the worker starts. Only the Ok and
            ' Inv return codes are passed on to e.Result.
            Select Case gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
                Case Com01Err.Ok
                    e.Result = Com01Err.Ok
                Case Com01Err.Inv
                    e.Result = Com01Err.Inv
                Case Else
                    ' Any other return code produces this fixed read-failure message, while
                    ' e.Result stays Err.
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select

        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace().GetFrame(0)
            m_sBgErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetMethod.Name

        End Try

    End Sub

    ''' <summary>
    '''  バッググラウンドワーカー ProgressChanged イベント
    ''' </summary>
    Private Sub bgwKnsk_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged
        'RunWorkerAsyncメソッドで開始した処理内で
        'ReportProgressメソッドが呼び出されると発生するイベント
    End Sub

#End Region

End Class
