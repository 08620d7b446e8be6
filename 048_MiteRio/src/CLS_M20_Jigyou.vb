' Reads and maintains office master rows (M20_JIGYOUSYO) for the company code in gstrKaiCd,
' sending every query and statement through the Com01 object passed to the constructor. Search
' conditions sit in the public m_Joken structure, and FncMakeSqlRead turns them into the single
' SELECT that both GetJigyou overloads and GetOneJigyou run; SetToStruct copies result rows into
' gtypJigyou values. FncInsert, FncUpdate and FncDelete either begin and end their own transaction
' or run inside the caller's, depending on PI_CanCommit. FncUpdate and FncDelete first take an
' update lock on the row through FncLockMyRec, FncUpdate also comparing the stored CNTER with the
' one read earlier, and FncDelete first asks FncDeleteCheck whether other tables still use the
' code. Results come back as integer codes with a message in PO_ErrMsg, and failures that reach no
' specific code leave the starting value -255.
Option Strict On
Option Explicit On

Imports System.Math
Imports GrapeCity.Win.Editors
Imports System.Data.SqlClient

Public Class CLS_M20_Jigyou
    Private Const C_CLASS_NAME As String = "CLS_M20_001" '当クラスのクラスID'

    ''' <summary>
    ''' Set once by the constructor and used for every query, statement and transaction in this
    ''' class; when PI_CanCommit is False, the write methods run on whatever transaction state this
    ''' object already has.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' One office row as SetToStruct fills it, with the warehouse name from the join and both
    ''' timestamps as formatted strings. A structure made with New has Nothing strings and CNTER 0
    ''' until Initialize runs; Initialize sets CNTER to -1, which FncUpdate hands to FncLockMyRec as
    ''' "no counter check", while 0 would be compared against the stored counter.
    ''' </summary>
    Structure gtypJigyou

        Dim CD As String                'コード'
        Dim NM As String                '名称'
        Dim RM As String                '略名称'
        Dim SOUKO_CD As String          '倉庫コード'
        Dim SOUKO_RM As String          '倉庫名'
        Dim TRK_YMD As String           '登録日時'
        Dim MNT_YMD As String           '更新日時'
        Dim INPMAN As String            '登録更新者'
        Dim CNTER As Integer           'カウンタ'
        Dim KousinSiji As MstDef.defKousin      '画面で指定された更新区分'

        Public Sub Initialize()

            CD = ""                                     'コード'
            NM = ""                                     '名称'
            RM = ""                                     '略名称'
            SOUKO_CD = ""                               '倉庫コード'
            SOUKO_RM = ""                               '倉庫名'
            TRK_YMD = ""                                '登録日時'
            MNT_YMD = ""                                '更新日時'
            INPMAN = ""                                 '登録更新者'
            CNTER = -1                             'カウンタ'
            KousinSiji = MstDef.defKousin.Skip          '画面で指定された更新区分'

        End Sub

    End Structure


    ''' <summary>
    ''' Conditions read by FncMakeSqlRead: an empty string switches a text condition off, and Cnter
    ''' -1 switches the counter condition off. Without Initialize, Cnter is 0 and the query would be
    ''' limited to rows with CNTER = 0.
    ''' </summary>
    Structure gtypSearch

        Dim Cd1 As String               '条件 コード(範囲指定) FROM'
        Dim Cd2 As String               '条件 コード(範囲指定)  TO'
        Dim Cd_Not As String            '条件　コード(NOT)'
        Dim Nm_Like As String           '条件　名称(あいまい)'
        Dim Rm_Like As String           '条件　略名称(あいまい)'
        Dim TrkDate1 As String          '条件  登録日時 FROM'
        Dim TrkDate2 As String          '条件  登録日時 TO'
        Dim MntDate1 As String          '条件  更新日時 FROM'
        Dim MntDate2 As String          '条件  更新日時 TO'
        Dim Inpman As String            '条件　登録更新者'
        Dim Cnter As Integer           '条件　カウンタ'
        Dim Junjo As Integer           '表示順序'
        Public Sub Initialize()

            Cd1 = ""                                        '条件 コード(範囲指定) FROM
            Cd2 = ""                                        '条件 コード(範囲指定)  TO
            Cd_Not = ""                                     '条件　コード(NOT)
            Nm_Like = ""                                    '条件　名称(あいまい)
            Rm_Like = ""                                    '条件　略名称(あいまい)
            TrkDate1 = ""                                   '条件  登録日時 FROM'
            TrkDate2 = ""                                   '条件  登録日時 TO'
            MntDate1 = ""                                   '条件  更新日時 FROM'
            MntDate2 = ""                                   '条件  更新日時 TO'
            Inpman = ""                                     '条件　登録更新者'
            Cnter = -1                                      '条件　カウンタ'
            Junjo = 0                                       '表示順序'

        End Sub
    End Structure
    ''' <summary>
    ''' Kept between calls: callers set fields here before GetJigyou, while GetOneJigyou resets it
    ''' and leaves Cd1 and Cd2 on its code, so a later GetJigyou without a reset is filtered to that
    ''' single code.
    ''' </summary>
    Public m_Joken As gtypSearch		                '抽出条件

    Sub New(ByRef PI_Com01 As Com01)

        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M20_001初期化エラー  PI_Com01がNothingです")
        Else
            m_Com01 = PI_Com01
        End If

        ' Starts with every condition off, so a GetJigyou call right after construction returns
        ' all offices of the company in ascending code order.
        m_Joken.Initialize()

    End Sub
    ''' <summary>
    ''' SQLの文字列リテラルに埋め込む値のシングルクォートをエスケープします
    ''' </summary>
    ''' <param name="PI_Value">埋め込む値</param>
    ''' <returns>エスケープ後の値</returns>
    ''' <remarks></remarks>
    Private Shared Function SqlStr(ByVal PI_Value As String) As String

        ' Nothing is passed through unchanged, and the string concatenations that use the result
        ' treat it as an empty string.
        If PI_Value Is Nothing Then Return PI_Value

        ' Doubling each quote keeps the value inside its literal: A'B becomes A''B, which SQL
        ' Server reads back as A'B. Only caller-supplied strings go through here; gstrKaiCd,
        ' server times and the integer Cnter are placed into the SQL as they are.
        Return PI_Value.Replace("'", "''")

    End Function
    ''' <summary>
    ''' データリスト取得
    ''' </summary>
    ''' <param name="PO_DataList">構造体リスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>－１：異常　　０：正常終了     15：対象データなし</returns>
    ''' <remarks></remarks>
    Public Function GetJigyou(ByRef PO_DataList As List(Of gtypJigyou), ByRef PO_ErrMsg As String) As Integer

        ' Runs the SELECT built from the current m_Joken and refills the caller's list, which must
        ' already exist. The list is cleared before the read, so after a failed read or an empty
        ' result it comes back empty. Returns 0 when rows were found, 15 when ExecuteAdapter
        ' reports Inv, and -255 for a Nothing list, a failed read or an exception.
        Dim Rtn As Com01Def.Com01Err

        Dim strSQL As String                      'SQLステートメント
        Dim Ds As DataSet = Nothing                        'データセット
        ' Reused for every row: SetToStruct re-initializes it, and because gtypJigyou is a
        ' structure, Add stores a copy, so later rows do not change entries already in the list.
        Dim Struct As New gtypJigyou                  '構造体

        Dim rBrw As DataRow                       '読み込みデータロウ


        GetJigyou = -255        '初期値 = IRREGULAR_END

        Try

            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "事業所データを設定するリストがNothingです"
                Exit Function
            End If

            PO_DataList.Clear()

            'SQL文の設定
            strSQL = ""

            strSQL = FncMakeSqlRead()

            Ds = New DataSet

            '事業所マスタの参照
            Rtn = m_Com01.ExecuteAdapter(strSQL, Ds, "")

            '********
            '* 判定 *
            '********
            If Rtn < Com01Def.Com01Err.Ok Then
                ' Result codes below Ok count as a failed read; the return value stays -255.
                PO_ErrMsg = "事業所マスタの読み込みに失敗しました。"

                Exit Function
            End If

            If Rtn = Com01Def.Com01Err.Inv Then
                'データなし
                GetJigyou = 15
                Ds.Dispose()
                ' Clearing the reference after disposal keeps the Finally block from disposing the
                ' same DataSet a second time, because Exit Function still runs Finally.
                Ds = Nothing
                Exit Function
            End If

            ' The SQL has one SELECT, so table 0 holds all results, already sorted by the order
            ' Junjo chose.
            For I As Integer = 0 To Ds.Tables(0).Rows.Count - 1

                rBrw = Ds.Tables(0).Rows(I)

                '取得データを構造体へセット
                SetToStruct(rBrw, Struct)

                PO_DataList.Add(Struct)

            Next

            Ds.Dispose()
            Ds = Nothing

            GetJigyou = 0

            Exit Function


        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message holds the
            ' exception text, a blank line, then the class and method name; the return value stays
            ' -255.
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stkFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & stkFrame.GetMethod.Name

            Exit Function
        Finally

            ' Errors during disposal are swallowed so they cannot replace the result or message
            ' already set.
            Try
                '後処理
                If Ds IsNot Nothing Then Ds.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return GetJigyou

    End Function
    ''' <summary>
    ''' DataRowを構造体へ変換します
    ''' </summary>
    ''' <param name="PI_DataRow">変換するデータロウ</param>
    ''' <param name="PO_Struct">戻り用の構造体</param>
    ''' <remarks></remarks>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypJigyou)

        '初期化'
        PO_Struct.Initialize()

        ' Column names must match those selected in FncMakeSqlRead. CStr and CDate throw on a
        ' DBNull value, and the calling method's Catch turns that into -255; SOUKO_RM alone is
        ' covered by ISNULL in the SELECT, since the LEFT JOIN yields NULL when no warehouse
        ' matches.
        With PI_DataRow

            PO_Struct.CD = CStr(.Item("JIGYOU_CD"))                         'コード'
            PO_Struct.NM = CStr(.Item("JIGYOU_NM"))                         '名称'
            PO_Struct.RM = CStr(.Item("JIGYOU_RM"))                         '略名称'
            ' Only the warehouse code is trimmed; the other text columns are kept exactly as read,
            ' including any padding.
            PO_Struct.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim               '倉庫＿コード'
            PO_Struct.SOUKO_RM = CStr(.Item("SOUKO_RM"))                    '倉庫名'
            ' Invariant format info keeps the slash and colon separators fixed whatever the thread
            ' culture, producing yyyy/MM/dd HH:mm:ss in 24-hour time.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)                           '登録日時'
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)                           '更新日時'
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))                        '登録更新者'
            ' Kept as read so that FncUpdate can later pass it to FncLockMyRec for the counter
            ' comparison.
            PO_Struct.CNTER = CInt(PI_DataRow("CNTER"))                     'カウンタ'

        End With

    End Sub
    ''' <summary>
    ''' データセット取得
    ''' </summary>
    ''' <param name="PO_Ds">データセット</param>
    ''' <param name="PI_TableNm">テーブル名</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>－１：エラー  ０：正常に終了  １５：対象データなし</returns>
    ''' <remarks></remarks>
    Public Function GetJigyou(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer

        ' Runs the same SELECT as the list overload but fills the caller's DataSet under the table
        ' name PI_TableNm, leaving disposal to the caller. Returns 0, 15 for Inv, or -255 for a
        ' Nothing DataSet, a failed read or an exception.
        Dim Rtn As Com01Def.Com01Err

        Dim strSQL As String                      'SQLステートメント

        GetJigyou = -255            '初期値 = IRREGULAR_END

        Try

            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "事業所データを設定するDataSetがNothingです"
                Exit Function
            End If

            'SQL文の設定
            strSQL = ""

            strSQL = FncMakeSqlRead()

            '事業所マスタの参照
            Rtn = m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)

            '********
            '* 判定 *
            '********
            If Rtn < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "事業所マスタの読み込みに失敗しました。"

                Exit Function
            End If

            If Rtn = Com01Def.Com01Err.Inv Then
                'データなし
                GetJigyou = 15
                Exit Function
            End If

            GetJigyou = 0

        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            ' Same message layout as the list overload; the result stays -255.
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stkFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & stkFrame.GetMethod.Name

            Exit Function
        End Try

        Return GetJigyou

    End Function
    ''' <summary>
    ''' SELETE文作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlRead() As String

        ' Rebuilt from m_Joken on every call, so changes to the conditions take effect on the next
        ' read.
        Dim strSQL As String
        strSQL = ""

        strSQL = "SELECT "

        strSQL = strSQL & " M20.JIGYOU_CD, "         'コード'
        strSQL = strSQL & " M20.JIGYOU_NM, "         '名称'
        strSQL = strSQL & " M20.JIGYOU_RM, "         '略名称'
        strSQL = strSQL & " M20.SOUKO_CD, "        '倉庫コード'
        ' Turns the missing name of an unmatched warehouse into an empty string, which SetToStruct
        ' can pass through CStr.
        strSQL = strSQL & " ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, "       '倉庫名'

        strSQL = strSQL & " M20.TRK_YMD, "          '登録日時'
        strSQL = strSQL & " M20.MNT_YMD, "          '更新日時'
        strSQL = strSQL & " M20.INPMAN, "           '登録更新者'
        strSQL = strSQL & " M20.CNTER "             'カウンタ'

        strSQL = strSQL & "FROM "
        strSQL = strSQL & " M20_JIGYOUSYO AS M20 "

        ' The company match for warehouses sits in the ON clause rather than WHERE, so an office
        ' whose warehouse code has no M50_SOUKO row for this company still appears, with an empty
        ' warehouse name.
        strSQL = strSQL & "LEFT JOIN M50_SOUKO AS M50 " _
                        & "ON M50.SOUKO_CD = M20.SOUKO_CD AND M50.KAISYA_CD" _
                        & " ='" & gstrKaiCd & "' "

        With m_Joken

            ' Every optional condition ends with " AND ", and the company clause always comes
            ' last, so the WHERE never ends on a dangling AND even with no condition set.
            strSQL = strSQL & "WHERE "

            '条件 コード(範囲指定) FROM
            If .Cd1 <> "" Then
                ' Codes compare as strings with both ends inclusive. Example: Cd1 "010", Cd2 "020"
                ' and Junjo 0 give WHERE M20.JIGYOU_CD >= '010' AND M20.JIGYOU_CD <= '020' AND
                ' M20.KAISYA_CD = the company code, ORDER BY M20.JIGYOU_CD ASC.
                strSQL = strSQL & " M20.JIGYOU_CD >= '" & SqlStr(.Cd1) & "' AND "
            End If

            '条件 コード(範囲指定)  TO
            If .Cd2 <> "" Then
                strSQL = strSQL & " M20.JIGYOU_CD <= '" & SqlStr(.Cd2) & "' AND "
            End If

            '条件　コード(NOT)
            If .Cd_Not <> "" Then
                strSQL = strSQL & " M20.JIGYOU_CD <> '" & SqlStr(.Cd_Not) & "' AND "
            End If

            '条件　名称(あいまい)
            If .Nm_Like <> "" Then
                ' The surrounding % signs match the text anywhere in the name, so "ab" matches any
                ' name containing "ab"; % or _ inside the value keep their LIKE meaning, since
                ' SqlStr changes only quotes.
                strSQL = strSQL & " M20.JIGYOU_NM Like '%" & SqlStr(.Nm_Like) & "%' AND "
            End If

            '条件　略名称(あいまい)
            If .Rm_Like <> "" Then
                strSQL = strSQL & " M20.JIGYOU_RM Like '%" & SqlStr(.Rm_Like) & "%' AND "
            End If

            '条件  登録日時 FROM'
            If .TrkDate1 <> "" Then
                ' Date bounds are placed in quotes exactly as the caller wrote them, in whatever
                ' format the caller chose.
                strSQL = strSQL & " M20.TRK_YMD >= '" & SqlStr(.TrkDate1) & "' AND "
            End If

            '条件  登録日時 TO'
            If .TrkDate2 <> "" Then
                strSQL = strSQL & " M20.TRK_YMD <= '" & SqlStr(.TrkDate2) & "' AND "
            End If

            '条件  更新日時 FROM'
            If .MntDate1 <> "" Then
                strSQL = strSQL & " M20.MNT_YMD >= '" & SqlStr(.MntDate1) & "' AND "
            End If

            '条件  更新日時 TO'
            If .MntDate2 <> "" Then
                strSQL = strSQL & " M20.MNT_YMD <= '" & SqlStr(.MntDate2) & "' AND "
            End If

            '条件　登録更新者'
            If .Inpman <> "" Then
                strSQL = strSQL & " M20.INPMAN = '" & SqlStr(.Inpman) & "' AND "
            End If

            '条件　カウンタ
            If .Cnter <> -1 Then
                ' An integer, so it goes in without quotes; because -1 means "no condition", rows
                ' whose CNTER is -1 cannot be selected through this field.
                strSQL = strSQL & " M20.CNTER = " & .Cnter & " AND "
            End If

            ' Always present, so rows belonging to other company codes are never returned.
            strSQL = strSQL & " M20.KAISYA_CD = '" & gstrKaiCd & "' "

            '並び順はコード昇順をデフォルトとする
            If .Junjo = 0 Then
                ' Junjo 0 sorts by code ascending, and any other value sorts descending.
                strSQL = strSQL & "ORDER BY M20.JIGYOU_CD ASC "
            Else
                strSQL = strSQL & "ORDER BY M20.JIGYOU_CD DESC "
            End If

        End With

        Return strSQL

    End Function
    ''' <summary>
    ''' 事業所データを取得します
    ''' </summary>
    ''' <param name="PI_Cd">取得対象コード</param>
    ''' <param name="PO_Data">事業所データ構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>－１：異常  　０：正常終了 　１５：対象データなし</returns>
    ''' <remarks></remarks>
    Public Function GetOneJigyou(ByVal PI_Cd As String, ByRef PO_Data As gtypJigyou, ByRef PO_ErrMsg As String) As Integer

        ' Looks up one office by resetting m_Joken, setting Cd1 and Cd2 to PI_Cd and running the
        ' shared SELECT; conditions a caller set beforehand are lost. PO_Data is initialized
        ' first, so on 15 or -255 it holds the Initialize values, with CNTER -1.
        Dim Rtn As Com01Def.Com01Err

        Dim strSQL As String                        'SQLステートメント
        Dim Ds As DataSet = Nothing                 'データセット

        GetOneJigyou = -255            '初期値 = IRREGULAR_END

        Try

            PO_ErrMsg = ""

            '初期化
            PO_Data.Initialize()

            '抽出条件の初期化
            m_Joken.Initialize()

            'コードを設定
            m_Joken.Cd1 = PI_Cd
            ' With both ends equal, the range becomes an exact match; an empty PI_Cd switches both
            ' conditions off, so every office of the company is read and the first by ascending
            ' code is returned.
            m_Joken.Cd2 = PI_Cd

            'SQL文の設定
            strSQL = ""

            strSQL = FncMakeSqlRead()

            Ds = New DataSet

            '事業所マスタの参照
            Rtn = m_Com01.ExecuteAdapter(strSQL, Ds, "")

            '********
            '* 判定 *
            '********
            If Rtn < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "事業所マスタの読み込みに失敗しました。"

                Exit Function
            End If

            If Rtn = Com01Def.Com01Err.Inv Then
                'データなし
                GetOneJigyou = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Function
            End If

            ' Only row 0 is copied into PO_Data; the empty case was already returned as 15 above.
            Dim rBrw As DataRow = Ds.Tables(0).Rows(0)

            '取得データを構造体へセット
            SetToStruct(rBrw, PO_Data)
            Ds.Dispose()
            Ds = Nothing
            GetOneJigyou = 0

            Exit Function

        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stkFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & stkFrame.GetMethod.Name

            Exit Function
        Finally

            Try
                '後処理
                If Ds IsNot Nothing Then Ds.Dispose()
            Catch ex As Exception
            End Try
        End Try


    End Function
    ''' <summary>
    ''' 事業所データの入力を行います
    ''' </summary>
    ''' <param name="PI_AddStruct">追加するデータ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>－１：Error　　０：正常終了　　-100：データの主キーが重複する　　　-115：更新時ロックによるエラー</returns>
    ''' <remarks></remarks>
    Public Function FncInsert(ByRef PI_AddStruct As gtypJigyou, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Inserts one office for the current company. With PI_CanCommit True this call begins,
        ' commits or rolls back its own transaction; with False it runs inside the caller's
        ' transaction and leaves commit and rollback to the caller. Returns 0, -100 for a
        ' duplicate key, -115 for a lock error, and -255 otherwise.
        Dim Rtn As Com01Def.Com01Err
        ' Records that this call began the transaction, so Finally rolls back only a transaction
        ' this call owns and never one the caller opened.
        Dim blnBegan As Boolean = False     'トランザクション開始済みフラグ
        Dim strSQL As String                'SQL文

        Dim RecordCount As Integer          'レコード件数

        FncInsert = -255            '初期値 = IRREGULAR_END

        Try

            PO_ErrMsg = ""

            '1.トランザクションの開始****************************************************
            If PI_CanCommit Then
                Rtn = m_Com01.BeginTrans()
                If Rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    ' blnBegan is still False here, so Finally does not try to roll back a
                    ' transaction that never began.
                    Exit Try
                End If

                blnBegan = True
            End If

            '2.SQL文のセット****************************************************
            strSQL = ""

            strSQL = "INSERT INTO M20_JIGYOUSYO ("

            strSQL = strSQL & " KAISYA_CD, "
            strSQL = strSQL & " JIGYOU_CD, "         'コード'
            strSQL = strSQL & " JIGYOU_NM, "         '名称'
            strSQL = strSQL & " JIGYOU_RM, "         '略名称'
            strSQL = strSQL & " SOUKO_CD, "          '倉庫コード'
            strSQL = strSQL & " TRK_YMD, "          '登録日時'
            strSQL = strSQL & " MNT_YMD, "          '更新日時'
            strSQL = strSQL & " INPMAN, "           '登録更新者'
            strSQL = strSQL & " CNTER "             'カウンタ'

            strSQL = strSQL & ") VALUES ("

            strSQL = strSQL & "'" & gstrKaiCd & "', "

            strSQL = strSQL & "'" & SqlStr(PI_AddStruct.CD) & "', "
            strSQL = strSQL & "'" & SqlStr(PI_AddStruct.NM) & "', "
            strSQL = strSQL & "'" & SqlStr(PI_AddStruct.RM) & "', "
            strSQL = strSQL & "'" & SqlStr(PI_AddStruct.SOUKO_CD) & "', "

            ' A blank TRK_YMD or MNT_YMD is filled from gcnnMain.GetSvrTime(False); a value set by
            ' the caller is used exactly as given.
            If PI_AddStruct.TRK_YMD <> "" Then
                strSQL = strSQL & "'" & SqlStr(PI_AddStruct.TRK_YMD) & "', "
            Else
                strSQL = strSQL & " '" & gcnnMain.GetSvrTime(False) & "', "
            End If

            If PI_AddStruct.MNT_YMD <> "" Then
                strSQL = strSQL & "'" & SqlStr(PI_AddStruct.MNT_YMD) & "', "
            Else
                strSQL = strSQL & " '" & gcnnMain.GetSvrTime(False) & "', "
            End If

            strSQL = strSQL & "'" & SqlStr(PI_AddStruct.INPMAN) & "', "
            ' CNTER always starts at 0 on insert, whatever PI_AddStruct.CNTER holds; FncUpdate
            ' raises it by one on each update.
            strSQL = strSQL & "0 "

            strSQL = strSQL & ") "

            '3.SQL文実行****************************************************
            Rtn = m_Com01.RunSql(strSQL, RecordCount)

            '****************
            '* INSERTの判定 *
            '****************
            Select Case Rtn

                Case Com01Def.Com01Err.PrKeyErr
                    '主キーが重複している場合…

                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_AddStruct.CD & "])"

                    FncInsert = -100

                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    'ロックエラーの場合…

                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_AddStruct.CD & "])"

                    FncInsert = -115

                    Exit Try

                ' Ok falls through to the commit below.
                Case Com01Def.Com01Err.Ok
                    '正常終了

                Case Else
                    '異常終了

                    PO_ErrMsg = "事業所マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_AddStruct.CD & "])"

                    ' Leaves the result at -255, so Finally rolls back when this call owns the
                    ' transaction.
                    Exit Try

            End Select

            'コミットする指示があればCommit
            If PI_CanCommit Then
                m_Com01.Commit()
                blnBegan = False
            End If

            ' Set only after the commit; Finally tests this value, so any exit before this line
            ' rolls back a transaction this call began.
            FncInsert = 0

        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stkFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & stkFrame.GetMethod.Name

        Finally
            'ロールバック
            If FncInsert <> 0 And PI_CanCommit And blnBegan = True Then
                m_Com01.RollBack()
                blnBegan = False
            End If

        End Try

    End Function
    ''' <summary>
    ''' 事業所データの更新を行います
    ''' </summary>
    ''' <param name="PI_UpdStruct">更新するデータ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>－１：Error　　０：正常終了　　-100：前回取得時点から内部カウンタが更新されている　　-115：更新時ロックによるエラー</returns>
    ''' <remarks></remarks>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypJigyou, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Updates the name, short name, warehouse, MNT_YMD and INPMAN of one office, keyed by CD
        ' and company code; CD, TRK_YMD and KAISYA_CD stay unchanged. Returns 0, FncLockMyRec's
        ' code (-100 counter mismatch, -150 deleted, -255), -115 for a lock error on the UPDATE,
        ' or -255.
        Dim Rtn As Com01Def.Com01Err

        Dim blnBegan As Boolean = False                    'トランザクション開始済みフラグ
        Dim strSQL As String                            'SQL文

        Dim RecordCount As Integer                      'レコード件数

        Dim Lock As Integer

        FncUpdate = -255            '初期値 = IRREGULAR_END

        Try

            PO_ErrMsg = ""

            '1.トランザクションの開始****************************************************
            If PI_CanCommit Then
                Rtn = m_Com01.BeginTrans()
                If Rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If

                blnBegan = True
            End If

            '2.自レコードに更新ロックをかける*****************************************************
            Lock = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' Passing the CNTER read earlier makes this an optimistic check: the row was read with
            ' CNTER 3, another update raised it to 4, so this call gets -100 and writes nothing. A
            ' CNTER of -1 skips the check.
            If Lock <> 0 Then
                FncUpdate = Lock
                Exit Try
            End If

            '2.SQL文のセット****************************************************
            '更新カウンタ=更新カウンタ+1をデフォルトとする
            strSQL = ""

            strSQL = "UPDATE M20_JIGYOUSYO SET "

            strSQL = strSQL & " JIGYOU_NM = '" & SqlStr(PI_UpdStruct.NM) & "', "          '名称'
            strSQL = strSQL & " JIGYOU_RM = '" & SqlStr(PI_UpdStruct.RM) & "', "          '略名称'
            strSQL = strSQL & " SOUKO_CD = '" & SqlStr(PI_UpdStruct.SOUKO_CD) & "', "      '倉庫コード'
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSQL = strSQL & " MNT_YMD = '" & SqlStr(PI_UpdStruct.MNT_YMD) & "', "    '更新日時'
            Else
                strSQL = strSQL & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            End If
            strSQL = strSQL & " INPMAN = '" & SqlStr(PI_UpdStruct.INPMAN) & "', "        '登録更新者'

            ' Raised in SQL, not copied from PI_UpdStruct, so the structure still holds the old
            ' value after success; a second update with the same structure gets -100 unless the
            ' row is read again.
            strSQL = strSQL & " CNTER = (CNTER + 1) "

            strSQL = strSQL & "WHERE "

            strSQL = strSQL & " JIGYOU_CD = '" & SqlStr(PI_UpdStruct.CD) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            '3.SQL文実行****************************************************
            Rtn = m_Com01.RunSql(strSQL, RecordCount)

            '****************
            '* UPDATEの判定 *
            '****************
            Select Case Rtn

                Case Com01Def.Com01Err.LockErr
                    '更新ロックエラーだった場合　
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_UpdStruct.CD & "])"

                    FncUpdate = -115

                    Exit Try

                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "事業所マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_UpdStruct.CD & "])"

                    Exit Try

            End Select

            ' Anything other than exactly one counted row is treated as failure, returning -255
            ' and rolling back when this call owns the transaction.
            If RecordCount <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If

            'コミットする指示があればCommit
            If PI_CanCommit Then
                m_Com01.Commit()
                blnBegan = False
            End If

            FncUpdate = 0

        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stkFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & stkFrame.GetMethod.Name
        Finally
            'ロールバック
            If FncUpdate <> 0 And PI_CanCommit And blnBegan = True Then
                m_Com01.RollBack()
                blnBegan = False
            End If

        End Try


    End Function
    ''' <summary>
    ''' 事業所データの削除を行います
    ''' </summary>
    ''' <param name="PI_Cd">削除対象の事業所コード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>－１：Error　　０：正常終了　　-100：他テーブルで参照されている　-115：削除時ロックによるエラー</returns>
    ''' <remarks></remarks>
    Public Function FncDelete(ByVal PI_Cd As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Deletes one office once FncDeleteCheck finds no other table using the code. The usage
        ' check runs before the transaction and the row lock. Returns 0, -105 when the code is
        ' still in use, FncLockMyRec's -150 or -255, -115 for a lock error on the DELETE, or -255.
        Dim Rtn As Com01Def.Com01Err

        Dim blnBegan As Boolean = False    'トランザクション開始済みフラグ
        Dim strSQL As String            'SQL文

        Dim RecordCount As Integer          'レコード件数

        Dim Lock As Integer

        FncDelete = -255            '初期値 = IRREGULAR_END

        Dim DelChkReturn As Integer

        Try

            PO_ErrMsg = ""

            DelChkReturn = FncDeleteCheck(PI_Cd, PO_ErrMsg)

            ' Any negative result stops the delete before a transaction is begun or a lock taken.
            ' An office still in use returns 15 instead, and the check names the table in
            ' PO_ErrMsg.
            If DelChkReturn < 0 Then
                Exit Try

            ElseIf DelChkReturn = 15 Then
                FncDelete = -105
                Exit Try
            End If

            '1.トランザクションの開始****************************************************
            If PI_CanCommit Then
                Rtn = m_Com01.BeginTrans()
                If Rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If

                blnBegan = True
            End If

            '2.自レコードに更新ロックをかける*****************************************************
            Lock = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' No counter is passed, so the lock only confirms that the row still exists (-150 if
            ' not) and holds it; a change made since the caller's read does not stop the delete.
            If Lock <> 0 Then
                FncDelete = Lock
                Exit Try
            End If

            '3.SQL文のセット
            strSQL = ""
            strSQL = "DELETE FROM M20_JIGYOUSYO "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " JIGYOU_CD = '" & SqlStr(PI_Cd) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            '4.SQL文実行****************************************************
            Rtn = m_Com01.RunSql(strSQL, RecordCount)

            '****************
            '* DELETEの判定 *
            '****************
            Select Case Rtn

                Case Com01Def.Com01Err.LockErr
                    '更新ロックエラーだった場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"

                    FncDelete = -115

                    Exit Try

                Case Com01Def.Com01Err.Ok

                Case Else

                    PO_ErrMsg = "事業所マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"

                    Exit Try

            End Select

            'コミットする指示があればCommit
            If PI_CanCommit Then
                m_Com01.Commit()
                blnBegan = False
            End If

            FncDelete = 0

        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stkFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & stkFrame.GetMethod.Name
        Finally
            'ロールバック()
            If FncDelete <> 0 And PI_CanCommit And blnBegan = True Then
                m_Com01.RollBack()
                blnBegan = False
            End If

        End Try

    End Function
    ''' <summary>
    ''' 自レコードにロックをかけます
    ''' </summary>
    ''' <param name="PI_Cd">更新対象のコード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_OldCnter">ロックをかける前にチェックをする値</param>
    ''' <returns>－１：Error　　０：正常終了　　-100：カウンタ不一致　　　-150：削除済み</returns>
    ''' <remarks></remarks>
    Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Reads CNTER with the SQL Server UPDLOCK hint; inside a transaction the update lock is
        ' held until that transaction ends, which is why FncUpdate and FncDelete call this after
        ' BeginTrans and before their own statement. Returns 0, -150 when the row is gone, -100
        ' when PI_OldCnter differs from the stored counter, and -255 for a lock error or any other
        ' failure.
        Dim Rtn As Com01Def.Com01Err

        Dim strSQL As String
        Dim ORec As Integer
        Dim Ds As DataSet = Nothing

        FncLockMyRec = -255            '初期値 = IRREGULAR_END

        Try

            PO_ErrMsg = ""

            '自分の事業所コードのレコードに更新ロックをかける*****************************************************
            'SQL文を作成
            strSQL = ""
            strSQL = "SELECT CNTER FROM M20_JIGYOUSYO WITH (UPDLOCK) "

            strSQL = strSQL & "WHERE "

            strSQL = strSQL & " JIGYOU_CD = '" & SqlStr(PI_Cd) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            'SQL文実行****************************************************
            Ds = New DataSet
            Rtn = m_Com01.ExecuteAdapter(strSQL, Ds, "")

            'ロック成功、該当データあり、カウンタ一致を確認***********************************************
            Select Case Rtn

                ' The result stays -255 here, and FncUpdate and FncDelete pass it on, so their
                ' callers see -255 rather than -115 for a lock refused at this step.
                Case Com01Def.Com01Err.LockErr
                    '更新ロックエラーだった場合　
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"

                    Exit Try

                Case Com01Def.Com01Err.Inv
                    'データなし
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"

                    FncLockMyRec = -150

                    Exit Try

                Case Com01Def.Com01Err.Ok
                    '読み込み成功
                    'カウンタチェックがいる場合…
                    If PI_OldCnter <> -1 Then
                        ' Compared only when a counter is given; the default -1 skips it. Example:
                        ' PI_OldCnter 3 against a stored 4 returns -100. Rows(0) exists here
                        ' because the no-data case returned -150 above.
                        If CInt(Ds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            'カウンタが異なっている場合、他の端末または他の処理で更新されたと判断する
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"

                            FncLockMyRec = -100

                            Exit Try

                        End If
                    End If

                Case Else

                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"

                    Exit Try

            End Select

            '後処理
            If Ds IsNot Nothing Then
                ' Disposed here on success; the guarded dispose in Finally covers the exit paths.
                Ds.Dispose() : Ds = Nothing
            End If

            FncLockMyRec = 0

        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stkFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & stkFrame.GetMethod.Name
        Finally

            Try
                '後処理
                If Ds IsNot Nothing Then Ds.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function
    ''' <summary>
    ''' 事業所コードが他で使用されているかを調べます
    ''' </summary>
    ''' <param name="PI_DelCd">削除対象のコード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>－１：Error　　０：正常終了</returns>
    ''' <remarks></remarks>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer

        ' Looks for this office code, for the current company, in each table named below in turn,
        ' stopping at the first table that has it. Returns 15 with that table's display name in
        ' PO_ErrMsg, 0 when none has the code, and -255 when a query fails or throws.
        Dim Rtn As Com01Def.Com01Err

        Dim strSQL As String

        Dim Ds As DataSet = Nothing

        Dim TableNm, TableNm_MeiUp As String
        Dim TableCnt As Integer

        FncDeleteCheck = -255            '初期値 = IRREGULAR_END

        Try

            PO_ErrMsg = ""

            TableNm = ""
            TableNm_MeiUp = ""

            '他テーブルでの使用チェック*****************************************************
            For TableCnt = 0 To 30
                Select Case TableCnt
                    Case 0
                        TableNm = "M28_BUKA"
                        TableNm_MeiUp = "部課マスタ"
                    Case 1
                        TableNm = "M32_TOKSK"
                        TableNm_MeiUp = "得意先マスタ"
                    Case 2
                        TableNm = "M33_NOUNYUSAKI"
                        TableNm_MeiUp = "納入先マスタ"
                    Case 3
                        TableNm = "M34_CHOKUSOSAKI"
                        TableNm_MeiUp = "直送先マスタ"
                    Case 4
                        TableNm = "M42_SIRSK"
                        TableNm_MeiUp = "仕入先マスタ"
                    Case 5
                        TableNm = "M50_SOUKO"
                        TableNm_MeiUp = "倉庫マスタ"
                    Case 6
                        TableNm = "M52_HIN"
                        TableNm_MeiUp = "商品マスタ"
                    Case 7
                        TableNm = "D06_JYU_HD"
                        TableNm_MeiUp = "受注データ"
                    Case 8
                        TableNm = "D11_URI_HD"
                        TableNm_MeiUp = "売上データ"
                    Case 9
                        TableNm = "D21_HTU_HD"
                        TableNm_MeiUp = "発注データ"
                    Case 10
                        TableNm = "D31_SIR_HD"
                        TableNm_MeiUp = "仕入データ"
                    Case 11
                        TableNm = "D41_NYUSYU_HD"
                        TableNm_MeiUp = "入出庫データ"
                    Case 12
                        TableNm = "D71_NYUKN_HD"
                        TableNm_MeiUp = "入金データ"
                    Case 13
                        TableNm = "D81_SHA_HD"
                        TableNm_MeiUp = "支払データ"
                    Case 14
                        TableNm = "R11_URINYUKN"
                        TableNm_MeiUp = "得意先売上入金累計"
                    Case 15
                        TableNm = "R12_SEIQ"
                        TableNm_MeiUp = "得意先請求累計"
                    Case 16
                        TableNm = "R21_SIRSHA"
                        TableNm_MeiUp = "仕入先仕入支払累計"
                    Case 17
                        TableNm = "R22_SIHA"
                        TableNm_MeiUp = "仕入先支払累計"
                    Case 18
                        TableNm = "D01_MIT_HD"
                        TableNm_MeiUp = "見積データ"
                    Case 19
                        TableNm = "M59_KOUSYU_TNK"
                        TableNm_MeiUp = "鋼種単価マスタ"
                    Case 20
                        TableNm = "D61_PRD_HD"
                        TableNm_MeiUp = "生産データ"
                    Case 21
                        TableNm = "D65_KAKOU_HD"
                        TableNm_MeiUp = "加工データ"

                    Case Else
                        Exit For
                End Select

                'SQL文の作成'
                strSQL = ""
                ' Only whether a row exists matters; the result code of ExecuteAdapter decides,
                ' not the returned codes themselves.
                strSQL = "SELECT JIGYOU_CD FROM " & TableNm & " WHERE JIGYOU_CD = '" & SqlStr(PI_DelCd) & "' "
                strSQL = strSQL & " AND KAISYA_CD = '" & gstrKaiCd & "' "

                'SQL文の実行'
                Ds = New DataSet
                Rtn = m_Com01.ExecuteAdapter(strSQL, Ds, "")

                'メッセージ設定****************************************************
                Select Case Rtn

                    ' Ok means at least one row of this company in that table carries the code.
                    ' The office then counts as in use, and the check ends at 15 with that table
                    ' named.
                    Case Com01Def.Com01Err.Ok
                        '削除エラーのメッセージを設定する
                        PO_ErrMsg = "この事業所は" & TableNm_MeiUp & "で使用されているため削除できません(事業所コード[" & PI_DelCd & "])"
                        FncDeleteCheck = 15

                        Exit Try

                    ' No row in this table, so the loop moves on to the next one.
                    Case Com01Def.Com01Err.Inv
                        'データなし

                    Case Else
                        '異常終了

                        '使用チェック失敗のメッセージを設定する
                        PO_ErrMsg = TableNm_MeiUp & "での使用チェックに失敗しました(事業所コード[" & PI_DelCd & "])"

                        ' Ends the check at -255 with the failing table named, and FncDelete stops
                        ' before any transaction or lock.
                        Exit Try
                End Select

                Ds.Dispose()

            Next

            ' Reached only after all 22 tables report no rows with this code.
            FncDeleteCheck = 0

        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & stkFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & stkFrame.GetMethod.Name
        End Try

    End Function

End Class
