' Shared helpers and types for master maintenance screens. They cover lookups over lists of
' value/name pairs, mapping a combo box selection back to a list value, column definitions for
' master list output, and common enums for update instructions, usage filtering and log kinds.
' Each lookup scans the list from the start and returns the first match. On a miss it returns a
' fixed result: "" for names, -1 for an index, or a new empty structure for an item.
' GetComboListVal assumes the combo's items were loaded in the same order as the list, because it
' indexes the list by the combo's SelectedIndex.
Option Strict Off
Option Explicit On

''' <summary>
''' Because this is a Public Module, its functions and types can be used inside MiteRio without the
''' MstDef qualifier.
''' </summary>
Public Module MstDef

    '========================================================================================================
    '   値リストをキーに名称を取得する関数
    '========================================================================================================
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As String
        Dim vl_Cnt As Integer

        ' Exact comparison, first match wins. For the list ("1","A"),("2","B"), the value "2"
        ' gives "B" and "3" gives "", so a missing value and an entry whose nm is empty look the
        ' same to the caller.
        For vl_Cnt = 0 To PI_List.Count - 1
            If PI_List(vl_Cnt).value = PI_Val Then
                Return PI_List(vl_Cnt).nm
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The integer is turned into a string with CStr, so 5 matches the value "5" but not "05" or "
    ''' 5".
    ''' </summary>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As Integer) As String
        Dim vl_Cnt As Integer

        For vl_Cnt = 0 To PI_List.Count - 1
            If PI_List(vl_Cnt).value = CStr(PI_Val) Then
                Return PI_List(vl_Cnt).nm
            End If
        Next
        Return ""
    End Function
    '========================================================================================================
    '   値リストをキーにテーブルインデクスを取得する関数
    '========================================================================================================
    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As Integer
        Dim vl_Cnt As Integer

        For vl_Cnt = 0 To PI_List.Count - 1
            ' Only the searched value is trimmed, not the list values. " 2 " finds "2", but a list
            ' value stored with spaces can never match.
            If PI_List(vl_Cnt).value = Trim(PI_Val) Then
                Return vl_Cnt
            End If
        Next
        ' -1 signals no match, so check for it before using the result as an index.
        Return -1
    End Function

    '========================================================================================================
    '   値リストテーブル要素を取得する関数
    '========================================================================================================
    Public Function GetValListItem(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As gtypValList
        Dim vl_Cnit As Integer

        For vl_Cnit = 0 To PI_List.Count - 1
            If PI_List(vl_Cnit).value = PI_Val Then
                Return PI_List(vl_Cnit)
            End If
        Next
        ' On a miss the new structure's value and nm are Nothing. The VB = operator treats Nothing
        ' as equal to "", so callers comparing with "" still see it as empty.
        Return New gtypValList
    End Function
    '========================================================================================================
    '   値リストとComboBoxから選択値を取得する関数
    '========================================================================================================
    Public Function GetComboListVal(ByRef PI_List As List(Of gtypValList), ByVal PI_Combo As GrapeCity.Win.Editors.GcComboBox) As String
        ' A missing combo, no selection (-1), or a selection beyond the end of the list all return
        ' "" instead of raising an error. For example, with 3 combo items and 2 list entries,
        ' selecting the third item gives "".
        If PI_Combo Is Nothing Then
            Return ""
        End If
        If PI_Combo.SelectedIndex = -1 Then
            Return ""
        ElseIf PI_Combo.SelectedIndex >= PI_List.Count Then
            Return ""
        Else
            Return PI_List(PI_Combo.SelectedIndex).value
        End If
    End Function

    '========================================================================================================
    '   マスター出力データ型
    '========================================================================================================
    Public Enum defMstListExcelFormat
        xlGeneral = 1   ' 標準
        xlText = 2      ' テキスト
    End Enum

    '========================================================================================================
    '   マスタ出力リスト
    '========================================================================================================
    Public Structure gtypMstListKoumoku
        Public JpnColNm As String           '表示項目日本語
        Public SqlColNm As String           'SQLカラム名（属性:NHB で始まる場合はユーザ定義から読む）
        Public XlsDataType As defMstListExcelFormat     'データ型
        Public SyosuKeta As Integer         '小数点桁数（属性が FORMAT の場合）
        Public FormatStr As String          '属性が FORMAT の場合の書式
        Public checked As Boolean           '選択

        Public Sub Initialize()
            JpnColNm = ""
            SqlColNm = ""
            ' Columns default to the general format with no decimal places and start unchecked, so
            ' a caller opts each column in.
            XlsDataType = defMstListExcelFormat.xlGeneral
            SyosuKeta = 0
            FormatStr = ""
            checked = False
        End Sub
    End Structure

    Public Enum defMstOutListType
        Excel = 0       'エクセル出力
        Text = 1        'テキストファイル
    End Enum
    '========================================================================================================
    Public Structure gtypValList
        Public value As String
        Public nm As String
    End Structure
    '========================================================================================================
    Public Structure gtypBnr

        Public KBN As String    '区分 0:コード表 1:属性 2:事業所
        Public CD As String     'コード
        Public NM As String      '名称
        Public TRK_YMD As String   '登録年月日
        Public MNT_YMD As String   '最終修正年月日
        Public INPMAN As String
        Public INPMAN_RM As String          '最終修正者
        Public CNTER As Integer
        '--------------------------------------------------------------------------------------------------------
        Public KousinSiji As MstDef.defKousin

#Region "構造体初期値設定処理"
        '========================================================================================================
        Public Sub Initialize()
            KBN = ""    '区分 0:コード表 1:属性 2:得意先分類 3:事業所
            CD = ""     'コード
            NM = ""      '名称
            TRK_YMD = ""   '登録年月日
            MNT_YMD = ""   '最終修正年月日
            INPMAN = ""    '最終修正者
            INPMAN_RM = ""          '最終修正者
            ' CNTER -1 and KousinSiji Skip are the same defaults gtypToksk.Initialize uses, so an
            ' untouched row is skipped when updates are applied.
            CNTER = -1
            '--------------------------------------------------------------------------------------------------------
            KousinSiji = MstDef.defKousin.Skip      '更新指示区分（-1:削除 0:スキップ 1:追加 2:変更）
        End Sub
#End Region
    End Structure
    '****************************************************************************************************
    Public Structure gtypMstErrCheck
        Public Koumoku As String
        Public ErrMsg As String

        ''' <summary>
        ''' Sets the item name and its message together, in a single call.
        ''' </summary>
        Public Sub SetValue(ByVal PI_Koumoku As String, ByVal PI_ErrMsg As String)
            Koumoku = PI_Koumoku
            ErrMsg = PI_ErrMsg
        End Sub
    End Structure
    '****************************************************************************************************
    Public Enum defKousin
        ''' <summary>
        ''' -1 delete, 0 skip, 1 add, 2 change. Structures in these files start at Skip, so only
        ''' rows explicitly marked are acted on.
        ''' </summary>
        Del = -1    '削除
        Skip = 0        '何もしない
        Add = 1         '新規作成
        Upd = 2         '変更
    End Enum

    '****************************************************************************************************
    Public Enum defFindSiyoKbn
        ''' <summary>
        ''' All = -1 means no usage condition, and it is the value gtypSearch.Initialize assigns.
        ''' </summary>
        SiyoOff = 0     '使用区分 使用不可
        SiyoOn = 1      '使用区分 使用中
        SiyoOnTeisi = 2 '使用区分 使用中・発生停止
        All = -1        '条件指定なし
    End Enum
    '****************************************************************************************************
    Public Enum defLogFl
        ''' <summary>
        ''' Delete is 3 here but -1 in defKousin, so log kinds and update instructions cannot be
        ''' converted into each other by value.
        ''' </summary>
        Add = 0        '追加
        UpdBefore = 1  '更新前
        UpdAfter = 2   '更新後
        Del = 3        '削除
    End Enum
End Module
