' Switches the cut-history inquiry screen between its modes and loads the history records each
' mode displays. SubChangeMode is the single place that shows, hides, enables and disables the
' key, header, body and history areas and the F6 button, and it records the mode in m_Mode.
' SubModeRirekiDsp (entry from a cut number) and SubModeQuickDsp (direct entry by data number)
' both clear state with HensuuClear_On_DataInput before calling their validators, because the
' readers append to m_Rireki rather than replacing it. Every routine gathers its error text in MSG
' or PO_ErrMsg and shows it only once, in a Finally block or through the caller, so early exits
' still re-enable the form and set focus.
Imports System.Data.SqlTypes
Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win

Partial Public Class CutHistoryForm
    Inherits FRM_COM01_001

#Region "Windows フォーム デザイナーで必要です。"
#End Region

#Region "画面モード変更処理"
    ''' <summary>
    ''' Every named mode sets all four areas explicitly, so the result does not depend on the
    ''' previous mode. InitErr hides everything; KeyInp shows only the key area with its inputs
    ''' enabled; RirekiDsp shows all areas with the key inputs locked and F6 usable; QuickDsp is the
    ''' same as RirekiDsp except that the history panel is hidden and F6 is unavailable.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim MSG As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    With grpKey
                        .Enabled = False
                        .Visible = False
                    End With
                    With HeaderGroup
                        .Enabled = False
                        .Visible = False
                    End With
                    With BodyGroup
                        .Enabled = False
                        .Visible = False
                    End With
                    With HistoryPanel
                        .Enabled = False
                        .Visible = False
                    End With
                    MaintenanceProgramLabel.Visible = False
                    MaintenancePcLabel.Visible = False

                    ' F6 is described in ShowSetumei as returning to slip entry, so it is made
                    ' usable only in RirekiDsp, the one mode SubModeInit acts on.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                Case MyMode.KeyInp
                    With grpKey
                        .Enabled = True
                        .Visible = True
                        ' grpKey stays enabled in every mode except InitErr; what changes is
                        ' whether the input controls nested under pnlKey accept input. This lets
                        ' the entered key stay visible but fixed while history is displayed.
                        SetChildCtrlEnabled(pnlKey, True)
                    End With
                    With txtCutNo
                        .Enabled = True
                        .Visible = True
                    End With
                    With HeaderGroup
                        .Enabled = False
                        .Visible = False
                    End With
                    With BodyGroup
                        .Enabled = False
                        .Visible = False
                    End With
                    With HistoryPanel
                        .Enabled = False
                        .Visible = False
                    End With
                    MaintenanceProgramLabel.Visible = False
                    MaintenancePcLabel.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                Case MyMode.RirekiDsp
                    With grpKey
                        .Enabled = True
                        .Visible = True
                        SetChildCtrlEnabled(pnlKey, False)
                    End With
                    With HeaderGroup
                        .Enabled = True
                        .Visible = True
                    End With
                    With BodyGroup
                        .Enabled = True
                        .Visible = True
                    End With
                    With HistoryPanel
                        .Enabled = True
                        .Visible = True
                    End With
                    MaintenanceProgramLabel.Visible = True
                    MaintenancePcLabel.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)

                Case MyMode.QuickDsp
                    With grpKey
                        .Enabled = True
                        .Visible = True
                        SetChildCtrlEnabled(pnlKey, False)
                    End With
                    With HeaderGroup
                        .Enabled = True
                        .Visible = True
                    End With
                    With BodyGroup
                        .Enabled = True
                        .Visible = True
                    End With
                    With HistoryPanel
                        .Enabled = False
                        .Visible = False
                    End With
                    MaintenanceProgramLabel.Visible = True
                    MaintenancePcLabel.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                Case Else
                    ' An unrecognised mode changes no control, but execution still reaches the
                    ' assignment below, so m_Mode takes the invalid value as well as producing the
                    ' message.
                    MSG = "入力パラメータが不正です。" & vbNewLine &
                          "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            ' m_Mode is what SubModeInit reads to decide whether a return to key input applies.
            m_Mode = PI_Mode

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this type
            ' and method after the exception text.
            With New System.Diagnostics.StackTrace().GetFrame(0)
                MSG = ex.Message & vbNewLine & vbNewLine &
                      .GetMethod().ReflectedType.ToString & vbNewLine &
                      .GetMethod().Name
            End With
        Finally
            ' A non-empty MSG comes either from the invalid-mode branch or from a caught
            ' exception; in both cases it is shown exactly once here.
            If MSG <> "" Then
                MessageBox.Show(MSG, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Matching is done on TypeName strings, which are runtime class names without namespace. Only
    ''' the listed input types and Button have their Enabled flag set, so labels and other types
    ''' keep their state. Panel and GroupBox are not disabled themselves; instead the method
    ''' recurses into them, which reaches inputs at any nesting depth.
    ''' </summary>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)
        Dim CtlChild As Control
        For Each CtlChild In PI_Container.Controls
            Select Case TypeName(CtlChild)
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo",
                     "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"
                    'ｵﾘｼﾞﾅﾙｺﾝﾄﾛｰﾙ関連、Buttonは表示は変えずに入力不能とする
                    CtlChild.Enabled = PI_ChildEnabled
                Case "Panel", "GroupBox"
                    If CtlChild.HasChildren = True Then
                        SetChildCtrlEnabled(CtlChild, PI_ChildEnabled)
                    End If
            End Select
        Next CtlChild
    End Sub
#End Region
#Region "表示処理"
    ''' <summary>
    ''' The label is cleared first, so names that have an empty Case (F5, F7–F11) or match no Case
    ''' at all leave the description blank.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional ByVal PI_Row As Integer = -1, Optional ByVal PI_Col As Integer = -1)
        Dim MSG As String

        lblSetumei.Text = ""

        Select Case PI_CtrlName

            Case txtCutNo.Name
                MSG = "対象の切断Noを入力します"
                lblSetumei.Text = "【切断No】" & MSG

            Case DetailSpread.Name
                MSG = "明細の内容を表示しています。"
                MSG &= "表示しきれていない列や行がある場合は、矢印キー等でスクロールします"
                lblSetumei.Text = "【切断情報】" & MSG

            Case btnMoveFirst.Name
                MSG = "最初の履歴データに移動します。"
                MSG &= "ショートカットキーは Ctrl＋↑ です"
                lblSetumei.Text = "【先頭に移動】" & MSG

            Case btnMovePrevious.Name
                MSG = "一つ前の履歴データに移動します。"
                MSG &= "ショートカットキーは Ctrl＋← です"
                lblSetumei.Text = "【前に移動】" & MSG

            Case btnMoveNext.Name
                MSG = "一つ後の履歴データに移動します。"
                MSG &= "ショートカットキーは Ctrl＋→ です"
                lblSetumei.Text = "【次に移動】" & MSG

            Case btnMoveLast.Name
                MSG = "最後の履歴データに移動します。"
                MSG &= "ショートカットキーは Ctrl＋↓ です"
                lblSetumei.Text = "【最終に移動】" & MSG

            '**************************************************
            'ファンクションボタン系
            '**************************************************
            Case btnF5.Name

            Case btnF6.Name
                MSG = "伝票指定に戻ります"
                lblSetumei.Text = "【取消】" & MSG

            Case btnF7.Name

            Case btnF8.Name

            Case btnF9.Name

            Case btnF10.Name

            Case btnF11.Name

            Case btnF12.Name
                MSG = "この画面を終了します"
                lblSetumei.Text = "【終了】" & MSG

        End Select
    End Sub
#End Region

#Region "初期処理"
    ''' <summary>
    ''' Returns the screen to cut-number entry by clearing the text box and order number, resetting
    ''' m_nDataNo to 0 and switching to KeyInp. Focus is applied in Finally so that it still happens
    ''' after an exception.
    ''' </summary>
    Private Sub SubModeKeyInp()
        Dim MSG As String = ""
        Dim CtlSetFocus As Control = Nothing

        Try

            With txtCutNo
                .Text = ""
                ' Resetting Modified after clearing the text keeps the programmatic clear from
                ' being treated as a user edit.
                .Modified = False
            End With
            With txtCutNo
                .Text = ""
                .Modified = False
            End With
            m_nDataNo = 0
            With OrderNumberLabel
                .Text = ""
            End With
            CtlSetFocus = txtCutNo
            SubChangeMode(MyMode.KeyInp)

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                MSG = ex.Message & vbNewLine & vbNewLine &
                      .GetMethod().ReflectedType.ToString & vbNewLine &
                      .GetMethod().Name
            End With
        Finally
            Try
                ' The form is shown before Focus is called, because focusing a control on a hidden
                ' form does not take effect. If the preferred control cannot take focus,
                ' SelectNextControl picks the next tab stop after pnlKey. Any failure here, such
                ' as ActiveControl being Nothing, is swallowed so that the message below still
                ' appears.
                Me.Show()
                If Not CtlSetFocus Is Nothing AndAlso CtlSetFocus.Enabled Then
                    CtlSetFocus.Focus()
                Else
                    Me.SelectNextControl(pnlKey, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                CtlSetFocus = Nothing
            Catch ex As Exception
            End Try

            If MSG <> "" Then
                MessageBox.Show(MSG, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads every history entry for the entered cut number and displays it. If ValidateHistory or
    ''' RefreshRireki fails, the method exits early without changing the mode. Finally then
    ''' re-enables the form, focuses the control the validator chose (txtCutNo), and shows the
    ''' message.
    ''' </summary>
    Private Sub SubModeRirekiDsp()
        Dim MSG As String = ""
        Dim CtlSetFocus As Control = Nothing

        Try
            ' The form is disabled for the duration of the load so that input cannot interleave
            ' with the reads. Finally re-enables it on every path, including the early Exit Sub.
            Me.Enabled = False
            ' The operation log is written before validation, so lookups of nonexistent numbers
            ' are logged too.
            FK01_WriteOpeLog("表示", "切断No: " & txtCutNo.Text & ",  " & "受注No: " & OrderNumberLabel.Text)

            'ヘッダーは飛ばしているので内部変数の初期化
            HensuuClear_On_DataInput()

            'キー項目のエラーチェック
            If ValidateHistory(CtlSetFocus, MSG) <> 0 Then
                Exit Sub
            End If

            'ヘッダー部の表示
            lblRirekiCnt.Text = m_Rireki.Count

            lblNotice.Visible = False

            '履歴データ表示
            If RefreshRireki(MSG) <> 0 Then
                Exit Sub
            End If

            SubChangeMode(MyMode.RirekiDsp)
            ' ValidateHistory leaves the position on the last entry, so focus goes to the button
            ' that steps back from it.
            CtlSetFocus = btnMovePrevious

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                MSG = ex.Message & vbNewLine & vbNewLine &
                      .GetMethod().ReflectedType.ToString & vbNewLine &
                      .GetMethod().Name
            End With
        Finally
            Me.Enabled = True
            Try
                If CtlSetFocus IsNot Nothing AndAlso CtlSetFocus.Enabled Then
                    CtlSetFocus.Focus()
                Else
                    Me.SelectNextControl(HeaderPanel, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                CtlSetFocus = Nothing
            Catch ex As Exception
            End Try

            If MSG <> "" Then
                MessageBox.Show(MSG, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Displays one record directly from a data number, skipping key entry. bNormal becomes True
    ''' only at the end of the Try. Every Exit Sub, Return or exception therefore leaves it False,
    ''' and Finally then switches to InitErr so that no partly filled screen remains.
    ''' </summary>
    Private Sub SubModeQuickDsp(ByVal PI_MDataNo As Integer)
        Dim MSG As String = ""
        Dim CtlSetFocus As Control = Nothing
        Dim bNormal As Boolean = False

        Try
            Me.Enabled = False

            'ヘッダーは飛ばしているので内部変数の初期化
            HensuuClear_On_DataInput()

            ' m_nDataNo has to be set before ErrCheck_QuickDsp, because both readers it calls
            ' query by this field.
            m_nDataNo = PI_MDataNo
            'キー項目のエラーチェック
            If ErrCheck_QuickDsp(MSG) <> 0 Then
                Exit Sub
            End If

            ' m_Rireki(0).Bd(0) is indexed directly. If either collection is empty, the resulting
            ' exception is caught and the screen falls back to InitErr with the exception text.
            With m_Rireki(0).Bd(0)
                txtCutNo.Text = .DEN_NO
                OrderNumberLabel.Text = .JYU_NO
            End With

            With m_Rireki(0).Bd(0)
                SlipDateLabel.Text = ToYMDFormat(.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                lblTanCd.Text = .TAN_CD
                lblTanRm.Text = .TAN_RM
            End With

            'ヘッダー部の表示
            If SetSpdFromList(m_Rireki(0).Bd, MSG) <> 0 Then
                Return
            End If

            With m_Rireki(0)
                ' The notice is shown only when the displayed entry is a Delete log record; in the
                ' Rireki path it is always hidden.
                lblNotice.Visible = (.LOG_FL = FKDef.genmLogKbn.Delete)
            End With

            SubChangeMode(MyMode.QuickDsp)
            ' Navigation is not available in this mode, so focus goes to F12 (exit).
            CtlSetFocus = btnF12
            bNormal = True

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                MSG = ex.Message & vbNewLine & vbNewLine &
                      .GetMethod().ReflectedType.ToString & vbNewLine &
                      .GetMethod().Name
            End With
        Finally
            If Not bNormal Then
                SubChangeMode(MyMode.InitErr)
            End If
            Me.Enabled = True
            Me.Show()
            Try
                If CtlSetFocus IsNot Nothing AndAlso CtlSetFocus.Enabled Then
                    CtlSetFocus.Focus()
                Else
                    Me.SelectNextControl(HeaderPanel, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                CtlSetFocus = Nothing
            Catch ex As Exception
            End Try

            If MSG <> "" Then
                MessageBox.Show(MSG, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Acts only when the current mode is RirekiDsp: it returns to KeyInp and focuses the cut
    ''' number, which is not cleared here (unlike SubModeKeyInp). When m_bAutoDenpyoBox is set, it
    ''' calls the text box's KeyDown handler directly with a synthetic F4 event, triggering that
    ''' handler's F4 behaviour without a real keystroke. In any other mode the method does nothing.
    ''' </summary>
    Private Sub SubModeInit()
        Dim MSG As String = ""

        Try
            Select Case m_Mode
                Case MyMode.RirekiDsp
                    SubChangeMode(MyMode.KeyInp)
                    txtCutNo.Focus()
                    If m_bAutoDenpyoBox Then
                        txtCutNo_KeyDown(txtCutNo, New KeyEventArgs(Keys.F4))
                    End If

            End Select
        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                MSG = ex.Message & vbNewLine & vbNewLine &
                      .GetMethod().ReflectedType.ToString & vbNewLine &
                      .GetMethod().Name
            End With
        Finally
            If MSG <> "" Then
                MessageBox.Show(MSG, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "エラーチェック"
    ''' <summary>
    ''' Resets the spread rows, the history list, the position and the history labels. txtCutNo and
    ''' OrderNumberLabel are left untouched, and SubModeQuickDsp fills them afterwards.
    ''' </summary>
    Private Sub HensuuClear_On_DataInput()
        Dim MSG As String = ""

        Try

            spd1_Main.RowCount = 0

            m_Rireki.Clear()
            m_nRirekiPos = 0

            lblRirekiPos.Text = ""
            lblRirekiCnt.Text = ""
            InputPersonRemarkLabel.Text = ""
            MaintenanceDateLabel.Text = ""
            lblLogFl.Text = ""
            MaintenanceProgramLabel.Text = ""
            MaintenancePcLabel.Text = ""

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                MSG = ex.Message & vbNewLine & vbNewLine &
                       .GetMethod().ReflectedType.ToString & vbNewLine &
                       .GetMethod().Name
            End With
        Finally
            If MSG <> "" Then
                MessageBox.Show(MSG, "切断更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns 0 on success and keeps -255 otherwise; every Exit Try jumps past the assignment rtn
    ''' = 0. The checks run in order: empty text, log read, master read, entry count, then
    ''' reconciliation of a trailing Insert. The text box is checked only for emptiness; both reads
    ''' query by m_nDataNo.
    ''' </summary>
    Private Function ValidateHistory(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim RtnRead As Integer

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '切断No
            If txtCutNo.Text = "" Then
                PO_FocusCtl = txtCutNo
                PO_ErrMsg = "切断Noを入力して下さい。"
                Exit Try
            End If

            'ﾃﾞｰﾀ存在ﾁｪｯｸ
            RtnRead = Read_DR63_CUT_LOG_Hd(m_nDataNo, PO_ErrMsg)
            ' The reader returns 15 when the query result is Inv. Because 15 is not negative it
            ' passes this test, and an empty result is caught later by the count check.
            If RtnRead < 0 Then
                PO_FocusCtl = txtCutNo
                Exit Try
            End If

            '切断マスタ　データ存在ﾁｪｯｸ
            RtnRead = Read_D63_CUT_Hd(m_nDataNo, PO_ErrMsg)
            If RtnRead < 0 Then
                PO_FocusCtl = txtCutNo
                Exit Try
            End If

            ' Reaching a count of 0 means neither read added an entry, which is reported as a
            ' nonexistent cut number.
            If m_Rireki.Count = 0 Then
                PO_FocusCtl = txtCutNo
                PO_ErrMsg = "入力された切断Noは存在しません。"
                Exit Try
            End If

            '伝票マスタがなくなった場合の処理（暫定的に画面は抜ける）
            If m_Rireki.Count > 1 AndAlso m_Rireki(m_Rireki.Count - 1).LOG_FL = FKDef.genmLogKbn.Insert Then

                ' The last entry is compared with the one before it. A result of 50 keeps both; 0
                ' drops the last entry; any other value fails, using the message CompareDataList
                ' set. Example: with 3 entries and the last an Insert, a result of 0 leaves 2
                ' entries, and the position becomes 1.
                Select Case CompareDataList(m_Rireki(m_Rireki.Count - 1), m_Rireki(m_Rireki.Count - 2), PO_ErrMsg)
                    Case 50
                        '何もしない
                    Case 0
                        m_Rireki.RemoveAt(m_Rireki.Count - 1)
                    Case Else
                        PO_FocusCtl = txtCutNo
                        Exit Try
                End Select

            End If

            ' Display starts at the last entry in m_Rireki.
            m_nRirekiPos = m_Rireki.Count - 1
            rtn = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        .GetMethod().ReflectedType.ToString & vbNewLine &
                        .GetMethod().Name
            End With
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' Reads the master record first. Only when it returns 15 does the method fall back to the log,
    ''' restricted to Delete records, so a removed record can still be shown. A second 15 produces a
    ''' message naming the data number. Any other non-zero code keeps the message the reader set. On
    ''' success the position is 0, the first entry.
    ''' </summary>
    Private Function ErrCheck_QuickDsp(ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim RtnRead As Integer

        Try
            PO_ErrMsg = ""

            RtnRead = Read_D63_CUT_Hd(m_nDataNo, PO_ErrMsg)
            Select Case RtnRead
                Case 0
                    'データあり
                Case 15
                    'マスターにデータがない
                    RtnRead = Read_DR63_CUT_LOG_Hd(m_nDataNo, PO_ErrMsg, True)

                    Select Case RtnRead
                        Case 0
                            'データあり
                        Case 15
                            'データないなら中断
                            PO_ErrMsg = "指定された受注伝票は存在しません。" & vbNewLine &
                                        "（受注データヘッダ　データNo[" & m_nDataNo & "]）"
                            Exit Try
                        Case Else
                            Exit Try
                    End Select

                Case Else
                    Exit Try
            End Select
            m_nRirekiPos = 0
            rtn = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                                .GetMethod().ReflectedType.ToString & vbNewLine &
                                .GetMethod().Name
            End With
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' Returns 0 on success, 15 when ExecuteAdapter reports Inv, and -255 on any other failure or
    ''' exception. For each row in MNT_YMD order it fills a header with SetToStructHd, loads its
    ''' body rows with Read_DR63_CUT_LOG_Bd, then adds the header to m_Rireki. A body-read failure
    ''' stops the loop, but entries already added remain in the list.
    ''' </summary>
    Private Function Read_DR63_CUT_LOG_Hd(ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String, Optional ByVal PI_DelOnly As Boolean = False) As Integer
        Dim rtn As Integer = -255
        Dim COM_DEF As Com01Def.Com01Err
        Dim SQL As New StringBuilder
        Dim reader As DataSet = Nothing
        Dim RecData As CutHeader
        RecData = Nothing

        Try
            PO_ErrMsg = ""

            '伝票データ
            SQL.Length = 0
            SQL.AppendLine("SELECT DISTINCT ")
            SQL.AppendLine(" CUTL.DATA_NO,CUTL.LOG_FL,CUTL.MNT_YMD ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine(" DR63_CUT_LOG AS CUTL ")
            SQL.AppendLine("WHERE ")
            ' PI_DataNo is an Integer and is concatenated as-is; the company code is a string and
            ' is quoted.
            SQL.AppendLine(" CUTL.DATA_NO = " & PI_DataNo & " AND ")
            If PI_DelOnly Then
                ' When PI_DelOnly is set, this extra condition limits the rows to Delete log
                ' records, which is the fallback ErrCheck_QuickDsp uses.
                SQL.AppendLine(" CUTL.LOG_FL = " & genmLogKbn.Delete & " AND ")
            End If
            ' Doubling single quotes keeps the company code inside its SQL string literal.
            SQL.AppendLine(" CUTL.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            SQL.AppendLine("ORDER BY ")
            SQL.AppendLine(" CUTL.MNT_YMD ")


            reader = New DataSet
            COM_DEF = gcnnMain.ExecuteAdapter(SQL.ToString, reader, "")

            If COM_DEF <> Com01Def.Com01Err.Ok Then
                If COM_DEF = Com01Def.Com01Err.Inv Then
                    rtn = 15
                Else
                    PO_ErrMsg = "切断履歴データの読み込みに失敗しました。LogHd"
                End If

                Exit Try
            End If

            For Row As Integer = 0 To reader.Tables(0).Rows.Count - 1

                SetToStructHd(reader.Tables(0).Rows(Row), RecData)

                If Read_DR63_CUT_LOG_Bd(RecData, PO_ErrMsg, False) < 0 Then
                    Exit Try
                End If

                m_Rireki.Add(RecData)

            Next Row

            ' rtn becomes 0 even when the query returned no rows; callers detect emptiness through
            ' m_Rireki.Count.
            rtn = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        .GetMethod().ReflectedType.ToString & vbNewLine &
                        .GetMethod().Name
            End With
        Finally
            ' The DataSet is disposed on every path, and any error during disposal is ignored so
            ' that it cannot replace the result.
            Try
                If reader IsNot Nothing Then
                    reader.Dispose()
                    reader = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return rtn
    End Function
#End Region

End Class
