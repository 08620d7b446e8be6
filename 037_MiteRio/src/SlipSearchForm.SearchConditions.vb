' Code behind the search-condition area of the slip search form. It resets the condition controls
' to their defaults, hides conditions that system settings switch off, collapses empty sub-panels
' of the second condition group, validates the entered ranges, and starts the background search.
' SearchData runs ErrCheck_Joken, then MakeSqlRead into m_sSql, then replaces m_ds before starting
' bgwKnsk. A refresh-only call reuses the m_sSql left by the previous search. The functions return
' 0 on success or -255 with a message in PO_ErrMsg, while the Subs show their own message box.
Option Explicit On

Imports System.Runtime.InteropServices.Marshal
Imports System.ComponentModel

Imports MiteRio.FKDef
Imports MiteRio.HBDef
Imports MiteRio.FK01
Imports MiteRio.SlipLookup

Imports GrapeCity.Win.Editors

Partial Public Class SlipSearchForm
    Inherits System.Windows.Forms.Form

    ' 検索初期値

    ' Read用SQL

    ' 検索条件以外の更新で再検索の場合にＴｒｕｅ

    ' 検索条件の初期化
    Private Sub InitJoken()
        ' An empty sErrMsg means success; only the Catch fills it, and the Finally shows a box
        ' just in that case.
        Dim sErrMsg As String = ""

        Try
            txtNshYmd_Fr.Text = m_sSearchYmd_1_Def
            txtNshYmd_To.Text = m_sSearchYmd_2_Def

            ' The log-data radio follows the default held in m_InitialCond; any value other than
            ' Include selects the exclude button.
            If m_InitialCond.Default_LogData = SlipLookup.genmFK03NskInitialCond_LogData.Include Then
                radLogData_Include.Checked = True
            Else
                radLogData_Declude.Checked = True
            End If

            txtDenNo_Fr.Text = ""
            txtDenNo_To.Text = ""
            cboNskKbn.SelectedIndex = 0

            ' Each code box is cleared and then CdCheck is called on it, so whatever that check
            ' refreshes matches the now-empty code.
            With txtNyuSoukoCd
                .Text = ""
                .CdCheck()
            End With
            With txtSyuSoukoCd
                .Text = ""
                .CdCheck()
            End With

            ' When the initial-office setting is LoginJigyou, the FK04 helper selects the combo
            ' entry matching FK01.gstrInpJigyou; otherwise the first entry is chosen.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                FK04.FK04_GetComboSelectIndex(CObj(cboJigyou), FK01.gstrInpJigyou, True, 0, 0)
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
            With txtSyuSoukoCd
                .Text = ""
                .CdCheck()
            End With

            txtJyuNo.Text = ""
            txtTekiNm_Like.Text = ""

            With txtHinCd
                .Text = ""
                .CdCheck()
            End With
            txtHinNm_Like.Text = ""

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

            txtSunpou1_Fr.Text = ""
            txtSunpou1_To.Text = ""
            txtSunpou2_Fr.Text = ""
            txtSunpou2_To.Text = ""
            txtSunpou3_Fr.Text = ""
            txtSunpou3_To.Text = ""
            txtSunpou4_Fr.Text = ""
            txtSunpou4_To.Text = ""

            cboHinSyu.SelectedIndex = 0

            With txtInpmanCd
                .Text = ""
                .CdCheck()
            End With

            ' These are the default check-mark filter and sort settings.
            radCheckMk_Any.Checked = True
            radSortField_DenYmd.Checked = True
            radSortOrder_Desc.Checked = True

        Catch ex As Exception
            ' The message joins the exception text with the type and name of the method in frame
            ' 0, which is the current method.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ' 伝票機能による表示設定
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        ' -255 stays as the result unless the Try reaches its end.
        Dim nRet As Integer = -255

        Try
            PO_ErrMsg = ""

            ' When a feature flag is off, its title is hidden and its input is disabled and
            ' hidden, so it can neither be seen nor focused.
            If Not FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI Then
                lblJyuNo_Title.Visible = False
                With CType(txtJyuNo, Control)
                    .Enabled = False
                    .Visible = False
                End With
            End If

            If Not FK01.gkinoNYUSYUKO_USE_TEKIYOU Then
                lblTekiNm_Title.Visible = False
                With CType(txtTekiNm_Like, Control)
                    .Enabled = False
                    .Visible = False
                End With
                lblTekiNm_Fukumu.Visible = False
                ' Grid column 7 is hidden under the same flag as the description condition.
                spd1_Main.Columns(7).Visible = False
            End If

            nRet = 0

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        End Try

        Return nRet
    End Function

    ' 検索条件グループ２のパネルを詰める
    Private Function ShrinkJoken2Panel(ByRef PO_ErrMsg As String) As Integer
        Dim nRet As Integer = -255
        Dim ctl As New Control
        Dim ctlChild As New Control
        Dim bVisible As Boolean
        Dim nMaxBottom As Integer = 0

        Try
            PO_ErrMsg = ""

            ' In the first pass, a direct child whose type name is exactly "Panel" and which has
            ' no visible child (including one with no children) is disabled and set to height 0.
            ' Subclasses of Panel fail the name test and are left alone.
            For Each ctl In pnlJoken2.Controls
                If ctl.GetType().Name = "Panel" Then
                    bVisible = False
                    For Each ctlChild In ctl.Controls
                        If ctlChild.Visible Then
                            bVisible = True
                            Exit For
                        End If
                    Next
                    If Not bVisible Then
                        ctl.Enabled = False
                        ctl.Height = 0
                    End If
                End If
            Next

            ' In the second pass, the lowest bottom edge among those panels is found. Collapsed
            ' panels keep their Top, and no panel is moved. For example, panels at Top 0/Height
            ' 30, 30/0 and 30/40 give 70, so the height only shrinks when collapsed panels sit
            ' lowest.
            For Each ctl In pnlJoken2.Controls
                If ctl.GetType().Name = "Panel" Then
                    With ctl
                        If .Top + .Height > nMaxBottom Then
                            nMaxBottom = .Top + .Height
                        End If
                    End With
                End If
            Next

            ' Continuing that example, the recorded display height is 70 + 24 = 94.
            m_nGrpJoken2Height_Disp = nMaxBottom + 24

            nRet = 0

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        End Try

        Return nRet
    End Function

    ' 検索条件のエラーチェック
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        Dim nRet As Integer = -255

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            ' Trimmed text is written back into each box, so MakeSqlRead and the user both see the
            ' trimmed values.
            With txtDenNo_Fr
                .Text = .Text.Trim()
            End With
            With txtDenNo_To
                .Text = .Text.Trim()
            End With
            With txtNyuSoukoCd
                .Text = .Text.Trim()
            End With
            With txtSyuSoukoCd
                .Text = .Text.Trim()
            End With
            With txtBukaCd
                .Text = .Text.Trim()
            End With
            With txtTanCd
                .Text = .Text.Trim()
            End With
            With txtJyuNo
                .Text = .Text.Trim()
            End With
            With txtTekiNm_Like
                .Text = .Text.Trim()
            End With
            With txtHinCd
                .Text = .Text.Trim()
            End With
            With txtHinNm_Like
                .Text = .Text.Trim()
            End With
            With txtHinBnrCd1
                .Text = .Text.Trim()
            End With
            With txtHinBnrCd2
                .Text = .Text.Trim()
            End With
            With txtHinBnrCd3
                .Text = .Text.Trim()
            End With
            With txtHinBnrCd4
                .Text = .Text.Trim()
            End With
            With txtHinBnrCd5
                .Text = .Text.Trim()
            End With
            With txtHinBnrCd6
                .Text = .Text.Trim()
            End With
            With txtBikou_Like
                .Text = .Text.Trim()
            End With
            With txtInpmanCd
                .Text = .Text.Trim()
            End With

            ' Dates are compared as strings, which orders them correctly only when both texts
            ' share a fixed-width, zero-padded format. On failure, focus goes to the To box and
            ' Exit Try leaves the result at -255.
            If Trim(txtNshYmd_Fr.Text) <> "" AndAlso Trim(txtNshYmd_To.Text) <> "" AndAlso txtNshYmd_Fr.Text > txtNshYmd_To.Text Then
                PO_ErrMsg = "入出庫日の範囲指定が不正です。"
                PO_FocusCtl = txtNshYmd_To
                Exit Try
            End If

            ' Slip numbers are compared as integers, so "9" to "10" passes where a string
            ' comparison would reject it. Non-numeric text makes CInt throw, and the message then
            ' becomes the exception text.
            If txtDenNo_Fr.Text <> "" AndAlso txtDenNo_To.Text <> "" AndAlso CInt(txtDenNo_Fr.Text) > CInt(txtDenNo_To.Text) Then
                PO_ErrMsg = "伝票Noの範囲指定が不正です。"
                PO_FocusCtl = txtDenNo_To
                Exit Try
            End If

            ' The four size ranges use CDec in the same way; the fourth is labelled as length.
            If txtSunpou1_Fr.Text <> "" AndAlso txtSunpou1_To.Text <> "" AndAlso CDec(txtSunpou1_Fr.Text) > CDec(txtSunpou1_To.Text) Then
                PO_ErrMsg = "寸法１の範囲指定が不正です。"
                PO_FocusCtl = txtSunpou1_To
                Exit Try
            End If

            If txtSunpou2_Fr.Text <> "" AndAlso txtSunpou2_To.Text <> "" AndAlso CDec(txtSunpou2_Fr.Text) > CDec(txtSunpou2_To.Text) Then
                PO_ErrMsg = "寸法２の範囲指定が不正です。"
                PO_FocusCtl = txtSunpou2_To
                Exit Try
            End If

            If txtSunpou3_Fr.Text <> "" AndAlso txtSunpou3_To.Text <> "" AndAlso CDec(txtSunpou3_Fr.Text) > CDec(txtSunpou3_To.Text) Then
                PO_ErrMsg = "寸法３の範囲指定が不正です。"
                PO_FocusCtl = txtSunpou3_To
                Exit Try
            End If

            If txtSunpou4_Fr.Text <> "" AndAlso txtSunpou4_To.Text <> "" AndAlso CDec(txtSunpou4_Fr.Text) > CDec(txtSunpou4_To.Text) Then
                PO_ErrMsg = "長さの範囲指定が不正です。"
                PO_FocusCtl = txtSunpou4_To
                Exit Try
            End If

            nRet = 0

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        End Try

        Return nRet
    End Function

    ' 検索処理
    Private Sub SearchData(Optional ByVal PI_RefreshOnly As Boolean = False)
        Dim sErrMsg As String = ""
        Dim ctlFocus As Control = Nothing
        Dim bStarted As Boolean = False

        Try
            ' The whole form is disabled for the search. If the worker starts, this method leaves
            ' it disabled, and re-enabling happens outside this method.
            Me.Enabled = False

            ' The flag is kept in a field, so code running after the worker starts can tell a
            ' refresh from a new search.
            m_RefreshOnly_On_Knsk = PI_RefreshOnly

            spd1_Main.RowCount = 0

            ' A refresh skips validation and SQL building, and runs whatever is still in m_sSql.
            If Not m_RefreshOnly_On_Knsk Then
                If ErrCheck_Joken(ctlFocus, sErrMsg) <> 0 Then
                    ' Returning inside Try still runs Finally. There bStarted is False, so
                    ' cleanup, refocusing and the message box all happen.
                    Return
                End If

                If MakeSqlRead(m_sSql, sErrMsg) <> 0 Then
                    Return
                End If
            End If

            ' A cap of 0 leaves the label blank; for example, a cap of 1000 shows "上位1,000件まで表示".
            If FK01.gunyDEN_SEARCH_TOP = 0 Then
                lblSrsrchTop.Text = ""
            Else
                lblSrsrchTop.Text = "上位" & FK01.gunyDEN_SEARCH_TOP.ToString("#,##0") & "件まで表示"
            End If

            ' The previous DataSet is disposed before a fresh, empty one replaces it.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' If the worker is already busy, RunWorkerAsync throws, which lands in the Catch with
            ' bStarted still False.
            bgwKnsk.RunWorkerAsync()

            bStarted = True

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            ' On any path that did not start the worker, the grid, DataSet and SQL are cleared and
            ' the select button is disabled. Errors during this cleanup are ignored.
            If Not bStarted Then
                Try
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                Catch ex As Exception
                End Try

                Me.Enabled = True

                Try
                    If ctlFocus IsNot Nothing Then
                        ' If the failing control sits in a panel whose name starts with
                        ' "pnlJoken2" while that group is hidden, the group is shown first so the
                        ' control can take focus. Exceptions in this block are discarded.
                        If ctlFocus.Parent.Name.Substring(0, 9) = "pnlJoken2" AndAlso Not m_IsDispJoken2 Then
                            DispJoken2(True)
                        End If
                        If ctlFocus.Enabled Then
                            ctlFocus.Focus()
                        End If
                    End If
                    ctlFocus = Nothing
                Catch ex As Exception
                End Try

                If sErrMsg <> "" Then
                    MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub

    ' 明細行の全選択／全解除
    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)
        ' True selects every cell of the grid, and False clears the selection.
        Dim sErrMsg As String = ""

        Try
            With spd1_Main
                If PI_Select Then
                    .Models.Selection.ClearSelection()
                    If .RowCount > 0 Then
                        ' The range starts at row 0, column 0 and spans every row and column. An
                        ' empty grid is only cleared, because a zero-row range is never added.
                        .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)
                    End If
                Else
                    .Models.Selection.ClearSelection()
                End If
            End With

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
