' Handles the header fields of the FRM_D11_001 form and derives receivable figures from them. Each
' code box (customer, staff, delivery destination, description) pairs a KeyDown handler with a
' Validating handler. In the KeyDown handler, Enter moves focus and F4 or Space opens an FK02
' search and copies the chosen record onto the form. The Validating handler looks up a typed code
' and clears the related fields when the lookup fails. Validating handlers and date handlers act
' only when the control's Modified flag is set, and they reset it afterwards. The customer lookup
' fills m_Toksk and copies its cash/credit and tax-processing flags into m_Target, which the
' tax-total display, radGenkakeFl_Click and GetSaikenInfo read later.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region " 得意先コードのイベント "

    ''' <summary>
    ''' In Add_1 mode, Enter first validates the typed code and opens the customer search only if
    ''' that left the box empty; a non-empty code then moves the form on through SubModeAdd_2. In
    ''' Edit_2, Enter only moves focus. F4 or Space opens the search whenever the box is editable.
    ''' </summary>
    Private Sub txtTokskCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTokskCd.KeyDown

        '前回キー操作時の入力コードをバックアップ
        Dim strTopCD As String = txtTokskCd.Text

        Select Case e.KeyCode
            Case Keys.Enter
                If m_Mode = MyMode.Add_1 Then
                    If txtTokskCd.ReadOnly = False Then
                        e.Handled = True
                        ' Called directly with Nothing for e, which Validating never reads. If the
                        ' lookup fails it empties the box, and that empty text is what triggers
                        ' the search below.
                        txtTokskCd_Validating(sender, Nothing)
                        If Trim(txtTokskCd.Text) = "" Then
                            '得意先検索フォームを呼ぶ
                            FK02.gusrFK02_TokskCdTop = strTopCD
                            ' A return of 0 from the search and from GetTokskStruct is treated as
                            ' success; GetTokskStruct reloads the full customer into m_Toksk by
                            ' the chosen code.
                            If FK02.FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                                If GetTokskStruct(FK02.gusrFK02_Toksk.TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                                    '得意先データの取得成功 
                                    With m_Toksk
                                        txtTokskCd.Text = .CD
                                        ' Resetting Modified keeps the next Validating event from
                                        ' looking the same code up again.
                                        txtTokskCd.Modified = False
                                        txtTokskNm1.Text = .NM1.Trim
                                        txtTokskNm2.Text = .NM2.Trim
                                        SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                                        ' m_Target keeps the customer's cash/credit and
                                        ' tax-processing flags for later use by the radio buttons,
                                        ' the tax-total display and GetSaikenInfo.
                                        With m_Target
                                            .GENKAKE_FL = m_Toksk.GENKAKE_FL
                                            .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                                        End With
                                    End With
                                End If
                            End If
                        End If
                        ' SubModeAdd_2 runs only with a non-empty code, so a cancelled search or
                        ' an unknown code leaves the form in Add_1.
                        If Trim(txtTokskCd.Text) <> "" Then
                            SubModeAdd_2()
                        End If
                    End If
                ElseIf m_Mode = MyMode.Edit_2 Then
                    If txtTokskCd.ReadOnly = False Then
                        e.Handled = True
                        ' Focus moves on via Com09.SetFocusToNextControl; the third argument is
                        ' False while Shift is held.
                        Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), e.Shift = False, CType(sender, System.Windows.Forms.Control).TabStop, True)
                    End If
                End If

            Case Keys.F4, Keys.Space
                If txtTokskCd.ReadOnly = False Then
                    e.Handled = True
                    FK02.gusrFK02_TokskCdTop = strTopCD
                    If FK02.FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                        If GetTokskStruct(FK02.gusrFK02_Toksk.TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                            '得意先データの取得成功 
                            With m_Toksk
                                txtTokskCd.Text = .CD
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .NM1.Trim
                                txtTokskNm2.Text = .NM2.Trim
                                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                                With m_Target
                                    .GENKAKE_FL = m_Toksk.GENKAKE_FL
                                    .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                                End With
                            End With
                            ' In Edit_2, Modified is set back to True so that Validating runs its
                            ' full edit-mode path for the new customer: it fetches the customer
                            ' again and rebuilds the tax display, the radio buttons, the FK08
                            ' arguments and the totals.
                            If m_Mode = MyMode.Add_1 Then
                                SubModeAdd_2()
                            ElseIf m_Mode = MyMode.Edit_2 Then
                                txtTokskCd.Modified = True
                                txtTokskCd_Validating(Nothing, Nothing)
                            End If
                        End If
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Acts only when the code was edited. A successful lookup fills the names and the tax label
    ''' and copies the flags into m_Target. Only in Edit_2 does it also reconfigure the cash/credit
    ''' buttons, the FK08 arguments and the tax-total box. A failed lookup or an empty code clears
    ''' only the displayed fields, not m_Toksk or m_Target.
    ''' </summary>
    Private Sub txtTokskCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTokskCd.Validating

        If txtTokskCd.Modified = True Then
            If txtTokskCd.Text <> "" Then
                If GetTokskStruct(txtTokskCd.Text, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                    '得意先データの取得成功 
                    With m_Toksk
                        txtTokskCd.Text = .CD
                        txtTokskNm1.Text = .NM1.Trim
                        txtTokskNm2.Text = .NM2.Trim
                        SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                        With m_Target
                            .GENKAKE_FL = m_Toksk.GENKAKE_FL
                            .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                        End With

                        ' Only Edit_2 rebuilds the slip-level settings here; in Add_1 they are set
                        ' up after SubModeAdd_2 moves the form on.
                        If m_Mode = MyMode.Edit_2 Then
                            '■得意先メンバーテーブルの作成
                            m_UriNew.CNTER_Tok = m_Toksk.CNTER


                            ' When tax processing is Nasi, the cash button is hidden and disabled
                            ' and credit (Kake) is forced. Otherwise cash is offered again, but
                            ' credit is still the initial selection.
                            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.Nasi Then
                                '消費税処理区分がNoneならば、CashRadioButtonを使用不可にする
                                With Me.radGenkakeFl_Cash
                                    .Enabled = False
                                    .Visible = False
                                End With
                                '一件も選択されていない場合には掛に合わせる
                                Me.radGenkakeFl_Kake.Checked = True
                                ' Run with the cash button as sender, so radGenkakeFl_Click takes
                                ' the Cash path and m_Target.GENKAKE_FL ends up as Cash.
                                radGenkakeFl_Click(Me.radGenkakeFl_Cash, Nothing)
                            Else
                                With Me.radGenkakeFl_Cash
                                    .Enabled = True
                                    .Visible = True
                                End With
                                '一件も選択されていない場合には掛に合わせる
                                Me.radGenkakeFl_Kake.Checked = True
                            End If

                            ' Both branches above check the Kake button, so eGENKAKEFL is Kake
                            ' here. If m_Target holds Cash, for example after the call just above,
                            ' the Kake handler runs and brings m_Target and the grid back in line
                            ' with the buttons.
                            Dim eGENKAKEFL As FKDef.genmGenKakeFl
                            If Me.radGenkakeFl_Kake.Checked = True Then
                                eGENKAKEFL = FKDef.genmGenKakeFl.Kake
                            Else
                                eGENKAKEFL = FKDef.genmGenKakeFl.Cash
                            End If

                            If m_Target.GENKAKE_FL <> eGENKAKEFL Then
                                If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake Then
                                    Call radGenkakeFl_Click(Me.radGenkakeFl_Cash, Nothing)
                                Else
                                    Call radGenkakeFl_Click(Me.radGenkakeFl_Kake, Nothing)
                                End If
                            End If

                            '■FK08消費税変換関数への受け渡し構造体へのセット
                            With m_FK08UriTnkArg
                                .TOKSK_CD = m_Toksk.CD
                                .TOKSK_JIGYOU_CD = m_Toksk.JIGYOU_CD
                                .TOKSK_RANK_CD = m_Toksk.TOKSK_RANK_CD
                                .TKA_SYURUI = m_Toksk.TKA_SYURUI
                                .TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE
                                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                    .ZeiType = FK08.FK08ZeiType.Komi
                                Else
                                    .ZeiType = FK08.FK08ZeiType.Nuki
                                End If
                                '.ZeiRate　　　　　　　　　（消費税率は与えない）
                                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                                ' The special-price and last-price settings come from FK01 globals
                                ' rather than from the customer record.
                                .TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN
                                '単価処理区分(Ｍ０１.売上.売上単価処理区分=１(前回単価利用)の場合)
                                .USE_LASTTANKA = FK01.gkinoURI_USE_LASTTANKA

                            End With


                            ' The tax-total box is shown for DenSoto or DenMeisaiSoto (titled 外税計)
                            ' and for DenUti (titled 内税計), with its side button enabled. Any other
                            ' flag hides both the box and its title. The box is read-only in every
                            ' case.
                            Select Case m_Target.TAX_PROC_FL
                                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                                    With Me.lblZeiSum_Title
                                        .Text = "外税計"
                                        .Visible = True
                                    End With
                                    With Me.txtZeiSum
                                        .ReadOnly = True
                                        .SideButtons(0).Enabled = True
                                        .Visible = True
                                    End With
                                Case FKDef.genmTaxProcFl.DenUti
                                    With Me.lblZeiSum_Title
                                        .Text = "内税計"
                                        .Visible = True
                                    End With
                                    With Me.txtZeiSum
                                        .ReadOnly = True
                                        .SideButtons(0).Enabled = True
                                        .Visible = True
                                    End With
                                Case Else
                                    With Me.lblZeiSum_Title
                                        .Text = ""
                                        .Visible = False
                                    End With
                                    With Me.txtZeiSum
                                        .ReadOnly = True
                                        .Visible = False
                                    End With
                            End Select

                            ' Totals are recomputed last, once the tax flags and the tax-total box
                            ' are set for the new customer.
                            Call RefreshTotal(-1)

                        End If

                    End With
                Else
                    '得意先データの取得失敗 
                    txtTokskCd.Text = ""
                    txtTokskNm1.Text = ""
                    txtTokskNm2.Text = ""
                    lblZeiKbn.Text = ""
                End If
            Else
                txtTokskCd.Text = ""
                txtTokskNm1.Text = ""
                txtTokskNm2.Text = ""
                lblZeiKbn.Text = ""
            End If
            ' Reached on success, on failure and on an empty code alike, so a second Validating
            ' event without new edits does nothing.
            txtTokskCd.Modified = False
        End If

    End Sub

    ''' <summary>
    ''' Any change to this checkbox counts as an edit, as the other header handlers do, by calling
    ''' ChangeKosinBtnStateToCanUse.
    ''' </summary>
    Private Sub chkKeijoFl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKeijoFl.CheckedChanged
        ChangeKosinBtnStateToCanUse()
    End Sub

    ''' <summary>
    ''' The background colour shows the locked state: transparent while enabled and
    ''' CtlDef.lockedBackColor while disabled.
    ''' </summary>
    Private Sub chkKeijoFl_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKeijoFl.EnabledChanged
        With Me.chkKeijoFl
            If .Enabled = True Then
                .BackColor = Color.Transparent
            Else
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

#End Region

#Region " 伝票日付のイベント "

    ''' <summary>
    ''' When the slip date changes, the closing date is recomputed from it and from the customer's
    ''' SIME_TYPE; a non-zero result leaves txtSimeYmd unchanged. txtHaitYmd is then overwritten
    ''' with the slip date, even when it is empty, so any date typed there earlier is replaced.
    ''' Reference dates are reset and the grid editor is refreshed last.
    ''' </summary>
    Private Sub txtDenYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenYmd.Validated

        Dim sKetMD As String = ""

        If txtDenYmd.Modified = True Then
            If Trim(txtDenYmd.Text) <> "" Then
                ' sKetMD receives the computed closing-date text; m_SimeYmdChkArgs is passed in as
                ' well, and txtSimeYmd_MouseEnter uses that structure later.
                If FK01.FK01_CalcSimeYmd(txtDenYmd.Text, m_Toksk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, sKetMD) = 0 Then
                    txtSimeYmd.Text = sKetMD
                End If
            End If

            '入荷日の再セット
            txtHaitYmd.Text = txtDenYmd.Text

            '基準年月日等の処理
            ResetKjnDate(txtDenYmd.Text, txtHaitYmd.Text, True, True)

            ' Refreshed after ResetKjnDate, so the editor shows cell values that may depend on the
            ' new reference dates.
            EditorUpdateFromCell()

            txtDenYmd.Modified = False
        End If

    End Sub

    ''' <summary>
    ''' Hovering over the closing date shows its collection method in lblSetumei. A result of 0
    ''' gives either a "not set" notice when the text is blank or a titled block of the text. Any
    ''' other result shows the message returned by the check.
    ''' </summary>
    Private Sub txtSimeYmd_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSimeYmd.MouseEnter
        Dim iRet As Integer
        Dim strMsg As String = ""
        Dim strSyuTyu As String = ""
        iRet = FK01.FK01_CheckSimeYmd(txtSimeYmd.Text, m_SimeYmdChkArgs, m_sKaisyuCd, strSyuTyu, strMsg)
        If iRet = 0 Then
            '検出した
            If strSyuTyu.Trim = "" Then
                strSyuTyu = "この締日の回収方法は設定されていません"
            Else
                strSyuTyu = "<この締日の回収方法>" & vbCrLf & strSyuTyu
            End If
        Else
            'バグる場合
            strSyuTyu = strMsg
        End If
        '説明文へ設定
        lblSetumei.Text = strSyuTyu
    End Sub

    Private Sub txtSimeYmd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSimeYmd.MouseLeave
        ' On leaving, the description for the focused control and the current grid cell (m_curRow,
        ' m_curCol) replaces the hover text.
        Call ShowSetumei(Me.ActiveControl.Name, m_curRow, m_curCol)
    End Sub

#End Region

#Region " 債権情報取得 "

    ''' <summary>
    ''' Builds receivable figures for billing destination m_Seqsk as of the slip date through
    ''' FK20.CalcTokskSaiken, then adds this slip's own amounts. It returns 0 on success and -255 on
    ''' any failure. Every message is shown in Finally, so callers only check the return code. When
    ''' PI_ShowUtiwake is True, the breakdown dialog is shown modally before the result is handed
    ''' back.
    ''' </summary>
    Private Function GetSaikenInfo(ByVal PI_ShowUtiwake As Boolean, Optional ByRef PO_usrSaiken As FK20.typFK20Saiken = Nothing) As Integer
        '====================================================================
        '処理概要　：「債権情報取得処理」を呼び、情報を取得する
        '処理　　　：
        '戻り値　　：0:処理Ｏｋ
        '====================================================================

        Dim Return_Code As Integer = -255   '戻り値
        Dim strMSG As String = ""
        Dim UtiwakeFrm As FRM_FK20_URI = Nothing    '内訳ダイアログ
        Dim SaikenInfo As New FK20.typFK20Saiken    '債権情報用の領域

        Try
            ' Initialize_Joken runs first, so every condition not set below starts from its reset
            ' value.
            SaikenInfo.Initialize_Joken()
            SaikenInfo.SeqskCd = m_Seqsk.SEQSK_CD
            SaikenInfo.SeqskRm = m_Seqsk.SEQSK_RM
            SaikenInfo.SousaiSirskCd = m_Seqsk.SOUSAI_SIRSK_CD

            '処理日付時点の債権を取得　売上データは各伝票日付までの時点を取得する
            SaikenInfo.JogaiJDataNo = 0
            ' The slip being edited is excluded by DATA_NO so it is not counted twice; its own
            ' totals are added back below from g_TotalByZeirit.
            SaikenInfo.JogaiUriDataNo = m_Target.DATA_NO
            SaikenInfo.JogaiNykDataNo = 0

            '当月予定（締請求額）の取得
            SaikenInfo.YSN_T_DAY = m_Seqsk.YSN_T_DAY
            SaikenInfo.YSN_T_GAK = m_Seqsk.YSN_T_GAK
            SaikenInfo.YSN_R_DAY = m_Seqsk.YSN_R_DAY
            SaikenInfo.YSN_R_GAK = m_Seqsk.YSN_R_GAK

            '（現場処理日のままでは、-1が入っているため、置き換える）
            SaikenInfo.TAX_HSU_FL = m_Toksk.TAX_HSU_FL

            ' A non-zero result adds a heading to the message and leaves through Exit Try with
            ' Return_Code still -255; Finally then shows the message.
            If FK20.CalcTokskSaiken(txtDenYmd.Text, SaikenInfo, strMSG) <> 0 Then
                strMSG = "得意先債権情報の失敗しました。" & vbCrLf & vbCrLf & strMSG
                Exit Try
            End If
            '売掛残高　＝　売掛残高（売上データ含まず）
            SaikenInfo.UrikkZan = SaikenInfo.UrikkZan_Other
            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake Then
                If Me.chkKeijoFl.Checked = True Then
                    '貸方集計データ内を検索し、売上合計額を集計する
                    For ii As Integer = 0 To g_TotalByZeirit.Count - 1
                        ' For each tax-rate row, Nasi adds ZEI + ZEIOFF and every other flag adds
                        ' IKKATUZEI + ZEIOFF. For example, with UrikkZan_Other 10000 and two rows
                        ' of IKKATUZEI 1100 and 550 with ZEIOFF 0, the balance becomes 11650.
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.Nasi Then
                            '売掛残高　加算　売上データ
                            SaikenInfo.UrikkZan = _
                                SaikenInfo.UrikkZan + _
                                (g_TotalByZeirit(ii).ZEI + g_TotalByZeirit(ii).ZEIOFF)
                        Else
                            '売掛残高　加算　売上データ
                            SaikenInfo.UrikkZan = _
                                SaikenInfo.UrikkZan + _
                                (g_TotalByZeirit(ii).IKKATUZEI + g_TotalByZeirit(ii).ZEIOFF)
                        End If
                    Next
                End If
            End If
            '売掛サイケン　＝　売掛残高　＋　未落手形残高
            SaikenInfo.UrikkSaiken = SaikenInfo.UrikkZan + SaikenInfo.MiotiUkete
            '純売掛再建　＝　売掛サイケン　－　回収サイム 
            SaikenInfo.JunUrikkSaiken = SaikenInfo.UrikkSaiken - SaikenInfo.KaikkSaimu
            ' Continuing the example, MiotiUkete 2000 and KaikkSaimu 500 give UrikkSaiken 13650
            ' and JunUrikkSaiken 13150 just above. Grid records span DanSuu rows each, and every
            ' field sits at jj plus its Dan offset in column Retu. With DanSuu 2 and 10 rows, jj
            ' takes 0, 2, 4 and 6, so the last record block is not read.
            If Me.chkKeijoFl.Checked = True And m_Mode = MyMode.Add_2 Then
                '計上チェックありで追加モードの場合
                For jj As Integer = 0 To spd1_Main.RowCount - 1 - m_SpdInfo.DanSuu Step m_SpdInfo.DanSuu
                    Dim bGenkake As Boolean '減掛F
                    Dim nDataNo As Integer  '減掛データNo
                    Dim cJyutyu As Decimal  '消込済み受注金額

                    '金額クリア
                    cJyutyu = 0
                    bGenkake = SpdComm.GetCellValue_Boolean(spd1_Main, jj + m_SpdInfo.Fld(fldId.GENKAKE_FL).Dan, m_SpdInfo.Fld(fldId.GENKAKE_FL).Retu)
                    nDataNo = SpdComm.GetCellValue_Integer(spd1_Main, jj + m_SpdInfo.Fld(fldId.JDATA_NO).Dan, m_SpdInfo.Fld(fldId.JDATA_NO).Retu)
                    ' Only rows not flagged GENKAKE_FL and holding a non-zero JDATA_NO reduce
                    ' JyuZan. cJyutyu is cleared per row, so each row subtracts just its own
                    ' SIKIN_AMOUNT + TESURYO_AMOUNT.
                    If bGenkake = False And nDataNo <> 0 Then
                        '現掛データ
                        '消込済み受注金額
                        cJyutyu = cJyutyu + _
                                    SpdComm.GetCellValue_Decimal(spd1_Main, jj + m_SpdInfo.Fld(fldId.SIKIN_AMOUNT).Dan, m_SpdInfo.Fld(fldId.SIKIN_AMOUNT).Retu) + _
                                    SpdComm.GetCellValue_Decimal(spd1_Main, jj + m_SpdInfo.Fld(fldId.TESURYO_AMOUNT).Dan, m_SpdInfo.Fld(fldId.TESURYO_AMOUNT).Retu)
                        '売掛残高　控除　受注
                        SaikenInfo.JyuZan = SaikenInfo.JyuZan - cJyutyu
                    End If
                Next
            End If
            '営業サイケン　＝　純売掛残高　＋　受注残高
            SaikenInfo.EigyoSaiken = SaikenInfo.JunUrikkSaiken + SaikenInfo.JyuZan
            ' The dialog is owned by this form and disposed as soon as it closes; Finally disposes
            ' it again only if an exception left the reference set.
            If PI_ShowUtiwake = True Then
                UtiwakeFrm = New FRM_FK20_URI(SaikenInfo)
                UtiwakeFrm.ShowDialog(Me)
                UtiwakeFrm.Dispose()
                UtiwakeFrm = Nothing
            End If

            ' The result goes back through the ByRef parameter by way of SaikenInfo.Clone, and
            ' only on the success path.
            PO_usrSaiken = SaikenInfo.Clone
            Return_Code = 0

        Catch ex As Exception
            ' The message records the exception text plus the type and name of the method from
            ' stack frame 0; Finally shows it.
            strMSG = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If UtiwakeFrm IsNot Nothing Then
                Try
                    UtiwakeFrm.Dispose()
                    UtiwakeFrm = Nothing
                Catch ex As Exception
                    'dispose失敗については、catch で対応
                End Try
            End If
            ' Any non-empty message is shown here, whether it came from the FK20 failure or from
            ' an exception.
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return Return_Code

    End Function

#End Region

#Region " 回収日付 "

    ''' <summary>
    ''' When the date here changes, reference dates and the grid editor are refreshed as for the
    ''' slip date, but without recomputing the closing date or overwriting the slip date.
    ''' </summary>
    Private Sub txtHaitYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHaitYmd.Validated

        If txtHaitYmd.Modified = True Then
            '基準年月日等の処理
            ResetKjnDate(txtDenYmd.Text, txtHaitYmd.Text, True, True)
            EditorUpdateFromCell()
            txtHaitYmd.Modified = False
        End If

    End Sub

#End Region

#Region " 担当者コードのイベント "

    ''' <summary>
    ''' Enter moves focus. F4 or Space opens the staff search, filtered by m_sKnskInitJigyouCd, and
    ''' a chosen record replaces m_Tanto and fills both labels.
    ''' </summary>
    Private Sub txtTanCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanCd.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                If txtTanCd.ReadOnly = False Then
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), e.Shift = False, CType(sender, System.Windows.Forms.Control).TabStop, True)
                End If
            Case Keys.F4, Keys.Space
                If txtTanCd.ReadOnly = False Then
                    e.Handled = True
                    If FK02.FK02_Search_Tanto(txtTanCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd) = 0 Then
                        ' Compared before the text is overwritten, so the edit state is raised
                        ' only when a different staff code was picked.
                        If txtTanCd.Text <> FK02.gusrFK02_Tanto.TAN_CD Then
                            ChangeKosinBtnStateToCanUse()
                        End If
                        m_Tanto = FK02.gusrFK02_Tanto
                        With m_Tanto
                            txtTanCd.Text = .TAN_CD
                            txtTanCd.Modified = False
                            lblTanRm.Text = .TAN_RM
                            lblJigyouRm.Text = .JIGYOU_RM
                        End With
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The lookup here passes False and empty filters where the search key passes True and
    ''' m_sKnskInitJigyouCd. An unknown or empty code resets m_Tanto through Initialize and clears
    ''' the labels. Unlike the search key, this path never calls ChangeKosinBtnStateToCanUse.
    ''' </summary>
    Private Sub txtTanCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating

        If txtTanCd.Modified = True Then
            If txtTanCd.Text <> "" Then
                If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "") = 0 Then
                    m_Tanto = FK02.gusrFK02_Tanto
                    With m_Tanto
                        txtTanCd.Text = .TAN_CD
                        lblTanRm.Text = .TAN_RM
                        lblJigyouRm.Text = .JIGYOU_RM
                    End With
                Else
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

#Region " 納入先コード "

    Private Sub txtNounyuCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNounyuCd.KeyDown

        ' A fresh condition structure on each key press; Initialize below clears both filters
        ' before at most one of them is set.
        Dim KnskInitJoken As New typNounyuKnskInitJoken
        Dim sNounyuTop As String = txtNounyuCd.Text

        Select Case e.KeyCode
            Case Keys.Enter
                If txtNounyuCd.ReadOnly = False Then
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), e.Shift = False, CType(sender, System.Windows.Forms.Control).TabStop, True)
                End If
            Case Keys.F4, Keys.Space
                If txtNounyuCd.ReadOnly = False Then
                    e.Handled = True

                    KnskInitJoken.Initialize()

                    ' The search pre-filter follows FK01.gunyKNSK_INIT_URI_NOUNYU: TanJigyou
                    ' filters by the staff member's JIGYOU_CD, Toksk filters by the customer code
                    ' box, and any other setting applies neither.
                    If FK01.gunyKNSK_INIT_URI_NOUNYU = FKDef.genmKnskInitUriNounyu.TanJigyou Then
                        KnskInitJoken.JigyouCd = m_Tanto.JIGYOU_CD
                    ElseIf FK01.gunyKNSK_INIT_URI_NOUNYU = FKDef.genmKnskInitUriNounyu.Toksk Then
                        KnskInitJoken.TokskCd = txtTokskCd.Text
                    End If

                    FK02.gusrFK02_NounyuCdTop = sNounyuTop
                    If FK02.FK02_Search_Nounyusaki(KnskInitJoken.TokskCd, txtNounyuCd.Text, True, FK02.FK02Siyokbn.SiyoOn, KnskInitJoken.JigyouCd) = 0 Then
                        '納入先コードが変わっていた時の処理
                        If txtNounyuCd.Text <> FK02.gusrFK02_Nounyu.NOUNYU_CD Then
                            ChangeKosinBtnStateToCanUse()
                        End If
                        With FK02.gusrFK02_Nounyu
                            txtNounyuCd.Text = .NOUNYU_CD
                            txtNounyuCd.Modified = False
                            txtNounyuNm1.Text = .NOUNYU_NM1
                            txtNounyuNm2.Text = .NOUNYU_NM2

                            '納入先住所を表示する場合
                            If FK01.gkinoURI_USE_NOUNYUSAKIADR = True Then
                                txtPostNo.Text = .POST_NO
                                txtAdr1.Text = .ADR1
                                txtAdr2.Text = .ADR2
                                txtTelNo.Text = .TELNO
                            End If
                        End With
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' The lookup runs without a customer filter. An unknown code clears the code, the names and
    ''' the address whatever the address setting is. An empty code asks the user first; answering No
    ''' keeps the names and the address beside the empty code.
    ''' </summary>
    Private Sub txtNounyuCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNounyuCd.Validating

        If txtNounyuCd.Modified = True Then
            If txtNounyuCd.Text <> "" Then
                If FK02.FK02_Search_Nounyusaki("", txtNounyuCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "") = 0 Then
                    With FK02.gusrFK02_Nounyu
                        txtNounyuCd.Text = .NOUNYU_CD
                        txtNounyuNm1.Text = .NOUNYU_NM1
                        txtNounyuNm2.Text = .NOUNYU_NM2

                        '納入先の住所を表示する場合
                        If FK01.gkinoURI_USE_NOUNYUSAKIADR = True Then
                            txtPostNo.Text = .POST_NO
                            txtAdr1.Text = .ADR1
                            txtAdr2.Text = .ADR2
                            txtTelNo.Text = .TELNO
                        End If
                    End With
                Else
                    txtNounyuCd.Text = ""
                    txtNounyuNm1.Text = ""
                    txtNounyuNm2.Text = ""

                    txtPostNo.Text = ""
                    txtAdr1.Text = ""
                    txtAdr2.Text = ""
                    txtTelNo.Text = ""
                End If
            Else
                If MessageBox.Show("コード以外の納入先情報も表示クリアしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    txtNounyuNm1.Text = ""
                    txtNounyuNm2.Text = ""
                    txtPostNo.Text = ""
                    txtAdr1.Text = ""
                    txtAdr2.Text = ""
                    txtTelNo.Text = ""
                End If
            End If
            txtNounyuCd.Modified = False
        End If

    End Sub

#End Region

#Region " 摘要コード "

    ''' <summary>
    ''' Works like the staff code: Enter moves focus, and F4 or Space opens the description search
    ''' and marks the slip as changed only when the chosen code differs.
    ''' </summary>
    Private Sub txtTekiCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTekiCd.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                If txtTekiCd.ReadOnly = False Then
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), e.Shift = False, CType(sender, System.Windows.Forms.Control).TabStop, True)
                End If

            Case Keys.F4, Keys.Space
                If txtTekiCd.ReadOnly = False Then
                    e.Handled = True
                    If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, True) = 0 Then
                        If txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
                            ChangeKosinBtnStateToCanUse()
                        End If
                        With FK02.gusrFK02_Tekiyou
                            txtTekiCd.Text = .TEKI_CD
                            txtTekiCd.Modified = False
                            txtTekiNm1.Text = .TEKI_NM1
                            txtTekiNm2.Text = .TEKI_NM2
                        End With
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' An unknown code clears the code and both names; unlike the other Validating handlers, an
    ''' empty code leaves the names as they are.
    ''' </summary>
    Private Sub txtTekiCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTekiCd.Validating

        If txtTekiCd.Modified = True Then
            If txtTekiCd.Text <> "" Then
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

#Region " 現掛チェック "

    ''' <summary>
    ''' Switches the slip between cash and credit. Choosing the state already held is a successful
    ''' no-op. Any failure in the steps below leaves bretSelect False, which puts the form into
    ''' InitErr mode and tells the user to reopen the screen.
    ''' </summary>
    Private Sub radGenkakeFl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radGenkakeFl_Cash.Click, radGenkakeFl_Kake.Click

        '処理概要　：現金／掛チェックボックスにより、セルを更新
        Dim wMSG As String = ""
        Dim eGENKAKEFL As FKDef.genmGenKakeFl  '現金掛フラグ（Undo用）
        Dim bretSelect As Boolean = False
        Try
            ' The buttons are told apart by control name, so the same logic works when
            ' txtTokskCd_Validating calls this handler directly with either button as sender.
            If (CType(sender, System.Windows.Forms.Control)).Name = radGenkakeFl_Cash.Name Then
                eGENKAKEFL = FKDef.genmGenKakeFl.Cash
            Else
                eGENKAKEFL = FKDef.genmGenKakeFl.Kake
            End If

            If m_Target.GENKAKE_FL = eGENKAKEFL Then
                bretSelect = True
                Exit Try
            Else
                ' The flag changes before the combo and grid work. If that work fails, m_Target
                ' keeps the new value and the form goes into InitErr.
                m_Target.GENKAKE_FL = eGENKAKEFL
            End If

            ' Input is blocked while the slip-category list and the grid are rebuilt; Finally
            ' always re-enables the form.
            Me.Enabled = False
            ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

            Select Case m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    ' The initial slip-category index is looked up in m_DenkuUri by code "520" for
                    ' cash and "510" for any other flag.
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "520")
                Case Else
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "510")
            End Select

            '伝区名
            If SpdReplaceDenku_ForGenkakeFlChanging(wMSG) <> 0 Then
                Exit Try
            End If
            With m_Target
                Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
            End With

            '選択セル
            ShowEditor(m_curRow, m_curCol, False, False)
            ChangeKosinBtnStateToCanUse()
            bretSelect = True

        Catch ex As Exception
            wMSG = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' When m_IsSkip_GenkakeFl is set, both buttons leave the tab order after every click,
            ' whether it succeeded or failed.
            If m_IsSkip_GenkakeFl = True Then
                radGenkakeFl_Kake.TabStop = False
                radGenkakeFl_Cash.TabStop = False
            End If
            Me.Enabled = True
            ' On failure, the mode switches first, then the error text appears, then the restart
            ' instruction.
            If bretSelect = False Then
                SubChangeMode(MyMode.InitErr)
            End If
            If wMSG <> "" Then
                MessageBox.Show(wMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bretSelect = False Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbCrLf & "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
