' Runs a search-and-pick screen over the grid spd1_Main. ErrCheck_Joken checks the condition
' controls and copies them into FK03Seb.m_JokenFK03Seb, FK03Seb.MakeSqlRead_FK03Seb turns them
' into m_sSql, and SearchData starts bgwKnsk to fill m_ds off the UI thread.
' bgwKnsk_RunWorkerCompleted then copies m_ds.Tables(0) row by row into the grid, so grid row
' indexes match DataTable row indexes, which SelectData and DenpyoHyouji rely on. SelectData hands
' the picked rows back through FK03Seb.m_SansyoInfo and closes the form. DenpyoHyouji registers a
' program ID, launches a separate executable for the active row, and bgwKick polls until that
' program reports in. The form stays disabled while either worker runs and is re-enabled in the
' matching completion handler, with m_sBgErrMsg carrying worker errors back to the UI thread.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_FK03_SEB
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------------------------------
    ' サブルーチン
    '------------------------------------------------------------------------------------------------------------------
    Private Sub SaveColWidth()
        Dim ciX As Integer

        ' Columns 0 to 8 are the nine columns filled in bgwKnsk_RunWorkerCompleted. Each width is
        ' written to section m_sIniSectionNm of the program ini file under "ColWidth_" plus the
        ' name the colIdx_FK03Seb enum gives that index, so the keys follow the enum's member
        ' names rather than the numbers.
        For ciX = 0 To 8
            '列幅をiniファイルに書き込む
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(ciX, FK03Seb.colIdx_FK03Seb).ToString, _
                                    spd1_Main.Columns(ciX).Width)
        Next
    End Sub

    ''' <summary>
    ''' Switches the second condition panel between shown and hidden. The group box height changes
    ''' between m_nGrpJoken2Height_Disp, which ShrinkJoken2Panel computes, and
    ''' m_nGrpJoken2Height_Hide. m_IsDispJoken2 records the state; SearchData reads it to open the
    ''' panel before focusing a control inside it. The button caption shows a minus when open and a
    ''' plus when closed, both naming F8.
    ''' </summary>
    Private Sub DispJoken2(ByVal PI_IsDisp As Boolean)
        If PI_IsDisp Then
            With pnlJoken2
                .Enabled = True
                .Visible = True
                grpJoken2.Height = m_nGrpJoken2Height_Disp
                btnSyousai.Text = "－(F8)"
                m_IsDispJoken2 = True
            End With
        Else
            With pnlJoken2
                .Enabled = False
                .Visible = False
                grpJoken2.Height = m_nGrpJoken2Height_Hide
                btnSyousai.Text = "＋(F8)"
                m_IsDispJoken2 = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Puts every condition back to its starting value: the date range from the m_sSearchYmd
    ''' defaults, the log-data radio from m_InitialCond, every text box empty, and sorting by DenYmd
    ''' descending. Each code box is followed by its CdCheck call, so the control's own code
    ''' handling runs on the now-empty value.
    ''' </summary>
    Private Sub InitJoken()
        Dim sMsg As String = ""
        Try
            '
            '   コントロールの初期化
            '
            With Me

                txtDenYmd_Fr.Text = m_sSearchYmd_1_Def
                txtDenYmd_To.Text = m_sSearchYmd_2_Def
                txtLastChgYmd_Fr.Text = ""
                If m_InitialCond.Default_LogData = FK03Seb.genmFK03SebInitialCond_LogData.Include Then
                    radLogData_Include.Checked = True
                Else
                    radLogData_Declude.Checked = True
                End If

                txtDenNo_Fr.Text = ""
                txtDenNo_To.Text = ""
                txtKensyuNo_Fr.Text = ""
                txtKensyuNo_To.Text = ""
                txtSoukoCd.Text = ""
                txtSoukoCd.CdCheck()
                txtTanCd.Text = ""
                txtTanCd.CdCheck()
                txtSoukoCd.Text = ""
                txtSoukoCd.CdCheck()
                txtTekiNm_Like.Text = ""
                txtHinCd.Text = ""
                txtHinCd.CdCheck()
                txtHinNm_Like.Text = ""
                txtKikaku_Like.Text = ""
                txtBikou_Like.Text = ""
                txtInpmanCd.Text = ""
                txtInpmanCd.CdCheck()

                radSortField_DenYmd.Checked = True
                radSortOrder_Desc.Checked = True

            End With
        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message holds the exception text
            ' plus the declaring type and name of this method. The Finally block shows it only
            ' when it is not empty. The same pattern repeats in the methods below.
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbNewLine & vbNewLine & _
                        oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                    oFrm.GetMethod.Name
        Finally
            '
            '   エラー時、エラーメッセージを表示
            '
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Returns 0 with an empty PO_ErrMsg. The starting value -255 survives only if an exception
    ''' reaches the Catch, and then PO_ErrMsg holds the exception text and location. Its body
    ''' changes no control's visibility.
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String _
                                        ) As Integer
        '------------------------------------------------------------------------------------------------------------------
        ' 機能      : 伝票機能ON/OFFにより表示・非表示を切替え
        '
        ' 返り値    : 0:正常、others:異常
        ' 機能説明  : 
        '
        ' 備考      : 
        '------------------------------------------------------------------------------------------------------------------

        DispSetting_By_DenpyoKinou = -255
        Try
            PO_ErrMsg = ""

            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                    oFrm.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Works in two passes over the direct children of pnlJoken2. First it collapses each child
    ''' Panel that has no visible control, setting it disabled and to height 0 rather than hiding
    ''' it. Then it measures the lowest bottom edge of all child Panels to set the height the group
    ''' box uses when the panel is shown.
    ''' </summary>
    Private Function ShrinkJoken2Panel(ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------------------------------------------------------------------
        ' 機能      : 抽出条件に項目が無いコントロールを非表示にし、それらを詰める
        '
        ' 返り値    : 0:正常、others:異常
        ' 機能説明  : 
        '
        ' 備考      : 
        '------------------------------------------------------------------------------------------------------------------
        Dim oCtl As New Control
        Dim oChildPnl As New Control
        Dim bHasChildVisible As Boolean
        Dim nBottom As Integer = 0

        ShrinkJoken2Panel = -255
        Try
            PO_ErrMsg = ""

            With pnlJoken2
                For Each oCtl In .Controls
                    ' Matches on the runtime type name string, so only controls whose type is
                    ' named exactly "Panel" are examined. Other controls in pnlJoken2 are skipped
                    ' by both passes.
                    If oCtl.GetType.Name = "Panel" Then

                        '--------------------------------------------------------------------------------
                        ' 子パネルが存在し、且つ、visible=True となっているコントロールが一つも無ければ
                        ' 子パネルを enbled=False, Heigt=0 とする
                        '--------------------------------------------------------------------------------
                        bHasChildVisible = False
                        For Each oChildPnl In oCtl.Controls
                            ' In WinForms, Visible reads False for a control whose parent chain is
                            ' hidden. The result therefore depends on pnlJoken2 and its child
                            ' panels being shown when this runs. The loop stops at the first
                            ' visible child, because one is enough to keep the panel.
                            If oChildPnl.Visible = True Then
                                bHasChildVisible = True
                                Exit For
                            End If
                        Next
                        If bHasChildVisible = False Then
                            oCtl.Enabled = False
                            oCtl.Height = 0
                        End If
                    End If
                Next

                '--------------------------------------------------------------------------------
                ' pnlJoken2が表示されている時の高さを、探し出す
                '--------------------------------------------------------------------------------
                For Each oCtl In .Controls
                    ' A collapsed panel adds only its Top, since its height is 0. For example, a
                    ' panel at Top 0 with height 30 and a collapsed one at Top 30 give nBottom 30.
                    If oCtl.GetType.Name = "Panel" Then
                        With oCtl
                            If .Top + .Height > nBottom Then
                                nBottom = .Top + .Height
                            End If
                        End With
                    End If
                Next

                '--------------------------------------------------------------------------------
                ' grpJoken2の高さを決める
                '--------------------------------------------------------------------------------
                m_nGrpJoken2Height_Disp = nBottom + 24
            End With

            ShrinkJoken2Panel = 0

        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                    oFrm.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Trims the text conditions, checks the three ranges in order (date, slip number, inspection
    ''' number), and then rebuilds FK03Seb.m_JokenFK03Seb from the controls. It returns 0 only after
    ''' everything is stored. On a range error it leaves -255, sets the message, and sets
    ''' PO_FocusCtl to the "to" box for SearchData to focus.
    ''' </summary>
    Private Function ErrCheck_Joken( _
                            ByRef PO_FocusCtl As Control, _
                            ByRef PO_ErrMsg As String _
                         ) As Integer
        '------------------------------------------------------------------------------------------------------------------
        ' 機能      : 抽出条件のエラーチェック
        '
        ' 返り値    : 0:正常、others:異常
        ' 機能説明  : 
        '
        ' 備考      : 
        '------------------------------------------------------------------------------------------------------------------

        ErrCheck_Joken = -255
        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '==================================================================================================================
            ' 【抽出条件】エラーチェック処理
            '==================================================================================================================
            '--------------------------------------------------------------------------------
            ' 1. 項目に入っているスペースを削除
            '--------------------------------------------------------------------------------
            txtDenNo_Fr.Text = txtDenNo_Fr.Text.Trim
            ' The trimmed text is written back into the boxes, so the range checks below and the
            ' values stored later both use the trimmed form, and the user sees it too.
            txtDenNo_To.Text = txtDenNo_To.Text.Trim
            txtKensyuNo_Fr.Text = txtKensyuNo_Fr.Text.Trim
            txtKensyuNo_To.Text = txtKensyuNo_To.Text.Trim
            txtSoukoCd.Text = txtSoukoCd.Text.Trim
            txtTanCd.Text = txtTanCd.Text.Trim
            txtTekiNm_Like.Text = txtTekiNm_Like.Text.Trim
            txtHinCd.Text = txtHinCd.Text.Trim
            txtHinNm_Like.Text = txtHinNm_Like.Text.Trim
            txtBikou_Like.Text = txtBikou_Like.Text.Trim
            txtInpmanCd.Text = txtInpmanCd.Text.Trim

            '--------------------------------------------------------------------------------
            ' 2. エラーチェック
            '--------------------------------------------------------------------------------
            '--------------------------------------------------------------------------------
            ' 日付
            '--------------------------------------------------------------------------------
            If Trim(txtDenYmd_Fr.Text) <> "" AndAlso Trim(txtDenYmd_To.Text) <> "" Then
                ' The dates are compared as strings in text order. The result matches date order
                ' only when both boxes hold the same fixed-width, year-first format. When either
                ' side is blank, the range is not checked.
                If txtDenYmd_Fr.Text > txtDenYmd_To.Text Then
                    PO_ErrMsg = "整備完了日の範囲指定が不正です。"
                    PO_FocusCtl = txtDenYmd_To
                    Exit Function
                End If
            End If

            '--------------------------------------------------------------------------------
            ' 整数
            '--------------------------------------------------------------------------------
            If txtDenNo_Fr.Text <> "" AndAlso txtDenNo_To.Text <> "" Then
                ' The values are converted to Integer so that "10" against "9" counts as 10 > 9,
                ' which a text comparison would get backwards. Text that does not convert throws,
                ' so the Catch returns -255 with the exception message.
                If CType(txtDenNo_Fr.Text, Integer) > CType(txtDenNo_To.Text, Integer) Then
                    PO_ErrMsg = "伝票Noの範囲指定が不正です。"
                    PO_FocusCtl = txtDenNo_To
                    Exit Function
                End If
            End If
            If txtKensyuNo_Fr.Text <> "" AndAlso txtKensyuNo_To.Text <> "" Then
                If CType(txtKensyuNo_Fr.Text, Integer) > CType(txtKensyuNo_To.Text, Integer) Then
                    PO_ErrMsg = "検収Noの範囲指定が不正です。"
                    PO_FocusCtl = txtKensyuNo_To
                    Exit Function
                End If
            End If

            '==================================================================================================================
            ' 【抽出条件】格納処理
            '==================================================================================================================
            FK03Seb.m_JokenFK03Seb.Initialize()

            With FK03Seb.m_JokenFK03Seb
                '--------------------------------------------------------------------------------
                ' 伝票処理でも使う項目は、伝票処理向けの変数に格納
                '--------------------------------------------------------------------------------
                '伝票No
                .DEN_NO_from = txtDenNo_Fr.Text
                .DEN_NO_to = txtDenNo_To.Text
                '検収No
                .KENSYU_NO_from = txtKensyuNo_Fr.Text
                .KENSYU_NO_to = txtKensyuNo_To.Text
                '整備完了日
                .SEIBI_YMD_from = txtDenYmd_Fr.Text
                .SEIBI_YMD_to = txtDenYmd_To.Text
                '最終更新日
                .LastChgYmd_from = txtLastChgYmd_Fr.Text
                '担当者CD
                .TAN_CD = Trim(txtTanCd.Text)
                '摘要
                .TEKI_NM_like = Trim(txtTekiNm_Like.Text)
                '品番
                .HIN_CD = Trim(txtHinCd.Text)
                '品名
                .HIN_NM1_like = Trim(txtHinNm_Like.Text)
                '規格
                .KIKAKU_like = Trim(txtKikaku_Like.Text)
                '備考
                .BIKOU_like = Trim(txtBikou_Like.Text)
                '入力者
                .INPMAN = Trim(txtInpmanCd.Text)

                '上位
                If gunyDEN_SEARCH_TOP = 0 Then
                    ' A gunyDEN_SEARCH_TOP of 0 means no row limit. SearchData uses the same value
                    ' to write or clear the "top N rows" label.
                    .topN = False
                Else
                    .topN = True
                End If

                .LogData_Include = radLogData_Include.Checked

                ' The DenYmd radio maps to DEN_YMD and the MntYmd radio to CHG_YMD. Anything else,
                ' meaning the remaining sort radio, falls through to DEN_NO.
                If radSortField_DenYmd.Checked = True Then
                    .SortField = FK03Seb.genmFK03SebSort.DEN_YMD
                ElseIf radSortField_MntYmd.Checked = True Then
                    .SortField = FK03Seb.genmFK03SebSort.CHG_YMD
                Else
                    .SortField = FK03Seb.genmFK03SebSort.DEN_NO
                End If

                ' Ascending is used whenever the descending radio is not checked.
                If radSortOrder_Desc.Checked = True Then
                    .SortAsc = False
                Else
                    .SortAsc = True
                End If

            End With

            ErrCheck_Joken = 0

        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                    oFrm.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Starts a search. When PI_RefreshOnly is True it skips validation and SQL building and reruns
    ''' the m_sSql left by the previous search. When the worker starts, the form stays disabled and
    ''' bgwKnsk_RunWorkerCompleted restores it. When the worker does not start, the Finally block
    ''' restores the form itself.
    ''' </summary>
    Private Sub SearchData(Optional ByVal PI_RefreshOnly As Boolean = False)
        '------------------------------------------------------------------------------------------------------------------
        ' 機能      : データ検索処理
        '
        ' 返り値    : なし
        ' 機能説明  : 
        '
        ' 備考      : 
        '------------------------------------------------------------------------------------------------------------------
        Dim sMsg As String = ""
        Dim oFocusCtl As Control = Nothing
        Dim bBgwStart As Boolean = False

        Try
            ' Disabling the form keeps the user from editing the conditions or starting another
            ' search while bgwKnsk is busy.
            Me.Enabled = False

            ' Kept for bgwKnsk_RunWorkerCompleted, which restores the previous active row only on
            ' a refresh.
            m_RefreshOnly_On_Knsk = PI_RefreshOnly

            ' The grid is emptied before the query, so a failed search leaves no stale rows
            ' showing.
            spd1_Main.RowCount = 0

            If m_RefreshOnly_On_Knsk = False Then
                '==================================================================================================================
                ' 【抽出条件】エラーチェック処理
                '==================================================================================================================
                If ErrCheck_Joken(oFocusCtl, sMsg) <> 0 Then
                    ' Exit Sub still runs the Finally block, which shows sMsg and moves focus to
                    ' the control ErrCheck_Joken returned.
                    Exit Sub
                End If
                '【抽出条件】SQL作成
                If FK03Seb.MakeSqlRead_FK03Seb(m_sSql, sMsg) <> 0 Then
                    Exit Sub
                End If
            End If

            '==================================================================================================================
            ' データ検索
            '==================================================================================================================
            If gunyDEN_SEARCH_TOP = 0 Then
                lblSrsrchTop.Text = ""
            Else
                lblSrsrchTop.Text = "上位" & gunyDEN_SEARCH_TOP.ToString("#,##0") & "件まで表示"
            End If

            ' The previous DataSet is disposed and replaced with a new empty one. The worker fills
            ' it through ExecuteAdapter.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' BackgroundWorker.RunWorkerAsync throws InvalidOperationException if the worker is
            ' still busy. The disabled form prevents a second start from the UI.
            bgwKnsk.RunWorkerAsync()
            ' Set only after the start succeeds. The Finally block uses it to decide whether this
            ' method or the completion handler restores the form.
            bBgwStart = True

        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbNewLine & vbNewLine & _
                        oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                    oFrm.GetMethod.Name
        Finally
            ' When the worker was not started, the grid, m_ds and m_sSql are cleared and the
            ' select button is disabled. A later refresh-only call therefore runs with an empty
            ' m_sSql.
            If bBgwStart = False Then
                Try
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                Catch ex As Exception
                End Try
                Me.Enabled = True

                Try
                    If oFocusCtl IsNot Nothing Then
                        '
                        '   抽出条件2・3内にあるコントロールがエラーとなった場合、
                        '   且つ、抽出条件2・3が非表示の場合、抽出条件2を表示する
                        '
                        If oFocusCtl.Parent.Name.Substring(0, 9) = "pnlJoken2" AndAlso m_IsDispJoken2 = False Then
                            Call DispJoken2(True)
                        End If
                        If oFocusCtl.Enabled Then
                            Call oFocusCtl.Focus()
                        End If
                    End If
                    oFocusCtl = Nothing
                Catch ex As Exception
                End Try

                '
                '   エラー時、エラーメッセージを表示
                '
                If sMsg <> "" Then
                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Selecting all adds a single range covering rows 0 to RowCount-1 across every column. The
    ''' selection is always cleared first, so repeated calls do not stack ranges. With an empty
    ''' grid, nothing is left selected.
    ''' </summary>
    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)
        '------------------------------------------------------------------------------------------------------------------
        ' 機能      : 全選択処理
        '
        ' 返り値    : なし
        ' 機能説明  : 
        '
        ' 備考      : 
        '------------------------------------------------------------------------------------------------------------------
        Dim sMsg As String = ""
        Try
            With spd1_Main
                If PI_Select Then
                    '全選択
                    .Models.Selection.ClearSelection()
                    If .RowCount > 0 Then
                        .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)
                    End If
                Else
                    '全選択解除
                    .Models.Selection.ClearSelection()
                End If
            End With
        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbNewLine & vbNewLine & _
                        oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                    oFrm.GetMethod.Name
        Finally
            '
            '   エラー時、エラーメッセージを表示
            '
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Fills FK03Seb.m_SansyoInfo.SelLst with the picked rows, either every row in every selection
    ''' range or only the active row, depending on m_InitialCond.CanMultiSelect. It sets IsSelected
    ''' and closes the form only when at least one row was added. Otherwise the form stays open and
    ''' SelLst is left empty.
    ''' </summary>
    Private Sub SelectData()
        '------------------------------------------------------------------------------------------------------------------
        ' 機能      : 項目選択処理
        '
        ' 返り値    : なし
        ' 機能説明  : 画面の項目を取得し参照に渡す
        '
        ' 備考      : 
        '------------------------------------------------------------------------------------------------------------------

        Dim sMsg As String = ""

        Dim typSeib As New FK03Seb.gtypFK03Seibi

        Try
            ' The list is cleared before any checks, so an early Exit Sub still leaves no rows
            ' from an earlier pick.
            FK03Seb.m_SansyoInfo.SelLst.Clear()

            '---------------------------------------------------------------------------------------------------------
            ' 選択データを選択リストに格納
            '---------------------------------------------------------------------------------------------------------
            If m_InitialCond.CanMultiSelect = True Then
                '複数選択可
                If m_ds Is Nothing OrElse
                    m_ds.Tables.Count = 0 OrElse m_ds.Tables(0).Rows.Count = 0 OrElse
                        spd1_Main.SelectionCount = 0 Then
                    Exit Sub
                End If

                Dim srRanges() As CellRange
                Dim ciX As Integer
                Dim oRow As DataRow
                Dim nRow As Integer

                ' Each range's grid rows are read straight from the same DataTable index. For
                ' example, a range with Row 2 and RowCount 3 adds DataTable rows 2, 3 and 4. A row
                ' that falls inside two ranges is added once for each range.
                srRanges = spd1_Main.GetSelections
                For ciX = 0 To srRanges.Length - 1
                    With srRanges(ciX)
                        For nRow = .Row To .Row + .RowCount - 1
                            oRow = m_ds.Tables(0).Rows(nRow)
                            FK03Seb.SetToStruct(oRow, typSeib)
                            FK03Seb.m_SansyoInfo.SelLst.Add(typSeib)
                        Next
                    End With
                Next
            Else
                '複数選択不可
                If m_ds Is Nothing OrElse
                    m_ds.Tables.Count = 0 OrElse m_ds.Tables(0).Rows.Count = 0 OrElse
                        spd1_Main.ActiveRowIndex < 0 Then
                    Exit Sub
                End If

                Dim oRow As DataRow
                ' In single-select mode, only ActiveRowIndex is used, and any wider selection is
                ' ignored.
                oRow = m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex)
                FK03Seb.SetToStruct(oRow, typSeib)
                FK03Seb.m_SansyoInfo.SelLst.Add(typSeib)
            End If

            If FK03Seb.m_SansyoInfo.SelLst.Count > 0 Then
                FK03Seb.m_SansyoInfo.IsSelected = True
                ' Closing the form is the signal to the caller, which reads IsSelected and SelLst
                ' from FK03Seb.m_SansyoInfo.
                Me.Close()
            End If

        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbNewLine & vbNewLine & _
                        oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                    oFrm.GetMethod.Name
        Finally
            '---------------------------------------------------------------------------------------------------------
            ' 例外発生時、エラーメッセージを発行
            '---------------------------------------------------------------------------------------------------------
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the detail of the active row in a separate executable. It checks the display program,
    ''' brings this window forward through FK01, registers the program ID C_SEBDSP_PGID, starts the
    ''' process, and hands off to bgwKick. On any failure before the hand-off, the Finally block
    ''' undoes the window order, re-enables the form, and clears the program ID if it was registered
    ''' but no process started.
    ''' </summary>
    Private Sub DenpyoHyouji()
        Dim sMsg As String = ""
        Dim nRtn As Integer
        Dim sDataNo As String = ""
        Dim sExeFullPath As String = ""
        Dim sExeArgs As String = ""
        Dim sUsrId As String = ""
        Dim sMainPGID As String = ""
        Dim sEntryPGID As String = ""
        Dim bPgIdEntried As Boolean = False
        Dim bStartingExe As Boolean = False
        Dim bOK As Boolean = False
        Dim nWnd As IntPtr

        '
        '   伝票詳細表示
        '
        Try
            ' On the success path the form stays disabled until bgwKick_RunWorkerCompleted
            ' re-enables it.
            Me.Enabled = False

            '
            '   選択行のデータを取得
            '
            If m_ds Is Nothing OrElse m_ds.Tables.Count = 0 OrElse m_ds.Tables(0).Rows.Count = 0 OrElse spd1_Main.ActiveRowIndex < 0 Then
                Exit Sub
            End If

            ' The DATA_NO of the active row goes to the launched program as the last argument.
            sDataNo = CType(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("DATA_NO"), String)


            '【実行ファイルのフルパス】を取得
            Call Com05.Com05_PathBuild(gstrExeDirNm, C_SEBDSP_EXENAME, sExeFullPath)

            '【引数】を作成
            sExeArgs = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & CStr(0) & " " & sDataNo

            '
            '   【SEB登録】の出力チェック
            '
            If CheckHyojiPG(C_SEBDSP_PGID, "整備参照", "詳細表示", sMsg) <> 0 Then
                Exit Sub
            End If

            '--------------------------------------------------------------------------------
            ' (FK01)排他制御実行
            ' FK01画面に最前面表示、トップにある表示中画面をバックグラウンドへ移動、メニューバー実行不可
            '※FK01_FncTopToBackForm関数を実行した後は、PG_IDの登録を行わない限り
            '  FK01_FncToTopGamen関数を実行しても最前面にならない為、再度最前面表示
            '--------------------------------------------------------------------------------
            nWnd = Me.Handle()
            '
            '   表示順をFK01を最背面、操作対象の画面を最前面へ
            '
            nRtn = FK01.FK01_FncToTopGamen(nWnd, sMsg)
            ' A negative return aborts with the message from FK01. The Finally block then calls
            ' FK01_FncToTopGamen again with this window handle.
            If nRtn < 0 Then        ' c-error DB排他処理エラー
                Exit Sub
            End If
            ' PG_IDが既に登録されていた場合、排他制御エラー
            '--------------------------------------------------------------------------------
            ' (FK01)PGIDの生成
            '--------------------------------------------------------------------------------
            sMainPGID = C_SEBDSP_PGID
            ' A positive return means the ID is already registered, and the message names sUsrId
            ' as the program running on another terminal. A negative return keeps the message
            ' returned by the call.
            nRtn = FK01_FncEntry_PGID(sMainPGID, sEntryPGID, sUsrId, sMsg, False)
            If nRtn <> 0 Then
                If nRtn > 0 Then
                    sMsg = "他の端末で 『" & sUsrId & "』 が起動されているため、" & vbNewLine & _
                              "この端末で 『整備参照』 を起動することはできません。"
                End If
                Exit Sub
            End If
            ' Marks that the ID is held, so the Finally block releases it if the executable never
            ' starts.
            bPgIdEntried = True
            '---------------------------------------------------------------------------------------------------------------------------

            '起動できない場合はエラー
            If Process.Start(sExeFullPath, sExeArgs) Is Nothing Then
                sMsg = "『SEB参照』の起動に失敗しました。"
                Exit Sub
            End If
            bStartingExe = True

            'メッセージまつり再発防止
            bgwKick.RunWorkerAsync()
            bOK = True

        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbNewLine & vbNewLine & _
                        oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                    oFrm.GetMethod.Name
        Finally
            If bOK = False Then
                '--------------------------------------------------------------------------------
                ' (FK01)排他制御解除
                '--------------------------------------------------------------------------------
                nWnd = Me.Handle()
                Call FK01.FK01_FncToTopGamen(nWnd, "")      'エラーにはならない

                Me.Enabled = True
                '
                '   エラー時、エラーメッセージを表示
                '
                If sMsg <> "" Then
                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' PG_IDを追加した状態で、異常終了した場合「FK01参照不可、履歴なし」
                '同一端末での２重起動はこの段階で阻止する
                'EXE起動前に処理を中断した場合は、PG_IDをクリア
                '（このルートの場合、PG_IDの二重登録待ちになったりはしない）
                If bPgIdEntried = True AndAlso bStartingExe = False Then
                    '--------------------------------------------------------------------------------
                    ' (FK01)PGIDのクリア
                    '--------------------------------------------------------------------------------
                    nRtn = FK01.FK01_FncClear_PGID(C_SEBDSP_PGID, sMsg)
                    ' A failure to clear the ID shows its own message after any earlier error
                    ' message.
                    If nRtn <> 0 Then
                        MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        End Try
    End Sub


    '------------------------------------------------------------------------------------------------------------------
    ' データを読込(バックグラウンド処理)
    '------------------------------------------------------------------------------------------------------------------
    Private Sub bgwKnsk_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKnsk.DoWork
        ' Runs on the worker thread and touches no controls. It reports through e.Result and
        ' m_sBgErrMsg, which the completion handler reads. e.Result starts as Err, so any path
        ' that does not reach Ok or Inv reports Err.
        Try
            e.Result = Com01Def.Com01Err.Err
            m_sBgErrMsg = ""

            ' ExecuteAdapter fills m_ds from m_sSql. Ok and Inv are passed through unchanged. Any
            ' other result leaves e.Result as Err and sets a fixed read-failure message.
            Select Case gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
                Case Com01Def.Com01Err.Ok
                    e.Result = Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    e.Result = Com01Def.Com01Err.Inv
                Case Else
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
            End Select
        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            m_sBgErrMsg = ex.Message & vbNewLine & vbNewLine & _
                          oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                          oFrm.GetMethod.Name
        End Try
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    ' データを読込(バックグラウンド処理)-進捗状況変化時
    '------------------------------------------------------------------------------------------------------------------
    Private Sub bgwKnsk_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    ' データを読込(バックグラウンド処理)-完了時
    '------------------------------------------------------------------------------------------------------------------
    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        Dim sMsg As String = ""
        Dim bOk As Boolean = False

        Try
            ' Only a result of -255 is handled as a failure here. Any other result, including Inv,
            ' goes on to fill the grid from m_ds.Tables(0).
            If CType(e.Result, Integer) = -255 Then
                If m_sBgErrMsg <> "" Then
                    sMsg = m_sBgErrMsg
                Else
                    sMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            End If

            spd1_Main.RowCount = 0
            ' The grid gets exactly one row per DataTable row, in the same order, which keeps grid
            ' and DataTable indexes aligned for SelectData and DenpyoHyouji.
            spd1_Main.RowCount = m_ds.Tables(0).Rows.Count

            Dim oDR As DataRow
            Dim ciRow As Integer
            For ciRow = 0 To m_ds.Tables(0).Rows.Count - 1
                oDR = m_ds.Tables(0).Rows(ciRow)

                ' A LOG_FL value of 0 leaves column 0 blank, and any other value shows a square.
                ' Columns 0 to 8 here are the same nine whose widths SaveColWidth stores.
                If CType(oDR.Item("LOG_FL"), Integer) = 0 Then
                    spd1_Main.Cells(ciRow, 0).Value = ""
                Else
                    spd1_Main.Cells(ciRow, 0).Value = "■"
                End If
                spd1_Main.Cells(ciRow, 1).Value = CType(oDR.Item("SEIBI_NO"), String)
                spd1_Main.Cells(ciRow, 2).Value = CType(oDR.Item("KENSYU_NO"), String)
                ' SEIBI_YMD is passed through Com06_DayFmt before display, while CHG_YMD is shown
                ' as read.
                spd1_Main.Cells(ciRow, 3).Value = Com06.Com06_DayFmt(CType(oDR.Item("SEIBI_YMD"), String))
                spd1_Main.Cells(ciRow, 4).Value = CType(oDR.Item("SOUKO_RM"), String)
                spd1_Main.Cells(ciRow, 5).Value = CType(oDR.Item("TAN_RM"), String)
                spd1_Main.Cells(ciRow, 6).Value = CType(oDR.Item("LINE_CNT"), Integer)
                spd1_Main.Cells(ciRow, 7).Value = CType(oDR.Item("INPMAN_RM"), String)
                spd1_Main.Cells(ciRow, 8).Value = CType(oDR.Item("CHG_YMD"), String)

            Next

            With spd1_Main
                '   最初の行を選択
                If .RowCount > 0 Then
                    ' In multi-select mode every row is selected, and focus is not moved to the
                    ' grid by this branch.
                    If m_InitialCond.CanMultiSelect = True Then
                        Call SelectRowsAllOrNone(True)
                    Else
                        '   カレントレコード設定
                        If m_RefreshOnly_On_Knsk = False OrElse m_nSelectRowIdx < 0 OrElse m_nSelectRowIdx >= .RowCount Then
                            m_nSelectRowIdx = 0     'ラジオを押された時、常に先頭をアクティブに
                        End If
                        .SetActiveCell(m_nSelectRowIdx, 0)
                        '   スクロール
                        Call spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                        '   再作成したデータを元にセルにフォーカスをセットすると、表示位置がずれることがあるため、
                        '   Showした後で、再度セル座標の設定
                        .SetActiveCell(m_nSelectRowIdx, 0)
                        ' Tells the Finally block to focus the grid instead of the first condition
                        ' control.
                        m_bIsSetFocusToSpd_After_Search = True
                    End If
                End If
            End With


            ' The select button is enabled only when at least one row was found.
            btnSelect.Enabled = (spd1_Main.RowCount > 0)

            bOK = True

        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbNewLine & vbNewLine & _
                    oFrm.GetMethod.ReflectedType.ToString & vbNewLine & _
                    oFrm.GetMethod.Name
        Finally
            Try
                ' On failure, the grid, m_ds and m_sSql are cleared the same way SearchData clears
                ' them when no worker starts.
                If bOK = False Then
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""
                    btnSelect.Enabled = False
                End If
            Catch ex As Exception
                'エラーとしない
            End Try
            Me.Enabled = True
            Me.Show()
            Try
                ' With rows and the flag set, focus goes to the grid. Otherwise SelectNextControl
                ' moves to the first tab stop after pnlJoken1, and that control takes focus.
                ' Errors in this step are ignored.
                If m_bIsSetFocusToSpd_After_Search = True AndAlso spd1_Main.RowCount > 0 Then
                    Call spd1.Focus()
                Else
                    '   先頭項目へのフォーカス設定
                    Call SelectNextControl(pnlJoken1, True, True, True, True)
                    Call Me.ActiveControl.Focus()
                End If
            Catch ex As Exception
                'エラーとしない
            End Try
            '
            '   エラー時、エラーメッセージを表示
            '
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' メッセージまつり再発防止処理（バックグラウンド処理）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwKick_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork
        '------------------------------------------------------------------------------------------------------------------
        'メッセージまつり再発防止処理
        '------------------------------------------------------------------------------------------------------------------
        Try
            ' Polls ReadPgHandle for C_SEBDSP_PGID every 100 ms. A result of 0 ends the wait with
            ' success. A result of 15 means the program is still processing and counts one wait.
            ' Any other result leaves e.Result at -255, with the reason in m_sBgErrMsg.
            e.Result = -255
            m_sBgErrMsg = ""

            Dim nWCnt As Integer = 0
            Do
                Call Sleep(100)
                Select Case ReadPgHandle(C_SEBDSP_PGID, m_sBgErrMsg)
                    Case 0
                        Exit Do
                    Case 15
                        '処理中
                        nWCnt += 1
                        ' The loop stops once the count passes 500 waits of 100 ms, roughly 50
                        ' seconds. The timeout still falls through to a result of 0, so it is not
                        ' reported as an error.
                        If nWCnt > 500 Then '50秒待機( 500 * 100)
                            Exit Do
                        End If
                    Case Else
                        'エラー
                        Exit Sub
                End Select
            Loop
            e.Result = 0
        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            m_sBgErrMsg = ex.Message & vbNewLine & vbNewLine &
                          oFrm.GetMethod.ReflectedType.ToString & vbNewLine &
                          oFrm.GetMethod.Name
        End Try
    End Sub
    ''' <summary>
    ''' メッセージまつり再発防止処理（バックグラウンド処理・進捗状況変化時）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwKick_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged
    End Sub
    ''' <summary>
    ''' メッセージまつり再発防止処理（バックグラウンド処理・完了時）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        '------------------------------------------------------------------------------------------------------------------
        'メッセージまつり再発防止処理
        '------------------------------------------------------------------------------------------------------------------
        Dim sMsg As String = ""

        Try
            ' Any non-zero result shows m_sBgErrMsg, or a generic message when that is empty. The
            ' Finally block always re-enables the form, which completes the success path
            ' DenpyoHyouji left disabled.
            If CType(e.Result, Integer) <> 0 Then
                If m_sBgErrMsg <> "" Then
                    sMsg = m_sBgErrMsg
                Else
                    sMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If
        Catch ex As Exception
            Dim oFrm As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbNewLine & vbNewLine &
                    oFrm.GetMethod.ReflectedType.ToString & vbNewLine &
                    oFrm.GetMethod.Name
        Finally
            Me.Enabled = True

            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
End Class
