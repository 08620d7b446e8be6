' Sets up the two-sheet processing-detail grid and drives a search from the form's current
' conditions through to the rows on screen. SetSpdDefine registers the named cell styles and binds
' sheet 0 to _detailSheet and sheet 1 to m_shtSum. btnSearch_Click validates input with
' FncErrCheck, copies the controls into m_curJoken, loads _dataSet through GetSirData, and then
' fills either the summary sheet or the detail sheet. ShowDataHyo writes the detail rows and
' breaks them into up to three key levels, using SetPreKey to remember the previous row's keys.
' btnSyosai_Click edits the conditions in a modal dialog and can start the same search.
Option Explicit On
Option Strict On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class ProcessingDetailForm
    Inherits FRM_COM01_001

#Region "スプレッドデータ表示用"

#End Region

#Region "スプレッドデータ表示メソッド"

    ''' <summary>
    ''' スプレッドを定義
    ''' </summary>
    ''' <returns>0=正常 0以外=異常</returns>
    Private Function SetSpdDefine() As Integer
        ' strMsg collects any message from the SpdComm helpers or from an exception, and the
        ' Finally block shows it once.
        Dim strMsg As String = ""


        Dim RtnIdx As Integer = -255    '標準戻り値（エラー）
        Try
            ' btnSearch_Click later makes one of these two fields the active sheet and hides the
            ' other, so this method must run before any search.
            _detailSheet = spdMain.Sheets(0)
            m_shtSum = spdMain.Sheets(1)

            spdMain.TabStripPolicy = TabStripPolicy.Always
            Call SpdComm.SetFocusIndicator(spdMain)
            Call SpdComm.ChangeInputmap(spdMain)

            'スプレッドの操作設定をする --------------------------------
            spdMain.Sheets(0).ReferenceStyle = ReferenceStyle.R1C1
            spdMain.Sheets(1).ReferenceStyle = ReferenceStyle.R1C1
            spdMain.Sheets(0).OperationMode = OperationMode.Normal
            spdMain.Sheets(1).OperationMode = OperationMode.Normal
            '============== 006 add ===================================================================
            spdMain.Sheets(0).RowHeader.Visible = False
            spdMain.Sheets(1).RowHeader.Visible = False
            '============== 006 add e =================================================================
            'スプレッドの操作設定をする ==============================

            '定義済みスタイル（ラベル用）
            If SpdComm.AddNamedStyle_Text(spdMain, Me.C_STYLENAME_TEXT, strMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                ' If any style registration returns nonzero, the rest of the setup is skipped and
                ' RtnIdx stays at -255. Whatever text the helper wrote to strMsg is shown in
                ' Finally.
                Exit Try
            End If
            '定義済みスタイル（ラベル用右寄せ）
            If SpdComm.AddNamedStyle_Text(spdMain, Me.C_STYLENAME_TEXT_RIGHT, strMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            '定義済みスタイル（ラベル用中央）
            If SpdComm.AddNamedStyle_Text(spdMain, Me.C_STYLENAME_TEXT_CNTER, strMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            '定義済みスタイル（表示金額用）
            If SpdComm.AddNamedStyle_Currency(spdMain, Me.C_STYLENAME_CURRENCY, 0, -99999999999999.0, 99999999999999.0, True _
                                              , strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center _
                                              , CellType.LeadingZero.UseRegional) <> 0 Then
                ' The value ranges are symmetric, so both negative and positive amounts are
                ' accepted. The decimal places for unit price, quantity and weight come from the
                ' gKeta settings rather than literals.
                Exit Try
            End If
            '定義済みスタイル（売単価用）
            If SpdComm.AddNamedStyle_Currency(spdMain, Me.C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0 _
                                              , True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center _
                                              , CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            '定義済みスタイル（数量用）
            If SpdComm.AddNamedStyle_Currency(spdMain, Me.C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0 _
                                              , True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center _
                                              , CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            '定義済みスタイル（重量用）
            If SpdComm.AddNamedStyle_Currency(spdMain, Me.C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0 _
                                              , True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center _
                                              , CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            '定義済みスタイル（寸法、重量、比重）
            If SpdComm.AddNamedStyle_Currency(spdMain, Me.C_STYLENAME_SUNPOU, 2, 0.0, 999999.99 _
                                              , True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center _
                                              , CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            '定義済みスタイル（単位重量）
            If SpdComm.AddNamedStyle_Currency(spdMain, Me.C_STYLENAME_TANIJUR, 6, 0.0, 999999.999999 _
                                              , True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center _
                                              , CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            '定義済みスタイル（比重）
            If SpdComm.AddNamedStyle_Currency(spdMain, Me.C_STYLENAME_HIJYU, 6, 0.0, 9999.999999 _
                                              , True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center _
                                              , CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            '定義済みスタイル（歩留、効率、工程）
            If SpdComm.AddNamedStyle_Currency(spdMain, Me.C_STYLENAME_KOUSA, 3, 0.0, 9.999 _
                                              , True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center _
                                              , CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            ' Column 0 is hidden on both sheets. ShowDataHyo keeps it when it rebuilds the columns
            ' and places every display column from index 1 onward.
            spdMain.Sheets(0).Columns(0).Visible = False


            spdMain.Sheets(1).Columns(0).Visible = False

            With spdMain.Sheets(1)

                ' With MergePolicy.Always, adjacent cells in columns 1 to 6 that hold equal values
                ' are drawn as one cell, so a repeated group value shows only once on the summary
                ' sheet.
                .SetColumnMerge(1, MergePolicy.Always)
                .SetColumnMerge(2, MergePolicy.Always)
                .SetColumnMerge(3, MergePolicy.Always)
                .SetColumnMerge(4, MergePolicy.Always)
                .SetColumnMerge(5, MergePolicy.Always)
                .SetColumnMerge(6, MergePolicy.Always)

            End With

            ' This line is reached only when every style registration above returned 0.
            RtnIdx = 0      '戻り値（正常）
        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and method where the
            ' exception was caught.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0) ' 現在のメソッド情報を格納する
            strMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnIdx
    End Function

    ''' <summary>
    ''' 詳細画面表示ボタン処理処理
    ''' </summary>
    ''' <param name="sender">画面レイアウトのオブジェクト(Object)</param>
    ''' <param name="e">イベントデータ(EventArgs)</param>
    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSyosai.Click
        ' Copies the controls into the condition, opens CostSummaryForm modally, rebuilds the
        ' condition combo and the dependent controls from the edited m_curJoken, and searches
        ' again only if the dialog returned OK.
        Dim strMsg As String = ""

        Dim frmDisp As CostSummaryForm = Nothing
        Try
            '画面情報を条件に変換
            SetJokenFromCtrl()

            ' If nothing is selected in cboJoken, SelectedItem is Nothing and this line throws.
            ' The exception is caught and shown, and no dialog opens.
            frmDisp = New CostSummaryForm(cboJoken.SelectedItem.Text)
            Dim retDg As DialogResult = frmDisp.ShowDialog(Me)
            ' The form is disabled only after the dialog closes, while the controls are rebuilt.
            ' Finally always enables it again.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The combo is rebuilt with a single entry, the name of the current condition, so
            ' index 0 is always that condition.
            cboJoken.Items.Clear()
            cboJoken.AddList(m_curJoken.JokenNm, "")

            cboJoken.SelectedIndex = 0

            '条件定義をコントロールに反映
            SetCtrlFromJoken()

            ' For the Scrap subtotal type, the item code and its name label are cleared and the
            ' code box is locked. Both branches rebuild the three sort combos, which must happen
            ' after SetCtrlFromJoken.
            If MDL_LZ65_Main.m_curJoken.SyukeiGokei = ProcessingReportData.SubtotalType.Scrap Then

                txtHinCdFr.Text = ""
                ItemNameFromLabel.Text = ""

                txtHinCdFr.Enabled = False

                SetSortCombo(Me.cboKey1, Me.cboKey2, Me.cboKey3)

            Else
                txtHinCdFr.Enabled = True
                '並べ替え３
                SetSortCombo(Me.cboKey1, Me.cboKey2, Me.cboKey3)

            End If

            ' btnSearch_Click runs while this form is still disabled. Its own Finally enables the
            ' form, and this method's Finally does so again.
            If retDg = Windows.Forms.DialogResult.OK Then
                '検索条件あり
                Call btnSearch_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0) '現在のメソッド情報を格納する
            strMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The dialog is disposed here, so it is released whether it closed normally or an
            ' exception was thrown.
            If Not frmDisp Is Nothing Then
                frmDisp.Dispose()
                frmDisp = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 検索ボタン処理処理
    ''' </summary>
    ''' <param name="sender">画面レイアウトのオブジェクト(Object)</param>
    ''' <param name="e">イベントデータ(EventArgs)</param>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Const SYORI_NM As String = "データ取得中"

        Dim strMsg As String = ""

        ' Runs in this order: validate, log, show progress, copy the controls into m_curJoken,
        ' load the data, build m_cellList, then fill the sheet that matches the subtotal type. Any
        ' Exit Try leaves cleanup and messages to Finally.
        Try
            '処理中・・・
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '入力チェック
            If FncErrCheck() < 0 Then
                ' Validation runs before the progress form is created. FncErrCheck has already
                ' shown its own message, so strMsg is still empty here and nothing is shown twice.
                Exit Try
            End If

            '操作ログ書き込み
            Call FK01.FK01_WriteOpeLog("集計" _
                            , cboJoken.Text _
                            & ", 伝票日付:  " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text _
                            & ", 仕入先コード: " & txtSirskCd.Text _
                              )

            '進捗画面表示
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
            ' The progress form has two stages, matching the two captions passed to it. Stage 0
            ' covers the data fetch and is counted up once after GetSirData returns.
            m_frmSyori.SetBarValue(1, 0, 0)

            spdMain.Visible = False

            ' Only the active sheet is emptied here. ShowDataHyo clears the detail sheet again
            ' before it writes rows.
            spdMain.ActiveSheet.RowCount = 0

            '抽出条件の編集

            'コントロール条件を条件定義クラスへ反映
            SetJokenFromCtrl()

            ' The date flags for key levels 1 to 3 are cleared after SetJokenFromCtrl, so
            ' SetPreKey copies the key-name columns as plain strings unless something sets these
            ' flags again.
            For ii As Integer = 1 To 3
                m_curJoken.ColNm_KeyIsDate(ii) = False
            Next

            'データセットへデータを作成する
            If GetSirData() < 0 Then
                ' GetSirData shows its own error message, so strMsg stays empty on this path.
                Exit Try
            End If

            '進捗カウントアップ後・・・
            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form repaint and register a Cancel click before
            ' CancelClicked is read.
            System.Windows.Forms.Application.DoEvents()

            'データ表示処理中止？
            If m_frmSyori.CancelClicked Then
                strMsg = "処理を中止しました。"
                Exit Try
            End If

            '仮にデータセットの行数が０件ならば
            If _dataSet.Tables(0).Rows.Count = 0 Then
                ' This check also protects ShowDataHyo, which reads Rows(0) without testing the
                ' row count.
                strMsg = "集計結果は０件でした。"
                Exit Try
            End If
            'データが抽出されました
            m_frmSyori.SetBarValue(_dataSet.Tables(0).Rows.Count, 0, 0)

            ' Both display lines are appended in order, so entries from Hyoji_2 come after all of
            ' Hyoji_1. The list is rebuilt fresh on each search.
            m_cellList.Clear()
            For ii As Integer = 0 To (m_curJoken.Hyoji_1.Count - 1)
                m_cellList.Add(m_curJoken.Hyoji_1(ii))
            Next
            For ii As Integer = 0 To (m_curJoken.Hyoji_2.Count - 1)
                m_cellList.Add(m_curJoken.Hyoji_2(ii))
            Next

            '合計のラジオボタンモノを使って集計
            Select Case m_curJoken.SyukeiGokei
                ' Only the gokei type uses the summary sheet. Every other type, Scrap included,
                ' goes to the detail sheet through ShowDataHyo.
                Case ProcessingReportData.SubtotalType.gokei
                    spdMain.ActiveSheet = m_shtSum

                    spdMain.Sheets(0).Visible = False
                    spdMain.Sheets(1).Visible = True

                    If ShowDataGokei() < 0 Then
                        Exit Try
                    End If
                Case Else
                    spdMain.ActiveSheet = _detailSheet

                    spdMain.Sheets(0).Visible = True
                    spdMain.Sheets(1).Visible = False
                    If ShowDataHyo() < 0 Then
                        Exit Try
                    End If

            End Select

            ' Column 0 is hidden. Showing (0,1) at the top left scrolls the grid to its start, and
            ' then (0,0) becomes the active cell without scrolling further.
            spdMain.ActiveSheet.SetActiveCell(0, 1)
            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            Call FK01.FK01_FncToTopGamen(Me.Handle, strMsg)

            m_frmSyori.Close()
            ' Clearing the field tells Finally that the progress form is already closed.
            m_frmSyori = Nothing
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0) ' 現在のメソッド情報を格納する
            strMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        Finally
            Try
                ' The progress form still exists here only after an early exit, a cancel or an
                ' exception. Errors while closing it are swallowed so that re-enabling the form
                ' and showing the message still happen.
                If Not m_frmSyori Is Nothing Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' データセットへデータを取得する
    ''' </summary>
    ''' <returns>0=正常 0以外=異常</returns>
    Private Function GetSirData() As Integer

        ' Replaces _dataSet with a new DataSet and fills it through the ProcessingReportData
        ' loader chosen by the subtotal type. Any loader result below 0 leaves RtnIdx at -255.
        Dim strMsg As String = ""

        Dim RtnIdx As Integer = -255    '標準戻り値（エラー）

        Try
            ' The previous result set is disposed first, so each search starts from an empty
            ' DataSet and no tables from an earlier search remain.
            If _dataSet IsNot Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If
            _dataSet = New DataSet


            ' gokei uses GetGokeiData and Scrap uses GetDataScrap. Every other type falls through
            ' to GetData.
            Select Case MDL_LZ65_Main.m_curJoken.SyukeiGokei

                Case ProcessingReportData.SubtotalType.gokei

                    If ProcessingReportData.GetGokeiData(m_curJoken, _dataSet, strMsg) < 0 Then
                        Exit Try
                    End If

                Case ProcessingReportData.SubtotalType.Scrap

                    If ProcessingReportData.GetDataScrap(m_curJoken, _dataSet, strMsg) < 0 Then
                        Exit Try
                    End If

                Case Else
                    If ProcessingReportData.GetData(m_curJoken, _dataSet, strMsg) < 0 Then
                        Exit Try
                    End If

            End Select

            ' A loader can return 0 and still put text in strMsg. That text is shown in Finally,
            ' but the result still counts as success.
            RtnIdx = 0      '戻り値（正常）

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0) ' 現在のメソッド情報を格納する
            strMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnIdx
    End Function

    ''' <summary>
    ''' 検索前エラーチェック
    ''' </summary>
    ''' <returns>0=エラー無 0以外=エラー有</returns>
    Private Function FncErrCheck() As Integer

        ' The cboKey2 and cboKey3 indexes are compared to cboKey1 minus one, so in those two
        ' combos index 0 means "not set" and item n of cboKey1 matches item n+1 there. Each check
        ' below relies on that offset.
        Dim strMsg As String = ""
        Dim RtnIdx As Integer = -255    '標準戻り値（エラー）

        Try
            '並べ替え１ ＝ 並べ替え２の場合 重複チェック エラー
            If cboKey1.SelectedIndex = (cboKey2.SelectedIndex - 1) Then
                Me.ActiveControl = cboKey2
                strMsg = "並べ替えの選択が重複しています"

            ElseIf (cboKey1.SelectedIndex = (cboKey3.SelectedIndex - 1)) _
             Or (cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                '選択の優先順位
                Me.ActiveControl = cboKey3
                ' A clash between key 1 and key 3 fails. So do equal key 2 and key 3 selections,
                ' unless both are at index 0.
                strMsg = "並べ替えの選択が重複しています"

            ElseIf cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                '選択の優先順位
                Me.ActiveControl = cboKey2
                ' A third sort key without a second one is rejected, so the keys are always filled
                ' from level 1 downward.
                strMsg = "並べ替え３を指定する場合は並べ替え２を指定してください"

            ElseIf Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" _
             AndAlso txtDenYmdFr.Text > txtDenYmdTo.Text Then

                Me.ActiveControl = txtDenYmdTo
                ' The dates are compared as text character by character, so the check is
                ' meaningful only when both boxes use the same fixed-width format.
                strMsg = "伝票日付の範囲指定が不正です"

            ElseIf Trim(ChangeDateFrom.Text) <> "" And Trim(ChangeDateTo.Text) <> "" _
             AndAlso ChangeDateFrom.Text > ChangeDateTo.Text Then

                Me.ActiveControl = ChangeDateTo
                strMsg = "更新日の範囲指定が不正です"

            End If

            '抽出条件チェック
            If strMsg <> "" Then
                ' btnSearch_Click disabled the form before calling this method. It is enabled
                ' again so the message box and the focused control can be used. strMsg is cleared
                ' so Finally does not show it a second time.
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                strMsg = ""
                Exit Try
            End If


            RtnIdx = 0          '戻り値（正常）

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0) ' 現在のメソッド情報を格納する
            strMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnIdx
    End Function

#Region "明細表"

    ''' <summary>
    ''' Copies the grouping key values and key display names of PI_Row into m_preKey and m_keyNm,
    ''' for levels PI_StartKeyNo down to PI_EndKeyNo. ShowDataHyo compares later rows against these
    ''' saved values.
    ''' </summary>
    Private Function SetPreKey(ByRef PI_Row As DataRow _
                        , ByRef PO_ErrMsg As String _
                        , PI_StartKeyNo As Integer, PI_EndKeyNo As Integer _
                        ) As Integer
        Dim RtnIdx As Integer = -255    '標準戻り値（エラー）

        Try
            PO_ErrMsg = ""

            ' The loop counts downward. If the start level is lower than the end level, nothing is
            ' copied, and the method still returns 0.
            For ii As Integer = PI_StartKeyNo To PI_EndKeyNo Step -1
                If m_curJoken.ColNm_Key(ii) = "" Then
                    m_preKey(ii) = ""
                Else
                    m_preKey(ii) = Trim(CType(PI_Row(m_curJoken.ColNm_Key(ii)), String))
                End If

                If m_curJoken.ColNm_KeyRm(ii) = "" Then
                    m_keyNm(ii) = ""
                ElseIf m_curJoken.ColNm_KeyIsDate(ii) Then
                    ' A six-character date key is shown as its first four characters, then 年, then
                    ' the next two characters, then 月. Any other length goes through the Com06
                    ' date conversion and format helpers.
                    If CType(PI_Row(m_curJoken.ColNm_KeyRm(ii)), String).Length = 6 Then
                        m_keyNm(ii) = CType(PI_Row(m_curJoken.ColNm_KeyRm(ii)), String).Substring(0, 4) & "年" & CType(PI_Row(m_curJoken.ColNm_KeyRm(ii)), String).Substring(4, 2) & "月"

                    Else
                        m_keyNm(ii) = Com06_DayFmt(Com06_99toDD(CType(PI_Row(m_curJoken.ColNm_KeyRm(ii)), String)))

                    End If
                Else
                    m_keyNm(ii) = CType(PI_Row(m_curJoken.ColNm_KeyRm(ii)), String)
                End If
            Next

            RtnIdx = 0      '戻り値（正常）

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0) ' 現在のメソッド情報を格納する
            ' Errors are not shown here. They go back in PO_ErrMsg, and the caller shows them.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        End Try

        Return RtnIdx

    End Function

    ''' <summary>
    ''' 集計データをスプレッドに表示するメソッド
    ''' </summary>
    ''' <returns>0=正常 0以外=異常</returns>
    Private Function ShowDataHyo() As Integer

        ' Rebuilds the detail sheet's columns and header from m_curJoken, then walks the rows in
        ' dataset order. A subtotal row is written for each key level that ends, and the level 3
        ' to 0 totals are written after the last row. The code assumes the rows are already
        ' ordered by the key levels.
        Const C_GRPKEY As Integer = 3

        Dim strMsg As String = ""

        Dim dt As DataTable

        Dim idxStart As Integer = C_GRPKEY
        Dim idxEnd As Integer = 1

        Dim RtnIdx As Integer = -255    '標準戻り値（エラー）

        Try

            '行を削除 
            _detailSheet.RowCount = 0
            ' Every column except the first and the last is removed, then Hyoji_1.Count - 1
            ' columns are inserted at index 1. For example, 10 old columns become 2, and with 5
            ' display items 4 are added, giving hidden column 0 plus display columns 1 to 5.
            _detailSheet.Columns.Remove(1, _detailSheet.Columns.Count - 2)
            _detailSheet.Columns.Add(1, m_curJoken.Hyoji_1.Count - 1)

            ' There is one header row per display line. In two-line layouts, Hyoji_2 must have at
            ' least as many entries as Hyoji_1, because it is indexed by the same ii.
            _detailSheet.ColumnHeader.Rows.Count = m_curJoken.LineCount

            For ii As Integer = 0 To (m_curJoken.LineCount - 1)
                _detailSheet.ColumnHeader.Rows(ii).Height = 21
            Next

            For ii As Integer = 0 To (m_curJoken.Hyoji_1.Count - 1)

                _detailSheet.Columns(ii + 1).Width = CSng(m_curJoken.Hyoji_1(ii).cellWidth)
                _detailSheet.ColumnHeader.Cells(0, ii + 1).Text = m_curJoken.Hyoji_1(ii).JpnNm
                ' Each column takes the wider of the two line widths, so neither header line is
                ' cut off.
                If m_curJoken.LineCount = 2 Then
                    If _detailSheet.Columns(ii + 1).Width < m_curJoken.Hyoji_2(ii).cellWidth Then
                        _detailSheet.Columns(ii + 1).Width = CSng(m_curJoken.Hyoji_2(ii).cellWidth)
                    End If

                    _detailSheet.ColumnHeader.Cells(1, ii + 1).Text = m_curJoken.Hyoji_2(ii).JpnNm
                End If
            Next


            ' Header-click sorting is allowed only for the one-line layout.
            If m_curJoken.LineCount = 1 Then
                _detailSheet.Columns(0, _detailSheet.Columns.Count - 1).AllowAutoSort = True
            Else
                _detailSheet.Columns(0, _detailSheet.Columns.Count - 1).AllowAutoSort = False
            End If

            '小計を初期化
            For ii As Integer = 0 To 3
                ' Index 0 of _groupTotals holds the grand total, and indexes 1 to 3 hold the key
                ' levels. All four start empty on each display.
                _groupTotals(ii).Initialize()
            Next

            ' btnSearch_Click calls this only after checking that the table has rows, so Rows(0)
            ' exists. The first SetPreKey call records all three levels.
            dt = _dataSet.Tables(0)
            '明細を追加
            If SetPreKey(dt.Rows(0), strMsg, C_GRPKEY, idxEnd) < 0 Then
                Exit Try
            End If

            For ii As Integer = 0 To (dt.Rows.Count - 1)

                ' The first row cannot end a group, so it is added without any key comparison.
                If ii = 0 Then
                    '初行のみここで明細を追加
                    If AddRowHyo_Meisai(dt.Rows(ii), strMsg) < 0 Then
                        Exit Try
                    End If
                Else

                    ' Only configured key levels are read. An unconfigured level keeps its earlier
                    ' value in m_curKey.
                    For jj As Integer = 1 To 3
                        If m_curJoken.ColNm_Key(jj) <> "" Then
                            m_curKey(jj) = Trim(CType(dt.Rows(ii)(m_curJoken.ColNm_Key(jj)), String))
                        End If
                    Next

                    ' A break is handled unless all three levels match and levels 2 and 3 are both
                    ' configured. So when key 3 has no column, this block runs on every row.
                    If Not (m_preKey(1) = m_curKey(1) _
                      And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) _
                      And (m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3))) Then

                        ' The first level that differs sets how deep to close. For example,
                        ' previous keys (A,X,p) and current keys (A,Y,q) match only at level 1, so
                        ' the subtotals for levels 3 and 2 are written, in that order.
                        If m_preKey(1) = m_curKey(1) _
                          And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then
                            idxStart = 3
                            idxEnd = 3
                        ElseIf m_preKey(1) = m_curKey(1) Then
                            idxStart = 3
                            idxEnd = 2
                        Else
                            idxStart = 3
                            idxEnd = 1
                        End If

                        'その他前回と異なる項目がある場合
                        'グループ合計出力
                        For kk As Integer = idxStart To idxEnd Step -1
                            ' Each closed level writes its subtotal row and then has its running
                            ' total reset, so the next group starts from zero.
                            If AddRowHyo_Kei(kk, strMsg) < 0 Then
                                Exit Try
                            End If

                            '小計を初期化
                            _groupTotals(kk).Initialize()

                        Next

                    End If

                    '明細を追加
                    If AddRowHyo_Meisai(dt.Rows(ii), strMsg) < 0 Then
                        Exit Try
                    End If
                End If

                ' Only the levels closed at the last break are refreshed. The levels above them
                ' matched, so their saved keys are already current. idxStart and idxEnd keep their
                ' values on rows that cause no break.
                If SetPreKey(dt.Rows(ii), strMsg, idxStart, idxEnd) < 0 Then
                    Exit Try
                End If

                m_frmSyori.CountUp(1)
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    strMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            '最後のグループ合計を出力
            For kk As Integer = C_GRPKEY To 0 Step -1
                ' After the last row, every level is closed from 3 down to 0, so the grand total
                ' is written last.
                If AddRowHyo_Kei(kk, strMsg) < 0 Then
                    Exit Try
                End If
            Next

            ' When the grand total is enabled, the last LineCount rows, which hold the level 0
            ' total written last, stay pinned at the bottom of the sheet while it scrolls.
            If m_curJoken.GokeiOn(0) = True Then
                _detailSheet.FrozenTrailingRowCount = m_curJoken.LineCount
            Else
                _detailSheet.FrozenTrailingRowCount = 0
            End If

            RtnIdx = 0      '戻り値（正常）
        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0) ' 現在のメソッド情報を格納する
            strMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnIdx

    End Function


#End Region

#End Region

End Class
