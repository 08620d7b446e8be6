' Declares part of a Windows Forms search screen titled 生産伝票検索. It holds the designer's Dispose
' override and the WithEvents fields for the search inputs: numeric from/to pairs, radio groups,
' check boxes and a condition-reset button. It also imports kernel32 Sleep, holds the title and
' minimum column-width constants, and keeps fields for the initial-condition value and a DataSet.
' WithEvents lets the class's Handles clauses bind to these controls' events.
Option Strict On
Option Explicit On
Option Infer On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_FK03_PRD
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose, not during finalization, and it
        ' stays Nothing when the designer added no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case so that the form's own window resources are released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtDenNo_Fr As Ctl_GcColorText
    Friend WithEvents pnlLogData As Panel
    Friend WithEvents radLogData_Declude As Ctl_ColorRadio
    Friend WithEvents radLogData_Include As Ctl_ColorRadio
    Friend WithEvents lblLogData_Title As Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlCheckMk As Panel
    Friend WithEvents radCheckMk_Off As Ctl_ColorRadio
    Friend WithEvents radCheckMk_On As Ctl_ColorRadio
    Friend WithEvents radCheckMk_Any As Ctl_ColorRadio
    Friend WithEvents Label25 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents txtHinNm_Like As Ctl_GcColorText
    Friend WithEvents Label21 As Label
    Friend WithEvents pnlJoken2Line_6 As Panel
    ''' <summary>
    ''' The two numeric editors bound a slip-amount range, with the `_Fr` editor as the lower end
    ''' and `_To` as the upper end.
    ''' </summary>
    Friend WithEvents txtDenpyoKin_To As Ctl_GcColorNum
    Friend WithEvents txtDenpyoKin_Fr As Ctl_GcColorNum
    Friend WithEvents Label5 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents lblSrsrchTop As Label
    Friend WithEvents chkPrdState_Start As Ctl_ColorCheck
    Friend WithEvents chkPrdState_Finish As Ctl_ColorCheck
    Friend WithEvents chkPrdState_Mi As Ctl_ColorCheck
    Friend WithEvents Panel1 As Panel
    ''' <summary>
    ''' Each of the four `Sunpou` dimensions has its own `_Fr`/`_To` numeric pair.
    ''' </summary>
    Friend WithEvents txtSunpou4_To As Ctl_GcColorNum
    Friend WithEvents Label31 As Label
    Friend WithEvents txtSunpou4_Fr As Ctl_GcColorNum
    Friend WithEvents Label32 As Label
    Friend WithEvents txtSunpou3_To As Ctl_GcColorNum
    Friend WithEvents Label33 As Label
    Friend WithEvents txtSunpou3_Fr As Ctl_GcColorNum
    Friend WithEvents Label34 As Label
    Friend WithEvents txtSunpou2_To As Ctl_GcColorNum
    Friend WithEvents Label10 As Label
    Friend WithEvents txtSunpou2_Fr As Ctl_GcColorNum
    Friend WithEvents Label30 As Label
    Friend WithEvents txtSunpou1_To As Ctl_GcColorNum
    Friend WithEvents Label13 As Label
    Friend WithEvents txtSunpou1_Fr As Ctl_GcColorNum
    Friend WithEvents Label15 As Label
    Friend WithEvents btnJokenInit As Button

    ''' <summary>
    ''' Sleep blocks the calling thread, so calling it on the UI thread freezes the form for that
    ''' many milliseconds.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    '***************************************************************
    '*
    '*  プロジェクト  : 脚色HeartBeat
    '*  システム名称  : 【脚色】
    '*  プログラム名  : 生産伝票検索　FRM_FK03_PRD
    '*  更新履歴      : 
    '*  　　　　　　　：1.0.0    新規
    '*
    '***************************************************************
#Region "定数 宣言"
    '定数 宣言
    ' 画面タイトル
    Private Const C_GAMEN_NAME As String = "生産伝票検索"

    ' データ幅　最小値
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5

#End Region

#Region "変数 宣言"
    '変数 宣言
    ' 初期条件情報
    Private m_InitialCond As FK03PRD.gtypFK03PRDInitialCond

    ' 選択期間のデフォルト値

    ' 詳細条件の高さ

    ' 詳細条件（初期表示時に値を持つフラグ）

    ' 生産明細データセット
    Private m_ds As DataSet

    ' SQL文 

    ' 選択行インデックス

    ' 初回呼出

#End Region

End Class
