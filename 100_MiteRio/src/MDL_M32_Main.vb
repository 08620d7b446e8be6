' Entry point of the 得意先登録 program (ID M32). A named mutex allows one running copy per executable
' path. After that, FK01_Initialize sets up the common environment, the start is logged,
' FRM_M32_001 runs as the main form, and FK01_Finalize follows once it closes. The public fields
' are module-wide state for the program's forms: master classes, permission flags, accounting and
' shipping options, and choice lists that start empty. Every error path ends in one message box in
' Finally, and the mutex is released only when this run owns it.
Option Explicit On

Imports System.Threading

Module MDL_M32_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "得意先登録"
    Public Const C_PG_ID As String = "M32"

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    '   自プログラム内共通変数
    '------------------------------------------------------------------------------------------
    Private m_mutex As Mutex
    '得意先マスタクラス・得意先分類マスタクラス・回収方法マスタクラス
    Public m_clsToksk As CLS_M32_Toksk
    Public m_clsTokskBnr As CLS_M31_TokskBnr
    Public m_clsKaisyu As CLS_M23_Kaisyu

    '権限
    Public m_kengenHyj As Boolean
    Public m_kengenAdd As Boolean
    Public m_kengenEdt As Boolean
    Public m_kengenDel As Boolean
    Public m_kengenPrn As Boolean

    '会計ソフト
    Public m_canUseYayoi As Boolean
    Public m_canUseBugyo_i As Boolean
    Public m_canUseDaijin As Boolean
    '運送会社・送付状の権限
    Public m_canUseUnsou As Boolean
    Public m_canUseSoufu As Boolean

    '選択肢リスト
    Public m_listDensukeFl As New List(Of MstDef.gtypValList)
    Public m_listGenkakeFl As New List(Of MstDef.gtypValList)
    Public m_listJidoHikiKozaFl As New List(Of MstDef.gtypValList)
    Public m_listJidoKozaSyu As New List(Of MstDef.gtypValList)
    Public m_listKngHsuFl As New List(Of MstDef.gtypValList)
    Public m_listNhnPrnFl As New List(Of MstDef.gtypValList)
    Public m_listSekPrnFl As New List(Of MstDef.gtypValList)
    Public m_listSeqSiyoKbn As New List(Of MstDef.gtypValList)
    Public m_listSiyoKbn As New List(Of MstDef.gtypValList)
    Public m_listSokudenFl As New List(Of MstDef.gtypValList)
    Public m_listTaxHsuFl As New List(Of MstDef.gtypValList)
    Public m_listTaxProcFl As New List(Of MstDef.gtypValList)
    Public m_listTesuuryoFl As New List(Of MstDef.gtypValList)
    Public m_listTkaSyurui As New List(Of MstDef.gtypValList)
    Public m_listTokskSyubetu As New List(Of MstDef.gtypValList)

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

            ' Windows reserves the backslash in mutex names for the Global\ and Local\ prefixes,
            ' so backslashes are removed. For example, directory C:\Apps and assembly M32 give
            ' C:AppsM32.exe, so copies in other folders do not block each other.
            Flag = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, Flag)      '2重起動禁止 Mutex名はEXE名と同名

            ' A zero timeout only tests the mutex. False means another process holds it, so the
            ' form is never started and bMutex stays False.
            If m_mutex.WaitOne(0, False) = False Then
                bMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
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
                ' A non-zero result ends the run before any form is made. Text left in SbMsgErr is
                ' shown by Finally.
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            Using cform As New FRM_M32_001
                ' A form whose DialogResult is already Abort after construction is disposed by
                ' Using without being run.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            ' Reached only when nothing threw, so an exception skips it.
            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is Main itself, so the message ends with Main's
            ' signature.
            SbMsgErr = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) _
                          + New StackTrace().GetFrame(0).GetMethod.ToString

        Finally
            If SbMsgErr <> "" Then
                MessageBox.Show(SbMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' ReleaseMutex throws when the thread does not own the mutex, hence the bMutex guard.
            If bMutex Then
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
