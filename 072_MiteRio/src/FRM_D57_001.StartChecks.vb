' Moves the slip form between its two-stage modes and checks that a chosen slip may be created,
' edited or deleted. SubModeInit takes a second-stage mode (Add_2, Edit_2, Delete_2) back to its
' first stage, sometimes after a discard prompt, and then places focus. HensuuClear_On_DataInput
' resets the grid, the cell editor and the saved slip structures before new input. ErrCheck_Add_1
' and ErrCheck_Edit_1 load the slips into m_KensyuOld and m_SeibiUriOld, look up the customer and
' site masters into g_Toksk and g_GenbaRec, and fill g_FK08UriTnkArg for later unit-price
' searches. Both report through a ByRef focus control, a ByRef message and an Integer result,
' where 0 means the checks ran to the end.
Imports GrapeCity.Win.Editors


Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

#Region "プライベート関数（サブルーチン）"

    ''' <summary>
    ''' モード毎の遷移・初期化処理
    ''' </summary>
    ''' <remarks>
    ''' 【注意】モード変更前に処理が必要なものは、使用するメソッドのイベントハンドラ側で処理する
    ''' 　　　　（テンプレートを呼び出しているため、２度手間になる）
    ''' </remarks>
    Private Sub SubModeInit()
        ' Holds any exception text. It is shown only in Finally, after focus has been placed, so
        ' the message box appears after the focus move.
        Dim strErr As String = ""
        ' The control to focus once the mode change is done. It stays Nothing when the user
        ' cancels the prompt, and Finally then falls back to SetFocusToNextControl.
        Dim ctlFocus As Control = Nothing

        Try
            '********************************************************************
            ' モード変更
            '********************************************************************
            Select Case m_Mode
                ' Add_2 is the slip-entry stage of a new slip. Going back to Add_1 returns the
                ' user to choosing the acceptance slip.
                Case MyMode.Add_2                       '新規作成（伝票）

                    ' The discard prompt appears only while btnF5 is enabled; otherwise the mode
                    ' drops back without asking. Answering No exits here, but Finally still runs,
                    ' so focus is still moved.
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、検収伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If

                    ' The mode is switched before the focus target is chosen. Focus itself is
                    ' applied later in Finally, and only if that control is enabled at that
                    ' moment.
                    SubChangeMode(MyMode.Add_1)

                    ' With manual numbering (Nyuryoku) the user types the sales number first, so
                    ' focus goes to txtSeibiUriNo. With any other numbering method the acceptance
                    ' number comes first.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        ctlFocus = txtSeibiUriNo
                    Else
                        ctlFocus = txtKensyuNo
                        If m_bAutoDenpyoBox Then
                            ' When m_bAutoDenpyoBox is set, an F4 press is simulated by calling
                            ' the KeyDown handler directly. This reuses whatever that handler does
                            ' for F4 on txtKensyuNo.
                            txtKensyuNo_KeyDown(txtKensyuNo, New KeyEventArgs(Keys.F4))
                        End If
                    End If

                ' Edit_2 returns to Edit_1 after the same conditional discard prompt. Here the
                ' focus target is always the sales number box.
                Case MyMode.Edit_2                      '伝票修正
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、整備売上伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If
                    SubChangeMode(MyMode.Edit_1)
                    ctlFocus = txtSeibiUriNo
                    If m_bAutoDenpyoBox Then
                        ' The simulated F4 goes through txtKensyuNo_KeyDown, but the sender passed
                        ' is txtSeibiUriNo, so the handler receives the sales number box as its
                        ' source.
                        txtKensyuNo_KeyDown(txtSeibiUriNo, New KeyEventArgs(Keys.F4))
                    End If

                ' Delete_2 goes back to Delete_1 with no discard prompt, because nothing typed is
                ' lost.
                Case MyMode.Delete_2                    '伝票削除
                    SubChangeMode(MyMode.Delete_1)
                    ctlFocus = txtSeibiUriNo
                    If m_bAutoDenpyoBox Then
                        txtKensyuNo_KeyDown(txtSeibiUriNo, New KeyEventArgs(Keys.F4))
                    End If

            End Select

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method's own frame. The message therefore
            ' names this class and SubModeInit, not the place deep in a callee where the exception
            ' arose.
            Dim objErr As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message() & vbCrLf & vbCrLf & objErr.GetMethod.ReflectedType.ToString & vbCrLf & objErr.GetMethod.Name

        Finally
            ' フォーカス設定を次の入力項目へ送る
            Try
                ' A disabled or missing target makes SetFocusToNextControl search from pnlHd
                ' instead, so some input control still receives focus.
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception
            End Try

            ' The inner Try swallows any focus exception, so a stored error message is still shown
            ' afterwards.
            If strErr <> "" Then
                MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 伝票入力時の変数（フォーム）
    ''' </summary>
    ''' <remarks>入力前に必要な初期化をする</remarks>
    Private Sub HensuuClear_On_DataInput()
        Dim strErr As String = ""

        ' Runs before new slip input so that nothing from the previous slip leaks into it: panel
        ' states, Modified tracking, grid rows and every saved slip structure.
        Try
            '入力項目をすべて使用不可とする
            SetChildCtrlEnabled(Me.pnlHd, True)
            SetChildCtrlEnabled(Me.pnlSokuden, True)

            '初期表示状態にする　Changedイベントを拾えるようにする
            InitChildCtrlModified(New Control() {pnlKey, pnlHd})

            'セルコントロール関連
            m_curRow = -1
            ' A row and column of -1 mean no cell is current. Any open cell editor is hidden and
            ' dropped so that it does not stay over the grid once the rows are removed.
            m_curCol = -1
            If m_curEditor IsNot Nothing Then
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If

            '全件クリア
            spd1_Main.RowCount = 0

            ' The list of hidden fields is emptied together with the rows, so no entries carry
            ' over to the next slip.
            m_SpdHideFldLst.Clear()

            '明細連動退避用     2020.03.06 入力変更対応の為追加
            m_GamenKyoka.Initialize()
            ' The old sales slip and the old acceptance slip are reset here. They are refilled
            ' only by a later ErrCheck_Add_1 or ErrCheck_Edit_1, so code that reads them before
            ' that sees the initialized values.
            m_SeibiUriNew.Initialize()
            m_SeibiUriOld.Initialize()
            m_KensyuOld.Initialize()
            m_BdTotal.Initialize()
            m_KanrenExist.Initialize()
            m_UriNew_Sei.Clear()


        Catch ex As Exception
            Dim objErr As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message() & vbCrLf & vbCrLf & objErr.GetMethod.ReflectedType.ToString & vbCrLf & objErr.GetMethod.Name

        Finally
            ' Any message is shown once after the reset attempt, which may have stopped partway
            ' through.
            If strErr <> "" Then
                MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' エラーチェック（モード：新規作成）選択された伝票が入力可能かチェック
    ''' </summary>
    ''' <returns>0=正常</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer

        ' -255 is what every early Exit Function and the Catch return; only reaching the end sets
        ' 0. One failure carries an empty PO_ErrMsg: the user declining to reuse an existing sales
        ' number.
        ErrCheck_Add_1 = -255
        Dim iRtn As Integer
        ' Receives the matching slip headers; only the return code of the search is used below.
        Dim lst As New List(Of CLS_D57_SeibiUri.gtypSeibiUriHd)

        Try
            ' The outputs are cleared first so that the caller never sees a focus target or
            ' message left from an earlier call.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '運用情報
            FK01_GetUnyoInfoComm(PO_ErrMsg)

            ' Only manual numbering needs a typed sales number. With automatic numbering the
            ' number checks and the duplicate search are skipped entirely.
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                '採番方法［入力］の時

                '入力チェック
                If txtSeibiUriNo.Text = "" Then
                    PO_FocusCtl = txtSeibiUriNo
                    PO_ErrMsg = "整備売上Noを入力して下さい。"
                    Exit Function
                End If
                ' IsNumeric accepts text such as "1.5", which CInt then rounds to 2. Text such as
                ' "3000000000" passes IsNumeric but overflows CInt; the Catch turns that into a
                ' message and the result -255.
                If Not IsNumeric(txtSeibiUriNo.Text) Then
                    PO_FocusCtl = txtSeibiUriNo
                    PO_ErrMsg = "整備売上Noには数値を入力して下さい。"
                    Exit Function
                End If

                'マスタ検索
                With m_clsSeibiUri.m_Joken
                    .Initialize()
                    ' From and To get the same value, so the range search looks for exactly that
                    ' one number.
                    .SeibiUriNo_Fr = CInt(txtSeibiUriNo.Text)
                    .SeibiUriNo_To = CInt(txtSeibiUriNo.Text)
                End With
                iRtn = m_clsSeibiUri.GetDenpyoLst(lst, PO_ErrMsg,
                                        True)       'True=最新データ取得（排他処理の為）
                ' The search result picks the branch: not found, found, or any other failure.
                Select Case iRtn
                    ' Not found means the number is unused, which is the normal case for a new
                    ' slip.
                    Case Com01Def.Com01Err.Inv                  '該当なし
                        '処理なし
                    Case 0
                        ' An existing number does not block creation; the user may go on. Button2
                        ' makes No the default answer. Declining returns -255 with an empty
                        ' message and focus on txtKensyuNo.
                        If MessageBox.Show("入力された整備売上Noは既に存在していますが、" & vbCrLf & _
                                            "この整備売上Noで新規伝票の作成を続行しますか？", _
                                            C_GAMEN_NAME, _
                                            MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Question, _
                                            MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                            '作成続行
                        Else
                            PO_FocusCtl = txtKensyuNo
                            Exit Function
                        End If
                    ' Any other result fails with the message that GetDenpyoLst wrote into
                    ' PO_ErrMsg.
                    Case Else
                        Exit Function
                End Select

            End If

            '検収データ取得
            iRtn = m_clsKensyu.GetOneDenpyo_SeibiUriJogai(m_Target.KENSYU_DATA_NO, m_KensyuOld, _
                                                          PO_ErrMsg,
                                                          False)
            ' The acceptance slip is loaded by the data number held in m_Target. A not-found
            ' result is reworded to say it has no detail lines that can be sold; any other code
            ' keeps the callee's message.
            If iRtn <> 0 Then
                PO_FocusCtl = txtKensyuNo
                If iRtn = Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = "指定された検収Noには整備売上可能な明細が存在しません。"
                End If
                Exit Function
            End If

            '取引先マスタ取得
            iRtn = GetTokskStruct(m_KensyuOld.TOKSK_CD, MstDef.defFindSiyoKbn.All)
            ' The customer comes from the acceptance slip, so a lookup failure puts focus on
            ' txtKensyuNo.
            If iRtn <> 0 Then
                PO_FocusCtl = txtKensyuNo
                If iRtn = Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = "検収伝票に指定された得意先コードは存在しません"
                End If
                Exit Function
            End If
            '使用区分チェック
            If g_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbCrLf & _
                            "得意先登録で使用区分の設定を変更して下さい。"
                Exit Function
            End If

            '現場マスタ取得
            g_GenbaRec.Initialize()
            ' The site is looked up only when the acceptance slip has a site code. g_GenbaRec was
            ' reset just above, so a slip without a site leaves it initialized, and the site use
            ' check below is skipped for that slip.
            If m_KensyuOld.GENBA_CD <> "" Then
                iRtn = FK02_Search_Genba(m_KensyuOld.TOKSK_CD, m_KensyuOld.GENBA_CD, False, FK02Siyokbn.SiyoAll)
                If iRtn = 0 Then
                    '処理なし
                    g_GenbaRec = gusrFK02_Genba
                Else
                    PO_FocusCtl = txtKensyuNo
                    If iRtn = Com01Def.Com01Err.Inv Then
                        PO_ErrMsg = "検収伝票に指定された現場コードは存在しません"
                    End If
                    Exit Function
                End If
            End If
            '使用区分チェック
            If m_KensyuOld.GENBA_CD <> "" AndAlso g_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                PO_ErrMsg = "指定されたデータは、現場の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbCrLf & _
                            "現場登録で使用区分の設定を変更して下さい。"
                Exit Function
            End If


            '2015.09.24 営業所チェック追加
            If gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK AndAlso gstrInpJigyou.Trim <> "" AndAlso _
               g_Toksk.JIGYOU_CD.Trim <> "" AndAlso gstrInpJigyou.Trim <> g_Toksk.JIGYOU_CD.Trim Then
                '処理区分=[通常]    入力担当者の事業所CDが処理区分[他事業所発生NG]の時、検収伝票の得意先に紐付く事業所と異なる場合
                PO_FocusCtl = txtKensyuNo
                PO_ErrMsg = "指定された検収伝票の得意先は、ログイン担当者とは別の事業所のため、指定できません。"
                Exit Function
            End If
            '運送ヘッダ入力時の単価検索引数
            With g_FK08UriTnkArg
                '2011/09/28 検収伝票に関連する得意先から設定 -----------------------------------------
                .Initialize()
                ' Built from g_Toksk as read after the GetTokskStruct call. Later unit-price
                ' searches therefore use the acceptance slip's customer: its price types and rates
                ' for sales and rental, and its rounding codes for tax and amounts.
                .TOKSK_CD = g_Toksk.CD                          '得意先CD
                .TOKSK_RM = g_Toksk.RM                          '得意先略名
                .TKA_SYURUI = g_Toksk.TKA_SYURUI                '単価種類CD（売上系）
                .TKA_KAKE_RATE = g_Toksk.TKA_KAKE_RATE          '単価掛け率
                .TKA_SYURUI_RENT = g_Toksk.TKA_SYURUI_RENT      '単価種類CD（レンタル系）
                .TKA_KAKE_RATE_RENT = g_Toksk.TKA_KAKE_RATE_RENT    '単価掛け率（レンタル系）
                .TAX_HSU_FL = g_Toksk.TAX_HSU_FL                    '消費税端数処理区分CD
                .KNG_HSU_FL = g_Toksk.KNG_HSU_FL                    '金額端数処理区分CD
                .TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN            '特品単価区分
            End With

            ' Reached only after every check above has passed.
            ErrCheck_Add_1 = 0

        Catch ex As Exception
            Dim objErr As StackFrame = New StackTrace().GetFrame(0)
            ' As in the other methods, the message names this method's own frame.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objErr.GetMethod.ReflectedType.ToString & vbCrLf & objErr.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' エラーチェック（モード：修正）選択された伝票が入力可能かチェック
    ''' </summary>
    ''' <returns>0=正常</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_IsQuickEdit As Boolean = False) As Integer
        '2017.09.21 クイック修正用フラグ　修正:伝票管理結果一覧から呼ばれた場合True
        ErrCheck_Edit_1 = -255
        ' Unlike ErrCheck_Add_1, the permission checks further down do not fail the call. They
        ' clear m_GamenKyoka.EditValue and/or DbKousin, show a message, and still return 0, so
        ' callers must read m_GamenKyoka to know whether editing or saving is allowed.
        Dim iRtn As Integer

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '運用情報
            FK01_GetUnyoInfoComm(PO_ErrMsg)

            '2016.10.11 クイック修正の時整備売上Noは画面の値が信用できない為排除2021.02.13
            If Not PI_IsQuickEdit Then
                '入力チェック
                If txtSeibiUriNo.Text = "" Then
                    ' An empty sales number is rejected only outside quick edit. The lookup below
                    ' never reads the text box; in both cases it uses m_Target.SEIBIURI_DATA_NO.
                    PO_FocusCtl = txtSeibiUriNo
                    PO_ErrMsg = "整備売上Noを入力して下さい。"
                    Exit Function
                End If
            End If

            'マスタ検索
            iRtn = m_clsSeibiUri.GetOneDenpyo(m_Target.SEIBIURI_DATA_NO, m_SeibiUriOld,
                                              PO_ErrMsg,
                                              False)
            ' A not-found result is worded as already deleted in quick edit (with the data number
            ' shown), and as a nonexistent typed number otherwise.
            If iRtn <> 0 Then
                PO_FocusCtl = txtSeibiUriNo
                If iRtn = Com01Def.Com01Err.Inv Then
                    If PI_IsQuickEdit Then
                        PO_ErrMsg = "指定された整備売上は既に削除されています。" & vbCrLf & _
                                    "（整備売上データヘッダ　データNo[" & m_Target.SEIBIURI_DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された整備売上Noは存在しません。"
                    End If
                End If
                Exit Function
            End If
            'クイック修正の時の検収Noはデータから持ってくる
            If PI_IsQuickEdit Then
                ' In quick edit the acceptance number is taken from the loaded slip, and Modified
                ' is cleared so that the load does not count as a user change.
                txtKensyuNo.Text = m_SeibiUriOld.D53_KENSYU_NO
                txtKensyuNo.Modified = False
            End If
            'メモ退避
            m_Target.MEMO = m_SeibiUriOld.MEMO

            '検収データ取得
            iRtn = m_clsKensyu.GetOneDenpyo(m_SeibiUriOld.KENSYU_DATA_NO, m_KensyuOld,
                                            PO_ErrMsg,
                                            False)
            ' The acceptance slip is found through the KENSYU_DATA_NO stored on the sales slip,
            ' with the same quick-edit split in the not-found wording.
            If iRtn <> 0 Then
                PO_FocusCtl = txtSeibiUriNo
                If iRtn = Com01Def.Com01Err.Inv Then
                    If PI_IsQuickEdit Then
                        PO_ErrMsg = "指定された検収伝票は既に削除されています。" & vbCrLf & _
                                    "（検収データNo[" & m_SeibiUriOld.KENSYU_DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された検収Noは存在しません。"
                    End If
                End If
                Exit Function
            End If

            '項目設定
            With m_SeibiUriOld
                ' An acceptance number of 0 means the sales slip has none, so the box is left
                ' blank rather than showing 0. Each box filled here gets Modified set to False so
                ' that loading is not taken as an edit.
                If .D53_KENSYU_NO = 0 Then
                    txtKensyuNo.Text = ""
                Else
                    txtKensyuNo.Text = .D53_KENSYU_NO
                End If
                txtKensyuNo.Modified = False

                txtTokskCd.Text = .D53_TOKSK_CD
                txtTokskCd.Modified = False
                txtTokskNm1.Text = .D53_TOKSK_NM1
                txtTokskNm1.Modified = False
                txtTokskNm2.Text = .D53_TOKSK_NM2
                txtTokskNm2.Modified = False
                txtGenbaCd.Text = .D53_GENBA_CD
                txtGenbaCd.Modified = False
                txtGenbaNm1.Text = .M33_GENBA_NM1
                txtGenbaNm1.Modified = False
                txtGenbaNm2.Text = .M33_GENBA_NM2
                txtGenbaNm2.Modified = False

                '取引先マスタ取得
                iRtn = GetTokskStruct(.D53_TOKSK_CD, MstDef.defFindSiyoKbn.All)
                ' The slip already exists, so a missing customer means it was removed from the
                ' master afterwards. This is reported as a system error and stops the check.
                If iRtn <> 0 Then
                    PO_FocusCtl = txtKensyuNo
                    If iRtn = Com01Def.Com01Err.Inv Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                    "指定伝票の得意先コード（" & .D53_TOKSK_CD & "）が得意先マスタから削除されているため、" & vbCrLf & _
                                    "処理を続行できません"
                    End If
                    Exit Function
                End If

                '現場マスタ取得
                g_GenbaRec.Initialize()
                ' The site is looked up only for a non-blank trimmed code. g_GenbaRec is copied
                ' from FK02.gusrFK02_Genba only after success; otherwise it stays as initialized.
                If .D53_GENBA_CD.Trim <> "" Then
                    iRtn = FK02_Search_Genba(.D53_TOKSK_CD, .D53_GENBA_CD, False, FK02Siyokbn.SiyoAll)
                    If iRtn = 0 Then
                        '処理なし
                    Else
                        PO_FocusCtl = txtSeibiUriNo
                        If iRtn = Com01Def.Com01Err.Inv Then
                            PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                        "指定伝票の現場コード（" & .D53_GENBA_CD & "）が現場マスタから削除されているため、" & vbCrLf & _
                                        "処理を続行できません"
                        End If
                        Exit Function
                    End If
                    g_GenbaRec = FK02.gusrFK02_Genba
                End If

                '運送ヘッダ入力時の単価検索引数
                With g_FK08UriTnkArg
                    '2011/09/28 数値の設定を検収伝票に関連する得意先から変更 -----------------------------------------
                    .Initialize()
                    ' Filled the same way as in ErrCheck_Add_1, here from the sales slip's
                    ' customer.
                    .TOKSK_CD = g_Toksk.CD                          '得意先CD
                    .TOKSK_RM = g_Toksk.RM                          '得意先略名
                    .TKA_SYURUI = g_Toksk.TKA_SYURUI                '単価種類CD（売上系）
                    .TKA_KAKE_RATE = g_Toksk.TKA_KAKE_RATE          '単価掛け率
                    .TKA_SYURUI_RENT = g_Toksk.TKA_SYURUI_RENT      '単価種類CD（レンタル系）
                    .TKA_KAKE_RATE_RENT = g_Toksk.TKA_KAKE_RATE_RENT    '単価掛け率（レンタル系）
                    .TAX_HSU_FL = g_Toksk.TAX_HSU_FL                    '消費税端数処理区分CD
                    .KNG_HSU_FL = g_Toksk.KNG_HSU_FL                    '金額端数処理区分CD
                    .TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN            '特品単価区分
                End With

            End With

            ' Edit_1 and Edit_2 run the edit checks; every other mode falls into the delete
            ' branch.
            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Edit_2         '修正
                    ' Without Edit authority none of the checks below run, and m_GamenKyoka keeps
                    ' whatever it already held.
                    If m_Kengen.Edit = True Then
                        'ユーザー権限
                        If Trim(gunyINP_MIN_YMD) <> "" Then
                            '入力可能年月日（自）のチェック
                            If gunyINP_MIN_YMD > m_SeibiUriOld.URI_YMD Then
                                '指定されたデータは、売上日が入力可能年月日自(****)未満のため、修正できません。
                                m_GamenKyoka.EditValue = False
                                ' A sale date before the minimum input date blocks both editing
                                ' and update. In quick edit the form is shown first so that the
                                ' message box appears over it.
                                m_GamenKyoka.DbKousin = False
                                '2017.09.21 仮表示
                                If PI_IsQuickEdit Then
                                    MyBase.Show()
                                End If
                                MessageBox.Show("指定されたデータは、売上日が入力可能年月日自(" _
                                                & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。",
                                                 C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                        ' This is checked independently of the minimum, so a slip that fails
                        ' several checks gets one message per failed check.
                        If Trim(gunyINP_MAX_YMD) <> "" Then
                            '入力可能年月日（至）のチェック
                            If m_SeibiUriOld.URI_YMD > gunyINP_MAX_YMD Then
                                '指定されたデータは、売上日が入力可能年月日至(****)超のため、修正できません。
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.DbKousin = False
                                '2017.09.21 仮表示
                                If PI_IsQuickEdit Then
                                    MyBase.Show()
                                End If
                                MessageBox.Show("指定されたデータは、売上日が入力可能年月日至(" _
                                                & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。",
                                                 C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                        ' SeibiEdit becomes True only when the billing close date is strictly
                        ' earlier than the sale date, so a slip dated on the close date is
                        ' refused. With a blank close date, SeibiEdit keeps its prior value.
                        If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) <> "" Then
                            '売上日にて判断
                            If Trim(g_Toksk.SEIQ_KAKUTEI_YMD) < m_SeibiUriOld.URI_YMD Then
                                m_GamenKyoka.SeibiEdit = True
                            Else
                                m_GamenKyoka.SeibiEdit = False
                            End If
                        End If
                        With m_GamenKyoka
                            ' The close-date message appears only if EditValue is still True, so
                            ' an earlier refusal suppresses it. Unlike the other checks, this one
                            ' does not call MyBase.Show first.
                            If .EditValue AndAlso Not .SeibiEdit Then
                                '指定されたデータは、売上日が最終請求確定日(****)未満のため、修正できません。
                                .EditValue = False
                                .DbKousin = False
                                MessageBox.Show("指定されたデータは、売上日が最終請求確定日(" _
                                                & ToYMDFormat(Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD), FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。",
                                                 C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End With

                        Dim bFlg As Boolean = False
                        ' A MAX_NO of 0 means there is no upper bound. For example, with MIN_NO
                        ' 1000 and MAX_NO 1999, data number 2500 is out of range; with MAX_NO 0,
                        ' only numbers below 1000 are out of range.
                        If m_Saiban.MAX_NO <> 0 Then
                            If (m_Saiban.MIN_NO > m_SeibiUriOld.SEIBIURI_DATA_NO) OrElse _
                               (m_SeibiUriOld.SEIBIURI_DATA_NO > m_Saiban.MAX_NO) Then
                                bFlg = True
                            End If
                        Else
                            If m_Saiban.MIN_NO > m_SeibiUriOld.SEIBIURI_DATA_NO Then
                                bFlg = True
                            End If
                        End If
                        If bFlg Then
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.DbKousin = False
                            '2017.09.21 仮表示
                            If PI_IsQuickEdit Then
                                MyBase.Show()
                            End If
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" & vbCrLf & vbCrLf & _
                                            "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf & _
                                            "　拠点間で採番範囲が重複しないように設定されています。）", _
                                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        '2015.09.24 営業所チェック追加
                        If gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK AndAlso gstrInpJigyou.Trim <> "" AndAlso _
                           m_SeibiUriOld.JIGYOU_CD.Trim <> "" AndAlso gstrInpJigyou.Trim <> m_SeibiUriOld.JIGYOU_CD.Trim Then
                            '処理区分=[通常]    入力担当者の事業所CDが処理区分[他事業所発生NG]の時、伝票の事業所と異なる場合
                            m_GamenKyoka.EditValue = False
                            ' The same office rule as in ErrCheck_Add_1, but compared with the
                            ' office stored on the sales slip rather than the customer's office.
                            m_GamenKyoka.DbKousin = False
                            '2017.09.21 仮表示
                            If PI_IsQuickEdit Then
                                MyBase.Show()
                            End If
                            MessageBox.Show("指定されたデータは、ログイン担当者とは別の事業所の伝票のため、修正できません。",
                                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        ' Or evaluates both sides. g_GenbaRec reflects the site master only when
                        ' the slip has a site code. The message then names both, only the
                        ' customer, or only the site.
                        If (g_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Or _
                           (g_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                            '使用区分チェック
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.DbKousin = False
                            '2017.09.21 仮表示
                            If PI_IsQuickEdit Then
                                MyBase.Show()
                            End If
                            If (g_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) And _
                               (g_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                                MessageBox.Show("指定されたデータは、得意先・現場ともに使用区分が「使用する」に設定されていないため、修正できません。", _
                                                C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ElseIf g_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                                MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、修正できません。", _
                                                C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Else
                                MessageBox.Show("指定されたデータは、現場の使用区分が「使用する」に設定されていないため、修正できません。", _
                                                C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    End If

                ' The delete checks mirror the edit checks but clear only DbKousin. They run
                ' without the m_Kengen check and without the billing close-date check, and they
                ' call MyBase.Show only in the use check.
                Case Else       '削除
                    If Trim(gunyINP_MIN_YMD) <> "" Then
                        '入力可能年月日（自）のチェック
                        If gunyINP_MIN_YMD > m_SeibiUriOld.URI_YMD Then
                            '指定されたデータは、売上日が入力可能年月日自(****)未満のため、削除できません。
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、売上日が入力可能年月日自(" _
                                            & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。",
                                             C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                    If Trim(gunyINP_MAX_YMD) <> "" Then
                        '入力可能年月日（至）のチェック
                        If m_SeibiUriOld.URI_YMD > gunyINP_MAX_YMD Then
                            '指定されたデータは、売上日が入力可能年月日至(****)超のため、削除できません。
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、売上日が入力可能年月日至(" _
                                            & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。",
                                             C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

                    ' The same numbering range rule as for editing: a MAX_NO of 0 checks only the
                    ' lower bound.
                    Dim bFlg As Boolean = False
                    If m_Saiban.MAX_NO <> 0 Then
                        If (m_Saiban.MIN_NO > m_SeibiUriOld.SEIBIURI_DATA_NO) OrElse _
                           (m_SeibiUriOld.SEIBIURI_DATA_NO > m_Saiban.MAX_NO) Then
                            bFlg = True
                        End If
                    Else
                        If m_Saiban.MIN_NO > m_SeibiUriOld.SEIBIURI_DATA_NO Then
                            bFlg = True
                        End If
                    End If
                    If bFlg Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" & vbCrLf & vbCrLf & _
                                        "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf & _
                                        "　拠点間で採番範囲が重複しないように設定されています。）", _
                                        C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    '2015.09.24 営業所チェック追加
                    If gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK AndAlso gstrInpJigyou.Trim <> "" AndAlso _
                       m_SeibiUriOld.JIGYOU_CD.Trim <> "" AndAlso gstrInpJigyou.Trim <> m_SeibiUriOld.JIGYOU_CD.Trim Then
                        '処理区分=[通常]    入力担当者の事業所CDが処理区分[他事業所発生NG]の時、伝票の事業所と異なる場合
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、ログイン担当者とは別の事業所の伝票のため、削除できません。",
                                        C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    If (g_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Or _
                       (g_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                        '使用区分チェック
                        m_GamenKyoka.DbKousin = False
                        '2017.09.21 仮表示
                        If PI_IsQuickEdit Then
                            MyBase.Show()
                        End If
                        If (g_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) And _
                           (g_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                            MessageBox.Show("指定されたデータは、得意先・現場ともに使用区分が「使用する」に設定されていないため、削除できません。", _
                                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ElseIf g_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                            MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、削除できません。", _
                                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            MessageBox.Show("指定されたデータは、現場の使用区分が「使用する」に設定されていないため、削除できません。", _
                                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

            End Select

            ' 0 is also returned after refusals; those are recorded in m_GamenKyoka, not in the
            ' result.
            ErrCheck_Edit_1 = 0

        Catch ex As Exception
            Dim objErr As StackFrame = New StackTrace().GetFrame(0)
            ' Any exception ends the check with -255 and this method's name in the message.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objErr.GetMethod.ReflectedType.ToString & vbCrLf & objErr.GetMethod.Name
        End Try

    End Function

#End Region

End Class
