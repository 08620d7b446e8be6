' Starts the master-import tool as a single instance: a named mutex built from the executable path
' blocks a second copy, then the shared FK01 layer is initialised, a start entry is logged, the
' main form runs, and FK01 is finalised. While the form runs, import modules read and write the
' state this module holds: the chosen column IDs, the encoding and separator switches, the insert
' and update counters, and the progress form.
Option Explicit On

Imports System.Threading
Imports Microsoft.VisualBasic.FileIO

Module MDL_F01_Main

    '　画面ＩＤ設定
    Public Const C_PG_ID As String = "F01"

    '　メッセージボックスタイトル
    Public Const C_MSGBOX_TITLE As String = "マスタインポート"

#Region "二重起動防止"
    Private m_mutex As Mutex
#End Region

    Public m_arrID As New List(Of Integer)
    Public m_arrNm As New List(Of String)

    Public m_taisyoM As enmTaisyo

    Enum enmTaisyo
        Toksk = 0
        Sirsk = 1
        Hin = 2
        TokskTnk = 3
        SirskTnk = 4
        SurTnk = 5
        ExtraTnk = 6
        Nounyu = 7
        Chokuso = 8
        KousyuTnk = 9
        Koza = 10
        Kousei = 11
        Kousyu = 12
        Keijou = 13
        ListEnd
    End Enum

    Public m_insCnt As Integer
    Public m_updCnt As Integer
    Public m_txtCharactorCode As Integer
    Public m_txtSeparator As Integer

    Public m_frmSyori As FRM_COM09_001 = Nothing

    Sub Main()

        Dim msgTitle As String = ""
        Dim strErrMsg As String
        Dim lngRtn As Integer
        Dim HasMutex As Boolean = False
        Try
            HasMutex = False
            ' Backslashes are removed from the mutex name. DirectoryPath has no trailing
            ' separator, so C:\Tools with assembly Imp gives "C:ToolsImp.exe".
            strErrMsg = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Mutex(False, strErrMsg)
            ' WaitOne with a zero timeout returns at once. False means another process holds the
            ' mutex, so HasMutex stays False and Finally releases nothing.
            If m_mutex.WaitOne(0, False) = False Then
                HasMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません",
                                C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                System.Windows.Forms.Application.Exit()
            Else
                HasMutex = True
                System.Windows.Forms.Application.EnableVisualStyles()
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
                FK01.gstrPgID = C_PG_ID

                lngRtn = FK01.FK01_Initialize(True, msgTitle)
                If lngRtn <> 0 Then
                    Exit Try
                End If

                '起動ログ書込み
                FK01.FK01_WriteOpeLog("起動", "")

                Using frmF01_001 As New FRM_F01_001
                    ' The form is run only if its DialogResult is not already Abort right after
                    ' construction.
                    If frmF01_001.DialogResult <> DialogResult.Abort Then
                        System.Windows.Forms.Application.Run(frmF01_001)
                    End If
                End Using

                'アクセスDBクローズ
                FK01.FK01_Finalize()
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msgTitle = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ToString
        Finally
            ' Any text left in msgTitle, whether from FK01_Initialize or from the Catch, is shown
            ' once here.
            If msgTitle <> "" Then
                MessageBox.Show(msgTitle, _
                                C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If HasMutex = True Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
