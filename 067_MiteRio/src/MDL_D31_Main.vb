Option Explicit On

Imports System.Threading

' 仕入入力 (D31) の起動モジュール。Sub Main と、フォームの各ファイルが読む共通変数・構造体。
Module MDL_D31_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "仕入入力"
    ''' <summary>
    ''' Copied into gstrPgID at the start of Main, before FK01_Initialize is called.
    ''' </summary>
    Public Const C_PG_ID As String = "D31"

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    Private m_mutex As Mutex

    ''' <summary>複写の設定 (複写前と複写後の仕入先・税処理・現掛)</summary>
    Public g_CopySetting As typCopySetting = Nothing
    ''' <summary>運用設定 (フォームのフォントサイズ)</summary>
    Public g_Settei As typSettei = Nothing
    ''' <summary>税率ごとの集計</summary>
    Public g_TotalByZeirit As New List(Of typTotalByZeirit)
    ''' <summary>メモ画面 (FRM_D31_002) とやり取りする伝票メモ</summary>
    Public g_sMemo As String = ""

    ''' <summary>合計再計算 (RefreshTotal) の結果区分</summary>
    Public Enum eMsgKbn As Integer
        OVER_FLOW = -3      ' 金額が入力範囲を超えた
    End Enum

    '==========================================================================================
    '''   <summary>
    '''   メイン
    '''   </summary>
    '==========================================================================================
    <STAThread()>
    Sub Main()
        ' Whatever text this holds when Finally runs is shown in a message box; the Catch fills
        ' it, and it is also passed to FK01_Initialize.
        Dim SbMsgErr As String = ""
        Dim Flag As String
        ' Set True only after WaitOne succeeds, so Finally calls ReleaseMutex only when this
        ' process owns the mutex; releasing a mutex the thread does not own throws.
        Dim bMutex As Boolean = False

        Try
            bMutex = False
            ' The name joins the folder path, the assembly name and ".exe", then removes every
            ' backslash, because a backslash in a mutex name is read as a namespace separator.
            ' Example: folder C:\Apps and assembly D31 give "C:AppsD31.exe", so copies started
            ' from different folders do not block each other.
            Flag = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, Flag)      '2重起動禁止 Mutex名はEXE名と同名

            ' A zero timeout returns at once; False means another process already holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                bMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' Jumps to Finally with bMutex still False, so no release is attempted.
                Exit Try
            End If
            bMutex = True

            ' Both calls must come before any window is created, and
            ' SetCompatibleTextRenderingDefault throws once one exists, so they stay ahead of the
            ' form's construction.
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '**************************************************
            '    初期処理
            '**************************************************
            If FK01_Initialize(True, SbMsgErr) <> 0 Then
                ' A non-zero result skips the start log, the form and FK01_Finalize; only the
                ' Finally block still runs.
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            Using cform As New FRM_D31_001
                ' This is read after the constructor has run, so a form that set Abort during
                ' construction is never shown, and Using still disposes it.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            ' Reached only when nothing threw; after an exception the Catch runs instead and
            ' FK01_Finalize is not called.
            FK01_Finalize()
        Catch ex As Exception
            ' GetFrame(0) of a fresh trace names Main itself, not the method that threw; the two
            ' CR LF pairs leave a blank line between the message and the method.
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
    ''' Old_ values record the state before a copy and New_ values the state after it; only the old
    ''' side carries DATA_NO and SIHSK_CD. Assigning Nothing, as g_CopySetting does, gives every
    ''' field its default: 0 for numbers and enums, Nothing for strings.
    ''' </summary>
    Public Structure typCopySetting
        Public Old_DATA_NO As Integer
        Public Old_SIRSK_CD As String
        Public Old_SIHSK_CD As String
        Public Old_SIRSK_NM1 As String
        Public Old_SIRSK_NM2 As String
        Public Old_TAX_PROC_FL As genmTaxProcFl
        Public Old_GENKAKE_FL As genmGenKakeFl

        Public New_SIRSK_CD As String
        Public New_SIRSK_NM1 As String
        Public New_SIRSK_NM2 As String
        Public New_TAX_PROC_FL As genmTaxProcFl
        Public New_GENKAKE_FL As genmGenKakeFl
    End Structure

    Public Structure typSettei
        Public FromFontSize As Single
        Public Sub Initialize()
            ' 9.75 is set only by Initialize; g_Settei starts as Nothing, so FromFontSize reads 0
            ' until Initialize is called.
            FromFontSize = 9.75
        End Sub
    End Structure

    ''' <summary>
    ''' The unprefixed group holds KIN, ZEIOFF, ZEI, IKKATUZEI and HasuuZei. The Kake_ and Syokeihi_
    ''' groups repeat those five and each adds a LineCnt. Members declared with Dim in a structure
    ''' are Public.
    ''' </summary>
    Public Structure typTotalByZeirit
        Dim ZEIRIT As Decimal
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim HasuuZei As Decimal
        Dim Kake_LineCnt As Integer
        Dim Kake_KIN As Decimal
        Dim Kake_ZEIOFF As Decimal
        Dim Kake_ZEI As Decimal
        Dim Kake_IKKATUZEI As Decimal
        Dim Kake_HasuuZei As Decimal
        Dim Syokeihi_LineCnt As Integer
        Dim Syokeihi_KIN As Decimal
        Dim Syokeihi_ZEIOFF As Decimal
        Dim Syokeihi_ZEI As Decimal
        Dim Syokeihi_IKKATUZEI As Decimal
        Dim Syokeihi_HasuuZei As Decimal
        Public Sub Initialize()
            ' Sets the two strings to "" as well as every number to 0; a structure made with New
            ' or Nothing leaves KAZEI_CD and KAZEI_RM as Nothing.
            ZEIRIT = 0 : KAZEI_CD = "" : KAZEI_RM = ""
            KIN = 0 : ZEIOFF = 0 : ZEI = 0 : IKKATUZEI = 0 : HasuuZei = 0
            Kake_LineCnt = 0 : Kake_KIN = 0 : Kake_ZEIOFF = 0 : Kake_ZEI = 0 : Kake_IKKATUZEI = 0 : Kake_HasuuZei = 0
            Syokeihi_LineCnt = 0 : Syokeihi_KIN = 0 : Syokeihi_ZEIOFF = 0 : Syokeihi_ZEI = 0 : Syokeihi_IKKATUZEI = 0 : Syokeihi_HasuuZei = 0
        End Sub
    End Structure
#End Region

End Module
