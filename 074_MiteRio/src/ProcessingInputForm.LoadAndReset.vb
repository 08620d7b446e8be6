' Loads a stored processing slip into the screen for editing or deletion, steps back from an input
' stage to its selection stage, clears the work data and the stock entry fields, and validates
' header input before a new slip is created. LoadSlipForEdit first calls HensuuClear_On_DataInput
' and switches to the selection-stage mode. It then runs ErrCheck_Edit_1 and copies m_MacNew into
' the header controls, the spread and the five-slot stock list m_ZaiInfoLst, and only then applies
' the requested mode. Form fields such as m_MacNew, m_Target, m_Tanto, m_GamenKyoka and
' m_ZaiInfoLst carry data between these methods. Each method catches its own exceptions and shows
' a message box instead of rethrowing.
Option Strict On
Option Explicit On

Imports FarPoint
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors


Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001


#Region "共通処理"
    ''' <summary>
    ''' モード => 登録編集
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadSlipForEdit(PI_DataNo As Integer, PI_Mode As MyMode)
        ' Edit2 and QuickEditWithAutoUnload load the slip for editing, and any other mode loads it
        ' for deletion. bAllSetOK turns True only when every step reaches the end. The Finally
        ' block uses it to choose between showing the loaded screen and falling back to InitErr
        ' mode with focus on F12.
        Dim strErrMsg As String = ""
        Dim objFocus As Control = Nothing
        Dim Ret As Integer
        Dim bAllSetOK As Boolean = False
        Dim i As Integer
        Dim j As Integer

        Try
            ' Input stays blocked while controls are repopulated, and both Finally branches enable
            ' the form again.
            Me.Enabled = False      'コントロール操作を抑止する

            ' The clear runs first so that the spread, permissions, m_MacNew and the stock slots
            ' keep nothing from a previously loaded slip.
            Call HensuuClear_On_DataInput() 'ﾃﾞｰﾀを使う変数を初期化

            Call m_MacOld.Initialize()  'ワークを初期化

            ' The form is put in the selection stage (Edit_1 or Delete_1) before the check runs.
            ' The requested mode is applied only at the end, once all data is on screen.
            Select Case PI_Mode
                Case MyMode.Edit2, MyMode.QuickEditWithAutoUnload
                    Call SubChangeMode(MyMode.Edit_1)
                Case Else   'MyMode.Delete_2
                    Call SubChangeMode(MyMode.Delete_1)
            End Select
            m_Target.DATA_NO = PI_DataNo    '処理対象No
            '権限チェック
            Select Case PI_Mode
                Case MyMode.Edit2, MyMode.QuickEditWithAutoUnload
                    If m_Kengen.Edit = False Then
                        With m_GamenKyoka
                            .EditValue = False
                            .RowAdd = False
                            .RowDel = False
                            .RowMov = False
                            .DbKousin = False
                        End With
                    End If
                Case Else   'MyMode.Delete_2
                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowDel = False
                        .RowMov = False
                        .DbKousin = m_Kengen.Delete
                    End With
            End Select

            If Me.Visible = False Then Me.Show()
            ' A nonzero result exits with bAllSetOK still False, so Finally switches to InitErr
            ' and shows strErrMsg if the check set one.
            Ret = ErrCheck_Edit_1(objFocus, strErrMsg, True)
            If Ret <> 0 Then
                Exit Sub
            End If

            With m_MacNew
                '
                ' ヘッダー部に値をセットする
                '
                Me.DeliveryDateLabel.Text = .JYU_NOUKI_YMD
                Me.CustomerNameLabel.Text = .JYU_TOKSK_NM

                '   スクラップ金額から原価を減算する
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

                '   スクラップ仮受領時に仮原価をプラスする
                If .SCRAPJUR_GENKA_PLUS = 1 Then
                    Me.chkScrapJurGenkaPlus.Checked = True
                Else
                    Me.chkScrapJurGenkaPlus.Checked = False
                End If

                m_Target.KAKOU_FL = .KAKOU_FL
                Call SetRadKakouFl(m_Target.KAKOU_FL)
                Call SetRadZaiSyuFl(.ZAI_SYU_FL)

                '   伝票日付
                txtDenYmd.Text = .DEN_YMD
                ' Modified is reset after each assignment so that the loaded values do not count
                ' as user changes.
                txtDenYmd.Modified = False
                '   納期日付
                DeliveryDateBox.Text = .NOUKI_YMD
                DeliveryDateBox.Modified = False
                '   完了日付
                txtFinYmd.Text = .KANRYO_YMD
                txtFinYmd.Modified = False
                '   加工種
                txtKakouSyuCd.Text = m_MacNew.KAKOUSYU_CD
                ProcessTypeNameLabel.Text = m_MacNew.KAKOUSYU_NM

                '   担当者

                With m_Tanto
                    ' The person fields are first filled from the slip so that the code can be
                    ' looked up. The lookup result then replaces m_Tanto as a whole and refreshes
                    ' the labels, so the labels end up showing the master's names rather than
                    ' those saved on the slip.
                    .TAN_CD = m_MacNew.TAN_CD
                    .TAN_RM = m_MacNew.TAN_RM
                    .BUKA_CD = m_MacNew.BUKA_CD
                    .JIGYOU_CD = m_MacNew.JIGYOU_CD
                    .JIGYOU_RM = m_MacNew.JIGYOU_RM
                End With
                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False

                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With

                ' A negative lookup result aborts the load with strErrMsg still empty. The form
                ' ends in InitErr mode and this method shows no message box.
                If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                    Exit Sub

                End If

                m_Tanto = FK02.gusrFK02_Tanto

                With m_Tanto
                    lblTanRm.Text = .TAN_RM.Trim
                    lblJigyouRm.Text = .JIGYOU_RM
                End With

                '   ご担当
                If FK01.gkinoSIR_USE_GOTANTOU Then
                    ' The contact field is filled only when the system option is on; otherwise it
                    ' is blanked even if the slip holds a value.
                    txtGotantou.Text = .GOTANTOU
                Else
                    txtGotantou.Text = ""
                End If

                '   納入先
                txtNounyuCd.Text = .NOUNYU_CD
                txtNounyuCd.Modified = False
                txtNounyuNm1.Text = .NOUNYU_NM1
                txtNounyuNm2.Text = .NOUNYU_NM2
            End With

            Call btnSyosai_Click(Nothing, Nothing, False)    '詳細ボタンアクション

            ' Detail lines go into the spread, and a nonzero return aborts into InitErr mode and
            ' shows strErrMsg.
            Ret = SetSpdFromList(m_MacNew.DetailLines, strErrMsg)
            If Ret <> 0 Then
                Exit Sub
            End If

            '在庫情報をワーク変数に反映
            For i = 0 To m_MacNew.StockLines.Count - 1
                ' Each saved stock line replaces the slot in m_ZaiInfoLst that has the same
                ' MEI_SEQ. A line whose MEI_SEQ matches no slot is ignored, and a slot with no
                ' saved line keeps the placeholder made by the clear step. Example: a saved line
                ' with MEI_SEQ 3 overwrites index 2, which was created with MEI_SEQ 3, while a
                ' line with MEI_SEQ 7 is dropped. _currentStockLine is a form field, so it still
                ' holds the last stock line after the loop.
                _currentStockLine = m_MacNew.StockLines(i)
                For j = 0 To m_ZaiInfoLst.Count - 1
                    If m_ZaiInfoLst(j).MEI_SEQ = _currentStockLine.MEI_SEQ Then
                        m_ZaiInfoLst(j) = _currentStockLine
                    End If
                Next
            Next

            '画面に反映
            Call SetZaiField_to_ZaiInfoList(-1)

            '合計行,フッダー部の合計を再計算
            Call RefreshTotal(-1)
            ' These values are written after the total recalculation, so the slip's stored scrap
            ' receipt total and scrap costs are the last ones set. The scrap costs are set again
            ' even when the scrap flag was off and the header step had zeroed them.
            Call SetNumericLabelText(Me.lblTotal_ScrapJur, m_MacNew.SCRAP_JUR, FK01.gstrFmtJurSyosuDisp)

            Me.txtScrapGentanka.Value = m_MacNew.SCRAP_GENTANKA
            Me.txtScrapGenka.Value = m_MacNew.SCRAP_GENKA

            ' The requested mode is applied only here, after every field is populated.
            Call SubChangeMode(PI_Mode)

            bAllSetOK = True
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this form type and
            ' method rather than the place the exception was raised.
            Dim sf As StackFrame = New StackTrace().GetFrame(0) '0で自分の行番号、1で呼び出し元...
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() _
                        & vbCrLf & sf.GetMethod.Name
        Finally
            ' On success, focus goes to the control chosen by the check if it is enabled,
            ' otherwise to the next focusable control in the header panel. Errors while focusing
            ' are swallowed.
            If bAllSetOK = True Then
                Me.Enabled = True      'コントロール操作を有効にする
                Me.Show()
                Try
                    If objFocus IsNot Nothing AndAlso objFocus.Enabled = True Then
                        objFocus.Focus()
                    Else
                        Call Com09.SetFocusToNextControl(Me, Me.pnlHd, True, True, True)
                    End If
                    objFocus = Nothing
                Catch ex As Exception
                End Try
            Else
                ' On failure, the form is set to InitErr mode, enabled again and focused on F12. A
                ' message appears only if one was collected, so a failure that leaves strErrMsg
                ' empty ends silently.
                Call SubChangeMode(MyMode.InitErr)
                Me.Enabled = True      'コントロール操作を有効にする
                Me.Show()
                Try
                    btnF12.Focus()
                Catch ex As Exception
                End Try
                If Me.Visible = False Then Me.Show()

                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub


    ''' <summary>
    ''' 入力中のモードから指定モードへ戻る
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeInit()
        ' Steps back one stage: Add2 goes to Add_1, Edit2 to Edit_1 and Delete_2 to Delete_1, and
        ' any other mode changes nothing. In Add2 and Edit2, when F5 is enabled, the user must
        ' answer Yes to discard the input. Exit Sub on any other answer still runs Finally, and
        ' because objFocus is Nothing there, focus moves to the next header control.
        Dim strErrMsg As String = ""
        Dim objFocus As Control = Nothing

        Try

            Select Case m_Mode
                Case MyMode.Add2
                    If btnF5.Enabled Then   '入力内容を破棄しますか？
                        If MessageBox.Show("入力内容を破棄し、加工先指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
                    End If
                    Call SubChangeMode(MyMode.Add_1)
                    objFocus = m_InitFocus

                Case MyMode.Edit2
                    If btnF5.Enabled Then   '入力内容を破棄しますか？
                        If MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
                    End If
                    Call SubChangeMode(MyMode.Edit_1)
                    objFocus = txtDenNo
                    '自動F4処理
                    If m_bAutoDenpyoBox = True Then
                        Call txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If
                Case MyMode.Delete_2
                    Call SubChangeMode(MyMode.Delete_1)
                    objFocus = txtDenNo
                    If m_bAutoDenpyoBox = True Then
                        Call txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If

            End Select

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0) '0で自分の行番号、1で呼び出し元...
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() _
                        & vbCrLf & sf.GetMethod.Name

        Finally
            Try
                If objFocus IsNot Nothing AndAlso objFocus.Enabled = True Then
                    objFocus.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, Me.pnlHd, True, True, True)
                End If
                objFocus = Nothing
            Catch ex As Exception

            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' データ入力用の変数と画面を初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HensuuClear_On_DataInput()
        ' Re-enables the header and radio panels and marks them unmodified, drops any in-cell
        ' editor, empties the spread, and reinitializes the shared work data. It then refills
        ' m_ZaiInfoLst with five placeholder stock slots and pushes them to the screen.
        Dim strErrMsg As String = ""
        Try
            Dim typMac As CLS_D65_Mac.gtypMacZai

            Call SetChildCtrlEnabled(Me.pnlHd, True)
            Call ChangeEnabled_Panel(Me.KakouFlPanel, True)
            Call ChangeEnabled_Panel(Me.InventoryTypePanel, True)
            Call InitChildCtrlModified(New Control() {Me.pnlHd, Me.pnlBd_Total})

            ' The value -1 means no current cell. The in-place editor is hidden and released so
            ' that it does not remain over the emptied spread.
            m_curRow = -1   '現在行
            m_curCol = -1   '現在列番号
            If m_curEditor IsNot Nothing Then   '現在入力中コントロール
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If

            spd1_Main.RowCount = 0    '明細行数初期化

            m_GamenKyoka.Initialize()
            m_MacNew.Initialize()
            m_MacOldZai.Clear()
            m_BdTotal.Initialize()     '合計行に表示する項目
            m_ZaiInfoLst.Clear()

            '体裁上編集できないので配列に初期値を与えておく
            typMac = New CLS_D65_Mac.gtypMacZai
            typMac.Initialize()

            For sEdaban As Integer = 0 To 4
                typMac.MEI_SEQ = sEdaban + 1
                typMac.LINE_NO = sEdaban + 1
                m_ZaiInfoLst.Add(typMac)
            Next

            '画面に反映
            Call SetZaiField_to_ZaiInfoList(-1)


        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0) '0で自分の行番号、1で呼び出し元...
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() _
                        & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 在庫情報の入力欄をクリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ZaiFieldClear_On_DataInput()
        ' Resets all five rows of stock entry controls: numeric fields to 0, text fields to empty,
        ' and the cost unit price category to "P". Only the controls change; m_ZaiInfoLst is left
        ' as it is.
        Dim strErrMsg As String = ""
        Try

            '変数クリア

            Me.txtZai_Gno_1.Value = 0
            Me.txtZai_Gno_2.Value = 0
            Me.txtZai_Gno_3.Value = 0
            Me.txtZai_Gno_4.Value = 0
            Me.txtZai_Gno_5.Value = 0

            Me.txtZai_LotNo_1.Text = ""
            Me.txtZai_LotNo_2.Text = ""
            Me.txtZai_LotNo_3.Text = ""
            Me.txtZai_LotNo_4.Text = ""
            Me.txtZai_LotNo_5.Text = ""
            Me.txtZai_LotRenban_1.Text = ""
            Me.txtZai_LotRenban_2.Text = ""
            Me.txtZai_LotRenban_3.Text = ""
            Me.txtZai_LotRenban_4.Text = ""
            Me.txtZai_LotRenban_5.Text = ""

            Me.txtZai_HinCd_1.Text = ""
            Me.txtZai_HinCd_2.Text = ""
            Me.txtZai_HinCd_3.Text = ""
            Me.txtZai_HinCd_4.Text = ""
            Me.txtZai_HinCd_5.Text = ""

            Me.txtZai_HinNm_1.Text = ""
            Me.txtZai_HinNm_2.Text = ""
            Me.txtZai_HinNm_3.Text = ""
            Me.txtZai_HinNm_4.Text = ""
            Me.txtZai_HinNm_5.Text = ""

            Me.txtZai_Kikaku_1.Text = ""
            Me.SpecificationSecond.Text = ""
            Me.SpecificationThird.Text = ""
            Me.txtZai_Kikaku_4.Text = ""
            Me.SpecificationBox.Text = ""

            Me.txtZai_Sunpou1_1.Value = 0
            Me.txtZai_Sunpou1_2.Value = 0
            Me.txtZai_Sunpou1_3.Value = 0
            Me.txtZai_Sunpou1_4.Value = 0
            Me.txtZai_Sunpou1_5.Value = 0
            Me.txtZai_Sunpou2_1.Value = 0
            Me.txtZai_Sunpou2_2.Value = 0
            Me.txtZai_Sunpou2_3.Value = 0
            Me.txtZai_Sunpou2_4.Value = 0
            Me.txtZai_Sunpou2_5.Value = 0
            Me.txtZai_Sunpou4_1.Value = 0
            Me.txtZai_Sunpou4_2.Value = 0
            Me.txtZai_Sunpou4_3.Value = 0
            Me.txtZai_Sunpou4_4.Value = 0
            Me.txtZai_Sunpou4_5.Value = 0

            Me.txtZai_Insu_1.Value = 0
            Me.txtZai_Insu_2.Value = 0
            Me.txtZai_Insu_3.Value = 0
            Me.txtZai_Insu_4.Value = 0
            Me.txtZai_Insu_5.Value = 0

            Me.txtZai_Jur_1.Value = 0
            Me.txtZai_Jur_2.Value = 0
            Me.txtZai_Jur_3.Value = 0
            Me.txtZai_Jur_4.Value = 0
            Me.txtZai_Jur_5.Value = 0

            ' The cost unit price category is reset to "P" rather than to an empty string like the
            ' other text fields.
            Me.txtZai_GtankaKbn_1.Text = "P"
            Me.txtZai_GtankaKbn_2.Text = "P"
            Me.txtZai_GtankaKbn_3.Text = "P"
            Me.txtZai_GtankaKbn_4.Text = "P"
            Me.txtZai_GtankaKbn_5.Text = "P"

            Me.txtZai_Gentanka_1.Value = 0
            Me.txtZai_Gentanka_2.Value = 0
            Me.txtZai_Gentanka_3.Value = 0
            Me.txtZai_Gentanka_4.Value = 0
            Me.txtZai_Gentanka_5.Value = 0

            Me.txtZai_Genka_1.Value = 0
            Me.txtZai_Genka_2.Value = 0
            Me.txtZai_Genka_3.Value = 0
            Me.txtZai_Genka_4.Value = 0
            Me.txtZai_Genka_5.Value = 0

            Me.txtZai_Bikou_1.Text = ""
            Me.txtZai_Bikou_2.Text = ""
            Me.txtZai_Bikou_3.Text = ""
            Me.txtZai_Bikou_4.Text = ""
            Me.txtZai_Bikou_5.Text = ""

            Me.txtZai_SoukoCd_1.Text = ""
            Me.txtZai_SoukoCd_2.Text = ""
            Me.txtZai_SoukoCd_3.Text = ""
            Me.txtZai_SoukoCd_4.Text = ""
            Me.txtZai_SoukoCd_5.Text = ""

            Me.txtZai_SoukoRm_1.Text = ""
            Me.txtZai_SoukoRm_2.Text = ""
            Me.txtZai_SoukoRm_3.Text = ""
            Me.txtZai_SoukoRm_4.Text = ""
            Me.txtZai_SoukoRm_5.Text = ""

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0) '0で自分の行番号、1で呼び出し元...
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() _
                        & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' データ登録時のチェック【データ指定(新規登録)→修正】
    ''' </summary>
    ''' <param name="PO_FocusCtl">戻り値 エラー時にフォーカスを設定すべきコントロールが設定されます</param>
    ''' <param name="PO_ErrMsg">戻り値 エラー時のエラーメッセージが設定されます</param>
    ''' <returns>0: OK   0以外エラー</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ' Ret starts at -255 and becomes 0 only when every check passes. Each failing check leaves
        ' through Exit Try with PO_FocusCtl, and sometimes PO_ErrMsg, set. Both outputs are
        ' cleared at entry, so a failure may return a focus control with an empty message.
        Dim Ret As Integer = -255
        Dim intRet As Integer

        Dim lst As New List(Of CLS_D65_Mac.gtypMacHd)
        Dim typJyu As New CLS_D06_Jyu.gtypJyuHd


        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '採番方法が入力時採番のとき
            '   入力された伝票Noが既に存在するか確認する
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' When slip numbers are entered by hand, the number must be non-empty and is
                ' looked up as a one-number range. Result 15, which this method elsewhere treats
                ' as not found, passes silently. Result 0 means the number already exists, and the
                ' user is asked whether to continue with it, defaulting to No; No fails with focus
                ' on the slip number and no message. Any other result fails with whatever message
                ' GetDenpyoLst left in PO_ErrMsg.
                If Me.txtDenNo.Text = "" Then
                    PO_FocusCtl = Me.txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Exit Try
                End If
                With m_clsMac.m_Joken
                    .Initialize()
                    .DenNo_Fr = Me.txtDenNo.Text
                    .DenNo_To = Me.txtDenNo.Text
                End With
                intRet = m_clsMac.GetDenpyoLst(lst, PO_ErrMsg, True)
                Select Case intRet
                    Case 15
                    Case Is = 0
                        '検索に合致した場合
                        If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbCrLf _
                        & "この伝票Noで新規伝票の作成を続行しますか？",
                            C_GAMEN_NAME,
                            MessageBoxButtons.YesNo,
                            MessageBoxIcon.Question,
                            MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        Else
                            PO_FocusCtl = Me.txtDenNo
                            Exit Try
                        End If
                    Case Else
                        Exit Try
                End Select
            End If

            ' The processing destination code must exist in the master, searched across all usage
            ' categories, and must be marked in use. Only result 15 gets the not-found message;
            ' other lookup failures just set focus. On success the field is rewritten with the
            ' trimmed master code and its modified flag is cleared.
            If Me.txtSirskCd.Text = "" Then
                PO_FocusCtl = Me.txtSirskCd
                PO_ErrMsg = "加工先コードを入力して下さい。"
                Exit Try
            Else
                intRet = GetSirskStruct(Me.txtSirskCd.Text, MstDef.defFindSiyoKbn.All)
                If intRet <> 0 Then
                    PO_FocusCtl = Me.txtSirskCd
                    If intRet = 15 Then
                        PO_ErrMsg = "入力された加工先コードは存在しません。"
                    End If
                    Exit Try
                Else
                    Me.txtSirskCd.Text = Trim(m_Sirsk.CD)
                    Me.txtSirskCd.Modified = False

                    If m_Sirsk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                        PO_ErrMsg = "指定されたデータは、加工先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbCrLf _
                             & "加工先登録で使用区分の設定を変更して下さい。"
                        PO_FocusCtl = Me.txtSirskCd
                        Exit Try
                    End If
                End If
            End If

            '基準日付を再設定
            Call ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False)

            '自動連動モードのとき
            '   受注情報の取り込み
            If m_Target.JDATA_NO <> 0 Then
                ' A nonzero JDATA_NO means an order is linked. It is read and converted into
                ' m_MacNew, with focus on the order number box on failure. A result of 15 from
                ' either step gets its own message, and other nonzero results keep the callee's
                ' message.
                intRet = m_clsJyu.GetOneDenpyo(m_Target.JDATA_NO, typJyu, PO_ErrMsg, False, Nothing)
                If intRet <> 0 Then
                    PO_FocusCtl = Me.OrderNoTextBox
                    If intRet = 15 Then
                        PO_ErrMsg = "入力された受注Noは存在しません。"
                    End If
                    Exit Try
                End If

                '加工依頼データの取得
                intRet = MakeMacData_From_JyuData(typJyu, m_MacNew, PO_ErrMsg)
                If intRet <> 0 Then
                    PO_FocusCtl = Me.OrderNoTextBox
                    If intRet = 15 Then
                        PO_ErrMsg = "指定された受注伝票には、加工対象となる明細がありません。"
                    End If
                    Exit Try
                End If

            End If
            ' Reached only when every check above has passed.
            Ret = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0) '0で自分の行番号、1で呼び出し元...
            ' After an exception Ret stays -255, so the caller sees a failure along with this
            ' message.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() _
                        & vbCrLf & sf.GetMethod.Name

        End Try
        Return Ret

    End Function

End Class
