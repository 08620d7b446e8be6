Option Strict Off
Option Explicit On

Imports System.Globalization

Public Class CLS_M29_Tanto

    Private Const C_CLASS_NAME As String = "CLS_M29_Tanto"

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '変数定義
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊

    Public m_Com01 As Com01 'FarPoint上にはるCom01
    ''' <summary>
    ''' Search conditions shared by both GetTanto overloads through FncMakeSqlRead. Callers set
    ''' fields here before calling GetTanto, and each field that differs from its Initialize value
    ''' adds one WHERE condition. GetOneTanto reinitializes this structure and fills in its own code
    ''' range and usage filter, so conditions a caller set earlier are gone after it runs and must
    ''' be set again before the next GetTanto.
    ''' </summary>
    Public m_Joken As gtypSearch

    '構造体
    Public Structure gtypTanto

        ''' <summary>
        ''' One tanto row joined with its buka and jigyousho names. SetToStruct fills it from a
        ''' query row, and FncInsert and FncUpdate write it back to M29_TANTO.
        ''' </summary>
        Public CD As String         '担当者コード

        Public NM As String         '担当者名

        Public RM As String         '担当者略名

        Public BUKA_CD As String        '部課コード

        ''' <summary>
        ''' BUKA_RM, JIGYOU_CD and JIGYOU_RM come only from the joined tables in FncMakeSqlRead.
        ''' FncInsert and FncUpdate never write them, because only BUKA_CD is stored on the tanto
        ''' row.
        ''' </summary>
        Public BUKA_RM As String        '部課名

        Public JIGYOU_CD As String      '事業所コード

        Public JIGYOU_RM As String      '事業所略名

        Public PASS As String       'パスワード

        ''' <summary>
        ''' The read query labels 1 as 使用する and any other value as 使用しない.
        ''' </summary>
        Public SIYO_KBN As Integer      '使用区分

        ''' <summary>
        ''' When SetToStruct fills TRK_YMD and MNT_YMD they hold text in "yyyy/MM/dd HH:mm:ss". An
        ''' empty string passed to FncInsert or FncUpdate makes those methods store the server time
        ''' instead.
        ''' </summary>
        Public TRK_YMD As String        '登録日

        Public MNT_YMD As String        '更新日時

        Public INPMAN As String     '入力者

        ''' <summary>
        ''' This is the update counter as read. FncUpdate passes it to FncLockMyRec as the expected
        ''' current value, and -1 there disables the comparison.
        ''' </summary>
        Public CNTER As Integer     '更新カウント

        Public KousinSiji As MstDef.defKousin   '更新の指示（削除、挿入、更新）

        Public Sub Initialize()

            ' Resets every field so a reused structure carries nothing over from a previous row.
            ' SetToStruct calls this before copying each row.
            Me.CD = ""
            Me.NM = ""
            Me.RM = ""
            Me.BUKA_CD = ""
            Me.BUKA_RM = ""
            Me.JIGYOU_CD = ""
            Me.JIGYOU_RM = ""
            Me.PASS = ""
            ' 1 is the value the read query shows as 使用する, so a new structure defaults to in use.
            Me.SIYO_KBN = 1
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.INPMAN = ""
            ' FncLockMyRec treats -1 as "skip the counter check", so an update built from a
            ' freshly initialized structure is not rejected as stale.
            Me.CNTER = -1
            Me.KousinSiji = MstDef.defKousin.Skip

        End Sub

    End Structure

    '検索用の構造体
    Public Structure gtypSearch

        Public Cd1 As String        '開始コード

        Public Cd2 As String        '終了コード

        Public Cd_Not As String     'NOTコード

        Public Nm_Like As String        'LIKE名称

        Public Rm_Like As String        'LIKE略名

        Public BukaCd As String     '部課コード

        Public JigyouCd As String       '事業所コード

        Public SiyoKbn As MstDef.defFindSiyoKbn     '使用区分

        Public TrkDate1 As String       '登録日（開始）

        Public TrkDate2 As String       '登録日（終了）

        Public MntDate1 As String       '更新日時（開始）

        Public MntDate2 As String       '更新日時（終了）

        Public Inpman As String     '入力者

        Public Cnter As Integer     '更新カウント

        Public Junjo As Integer     '順序

        Public Sub Initialize()

            ' Empty strings mean no condition, because FncMakeSqlRead adds a clause only for text
            ' fields that are not "".
            Me.Cd1 = ""
            Me.Cd2 = ""
            Me.Cd_Not = ""
            Me.Nm_Like = ""
            Me.Rm_Like = ""
            Me.BukaCd = ""
            Me.JigyouCd = ""
            ' All makes FncMakeSqlRead add no SIYO_KBN condition.
            Me.SiyoKbn = MstDef.defFindSiyoKbn.All
            Me.TrkDate1 = ""
            Me.TrkDate2 = ""
            Me.MntDate1 = ""
            Me.MntDate2 = ""
            Me.Inpman = ""
            ' -1 suppresses the CNTER condition. Any other value, including 0, filters on that
            ' exact counter.
            Me.Cnter = -1
            ' 0 sorts by tanto code ascending, 1 by code descending, and 2 by jigyousho, buka,
            ' then code. Any other value leaves the query without ORDER BY.
            Me.Junjo = 0

        End Sub

    End Structure

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    'コンストラクタ
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Sub New(ByRef PI_Com01 As Com01)

        ' Every query and statement in this class goes through this connection wrapper, so a
        ' missing one fails here rather than at the first call.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M29_Tanto初期化エラー  PI_Com01がNothingです")
        End If

        m_Com01 = PI_Com01

        ' Puts the search conditions at their no-filter defaults. Without this, Cnter would stay
        ' at the Integer default 0 and every read would be limited to rows whose counter is 0.
        Call m_Joken.Initialize()

    End Sub

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①メソッド名     :GetTanto()
    '②機能         :担当者マスタからデータを取得し、構造体のリストで返す
    '③返り値       :0　　　    正常終了
    '               :15         該当データなし
    '               :それ以外　 異常終了
    '④機能説明     :担当者マスタから検索条件に合うデータを取得する
    '　　　　　　　　1.1件以上の時 構造体のリストに設定して返す
    '　　　　　　　　2.0件の時--->15
    '⑤引数　　　　　PO_DataList　ByRef List(Of gtypTanto)　 対象マスタデータのリスト(クリアしてから読み込み)　　
    '　　　　　　　　PO_ErrMsg  ByRef String    エラーメッセージ（異常終了の場合のみ使用）
    '⑥備考         
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function GetTanto(ByRef PO_DataList As List(Of gtypTanto), ByRef PO_ErrMsg As String) As Integer

        ' Reads every row matching m_Joken into the caller's list, in the order chosen by Junjo.
        ' Returns 0 with at least one row and 15 with none, leaving the list empty. Returns -255
        ' with PO_ErrMsg set when the list is Nothing, the query fails or any exception occurs.
        Const THIS_METHOD_NAME As String = "GetTanto"

        Dim strSQL As String
        Dim strErrMsg As String

        Dim strNoneErrMsg As String

        ' Starts at the failure code, so every early Return and the exception path report -255
        ' unless a branch changes it.
        Dim intRtn As Integer = -255

        Dim Com01Ret As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        ' One structure is reused for all rows. Because gtypTanto is a value type, List.Add stores
        ' a copy, so later rows do not overwrite earlier entries.
        Dim Tanto As New gtypTanto
        Dim I As Integer

        Try

            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "担当者データを設定するリストがNothingです"
                Return intRtn
            End If

            ' Cleared first so the list holds only this call's result, including the no-match
            ' case.
            Call PO_DataList.Clear()

            strSQL = ""

            strSQL = FncMakeSqlRead()

            'データ取得
            ds = New DataSet
            ' A negative result is a failure. Inv is the no-data result and is tested only after
            ' the negative check.
            Com01Ret = m_Com01.ExecuteAdapter(strSQL, ds, "")

            If Com01Ret < 0 Then
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Return intRtn
                'データなし
            ElseIf Com01Ret = Com01Def.Com01Err.Inv Then
                ' 15 is a non-negative code, so callers can tell "nothing matched" apart from the
                ' negative failure codes.
                intRtn = 15
                ds.Dispose()
                ds = Nothing
                Return intRtn

            End If

            '各レコードのデータをプロパティ設定してコレクションに追加
            For I = 0 To ds.Tables(0).Rows.Count - 1

                Call SetToStruct(ds.Tables(0).Rows(I), Tanto)

                Call PO_DataList.Add(Tanto)

            Next

            '一応クリア
            ds.Dispose()
            ' Set to Nothing so the Finally block does not dispose it a second time.
            ds = Nothing

            intRtn = 0
            Return intRtn
        Catch ex As Exception

            ' Frame 0 is this method's own frame, so the message ends with this class's full type
            ' name and the method name. intRtn stays -255 on this path.
            Dim objStackTrace As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objStackTrace.GetMethod.ReflectedType.ToString & vbCrLf _
            & objStackTrace.GetMethod.Name

        Finally
            ' Runs on every exit, including the Returns inside Try. It disposes only a dataset not
            ' already released and swallows errors from disposing, so they cannot replace the
            ' result.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

    '担当者コレクションにプロパティを設定する
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypTanto)

        '初期化
        Call PO_Struct.Initialize()
        ' Copies one query row into the structure after resetting it. Option Strict Off lets each
        ' Object column convert implicitly. The joined name columns are never DBNull because the
        ' query wraps them in IsNull, but M29_TANTO columns are assigned as they come. A NULL in
        ' one of those makes the conversion throw, and the calling method then returns -255.
        With PI_DataRow
            PO_Struct.CD = .Item("TAN_CD")
            PO_Struct.NM = .Item("TAN_NM")
            PO_Struct.RM = .Item("TAN_RM")
            PO_Struct.BUKA_CD = .Item("BUKA_CD")
            PO_Struct.BUKA_RM = .Item("BUKA_RM")
            PO_Struct.JIGYOU_CD = .Item("JIGYOU_CD")
            PO_Struct.JIGYOU_RM = .Item("JIGYOU_RM")
            PO_Struct.PASS = .Item("PASS")
            PO_Struct.SIYO_KBN = .Item("SIYO_KBN")
            ' The invariant culture keeps "/" and ":" as separators whatever the machine's
            ' regional settings, and HH gives a 24-hour clock. The same text is therefore produced
            ' on any machine and can be passed back unchanged to FncInsert or FncUpdate.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            PO_Struct.CNTER = .Item("CNTER")
        End With

    End Sub

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①メソッド名     :GetTanto()
    '②機能         :データセットに担当者マスタからデータを取得する
    '③返り値       :0　　　    正常終了
    '               :15         該当データなし
    '               :それ以外　 異常終了
    '④機能説明     :担当者マスタから検索条件に合うデータを取得する
    '　　　　　　　　1.1件以上の時 データセットに設定して返す
    '　　　　　　　　2.0件の時--->15
    '⑤引数　　　　　PO_Ds    DataSet         データセット
    '　　　　　　　　PI_TableNm String       データセットのテーブル名
    '　　　　　　　　PO_ErrMsg  ByRef String    エラーメッセージ（異常終了の場合のみ使用）
    '⑥備考         
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function GetTanto(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer

        ' Runs the same query as the list overload but lets the adapter fill PO_Ds under the table
        ' name PI_TableNm, for callers that work with a DataSet. Returns 0, 15 when nothing
        ' matches, or -255. PO_Ds is neither cleared nor disposed here; the caller owns it.
        Const THIS_METHOD_NAME As String = "GetTanto"

        Dim strSQL As String
        Dim strErrMsg As String

        Dim strNoneErrMsg As String

        Dim intRtn As Integer = -255

        Dim Com01Ret As Com01Def.Com01Err

        Try

            ' Only the DataSet itself is checked; the table name is passed to the adapter
            ' unchanged.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "担当者データを設定するDataSetがNothingです"
                Return intRtn
            End If

            strSQL = ""

            strSQL = FncMakeSqlRead()

            'データ取得
            Com01Ret = m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)

            If Com01Ret < 0 Then
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Return intRtn
                'データなし
            ElseIf Com01Ret = Com01Def.Com01Err.Inv Then
                intRtn = 15
                Return intRtn
            End If

            ' Success falls through to the single Return at the end of the method.
            intRtn = 0

        Catch ex As Exception

            Dim objStackTrace As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objStackTrace.GetMethod.ReflectedType.ToString & vbCrLf _
            & objStackTrace.GetMethod.Name

        End Try

        Return intRtn

    End Function

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①関数名         :FncMakeSqlRead()
    '②機能           :SELECT 文の生成
    '③返り値         :構築されたSQL文
    '④機能説明       :他のサブルーチンで選択を行う時、常にこのルーチンを使用し無駄な記述重複を
    '                 :避ける
    '⑤引数           :なし
    '⑥備考           :
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Private Function FncMakeSqlRead() As String

        ' Builds the one SELECT shared by both GetTanto overloads and GetOneTanto. It writes fixed
        ' columns and joins, then a WHERE with one clause per condition set in m_Joken, then an
        ' ORDER BY from Junjo. Text values are embedded as literals with each apostrophe doubled,
        ' so a value AB'C goes in as 'AB''C'.
        Const THIS_METHOD_NAME As String = "FncMakeSqlRead"

        Dim strSQL As String        'STRING型SQL文

        strSQL = ""

        '取得データ項目
        strSQL = ""
        ' DISTINCT removes duplicate rows if the joins match more than one buka or jigyousho row
        ' for a tanto.
        strSQL = "SELECT DISTINCT "
        strSQL = strSQL & " TN.*, "
        ' IsNull turns a missing buka or jigyousho into an empty string instead of NULL, which
        ' SetToStruct can assign to its String fields.
        strSQL = strSQL & " IsNull(BK.BUKA_RM, '') AS BUKA_RM, "
        strSQL = strSQL & " IsNull(BK.JIGYOU_CD, '') AS JIGYOU_CD, "
        strSQL = strSQL & " IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, "
        ' The display label is computed in SQL. SetToStruct does not copy it, so it reaches only
        ' callers of the DataSet overload.
        strSQL = strSQL & " CASE TN.SIYO_KBN WHEN 1 THEN '使用する' ELSE '使用しない' END AS SIYO_KBN_NM "

        'テーブル
        strSQL = strSQL & "FROM "
        strSQL = strSQL & " M29_TANTO AS TN "
        ' LEFT JOIN keeps tanto rows whose buka code has no match. The join also compares
        ' KAISYA_CD, so one company's buka is never attached to another company's tanto.
        strSQL = strSQL & "LEFT JOIN M28_BUKA AS BK ON "
        strSQL = strSQL & " BK.BUKA_CD = TN.BUKA_CD AND "
        strSQL = strSQL & " BK.KAISYA_CD = TN.KAISYA_CD "
        strSQL = strSQL & "LEFT JOIN M20_JIGYOUSYO AS JG ON "
        strSQL = strSQL & " JG.JIGYOU_CD = BK.JIGYOU_CD AND "
        strSQL = strSQL & " JG.KAISYA_CD = BK.KAISYA_CD "

        '検索パターン
        With Me.m_Joken

            ' WHERE is always written. Every optional condition ends in AND, and the company
            ' condition added after them closes the chain. With Cd1 "A01" and Cd2 "A09", the
            ' clause reads TN.TAN_CD >= 'A01' AND TN.TAN_CD <= 'A09' AND TN.KAISYA_CD = the
            ' current company.
            strSQL = strSQL & " WHERE "

            '開始コード
            If .Cd1 <> "" Then
                ' Both bounds are inclusive and independent: Cd1 alone gives an open-ended range,
                ' and equal values (as GetOneTanto sets them) give an exact match.
                strSQL = strSQL & " TN.TAN_CD >= '" & Replace(.Cd1, "'", "''") & "' AND "
            End If

            '終了コード
            If .Cd2 <> "" Then
                strSQL = strSQL & " TN.TAN_CD <= '" & Replace(.Cd2, "'", "''") & "' AND "
            End If

            'NOTコード
            If .Cd_Not <> "" Then
                strSQL = strSQL & " TN.TAN_CD <> '" & Replace(.Cd_Not, "'", "''") & "' AND "
            End If

            'LIKE 名称
            If .Nm_Like <> "" Then
                ' The value is wrapped in % on both sides, so it matches anywhere in the name. A %
                ' or _ inside the value is not escaped and acts as a LIKE wildcard.
                strSQL = strSQL & " TN.TAN_NM LIKE '%" & Replace(.Nm_Like, "'", "''") & "%' AND "
            End If

            'LIKE 略名
            If .Rm_Like <> "" Then
                strSQL = strSQL & " TN.TAN_RM LIKE '%" & Replace(.Rm_Like, "'", "''") & "%' AND "
            End If

            '部課コード
            If .BukaCd <> "" Then
                strSQL = strSQL & " TN.BUKA_CD = '" & Replace(.BukaCd, "'", "''") & "' AND "
            End If

            '事業所コード
            If .JigyouCd <> "" Then
                ' This filters on the joined buka's jigyousho. When it is set, a tanto whose buka
                ' has no match is excluded, because the NULL from the LEFT JOIN never equals the
                ' code.
                strSQL = strSQL & " BK.JIGYOU_CD = '" & Replace(.JigyouCd, "'", "''") & "' AND "
            End If

            '使用区分
            If .SiyoKbn <> MstDef.defFindSiyoKbn.All Then
                ' The enum's numeric value is written as a quoted literal and compared with
                ' SIYO_KBN.
                strSQL = strSQL & " TN.SIYO_KBN = '" & .SiyoKbn & "' AND "
            End If

            '登録日
            If .TrkDate1 <> "" Then
                ' Date bounds are embedded as given and are inclusive on both ends.
                strSQL = strSQL & " TN.TRK_YMD >= '" & Replace(.TrkDate1, "'", "''") & "' AND "
            End If
            If .TrkDate2 <> "" Then
                strSQL = strSQL & " TN.TRK_YMD <= '" & Replace(.TrkDate2, "'", "''") & "' AND "
            End If

            '更新日時
            If .MntDate1 <> "" Then
                strSQL = strSQL & " TN.MNT_YMD >= '" & Replace(.MntDate1, "'", "''") & "' AND "
            End If
            If .MntDate2 <> "" Then
                strSQL = strSQL & " TN.MNT_YMD <= '" & Replace(.MntDate2, "'", "''") & "' AND "
            End If

            '入力者
            If .Inpman <> "" Then
                strSQL = strSQL & " TN.INPMAN = '" & Replace(.Inpman, "'", "''") & "' AND "
            End If

            '更新カウント
            If .Cnter <> -1 Then
                ' The counter is numeric, so it is written without quotes.
                strSQL = strSQL & " TN.CNTER = " & .Cnter & " AND "
            End If

            ' The company condition from FK01.gstrKaiCd is always added. It limits every read to
            ' one company and ends the AND chain.
            strSQL = strSQL & " TN.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            '順序
            Select Case .Junjo
                Case 0         '担当者コード昇順
                    strSQL = strSQL & "ORDER BY TN.TAN_CD ASC "
                Case 1     '担当者コード降順
                    strSQL = strSQL & "ORDER BY TN.TAN_CD DESC "
                Case 2      '事業所、部課、担当者順
                    strSQL = strSQL & "ORDER BY BK.JIGYOU_CD ASC, TN.BUKA_CD ASC, TN.TAN_CD ASC "
            End Select


        End With

        Return strSQL
    End Function

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①名称           :GetOnetanto()
    '②機能           :担当者マスタから１レコードのデータを取得
    '③返り値         :0　　　    正常終了
    '                :15         該当データなし
    '                :それ以外　 異常終了
    '④機能説明       :なし
    '⑤引数           :PI_Cd   String   取得する担当者コード
    '                :PO_Data ByRef gtypTanto  取得データを格納する構造体
    '               :PO_ErrMsg ByRef String   エラーメッセージ格納バッファ
    '                :PI_SiyoKbn ByRef defFindSiyoKbn　検索使用区分 default SiyoOn
    '⑥備考           :
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function GetOneTanto(ByVal PI_Cd As String, ByRef PO_Data As gtypTanto _
                , ByRef PO_ErrMsg As String _
                , Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn) As Integer

        ' Reads a single tanto by exact code through the shared query, by setting Cd1 and Cd2 to
        ' the same value. Returns 0 with PO_Data filled, 15 when no row matches (PO_Data keeps its
        ' Initialize values), or -255. The usage filter defaults to SiyoOn, so a tanto not in use
        ' is reported as 15 unless the caller passes All.
        Const THIS_METHOD_NAME As String = "GetOneTanto"

        Dim strSQL As String
        Dim strErrMsg As String

        Dim strNoneErrMsg As String

        Dim intRtn As Integer = -255

        Dim Com01Ret As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' Reset first so a caller that gets 15 sees default values, not a previous record.
            PO_Data.Initialize()

            ' Overwrites the shared search conditions, so anything the caller set on m_Joken is
            ' discarded.
            m_Joken.Initialize()

            '担当者コードのセット
            Me.m_Joken.Cd1 = PI_Cd
            Me.m_Joken.Cd2 = PI_Cd
            Me.m_Joken.SiyoKbn = PI_SiyoKbn

            strSQL = ""

            strSQL = FncMakeSqlRead()

            'データ取得
            ds = New DataSet
            Com01Ret = m_Com01.ExecuteAdapter(strSQL, ds, "")

            If Com01Ret < 0 Then
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Return intRtn
                'データなし
            ElseIf Com01Ret = Com01Def.Com01Err.Inv Then
                intRtn = 15
                ds.Dispose()
                ds = Nothing
                Return intRtn

            End If

            ' Only the first row is copied. The exact code and the company condition select the
            ' one tanto wanted.
            Call SetToStruct(ds.Tables(0).Rows(0), PO_Data)

            '一応クリア
            ds.Dispose()
            ds = Nothing

            intRtn = 0
            Return intRtn
        Catch ex As Exception

            Dim objStackTrace As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objStackTrace.GetMethod.ReflectedType.ToString & vbCrLf _
            & objStackTrace.GetMethod.Name

        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①機能         :担当者マスタ追加処理
    '②返り値       :0    正常終了
    '               :-100 主キー違反
    '               :-115 ロック中
    '               :それ以外　 異常終了
    '③機能説明     :
    '④引数　　　　　PI_AddStruct  gtypTanto　　　追加するデータが設定された構造体
    '　　　　　　　　PI_CanCommit Boolean　　　　Commitするかどうかのフラグ
    '　　　　　　　　　　　　　　　　　　　　　　True:する、False:しない
    '　　　　　　　　PO_ErrMsg  ByRef String    エラーメッセージ（異常終了の場合のみ使用）
    '⑤備考
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function FncInsert(ByRef PI_AddStruct As gtypTanto _
                , ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Inserts one tanto for the current company. With PI_CanCommit True, the method opens,
        ' commits or rolls back its own transaction. With False, it runs inside whatever
        ' transaction the caller holds and leaves commit and rollback to the caller. Returns 0,
        ' -100 on a duplicate key, -115 when locked, or -255 otherwise.
        Const THIS_METHOD_NAME As String = "FncInsert"

        ' True only between a successful BeginTrans here and the Commit, so the Finally block
        ' rolls back only a transaction this call opened.
        Dim blnTrans As Boolean = False

        Dim strSQL As String
        Dim strErrMsg As String

        Dim lngCount As Integer

        Dim Com01Ret As Com01Def.Com01Err

        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            'コミットする場合はトランザクション開始
            If PI_CanCommit = True Then
                Com01Ret = m_Com01.BeginTrans()
                If Com01Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Return intRtn
                End If
                blnTrans = True
            End If

            strSQL = ""

            strSQL = "INSERT INTO M29_TANTO ("
            strSQL = strSQL & " KAISYA_CD, "
            strSQL = strSQL & " TAN_CD, "
            strSQL = strSQL & " TAN_NM, "
            strSQL = strSQL & " TAN_RM, "
            strSQL = strSQL & " BUKA_CD, "
            strSQL = strSQL & " PASS, "
            strSQL = strSQL & " SIYO_KBN, "
            strSQL = strSQL & " TRK_YMD, "
            strSQL = strSQL & " MNT_YMD, "
            strSQL = strSQL & " INPMAN, "
            strSQL = strSQL & " CNTER "
            strSQL = strSQL & ") VALUES ("

            ' The company code comes from FK01.gstrKaiCd, not from the structure.
            strSQL = strSQL & "'" & Replace(FK01.gstrKaiCd, "'", "''") & "', "
            strSQL = strSQL & "'" & Replace(PI_AddStruct.CD, "'", "''") & "', "
            ' The N prefix sends the name literals as Unicode text.
            strSQL = strSQL & "N'" & Replace(PI_AddStruct.NM, "'", "''") & "', "
            strSQL = strSQL & "N'" & Replace(PI_AddStruct.RM, "'", "''") & "', "
            strSQL = strSQL & "'" & Replace(PI_AddStruct.BUKA_CD, "'", "''") & "', "
            strSQL = strSQL & "'" & Replace(PI_AddStruct.PASS, "'", "''") & "', "
            strSQL = strSQL & CStr(PI_AddStruct.SIYO_KBN) & ", "
            ' An empty date means the server's current time from GetSvrTime(False). A supplied
            ' date, such as the text SetToStruct produces, is stored as given.
            If PI_AddStruct.TRK_YMD <> "" Then
                strSQL = strSQL & "'" & Replace(PI_AddStruct.TRK_YMD, "'", "''") & "', "
            Else
                strSQL = strSQL & " '" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                strSQL = strSQL & "'" & Replace(PI_AddStruct.MNT_YMD, "'", "''") & "', "
            Else
                strSQL = strSQL & " '" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            strSQL = strSQL & "'" & Replace(PI_AddStruct.INPMAN, "'", "''") & "', "
            ' A new row always starts at counter 0. An update built from a freshly read row
            ' therefore passes FncLockMyRec with CNTER 0.
            strSQL = strSQL & "0 "

            strSQL = strSQL & ") "

            ' RunSql reports the affected row count in lngCount, which this method does not
            ' examine.
            Com01Ret = m_Com01.RunSql(strSQL, lngCount)

            ' PrKeyErr means the primary key is already taken, for example by a row inserted from
            ' another terminal.
            If Com01Ret = Com01Def.Com01Err.PrKeyErr Then

                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"

                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_AddStruct.CD & "])"

                intRtn = -100
                Return intRtn

            ElseIf Com01Ret = Com01Def.Com01Err.LockErr Then

                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"

                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_AddStruct.CD & "])"


                intRtn = -115

                Return intRtn

            ElseIf Com01Ret <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "担当者マスタの追加に失敗しました。"

                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_AddStruct.CD & "])"

                Return intRtn

            End If

            If PI_CanCommit = True Then
                m_Com01.Commit()
                ' Cleared after Commit so the Finally block does not roll back.
                blnTrans = False
            End If

            intRtn = 0

        Catch ex As Exception

            Dim objStackTrace As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objStackTrace.GetMethod.ReflectedType.ToString & vbCrLf _
            & objStackTrace.GetMethod.Name

        Finally
            '異常終了時はロールバック
            If intRtn <> 0 And PI_CanCommit And blnTrans Then
                m_Com01.RollBack()
                blnTrans = False
            End If
        End Try

        Return intRtn

    End Function

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①機能         :担当者マスタ更新処理
    '②返り値       :0    正常終了
    '               :-100 更新カウントが異なる
    '               :-115 ロック中
    '               :-150 固定エラー
    '               :それ以外　 異常終了
    '③機能説明     :自分のレコードをロックしてから更新する
    '④引数　　　　　PI_UpdStruct  gtypTanto　　　更新するデータが設定された構造体
    '　　　　　　　　PI_CanCommit Boolean　　　　Commitするかどうかのフラグ
    '　　　　　　　　　　　　　　　　　　　　　　True:する、False:しない
    '　　　　　　　　PO_ErrMsg  ByRef String    エラーメッセージ（異常終了の場合のみ使用）
    '⑤備考
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypTanto _
                , ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Updates one tanto with optimistic concurrency. FncLockMyRec takes an update lock on the
        ' row and checks that its counter still equals PI_UpdStruct.CNTER; the UPDATE then writes
        ' the values and adds 1 to the counter. For example, two users both read CNTER 3: the
        ' first save passes the check and leaves 4, and the second finds 4 instead of 3 and gets
        ' -100. Transactions are handled as in FncInsert.
        Const THIS_METHOD_NAME As String = "FncUpdate"

        Dim lngCount As Integer

        Dim Com01Ret As Com01Def.Com01Err

        Dim blnTrans As Boolean = False

        Dim strSQL As String

        Dim intLockRtn As Integer

        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            'コミットする場合はトランザクション開始
            If PI_CanCommit = True Then
                Com01Ret = m_Com01.BeginTrans()
                If Com01Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Return intRtn
                End If
                blnTrans = True
            End If

            '自分のレコードをロック
            intLockRtn = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            If intLockRtn <> 0 Then
                ' Passes FncLockMyRec's result through: -100 for a changed counter, -150 when the
                ' row is gone, and -255 for a lock conflict or other failure.
                intRtn = intLockRtn
                Return intRtn
            End If

            strSQL = ""

            strSQL = "UPDATE M29_TANTO SET "
            ' TAN_CD, KAISYA_CD and TRK_YMD are never changed here; code and company only identify
            ' the row in the WHERE clause.
            strSQL = strSQL & " TAN_NM = N'" & Replace(PI_UpdStruct.NM, "'", "''") & "', "
            strSQL = strSQL & " TAN_RM = N'" & Replace(PI_UpdStruct.RM, "'", "''") & "', "
            strSQL = strSQL & " BUKA_CD = '" & Replace(PI_UpdStruct.BUKA_CD, "'", "''") & "', "
            strSQL = strSQL & " PASS = '" & Replace(PI_UpdStruct.PASS, "'", "''") & "', "
            strSQL = strSQL & " SIYO_KBN = " & CStr(PI_UpdStruct.SIYO_KBN) & ", "
            ' As in FncInsert, an empty MNT_YMD means the server's current time.
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSQL = strSQL & " MNT_YMD = '" & Replace(PI_UpdStruct.MNT_YMD, "'", "''") & "', "
            Else
                strSQL = strSQL & " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',"
            End If
            strSQL = strSQL & " INPMAN = '" & Replace(PI_UpdStruct.INPMAN, "'", "''") & "', "
            ' The increment is done in SQL from the stored value rather than from the structure,
            ' so the counter still advances when the caller passed -1.
            strSQL = strSQL & " CNTER = (CNTER + 1) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " TAN_CD = '" & Replace(PI_UpdStruct.CD, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            Com01Ret = m_Com01.RunSql(strSQL, lngCount)

            If Com01Ret = Com01Def.Com01Err.LockErr Then

                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"

                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_UpdStruct.CD & "])"

                intRtn = -115

                Return intRtn

            ElseIf Com01Ret <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "担当者マスタの更新に失敗しました。"

                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_UpdStruct.CD & "])"

                Return intRtn

            ElseIf lngCount <> 1 Then

                PO_ErrMsg = "更新データがありませんでした。"

                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_UpdStruct.CD & "])"

                Return intRtn

            End If

            If PI_CanCommit = True Then
                m_Com01.Commit()
                blnTrans = False
            End If

            intRtn = 0
            Return intRtn

        Catch ex As Exception

            Dim objStackTrace As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objStackTrace.GetMethod.ReflectedType.ToString & vbCrLf _
            & objStackTrace.GetMethod.Name

        Finally
            '異常終了時はロールバック
            If intRtn <> 0 And PI_CanCommit And blnTrans Then
                m_Com01.RollBack()
                blnTrans = False
            End If
        End Try

        Return intRtn

    End Function

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①機能         :担当者マスタ削除処理
    '②返り値       :0    正常終了
    '               :-105 既に使用されている
    '               :-100 更新カウントが異なる
    '               :-115 ロック中
    '               :-150 固定エラー
    '               :それ以外　 異常終了
    '③機能説明     :使用チェック、ロックの後に削除し、他マスタからも削除する
    '④引数　　　　　PI_Cd  String　　　削除する担当者コード
    '　　　　　　　　PI_CanCommit Boolean　　　　Commitするかどうかのフラグ
    '　　　　　　　　　　　　　　　　　　　　　　True:する、False:しない
    '　　　　　　　　PO_ErrMsg  ByRef String    エラーメッセージ（異常終了の場合のみ使用）
    '⑤備考
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function FncDelete(ByVal PI_Cd As String _
                , ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Deletes a tanto in this order: usage check across the tables in FncDeleteCheck,
        ' BeginTrans when PI_CanCommit is True, row lock, DELETE, then removal from dependent
        ' masters. The usage check runs before the transaction, so a failed or positive check
        ' never opens one. Returns 0, -105 when the tanto is still referenced, -150 when the row
        ' is already gone, -115 when the DELETE meets a lock, or -255.
        Const THIS_METHOD_NAME As String = "FncDelete"

        Dim Com01Ret As Com01Def.Com01Err

        Dim blnTrans As Boolean = False

        Dim strSQL As String

        Dim intSubRtn As Integer

        Dim lngCount As Integer

        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            '使用チェック
            intSubRtn = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' A negative result keeps the check's message and becomes -255. A result of 15 means a
            ' referencing row was found and maps to -105.
            If intSubRtn < 0 Then
                Return intRtn
            ElseIf intSubRtn = 15 Then
                intRtn = -105
                Return intRtn
            End If

            'コミットする場合はトランザクション開始
            If PI_CanCommit = True Then
                Com01Ret = m_Com01.BeginTrans()
                If Com01Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Return intRtn
                End If
                blnTrans = True
            End If

            '自分のレコードをロック
            intSubRtn = FncLockMyRec(PI_Cd, PO_ErrMsg, -1)
            If intSubRtn <> 0 Then
                intRtn = intSubRtn
                Return intRtn
            End If

            strSQL = ""

            strSQL = "DELETE FROM M29_TANTO "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " TAN_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            ' The affected row count is not checked here.
            Com01Ret = m_Com01.RunSql(strSQL, lngCount)

            If Com01Ret = Com01Def.Com01Err.LockErr Then

                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"

                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_Cd & "])"

                intRtn = -115

                Return intRtn

            ElseIf Com01Ret <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "担当者マスタの更新に失敗しました。"

                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_Cd & "])"

                Return intRtn

            End If

            '他マスタからの削除
            intSubRtn = FncDeleteOtherMst(PI_Cd, PO_ErrMsg)
            If intSubRtn < 0 Then
                Return intRtn
            End If

            If PI_CanCommit = True Then
                m_Com01.Commit()
                blnTrans = False
            End If

            intRtn = 0
            Return intRtn

        Catch ex As Exception

            Dim objStackTrace As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objStackTrace.GetMethod.ReflectedType.ToString & vbCrLf _
            & objStackTrace.GetMethod.Name

        Finally
            '異常終了時はロールバック
            If intRtn <> 0 And PI_CanCommit And blnTrans Then
                m_Com01.RollBack()
                blnTrans = False
            End If
        End Try

        Return intRtn

    End Function

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①関数名         :FncLockMyRec()
    '②機能            :更新したい自分のレコードをロックする
    '　　　　　　　　　１．自分のレコードを探し、見つけたらロックをかける
    '　　　　　　　　　　レコードが見つからない ---> 固定エラー
    '　　　　　　　　　　　　　　　　　　　　　 ---> 他でロック中
    '　　　　　　　　　２．そのレコードが自分のロック対象のレコードか確認
    '　　　　　　　　　　どれとも違った場合 ---> 更新カウントが変わっている。（警告）
    '③返り値         :0 正常終了
    '　　　　　　　　 :-100 更新カウントが異なる
    '　　　　　　　　 :-150 固定エラー
    '                :それ以外　ロック中または異常終了
    '④機能説明       :自分のレコードをロックするというのは
    '　　　　　　　　　他人がそのレコードにアクセスできなくなることさす
    '　　　　　　　　　具体的には、自分のレコードをテーブル上で見つけ出し、
    '　　　　　　　　　更新ロックをかけ、自分のロックしたレコードであることを
    '　　　　　　　　　他人が更新をかける前に更新カウンターを参照し確認される
    '　　　　　　　　　可能性があるので、他人がレコードを更新したいときは
    '　　　　　　　　　更新カウンターを参照しなければならない
    '　　　　　　　　　そうすることにより、他人がレコードを更新したいと思う前に
    '　　　　　　　　　自分がレコードのロックを行うと、他人は自分の更新中に
    '　　　　　　　　　自分のレコードを参照することができなくなる
    '　　　　　　　　　以上はマスタ変更時にいえることであるが、トランザクション処理
    '　　　　　　　　　で更新を伴うものがあれば、この関数でロックする仕組みに
    '　　　　　　　　　することが今の方針である
    '　　　　　　　　　（トランザクションをする前にする処理）
    '⑤引数           :PI_Cd        変更する人のコード
    '                :PO_ErrMsg    エラーメッセージを格納するバッファ
    '                :PI_OldCnter  変更する（した）日の前の日の更新カウンター
    '                             （PI_OldCnter = -1の時は、排他チェックしない）
    '⑥備考           :
    '                :
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String _
                       , Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Reads the row's counter with an UPDLOCK hint, so no other update lock can be taken on it
        ' until the surrounding transaction ends, then compares that counter with PI_OldCnter.
        ' Returns 0 when the row is locked and either -1 was passed or the counters match. Returns
        ' -100 on a mismatch, -150 when the row is gone, and -255 on a lock conflict or any other
        ' failure.
        Const THIS_METHOD_NAME As String = "FncLockMyRec"
        Dim strSQL As String

        Dim strErrMsg As String
        Dim lngCount As Integer
        Dim Com01Ret As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            'データの取得
            strSQL = ""
            ' UPDLOCK is a SQL Server table hint. Outside an open transaction, the lock is
            ' released as soon as this statement completes.
            strSQL = "SELECT CNTER FROM M29_TANTO WITH (UPDLOCK) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " TAN_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "'  "

            'データ取得
            ds = New DataSet
            Com01Ret = m_Com01.ExecuteAdapter(strSQL, ds, "")

            'ロック中だった場合
            If Com01Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_Cd & "])"
                ' A lock conflict returns -255, not -115. FncUpdate and FncDelete therefore report
                ' -255 when the conflict is met here, and -115 only when the later statement meets
                ' it.
                Return intRtn
                'データが取得できた時
            ElseIf Com01Ret = Com01Def.Com01Err.Ok Then
                'PI_OldCnterが-1でない時排他チェックを行う
                'PI_OldCnterが-1の時はチェックしない
                If (PI_OldCnter = -1) OrElse (CInt(ds.Tables(0).Rows(0).Item("CNTER")) = PI_OldCnter) Then
                    ' Jumps to the shared success exit, which releases the dataset and returns 0.
                    GoTo NorExit
                Else
                    PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                    PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_Cd & "])"

                    intRtn = -100
                    Return intRtn
                End If
                'データが取得できなかった時
            ElseIf Com01Ret = Com01Def.Com01Err.Inv Then
                ' Inv means no row exists with this code for the current company.
                PO_ErrMsg = "他の端末または他の処理により削除されています。"
                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード[" & PI_Cd & "])"

                intRtn = -150
                Return intRtn
                'その他のエラー
            Else
                PO_ErrMsg = "ロックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(担当者マスタ　担当者コード=" & PI_Cd & ")"
                Return intRtn
            End If

NorExit:
            ds.Dispose()
            ' Set to Nothing so the Finally block does not dispose it again.
            ds = Nothing

            intRtn = 0
            Return intRtn

        Catch ex As Exception

            Dim objStackTrace As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objStackTrace.GetMethod.ReflectedType.ToString & vbCrLf _
            & objStackTrace.GetMethod.Name

        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①関数名         :FncDeleteCheck()
    '②機能            :削除する前に削除対象の担当者が使用されているかどうか
    '　　　　　　　　　使用されるマスタ・データを調べる
    '③返り値         :0　　　　　未使用
    '                :それ以外　   使用済または異常終了
    '④機能説明       :下記で使用されていない時は０を返す
    '　　　　　　　　　得意先マスタ                 M32_TOKSK
    '                  仕入先マスタ                 M42_SIRSK
    '                  倉庫マスタ                   M50_SOUKO
    '                  受注データ                   D06_JYU_HD
    '                  売上データ                   D11_URI_HD
    '                  発注データ                   D21_HTU_HD
    '                  仕入データ                   D31_SIR_HD
    '                  入出庫データ                 D41_NYUSYU_HD
    '                  入金データ                   D71_NYUKN_HD
    '                  支払データ                   D81_SHA_HD
    '                  見積データ                   D01_MIT_HD
    '                  生産データ                   D61_PRD_HD
    '                  切断データ                   D63_CUT
    '                  加工データ                   D65_KAKOU_HD
    '⑤引数           :
    '⑥備考           :削除する担当者は外部キーコード
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer

        ' Looks for the code in each table of a fixed list: three masters matched on EIG_TNT_CD
        ' and eleven transaction tables matched on TAN_CD, always within the current company.
        ' Stops at the first table with a match and returns 15 with a message naming that table.
        ' Returns 0 when no table matches, and -255 on a query error or exception.
        Const THIS_METHOD_NAME As String = "FncDeleteCheck"
        Dim strSQL As String

        Dim strErrMsg As String

        Dim lngCount As Integer

        Dim Com01Ret As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Dim I As Integer        'FOR文用

        Dim Table_Name As String    'テーブル名
        Dim Table_Key As String     '主キー名
        Dim Table_RM As String      '検索結果エラーメッセージ用テーブル名

        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            Table_Name = ""
            Table_Key = ""
            Table_RM = ""

            ' The loop bound exceeds the list: Case Else exits the loop at I = 14, after cases 0
            ' to 13. Adding a table means adding a Case with the next number, up to 20.
            For I = 0 To 20

                '検索するテーブルと主キー名と検索結果エラーメッセージ用ＲＭをセットする
                Select Case I
                    Case 0
                        Table_Name = "M32_TOKSK"
                        Table_Key = "EIG_TNT_CD"
                        Table_RM = "得意先マスタ"
                    Case 1
                        Table_Name = "M42_SIRSK"
                        Table_Key = "EIG_TNT_CD"
                        Table_RM = "仕入先マスタ"
                    Case 2
                        Table_Name = "M50_SOUKO"
                        Table_Key = "EIG_TNT_CD"
                        Table_RM = "倉庫マスタ"
                    Case 3
                        Table_Name = "D06_JYU_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "受注データ"
                    Case 4
                        Table_Name = "D11_URI_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "売上データ"
                    Case 5
                        Table_Name = "D21_HTU_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "発注データ"
                    Case 6
                        Table_Name = "D31_SIR_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "仕入データ"
                    Case 7
                        Table_Name = "D41_NYUSYU_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "入出庫データ"
                    Case 8
                        Table_Name = "D71_NYUKN_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "入金データ"
                    Case 9
                        Table_Name = "D81_SHA_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "支払データ"
                    Case 10
                        Table_Name = "D01_MIT_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "見積データ"
                    Case 11
                        Table_Name = "D61_PRD_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "生産データ"
                    Case 12
                        Table_Name = "D63_CUT"
                        Table_Key = "TAN_CD"
                        Table_RM = "切断データ"
                    Case 13
                        Table_Name = "D65_KAKOU_HD"
                        Table_Key = "TAN_CD"
                        Table_RM = "加工データ"

                    Case Else
                        Exit For
                End Select


                'データの取得
                strSQL = ""
                ' Table and column names come from the fixed Select Case above; only the tanto
                ' code is embedded as a quoted literal.
                strSQL = "SELECT " & Table_Key & " FROM " & Table_Name _
                & " WHERE " & Table_Key & " = '" & Replace(PI_DelCd, "'", "''") & "' "

                strSQL = strSQL & " AND KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

                'データ取得
                ds = New DataSet
                Com01Ret = m_Com01.ExecuteAdapter(strSQL, ds, "")

                'データが取得できた時
                If Com01Ret = Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "この担当者は" & Table_RM _
                    & "で使用されているため削除できません(担当者コード[" & PI_DelCd & "])"
                    ' Ok means at least one referencing row was found. Inv (no rows) is the only
                    ' result that lets the loop move on to the next table.
                    intRtn = 15
                    Return intRtn
                    'その他のエラー
                ElseIf Com01Ret <> Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = Table_RM & "での使用チェックに失敗しました(担当者コード[" & PI_DelCd & "])"
                    Return intRtn
                End If

                ' Released before the next iteration creates a new dataset.
                ds.Dispose()

            Next I

            intRtn = 0

        Catch ex As Exception

            Dim objStackTrace As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objStackTrace.GetMethod.ReflectedType.ToString & vbCrLf _
            & objStackTrace.GetMethod.Name

        End Try

        Return intRtn

    End Function

    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    '①関数名         :FncDeleteOtherMst()
    '②機能            :削除対象の担当者を他マスタ（運用設定、担当者権限、担当者予算）から削除する
    '③返り値         :0　　　　　正常終了
    '                :それ以外　   異常終了
    '⑤引数           :削除する担当者は外部キーコード
    '⑥備考           :
    '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Function FncDeleteOtherMst(ByRef PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer

        ' Deletes the tanto's rows from three dependent masters within the current company. It
        ' opens no transaction of its own, so all-or-nothing behaviour depends on the caller, as
        ' FncDelete provides when it commits.
        Const THIS_METHOD_NAME As String = "FncDeleteOtherMst"
        Dim strSQL As String

        Dim strErrMsg As String

        Dim lngCount As Integer

        Dim Com01Ret As Com01Def.Com01Err

        Dim I As Integer        'FOR文用

        Dim Table_Name As String    'テーブル名
        Dim Table_RM As String      '検索結果エラーメッセージ用テーブル名

        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            ' Same pattern as FncDeleteCheck: cases 0 to 2 name the tables, and Case Else ends the
            ' loop at I = 3.
            For I = 0 To 5


                '検索するテーブルと検索結果エラーメッセージをセットする
                Select Case I
                    Case 0
                        Table_Name = "C15_UNYO"
                        Table_RM = "運用設定マスタ"
                    Case 1
                        Table_Name = "M30_KENGEN"
                        Table_RM = "担当者権限マスタ"
                    Case 2
                        Table_Name = "M93_TANTO_YOSAN"
                        Table_RM = "担当者予算マスタ"

                    Case Else
                        Exit For
                End Select


                '削除
                strSQL = ""
                strSQL = strSQL & _
                "DELETE FROM " & Table_Name & " WHERE "
                strSQL = strSQL & _
                " TAN_CD = '" & Replace(PI_DelCd, "'", "''") & "' AND "
                strSQL = strSQL & _
                " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

                '削除SQL文の実行
                Com01Ret = m_Com01.RunSql(strSQL, lngCount)

                'エラーだったら終了
                If Com01Ret < 0 Then
                    ' Only a negative RunSql result counts as failure; deleting zero rows is
                    ' accepted. Deletes already run on earlier tables are undone only if the
                    ' caller rolls back.
                    PO_ErrMsg = Table_RM & "からの削除に失敗しました(担当者コード[" & PI_DelCd & "])"
                    Return intRtn
                End If

            Next I

            intRtn = 0

        Catch ex As Exception

            Dim objStackTrace As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objStackTrace.GetMethod.ReflectedType.ToString & vbCrLf _
            & objStackTrace.GetMethod.Name

        End Try

        Return intRtn

    End Function

End Class
