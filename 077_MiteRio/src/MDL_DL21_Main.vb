' Startup entry for program DL21. It blocks a second running copy with a named mutex, initializes
' the FK01 layer, runs the main form and then finalizes. Any text left in msg is shown once in the
' Finally block. The mutex is released only if this instance acquired it.
Option Strict On
Option Explicit On

Imports MiteRio.FK01

Module MDL_DL21_Main

    Public Const C_MSGBOX_TITLE As String = "注文書"

    Public Const ProgramId As String = "DL21"

    ''' <summary>
    ''' 見積依頼書
    ''' </summary>
    Public Const C_DOCUMENT_TITLE_IRAI As String = "見積依頼書"
    ''' <summary>
    ''' 注文書
    ''' </summary>
    Public Const C_DOCUMENT_TITLE_HTU As String = "注文書"
    ''' <summary>
    ''' 加工依頼書
    ''' </summary>
    Public Const C_DOCUMENT_TITLE_KAKO As String = "加工依頼書"

    Public m_frmSyori As FRM_COM09_001 = Nothing
    ''' <summary>
    ''' These two key arrays follow the same order as the three document title constants: 見積依頼書,
    ''' 注文書, 加工依頼書.
    ''' </summary>
    Public m_iniKeyInsatuOn() As String = New String() {"ZenkaiInsatuOn_Irai", "ZenkaiInsatuOn_Htu", "ZenkaiInsatuOn_Kako"}
    Public m_iniKeyPrinterNm() As String = New String() {"ZenkaiPrinterName_Irai", "ZenkaiPrinterName_Htu", "ZenkaiPrinterName_Kako"}

    Private m_mutex As System.Threading.Mutex

    Public m_dtDenpyo As DataTable
    Public m_dtPrintOn As DataTable
    Public m_dtMeisai As DataTable '伝票明細テーブル
    Public m_Joken As OrderSlipQuery.Joken

    ''' <summary>
    ''' メインメソッド
    ''' </summary>
    <STAThread>
    Public Sub Main()
        Dim msg As String = ""
        Dim mutexname As String
        Dim mutexFlg As Boolean = False

        Try
            mutexFlg = False

            ' Backslashes are stripped because a backslash in a mutex name marks a namespace
            ' prefix. The name is derived from the executable's full path, so copies in different
            ' folders do not block each other.
            mutexname = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, mutexname)

            ' A zero timeout returns at once. False means another process holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                mutexFlg = False
                MessageBox.Show("このアプリケーションを複数起動することはできません",
                                    C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                System.Windows.Forms.Application.Exit()
            Else
                mutexFlg = True

                System.Windows.Forms.Application.EnableVisualStyles()
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)


                gstrPgID = ProgramId

                ' A nonzero result exits here, but the Finally block still runs and shows any text
                ' the call put in msg.
                If FK01_Initialize(True, msg) = 0 Then
                    FK01_WriteOpeLog("起動", "")

                    Using frmMenu As New FRM_DL21_001
                        ' A form that set Abort while it was being constructed is disposed without
                        ' being run.
                        If frmMenu.DialogResult <> System.Windows.Forms.DialogResult.Abort Then
                            Application.Run(frmMenu)
                        End If
                    End Using

                    FK01_Finalize()
                Else
                    Exit Sub
                End If
            End If


        Catch ex As Exception

            ' Frame 0 is Main itself, so the message names this method rather than the method that
            ' threw.
            Dim st As StackTrace = New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ToString

        Finally

            If msg <> "" Then
                MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Releasing a mutex this thread does not own would throw, so the flag guards the call.
            If mutexFlg = True Then
                m_mutex.ReleaseMutex()
            End If

        End Try
    End Sub

End Module
