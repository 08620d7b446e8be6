' Defines the designer-side part of a form class and holds the constants and form-level fields
' that the form's other partial parts share. It covers search conditions, the result DataSet and
' SQL, the selected grid row, macro-launch flags and a background error message. The Dispose
' override releases the designer's component container before base cleanup.
Imports FarPoint.Win.Spread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FK03_MAC
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on explicit disposal and only if the designer created
        ' one, so finalizer-driven calls skip managed cleanup.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the form's own resources are released even when no
        ' container exists.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'CONSTANT(定数)
    Private Const C_GAMEN_NAME As String = "加工伝票検索"           '画面名
    ''' <summary>
    ''' Aliases the shared normal-completion code so result checks in this form compare against a
    ''' single value.
    ''' </summary>
    Private Const C_NORMAL As Integer = Com01Def.ERR_NORMAL         '正常終了

    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5        ''横幅最小値

    '加工区分(伝票)の表示名
    Private Const C_KAKOU_FL_DSPNAME_MAC As String = "加工伝票"      '加工区分(伝票)の表示名
    Private Const C_KAKOU_FL_DSPNAME_KAKOU As String = "加工"
    'マクロ起動関連
    Private Const C_MACDSP_PGID As String = "D65S"
    ''' <summary>
    ''' Executable name paired with the program ID above under the macro-launch constants.
    ''' </summary>
    Private Const C_MACDSP_EXENAME As String = "FkHb_D65S.exe"

    'フォーム変数(初期セレクト条件)
    Private m_InitialCond As FK03Mac.gtypFK03MacInitialCond

    '画面内変数(初期化時にセット後はクリアすること！)
    Private m_sSearchYmd_1_Def As String
    Private m_sSearchYmd_2_Def As String

    Private m_nGrpJoken2Height_Disp As Integer
    Private m_nGrpJoken2Height_Hide As Integer
    Private m_IsDispJoken2 As Boolean       'TRUE：抽出条件エリア②詳細項目を表示中

    '検索結果データ関連
    Private _resultDataSet As System.Data.DataSet           '結果一覧表示元
    Private m_sSql As String                ''Sql文字列
    Private m_nSelectRowIdx As Integer      ''スプレッドで選択されているRowIdx

    'マクロ起動時に使用
    Private m_IsFirstCall As Boolean
    Private m_RefreshOnly_On_Knsk As Boolean

    Private m_sIniSectionNm As String

    ''' <summary>
    ''' The kernel32 Sleep call blocks the calling thread for the given milliseconds, so a call on
    ''' the UI thread freezes the form for that time.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

    'バックグラウンドエラーフラグ
    Private m_sBgErrMsg As String

End Class
