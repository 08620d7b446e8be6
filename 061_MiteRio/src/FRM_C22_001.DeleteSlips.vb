' Deletes previously imported slip data (orders received, sales, purchase orders, purchases,
' receipts, payments) that matches the slip number box and the import date range, then reports the
' outcome. Each of the six handlers works the same way. It disables the form, resets the shared
' m_TorikomiResult and clears g_Errmsg, then asks for confirmation. It then fills the matching
' global condition object, builds a timestamped error log path, writes the operation log and calls
' its DataDeleteXxx routine. Finally it maps the return code into m_TorikomiResult.Result. Because
' bExitFl is never set to True, every exit ends in Finally calling SubAfterImportBtn, which reads
' the shared result, log path, g_Errmsg and m_BgKick state to restore the form and show messages.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Partial Public Class FRM_C22_001
    Inherits FRM_COM01_001

    'エラーログ

#Region "削除実行"
    '【機能】受注インポートデータ削除処理の呼び出し
    Private Sub SubMainProc_Jyutyu_Delete()

        ' Deletes imported orders-received slips. A declined prompt, a log path failure, an
        ' exception and each non-success return code all leave through the Finally block that
        ' calls SubAfterImportBtn.
        Dim xRetCode As Integer
        ' Never set to True in this method, so the check in Finally always passes and
        ' SubAfterImportBtn runs on every exit.
        Dim bExitFl As Boolean = False

        Try
            ' The form stays disabled until SubAfterImportBtn sets Enabled back to True, so its
            ' controls take no input while the deletion runs.
            Me.Enabled = False
            With m_TorikomiResult
                ' The shared result is reset first and tagged as orders received, because
                ' SubAfterImportBtn reads Result, ErrMsg and FocusCtl from it.
                .Initialize()
                .SyoriType = enmSyoriType.Jyu
            End With

            'エラー情報クリア
            g_Errmsg.Clear()

            '確認メッセージ
            If MessageBox.Show("指定した条件のインポートした受注データを削除してもよろしいですか？", "伝票データインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                ' Exit Sub inside Try still runs Finally, so declining re-enables the form through
                ' SubAfterImportBtn. No log path is built, no operation log is written and nothing
                ' is deleted.
                Exit Sub
            End If

            '削除条件設定
            With g_clsJyu.m_Joken
                ' The condition object of g_clsJyu is reinitialized on each run, then given only
                ' the fields this screen controls.
                .Initialize()
                .ImportFl = eImportDataFrom._イメージデータインポート
                '伝票Ｎｏ/日付設定
                .JyuNo_Fr = Me.txtDenNo.Text
                .JyuNo_To = Me.txtDenNo.Text
                ' Widens the dates to whole days. A trimmed date text D becomes "D 00:00:00" here
                ' and "D 23:59:59" on the To side, so imports at any time on either end day fall
                ' inside. An empty box yields just " 00:00:00".
                .Trk_Ymd_Fr = Me.txtTorikomiYmdFr.Text.Trim & " 00:00:00"
                .Trk_Ymd_To = Me.txtTorikomiYmdTo.Text.Trim & " 23:59:59"
                '並べ順
                .OrderBy = "JH.DEN_YMD DESC, JH.JDATA_NO DESC" 'だいたい新しい行（最大仮伝票№）が頭にくるように
            End With

            'エラーログのパス作成
            Try
                ' The file name ends in a 14-digit stamp to the second, so two runs within one
                ' second get the same name. m_sErrLogFullPath, the third argument, is the path
                ' DataDeleteJyu receives and SubAfterImportBtn opens.
                Call Com05_PathBuild(gstrMyLogDirNm, "受注インポートデータ削除エラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
            Catch ex As Exception
                Dim oSt As New StackTrace()
                ' Frame 0 of a freshly built StackTrace is the current method, so the message
                ' names this form's type and SubMainProc_Jyutyu_Delete.
                Dim oSf As StackFrame = oSt.GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & _
                                          ex.Message & vbCrLf & vbCrLf & _
                                          oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                          oSf.GetMethod.Name
                ' SubAfterImportBtn focuses btnDelete once the form is enabled again; this path is
                ' the only one that sets a focus target.
                m_TorikomiResult.FocusCtl = btnDelete
                ' Leaves before the operation log is written and before any deletion is attempted.
                Exit Sub
            End Try

            '残データ復元処理用パラメータクリア
            m_BgKick.Initialize()

            '操作履歴書込み
            FK01_WriteOpeLog("削除", "期間: " & Me.txtTorikomiYmdFr.Text.Trim & " ～ " & Me.txtTorikomiYmdTo.Text.Trim & ", 対象: 受注")

            'インポートデータ削除
            xRetCode = DataDeleteJyu(Me, m_sErrLogFullPath, m_TorikomiResult.ErrMsg)

            ' Only _処理成功 and _一部不具合有り fall through to the completion message. Every other code
            ' sets a failure Result and leaves, and SubAfterImportBtn then shows whatever ErrMsg
            ' holds after DataDeleteJyu, which received it as its third argument.
            Select Case xRetCode
                Case eInportDeleteResult._処理成功
                    m_TorikomiResult.Result = enmImportResult.Ok

                ' Both data error codes map to DataErr, which makes SubAfterImportBtn open the
                ' error log in Notepad.
                Case eInportDeleteResult._無いエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一定件数以上のエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                ' OkWarning counts as done: the completion message appears, and SubAfterImportBtn
                ' opens the error log afterwards as well.
                Case eInportDeleteResult._一部不具合有り
                    m_TorikomiResult.Result = enmImportResult.OkWarning

                Case eInportDeleteResult._致命的なエラー 'でログの内容見てきちんと対処する
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub

                ' The retry hint is appended after any text already in ErrMsg, separated by a
                ' blank line, rather than replacing it.
                Case eInportDeleteResult._回線切断
                    m_TorikomiResult.Result = enmImportResult.Warikomi
                    m_TorikomiResult.ErrMsg += vbCrLf & vbCrLf & "再度削除実行ボタンを押して下さい。"
                    Exit Sub

                Case eInportDeleteResult._Cancel
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub

                ' Any code not listed above, including a value outside the enumeration, is treated
                ' as a plain error.
                Case Else
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub
            End Select

            ' Shown while the form is still disabled; SubAfterImportBtn runs only after the user
            ' closes this box.
            MessageBox.Show("受注データの削除が完了しました。", "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Dim oSt As New StackTrace()
            Dim oSf As StackFrame = oSt.GetFrame(0)
            ' An unexpected exception overwrites any earlier ErrMsg, while Result keeps whatever
            ' value it had when the exception was thrown.
            m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                      oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                      oSf.GetMethod.Name

        Finally

            If bExitFl <> True Then
                ' Runs from Finally, so the form is restored after exceptions as well as normal
                ' exits.
                Call SubAfterImportBtn()
            End If
        End Try

    End Sub


    '【機能】売上インポートデータ削除処理の呼び出し
    Private Sub SubMainProc_Uri_Delete()

        ' Same flow as the orders-received handler, applied to sales slips through g_clsUri and
        ' DataDeleteUri. Here the operation log is written before m_BgKick is initialized, the
        ' reverse of the orders-received order.
        Dim xRetCode As Integer
        Dim bExitFl As Boolean = False

        Try
            Me.Enabled = False
            With m_TorikomiResult
                .Initialize()
                .SyoriType = enmSyoriType.Uri
            End With

            'エラー情報クリア
            g_Errmsg.Clear()

            '確認メッセージ
            If MessageBox.Show("指定した条件のインポートした売上データを削除してもよろしいですか？", "伝票データインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            '削除条件設定
            With g_clsUri.m_Joken
                .Initialize()
                ' Sales conditions use DenNo_Fr and DenNo_To; both take the same untrimmed text,
                ' so a single slip number is targeted.
                .DenNo_Fr = Me.txtDenNo.Text
                .DenNo_To = Me.txtDenNo.Text
                .ImportFl = eImportDataFrom._イメージデータインポート
                '取込日付
                .Trk_Ymd_Fr = Me.txtTorikomiYmdFr.Text.Trim & " 00:00:00"
                ' Same whole-day widening as the From side: the To bound ends at 23:59:59 of the
                ' entered day.
                .Trk_Ymd_To = Me.txtTorikomiYmdTo.Text.Trim & " 23:59:59"
                '並べ順
                .OrderBy = "D11.DEN_YMD DESC, D11.DATA_NO DESC" 'だいたい新しい行（最大仮伝票№）が頭にくるように
            End With

            'エラーログのパス作成
            Try
                ' Only the prefix differs from the other handlers' log names, so logs of different
                ' slip types made in the same second don't share a file name.
                Call Com05_PathBuild(gstrMyLogDirNm, "売上インポートデータ削除エラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
            Catch ex As Exception
                Dim oSt As New StackTrace()
                Dim oSf As StackFrame = oSt.GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & _
                                          ex.Message & vbCrLf & vbCrLf & _
                                          oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                          oSf.GetMethod.Name
                m_TorikomiResult.FocusCtl = btnDelete
                Exit Sub
            End Try

            '操作履歴書込み
            FK01_WriteOpeLog("削除", "期間: " & Me.txtTorikomiYmdFr.Text.Trim & " ～ " & Me.txtTorikomiYmdTo.Text.Trim & ", 対象: 売上")

            '残データ復元処理用パラメータクリア
            m_BgKick.Initialize()

            'インポートデータ削除
            xRetCode = DataDeleteUri(Me, m_sErrLogFullPath, m_TorikomiResult.ErrMsg)

            ' Same code-to-result mapping as the other five handlers; a code added to one mapping
            ' needs adding to all six.
            Select Case xRetCode
                Case eInportDeleteResult._処理成功
                    m_TorikomiResult.Result = enmImportResult.Ok

                Case eInportDeleteResult._無いエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一定件数以上のエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一部不具合有り
                    m_TorikomiResult.Result = enmImportResult.OkWarning

                Case eInportDeleteResult._致命的なエラー 'でログの内容見てきちんと対処する
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub

                ' ErrMsg may already hold text from DataDeleteUri through its third argument; the
                ' retry hint is added after it.
                Case eInportDeleteResult._回線切断
                    m_TorikomiResult.Result = enmImportResult.Warikomi
                    m_TorikomiResult.ErrMsg += vbCrLf & vbCrLf & "再度削除実行ボタンを押して下さい。"
                    Exit Sub

                Case eInportDeleteResult._Cancel
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub

                Case Else
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub
            End Select

            ' Reached only for Ok and OkWarning, before SubAfterImportBtn re-enables the form.
            MessageBox.Show("売上データの削除が完了しました。", "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Dim oSt As New StackTrace()
            Dim oSf As StackFrame = oSt.GetFrame(0)
            ' Replaces any message set earlier in this run; Result is left unchanged.
            m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                      oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                      oSf.GetMethod.Name

        Finally

            If bExitFl <> True Then
                Call SubAfterImportBtn()
            End If

        End Try

    End Sub


    '【機能】発注インポートデータ削除処理の呼び出し
    Private Sub SubMainProc_Htu_Delete()

        ' Purchase-order variant using g_clsHtu and DataDeleteHtu. Here m_BgKick is initialized
        ' before the confirmation prompt, so it is reset even when the user declines.
        Dim xRetCode As Integer
        Dim bExitFl As Boolean = False

        Try
            Me.Enabled = False
            With m_TorikomiResult
                .Initialize()
                .SyoriType = enmSyoriType.Htu
            End With

            'エラー情報クリア
            g_Errmsg.Clear()

            '残データ復元処理用パラメータクリア
            m_BgKick.Initialize()
            '確認メッセージ
            If MessageBox.Show("指定した条件のインポートした発注データを削除してもよろしいですか？", "伝票データインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                ' Declining still passes through Finally, so SubAfterImportBtn re-enables the form
                ' and shows any g_Errmsg entries.
                Exit Sub
            End If

            '削除条件設定
            With g_clsHtu.m_Joken
                .Initialize()
                ' Purchase orders use HtuNo_Fr and HtuNo_To; both receive the slip number box
                ' untrimmed.
                .HtuNo_Fr = Me.txtDenNo.Text
                .HtuNo_To = Me.txtDenNo.Text
                .ImportFl = eImportDataFrom._イメージデータインポート
                '取込日付
                .Trk_Ymd_Fr = Me.txtTorikomiYmdFr.Text.Trim & " 00:00:00"
                ' Whole-day upper bound of the import date range, as in the other handlers.
                .Trk_Ymd_To = Me.txtTorikomiYmdTo.Text.Trim & " 23:59:59"
                '並べ順
                .OrderBy = "HH.DEN_YMD DESC, HH.HDATA_NO DESC" 'だいたい新しい行（最大仮伝票№）が頭にくるように
            End With

            'エラーログのパス作成
            Try
                ' Log path failure is reported through ErrMsg, and btnDelete becomes the focus
                ' target below.
                Call Com05_PathBuild(gstrMyLogDirNm, "発注インポートデータ削除エラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
            Catch ex As Exception
                Dim oSt As New StackTrace()
                Dim oSf As StackFrame = oSt.GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & _
                                          ex.Message & vbCrLf & vbCrLf & _
                                          oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                          oSf.GetMethod.Name
                m_TorikomiResult.FocusCtl = btnDelete
                Exit Sub
            End Try

            '操作履歴書込み
            FK01_WriteOpeLog("削除", "期間: " & Me.txtTorikomiYmdFr.Text.Trim & " ～ " & Me.txtTorikomiYmdTo.Text.Trim & ", 対象: 発注")

            'インポートデータ削除
            xRetCode = DataDeleteHtu(Me, m_sErrLogFullPath, m_TorikomiResult.ErrMsg)

            ' DataErr and OkWarning results lead SubAfterImportBtn to open this log path in
            ' Notepad.
            Select Case xRetCode
                Case eInportDeleteResult._処理成功
                    m_TorikomiResult.Result = enmImportResult.Ok

                Case eInportDeleteResult._無いエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一定件数以上のエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一部不具合有り
                    m_TorikomiResult.Result = enmImportResult.OkWarning

                Case eInportDeleteResult._致命的なエラー 'でログの内容見てきちんと対処する
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub

                ' Connection-loss case: the extra text asks the user to press the delete button
                ' again.
                Case eInportDeleteResult._回線切断
                    m_TorikomiResult.Result = enmImportResult.Warikomi
                    m_TorikomiResult.ErrMsg += vbCrLf & vbCrLf & "再度削除実行ボタンを押して下さい。"
                    Exit Sub

                Case eInportDeleteResult._Cancel
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub

                Case Else
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub
            End Select

            ' Shown for Ok and OkWarning only.
            MessageBox.Show("発注データの削除が完了しました。", "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Dim oSt As New StackTrace()
            Dim oSf As StackFrame = oSt.GetFrame(0)
            m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                      oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                      oSf.GetMethod.Name

        Finally

            If bExitFl <> True Then
                Call SubAfterImportBtn()
            End If

        End Try

    End Sub

    '【機能】仕入インポートデータ削除処理の呼び出し
    Private Sub SubMainProc_Sir_Delete()
        ' Purchases variant through g_clsSir and DataDeleteSir. Like the purchase-order handler,
        ' it initializes m_BgKick before asking for confirmation.
        Dim xRetCode As Integer
        Dim bExitFl As Boolean = False

        Try
            Me.Enabled = False
            With m_TorikomiResult
                .Initialize()
                .SyoriType = enmSyoriType.Sir
            End With

            'エラー情報クリア
            g_Errmsg.Clear()

            '残データ復元処理用パラメータクリア
            m_BgKick.Initialize()

            '確認メッセージ
            If MessageBox.Show("指定した条件のインポートした仕入データを削除してもよろしいですか？", "伝票データインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                ' Exit inside Try, so Finally and SubAfterImportBtn still run.
                Exit Sub
            End If

            '削除条件設定
            With g_clsSir.m_Joken
                .Initialize()
                ' DenNo_Fr and DenNo_To receive the same untrimmed slip number, limiting the match
                ' to that number.
                .DenNo_Fr = Me.txtDenNo.Text
                .DenNo_To = Me.txtDenNo.Text
                .ImportFl = eImportDataFrom._イメージデータインポート
                '取込日付
                .Trk_Ymd_Fr = Me.txtTorikomiYmdFr.Text.Trim & " 00:00:00"
                .Trk_Ymd_To = Me.txtTorikomiYmdTo.Text.Trim & " 23:59:59"
                '並べ順
                .OrderBy = "SH.DEN_YMD DESC, SH.DATA_NO DESC" 'だいたい新しい行（最大仮伝票№）が頭にくるように
            End With

            'エラーログのパス作成
            Try
                ' The log name carries the purchases prefix plus the 14-digit second stamp.
                Call Com05_PathBuild(gstrMyLogDirNm, "仕入インポートデータ削除エラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
            Catch ex As Exception
                Dim oSt As New StackTrace()
                Dim oSf As StackFrame = oSt.GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & _
                                          ex.Message & vbCrLf & vbCrLf & _
                                          oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                          oSf.GetMethod.Name
                m_TorikomiResult.FocusCtl = btnDelete
                Exit Sub
            End Try

            '操作履歴書込み
            FK01_WriteOpeLog("削除", "期間: " & Me.txtTorikomiYmdFr.Text.Trim & " ～ " & Me.txtTorikomiYmdTo.Text.Trim & ", 対象: 仕入")

            'インポートデータ削除
            xRetCode = DataDeleteSir(Me, m_sErrLogFullPath, m_TorikomiResult.ErrMsg)

            ' Return code mapping identical to the other handlers.
            Select Case xRetCode
                Case eInportDeleteResult._処理成功
                    m_TorikomiResult.Result = enmImportResult.Ok

                Case eInportDeleteResult._無いエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一定件数以上のエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一部不具合有り
                    m_TorikomiResult.Result = enmImportResult.OkWarning

                Case eInportDeleteResult._致命的なエラー 'でログの内容見てきちんと対処する
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub

                ' The retry hint is appended after ErrMsg as filled by DataDeleteSir.
                Case eInportDeleteResult._回線切断
                    m_TorikomiResult.Result = enmImportResult.Warikomi
                    m_TorikomiResult.ErrMsg += vbCrLf & vbCrLf & "再度削除実行ボタンを押して下さい。"
                    Exit Sub

                Case eInportDeleteResult._Cancel
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub

                Case Else
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub
            End Select

            MessageBox.Show("仕入データの削除が完了しました。", "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Dim oSt As New StackTrace()
            Dim oSf As StackFrame = oSt.GetFrame(0)
            m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                      oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                      oSf.GetMethod.Name

        Finally

            If bExitFl <> True Then
                Call SubAfterImportBtn()
            End If

        End Try

    End Sub

    '【機能】入金インポートデータ削除処理の呼び出し
    Private Sub SubMainProc_Nyk_Delete()

        ' Receipts variant through g_clsNyk and DataDeleteNyk. As in the sales handler, the
        ' operation log is written before m_BgKick is initialized.
        Dim xRetCode As Integer
        Dim bExitFl As Boolean = False

        Try
            Me.Enabled = False
            With m_TorikomiResult
                .Initialize()
                .SyoriType = enmSyoriType.Nyk
            End With

            'エラー情報クリア
            g_Errmsg.Clear()

            '確認メッセージ
            If MessageBox.Show("指定した条件のインポートした入金データを削除してもよろしいですか？", "伝票データインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            '削除条件設定
            With g_clsNyk.m_Joken
                .Initialize()
                ' Both ends of the slip number range take the same untrimmed text.
                .DenNo_Fr = Me.txtDenNo.Text
                .DenNo_To = Me.txtDenNo.Text
                .ImportFl = eImportDataFrom._イメージデータインポート
                '取込日付
                .Trk_Ymd_Fr = Me.txtTorikomiYmdFr.Text.Trim & " 00:00:00"
                ' The To date gets 23:59:59 so the whole last day is covered.
                .Trk_Ymd_To = Me.txtTorikomiYmdTo.Text.Trim & " 23:59:59"
                '並べ順
                .OrderBy = "NH.DEN_YMD DESC, NH.DATA_NO DESC" 'だいたい新しい行（最大仮伝票№）が頭にくるように
            End With

            'エラーログのパス作成
            Try
                ' A failure here returns before the operation log and the deletion.
                Call Com05_PathBuild(gstrMyLogDirNm, "入金インポートデータ削除エラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
            Catch ex As Exception
                Dim oSt As New StackTrace()
                Dim oSf As StackFrame = oSt.GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & _
                                          ex.Message & vbCrLf & vbCrLf & _
                                          oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                          oSf.GetMethod.Name
                m_TorikomiResult.FocusCtl = btnDelete
                Exit Sub
            End Try

            '操作履歴書込み
            FK01_WriteOpeLog("削除", "期間: " & Me.txtTorikomiYmdFr.Text.Trim & " ～ " & Me.txtTorikomiYmdTo.Text.Trim & ", 対象: 入金")

            '残データ復元処理用パラメータクリア
            m_BgKick.Initialize()

            'インポートデータ削除
            xRetCode = DataDeleteNyk(Me, m_sErrLogFullPath, m_TorikomiResult.ErrMsg)

            ' Only _処理成功 and _一部不具合有り reach the completion message below.
            Select Case xRetCode
                Case eInportDeleteResult._処理成功
                    m_TorikomiResult.Result = enmImportResult.Ok

                Case eInportDeleteResult._無いエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一定件数以上のエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一部不具合有り
                    m_TorikomiResult.Result = enmImportResult.OkWarning

                Case eInportDeleteResult._致命的なエラー 'でログの内容見てきちんと対処する
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub

                ' Connection loss maps to Warikomi and keeps the routine's message, adding the
                ' retry hint.
                Case eInportDeleteResult._回線切断
                    m_TorikomiResult.Result = enmImportResult.Warikomi
                    m_TorikomiResult.ErrMsg += vbCrLf & vbCrLf & "再度削除実行ボタンを押して下さい。"
                    Exit Sub

                Case eInportDeleteResult._Cancel
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub

                Case Else
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub
            End Select

            ' Reached only after a successful or partly successful deletion.
            MessageBox.Show("入金データの削除が完了しました。", "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Dim oSt As New StackTrace()
            Dim oSf As StackFrame = oSt.GetFrame(0)
            m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                      oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                      oSf.GetMethod.Name

        Finally

            If bExitFl <> True Then
                Call SubAfterImportBtn()
            End If

        End Try

    End Sub
    '【機能】支払インポートデータ削除処理の呼び出し
    Private Sub SubMainProc_Sha_Delete()

        ' Payments variant through g_clsSha and DataDeleteSha. Its sort text uses the SH alias
        ' with DEN_YMD and DATA_NO, the same text as the purchases handler.
        Dim xRetCode As Integer
        Dim bExitFl As Boolean = False

        Try
            Me.Enabled = False
            With m_TorikomiResult
                .Initialize()
                .SyoriType = enmSyoriType.Sha
            End With

            'エラー情報クリア
            g_Errmsg.Clear()

            '確認メッセージ
            If MessageBox.Show("指定した条件のインポートした支払データを削除してもよろしいですか？", "伝票データインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            '削除条件設定
            With g_clsSha.m_Joken
                .Initialize()
                ' Single slip number range from the untrimmed box text.
                .DenNo_Fr = Me.txtDenNo.Text
                .DenNo_To = Me.txtDenNo.Text
                .ImportFl = eImportDataFrom._イメージデータインポート
                '取込日付
                .Trk_Ymd_Fr = Me.txtTorikomiYmdFr.Text.Trim & " 00:00:00"
                ' The end of day is appended to the trimmed To date.
                .Trk_Ymd_To = Me.txtTorikomiYmdTo.Text.Trim & " 23:59:59"
                '並べ順
                .OrderBy = "SH.DEN_YMD DESC, SH.DATA_NO DESC" 'だいたい新しい行（最大仮伝票№）が頭にくるように
            End With

            'エラーログのパス作成
            Try
                ' The log name carries the payments prefix and the second stamp.
                Call Com05_PathBuild(gstrMyLogDirNm, "支払インポートデータ削除エラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
            Catch ex As Exception
                Dim oSt As New StackTrace()
                Dim oSf As StackFrame = oSt.GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & _
                                          ex.Message & vbCrLf & vbCrLf & _
                                          oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                          oSf.GetMethod.Name
                m_TorikomiResult.FocusCtl = btnDelete
                Exit Sub
            End Try

            '操作履歴書込み
            FK01_WriteOpeLog("削除", "期間: " & Me.txtTorikomiYmdFr.Text.Trim & " ～ " & Me.txtTorikomiYmdTo.Text.Trim & ", 対象: 支払")

            '残データ復元処理用パラメータクリア
            m_BgKick.Initialize()

            'インポートデータ削除
            xRetCode = DataDeleteSha(Me, m_sErrLogFullPath, m_TorikomiResult.ErrMsg)

            ' Same mapping as the other handlers; failure codes exit before the completion
            ' message.
            Select Case xRetCode
                Case eInportDeleteResult._処理成功
                    m_TorikomiResult.Result = enmImportResult.Ok

                Case eInportDeleteResult._無いエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一定件数以上のエラー
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    Exit Sub

                Case eInportDeleteResult._一部不具合有り
                    m_TorikomiResult.Result = enmImportResult.OkWarning

                Case eInportDeleteResult._致命的なエラー 'でログの内容見てきちんと対処する
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub

                ' The retry hint follows whatever DataDeleteSha wrote into ErrMsg.
                Case eInportDeleteResult._回線切断
                    m_TorikomiResult.Result = enmImportResult.Warikomi
                    m_TorikomiResult.ErrMsg += vbCrLf & vbCrLf & "再度削除実行ボタンを押して下さい。"
                    Exit Sub

                Case eInportDeleteResult._Cancel
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub

                Case Else
                    m_TorikomiResult.Result = enmImportResult.Err
                    Exit Sub
            End Select

            ' Shown only when Result is Ok or OkWarning.
            MessageBox.Show("支払データの削除が完了しました。", "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Dim oSt As New StackTrace()
            Dim oSf As StackFrame = oSt.GetFrame(0)
            m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                      oSf.GetMethod.ReflectedType.ToString & vbCrLf & _
                                      oSf.GetMethod.Name

        Finally

            If bExitFl <> True Then
                Call SubAfterImportBtn()
            End If

        End Try

    End Sub
    '【機能】インポートボタンを押した後の後始末処理
    Private Sub SubAfterImportBtn()
        ' Restores the form after any of the six handlers, then reports in a fixed order: focus,
        ' error log in Notepad, each g_Errmsg entry, m_TorikomiResult.ErrMsg, then
        ' m_BgKick.ErrMsg, each in its own box.
        Dim strMyErrMsg As String

        strMyErrMsg = ""

        Try
            '終了後処理
        Finally

            ' The form is shown and re-enabled before the focus step. A control's Enabled reads
            ' False while its form is disabled, so the check below would otherwise always fail.
            Call FK01_FncToTopGamen(Me.Handle, "")
            Me.Show()
            Me.Enabled = True

            Try
                ' Focus moves only when a target was set and is enabled. The target is then
                ' cleared so a later run doesn't reuse it, and any exception here is ignored so
                ' the messages below still appear.
                If m_TorikomiResult.FocusCtl IsNot Nothing AndAlso m_TorikomiResult.FocusCtl.Enabled = True Then
                    m_TorikomiResult.FocusCtl.Focus()
                End If
                m_TorikomiResult.FocusCtl = Nothing
            Catch ex As Exception
            End Try

            'エラーログの表示
            If m_TorikomiResult.Result = enmImportResult.DataErr OrElse m_TorikomiResult.Result = enmImportResult.OkWarning Then
                ' The log opens only for DataErr and OkWarning, and only when a path string
                ' exists; a failure to start Notepad is swallowed.
                If m_sErrLogFullPath <> "" Then
                    Try
                        Process.Start("notepad.exe", m_sErrLogFullPath)
                    Catch ex As Exception
                    End Try
                End If
            End If

            'エラーメッセージの表示
            If g_Errmsg.Count <> 0 Then
                ' g_Errmsg was cleared near the start of the handler, so this loop shows the
                ' entries added during this run, one box each, in list order.
                For i As Integer = 0 To g_Errmsg.Count - 1
                    MessageBox.Show(g_Errmsg.Item(i).strErrMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Next
            End If

            ' Shows the handler's own message, such as the log path failure text, the routine's
            ' message with or without the retry hint, or exception details.
            If m_TorikomiResult.ErrMsg <> "" Then
                MessageBox.Show(m_TorikomiResult.ErrMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' The combined text takes m_BgKick.ErrMsg when strMyErrMsg is empty. Otherwise the
            ' m_BgKick text goes first, followed by a blank line and strMyErrMsg.
            If strMyErrMsg = "" Then
                strMyErrMsg = m_BgKick.ErrMsg

            ElseIf m_BgKick.ErrMsg <> "" Then
                strMyErrMsg = m_BgKick.ErrMsg & vbCrLf & vbCrLf & strMyErrMsg

            End If

            ' When the combined text is empty no box appears, so the run ends after the earlier
            ' messages.
            If strMyErrMsg <> "" Then
                MessageBox.Show(strMyErrMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Sub

#End Region
End Class
