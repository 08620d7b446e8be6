' Starts the production-label program. It takes a named mutex so that only one instance runs, then
' calls FK01_Initialize to set up shared state and the database. It runs the main form through
' Application.Run and calls FK01_Finalize afterwards. Error text from any step goes into one
' message shown in Finally, where the mutex is released only if this process acquired it.
Option Explicit On
Option Strict On

Module MDL_DL62_Main

    '============ 定数 ============'''
    Public Const C_MSGBOX_TITLE As String = "生産ラベル"
    Public Const C_PG_ID As String = "DL62"

    Private m_mutex As System.Threading.Mutex                   '多重起動チェック用

    Public m_dtDenpyo As DataTable              '伝票データ
    Public m_dtPrintOn As DataTable             '出荷券発行
    Public m_dtMeisai As DataTable              '明細データ
    Public m_Joken As ProductionLabelModule.Joken        '入力条件
    Public m_frmSyori As FRM_COM09_001 = Nothing         '処理中画面

    Public m_iniKeyPrinterNm As String = "ZenkaiPrinterName"

    ''' <summary>
    ''' 処理の開始
    ''' </summary>
    ''' <remarks></remarks>
    <STAThread()>
    Public Sub Main()

        Dim strErrMsg As String = ""
        Dim strFileName As String
        Dim isMutex_UnMount As Boolean = False

        Try

            '二重起動を防止
            isMutex_UnMount = False
            ' Backslashes are stripped because this path becomes a mutex name, where a backslash
            ' is reserved for namespace prefixes; including the directory ties the lock to this
            ' install location.
            strFileName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strFileName)
            ' A zero timeout returns at once, so a second instance warns and exits instead of
            ' blocking until the first one closes.
            If m_mutex.WaitOne(0, False) = False Then
                isMutex_UnMount = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
            Else
                ' Set only after the mutex is owned, so Finally never calls ReleaseMutex on a
                ' mutex this process does not hold.
                isMutex_UnMount = True

                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                'システム日付/時刻の取得、DBオープン
                gstrPgID = C_PG_ID
                ' Exit Sub here skips FK01_Finalize, but Finally still runs and shows any message
                ' FK01_Initialize left in strErrMsg.
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    Exit Sub
                End If

                'フォームの起動
                Using frmDL62_001 As New FRM_DL62_001
                    ' The form can set Abort on itself while it is being constructed; in that case
                    ' the message loop is never started and the form is only disposed.
                    If frmDL62_001.DialogResult <> System.Windows.Forms.DialogResult.Abort Then
                        Application.Run(frmDL62_001)
                    End If
                End Using

                FK01_Finalize()

            End If

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is Main itself, so the message names Main rather than
            ' the method that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            'アプリケーションの多重起動防止用構文
            If isMutex_UnMount = True Then
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
