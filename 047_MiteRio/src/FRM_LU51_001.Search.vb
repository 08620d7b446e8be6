' Builds and runs a cost report grouped by order number. SetSpdDefine prepares the two-sheet
' spread and its named cell styles. btnSearch_Click checks the key inputs with FncErrCheck, opens
' a three-step progress form, calls GetGenkaData and then draws either total or detail rows.
' GetGenkaData copies the screen's conditions into the shared m_Joken, builds a work table, fills
' the shared m_ds with order-number data, order or sales data and five cost sources, and merges
' the cost sources into one GENKA table. btnSyosai_Click stores the conditions in m_Joken, opens
' FRM_LU51_002 modally and runs the search again when that dialog returns OK.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors


Partial Public Class FRM_LU51_001
    Inherits FRM_COM01_001

#Region "スプレッドカラム定義"

#End Region

    '------------------------------------------------------------------------------------------------------------------------------
    'スプレッド初期定義
    '------------------------------------------------------------------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer

        Dim sErrMsg As String = ""
        ' Stays -255 if an exception is caught, so the caller gets a negative result. A failing
        ' style call leaves its own nonzero result here.
        Dim iRet As Integer = -255
        Dim i As Integer

        Try

            With spdMain

                'スプレッドシート初期化
                .TabStripPolicy = TabStripPolicy.Always
                .TabStripPlacement = TabStripPlacement.Top
                SpdComm.SetFocusIndicator(spdMain)
                SpdComm.ChangeInputmap(spdMain)

                ' Sheets 0 and 1 both get R1C1 references, normal operation mode and no row
                ' header, so indexes 0 and 1 must exist in spdMain.
                For i = 0 To 1
                    .Sheets(i).ReferenceStyle = ReferenceStyle.R1C1
                    .Sheets(i).OperationMode = OperationMode.Normal
                    .Sheets(i).RowHeader.Visible = False
                Next i

                'NamedStyle設定
                iRet = SpdComm.AddNamedStyle_Text(spdMain, _
                                                  C_STYLENAME_TEXT, _
                                                  sErrMsg, _
                                                  255, _
                                                  True, _
                                                  CellHorizontalAlignment.Left, _
                                                  CellVerticalAlignment.Center)
                ' GoTo leaves the Try block. Finally still runs, so any message in sErrMsg is
                ' shown before the helper's nonzero code is returned.
                If iRet <> 0 Then
                    GoTo exit_function
                End If
                ' Uses the same settings as the left-aligned text style except the style name and
                ' right alignment.
                iRet = SpdComm.AddNamedStyle_Text(spdMain, _
                                                  C_STYLENAME_TEXT_RIGHT, _
                                                  sErrMsg, _
                                                  255, _
                                                  True, _
                                                  CellHorizontalAlignment.Right, _
                                                  CellVerticalAlignment.Center)
                If iRet <> 0 Then
                    GoTo exit_function
                End If
                ' The two-digit-group styles SUR and JUR take their decimal places from FK01
                ' globals and share the range -9,999,999 to 9,999,999.
                iRet = SpdComm.AddNamedStyle_Currency(spdMain, _
                                                      C_STYLENAME_SUR, _
                                                      FK01.gKetaSUR_SYOSU_DISP, _
                                                      -9999999.0, _
                                                      9999999.0, _
                                                      True, _
                                                      sErrMsg, _
                                                      True, _
                                                      True, _
                                                      True, _
                                                      CellHorizontalAlignment.Right, _
                                                      CellVerticalAlignment.Center, _
                                                      LeadingZero.No)
                If iRet <> 0 Then
                    GoTo exit_function
                End If
                iRet = SpdComm.AddNamedStyle_Currency(spdMain, _
                                                      C_STYLENAME_JUR, _
                                                      FK01.gKetaJUR_SYOSU_DISP, _
                                                      -9999999.0, _
                                                      9999999.0, _
                                                      True, _
                                                      sErrMsg, _
                                                      True, _
                                                      True, _
                                                      True, _
                                                      CellHorizontalAlignment.Right, _
                                                      CellVerticalAlignment.Center, _
                                                      LeadingZero.No)
                If iRet <> 0 Then
                    GoTo exit_function
                End If
                ' TANKA also takes its decimal places from FK01 and allows the wider range of plus
                ' or minus 999,999,999.
                iRet = SpdComm.AddNamedStyle_Currency(spdMain, _
                                                      C_STYLENAME_TANKA, _
                                                      FK01.gKetaTANKA_SYOSU_DISP, _
                                                      -999999999.0, _
                                                      999999999.0, _
                                                      True, _
                                                      sErrMsg, _
                                                      True, _
                                                      True, _
                                                      True, _
                                                      CellHorizontalAlignment.Right, _
                                                      CellVerticalAlignment.Center, _
                                                      LeadingZero.No)
                If iRet <> 0 Then
                    GoTo exit_function
                End If
                ' KIN is fixed at 0 decimal places and allows up to 14 integer digits in either
                ' direction.
                iRet = SpdComm.AddNamedStyle_Currency(spdMain, _
                                                      C_STYLENAME_KIN, _
                                                      0, _
                                                      -99999999999999.0, _
                                                      99999999999999.0, _
                                                      True, _
                                                      sErrMsg, _
                                                      True, _
                                                      True, _
                                                      True, _
                                                      CellHorizontalAlignment.Right, _
                                                      CellVerticalAlignment.Center, _
                                                      LeadingZero.No)
                If iRet <> 0 Then
                    GoTo exit_function
                End If

                ' Only the column headers of sheet 1, columns 11 through 20, are tinted. The cells
                ' themselves keep their colour.
                For i = 11 To 20
                    .Sheets(1).ColumnHeader.Columns(i).BackColor = FK01.gcolorLightBlue
                Next i

                ' Column 0 of sheet 0 and columns 0 to 3 of sheet 1 are hidden. Their cells can
                ' still be read by index.
                .Sheets(0).Columns(0).Visible = False

                .Sheets(1).Columns(0).Visible = False
                .Sheets(1).Columns(1).Visible = False
                .Sheets(1).Columns(2).Visible = False
                .Sheets(1).Columns(3).Visible = False


            End With

            iRet = 0

        Catch ex As Exception
            ' A fresh StackTrace's frame 0 is this method, so the message names this class and
            ' method after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

exit_function:
        Return (iRet)

    End Function

    '------------------------------------------------------------------------------------------------------------------------------
    '明細ボタン－クリック
    '------------------------------------------------------------------------------------------------------------------------------
    Private Sub btnSyosai_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles btnSyosai.Click

        Dim sErrMsg As String = ""
        Dim frmChild As FRM_LU51_002 = Nothing

        Try

            ' Select Case True takes the first checked radio button. The two line-number reports
            ' also clear the delivery-completion flag and both completion dates held in m_Joken.
            Select Case True
                Case radJyuNoGokei.Checked
                    m_Joken.Tyohyo = TyohyoSyu.JyuNoGokei
                Case radJyuNoMeisai.Checked
                    m_Joken.Tyohyo = TyohyoSyu.JyuNoMeisai
                Case radJyuLineNoGokei.Checked
                    m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei
                    m_Joken.NouhinKanno = False
                    m_Joken.SumiYmdFr = ""
                    m_Joken.SumiYmdTo = ""
                Case radJyuLineNoMeisai.Checked
                    m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai
                    m_Joken.NouhinKanno = False
                    m_Joken.SumiYmdFr = ""
                    m_Joken.SumiYmdTo = ""
            End Select

            ' PadLeft(9) right-aligns the order numbers to width 9, just as the String.Format
            ' width used in GetGenkaData does. Both paths therefore store the same padded form.
            m_Joken.JyuNoFr = txtJyuNoFr.Text.PadLeft(9)
            m_Joken.JyuNoTo = txtJyuNoTo.Text.PadLeft(9)
            m_Joken.JyuYmdFr = txtJyuYmdFr.Text.Trim()
            m_Joken.JyuYmdTo = txtJyuYmdTo.Text.Trim()

            m_Joken.TokskCd = txtTokskCd.Text
            m_Joken.HinCd = txtHinCd.Text

            'フォームコンストラクタ
            frmChild = New FRM_LU51_002

            'フォーム表示
            If frmChild.ShowDialog(Me) <> DialogResult.OK Then
                Return
            End If

            ' Calls the display handler directly with Nothing arguments, so validation, logging
            ' and the whole fetch and redraw run again with the current screen inputs.
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
            ' Re-enables the form and restores the cursor here because an exception may leave the
            ' form disabled.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not frmChild Is Nothing Then
                frmChild.Dispose()
                frmChild = Nothing
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    '表示ボタン－クリック
    '------------------------------------------------------------------------------------------------------------------------------
    Private Sub btnSearch_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim sErrMsg As String = ""
        Dim iRet As Integer

        Try

            ' The form stays disabled with a wait cursor until Finally restores it, whichever exit
            ' path is taken.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' FncErrCheck shows its own message and returns -255 on bad input, so this path exits
            ' with sErrMsg empty and no second message.
            iRet = FncErrCheck()
            If iRet < 0 Then
                GoTo ExitTry
            End If

            '操作ログ出力
            Select Case True
                ' Logs the chosen report's caption with the raw, unpadded order-number and
                ' order-date ranges as typed.
                Case radJyuNoGokei.Checked
                    FK01.FK01_WriteOpeLog("集計", radJyuNoGokei.Text & ", 受注No: " & txtJyuNoFr.Text & " ～ " & txtJyuNoTo.Text & ", 受注日: " & txtJyuYmdFr.Text & " ～ " & txtJyuYmdTo.Text)
                Case radJyuNoMeisai.Checked
                    FK01.FK01_WriteOpeLog("集計", radJyuNoMeisai.Text & ", 受注No: " & txtJyuNoFr.Text & " ～ " & txtJyuNoTo.Text & ", 受注日: " & txtJyuYmdFr.Text & " ～ " & txtJyuYmdTo.Text)
                Case radJyuLineNoGokei.Checked
                    FK01.FK01_WriteOpeLog("集計", radJyuLineNoGokei.Text & ", 受注No: " & txtJyuNoFr.Text & " ～ " & txtJyuNoTo.Text & ", 受注日: " & txtJyuYmdFr.Text & " ～ " & txtJyuYmdTo.Text)
                Case radJyuLineNoMeisai.Checked
                    FK01.FK01_WriteOpeLog("集計", radJyuLineNoMeisai.Text & ", 受注No: " & txtJyuNoFr.Text & " ～ " & txtJyuNoTo.Text & ", 受注日: " & txtJyuYmdFr.Text & " ～ " & txtJyuYmdTo.Text)
            End Select

            '非表示
            spdMain.Visible = False

            '進捗画面表示
            m_frmSyori = New FRM_COM09_001(Me, _
                                           True, _
                                           {"ワーク１作成中", "データ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            'データ取得処理
            iRet = GetGenkaData()
            ' A negative result means GetGenkaData has already shown its message. Empty data cases
            ' set sErrMsg so that Finally shows the zero-rows notice.
            If iRet < 0 Then
                GoTo ExitTry
            ElseIf m_ds.Tables("JYU_NO").Rows.Count = 0 Then
                sErrMsg = "集計結果は０件でした。"
                GoTo ExitTry
            ElseIf (m_Joken.UriTiahi = False AndAlso (m_ds.Tables("JYU").Rows.Count = 0 And m_ds.Tables("GENKA").Rows.Count = 0)) _
                Or (m_Joken.UriTiahi = True AndAlso (m_ds.Tables("URI").Rows.Count = 0 And m_ds.Tables("GENKA").Rows.Count = 0)) Then
                sErrMsg = "集計結果は０件でした。"
                GoTo ExitTry
            End If

            '進捗画面表示
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Both total reports use ShowData_Gokei; every other report type falls to
            ' ShowData_Meisai.
            If m_Joken.Tyohyo = TyohyoSyu.JyuNoGokei Or _
               m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Then
                'データ表示
                iRet = ShowData_Gokei()
            Else
                iRet = ShowData_Meisai()
            End If
            If iRet < 0 Then
                GoTo ExitTry
            End If

            spdMain.Visible = True

            ' Step 3 is counted and pending events are processed so that a Cancel click on the
            ' progress form is seen before the result is kept.
            m_frmSyori.CountUp(3)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                sErrMsg = "処理を中止しました。"
                GoTo ExitTry
            End If

            ' The active cell is first set at (0,1) and scrolled to the top-left, then moved to
            ' (0,0) with the nearest scroll. The grid therefore opens at its first row and column.
            spdMain.ActiveSheet.SetActiveCell(0, 1)
            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            FK01.FK01_FncToTopGamen(Me.Handle, sErrMsg)

            ' Closing the progress form and setting it to Nothing here keeps Finally from closing
            ' it a second time.
            m_frmSyori.Close()
            m_frmSyori = Nothing
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Switches the screen to display mode only after a full successful run. Early exits
            ' skip this line.
            SubChangeMode(MyMode.Hyoji)


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        Finally
            Try
                ' Reached with the progress form still open only after an early exit or an
                ' exception. The inner Try ignores close errors so the form is still re-enabled
                ' below.
                If Not m_frmSyori Is Nothing Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
ExitTry:
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    'キー入力チェック
    '   戻り値      :0      ：正常
    '               :-1     ：エラー
    '------------------------------------------------------------------------------------------------------------------------------
    Private Function FncErrCheck() As Integer

        Dim sErrMsg As String = ""
        ' Remains -255 on any failed check. That is the negative value btnSearch_Click tests for,
        ' even though the header comment lists -1.
        Dim iRet As Integer = -255

        Try

            ' Each range is checked only when both ends are filled, so an open-ended range always
            ' passes.
            If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) <> "" Then
                ' Both sides are right-aligned to width 9 before a string comparison so that
                ' digits compare by value. For example, "123" against "45" compares "      123"
                ' with "       45", and '1' sorts after a space, so 123 ranks higher as it should.
                ' Unpadded, "123" would sort first.
                If String.Format("{0, " & 9 & "}", txtJyuNoFr.Text) > String.Format("{0, " & 9 & "}", txtJyuNoTo.Text) Then
                    ActiveControl = txtJyuNoTo
                    sErrMsg = "受注Noの範囲指定が不正です"
                    GoTo ExitTry
                End If
            End If


            If Trim(txtJyuYmdFr.Text) <> "" And Trim(txtJyuYmdTo.Text) <> "" Then
                ' The raw texts are compared as strings, so the order is correct only when both
                ' dates share one fixed-width year-first layout.
                If txtJyuYmdFr.Text > txtJyuYmdTo.Text Then
                    ActiveControl = txtJyuYmdTo
                    sErrMsg = "受注日の範囲指定が不正です"
                    GoTo ExitTry
                End If
            End If

            iRet = 0
            ' Exit Try skips the error block below. Finally then runs with sErrMsg empty, and 0 is
            ' returned.
            Exit Try

' Reached only through GoTo from a failed check. The message is shown here and then cleared so
' that Finally does not show it again.
ExitTry:
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(sErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            sErrMsg = ""

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return (iRet)

    End Function

    '------------------------------------------------------------------------------------------------------------------------------
    'データ取得処理
    '   戻り値      :0      ：正常
    '               :-1     ：エラー
    '------------------------------------------------------------------------------------------------------------------------------
    Private Function GetGenkaData() As Integer

        Dim sErrMsg As String = ""
        Dim iRet As Integer = -255

        Try

            ' Sets the report type and clears the completion fields in the same way as
            ' btnSyosai_Click, because this path can be reached without that dialog.
            Select Case True
                Case radJyuNoGokei.Checked
                    m_Joken.Tyohyo = TyohyoSyu.JyuNoGokei
                Case radJyuNoMeisai.Checked
                    m_Joken.Tyohyo = TyohyoSyu.JyuNoMeisai
                Case radJyuLineNoGokei.Checked
                    m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei
                    m_Joken.NouhinKanno = False
                    m_Joken.SumiYmdFr = ""
                    m_Joken.SumiYmdTo = ""
                Case radJyuLineNoMeisai.Checked
                    m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai
                    m_Joken.NouhinKanno = False
                    m_Joken.SumiYmdFr = ""
                    m_Joken.SumiYmdTo = ""
            End Select

            m_Joken.JyuNoFr = String.Format("{0, " & 9 & "}", txtJyuNoFr.Text)
            m_Joken.JyuNoTo = String.Format("{0, " & 9 & "}", txtJyuNoTo.Text)
            m_Joken.JyuYmdFr = txtJyuYmdFr.Text.Trim()
            m_Joken.JyuYmdTo = txtJyuYmdTo.Text.Trim()

            m_Joken.TokskCd = txtTokskCd.Text
            m_Joken.HinCd = txtHinCd.Text
            ' Takes the business code from the Tag of the selected combo item. If no item is
            ' selected, the exception is caught below and reported.
            m_Joken.JigyouCd = CStr(cboJigyou.SelectedItem.Tag)

            'ワークテーブル作成
            iRet = FncMakeWkTbl_1(sErrMsg)
            If iRet <> 0 Then
                iRet = -255
                GoTo ExitTry
            End If

            m_frmSyori.SetBarValue(3, 0, 0)

            ' The previous search's dataset is disposed before a new one is created, so every
            ' fetch below starts from empty tables.
            If m_ds Is Nothing = False Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            '受注Noデータ取得
            iRet = GetJyuNo(m_ds, sErrMsg)
            If iRet < 0 Then
                iRet = -255
                GoTo ExitTry
            End If

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                sErrMsg = "処理を中止しました。"
                iRet = -255
                GoTo ExitTry
            End If
            ' Exactly one of the sales-based or order-based fetches runs, matching the table that
            ' btnSearch_Click checks for rows.
            If m_Joken.UriTiahi = True Then
                '受注データ（売上のない受注）取得
                iRet = GetData_Uri(m_ds, sErrMsg)
            Else
                '受注データ取得
                iRet = GetData_Jyu(m_ds, sErrMsg)
            End If

            If iRet < 0 Then
                iRet = -255
                GoTo ExitTry
            End If

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                sErrMsg = "処理を中止しました。"
                iRet = -255
                GoTo ExitTry
            End If

            '指図データ取得
            iRet = GetData_Sir(m_ds, sErrMsg)
            If iRet < 0 Then
                iRet = -255
                GoTo ExitTry
            End If

            '出庫データ取得
            iRet = GetData_Syukko(m_ds, sErrMsg)
            If iRet < 0 Then
                iRet = -255
                GoTo ExitTry
            End If

            'カットデータ取得
            iRet = GetData_Cut(m_ds, sErrMsg)
            If iRet < 0 Then
                iRet = -255
                GoTo ExitTry
            End If

            '生産データ取得
            iRet = GetData_Seisan(m_ds, sErrMsg)
            If iRet < 0 Then
                iRet = -255
                GoTo ExitTry
            End If

            '加工データ取得
            iRet = GetData_Mac(m_ds, sErrMsg)
            If iRet < 0 Then
                iRet = -255
                GoTo ExitTry
            End If

            Dim dt As New DataTable
            ' ToTable makes a separate copy of SIR. That copy can join m_ds under the new name
            ' GENKA, which SIR itself could not, since a table belongs to only one DataSet.
            dt = New DataView(m_ds.Tables("SIR")).ToTable

            dt.TableName = "GENKA"
            '出庫データをGENKAテーブルに追加
            For i As Integer = 0 To m_ds.Tables("SYUKKO").Rows.Count - 1
                ' ImportRow copies each source row into GENKA's schema, which came from SIR. Only
                ' columns whose names match SIR's columns receive values.
                dt.ImportRow(m_ds.Tables("SYUKKO").Rows(i))
            Next
            'カットデータをGENKAテーブルに追加
            For i As Integer = 0 To m_ds.Tables("CUT").Rows.Count - 1
                dt.ImportRow(m_ds.Tables("CUT").Rows(i))
            Next
            '生産データをGENKAテーブルに追加
            For i As Integer = 0 To m_ds.Tables("PRD").Rows.Count - 1
                dt.ImportRow(m_ds.Tables("PRD").Rows(i))
            Next
            '加工データをGENKAテーブルに追加
            For i As Integer = 0 To m_ds.Tables("MAC").Rows.Count - 1
                dt.ImportRow(m_ds.Tables("MAC").Rows(i))
            Next

            ' GENKA is added after all sources are merged. btnSearch_Click reads its row count to
            ' decide whether any results exist.
            m_ds.Tables.Add(dt)

            '進捗画面表示
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                sErrMsg = "処理を中止しました。"
                iRet = -255
                GoTo ExitTry
            End If

            ' Success is reported only after the final cancel check. A cancel returns -255 with
            ' the stop message already shown.
            iRet = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

ExitTry:
        Return (iRet)

    End Function



End Class
