' Runs a modal dialog that edits one maintenance detail line. The caller fills the public
' m_SeibiInfo field, and the Load handler copies it into the controls and locks or hides them by
' its flags. Key and Validating handlers look up products and suppliers and fill in dependent
' prices and names. Two hidden labels carry the costing method and stock-control values between
' those lookups and SubOkSyori. SubOkSyori writes the edited values back into m_SeibiInfo and
' closes with DialogResult.OK, so the caller should read the field only after an OK result.
Imports System.ComponentModel
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Public Class FRM_D53_004
#Region "定数"
    ''' <summary>画面名称</summary>
    Private Const C_GAMEN_NAME As String = "検収入力－整備詳細画面"
#End Region

#Region "構造体"
    ''' <summary>親画面から渡されるパラメータ構造体</summary>
    Structure gtypSeibiInfo
        ''' <summary>原価起算日</summary>
        Dim GenkaKjnYmd As String
        ''' <summary>得意先コード</summary>
        Dim TokskCd As String
        ''' <summary>得意先名称１</summary>
        Dim TokskNm1 As String
        ''' <summary>得意先名称２</summary>
        Dim TokskNm2 As String
        ''' <summary>商品コードロック判定結果</summary>
        Dim blnHinCdLock As Boolean
        ''' <summary>整備区分</summary>
        Dim SeibiFl As FKDef.genmSeibiFl
#Region "検収情報"
        ''' <summary>商品コード</summary>
        Dim HinCd As String
        ''' <summary>品名</summary>
        Dim HinNm As String
        ''' <summary>単価</summary>
        Dim Tanka As Decimal
        ''' <summary>原単価</summary>
        Dim GenTanka As Decimal
        ''' <summary>備考</summary>
        Dim Bikou As String
        ''' <summary>仕入先コード</summary>
        Dim SirskCd As String
        ''' <summary>原価計算方法</summary>
        Dim GenkaHou As FKDef.genmGenkaHou
        ''' <summary>在庫管理要否</summary>
        Dim ZaikoYouhi As FKDef.genmZaikoYouhi
#End Region

#Region "商品コードのFocus activate用項目"
        ''' <summary>FocusActive用 商品コードのTabStop</summary>
        Dim blnEditValue As Boolean
#End Region

        ''' <summary>初期化処理</summary>
        Public Sub Initialize()
            ' Today's date in yyyyMMdd form is the default base date; the product lookups pass it
            ' to FK08_GetLastSirTnk when a product is costed by its last purchase price.
            GenkaKjnYmd = Format(Now, "yyyyMMdd")
            TokskCd = ""
            TokskNm1 = ""
            TokskNm2 = ""
            blnHinCdLock = False
            SeibiFl = FKDef.genmSeibiFl.Seibi

            HinCd = ""
            HinNm = ""
            Tanka = 0
            GenTanka = 0
            Bikou = ""
            SirskCd = ""
            GenkaHou = FKDef.genmGenkaHou.StandardCost
            ZaikoYouhi = FKDef.genmZaikoYouhi.Need

            ' Defaults to editable; when False, the Load handler makes every field read-only.
            blnEditValue = True
        End Sub

    End Structure
#End Region

#Region "変数"
    ''' <summary>親画面から渡される項目</summary>
    Public m_SeibiInfo As gtypSeibiInfo

#End Region

#Region "フォームイベント"

#Region "Load ,Key Down"
    ''' <summary>画面表示時処理</summary>
    Public Sub New()
        'この呼び出しはデザイナーで必要です。
        InitializeComponent()

        '------------------------------------------------------------------
        'ｺﾝﾄﾛｰﾙﾌﾟﾛﾊﾟﾃｨ設定（個別）
        Dim strStackTrace_Creator As String = ""
        ' SetNrmCtlProperty runs here, before Load, so the input formats and side-button
        ' visibility are already set when Load copies values in and when InitChildCtrlAllowDrop
        ' checks those side buttons.
        Try
            'ｺﾝﾄﾛｰﾙﾌﾟﾛﾊﾟﾃｨ設定（個別）
            SetNrmCtlProperty()
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this constructor itself, so the message names this
            ' class and method rather than the throwing callee.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strStackTrace_Creator = ex.Message & vbCrLf & vbCrLf & _
                          sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                          sf.GetMethod.Name
        Finally
            ' A non-empty message means setup failed; DialogResult is set to Abort so a caller
            ' using ShowDialog can tell a broken screen from a cancel.
            If strStackTrace_Creator <> "" Then
                MessageBox.Show(strStackTrace_Creator, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>画面表示時処理</summary>
    Private Sub FRM_D53_004_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Load is written as a single Try: any step that fails leaves blnActivatedDoEnd False, and
        ' the Finally then shuts down the input area.
        Dim strStackTrace_Load As String = ""
        Dim strDirLine As String = ""
        Dim FocusMoveCtrl As Control = Nothing
        Dim blnActivatedDoEnd As Boolean = False

        Try
            ' A nonzero return means shortcut setup failed; Exit Try skips everything else,
            ' leaving the message in strStackTrace_Load for the Finally.
            If Me.SetShortcutsAll(strStackTrace_Load) <> 0 Then
                Exit Try
            End If

            '初期表示サイズ
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strDirLine) = 0 AndAlso IsNumeric(strDirLine) Then
                ' The saved value is compared against the numbers of FormWindowState members. 2
                ' (Maximized) maximizes, and 1 (Minimized) leaves the designer placement. Any
                ' other number, such as 0 (Normal), restores each saved bound separately, skipping
                ' the ones that are missing or not numeric.
                Select Case CInt(strDirLine)
                    Case 1
                        'Nothing
                    Case 2
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        '表示位置、表示サイズ
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strDirLine) = 0 AndAlso IsNumeric(strDirLine) Then
                            Me.Left = CInt(strDirLine)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strDirLine) = 0 AndAlso IsNumeric(strDirLine) Then
                            Me.Top = CInt(strDirLine)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strDirLine) = 0 AndAlso IsNumeric(strDirLine) Then
                            Me.Width = CInt(strDirLine)
                        End If
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strDirLine) = 0 AndAlso IsNumeric(strDirLine) Then
                            Me.Height = CInt(strDirLine)
                        End If
                End Select
            Else
                ' This runs when WindowState is missing or not numeric, for example on first use,
                ' and centers the form instead of restoring a position.
                COM09_LocateForm(Me, Com09_PosH.Center, Com09_PosV.Center)
            End If

            With m_SeibiInfo
                txtHinCd.Text = .HinCd
                txtHinNm.Text = .HinNm
                txtTanka.Value = .Tanka
                txtGenTanka.Value = .GenTanka
                txtSirskCd.Text = .SirskCd
                ' Setting Modified and calling the Validating handler directly forces a supplier
                ' lookup, which fills txtSirskRm from the passed code. With an empty code, the
                ' same call clears both supplier fields.
                txtSirskCd.Modified = True : txtSirskCd_Validating(Nothing, Nothing)
                txtBikou.Text = .Bikou

                '画面には表示しない情報の設定
                lblGenkaHou.Text = CInt(.GenkaHou)
                lblZaikoYouhi.Text = CInt(.ZaikoYouhi)

                ' The lock flag decides only whether the product code itself can be edited;
                ' HinCd_Enable, called next, then enables or disables the other fields by whether
                ' the code has text.
                If .blnHinCdLock Then
                    txtHinCd.ReadOnly = True
                    txtHinCd.Enabled = False
                Else
                    txtHinCd.ReadOnly = False
                    txtHinCd.Enabled = True
                End If
                'ロック状態を設定する
                Me.HinCd_Enable()

                ' The Select runs after HinCd_Enable, so it overrides that method's result. For
                ' example, with Syanai1, an empty product code and blnEditValue True, HinCd_Enable
                ' first disables txtBikou and this branch re-enables it.
                Select Case .SeibiFl
                    Case FKDef.genmSeibiFl.Syanai1, FKDef.genmSeibiFl.Syanai2, FKDef.genmSeibiFl.Syanai3
                        lblHinCd_Title.Visible = False
                        lblHinNm_Title.Visible = False
                        lblTanka_Title.Visible = False
                        lblGenTanka_Title.Visible = False
                        lblSirsk_Title.Visible = False
                        txtHinCd.Visible = False
                        txtHinNm.Visible = False
                        txtTanka.Visible = False
                        txtGenTanka.Visible = False
                        txtSirskCd.Visible = False
                        txtSirskRm.Visible = False

                        ' In the Syanai cases only the remarks field stays visible, so
                        ' blnEditValue decides its state alone.
                        If .blnEditValue Then
                            txtBikou.ReadOnly = False
                            txtBikou.Enabled = True
                        Else
                            txtBikou.ReadOnly = True
                            txtBikou.Enabled = False
                        End If

                        FocusMoveCtrl = txtBikou

                    Case Else
                        ' When editing is not allowed, every field is locked regardless of what
                        ' HinCd_Enable decided above.
                        If Not .blnEditValue Then
                            txtHinCd.ReadOnly = True
                            txtHinCd.Enabled = False
                            txtHinNm.ReadOnly = True
                            txtHinNm.Enabled = False
                            txtTanka.ReadOnly = True
                            txtTanka.Enabled = False
                            txtGenTanka.ReadOnly = True
                            txtGenTanka.Enabled = False
                            txtSirskCd.ReadOnly = True
                            txtSirskCd.Enabled = False
                            txtSirskRm.ReadOnly = True
                            txtSirskRm.Enabled = False
                            txtBikou.ReadOnly = True
                            txtBikou.Enabled = False
                        End If

                        ' Focus is only recorded here and applied in the Finally after Show,
                        ' because a control on a form that is not yet visible cannot take focus.
                        FocusMoveCtrl = txtHinCd
                End Select

            End With

            '最後にActivateフラグを立てる
            blnActivatedDoEnd = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strStackTrace_Load = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' When Load did not complete, the input group is hidden and OK is disabled, so the
            ' caller cannot receive OK with partly loaded values; Cancel and Esc still close the
            ' form.
            If Not blnActivatedDoEnd Then
                With Me.grp1
                    .Enabled = False
                    .Visible = False
                End With
                btnOk.Enabled = False
            End If
            Try
                ' The form is shown before the focus move and before any error message, so focus
                ' can land and the message box appears over a visible form.
                Me.Show()

                If FocusMoveCtrl IsNot Nothing AndAlso FocusMoveCtrl.Enabled Then
                    FocusMoveCtrl.Focus()
                End If
                FocusMoveCtrl = Nothing
            Catch ex As Exception
            End Try

            ' Error details are shown only after the Finally's cleanup, so the form is already in
            ' its disabled state when the user reads them.
            If strStackTrace_Load <> "" Then
                Me.Show()
                MessageBox.Show(strStackTrace_Load, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>キー押下処理</summary>
    Private Sub FRM_D53_004_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Each key acts only while its button is enabled, so after a failed Load, F5 does nothing
        ' because btnOk was disabled.
        Select Case e.KeyCode
            Case Keys.Escape    'ESC
                If Me.btnCancel.Enabled Then
                    e.Handled = True
                    ' Focusing the button first takes focus off the field being edited, which lets
                    ' that field's Validating lookup run before the form closes.
                    btnCancel.Focus()

                    Me.Close()
                End If
            Case Keys.F5        'F5
                If Me.btnOk.Enabled Then
                    e.Handled = True
                    ' Moving focus to OK first lets the edited field's Validating handler apply
                    ' its lookup before SubOkSyori reads the control values.
                    btnOk.Focus()
                    SubOkSyori()
                End If
        End Select
    End Sub
    ''' <summary>画面終了処理</summary>
    Private Sub FRM_D53_004_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Window state and bounds are saved on every close, including Cancel and Abort, and are
        ' read back by the next Load under this form's name.
        Try
            '大きさ、場所（戻り値はチェックしない）
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "NrmCtrl_DropDownOpening"

    ''' <summary>
    ''' 通常コントロールのドロップダウン表示処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtHinCd.DropDownOpening, _
             txtTanka.DropDownOpening, txtSirskCd.DropDownOpening
        ' The editor's own drop-down is cancelled, and opening it is treated as F4 on the same
        ' field. The side button therefore opens the same search or price window as the keyboard.
        e.Cancel = True

        Dim tmpKeyArg As New KeyEventArgs(Keys.F4)
        Select Case CType(sender, Control).Name
            Case txtHinCd.Name
                Me.txtHinCd_KeyDown(sender, tmpKeyArg)

            Case txtTanka.Name
                Me.txtTanka_KeyDown(sender, tmpKeyArg)

            Case txtSirskCd.Name
                Me.txtSirskCd_KeyDown(sender, tmpKeyArg)

        End Select
    End Sub

#End Region

    ''' <summary>GotFocus時の処理</summary>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles txtHinCd.GotFocus, txtHinNm.GotFocus, txtTanka.GotFocus, _
             txtGenTanka.GotFocus, txtSirskCd.GotFocus, txtSirskRm.GotFocus, txtBikou.GotFocus

        ' None of the controls wired to this handler is matched by the check here, so it selects
        ' text only if a Ctl_GcColorDate is attached to it.
        If TypeOf (sender) Is Ctl_GcColorDate Then
            With CType(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then
                    ' When the date has a value, the two characters starting at index 4 are
                    ' selected.
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    Private Sub NrmCtl_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHinNm.KeyDown, _
                                 txtGenTanka.KeyDown, txtBikou.KeyDown
        ' Enter is left to the control while its drop-down list is open; otherwise Enter moves
        ' forward to the next control and Shift+Enter moves back.
        If GetCustomControlIsDroppedDown(sender) = False Then
            Select Case e.KeyCode
                Case Keys.Enter        'Enter
                    e.Handled = True
                    SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
            End Select
        End If
    End Sub

    ''' <summary>キープレス処理(通常ｺﾝﾄﾛｰﾙ)</summary>
    Private Sub txtNrmCtrl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHinCd.KeyPress, txtTanka.KeyPress, _
             txtSirskCd.KeyPress
        '全角スペースの場合
        If CStr(e.KeyChar) = "　" Then
            ' A full-width space, as typed with a Japanese IME on, is swallowed and replayed as a
            ' Space key on the field. This opens the same search as a half-width space.
            e.Handled = True
            Select Case CType(sender, Control).Name
                Case txtHinCd.Name
                    Me.txtHinCd_KeyDown(sender, New KeyEventArgs(Keys.Space))
                Case txtTanka.Name
                    Me.txtTanka_KeyDown(sender, New KeyEventArgs(Keys.Space))
                Case txtSirskCd.Name
                    Me.txtSirskCd_KeyDown(sender, New KeyEventArgs(Keys.Space))
            End Select
        End If
    End Sub

    ''' <summary>Validating時の処理(通常ｺﾝﾄﾛｰﾙ)</summary>
    Private Sub txtNrmCtl_Validating(sender As Object, e As CancelEventArgs) Handles txtHinNm.Validating, txtBikou.Validating
        ' Only the product name and remarks are trimmed here; the code fields are trimmed by their
        ' own lookup handlers.
        With CType(sender, GrapeCity.Win.Editors.GcTextBox)
            .Text = .Text.Trim
        End With
    End Sub

    Private Sub txtHinCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHinCd.KeyDown
        Select Case e.KeyCode
            Case Keys.Space, Keys.F4        '商品検索
                ' A read-only code, such as one locked by blnHinCdLock, cannot be searched; the
                ' handler returns without setting Handled.
                If Me.txtHinCd.ReadOnly Then Exit Sub

                e.Handled = True

                ' The shared search condition object is reset before each search, so conditions
                ' left by another screen do not narrow this search.
                With FK02.gusrFK02_SearchCondHin
                    .Initialize()
                    .TanpinFl = FKDef.genmFindTapinFl.NotNeed
                End With
                ' The current text is passed to the search as its starting point; this call passes
                ' True where the Validating lookup passes False.
                FK02.gusrFK02_HinCdTop = txtHinCd.Text

                ' A return value of 0 is treated as a hit, and the chosen product is then read
                ' from FK02.gusrFK02_Hin.
                If FK02.FK02_Search_Hin(txtHinCd.Text, True, FK02.gusrFK02_SearchCondHin, FK02.FK02Siyokbn.SiyoOn) = 0 Then
                    With FK02.gusrFK02_Hin
                        ' Clearing Modified right after the search fills the code keeps
                        ' txtHinCd_Validating from looking up the same product again when focus
                        ' leaves.
                        txtHinCd.Text = .HIN_CD.Trim : txtHinCd.Modified = False
                        txtHinNm.Text = .HIN_NM

                        Dim tmpGenka As Decimal
                        ' For a product costed at its last purchase price, the cost is looked up
                        ' as of m_SeibiInfo.GenkaKjnYmd. For any other costing method, the
                        ' product's own cost figure is used as is.
                        Select Case .GENKA_HOU
                            Case FKDef.genmGenkaHou.LastSir
                                Dim tmpName As String = ""
                                FK08.FK08_GetLastSirTnk(.HIN_CD, m_SeibiInfo.GenkaKjnYmd, tmpGenka, tmpName)
                            Case Else
                                tmpGenka = .HGEN_TNK_NUKI
                        End Select
                        txtGenTanka.Value = tmpGenka

                        Dim tmpTanka As Decimal
                        ' The selling price is looked up separately from the cost, using the
                        ' application-wide price arguments held in MDL_Main.g_FK08UriTnkArg.
                        FK08.GetUriTnk_Hanbai(MDL_Main.g_FK08UriTnkArg, .HIN_CD, tmpTanka, FK08.FK08GetUriTnk_SourceTable.None)
                        txtTanka.Value = tmpTanka

                        '画面には表示しない情報の設定
                        lblGenkaHou.Text = .GENKA_HOU
                        lblZaikoYouhi.Text = .ZAIKO_YOUHI
                    End With
                End If
            ' Enter and Shift+Enter move focus like the other fields; the search above does not
            ' call HinCd_Enable, so the dependent fields are enabled when focus leaves and
            ' Validating runs.
            Case Keys.Return        'Enter
                e.Handled = True
                SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
        End Select
    End Sub

    ''' <summary>Validating時の処理(商品コードテキストコントロール用)</summary>
    Private Sub txtHinCd_Validating(sender As Object, e As CancelEventArgs) Handles txtHinCd.Validating
        ' The lookup runs only when the user has typed since the last lookup; HinCd_Enable at the
        ' end runs on every validation.
        If txtHinCd.Modified Then
            If txtHinCd.Text <> "" Then
                With FK02.gusrFK02_SearchCondHin
                    .Initialize()
                    .TanpinFl = FKDef.genmFindTapinFl.NotNeed
                End With
                ' This is the same product lookup as the key handler, except that the second
                ' argument is False. It applies the same cost rule: the last purchase price as of
                ' the base date, or else the product's own cost.
                If FK02.FK02_Search_Hin(txtHinCd.Text, False, FK02.gusrFK02_SearchCondHin, FK02.FK02Siyokbn.SiyoOn) = 0 Then
                    With FK02.gusrFK02_Hin
                        txtHinCd.Text = .HIN_CD.Trim : txtHinCd.Modified = False
                        txtHinNm.Text = .HIN_NM

                        Dim tmpGenka As Decimal
                        Select Case .GENKA_HOU
                            Case FKDef.genmGenkaHou.LastSir
                                Dim tmpName As String = ""
                                FK08.FK08_GetLastSirTnk(.HIN_CD, m_SeibiInfo.GenkaKjnYmd, tmpGenka, tmpName)
                            Case Else
                                tmpGenka = .HGEN_TNK_NUKI
                        End Select
                        txtGenTanka.Value = tmpGenka

                        Dim tmpTanka As Decimal
                        FK08.GetUriTnk_Hanbai(MDL_Main.g_FK08UriTnkArg, .HIN_CD, tmpTanka, FK08.FK08GetUriTnk_SourceTable.None)
                        txtTanka.Value = tmpTanka

                        '画面には表示しない情報の設定
                        lblGenkaHou.Text = .GENKA_HOU
                        lblZaikoYouhi.Text = .ZAIKO_YOUHI
                    End With
                Else
                    'NOT_FOUND時は、フィールドをクリアする
                    txtHinCd.Text = ""
                    ' When no product matches, the code, name, both prices, remarks and hidden
                    ' labels are all cleared, and HinCd_Enable below then disables the dependent
                    ' fields.
                    txtHinNm.Text = ""
                    txtGenTanka.Value = 0
                    txtTanka.Value = 0
                    txtBikou.Text = ""

                    '画面には表示しない情報の設定
                    lblGenkaHou.Text = ""
                    lblZaikoYouhi.Text = ""
                End If
            Else
                'フィールドをクリアする
                txtHinCd.Text = ""
                ' Emptying the code clears the same set of fields as a failed lookup, so prices
                ' never stay attached to a blank product.
                txtHinNm.Text = ""
                txtGenTanka.Value = 0
                txtTanka.Value = 0
                txtBikou.Text = ""

                '画面には表示しない情報の設定
                lblGenkaHou.Text = ""
                lblZaikoYouhi.Text = ""
            End If

            ' Reset in all branches so the next validation without typing does not search again.
            txtHinCd.Modified = False
        End If
        '商品コードの状態を設定
        Me.HinCd_Enable()
    End Sub

    Private Sub txtTanka_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTanka.KeyDown
        Dim strStackTrace_Key As String = ""
        Dim strDirLine As String = ""
        Dim TankaValue As Decimal = 0
        ' Errors from the price windows are caught and reported in the Finally, so a failing
        ' lookup leaves the form open.
        Try
            Select Case e.KeyCode
                ' When the whole text is selected and a sign mode other than 0 is set, Delete or
                ' Backspace resets ValueSign to 0 along with the text.
                Case Keys.Delete, Keys.Back
                    With Me.txtTanka
                        If .SelectedText = .Text AndAlso .ValueSign <> CType(0, ValueSignControl) Then
                            .ValueSign = CType(0, ValueSignControl)
                        End If
                    End With

                Case Keys.Space, Keys.F4        '売上単価参照
                    ' The price window opens only while side button 0 is visible;
                    ' SetNrmCtlProperty turns it on for txtTanka, and this is what lets F4, Space
                    ' and the drop-down reach it.
                    If Me.txtTanka.SideButtons(0).Visible <> CType(0, ButtonVisibility) Then
                        e.Handled = True
                        strDirLine = txtHinCd.Text.Trim

                        Dim tmp_HinsyuBnr As FKDef.genmHinSyuBnr = FKDef.genmHinSyuBnr.Hanbai
                        ' The screen's SeibiFl chooses the product-category filter for the price
                        ' window; any value not listed, including the Syanai cases, falls back to
                        ' Hanbai.
                        Select Case Me.m_SeibiInfo.SeibiFl
                            Case FKDef.genmSeibiFl.Seibi
                                tmp_HinsyuBnr = FKDef.genmHinSyuBnr.Seibi
                            Case FKDef.genmSeibiFl.Hanbai
                                tmp_HinsyuBnr = FKDef.genmHinSyuBnr.Hanbai
                            Case FKDef.genmSeibiFl.Messon
                                tmp_HinsyuBnr = FKDef.genmHinSyuBnr.Messon
                            Case Else
                                tmp_HinsyuBnr = FKDef.genmHinSyuBnr.Hanbai
                        End Select

                        ' A return of 0 means a price was chosen; the field is written only when
                        ' the price differs, so picking the current price leaves the control
                        ' untouched.
                        If FK08.ShowUriTnkBox_Hanbai(Me, MDL_Main.g_FK08UriTnkArg, strDirLine, tmp_HinsyuBnr, TankaValue) = 0 Then
                            If CDec(txtTanka.Value) <> TankaValue Then
                                With Me.txtTanka
                                    .Value = TankaValue
                                    .Modified = True
                                    .Modified = False
                                End With
                            End If
                        End If
                    End If

                ' F3 opens the sales price reference for this customer and product; the customer
                ' name is the two passed name parts joined by a space.
                Case Keys.F3        '売上単価照会
                    e.Handled = True
                    strDirLine = txtHinCd.Text.Trim

                    Dim Fk18UriInfo As New FK18Uri.gtypFK18UriInfo
                    Fk18UriInfo.Initialize()
                    Fk18UriInfo.TOKSK_CD = Me.m_SeibiInfo.TokskCd
                    Fk18UriInfo.TOKSK_NM = Me.m_SeibiInfo.TokskNm1 & " " & Me.m_SeibiInfo.TokskNm2
                    Fk18UriInfo.HIN_CD = strDirLine

                    'HIN_SYU_CDセット
                    Select Case Me.m_SeibiInfo.SeibiFl
                        Case FKDef.genmSeibiFl.Seibi
                            Fk18UriInfo.HIN_SYU_CD = "041"
                        Case FKDef.genmSeibiFl.Hanbai
                            Fk18UriInfo.HIN_SYU_CD = "001"
                        Case FKDef.genmSeibiFl.Messon
                            Fk18UriInfo.HIN_SYU_CD = "051"
                        Case Else
                            Fk18UriInfo.HIN_SYU_CD = "001"
                    End Select

                    Fk18UriInfo.GYO_SYU_FL = FKDef.genmGyoSyuFl.NrmLine
                    Fk18UriInfo.ChkTarget = FK18Uri.genmchkTarget.UriOnly

                    ' As with F4, the returned price is written only on a 0 return and only when
                    ' it differs from the current value.
                    If FK18Uri.ShowSansyo(Fk18UriInfo, Me, TankaValue) = 0 Then
                        If CDec(txtTanka.Value) <> TankaValue Then
                            With Me.txtTanka
                                .Value = TankaValue
                                .Modified = True
                                .Modified = False
                            End With
                        End If
                    End If

                Case Keys.Enter
                    e.Handled = True
                    SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)

            End Select
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strStackTrace_Key = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strStackTrace_Key <> "" Then
                MessageBox.Show(strStackTrace_Key, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub txtSirskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSirskCd.KeyDown
        Select Case e.KeyCode
            Case Keys.Space, Keys.F4        '仕入先検索
                ' A read-only supplier field, such as one locked in Load when blnEditValue is
                ' False, cannot be searched.
                If Me.txtSirskCd.ReadOnly Then Exit Sub

                e.Handled = True

                FK02.gusrFK02_SirskCdTop = txtSirskCd.Text

                With FK02.gusrFK02_Sihsk
                    ' On a hit, the code and short name are filled, and Modified is cleared so
                    ' Validating does not look the supplier up again.
                    If FK02.FK02_Search_Sihsk(txtSirskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "") = 0 Then
                        txtSirskCd.Text = .SIHSK_CD.Trim : txtSirskCd.Modified = False
                        txtSirskRm.Text = .SIRSK_RM
                    End If
                End With
            Case Keys.Enter        'Enter
                e.Handled = True
                SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
        End Select
    End Sub

    ''' <summary>Validating時の処理(仕入先コードテキストコントロール用)</summary>
    Private Sub txtSirskCd_Validating(sender As Object, e As CancelEventArgs) Handles txtSirskCd.Validating
        ' Besides user edits, Load reaches this handler by setting Modified itself, so the
        ' supplier short name is filled from the passed code.
        If txtSirskCd.Modified Then
            If txtSirskCd.Text <> "" Then
                With FK02.gusrFK02_Sirsk
                    ' This lookup passes SiyoAll where the key search passes SiyoOn, and reads its
                    ' result from FK02.gusrFK02_Sirsk.
                    If FK02.FK02_Search_Sirsk(txtSirskCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "") = 0 Then
                        txtSirskCd.Text = .SIHSK_CD.Trim : txtSirskCd.Modified = False
                        txtSirskRm.Text = .SIHSK_RM
                    Else
                        'フィールドをクリアする
                        txtSirskCd.Text = "" : txtSirskRm.Text = ""
                    End If
                End With
            Else
                'フィールドをクリアする
                txtSirskCd.Text = "" : txtSirskRm.Text = ""
            End If

            ' Cleared in every branch so a later validation without typing skips the lookup.
            txtSirskCd.Modified = False
        End If
    End Sub

#End Region

#Region "関数"

    ''' <summary>
    ''' 通常コントロールのプロパティを設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetNrmCtlProperty()
        '商品コード
        With Me.txtHinCd
            ' Both code fields take their format and IME mode from the shared master-code settings
            ' in FK01, so they accept the same characters.
            .Format = FK01.gusrEditerCharSet_MstCd.Format
            .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        '品名
        With Me.txtHinNm
            .MaxLength = 40
        End With
        '単価
        With Me.txtTanka
            ' Both price fields accept -999,999,999 to 999,999,999, with 9 integer digits and the
            ' decimal places set in FK01.gKetaTANKA_SYOSU_DISP.
            .orgMinValue = -999999999
            .orgMaxValue = 999999999
            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
            ' Side button visibility 1 is non-zero, which txtTanka_KeyDown and
            ' InitChildCtrlAllowDrop treat as visible; txtGenTanka below gets 0 and so has no
            ' price window.
            .SideButtons(0).Visible = CType(1, ButtonVisibility)
        End With
        '原単価
        With Me.txtGenTanka
            .orgMinValue = -999999999
            .orgMaxValue = 999999999
            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
            .SideButtons(0).Visible = CType(0, ButtonVisibility)
        End With
        '仕入先コード
        With Me.txtSirskCd
            .Format = FK01.gusrEditerCharSet_MstCd.Format
            .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        '仕入先略名
        With Me.txtSirskRm
            .MaxLength = 20
        End With
        '備考
        With Me.txtBikou
            .MaxLength = 40
        End With

        'コントロール階層内のコントロールをAllowDropプロパティ Trueに設定する
        Me.InitChildCtrlAllowDrop(Me.grp1)

    End Sub
    ''' <summary>
    ''' コントロール階層内のコントロールをAllowDropプロパティ Trueに設定する
    ''' </summary>
    ''' <param name="PI_Container">子コントロールを含むコントロール</param>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        ' The ParamArray lets the method be called with one container, as it is here and in the
        ' recursive call.
        For i As Integer = 0 To PI_Container.Length - 1
            For Each c As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf (c) Is Ctl_GcColorText
                        'サイドボタンが表示される場合、ドロップを許可する
                        If CType(c, Ctl_GcColorText).SideButtons.Count > 0 AndAlso CType(c, Ctl_GcColorText).SideButtons(0).Visible <> CType(0, ButtonVisibility) Then
                            CType(c, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    ' Only Panel and GroupBox children are searched further; other containers
                    ' found here are not searched.
                    Case TypeOf (c) Is Panel, TypeOf (c) Is GroupBox
                        'コントロールが子コントロールを含むコントロール場合
                        '  再帰処理する
                        If c.HasChildren Then Me.InitChildCtrlAllowDrop(c)
                End Select
            Next
        Next
    End Sub
    ''' <summary>
    ''' 商品コードのEnable設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HinCd_Enable()
        Dim strStackTrace_Func As String = ""
        Try
            '全てのタブストップの時
            '↓新規追加キー押下時はTabStopを一元管理とする
            Dim bln_HinCd As Boolean = txtHinCd.TabStop
            ' Every field's TabStop is saved before the ReadOnly and Enabled changes and written
            ' back afterward, so the enable toggle leaves the tab order as it was.
            Dim bln_HinNm As Boolean = txtHinNm.TabStop
            Dim bln_Tanka As Boolean = txtTanka.TabStop
            Dim bln_GenTanka As Boolean = txtGenTanka.TabStop
            Dim bln_SirskCd As Boolean = txtSirskCd.TabStop
            Dim bln_Bikou As Boolean = txtBikou.TabStop

            '商品コードに入力があるか？
            If (Not txtHinCd.Text.Trim = "") Then
                '入力あり
                With txtHinNm
                    .ReadOnly = False
                    .Enabled = True
                End With
                With txtTanka
                    .ReadOnly = False
                    .Enabled = True
                End With
                With txtGenTanka
                    .ReadOnly = False
                    .Enabled = True
                End With
                With txtBikou
                    .ReadOnly = False
                    .Enabled = True
                End With
                With txtSirskCd
                    .ReadOnly = False
                    .Enabled = True
                End With
            Else
                '入力なし
                With txtHinNm
                    .ReadOnly = True
                    .Enabled = False
                End With
                With txtTanka
                    .ReadOnly = True
                    .Enabled = False
                End With
                With txtGenTanka
                    .ReadOnly = True
                    .Enabled = False
                End With
                With txtBikou
                    .ReadOnly = True
                    .Enabled = False
                End With
                With txtSirskCd
                    .ReadOnly = True
                    .Enabled = False
                End With
            End If

            ' The saved TabStop values are written back in every case, whether the fields were
            ' just enabled or disabled.
            txtHinCd.TabStop = bln_HinCd
            txtHinNm.TabStop = bln_HinNm
            txtTanka.TabStop = bln_Tanka
            txtGenTanka.TabStop = bln_GenTanka
            txtSirskCd.TabStop = bln_SirskCd
            txtBikou.TabStop = bln_Bikou

        Catch ex As Exception
        Finally
            If strStackTrace_Func <> "" Then
                MessageBox.Show(strStackTrace_Func, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "Button"

    ''' <summary>OKボタン押下処理</summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        '実際の処理
        SubOkSyori()
    End Sub
    ''' <summary>キャンセルボタン押下処理</summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "ショートカット"
    ''' <summary>
    ''' ショートカットキー設定(全て)
    ''' </summary>
    ''' <param name="PO_ErrMsg">[OUT]エラー情報</param>
    ''' <returns>0:正常終了、0以外:異常終了</returns>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' The result starts at -255 and becomes 0 only after SetShortcuts succeeds, so any
        ' exception returns nonzero and Load stops early.
        SetShortcutsAll = -255
        Dim NOT_ShortcutKeyLst As New List(Of String)

        Try
            '初期化
            PO_ErrMsg = ""
            NOT_ShortcutKeyLst.Clear()

            '共通設定
            SetShortcuts(Me, Me.GcShortcut1, NOT_ShortcutKeyLst.ToArray, True)

            SetShortcutsAll = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

#End Region

    ''' <summary>
    ''' OK処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubOkSyori()
        Dim strStackTrace_Func As String = ""
        Dim SetFocusCtl As Control = Nothing
        Dim bln_DataSet As Boolean = False

        Try
            ' The form is disabled while values are copied, so no key or click can start a second
            ' confirmation before this one finishes.
            Me.Enabled = False

            ' The public field is the return path to the caller; values are written back trimmed,
            ' and prices are taken as Decimal from the editors.
            With m_SeibiInfo
                .HinCd = txtHinCd.Text.Trim
                .HinNm = txtHinNm.Text.Trim
                .Tanka = CDec(txtTanka.Value)
                .GenTanka = CDec(txtGenTanka.Value)
                .Bikou = txtBikou.Text.Trim
                .SirskCd = txtSirskCd.Text.Trim

                ' An empty hidden label, as left when the product code is cleared, stores
                ' StandardCost; an empty stock label stores NotNeed.
                If Me.lblGenkaHou.Text = "" Then
                    .GenkaHou = FKDef.genmGenkaHou.StandardCost
                Else
                    ' The label holds the integer text written by Load or a lookup, so CInt turns
                    ' it back into the enum value; text that is not a number throws and leaves the
                    ' dialog open with an error.
                    .GenkaHou = CInt(Me.lblGenkaHou.Text.Trim)
                End If
                If Me.lblZaikoYouhi.Text = "" Then
                    .ZaikoYouhi = FKDef.genmZaikoYouhi.NotNeed
                Else
                    .ZaikoYouhi = CInt(Me.lblZaikoYouhi.Text.Trim)
                End If
            End With

            bln_DataSet = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strStackTrace_Func = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Try
                If SetFocusCtl IsNot Nothing AndAlso SetFocusCtl.Enabled Then
                    SetFocusCtl.Focus()
                End If
                SetFocusCtl = Nothing
            Catch ex As Exception
            End Try

            If strStackTrace_Func <> "" Then
                MessageBox.Show(strStackTrace_Func, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' The form closes with OK only when every value was copied; after an exception it
            ' stays open and m_SeibiInfo may hold only some of the new values.
            If bln_DataSet Then
                'Open元にOKを伝える
                Me.DialogResult = DialogResult.OK

                Me.Close()
            End If
        End Try
    End Sub

#End Region

End Class
