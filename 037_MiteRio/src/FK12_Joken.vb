Imports System.Data.SqlClient

''' <summary>
''' 明細表の保存条件(C15_UNYO)を扱う共通処理。
''' 利用者が保存した条件は、会社・プログラムID(FK01.gstrPgID)・担当者CD空白の行に
''' "Joken<番号>_<項目>" のキーで置かれ、"Joken<番号>_JokenNm" がその条件名を持つ。
''' 前回選択した条件名は担当者ごとに "ZenkaiJokenNm" のキーで置かれる。
''' 戻り値は 0:正常、15:該当なし、負:エラー(PO_ErrMsgに理由)。
''' </summary>
Public Module FK12_Joken

    ''' <summary>
    ''' Prefix of every saved-condition key; keys take the form prefix, number, underscore, item, so
    ''' condition 3 uses keys starting "Joken3_".
    ''' </summary>
    Private Const C_KEY_HEAD As String = "Joken"
    ''' <summary>
    ''' Suffix of the key that holds a condition's name, so "Joken3_JokenNm" holds the name of
    ''' condition 3.
    ''' </summary>
    Private Const C_KEY_JOKENNM As String = "_JokenNm"
    ''' <summary>
    ''' Key for the last chosen name; ReadZenkaiNm reads it under the operator's code, not under the
    ''' blank operator code used for saved conditions.
    ''' </summary>
    Private Const C_KEY_ZENKAI As String = "ZenkaiJokenNm"

    ''' <summary>条件名が既定の条件(プログラムが持つ条件)かどうか</summary>
    Public Function CheckIsDefaultJoken(ByVal PI_JokenNm As String, ByVal PI_DefaultJoken As List(Of String)) As Boolean
        ' A missing list means no default conditions, so the answer is False for every name.
        If PI_DefaultJoken Is Nothing Then Return False
        Return PI_DefaultJoken.Contains(PI_JokenNm)
    End Function

    ''' <summary>保存されている条件名の行(番号と名前)を読む</summary>
    Private Function ReadJokenNmRows(ByRef PO_List As List(Of KeyValuePair(Of Integer, String)), ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        ' A fresh list is made before the query, so the caller gets only this read's rows, and an
        ' empty list on error or when nothing is saved.
        PO_List = New List(Of KeyValuePair(Of Integer, String))
        PO_ErrMsg = ""
        Dim strSQL As String = "SELECT UNYO_KEY, UNYO_VAL FROM C15_UNYO " &
                               "WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = @PG_ID AND TAN_CD = '' AND UNYO_KEY LIKE 'Joken%' " &
                               "ORDER BY UNYO_KEY"
        Dim ret As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(strSQL, ds, "",
                New SqlParameter() {New SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), New SqlParameter("@PG_ID", FK01.gstrPgID)})
        If ret < 0 Then
            PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。"
            Return -255
        End If
        ' Inv is handled as "no saved conditions", which gives 0 with an empty list rather than an
        ' error.
        If ret = Com01Def.Com01Err.Inv Then Return 0
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim strKey As String = CStr(dr("UNYO_KEY"))
            If Not strKey.EndsWith(C_KEY_JOKENNM) Then Continue For
            ' The number is the text between the prefix and the suffix, so "Joken12_JokenNm" gives
            ' "12". The suffix begins with an underscore and cannot overlap the prefix, so the
            ' length is never negative; an empty middle fails TryParse and the row is skipped.
            Dim strNo As String = strKey.Substring(C_KEY_HEAD.Length, strKey.Length - C_KEY_HEAD.Length - C_KEY_JOKENNM.Length)
            Dim intNo As Integer
            If Integer.TryParse(strNo, intNo) Then
                PO_List.Add(New KeyValuePair(Of Integer, String)(intNo, CStr(dr("UNYO_VAL"))))
            End If
        Next
        ' Sorting is by the parsed number because ORDER BY UNYO_KEY compares text and would put
        ' "Joken10_…" before "Joken2_…"; here 2 comes before 10.
        PO_List.Sort(Function(a, b) a.Key.CompareTo(b.Key))
        Return 0
    End Function

    ''' <summary>利用者が保存した条件名の一覧を読む</summary>
    Public Function ReadJokenNm(ByRef PO_JokenNm As List(Of String), ByRef PO_ErrMsg As String) As Integer
        Dim lst As List(Of KeyValuePair(Of Integer, String)) = Nothing
        If PO_JokenNm Is Nothing Then PO_JokenNm = New List(Of String)
        ' The caller's list is emptied first, so on a read error it comes back empty rather than
        ' holding old names.
        PO_JokenNm.Clear()
        If ReadJokenNmRows(lst, PO_ErrMsg) < 0 Then Return -255
        For Each kv As KeyValuePair(Of Integer, String) In lst
            PO_JokenNm.Add(kv.Value)
        Next
        Return 0
    End Function

    ''' <summary>条件名の番号を得る(0:あり、15:その名前の条件はない)</summary>
    Public Function GetJokenNo(ByVal PI_JokenNm As String, ByRef PO_JokenNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim lst As List(Of KeyValuePair(Of Integer, String)) = Nothing
        If ReadJokenNmRows(lst, PO_ErrMsg) < 0 Then Return -255
        For Each kv As KeyValuePair(Of Integer, String) In lst
            ' Rows are searched in number order, so when two conditions share a name the lowest
            ' number wins.
            If kv.Value = PI_JokenNm Then
                PO_JokenNo = kv.Key
                Return 0
            End If
        Next
        ' On 15, PO_JokenNo keeps whatever value the caller passed.
        Return 15
    End Function

    ''' <summary>まだ使われていない条件番号を得る</summary>
    Public Function GetNewJokenNo(ByRef PO_JokenNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim lst As List(Of KeyValuePair(Of Integer, String)) = Nothing
        If ReadJokenNmRows(lst, PO_ErrMsg) < 0 Then Return -255
        Dim intMax As Integer = 0
        For Each kv As KeyValuePair(Of Integer, String) In lst
            If kv.Key > intMax Then intMax = kv.Key
        Next
        ' The number is one above the highest in use, so gaps are not reused: with 1 and 3 saved
        ' the result is 4, and with none saved it is 1.
        PO_JokenNo = intMax + 1
        Return 0
    End Function

    ''' <summary>キーが PI_KeyBase で始まる保存条件の行を読む(15:なし)</summary>
    Public Function ReadUserJoken(ByVal PI_KeyBase As String, ByRef PO_Ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        If PO_Ds Is Nothing Then PO_Ds = New DataSet
        Dim strSQL As String = "SELECT UNYO_KEY, KEY_NM, UNYO_VAL, BIKOU_1, BIKOU_2, BIKOU_3 FROM C15_UNYO " &
                               "WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = @PG_ID AND TAN_CD = '' AND UNYO_KEY LIKE @KEY " &
                               "ORDER BY UNYO_KEY"
        Dim ret As Com01Def.Com01Err = FK01.gcnnMain.ExecuteAdapter(strSQL, PO_Ds, "",
                New SqlParameter() {New SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), New SqlParameter("@PG_ID", FK01.gstrPgID),
                                    New SqlParameter("@KEY", PI_KeyBase & "%")})
        If ret < 0 Then
            PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。"
            Return -255
        End If
        If ret = Com01Def.Com01Err.Inv Then Return 15
        ' LIKE の "_" は任意の1文字なので、"Joken1_" は "Joken10" 等の行も拾う。前方一致で絞る。
        Dim dt As DataTable = PO_Ds.Tables(0)
        For i As Integer = dt.Rows.Count - 1 To 0 Step -1
            If Not CStr(dt.Rows(i)("UNYO_KEY")).StartsWith(PI_KeyBase) Then dt.Rows.RemoveAt(i)
        Next
        dt.AcceptChanges()
        ' This also returns 15 when every row was filtered out, e.g. base "Joken1_" with only
        ' "Joken10…" rows saved.
        If dt.Rows.Count = 0 Then Return 15
        Return 0
    End Function

    ''' <summary>条件名の保存条件を削除する</summary>
    Public Function DeleteJokenFromDB(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim intNo As Integer
        Dim ret As Integer = GetJokenNo(PI_JokenNm, intNo, PO_ErrMsg)
        If ret < 0 Then Return -255
        ' An unknown name leaves nothing to delete, and that counts as success.
        If ret = 15 Then Return 0
        Dim ds As DataSet = Nothing
        ' The base keeps the trailing underscore, so number 3 gives "Joken3_". That deletes the
        ' name row "Joken3_JokenNm" with the item rows and leaves rows of condition 30 alone.
        ret = ReadUserJoken(C_KEY_HEAD & intNo & "_", ds, PO_ErrMsg)
        If ret < 0 Then Return -255
        If ret = 15 Then Return 0
        For Each dr As DataRow In ds.Tables(0).Rows
            If FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = @PG_ID AND TAN_CD = '' AND UNYO_KEY = @KEY", 0,
                    New SqlParameter() {New SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), New SqlParameter("@PG_ID", FK01.gstrPgID),
                                        New SqlParameter("@KEY", CStr(dr("UNYO_KEY")))}) < 0 Then
                PO_ErrMsg = "条件の削除に失敗しました。"
                Return -255
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' 担当者が前回選択した条件名を読む。記録がないときは PI_DefaultNm。
    ''' </summary>
    Public Function ReadZenkaiNm(ByRef PO_JokenNm As String, ByVal PI_DefaultNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim strVal As String = ""
        ' The default is set first, so the caller gets it on error, on 15, and when the stored
        ' value is empty.
        PO_JokenNm = PI_DefaultNm
        Dim ret As Integer = FK01.FK01_GetUnyoInfoOne(FK01.gstrPgID, FK01.gstrInpMan, C_KEY_ZENKAI, strVal, PO_ErrMsg)
        If ret < 0 Then Return -255
        If ret = 0 AndAlso strVal <> "" Then PO_JokenNm = strVal
        Return 0
    End Function

End Module
