Imports FK01   '環境設定・各種汎用処理

''' <summary>
''' 運用設定 (C15) の起動モジュール。Sub Main と、画面 FRM_C15_001 が使う選択リスト・
''' 課税区分クラス・権限・読込データ・追加入金伝区の更新一覧を持つ。
''' </summary>
Module MDL_C15_Main
    Public Const C_MSGBOX_TITLE As String = "運用設定"
    Public Const C_PG_ID As String = "C15"

    Private m_mutex As System.Threading.Mutex

    '権限関連変数
    Public m_kengenUpd As Boolean '更新権限

    '課税区分クラス（FRM_C15_001 の New で作成）
    Public m_clsKazei As CLS_M01_Kazei

    '運用設定データ（GetUnyoInfo で取得、一覧表示後に破棄）
    Public m_unyoData As DataSet

    'WebReport オプション接続（FncErrCheck で作成）
    Public gcnnWebReportOp As Com01

    '追加入金伝区（61W～61Z）の更新一覧
    Public Structure typAddNykDenku
        Public DENKU_CD As String   '伝区コード
        Public SiyoKbn As Integer   '使用区分 1:使用する 0:使用しない
        Public DENKU_RM As String   '伝区略名
        Public Sub New(ByVal PI_DenkuCd As String, ByVal PI_SiyoKbn As Integer, ByVal PI_DenkuRm As String)
            DENKU_CD = PI_DenkuCd
            SiyoKbn = PI_SiyoKbn
            DENKU_RM = PI_DenkuRm
        End Sub
    End Structure
    ''' <summary>
    ''' typAddNykDenku is a structure, so items read from this list are copies; changing an entry
    ''' means assigning a new value back at its index.
    ''' </summary>
    Public m_nykAddDenkuList As New List(Of typAddNykDenku)

    '選択リスト（MakeSentakuList で作成）
    Public m_listZeiSansyutu As New List(Of MstDef.gtypValList)
    Public m_listZeiKeisan As New List(Of MstDef.gtypValList)
    Public m_listKazeiUriCd As New List(Of MstDef.gtypValList)
    Public m_listKazeiSirCd As New List(Of MstDef.gtypValList)
    Public m_listHikazeiUriCd As New List(Of MstDef.gtypValList)
    Public m_listHikazeiSirCd As New List(Of MstDef.gtypValList)
    Public m_listInpTanKbn As New List(Of MstDef.gtypValList)
    Public m_listDenSearchDefaultYmd As New List(Of MstDef.gtypValList)
    Public m_listYukoZaikoKbn As New List(Of MstDef.gtypValList)
    Public m_listTokhinTankaKbn As New List(Of MstDef.gtypValList)
    Public m_listSirhinTankaKbn As New List(Of MstDef.gtypValList)
    Public m_listTanaHou As New List(Of MstDef.gtypValList)
    Public m_listCalcLastSirTnk As New List(Of MstDef.gtypValList)
    Public m_listGenkaHou As New List(Of MstDef.gtypValList)
    Public m_listZaikoKjn As New List(Of MstDef.gtypValList)
    Public m_listLotYouhi As New List(Of MstDef.gtypValList)
    Public m_listKnskInitJigyou As New List(Of MstDef.gtypValList)
    Public m_listKnskInitUriNounyu As New List(Of MstDef.gtypValList)
    Public m_listKnskInitUriHin As New List(Of MstDef.gtypValList)
    Public m_listKnskInitSirChokuso As New List(Of MstDef.gtypValList)
    Public m_listKnskInitSirHin As New List(Of MstDef.gtypValList)
    Public m_listSyosuKeta As New List(Of MstDef.gtypValList)
    Public m_listSuruSinai As New List(Of MstDef.gtypValList)
    Public m_listCheck3Type As New List(Of MstDef.gtypValList)
    Public m_listMarumeKeiHou As New List(Of MstDef.gtypValList)
    Public m_listFbNyukinFormat As New List(Of MstDef.gtypValList)
    Public m_listFbNyukinSearch As New List(Of MstDef.gtypValList)

    <STAThread()> _
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim bStart As Boolean = False
        Try
            '多重起動のチェック
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            ' Backslashes are stripped from the install folder plus exe name on the previous line,
            ' so copies of the program in different folders get different mutex names and can run
            ' at the same time.
            m_mutex = New System.Threading.Mutex(False, strMutexName)
            ' WaitOne with zero timeout tests ownership without blocking; False means another
            ' process holds the mutex, and Exit Try goes straight to Finally with bStart still
            ' False and strMsg empty, so only this warning is shown.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' bStart records that this process owns the mutex; Finally releases it only then,
            ' since releasing a mutex that is not owned throws.
            bStart = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            ' A non-zero result skips the form and logging, and whatever strMsg holds after the
            ' call is shown once in Finally.
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then Exit Try

            FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_C15_001()
                ' A form whose DialogResult is already Abort after construction is disposed
                ' without its message loop ever running.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            ' Finalization runs only on the normal path; an exception thrown earlier skips it and
            ' goes to the Catch.
            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names Main rather than the method where the
            ' exception was thrown.
            strMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Kept in Finally so the mutex is released after every path, including an exception,
            ' once it was acquired.
            If bStart Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
