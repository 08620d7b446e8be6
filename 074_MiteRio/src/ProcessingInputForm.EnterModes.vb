' Sets up the processing-input form for three entry states: a fresh slip, an existing slip opened
' for edit or delete, and a new slip copied from a loaded one. Each entry method disables the form
' and clears working variables. It then fills the header controls, detail grid and stock fields,
' mostly from the m_MacNew record, and ends by calling SubChangeMode. Errors are gathered into one
' message string and shown only after the form is enabled again and focus is placed. The copy path
' clones m_MacOld into m_MacNew, then calls MeisaiInfoAndZairyoInfoClear_ForCopyAdd to strip keys,
' lot data and stamps so the lines can be saved as new rows. Shared state includes m_MacNew,
' m_MacOld, m_Target, m_Tanto, m_Sirsk and the FK02.gusrFK02_Tanto result that the lookups read
' back.
Imports GrapeCity.Win.Editors
Imports System.Diagnostics.StackFrame

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '「C_GAMEN_NAME」は、Form_Load()でフォームタイトルに、加工Pからのコールはこのフォーム名を退避（後に戻って来る場所を構えておき）ます
    'Ｄ６５のコール元は「加工入力」のみなので名前は作成時点で決めておきます



    ''' <summary>伝票番号を変更したとき</summary>
    ''' <remarks></remarks>
    Private Sub EnterAddMode()

        ' Collects any error text; the Finally block shows it once, so every early Exit Sub below
        ' still reports its message.
        Dim strMsg As String = ""
        ' A check routine may set this to the control that failed, so focus returns there instead
        ' of to the next header control.
        Dim objCtlFocused As Control = Nothing

        Try

            ' The form stays disabled while controls are refilled, and the Finally block always
            ' enables it again, even after an exception or an early exit.
            Me.Enabled = False

            Call HensuuClear_On_DataInput()

            ' Clears the old snapshot, so a new slip has no earlier record to compare against.
            m_MacOld.Initialize()

            ''エラーチェック
            If ErrCheck_Add_1(objCtlFocused, strMsg) <> 0 Then Exit Sub

            '画面レイアウト設定
            If FK01.gkinoMAC_MAC_FL_DEFAULT_JISEKI Then
                ' The default processing flag comes from an option: actual when the option is on,
                ' otherwise request. SetRadKakouFl then shows that choice on the radio buttons.
                m_Target.KAKOU_FL = FKDef.genmMacFl.Jisseki
            Else
                m_Target.KAKOU_FL = FKDef.genmMacFl.Irai
            End If
            SetRadKakouFl(m_Target.KAKOU_FL)

            ' The flag panel is enabled here no matter which option is set.
            ChangeEnabled_Panel(Me.KakouFlPanel, True)                 'ｵﾌﾟｼｮﾝ設定によらず常にON

            SetRadZaiSyuFl(FKDef.genmZaiSyuFl.Jisya)

            ' The slip date starts from the default date kept in m_KjnDate. Modified is reset so
            ' this preset value does not count as a user edit.
            txtDenYmd.Text = m_KjnDate.DefaultDenYmd                      'テキストボックスに記録
            txtDenYmd.Modified = False

            txtKakouSyuCd.Text = ""
            txtKakouSyuCd.Modified = False
            ProcessTypeNameLabel.Text = ""

            DeliveryDateBox.Text = ""
            DeliveryDateBox.Modified = False
            txtFinYmd.Text = ""
            txtFinYmd.Modified = False

            ' When the scrap option is on, the box is ticked and the scrap unit cost starts at the
            ' configured default and can be edited. When it is off, the cost is fixed at 0 and
            ' disabled.
            If FK01.gkinoMAC_SCRAPKIN_GENKA_MINUS Then
                chkScrapKinGenkaMinus.Checked = True
                txtScrapGentanka.Value = FK01.gunySCRAP_JUR_GENTANKA
                txtScrapGentanka.Enabled = True
            Else
                chkScrapKinGenkaMinus.Checked = False
                txtScrapGentanka.Value = 0
                txtScrapGentanka.Enabled = False
            End If

            chkScrapJurGenkaPlus.Checked = FK01.gkinoMAC_SCRAPJUR_GENKA_PLUS

            ' The staff code comes either from the logged-in user or from the supplier's staff
            ' code, depending on the input-staff setting.
            If FK01.gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Login Then
                Me.txtTanCd.Text = FK01.gstrInpMan
            Else
                Me.txtTanCd.Text = Trim(m_Sirsk.EIG_TNT_CD)
            End If
            Me.txtTanCd.Modified = False

            ' A negative result from the staff lookup stops setup, and SubChangeMode is not
            ' reached. Otherwise the found record is read back from FK02.gusrFK02_Tanto.
            If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then Exit Sub
            m_Tanto = FK02.gusrFK02_Tanto
            Me.lblTanRm.Text = m_Tanto.TAN_RM.Trim()
            Me.lblJigyouRm.Text = m_Tanto.JIGYOU_RM

            ' A nonzero JDATA_NO means a linked record is loaded. In that case, separate options
            ' decide whether the contact and delivery fields are copied from m_MacNew or cleared.
            If m_Target.JDATA_NO <> 0 Then   'データがある場合は内容を複写（データ未登録の場合は２回目の追加でエラーになる）

                If FK01.gkinoMAC_COPY_JYUGOTANTOU Then '⑨初期設定
                    Me.txtGotantou.Text = m_MacNew.GOTANTOU
                Else

                    Me.txtGotantou.Text = ""
                End If

                If FK01.gkinoMAC_COPY_JYUNOUNYUSAKI Then '⑨初期設定
                    Me.txtNounyuCd.Text = m_MacNew.NOUNYU_CD
                    Me.txtNounyuCd.Modified = False
                    Me.txtNounyuNm1.Text = m_MacNew.NOUNYU_NM1
                    Me.txtNounyuNm2.Text = m_MacNew.NOUNYU_NM2
                Else

                    Me.txtNounyuCd.Text = ""
                    Me.txtNounyuCd.Modified = False
                    Me.txtNounyuNm1.Text = ""
                    Me.txtNounyuNm2.Text = ""
                End If
            Else
                '連続で登録する時は材料集も含め内容はクリアします

                Me.txtGotantou.Text = ""
                ' The delivery code is cleared together with its Modified flag, so the blank value
                ' is not treated as a user entry.
                Me.txtNounyuCd.Text = ""
                Me.txtNounyuCd.Modified = False
                Me.txtNounyuNm1.Text = ""
                Me.txtNounyuNm2.Text = ""
            End If

            ' Passing False as the last argument refreshes the detail display without a real
            ' button click.
            Call btnSyosai_Click(Nothing, Nothing, False)               '詳細情報表示

            Call ZaiFieldClear_On_DataInput()           '材料集画面フィールドクリア

            'spd項目クリア
            If SetSpdFromList(m_MacNew.DetailLines, strMsg) <> 0 Then Exit Sub

            ' -1 is passed so the totals are rebuilt for all rows. The scrap weight total and
            ' scrap cost then start at 0.
            Call RefreshTotal(-1)
            Call SetNumericLabelText(lblTotal_ScrapJur, 0, FK01.gstrFmtJurSyosuDisp)
            txtScrapGenka.Value = 0

            ' Switching to Add2 is the last step, so it only happens when every check and lookup
            ' above has succeeded.
            Call SubChangeMode(MyMode.Add2)           'btnAdd_Click からのコールならMyMode.Add_1
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' form's type name and the name EnterAddMode.
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                   & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            Me.Enabled = True
            Try
                ' Focus moves to the control the check chose only if that control is still
                ' enabled; otherwise it moves to the next control in pnlHd. Focus errors are
                ' ignored, so they cannot hide the message shown next.
                If Not objCtlFocused Is Nothing AndAlso objCtlFocused.Enabled = True Then
                    objCtlFocused.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                objCtlFocused = Nothing
            Catch ex As Exception
            End Try

            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' SPD：主情報 と 材料集情報 の項目クリアした後 項目セット
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub EnterEditMode(PI_Mode As MyMode)


        Dim strMsg As String = ""
        Dim objCtlFocused As Control = Nothing

        Try

            Me.Enabled = False

            Call HensuuClear_On_DataInput()

            m_MacOld.Initialize()


            ' In Edit2 without edit rights, or in Delete_2, value edits and row add, delete and
            ' move are all turned off before the check runs. The edit form is still filled in, but
            ' read-only.
            If (PI_Mode = MyMode.Edit2 And m_Kengen.Edit = False) Or (PI_Mode = MyMode.Delete_2) Then
                With m_GamenKyoka
                    .EditValue = False        '項目許可区分更新（false=不可）
                    .RowAdd = False
                    .RowDel = False
                    .RowMov = False
                End With
            End If


            'エラーチェック
            If ErrCheck_Edit_1(objCtlFocused, strMsg, False) <> 0 Then Exit Sub

            ' Every control below is filled from the loaded record in m_MacNew.
            With m_MacNew

                '画面の情報マッピング
                Me.DeliveryDateLabel.Text = Com06.Com06_DayFmt(.JYU_NOUKI_YMD)
                Me.CustomerNameLabel.Text = .JYU_TOKSK_NM
                ' Scrap unit cost and cost are shown only when SCRAP_FL is Scrap. Otherwise they
                ' are set to 0 and the cost box is disabled.
                If .SCRAP_FL = FKDef.genmScrapFl.Scrap Then
                    Me.chkScrapKinGenkaMinus.Checked = True
                    Me.txtScrapGentanka.Value = .SCRAP_GENTANKA
                    Me.txtScrapGentanka.Enabled = True
                    Me.txtScrapGenka.Value = .SCRAP_GENKA
                Else
                    Me.chkScrapKinGenkaMinus.Checked = False
                    Me.txtScrapGentanka.Value = 0
                    Me.txtScrapGentanka.Enabled = False
                    Me.txtScrapGenka.Value = 0
                End If
                ' Only the stored value 1 ticks this box; any other value leaves it unticked.
                If .SCRAPJUR_GENKA_PLUS = 1 Then
                    Me.chkScrapJurGenkaPlus.Checked = True
                Else
                    Me.chkScrapJurGenkaPlus.Checked = False
                End If

                m_Target.KAKOU_FL = .KAKOU_FL  '仮処理
                SetRadKakouFl(m_Target.KAKOU_FL)              '加工品検品額固定フラグ
                SetRadZaiSyuFl(.ZAI_SYU_FL)                  '材料種類

                Me.txtDenYmd.Text = .DEN_YMD                 '伝票日付
                Me.txtDenYmd.Modified = False
                Me.DeliveryDateBox.Text = .NOUKI_YMD             '納期
                Me.DeliveryDateBox.Modified = False
                Me.txtFinYmd.Text = .KANRYO_YMD              '加工完了日入力
                Me.txtFinYmd.Modified = False

                Me.txtKakouSyuCd.Text = m_MacNew.KAKOUSYU_CD
                Me.ProcessTypeNameLabel.Text = m_MacNew.KAKOUSYU_NM

                ' m_Tanto is first filled from the stored record, so the labels show the saved
                ' staff details. They are then replaced by a fresh lookup on the same code.
                m_Tanto.TAN_CD = m_MacNew.TAN_CD
                m_Tanto.TAN_RM = m_MacNew.TAN_RM
                m_Tanto.BUKA_CD = m_MacNew.BUKA_CD
                m_Tanto.JIGYOU_CD = m_MacNew.JIGYOU_CD
                m_Tanto.JIGYOU_RM = m_MacNew.JIGYOU_RM
                With m_Tanto
                    Me.txtTanCd.Text = .TAN_CD.Trim()
                    Me.txtTanCd.Modified = False       ' 2013.06.06 ADD
                    Me.lblTanRm.Text = .TAN_RM.Trim()
                    Me.lblJigyouRm.Text = .JIGYOU_RM
                End With

                ' If the lookup fails, the method exits while the labels still show the stored
                ' staff values set just above.
                If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then Exit Sub
                m_Tanto = FK02.gusrFK02_Tanto               '一応...
                Me.lblTanRm.Text = m_Tanto.TAN_RM.Trim()
                Me.lblJigyouRm.Text = m_Tanto.JIGYOU_RM

                ' The contact field is filled only when this option is on; otherwise it is left
                ' empty.
                If FK01.gkinoSIR_USE_GOTANTOU Then '⑨初期設定

                    Me.txtGotantou.Text = .GOTANTOU
                Else

                    Me.txtGotantou.Text = ""
                End If

                Me.txtNounyuCd.Text = .NOUNYU_CD
                Me.txtNounyuCd.Modified = False            ' 2013.06.06 ADD
                Me.txtNounyuNm1.Text = .NOUNYU_NM1
                Me.txtNounyuNm2.Text = .NOUNYU_NM2

                Call btnSyosai_Click(Nothing, Nothing, False)               '詳細情報表示
            End With


            'spd項目クリア
            If SetSpdFromList(m_MacNew.DetailLines, strMsg) <> 0 Then Exit Sub

            '材料画面フィールドへ設定
            For lngZaiInfoCnt As Integer = 0 To m_MacNew.StockLines.Count - 1  '配列のカウントを０算入としてます

                ' Each stored stock line replaces every m_ZaiInfoLst entry with the same MEI_SEQ.
                ' If two stock lines share a MEI_SEQ, the later one wins. After the loop,
                ' _currentStockLine holds the last stock line, or is unchanged when there are
                ' none.
                _currentStockLine = m_MacNew.StockLines(lngZaiInfoCnt)   '適用ライン情報マッピング

                For j As Integer = 0 To m_ZaiInfoLst.Count - 1
                    '参照キー一致な場合
                    If m_ZaiInfoLst(j).MEI_SEQ = _currentStockLine.MEI_SEQ Then
                        m_ZaiInfoLst(j) = _currentStockLine
                    End If
                Next

            Next lngZaiInfoCnt


            ' -1 is passed, matching the RefreshTotal(-1) call below, so the stock fields are
            ' written from the updated list as a whole.
            Call SetZaiField_to_ZaiInfoList(-1)

            '集計情報の更新（現状、重量合計と備考欄有無について）
            Call RefreshTotal(-1)
            Call SubChangeMode(PI_Mode)           'btnNext_Click からのコールならMyMode.Edit_1
            ' These are written after SubChangeMode. The unit cost and cost boxes get the stored
            ' values even when SCRAP_FL is not Scrap, which replaces the zeros set earlier.
            Call SetNumericLabelText(lblTotal_ScrapJur, m_MacNew.SCRAP_JUR, FK01.gstrFmtJurSyosuDisp)
            txtScrapGentanka.Value = m_MacNew.SCRAP_GENTANKA
            txtScrapGenka.Value = m_MacNew.SCRAP_GENKA

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                   & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            Me.Enabled = True
            Try
                If Not objCtlFocused Is Nothing AndAlso objCtlFocused.Enabled = True Then
                    objCtlFocused.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                objCtlFocused = Nothing
            Catch ex As Exception
            End Try

            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>伝票単位の内容を部分的にコピーする</summary>
    ''' <remarks></remarks>
    Private Sub EnterCopyAddMode()

        ' Holds the result of each call; any nonzero value ends the copy early.
        Dim lngRet As Integer

        Dim strMsg As String = ""

        Dim objCtlFocused As Control = Nothing

        ''保存フラグ
        Dim blnSave As Boolean = False


        ' When blnSave is still False on leaving, the Finally block switches the screen to InitErr
        ' and tells the user to reopen it. This covers both early exits and exceptions.
        Try

            Me.Enabled = False

            Call HensuuClear_On_DataInput()


            '採番情報取得
            lngRet = FK01.FK01_GetSaiban(False, "K", m_KjnDate.DefaultDenYmd, m_Saiban.SAIBANHOU, m_Saiban.DATA_NO, m_Saiban.DEN_NO, strMsg, m_Saiban.MIN_NO, m_Saiban.MAX_NO)
            ' A numbering failure exits here, with whatever message FK01_GetSaiban put into
            ' strMsg.
            If lngRet <> 0 Then Exit Sub

            Dim strNEW_DEN_NO As String = ""            '新規採番伝票番号 (Add_1と同様の考え方で行う)

            ' With system numbering, the new slip number is shown right away. With input
            ' numbering, the box stays empty so the user types the number.
            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then '入力採番以外(システムで採番)の場合
                strNEW_DEN_NO = m_Saiban.DEN_NO
            End If

            With MDL_Main.g_CopySetting

                'コピー元（参照元）データ情報
                txtDenNo.Text = strNEW_DEN_NO
                txtDenNo.Modified = False

                OrderNoTextBox.Text = ""
                OrderNoTextBox.Modified = False

                txtSirskCd.Text = .New_SIRSK_CD.Trim
                txtSirskCd.Modified = False
                txtSirskNm1.Text = .New_SIRSK_NM1.Trim
                txtSirskNm2.Text = .New_SIRSK_NM2.Trim

                ' Return code 15 gets the "supplier code does not exist" message. Any other
                ' nonzero code exits without its own text, but the continue-not-possible notice is
                ' still shown.
                lngRet = GetSirskStruct(txtSirskCd.Text, MstDef.defFindSiyoKbn.All)
                If lngRet <> 0 Then
                    If lngRet = 15 Then
                        strMsg = "入力された加工先コードは存在しません。"
                    End If
                    Exit Sub
                End If
                txtSirskCd.Text = Trim(m_Sirsk.CD)
                txtSirskCd.Modified = False

                ' A new slip may only be made for a supplier whose usage flag is SiyoOn.
                If m_Sirsk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    strMsg = "指定されたデータは、加工先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbCrLf & _
                             "加工先登録で使用区分の設定を変更して下さい。"
                    Exit Sub
                End If

            End With

            ' The mode switches to Add_1 before the clone, so the copy is built from whatever
            ' m_MacOld holds at this point.
            Call SubChangeMode(MyMode.Add_1)           'btnAdd_Click からのコールならMyMode.Add_1

            ' Clone is used so the copy is filled from the source record. m_MacOld is then
            ' initialized, so the new slip has no old counterpart.
            m_MacNew = m_MacOld.Clone
            m_MacOld.Initialize()

            '採番後の処理（直後）
            With m_MacNew
                ' Keys, order links, registration stamps and user are reset so the record is saved
                ' as new. CNTER -1 marks the counter as not yet set. The supplier counter is taken
                ' from the supplier just read.
                .DATA_NO = 0
                .DEN_NO = 0

                .JDATA_NO = 0

                .JYU_NO = ""
                .JYU_NOUKI_YMD = ""
                .JYU_TOKSK_NM = ""

                .SHIJISYO_FL = 0
                .TRK_YMD = ""                ' データ登録日
                .MNT_YMD = ""                ' データ最終メンテ日
                .CHG_YMD = ""                ' カウンタ変更日
                .INPMAN = "" '--↑登録処理で必要情報--
                .CNTER = -1                       'CNTER(nullable integer)の初期状態をnullにしておく
                .CNTER_Sir = m_Sirsk.CNTER
            End With


            'ターゲット情報
            With m_Target
                ' The target's record numbers are reset to 0, and it keeps the source's processing
                ' flag.
                .DATA_NO = 0
                .JDATA_NO = 0
                .KAKOU_FL = m_MacNew.KAKOU_FL

            End With

            '-------------------
            ResetKjnDate(m_MacNew.DEN_YMD, m_MacNew.KANRYO_YMD, False)      '基準日 ResetDateControlsAllを抜いたversion
            '-------------------


            'コピー元と異なる加工先の場合、加工先情報を参照して切り替える 2013.03.22 
            If MDL_Main.g_CopySetting.Old_SIRSK_CD.Trim <> MDL_Main.g_CopySetting.New_SIRSK_CD.Trim Then
                With m_MacNew
                    .SIRSK_CD = m_Sirsk.CD.Trim
                    .SIRSK_NM1 = m_Sirsk.NM1.Trim
                    .SIRSK_NM2 = m_Sirsk.NM2.Trim
                    .SIRSK_RM = m_Sirsk.RM.Trim
                    .CNTER_Sir = m_Sirsk.CNTER
                End With
            End If

            '複写追加のため、加工内容と材料内容の登録情報をクリアする
            lngRet = MeisaiInfoAndZairyoInfoClear_ForCopyAdd(strMsg)
            If lngRet <> 0 Then Exit Sub


            'コピー元の情報から必要項目を設定する
            With m_MacNew

                '画面の情報マッピング
                Me.DeliveryDateLabel.Text = .JYU_NOUKI_YMD
                Me.CustomerNameLabel.Text = .JYU_TOKSK_NM
                If .SCRAP_FL = FKDef.genmScrapFl.Scrap Then
                    Me.chkScrapKinGenkaMinus.Checked = True
                    Me.txtScrapGentanka.Value = .SCRAP_GENTANKA
                    Me.txtScrapGentanka.Enabled = True
                    Me.txtScrapGenka.Value = .SCRAP_GENKA
                Else
                    Me.chkScrapKinGenkaMinus.Checked = False
                    Me.txtScrapGentanka.Value = 0
                    Me.txtScrapGentanka.Enabled = False
                    Me.txtScrapGenka.Value = 0
                End If
                If .SCRAPJUR_GENKA_PLUS = 1 Then
                    Me.chkScrapJurGenkaPlus.Checked = True
                Else
                    Me.chkScrapJurGenkaPlus.Checked = False
                End If

                m_Target.KAKOU_FL = .KAKOU_FL  '仮処理

                SetRadKakouFl(m_Target.KAKOU_FL)           '加工品検品額固定フラグ
                SetRadZaiSyuFl(.ZAI_SYU_FL)                  '材料種類

                Me.txtDenYmd.Text = .DEN_YMD                 '伝票日付
                Me.txtDenYmd.Modified = False

                Me.DeliveryDateBox.Text = .NOUKI_YMD             '納期
                Me.DeliveryDateBox.Modified = False

                Me.txtFinYmd.Text = .KANRYO_YMD              '加工完了日入力
                Me.txtFinYmd.Modified = False

                Me.txtKakouSyuCd.Text = m_MacNew.KAKOUSYU_CD
                Me.ProcessTypeNameLabel.Text = m_MacNew.KAKOUSYU_NM

                m_Tanto.TAN_CD = m_MacNew.TAN_CD
                m_Tanto.TAN_RM = m_MacNew.TAN_RM
                m_Tanto.BUKA_CD = m_MacNew.BUKA_CD
                m_Tanto.JIGYOU_CD = m_MacNew.JIGYOU_CD
                m_Tanto.JIGYOU_RM = m_MacNew.JIGYOU_RM

                With m_Tanto
                    Me.txtTanCd.Text = .TAN_CD.Trim()
                    Me.txtTanCd.Modified = False ' 2013.06.06 ADD
                    Me.lblTanRm.Text = .TAN_RM.Trim()
                    Me.lblJigyouRm.Text = .JIGYOU_RM
                End With

                ' Unlike the other two modes, this lookup result goes through lngRet; the rule is
                ' the same, and a negative value exits.
                lngRet = FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                If lngRet < 0 Then Exit Sub
                m_Tanto = FK02.gusrFK02_Tanto               '一応...
                Me.lblTanRm.Text = m_Tanto.TAN_RM.Trim()
                Me.lblJigyouRm.Text = m_Tanto.JIGYOU_RM

                If FK01.gkinoSIR_USE_GOTANTOU Then '⑨初期設定

                    Me.txtGotantou.Text = .GOTANTOU
                Else

                    Me.txtGotantou.Text = ""
                End If

                Me.txtNounyuCd.Text = .NOUNYU_CD
                Me.txtNounyuCd.Modified = False ' 2013.06.06 ADD
                Me.txtNounyuNm1.Text = .NOUNYU_NM1
                Me.txtNounyuNm2.Text = .NOUNYU_NM2

                Call btnSyosai_Click(Nothing, Nothing, False)               '詳細情報表示

            End With


            'spd項目クリア
            lngRet = SetSpdFromList(m_MacNew.DetailLines, strMsg)      ' 2013.03.29

            If lngRet <> 0 Then Exit Sub

            '材料画面フィールドへ設定
            For lngZaiInfoCnt As Integer = 0 To m_MacNew.StockLines.Count - 1  '配列のカウントを０算入としてます

                ' Stock lines keep their MEI_SEQ, because the clear routine does not reset it, so
                ' this match uses the source values. For duplicates, the later line wins.
                _currentStockLine = m_MacNew.StockLines(lngZaiInfoCnt)   '適用ライン情報マッピング

                For j As Integer = 0 To m_ZaiInfoLst.Count - 1
                    '参照キー一致な場合
                    If m_ZaiInfoLst(j).MEI_SEQ = _currentStockLine.MEI_SEQ Then
                        m_ZaiInfoLst(j) = _currentStockLine
                    End If
                Next

            Next lngZaiInfoCnt

            Call SetZaiField_to_ZaiInfoList(-1)

            '集計情報の更新（現状、重量合計と備考欄有無について）
            Call RefreshTotal(-1)
            ' Add2 is set only after every step has succeeded. Setting blnSave right after it
            ' stops the Finally block from switching to InitErr.
            Call SubChangeMode(MyMode.Add2)           'btnNext_Click からのコールならMyMode.Add_1

            blnSave = True

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                   & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        Finally

            Me.Enabled = True

            'BtnFunc画面から呼ばれた場合のエラー対応
            If blnSave = False Then                 '正常終了していない場合は
                ' This puts the screen into an error state, so nothing copied in part can be
                ' saved.
                Call SubChangeMode(MyMode.InitErr)     '保存失敗時の処理
            End If

            Try
                If Not objCtlFocused Is Nothing AndAlso objCtlFocused.Enabled = True Then
                    objCtlFocused.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                objCtlFocused = Nothing
            Catch ex As Exception
            End Try

            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


            'まだ先に進めない場合、この旨伝えるメッセージを表示する
            If blnSave = False Then
                ' This notice follows any error message, so a failed copy shows up to two dialogs.
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbCrLf & "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary> 複写追加処理　時の 加工内容と材料内容　のクリア </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MeisaiInfoAndZairyoInfoClear_ForCopyAdd(ByRef PO_ErrMsg As String) As Integer

        ' -255 stays the result unless both loops finish; an exception returns it together with
        ' the error text.
        Dim lngFunctionRet As Integer = -255

        Dim typZai As CLS_D65_Mac.gtypMacZai
        typZai = New CLS_D65_Mac.gtypMacZai      'EN:Generate new one for clear data

        Dim typBd As CLS_D65_Mac.gtypMacBd
        typBd = New CLS_D65_Mac.gtypMacBd        'EN:Generate new one for clear data

        Try
            PO_ErrMsg = ""

            For lngBdCnt As Integer = 0 To m_MacNew.DetailLines.Count - 1

                ' Each detail line is read into typBd, changed, and assigned back by index. That
                ' write-back is what keeps the change when the element type is a structure.
                typBd = m_MacNew.DetailLines(lngBdCnt)

                ' The detail sequence, lot number and lot link count fields are set to 0 or empty,
                ' so the copied lines do not carry the source's lot link counts.
                typBd.MEI_SEQ = 0           'B表明細ｼｰｹﾝｽ	bigint identity(1, 1) NOT NULL TD075
                typBd.LOT_RENBAN = 0    'LOT連番	int NULL
                typBd.LOT_NO = ""       'LOT№	varchar(20) NULL
                typBd.TRK_YMD = ""                ' データ登録日
                typBd.MNT_YMD = ""                ' データ最終メンテ日
                typBd.CHG_YMD = ""                ' カウンタ変更日
                typBd.INPMAN = "" '--↑登録処理で必要情報--
                typBd.CNTER = -1                       'CNTER(nullable integer)の初期状態をnullにしておく

                typBd.LotUriCnt = 0
                typBd.LotNskCnt = 0
                typBd.LotCutCnt = 0
                typBd.LotPrdCnt = 0
                typBd.LotMacCnt = 0

                '------
                m_MacNew.DetailLines(lngBdCnt) = typBd
            Next

            '------------------------------

            For i = 0 To m_MacNew.StockLines.Count - 1

                ' Stock lines get the same lot and stamp reset as detail lines, but MEI_SEQ is
                ' left unchanged, unlike in the detail loop.
                typZai = m_MacNew.StockLines(i)

                typZai.LOT_RENBAN = 0    'LOT連番	int NULL
                typZai.LOT_NO = ""       'LOT№	varchar(20) NULL
                typZai.TRK_YMD = ""                ' データ登録日
                typZai.MNT_YMD = ""                ' データ最終メンテ日
                typZai.CHG_YMD = ""                ' カウンタ変更日
                typZai.INPMAN = "" '--↑登録処理で必要情報--
                typZai.CNTER = -1                       'CNTER(nullable integer)の初期状態をnullにしておく

                '------
                m_MacNew.StockLines(i) = typZai   '配列オブジェクトに上書き
            Next


            ' Reached only when both loops finish. Empty lists skip both loops and still return 0.
            lngFunctionRet = 0

        Catch ex As Exception
            ' Frame 0 names this function and its class in the error text passed back to the
            ' caller.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                   & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                   & vbCrLf & New StackTrace().GetFrame(0).GetMethod().Name
        End Try

        Return lngFunctionRet

    End Function

End Class
