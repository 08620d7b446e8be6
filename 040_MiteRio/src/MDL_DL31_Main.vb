' Entry point for a single-instance Windows Forms program. It builds a mutex name from the
' executable's folder and file name and tries to take the mutex without waiting. If that fails, a
' second copy is running, so it warns and exits. Otherwise it sets visual styles and the program
' ID, initializes the shared framework, logs the start, runs the main form and finalizes. The
' module also holds the search conditions, data tables, processing form and settings key that
' other modules share. Any error message is shown in Finally, and the mutex is released only when
' it was acquired.
Option Explicit On
Imports System
Imports GrapeCity.Win.Editors
Imports System.Data
Imports System.Data.OleDb

Module MDL_DL31_Main
    Public Const C_MSGBOX_TITLE As String = "入荷ラベル"
    Public Const C_PG_ID As String = "DL31"

    ''' <summary>
    ''' Kept in a module field so the mutex stays owned for the whole run and can be released in
    ''' Main's Finally block.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    Public m_Joken As New SlipQueryModule.Joken

    Public m_dtDenpyo As DataTable
    Public m_dtPrintOn As DataTable
    Public m_dtMeisai As DataTable

    Public m_frmSyori As FRM_COM09_001 = Nothing

    Public m_iniKeyPrinterNm As String = "ZenkaiPrinterName"

#Region " Main "
    Sub Main()
        Dim strErrMsg As String = ""
        Dim strModuleName As String
        Dim blnMutex As Boolean = False
        Try
            blnMutex = False

            ' Backslashes are removed because a mutex name containing one is read as a namespace
            ' prefix; for example, folder "C:\App" and assembly "Foo" give "C:AppFoo.exe".
            strModuleName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            'ミューテックスオブジェクトの生成
            m_mutex = New System.Threading.Mutex(False, strModuleName)

            'このアプリケーションは複数起動しないのでタイムアウトを0に
            If Not m_mutex.WaitOne(0, False) Then   '2度不正にこのアプリケーションが起動された場合、2度目に起動された方はMutexは取得できず、falseが返る。
                blnMutex = False
                ''既に起動されている場合は、メッセージを出して終了
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                ' This flag lets Finally release only a mutex this process actually owns.
                blnMutex = True '新規にmutex取得。(初めてこのアプリケーションが起動された場合、新規に取得できるのでtrueが返る。)
                'MDIの子要素もVisualStyle適用するため
                System.Windows.Forms.Application.EnableVisualStyles()
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

                gstrPgID = C_PG_ID

                ' Exit Sub still runs Finally, so the error text from initialization is shown and
                ' the mutex is released.
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    Exit Sub
                End If

                '-- 操作ログを書く（起動）
                FK01_WriteOpeLog("起動", "")

                Using frmMain As New FRM_DL31_001
                    ' A form whose DialogResult is already Abort after construction is disposed
                    ' without being shown.
                    If frmMain.DialogResult <> DialogResult.Abort Then
                        System.Windows.Forms.Application.Run(frmMain)
                    End If
                End Using

                ' Reached only after the form closes normally; an exception skips it.
                FK01_Finalize()

            End If

        Catch oExcept As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message names Main rather than
            ' the method that threw.
            Dim oTrace As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = oExcept.Message & ControlChars.CrLf _
                        & ControlChars.CrLf _
                        & oTrace.GetMethod().ToString

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnMutex = True Then
                m_mutex.ReleaseMutex()
            End If

        End Try
    End Sub
#End Region

End Module
