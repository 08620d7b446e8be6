' Configures, resets, validates and launches the search conditions of a search form. It sets the
' range input boxes, the keyboard shortcuts and the visibility that depends on feature flags. It
' restores and saves grid column widths in a settings file at FK01.gstrMyPgIniFullPath, and it
' sizes and toggles the second condition panel. Functions here set their result to -255 at the
' start, set it to 0 only at their last step, and pass any message back through PO_ErrMsg.
' ShrinkJoken2Panel computes m_nGrpJoken2Height_Disp, which DispJoken2(True) applies, and
' m_IsDispJoken2 is shared between DispJoken2 and SearchData's error-focus handling.
Imports System.Data.OleDb
Imports LornefenFkCmnLib

Partial Public Class OrderSearchForm
    Inherits System.Windows.Forms.Form

    '''<summary>************************************************************************************************
    '''* Method      : 入力アイテム設定(非表示用以外のデフォルト設定)
    '''* Description : 
    '''************************************************************************************************</summary>
    Private Sub SetNrmCtlProperty()
        ' The nine-character limit on the estimate and order number boxes keeps ErrCheck_Joken's
        ' CInt conversion within Integer range, since 999999999 fits. It also keeps its PadLeft(9)
        ' comparison aligned.
        With txtMitNo_Fr
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With
        With txtMitNo_To
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With
        With txtJyuNo_Fr
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With
        With txtJyuNo_To
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With
        ' The date bounds are strings, and ErrCheck_Joken compares these boxes' Text as strings.
        ' That matches date order only while both sides use the same zero-padded year/month/day
        ' layout.
        With txtJyuYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtJyuYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtNoukiYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtNoukiYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        ' Amounts may be negative, down to -999999999, and can reach 9999999999. The 0 passed to
        ' SetDisplayFields and SetInputFields matches this whole-number range. An emptied box is
        ' allowed, and empty text is what ErrCheck_Joken and InitJoken treat as an open bound.
        With txtDenpyoKin_Fr
            .orgMinValue = -999999999D
            .orgMaxValue = 9999999999D
            .SetDisplayFields(0, ",")
            .AllowDeleteToNull = True
            .SetInputFields(10, 0, "")
        End With
        ' Uses the same settings as the lower amount bound, so both ends of the range accept
        ' identical values.
        With txtDenpyoKin_To
            .orgMinValue = -999999999D
            .orgMaxValue = 9999999999D
            .SetDisplayFields(0, ",")
            .AllowDeleteToNull = True
            .SetInputFields(10, 0, "")
        End With
        ' Dimension bounds run from 0 to 999999.99. The 2 passed to SetDisplayFields and
        ' SetInputFields matches those two decimals, and the 6 matches the six digits before the
        ' point. This block repeats unchanged for all four dimensions at both ends, so a change to
        ' one should be copied to the other seven.
        With txtSunpou1_Fr
            .orgMinValue = 0
            .orgMaxValue = 999999.99
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou1_To
            .orgMinValue = 0
            .orgMaxValue = 999999.99
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou2_Fr
            .orgMinValue = 0
            .orgMaxValue = 999999.99
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou2_To
            .orgMinValue = 0
            .orgMaxValue = 999999.99
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou3_Fr
            .orgMinValue = 0
            .orgMaxValue = 999999.99
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou3_To
            .orgMinValue = 0
            .orgMaxValue = 999999.99
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou4_Fr
            .orgMinValue = 0
            .orgMaxValue = 999999.99
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou4_To
            .orgMinValue = 0
            .orgMaxValue = 999999.99
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
    End Sub

    '''<summary>************************************************************************************************
    '''* Method      : ショートカット設定
    '''* Description : 
    '''************************************************************************************************</summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 if the Try block throws, so the caller sees failure with PO_ErrMsg filled.
        SetShortcutsAll = -255

        Dim objLst As New List(Of String)

        Try
            PO_ErrMsg = ""

            objLst.Clear()

            ' Collects the names of the three check-mark radio buttons to pass as the array
            ' argument of the form-wide SetShortcuts call. The same three buttons are first set up
            ' one by one, with Nothing and False.
            objLst.Add(radCheckMk_Any.Name)
            objLst.Add(radCheckMk_On.Name)
            objLst.Add(radCheckMk_Off.Name)

            CtlDef.SetShortcuts_Control(radCheckMk_Any, GcShortcut1, Nothing, False)
            CtlDef.SetShortcuts_Control(radCheckMk_On, GcShortcut1, Nothing, False)
            CtlDef.SetShortcuts_Control(radCheckMk_Off, GcShortcut1, Nothing, False)

            CtlDef.SetShortcuts(Me, GcShortcut1, objLst.ToArray, True)

            SetShortcutsAll = 0

        Catch ex As Exception
            ' A StackTrace created here has the current method at frame 0. The message therefore
            ' ends with this class's type name and this method's name, after a blank line.
            Dim stackTrace As New System.Diagnostics.StackTrace()
            Dim stackFrame As System.Diagnostics.StackFrame = stackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod.ReflectedType.ToString & vbCrLf & stackFrame.GetMethod.Name
        End Try
    End Function

    '''<summary>************************************************************************************************
    '''* Method      : 列幅の復元
    '''* Description : 
    '''************************************************************************************************</summary>
    Private Sub RestoreColWidth()
        ' Any error is gathered into strErrMsg and shown once in Finally. An exception mid-loop
        ' leaves the remaining columns at their current widths.
        Dim strErrMsg As String = ""
        Dim strDataWk As String = ""

        Try
            Dim i As Integer
            ' Covers columns 0 to 13, keyed "ColWidth_" plus the colIdx member name for each
            ' index. These are the same keys SaveColWidth writes.
            For i = 0 To 13
                With spd1_Main.Columns(i)
                    ' Hidden columns are skipped. If DispSetting_By_DenpyoKinou has already run,
                    ' the columns it hid keep their designed width.
                    If .Visible Then
                        ' A stored value is applied only when the read returns 0, the text is
                        ' numeric and its integer value is at least 5. For example, "120" sets
                        ' width 120, while "3" or "abc" leave the column as it is.
                        If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(i, colIdx).ToString, strDataWk) = 0) Then
                            If IsNumeric(strDataWk) Then
                                If CInt(strDataWk) >= 5 Then
                                    .Width = CInt(strDataWk)
                                End If
                            End If
                        End If
                    End If
                End With
            Next
        Catch ex As Exception
            Dim stackTrace As New System.Diagnostics.StackTrace()
            Dim stackFrame As System.Diagnostics.StackFrame = stackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod.ReflectedType.ToString & vbCrLf & stackFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '''<summary>************************************************************************************************
    '''* Method      : 列幅の保存
    '''* Description :  
    '''************************************************************************************************</summary>
    Private Sub SaveColWidth()
        Dim i As Integer
        ' Writes all fourteen columns, hidden ones included, with no error handling of its own, so
        ' a failed write propagates to the caller.
        For i = 0 To 13
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(i, colIdx).ToString, spd1_Main.Columns(i).Width)
        Next
    End Sub

    '''<summary>************************************************************************************************
    '''* Method      : 条件２パネル表示処理
    '''* Description : 
    '''************************************************************************************************</summary>
    Private Sub DispJoken2(ByVal PI_IsDisp As Boolean)
        ' Expanding enables and shows pnlJoken2 and sets the group to m_nGrpJoken2Height_Disp, the
        ' height computed by ShrinkJoken2Panel. Collapsing disables and hides the panel and uses
        ' m_nGrpJoken2Height_Hide. The caption switches between minus and plus with the F8 hint,
        ' and m_IsDispJoken2 records the state that SearchData reads.
        If PI_IsDisp Then
            With pnlJoken2
                .Enabled = True
                .Visible = True
            End With
            grpJoken2.Height = m_nGrpJoken2Height_Disp
            btnSyousai.Text = "－(F8)"
            m_IsDispJoken2 = True
        Else
            With pnlJoken2
                .Enabled = False
                .Visible = False
            End With
            grpJoken2.Height = m_nGrpJoken2Height_Hide
            btnSyousai.Text = "＋(F8)"
            m_IsDispJoken2 = False
        End If
    End Sub

    '''<summary>************************************************************************************************
    '''* Method      : 条件初期化処理
    '''* Description : 
    '''************************************************************************************************</summary>
    Private Sub InitJoken()
        ' Returns every condition to its starting value. Each code box has CdCheck run right after
        ' its text is emptied, and this order is the same for every code box below.
        Dim strErrMsg As String = ""

        Try

            With txtTokskCd
                .Text = ""
                .CdCheck()
            End With

            ' Any log-data default other than Include selects the Declude button.
            If m_InitialCond.Default_LogData = OrderLookup.genmFK03JyuInitialCond_LogData.Include Then
                radLogData_Include.Checked = True
            Else
                radLogData_Declude.Checked = True
            End If

            txtMitNo_Fr.Text = ""
            txtMitNo_To.Text = ""
            txtJyuNo_Fr.Text = ""
            txtJyuNo_To.Text = ""

            ' For the SyukkaFl default, Mi and All select their own buttons, and any other value
            ' falls back to the Any button.
            If m_InitialCond.Default_SyukkaFl = OrderLookup.genmFK03InitialCond_SyukkaFl.Mi Then
                radSyukkaFl_Mi.Checked = True
            ElseIf m_InitialCond.Default_SyukkaFl = OrderLookup.genmFK03InitialCond_SyukkaFl.All Then
                radSyukkaFl_All.Checked = True
            Else
                radSyukkaFl_Any.Checked = True
            End If

            ' Order dates go back to the stored defaults m_sSearchYmd_1_Def and m_sSearchYmd_2_Def
            ' rather than blank, while the Nouki dates are cleared.
            txtJyuYmd_Fr.Text = m_sSearchYmd_1_Def
            txtJyuYmd_To.Text = m_sSearchYmd_2_Def
            txtNoukiYmd_Fr.Text = ""
            txtNoukiYmd_To.Text = ""
            With txtNounyuCd
                .Text = ""
                .CdCheck()
            End With
            ' When gunyKNSK_INIT_JIGYOU is LoginJigyou, FK04_GetComboSelectIndex selects the
            ' cboJigyou entry matching gstrInpJigyou. Otherwise the first entry is chosen, so
            ' cboJigyou must hold at least one item or setting SelectedIndex to 0 throws.
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                FK04_GetComboSelectIndex(cboJigyou, gstrInpJigyou, True, 0, 0)
            Else
                cboJigyou.SelectedIndex = 0
            End If
            With txtBukaCd
                .Text = ""
                .CdCheck()
            End With
            With txtTanCd
                .Text = ""
                .CdCheck()
            End With
            txtTekiNm_Like.Text = ""
            txtTokskTno.Text = ""
            With txtHinCd
                .Text = ""
                .CdCheck()
            End With
            txtHinNm_Like.Text = ""
            txtKenmei_Like.Text = ""
            With txtHinBnrCd1
                .Text = ""
                .CdCheck()
            End With
            With txtHinBnrCd2
                .Text = ""
                .CdCheck()
            End With
            With txtHinBnrCd3
                .Text = ""
                .CdCheck()
            End With
            With txtHinBnrCd4
                .Text = ""
                .CdCheck()
            End With
            With txtHinBnrCd5
                .Text = ""
                .CdCheck()
            End With
            With txtHinBnrCd6
                .Text = ""
                .CdCheck()
            End With
            txtBikou_Like.Text = ""
            txtDenpyoKin_Fr.Text = ""
            txtDenpyoKin_To.Text = ""
            txtSunpou1_Fr.Text = ""
            txtSunpou1_To.Text = ""
            txtSunpou2_Fr.Text = ""
            txtSunpou2_To.Text = ""
            txtSunpou3_Fr.Text = ""
            txtSunpou3_To.Text = ""
            txtSunpou4_Fr.Text = ""
            txtSunpou4_To.Text = ""
            ' cboHinSyu likewise needs at least one item for index 0 to be valid.
            cboHinSyu.SelectedIndex = 0
            With txtInpmanCd
                .Text = ""
                .CdCheck()
            End With

            ' The radio defaults are: any check mark, sort by DenYmd, descending order.
            radCheckMk_Any.Checked = True

            radSortField_DenYmd.Checked = True

            radSortOrder_Desc.Checked = True

        Catch ex As Exception
            Dim stackTrace As New System.Diagnostics.StackTrace()
            Dim stackFrame As System.Diagnostics.StackFrame = stackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod.ReflectedType.ToString & vbCrLf & stackFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '''<summary>************************************************************************************************
    '''* Method      : 伝票機能設定(非表示含む)
    '''* Description : 
    '''************************************************************************************************</summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        ' For each disabled feature, the label is hidden and the input box is both hidden and
        ' disabled, so the box cannot take focus. The matching grid column is hidden too: 4 for
        ' Kenmei, 8 for Nounyu, 10 for TokskTno. The Tekiyou condition has no column hidden here.
        ' Hidden boxes keep their text, and ErrCheck_Joken still trims them.
        DispSetting_By_DenpyoKinou = -255

        Try
            PO_ErrMsg = ""

            ' gunyUSE_KENMEI is compared with genmKyokaKbn.Ari, while the other three features are
            ' tested as Boolean flags.
            If gunyUSE_KENMEI <> genmKyokaKbn.Ari Then
                '【条件】件名
                lblKenmei_Title.Visible = False
                With txtKenmei_Like
                    .Enabled = False
                    .Visible = False
                End With
                lblKenmei_Fukumu.Visible = False
                'グリッド
                spd1_Main.Columns(4).Visible = False
            End If

            If gkinoJYU_USE_NOUNYUSAKI <> True Then
                '【条件】納入先
                lblNounyu_Title.Visible = False
                With txtNounyuCd
                    .Enabled = False
                    .Visible = False
                End With
                lblNounyuRm.Visible = False
                'グリッド
                spd1_Main.Columns(8).Visible = False
            End If

            If gkinoJYU_USE_TOKSKTNO <> True Then
                '【条件】得意先T-No
                lblTokskTno_Title.Visible = False
                With txtTokskTno
                    .Enabled = False
                    .Visible = False
                End With
                'グリッド
                spd1_Main.Columns(10).Visible = False
            End If

            If gkinoJYU_USE_TEKIYOU <> True Then
                '【条件】適用
                lblTekiNm_Title.Visible = False
                With txtTekiNm_Like
                    .Enabled = False
                    .Visible = False
                End With
                lblTekiNm_Fukumu.Visible = False
            End If

            ' When gkinoJYU_USE_NOUKIMEISAI is set, only the Nouki caption changes. The date boxes
            ' and their range check stay the same.
            If gkinoJYU_USE_NOUKIMEISAI Then
                lblNouki_Title.Text = "明細納期"
            End If

            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            Dim stackTrace As New System.Diagnostics.StackTrace()
            Dim stackFrame As System.Diagnostics.StackFrame = stackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod.ReflectedType.ToString & vbCrLf & stackFrame.GetMethod.Name
        End Try
    End Function

    '''<summary>************************************************************************************************
    '''* Method      : 条件２パネル縮小処理
    '''* Description : 
    '''************************************************************************************************</summary>
    Private Function ShrinkJoken2Panel(ByRef PO_ErrMsg As String) As Integer

        ' Collapses sub-panels whose contents are all hidden, then derives the expanded group
        ' height from what remains.
        ShrinkJoken2Panel = -255

        Dim ctlTg As New Control
        Dim ctlWk As New Control
        Dim PanelVisible As Boolean
        Dim JokenMinPnlTop As Integer = 0

        Try
            PO_ErrMsg = ""

            ' In the first pass, a child counts only when its runtime type name is exactly
            ' "Panel", so classes derived from Panel are not matched. Control.Visible reads False
            ' whenever a parent is hidden. The check therefore reflects the contained controls'
            ' own settings only while pnlJoken2 and its parents are shown.
            For Each ctlTg In pnlJoken2.Controls
                If ctlTg.GetType.Name = "Panel" Then
                    PanelVisible = False

                    For Each ctlWk In ctlTg.Controls
                        If ctlWk.Visible Then
                            PanelVisible = True
                            Exit For
                        End If
                    Next

                    ' A panel with no visible child is disabled and given height 0. Its Top is
                    ' left unchanged, and no other panel is moved here.
                    If Not PanelVisible Then
                        With ctlTg
                            .Enabled = False
                            .Height = 0
                        End With
                    End If
                End If
            Next

            ' The second pass finds the lowest bottom edge (Top + Height) among the Panel
            ' children, collapsed ones included. A collapsed panel's bottom equals its Top.
            For Each ctlTg In pnlJoken2.Controls
                If ctlTg.GetType.Name = "Panel" Then
                    With ctlTg
                        If .Top + .Height > JokenMinPnlTop Then
                            JokenMinPnlTop = .Top + .Height
                        End If
                    End With
                End If
            Next

            ' Worked example: panels ending at 60 and 130, plus a collapsed one at Top 130, give
            ' 130, so the expanded group height becomes 154. With no Panel children at all, the
            ' height is just 24.
            m_nGrpJoken2Height_Disp = JokenMinPnlTop + 24

            ShrinkJoken2Panel = 0

        Catch ex As Exception
            Dim stackTrace As New System.Diagnostics.StackTrace()
            Dim stackFrame As System.Diagnostics.StackFrame = stackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod.ReflectedType.ToString & vbCrLf & stackFrame.GetMethod.Name
        End Try
    End Function

    '''<summary>************************************************************************************************
    '''* Method      : ｴﾗｰﾁｪｯｸ
    '''* Description : 
    '''************************************************************************************************</summary>
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer

        ' Trims the code and text boxes in place, then checks each from/to pair in a fixed order.
        ' The first reversed pair stops the check, setting a message and the To box as the focus
        ' target. The result stays -255 in that case, because 0 is assigned only at the end.
        ErrCheck_Joken = -255

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            'ブランク除去
            With txtTokskCd
                ' Trimming writes back to the controls, so the trimmed text is what the checks
                ' below read and what stays in the boxes afterwards. The date, amount and
                ' dimension boxes are not trimmed here.
                .Text = .Text.Trim
            End With
            With txtMitNo_Fr
                .Text = .Text.Trim
            End With
            With txtMitNo_To
                .Text = .Text.Trim
            End With
            With txtMitNo_Fr
                .Text = .Text.Trim
            End With
            With txtMitNo_To
                .Text = .Text.Trim
            End With
            With txtJyuNo_Fr
                .Text = .Text.Trim
            End With
            With txtJyuNo_To
                .Text = .Text.Trim
            End With
            With txtNounyuCd
                .Text = .Text.Trim
            End With
            With txtBukaCd
                .Text = .Text.Trim
            End With
            With txtTanCd
                .Text = .Text.Trim
            End With
            With txtTekiNm_Like
                .Text = .Text.Trim
            End With
            With txtTokskTno
                .Text = .Text.Trim
            End With
            With txtHinCd
                .Text = .Text.Trim
            End With
            With txtHinNm_Like
                .Text = .Text.Trim
            End With
            With txtKenmei_Like
                .Text = .Text.Trim
            End With
            With txtHinBnrCd1
                .Text = .Text.Trim
            End With
            With txtHinBnrCd2
                .Text = .Text.Trim
            End With
            With txtHinBnrCd3
                .Text = .Text.Trim
            End With
            With txtHinBnrCd4
                .Text = .Text.Trim
            End With
            With txtHinBnrCd5
                .Text = .Text.Trim
            End With
            With txtHinBnrCd6
                .Text = .Text.Trim
            End With
            With txtBikou_Like
                .Text = .Text.Trim
            End With
            With txtInpmanCd
                .Text = .Text.Trim
            End With

            ' CInt throws on non-numeric text, which lands in the Catch and returns -255 with the
            ' exception message. The nine-character limit keeps valid numbers within Integer
            ' range.
            If txtMitNo_Fr.Text <> "" And txtMitNo_To.Text <> "" Then
                If CInt(txtMitNo_Fr.Text) > CInt(txtMitNo_To.Text) Then
                    PO_ErrMsg = "見積Noの範囲指定が不正です。"
                    PO_FocusCtl = txtMitNo_To
                    Exit Function
                End If
            End If


            ''見積№(from)、見積№(to)いづれも入力ありの場合チェック
            If txtMitNo_Fr.Text <> "" Then
                ' Padding right-aligns both numbers, so string order follows numeric order. For
                ' example, "100" and "99" get six and seven leading spaces. Where "100" has its
                ' first digit, "99" still has a space, which sorts lower, so From > To and the
                ' range is rejected.
                If txtMitNo_To.Text <> "" Then
                    If txtMitNo_Fr.Text.PadLeft(9) > txtMitNo_To.Text.PadLeft(9) Then
                        PO_ErrMsg = "見積Noの範囲指定が不正です。"
                        PO_FocusCtl = txtMitNo_To
                        Exit Function
                    End If
                End If
            End If


            ''受注№(from)、受注№(to)いづれも入力ありの場合チェック
            If txtJyuNo_Fr.Text <> "" Then
                ' Order numbers use the same padded string comparison, without a CInt check before
                ' it.
                If txtJyuNo_To.Text <> "" Then
                    If txtJyuNo_Fr.Text.PadLeft(9) > txtJyuNo_To.Text.PadLeft(9) Then
                        PO_ErrMsg = "受注Noの範囲指定が不正です。"
                        PO_FocusCtl = txtJyuNo_To
                        Exit Function
                    End If
                End If
            End If

            ''受注日(from)、受注日(to)いづれも入力ありの場合チェック
            If Trim(txtJyuYmd_Fr.Text) <> "" Then
                ' Trim is used only to test for emptiness; the comparison itself runs on the
                ' untrimmed text as strings.
                If Trim(txtJyuYmd_To.Text) <> "" Then
                    If txtJyuYmd_Fr.Text > txtJyuYmd_To.Text Then
                        PO_ErrMsg = "受注日の範囲指定が不正です。"
                        PO_FocusCtl = txtJyuYmd_To
                        Exit Function
                    End If
                End If
            End If

            ''納期(from)、納期(to)いづれも入力ありの場合チェック
            If Trim(txtNoukiYmd_Fr.Text) <> "" Then
                If Trim(txtNoukiYmd_To.Text) <> "" Then
                    If txtNoukiYmd_Fr.Text > txtNoukiYmd_To.Text Then
                        PO_ErrMsg = "納期の範囲指定が不正です。"
                        PO_FocusCtl = txtNoukiYmd_To
                        Exit Function
                    End If
                End If
            End If

            ''伝票金額(from)、伝票金額(to)いづれも入力ありの場合チェック
            If txtDenpyoKin_Fr.Text <> "" Then
                If txtDenpyoKin_To.Text <> "" Then
                    ' Amounts compare as Decimal, so negative bounds order correctly. Text that
                    ' CDec cannot parse goes to the Catch.
                    If CDec(txtDenpyoKin_Fr.Text) > CDec(txtDenpyoKin_To.Text) Then
                        PO_ErrMsg = "伝票金額の範囲指定が不正です。"
                        PO_FocusCtl = txtDenpyoKin_To
                        Exit Function
                    End If
                End If
            End If

            ''寸法１(from)、寸法１(to)いづれも入力ありの場合チェック
            If txtSunpou1_Fr.Text <> "" Then
                If txtSunpou1_To.Text <> "" Then
                    ' The four dimension checks follow the same pattern, and each one focuses its
                    ' own To box on failure.
                    If CDec(txtSunpou1_Fr.Text) > CDec(txtSunpou1_To.Text) Then
                        PO_ErrMsg = "寸法１の範囲指定が不正です。"
                        PO_FocusCtl = txtSunpou1_To
                        Exit Function
                    End If
                End If
            End If

            ''寸法２(from)、寸法２(to)いづれも入力ありの場合チェック
            If txtSunpou2_Fr.Text <> "" Then
                If txtSunpou2_To.Text <> "" Then
                    If CDec(txtSunpou2_Fr.Text) > CDec(txtSunpou2_To.Text) Then
                        PO_ErrMsg = "寸法２の範囲指定が不正です。"
                        PO_FocusCtl = txtSunpou2_To
                        Exit Function
                    End If
                End If
            End If

            ''寸法３(from)、寸法３(to)いづれも入力ありの場合チェック
            If txtSunpou3_Fr.Text <> "" Then
                If txtSunpou3_To.Text <> "" Then
                    If CDec(txtSunpou3_Fr.Text) > CDec(txtSunpou3_To.Text) Then
                        PO_ErrMsg = "寸法３の範囲指定が不正です。"
                        PO_FocusCtl = txtSunpou3_To
                        Exit Function
                    End If
                End If
            End If

            ''寸法４(from)、寸法４(to)いづれも入力ありの場合チェック
            If txtSunpou4_Fr.Text <> "" Then
                If txtSunpou4_To.Text <> "" Then
                    If CDec(txtSunpou4_Fr.Text) > CDec(txtSunpou4_To.Text) Then
                        PO_ErrMsg = "長さの範囲指定が不正です。"
                        PO_FocusCtl = txtSunpou4_To
                        Exit Function
                    End If
                End If
            End If

            ' Reached only when no pair was reversed and no conversion threw.
            ErrCheck_Joken = 0
        Catch ex As Exception
            Dim stackTrace As New System.Diagnostics.StackTrace()
            Dim stackFrame As System.Diagnostics.StackFrame = stackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod.ReflectedType.ToString & vbCrLf & stackFrame.GetMethod.Name
        End Try
    End Function

    '''<summary>************************************************************************************************
    '''* Method      : 検索処理
    '''* Description : 
    '''************************************************************************************************</summary>
    Private Sub SearchData(Optional ByVal PI_RefreshOnly As Boolean = False)

        ' ErrCheck_Joken or MakeSqlRead fill strErrMsg and FocusTrg. Finally reads both only when
        ' the worker was not started.
        Dim strErrMsg As String = ""
        Dim FocusTrg As Control = Nothing
        Dim IsAsyncRun As Boolean = False

        Try
            ' The form is disabled from here on. Once bgwKnsk has started, nothing in this method
            ' enables it again.
            Me.Enabled = False

            ' Stored in a field rather than a local, so the value outlives this call while bgwKnsk
            ' runs.
            m_RefreshOnly_On_Knsk = PI_RefreshOnly

            spd1_Main.RowCount = 0

            ' A refresh-only call skips validation and SQL building and reuses whatever m_sSql
            ' already holds.
            If Not m_RefreshOnly_On_Knsk Then
                ' Exit Sub inside Try still runs Finally. There IsAsyncRun is False, so the grid
                ' is cleared, the form re-enabled and the message shown.
                If ErrCheck_Joken(FocusTrg, strErrMsg) <> 0 Then Exit Sub

                If MakeSqlRead(m_sSql, strErrMsg) <> 0 Then Exit Sub
            End If

            ' A limit of 0 leaves the label blank. Otherwise, for example, 1000 shows as
            ' "上位1,000件まで表示", meaning "up to the top 1,000 shown".
            If gunyDEN_SEARCH_TOP = 0 Then
                lblSrsrchTop.Text = ""
            Else
                lblSrsrchTop.Text = "上位" & gunyDEN_SEARCH_TOP.ToString("#,##0") & "件まで表示"
            End If

            ' The previous DataSet is disposed and replaced, so bgwKnsk starts from an empty
            ' DataSet in m_ds.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' RunWorkerAsync throws if bgwKnsk is still busy. That exception reaches the Catch
            ' with IsAsyncRun still False, so the cleanup below runs.
            bgwKnsk.RunWorkerAsync()

            '今回処理で非同期呼び出し開始
            IsAsyncRun = True

        Catch ex As Exception
            Dim stackTrace As New System.Diagnostics.StackTrace()
            Dim stackFrame As System.Diagnostics.StackFrame = stackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod.ReflectedType.ToString & vbCrLf & stackFrame.GetMethod.Name

        Finally
            ' Runs only when the worker was not started, whether after a failed check, a failed
            ' SQL build or an exception.
            If Not IsAsyncRun Then
                Try
                    ' Each cleanup group sits in its own Try whose errors are ignored. Re-enabling
                    ' the form and showing the message therefore still happen.
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                Catch ex As Exception

                End Try

                Me.Enabled = True
                Try
                    If FocusTrg IsNot Nothing Then
                        ' An error control whose parent name starts with "pnlJoken2" sits in the
                        ' second panel. That panel is expanded first so the control is visible
                        ' before it is focused.
                        If FocusTrg.Parent.Name.Substring(0, 9) = "pnlJoken2" Then
                            If Not m_IsDispJoken2 Then
                                DispJoken2(True)
                            End If
                        End If
                        ' Disabled controls cannot take focus, so only an enabled target is
                        ' focused.
                        If FocusTrg.Enabled Then
                            FocusTrg.Focus()
                        End If
                    End If
                    FocusTrg = Nothing
                Catch ex As Exception
                End Try

                ' The message box appears after focus has moved to the offending control, so the
                ' user returns to it when the box closes.
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub

End Class
