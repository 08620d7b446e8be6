Option Explicit On

Imports System.Threading

''' <summary>
''' The module fields carry the values entered in FRM_C01_001 to the creation code in MDL_C01_001,
''' and hold the progress dialog shared between them.
''' </summary>
Module MDL_C01_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "会社データ作成"
    Public Const C_PG_ID As String = "C01"

    '==========================================================================================
    '   構造体定義
    '==========================================================================================
    ''' <summary>
    ''' 複写対象テーブル (MDL_C01_001.FncMakeCopyMst が読む)
    ''' sTableNm はカンマ区切りで複数テーブルを指定できる。
    ''' </summary>
    Public Structure typeCopyMst
        Public sTableNm As String
        Public sErrCheckTbl As String
    End Structure

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    '   自プログラム内共通変数
    '------------------------------------------------------------------------------------------
    Private m_mutex As Mutex

    ''' <summary>
    ''' FncMakeKaisya creates this dialog before the transaction and sets it back to Nothing in its
    ''' Finally.
    ''' </summary>
    Public m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>作成する会社コード</summary>
    Public m_NewKaisyaCd As String = ""
    ''' <summary>決算月日 (月2桁 + "99"、例 0399)</summary>
    Public m_NewKessanMd99 As String = ""
    ''' <summary>小数点以下桁数 (運用設定 *_SYOSU_DISP / *_SYOSU_CALC)</summary>
    Public m_TankaSyosuDisp As String = "0"
    ''' <summary>
    ''' These defaults of "0" stand until FncMakeKaisya overwrites them with the numeric boxes'
    ''' values as strings.
    ''' </summary>
    Public m_SurSyosuDisp As String = "0"
    Public m_JurSyosuDisp As String = "0"
    Public m_TankaSyosuCalc As String = "0"
    Public m_SurSyosuCalc As String = "0"
    Public m_JurSyosuCalc As String = "0"

    '==========================================================================================
    '''   <summary>
    '''   メイン
    '''   </summary>
    '==========================================================================================
    <STAThread()>
    Sub Main()
        Dim SbMsgErr As String = ""
        Dim strMutexName As String

        ' bMutex turns true only after WaitOne succeeds, so Finally releases only a mutex this
        ' process owns.
        Dim bMutex As Boolean = False

        Try

            bMutex = False

            ' DirectoryPath has no trailing backslash, so a folder C:\App and an assembly C01 give
            ' "C:\AppC01.exe", and removing the backslashes gives "C:AppC01.exe".
            strMutexName = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, strMutexName)      '2重起動禁止 Mutex名はEXE名と同名

            ' WaitOne(0, False) returns at once, and it returns False while another process holds
            ' the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                bMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' No message loop is running yet; Exit Try then reaches Finally, which shows
                ' nothing more and does not release the mutex.
                Application.Exit()
                Exit Try
            End If
            bMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '**************************************************
            '    初期処理
            '**************************************************
            If FK01_Initialize(True, SbMsgErr) <> 0 Then
                ' A message returned by FK01_Initialize is shown in Finally.
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            Using cform As New FRM_C01_001
                ' A form whose constructor set Abort is disposed by Using without being run.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            ' FK01_Finalize runs only on the normal path; an exception skips it.
            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names Main, not the method that threw.
            SbMsgErr = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) _
                          + New StackTrace().GetFrame(0).GetMethod.ToString

        Finally
            If SbMsgErr <> "" Then
                MessageBox.Show(SbMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bMutex Then
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
