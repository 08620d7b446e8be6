' Fills Ctl_GcColorCombo controls from database tables, finds items in them and lists installed
' printers. Most functions follow one pattern. They clear every combo passed in, optionally add a
' blank first entry, and run a SELECT through gcnnMain.ExecuteAdapter; all but FK04_SetCombo_Nengo
' filter on KAISYA_CD = gstrKaiCd. They then add each row as a text/tag pair and select index 0,
' returning 0 on success, 15 when the adapter reports Com01Err.Inv, and -255 on a failed read or
' exception, with the reason in PO_ErrMsg. FK04_SetCombo_KanriNo and FK04_SetCombo_SeibiBnrNm bind
' a multi-column DataTable as DataSource instead, keep it in a module field that a later call with
' a blank key clears, and report errors in a message box.
Option Explicit On
Option Infer Off
Imports System.Text
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors
Module FK04

    '-------------------------------------------------------------------------------
    '　機能：基本情報関連　モジュール
    '　備考：
    '-------------------------------------------------------------------------------
    Private Const C_MODULE_NAME As String = "MDL_FK04"

    ''' <summary>
    ''' Table last loaded by FK04_SetCombo_KanriNo, keyed on KANRI_NO. It stays Nothing until the
    ''' first successful load. One field serves every combo passed to that sub, so a blank-code call
    ''' clears the rows of whichever table was loaded last, even if another combo is still bound to
    ''' it.
    ''' </summary>
    Private m_dtTanpin As DataTable

    ''' <summary>
    ''' Table last loaded by FK04_SetCombo_SeibiBnrNm, keyed on SEIBI_NM and holding already
    ''' formatted price strings. As with m_dtTanpin, a single field is shared by every combo, and a
    ''' blank-code call clears whatever table it currently references.
    ''' </summary>
    Private m_dtSeibiTnk As DataTable


    '-------------------------------------------------------------------------------
    '　機能：単位マスタの内容をコンボボックスへ設定
    '　引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　　：PO_ErrMsg    - (OUTPUT) エラーメッセージ
    '　　　：PO_CboBox()  - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '　戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_Tani(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer

        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        ' -255 remains the result when the read fails or an exception is caught. Only the Inv
        ' branch (15) and the full success path (0) overwrite it.
        Dim intRtn As Int32 = -255

        Try
            ' Reset first so callers can test for an empty message. On the Inv branch of this
            ' function it stays empty even though 15 is returned.
            PO_ErrMsg = ""
            '値設定
            intCboCnt = UBound(PO_CboBox)
            ' An empty ParamArray gives UBound -1, so this loop and the fill loop are both skipped
            ' and no control is touched.
            For intKen = 0 To intCboCnt
                ' Every argument must be a Ctl_GcColorCombo. Any other object throws
                ' InvalidCastException, and the Catch then returns -255 after earlier combos in
                ' the list have already been cleared.
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                ' Clearing happens before the query. On any failure the combos are therefore left
                ' empty, or holding only the blank entry when PI_FirstBlank is True.
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " A.TANI_CD, A.TANI_NM "
            strSQL &= "FROM"
            strSQL &= " M21_TANI AS A "
            strSQL &= "WHERE"
            ' Only rows of the company in gstrKaiCd are read, and ordering by TANI_CD fixes the
            ' order of the list entries.
            strSQL &= " A.KAISYA_CD = '" & gstrKaiCd & "' "
            strSQL &= "ORDER BY"
            strSQL &= " A.TANI_CD"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            ' ExecuteAdapter fills dsTmp and returns a Com01Err status. Negative values are
            ' treated as a failed read, and Com01Err.Inv as the case with no rows.
            If utyErr < 0 Then
                PO_ErrMsg = "単位マスタの読み込みに失敗しました。"
                ' Exit Try jumps to Finally, so intRtn keeps -255 and only PO_ErrMsg tells the
                ' caller why.
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' 15 separates "nothing registered" from a read failure. The combos keep only what
                ' the clearing loop left.
                intRtn = 15
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' The name becomes the visible text and the code becomes the tag, both
                    ' trimmed. FK04_GetComboSelectIndex matches on this tag by default.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("TANI_NM").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("TANI_CD").ToString.Trim)
                Next
                ' Index 0 is the blank entry when PI_FirstBlank is True; otherwise it is the first
                ' row by TANI_CD.
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            ' StackTrace(0).GetFrame(0) is this function's own frame, so the message ends with its
            ' declaring type and method name after the exception text.
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                ' Disposal errors are swallowed so they cannot replace the result or message
                ' already set.
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

    '-------------------------------------------------------------------------------
    '　機能：伝区マスタの内容をコンボボックスへ設定
    '　引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　　：PI_SiyoKbnCond- (INPUT)  ON=社内使用区分がOFFの時は表示しない。OFF=社内使用区分がONの時は表示しない。
    '　　　：PO_ErrMsg    - (OUTPUT) エラーメッセージ
    '　　　：PO_CboBox()  - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '　戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_Denku(ByVal PI_FirstBlank As Boolean, ByVal PI_SiyoKbnCond As String, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer
        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " A.DENKU_CD, A.DENKU_RM "
            strSQL &= "FROM"
            strSQL &= " C06_DENKU AS A "
            strSQL &= "WHERE"
            ' Only "ON" and "OFF" add a SIYO_KBN filter. Any other value, including an empty
            ' string, lists rows whatever their SIYO_KBN.
            If PI_SiyoKbnCond = "ON" Then
                ' Each optional condition ends in AND so the mandatory KAISYA_CD condition closes
                ' the clause. With "ON" the text reads WHERE A.SIYO_KBN = 1 AND A.KAISYA_CD =
                ' '...'.
                strSQL &= " A.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = "OFF" Then
                strSQL &= " A.SIYO_KBN = 0 AND"
            End If
            strSQL &= " A.KAISYA_CD = '" & gstrKaiCd & "' "
            strSQL &= "ORDER BY"
            ' Entries are ordered by DENKU_CD, so with no blank entry the lowest code is the one
            ' selected at index 0.
            strSQL &= " A.DENKU_CD"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "伝区マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' Unlike FK04_SetCombo_Tani, this branch also fills PO_ErrMsg, so result 15
                ' arrives with a readable message.
                intRtn = 15
                PO_ErrMsg = "伝区マスタにデータが登録されていません。"
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' DENKU_RM is shown and DENKU_CD becomes the tag used for lookups.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("DENKU_RM").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("DENKU_CD").ToString.Trim)
                Next
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

#Region "FK04_SetCombo_Denku_2"

    '-------------------------------------------------------------------------------
    '機能：伝票分岐の内容で伝区コンボをセット　（FK04_SetCombo_Denkuの伝票分岐限定版)
    '引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　：PI_DenBnrCd　 - (INPUT)  伝票分岐コード
    '　　：PI_SiyoKbnCond- (INPUT)  ON=社内使用区分がOFFの時は表示しない。OFF=社内使用区分がONの時は表示しない。
    '　　：PO_ErrMsg　 - (OUTPUT) エラーメッセージ
    '　　：PO_CboBox()　 - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '戻値：0=正常終了　0以外=異常終了
    '備考：
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_Denku_2(ByVal PI_FirstBlank As Boolean, ByVal PI_DenBnrCd As String, ByVal PI_SiyoKbnCond As String, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer

        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " A.DENKU_CD, A.DENKU_RM "
            strSQL &= "FROM"
            strSQL &= " C06_DENKU AS A "
            strSQL &= "WHERE"
            ' A blank or all-space branch code adds no DEN_BNR_CD condition, and Trim turns
            ' Nothing into an empty string. The query then equals FK04_SetCombo_Denku's.
            If Trim(PI_DenBnrCd) <> "" Then
                ' Single quotes are doubled so the value stays one SQL string literal. The
                ' untrimmed value is compared, so surrounding spaces take part in the match. With
                ' "OFF" as well the clause reads WHERE A.DEN_BNR_CD = '...' AND A.SIYO_KBN = 0 AND
                ' A.KAISYA_CD = '...'.
                strSQL &= " A.DEN_BNR_CD = '" & Replace(PI_DenBnrCd, "'", "''") & "' AND"
            End If
            If PI_SiyoKbnCond = "ON" Then
                strSQL &= " A.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = "OFF" Then
                strSQL &= " A.SIYO_KBN = 0 AND"
            End If
            strSQL &= " A.KAISYA_CD = '" & gstrKaiCd & "' "
            strSQL &= "ORDER BY"
            strSQL &= " A.DENKU_CD"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "伝区マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' A branch code with no matching rows lands here too, because the filtered query
                ' then returns nothing.
                intRtn = 15
                PO_ErrMsg = "伝区マスタにデータが登録されていません。"
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' Filling is identical to FK04_SetCombo_Denku, so callers can switch between
                    ' the two without changing how they read the tags.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("DENKU_RM").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("DENKU_CD").ToString.Trim)
                Next
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function
#End Region

    '-------------------------------------------------------------------------------
    '　機能：事業所マスタの内容をコンボボックスへ設定
    '　引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　　：PO_ErrMsg    - (OUTPUT) エラーメッセージ
    '　　　：PO_CboBox()  - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '　戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_Jigyou(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer
        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " A.JIGYOU_CD, A.JIGYOU_RM "
            strSQL &= "FROM"
            strSQL &= " M20_JIGYOUSYO AS A "
            strSQL &= "WHERE"
            ' Office rows are limited to the current company and ordered by JIGYOU_CD.
            strSQL &= " A.KAISYA_CD = '" & gstrKaiCd & "' "
            strSQL &= "ORDER BY"
            strSQL &= " A.JIGYOU_CD"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "事業所マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' As in the other masters with a message, 15 plus PO_ErrMsg tells the caller that
                ' no office rows exist for this company.
                intRtn = 15
                PO_ErrMsg = "事業所マスタにデータが登録されていません。"
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' JIGYOU_RM is the visible text and JIGYOU_CD the tag.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("JIGYOU_RM").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("JIGYOU_CD").ToString.Trim)
                Next
                ' Each combo in the ParamArray is given the same list and the same initial
                ' selection.
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

    '-------------------------------------------------------------------------------
    '　機能：商品種別マスタの内容をコンボボックスへ設定
    '　引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　　：PO_ErrMsg    - (OUTPUT) エラーメッセージ
    '　　　：PO_CboBox()  - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '　戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_HinSyu(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer
        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " A.HIN_SYU_CD, A.HIN_SYU_RM "
            strSQL &= "FROM"
            strSQL &= " M62_HIN_SYU AS A "
            strSQL &= "WHERE"
            ' The literal 1 is concatenated as text, giving A.SIYO_KBN = 1 AND.
            ' FK04_SetCombo_HinSyu_IncludeSiyoOff runs the same query without this line.
            strSQL &= " A.SIYO_KBN = " & 1 & " AND "
            strSQL &= " A.KAISYA_CD = '" & gstrKaiCd & "' "
            ' Ordering is by JUNJO rather than by the code, so the list follows the master's own
            ' ordering column.
            strSQL &= "ORDER BY A.JUNJO"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "商品種別マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' With the SIYO_KBN filter, 15 can also mean that rows exist but none have
                ' SIYO_KBN 1.
                intRtn = 15
                PO_ErrMsg = "商品種別マスタにデータが登録されていません。"
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' HIN_SYU_RM is shown and HIN_SYU_CD becomes the tag.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("HIN_SYU_RM").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("HIN_SYU_CD").ToString.Trim)
                Next
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

#Region "FK04_SetCombo_HinSyu_IncludeSiyoOff"

    '-------------------------------------------------------------------------------
    '機能：FK04_SetCombo_HinSyuは社内使用区分がONのものに限られるため、
    '社内使用区分に関係なく抽出します。
    '引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '：PO_ErrMsg　 - (OUTPUT) エラーメッセージ
    '：PO_CboBox()　 - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_HinSyu_IncludeSiyoOff(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer
        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定 
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " A.HIN_SYU_CD, A.HIN_SYU_RM "
            strSQL &= "FROM"
            strSQL &= " M62_HIN_SYU AS A "
            strSQL &= "WHERE"
            ' Without a SIYO_KBN condition, every row of the company's M62_HIN_SYU is listed, in
            ' the same JUNJO order as FK04_SetCombo_HinSyu.
            strSQL &= " A.KAISYA_CD = '" & gstrKaiCd & "' "
            strSQL &= "ORDER BY A.JUNJO"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "商品種別マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' Here 15 means the company has no rows in M62_HIN_SYU at all.
                intRtn = 15
                PO_ErrMsg = "商品種別マスタにデータが登録されていません。"
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' Entries are built the same way as in FK04_SetCombo_HinSyu, so tags from
                    ' either list are interchangeable.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("HIN_SYU_RM").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("HIN_SYU_CD").ToString.Trim)
                Next
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

#End Region

    '-------------------------------------------------------------------------------
    '　機能：配達返却区分マスタの内容をコンボボックスへ設定
    '　引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　　：PI_HaihenFl - (INPUT)  配達返却フラグ（FKDef.genmHaihenFl）
    '　　　：PO_ErrMsg    - (OUTPUT) エラーメッセージ
    '　　　：PO_CboBox()  - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '　戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_Haihen(ByVal PI_FirstBlank As Boolean, ByVal PI_HaihenFl As FKDef.genmHaihenFl, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer
        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= " A.HAIHEN_CD, A.HAIHEN_NM "
            strSQL &= "FROM "
            strSQL &= " M37_HAIHEN AS A "
            strSQL &= "WHERE "
            ' Only rows with SIYO_KBN 1 are offered.
            strSQL &= " A.SIYO_KBN = 1 AND "
            ' The passed FKDef.genmHaihenFl value is concatenated straight into the SQL text and
            ' compared with HAIHEN_FL, so each call lists one flag's rows only.
            strSQL &= " A.HAIHEN_FL = " & PI_HaihenFl & " AND "
            strSQL &= " A.KAISYA_CD = '" & gstrKaiCd & "' "
            strSQL &= "ORDER BY A.HAIHEN_CD "

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "配達返却区分マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' No rows for the requested HAIHEN_FL also ends here, even if rows exist for the
                ' other flag values.
                intRtn = 15
                PO_ErrMsg = "配達返却区分マスタにデータが登録されていません。"
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' HAIHEN_NM is shown and HAIHEN_CD becomes the tag.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("HAIHEN_NM").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("HAIHEN_CD").ToString.Trim)
                Next
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

    '-------------------------------------------------------------------------------
    '　機能：年号マスタの内容をコンボボックスへ設定
    '　引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　　：PO_ErrMsg    - (OUTPUT) エラーメッセージ
    '　　　：PO_CboBox()  - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '　戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_Nengo(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer

        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定 
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " A.NENGO "
            strSQL &= "FROM"
            ' This query has no KAISYA_CD condition, so the whole table is read regardless of
            ' gstrKaiCd.
            strSQL &= " C21_NENGO AS A "
            strSQL &= "ORDER BY"
            ' Descending START_YMD puts the row with the latest START_YMD first, so index 0
            ' selects it when no blank entry is requested.
            strSQL &= " A.START_YMD DESC"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "年号マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                intRtn = 15
                PO_ErrMsg = "年号マスタにデータが登録されていません。"
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' NENGO serves as both text and tag, so a tag lookup and a text lookup in
                    ' FK04_GetComboSelectIndex find the same item.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("NENGO").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("NENGO").ToString.Trim)
                Next
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

    '-------------------------------------------------------------------------------
    '　機能：コンボボックスのActiveIndexをTagの値を基に取得する
    '　引数：PO_CboBox   - (　I/O) 設定対象複写元コンボボックス名
    '　　　：PI_Value    - ( INPUT) 対象名称
    '　　　：PI_SelectOn - ( INPUT) 選択フラグ＝データあれば必ず１つ選択状態にする
    '　　　：PI_DefaultIndex - ( INPUT) Optional Default="-1"
    '　　　：PI_TagOrText - ( INPUT) Optional Default="0"
    '　　　：[0=Tag, 1=Text] 該当データを検索する為の条件とするプロパティーを指定する
    '　戻値：アクティブインデックス
    '-------------------------------------------------------------------------------
    Public Function FK04_GetComboSelectIndex(ByRef PO_CboBox As Object, ByVal PI_Value As String, ByVal PI_SelectOn As Boolean, Optional ByVal PI_DefaultIndex As Integer = -1, Optional ByVal PI_TagOrText As Integer = 0) As Integer
        Dim i As Integer
        Dim cboTgt As Ctl_GcColorCombo
        Dim errMsg As String = ""
        ' Starting from PI_DefaultIndex means that value comes back when nothing matches or the
        ' combo is Nothing.
        Dim intRtn As Integer = PI_DefaultIndex

        Try
            ' A Nothing combo only produces a message box from Finally; the return value is then
            ' PI_DefaultIndex.
            If PO_CboBox Is Nothing Then
                errMsg = "対象のコンボボックスがNothingです"
                Exit Try
            End If

            cboTgt = CType(PO_CboBox, Ctl_GcColorCombo)

            For i = 0 To cboTgt.Items.Count - 1
                ' 0 compares tags; any other value, not only 1, compares Text.
                If PI_TagOrText = 0 Then
                    ' OrElse tests for a Nothing tag before ToString is called. Both sides are
                    ' trimmed, so a tag "01 " matches a value " 01".
                    If cboTgt.Items(i).Tag Is Nothing OrElse
                            cboTgt.Items(i).Tag.ToString.Trim <> PI_Value.Trim Then
                        '検索対象にしている値と違っていればコンティニュー
                        Continue For
                    End If
                    ' The first match wins and later items with the same tag are ignored.
                    intRtn = i
                    Exit For
                Else
                    ' Text mode also trims both sides and skips items whose Text is Nothing.
                    If Not cboTgt.Items(i).Text Is Nothing AndAlso
                            cboTgt.Items(i).Text.Trim = PI_Value.Trim Then
                        intRtn = i
                        Exit For
                    End If
                End If
            Next

            ' With PI_SelectOn False the control's selection is left alone and only the index is
            ' returned.
            If PI_SelectOn = True Then
                If cboTgt.Items.Count > 0 Then
                    ' A found index is always below Count, and so is the default -1. For example,
                    ' default -1 with no match and three items gives 3 > -1, so the selection is
                    ' cleared to -1.
                    If cboTgt.Items.Count > intRtn Then
                        cboTgt.SelectedIndex = intRtn
                    Else
                        ' This branch runs only when nothing matched and PI_DefaultIndex is at or
                        ' beyond Count. For example, default 5 with three items selects and
                        ' returns 0.
                        cboTgt.SelectedIndex = 0
                        intRtn = 0
                    End If
                Else
                    ' An empty combo always ends with no selection and a result of -1, whatever
                    ' the default.
                    cboTgt.SelectedIndex = -1
                    intRtn = -1
                End If
            End If

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            ' A Nothing PI_Value, for example, raises an exception here once an item is compared;
            ' the default index is still returned.
            errMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            If errMsg <> "" Then
                ' Errors go to a message box titled with C_MODULE_NAME rather than an out
                ' parameter, so callers only see the returned index.
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    '-------------------------------------------------------------------------------
    '　機能：口座マスタの内容をコンボボックスへ設定
    '　引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　　：PO_ErrMsg    - (OUTPUT) エラーメッセージ
    '　　　：PO_CboBox()  - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '　戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_Koza(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer
        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " A.KOZA_CD, A.KOZA_NM "
            strSQL &= "FROM"
            strSQL &= " M24_KOZA AS A "
            strSQL &= "WHERE"
            ' Account rows are limited to the current company and ordered by KOZA_CD.
            strSQL &= " A.KAISYA_CD = '" & gstrKaiCd & "' "
            strSQL &= "ORDER BY"
            strSQL &= " A.KOZA_CD"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "口座マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' As in FK04_SetCombo_Tani, 15 is returned with PO_ErrMsg left empty.
                intRtn = 15
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' KOZA_NM is shown and KOZA_CD becomes the tag.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("KOZA_NM").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("KOZA_CD").ToString.Trim)

                Next
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

    '-------------------------------------------------------------------------------
    '　機能：敬称マスタの内容をコンボボックスへ設定
    '　引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　　：PO_ErrMsg    - (OUTPUT) エラーメッセージ
    '　　　：PO_CboBox()  - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '　戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_Keisyo(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer
        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " A.KEISYO_CD, A.KEISYO_NM "
            strSQL &= "FROM"
            strSQL &= " M22_KEISYO AS A "
            strSQL &= "WHERE"
            ' Rows are limited to the current company and ordered by KEISYO_CD.
            strSQL &= " A.KAISYA_CD = '" & gstrKaiCd & "' "
            strSQL &= "ORDER BY"
            strSQL &= " A.KEISYO_CD"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "敬称マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' 15 is returned with PO_ErrMsg still empty, so callers must check the result code
                ' rather than the message.
                intRtn = 15
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' KEISYO_NM is shown and KEISYO_CD becomes the tag.
                    cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("KEISYO_NM").ToString.Trim, dsTmp.Tables(0).Rows(i).Item("KEISYO_CD").ToString.Trim)
                Next
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

    '-------------------------------------------------------------------------------
    '　機能：入金グループ区分をコンボボックスへ設定
    '　引数：PI_FirstBlank - (INPUT)  True=先頭に空欄挿入
    '　　　：PO_ErrMsg    - (OUTPUT) エラーメッセージ
    '　　　：PO_CboBox()  - (OUTPUT) 取得データを設定するコントロール（コンボボックス）
    '　戻値：0=正常終了　0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FK04_SetCombo_NyukinGrp(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox() As Object) As Integer
        Dim strSQL      As String
        Dim intKen      As Integer
        Dim dsTmp       As DataSet = Nothing
        Dim i           As Integer
        Dim cboTmp      As Ctl_GcColorCombo
        Dim intCboCnt   As Integer
        Dim utyErr      As Com01Def.Com01Err

        Dim intRtn As Int32 = -255

        Try
            PO_ErrMsg = ""
            '値設定
            intCboCnt = UBound(PO_CboBox)
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                cboTmp.Items.Clear()
                If PI_FirstBlank = True Then cboTmp.AddList("", "")
            Next

            strSQL = ""
            strSQL &= "SELECT"
            ' DISTINCT collapses M32_TOKSK rows to one row per NYUKIN_GRP_KBN value, so the list
            ' is built from the values in use rather than from a separate master.
            strSQL &= " DISTINCT NYUKIN_GRP_KBN "
            strSQL &= "FROM"
            strSQL &= " M32_TOKSK "
            strSQL &= "WHERE"
            strSQL &= " KAISYA_CD = '" & gstrKaiCd & "' "
            strSQL &= "ORDER BY"
            strSQL &= " NYUKIN_GRP_KBN"

            dsTmp = New DataSet()

            '抽出処理実行
            utyErr = gcnnMain.ExecuteAdapter(strSQL, dsTmp, "")

            If utyErr < 0 Then
                PO_ErrMsg = "入金ｸﾞﾙｰﾌﾟの取得に失敗しました。"
                Exit Try
            End If

            '該当マスタなし
            If utyErr = Com01Def.Com01Err.Inv Then
                ' 15 means the company has no M32_TOKSK rows; PO_ErrMsg stays empty.
                intRtn = 15
                Exit Try
            End If

            '値設定
            For intKen = 0 To intCboCnt
                cboTmp = CType(PO_CboBox(intKen), Ctl_GcColorCombo)
                For i = 0 To dsTmp.Tables(0).Rows.Count - 1
                    ' Blank values, and NULLs, which ToString turns into an empty string, are
                    ' skipped. The only empty item is then the optional blank entry.
                    If dsTmp.Tables(0).Rows(i).Item("NYUKIN_GRP_KBN").ToString.Trim <> "" Then
                        ' The value serves as both text and tag, because no separate name column
                        ' exists.
                        cboTmp.AddList(dsTmp.Tables(0).Rows(i).Item("NYUKIN_GRP_KBN").ToString.Trim,
                                       dsTmp.Tables(0).Rows(i).Item("NYUKIN_GRP_KBN").ToString.Trim)
                    End If
                Next
                ' Index 0 is the blank entry if requested, otherwise the lowest group value in
                ' ORDER BY order.
                CType(PO_CboBox(intKen), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRtn = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Try
                If dsTmp IsNot Nothing Then dsTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

    '-------------------------------------------------------------------------------
    '　機能：PCに設定されているプリンター名称を取得する
    '　引数：[OUTPUT]PO_DefaultPrinter - デフォルトプリンター
    '　戻値：プリンタ配列
    '-------------------------------------------------------------------------------
    Public Function FK04_GetPrinter(Optional ByRef PO_DefaultPrinter As String = Nothing) As String()
        Dim errMsg As String = ""
        ' Starting as a zero-length array means an empty array, never Nothing, is returned when no
        ' printer is installed.
        Dim rtnPnt As String() = New String() {}

        Try
            ' InstalledPrinters yields each printer name known to the system.
            For Each Str As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                ' ReDim with an upper bound equal to the current length grows the array by one.
                ' For example, length 2 becomes 3 and the new name goes into index 2.
                ReDim Preserve rtnPnt(rtnPnt.Length)
                rtnPnt(rtnPnt.Length - 1) = Str
            Next

            ' The default printer is looked up only when the caller passes a non-Nothing string
            ' such as "". With the optional default Nothing the lookup is skipped.
            If PO_DefaultPrinter IsNot Nothing Then
                Using prtDoc As New Printing.PrintDocument
                    Try
                        ' A new PrintDocument's PrinterSettings refer to the default printer. A
                        ' failure here is swallowed, leaving PO_DefaultPrinter as passed in.
                        PO_DefaultPrinter = prtDoc.PrinterSettings.PrinterName
                    Catch
                    End Try
                End Using
            End If

            'プリンタードライバがインストールされていません
            If rtnPnt.Length = 0 Then errMsg = "プリンタードライバがインストールされていません"

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            ' Both the no-printer case and exceptions surface as a message box, and the names
            ' gathered so far are still returned.
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtnPnt
    End Function
    '-------------------------------------------------------------------------------
    '　機能：指定商品に紐づく単品管理番号をコンボに設定
    '　引数：[　Input]PI_HinCd - 商品コード
    '　　　：[　I/O  ]PO_ymd - 基準日
    '　　　：[　I/O  ]PO_combo - 設定対象コンボ
    '　戻値：
    '-------------------------------------------------------------------------------
    Public Sub FK04_SetCombo_KanriNo(ByVal PI_HinCd As String, ByRef PO_ymd As String, ByRef PO_combo As Ctl_GcColorCombo, Optional ByRef PO_dtTanpin As DataTable = Nothing)
        Dim errMsg As String = ""
        Dim utyErr As Com01Def.Com01Err

        Try
            Dim sb As New StringBuilder
            Dim ds As DataSet = Nothing

            ' Exit Sub inside Try still runs Finally, but errMsg is empty there, so a Nothing
            ' combo is ignored without a message.
            If PO_combo Is Nothing Then Exit Sub

            ' The current text is kept so the same KANRI_NO can be reselected after the list is
            ' rebuilt.
            Dim oldKanriNo As String = PO_combo.Text

            '検索対象が指定されていない場合
            If PI_HinCd.Trim = "" Then
                '一旦値をクリアして
                If m_dtTanpin IsNot Nothing Then m_dtTanpin.Rows.Clear()
                ' Rebinding the cleared module table empties the list. Before any successful load
                ' the field is Nothing, and Nothing is bound instead.
                PO_combo.DataSource = m_dtTanpin
                '選択解除
                PO_combo.SelectedIndex = -1
                Exit Try
            End If

            sb.Length = 0
            sb.AppendLine("SELECT ")
            sb.AppendLine(" M57.KANRI_NO, ")
            ' When SOUKO_CD_NOW has no match in M50_SOUKO, the code itself is shown in place of a
            ' name.
            sb.AppendLine(" IsNull(M50.SOUKO_NM,M57.SOUKO_CD_NOW) AS SOUKO_NM, ")
            sb.AppendLine(" M57.HIN_CD, ")
            sb.AppendLine(" M57.CAR_SYU_FL, ")
            sb.AppendLine(" M57.CAR_KEI_FL, ")
            sb.AppendLine(" M57.CAR_LISENCE_NO, ")
            sb.AppendLine(" M57.CAR_NAME, ")
            sb.AppendLine(" M57.CAR_COLOR ")
            sb.AppendLine("FROM ")
            sb.AppendLine(" M57_TANPIN AS M57 ")
            ' The company condition sits in the join, so M57 rows without a matching M50 row still
            ' come back through the LEFT JOIN.
            sb.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON M50.SOUKO_CD = M57.SOUKO_CD_NOW AND M50.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("WHERE")
            ' With a blank PO_ymd no date window is applied and every row for the product is
            ' listed.
            If PO_ymd.Trim <> "" Then
                ' Dates are compared as strings. A row is listed when ST_KAZN_YMD is at or before
                ' PO_ymd and JOKYAKU_YMD is empty or later, so a JOKYAKU_YMD equal to PO_ymd
                ' excludes the row.
                sb.AppendLine(" M57.ST_KAZN_YMD <= '" & PO_ymd.Trim.Replace("'", "''") & "' AND ")
                sb.AppendLine(" (M57.JOKYAKU_YMD='' OR (M57.JOKYAKU_YMD <> '' AND M57.JOKYAKU_YMD > '" & PO_ymd.Trim.Replace("'", "''") & "')) AND ")
            End If
            ' The product code is trimmed and its quotes doubled before it goes into the literal.
            ' A Nothing PI_HinCd has already thrown at the earlier Trim and ended in the Catch
            ' message.
            sb.AppendLine(" M57.HIN_CD = '" & PI_HinCd.Trim.Replace("'", "''") & "' AND M57.KAISYA_CD = '" & gstrKaiCd & "'")

            ds = New DataSet

            utyErr = gcnnMain.ExecuteAdapter(sb.ToString, ds, "")

            ' Inv is accepted as well as 0, so a product with no rows still binds the returned
            ' empty table and replaces the old list.
            If utyErr = 0 OrElse utyErr = Com01Def.Com01Err.Inv Then
                ' KANRI_NO as primary key lets Rows.Find look up the saved text below. Duplicate
                ' KANRI_NO values in the result make this assignment throw, which is reported
                ' through the Catch.
                ds.Tables(0).PrimaryKey = New DataColumn() {ds.Tables(0).Columns("KANRI_NO")}
                ' The new table replaces the module field, so the next blank-code call clears this
                ' one.
                m_dtTanpin = ds.Tables(0)
                ' The caller's table reference is updated only if it already held a table. With
                ' the optional default Nothing it stays Nothing.
                If PO_dtTanpin IsNot Nothing Then PO_dtTanpin = m_dtTanpin
                PO_combo.DataSource = m_dtTanpin
                ' Nothing is selected right after binding; the old value is restored further down
                ' when it still exists.
                PO_combo.SelectedIndex = -1
                PO_combo.DropDown.AutoWidth = False
                ' 250 is the sum of the two visible column widths, 150 + 100.
                PO_combo.DropDown.Width = 250

                'ヘッダーの各項目表示
                PO_combo.ListHeaderPane.Visible = True
                ' Automatic column width is turned off so the fixed widths set below take effect.
                PO_combo.ListDefaultColumn.AutoWidth = False

                PO_combo.ListColumns(0).Header.Text = "管理番号"
                PO_combo.ListColumns(0).Width = 150
                PO_combo.ListColumns(1).Header.Text = "現在倉庫"
                PO_combo.ListColumns(1).Width = 100

                '非表示にする項目
                For i As Integer = 2 To 7
                    ' The six fields after KANRI_NO and SOUKO_NM in the SELECT list, HIN_CD
                    ' through CAR_COLOR, stay in the table for callers but are hidden in the list.
                    PO_combo.ListColumns(i).Visible = False
                Next

                If PO_combo.Items.Count > 0 Then
                    '可能なら選択し直す
                    If m_dtTanpin.Rows.Find(oldKanriNo) IsNot Nothing Then
                        ' Text is set back only when the saved KANRI_NO is a key of the new table;
                        ' otherwise the combo is left with no selection.
                        PO_combo.Text = oldKanriNo
                    End If
                End If
            Else
                ' Any other status leaves the previous DataSource in place and only shows this
                ' message.
                errMsg = "単品マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the M71_SEIBI_TANKA rows of one SEIBI_BNR_CD into PO_combo as a multi-column list of
    ''' name, formatted prices and supplier name. It follows the same clear, bind and reselect steps
    ''' as FK04_SetCombo_KanriNo, but is keyed on SEIBI_NM and kept in m_dtSeibiTnk.
    ''' </summary>
    Public Sub FK04_SetCombo_SeibiBnrNm(ByVal PI_SeibiBnrCd As String, ByRef PO_combo As Ctl_GcColorCombo, Optional ByRef PO_dtSeibiTnk As DataTable = Nothing)
        Dim errMsg As String = ""
        Dim utyErr As Com01Def.Com01Err

        Try
            Dim sb As New StringBuilder
            Dim ds As DataSet = Nothing

            If PO_combo Is Nothing Then Exit Sub

            ' The displayed SEIBI_NM is saved so it can be reselected if the rebuilt list still
            ' contains it.
            Dim oldSeibiNm As String = PO_combo.Text

            '検索対象が指定されていない場合
            If PI_SeibiBnrCd.Trim = "" Then
                '一旦値をクリアして
                If m_dtSeibiTnk IsNot Nothing Then m_dtSeibiTnk.Rows.Clear()
                ' A blank code empties the list by rebinding the cleared module table, or Nothing
                ' before the first load.
                PO_combo.DataSource = m_dtSeibiTnk
                '選択解除
                PO_combo.SelectedIndex = -1
                Exit Try
            End If

            sb.Length = 0
            sb.AppendLine("SELECT ")
            sb.AppendLine(" M71.SEIBI_NM, ")
            ' Prices are converted to VARCHAR in the query, so TANKA and GENTANKA are string
            ' columns that can later hold the formatted text.
            sb.AppendLine(" CONVERT(VARCHAR,M71.TANKA) AS TANKA, ")
            sb.AppendLine(" CONVERT(VARCHAR,M71.GENTANKA) AS GENTANKA, ")
            ' ISNULL turns a missing supplier name into an empty string rather than NULL.
            sb.AppendLine(" ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
            sb.AppendLine(" M71.LINE_NO, ")
            sb.AppendLine(" M71.SIRSK_CD ")
            sb.AppendLine("FROM ")
            sb.AppendLine(" M71_SEIBI_TANKA AS M71 ")
            ' The company condition in the join keeps M71 rows whose SIRSK_CD has no M42_SIRSK
            ' match.
            sb.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON M42.SIRSK_CD = M71.SIRSK_CD AND M42.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("WHERE")
            ' The code is trimmed and its quotes doubled; a Nothing code has already thrown at the
            ' blank check and ended in the Catch.
            sb.AppendLine(" M71.SEIBI_BNR_CD = '" & PI_SeibiBnrCd.Trim.Replace("'", "''") & "' AND M71.KAISYA_CD = '" & gstrKaiCd & "'")
            sb.AppendLine("ORDER BY")
            ' Rows appear in LINE_NO order.
            sb.AppendLine(" LINE_NO")

            ds = New DataSet

            utyErr = gcnnMain.ExecuteAdapter(sb.ToString, ds, "")

            If utyErr = 0 OrElse utyErr = Com01Def.Com01Err.Inv Then
                ' SEIBI_NM is the key for Rows.Find below. Two rows with the same name make this
                ' assignment throw, which ends in the Catch message.
                ds.Tables(0).PrimaryKey = New DataColumn() {ds.Tables(0).Columns("SEIBI_NM")}
                '単価・原単価フォーマット
                Dim tankaFt As String = ""
                ' The decimal-places setting picks the format: 0 to 3 give that many decimals, and
                ' any other value gives four.
                Select Case FK01.gKetaTANKA_SYOSU_DISP
                    Case 0
                        tankaFt = "{0:#,0}"
                    Case 1
                        tankaFt = "{0:#,0.0}"
                    Case 2
                        tankaFt = "{0:#,0.00}"
                    Case 3
                        tankaFt = "{0:#,0.000}"
                    Case Else
                        tankaFt = "{0:#,0.0000}"
                End Select

                Dim row As DataRow

                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    row = ds.Tables(0).Rows(i)
                    ' Each string is parsed back with CDec and rewritten with grouping. For
                    ' example, TANKA 1234.5 becomes "1,234.50" with setting 2, and 1234.56 becomes
                    ' "1,235" with setting 0.
                    row("TANKA") = String.Format(tankaFt, CDec(row("TANKA")))
                    row("GENTANKA") = String.Format(tankaFt, CDec(row("GENTANKA")))
                Next


                ' The formatted table replaces the module field, so the next blank-code call
                ' clears this one.
                m_dtSeibiTnk = ds.Tables(0)
                ' The caller's reference is updated only if it already held a table, as in
                ' FK04_SetCombo_KanriNo.
                If PO_dtSeibiTnk IsNot Nothing Then PO_dtSeibiTnk = m_dtSeibiTnk
                PO_combo.DataSource = m_dtSeibiTnk
                PO_combo.SelectedIndex = -1
                PO_combo.DropDown.AutoWidth = False
                ' 590 is the total of the four visible column widths, 280 + 80 + 80 + 150.
                PO_combo.DropDown.Width = 590

                'ヘッダーの各項目表示
                PO_combo.ListHeaderPane.Visible = True
                PO_combo.ListDefaultColumn.AutoWidth = False

                ' Headers follow the SELECT order: name, unit price, cost price, supplier name.
                PO_combo.ListColumns(0).Header.Text = "整備名"
                PO_combo.ListColumns(0).Width = 280
                PO_combo.ListColumns(1).Header.Text = "単価"
                PO_combo.ListColumns(1).Width = 80
                PO_combo.ListColumns(2).Header.Text = "原単価"
                PO_combo.ListColumns(2).Width = 80
                PO_combo.ListColumns(3).Header.Text = "仕入先略名"
                PO_combo.ListColumns(3).Width = 150

                '非表示にする項目
                For i As Integer = 4 To 5
                    ' LINE_NO and SIRSK_CD, the last two selected fields, stay in the table but
                    ' are hidden in the list.
                    PO_combo.ListColumns(i).Visible = False
                Next

                If PO_combo.Items.Count > 0 Then
                    '可能なら選択し直す
                    If m_dtSeibiTnk.Rows.Find(oldSeibiNm) IsNot Nothing Then
                        ' The old name is set back only when it is still a key of the new table.
                        PO_combo.Text = oldSeibiNm
                    End If
                End If
            Else
                ' On a failed read the previous DataSource stays bound and only this message is
                ' shown.
                errMsg = "整備単価マスタの読み込みに失敗しました。"
            End If

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace(0)
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Module
