' Starts the production detail list program and holds the constants and shared state its forms
' use. Main allows only one running copy per install folder through a named mutex. It then
' initializes FK01, shows ProductionDetailForm until it closes, finalizes FK01 and releases the
' mutex. The module also keeps the current Joken, a list of default condition names and chart
' settings, and it defines a structure that mirrors M21_UNYO rows.
Imports System.Reflection
Imports System.Threading

Module MDL_LZ61_Main

    Public Const C_MSGBOX_TITLE As String = "生産明細表"
    Public Const C_PG_ID As String = "LZ61"

    Public Const C_DEFAULT_JOKEN_DEN_4 = "伝票No別明細表（４行形式）"
    Public Const C_DEFAULT_JOKEN_KOU_2 = "伝票別構成品明細表（２行形式）"
    Public Const C_DEFAULT_JOKEN_ZAI_3 = "伝票別材料明細表（３行形式）"
    Public Const C_DEFAULT_JOKEN_KAN_1 = "完成品明細表"
    Public Const C_DEFAULT_JOKEN_GOKEI_KAN = "完成品合計表"
    Public Const C_DEFAULT_JOKEN_GOKEI_KOU = "構成品合計表"
    Public Const C_DEFAULT_JOKEN_GOKEI_ZAI = "材料合計表"
    Public Const C_DEFAULT_JOKEN_GOKEI_NYU = "入庫合計表"

    Public Const C_XLS_SHEET_NM_DEN_4 = "伝票No別明細表（４行形式）"
    Public Const C_XLS_SHEET_NM_KOU_2 = "伝票別構成品明細表（２行形式）"
    Public Const C_XLS_SHEET_NM_ZAI_3 = "伝票別材料明細表（３行形式）"
    Public Const C_XLS_SHEET_NM_KAN_1 = "完成品明細表"
    Public Const C_XLS_SHEET_NM_GOKEI = "生産合計表"

    Public Const C_USER_JOKEN_MAX As Integer = 20

    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"

    ''' <summary>
    ''' Joken.Initialize copies the HYO pair into DataStartLine and PageRowCount.
    ''' </summary>
    Public Const MC_DSN_HYO_START_ROW = 10  '表示帳票(ゆくゆくは用紙設定)のデータ記載開始行No.
    Public Const MC_DSN_HYO_PAGEROW = 58    '表示帳票(ゆくゆくは用紙設定)の１ページ行数
    Public Const MC_DSN_GOU_START_ROW = 8  '表示帳票(ゆくゆくは用紙設定)のデータ記載開始行No.
    Public Const MC_DSN_GOU_PAGEROW = 57    '表示帳票(ゆくゆくは用紙設定)の１ページ行数

    Private m_mutex As Mutex
    Public m_defaultJoken As New List(Of String)
    ''' <summary>
    ''' Because this is a structure, assigning m_curJoken copies its fields, but its Hyoji lists and
    ''' arrays stay shared with the source value.
    ''' </summary>
    Public m_curJoken As CellDefinitions.Joken
    Public m_ExcelTemplateNm As String
    Public m_frmSyori As FRM_COM09_001 = Nothing

    Public m_Chart_Sort As ChartSort = ChartSort.Kin
    Public m_Chart_Rank As Integer = 10
    Public Sub Main()
        Const C_MSGBOX_TITLE As String = "生産明細表"

        Dim strMsg As String = ""
        Dim strMutexNm As String
        Dim gmutexFlg As Boolean = False

        Try
            'Ｈ．Ａほかすでに起動できるか
            gmutexFlg = False
            ' The mutex name is the program folder plus the exe name with backslashes removed,
            ' because a backslash in a kernel object name is read as a namespace separator. Copies
            ' started from other folders get different names and are not blocked.
            strMutexNm = Replace(My.Application.Info.DirectoryPath & _
                                 My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Mutex(False, strMutexNm)

            ' WaitOne(0) tests without waiting. gmutexFlg becomes True only when this process owns
            ' the mutex, so Finally releases it only in that case.
            If m_mutex.WaitOne(0, False) = False Then
                gmutexFlg = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", _
                                C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
                Exit Sub
            Else
                gmutexFlg = True
            End If


            '処理を選択するためのフォーム表示
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            FK01.gstrPgID = C_PG_ID
            ' If FK01 initialization fails, Main exits here; Finally still shows any message left
            ' in strMsg and releases the mutex.
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then Exit Sub
            FK01.FK01_WriteOpeLog("起動", "")


            Using FRM_LZ61_001 As New ProductionDetailForm
                ' A form whose DialogResult was set to Abort during construction is disposed
                ' without ever being shown.
                If FRM_LZ61_001.DialogResult <> DialogResult.Abort Then
                    Application.Run(FRM_LZ61_001)
                End If
            End Using

            '終了処理
            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of a trace built here is Main itself, so the message ends with Main's
            ' signature rather than the call that failed.
            Dim Err_St = New System.Diagnostics.StackTrace()
            strMsg = ex.Message
            strMsg += Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                Err_St.GetFrame(0).GetMethod.ToString()
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                               C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            If gmutexFlg Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

    Public Structure typKinouInfo
        Public PGID As String ''M21_UNYO .PGID	 PGID
        Public TAN_CD As String    ''M21_UNYO.TAN_CD 担当者CD
        Public UNYO_KEY As String  ''M21_UNYO.UNYO_KEY	 運用キー
        Public KEY_NM As String    ''M21_UNYO.KEY_NM 　キー名
        Public CAPTION As String     'メニュー名称
        Public UNYO_VAL As String    ''M21_UNYO.UNYO_VAL 値
        Dim HENKO_OK As Boolean                  ''M21_UNYO.HENKO_OK	値変更可否区分
        Dim HYOJI_OK As Boolean                  ''M21_UNYO.HYOJI_OK	ﾒﾆｭｰ表示可否区分
        Public UNYO_VAL_New As String    ''M21_UNYO.UNYO_VAL 値

        '以下例：キー名--BG色
        '値　範囲Ｒ（980-1200)·Ｇ（980-1200)・Ｂ（300-460）
        Public BIKOU_1 As String     '　M21_UNYO.BIKOU_1	備考１
        Public BIKOU_2 As String     '　M21_UNYO.BIKOU_2	備考２
        Public BIKOU_3 As String     '　M21_UNYO.BIKOU_3	備考3
        ''' <summary>
        ''' A flag argument of 1 gives True and any other number gives False. UNYO_VAL_New starts
        ''' equal to UNYO_VAL, so the two differ only after UNYO_VAL_New is changed.
        ''' </summary>
        Public Sub SetItem(ByVal PI_TanCd As String, _
                           ByVal PI_PGID As String, _
                           ByVal PI_Key As String, _
                           ByVal PI_KeyNm As String, _
                           ByVal PI_Val As String, _
                           ByVal PI_HenkoOk As Integer, _
                           ByVal PI_HyojiOk As Integer, _
                           Optional ByVal PI_Bikou1 As String = "", _
                           Optional ByVal PI_Bikou2 As String = "", _
                           Optional ByVal PI_Bikou3 As String = "")

            Me.TAN_CD = PI_TanCd
            Me.PGID = PI_PGID
            Me.KEY_NM = PI_KeyNm
            Me.UNYO_KEY = PI_Key
            Me.UNYO_VAL = PI_Val
            Me.UNYO_VAL_New = PI_Val
            If PI_HenkoOk = 1 Then Me.HENKO_OK = True Else Me.HENKO_OK = False
            If PI_HyojiOk = 1 Then Me.HYOJI_OK = True Else Me.HYOJI_OK = False
            Me.BIKOU_1 = PI_Bikou1
            Me.BIKOU_2 = PI_Bikou2
            Me.BIKOU_3 = PI_Bikou3
        End Sub
        ''' <summary>
        ''' Copies an FK01 row field by field and, as in SetItem, starts UNYO_VAL_New at the stored
        ''' value.
        ''' </summary>
        Public Sub CopyItem(ByRef PI_Unyo As FK01.gtypUnyoInfo)
            Me.TAN_CD = PI_Unyo.TAN_CD
            Me.PGID = PI_Unyo.PGID
            Me.KEY_NM = PI_Unyo.KEY_NM
            Me.UNYO_KEY = PI_Unyo.UNYO_KEY
            Me.UNYO_VAL = PI_Unyo.UNYO_VAL
            Me.UNYO_VAL_New = PI_Unyo.UNYO_VAL
            Me.HENKO_OK = PI_Unyo.HENKO_OK
            Me.HYOJI_OK = PI_Unyo.HYOJI_OK
            Me.BIKOU_1 = PI_Unyo.BIKOU_1
            Me.BIKOU_2 = PI_Unyo.BIKOU_2
            Me.BIKOU_3 = PI_Unyo.BIKOU_3
        End Sub
    End Structure

    Public Enum ChartSort
        Kin
        Ara
    End Enum

End Module
