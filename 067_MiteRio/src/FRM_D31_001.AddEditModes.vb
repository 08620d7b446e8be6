' Prepares the slip entry form for two situations: starting a new slip, and showing an existing
' slip for editing or deletion. Each routine disables the form, clears input variables, resets
' m_SirOld and runs an error check, and it stops at the first failure. It then fills the header
' controls, from defaults and master data in add mode or from the m_SirNew record in edit mode. It
' sets the tax-total display, loads the detail grid with SetSpdFromList, computes totals and calls
' SubChangeMode last. Shared fields such as m_Target, m_SirNew, m_Sirsk, m_Tanto and
' m_nInitDenkuIdx carry state between these steps and the rest of the class. Every exit path ends
' in the Finally block, which re-enables the form, sets focus and shows any collected error
' message.
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' Fills the form with default values for a new slip (mode Add_2). If HDATA_NO is 0 the header
    ''' comes from master data and login settings; otherwise it comes from m_SirNew. Any early Exit
    ''' Sub skips SubChangeMode, so the screen stays in its previous mode.
    ''' </summary>
    Private Sub SubModeAdd_2()

        ' Stays False in this routine, so the lookup of the most-used direct-delivery destination
        ' further down runs only if this flag is set elsewhere.
        Dim blnChokusoHindo As Boolean = False

        ' Collects the error text from the checks and lookups below; the Finally block shows it
        ' whenever it is not empty.
        Dim strErrMsg As String = ""

        ' Set by the error check to the control that failed, so that focus can go there after the
        ' form is re-enabled.
        Dim objFirstCtlInErr As Control = Nothing

        Dim usrChokusoSaiyoData As FK02.gtypChokuso_Rec = New FK02.gtypChokuso_Rec

        ' Receives the closing date calculated from the slip date, in 10-character form.
        Dim strYmd10 As String = ""

        Try

            ' Disabled while the controls are being filled so the user cannot type into
            ' half-initialised fields; Finally re-enables it on every path.
            Me.Enabled = False

            HensuuClear_On_DataInput()

            '変更前レコード初期化
            m_SirOld.Initialize()

            'エラーチェック(２：追加時)
            If (ErrCheck_Add_1(objFirstCtlInErr, strErrMsg) <> Com01Def.C_OK) Then
                ' Returning here still runs Finally, which focuses objFirstCtlInErr and shows
                ' strErrMsg.
                Exit Sub
            End If

            ''日付表示形式変更

            ''画面にセット(初期表示値①) 
            SetHdDateDisplayFormat(m_Sirsk.SIME_TYPE)

            ' A new slip always starts with the posting flag checked.
            chkKeijoFl.Checked = True

            SetRadKakouFl(m_Target.KAKOU_FL)
            If (m_Target.HDATA_NO <> 0) Then
                ' When the slip has a nonzero HDATA_NO, the processing-type radio panel is locked
                ' to the value taken from m_Target.
                ChangeEnabled_Panel(pnlKakouFl, False)
            End If

            'デフォルト伝票日付
            With txtDenYmd
                .Text = m_KjnDate.DefaultDenYmd
                ' Clearing Modified after a programmatic assignment marks the default as unedited
                ' rather than as user input.
                .Modified = False
            End With
            'デフォルト締年月日
            If (FK01.FK01_CalcSimeYmd(txtDenYmd.Text, m_Sirsk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, strYmd10) = Com01Def.C_OK) Then
                ' The closing date is derived from the default slip date, the supplier's closing
                ' type and the closing-day arguments; if the calculation fails, strYmd10 keeps its
                ' earlier value.
                txtSimeYmd.Text = strYmd10
            End If
            With txtSimeYmd
                .Text = strYmd10
                .Modified = False
            End With
            'デフォルト配達年月日
            With txtHaitYmd
                ' The delivery date defaults to the same value as the slip date.
                .Text = txtDenYmd.Text
                .Modified = False
            End With

            '現金掛区分        
            SetRadGenkakeFl(m_Target.GENKAKE_FL)

            ' HDATA_NO of 0 takes the master-data branch; any other value fills the header from
            ' m_SirNew instead.
            If (m_Target.HDATA_NO = 0) Then

                '担当者ｺｰﾄﾞ
                With txtTanCd
                    ' The staff code is either the logged-in input user or the supplier's sales
                    ' staff code, depending on the system input-staff setting.
                    If (FK01.gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Login) Then
                        .Text = FK01.gstrInpMan
                    Else
                        .Text = Trim(m_Sirsk.EIG_TNT_CD)
                    End If
                    .Modified = False
                End With

                '担当者名称
                If (FK02.FK02_Search_Tanto(txtTanCd.Text, False, _
                                           FK02.FK02Siyokbn.SiyoAll, _
                                           "", "") < 0) Then
                    ' A negative result from the staff search ends setup before the staff name
                    ' labels are filled.
                    Exit Sub
                End If
                ' Copies the record found by the search, so m_Tanto and the name labels match the
                ' code now in txtTanCd.
                m_Tanto = FK02.gusrFK02_Tanto
                With m_Tanto
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With
                '御担当
                txtGotantou.Text = ""
                '直送先
                With txtChokusoCd
                    .Text = ""
                    .Modified = False
                End With
                txtChokusoNm1.Text = ""
                txtChokusoNm2.Text = ""
                '2016/10 直送先住所追加
                txtPostNo.Text = ""
                txtAdr1.Text = ""
                txtAdr2.Text = ""
                txtTelNo.Text = ""
                ' Both the direct-delivery feature and blnChokusoHindo must be True for the
                ' frequency-based destination lookup to run.
                If (FK01.gkinoSIR_USE_CHOKUSOSAKI And blnChokusoHindo) Then
                    If (GetChokusosaki_HindoMax(m_Sirsk.CD, usrChokusoSaiyoData, strErrMsg) < 0) Then
                        Exit Sub
                    End If
                    ' An empty destination code means nothing was found, and the blank fields set
                    ' just above are kept.
                    If usrChokusoSaiyoData.CHOKUSO_CD <> "" Then
                        txtChokusoCd.Text = usrChokusoSaiyoData.CHOKUSO_CD
                        txtChokusoCd.Modified = False
                        txtChokusoNm1.Text = usrChokusoSaiyoData.CHOKUSO_NM1
                        txtChokusoNm2.Text = usrChokusoSaiyoData.CHOKUSO_NM2
                        '2016/10 直送先住所追加
                        If (FK01.gkinoSIR_USE_CHOKUSOSAKIADR) Then
                            txtPostNo.Text = usrChokusoSaiyoData.POST_NO
                            txtAdr1.Text = usrChokusoSaiyoData.ADR1
                            txtAdr2.Text = usrChokusoSaiyoData.ADR2
                            txtTelNo.Text = usrChokusoSaiyoData.TELNO
                        End If
                    End If
                End If

                '２．３追加 Start
                If (FK01.gkinoSIR_USE_TIKU) Then
                    ' With district support on, district code and name come from the supplier
                    ' master; otherwise both are cleared.
                    txtTikuCd.Text = Trim(m_Sirsk.TIKU_CD)
                    lblTikuNm.Text = Trim(m_Sirsk.TIKU_NM)
                Else
                    txtTikuCd.Text = ""
                    lblTikuNm.Text = ""
                End If

                '件名
                txtKenmei.Text = ""
                '摘要コード
                With txtTekiCd
                    .Text = ""
                    .Modified = False
                End With
                txtTekiNm1.Text = ""
                txtTekiNm2.Text = ""
                '元となったメモコメントを設定
                m_Target.MEMO = ""
                If (m_Target.MEMO.Trim = "") Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                ' Carriage returns and line feeds become spaces so the memo fits on the
                ' single-line label.
                lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                ''ＷＥＢジャーナル関連　２
                '添付ファイル
                lblFilePath.Text = ""
                lblFilePath.Tag = ""

                ' A nonzero JDATA_NO copies destination names, address and subject from m_SirNew
                ' over the blanks set above. The destination code stays empty.
                If (m_Target.JDATA_NO <> 0) Then
                    With m_SirNew
                        ' Destination names and address are copied only when both the
                        ' direct-delivery feature and the copy option are on; the subject line
                        ' below is copied regardless.
                        If (FK01.gkinoSIR_USE_CHOKUSOSAKI And FK01.gkinoSIR_COPY_JYUNOUNYUSAKI) Then
                            '直送先コード
                            txtChokusoCd.Text = ""
                            txtChokusoCd.Modified = False
                            '直送先名称−１
                            txtChokusoNm1.Text = .CHOKUSO_NM1
                            txtChokusoNm2.Text = .CHOKUSO_NM2
                            ''2016/10 直送先住所追加
                            If (FK01.gkinoSIR_USE_CHOKUSOSAKIADR) Then
                                txtPostNo.Text = .POST_NO
                                txtAdr1.Text = .ADR1
                                txtAdr2.Text = .ADR2
                                txtTelNo.Text = .TELNO
                            End If
                        End If
                        '件名
                        txtKenmei.Text = .KENMEI
                    End With
                End If
            Else
                ' Nonzero HDATA_NO: the header is built from m_SirNew rather than from master
                ' lookups.
                With m_SirNew
                    '営業正明細の場合は、マスターから取得しません。
                    '1.担当者
                    With m_Tanto
                        ' m_Tanto is first filled from the slip's stored staff fields so the text
                        ' box and labels show them; the search below then replaces m_Tanto with
                        ' the master record.
                        .TAN_CD = m_SirNew.TAN_CD
                        .TAN_RM = m_SirNew.TAN_RM
                        .BUKA_CD = m_SirNew.BUKA_CD
                        .JIGYOU_CD = m_SirNew.JIGYOU_CD
                        .JIGYOU_RM = m_SirNew.JIGYOU_RM
                    End With
                    With m_Tanto
                        txtTanCd.Text = .TAN_CD.Trim
                        txtTanCd.Modified = False
                        lblTanRm.Text = .TAN_RM.Trim
                        lblJigyouRm.Text = .JIGYOU_RM
                    End With
                    ' The staff search uses the stored code; failure ends setup before the
                    ' remaining header fields are set.
                    If (FK02.FK02_Search_Tanto(txtTanCd.Text, False, _
                                               FK02.FK02Siyokbn.SiyoAll, _
                                               "", "") < 0) Then
                        Exit Sub
                    End If
                    m_Tanto = FK02.gusrFK02_Tanto
                    '3.御担当
                    If (FK01.gkinoSIR_USE_GOTANTOU) Then
                        txtGotantou.Text = .GOTANTOU
                    Else
                        txtGotantou.Text = ""
                    End If
                    '4.直送先コード
                    txtChokusoCd.Text = ""
                    txtChokusoCd.Modified = False
                    '5.直送先名称−１
                    txtChokusoNm1.Text = ""
                    txtChokusoNm2.Text = ""
                    txtPostNo.Text = ""
                    txtAdr1.Text = ""
                    txtAdr2.Text = ""
                    txtTelNo.Text = ""
                    ' All destination fields are cleared first, so when the feature is off they
                    ' stay blank instead of keeping stale values.
                    If (FK01.gkinoSIR_USE_CHOKUSOSAKI) Then
                        '直送先コード
                        txtChokusoCd.Text = .CHOKUSO_CD
                        txtChokusoCd.Modified = False
                        '直送先名称−１
                        txtChokusoNm1.Text = .CHOKUSO_NM1
                        txtChokusoNm2.Text = .CHOKUSO_NM2
                        ''2016/10 直送先住所追加
                        If (FK01.gkinoSIR_USE_CHOKUSOSAKIADR) Then
                            txtPostNo.Text = .POST_NO
                            txtAdr1.Text = .ADR1
                            txtAdr2.Text = .ADR2
                            txtTelNo.Text = .TELNO
                        End If
                    End If

                    '12.−.地区コード
                    ''13.−.地区名
                    '２．３追加 Start
                    If (FK01.gkinoSIR_USE_TIKU) Then
                        txtTikuCd.Text = .TIKU_CD
                        lblTikuNm.Text = .TIKU_NM
                    Else
                        txtTikuCd.Text = ""
                        lblTikuNm.Text = ""
                    End If

                    '6.件名
                    If (FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari) Then
                        ' The subject is copied only when subject use is set to Ari in the system
                        ' settings.
                        txtKenmei.Text = .KENMEI
                    Else
                        txtKenmei.Text = ""
                    End If

                    '７．摘要コード
                    '８．摘要名
                    If (FK01.gkinoSIR_USE_TEKIYOU) Then
                        txtTekiCd.Text = .TEKI_CD
                        txtTekiCd.Modified = False
                        txtTekiNm1.Text = .TEKI_NM1
                        txtTekiNm2.Text = .TEKI_NM2
                    Else
                        txtTekiCd.Text = ""
                        txtTekiCd.Modified = False
                        txtTekiNm1.Text = ""
                        txtTekiNm2.Text = ""
                    End If

                    '１４．元となったメモコメントを設定
                    m_Target.MEMO = ""
                    If (m_Target.MEMO.Trim = "") Then
                        btnMemo.Text = "メモ 無"
                        btnMemo.BackColor = CtlDef.btnColorMemoOff
                    Else
                        btnMemo.Text = "メモ 有"
                        btnMemo.BackColor = CtlDef.btnColorMemoOn
                    End If
                    lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                    ''ＷＥＢジャーナル関連　２
                    lblFilePath.Text = ""
                    lblFilePath.Tag = ""
                End With

            End If

            'Web伝帳アップロードFlag
            If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                ' With the web report option on, the upload check box is shown but unchecked and
                ' disabled for a new slip; otherwise it is hidden.
                chkDenchoUpload.Visible = True
                chkDenchoUpload.Checked = False
                chkDenchoUpload.Enabled = False
            Else
                chkDenchoUpload.Visible = False
                chkDenchoUpload.Checked = False
                chkDenchoUpload.Enabled = False
            End If

            '画面にセット(初期表示値①)
            '締年月日
            '伝現区分
            '伝票内訳

            ''2017/06/08 ========================================================= START
            '軽減税率制度対応
            ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
            ' The initial tax-category index depends on the cash/credit flag: cash looks up code
            ' "120" in m_DenkuSir, and every other value looks up "110".
            Select Case m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, "120")

                Case Else
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, "110")

            End Select
            ''2017/06/08 ========================================================== END

            '４．摘要名行訂正・削除・追加（２：追加時）
            '設定なし

            If (FK01.gkinoSIR_USE_HTUNOMEISAI) Then
                With m_SpdInfo.Fld(1)
                    ' The grid column given by field 1's Retu is visible only when HDATA_NO is
                    ' nonzero.
                    spd1_Main.Columns.Item(.Retu).Visible = (m_Target.HDATA_NO <> 0)
                End With
            End If

            '明細の各項目
            If (SetSpdFromList(m_SirNew.Bd, strErrMsg) <> Com01Def.C_OK) Then
                ' A failure loading m_SirNew.Bd into the grid ends setup before the totals and the
                ' mode change.
                Exit Sub
            End If

            '外税計(Ａ)
            '内税計

            '消費税集計表示(２：追加時)
            'Ａ
            '都度入力時は合計を初期化にする
            With txtZeiSum
                ' The tax total starts at 0 and unmodified, and it is filled in later by the total
                ' calculation.
                .Value = 0
                .Modified = False
            End With
            ' External-tax modes (DenSoto, DenMeisaiSoto) title the box as the external tax total
            ' and internal-tax mode as the internal tax total. Any other mode hides both the box
            ' and its title.
            Select Case m_Target.TAX_PROC_FL
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    '外税計
                    With lblZeiSum_Title
                        .Text = "外税計"
                        .Visible = True
                    End With
                    With txtZeiSum
                        ' The box stays read-only in every case; only its first side button is
                        ' enabled in the two visible cases.
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With
                Case FKDef.genmTaxProcFl.DenUti
                    '内税計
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

            '３．合計金額計算
            Call RefreshTotal(-1)

            'モード設定(2: 追加)
            Call SubChangeMode(MyMode.Add_2)

        Catch ex As Exception
            ' GetFrame(0) of a new trace is the frame for this method, so the message ends with
            ' this form's type name and method name.
            Dim stTrace As StackTrace = New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        Finally

            ' Runs after success, after an early Exit Sub and after an exception alike, so the
            ' form is never left disabled.
            Me.Enabled = True

            Try
                ' Focus goes to the control that failed the check if it can take focus; otherwise
                ' it goes to the next control in the header panel.
                If objFirstCtlInErr IsNot Nothing AndAlso objFirstCtlInErr.Enabled Then
                    objFirstCtlInErr.Focus()
                Else
                    Call SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                objFirstCtlInErr = Nothing
            Catch ex As Exception
            End Try

            ' A single message box reports either the error-check text or the exception text.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Shows an existing slip for edit or delete (PI_Mode) by filling every header field from
    ''' m_SirNew, loading its details and restoring any saved per-tax-line totals. Early exits skip
    ''' SubChangeMode, as in the add routine.
    ''' </summary>
    Private Sub SubModeEdit_2(ByVal PI_Mode As MyMode)

        Dim strErrMsg As String = ""

        Dim objFirstCtlInErr As Control = Nothing


        Try

            Me.Enabled = False

            HensuuClear_On_DataInput()

            '変更前レコード初期化
            m_SirOld.Initialize()

            ' And binds tighter than Or, so editing is locked for Edit_2 without edit permission,
            ' and always for Delete_2. Example: Edit_2 with Edit True gives False Or False, so
            ' nothing is locked.
            If ((PI_Mode = MyMode.Edit_2) And (m_Kengen.Edit = False) Or _
                (PI_Mode = MyMode.Delete_2)) Then

                ' Turns off value editing and adding, deleting and moving rows for this screen.
                With m_GamenKyoka
                    .EditValue = False
                    .RowAdd = False
                    .RowDel = False
                    .RowMov = False
                End With

            End If

            'エラーチェック(３：修正時 or ５：削除時)
            If (ErrCheck_Edit_1(objFirstCtlInErr, strErrMsg, False) <> Com01Def.C_OK) Then
                ' A failed check returns through Finally, which focuses the failing control and
                ' shows strErrMsg.
                Exit Sub
            End If

            ''日付表示形式変更

            ''画面にセット(初期表示値①) 
            SetHdDateDisplayFormat(m_Sirsk.SIME_TYPE)

            With m_SirNew

                ' The stored posting flag is converted to Boolean; any nonzero value checks the
                ' box.
                chkKeijoFl.Checked = CBool(.KEIJO_FL)

                SetRadKakouFl(m_Target.KAKOU_FL)
                If (m_Target.HDATA_NO <> 0) Then
                    ChangeEnabled_Panel(pnlKakouFl, False)
                End If

                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False
                ' The stored closing date is passed through Com06_99toDD before it is displayed.
                txtSimeYmd.Text = Com06_99toDD(.SIME_YMD)
                txtSimeYmd.Modified = False
                txtHaitYmd.Text = .HAIT_YMD
                txtHaitYmd.Modified = False

                '３．担当者
                With m_Tanto
                    ' Stored staff fields are shown first; the search below then refreshes m_Tanto
                    ' and both labels from the master record.
                    .TAN_CD = m_SirNew.TAN_CD
                    .TAN_RM = m_SirNew.TAN_RM
                    .BUKA_CD = m_SirNew.BUKA_CD
                    .JIGYOU_CD = m_SirNew.JIGYOU_CD
                    .JIGYOU_RM = m_SirNew.JIGYOU_RM
                End With
                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With
                If (FK02.FK02_Search_Tanto(txtTanCd.Text, False, _
                                           FK02.FK02Siyokbn.SiyoAll, _
                                           "", "") < 0) Then
                    Exit Sub
                End If
                ' The labels are written again after the search so they show master values rather
                ' than the copies stored on the slip.
                m_Tanto = FK02.gusrFK02_Tanto
                With m_Tanto
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With
                '御担当
                If (FK01.gkinoSIR_USE_GOTANTOU) Then
                    txtGotantou.Text = .GOTANTOU
                Else
                    txtGotantou.Text = ""
                End If
                '直送先
                txtChokusoCd.Text = ""
                txtChokusoCd.Modified = False
                txtChokusoNm1.Text = ""
                txtChokusoNm2.Text = ""
                txtPostNo.Text = ""
                txtAdr1.Text = ""
                txtAdr2.Text = ""
                txtTelNo.Text = ""
                If (FK01.gkinoSIR_USE_CHOKUSOSAKI) Then
                    txtChokusoCd.Text = .CHOKUSO_CD
                    txtChokusoCd.Modified = False
                    txtChokusoNm1.Text = .CHOKUSO_NM1
                    txtChokusoNm2.Text = .CHOKUSO_NM2
                    If (FK01.gkinoSIR_USE_CHOKUSOSAKIADR) Then
                        txtPostNo.Text = .POST_NO
                        txtAdr1.Text = .ADR1
                        txtAdr2.Text = .ADR2
                        txtTelNo.Text = .TELNO
                    End If
                End If

                If FK01.gkinoSIR_USE_TIKU Then
                    txtTikuCd.Text = .TIKU_CD
                    lblTikuNm.Text = .TIKU_NM
                Else
                    txtTikuCd.Text = ""
                    lblTikuNm.Text = ""
                End If

                '件名
                If (FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari) Then
                    txtKenmei.Text = .KENMEI
                Else
                    txtKenmei.Text = ""
                End If

                If (FK01.gkinoSIR_USE_TEKIYOU) Then

                    txtTekiCd.Text = .TEKI_CD
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = .TEKI_NM1
                    txtTekiNm2.Text = .TEKI_NM2
                Else
                    txtTekiCd.Text = ""
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = ""
                    txtTekiNm2.Text = ""
                End If

                '現金掛区分
                Call SetRadGenkakeFl(m_Target.GENKAKE_FL)

                ' With the memo feature off, the memo is treated as empty and the button shows the
                ' no-memo state.
                If (FK01.gkinoSIR_USE_MEMO) Then
                    m_Target.MEMO = .MEMO
                Else
                    m_Target.MEMO = ""
                End If
                If (m_Target.MEMO.Trim = "") Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                ''ＷＥＢジャーナル関連　３
                lblFilePath.Text = .FILE_PATH
                ' Text and Tag both start as the stored path; the web-report branch below may
                ' replace them with the download name and a remote URI.
                lblFilePath.Tag = .FILE_PATH

                'Web伝帳アップロードFlag
                If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                    ' In edit mode the upload box is shown but unchecked and disabled; the
                    ' web-report database is then queried for an attached file.
                    chkDenchoUpload.Visible = True
                    chkDenchoUpload.Checked = False
                    chkDenchoUpload.Enabled = False

                    ' Declared here and filled by GetWRChoboInfo; only the first table's first row
                    ' is read.
                    Dim data As System.Data.DataSet
                    With m_SirNew
                        ' Connection, storage-info and ledger lookups run in that order, and any
                        ' failure exits with strErrMsg set for the Finally block.
                        If MDL_FK30_WebReport.ConnectToWebReportDB(strErrMsg) <> Com01Def.C_OK Then

                            Exit Sub
                        End If

                        '1. Azureストレージへの書き込みする際必要な情報の取得。
                        If MDL_FK30_WebReport.GetWRAzureInfo(strErrMsg) <> Com01Def.C_OK Then
                            Exit Sub
                        End If

                        data = New System.Data.DataSet


                        ' Looks up ledger info for direction "in", this program's ID and the
                        ' slip's DATA_NO as a string; the result fills the dataset.
                        If MDL_FK30_WebReport.GetWRChoboInfo("in", "", MDL_FK30_WebReport.m_PgTableInfo.PG_ID, CStr(.DATA_NO),
                                                             MDL_FK30_WebReport.m_PgTableInfo.PG_NM, data,
                                                             strErrMsg, "1", "") <> Com01Def.C_OK Then
                            Exit Sub
                        End If

                        ' With no rows, or a blank CHOBO_ID, the stored FILE_PATH is shown
                        ' instead.
                        If data.Tables(0).Rows.Count <> 0 Then
                            If CType(data.Tables(0).Rows(0).Item("CHOBO_ID"), String).Trim <> "" Then
                                Dim uriFilePath As String
                                ' The URI is built from the storage user name, contract ID, the
                                ' "in" folder, program ID and trimmed upload file name, joined on
                                ' the Azure file-share host.
                                uriFilePath = "https://" & MDL_FK30_WebReport.m_WRAzureInfo.ST_USER & ".file.core.windows.net/" & FK01.gunyWR_KEIYAKU_ID & "/in/" & MDL_FK30_WebReport.m_PgTableInfo.PG_ID & "/" & CType(data.Tables(0).Rows(0).Item("UP_FILE_NM"), String).Trim

                                ' The label shows the download file name while Tag keeps the full
                                ' URI, so display text and actual location differ.
                                lblFilePath.Text = CType(data.Tables(0).Rows(0).Item("DW_FILE_NM"), String).Trim
                                lblFilePath.Tag = uriFilePath
                            Else
                                lblFilePath.Text = .FILE_PATH
                                lblFilePath.Tag = .FILE_PATH
                            End If
                        Else
                            lblFilePath.Text = .FILE_PATH
                            lblFilePath.Tag = .FILE_PATH
                        End If
                    End With

                Else
                    chkDenchoUpload.Visible = False
                    chkDenchoUpload.Checked = False
                    chkDenchoUpload.Enabled = False
                End If

                ''2017/06/08 ========================================================= START
                '軽減税率制度対応
                ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
                ' Same initial tax-category choice as in add mode: "120" for cash and "110"
                ' otherwise.
                Select Case m_Target.GENKAKE_FL
                    Case FKDef.genmGenKakeFl.Cash
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, "120")

                    Case Else
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, "110")

                End Select
                ''2017/06/08 ========================================================== END

                '４．摘要名行訂正・削除・追加（３：修正時）
                '設定なし

                If (FK01.gkinoSIR_USE_HTUNOMEISAI) Then
                    With m_SpdInfo.Fld(1)
                        ' As in add mode, the column is shown only when HDATA_NO is nonzero.
                        spd1_Main.Columns.Item(.Retu).Visible = (m_Target.HDATA_NO <> 0)
                    End With
                End If

                '明細の各項目
                If (SetSpdFromList(m_SirNew.Bd, strErrMsg) <> Com01Def.C_OK) Then
                    Exit Sub
                End If

                '外税計(Ａ)
                '内税計

                '消費税集計表示(３：修正時)
                'Ａ
                '都度入力時は合計を初期化にする
                With txtZeiSum
                    ' Reset to 0 and unmodified before the mode-specific layout; the total
                    ' calculation or the per-line override below may replace it.
                    .Value = 0
                    .Modified = False
                End With
                Select Case m_Target.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        '外税計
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
                        '内税計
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

                '３．合計金額計算
                If m_SirNew.DEN_NO = 999999999 Then
                    ' For this DEN_NO value the total is not recalculated; it is the sum of
                    ' IKKATUZEI over the detail lines. Example: lines of 100, 200 and 50 show 350.
                    Dim iGokeiKin As Decimal = 0
                    For i As Integer = 0 To m_SirNew.Bd.Count - 1
                        iGokeiKin = iGokeiKin + m_SirNew.Bd(i).IKKATUZEI
                    Next
                    SetNumericLabelText(lblGokeiKin, iGokeiKin, "")
                Else
                    ' For every other slip number, RefreshTotal(-1) computes the totals as in add
                    ' mode.
                    Call RefreshTotal(-1)
                End If


                '消費税集計で税区分ごとの修正データがある場合、セットされた出力値を上書きする
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                    ' Saved per-tax-line data is applied only in the external-tax modes and only
                    ' when at least one line exists.
                    If m_TaxLineOldData.Count > 0 Then
                        With Me.txtZeiSum
                            ' Starts from 0 so the box holds only the sum of the saved lines.
                            ' Example: lines of 800 and 80 give 880.
                            .Value = 0
                            For i As Integer = 0 To m_TaxLineOldData.Count - 1
                                .Value += m_TaxLineOldData(i).IKKATUZEI
                                ' Called once for each saved line index so the displayed total of
                                ' every tax rate is overwritten.
                                Uwagaki_TotalByZeirit(i)
                            Next
                            ' Marked as modified because the value now comes from saved data
                            ' rather than from a calculation.
                            .Modified = True
                        End With
                        ' The Validating handler is called directly with Nothing for the event
                        ' args, so it runs without a user edit and must accept a null e.
                        Call Me.txtZeiSum_Validating(Me.txtZeiSum, Nothing)
                    End If
                End If

            End With

            'モード設定
            Call SubChangeMode(PI_Mode)

        Catch ex As Exception
            ' As in add mode, frame 0 names this method in the error message.
            Dim stTrace As StackTrace = New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        Finally

            ' Re-enables the form on every path out of the Try block, including early exits from
            ' the web-report lookups.
            Me.Enabled = True

            Try
                If objFirstCtlInErr IsNot Nothing AndAlso objFirstCtlInErr.Enabled Then
                    objFirstCtlInErr.Focus()
                Else
                    Call SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                objFirstCtlInErr = Nothing
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
