Option Explicit On

Imports System.Threading

' 売上入力 (D11) の起動モジュール。Sub Main と、フォームの各ファイルが読む共通変数・構造体。
Module MDL_D11_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "売上入力"
    ''' <summary>
    ''' Program ID that Main copies into gstrPgID before FK01_Initialize is called.
    ''' </summary>
    Public Const C_PG_ID As String = "D11"

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    Private m_mutex As Mutex

    ''' <summary>複写の設定 (複写元と複写先の得意先・請求先・税処理・現掛)</summary>
    Public g_CopySetting As typCopySetting = Nothing
    ''' <summary>運用設定 (フォームのフォントサイズ)</summary>
    Public g_Settei As typSettei = Nothing
    ''' <summary>税率ごとの集計</summary>
    Public g_TotalByZeirit As New List(Of typTotalByZeirit)
    ''' <summary>メモ (FRM_D11_002 との受け渡し)</summary>
    Public g_sMemo As String = ""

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
            ' The mutex name is the full EXE path with every backslash removed, because a
            ' backslash in a kernel object name is read as a namespace separator; a copy of the
            ' EXE in a different folder gets a different name and is not blocked.
            Flag = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, Flag)      '2重起動禁止 Mutex名はEXE名と同名

            ' A timeout of 0 tests ownership without waiting; False means another running instance
            ' holds the mutex, and Exit Try goes straight to Finally.
            If m_mutex.WaitOne(0, False) = False Then
                bMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Try
            End If
            ' Set only after ownership is confirmed, so Finally calls ReleaseMutex only on a mutex
            ' this thread owns; releasing an unowned mutex throws.
            bMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '**************************************************
            '    初期処理
            '**************************************************
            If FK01_Initialize(True, SbMsgErr) <> 0 Then
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            Using cform As New FRM_D11_001
                ' A form whose DialogResult is already Abort right after construction is disposed
                ' without ever being shown.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            ' Reached only on the normal path, so it is skipped after an exception or a failed
            ' initialization.
            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Sub Main itself, so the message names Main rather
            ' than the method that threw.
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

#Region "構造体"
    ''' <summary>
    ''' Old_ fields describe the source slip being copied and New_ fields the values the copy should
    ''' take.
    ''' </summary>
    Public Structure typCopySetting
        Public Old_DATA_NO As Integer
        Public Old_TOKSK_CD As String
        Public Old_TOKSK_NM1 As String
        Public Old_TOKSK_NM2 As String
        Public Old_SEQSK_CD As String
        Public Old_TAX_PROC_FL As genmTaxProcFl
        Public Old_GENKAKE_FL As genmGenKakeFl

        Public New_TOKSK_CD As String
        Public New_TOKSK_NM1 As String
        Public New_TOKSK_NM2 As String
        Public New_TAX_PROC_FL As genmTaxProcFl
        Public New_GENKAKE_FL As genmGenKakeFl
    End Structure

    Public Structure typSettei
        Public FromFontSize As Single
        Public Sub Initialize()
            ' 9.75 is the default font size applied when settings are initialized.
            FromFontSize = 9.75
        End Sub
    End Structure

    Public Structure typTotalByZeirit
        Dim ZEIRIT As Decimal
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim HasuuZei As Decimal     '一括税額と行税額合計との端数差
        ''' <summary>
        ''' Strings are reset to empty rather than Nothing, so an entry can be filled and summed
        ''' without null checks.
        ''' </summary>
        Public Sub Initialize()
            ZEIRIT = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            HasuuZei = 0
        End Sub
    End Structure
#End Region

End Module
