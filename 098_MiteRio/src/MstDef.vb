' Shared definitions for master maintenance: gtypBnr is the record that classes such as
' CLS_M68_KakouSyu fill from the database, and gtypValList is a value/name pair kept in lists that
' back GcComboBox items. The module also holds column and error-entry structures for master lists
' and enums for update, log and output kinds. The lookup helpers scan a List(Of gtypValList) from
' the start, return the first match, and return an empty value when nothing matches.
' GetComboListVal needs the combo's items to be in the same order as the list.
Imports Grapecity.Win.Editors

Public Module MstDef

    'マスター共通の構造体
    Public Structure gtypBnr
        Dim KBN As String           '区分
        Dim CD As String    'コード
        Dim NM As String    '名称
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String            '初期入力者
        Dim INPMAN_RM As String        '初期入力者名
        Dim CNTER As Integer
        ''' <summary>
        ''' KousinSiji holds a defKousin value that marks the record for delete, no change, add or
        ''' update.
        ''' </summary>
        Dim KousinSiji As defKousin

        '初期化メソッド
        Public Sub Initialize()
            KBN = ""
            CD = ""
            NM = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            ' CNTER -1 matches the default PI_OldCnter of FncLockMyRec, which skips the counter
            ' check, so an initialized record carries no counter to compare.
            CNTER = -1
            KousinSiji = defKousin.Skip
        End Sub

    End Structure

    'マスターリスト一覧の構造体
    Public Structure gtypValList
        Public value As String
        Public nm As String
    End Structure

    '-------------------------------------------------------------------------------
    ' 機能 : 受領されるコレクションからコードに一致する名称を返すメソッド
    ' 備考 : (String用)
    '-------------------------------------------------------------------------------
    '引数 : I/PI_List : 使用するコレクション。
    '       I/PI_Val  : 取得するコードを表す値。
    '戻値 : 取得した名称を戻す。
    '-------------------------------------------------------------------------------
    Public Function GetValListNm(ByRef PI_List As List(Of MstDef.gtypValList), ByVal PI_Val As String) As String
        Dim i As Integer
        ' The first entry whose value equals PI_Val wins, and "" is returned when none does, so a
        ' missing code and an empty name look the same.
        For i = 0 To PI_List.Count - 1
            If PI_List(i).value = PI_Val Then
                GetValListNm = PI_List(i).nm
                Exit Function
            End If
        Next
        GetValListNm = ""
    End Function

    '-------------------------------------------------------------------------------
    ' 機能 : 受領されるコレクションからコードに一致する名称を返すメソッド
    ' 備考 : (Integer用)
    '-------------------------------------------------------------------------------
    '引数 : I/PI_List : 使用するコレクション。
    '       I/PI_Val  : 取得するコードを表す値。
    '戻値 : 取得した名称を戻す。
    '-------------------------------------------------------------------------------
    Public Function GetValListNm(ByRef PI_List As List(Of MstDef.gtypValList), ByVal PI_Val As Integer) As String
        Dim i As Integer
        For i = 0 To PI_List.Count - 1
            ' The integer is compared as text, so 5 matches a value of "5" but not "05".
            If PI_List(i).value = CStr(PI_Val) Then
                GetValListNm = PI_List(i).nm
                Exit Function
            End If
        Next
        GetValListNm = ""
    End Function

    '-------------------------------------------------------------------------------
    ' 機能 : 受領されるコレクションからコードに一致する添字を返すメソッド
    ' 備考 : (String用)
    '-------------------------------------------------------------------------------
    '引数 : I/PI_List : 使用するコレクション。
    '       I/PI_Val  : 取得するコードを表す値。
    '戻値 : 取得した添字を戻す。見つからなかった場合-1を戻す。
    '-------------------------------------------------------------------------------
    Public Function GetValListIdx(ByRef PI_List As List(Of MstDef.gtypValList), ByVal PI_Val As String) As Integer
        Dim i As Integer
        For i = 0 To PI_List.Count - 1
            ' Only PI_Val is trimmed: " 3 " finds an entry "3", but an entry stored with
            ' surrounding spaces is never found.
            If PI_List(i).value = Trim(PI_Val) Then
                GetValListIdx = i
                Exit Function
            End If
        Next
        GetValListIdx = -1
    End Function

    Public Function GetValListItem(ByRef PI_List As List(Of MstDef.gtypValList), ByVal PI_Val As String) As MstDef.gtypValList
        Dim i As Integer
        For i = 0 To PI_List.Count - 1
            If PI_List(i).value = PI_Val Then
                GetValListItem = PI_List(i)
                Exit Function
            End If
        Next
        ' For a structure, Nothing gives a default gtypValList with both fields Nothing.
        GetValListItem = Nothing
    End Function

    '-------------------------------------------------------------------------------
    ' 機能 : 受領されたコレクションとコンボボックスから選択されているコードを返すメソッド
    '-------------------------------------------------------------------------------
    '引数 : I/PI_List   : 使用するコレクション。
    '       I/PI_Combo  : 使用するコンボボックス。
    '戻値 : 選択されているデータのコードを返す。
    '-------------------------------------------------------------------------------
    Public Function GetComboListVal(ByRef PI_List As List(Of MstDef.gtypValList), ByVal PI_Combo As GcComboBox) As String
        If PI_Combo Is Nothing Then
            GetComboListVal = ""
            Exit Function
        End If
        If PI_Combo.SelectedIndex = -1 Then
            GetComboListVal = ""
            Exit Function
        End If
        ' SelectedIndex is used directly as an index into PI_List, so items must have been added
        ' to the combo in list order; an index past the end of the list gives "" instead of an
        ' exception.
        If PI_Combo.SelectedIndex >= PI_List.Count Then
            GetComboListVal = ""
            Exit Function
        End If
        GetComboListVal = PI_List(PI_Combo.SelectedIndex).value
    End Function

    Public Structure gtypMstListKoumoku
        Public JpnColNm As String   '列名称(日本語)
        Public SqlColNm As String   '列名称(SQL)
        Public XlsDataType As defMstListExcelFormat 'データ型
        Public SyosuKeta As Integer '小数点桁数
        Public FormatStr As String  'Formatプロパティ書式文字列
        Public checked As Boolean

        Public Sub Initialize()
            JpnColNm = ""
            SqlColNm = ""
            ' Initialize resets a column definition to the general Excel format with no decimals,
            ' no format string and unchecked.
            XlsDataType = defMstListExcelFormat.xlGeneral
            SyosuKeta = 0
            FormatStr = ""
            checked = False
        End Sub
    End Structure


    'フォーム共通定数定義
    Public Enum defFindSiyoKbn
        All = -1            '全て
        SiyoOff = 0         '使用届出状況(0=届出無し)
        SiyoOn = 1          '使用届出状況(1=有り)
        SiyoOnTeisi = 2     '使用届出状況(2=有り、現在は取引停止でここだけで使用)
    End Enum

    '更新指示区分
    Public Enum defKousin
        Del = -1       '削除対象
        Skip = 0       '更新しない
        Add = 1        '追加
        Upd = 2        '更新
    End Enum

    'ログに出力する処理識別コード
    Public Enum defLogFl
        Add = 0                 '追加
        UpdBefore = 1           '更新前の状態(更新前データ)
        UpdAfter = 2            '更新後の状態(更新後データ)
        Del = 3                 '削除
    End Enum

    Public Enum defMstListExcelFormat
        xlGeneral = 1   'EXCEL標準形式
        xlText = 2      'テキスト形式
    End Enum

    '検索処理からレコード一覧への値のセット方法コード
    Public Enum defMstOutListType
        Excel = 0      'EXCELに出力する場合
        Text = 1       'テキスト出力する場合
    End Enum

    Public Structure gtypMstErrCheck
        Public Koumoku As String
        Public ErrMsg As String
        ''' <summary>
        ''' SetValue fills both fields in one call, pairing the item name with its error message.
        ''' </summary>
        Public Sub SetValue(ByVal PI_Koumoku As String, ByVal PI_ErrMsg As String)
            Koumoku = PI_Koumoku
            ErrMsg = PI_ErrMsg
        End Sub
    End Structure
End Module
