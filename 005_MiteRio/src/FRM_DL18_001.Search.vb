' Searches billing-statement records and lists them on this screen. The search checks the
' closing-date and billing-code criteria, loads matching records into the shared table
' gdtFK26_Seqsk, and fills the spdBody grid from that table. btnSearch_Click runs the steps in
' order: FncErrCheck, ReadData, an optional Web report user filter, ShowData and finally
' SubChangeMode. A progress window held in m_frmSyori is opened, advanced and closed around the
' load. The Integer-returning steps return 0 on success and -255 on failure, show their own
' message box, and leave callers to test only the sign. ShowData fills grid row i from table row
' i, and SubF6Syori depends on that mapping when it turns the selected grid row back into its
' record.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors.Fields
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Auth
Imports Microsoft.WindowsAzure.Storage.Blob
Imports OfficeOpenXml
Imports OfficeOpenXml.Table
Imports OfficeOpenXml.Style
Imports OfficeOpenXml.DataValidation
Imports System.Data.SqlClient
Imports System.Security
Imports GrapeCity.Framework.InputMan
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

#Region " 定数定義 "

#End Region

#Region " 変数定義 "

#End Region

#Region " コントロール "

#End Region

#Region " フォーム関数 "

#Region " フォーム初期処理 関連 "

#Region " スプレッドの設定 "
    ''' <summary>スプレッドの設定</summary>
    Private Function SetSpdDefine() As Integer

#Region " 変数定義 "

        ' Collects error text; whatever is left here when the method ends is shown by the Finally
        ' block, so an empty string means no message.
        Dim wMsg As String = ""                      '戻るメッセージ
        Dim iRtn As Integer                          '戻り値

#End Region

        ' The function reports -255 unless every style registers and execution reaches the
        ' assignment of 0 at the end of the Try.
        SetSpdDefine = -255

        Try

            Me.spdBody.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Top
            SpdComm.SetFocusIndicator(spdBody)
            SpdComm.ChangeInputmap(spdBody)

            Me.spdBody_Sheet1.Columns.Default.Resizable = True   '列のサイズ変更可

            Me.spdBody_Sheet1.Rows.Default.Resizable = False     '行のサイズ変更不可

            ' ***************************************************
            ' *  操作モードの設定
            ' ***************************************************
            Me.spdBody_Sheet1.OperationMode = OperationMode.ExtendedSelect
            Me.spdBody_Sheet1.RowHeader.Visible = False      '行ヘッダー非表示

            ' ***************************************************
            ' *  NamedStyle 登録
            ' ***************************************************
            iRtn = SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, wMsg, 255, True, _
                                              CellHorizontalAlignment.Left, CellVerticalAlignment.Center)
            ' A nonzero result from a registration skips the remaining styles and leaves the
            ' result at -255; any text in wMsg is then shown by Finally.
            If iRtn <> 0 Then
                Exit Try
            End If

            iRtn = SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, wMsg, 255, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center)
            If iRtn <> 0 Then
                Exit Try
            End If

            iRtn = SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, wMsg, 255, True, _
                                              CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
            If iRtn <> 0 Then
                Exit Try
            End If

            ' Numeric style bounded to plus or minus 99,999,999,999,999, with right alignment like
            ' the other numeric text.
            iRtn = SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, _
                                                              True, wMsg, True, True, True, _
                                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes)
            If iRtn <> 0 Then
                Exit Try
            End If

            SetSpdDefine = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method itself, so the message names the
            ' declaring class and method for the user.
            Dim st As Diagnostics.StackFrame = (New Diagnostics.StackTrace).GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name
        Finally

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#End Region

#Region " ユーザー操作イベント処理 "
    ''' <summary>コード入力後イベント</summary>
    Private Sub txtSeqskCdFr_Validated(sender As Object, e As EventArgs) Handles txtSeqskCdFr.Validated
        ' This is a plain string comparison, so codes are ordered character by character. With
        ' From 200 and To 150, To becomes 200. An empty To is also less than any non-empty From
        ' and is filled the same way. The name label is copied along with the code so the To side
        ' stays consistent.
        If txtSeqskCdTo.Text < txtSeqskCdFr.Text Then
            txtSeqskCdTo.Text = txtSeqskCdFr.Text
            lblSeqskRmTo.Text = lblSeqskRmFr.Text
        End If
    End Sub

    ''' <summary>詳細設定ボタン クリックイベント</summary>
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click

#Region " 変数定義 "

        Dim wMsg As String = ""

#End Region

        '▽▽▽▽▽▽▽▽▽▽
        Dim syosai_frm As FRM_DL18_002 = Nothing

        Try

            '詳細設定画面のインスタンス生成
            syosai_frm = New FRM_DL18_002
            ' Only an OK result from the modal detail dialog re-runs the search with the new
            ' settings; any other result leaves the current grid as it is.
            If syosai_frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            ' 決定ボタン押下時に再検索
            Call btnSearch_Click(Nothing, Nothing)      '検索ボタンイベント

        Catch ex As Exception
            Dim st As Diagnostics.StackFrame = (New Diagnostics.StackTrace).GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Finally disposes the dialog on every path, including the early Exit Sub taken when
            ' the dialog was not confirmed.
            If syosai_frm IsNot Nothing Then
                syosai_frm.Dispose()
                syosai_frm = Nothing
            End If
        End Try

        '△△△△△△△△△△

    End Sub

    ''' <summary>検索ボタン クリックイベント</summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

#Region " 変数定義 "

        Dim wMsg As String = ""      '戻るメッセージ
        Dim iRtn As Integer          '戻り値
        Dim HakkoKbn_msg As String   '発行区分（ログ用）
        Dim frm As Form
        ' Holds a copy of the loaded rows while gdtFK26_Seqsk is cleared and refilled with only
        ' the rows whose Web report user passes the check.
        Dim tmpWRdtFK26_Seqsk As DataTable

#End Region

        Try

            ' The form stays disabled for the whole search, and the Finally block turns it back on
            ' whichever path is taken.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Output and processing stay disabled until results are shown; SubChangeMode(Hyoji)
            ' enables them again after a successful search.
            Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)   ''出力
            Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)  '処理

            ' The results panel stays hidden until SubChangeMode(Hyoji) shows it again.
            Me.Panel2.Visible = False

            '入力チェック
            iRtn = FncErrCheck()
            ' FncErrCheck has already shown its own message, so the search stops here with wMsg
            ' empty and no second message box.
            If iRtn < 0 Then
                Exit Try
            End If

            ' Select Case True picks the first checked option; when neither issued nor all is
            ' checked, the operation log records unissued.
            Select Case True
                Case rdoHakkoAlready.Checked
                    HakkoKbn_msg = "発行済"
                Case rdoHakkoAll.Checked
                    HakkoKbn_msg = "全て"
                Case Else
                    HakkoKbn_msg = "未発行"
            End Select

            '操作ログ書込み
            FK01_WriteOpeLog("検索", "発行区分: " & HakkoKbn_msg & ", " & _
                                    "締切日: " & txtSimeDate.Text & ", " & _
                                    "請求先コード: " & txtSeqskCdFr.Text & ", " & _
                                    "事業所コード: " & cboJigyou.Text)

            ' The grid is hidden while loading and made visible again only after rows have been
            ' displayed.
            Me.spdBody.Visible = False      'スプレッド

            ' A progress window is created only if none is open. Its two stage labels match the
            ' fetch and display phases, which ReadData advances with CountUp(0) and ShowData
            ' advances with CountUp(1) once per row.
            If m_frmSyori Is Nothing Then
                frm = Me
                m_frmSyori = New FRM_COM09_001(frm, True, {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ' データ取得
            iRtn = ReadData()
            ' ReadData has already shown its own error or cancel message, so the search ends here
            ' without another message.
            If iRtn < 0 Then
                Exit Try
            End If

            ' Rows are filtered by Web report user only when the Web report option is on and the
            ' linked-only checkbox is ticked.
            If FK01.gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                If chkWRRenkei.Checked Then

                    ' ユーザー判定を回すため gdtFK26_Seqsk を退避します
                    tmpWRdtFK26_Seqsk = gdtFK26_Seqsk.Copy

                    ' The shared table is copied first and then emptied. After the loop it holds
                    ' only the rows whose user was found, while the copy supplies the full set for
                    ' the loop.
                    gdtFK26_Seqsk.Clear()

                    'Webレポートデータベース接続
                    iRtn = MDL_FK30_WebReport.ConnectToWebReportDB(wMsg)

                    ' A nonzero connect result ends the search with gdtFK26_Seqsk already emptied
                    ' and the connection message in wMsg.
                    If iRtn <> 0 Then
                        Exit Try
                    End If

                    ' Webレポートユーザーのアップロード対象かチェック
                    For i = 0 To tmpWRdtFK26_Seqsk.Rows.Count - 1
                        ' Checks WR_USER_NAME for each row. A result equal to C_DSN_MEISAI_CNT
                        ' skips the row; a negative result ends the search with only the rows
                        ' imported so far in gdtFK26_Seqsk; any other result keeps the row.
                        iRtn = MDL_FK30_WebReport.GetWRUser(tmpWRdtFK26_Seqsk.Rows(i)("WR_USER_NAME"), wMsg)

                        If iRtn = C_DSN_MEISAI_CNT Then
                            ' Webレポートユーザー が設定なしの場合はユーザー追加を行わない
                            GoTo nextUser
                        ElseIf iRtn < 0 Then
                            Exit Try
                        End If
                        ' ImportRow copies the row and its values into the emptied table, whose
                        ' columns remain because Clear removes rows only.
                        gdtFK26_Seqsk.ImportRow(tmpWRdtFK26_Seqsk.Rows(i))
nextUser:
                    Next i

                End If

            End If

            'データチェック
            If gdtFK26_Seqsk.Rows.Count < 1 Then
                ' With no rows, Finally shows this message and focus returns to the checked
                ' issue-status option so the user can change the criteria.
                wMsg = "集計結果は０件でした。"

                Select Case True
                    Case rdoHakkoAlready.Checked
                        Me.ActiveControl = rdoHakkoAlready
                    Case rdoHakkoAll.Checked
                        Me.ActiveControl = rdoHakkoAll
                    Case Else
                        Me.ActiveControl = rdoHakkoYet
                End Select
                Exit Try
            End If

            If gdtFK26_Seqsk.Rows.Count = 0 Then
            Else
                If Not m_frmSyori Is Nothing Then
                    ' The row count is passed to the progress window before ShowData counts up
                    ' once per displayed row.
                    m_frmSyori.SetBarValue(gdtFK26_Seqsk.Rows.Count, 0, 0)
                End If

                ' データ表示
                iRtn = ShowData()
                If iRtn < 0 Then
                    Exit Try
                End If

                Me.spdBody.Visible = True
                '------------------------------------------------------------------------------------------------------
                spdBody.ActiveSheet.SetActiveCell(0, 1)

                ' Together with the SetActiveCell(0, 1) above, this scrolls the view to the
                ' top-left; the next two calls then place the cursor on the first cell.
                spdBody.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdBody.ActiveSheet.SetActiveCell(0, 0)

                spdBody.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                '------------------------------------------------------------------------------------------------------
            End If

            ' On success the progress window is closed here. Setting it to Nothing keeps the same
            ' close in Finally from running a second time, since Finally is where failure paths
            ' close it.
            If Not m_frmSyori Is Nothing Then
                'ステータスバーを消して元の画面に戻す
                FK01_FncToTopGamen(Me.Handle, wMsg)
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            ' 「未発行」選択時は「全選択」ボタンクリックイベントを発生させる
            '-----------------------------------------------------------------------------------------------------
            If rdoHakkoYet.Checked = True Then
                ' For unissued results every row is selected through the select-all handler.
                ' Otherwise only the first row is selected, across 12 columns from column 0, and
                ' SubF6Syori takes its record from that selection.
                Call btnAllChoose_Click(Nothing, Nothing)
            Else
                ' それ以外は1行目を選択
                spdBody.ActiveSheet.AddSelection(0, 0, 1, 12)
            End If
            '-----------------------------------------------------------------------------------------------------

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '表示モードへ
            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As Diagnostics.StackFrame = (New Diagnostics.StackTrace).GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name
        Finally

            ' Closing the progress window has its own Try so that an error there cannot stop the
            ' form from being re-enabled below.
            Try

                If Not m_frmSyori Is Nothing Then
                    'ステータスバーを消して元の画面に戻す
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If

            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' One message box covers the remaining messages: an empty result, Web report errors
            ' and caught exceptions.
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#End Region

#Region " チェック関連 "

    ''' <summary>チェック処理</summary>
    Private Function FncErrCheck() As Integer

#Region " 変数定義 "

        Dim wMsg As String = ""                      '戻るメッセージ

#End Region

        ' The result stays -255 on every failure path; only the path where all checks pass returns
        ' 0.
        FncErrCheck = -255

        Try

            ' 締切日
            If txtSimeDate.Text.Trim = "" Then
                wMsg = "締切日を入力してください"
                txtSimeDate.Focus()
                ' GoTo jumps to Exit_ErrCheck, which shows the message immediately and clears wMsg
                ' so Finally does not show it again.
                GoTo Exit_ErrCheck
            End If

            ' 発行日
            If m_Joken.injiHakkoYmd = True Then
                ' The issue date is required only when m_Joken.injiHakkoYmd is set, whereas the
                ' closing date is always required.
                If txtHakkoYmd.Text.Trim = "" Then
                    wMsg = "発行日を入力してください"
                    txtHakkoYmd.Focus()
                    GoTo Exit_ErrCheck
                End If
            End If

            ' 請求先
            If Trim(txtSeqskCdFr.Text) <> "" And Trim(txtSeqskCdTo.Text) <> "" Then
                ' Checked only when both ends are filled, using string order: From 0100 with To
                ' 0050 fails. An empty end skips the check.
                If txtSeqskCdFr.Text > txtSeqskCdTo.Text Then
                    Me.ActiveControl = Me.txtSeqskCdFr      '請求先CDFrにフォーカス移動
                    wMsg = "請求先の範囲指定が不正です"
                    ' Unlike the GoTo path, Exit Try leaves wMsg set so the Finally block shows
                    ' it; both paths return -255.
                    Exit Try
                End If
            End If

            Return 0

' Re-enables the form before showing the message, because btnSearch_Click disabled it before
' calling this check.
Exit_ErrCheck:
            ' 画面を操作可能に戻す
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            wMsg = ""

        Catch ex As Exception
            Dim st As Diagnostics.StackFrame = (New Diagnostics.StackTrace).GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name

        Finally

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#End Region

#Region " 読込関連 "

    ''' <summary>データを取得する</summary>
    Private Function ReadData() As Integer

#Region " 変数定義 "

        Dim wMsg As String = ""         'メッセージ
        Dim iRtn As Integer

#End Region

        ReadData = -255

        Try

            ' データ設定
            '-------------------------------------------------------------------------------
            m_Joken.SimeYmd = txtSimeDate.Text.Replace("/", "")
            m_Joken.onlyPreSime = chkOnlyPreSimeToksk.Checked

            ' If none of the three options is checked, HakkoKbn keeps the value it already had.
            Select Case True
                Case rdoHakkoAll.Checked
                    m_Joken.HakkoKbn = enmFk26HakkoKbn.All
                Case rdoHakkoYet.Checked
                    m_Joken.HakkoKbn = enmFk26HakkoKbn.Yet
                Case rdoHakkoAlready.Checked
                    m_Joken.HakkoKbn = enmFk26HakkoKbn.Already
            End Select

            ' As with SimeYmd above, slashes are removed so slash-separated date text is passed as
            ' digits only.
            m_Joken.HakkoYmd = txtHakkoYmd.Text.Replace("/", "")

            ' Sort, office and deposit-group values come from the selected combo items. With no
            ' item selected this access throws, the Catch reports it, and the result stays -255.
            m_Joken.Sort = CType(cboSort.SelectedItem.Tag, enmSort)

            ' The billing codes are trimmed here, after FncErrCheck compared the untrimmed text.
            m_Joken.SeqskCdFr = txtSeqskCdFr.Text.Trim
            m_Joken.SeqskCdTo = txtSeqskCdTo.Text.Trim

            m_Joken.JigyouCd = CStr(cboJigyou.SelectedItem.Tag).Trim

            m_Joken.NyukinGrpKbn = cboNyukinGrpKbn.SelectedItem.Text.Trim

            m_Joken.WRRenkeiOnly = chkWRRenkei.Checked

            If Not m_frmSyori Is Nothing Then
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ' The shared criteria structure is reset and then copied from m_Joken. Fields this
            ' method does not set, such as gokeiUriOnly, FuyoFukumu, Jogai, TokskBnrCd1 and TanCd,
            ' carry whatever m_Joken already holds.
            gusrFK26_Joken.Initialize()
            gusrFK26_Joken.PgId = "DL18"
            gusrFK26_Joken.SimeYmd = m_Joken.SimeYmd                '締日
            gusrFK26_Joken.onlyPreSime = m_Joken.onlyPreSime
            gusrFK26_Joken.WRRenkeiOnly = m_Joken.WRRenkeiOnly      'Webレポート連携のみ取得するかを設定します
            gusrFK26_Joken.HakkoKbn = m_Joken.HakkoKbn              '発行区分
            gusrFK26_Joken.gokeiUriOnly = m_Joken.gokeiUriOnly      '合計売上ゼロの抽出条件
            gusrFK26_Joken.FuyoFukumu = m_Joken.FuyoFukumu          '不要の抽出条件
            gusrFK26_Joken.Jogai = m_Joken.Jogai            '除外の抽出条件
            gusrFK26_Joken.NyukinGrpKbn = m_Joken.NyukinGrpKbn      '入金グループ区分

            gusrFK26_Joken.SeqskCdFr = m_Joken.SeqskCdFr            '請求先コードFr
            gusrFK26_Joken.SeqskCdTo = m_Joken.SeqskCdTo            '請求先コードTo
            gusrFK26_Joken.TokskBnrCd1 = m_Joken.TokskBnrCd1
            gusrFK26_Joken.TanCd = m_Joken.TanCd            '担当者コード
            gusrFK26_Joken.JigyouCd = m_Joken.JigyouCd      '事業所コード
            '-------------------------------------------------------------------------------

            iRtn = FK26_GetData_Seqsk(wMsg)
            ' FK26_GetData_Seqsk is called only after every criterion is in place, and
            ' btnSearch_Click then reads gdtFK26_Seqsk as the result.
            If iRtn < 0 Then
                Exit Try
            End If

            If Not m_frmSyori Is Nothing Then
                m_frmSyori.CountUp(0)
                ' DoEvents lets a pending click on the progress window's cancel button be
                ' processed before CancelClicked is read.
                Application.DoEvents()              'ここでCancelClickedをチェックしなくてはならない
                If m_frmSyori.CancelClicked = True Then
                    wMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            ReadData = 0

        Catch ex As Exception
            Dim st As Diagnostics.StackFrame = (New Diagnostics.StackTrace).GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name

        Finally

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function
#End Region


#Region " データ表示 "
    ''' <summary>データを表示する</summary>
    Private Function ShowData() As Integer

#Region " 変数定義 "

        Dim wMsg As String = ""      '戻るメッセージ

        Dim intCnt As Integer        'データカウント
        Dim rowdta As DataRow

#End Region

        ShowData = -255

        Try

            ' ***************************************************
            ' *  データ表示
            ' ***************************************************
            With Me.spdBody_Sheet1

                ' The row count matches the table exactly, so grid row i holds table row i, the
                ' mapping SubF6Syori uses to find a record.
                .RowCount = gdtFK26_Seqsk.Rows.Count  'スプレッドの行数設定

                For intCnt = 0 To gdtFK26_Seqsk.Rows.Count - 1

                    rowdta = gdtFK26_Seqsk.Rows(intCnt)

                    .Cells(intCnt, 0).Text = rowdta.Item("SEQSK_CD").ToString       '請求先コード
                    .Cells(intCnt, 1).Text = rowdta.Item("SEQSK_NM1").ToString      '請求先名１
                    .Cells(intCnt, 2).Text = rowdta.Item("SEQSK_NM2").ToString      '請求先名２
                    ' Amount columns receive Decimal values. A DBNull in any of them makes CType
                    ' throw, and the Catch then ends the display with -255.
                    .Cells(intCnt, 3).Value = CType(rowdta.Item("ZENZAN"), Decimal)         '前月残高
                    .Cells(intCnt, 4).Value = CType(rowdta.Item("NYU_KIN"), Decimal)        '入金額
                    .Cells(intCnt, 5).Value = CType(rowdta.Item("KURIKOSI"), Decimal)       '繰越
                    .Cells(intCnt, 6).Value = CType(rowdta.Item("URI_KIN"), Decimal)        '売上額
                    .Cells(intCnt, 7).Value = CType(rowdta.Item("IKKATUZEI"), Decimal)      '一括税額
                    ' The total is computed here rather than read from the data: URI_KIN 10000
                    ' plus IKKATUZEI 1000 shows 11000.
                    .Cells(intCnt, 8).Value = CType(rowdta.Item("URI_KIN"), Decimal) + _
                                              CType(rowdta.Item("IKKATUZEI"), Decimal)      '合計
                    .Cells(intCnt, 9).Value = CType(rowdta.Item("KONZAN"), Decimal)         '今月残高
                    ' Only a flag value of 1 counts as issued; 0 or any other value is shown as
                    ' unissued.
                    If CInt(rowdta.Item("SEIQ_FL")) = 1 Then                                '請求書発行済フラグ
                        .Cells(intCnt, 10).Text = "発行済"
                    Else
                        .Cells(intCnt, 10).Text = "未発行"
                    End If
                    .Cells(intCnt, 11).Text = CStr(rowdta.Item("JIGYOU_RM"))                '事業所名
                    ' Applies the text style to column 12 for all rows so the deposit group code
                    ' is shown as text.
                    .Cells(0, 12, .RowCount - 1, 12).StyleName = C_STYLENAME_TEXT
                    .Cells(intCnt, 12).Text = CStr(rowdta.Item("NYUKIN_GRP_KBN"))           '入金グループ区分

                    ' 画面をロックする対策
                    If Not m_frmSyori Is Nothing Then
                        ' Advances the display stage once per row. A cancel leaves the rows filled
                        ' so far in place and returns -255.
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()              'ここでCancelClickedをチェックしなくてはならない
                        If m_frmSyori.CancelClicked = True Then
                            wMsg = "処理を中止しました。"
                            Exit Try
                        End If

                    End If
                Next

            End With

            ' ***************************************************
            ' *  初期フォーカス・モード設定
            ' ***************************************************
            Call SubChangeMode(MyMode.Hyoji)

            ShowData = 0

        Catch ex As Exception
            Dim st As Diagnostics.StackFrame = (New Diagnostics.StackTrace).GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name

        Finally

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#End Region

#Region " モード変更 "

    ''' <summary>モード変更</summary>
    ''' <param name="PI_Mode">MyMode</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

#Region " 変数定義 "

        Dim wMsg As String = ""      '戻るメッセージ

#End Region

        Try

            ' ***************************************************
            ' *  キータイプ＆変数設定
            ' ***************************************************
            Select Case PI_Mode
                ' InitErr hides the criteria panel and disables F5 through F11.
                Case MyMode.InitErr                               '初期入力エラー
                    Me.pnl1.Visible = False                      'パネル１
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)   ''保存
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)   ''一覧出力
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)   'excel出力
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)   ''プレビュー
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)   ''印刷
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)  '処理

                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)  '詳細設定

                ' Init shows the criteria, disables F5 through F11, hides the results panel and
                ' puts focus on the unissued option.
                Case MyMode.Init                     '初期入力モード
                    Me.pnl1.Visible = True          'パネル１
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)   ''保存
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)   ''一覧出力
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)   'excel出力
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)   ''プレビュー
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)   ''印刷
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)  '処理
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)  '詳細設定

                    Me.Panel2.Visible = False
                    Me.ActiveControl = rdoHakkoYet     '未発行ラジオボタン

                ' Hyoji shows the results and enables list output, print, processing and detail
                ' settings, while save and preview stay disabled.
                Case MyMode.Hyoji                        '表示中
                    Me.Panel2.Visible = True      'パネル２

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)  ''保存
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)    ''一覧出力
                    ' Webレポートオプションありの場合のみExcel出力を利用可
                    If gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                        ' Excel output is enabled only when the Web report option is on.
                        Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)    'excel出力
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)  'excel出力
                    End If
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)   ''プレビュー
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)   ''印刷
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)  '処理
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)  '詳細設定

                    Me.spdBody.Visible = True
                    Me.ActiveControl = spdBody

                Case Else
                    ' An unknown mode produces this message, which Finally shows.
                    wMsg = "入力パラメータが不正です。" & vbCrLf & _
                           "PI_Mode = " & PI_Mode & _
                           "  " & "SubChangeModeプロシージャ"
            End Select
            ' m_mode is set to any value passed, including an unknown one reported above.
            m_mode = PI_Mode       '変更後の値を設定

        Catch ex As Exception
            Dim st As Diagnostics.StackFrame = (New Diagnostics.StackTrace).GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name

        Finally

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#End Region

#Region " 処理（Enter、F1～F12）"


#Region "F5キー押下：保存処理"
    ''' <summary>
    ''' F5処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF5Syori()

    End Sub
#End Region


#Region "F6キー押下：プレビュー処理"
    ''' <summary>
    ''' F6処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF6Syori()

#Region " 変数定義 "

        Dim wMsg As String = ""                '戻るメッセージ

        Dim editPresent As FarPoint.Win.Spread.Model.CellRange() = Nothing
        Dim PresentTarget As FarPoint.Win.Spread.Model.CellRange

#End Region

        Try

            ' 選択行取得
            '-------------------------------------------------------------------------------
            editPresent = spdBody_Sheet1.GetSelections
            ' With no selection range, the user is asked to pick a row instead of the form being
            ' opened.
            If editPresent.Length = 0 Then
                wMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Try
            End If

            ' Only the first selection range is used, and its top Row indexes gdtFK26_Seqsk
            ' directly, relying on ShowData's one-to-one row order. Other selected rows are
            ' ignored.
            PresentTarget = editPresent(0)

            ' 選択行のデータを取得
            Dim rowQuestionary As DataRow = gdtFK26_Seqsk.Rows(PresentTarget.Row)

            ' 帳票出力
            Dim frmSeiq As New FRM_FK26_SEIQ(rowQuestionary)

            ' Show opens the statement form without blocking this screen, so more than one can be
            ' open at a time.
            frmSeiq.Show()

        Catch ex As Exception
            Dim st As Diagnostics.StackFrame = (New Diagnostics.StackTrace).GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name
        Finally

            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region


#End Region

End Class
