''' <summary>
''' Startup module for a single-instance import program, which also holds the shared return codes,
''' enums and global state used elsewhere. Main takes a named mutex so only one copy runs,
''' initialises the FK01 layer, logs start-up, shows FRM_C22_001 as the main window, and finalises
''' FK01 when the window closes. Any exception becomes a message box, and the mutex is released only
''' if it was acquired.
''' </summary>
Module MDL_C22_Main

    Public Const C_MSGBOX_TITLE As String = "伝票データインポート"

    ''' <summary>プログラムID</summary>
    Public Const C_PG_ID As String = "C22"

    Private m_mutex As System.Threading.Mutex
    Public m_arrID As New System.Collections.Generic.List(Of Integer)

    'エラーリスト一覧
    Public g_Errmsg As New System.Collections.Generic.List(Of gtypErrMsg)

    'グローバル
    Public m_taisyo As enmTaisyo
    Public m_frmSyori As FRM_COM09_001 = Nothing

	Public m_insCnt As Integer           'Re-Work 170801 Award No.370
	Public m_updCnt As Integer           'Re-Work 170801 Award No.370

    '戻り値
    Public Const C_RET_NORMAL As Integer = 0            '正常
    ''' <summary>
    ''' Several constants share a value (0, 15, -50, -255), so a caller can compare against a return
    ''' value but cannot tell which of the same-valued names produced it.
    ''' </summary>
    Public Const C_ERR_NONE As Integer = 0              'エラーなし
    Public Const C_ERR_WARNING As Integer = 15          '該当データなし
    Public Const C_ERR_NOMATCHMSTDATA As Integer = 15   'マスタに該当データなし
    Public Const C_ERR_UNKNOWN As Integer = -255        '想定外エラー
    Public Const C_ERR_FATALERROR As Integer = -255     '致命的エラー
    ''' <summary>
    ''' -999 signals that the error message has already been shown, so callers should not show
    ''' another.
    ''' </summary>
    Public Const C_ERR_ERRMSG_DISPED As Integer = -999  'エラーメッセージ表示済み
    Public Const C_ERR_EXIST_ERROR_LOG As Integer = -50 'データエラー（エラーログ作成）
    Public Const C_DATA_ERR As Integer = -50            'データエラー（エラーログを作成した場合）
    Public Const C_ERR_HANDLING As Integer = -100       'キャンセル
    Public Const C_INTERRUPTION As Integer = -150       '割り込み
    Public Const ERR_NOERROR As Integer = 0             'エラーなし
    Public Const MSG_NO_DATA_FOUND As Integer = 15      '該当データなし
    Public Const ERR_OVERFLOW As Integer = 15           '行エラー（マスタに存在しない）
    Public Const ERR_SYSTEM As Integer = -255           'システムエラー
    Public Const RTN_ERR As Integer = Com01Def.C_ERR    'エラー
    Public Const C_INT_NOTSET_INDEX As Integer = -1     'インデックス未設定

    '一括削除の結果
    Public Enum eInportDeleteResult
        ''' <summary>
        ''' Values 15, -50, -150 and -255 match the return-code constants above.
        ''' </summary>
        _処理成功 = 0
        _一部不具合有り = 10
        _無いエラー = 15
        _一定件数以上のエラー = -50
        _回線切断 = -150
        _致命的なエラー = -255
        _Cancel = 100
    End Enum

    '取込区分（IMPORT_FL）
    Public Enum eImportDataFrom
        _イメージデータインポート = 1
    End Enum

    '諸経費区分（品名マスタ SYOKEIHI_FL）
    Public Enum genmShokeihiFl
        Tujo = 0
        Syokeihi = 1
    End Enum

    'インポートデータ対象件数
    Structure gtypSyoriCnt
        '"読込件数"
        Public ReadCnt As Integer
        '" 登録件数"
        Public WriteCnt As Integer
        Public Sub Initialize()
            ReadCnt = 0
            WriteCnt = 0
        End Sub
    End Structure

    Structure gtypErrMsg
        Public strErrMsg As String
        Public Sub Initialize()
            strErrMsg = ""
        End Sub
    End Structure

	''' <summary>インポート対象の文字コード</summary>
	Public Enum enmCharactorCode
		shift_JIS
		utf8
		''' <summary>
		''' EndList takes the default value 2, which equals the number of character codes listed
		''' before it.
		''' </summary>
		EndList
	End Enum


	Public Enum enmTaisyo
		Mit
		Jyu
		Uri
		Htu
        Sir
        Nyk
        Sha
        Nkn
    End Enum


    Sub Main()
		Dim strMsg As String = ""		'例外発生時エラーメッセージ
		Dim strAppPath As String

        Dim MutexInitialized As Boolean = False

        Try
            MutexInitialized = False '二重起動禁止

			' Backslashes are stripped to form a valid mutex name. For example, "C:\Tools" & "App"
			' & ".exe" becomes "C:ToolsApp.exe".
			strAppPath = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            '二重起動を避ける
            m_mutex = New System.Threading.Mutex(False, strAppPath)
			' A zero timeout makes WaitOne return at once, giving False when another process
			' already owns the mutex.
			If Not (m_mutex.WaitOne(0, False)) Then
				'二重起動の場合警告表示して処理を終了する
                MutexInitialized = False
				System.Windows.Forms.MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
				System.Windows.Forms.Application.Exit()
                ' Return still runs Finally, but MutexInitialized is False there, so a mutex that
                ' was never owned is not released.
                Return
            Else
                MutexInitialized = True

                System.Windows.Forms.Application.EnableVisualStyles()
				System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

				FK01.gstrPgID = C_PG_ID
				' A non-zero result ends start-up early, and Finally then shows strMsg if it is
				' non-empty.
				If FK01.FK01_Initialize(True, strMsg) <> 0 Then
					Return
				End If

				'操作ログ出力（起動）
				FK01.FK01_WriteOpeLog("起動", "")

                Using Frm As New FRM_C22_001
                    ' If the form already holds Abort right after construction, the message loop
                    ' is not started and processing goes straight to finalisation.
                    If Frm.DialogResult <> DialogResult.Abort Then
                        System.Windows.Forms.Application.Run(Frm)
                    End If
                End Using

                '事後処理
                FK01.FK01_Finalize()
            End If
        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            ' Frame 0 of a fresh StackTrace is Main itself, so the message names Main rather than
            ' the method that threw.
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod().ToString
        Finally
			If strMsg <> "" Then
				System.Windows.Forms.MessageBox.Show(strMsg, C_MSGBOX_TITLE, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

			End If


			' Only the owning thread may call ReleaseMutex, so this flag keeps it from running
			' when WaitOne failed.
			If MutexInitialized = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try


    End Sub


End Module
