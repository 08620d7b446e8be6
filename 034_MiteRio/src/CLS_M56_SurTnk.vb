' Reads, inserts, updates and deletes rows of M56_T_N_HIN_SUR_TNK, a unit-price table keyed by
' customer, delivery destination, product, price class and sales quantity, always limited to the
' company code in gstrKaiCd. The read methods build one SELECT in FncMakeSqlRead from the search
' conditions held in m_Joken, run it through m_Com01.ExecuteAdapter, and copy each row into a
' gtypSurTnk with SetToStruct. The write methods build SQL text and run it through m_Com01.RunSql.
' FncUpdate and FncDelete first call FncLockMyRec, which takes an update lock on the row and can
' compare its CNTER counter. Each write either opens and commits its own transaction or runs
' inside the caller's, depending on PI_CanCommit. Every public method returns 0 or Com01Err.Ok on
' success, a negative code on failure, and a message in PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports FKCom.M02
Imports FKCom.M04
Imports FKCom.M15
Imports FKWRCom.M11
Imports FKCom.M33
Imports FKCom.M32
Imports FKCom.M03
Imports FKCom.M01
Imports FKCom.M49
Imports FKCom.M18
Imports FKCom.Config
Imports FKCom.ConfigST
Imports FKCom

Public Class CLS_M56_SurTnk

    'Com01のインスタンス
    Public m_Com01 As Com01

    '検索条件
    Public m_Joken As gtypSearch


    '当クラスで指定するテーブル名称
    Private Const C_CLASS_NAME As String = "CLS_M56_001"

    Public m_tokTKA_KAKE_RATE As Integer
    Public m_tokTKA_SYURUI As FKDef.genmTokskTkaSyurui
    Public m_tokKNG_HSU_FL As FKDef.genmKngHsuFl

    ''' <summary>
    ''' The constructor refuses Nothing, so every other method can use m_Com01 without a null check;
    ''' the reference is only stored, and all queries and transactions go through it.
    ''' </summary>
    Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    '検索条件セット用構造体
    Public Structure gtypSearch
        ''' <summary>
        ''' An empty string in any of these members means no condition on that column;
        ''' FncMakeSqlRead adds a WHERE term only for non-empty members.
        ''' </summary>
        Dim TokskCd As String   '得意先コード
        Dim NounyuCd As String  '納入先コード
        Dim HinCd As String   '商品コード
        ''' <summary>
        ''' Held as text so that "" can mean no filter; FncMakeSqlRead converts a non-empty value
        ''' with CDec, so text that is not a number throws inside the calling read method and ends
        ''' in its Catch.
        ''' </summary>
        Dim ToSur As String '売上数量FROM   
        Dim TankaKbn As String   '単価区分
        Dim Junjo As Integer    '情報取得の順序（これは内部で使用する物）


        ''' <summary>
        ''' メンバーを初期化します
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            ' After Initialize every filter is off, so the next read returns all rows for the
            ' company code.
            TokskCd = ""
            NounyuCd = ""
            HinCd = ""
            ToSur = ""
            TankaKbn = ""
            Junjo = 0
        End Sub

    End Structure

    ''' <summary>
    ''' One table row plus the customer, destination and product names from the joined tables; the
    ''' first five members together with the company code identify the row in every WHERE clause
    ''' this class writes.
    ''' </summary>
    Public Structure gtypSurTnk
        Dim TOKSK_CD As String              '得意先コード
        Dim NOUNYU_CD As String             '納入先コード
        Dim HIN_CD As String               '商品コード
        Dim TANKA_KBN As String             '単価区分
        ''' <summary>
        ''' Part of the row key, written as a bare number into the SQL of the lock, update and
        ''' delete statements.
        ''' </summary>
        Dim TO_SUR As Decimal               '売上数量FROM   
        Dim URI_TNK_NUKI As Decimal         '売上単価（抜き値）
        Dim ENDU_TNK_NUKI As Decimal        '現場洗車単価（抜き値）
        Dim ENDU_DAY As String              '設定日
        Dim TOKSK_RM As String              '得意先略称（カナ８桁）
        Dim NOUNYU_RM As String             '納入先略称（カナ８桁）
        Dim HIN_NM As String                '商品名        
        Dim HIN_NM2 As String              '商品名２
        Dim TRK_YMD As String               '登録年月日
        Dim MNT_YMD As String               '更新年月日
        Dim INPMAN As String                '入力者
        ''' <summary>
        ''' Row counter used for the concurrency check; FncUpdate passes it to FncLockMyRec and adds
        ''' 1 to it in the table on every update.
        ''' </summary>
        Dim CNTER As Integer                'カウンタ

        ''' <summary>
        ''' Initialize sets this to Skip; the shown methods do not read it.
        ''' </summary>
        Dim KousinSiji As MstDef.defKousin  '更新指示
        Public Sub Initialize()
            TOKSK_CD = ""
            NOUNYU_CD = ""
            HIN_CD = ""
            TANKA_KBN = ""
            TO_SUR = 0
            URI_TNK_NUKI = 0
            ENDU_TNK_NUKI = 0
            ENDU_DAY = ""
            TOKSK_RM = ""
            NOUNYU_RM = ""
            HIN_NM = ""
            HIN_NM2 = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 is the value FncLockMyRec takes as "do not compare the counter", so a record that
            ' was initialized but never loaded skips that check.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure


    ''' <summary>
    ''' 　得意先納入先商品数量単価マスタより、指定したデータを構造体にかえします
    ''' </summary>
    ''' <param name="PO_DataList"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTokskSurTnk(ByRef PO_DataList As List(Of gtypSurTnk), ByRef PO_ErrMsg As String) As Integer

        Dim SQLcom As Com01Def.Com01Err
        Dim strSql As String
        Dim ds As DataSet = Nothing
        Dim pr_Rec As gtypSurTnk    '一時レコード領域

        ' -255 stays as the result on every early exit and on any exception; only the success path
        ' overwrites it.
        GetTokskSurTnk = -255

        pr_Rec = New gtypSurTnk

        Try

            PO_ErrMsg = ""

            ' Checked before Clear, because Clear on Nothing would throw; in this case the list is
            ' left as it was and the result is -255.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "得意先納入先商品数量単価データを設定するリストがNothingです"
                Exit Function
            End If
            ' Cleared before the query, so on a failure or an empty result the caller gets an
            ' empty list, never rows from an earlier call.
            PO_DataList.Clear()


            strSql = ""
            'SQL文編集
            strSql = FncMakeSqlRead()

            'SQL実行
            ds = New DataSet

            ' The SQL uses whatever is in m_Joken right now; this overload does not reset it, so
            ' conditions left over from an earlier GetOneTokskSurTnk call still apply unless the
            ' caller sets them again.
            SQLcom = m_Com01.ExecuteAdapter(strSql, ds)

            ' Any code below Ok is a failure; Inv and Ok pass this test and are told apart below.
            If SQLcom < Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "得意先納入先商品数量単価マスタの読み込みに失敗しました。"
                Exit Function

            End If

            ' Inv is returned as is, not as Ok, and the list stays empty, so a caller must treat
            ' Inv as its own outcome.
            If SQLcom = Com01Def.Com01Err.Inv Then
                GetTokskSurTnk = Com01Def.Com01Err.Inv
                ds.Dispose()
                ds = Nothing
                Exit Function
            End If


            ' Rows arrive in the ORDER BY of FncMakeSqlRead, so the list is sorted by customer,
            ' destination, price class, product and quantity.
            For n As Integer = 0 To ds.Tables(0).Rows.Count - 1

                Call SetToStruct(ds.Tables(0).Rows(n), pr_Rec)
                ' gtypSurTnk is a Structure, so Add stores a copy; reusing pr_Rec on each pass
                ' does not change entries already in the list.
                PO_DataList.Add(pr_Rec)

            Next

            ds.Dispose()
            ds = Nothing

            ' Reached only when every row was converted; a conversion exception in SetToStruct
            ' leaves -255 and a partly filled list.
            GetTokskSurTnk = Com01Def.Com01Err.Ok

        Catch ex As Exception

            Dim err As StackFrame

            ' Frame 0 of a new StackTrace is this method, so the message ends with this class name
            ' and the method name.
            err = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & err.GetMethod().ReflectedType.ToString() & vbCrLf & err.GetMethod().Name

        Finally
            Try
                ' ds is set to Nothing after the normal Dispose, so this only disposes it on the
                ' exception path; errors from Dispose are ignored so they cannot replace the real
                ' result.
                If Not ds Is Nothing Then ds.Dispose()
            Catch ex As Exception
            End Try


        End Try

    End Function


    ''' <summary>
    ''' Copies one row of the FncMakeSqlRead result into PO_Struct; it relies on the column names of
    ''' that SELECT, so a column renamed or removed there must be changed here as well.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypSurTnk)

        ' Resets every member first, so KousinSiji ends up Skip and nothing from the previous row
        ' carries over.
        PO_Struct.Initialize()

        With PI_DataRow
            ' Option Strict Off lets each Object value from the row be converted to the member's
            ' type on assignment; a value that cannot be converted throws to the caller's Catch.
            PO_Struct.TOKSK_CD = .Item("TOKSK_CD")
            PO_Struct.NOUNYU_CD = .Item("NOUNYU_CD")
            PO_Struct.HIN_CD = .Item("HIN_CD")
            PO_Struct.TANKA_KBN = .Item("TANKA_KBN")
            PO_Struct.TO_SUR = .Item("TO_SUR")
            PO_Struct.URI_TNK_NUKI = .Item("URI_TNK_NUKI")
            PO_Struct.ENDU_TNK_NUKI = .Item("ENDU_TNK_NUKI")
            PO_Struct.ENDU_DAY = .Item("ENDU_DAY")
            ' These four columns come from LEFT JOINs wrapped in IsNull, so a row with no matching
            ' customer, destination or product gets "" here.
            PO_Struct.TOKSK_RM = .Item("TOKSK_RM")
            PO_Struct.NOUNYU_RM = .Item("NOUNYU_RM")
            PO_Struct.HIN_NM = .Item("HIN_NM")
            PO_Struct.HIN_NM2 = .Item("HIN_NM2")
            ' Both dates are formatted with the invariant culture, so the slash separators and
            ' 24-hour time come out the same on any machine.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            ' The counter read here is what FncUpdate later compares against the table, so a
            ' record to be updated must come from a read.
            PO_Struct.CNTER = .Item("CNTER")
        End With
    End Sub

    ''' <summary>
    ''' 得意先納入先商品数量単価マスタより、指定したデータをデータセットにかえします
    ''' </summary>
    ''' <param name="PO_Ds">データを格納するデータセット</param>
    ''' <param name="PI_TableNm">テーブル名</param>
    ''' <param name="PO_ErrMsg">失敗時はメッセージ</param>
    ''' <returns>0:正常 それ以外:異常</returns>
    ''' <remarks></remarks>
    Public Function GetTokskSurTnk(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer

        Dim SQLcom As Com01Def.Com01Err
        Dim strSql As String

        ' Same return codes as the list overload: -255 on a failure or exception, Inv when the
        ' query comes back as Inv, Ok otherwise.
        GetTokskSurTnk = -255


        Try

            PO_ErrMsg = ""

            ' The DataSet belongs to the caller and is filled, not created or disposed, here; the
            ' table name goes to ExecuteAdapter unchanged.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "得意先納入先商品数量単価データを設定するDataSetがNothingです"
                Exit Function
            End If

            strSql = ""
            'SQL文編集
            strSql = FncMakeSqlRead()

            'SQL実行
            SQLcom = m_Com01.ExecuteAdapter(strSql, PO_Ds, PI_TableNm)

            ' On a failure PO_Ds may already be partly filled; this method does not clear it.
            If SQLcom < Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "得意先納入先商品数量単価マスタの読み込みに失敗しました。"
                Exit Function

            End If

            ' Inv gives Inv back, as in the list overload, so a caller must treat it apart from
            ' Ok.
            If SQLcom = Com01Def.Com01Err.Inv Then
                GetTokskSurTnk = Com01Def.Com01Err.Inv
                Exit Function
            End If

            ' m_Joken is used as the caller left it; as in the list overload, this method neither
            ' sets nor resets it.
            GetTokskSurTnk = Com01Def.Com01Err.Ok

        Catch ex As Exception

            Dim err As StackFrame

            err = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & err.GetMethod().ReflectedType.ToString() & vbCrLf & err.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' データを取得するためのSQLを生成する
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlRead() As String

        Dim strSql As String

        strSql = ""

        'SELECT
        strSql = ""

        ' The column list must match the names SetToStruct reads; the four name columns are
        ' aliased back to their own names so the row can be read the same way as a plain table
        ' row.
        strSql = "SELECT "
        strSql = strSql & " M.TOKSK_CD, "               '得意先コード
        strSql = strSql & " M.NOUNYU_CD, "          '納入先コード
        strSql = strSql & " M.HIN_CD, "           '商品コード
        strSql = strSql & " M.TANKA_KBN, "               '単価区分
        strSql = strSql & " M.TO_SUR, "              '売上数量
        strSql = strSql & " M.URI_TNK_NUKI, "             '売上単価（抜き値）
        strSql = strSql & " M.ENDU_TNK_NUKI, "               '現場洗車単価（抜き値）
        strSql = strSql & " M.ENDU_DAY,"    '設定日
        strSql = strSql & " M.TRK_YMD,"     '登録年月日
        strSql = strSql & " M.MNT_YMD,"     '更新年月日
        strSql = strSql & " M.INPMAN,"      '入力者
        strSql = strSql & " M.CNTER,"      'カウンタ
        ' IsNull turns a missing name from a LEFT JOIN into "", which keeps SetToStruct from
        ' receiving a null for these columns.
        strSql = strSql & " IsNull(TK.TOKSK_RM, '') AS TOKSK_RM, "
        strSql = strSql & " IsNull(NN.NOUNYU_RM, '') AS NOUNYU_RM, "
        strSql = strSql & " IsNull(HN.HIN_NM, '') AS HIN_NM, "        '商品名
        strSql = strSql & " IsNull(HN.HIN_NM2, '') AS HIN_NM2 "        '商品名２

        strSql = strSql & "FROM "
        strSql = strSql & " M56_T_N_HIN_SUR_TNK AS M "
        ' LEFT JOINs keep the price row even when the customer, destination or product row is
        ' missing; each join also matches KAISYA_CD so names come only from the same company.
        strSql = strSql & " LEFT JOIN M32_TOKSK AS TK ON "
        strSql = strSql & " TK.TOKSK_CD = M.TOKSK_CD AND "
        strSql = strSql & " TK.KAISYA_CD = M.KAISYA_CD "

        strSql = strSql & " LEFT JOIN M33_NOUNYUSAKI AS NN ON "
        strSql = strSql & " NN.NOUNYU_CD = M.NOUNYU_CD AND "
        strSql = strSql & " NN.KAISYA_CD = M.KAISYA_CD "


        strSql = strSql & " LEFT JOIN M52_HIN AS HN ON "
        strSql = strSql & " HN.HIN_CD = M.HIN_CD AND "
        strSql = strSql & " HN.KAISYA_CD = M.KAISYA_CD "


        ' Reads the shared m_Joken, so the SQL depends on what the caller or GetOneTokskSurTnk
        ' last put there.
        With m_Joken

            ' Every optional term ends in " AND " and the company-code term that always follows
            ' closes the chain. With only HinCd set to A1 the clause becomes WHERE M.HIN_CD = 'A1'
            ' AND M.KAISYA_CD = '<company>'; with nothing set, only the company term remains.
            strSql = strSql & "WHERE "
            '得意先コード
            If .TokskCd <> "" Then
                ' Replace doubles each single quote so that the value stays inside the quoted
                ' literal; O'K becomes 'O''K'.
                strSql = strSql & " M.TOKSK_CD = '" & Replace(.TokskCd, "'", "''") & "' AND "
            End If
            '納入先コード
            If .NounyuCd <> "" Then
                strSql = strSql & " M.NOUNYU_CD = '" & Replace(.NounyuCd, "'", "''") & "' AND "
            End If
            '商品コード
            If .HinCd <> "" Then
                strSql = strSql & " M.HIN_CD = '" & Replace(.HinCd, "'", "''") & "' AND "
            End If
            '売上数量
            If .ToSur <> "" Then
                ' Written as a bare number with no quotes; CDec throws on text such as "abc", and
                ' the calling read method reports that in PO_ErrMsg.
                strSql = strSql & " M.TO_SUR = " & CDec(.ToSur) & " AND "
            End If
            '単価区分
            If .TankaKbn <> "" Then
                strSql = strSql & " M.TANKA_KBN = '" & Replace(.TankaKbn, "'", "''") & "' AND "
            End If

            '会社コードは無条件
            strSql = strSql & " M.KAISYA_CD = '" & gstrKaiCd & "' "

        End With

        'デフォルトは得意先コード順
        strSql = strSql & "ORDER BY M.TOKSK_CD, M.NOUNYU_CD, M.TANKA_KBN, M.HIN_CD, M.TO_SUR ASC "

        ' The ORDER BY put on before this return decides which row GetOneTokskSurTnk takes when
        ' several rows match; ASC there applies to TO_SUR alone, and the other columns sort
        ' ascending by default.
        Return strSql

    End Function

    ''' <summary>
    '''得意先納入先商品数量単価マスタより、指定したデータを１件読み込みます
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_NounyuCd">納入先コード</param>
    ''' <param name="PI_TankaKbn">単価区分</param>
    ''' <param name="PI_ToSur">売上数量</param>
    ''' <param name="PO_Data">読み込んだ単価情報を格納する構造体</param>
    ''' <param name="PO_ErrMsg">失敗時はメッセージ</param>
    ''' <returns>0:正常 それ以外:異常</returns>
    ''' <remarks></remarks>
    Public Function GetOneTokskSurTnk(ByVal PI_TokskCd As String, ByVal PI_HinCd As String, ByVal PI_NounyuCd As String, ByVal PI_TankaKbn As String, ByVal PI_ToSur As String, ByRef PO_Data As gtypSurTnk, ByRef PO_ErrMsg As String) As Integer

        Dim SQLcom As Com01Def.Com01Err
        Dim strSql As String
        Dim ds As DataSet = Nothing


        ' -255 is kept for every failure, including a blank product code; Ok or Inv is returned
        ' only after the query has run.
        GetOneTokskSurTnk = -255


        Try

            'エラーメッセージに初期値を設定
            PO_ErrMsg = ""

            ' Only the product code is required; the other arguments may be "", which drops that
            ' condition from the SQL.
            If PI_HinCd.Trim = "" Then
                PO_ErrMsg = "商品コードが指定されていません"
                Exit Function
            End If

            '条件の初期化と設定
            m_Joken.Initialize()
            ' Overwrites the shared m_Joken, so later calls to GetTokskSurTnk use these conditions
            ' unless they are set again.
            m_Joken.TokskCd = PI_TokskCd
            m_Joken.HinCd = PI_HinCd
            m_Joken.NounyuCd = PI_NounyuCd
            m_Joken.TankaKbn = PI_TankaKbn
            ' Passed on as text; "" means no quantity filter, and anything else must be a number
            ' for CDec in FncMakeSqlRead.
            m_Joken.ToSur = PI_ToSur

            'データレコードのクリア
            PO_Data.Initialize()

            strSql = ""

            'SQL文編集
            strSql = FncMakeSqlRead()

            'SQL実行
            ds = New DataSet

            ' PO_Data was reset just before this, so on any failure from here on the caller gets
            ' default values with CNTER at -1 instead of stale data.
            SQLcom = m_Com01.ExecuteAdapter(strSql, ds)

            If SQLcom < Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "得意先別商品単価マスタの読み込みに失敗しました。"
                Exit Function

            End If

            ' Inv is returned as is and PO_Data keeps its initialized values.
            If SQLcom = Com01Def.Com01Err.Inv Then
                GetOneTokskSurTnk = Com01Def.Com01Err.Inv
                ds.Dispose()
                ds = Nothing
                Exit Function
            End If

            ' Only the first row is used. With PI_TokskCd and PI_NounyuCd both "", the first row
            ' by customer code, then destination, price class and quantity, is the one returned
            ' for that product.
            Call SetToStruct(ds.Tables(0).Rows(0), PO_Data)

            ds.Dispose()
            ds = Nothing

            GetOneTokskSurTnk = Com01Def.Com01Err.Ok  'Ok

        Catch ex As Exception

            Dim err As StackFrame

            err = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & err.GetMethod().ReflectedType.ToString() & vbCrLf & err.GetMethod().Name

        Finally
            Try
                If Not ds Is Nothing Then ds.Dispose()
            Catch ex As Exception
            End Try

        End Try

    End Function

    ''' <summary>
    ''' 　得意先納入先商品数量単価マスタに追加処理をおこないます
    ''' </summary>
    ''' <param name="PI_AddStruct">追加する情報が格納されている構造体</param>
    ''' <param name="PO_ErrMsg">失敗時にはメッセージが設定されます</param>
    ''' <returns>0:成功 それ以外:失敗</returns>
    ''' <remarks></remarks>
    Public Function FncInsert(ByRef PI_AddStruct As gtypSurTnk, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Builds and runs one INSERT with the key columns, quantity, sales unit price and input
        ' person; ENDU_TNK_NUKI and ENDU_DAY are not in the column list.
        Const PROCESS_NAME As String = "得意先納入先商品数量単価マスタ"

        Dim SQLcom As Com01Def.Com01Err
        Dim strSql As String
        ' Shows that this method's own transaction is still open; the Finally block rolls back
        ' only when this is True, so a transaction that never started is never rolled back.
        Dim bolCanCommit As Boolean = False

        FncInsert = -255

        Try

            PO_ErrMsg = ""

            ' When PI_CanCommit is False the caller's transaction, if any, is used, and the caller
            ' must commit or roll back.
            If PI_CanCommit = True Then
                '追加処理開始
                SQLcom = m_Com01.BeginTrans
                If SQLcom <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    ' Exit Try still runs the Finally block; bolCanCommit is False here, so no
                    ' rollback is attempted.
                    Exit Try
                End If
                bolCanCommit = True
            End If

            strSql = ""

            strSql = "INSERT INTO M56_T_N_HIN_SUR_TNK ("
            'KAISYA_CD
            strSql = strSql & " KAISYA_CD, "
            '得意先コード
            strSql = strSql & " TOKSK_CD, "
            '納入先コード
            strSql = strSql & " NOUNYU_CD, "
            '商品コード
            strSql = strSql & " HIN_CD, "
            '単価区分
            strSql = strSql & " TANKA_KBN, "
            '売上数量
            strSql = strSql & " TO_SUR, "
            '売上単価（抜き値）
            strSql = strSql & " URI_TNK_NUKI, "
            '登録年月日
            strSql = strSql & " TRK_YMD, "
            '更新年月日
            strSql = strSql & " MNT_YMD, "
            '入力者
            strSql = strSql & " INPMAN "

            strSql = strSql & ") VALUES ("
            ' The company code always comes from gstrKaiCd, not from the structure, so a row is
            ' always written under the current company.
            strSql = strSql & "'" & gstrKaiCd & "', "                   'KAISYA_CD
            strSql = strSql & "'" & Replace(PI_AddStruct.TOKSK_CD, "'", "''") & "', "       '得意先コード
            strSql = strSql & "'" & Replace(PI_AddStruct.NOUNYU_CD, "'", "''") & "', "      '納入先コード
            strSql = strSql & "'" & Replace(PI_AddStruct.HIN_CD, "'", "''") & "', "          '商品コード
            strSql = strSql & "'" & Replace(PI_AddStruct.TANKA_KBN, "'", "''") & "', "      '単価区分
            ' Both Decimal values are written as bare numbers with no quotes.
            strSql = strSql & PI_AddStruct.TO_SUR & ", "                '売上数量
            strSql = strSql & PI_AddStruct.URI_TNK_NUKI & ", "          '売上単価
            ' Both dates take the value from gcnnMain.GetSvrTime(), so they come from the server
            ' clock, not the client.
            strSql = strSql & "'" & gcnnMain.GetSvrTime() & "', "       '登録年月日
            strSql = strSql & "'" & gcnnMain.GetSvrTime() & "', "       '更新年月日
            strSql = strSql & "'" & Replace(PI_AddStruct.INPMAN, "'", "''") & "' "          '入力者
            strSql = strSql & ") "


            'SQL実行
            SQLcom = m_Com01.RunSql(strSql)
            ' A duplicate key gives -100 and a lock error -115; any other failure leaves -255. All
            ' three messages name the full key so the user can see which row failed.
            Select Case SQLcom
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "("
                    PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                    PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_AddStruct.TOKSK_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_AddStruct.HIN_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "納入先コード[" & PI_AddStruct.NOUNYU_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_AddStruct.TANKA_KBN & "]、"
                    PO_ErrMsg = PO_ErrMsg & "売上数量[" & PI_AddStruct.TO_SUR & "]"
                    PO_ErrMsg = PO_ErrMsg & ")"
                    FncInsert = -100
                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "("
                    PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                    PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_AddStruct.TOKSK_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_AddStruct.HIN_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "納入先コード[" & PI_AddStruct.NOUNYU_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_AddStruct.TANKA_KBN & "]、"
                    PO_ErrMsg = PO_ErrMsg & "売上数量[" & PI_AddStruct.TO_SUR & "]"
                    PO_ErrMsg = PO_ErrMsg & ")"
                    FncInsert = -115
                    Exit Try

                ' Case Is <> Ok catches every remaining failure code; Ok falls through to the
                ' commit.
                Case Is <> Com01Def.Com01Err.Ok
                    PO_ErrMsg = PROCESS_NAME & "の追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "("
                    PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                    PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_AddStruct.TOKSK_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_AddStruct.HIN_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "納入先コード[" & PI_AddStruct.NOUNYU_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_AddStruct.TANKA_KBN & "]、"
                    PO_ErrMsg = PO_ErrMsg & "売上数量[" & PI_AddStruct.TO_SUR & "]"
                    PO_ErrMsg = PO_ErrMsg & ")"
                    Exit Try
            End Select


            ' Commit happens only for a transaction this method opened; bolCanCommit is set False
            ' at once so the Finally block will not roll back after it.
            If PI_CanCommit Then
                'コミット
                Call m_Com01.Commit()
                bolCanCommit = False
            End If

            ' 0 is set only after the commit, so an exception from Commit leaves a nonzero result
            ' and lets the Finally block roll back.
            FncInsert = 0

        Catch ex As Exception

            Dim err As StackFrame

            err = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & err.GetMethod().ReflectedType.ToString() & vbCrLf & err.GetMethod().Name

        Finally
            ' Rolls back only when three things are all true: the result is not 0, this method was
            ' asked to own the transaction, and the transaction it opened is still open.
            If Not FncInsert = 0 And PI_CanCommit = True And bolCanCommit = True Then
                Call m_Com01.RollBack()
                bolCanCommit = False
            End If

        End Try
    End Function

    ''' <summary>
    ''' 　得意先納入先商品数量単価マスタ更新処理をおこないます
    ''' </summary>
    ''' <param name="PI_UpdStruct">更新するデータを格納している構造体</param>
    ''' <param name="PO_ErrMsg">失敗時はエラーメッセージが設定されます</param>
    ''' <returns>0:成功 それ以外:失敗</returns>
    ''' <remarks></remarks>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypSurTnk, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Only URI_TNK_NUKI, MNT_YMD, INPMAN and CNTER change; the key members act only as the
        ' WHERE condition, so a key cannot be changed through this method.
        Const PROCESS_NAME As String = "得意先納入先商品数量単価マスタ"

        Dim intRecCnt As Integer
        Dim SQLcom As Com01Def.Com01Err
        Dim strSql As String
        Dim bolCanCommit As Boolean = False
        Dim LockRes As Integer  '排他チェック結果

        FncUpdate = -255

        Try

            PO_ErrMsg = ""

            ' When PI_CanCommit is True the lock taken below and the UPDATE share this method's
            ' transaction, so no one else can write the row between the counter check and the
            ' write.
            If PI_CanCommit = True Then
                '更新処理開始
                SQLcom = m_Com01.BeginTrans
                If SQLcom <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bolCanCommit = True
            End If


            'DBの排他チェック
            LockRes = FncLockMyRec(PI_UpdStruct, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' Passes on the lock result: -100 when CNTER differs from PI_UpdStruct.CNTER, -150
            ' when the row is gone, -255 on a lock or other error. A record whose CNTER is -1
            ' skips the counter check.
            If Not LockRes = 0 Then
                FncUpdate = LockRes
                Exit Try
            End If


            strSql = ""

            ' The UPDATE runs only after FncLockMyRec returned 0, so the row exists and has the
            ' expected counter.
            strSql = "UPDATE M56_T_N_HIN_SUR_TNK SET "
            '売上単価（抜き値）
            strSql = strSql & " URI_TNK_NUKI = " & PI_UpdStruct.URI_TNK_NUKI & ", "
            '更新年月日
            strSql = strSql & " MNT_YMD = '" & gcnnMain.GetSvrTime() & "', "
            '入力者
            strSql = strSql & " INPMAN = '" & Replace(PI_UpdStruct.INPMAN, "'", "''") & "', "

            ' Adding 1 in SQL lets the next FncLockMyRec check notice this update. A record read
            ' when CNTER was 3 fails with -100 once another update has made it 4.
            strSql = strSql & " CNTER = (CNTER + 1) "

            ' Same key as the lock query, plus the company code, so the statement touches the
            ' locked row and nothing else.
            strSql = strSql & "WHERE "
            '得意先コード
            strSql = strSql & " TOKSK_CD = '" & Replace(PI_UpdStruct.TOKSK_CD, "'", "''") & "' AND "
            '納入先コード
            strSql = strSql & " NOUNYU_CD = '" & Replace(PI_UpdStruct.NOUNYU_CD, "'", "''") & "' AND "
            '商品コード
            strSql = strSql & " HIN_CD = '" & Replace(PI_UpdStruct.HIN_CD, "'", "''") & "' AND "
            '単価区分
            strSql = strSql & " TANKA_KBN = '" & Replace(PI_UpdStruct.TANKA_KBN, "'", "''") & "' AND "

            ' TO_SUR is compared as an exact number, so a quantity that differs only in its
            ' fraction does not match.
            strSql = strSql & " TO_SUR = " & PI_UpdStruct.TO_SUR & " AND "
            '会社コードは無条件
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            'SQL実行
            SQLcom = m_Com01.RunSql(strSql, intRecCnt)

            ' A lock error gives -115; any other failure, or a row count other than 1, leaves
            ' -255, and the Finally block rolls back when this method owns the transaction.
            If SQLcom = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "("
                PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_UpdStruct.TOKSK_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_UpdStruct.HIN_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "納入先コード[" & PI_UpdStruct.NOUNYU_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_UpdStruct.TANKA_KBN & "]、"
                PO_ErrMsg = PO_ErrMsg & "売上数量[" & PI_UpdStruct.TO_SUR & "]"
                PO_ErrMsg = PO_ErrMsg & ")"
                FncUpdate = -115
                Exit Try

            ElseIf SQLcom <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = PROCESS_NAME & "の更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "("
                PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_UpdStruct.TOKSK_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_UpdStruct.HIN_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "納入先コード[" & PI_UpdStruct.NOUNYU_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_UpdStruct.TANKA_KBN & "]、"
                PO_ErrMsg = PO_ErrMsg & "売上数量[" & PI_UpdStruct.TO_SUR & "]"
                PO_ErrMsg = PO_ErrMsg & ")"
                Exit Try

            ElseIf intRecCnt <> 1 Then
                ' Exactly one row is expected; 0 rows means the key matched nothing, and the
                ' update is treated as a failure.
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "("
                PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_UpdStruct.TOKSK_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_UpdStruct.HIN_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "納入先コード[" & PI_UpdStruct.NOUNYU_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_UpdStruct.TANKA_KBN & "]、"
                PO_ErrMsg = PO_ErrMsg & "売上数量[" & PI_UpdStruct.TO_SUR & "]"
                PO_ErrMsg = PO_ErrMsg & ")"
                Exit Try
            End If

            If PI_CanCommit Then
                'コミット
                Call m_Com01.Commit()
                bolCanCommit = False
            End If

            ' 0 is set only after the commit, so an exception from Commit is rolled back in
            ' Finally.
            FncUpdate = 0

        Catch ex As Exception

            Dim err As StackFrame

            err = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & err.GetMethod().ReflectedType.ToString() & vbCrLf & err.GetMethod().Name

        Finally
            ' Same rollback rule as in FncInsert: only a failed result and a transaction this
            ' method opened and has not committed.
            If Not FncUpdate = 0 And PI_CanCommit = True And bolCanCommit = True Then
                Call m_Com01.RollBack()
                bolCanCommit = False
            End If

        End Try

    End Function

    ''' <summary>
    ''' 得意先納入先商品数量単価マスタに削除処理を行います
    ''' </summary>
    ''' <param name="PI_DelStruct">削除する情報が格納されている構造体</param>
    ''' <param name="PO_ErrMsg">失敗時にはエラーメッセージが返されます</param>
    ''' <returns>0:成功 それ以外:失敗</returns>
    ''' <remarks></remarks>
    Public Function FncDelete(ByRef PI_DelStruct As gtypSurTnk, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Const PROCESS_NAME As String = "得意先納入先商品数量単価マスタ"

        Dim SQLcom As Com01Def.Com01Err
        Dim strSql As String
        Dim bolCanCommit As Boolean = False
        ' Holds the FncLockMyRec result, which is passed on unchanged when it is not 0.
        Dim res As Integer

        FncDelete = -255

        Try

            PO_ErrMsg = ""

            ' The transaction rules are the same as in FncInsert and FncUpdate; with PI_CanCommit
            ' False, the lock and the delete belong to the caller's transaction.
            If PI_CanCommit = True Then
                '削除処理開始
                SQLcom = m_Com01.BeginTrans
                If SQLcom <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bolCanCommit = True
            End If

            'DBの排他チェック
            res = FncLockMyRec(PI_DelStruct, PO_ErrMsg)
            ' No counter is passed, so PI_OldCnter is -1 and only the row's existence and lock are
            ' checked; a row changed by another process since it was read is still deleted.
            If Not res = 0 Then
                FncDelete = res
                Exit Try
            End If

            strSql = ""

            ' Deletes by the full key and the company code, the same condition the lock query
            ' used.
            strSql = "DELETE FROM M56_T_N_HIN_SUR_TNK "

            strSql = strSql & "WHERE "
            '得意先コード
            strSql = strSql & " TOKSK_CD = '" & Replace(PI_DelStruct.TOKSK_CD, "'", "''") & "' AND "
            '納入先コード
            strSql = strSql & " NOUNYU_CD = '" & Replace(PI_DelStruct.NOUNYU_CD, "'", "''") & "' AND "
            '商品コード
            strSql = strSql & " HIN_CD = '" & Replace(PI_DelStruct.HIN_CD, "'", "''") & "' AND "
            '単価区分
            strSql = strSql & " TANKA_KBN = '" & Replace(PI_DelStruct.TANKA_KBN, "'", "''") & "' AND "

            strSql = strSql & " TO_SUR = " & PI_DelStruct.TO_SUR & " AND "
            '会社コードは無条件
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "


            'SQL実行
            SQLcom = m_Com01.RunSql(strSql)
            ' Only the RunSql result is checked; the affected row count is not asked for, since
            ' the lock step has already shown the row exists.
            Select Case SQLcom
                Case Com01Def.Com01Err.Ok
                    Exit Select
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "("
                    PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                    PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_DelStruct.TOKSK_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_DelStruct.HIN_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "納入先コード[" & PI_DelStruct.NOUNYU_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_DelStruct.TANKA_KBN & "]、"
                    PO_ErrMsg = PO_ErrMsg & "売上数量[" & PI_DelStruct.TO_SUR & "]"
                    PO_ErrMsg = PO_ErrMsg & ")"
                    FncDelete = -115
                    Exit Try

                ' Every other non-Ok code leaves -255 with a failure message; the Finally block
                ' then rolls back a transaction this method owns.
                Case Else
                    PO_ErrMsg = PROCESS_NAME & "の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "("
                    PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                    PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_DelStruct.TOKSK_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_DelStruct.HIN_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "納入先コード[" & PI_DelStruct.NOUNYU_CD & "]、"
                    PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_DelStruct.TANKA_KBN & "]、"
                    PO_ErrMsg = PO_ErrMsg & "売上数量[" & PI_DelStruct.TO_SUR & "]"
                    PO_ErrMsg = PO_ErrMsg & ")"
                    Exit Try
            End Select

            If PI_CanCommit Then
                'コミット
                Call m_Com01.Commit()
                bolCanCommit = False
            End If

            ' As in the other writes, 0 comes after the commit, so a failing Commit still leads to
            ' a rollback.
            FncDelete = 0

        Catch ex As Exception
            Dim err As StackFrame

            err = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & err.GetMethod().ReflectedType.ToString() & vbCrLf & err.GetMethod().Name

        Finally
            ' Same three-part condition as in FncInsert and FncUpdate, so only this method's own
            ' open transaction is rolled back.
            If Not FncDelete = 0 And PI_CanCommit = True And bolCanCommit = True Then
                Call m_Com01.RollBack()
                bolCanCommit = False
            End If
        End Try


    End Function

    ''' <summary>
    ''' 指定したレコードを排他ロックします
    ''' </summary>
    ''' <param name="PI_Tnk">排他ロックを行なうデータのキー値をセットしたRECORD構造体</param>
    ''' <param name="PO_ErrMsg">失敗時にはエラーメッセージが返されます</param>
    ''' <param name="PI_OldCnter">ロック前に読んでいたカウンタの値</param>
    ''' <returns>0:ロック成功 それ以外:失敗</returns>
    ''' <remarks></remarks>
    Public Function FncLockMyRec(ByVal PI_Tnk As CLS_M56_SurTnk.gtypSurTnk, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Const PROCESS_NAME As String = "得意先納入先商品数量単価マスタ"

        Dim SQLcom As Com01Def.Com01Err
        Dim strSql As String
        Dim ds As DataSet = Nothing

        ' Returns 0 when the row exists, is locked and, if asked, has the expected counter; -100
        ' for a counter mismatch; -150 when the row is missing; -255 for a lock error, any other
        ' failure or an exception.
        FncLockMyRec = -255

        Try

            PO_ErrMsg = ""

            strSql = ""
            ' The UPDLOCK table hint holds the row's update lock until the current transaction
            ' ends, so the check means something only inside the transaction that will do the
            ' write.
            strSql = "SELECT CNTER FROM M56_T_N_HIN_SUR_TNK WITH (UPDLOCK) "
            strSql = strSql & "WHERE "
            strSql = strSql & " TOKSK_CD = '" & Replace(PI_Tnk.TOKSK_CD, "'", "''") & "'" & " AND "
            strSql = strSql & " HIN_CD = '" & Replace(PI_Tnk.HIN_CD, "'", "''") & "'" & " AND "
            strSql = strSql & " NOUNYU_CD = '" & Replace(PI_Tnk.NOUNYU_CD, "'", "''") & "'" & " AND "
            strSql = strSql & " TANKA_KBN = '" & Replace(PI_Tnk.TANKA_KBN, "'", "''") & "'" & " AND "
            ' Same key and company condition as the UPDATE and DELETE that follow, so the lock
            ' covers exactly the row they change.
            strSql = strSql & " TO_SUR = " & PI_Tnk.TO_SUR & " AND "
            '会社コードは無条件
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            ds = New DataSet

            'SQL実行
            SQLcom = m_Com01.ExecuteAdapter(strSql, ds)

            ' A lock error is handled apart from the other codes and ends in the message about
            ' another process; the result stays -255.
            If SQLcom <> Com01Def.Com01Err.LockErr Then
                Select Case SQLcom
                    Case Is = Com01Def.Com01Err.Ok

                        '2008/11/10
                        If PI_OldCnter <> -1 Then
                            ' Rows(0) is read only when a counter was passed; the Ok case is taken
                            ' to have a row, since a missing row comes back as Inv.
                            If CInt(ds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                                PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                                PO_ErrMsg = PO_ErrMsg & "("
                                PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                                PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_Tnk.TOKSK_CD & "]、"
                                PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_Tnk.HIN_CD & "]、"
                                PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_Tnk.TANKA_KBN & "]"
                                PO_ErrMsg = PO_ErrMsg & ")"
                                FncLockMyRec = -100
                                Exit Try
                            End If
                        End If

                    ' Inv here is taken as the row having been deleted by another process, and the
                    ' result is -150.
                    Case Is = Com01Def.Com01Err.Inv
                        PO_ErrMsg = "他の端末または他の処理により削除されています。"
                        PO_ErrMsg = PO_ErrMsg & "("
                        PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                        PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_Tnk.TOKSK_CD & "]、"
                        PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_Tnk.HIN_CD & "]、"
                        PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_Tnk.TANKA_KBN & "]"
                        PO_ErrMsg = PO_ErrMsg & ")"
                        FncLockMyRec = -150
                        Exit Try

                    ' Any other code is a failed lock, and the result stays -255.
                    Case Else
                        PO_ErrMsg = "ロックに失敗しました。"
                        PO_ErrMsg = PO_ErrMsg & "("
                        PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                        PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_Tnk.TOKSK_CD & "]、"
                        PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_Tnk.HIN_CD & "]、"
                        PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_Tnk.TANKA_KBN & "]"
                        PO_ErrMsg = PO_ErrMsg & ")"
                        Exit Try
                End Select
            Else
                ' The row is locked by another process; the result is -255, the same as the Case
                ' Else above, so callers cannot tell these two apart by the return value.
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "("
                PO_ErrMsg = PO_ErrMsg & PROCESS_NAME
                PO_ErrMsg = PO_ErrMsg & "　得意先コード[" & PI_Tnk.TOKSK_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "商品コード[" & PI_Tnk.HIN_CD & "]、"
                PO_ErrMsg = PO_ErrMsg & "単価区分[" & PI_Tnk.TANKA_KBN & "]"
                PO_ErrMsg = PO_ErrMsg & ")"
                Exit Try
            End If

            ds.Dispose()
            ds = Nothing

            ' Reached for Ok, whether the counter matched or no counter was given.
            FncLockMyRec = 0

        Catch ex As Exception

            Dim err As StackFrame

            err = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & err.GetMethod().ReflectedType.ToString() & vbCrLf & err.GetMethod().Name

        Finally
            Try
                ' The normal path has already disposed ds and set it to Nothing, so this runs only
                ' after an Exit Try or an exception; Dispose errors are ignored so they cannot
                ' hide the result.
                If Not ds Is Nothing Then ds.Dispose()
            Catch ex As Exception
            End Try
        End Try


    End Function

End Class
