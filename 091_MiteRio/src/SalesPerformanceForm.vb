' Declares part of the sales performance report form: cell style names, Excel sheet names for one-
' and two-dimensional layouts (with and without page breaks, with product variants, each paired
' with a "(期間OFF)" twin), and row-layout numbers for each layout. Instance fields hold the chosen
' sheet and layout numbers, page and row counters, and the report DataSet. Dispose releases the
' component container before the base form's own cleanup.
Option Explicit On

Imports AdvanceSoftware.VBReport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SalesPerformanceForm
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です
    Private components As System.ComponentModel.IContainer

    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    Private Const C_STYLENAME_SUR As String = "stySur"
    ''' <summary>
    ''' Each base sheet name has an OFF twin formed by appending a space and "(期間OFF)"; the space is
    ''' part of the string, so any lookup by name depends on it.
    ''' </summary>
    Private Const C_XLS_SHEET_NM_1 As String = "売上実績表_1次元"
    Private Const C_XLS_SHEET_NM_1_OFF As String = "売上実績表_1次元 (期間OFF)"
    Private Const C_XLS_SHEET_NM_1_Hin As String = "売上実績表_1次元(商品)"
    Private Const C_XLS_SHEET_NM_1_Hin_OFF As String = "売上実績表_1次元(商品) (期間OFF)"
    Private Const C_XLS_SHEET_NM_2_KaiNasi As String = "売上実績表_2次元(改ページなし)"
    Private Const C_XLS_SHEET_NM_2_KaiNasi_OFF As String = "売上実績表_2次元(改ページなし) (期間OFF)"
    Private Const C_XLS_SHEET_NM_2_HinKaiNasi As String = "売上実績表_2次元(商品改ページなし)"
    Private Const C_XLS_SHEET_NM_2_HinKaiNasi_OFF As String = "売上実績表_2次元(商品改ページなし) (期間OFF)"
    Private Const C_XLS_SHEET_NM_2_KaiAri As String = "売上実績表_2次元(改ページあり)"
    Private Const C_XLS_SHEET_NM_2_KaiAri_OFF As String = "売上実績表_2次元(改ページあり) (期間OFF)"
    Private Const C_XLS_SHEET_NM_2_HinKaiAri As String = "売上実績表_2次元(商品改ページあり)"
    Private Const C_XLS_SHEET_NM_2_HinKaiAri_OFF As String = "売上実績表_2次元(商品改ページあり) (期間OFF)"
    ''' <summary>
    ''' Each layout has four numbers: START, ROWS, PAGEROW and TEMPLATE, and here PAGEROW always
    ''' equals TEMPLATE. Product layouts start one row lower and use 3 rows instead of 2, and the
    ''' page-break two-dimensional layouts start one row below their no-break forms, which alone use
    ''' 60 instead of 53.
    ''' </summary>
    Private Const C_DSN_NOR_START_1 As Integer = 9
    Private Const C_DSN_NOR_ROWS_1 As Integer = 2
    Private Const C_DSN_NOR_PAGEROW_1 As Integer = 53
    Private Const C_DSN_NOR_TEMPLATE_1 As Integer = 53
    Private Const C_DSN_NOR_START_1_Hin As Integer = 10
    Private Const C_DSN_NOR_ROWS_1_Hin As Integer = 3
    Private Const C_DSN_NOR_PAGEROW_1_Hin As Integer = 53
    Private Const C_DSN_NOR_TEMPLATE_1_Hin As Integer = 53
    Private Const C_DSN_NOR_START_2_KaiNasi As Integer = 9
    Private Const C_DSN_NOR_ROWS_2_KaiNasi As Integer = 2
    Private Const C_DSN_NOR_PAGEROW_2_KaiNasi As Integer = 60
    Private Const C_DSN_NOR_TEMPLATE_2_KaiNasi As Integer = 60
    Private Const C_DSN_NOR_START_2_HinKaiNasi As Integer = 10
    Private Const C_DSN_NOR_ROWS_2_HinKaiNasi As Integer = 3
    Private Const C_DSN_NOR_PAGEROW_2_HinKaiNasi As Integer = 60
    Private Const C_DSN_NOR_TEMPLATE_2_HinKaiNasi As Integer = 60
    Private Const C_DSN_NOR_START_2_KaiAri As Integer = 10
    Private Const C_DSN_NOR_ROWS_2_KaiAri As Integer = 2
    Private Const C_DSN_NOR_PAGEROW_2_KaiAri As Integer = 53
    Private Const C_DSN_NOR_TEMPLATE_2_KaiAri As Integer = 53
    Private Const C_DSN_NOR_START_2_HinKaiAri As Integer = 11
    Private Const C_DSN_NOR_ROWS_2_HinKaiAri As Integer = 3
    Private Const C_DSN_NOR_PAGEROW_2_HinKaiAri As Integer = 53
    Private Const C_DSN_NOR_TEMPLATE_2_HinKaiAri As Integer = 53


    Dim m_mode As MyMode
    Private _reportData As DataSet ' DataSet
    Private m_outPageCount As Integer ' 出力ページ数
    Private m_xlsOutRowCount As Integer 'ExcelDataSetで使用した（作成した）行数
    ''' <summary>
    ''' These fields follow the constant groups above: one layout's TEMPLATE, sheet name, START,
    ''' ROWS and PAGEROW.
    ''' </summary>
    Private m_xlsTempLate As Integer
    Private m_xlsSheetNm As String
    Private m_Design_StartRow As Integer
    Private m_Design_Rows As Integer
    Private m_Design_PageRow As Integer
    Public m_ExcelTemplateNm As String

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing if no container was created, and disposing is False on the
        ' finalizer path, where managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base cleanup runs on both paths, after the container is released.
        MyBase.Dispose(disposing)
    End Sub

End Class
