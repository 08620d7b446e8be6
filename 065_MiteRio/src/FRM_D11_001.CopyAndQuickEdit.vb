' Prepares the sales entry form in two ways: for a new slip copied from the loaded one, and for
' quick editing or deleting of a slip picked by data number. A helper overwrites per-rate tax
' totals with saved tax lines. The copy routine gets a new slip number and applies the new
' customer and tax settings from g_CopySetting. It then clones m_UriOld into m_UriNew and clears
' the clone's identity fields. Next it either recalculates amounts or pulls the old tax
' information, and finally fills the header controls, the spread and the tax total. The quick edit
' routine sets the mode and permissions, runs the shared check, and then repeats the same display
' sequence from m_UriNew and m_Target. Both routines disable the form while they work, and in
' Finally they re-enable it, set focus and show any message held in strErrMsg.
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

#Region "メインフォーム定数"
#End Region
#Region "変数定義(FRM_010共通)"
#End Region

#Region "コピーしてデータを追加するモードのメインルーチンです。"
    ''' <summary>
    ''' コピーしてデータを追加するモードのメインルーチンです。
    ''' </summary>
    ''' <remarks>Ｄ－１１　売上入力　発生都度</remarks>
    Private Sub SubModeCopyAdd_2()
        ' Holds each call's return code. Zero means success for most calls, but the staff search
        ' result below counts as a failure only when it is negative.
        Dim lngRc As Integer
        Dim strErrMsg As String = ""
        Dim objActiveCtrl As Control = Nothing
        Dim strDenNo As String = ""
        ' Set only by PullOutTaxInfoFromBdList_ForCopyAdd. When the recalculation branch runs
        ' instead, it stays False and the tax total is not restored from the old tax lines.
        Dim blnCopyTaxFromOldDen As Boolean

        ' Becomes True only as the last step of the Try. If it is still False, Finally switches to
        ' InitErr and tells the user to reopen the screen.
        Dim blnOk As Boolean = False

        Try
            ' The form stays disabled while controls are filled, so the user cannot act on a
            ' half-built screen. Finally re-enables it on every path.
            Me.Enabled = False

            HensuuClear_On_DataInput()

            '新しい伝票番号の採番
            With m_Saiban
                ' Requests a new number based on the old slip's date. A nonzero result leaves the
                ' routine at once, and strErrMsg is passed along so that Finally can show whatever
                ' text it holds.
                lngRc = FK01.FK01_GetSaiban(False, "5", m_UriOld.DEN_YMD, .SAIBANHOU, .DATA_NO, .DEN_NO, strErrMsg, .MIN_NO, .MAX_NO)
                If lngRc <> 0 Then Exit Try
                ' Under the manual-entry numbering method, strDenNo stays empty and the slip
                ' number box is left blank for the user to fill in.
                If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                    strDenNo = CStr(m_Saiban.DEN_NO)
                End If
            End With

            '入力コントロールに表示
            With MDL_D11_Main.g_CopySetting
                txtDenNo.Text = strDenNo
                ' Modified is reset after each value set by code, so these values are not treated
                ' as user edits.
                txtDenNo.Modified = False
                txtJyuNo.Text = ""
                txtJyuNo.Modified = False
                txtTokskCd.Text = .New_TOKSK_CD.Trim       'txtTokskCdの設定後にModifiedにFalseをセットしないと中でMemoLabelの処理が多重に動く
                txtTokskCd.Modified = False
                txtTokskNm1.Text = .New_TOKSK_NM1.Trim
                txtTokskNm2.Text = .New_TOKSK_NM2.Trim
                ' The tax label and m_Target's flags take the new settings first, so the later tax
                ' branches and the column and label choices follow the copy settings rather than
                ' the old slip.
                Call SetZeiKbnText(.New_GENKAKE_FL, .New_TAX_PROC_FL)
                With m_Target
                    .GENKAKE_FL = g_CopySetting.New_GENKAKE_FL
                    .TAX_PROC_FL = g_CopySetting.New_TAX_PROC_FL
                End With
                '得意先マスターの読み直し
                lngRc = GetTokskStruct(g_CopySetting.New_TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn)
                ' Any failed reload ends the routine. Code 15 gets a specific message. Other
                ' nonzero codes leave strErrMsg as it was, so only the restart notice may appear.
                If lngRc <> 0 Then
                    If lngRc = 15 Then
                        strErrMsg = "新伝票に指定された得意先コードは、他端末もしくは自端末で" & vbCrLf &
                                        "割り込み削除されたか、もしくは使用区分をOFFにされました。"
                    End If

                    Exit Try
                End If
            End With

            '強制的にモードの変更（初期入力状態）
            Call SubChangeMode(MyMode.Add_1)

            '旧伝票をコピー用保存
            m_UriNew = m_UriOld.Clone

            '旧伝票を初期化
            m_UriOld.Initialize()

            '新規伝票としてプロパティを設定する。
            With m_UriNew
                ' The clone keeps the old slip's lines and header values, but its number, order
                ' links, status flags, stamps and entry user are cleared so it is saved as a new
                ' record. CNTER and CNTER_Jyu become -1, and CNTER_Tok takes the counter of the
                ' customer just reread.
                .DATA_NO = 0
                .DEN_NO = 0
                .JDATA_NO = 0
                .JYU_NO = ""
                .CHECK_FL = 0
                .DEN_FL = 0
                .OKURI_FL = 0
                .RABEL_FL = 0
                .TENSO_FL = FKDef.genmTensoFl.Mi
                .SEIQ_FL = 0
                .TRK_YMD = ""
                .MNT_YMD = ""
                .CHG_YMD = ""
                .INPMAN = ""
                .CNTER = -1
                .CNTER_Jyu = -1
                .CNTER_Tok = m_Toksk.CNTER

                With m_Target
                    ' m_Target's data numbers are cleared as well, and its memo is taken from the
                    ' copy.
                    .DATA_NO = 0
                    .JDATA_NO = 0
                    .MEMO = m_UriNew.MEMO
                End With
            End With

            '基準日の再設定
            Call ResetKjnDate(m_UriNew.DEN_YMD, m_UriNew.HAIT_YMD, False, False)

            '得意先コードに変更がある場合は、マスター情報とからみのあるプロパティをコピー先の物に入れ替え。
            If g_CopySetting.Old_TOKSK_CD.Trim <> g_CopySetting.New_TOKSK_CD.Trim Then
                ' The codes are compared after trimming, so trailing spaces alone do not count as
                ' a customer change. Header fields tied to the customer master are then replaced.
                lngRc = ReplaceHdFields_ForTokskChanging(strErrMsg)
                If lngRc <> 0 Then Exit Try
            End If

            '現掛区分に変更がある場合は伝区を入れ替え。
            If g_CopySetting.Old_GENKAKE_FL <> g_CopySetting.New_GENKAKE_FL Then
                ' GENKAKE_FL on the copy is updated before ReplaceDenku_ForGenkakeFlChanging runs,
                ' so that call sees the new value.
                m_UriNew.GENKAKE_FL = g_CopySetting.New_GENKAKE_FL
                lngRc = ReplaceDenku_ForGenkakeFlChanging(strErrMsg)
                If lngRc <> 0 Then Exit Try
            End If

            '単価取得情報引数値のメンバー変数を再セット
            With m_FK08UriTnkArg
                ' The price lookup arguments are rebuilt from the customer just reread, so later
                ' price lookups use the new customer.
                .TOKSK_CD = m_Toksk.CD                              'ShouhinTanka用に必要
                .TOKSK_JIGYOU_CD = m_Toksk.JIGYOU_CD                'ShouhinTanka用に必要
                .TOKSK_RANK_CD = m_Toksk.TOKSK_RANK_CD              'ShouhinTanka用に必要
                .TKA_SYURUI = m_Toksk.TKA_SYURUI
                .TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE
                ' Only DenUti selects tax-included pricing. Every other tax handling, DenSoto and
                ' DenMeisaiSoto included, selects tax-excluded pricing.
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    '内税伝票
                    .ZeiType = FK08.FK08ZeiType.Komi
                Else
                    '外税伝票
                    .ZeiType = FK08.FK08ZeiType.Nuki
                End If
                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                .TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN
                .USE_LASTTANKA = FK01.gkinoJYU_USE_LASTTANKA
            End With

            '旧伝票と得意先コードまたは課税区分が異なる場合は金額情報の再計算を実施
            If g_CopySetting.Old_TOKSK_CD.Trim <> g_CopySetting.New_TOKSK_CD.Trim OrElse
               g_CopySetting.Old_TAX_PROC_FL <> g_CopySetting.New_TAX_PROC_FL Then
                ' When the customer or the tax handling differs, the copy takes the new tax
                ' handling and its amounts are recalculated. Otherwise the old tax information is
                ' read from the lines. For example, with an unchanged customer code and an
                ' unchanged tax flag, the else branch runs and may set blnCopyTaxFromOldDen.
                With m_UriNew
                    '課税区分の読み替え
                    .TAX_PROC_FL = g_CopySetting.New_TAX_PROC_FL
                End With

                lngRc = ReCalcKinFields_ForTaxProcFlChanging(strErrMsg)
                If lngRc <> 0 Then Exit Try
            Else
                '旧伝票の消費税情報を行情報から取り出す
                lngRc = PullOutTaxInfoFromBdList_ForCopyAdd(blnCopyTaxFromOldDen, strErrMsg)
                If lngRc <> 0 Then Exit Try
            End If

            '日付の表示書式を設定
            Call SetHdDateDisplayFormat(m_Toksk.SIME_TYPE)

            ' The display steps from here on are the same as in the quick edit routine.
            With m_UriNew
                '表示
                chkKeijoFl.Checked = CBool(.KEIJO_FL)
                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False
                ' The closing date is shown after conversion by Com06_99toDD, not as stored.
                txtSimeYmd.Text = Com06.Com06_99toDD(.SIME_YMD)
                txtSimeYmd.Modified = False
                txtHaitYmd.Text = .HAIT_YMD
                txtHaitYmd.Modified = False

                '担当者情報のコピー
                With m_Tanto
                    ' m_Tanto is filled from the slip first, so txtTanCd holds the code used for
                    ' the search. After a successful search, the search result replaces m_Tanto.
                    .TAN_CD = m_UriNew.TAN_CD
                    .TAN_RM = m_UriNew.TAN_RM
                    .BUKA_CD = m_UriNew.BUKA_CD
                    .JIGYOU_CD = m_UriNew.JIGYOU_CD
                    .JIGYOU_RM = m_UriNew.JIGYOU_RM
                End With

                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With
                '担当者情報の再読込
                lngRc = FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                ' Only a negative result stops the routine. Zero and positive results go on and
                ' take FK02.gusrFK02_Tanto.
                If lngRc < 0 Then Exit Try
                m_Tanto = FK02.gusrFK02_Tanto

                If FK01.gkinoURI_USE_GOTANTOU Then
                    '使う場合（続けてデータから表示）
                    txtGotantou.Text = .GOTANTOU
                Else
                    '使わない場合
                    txtGotantou.Text = ""
                End If

                '納入先情報は一旦クリアー
                txtNounyuCd.Text = ""
                ' All delivery fields are cleared first, so nothing from the previous slip remains
                ' when the options are off. Names need gkinoURI_USE_NOUNYUSAKI, and address fields
                ' need that flag and gkinoURI_USE_NOUNYUSAKIADR.
                txtNounyuCd.Modified = False
                txtNounyuNm1.Text = ""
                txtNounyuNm2.Text = ""
                txtPostNo.Text = ""            '住所
                txtAdr1.Text = ""
                txtAdr2.Text = ""
                txtTelNo.Text = ""
                If FK01.gkinoURI_USE_NOUNYUSAKI Then
                    txtNounyuCd.Text = .NOUNYU_CD         '納入先
                    txtNounyuCd.Modified = False
                    txtNounyuNm1.Text = .NOUNYU_NM1
                    txtNounyuNm2.Text = .NOUNYU_NM2

                    If FK01.gkinoURI_USE_NOUNYUSAKIADR Then
                        txtPostNo.Text = .POST_NO              '住所
                        txtAdr1.Text = .ADR1
                        txtAdr2.Text = .ADR2
                        txtTelNo.Text = .TELNO
                    End If
                End If

                ' Each optional header item follows the same rule: it is copied from the slip when
                ' its option is on and cleared otherwise.
                If FK01.gkinoURI_USE_TIKU Then
                    '使う場合（続けてデータから表示）
                    txtTikuCd.Text = .TIKU_CD
                    lblTikuNm.Text = .TIKU_NM
                Else
                    '使わない場合
                    txtTikuCd.Text = ""                '地区
                    lblTikuNm.Text = ""
                End If

                If FK01.gkinoURI_USE_TOKSKTNO Then
                    '使う場合（続けてデータから表示）
                    txtTokskTno.Text = .TOKSK_TNO
                Else
                    '使わない場合
                    txtTokskTno.Text = ""              '得意先ＴＥＬ
                End If

                If FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then
                    '使用
                    txtKenmei.Text = .KENMEI           '件名
                Else
                    '未使用（クリアー）
                    txtKenmei.Text = ""
                End If

                If FK01.gkinoURI_USE_TEKIYOU Then
                    '使用
                    txtTekiCd.Text = .TEKI_CD         '摘要
                    ' txtTekiCd is marked unmodified in both branches, so the set or cleared code
                    ' is not treated as a user edit.
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = .TEKI_NM1
                    txtTekiNm2.Text = .TEKI_NM2
                Else
                    '未使用（クリアー）
                    txtTekiCd.Text = ""
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = ""
                    txtTekiNm2.Text = ""
                End If

                '現掛区分の再設定
                Call SetRadGenkakeFl(m_Target.GENKAKE_FL)

                'メモの表示
                If FK01.gkinoURI_USE_MEMO Then
                    'メモを使う場合
                    m_Target.MEMO = .MEMO
                Else
                    m_Target.MEMO = ""
                End If
                ' A memo that holds only spaces counts as empty, so the button shows the no-memo
                ' text and colour.
                If m_Target.MEMO.Trim = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                ' CR and LF are each replaced by a space so the memo fits on one label line. A
                ' CRLF pair becomes two spaces.
                lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                Call ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

                ' The initial slip-type index is looked up in m_DenkuUri by code: "520" for Cash,
                ' "510" for any other value.
                Select Case m_Target.GENKAKE_FL
                    Case FKDef.genmGenKakeFl.Cash
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "520")
                    Case Else
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "510")
                End Select

                If FK01.gkinoURI_USE_JYUNOMEISAI Then
                    With m_SpdInfo.Fld(2)
                        ' The column for m_SpdInfo.Fld(2) is shown only when JDATA_NO is nonzero.
                        ' In copy mode JDATA_NO was set to 0 above, so the column is hidden.
                        spd1_Main.Columns(.Retu).Visible = (m_Target.JDATA_NO <> 0)
                    End With
                End If

                '明細をスプレッドに表示
                lngRc = SetSpdFromList(m_UriNew.Bd, strErrMsg)
                ' If the lines cannot be put into the spread, the routine stops and the failure
                ' path in Finally runs.
                If lngRc <> 0 Then Exit Try

                '消費税計をクリア
                With txtZeiSum
                    ' The tax total is zeroed and marked unmodified before the totals are
                    ' recomputed.
                    .Value = 0
                    .Modified = False
                End With

                ' The label and box are shown for tax-excluded handling (DenSoto, DenMeisaiSoto)
                ' and for tax-included handling (DenUti), and hidden for any other value. The box
                ' is read-only in every case.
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

                ' Totals are recomputed first. The saved tax lines then overwrite the tax sum:
                ' with saved values 800 and 80, the box ends at 880, and each line is also written
                ' into the per-rate totals.
                Call RefreshTotal(-1)

                If blnCopyTaxFromOldDen = True Then
                    '旧伝票の消費税情報を消費税計コントロールに再セット
                    With txtZeiSum
                        .Value = 0
                        For i As Integer = 0 To m_TaxLineOldData.Count - 1
                            .Value += CDec(m_TaxLineOldData(i).IKKATUZEI)

                            Call Uwagaki_TotalByZeirit(i)
                        Next i
                        ' The box is marked modified and its Validating handler is called
                        ' directly, with Nothing as event arguments, so the restored sum is
                        ' processed as if the user had entered it.
                        .Modified = True
                    End With
                    Call txtZeiSum_Validating(txtZeiSum, Nothing)
                End If

            End With

            ' The mode moves to Add_2 only after every display step has succeeded.
            Call SubChangeMode(MyMode.Add_2)

            ' Extended copy mode turns on when the customer, the tax handling, or the billing code
            ' (the old one against the current m_Seqsk) differs. The flag is only set here, never
            ' cleared.
            If g_CopySetting.Old_TOKSK_CD.Trim <> g_CopySetting.New_TOKSK_CD.Trim OrElse
               g_CopySetting.Old_TAX_PROC_FL <> g_CopySetting.New_TAX_PROC_FL OrElse
               g_CopySetting.Old_SEQSK_CD.Trim <> m_Seqsk.CD.Trim Then
                m_bCopyAddExMode = True
            End If

            blnOk = True
        Catch ex As Exception
            ' The message combines the exception text with the type and name taken from frame 0 of
            ' a new stack trace, which is this routine.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod().ReflectedType.ToString & vbCrLf _
            & objFrame.GetMethod().Name
        Finally
            ' Finally runs on success, on an early Exit Try and on an exception alike.
            Me.Enabled = True

            '処理が正常に終了しなかった場合
            If blnOk = False Then Call SubChangeMode(MyMode.InitErr)

            Try
                ' Focus goes to objActiveCtrl when it is set and enabled, and otherwise to the
                ' next control in pnlHd. Any error while setting focus is ignored.
                If Not objActiveCtrl Is Nothing AndAlso objActiveCtrl.Enabled = True Then
                    objActiveCtrl.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                objActiveCtrl = Nothing
            Catch ex As Exception

            End Try

            ' A collected message is shown before the restart notice.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            '処理が正常に終了しなかった場合
            If blnOk = False Then
                ' This notice appears whenever the Try did not finish, even when strErrMsg is
                ' empty.
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbCrLf &
                            "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region
#Region "クイック編集モードのメインルーチンです。"
    ''' <summary>
    '''クイック編集モードのメインルーチンです。
    ''' <para>PI_DataNo(必須引数)(Integer)：クイック編集する伝票のデータ番号をセットします。</para>
    ''' <para>PI_Mode(必須引数)(MyMode)：クイック編集する方法をセットします。(編集：Edit_2／削除：Delete_1)</para>
    ''' </summary>
    ''' <param name="PI_DataNo">必須Integer</param>
    ''' <param name="PI_Mode">必須MyMode</param>
    ''' <remarks>Ｄ－１１　売上入力　発生都度</remarks>
    Private Sub SubModeQuickEdit_2(ByVal PI_DataNo As Integer, ByVal PI_Mode As MyMode)
        ' In this routine a failure does not switch the mode to InitErr.
        Dim strErrMsg As String = ""
        Dim objActiveCtrl As Control = Nothing
        Dim i As Integer

        Try
            ' The form is disabled while the screen is rebuilt. Finally enables it again and shows
            ' it.
            Me.Enabled = False

            Call HensuuClear_On_DataInput()

            '保持変数の初期化
            m_UriOld.Initialize()

            'モードの変更
            If PI_Mode = MyMode.Edit_2 Then
                ' The form first goes to the first step of the chosen action: Edit_1 for Edit_2,
                ' and Delete_1 for any other mode. PI_Mode itself is set only when every step
                ' succeeds.
                Call SubChangeMode(MyMode.Edit_1)
            Else
                Call SubChangeMode(MyMode.Delete_1)
            End If
            ' The data number is set after the mode change, so it keeps PI_DataNo from here on.
            m_Target.DATA_NO = PI_DataNo

            '権限の設定
            Select Case PI_Mode
                Case MyMode.Edit_2
                    ' Without edit rights, Edit_2 turns off every edit and update permission. With
                    ' edit rights, m_GamenKyoka is left as it is.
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
                    ' In any other mode, values and rows cannot be changed, and a database update
                    ' is allowed only when m_Kengen.Delete is set.
                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowDel = False
                        .RowMov = False
                        .DbKousin = m_Kengen.Delete
                    End With
            End Select

            '権限と画面項目共通のチェック
            If ErrCheck_Edit_1(objActiveCtrl, strErrMsg, True) <> 0 Then
                ' A nonzero check result stops here. objActiveCtrl and strErrMsg were passed to
                ' the check and are read in Finally to place focus and show the message.
                Exit Try
            End If

            'Ｄ－１１　売上入力　発生都度と同様
            Call SetHdDateDisplayFormat(m_Toksk.SIME_TYPE)

            ' The display steps below read m_UriNew and m_Target, so they depend on those holding
            ' the slip once the check has passed.
            With m_UriNew
                '表示
                chkKeijoFl.Checked = CBool(.KEIJO_FL)
                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False
                txtSimeYmd.Text = Com06.Com06_99toDD(.SIME_YMD)
                txtSimeYmd.Modified = False
                txtHaitYmd.Text = .HAIT_YMD
                txtHaitYmd.Modified = False

                '担当者のコピー
                With m_Tanto
                    .TAN_CD = m_UriNew.TAN_CD
                    .TAN_RM = m_UriNew.TAN_RM
                    .BUKA_CD = m_UriNew.BUKA_CD
                    .JIGYOU_CD = m_UriNew.JIGYOU_CD
                    .JIGYOU_RM = m_UriNew.JIGYOU_RM
                End With

                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With
                '担当者情報の再読込
                Dim lngRc As Integer
                ' lngRc is declared inside this block because this routine has no outer
                ' return-code variable.
                lngRc = FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                If lngRc < 0 Then Exit Try
                m_Tanto = FK02.gusrFK02_Tanto

                If FK01.gkinoURI_USE_GOTANTOU Then
                    '使う場合（続けてデータから表示）
                    txtGotantou.Text = .GOTANTOU
                Else
                    '使わない場合
                    txtGotantou.Text = ""
                End If

                '納入先情報は一旦クリアー
                txtNounyuCd.Text = ""
                txtNounyuCd.Modified = False
                txtNounyuNm1.Text = ""
                txtNounyuNm2.Text = ""
                txtPostNo.Text = ""            '住所
                txtAdr1.Text = ""
                txtAdr2.Text = ""
                txtTelNo.Text = ""
                If FK01.gkinoURI_USE_NOUNYUSAKI Then
                    txtNounyuCd.Text = .NOUNYU_CD         '納入先
                    txtNounyuCd.Modified = False
                    txtNounyuNm1.Text = .NOUNYU_NM1
                    txtNounyuNm2.Text = .NOUNYU_NM2

                    If FK01.gkinoURI_USE_NOUNYUSAKIADR Then

                        txtPostNo.Text = .POST_NO              '住所
                        txtAdr1.Text = .ADR1
                        txtAdr2.Text = .ADR2
                        txtTelNo.Text = .TELNO
                    End If
                End If

                If FK01.gkinoURI_USE_TIKU Then
                    '使う場合（続けてデータから表示）
                    txtTikuCd.Text = .TIKU_CD
                    lblTikuNm.Text = .TIKU_NM
                Else
                    '使わない場合
                    txtTikuCd.Text = ""                '地区
                    lblTikuNm.Text = ""
                End If

                If FK01.gkinoURI_USE_TOKSKTNO Then
                    '使う場合（続けてデータから表示）
                    txtTokskTno.Text = .TOKSK_TNO
                Else
                    '使わない場合
                    txtTokskTno.Text = ""              '得意先ＴＥＬ
                End If

                If FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then
                    '使用
                    txtKenmei.Text = .KENMEI           '件名
                Else
                    '未使用（クリアー）
                    txtKenmei.Text = ""
                End If

                If FK01.gkinoURI_USE_TEKIYOU Then
                    '使用
                    txtTekiCd.Text = .TEKI_CD          '摘要
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = .TEKI_NM1
                    txtTekiNm2.Text = .TEKI_NM2
                Else
                    '未使用（クリアー）
                    txtTekiCd.Text = ""
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = ""
                    txtTekiNm2.Text = ""
                End If

                '現掛区分の再設定
                Call SetRadGenkakeFl(m_Target.GENKAKE_FL)

                'メモの表示
                If FK01.gkinoURI_USE_MEMO Then
                    'メモを使う場合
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
                lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                Call ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

                Select Case m_Target.GENKAKE_FL
                    Case FKDef.genmGenKakeFl.Cash
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "520")
                    Case Else
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "510")
                End Select

                If FK01.gkinoURI_USE_JYUNOMEISAI Then
                    With m_SpdInfo.Fld(2)
                        spd1_Main.Columns(.Retu).Visible = (m_Target.JDATA_NO <> 0)
                    End With
                End If

                '明細をスプレッドに表示
                lngRc = SetSpdFromList(m_UriNew.Bd, strErrMsg)
                ' A failure while filling the spread skips the totals and the final mode change.
                If lngRc <> 0 Then Exit Try

                '消費税計をクリア
                With txtZeiSum
                    .Value = 0
                    .Modified = False
                End With

                ' The tax total label and box visibility follow the same rules as in the copy
                ' routine.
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

                '合計の再計算
                If m_UriNew.DEN_NO = 999999999 Then

                    ' When the slip number is 999999999, the total label is the plain sum of
                    ' IKKATUZEI over the lines instead of the RefreshTotal result. For example,
                    ' lines of 100 and 200 show 300.
                    Dim decSum As Decimal = 0

                    For i = 0 To m_UriNew.Bd.Count - 1
                        decSum += m_UriNew.Bd(i).IKKATUZEI
                    Next i

                    Call SetNumericLabelText(lblGokeiKin, decSum, "")
                Else
                    'Ｄ－１１　売上入力　発生都度と同様
                    Call RefreshTotal(-1)
                End If

                '外税の場合、旧伝票の消費税行を消費税計に再セット
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse
                   m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                    ' Saved tax lines are restored only for tax-excluded handling and only when
                    ' some exist. This does not depend on a flag the way the copy routine does.
                    If m_TaxLineOldData.Count > 0 Then
                        With txtZeiSum
                            .Value = 0

                            For i = 0 To m_TaxLineOldData.Count - 1
                                .Value += CDec(m_TaxLineOldData(i).IKKATUZEI)

                                Call Uwagaki_TotalByZeirit(i)
                            Next i

                            .Modified = True
                        End With
                        ' The handler is called directly, as in the copy routine, so the rebuilt
                        ' sum is processed like a user entry.
                        Call txtZeiSum_Validating(txtZeiSum, Nothing)
                    End If
                End If

            End With

            ' The requested mode is set only after every step has succeeded. After an early exit
            ' the form stays in Edit_1 or Delete_1.
            Call SubChangeMode(PI_Mode)

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod().ReflectedType.ToString & vbCrLf _
            & objFrame.GetMethod().Name
        Finally
            Me.Enabled = True

            ' Show is called on every path, after a failure as well.
            Me.Show()

            Try
                If Not objActiveCtrl Is Nothing AndAlso objActiveCtrl.Enabled = True Then
                    objActiveCtrl.Focus()
                Else
                    '一番最初にフォーカスを設定するコントロールにフォーカスをセット
                    Call Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                objActiveCtrl = Nothing
            Catch ex As Exception

            End Try

            ' Any message collected from the check, a lookup or an exception is shown last.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Writes the IKKATUZEI of saved tax line PI_idx into the first g_TotalByZeirit entry with the
    ''' same KAZEI_CD and ZEIRIT. If no entry matches, or the list is empty, nothing changes.
    ''' </summary>
    Private Sub Uwagaki_TotalByZeirit(ByVal PI_idx As Integer)
        '税率別集計に旧伝票の一括税を上書き
        If g_TotalByZeirit.Count > 0 Then
            Dim aryDat As MDL_D11_Main.typTotalByZeirit
            aryDat = New MDL_D11_Main.typTotalByZeirit
            For i As Integer = 0 To g_TotalByZeirit.Count - 1
                aryDat = g_TotalByZeirit(i)
                ' ZEIRIT is compared as Decimal, so a saved rate of 10 matches an entry of 10.0.
                ' The element is changed in aryDat and stored back at index i.
                If aryDat.KAZEI_CD = m_TaxLineOldData(PI_idx).KAZEI_CD AndAlso aryDat.ZEIRIT = CDec(m_TaxLineOldData(PI_idx).ZEIRIT) Then
                    aryDat.IKKATUZEI = m_TaxLineOldData(PI_idx).IKKATUZEI
                    g_TotalByZeirit(i) = aryDat
                    Exit For
                End If
            Next i
        End If
    End Sub

End Class
