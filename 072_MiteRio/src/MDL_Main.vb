' Provides the program's startup path and its shared state. Main runs as one instance only,
' through a named mutex that it holds while the program runs. It then sets the program ID, runs
' the common initialization, shows the main form and calls the matching finalization. Any error
' message is shown in the Finally block, which also releases the mutex. The module also holds the
' global records and settings that other code reads, and FKCom defines the shared return codes.
Option Strict Off
Option Explicit On

Module MDL_Main

    Public Const C_MSGBOX_TITLE As String = "整備売上入力"
    Public Const C_PG_ID As String = "D57"


    'D57 ｸﾞﾘｯﾄﾞ幅設定用に追加
    Public g_FK08UriTnkArg As FK08.gtypFK08UriTnkArg  '单推使用標準条件情報RecL,   IN,OUT データ
    Public g_Kazei() As MDL_FK14.gtypFK14Kazei '消費税率構造体配列
    Public g_Toksk As CLS_M32_Toksk.gtypToksk '得意先マスタレコード
    Public g_GenbaRec As FK02.gtypGenba_Rec '現場マスタ
    Public g_SeibiHin As FK02.gtypHin_Rec '品名マスタ
    Public g_DenkuUriAll() As FK07.gtypFK07Denku    '電区情報読込(全建機)
    Public g_sMemo As String = ""

    Public Structure typSettei
        '表示項目
        Public Hyoji_ItemName As List(Of String)
        Public Hyoji_ItemValue As List(Of Boolean)
        '機能項目
        Public Kinou_ItemName As List(Of String)
        Public Kinou_ItemValue As List(Of Boolean)
        '規定値
        Public FromFontSize As Single
        ''' <summary>
        ''' Each name list gets one entry, and each value list gets ListEnd entries. With ListEnd =
        ''' 1, the loop runs for index 0 only. So Kinou_ItemValue becomes {True}, and the first
        ''' function flag defaults to on.
        ''' </summary>
        Public Sub Initialize()
            '表示項目
            Hyoji_ItemName = New List(Of String)
            Hyoji_ItemValue = New List(Of Boolean)
            Hyoji_ItemName.Add(enmSettei_Hyoji.Hyoji_MEMO.ToString)
            For i As Integer = 0 To enmSettei_Hyoji.ListEnd - 1
                Hyoji_ItemValue.Add(False)
            Next
            '機能項目
            Kinou_ItemName = New List(Of String)
            Kinou_ItemValue = New List(Of Boolean)
            Kinou_ItemName.Add(enmSettei_Kinou.Kinou_USE_DENNO_POPUP_HYOJI.ToString)
            For i As Integer = 0 To enmSettei_Kinou.ListEnd - 1
                Kinou_ItemValue.Add(False)
                If i = 0 Then
                    Kinou_ItemValue(i) = True
                End If
            Next
            '規定値
            FromFontSize = 9.75
        End Sub
    End Structure
    Public g_Settei As typSettei
#Region "定数"
    '項目の表示
    Public Enum enmSettei_Hyoji
        [Hyoji_MEMO]

        ListEnd '終端
    End Enum
    '機能フラグ
    Public Enum enmSettei_Kinou
        Kinou_USE_DENNO_POPUP_HYOJI
        ListEnd '終端
    End Enum
#End Region
    ''' <summary>
    ''' Kept in a module field so the mutex object lives for the whole run of Main.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    Public Sub Main()
        Dim strErrmsg As String = ""
        Dim strMutex As String = ""
        Dim bMutexOK As Boolean = False
        Try
            bMutexOK = False

            ' Backslashes are removed because Windows reserves them in kernel object names for
            ' prefixes such as Global\. A copy of the exe in another folder gets a different name
            ' and can run alongside this one.
            strMutex = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strMutex)

            ' A timeout of 0 returns at once. False means another process already owns the mutex.
            If Not m_mutex.WaitOne(0, False) Then
                bMutexOK = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                bMutexOK = True

                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                gstrPgID = C_PG_ID
                Dim ret As Integer = FK01_Initialize(True, strErrmsg)
                If ret <> 0 Then
                    ' Leaving the Try skips FK01_Finalize, but Finally still shows strErrmsg and
                    ' releases the mutex.
                    Exit Try
                End If
                Dim frm = New FRM_D57_001
                ' The form's DialogResult is checked right after construction. Abort means the
                ' form is disposed without starting the message loop.
                If frm.DialogResult = DialogResult.Abort Then
                    frm.Dispose()
                Else
                    Application.Run(frm)
                End If

                '終了処理
                Call FK01_Finalize()
            End If
        Catch ex As Exception
            ' A new StackTrace starts at the current method, so frame 0 names Main, not the method
            ' that threw.
            Dim stack As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = stack.GetFrame(0)
            strErrmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ToString
        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Only a mutex that this process acquired is released, because releasing one it does
            ' not own throws.
            If bMutexOK = True Then
                Call m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module

' 共通の戻り値（呼び出し側が FKCom.～ で参照する）。RET_SUCCESS / RET_WARNING は FK01.FK01_FncCheckHyojiPG の
' 戻り値（0:表示中でない 15:表示中）に合わせる。
Module FKCom
    Public Const RET_SUCCESS As Integer = 0                 '正常
    Public Const RET_SUCCESS_BUT_CYUDAN As Integer = 1      '正常（該当なしで中断）
    Public Const RET_WARNING As Integer = 15                '警告（表示中）
    Public Const RET_DB_ERR As Integer = -255               '異常
End Module
