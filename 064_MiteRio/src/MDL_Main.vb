' Serves as the program's entry point and holds its shared state. Main allows only one running
' instance by taking a named mutex built from the executable's path. It then sets up the FK01
' library, logs the start and shows OrderInputForm until it closes. The form's code shares the
' module's public fields: copy settings, display and function settings, per-line stock allocation
' data and per-tax-rate totals. Each of these has an Initialize method that puts it back to its
' defaults.
Option Strict On
Option Explicit On

Module MDL_Main

    Public Const C_MSGBOX_TITLE As String = "受注入力"      '確認メッセージのタイトル
    Public Const C_PG_ID As String = "D06"  'PG_ID

    ''' <summary>
    ''' Kept at module level so the mutex object lives for the whole run; Finally releases it only
    ''' if this process acquired it.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    Public g_sMemo As String = ""

    ''' <summary>
    ''' Setting a structure to Nothing gives its default values only, with strings and lists left as
    ''' Nothing, so Initialize must run before use.
    ''' </summary>
    Public g_CopySetting As typCopySetting = Nothing
    Public g_Settei As typSettei = Nothing

    Public m_ListHikiateZaiko_Meisai As typZaikoHikiateInfo_Meisai = Nothing
    ''' <summary>
    ''' Created at declaration, so this list is never Nothing, even before any totals are added.
    ''' </summary>
    Public g_TotalByZeirit As New List(Of typTotalByZeirit)

    <STAThread()>
    Public Sub Main()
        Dim errMsg As String = ""
        Dim mutexName As String
        Dim mutexOwned As Boolean = False

        Try
            mutexOwned = False
            ' Backslashes are removed because a backslash in a mutex name separates a kernel
            ' namespace prefix. For example, directory "C:\Apps" and assembly "X" give the name
            ' "C:AppsX.exe".
            mutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, mutexName)
            ' A zero timeout tests the mutex without waiting; False means another process already
            ' holds it.
            If Not m_mutex.WaitOne(0, False) Then
                mutexOwned = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Control then leaves through Finally with mutexOwned still False, so nothing is
                ' released.
                Application.Exit()
            Else
                mutexOwned = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)
                FK01.gstrPgID = C_PG_ID
                ' A non-zero result ends Main here; Finally still shows any errMsg the call filled
                ' in and releases the mutex.
                If FK01.FK01_Initialize(True, errMsg) <> 0 Then
                    Exit Sub
                End If
                FK01.FK01_WriteOpeLog("起動", "")
                Dim frm As New OrderInputForm
                ' The form's constructor can set DialogResult to Abort to cancel the start; the
                ' form is then disposed without running a message loop.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                Else
                    frm.Dispose()
                End If
                ' Reached only after the form closes without an exception; an exception skips this
                ' call.
                FK01.FK01_Finalize()
            End If
        Catch ex As Exception
            ' Frame 0 of a new stack trace is Main itself, so the message shows Main's signature,
            ' not the method that threw.
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ToString()
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Only the owning thread may release a mutex, and releasing one that is not held
            ' throws, hence this guard.
            If mutexOwned Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

#Region "構造体"
    Public Structure typCopySetting
        Public Old_JDATA_NO As Integer
        Public Old_TOKSK_CD As String
        Public Old_TOKSK_NM1 As String
        Public Old_TOKSK_NM2 As String
        Public Old_TAX_PROC_FL As FKDef.genmTaxProcFl
        Public Old_GENKAKE_FL As FKDef.genmGenKakeFl
        Public Old_SEQSK_CD As String

        Public New_TOKSK_CD As String
        Public New_TOKSK_NM1 As String
        Public New_TOKSK_NM2 As String
        Public New_TAX_PROC_FL As FKDef.genmTaxProcFl
        Public New_GENKAKE_FL As FKDef.genmGenKakeFl

        ''' <summary>
        ''' Resets both the old and new customer values to empty strings, with the tax flag set to
        ''' Nasi and the payment flag set to Kake.
        ''' </summary>
        Public Sub Initialize()
            Old_JDATA_NO = 0
            Old_TOKSK_CD = ""
            Old_TOKSK_NM1 = ""
            Old_TOKSK_NM2 = ""
            Old_TAX_PROC_FL = FKDef.genmTaxProcFl.Nasi
            Old_GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            Old_SEQSK_CD = ""

            New_TOKSK_CD = ""
            New_TOKSK_NM1 = ""
            New_TOKSK_NM2 = ""
            New_TAX_PROC_FL = FKDef.genmTaxProcFl.Nasi
            New_GENKAKE_FL = FKDef.genmGenKakeFl.Kake
        End Sub

    End Structure
    ''' <summary>
    ''' 明細1行の引当可能在庫情報
    ''' </summary>
    Public Structure typZaikoHikiateInfo_Meisai
        ''' <summary>行Index</summary>
        Public LINE_NO As Integer
        ''' <summary>出荷フラグ</summary>
        Public SYUKKA_FL As FKDef.genmSyukkaFl
        ''' <summary>明細SEQ</summary>
        Public MEI_SEQ As Integer
        ''' <summary>納期YMD</summary>
        Public NOUKI_YMD As String
        ''' <summary>受注引当時状態</summary>
        Public JYU_HIKIATE_FL As Integer
        ''' <summary>更新指示</summary>
        Public KousinSiji As CLS_D06_Jyu.enmKouSiji
        ''' <summary>１行の可能在庫引当(複数の倉庫に引当可能)</summary>
        Public OneMeisaiYukozaikoHikiateInfo As List(Of typZaikoHikiateInfo_OneZaiko)


        ''' <summary>
        ''' Creates a fresh, empty allocation list; without this call the list field stays Nothing
        ''' and adding to it would fail.
        ''' </summary>
        Public Sub Initialize()
            LINE_NO = 0
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            MEI_SEQ = 0
            NOUKI_YMD = ""
            JYU_HIKIATE_FL = 0
            KousinSiji = CLS_D06_Jyu.enmKouSiji.Skip
            OneMeisaiYukozaikoHikiateInfo = New List(Of typZaikoHikiateInfo_OneZaiko)
            OneMeisaiYukozaikoHikiateInfo.Clear()

        End Sub
    End Structure
    ''' <summary>
    ''' 1明細1倉庫の在庫引当情報(複数の倉庫に引当可能)
    ''' </summary>
    Public Structure typZaikoHikiateInfo_OneZaiko
        ''' <summary>倉庫(10倉庫)</summary>
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        ''' <summary>品目</summary>
        Public HIN_CD As String
        ''' <summary>傘下部品数量KEY1～4</summary>
        Public SUNPOU_1 As Decimal
        Public SUNPOU_2 As Decimal
        Public SUNPOU_3 As Decimal
        Public SUNPOU_4 As Decimal

        ''' <summary>可能在庫(数量)</summary>
        Public JYU_HIKIATE_SUR As Decimal
        ''' <summary>可能在庫(重量)</summary>
        Public JYU_HIKIATE_JUR As Decimal

        ''' <summary>使用員数</summary>
        Public SIYO_INSU As Decimal

        ''' <summary>在庫使用数量</summary>
        Public SIYO_JUR As Decimal

        Public SETUDAN_FL As Integer
        Public YUKO_FL As Integer
        Public CNTER As Integer

        ''' <summary>
        ''' Unlike the zeroed fields, YUKO_FL starts at 1 and CNTER starts at -1.
        ''' </summary>
        Public Sub Initialize()
            SOUKO_CD = ""
            SOUKO_RM = ""
            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0

            JYU_HIKIATE_SUR = 0
            JYU_HIKIATE_JUR = 0

            SIYO_INSU = 0

            SIYO_JUR = 0

            SETUDAN_FL = 0
            YUKO_FL = 1
            CNTER = -1
        End Sub
    End Structure

    Public Structure typSettei
        Public Hyoji_ItemName As List(Of String)
        Public Hyoji_ItemValue As List(Of Boolean)

        Public Kinou_ItemName As List(Of String)
        Public Kinou_ItemValue As List(Of Boolean)

        Public FromFontSize As Single
        ''' <summary>
        ''' Creates four empty lists and sets the default font size to 9.75.
        ''' </summary>
        Public Sub Initialize()
            Hyoji_ItemName = New List(Of String)
            Hyoji_ItemValue = New List(Of Boolean)
            Kinou_ItemName = New List(Of String)
            Kinou_ItemValue = New List(Of Boolean)
            FromFontSize = 9.75
        End Sub
    End Structure
#End Region

    ''' <summary>
    ''' Holds one entry of amount and tax values per tax rate; entries are gathered in
    ''' g_TotalByZeirit.
    ''' </summary>
    Public Structure typTotalByZeirit
        Public ZEIRIT As Decimal
        Public KAZEI_CD As String
        Public KAZEI_RM As String
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public HasuuZei As Decimal
        ''' <summary>
        ''' Zeroes every amount and empties the tax category code and name.
        ''' </summary>
        Public Sub Initialize()

            ZEIRIT = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            HasuuZei = 0

        End Sub

    End Structure
End Module
