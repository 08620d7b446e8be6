' Defines part of a form that inherits from FRM_COM01_001, holding its disposal logic, style names
' for spreadsheet cells, program ID and executable name pairs, an Excel sheet name and per-form
' state. Dispose releases the designer component container before handing off to the base form,
' and the fields keep the mode, a data set and one integer per slip category.
Imports System.Text
Imports MiteRio.CommonDao
Imports MiteRio.CommonSeldaFen
Imports MiteRio.CommonConst
Imports MiteRio.CommonReference
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LU54_001
    Inherits FRM_COM01_001

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container stays Nothing when the designer has added no components, so it is checked
        ' before it is released, and only on an explicit dispose.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed on both the explicit and the finalizer path, after this form's
        ' own components.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

#Region "定数"
    ''' <summary>スタイル名称（文字列）</summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>スタイル名称（文字列・右寄せ）</summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    ''' <summary>スタイル名称（数量）</summary>
    Private Const C_STYLENAME_SUR As String = "stySur"
    ''' <summary>スタイル名称（単価）</summary>
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    ''' <summary>スタイル名称（金額）</summary>
    Private Const C_STYLENAME_KIN As String = "styKin"

    ''' <summary>
    ''' Each program ID is paired with an executable name whose file name embeds that same ID, for
    ''' example D06 with FkHb_D06.exe.
    ''' </summary>
    Private Const C_JYU_PGID As String = "D06"
    Private Const C_JYU_EXENAME As String = "FkHb_D06.exe"

    Private Const C_URI_PGID As String = "D11"
    Private Const C_URI_EXENAME As String = "FkHb_D11.exe"

    Private Const C_HTU_PGID As String = "D21"
    Private Const C_HTU_EXENAME As String = "FkHb_D21.exe"

    Private Const C_SIR_PGID As String = "D31"
    Private Const C_SIR_EXENAME As String = "FkHb_D31.exe"

    Private Const C_NSK_PGID As String = "D41"
    Private Const C_NSK_EXENAME As String = "FkHb_D41.exe"

    Private Const C_PRD_PGID As String = "D61"
    Private Const C_PRD_EXENAME As String = "FkHb_D61.exe"

    Private Const C_CUT_PGID As String = "D63"
    Private Const C_CUT_EXENAME As String = "FkHb_D63.exe"

    Private Const C_KAKOU_PGID As String = "D65"
    Private Const C_KAKOU_EXENAME As String = "FkHb_D65.exe"
#End Region

    '帳票関連
    Private Const C_XLS_SHEET_NM_MEI As String = "伝票リレー一覧表"

#Region "メンバ変数"
    Private m_mode As MyMode                            '伝票種から起動されたときのモード
    Private m_ds As DataSet
    ''' <summary>
    ''' There are nine of these integers: eight match the suffixes of the ID and executable pairs
    ''' above, while Kyk has no pair.
    ''' </summary>
    Private m_nKyokaKbn_Jyu As Integer
    Private m_nKyokaKbn_Uri As Integer
    Private m_nKyokaKbn_Htu As Integer
    Private m_nKyokaKbn_Sir As Integer
    Private m_nKyokaKbn_Nsk As Integer
    Private m_nKyokaKbn_Kyk As Integer
    Private m_nKyokaKbn_Prd As Integer
    Private m_nKyokaKbn_Cut As Integer
    Private m_nKyokaKbn_Kakou As Integer

#End Region

End Class
