Option Strict Off
Option Explicit On

Module MDL_D55_Main

    Public Const C_MSGBOX_TITLE As String = "整備完了入力"
    Public Const C_PG_ID As String = "D55"

    ''' <summary>
    ''' タイトルメニュー「伝票設定」の設定値（FRM_D55_005 で変更、運用情報に保存）
    ''' </summary>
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
        ''' Fills each name list with the enum member names before ListEnd and a parallel value list
        ''' at the same index, so names and values stay aligned. Display items start False, function
        ''' items start True. For example, enmHyoji has one member before ListEnd, so the loop runs
        ''' i = 0 to 0 and adds "Hyoji_TEKIYOU" with False.
        ''' </summary>
        Public Sub Initialize()
            '表示項目
            Hyoji_ItemName = New List(Of String)
            Hyoji_ItemValue = New List(Of Boolean)
            For i As Integer = 0 To enmHyoji.ListEnd - 1
                Hyoji_ItemName.Add(CType(i, enmHyoji).ToString)
                Hyoji_ItemValue.Add(False)
            Next
            '機能項目
            Kinou_ItemName = New List(Of String)
            Kinou_ItemValue = New List(Of Boolean)
            For i As Integer = 0 To enmKinou.ListEnd - 1
                Kinou_ItemName.Add(CType(i, enmKinou).ToString)
                Kinou_ItemValue.Add(True)
            Next
            '規定値
            FromFontSize = 9.75
        End Sub
    End Structure
    ''' <summary>
    ''' As a structure field, its lists stay Nothing until Initialize is called.
    ''' </summary>
    Public g_Settei As typSettei

    '項目の表示
    Public Enum enmHyoji
        Hyoji_TEKIYOU       '摘要
        ''' <summary>
        ''' ListEnd must stay last because Initialize uses its value as the item count.
        ''' </summary>
        ListEnd '終端
    End Enum
    '機能フラグ
    Public Enum enmKinou
        Ex_Denno_msg        '登録後の伝票No表示
        ListEnd '終端
    End Enum

    ''' <summary>
    ''' 明細スプレッドの項目Idx（FRM_D55_001.fldId の表示項目と同じ並び）
    ''' </summary>
    Public Enum D55SPD_COLDEFINE
        ''' <summary>
        ''' These indices must follow the display order of the form's fields, so inserting a column
        ''' shifts every index after it.
        ''' </summary>
        SAKUJO = 0          '行削除
        HIN                 '商品コード
        HINNMRYKNM          '品名
        KAN                 '規格
        Zan_Check           '整備残数
        SURYO               '完了数
        BIKO                '備考
        SEIBI1_TITLE        '社内整備1 残数
        SEIBI1_SURYO        '社内整備1 整備数
        SEIBI2_TITLE
        SEIBI2_SURYO
        SEIBI3_TITLE
        SEIBI3_SURYO
    End Enum

    Private m_mutex As System.Threading.Mutex

    <STAThread()>
    Public Sub Main()
        Dim strErrmsg As String = ""
        Dim bMutexOK As Boolean = False
        Try
            ' Backslashes are removed because the mutex name treats them as a namespace separator.
            ' A path like "C:\App" plus "D55.exe" becomes "C:AppD55.exe", giving one mutex per
            ' install folder.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", ""))
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' bMutexOK is still False here, so Finally skips ReleaseMutex on a mutex this
                ' process never owned.
                Exit Try
            End If
            bMutexOK = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            If FK01_Initialize(True, strErrmsg) <> 0 Then
                Exit Try
            End If
            FK01_WriteOpeLog("起動", "")
            Using frm As New FRM_D55_001
                ' When the form's DialogResult is Abort before Run, the message loop is skipped.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            '終了処理
            Call FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a new stack trace is Main, so the message names Main rather than the
            ' method that threw.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ToString
        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bMutexOK Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
