' Starts the application as a single instance and holds the state that its forms share. Main takes
' a named mutex without waiting, initializes the FK01 layer with the program ID, logs the start,
' runs the main form until it closes, then finalizes. Any exception or initialization message ends
' up in strMSG and is shown once in the Finally block. The memo, copy settings and
' display/function settings are public fields that forms read and write directly.
Option Explicit On

Module MDL_Main
    ''' <summary>
    ''' タイトル
    ''' </summary>
    ''' <remarks></remarks>
    Public Const C_MSGBOX_TITLE As String = "生産入力"
    ''' <summary>
    ''' PG_ID
    ''' </summary>
    ''' <remarks></remarks>
    Public Const C_PG_ID As String = "D61"

    ''' <summary>
    ''' Mutex
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_mutex As System.Threading.Mutex

    ''' <summary>★メモ用フィールド</summary>
    Public g_sMemo As String = ""

    ''' <summary>複写条件設定</summary>
    Public Structure typCopySetting
        Public Old_DATA_NO As Integer
        Public Old_KANSEIHIN_CD As String
        Public Old_KANSEIHIN_NM1 As String
        Public Old_KANSEIHIN_NM2 As String
        Public New_KANSEIHIN_CD As String
        Public New_KANSEIHIN_NM1 As String
        Public New_KANSEIHIN_NM2 As String

        ''' <summary>
        ''' Resets every field to zero or an empty string, instead of the Nothing strings a default
        ''' structure holds.
        ''' </summary>
        Public Sub Initialize()
            Me.Old_DATA_NO = 0
            Me.Old_KANSEIHIN_CD = ""
            Me.Old_KANSEIHIN_NM1 = ""
            Me.Old_KANSEIHIN_NM2 = ""
            Me.New_KANSEIHIN_CD = ""
            Me.New_KANSEIHIN_NM1 = ""
            Me.New_KANSEIHIN_NM2 = ""
        End Sub
    End Structure

    Public g_CopySetting As typCopySetting = Nothing


    ''' <summary>アプリケーション設定</summary>
    Public Structure typSettei
        Public Hyoji_ItemName As List(Of String)
        Public Hyoji_ItemValue As List(Of Boolean)
        Public Kinou_ItemName As List(Of String)
        Public Kinou_ItemValue As List(Of Boolean)
        ' 2011/06/02 追加 ST
        Public FromFontSize As Single
        ' 2011/06/02 追加 ED

        Public Sub Initialize()
            ' 2011/06/02 追加 ST
            Me.Hyoji_ItemName = New List(Of String)
            Me.Hyoji_ItemValue = New List(Of Boolean)
            Me.Kinou_ItemName = New List(Of String)
            Me.Kinou_ItemValue = New List(Of Boolean)
            Me.FromFontSize = 9.75
            ' 2011/06/02 追加 ED
        End Sub
    End Structure
    ''' <summary>
    ''' Declared as Nothing, the four lists stay Nothing until Initialize creates them, so
    ''' Initialize must run before items are added.
    ''' </summary>
    Public g_Settei As typSettei = Nothing

    ''' <summary>
    ''' メイン関数
    ''' </summary>
    ''' <remarks></remarks>
    <STAThread()>
    Public Sub Main()
        Dim strMSG As String = ""
        Dim strKidou As String
        Dim bMutex As Boolean = False

        Try
            bMutex = False
            ' The name joins the folder path and the executable name with every backslash removed,
            ' because a backslash in a mutex name is read as a namespace separator. For example,
            ' C:\Apps\D61 with Prog gives C:AppsD61Prog.exe, so only copies started from the same
            ' folder collide.
            strKidou = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strKidou)

            ' A timeout of zero returns at once, and False means another process already owns the
            ' mutex.
            If Not m_mutex.WaitOne(0, False) Then
                bMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                bMutex = True
                ' アプリケーションの現在のスタイルをオペレーティングシステムのスタイルに設定します(ビジュアルスタイルを有効にする)
                Application.EnableVisualStyles()
                ' コントロールのデフォルトのテキスト描画をGDI互換のTextRendererに設定します
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

                FK01.gstrPgID = C_PG_ID
                ' A nonzero result stops startup without calling FK01_Finalize, and any text
                ' placed in strMSG is shown by the Finally block.
                If FK01_Initialize(True, strMSG) <> 0 Then
                    Exit Sub
                End If
                FK01_WriteOpeLog("起動", "")
                'メニューフォームが閉じられたとき、アプリケーションを終了する
                Dim Frame_Main As FRM_D61_001 = New FRM_D61_001()
                ' If the form's DialogResult is already Abort right after construction, the form
                ' is disposed without being shown.
                If Frame_Main.DialogResult <> DialogResult.Abort Then
                    Application.Run(Frame_Main)
                Else
                    Frame_Main.Dispose()
                End If
                FK01_Finalize()
            End If

        Catch ex As Exception
            Dim st As New StackTrace()      ' エラー時のスタックトレース情報を取得する
            ' The StackTrace is taken here, so frame 0 is Main itself and the message names Main.
            strMSG = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ToString
        Finally
            ''--- エラーによって処理が中止された場合、エラーメッセージを表示 ---
            If strMSG <> "" Then
                MessageBox.Show(strMSG, _
                                C_MSGBOX_TITLE, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Exclamation)
            End If
            ' The mutex is released only when WaitOne succeeded, since releasing a mutex this
            ' thread does not own throws.
            If bMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
