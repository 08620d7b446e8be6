' Runs the four slip-import flows of this form, one for each data kind (見積, 受注, 売上, 発注), and all
' four follow the same sequence. Each method trims and checks the path in its own text box,
' derives an error-log path and an unprocessed-record path next to the input file, builds the
' event-log path and records the operation. It then reads the shared encoding and delimiter radio
' buttons and passes everything to the matching DataImport function. The integer that function
' returns is mapped onto m_TorikomiResult.Result, and only success or success-with-warning goes on
' to the message dialogs and the rename of the source file to a _bak.txt name. Every exit,
' including failures, passes through SubAfterImportBtn in a Finally block, with the error text and
' the control to focus left in m_TorikomiResult.
Imports System.IO
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class FRM_C22_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数"

#End Region

#Region "メンバー変数"

    'インポート処理結果

    'インポートキック情報

#End Region

#Region "見積取込処理メイン"

    ''' <summary>
    ''' Imports an estimate file. A failure is not shown from here: the result kind, the error text
    ''' and the control to focus are stored in m_TorikomiResult, and SubAfterImportBtn runs from the
    ''' Finally block on every exit path.
    ''' </summary>
    Private Sub SubMainProc_Mit()

        Dim lRetc As Integer

        ' Despite its name this is a String, and it receives the event-log file path built further
        ' down before being passed to DataImportMit.
        Dim lngEventlog_SeqNo As String = ""
        ' Starts False and is not changed anywhere in this method, so the Finally block always
        ' calls SubAfterImportBtn.
        Dim bolEventLogDisp As Boolean = False
        ' Filled by DataImportMit; a non-empty value is shown in a warning dialog, but only after
        ' a successful import.
        Dim strEventLogMsg As String = ""

        Try

            ' The whole form is disabled first so input stays blocked while the import and its
            ' dialogs run.
            Me.Enabled = False 'フォームアウト

            With Me.m_TorikomiResult
                ' Clears whatever the previous run left, then tags the result as an estimate
                ' import so code reading m_TorikomiResult afterwards can tell which of the four
                ' flows produced it.
                .Initialize()
                .SyoriType = enmSyoriType.Mit
            End With

            ' The module-level error buffer and the background kick information are reset so
            ' nothing from an earlier import carries into this one.
            MDL_C22_Main.g_Errmsg.Clear()
            m_BgKick.Initialize()

            'ファイル入力チェック
            Me.txtFilePath_Mit.Text = Me.txtFilePath_Mit.Text.Trim
            ' The trimmed path was written back to the text box, so the existence check, the log
            ' paths, the import and the rename all use the same string. An empty path stops here,
            ' and focus goes back to the box.
            If Me.txtFilePath_Mit.Text = "" Then
                Me.m_TorikomiResult.ErrMsg = "ファイル名を入力して下さい。"
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Mit
                Exit Sub
            End If

            ' File.Exists returns False both for a missing file and for one the process cannot
            ' access, which is why the message covers both cases.
            If System.IO.File.Exists(Me.txtFilePath_Mit.Text) = False Then
                Me.m_TorikomiResult.ErrMsg = "指定されたファイルは存在しないか、もしくはアクセス権限がありません。"
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Mit
                Exit Sub
            End If

            Dim strDirPath As String
            Dim strFileNm As String
            Dim typCharCd As MDL_C22_Main.enmCharactorCode
            Dim strKugiri As Char

            ' Both logs go in the input file's folder. For an input mit.csv, the error log is
            ' named 伝票データインポートエラー_ plus a 14-digit yyyyMMddHHmmss stamp and .txt, and unprocessed
            ' records go to mit_未処理伝票.txt. The stamp gives each run its own error log unless two
            ' runs start in the same second, while the unprocessed-record name is fixed for a
            ' given input file.
            Try
                'パス分割
                strDirPath = ""
                Dim strfName As String = ""
                Call Com05_PathSeparate(Me.txtFilePath_Mit.Text, strDirPath, strfName)
                strFileNm = System.IO.Path.GetFileNameWithoutExtension(Me.txtFilePath_Mit.Text)

                'エラーログ（基本）
                Call Com05_PathBuild(strDirPath, "伝票データインポートエラー" & "_" & Format(Now, "yyyyMMddHHmmss") & ".txt", Me.m_sErrLogFullPath)
                'エラーレコード(エラーの無いレコードは無視）
                Call Com05_PathBuild(strDirPath, strFileNm & "_未処理伝票" & ".txt", Me.m_sErrImportFullPath)

            Catch ex As Exception
                ' GetFrame(0) is the frame of this method itself, so the message ends with this
                ' form's type name and the method name.
                Dim trace = New StackTrace
                Dim frame As StackFrame = trace.GetFrame(0)
                Me.m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf _
                                                     & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                                                     & frame.GetMethod.Name
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Mit
                Exit Sub
            End Try

            'イベントログのファイルフルパス作成
            Call Com05_PathBuild(FK01.gstrMyLogDirNm, C_JIKKOLOG_FILENAME_MIT, lngEventlog_SeqNo)
            ' The event-log path was just built from the log folder and the estimate-specific file
            ' name, outside the inner Try, so a failure there falls to the outer handler instead.
            ' The operation log then records that an estimate import has started.
            Call FK01_WriteOpeLog("インポート", "対象データ:見積")

            ' Encoding and delimiter come from radio buttons shared by all four flows: Shift_JIS
            ' when that button is checked and UTF-8 otherwise, then tab when that button is
            ' checked and comma otherwise.
            If Me.radMoji_ShiftJIS.Checked = True Then
                typCharCd = MDL_C22_Main.enmCharactorCode.shift_JIS
            Else
                typCharCd = MDL_C22_Main.enmCharactorCode.utf8
            End If

            If Me.radKugiri_Tab.Checked = True Then
                strKugiri = ControlChars.Tab
            Else
                strKugiri = ","c
            End If

            'メイン処理呼び出し
            lRetc = MDL_C22_002.DataImportMit(Me, Me.txtFilePath_Mit.Text, Me.chkKoumokuId.Checked,
                                  m_sErrLogFullPath, m_sErrImportFullPath, lngEventlog_SeqNo,
                                  typCharCd, strKugiri,
                                  Me.m_TorikomiResult.SyoriCnt, Me.m_TorikomiResult.ErrMsg, strEventLogMsg)

            ' DataImportMit reads the file with these settings and writes to the two log paths;
            ' the counts, the error text and the event-log message used below come back through
            ' its last three arguments. The return code maps as follows: -100 or -150 give
            ' Warikomi plus a request to press Import again, -50 gives DataErr, and any other
            ' negative value gives Err. 0 gives Ok, 10 gives OkWarning, 100 gives Cancel, and any
            ' other value gives Err.
            If lRetc < 0 Then
                'エラー
                If lRetc = -100 OrElse lRetc = -150 Then
                    '割り込み中に重複起動
                    Me.m_TorikomiResult.Result = enmImportResult.Warikomi
                    Me.m_TorikomiResult.ErrMsg &= vbCrLf & vbCrLf & "再度インポートボタンを押して下さい。"
                ElseIf lRetc = -50 Then
                    'データエラー
                    Me.m_TorikomiResult.Result = enmImportResult.DataErr
                Else
                    Me.m_TorikomiResult.Result = enmImportResult.Err
                End If
                ' Every error code leaves before the rename, so a file that was not imported keeps
                ' its name and can be imported again.
                Exit Sub
            ElseIf lRetc = 0 Then
                '処理終了　成功
                Me.m_TorikomiResult.Result = enmImportResult.Ok

            ElseIf lRetc = 10 Then
                '処理終了　ワーニングあり
                Me.m_TorikomiResult.Result = enmImportResult.OkWarning

            ElseIf lRetc = 100 Then
                'キャンセル
                Me.m_TorikomiResult.Result = enmImportResult.Cancel
                ' Cancel also leaves here. Only 0 and 10 continue; for example, 10 sets OkWarning
                ' and falls through to the dialogs and the rename.
                Exit Sub
            Else
                Me.m_TorikomiResult.Result = enmImportResult.Err
                Exit Sub
            End If

            'イベントログメッセージ出力
            If strEventLogMsg <> "" Then
                ' Shown before the rename and the count dialog, and only when the import itself
                ' reported success or a warning.
                MessageBox.Show(strEventLogMsg, "伝票データインポート",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '取り込み済みファイル名を変更
            Try
                ' Renaming the imported file guards against importing it twice. For mit.csv in
                ' some folder, the new name is mit_bak.txt in that same folder; the extension
                ' always becomes .txt whatever it was. An existing backup is deleted first because
                ' File.Move throws when the target already exists.
                Dim fileName = Path.GetFileNameWithoutExtension(Me.txtFilePath_Mit.Text)
                Dim inf As New IO.FileInfo(Me.txtFilePath_Mit.Text)
                Dim bakName = inf.Directory.FullName & "\" & fileName & "_bak.txt"
                If File.Exists(bakName) = True Then
                    File.Delete(bakName)
                End If

                System.IO.File.Move(Me.txtFilePath_Mit.Text, bakName)
            Catch ex As Exception
                ' A rename failure is reported but leaves Result at Ok or OkWarning, and the user
                ' is told to rename the file by hand.
                MessageBox.Show("取込処理は正常に完了しましたが、取り込み済みファイル名を変更できませんでした。" & vbCrLf _
                                        & vbCrLf & "<エラーの詳細>" & vbCrLf & ex.Message & vbCrLf _
                                        & vbCrLf & "【重要！】" & vbCrLf _
                                        & "2重取込を防ぐため、必ず手作業でファイル名を変更しておいて下さい。" _
                                        , "伝票データインポート",
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            ' Reports the read count against the written count; with 120 read and 118 written the
            ' text is 120件中118件を取込みました。
            MessageBox.Show(Me.m_TorikomiResult.SyoriCnt.ReadCnt & "件中" & Me.m_TorikomiResult.SyoriCnt.WriteCnt & "件を取込みました。", "伝票データインポート",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception

            ' An unexpected exception becomes ErrMsg with this form's type and the method name
            ' appended. Result is not touched here, so it keeps whatever value it had when the
            ' exception occurred.
            Dim trace = New StackTrace
            Dim frame As StackFrame = trace.GetFrame(0)

            Me.m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                       & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                                       & frame.GetMethod.Name
            Exit Sub
        Finally
            ' Runs on every exit, including each Exit Sub above, because bolEventLogDisp stays
            ' False.
            If bolEventLogDisp = False Then
                Call SubAfterImportBtn()        '画面パラメータ値などをセット
            End If
        End Try

    End Sub

#End Region

#Region "受注取込処理メイン"

    ''' <summary>
    ''' Order-intake counterpart of SubMainProc_Mit, with the same checks, logs, return-code mapping
    ''' and rename. It differs only in reading txtFilePath_Jyu, tagging the result as Jyu, using the
    ''' 受注 event-log file name and calling DataImportJyu.
    ''' </summary>
    Private Sub SubMainProc_Jyu()

        Dim lRetc As Integer

        Dim lngEventlog_SeqNo As String = ""
        Dim bolEventLogDisp As Boolean = False
        Dim strEventLogMsg As String = ""

        Try

            ' The form stays disabled until code outside this method enables it again; nothing in
            ' this method re-enables it.
            Me.Enabled = False 'フォームアウト

            With Me.m_TorikomiResult
                ' Resetting before validation means a failed path check still reports only this
                ' run's message and not a leftover from the previous import.
                .Initialize()
                .SyoriType = enmSyoriType.Jyu
            End With

            MDL_C22_Main.g_Errmsg.Clear()
            m_BgKick.Initialize()

            'ファイル入力チェック
            Me.txtFilePath_Jyu.Text = Me.txtFilePath_Jyu.Text.Trim
            ' An empty or missing path returns with focus on txtFilePath_Jyu, so the user lands on
            ' the order-intake box and not on another flow's box.
            If Me.txtFilePath_Jyu.Text = "" Then
                Me.m_TorikomiResult.ErrMsg = "ファイル名を入力して下さい。"
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Jyu
                Exit Sub
            End If

            If System.IO.File.Exists(Me.txtFilePath_Jyu.Text) = False Then
                Me.m_TorikomiResult.ErrMsg = "指定されたファイルは存在しないか、もしくはアクセス権限がありません。"
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Jyu
                Exit Sub
            End If

            Dim strDirPath As String
            Dim strFileNm As String
            Dim typCharCd As MDL_C22_Main.enmCharactorCode
            Dim strKugiri As Char

            Try
                'パス分割
                strDirPath = ""
                Dim strfName As String = ""
                ' Same naming as the estimate flow: the logs sit beside the order file, and the
                ' unprocessed-record file takes the order file's base name.
                Call Com05_PathSeparate(Me.txtFilePath_Jyu.Text, strDirPath, strfName)
                strFileNm = System.IO.Path.GetFileNameWithoutExtension(Me.txtFilePath_Jyu.Text)

                'エラーログ（基本）
                Call Com05_PathBuild(strDirPath, "伝票データインポートエラー" & "_" & Format(Now, "yyyyMMddHHmmss") & ".txt", Me.m_sErrLogFullPath)
                'エラーレコード(エラーの無いレコードは無視）
                Call Com05_PathBuild(strDirPath, strFileNm & "_未処理伝票" & ".txt", Me.m_sErrImportFullPath)

            Catch ex As Exception
                Dim trace = New StackTrace
                Dim frame As StackFrame = trace.GetFrame(0)
                Me.m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf _
                                                     & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                                                     & frame.GetMethod.Name
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Jyu
                Exit Sub
            End Try

            'イベントログのファイルフルパス作成
            Call Com05_PathBuild(FK01.gstrMyLogDirNm, C_JIKKOLOG_FILENAME_JYU, lngEventlog_SeqNo)

            ' The operation log entry is written before the import starts, so a run that later
            ' fails or is cancelled is still recorded as started.
            Call FK01_WriteOpeLog("インポート", "対象データ:受注")

            ' Both settings are read from the same shared buttons as every other flow, so the
            ' choice made on the form applies to whichever import button was pressed.
            If Me.radMoji_ShiftJIS.Checked = True Then
                typCharCd = MDL_C22_Main.enmCharactorCode.shift_JIS
            Else
                typCharCd = MDL_C22_Main.enmCharactorCode.utf8
            End If

            If Me.radKugiri_Tab.Checked = True Then
                strKugiri = ControlChars.Tab
            Else
                strKugiri = ","c
            End If

            'メイン処理呼び出し
            lRetc = MDL_C22_003.DataImportJyu(Me, Me.txtFilePath_Jyu.Text, Me.chkKoumokuId.Checked,
                                      m_sErrLogFullPath, m_sErrImportFullPath, lngEventlog_SeqNo,
                                      typCharCd, strKugiri,
                                      Me.m_TorikomiResult.SyoriCnt, Me.m_TorikomiResult.ErrMsg, strEventLogMsg)

            ' Same mapping as the estimate flow. -100 or -150 append a retry request to the error
            ' text DataImportJyu returned, instead of replacing it.
            If lRetc < 0 Then
                'エラー
                If lRetc = -100 OrElse lRetc = -150 Then
                    '割り込み中に重複起動
                    Me.m_TorikomiResult.Result = enmImportResult.Warikomi
                    Me.m_TorikomiResult.ErrMsg &= vbCrLf & vbCrLf & "再度インポートボタンを押して下さい。"
                ElseIf lRetc = -50 Then
                    'データエラー
                    Me.m_TorikomiResult.Result = enmImportResult.DataErr
                Else
                    Me.m_TorikomiResult.Result = enmImportResult.Err
                End If
                ' Leaving here skips the rename, so the order file keeps its original name after
                ' any error.
                Exit Sub
            ElseIf lRetc = 0 Then
                '処理終了　成功
                Me.m_TorikomiResult.Result = enmImportResult.Ok

            ElseIf lRetc = 10 Then
                '処理終了　ワーニングあり
                Me.m_TorikomiResult.Result = enmImportResult.OkWarning

            ElseIf lRetc = 100 Then
                'キャンセル
                Me.m_TorikomiResult.Result = enmImportResult.Cancel
                ' On cancel the file keeps its name and no count dialog appears.
                Exit Sub
            Else
                Me.m_TorikomiResult.Result = enmImportResult.Err
                Exit Sub
            End If

            'イベントログメッセージ出力
            If strEventLogMsg <> "" Then
                MessageBox.Show(strEventLogMsg, "伝票データインポート",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '取り込み済みファイル名を変更
            Try
                ' Order file o.csv becomes o_bak.txt in the same folder, replacing any earlier
                ' o_bak.txt.
                Dim fileName = Path.GetFileNameWithoutExtension(Me.txtFilePath_Jyu.Text)
                Dim inf As New IO.FileInfo(Me.txtFilePath_Jyu.Text)
                Dim bakName = inf.Directory.FullName & "\" & fileName & "_bak.txt"
                If File.Exists(bakName) = True Then
                    File.Delete(bakName)
                End If

                System.IO.File.Move(Me.txtFilePath_Jyu.Text, bakName)
            Catch ex As Exception
                ' The import has already finished at this point, so only this warning is shown and
                ' the count dialog still follows.
                MessageBox.Show("取込処理は正常に完了しましたが、取り込み済みファイル名を変更できませんでした。" & vbCrLf _
                                        & vbCrLf & "<エラーの詳細>" & vbCrLf & ex.Message & vbCrLf _
                                        & vbCrLf & "【重要！】" & vbCrLf _
                                        & "2重取込を防ぐため、必ず手作業でファイル名を変更しておいて下さい。" _
                                        , "伝票データインポート",
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            ' ReadCnt and WriteCnt come from the SyoriCnt that DataImportJyu filled in.
            MessageBox.Show(Me.m_TorikomiResult.SyoriCnt.ReadCnt & "件中" & Me.m_TorikomiResult.SyoriCnt.WriteCnt & "件を取込みました。", "伝票データインポート",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception

            Dim trace = New StackTrace
            Dim frame As StackFrame = trace.GetFrame(0)

            Me.m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                       & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                                       & frame.GetMethod.Name
            Exit Sub
        Finally
            ' Runs after the validation exits, the error codes, cancel and success alike.
            If bolEventLogDisp = False Then
                Call SubAfterImportBtn()        '画面パラメータ値などをセット
            End If
        End Try

    End Sub

#End Region

#Region "売上取込処理メイン"

    ''' <summary>
    ''' Sales counterpart of SubMainProc_Mit. It reads txtFilePath_Uri, tags the result as Uri, uses
    ''' the 売上 event-log file name and calls DataImportUri.
    ''' </summary>
    Private Sub SubMainProc_Uri()

        Dim lRetc As Integer

        Dim lngEventlog_SeqNo As String = ""
        Dim bolEventLogDisp As Boolean = False
        Dim strEventLogMsg As String = ""

        Try

            ' Disabled before any check so that even a quick validation failure passes through the
            ' same disable-then-SubAfterImportBtn sequence.
            Me.Enabled = False 'フォームアウト

            With Me.m_TorikomiResult
                .Initialize()
                .SyoriType = enmSyoriType.Uri
            End With

            MDL_C22_Main.g_Errmsg.Clear()
            m_BgKick.Initialize()

            'ファイル入力チェック
            Me.txtFilePath_Uri.Text = Me.txtFilePath_Uri.Text.Trim
            ' The trim is written back before this test, so a path made only of spaces counts as
            ' empty and is rejected.
            If Me.txtFilePath_Uri.Text = "" Then
                Me.m_TorikomiResult.ErrMsg = "ファイル名を入力して下さい。"
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Uri
                Exit Sub
            End If

            ' Focus for this message goes to txtFilePath_Uri so the user can correct the sales
            ' path directly.
            If System.IO.File.Exists(Me.txtFilePath_Uri.Text) = False Then
                Me.m_TorikomiResult.ErrMsg = "指定されたファイルは存在しないか、もしくはアクセス権限がありません。"
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Uri
                Exit Sub
            End If

            Dim strDirPath As String
            Dim strFileNm As String
            Dim typCharCd As MDL_C22_Main.enmCharactorCode
            Dim strKugiri As Char

            ' A failure while building either log path stops the import before anything is read,
            ' and the error text names this method.
            Try
                'パス分割
                strDirPath = ""
                Dim strfName As String = ""
                Call Com05_PathSeparate(Me.txtFilePath_Uri.Text, strDirPath, strfName)
                strFileNm = System.IO.Path.GetFileNameWithoutExtension(Me.txtFilePath_Uri.Text)

                'エラーログ（基本）
                Call Com05_PathBuild(strDirPath, "伝票データインポートエラー" & "_" & Format(Now, "yyyyMMddHHmmss") & ".txt", Me.m_sErrLogFullPath)
                'エラーレコード(エラーの無いレコードは無視）
                Call Com05_PathBuild(strDirPath, strFileNm & "_未処理伝票" & ".txt", Me.m_sErrImportFullPath)

            Catch ex As Exception
                Dim trace = New StackTrace
                Dim frame As StackFrame = trace.GetFrame(0)
                Me.m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf _
                                                     & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                                                     & frame.GetMethod.Name
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Uri
                Exit Sub
            End Try

            'イベントログのファイルフルパス作成
            Call Com05_PathBuild(FK01.gstrMyLogDirNm, C_JIKKOLOG_FILENAME_URI, lngEventlog_SeqNo)

            ' Records that a sales import has started, after the sales-specific event-log path has
            ' been built.
            Call FK01_WriteOpeLog("インポート", "対象データ:売上")

            If Me.radMoji_ShiftJIS.Checked = True Then
                typCharCd = MDL_C22_Main.enmCharactorCode.shift_JIS
            Else
                typCharCd = MDL_C22_Main.enmCharactorCode.utf8
            End If

            If Me.radKugiri_Tab.Checked = True Then
                strKugiri = ControlChars.Tab
            Else
                strKugiri = ","c
            End If

            'メイン処理呼び出し
            lRetc = MDL_C22_004.DataImportUri(Me, Me.txtFilePath_Uri.Text, Me.chkKoumokuId.Checked,
                                      m_sErrLogFullPath, m_sErrImportFullPath, lngEventlog_SeqNo,
                                      typCharCd, strKugiri,
                                      Me.m_TorikomiResult.SyoriCnt, Me.m_TorikomiResult.ErrMsg, strEventLogMsg)

            ' -100 and -150 give Warikomi, -50 gives DataErr, other negatives give Err; 0 gives
            ' Ok, 10 gives OkWarning, 100 gives Cancel, and anything else gives Err.
            If lRetc < 0 Then
                'エラー
                If lRetc = -100 OrElse lRetc = -150 Then
                    '割り込み中に重複起動
                    Me.m_TorikomiResult.Result = enmImportResult.Warikomi
                    Me.m_TorikomiResult.ErrMsg &= vbCrLf & vbCrLf & "再度インポートボタンを押して下さい。"
                ElseIf lRetc = -50 Then
                    'データエラー
                    Me.m_TorikomiResult.Result = enmImportResult.DataErr
                Else
                    Me.m_TorikomiResult.Result = enmImportResult.Err
                End If
                ' No rename and no count dialog happen after an error.
                Exit Sub
            ElseIf lRetc = 0 Then
                '処理終了　成功
                Me.m_TorikomiResult.Result = enmImportResult.Ok

            ElseIf lRetc = 10 Then
                '処理終了　ワーニングあり
                Me.m_TorikomiResult.Result = enmImportResult.OkWarning

            ElseIf lRetc = 100 Then
                'キャンセル
                Me.m_TorikomiResult.Result = enmImportResult.Cancel
                Exit Sub
            Else
                Me.m_TorikomiResult.Result = enmImportResult.Err
                Exit Sub
            End If

            'イベントログメッセージ出力
            If strEventLogMsg <> "" Then
                ' Any event-log message is shown before the file is renamed.
                MessageBox.Show(strEventLogMsg, "伝票データインポート",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '取り込み済みファイル名を変更
            Try
                ' Sales file s.csv becomes s_bak.txt in the same folder; a backup left by an
                ' earlier run is deleted first so that File.Move does not throw.
                Dim fileName = Path.GetFileNameWithoutExtension(Me.txtFilePath_Uri.Text)
                Dim inf As New IO.FileInfo(Me.txtFilePath_Uri.Text)
                Dim bakName = inf.Directory.FullName & "\" & fileName & "_bak.txt"
                If File.Exists(bakName) = True Then
                    File.Delete(bakName)
                End If

                System.IO.File.Move(Me.txtFilePath_Uri.Text, bakName)
            Catch ex As Exception
                MessageBox.Show("取込処理は正常に完了しましたが、取り込み済みファイル名を変更できませんでした。" & vbCrLf _
                                        & vbCrLf & "<エラーの詳細>" & vbCrLf & ex.Message & vbCrLf _
                                        & vbCrLf & "【重要！】" & vbCrLf _
                                        & "2重取込を防ぐため、必ず手作業でファイル名を変更しておいて下さい。" _
                                        , "伝票データインポート",
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            ' Shown only after a result of Ok or OkWarning, whether or not the rename succeeded.
            MessageBox.Show(Me.m_TorikomiResult.SyoriCnt.ReadCnt & "件中" & Me.m_TorikomiResult.SyoriCnt.WriteCnt & "件を取込みました。", "伝票データインポート",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception

            Dim trace = New StackTrace
            Dim frame As StackFrame = trace.GetFrame(0)

            ' Unexpected exceptions end up here with the method name appended, and
            ' SubAfterImportBtn still runs afterwards.
            Me.m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                       & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                                       & frame.GetMethod.Name
            Exit Sub
        Finally
            If bolEventLogDisp = False Then
                Call SubAfterImportBtn()        '画面パラメータ値などをセット
            End If
        End Try

    End Sub

#End Region

#Region "発注取込処理メイン"

    ''' <summary>
    ''' Purchase-order counterpart of SubMainProc_Mit. It reads txtFilePath_Htu, tags the result as
    ''' Htu, uses the 発注 event-log file name and calls DataImportHtu.
    ''' </summary>
    Private Sub SubMainProc_Htu()

        Dim lRetc As Integer

        Dim lngEventlog_SeqNo As String = ""
        Dim bolEventLogDisp As Boolean = False
        Dim strEventLogMsg As String = ""

        Try

            Me.Enabled = False 'フォームアウト

            With Me.m_TorikomiResult
                .Initialize()
                ' The Htu tag set here is what distinguishes this run's result from the other
                ' three flows.
                .SyoriType = enmSyoriType.Htu
            End With

            MDL_C22_Main.g_Errmsg.Clear()
            m_BgKick.Initialize()

            'ファイル入力チェック
            Me.txtFilePath_Htu.Text = Me.txtFilePath_Htu.Text.Trim
            ' Validation failures set only ErrMsg and FocusCtl; Result keeps the value it was
            ' given by Initialize.
            If Me.txtFilePath_Htu.Text = "" Then
                Me.m_TorikomiResult.ErrMsg = "ファイル名を入力して下さい。"
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Htu
                Exit Sub
            End If

            If System.IO.File.Exists(Me.txtFilePath_Htu.Text) = False Then
                Me.m_TorikomiResult.ErrMsg = "指定されたファイルは存在しないか、もしくはアクセス権限がありません。"
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Htu
                Exit Sub
            End If

            Dim strDirPath As String
            Dim strFileNm As String
            Dim typCharCd As MDL_C22_Main.enmCharactorCode
            Dim strKugiri As Char

            ' Error log and unprocessed-record paths are derived from the purchase-order file's
            ' folder and base name.
            Try
                'パス分割
                strDirPath = ""
                Dim strfName As String = ""
                Call Com05_PathSeparate(Me.txtFilePath_Htu.Text, strDirPath, strfName)
                strFileNm = System.IO.Path.GetFileNameWithoutExtension(Me.txtFilePath_Htu.Text)

                'エラーログ（基本）
                Call Com05_PathBuild(strDirPath, "伝票データインポートエラー" & "_" & Format(Now, "yyyyMMddHHmmss") & ".txt", Me.m_sErrLogFullPath)
                'エラーレコード(エラーの無いレコードは無視）
                Call Com05_PathBuild(strDirPath, strFileNm & "_未処理伝票" & ".txt", Me.m_sErrImportFullPath)

            Catch ex As Exception
                Dim trace = New StackTrace
                Dim frame As StackFrame = trace.GetFrame(0)
                Me.m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf _
                                                     & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                                                     & frame.GetMethod.Name
                Me.m_TorikomiResult.FocusCtl = Me.txtFilePath_Htu
                Exit Sub
            End Try

            'イベントログのファイルフルパス作成
            Call Com05_PathBuild(FK01.gstrMyLogDirNm, C_JIKKOLOG_FILENAME_HTU, lngEventlog_SeqNo)

            ' Records a purchase-order import as started before the encoding and delimiter are
            ' chosen.
            Call FK01_WriteOpeLog("インポート", "対象データ:発注")

            If Me.radMoji_ShiftJIS.Checked = True Then
                typCharCd = MDL_C22_Main.enmCharactorCode.shift_JIS
            Else
                typCharCd = MDL_C22_Main.enmCharactorCode.utf8
            End If

            If Me.radKugiri_Tab.Checked = True Then
                strKugiri = ControlChars.Tab
            Else
                strKugiri = ","c
            End If

            'メイン処理呼び出し
            lRetc = MDL_C22_005.DataImportHtu(Me, Me.txtFilePath_Htu.Text, Me.chkKoumokuId.Checked,
                                      m_sErrLogFullPath, m_sErrImportFullPath, lngEventlog_SeqNo,
                                      typCharCd, strKugiri,
                                      Me.m_TorikomiResult.SyoriCnt, Me.m_TorikomiResult.ErrMsg, strEventLogMsg)

            ' Same mapping as the other flows. Only 0 (Ok) and 10 (OkWarning) continue past this
            ' block.
            If lRetc < 0 Then
                'エラー
                If lRetc = -100 OrElse lRetc = -150 Then
                    '割り込み中に重複起動
                    Me.m_TorikomiResult.Result = enmImportResult.Warikomi
                    Me.m_TorikomiResult.ErrMsg &= vbCrLf & vbCrLf & "再度インポートボタンを押して下さい。"
                ElseIf lRetc = -50 Then
                    'データエラー
                    Me.m_TorikomiResult.Result = enmImportResult.DataErr
                Else
                    Me.m_TorikomiResult.Result = enmImportResult.Err
                End If
                ' Error codes return here with the file left unrenamed, ready to be imported
                ' again.
                Exit Sub
            ElseIf lRetc = 0 Then
                '処理終了　成功
                Me.m_TorikomiResult.Result = enmImportResult.Ok

            ElseIf lRetc = 10 Then
                '処理終了　ワーニングあり
                Me.m_TorikomiResult.Result = enmImportResult.OkWarning

            ElseIf lRetc = 100 Then
                'キャンセル
                Me.m_TorikomiResult.Result = enmImportResult.Cancel
                Exit Sub
            Else
                Me.m_TorikomiResult.Result = enmImportResult.Err
                Exit Sub
            End If

            'イベントログメッセージ出力
            If strEventLogMsg <> "" Then
                MessageBox.Show(strEventLogMsg, "伝票データインポート",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '取り込み済みファイル名を変更
            Try
                ' Purchase-order file h.csv becomes h_bak.txt in the same folder, replacing any
                ' earlier backup.
                Dim fileName = Path.GetFileNameWithoutExtension(Me.txtFilePath_Htu.Text)
                Dim inf As New IO.FileInfo(Me.txtFilePath_Htu.Text)
                Dim bakName = inf.Directory.FullName & "\" & fileName & "_bak.txt"
                If File.Exists(bakName) = True Then
                    File.Delete(bakName)
                End If

                System.IO.File.Move(Me.txtFilePath_Htu.Text, bakName)
            Catch ex As Exception
                ' A rename failure does not undo the import; the user must rename the file by hand
                ' to avoid importing it twice.
                MessageBox.Show("取込処理は正常に完了しましたが、取り込み済みファイル名を変更できませんでした。" & vbCrLf _
                                        & vbCrLf & "<エラーの詳細>" & vbCrLf & ex.Message & vbCrLf _
                                        & vbCrLf & "【重要！】" & vbCrLf _
                                        & "2重取込を防ぐため、必ず手作業でファイル名を変更しておいて下さい。" _
                                        , "伝票データインポート",
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            ' Reports how many records were read and how many were written, e.g. 50 read and 50
            ' written gives 50件中50件を取込みました。
            MessageBox.Show(Me.m_TorikomiResult.SyoriCnt.ReadCnt & "件中" & Me.m_TorikomiResult.SyoriCnt.WriteCnt & "件を取込みました。", "伝票データインポート",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception

            Dim trace = New StackTrace
            Dim frame As StackFrame = trace.GetFrame(0)

            Me.m_TorikomiResult.ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                       & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                                       & frame.GetMethod.Name
            Exit Sub
        Finally
            ' bolEventLogDisp stays False, so SubAfterImportBtn runs for this flow on every exit,
            ' as it does for the other three.
            If bolEventLogDisp = False Then
                Call SubAfterImportBtn()        '画面パラメータ値などをセット
            End If
        End Try

    End Sub

#End Region


End Class
