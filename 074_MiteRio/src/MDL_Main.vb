''' <summary>
''' Starts the application as a single instance and holds the state other screens share. Main takes
''' a named mutex, enables visual styles, sets gstrPgID, runs FK01_Initialize, logs the start, shows
''' ProcessingInputForm and then calls FK01_Finalize. The Finally block releases the mutex only when
''' this process acquired it. The module-level structures hold copy-source and new supplier data,
''' processing-sheet remark text and screen display settings. Each has an Initialize that must run
''' before its string or list fields are used, because a structure's fields start as Nothing.
''' </summary>
Module MDL_Main

    Public Const C_MSGBOX_TITLE As String = "加工入力"
    Public Const C_PG_ID As String = "D65"

    '*********************************************************
    '多重起動防止Mutex
    '*********************************************************
    Private m_mutex As System.Threading.Mutex


    '-----------------------------
    '外部コール受け渡し構造体    
    Public g_Settei As New typSettei
    '-----------------------------

    Structure typCopySetting
        '複写製番情報
        Dim Old_DATA_NO As Integer
        Dim Old_SIRSK_CD As String
        Dim Old_SIRSK_NM1 As String
        Dim Old_SIRSK_NM2 As String

        '変更後仕入先情報
        Dim New_SIRSK_CD As String
        Dim New_SIRSK_NM1 As String
        Dim New_SIRSK_NM2 As String

        '-----------------------------
        '初期化
        '-----------------------------
        Sub Initialize()
            '複写製番情報
            Old_DATA_NO = 0
            Old_SIRSK_CD = ""
            Old_SIRSK_NM1 = ""
            Old_SIRSK_NM2 = ""

            '変更後仕入先情報
            New_SIRSK_CD = ""
            New_SIRSK_NM1 = ""
            New_SIRSK_NM2 = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Because this is a structure, New gives only default fields: Old_DATA_NO is 0 and every
    ''' string is Nothing until Initialize runs.
    ''' </summary>
    Public g_CopySetting As New typCopySetting

    Structure gtypSyosaiKoumoku
        '加工書
        Dim KakouSyosai_Remarks_1 As String
        Dim KakouSyosai_Remarks_2 As String
        Dim KakouSyosai_Remarks_3 As String
        Dim KakouSyosai_Remarks_4 As String
        Dim KakouSyosai_Remarks_5 As String
        Dim KakouSyosai_Remarks_6 As String
        Dim KakouSyosai_Remarks_7 As String
        Dim KakouSyosai_Remarks_8 As String
        Dim KakouSyosai_Remarks_9 As String
        Dim KakouSyosai_Remarks_10 As String
        Dim KakouSyosai_Remarks_11 As String
        Dim KakouSyosai_Remarks_12 As String
        Dim KakouSyosai_Hd_Bikou As String
        Dim bInputData As Boolean

        Sub Initialize()
            KakouSyosai_Remarks_1 = ""
            KakouSyosai_Remarks_2 = ""
            KakouSyosai_Remarks_3 = ""
            KakouSyosai_Remarks_4 = ""
            KakouSyosai_Remarks_5 = ""
            KakouSyosai_Remarks_6 = ""
            KakouSyosai_Remarks_7 = ""
            KakouSyosai_Remarks_8 = ""
            KakouSyosai_Remarks_9 = ""
            KakouSyosai_Remarks_10 = ""
            KakouSyosai_Remarks_11 = ""
            KakouSyosai_Remarks_12 = ""
            KakouSyosai_Hd_Bikou = ""
            bInputData = False
        End Sub

        ''' <summary>
        ''' Despite its name it returns nothing. It adds up the lengths of all thirteen text fields
        ''' and sets bInputData to True when the total is nonzero. Every field must be non-Nothing
        ''' first (call Initialize), or .Length throws. Example: if only KakouSyosai_Hd_Bikou is
        ''' "abc", the total is 3 and bInputData becomes True.
        ''' </summary>
        Sub GetLength()
            Dim iLength As Integer = 0
            iLength += KakouSyosai_Remarks_1.Length
            iLength += KakouSyosai_Remarks_2.Length
            iLength += KakouSyosai_Remarks_3.Length
            iLength += KakouSyosai_Remarks_4.Length
            iLength += KakouSyosai_Remarks_5.Length
            iLength += KakouSyosai_Remarks_6.Length
            iLength += KakouSyosai_Remarks_7.Length
            iLength += KakouSyosai_Remarks_8.Length
            iLength += KakouSyosai_Remarks_9.Length
            iLength += KakouSyosai_Remarks_10.Length
            iLength += KakouSyosai_Remarks_11.Length
            iLength += KakouSyosai_Remarks_12.Length
            iLength += KakouSyosai_Hd_Bikou.Length
            If iLength <> 0 Then
                bInputData = True
            Else
                bInputData = False
            End If
        End Sub
    End Structure
    ''' <summary>
    ''' Structures copy by value, so calling Initialize or GetLength on a copy of this variable
    ''' leaves the global unchanged.
    ''' </summary>
    Public g_SyosaiKoumoku As gtypSyosaiKoumoku

    '-----------------------------
    '画面表示設定構造体
    Structure typSettei
        '表示項目
        Dim Hyoji_ItemName As List(Of String)  '項目名
        Dim Hyoji_ItemValue As List(Of Boolean) 'フラグ

        '機能項目
        Dim Kinou_ItemName As List(Of String)  '項目名
        Dim Kinou_ItemValue As List(Of Boolean) 'フラグ

        'フォントサイズ
        Dim FromFontSize As Single

        Sub Initialize()
            Hyoji_ItemName = New List(Of String)
            Hyoji_ItemValue = New List(Of Boolean)
            Kinou_ItemName = New List(Of String)
            Kinou_ItemValue = New List(Of Boolean)
            ' The lists stay Nothing until this runs, even for g_Settei, because New on a
            ' structure does not call Initialize.
            FromFontSize = 9.75
        End Sub

    End Structure


    '-----------------------------
    'Main()
    '起動時にここを通る
    '-----------------------------
    Public Sub Main()

        Dim strErrMsg As String = ""    'エラーメッセージ
        Dim bMutex As Boolean = False
        Dim strAppName As String

        Try

            '多重起動確認
            bMutex = False
            '同じアプリケーション名であるかを調べる
            strAppName = _
                Replace(My.Application.Info.DirectoryPath & _
                    My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strAppName)
            ' A zero timeout tests the mutex without waiting, and False means another process
            ' holds a mutex of this name. Exit Sub here still runs Finally, which skips the
            ' release because bMutex stays False.
            If m_mutex.WaitOne(0, False) = False Then

                bMutex = False
                'すでに起動していると判断する
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'アプリケーションを終了する
                Application.Exit()
                Exit Sub

            Else '起動されていない場合

                bMutex = True

            End If


            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            '工程Ⅰで使用する領域設定
            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Sub
            End If

            '操作ログ書き込み
            Call FK01_WriteOpeLog("起動", "")

            'メイン処理
            Dim frmMainMenu As New ProcessingInputForm
            ' A form whose DialogResult is already Abort right after construction is disposed
            ' without starting a message loop. Otherwise Application.Run blocks until the form
            ' closes.
            If frmMainMenu.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                frmMainMenu.Dispose()
            Else
                Application.Run(frmMainMenu)
            End If

            '終了処理
            Call FK01_Finalize()

        Catch ex As Exception
            '-----------------------------
            '例外が発生時の処理
            '-----------------------------
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            ' GetFrame(0) of a new StackTrace is Main itself, so the message names Main rather
            ' than the method that threw.
            strErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & objFrame.GetMethod().ToString

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Only the owning thread may release a mutex, so the release happens only when WaitOne
            ' succeeded here.
            If bMutex = True Then
                'ミューテックスを解放する
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
