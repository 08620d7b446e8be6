' Handles keyboard and validation events for the three sales rows on this form, where each row has
' an item code, name, quantity, cost, sale price, supplier and note. Item and supplier codes are
' resolved either through a search picker opened with F4 or Space in KeyDown, or through an exact
' lookup in Validating when the user typed a change; either path copies the found record into the
' row's controls and clears the control's Modified flag, so Validating does not look the code up
' again. The search conditions and results pass through shared globals such as
' gusrFK02_SearchCondHin, gusrFK02_Hin and gusrFK02_Sihsk, so a search must run before its result
' record is read. Row 3's item events also record the cost method and stock flag in
' m_TargetHanbai. Sale price boxes offer a price picker (F4/Space) and a reverse lookup of sale
' prices (F3), and show any exception as a warning box.
Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region "変数"
    ' 画面用編集権限クラス
    ' 仕入対象日付クラス
#End Region

#Region "コントロール"
#End Region

#Region "イベント関数"
    ''' <summary>
    ''' 品コード入力キーダウンイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai3HinCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHanbai3HinCd.KeyDown
        ' F3 opens the item registration program, Space or F4 opens the item search picker, and
        ' Enter moves focus. Other keys fall through unhandled.
        Select Case e.KeyCode
            Case Keys.F3
                ' Without the item master permission the key is left unhandled and nothing opens.
                If FK01_Kengen_CanUse(g_nKyokaKbn_HinMst) = False Then Exit Sub
                e.Handled = True
                ' The trimmed current code is passed along so the registration program can start
                ' on that item.
                Call KickMstExe_NoWait("商品登録", "M52", "FkHb_M52.exe", txtHanbai3HinCd.Text.Trim)
            Case Keys.Space, Keys.F4
                ' A read-only code box gets no picker, and the key stays unhandled.
                If txtHanbai3HinCd.ReadOnly = True Then Exit Sub
                e.Handled = True
                ' The shared condition object is reset and then set for this search. Validating
                ' applies the same four settings, so both paths filter items the same way.
                With gusrFK02_SearchCondHin
                    .Initialize()
                    .TanpinFl = genmFindTapinFl.NotNeed
                    .SyokeihiCheckOn = 1
                    .SyokeihiLockOn = 3
                End With
                ' The typed text is stored in the shared global before the search is called.
                gusrFK02_HinCdTop = txtHanbai3HinCd.Text
                ' A nonzero return means no item was chosen, so the row is left unchanged. This
                ' path passes True as the second argument, while Validating passes False.
                If FK02_Search_Hin(txtHanbai3HinCd.Text, True, gusrFK02_SearchCondHin, FK02Siyokbn.SiyoOn) <> 0 Then Exit Sub
                ' The check runs before the text is overwritten, so the update button is enabled
                ' only when the chosen code differs from what was typed. For example, typed "A01"
                ' and chosen "A02" enables it, and so does typed " A01" with chosen "A01", because
                ' only the result side is trimmed.
                If txtHanbai3HinCd.Text <> gusrFK02_Hin.HIN_CD.Trim Then ChangeKosinBtnStateToCanUse()
                With gusrFK02_Hin
                    txtHanbai3HinCd.Text = .HIN_CD.Trim
                    ' Clearing Modified after setting Text keeps Validating from running a second
                    ' lookup when focus leaves the box.
                    txtHanbai3HinCd.Modified = False
                    txtHanbai3HinNm.Text = .HIN_NM
                    Dim genka As Decimal
                    ' The cost is chosen by the item's costing method. LastSir takes the last
                    ' purchase price as of m_KjnDate.GenkaKjnYmd, returned ByRef into genka. Any
                    ' other method uses the item's stored HGEN_TNK_NUKI.
                    Select Case .GENKA_HOU
                        Case genmGenkaHou.LastSir
                            Call FK08_GetLastSirTnk(.HIN_CD, m_KjnDate.GenkaKjnYmd, genka, "")
                        Case Else
                            genka = .HGEN_TNK_NUKI
                    End Select
                    txtHanbai3GenTanka.Value = genka
                    Dim uriTnk As Decimal
                    ' The sale price is fetched ByRef into uriTnk for the chosen code, using the
                    ' shared g_FK08UriTnkArg settings.
                    Call GetUriTnk_Hanbai(g_FK08UriTnkArg, .HIN_CD, uriTnk, FK08GetUriTnk_SourceTable.None)
                    txtHanbai3Tanka.Value = uriTnk
                    ' The costing method and stock flag are kept in m_TargetHanbai alongside the
                    ' controls, so later processing of row 3 can use them.
                    m_TargetHanbai.Hanbai3_GenkaHou = .GENKA_HOU
                    m_TargetHanbai.Hanbai3_ZaikoYouhi = CType(.ZAIKO_YOUHI, genmZaikoYouhi)
                End With
            Case Keys.Enter
                e.Handled = True
                ' Enter is consumed and focus moves to the next control. With Shift held, focus
                ' moves backward.
                SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Windows.Forms.Control).TabStop, True)
        End Select

    End Sub

    ''' <summary>
    ''' 品コード入力後イベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai3HinCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtHanbai3HinCd.Validating
        ' The lookup runs only when the user edited the text. The picker path already set Modified
        ' to False, so a picked code is not searched again here.
        If txtHanbai3HinCd.Modified = True Then
            If txtHanbai3HinCd.Text <> "" Then
                With gusrFK02_SearchCondHin
                    .Initialize()
                    .TanpinFl = genmFindTapinFl.NotNeed
                    .SyokeihiCheckOn = 1
                    .SyokeihiLockOn = 3
                End With
                ' A zero return means the exact lookup found the item. Unlike the picker path, a
                ' success here does not enable the update button.
                If FK02_Search_Hin(txtHanbai3HinCd.Text, False, gusrFK02_SearchCondHin, FK02Siyokbn.SiyoOn) = 0 Then
                    ' 検索OK時はデータセット
                    With gusrFK02_Hin
                        txtHanbai3HinCd.Text = .HIN_CD.Trim
                        txtHanbai3HinCd.Modified = False
                        txtHanbai3HinNm.Text = .HIN_NM
                        Dim genka As Decimal
                        Select Case .GENKA_HOU
                            Case genmGenkaHou.LastSir
                                Call FK08_GetLastSirTnk(.HIN_CD, m_KjnDate.GenkaKjnYmd, genka, "")
                            Case Else
                                genka = .HGEN_TNK_NUKI
                        End Select
                        txtHanbai3GenTanka.Value = genka
                        Dim uriTnk As Decimal
                        Call GetUriTnk_Hanbai(g_FK08UriTnkArg, .HIN_CD, uriTnk, FK08GetUriTnk_SourceTable.None)
                        txtHanbai3Tanka.Value = uriTnk
                        m_TargetHanbai.Hanbai3_GenkaHou = .GENKA_HOU
                        m_TargetHanbai.Hanbai3_ZaikoYouhi = CType(.ZAIKO_YOUHI, genmZaikoYouhi)
                    End With
                Else
                    ' 検索NG時はクリア
                    txtHanbai3HinCd.Text = ""
                    txtHanbai3HinNm.Text = ""
                    txtHanbai3Sur.Value = 0
                    txtHanbai3GenTanka.Value = 0
                    txtHanbai3Tanka.Value = 0
                    txtHanbai3Bikou.Text = ""
                    m_TargetHanbai.Hanbai3_GenkaHou = genmGenkaHou.StandardCost
                    m_TargetHanbai.Hanbai3_ZaikoYouhi = genmZaikoYouhi.Need
                End If
            Else
                ' A blank code clears the row in the same way as a failed lookup.
                txtHanbai3HinCd.Text = ""
                txtHanbai3HinNm.Text = ""
                txtHanbai3Sur.Value = 0
                txtHanbai3GenTanka.Value = 0
                txtHanbai3Tanka.Value = 0
                txtHanbai3Bikou.Text = ""
                m_TargetHanbai.Hanbai3_GenkaHou = genmGenkaHou.StandardCost
                m_TargetHanbai.Hanbai3_ZaikoYouhi = genmZaikoYouhi.Need
            End If
            ' Setting Text above can mark the box as modified, so the flag is cleared last.
            txtHanbai3HinCd.Modified = False
        End If
        ' 検索前の編集可項目のタブストップ設定を保持する
        Dim pbTabStopHinCd As Boolean = txtHanbai3HinCd.TabStop
        Dim pbTabStopHinNm As Boolean = txtHanbai3HinNm.TabStop
        Dim pbTabStopSur As Boolean = txtHanbai3Sur.TabStop
        Dim pbTabStopTanka As Boolean = txtHanbai3Tanka.TabStop
        Dim pbTabStopGenTanka As Boolean = txtHanbai3GenTanka.TabStop
        Dim pbTabStopSirskCd As Boolean = txtHanbai3SirskCd.TabStop
        Dim pbTabStopBikou As Boolean = txtHanbai3Bikou.TabStop

        ' 編集権限による各項目のタブストップ設定
        If m_GamenKyoka.EditValue = True Then
            ' The result depends on the code after the lookup. A failed lookup has just cleared
            ' the code, so the row's other fields become locked.
            If txtHanbai3HinCd.Text.Trim <> "" Then
                ' 品コード入力される場合は品名以降は入力可
                txtHanbai3HinNm.ReadOnly = False
                txtHanbai3Sur.ReadOnly = False
                txtHanbai3Tanka.ReadOnly = False
                ' The sale price and supplier boxes are also toggled through Enabled, not just
                ' ReadOnly, so they are fully disabled while no item is set.
                txtHanbai3Tanka.Enabled = True
                txtHanbai3GenTanka.ReadOnly = False
                txtHanbai3SirskCd.ReadOnly = False
                txtHanbai3SirskCd.Enabled = True
                txtHanbai3Bikou.ReadOnly = False
            Else
                ' 品コードクリアされている場合は品名以降は入力不可
                txtHanbai3HinNm.ReadOnly = True
                txtHanbai3Sur.ReadOnly = True
                txtHanbai3Tanka.ReadOnly = True
                txtHanbai3Tanka.Enabled = False
                txtHanbai3GenTanka.ReadOnly = True
                txtHanbai3SirskCd.ReadOnly = True
                txtHanbai3SirskCd.Enabled = False
                txtHanbai3Bikou.ReadOnly = True
            End If
            ' ReadOnly・Enabled設定前のタブストップ設定に戻す
            txtHanbai3HinCd.TabStop = pbTabStopHinCd
            txtHanbai3HinNm.TabStop = pbTabStopHinNm
            txtHanbai3Sur.TabStop = pbTabStopSur
            txtHanbai3Tanka.TabStop = pbTabStopTanka
            txtHanbai3GenTanka.TabStop = pbTabStopGenTanka
            txtHanbai3SirskCd.TabStop = pbTabStopSirskCd
            txtHanbai3Bikou.TabStop = pbTabStopBikou
        End If
    End Sub

    ''' <summary>
    ''' 販売１単価キーダウンイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai1Tanka_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHanbai1Tanka.KeyDown
        ' messa gathers any error text. The Finally block shows it only when it is not empty.
        Const THIS_METHOD_NAME As String = "txtHanbai1Tanka_KeyDown"
        ' エラーメッセージクリア
        Dim messa = ""
        Dim hinNm As String = ""
        Dim tanka As Decimal = 0

        Try
            ' Delete or Backspace on a fully selected value resets the sign mode. F4 or Space
            ' opens the price picker, F3 opens the reverse lookup of sale prices, and Enter moves
            ' focus.
            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back
                    ' For example, if "-120" is fully selected and Delete is pressed, the sign
                    ' setting returns to NoControl, so the next value typed is not forced to a
                    ' sign.
                    With txtHanbai1Tanka
                        ' 全選択されている場合
                        If .SelectedText = .Text Then
                            ' 符号項目を初期化
                            If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.NoControl Then
                                .ValueSign = GrapeCity.Win.Editors.ValueSignControl.NoControl
                            End If
                        End If
                    End With
                Case Keys.F4, Keys.Space
                    ' The picker opens only while the box's first side button is shown. Otherwise
                    ' the key is left unhandled.
                    If txtHanbai1Tanka.SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                        e.Handled = True
                        ' The row's trimmed item code is passed to the picker, and the chosen
                        ' price comes back ByRef in tanka.
                        hinNm = txtHanbai1HinCd.Text.Trim
                        If ShowUriTnkBox_Hanbai(Me, g_FK08UriTnkArg, hinNm, genmHinSyuBnr.Hanbai, tanka) = 0 Then
                            ' The box changes only when the chosen price differs from the current
                            ' one. If the box holds no value, Value.Value throws, and the Catch
                            ' block reports the error.
                            If txtHanbai1Tanka.Value.Value <> tanka Then
                                With txtHanbai1Tanka
                                    .Value = tanka
                                    .Modified = True
                                End With
                                txtHanbai1Tanka.Modified = False
                            End If
                        End If
                    End If
                Case Keys.F3
                    ' 売上単価逆引き照会呼出処理
                    e.Handled = True
                    hinNm = txtHanbai1HinCd.Text.Trim
                    ' The reverse lookup is built from the customer code, the customer name, the
                    ' row's item code, a fixed item type of "001", the normal line flag, and a
                    ' target of sales only.
                    Dim mSansyoInfo As New FK18Uri.gtypFK18UriInfo
                    mSansyoInfo.Initialize()
                    mSansyoInfo.TOKSK_CD = txtTokskCd.Text.Trim
                    ' The two customer name parts are joined with one space. For example, "ABC"
                    ' and "" give "ABC ".
                    mSansyoInfo.TOKSK_NM = txtTokskNm1.Text + " " + txtTokskNm2.Text
                    mSansyoInfo.HIN_CD = hinNm

                    mSansyoInfo.HIN_SYU_CD = "001"
                    mSansyoInfo.GYO_SYU_FL = genmGyoSyuFl.NrmLine
                    mSansyoInfo.ChkTarget = FK18Uri.genmchkTarget.UriOnly
                    ' 売上単価逆引き照会画面表示
                    If FK18Uri.ShowSansyo(mSansyoInfo, Me, tanka) = 0 Then
                        ' 売上単価に入力されている金額と異なっていれば、
                        ' 変更フラグをつけメモリに内容を移し入力チェックを実行する
                        If txtHanbai1Tanka.Value.Value <> tanka Then
                            With txtHanbai1Tanka
                                .Value = tanka
                                .Modified = True
                            End With
                            ' 再描画し変更フラグをもどす
                            txtHanbai1Tanka.Modified = False
                        End If
                    End If
                Case Keys.Enter
                    e.Handled = True
                    SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Windows.Forms.Control).TabStop, True)
            End Select
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler itself, so the message shows the
            ' exception text followed by the form's type and this method's name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            messa = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' The warning box uses C_GAMEN_NAME as its title and appears only when the Catch block
            ' set a message.
            If messa <> "" Then
                System.Windows.Forms.MessageBox.Show(messa, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' 販売２単価キーダウンイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai2Tanka_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHanbai2Tanka.KeyDown
        ' Works like the row 1 price handler, but reads row 2's item code and updates row 2's
        ' price box.
        Const THIS_METHOD_NAME As String = "txtHanbai2Tanka_KeyDown"
        ' エラーメッセージクリア
        Dim messa = ""
        Dim hinNm As String = ""
        Dim tanka As Decimal = 0

        Try
            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back
                    With txtHanbai2Tanka
                        ' 全選択されている場合
                        If .SelectedText = .Text Then
                            ' 符号項目を初期化
                            If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.NoControl Then
                                .ValueSign = GrapeCity.Win.Editors.ValueSignControl.NoControl
                            End If
                        End If
                    End With
                Case Keys.F4, Keys.Space
                    ' Row 2's picker is gated on its own side button, the same way as row 1.
                    If txtHanbai2Tanka.SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                        e.Handled = True
                        hinNm = txtHanbai2HinCd.Text.Trim
                        If ShowUriTnkBox_Hanbai(Me, g_FK08UriTnkArg, hinNm, genmHinSyuBnr.Hanbai, tanka) = 0 Then
                            If txtHanbai2Tanka.Value.Value <> tanka Then
                                With txtHanbai2Tanka
                                    .Value = tanka
                                    .Modified = True
                                End With
                                txtHanbai2Tanka.Modified = False
                            End If
                        End If
                    End If
                Case Keys.F3
                    ' 売上単価逆引き照会呼出処理
                    e.Handled = True
                    ' The reverse lookup for row 2 uses the same customer fields as row 1, with
                    ' row 2's item code.
                    hinNm = txtHanbai2HinCd.Text.Trim
                    Dim mSansyoInfo As New FK18Uri.gtypFK18UriInfo
                    mSansyoInfo.Initialize()
                    mSansyoInfo.TOKSK_CD = txtTokskCd.Text.Trim
                    mSansyoInfo.TOKSK_NM = txtTokskNm1.Text + " " + txtTokskNm2.Text
                    mSansyoInfo.HIN_CD = hinNm

                    mSansyoInfo.HIN_SYU_CD = "001"
                    mSansyoInfo.GYO_SYU_FL = genmGyoSyuFl.NrmLine
                    mSansyoInfo.ChkTarget = FK18Uri.genmchkTarget.UriOnly
                    ' 売上単価逆引き照会画面表示
                    If FK18Uri.ShowSansyo(mSansyoInfo, Me, tanka) = 0 Then
                        ' 売上単価に入力されている金額と異なっていれば、
                        ' 変更フラグをつけメモリに内容を移し入力チェックを実行する
                        If txtHanbai2Tanka.Value.Value <> tanka Then
                            With txtHanbai2Tanka
                                .Value = tanka
                                .Modified = True
                            End With
                            ' 再描画し変更フラグをもどす
                            txtHanbai2Tanka.Modified = False
                        End If
                    End If
                Case Keys.Enter
                    e.Handled = True
                    SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Windows.Forms.Control).TabStop, True)
            End Select
        Catch ex As Exception
            ' The message names this handler, because frame 0 is the current method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            messa = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If messa <> "" Then
                System.Windows.Forms.MessageBox.Show(messa, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' 販売３単価キーダウンイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai3Tanka_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHanbai3Tanka.KeyDown
        ' Works like the row 1 price handler, but reads row 3's item code and updates row 3's
        ' price box.
        Const THIS_METHOD_NAME As String = "txtHanbai3Tanka_KeyDown"
        ' エラーメッセージクリア
        Dim messa = ""
        Dim hinNm As String = ""
        Dim tanka As Decimal = 0

        Try
            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back
                    With txtHanbai3Tanka
                        ' 全選択されている場合
                        If .SelectedText = .Text Then
                            ' 符号項目を初期化
                            If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.NoControl Then
                                .ValueSign = GrapeCity.Win.Editors.ValueSignControl.NoControl
                            End If
                        End If
                    End With
                Case Keys.F4, Keys.Space
                    If txtHanbai3Tanka.SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                        e.Handled = True
                        ' The price picker for row 3 is keyed by row 3's item code, which the item
                        ' code events above fill in.
                        hinNm = txtHanbai3HinCd.Text.Trim
                        If ShowUriTnkBox_Hanbai(Me, g_FK08UriTnkArg, hinNm, genmHinSyuBnr.Hanbai, tanka) = 0 Then
                            If txtHanbai3Tanka.Value.Value <> tanka Then
                                With txtHanbai3Tanka
                                    .Value = tanka
                                    .Modified = True
                                End With
                                txtHanbai3Tanka.Modified = False
                            End If
                        End If
                    End If
                Case Keys.F3
                    ' 売上単価逆引き照会呼出処理
                    e.Handled = True
                    ' The reverse lookup for row 3 uses row 3's item code with the same fixed item
                    ' type and sales-only target.
                    hinNm = txtHanbai3HinCd.Text.Trim
                    Dim mSansyoInfo As New FK18Uri.gtypFK18UriInfo
                    mSansyoInfo.Initialize()
                    mSansyoInfo.TOKSK_CD = txtTokskCd.Text.Trim
                    mSansyoInfo.TOKSK_NM = txtTokskNm1.Text + " " + txtTokskNm2.Text
                    mSansyoInfo.HIN_CD = hinNm

                    mSansyoInfo.HIN_SYU_CD = "001"
                    mSansyoInfo.GYO_SYU_FL = genmGyoSyuFl.NrmLine
                    mSansyoInfo.ChkTarget = FK18Uri.genmchkTarget.UriOnly
                    ' 売上単価逆引き照会画面表示
                    If FK18Uri.ShowSansyo(mSansyoInfo, Me, tanka) = 0 Then
                        ' 売上単価に入力されている金額と異なっていれば、
                        ' 変更フラグをつけメモリに内容を移し入力チェックを実行する
                        If txtHanbai3Tanka.Value.Value <> tanka Then
                            With txtHanbai3Tanka
                                .Value = tanka
                                .Modified = True
                            End With
                            ' 再描画し変更フラグをもどす
                            txtHanbai3Tanka.Modified = False
                        End If
                    End If
                Case Keys.Enter
                    e.Handled = True
                    SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Windows.Forms.Control).TabStop, True)
            End Select
        Catch ex As Exception
            ' The message names this handler, because frame 0 is the current method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            messa = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If messa <> "" Then
                System.Windows.Forms.MessageBox.Show(messa, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' 仕入先コード入力キーダウンイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai1SirskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHanbai1SirskCd.KeyDown
        ' F4 or Space opens the supplier search picker, and Enter moves focus. A read-only box
        ' opens nothing.
        Select Case e.KeyCode
            Case Keys.F4, Keys.Space
                If txtHanbai1SirskCd.ReadOnly = True Then Exit Sub
                e.Handled = True
                ' The typed text is stored in the shared global before the search is called.
                gusrFK02_SirskCdTop = txtHanbai1SirskCd.Text
                ' A nonzero return means no supplier was chosen, and the row is left unchanged.
                ' The chosen record is read from gusrFK02_Sihsk.
                If FK02_Search_Sihsk(txtHanbai1SirskCd.Text, True, FK02Siyokbn.SiyoOn, "") <> 0 Then Exit Sub
                ' The check runs before the text is overwritten, so the update button is enabled
                ' only when the picked code differs from the typed text.
                If txtHanbai1SirskCd.Text <> gusrFK02_Sihsk.SIHSK_CD.Trim Then ChangeKosinBtnStateToCanUse()
                With gusrFK02_Sihsk
                    txtHanbai1SirskCd.Text = .SIHSK_CD.Trim
                    ' Clearing Modified keeps Validating from looking up the picked code again.
                    txtHanbai1SirskCd.Modified = False
                    txtHanbai1SirskRm.Text = .SIRSK_RM
                End With
            Case Keys.Enter
                e.Handled = True
                SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Windows.Forms.Control).TabStop, True)
        End Select
    End Sub
    ''' <summary>
    ''' 仕入先コード入力後イベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai1SirskCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtHanbai1SirskCd.Validating
        ' The lookup runs only after an edit. A blank code, or one that is not found, clears both
        ' the code and the short name.
        If txtHanbai1SirskCd.Modified = True Then
            If txtHanbai1SirskCd.Text <> "" Then
                ' A zero return means the exact lookup found the supplier, and the data is read
                ' from gusrFK02_Sirsk. This path does not enable the update button.
                If FK02_Search_Sirsk(txtHanbai1SirskCd.Text, False, FK02Siyokbn.SiyoOn, "") = 0 Then
                    ' 検索OK時はデータセット
                    With gusrFK02_Sirsk
                        txtHanbai1SirskCd.Text = .SIHSK_CD.Trim
                        txtHanbai1SirskCd.Modified = False
                        txtHanbai1SirskRm.Text = .SIHSK_RM
                    End With
                Else
                    ' 検索NG時はクリア
                    txtHanbai1SirskCd.Text = ""
                    txtHanbai1SirskRm.Text = ""
                End If
            Else
                txtHanbai1SirskCd.Text = ""
                txtHanbai1SirskRm.Text = ""
            End If
            ' The flag is cleared after setting Text, so the box is not treated as edited on the
            ' next validation.
            txtHanbai1SirskCd.Modified = False
        End If
    End Sub
    ''' <summary>
    ''' 仕入先コード入力キーダウンイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai2SirskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHanbai2SirskCd.KeyDown
        ' Works like row 1's supplier picker, but fills row 2's code and short name.
        Select Case e.KeyCode
            Case Keys.F4, Keys.Space
                If txtHanbai2SirskCd.ReadOnly = True Then Exit Sub
                e.Handled = True
                gusrFK02_SirskCdTop = txtHanbai2SirskCd.Text
                If FK02_Search_Sihsk(txtHanbai2SirskCd.Text, True, FK02Siyokbn.SiyoOn, "") <> 0 Then Exit Sub
                ' As in row 1, the code is compared before it is overwritten, so the update button
                ' is enabled only on an actual change.
                If txtHanbai2SirskCd.Text <> gusrFK02_Sihsk.SIHSK_CD.Trim Then ChangeKosinBtnStateToCanUse()
                With gusrFK02_Sihsk
                    txtHanbai2SirskCd.Text = .SIHSK_CD.Trim
                    txtHanbai2SirskCd.Modified = False
                    txtHanbai2SirskRm.Text = .SIRSK_RM
                End With
            Case Keys.Enter
                e.Handled = True
                SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Windows.Forms.Control).TabStop, True)
        End Select
    End Sub
    ''' <summary>
    ''' 仕入先コード入力後イベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai2SirskCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtHanbai2SirskCd.Validating
        ' Works like row 1's supplier validation: a blank or unknown code clears row 2's code and
        ' short name.
        If txtHanbai2SirskCd.Modified = True Then
            If txtHanbai2SirskCd.Text <> "" Then
                If FK02_Search_Sirsk(txtHanbai2SirskCd.Text, False, FK02Siyokbn.SiyoOn, "") = 0 Then
                    ' 検索OK時はデータセット
                    With gusrFK02_Sirsk
                        txtHanbai2SirskCd.Text = .SIHSK_CD.Trim
                        txtHanbai2SirskCd.Modified = False
                        txtHanbai2SirskRm.Text = .SIHSK_RM
                    End With
                Else
                    ' 検索NG時はクリア
                    txtHanbai2SirskCd.Text = ""
                    txtHanbai2SirskRm.Text = ""
                End If
            Else
                txtHanbai2SirskCd.Text = ""
                txtHanbai2SirskRm.Text = ""
            End If
            ' The flag is cleared last, because setting Text above can mark the box as modified.
            txtHanbai2SirskCd.Modified = False
        End If
    End Sub
    ''' <summary>
    ''' 仕入先コード入力キーダウンイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHanbai3SirskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHanbai3SirskCd.KeyDown
        ' Works like row 1's supplier picker, but fills row 3's code and short name. Row 3's
        ' supplier box is enabled only while an item code is present.
        Select Case e.KeyCode
            Case Keys.F4, Keys.Space
                If txtHanbai3SirskCd.ReadOnly = True Then Exit Sub
                e.Handled = True
                gusrFK02_SirskCdTop = txtHanbai3SirskCd.Text
                If FK02_Search_Sihsk(txtHanbai3SirskCd.Text, True, FK02Siyokbn.SiyoOn, "") <> 0 Then Exit Sub
                ' As in the other rows, the code is compared before it is overwritten, so the
                ' update button is enabled only on an actual change.
                If txtHanbai3SirskCd.Text <> gusrFK02_Sihsk.SIHSK_CD.Trim Then ChangeKosinBtnStateToCanUse()
                With gusrFK02_Sihsk
                    txtHanbai3SirskCd.Text = .SIHSK_CD.Trim
                    txtHanbai3SirskCd.Modified = False
                    txtHanbai3SirskRm.Text = .SIRSK_RM
                End With
            Case Keys.Enter
                e.Handled = True
                SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Windows.Forms.Control).TabStop, True)
        End Select
    End Sub
#End Region

End Class
