' Reads, adds, updates and deletes rows of the site master table M33_GENBA through the shared
' Com01 instance, building each SQL statement as text with single quotes doubled by FncSqlEsc.
' Reads are driven by the shared search state m_Joken: callers set its fields, then GetGenba or
' GetOneGenba turn it into one SELECT through FncMakeSqlRead and copy each row into a gtypGenba
' value with SetToStruct. Update and delete follow a fixed order: open a transaction when the
' caller allows commit, lock the customer row in M32_TOKSK (which also checks the office
' permission), lock the site row and compare its counter, run the statement, then commit, or roll
' back in Finally when the result is not 0; insert takes the same path without the site-row lock.
' Most methods return 0 for success and a nonzero code otherwise, with the reason in PO_ErrMsg,
' while FncErrCheck returns a list of field errors and GetNewGenbaNo returns a six-digit code and
' reports problems in a message box.
Option Strict On
Option Explicit On

Imports System.Text
Imports CASTCommon
Imports MiteRio.FKDef
Imports MiteRio.Com01Def

''' <summary>
''' 現場マスタクラス
''' </summary>
''' <remarks></remarks>
Public Class CLS_M33_Genba

    '定数定義
    Private Const C_CLASS_NAME As String = "CLS_M33_Genba"

    '現場マスタクラスのメンバー
#Region "メンバー"
    '共通クラス
    Public m_Com01 As Com01

    '現場マスタの１レコード分
    Public Structure gtypGenba
        ''' <summary>
        ''' Site code; together with TOKSK_CD it forms the key used by the UPDATE, DELETE, lock and
        ''' usage-check queries in this class, each of which is also filtered by FK01.gstrKaiCd.
        ''' </summary>
        Public CD As String                 '現場コード
        Public TOKSK_CD As String           '得意先コード
        ''' <summary>
        ''' Filled from the left-joined customer master in the read query and empty when no customer
        ''' row matches; FncInsert and FncUpdate never write it back.
        ''' </summary>
        Public TOKSK_RM As String           '得意先略名
        Public KM As String                 '現場カナ名
        Public NM1 As String                '現場名１
        Public NM2 As String                '現場名２
        Public RM As String                 '現場略名
        Public POST_NO As String            '郵便番号
        Public ADR1 As String               '住所１
        Public ADR2 As String               '住所２
        Public TEL1 As String               'TEL1
        Public TEL2 As String               'TEL2
        Public TEL3 As String               'TEL3
        Public MAIL1 As String              'MAIL1
        Public MAIL2 As String              'MAIL2
        Public MAIL3 As String              'MAIL3
        Public GOTANTOU As String           '御担当
        Public BIKOU As String              '備考
        ''' <summary>
        ''' Written as a bare number in INSERT and UPDATE; any value other than SiyoOn makes
        ''' FncErrCheck run the outstanding-return check in FncCheck_HenkZan.
        ''' </summary>
        Public SIYO_KBN As genmSiyoKbn      '使用区分
        ''' <summary>
        ''' Held as text in the form yyyy/MM/dd HH:mm:ss after a read; when empty, FncInsert stores
        ''' the server time from FK01.gcnnMain.GetSvrTime instead.
        ''' </summary>
        Public TRK_YMD As String            '登録年月日
        ''' <summary>
        ''' Same text format as TRK_YMD; when empty, both FncInsert and FncUpdate put the server
        ''' time in its place, while FncUpdate never touches TRK_YMD.
        ''' </summary>
        Public MNT_YMD As String            '最終更新日
        Public INPMAN As String            '入力担当者
        ''' <summary>
        ''' Optimistic-concurrency counter: it holds the value read with the row, FncUpdate hands it
        ''' to FncLockMyRec to detect a newer save, new rows start at 0 and each update adds 1, and
        ''' -1 means the row was not read.
        ''' </summary>
        Public CNTER As Integer             'カウンター

        ''' <summary>
        ''' Name of the input person from the left join on M29_TANTO, empty when no person matches;
        ''' it is read-only and not part of any write.
        ''' </summary>
        Public INPMAN_NM As String         '入力担当者名

        Public KousinSiji As MstDef.defKousin      '排他処理時、担当者マスタ更新の要否

        '構造体初期化
        Public Sub Initialize()
            ' Every string field becomes empty rather than Nothing, which FncErrCheck and
            ' FncInsert rely on because they call Trim on CD, NM1 and RM or compare the date
            ' fields with empty text; CNTER set to -1 switches off the counter comparison in
            ' FncLockMyRec.
            Me.CD = ""
            Me.TOKSK_CD = ""
            Me.TOKSK_RM = ""
            Me.KM = ""
            Me.NM1 = ""
            Me.NM2 = ""
            Me.RM = ""
            Me.POST_NO = ""
            Me.ADR1 = ""
            Me.ADR2 = ""
            Me.TEL1 = ""
            Me.TEL2 = ""
            Me.TEL3 = ""
            Me.MAIL1 = ""
            Me.MAIL2 = ""
            Me.MAIL3 = ""
            Me.GOTANTOU = ""
            Me.BIKOU = ""
            Me.SIYO_KBN = genmSiyoKbn.SiyoOn
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.INPMAN = ""
            Me.CNTER = -1
            Me.INPMAN_NM = ""
            Me.KousinSiji = MstDef.defKousin.Skip

        End Sub

    End Structure

    '検索条件
    Public Structure gtypSearch
        ''' <summary>
        ''' Inclusive lower bound on GENBA_CD, sent as a quoted text literal; GetGenba refuses Cd1
        ''' or Cd2 unless TokskCd is set as well.
        ''' </summary>
        Public Cd1 As String                        '現場コード開始
        ''' <summary>
        ''' Inclusive upper bound; setting Cd1 and Cd2 to the same code, as GetOneGenba does, turns
        ''' the range into an exact match.
        ''' </summary>
        Public Cd2 As String                        '現場コード終了
        Public Cd_Not As String                     '現場コード含まない
        ''' <summary>
        ''' Substring match: the value is wrapped in % on both sides, so 12 matches any site code
        ''' containing 12 anywhere.
        ''' </summary>
        Public Cd_Like As String                    '現場コードLike
        Public TokskCd As String                    '得意先コード
        Public Km_Like As String                    '現場カナ名ライク
        ''' <summary>
        ''' Matched as a substring against both GENBA_NM1 and GENBA_NM2; a row qualifies when either
        ''' column contains it.
        ''' </summary>
        Public Nm_Like As String                    '現場名ライク
        Public Rm_Like As String                    '現場略名ライク
        Public PostNo As String                     '郵便番号
        ''' <summary>
        ''' Substring match against ADR1 or ADR2, in the same way as the name search.
        ''' </summary>
        Public Adr_Like As String                   '住所ライク
        ''' <summary>
        ''' Substring match against any of TEL1, TEL2 and TEL3.
        ''' </summary>
        Public Tel_Like As String                   'TELライク
        ''' <summary>
        ''' Exact equality, not LIKE, against any one of MAIL1, MAIL2 and MAIL3.
        ''' </summary>
        Public Mail_Any As String                   'MAIL AND
        Public IdleKikanFrom As String              '対象期間開始
        Public IdleKikanTo As String                '対象期間終了
        ''' <summary>
        ''' All adds no condition, SiyoOnTeisi matches rows that are either SiyoOn or SiyoTeisi, and
        ''' any other value is compared with SIYO_KBN by its integer value.
        ''' </summary>
        Public SiyoKbn As MstDef.defFindSiyoKbn     '使用区分
        ''' <summary>
        ''' Registration and last-update bounds (TrkDate1/2 against TRK_YMD, MntDate1/2 against
        ''' MNT_YMD) are sent as quoted text and are inclusive at both ends; an empty bound is left
        ''' out.
        ''' </summary>
        Public TrkDate1 As String                   '登録年月日開始
        Public TrkDate2 As String                   '登録年月日終了
        Public MntDate1 As String                   '最終更新開始
        Public MntDate2 As String                   '最終更新終了
        Public Inpman As String                     '入力担当者
        ''' <summary>
        ''' -1 means no counter filter; any other value must equal CNTER exactly.
        ''' </summary>
        Public Cnter As Integer                     'カウンター
        ''' <summary>
        ''' 0 sorts by customer code then site code ascending; any other value sorts both
        ''' descending.
        ''' </summary>
        Public Junjo As Integer                     '順序 0:昇順 1:降順

        ''' <summary>
        ''' Resets every condition to its no-filter value, so a following FncMakeSqlRead selects
        ''' every site of the company in any use status, in ascending order.
        ''' </summary>
        Public Sub Initialize()
            Me.Cd1 = ""
            Me.Cd2 = ""
            Me.Cd_Not = ""
            Me.Cd_Like = ""
            Me.TokskCd = ""
            Me.Km_Like = ""
            Me.Nm_Like = ""
            Me.Rm_Like = ""
            Me.PostNo = ""
            Me.Adr_Like = ""
            Me.Tel_Like = ""
            Me.Mail_Any = ""
            Me.IdleKikanFrom = ""
            Me.IdleKikanTo = ""
            Me.SiyoKbn = MstDef.defFindSiyoKbn.All
            Me.TrkDate1 = ""
            Me.TrkDate2 = ""
            Me.MntDate1 = ""
            Me.MntDate2 = ""
            Me.Inpman = ""
            Me.Cnter = -1
            Me.Junjo = 0
        End Sub
    End Structure
    ''' <summary>
    ''' Shared search state read by FncMakeSqlRead; it persists between calls and GetOneGenba
    ''' overwrites it, so a caller must set it again before the next GetGenba.
    ''' </summary>
    Public m_Joken As gtypSearch

#End Region 'メンバー

    ''' <summary>
    ''' 現場マスタのコンストラクタ
    ''' </summary>
    ''' <param name="PI_Com01">本クラスのメソッドで使用する共通クラスのインスタンス</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Most database calls in this class go through m_Com01, so a missing instance is refused
        ' here with an exception instead of failing later at the first query.
        If PI_Com01 Is Nothing Then
            'エラー　インスタンスがNothing
            Throw New Exception("CLS_M33_Genba初期化エラー  PI_Com01がNothingです")
        Else
            Me.m_Com01 = PI_Com01
        End If
        '抽出条件初期化
        m_Joken.Initialize()

    End Sub

    ''' <summary>
    ''' 現場マスタの読み込み
    ''' </summary>
    ''' <param name="PO_DataList">データを設定するリスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外異常</returns>
    ''' <remarks></remarks>
    Public Function GetGenba( _
            ByRef PO_DataList As List(Of gtypGenba), _
            ByRef PO_ErrMsg As String) As Integer

        '********************************
        'データセットより取得
        '********************************

        Dim strSQL As String                                                'SQL文格納
        Dim cnResult As Com01Def.Com01Err                                   '関数戻り値
        Dim dsFindData As DataSet = Nothing                                 '取得データ格納先
        ' Reused for every row: gtypGenba is a Structure, so each PO_DataList.Add stores a copy
        ' and filling the next row does not change entries already in the list.
        Dim structGenba As gtypGenba = New gtypGenba                        '編集用

        ' -255 is the general failure code; it stays unless a branch sets 15 for no rows or the
        ' end of the Try sets 0.
        Dim RtnVal As Integer = -255     '戻り値

        Try
            '初期化
            PO_ErrMsg = ""

            '引数のチェック
            If PO_DataList Is Nothing Then
                ' Returns -255 with this message; the list must be created by the caller, as this
                ' method only clears and fills it.
                PO_ErrMsg = "現場データを設定するリストがNothingです"
                Exit Try
            End If

            ' A site-code range without a customer code returns -255 before any query runs and
            ' before the caller's list is cleared.
            If Me.m_Joken.Cd1 <> "" OrElse Me.m_Joken.Cd2 <> "" Then
                If Me.m_Joken.TokskCd = "" Then
                    PO_ErrMsg = "システムエラー。現場コードを指定する場合は得意先ｺｰﾄﾞを指定してください"
                    Exit Try
                End If
            End If

            '編集クリア
            PO_DataList.Clear()
            strSQL = ""                                                         'SQL文初期化
            ' The SELECT is built from the current m_Joken, so the search conditions must be set
            ' before this call.
            strSQL = Me.FncMakeSqlRead()                                        'SQL文作成

            dsFindData = New DataSet()

            ' The DataSet is new, so the fetched rows are read below from its first table.
            cnResult = Me.m_Com01.ExecuteAdapter(strSQL, dsFindData, "")      'アダプタに取得し、データセットに設定
            ' A negative result is a failure and keeps -255; Inv is taken as no matching rows and
            ' returns 15 with the list already cleared, so the caller sees an empty list.
            If CInt(cnResult) < 0 Then
                PO_ErrMsg = "現場マスタの読み込みに失敗しました。"
                Exit Try

            ElseIf cnResult = Com01Def.Com01Err.Inv Then
                RtnVal = 15
                dsFindData.Dispose()
                dsFindData = Nothing
                Exit Try
            End If

            'データセットに取得データを設定
            For i As Integer = 0 To dsFindData.Tables(0).Rows.Count - 1
                ' SetToStruct resets structGenba with Initialize before filling it, so nothing
                ' carries over from the previous row.
                SetToStruct(dsFindData.Tables(0).Rows(i), structGenba)
                PO_DataList.Add(structGenba)
            Next

            ' Disposed and set to Nothing here so the Finally block does not dispose it a second
            ' time.
            dsFindData.Dispose()
            dsFindData = Nothing
            RtnVal = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method running this Catch, so the message ends
            ' with this class name and this method's name; an exception from SetToStruct, such as
            ' CStr on a DBNull column, also ends here with -255.
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            ' The inner Try keeps a failure in Dispose from hiding the result already decided
            ' above.
            Try
                If dsFindData IsNot Nothing Then
                    dsFindData.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
        Return RtnVal

    End Function

    ''' <summary>
    ''' 現場マスタの１レコード分のデータをDataRowより取得
    ''' </summary>
    ''' <param name="PI_DataRow">データを読み出すDatarow</param>
    ''' <param name="PO_Struct">データを設定する構造体</param>
    ''' <remarks></remarks>
    Private Sub SetToStruct( _
            ByRef PI_DataRow As DataRow, _
            ByRef PO_Struct As gtypGenba)

        '構造体初期化
        PO_Struct.Initialize()

        ' The column names match GE.* from M33_GENBA plus the aliases TOKSK_RM and INPMAN_NM added
        ' by FncMakeSqlRead, so this works only on rows from that query; CStr and CInt throw on
        ' DBNull, and the IsNull wrappers in the query keep the joined columns from ever being
        ' null.
        With PI_DataRow
            PO_Struct.CD = CStr(.Item("GENBA_CD"))              '現場コード
            PO_Struct.TOKSK_CD = CStr(.Item("TOKSK_CD"))        '得意先コード
            PO_Struct.TOKSK_RM = CStr(.Item("TOKSK_RM"))        '得意先略名
            PO_Struct.KM = CStr(.Item("GENBA_KM"))              '現場カナ名
            PO_Struct.NM1 = CStr(.Item("GENBA_NM1"))            '現場名１
            PO_Struct.NM2 = CStr(.Item("GENBA_NM2"))            '現場名２
            PO_Struct.RM = CStr(.Item("GENBA_RM"))              '現場略名
            PO_Struct.POST_NO = CStr(.Item("POST_NO"))          '郵便番号
            PO_Struct.ADR1 = CStr(.Item("ADR1"))                '住所１
            PO_Struct.ADR2 = CStr(.Item("ADR2"))                '住所２
            PO_Struct.TEL1 = CStr(.Item("TEL1"))                'TEL1
            PO_Struct.TEL2 = CStr(.Item("TEL2"))                'TEL2
            PO_Struct.TEL3 = CStr(.Item("TEL3"))                'TEL3
            PO_Struct.MAIL1 = CStr(.Item("MAIL1"))              'MAIL1
            PO_Struct.MAIL2 = CStr(.Item("MAIL2"))              'MAIL2
            PO_Struct.MAIL3 = CStr(.Item("MAIL3"))              'MAIL3
            PO_Struct.GOTANTOU = CStr(.Item("GOTANTOU"))        '御担当
            PO_Struct.BIKOU = CStr(.Item("BIKOU"))              '備考
            PO_Struct.SIYO_KBN = CType(.Item("SIYO_KBN"), genmSiyoKbn)  '使用区分
            ' CDate followed by a fixed format with the invariant culture gives the same
            ' yyyy/MM/dd HH:mm:ss text on any regional setting, and this text can later be sent
            ' back unchanged by FncInsert or FncUpdate.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)        '登録年月日
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)        '最終更新日
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))         '入力担当者
            ' This is the counter value that FncUpdate later compares through FncLockMyRec.
            PO_Struct.CNTER = CInt(.Item("CNTER"))             'カウンター
            PO_Struct.INPMAN_NM = CStr(.Item("INPMAN_NM"))   '入力担当者名

        End With

    End Sub

    ''' <summary>
    ''' 現場マスタの読み込み
    ''' </summary>
    ''' <param name="PO_Ds">データを設定する(格納する)データセット</param>
    ''' <param name="PI_TableNm">データを設定するデーブテーブル名</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外異常</returns>
    ''' <remarks></remarks>
    Public Function GetGenba( _
            ByRef PO_Ds As DataSet, _
            ByRef PI_TableNm As String, _
            ByRef PO_ErrMsg As String) As Integer

        '********************************
        'データセットより取得
        '********************************

        Dim strSQL As String            'SQL文格納
        Dim cnResult As Com01Def.Com01Err      '関数戻り値

        Dim RtnVal As Integer = -255     '戻り値

        Try
            '初期化
            PO_ErrMsg = ""

            '引数のチェック
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "現場データを設定するDataSetがNothingです"
                Exit Try
            End If

            strSQL = ""                                 'SQL文初期化
            strSQL = Me.FncMakeSqlRead()   'SQL文作成

            ' Fills the caller's DataSet under PI_TableNm; the caller owns that DataSet, so
            ' nothing is disposed here, and the code-range check of the list overload is not
            ' applied.
            cnResult = Me.m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)      'アダプタに取得し、データセットに指定のテーブル名として設定
            ' Same result mapping as the list overload: negative keeps -255, Inv gives 15,
            ' anything else reaches 0.
            If CInt(cnResult) < 0 Then
                PO_ErrMsg = "現場マスタの読み込みに失敗しました。"
                Exit Try

            ElseIf cnResult = Com01Def.Com01Err.Inv Then
                RtnVal = 15
                Exit Try
            End If

            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        End Try
        Return RtnVal

    End Function

    ''' <summary>
    ''' SQL文に埋め込む文字列のシングルクォートをエスケープ
    ''' </summary>
    ''' <param name="PI_Value">埋め込む文字列</param>
    ''' <returns>エスケープ後の文字列</returns>
    ''' <remarks></remarks>
    Private Function FncSqlEsc(ByVal PI_Value As String) As String
        ' Nothing passes through unchanged; the callers join the result with &, which treats
        ' Nothing as empty text, so the literal becomes ''.
        If PI_Value Is Nothing Then
            Return PI_Value
        End If
        ' Doubling each quote keeps the value inside its SQL literal: ab'c is sent as ab''c and
        ' stored as ab'c.
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' データを読み出すSQL文を作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlRead() As String

        Dim sb As StringBuilder = New StringBuilder()       'SQL文格納
        sb.Length = 0

        sb.AppendLine("SELECT ")
        ' GE.* brings every site column; the IsNull columns come from left joins, so a site whose
        ' customer or input person row is missing still appears, with empty names.
        sb.AppendLine(" GE.* , ")
        sb.AppendLine(" IsNull(TA.TAN_NM, '') AS INPMAN_NM, ")
        sb.AppendLine(" IsNull(TK.TOKSK_NM1, '') AS TOKSK_NM1, ")                   '得意先正式名1
        sb.AppendLine(" IsNull(TK.TOKSK_NM2, '') AS TOKSK_NM2, ")                   '得意先正式名2
        sb.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")
        sb.AppendLine("FROM ")
        sb.AppendLine(" M33_GENBA AS GE ")
        ' Both joins match on the company code FK01.gstrKaiCd as well as the key, in line with the
        ' company filter placed on the site rows at the end of the WHERE.
        sb.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")                             '得意先マスタとの結合
        sb.AppendLine("  TK.TOKSK_CD = GE.TOKSK_CD AND ")
        sb.AppendLine("  TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        sb.AppendLine(" LEFT JOIN M29_TANTO AS TA ON ")
        sb.AppendLine("  TA.TAN_CD = GE.INPMAN AND ")
        sb.AppendLine("  TA.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")


        With Me.m_Joken
            ' WHERE is always written: each optional condition ends with AND, and the
            ' unconditional company clause below closes the chain, so with no filters set the
            ' clause is only the company test.
            sb.AppendLine("WHERE ")
            '***絞込み条件***
            '現場コード
            If .Cd1 <> "" Then
                sb.AppendLine(" GE.GENBA_CD >= '" & FncSqlEsc(.Cd1) & "' AND ")
            End If

            If .Cd2 <> "" Then
                sb.AppendLine(" GE.GENBA_CD <= '" & FncSqlEsc(.Cd2) & "' AND ")
            End If

            If .Cd_Not <> "" Then
                sb.AppendLine(" GE.GENBA_CD <> '" & FncSqlEsc(.Cd_Not) & "' AND ")
            End If

            If .Cd_Like <> "" Then
                ' The value is wrapped in % on both sides, making a substring match anywhere in
                ' the code.
                sb.AppendLine(" GE.GENBA_CD LIKE '%" & FncSqlEsc(.Cd_Like) & "%' AND ")
            End If


            '得意先コード
            If .TokskCd <> "" Then
                sb.AppendLine(" GE.TOKSK_CD = '" & FncSqlEsc(.TokskCd) & "' AND ")
            End If


            '現場カナ名
            If .Km_Like <> "" Then
                sb.AppendLine("　GE. GENBA_KM LIKE '%" & FncSqlEsc(.Km_Like) & "%' AND ")
            End If

            '現場名（NM1、NM2）
            If .Nm_Like <> "" Then
                ' The same escaped text is tested against both name columns inside parentheses so
                ' the OR does not mix with the surrounding ANDs.
                sb.AppendLine(" (GE.GENBA_NM1 LIKE '%" & FncSqlEsc(.Nm_Like) & "%' OR GE.GENBA_NM2 LIKE '%" & FncSqlEsc(.Nm_Like) & "%') AND ")
            End If

            '現場略名
            If .Rm_Like <> "" Then
                sb.AppendLine(" GE.GENBA_RM LIKE '%" & FncSqlEsc(.Rm_Like) & "%' AND ")
            End If

            '郵便番号
            If .PostNo <> "" Then
                sb.AppendLine(" GE.POST_NO = '" & FncSqlEsc(.PostNo) & "' AND ")
            End If

            '住所（ADR1、ADR2）
            If .Adr_Like <> "" Then
                sb.AppendLine(" (GE.ADR1 LIKE '%" & FncSqlEsc(.Adr_Like) & "%' OR GE.ADR2 LIKE '%" & FncSqlEsc(.Adr_Like) & "%') AND ")
            End If

            'TEL
            If .Tel_Like <> "" Then
                ' Three-way OR over the phone columns, parenthesised for the same reason as the
                ' name test.
                sb.AppendLine(" (GE.TEL1 LIKE '%" & FncSqlEsc(.Tel_Like) & "%' OR GE.TEL2 LIKE '%" & FncSqlEsc(.Tel_Like) & "%' OR GE.TEL3 LIKE '%" & FncSqlEsc(.Tel_Like) & "%') AND ")
            End If

            'MAIL
            If .Mail_Any <> "" Then
                ' Equality rather than LIKE, so the full address must match one of the three mail
                ' columns.
                sb.AppendLine(" (GE.MAIL1 = '" & FncSqlEsc(.Mail_Any) & "' OR GE.MAIL2 = '" & FncSqlEsc(.Mail_Any) & "' OR GE.MAIL3 = '" & FncSqlEsc(.Mail_Any) & "') AND ")
            End If

            '使用区分
            Select Case .SiyoKbn
                ' All writes nothing, so rows of every use status are returned.
                Case MstDef.defFindSiyoKbn.All
                Case MstDef.defFindSiyoKbn.SiyoOnTeisi
                    ' The enum values are written as numbers, giving an OR of two integer
                    ' comparisons inside parentheses.
                    sb.AppendLine(" (GE.SIYO_KBN = " & CStr(FKDef.genmSiyoKbn.SiyoOn) & " OR GE.SIYO_KBN = " & CStr(FKDef.genmSiyoKbn.SiyoTeisi) & ") AND ")
                Case Else
                    ' The search enum's integer value is used directly as the stored SIYO_KBN
                    ' value for every other choice.
                    sb.AppendLine(" GE.SIYO_KBN = " & CInt(.SiyoKbn) & " AND ")
            End Select

            '登録年月日
            If .TrkDate1 <> "" Then
                sb.AppendLine(" GE.TRK_YMD >= '" & FncSqlEsc(.TrkDate1) & "' AND ")
            End If

            If .TrkDate2 <> "" Then
                sb.AppendLine(" GE.TRK_YMD <= '" & FncSqlEsc(.TrkDate2) & "' AND ")
            End If

            '最終更新日
            If .MntDate1 <> "" Then
                sb.AppendLine(" GE.MNT_YMD >= '" & FncSqlEsc(.MntDate1) & "' AND ")
            End If

            If .MntDate2 <> "" Then
                sb.AppendLine(" GE.MNT_YMD <= '" & FncSqlEsc(.MntDate2) & "' AND ")
            End If


            '入力担当者
            If .Inpman <> "" Then
                sb.AppendLine(" GE.INPMAN = '" & FncSqlEsc(.Inpman) & "' AND ")
            End If

            'カウンター
            If .Cnter <> -1 Then
                ' The counter is an Integer, so it is appended as a number without quotes or
                ' escaping.
                sb.AppendLine(" GE.CNTER = " & .Cnter & " AND ")
            End If


            ' Example: with TokskCd C1, Cd1 and Cd2 both 000010 and everything else at its
            ' Initialize value, the clause reads GENBA_CD >= '000010' AND GENBA_CD <= '000010' AND
            ' TOKSK_CD = 'C1' AND KAISYA_CD = the company code, followed by the ascending ORDER
            ' BY.
            sb.AppendLine(" GE.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '順序
            If .Junjo = 0 Then
                '昇順
                sb.AppendLine("ORDER BY GE.TOKSK_CD ASC, GE.GENBA_CD ASC ")
            Else
                '降順
                sb.AppendLine("ORDER BY GE.TOKSK_CD DESC, GE.GENBA_CD DESC ")
            End If
        End With

        Return sb.ToString

    End Function


    ''' <summary>
    ''' 指定されたコードの現場１件をリロード
    ''' </summary>
    ''' <param name="PI_TokskCd">リロードする現場が所属する得意先CD</param>
    ''' <param name="PI_GenbaCd">リロードする現場コード</param>
    ''' <param name="PO_Data">リロード後の内容を格納する構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外異常</returns>
    ''' <remarks></remarks>
    Public Function GetOneGenba( _
            ByVal PI_TokskCd As String, _
            ByVal PI_GenbaCd As String, _
            ByRef PO_Data As gtypGenba, _
            ByRef PO_ErrMsg As String, _
            Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.All) As Integer

        Dim strSQL As String            'SQL文格納
        Dim cnResult As Com01Def.Com01Err      '関数戻り値
        Dim dsFindData As DataSet = Nothing       '取得データ格納先
        Dim RtnVal As Integer = -255     '戻り値

        Try
            '初期化
            PO_ErrMsg = ""

            ' Overwrites the shared m_Joken, so any search conditions a caller had set are gone
            ' after this call.
            m_Joken.Initialize()
            m_Joken.TokskCd = PI_TokskCd
            ' Equal Cd1 and Cd2 make the range an exact match on the site code, and TokskCd
            ' narrows it to that customer.
            m_Joken.Cd1 = PI_GenbaCd
            m_Joken.Cd2 = PI_GenbaCd
            ' The default All lets the reload find the site whatever its use status.
            m_Joken.SiyoKbn = PI_SiyoKbn

            strSQL = ""                                         'SQL文初期化
            strSQL = Me.FncMakeSqlRead()       'SQL文作成

            dsFindData = New DataSet()

            cnResult = Me.m_Com01.ExecuteAdapter(strSQL, dsFindData, "")      'アダプタに取得し、データセットに設定
            ' Negative keeps -255; Inv, meaning no row matched, gives 15 and leaves PO_Data
            ' exactly as the caller passed it, since it is only touched after these checks.
            If CInt(cnResult) < 0 Then
                PO_ErrMsg = "現場マスタの読み込みに失敗しました。"
                Exit Try

            ElseIf cnResult = Com01Def.Com01Err.Inv Then
                RtnVal = 15
                dsFindData.Dispose()
                dsFindData = Nothing
                Exit Try
            End If

            'データセットに取得データを設定
            PO_Data.Initialize()
            ' Only the first row of the result is copied into PO_Data.
            SetToStruct(dsFindData.Tables(0).Rows(0), PO_Data)

            dsFindData.Dispose()
            dsFindData = Nothing
            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            Try
                If dsFindData IsNot Nothing Then
                    dsFindData.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try

        Return RtnVal

    End Function

    ''' <summary>
    ''' レコードの追加
    ''' </summary>
    ''' <param name="PI_Struct">追加する内容を格納した構造体</param>
    ''' <param name="PI_CanCommit">Commit、Rollbackを行うか否か
    ''' コレクションマスタ入力から呼ばれ処理する場合にMとtureを設定してください
    ''' </param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外異常</returns>
    ''' <remarks>実行するSQL文は以下の通り
    ''' INSERT INTO M33_GENBA (
    '''  KAISYA_CD,
    '''  TOKSK_CD,
    '''  GENBA_CD,
    '''  GENBA_KM,
    '''  GENBA_NM1,
    '''  GENBA_NM2,
    '''  GENBA_RM,
    '''  POST_NO,
    '''  ADR1,
    '''  ADR2,
    '''  TEL1,
    '''  TEL2,
    '''  TEL3,
    '''  MAIL1,
    '''  MAIL2,
    '''  MAIL3,
    '''  GOTANTOU,
    '''  BIKOU,
    '''  SIYO_KBN,
    '''  TRK_YMD,
    '''  MNT_YMD,
    '''  INPMAN,
    '''  CNTER)
    ''' VALUES (
    '''  会社コード,
    '''  得意先コード,
    '''  現場コード,
    '''  カナ名,
    '''  名称１,
    '''  名称２,
    '''  略称,
    '''  郵便番号,
    '''  住所１,
    '''  住所２,
    '''  TEL1,
    '''  TEL2,
    '''  TEL3,
    '''  MAIL1,
    '''  MAIL2,
    '''  MAIL3,
    '''  御担当,
    '''  備考,
    '''  使用区分,
    '''  登録年月日,
    '''  最終更新日,
    '''  入力担当者,
    '''  カウンター)
    ''' </remarks>
    Public Function FncInsert( _
            ByRef PI_Struct As gtypGenba, _
            ByVal PI_CanCommit As Boolean, _
            ByRef PO_ErrMsg As String) As Integer

        Dim cnResult As Com01Def.Com01Err                  '関数戻り値
        ' True only between a successful BeginTrans here and the Commit; the Finally rollback
        ' depends on it, so a transaction owned by the caller is never rolled back here.
        Dim InTransaction As Boolean = False                'Commit、Rollbackの要否　ｔｒｕｅ：Commit、Rollbackが必要
        Dim sb As StringBuilder = New StringBuilder()       'SQL作成用
        Dim RtnVal As Integer = -255     '戻り値
        Dim Rtn As Integer

        Try
            '初期化
            PO_ErrMsg = ""

            ' With PI_CanCommit False the caller owns the transaction, and every statement below
            ' runs inside it with no Commit or RollBack from this method.
            If PI_CanCommit = True Then
                'トランザクション開始処理
                cnResult = Me.m_Com01.BeginTrans()    'トランザクション開始
                If cnResult <> Com01Def.Com01Err.Ok Then
                    'トランザクション開始に失敗
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTransaction = True            'トランザクション中であることを退避
            End If

            '処理中得意先を排他
            Rtn = Me.FncLock_M32Toksk(PI_Struct.TOKSK_CD, PO_ErrMsg)
            ' The customer row is locked with UPDLOCK before the insert, which also applies the
            ' office permission check; its code, -150 when the customer is gone and -255
            ' otherwise, becomes this method's result.
            If Rtn <> 0 Then
                PO_ErrMsg = "得意先マスタのロックに失敗しました" & vbCrLf & PO_ErrMsg
                RtnVal = Rtn
                Exit Try
            End If

            'SQL文の作成
            sb.Length = 0
            sb.AppendLine("INSERT INTO M33_GENBA (")
            sb.AppendLine(" KAISYA_CD, ")                                                               '会社コード
            sb.AppendLine(" TOKSK_CD, ")                                                                '得意先コード
            sb.AppendLine(" GENBA_CD, ")                                                                '現場コード
            sb.AppendLine(" GENBA_KM, ")                                                                '現場カナ名
            sb.AppendLine(" GENBA_NM1, ")                                                               '現場名１
            sb.AppendLine(" GENBA_NM2, ")                                                               '現場名２
            sb.AppendLine(" GENBA_RM, ")                                                                '現場略名
            sb.AppendLine(" POST_NO, ")                                                                 '郵便番号
            sb.AppendLine(" ADR1, ")                                                                    '住所１
            sb.AppendLine(" ADR2, ")                                                                    '住所２
            sb.AppendLine(" TEL1, ")                                                                    'TEL1
            sb.AppendLine(" TEL2, ")                                                                    'TEL2
            sb.AppendLine(" TEL3, ")                                                                    'TEL3
            sb.AppendLine(" MAIL1, ")                                                                   'MAIL1
            sb.AppendLine(" MAIL2, ")                                                                   'MAIL2
            sb.AppendLine(" MAIL3, ")                                                                   'MAIL3
            sb.AppendLine(" GOTANTOU, ")                                                                '御担当
            sb.AppendLine(" BIKOU, ")                                                                   '備考
            sb.AppendLine(" SIYO_KBN, ")                                                                '使用区分
            sb.AppendLine(" TRK_YMD, ")                                                                 '登録年月日
            sb.AppendLine(" MNT_YMD, ")                                                                 '最終更新日
            sb.AppendLine(" INPMAN, ")                                                                  '入力担当者
            sb.AppendLine(" CNTER ")                                                                    'カウンター
            sb.AppendLine(") VALUES (")
            sb.AppendLine("'" & FK01.gstrKaiCd & "', ")                                                 '会社コード
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.TOKSK_CD) & "', ")                                  '得意先コード
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.CD) & "', ")                                        '現場コード
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.KM) & "', ")                                        '現場カナ名
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.NM1) & "', ")                                       '現場名１
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.NM2) & "', ")                                       '現場名２
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.RM) & "', ")                                        '現場略名
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.POST_NO) & "', ")                                   '郵便番号
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.ADR1) & "', ")                                      '住所１
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.ADR2) & "', ")                                      '住所２
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.TEL1) & "', ")                                      'TEL1
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.TEL2) & "', ")                                      'TEL2
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.TEL3) & "', ")                                      'TEL3
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.MAIL1) & "', ")                                     'MAIL1
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.MAIL2) & "', ")                                     'MAIL2
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.MAIL3) & "', ")                                     'MAIL3
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.GOTANTOU) & "', ")                                  '御担当
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.BIKOU) & "', ")                                     '備考
            ' CStr on the enum gives its numeric value, so SIYO_KBN is written as a bare number.
            sb.AppendLine(CStr(PI_Struct.SIYO_KBN) & ", ")                                              '使用区分
            ' An empty TRK_YMD falls back to the server time, so a new record built from
            ' Initialize gets both timestamps from the server; a non-empty value is sent as quoted
            ' text.
            If PI_Struct.TRK_YMD <> "" Then
                sb.AppendLine("'" & FncSqlEsc(PI_Struct.TRK_YMD) & "', ")                               '登録年月日
            Else
                sb.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "',")
            End If
            If PI_Struct.MNT_YMD <> "" Then
                sb.AppendLine("'" & FncSqlEsc(PI_Struct.MNT_YMD) & "', ")                               '最終更新日
            Else
                sb.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "',")
            End If
            sb.AppendLine("'" & FncSqlEsc(PI_Struct.INPMAN) & "', ")                                    '入力担当者
            ' New rows always start with counter 0, whatever PI_Struct.CNTER holds; each FncUpdate
            ' then adds 1.
            sb.AppendLine("0 ")                                                                         'カウンター
            sb.AppendLine(") ")

            'レコード追加実行
            cnResult = Me.m_Com01.RunSql(sb.ToString, 0)      'SQL実行
            ' A duplicate key maps to -100 and a lock to -115, any other failure keeps -255; each
            ' case leaves before the Commit, so Finally rolls back when this call opened the
            ' transaction.
            Select Case cnResult
                Case Com01Def.Com01Err.PrKeyErr            '主キー重複
                    PO_ErrMsg = "他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_Struct.TOKSK_CD & "]、現場コード[" & PI_Struct.CD & "])"
                    RtnVal = -100   '戻り値に重複エラーを設定
                    Exit Try

                Case Com01Def.Com01Err.LockErr              'ロック中
                    PO_ErrMsg = "他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_Struct.TOKSK_CD & "]、現場コード[" & PI_Struct.CD & "])"
                    RtnVal = -115         '戻り値にロック中エラーを設定
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    'なにもしない

                Case Else                                   '異常終了
                    PO_ErrMsg = "現場マスタの追加に失敗しました。"
                    PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_Struct.TOKSK_CD & "]、現場コード[" & PI_Struct.CD & "])"
                    Exit Try

            End Select

            ' Commit comes before RtnVal = 0: if Commit throws, RtnVal is still -255 and
            ' InTransaction still True, so Finally attempts a RollBack.
            If PI_CanCommit = True Then
                Me.m_Com01.Commit()   'コミット
                InTransaction = False               'Commit、Rollbackの要否　ｆａｌｓｅ：Commit、Rollback不要
            End If

            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            ' Rolls back only when this call opened the transaction and did not reach RtnVal = 0.
            If RtnVal <> 0 And PI_CanCommit = True And InTransaction = True Then
                Me.m_Com01.RollBack() 'ロールバック
                InTransaction = False               'Commit、Rollbackの要否　ｆａｌｓｅ：Commit、Rollback不要
            End If

        End Try

        Return RtnVal

    End Function

    ''' <summary>
    ''' レコードの１レコードの更新
    ''' </summary>
    ''' <param name="PI_Struct">更新する内容が設定されている構造体</param>
    ''' <param name="PI_CanCommit">Commit、Rollbackを行うか否か
    ''' コレクションマスタ入力から呼ばれ処理する場合にMとtureを設定してください
    ''' </param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外異常</returns>
    ''' <remarks>実行するSQL文は以下の通り
    ''' UPDATE M33_GENBA SET 
    '''  GENBA_KM = カナ名,
    '''  GENBA_NM1 = 名称１,
    '''  GENBA_NM2 = 名称２,
    '''  GENBA_RM = 略称,
    '''  POST_NO = 郵便番号,
    '''  ADR1 = 住所１,
    '''  ADR2 = 住所２,
    '''  TEL1 = TEL1,
    '''  TEL2 = TEL2,
    '''  TEL3 = TEL3,
    '''  MAIL1 = MAIL1,
    '''  MAIL2 = MAIL2,
    '''  MAIL3 = MAIL3,
    '''  GOTANTOU = 御担当,
    '''  BIKOU = 備考,
    '''  SIYO_KBN = 使用区分,
    '''  MNT_YMD = 最終更新日,
    '''  INPMAN = 入力担当者,
    '''  CNTER = (CNTER + 1)
    ''' WHERE 
    '''  TOKSK_CD = '得意先コード' AND
    '''  GENBA_CD = '現場コード' 
    ''' </remarks>
    Public Function FncUpdate( _
            ByRef PI_Struct As gtypGenba, _
            ByVal PI_CanCommit As Boolean, _
            ByRef PO_ErrMsg As String) As Integer

        Dim cnResult As Com01Def.Com01Err                  '関数戻り値
        Dim InTransaction As Boolean = False                'Commit、Rollbackの要否　ｔｒｕｅ：Commit、Rollbackが必要
        Dim sb As StringBuilder = New StringBuilder()       'SQL作成用
        Dim RowCount As Integer
        Dim RtnVal As Integer = -255     '戻り値
        Dim Rtn As Integer

        Try
            '初期化
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                'トランザクション開始処理
                cnResult = Me.m_Com01.BeginTrans()    'トランザクション開始
                If cnResult <> Com01Def.Com01Err.Ok Then
                    'トランザクション開始に失敗
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTransaction = True            'トランザクション中であることを退避
            End If

            '処理中得意先を排他
            Rtn = Me.FncLock_M32Toksk(PI_Struct.TOKSK_CD, PO_ErrMsg)
            If Rtn <> 0 Then
                PO_ErrMsg = "得意先マスタのロックに失敗しました" & vbCrLf & PO_ErrMsg
                RtnVal = Rtn
                Exit Try
            End If

            '自レコードを排他
            Rtn = Me.FncLockMyRec(PI_Struct.TOKSK_CD, PI_Struct.CD, PO_ErrMsg, PI_Struct.CNTER)
            ' FncLockMyRec takes the row's UPDLOCK and compares the stored CNTER with
            ' PI_Struct.CNTER. Example: the row was read with CNTER 3, another user saves first
            ' and makes it 4, so this call gets -100 and the UPDATE never runs; a CNTER of -1
            ' skips the comparison.
            If Rtn <> 0 Then
                RtnVal = Rtn
                Exit Try
            End If

            sb.Length = 0
            ' Customer code, site code and TRK_YMD are not in the SET list; they keep their stored
            ' values and the two codes serve only as the key.
            sb.AppendLine("UPDATE M33_GENBA SET ")
            sb.AppendLine(" GENBA_KM = '" & FncSqlEsc(PI_Struct.KM) & "', ")                            '現場カナ名
            sb.AppendLine(" GENBA_NM1 = '" & FncSqlEsc(PI_Struct.NM1) & "', ")                          '現場名１
            sb.AppendLine(" GENBA_NM2 = '" & FncSqlEsc(PI_Struct.NM2) & "', ")                          '現場名２
            sb.AppendLine(" GENBA_RM = '" & FncSqlEsc(PI_Struct.RM) & "', ")                            '現場略名
            sb.AppendLine(" POST_NO = '" & FncSqlEsc(PI_Struct.POST_NO) & "', ")                        '郵便番号
            sb.AppendLine(" ADR1 = '" & FncSqlEsc(PI_Struct.ADR1) & "', ")                              '住所１
            sb.AppendLine(" ADR2 = '" & FncSqlEsc(PI_Struct.ADR2) & "', ")                              '住所２
            sb.AppendLine(" TEL1 = '" & FncSqlEsc(PI_Struct.TEL1) & "', ")                              'TEL1
            sb.AppendLine(" TEL2 = '" & FncSqlEsc(PI_Struct.TEL2) & "', ")                              'TEL2
            sb.AppendLine(" TEL3 = '" & FncSqlEsc(PI_Struct.TEL3) & "', ")                              'TEL3
            sb.AppendLine(" MAIL1 = '" & FncSqlEsc(PI_Struct.MAIL1) & "', ")                            'MAIL1
            sb.AppendLine(" MAIL2 = '" & FncSqlEsc(PI_Struct.MAIL2) & "', ")                            'MAIL2
            sb.AppendLine(" MAIL3 = '" & FncSqlEsc(PI_Struct.MAIL3) & "', ")                            'MAIL3
            sb.AppendLine(" GOTANTOU = '" & FncSqlEsc(PI_Struct.GOTANTOU) & "', ")                      '御担当
            sb.AppendLine(" BIKOU = '" & FncSqlEsc(PI_Struct.BIKOU) & "', ")                            '備考
            sb.AppendLine(" SIYO_KBN = " & CStr(PI_Struct.SIYO_KBN) & ", ")                             '使用区分
            If PI_Struct.MNT_YMD <> "" Then
                sb.AppendLine(" MNT_YMD = '" & FncSqlEsc(PI_Struct.MNT_YMD) & "', ")                   '最終更新日
            Else
                sb.AppendLine(" MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "', ")                '最終更新日
            End If
            sb.AppendLine(" INPMAN = '" & FncSqlEsc(PI_Struct.INPMAN) & "', ")                          '入力担当者
            ' Incrementing in the same statement means any copy read before this update carries an
            ' older counter and fails its own check in FncLockMyRec later.
            sb.AppendLine(" CNTER = (CNTER + 1) ")                                                      'カウンター
            sb.AppendLine("WHERE ")
            sb.AppendLine(" TOKSK_CD = '" & FncSqlEsc(PI_Struct.TOKSK_CD) & "' AND ")                   '得意先コード
            sb.AppendLine(" GENBA_CD = '" & FncSqlEsc(PI_Struct.CD) & "' AND ")                         '現場コード
            sb.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            'レコード更新実行
            cnResult = Me.m_Com01.RunSql(sb.ToString, RowCount)      'SQL実行
            ' A lock maps to -115 and any other failure keeps -255; both leave before the Commit.
            Select Case cnResult
                Case Com01Def.Com01Err.LockErr              'ロック中
                    PO_ErrMsg = "他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_Struct.TOKSK_CD & "]、現場コード[" & PI_Struct.CD & "])"
                    RtnVal = -115         '戻り値にロック中エラーを設定
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    'なにもしない
                Case Else                                   '異常終了
                    PO_ErrMsg = "現場マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_Struct.TOKSK_CD & "]、現場コード[" & PI_Struct.CD & "])"
                    Exit Try
            End Select

            ' RowCount is the count passed back by RunSql; anything other than exactly one changed
            ' row is a failure with -255, so Finally rolls back when this call owns the
            ' transaction.
            If RowCount <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_Struct.TOKSK_CD & "]、現場コード[" & PI_Struct.CD & "])"
                Exit Try
            End If

            If PI_CanCommit = True Then
                Me.m_Com01.Commit()   'コミット
                InTransaction = False               'Commit、Rollbackの要否　ｆａｌｓｅ：Commit、Rollback不要
            End If

            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            If RtnVal <> 0 And PI_CanCommit = True And InTransaction = True Then
                Me.m_Com01.RollBack() 'ロールバック
                InTransaction = False               'Commit、Rollbackの要否　ｆａｌｓｅ：Commit、Rollback不要
            End If

        End Try

        Return RtnVal

    End Function

    ''' <summary>
    ''' 現場の削除時処理(チェック→排他→自マスタ削除→その他マスタの削除→Commit)
    ''' </summary>
    ''' <param name="PI_TokskCd">削除するデータの得意先コード</param>
    ''' <param name="PI_GenbaCd">削除する現場コード</param>
    ''' <param name="PI_CanCommit">True:Commit、Rolbackを行う</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function FncDelete( _
            ByVal PI_TokskCd As String, _
            ByVal PI_GenbaCd As String, _
            ByVal PI_CanCommit As Boolean, _
            ByRef PO_ErrMsg As String) As Integer

        Dim cnResult As Com01Def.Com01Err  '関数戻り値
        Dim InTransaction As Boolean = False    'Commit、Rollbackの要否　ｔｒｕｅ：Commit、Rollbackが必要
        Dim Rtn As Integer
        Dim SqlStr As String
        Dim RtnVal As Integer = -255     '戻り値

        Try
            '初期化
            PO_ErrMsg = ""

            '他マスタから使用されていないか検索
            Rtn = Me.FncDeleteCheck(PI_TokskCd, PI_GenbaCd, PO_ErrMsg)
            ' The in-use check runs before any transaction or lock; a negative result, which
            ' FncDeleteCheck gives both when the site is referenced and when a check fails, stops
            ' here with -255 and the check's message.
            If Rtn < 0 Then
                Exit Try
            ElseIf Rtn = 15 Then
                RtnVal = -105
                Exit Try
            End If

            If PI_CanCommit = True Then
                'トランザクション開始処理
                cnResult = Me.m_Com01.BeginTrans()    'トランザクション開始
                If cnResult <> Com01Def.Com01Err.Ok Then
                    'トランザクション開始に失敗
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTransaction = True            'トランザクション中であることを退避
            End If

            '処理中得意先を排他
            Rtn = Me.FncLock_M32Toksk(PI_TokskCd, PO_ErrMsg)
            ' Locks follow the same order as in FncUpdate: customer row first, then the site row.
            If Rtn <> 0 Then
                PO_ErrMsg = "得意先マスタのロックに失敗しました" & vbCrLf & PO_ErrMsg
                RtnVal = Rtn
                Exit Try
            End If

            '自レコードを排他
            Rtn = Me.FncLockMyRec(PI_TokskCd, PI_GenbaCd, PO_ErrMsg)
            ' No counter is passed, so FncLockMyRec only confirms that the row still exists (-150
            ' when gone) and locks it.
            If Rtn <> 0 Then
                RtnVal = Rtn
                Exit Try
            End If

            SqlStr = ""
            SqlStr = "DELETE FROM M33_GENBA "
            SqlStr &= "WHERE "
            SqlStr &= " TOKSK_CD = '" & FncSqlEsc(PI_TokskCd) & "' AND "            '得意先コード
            SqlStr &= " GENBA_CD = '" & FncSqlEsc(PI_GenbaCd) & "' AND "            '現場コード
            SqlStr &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            'レコード削除実行
            cnResult = Me.m_Com01.RunSql(SqlStr, 0)         'SQL実行
            Select Case cnResult
                Case Com01Def.Com01Err.LockErr              'ロック中
                    PO_ErrMsg = "他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                    RtnVal = -115         '戻り値にロック中エラーを設定
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    'なにもしない
                Case Else                                   '異常終了
                    PO_ErrMsg = "現場マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                    Exit Try
            End Select

            '他マスタの使用されていないテーブルを削除
            Rtn = Me.FncDeleteOtherMst(PI_TokskCd, PI_GenbaCd, PO_ErrMsg)
            ' Related rows in the three other tables are removed in the same transaction; a
            ' failure there also rolls back the site delete when this call owns the transaction.
            If Rtn < 0 Then
                Exit Try
            End If

            If PI_CanCommit = True Then
                Me.m_Com01.Commit()    'コミット
                InTransaction = False               'Commit、Rollbackの要否　ｆａｌｓｅ：Commit、Rollback不要
            End If

            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            If RtnVal <> 0 And PI_CanCommit = True And InTransaction = True Then
                Me.m_Com01.RollBack() 'ロールバック
                InTransaction = False               'Commit、Rollbackの要否　ｆａｌｓｅ：Commit、Rollback不要
            End If

        End Try

        Return RtnVal

    End Function

    ''' <summary>
    ''' 親マスタのロック(読込)
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外異常</returns>
    ''' <remarks></remarks>
    Public Function FncLock_M32Toksk( _
            ByVal PI_TokskCd As String, _
            ByRef PO_ErrMsg As String) As Integer

        Dim cnResult As Com01Def.Com01Err      '関数戻り値
        Dim strSQL As String            'SQL文格納
        Dim dsSelect As DataSet = Nothing
        Dim RtnVal As Integer = -255     '戻り値

        Try
            '初期化
            PO_ErrMsg = ""

            strSQL = ""
            ' UPDLOCK keeps the customer row locked for update until the surrounding transaction
            ' ends, so the lock outlasts this SELECT only when the caller is inside a transaction;
            ' JIGYOU_CD feeds the office check below.
            strSQL = "SELECT CNTER,JIGYOU_CD FROM M32_TOKSK WITH (UPDLOCK) "
            strSQL &= " WHERE "
            strSQL &= " TOKSK_CD = '" & FncSqlEsc(PI_TokskCd) & "' AND "
            strSQL &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            dsSelect = New DataSet()


            cnResult = Me.m_Com01.ExecuteAdapter(strSQL, dsSelect, "")      'アダプタに取得し、データセットに設定
            ' LockErr keeps -255, Inv (no customer row) gives -150, and any other non-Ok result
            ' keeps -255.
            If cnResult = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の処理で処理中のため更新できません。"
                PO_ErrMsg &= "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                Exit Try

            ElseIf cnResult = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "他の処理により既に削除されています。"
                PO_ErrMsg &= "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                RtnVal = -150
                Exit Try

            ElseIf cnResult <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "得意先マスタのロックに失敗しました。"
                PO_ErrMsg &= "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                Exit Try
            End If


            '他事業所の参照・更新権限チェック
            '自事業所でない場合は自事業所のみ更新可能
            If CInt(FK01.gstrInpYaku) = FKDef.genmYaku.OtherJigyoOK OrElse FK01.gstrInpJigyou.Trim = CStr(dsSelect.Tables(0).Rows(0).Item("JIGYOU_CD")).Trim Then
                '自事業所・・・参照・更新可能
            Else
                ' Reached when the login role does not convert to OtherJigyoOK and the customer's
                ' JIGYOU_CD differs from FK01.gstrInpJigyou after trimming both; the row is
                ' already locked but the result is -255. CInt on FK01.gstrInpYaku throws on
                ' non-numeric text, which ends in the Catch.
                PO_ErrMsg = "得意先の事業所がログイン担当者の事業所と異なります。"
                PO_ErrMsg &= vbCrLf & "ログイン担当者に他事業所データの変更権限がないので更新できません"
                Exit Try
            End If


            dsSelect.Dispose()
            dsSelect = Nothing

            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            Try
                If dsSelect IsNot Nothing Then
                    dsSelect.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
        Return RtnVal

    End Function

    ''' <summary>
    ''' 自レコードのロック（読込）
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PI_GenbaCd">現場コード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_OldCnter">カウンター</param>
    ''' <returns>0:正常終了、0以外異常</returns>
    ''' <remarks></remarks>
    Public Function FncLockMyRec( _
            ByVal PI_TokskCd As String, _
            ByVal PI_GenbaCd As String, _
            ByRef PO_ErrMsg As String, _
            Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim cnResult As Com01Def.Com01Err      '関数戻り値
        Dim strSQL As String            'SQL文格納
        Dim dsSelect As DataSet = Nothing
        Dim RtnVal As Integer = -255     '戻り値

        Try
            '初期化
            PO_ErrMsg = ""

            strSQL = ""
            ' Same UPDLOCK read as the customer lock, on the one site row for this customer, site
            ' and company.
            strSQL = "SELECT CNTER FROM M33_GENBA WITH (UPDLOCK) "
            strSQL &= "WHERE "
            strSQL &= " TOKSK_CD = '" & FncSqlEsc(PI_TokskCd) & "' AND "
            strSQL &= " GENBA_CD = '" & FncSqlEsc(PI_GenbaCd) & "' AND "
            strSQL &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            dsSelect = New DataSet()

            cnResult = Me.m_Com01.ExecuteAdapter(strSQL, dsSelect, "")      'アダプタに取得し、データセットに設定
            If cnResult = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の処理で処理中のため更新できません。"
                PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                Exit Try

            ElseIf cnResult = Com01Def.Com01Err.Ok Then
                ' -1, the default and the value Initialize gives CNTER, skips the comparison;
                ' otherwise the stored counter must equal the caller's, else -100.
                If PI_OldCnter <> -1 Then
                    If CInt(dsSelect.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                        PO_ErrMsg = "他の処理から更新処理が行われています。"
                        PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                        RtnVal = -100
                        Exit Try
                    End If
                End If

            ElseIf cnResult = Com01Def.Com01Err.Inv Then
                ' Inv means the row no longer exists and gives -150.
                PO_ErrMsg = "他の処理により既に削除されています。"
                PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                RtnVal = -150
                Exit Try

            Else
                ' Any other result is a failure and keeps -255.
                PO_ErrMsg = "現場マスタのロックに失敗しました。"
                PO_ErrMsg &= "(現場マスタ　得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                Exit Try

            End If

            dsSelect.Dispose()
            dsSelect = Nothing

            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            Try
                If dsSelect IsNot Nothing Then
                    dsSelect.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
        Return RtnVal

    End Function

    ''' <summary>
    ''' 削除可能かチェック
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PI_GenbaCd">現場コード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外異常</returns>
    ''' <remarks></remarks>
    Public Function FncDeleteCheck( _
            ByVal PI_TokskCd As String, _
            ByVal PI_GenbaCd As String, _
            ByRef PO_ErrMsg As String) As Integer

        '引数で渡された現場ﾃﾞｰﾀがどこかのマスタで使用されていないかチェック
        Dim cnResult As Com01Def.Com01Err      '関数戻り値
        Dim strSQL As String            'SQL文格納
        Dim dsSelect As DataSet = Nothing
        Dim TableId As Integer
        Dim TableNm As String
        Dim NameTbl As String           'テーブル日本語名
        Dim WhereColumnNmT As String
        Dim WhereColumnNmG As String
        Dim RtnVal As Integer = -255     '戻り値

        Try
            '初期化
            PO_ErrMsg = ""

            '***絞込み条件***
            WhereColumnNmT = "TOKSK_CD"
            WhereColumnNmG = "GENBA_CD"
            ' Checks five transaction tables in turn and stops at the first one holding a row for
            ' this customer and site in this company.
            For TableId = 0 To 4

                TableNm = ""
                NameTbl = ""
                Select Case TableId
                    Case 0
                        TableNm = "D01_MIT_HD"
                        NameTbl = "見積データ"
                    Case 1
                        TableNm = "D06_JYU_HD"
                        NameTbl = "受注データ"
                    Case 2
                        TableNm = "D08_SYUKKA"
                        NameTbl = "出荷データ"
                    Case 3
                        TableNm = "D11_URI_HD"
                        NameTbl = "売上データ"
                    Case 4
                        TableNm = "D53_KENSYU_HD"
                        NameTbl = "検収データ"
                End Select

                strSQL = ""
                ' Only TOKSK_CD is selected because the query just tests whether any row exists.
                strSQL = "SELECT " & WhereColumnNmT & " FROM " & TableNm & " WHERE " & WhereColumnNmT & " = '" & FncSqlEsc(PI_TokskCd) & "' AND " & WhereColumnNmG & " = '" & FncSqlEsc(PI_GenbaCd) & "' "
                strSQL &= " AND KAISYA_CD = '" & FK01.gstrKaiCd & "' "

                dsSelect = New DataSet()

                cnResult = Me.m_Com01.ExecuteAdapter(strSQL, dsSelect, "")      'アダプタに取得し、データセットに設定
                ' Ok means at least one referencing row, giving -255 with a message naming the
                ' table; Inv means none and the loop goes on, and any other result is a failed
                ' check, also -255.
                If cnResult = Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "この現場は" & NameTbl & "で使用されているため削除できません(得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                    Exit Try
                ElseIf cnResult <> Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = NameTbl & "での使用チェックに失敗しました(得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                    Exit Try
                End If

                dsSelect.Dispose()

            Next
            ' Reached only when all five tables returned Inv.
            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        End Try
        Return RtnVal

    End Function

    ''' <summary>
    ''' 自マスタ以外に登録がある場合、マスタを削除(現場は履歴なし)
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PI_GenbaCd">現場コード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外は異常</returns>
    ''' <remarks></remarks>
    Public Function FncDeleteOtherMst(ByRef PI_TokskCd As String, ByRef PI_GenbaCd As String, ByRef PO_ErrMsg As String) As Integer

        Dim cnResult As Com01Def.Com01Err      '関数戻り値
        Dim strSQL As String            'SQL文格納
        Dim WhereColumnNmT As String
        Dim WhereColumnNmG As String
        Dim NameTbl As String       'テーブル名
        Dim ErrName As String       'テーブル日本語名
        Dim dsDelSelect As DataSet = Nothing
        Dim RtnVal As Integer = -255     '戻り値

        Try
            '初期化
            PO_ErrMsg = ""
            '***絞込み条件***
            For i As Integer = 0 To 2
                ' For each of the three tables, rows for this customer and site are first locked
                ' with an UPDLOCK read and deleted only when that read found any.
                WhereColumnNmT = "TOKSK_CD"
                WhereColumnNmG = "GENBA_CD"
                NameTbl = ""
                ErrName = ""
                Select Case i
                    Case 0
                        NameTbl = "M35_GENBA_IDLE_KIKAN"
                        ErrName = "現場別遊休期間マスタ"
                    Case 1
                        NameTbl = "R11_URINYUKN"
                        ErrName = "得意先売上入金累計"
                    Case 2
                        NameTbl = "R12_SEIQ"
                        ErrName = "得意先請求累計"
                End Select
                strSQL = ""
                ' WITH (UPDLOCK) holds the matching rows so they cannot change between this read
                ' and the DELETE inside the same transaction.
                strSQL = "SELECT " & WhereColumnNmT & " FROM " & NameTbl & " WITH (UPDLOCK) WHERE "
                strSQL &= " " & WhereColumnNmT & " = '" & FncSqlEsc(PI_TokskCd) & "' AND "
                strSQL &= " " & WhereColumnNmG & " = '" & FncSqlEsc(PI_GenbaCd) & "' AND "
                strSQL &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

                ' The previous iteration's DataSet is disposed before a new one replaces it; the
                ' last one is disposed in Finally.
                If dsDelSelect IsNot Nothing Then
                    dsDelSelect.Dispose()
                End If
                dsDelSelect = New DataSet()

                cnResult = Me.m_Com01.ExecuteAdapter(strSQL, dsDelSelect, "")      'アダプタに取得し、データセットに設定
                ' Ok means rows exist, so they are deleted using the same customer, site and
                ' company conditions as the read.
                If cnResult = Com01Def.Com01Err.Ok Then
                    strSQL = ""
                    strSQL = "DELETE FROM " & NameTbl & " WHERE "
                    strSQL &= " " & WhereColumnNmT & " = '" & FncSqlEsc(PI_TokskCd) & "' AND "            '得意先コード
                    strSQL &= " " & WhereColumnNmG & " = '" & FncSqlEsc(PI_GenbaCd) & "' AND "            '現場コード
                    strSQL &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

                    'レコード削除実行
                    cnResult = Me.m_Com01.RunSql(strSQL, 0)         'SQL実行
                    ' cnResult < 0 compares the enum by its value; a negative result is a failure
                    ' and keeps -255.
                    If cnResult < 0 Then
                        PO_ErrMsg = ErrName & "からの削除に失敗しました(得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                        Exit Try
                    End If
                ElseIf cnResult <> Com01Def.Com01Err.Inv Then
                    ' Inv (no rows) skips the table; any other result is a failure and keeps -255.
                    PO_ErrMsg = ErrName & "からの削除に失敗しました(得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"""
                    Exit Try
                End If

            Next

            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            Try
                If dsDelSelect IsNot Nothing Then
                    dsDelSelect.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
        Return RtnVal

    End Function

    ''' <summary>
    ''' エラー内容をstructureに設定する(編集チェック)
    ''' </summary>
    ''' <param name="PI_Struct">現場入力エリアから入力された値を吸い上げた構造体</param>
    ''' <returns>エラーがあった場合、エラー内容を格納した構造体を作成しListに設定
    ''' エラーがない場合、要素のないListを作成</returns>
    ''' <remarks>原則として呼び元のフォームにてisValidat項目毎に呼び出し行う
    ''' 項目間の関連等複数の条件が絡んだチェックはプログラム内で設定するSPREADのIsValidat項目に関するチェックは必ず本メソッドにて行うこと
    ''' "現場コードが指定されていません"                                                           
    ''' "現場名１が指定されていません"                                                             
    ''' "現場略名が指定されていません"                                                             
    ''' </remarks>
    Public Function FncErrCheck( _
            ByRef PI_Struct As gtypGenba, _
            ByRef PO_ErrMsg As String) _
            As List(Of MstDef.gtypMstErrCheck)

        'データ取得先
        Dim RtnValue As List(Of MstDef.gtypMstErrCheck) = New List(Of MstDef.gtypMstErrCheck)   'エラーチェック結果返却用変数
        Dim Rtn As Integer
        Dim errStruct As MstDef.gtypMstErrCheck

        Try
            '初期化
            PO_ErrMsg = ""

            '*** 入力値チェック(直接変数に保存) ***
            Dim ErrReason As String = ""

            '現場コード
            If PI_Struct.CD.Trim = "" Then
                ' Each failed rule adds one entry keyed by the field name (CD, NM1, RM, SIYO_KBN),
                ' so several errors can come back at once; an empty list means the input passed.
                errStruct = New MstDef.gtypMstErrCheck
                errStruct.SetValue("CD", "現場コードが指定されていません")
                RtnValue.Add(errStruct)
            End If

            '現場名１
            If PI_Struct.NM1.Trim = "" Then
                errStruct = New MstDef.gtypMstErrCheck
                errStruct.SetValue("NM1", "現場名１が指定されていません")
                RtnValue.Add(errStruct)
            End If

            '現場略名
            If PI_Struct.RM.Trim = "" Then
                errStruct = New MstDef.gtypMstErrCheck
                errStruct.SetValue("RM", "現場略名が指定されていません")
                RtnValue.Add(errStruct)
            End If


            'その他のチェック
            If PI_Struct.SIYO_KBN <> genmSiyoKbn.SiyoOn Then

                ' Only values other than SiyoOn are checked: taking a site out of normal use is
                ' refused while FncCheck_HenkZan finds outstanding returns or when that check
                ' itself fails, and its message becomes the SIYO_KBN entry.
                Rtn = Me.FncCheck_HenkZan(PI_Struct.TOKSK_CD, PI_Struct.CD, ErrReason)
                If Rtn <> 0 Then
                    errStruct = New MstDef.gtypMstErrCheck
                    errStruct.SetValue("SIYO_KBN", ErrReason)
                    RtnValue.Add(errStruct)
                End If
            End If

        Catch ex As Exception
            ' On an exception the entries added so far are still returned with the reason in
            ' PO_ErrMsg, so callers need to look at both.
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        End Try

        Return RtnValue

    End Function

    ''' <summary>
    ''' 現場を不使用（使用区分を3現場訪問立替以外）に変更するにあたり返却残があったらNG
    ''' ※「3現場訪問立替」（品種種別区分=3）が「1伝発」後、出荷確定前に不使用を掛ける可能性あり
    ''' </summary>
    ''' <returns>0:正常終了、0以外異常</returns>
    ''' <remarks>エラーがある場合は0以外が返ります</remarks>
    Public Function FncCheck_HenkZan(ByVal PI_TokskCd As String, ByVal PI_GenbaCd As String, ByRef PO_ErrMsg As String) As Integer
        Dim SQL As New StringBuilder
        Dim SqlErr As Com01Def.Com01Err
        Dim dsData As DataSet = Nothing
        Dim RtnVal As Integer = -255

        Try
            '初期化
            PO_ErrMsg = ""

            '引数のチェック
            If PI_TokskCd.Trim = "" Then
                ' A blank customer or site code returns -255 before any query; Trim on Nothing
                ' throws and also ends with -255 in the Catch.
                PO_ErrMsg = "システムエラー。得意先コードを指定してください"
                Exit Try
            End If

            If PI_GenbaCd.Trim = "" Then
                PO_ErrMsg = "システムエラー。現場コードを指定してください"
                Exit Try
            End If

            SQL.Length = 0
            SQL.AppendLine("SELECT ")
            SQL.AppendLine(" SYUKKA.JDATA_NO ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine("D08_SYUKKA AS SYUKKA ")
            ' The WHERE test on HIN_SYU_BNR drops shipments with no matching product-kind row,
            ' since a null never satisfies >=, so this left join acts like an inner join.
            SQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HIN_SYU ON ")
            SQL.AppendLine(" HIN_SYU.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND ")
            SQL.AppendLine(" HIN_SYU.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" SYUKKA.TOKSK_CD = '" & FncSqlEsc(PI_TokskCd) & "' AND ")
            SQL.AppendLine(" SYUKKA.GENBA_CD = '" & FncSqlEsc(PI_GenbaCd) & "' AND ")
            ' Counts shipments whose product kind's HIN_SYU_BNR is at or above Rent_Ikkatu and
            ' whose HEN_SUMI_FL is not 1.
            SQL.AppendLine(" HIN_SYU.HIN_SYU_BNR >= " & FKDef.genmHinSyuBnr.Rent_Ikkatu & " AND ")       '返却残対象以上の品種
            SQL.AppendLine(" SYUKKA.HEN_SUMI_FL <> 1 AND ")
            SQL.AppendLine(" SYUKKA.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            dsData = New DataSet
            ' Runs through FK01.gcnnMain rather than m_Com01.
            SqlErr = FK01.gcnnMain.ExecuteAdapter(SQL.ToString, dsData, "")
            Select Case SqlErr
                ' Ok means at least one such shipment and gives 15; Case Is <> Inv catches every
                ' other non-Ok result as a failure with -255, and Inv (no rows) falls through to
                ' 0.
                Case Com01Def.Com01Err.Ok
                    PO_ErrMsg = "指定した現場には返却残データが存在するため、使用区分を変更できません。" & vbCrLf &
                                "(得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                    RtnVal = 15
                    Exit Try

                Case Is <> Com01Def.Com01Err.Inv
                    PO_ErrMsg = "返却残のチェックに失敗しました" &
                                "(得意先コード[" & PI_TokskCd & "]、現場コード[" & PI_GenbaCd & "])"
                    Exit Try

            End Select

            dsData.Dispose()

            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        End Try

        Return RtnVal

    End Function

    ''' <summary>
    ''' 新規コード取得
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <returns>新規現場コード</returns>
    ''' <remarks></remarks>
    Public Function GetNewGenbaNo(ByVal PI_TokskCd As String) As String
        Dim SQLErr As Com01Def.Com01Err
        Dim sErr As String = ""
        Dim strSQL As String
        Dim dsGenba As DataSet = Nothing
        Dim ocode As Integer
        ' Stays empty when the customer code is blank or the read fails; the reason is shown in a
        ' message box and the caller gets no other error signal.
        Dim RtnCode As String = ""

        Const CodeCol As String = "GENBA_CD"

        Try
            sErr = ""

            If PI_TokskCd.Trim = "" Then
                sErr = "システムエラー：新規現場番号を取得する場合は得意先コードを指定してください"
                Exit Try
            End If

            ' Takes the highest GENBA_CD among codes ISNUMERIC accepts; the DESC order is on the
            ' text column, so it matches numeric order as long as stored codes share one width, as
            ' the six-digit format below produces.
            strSQL = "SELECT TOP 1 " & CodeCol & " FROM " & "M33_GENBA" & " WHERE "
            strSQL &= " TOKSK_CD = '" & FncSqlEsc(PI_TokskCd) & "' AND  "
            strSQL &= " ISNUMERIC(" & CodeCol & ") = 1 AND "
            strSQL &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            strSQL &= "ORDER BY " & CodeCol & " DESC"

            dsGenba = New DataSet()

            SQLErr = Me.m_Com01.ExecuteAdapter(strSQL, dsGenba, "")

            If SQLErr < 0 Then
                '異常終了
                sErr = "現場マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf SQLErr = Com01Def.Com01Err.Inv Then
                '該当レコードなし
                ocode = 1
            Else
                ' Example: a top code of 000041 trims and parses to 41, becomes 42 and is returned
                ' as 000042; with no numeric code for the customer (Inv) the result is 000001.
                ' ISNUMERIC also accepts forms such as 12.5 that Integer.Parse rejects, and those
                ' reach the inner Catch.
                Try
                    ocode = Integer.Parse(CStr(dsGenba.Tables(0).Rows(0).Item(CodeCol)).Trim)
                Catch ex As Exception
                    sErr = "登録済みの現場コードを数値に変換できませんでした。[" & CStr(dsGenba.Tables(0).Rows(0).Item(CodeCol)).Trim & "]"
                    Exit Try
                End Try

                ocode = ocode + 1

            End If
            ' D6 pads with zeros to at least six digits; a value above 999999 simply gets more
            ' digits.
            RtnCode = ocode.ToString("D" & 6)

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()           'スタックトレース
            Dim stFrame As StackFrame = stTrace.GetFrame(0)         '呼び出し元メソッド情報
            sErr = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        Finally
            Try
                If dsGenba IsNot Nothing Then
                    dsGenba.Dispose()
                End If
            Catch ex As Exception

            End Try

            ' The message box is the only error report from this method and always uses the same
            ' fixed title.
            If sErr <> "" Then
                Windows.Forms.MessageBox.Show(sErr,
                "整備売上入力",
                Windows.Forms.MessageBoxButtons.OK,
                Windows.Forms.MessageBoxIcon.Exclamation)
            End If

        End Try

        Return RtnCode

    End Function

End Class '現場マスタクラス
