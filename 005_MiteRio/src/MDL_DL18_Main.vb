''' <summary>
''' Starts the program. It takes a named mutex built from the executable path so that only one copy
''' runs, runs the common FK01 startup under program ID DL18, shows FRM_DL18_001 as the main message
''' loop, and calls FK01_Finalize when the form closes. The module also holds state shared between
''' screens, such as the extraction settings m_Joken and the m_dtPrintOn table that the DL18 data
''' routines read.
''' </summary>
Module MDL_DL18_Main

    ' メッセージボックスのタイトル
    Public Const C_MSGBOX_TITLE As String = "請求書"

    ' アプリケーションID
    Public Const C_PG_ID As String = "DL18"

    ''' <summary>二重起動防止用オブジェクト</summary>
    Private m_mutex As Threading.Mutex

    ' 画面間のパラメータ
    Public m_Joken As MDL_DL18_001.Joken = Nothing

    ' 印刷対象の請求先
    Public m_dtPrintOn As DataTable

    ' 処理の正常終了
    Public Const FK_COMPLETE As Integer = 0

    ' 前回印刷設定のINIキー（0:正 1:控）
    Public m_iniKeyInsatuOn() As String = {"ZenkaiInsatuOn_Sei", "ZenkaiInsatuOn_Hikae"}
    Public m_iniKeyPrinterNm() As String = {"ZenkaiPrinterName_Sei", "ZenkaiPrinterName_Hikae"}

    ' 処理中フォーム
    Public m_frmSyori As FRM_COM09_001 = Nothing

    <STAThread()>
    Sub Main()
        Dim strMSG As String = ""
        Dim strAppStartKey As String
        Dim blnMutex As Boolean = False
        Try
            '二重起動チェック
            strAppStartKey = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            ' Backslashes were stripped from the name just above because Windows reserves them in
            ' kernel object names.
            m_mutex = New Threading.Mutex(False, strAppStartKey)
            ' WaitOne(0) tests ownership without blocking; a False result means another instance
            ' already holds the mutex.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
            Else
                blnMutex = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                ' オープン処理実行
                gstrPgID = C_PG_ID
                If FK01_Initialize(True, strMSG) <> 0 Then
                    Exit Sub
                End If

                FK01_WriteOpeLog("起動", "")

                ' メインフォーム呼出し、表示
                Using Frm As New FRM_DL18_001
                    If Frm.DialogResult <> DialogResult.Abort Then
                        Call Application.Run(Frm)
                    End If
                End Using

                FK01_Finalize()
            End If

        Catch ex As Exception
            strMSG = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The mutex is released only when this instance acquired it, because ReleaseMutex
            ' throws for a thread that does not own it.
            If blnMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
