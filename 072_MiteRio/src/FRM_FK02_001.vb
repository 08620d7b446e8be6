' Holds part of a Windows Forms class: the designer's disposal routine, a check box, a label and
' panels, fixed strings and width values, and private fields for search and layout state. Option
' Strict Off lets the code in this class use implicit narrowing conversions and late binding.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports System.ComponentModel
Imports VBReport8.Document
Imports VBReport8.Viewer
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win
Imports GrapeCity.Spreadsheet
Imports FarPoint.Win
Imports GrapeCity.Win.Common


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call (disposing is True),
        ' and only if the designer created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed on every path, whether or not a container existed.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkSyokeihiOff As Ctl_ColorCheck
    Friend WithEvents lblSyokeihiTitle As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel

    '-------------------------------------------------------------------------------
    ' 定数宣言
    '-------------------------------------------------------------------------------
    Private Const C_MSGBOX_TITLE As String = "マスタデータ参照"
    Private Const C_MODULE_NAME As String = "FRM_FK02_001"

    Private Const C_STYLENAME_TEXT As String = "styText"

    ''' <summary>
    ''' Widths are grouped by column kind, and names come in two sizes, 220 and 300.
    ''' </summary>
    Private Const C_CD14_WIDTH As Integer = 110
    Private Const C_CD4_WIDTH As Integer = 80

    Private Const C_NM_WIDTH As Integer = 220
    Private Const C_NM_WIDTH2 As Integer = 300

    Private Const C_RM_WIDTH As Integer = 150
    Private Const C_OTHER_WIDTH As Integer = 70

    '-------------------------------------------------------------------------------
    ' メンバー変数定義
    '-------------------------------------------------------------------------------
    Private m_TopWildCard As String

    ''' <summary>
    ''' Typed as an enumeration nested inside this same form class.
    ''' </summary>
    Private m_Aimai As FRM_FK02_001.enmAimai

    Private m_iniFK02Mode As FK02.FK02Mode

    Private m_iniSql As String

    '拡張検索ボタン名称変数（用）（イニシャルキー複数検索機能）

    'メニュー選択状況による会計金額処理構成費表示フラグ(0=非表示・1=表示)
    Private m_init_SYOKEIHI_FL_CheckOn As Integer
    Private m_formHeight As Integer
    Private m_syosaiHeight As Integer


    ''' <summary>
    ''' A DataTable can hold several rows at once, unlike the single-value fields above.
    ''' </summary>
    Private m_dtHinMulti As System.Data.DataTable

End Class
