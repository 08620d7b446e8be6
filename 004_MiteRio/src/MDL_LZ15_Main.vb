''' <summary>
''' Start of トレーサビリティ (LZ15): Sub Main, and the conditions, lot record and progress dialog
''' that the trace form, its LOT情報表示 dialog and MDL_LZ15_001 share.
''' </summary>
Module MDL_LZ15_Main
    Public Const C_MSGBOX_TITLE As String = "トレーサビリティ"
    Public Const C_PG_ID As String = "LZ15"

    ''' <summary>追跡方向</summary>
    Public Enum enmTuiseki
        ''' <summary>前方追跡（仕入→売上）</summary>
        Trace_F
        ''' <summary>後方追跡（売上→仕入）</summary>
        Trace_B
        ''' <summary>前方追跡（LOT指定）</summary>
        Trace_FE
        ''' <summary>ツリー表示</summary>
        Trace_Tree
    End Enum

    ''' <summary>抽出条件</summary>
    Public Structure Joken
        Public Tuiseki As enmTuiseki
        Public HinCd As String
        Public SoukoCd As String
        Public DenBnrCd As String
        Public KikanFr As String
        Public KikanTo As String
        Public LotNo As String
        Public TorihikiCd As String
        Public LotRenban As Integer

        ''' <summary>
        ''' Resets every field: direction becomes Trace_F, each string becomes "" rather than
        ''' Nothing, and LotRenban becomes 0.
        ''' </summary>
        Public Sub Initialize()
            Tuiseki = enmTuiseki.Trace_F
            HinCd = ""
            SoukoCd = ""
            DenBnrCd = ""
            KikanFr = ""
            KikanTo = ""
            LotNo = ""
            TorihikiCd = ""
            LotRenban = 0
        End Sub
    End Structure

    ''' <summary>LOT情報</summary>
    Public Structure LotInfo
        Public INOUT_YMD As String
        Public DEN_BNR_CD As String
        Public DEN_BNR_NM As String
        Public DATA_NO As Integer
        Public DENKU_RM As String
        Public DEN_NO As String
        Public LOT_NO As String
        Public LOT_RENBAN As Integer
        Public HIN_CD As String
        Public MILL_NO As String
        Public BIKOU As String
        Public HIN_RM As String
        Public SOUKO_RM As String
        Public SIRSK_RM As String
        Public G_TANKA_KBN As String
        Public SUR As Decimal
        Public JUR As Decimal
        Public TANKA As Decimal
        Public KIN As Decimal
    End Structure

    ''' <summary>抽出条件</summary>
    Public m_Joken As Joken
    ''' <summary>処理中ダイアログ</summary>
    Public m_frmSyori As FRM_COM09_001

    ''' <summary>
    ''' Held for the whole run and released only by Main.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    <STAThread()> Sub Main()
        Dim msg As String = ""
        Dim owns As Boolean = False
        Try
            ' The name is the exe's full path with the backslashes removed. A second launch of the
            ' same exe from the same folder is refused, while a copy in another folder gets a
            ' different name.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A timeout of 0 tests ownership without waiting; False means another instance already
            ' holds it.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only after WaitOne succeeds, so Finally releases the mutex only when this
            ' process acquired it.
            owns = True
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            FK01.gstrPgID = C_PG_ID
            ' A nonzero result ends startup, and whatever FK01_Initialize put in msg is shown in
            ' Finally.
            If FK01.FK01_Initialize(True, msg) <> 0 Then Exit Try
            FK01.FK01_WriteOpeLog("起動", "")
            Using f As New FRM_LZ15_001
                ' If the form's DialogResult is already Abort right after construction, it is
                ' disposed without ever being shown.
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using
            ' Skipped after an exception or an early Exit Try.
            FK01.FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message names Main rather than
            ' the throwing method.
            msg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The message box above is shown before the mutex is released.
            If owns Then m_mutex.ReleaseMutex()
        End Try
    End Sub
End Module
