' Reads and maintains rows in three tables that share one column layout: M58_EXTRA_TNK_1,
' M58_EXTRA_TNK_2 and M58_EXTRA_TNK_4. Rows are keyed by KOUSYU_CD, TO_SUNPOU and KAISYA_CD. Reads
' build SQL text from the conditions in m_Joken and run it through the Com01 instance given to the
' constructor; results are either copied into gtypExtraTnk values by SetToStruct or left in a
' caller's DataSet. Insert, update and delete can open and close their own transaction through
' Com01, and update and delete take an UPDLOCK on the target rows first through FncLockMyRec or
' FncLockMyRecAll. Each public function returns an Integer status that starts at -255, is set to 0
' only on its success path, and puts failure text in PO_ErrMsg instead of throwing.
Option Strict On
Option Explicit On

Imports System.Text

Public Class CLS_M58_ExtraTnk
    Private Const C_CLASS_NAME As String = "CLS_M58_001"

    ''' <summary>
    ''' Set by the constructor, which rejects Nothing. Every query, statement, BeginTrans, Commit
    ''' and RollBack in this class goes through this one instance, so transactions opened here and
    ''' statements run by callers share it.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Search conditions read by FncMakeSqlRead and FncMakeSqlReadTankaAll. Callers must fill this
    ''' before GetExtraTnk. GetOneExtraTnk overwrites it with its own arguments, so a later
    ''' GetExtraTnk call sees those values unless the caller resets them.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' Both fields are text. A non-empty ToSunpou is converted with CDec, so it must parse as a
    ''' number or the read throws and is reported through PO_ErrMsg. Comparing a Nothing field with
    ''' "" is True in Visual Basic, so an uninitialized value behaves like an empty condition.
    ''' </summary>
    Public Structure gtypSearch
        Dim KousyuCd As String
        Dim ToSunpou As String

        Public Sub Initialize()
            KousyuCd = ""
            ToSunpou = ""
        End Sub
    End Structure

    ''' <summary>
    ''' One row of any of the three tables. sTableNm records which table the row came from. TRK_YMD
    ''' and MNT_YMD hold formatted text rather than dates. CNTER carries the row counter that
    ''' FncUpdate hands to FncLockMyRec for its concurrency check.
    ''' </summary>
    Public Structure gtypExtraTnk
        Dim sTableNm As String
        Dim KOUSYU_CD As String
        Dim TO_SUNPOU As Decimal
        Dim SUR_WARI_FL As FKDef.genmWariKbn
        Dim SUR_DEC As Decimal
        Dim JUR_WARI_FL As FKDef.genmWariKbn
        Dim JUR_DEC As Decimal
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        Dim CNTER As Integer
        Dim KousinSiji As MstDef.defKousin

        ''' <summary>
        ''' CNTER is reset to -1, which is the same value FncLockMyRec treats as "do not compare". A
        ''' freshly initialized value passed to FncUpdate therefore skips the counter check.
        ''' </summary>
        Public Sub Initialize()
            sTableNm = ""
            KOUSYU_CD = ""
            TO_SUNPOU = 0
            SUR_WARI_FL = FKDef.genmWariKbn.Tanka
            SUR_DEC = 0
            JUR_WARI_FL = FKDef.genmWariKbn.Tanka
            JUR_DEC = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' ByRef has no effect on what is kept: only the reference is stored in m_Com01. A Nothing
    ''' argument throws at once, so no other method needs a null check on m_Com01.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M58_001初期化エラー  PI_Com01がNothingです")
        Else
            m_Com01 = PI_Com01
        End If
    End Sub

    Private _DelAll As Boolean
    Private Property DelAll As Boolean
        Get
            DelAll = _DelAll
        End Get
        Set(value As Boolean)
            _DelAll = value
        End Set
    End Property

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal; for example O'K
    ''' becomes O''K. Nothing becomes "", which makes a condition compare against an empty literal.
    ''' </summary>
    Private Shared Function FncSqlStr(ByVal PI_Value As String) As String
        If PI_Value Is Nothing Then Return ""
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Fills three caller lists from the three tables, in the fixed order _1, _2, _4, using
    ''' FncMakeSqlRead and the current m_Joken. Each list gets the rows of its own table in
    ''' KOUSYU_CD, TO_SUNPOU order. If a read fails partway, the lists already filled keep their
    ''' rows while the status stays -255.
    ''' </summary>
    Public Function GetExtraTnk(ByRef PO_DataList1 As List(Of gtypExtraTnk), ByRef PO_DataList2 As List(Of gtypExtraTnk), ByRef PO_DataList4 As List(Of gtypExtraTnk), ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "GetExtraTnk"
        Dim RtCode As Integer = -255

        Dim StrSql As String = ""
        Dim ReadDs As DataSet = Nothing
        Dim RecStruct As New gtypExtraTnk
        Dim Comerr As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            ' All three lists must exist before anything is read. A Nothing list returns -255 with
            ' a message, and no list is cleared.
            If PO_DataList1 Is Nothing Then
                PO_ErrMsg = "エキストラ単価データを設定するリストがNothingです"
                Exit Try
            End If
            If PO_DataList2 Is Nothing Then
                PO_ErrMsg = "エキストラ単価データを設定するリストがNothingです"
                Exit Try
            End If
            If PO_DataList4 Is Nothing Then
                PO_ErrMsg = "エキストラ単価データを設定するリストがNothingです"
                Exit Try
            End If

            ' Results replace earlier contents rather than being appended to them.
            PO_DataList1.Clear()
            PO_DataList2.Clear()
            PO_DataList4.Clear()

            Dim TBLNM As String
            ' i = 0, 1 and 2 map to the _1, _2 and _4 tables. TBLNM is then used both to build the
            ' SQL and to choose the target list.
            For i As Integer = 0 To 2
                Select Case i
                    Case 0
                        TBLNM = "M58_EXTRA_TNK_1"
                    Case 1
                        TBLNM = "M58_EXTRA_TNK_2"
                    Case Else
                        TBLNM = "M58_EXTRA_TNK_4"
                End Select
                StrSql = ""
                StrSql = FncMakeSqlRead(TBLNM)
                ' A new DataSet for each table keeps Tables(0) pointing at the current table's
                ' result rather than at a previous one.
                ReadDs = New DataSet
                Comerr = m_Com01.ExecuteAdapter(StrSql, ReadDs, "")
                ' Any negative Com01Err stops the loop at once with the read-failure message. The
                ' Inv result copies no rows for that table, and the loop moves on to the next
                ' table.
                If CBool(Comerr < 0) Then
                    PO_ErrMsg = "エキストラ単価マスタの読み込みに失敗しました。"
                    Exit Try
                ElseIf Comerr = Com01Def.Com01Err.Inv Then
                    RtCode = 15
                Else
                    ' gtypExtraTnk is a Structure, so each Add stores a copy. Reusing RecStruct
                    ' for every row is sound because SetToStruct initializes it again before
                    ' filling it.
                    RecStruct.Initialize()
                    For iRow As Integer = 0 To ReadDs.Tables(0).Rows.Count - 1
                        SetToStruct(TBLNM, ReadDs.Tables(0).Rows(iRow), RecStruct)
                        Select Case TBLNM
                            Case "M58_EXTRA_TNK_1"
                                PO_DataList1.Add(RecStruct)
                            Case "M58_EXTRA_TNK_2"
                                PO_DataList2.Add(RecStruct)
                            Case Else
                                PO_DataList4.Add(RecStruct)
                        End Select
                    Next
                End If
            Next
            ' Setting ReadDs to Nothing here keeps the Finally block from disposing the same
            ' DataSet a second time.
            ReadDs.Dispose()
            ReadDs = Nothing
            RtCode = 0
        Catch ex As Exception
            ' The StackTrace is created inside this method, so frame 0 is this method. The message
            ' therefore ends with this class's type name and the method name.
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stFrame.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & stFrame.GetMethod().Name
        Finally
            ' Disposal errors are swallowed so that cleanup cannot replace the status or message
            ' already set.
            Try
                If ReadDs IsNot Nothing Then
                    ReadDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
        Return RtCode
    End Function

    ''' <summary>
    ''' Starts from Initialize and then overwrites every column field from the row. CStr, CDec, CInt
    ''' and CDate throw on a DBNull column, and each caller's Catch turns that into PO_ErrMsg.
    ''' </summary>
    Private Sub SetToStruct(ByVal PI_TBL_NM As String, ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypExtraTnk)
        With PO_Struct
            .Initialize()
            Dim dRow As DataRow = PI_DataRow
            .sTableNm = PI_TBL_NM
            .KOUSYU_CD = CStr(dRow.Item("KOUSYU_CD"))
            .TO_SUNPOU = CDec(dRow.Item("TO_SUNPOU"))
            ' The column holds the numeric value of FKDef.genmWariKbn. FncInsert and FncUpdate
            ' write it back with CInt.
            .SUR_WARI_FL = CType(dRow.Item("SUR_WARI_FL"), FKDef.genmWariKbn)
            .SUR_DEC = CDec(dRow.Item("SUR_DEC"))
            .JUR_WARI_FL = CType(dRow.Item("JUR_WARI_FL"), FKDef.genmWariKbn)
            .JUR_DEC = CDec(dRow.Item("JUR_DEC"))
            ' The invariant format info gives slash-separated dates and 24-hour times whatever the
            ' current culture is, so the text is the same on every machine.
            .TRK_YMD = CDate(dRow.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .MNT_YMD = CDate(dRow.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .INPMAN = CStr(dRow.Item("INPMAN"))
            .CNTER = CInt(dRow.Item("CNTER"))
            dRow = Nothing
        End With
    End Sub


    ''' <summary>
    ''' Runs the combined three-table query from FncMakeSqlReadTankaAll into the caller's DataSet,
    ''' under the table name PI_TableNm. The DataSet is not cleared first. A negative Com01Err gives
    ''' -255, Inv gives 15, and anything else gives 0.
    ''' </summary>
    Public Function GetExtraTnk(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "GetExtraTnk"
        Dim RtCode As Integer = -255

        Dim StrSql As String = ""

        Dim Comerr As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "エキストラ単価データを設定するDataSetがNothingです"
                Exit Try
            End If

            StrSql = ""
            StrSql = FncMakeSqlReadTankaAll()
            Comerr = m_Com01.ExecuteAdapter(StrSql, PO_Ds, PI_TableNm)
            If CBool(Comerr < 0) Then
                PO_ErrMsg = "エキストラ単価マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf Comerr = Com01Def.Com01Err.Inv Then
                RtCode = 15
            Else
                RtCode = 0
            End If

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stFrame.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & stFrame.GetMethod().Name
        End Try

        Return RtCode
    End Function


    ''' <summary>
    ''' Builds the SELECT for one of the three tables. The WHERE clause always holds the KOUSYU_CD
    ''' and KAISYA_CD conditions and adds TO_SUNPOU only when m_Joken.ToSunpou is not empty. For
    ''' example, ToSunpou "10" with KousyuCd "A1" gives TO_SUNPOU = '10'AND KOUSYU_CD = 'A1' AND
    ''' KAISYA_CD = ..., while an empty ToSunpou returns every size for that code.
    ''' </summary>
    Private Function FncMakeSqlRead(ByVal PI_TBL_NM As String) As String
        Dim SbReadSql As New StringBuilder
        SbReadSql.Length = 0

        SbReadSql.AppendLine("SELECT  ")
        SbReadSql.AppendLine("KAISYA_CD, ")
        SbReadSql.AppendLine("KOUSYU_CD, ")
        SbReadSql.AppendLine("TO_SUNPOU, ")
        SbReadSql.AppendLine("SUR_WARI_FL, ")
        SbReadSql.AppendLine("SUR_DEC, ")
        SbReadSql.AppendLine("JUR_WARI_FL, ")
        SbReadSql.AppendLine("JUR_DEC,TRK_YMD, ")
        SbReadSql.AppendLine("MNT_YMD, ")
        SbReadSql.AppendLine("INPMAN, ")
        SbReadSql.AppendLine("CNTER ")
        ' The table name is placed into the text as given. Callers pass one of the three table
        ' names.
        SbReadSql.AppendLine("FROM " & PI_TBL_NM & " ")
        SbReadSql.AppendLine("WHERE  ")


        ' The TO_SUNPOU fragment ends in AND because the KOUSYU_CD line always follows it. That
        ' keeps the WHERE clause well formed whether or not this branch runs.
        If Not m_Joken.ToSunpou = "" Then
            SbReadSql.AppendLine("TO_SUNPOU = '" & CDec(m_Joken.ToSunpou) & "'AND ")
        End If
        ' An empty KousyuCd is still filtered here, as KOUSYU_CD = '', unlike
        ' FncMakeSqlReadTankaAll, which drops the condition when the value is empty.
        SbReadSql.AppendLine("KOUSYU_CD = '" & FncSqlStr(m_Joken.KousyuCd) & "' ")
        SbReadSql.AppendLine("AND KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        SbReadSql.AppendLine("ORDER BY ")
        SbReadSql.AppendLine("KOUSYU_CD, TO_SUNPOU ")

        Return SbReadSql.ToString()
    End Function
    ''' <summary>
    ''' Builds three SELECTs with identical column lists, one per table, joined by UNION ALL. Each
    ''' SELECT tags its rows with TABLE_FL 1, 2 or 4 and a fixed label. Each one LEFT JOINs
    ''' M11_KOUSYU on code and KAISYA_CD to pick up KOUSYU_NM. Only m_Joken.KousyuCd is used;
    ''' ToSunpou plays no part in this query.
    ''' </summary>
    Private Function FncMakeSqlReadTankaAll() As String
        Dim SbReadSql As New StringBuilder
        SbReadSql.Length = 0

        SbReadSql.AppendLine("( ")
        SbReadSql.AppendLine("SELECT  ")
        SbReadSql.AppendLine("1 AS TABLE_FL, ")
        SbReadSql.AppendLine("'寸法１設定値' AS TABLE_NM, ")
        SbReadSql.AppendLine("EX1.KOUSYU_CD, ")
        ' With a LEFT JOIN, a code that has no M11_KOUSYU row still appears, and ISNULL puts a
        ' fixed label in place of the missing name.
        SbReadSql.AppendLine("ISNULL(M11.KOUSYU_NM,'指定なし') AS KOUSYU_NM, ")
        SbReadSql.AppendLine("TO_SUNPOU, ")
        ' Flag value 0 maps to one label and every other value maps to the second one. The same
        ' CASE is used for SUR_WARI_FL and JUR_WARI_FL in all three SELECTs.
        SbReadSql.AppendLine("CASE SUR_WARI_FL WHEN 0 THEN '単価割増' ELSE '掛率割増' END AS SUR_WARI_FL_NM, ")
        SbReadSql.AppendLine("SUR_DEC, ")
        SbReadSql.AppendLine("CASE JUR_WARI_FL WHEN 0 THEN '単価割増' ELSE '掛率割増' END AS JUR_WARI_FL_NM, ")
        SbReadSql.AppendLine("JUR_DEC ")
        SbReadSql.AppendLine("FROM  ")
        SbReadSql.AppendLine("M58_EXTRA_TNK_1 AS EX1 ")
        SbReadSql.AppendLine("LEFT JOIN M11_KOUSYU AS M11 ON ")
        SbReadSql.AppendLine("M11.KOUSYU_CD = EX1.KOUSYU_CD AND ")
        SbReadSql.AppendLine("M11.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        SbReadSql.AppendLine("WHERE ")
        ' The code filter is added only when KousyuCd is non-empty, so an empty value lists every
        ' code for the KAISYA_CD. The trailing AND is always followed by the KAISYA_CD line.
        If Not m_Joken.KousyuCd = "" Then
            SbReadSql.AppendLine("EX1.KOUSYU_CD = '" & FncSqlStr(m_Joken.KousyuCd) & "' AND  ")
        End If
        SbReadSql.AppendLine("EX1.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        ' UNION ALL keeps every row from each table; TABLE_FL is what tells the three sources
        ' apart.
        SbReadSql.AppendLine(")UNION ALL( ")
        SbReadSql.AppendLine("SELECT  ")
        SbReadSql.AppendLine("2 AS TABLE_FL, ")
        SbReadSql.AppendLine("'寸法２設定値' AS TABLE_NM, ")
        SbReadSql.AppendLine("EX2.KOUSYU_CD, ")
        SbReadSql.AppendLine("ISNULL(M11.KOUSYU_NM,'指定なし') AS KOUSYU_NM, ")
        SbReadSql.AppendLine("TO_SUNPOU, ")
        SbReadSql.AppendLine("CASE SUR_WARI_FL WHEN 0 THEN '単価割増' ELSE '掛率割増' END AS SUR_WARI_FL_NM, ")
        SbReadSql.AppendLine("SUR_DEC, ")
        SbReadSql.AppendLine("CASE JUR_WARI_FL WHEN 0 THEN '単価割増' ELSE '掛率割増' END AS JUR_WARI_FL_NM, ")
        SbReadSql.AppendLine("JUR_DEC ")
        SbReadSql.AppendLine("FROM  ")
        SbReadSql.AppendLine("M58_EXTRA_TNK_2 AS EX2 ")
        SbReadSql.AppendLine("LEFT JOIN M11_KOUSYU AS M11 ON ")
        SbReadSql.AppendLine("M11.KOUSYU_CD = EX2.KOUSYU_CD AND ")
        SbReadSql.AppendLine("M11.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        SbReadSql.AppendLine("WHERE ")
        If Not m_Joken.KousyuCd = "" Then
            SbReadSql.AppendLine("EX2.KOUSYU_CD = '" & FncSqlStr(m_Joken.KousyuCd) & "' AND  ")
        End If
        SbReadSql.AppendLine("EX2.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        SbReadSql.AppendLine(")UNION ALL( ")
        SbReadSql.AppendLine("SELECT  ")
        SbReadSql.AppendLine("4 AS TABLE_FL, ")
        SbReadSql.AppendLine("'長さ設定値' AS TABLE_NM, ")
        SbReadSql.AppendLine("EX4.KOUSYU_CD, ")
        SbReadSql.AppendLine("ISNULL(M11.KOUSYU_NM,'指定なし') AS KOUSYU_NM, ")
        SbReadSql.AppendLine("TO_SUNPOU, ")
        SbReadSql.AppendLine("CASE SUR_WARI_FL WHEN 0 THEN '単価割増' ELSE '掛率割増' END AS SUR_WARI_FL_NM, ")
        SbReadSql.AppendLine("SUR_DEC, ")
        SbReadSql.AppendLine("CASE JUR_WARI_FL WHEN 0 THEN '単価割増' ELSE '掛率割増' END AS JUR_WARI_FL_NM, ")
        SbReadSql.AppendLine("JUR_DEC ")
        SbReadSql.AppendLine("FROM  ")
        SbReadSql.AppendLine("M58_EXTRA_TNK_4 AS EX4 ")
        SbReadSql.AppendLine("LEFT JOIN M11_KOUSYU AS M11 ON ")
        SbReadSql.AppendLine("M11.KOUSYU_CD = EX4.KOUSYU_CD AND ")
        SbReadSql.AppendLine("M11.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        SbReadSql.AppendLine("WHERE ")
        If Not m_Joken.KousyuCd = "" Then
            SbReadSql.AppendLine("EX4.KOUSYU_CD = '" & FncSqlStr(m_Joken.KousyuCd) & "' AND  ")
        End If
        SbReadSql.AppendLine("EX4.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        SbReadSql.AppendLine(") ")
        ' This ORDER BY follows the last parenthesised SELECT and sorts the combined result: by
        ' TABLE_FL first, then code, then size. Rows from table _1 therefore come before those
        ' from _2 and _4.
        SbReadSql.AppendLine("ORDER BY  ")
        SbReadSql.AppendLine("TABLE_FL,KOUSYU_CD,TO_SUNPOU ")


        Return SbReadSql.ToString()
    End Function


    ''' <summary>
    ''' Reads the first row of one table for one code and size. It sets m_Joken from the arguments,
    ''' so both must be non-Nothing, because Trim is called on them. An empty PI_Tosunpou drops the
    ''' size condition, and the smallest TO_SUNPOU for the code is returned. The Inv result returns
    ''' 15 with PO_Data still initialized, so its CNTER is -1.
    ''' </summary>
    Public Function GetOneExtraTnk(ByVal PI_TableNm As String, ByVal PI_HinBnrCd As String, ByVal PI_Tosunpou As String, ByRef PO_Data As gtypExtraTnk, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "GetOneExtraTnk"
        Dim RtCode As Integer = -255

        Dim StrSql As String = ""
        Dim ReadDs As DataSet = Nothing

        Dim Comerr As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            m_Joken.Initialize()
            m_Joken.KousyuCd = PI_HinBnrCd.Trim
            m_Joken.ToSunpou = PI_Tosunpou.Trim

            ' PO_Data is reset before the read, so every failure path leaves initialized values
            ' rather than the caller's earlier data.
            PO_Data.Initialize()

            StrSql = ""
            StrSql = FncMakeSqlRead(PI_TableNm)

            ReadDs = New DataSet
            Comerr = m_Com01.ExecuteAdapter(StrSql, ReadDs, "")

            If CBool(Comerr < 0) Then
                PO_ErrMsg = "エキストラ単価マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf Comerr = Com01Def.Com01Err.Inv Then
                RtCode = 15

                ReadDs.Dispose()
                ReadDs = Nothing
                Exit Try
            End If
            ' Rows(0) is the first row in the KOUSYU_CD, TO_SUNPOU order produced by
            ' FncMakeSqlRead.
            SetToStruct(PI_TableNm, ReadDs.Tables(0).Rows(0), PO_Data)
            ReadDs.Dispose()
            ReadDs = Nothing

            RtCode = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stFrame.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & stFrame.GetMethod().Name
        Finally
            Try
                If ReadDs IsNot Nothing Then
                    ReadDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return RtCode
    End Function

    ''' <summary>
    ''' Inserts one row. TRK_YMD and MNT_YMD are both taken from server time, and CNTER is not in
    ''' the column list. Return values: -100 for PrKeyErr, -115 for LockErr, and -255 for other
    ''' failures. When PI_CanCommit is False, no transaction call is made here, and the caller
    ''' decides when to commit or roll back.
    ''' </summary>
    Public Function FncInsert(ByVal PI_TableNm As String, ByRef PI_AddStruct As gtypExtraTnk, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "FncInsert"
        Dim RtCode As Integer = -255
        Dim RtnBool As Boolean = False
        Dim SbSql As New StringBuilder
        Dim Comerr As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""
            ' RtnBool records that this call opened the transaction. The Finally block rolls back
            ' only in that case, and only when RtCode is not 0.
            If PI_CanCommit Then
                Comerr = m_Com01.BeginTrans()
                If Comerr <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    RtnBool = True
                End If
            End If

            SbSql.Length = 0
            SbSql.AppendLine("INSERT INTO " & PI_TableNm & "( ")
            SbSql.AppendLine("KAISYA_CD, ")
            SbSql.AppendLine("KOUSYU_CD, ")
            SbSql.AppendLine("TO_SUNPOU, ")
            SbSql.AppendLine("SUR_WARI_FL, ")
            SbSql.AppendLine("SUR_DEC, ")
            SbSql.AppendLine("JUR_WARI_FL, ")
            SbSql.AppendLine("JUR_DEC, ")
            SbSql.AppendLine("TRK_YMD, ")
            SbSql.AppendLine("MNT_YMD, ")
            SbSql.AppendLine("INPMAN ")
            SbSql.AppendLine(") VALUES ( ")
            SbSql.AppendLine("'" & FK01.gstrKaiCd & "',")
            SbSql.AppendLine("'" & FncSqlStr(PI_AddStruct.KOUSYU_CD) & "',")
            ' Numeric fields and the enum flags, cast to Integer, are written without quotes.
            ' String fields go through FncSqlStr inside quotes.
            SbSql.AppendLine("" & PI_AddStruct.TO_SUNPOU & ",")
            SbSql.AppendLine("" & CInt(PI_AddStruct.SUR_WARI_FL) & ",")
            SbSql.AppendLine("" & PI_AddStruct.SUR_DEC & ",")
            SbSql.AppendLine("" & CInt(PI_AddStruct.JUR_WARI_FL) & ",")
            SbSql.AppendLine("" & PI_AddStruct.JUR_DEC & ",")
            SbSql.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "',")
            SbSql.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "',")
            SbSql.AppendLine("'" & FncSqlStr(PI_AddStruct.INPMAN) & "'")
            SbSql.AppendLine(" )")

            Dim intRows As Integer = 0
            Comerr = m_Com01.RunSql(SbSql.ToString(), intRows)
            ' A duplicate key maps to -100 and a lock conflict to -115. Any other non-zero code
            ' keeps -255. Each message ends with the KOUSYU_CD.
            If Comerr = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_AddStruct.KOUSYU_CD & "]])"
                RtCode = -100
                Exit Try
            ElseIf Comerr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_AddStruct.KOUSYU_CD & "]])"
                RtCode = -115
                Exit Try
            ElseIf Comerr <> 0 Then
                PO_ErrMsg = "単価マスタの追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_AddStruct.KOUSYU_CD & "]])"
                Exit Try
            End If

            ' RtnBool is cleared after Commit so that the Finally block does not roll back a
            ' transaction that has already been committed.
            If PI_CanCommit Then
                m_Com01.Commit()
                RtnBool = False
            End If

            RtCode = 0

        Catch ex As Exception

            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stFrame.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & stFrame.GetMethod().Name
        Finally
            ' Rollback needs all three conditions together: a failure status, a call that asked to
            ' commit, and a transaction that this call opened and has not yet committed.
            If RtCode <> 0 And PI_CanCommit And RtnBool = True Then
                m_Com01.RollBack()
                RtnBool = False
            End If
        End Try
        Return RtCode
    End Function

    ''' <summary>
    ''' Locks the row with FncLockMyRec, passing PI_UpdStruct.CNTER as the expected counter. It then
    ''' updates only SUR_WARI_FL, SUR_DEC, JUR_WARI_FL and JUR_DEC; key columns, dates, INPMAN and
    ''' CNTER are not changed by this statement. A counter mismatch returns -100 and a row missing
    ''' at lock time returns -150. An affected-row count other than 1 returns -255.
    ''' </summary>
    Public Function FncUpdate(ByRef PI_TableNm As String, ByRef PI_UpdStruct As gtypExtraTnk, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "FncUpdate"
        Dim RtCode As Integer = -255
        Dim RtnBool As Boolean = False
        Dim SbSql As New StringBuilder
        Dim Comerr As Com01Def.Com01Err
        Dim IntRtn As Integer

        Dim IntCnt As Integer
        Try
            PO_ErrMsg = ""
            If PI_CanCommit Then
                Comerr = m_Com01.BeginTrans()
                If Comerr <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    RtnBool = True
                End If
            End If

            ' The lock runs before the UPDATE and on the same Com01 instance, so the UPDLOCK is
            ' held until commit or rollback. With PI_CanCommit False, the caller's transaction
            ' decides how long the lock lasts.
            IntRtn = FncLockMyRec(PI_TableNm, PI_UpdStruct, PO_ErrMsg, PI_UpdStruct.CNTER)
            If IntRtn <> 0 Then
                RtCode = IntRtn
                Exit Try
            End If

            SbSql.Length = 0
            SbSql.AppendLine(" UPDATE " & PI_TableNm & " SET ")

            SbSql.AppendLine(" SUR_WARI_FL = " & CInt(PI_UpdStruct.SUR_WARI_FL) & ", ")
            SbSql.AppendLine(" SUR_DEC = " & PI_UpdStruct.SUR_DEC & ", ")
            SbSql.AppendLine(" JUR_WARI_FL = " & CInt(PI_UpdStruct.JUR_WARI_FL) & ", ")
            SbSql.AppendLine(" JUR_DEC = " & PI_UpdStruct.JUR_DEC & " ")

            SbSql.AppendLine(" WHERE ")
            SbSql.AppendLine(" KOUSYU_CD = '" & FncSqlStr(PI_UpdStruct.KOUSYU_CD) & "' AND ")
            SbSql.AppendLine(" TO_SUNPOU = '" & PI_UpdStruct.TO_SUNPOU & "' AND ")
            SbSql.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            Comerr = m_Com01.RunSql(SbSql.ToString(), IntCnt)
            If Comerr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_UpdStruct.KOUSYU_CD & "]])"
                RtCode = -115
                Exit Try
            ElseIf Comerr <> 0 Then
                PO_ErrMsg = "単価マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_UpdStruct.KOUSYU_CD & "]])"
                Exit Try
            End If

            ' Exactly one row must change. Zero rows, or more than one, is reported as a failure
            ' and rolled back when this call owns the transaction.
            If IntCnt <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_UpdStruct.KOUSYU_CD & "]])"
                Exit Try
            End If


            If PI_CanCommit Then
                m_Com01.Commit()
                RtnBool = False
            End If

            RtCode = 0

        Catch ex As Exception

            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stFrame.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & stFrame.GetMethod().Name
        Finally
            If RtCode <> 0 And PI_CanCommit And RtnBool = True Then
                m_Com01.RollBack()
                RtnBool = False
            End If
        End Try
        Return RtCode
    End Function

    ''' <summary>
    ''' Locks the row with FncLockMyRec without a counter check, since -1 is passed, and then
    ''' deletes it by code, size and KAISYA_CD. A missing row is caught at the lock step as -150,
    ''' before the DELETE runs. The number of deleted rows is not checked.
    ''' </summary>
    Public Function FncDelete(ByVal PI_TableNm As String, ByRef PI_DelStruct As gtypExtraTnk, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "FncDelete"
        Dim RtCode As Integer = -255
        Dim RtnBool As Boolean = False
        Dim SbSql As New StringBuilder
        Dim Comerr As Com01Def.Com01Err
        Dim IntRtn As Integer

        Dim IntCnt As Integer
        Try
            PO_ErrMsg = ""
            If PI_CanCommit Then
                Comerr = m_Com01.BeginTrans()
                If Comerr <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    RtnBool = True
                End If
            End If

            ' Lock results other than 0 are passed back unchanged as this method's status.
            IntRtn = FncLockMyRec(PI_TableNm, PI_DelStruct, PO_ErrMsg, -1)
            If IntRtn <> 0 Then
                RtCode = IntRtn
                Exit Try
            End If

            SbSql.Length = 0
            SbSql.AppendLine(" DELETE FROM  " & PI_TableNm & " ")
            SbSql.AppendLine(" WHERE ")
            SbSql.AppendLine(" KOUSYU_CD = '" & FncSqlStr(PI_DelStruct.KOUSYU_CD) & "' AND")
            SbSql.AppendLine(" TO_SUNPOU = " & PI_DelStruct.TO_SUNPOU & " AND")
            SbSql.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' ")


            Comerr = m_Com01.RunSql(SbSql.ToString(), IntCnt)
            ' LockErr on the DELETE returns -115. Other non-zero codes keep -255 and the caller
            ' gets a message.
            If Comerr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_DelStruct.KOUSYU_CD & "]])"
                RtCode = -115
                Exit Try
            ElseIf Comerr <> 0 Then
                PO_ErrMsg = "単価マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_DelStruct.KOUSYU_CD & "]])"
                Exit Try
            End If
            If PI_CanCommit Then
                m_Com01.Commit()
                RtnBool = False
            End If

            RtCode = 0

        Catch ex As Exception

            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stFrame.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & stFrame.GetMethod().Name
        Finally
            If RtCode <> 0 And PI_CanCommit And RtnBool = True Then
                m_Com01.RollBack()
                RtnBool = False
            End If
        End Try
        Return RtCode
    End Function
    ''' <summary>
    ''' Selects CNTER for one keyed row WITH (UPDLOCK), so other UPDLOCK readers and writers of that
    ''' row wait or fail until the current transaction ends. Status results: LockErr gives -255 with
    ''' a message, Inv gives -150, any other non-Ok result gives -255, and success gives 0.
    ''' </summary>
    Public Function FncLockMyRec(ByVal PI_TableNm As String, ByVal PI_Tnk As gtypExtraTnk, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Const theThisMethodName As String = "FncLockMyRec"
        Dim comerr1 As Com01Def.Com01Err
        Dim RtnDataSet As DataSet = Nothing
        Dim sqlSb As New StringBuilder
        Dim RtCode As Integer = -255

        Try
            PO_ErrMsg = ""

            sqlSb.Length = 0
            sqlSb.AppendLine("SELECT CNTER FROM " & PI_TableNm & " WITH (UPDLOCK) ")
            sqlSb.AppendLine("WHERE ")
            sqlSb.AppendLine("KOUSYU_CD = '" & FncSqlStr(PI_Tnk.KOUSYU_CD) & "' AND ")
            sqlSb.AppendLine("TO_SUNPOU = " & PI_Tnk.TO_SUNPOU & " AND ")
            sqlSb.AppendLine("KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            RtnDataSet = New DataSet

            comerr1 = m_Com01.ExecuteAdapter(sqlSb.ToString(), RtnDataSet, "")

            If comerr1 = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_Tnk.KOUSYU_CD & "])"

                Exit Try
            ElseIf comerr1 = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "他の端末または他の処理により削除されています。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_Tnk.KOUSYU_CD & "])"

                RtCode = -150
                Exit Try
            ElseIf comerr1 <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ロックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_Tnk.KOUSYU_CD & "])"
                Exit Try
            End If

            ' -1 means "do not compare". Otherwise the first returned row's CNTER must equal
            ' PI_OldCnter. For example, if a caller read CNTER 3 and another process has since
            ' changed it to 4, then 4 <> 3 gives -100.
            If PI_OldCnter <> -1 Then
                If CInt(RtnDataSet.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                    PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                    PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_Tnk.KOUSYU_CD & "])"
                    RtCode = -100
                    Exit Try
                End If
            End If

            ' Disposed and set to Nothing here so that the Finally block does not dispose it
            ' twice.
            RtnDataSet.Dispose()
            RtnDataSet = Nothing

            RtCode = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                        stFrame.GetMethod().ReflectedType.ToString() & ControlChars.CrLf &
                        stFrame.GetMethod().Name


        Finally
            Try
                If RtnDataSet IsNot Nothing Then
                    RtnDataSet.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
        Return RtCode
    End Function


    ''' <summary>
    ''' Removes every row for one KOUSYU_CD from the _1, _2 and _4 tables, in that order. Each table
    ''' is locked with FncLockMyRecAll before its DELETE. When PI_CanCommit is True, all three
    ''' deletes share one transaction, so a failure on a later table rolls back the earlier deletes.
    ''' When Com01 reports Inv for a table at the lock step, the loop stops with -150 and the
    ''' remaining tables are left untouched.
    ''' </summary>
    Public Function FncDeleteAll(ByRef PI_HinBnrCd As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "FncDelete"
        Dim RtCode As Integer = -255
        Dim RtnBool As Boolean = False
        Dim SbSql As New StringBuilder
        Dim Comerr As Com01Def.Com01Err
        Dim IntRtn As Integer

        Try
            PO_ErrMsg = ""
            If PI_CanCommit Then
                Comerr = m_Com01.BeginTrans()
                If Comerr <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    RtnBool = True
                End If
            End If

            ' The table order and names match the loop in GetExtraTnk, so both methods cover the
            ' same three tables.
            Dim TBLNM As String
            For i As Integer = 0 To 2
                Select Case i
                    Case 0
                        TBLNM = "M58_EXTRA_TNK_1"
                    Case 1
                        TBLNM = "M58_EXTRA_TNK_2"
                    Case Else
                        TBLNM = "M58_EXTRA_TNK_4"
                End Select

                ' Passing -1 skips the counter comparison. The lock covers every size row of the
                ' code in the current table.
                IntRtn = FncLockMyRecAll(TBLNM, PI_HinBnrCd, PO_ErrMsg, -1)
                If IntRtn <> 0 Then
                    RtCode = IntRtn
                    Exit Try
                End If

                SbSql.Length = 0
                SbSql.AppendLine(" DELETE FROM  " & TBLNM & " ")
                SbSql.AppendLine(" WHERE ")
                SbSql.AppendLine(" KOUSYU_CD = '" & FncSqlStr(PI_HinBnrCd) & "' AND")
                SbSql.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' ")


                ' IntCnt is a new local for each table and is not checked, so a DELETE that
                ' removes no rows still counts as success.
                Dim IntCnt As Integer = 0
                Comerr = m_Com01.RunSql(SbSql.ToString(), IntCnt)
                If Comerr = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_HinBnrCd & "]])"
                    RtCode = -115
                    Exit Try
                ElseIf Comerr <> 0 Then
                    PO_ErrMsg = "単価マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_HinBnrCd & "]])"
                    Exit Try
                End If
            Next

            ' Commit happens only after all three tables have been locked and deleted.
            If PI_CanCommit Then
                m_Com01.Commit()
                RtnBool = False
            End If

            RtCode = 0

        Catch ex As Exception

            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stFrame.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & stFrame.GetMethod().Name
        Finally
            If RtCode <> 0 And PI_CanCommit And RtnBool = True Then
                m_Com01.RollBack()
                RtnBool = False
            End If
        End Try
        Return RtCode
    End Function
    ''' <summary>
    ''' Works like FncLockMyRec but is keyed only by KOUSYU_CD and KAISYA_CD, so the UPDLOCK covers
    ''' every TO_SUNPOU row of the code in PI_TableNm. The status mapping is the same: LockErr gives
    ''' -255, Inv gives -150, other non-Ok results give -255, and success gives 0.
    ''' </summary>
    Public Function FncLockMyRecAll(ByVal PI_TableNm As String, ByVal PI_HinBnrCd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Const theThisMethodName As String = "FncLockMyRec"
        Dim comerr1 As Com01Def.Com01Err
        Dim RtnDataSet As DataSet = Nothing
        Dim sqlSb As New StringBuilder
        Dim RtCode As Integer = -255

        Try
            PO_ErrMsg = ""

            sqlSb.Length = 0
            sqlSb.AppendLine("SELECT CNTER FROM " & PI_TableNm & " WITH (UPDLOCK) ")
            sqlSb.AppendLine("WHERE ")
            sqlSb.AppendLine("KOUSYU_CD = '" & FncSqlStr(PI_HinBnrCd) & "' AND ")
            sqlSb.AppendLine("KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            RtnDataSet = New DataSet

            comerr1 = m_Com01.ExecuteAdapter(sqlSb.ToString(), RtnDataSet, "")

            If comerr1 = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_HinBnrCd & "])"

                Exit Try
            ElseIf comerr1 = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "他の端末または他の処理により削除されています。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_HinBnrCd & "])"

                RtCode = -150
                Exit Try
            ElseIf comerr1 <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ロックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_HinBnrCd & "])"
                Exit Try
            End If

            ' When a counter is supplied, only the first returned row's CNTER is compared with it,
            ' even though the query can return several rows for one code.
            If PI_OldCnter <> -1 Then
                If CInt(RtnDataSet.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                    PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                    PO_ErrMsg = PO_ErrMsg & "(エキストラ単価マスタ　鋼種コード[" & PI_HinBnrCd & "])"
                    RtCode = -100
                    Exit Try
                End If
            End If

            RtnDataSet.Dispose()
            RtnDataSet = Nothing

            RtCode = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                        stFrame.GetMethod().ReflectedType.ToString() & ControlChars.CrLf &
                        stFrame.GetMethod().Name


        Finally
            Try
                If RtnDataSet IsNot Nothing Then
                    RtnDataSet.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
        Return RtCode
    End Function
End Class
