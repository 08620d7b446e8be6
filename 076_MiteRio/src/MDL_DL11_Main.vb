' Starts the delivery-note program as a single instance and holds the module-wide state its forms
' share. Main claims a named mutex without waiting, initialises the FK01 library under this
' program's ID, logs start-up, runs the delivery document form and then finalises FK01. Any
' exception becomes a message holding the error text and Main's name. The Finally block shows that
' message and releases the mutex only when this instance acquired it.
Option Strict Off
Option Explicit On

Module MDL_DL11_Main

    Public Const C_MSGBOX_TITLE As String = "納品書"

    Public Const C_PG_ID As String = "DL11"

    '帳票IDで出力帳票判断。
    Public Const C_DOCUMENT_TITLE_NOUHIN As String = "納品書"
    Public Const C_DOCUMENT_TITLE_HIKAE As String = "納品書(控)"
    Public Const C_DOCUMENT_TITLE_SEQ As String = "請求書"

    Public Const C_DOCUMENT_TITLE_NOUHIN_2 As String = "納品書二連控え"
    Public Const C_DOCUMENT_TITLE_JYURYO_2 As String = "納品書二連受領"

    Public Const C_DOCUMENT_TITLE_NOUHIN_3 As String = "納品書三連"

    Private m_mutex As System.Threading.Mutex

    Public m_dtDenpyo As System.Data.DataTable
    Public m_dtPrintOn As System.Data.DataTable
    Public m_dtMeisai As System.Data.DataTable

    Public m_Joken As DeliveryNoteQueries.Joken = Nothing

    Public m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>
    ''' Each index pairs with the same index in m_iniKeyPrinterNm, seven entries with matching
    ''' suffixes, so both arrays must stay in step when entries are added or reordered.
    ''' </summary>
    Public m_iniKeyInsatuOn() As String = New String() {
                                                    "ZenkaiInsatuOn_Nouhin",
                                                    "ZenkaiInsatuOn_Hikae",
                                                    "ZenkaiInsatuOn_Jyuryo",
                                                    "ZenkaiInsatuOn_Seq",
                                                    "ZenkaiInsatuOn_Nouhin_2",
                                                    "ZenkaiInsatuOn_Jyuryo_2",
                                                    "ZenkaiInsatuOn_Cont"
                                                    }
    Public m_iniKeyPrinterNm() As String = New String() {
                                                    "ZenkaiPrinterName_Nouhin",
                                                    "ZenkaiPrinterName_Hikae",
                                                    "ZenkaiPrinterName_Jyuryo",
                                                    "ZenkaiPrinterName_Seq",
                                                    "ZenkaiPrinterName_Nouhin_2",
                                                    "ZenkaiPrinterName_Jyuryo_2",
                                                    "ZenkaiPrinterName_Cont"
                                                    }

    <STAThread()>
    Public Sub Main()
        Dim strMsg As String = ""


        Dim appID As String
        Dim bFlag As Boolean = False

        Try
            '同じアプリケーションIDのソフトを同時に複数起動できなくなります
            bFlag = False
            ' Backslashes are stripped because Windows reserves the backslash in mutex names for
            ' namespace prefixes. For example, directory C:\App and assembly X give C:AppX.exe, so
            ' copies started from different folders do not block each other.
            appID = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, appID)

            'ミューテックスを取得できたか調べる
            'まだ取得していない時は取得
            If m_mutex.WaitOne(0, False) = False Then
                'すでに取得されている場合
                'Application.Exit()メソッドを呼び出してフォームの初期生成前にアプリケーションを終了する
                bFlag = False
                ' The zero timeout makes the check return at once, and bFlag stays False so
                ' Finally never releases a mutex this instance does not own.
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            End If
            'ここからアプリケーションの実行
            'ミューテックスは解放しない
            bFlag = True

            'ビジュアルスタイルを適用する
            System.Windows.Forms.Application.EnableVisualStyles()

            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

            FK01.gstrPgID = C_PG_ID

            ' A nonzero result stops start-up, but Exit Sub still runs Finally, so any text FK01
            ' wrote into strMsg is shown and the held mutex is released.
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then
                Exit Sub
            End If

            '操作ログ（起動）出力
            FK01.FK01_WriteOpeLog("起動", "")

            '初期メニューフォーム表示
            Using frmMain = New DeliveryDocumentForm
                ' A form whose DialogResult is already Abort after construction is disposed
                ' without a message loop.
                If frmMain.DialogResult <> Windows.Forms.DialogResult.Abort Then
                    Application.Run(frmMain)
                End If
            End Using

            FK01.FK01_Finalize()
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objFrm As System.Diagnostics.StackFrame
            objFrm = objTrace.GetFrame(0)
            ' The trace is built inside Main, so frame 0 names Main rather than the method that
            ' threw.
            strMsg = _
                ex.Message & vbCrLf & vbCrLf & _
                objFrm.GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bFlag = True Then
                'まだミューテックスを解放していない場合は解放する
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
