' Entry point that lets only one copy of the executable run, using a named mutex built from its
' path. It runs the common initialisation, logs the start and shows OpeningStockForm.
' FK01_Finalize runs once the form is closed. Any error message is shown in a box before the mutex
' is released. The module also holds m_Joken, the search condition that ReadZaikoData reads.
Option Explicit On

''' <summary>
''' 開始在庫登録
''' </summary>
Friend Module MDL_F02_Main

#Region "定数定義"
    Public Const C_MSGBOX_TITLE As String = "開始在庫登録"
    Public Const C_PG_ID As String = "F02"
#End Region

#Region "変数定義"
    Private m_mutex As System.Threading.Mutex
    Public m_Joken As InventoryDataAccess.Joken
#End Region

#Region "メイン処理"

    ''' <summary>
    ''' メイン処理
    ''' </summary>
    Sub Main()
        Dim strErrMsg As String = ""
        Dim strPathName As String		'起動パス名
        Dim bolMutex As Boolean = False

        Try

            bolMutex = False
            ' Backslashes are removed because Windows treats a backslash in a mutex name as a
            ' namespace separator.
            strPathName = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")        '実行ファイルのパスから「\」を除いてミューテックス名とする
            m_mutex = New System.Threading.Mutex(False, strPathName)        'ミューテックスのインスタンス作成
            ' A zero timeout returns at once. False means another process already owns the mutex,
            ' so this copy shows a warning and ends.
            If Not m_mutex.WaitOne(0, False) Then           '多重起動されたか調べる
                'すでに起動していると判断する
                bolMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'アプリケーションを終了する
                System.Windows.Forms.Application.Exit()
            Else
                ' Set only after the mutex was acquired, so Finally releases it only in the copy
                ' that owns it.
                bolMutex = True
                '初めての起動と判断する
                System.Windows.Forms.Application.EnableVisualStyles()
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
                gstrPgID = C_PG_ID

                '初期処理
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    ' When initialisation fails, the form is never shown. Finally then displays
                    ' the message returned in strErrMsg.
                    Exit Try
                End If
                '操作履歴書込み
                Call FK01_WriteOpeLog("起動", "")

                'フォーム表示
                Dim objMainFrm As New OpeningStockForm
                ' If the new form already reports Abort, it is disposed without being run.
                ' FK01_Finalize still runs in that case.
                If objMainFrm.DialogResult = DialogResult.Abort Then
                    objMainFrm.Dispose()
                Else
                    Call Application.Run(objMainFrm)
                End If
                Call FK01_Finalize()

            End If

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                                & stFrame.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bolMutex Then '取得したミューテックスを解放する
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub
#End Region

End Module
