''' <summary>
''' Starts a single-instance Windows Forms program that shows the skip settings form, and holds the
''' shared lists of skip rows that SkipInfoService fills and writes back. Main takes a named mutex,
''' initializes the session, logs startup, runs the form and then finalizes the session. The mutex
''' is released in Finally only if this process acquired it, and any error text is shown there.
''' </summary>
Module MDL_C11_Main
    Structure typSkip
        Public DEN_BNR_CD As String
        Public KOUMOKU As String
        Public EDABAN As String
        Public CHECK_FL As String
        Public HYOUJI_MEI As String
        ''' <summary>
        ''' Loaded equal to CHECK_FL; KousinSkip writes only rows where the two differ, so edits go
        ''' here while CHECK_FL keeps the stored value.
        ''' </summary>
        Public CHECK_FL_New As String
        Public Sub Initialize()
            DEN_BNR_CD = ""
            KOUMOKU = ""
            EDABAN = ""
            CHECK_FL = ""
            CHECK_FL_New = ""
            HYOUJI_MEI = ""
        End Sub
    End Structure

    Public Const C_MSGBOX_TITLE As String = "項目スキップ設定"
    Public Const ProgramId As String = "C11"

    Private m_mutex As Threading.Mutex

    Public m_SkipHtu As New List(Of typSkip)
    Public m_SkipSir As New List(Of typSkip)
    Public m_SkipSha As New List(Of typSkip)
    Public m_SkipMit As New List(Of typSkip)
    Public JyuSkipList As New List(Of typSkip)
    Public m_SkipUri As New List(Of typSkip)
    Public m_SkipNyk As New List(Of typSkip)
    Public m_SkipNsk As New List(Of typSkip)
    Public m_SkipPrd As New List(Of typSkip)
    Public m_SkipCut As New List(Of typSkip)
    Public m_SkipMac As New List(Of typSkip)

    <STAThread>
    Public Sub Main()
        Dim PiStrMb As String = ""
        Dim bolTrueMutex As Boolean
        Dim uniqNameExe As String

        Try
            bolTrueMutex = False

            ' The full executable path with backslashes removed, so copies in different folders
            ' get different mutex names and do not block each other.
            uniqNameExe = Replace(My.Application.Info.DirectoryPath &
                                My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Threading.Mutex(False, uniqNameExe)

            ' A zero timeout returns at once; False means another running instance owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                bolTrueMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません",
                                C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Try
            End If
            bolTrueMutex = True
            '必須
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = ProgramId

            'AppSession初期処理
            If FK01_Initialize(True, PiStrMb) <> 0 Then
                Exit Try
            End If
            FK01_WriteOpeLog("起動", "")
            'フォーム起動
            Using frmMenu As SkipSettingsForm = New SkipSettingsForm()
                ' A form whose DialogResult is already Abort after construction is disposed
                ' without being run.
                If frmMenu.DialogResult <> DialogResult.Abort Then
                    Application.Run(frmMenu)
                End If
            End Using

            'AppSession終了処理
            FK01_Finalize()
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace(0)
            PiStrMb = ex.Message & vbNewLine & vbNewLine & st.GetFrame(0).GetMethod.ToString
        Finally
            If PiStrMb <> "" Then
                MessageBox.Show(PiStrMb, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Only the owning process may call ReleaseMutex; calling it without ownership throws.
            If bolTrueMutex = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub


End Module
