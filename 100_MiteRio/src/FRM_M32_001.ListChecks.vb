' Handles the function-key actions of the customer master screen and validates the list grid
' before it is saved. F9 deletes the customer shown in txtCd after confirmation, F10 opens
' FRM_M32_002 as a modal dialog, and F11 either copies the active grid row into the trailing blank
' row or starts a new record from a code entered in FRM_M32_004, depending on m_curTaisyo.
' FncErrCheckItiran walks every grid row except the last and stops at the first error, which it
' shows on the offending cell. For rows with a link code it calls ErrCheckItiranYayoiHjo or
' ErrCheckItiranBugyoTorisk. Those two share the field m_targetHjo with the FindSameHjoIdx
' predicate, so m_targetHjo must be set before each FindIndex call.
Option Explicit On
Option Strict On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_M32_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Deletes the customer whose code is in txtCd, disabling the form and showing a wait cursor
    ''' while FncDelete runs; the Finally block restores both on every path, including the early
    ''' Exit Sub.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        Dim strErr As String = ""
        Try
            ' Button2 makes "No" the default, so pressing Enter cancels; on No, focus returns to
            ' the name field and nothing changes.
            If MessageBox.Show("表示中の得意先を削除してもよろしいですか？", "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Me.ActiveControl = txtNm1
                Return
            End If

            '画面を使用不可に
            Me.Enabled = False

            Me.Cursor = Cursors.WaitCursor

            ' The second argument is passed as True; a negative result exits at once, and any text
            ' FncDelete put into strErr is shown by the Finally block.
            If m_clsToksk.FncDelete(txtCd.Text, True, strErr) < 0 Then
                Exit Sub
            End If

            '画面を使用可に
            Me.Enabled = True

            Me.Cursor = Cursors.Default

            '操作履歴出力
            FK01_WriteOpeLog("削除", "得意先コード: " & txtCd.Text)

            Call ShowKobetuPanel("")

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' form's type name and the method name.
            Dim st As StackTrace = New StackTrace()
            strErr = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            ' strErr holds either the exception text built in Catch or an error returned by
            ' FncDelete; an empty string means success and no dialog.
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Marks the F10 button as in use while the modal FRM_M32_002 dialog is open, then disposes the
    ''' dialog and makes the button usable again.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim frm As New FRM_M32_002

        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.InUse)


        frm.ShowDialog(Me)

        frm.Dispose()

        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)

    End Sub

    ''' <summary>
    ''' What F11 does depends on m_curTaisyo: in list mode it duplicates a grid row, and in detail
    ''' mode it asks for a new customer code.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim strErr As String = ""
        Dim frm As FRM_M32_004 = Nothing
        Try
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    '一覧最下行行のデータをコピーして次の行に追加
                    Dim spdDefault As SheetView

                    spdDefault = spdMaster.ActiveSheet

                    ' The last row is the blank row used for entry, so there is nothing to copy
                    ' when it is active.
                    If spdDefault.ActiveRowIndex = spdDefault.RowCount - 1 Then Exit Sub

                    HideEditor(True)


                    Dim intSrcRow As Integer
                    Dim intDestRow As Integer

                    '一番下の行をアクティブ行にしておく
                    intDestRow = spdDefault.RowCount - 1
                    ' Source is the active row and destination is the trailing blank row; e.g.
                    ' with 10 rows and row 4 active, row 4 is copied into row 9.
                    intSrcRow = spdDefault.ActiveRowIndex

                    ' Columns 0 and 1 are left as they are in the destination row; only columns 2
                    ' to 106 are copied.
                    For i As Integer = 2 To 106     '0のDelete列だけコピーしない
                        spdDefault.Cells(intDestRow, i).Value = spdDefault.Cells(intSrcRow, i).Value
                    Next

                    '追加行をロック
                    If SetSpdCellLock(intDestRow, intDestRow, strErr) < 0 Then Exit Sub

                    '行追加する
                    If SpdAddRow() < 0 Then Exit Sub

                    ' SetSpdCellLock and SpdAddRow have already locked the filled row and appended
                    ' a new blank row below it, so intDestRow is no longer the last row; its
                    ' header is tinted as a changed row.
                    spdDefault.RowHeader.Rows(intDestRow).BackColor = gcolorChangeRow

                    ' The first SetActiveCell/ShowActiveCell pair scrolls the copied row to the
                    ' top of the view; the second leaves the active cell at column 1 and only
                    ' scrolls if needed.
                    spdMaster.ActiveSheet.SetActiveCell(intDestRow, 6)
                    spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                    spdMaster.ActiveSheet.SetActiveCell(intDestRow, 1)
                    spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                    ' Opens the editor and the description on column 2 of the copied row, then
                    ' switches the screen to the list-changed mode.
                    ShowEditor(intDestRow, 2)
                    ShowSetumei(intDestRow, 2)

                    spdDefault = Nothing
                    SubChangeMode(MyMode.ItiranChanged)

                Case enmTaisyo.Kobetu

                    ' The dialog starts with the current code in its text box, and F11 stays
                    ' marked in use until the dialog closes.
                    frm = New FRM_M32_004

                    frm.txtNewTokskCd.Text = txtCd.Text

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.InUse)

                    ' Any result other than OK cancels: the dialog is disposed and set to Nothing
                    ' here, so the Finally block does not dispose it again.
                    If frm.ShowDialog(Me) <> DialogResult.OK Then
                        frm.Dispose()
                        frm = Nothing

                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)
                        Exit Sub
                    End If

                    ' After OK, the screen switches to new mode with the code taken from the
                    ' dialog, and the maintenance date, input person and counter are reset for a
                    ' record that has not been saved.
                    lblMode.Text = "新規"
                    lblMode.BackColor = gcolorModeNew

                    txtCd.Text = frm.txtNewTokskCd.Text
                    lblMntYmd.Text = ""
                    lblInpman.Text = ""
                    lblCnter.Text = "0回"

                    frm.Dispose()
                    frm = Nothing

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)
                    Me.ActiveControl = txtNm1
                    SubChangeMode(MyMode.KobetuAdd)
            End Select

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            strErr = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' frm is still set only when an exception was thrown between creating the dialog and
            ' the normal disposal, so this disposes it on that path.
            If Not frm Is Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Validates the grid before saving and returns 0 when every row passes; otherwise it returns
    ''' -255. New, undeleted rows (empty m_trkCol) get the code checks. Existing, undeleted rows are
    ''' checked only when m_chgCol is 1. Both kinds then go through the shared field checks.
    ''' </summary>
    Private Function FncErrCheckItiran() As Integer
        Dim intKaisyuCol As Integer
        Dim strErr As String = ""
        Dim intRet As Integer
        Dim intRow As Integer
        Dim intErrRow As Integer = -1
        Dim intErrCol As Integer = -1
        Dim blnCheckFlg As Boolean
        Dim blnChgFlg As Boolean

        ' Codes of new rows accepted so far, used to reject the same code appearing twice within
        ' the grid.
        Dim lst As New List(Of String)
        ' A separate instance on gcnnMain, used only for the existence lookup; the other database
        ' checks go through m_clsToksk.
        Dim clsToksk As New CLS_M32_Toksk(gcnnMain)

        '弥生補助科目等に同じものが複数入ってないかチェック
        Dim lsthjo As New List(Of hjoCheck)

        ' Every GoTo ERR_EXIT leaves this value in place, so any exit before the success
        ' assignment returns -255.
        FncErrCheckItiran = -255

        Try

            With spdMaster.ActiveSheet

                ' RowCount - 2 skips the trailing blank entry row.
                For intRow = 0 To .RowCount - 2
                    blnCheckFlg = False
                    blnChgFlg = False
                    '得意先コード
                    If .Cells(intRow, m_trkCol).Text = "" Then
                        ' Only rows not flagged for deletion are validated; deleted new rows are
                        ' skipped entirely.
                        If CBool(.Cells(intRow, m_delCol).Value) = False Then
                            blnCheckFlg = True

                            If .Cells(intRow, m_cdCol).Text = "" Then
                                strErr = "得意先ｺｰﾄﾞを入力して下さい。"
                                intErrRow = intRow
                                intErrCol = m_cdCol
                                GoTo ERR_EXIT
                            End If

                            If .Cells(intRow, m_cdCol).Text = "99999999999999" Then
                                strErr = "99999999999999 はシステムで使用するため登録できません"
                                intErrRow = intRow
                                intErrCol = m_cdCol
                                GoTo ERR_EXIT
                            End If
                            ' The lookup searches all usage categories. A negative result is a
                            ' lookup failure whose message is already in strErr. Zero means the
                            ' code already exists in the master.
                            intRet = clsToksk.GetOneToksk(.Cells(intRow, m_cdCol).Text, strErr, MstDef.defFindSiyoKbn.All)
                            If intRet < 0 Then
                                GoTo ERR_EXIT
                            ElseIf intRet = 0 Then
                                strErr = "指定されたｺｰﾄﾞは既に登録されています。" & ControlChars.CrLf & "同じｺｰﾄﾞで登録する事は出来ません。" & ControlChars.CrLf & _
                                    ControlChars.CrLf & "画面に同じｺｰﾄﾞの得意先が表示されていない場合は検索条件に一致しないため表示されていないか、" & ControlChars.CrLf & _
                                    "他の端末で登録された可能性があります。" & ControlChars.CrLf & _
                                    "検索条件を確認後、表示ボタンをクリックして再表示してください。"
                                intErrRow = intRow
                                intErrCol = m_cdCol
                                GoTo ERR_EXIT
                            End If

                            '2021再
                            intRet = m_clsToksk.CheckCd_Lower(.Cells(intRow, m_cdCol).Text, strErr)
                            ' -100 means the code exists in the master in a different letter case.
                            ' Other negative results keep the message from CheckCd_Lower and are
                            ' shown without a cell position.
                            If intRet < 0 Then
                                If intRet = -100 Then
                                    strErr = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                                    intErrRow = intRow
                                    intErrCol = m_cdCol
                                End If
                                GoTo ERR_EXIT
                            End If

                            ' Comparison ignores case and trims the earlier code, so if row 2
                            ' holds "ab01" and row 5 holds "AB01", row 5 is rejected.
                            For i As Integer = 0 To lst.Count - 1
                                '大文字・小文字違いは許可しない
                                If lst(i).Trim.ToLower = .Cells(intRow, m_cdCol).Text.ToLower Then
                                    strErr = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されています。" & ControlChars.CrLf & _
                                    "同じｺｰﾄﾞで登録する事は出来ません。"
                                    intErrRow = intRow
                                    intErrCol = m_cdCol
                                    GoTo ERR_EXIT
                                End If
                            Next
                            lst.Add(.Cells(intRow, m_cdCol).Text)

                            '補助科目等を配列に追加
                            If m_canUseYayoi Or m_canUseDaijin Or m_canUseBugyo_i Then
                                ' Only one code column goes into the list, chosen by flag
                                ' priority: column 80 when m_canUseYayoi is set, else 82 when
                                ' m_canUseDaijin is set, else 81.
                                Dim tmpItem As New hjoCheck
                                If m_canUseYayoi Then
                                    tmpItem.hjoCd = .Cells(intRow, 80).Text
                                ElseIf m_canUseDaijin Then
                                    tmpItem.hjoCd = .Cells(intRow, 82).Text
                                Else
                                    tmpItem.hjoCd = .Cells(intRow, 81).Text
                                End If

                                tmpItem.rowIdx = intRow
                                lsthjo.Add(tmpItem)
                            End If
                        End If
                    ElseIf CBool(.Cells(intRow, m_delCol).Value) = False Then
                        '得意先使用可否マスタの使用可フラグ（変更の可否に関係なく）
                        If CInt(.Cells(intRow, m_chgCol).Value) = 1 Then

                            ' Registered rows are validated only when m_chgCol equals 1.
                            blnCheckFlg = True

                            '請求先の削除は不可 2021再
                            '親コード使用中チェック
                            If CInt(.Cells(intRow, 42).Value) = 0 Then
                                ' When column 42 is 0, FncCheckOyaSiyo looks for other customers
                                ' that name this code as their billing target. -100 means at least
                                ' one does, and their codes come back in strSecseikyu.
                                Dim strSecseikyu As String = ""
                                intRet = m_clsToksk.FncCheckOyaSiyo(.Cells(intRow, 2).Text, strSecseikyu, strErr)

                                If intRet < 0 Then

                                    If intRet = -100 Then
                                        strErr = "この得意先は" & ControlChars.CrLf & strSecseikyu & ControlChars.CrLf & "で請求先に指定されています" & ControlChars.CrLf & "他の得意先から請求先に指定されている場合は請求先として「使用しない」にはできません"
                                        intErrRow = intRow
                                        intErrCol = m_cdCol
                                    End If
                                    GoTo ERR_EXIT
                                End If
                            End If

                            If m_canUseYayoi Or m_canUseDaijin Or m_canUseBugyo_i Then
                                Dim tmpItem As New hjoCheck
                                If m_canUseYayoi Then
                                    tmpItem.hjoCd = .Cells(intRow, 80).Text
                                ElseIf m_canUseDaijin Then
                                    tmpItem.hjoCd = .Cells(intRow, 82).Text
                                ElseIf m_canUseBugyo_i Then
                                    tmpItem.hjoCd = .Cells(intRow, 81).Text
                                End If

                                tmpItem.rowIdx = intRow
                                lsthjo.Add(tmpItem)
                            End If
                        End If
                    End If

                    ' Field checks shared by new rows and changed registered rows; the first
                    ' missing value stops the whole check.
                    If blnCheckFlg = True Or blnChgFlg = True Then
                        '得意先名
                        If .Cells(intRow, m_nmCol).Text = "" Then
                            strErr = "得意先名を入力して下さい。"
                            intErrRow = intRow
                            intErrCol = m_nmCol
                            GoTo ERR_EXIT
                        End If

                        '得意先略名
                        If .Cells(intRow, m_rmCol).Text = "" Then
                            strErr = "得意先略名を入力して下さい。"
                            intErrRow = intRow
                            intErrCol = m_rmCol
                            GoTo ERR_EXIT
                        End If

                        '得意先分類
                        If .Cells(intRow, 25).Text = "" Then
                            strErr = "得意先分類を入力して下さい。"
                            intErrRow = intRow
                            intErrCol = 25
                            GoTo ERR_EXIT
                        End If

                        '営業担当者
                        If .Cells(intRow, 27).Text = "" Then
                            strErr = "営業担当者を入力して下さい。"
                            intErrRow = intRow
                            intErrCol = 27
                            GoTo ERR_EXIT
                        End If

                        ' Column 42 = 1 makes the row its own billing target, so column 44 is
                        ' overwritten with the row's own code instead of being checked.
                        If CInt(.Cells(intRow, 42).Value) = 1 Then
                            '請求先であれば請求先コードは自分自身
                            .Cells(intRow, 44).Text = .Cells(intRow, 2).Text
                        Else
                            '請求先でなければ請求先を指定
                            '請求先
                            If .Cells(intRow, 44).Text = "" Then
                                strErr = "請求先を指定してください。"
                                intErrRow = intRow
                                intErrCol = 44
                                GoTo ERR_EXIT
                            End If

                            '請求先として使用するが選択された場合、自分自身のコードを請求先にできない　2021再
                            If .Cells(intRow, 2).Text = .Cells(intRow, 44).Text Then
                                ' Naming itself as billing target while column 42 is not 1 is
                                ' rejected, and focus goes to column 43, where the user chooses to
                                ' act as billing target.
                                strErr = "請求先として使用する場合は「請求先として使用」で「使用する」を選択してください" & ControlChars.CrLf & _
                                    "別の得意先を請求先にする場合は別コードの得意先を請求先に指定してください"
                                intErrRow = intRow
                                intErrCol = 43
                                GoTo ERR_EXIT

                            End If
                        End If

                        '回収区分=都度の場合一部項目はチェックする
                        '1.税処理区分は外税は無効
                        If CInt(.Cells(intRow, 46).Value) = 2 And CInt(.Cells(intRow, 31).Value) = 0 Then
                            ' Raised when column 46 is 2 and column 31 is 0; the editor opens on
                            ' column 32.
                            strErr = "都度請求の場合、税処理区分で請求時外税は選択できません"
                            intErrRow = intRow
                            intErrCol = 32
                            GoTo ERR_EXIT
                        End If

                        '税処理区分=請求時一括の場合、現掛区分に現金は選択できない
                        If CInt(.Cells(intRow, 31).Value) = 0 And CInt(.Cells(intRow, 33).Value) = 2 Then
                            ' Raised when column 31 is 0 and column 33 is 2; the editor opens on
                            ' column 34.
                            strErr = "税処理区分が請求時一括の場合、現掛区分に現金は設定できません"
                            intErrRow = intRow
                            intErrCol = 34
                            GoTo ERR_EXIT
                        End If

                        '請求先の締日１、都度請求時には回収方法を入力
                        If CInt(.Cells(intRow, 42).Value) = 1 Then
                            ' Applies only to rows that are their own billing target: column 46 =
                            ' 0 requires a code in column 51.
                            If CInt(.Cells(intRow, 46).Value) = 0 And .Cells(intRow, 51).Text = "" Then
                                strErr = "締日１の回収方法を指定してください"
                                intErrRow = intRow
                                intErrCol = 47
                                GoTo ERR_EXIT
                            End If
                        End If

                        '得意先までチェックが終わった後に弥生、奉行、大臣請求先、取引先とのリンクチェック
                        '請求先の締日１で、取引先の補助科目が入っていればチェックだけ行う
                        '弥生
                        If CInt(.Cells(intRow, 42).Value) = 1 Then
                            ' The link checks run only for rows that are their own billing target
                            ' and only for columns that are enabled and non-blank. Each called
                            ' check shows its own prompts or messages, and a negative return stops
                            ' validation without another message here.
                            If m_canUseYayoi And Trim(.Cells(intRow, 80).Text) <> "" Then
                                intRet = ErrCheckItiranYayoiHjo(intRow, lsthjo)
                                If intRet < 0 Then GoTo ERR_EXIT
                            End If

                            '奉行取引先
                            If m_canUseBugyo_i And Trim(.Cells(intRow, 81).Text) <> "" Then
                                intRet = ErrCheckItiranBugyoTorisk(intRow, lsthjo)
                                If intRet < 0 Then GoTo ERR_EXIT
                            End If

                            '大臣請求先
                            If m_canUseDaijin And Trim(.Cells(intRow, 82).Text) <> "" Then
                                intRet = ErrCheckItiranDaijin(intRow, lsthjo)
                                If intRet < 0 Then GoTo ERR_EXIT
                            End If
                        End If

                        '2021再
                        '与信臨時終了日が空でなかったら与信通常終了日より前の日付であることをチェック
                        If Trim(.Cells(intRow, 65).Text) <> "" And Trim(.Cells(intRow, 67).Text) <> "" Then
                            ' The two dates are compared as trimmed text, so the order matches
                            ' date order only when both use the same fixed-width format. The error
                            ' is raised when column 65 text is not greater than column 67 text.
                            If Trim(.Cells(intRow, 65).Text) <= Trim(.Cells(intRow, 67).Text) Then
                                strErr = "与信臨時終了日には、与信通常終了日より前の日付を指定してください"
                                intErrRow = intRow
                                intErrCol = 67
                                GoTo ERR_EXIT
                            End If
                        End If

                        '口座振替をする場合の必須項目チェック
                        If CBool(.Cells(intRow, 84).Value) Then

                            ' Column 85 = 0 uses the trading account: only column 76 is required,
                            ' and the bank-detail checks are skipped by jumping to NEXT_CHECK.
                            If CInt(.Cells(intRow, 85).Value) = 0 Then
                                '取引口座を使う場合、取引口座の必須チェックをした後、念のため口座情報もチェック
                                If Not (.Cells(intRow, 76).Text.Trim = "") Then
                                    '引き落とし口座に取引口座を使用とかけた場合は引き落とし口座項目のチェックは行わない
                                    GoTo NEXT_CHECK
                                Else
                                    strErr = "振替依頼で引落の口座に取引口座を使用する場合は取引口座を指定してください"
                                    intErrRow = intRow
                                    intErrCol = 76
                                    GoTo ERR_EXIT
                                End If
                            Else
                                ' Otherwise columns 87, 88, 89, 90, 93 and 94 must all be
                                ' non-blank.
                                If .Cells(intRow, 87).Text.Trim = "" OrElse .Cells(intRow, 88).Text.Trim = "" _
                                OrElse .Cells(intRow, 89).Text.Trim = "" OrElse .Cells(intRow, 90).Text.Trim = "" _
                                OrElse .Cells(intRow, 93).Text.Trim = "" OrElse .Cells(intRow, 94).Text.Trim = "" Then
                                    strErr = "引落口座の情報が抜けています。銀行コード～口座名義まで全て指定してください"
                                    intErrRow = intRow
                                    intErrCol = 87
                                    GoTo ERR_EXIT
                                End If

                                ' Lengths are measured after trimming: "0005" passes as a bank
                                ' code, while "005" fails. Branch codes need 3 characters and
                                ' account numbers need 7.
                                If .Cells(intRow, 87).Text.Trim.Length <> 4 Then
                                    strErr = "引落口座の銀行ｺｰﾄﾞは" & 4 & "桁を指定してください"
                                    intErrRow = intRow
                                    intErrCol = 87
                                    GoTo ERR_EXIT
                                End If

                                If .Cells(intRow, 89).Text.Trim.Length <> 3 Then
                                    strErr = "引落口座の支店ｺｰﾄﾞは" & 3 & "桁を指定してください"
                                    intErrRow = intRow
                                    intErrCol = 89
                                    GoTo ERR_EXIT
                                End If

                                If .Cells(intRow, 93).Text.Trim.Length <> 7 Then
                                    strErr = "引落口座の口座番号は" & 7 & "桁を指定してください"
                                    intErrRow = intRow
                                    intErrCol = 93
                                    GoTo ERR_EXIT
                                End If

                            End If
' Reached by both account branches. Each of the six collection slots that is active must use a
' collection method whose type is account transfer.
NEXT_CHECK:

                            '振替をする場合の回収方法は回収種別　振替であること
                            'どれかの振替をする回収場所が回収方法コードを採用している場合にチェックする　すでにAND条件で入っている
                            For iIdx As Integer = 0 To 5
                                ' A slot is active when its flag column is non-zero (50, 53, 56),
                                ' its text is non-blank (59, 62), or column 46 is 2. intKaisyuCol
                                ' is then the column holding that slot's method code; inactive
                                ' slots skip to the next index.
                                Select Case iIdx
                                    Case 0
                                        '1 振替１
                                        If CInt(.Cells(intRow, 50).Value) = 0 Then Continue For
                                        intKaisyuCol = 51
                                    Case 1
                                        '2 振替２
                                        If CInt(.Cells(intRow, 53).Value) = 0 Then Continue For
                                        intKaisyuCol = 54

                                    Case 2
                                        '3 振替３
                                        If CInt(.Cells(intRow, 56).Value) = 0 Then Continue For
                                        intKaisyuCol = 57

                                    Case 3
                                        '4 振替４
                                        If .Cells(intRow, 59).Text.Trim = "" Then Continue For
                                        intKaisyuCol = 60

                                    Case 4
                                        '5 振替５
                                        If .Cells(intRow, 62).Text.Trim = "" Then Continue For
                                        intKaisyuCol = 63

                                    Case 5
                                        '6 回収代行
                                        If CInt(.Cells(intRow, 46).Value) <> 2 Then Continue For
                                        intKaisyuCol = 48  '回収方法3   2021再
                                End Select

                                Dim lstKaisyu As New List(Of CLS_M23_Kaisyu.gtypKaisyu)
                                ' Any non-zero return from GetKaisyu is treated as a failure.
                                ' Errors in every slot put the editor on column 47, whichever
                                ' column the code was read from.
                                intRet = m_clsKaisyu.GetKaisyu(lstKaisyu, strErr, .Cells(intRow, intKaisyuCol).Text.Trim, 0)
                                If intRet <> 0 Then
                                    strErr = "回収方法マスタのチェックに失敗しました"
                                    intErrRow = intRow
                                    intErrCol = 47
                                    GoTo ERR_EXIT
                                End If
                                ' A method code with more than one row is rejected; the type test
                                ' reads only the first row.
                                If lstKaisyu.Count > 1 Then
                                    strErr = "口座振替をする得意先の場合、回収方法コードには回収方法が１行のみのコードを指定してください"
                                    intErrRow = intRow
                                    intErrCol = 47
                                    GoTo ERR_EXIT
                                End If
                                If lstKaisyu(0).KAISYU_SYU_FL_1 <> FKDef.genmKaisyuSyuFl.Koufuri Then
                                    strErr = "口座振替をする得意先の場合、回収種別が「口振」の回収方法コードを指定してください"
                                    intErrRow = intRow
                                    intErrCol = 47
                                    GoTo ERR_EXIT
                                End If
                            Next
                        End If
                    End If
                Next

            End With

            ' Reached only after every row passed, with no GoTo taken.
            FncErrCheckItiran = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            strErr = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' A cell error re-enables the form so the grid can take focus, opens the editor on the
            ' failing cell, shows the message once, then clears strErr so the second block below
            ' does not repeat it.
            If intErrRow <> -1 And intErrCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                ShowEditor(intErrRow, intErrCol)
                If strErr <> "" Then
                    MessageBox.Show(strErr, "得意先登録", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strErr = ""
                End If
            End If
            ' Messages without a cell position, such as lookup failures or exceptions, are shown
            ' here.
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

' Target of every early exit; the Finally block has already run, and the function returns -255.
ERR_EXIT:

    End Function
    ''' <summary>
    ''' Checks the column-80 link code of one row. First FncCheckYayoiHjo asks the master whether
    ''' another customer already uses the code; only when it reports no conflict is the in-grid list
    ''' searched. Each conflict asks the user to confirm; No returns -255 and Yes continues,
    ''' returning 0.
    ''' </summary>
    Private Function ErrCheckItiranYayoiHjo(ByVal PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer
        Dim strErr As String = ""
        Dim intRet As Integer
        Dim strUsedCd As String = ""
        Dim TempIdx As Integer

        ErrCheckItiranYayoiHjo = -255

        Try
            With spdMaster.ActiveSheet
                ' m_targetHjo must be set before FindIndex, because FindSameHjoIdx reads it
                ' instead of taking parameters.
                m_targetHjo = New hjoCheck

                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 80).Text
                m_targetHjo.rowIdx = PI_RowIdx

                '他でも入力されているか　CHANGE20121201
                intRet = m_clsToksk.FncCheckYayoiHjo(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, strUsedCd, strErr)
                ' -100 is a conflict in the master, and strUsedCd names the customer using the
                ' code. The form is re-enabled so the cell can be shown behind the question.
                If intRet = -100 Then '重複の場合
                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 80)
                    If MessageBox.Show("弥生補助「" & m_targetHjo.hjoCd & "」は他の得意先「" & strUsedCd & "」で既に使用されていますがよろしいですか？", "得意先登録", _
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        GoTo ERR_EXIT
                    End If

                    ' After Yes, the editor is hidden and the form disabled again, matching the
                    ' state during validation.
                    HideEditor(True)
                    Me.Enabled = False
                ElseIf intRet < 0 Then
                    GoTo ERR_EXIT
                Else
                    '奉行または大臣で同じ取引先が他の得意先に設定されているか
                    TempIdx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)
                    ' The list holds only rows already checked, so with the same code on rows 3
                    ' and 7 the duplicate is reported at row 7 and names row 3 by code (column 2)
                    ' and column 6.
                    If TempIdx <> -1 Then
                        strUsedCd = .Cells(PI_HjoList.Item(TempIdx).rowIdx, 2).Text & " " & .Cells(PI_HjoList.Item(TempIdx).rowIdx, 6).Text

                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 80)
                        If MessageBox.Show("弥生補助「" & m_targetHjo.hjoCd & "」は他の得意先「" & strUsedCd & "」で既に使用されていますがよろしいですか？", "得意先登録", _
                                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            GoTo ERR_EXIT
                        End If

                        HideEditor(True)
                        Me.Enabled = False
                    End If
                End If
            End With

            ' Also reached when the user confirmed a conflict.
            ErrCheckItiranYayoiHjo = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            strErr = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
' A No answer or a failed master check jumps here and returns -255; only exceptions produce a
' message box in this method.
ERR_EXIT:

    End Function

    ''' <summary>
    ''' Matches list entries with the target's code on a different row; the target row itself is
    ''' excluded by rowIdx. Both sides are always evaluated, since And does not short-circuit.
    ''' </summary>
    Private Function FindSameHjoIdx(ByVal item As hjoCheck) As Boolean
        Return (Not (item.rowIdx = m_targetHjo.rowIdx)) And (item.hjoCd = m_targetHjo.hjoCd)
    End Function

    ''' <summary>
    ''' Same flow as ErrCheckItiranYayoiHjo, but for the code in column 81, using
    ''' FncCheckBugyoTorisk for the master check. The in-grid search compares against whichever
    ''' column each row contributed to the list.
    ''' </summary>
    Private Function ErrCheckItiranBugyoTorisk(ByVal PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer
        Dim strErr As String = ""
        Dim intRet As Integer
        Dim strUsedCd As String = ""
        Dim TempIdx As Integer

        ErrCheckItiranBugyoTorisk = -255

        Try
            With spdMaster.ActiveSheet
                m_targetHjo = New hjoCheck

                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 81).Text
                m_targetHjo.rowIdx = PI_RowIdx

                '他でも入力されているか　CHANGE20121201
                intRet = m_clsToksk.FncCheckBugyoTorisk(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, strUsedCd, strErr)
                ' -100 means the code is used by another customer in the master; the user may
                ' accept it, or decline and return -255.
                If intRet = -100 Then '重複の場合
                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 81)
                    If MessageBox.Show("奉行取引先「" & m_targetHjo.hjoCd & "」は他の得意先「" & strUsedCd & "」で既に使用されていますがよろしいですか？", "得意先登録", _
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        GoTo ERR_EXIT
                    End If

                    HideEditor(True)
                    Me.Enabled = False
                ElseIf intRet < 0 Then
                    GoTo ERR_EXIT
                Else
                    '弥生と大臣で同じ取引先が他の得意先に設定されているか
                    TempIdx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)
                    ' When the master check found nothing, a match from an earlier grid row
                    ' triggers the same confirmation, with that row's code and column 6 shown.
                    If TempIdx <> -1 Then
                        strUsedCd = .Cells(PI_HjoList.Item(TempIdx).rowIdx, 2).Text & " " & .Cells(PI_HjoList.Item(TempIdx).rowIdx, 6).Text

                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 81)
                        If MessageBox.Show("奉行取引先「" & m_targetHjo.hjoCd & "」は他の得意先「" & strUsedCd & "」で既に使用されていますがよろしいですか？", "得意先登録", _
                                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            GoTo ERR_EXIT
                        End If

                        HideEditor(True)
                        Me.Enabled = False
                    End If
                End If
            End With

            ErrCheckItiranBugyoTorisk = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            strErr = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
ERR_EXIT:

    End Function

End Class
