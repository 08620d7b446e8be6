''' <summary>
''' Start of 売上分析表 (LU41): Sub Main, and the conditions, progress dialog and kinds that the
''' main form and MDL_LU41_002 (順位表データ取得) share.
''' </summary>
Module MDL_LU41_Main
    Public Const C_MSGBOX_TITLE As String = "売上分析表"
    Public Const C_PG_ID As String = "LU41"

    '関数の戻り値（HAJIME は処理が最後まで済まなかったとき）
    Public Const OK As Integer = Com01Def.Com01Err.Ok
    Public Const HAJIME As Integer = Com01Def.Com01Err.Err

    ''' <summary>帳票出力条件</summary>
    Public m_Joken As Joken
    ''' <summary>処理中ダイアログ</summary>
    Public m_frmSyori As FRM_COM09_001

    ''' <summary>
    ''' Kept in a module field so that the same Mutex object is still referenced when Finally
    ''' releases it at the end of Main.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    <STAThread()> Sub Main()
        Dim msg As String = ""
        Dim owns As Boolean = False
        Try
            ' The name is the exe's folder path, then the assembly name, then ".exe", with every
            ' backslash removed. For example, folder C:\App and name LU41 give "C:AppLU41.exe".
            ' Copies started from different folders therefore get different names and do not block
            ' each other.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout makes WaitOne return at once. False means another running copy holds
            ' the mutex, so Exit Try goes straight to Finally with owns still False.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only after WaitOne succeeds, because ReleaseMutex throws when called from a
            ' thread that does not own the mutex.
            owns = True
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            FK01.gstrPgID = C_PG_ID
            ' A nonzero result ends startup, and any text the call leaves in msg is shown by
            ' Finally.
            If FK01.FK01_Initialize(True, msg) <> 0 Then Exit Try
            FK01.FK01_WriteOpeLog("起動", "")
            Using f As New FRM_LU41_001
                ' If the form's DialogResult is already Abort right after construction, no message
                ' loop runs and the program goes straight on to finalize and exit.
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using
            FK01.FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names this method; FK01_Finalize is skipped
            ' on this path.
            msg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            ' Both the exception path and a failed initialize show their message here, after the
            ' main form is gone.
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If owns Then m_mutex.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>集計対象（順位を付けるグループ）</summary>
    Public Enum SyukeiTaisyo
        Toksk = 0       '得意先
        Seqsk = 1       '請求得意先
        Hin = 2         '品番
        HinBnr1 = 3     '品番分類1
        Tanto = 4       '担当者
        Buka = 5        '部課
        Jigyou = 6      '事業所
    End Enum

    ''' <summary>順位項目</summary>
    Public Enum JuniKoumoku
        Uri = 0         '売上
        Ara = 1         '粗利額
        Sur = 2         '数量
        Jur = 3         '重量
    End Enum

    ''' <summary>並び順</summary>
    Public Enum JuniSort
        Best = 0        '上位
        Worst = 1       '下位
        Cd = 2          'コード順
    End Enum

    ''' <summary>自社出力（Nasi は TOKSK_SYUBETU が自社の得意先を除く）</summary>
    Public Enum JisyaSyuturyoku
        Ari = 0
        Nasi = 1
    End Enum

    ''' <summary>伝区の税伝票フラグ（C06_DENKU.ZEIDEN_FL）</summary>
    Public Enum KazeiKbn
        Kazei = 0
        Hikazei = 1
    End Enum

    ''' <summary>計上フラグ（D11_URI_HD.KEIJO_FL）</summary>
    Public Enum KeijyoYzmZumi
        Mi = 0
        Zumi = 1
    End Enum

    ''' <summary>得意先種別（M32_TOKSK.TOKSK_SYUBETU）</summary>
    Public Enum SysTyp
        Ippan = 0
        Zisya = 1
    End Enum

    ''' <summary>順位表の条件</summary>
    Public Structure JokenJuni
        ''' <summary>前年期間 自・至（yyyyMMdd）</summary>
        Public KikanFr_Zen As String
        Public KikanTo_Zen As String
        ''' <summary>順位項目</summary>
        Public Koumoku As JuniKoumoku
        ''' <summary>並び順</summary>
        Public SortCd As JuniSort
        ''' <summary>TOP件数（0 は全件）</summary>
        Public TopKensu As Integer
        ''' <summary>自社出力</summary>
        Public Jisya As JisyaSyuturyoku
        ''' <summary>当期金額が0を除外</summary>
        Public Jogai_0 As Boolean
        ''' <summary>伝票の事業所コード（空は全事業所）</summary>
        Public DenJigyouCd As String
    End Structure

    ''' <summary>帳票出力条件</summary>
    Public Structure Joken
        ''' <summary>集計期間 自・至（yyyyMMdd）</summary>
        Public KikanFr As String
        Public KikanTo As String
        ''' <summary>集計対象</summary>
        Public Syukei As SyukeiTaisyo
        ''' <summary>抜粋条件：得意先分類・品番分類1・部課（担当者）・事業所（部課）</summary>
        Public TokskBnrCd As String
        Public HinBnrCd1 As String
        Public BukaCd As String
        Public JigyouCd As String
        ''' <summary>順位表の条件</summary>
        Public SubJokenJuni As JokenJuni

        ''' <summary>
        ''' Resets every field to the defaults of a new run: empty periods and codes, customer
        ''' grouping, sales ranked from the top, all rows, own company included and zero amounts
        ''' kept.
        ''' </summary>
        Public Sub Initialize()
            KikanFr = "" : KikanTo = ""
            Syukei = SyukeiTaisyo.Toksk
            TokskBnrCd = "" : HinBnrCd1 = "" : BukaCd = "" : JigyouCd = ""
            With SubJokenJuni
                .KikanFr_Zen = "" : .KikanTo_Zen = ""
                .Koumoku = JuniKoumoku.Uri
                .SortCd = JuniSort.Best
                .TopKensu = 0
                .Jisya = JisyaSyuturyoku.Ari
                .Jogai_0 = False
                .DenJigyouCd = ""
            End With
        End Sub
    End Structure
End Module
