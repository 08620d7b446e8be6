' Starts the application as a single instance: a named mutex keeps a second copy from running,
' then shared initialization runs, the main form is shown and shared resources are finalized. The
' public module fields hold query conditions, data tables and the processing form for other code
' to use. Initialization and exception messages both go into one string, which the Finally block
' shows once.
Imports System.Data.SqlClient
Imports EBA = GrapeCity.Win.Editors.InputEditor
Imports System.Windows.Forms

Module MDL_DL65_Main

    '定数宣言
#Region "定数宣言"

    Public Const C_MSGBOX_TITLE As String = "加工依頼書"

    'プログラムＩＤ
    Public Const C_PG_ID As String = "DL65"

    '帳票種類
    Public Const C_DOCUMENT_TITLE_IRAI As String = "加工依頼書"

#End Region

    'グローバル変数の宣言
#Region "グローバル変数の宣言"

    ''' <summary>
    ''' Kept for the life of the process so the named mutex stays owned until Main releases it.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex
    Public m_Joken As KakouPrintQueries.Joken
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Public m_dtDenpyo As DataTable
    Public m_dtPrintOn As DataTable
    Public m_dtMeisai As DataTable

    Public m_dtZai As DataTable

    Public m_iniKeyPrinterNm() As String = New String() {"ZenkaiPrinterName_Irai"}

#End Region

    <STAThread()>
    Public Sub Main()
        Dim strMsg As String = ""
        Dim MutexName As String
        Dim blnResult As Boolean = False

        Try

            blnResult = False
            '同一プログラムが複数起動されているとき
            MutexName = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, MutexName)

            ' A zero timeout tests ownership without blocking, and False means another instance
            ' already holds it.
            If m_mutex.WaitOne(0, False) = False Then

                blnResult = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, _
                     MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()

            Else

                ' Records ownership, so Finally releases only a mutex this process acquired, since
                ' releasing an unowned mutex throws.
                blnResult = True

                System.Windows.Forms.Application.EnableVisualStyles()

                ' アプリケーションの既定のテキスト描画方法を設定.
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

                FK01.gstrPgID = C_PG_ID
                '初期処理
                If FK01.FK01_Initialize(True, strMsg) <> 0 Then
                    Exit Try
                End If

                FK01.FK01_WriteOpeLog("起動", "")

                Using frmMain As New ProcessOrderForm()

                    'バックグラウンド処理中断ならアプリケーション起動しない
                    If frmMain.DialogResult <> DialogResult.Abort Then
                        System.Windows.Forms.Application.Run(frmMain)
                    End If

                End Using

                FK01.FK01_Finalize()

            End If

        Catch ex As Exception
            ' Frame 0 of a trace made here is Main itself, not the method that threw.
            Dim trace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim flame As System.Diagnostics.StackFrame = trace.GetFrame(0)

            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + flame.GetMethod.ToString()
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnResult Then
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub

End Module
