' Shared definitions used across the master-data code: small structures for value/name lists,
' category rows, error items and list-export columns, the enums they use, lookup helpers over
' gtypValList lists, and length limits for the direct-delivery destination fields. defKousin
' supplies the update instruction that CLS_M71_SeibiTnk checks for Del. Each lookup helper scans
' its list from the start and returns the first entry whose value matches, with an empty or
' default result when none does.
Option Strict Off
Option Explicit On

Public Module MstDef
    ''' <summary>
    ''' Pairs a value with its display name; the lookup functions below search on value.
    ''' </summary>
    Public Structure gtypValList
        Dim value As String
        Dim nm As String
    End Structure

    Public Structure gtypBnr
        Dim KBN As String
        Dim CD As String
        Dim NM As String
        Dim TAN_CD As String
        Dim TAN_NM As String
        Dim TAN_RM As String
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        Dim INPMAN_RM As String
        Dim CNTER As Integer
        Dim HAIHEN_FL As FKDef.genmHaihenFl
        Dim KousinSiji As defKousin '更新指示 1:追加 2:更新 -1:削除

        Public Sub Initialize()
            KBN = ""
            CD = ""
            NM = ""
            TAN_CD = ""
            TAN_NM = ""
            TAN_RM = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            ' -1 marks a counter that has not been read, the same convention as in
            ' CLS_M71_SeibiTnk.gtypSeibiTnk.
            CNTER = -1
            KousinSiji = defKousin.Skip
        End Sub

    End Structure

    Public Structure gtypMstErrCheck
        Dim Koumoku As String
        Dim ErrMsg As String

        Public Sub SetValue(PI_Koumoku As String, PI_ErrMsg As String)
            Koumoku = PI_Koumoku
            ErrMsg = PI_ErrMsg
        End Sub
    End Structure

    Public Structure gtypMstListKoumoku
        Dim JpnColNm As String                  '列名（ヘッダに出力する名称）
        Dim SqlColNm As String                  '列名（SQLの選択列名）
        Dim XlsDataType As defMstListExcelFormat      'Excelファイル上の表示形式
        Dim SyosuKeta As Integer                'Excelファイル上の小数点以下桁数
        Dim FormatStr As String                 'Excelファイル上の表示形式文字列
        Dim checked As Boolean                  'チェックステータス

        Public Sub Initialize()
            JpnColNm = ""
            SqlColNm = ""
            ' The enum has no member 0, so Initialize sets xlGeneral (1) rather than leaving the
            ' default 0.
            XlsDataType = defMstListExcelFormat.xlGeneral
            SyosuKeta = 0
            FormatStr = ""
            checked = False
        End Sub
    End Structure

    '====================================================================================
    ' A.機能      : マスタリストデータコントロール区分    
    '====================================================================================
    Public Enum defMstOutListType As Integer
        Excel = 0
        Text = 1
    End Enum

    '====================================================================================
    ' A.機能      : マスタリスト Excel列Excel形式列挙体    
    '====================================================================================
    Public Enum defMstListExcelFormat As Integer
        xlGeneral = 1 'Excel形式 標 準
        xlText = 2  'Excel形式 文 字
    End Enum

    ''' <summary>
    ''' Used as KousinSiji. Skip (0) is what the Initialize methods set, and
    ''' CLS_M71_SeibiTnk.FncUpdate inserts a row for every value except Del (-1).
    ''' </summary>
    Public Enum defKousin As Integer
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

    Public Enum defLogFl As Integer
        Add = 0
        UpdBefore = 1
        UpdAfter = 2
        Del = 3
    End Enum

    Public Enum defFindSiyoKbn As Integer
        All = -1
        SiyoOff = 0
        ''' <summary>
        ''' Members without an explicit value continue from the previous one, so SiyoOn is 1 and
        ''' SiyoOnTeisi is 2.
        ''' </summary>
        SiyoOn
        SiyoOnTeisi
    End Enum

    ''' <summary>
    ''' Returns the name of the first entry whose value equals PI_Val exactly, or "" when nothing
    ''' matches or the list is empty.
    ''' </summary>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList),
                                 ByVal PI_Val As String) As String

        For i As Integer = 0 To PI_List.Count - 1

            If PI_List(i).value = PI_Val Then
                Return PI_List(i).nm
            End If

        Next

        Return ""
    End Function

    ''' <summary>
    ''' Compares against CStr(PI_Val), so 7 matches a stored "7" but not "07" or " 7".
    ''' </summary>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList),
                                 ByVal PI_Val As Integer) As String

        For i As Integer = 0 To PI_List.Count - 1

            If PI_List(i).value = CStr(PI_Val) Then
                Return PI_List(i).nm
            End If

        Next

        Return ""
    End Function


    ''' <summary>
    ''' Only the search value is trimmed: " 01 " finds a stored "01", but a stored " 01" is never
    ''' found. Returns -1 when nothing matches.
    ''' </summary>
    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList),
                                 ByVal PI_Val As String) As Integer

        For i As Integer = 0 To PI_List.Count - 1

            If PI_List(i).value = Trim(PI_Val) Then
                Return i
            End If
        Next

        Return -1
    End Function

    Public Function GetValListItem(ByRef PI_List As List(Of gtypValList),
                                 ByVal PI_Val As String) As gtypValList

        For i As Integer = 0 To PI_List.Count - 1

            If PI_List(i).value = PI_Val Then
                Return PI_List(i)
            End If

        Next

        ' With no match the caller gets a new gtypValList whose value and nm are both Nothing.
        Return New gtypValList
    End Function


    'ListからComboで選択されている値を取得
    Public Function GetComboListVal(ByRef PI_List As List(Of gtypValList),
                                    ByVal PI_Combo As GrapeCity.Win.Editors.GcComboBox) As String

        ' SelectedIndex is used as an index into PI_List, so the list must hold the items in the
        ' same order as the combo. No selection (-1) or an index past the end of the list gives
        ' "".
        If PI_Combo Is Nothing Then Return ""

        If PI_Combo.SelectedIndex = -1 Then
            Return ""
        ElseIf PI_Combo.SelectedIndex >= PI_List.Count Then
            Return ""
        End If


        Return PI_List(PI_Combo.SelectedIndex).value
    End Function

    ' Merged for F01 (MDL_F01_Chokuso): 直送先(M34_CHOKUSOSAKI)の項目の桁数と使用区分
    Public Const LEN_CHOKUSO_CD As Integer = 14
    Public Const LEN_KANA_NAME As Integer = 100
    Public Const LEN_NAME1 As Integer = 100
    Public Const LEN_NAME2 As Integer = 100
    Public Const LEN_KEISYO_NAME As Integer = 4
    Public Const LEN_CHOKUSO_RM As Integer = 20
    Public Const LEN_POST_NO As Integer = 8
    Public Const LEN_ADR As Integer = 100
    Public Const LEN_TELNO As Integer = 15
    Public Const LEN_FAXNO As Integer = 15
    Public Const LEN_MAIL As Integer = 50
    Public Const LEN_URL As Integer = 50
    Public Const LEN_BIKOU As Integer = 40
    Public Const DEF_SIYO_KBN_HUKATUYOU As Integer = 0     '使用しない
    Public Const DEF_SIYO_KBN_HATUSIN As Integer = 1       '使用する
End Module
