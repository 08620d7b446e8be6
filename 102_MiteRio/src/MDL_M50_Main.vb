' Entry point and shared state for the warehouse program. Main allows only one running copy
' through a named mutex, initializes common settings with the program ID, runs the menu form
' FRM_M50_001, and finalizes on exit. Public fields hold permission flags, value lists and the
' import path, which the forms read and write.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Module MDL_M50_Main

    Public Const C_MSGBOX_TITLE As String = "倉庫登録"
    Public Const C_PG_ID = "M50"

    Public m_listSoukoKbn As List(Of MstDef.gtypValList) = New List(Of MstDef.gtypValList)
    Public m_listSiyoKbn As List(Of MstDef.gtypValList) = New List(Of MstDef.gtypValList)
    ''' <summary>
    ''' Kept at module level so the Finally block in Main can release the same mutex it acquired.
    ''' </summary>
    Private m_mutex As Threading.Mutex

    Public m_clsHin As CLS_M52_Hin
    Public m_clsSouko As CLS_M50_Souko

    Public m_kengenHyj As Boolean           '倉庫一覧（M50） 出力可否
    Public m_kengenAdd As Boolean           '倉庫登録（M50-2） 追加可否
    Public m_kengenEdt As Boolean           '倉庫登録（M50-2） 更新可否
    Public m_kengenDel As Boolean           '倉庫登録（M50-2） 削除可否

    Public m_kengenUpd As Boolean 　　　 　 '商品登録（M52-2） 更新可否

    Public m_kengenPrn As Boolean           '商品一覧（M52） 印刷可否

    ''' <summary>
    ''' Assigned in the shown code only by FRM_M50_004's OK handler, after the file's existence has
    ''' been checked.
    ''' </summary>
    Public m_InpfilePath As String          'インポート（M50_004） 指定ファイルパス


    '==================================================================================================
    '
    '   機能：Main処理
    '
    ' 　引数：なし
    '
    ' 戻り値：なし
    '
    '==================================================================================================
    Public Sub Main()

        Dim strErrMsg As String = ""
        Dim strMyAppUID As String
        Dim blnWaitHandle As Boolean = False
        Dim frmMenu As FRM_M50_001

        Try

            blnWaitHandle = False

            '二重起動チェック
            strMyAppUID = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strMyAppUID)

            ' WaitOne(0) returns at once, and False means another process already owns the mutex.
            ' blnWaitHandle records ownership because ReleaseMutex throws when the mutex is not
            ' owned.
            If m_mutex.WaitOne(0, False) = False Then
                blnWaitHandle = False

                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                System.Windows.Forms.Application.Exit()

            Else
                blnWaitHandle = True

                'アプリケーションのメイン フォームにアクティブ デザインを設定
                Application.EnableVisualStyles()

                'コントロールの既定のテキストを変更するために必要な設定
                Application.SetCompatibleTextRenderingDefault(False)

                '個別共通域、個別データアクセス層などのプロジェクトから参照するため設定
                FK01.gstrPgID = C_PG_ID

                '初期処理
                If FK01.FK01_Initialize(True, strErrMsg) <> 0 Then
                    ' Leaving here skips FK01_Finalize, but Finally still shows any error text and
                    ' releases the mutex.
                    Exit Sub
                End If

                '操作ログ
                Call FK01.FK01_WriteOpeLog("起動", "")

                'メニュー画面の生成
                frmMenu = New FRM_M50_001

                'ショートカットキーを処理する前にメニュー画面が終了した場合は、処理を終了
                If frmMenu.DialogResult = Windows.Forms.DialogResult.Abort Then
                    '生成したフォームの破棄
                    frmMenu.Dispose()
                Else
                    Application.Run(frmMenu)
                End If

                '終了処理
                FK01.FK01_Finalize()

            End If


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Sub

        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' The mutex is released only when this process acquired it, whether Main ended
            ' normally or through an exception.
            If blnWaitHandle Then
                m_mutex.ReleaseMutex()
            End If

        End Try
        Exit Sub
    End Sub

End Module
