''' <summary>
''' Starts the moving-average cost recalculation program as a single instance. A named mutex built
''' from the install folder and exe name, with backslashes removed, is tested without waiting, and a
''' second copy only shows a message. After shared FK01 initialization succeeds and the startup is
''' logged, FRM_D15_001 runs as the main form unless it is already Abort after construction, and
''' FK01_Finalize follows its close. Any initialization or exception message lands in strErrMsg and
''' is shown in Finally, and the mutex is released only if this process acquired it.
''' </summary>
Module MDL_D15_Main

    '============ 定数 ============'''
    Public Const C_MSGBOX_TITLE As String = "移動平均原価再計算"
    Public Const C_PG_ID As String = "D15"

    Private m_mutex As System.Threading.Mutex                   '多重起動チェック用

    ''' <summary>
    ''' 処理の開始
    ''' </summary>
    <STAThread()>
    Public Sub Main()

        Dim strErrMsg As String = ""
        Dim isMutex_UnMount As Boolean = False

        Try
            '二重起動を防止
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            isMutex_UnMount = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            'システム日付/時刻の取得、DBオープン
            FK01.gstrPgID = C_PG_ID
            If FK01.FK01_Initialize(True, strErrMsg) <> 0 Then Exit Try

            FK01.FK01_WriteOpeLog("起動", "")

            'フォームの起動
            Using frmD15_001 As New FRM_D15_001
                If frmD15_001.DialogResult <> System.Windows.Forms.DialogResult.Abort Then
                    Application.Run(frmD15_001)
                End If
            End Using

            FK01.FK01_Finalize()

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            'アプリケーションの多重起動防止用構文
            If isMutex_UnMount Then m_mutex.ReleaseMutex()
        End Try

    End Sub

End Module
