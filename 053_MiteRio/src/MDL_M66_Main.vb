' Starts the composition-registration program as a single instance. It initialises the FK01
' environment, reads the PRD_KAISO_COUNT setting into gunyPRD_KAISO_COUNT, logs the start and runs
' FRM_M66_001 as the main form. Its public fields (title, program ID, data classes, permission
' flags, depth) are shared with the program's forms.
Imports FK01   '環境設定・各種汎用処理

'商品マスタ関連
Imports FK02


Module MDL_M66_Main
    Public Const C_MSGBOX_TITLE As String = "構成品登録"
    Public Const C_PG_ID As String = "M66"


    Private m_mutex As System.Threading.Mutex

    '処理関連クラス
    Public m_clsKousei As CLS_M66_Kousei
    ''' <summary>
    ''' FRM_M66_004 calls these instances for its composition and product lookups.
    ''' </summary>
    Public m_clsHin As CLS_M52_Hin

    '権限関連変数
    Public m_kengenHyj As Boolean '表示権限
    Public m_kengenAdd As Boolean '追加権限
    Public m_kengenEdt As Boolean '修正権限
    Public m_kengenDel As Boolean '無効権限

    '構成品の登録できる階層数（運用設定 PRD_KAISO_COUNT、設定がなければ5階層）
    Public gunyPRD_KAISO_COUNT As Integer = 5

    <STAThread()> _
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim bStart As Boolean = False
        Try
            '多重起動のチェック
            bStart = False
            ' Windows reserves backslashes in mutex names, so they are removed from the exe path.
            ' Copies started from the same folder therefore block each other, while copies in
            ' different folders do not.
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strMutexName)
            ' A zero timeout returns at once, and False means another process holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                bStart = False
                MessageBox.Show(
                    "このアプリケーションを複数起動することはできません",
                    C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation
                )
                Application.Exit()    'アプリケーションを終了する
            Else
                bStart = True

                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)


                gstrPgID = C_PG_ID
                ' A failed initialisation ends Main without FK01_Finalize, but Finally still shows
                ' any strMsg and releases the mutex.
                If FK01.FK01_Initialize(True, strMsg) <> 0 Then
                    Exit Sub
                End If

                '構成品の階層数
                Dim strKaiso As String = ""
                ' For example, a result of 0 with text "7" sets the depth to 7, while non-numeric
                ' text or code 15 keeps 5. Any other code stops the program.
                Select Case FK01_GetUnyoInfoOne("", "", "PRD_KAISO_COUNT", strKaiso, strMsg)
                    Case 0
                        If IsNumeric(strKaiso) Then gunyPRD_KAISO_COUNT = CInt(strKaiso)
                    Case 15
                    Case Else
                        Exit Sub
                End Select

                FK01_WriteOpeLog("起動", "")

                Using FRM_M66_001 As New FRM_M66_001()
                    ' If the form has Abort as its DialogResult after construction,
                    ' Application.Run is skipped.
                    If FRM_M66_001.DialogResult = DialogResult.Abort Then
                        'Abort終了
                    Else
                        'Open Form
                        Application.Run(FRM_M66_001)
                    End If
                End Using

                FK01.FK01_Finalize()

            End If

        Catch ex As Exception
            strMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If (strMsg <> "") Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' bStart is true only when this process acquired the mutex, and ReleaseMutex throws if
            ' called by a thread that does not own it.
            If (bStart = True) Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub


End Module
