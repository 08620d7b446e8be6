''' <summary>
''' Shared enums and small structures, plus lookups over lists of gtypValList pairs that map a
''' stored value to a display name. Each lookup scans the list from the start and returns the first
''' match. When nothing matches, it returns an empty string, -1 or a default structure.
''' GetComboListVal maps a GcComboBox selection back to a stored value by treating combo index i as
''' list entry i.
''' </summary>
Public Module MasterDefs
    Public Enum defMstListExcelFormat
        xlGeneral = 1
        xlText = 2
    End Enum
    Public Enum defFindSiyoKbn
        SiyoOff = 0
        Active = 1
        All = -1
        SiyoOnTeisi = 2
    End Enum
    Public Enum defMstOutListType
        Excel
        Text
    End Enum
    ''' <summary>
    ''' The Initialize methods of DueDateRecord and CodeRecord set KousinSiji to Skip.
    ''' </summary>
    Public Enum defKousin
        Del = -1
        Skip = 0
        Add = 1
        Modify = 2
    End Enum
    Public Enum defLogFl
        Add = 0
        UpdBefore = 1
        UpdAfter = 2
        Del = 3
    End Enum

    Public Structure gtypMstListKoumoku
        Dim JapaneseColumnName As String
        Dim SqlColNm As String
        Dim XlsDataType As defMstListExcelFormat
        Dim SyosuKeta As Integer
        Dim FormatStr As String
        Dim checked As Boolean

        ''' <summary>
        ''' Resets every field, with XlsDataType set to xlGeneral and SyosuKeta set to 0.
        ''' </summary>
        Public Sub Initialize()
            JapaneseColumnName = ""
            SqlColNm = ""
            XlsDataType = defMstListExcelFormat.xlGeneral
            SyosuKeta = 0
            FormatStr = ""
            checked = False
        End Sub

    End Structure

    Public Structure gtypValList
        Dim value As String
        Dim DisplayName As String
    End Structure
    ''' <summary>
    ''' The first matching entry wins, so later duplicates are never returned. An empty result is
    ''' the same for no match and for a match whose DisplayName is empty.
    ''' </summary>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As String
        '-----------------------------------------------------------------------
        '機能：値リストから名称を取得する
        '引数：PI_List              ： 値リスト
        '      PI_Val               ：　検索する値
        '戻値：見つかった値に対応した名称  見つからない場合は空文字
        '備考：
        '-----------------------------------------------------------------------
        For i As Integer = 0 To PI_List.Count - 1
            If PI_List(i).value = PI_Val Then
                Return PI_List(i).DisplayName

            End If

        Next

        Return ""
    End Function
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As Integer) As String
        '-----------------------------------------------------------------------
        '機能：値リストから名称を取得する
        '引数：PI_List              ： 値リスト
        '      PI_Val               ：　検索する値
        '戻値：見つかった値に対応した名称  見つからない場合は空文字
        '備考：
        '-----------------------------------------------------------------------
        For i As Integer = 0 To PI_List.Count - 1
            ' The integer is converted with CStr, so 2 matches "2" but not "02" or " 2".
            If PI_List(i).value = CStr(PI_Val) Then
                Return PI_List(i).DisplayName

            End If

        Next

        Return ""
    End Function

    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As Integer
        '-----------------------------------------------------------------------
        '機能：値リストからインデックスを取得する
        '引数：PI_List              ： 値リスト
        '      PI_Val               ：　検索する値
        '戻値：見つかった値のインデックス  見つからない場合は-1
        '備考：
        '-----------------------------------------------------------------------
        For i As Integer = 0 To PI_List.Count - 1
            ' Only the search value is trimmed: " 2 " finds the entry "2", but "2" does not find
            ' an entry stored as " 2".
            If PI_List(i).value = Trim(PI_Val) Then
                Return i

            End If

        Next

        Return -1

    End Function

    Public Function GetValListItem(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As gtypValList
        '-----------------------------------------------------------------------
        '機能：値リストから指定した値の構造体を取得する
        '引数：PI_List              ： 値リスト
        '      PI_Val               ：　検索する値
        '戻値：見つかった値の構造体  見つからない場合はNothing
        '備考：
        '-----------------------------------------------------------------------
        For i As Integer = 0 To PI_List.Count - 1
            If PI_List(i).value = PI_Val Then
                Return PI_List(i)

            End If

        Next

        ' For a structure, Nothing yields a default instance whose value and DisplayName are both
        ' Nothing.
        Return Nothing

    End Function

    Public Function GetComboListVal(ByRef PI_List As List(Of gtypValList), ByVal PI_Combo As GrapeCity.Win.Editors.GcComboBox) As String
        '-----------------------------------------------------------------------
        '機能：値リストとコンボボックスから指定されたコンボボックスの値を取得する
        '引数：PI_List              ： 値リスト
        '      PI_Combo             ：　対象のコンボボックス
        '戻値：コンボボックスの値
        '備考：
        '-----------------------------------------------------------------------
        If PI_Combo Is Nothing Then
            Return ""

        End If

        ' No selection (-1), and also a Nothing combo, yield an empty string instead of an index
        ' error.
        If PI_Combo.SelectedIndex = -1 Then
            Return ""

        End If

        ' A combo holding more items than the list yields an empty string for the extra positions.
        If PI_Combo.SelectedIndex >= PI_List.Count Then
            Return ""

        End If

        ' This relies on the combo items being in the same order as PI_List.
        Return PI_List(PI_Combo.SelectedIndex).value

    End Function

    Public Structure CodeRecord
        Dim KindCode As String
        Dim Code As String
        Dim Name As String
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        Dim INPMAN_RM As String
        Dim CNTER As Integer
        Dim KousinSiji As defKousin

        Public Sub Initialize()
            '-----------------------------------------------------------------------
            '機能：各項目の初期化を行う
            '引数：
            '戻値：
            '備考：
            '-----------------------------------------------------------------------
            KindCode = ""
            Code = ""
            Name = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            ' CNTER starts at -1 and KousinSiji at Skip, the same as in DueDateRecord.Initialize.
            CNTER = -1
            KousinSiji = defKousin.Skip

        End Sub

    End Structure
    Public Structure gtypMstErrCheck
        Dim Koumoku As String
        Dim ErrMsg As String
        ''' <summary>
        ''' Sets both fields in one call.
        ''' </summary>
        Public Sub SetValue(ByVal PI_Koumoku As String, ByVal PI_ErrMsg As String)
            Koumoku = PI_Koumoku
            ErrMsg = PI_ErrMsg
        End Sub
    End Structure

End Module
