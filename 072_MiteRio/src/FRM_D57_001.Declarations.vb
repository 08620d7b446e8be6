<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_D57_001
    Inherits MiteRio.FRM_COM01_001

    '///////////////////////////////////////////////////////////////////////////////////
    '//
    '// 　機能：　日々取引／整備売上入力 フォームクラス
    '//
    '///////////////////////////////////////////////////////////////////////////////////

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing until the designer adds a component that needs it. The check
        ' prevents a null reference on forms without one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always called, also when disposing is False, so the base form releases its own resources
        ' on every path.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

#Region "定数・API定義"
    ''' <summary>
    ''' Blocks the calling thread for the given number of milliseconds. Called on the UI thread, it
    ''' stops the form from repainting and answering input for that long.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

    '入力・表示可能なスプレッドのデータ行数（1行のみ）
    Private Const C_SPD_DANSUU_ONELINE As Integer = 1

    'メソッド名の接頭辞（ThisMethod 用）
    Private Const R_Header As String = "FRM_D57_001."

    '他メニューコールの際に使用するPGID
    ''' <summary>
    ''' Each PGID goes with the executable name that shares its prefix (HINMST, TOKMST, GENBAMST).
    ''' Change the two of a pair together.
    ''' </summary>
    Private Const C_HINMST_EXENAME As String = "FkHb_M52.exe"

    Private Const C_TOKMST_EXENAME As String = "FkHb_M32.exe"

    Private Const C_GENBAMST_EXENAME As String = "FkHb_M33.exe"


    'セル書式名定数
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"     'テキスト・右寄せ
    Private Const C_STYLENAME_YMD As String = "styYmd"                  '年月日
    Private Const C_STYLENAME_KIN As String = "styKin"                   '金額
    Private Const C_STYLENAME_INTEGER As String = "styNum"               '整数（台数用)
    Private Const C_STYLENAME_JUR As String = "styJur"                  '重量
    Private Const C_STYLENAME_TANKA As String = "styTanka"              '単価
#End Region

#Region "変数宣言"
    '共通変数

    'クラス変数
    Private m_clsGenba As CLS_M33_Genba             '現場マスタアクセス用クラス

    'レコード変数
    Private m_Souko As gtypSouko_Rec                                '倉庫マスタレコード
    Private m_HenkKbn() As gtypFK07HaiHen                           '返品対象

    Private m_BdTotal As typBdTotal                                 '明細部の消費税額合計

    '明細表示項目設定変数

    '前処理・後処理制御変数
#End Region

#Region "プロパティ"
#End Region

    Private m_KanrenExist As typKanrenExist                         '商品が関連損料テーブルに存在するか

End Class
