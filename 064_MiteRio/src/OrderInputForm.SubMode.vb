' 受注入力（FRM_D06_001 = OrderInputForm）の新規入力・修正/削除の明細入力モードへの移行処理。
' 呼び出し側（txtTokskCd/txtMitNo/txtJyuNo の KeyDown、MoveDenpyo）が名前で呼ぶ SubModeAdd_2 / SubModeEdit_2 が
' どの分割ファイルにも無かったため、同じフォームの SubModeCopyAdd_2・SubModeQuickEdit_2 と売上入力の同名処理に倣って書いたもの。
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "新規入力（SubModeAdd_2）"

    ''' <summary>
    ''' 新規入力の見出し（得意先・見積No）入力後、明細入力（Add2）へ移る。
    ''' 見積Noが指定されていれば（m_Target.MDATA_NO）、見積から作った受注データ（ErrCheck_Add_1 が m_JyuNew に作る）を表示する。
    ''' </summary>
    Private Sub SubModeAdd_2()

        Dim strGmnMsg As String = ""
        Dim objGmnCntrl As Control = Nothing
        Dim NounyuDef As New FK02.gtypNounyu_Rec

        Try
            ' The form stays disabled while the header is read and the sheet is built, so no input
            ' can arrive part-way. Finally re-enables it on every path, including each Exit Try.
            Me.Enabled = False

            ' Clearing happens before ErrCheck_Add_1 because, when a quote is referenced, that
            ' call fills m_JyuNew. Initializing it afterwards would wipe the quote data shown
            ' below.
            HensuuClear_On_DataInput()
            m_JyuOld.Initialize()
            m_JyuNew.Initialize()

            '見出し入力チェック（得意先・見積の読込み、単価計算引数の設定）
            If ErrCheck_Add_1(objGmnCntrl, strGmnMsg) <> 0 Then
                ' Exit Try jumps to Finally. The form is re-enabled, focus goes to the control
                ' ErrCheck_Add_1 returned in objGmnCntrl, and its message is shown. The mode does
                ' not change.
                Exit Try
            End If

            SetZeiKbnText(m_Target.GENKAKE_FL, m_Target.TAX_PROC_FL)
            txtDenYmd.Text = m_KjnDate.DefaultDenYmd
            txtDenYmd.Modified = False
            SetRadGenkakeFl(m_Target.GENKAKE_FL)

            ' A MDATA_NO of 0 means no quote was given, so the header is filled with defaults. Any
            ' other value copies fields from m_JyuNew.
            If m_Target.MDATA_NO = 0 Then
                '［直接入力］
                txtNoukiYmd.Text = ""
                txtNoukiYmd.Modified = False
                With txtTanCd
                    ' The default person depends on a setting. It is either the logged-in input
                    ' user or the customer's sales contact code, trimmed.
                    If FK01.gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Login Then
                        .Text = FK01.gstrInpMan
                    Else
                        .Text = Trim(m_Toksk.EIG_TNT_CD)
                    End If
                    .Modified = False
                End With
                ' The person's name and division labels come from FK02.gusrFK02_Tanto, which is
                ' read only after a non-negative search result. A negative result aborts the
                ' change to Add2.
                If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                    Exit Try
                End If
                m_Tanto = FK02.gusrFK02_Tanto
                lblTanRm.Text = m_Tanto.TAN_RM.Trim
                lblJigyouRm.Text = m_Tanto.JIGYOU_RM

                txtGotantou.Text = ""
                txtNounyuCd.Text = ""
                txtNounyuCd.Modified = False
                txtNounyuNm1.Text = ""
                txtNounyuNm2.Text = ""
                txtPostNo.Text = ""
                txtAdr1.Text = ""
                txtAdr2.Text = ""
                txtTelNo.Text = ""
                If FK01.gkinoJYU_USE_NOUNYUSAKI = True Then
                    '最も使われている納入先を初期値にする
                    If GetNounyusaki_HindoMax(m_Toksk.CD, NounyuDef, strGmnMsg) < 0 Then
                        Exit Try
                    End If
                    If NounyuDef.NOUNYU_CD <> "" Then
                        txtNounyuCd.Text = NounyuDef.NOUNYU_CD
                        txtNounyuCd.Modified = False
                        txtNounyuNm1.Text = NounyuDef.NOUNYU_NM1
                        txtNounyuNm2.Text = NounyuDef.NOUNYU_NM2
                        ' Address fields are filled only when the address option is on as well.
                        ' Otherwise they keep the blanks set above.
                        If FK01.gkinoJYU_USE_NOUNYUSAKIADR = True Then
                            txtPostNo.Text = NounyuDef.POST_NO
                            txtAdr1.Text = NounyuDef.ADR1
                            txtAdr2.Text = NounyuDef.ADR2
                            txtTelNo.Text = NounyuDef.TELNO
                        End If
                    End If
                End If
                If FK01.gkinoJYU_USE_TIKU = True Then
                    txtTikuCd.Text = Trim(m_Toksk.TIKU_CD)
                    lblTikuNm.Text = Trim(m_Toksk.TIKU_NM)
                Else
                    txtTikuCd.Text = ""
                    lblTikuNm.Text = ""
                End If
                txtTokskTno.Text = ""
                txtKenmei.Text = ""
                txtTekiCd.Text = ""
                txtTekiCd.Modified = False
                txtTekiNm1.Text = ""
                txtTekiNm2.Text = ""
                m_Target.MEMO = ""
                lblFilePath.Text = ""
                lblFilePath.Tag = ""
            Else
                '［見積参照］ErrCheck_Add_1 が見積から m_JyuNew を作っている
                With m_JyuNew
                    txtNoukiYmd.Text = .NOUKI_YMD
                    txtNoukiYmd.Modified = False
                    m_Tanto.TAN_CD = .TAN_CD
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                        Exit Try
                    End If
                    m_Tanto = FK02.gusrFK02_Tanto
                    lblTanRm.Text = m_Tanto.TAN_RM.Trim
                    lblJigyouRm.Text = m_Tanto.JIGYOU_RM
                    ' Each optional field is copied from the quote-based data only when its
                    ' feature flag is on. Otherwise it is blanked, so a disabled feature never
                    ' shows leftover quote values.
                    txtGotantou.Text = If(FK01.gkinoJYU_USE_GOTANTOU, .GOTANTOU, "")
                    txtNounyuCd.Text = ""
                    txtNounyuCd.Modified = False
                    txtNounyuNm1.Text = ""
                    txtNounyuNm2.Text = ""
                    txtPostNo.Text = ""
                    txtAdr1.Text = ""
                    txtAdr2.Text = ""
                    txtTelNo.Text = ""
                    If FK01.gkinoJYU_USE_NOUNYUSAKI = True Then
                        txtNounyuCd.Text = .NOUNYU_CD
                        txtNounyuCd.Modified = False
                        txtNounyuNm1.Text = .NOUNYU_NM1
                        txtNounyuNm2.Text = .NOUNYU_NM2
                        If FK01.gkinoJYU_USE_NOUNYUSAKIADR = True Then
                            txtPostNo.Text = .POST_NO
                            txtAdr1.Text = .ADR1
                            txtAdr2.Text = .ADR2
                            txtTelNo.Text = .TELNO
                        End If
                    End If
                    If FK01.gkinoJYU_USE_TIKU = True Then
                        txtTikuCd.Text = .TIKU_CD
                        lblTikuNm.Text = .TIKU_NM
                    Else
                        txtTikuCd.Text = ""
                        lblTikuNm.Text = ""
                    End If
                    txtTokskTno.Text = If(FK01.gkinoJYU_USE_TOKSKTNO, .TOKSK_TNO, "")
                    txtKenmei.Text = If(FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari, .KENMEI, "")
                    If FK01.gkinoJYU_USE_TEKIYOU = True Then
                        txtTekiCd.Text = .TEKI_CD
                        txtTekiNm1.Text = .TEKI_NM1
                        txtTekiNm2.Text = .TEKI_NM2
                    Else
                        txtTekiCd.Text = ""
                        txtTekiNm1.Text = ""
                        txtTekiNm2.Text = ""
                    End If
                    txtTekiCd.Modified = False
                    m_Target.MEMO = If(FK01.gkinoJYU_USE_MEMO, .MEMO, "")
                    lblFilePath.Text = ""
                    lblFilePath.Tag = ""
                End With
            End If

            ' The memo button shows whether the trimmed memo has any text. The label shows the
            ' memo on one line by replacing CR and LF with spaces, so "A" CR LF "B" becomes "A
            ' B".
            If m_Target.MEMO.Trim = "" Then
                btnMemo.Text = "メモ 無"
                btnMemo.BackColor = CtlDef.btnColorMemoOff
            Else
                btnMemo.Text = "メモ 有"
                btnMemo.BackColor = CtlDef.btnColorMemoOn
            End If
            lblMemo.Text = m_Target.MEMO.Trim.Replace(ChrW(13), " ").Replace(ChrW(10), " ")

            ' The upload checkbox is visible only with the web report option. At this stage it
            ' always starts unchecked and disabled.
            chkDenchoUpload.Visible = (FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari)
            chkDenchoUpload.Checked = False
            chkDenchoUpload.Enabled = False

            ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
            ' The starting slip-category index follows the cash/credit flag. Cash slips use 420
            ' and all others use 410, which is the same 41x/42x pairing used when rows are
            ' converted.
            Select Case m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, "420")
                Case Else
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, "410")
            End Select

            '明細（見積参照時は見積の明細、直接入力時は空の入力行）
            If SetSpdFromList(m_JyuNew.Bd, New List(Of CLS_D06_Jyu.gtypYukoZaiko), strGmnMsg) <> 0 Then
                Exit Try
            End If

            ' The tax total starts at zero and is not marked modified. The tax mode then decides
            ' the title, or hides the field when the mode has no slip-level tax. The field is
            ' read-only in every case.
            With txtZeiSum
                .Value = Decimal.Zero
                .Modified = False
            End With
            Select Case m_Target.TAX_PROC_FL
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    lblZeiSum_Title.Text = "外税計"
                    lblZeiSum_Title.Visible = True
                    txtZeiSum.ReadOnly = True
                    txtZeiSum.SideButtons(0).Enabled = True
                    txtZeiSum.Visible = True
                Case FKDef.genmTaxProcFl.DenUti
                    lblZeiSum_Title.Text = "内税計"
                    lblZeiSum_Title.Visible = True
                    txtZeiSum.ReadOnly = True
                    txtZeiSum.SideButtons(0).Enabled = True
                    txtZeiSum.Visible = True
                Case Else
                    lblZeiSum_Title.Text = ""
                    lblZeiSum_Title.Visible = False
                    txtZeiSum.ReadOnly = True
                    txtZeiSum.Visible = False
            End Select
            ' Totals are recomputed from the freshly filled sheet. Passing -1 means no row is
            ' zero-cleared if a total turns out to be out of range.
            RefreshTotal(-1)

            ' The switch to Add2 is the last step and is reached only when every earlier step
            ' succeeded.
            SubChangeMode(MyMode.Add2)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strGmnMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Me.Enabled = True
            ' Errors while setting focus are swallowed so the pending message is still shown.
            ' Focus goes to the flagged control if it is enabled, otherwise to the next control in
            ' HeaderPanel.
            Try
                If objGmnCntrl IsNot Nothing AndAlso objGmnCntrl.Enabled = True Then
                    objGmnCntrl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, HeaderPanel, True, True, True)
                End If
                objGmnCntrl = Nothing
            Catch ex As Exception
            End Try
            If strGmnMsg <> "" Then
                MessageBox.Show(strGmnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

#End Region

#Region "修正・削除（SubModeEdit_2）"

    ''' <summary>
    ''' 受注No（m_Target.JDATA_NO に解決済み）の伝票を読み、修正（Edit3）または削除（Delete_2）の明細表示へ移る。
    ''' 読込みと表示は即時修正と同じ処理（SubModeQuickEdit_2）で行う。
    ''' </summary>
    Private Sub SubModeEdit_2(ByVal PI_Mode As MyMode)
        ' All loading and display is delegated. JDATA_NO must already be resolved by the caller,
        ' and PI_Mode passes through to choose between the edit and delete displays.
        SubModeQuickEdit_2(m_Target.JDATA_NO, PI_Mode)
    End Sub

#End Region

End Class
