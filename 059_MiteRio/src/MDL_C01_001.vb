Option Strict On
Option Explicit On

''' <summary>
''' The MakeSql_ functions read m_DefMstCd whenever a referenced master is missing from the copy
''' list, so GetDefMstCd has to run before FncMakeCopyMst for those fallbacks to carry real codes.
''' With the list built in FncMakeDefaultData, every fallback that would read m_DefMstCd is skipped,
''' because each referenced master that has a default is in that list.
''' </summary>
Module MDL_C01_001

#Region "定数定義"

#End Region

#Region "変数定義"
    ''' <summary>
    ''' Filled by GetDefMstCd and read by the MakeSql_ functions whenever a referenced master is not
    ''' in the copy list.
    ''' </summary>
    Private m_DefMstCd As DefMstCd
#End Region

#Region "列挙体定義"

#End Region

#Region "構造体定義"
    ''' <summary>
    ''' Holds the default master codes read from the template company, one per master. They are
    ''' stored with single quotes already doubled, ready to be placed inside SQL literals.
    ''' </summary>
    Private Structure DefMstCd
        ''' <summary>
        ''' Lowest warehouse code of the template company. Of the MakeSql_ functions, only
        ''' MakeSql_M52_HIN reads it, for SOUKO_CD when M50_SOUKO is not copied.
        ''' </summary>
        Public SOUKO_CD As String
        ''' <summary>
        ''' Lowest collection code of the template company. It is the one fallback for all the
        ''' collection-code columns of M32_TOKSK and M42_SIRSK, so they all receive the same code.
        ''' </summary>
        Public KAISYU_CD As String
        ''' <summary>
        ''' Filled from the JIGYOU_CD column of M20_JIGYOUSYO. It is the JIGYOU_CD fallback for
        ''' M32_TOKSK, M33_NOUNYUSAKI, M34_CHOKUSOSAKI, M42_SIRSK, M52_HIN and M28_BUKA, but not for
        ''' M50_SOUKO, which uses a blank.
        ''' </summary>
        Public JIGYO_CD As String
        ''' <summary>
        ''' Filled from M28_BUKA. Only MakeSql_M29_TANTO reads it, for BUKA_CD.
        ''' </summary>
        Public BUKA_CD As String
        ''' <summary>
        ''' Filled from the TAN_CD column of M29_TANTO. It is the EIG_TNT_CD fallback for M32_TOKSK
        ''' and M42_SIRSK.
        ''' </summary>
        Public TANTO_CD As String
        Public TUKA_CD As String

        ''' <summary>
        ''' Sets every code to an empty string. A fallback that is built after a reset and before a
        ''' successful read therefore gives the literal '' in the INSERT.
        ''' </summary>
        Public Sub Initialize()
            SOUKO_CD = ""
            KAISYU_CD = ""
            JIGYO_CD = ""
            BUKA_CD = ""
            TANTO_CD = ""
            TUKA_CD = ""
        End Sub
    End Structure
#End Region

#Region "クラス定義"

#End Region

#Region "自クラスのプロパティ定義"

#End Region

#Region "初期処理"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_nSyoriStep"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncMakeDefaultData(ByRef PO_ErrMsg As String, PI_nSyoriStep As Integer) As Integer
        Const THIS_METHOD_NAME As String = "FncMakeDefaultData"
        '-----------------------------------------------------------------------
        '機能      :初期処理
        '           ・テーブル複写
        '           ・運用設定
        '
        '返り値    :0      ：正常
        '           0以外   ：エラー
        '-----------------------------------------------------------------------
        Dim RtnSts As Integer = -255
        ' One builder is reused for the UPDATE below by setting Length to 0 before each statement.
        Dim StrSql As New System.Text.StringBuilder
        ' Holds one entry per name in ListTable. FncMakeCopyMst walks it in order, and the
        ' MakeSql_ functions search it to decide whether reference columns are kept.
        Dim ListCopyMst As List(Of MDL_C01_Main.typeCopyMst) = Nothing
        ' The tables are copied from the template in this order. M20_JIGYOUSYO, M23_KAISYU,
        ' M28_BUKA, M29_TANTO and M50_SOUKO appear here, so reference columns that point at them
        ' are copied as they are instead of being replaced with defaults.
        Dim ListTable() As String = {"C03_SAIBANOYA", "C06_DENKU", "C11_KOUMOKU", "C12_PROGRAM", "C13_KINSI_PG", _
                                     "C15_UNYO", "C81_YAYOI", "C83_BUGYO", "C84_DAIJIN", "M07_MIT_TEKIYO", _
                                     "M20_JIGYOUSYO", "M21_TANI", "M22_KEISYO", "M23_KAISYU", "M30_KENGEN", "M50_SOUKO", "M28_BUKA", _
                                     "M29_TANTO", "M31_TOKSK_BNR", "M41_SIRSK_BNR"}
        ' Any exception in the copy or the settings writes lands in the Catch below, and RtnSts
        ' stays at -255.
        Try
            ' Starts empty, so a caller that gets 0 back can show PO_ErrMsg without leftovers from
            ' an earlier call.
            PO_ErrMsg = ""

            '--------------------------------------------------------------------------
            'コピー対象テーブルリスト作成
            ListCopyMst = New List(Of MDL_C01_Main.typeCopyMst)
            ' Each name is added once and in ListTable order, so FncMakeCopyMst copies the tables
            ' in exactly that order. None of these names holds a comma, so its Split yields one
            ' table per entry.
            For i As Integer = 0 To ListTable.Count - 1
                ' A new entry is built for each name, so no table name or check value carries over
                ' between entries.
                Dim CopyMst As New MDL_C01_Main.typeCopyMst
                CopyMst.sTableNm = ListTable(i)
                ' sErrCheckTbl is set to blank for every entry. FncMakeCopyMst, MakeInsertValues
                ' and the MakeSql_ functions here read only sTableNm.
                CopyMst.sErrCheckTbl = ""
                ' Whether a reference column is kept depends on membership in this list, not on
                ' copy order. M28_BUKA's JIGYOU_CD, for example, keeps its template value because
                ' M20_JIGYOUSYO is listed, even though that master is copied earlier.
                ListCopyMst.Add(CopyMst)
            Next
            'テーブル複写
            If (FncMakeCopyMst(ListCopyMst, "9999", PO_ErrMsg, PI_nSyoriStep) <> 0) Then Exit Try

            '--------------------------------------------------------------------------
            '運用設定　処理年月日
            'UNYO_KEY:KESSAN_MD
            'UNYO_VAL:2015xxxx
            StrSql.Length = 0
            ' This must run after the table copy, because copying C15_UNYO deletes the new
            ' company's setting rows and re-inserts them from the template. It is an UPDATE, so it
            ' adds no row when the template company has no KESSAN_MD row. The value has its quotes
            ' doubled so it can sit inside the SQL literal.
            StrSql.AppendLine("UPDATE C15_UNYO SET UNYO_VAL = '" & Replace(m_NewKessanMd99, "'", "''") & "' WHERE UNYO_KEY ='KESSAN_MD' AND KAISYA_CD ='" & Replace(m_NewKaisyaCd, "'", "''") & "' ")
            ' A non-zero result from RunSql is treated as failure. The method then leaves before
            ' any of the six display and calculation settings are written.
            If FK01.gcnnMain.RunSql(StrSql.ToString, Nothing) <> 0 Then
                ' The message tells the date update apart from the table copy failures, whose
                ' messages come from FncMakeCopyMst.
                PO_ErrMsg = "運用設定の日付更新に失敗しました"
                Exit Try
            End If
            ' Each call writes one key for m_NewKaisyaCd, using the module field's value at the
            ' time this runs.
            FK01.FK01_WriteUnyoInfo("", "", "TANKA_SYOSU_DISP", m_TankaSyosuDisp, PO_ErrMsg, True, True, "", "", "", m_NewKaisyaCd)
            ' The same call shape as the line above. Only the key and the module field change, and
            ' every row goes to the new company code.
            FK01.FK01_WriteUnyoInfo("", "", "SUR_SYOSU_DISP", m_SurSyosuDisp, PO_ErrMsg, True, True, "", "", "", m_NewKaisyaCd)
            FK01.FK01_WriteUnyoInfo("", "", "JUR_SYOSU_DISP", m_JurSyosuDisp, PO_ErrMsg, True, True, "", "", "", m_NewKaisyaCd)
            ' These three keys pair with the three _DISP keys above by prefix: TANKA with TANKA,
            ' SUR with SUR and JUR with JUR.
            FK01.FK01_WriteUnyoInfo("", "", "TANKA_SYOSU_CALC", m_TankaSyosuCalc, PO_ErrMsg, True, True, "", "", "", m_NewKaisyaCd)
            FK01.FK01_WriteUnyoInfo("", "", "SUR_SYOSU_CALC", m_SurSyosuCalc, PO_ErrMsg, True, True, "", "", "", m_NewKaisyaCd)
            ' After this sixth write, control goes straight to RtnSts = 0. The six calls are not
            ' wrapped in checks on their results here.
            FK01.FK01_WriteUnyoInfo("", "", "JUR_SYOSU_CALC", m_JurSyosuCalc, PO_ErrMsg, True, True, "", "", "", m_NewKaisyaCd)

            ' Success is reported only after every step has finished. An Exit Try leaves -255 with
            ' PO_ErrMsg set.
            RtnSts = 0
        Catch ex As Exception
            ' GetFrame(0) is the current method's frame, so the message names this module and
            ' method. The same pattern ends every method here.
            Dim st As New StackTrace()
            ' Frame 0 belongs to the method that builds the StackTrace. The type name and method
            ' name in the message therefore name this module and FncMakeDefaultData, not a callee
            ' that threw.
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message has four parts: the exception text, a blank line, the reflected type
            ' name and the method name, each on its own line.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        ' Returns 0 only when the copy, the date update and the settings writes all ran. Every
        ' other path returns -255 and leaves PO_ErrMsg set.
        Return RtnSts
    End Function

    ''' <summary>
    ''' 規定値マスタコードの取得
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDefMstCd(ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "GetDefMstCd"
        '-----------------------------------------------------------------------
        '機能      :マスタコードの規定値を取得する
        '
        '返り値    :0      ：正常
        '           0以外   ：エラー
        '-----------------------------------------------------------------------
        Dim RtnSts As Integer = -255
        ' Reused for all five queries by resetting Length to 0 before each one.
        Dim StrSql As New System.Text.StringBuilder
        ' Holds only the DataSet of the current query. The Finally block disposes whichever one
        ' was assigned last.
        Dim DsMst As DataSet = Nothing
        Try
            ' m_DefMstCd is module-level and shared by every later copy. It is cleared first, so
            ' when a step fails, the codes after that step stay blank instead of keeping values
            ' from an earlier call.
            m_DefMstCd.Initialize()
            '--------------------------------------------------------------------------
            '倉庫コード
            StrSql.Length = 0
            ' MIN picks the smallest code among the template company's rows by the column's
            ' ordering. For codes 010, 002 and 005, the default is 002, whatever the insert order
            ' of the rows was.
            StrSql.AppendLine("SELECT MIN(SOUKO_CD) AS SOUKO_CD FROM M50_SOUKO WHERE KAISYA_CD = '9999'")
            ' A new DataSet for each query makes Tables(0) this query's result and not an earlier
            ' one's.
            DsMst = New DataSet
            ' Only Ok fills the default. Inv and any other result stop the run, each with its own
            ' message.
            Select Case FK01.gcnnMain.ExecuteAdapter(StrSql.ToString, DsMst, "")
                ' Only this branch writes the field. On any other branch the field keeps the empty
                ' string set by Initialize.
                Case Com01Def.Com01Err.Ok
                    ' MIN without GROUP BY always returns exactly one row, so Rows(0) exists
                    ' whenever the query succeeds. When the template has no rows, the value is
                    ' DBNull, whose ToString is an empty string, and the default code becomes
                    ' blank. Quotes are doubled here once, and the MakeSql_ functions rely on
                    ' that.
                    m_DefMstCd.SOUKO_CD = DsMst.Tables(0).Rows(0)("SOUKO_CD").ToString.Replace("'", "''")
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "倉庫ｺｰﾄﾞの規定値が登録されていません"
                    ' A missing default returns 15. A read failure or an exception leaves -255, so
                    ' callers can tell the two cases apart. PO_ErrMsg is set in both.
                    RtnSts = 15
                    Exit Try
                ' Every result other than Ok and Inv ends here, leaving RtnSts at -255 with a
                ' read-failure message.
                Case Else
                    PO_ErrMsg = "倉庫ｺｰﾄﾞの読み込みに失敗しました"
                    Exit Try
            End Select

            '--------------------------------------------------------------------------
            '回収コード
            StrSql.Length = 0
            ' Same pattern as the warehouse read. Its result is the one fallback for all the
            ' collection-code columns of M32_TOKSK and M42_SIRSK.
            StrSql.AppendLine("SELECT MIN(KAISYU_CD) AS KAISYU_CD FROM M23_KAISYU WHERE KAISYA_CD = '9999'")
            DsMst = New DataSet
            Select Case FK01.gcnnMain.ExecuteAdapter(StrSql.ToString, DsMst, "")
                Case Com01Def.Com01Err.Ok
                    ' Runs only after the warehouse read succeeded. A failure in that earlier step
                    ' exits before this query is sent.
                    m_DefMstCd.KAISYU_CD = DsMst.Tables(0).Rows(0)("KAISYU_CD").ToString.Replace("'", "''")
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "回収ｺｰﾄﾞの規定値が登録されていません"
                    RtnSts = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "回収ｺｰﾄﾞの読み込みに失敗しました"
                    Exit Try
            End Select

            '--------------------------------------------------------------------------
            '事業所コード
            StrSql.Length = 0
            ' The column is JIGYOU_CD in the table, while the structure field is JIGYO_CD. The
            ' alias keeps the Rows(0) lookup on the table's spelling.
            StrSql.AppendLine("SELECT MIN(JIGYOU_CD) AS JIGYOU_CD FROM M20_JIGYOUSYO WHERE KAISYA_CD = '9999'")
            DsMst = New DataSet
            Select Case FK01.gcnnMain.ExecuteAdapter(StrSql.ToString, DsMst, "")
                Case Com01Def.Com01Err.Ok
                    ' Quotes are doubled once here. The MakeSql_ functions wrap this value in
                    ' single quotes without another Replace.
                    m_DefMstCd.JIGYO_CD = DsMst.Tables(0).Rows(0)("JIGYOU_CD").ToString.Replace("'", "''")
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "事業所ｺｰﾄﾞの規定値が登録されていません"
                    RtnSts = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "事業所ｺｰﾄﾞの読み込みに失敗しました"
                    Exit Try
            End Select

            '--------------------------------------------------------------------------
            '部課コード
            StrSql.Length = 0
            ' Read fourth, so it stays blank when any of the warehouse, collection or office reads
            ' has failed.
            StrSql.AppendLine("SELECT MIN(BUKA_CD) AS BUKA_CD FROM M28_BUKA WHERE KAISYA_CD = '9999'")
            DsMst = New DataSet
            Select Case FK01.gcnnMain.ExecuteAdapter(StrSql.ToString, DsMst, "")
                Case Com01Def.Com01Err.Ok
                    m_DefMstCd.BUKA_CD = DsMst.Tables(0).Rows(0)("BUKA_CD").ToString.Replace("'", "''")
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "部課ｺｰﾄﾞの規定値が登録されていません"
                    RtnSts = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "部課ｺｰﾄﾞの読み込みに失敗しました"
                    Exit Try
            End Select

            '--------------------------------------------------------------------------
            '担当者コード
            StrSql.Length = 0
            ' TAN_CD is the column name in M29_TANTO, and it is stored as TANTO_CD for the
            ' EIG_TNT_CD fallbacks.
            StrSql.AppendLine("SELECT MIN(TAN_CD) AS TAN_CD FROM M29_TANTO WHERE KAISYA_CD = '9999'")
            DsMst = New DataSet
            Select Case FK01.gcnnMain.ExecuteAdapter(StrSql.ToString, DsMst, "")
                Case Com01Def.Com01Err.Ok
                    ' Fallbacks can only be trusted after the method returns 0. At that point all
                    ' five codes hold the template minimums, or blanks where the template had no
                    ' rows.
                    m_DefMstCd.TANTO_CD = DsMst.Tables(0).Rows(0)("TAN_CD").ToString.Replace("'", "''")
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "担当者ｺｰﾄﾞの規定値が登録されていません"
                    RtnSts = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "担当者ｺｰﾄﾞの読み込みに失敗しました"
                    Exit Try
            End Select

            ' Reached only when all five reads took the Ok branch.
            RtnSts = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Same message layout as in FncMakeDefaultData. The frame names GetDefMstCd.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                ' Disposal errors are swallowed so they cannot replace the result or message set
                ' above.
                If (DsMst IsNot Nothing) Then
                    ' Runs in Finally, so the last DataSet is released on success, on Exit Try and
                    ' after an exception alike.
                    DsMst.Dispose()
                    DsMst = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        ' 0 means all five defaults are loaded. 15 means one read returned Inv. -255 means any
        ' other read result or an exception.
        Return RtnSts
    End Function

    ''' <summary>
    ''' 複写マスタ作成
    ''' </summary>
    ''' <param name="PI_ListCopyMst"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncMakeCopyMst(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                   ByVal PI_CopyKaisyaCd As String,
                                   ByRef PO_ErrMsg As String,
                                   ByVal PI_nSyoriStep As Integer) As Integer
        Const THIS_METHOD_NAME As String = "FncMakeCopyMst"
        '-----------------------------------------------------------------------
        '機能      :複写マスタ作成処理
        '           指定の複写対象テーブルを複写する
        'MiteRioでは規定会社からのコピーするため
        'コピー対象に請求先残高、支払先残高、商品残高等
        'フィールド名や形が異なるテーブルが存在する
        '返り値    :0      ：正常
        '           0以外   ：エラー
        '-----------------------------------------------------------------------
        Dim RtnSts As Integer = -255
        ' Reused for the catalog query, the DELETE and the INSERT of each table in turn.
        Dim StrSql As New System.Text.StringBuilder
        ' A new DataSet is assigned for each table's column list. The one disposed in Finally is
        ' the last table's.
        Dim DsCopyMst As DataSet = Nothing
        ' Every failure path below sets PO_ErrMsg and leaves the Try, so the first failing table
        ' stops the whole copy.
        Try
            ' Cleared so that a run returning 0 reports no message.
            PO_ErrMsg = ""
            '------------------------------------------------
            '対象テーブルごとに処理を行う
            ' 特殊処理が必要なテーブルは用途別に関数を作成し処理を行う
            '
            For i As Integer = 0 To PI_ListCopyMst.Count - 1

                '複数の複写対象テーブルの場合は分割
                Dim arrTable() As String = Split(PI_ListCopyMst(i).sTableNm, ",")

                ' An entry such as M51_HIN_BNR,M52_HIN gives two tables, copied one after the
                ' other under the same outer index i. Split does not trim, so a space after the
                ' comma stays part of the second name.
                For j As Integer = 0 To arrTable.Count - 1

                    '------------------------------------------------
                    '複写対象テーブルのフィールド名一覧を取得する
                    StrSql.Length = 0
                    ' The column list is read from the SQL Server catalog at run time, so the copy
                    ' always follows the table's current schema and no column list is kept in
                    ' code. Sorting by column_name gives one fixed order, and both the INSERT
                    ' column list and the SELECT list below follow it, which keeps each value
                    ' under its own column.
                    StrSql.AppendLine("SELECT * FROM ( ")
                    ' The derived table only pairs each user table with its columns. The outer
                    ' WHERE then keeps the columns of one table.
                    StrSql.AppendLine("SELECT ")
                    StrSql.AppendLine("  t.name as table_name ")
                    StrSql.AppendLine(" ,c.name as column_name ")
                    ' sys.tables lists the database's user tables. A name it does not contain
                    ' returns no rows, and the column list for that table is then empty.
                    StrSql.AppendLine("FROM sys.tables as t ")
                    StrSql.AppendLine("INNER JOIN sys.columns as c ")
                    StrSql.AppendLine("  ON c.object_id = t.object_id ")
                    StrSql.AppendLine(") AS A ")
                    ' The name is placed inside a string literal here, so its quotes are doubled.
                    ' In the DELETE and INSERT below it is used as a table name as it stands.
                    StrSql.AppendLine("WHERE A.table_name ='" & Replace(arrTable(j), "'", "''") & "' ")
                    ' Column names sort alphabetically, so a table with columns KAISYA_CD, BUKA_CD
                    ' and CNTER is read as BUKA_CD, CNTER, KAISYA_CD.
                    StrSql.AppendLine("ORDER BY A.column_name ")
                    DsCopyMst = New DataSet
                    ' A failed catalog read stops the whole copy. Tables copied in earlier
                    ' iterations are not undone here.
                    If FK01.gcnnMain.ExecuteAdapter(StrSql.ToString, DsCopyMst, "") <> 0 Then
                        ' The message is the same for every table, so it does not tell which
                        ' table's column read failed.
                        PO_ErrMsg = "複写対象テーブル　フィールド名の取得に失敗しました"
                        Exit Try
                    End If

                    '------------------------------------------------
                    'コピー先のレコードを削除
                    StrSql.Length = 0
                    ' The new company's rows are deleted first, so a rerun replaces the earlier
                    ' copy instead of adding rows with the same keys.
                    StrSql.AppendLine("DELETE FROM " & arrTable(j) & " WHERE KAISYA_CD = '" & Replace(m_NewKaisyaCd, "'", "''") & "'")
                    ' The DELETE runs before the INSERT for the same table. If the INSERT then
                    ' fails, the new company has no rows left in that table.
                    If FK01.gcnnMain.RunSql(StrSql.ToString, Nothing) <> 0 Then
                        PO_ErrMsg = "テーブル削除に失敗しました"
                        Exit Try
                    End If

                    '------------------------------------------------
                    'コピー元のレコードは会社コードのみ切り替えてINSERTする
                    StrSql.Length = 0
                    ' The whole copy is one INSERT ... SELECT run on the server. The template rows
                    ' are never read into this application.
                    StrSql.AppendLine("INSERT INTO " & arrTable(j) & "( ")
                    ' A new list per table, so no column names carry over from the previous table.
                    Dim ListFieldNm As New List(Of String)
                    'InsertInto句のフィールド名を作成
                    For k As Integer = 0 To DsCopyMst.Tables(0).Rows.Count - 1
                        ' Column names come from sys.columns exactly as stored, and
                        ' MakeInsertValues matches them against its Case names as they are.
                        ListFieldNm.Add(DsCopyMst.Tables(0).Rows(k)("column_name").ToString)
                    Next
                    ' The first of two passes over the same list. This pass writes the target
                    ' column list.
                    For k As Integer = 0 To ListFieldNm.Count - 1
                        ' The last name closes the column list and opens the SELECT, so no comma
                        ' is left after it.
                        If (k = ListFieldNm.Count - 1) Then
                            ' With one column, that column alone opens and closes the list:
                            ' "INSERT INTO T( KAISYA_CD) SELECT".
                            StrSql.AppendLine(ListFieldNm(k).ToString & ") SELECT ")
                        Else
                            StrSql.AppendLine(ListFieldNm(k).ToString & ",")
                        End If
                    Next
                    ' Each column becomes one SELECT item, in the same order as the column list
                    ' above. For a table with columns BUKA_CD, CNTER, INPMAN, JIGYOU_CD and
                    ' KAISYA_CD, and a new company 0001, the result is "INSERT INTO M28_BUKA(
                    ' BUKA_CD, CNTER, INPMAN, JIGYOU_CD, KAISYA_CD) SELECT BUKA_CD, 0 AS CNTER, ''
                    ' AS INPMAN, JIGYOU_CD, '0001' AS KAISYA_CD FROM M28_BUKA WHERE KAISYA_CD =
                    ' '9999'".
                    For k As Integer = 0 To ListFieldNm.Count - 1
                        ' The second pass writes one SELECT item per column. Each item is either
                        ' the bare column name, so the template value is copied, or an expression
                        ' with an alias that replaces it.
                        If (k = ListFieldNm.Count - 1) Then
                            ' The last item gets no trailing comma, so the FROM that follows is
                            ' valid.
                            StrSql.AppendLine(MakeInsertValues(PI_ListCopyMst, arrTable(j), ListFieldNm(k).ToString, PO_ErrMsg))
                        Else
                            StrSql.AppendLine(MakeInsertValues(PI_ListCopyMst, arrTable(j), ListFieldNm(k).ToString, PO_ErrMsg) & ",")
                        End If
                    Next
                    ' The source rows are the template company's. The target company's rows were
                    ' deleted above.
                    StrSql.AppendLine("FROM " & arrTable(j) & " ")
                    ' For FncMakeDefaultData this is '9999', so the source rows are the template
                    ' company's, and KAISYA_CD in the SELECT has already been replaced with the
                    ' new code.
                    StrSql.AppendLine("WHERE KAISYA_CD = '" & Replace(PI_CopyKaisyaCd, "'", "''") & "' ")
                    ' The message names the table that failed, and the copy stops at that table.
                    If FK01.gcnnMain.RunSql(StrSql.ToString, Nothing) <> 0 Then
                        ' The table name is put before the message, so the user can see which
                        ' table's insert failed.
                        PO_ErrMsg = arrTable(j) & "の追加に失敗しました"
                        Exit Try
                    End If

                    ' プログレス表示
                    m_frmSyori.ShowProgress(PI_nSyoriStep, i, PI_ListCopyMst.Count - 1)
                    ' DoEvents lets the form process a cancel click before the check below. A
                    ' cancel is only noticed between tables, after the current table's delete and
                    ' insert have already run.
                    Application.DoEvents()
                    '中止が押された時の処理
                    If m_frmSyori.CancelClicked Then
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If

                    ' These follow-up builders run right after their master table is copied,
                    ' before the next table, and only once the cancel check has passed. They read
                    ' their source rows from the template company. The list built in
                    ' FncMakeDefaultData does not contain M32_TOKSK, M42_SIRSK or M52_HIN, so when
                    ' called from there, none of them runs.
                    If arrTable(j) = "M32_TOKSK" Then
                        ' Runs right after M32_TOKSK is copied. The balance rows come from the
                        ' template's own M63_SEQSK_ZAN rows, not from the M32_TOKSK rows just
                        ' inserted.
                        If SetM63_SEQSK_ZANK(PI_CopyKaisyaCd, PO_ErrMsg) <> 0 Then Exit Try
                    End If

                    If arrTable(j) = "M42_SIRSK" Then
                        ' Same pattern for M42_SIRSK. M64_SIHSK_ZAN is rebuilt from the template
                        ' company's rows with zeroed amounts.
                        If SetM64_SIHSK_ZAN(PI_CopyKaisyaCd, PO_ErrMsg) <> 0 Then Exit Try
                    End If

                    If arrTable(j) = "M52_HIN" Then
                        ' Same pattern for M52_HIN. M53_SOUKO_HIN is rebuilt from the template
                        ' with its stock limits kept.
                        If SetM53_SOUKO_HIN(PI_CopyKaisyaCd, PO_ErrMsg) <> 0 Then Exit Try
                    End If

                Next j

            Next i

            ' Set only after every entry and every split table has been copied and no cancel was
            ' seen.
            RtnSts = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The frame names FncMakeCopyMst, even when the exception came from a helper it
            ' called.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                ' Disposal runs on every exit path, including a cancel and a failed DELETE.
                If (DsCopyMst IsNot Nothing) Then
                    DsCopyMst.Dispose()
                    DsCopyMst = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        ' 0 when every table was copied. Otherwise -255, with PO_ErrMsg naming the failing step or
        ' the cancel.
        Return RtnSts
    End Function

    ''' <summary>
    ''' INSERT文values句作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeInsertValues(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                      ByVal PI_Table As String,
                                      ByVal PI_ColNm As String,
                                      ByVal PO_ErrMsg As String) As String
        Const THIS_METHOD_NAME As String = "MakeInsertValues"
        '-----------------------------------------------------------------------
        '機能      : INSERT文のvalues部分作成
        '
        '返り値    : values作成文字
        '-----------------------------------------------------------------------
        Dim RtnVal As String = ""
        Dim WkMakeVal As String = ""

        ' Everything below only builds text. No database call is made in this method.
        Try
            '会社コードは新会社コードに置き換える
            If (PI_ColNm = "KAISYA_CD") Then
                ' KAISYA_CD is replaced here for every table before any per-table function is
                ' called. Those functions therefore never see KAISYA_CD, and every copied row is
                ' stored under the new company code.
                WkMakeVal = "'" & Replace(m_NewKaisyaCd, "'", "''") & "' AS KAISYA_CD "
            Else
                ' Only these tables need substitution column by column. Every other table copies
                ' all of its columns unchanged, apart from KAISYA_CD.
                Select Case PI_Table
                    ' Only these eight table names are sent to their own functions. Each gets the
                    ' table's own column name and can replace it with a default, a blank or zero.
                    Case "M32_TOKSK"
                        WkMakeVal = MakeSql_M32_TOKSK(PI_ListCopyMst, PI_ColNm, PO_ErrMsg)
                    Case "M42_SIRSK"
                        WkMakeVal = MakeSql_M42_SIRSK(PI_ListCopyMst, PI_ColNm, PO_ErrMsg)
                    Case "M33_NOUNYUSAKI"
                        WkMakeVal = MakeSql_M33_NOUNYUSAKI(PI_ListCopyMst, PI_ColNm, PO_ErrMsg)
                    Case "M34_CHOKUSOSAKI"
                        WkMakeVal = MakeSql_M34_CHOKUSOSAKI(PI_ListCopyMst, PI_ColNm, PO_ErrMsg)
                    Case "M52_HIN"
                        WkMakeVal = MakeSql_M52_HIN(PI_ListCopyMst, PI_ColNm, PO_ErrMsg)
                    Case "M50_SOUKO"
                        WkMakeVal = MakeSql_M50_SOUKO(PI_ListCopyMst, PI_ColNm, PO_ErrMsg)
                    Case "M28_BUKA"
                        WkMakeVal = MakeSql_M28_BUKA(PI_ListCopyMst, PI_ColNm, PO_ErrMsg)
                    Case "M29_TANTO"
                        WkMakeVal = MakeSql_M29_TANTO(PI_ListCopyMst, PI_ColNm, PO_ErrMsg)
                    ' Used for every table not listed above, including all twenty tables copied by
                    ' FncMakeDefaultData other than M50_SOUKO, M28_BUKA and M29_TANTO.
                    Case Else
                        '通常の場合はそのままフィールド名称をセット
                        WkMakeVal = PI_ColNm
                End Select
            End If

            ' The returned text goes straight into the SELECT list. A bare name copies the
            ' template value, and "expr AS name" supplies a fixed value.
            RtnVal = WkMakeVal

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        ' Returns "" only when the exception path ran, since every branch above assigns WkMakeVal.
        Return RtnVal
    End Function

    ''' <summary>
    ''' INSERT文作成　マスタ別処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSql_M32_TOKSK(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                       ByVal PI_ColNm As String,
                                       ByVal PO_ErrMsg As String) As String
        Const THIS_METHOD_NAME As String = "MakeSql_M32_TOKSK"
        '-----------------------------------------------------------------------
        '機能      : INSERT文作成　マスタ別処理
        '
        '返り値    : values作成文字
        '-----------------------------------------------------------------------
        Dim RtnVal As String = ""
        ' Defaults to empty and is replaced in every branch of the Select below.
        Dim WkMakeVal As String = ""
        ' ListGetRows is only used to count matches. Any count above zero keeps the column as it
        ' is.
        Dim ListGetRows As New List(Of MDL_C01_Main.typeCopyMst)
        Try
            ' Matching is by exact column name. A column added to M32_TOKSK later falls to Case
            ' Else and is copied unchanged until a Case is added for it.
            Select Case PI_ColNm

                Case "TIKU_CD"
                    ' This rule holds for every reference column in these per-table functions. If
                    ' the master table it points to is in the copy list, the template code is
                    ' kept, because that master is copied for the new company. If it is not, the
                    ' column gets the default code from GetDefMstCd or a blank. The match compares
                    ' the whole sTableNm, so a master that is named inside a comma-separated entry
                    ' counts as not copied.
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M27_TIKU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        ' No default code exists for M27_TIKU in m_DefMstCd, so a missing area
                        ' master gives a blank instead.
                        WkMakeVal = "'' AS TIKU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' All six collection-code columns in this function, from KAISYU_CD_TUDO to
                ' HONKET_KAISYU_CD, test the same M23_KAISYU entry. They are therefore all kept or
                ' all replaced with the same default. For example, with a default of 001 and no
                ' M23_KAISYU in the list, each one becomes '001'.
                Case "KAISYU_CD_TUDO"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        ' The m_DefMstCd values already have their quotes doubled in GetDefMstCd,
                        ' so they go into the literal without another Replace. Doubling them again
                        ' would change the stored code. If GetDefMstCd has never run, the fields
                        ' are Nothing and this yields an empty literal.
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS KAISYU_CD_TUDO "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "KAISYU_CD1"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        ' Same fallback as KAISYU_CD_TUDO. Only the alias differs.
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS KAISYU_CD1 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "KAISYU_CD2"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS KAISYU_CD2 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "KAISYU_CD3"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS KAISYU_CD3 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "CHUKET_KAISYU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS CHUKET_KAISYU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HONKET_KAISYU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS HONKET_KAISYU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Kept when M20_JIGYOUSYO is listed. Otherwise it gets m_DefMstCd.JIGYO_CD, so
                ' every new customer row points at one office code.
                Case "JIGYOU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M20_JIGYOUSYO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.JIGYO_CD & "' AS JIGYOU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Falls back to the lowest staff code from the template, read by GetDefMstCd from
                ' the TAN_CD column.
                Case "EIG_TNT_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M29_TANTO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.TANTO_CD & "' AS EIG_TNT_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' The customer group master has no default in m_DefMstCd, so a group that is not
                ' copied becomes blank.
                Case "TOKSK_BNR_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M31_TOKSK_BNR"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS TOKSK_BNR_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Same blank fallback for M24_KOZA. It has no default code either.
                Case "KOZA_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M24_KOZA"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS KOZA_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Points at M42_SIRSK. It is kept only when the supplier master is copied in the
                ' same run, and becomes blank otherwise.
                Case "SOUSAI_SIRSK_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M42_SIRSK"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS SOUSAI_SIRSK_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' INSERT ... SELECT fills columns by position, so this value goes into
                ' TOKSK_RANK_CD whatever alias the expression carries.
                Case "TOKSK_RANK_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M39_TOKSK_RANK"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS TOKSK_RANK "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' These columns are set to blank or zero instead of being copied, so the
                ' template's values for them do not carry over to the new company.
                Case "SEIQ_SIM_YMD", "SIME_TIME", "SEIQ_KAKUTEI_YMD", "INPMAN"
                    ' A template row with SEQ_FL 1 and CNTER 37 gives a new row with 0 in both,
                    ' and the date, time and INPMAN columns hold ''.
                    WkMakeVal = "'' AS " & PI_ColNm

                Case "SEIQ_FL", "SIME_GO_HENKO_FL", "HINDO", "CNTER"
                    WkMakeVal = "0 AS " & PI_ColNm

                Case Else
                    '通常の場合はそのままフィールド名称をセット
                    WkMakeVal = PI_ColNm
            End Select

            ' The text is returned to MakeInsertValues and then placed as one SELECT item.
            RtnVal = WkMakeVal

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        ' An exception in this method returns "", since RtnVal is assigned only after the Select.
        Return RtnVal
    End Function

    ''' <summary>
    ''' INSERT文作成　マスタ別処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSql_M33_NOUNYUSAKI(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                            ByVal PI_ColNm As String,
                                            ByVal PO_ErrMsg As String) As String
        Const THIS_METHOD_NAME As String = "MakeSql_M33_NOUNYUSAKI"
        '-----------------------------------------------------------------------
        '機能      : INSERT文作成　マスタ別処理
        '
        '返り値    : values作成文字
        '-----------------------------------------------------------------------
        Dim RtnVal As String = ""
        Dim WkMakeVal As String = ""
        Dim ListGetRows As New List(Of MDL_C01_Main.typeCopyMst)
        Try
            Select Case PI_ColNm

                ' A delivery destination keeps its customer code only when M32_TOKSK is copied in
                ' the same run. Otherwise the code is blanked.
                Case "TOKSK_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M32_TOKSK"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS TOKSK_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Same office fallback as in MakeSql_M32_TOKSK, using m_DefMstCd.JIGYO_CD.
                Case "JIGYOU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M20_JIGYOUSYO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.JIGYO_CD & "' AS JIGYOU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Counters become zero and INPMAN becomes blank, as in the other per-table
                ' functions.
                Case "HINDO", "CNTER"
                    WkMakeVal = "0 AS " & PI_ColNm

                Case "INPMAN"
                    WkMakeVal = "'' AS " & PI_ColNm

                Case Else
                    '通常の場合はそのままフィールド名称をセット
                    WkMakeVal = PI_ColNm
            End Select

            ' Every branch above assigns WkMakeVal, so on success the result is never empty.
            RtnVal = WkMakeVal

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        ' Returns "" only after an exception.
        Return RtnVal
    End Function

    ''' <summary>
    ''' INSERT文作成　マスタ別処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSql_M42_SIRSK(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                       ByVal PI_ColNm As String,
                                       ByVal PO_ErrMsg As String) As String
        Const THIS_METHOD_NAME As String = "MakeSql_M42_SIRSK"
        '-----------------------------------------------------------------------
        '機能      : INSERT文作成　マスタ別処理
        '
        '返り値    : values作成文字
        '-----------------------------------------------------------------------
        Dim RtnVal As String = ""
        Dim WkMakeVal As String = ""
        Dim ListGetRows As New List(Of MDL_C01_Main.typeCopyMst)
        Try
            Select Case PI_ColNm

                ' A blank area code, as in MakeSql_M32_TOKSK, because M27_TIKU has no stored
                ' default.
                Case "TIKU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M27_TIKU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS TIKU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' The collection-code columns of this table use the same M23_KAISYU test and
                ' default as MakeSql_M32_TOKSK. This function has four of them, not six.
                Case "KAISYU_CD_TUDO"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS KAISYU_CD_TUDO "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "KAISYU_CD1"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS KAISYU_CD1 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "KAISYU_CD2"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS KAISYU_CD2 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "KAISYU_CD3"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M23_KAISYU"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.KAISYU_CD & "' AS KAISYU_CD3 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Falls back to m_DefMstCd.JIGYO_CD, just as the customer master does.
                Case "JIGYOU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M20_JIGYOUSYO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.JIGYO_CD & "' AS JIGYOU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Falls back to m_DefMstCd.TANTO_CD when M29_TANTO is not copied.
                Case "EIG_TNT_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M29_TANTO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.TANTO_CD & "' AS EIG_TNT_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' The supplier group master M41_SIRSK_BNR has no default code, so the column
                ' becomes blank when that master is not copied.
                Case "SIRSK_BNR_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M41_SIRSK_BNR"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS SIRSK_BNR_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' A blank bank account code when M24_KOZA is not copied, as in the customer
                ' master.
                Case "KOZA_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M24_KOZA"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS KOZA_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Mirrors SOUSAI_SIRSK_CD in MakeSql_M32_TOKSK. This column points back at the
                ' customer master and is kept only when M32_TOKSK is copied.
                Case "SOUSAI_TOKSK_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M32_TOKSK"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS SOUSAI_TOKSK_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' SHA_FL, HINDO and CNTER become zero and SHA_SIM_YMD and INPMAN become blank, so
                ' those template values are not carried over.
                Case "HINDO", "SHA_FL", "CNTER"
                    WkMakeVal = "0 AS " & PI_ColNm

                Case "SHA_SIM_YMD", "INPMAN"
                    WkMakeVal = "'' AS " & PI_ColNm

                Case Else
                    '通常の場合はそのままフィールド名称をセット
                    WkMakeVal = PI_ColNm
            End Select

            ' Same return path as the other per-table functions.
            RtnVal = WkMakeVal

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' INSERT文作成　マスタ別処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSql_M34_CHOKUSOSAKI(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                            ByVal PI_ColNm As String,
                                            ByVal PO_ErrMsg As String) As String
        Const THIS_METHOD_NAME As String = "MakeSql_M34_CHOKUSOSAKI"
        '-----------------------------------------------------------------------
        '機能      : INSERT文作成　マスタ別処理
        '
        '返り値    : values作成文字
        '-----------------------------------------------------------------------
        Dim RtnVal As String = ""
        Dim WkMakeVal As String = ""
        Dim ListGetRows As New List(Of MDL_C01_Main.typeCopyMst)
        Try
            Select Case PI_ColNm

                ' The direct-delivery master keeps its supplier code only when M42_SIRSK is copied
                ' in the same run.
                Case "SIRSK_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M42_SIRSK"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS SIRSK_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' The office code falls back to m_DefMstCd.JIGYO_CD.
                Case "JIGYOU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M20_JIGYOUSYO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.JIGYO_CD & "' AS JIGYOU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Counters restart at zero for the new company. INPMAN on the next branch becomes
                ' blank.
                Case "HINDO", "CNTER"
                    WkMakeVal = "0 AS " & PI_ColNm

                Case "INPMAN"
                    WkMakeVal = "'' AS " & PI_ColNm

                Case Else
                    '通常の場合はそのままフィールド名称をセット
                    WkMakeVal = PI_ColNm
            End Select

            ' Returned to MakeInsertValues as one SELECT item.
            RtnVal = WkMakeVal

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' INSERT文作成　マスタ別処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSql_M52_HIN(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                    ByVal PI_ColNm As String,
                                    ByVal PO_ErrMsg As String) As String
        Const THIS_METHOD_NAME As String = "MakeSql_M52_HIN"
        '-----------------------------------------------------------------------
        '機能      : INSERT文作成　マスタ別処理
        '
        '返り値    : values作成文字
        '-----------------------------------------------------------------------
        Dim RtnVal As String = ""
        Dim WkMakeVal As String = ""
        Dim ListGetRows As New List(Of MDL_C01_Main.typeCopyMst)
        Try
            Select Case PI_ColNm
                ' The office code falls back to m_DefMstCd.JIGYO_CD.
                Case "JIGYOU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M20_JIGYOUSYO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.JIGYO_CD & "' AS JIGYOU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Of the MakeSql_ functions, only this one reads m_DefMstCd.SOUKO_CD. An item
                ' whose warehouse master is not copied points at the template's lowest warehouse
                ' code.
                Case "SOUKO_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M50_SOUKO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.SOUKO_CD & "' AS SOUKO_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' All six HIN_BNR_CD columns test the one M51_HIN_BNR entry, so either all six
                ' keep the template values or all six become blank.
                Case "HIN_BNR_CD1"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M51_HIN_BNR"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_BNR_CD1 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_BNR_CD2"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M51_HIN_BNR"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_BNR_CD2 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_BNR_CD3"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M51_HIN_BNR"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_BNR_CD3 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_BNR_CD4"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M51_HIN_BNR"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_BNR_CD4 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_BNR_CD5"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M51_HIN_BNR"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_BNR_CD5 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_BNR_CD6"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M51_HIN_BNR"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_BNR_CD6 "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' The eight HIN_SYU_CD columns, from _HTU to _SSN, all depend on M62_HIN_SYU being
                ' copied. None has a default code.
                Case "HIN_SYU_CD_HTU"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M62_HIN_SYU"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_SYU_CD_HTU "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_SYU_CD_SIR"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M62_HIN_SYU"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_SYU_CD_SIR "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_SYU_CD_JYU"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M62_HIN_SYU"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_SYU_CD_JYU "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_SYU_CD_URI"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M62_HIN_SYU"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_SYU_CD_URI "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_SYU_CD_NSK"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M62_HIN_SYU"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_SYU_CD_NSK "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_SYU_CD_HEN"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M62_HIN_SYU"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_SYU_CD_HEN "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_SYU_CD_AZK"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M62_HIN_SYU"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_SYU_CD_AZK "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "HIN_SYU_CD_SSN"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M62_HIN_SYU"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS HIN_SYU_CD_SSN "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' The item keeps its customer code only when M32_TOKSK is copied. Otherwise it is
                ' blank.
                Case "TOKSK_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M32_TOKSK"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS TOKSK_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' The item keeps its supplier code only when M42_SIRSK is copied. Otherwise it is
                ' blank.
                Case "SIRSK_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                  Where copyMst.sTableNm = "M42_SIRSK"
                                  Select copyMst
                                 ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS SIRSK_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' The date columns and INPMAN become blank, and the _TNK_NUKI columns, HINDO and
                ' CNTER become zero, so those template values are not carried over.
                Case "SUR_ENDS_DAY", "JUR_ENDS_DAY", "SUR_ENDU_DAY", "JUR_ENDU_DAY", "NAGASA_ENDU_DAY", "INPMAN"
                    ' A template item with SUR_ENDS_DAY set and SUR_ENDS_TNK_NUKI of 120 starts in
                    ' the new company with '' and 0 for those columns.
                    WkMakeVal = "'' AS " & PI_ColNm

                Case "SUR_ENDS_TNK_NUKI", "JUR_ENDS_TNK_NUKI", "SUR_ENDU_TNK_NUKI", "JUR_ENDU_TNK_NUKI", "HINDO", "CNTER"
                    WkMakeVal = "0 AS " & PI_ColNm

                Case Else
                    '通常の場合はそのままフィールド名称をセット
                    WkMakeVal = PI_ColNm
            End Select

            ' Returned to MakeInsertValues as one SELECT item.
            RtnVal = WkMakeVal

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' INSERT文作成　マスタ別処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSql_M50_SOUKO(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                        ByVal PI_ColNm As String,
                                        ByVal PO_ErrMsg As String) As String
        Const THIS_METHOD_NAME As String = "MakeSql_M50_SOUKO"
        '-----------------------------------------------------------------------
        '機能      : INSERT文作成　マスタ別処理
        '
        '返り値    : values作成文字
        '-----------------------------------------------------------------------
        Dim RtnVal As String = ""
        Dim WkMakeVal As String = ""
        Dim ListGetRows As New List(Of MDL_C01_Main.typeCopyMst)
        Try
            Select Case PI_ColNm

                ' From FncMakeDefaultData, M49_SOUKO_BNR is not in the list, so every copied
                ' warehouse gets a blank warehouse group code.
                Case "SOUKO_BNR_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M49_SOUKO_BNR"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS SOUKO_BNR_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                Case "JIGYOU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M20_JIGYOUSYO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        ' In this table a missing M20_JIGYOUSYO gives a blank, not
                        ' m_DefMstCd.JIGYO_CD as in the other tables. EIG_TNT_CD below does the
                        ' same for M29_TANTO.
                        WkMakeVal = "'' AS JIGYOU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' When called from FncMakeDefaultData, M29_TANTO is listed, so the template staff
                ' code is kept.
                Case "EIG_TNT_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M29_TANTO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'' AS EIG_TNT_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Both counters restart at zero and INPMAN becomes blank, so a copied warehouse
                ' carries no usage history.
                Case "HINDO", "CNTER"
                    WkMakeVal = "0 AS " & PI_ColNm

                Case "INPMAN"
                    WkMakeVal = "'' AS " & PI_ColNm

                Case Else
                    '通常の場合はそのままフィールド名称をセット
                    WkMakeVal = PI_ColNm
            End Select

            RtnVal = WkMakeVal

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' INSERT文作成　マスタ別処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSql_M28_BUKA(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                       ByVal PI_ColNm As String,
                                       ByVal PO_ErrMsg As String) As String
        Const THIS_METHOD_NAME As String = "MakeSql_M28_BUKA"
        '-----------------------------------------------------------------------
        '機能      : INSERT文作成　マスタ別処理
        '
        '返り値    : values作成文字
        '-----------------------------------------------------------------------
        Dim RtnVal As String = ""
        Dim WkMakeVal As String = ""
        Dim ListGetRows As New List(Of MDL_C01_Main.typeCopyMst)
        Try
            Select Case PI_ColNm

                ' When called from FncMakeDefaultData, M20_JIGYOUSYO is listed, so the template
                ' office code is kept and m_DefMstCd is not read.
                Case "JIGYOU_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M20_JIGYOUSYO"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        WkMakeVal = "'" & m_DefMstCd.JIGYO_CD & "' AS JIGYOU_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' Only CNTER is reset here. Any other counter column in M28_BUKA falls to Case
                ' Else and is copied as it is.
                Case "CNTER"
                    WkMakeVal = "0 AS " & PI_ColNm

                Case "INPMAN"
                    WkMakeVal = "'' AS " & PI_ColNm

                Case Else
                    '通常の場合はそのままフィールド名称をセット
                    WkMakeVal = PI_ColNm

            End Select

            RtnVal = WkMakeVal

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' INSERT文作成　マスタ別処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSql_M29_TANTO(ByVal PI_ListCopyMst As List(Of MDL_C01_Main.typeCopyMst),
                                       ByVal PI_ColNm As String,
                                       ByVal PO_ErrMsg As String) As String
        Const THIS_METHOD_NAME As String = "MakeSql_M29_TANTO"
        '-----------------------------------------------------------------------
        '機能      : INSERT文作成　マスタ別処理
        '
        '返り値    : values作成文字
        '-----------------------------------------------------------------------
        Dim RtnVal As String = ""
        Dim WkMakeVal As String = ""
        Dim ListGetRows As New List(Of MDL_C01_Main.typeCopyMst)
        Try
            Select Case PI_ColNm

                ' Each staff row keeps its template department when M28_BUKA is in the list,
                ' whether M28_BUKA is copied before or after this table.
                Case "BUKA_CD"
                    ListGetRows = (From copyMst As MDL_C01_Main.typeCopyMst In PI_ListCopyMst
                                   Where copyMst.sTableNm = "M28_BUKA"
                                   Select copyMst
                                  ).ToList
                    If (ListGetRows.Count = 0) Then
                        ' When M28_BUKA is not copied, the code falls back to m_DefMstCd.BUKA_CD.
                        ' FncMakeDefaultData copies M28_BUKA, so when called from there, the
                        ' template code is kept.
                        WkMakeVal = "'" & m_DefMstCd.BUKA_CD & "' AS BUKA_CD "
                    Else
                        WkMakeVal = PI_ColNm
                    End If

                ' CNTER restarts at zero and INPMAN becomes blank, as for departments.
                Case "CNTER"
                    WkMakeVal = "0 AS " & PI_ColNm

                Case "INPMAN"
                    WkMakeVal = "'' AS " & PI_ColNm

                Case Else
                    '通常の場合はそのままフィールド名称をセット
                    WkMakeVal = PI_ColNm
            End Select

            RtnVal = WkMakeVal

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' M63_SEQSK_ZAN 生成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetM63_SEQSK_ZANK(ByVal PI_CopyKaisyaCd As String,
                                          ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SetM63_SEQSK_ZANK"
        '-----------------------------------------------------------------------
        '機能      : 請求先残高登録登録処理
        '           MakeCopyMasterの後 コピーされた請求先残高Masterに初期値を生成する
        '
        '返り値    :0      ：正常
        '           0以外   ：エラー
        '-----------------------------------------------------------------------
        Dim StrSql As New System.Text.StringBuilder
        ' Stays at -255 unless both the DELETE and the INSERT succeed.
        Dim RtnSts As Integer = -255

        Try
            ' Cleared, so a successful rebuild hands back an empty message to FncMakeCopyMst.
            PO_ErrMsg = ""

            StrSql.Length = 0
            ' The new company's balance rows are removed first, so rerunning the copy does not
            ' stack a second set of rows.
            StrSql.AppendLine("DELETE FROM M63_SEQSK_ZAN WHERE KAISYA_CD = @KAISYA_CD")
            ' Here the company code is passed as a parameter. The INSERT below uses a literal with
            ' doubled quotes for the same value.
            If FK01.gcnnMain.RunSql(StrSql.ToString, Nothing, New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@KAISYA_CD", m_NewKaisyaCd)}) <> 0 Then
                PO_ErrMsg = "請求先残高登録マスタの削除に失敗しました"
                Exit Try
            End If

            StrSql.Length = 0
            ' Six target columns, matched by position to the six SELECT items below.
            StrSql.AppendLine("INSERT INTO M63_SEQSK_ZAN( ")
            StrSql.AppendLine("KAISYA_CD, ")
            StrSql.AppendLine("SEQSK_CD, ")
            StrSql.AppendLine("ST_URZN_YMD, ")
            StrSql.AppendLine("ST_URZN_KIN, ")
            StrSql.AppendLine("ST_SEZN_YMD, ")
            StrSql.AppendLine("ST_SEZN_KIN ")
            StrSql.AppendLine(")SELECT ")
            ' Only SEQSK_CD is taken from the template. The opening dates become blank and the
            ' amounts become zero, so every copied code starts with an empty balance under the new
            ' company.
            StrSql.AppendLine("'" & Replace(m_NewKaisyaCd, "'", "''") & "' AS KAISYA_CD, ")
            ' SEQSK_CD keeps its template value, so the new company has one balance row for each
            ' template balance row.
            StrSql.AppendLine("SEQSK_CD, ")
            StrSql.AppendLine("'' AS ST_URZN_YMD, ")
            StrSql.AppendLine("0 AS ST_URZN_KIN, ")
            StrSql.AppendLine("'' AS ST_SEZN_YMD, ")
            StrSql.AppendLine("0 AS ST_SEZN_KIN ")
            StrSql.AppendLine("FROM M63_SEQSK_ZAN ")
            ' Template balance rows are the source. With template row 100 holding ST_URZN_KIN
            ' 50000, the new row holds 100, '' and 0.
            StrSql.AppendLine("WHERE KAISYA_CD = '" & Replace(PI_CopyKaisyaCd, "'", "''") & "' ")
            ' On failure, the delete above has already removed the new company's rows.
            If FK01.gcnnMain.RunSql(StrSql.ToString, Nothing) <> 0 Then
                PO_ErrMsg = "請求先残高登録マスタの追加に失敗しました"
                Exit Try
            End If

            RtnSts = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        ' Returns 0 or -255. FncMakeCopyMst stops the copy on any non-zero value.
        Return RtnSts
    End Function

    ''' <summary>
    ''' M64_SIHSK_ZAN 生成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetM64_SIHSK_ZAN(ByVal PI_CopyKaisyaCd As String,
                                          ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SetM64_SIHSK_ZAN"
        '-----------------------------------------------------------------------
        '機能      : 支払先残高登録登録処理
        '           MakeCopyMasterの後 コピーされた支払先残高Masterに初期値を生成する
        '
        '返り値    :0      ：正常
        '           0以外   ：エラー
        '-----------------------------------------------------------------------
        Dim StrSql As New System.Text.StringBuilder
        ' Stays at -255 unless both statements succeed.
        Dim RtnSts As Integer = -255

        Try
            PO_ErrMsg = ""

            StrSql.Length = 0
            ' Removes the new company's supplier balances before rebuilding them from the
            ' template.
            StrSql.AppendLine("DELETE FROM M64_SIHSK_ZAN WHERE KAISYA_CD = @KAISYA_CD")
            If FK01.gcnnMain.RunSql(StrSql.ToString, Nothing, New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@KAISYA_CD", m_NewKaisyaCd)}) <> 0 Then
                PO_ErrMsg = "支払先残高登録マスタの削除に失敗しました"
                Exit Try
            End If

            StrSql.Length = 0
            ' Seven target columns, matched by position to the seven SELECT items below.
            StrSql.AppendLine("INSERT INTO M64_SIHSK_ZAN( ")
            StrSql.AppendLine("KAISYA_CD, ")
            StrSql.AppendLine("SIHSK_CD, ")
            StrSql.AppendLine("ST_KAZN_YMD, ")
            StrSql.AppendLine("ST_KAZN_KIN, ")
            StrSql.AppendLine("ST_MIZN_KIN, ")
            StrSql.AppendLine("ST_SHZN_YMD, ")
            StrSql.AppendLine("ST_SHZN_KIN ")
            StrSql.AppendLine(")SELECT ")
            ' Only SIHSK_CD is taken from the template. The three amounts become zero and the two
            ' dates become blank.
            StrSql.AppendLine("'" & Replace(m_NewKaisyaCd, "'", "''") & "' AS KAISYA_CD, ")
            ' A template row for supplier 200 with ST_KAZN_KIN 30000 becomes supplier 200 under
            ' the new company, with every amount 0.
            StrSql.AppendLine("SIHSK_CD, ")
            StrSql.AppendLine("'' AS ST_KAZN_YMD, ")
            StrSql.AppendLine("0 AS ST_KAZN_KIN, ")
            StrSql.AppendLine("0 AS ST_MIZN_KIN, ")
            StrSql.AppendLine("'' AS ST_SHZN_YMD, ")
            StrSql.AppendLine("0 AS ST_SHZN_KIN ")
            StrSql.AppendLine("FROM M64_SIHSK_ZAN ")
            ' The source is the template company passed in by FncMakeCopyMst.
            StrSql.AppendLine("WHERE KAISYA_CD = '" & Replace(PI_CopyKaisyaCd, "'", "''") & "' ")
            If FK01.gcnnMain.RunSql(StrSql.ToString, Nothing) <> 0 Then
                PO_ErrMsg = "支払先残高登録マスタの追加に失敗しました"
                Exit Try
            End If

            RtnSts = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        ' Returns 0 or -255, like SetM63_SEQSK_ZANK.
        Return RtnSts
    End Function
    ''' <summary>
    ''' M53_SOUKO_HIN 生成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetM53_SOUKO_HIN(ByVal PI_CopyKaisyaCd As String,
                                          ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SetM53_SOUKO_HIN"
        '-----------------------------------------------------------------------
        '機能      : 倉庫商品登録登録処理
        '           MakeCopyMasterの後 コピーされた倉庫商品登録Masterに初期値を生成する
        '           MiteRioでは商品残高を追加するため、　商品残高の初期値はPOSデータ取込
        '           後、　本データ作成では他の初期値を作成し商品残高は別処理で生成する
        '
        '返り値    :0      ：正常
        '           0以外   ：エラー
        '-----------------------------------------------------------------------
        Dim StrSql As New System.Text.StringBuilder
        ' Stays at -255 unless both statements succeed.
        Dim RtnSts As Integer = -255

        Try
            PO_ErrMsg = ""

            StrSql.Length = 0
            ' Clears the new company's warehouse-item rows so that a rerun replaces them.
            StrSql.AppendLine("DELETE FROM M53_SOUKO_HIN WHERE KAISYA_CD = @KAISYA_CD")
            If FK01.gcnnMain.RunSql(StrSql.ToString, Nothing, New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@KAISYA_CD", m_NewKaisyaCd)}) <> 0 Then
                PO_ErrMsg = "倉庫商品登録マスタの削除に失敗しました"
                Exit Try
            End If

            StrSql.Length = 0
            ' The warehouse and item codes, the SUNPOU_ columns and the _ZAI_SUR and _ZAI_JUR
            ' columns are copied from the template under the new company code. Columns not listed
            ' here are left to the table's defaults.
            StrSql.AppendLine("INSERT INTO M53_SOUKO_HIN( ")
            ' Thirteen target columns, matched one for one by the SELECT list below.
            StrSql.AppendLine("KAISYA_CD, ")
            StrSql.AppendLine("SOUKO_CD, ")
            StrSql.AppendLine("HIN_CD, ")
            StrSql.AppendLine("SUNPOU_1, ")
            StrSql.AppendLine("SUNPOU_2, ")
            StrSql.AppendLine("SUNPOU_3, ")
            StrSql.AppendLine("SUNPOU_4, ")
            StrSql.AppendLine("SAITEI_ZAI_SUR, ")
            StrSql.AppendLine("TEKISEI_ZAI_SUR, ")
            StrSql.AppendLine("SAIDAI_ZAI_SUR, ")
            StrSql.AppendLine("SAITEI_ZAI_JUR, ")
            StrSql.AppendLine("TEKISEI_ZAI_JUR, ")
            StrSql.AppendLine("SAIDAI_ZAI_JUR ")
            StrSql.AppendLine(")SELECT ")
            ' Only KAISYA_CD changes. A template row for warehouse 01 and item A with
            ' SAITEI_ZAI_SUR 10 gives the same warehouse, item and 10 under the new company.
            StrSql.AppendLine("'" & Replace(m_NewKaisyaCd, "'", "''") & "' AS KAISYA_CD, ")
            StrSql.AppendLine("SOUKO_CD, ")
            StrSql.AppendLine("HIN_CD, ")
            StrSql.AppendLine("SUNPOU_1, ")
            StrSql.AppendLine("SUNPOU_2, ")
            StrSql.AppendLine("SUNPOU_3, ")
            StrSql.AppendLine("SUNPOU_4, ")
            StrSql.AppendLine("SAITEI_ZAI_SUR, ")
            StrSql.AppendLine("TEKISEI_ZAI_SUR, ")
            StrSql.AppendLine("SAIDAI_ZAI_SUR, ")
            StrSql.AppendLine("SAITEI_ZAI_JUR, ")
            StrSql.AppendLine("TEKISEI_ZAI_JUR, ")
            StrSql.AppendLine("SAIDAI_ZAI_JUR ")
            StrSql.AppendLine("FROM M53_SOUKO_HIN ")
            ' Reads the template company's warehouse-item rows, whether or not the matching
            ' warehouse masters were copied.
            StrSql.AppendLine("WHERE KAISYA_CD = '" & Replace(PI_CopyKaisyaCd, "'", "''") & "' ")
            ' A failed insert leaves the new company with no warehouse-item rows, because the
            ' delete has already run.
            If FK01.gcnnMain.RunSql(StrSql.ToString, Nothing) <> 0 Then
                PO_ErrMsg = "倉庫商品登録マスタの追加に失敗しました"
                Exit Try
            End If

            RtnSts = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        ' Returns 0 or -255. A non-zero value ends FncMakeCopyMst after M52_HIN.
        Return RtnSts
    End Function

#End Region


End Module
