' Declares the designer-generated part of StockEntryForm, a form derived from FRM_COM01_001. It
' holds the screen's editors, labels, a spreadsheet grid with a sheet view, drop-down buttons, a
' shortcut component and a background worker, along with style-key and program constants and the
' private state the form keeps between events. Option Strict Off allows late binding and implicit
' narrowing conversions throughout this part of the class. Because the controls are WithEvents
' fields, any Handles clauses on the class attach their handlers whenever a field is assigned.
' Dispose releases the component container before handing off to the base form.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors.Fields
Imports System.Xml.XPath
Imports System.Xml.Schema
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Spreadsheet

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose call, with disposing True, releases the container, because on
        ' the finalizer path managed objects may already be collected. The container also stays
        ' Nothing when the form owns no non-visual components, so both checks are needed before
        ' calling it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the form's own handle and child controls are
        ' released even when the container was skipped.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that methods using Handles bind to each control; assigning a new
    ''' control to one of these fields detaches the handlers from the old instance and attaches them
    ''' to the new one.
    ''' </summary>
    Friend WithEvents cboEditor_Denku As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtEditorYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtEditorNum As MiteRio.Ctl_GcColorNum
    Friend WithEvents txtEditorStr_Nm As MiteRio.Ctl_GcColorText
    Friend WithEvents ItemSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents bgwKick As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboSyoriKbn As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblNyuSoukoRm As System.Windows.Forms.Label
    Friend WithEvents lblNyuSouko_Title As System.Windows.Forms.Label
    Friend WithEvents lblSyuSoukoRm As System.Windows.Forms.Label
    Friend WithEvents lblSyuSouko_Title As System.Windows.Forms.Label
    Friend WithEvents txtNyuSoukoCd As MiteRio.Ctl_GcColorText
    Friend WithEvents txtSyuSoukoCd As MiteRio.Ctl_GcColorText
    Friend WithEvents StockMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblJurSum As System.Windows.Forms.Label
    Friend WithEvents lblJurSum_Title As System.Windows.Forms.Label
    Friend WithEvents mnuRowCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDenpyoInfo As System.Windows.Forms.Label
    Friend WithEvents lblJurSum2 As System.Windows.Forms.Label
    Friend WithEvents lblJurSum2_Title As System.Windows.Forms.Label
    Friend WithEvents lblSurSum2 As System.Windows.Forms.Label
    Friend WithEvents lblSurSum2_Title As System.Windows.Forms.Label

    Private Const C_GAMEN_NAME As String = "入出庫入力"

#Region "定数定義"
    ' 2行表示
    Private Const C_SPD_DANSUU_ONELINE As Integer = 2

    ' 入力画面間連携
    Private Const C_JYUDSP_PGID As String = "D06S"
    Private Const C_JYUDSP_EXENAME As String = "SeldaFen_D06S.exe"

    'Spdスタイル(Editor)設定用
    Private Const C_STYLENAME_CHK As String = "styChk"
    ''' <summary>
    ''' Each style constant holds a different string, so each names its own style; two constants
    ''' sharing a value would silently refer to the same style.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum" 'styNumを利用していた場所はすべてこっちに変更
    ''' <summary>
    ''' Kept as its own key apart from styNum, so hiding zeros is a separate style rather than a
    ''' change to the shared integer style.
    ''' </summary>
    Private Const C_STYLENAME_INTEGER_HIDE_ZERO As String = "styNum_HideZero"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_NSK_SUR As String = "styNskSur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"
    Private Const C_STYLENAME_METUKE As String = "styMetuke"
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
#End Region

#Region "変数定義"
    Private m_SpdInfo As SpdComm2.gtypSpdInfo                               ' スプレッド関係の情報（SpdComm2にて使用）

    '現在のスプレッドのRow,Colindex及びエディタを保持する

    Private m_curEditor As System.Windows.Forms.Control                     ' 現在選択中の列に対応するエディタ

    Private m_Mode As MyMode                                                ' 画面モード(登録/修正/削除)
    Private m_Kengen As typKengen                                           ' 権限
    Private m_GamenKyoka As typGamenKyoka                                   ' 画面許可情報
    Private m_Target As typTarget                                           ' 対象
    Private _orderDisplayPermissionKind As Integer                          ' 受注明細可能区分

    '基本変数定義
    Private _nskData As CLS_D41_Nsk                                        ' クラス_入出庫
    ''' <summary>
    ''' Two separate header fields allow one copy to be kept while the other changes; if the header
    ''' type is a Structure, assigning one field to the other copies its values rather than sharing
    ''' them.
    ''' </summary>
    Private m_NskOld As CLS_D41_Nsk.gtypNskHd                      ' Structure_入出庫_旧
    Private m_NskNew As CLS_D41_Nsk.gtypNskHd                      ' Structure_入出庫_新
    Private m_Saiban As typSaiban                                           ' Structure_採番    
    Private m_NyuSouko As typSouko                                          ' Structure_倉庫(入庫)
    Private m_SyuSouko As typSouko                                          ' Structure_倉庫(出庫)
    Private m_Tanto As FK02.gtypTanto_Rec                      ' Structure_担当者

    ' マスタデータ
    Private m_DenkuNskAll() As FK07.gtypFK07Denku                    ' 入出庫区分配列(メニュー用)
    ''' <summary>
    ''' Arrays declared without bounds start as Nothing, so Length or UBound on them fails until
    ''' they are assigned or ReDim'd; the same holds for the other master arrays declared below.
    ''' </summary>
    Private m_Denku() As FK07.gtypFK07Denku                          ' 伝票区分配列
    Private m_nInitDenkuIdx As Integer                                      ' 初期表示した区分ID

    Private m_Hinsyu() As FK07.gtypFK07Hinsyu                        ' 品種配列
    Private m_Tani() As FK07.gtypFK07Tani                            ' 単位配列

    ' マスタデータ(検索画面からの入力)
    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec              ' 品名マスター
    Private m_MeisaiInput_JLineNo As OrderLookup.OrderRecord                  ' 明細用
    Private m_MeisaiInput_LotNo As FK13Lot.gtypFK13SelLot                 ' ロット用
    Private m_MeisaiInput_Souko As FK13_ZAIKO.typZaikoCalcInfo               ' 倉庫用

    '' その他変数定義
    Private m_PreVal As typPreVal                                           ' 変更前項目
    Private m_BdTotal As typBdTotal                                         ' 明細行の集計結果
    Private m_BgKousin As typBgKousinInfo                                   ' BackgroundWorker(更新)
    Private m_BgKick As typBgKickInfo                                       ' BackgroundWorker
    Private m_KjnDate As typKjnDate                                         ' 非変更条件用の文字列 ※変更されたかのチェックに使用
    ''在庫チェック
    Private m_ZaikoChecked() As typZaikoChecked
    ''' <summary>
    ''' Lot-level check results are held in their own array next to the plain stock-check array, and
    ''' like it they start as Nothing until filled.
    ''' </summary>
    Private m_ZaikoChecked_Lot() As typZaikoChecked_Lot
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Bg更新が終わった後任意で行いたい処理を記述するためのイベント
    ''' </summary>
    Public Event AfterBgwKousin As AfterBgwKousinEventHandler
    ''' <summary>
    ''' RaiseEvent on either of these events does nothing when no handler has been added, so the
    ''' form runs the same whether or not a caller subscribes.
    ''' </summary>
    Public Event AfterBgwKick As AfterBgwKickEventHandler
#End Region

End Class
