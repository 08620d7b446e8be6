' Declares the designer-generated half of a Windows Forms screen that inherits FRM_COM01_001. It
' holds the screen's label, check, radio, panel and GrapeCity editor controls, a set of private
' style-name constants, and fields for screen mode, history position and bold and normal fonts. It
' also declares a public event and the disposal override. Option Strict and Option Explicit force
' explicit conversions and declarations across the whole file. Disposal releases the components
' container before handing off to the base class.
Option Strict On
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReceiptEntryForm
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses anywhere in the partial class attach to these controls'
    ''' events, and Friend exposes the controls to the rest of the assembly.
    ''' </summary>
    Friend WithEvents lblSimeYmd As System.Windows.Forms.Label
    Friend WithEvents lblGotantou As System.Windows.Forms.Label
    Friend WithEvents lblTanCd As System.Windows.Forms.Label
    Friend WithEvents lblNounyuNm2 As System.Windows.Forms.Label
    Friend WithEvents lblNounyuNm1 As System.Windows.Forms.Label
    Friend WithEvents lblNounyuCd As System.Windows.Forms.Label
    Friend WithEvents lblTelNo As System.Windows.Forms.Label
    Friend WithEvents lblAdr2 As System.Windows.Forms.Label
    Friend WithEvents lblAdr1 As System.Windows.Forms.Label
    Friend WithEvents lblPostNo As System.Windows.Forms.Label
    Friend WithEvents lblKenmei As System.Windows.Forms.Label
    Friend WithEvents lblTokskTno As System.Windows.Forms.Label
    Friend WithEvents lblTikuCd As System.Windows.Forms.Label
    Friend WithEvents lblTekiNm2 As System.Windows.Forms.Label
    Friend WithEvents lblTekiNm1 As System.Windows.Forms.Label
    Friend WithEvents lblTekiCd As System.Windows.Forms.Label
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents lblJyuNo As System.Windows.Forms.Label
    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label
    Friend WithEvents chkKeijoFl As Ctl_ColorCheck
    Friend WithEvents pnlHdLine_2 As System.Windows.Forms.Panel
    Friend WithEvents lblHaitYmd_Title As System.Windows.Forms.Label
    Friend WithEvents lblHaitYmd As System.Windows.Forms.Label
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblGenkakeFl_Title As System.Windows.Forms.Label
    Friend WithEvents pnlGenkakeFl As System.Windows.Forms.Panel
    Friend WithEvents radGenkakeFl_Cash As Ctl_ColorRadio
    Friend WithEvents radGenkakeFl_Kake As Ctl_ColorRadio
    Friend WithEvents lblTokskNm2 As System.Windows.Forms.Label
    Friend WithEvents lblTokskNm1 As System.Windows.Forms.Label
    Friend WithEvents lblImportFl As System.Windows.Forms.Label
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents lblMntPgId As System.Windows.Forms.Label
    Friend WithEvents lblMntPcNm As System.Windows.Forms.Label

#Region "定数宣言"
    '明細行スプレッドの１伝票あたりの行数（仮指定）
    Private Const C_SPD_DANSUU_ONELINE As Integer = 3

    'Styleシートのスタイル名
    Private Const C_STYLENAME_CHK As String = "styChk"              'チェックボックス
    ''' <summary>
    ''' These are private string keys for named styles, and each is a literal name, so renaming a
    ''' style means changing its value here to the same text.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"            'テキスト
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"     'テキスト(中央)
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight" 'テキスト(右詰め)
    Private Const C_STYLENAME_YMD As String = "styYmd"              '年月日
    Private Const C_STYLENAME_KIN As String = "styKin"              '金額
    Private Const C_STYLENAME_INTEGER As String = "styNum"          '整数(金額をのぞく）
    Private Const C_STYLENAME_SUR As String = "stySur"              '数量
    Private Const C_STYLENAME_JUR As String = "styJur"              '重量
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"        '長さ
    Private Const C_STYLENAME_URI_SUR As String = "styUriSur"       '売上数量
    Private Const C_STYLENAME_TANKA As String = "styTanka"          '単価
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"      '重量単位
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"        '寸法
    Private Const C_STYLENAME_KOUSA As String = "styKousa"          '工作
#End Region

#Region "変数宣言"
    '明細行SPDの行色を格納する配列
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

    '画面のモード
    Private m_Mode As MyMode

    '新規入力直後の伝票か否か

    '表示している伝票のデータ№

    '呼び出し元画面のハンドル

    Private m_clsToksk As CLS_M32_Toksk
    ''' <summary>
    ''' Declared from the gtypToksk type nested in CLS_M32_Toksk and held separately from the
    ''' m_clsToksk instance.
    ''' </summary>
    Private m_Toksk As CLS_M32_Toksk.gtypToksk

    '履歴データ用プロパティ
    ''' <summary>
    ''' When this is used as an index into m_Rireki, it must lie between 0 and m_Rireki.Count - 1,
    ''' or List(Of T) throws ArgumentOutOfRangeException. It has no meaning while m_Rireki is
    ''' Nothing or empty.
    ''' </summary>
    Private m_nRirekiPos As Integer

    '修正設定時の対象項目太字化用
    Private m_fntBold As Font
    Private m_fntUnBold As Font

    ''' <summary>
    ''' Raised with RaiseEvent; if no handler is attached, raising it does nothing, and handlers
    ''' must match the AfterBgwKickEventHandler delegate signature.
    ''' </summary>
    Public Event AfterBgwKick As AfterBgwKickEventHandler
#End Region

    ''' <summary>
    ''' Marks Dispose so that the debugger with Just My Code enabled steps over it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on a call through Dispose(), not from the finalizer, so managed
        ' components are released only then; components can be Nothing when the designer added no
        ' component to it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form can release its own resources after this class's
        ' components are gone.
        MyBase.Dispose(disposing)
    End Sub

End Class
