' Loads, checks and redisplays a production slip on this form across its add, edit and delete
' modes. SubModeQuickEdit_2 first clears the form through HensuuClear_On_DataInput. It then
' fetches the slip through ErrCheck_Edit_1, copies m_PrdNew into the header controls and grid, and
' switches to the requested mode. SubModeInit steps back from an input mode to its selection mode
' and picks where focus lands. ErrCheck_Add_1 and ErrCheck_Edit_1 return 0 on success and report
' failure through their ByRef focus control and message, leaving the caller to show them. The
' permission flags in m_GamenKyoka are set here from m_Kengen, date limits, the numbering range
' and lot counts, and SetSokudenCheck reads them afterwards.
Imports FKCOM
Imports FKCOM.Util
Partial Public Class FRM_D61_001 ' 生産伝票（指定）
    Inherits FRM_COM01_001

#Region " サブ：データ登録前リセット(修正・削除)（２重ボタン対策） "
    ''' <summary>
    ''' Opens slip PI_DataNo straight into edit or delete input mode without the user typing a slip
    ''' number. The mode is first set to Edit_1 or Delete_1 so that ErrCheck_Edit_1 runs under a
    ''' stage-1 mode, and only after every control is filled does it switch to PI_Mode. Any early
    ''' Exit Sub skips that switch and leaves the stage-1 mode, while Finally always re-enables,
    ''' shows and focuses the form and reports any message.
    ''' </summary>
    Private Sub SubModeQuickEdit_2(PI_DataNo As Integer, PI_Mode As MyMode)
        ' Collects the error text from ErrCheck_Edit_1, the grid load or the Catch block; Finally
        ' shows it only when it is non-empty.
        Dim strMyErrMsg As String = ""
        ' Set by ErrCheck_Edit_1 to the control at fault; Finally focuses it when it is enabled.
        Dim ctlFocus As Control = Nothing

        Try
            '==========================================
            ' 初期化
            '==========================================
            Me.Enabled = False

            ' 表示している引数の初期化
            HensuuClear_On_DataInput()

            ' 比較用(古い伝票)
            m_PrdOld.Initialize()

            ' 画面モード切替
            If PI_Mode = MyMode.Edit_2 Then
                ' Edit_2 maps to Edit_1, and every other mode, Delete_2 included, maps to
                ' Delete_1.
                SubChangeMode(MyMode.Edit_1) ' 修正
            Else
                SubChangeMode(MyMode.Delete_1) ' 削除
            End If

            ' 抽出条件(ただしチェックするのは下記のデータNoのみ)
            m_Target.DATA_NO = PI_DataNo

            '==========================================
            ' データ取得
            '==========================================
            Select Case PI_Mode

                ' In edit mode the permissions are cleared only when the user lacks edit rights;
                ' otherwise m_GamenKyoka keeps the values it got from Initialize in
                ' HensuuClear_On_DataInput, and ErrCheck_Edit_1 may narrow them further.
                Case MyMode.Edit_2       ' 修正(すぐ修正から来た場合 ※１重目)

                    ' 他者作成でデータは変更可の時
                    If m_Kengen.Edit = False Then
                        With m_GamenKyoka
                            .EditValue = False
                            .RowAdd = False
                            .RowIns = False
                            .RowDel = False
                            .RowMov = False
                            .DbKousin = False
                        End With
                    End If

                ' Delete mode never allows value or row edits; the update flag follows only the
                ' delete permission, and ErrCheck_Edit_1 can still turn it off for date, numbering
                ' or lot reasons.
                Case Else
                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowIns = False
                        .RowDel = False
                        .RowMov = False
                        .DbKousin = m_Kengen.Delete '#1349
                    End With

            End Select

            ' 生産1明細取得
            If ErrCheck_Edit_1(ctlFocus, strMyErrMsg, True) <> 0 Then Exit Sub

            '==========================================
            ' 伝票画面表示
            '==========================================
            ' DB ⇒ 画面表示

            With m_PrdNew

                ' From here m_PrdNew, filled from the stored slip by ErrCheck_Edit_1, is copied
                ' into the header controls; each Modified = False marks a value as loaded rather
                ' than typed by the user.
                lblKanseihinNm1.Text = .KANSEIHIN_NM1
                lblKanseihinNm2.Text = .KANSEIHIN_NM2

                ' 伝票日付
                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False

                ' 担当者用保存領域へ再コピー
                With m_Tanto
                    ' m_Tanto is refilled from the slip so that the staff shown is the one saved
                    ' with the slip, not whatever m_Tanto held before.
                    .TAN_CD = m_PrdNew.TAN_CD
                    .TAN_RM = m_PrdNew.TAN_RM
                    .BUKA_CD = m_PrdNew.BUKA_CD
                    .JIGYOU_CD = m_PrdNew.JIGYOU_CD
                    .JIGYOU_RM = m_PrdNew.JIGYOU_RM
                End With

                ' 担当者
                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim
                    '部課、事業所も表示
                    lblJigyouRm.Text = .JIGYOU_RM

                    ' The staff code is looked up again; on success m_Tanto is replaced by the
                    ' record the lookup leaves in FK02.gusrFK02_Tanto, and a negative result stops
                    ' loading with no message and before the mode switch.
                    If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                        Exit Sub
                    Else
                        m_Tanto = FK02.gusrFK02_Tanto
                    End If
                End With

                ' ラジオボタンセット

                SetRadPrdStateFl(m_Target.PRD_STATE)

                ' 訂正可能の場合 '#1245
                If m_PrdNew.KanseihinLotCnt = 0 Then

                    ' 完成品のロット完成数 = 0の時
                    radPrdState_Mi.Enabled = True
                    radPrdState_Start.Enabled = True
                    radPrdState_Finish.Enabled = True
                    pnlprdState.BackColor = FK01.gcolorFormBack

                Else

                    ' 完成品のロット完成数 > 0の時
                    radPrdState_Mi.Enabled = False
                    ' Once any finished-goods lot quantity exists (KanseihinLotCnt nonzero), all
                    ' three state radios are locked and the panel takes the locked colour; with a
                    ' count of 0 they stay selectable on the normal form background.
                    radPrdState_Start.Enabled = False
                    radPrdState_Finish.Enabled = False
                    pnlprdState.BackColor = CtlDef.lockedBackColor

                End If

                ' 予定日
                txtYoteiYmd.Text = .YOTEI_YMD
                txtYoteiYmd.Modified = False

                ' 開始日
                txtStartYmd.Text = .START_YMD
                txtStartYmd.Modified = False

                ' 完了日
                txtEndYmd.Text = .END_YMD
                txtEndYmd.Modified = False

                ' 倉庫
                txtSoukoCd.Text = .SOUKO_CD
                txtEndYmd.Modified = False
                lblSoukoRm.Text = .SOUKO_RM
                txtEndYmd.Modified = False

                ' ロットNo.
                '※訂正可能なロット行がない場合のみ修正可
                txtLotNo.Text = Trim(.LOT_NO)
                txtLotNo.Modified = False

                ' ロット管理の対象で、完成品のロット完成数 = 0の時のみ入力可
                If m_Kanseihin.LOT_FL = FKDef.genmLotFl.LOT And
                   (m_PrdNew.KanseihinLotCnt = 0) Then
                    ' The lot number is editable only for lot-managed finished goods with no lot
                    ' quantity yet; m_Kanseihin was set by the product lookup inside
                    ' ErrCheck_Edit_1.
                    txtLotNo.Enabled = True
                Else
                    txtLotNo.Enabled = False
                End If

                ' ロット連番
                If .LOT_RENBAN = 0 Then
                    ' A lot sequence of 0 is shown as a blank label rather than as "0".
                    lblLotRenban.Text = ""
                Else
                    lblLotRenban.Text = .LOT_RENBAN
                End If

                ' メモの保持
                m_Target.MEMO = m_PrdNew.MEMO

                ' The memo button tests the trimmed text, so a memo made only of spaces counts as
                ' no memo.
                If m_Target.MEMO.Trim = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If

                ' Shows the memo on one line: CR and LF each become a space, so "a" CR LF "b" is
                ' shown as "a  b" with two spaces.
                lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                '受注番号の表示
                If m_Target.JMEI_SEQ <> 0 Then
                    ' The order fields come from m_JyuMei, which ErrCheck_Edit_1 read from the
                    ' slip's order link; with a JMEI_SEQ of 0 both fields are cleared.
                    txtJyuNo_Hd.Text = m_JyuMei.Hd_JYU_NO '※ヘッダの番号を変える
                    lblJyuInfo.Text = Me.MakeSunpouMoji(m_JyuMei)
                Else
                    txtJyuNo_Hd.Text = ""
                    lblJyuInfo.Text = ""
                End If

                ' 寸法1～寸法4
                txtSunpou_1.Value = .SUNPOU_1
                txtSunpou_2.Value = .SUNPOU_2
                txtSunpou_3.Value = .SUNPOU_3
                txtSunpou_4.Value = .SUNPOU_4


                ' 寸法編集可能の場合 '#1245
                If .KanseihinLotCnt = 0 Then
                    ' Dimensions, like the unit weight below, can be edited only while
                    ' KanseihinLotCnt is 0.
                    txtSunpou_1.Enabled = True
                    txtSunpou_2.Enabled = True
                    txtSunpou_3.Enabled = True
                    txtSunpou_4.Enabled = True
                Else
                    txtSunpou_1.Enabled = False
                    txtSunpou_2.Enabled = False
                    txtSunpou_3.Enabled = False
                    txtSunpou_4.Enabled = False
                End If

                ' 指示数
                txtInsu.Value = .INSU
                txtInsu.Modified = False

                ' 単位重量
                txtTaniJur.Value = .TANI_JUR
                txtTaniJur.Modified = False
                If .KanseihinLotCnt = 0 Then '#1245
                    txtTaniJur.Enabled = True
                Else
                    txtTaniJur.Enabled = False
                End If

                ' 重量
                txtJur.Value = .JUR
                txtJur.Modified = False

                ' 金額・単価
                SetNumericLabelText(lblUkeireKin, .KIN, "")
                ' Amount and the per-count and per-weight unit prices are shown in labels, so they
                ' cannot be typed over on this screen.
                SetNumericLabelText(lblUkeireTanka_Insu, .SUR_TANKA, "")
                SetNumericLabelText(lblUkeireTanka_Jur, .JUR_TANKA, "")

                ' スプレッドの表示
                If SetSpdFromList(m_PrdNew.Bd, strMyErrMsg) <> 0 Then Exit Sub

                ' 部品構成情報の再集計
                RefreshTotal(-1)

            End With

            ' Reaching this line means the whole load succeeded; every earlier exit leaves the
            ' form in the stage-1 mode set at the start.
            SubChangeMode(PI_Mode)


        Catch ex As System.Exception
            ' Builds the message from the exception text plus the class and method of the current
            ' frame; Finally shows it.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMyErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name

        Finally

            ' Runs on every path, including early exits, because loading began by disabling the
            ' whole form.
            Me.Enabled = True
            MyBase.Show() ' この画面を最前面に表示する

            Try
                ' Focus goes to the flagged control if it is enabled, else to the next control in
                ' the header panel; the empty Catch keeps a focus failure from replacing the real
                ' message.
                If Not IsNothing(ctlFocus) AndAlso
                    ctlFocus.Enabled Then
                    ctlFocus.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As System.Exception
            End Try

            ' The message box comes last, after the form is enabled, in front and focused.
            If strMyErrMsg <> "" Then
                MessageBox.Show(strMyErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region " ｻﾌﾞ：モード【追加者】2(入力)【修正者】004(入力)【削除者】4(削除実行)を初期化 "
    ''' <summary>
    ''' Backs out of an input mode (Add_2, Edit_2 or Delete_2) to its selection mode, asking first
    ''' for add and edit when F5 is enabled. Any other mode leaves the form unchanged apart from the
    ''' focus step in Finally.
    ''' </summary>
    Private Sub SubModeInit()
        Dim strMyErrMsg As String = ""
        Dim ctlFocusMoto As Control = Nothing

        Try

            ' ２．データ入力
            Select Case m_Mode

                Case MyMode.Add_2   '追加
                    ' With F5 disabled the prompt is skipped and the form goes straight back; with
                    ' it enabled, any answer but Yes keeps the input, and Finally still runs with
                    ' no focus target, so focus moves to the next header control.
                    If Me.btnF5.Enabled AndAlso MessageBox.Show("入力内容を破棄し、完成品指定へ戻ります。よろしいですか？", C_GAMEN_NAME,
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                        Exit Sub
                    Else
                        SubChangeMode(MyMode.Add_1)

                        ' フォーカス移動
                        '「採番方法」が”入力”の場合は[伝票No.]、そうでない場合は[受注番号]へ
                        If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                            ' After returning to Add_1, focus goes to the slip number when
                            ' m_Saiban.SAIBANHOU says it is entered by hand, else to the order
                            ' number if it takes tab stops, else to the finished-goods code.
                            ctlFocusMoto = Me.txtDenNo
                        ElseIf txtJyuNo.TabStop Then
                            ctlFocusMoto = Me.txtJyuNo
                        Else
                            ctlFocusMoto = Me.txtKanseihinCd
                        End If
                    End If

                Case MyMode.Edit_2  '修正

                    ' メッセージ
                    If Me.btnF5.Enabled AndAlso MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME,
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                        Exit Sub
                    Else
                        SubChangeMode(MyMode.Edit_1)

                        ' コントロールフォーカス設定(伝票No)
                        ctlFocusMoto = txtDenNo

                        ' コントロール内容再取得
                        If m_bAutoDenpyoBox Then
                            ' When m_bAutoDenpyoBox is set, an F4 press is simulated through the
                            ' slip number box's KeyDown handler, the same path a real F4 key
                            ' takes.
                            Call txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                        End If
                    End If

                Case MyMode.Delete_2 '削除

                    ' Unlike add and edit, delete backs out without a confirmation prompt.
                    SubChangeMode(MyMode.Delete_1)

                    ' コントロールフォーカス設定(伝票No)
                    ctlFocusMoto = txtDenNo

                    ' コントロール内容再取得
                    If m_bAutoDenpyoBox Then
                        Call txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If

            End Select


        Catch ex As System.Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMyErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name

        Finally

            Try
                ' Same focus rule as SubModeQuickEdit_2: the chosen control if it is enabled,
                ' otherwise the next control in the header panel; focus errors are ignored.
                If Not IsNothing(ctlFocusMoto) AndAlso ctlFocusMoto.Enabled Then
                    ctlFocusMoto.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                ctlFocusMoto = Nothing
            Catch ex As System.Exception
            End Try

            If strMyErrMsg <> "" Then
                MessageBox.Show(strMyErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region " ｻﾌﾞ：フォームコントロールを初期化 "

    ''' <summary>
    ''' Resets the header panel, state panel, grid, and the slip, permission, totals and order
    ''' buffers before a slip is loaded or entered. Because m_GamenKyoka is reinitialised here,
    ''' callers must set permissions after this call, as SubModeQuickEdit_2 does.
    ''' </summary>
    Private Sub HensuuClear_On_DataInput()
        Dim strMyErrMsg As String = ""

        Try
            ' ヘッダ部の項目初期化
            SetChildCtrlEnabled(pnlHd, True)
            ChangeEnabled_Panel(pnlprdState, True)
            Me.InitChildCtrlModified(pnlHd, pnlBd_Total)

            ' グリッドの項目を初期化
            m_curRow = -1   ' 現在の行位置初期化
            m_curCol = -1   ' 現在の列位置初期化
            ' Any open cell editor is hidden and dropped before the rows are removed, and the row
            ' and column markers of -1 mean no cell is current.
            If m_curEditor IsNot Nothing Then
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If
            spd1_Main.RowCount = 0

            ' ヘッダーデータ
            m_GamenKyoka.Initialize()
            m_PrdNew.Initialize()

            ' 部品構成情報
            m_BdTotal.Initialize()

            ' 受注データ
            m_JyuMei.Initialize()
            FK03JyuMei.EndSansyo()

        Catch ex As System.Exception
            ' An exception here is shown at once, because this routine has no caller-side message
            ' to hand it to.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMyErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name

        Finally
            If strMyErrMsg <> "" Then
                MessageBox.Show(strMyErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region " 関数:エラーチェック - 追加(生産1明細入力時) "
    ''' <summary>追加時のエラーチェックを行う</summary>
    ''' <returns>int 0:exit False  0以外:exit True</returns>

    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ' Checks the first add step: the hand-typed slip number, the order line or finished-goods
        ' code, the product record and its parts list. Along the way it fills m_JyuMei,
        ' m_Kanseihin and m_PrdNew.Bd.
        Const FUNCTION_NAME As String = "Private Function ErrCheck_Add_1 As Integer"
        ' Starts at -255 so that every Exit Function before the final assignment, and any caught
        ' exception, returns failure; only a full pass reaches 0.
        ErrCheck_Add_1 = -255
        Dim intRtn As Integer
        ' Receives the result of the duplicate slip-number search; only the return code is used.
        Dim tblDenpyo As New List(Of CLS_D61_Prd.gtypPrdHd)

        Try

            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '伝票日付の設定確認は1明細確定時に判定する。

            ' 伝票No.
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' A blank slip number stops the check only when numbers are entered by hand.
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。" '★
                    Exit Function
                Else
                    ' From and To are both set to the typed number, so the search covers just that
                    ' one slip number.
                    With m_clsPrd.m_Joken
                        .Initialize()
                        .DenNo_Fr = txtDenNo.Text
                        .DenNo_To = txtDenNo.Text
                    End With
                    intRtn = m_clsPrd.GetDenpyoLst(tblDenpyo, PO_ErrMsg, True)
                    ' Com01Def.RtnCode.RTN_INV here means no slip with this number, which is the normal case.
                    If intRtn = Com01Def.RtnCode.RTN_INV Then
                        '該当伝票なし
                    ElseIf intRtn = 0 Then
                        ' An existing number only warns, and the default button is No, so Enter
                        ' refuses; refusing returns focus to the slip number with an empty
                        ' message, while Yes carries on.
                        If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbCrLf &
                                           "この伝票Noで新規伝票の作成を続行しますか？", C_GAMEN_NAME,
                                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                            '続行
                        Else
                            PO_FocusCtl = txtDenNo
                            Exit Function
                        End If
                    Else
                        ' Any other return is a failure, and PO_ErrMsg keeps whatever GetDenpyoLst
                        ' put there.
                        Exit Function
                    End If
                End If
            End If

            '完成品コードを設定する
            If m_Target.JDATA_NO = 0 Then
                ' With no order link (JDATA_NO of 0), the finished-goods code must be typed, and
                ' then the slip and start dates are reset to the default slip date.
                If txtKanseihinCd.Text = "" Then
                    PO_FocusCtl = txtKanseihinCd
                    PO_ErrMsg = "完成品コードを入力して下さい。" '★この属性項目にて伝票日付の補完を行う
                    Exit Function
                Else
                    '伝票日付・開始日
                    ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False, False) 'デフォルトの伝票日付
                End If
            Else
                '受注明細をセットする
                intRtn = Read_D07_JYU_BD(m_Target.JDATA_NO, m_Target.JMEI_SEQ, m_JyuMei, PO_ErrMsg)
                ' With an order link the order line is read; a deleted line gets a fixed message,
                ' other failures keep the reader's message, and focus goes to the order number in
                ' both cases.
                If intRtn <> 0 Then
                    PO_FocusCtl = txtJyuNo
                    If intRtn = Com01Def.RtnCode.RTN_INV Then
                        PO_ErrMsg = "指定された受注明細は既に削除されています。"
                    End If
                    Exit Function
                End If
                '完成品コードをセット
                With m_JyuMei
                    ' The order's product code becomes the finished-goods code and is marked
                    ' unmodified, so it counts as loaded.
                    txtKanseihinCd.Text = .HIN_CD
                    txtKanseihinCd.Modified() = False
                End With
                '伝票日付
                ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False, False) '商品区分、商品分類を考慮しない暫定デフォルトの伝票日付
            End If

            'この完成品商品の存在をチェック
            intRtn = FK02.FK02_Search_Hin(txtKanseihinCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 2, -1, 0, 0)
            ' Both paths check the finished-goods code against the product master. RTN_INV clears
            ' the code and points at the order number with a message; other non-zero results exit
            ' with PO_ErrMsg unchanged.
            If intRtn <> 0 Then
                PO_FocusCtl = txtKanseihinCd
                If intRtn = Com01Def.RtnCode.RTN_INV Then
                    txtKanseihinCd.Text = ""
                    PO_FocusCtl = txtJyuNo
                    PO_ErrMsg = "対象の受注明細の商品コードは完成品として登録されていません。" '受注の商品は登録されていない可能性もある
                    Exit Function
                Else
                    Exit Function
                End If
            End If
            ' On success the product record is taken from FK02.gusrFK02_Hin, which later steps
            ' read, for example for the lot check when the slip is shown.
            m_Kanseihin = FK02.gusrFK02_Hin

            '部品構成の存在をチェック,セット
            Dim dblTemp_Insu As Decimal
            ' The quantity used to build the parts list is the order quantity, or 1 when
            ' m_JyuMei.INSU is 0; an order for 5 passes 5, and no order passes 1.
            If m_JyuMei.INSU = 0 Then '受注なしの場合
                dblTemp_Insu = 1.0#
            Else
                dblTemp_Insu = m_JyuMei.INSU
            End If
            ' Only a negative result fails here, so positive returns from Read_M52_HIN_Buzai still
            ' let the check reach 0.
            intRtn = Read_M52_HIN_Buzai(txtKanseihinCd.Text, m_Target.JDATA_NO, txtJyuNo.Text, m_Target.JMEI_SEQ, dblTemp_Insu, m_PrdNew.Bd, PO_ErrMsg)
            If intRtn < 0 Then
                Exit Function
            End If

            ErrCheck_Add_1 = 0

        Catch ex As System.Exception
            ' The -255 result is kept, and the exception text with its class and method name goes
            ' to PO_ErrMsg for the caller to show.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try

    End Function

#End Region

#Region " 関数:エラーチェック - 修正(生産1明細入力時) "

    ''' <summary>
    ''' Loads slip m_Target.DATA_NO into m_PrdOld and sets m_PrdNew from its Clone. It then fills
    ''' the order and product data and narrows m_GamenKyoka by permission, date limits, numbering
    ''' range and lot count. Limit breaches only warn and clear flags, and they still return 0, so
    ''' the slip is shown but cannot be saved. With PI_IsQuickEdit the blank slip-number check is
    ''' skipped, and the loaded slip number is written back to the screen.
    ''' </summary>
    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String, Optional PI_IsQuickEdit As Boolean = False) As Integer
        Const FUNCTION_NAME As String = "Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String, Optional PI_IsQuickEdit As Boolean = False) As Integer"
        ' Starts at -255 so that every early exit and any exception reports failure.
        ErrCheck_Edit_1 = -255
        Dim intRtn As Integer

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            ' 伝票No.
            If PI_IsQuickEdit = False AndAlso txtDenNo.Text = "" Then
                PO_FocusCtl = txtDenNo
                PO_ErrMsg = "伝票Noを入力して下さい。" '★
                Exit Function
            End If

            '生産データ1件取得
            intRtn = m_clsPrd.GetOneDenpyo(m_Target.DATA_NO, m_PrdOld, PO_ErrMsg, False, Nothing, Nothing)
            ' A missing slip gets a message naming the data number in quick edit, or a not-found
            ' message for a typed number; other failures keep GetOneDenpyo's message.
            If intRtn <> 0 Then
                PO_FocusCtl = txtDenNo
                If intRtn = Com01Def.RtnCode.RTN_INV Then
                    If PI_IsQuickEdit Then
                        PO_ErrMsg = "指定された生産伝票は既に削除されています。" _
                                    & vbCrLf & "（生産データヘッダ　データNo[" & m_Target.DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された伝票Noは存在しません。" '★
                    End If
                End If
                Exit Function
            End If

            If PI_IsQuickEdit Then
                '戻り時に再表示しない画面メンバのみ再表示
                txtDenNo.Text = m_PrdOld.DEN_NO
                txtDenNo.Modified() = False
            End If

            ' m_PrdOld stays as the stored slip for comparison, and m_PrdNew, taken from its
            ' Clone, is what the screen is filled from.
            m_PrdNew = m_PrdOld.Clone

            ' 抽出条件をセット
            With m_Target
                ' m_Target takes the slip's order link, state and memo, so the order read below
                ' and the state radios in SubModeQuickEdit_2 use the slip's values.
                .JDATA_NO = m_PrdNew.JDATA_NO
                .JMEI_SEQ = m_PrdNew.JMEI_SEQ
                .PRD_STATE = m_PrdNew.PRD_STATE
                .MEMO = m_PrdNew.MEMO
            End With

            ' 入力項目初期表示
            With m_PrdNew

                ' タブ
                txtJyuNo.Text = .JYU_NO
                txtJyuNo.Modified() = False
                txtKanseihinCd.Text = .KANSEIHIN_CD
                txtKanseihinCd.Modified() = False
                lblKanseihinNm1.Text = .KANSEIHIN_NM1
                lblKanseihinNm2.Text = .KANSEIHIN_NM2

                'この生産伝票の完成品商品の存在をチェック
                intRtn = FK02.FK02_Search_Hin(txtKanseihinCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 2, -1, 0, 0)
                ' A slip whose finished-goods product is no longer in the master is a system
                ' error; other non-zero lookups exit with PO_ErrMsg as it stands and PO_FocusCtl
                ' left Nothing.
                If intRtn <> 0 Then
                    If intRtn = Com01Def.RtnCode.RTN_INV Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                    "完成品の商品マスタが削除されています。"
                    End If
                    Exit Function
                End If
                m_Kanseihin = FK02.gusrFK02_Hin

                ' 受注明細の取得
                If m_Target.JDATA_NO <> 0 Then
                    ' The order line is read only for slips linked to an order, and any failure
                    ' replaces the reader's message with a fixed one.
                    m_JyuMei.Initialize()
                    intRtn = Read_D07_JYU_BD(m_Target.JDATA_NO, m_Target.JMEI_SEQ, m_JyuMei, PO_ErrMsg)
                    If intRtn <> 0 Then
                        PO_ErrMsg = "受注明細の取得に失敗しました" '★
                        Exit Function
                    End If
                End If

                ' 伝票日付
                ResetKjnDate(m_PrdNew.DEN_YMD, m_PrdNew.START_YMD, False, False)

            End With

            ' 操作ログ出力
            FK01.FK01_WriteOpeLog("表示", "生産No: " & txtDenNo.Text & ", " &
                                          "完成品コード: " & txtKanseihinCd.Text & ", " &
                                          "伝票日付: " & m_PrdNew.DEN_YMD)

            ' Becomes True when the slip's data number falls outside the numbering range from
            ' m_Saiban.
            Dim blnTemp As Boolean

            Select Case m_Mode

                Case MyMode.Edit_1, MyMode.Edit_2
                    ' The edit-mode limit checks run only for users with edit rights.
                    If m_Kengen.Edit Then

                        ' A blank limit skips its check; a slip dated before the minimum loses
                        ' every edit and update flag and the user is told, but the function still
                        ' succeeds.
                        If Trim(gunyINP_MIN_YMD) <> "" AndAlso
                            gunyINP_MIN_YMD > m_PrdNew.DEN_YMD Then '訂正可能年月日自判定
                            With m_GamenKyoka
                                .EditValue = False
                                .RowAdd = False
                                .RowIns = False
                                .RowDel = False
                                .RowMov = False
                                .DbKousin = False
                            End With
                            ' In quick edit the form may not be shown yet, so it is shown first so
                            ' that the message box has the form behind it.
                            If PI_IsQuickEdit Then '画面表示前に行われた場合
                                MyBase.Show() '少しダサいが。
                            End If
                            MessageBox.Show("指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。", C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        If Trim(gunyINP_MAX_YMD) <> "" AndAlso
                            m_PrdNew.DEN_YMD > gunyINP_MAX_YMD Then '訂正可能年月日至判定
                            With m_GamenKyoka
                                .EditValue = False
                                .RowAdd = False
                                .RowIns = False
                                .RowDel = False
                                .RowMov = False
                                .DbKousin = False
                            End With
                            If PI_IsQuickEdit Then '画面表示前に行われた場合
                                MyBase.Show() '少しダサいが。
                            End If
                            MessageBox.Show("指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。", C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        '生産データNo.
                        blnTemp = False
                        ' With MAX_NO nonzero, the data number must lie within MIN_NO to MAX_NO,
                        ' so a range of 1000 to 1999 rejects 2000; with MAX_NO of 0 there is no
                        ' upper bound and only MIN_NO applies.
                        If m_Saiban.MAX_NO <> 0 Then
                            If m_Saiban.MIN_NO > m_PrdNew.DATA_NO OrElse m_PrdNew.DATA_NO > m_Saiban.MAX_NO Then
                                blnTemp = True
                            End If
                        Else
                            If m_Saiban.MIN_NO > m_PrdNew.DATA_NO Then
                                blnTemp = True
                            End If
                        End If

                        If blnTemp Then
                            With m_GamenKyoka
                                .EditValue = False
                                .RowAdd = False
                                .RowIns = False
                                .RowDel = False
                                .RowMov = False
                                .DbKousin = False
                            End With
                            If PI_IsQuickEdit Then '画面表示前に行われた場合
                                MyBase.Show() '少しダサいが。
                            End If
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" & vbCrLf &
                                            vbCrLf &
                                            "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf &
                                            "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                    End If

                ' The delete path, taken for any mode other than Edit_1 or Edit_2, repeats the
                ' date and numbering checks, but it clears only DbKousin and runs whether or not
                ' the user has delete rights.
                Case Else
                    If Trim(gunyINP_MIN_YMD) <> "" AndAlso
                        gunyINP_MIN_YMD > m_PrdNew.DEN_YMD Then '削除可能年月日自判定
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。", C_GAMEN_NAME,
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    If Trim(gunyINP_MAX_YMD) <> "" AndAlso
                        m_PrdNew.DEN_YMD > gunyINP_MAX_YMD Then '削除可能年月日至判定
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。", C_GAMEN_NAME,
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    '生産データNo.
                    blnTemp = False
                    If m_Saiban.MAX_NO <> 0 Then
                        If m_Saiban.MIN_NO > m_PrdNew.DATA_NO OrElse m_PrdNew.DATA_NO > m_Saiban.MAX_NO Then
                            blnTemp = True
                        End If
                    Else
                        If m_Saiban.MIN_NO > m_PrdNew.DATA_NO Then
                            blnTemp = True
                        End If
                    End If

                    If blnTemp Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" & vbCrLf &
                                        vbCrLf &
                                        "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf &
                                        "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME,
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    '出庫データが含まれている生産明細があれば削除はできない。
                    'この判定をする時には、m_PrdNew.KanseihinLotCnt がセット済みでなければならない。
                    If m_PrdNew.KanseihinLotCnt Then
                        ' A nonzero KanseihinLotCnt, used here as a Boolean, also clears DbKousin
                        ' and warns the user.
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("出庫済みのロット商品の明細が含まれているため、この仕入伝票を削除することはできません。" _
                                            , C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
            End Select

            ' Reached even when limits blocked changes: 0 means the slip was loaded, not that it
            ' may be saved.
            ErrCheck_Edit_1 = 0

        Catch ex As System.Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name

        End Try

    End Function

#End Region

#Region " 関数:速伝モードの場合各コントロールを顕在化 "

    ''' <summary>
    ''' The checkbox is first hidden, disabled and cleared, so it appears only in Add_2 or Edit_2
    ''' when values are editable and the user holds the permission in m_nKyokaKbn_NhnLst. Call it
    ''' only after m_GamenKyoka has its final values.
    ''' </summary>
    Private Sub SetSokudenCheck(PI_Mode As MyMode)
        Dim strMyErrMsg As String = ""

        Try

            With Me.chkSokuden_PrdSiji
                .Enabled = False
                .Visible = False
                .Checked = False
            End With

            If PI_Mode = MyMode.Add_2 OrElse
                PI_Mode = MyMode.Edit_2 Then

                If m_GamenKyoka.EditValue Then

                    ' 生産指示
                    If FK01.FK01_Kengen_CanUse(m_nKyokaKbn_NhnLst) Then
                        With Me.chkSokuden_PrdSiji
                            .Enabled = True
                            .Visible = True
                            .Checked = False
                        End With
                    End If

                End If

            End If

        Catch ex As System.Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMyErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name

        Finally
            If strMyErrMsg <> "" Then
                MessageBox.Show(strMyErrMsg, C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

End Class
