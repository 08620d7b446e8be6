' Starts this program as a single instance using a named mutex, initialises the shared FK01 layer
' with this program's ID, logs startup, and runs the main form until it closes, then finalises
' FK01. Any error message is shown in a warning box, and the mutex is released only if this
' process took it.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports FarPoint.Win.Spread

Module MDL_M80_Main

    Public Const C_MSGBOX_TITLE As String = "期日変換登録"
    Public Const C_PG_ID As String = "M80"
    Private m_mutex As System.Threading.Mutex

    Public m_kengenHyj As Boolean
    Public m_kengenAdd As Boolean
    Public m_kengenEdt As Boolean
    Public m_kengenDel As Boolean

    'スプレッド表示用リスト
    Public m_listHinSyuBnr As New List(Of MasterDefs.gtypValList)


    Sub Main()
        Dim wErrMsg As String = ""
        Dim wErr As Integer
        Dim wExeName As String
        Dim wMutexLock As Boolean = False
        Try
            wMutexLock = False
            ' Backslashes are removed because a mutex name reserves the backslash for a namespace
            ' prefix; including the directory means copies in different folders do not block each
            ' other.
            wExeName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            '同一プログラムの２重起動の接続
            m_mutex = New System.Threading.Mutex(False, wExeName)

            If (m_mutex.WaitOne(0, False) = False) Then
                wMutexLock = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
                Exit Sub
            Else
                wMutexLock = True
            End If

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            FK01.gstrPgID = C_PG_ID

            '共通部初期処理
            wErr = FK01.FK01_Initialize(True, wErrMsg)
            ' Exit Sub still runs Finally, so any message FK01_Initialize put in wErrMsg is shown
            ' and the mutex is released.
            If (wErr <> 0) Then
                Exit Sub
            End If

            'オペレーションログ書き込み　起動
            FK01.FK01_WriteOpeLog("起動", "")

            'フォーム定義
            Dim frm_M80_001 As FRM_M80_001 = New FRM_M80_001
            ' Abort set during construction means the form is disposed without starting the
            ' message loop.
            If (frm_M80_001.DialogResult = DialogResult.Abort) Then
                frm_M80_001.Dispose()
            Else
                Application.Run(frm_M80_001)
            End If

            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names Main rather than the method where the
            ' exception arose.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ToString()

        Finally
            If (wErrMsg <> "") Then
                MessageBox.Show(wErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            If (wMutexLock) Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
