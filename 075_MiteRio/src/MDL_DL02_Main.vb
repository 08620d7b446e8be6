''' <summary>
''' Runs the application as a single instance. Main builds a mutex name from the executable's path
''' and warns and exits if another process already holds it. Otherwise it runs initialization, logs
''' startup, shows the order slip form and finalizes. The public fields are shared state: document
''' titles, screen parameters, slip data tables, a processing form and two parallel arrays of ini
''' keys.
''' </summary>
Module MDL_DL02_Main

    ' メッセージボックスのタイトル
    Public Const C_MSGBOX_TITLE As String = "注文請書・出庫伝票"

    ' アプリケーションID
    Public Const C_PG_ID As String = "DL02"

    ''' <summary>二重起動防止用オブジェクト</summary>
    Private m_mutex As Threading.Mutex

    '' 帳票タイトル
    Public Const C_DOCUMENT_TITLE_HIKAE As String = "注文請書 控"
    Public Const C_DOCUMENT_TITLE_SEI As String = "注文請書"
    Public Const C_DOCUMENT_TITLE_SYUKKO As String = "出庫伝票"
    ' 画面間のパラメータ
    Public m_Joken As OrderSlipReport.Joken = Nothing

    '伝票作成メンテ対象のデータ
    Public m_dtDenpyo As DataTable
    Public m_dtPrintOn As DataTable
    Public m_dtMeisai As DataTable

    ' 処理中フォーム
    Public m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>
    ''' Both key arrays follow the order of the three title constants above, so the same index gives
    ''' the print-on key and the printer-name key for one document.
    ''' </summary>
    Public m_iniKeyInsatuOn() As String = {"ZenkaiInsatuOn_Hikae", "ZenkaiInsatuOn_Sei", "ZenkaiInsatuOn_Syukko"}
    Public m_iniKeyPrinterNm() As String = {"ZenkaiPrinterName_Hikae", "ZenkaiPrinterName_Sei", "ZenkaiPrinterName_Syukko"}

    Sub Main()
        Dim strMSG As String = ""
        Dim blnInit As Integer
        Dim strAppStartKey As String
        Dim blnMutex As Boolean = False
        Try
            blnMutex = False

            '二重起動チェック
            'アプリケーション起動キー
            strAppStartKey = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Threading.Mutex(False, strAppStartKey)
            ' A zero timeout tests ownership without blocking. False means another process already
            ' owns the mutex.
            If Not m_mutex.WaitOne(0, False) Then
                blnMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
            Else
                ' blnMutex makes Finally release only a mutex this process acquired, since
                ' releasing an unowned one throws.
                blnMutex = True
                Application.EnableVisualStyles()

                Application.SetCompatibleTextRenderingDefault(False)

                '=================================================
                ' オープン処理実行
                '=================================================
                gstrPgID = C_PG_ID
                blnInit = FK01_Initialize(True, strMSG)
                ' Exiting here still runs Finally, which releases the mutex and shows any message
                ' initialization returned.
                If blnInit <> 0 Then
                    ' アプリケーション終了
                    Exit Sub
                End If

                FK01_WriteOpeLog("起動", "")

                '-------------------------------------------------
                ' メインフォーム呼出し、表示
                '-------------------------------------------------
                Using Frm As New OrderSlipForm
                    ' The form can set Abort while it is being constructed to skip the message
                    ' loop, and finalization still follows.
                    If Frm.DialogResult <> DialogResult.Abort Then
                        Call Application.Run(Frm)
                    End If
                End Using

                '-------------------------------------------------
                ' クローズ処理実行
                '-------------------------------------------------
                FK01_Finalize()
            End If

        Catch ex As Exception
            Dim objStackTrace As StackTrace = New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            ' GetFrame(0) is Main's own frame, so the message names Main rather than the method
            ' that threw.
            strMSG = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ToString
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnMutex = True Then
                m_mutex.ReleaseMutex()
            End If

        End Try
    End Sub

End Module
