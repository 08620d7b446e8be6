''' <summary>
''' マスタ登録で使用するStruct、Enum、関数等を定義する
''' </summary>
''' <remarks></remarks>
Public Module MstDef

#Region "構造体・列挙体宣言"
    ''' <summary>
    ''' Excelファイル出力項目指定構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypMstListKoumoku
        ''' <summary>
        ''' Excel出力時の日本語フィールド名
        ''' </summary>
        ''' <remarks></remarks>
        Public JpnColNm As String

        ''' <summary>
        ''' Excel出力時のSQLで出力する項目名
        ''' </summary>
        ''' <remarks></remarks>
        Public SqlColNm As String

        ''' <summary>
        ''' Excelセルフォーマット設定値
        ''' </summary>
        ''' <remarks></remarks>
        Public XlsDataType As defMstListExcelFormat

        ''' <summary>
        ''' 小数点表示桁数
        ''' </summary>
        ''' <remarks></remarks>
        Public SyosuKeta As Integer

        ''' <summary>
        ''' フォーマット指定文字列　※XlsDataTypeで指定する
        ''' </summary>
        ''' <remarks></remarks>
        Public FormatStr As String

        ''' <summary>
        ''' Excel出力対象チェック
        ''' </summary>
        ''' <remarks></remarks>
        Public checked As Boolean

        ''' <summary>
        ''' Sets XlsDataType to xlGeneral. A structure left uninitialized holds 0 there, which is
        ''' not a member of defMstListExcelFormat.
        ''' </summary>
        Public Sub Initialize()
            Me.JpnColNm = ""
            Me.SqlColNm = ""
            Me.XlsDataType = defMstListExcelFormat.xlGeneral
            Me.SyosuKeta = 0
            Me.FormatStr = ""
            Me.checked = False
        End Sub
    End Structure

    ''' <summary>
    ''' 構造体　分類
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypBnr
        ''' <summary>
        ''' 分類区分 1=全般。2=出荷。3=入荷
        ''' </summary>
        ''' <remarks></remarks>
        Dim KBN As String

        ''' <summary>
        ''' 分類コード　01～50
        ''' </summary>
        ''' <remarks></remarks>
        Dim CD As String

        ''' <summary>
        ''' 分類名
        ''' </summary>
        ''' <remarks></remarks>
        Dim NM As String

        ''' <summary>
        ''' データ登録日
        ''' </summary>
        ''' <remarks></remarks>
        Dim TRK_YMD As String

        ''' <summary>
        ''' データ最終編集日
        ''' </summary>
        ''' <remarks></remarks>
        Dim MNT_YMD As String

        ''' <summary>
        ''' データ作成担当者コード
        ''' </summary>
        ''' <remarks></remarks>
        Dim INPMAN As String

        ''' <summary>
        ''' データ作成担当者名称
        ''' </summary>
        ''' <remarks></remarks>
        Dim INPMAN_RM As String

        ''' <summary>
        ''' 更新カウンター
        ''' </summary>
        ''' <remarks></remarks>
        Dim CNTER As Integer

        ''' <summary>
        ''' グリッド表示時の更新処理用区分
        ''' </summary>
        ''' <remarks></remarks>
        Dim KousinSiji As defKousin

        ''' <summary>
        ''' CNTER -1 and KousinSiji Skip mirror gtypHyoumen.Initialize in CLS_M67_HYOMEN, unlike the
        ''' 0 values a bare New leaves.
        ''' </summary>
        Public Sub Initialize()
            Me.KBN = ""
            Me.CD = ""
            Me.NM = ""
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.INPMAN = ""
            Me.INPMAN_RM = ""
            Me.CNTER = -1
            Me.KousinSiji = defKousin.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' マスタ検索時の有効区分検索項目指定用定数
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum defFindSiyoKbn
        ''' <summary>全件表示</summary>
        All = -1
        ''' <summary>無効のみ表示</summary>
        SiyoOff = 0
        ''' <summary>有効のみ表示(停止中含む)</summary>
        SiyoOn = 1
        ''' <summary>有効のみ表示</summary>
        SiyoOnTeisi = 2
    End Enum

    ''' <summary>
    ''' グリッド表示時の更新処理区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum defKousin
        '削除
        Del = -1
        'スキップ
        Skip = 0
        '追加・更新
        Add = 1
        '更新
        Upd = 2
    End Enum

    ''' <summary>
    ''' 履歴の、変更前 or 変更後を識別するためのフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum defLogFl
        ''' <summary>
        ''' 履歴の追加
        ''' </summary>
        ''' <remarks></remarks>
        Add = 0

        ''' <summary>
        ''' 履歴の変更 変更前
        ''' </summary>
        ''' <remarks></remarks>
        UpdBefore = 1

        ''' <summary>
        ''' 履歴の変更 変更後
        ''' </summary>
        ''' <remarks></remarks>
        UpdAfter = 2

        ''' <summary>
        ''' 履歴の削除
        ''' </summary>
        ''' <remarks></remarks>
        Del = 3
    End Enum

    ''' <summary>
    ''' マスタ用 チェック結果格納構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypMstErrCheck
        Public Koumoku As String
        Public ErrMsg As String

        Public Sub SetValue(ByVal PI_Koumoku As String, ByVal PI_ErrMsg As String)
            Me.Koumoku = PI_Koumoku
            Me.ErrMsg = PI_ErrMsg
        End Sub
    End Structure

    ''' <summary>
    ''' 汎用 コード名称格納リストの格納要素
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypValList
        ''' <summary>
        ''' 値
        ''' </summary>
        ''' <remarks></remarks>
        Dim value As String

        ''' <summary>
        ''' 名称
        ''' </summary>
        ''' <remarks></remarks>
        Dim nm As String

    End Structure

    ''' <summary>
    ''' マスタリストイベント 出力タイプ
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum defMstOutListType
        Excel
        Text
    End Enum

    ''' <summary>
    ''' Excelセルフォーマット設定用列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum defMstListExcelFormat
        xlGeneral = 1
        xlText = 2
    End Enum

#End Region

#Region "関数"
    ''' <summary>
    ''' マスタリスト形式 汎用コード名称列定数情報保持用リスト 指定された値に該当する名称をかえす
    ''' </summary>
    ''' <param name="PI_List">コード名称タイプのリスト</param>
    ''' <param name="PI_Val">検索対象文字列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As String
        ' Linear search in which the first entry whose value equals PI_Val wins. Returns "" when
        ' nothing matches, which cannot be told apart from a matching entry whose nm is "". A
        ' Nothing list throws.
        For ii As Integer = 0 To PI_List.Count - 1
            If PI_List(ii).value = PI_Val Then
                Return PI_List(ii).nm
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' マスタリスト形式 汎用コード名称列定数情報保持用リスト 指定された値に該当する名称をかえす
    ''' </summary>
    ''' <param name="PI_List">コード名称タイプのリスト</param>
    ''' <param name="PI_Val">検索対象値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As Integer) As String
        ' PI_Val is compared as its CStr text, so 1 becomes "1" and does not match an entry stored
        ' as "01".
        For ii As Integer = 0 To PI_List.Count - 1
            If PI_List(ii).value = CStr(PI_Val) Then
                Return PI_List(ii).nm
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' マスタリスト形式 汎用コード名称列定数情報保持用リスト 指定された値のリスト上位置をかえす
    ''' </summary>
    ''' <param name="PI_List">コード名称タイプのリスト</param>
    ''' <param name="PI_Val">検索対象文字列</param>
    ''' <returns>リスト上位置  無ければ-1</returns>
    ''' <remarks></remarks>
    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As Integer
        ' Only PI_Val is trimmed, not the list values. " 01 " finds "01", but an entry stored as
        ' "01 " is never found. Returns the first matching index.
        For ii As Integer = 0 To PI_List.Count - 1
            If PI_List(ii).value = Trim(PI_Val) Then
                Return ii
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' マスタリスト形式 汎用コード名称列定数情報保持用リスト 指定された値に該当するリストをかえす
    ''' </summary>
    ''' <param name="PI_List">コード名称タイプのリスト</param>
    ''' <param name="PI_Val">検索対象文字列</param>
    ''' <returns>gtypValList 該当しない場合Nothingを返す</returns>
    ''' <remarks></remarks>
    Public Function GetValListItem(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As gtypValList
        ' For a Structure, Return Nothing gives its default value rather than a null reference, so
        ' value and nm are both Nothing. Check value to tell a miss from a hit.
        For ii As Integer = 0 To PI_List.Count - 1
            If PI_List(ii).value = PI_Val Then
                Return PI_List(ii)
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' GcComboBoxに選択されている値を返す
    ''' </summary>
    ''' <param name="PI_List">コード名称タイプのリスト</param>
    ''' <param name="PI_Combo">対象combo</param>
    ''' <returns>値に相当する文字列 未選択時は""</returns>
    ''' <remarks></remarks>
    Public Function GetComboListVal(ByRef PI_List As List(Of gtypValList),
                                    ByVal PI_Combo As GrapeCity.Win.Editors.GcComboBox) As String
        ' Assumes the combo items were filled in the same order as PI_List, so SelectedIndex also
        ' serves as the list index.
        If PI_Combo Is Nothing Then
            Return ""
        End If

        If PI_Combo.SelectedIndex = -1 Then
            Return ""
        End If

        ' Guards against a combo holding more items than PI_List. Such an index returns "" instead
        ' of throwing. A Nothing PI_List still throws here.
        If PI_Combo.SelectedIndex >= PI_List.Count Then
            Return ""
        End If

        Return PI_List(PI_Combo.SelectedIndex).value
    End Function

#End Region

End Module
