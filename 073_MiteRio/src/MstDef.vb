' Holds shared master-maintenance definitions: update and log flags, list output options, the
' column layout for master lists, error and classification records, and the gtypValList value/name
' pairs. The lookups map a stored value to its display name, list index or whole entry, and map a
' combo box's selected position back to a value. Each lookup scans the list from the start and
' stops at the first matching value.
Option Explicit On
Option Strict On

Public Module MstDef
    ''' <summary>
    ''' The numbering differs from defLogFl, where Add is 0 and Del is 3, so a flag must not be
    ''' converted between the two by its number.
    ''' </summary>
    Public Enum defKousin
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum
    Public Enum defFindSiyoKbn
        All = -1
        SiyoOff = 0
        SiyoOn = 1
        SiyoOnTeisi = 2
    End Enum
    Public Enum defMstOutListType
        Excel = 0
        Text = 1
    End Enum
    Public Enum defLogFl
        Add = 0
        UpdBefore = 1
        UpdAfter = 2
        Del = 3
    End Enum
    Public Enum defMstListExcelFormat
        xlGeneral = 1
        xlText = 2
    End Enum
    ''' <summary>
    ''' One choice in a code list: value is what gets stored and compared, nm is the text shown for
    ''' it.
    ''' </summary>
    Public Structure gtypValList
        Dim value As String
        Dim nm As String
    End Structure
    ''' <summary>
    ''' Describes one column of a master list: its display label, source table column, Excel cell
    ''' format, decimal places and format string, plus whether it is checked.
    ''' </summary>
    Public Structure gtypMstListKoumoku
        Dim JpnColNm As String '項目名称
        Dim SqlColNm As String 'テーブルカラム名
        Dim XlsDataType As defMstListExcelFormat
        Dim SyosuKeta As Integer '小数点位数
        Dim FormatStr As String
        Dim [checked] As Boolean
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
    ''' Uses an exact comparison with no trimming, so "A " does not match "A". If no entry matches,
    ''' returns "", which looks the same as an entry whose nm is empty.
    ''' </summary>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As String
        For ii As Integer = 0 To PI_List.Count - 1
            If PI_List(ii).value = PI_Val Then
                Return PI_List(ii).nm
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Converts the number with CStr before comparing, so 5 matches "5" but not "05" or " 5".
    ''' </summary>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As Integer) As String
        For ii As Integer = 0 To PI_List.Count - 1
            If PI_List(ii).value = CStr(PI_Val) Then
                Return PI_List(ii).nm
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Only the searched value is trimmed, not the list values: " 3 " finds an entry "3", but an
    ''' entry stored as "3 " is never found. Returns -1 when nothing matches.
    ''' </summary>
    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As Integer
        For ii As Integer = 0 To PI_List.Count - 1
            If PI_List(ii).value = Trim(PI_Val) Then
                Return ii
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' On no match this returns a default gtypValList whose value and nm are both Nothing, not
    ''' empty strings.
    ''' </summary>
    Public Function GetValListItem(ByRef PI_List As List(Of gtypValList), ByVal PI_Val As String) As gtypValList
        For ii As Integer = 0 To PI_List.Count - 1
            If PI_List(ii).value = PI_Val Then
                Return CType(PI_List(ii), gtypValList)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Assumes the combo items were filled in the same order as PI_List, because the selected index
    ''' is used directly as the list position.
    ''' </summary>
    Public Function GetComboListVal(ByRef PI_List As List(Of gtypValList), ByVal PI_Combo As GrapeCity.Win.Editors.GcComboBox) As String
        If PI_Combo Is Nothing Then
            Return ""
        End If
        If PI_Combo.SelectedIndex = -1 Then
            Return ""
        End If
        ' Guards against a combo holding more items than the list, for example selected index 4
        ' with 3 entries, by returning "" instead of indexing past the end.
        If PI_Combo.SelectedIndex >= PI_List.Count Then
            Return ""
        End If
        Return PI_List(PI_Combo.SelectedIndex).value
    End Function
    '--------------------------------------------------------------------------------
    '機能：マスターエラーチェック有ブック
    '--------------------------------------------------------------------------------
    Public Structure gtypMstErrCheck
        Dim Koumoku As String
        Dim ErrMsg As String
        ''' <summary>
        ''' Being a Structure method, SetValue called on an element read out of a List changes only
        ''' that copy, not the item stored in the list.
        ''' </summary>
        Public Sub SetValue(ByVal PI_Koumoku As String, PI_ErrMsg As String)
            Me.Koumoku = PI_Koumoku
            Me.ErrMsg = PI_ErrMsg
        End Sub
    End Structure
    ''' <summary>
    ''' Same bookkeeping fields as the other master rows: an initialized record has CNTER -1 and
    ''' KousinSiji Skip.
    ''' </summary>
    Public Structure gtypBnr
        Dim KBN As String
        Dim CD As String
        Dim NM As String
        Dim TRK_YMD As String  '@登録日付
        Dim MNT_YMD As String  '@更新日付
        Dim INPMAN As String  '@入力者
        Dim INPMAN_RM As String  '@入力者
        Dim CNTER As Integer  '@カウンター
        Dim KousinSiji As defKousin '未処理=0:追加=1:更新=2:削除=-1
        ' 初期値設定
        Public Sub Initialize()
            Me.KBN = ""
            Me.CD = ""
            Me.NM = ""
            Me.TRK_YMD = ""    '@レコード追加時の初期値
            Me.MNT_YMD = ""    '@レコード追加時の初期値
            Me.INPMAN = ""    '@レコード追加時の初期値
            Me.INPMAN_RM = ""    '@レコード追加時の初期値
            Me.CNTER = -1    '@レコード追加時の初期値
            Me.KousinSiji = defKousin.Skip
        End Sub
    End Structure
End Module
