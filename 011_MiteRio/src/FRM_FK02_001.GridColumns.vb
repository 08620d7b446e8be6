' Sets up and drives a FarPoint Spread lookup grid on a dialog form. SetSpdDefine applies the
' grid's look once and registers the named text style. Each SetCol routine then fixes the column
' count, labels and widths for one kind of list, such as customer, billing, supplier, delivery,
' carrier, product, remark or account codes. It also restyles any rows already loaded. The key
' handlers turn F1, F2, F4, Esc and Enter into focus moves, confirmations or searches.
' btnSearch_Click checks the filters, copies the form's mode, SQL and row limit into shared
' globals, clears the grid and starts bgWorker.
Imports FarPoint.Win.Spread.Model
Imports MiteRio.FK01

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

#Region "定数宣言"

    'ｽﾌﾟﾚｯﾄﾞのｽﾀｲﾙ名定数

#End Region

#Region "変数宣言"
#End Region

#Region "列の設定処理 SetSpdDefine"
    ''' <summary>
    ''' スプレッドの設定（見た目の設定）
    ''' </summary>
    ''' <remarks>見た目のみ。列設定については SetColToksk等を使用</remarks>
    Private Function SetSpdDefine() As Integer

        ' strMsg is both the error text and the trigger for the dialog in Finally, so it has to
        ' start empty; any text left in it when the Try ends is shown.
        Dim strMsg As String = ""
        ' The result starts at -255, so every exit that does not reach the success assignment
        ' reports -255, including the failed style registration and any exception.
        SetSpdDefine = -255

        Try

            'タブ設定
            Me.spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            'ﾌｫｰｶｽｲﾝｼﾞｹｰﾀ設定
            SpdComm.SetFocusIndicator(Me.spdMain)

            '入力者別の入力知吹込み設定
            SpdComm.ChangeInputmap(Me.spdMain)

            'セル選択時の背景色(ｽﾌﾟﾚｯﾄﾞ)
            Me.spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows

            ' Only the active sheet gets R1C1 references; sheets added later keep their own
            ' setting.
            Me.spdMain.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            'スタイル定義設定
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT, strMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Leaving here skips the row clear and the success code, but Finally still runs
                ' and shows strMsg if it holds any text.
                Exit Try
            End If

            '行数をクリアする
            Me.spdMain.ActiveSheet.RowCount = 0

            ' This is the only place that returns 0, and it is reached only after the style is
            ' registered and the grid emptied.
            SetSpdDefine = 0

        Catch ex As Exception
            ' A new StackTrace's frame 0 is the current method, so the message ends with this
            ' form's type name and the method name SetSpdDefine.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                               sf.GetMethod.Name
        Finally
            ' Finally raises the warning box for both a failed style call and a caught exception,
            ' and stays silent on success.
            If strMsg <> "" Then MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Lays the sheet out as four columns in index order: code (150), name 1 (290), name 2 (290)
    ''' and kana (150). Visibility is set explicitly only for columns 0 to 2.
    ''' </summary>
    Private Sub SetColToksk()

        With spdMain.ActiveSheet

            '表示列数z
            .ColumnCount = 4

            '表示列設定
            .Columns(0, 2).Visible = True
            If .ColumnCount > 4 Then
                .Columns(4, .ColumnCount - 1).Visible = False
            End If

            ' Columns are configured out of index order (0, 3, 1, 2), but each block addresses its
            ' column by index, so the displayed order is still 0 to 3.
            With .Columns(0)
                .Label = "得意先ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(3)
                .Label = "カナ"
                .Width = 150
            End With
            With .Columns(1)
                .Label = "名称１"
                .Width = 290
            End With
            With .Columns(2)
                .Label = "名称２"
                .Width = 290
            End With

            '行がある場合、フォーマット設定

            If .RowCount > 0 Then
                ' Applies the text style registered in SetSpdDefine to every cell, from (0,0) to
                ' (RowCount-1, ColumnCount-1). With 10 rows and 4 columns that is 40 cells. With
                ' zero rows nothing is styled, so calling this after rows are loaded is what
                ' formats them.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With

    End Sub

    ''' <summary>
    ''' Same four-column layout and widths as SetColToksk; only the column 0 label differs.
    ''' </summary>
    Private Sub SetColSeqsk()

        With spdMain.ActiveSheet

            '表示列数
            .ColumnCount = 4

            '表示列設定
            .Columns(0, 2).Visible = True
            If .ColumnCount > 4 Then
                .Columns(4, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "請求先ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(3)
                .Label = "カナ"
                .Width = 150
            End With
            With .Columns(1)
                .Label = "名称１"
                .Width = 290
            End With
            With .Columns(2)
                .Label = "名称２"
                .Width = 290
            End With

            '行がある場合、フォーマット設定

            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    ''' <summary>
    ''' Same four-column layout and widths as SetColToksk; only the column 0 label differs.
    ''' </summary>
    Private Sub SetColSirsk()

        With spdMain.ActiveSheet

            '表示列数
            .ColumnCount = 4

            '表示列設定
            .Columns(0, 2).Visible = True
            If .ColumnCount > 4 Then
                .Columns(4, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "仕入先ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(3)
                .Label = "カナ"
                .Width = 150
            End With
            With .Columns(1)
                .Label = "名称１"
                .Width = 290
            End With
            With .Columns(2)
                .Label = "名称２"
                .Width = 290
            End With

            '行がある場合、フォーマット設定

            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    ''' <summary>
    ''' Same four-column layout and widths as SetColToksk; only the column 0 label differs.
    ''' </summary>
    Private Sub SetColSihsk()

        With spdMain.ActiveSheet

            '表示列数
            .ColumnCount = 4

            '表示列設定
            .Columns(0, 2).Visible = True
            If .ColumnCount > 4 Then
                .Columns(4, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "支払先ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(3)
                .Label = "カナ"
                .Width = 150
            End With
            With .Columns(1)
                .Label = "名称１"
                .Width = 290
            End With
            With .Columns(2)
                .Label = "名称２"
                .Width = 290
            End With

            '行がある場合、フォーマット設定

            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    ''' <summary>
    ''' Five columns: code, name 1, name 2, then a customer code (150) and a customer short name
    ''' (150). Columns 3 and 4 are not made visible explicitly here.
    ''' </summary>
    Private Sub SetColNounyu()

        With spdMain.ActiveSheet

            '表示列数
            .ColumnCount = 5

            '表示列設定
            .Columns(0, 2).Visible = True
            If .ColumnCount > 5 Then
                .Columns(5, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "納入先ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(1)
                .Label = "名称１"
                .Width = 290
            End With
            With .Columns(2)
                .Label = "名称２"
                .Width = 290
            End With
            With .Columns(3)
                .Label = "得意先ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(4)
                .Label = "得意先略名"
                .Width = 150
            End With

            '行がある場合、フォーマット設定

            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    ''' <summary>
    ''' Five columns, like SetColNounyu, but columns 3 and 4 carry a supplier code and a supplier
    ''' short name.
    ''' </summary>
    Private Sub SetColChokuso()

        With spdMain.ActiveSheet

            '表示列数
            .ColumnCount = 5

            '表示列設定
            .Columns(0, 2).Visible = True
            If .ColumnCount > 5 Then
                .Columns(5, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "直送先ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(1)
                .Label = "名称１"
                .Width = 290
            End With
            With .Columns(2)
                .Label = "名称２"
                .Width = 290
            End With
            With .Columns(3)
                .Label = "仕入先ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(4)
                .Label = "仕入先略名"
                .Width = 150
            End With

            '行がある場合、フォーマット設定

            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    ''' <summary>
    ''' Two-column layout of code (150) and name (290); both columns are made visible explicitly.
    ''' </summary>
    Private Sub SetColUnsou()

        With spdMain.ActiveSheet

            '-----------------------------------------------------
            '////// ヘッダーエリア
            '-----------------------------------------------------

            '表示列数
            .ColumnCount = 2

            '表示列設定
            .Columns(0, 1).Visible = True
            If .ColumnCount > 2 Then
                .Columns(2, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "運送会社ｺｰﾄﾞ"
                .Width = 150
            End With

            With .Columns(1)
                .Label = "名称"
                .Width = 290
            End With

            '行がある場合、フォーマット設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With
    End Sub

    ''' <summary>
    ''' Three columns of code, name 1 and name 2, all set visible.
    ''' </summary>
    Private Sub SetColSoufu()

        With spdMain.ActiveSheet

            '-----------------------------------------------------
            '////// ヘッダーエリア
            '-----------------------------------------------------

            '表示列数
            .ColumnCount = 3

            '表示列設定
            .Columns(0, 2).Visible = True
            If .ColumnCount > 3 Then
                .Columns(3, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "送付元ｺｰﾄﾞ"
                .Width = 150
            End With

            With .Columns(1)
                .Label = "名称１"
                .Width = 290
            End With

            With .Columns(2)
                .Label = "名称２"
                .Width = 290
            End With

            '行がある場合、フォーマット設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With

    End Sub

    ''' <summary>
    ''' Four columns of code, product name, a third column and kana. The third label comes from
    ''' gstrKIKAKU_TITLE at call time, so that global must be set before this runs.
    ''' </summary>
    Private Sub SetColHin()

        With spdMain.ActiveSheet

            '表示列数
            .ColumnCount = 4

            '表示列設定
            .Columns(0, 2).Visible = True
            If .ColumnCount > 4 Then
                .Columns(4, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "商品ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(3)
                .Label = "カナ"
                .Width = 150
            End With
            With .Columns(1)
                .Label = "品名"
                .Width = 290
            End With
            With .Columns(2)
                ' The header text follows whatever gstrKIKAKU_TITLE holds when this runs; an empty
                ' value leaves the column without a label.
                .Label = gstrKIKAKU_TITLE
                .Width = 290
            End With

            '行がある場合、フォーマット設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With

    End Sub

    ''' <summary>
    ''' Three columns of code and two remark names, with the same widths as the other code/name
    ''' lists.
    ''' </summary>
    Private Sub SetColTekiyou()

        With spdMain.ActiveSheet

            '表示列数
            .ColumnCount = 3

            '表示列設定
            .Columns(0, 2).Visible = True
            If .ColumnCount > 3 Then
                .Columns(3, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "摘要ｺｰﾄﾞ"
                .Width = 150
            End With
            With .Columns(1)
                .Label = "摘要名１"
                .Width = 290
            End With
            With .Columns(2)
                .Label = "摘要名２"
                .Width = 290
            End With

            '行がある場合、フォーマット設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With

    End Sub

    ''' <summary>
    ''' Unlike the other layouts, this one makes all four columns visible explicitly and uses narrow
    ''' widths: 80 for the code and 70 for the account type.
    ''' </summary>
    Private Sub SetColKoza()

        With spdMain.ActiveSheet

            '表示列数
            .ColumnCount = 4

            '表示列設定
            .Columns(0, 3).Visible = True
            If .ColumnCount > 4 Then
                .Columns(4, .ColumnCount - 1).Visible = False
            End If

            With .Columns(0)
                .Label = "口座ｺｰﾄﾞ"
                .Width = 80
            End With
            With .Columns(1)
                .Label = "取引口座"
                .Width = 290
            End With
            With .Columns(2)
                .Label = "口座種別"
                .Width = 70
            End With
            With .Columns(3)
                .Label = "カナ名義"
                .Width = 290
            End With

            '行がある場合、フォーマット設定
            If .RowCount > 0 Then
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            End If

        End With

    End Sub
#End Region

#Region "画面のキー操作 KeyDown"
    ''' <summary>
    ''' Maps function keys and Enter on the form to actions. Each handled branch sets e.Handled =
    ''' True before leaving, so the key is not processed further; the Enter branch for the grid is
    ''' the exception.
    ''' </summary>
    Private Sub FRM_FK02_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.F1
                ' F1 passes True, so the configured row limit applies.
                Call btnSearch_Click(Nothing, Nothing, True)
                e.Handled = True
                Exit Sub
            Case Keys.F4
                ' F4 resets the filters and then searches with no row limit.
                Call btnSearchF4_Click(Nothing, Nothing)
                e.Handled = True
                Exit Sub
            Case Keys.Escape
                ' Esc runs the cancel handler directly, with no sender or event arguments.
                btnCancel_Click(Nothing, Nothing)
                e.Handled = True
                Exit Sub
            Case Keys.Enter

                ' Enter follows a custom focus order based on the active control's Name string, so
                ' renaming a control silently sends it to the Case Else path.
                Select Case Me.ActiveControl.Name
                    Case "cboJigyou"
                        e.Handled = True
                        ' Plain And evaluates both sides. Focus goes to the code box only when it
                        ' is both visible and enabled; otherwise it jumps to the first
                        ' search-order radio.
                        If txtBassui1_Cd.Visible And txtBassui1_Cd.Enabled Then
                            Me.ActiveControl = txtBassui1_Cd
                        Else
                            Me.ActiveControl = radBassuiCd
                        End If
                        Exit Sub
                    Case "txtBassui1_Cd"
                        e.Handled = True
                        ' Focus lands on whichever search-order radio is checked. If neither of
                        ' the first two is checked, it falls back to radBassuiNm.
                        If radBassuiCd.Checked Then
                            Me.ActiveControl = radBassuiCd
                        ElseIf radBassuiKm.Checked Then
                            Me.ActiveControl = radBassuiKm
                        Else
                            Me.ActiveControl = radBassuiNm
                        End If
                        Exit Sub
                    Case "radHinTaisyoAll", "radHinTaisyoIppan", "radHinTaisyoKousei", "radHinTaisyoSet"
                        e.Handled = True
                        If radBassuiCd.Checked Then
                            Me.ActiveControl = radBassuiCd
                        ElseIf radBassuiKm.Checked Then
                            Me.ActiveControl = radBassuiKm
                        Else
                            Me.ActiveControl = radBassuiNm
                        End If
                        Exit Sub
                    Case "spdMain"
                        ' Enter confirms only when the grid has an active row (index 0 or more).
                        ' With no row, e.Handled stays False and the key continues to the grid.
                        If Me.spdMain.ActiveSheet.ActiveRowIndex >= 0 Then
                            btnOk_Click(Nothing, Nothing)
                            e.Handled = True
                        End If
                        Exit Sub
                    Case "chkSiborikomi"
                        ' From the narrowing checkbox, Enter goes straight to the search button
                        ' instead of the next tab stop.
                        Me.ActiveControl = btnSearch
                        e.Handled = True
                        Exit Sub
                    Case Else
                        ' Arguments: forward, tab stops only, nested controls included, wrap at
                        ' the end. The last control therefore cycles back to the first.
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                        e.Handled = True
                        Exit Sub
                End Select
        End Select


    End Sub
#End Region

#Region "ダイアログキー動作 ProcessDialogKey"
    ''' <summary>
    ''' F2 is intercepted at the dialog-key stage, which moves focus to the fuzzy-search box.
    ''' Returning True consumes the key; every other key is left to the base class.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Select Case keyData
            Case Keys.F2                        'F2:検索 
                Me.ActiveControl = txtAimai
                Return True

            Case Else
                Return MyBase.ProcessDialogKey(keyData)

        End Select

    End Function
#End Region

#Region "F4が押された時の処理"
    ''' <summary>
    ''' Resets the filter controls to defaults and then searches without a row limit. Both LOT
    ''' checkboxes are checked, so the LOT check in btnSearch_Click passes. The other two checkbox
    ''' pairs keep their current state.
    ''' </summary>
    Private Sub btnSearchF4_Click(sender As Object, e As EventArgs)
        ' Setting SelectedIndex to 0 needs the combo to hold at least one item, or it throws.
        cboJigyou.SelectedIndex = 0
        txtBassui1_Cd.Text = ""
        lblBassui1_Rm.Text = ""
        chkLotFl_Normal.Checked = True
        chkLotFl_Lot.Checked = True

        '商品分類
        txtHinBnrCd1.Text = ""
        txtHinBnrCd2.Text = ""
        txtHinBnrCd3.Text = ""
        txtHinBnrCd4.Text = ""
        txtHinBnrCd5.Text = ""
        txtHinBnrCd6.Text = ""
        lblHinBnrNm1.Text = ""
        lblHinBnrNm2.Text = ""
        lblHinBnrNm3.Text = ""
        lblHinBnrNm4.Text = ""
        lblHinBnrNm5.Text = ""
        lblHinBnrNm6.Text = ""

        '工種区分
        txtKousyuCd.Text = ""
        lblKousyuNm.Text = ""

        '計上区分
        txtKeijouCd.Text = ""
        lblKeijouNm.Text = ""

        'F1と同じ
        Call btnSearch_Click(Nothing, Nothing, False)
    End Sub
#End Region

#Region "検索ボタンクリック btnSearch_Click"
    ''' <summary>
    ''' Only the product mode validates the three checkbox pairs. A failed check exits before the
    ''' form is disabled, so the dialog stays usable and the message shows in Finally. PI_SearchTop
    ''' is True for F1 (row limit applies) and False for F4 (no limit).
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs, Optional PI_SearchTop As Boolean = True)

        ' Empty means success; the validation branches and the Catch put text here for Finally to
        ' show.
        Dim strMsg As String = ""
        Try

            ' Each checkbox pair must have at least one box checked. With both boxes of a pair
            ' off, the search would have nothing to match, so it stops with a message.
            If m_iniFK02Mode = FK02.FK02Mode.Hin Then
                If Not chkSyokeihiOff.Checked And Not chkSyokeihiOn.Checked Then
                    strMsg = "諸経費は１つ以上チェックをつけてください"
                    Exit Try
                End If

                If Not chkLotFl_Lot.Checked And Not chkLotFl_Normal.Checked Then
                    strMsg = "LOT区分は１つ以上チェックをつけてください"
                    Exit Try
                End If

                If Not chkKanseihinOFF.Checked And Not chkKanseihinON.Checked Then
                    strMsg = "完成品区分は１つ以上チェックをつけてください"
                    Exit Try
                End If

            End If

            'Wait表示
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'Wait表示
            Ani_ProgressRev1.StartDsp()

            '開いた画面のMODEに応じてSQLを設定するモジュールとマスタのタイトルを設定
            genmFK02_Mode = m_iniFK02Mode
            gstrFK02_Sql = m_iniSql

            ' With a limit, gstrFK02_Top takes FK01.gunyMST_SEARCH_TOP. A value of 0 means no
            ' limit and blanks the label. A limit of 1000 shows as "上位1,000件まで表示", because of the
            ' "#,##0" format.
            If PI_SearchTop = True Then
                '上位件数を設定
                gstrFK02_Top = FK01.gunyMST_SEARCH_TOP
                If gstrFK02_Top = 0 Then
                    lblSrsrchTop.Text = ""
                Else
                    lblSrsrchTop.Text = "上位" & FK01.gunyMST_SEARCH_TOP.ToString("#,##0") & "件まで表示"
                End If

            Else
                ' F4 searches pass 0, which is treated like "no limit" and clears the limit label.
                gstrFK02_Top = 0

                lblSrsrchTop.Text = ""
            End If

            If genmFK02_Mode = FK02.FK02Mode.Hin Then
                ' In product mode, with the narrowing checkbox visible and checked, the dataset's
                ' tables are kept so the new search can work on the loaded data. The grid rows are
                ' cleared in every branch.
                If Me.chkSiborikomi.Visible And chkSiborikomi.Checked Then
                    'dsのデータを滲ます再入力(クリアしない)
                    Me.spdMain.ActiveSheet.RowCount = 0
                Else
                    m_ds.Tables.Clear()
                    Me.spdMain.ActiveSheet.RowCount = 0
                End If
            Else
                m_ds.Tables.Clear()
                Me.spdMain.ActiveSheet.RowCount = 0

            End If


            txtAimai.Text = Trim(Replace(txtAimai.Text, "　", " "))

            'スレッド開始
            bgWorker.RunWorkerAsync()

            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                               sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                               sf.GetMethod.Name
            ' On an exception the wait state set above is undone, so the dialog is usable again.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            ' The title here is C_MODULE_NAME, while SetSpdDefine's warning uses C_MSGBOX_TITLE.
            If strMsg <> "" Then MessageBox.Show(strMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
#End Region


End Class
