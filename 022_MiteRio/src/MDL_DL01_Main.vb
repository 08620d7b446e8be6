''' <summary>
''' Starts the quotation program by refusing a second running copy through a named mutex,
''' initializing FK01, logging the start, running the main form and finalizing FK01 after it closes.
''' The public fields hold data the screens share: search conditions, the slip, print and detail
''' tables, the progress form, and the INI keys for the last print settings. Finally shows any
''' message from initialization or an exception once, and releases the mutex only if this process
''' acquired it.
''' </summary>
Module MDL_DL01_Main

    ' メッセージボックスのタイトル
    Public Const C_MSGBOX_TITLE As String = "見積書"

    ' アプリケーションID
    Public Const C_PG_ID As String = "DL01"

    ' 戻り値（異常）
    Public Const C_ERR_UNKNOWN As Integer = -1

    ''' <summary>二重起動防止用オブジェクト</summary>
    Private m_mutex As Threading.Mutex

    ' 画面間のパラメータ
    Public m_Joken As MDL_DL01_001.Joken = Nothing

    '伝票作成メンテ対象のデータ
    Public m_dtDenpyo As DataTable
    Public m_dtPrintOn As DataTable
    Public m_dtMeisai As DataTable

    ' 処理中フォーム
    Public m_frmSyori As FRM_COM09_001 = Nothing

    ' 前回印刷設定のINIキー（0:控 1:正）
    Public m_iniKeyInsatuOn() As String = {"ZenkaiInsatuOn_Hikae", "ZenkaiInsatuOn_Sei"}
    ''' <summary>
    ''' Uses the same 0/1 index as m_iniKeyInsatuOn, so both arrays must keep the same length and
    ''' order.
    ''' </summary>
    Public m_iniKeyPrinterNm() As String = {"ZenkaiPrinterName_Hikae", "ZenkaiPrinterName_Sei"}

    Sub Main()
        Dim strMSG As String = ""
        Dim strAppStartKey As String
        Dim blnMutex As Boolean = False
        Try
            '二重起動チェック
            strAppStartKey = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Threading.Mutex(False, strAppStartKey)
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' No form has been run yet, so Main falls through to Finally; strMSG is still
                ' empty and no second message appears.
                Application.Exit()
            Else
                blnMutex = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                ' オープン処理実行
                gstrPgID = C_PG_ID
                If FK01_Initialize(True, strMSG) <> 0 Then
                    ' Exit Sub still runs Finally, which shows the message from initialization and
                    ' releases the mutex; FK01_Finalize is skipped.
                    Exit Sub
                End If

                FK01_WriteOpeLog("起動", "")

                ' メインフォーム呼出し、表示
                Using Frm As New FRM_DL01_001
                    If Frm.DialogResult <> DialogResult.Abort Then
                        Call Application.Run(Frm)
                    End If
                End Using

                FK01_Finalize()
            End If

        Catch ex As Exception
            ' Only the message is kept here, without the method name.
            strMSG = ex.Message
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
