' Declares the designer-side part of a form that inherits FRM_COM01_001, together with its
' constants and fields. It disposes the designer's component container when the form is disposed,
' then hands off to the base form. The constants give spreadsheet style names, an Excel report
' page layout and the IDs of related input screens. The fields hold the form mode, a DataSet, the
' page and row counters used while writing Excel output, the Excel design layout values, and
' permission values and executable paths for the inventory ledger and several input screens.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports System
Imports System.Data
Imports System.Text
Imports MiteRio.COM01_SeldaFen_COMMON
Imports MiteRio.COM01_SeldaFen_COMMON.SeldaFenUtil
Imports MiteRio.COM01_SeldaFen_COMMON.SeldaFenXls
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LZ13_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True) and only when the
        ' designer created a container. During finalization other managed objects may already be
        ' gone, so they are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's disposal runs last, so the form's own components are released before the
        ' base class tears down the control.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"

    Private Const C_DSN_START_ROW As Integer = 8            '1ページ内でのExcel書き込みの開始Row
    Private Const C_DSN_ROWS As Integer = 1                 '1レコード出力する行数（罫線が一致する行数=開始行も含めて）
    Private Const C_DSN_PAGEROW As Integer = 58             '1ページに出力する行数（罫線が一致する行数）
    ''' <summary>
    ''' This lot layout holds 44 rows per page against the normal 58, so a lot page fits 14 fewer
    ''' rows.
    ''' </summary>
    Private Const C_DSN_PAGEROW_LOT As Integer = 44         '1ページに出力する行数（罫線が一致する行数）(lot)

    Private Const C_URIINP_PGID As String = "D11"           '売上入力画面のID

    Private Const C_SIRINP_PGID As String = "D31"           '仕入入力画面のID

    Private Const C_NSKINP_PGID As String = "D41"           '入出庫入力画面のID

    Private Const C_CUTINP_PGID As String = "D63"           '在庫調整入力画面のID

    Private Const C_PRDINP_PGID As String = "D61"           '生産入力画面のID

    Private Const C_MACINP_PGID As String = "D65"           'マニュフェスト入力画面のID


    Private m_mode As MyMode    'フォームの状態

    Private m_ds As DataSet

    Private m_nKyokaKbn_Zaidai As Integer   '権限　機能：在庫台帳
    Private m_exePath_Zaidai As String       ' 在庫台帳のパス

    Private m_outPageCount As Integer               'Excel書き込み時のページカウンタ
    Private m_xlsOutRowCount As Integer             '［現在パレット行＋1］ 一覧に常に入れている空白行も含めた行数
                                                    '   Excel書き込み時に用いています

    Private m_Design_SheetNm As String      'ExcelデザインSheet名
    Private m_Design_StartRow As Integer    'Excelデザイン開始行
    Private m_Design_Rows As Integer        'Excelデザイン1パレットの行数
    Private m_Design_Cols As Integer        'Excelデザイン開始列
    Private m_Design_PageRow As Integer     'Excelデザイン1ページの行数

    '☆★2012/10/03 在庫照会～関連会社　ここから
    Private m_nKyokaKbn_UriInp As Integer    '権限　売上入力
    Private m_nKyokaKbn_SirInp As Integer    '権限　仕入入力
    Private m_nKyokaKbn_NskInp As Integer    '権限　入出庫入力
    Private m_nKyokaKbn_CutInp As Integer    '権限　在庫調整入力
    Private m_nKyokaKbn_PrdInp As Integer    '権限　生産入力
    Private m_nKyokaKbn_MacInp As Integer    '権限　マニュフェスト入力

    Private m_exePath_UriInp As String       ' 売上入力のパス
    Private m_exePath_SirInp As String       ' 仕入入力のパス
    Private m_exePath_NskInp As String       ' 入出庫入力のパス
    Private m_exePath_CutInp As String       ' 在庫調整入力のパス
    Private m_exePath_PrdInp As String       ' 生産入力のパス
    Private m_exePath_MacInp As String       ' マニュフェスト入力のパス


End Class
