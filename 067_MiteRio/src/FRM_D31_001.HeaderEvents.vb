' Handles the header fields of a purchase-entry form. The supplier, staff, direct-delivery and
' remark code boxes are checked against master searches, which fill the name and address boxes.
' The cash/credit and processing radio buttons rewrite m_Target and redraw the grid editor. If one
' of those changes fails, the form switches to InitErr mode and asks the user to reopen the
' screen. All the handlers share the same form state: m_Target, m_Sirsk, m_Tanto and the per-rate
' totals in MDL_D31_Main.g_TotalByZeirit. GetSaimuInfo adds the unposted slip amounts to the
' supplier's payables and shows them in a modal dialog.
Imports System.ComponentModel
Imports MiteRio.FKCom
Imports MiteRio.FKCom.FK10
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001


#Region "仕入先コードの検証後処理"

    ''' ********************************************************************************
    ''' <summary>
    ''' 仕入先コードの検証後処理
    ''' </summary>
    ''' ********************************************************************************
    Private Sub txtSirskCd_Validating(sender As Object, e As CancelEventArgs) Handles txtSirskCd.Validating
        ' Work is done only when the user has changed the text. Modified is reset at the end, so
        ' validating again without an edit does nothing.
        If txtSirskCd.Modified Then
            If txtSirskCd.Text <> "" Then
                ' A return of 0 means the supplier was found in use. The found record is then read
                ' back from m_Sirsk.
                If GetSirskStruct(txtSirskCd.Text, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then

                    Dim sir = m_Sirsk
                    ' The code is rewritten from the master record, so the box shows the stored
                    ' form of the code rather than what was typed.
                    txtSirskCd.Text = sir.CD
                    txtSirskNm1.Text = sir.NM1.Trim
                    txtSirskNm2.Text = sir.NM2.Trim
                    ' The tax label is built from the supplier's cash/credit flag and its
                    ' tax-processing flag.
                    SetZeiKbnText(sir.GENKAKE_FL, sir.TAX_PROC_FL)

                    ' These flags must be copied before the Edit_2 block. radGenkakeFl_Click, the
                    ' tax-total layout and GetSaimuInfo all compare against m_Target, not m_Sirsk.
                    m_Target.GENKAKE_FL = m_Sirsk.GENKAKE_FL
                    m_Target.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL

                    ' Only Edit_2 mode goes on to adjust radios, price arguments and totals. In
                    ' every other mode only the code, names and tax label are refreshed.
                    If m_Mode = MyMode.Edit_2 Then

                        ' The supplier's CNTER is kept on the new purchase record.
                        m_SirNew.CNTER_Sir = m_Sirsk.CNTER

                        ' With SeiqSoto the cash button is hidden and disabled and credit is
                        ' checked. The click handler is then run with the cash button as sender,
                        ' so m_Target.GENKAKE_FL becomes Cash unless it already was.
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto Then
                            With radGenkakeFl_Cash
                                .Enabled = False
                                .Visible = False
                            End With
                            radGenkakeFl_Kake.Checked = True
                            ' Because the sender is the cash button, radGenkakeFl_Click applies
                            ' Cash here. The check further down then moves the flag on to Kake.
                            radGenkakeFl_Click(radGenkakeFl_Cash, Nothing)
                        Else
                            ' For every other tax flag the cash button is shown and enabled again,
                            ' and credit is checked as the starting choice.
                            With radGenkakeFl_Cash
                                .Enabled = True
                                .Visible = True
                            End With
                            radGenkakeFl_Kake.Checked = True
                        End If

                        ' The wanted flag is read from whichever button the branches above left
                        ' checked.
                        Dim eNewGenkakeFl As FKDef.genmGenKakeFl
                        If radGenkakeFl_Kake.Checked Then
                            eNewGenkakeFl = FKDef.genmGenKakeFl.Kake
                        Else
                            eNewGenkakeFl = FKDef.genmGenKakeFl.Cash
                        End If
                        ' Example: a SeiqSoto supplier whose flag was Kake becomes Cash at the
                        ' call above. Cash differs from Kake and is not Kake, so the Else branch
                        ' calls the handler with the credit button and the flag ends at Kake.
                        If m_Target.GENKAKE_FL <> eNewGenkakeFl Then
                            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake Then
                                radGenkakeFl_Click(radGenkakeFl_Cash, Nothing)
                            Else
                                radGenkakeFl_Click(radGenkakeFl_Kake, Nothing)
                            End If
                        End If

                        ' Arguments for the supplier unit-price lookup come from the supplier
                        ' record and the shared settings in FK01. ZeiType is Komi only when the
                        ' tax flag is DenUti, and Nuki for every other flag.
                        With m_FK08SirTnkArg
                            .SIRSK_CD = m_Sirsk.CD
                            .TKA_SYURUI = m_Sirsk.TKA_SYURUI
                            .TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE
                            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                .ZeiType = FK08.FK08ZeiType.Komi
                            Else
                                .ZeiType = FK08.FK08ZeiType.Nuki
                            End If
                            .TAX_HSU_FL = m_Sirsk.TAX_HSU_FL
                            .KNG_HSU_FL = m_Sirsk.KNG_HSU_FL
                            .SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN
                            .USE_LASTTANKA = FK01.gkinoSIR_USE_LASTTANKA
                        End With

                        ' The tax-total box and its title are shown for DenSoto, DenMeisaiSoto and
                        ' DenUti, with a title that differs by flag. They are hidden for any other
                        ' flag. The box stays read-only in every case, and its side button is
                        ' enabled only when it is shown.
                        Select Case m_Target.TAX_PROC_FL
                            Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                                With lblZeiSum_Title
                                    .Text = "外税計"
                                    .Visible = True
                                End With
                                With txtZeiSum
                                    .ReadOnly = True
                                    .SideButtons(0).Enabled = True
                                    .Visible = True
                                End With
                            Case FKDef.genmTaxProcFl.DenUti
                                With lblZeiSum_Title
                                    .Text = "内税計"
                                    .Visible = True
                                End With
                                With txtZeiSum
                                    .ReadOnly = True
                                    .SideButtons(0).Enabled = True
                                    .Visible = True
                                End With
                            Case Else
                                With lblZeiSum_Title
                                    .Text = ""
                                    .Visible = False
                                End With
                                With txtZeiSum
                                    .ReadOnly = True
                                    .Visible = False
                                End With
                        End Select

                        ' Totals are recomputed once all flags and the layout are set, so they
                        ' reflect the new supplier's tax handling.
                        RefreshTotal(-1)

                    End If

                Else
                    ' If the lookup fails, the code, names and tax label are cleared. m_Sirsk and
                    ' the flags already in m_Target are not touched here.
                    txtSirskCd.Text = ""
                    txtSirskNm1.Text = ""
                    txtSirskNm2.Text = ""
                    lblZeiKbn.Text = ""
                End If

            Else
                ' An emptied code clears the same boxes as a failed lookup.
                txtSirskCd.Text = ""
                txtSirskNm1.Text = ""
                txtSirskNm2.Text = ""
                lblZeiKbn.Text = ""
            End If
            txtSirskCd.Modified = False
        End If
    End Sub

#End Region

#Region "計上チェックのCheckedChanged"

    ''' ********************************************************************************
    ''' <summary>
    ''' 計上チェックのCheckedChanged
    ''' </summary>
    ''' ********************************************************************************
    Private Sub chkKeijoFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkKeijoFl.CheckedChanged
        ' Any change to the posting check makes the update button usable.
        ChangeKosinBtnStateToCanUse()
    End Sub

#End Region

#Region "計上チェックのEnabledChanged"

    ''' ********************************************************************************
    ''' <summary>
    ''' 計上チェックのEnabledChanged
    ''' </summary>
    ''' ********************************************************************************
    Private Sub chkKeijoFl_EnabledChanged(sender As Object, e As EventArgs) Handles chkKeijoFl.EnabledChanged
        ' The background follows Enabled, so a disabled check shows the shared locked colour
        ' instead of a transparent background.
        With chkKeijoFl
            If .Enabled Then
                .BackColor = Color.Transparent
            Else
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

#End Region

#Region "[加工ラジオ]のClick"

    ''' ********************************************************************************
    ''' <summary>
    ''' [加工ラジオ]のClick
    ''' </summary>
    ''' ********************************************************************************
    Private Sub radKakouFl_Click(sender As Object, e As EventArgs) Handles radKakouFl_Kakou.Click, radKakouFl_Sir.Click

        ' The handler is shared by both processing radios. The sender decides the new value.
        Dim sErrMsg As String = ""
        Dim eNewKakouFl As FKDef.genmKakouFl
        ' This stays False unless the method ends normally. Finally relies on it to decide whether
        ' to lock the screen.
        Dim IsSuccessExit As Boolean = False

        ' Only a value above 0 triggers the total refresh further down.
        Dim nHasuuClear As Integer = 0

        Try
            ' The buttons are told apart by control name, so each must keep a distinct Name.
            If CType(sender, Control).Name = radKakouFl_Kakou.Name Then
                eNewKakouFl = FKDef.genmKakouFl.Kakou
            Else
                eNewKakouFl = FKDef.genmKakouFl.Sir
            End If
            ' Clicking the button that is already in effect is a successful no-op: nothing is
            ' redrawn and no messages are shown.
            If m_Target.KAKOU_FL = eNewKakouFl Then
                IsSuccessExit = True : Exit Try
            End If

            m_Target.KAKOU_FL = eNewKakouFl

            ' The open cell editor is committed to the grid before it is hidden, so typed values
            ' are not lost when the editor is rebuilt.
            If Not m_curEditor Is Nothing Then
                CellUpdateFromEditor(sender)
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If

            ' The form is disabled while the editor is rebuilt to block input. Finally re-enables
            ' it on every path.
            Me.Enabled = False

            ' The editor is reshown at the current cell so it picks up the new processing flag.
            ShowEditor(m_curRow, m_curCol, False, False)

            If nHasuuClear > 0 Then
                RefreshTotal(-1)
            End If

            ' A real change of flag marks the slip as needing an update.
            ChangeKosinBtnStateToCanUse()
            IsSuccessExit = True

        Catch ex As Exception
            ' The message combines the exception text with the type and name of the method at
            ' frame 0 of a new stack trace.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            ' When the skip setting is on, both radios are kept out of the tab order after each
            ' click.
            If m_IsSkip_KakouFl Then
                radKakouFl_Kakou.TabStop = False
                radKakouFl_Sir.TabStop = False
            End If
            Me.Enabled = True

            ' Any path other than success puts the form into InitErr mode. The user then sees the
            ' error detail first and a notice to close and reopen the screen second.
            If Not IsSuccessExit Then
                SubChangeMode(MyMode.InitErr)
            End If
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not IsSuccessExit Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbCrLf & _
                                "メニューから再度この画面を呼び出して下さい。", _
                                C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Sub

    ''' ********************************************************************************
    '''<summary>
    '''伝票日付のValidated処理
    '''</summary>
    ''' ********************************************************************************
    Private Sub txtDenYmd_Validated(sender As Object, e As EventArgs) Handles txtDenYmd.Validated

        ' This receives the closing date computed from the slip date.
        Dim sSimeYmd As String = ""

        ' Only an edited slip date triggers recalculation. Modified is cleared at the end.
        If txtDenYmd.Modified Then
            If Trim(txtDenYmd.Text) <> "" Then
                ' The closing date comes from the slip date, the supplier's SIME_TYPE and the
                ' check arguments. On a non-zero return the closing-date box keeps its old value.
                If FK01_CalcSimeYmd(txtDenYmd.Text, m_Sirsk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, sSimeYmd) = 0 Then
                    txtSimeYmd.Text = sSimeYmd
                End If
            End If
            ' The arrival date is overwritten with the slip date on every edit, even when the slip
            ' date was emptied.
            txtHaitYmd.Text = txtDenYmd.Text
            ' The dependent reference dates are rebuilt from both dates before the editor is
            ' refreshed from its cell.
            ResetKjnDate(txtDenYmd.Text, txtHaitYmd.Text, True)
            EditorUpdateFromCell()
            txtDenYmd.Modified = False
        End If

    End Sub


    ''' ********************************************************************************
    ''' <summary>
    '''　締日のMouseEnter
    ''' </summary>
    ''' ********************************************************************************
    Private Sub txtSimeYmd_MouseEnter(sender As Object, e As EventArgs) Handles txtSimeYmd.MouseEnter

        ' FK01_CheckSimeYmd fills in the error text and the collection description.
        Dim sErrMsg = ""
        Dim sKaisyuSetumei As String = ""
        Dim nRtn As Integer

        ' The closing date is checked against m_SimeYmdChkArgs. This also yields the collection
        ' code into m_sKaisyuCd and a description for it.
        nRtn = FK01_CheckSimeYmd(txtSimeYmd.Text, m_SimeYmdChkArgs, m_sKaisyuCd, sKaisyuSetumei, sErrMsg)

        ' There are three outcomes: a heading plus the description, a fixed "not set" sentence
        ' when the description is blank, or the check's error message when the return is non-zero.
        If nRtn = 0 Then
            If sKaisyuSetumei.Trim = "" Then
                sKaisyuSetumei = "この締日の回収方法は設定されていません"
            Else
                sKaisyuSetumei = "<この締日の回収方法>" & vbCrLf & _
                                 sKaisyuSetumei
            End If
        Else
            sKaisyuSetumei = sErrMsg
        End If

        lblSetumei.Text = sKaisyuSetumei

    End Sub


    ''' ********************************************************************************
    '''<summary>
    ''' 締日のMouseLeave
    ''' </summary>
    ''' ********************************************************************************
    Private Sub txtSimeYmd_MouseLeave(sender As Object, e As EventArgs) Handles txtSimeYmd.MouseLeave

        ' On leaving the field, the help text goes back to the one for the active control at the
        ' current grid cell.
        ShowSetumei(Me.ActiveControl.Name, m_curRow, m_curCol)

    End Sub

    ''' ********************************************************************************
    ''' <summary>
    ''' 与信情報照会
    ''' </summary>
    ''' <remarks>仕入の与信情報照会は支払のことを表している。（注：売上と意味が逆）</remarks>
    ''' ********************************************************************************
    Private Function GetSaimuInfo() As Integer

        ' -255 is returned unless the dialog is shown. Only the normal end sets 0.
        Dim nRtn As Integer = -255
        Dim sErr As String = ""
        ' The dialog form is held here so Finally can dispose it if an exception occurs while it
        ' exists.
        Dim resultForm4 As FRM_FK20_SIR = Nothing

        Dim SaimuInfo As FK20.typFK20Saimu

        Try
            ' The search conditions are reset before the payee, payee short name and offset
            ' customer keys are set.
            SaimuInfo.Initialize_Joken()

            '債務情報取得の検索条件となる支払先コード・相殺得意先コード設定
            SaimuInfo.SihskCd = m_Sirsk.SIHSK_CD            '支払先コード
            SaimuInfo.SihskRm = m_Sirsk.SIHSK_RM            '支払先略号
            ' The offset customer code is passed so that receivables from that customer can be
            ' counted against the payables.
            SaimuInfo.SousaiTokskCd = m_Sirsk.SOUSAI_TOKSK_CD

            ' 仕入除外キー項目設定
            SaimuInfo.JogaiSirDataNo = m_Target.DATA_NO

            ' 売上除外キー項目(なし)設定
            SaimuInfo.JogaiShaDataNo = 0

            '仕入先の現在の債務情報を取得する。

            If FK20.CalcSirskSimu(txtDenYmd.Text, SaimuInfo, sErr) <> 0 Then
                ' If the lookup fails, the library's text gets a prefix and the method leaves.
                ' nRtn stays -255 and Finally shows the message.
                sErr = "仕入先債務情報の失敗しました。" & vbCrLf & vbCrLf & sErr
                Exit Try
            End If

            '計上ある場合、累積に足して計算
            '掛のとき、計上有
            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake Then
                '計上チェックの値をチェック
                If chkKeijoFl.Checked = True Then
                    '掛金累計に掛金を加算
                    SaimuInfo.KaikkZan += m_BdTotal.Kake_KIN
                    '未払債務に諸経費の合計金額を加算
                    SaimuInfo.MiharaiZan += m_BdTotal.Syokeihi_KIN

                    ' 計上の外税額分
                    Dim SotoZeiGokei As Decimal
                    ' 計上の掛金分
                    Dim KakeKingaku As Decimal
                    ' 計上の諸経費分
                    Dim SyokeihiKingaku As Decimal

                    ' Only for credit slips with the posting check on, the per-rate lump-sum tax
                    ' is added on top of the credit and expense totals already added. For DenSoto
                    ' and DenMeisaiSoto this loops over every rate in g_TotalByZeirit. Other tax
                    ' flags add nothing extra.
                    Select Case m_Target.TAX_PROC_FL
                        Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                            ' 消費税はレートが複数になることがあるので、それぞれの合計値を求める。

                            SotoZeiGokei = CDec(txtZeiSum.Value)

                            ' 消費税レート別の配列の計算を行う
                            For cntTax As Integer = 0 To MDL_D31_Main.g_TotalByZeirit.Count - 1
                                ' Example: two rates with Kake_IKKATUZEI of 80 and 100 give
                                ' KakeKingaku 180, which is added to KaikkZan.
                                KakeKingaku += MDL_D31_Main.g_TotalByZeirit(cntTax).Kake_IKKATUZEI
                                SyokeihiKingaku += MDL_D31_Main.g_TotalByZeirit(cntTax).Syokeihi_IKKATUZEI
                            Next

                            ' 外税額の加算
                            SotoZeiGokei += (KakeKingaku + SyokeihiKingaku)

                            ' 掛金累計に、消費税レート別の掛金の合計を加算
                            SaimuInfo.KaikkZan += KakeKingaku
                            ' 未払債務に、消費税レート別の諸経費の合計金額を加算
                            SaimuInfo.MiharaiZan += SyokeihiKingaku
                        ' For SeiqSoto, and only when DEN_NO is 999999999, grid blocks of DanSuu
                        ' rows are summed. Example: 12 rows, DanSuu 2 and RowAdd on give nLastRow
                        ' 11-2=9 and start 8, so i runs 0,2,4,6,8. Blocks whose Fld(48) cell reads
                        ' "997" go to MiharaiZan, all others to KaikkZan. After the Select,
                        ' KaikkSaimu is KaikkZan+MiharaiZan+MiotiSite, and JunKaikkSaimu subtracts
                        ' UrikkSaiken.
                        Case FKDef.genmTaxProcFl.SeiqSoto
                            ' 請求側外税の考慮

                            ' 新規仕入作成時のみ実行
                            If m_SirNew.DEN_NO = 999999999 Then

                                ' グリッドの行数を取得
                                Dim nLastRow As Integer = spd1_Main.RowCount - 1

                                ' 追加行分を減らす
                                If m_GamenKyoka.RowAdd Then nLastRow -= m_SpdInfo.DanSuu

                                ' 最終明細の先頭行
                                Dim start As Integer = nLastRow - m_SpdInfo.DanSuu + 1

                                ' グリッドの先頭から1明細ずつ移動して、項目別に足し上げる
                                For i As Integer = 0 To start Step m_SpdInfo.DanSuu

                                    ' 区分の取得
                                    Dim sGenkakeFl = SpdComm.GetCellValue_String(spd1_Main, i + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu)
                                    ' 金額の取得
                                    Dim dKingaku = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu)
                                    ' 区分に応じて、未払債務額か掛金額に加算する。
                                    If sGenkakeFl = "997" Then
                                        ' 未払債務に加算
                                        SaimuInfo.MiharaiZan += dKingaku
                                    Else
                                        ' 掛金累計に加算
                                        SaimuInfo.KaikkZan += dKingaku
                                    End If
                                Next
                            End If
                    End Select

                End If
            End If

            ' 債務合計
            SaimuInfo.KaikkSaimu = SaimuInfo.KaikkZan + SaimuInfo.MiharaiZan + SaimuInfo.MiotiSite
            ' 純債務
            SaimuInfo.JunKaikkSaimu = SaimuInfo.KaikkSaimu - SaimuInfo.UrikkSaiken


            '仕入先の与信情報画面を表示する。
            resultForm4 = New FRM_FK20_SIR(SaimuInfo)
            ' 画面表示
            resultForm4.ShowDialog(Me)

            ' The dialog is disposed after it closes and the variable is cleared, so Finally does
            ' not dispose it again.
            resultForm4.Dispose()
            resultForm4 = Nothing

            ' Reaching this line is the only way to return 0.
            nRtn = 0

        Catch ex As Exception
            ' The text is built the same way as in the click handlers, from the exception and this
            ' method's frame-0 name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            ' Disposal is retried only when an exception left the form alive. Errors from that
            ' Dispose are swallowed so the message below is still shown.
            If Not resultForm4 Is Nothing Then
                Try
                    resultForm4.Dispose()
                    resultForm4 = Nothing
                Catch ex As Exception
                End Try
            End If

            ' A message appears for both lookup failures and exceptions. Callers get only the
            ' return code.
            If sErr <> "" Then
                MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' 0 means the dialog was shown. -255 means an error message was already displayed.
        Return nRtn
    End Function

    ''' ********************************************************************************
    '''<summary>
    '''入荷予定日のValidated処理
    '''</summary>
    ''' ********************************************************************************
    Private Sub txtHaitYmd_Validated(sender As Object, e As EventArgs) Handles txtHaitYmd.Validated

        ' Unlike the slip-date handler, this one leaves the closing date alone. It rebuilds only
        ' the reference dates and the editor.
        If txtHaitYmd.Modified Then
            ResetKjnDate(txtDenYmd.Text, txtHaitYmd.Text, True)
            EditorUpdateFromCell()
            txtHaitYmd.Modified = False
        End If

    End Sub
#End Region

#Region "担当者コードのKeyDown処理"

    ''' ********************************************************************************
    ''' <summary>
    ''' 担当者コードのKeyDown処理
    ''' </summary>
    ''' <remarks>実行ボタンなし型</remarks>
    ''' ********************************************************************************
    Private Sub txtTanCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTanCd.KeyDown

        ' Enter moves focus forward, or backward with Shift. Space and F4 go on to the search. Any
        ' other key returns without marking the event handled.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                Exit Sub

            Case Keys.Space, Keys.F4
                '処理する

            Case Else
                Exit Sub
        End Select

        ' A read-only box returns before the key is marked handled, so Space still reaches the
        ' control.
        If txtTanCd.ReadOnly Then Exit Sub

        e.Handled = True

        ' This is the search variant called with True and the initial business code. A non-zero
        ' return leaves the box and m_Tanto unchanged.
        If FK02.FK02_Search_Tanto(txtTanCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd) <> 0 Then Exit Sub

        ' The comparison is made before the code is overwritten, so the update button is enabled
        ' only when a different staff member is picked.
        If txtTanCd.Text <> FK02.gusrFK02_Tanto.TAN_CD Then
            ChangeKosinBtnStateToCanUse()
        End If

        ' Because Modified is cleared inside this block, the Validating call that follows returns
        ' at once without a second search.
        m_Tanto = FK02.gusrFK02_Tanto
        With m_Tanto
            txtTanCd.Text = .TAN_CD
            txtTanCd.Modified = False '検証後処理を呼ばないようにするため
            lblTanRm.Text = .TAN_RM
            lblJigyouRm.Text = .JIGYOU_RM
        End With

        '検証後処理を呼ぶ
        Call txtTanCd_Validating(txtTanCd, Nothing)

    End Sub

#End Region

#Region "担当者コードの検証後処理"

    ''' ********************************************************************************
    ''' <summary>
    ''' 担当者コードの検証後処理
    ''' </summary>
    ''' ********************************************************************************
    Private Sub txtTanCd_Validating(sender As Object, e As CancelEventArgs) Handles txtTanCd.Validating

        ' Only edited text is looked up again. Modified is always cleared at the end.
        If txtTanCd.Modified Then
            If txtTanCd.Text <> "" Then
                ' This is the search variant called with False and no business-code filter.
                If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "") = 0 Then
                    m_Tanto = FK02.gusrFK02_Tanto
                    With m_Tanto
                        txtTanCd.Text = .TAN_CD
                        lblTanRm.Text = .TAN_RM
                        lblJigyouRm.Text = .JIGYOU_RM
                    End With
                Else
                    ' On failure m_Tanto is reinitialized, so its JIGYOU_CD no longer feeds the
                    ' direct-delivery search filter.
                    m_Tanto.Initialize()
                    txtTanCd.Text = ""
                    lblTanRm.Text = ""
                    lblJigyouRm.Text = ""
                End If
            Else
                m_Tanto.Initialize()
                txtTanCd.Text = ""
                lblTanRm.Text = ""
                lblJigyouRm.Text = ""
            End If
            txtTanCd.Modified = False
        End If
    End Sub

#End Region

#Region "直送先コードのKeyDown処理"

    ''' ********************************************************************************
    ''' <summary>
    ''' 直送先コードのKeyDown処理
    ''' </summary>
    ''' <remarks>実行ボタンなし型</remarks>
    ''' ********************************************************************************
    Private Sub txtChokusoCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtChokusoCd.KeyDown

        ' The search filter starts empty. Which field gets set depends on the shared FK01 setting.
        Dim CondInitJoken As New typChokusoKnskInitJoken
        ' The text before the search is kept and handed to FK02 through gusrFK02_ChokusoCdTop.
        Dim Chokuso_CdTopSv As String = txtChokusoCd.Text

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                Exit Sub

            Case Keys.Space, Keys.F4
                '処理する

            Case Else
                Exit Sub
        End Select

        If txtChokusoCd.ReadOnly Then Exit Sub

        e.Handled = True

        CondInitJoken.Initialize()

        '共通マスタ設定連動条件の抽出
        If FK01.gunyKNSK_INIT_SIR_CHOKUSO = FKDef.genmKnskInitSirChokuso.TanJigyou Then
            ' With the TanJigyou setting, the search is filtered by the current staff member's
            ' business code.
            CondInitJoken.JigyouCd = m_Tanto.JIGYOU_CD
        ElseIf FK01.gunyKNSK_INIT_SIR_CHOKUSO = FKDef.genmKnskInitSirChokuso.Sirsk Then
            ' With the Sirsk setting, it is filtered by the supplier code in the header. Under any
            ' other setting both filter fields keep their initialized values.
            CondInitJoken.SirskCd = txtSirskCd.Text
        End If

        FK02.gusrFK02_ChokusoCdTop = Chokuso_CdTopSv
        ' A non-zero return leaves every direct-delivery box unchanged.
        If FK02.FK02_Search_Chokuso(CondInitJoken.SirskCd, txtChokusoCd.Text, True, FK02.FK02Siyokbn.SiyoOn, CondInitJoken.JigyouCd) <> 0 Then Exit Sub

        ' The update button is enabled only when the picked code differs from the one typed.
        If txtChokusoCd.Text <> FK02.gusrFK02_Chokuso.CHOKUSO_CD Then
            ChangeKosinBtnStateToCanUse()
        End If

        With FK02.gusrFK02_Chokuso
            txtChokusoCd.Text = .CHOKUSO_CD
            txtChokusoCd.Modified = False '検証後処理を呼ばないようにするため
            txtChokusoNm1.Text = .CHOKUSO_NM1
            txtChokusoNm2.Text = .CHOKUSO_NM2

            ' Address and phone are copied only when the FK01 setting for direct-delivery
            ' addresses is on. Otherwise the existing address boxes are kept.
            If FK01.gkinoSIR_USE_CHOKUSOSAKIADR Then
                txtPostNo.Text = .POST_NO
                txtAdr1.Text = .ADR1
                txtAdr2.Text = .ADR2
                txtTelNo.Text = .TELNO
            End If
        End With

    End Sub

#End Region

#Region "直送先コードの検証後処理"

    ''' ********************************************************************************
    ''' <summary>
    ''' 直送先コードの検証後処理
    ''' </summary>
    ''' ********************************************************************************
    Private Sub txtChokusoCd_Validating(sender As Object, e As CancelEventArgs) Handles txtChokusoCd.Validating

        If txtChokusoCd.Modified Then
            If txtChokusoCd.Text <> "" Then
                ' Validation searches by code alone, with no supplier or business filter and the
                ' False variant.
                If FK02.FK02_Search_Chokuso("", txtChokusoCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "") = 0 Then
                    With FK02.gusrFK02_Chokuso
                        txtChokusoCd.Text = .CHOKUSO_CD
                        txtChokusoNm1.Text = .CHOKUSO_NM1
                        txtChokusoNm2.Text = .CHOKUSO_NM2

                        If FK01.gkinoSIR_USE_CHOKUSOSAKIADR Then
                            txtPostNo.Text = .POST_NO
                            txtAdr1.Text = .ADR1
                            txtAdr2.Text = .ADR2
                            txtTelNo.Text = .TELNO
                        End If
                    End With
                Else
                    ' A failed lookup clears the address boxes too, regardless of the address
                    ' setting.
                    txtChokusoCd.Text = ""
                    txtChokusoNm1.Text = ""
                    txtChokusoNm2.Text = ""
                    txtPostNo.Text = ""
                    txtAdr1.Text = ""
                    txtAdr2.Text = ""
                    txtTelNo.Text = ""

                End If
            Else

                ' Emptying the code asks whether to clear the other boxes. Answering No leaves
                ' names and address as they were, next to an empty code.
                If (MessageBox.Show("コード以外の直送先情報も表示クリアしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)) = Windows.Forms.DialogResult.Yes Then
                    txtChokusoNm1.Text = ""
                    txtChokusoNm2.Text = ""
                    txtPostNo.Text = ""
                    txtAdr1.Text = ""
                    txtAdr2.Text = ""
                    txtTelNo.Text = ""
                End If

            End If
            txtChokusoCd.Modified = False
        End If
    End Sub

#End Region

#Region "摘要コードのKeyDown処理"

    ''' ********************************************************************************
    ''' <summary>
    ''' 摘要コードのKeyDown処理
    ''' </summary>
    ''' <remarks>実行ボタンなし型</remarks>
    ''' ********************************************************************************
    Private Sub txtTekiCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTekiCd.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                Exit Sub

            Case Keys.Space, Keys.F4
                '処理する

            Case Else
                Exit Sub
        End Select

        If txtTekiCd.ReadOnly Then Exit Sub

        e.Handled = True

        ' A non-zero return from the remark search leaves the box unchanged.
        If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, True) <> 0 Then Exit Sub

        ' The comparison is made before overwriting, so only a different remark enables the update
        ' button.
        If txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
            ChangeKosinBtnStateToCanUse()
        End If

        With FK02.gusrFK02_Tekiyou
            txtTekiCd.Text = .TEKI_CD
            txtTekiCd.Modified = False  '検証後処理を呼ばないようにするため
            txtTekiNm1.Text = .TEKI_NM1
            txtTekiNm2.Text = .TEKI_NM2
        End With
    End Sub

#End Region

#Region "摘要コードの検証後処理"

    ''' ********************************************************************************
    ''' <summary>
    ''' 摘要コードの検証後処理
    ''' </summary>
    ''' ********************************************************************************
    Private Sub txtTekiCd_Validating(sender As Object, e As CancelEventArgs) Handles txtTekiCd.Validating
        ' An emptied remark code skips the lookup entirely, so both remark names keep their
        ' previous text.
        If txtTekiCd.Modified Then
            If txtTekiCd.Text <> "" Then
                ' A failed lookup clears the code and both names.
                If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, False) = 0 Then
                    With FK02.gusrFK02_Tekiyou
                        txtTekiCd.Text = .TEKI_CD
                        txtTekiNm1.Text = .TEKI_NM1
                        txtTekiNm2.Text = .TEKI_NM2
                    End With
                Else
                    txtTekiCd.Text = ""
                    txtTekiNm1.Text = ""
                    txtTekiNm2.Text = ""
                End If
            End If
            txtTekiCd.Modified = False
        End If
    End Sub

#End Region

#Region "[現金][掛金]ラジオのClick"

    ''' ********************************************************************************
    ''' <summary>
    ''' [現金][掛金]ラジオのClick
    ''' </summary>
    ''' ********************************************************************************
    Private Sub radGenkakeFl_Click(sender As Object, e As EventArgs) Handles radGenkakeFl_Cash.Click, radGenkakeFl_Kake.Click

        ' The message is filled by the denku replacement or by the exception handler.
        Dim sErrMsg As String = ""
        Dim eNewGenkakeFl As FKDef.genmGenKakeFl
        Dim IsSuccessExit As Boolean = False

        Try
            ' The sender's name picks Cash or Kake. Other code also calls this handler directly
            ' with a chosen button as sender.
            If CType(sender, Control).Name = radGenkakeFl_Cash.Name Then
                eNewGenkakeFl = FKDef.genmGenKakeFl.Cash
            Else
                eNewGenkakeFl = FKDef.genmGenKakeFl.Kake
            End If
            ' Choosing the flag already in m_Target counts as success, and nothing is redrawn.
            If m_Target.GENKAKE_FL = eNewGenkakeFl Then
                IsSuccessExit = True : Exit Try
            End If

            ' The flag is set before the denku list and the replacement check run, so both see the
            ' new value. It is not rolled back if a later step fails.
            m_Target.GENKAKE_FL = eNewGenkakeFl

            Me.Enabled = False

            ' The slip-type list is switched to the entries for the new flag.
            ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

            Select Case m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    '現金
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "120")
                ' The initial slip-type index is looked up in m_DenkuSir, with code "120" for Cash
                ' and "110" for anything else.
                Case Else
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuSir, "110")
            End Select

            '伝区コードの不正チェックをして、摘要を初期化する。
            If SpdReplaceDenku_ForGenkakeFlChanging(sErrMsg) <> 0 Then

                ' If the grid's slip types cannot be replaced, the method leaves with the message
                ' set, which leads to InitErr mode in Finally.
                Exit Try
            End If


            ' Only a switch to Kake copies each rate's amount, tax-exclusive amount, tax, lump-sum
            ' tax and rounding tax into the Kake_ fields. Switching to Cash leaves those fields as
            ' they were.
            If eNewGenkakeFl = FKDef.genmGenKakeFl.Kake Then
                Dim dtlTotal As MDL_D31_Main.typTotalByZeirit
                '現掛区分が「掛」の時、現在金額を掛金に代入
                For ii As Integer = 0 To MDL_D31_Main.g_TotalByZeirit.Count - 1
                    dtlTotal = New MDL_D31_Main.typTotalByZeirit
                    dtlTotal = MDL_D31_Main.g_TotalByZeirit(ii)

                    ' 掛金額設定
                    dtlTotal.Kake_KIN = MDL_D31_Main.g_TotalByZeirit(ii).KIN
                    dtlTotal.Kake_ZEIOFF = MDL_D31_Main.g_TotalByZeirit(ii).ZEIOFF
                    dtlTotal.Kake_ZEI = MDL_D31_Main.g_TotalByZeirit(ii).ZEI
                    ' 一括消費税を設定する
                    dtlTotal.Kake_IKKATUZEI = MDL_D31_Main.g_TotalByZeirit(ii).IKKATUZEI
                    dtlTotal.Kake_HasuuZei = MDL_D31_Main.g_TotalByZeirit(ii).HasuuZei

                    ' The updated copy is written back to the list at the same index.
                    MDL_D31_Main.g_TotalByZeirit(ii) = dtlTotal
                Next
            End If

            ' The editor is rebuilt at the current cell for the new flag before the slip is marked
            ' changed.
            ShowEditor(m_curRow, m_curCol, False, False)

            ChangeKosinBtnStateToCanUse()
            IsSuccessExit = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            ' When the skip setting is on, both cash/credit radios are kept out of the tab order
            ' after every click.
            If m_IsSkip_GenkakeFl Then
                radGenkakeFl_Kake.TabStop = False
                radGenkakeFl_Cash.TabStop = False
            End If

            Me.Enabled = True

            ' Any path other than success, whether a replacement failure or an exception, puts the
            ' form into InitErr mode and ends with the reopen notice.
            If Not IsSuccessExit Then
                SubChangeMode(MyMode.InitErr)
            End If
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not IsSuccessExit Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbCrLf & _
                                "メニューから再度この画面を呼び出して下さい。", _
                                C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Sub


#End Region

End Class
