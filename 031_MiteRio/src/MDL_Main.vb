' Starts the application. It uses a named mutex to refuse a second running copy. It then sets this
' program's ID in FK01, initializes FK01, logs the start and runs ProductionHistoryForm until it
' closes, then calls FK01_Finalize. Any error text is shown once in the Finally block. The mutex
' is released only when this instance acquired it. The module also holds g_sMemo, which
' FRM_DR61_002 reads when it loads.
Option Strict On

Imports System
Imports System.Windows.Forms
Imports System.Threading
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread

Module MDL_Main

#Region "定数"
    '''<summary>MessageBox.show時に使用するメッセージタイトル</summary>
    Public Const C_MSGBOX_TITLE As String = "生産更新履歴照会"
    '''<summary>MessageBox.show時に使用するPGID</summary>
    Public Const C_PG_ID As String = "DR61"
    Private m_mutex As Mutex '二重起動を確認する為のMutex
#End Region '定数

#Region "グローバル変数宣言"

    ''' <summary>
    ''' Read by FRM_DR61_002 on load, so it must be set before that dialog is shown.
    ''' </summary>
    Public g_sMemo As String = ""

#End Region 'グローバル変数

    ''' <summary>
    ''' 処理開始
    ''' </summary>
    Public Sub Main()

        '戻り値初期化
        Dim wkMsg As String = ""
        Dim moduleName As String
        Dim isSuccess As Boolean = False
        Try
            isSuccess = False
            'アプリケーションの二重起動を確認
            moduleName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Mutex(False, moduleName)
            ' A zero timeout returns at once; False means another process already owns the mutex,
            ' so this copy exits.
            If m_mutex.WaitOne(0, False) = False Then
                'アプリケーションは既に起動しています。処理を終了します。
                isSuccess = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                isSuccess = True
                'アプリケーション戦闘時切り替えスタイル適用
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                FK01.gstrPgID = C_PG_ID  '起動時PGのID設定

                ' A nonzero result ends Main here, skipping Run and Finalize, but Finally still
                ' shows wkMsg and releases the mutex.
                If FK01.FK01_Initialize(True, wkMsg) <> 0 Then
                    Return
                End If
                FK01.FK01_WriteOpeLog("起動", "")

                Dim frmMain As ProductionHistoryForm = New ProductionHistoryForm
                ' A DialogResult of Abort set while the form was being constructed means it is
                ' disposed without ever being shown.
                If frmMain.DialogResult = DialogResult.Abort Then
                    frmMain.Dispose()
                Else
                    Application.Run(frmMain)
                End If
                FK01.FK01_Finalize()
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message names Main rather than
            ' the method that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wkMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ToString
        Finally
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' isSuccess is True only after WaitOne succeeded, so ReleaseMutex is called only by
            ' the owning thread, which is the only thread it is valid for.
            If isSuccess = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
