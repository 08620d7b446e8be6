' Switches the form between the first-step key-entry modes (Add_1, Edit_1, Delete_1) and the
' second-step detail modes (Add_2, Edit_2, Delete_2). Each step-2 routine disables the form and
' clears per-document state through HensuuClear_On_DataInput. It then runs a check that loads the
' record into m_SebOld (and, for edits, m_SebNew), copies header values into the controls with
' Modified reset, loads the billing category combo, and fills the grid from m_SebOld.Bd. Totals
' are recalculated before SubChangeMode is called, and SubModeInit moves back from step 2 to step
' 1. The routines share form fields such as m_SebOld, m_SebNew, m_Tanto, m_GamenKyoka and
' m_Target, so the clear must run before the check that repopulates them.
Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001

#Region "クラス変数"
    '******************************************************************************
    '   画面制御用
    '******************************************************************************

    '******************************************************************************
    '   モード判定用
    '******************************************************************************


    '******************************************************************************
    '   処理対象選択用(入力後のデータアクセス,画面表示、SAVE対象の絞込みに使用)
    '******************************************************************************
    '整備完了クラス

    '******************************************************************************
    '   共通情報
    '******************************************************************************
#End Region
#Region "画面モード" '**********************************************************************************'

    '******************************************************************************
    '   A1: Add_1   -- 新規作成1(検収No選択)
    '       D1: Del_1   -- 削除1 (伝票No検索)
    '       E1: Edit_1  -- 変更1 (伝票No検索)
    '   A2: Add_2   -- 新規作成2
    '           D2: Del_2   -- 削除2
    '           E2: Edit_2  -- 変更2
    '******************************************************************************
    Private Sub SubModeAdd_2()         ' A1 --> A2
        ' Moves from the acceptance-number entry step to new-document detail entry. Any message
        ' collected in PL_ErrMsg, whether from the check, the combo load or an exception, is shown
        ' once in Finally, after focus has been placed.
        Dim PL_ErrMsg As String = "" '関数内メッセージ編集用
        Dim PL_FocusCtl As Control = Nothing
        Try
            ' The form stays disabled while loading so the user cannot trigger events on
            ' half-filled controls; Finally re-enables it even after an Exit Sub inside Try.
            Me.Enabled = False
            ' The clear resets m_SebOld, the grid and the permission flags, so it has to run
            ' before ErrCheck_Add_1, which fills m_SebOld again.
            HensuuClear_On_DataInput()      '各種変数クリア（明細クリア）
            '直前読込みバッファのクリア
            m_SebOld.Initialize()
            m_KensyuOld.Initialize()

            ' A non-zero result (-255 from the check) stops the switch, and the form stays in
            ' Add_1. PL_FocusCtl and PL_ErrMsg are then used by Finally to return the cursor to
            ' the faulty box and show the reason.
            If ErrCheck_Add_1(PL_FocusCtl, PL_ErrMsg) <> 0 Then Exit Sub

            '----------------------------------------------------------------------
            '       権限により書き込みの使用可否設定
            '----------------------------------------------------------------------
            '必要なし
            '------------------------------------------------------------------------------------
            '   モード設定 
            '------------------------------------------------------------------------------------

            With txtDenYmd
                ' Setting Modified to False after each programmatic fill keeps these defaults from
                ' counting as user edits.
                .Text = m_KjnDate.DefaultDenYmd
                .Modified = False
                .ReadOnly = False
            End With

            '担当者コード
            With txtTanCd
                ' A new document starts with the logged-in input user as the person in charge.
                ' That person's name and office come from the FK02 lookup rather than from any
                ' stored record.
                .Text = FK01.gstrInpMan
                .Modified = False   '2013/10/23
            End With
            ' A negative lookup result aborts the switch. No text is put into PL_ErrMsg here, so
            ' Finally shows a message only if one was already set.
            If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then '2018/12/17 処理追加
                Exit Sub
            End If
            ' m_Tanto and m_PreVal.JigyouCd take the office of the looked-up person, so later
            ' steps compare against that office.
            m_Tanto = FK02.gusrFK02_Tanto
            With m_Tanto
                lblTanRm.Text = .TAN_RM.Trim
                lblJigyouRm.Text = .JIGYOU_RM
                m_PreVal.JigyouCd = .JIGYOU_CD
            End With

            With txtSoukoCd
                ' In new entry, both the warehouse box and the acceptance warehouse box take the
                ' D53 warehouse from the loaded acceptance record. The edit routines instead fill
                ' txtSoukoCd from the saved document's own SOUKO_CD.
                .Text = (m_SebOld.D53_SOUKO_CD)
                .Modified = False
            End With
            lblSoukoRm.Text = m_SebOld.D53_SOUKO_RM

            '-----------------------------------------------------------------------------------------------
            '   戦績部
            '-----------------------------------------------------------------------------------------------
            '前回作成値
            txtTekiCd.Text = ""
            ' The destination starts empty for a new document and is not copied from the
            ' acceptance record.
            txtTekiCd.Modified = False
            txtTekiNm.Text = ""
            With txtKensyuSoukoCd
                .Text = (m_SebOld.D53_SOUKO_CD)
                .Modified = False
            End With
            lblKensyuSoukoRm.Text = m_SebOld.D53_SOUKO_RM     '検収倉庫

            '変更時に必要な場合KEYプロパティで宣言する不足データをセット
            With txtHenkYmd
                .Text = (m_SebOld.D53_HENK_YMD)
                .Modified = False
            End With
            With txtKensyuYmd
                .Text = (m_SebOld.D53_KENSYU_YMD)
                .Modified = False
            End With
            With txtLeaseEndYmd
                .Text = (m_SebOld.D53_LEASE_END_YMD)
                .Modified = False
            End With

            '==========================================================================
            '   請求伝区選択項目集合の取得
            '==========================================================================
            '(伝区)
            If FK07.FK07_SetDenkuLst("F", m_Denku, cboEditor_Denku, PL_ErrMsg, 1, "", False) < 0 Then
                ' A negative result from the category list load stops the switch before the grid
                ' is filled. Any message FK07 wrote into PL_ErrMsg is shown in Finally.
                Exit Sub
            End If
            '2013/06/14 コンボボックスの先頭に空をセットしない

            '==========================================================================
            '   SPDデータ取得
            '==========================================================================

            'SPD BD部設定

            If SetSpdFromList(m_SebOld.Bd, PL_ErrMsg) <> 0 Then Exit Sub

            '==========================================================================
            '   フッダー集計
            '==========================================================================
            RefreshTotal(-1)

            '==========================================================================
            '   モード設定
            '==========================================================================
            SubChangeMode(MyMode.Add_2)

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PL_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Try
                If PL_FocusCtl IsNot Nothing AndAlso PL_FocusCtl.Enabled = True Then
                    PL_FocusCtl.Focus()
                Else
                    Call SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                PL_FocusCtl = Nothing
            Catch ex As Exception
                '何もしない
            End Try
            If PL_ErrMsg <> "" Then MessageBox.Show(PL_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Moves from the document lookup step to detail display for Edit_2 or Delete_2, according to
    ''' PI_Mode. The header values come from the saved document, not from defaults or a person
    ''' lookup.
    ''' </summary>
    Private Sub SubModeEdit_2(ByVal PI_Mode As MyMode)         ' E1/D1 --> E2
        Dim PL_ErrMsg As String = "" '関数内メッセージ編集用
        Dim PL_FocusCtl As Control = Nothing
        Try
            ' Disabling the form, clearing the state and the two Initialize calls follow the same
            ' order as SubModeAdd_2, so the edit check starts from empty buffers.
            Me.Enabled = False
            HensuuClear_On_DataInput()      '各種変数クリア（明細クリア）

            '直前読込みバッファのクリア
            m_SebOld.Initialize()
            m_KensyuOld.Initialize()

            '----------------------------------------------------------------------
            '       権限により書き込みの使用可否設定
            '----------------------------------------------------------------------
            If PI_Mode = MyMode.Edit_2 And m_Kengen.Edit = False Or PI_Mode = MyMode.Delete_2 Then '読み取り専用の場合はすべてロックする
                ' VB evaluates And before Or, so the lock applies when (Edit_2 and no edit right)
                ' or Delete_2. Example: Delete_2 with edit right True gives False Or True, which
                ' locks. Edit_2 with edit right True gives False Or False, which leaves the flags
                ' as reset by HensuuClear_On_DataInput.
                With m_GamenKyoka
                    .EditValue = False
                    .RowAdd = False
                    .RowIns = False
                    .RowDel = False
                    .RowMov = False
                End With
            End If

            ' The False third argument is what separates this call from SubModeQuickEdit_2, which
            ' passes True. The header values read below come from m_SebNew and m_SebOld as this
            ' check leaves them, since both were reset just before.
            If ErrCheck_Edit_1(PL_FocusCtl, PL_ErrMsg, False) <> 0 Then Exit Sub
            '------------------------------------------------------------------------------------
            '   モード設定 
            '------------------------------------------------------------------------------------
            With m_SebNew
                ' The slip date box shows the saved maintenance date from m_SebNew instead of the
                ' default date used for new entry.
                txtDenYmd.Text = .SEIBI_YMD
                txtDenYmd.Modified = False
            End With

            With m_Tanto
                ' m_Tanto is rebuilt from the stored document rather than looked up, so an edit
                ' keeps the person and office recorded on the slip even if another user is logged
                ' in.
                .TAN_CD = m_SebOld.TAN_CD
                .TAN_RM = m_SebOld.TAN_RM
                .BUKA_CD = m_SebOld.BUKA_CD
                .JIGYOU_CD = m_SebOld.JIGYOU_CD
                .JIGYOU_RM = m_SebOld.JIGYOU_RM
            End With
            '担当者コード
            With txtTanCd
                .Text = m_Tanto.TAN_CD.Trim
                .Modified = False
            End With
            '担当者名
            lblTanRm.Text = m_Tanto.TAN_RM.Trim
            '事業所
            lblJigyouRm.Text = m_Tanto.JIGYOU_RM
            m_PreVal.JigyouCd = m_Tanto.JIGYOU_CD
            With txtSoukoCd
                ' The main warehouse comes from the document's SOUKO_CD, while txtKensyuSoukoCd
                ' below still shows the acceptance-side D53 warehouse.
                .Text = (m_SebOld.SOUKO_CD)
                .Modified = False
            End With
            lblSoukoRm.Text = m_SebOld.SOUKO_RM

            '-----------------------------------------------------------------------------------------------
            '   戦績部
            '-----------------------------------------------------------------------------------------------
            '整備先
            txtTekiCd.Text = m_SebNew.TEKI_CD
            ' Destination code and name are restored from m_SebNew; only the code box has its
            ' Modified flag reset.
            txtTekiCd.Modified = False
            txtTekiNm.Text = m_SebNew.TEKI_NM

            '検収No --> 倉庫、目的地はm_SebOldをセット。カーソルは常に不可その他は変更に応じて使用可否をセットする
            With txtKensyuSoukoCd
                .Text = (m_SebOld.D53_SOUKO_CD)
                .Modified = False
            End With
            lblKensyuSoukoRm.Text = m_SebOld.D53_SOUKO_RM     '検収倉庫
            '変更時に必要な場合KEYプロパティで宣言する不足データをセット
            With txtHenkYmd
                .Text = (m_SebOld.D53_HENK_YMD)
                .Modified = False
            End With
            With txtKensyuYmd
                .Text = (m_SebOld.D53_KENSYU_YMD)
                .Modified = False
            End With
            With txtLeaseEndYmd
                .Text = (m_SebOld.D53_LEASE_END_YMD)
                .Modified = False
            End With
            '==========================================================================
            '   請求伝区選択項目集合の取得
            '==========================================================================
            '(伝区)
            If FK07.FK07_SetDenkuLst("F", m_Denku, cboEditor_Denku, PL_ErrMsg, 1, "", False) < 0 Then
                Exit Sub
            End If
            '2013/03/25コンボボックスの先頭に空をセットしない
            '==========================================================================
            '   SPDデータ取得
            '==========================================================================

            'SPD BD部設定

            If SetSpdFromList(m_SebOld.Bd, PL_ErrMsg) <> 0 Then Exit Sub

            '==========================================================================
            '   フッダー集計
            '==========================================================================
            RefreshTotal(-1)

            '==========================================================================
            '   モード設定
            '==========================================================================
            SubChangeMode(PI_Mode)  'MODEアサイン

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PL_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Try
                If PL_FocusCtl IsNot Nothing AndAlso PL_FocusCtl.Enabled = True Then
                    PL_FocusCtl.Focus()
                Else
                    Call SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                PL_FocusCtl = Nothing
            Catch ex As Exception
                '何もしない
            End Try
            If PL_ErrMsg <> "" Then MessageBox.Show(PL_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps straight to Edit_2 for one document number, whatever step the form was in. Unlike
    ''' SubModeEdit_2, it sets Edit_1 and m_Target first so the read inside ErrCheck_Edit_1 runs as
    ''' if the number had been typed in the lookup step.
    ''' </summary>
    Private Sub SubModeQuickEdit_2(ByVal PI_DataNo As Integer)    'A1/E1/D1 --> E2
        Dim PL_ErrMsg As String = "" '関数内メッセージ編集用
        Dim PL_FocusCtl As Control = Nothing
        Try
            ' Same disable-and-clear order as the other step-2 routines, so the quick path starts
            ' from empty buffers and an empty grid.
            Me.Enabled = False
            HensuuClear_On_DataInput()      '各種変数クリア（明細クリア）

            '直前読込みバッファのクリア
            m_SebOld.Initialize()
            m_KensyuOld.Initialize()

            ' Edit_1 is assigned before the read so the check runs under lookup-mode state. If the
            ' check fails, the form stays in Edit_1 rather than in the caller's mode.
            SubChangeMode(MyMode.Edit_1)    'READ処理に備えてMODEアサイン

            ' The requested number is handed to the read through m_Target.SEIBI_DATA_NO rather
            ' than through the document number text box.
            m_Target.SEIBI_DATA_NO = PI_DataNo


            '----------------------------------------------------------------------
            '       権限により書き込みの使用可否設定
            '----------------------------------------------------------------------
            If m_Kengen.Edit = False Then '読み取り専用の場合はすべてロックする
                ' Only the edit right is tested here, with no Delete case, because this path
                ' always ends in Edit_2. Without the right, the screen still opens, with values,
                ' row add, insert, delete and move locked.
                With m_GamenKyoka
                    .EditValue = False
                    .RowAdd = False
                    .RowIns = False
                    .RowDel = False
                    .RowMov = False
                End With
            End If


            ' True is passed for the quick path. As in SubModeEdit_2, a non-zero result leaves the
            ' error and focus target for Finally.
            If ErrCheck_Edit_1(PL_FocusCtl, PL_ErrMsg, True) <> 0 Then Exit Sub
            '------------------------------------------------------------------------------------
            '   モード設定 
            '------------------------------------------------------------------------------------
            With m_SebNew

                txtDenYmd.Text = .SEIBI_YMD
                txtDenYmd.Modified = False


                With m_Tanto
                    .TAN_CD = m_SebOld.TAN_CD
                    .TAN_RM = m_SebOld.TAN_RM
                    .BUKA_CD = m_SebOld.BUKA_CD
                    .JIGYOU_CD = m_SebOld.JIGYOU_CD
                    .JIGYOU_RM = m_SebOld.JIGYOU_RM
                End With
                '担当者コード
                With txtTanCd
                    .Text = m_Tanto.TAN_CD.Trim
                    .Modified = False
                End With
                '担当者名
                lblTanRm.Text = m_Tanto.TAN_RM.Trim
                '事業所
                lblJigyouRm.Text = m_Tanto.JIGYOU_RM
                ' Keeps the previous-value office in step with the document's office, the same as
                ' in the other two entry routines.
                m_PreVal.JigyouCd = m_Tanto.JIGYOU_CD  '2014/04/03 Grape化対応
                With txtSoukoCd
                    .Text = (m_SebOld.SOUKO_CD)
                    .Modified = False
                End With
                lblSoukoRm.Text = m_SebOld.SOUKO_RM

                '-----------------------------------------------------------------------------------------------
                '   戦績部
                '-----------------------------------------------------------------------------------------------
                '整備先
                txtTekiCd.Text = m_SebNew.TEKI_CD
                txtTekiCd.Modified = False
                txtTekiNm.Text = m_SebNew.TEKI_NM

                '検収No --> 倉庫、目的地はm_SebOldをセット。カーソルは常に不可その他は変更に応じて使用可否をセットする
                With txtKensyuSoukoCd
                    .Text = (m_SebOld.D53_SOUKO_CD)
                    .Modified = False
                End With
                lblKensyuSoukoRm.Text = m_SebOld.D53_SOUKO_RM     '検収倉庫
                '変更時に必要な場合KEYプロパティで宣言する不足データをセット
                With txtHenkYmd
                    .Text = (m_SebOld.D53_HENK_YMD)
                    .Modified = False
                End With
                With txtKensyuYmd
                    .Text = (m_SebOld.D53_KENSYU_YMD)
                    .Modified = False
                End With
                With txtLeaseEndYmd
                    .Text = (m_SebOld.D53_LEASE_END_YMD)
                    .Modified = False
                End With
                '==========================================================================
                '   請求伝区選択項目集合の取得
                '==========================================================================
                '(伝区)
                If FK07.FK07_SetDenkuLst("F", m_Denku, cboEditor_Denku, PL_ErrMsg, 1, "", False) < 0 Then
                    ' The Exit Sub still runs Finally, which re-enables and shows the form, so a
                    ' failed category load leaves a visible screen in Edit_1.
                    Exit Sub
                End If
                '2013/03/25コンボボックスの先頭に空をセットしない

                '==========================================================================
                '   SPDデータ取得
                '==========================================================================

                'SPD BD部設定

                If SetSpdFromList(m_SebOld.Bd, PL_ErrMsg) <> 0 Then Exit Sub

                '==========================================================================
                '   フッダー集計
                '==========================================================================
                RefreshTotal(-1)

                '==========================================================================
                '   モード設定
                '==========================================================================
                SubChangeMode(MyMode.Edit_2)  'MODEアサイン        

            End With
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PL_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            ' Show is called in Finally so the form is visible even when the call happens before
            ' it is displayed or after an error.
            Me.Show()
            Try
                If PL_FocusCtl IsNot Nothing AndAlso PL_FocusCtl.Enabled = True Then
                    PL_FocusCtl.Focus()
                Else
                    Call SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                PL_FocusCtl = Nothing
            Catch ex As Exception
                '何もしない
            End Try
            If PL_ErrMsg <> "" Then MessageBox.Show(PL_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Returns from a step-2 mode to its matching step-1 mode and picks where the cursor goes. Any
    ''' other m_Mode changes nothing, though Finally still moves focus into pnlHd. Unlike the entry
    ''' routines, the form is not disabled here.
    ''' </summary>
    Private Sub SubModeInit()
        Dim PL_ErrMsg As String = "" '関数内メッセージ編集用
        Dim PL_FocusCtl As Control = Nothing
        Try
            Select Case m_Mode
                Case MyMode.Add_2
                    '2014/06/09
                    If btnF5.Enabled = True AndAlso MessageBox.Show("入力内容を破棄し、検収No指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub

                    SubChangeMode(MyMode.Add_1)
                    ' With manual numbering the user has to type a slip number first, so the
                    ' cursor goes to txtDenNo; otherwise numbering needs no slip number and the
                    ' cursor goes to the acceptance number box.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        PL_FocusCtl = txtDenNo
                    Else
                        PL_FocusCtl = txtKensyuNo
                    End If

                Case MyMode.Edit_2
                    '2013/03/04
                    If btnF5.Enabled = True AndAlso MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
                    ' Edit_2 also asks before discarding. Delete_2 below goes back without a
                    ' prompt, since its fields were locked for display only.
                    SubChangeMode(MyMode.Edit_1)
                    PL_FocusCtl = txtDenNo
                    If m_bAutoDenpyoBox Then
                        ' When m_bAutoDenpyoBox is set, a simulated F4 key press on txtDenNo is
                        ' sent to its KeyDown handler right after the mode change, as if the user
                        ' had pressed it.
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))    'テスト用
                    End If
                Case MyMode.Delete_2
                    SubChangeMode(MyMode.Delete_1)
                    PL_FocusCtl = txtDenNo
                    If m_bAutoDenpyoBox Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))    'テスト用
                    End If
            End Select
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PL_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            Try
                If PL_FocusCtl IsNot Nothing AndAlso PL_FocusCtl.Enabled = True Then
                    PL_FocusCtl.Focus()
                Else
                    Call SetFocusToNextControl(Me, pnlHd, True, True, True)
                End If
                PL_FocusCtl = Nothing
            Catch ex As Exception
                '何もしない
            End Try
            If PL_ErrMsg <> "" Then MessageBox.Show(PL_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Resets all per-document state before a new load: panel enable and Modified flags, grid
    ''' cursor, open cell editor, grid rows, permission flags, old and new record buffers, and
    ''' footer totals. All three step-2 routines call it first.
    ''' </summary>
    Private Sub HensuuClear_On_DataInput()
        Dim PL_ErrMsg As String = "" '関数内メッセージ編集用
        Try
            ' The header controls are re-enabled here, so any locking has to be reapplied later by
            ' SubChangeMode.
            Call SetChildCtrlEnabled(pnlHd, True)
            InitChildCtrlModified(pnlHd, pnlBd_Total)

            ' -1 marks no current grid cell, so later cell handlers do not refer to a row that has
            ' just been removed.
            m_curRow = -1
            m_curCol = -1
            ' The open cell editor is hidden and released before the grid rows are set to zero, so
            ' no editor is left over the emptied grid.
            If m_curEditor IsNot Nothing Then m_curEditor.Hide() : m_curEditor = Nothing
            spd1_Main.RowCount = 0
            ' Permission flags return to their initialized values here, which is why the edit
            ' routines can simply set them to False afterwards for read-only cases.
            m_GamenKyoka.Initialize()
            m_SebOld.Initialize() : m_SebNew.Initialize()
            m_BdTotal.Initialize()

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PL_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            If PL_ErrMsg <> "" Then MessageBox.Show(PL_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

#End Region

    'CHECK OK--> RETURN 0
    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 only when control reaches the end of Try. Every GoTo L1 exit, and any caught
        ' exception, leaves -255, and callers test only for non-zero. The message and focus
        ' control go back through the ByRef parameters.
        Dim rtn As Integer = -255 '初期値返り値＝コンストラクタエラー値
        Dim PL_RTN As Integer
        Dim PL_Ktot As New List(Of CLS_D55_Seibi.gtypSeibiHd)
        Try
            '-----------------------------------------------------------------------------------------------
            '   変数初期設定
            '-----------------------------------------------------------------------------------------------
            PO_FocusCtl = Nothing
            ' Both outputs are cleared first, so a caller never sees a stale message or control
            ' from an earlier call.
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------------------------------
            '   稼働情報チェック -- 共通関数を使用するため、稼働開始状態のチェックで無ければエラーにする
            '-----------------------------------------------------------------------------------------------
            Call FK01_GetUnyoInfoComm(PO_ErrMsg)

            '-----------------------------------------------------------------------------------------------
            '   採番が入力方式の場合、伝票Noのチェックと重複チェック
            '-----------------------------------------------------------------------------------------------
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                ' Only under manual numbering must the slip number be typed, and it is checked for
                ' existence before anything else.
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo : PO_ErrMsg = "伝票Noを入力して下さい。" : GoTo L1
                End If

                With m_clsSeibi.m_Joken
                    .Initialize()

                    ' Setting the same From and To value turns the list search into an exact-match
                    ' lookup of one slip number.
                    .DenNo_Fr = txtDenNo.Text
                    .DenNo_To = txtDenNo.Text
                End With
                'ただし重複の場合は続行するか念を押す。
                PL_RTN = m_clsSeibi.GetDenpyoLst(PL_Ktot, PO_ErrMsg, True)
                ' Return codes as handled here: 15 means no slip has that number, so entry
                ' continues. 0 means the number already exists, and the user must confirm reuse,
                ' with No as the default button. Any other code exits with whatever message
                ' GetDenpyoLst wrote.
                Select Case PL_RTN
                    Case 15
                        'OK
                    Case 0
                        If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbNewLine & "この伝票Noで新規伝票の作成を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                            ' Declining the duplicate returns -255 with focus on the slip number
                            ' box. No message text is set by this branch itself.
                            PO_FocusCtl = txtDenNo
                            GoTo L1
                        End If

                    Case Else 'NG or SHORIERR
                        GoTo L1
                End Select

            End If
            '-----------------------------------------------------------------------------------------------
            '   検収No
            '-----------------------------------------------------------------------------------------------
            If txtKensyuNo.Text = "" Then
                ' The acceptance number text is only tested for being empty here. The record read
                ' below is keyed by m_Target.KENSYU_DATA_NO, not by this text.
                PO_FocusCtl = txtKensyuNo : PO_ErrMsg = "検収Noを入力して下さい。" : GoTo L1
            End If
            'データ取り出し  -- SPD処理を行うためm_SebOldに取得する
            PL_RTN = m_clsSeibi.GetOneDenpyo_NewInp(m_Target.KENSYU_DATA_NO, m_SebOld, PO_ErrMsg)
            ' The read fills m_SebOld, including its Bd detail rows, which SubModeAdd_2 then
            ' copies into the controls and grid. Any non-zero code stops the check with focus on
            ' the acceptance number box.
            If PL_RTN <> 0 Then
                PO_FocusCtl = txtKensyuNo
                ' Code 15 replaces the message with one saying the acceptance record has no
                ' details that can be completed. Other codes keep the message returned by the
                ' read.
                If PL_RTN = 15 Then PO_ErrMsg = "指定された検収Noには整備完了可能な明細が存在しません。"
                GoTo L1
            End If


            rtn = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' A new StackTrace built inside the catch has this method as frame 0, so the message
            ' names this form class and ErrCheck_Add_1. rtn stays -255 in this case.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try
L1:
        ' Every exit from the check passes through this label, so the returned value is either the
        ' 0 set at the end of Try or the initial -255.
        Return rtn
    End Function

End Class
