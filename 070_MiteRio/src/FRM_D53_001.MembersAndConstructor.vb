' Declares the working state of this inventory-receipt form and builds it. The constructor sets up
' labels, static combo boxes, named grid styles and grid settings in a fixed order, then reads
' permission flags and creates the data classes that all share the main connection FK01.gcnnMain.
' Any failure, whether a helper returning non-zero or an exception, skips the remaining setup,
' shows its message and marks the dialog result as Abort. Two public methods let other code raise
' the after-background-work events with this form as the sender.
Option Explicit On

Imports VBReport8.Viewer
Imports GrapeCity.Win.Editors
Imports System.Threading
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.ElementExtenders


Partial Public Class FRM_D53_001
    Inherits MiteRio.FRM_COM01_001

    '-------------------------------------------------------------------------------
    '   メンバー変数定義
    '-------------------------------------------------------------------------------
    Private m_curRow As Integer = -1            '１行だけ色付け表示のために、現在行番を記憶する為のメンバ変数
    ''' <summary>
    ''' Starts at -1 in the same way as m_curRow, meaning no column is remembered yet.
    ''' </summary>
    Private m_curCol As Integer = -1            'セル連動のためにColを記憶するメンバ変数
    Private m_SpdMouseDownFlg As Boolean = False    'Spdのマウスボタン押下フラグ

    ' 権限

    Private m_bAutoDenpyoBox As Boolean = False '自動で伝票番号に変換する前段で使用

    Private m_Yobidasimoto_Handle As Integer = 0            '呼出元のフォームのハンドル（呼出元が既に閉じられているかを判定） ※Ver.2.201.0900の抽出条件使用時のため


    ' スプレッド表示処理で使用
    Private m_grpHdHeight As Integer = 0                    'grpHdのもともとのHeight

    '現場担当予算リピータ用-------------START
    Private m_GrpHdH As Integer = 204                       'grpHdの高さ
    Private m_DummyTop As Integer = 168                     'ダミーの高さ
    '現場担当予算リピータ用-------------END
    ''' <summary>印刷処理付き保存を行う場合にTrueとなる</summary>
    Private m_OnPrint_KensyuList As Boolean = False

#Region "クラス"
#End Region

#Region "検収更新"
    ''' <summary>
    ''' "返品・更新処理"で新規生成された返品データ関するデータを保持するオブジェクト
    '''           処理内容でどの項目への処理なのかを判断したい場合にこちらを参照する
    '''           ****これで処理の判断をしようとしたら大間違いである****
    '''           ⇒ D52_Kaisyuオブジェクト側に新規生成データの区別の為に専用のフィールドを設ける必要あり
    ''' </summary>
    Private m_HenkNew As New List(Of CLS_D13_Henk.gtypHenkyak)

    ''' <summary>検収売上消しこみ処理時、返品明細が存在する場合、返品金額を分かりやすく返品明細データも新規作成している（Insert)</summary>
    ''' <remarks>
    ''' 返品データ（返品ヘッダ単位）には、"消しこみ処理時"に明細毎に消しこみ日とそれに対する消しこみ額が入る
    ''' 明細毎に消しこみ額を記録するのに限界があるため、売上からの消しこみ額を返品（拡張）テーブルに入れるようにしている
    ''' </remarks>
    Private m_UriNew_Rnt As New List(Of CLS_D11_Uri.gtypUriHd)
    ''' <summary>
    ''' Kept as separate lists from m_UriNew_Rnt, so each kind of newly inserted sales header is
    ''' collected on its own.
    ''' </summary>
    Private m_UriNew_Sei As New List(Of CLS_D11_Uri.gtypUriHd)
    Private m_UriNew_Unc As New List(Of CLS_D11_Uri.gtypUriHd)
#End Region

    '-------------------------------------------------------------------------------
    '   スプレッド表示処理で使用
    '-------------------------------------------------------------------------------
#Region "スプレッド表示処理で使用"
    ''' <summary>スプレッド　非表示列</summary>
    Private m_SpdHideFldLst As New List(Of typSpdHideFld)    '非表示列コレクション
#End Region ' "スプレッド表示処理で使用"

    ''' <summary>出荷引当情報</summary>
    Private m_SyukkaHikiate As New List(Of typSyukkaHikiate)

    '-------------------------------------------------------------------------------
    '   起動時　売上直接起動　にて使用
    '-------------------------------------------------------------------------------
    Private m_sKnskInitJigyouCd As String = ""   ' 売上データ直接起動時の検索初期値
    ''' <summary>
    ''' Each event passes only the form itself, so handlers must read any state they need back from
    ''' it.
    ''' </summary>
    Public Event AfterBgwKousin As AfterBgwKousinEventHandler
    Public Event AfterBgwKick As AfterBgwKickEventHandler

    ''' <summary>
    ''' Lets code outside the form fire AfterBgwKousin, since VB only allows RaiseEvent inside the
    ''' declaring class.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

    Public Sub New()
        InitializeComponent()

        ' Shared by the setup helpers and the Catch block, and checked in Finally to decide
        ' between success and Abort.
        Dim sErrMsg As String = ""
        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            SetNrmCtlProperty()

            ' The setup calls stop at the first non-zero result; Return still runs Finally, but
            ' only a non-empty sErrMsg leads to the message box and Abort.
            If SetStaticCombo(sErrMsg) <> 0 Then
                Return
            End If

            If SpdMakeNamedStyle(sErrMsg) <> 0 Then
                Return
            End If

            If SetSpdInfo(sErrMsg) <> 0 Then
                Return
            End If

            ' 権限
            With m_Kengen
                ' Each flag is read with the same -1 argument and stored in m_Kengen before any
                ' data class exists.
                .Syokai = FK01.FK01_Kengen_CanSyokai(-1)
                .Add = FK01.FK01_Kengen_CanAdd(-1)
                .Edit = FK01.FK01_Kengen_CanEdit(-1)
                .Delete = FK01.FK01_Kengen_CanDelete(-1)
            End With

            ' Every data-access object is given the same FK01.gcnnMain connection.
            m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
            m_clsKensyu = New CLS_D53_Kensyu(FK01.gcnnMain)
            m_clsSeibiKanryo = New CLS_D55_Seibi(FK01.gcnnMain)
            m_clsSeibiUri = New CLS_D57_SeibiUri(FK01.gcnnMain)
            m_clsSyukka = New CLS_D08_Syukka(FK01.gcnnMain)
            m_clsGenbaIdleKikan = New CLS_M35_GenbaIdleKikan(FK01.gcnnMain)
            m_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
            m_clsHenk = New CLS_D13_Henk(FK01.gcnnMain)
            m_clsKaisyu = New CLS_M23_Kaisyu(FK01.gcnnMain)

            titleMenu.Visible = True
            SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is the constructor itself, so the message ends
            ' with this class name and ".ctor".
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that the form did not finish setting up.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

End Class
