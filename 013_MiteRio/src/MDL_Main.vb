''' <summary>
''' Starts the program: refuses to run a second copy of this executable, sets up Windows Forms text
''' rendering, runs shared initialization, logs startup, then shows CutHistoryForm and finalizes
''' when it closes. The shared state is a named mutex built from the install path, and Finally
''' releases it only if this instance acquired it. Any error text collected along the way is shown
''' once, from Finally.
''' </summary>
Module MDL_Main

#Region "定数定義"

    ''Messageboxタイトル
    Public Const C_MSGBOX_TITLE As String = "切断更新履歴照会"
    ''プログラムID
    Public Const C_PG_ID As String = "DR63"

#End Region

#Region "Main"
    ''' <summary>
    ''' Kept as a module field so the mutex stays referenced while Application.Run executes.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    ''' <summary>
    ''' Main処理
    ''' </summary>
    <STAThread()>
    Public Sub Main()

        Dim errMsg As String = ""
        Dim mutexNm As String = ""
        Dim mutexGetOk As Boolean = False

        Try
            mutexGetOk = False

            '二重起動チェック
            mutexNm = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, mutexNm)
            ' A timeout of 0 tests without waiting. False means another running instance owns the
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                '二重起動時処理
                mutexGetOk = False
                MessageBox.Show(("このアプリケーションを複数起動することはできません"), C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            Else
                mutexGetOk = True
            End If

            'コントロール スタイルの適用
            System.Windows.Forms.Application.EnableVisualStyles()
            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

            'プログラムID
            gstrPgID = C_PG_ID

            '初期化 =================================================================================================================
            If FK01_Initialize(True, errMsg) <> 0 Then
                ' Leaving the Try by GoTo still runs Finally, which shows errMsg if initialization
                ' filled it in. FK01_Finalize is skipped on this path.
                GoTo Err_Section
            End If
            '操作ログ＝起動 書込 ----------------------------------------------------------------------------------------------
            FK01_WriteOpeLog("起動", "")

            Dim frmMain As New CutHistoryForm
            'フォーム初期化で中断された場合は画面を表示しない
            If frmMain.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                frmMain.Dispose()
                frmMain = Nothing
            Else
                Application.Run(frmMain)
            End If

            '終了 ===================================================================================================================
            FK01_Finalize()

            Exit Sub
        Catch ex As Exception
            Dim stError As StackFrame = New StackTrace().GetFrame(0)
            ' Frame 0 of a new StackTrace is Main itself, so the message names this method rather
            ' than where the exception was thrown.
            errMsg = ex.Message & vbCrLf & vbCrLf & stError.GetMethod.ToString
            GoTo Err_Section
        Finally
            ' Both the initialization failure and a caught exception are reported through this
            ' single message box.
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Only the owner may release the mutex. When the instance check failed, nothing was
            ' acquired.
            If mutexGetOk = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
        Exit Sub
Err_Section:
        Exit Sub
    End Sub
#End Region

End Module
