' Holds constants and private setting fields for the form, and releases its designer component
' container when the form is disposed.
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True); on the finalizer
        ' path managed objects are left alone, and a form with no designer components skips this
        ' step.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own window resources are freed even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    '定数定義
    Private Const C_MSGBOX_TITLE As String = "マスタデータ参照"          ' メッセージボックスタイトル
    Private Const C_MODULE_NAME As String = "FRM_FK02_001"              '※モジュール名
    Private Const C_STYLENAME_TEXT As String = "styText"                ' テキスト型のスタイル
    Private Const C_CD14_WIDTH As Integer = 150
    Private Const C_CD4_WIDTH As Integer = 80
    Private Const C_NM_WIDTH As Integer = 290
    Private Const C_RM_WIDTH As Integer = 150
    Private Const C_OTHER_WIDTH As Integer = 70

    Private m_TopWildCard As String

    Private m_Aimai As enmAimai

    Private m_Sort As enmSort

    Private m_SortHin As enmHinSort

    '2020/04/21: メニューF11起動での変更
    Private m_iniFK02Mode As FK02.FK02Mode
    Private m_iniSql As String

    Private m_init_SYOKEIHI_FL_CheckOn As Integer

End Class
