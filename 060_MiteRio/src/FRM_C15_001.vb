' Declares the designer-managed half of a form derived from FRM_COM01_001: its component
' container, the controls for the WEB_REPORT option settings, and fields holding cell style names,
' the grid position and the active editor. Dispose releases the container before the base form
' cleans up.
Imports FarPoint.Win.Spread
Imports FarPoint.Win


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on explicit disposal; on the finalizer path, the
        ' components it holds may already be finalized, so they are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call comes last so the inherited form releases its own resources after the
        ' container.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WEB_REPORT setting below is declared as a trio of a label, an input control and a title
    ''' label.
    ''' </summary>
    Friend WithEvents lblWEB_REPORT_OP_ServerNm As Label
    Friend WithEvents txtWEB_REPORT_OP_ServerNm As Ctl_GcColorText
    Friend WithEvents lblTitleWEB_REPORT_OP_ServerNm As Label
    Friend WithEvents lblWEB_REPORT_OP_KeiyakuId As Label
    Friend WithEvents txtWEB_REPORT_OP_KeiyakuId As Ctl_GcColorText
    Friend WithEvents lblTitleWEB_REPORT_OP_KeiyakuId As Label
    Friend WithEvents lblWEB_REPORT_OPTION As Label
    Friend WithEvents cboWEB_REPORT_OPTION As Ctl_GcColorCombo
    Friend WithEvents lblTitleWEB_REPORT_OPTION As Label

#Region "定数宣言"

    Private Const C_STYLENAME_TEXT As String = "styText"        'セルスタイル名　テキスト（金額以外）
    Private Const C_STYLENAME_TANKA As String = "styTanka"      'セルスタイル名　金額の場合
    Private Const C_DB_PWD As String = "YOUR_DB_PASSWORD"

#End Region

#Region "変数"
    Private m_mode As MyMode

    ''行位置・列位置
    Private m_curRow As Integer, m_curCol As Integer
    ''アクティブエディタ
    Private m_curEditor As Control

    Private cnnBugyo As Com01
    '** 変数定義　******************************
    Private m_chkKaikeiSoft As Boolean '会計ソフト変更フラグ
    Dim m_Old_sZaikoKaisiYmd As String
#End Region

End Class
