''' <summary>
''' Searches maintenance-completion slips and their deleted-history copies, and runs the shared
''' picker dialog that hands the chosen slips back to a caller. Callers fill the module-level
''' m_JokenFK03Seb. MakeSqlRead_FK03Seb turns those conditions into one T-SQL query, the query runs
''' on FK01.gcnnMain, and SetToStruct maps each result row into a gtypFK03Seibi. ShowSansyo keeps
''' one FRM_FK03_SEB in m_SansyoForm across calls and reads the selection back from m_SansyoInfo
''' after the modal dialog returns. The search conditions and the dialog state live in module
''' fields, so each lookup overwrites the previous conditions, and conditions must be set just
''' before the SQL is built.
''' </summary>
Public Module FK03Seb
    ''' <summary>
    ''' Used as the caption of the error message box that ShowSansyo shows.
    ''' </summary>
    Const C_MODULE_NAME As String = "FK03Seb"

    ''' <summary>
    ''' One slip as returned by the search. Header values come from the live or history header
    ''' table, and the KENSYU values come from the left-joined inspection header. When no inspection
    ''' header matches, ISNULL in the query makes KENSYU_NO 0 and the inspection dates and warehouse
    ''' fields "".
    ''' </summary>
    Public Structure gtypFK03Seibi

        Dim SEIBI_DATA_NO As Integer '整備完了データ番号
        Dim SEIBI_YMD As String '整備完了日
        Dim SEIBI_NO As Integer '整備完了No
        Dim SOUKO_CD As String '倉庫CD
        Dim TEKI_NM As String '摘要
        Dim TOTAL_KIN As Decimal '金額（消費税抜）
        ''' <summary>
        ''' Live rows always carry 0 here; history rows carry the header's own LOG_FL, which the
        ''' query limits to the Delete kind.
        ''' </summary>
        Dim LOG_FL As genmLogKbn

        Dim SOUKO_RM As String '倉庫略名
        Dim TAN_RM As String '担当略名

        '検収
        Dim KENSYU_DATA_NO As Integer '検収データ番号
        Dim KENSYU_NO As Integer '検収No = 納品書No
        ''' <summary>
        ''' This is the inspection header's warehouse, which can differ from SOUKO_CD, the warehouse
        ''' on the maintenance header itself.
        ''' </summary>
        Dim KENSYU_SOUKO_CD As String
        Dim KENSYU_SOUKO_RM As String '倉庫マスタを参照して入手しておく
        Dim HENK_YMD As String '返却予定日
        Dim LEASE_END_YMD As String 'リース満了日
        Dim KENSYU_YMD As String '検収日


        ''' <summary>
        ''' SetToStruct calls this first, so a struct reused across rows carries nothing over from
        ''' the previous row.
        ''' </summary>
        Public Sub Initialize()
            SEIBI_DATA_NO = 0
            SEIBI_YMD = ""
            SEIBI_NO = 0
            SOUKO_CD = ""
            TEKI_NM = ""
            LOG_FL = 0

            SOUKO_RM = ""
            TAN_RM = ""

            KENSYU_DATA_NO = 0
            KENSYU_NO = 0
            KENSYU_SOUKO_CD = ""
            KENSYU_SOUKO_RM = ""
            HENK_YMD = ""
            LEASE_END_YMD = ""
            KENSYU_YMD = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Shared between ShowSansyo and the dialog. ShowSansyo resets it before each dialog and, once
    ''' the dialog returns, takes IsSelected and SelLst as the result.
    ''' </summary>
    Public Structure gtypFK03SebInfo
        Dim SelLst As List(Of gtypFK03Seibi)
        Dim IsSelected As Boolean

        ''' <summary>
        ''' Only EndSansyo sets this to True, just before it closes the form; every ShowSansyo call
        ''' resets it to False.
        ''' </summary>
        Dim LetFormClose As Boolean

        Public Sub Initialize()
            ' A fresh list each time, so a list already handed to an earlier caller through
            ' PO_SelLst is not the one the next dialog fills.
            SelLst = New List(Of gtypFK03Seibi)
            SelLst.Clear()
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure
    ''' <summary>
    ''' Kept alive between dialogs. It is Nothing before the first ShowSansyo, after a failed
    ''' ShowSansyo, and after EndSansyo.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_SEB
    Public m_SansyoInfo As gtypFK03SebInfo

#Region "共通作成のform を扱う Module"

    ''' <summary>
    ''' Shows the picker modally and returns 0 when something was selected (PO_SelLst then holds
    ''' it), 100 when closed without a selection, or -255 on an exception or when the new form
    ''' reports Abort. The three optional settings only take effect when the form is created, so a
    ''' reused form keeps the settings from its first call.
    ''' </summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, ByRef PO_SelLst As List(Of gtypFK03Seibi), _
                Optional PI_CanMultiSelect As Boolean = False, Optional PI_CanUseDenpyoHyouji As Boolean = False, _
                Optional PI_InitialCond_LogData As genmFK03SebInitialCond_LogData = genmFK03SebInitialCond_LogData.OutOfUse) As Integer

        Dim strErrMsg As String = ""
        Dim OWN_RST As Integer = -255

        Try
            strErrMsg = ""

            ' Emptied first so the caller sees an empty list on cancel or on error.
            PO_SelLst.Clear()

            ' Reset before showing the dialog so a selection left from an earlier dialog is never
            ' reported again.
            m_SansyoInfo.Initialize()

            ' A form is built only when none exists. Later calls reuse the same instance, along
            ' with its earlier options and screen state.
            If m_SansyoForm Is Nothing Then
                Dim InitialCond As New gtypFK03SebInitialCond

                InitialCond.CanMultiSelect = PI_CanMultiSelect
                InitialCond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                InitialCond.Default_LogData = PI_InitialCond_LogData

                m_SansyoForm = New FRM_FK03_SEB(InitialCond)

                ' The constructor can signal failure by setting DialogResult to Abort; leaving
                ' with -255 makes the Finally block dispose the form.
                If m_SansyoForm.DialogResult = Windows.Forms.DialogResult.Abort Then
                    Exit Try
                End If
            End If

            m_SansyoForm.ShowDialog(PI_OwnerForm)
            'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
            PI_OwnerForm.Enabled = True

            If m_SansyoInfo.IsSelected Then
                ' Reassigns the caller's ByRef variable, so the caller now holds the same list
                ' object as m_SansyoInfo.SelLst.
                PO_SelLst = m_SansyoInfo.SelLst

                OWN_RST = 0
            Else
                ' 100 means the dialog closed without IsSelected being set; the caller's list
                ' stays empty from the Clear above.
                OWN_RST = 100
            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with the module type and the name
            ' ShowSansyo.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            strErrMsg = ex.Message() + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            ' Any negative result (exception or Abort) discards the form, so the next call builds
            ' a new one with its own options. The empty Catch absorbs the error raised when
            ' m_SansyoForm is already Nothing.
            If OWN_RST < 0 Then
                Try
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception

                End Try
            End If

            ' Only the exception path fills strErrMsg; an Abort from the constructor returns -255
            ' without a message from here.
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return OWN_RST

    End Function

    ''' <summary>
    ''' Closes and forgets the shared form so the next ShowSansyo builds a new one. LetFormClose is
    ''' set first, so it is already True while the form handles its closing events. Any exception is
    ''' ignored.
    ''' </summary>
    Public Sub EndSansyo()
        Try
            If Not m_SansyoForm Is Nothing Then
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "イレギュラーなケースのために直に数値（整備完了データ番号）を入れられた時の対応"

    ''' <summary>
    ''' Reads one slip by its data number, searching both live and deleted-history rows. Returns 0
    ''' with PO_Struct filled, 15 when ExecuteAdapter reports Inv (PO_ErrMsg left empty), or -255
    ''' with a message for any other failure.
    ''' </summary>
    Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypFK03Seibi, ByRef PO_ErrMsg As String) As Integer


        Dim OWN_RST As Integer = -255
        Dim rst As Com01Def.Com01Err
        Dim SqlStr As String
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' This overwrites the shared search conditions, so conditions set earlier (for example
            ' by the search dialog) are lost and must be set again before the next search.
            m_JokenFK03Seb.Initialize()
            ' Using the same value for from and to gives an exact match: 1234 produces
            ' "SEIBI_DATA_NO >= 1234 AND SEIBI_DATA_NO <= 1234".
            m_JokenFK03Seb.DATA_NO_from = CStr(PI_DataNo)
            m_JokenFK03Seb.DATA_NO_to = CStr(PI_DataNo)

            ' This adds the deleted-history branch through UNION ALL. topN stays True from
            ' Initialize, and the sort stays SEIBI_NO ascending, then SEIBI_DATA_NO.
            m_JokenFK03Seb.LogData_Include = True

            SqlStr = ""
            If MakeSqlRead_FK03Seb(SqlStr, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            ds = New DataSet

            rst = FK01.gcnnMain.ExecuteAdapter(SqlStr, ds, "")

            If rst <> Com01Def.Com01Err.Ok Then
                ' Inv becomes 15 with no message text, leaving the reaction to the caller; every
                ' other failure keeps -255 and gets the message below.
                If rst = Com01Def.Com01Err.Inv Then
                    OWN_RST = 15
                Else
                    PO_ErrMsg = "整備完了データ、整備完了履歴データの読み込みに失敗しました。"
                End If

                Exit Try
            End If

            ' Only the first row in the query's order is used, even when a live row and history
            ' rows share the number. If nothing matched, Rows(0) throws, and the Catch turns that
            ' into -255 with the exception text.
            SetToStruct(ds.Tables(0).Rows(0), PO_Struct)

            OWN_RST = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            ' The DataSet is disposed on every path, including early Exit Try and exceptions.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return OWN_RST
    End Function
    ''' <summary>
    ''' Fills PO_DataList with every slip whose slip number equals PI_DenNo, live and deleted
    ''' history together. It uses the same return codes as GetOneDenpyoWithLog: 0, 15 for Inv, -255
    ''' otherwise.
    ''' </summary>
    Public Function GetDenpyoLstWithLog(ByVal PI_DenNo As Integer, ByRef PO_DataList As List(Of gtypFK03Seibi), ByRef PO_ErrMsg As String) As Integer


        Dim OWN_RST As Integer = -255
        Dim rst As Com01Def.Com01Err
        Dim SqlStr As String
        Dim ds As DataSet = Nothing
        Dim OneStruct As New gtypFK03Seibi

        Try
            PO_ErrMsg = ""

            ' The caller must pass an existing list; Nothing gives -255 with this message instead
            ' of a new list.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "整備完了データを設定するリストがNothingです"
                Exit Try
            End If

            PO_DataList.Clear()

            m_JokenFK03Seb.Initialize()
            m_JokenFK03Seb.DEN_NO_from = CStr(PI_DenNo)
            m_JokenFK03Seb.DEN_NO_to = CStr(PI_DenNo)
            m_JokenFK03Seb.LogData_Include = True
            ' With topN off, the query has no TOP, so every matching row is returned, and the
            ' per-branch ORDER BY is not emitted.
            m_JokenFK03Seb.topN = False

            SqlStr = ""
            If MakeSqlRead_FK03Seb(SqlStr, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            ds = New DataSet

            rst = FK01.gcnnMain.ExecuteAdapter(SqlStr, ds, "")

            If rst <> Com01Def.Com01Err.Ok Then
                If rst = Com01Def.Com01Err.Inv Then
                    OWN_RST = 15
                Else
                    PO_ErrMsg = "整備完了データ、整備完了履歴データの読み込みに失敗しました。"
                End If

                Exit Try
            End If


            With ds.Tables(0)
                For i As Integer = 0 To .Rows.Count - 1
                    ' One struct is reused for every row. SetToStruct initializes it first, and
                    ' because gtypFK03Seibi is a structure, Add stores a copy, so earlier entries
                    ' are not changed by later rows.
                    SetToStruct(.Rows(i), OneStruct)
                    PO_DataList.Add(OneStruct)
                Next
            End With

            OWN_RST = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return OWN_RST
    End Function
#End Region

    ''' <summary>
    ''' MakeSqlRead_FK03Seb uses these names as text, not as numbers. A D55_ name is selected from
    ''' the header with the prefix removed, and every name except ColCnt and ListEnd goes into GROUP
    ''' BY without the prefix. A name without the prefix must therefore match a column the query
    ''' aliases explicitly. ColCnt equals 9, since nine members precede it.
    ''' </summary>
    Public Enum colIdx_FK03Seb
        LOG_FL
        D55_SEIBI_NO
        KENSYU_NO
        D55_SEIBI_YMD
        SOUKO_RM
        TAN_RM
        D55_LINE_CNT
        INPMAN_RM
        D55_CHG_YMD

        ColCnt   '最大列数　以下はその後に

        D55_SEIBI_DATA_NO
        D55_SOUKO_CD
        D55_TEKI_NM
        D55_MNT_YMD

        ListEnd
    End Enum


    ''' <summary>
    ''' Each choice is broken by SEIBI_DATA_NO on ties. DEN_YMD orders by SEIBI_YMD, then SEIBI_NO;
    ''' CHG_YMD by CHG_YMD; DEN_NO, and any other value, by SEIBI_NO.
    ''' </summary>
    Public Enum genmFK03SebSort
        DEN_YMD
        CHG_YMD
        DEN_NO
    End Enum
    ''' <summary>
    ''' Passed through ShowSansyo into gtypFK03SebInitialCond.Default_LogData; OutOfUse is what
    ''' callers get when they omit the argument.
    ''' </summary>
    Public Enum genmFK03SebInitialCond_LogData
        OutOfUse
        Include
        Declude
    End Enum
    ''' <summary>
    ''' Handed to the FRM_FK03_SEB constructor only when ShowSansyo creates the form.
    ''' </summary>
    Public Structure gtypFK03SebInitialCond
        Dim CanMultiSelect As Boolean
        Dim CanUseDenpyoHyouji As Boolean

        Dim Default_LogData As genmFK03SebInitialCond_LogData
    End Structure
    ''' <summary>
    ''' Search conditions read by MakeSqlRead_FK03Seb. A blank value means no condition. Every
    ''' string field is trimmed there, so none may be Nothing, and Initialize sets them all to "".
    ''' The number ranges go through EscSqlNum; the others are quoted text.
    ''' </summary>
    Public Structure gtypFK03Seb_Joken
        Dim DATA_NO_from As String
        Dim DATA_NO_to As String
        Dim DEN_NO_from As String
        Dim DEN_NO_to As String
        Dim KENSYU_NO_from As String
        Dim KENSYU_NO_to As String

        Dim SEIBI_YMD_from As String
        Dim SEIBI_YMD_to As String

        Dim LastChgYmd_from As String
        Dim JIGYOU_CD As String
        Dim BUKA_CD As String
        Dim TAN_CD As String
        Dim TEKI_NM_like As String
        Dim INPMAN As String
        Dim HIN_CD As String
        Dim HIN_NM1_like As String
        Dim KIKAKU_like As String
        Dim BIKOU_like As String

        ''' <summary>
        ''' Initialize sets this to True, which limits each query part to gunyDEN_SEARCH_TOP rows.
        ''' </summary>
        Dim topN As Boolean

        Dim LogData_Include As Boolean
        Dim SortField As genmFK03SebSort
        Dim SortAsc As Boolean

        Public Sub Initialize()
            DATA_NO_from = ""
            DATA_NO_to = ""
            DEN_NO_from = ""
            DEN_NO_to = ""
            KENSYU_NO_from = ""
            KENSYU_NO_to = ""
            SEIBI_YMD_from = ""
            SEIBI_YMD_to = ""
            LastChgYmd_from = ""
            JIGYOU_CD = ""
            BUKA_CD = ""
            TAN_CD = ""
            TEKI_NM_like = ""
            INPMAN = ""
            HIN_CD = ""
            HIN_NM1_like = ""
            KIKAKU_like = ""
            BIKOU_like = ""

            topN = True
            LogData_Include = False
            SortField = genmFK03SebSort.DEN_NO
            SortAsc = True

        End Sub
        ''' <summary>
        ''' True when any of the four detail-level conditions is set; those are the only conditions
        ''' that need the body and item-master joins. Otherwise it falls through and returns the
        ''' default False.
        ''' </summary>
        Public Function IsNeedBdJoin() As Boolean
            If HIN_CD.Trim <> "" OrElse HIN_NM1_like.Trim <> "" OrElse KIKAKU_like.Trim <> "" OrElse BIKOU_like.Trim <> "" Then
                Return True
            End If
        End Function
    End Structure

    ''' <summary>
    ''' The only input of MakeSqlRead_FK03Seb; GetOneDenpyoWithLog and GetDenpyoLstWithLog both
    ''' reinitialize and overwrite it.
    ''' </summary>
    Public m_JokenFK03Seb As gtypFK03Seb_Joken


#Region "SQL作成"

    ''' <summary>
    ''' Doubles single quotes for a quoted SQL literal, so O'Neil becomes O''Neil; Nothing becomes
    ''' "".
    ''' </summary>
    Private Function EscSql(ByVal PI_Val As String) As String
        If PI_Val Is Nothing Then Return ""
        Return PI_Val.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Emits the trimmed value as a whole number, so " 42 " becomes 42. Text that is not a Long,
    ''' such as "12a", becomes NULL, and a comparison with NULL matches no rows.
    ''' </summary>
    Private Function EscSqlNum(ByVal PI_Val As String) As String
        Dim num As Long
        If PI_Val IsNot Nothing AndAlso Long.TryParse(PI_Val.Trim, num) Then Return num.ToString
        Return "NULL"
    End Function

    ''' <summary>
    ''' Builds the live query and, when LogData_Include is set, a history query joined to it by
    ''' UNION ALL, then adds the final ORDER BY. Returns 0 with PO_Sql set, or -255 with PO_ErrMsg.
    ''' </summary>
    Public Function MakeSqlRead_FK03Seb(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        Dim ObjSB As New Text.StringBuilder
        Dim OWN_RST As Integer = -255
        Dim SqlStr As String = ""
        Dim LogSqlStr As String = ""

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            Dim selectCol As New List(Of String)
            ' Enum order decides column order. For example, D55_SEIBI_NO becomes H.SEIBI_NO in the
            ' inner select and HIT.SEIBI_NO in GROUP BY, while SOUKO_RM appears only in GROUP BY
            ' because it is aliased explicitly.
            For Each strName In [Enum].GetNames(GetType(colIdx_FK03Seb))
                If strName <> "ListEnd" AndAlso strName <> "ColCnt" Then
                    selectCol.Add(strName)
                End If
            Next


            ' Pass 0 builds the query over the live header and body tables; pass 1 builds the same
            ' query over the history tables.
            For i As Integer = 0 To 1
                Dim HD_Tbl As String = ""
                Dim BD_Tbl As String = ""

                If i = 0 Then
                    HD_Tbl = "D55_SEIBI_HD"
                    BD_Tbl = "D56_SEIBI_BD"
                Else
                    HD_Tbl = "DR55_SEIBI_HD_LOG"
                    BD_Tbl = "DR56_SEIBI_BD_LOG"

                    If m_JokenFK03Seb.LogData_Include Then
                        ' The builder still holds the live query from pass 0, which is already
                        ' saved in SqlStr, so it is emptied before the history text is written.
                        ObjSB.Length = 0
                    Else
                        LogSqlStr = ""
                        ' Without history, LogSqlStr stays empty and only the live query is used.
                        Exit For
                    End If
                End If

                If m_JokenFK03Seb.topN Then
                    ObjSB.AppendLine("SELECT TOP " & gunyDEN_SEARCH_TOP & " HIT.*  ")
                Else
                    ObjSB.AppendLine("SELECT HIT.*  ")
                End If

                '-------------------------------------------------------------------------------------------
                'SELECT 部 作成
                '-------------------------------------------------------------------------------------------

                ObjSB.AppendLine("FROM ")
                ObjSB.AppendLine(" ( ")
                ObjSB.AppendLine("SELECT DISTINCT ")
                For iCol As Integer = 0 To selectCol.Count - 1
                    ' Only D55_-prefixed names are read from the header here. The other enum names
                    ' are produced by the explicit aliases below, so every name reaches GROUP BY
                    ' as an existing column.
                    Dim strColNm As String = selectCol.Item(iCol).Replace("D55_", "")
                    If selectCol.Item(iCol).StartsWith("D55") Then ObjSB.AppendLine(" H." & strColNm & ",")
                Next


                ' Live rows get a constant 0 so both UNION branches share the LOG_FL column.
                If i = 0 Then
                    ObjSB.AppendLine(" 0 AS LOG_FL, ")
                Else
                    ObjSB.AppendLine(" H.LOG_FL AS LOG_FL, ")
                End If
                ObjSB.AppendLine(" H.KENSYU_DATA_NO, ")
                ' The inspection header is left-joined, so ISNULL turns a missing match into 0 or
                ' "" and SetToStruct's CInt and CStr never receive DBNull.
                ObjSB.AppendLine(" ISNULL(D53.KENSYU_NO, 0) AS KENSYU_NO, ")

                ObjSB.AppendLine(" ISNULL(D53.HENK_YMD, '') AS HENK_YMD, ")
                ObjSB.AppendLine(" ISNULL(D53.LEASE_END_YMD, '') AS LEASE_END_YMD, ")
                ObjSB.AppendLine(" ISNULL(D53.KENSYU_YMD, '') AS KENSYU_YMD, ")
                ObjSB.AppendLine(" ISNULL(D53.SOUKO_CD, '') AS KENSYU_SOUKO_CD, ")

                ' The same warehouse table is joined twice: SO_K through the inspection header's
                ' warehouse and SO through the maintenance header's own warehouse.
                ObjSB.AppendLine(" ISNULL(SO_K.SOUKO_RM, '') AS KENSYU_SOUKO_RM, ")
                ObjSB.AppendLine(" ISNULL(SO.SOUKO_RM, '') AS SOUKO_RM, ")
                ObjSB.AppendLine(" ISNULL(TN1.TAN_RM, '') AS TAN_RM, ")
                ObjSB.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")

                '-------------------------------------------------------------------------------------------
                'FROM 部 作成
                '-------------------------------------------------------------------------------------------

                ObjSB.AppendLine("FROM ")
                ObjSB.AppendLine(" " & HD_Tbl & " AS H ")

                ' The body and item joins are added only when a detail condition needs them.
                ' Otherwise aliases B and HN do not exist, which is why the detail conditions
                ' below check these same four fields.
                If m_JokenFK03Seb.IsNeedBdJoin Then
                    ObjSB.AppendLine(" INNER JOIN " & BD_Tbl & " AS B ON ")
                    ObjSB.AppendLine("   B.SEIBI_DATA_NO = H.SEIBI_DATA_NO AND ")
                    If i <> 0 Then
                        ' History body rows are also matched on MNT_YMD, so each history header
                        ' pairs only with body rows from the same snapshot.
                        ObjSB.AppendLine(" B.MNT_YMD = H.MNT_YMD AND ")
                    End If
                    ObjSB.AppendLine("   B.KAISYA_CD = '" & gstrKaiCd & "'")

                    ObjSB.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                    ObjSB.AppendLine("   HN.HIN_CD = B.HIN_CD AND ")
                    ObjSB.AppendLine("   HN.KAISYA_CD = '" & gstrKaiCd & "' ")
                End If

                '検収
                ObjSB.AppendLine(" LEFT JOIN D53_KENSYU_HD AS D53 ON ")
                ObjSB.AppendLine("   D53.KENSYU_DATA_NO = H.KENSYU_DATA_NO AND ")
                ObjSB.AppendLine("   D53.KAISYA_CD = '" & gstrKaiCd & "' ")

                ObjSB.AppendLine(" LEFT JOIN M50_SOUKO AS SO_K ON ")
                ObjSB.AppendLine("   SO_K.SOUKO_CD = D53.SOUKO_CD AND ")
                ObjSB.AppendLine("   SO_K.KAISYA_CD = '" & gstrKaiCd & "' ")

                ObjSB.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
                ObjSB.AppendLine("   SO.SOUKO_CD = H.SOUKO_CD AND ")
                ObjSB.AppendLine("   SO.KAISYA_CD = '" & gstrKaiCd & "' ")

                ObjSB.AppendLine(" LEFT JOIN M29_TANTO AS TN1 ON ")
                ObjSB.AppendLine("   TN1.TAN_CD = H.TAN_CD AND ")
                ObjSB.AppendLine("   TN1.KAISYA_CD = '" & gstrKaiCd & "' ")

                ObjSB.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
                ObjSB.AppendLine("   JG.JIGYOU_CD = H.JIGYOU_CD AND ")
                ObjSB.AppendLine("   JG.KAISYA_CD = '" & gstrKaiCd & "' ")

                ObjSB.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
                ObjSB.AppendLine("   TN2.TAN_CD = H.INPMAN AND ")
                ObjSB.AppendLine("   TN2.KAISYA_CD = '" & gstrKaiCd & "' ")

                '-------------------------------------------------------------------------------------------
                'メインWHERE 部 作成
                '-------------------------------------------------------------------------------------------
                ObjSB.AppendLine("WHERE ")

                ' Only log rows of the Delete kind (deleted slips) are searched in the history
                ' branch.
                If i <> 0 Then
                    ObjSB.AppendLine(" H.LOG_FL = " & CInt(genmLogKbn.Delete) & " AND ")
                End If

                ' Each optional condition ends with AND. The company condition at the end always
                ' closes the chain, so the WHERE clause never ends with a dangling AND.
                If m_JokenFK03Seb.SEIBI_YMD_from.Trim <> "" Then
                    ObjSB.AppendLine(" H.SEIBI_YMD >= '" & EscSql(m_JokenFK03Seb.SEIBI_YMD_from.Trim) & "' AND ")
                End If
                If m_JokenFK03Seb.SEIBI_YMD_to.Trim <> "" Then
                    ObjSB.AppendLine(" H.SEIBI_YMD <= '" & EscSql(m_JokenFK03Seb.SEIBI_YMD_to.Trim) & "' AND ")
                End If
                If m_JokenFK03Seb.DATA_NO_from.Trim <> "" Then
                    ' An unparsable number becomes "SEIBI_DATA_NO >= NULL", which filters out
                    ' every row instead of causing an SQL error.
                    ObjSB.AppendLine(" H.SEIBI_DATA_NO >= " & EscSqlNum(m_JokenFK03Seb.DATA_NO_from) & " AND ")
                End If
                If m_JokenFK03Seb.DATA_NO_to.Trim <> "" Then
                    ObjSB.AppendLine(" H.SEIBI_DATA_NO <= " & EscSqlNum(m_JokenFK03Seb.DATA_NO_to) & " AND ")
                End If
                If m_JokenFK03Seb.DEN_NO_from.Trim <> "" Then
                    ObjSB.AppendLine(" H.SEIBI_NO >= " & EscSqlNum(m_JokenFK03Seb.DEN_NO_from) & " AND ")
                End If
                If m_JokenFK03Seb.DEN_NO_to.Trim <> "" Then
                    ObjSB.AppendLine(" H.SEIBI_NO <= " & EscSqlNum(m_JokenFK03Seb.DEN_NO_to) & " AND ")
                End If
                If m_JokenFK03Seb.KENSYU_NO_from.Trim <> "" Then
                    ObjSB.AppendLine(" D53.KENSYU_NO >= " & EscSqlNum(m_JokenFK03Seb.KENSYU_NO_from) & " AND ")
                End If
                If m_JokenFK03Seb.KENSYU_NO_to.Trim <> "" Then
                    ObjSB.AppendLine(" D53.KENSYU_NO <= " & EscSqlNum(m_JokenFK03Seb.KENSYU_NO_to) & " AND ")
                End If
                If m_JokenFK03Seb.LastChgYmd_from.Trim <> "" Then
                    ' The date text from Com06_DayFmt gets " 00:00:00" appended, so the search
                    ' starts at the beginning of that day.
                    ObjSB.AppendLine(" H.CHG_YMD >= '" & EscSql(Com06_DayFmt(m_JokenFK03Seb.LastChgYmd_from.Trim)) & " 00:00:00' AND ")
                End If
                If m_JokenFK03Seb.JIGYOU_CD.Trim <> "" Then
                    ObjSB.AppendLine(" H.JIGYOU_CD = '" & EscSql(m_JokenFK03Seb.JIGYOU_CD.Trim) & "' AND ")
                End If
                If m_JokenFK03Seb.BUKA_CD.Trim <> "" Then
                    ObjSB.AppendLine(" H.BUKA_CD = '" & EscSql(m_JokenFK03Seb.BUKA_CD.Trim) & "' AND ")
                End If
                If m_JokenFK03Seb.TAN_CD.Trim <> "" Then
                    ObjSB.AppendLine(" H.TAN_CD = '" & EscSql(m_JokenFK03Seb.TAN_CD.Trim) & "' AND ")
                End If
                If m_JokenFK03Seb.TEKI_NM_like.Trim <> "" Then
                    ' Wildcards are added on both sides for a contains-match; only quotes are
                    ' escaped, so a % or _ typed by the user still acts as a LIKE wildcard.
                    ObjSB.AppendLine(" H.TEKI_NM LIKE '%" & EscSql(m_JokenFK03Seb.TEKI_NM_like.Trim) & "%' AND ")
                End If
                If m_JokenFK03Seb.HIN_CD.Trim <> "" Then
                    ' B and HN exist here only because IsNeedBdJoin returned True for this same
                    ' field.
                    ObjSB.AppendLine(" B.HIN_CD = '" & EscSql(m_JokenFK03Seb.HIN_CD.Trim) & "' AND ")
                End If
                If m_JokenFK03Seb.HIN_NM1_like.Trim <> "" Then
                    ObjSB.AppendLine(" HN.HIN_NM LIKE '%" & EscSql(m_JokenFK03Seb.HIN_NM1_like.Trim) & "%' AND ")
                End If
                If m_JokenFK03Seb.KIKAKU_like.Trim <> "" Then
                    ObjSB.AppendLine(" B.KIKAKU LIKE '%" & EscSql(m_JokenFK03Seb.KIKAKU_like.Trim) & "%' AND ")
                End If
                If m_JokenFK03Seb.BIKOU_like.Trim <> "" Then
                    ObjSB.AppendLine(" B.BIKOU LIKE '%" & EscSql(m_JokenFK03Seb.BIKOU_like.Trim) & "%' AND ")
                End If
                If m_JokenFK03Seb.INPMAN.Trim <> "" Then
                    ObjSB.AppendLine(" H.INPMAN = '" & EscSql(m_JokenFK03Seb.INPMAN.Trim) & "' AND ")
                End If
                ' This is the unconditional last term of the WHERE clause, and it also closes the
                ' HIT derived table.
                ObjSB.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
                ObjSB.AppendLine(" ) AS HIT ")


                '-------------------------------------------------------------------------------------------
                'GROUP BY 部 作成
                '-------------------------------------------------------------------------------------------
                ObjSB.AppendLine("GROUP BY ")
                ' Groups on every enum column, with no prefix, in enum order. The comma goes in
                ' front of the next line, so the last column has none.
                For iCol As Integer = 0 To selectCol.Count - 1
                    Dim strColNm As String = selectCol.Item(iCol).Replace("D55_", "")
                    ObjSB.AppendLine(" HIT." & strColNm)
                    If iCol <> selectCol.Count - 1 Then ObjSB.Append(",")
                Next
                ' The inspection columns that are not in the enum are added by hand; a column
                ' added to the inner select must also be added here.
                ObjSB.AppendLine(", HIT.KENSYU_DATA_NO ")
                ObjSB.AppendLine(", HIT.HENK_YMD ")
                ObjSB.AppendLine(", HIT.LEASE_END_YMD ")
                ObjSB.AppendLine(", HIT.KENSYU_YMD ")
                ObjSB.AppendLine(", HIT.KENSYU_SOUKO_CD ")
                ObjSB.AppendLine(", HIT.KENSYU_SOUKO_RM ")

                '-------------------------------------------------------------------------------------------
                'ORDER BY 部
                '-------------------------------------------------------------------------------------------
                If m_JokenFK03Seb.topN AndAlso m_JokenFK03Seb.LogData_Include Then
                    ' Branch-level ordering is added only when TOP and the union are both active.
                    ' It decides which N rows each branch keeps before the outer query merges
                    ' them; without TOP, no branch ORDER BY is written.
                    ObjSB.AppendLine("ORDER BY ")

                    If m_JokenFK03Seb.SortField = genmFK03SebSort.DEN_YMD Then
                        If m_JokenFK03Seb.SortAsc = False Then
                            ObjSB.AppendLine(" HIT.SEIBI_YMD DESC, HIT.SEIBI_NO DESC, HIT.SEIBI_DATA_NO DESC ")
                        Else
                            ObjSB.AppendLine(" HIT.SEIBI_YMD ASC, HIT.SEIBI_NO ASC, HIT.SEIBI_DATA_NO ASC ")
                        End If

                    ElseIf m_JokenFK03Seb.SortField = genmFK03SebSort.CHG_YMD Then
                        If m_JokenFK03Seb.SortAsc = False Then
                            ObjSB.AppendLine(" HIT.CHG_YMD DESC, HIT.SEIBI_DATA_NO DESC ")
                        Else
                            ObjSB.AppendLine(" HIT.CHG_YMD ASC, HIT.SEIBI_DATA_NO ASC ")
                        End If
                    Else
                        If m_JokenFK03Seb.SortAsc = False Then
                            ObjSB.AppendLine(" HIT.SEIBI_NO DESC, HIT.SEIBI_DATA_NO DESC ")
                        Else
                            ObjSB.AppendLine(" HIT.SEIBI_NO ASC, HIT.SEIBI_DATA_NO ASC ")
                        End If
                    End If
                End If

                ' The text from pass 0 becomes the live query and the text from pass 1 becomes the
                ' history query.
                If i = 0 Then
                    SqlStr = ObjSB.ToString
                Else
                    LogSqlStr = ObjSB.ToString
                End If

            Next

            ' The outer query applies TOP again over both branches. If N were 100, each branch
            ' would return up to 100 rows, and the outer select would keep the first 100 of those
            ' up to 200 in the same order.
            If m_JokenFK03Seb.LogData_Include Then
                ObjSB.Length = 0

                ObjSB.AppendLine("SELECT " & If(m_JokenFK03Seb.topN, "TOP " & gunyDEN_SEARCH_TOP & " ", ""))
                ObjSB.AppendLine(" JHA.* ")
                ObjSB.AppendLine("FROM ")
                ObjSB.AppendLine(" (")
                ObjSB.AppendLine("(" & SqlStr & ")")
                ObjSB.AppendLine(" UNION ALL ")
                ObjSB.AppendLine("(" & LogSqlStr & ")")
                ObjSB.AppendLine(" ) AS JHA ")
                ObjSB.AppendLine("ORDER BY ")

                If m_JokenFK03Seb.SortField = genmFK03SebSort.DEN_YMD Then
                    If m_JokenFK03Seb.SortAsc = False Then
                        ObjSB.AppendLine(" JHA.SEIBI_YMD DESC, JHA.SEIBI_NO DESC, JHA.SEIBI_DATA_NO DESC ")
                    Else
                        ObjSB.AppendLine(" JHA.SEIBI_YMD ASC, JHA.SEIBI_NO ASC, JHA.SEIBI_DATA_NO ASC ")
                    End If

                ElseIf m_JokenFK03Seb.SortField = genmFK03SebSort.CHG_YMD Then
                    If m_JokenFK03Seb.SortAsc = False Then
                        ObjSB.AppendLine(" JHA.CHG_YMD DESC, JHA.SEIBI_DATA_NO DESC ")
                    Else
                        ObjSB.AppendLine(" JHA.CHG_YMD ASC, JHA.SEIBI_DATA_NO ASC ")
                    End If
                Else
                    If m_JokenFK03Seb.SortAsc = False Then
                        ObjSB.AppendLine(" JHA.SEIBI_NO DESC, JHA.SEIBI_DATA_NO DESC ")
                    Else
                        ObjSB.AppendLine(" JHA.SEIBI_NO ASC, JHA.SEIBI_DATA_NO ASC ")
                    End If
                End If

            Else
                ' Without history, the live query is used as the whole statement, and its ORDER BY
                ' is appended after its GROUP BY.
                ObjSB.Length = 0
                ObjSB.AppendLine(SqlStr)

                ObjSB.AppendLine("ORDER BY ")

                If m_JokenFK03Seb.SortField = genmFK03SebSort.DEN_YMD Then
                    If m_JokenFK03Seb.SortAsc = False Then
                        ObjSB.AppendLine(" HIT.SEIBI_YMD DESC, HIT.SEIBI_NO DESC, HIT.SEIBI_DATA_NO DESC ")
                    Else
                        ObjSB.AppendLine(" HIT.SEIBI_YMD ASC, HIT.SEIBI_NO ASC, HIT.SEIBI_DATA_NO ASC ")
                    End If

                ElseIf m_JokenFK03Seb.SortField = genmFK03SebSort.CHG_YMD Then
                    If m_JokenFK03Seb.SortAsc = False Then
                        ObjSB.AppendLine(" HIT.CHG_YMD DESC, HIT.SEIBI_DATA_NO DESC ")
                    Else
                        ObjSB.AppendLine(" HIT.CHG_YMD ASC, HIT.SEIBI_DATA_NO ASC ")
                    End If
                Else
                    If m_JokenFK03Seb.SortAsc = False Then
                        ObjSB.AppendLine(" HIT.SEIBI_NO DESC, HIT.SEIBI_DATA_NO DESC ")
                    Else
                        ObjSB.AppendLine(" HIT.SEIBI_NO ASC, HIT.SEIBI_DATA_NO ASC ")
                    End If
                End If

            End If

            ' PO_Sql is set only on success; on an exception it keeps the "" assigned at the
            ' start.
            PO_Sql = ObjSB.ToString
            OWN_RST = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        End Try

        Return OWN_RST
    End Function
    ''' <summary>
    ''' Copies one result row into PO_Struct by column name, so every name read here must exist in
    ''' the query that MakeSqlRead_FK03Seb builds. A DBNull in a header column would make CInt or
    ''' CStr throw, and the joined columns avoid this through ISNULL.
    ''' </summary>
    Public Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypFK03Seibi)

        PO_Struct.Initialize()

        PO_Struct.SEIBI_DATA_NO = CInt(PI_dr.Item("SEIBI_DATA_NO"))
        PO_Struct.SEIBI_YMD = CStr(PI_dr.Item("SEIBI_YMD")).Trim
        PO_Struct.SEIBI_NO = CInt(PI_dr.Item("SEIBI_NO"))
        PO_Struct.SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim
        PO_Struct.TEKI_NM = CStr(PI_dr.Item("TEKI_NM")).Trim

        ' A stored integer becomes genmLogKbn directly: live rows map to member 0, and history
        ' rows to the Delete kind the query filters on.
        PO_Struct.LOG_FL = CType(CInt(PI_dr.Item("LOG_FL")), genmLogKbn)

        PO_Struct.SOUKO_RM = CStr(PI_dr.Item("SOUKO_RM")).Trim
        PO_Struct.TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim

        PO_Struct.KENSYU_DATA_NO = CInt(PI_dr.Item("KENSYU_DATA_NO"))
        PO_Struct.KENSYU_NO = CInt(PI_dr.Item("KENSYU_NO"))
        PO_Struct.KENSYU_SOUKO_CD = CStr(PI_dr.Item("KENSYU_SOUKO_CD")).Trim
        PO_Struct.KENSYU_SOUKO_RM = CStr(PI_dr.Item("KENSYU_SOUKO_RM")).Trim
        PO_Struct.HENK_YMD = CStr(PI_dr.Item("HENK_YMD")).Trim
        PO_Struct.LEASE_END_YMD = CStr(PI_dr.Item("LEASE_END_YMD")).Trim
        PO_Struct.KENSYU_YMD = CStr(PI_dr.Item("KENSYU_YMD")).Trim

    End Sub
#End Region


End Module
