' Declares the designer-managed half of a Windows Forms form derived from FRM_COM01_001: its
' disposal override, the labels and three Ctl_ColorRadio controls bound through WithEvents, and
' the private state used by the form's other members. That state includes a Spread layout
' constant, a SpdComm2 detail definition, a screen mode, a CLS_M52_Hin instance with one gtypHin
' record, a stored history position and a bold and regular font pair. The class also publishes an
' AfterBgwKick event to subscribers. With Option Explicit On, every variable in the file must be
' declared before use.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.MultiRow
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors
Imports GrapeCity.InputMan
Imports System.ComponentModel
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProductionHistoryForm
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose(True) comes from an explicit Dispose call and Dispose(False) comes from the
        ' finalizer. Managed components are released only in the first case, because during
        ' finalization they may already have been collected. The Nothing check covers a form whose
        ' designer never created the container.
        If disposing AndAlso components IsNot Nothing Then
            ' Releases every component registered in the designer container, such as non-visual
            ' components. Child controls are disposed separately by the base Control disposal.
            components.Dispose()
        End If
        ' Runs on both paths, so the base form still frees its window handle and controls when
        ' there is no container or when the call comes from the finalizer.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events through Handles
    ''' clauses, and Friend keeps the controls reachable from the rest of the assembly.
    ''' </summary>
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents FractionLabel1 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents AmountLabel As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblLotRenban As System.Windows.Forms.Label
    Friend WithEvents lblHdLotRenbanTitle As System.Windows.Forms.Label
    Friend WithEvents LotNoLabel As System.Windows.Forms.Label
    Friend WithEvents lblHdLotNoTitle As System.Windows.Forms.Label
    Friend WithEvents lblSoukoRm As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblSoukoCd As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblEndYmd As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblStartYmd As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PlannedDateLabel As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents radPrdState_Finish As Ctl_ColorRadio
    Friend WithEvents radPrdState_Start As Ctl_ColorRadio
    Friend WithEvents radPrdState_Mi As Ctl_ColorRadio
    Friend WithEvents lblJyuNo_LineNo As Label

#Region "定数"
    ''' <summary>
    ''' A Const declared without an access modifier is Private to the class.
    ''' </summary>
    Const C_SPD_DANSUU_ONELINE As Integer = 4

#End Region

#Region "メンバー変数"

    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    'Spread操作用
    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    '明細項目定義体
    Private m_SpdInfo As SpdComm2.gtypSpdInfo
    '画面モード
    Private m_Mode As MyMode

    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    '伝票共通
    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    ' 伝票番号自動採番を行ったかどうか

    '一度の処理の中で変わらない伝票No

    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    '選択入力用のバッファ
    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    ' 呼出元画面ハンドル
    '品クラス
    Private _productMaster As CLS_M52_Hin
    '品情報
    Private _product As CLS_M52_Hin.gtypHin

    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    '履歴処理用
    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Kept alongside the history list so the first, previous, next and last buttons step from a
    ''' stored position rather than searching the list.
    ''' </summary>
    Private m_nRirekiPos As Integer


    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    '見栄え色関係
    '------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------
    Private m_fntBold As Font
    ''' <summary>
    ''' Neither font has an initializer, so both hold Nothing until they are assigned.
    ''' </summary>
    Private m_fntUnBold As Font


#End Region

#Region "AfterBgwKickイベント"

    ''' <summary>
    ''' AfterBgwKickイベントを宣言
    ''' </summary>
    ''' <remarks></remarks>
    Public Event AfterBgwKick As AfterBgwKickEventHandler

#End Region

End Class
