Option Strict Off
Option Explicit On

''' <summary>
''' 検収入力 (D53) の起動と、画面・検収報告書 (DL15) が共有する値
''' </summary>
Module MDL_Main

    ''' <summary>
    ''' The message box title for every box that Main shows.
    ''' </summary>
    Public Const C_MSGBOX_TITLE As String = "検収入力"
    Public Const C_PG_ID As String = "D53"

    '戻り値
    Public Const RtnOK As Integer = 0                '正常
    ''' <summary>
    ''' C_RET_NOERR and RtnOK both hold 0, the same success value under two names.
    ''' </summary>
    Public Const C_RET_NOERR As Integer = 0          '正常
    Public Const C_ERROR As Integer = -1             'エラー
    Public Const C_LOGIC_NOTFOUND As Integer = 15    '該当データなし
    ''' <summary>
    ''' MstComFindNothing and C_LOGIC_NOTFOUND both hold 15.
    ''' </summary>
    Public Const MstComFindNothing As Integer = 15   'マスタに該当データなし

    ''' <summary>起動したプログラムの表示待ち（起動PGテーブルにまだ無い）</summary>
    Public Enum MSG_CTL_TYPE
        End_NoReset = 15
    End Enum

    Public g_FK08UriTnkArg As FK08.gtypFK08UriTnkArg  '単価取得条件
    Public g_Kazei() As MDL_FK14.gtypFK14Kazei '消費税率構造体配列
    Public g_Toksk As CLS_M32_Toksk.gtypToksk '得意先マスタレコード
    Public g_GenbaRec As FK02.gtypGenba_Rec '現場マスタ
    Public g_Seibi1Hin As FK02.gtypHin_Rec '社内整備1の品名マスタ
    Public g_DenkuUriAll() As FK07.gtypFK07Denku    '売上伝区
    Public g_sMemo As String = ""

    '権限
    Public g_nKyokaKbn_KensyuLst As Integer   '検収報告書 (DL15)
    Public g_nKyokaKbn_TokMst As Integer      '得意先マスタ (M32)
    Public g_nKyokaKbn_GenbaMst As Integer    '現場マスタ (M33)
    Public g_nKyokaKbn_HinMst As Integer      '品名マスタ (M52)
    Public g_nKyokaKbn_SirskMst As Integer    '仕入先マスタ (M42)

    ''' <summary>
    ''' タイトルメニュー「伝票設定」の設定値（運用情報に保存）
    ''' </summary>
    Public Structure typSettei
        '表示項目
        Public Hyoji_ItemName As List(Of String)
        ''' <summary>
        ''' Hyoji_ItemValue is matched to Hyoji_ItemName by index. The settings dialog reads both
        ''' lists and writes the values back in checkbox order, so the two lists must stay the same
        ''' length.
        ''' </summary>
        Public Hyoji_ItemValue As List(Of Boolean)
        '機能項目
        Public Kinou_ItemName As List(Of String)
        Public Kinou_ItemValue As List(Of Boolean)
        '規定値
        Public FromFontSize As Single
        ''' <summary>
        ''' Initialize must run before the lists are used, because until then they are Nothing. It
        ''' adds one entry per enum member before ListEnd.
        ''' </summary>
        Public Sub Initialize()
            Hyoji_ItemName = New List(Of String)
            Hyoji_ItemValue = New List(Of Boolean)
            ' With ListEnd = 1, this runs only for i = 0 and adds the name "Hyoji_MEMO" with the
            ' value False.
            For i As Integer = 0 To enmSettei_Hyoji.ListEnd - 1
                Hyoji_ItemName.Add(CType(i, enmSettei_Hyoji).ToString)
                Hyoji_ItemValue.Add(False)
            Next
            Kinou_ItemName = New List(Of String)
            Kinou_ItemValue = New List(Of Boolean)
            For i As Integer = 0 To enmSettei_Kinou.ListEnd - 1
                Kinou_ItemName.Add(CType(i, enmSettei_Kinou).ToString)
                ' Function items default to True, while display items default to False.
                Kinou_ItemValue.Add(True)   '既定: 登録後に検収Noを表示する
            Next
            FromFontSize = 9.75
        End Sub
    End Structure
    Public g_Settei As typSettei

    '項目の表示
    Public Enum enmSettei_Hyoji
        ''' <summary>
        ''' The dialog's display texts follow this order by index.
        ''' </summary>
        Hyoji_MEMO      'メモ
        ListEnd '終端
    End Enum

    '機能項目
    Public Enum enmSettei_Kinou
        Kinou_USE_DENNO_POPUP_HYOJI   '登録後に検収Noを表示する
        ListEnd '終端
    End Enum

    ''' <summary>伝票設定「登録後に検収Noを表示する」（登録処理が読む）</summary>
    Public ReadOnly Property gkinoHIKITORI_USE_DENNO_POPUP_HYOJI As Boolean
        Get
            ' Returns False until Initialize has created the list. After that it returns the item
            ' at index 0.
            Return g_Settei.Kinou_ItemValue IsNot Nothing AndAlso g_Settei.Kinou_ItemValue(enmSettei_Kinou.Kinou_USE_DENNO_POPUP_HYOJI)
        End Get
    End Property

    Private m_mutex As System.Threading.Mutex

    <STAThread()>
    Public Sub Main()
        Dim strErrmsg As String = ""
        Dim bMutexOK As Boolean = False
        Try
            ' The mutex name comes from the folder and the exe name with backslashes removed.
            ' Copies run from the same folder share one mutex, while a copy in another folder gets
            ' a different name.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", ""))
            ' WaitOne(0) does not wait. False means another process already owns the mutex.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' The error message is empty and bMutexOK is False here, so Finally shows no box
                ' and releases nothing.
                Exit Try
            End If
            ' Set only after the mutex is owned, so Finally never releases a mutex it does not
            ' hold.
            bMutexOK = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' The program ID is set before FK01_Initialize runs.
            gstrPgID = C_PG_ID
            If FK01_Initialize(True, strErrmsg) <> 0 Then
                Exit Try
            End If
            FK01_WriteOpeLog("起動", "")
            Using frm As New FRM_D53_001
                ' A form that sets Abort while it is being built is disposed without being shown.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            '終了処理
            Call FK01_Finalize()
        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is Main itself, so the message names Main and not
            ' the method that threw.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ToString
        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The mutex is released on the same thread that acquired it.
            If bMutexOK Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module

''' <summary>共通の戻り値（呼び出し側が FKCom.～ で参照する）</summary>
Module FKCom
    Public Const C_NORMAL As Integer = 0          '正常
    Public Const C_FATAL_ERROR As Integer = -255  '致命的エラー
End Module
