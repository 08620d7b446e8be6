' Sets up, resets, validates and runs the search conditions of a cut-slip search form, and
' restores and saves the column widths of its result list in an INI file. The condition boxes get
' their ranges and formats from SetNrmCtlProperty and their starting values from InitJoken.
' DispSetting_By_DenpyoKinou hides the order-related conditions when option settings say so.
' ShrinkJoken2Panel then collapses the empty sub-panels of the detail area and stores the height
' that DispJoken2 uses to show that area. SearchData runs ErrCheck_Joken and builds the SQL, then
' hands the query to the bgwKnsk background worker. It shares m_ds, m_sSql, m_IsDispJoken2 and
' m_RefreshOnly_On_Knsk with the rest of the form.
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread

Partial Public Class CutSlipSearchForm
    Inherits System.Windows.Forms.Form

    '初期条件

    '-------------------------------------------------------
    'ボタン押下時の動作
    '[作成]
    '   2010.05.28
    '-------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel only closes the form; no condition is checked or saved first.
        Me.Close()
    End Sub

    '---------------------------------------------------------------------------------------------
    '機能：各コントロールの表示属性を設定
    '
    '引数：無し
    '
    '戻値：無し
    '---------------------------------------------------------------------------------------------
    Private Sub SetNrmCtlProperty()
        ' All four date boxes get the same 1901/01/01 to 2999/12/31 bounds in a fixed-width slash
        ' form, which is the form ErrCheck_Joken relies on when it compares dates as text.
        With txtDenYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtDenYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtJyuYmd_Fr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtJyuYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        ' Order-number boxes take their format and IME mode from FK01.gusrEditerCharSet_DenNo and
        ' are capped at 9 characters, so ErrCheck_Joken's CInt stays within Int32 (999,999,999 is
        ' below 2,147,483,647) and its PadLeft(9) never meets longer text.
        With txtJyuNo_Fr
            .Format = FK01.gusrEditerCharSet_DenNo.Format
            .ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With
        With txtJyuNo_To
            .Format = FK01.gusrEditerCharSet_DenNo.Format
            .ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        ' All eight dimension boxes get identical settings: 0 to 999999.99, two decimals shown
        ' with comma grouping, and input arguments 6 and 2 that match that maximum's six integer
        ' digits and two decimals; an empty box counts as an open bound, because ErrCheck_Joken
        ' compares only when both sides are non-empty.
        With txtSunpou1_Fr
            .orgMinValue = 0 '変更$001
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou1_To
            .orgMinValue = 0 '変更$001
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

        With txtSunpou2_Fr
            .orgMinValue = 0 '変更$001
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou2_To
            .orgMinValue = 0 '変更$001
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou3_Fr
            .orgMinValue = 0 '変更$001
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou3_To
            .orgMinValue = 0 '変更$001
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou4_Fr
            .orgMinValue = 0 '変更$001
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With
        With txtSunpou4_To
            .orgMinValue = 0 '変更$001
            .orgMaxValue = 999999.99D
            .SetDisplayFields(2, ",")
            .AllowDeleteToNull = True
            .SetInputFields(6, 2, "")
        End With

    End Sub


    '-------------------------------------------------------
    'ショートカットキー設定
    '[引数]
    '   PO_ErrMsg       :(OUT)エラーメッセージ
    '[戻値]
    '   0:正常
    '   0以外:異常
    '[機能]
    '   ショートカットを付けるボタンにキー名を付記し、かつキー押下を動作付けする。
    '[作成]
    '   2010.06.08
    '-------------------------------------------------------
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' The result starts as failure, so any exception returns C_ERR with PO_ErrMsg set.
        SetShortcutsAll = C_ERR
        Dim lstCtlNoSetShortcut As New List(Of String)

        Try
            PO_ErrMsg = ""

            lstCtlNoSetShortcut.Clear()

            ' The exclusion array comes from lstCtlNoSetShortcut, which is empty here, so no
            ' control names are passed as exclusions.
            CtlDef.SetShortcuts(Me, GcShortcut1, lstCtlNoSetShortcut.ToArray(), True)

            SetShortcutsAll = C_OK
        Catch ex As Exception
            ' GetFrame(0) of a StackTrace made inside this method is this method itself, so the
            ' message ends with the declaring type and the method name; the other outer Catch
            ' blocks in this class build the same three-part text.
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function

    '-------------------------------------------------------
    '一覧の列幅をINIファイルに記録された値に設定する
    '[作成]
    '   2010.08.20
    '-------------------------------------------------------
    Private Sub RestoreColWidth()
        Dim sErrMsg As String = ""
        Dim pStr As String = ""

        Try
            ' Columns 0 through colIdx.INPMAN_RM must exist in the sheet, or Columns(i) fails.
            For i As Integer = 0 To CutSlipSearchForm.colIdx.INPMAN_RM
                With spd1_Main.Columns(i)
                    If .Visible Then
                        ' A stored width is applied only when the read returns C_OK, is numeric
                        ' and is at least 5: for example "120" sets width 120, while "3", "abc" or
                        ' a missing key leave the designer width; the key is "ColWidth_" plus the
                        ' colIdx member name, such as "ColWidth_JYU_NO", or plain digits for an
                        ' index with no member; hidden columns are skipped.
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.m_sIniSectionNm, "ColWidth_" & CType(i, CutSlipSearchForm.colIdx).ToString(), pStr) = C_OK AndAlso IsNumeric(pStr) AndAlso CInt(pStr) >= 5 Then
                            .Width = CInt(pStr)
                        End If
                    End If
                End With
            Next
            Exit Sub
        Catch ex As System.Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Sub
        Finally
            ' Exit Sub in Try or Catch still runs this Finally, so the message box appears only
            ' when the Catch filled sErrMsg.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '-------------------------------------------------------
    '一覧の列幅をINIファイルに記録する
    '[作成]
    '   2010.08.20
    '-------------------------------------------------------
    Private Sub SaveColWidth()
        ' Every column up to INPMAN_RM is written, hidden ones included, under the same keys
        ' RestoreColWidth reads; there is no Try here, so a failure in the INI write or the column
        ' access goes to the caller.
        For i As Integer = 0 To CutSlipSearchForm.colIdx.INPMAN_RM
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.m_sIniSectionNm, "ColWidth_" & CType(i, CutSlipSearchForm.colIdx).ToString(), CStr(spd1_Main.Columns(i).Width))
        Next
    End Sub

    '-------------------------------------------------------
    '詳細検索フィールドの表示
    '-------------------------------------------------------
    Private Sub DispJoken2(ByVal PI_IsDisp As Boolean) '変更$001

        ' Showing the detail area uses m_nGrpJoken2Height_Disp, which ShrinkJoken2Panel computes,
        ' so that method must have run first or the group gets whatever the field held; the button
        ' caption names what the next press does, and m_IsDispJoken2 is what SearchData checks
        ' before opening the area for an error field.
        If PI_IsDisp Then
            With Me.pnlJoken2
                .Enabled = True
                .Visible = True
            End With
            Me.grpJoken2.Height = m_nGrpJoken2Height_Disp  '変更$002
            btnSyousai.Text = "－(F8)"

            m_IsDispJoken2 = True
        Else
            With Me.pnlJoken2
                .Enabled = False
                .Visible = False
            End With
            ' Hiding shrinks the group to the fixed m_nGrpJoken2Height_Hide instead of a computed
            ' height.
            Me.grpJoken2.Height = m_nGrpJoken2Height_Hide  '変更$002
            btnSyousai.Text = "＋(F8)"

            m_IsDispJoken2 = False
        End If

    End Sub

    '-------------------------------------------------------
    '検索条件を初期値にする
    '-------------------------------------------------------
    Private Sub InitJoken()
        Dim sErrMsg As String = ""
        Try

            '論理削除を含む・含まない
            If Me.m_InitialCond.Default_LogData = CutLookup.genmFK03CutInitialCond_LogData.Include Then
                '含む
                Me.radLogData_Include.Checked = True
            Else
                '含まない
                Me.radLogData_Declude.Checked = True
            End If

            ' Slip dates go back to the defaults held in m_sSearchYmd_1_Def and
            ' m_sSearchYmd_2_Def, unlike the other conditions, which are emptied.
            Me.txtDenYmd_Fr.Text = Me.m_sSearchYmd_1_Def
            Me.txtDenYmd_To.Text = Me.m_sSearchYmd_2_Def

            Me.txtDenNo_Fr.Text = ""
            Me.txtDenNo_To.Text = ""

            Me.txtJyuNo_Fr.Text = ""
            Me.txtJyuNo_To.Text = ""
            Me.txtJyuYmd_Fr.Text = ""
            Me.txtJyuYmd_To.Text = ""

            ' When the initial business-unit setting is LoginJigyou, the combo selection is left
            ' to FK04_GetComboSelectIndex with FK01.gstrInpJigyou; otherwise the first entry is
            ' chosen, and an empty combo makes SelectedIndex = 0 throw, which the Catch below
            ' reports.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK01.gstrInpJigyou, True, 0, 0)
            Else
                Me.cboJigyou.SelectedIndex = 0
            End If

            Me.txtTanCd.Text = ""
            ' CdCheck runs right after the code is cleared, so the box's own check sees empty
            ' text; txtInpmanCd below gets the same pair of steps.
            Me.txtTanCd.CdCheck()

            ' The item and customer name labels are cleared by hand along with their codes,
            ' because no CdCheck is called for these two boxes.
            Me.txtHinCd.Text = ""
            Me.lblHinRm.Text = ""
            Me.txtTokskCd.Text = ""
            Me.lblTokskRm.Text = ""

            Me.txtBikou_Like.Text = ""

            Me.txtSunpou1_Fr.Text = ""   '変更$001
            Me.txtSunpou1_To.Text = ""    '変更$001

            Me.txtSunpou2_Fr.Text = ""
            Me.txtSunpou2_To.Text = ""

            Me.txtSunpou3_Fr.Text = ""
            Me.txtSunpou3_To.Text = ""

            Me.txtSunpou4_Fr.Text = ""
            Me.txtSunpou4_To.Text = ""

            Me.txtInpmanCd.Text = ""
            Me.txtInpmanCd.CdCheck()

            ' The default sort is slip date, newest first.
            Me.radSortField_DenYmd.Checked = True
            Me.radSortOrder_Desc.Checked = True

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Sub
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------
    '機能：オプション情報（機能使用の有無などの設定）で表示コントロールの設定を変更
    '
    '引数：PO_ErrMsg：エラー内容受取用
    '
    '戻値：INTEGER
    '   　 0：成功
    '       0以外：失敗
    '---------------------------------------------------------------------------------------------
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        DispSetting_By_DenpyoKinou = C_ERR

        Try
            PO_ErrMsg = ""

            '受注Noを使う事
            If FK01.gkinoURI_USE_JYUNO = True Then
            Else
                '非表示

                '----------------------------------------------
                '受注No
                '----------------------------------------------
                Me.lblJyuNo_Title.Visible = False
                ' Only when gkinoURI_USE_JYUNO is False does this branch hide and disable the
                ' order-number range, its list column, the order-date range and the customer code
                ' with its title and name labels; when it is True nothing changes and the
                ' designer's state stands.
                With CType(Me.txtJyuNo_Fr, Control)
                    .Enabled = False
                    .Visible = False
                End With
                With CType(Me.txtJyuNo_To, Control)
                    .Enabled = False
                    .Visible = False
                End With
                Me.lblJyuNo_Between.Visible = False
                ' A hidden list column is also skipped by RestoreColWidth, which only restores
                ' visible columns.
                Me.spd1_Main.Columns(colIdx.JYU_NO).Visible = False

                '----------------------------------------------
                '受注日、得意先
                '----------------------------------------------
                Me.lblJyuYmd_Title.Visible = False
                With CType(Me.txtJyuYmd_Fr, Control)
                    .Enabled = False
                    .Visible = False
                End With
                With CType(Me.txtJyuYmd_To, Control)
                    .Enabled = False
                    .Visible = False
                End With
                Me.lblJyuYmd_Between.Visible = False

                With CType(Me.txtTokskCd, Control)
                    .Enabled = False
                    .Visible = False
                End With
                Me.lblJyuToksk_Title.Visible = False
                Me.lblTokskRm.Visible = False

            End If

            ' Both branches reach C_OK; only an exception leaves C_ERR with PO_ErrMsg set.
            DispSetting_By_DenpyoKinou = C_OK
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Looks only at direct children of pnlJoken2 whose runtime type name is exactly "Panel"; each
    ''' one with no visible child is disabled and set to height 0. Control.Visible reads False for a
    ''' child whose parent chain is not shown, so the result depends on pnlJoken2 being visible when
    ''' this runs.
    ''' </summary>
    Private Function ShrinkJoken2Panel(ByRef PO_ErrMsg As String) As Integer
        ShrinkJoken2Panel = C_ERR

        Dim objControl As Control = New Control
        Dim objChildControl As Control = New Control

        Dim bVisible As Boolean  '変更$001
        Dim nPnlBottom As Integer = 0 '変更$001

        Try
            PO_ErrMsg = ""

            For Each objControl In Me.pnlJoken2.Controls
                If objControl.GetType.Name = "Panel" Then
                    '子コントロールでVisibleがTrue ＝ 表示条件あり なら表示
                    bVisible = False  '変更$001
                    For Each objChildControl In objControl.Controls  '変更$001
                        If objChildControl.Visible = True Then  '変更$001
                            bVisible = True  '変更$001
                            Exit For  '変更$001
                        End If  '変更$001
                    Next  '変更$001
                    If bVisible = False Then
                        objControl.Enabled = False
                        objControl.Height = 0
                    End If
                End If
            Next

            '詳細検索枠の長さを求める
            For Each objControl In Me.pnlJoken2.Controls
                If objControl.GetType.Name = "Panel" Then
                    With objControl
                        ' The detail height is the lowest bottom edge of these panels plus 24; for
                        ' example panels at Top 0 Height 30 and Top 30 Height 26 give 56, then 80;
                        ' collapsed panels keep their Top, so a zero-height panel at Top 60 still
                        ' counts as bottom 60; with no panels the result is 24.
                        If (.Top + .Height) > nPnlBottom Then    '変更$001
                            nPnlBottom = .Top + .Height          '変更$001
                        End If                                   '変更$001
                    End With
                End If
            Next

            '詳細検索枠の長さをパネルの大きさから求める
            m_nGrpJoken2Height_Disp = nPnlBottom + 24

            ShrinkJoken2Panel = C_OK
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Trims the text conditions, then checks each range pair in a fixed order; the first pair
    ''' whose From exceeds its To sets the message and puts the To box in PO_FocusCtl, then returns
    ''' C_ERR. A pair is checked only when both sides are non-empty, and an exception (such as CInt
    ''' on non-digits) returns C_ERR with PO_FocusCtl left as Nothing.
    ''' </summary>
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ErrCheck_Joken = C_ERR

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '----------------------------------------------------------------
            ' スペースの除去
            '----------------------------------------------------------------
            Me.txtJyuNo_Fr.Text = Me.txtJyuNo_Fr.Text.Trim
            Me.txtJyuNo_To.Text = Me.txtJyuNo_To.Text.Trim

            '変更$001-------------------------------------↓
            Me.txtTanCd.Text = Me.txtTanCd.Text.Trim
            Me.txtHinCd.Text = Me.txtHinCd.Text.Trim
            Me.txtTokskCd.Text = Me.txtTokskCd.Text.Trim
            Me.txtBikou_Like.Text = Me.txtBikou_Like.Text.Trim
            Me.txtInpmanCd.Text = Me.txtInpmanCd.Text.Trim
            '変更$001-------------------------------------↑

            '----------------------------------------------------------------
            '伝票Noの範囲指定が正しいか
            '----------------------------------------------------------------
            If Me.txtDenNo_Fr.Text <> "" AndAlso Me.txtDenNo_To.Text <> "" Then
                ' Slip numbers are compared as integers, so From "9" and To "10" pass; compared as
                ' strings, "9" would sort after "10".
                If CInt(Me.txtDenNo_Fr.Text) > CInt(Me.txtDenNo_To.Text) Then
                    PO_ErrMsg = "伝票Noの範囲指定が不正です。"
                    PO_FocusCtl = Me.txtDenNo_To
                    Exit Function
                End If
            End If

            '----------------------------------------------------------------
            '受注Noの範囲指定が正しいか
            '----------------------------------------------------------------
            If Me.txtJyuNo_Fr.Text <> "" AndAlso Me.txtJyuNo_To.Text <> "" Then
                If CInt(Me.txtJyuNo_Fr.Text) > CInt(Me.txtJyuNo_To.Text) Then
                    PO_ErrMsg = "受注Noの範囲指定が不正です。"
                    PO_FocusCtl = Me.txtJyuNo_To
                    Exit Function
                End If
            End If

            '----------------------------------------------------------------
            '伝票日付の範囲指定が正しいか
            '----------------------------------------------------------------   
            If Trim(Me.txtDenYmd_Fr.Text) <> "" AndAlso Trim(Me.txtDenYmd_To.Text) <> "" Then
                ' Dates are compared as strings, which follows date order only while both have the
                ' same fixed width: "2010/12/01" > "2010/09/30" is rejected.
                If Me.txtDenYmd_Fr.Text > Me.txtDenYmd_To.Text Then
                    PO_ErrMsg = "伝票日付の範囲指定が不正です。"
                    PO_FocusCtl = Me.txtDenYmd_To
                    Exit Function
                End If
            End If


            '----------------------------------------------------------------
            '明細受注Noの範囲指定が正しいか
            '----------------------------------------------------------------
            If Me.txtJyuNo_Fr.Text <> "" AndAlso Me.txtJyuNo_To.Text <> "" Then
                ' PadLeft(9) right-aligns both texts, so "12" becomes seven spaces plus "12" and
                ' sorts below "100" padded the same way.
                If Me.txtJyuNo_Fr.Text.PadLeft(9) > Me.txtJyuNo_To.Text.PadLeft(9) Then
                    PO_ErrMsg = "明細受注Noの範囲指定が不正です。"
                    PO_FocusCtl = Me.txtJyuNo_To
                    Exit Function
                End If
            End If


            '寸法の範囲指定が正しいか
            If Me.txtSunpou1_Fr.Text <> "" AndAlso Me.txtSunpou1_To.Text <> "" Then
                ' Dimensions are compared as Decimal: From "100.5" with To "99" fails and focuses
                ' the To box, while "99.5" to "100" passes.
                If CDec(Me.txtSunpou1_Fr.Text) > CDec(Me.txtSunpou1_To.Text) Then
                    PO_ErrMsg = "寸法１の範囲指定が不正です。"
                    PO_FocusCtl = Me.txtSunpou1_To
                    Exit Function
                End If
            End If

            If Me.txtSunpou2_Fr.Text <> "" AndAlso Me.txtSunpou2_To.Text <> "" Then
                If CDec(Me.txtSunpou2_Fr.Text) > CDec(Me.txtSunpou2_To.Text) Then
                    PO_ErrMsg = "寸法２の範囲指定が不正です。"
                    PO_FocusCtl = Me.txtSunpou2_To
                    Exit Function
                End If
            End If

            If Me.txtSunpou3_Fr.Text <> "" AndAlso Me.txtSunpou3_To.Text <> "" Then
                If CDec(Me.txtSunpou3_Fr.Text) > CDec(Me.txtSunpou3_To.Text) Then
                    PO_ErrMsg = "寸法３の範囲指定が不正です。"
                    PO_FocusCtl = Me.txtSunpou3_To
                    Exit Function
                End If
            End If

            '長さの範囲指定が正しいか
            If Me.txtSunpou4_Fr.Text <> "" AndAlso Me.txtSunpou4_To.Text <> "" Then
                If CDec(Me.txtSunpou4_Fr.Text) > CDec(Me.txtSunpou4_To.Text) Then
                    PO_ErrMsg = "長さの範囲指定が不正です。"
                    PO_FocusCtl = Me.txtSunpou4_To
                    Exit Function
                End If
            End If

            ' Reached only when every checked pair is in order.
            ErrCheck_Joken = C_OK
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
    End Function


    ''' <summary>
    ''' Starts a search on bgwKnsk with the form disabled. With PI_RefreshOnly True, validation and
    ''' SQL building are skipped and the m_sSql left by the previous search runs again.
    ''' </summary>
    Private Sub SearchData(Optional ByVal PI_RefreshOnly As Boolean = False)
        Dim sErrMsg As String = ""
        Dim objErrControl As Control = Nothing
        Dim bBgwStart As Boolean = False

        Try
            Me.Enabled = False

            m_RefreshOnly_On_Knsk = PI_RefreshOnly

            ' The list is emptied before validation, so a failed check leaves an empty list.
            Me.spd1_Main.RowCount = 0
            ' Only a new search validates the conditions and rebuilds m_sSql; a failure from
            ' either step exits at once, and the Finally below then re-enables the form and
            ' reports sErrMsg.
            If m_RefreshOnly_On_Knsk = False Then
                '----------------------------------------------------------------
                '検索条件のエラーチェック
                '----------------------------------------------------------------
                If ErrCheck_Joken(objErrControl, sErrMsg) <> C_OK Then Exit Sub


                '----------------------------------------------------------------
                ' SQL文を作る、表示件数のチェック
                '----------------------------------------------------------------
                If MakeSqlRead(m_sSql, sErrMsg) <> C_OK Then Exit Sub
            End If

            ' A top limit of 0 leaves the label blank; a limit of 1000 shows "上位1,000件まで表示".
            If FK01.gunyDEN_SEARCH_TOP = 0 Then
                Me.lblSrsrchTop.Text = ""
            Else
                Me.lblSrsrchTop.Text = "上位" & FK01.gunyDEN_SEARCH_TOP.ToString("#,##0") & "件まで表示"
            End If

            ' The previous DataSet is disposed and replaced before the worker starts, so each run
            ' fills a fresh one.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' RunWorkerAsync throws InvalidOperationException while the worker is still busy; the
            ' Catch reports it, and bBgwStart stays False.
            Me.bgwKnsk.RunWorkerAsync()
            bBgwStart = True
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Sub
        Finally
            ' Once the worker has started, this block does nothing and the form stays disabled
            ' when the method returns; otherwise the list, m_ds, m_sSql and btnSelect are reset
            ' and the form is enabled again.
            If bBgwStart = False Then

                'ここでバックグラウンド処理は終わっている。

                Try
                    Me.spd1_Main.RowCount = 0
                    Me.m_ds = Nothing
                    Me.m_sSql = ""
                    Me.btnSelect.Enabled = False
                Catch ex As Exception

                End Try

                Me.Enabled = True
                Try
                    '条件フィールドのとき、かつ詳細検索フィールドが非表示状態なら
                    If Not objErrControl Is Nothing Then
                        ' If the failing field sits in a parent whose name begins with "pnlJoken2"
                        ' while the detail area is hidden, the area is opened first so the field
                        ' can take focus; any error in this block is swallowed by the empty Catch,
                        ' and the message below is still shown.
                        If objErrControl.Parent.Name.Substring(0, 9) = "pnlJoken2" AndAlso m_IsDispJoken2 = False Then
                            Call DispJoken2(True)
                        End If

                        ' Disabled fields, such as order boxes hidden by
                        ' DispSetting_By_DenpyoKinou, are not focused.
                        If objErrControl.Enabled = True Then
                            objErrControl.Focus()
                        End If
                    End If
                    objErrControl = Nothing
                Catch ex As Exception

                End Try

                If sErrMsg <> "" Then
                    MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub

    '-------------------------------------------------------
    '一覧行の選択
    '[引数]
    '   PI_Select   :(IN)Trueなら一覧すべてを選択状態にする。Falseなら一覧すべての選択を解除する
    '[戻値]
    '   なし
    '[作成]
    '   2010.12.07
    '-------------------------------------------------------
    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)
        Dim sErrMsg As String = ""

        Try
            ' True clears the selection, then selects every cell starting at row 0, column 0 and
            ' spanning RowCount rows by ColumnCount columns; with no rows it only clears. False
            ' only clears.
            With Me.spd1_Main
                If PI_Select Then
                    .Models.Selection.ClearSelection()
                    If .RowCount > 0 Then
                        .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)
                    End If
                Else
                    .Models.Selection.ClearSelection()
                End If
            End With
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Sub
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
