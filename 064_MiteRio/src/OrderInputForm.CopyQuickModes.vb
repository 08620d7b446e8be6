' Two routines of the order input form rebuild the screen. One turns the order loaded in m_JyuOld
' into a new order, using the customer, GENKAKE_FL and TAX_PROC_FL values from g_CopySetting. The
' other loads the order numbered PI_JDataNo for quick edit or delete. Both disable the form, clear
' input state, move through SubChangeMode states, fill the header controls from m_JyuNew, set
' m_nInitDenkuIdx, fill the spread with the order detail rows and rebuild the tax total box. A
' nonzero return code or an exception leaves through Exit Try into Finally, which re-enables the
' form, sets focus and shows whatever message strGmnMsg collected. They share form fields such as
' m_JyuOld, m_JyuNew, m_Target, m_Tanto, m_Toksk and m_TaxLineOldData with the rest of the class.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "コピー【追加】（F3)（SubModeCopyAdd_2）"

    ''' <summary>
    ''' コピー【追加】（F3)
    ''' </summary>
    Private Sub SubModeCopyAdd_2()

        ' Builds a new order from the one in m_JyuOld, applying the New_ values of g_CopySetting.
        ' iRet holds each helper's return code, and any nonzero value abandons the copy through
        ' Exit Try.
        Dim iRet As Integer
        Dim strGmnMsg As String = ""
        Dim objGmnCntrl As Control = Nothing
        ' blnResult becomes True only at the end of the success path. Finally relies on it to
        ' switch to MyMode.InitErr and to show a second dialog asking the user to close the screen
        ' and reopen it from the menu.
        Dim blnResult As Boolean = False

        Try
            ' The form stays disabled while controls and data are rewritten, and Finally
            ' re-enables it on every path, including exceptions.
            Me.Enabled = False

            HensuuClear_On_DataInput()  '---(1)---

            Dim grYukoZaiko_Pickup As New List(Of CLS_D06_Jyu.gtypYukoZaiko)

            Dim strDenNextNo As String = "" '---(2)---
            ' Fetches numbering values into m_Saiban for the source order's DEN_YMD. A nonzero
            ' result exits with whatever message the call placed in strGmnMsg.
            iRet = FK01.FK01_GetSaiban(False, "4", m_JyuOld.DEN_YMD, m_Saiban.SAIBANHOU, _
                                       m_Saiban.DATA_NO, m_Saiban.DEN_NO, strGmnMsg, _
                                       m_Saiban.MIN_NO, m_Saiban.MAX_NO)
            If iRet <> 0 Then
                Exit Try
            ElseIf m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                strDenNextNo = CStr(m_Saiban.DEN_NO)
            End If

            With g_CopySetting  '---(3)---

                ' Each Modified flag is reset right after the text is set, so these values do not
                ' count as user changes.
                OrderNoEditor.Text = strDenNextNo
                OrderNoEditor.Modified = False

                txtMitNo.Text = ""
                txtMitNo.Modified = False

                ' The customer code and both names come from the New_ fields, trimmed. The
                ' estimate number is always cleared.
                txtTokskCd.Text = .New_TOKSK_CD.Trim
                txtTokskCd.Modified = False
                txtTokskNm1.Text = .New_TOKSK_NM1.Trim
                txtTokskNm2.Text = .New_TOKSK_NM2.Trim

            End With

            ' m_Target takes MDATA_NO 0 and the new GENKAKE_FL and TAX_PROC_FL before the customer
            ' lookup and the tax branch below read them.
            With m_Target
                .MDATA_NO = 0
                .GENKAKE_FL = g_CopySetting.New_GENKAKE_FL
                .TAX_PROC_FL = g_CopySetting.New_TAX_PROC_FL
            End With

            ' Looks up the new customer code with SiyoOn. Return value 15 gets a message saying
            ' the code was deleted by an interrupting process on this or another terminal, or its
            ' use flag was turned off. Any other nonzero value exits with the message the lookup
            ' left. After success, m_Toksk is read for CNTER_Tok and the price arguments.
            iRet = GetTokskStruct(g_CopySetting.New_TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn)
            If iRet <> 0 Then
                If iRet = 15 Then    '---(4)---
                    strGmnMsg = "新伝票に指定された得意先コードは、他端末もしくは自端末で" & vbCrLf & _
                                "割り込み削除されたか、もしくは使用区分をOFFにされました。"
                End If
                Exit Try
            End If

            ' AddNew is entered before the record is cloned. The final Add2 state is set only
            ' after every control is filled.
            SubChangeMode(MyMode.AddNew)

            ' Clone must come before m_JyuOld.Initialize; in the reverse order the new order would
            ' start from a cleared record.
            m_JyuNew = m_JyuOld.Clone

            m_JyuOld.Initialize()

            ' Clears the record numbers, the three flags, the registration, maintenance and change
            ' dates, and INPMAN, so none of the source record's identity or history is carried
            ' into the copy. CNTER becomes -1, and CNTER_Tok is taken from the customer just read.
            With m_JyuNew
                .MDATA_NO = 0
                .JDATA_NO = 0
                .JYU_NO = ""
                .CHECK_FL = 0
                .DENHA_FL = 0
                .SYUKKODEN_FL = 0

                .TRK_YMD = ""
                .MNT_YMD = ""
                .CHG_YMD = ""
                .INPMAN = ""

                .CNTER = -1
                .CNTER_Tok = m_Toksk.CNTER
                For ii As Integer = 0 To .Bd.Count - 1
                    ' Each detail row is copied out, changed and written back into .Bd. Assigning
                    ' back is what stores the change when the row type is a structure held in a
                    ' list.
                    Dim tData As CLS_D06_Jyu.gtypJyuBd = .Bd(ii)
                    tData.RelayCutMeiCnt = 0
                    tData.RelayPrdMeiCnt = 0
                    .Bd(ii) = tData
                Next
            End With


            ' m_Target starts without a JDATA_NO but keeps the source memo.
            With m_Target
                .JDATA_NO = 0
                .MEMO = m_JyuNew.MEMO
            End With

            ResetKjnDate(m_JyuNew.DEN_YMD, m_JyuNew.NOUKI_YMD, False, False)


            '----------------------------------------------------------
            ' ヘッダフィールドの内容を設定しなおす
            '----------------------------------------------------------

            If g_CopySetting.Old_TOKSK_CD.Trim <> g_CopySetting.New_TOKSK_CD.Trim Then

                ' The comparison is on trimmed codes, so "A01 " and "A01" count as the same
                ' customer and the header fields are not replaced.
                iRet = ReplaceHdFields_ForTokskChanging(strGmnMsg)
                If iRet <> 0 Then
                    Exit Try
                End If

            End If

            If g_CopySetting.Old_GENKAKE_FL <> g_CopySetting.New_GENKAKE_FL Then

                ' The new GENKAKE_FL is written into m_JyuNew before
                ' ReplaceDenku_ForGenkakeFlChanging runs. This happens only when the old and new
                ' flags differ.
                m_JyuNew.GENKAKE_FL = g_CopySetting.New_GENKAKE_FL
                iRet = ReplaceDenku_ForGenkakeFlChanging(strGmnMsg)
                If iRet <> 0 Then
                    Exit Try
                End If

            End If

            ' Fills the price lookup arguments from the customer record. ZeiType is Komi only when
            ' TAX_PROC_FL is DenUti, and Nuki for every other value.
            With m_FK08UriTnkArg    '---(13)---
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

                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL

                .TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN
                .USE_LASTTANKA = FK01.gkinoJYU_USE_LASTTANKA
            End With

            ' Starts False. Only the Else branch's PullOutTaxInfoFromBdList_ForCopyAdd call can
            ' change it, and it later decides whether the per-rate tax summary is written.
            Dim blnWriteTaxInfoToGrid As Boolean = False
            If g_CopySetting.Old_TOKSK_CD.Trim <> g_CopySetting.New_TOKSK_CD.Trim OrElse _
               g_CopySetting.Old_TAX_PROC_FL <> g_CopySetting.New_TAX_PROC_FL Then
                '(1)得意先を変更した場合
                '(2)伝票計算区分を変更した場合
                '上記いずれかの場合に再計算を行う。

                m_JyuNew.TAX_PROC_FL = g_CopySetting.New_TAX_PROC_FL
                ' Recalculation runs only when the customer or TAX_PROC_FL changed, with the new
                ' TAX_PROC_FL already stored in m_JyuNew. Otherwise tax columns are kept, and only
                ' the rate data is pulled for the grid.
                iRet = ReCalcKinFields_ForTaxProcFlChanging(strGmnMsg)
                If iRet <> 0 Then
                    Exit Try
                End If

            Else
                '------------------------------------------------------------------------------------
                ' 税関連の列は再計算しないが、ここで税率データを取得し
                ' SPDへ書き出す処理を追加する
                '------------------------------------------------------------------------------------
                iRet = PullOutTaxInfoFromBdList_ForCopyAdd(blnWriteTaxInfoToGrid, strGmnMsg)
                If iRet <> 0 Then
                    Exit Try
                End If

            End If

            With m_JyuNew   '---(14)---

                ' The header is now redrawn from m_JyuNew after the customer, GENKAKE_FL and tax
                ' adjustments above.
                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)

                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False
                txtNoukiYmd.Text = .NOUKI_YMD
                txtNoukiYmd.Modified = False

                ' m_Tanto is seeded from the order and then replaced by the FK02 search result.
                ' Only a negative return aborts, so zero and positive codes are accepted.
                m_Tanto.TAN_CD = .TAN_CD
                m_Tanto.TAN_RM = .TAN_RM
                m_Tanto.BUKA_CD = .BUKA_CD
                m_Tanto.JIGYOU_CD = .JIGYOU_CD
                m_Tanto.JIGYOU_RM = .JIGYOU_RM
                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With
                iRet = FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                If iRet < 0 Then
                    Exit Try
                Else
                    m_Tanto = FK02.gusrFK02_Tanto
                End If

                ' Each optional header section is filled from the order only when its FK01 feature
                ' flag is on. Otherwise it is blanked, so source values never show for a disabled
                ' feature.
                If FK01.gkinoJYU_USE_GOTANTOU = True Then
                    txtGotantou.Text = .GOTANTOU
                Else
                    txtGotantou.Text = ""
                End If

                ' Delivery fields are blanked first. The name fields need gkinoJYU_USE_NOUNYUSAKI,
                ' and the address and phone also need gkinoJYU_USE_NOUNYUSAKIADR.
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

                If FK01.gkinoJYU_USE_TOKSKTNO = True Then
                    txtTokskTno.Text = .TOKSK_TNO
                Else
                    txtTokskTno.Text = ""
                End If

                If FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then
                    txtKenmei.Text = .KENMEI
                Else
                    txtKenmei.Text = ""
                End If

                If FK01.gkinoJYU_USE_TEKIYOU = True Then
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

                SetRadGenkakeFl(m_Target.GENKAKE_FL)

                If FK01.gkinoJYU_USE_MEMO = True Then
                    m_Target.MEMO = .MEMO
                Else
                    m_Target.MEMO = ""
                End If
                ' A memo that is empty after trimming shows the "メモ 無" button colour; anything
                ' else shows "メモ 有".
                If m_Target.MEMO.Trim = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                ' Carriage returns and line feeds become spaces, so the label stays on one line.
                ' For example, "a" + CR + LF + "b" displays as "a  b", with two spaces.
                lblMemo.Text = m_Target.MEMO.Trim.Replace(ChrW(13), " ").Replace(ChrW(10), " ")

                ' A FILE_PATH is kept only when it contains a backslash. A bare name such as
                ' "report.pdf" is dropped from both the label and its Tag.
                If .FILE_PATH.Contains("\") = True Then
                    lblFilePath.Text = .FILE_PATH
                    lblFilePath.Tag = .FILE_PATH
                Else
                    lblFilePath.Text = ""
                    lblFilePath.Tag = ""
                End If

                ' chkDenchoUpload is unchecked and disabled in both branches. The web report
                ' option only decides whether it is visible.
                If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                    chkDenchoUpload.Visible = True
                    chkDenchoUpload.Checked = False
                    chkDenchoUpload.Enabled = False
                Else
                    chkDenchoUpload.Visible = False
                    chkDenchoUpload.Checked = False
                    chkDenchoUpload.Enabled = False
                End If

                ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
                ' m_nInitDenkuIdx is looked up in m_DenkuJyu with code "420" when GENKAKE_FL is
                ' Cash, and "410" for every other value.
                Select Case m_Target.GENKAKE_FL
                    Case FKDef.genmGenKakeFl.Cash
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, "420")
                    Case Else
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, "410")
                End Select


                '----------------------------------------------------------
                ' 受注明細（スプレッド）の内容を表示する
                '----------------------------------------------------------
                iRet = SetSpdFromList(m_JyuNew.Bd, grYukoZaiko_Pickup, strGmnMsg)
                ' The spread is filled with an empty grYukoZaiko_Pickup list, so no allocated
                ' stock from the source order comes with the copy.
                If iRet <> 0 Then
                    Exit Try
                End If

                ' The tax total box is reset to zero and unmodified. DenSoto and DenMeisaiSoto
                ' show "外税計", DenUti shows "内税計", and any other value hides the box. The box is
                ' read-only in every case.
                With txtZeiSum
                    .Value = Decimal.Zero
                    .Modified = False
                End With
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
                ' Totals are refreshed only after the spread holds the copied rows.
                RefreshTotal(-1)

                If blnWriteTaxInfoToGrid Then

                    '-------------------------------------------------------------
                    ' 税率ごとの集計の内容を表示する
                    '-------------------------------------------------------------

                    With txtZeiSum
                        ' Rebuilds the tax total as the sum of IKKATUZEI over m_TaxLineOldData.
                        ' Rows of 800 and 100 give 900. Each row index is also passed to
                        ' Uwagaki_TotalByZeirit.
                        .Value = Decimal.Zero
                        For ii As Integer = 0 To m_TaxLineOldData.Count - 1

                            .Value += m_TaxLineOldData(ii).IKKATUZEI

                            Uwagaki_TotalByZeirit(ii)

                        Next
                        .Modified = True
                    End With
                    ' The value is marked Modified and the Validating handler is called directly
                    ' with no event arguments, so its checks run as if the user had left the box.
                    txtZeiSum_Validating(txtZeiSum, Nothing)

                End If

            End With

            ' Add2 is entered only after every control and the spread are filled.
            SubChangeMode(MyMode.Add2)

            If g_CopySetting.Old_TOKSK_CD.Trim <> g_CopySetting.New_TOKSK_CD.Trim OrElse _
               g_CopySetting.Old_TAX_PROC_FL <> g_CopySetting.New_TAX_PROC_FL OrElse _
               g_CopySetting.Old_SEQSK_CD.Trim <> _sequenceCustomerInfo.CD.Trim Then
                ' Set when the customer, TAX_PROC_FL, or the trimmed Old_SEQSK_CD compared with
                ' _sequenceCustomerInfo.CD differs. This routine never sets it back to False.
                m_bCopyAddExMode = True
            End If

            blnResult = True
            Exit Try

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method. The message therefore shows the
            ' exception text, the declaring class and the method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strGmnMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Me.Enabled = True
            If blnResult = False Then
                SubChangeMode(MyMode.InitErr)
            End If

            Try
                ' Focus goes to objGmnCntrl when it is set and enabled, and otherwise to the next
                ' control in HeaderPanel. Focus errors are swallowed so they cannot hide the
                ' messages below.
                If objGmnCntrl IsNot Nothing AndAlso objGmnCntrl.Enabled = True Then
                    objGmnCntrl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, HeaderPanel, True, True, True)
                End If
                objGmnCntrl = Nothing
            Catch ex As Exception

            End Try

            ' Any collected message, including the exception text, appears before the InitErr
            ' notice.
            If strGmnMsg <> "" Then
                MessageBox.Show(strGmnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            If blnResult = False Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbCrLf & _
                                "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

#Region "クイック修正・削除（SubModeQuickEdit_2）"

    ''' <summary>
    ''' クイック修正・削除
    ''' </summary>
    Private Sub SubModeQuickEdit_2(ByVal PI_JDataNo As Integer, ByVal PI_Mode As MyMode)

        ' Loads order PI_JDataNo into the screen. Edit3 leads to edit mode; any other value leads
        ' to delete mode with editing locked.
        Dim strGmnMsg As String = ""
        Dim objGmnCntrl As Control = Nothing

        Try
            Me.Enabled = False

            HensuuClear_On_DataInput()

            m_JyuOld.Initialize()

            ' Edit2 or Delete2 is held while the record loads. The requested PI_Mode itself is set
            ' only after the screen is fully filled.
            If PI_Mode = MyMode.Edit3 Then
                SubChangeMode(MyMode.Edit2)
            Else
                SubChangeMode(MyMode.Delete2)
            End If

            m_Target.JDATA_NO = PI_JDataNo

            ' For Edit3 without edit rights, every edit and the database update are switched off.
            ' For any other mode, editing and row changes are always off, and DbKousin follows the
            ' delete right.
            Select Case PI_Mode
                Case MyMode.Edit3
                    If m_Kengen.Edit = False Then
                        With m_GamenKyoka
                            .EditValue = False
                            .RowAdd = False
                            .RowDel = False
                            .RowMov = False
                            .DbKousin = False
                        End With
                    End If
                Case Else
                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowDel = False
                        .RowMov = False
                        .DbKousin = m_Kengen.Delete
                    End With
            End Select

            ' Any nonzero result stops the load. objGmnCntrl, if it is set, receives focus in
            ' Finally.
            If ErrCheck_Edit_1(objGmnCntrl, strGmnMsg, True) <> 0 Then
                Exit Try
            End If

            With m_JyuNew

                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)

                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False
                txtNoukiYmd.Text = .NOUKI_YMD
                txtNoukiYmd.Modified = False

                m_Tanto.TAN_CD = .TAN_CD
                m_Tanto.TAN_RM = .TAN_RM
                m_Tanto.BUKA_CD = .BUKA_CD
                m_Tanto.JIGYOU_CD = .JIGYOU_CD
                m_Tanto.JIGYOU_RM = .JIGYOU_RM
                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With
                ' A negative result exits without writing strGmnMsg here, so Finally shows no
                ' dialog unless a message was already set.
                If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                    Exit Try
                Else
                    m_Tanto = FK02.gusrFK02_Tanto
                End If

                If FK01.gkinoJYU_USE_GOTANTOU = True Then
                    txtGotantou.Text = .GOTANTOU
                Else
                    txtGotantou.Text = ""
                End If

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

                If FK01.gkinoJYU_USE_TOKSKTNO = True Then
                    txtTokskTno.Text = .TOKSK_TNO
                Else
                    txtTokskTno.Text = ""
                End If

                If FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then
                    txtKenmei.Text = .KENMEI
                Else
                    txtKenmei.Text = ""
                End If

                If FK01.gkinoJYU_USE_TEKIYOU = True Then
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

                SetRadGenkakeFl(m_Target.GENKAKE_FL)

                If FK01.gkinoJYU_USE_MEMO = True Then
                    m_Target.MEMO = .MEMO
                Else
                    m_Target.MEMO = ""
                End If
                If m_Target.MEMO.Trim = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                lblMemo.Text = m_Target.MEMO.Trim.Replace(ChrW(13), " ").Replace(ChrW(10), " ")

                ' Unlike the copy path, FILE_PATH is shown without the backslash check. It may be
                ' replaced below by web report data.
                lblFilePath.Text = .FILE_PATH
                lblFilePath.Tag = .FILE_PATH

                Dim dsChobo As DataSet
                Dim strFileUrl As String
                If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                    chkDenchoUpload.Visible = True
                    chkDenchoUpload.Checked = False
                    chkDenchoUpload.Enabled = False

                    With m_JyuNew
                        ' The web report steps run in order: connect, read the storage settings,
                        ' then query the record. Each failure exits with its message in strGmnMsg.
                        If MDL_FK30_WebReport.ConnectToWebReportDB(strGmnMsg) <> 0 Then
                            Exit Try
                        End If
                        If MDL_FK30_WebReport.GetWRAzureInfo(strGmnMsg) <> 0 Then
                            Exit Try
                        End If

                        dsChobo = New DataSet
                        ' The query uses "in", the program ID and this order's JDATA_NO converted
                        ' to text, and fills dsChobo.
                        If MDL_FK30_WebReport.GetWRChoboInfo("in", "", MDL_FK30_WebReport.m_PgTableInfo.PG_ID, CStr(.JDATA_NO), _
                                                             MDL_FK30_WebReport.m_PgTableInfo.PG_NM, dsChobo, strGmnMsg, "1", "") <> 0 Then
                            Exit Try
                        End If

                        ' Only the first row is used. A blank CHOBO_ID, or no rows, falls back to
                        ' FILE_PATH.
                        If dsChobo.Tables(0).Rows.Count <> 0 AndAlso CStr(dsChobo.Tables(0).Rows(0)("CHOBO_ID")).Trim <> "" Then
                            ' The Tag gets an Azure Files share address built from the storage
                            ' user, the contract ID, "in", the program ID and the uploaded file
                            ' name. The label shows the download file name instead.
                            strFileUrl = "https://" & MDL_FK30_WebReport.m_WRAzureInfo.ST_USER & ".file.core.windows.net/" & _
                                         FK01.gunyWR_KEIYAKU_ID & "/in/" & MDL_FK30_WebReport.m_PgTableInfo.PG_ID & "/" & _
                                         CStr(dsChobo.Tables(0).Rows(0)("UP_FILE_NM")).Trim
                            lblFilePath.Text = CStr(dsChobo.Tables(0).Rows(0)("DW_FILE_NM")).Trim
                            lblFilePath.Tag = strFileUrl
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

                ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
                Select Case m_Target.GENKAKE_FL
                    Case FKDef.genmGenKakeFl.Cash
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, "420")
                    Case Else
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, "410")
                End Select


                '----------------------------------------------------------
                ' 受注明細（スプレッド）の内容を表示する
                '----------------------------------------------------------
                If SetSpdFromList(m_JyuNew.Bd, m_JyuNew.HikiateZaiko, strGmnMsg) <> 0 Then
                    ' Here the spread receives m_JyuNew.HikiateZaiko, so the order's allocated
                    ' stock is shown with its rows.
                    Exit Try
                End If

                With txtZeiSum
                    .Value = Decimal.Zero
                    .Modified = False
                End With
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
                RefreshTotal(-1)

                ' The per-rate summary is rebuilt only for DenSoto or DenMeisaiSoto, and only when
                ' m_TaxLineOldData has rows. DenUti orders keep the zero total set above.
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse _
                   m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then

                    If m_TaxLineOldData.Count > 0 Then

                        '-------------------------------------------------------------
                        ' 税率ごとの集計の内容を表示する
                        '-------------------------------------------------------------

                        With txtZeiSum
                            .Value = Decimal.Zero
                            For ii As Integer = 0 To m_TaxLineOldData.Count - 1

                                .Value += m_TaxLineOldData(ii).IKKATUZEI

                                Uwagaki_TotalByZeirit(ii)

                            Next
                            .Modified = True
                        End With
                        txtZeiSum_Validating(txtZeiSum, Nothing)

                    End If

                End If

            End With

            ' The mode requested by the caller is set only on success. A failure leaves the
            ' interim Edit2 or Delete2 mode.
            SubChangeMode(PI_Mode)

            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strGmnMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Unlike the copy path, there is no InitErr fallback and no second dialog here. The
            ' form is re-enabled and shown on every path.
            Me.Enabled = True
            MyBase.Show()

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

End Class
