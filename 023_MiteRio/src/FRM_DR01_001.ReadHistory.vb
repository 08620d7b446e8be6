' Loads quote header records, each with its detail lines, from the current table and the
' history-log table into the shared list m_Rireki, then shows one header in the form's labels,
' grid and footer totals. SubModeQuickDsp clears state with HensuuClear_On_DataInput, stores the
' data number in m_nDataNo, and then calls ErrCheck_QuickDsp. That check reads the current header
' with Read_D01_MIT_HD and, if it is not found, reads only deleted log rows with
' Read_DR01_MIT_HD_LOG. ErrCheck_1 instead loads every log row and then the current row, so the
' list ends with the newest data. Each header reader fills its lines and totals through a detail
' reader before adding the header to m_Rireki. The readers share one convention: 0 for success, 15
' when the query reports Inv (treated as not found), FSI_ERR_SYSTEM otherwise, with any message
' returned through a ByRef string.
Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports GrapeCity.Win.Editors

Partial Public Class FRM_DR01_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Every function here starts with this code as its result and changes it to 0 only after all
    ''' of its steps succeed, so any Exit Try or exception returns -255 unless a branch has set 15.
    ''' </summary>
    Private Const FSI_ERR_SYSTEM As Integer = -255   'ｼｽﾃﾑｴﾗｰ

#Region "データ取得系"
    ''' <summary>
    ''' Disables the form, loads the record for PI_MDataNo and fills the header, detail grid and
    ''' footer from m_Rireki(0), then switches to QuickDsp mode. Any early Exit Sub or exception
    ''' leaves bModeChange False, so the Finally block switches to InitErr, re-enables and shows the
    ''' form, sets focus, and displays any collected message.
    ''' </summary>
    Private Sub SubModeQuickDsp(PI_MDataNo As Integer)
        Dim strErrMsg As String = ""
        Dim ctl As System.Windows.Forms.Control = Nothing
        Dim bModeChange As Boolean = False
        Try
            '-----------------------------------------------------------
            ' コントロールを使用不能にする
            '-----------------------------------------------------------
            Me.Enabled = False

            '-----------------------------------------------------------
            ' 変数クリア
            '-----------------------------------------------------------
            HensuuClear_On_DataInput()
            ' This must be set before ErrCheck_QuickDsp, because the readers it calls take their
            ' data number from m_nDataNo.
            m_nDataNo = PI_MDataNo

            '-----------------------------------------------------------
            ' エラーチェック
            '-----------------------------------------------------------
            If ErrCheck_QuickDsp(strErrMsg) <> 0 Then
                ' Exit Sub inside the Try still runs the Finally block, which sets InitErr mode
                ' and shows strErrMsg from the check.
                Exit Sub
            End If

            '-----------------------------------------------------------
            ' ヘッダー情報セット
            '-----------------------------------------------------------
            ' No.1
            With Me.m_Rireki(0)
                ' Index 0 is the entry loaded by ErrCheck_QuickDsp, which also set m_nRirekiPos to
                ' 0; m_Rireki was cleared just before, so this is the only source of data.
                txtMitNo.Text = .MIT_NO
                lblTokskCd.Text = .TOKSK_CD
                lblTokskNm1.Text = .TOKSK_NM1
                lblTokskNm2.Text = .TOKSK_NM2
                SetZeiKbnText(.TAX_PROC_FL)
            End With
            ' No.2
            With Me.m_Rireki(0)
                ' DEN_YMD is reformatted into slash-separated year/month/day text for display.
                lblDenYmd.Text = Com06.ToYMDFormat(.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) ' 見積年月日
                ' Only Sittyu and KariMitumori get their own radio button; any other state value,
                ' including unexpected ones, checks the Mit button.
                Select Case (.MIT_STATE)
                    Case FKDef.genmMitState.Sittyu
                        radMitState_Sit.Checked = True
                    Case FKDef.genmMitState.KariMitumori
                        radMitState_Kari.Checked = True
                    Case Else
                        radMitState_Mit.Checked = True ' MIT_STATE = FKDef.genmMitState.Mit
                End Select
                lblJyukakudo.Text = .JYU_KAKUDO ' 受注確度
                lblShihahou.Text = .SHIHA_HOU ' 仕入方法
                lblNounyuKigen.Text = .NOUNYU_KIGEN ' 納入期限
                lblYukoKigen.Text = .YUKO_KIGEN ' 有効期限
                lblTanCd.Text = .TAN_CD '担当者コード
                lblTanRm.Text = .TAN_RM '担当者名称
                lblJigyouRm.Text = .JIGYOU_RM '事業所名称
                lblGotantou.Text = .GOTANTOU ' 御担当

                lblNounyuCd.Text = .NOUNYU_CD ' 納入コード
                lblNounyuNm1.Text = .NOUNYU_NM1
                lblNounyuNm2.Text = .NOUNYU_NM2
                lblPostNo.Text = .POST_NO ' 郵便No
                lblAdr1.Text = .ADR1
                lblAdr2.Text = .ADR2
                lblTelNo.Text = .TELNO ' TEL

                lblTikuCd.Text = .TIKU_CD ' 地区コード
                lblTikuNm.Text = .TIKU_NM
                lblKenmei.Text = .KENMEI ' 見積件名

                lblTekiCd.Text = .TEKI_CD ' 摘要コード
                lblTekiNm1.Text = .TEKI_NM1 ' 摘要名
                lblTekiNm2.Text = .TEKI_NM2

                ' g_sMemo keeps the memo as stored, while the button only reports whether the memo
                ' has any text. A memo of only spaces counts as empty because of the Trim.
                g_sMemo = .MEMO
                If .MEMO.Trim = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                ' CR and LF are each replaced by a space so the label shows one line; a CRLF pair
                ' therefore becomes two spaces.
                lblMemo.Text = .MEMO.Trim.Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, " ")
                ' The import marker is shown for any nonzero IMPORT_FL, not only for 1.
                lblImportFl.Visible = (.IMPORT_FL <> 0)
            End With

            '-----------------------------------------------------------
            ' 明細情報セット
            '-----------------------------------------------------------
            If SetSpdFromList(Me.m_Rireki(0).Bd, strErrMsg) <> 0 Then
                ' When the grid cannot be filled, the header labels stay set, but the Finally
                ' block still switches the mode to InitErr and shows the message.
                Exit Sub
            End If

            '-----------------------------------------------------------
            ' フッタ情報セット
            '-----------------------------------------------------------
            With Me.m_Rireki(0)
                ' Rows read from the current table always have LOG_FL 0 from the query, so this
                ' notice can only appear for a history row whose flag equals Delete.
                lblNotice.Visible = (.LOG_FL = FKDef.genmLogKbn.Delete) ' 削除データだったら表示
                SetNumericLabelText(Me.lblArariGak, .ArariGak)
                SetNumericLabelText(Me.lblArariRitu, .ArariRit)
                SetNumericLabelText(Me.lblInpKinSum, .KIN_Sum)

                ' 税込明細=税込計（内税計）
                ' 税外明細=税外計（外税計）
                SetNumericLabelText(Me.lblZeiSum, .ZEI_Denpyo)
                ' The tax total title follows the tax mode. Either outer-tax mode shows the label
                ' titled 外税計, the inner-tax mode titles it 内税計, and any other mode hides both the
                ' label and its title. In that last case ZEI_Denpyo is 0 anyway, because the
                ' detail reader sets it that way.
                Select Case .TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        With Me.lblZeiSum_Title
                            .Text = "外税計"
                            .Visible = True
                        End With
                        Me.lblZeiSum.Visible = True

                    Case FKDef.genmTaxProcFl.DenUti
                        With Me.lblZeiSum_Title
                            .Text = "内税計"
                            .Visible = True
                        End With
                        Me.lblZeiSum.Visible = True

                    Case Else
                        With Me.lblZeiSum_Title
                            .Text = ""
                            .Visible = False
                        End With
                        Me.lblZeiSum.Visible = False
                End Select
                ' GokeiKin already includes ZEI_Denpyo for the outer-tax modes; it was computed
                ' when the detail lines were read.
                SetNumericLabelText(Me.lblGokeiKin, .GokeiKin)
            End With

            '-----------------------------------------------------------
            ' モード変更
            '-----------------------------------------------------------
            SubChangeMode(MyMode.QuickDsp)
            ' Setting ctl here makes the Finally block give focus to btnF12, but only on the
            ' success path.
            ctl = btnF12
            ' This is the only place the flag becomes True, so reaching it is what stops the
            ' Finally block from switching to InitErr.
            bModeChange = True

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name

        Finally
            ' Runs on every exit from the Try, whether it returned early, threw an exception or
            ' completed.
            If Not bModeChange Then
                SubChangeMode(MyMode.InitErr)
            End If

            '-----------------------------------------------------------
            ' コントロールを使用可能にする
            '-----------------------------------------------------------
            Me.Enabled = True
            ' Show is called after Enabled is restored so the form is visible before focus is set
            ' and any message box appears.
            Me.Show()
            ' フォーカスセット
            Try
                ' If no target was set, or it is disabled, focus moves to the next control in tab
                ' order after pnlHd. Any exception from focusing is swallowed so it cannot hide
                ' the real error message below.
                If (Not (ctl Is Nothing)) AndAlso ctl.Enabled Then
                    ctl.Focus()
                Else
                    Me.SelectNextControl(Me.pnlHd, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                ctl = Nothing
            Catch ex As Exception
            End Try
            ' One message box reports whatever strErrMsg collected, whether it came from a check,
            ' the grid fill or the exception handler.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Leaves history display mode: it switches back to key input, focuses the number box and, when
    ''' m_bAutoDenpyoBox is set, calls txtMitNo_KeyDown with a synthetic F4 key event. In any other
    ''' mode it does nothing.
    ''' </summary>
    Private Sub SubModeInit()
        Dim strErrMsg As String = ""
        Try
            Select Case m_Mode
                Case MyMode.RirekiDsp
                    SubChangeMode(MyMode.KeyInp)
                    txtMitNo.Focus()
                    If m_bAutoDenpyoBox Then
                        ' Calls the handler directly with a new KeyEventArgs for F4, so the F4
                        ' action runs without a real key press.
                        txtMitNo_KeyDown(txtMitNo, New KeyEventArgs(Keys.F4))
                    End If

            End Select
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------------
    '   データ入力処理時の変数初期化
    '
    '   [引　数] なし
    '
    '   [戻り値] なし
    '----------------------------------------------------------------------------
    Private Sub HensuuClear_On_DataInput()
        Dim strErrMsg As String = ""
        Try
            ' Setting RowCount to 0 removes every detail row from the spread before new data is
            ' loaded.
            spd1_Main.RowCount = 0 ' 明細行クリア

            '   見積り変数クリア
            m_Rireki.Clear()
            ' Resets the position to the first entry and blanks the position, count and
            ' maintenance labels so nothing from the previous record stays on screen.
            m_nRirekiPos = 0
            lblRirekiPos.Text = ""
            lblRirekiCnt.Text = ""
            lblInpManRm.Text = ""
            lblMntYmd.Text = ""
            lblLogFl.Text = ""
            lblMntPgId.Text = ""
            lblMntPcNm.Text = ""

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '-------------------------------------------------------------------------------
    '　履歴表示エラーチェック
    '-------------------------------------------------------------------------------
    Private Function ErrCheck_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 only when the history list is loaded, trimmed and positioned and the customer
        ' master is read; any failure sets PO_FocusCtl to txtMitNo so the caller can return focus
        ' there.
        Dim iRtn As Integer = FSI_ERR_SYSTEM
        Dim iResult As Integer
        Try
            ' The outputs are reset first, so a caller never sees a control or message left over
            ' from an earlier call.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '見積Noのチェック
            If txtMitNo.Text = "" Then
                ' An empty number box fails here before any query runs; the reads below use
                ' m_nDataNo, not the text of this box.
                PO_FocusCtl = txtMitNo
                PO_ErrMsg = "見積Noを入力して下さい。"
                Exit Try
            End If

            ' History rows go in first, oldest MNT_YMD first. The current row is appended after
            ' them, so the last element is the current data whenever that data exists.
            iResult = Read_DR01_MIT_HD_LOG(m_nDataNo, PO_ErrMsg)
            If iResult < 0 Then
                PO_FocusCtl = txtMitNo
                Exit Try
            End If

            ' A result of 15 (no current row) is not negative, so loading continues with the
            ' history rows alone; only failures that return -255 stop here.
            iResult = Read_D01_MIT_HD(m_nDataNo, PO_ErrMsg)
            If iResult < 0 Then
                PO_FocusCtl = txtMitNo
                Exit Try
            End If

            'データ存在チェック
            If m_Rireki.Count = 0 Then
                ' This is reached only when neither table returned any row for m_nDataNo.
                PO_FocusCtl = txtMitNo
                PO_ErrMsg = "入力された見積Noは存在しません。"
                Exit Try
            End If

            '最後が現データの場合は直前の履歴と比較
            If m_Rireki.Count > 1 AndAlso m_Rireki(m_Rireki.Count - 1).LOG_FL = 0 Then
                ' When the last entry is current data (LOG_FL 0), it is compared with the newest
                ' history entry. A result of 50 means they differ and both are kept; 0 means they
                ' are identical, and the current entry is dropped; any other value is an error.
                iResult = CompareDataList(m_Rireki(m_Rireki.Count - 1), m_Rireki(m_Rireki.Count - 2), PO_ErrMsg)
                If iResult = 50 Then
                    ' 差異あり
                ElseIf iResult = 0 Then
                    ' Removing the duplicate means the list ends at the newest history entry. For
                    ' example, 3 log rows plus an identical current row leave 3 entries, and
                    ' m_nRirekiPos becomes 2.
                    m_Rireki.RemoveAt(m_Rireki.Count - 1)
                Else
                    PO_FocusCtl = txtMitNo
                    Exit Try
                End If
            End If
            ' 見積り変数設定
            m_nRirekiPos = m_Rireki.Count - 1

            ' マスタCLS再生成
            iResult = m_clsToksk.GetOneToksk(m_Rireki(m_nRirekiPos).TOKSK_CD, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
            ' Result 0 copies the master data found. Result 15 (customer not found) is not a
            ' failure: m_Toksk is reinitialized and the check still succeeds. Any other result
            ' leaves iRtn at -255.
            If iResult = 0 Then
                m_Toksk = m_clsToksk.myData
            ElseIf iResult = 15 Then
                'm_Tokskは初期化した物を残しておく
                m_Toksk.Initialize(False)
            Else
                PO_FocusCtl = txtMitNo
                Exit Try
            End If

            iRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        End Try
        Return iRtn
    End Function


    '----------------------------------------------------------------------------
    '   データ照会エラーチェック
    '
    '   [引　数] PO_ErrMsg      [out]   エラーメッセージ
    '
    '   [戻り値] 0      : 正常
    '            FSI_ERR_SYSTEM = -255  : ｼｽﾃﾑｴﾗｰ
    '----------------------------------------------------------------------------
    Private Function ErrCheck_QuickDsp(ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 once m_Rireki holds at least one entry for m_nDataNo and the customer master
        ' has been read or reset.
        Dim iRtn As Integer = FSI_ERR_SYSTEM
        Dim iResult As Integer
        Try
            PO_ErrMsg = ""

            'データ存在ﾁｪｯｸ

            iResult = Read_D01_MIT_HD(m_nDataNo, PO_ErrMsg)
            ' The current table is tried first. Only a not-found result (15) falls back to the log
            ' table; any other error ends the check with the reader's message.
            If iResult = 0 Then
                'OK
            ElseIf iResult = 15 Then
                ' With PI_DelOnly True, only log rows flagged Delete are loaded, so a record can
                ' be shown after deletion but not from its ordinary history.
                iResult = Read_DR01_MIT_HD_LOG(m_nDataNo, PO_ErrMsg, True)
                If iResult = 0 Then
                    'OK
                ElseIf iResult = 15 Then
                    ' This message is used only when neither the current table nor the deleted log
                    ' rows contain the number, and it includes m_nDataNo for reference.
                    PO_ErrMsg = "指定された受注伝票は存在しません。" & ControlChars.CrLf & "（受注データヘッダ　データNo[" & m_nDataNo & "]）"
                    Exit Try
                Else
                    Exit Try
                End If
            Else
                Exit Try
            End If

            ' 見積り変数設定
            m_nRirekiPos = 0
            ' マスタCLS再生成
            iResult = m_clsToksk.GetOneToksk(m_Rireki(m_nRirekiPos).TOKSK_CD, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
            ' The customer is looked up from entry 0. After the log fallback, that is the earliest
            ' deleted row by MNT_YMD, because the log query sorts ascending. Results 0 and 15 are
            ' handled as in ErrCheck_1.
            If iResult = 0 Then
                m_Toksk = m_clsToksk.myData
            ElseIf iResult = 15 Then
                'm_Tokskは初期化した物を残しておく
                m_Toksk.Initialize(False)
            Else
                Exit Try
            End If

            iRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        End Try
        Return iRtn
    End Function

    '-----------------------------------------------------------
    ' 見積履歴ヘッダ取得（DR01_MIT_HD_LOG）
    '-----------------------------------------------------------
    Private Function Read_DR01_MIT_HD_LOG(ByVal PI_MDataNo As Integer _
                                          , ByRef PO_ErrMsg As String _
                                          , Optional PI_DelOnly As Boolean = False _
                                          ) As Integer
        ' Rows are appended to m_Rireki, not replaced, so the caller is expected to clear the list
        ' first, as HensuuClear_On_DataInput does.
        Dim iRtn As Integer = FSI_ERR_SYSTEM
        Dim cErr As Com01Def.Com01Err 'Com01.getSQLResultの返し値
        Dim strSQL As New StringBuilder()
        Dim ds As System.Data.DataSet = Nothing
        Dim OneHd As New typHd
        Try
            PO_ErrMsg = ""

            '-----------------------------------------------------------
            ' SELECT 文の生成
            '-----------------------------------------------------------
            strSQL.Length = 0
            ' The log row is selected with display names from four master tables; LEFT JOIN plus
            ' ISNULL turns a missing master row into an empty name instead of dropping the log
            ' row. TN2 joins the same staff table a second time for the input person.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" MHL.*, ")
            strSQL.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
            strSQL.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
            strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
            strSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" DR01_MIT_HD_LOG AS MHL ")
            strSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
            strSQL.AppendLine("   TI.TIKU_CD = MHL.TIKU_CD AND ")
            ' Every company-code literal goes through EscapeSqlText so an embedded quote cannot
            ' end the string early.
            strSQL.AppendLine("   TI.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSQL.AppendLine("   TN.TAN_CD = MHL.TAN_CD AND ")
            strSQL.AppendLine("   TN.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            strSQL.AppendLine("   JG.JIGYOU_CD = MHL.JIGYOU_CD AND ")
            strSQL.AppendLine("   JG.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strSQL.AppendLine("   TN2.TAN_CD = MHL.INPMAN AND ")
            strSQL.AppendLine("   TN2.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine("WHERE ")
            ' PI_MDataNo is an Integer, so it is concatenated without quotes.
            strSQL.AppendLine(" MHL.MDATA_NO = " & PI_MDataNo & " AND ")
            ' This filter is only added for the quick-display fallback; ErrCheck_1 leaves it off
            ' to get every history row.
            If PI_DelOnly Then
                strSQL.AppendLine(" MHL.LOG_FL = " & CInt(FKDef.genmLogKbn.Delete) & " AND ")
            End If
            strSQL.AppendLine(" MHL.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine("ORDER BY ")
            ' Sorting by maintenance time, oldest first, is what places the newest history last,
            ' which ErrCheck_1 relies on.
            strSQL.AppendLine(" MHL.MNT_YMD ")

            '-----------------------------------------------------------
            ' SELECT 文の実行
            '-----------------------------------------------------------
            ds = New System.Data.DataSet()
            ' An Inv result becomes 15 with no message, so the caller can treat it as not found;
            ' any other non-Ok result sets a read-failure message.
            cErr = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            If cErr <> Com01Def.Com01Err.Ok Then
                If cErr = Com01Def.Com01Err.Inv Then
                    iRtn = 15
                Else
                    PO_ErrMsg = "見積履歴データヘッダの読み込みに失敗しました。"
                End If
                Exit Try
            End If


            ' For each row, the header is mapped, its detail lines and totals are loaded, and only
            ' then is it added to m_Rireki. A failure while reading detail lines exits before the
            ' current row is added.
            For iLoop As Integer = 0 To ds.Tables(0).Rows.Count() - 1
                SetToStructHd(ds.Tables(0).Rows(iLoop), OneHd)
                ' Only a negative detail result stops the loop, so a header whose detail query
                ' returns 15 is still added, with whatever lines and totals were set before that
                ' point.
                If Read_DR02_MIT_BD_LOG(OneHd, PO_ErrMsg) < 0 Then
                    Exit Try
                End If

                m_Rireki.Add(OneHd)

            Next

            iRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ' The DataSet is disposed in Finally on every path, and errors from disposal
                    ' are ignored so they cannot replace the result.
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return iRtn
    End Function

    '---------------------------------------------------------------------
    ' 見積明細取得（DR02_MIT_BD_LOG）
    '---------------------------------------------------------------------
    Private Function Read_DR02_MIT_BD_LOG(ByRef P_OneHd As typHd _
                                           , ByRef PO_ErrMsg As String) As Integer
        ' Fills P_OneHd.Bd with detail lines and sets the header's totals, tax, profit and grand
        ' total through the ByRef parameter.
        Dim iRtn As Integer = FSI_ERR_SYSTEM
        Dim cErr As Com01Def.Com01Err 'Com01.getSQLResultの返し値
        Dim strSQL As New StringBuilder()
        Dim ds As System.Data.DataSet = Nothing
        Dim OneBd As New typBd

        Try
            PO_ErrMsg = ""

            '----------------------------------------------
            ' SELECT 文の生成
            '----------------------------------------------
            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" MBL.*, ")
            strSQL.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            strSQL.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            strSQL.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
            strSQL.AppendLine(" ISNULL(KA.KAZEI_RM ,'') AS KAZEI_RM ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" DR02_MIT_BD_LOG AS MBL ")
            strSQL.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            strSQL.AppendLine("   DK.DENKU_CD = MBL.DENKU_CD AND ")
            strSQL.AppendLine("   DK.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
            strSQL.AppendLine("   SK.SOUKO_CD = MBL.SOUKO_CD AND ")
            strSQL.AppendLine("   SK.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            strSQL.AppendLine("   HS.HIN_SYU_CD = MBL.HIN_SYU_CD AND ")
            strSQL.AppendLine("   HS.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
            strSQL.AppendLine("   SR.SIRSK_CD = MBL.SIRSK_CD AND ")
            strSQL.AppendLine("   SR.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KA ON ")
            strSQL.AppendLine("  (MBL.KAZEI_CD = KA.KAZEI) ")
            strSQL.AppendLine("WHERE ")
            ' Detail rows are matched to their header by data number, the header's MNT_YMD text
            ' and the header's own company code. This pairs each history header with the lines
            ' saved at the same maintenance time.
            strSQL.AppendLine(" MBL.MDATA_NO = " & P_OneHd.MDATA_NO & " AND ")
            strSQL.AppendLine(" MBL.MNT_YMD = '" & EscapeSqlText(P_OneHd.MNT_YMD) & "' AND ")
            strSQL.AppendLine(" MBL.KAISYA_CD = '" & EscapeSqlText(P_OneHd.KAISYA_CD) & "' ")
            strSQL.AppendLine("ORDER BY ")
            ' Ordering by LINE_NO keeps grid rows in line order; rows at or above the tax line
            ' number are taken out of the list below.
            strSQL.AppendLine(" MBL.LINE_NO ")

            '----------------------------------------------
            ' SELECT 文の実行
            '----------------------------------------------
            ds = New System.Data.DataSet()
            cErr = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            If cErr <> Com01Def.Com01Err.Ok Then
                If cErr = Com01Def.Com01Err.Inv Then
                    iRtn = 15
                Else
                    PO_ErrMsg = "見積履歴データボディの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            'ヘッダーの合計金額項目をセット
            For iLoop As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' Rows whose LINE_NO is at or above gunyTAX_LAST_LINE_NO are not added as detail
                ' lines. Only their IKKATUZEI is added to IKKATUZEI_Sum; every other row feeds the
                ' four sums and is added to Bd.
                If (CInt(ds.Tables(0).Rows(iLoop)("LINE_NO")) >= gunyTAX_LAST_LINE_NO) Then
                    P_OneHd.IKKATUZEI_Sum += CDec(ds.Tables(0).Rows(iLoop)("IKKATUZEI"))
                Else

                    SetToStructBd(ds.Tables(0).Rows(iLoop), OneBd)
                    P_OneHd.ZEIOFF_Sum += OneBd.ZEIOFF ' 税抜金額
                    P_OneHd.ZEI_Sum += OneBd.ZEI ' 消費税金額
                    P_OneHd.KIN_Sum += OneBd.KIN ' 税込金額
                    P_OneHd.GENKA_Sum += OneBd.GENKA ' キン（原価）

                    P_OneHd.Bd.Add(OneBd)

                End If
            Next

            '税区分
            Select Case P_OneHd.TAX_PROC_FL
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenUti, FKDef.genmTaxProcFl.DenMeisaiSoto ' 外税・内税伝票
                    ' For both outer-tax modes and the inner-tax mode, the slip tax is the sum of
                    ' line tax; for any other mode it is 0, so no tax total is shown.
                    P_OneHd.ZEI_Denpyo = P_OneHd.ZEI_Sum

                Case Else
                    P_OneHd.ZEI_Denpyo = 0
            End Select

            '粗利計算
            P_OneHd.ArariGak = P_OneHd.KIN_Sum - P_OneHd.GENKA_Sum
            ' A zero sales total sets the rate to 0 and skips the division, which would otherwise
            ' divide by zero.
            If P_OneHd.KIN_Sum = 0 Then
                P_OneHd.ArariRit = 0
            Else
                P_OneHd.ArariRit = CInt(Com07.COM07_RoundDecimal(CDbl((P_OneHd.ArariGak * 100 / P_OneHd.KIN_Sum)), 0, Com07.Com07_RoundKbn.UpDown, False))
            End If

            ' 税込計の算出
            Select Case P_OneHd.TAX_PROC_FL
                ' Only the outer-tax modes add tax to the total: KIN_Sum 10000 with ZEI_Denpyo
                ' 1000 gives GokeiKin 11000. In inner-tax mode the total stays 10000 even though
                ' ZEI_Denpyo is set.
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto  '伝票・明細が外税ならば、税込計は金額に消費税を足す（税込総合計）
                    P_OneHd.GokeiKin = P_OneHd.KIN_Sum + P_OneHd.ZEI_Denpyo
                Case Else
                    P_OneHd.GokeiKin = P_OneHd.KIN_Sum
            End Select


            iRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return iRtn
    End Function

    '----------------------------------------------------------------------
    '   見積もりへッダー取得（D01)
    '   
    '   [引　数]  PI_MDataNo    : データNo.
    '   [戻り値]  PO_ErrMsg     : エラーメッセージ
    '             戻り値        : 0  : 正常終了
    '                             15 : データなし
    '                             FSI_ERR_SYSTEM=-255 : システムエラー
    '----------------------------------------------------------------------
    Private Function Read_D01_MIT_HD(ByVal PI_MDataNo As Integer _
                                           , ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 after one current header and its detail lines are added to m_Rireki; an Inv
        ' result returns 15.
        Dim iRtn As Integer = FSI_ERR_SYSTEM
        Dim cErr As Com01Def.Com01Err 'Com01.getSQLResultの返し値
        Dim strSQL As New StringBuilder()
        Dim ds As System.Data.DataSet = Nothing
        Dim OneHd As New typHd

        Try
            PO_ErrMsg = ""

            'SELECT文の作成
            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" MH.*, ")
            ' The current table is given a constant LOG_FL of 0 so its row has the same shape as a
            ' log row. ErrCheck_1 uses that 0 to recognise current data, and the deletion notice
            ' never shows for it.
            strSQL.AppendLine(" 0 AS LOG_FL, ")
            strSQL.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
            strSQL.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
            strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
            strSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D01_MIT_HD AS MH ")
            strSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
            strSQL.AppendLine("   TI.TIKU_CD = MH.TIKU_CD AND ")
            strSQL.AppendLine("   TI.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSQL.AppendLine("   TN.TAN_CD = MH.TAN_CD AND ")
            strSQL.AppendLine("   TN.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            strSQL.AppendLine("   JG.JIGYOU_CD = MH.JIGYOU_CD AND ")
            strSQL.AppendLine("   JG.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strSQL.AppendLine("   TN2.TAN_CD = MH.INPMAN AND ")
            strSQL.AppendLine("   TN2.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine("WHERE ")
            ' There is no ORDER BY, because only the first returned row is used below.
            strSQL.AppendLine(" MH.MDATA_NO = " & PI_MDataNo & " AND ")
            strSQL.AppendLine(" MH.KAISYA_CD = '" & EscapeSqlText(gstrKaiCd) & "' ")

            '見積もりヘッダーの読込を行う。
            ds = New System.Data.DataSet()
            cErr = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            If cErr <> Com01Def.Com01Err.Ok Then
                If cErr = Com01Def.Com01Err.Inv Then
                    iRtn = 15
                Else
                    PO_ErrMsg = "見積データヘッダの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            SetToStructHd(ds.Tables(0).Rows(0), OneHd)
            ' The body is read with Read_D02_MIT_BD and only a negative result aborts. The header
            ' is then appended after any history rows already in m_Rireki.
            If Read_D02_MIT_BD(OneHd, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            m_Rireki.Add(OneHd)

            '正常終了
            iRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return iRtn
    End Function

    '----------------------------------------------------------------------
    '   SQL文字列リテラル用のエスケープ
    '----------------------------------------------------------------------
    Private Shared Function EscapeSqlText(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string, so callers always get a String back.
        If PI_Value Is Nothing Then
            Return ""
        End If
        ' Doubling each single quote keeps the value inside its SQL literal: AB'C becomes AB''C,
        ' which the server reads back as AB'C.
        Return PI_Value.Replace("'", "''")
    End Function

#End Region
End Class
