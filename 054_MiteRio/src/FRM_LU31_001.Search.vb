' Runs the search on this form and lays the results out in the spreadsheet, one sheet per
' customer. The search button checks the conditions with FncErrCheck and resets the grid through
' SetSpdDefine. It then clears every sheet but the first, and GetDaityoData copies the screen
' conditions into m_Joken and fills the detail set m_ds and the balance set m_dsZan. ShowData_S or
' ShowData_T then draws them. Sheet 0 is the template that each per-customer sheet is copied from,
' so its styles and hidden columns must be set before drawing starts. The functions share one
' convention: the result starts at -255, becomes 0 only at the end of a full pass, and the Finally
' block shows any message gathered in strERR once.
Option Strict Off
Option Explicit On

Partial Public Class FRM_LU31_001
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------
#Region "スプレッドに表示する時に使うStyle名"

    'スプレッドに表示する時に使うStyle名

#End Region

    ''' <summary>
    ''' スプレッド初期表示
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer

        '------------------------------------------------------------------------------------
        '   処理概要    :   スプレッドの定義を行う
        '   備考        :   
        '------------------------------------------------------------------------------------

        Dim strERR As String = ""

        ' Stays -255 unless every step below succeeds. Each failed style registration leaves
        ' through Exit Function with this value, and the search button treats that as a reason to
        ' stop.
        SetSpdDefine = -255

        Try

            '行タブ
            Me.spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom

            'フォーカス表示
            SpdComm.SetFocusIndicator(Me.spdMain)

            'IME制御 入力モード使用可にする
            SpdComm.ChangeInputmap(Me.spdMain)

            'スプレッドの動作モード（コピー＆貼り付け可にする）（選択時に反転表示しない）
            Me.spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            'Ｒ１Ｃ１指定に設定
            Me.spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            '選択単位を指定
            With Me.spdMain.Sheets(0).Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single                  'Single選択
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell                 'セル選択
            End With

            '動作モードを通常に設定
            Me.spdMain.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            'スプレッドを初期表示状態に戻す

            '行ヘッダー非表示
            spdMain.Sheets(0).RowHeader.Visible = False
            'シート上でのメモ表示・入力許可しない
            spdMain.Sheets(0).AllowNoteEdit = False
            '   Style定義

            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT, strERR, 255, True, _
                    FarPoint.Win.Spread.CellHorizontalAlignment.Left, _
                    FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Function

            End If

            ' The three text styles pass the same length argument 255 and differ only in their
            ' horizontal alignment.
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT_RIGHT, strERR, 255, True, _
                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                    FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If

            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT_CENTER, strERR, 255, True, _
                    FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                    FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If

            '金額
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_CURRENCY, 0, -99999999999999, _
                                                    99999999999999, True, strERR, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                    FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Function
            End If
            '単価
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -99999999999999, _
                                                    99999999999999, True, strERR, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                    FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' The unit price, quantity, JUR quantity and length styles share the amount
                ' style's ±99999999999999 range. Unlike amounts, which use a fixed 0 decimal
                ' places, they take their decimal places from global display settings.
                Exit Function
            End If
            '数量
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -99999999999999, _
                                                    99999999999999, True, strERR, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                    FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Function
            End If
            'JUR数量
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -99999999999999, _
                                                    99999999999999, True, strERR, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                    FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Function
            End If
            'IF長さ
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -99999999999999, _
                                                    99999999999999, True, strERR, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                    FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Function
            End If
            'SZ寸法
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, strERR, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                    FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' Only the size style is limited to 0 through 999999.99 with two decimals, so
                ' negative sizes fall outside its range, unlike the other numeric styles.
                Exit Function
            End If
            '規格ヘッダ
            Me.spdMain.Sheets(0).ColumnHeader.Cells(0, 3).Text = gstrKIKAKU_TITLE

            '規格
            Me.spdMain.Sheets(0).Columns(16).Visible = False

            '消費税率変更対応
            '納入現金
            If Not gunyUSE_NYUKN_KESI = FKDef.genmKyokaKbn.Ari Then
                ' Column 10 stays visible only when gunyUSE_NYUKN_KESI equals genmKyokaKbn.Ari and
                ' is hidden for any other value. This runs on the template sheet, so per-customer
                ' sheets copied from it in ShowData_T inherit the setting.
                Me.spdMain.Sheets(0).Columns(10).Visible = False
            End If

            SetSpdDefine = 0

        Catch ex As Exception
            ' The error text joins the exception message with the reflected type and method name
            ' taken from the current stack frame; Finally then shows it.
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strERR = ex.Message + vbNewLine + vbNewLine _
                   + stkFrame.GetMethod.ReflectedType.ToString + vbNewLine _
                   + stkFrame.GetMethod.Name()
        Finally
            If strERR <> "" Then
                MessageBox.Show(strERR, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Matches on the runtime type's short Name, so only these four exact control classes are
    ''' checked. A derived class with another name, or any other control, gives False.
    ''' </summary>
    Private Function GetCustomControlIsDroppedDown(ByVal sender As Object) As Boolean

        'Ctl_TextboxCombo などのカスタムコントロールが 特殊な状態(DroppedDown)か返す

        Dim ret As Boolean = False
        Select Case sender.GetType.Name
            Case "Ctl_GcColorText"
                If CType(sender, Ctl_GcColorText).DroppedDown Then
                    ret = True
                End If

            Case "Ctl_GcColorDate"
                If CType(sender, Ctl_GcColorDate).DroppedDown Then
                    ret = True
                End If

            Case "Ctl_GcColorNum"
                If CType(sender, Ctl_GcColorNum).DroppedDown Then
                    ret = True
                End If

            Case "Ctl_GcColorCombo"
                If CType(sender, Ctl_GcColorCombo).DroppedDown Then
                    ret = True
                End If

        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Opens the detail-settings dialog modally and reruns the search only when it closes with OK.
    ''' Any other result leaves the current grid untouched.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        '------------------------------------------------------------------------------------
        '   処理概要    :   詳細設定画面を表示
        '   備考        :   
        '------------------------------------------------------------------------------------

        Dim strERR As String = ""
        Dim objFrm As FRM_LU31_002 = Nothing

        Try

            objFrm = New FRM_LU31_002
            If objFrm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' Nothing is passed for sender and e because btnSearch_Click reads neither of them.
            btnSearch_Click(Nothing, Nothing)

            Exit Sub
        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strERR = ex.Message + vbNewLine + vbNewLine _
                   + stkFrame.GetMethod.ReflectedType.ToString + vbNewLine _
                   + stkFrame.GetMethod.Name()
            ' Restores the form in case the exception left it disabled with the wait cursor.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strERR <> "" Then
                MessageBox.Show(strERR, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The dialog is disposed on every path, including Cancel and exceptions, because a
            ' form shown with ShowDialog is not disposed when it closes.
            If Not objFrm Is Nothing Then objFrm.Dispose()
            objFrm = Nothing
        End Try

    End Sub


    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        '------------------------------------------------------------------------------------
        '   処理概要    :   検索ボタン押下
        '   備考        :   
        '------------------------------------------------------------------------------------

        Dim strERR As String = ""
        Dim intCnt As Integer
        Dim hWndForm As IntPtr
        Dim frm As Form

        Try
            ' The form stays disabled with a wait cursor for the whole search. FncErrCheck and the
            ' Finally block below both undo this, so an early Exit Sub never leaves the form
            ' locked.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' A failed check has already shown its own message and re-enabled the form; only a
            ' negative result stops the search here.
            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            'スプレッドの表示設定
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            'スプレッドを非表示
            Me.spdMain.Visible = False

            'クリア
            Me.spdMain.Sheets(0).RowCount = 0

            '２ｼｰﾄ以降消去
            For intCnt = 1 To spdMain.Sheets.Count - 1
                ' The upper bound is read once when the loop starts, and index 1 is removed on
                ' each pass. With four sheets, the three passes delete sheets 1, 2 and 3 in turn
                ' and keep only template sheet 0.
                spdMain.Sheets.RemoveAt(1)
            Next

            '操作ログ作成  
            FK01_WriteOpeLog("集計", _
                                    "期間: " + Me.txtKikanFr.Text _
                                    + " ～ " + Me.txtKikanTo.Text _
                                    + ", 請求先コード: " + Me.txtSeqskCdFr.Text _
                                    + " ～ " + Me.txtSeqskCdTo.Text)

            frm = Me
            ' The progress window gets two stage captions. It is kept in m_frmSyori so
            ' GetDaityoData and ShowData_T can advance it and read its cancel flag, which means
            ' those steps must run only inside this call.
            m_frmSyori = New FRM_COM09_001(frm, True, New String() {"データ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            '対象のデータを取得する

            If GetDaityoData() < 0 Then
                Exit Sub
            End If

            ' chkToksk_Out picks the layout: unchecked draws with ShowData_S, checked with
            ' ShowData_T. This matches which loaders GetDaityoData used for the same flag.
            If chkToksk_Out.Checked = False Then

                If ShowData_S() < 0 Then
                    Exit Sub
                End If

            Else

                If ShowData_T() < 0 Then
                    Exit Sub
                End If

            End If

            ' When a per-customer sheet is active and has rows, the view is first scrolled so cell
            ' (0,1) sits at the top left. The active cell then moves back to (0,0) with nearest
            ' positioning, leaving the grid at its top-left corner with the first cell selected.
            If spdMain.ActiveSheetIndex > 0 AndAlso spdMain.ActiveSheet.RowCount > 0 Then
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            Else
                ' Otherwise sheet 0 is shown and made active, so the user sees the cleared
                ' template instead of an empty or hidden sheet.
                Me.spdMain.Sheets(0).Visible = True
                Me.spdMain.ActiveSheetIndex = 0
            End If

            'メイン画面を常に最上位へ
            hWndForm = Me.Handle
            FK01.FK01_FncToTopGamen(hWndForm, strERR)

            ' The progress window is closed and cleared here. The Finally block closes it only
            ' while m_frmSyori is still set, so on success it does nothing more.
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' The mode switches to display only after a completed run; every early exit skips this
            ' and leaves the previous mode.
            SubChangeMode(MyMode.Hyoji)
            Exit Sub

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strERR = ex.Message + vbNewLine + vbNewLine _
                   + stkFrame.GetMethod.ReflectedType.ToString + vbNewLine _
                   + stkFrame.GetMethod.Name()

        Finally

            ' Cleanup has its own Try so that a failure while closing the progress window cannot
            ' hide the original error or skip re-enabling the form below.
            Try

                If Not m_frmSyori Is Nothing Then

                    'メイン画面を常に最上位へ
                    hWndForm = Me.Handle
                    FK01.FK01_FncToTopGamen(hWndForm, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing

                End If

            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strERR <> "" Then
                MessageBox.Show(strERR, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Checks the conditions in a fixed order and stops at the first failure. Both period ends are
    ''' required and From must not be after To. The customer and billing ranges are checked only
    ''' when both ends are filled. At least one of the two target checkboxes must be on. Returns 0
    ''' when all checks pass; otherwise it returns -255 with focus on the offending control.
    ''' </summary>
    Private Function FncErrCheck() As Integer

        Dim strERR As String = ""

        FncErrCheck = -255

        Try

            If Trim(Me.txtKikanFr.Text) = "" Then
                Me.ActiveControl = Me.txtKikanFr
                strERR = "期間を指定してください"

            ElseIf Trim(Me.txtKikanTo.Text) = "" Then
                Me.ActiveControl = Me.txtKikanTo
                strERR = "期間を指定してください"

            ElseIf Trim(Me.txtKikanFr.Text) <> "" And Trim(Me.txtKikanTo.Text) <> "" _
                    AndAlso Me.txtKikanFr.Text > Me.txtKikanTo.Text Then
                ' Range ends are compared as text, not as numbers, so for example "99" counts as
                ' greater than "100". The untrimmed texts are compared, while emptiness was tested
                ' on trimmed ones.
                Me.ActiveControl = Me.txtKikanTo
                strERR = "期間の範囲指定が不正です"

            ElseIf Trim(Me.txtTokskCdFr.Text) <> "" And Trim(Me.txtTokskCdTo.Text) <> "" _
                    AndAlso Me.txtTokskCdFr.Text > Me.txtTokskCdTo.Text Then
                ' The customer range is checked even when chkToksk_Out is off, although
                ' GetDaityoData copies those fields only when it is on.
                Me.ActiveControl = Me.txtTokskCdFr
                strERR = "得意先の範囲指定が不正です"

            ElseIf Trim(Me.txtSeqskCdFr.Text) <> "" And Trim(Me.txtSeqskCdTo.Text) <> "" _
                    AndAlso Me.txtSeqskCdFr.Text > Me.txtSeqskCdTo.Text Then
                Me.ActiveControl = Me.txtSeqskCdFr
                strERR = "請求先の範囲指定が不正です"

                '2016/4/28 売掛と現金を選択できるように
            ElseIf Me.chkUriKake.Checked() = False AndAlso Me.chkGenkin.Checked() = False Then

                Me.ActiveControl = chkUriKake
                strERR = "対象を一つ以上選択してください"

            Else

                FncErrCheck = 0
                Exit Function

            End If

            ' On a failed check, the form is re-enabled before the message so the dialog can be
            ' used. strERR is cleared afterwards so Finally does not show the same text twice.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strERR, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strERR = ""

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strERR = ex.Message + vbNewLine + vbNewLine _
                   + stkFrame.GetMethod.ReflectedType.ToString + vbNewLine _
                   + stkFrame.GetMethod.Name()
        Finally
            If strERR <> "" Then
                MessageBox.Show(strERR, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


    ''' <summary>
    ''' Copies the screen conditions into m_Joken and reloads m_ds and m_dsZan through the loaders
    ''' chosen by chkToksk_Out, checking for cancel between stages. Returns 0 on success. It returns
    ''' -255 when a loader fails, the balance set is empty, the user cancels or an exception occurs.
    ''' </summary>
    Private Function GetDaityoData() As Integer

        Dim strERR As String = ""
        GetDaityoData = -255

        Try

            m_Joken.KikanFr = Trim(Me.txtKikanFr.Text)
            m_Joken.KikanTo = Trim(Me.txtKikanTo.Text)
            m_Joken.SeqskCdFr = Trim(Me.txtSeqskCdFr.Text)
            m_Joken.SeqskCdTo = Trim(Me.txtSeqskCdTo.Text)

            m_Joken.chkToksk_Out = Me.chkToksk_Out.Checked
            m_Joken.UrikakeUri = Me.chkUriKake.Checked()
            m_Joken.GenkinUri = Me.chkGenkin.Checked()


            ' The customer code range is copied only for per-customer output; otherwise m_Joken
            ' keeps whatever codes it held before.
            If Me.chkToksk_Out.Checked Then
                m_Joken.TokskCdFr = Trim(Me.txtTokskCdFr.Text)
                m_Joken.TokskCdTo = Trim(Me.txtTokskCdTo.Text)
            End If

            ' SelectedItem.Tag is read late-bound under Option Strict Off. With no item selected
            ' this access fails, and the catch below reports it.
            m_Joken.TokJigyouCd = Me.cboTokJigyou.SelectedItem.Tag
            ' The tax method is stored as the combo's position, so reordering its items changes
            ' the stored value.
            m_Joken.ZeiSyutuHou = Me.cboZeiSyutuHou.SelectedIndex

            m_Joken.Taisyo = Taisyo.All

            ' The 2 passed here pairs with the two CountUp calls later in this method.
            m_frmSyori.SetBarValue(2, 0, 0)

            ' The data set from the previous search is disposed before reloading, so old and new
            ' rows are never mixed.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            If m_Joken.chkToksk_Out Then

                m_ds = New DataSet
                If GetData_T(m_ds, strERR) < 0 Then
                    Exit Function
                Else
                    ' DATA_TYPE, DATA_NO and LINE_NO must be unique together across the loaded
                    ' rows. A duplicate makes setting the key throw, and the catch reports it.
                    m_ds.Tables(0).PrimaryKey = New DataColumn() {m_ds.Tables(0).Columns("DATA_TYPE"), m_ds.Tables(0).Columns("DATA_NO"), m_ds.Tables(0).Columns("LINE_NO")}
                End If

            Else

                m_ds = New DataSet
                If GetData_S(m_ds, strERR) < 0 Then
                    Exit Function
                Else
                    m_ds.Tables(0).PrimaryKey = New DataColumn() {m_ds.Tables(0).Columns("DATA_TYPE"), m_ds.Tables(0).Columns("DATA_NO"), m_ds.Tables(0).Columns("LINE_NO")}
                End If

            End If

            m_frmSyori.CountUp(0)
            Application.DoEvents()
            ' DoEvents lets the progress window handle a Cancel click before the flag is read.
            ' Cancelling returns -255 with a message, and the data loaded so far stays in place.
            If m_frmSyori.CancelClicked Then
                strERR = "処理を中止しました。"
                Exit Function
            End If

            If Not m_dsZan Is Nothing Then
                m_dsZan.Dispose()
                m_dsZan = Nothing
            End If
            If m_Joken.chkToksk_Out Then


                m_dsZan = New DataSet
                If GetToksk(m_dsZan, strERR) < 0 Then
                    Exit Function
                End If

            Else

                m_dsZan = New DataSet
                If GetZandaka_S(m_dsZan, strERR) < 0 Then
                    Exit Function
                End If

            End If

            ' An empty balance set ends the search with the zero-results message even when m_ds
            ' holds detail rows, because ShowData_T builds its sheets from the balance rows.
            If m_dsZan.Tables(0).Rows.Count = 0 Then
                strERR = "集計結果は０件でした。"
                Exit Function
            End If


            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                strERR = "処理を中止しました。"
                Exit Function
            End If

            ' Only in detail mode, judged by m_Joken.DenKei (which this method does not set), each
            ' row gets a LAST_LINE flag. The flag is "1" on the last row of each run of adjacent
            ' rows sharing TOKSK_CD, DATA_TYPE and DATA_NO, and "" otherwise. For keys A/1/10,
            ' A/1/10, A/1/11 the flags are "", "1", "1". Runs are detected only between adjacent
            ' rows, so the rows must already be ordered by these keys.
            If m_Joken.DenKei = DenpyoKei.Meisai Then
                With m_ds.Tables(0)
                    .Columns.Add(New DataColumn("LAST_LINE", Type.GetType("System.String")))
                    If .Rows.Count <> 0 Then
                        For i As Integer = 1 To .Rows.Count - 1
                            If CType(.Rows(i - 1).Item("TOKSK_CD"), String) = CType(.Rows(i).Item("TOKSK_CD"), String) _
                                        And CType(.Rows(i - 1).Item("DATA_TYPE"), Integer) = CType(.Rows(i).Item("DATA_TYPE"), Integer) _
                                        And CType(.Rows(i - 1).Item("DATA_NO"), Integer) = CType(.Rows(i).Item("DATA_NO"), Integer) Then
                                .Rows(i - 1).Item("LAST_LINE") = ""
                            Else
                                .Rows(i - 1).Item("LAST_LINE") = "1"
                            End If
                        Next
                        ' The final row has no successor to compare with, so it always closes a
                        ' run. The Rows.Count test keeps an empty table from indexing row -1.
                        .Rows(.Rows.Count - 1).Item("LAST_LINE") = "1"
                    End If
                End With
            End If

            GetDaityoData = 0


        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strERR = ex.Message + vbNewLine + vbNewLine _
                   + stkFrame.GetMethod.ReflectedType.ToString + vbNewLine _
                   + stkFrame.GetMethod.Name()


        Finally
            If strERR <> "" Then
                MessageBox.Show(strERR, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Builds one sheet per balance row in m_dsZan by copying template sheet 0. It then writes that
    ''' customer's detail rows from m_ds with slip subtotals and a closing total row, advancing the
    ''' progress bar once per balance row. Returns 0 after all rows, and -255 on a copy failure, a
    ''' row-writing failure, cancel or an exception.
    ''' </summary>
    Private Function ShowData_T() As Integer

        Dim strERR As String = ""
        Dim dt As DataTable
        Dim dr As DataRow
        Dim dtZan As DataTable
        Dim sv As FarPoint.Win.Spread.SheetView


        ShowData_T = -255

        Try

            dt = m_ds.Tables(0)
            dtZan = m_dsZan.Tables(0)

            Dim spdSheet As FarPoint.Win.Spread.SheetView = Me.spdMain.ActiveSheet

            m_tokKei.TokskCd = "12345678901234567890"

            m_frmSyori.SetBarValue(dtZan.Rows.Count, 0, 0)

            For i2 As Integer = 0 To dtZan.Rows.Count - 1

                dr = Nothing

                '該当得意先の残高以外は集計結果にはない
                For i1 As Integer = 0 To dt.Rows.Count - 1
                    ' A linear scan finds the first detail row whose trimmed TOKSK_CD matches this
                    ' balance row. dr stays Nothing when the customer has no detail rows.
                    If Trim(CType(dtZan.Rows(i2).Item("TOKSK_CD"), String)) = Trim(CType(dt.Rows(i1).Item("TOKSK_CD"), String)) Then
                        dr = dt.Rows(i1)
                        Exit For
                    End If
                Next

                ' A customer without detail rows gets a sheet only when both Jogai_Hassei0 and
                ' Jogai_All0 are False. A customer with detail rows always gets one.
                If Not (m_Joken.Jogai_Hassei0 = True And dr Is Nothing = True) Then

                    If m_Joken.Jogai_All0 = False OrElse Not dr Is Nothing Then

                        m_tokKei.Initialize(False, dtZan.Rows(i2), 0)

                        'シートコピー
                        sv = Nothing
                        ' Sheet 0 is copied by serializing it to XML and loading it back. This
                        ' gives a separate SheetView carrying the template's columns, styles and
                        ' hidden columns, which is then emptied of rows.
                        sv = CType(FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet"), FarPoint.Win.Spread.SheetView)
                        If sv Is Nothing Then
                            strERR = "シートのコピーに失敗しました"
                            Exit Function
                        End If

                        'シート名重複チェック 2010/04/12
                        sv.SheetName = SpdComm.CheckSameSheetNm(Me.spdMain, m_tokKei.KeiNm, False, 0)

                        sv.Visible = True
                        spdMain.Sheets.Add(sv)
                        ' The added sheet becomes the active sheet and is emptied before any rows
                        ' are written for this customer.
                        spdMain.ActiveSheet = spdMain.Sheets(spdMain.Sheets.Count - 1)
                        spdMain.ActiveSheet.RowCount = 0

                        ' The header of column 13 follows m_Joken.Bikou_Up, naming either the
                        ' delivery destination or the customer code plus short name.
                        If m_Joken.Bikou_Up = MDL_LU31_001.Bikou_Up_Hyo.Nounyusaki Then
                            spdMain.ActiveSheet.ColumnHeader.Cells(0, 13).Text = "納入先名1"
                        Else
                            spdMain.ActiveSheet.ColumnHeader.Cells(0, 13).Text = "得意先コード1 + 得意先略名"
                        End If

                        ' Without detail rows, the slip totals start empty and only the customer
                        ' total row is written.
                        If dr Is Nothing Then
                            m_denKei.Initialize(True, Nothing, 0)

                        Else

                            'ソートし直した順番で並んでるので最後から捜す必要なし
                            m_denKei.Initialize(True, dr, m_tokKei.UriStartZan)

                            ' One customer's detail rows must be contiguous from drIdx onward. The
                            ' loop walks forward until the trimmed TOKSK_CD no longer equals
                            ' m_tokKei.TokskCd or the table ends.
                            Dim drIdx As Integer = dt.Rows.IndexOf(dr)

                            Dim i1 As Integer = drIdx
                            Dim prevDataType As Integer = 0
                            Dim prevDataNo As Integer = 0
                            Do While dt.Rows.Count > i1 AndAlso m_tokKei.TokskCd = Trim(CType(dt.Rows(i1).Item("TOKSK_CD"), String))
                                ' A new slip starts whenever DATA_TYPE or DATA_NO differs from the
                                ' previous row. On each break after the first row, the finished
                                ' slip's subtotal row is written (except in detail mode) and
                                ' folded into the customer totals. m_denKei then restarts from the
                                ' customer's current balance.
                                If prevDataType = CType(dt.Rows(i1).Item("DATA_TYPE"), Integer) And _
                                                prevDataNo = CType(dt.Rows(i1).Item("DATA_NO"), Integer) Then
                                Else
                                    If i1 <> drIdx Then

                                        If m_Joken.DenKei <> DenpyoKei.Meisai Then
                                            If AddRowKei(False, strERR) < 0 Then
                                                Exit Function
                                            End If
                                        End If

                                        CalcAddTokKei()

                                        m_denKei.Initialize(True, dt.Rows(i1), m_tokKei.UriCurrentZan)

                                    End If

                                End If

                                ' Detail rows are written in every mode except slip mode: Meisai
                                ' shows details only, Denpyo shows subtotals only, and other modes
                                ' show both. For slips 10, 10, 11 in a mixed mode the output is
                                ' detail, detail, subtotal 10, detail, then subtotal 11 and the
                                ' total row after the loop.
                                If Not m_Joken.DenKei = DenpyoKei.Denpyo Then
                                    If AddRowMeisai(dt.Rows(i1), strERR) < 0 Then
                                        Exit Function
                                    End If
                                End If

                                ' Each row is added to the slip totals after it is written, so the
                                ' subtotal written at the next break covers every row of that
                                ' slip.
                                CalcAddDenKei(dt.Rows(i1))

                                prevDataType = dt.Rows(i1).Item("DATA_TYPE")
                                prevDataNo = dt.Rows(i1).Item("DATA_NO")
                                i1 += 1
                            Loop
                            ' The last slip has no following break, so its subtotal is written
                            ' here.
                            If Not m_Joken.DenKei = DenpyoKei.Meisai Then
                                If AddRowKei(False, strERR) < 0 Then
                                    Exit Function
                                End If
                            End If

                        End If

                        ' The last open slip is folded into the customer totals before the total
                        ' row is written.
                        CalcAddTokKei()

                        '合計行
                        If AddRowKei(True, strERR) < 0 Then
                            Exit Function
                        End If

                    End If

                End If

                ' CountUp runs once per balance row, matching the count given to SetBarValue.
                ' Customers that were skipped still advance the bar.
                m_frmSyori.CountUp(1)
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    strERR = "処理を中止しました。"
                    Exit Function
                End If

            Next

            '合計行を固定（ウィンドウ枠を固定）
            For i1 As Integer = 0 To spdMain.Sheets.Count - 1
                ' Every sheet, including the hidden template, keeps its last two rows fixed at the
                ' bottom while the rest scrolls.
                Me.spdMain.Sheets(i1).FrozenTrailingRowCount = 2
            Next

            ' When at least one customer sheet was added, the template is hidden and the first
            ' customer sheet is shown; otherwise sheet 0 is left as it is.
            If Me.spdMain.Sheets.Count > 1 Then
                Me.spdMain.Sheets(0).Visible = False
                Me.spdMain.ActiveSheetIndex = 1
            End If

            ShowData_T = 0

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            strERR = ex.Message + vbNewLine + vbNewLine _
                   + stkFrame.GetMethod.ReflectedType.ToString + vbNewLine _
                   + stkFrame.GetMethod.Name()


        Finally
            If strERR <> "" Then
                MessageBox.Show(strERR, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Function

End Class
