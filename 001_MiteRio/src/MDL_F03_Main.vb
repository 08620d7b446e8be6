Option Explicit On

Imports System.Threading

Module MDL_F03_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "LOT在庫登録"
    Public Const C_PG_ID As String = "F03"

    Public Const C_NORMAL_END As Integer = 0            '正常終了
    Public Const C_ERR_NONE As Integer = 0              'エラーなし
    Public Const C_ERR_CANCEL_OPERATION As Integer = 100 '処理中止

    '確定区分(DENH_FL)
    Public Enum denhFl
        Mikakutei = 0   '未確定
    End Enum

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    '   自プログラム内共通変数
    '------------------------------------------------------------------------------------------
    Private m_mutex As Mutex

    '処理件数
    Structure gtypSyoriCnt
        '"読込件数"
        Public ReadCnt As Integer
        '" 登録伝票件数"
        Public WriteCntDen As Integer
        '" 登録明細件数"
        Public WriteCntMei As Integer
        Public Sub Initialize()
            ReadCnt = 0
            WriteCntDen = 0
            WriteCntMei = 0
        End Sub
    End Structure

    Public g_clsNYU As CLS_D41_Nsk          '入庫
    Public g_clsHin As CLS_M52_Hin          '品名マスタ
    Public g_clsSouko As CLS_M50_Souko      '倉庫マスタ

    '==========================================================================================
    '''   <summary>
    '''   メイン
    '''   </summary>
    '==========================================================================================
    <STAThread()>
    Sub Main()
        Dim SbMsgErr As String = ""
        Dim Flag As String

        Dim bMutex As Boolean = False

        Try

            bMutex = False

            ' The mutex name is the executable's full path with every backslash removed, so copies
            ' started from the same folder share one name and copies in other folders do not. For
            ' example, "C:\App" and "F03" give "C:AppF03.exe".
            Flag = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, Flag)      '2重起動禁止 Mutex名はEXE名と同名

            ' WaitOne(0) tests ownership without waiting. False means another running copy holds
            ' the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                ' bMutex stays False so that Finally does not release a mutex this process never
                ' acquired.
                bMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' Exit Try skips setup and the form, but Finally still runs.
                Exit Try
            End If
            bMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' The program ID is set before initialisation and before the first operation log
            ' entry.
            gstrPgID = C_PG_ID

            '**************************************************
            '    初期処理
            '**************************************************
            If FK01_Initialize(True, SbMsgErr) <> 0 Then
                ' On a failed initialisation, the form is not shown and FK01_Finalize is skipped.
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            Using cform As New FRM_F03_001
                ' A form whose DialogResult is already Abort after construction is never run.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            ' Finalize runs only on the normal path, because an exception jumps past it.
            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message names Main and not the
            ' method that threw.
            SbMsgErr = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) _
                          + New StackTrace().GetFrame(0).GetMethod.ToString

        Finally
            If SbMsgErr <> "" Then
                MessageBox.Show(SbMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Only an owned mutex is released, because ReleaseMutex on an unowned one throws.
            If bMutex Then
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
