' Runs the import and delete buttons of the form: three voucher-file imports (purchase, receipt
' and payment), each handed to its own MDL_C22_00x import routine, and a delete of imported
' estimate data through MDL_C22_002.DataDeleteEst. Each method follows the same sequence: disable
' the form, reset m_TorikomiResult, g_Errmsg and m_BgKick, check the input, build log paths into
' the shared fields m_sErrLogFullPath and m_sErrImportFullPath, write an operation log through
' FK01, call the worker, then turn its integer return code into m_TorikomiResult.Result. Problems
' are reported by writing ErrMsg and FocusCtl into m_TorikomiResult, not by a return value.
' Because Exit Sub inside Try still runs Finally, every path, including the early validation
' exits, ends in the Finally block that calls SubAfterImportBtn.
Partial Public Class FRM_C22_001
    Inherits FRM_COM01_001

#Region "SubMainProc_Sir"
    ' *********************************************************************************
    '　機能：実行ボタン押下処理（非同期処理起動）仕入
    '　引数：
    '　戻値：
    '　備考：
    ' *********************************************************************************
    Private Sub SubMainProc_Sir()
        ' iRtn holds the import routine's return code, sJikkoLog receives the execution-log path,
        ' and sKeikoku collects warning text from the import, which is shown only on the success
        ' path.
        Dim iRtn As Integer
        Dim sJikkoLog As String = ""
        ' Starts False and is only read in Finally; while it stays False, the Finally block calls
        ' SubAfterImportBtn on every exit.
        Dim bErrWriteJ As Boolean = False
        Dim sKeikoku As String = ""

        Try
            ' The form is disabled before any check, so even the early validation exits below
            ' leave it disabled until the Finally block runs.
            Me.Enabled = False

            '戻り値の初期化
            With m_TorikomiResult
                .Initialize()
                .SyoriType = enmSyoriType.Sir   'この処理は仕入取込
            End With

            'エラーメッセージコレクションクリア
            g_Errmsg.Clear()

            'バッググラウンド起動構造体の初期化
            m_BgKick.Initialize()

            '---↓↓↓ここから起動条件チェック---
            'ファイル指定チェック
            txtFilePath_Sir.Text = txtFilePath_Sir.Text.Trim()
            ' The trimmed text was written back to the textbox, so a path of only spaces counts as
            ' empty here, and every later step uses the trimmed path.
            If txtFilePath_Sir.Text = "" Then
                m_TorikomiResult.ErrMsg = "ファイル名を入力して下さい。"
                m_TorikomiResult.FocusCtl = txtFilePath_Sir
                Exit Sub
            End If
            'ファイル存在チェック
            If System.IO.File.Exists(txtFilePath_Sir.Text) = False Then
                ' File.Exists also returns False for an invalid path or one the process cannot
                ' read, which is why the message names both causes.
                m_TorikomiResult.ErrMsg = "指定されたファイルは存在しないか、もしくはアクセス権限がありません。"
                m_TorikomiResult.FocusCtl = txtFilePath_Sir
                Exit Sub
            End If

            '取り込みエラーログファイルフルパス生成
            Try
                Dim strDir As String = ""
                Dim strTmpFile As String
                Dim strName As String = ""
                ' strDir, filled by Com05_PathSeparate, is the folder the two log files are built
                ' in, so they land next to the input file.
                Call Com05.Com05_PathSeparate(txtFilePath_Sir.Text, strDir, strName)
                strTmpFile = System.IO.Path.GetFileNameWithoutExtension(txtFilePath_Sir.Text)
                ' The error log name gets a 14-digit year-month-day-hour-minute-second stamp, so
                ' each run writes a new file. The unprocessed-voucher file is named from the
                ' input's base name, for example sir.csv becomes sir_未処理伝票.txt, and is reused
                ' across runs on the same file.
                Call Com05.Com05_PathBuild(strDir, "伝票データインポートエラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
                Call Com05.Com05_PathBuild(strDir, strTmpFile & "_未処理伝票.txt", m_sErrImportFullPath)
            Catch ex As Exception
                ' GetFrame(0) is the current method's frame, so the message ends with FRM_C22_001
                ' and SubMainProc_Sir.
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & ControlChars.NewLine & ControlChars.NewLine _
                                        & ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                                        & st.GetMethod.ReflectedType.ToString() & ControlChars.NewLine _
                                        & st.GetMethod.Name
                m_TorikomiResult.FocusCtl = txtFilePath_Sir
                Exit Sub
            End Try

            '---↓↓↓お金クラス処理　実行ログファイル名設定---
            Call Com05.Com05_PathBuild(FK01.gstrMyLogDirNm, C_JIKKOLOG_FILENAME_SIR, sJikkoLog)

            '---↓↓↓お金クラス処理　操作ログ書き込み---
            Call FK01.FK01_WriteOpeLog("インポート", "対象データ:仕入")

            '---↓↓↓ここから実際の処理---
            Dim eEncode As enmCharactorCode
            ' The encoding and delimiter radio buttons and chkKoumokuId are shared by all three
            ' imports. An unchecked ShiftJIS button means UTF-8, and an unchecked Tab button means
            ' comma.
            Dim iDelimiter As Char
            If radMoji_ShiftJIS.Checked = True Then eEncode = enmCharactorCode.shift_JIS Else eEncode = enmCharactorCode.utf8
            If radKugiri_Tab.Checked = True Then iDelimiter = ControlChars.Tab Else iDelimiter = ","c
            ' After this call the code reads m_TorikomiResult.SyoriCnt and ErrMsg as the import's
            ' results, and sKeikoku as its warning text.
            iRtn = MDL_C22_006.DataImportSir(Me, txtFilePath_Sir.Text, chkKoumokuId.Checked _
                                                       , m_sErrLogFullPath, m_sErrImportFullPath, sJikkoLog _
                                                       , eEncode, iDelimiter, m_TorikomiResult.SyoriCnt _
                                                       , m_TorikomiResult.ErrMsg, sKeikoku)

            ' Codes of -50 or below are split by the inner Select. For example, -150 or -100 goes
            ' to WARIKOMI, -50 to DATAERR, and -200 to ERROR_EXIT. A code such as -10 or 5 is
            ' matched only by the outer Case Else and also goes to ERROR_EXIT.
            Select Case iRtn
                Case Is <= -50
                    Select Case iRtn
                        Case C_INTERRUPTION     '-150:割り込み
                            GoTo WARIKOMI
                        Case C_ERR_HANDLING     '-100:キャンセル
                            GoTo WARIKOMI
                        Case C_DATA_ERR         ' -50:データエラー（エラーログを作成した場合）
                            GoTo DATAERR
                        Case Else               '入力チェックエラー、例外エラー、想定外エラー
                            GoTo ERROR_EXIT
                    End Select
                ' Only 0 and 10 fall through to GoTo NO_ERROR_EXIT; 100 leaves at once with no
                ' message and no rename.
                Case 0
                    m_TorikomiResult.Result = enmImportResult.Ok
                Case 10                 '警告あり終了
                    m_TorikomiResult.Result = enmImportResult.OkWarning
                Case 100                'ユーザーキャンセル
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub
                Case Else
                    GoTo ERROR_EXIT
            End Select
            ' Without this jump, the success path would run straight into the DATAERR label below.
            GoTo NO_ERROR_EXIT

' Only Result changes here: the input file is not renamed and no count message is shown.
DATAERR:
            '正常終了でも、取込でエラーがあったらこっち
            m_TorikomiResult.Result = enmImportResult.DataErr   '戻り値のみ
            Exit Sub

' Both the interruption code and the cancel code land here, and the appended line asks the user to
' press import again.
WARIKOMI:
            '処理が割り込まれて中断された
            m_TorikomiResult.Result = enmImportResult.Warikomi
            m_TorikomiResult.ErrMsg &= ControlChars.NewLine & ControlChars.NewLine _
                                    & "再度インポートボタンを押して下さい。"
            Exit Sub

' ErrMsg is left as the import routine filled it.
ERROR_EXIT:
            '入力チェックエラー、例外エラー、想定外エラー
            ' → エラーメッセージは共通エリアにある
            m_TorikomiResult.Result = enmImportResult.Err
            Exit Sub

' Reached only after Result was set to Ok or OkWarning.
NO_ERROR_EXIT:
            'データ取込正常終了時処理

            If sKeikoku <> "" Then
                ' The warning is shown before the rename and the count message.
                Windows.Forms.MessageBox.Show(sKeikoku, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '取り込み済みファイルをリネーム
            Try
                Dim strTmpFile As String
                strTmpFile = System.IO.Path.GetFileNameWithoutExtension(txtFilePath_Sir.Text)
                Dim fi As New System.IO.FileInfo(txtFilePath_Sir.Text)
                ' The backup always ends in .txt, whatever the input's extension. For example,
                ' C:\data\sir.csv becomes C:\data\sir_bak.txt.
                Dim sRenamePath As String = fi.Directory.FullName & "\" & strTmpFile & "_bak.txt"
                If System.IO.File.Exists(sRenamePath) = True Then
                    ' File.Move throws when the destination exists, so an older backup with the
                    ' same name is deleted first and lost.
                    System.IO.File.Delete(sRenamePath)
                End If
                System.IO.File.Move(txtFilePath_Sir.Text, sRenamePath)
            Catch ex As Exception
                ' A failed rename does not change Result. It only warns the user to rename the
                ' file by hand, so the same file is not imported twice.
                Windows.Forms.MessageBox.Show("取込処理は正常に完了しましたが、取り込み済みファイル名を変更できませんでした。" & ControlChars.NewLine & ControlChars.NewLine _
                                            & "<エラーの詳細>" & ControlChars.NewLine _
                                            & ex.Message & ControlChars.NewLine _
                                            & ControlChars.NewLine _
                                            & "【重要！】" & ControlChars.NewLine _
                                            & "2重取込を防ぐため、必ず手作業でファイル名を変更しておいて下さい。", "伝票データインポート" _
                                            , MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            '正常終了メッセージ表示
            With m_TorikomiResult.SyoriCnt
                ' ReadCnt and WriteCnt come from SyoriCnt as left by DataImportSir; 120 read and
                ' 118 written shows as 120件中118件を取込みました。.
                Windows.Forms.MessageBox.Show(.ReadCnt & "件中" & .WriteCnt & "件を取込みました。" _
                                            , "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End With

        Catch ex As Exception
            ' An unexpected exception replaces ErrMsg with its message plus this method's type and
            ' name. FocusCtl and Result are not set here.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            m_TorikomiResult.ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                                    & st.GetMethod.ReflectedType.ToString() & ControlChars.NewLine _
                                    & st.GetMethod.Name
        Finally
            ' Runs after every exit above, including the validation exits and the label exits.
            If bErrWriteJ = False Then
                Call SubAfterImportBtn()
            End If
        End Try

    End Sub
#End Region

#Region "SubMainProc_Nyk"
    ' *********************************************************************************
    '　機能：実行ボタン押下処理（非同期処理起動）入金
    '　引数：
    '　戻値：
    '　備考：
    ' *********************************************************************************
    Private Sub SubMainProc_Nyk()
        ' Same variables and roles as in SubMainProc_Sir; sKeikoku is shown only after a
        ' successful receipt import.
        Dim iRtn As Integer
        Dim sJikkoLog As String = ""
        Dim bErrWriteJ As Boolean = False
        Dim sKeikoku As String = ""

        Try
            ' The form is disabled before any check, as in the purchase import.
            Me.Enabled = False

            '戻り値の初期化
            With m_TorikomiResult
                .Initialize()
                .SyoriType = enmSyoriType.Nyk   'この処理は入金取込
            End With

            'エラーメッセージコレクションクリア
            g_Errmsg.Clear()

            'バッググラウンド起動構造体の初期化
            m_BgKick.Initialize()

            '---↓↓↓ここから起動条件チェック---
            'ファイル指定チェック
            txtFilePath_Nyk.Text = txtFilePath_Nyk.Text.Trim()
            ' The path was trimmed and written back above, so spaces alone count as no file.
            If txtFilePath_Nyk.Text = "" Then
                m_TorikomiResult.ErrMsg = "ファイル名を入力して下さい。"
                m_TorikomiResult.FocusCtl = txtFilePath_Nyk
                Exit Sub
            End If
            'ファイル存在チェック
            If System.IO.File.Exists(txtFilePath_Nyk.Text) = False Then
                ' A missing file and an unreadable one both return False from File.Exists.
                m_TorikomiResult.ErrMsg = "指定されたファイルは存在しないか、もしくはアクセス権限がありません。"
                m_TorikomiResult.FocusCtl = txtFilePath_Nyk
                Exit Sub
            End If

            '取り込みエラーログファイルフルパス生成
            Try
                Dim strDir As String = ""
                Dim strTmpFile As String
                Dim strName As String = ""
                ' The logs are built in the input file's own folder, taken from strDir.
                Call Com05.Com05_PathSeparate(txtFilePath_Nyk.Text, strDir, strName)
                strTmpFile = System.IO.Path.GetFileNameWithoutExtension(txtFilePath_Nyk.Text)
                ' The timestamped name gives each run its own error log; the unprocessed-voucher
                ' name depends only on the input's base name.
                Call Com05.Com05_PathBuild(strDir, "伝票データインポートエラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
                Call Com05.Com05_PathBuild(strDir, strTmpFile & "_未処理伝票.txt", m_sErrImportFullPath)
            Catch ex As Exception
                ' Frame 0 names SubMainProc_Nyk in the message.
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & ControlChars.NewLine & ControlChars.NewLine _
                                        & ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                                        & st.GetMethod.ReflectedType.ToString() & ControlChars.NewLine _
                                        & st.GetMethod.Name
                m_TorikomiResult.FocusCtl = txtFilePath_Nyk
                Exit Sub
            End Try

            '---↓↓↓お金クラス処理　実行ログファイル名設定---
            Call Com05.Com05_PathBuild(FK01.gstrMyLogDirNm, C_JIKKOLOG_FILENAME_NYK, sJikkoLog)

            '---↓↓↓お金クラス処理　操作ログ書き込み---
            Call FK01.FK01_WriteOpeLog("インポート", "対象データ:入金")

            '---↓↓↓ここから実際の処理---
            Dim eEncode As enmCharactorCode
            Dim iDelimiter As Char
            ' Same shared encoding and delimiter choice as the other imports.
            If radMoji_ShiftJIS.Checked = True Then eEncode = enmCharactorCode.shift_JIS Else eEncode = enmCharactorCode.utf8
            If radKugiri_Tab.Checked = True Then iDelimiter = ControlChars.Tab Else iDelimiter = ","c
            ' Differs from the purchase import only in calling MDL_C22_007.DataImportNyk with the
            ' receipt path.
            iRtn = MDL_C22_007.DataImportNyk(Me, txtFilePath_Nyk.Text, chkKoumokuId.Checked _
                                                       , m_sErrLogFullPath, m_sErrImportFullPath, sJikkoLog _
                                                       , eEncode, iDelimiter, m_TorikomiResult.SyoriCnt _
                                                       , m_TorikomiResult.ErrMsg, sKeikoku)

            ' Same return-code mapping as the purchase import: -150 and -100 go to WARIKOMI, -50
            ' to DATAERR, other negatives and unknown codes to ERROR_EXIT.
            Select Case iRtn
                Case Is <= -50
                    Select Case iRtn
                        Case C_INTERRUPTION     '-150:割り込み
                            GoTo WARIKOMI
                        Case C_ERR_HANDLING     '-100:キャンセル
                            GoTo WARIKOMI
                        Case C_DATA_ERR         ' -50:データエラー（エラーログを作成した場合）
                            GoTo DATAERR
                        Case Else               '入力チェックエラー、例外エラー、想定外エラー
                            GoTo ERROR_EXIT
                    End Select
                Case 0
                    m_TorikomiResult.Result = enmImportResult.Ok
                Case 10                 '警告あり終了
                    m_TorikomiResult.Result = enmImportResult.OkWarning
                ' A user cancel leaves without a message or rename, but Finally still runs.
                Case 100                'ユーザーキャンセル
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub
                Case Else
                    GoTo ERROR_EXIT
            End Select
            ' Skips the label blocks so that only 0 and 10 reach the success handling.
            GoTo NO_ERROR_EXIT

DATAERR:
            '正常終了でも、取込でエラーがあったらこっち
            m_TorikomiResult.Result = enmImportResult.DataErr   '戻り値のみ
            ' The input file keeps its name after a data error.
            Exit Sub

WARIKOMI:
            '処理が割り込まれて中断された
            m_TorikomiResult.Result = enmImportResult.Warikomi
            ' The retry hint is appended to whatever message the import routine left.
            m_TorikomiResult.ErrMsg &= ControlChars.NewLine & ControlChars.NewLine _
                                    & "再度インポートボタンを押して下さい。"
            Exit Sub

ERROR_EXIT:
            '入力チェックエラー、例外エラー、想定外エラー
            ' → エラーメッセージは共通エリアにある
            m_TorikomiResult.Result = enmImportResult.Err
            Exit Sub

NO_ERROR_EXIT:
            'データ取込正常終了時処理

            If sKeikoku <> "" Then
                ' Shown only when DataImportNyk returned warning text.
                Windows.Forms.MessageBox.Show(sKeikoku, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '取り込み済みファイルをリネーム
            Try
                Dim strTmpFile As String
                strTmpFile = System.IO.Path.GetFileNameWithoutExtension(txtFilePath_Nyk.Text)
                Dim fi As New System.IO.FileInfo(txtFilePath_Nyk.Text)
                ' For example, D:\in\nyk.tsv is moved to D:\in\nyk_bak.txt.
                Dim sRenamePath As String = fi.Directory.FullName & "\" & strTmpFile & "_bak.txt"
                If System.IO.File.Exists(sRenamePath) = True Then
                    ' Clears the destination, because File.Move will not overwrite.
                    System.IO.File.Delete(sRenamePath)
                End If
                System.IO.File.Move(txtFilePath_Nyk.Text, sRenamePath)
            Catch ex As Exception
                ' Result stays Ok or OkWarning even when this warning appears.
                Windows.Forms.MessageBox.Show("取込処理は正常に完了しましたが、取り込み済みファイル名を変更できませんでした。" & ControlChars.NewLine & ControlChars.NewLine _
                                            & "<エラーの詳細>" & ControlChars.NewLine _
                                            & ex.Message & ControlChars.NewLine _
                                            & ControlChars.NewLine _
                                            & "【重要！】" & ControlChars.NewLine _
                                            & "2重取込を防ぐため、必ず手作業でファイル名を変更しておいて下さい。", "伝票データインポート" _
                                            , MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            '正常終了メッセージ表示
            With m_TorikomiResult.SyoriCnt
                ' Reports the counts written by the receipt import.
                Windows.Forms.MessageBox.Show(.ReadCnt & "件中" & .WriteCnt & "件を取込みました。" _
                                            , "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Catch-all for exceptions outside the inner Try blocks; the form still reaches
            ' SubAfterImportBtn through Finally.
            m_TorikomiResult.ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                                    & st.GetMethod.ReflectedType.ToString() & ControlChars.NewLine _
                                    & st.GetMethod.Name
        Finally
            If bErrWriteJ = False Then
                Call SubAfterImportBtn()
            End If
        End Try

    End Sub
#End Region


#Region "SubMainProc_Sha"
    ' *********************************************************************************
    '　機能：実行ボタン押下処理（非同期処理起動）支払
    '　引数：
    '　戻値：
    '　備考：
    ' *********************************************************************************
    Private Sub SubMainProc_Sha()
        ' Same variables as the other imports; this one handles the payment file.
        Dim iRtn As Integer
        Dim sJikkoLog As String = ""
        Dim bErrWriteJ As Boolean = False
        Dim sKeikoku As String = ""

        Try
            ' The form is disabled first, so every exit below depends on Finally.
            Me.Enabled = False

            '戻り値の初期化
            With m_TorikomiResult
                .Initialize()
                .SyoriType = enmSyoriType.Sha   'この処理は支払取込
            End With

            'エラーメッセージコレクションクリア
            g_Errmsg.Clear()

            'バッググラウンド起動構造体の初期化
            m_BgKick.Initialize()

            '---↓↓↓ここから起動条件チェック---
            'ファイル指定チェック
            txtFilePath_Sha.Text = txtFilePath_Sha.Text.Trim()
            ' An empty path stops here with focus set on txtFilePath_Sha.
            If txtFilePath_Sha.Text = "" Then
                m_TorikomiResult.ErrMsg = "ファイル名を入力して下さい。"
                m_TorikomiResult.FocusCtl = txtFilePath_Sha
                Exit Sub
            End If
            'ファイル存在チェック
            If System.IO.File.Exists(txtFilePath_Sha.Text) = False Then
                ' Covers both a missing file and one that cannot be accessed.
                m_TorikomiResult.ErrMsg = "指定されたファイルは存在しないか、もしくはアクセス権限がありません。"
                m_TorikomiResult.FocusCtl = txtFilePath_Sha
                Exit Sub
            End If

            '取り込みエラーログファイルフルパス生成
            Try
                Dim strDir As String = ""
                Dim strTmpFile As String
                Dim strName As String = ""
                ' Both log paths go in the payment file's folder.
                Call Com05.Com05_PathSeparate(txtFilePath_Sha.Text, strDir, strName)
                strTmpFile = System.IO.Path.GetFileNameWithoutExtension(txtFilePath_Sha.Text)
                ' The error log is stamped to the second; the unprocessed-voucher file reuses the
                ' input's base name.
                Call Com05.Com05_PathBuild(strDir, "伝票データインポートエラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
                Call Com05.Com05_PathBuild(strDir, strTmpFile & "_未処理伝票.txt", m_sErrImportFullPath)
            Catch ex As Exception
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                ' Path-building failures are reported with focus on the payment path box.
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & ControlChars.NewLine & ControlChars.NewLine _
                                        & ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                                        & st.GetMethod.ReflectedType.ToString() & ControlChars.NewLine _
                                        & st.GetMethod.Name
                m_TorikomiResult.FocusCtl = txtFilePath_Sha
                Exit Sub
            End Try

            '---↓↓↓お金クラス処理　実行ログファイル名設定---
            Call Com05.Com05_PathBuild(FK01.gstrMyLogDirNm, C_JIKKOLOG_FILENAME_SHA, sJikkoLog)

            '---↓↓↓お金クラス処理　操作ログ書き込み---
            Call FK01.FK01_WriteOpeLog("インポート", "対象データ:支払")

            '---↓↓↓ここから実際の処理---
            Dim eEncode As enmCharactorCode
            Dim iDelimiter As Char
            ' Reads the same shared radio buttons as the purchase and receipt imports.
            If radMoji_ShiftJIS.Checked = True Then eEncode = enmCharactorCode.shift_JIS Else eEncode = enmCharactorCode.utf8
            If radKugiri_Tab.Checked = True Then iDelimiter = ControlChars.Tab Else iDelimiter = ","c
            ' The payment import goes to MDL_C22_008.DataImportSha; the other arguments match the
            ' purchase import.
            iRtn = MDL_C22_008.DataImportSha(Me, txtFilePath_Sha.Text, chkKoumokuId.Checked _
                                                       , m_sErrLogFullPath, m_sErrImportFullPath, sJikkoLog _
                                                       , eEncode, iDelimiter, m_TorikomiResult.SyoriCnt _
                                                       , m_TorikomiResult.ErrMsg, sKeikoku)

            ' Same mapping: only 0 and 10 lead to the rename and count message.
            Select Case iRtn
                Case Is <= -50
                    Select Case iRtn
                        Case C_INTERRUPTION     '-150:割り込み
                            GoTo WARIKOMI
                        Case C_ERR_HANDLING     '-100:キャンセル
                            GoTo WARIKOMI
                        Case C_DATA_ERR         ' -50:データエラー（エラーログを作成した場合）
                            GoTo DATAERR
                        Case Else               '入力チェックエラー、例外エラー、想定外エラー
                            GoTo ERROR_EXIT
                    End Select
                Case 0
                    m_TorikomiResult.Result = enmImportResult.Ok
                Case 10                 '警告あり終了
                    m_TorikomiResult.Result = enmImportResult.OkWarning
                Case 100                'ユーザーキャンセル
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub
                Case Else
                    GoTo ERROR_EXIT
            End Select
            ' Prevents falling into the DATAERR block.
            GoTo NO_ERROR_EXIT

DATAERR:
            '正常終了でも、取込でエラーがあったらこっち
            m_TorikomiResult.Result = enmImportResult.DataErr   '戻り値のみ
            ' The file is left unrenamed, so it can be imported again after the errors are
            ' handled.
            Exit Sub

WARIKOMI:
            '処理が割り込まれて中断された
            m_TorikomiResult.Result = enmImportResult.Warikomi
            ' Adds the retry request for the interruption and cancel codes.
            m_TorikomiResult.ErrMsg &= ControlChars.NewLine & ControlChars.NewLine _
                                    & "再度インポートボタンを押して下さい。"
            Exit Sub

ERROR_EXIT:
            '入力チェックエラー、例外エラー、想定外エラー
            ' → エラーメッセージは共通エリアにある
            m_TorikomiResult.Result = enmImportResult.Err
            Exit Sub

NO_ERROR_EXIT:
            'データ取込正常終了時処理

            If sKeikoku <> "" Then
                ' Warning text from the payment import is shown before the file is renamed.
                Windows.Forms.MessageBox.Show(sKeikoku, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '取り込み済みファイルをリネーム
            Try
                Dim strTmpFile As String
                strTmpFile = System.IO.Path.GetFileNameWithoutExtension(txtFilePath_Sha.Text)
                Dim fi As New System.IO.FileInfo(txtFilePath_Sha.Text)
                ' The backup is placed in the input's folder as base name plus _bak.txt.
                Dim sRenamePath As String = fi.Directory.FullName & "\" & strTmpFile & "_bak.txt"
                If System.IO.File.Exists(sRenamePath) = True Then
                    ' Any earlier backup of the same name is removed first, because File.Move
                    ' fails on an existing destination.
                    System.IO.File.Delete(sRenamePath)
                End If
                System.IO.File.Move(txtFilePath_Sha.Text, sRenamePath)
            Catch ex As Exception
                ' The import already finished, so the user is told to rename the file by hand.
                Windows.Forms.MessageBox.Show("取込処理は正常に完了しましたが、取り込み済みファイル名を変更できませんでした。" & ControlChars.NewLine & ControlChars.NewLine _
                                            & "<エラーの詳細>" & ControlChars.NewLine _
                                            & ex.Message & ControlChars.NewLine _
                                            & ControlChars.NewLine _
                                            & "【重要！】" & ControlChars.NewLine _
                                            & "2重取込を防ぐため、必ず手作業でファイル名を変更しておいて下さい。", "伝票データインポート" _
                                            , MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            '正常終了メッセージ表示
            With m_TorikomiResult.SyoriCnt
                ' Displays read and written counts for the payment import.
                Windows.Forms.MessageBox.Show(.ReadCnt & "件中" & .WriteCnt & "件を取込みました。" _
                                            , "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Exception text plus this method's type and name become the message.
            m_TorikomiResult.ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                                    & st.GetMethod.ReflectedType.ToString() & ControlChars.NewLine _
                                    & st.GetMethod.Name
        Finally
            ' SubAfterImportBtn runs on every exit while bErrWriteJ stays False.
            If bErrWriteJ = False Then
                Call SubAfterImportBtn()
            End If
        End Try

    End Sub
#End Region

#Region "SubMainProc_Est_Delete"
    ' *********************************************************************************
    '　機能：削除実行ボタン押下処理（非同期処理起動）見積
    '　引数：
    '　戻値：
    '　備考：
    ' *********************************************************************************
    Private Sub SubMainProc_Est_Delete()
        ' No file path, execution log or warning text is used here; only the error log path is
        ' built.
        Dim iRtn As Integer
        Dim bErrWriteJ As Boolean = False

        Try
            ' Disabled before the confirmation, so answering No still passes through Finally.
            Me.Enabled = False

            '戻り値の初期化
            With m_TorikomiResult
                ' SyoriType is set to the estimate value so later handling knows this run was a
                ' delete.
                .Initialize()
                .SyoriType = enmSyoriType.Mit   'この処理は見積データ削除
            End With

            'エラーメッセージコレクションクリア
            g_Errmsg.Clear()

            '確認メッセージ
            If MessageBox.Show("指定した条件のインポートした見積データを削除してもよろしいですか？", "伝票データインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                ' Declining leaves Result as Initialize left it, with no ErrMsg set.
                Exit Sub
            End If

            '検索条件設定
            With g_clsMit.m_Joken
                ' The criteria are reset before each run, so values from a previous delete do not
                ' carry over.
                .Initialize()

                ' Limits the delete to rows flagged as imported.
                .ImportFl = 1    '抽出条件　インポートフラグ    1=インポートしたデータ
                ' A voucher number sets both ends of the range to the same value: 123 gives
                ' DataNo_Fr = DataNo_To = 123. Text that CInt cannot convert throws and is caught
                ' by the outer Catch.
                If txtDenNo.Text.Trim <> "" Then
                    .DataNo_Fr = CInt(txtDenNo.Text.Trim)   '抽出条件　伝票番号自
                    .DataNo_To = CInt(txtDenNo.Text.Trim)   '抽出条件　伝票番号至
                Else
                    ' With no number entered, both bounds are 0.
                    .DataNo_Fr = 0  '抽出条件　伝票番号自
                    .DataNo_To = 0  '抽出条件　伝票番号至
                End If
                ' The times make the range cover whole days, with the To date fully included.
                ' Empty date boxes give strings starting with a space, for example " 00:00:00".
                .Trk_Ymd_Fr = txtTorikomiYmdFr.Text.Trim & " 00:00:00"     '抽出条件　インポート実施日時自
                .Trk_Ymd_To = txtTorikomiYmdTo.Text.Trim & " 23:59:59"     '抽出条件　インポート実施日時至

                ' Sort order for the selection: newest voucher date first, then highest data
                ' number.
                .OrderBy = "MH.DEN_YMD DESC, MH.MDATA_NO DESC" 'ソート順

            End With

            'インポート実行エラーログファイルフルパス生成
            Try
                ' Unlike the imports, this error log goes in FK01.gstrMyLogDirNm, because no input
                ' file exists.
                Call Com05.Com05_PathBuild(FK01.gstrMyLogDirNm, "入金インポートデータ削除エラー_" & Format(Now, "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
            Catch ex As Exception
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & ControlChars.NewLine & ControlChars.NewLine _
                                        & ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                                        & st.GetMethod.ReflectedType.ToString() & ControlChars.NewLine _
                                        & st.GetMethod.Name
                ' Focus goes to btnDelete because there is no path box to return to.
                m_TorikomiResult.FocusCtl = btnDelete
                Exit Sub
            End Try

            'バッググラウンド起動構造体の初期化
            m_BgKick.Initialize()

            '---↓↓↓お金クラス処理　操作ログ書き込み---
            Call FK01.FK01_WriteOpeLog("削除", "期間: " & txtTorikomiYmdFr.Text.Trim & " ～ " & txtTorikomiYmdTo.Text.Trim & ", 対象: 見積")

            '---↓↓↓ここから実際の処理---
            iRtn = MDL_C22_002.DataDeleteEst(Me _
                                            , m_sErrLogFullPath _
                                            , m_TorikomiResult.ErrMsg)

            ' Same return-code mapping as the imports, but WARIKOMI asks the user to press the
            ' delete button again.
            Select Case iRtn
                Case Is <= -50
                    Select Case iRtn
                        Case C_INTERRUPTION     '-150:割り込み
                            GoTo WARIKOMI
                        Case C_ERR_HANDLING     '-100:キャンセル
                            GoTo WARIKOMI
                        Case C_DATA_ERR         ' -50:データエラー（エラーログを作成した場合）
                            GoTo DATAERR
                        Case Else               '入力チェックエラー、例外エラー、想定外エラー
                            GoTo ERROR_EXIT
                    End Select
                Case 0  '正常に終了
                    m_TorikomiResult.Result = enmImportResult.Ok
                Case 10                 '警告あり終了
                    m_TorikomiResult.Result = enmImportResult.OkWarning
                Case 100                'ユーザーキャンセル
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    Exit Sub
                Case Else
                    GoTo ERROR_EXIT
            End Select
            ' Only 0 and 10 reach the completion message.
            GoTo NO_ERROR_EXIT

DATAERR:
            '正常終了でも、取込でエラーがあったらこっち
            m_TorikomiResult.Result = enmImportResult.DataErr   '戻り値のみ
            ' A data error sets Result only and shows nothing here.
            Exit Sub

WARIKOMI:
            '処理が割り込まれて中断された
            m_TorikomiResult.Result = enmImportResult.Warikomi
            ' The retry hint names the delete button, not the import button.
            m_TorikomiResult.ErrMsg &= ControlChars.NewLine & ControlChars.NewLine _
                                    & "再度削除実行ボタンを押して下さい。"
            Exit Sub

ERROR_EXIT:
            '入力チェックエラー、例外エラー、想定外エラー
            ' → エラーメッセージは共通エリアにある
            m_TorikomiResult.Result = enmImportResult.Err
            ' ErrMsg is left as DataDeleteEst set it.
            Exit Sub

NO_ERROR_EXIT:
            'データ削除正常終了時処理

            '正常終了メッセージ表示
            MessageBox.Show("見積データの削除が完了しました。", "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Exceptions from the date or number conversion above also end up here.
            m_TorikomiResult.ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                                    & st.GetMethod.ReflectedType.ToString() & ControlChars.NewLine _
                                    & st.GetMethod.Name
        Finally
            ' The delete path ends in the same post-processing call as the imports.
            If bErrWriteJ = False Then
                Call SubAfterImportBtn()
            End If
        End Try

    End Sub
#End Region


End Class
