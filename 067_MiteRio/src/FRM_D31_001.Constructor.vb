' Builds and prepares the form: the constructor runs a fixed chain of setup steps (control
' properties, static combos, spread styles and layout, then a program lookup keyed "D31"), reads
' the user's permissions and creates six data objects on the shared main connection. Each setup
' step reports failure by a nonzero return and a message in sErrMsg, and the first failure stops
' the chain. The Finally block is the only place that shows that message and sets DialogResult to
' Abort, so a caller should check DialogResult before using the form. The fields hold cell
' position, mouse and screen-transition state for the rest of the class.
Imports GrapeCity.Spreadsheet
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports Microsoft.WindowsAzure.Storage.Blob
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win

Partial Public Class FRM_D31_001
    Inherits MiteRio.FRM_COM01_001
    '----------------------------------------------------------------------------
    '　詳細      ：仕入入力
    '----------------------------------------------------------------------------

#Region "共通変数"

    Private m_saveSpdWidth As Boolean = True
    ''' <summary>
    ''' A value of -1 for row and column means no cell position has been recorded yet.
    ''' </summary>
    Private m_curRow As Integer = -1
    Private m_curCol As Integer = -1

    Dim m_SpdMouseDownFlg As Boolean = False
    Dim m_bCopyAddExMode As Boolean = False                                      '追加時コード検索でCOPY起動されたFLAG

#End Region

#Region "画面共通変数"
    Private m_bAutoDenpyoBox As Boolean = False                                     'インポート終了後に自動伝票撮込み画面に遷移する場合にtrue
    Private m_bEventPass As Boolean = False                                         '自動伝票撮込み画面に遷移する場合、イベントが二重に動くのを防ぐためfalse
    Private m_bAutoUnload As Boolean = False                                        '自動伝票撮込み画面に遷移する場合、画面が閉じるのを防ぐためfalse
    Private m_Yobidasimoto_Handle As Integer = 0                                    '呼び出し元のフォームハンドル
    Private m_IsSkip_KakouFl As Boolean = False                                     '自動伝票撮込みでOKボタン押下時、加工フラグ処理スキップ
    Private m_IsSkip_GenkakeFl As Boolean = False                                   '自動伝票撮込みでOKボタン押下時、原掛フラグ処理スキップ

    'クラス

    'セルポジション

    '前回の発注データ
    Private m_TaxLineOldData As New List(Of CLS_D31_Sir.gtypSirBd)
    '非課税品種コード
    Private m_sHinSyuCd_Zei As String = ""
    'ログインを行った際の初期事業所
    Private m_sKnskInitJigyouCd As String = ""
    Private m_sKaisyuCd As String = ""
    Private m_grpHdHeight As Integer = 0

    '納品情報
    Private m_NyuukaInfo As New List(Of CLS_D21_Htu.gtypNyuukaInfo)

    'フォームロード時にファイルが参照されていたかの管理フラグ
    Private m_WRFileChangeFl As Boolean = False
    Private m_WRFileClearFl As Boolean = False
#End Region

#Region "イベント"
    '-->依頼書アップロード後イベント
    '<--依頼書アップロード後イベント

    Public Sub RaiseEvent_AfterBgwKousin()
        ' Raises AfterBgwKousin with this form as sender, so code outside the class can trigger
        ' its handlers.
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    '-->依頼書作成蹴りイベント
    '<--依頼書作成蹴りイベント

    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub
#End Region

    Public Sub New()
        InitializeComponent()

        ' Stays empty on success, and Finally treats any non-empty value as an error to report.
        Dim sErrMsg As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            SetNrmCtlProperty()

            ' A failing step leaves through Return, which still runs Finally. If that step left
            ' sErrMsg empty, no message appears and DialogResult stays unchanged.
            If SetStaticCombo(sErrMsg) <> 0 Then
                Return
            End If

            If SpdMakeNamedStyle(sErrMsg) <> 0 Then
                Return
            End If

            If SetSpdInfo(sErrMsg) <> 0 Then
                Return
            End If

            If MDL_FK30_WebReport.GetC12Program("D31", sErrMsg) <> 0 Then
                Return
            End If

            ' Permissions are read after setup succeeds and before the data objects are created,
            ' and they are kept in m_Kengen for use elsewhere in the form.
            With m_Kengen
                .Syokai = FK01.FK01_Kengen_CanSyokai(-1)
                .Add = FK01.FK01_Kengen_CanAdd(-1)
                .Edit = FK01.FK01_Kengen_CanEdit(-1)
                .Delete = FK01.FK01_Kengen_CanDelete(-1)
            End With

            m_clsSir = New CLS_D31_Sir(FK01.gcnnMain)
            m_clsHtu = New CLS_D21_Htu(FK01.gcnnMain)
            m_clsJyu = New CLS_D06_Jyu(FK01.gcnnMain)
            m_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
            m_clsSirsk = New CLS_M42_Sirsk(FK01.gcnnMain)
            m_clsKaisyu = New CLS_M23_Kaisyu(FK01.gcnnMain)

            titleMenu.Visible = True
            SetMyTitleMenu()

            Return
        Catch ex As Exception
            ' Frame 0 is this constructor, so the message names the form's type and the method
            ' name .ctor.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
            Return
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets the code that created the form see that setup failed.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

End Class
