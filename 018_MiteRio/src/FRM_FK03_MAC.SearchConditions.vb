' Holds the search-condition logic of the form: it shrinks the second condition panel around its
' visible sub-panels, validates the entered ranges, starts the background search and selects or
' clears every row of the result sheet. SearchData is the entry point. Unless it is only
' refreshing, it runs ErrCheck_Joken and then MakeSqlRead into m_sSql, resets _resultDataSet and
' starts bgwKnsk. If the worker never starts, its Finally block clears the results, re-enables the
' form, focuses the control that failed and shows the message. Each failing routine builds its
' message from the exception text plus the current method's class and name, and the functions then
' return -255.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_FK03_MAC
    Inherits System.Windows.Forms.Form

    '再検索フラグ

    Friend WithEvents bgwKnsk As System.ComponentModel.BackgroundWorker

    '=====================================================================================
    '　機能：（条件２パネル）
    '           非表示の項目を考慮して、パネル自体の高さを縮める
    '  戻り：0:正常、-255:例外エラー
    '=====================================================================================
    Private Function ShrinkJoken2Panel(ByRef PO_ErrMsg As String) As Integer

        Dim Ctl As New Control
        Dim CtlP As New Control
        Dim IsAnyCtlVisible As Boolean
        Dim nGrpJoken2Height_Shrink As Integer = 0      'パネル縮小後の高さを保持する変数

        Try

            PO_ErrMsg = ""

            'まずパネル配下のコントロールの可視状態を見る
            '　Panelのvisible属性は処理中にいじりたくない　※いじるとスクロールが勝手にかかってしまう。
            For Each Ctl In pnlJoken2.Controls
                ' The runtime type name must be exactly "Panel", so only direct children of that
                ' exact type are checked; a control of a class derived from Panel would be
                ' skipped.
                If Ctl.GetType().Name = "Panel" Then    'すでにVisibleにしたので、常にEnableもＯＫ
                    '---------------------------------------------------------------------------------------
                    '見つかったパネル配下に可視状態にあるコントロールがなければ、
                    'そのパネル自体を無効にし、高さを0にする
                    '---------------------------------------------------------------------------------------
                    IsAnyCtlVisible = False
                    ' Only the direct children of each sub-panel are inspected, and the first
                    ' visible one is enough to keep the sub-panel.
                    For Each CtlP In Ctl.Controls
                        If CtlP.Visible = True Then
                            IsAnyCtlVisible = True
                            Exit For
                        End If
                    Next
                    If IsAnyCtlVisible = False Then
                        Ctl.Enabled = False
                        ' A zero height means the collapsed sub-panel adds only its Top to the
                        ' bottom-edge search below.
                        Ctl.Height = 0
                    End If

                End If
            Next

            'パネルの一番下の底を求める
            For Each Ctl In pnlJoken2.Controls
                If Ctl.GetType().Name = "Panel" Then    'すでにVisibleにしたので、常にEnableもＯＫ
                    With Ctl
                        ' For example, with sub-panels at Top 0/Height 30, Top 30/Height 0 and Top
                        ' 30/Height 40, the bottom becomes 70. The display height is then 94. With
                        ' no sub-panels it stays 0, giving 24.
                        If .Top + .Height > nGrpJoken2Height_Shrink Then
                            nGrpJoken2Height_Shrink = .Top + .Height
                        End If
                    End With
                End If
            Next

            'パネル最小化後の高さを算出（下端余白も塗る）
            m_nGrpJoken2Height_Disp = nGrpJoken2Height_Shrink + 24

            ' The panel is not resized here; the result only reaches m_nGrpJoken2Height_Disp for
            ' other code to apply.
            Return 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this
            ' function and its class.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
            Return -255
        End Try
    End Function

    '=====================================================================================
    '　機能：必須チェック、項目間の大小関係チェック、日付の繋がり等
    '  戻り：0:正常、-255:エラー
    '=====================================================================================
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, _
                            ByRef PO_ErrMsg As String) As Integer

        ' The error code is preset so that every Exit Function after a failed check returns -255,
        ' with PO_ErrMsg and PO_FocusCtl already set.
        ErrCheck_Joken = -255

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            With Me
                ' Trimmed values are written back into the boxes, so later SQL building also sees
                ' them without surrounding blanks.
                .txtSirskCd.Text = .txtSirskCd.Text.Trim
                .txtJyuNo_Fr.Text = .txtJyuNo_Fr.Text.Trim
                .txtJyuNo_To.Text = .txtJyuNo_To.Text.Trim
                .txtNounyuCd.Text = .txtNounyuCd.Text.Trim
                .txtBukaCd.Text = .txtBukaCd.Text.Trim
                .txtTanCd.Text = .txtTanCd.Text.Trim
                .txtHinCd.Text = .txtHinCd.Text.Trim
                .txtHinNm_Like.Text = .txtHinNm_Like.Text.Trim
                .txtHinBnrCd1.Text = .txtHinBnrCd1.Text.Trim
                .txtHinBnrCd2.Text = .txtHinBnrCd2.Text.Trim
                .txtHinBnrCd3.Text = .txtHinBnrCd3.Text.Trim
                .txtHinBnrCd4.Text = .txtHinBnrCd4.Text.Trim
                .txtHinBnrCd5.Text = .txtHinBnrCd5.Text.Trim
                .txtHinBnrCd6.Text = .txtHinBnrCd6.Text.Trim
                .txtBikou_Like.Text = .txtBikou_Like.Text.Trim
                .txtInpmanCd.Text = .txtInpmanCd.Text.Trim
                .txtKakousyucd.Text = .txtKakousyucd.Text.Trim

                '伝票Noの大小関係
                If .txtDenNo_Fr.Text <> "" AndAlso _
                   .txtDenNo_To.Text <> "" Then
                    ' CInt throws on non-numeric text; the Catch then returns -255 with the
                    ' exception message, and PO_FocusCtl stays Nothing.
                    If CInt(.txtDenNo_Fr.Text) > CInt(.txtDenNo_To.Text) Then
                        PO_ErrMsg = "伝票Noの範囲指定が不正です。"
                        PO_FocusCtl = .txtDenNo_To
                        Exit Function
                    End If
                End If

                '伝票日付の大小関係
                If Trim(.txtDenYmd_Fr.Text) <> "" AndAlso _
                   Trim(.txtDenYmd_To.Text) <> "" Then
                    ' Dates are compared as text, so the order is chronological only when both
                    ' boxes hold the same fixed-width year-month-day layout. The empty test trims,
                    ' but the comparison uses the untrimmed text.
                    If .txtDenYmd_Fr.Text > .txtDenYmd_To.Text Then
                        PO_ErrMsg = "伝票日付の範囲指定が不正です。"
                        PO_FocusCtl = .txtDenYmd_To
                        Exit Function
                    End If
                End If

                '加工完成日の大小関係
                If Trim(.txtFinYmd_Fr.Text) <> "" AndAlso _
                   Trim(.txtFinYmd_To.Text) <> "" Then
                    If .txtFinYmd_Fr.Text > .txtFinYmd_To.Text Then
                        PO_ErrMsg = "加工完成日の範囲指定が不正です。"
                        PO_FocusCtl = .txtFinYmd_To
                        Exit Function
                    End If
                End If

                '加工納期の大小関係
                If Trim(.txtNoukiYmd_Fr.Text) <> "" AndAlso _
                   Trim(.txtNoukiYmd_To.Text) <> "" Then
                    If .txtNoukiYmd_Fr.Text > .txtNoukiYmd_To.Text Then
                        PO_ErrMsg = "加工納期の範囲指定が不正です。"
                        PO_FocusCtl = .txtNoukiYmd_To
                        Exit Function
                    End If
                End If

                '受注Noの大小関係
                If .txtJyuNo_Fr.Text <> "" AndAlso _
                   .txtJyuNo_To.Text <> "" Then
                    ' Left-padding to width 9 makes the text order follow the numeric order. "99"
                    ' against "100" becomes "       99" against "      100", and a space sorts
                    ' before "1". Without the padding "99" would count as larger.
                    If .txtJyuNo_Fr.Text.PadLeft(9) > .txtJyuNo_To.Text.PadLeft(9) Then
                        PO_ErrMsg = "受注Noの範囲指定が不正です。"
                        PO_FocusCtl = .txtJyuNo_To
                        Exit Function
                    End If
                End If

                '寸法Noの大小関係
                If .txtSunpou1_Fr.Text <> "" AndAlso _
                   .txtSunpou1_To.Text <> "" Then
                    ' CDec allows fractional sizes; the comparison is numeric, and a range is
                    ' skipped whenever either end is empty.
                    If CDec(.txtSunpou1_Fr.Text) > CDec(.txtSunpou1_To.Text) Then
                        PO_ErrMsg = "寸法１の範囲指定が不正です。"
                        PO_FocusCtl = .txtSunpou1_To
                        Exit Function
                    End If
                End If

                '寸法Noの大小関係
                If .txtSunpou2_Fr.Text <> "" AndAlso _
                   .txtSunpou2_To.Text <> "" Then
                    If CDec(.txtSunpou2_Fr.Text) > CDec(.txtSunpou2_To.Text) Then
                        PO_ErrMsg = "寸法２の範囲指定が不正です。"
                        PO_FocusCtl = .txtSunpou2_To
                        Exit Function
                    End If
                End If

                '長さの大小関係
                If .txtSunpou4_Fr.Text <> "" AndAlso _
                   .txtSunpou4_To.Text <> "" Then
                    If CDec(.txtSunpou4_Fr.Text) > CDec(.txtSunpou4_To.Text) Then
                        PO_ErrMsg = "長さの範囲指定が不正です。"
                        PO_FocusCtl = .txtSunpou4_To
                        Exit Function
                    End If
                End If
            End With

            ' Zero is reached only when every filled range has From not greater than To.
            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
            Return -255
        End Try

    End Function
    '=====================================================================================
    '　機能：検索処理開始関数
    '  引数：PI_RefreshOnly　 [IN]True:再検索、False:普通の検索
    '=====================================================================================
    Private Sub SearchData(Optional ByVal PI_RefreshOnly As Boolean = False)

        Dim sErrMsg As String = ""
        Dim ctl As Control = Nothing
        Dim bIsAsyncKnskStartOK As Boolean = False

        Try
            'Enabledを下ろす
            Me.Enabled = False      '落としてから再設定しないと、再設定した直後なら、非同期Jobによる「Enabledのバックアップ」に失敗する

            '再検索チェック
            m_RefreshOnly_On_Knsk = PI_RefreshOnly

            'スプレッド初期化
            spd1_Main.RowCount = 0

            ' A refresh skips validation and SQL building and reuses the m_sSql left by the
            ' previous search.
            If m_RefreshOnly_On_Knsk = False Then

                '検索条件チェック
                If ErrCheck_Joken(ctl, sErrMsg) <> 0 Then
                    ' Leaving here keeps bIsAsyncKnskStartOK False, so Finally performs the
                    ' cleanup and shows sErrMsg at ctl.
                    Exit Sub
                End If

                'SQL文取得
                If MakeSqlRead(m_sSql, sErrMsg) <> 0 Then
                    Exit Sub
                End If
            End If

            '上位表示指定の有り無し
            If FK01.gunyDEN_SEARCH_TOP = 0 Then
                lblSrsrchTop.Text = ""
            Else
                ' For example, a limit of 1000 shows "上位1,000件まで表示".
                lblSrsrchTop.Text = "上位" & FK01.gunyDEN_SEARCH_TOP.ToString("#,##0") & "件まで表示"
            End If

            'データセット初期化
            If Not _resultDataSet Is Nothing Then
                ' The previous result set is released before a fresh empty one is created for the
                ' worker to fill.
                _resultDataSet.Dispose()
                _resultDataSet = Nothing
            End If
            _resultDataSet = New DataSet

            ' RunWorkerAsync throws if the worker is still busy, which lands in the Catch with the
            ' flag still False.
            bgwKnsk.RunWorkerAsync()

            ' Set only after the start succeeded; from here on, Finally leaves the form disabled
            ' and the results alone.
            bIsAsyncKnskStartOK = True

            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
            ' The message is not shown here; Finally shows it after re-enabling the form.
            Exit Sub

        Finally

            ' Finally runs on every exit path: validation failure, SQL failure, an exception or a
            ' successful start.
            If bIsAsyncKnskStartOK = False Then
                'バックグラウンドワーカーコンポーネントが起動していないのであれば

                'クリア処理
                Try

                    ''データ消し
                    spd1_Main.RowCount = 0
                    ' The reference is dropped without calling Dispose.
                    _resultDataSet = Nothing
                    ' With the SQL cleared, a later refresh-only call would reuse this empty
                    ' string.
                    m_sSql = ""
                    btnSelect.Enabled = False

                Catch  ex As Exception
                    '続行
                End Try

                'Enabledを戻す
                Me.Enabled = True   '非同期プロセスがないのであれば直ちに触っているかまわない

                'フォーカス処理
                Try
                    If Not ctl Is Nothing Then
                        'エラーになったコントロールにフォーカスをセット
                        'パネル２上であれば
                        If ctl.Parent.Name.Substring(0, 9) = "pnlJoken2" Then
                            If m_IsDispJoken2 = False Then
                                ' The second condition panel is opened first so that the offending
                                ' control can be seen when it receives focus.
                                DispJoken2(True)
                            End If
                        End If

                        ' A disabled control, such as one inside a sub-panel collapsed by
                        ' ShrinkJoken2Panel, cannot take focus.
                        If ctl.Enabled = True Then
                            ctl.Focus()
                        End If

                    End If
                    ctl = Nothing
                Catch  ex As Exception
                    '続行
                End Try

                'エラーメッセージの表示
                If sErrMsg <> "" Then
                    ' The message box appears only after the form has been enabled again.
                    System.Windows.Forms.MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End If

        End Try
    End Sub
    '=====================================================================================
    '　機能：すべて選択・解除処理
    '  引数：PI_Select　 [IN]True:すべて選択、False:すべて解除
    '=====================================================================================
    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)

        Dim sErrMsg As String = ""

        Try
            With spd1_Main
                If PI_Select = True Then
                    '全行選択
                    .Models.Selection.ClearSelection()

                    If .RowCount > 0 Then
                        ' AddSelection takes a start row, a start column, a row count and a column
                        ' count, so this covers the whole sheet. An empty sheet is skipped.
                        .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)
                    End If

                Else
                    '全行解除
                    .Models.Selection.ClearSelection()

                End If
            End With

            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine _
            & sf.GetMethod().ReflectedType.ToString & vbNewLine _
            & sf.GetMethod().Name
            Exit Sub

        Finally
            ' The message is shown only when the Catch filled sErrMsg.
            If sErrMsg <> "" Then System.Windows.Forms.MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


End Class
