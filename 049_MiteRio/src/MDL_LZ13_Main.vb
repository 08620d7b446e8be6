Option Explicit On

''' <summary>
''' 在庫照会 (LZ13) の起動モジュール。
''' 画面の検索条件 (m_Joken) と、残数明細画面 (FRM_LZ13_003) へ渡す条件 (m_JokenZanMeisai) を持つ。
''' </summary>
Module MDL_LZ13_Main
    Public Const C_MSGBOX_TITLE As String = "在庫照会"
    Public Const C_PG_ID As String = "LZ13"

    ''' <summary>
    ''' Held for the whole run so that a second copy of the program can detect the first one.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    ''' <summary>処理中画面 (FRM_LZ13_001 の検索・出力で表示)</summary>
    Public m_frmSyori As FRM_COM09_001 = Nothing

    ' MDL_LZ13_001 は戻り値 RTN_ERR とフラグ値 genmON を読む (Imports CASTCommon の名前。CASTCommon は無い)。
    ' 成功時は Com01Def.C_OK を返すので、失敗は Com01Def.C_ERR。フラグ (LOT_FL, ZAIKO_YOUHI, SYUKKA_FL) の ON は 1。
    Public Const RTN_ERR As Integer = Com01Def.C_ERR
    Public Const genmON As Integer = 1

    ''' <summary>画面上の検索・帳票出力条件</summary>
    Public m_Joken As MDL_LZ13_001.Joken

    ''' <summary>残数明細 (FRM_LZ13_003) の表示条件</summary>
    Public m_JokenZanMeisai As JokenZanMeisai

    ''' <summary>
    ''' FRM_LZ13_001 がダブルクリックされた行から埋め、FRM_LZ13_003 が見出しと抽出条件に読む。
    ''' </summary>
    Public Structure JokenZanMeisai
        Dim KijunYmd As String      '基準日
        Dim SoukoCd As String       '倉庫CD
        Dim HinCd As String         '品名CD
        Dim HinNm1 As String        '品名1
        Dim Sunpou_1 As Decimal     '寸法1
        Dim Sunpou_2 As Decimal     '寸法2
        Dim Sunpou_3 As Decimal     '寸法3
        Dim Sunpou_4 As Decimal     '寸法4

        Public Sub Initialize()
            Me.KijunYmd = ""
            Me.SoukoCd = ""
            Me.HinCd = ""
            Me.HinNm1 = ""
            Me.Sunpou_1 = 0
            Me.Sunpou_2 = 0
            Me.Sunpou_3 = 0
            Me.Sunpou_4 = 0
        End Sub
    End Structure

    <STAThread()> Sub Main()
        Dim msg As String = ""
        Dim owns As Boolean = False
        Try
            ' Backslashes are removed because a named mutex treats them as a namespace prefix. The
            ' name includes the folder, so copies started from different folders do not block each
            ' other.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout returns at once. False means another process already owns the mutex.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only after WaitOne succeeds, so the Finally releases the mutex only when this
            ' process holds it. Releasing an unowned mutex throws.
            owns = True
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            FK01.gstrPgID = C_PG_ID
            ' On a failed start-up, Exit Try goes straight to the Finally, which shows msg if the
            ' initializer filled it.
            If FK01.FK01_Initialize(True, msg) <> 0 Then Exit Try
            FK01.FK01_WriteOpeLog("起動", "")
            Using f As New FRM_LZ13_001
                ' A form whose DialogResult is already Abort after construction is never run.
                ' Using disposes the form once Run returns.
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using
            FK01.FK01_Finalize()
        Catch ex As Exception
            ' GetFrame(0) is Main itself, not the frame that threw. After an exception
            ' FK01_Finalize is skipped.
            msg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If owns Then m_mutex.ReleaseMutex()
        End Try
    End Sub
End Module
