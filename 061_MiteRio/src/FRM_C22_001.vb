' Holds the designer-generated part of a data import form, derived from FRM_COM01_001, together
' with its log file name constants and run state. Dispose releases the designer component
' container before handing off to the base form. The fields cover a file path text box, a browse
' button, four settings buttons and radio buttons named for comma, tab, UTF-8 and Shift_JIS, plus
' the transfer mode, the import result and the background worker that is currently running.
Imports FarPoint.Win.Spread.Model
''' <summary>
''' C22_データインポート　画面クラス
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_C22_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on explicit disposal, not on the finalizer path. The null
        ' check covers a form whose designer never created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not a container existed, so resources held by the
        ' inherited form are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of this partial class bind to these controls.
    ''' </summary>
    Friend WithEvents Label2 As Label
    Friend WithEvents txtFilePath_Nyk As Ctl_GcColorText
    Friend WithEvents btnSansyo_Nyk As Button
    Friend WithEvents btnSettei_Sir As Button
    Friend WithEvents btnSettei_Htu As Button
    Friend WithEvents btnSettei_Uri As Button
    Friend WithEvents btnSettei_Jyu As Button
    Friend WithEvents radSha As Ctl_ColorRadio
    Friend WithEvents radNyk As Ctl_ColorRadio
    Friend WithEvents Panel5 As Panel
    Friend WithEvents radKugiri_Comma As Ctl_ColorRadio
    Friend WithEvents radKugiri_Tab As Ctl_ColorRadio
    Friend WithEvents Label14 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents radMoji_UTF8 As Ctl_ColorRadio
    Friend WithEvents radMoji_ShiftJIS As Ctl_ColorRadio
    Friend WithEvents Label3 As Label

#Region "定数"

    ''' <summary>
    ''' These error log names have no extension, unlike the execution log names below, which all end
    ''' in .log.
    ''' </summary>
    Private Const C_ERRLOG_FILENAME As String = "伝票データインポートエラー"
    '伝票データインポートエラーログファイル
    Private Const C_ERRLOG_FILENAME_DELETE_JYU As String = "受注インポートデータ削除エラー"
    '受注インポートデータ削除エラーログファイル
    Private Const C_ERRLOG_FILENAME_DELETE_URI As String = "売上インポートデータ削除エラー"
    '売上インポートデータ削除エラーログファイル
    Private Const C_ERRLOG_FILENAME_DELETE_HTU As String = "発注インポートデータ削除エラー"
    '発注インポートデータ削除エラーログファイル
    Private Const C_ERRLOG_FILENAME_DELETE_SIR As String = "仕入インポートデータ削除エラー"
    '仕入インポートデータ削除エラーログファイル
    Private Const C_ERRLOG_FILENAME_DELETE_MIT As String = "見積インポートデータ削除エラー"
    '見積インポートデータ削除エラーログファイル
    Private Const C_ERRLOG_FILENAME_DELETE_NYK As String = "入金インポートデータ削除エラー"
    '入金インポートデータ削除エラーログファイル
    Private Const C_ERRLOG_FILENAME_DELETE_SHA As String = "支払インポートデータ削除エラー"
    '支払インポートデータ削除エラーログファイル

    '#4534 データインポート　細分化対応 ADD STR
    'データインポート実行ログファイル
    Private Const C_JIKKOLOG_FILENAME_JYU As String = "データインポート(受注データ)実行ログ.log"
    ''' <summary>
    ''' There is one execution log name per data kind, and the values differ only in the kind
    ''' written inside the parentheses.
    ''' </summary>
    Private Const C_JIKKOLOG_FILENAME_MIT As String = "データインポート(見積データ)実行ログ.log"
    Private Const C_JIKKOLOG_FILENAME_URI As String = "データインポート(売上データ)実行ログ.log"
    Private Const C_JIKKOLOG_FILENAME_HTU As String = "データインポート(発注データ)実行ログ.log"
    Private Const C_JIKKOLOG_FILENAME_SIR As String = "データインポート(仕入データ)実行ログ.log"
    Private Const C_JIKKOLOG_FILENAME_NYK As String = "データインポート(入金データ)実行ログ.log"
    Private Const C_JIKKOLOG_FILENAME_SHA As String = "データインポート(支払データ)実行ログ.log"
    '#4534 データインポート　細分化対応 ADD END
#End Region

#Region "メンバー変数"
    '遷移モード
    Private m_mode As MyMode

    ''' <summary>
    ''' 取込結果
    ''' </summary>
    Private m_TorikomiResult As typTorikomiResult

    ''' <summary>
    ''' 起動中のバックグラウンドワーカー
    ''' </summary>
    Private m_BgKick As typBgKickInfo

#End Region

End Class
