''' <summary>
''' Entry point for the production instruction program. It blocks a second instance with a named
''' mutex, sets the program ID, initializes the shared FK01 environment, logs startup, and runs the
''' main form until it closes, then finalizes FK01. Errors from initialization or from a caught
''' exception are collected in errMsg and shown once in the Finally block. The mutex is released
''' only when this process acquired it. The public tables, input conditions and processing form are
''' module-level state that other modules can reach.
''' </summary>
Module MDL_DL61_Main
    ''' <summary>
    ''' メインフォームのタイトル
    ''' </summary>
    Public Const C_MSGBOX_TITLE As String = "生産指示書"

    ''' <summary>
    ''' プログラムID
    ''' </summary>
    Public Const C_PG_ID As String = "DL61"

    ''' <summary>
    ''' 生産指示書のタイトル
    ''' </summary>
    Public Const C_DOCUMENT_TITLE_SEISANSIJI = "生産指示書"

    ''' <summary>
    ''' プロセス二重起動防止用ミューテックス
    ''' </summary>
    Private m_mutex As Threading.Mutex

    '----------------------------------------------------------------------------------------
    ' データテーブル
    '----------------------------------------------------------------------------------------
    ''' <summary>伝票データ</summary>
    Public m_dtDenpyo As DataTable

    ''' <summary>印刷ON/OFFデータ</summary>
    Public m_dtPrintOn As DataTable

    ''' <summary>生産指示書</summary>
    Public m_dtMeisai As DataTable

    '----------------------------------------------------------------------------------------
    ''' <summary>入力条件</summary>
    Public m_Joken As MDL_DL61_001.Joken = New MDL_DL61_001.Joken()

    ''' <summary>処理中フォーム</summary>
    Public m_frmSyori As FRM_COM09_001 = Nothing


    ''' <summary>実績データの履歴を iniから取得するためのキー</summary>
    Public m_iniKeyInsatuOn() As String = {"ZenkaiInsatuOn_Seisansiji"}
    Public m_iniKeyPrinterNm() As String = {"ZenkaiPrinterName_Seisansiji"}
    Sub Main()
        Dim errMsg As String = ""
        Dim mtxNm As String
        Dim mutex As Boolean = False

        Try
            'プロセス二重起動防止
            mutex = False
            ' The mutex name is the exe path with every backslash removed, so it depends on the
            ' folder. For example, "C:\App" & "DL61" & ".exe" gives "C:\AppDL61.exe", which
            ' becomes "C:AppDL61.exe".
            mtxNm = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Threading.Mutex(False, mtxNm)
            ' A zero timeout tests ownership without blocking, and False means another process
            ' holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                mutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'アプリケーションを終了する
                Application.Exit()
            Else
                ' The flag lets Finally release only a mutex this process owns, since ReleaseMutex
                ' throws on an unowned mutex.
                mutex = True
                '通常処理
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                'プログラムID設定
                FK01.gstrPgID = C_PG_ID

                ' A nonzero result stops startup, and Return still passes through Finally, which
                ' shows any message set here.
                Dim errNum As Integer = FK01.FK01_Initialize(True, errMsg)
                If errNum <> 0 Then
                    Return
                End If

                ''アプリケーション起動ログ
                FK01.FK01_WriteOpeLog("起動", "")

                'メインフォーム表示
                Using frm = New FRM_DL61_001
                    ' If construction left DialogResult as Abort, the form is disposed without its
                    ' message loop running.
                    If frm.DialogResult <> DialogResult.Abort Then
                        Application.Run(frm)
                    End If
                End Using

                '終了処理
                FK01.FK01_Finalize()
            End If
        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names this method, not the one that threw.
            Dim trace As New StackTrace
            Dim sf As StackFrame = trace.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ToString()
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            If mutex Then
                'ミューテックスを開放する
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
End Module
