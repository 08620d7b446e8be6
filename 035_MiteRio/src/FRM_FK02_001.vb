' Partial Windows Forms class that disposes its designer component container and holds constants
' for a message-box title, module name, style name and widths, plus fields for search, sort and
' initial settings.
Imports System.Data.SqlClient
Imports FarPoint.Win
Imports CSHHTM

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose call, when disposing is True, and
        ' only if it was created; it stays Nothing when the designer added no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form is disposed on every call, whether or not the container was released
        ' above.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

#Region " メンバー定数宣言 "
    Private Const C_MSGBOX_TITLE As String = "マスタデータ参照"

    ' モジュール名
    Private Const C_MODULE_NAME As String = "FRM_FK02_001"
    ' スタイル
    Private Const C_STYLENAME_TEXT As String = "styText"

    Private Const C_CD14_WIDTH As Integer = 150
    ' 外部設計書では130
    Private Const C_CD4_WIDTH As Integer = 80
    Private Const C_NM_WIDTH As Integer = 290
    ' 外部設計書では483
    Private Const C_RM_WIDTH As Integer = 150
    Private Const C_OTHER_WIDTH As Integer = 70

#End Region

#Region " メンバー変数宣言 "

    Private m_TopWildCard As String

    Private m_Aimai As enmAimai             ' 「あいまい検索　製品名称」（スタート位置による切替えのenum)
    Private m_Sort As enmSort               ' 並び順 bassui  （str_Sort・・・Data if 違い） 
    Private m_SortHin As enmHinSort         ' 並び順 品目　   

    Private m_iniFK02Mode As FK02.FK02Mode   '初期ロード時のmode
    Private m_iniSql As String								 ' 初期isql

    '20141219 spread初期値のSYOKEIHI_FL = "1"を保存する
    Private m_init_SYOKEIHI_FL_CheckOn As Integer
    '20170126 spread初期値のKANSEIHIN_FL = "1"を保存する
    Private m_init_KANSEIHIN_FL_CheckOn As Integer

#End Region

End Class
