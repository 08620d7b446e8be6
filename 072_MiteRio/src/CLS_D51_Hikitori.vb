' Loads and saves slips stored as one header row in D51_HIK_HD and detail rows in D52_HIK_BD, with
' copies written to the DR51 and DR52 log tables. Read methods set the shared m_Joken conditions
' and build SQL with MakeSqlRead or MakeSqlRead_NewInp. They run it through m_Com01 and map the
' rows into gtypHikitoriHd and its Bd list through SetToStructHd and SetToStructBd. Write methods
' check the date window and can own a transaction; update and delete also lock and version-check
' the header before writing. Results are codes: 0 success, -255 failure, 15 no data, -100 changed
' elsewhere, -150 already deleted.
Imports System.Text
Imports System.Globalization

''' <summary>
''' One instance holds a single Com01 object and a single set of search conditions in m_Joken. Read
''' methods overwrite m_Joken as a side effect, so a later read on the same instance sees whatever
''' conditions the previous call left there unless the caller resets them.
''' </summary>
Public Class CLS_D51_Hikitori

    Private Const C_CLASS_NAME As String = "CLS_D51_Hikitori"
    ''' <summary>
    ''' Every query, statement, BeginTrans, Commit and RollBack in this class goes through this
    ''' object. A write method called with PI_CanCommit False issues its statements without starting
    ''' or ending a transaction, so a transaction the caller opened on this same object decides
    ''' whether they are committed or rolled back.
    ''' </summary>
    Private m_Com01 As Com01

    ''' <summary>
    ''' One detail line. The first block mirrors D52_HIK_BD columns; the rest is filled from joins
    ''' and calculations during reads. The insert and update statements for lines write only
    ''' HIK_MEI_SEQ, the three codes, SUR and INPMAN from it.
    ''' </summary>
    Public Structure gtypHikitoriBd
        ''' <summary>
        ''' SetToStructBd does not fill this, and Insert_D52_HIK_BD takes the slip number as a
        ''' separate argument, so it stays 0 in loaded lines without affecting any write.
        ''' </summary>
        Public HIK_DATA_NO As Integer
        ''' <summary>
        ''' Written as given by Insert_D52_HIK_BD; nothing in this class assigns it, so each Add
        ''' line of a slip needs a distinct value from the caller, and lines built from balances
        ''' start at 0.
        ''' </summary>
        Public HIK_MEI_SEQ As Integer
        Public HIN_CD As String
        Public KIKAKU As String
        Public SIRSK_CD As String
        Public SUR As Decimal
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Read from the line's stored counter. The lock and version check in this class use only
        ''' the header CNTER, and new lines are always inserted with 0.
        ''' </summary>
        Public CNTER As Integer
        ''' <summary>
        ''' Only lines set to Add are inserted by InsertOneDenpyo and UpdateOneDenpyo and counted
        ''' into LINE_CNT; Skip, Upd and Del lines are passed over by those loops.
        ''' </summary>
        Public KousinSiji As enmKouSiji

        '返却残数量など
        Public HenkZanSur As Decimal
        '他の引取伝票の数量 (それを減じる) 
        Public HikSumiSur As Decimal
        'データ取得(仕入先リレーション)
        Public M42_SIRSK_RM As String
        ''' <summary>
        ''' Filled through the Hin_ column aliases of both read queries. A missing item master gives
        ''' 0 or empty text through ISNULL in MakeSqlRead, while MakeSqlRead_NewInp drops such
        ''' shipments through its inner join.
        ''' </summary>
        Public Hin_HIN_NM As String
        Public Hin_TANI_JUR As Decimal
        Public Hin_MESSON_TNK_NUKI As Decimal
        Public Hin_MESSON_GEN_TNK_NUKI As Decimal
        Public Hin_ZAIKO_YOUHI As genmZaikoYouhi
        'データ取得(検収合計数)
        Public D54_SUR As Decimal
        '生日のデータが存在するかどうか
        Public Seibi_ExistFl As genmExistFl
        '当初時点の情報
        Public Seibi_SEIBI_TANKA1 As Decimal
        Public Seibi_SEIBI_TANKA2 As Decimal
        Public Seibi_SEIBI_TANKA3 As Decimal
        Public Seibi_SEIBI_TANKA4 As Decimal
        Public Seibi_SEIBI_TANKA5 As Decimal
        Public Seibi_SEIBI_GENTANKA1 As Decimal
        Public Seibi_SEIBI_GENTANKA2 As Decimal
        Public Seibi_SEIBI_GENTANKA3 As Decimal
        Public Seibi_SEIBI_GENTANKA4 As Decimal
        Public Seibi_SEIBI_GENTANKA5 As Decimal

        '==========================================================================
        ' 機能      :引取データ構造体初期設定
        ' 返り値    :なし
        '==========================================================================
        Public Sub Initialize()
            ' Every field gets a known value here because the fields of a new structure start as
            ' Nothing or zero, and later code calls Trim and compares these strings directly.
            HIK_DATA_NO = 0
            HIK_MEI_SEQ = 0
            HIN_CD = ""
            KIKAKU = ""
            SIRSK_CD = ""
            SUR = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' Same -1 default as the header counter; the line insert statement always stores 0 for
            ' a new line whatever this holds.
            CNTER = -1
            ' Skip keeps a freshly initialized line out of the insert loops until the caller marks
            ' it Add; the lines the load methods build from remaining balances rely on this
            ' default.
            KousinSiji = enmKouSiji.Skip
            HenkZanSur = 0
            HikSumiSur = 0
            M42_SIRSK_RM = ""
            Hin_HIN_NM = ""
            Hin_TANI_JUR = 0
            Hin_MESSON_TNK_NUKI = 0
            Hin_MESSON_GEN_TNK_NUKI = 0
            Hin_ZAIKO_YOUHI = genmZaikoYouhi.Need
            D54_SUR = 0
            ' SetToStructBd changes this to Exist only when the joined M71 item code is non-empty.
            Seibi_ExistFl = genmExistFl.NotExist
            Seibi_SEIBI_TANKA1 = 0
            Seibi_SEIBI_TANKA2 = 0
            Seibi_SEIBI_TANKA3 = 0
            Seibi_SEIBI_TANKA4 = 0
            Seibi_SEIBI_TANKA5 = 0
            Seibi_SEIBI_GENTANKA1 = 0
            Seibi_SEIBI_GENTANKA2 = 0
            Seibi_SEIBI_GENTANKA3 = 0
            Seibi_SEIBI_GENTANKA4 = 0
            Seibi_SEIBI_GENTANKA5 = 0
        End Sub
        Public Function Clone() As gtypHikitoriBd
            ' MemberwiseClone boxes this structure and copies every field; all fields here are
            ' value types or immutable strings, so the copy shares nothing changeable with its
            ' source.
            Return DirectCast(MemberwiseClone(), gtypHikitoriBd)
        End Function
    End Structure

    ''' <summary>
    ''' Slip header with its lines. Because Bd is a List, a plain assignment of this structure
    ''' copies only the list reference, so two copies edit the same lines until Clone or Initialize
    ''' gives one of them a new list.
    ''' </summary>
    Public Structure gtypHikitoriHd
        Public KAISYA_CD As String
        ''' <summary>
        ''' Together with KAISYA_CD this identifies the slip in every select, update, delete, lock
        ''' and log statement; InsertOneDenpyo overwrites it with the newly issued number.
        ''' </summary>
        Public HIK_DATA_NO As Integer
        ''' <summary>
        ''' Stored trimmed and left-padded to 9 characters by the header insert and update;
        ''' SetToStructHd trims the padding off again when reading.
        ''' </summary>
        Public HIK_NO As String
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public GENBA_CD As String
        Public HENK_KBN As String
        Public HIK_SYUBETU As genmHikSyubetu
        Public SOUKO_CD As String
        Public HIK_YOTEI_YMD As String
        Public KIBOU_TIME As String
        Public LEASE_END_YMD As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public TELNO As String
        Public GOTANTOU As String
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public HIK_TAN_CD As String
        Public UNCHIN_HIN_CD As String
        Public UNCHIN_HIN_NM1 As String
        Public UNCHIN_KIN As Decimal
        Public UNCHIN_GENKA As Decimal
        Public MEMO As String
        Public KENSYU_SUMI_FL As genmKensyuSumiFl
        Public DENHA_FL As Integer
        ''' <summary>
        ''' The read query does not select LINE_CNT, so loaded structures keep 0 here; the header
        ''' insert and update compute the stored value from the Add lines instead of using this
        ''' field.
        ''' </summary>
        Public LINE_CNT As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Loaded from the stored header; UpdateOneDenpyo and DeleteOneDenpyo hand it to
        ''' Lock_D51_HIK_HD, which rejects the write with -100 when the stored counter has moved on
        ''' since the read.
        ''' </summary>
        Public CNTER As Integer
        Public M32_TOKSK_NM1 As String
        Public M32_TOKSK_NM2 As String
        Public M32_CNTER As Integer
        Public M32_TAN_CD As String
        Public M33_GENBA_NM1 As String
        Public M33_GENBA_NM2 As String
        Public M37_HAIHEN_NM As String
        Public M50_SOUKO_RM As String
        ''' <summary>
        ''' The read methods append to this list, so it must be a real list before any load;
        ''' Initialize and SetToStructHd create one.
        ''' </summary>
        Public Bd As List(Of gtypHikitoriBd)

        Public KousinSiji As enmKouSiji
        ''' <summary>
        ''' Display names read from the joined customer, employee and office masters. SetToStructHd
        ''' fills them, but no insert or update statement writes them.
        ''' </summary>
        Public TOKSK_RM As String
        Public TAN_RM As String
        Public JIGYOU_RM As String
        Public HIK_TAN_RM As String
        Public INPMAN_RM As String

        '==========================================================================
        ' 機能      :引取データ構造体初期設定
        ' 返り値    :なし
        '==========================================================================
        Public Sub Initialize()
            KAISYA_CD = ""
            HIK_DATA_NO = 0
            HIK_NO = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            GENBA_CD = ""
            HENK_KBN = ""
            HIK_SYUBETU = genmHikSyubetu.All
            SOUKO_CD = ""
            HIK_YOTEI_YMD = ""
            KIBOU_TIME = ""
            LEASE_END_YMD = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            GOTANTOU = ""
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            HIK_TAN_CD = ""
            UNCHIN_HIN_CD = ""
            UNCHIN_HIN_NM1 = ""
            UNCHIN_KIN = 0
            UNCHIN_GENKA = 0
            MEMO = ""
            KENSYU_SUMI_FL = genmKensyuSumiFl.Mi
            DENHA_FL = 0
            LINE_CNT = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' UpdateOneDenpyo and DeleteOneDenpyo pass this to Lock_D51_HIK_HD, where -1 skips the
            ' version comparison, so a header that was never loaded from the database is locked
            ' without any version check.
            CNTER = -1
            M32_TOKSK_NM1 = ""
            M32_TOKSK_NM2 = ""
            ' Matches the ISNULL(M32.CNTER, -1) fallback used when the customer master has no row.
            M32_CNTER = -1
            M32_TAN_CD = ""
            M33_GENBA_NM1 = ""
            M33_GENBA_NM2 = ""
            M37_HAIHEN_NM = ""
            M50_SOUKO_RM = ""

            '引取明細データ
            Bd = New List(Of gtypHikitoriBd)
            ' Bd has just been given a brand-new list rather than having its old list cleared, so
            ' a copy of this structure that still points at the previous list keeps its lines;
            ' GetDenpyoLst depends on this when it reuses one header variable for several slips.
            Bd.Clear()

            KousinSiji = enmKouSiji.Skip
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            HIK_TAN_RM = ""
            INPMAN_RM = ""
        End Sub
        Public Function Clone() As gtypHikitoriHd
            ' Clone copies the fields, then builds two fresh lists of cloned lines: one replaces
            ' this instance's Bd and the other goes to the copy, so afterwards neither shares a
            ' list with the other or with the old list. Bd must not be Nothing, since Bd.Count is
            ' read; call Initialize first.
            Dim dataStruct As gtypHikitoriHd = DirectCast(MemberwiseClone(), gtypHikitoriHd)
            Dim lst1 As New List(Of gtypHikitoriBd)
            Dim lst2 As New List(Of gtypHikitoriBd)
            For ii As Integer = 0 To Bd.Count - 1
                lst1.Add(Bd(ii).Clone())
                lst2.Add(Bd(ii).Clone())
            Next
            Bd = lst1
            dataStruct.Bd = lst2

            Return dataStruct
        End Function
    End Structure

    ''' <summary>
    ''' Filter set read by both SQL builders. Empty strings, zero numbers and the All enum values
    ''' mean no condition; MakeSqlRead_NewInp reads only HenkKbn, HikSyubetu, TokskCd, GenbaCd and
    ''' the HikYoteiYmd pair, and treats an empty GenbaCd differently.
    ''' </summary>
    Public Structure gtypSearch
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        Public HikNo_Fr As String
        Public HikNo_To As String
        Public TokskCd As String
        Public GenbaCd As String
        Public HenkKbn As String
        Public HikSyubetu As genmHikSyubetu
        Public TanCd As String
        Public HikYoteiYmd_Fr As String
        Public HikYoteiYmd_To As String
        Public EndYmd_Fr As String
        Public EndYmd_To As String
        Public Inpman As String
        Public KensyuSumiFl As genmFindKensyuSumiFl
        ''' <summary>
        ''' When non-empty it replaces the default ordering and is placed after ORDER BY exactly as
        ''' given, so it must be valid ORDER BY text using the query's table aliases; GetDenpyoLst
        ''' still needs rows of one slip to stay adjacent.
        ''' </summary>
        Public OrderBy As String

        '==========================================================================
        ' 機能      :構造体初期設定
        ' 返り値    :なし
        '==========================================================================
        Public Sub Initialize()
            ' Zero for either slip-number bound leaves that side open in MakeSqlRead and in its
            ' inspection subquery.
            DataNo_Fr = 0
            DataNo_To = 0
            HikNo_Fr = ""
            HikNo_To = ""
            TokskCd = ""
            GenbaCd = ""
            HenkKbn = ""
            HikSyubetu = genmHikSyubetu.All
            TanCd = ""
            HikYoteiYmd_Fr = ""
            HikYoteiYmd_To = ""
            EndYmd_Fr = ""
            EndYmd_To = ""
            Inpman = ""
            KensyuSumiFl = genmFindKensyuSumiFl.All
            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Per-line instruction for the write methods, from Del -1 to Upd 2. Only Add causes a write in
    ''' this class, and Skip is the Initialize default.
    ''' </summary>
    Public Enum enmKouSiji
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

    '### 抽出条件指示
    Public m_Joken As gtypSearch

    '==========================================================================
    ' 機能      :コンストラクタ
    ' 返り値    :なし
    ' 機能説明  :このクラスの初期化を行う
    ' 備考      :
    '==========================================================================
    Public Sub New(ByRef PI_Com01 As Com01)

        ' Fails fast with an exception, since every later method calls m_Com01 without checking
        ' it.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_D51_Hikitori初期化エラー  PI_Com01がNothingです")
        End If

        '初期処理
        m_Com01 = PI_Com01
        ' Resets the conditions so a first GetOneDenpyo or GetDenpyoLst call without caller setup
        ' filters only by the company code.
        m_Joken.Initialize()

    End Sub

    '==========================================================================
    ' 機能      :引取データ1件得る
    ' 返り値    :0=成功、-255=失敗、15=対象データなし
    ' 機能説明  :なし
    ' 備考      :
    '==========================================================================
    Public Function GetOneDenpyo(ByRef PO_Struct As gtypHikitoriHd, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Reads with the conditions the caller placed in m_Joken, fills PO_Struct from the first
        ' row's header, then adds a line for each returned row. The result starts at -255 and only
        ' the final assignment sets 0, so every Exit Try or jump out returns failure unless the
        ' no-data branch set 15.
        Dim lngAnsKek As Integer = -255
        Dim intSqlKek As Com01Def.Com01Err   'SQL実行結果ｺｰﾄﾞ
        Dim strSQL As String
        Dim dsTable As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            'SQL文の設定
            strSQL = MakeSqlRead(PI_GetHdOnly)

            'データセットの設定
            dsTable = New DataSet
            '伝票が複数存在してもこの関数では先頭1件のみを取得します。
            intSqlKek = m_Com01.ExecuteAdapter(strSQL, dsTable, "")
            ' Inv is mapped to 15 with an empty PO_ErrMsg and any other non-Ok code to -255 with a
            ' message, so callers can tell no data apart from a failed read.
            If Not (intSqlKek = Com01Def.Com01Err.Ok) Then
                If intSqlKek = Com01Def.Com01Err.Inv Then
                    '対象のデータがない場合はBreakする。
                    lngAnsKek = 15
                    Exit Try
                Else
                    PO_ErrMsg = "引取データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            Dim dataTable1 As DataTable
            dataTable1 = dsTable.Tables(0)
            ' SetToStructHd starts with Initialize, so PO_Struct loses any earlier lines and gets
            ' a fresh Bd list before lines are added. Rows(0) expects an Ok result to carry a row;
            ' with none the access throws and the Catch returns -255.
            SetToStructHd(dataTable1.Rows(0), PO_Struct)

            ' In header-only mode the SQL has no detail columns, so SetToStructBd would throw on
            ' them; the lines are skipped and Bd stays empty.
            If PI_GetHdOnly = False Then
                For ii As Integer = 0 To dataTable1.Rows.Count - 1
                    ' Every returned row becomes a line of PO_Struct whatever HIK_DATA_NO it
                    ' carries, so m_Joken must select one slip for the lines to belong to the
                    ' header read above.
                    If SetToStructBd(dataTable1.Rows(ii), PO_Struct, PO_ErrMsg) <> 0 Then
                        ' The jump leaves the Try block, so Finally still disposes the DataSet,
                        ' and the return keeps -255 with the message that SetToStructBd set.
                        GoTo exit_try
                    End If
                Next
            End If

            dataTable1 = Nothing

            '正常終了
            lngAnsKek = 0

        Catch ex As Exception
            ' A StackTrace created inside the Catch has this method as frame 0, so the message
            ' ends with this class and method name after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Errors from Dispose are swallowed so cleanup cannot replace the code and message
            ' already decided.
            Try
                'データセット開放
                If dsTable IsNot Nothing Then
                    dsTable.Dispose()
                    dsTable = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

exit_try:
        '戻り値の設定
        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      :引取データリストを得る
    ' 返り値    :0=成功、-255=失敗、15=対象データなし
    ' 機能説明  :なし
    ' 備考      :
    '==========================================================================
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypHikitoriHd), _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Reads every slip matching m_Joken and returns one header per HIK_DATA_NO in PO_DataList,
        ' each with its lines unless PI_GetHdOnly is set. Slips added before a mid-way mapping
        ' failure stay in the list while the result is -255.
        Dim lngAnsKek As Integer = -255
        Dim intSqlKek As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsTable As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            'List<gtypHikitoriHd>の存在チェック
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "引取データを設定するリストがNothingです"
                Exit Try
            End If
            ' Clearing first means the list holds only this call's slips, and is left empty when
            ' the query returns no data or fails.
            PO_DataList.Clear()

            'SQL文の設定
            strSQL = MakeSqlRead(PI_GetHdOnly)

            'データセットの設定
            dsTable = New DataSet
            intSqlKek = m_Com01.ExecuteAdapter(strSQL, dsTable, "")
            If intSqlKek <> Com01Def.Com01Err.Ok Then
                If intSqlKek = Com01Def.Com01Err.Inv Then
                    '対象のデータがない場合はBreakする。
                    lngAnsKek = 15
                    Exit Try
                Else
                    PO_ErrMsg = "引取データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            '### 結果セット作成
            Dim dataTable1 As DataTable
            dataTable1 = dsTable.Tables(0)

            '引取データ読込
            Dim objHd As New CLS_D51_Hikitori.gtypHikitoriHd
            ' The first row seeds the current header; the loop below closes it off whenever
            ' HIK_DATA_NO changes.
            SetToStructHd(dataTable1.Rows(0), objHd)

            ' Rows must arrive grouped by HIK_DATA_NO, which the default ORDER BY ensures.
            ' Example: data numbers 5, 5, 7 give header 5 with lines from rows 0 and 1; row 2
            ' differs, so header 5 is added to the list and objHd restarts as 7 with row 2's line,
            ' and the statement after the loop adds 7. A custom OrderBy that interleaves slips
            ' splits one slip into several entries.
            For iRow As Integer = 0 To dataTable1.Rows.Count - 1
                With dataTable1.Rows(iRow)
                    If CInt(.Item("HIK_DATA_NO")) <> objHd.HIK_DATA_NO Then
                        '明細が０件の場合は、この時点でヘッダー情報のみコピーしておく
                        PO_DataList.Add(objHd)
                        SetToStructHd(dataTable1.Rows(iRow), objHd)
                    End If
                End With
                If PI_GetHdOnly = False Then
                    If SetToStructBd(dataTable1.Rows(iRow), objHd, PO_ErrMsg) <> 0 Then
                        GoTo exit_try
                    End If
                End If
            Next
            '最後の伝票
            PO_DataList.Add(objHd)
            dataTable1 = Nothing

            '正常終了
            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                'データセット開放
                If dsTable IsNot Nothing Then
                    dsTable.Dispose()
                    dsTable = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

exit_try:
        '戻り値の設定
        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : 追加時の引取データロード処理（返却残を作成して読み込む）
    '             データの検索条件として m_Joken を使用します
    ' 返り値    :0=成功、-255=失敗、15=対象データなし
    ' 機能説明  :なし
    ' 備考      :
    '==========================================================================
    Public Function GetOneDenpyo_NewInp( _
                                        ByVal PI_TokskCd As String, _
                                        ByVal PI_GenbaCd As String, _
                                        ByVal PI_HikSyubetu As genmHikSyubetu, _
                                        ByVal PI_HikYoteiYmd_To As String, _
                                        ByRef PO_Struct As gtypHikitoriHd, _
                                        ByRef PO_ErrMsg As String) As Integer

        ' Builds candidate lines for a new slip from shipment balances. It overwrites m_Joken with
        ' the given customer, site, kind and upper date, which later reads on this instance then
        ' see. Only TOKSK_CD, GENBA_CD and HIK_SYUBETU of the header are set; PO_Struct is not
        ' initialized here, so it must already have a Bd list, and lines are appended to whatever
        ' it already holds.
        Dim lngAnsKek As Integer = -255
        Dim intSqlKek As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsTable As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            'データ取得条件設定
            With Me.m_Joken
                ' Initialize clears HenkKbn and the from-date, which MakeSqlRead_NewInp would
                ' otherwise apply, so only the four given values filter the balance query.
                .Initialize()
                .TokskCd = PI_TokskCd
                .GenbaCd = PI_GenbaCd
                .HikSyubetu = PI_HikSyubetu
                .HikYoteiYmd_To = PI_HikYoteiYmd_To
            End With

            'SQL文の設定
            strSQL = MakeSqlRead_NewInp()

            'データセットの設定
            dsTable = New DataSet
            intSqlKek = m_Com01.ExecuteAdapter(strSQL, dsTable, "")
            If intSqlKek <> Com01Def.Com01Err.Ok Then
                If intSqlKek = Com01Def.Com01Err.Inv Then
                    '対象のデータがない場合はBreakする。
                    lngAnsKek = 15
                    Exit Try
                Else
                    PO_ErrMsg = "引取データ(新規入力用)の読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            '### 結果セット作成
            Dim dataTable1 As DataTable
            dataTable1 = dsTable.Tables(0)

            '引取データ読込
            ' --Hd
            PO_Struct.TOKSK_CD = PI_TokskCd
            PO_Struct.GENBA_CD = PI_GenbaCd
            PO_Struct.HIK_SYUBETU = PI_HikSyubetu

            ' --Bd
            For iRow As Integer = 0 To dataTable1.Rows.Count - 1
                With dataTable1.Rows(iRow)
                    ' Each result row is one item, KIKAKU and supplier group with a positive
                    ' balance, already ordered by those three codes. SUR starts at 0 for the
                    ' caller to fill, and HikSumiSur carries the quantity already on unconfirmed
                    ' slips for the same group.
                    Dim ObjBd As New gtypHikitoriBd
                    ObjBd.Initialize()
                    ObjBd.HIN_CD = CStr(.Item("HIN_CD")).Trim
                    ObjBd.KIKAKU = CStr(.Item("KIKAKU")).Trim
                    ObjBd.SIRSK_CD = CStr(.Item("SIRSK_CD")).Trim
                    ' The balance is total shipped minus total returned for the group; for example
                    ' shipped 10 and returned 3 gives 7. The query's HAVING clause keeps only
                    ' groups where this is above 0.
                    ObjBd.HenkZanSur = CDec(.Item("SYUKKA_SUR")) - CDec(.Item("HEN_SUMI_SUR"))

                    '参考表示用
                    '既引取り数量：更新データのみ有効
                    ObjBd.HikSumiSur = CDec(.Item("HikSumiSur"))
                    '引取数量
                    ObjBd.SUR = 0

                    ' -- M42_仕入先リレーション
                    ObjBd.M42_SIRSK_RM = CStr(.Item("M42_SIRSK_RM")).Trim

                    ' -- M52_品名マスター
                    ObjBd.Hin_HIN_NM = CStr(.Item("Hin_HIN_NM")).Trim
                    ObjBd.Hin_TANI_JUR = CDec(.Item("Hin_TANI_JUR"))
                    ObjBd.Hin_MESSON_TNK_NUKI = CDec(.Item("Hin_MESSON_TNK_NUKI"))
                    ObjBd.Hin_MESSON_GEN_TNK_NUKI = CDec(.Item("Hin_MESSON_GEN_TNK_NUKI"))
                    ObjBd.Hin_ZAIKO_YOUHI = CInt(.Item("Hin_ZAIKO_YOUHI"))

                    ' -- 明細追加
                    PO_Struct.Bd.Add(ObjBd)
                End With
            Next

            dataTable1 = Nothing

            '正常終了
            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                'データセット開放
                If dsTable IsNot Nothing Then
                    dsTable.Dispose()
                    dsTable = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        '戻り値の設定
        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : 修正時の引取データロード処理
    ' 返り値    :0=成功、-255=失敗、15=対象データなし
    ' 備考      :返却残は更新時補正
    '==========================================================================
    Public Function GetOneDenpyo_UpDateInp(ByVal PI_DataNo As Integer, _
                                           ByVal PI_HikYoteiYmd As String, _
                                           ByRef PO_Struct As gtypHikitoriHd, _
                                           ByRef PO_ErrMsg As String) As Integer

        ' Loads an existing slip for editing with two queries into one DataSet: table Hik holds
        ' the slip and its lines from MakeSqlRead, table Zan the current balances from
        ' MakeSqlRead_NewInp. Balances are merged into the matching lines, and groups with a
        ' balance but no line are appended as new Skip lines with SUR 0. m_Joken is left holding
        ' the balance conditions.
        Dim lngAnsKek As Integer = -255
        Dim intSqlKek As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsTable As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            '実データの取得
            '１件取得
            With m_Joken
                .Initialize()
                ' Equal bounds select the single slip PI_DataNo; a value of 0 would leave both
                ' bounds open and read every slip of the company.
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With
            strSQL = ""
            strSQL = MakeSqlRead(False)

            'データセットの設定
            dsTable = New DataSet
            ' Naming the table lets the second query fill another table in the same DataSet
            ' without overwriting this one.
            intSqlKek = m_Com01.ExecuteAdapter(strSQL, dsTable, "Hik")
            If Not (intSqlKek = Com01Def.Com01Err.Ok) Then
                If intSqlKek = Com01Def.Com01Err.Inv Then
                    '対象のデータがない場合はBreakする。
                    lngAnsKek = 15
                    Exit Try
                Else
                    PO_ErrMsg = "引取データ(修正入力用 引取)の読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            'SQL文の設定（返却残）
            '新規入力用条件で設定し直す
            With Me.m_Joken
                .Initialize()
                ' The balance search reuses the stored slip's customer, site and kind, taken from
                ' the raw first row before anything is mapped into PO_Struct.
                .TokskCd = CStr(dsTable.Tables("Hik").Rows(0).Item("TOKSK_CD")).Trim()
                .GenbaCd = CStr(dsTable.Tables("Hik").Rows(0).Item("GENBA_CD")).Trim()
                .HikSyubetu = CInt(dsTable.Tables("Hik").Rows(0).Item("HIK_SYUBETU"))
                ' A blank PI_HikYoteiYmd falls back to the slip's stored date, so shipments dated
                ' up to the date the slip already carries are counted; a given date lets the
                ' caller see balances as of a changed date.
                If Trim(PI_HikYoteiYmd) = "" Then
                    .HikYoteiYmd_To = CStr(dsTable.Tables("Hik").Rows(0).Item("HIK_YOTEI_YMD")).Trim()
                Else
                    .HikYoteiYmd_To = PI_HikYoteiYmd
                End If
            End With
            strSQL = ""
            strSQL = MakeSqlRead_NewInp()

            ' Only results that compare below Ok stop the load here, unlike the first query, which
            ' also maps Inv to 15; any other result continues to the row-count check on Zan.
            intSqlKek = m_Com01.ExecuteAdapter(strSQL, dsTable, "Zan")
            If intSqlKek < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "引取データ(修正入力用 返却残)の読み込みに失敗しました。"
                Exit Try
            End If

            '引取データ読込
            Dim dataTable1 As DataTable
            ' Header and lines are mapped before the merge so the merge can search the lines
            ' already placed in PO_Struct.Bd.
            dataTable1 = dsTable.Tables("Hik")

            'Hd
            SetToStructHd(dataTable1.Rows(0), PO_Struct)

            'Bd
            For ii As Integer = 0 To dataTable1.Rows.Count - 1
                ' A mapping failure jumps out with -255 and leaves PO_Struct partly filled.
                If SetToStructBd(dataTable1.Rows(ii), PO_Struct, PO_ErrMsg) <> 0 Then
                    GoTo exit_try
                End If
            Next
            dataTable1 = Nothing

            '返却残
            If dsTable.Tables("Zan").Rows.Count > 0 Then
                Dim dtb As DataTable = dsTable.Tables("Zan")
                ' Each balance row is matched to an existing line by HIN_CD, KIKAKU and SIRSK_CD,
                ' stopping at the first match. Lines with no balance row keep HenkZanSur 0 from
                ' Initialize.
                For ii As Integer = 0 To dtb.Rows.Count - 1
                    Dim dr As DataRow = dtb.Rows(ii)

                    Dim blFind As Boolean = False
                    Dim ObjBd As New gtypHikitoriBd
                    Dim intPos As Integer = 0
                    For iii As Integer = 0 To PO_Struct.Bd.Count - 1
                        If PO_Struct.Bd(iii).HIN_CD = CStr(dr("HIN_CD")).Trim() AndAlso _
                                PO_Struct.Bd(iii).KIKAKU = CStr(dr("KIKAKU")).Trim() AndAlso _
                                PO_Struct.Bd(iii).SIRSK_CD = CStr(dr("SIRSK_CD")).Trim() Then
                            ObjBd = PO_Struct.Bd(iii)
                            intPos = iii
                            blFind = True
                            Exit For
                        End If
                    Next
                    If blFind = True Then
                        ' Example: a line for an item whose balance row shows shipped 12 and
                        ' returned 5 gets HenkZanSur 7, while its SUR from the slip stays
                        ' unchanged.
                        ObjBd.HenkZanSur = CDec(dr("SYUKKA_SUR")) - CDec(dr("HEN_SUMI_SUR"))
                        ' Reading an element of a List of structures returns a copy, so the
                        ' updated copy is written back at the same index; without this the list
                        ' would keep the old balance.
                        PO_Struct.Bd(intPos) = ObjBd
                    Else
                        '明細追加
                        ObjBd.Initialize()
                        ' A group with a balance but no line on this slip becomes a new line;
                        ' Initialize has left it Skip with HIK_MEI_SEQ 0, so it is not written
                        ' unless the caller marks it Add and numbers it.
                        ObjBd.HIN_CD = CStr(dr("HIN_CD")).Trim()
                        ObjBd.KIKAKU = CStr(dr("KIKAKU")).Trim()
                        ObjBd.SIRSK_CD = CStr(dr("SIRSK_CD")).Trim()
                        ObjBd.HenkZanSur = CDec(dr("SYUKKA_SUR")) - CDec(dr("HEN_SUMI_SUR"))

                        ' HenkZanSur(今回引取可能数)
                        '参考表示用
                        '既引取り数量：更新データのみ有効
                        ObjBd.HikSumiSur = CDec(dr("HikSumiSur"))
                        '引取数量
                        ObjBd.SUR = 0

                        ' -- M42_仕入先リレーション
                        ObjBd.M42_SIRSK_RM = CStr(dr("M42_SIRSK_RM")).Trim

                        ' -- M52_品名マスター
                        ObjBd.Hin_HIN_NM = CStr(dr("Hin_HIN_NM")).Trim
                        ObjBd.Hin_TANI_JUR = CDec(dr("Hin_TANI_JUR"))
                        ObjBd.Hin_MESSON_TNK_NUKI = CDec(dr("Hin_MESSON_TNK_NUKI"))
                        ObjBd.Hin_MESSON_GEN_TNK_NUKI = CDec(dr("Hin_MESSON_GEN_TNK_NUKI"))
                        ObjBd.Hin_ZAIKO_YOUHI = CInt(dr("Hin_ZAIKO_YOUHI"))

                        PO_Struct.Bd.Add(ObjBd)
                    End If
                Next
                dtb = Nothing
            End If

            '正常終了
            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                'データセット開放
                If dsTable IsNot Nothing Then
                    dsTable.Dispose()
                    dsTable = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

exit_try:
        '戻り値の設定
        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : 検収済データの修正時の引取データロード処理
    ' 返り値    :0=成功、-255=失敗、15=対象データなし
    ' 備考      :返却残は更新時補正
    '==========================================================================
    Public Function GetOneDenpyo_KensyuInp(ByVal PI_DataNo As Integer, ByVal PI_HenkYmd As String, _
                                           ByRef PO_Struct As gtypHikitoriHd, _
                                           ByRef PO_ErrMsg As String) As Integer

        ' Same two-query load as GetOneDenpyo_UpDateInp, with three differences: the balance
        ' search also filters by the slip's HENK_KBN, it always uses PI_HenkYmd as its upper date,
        ' and balance rows only update lines that already exist.
        Dim lngAnsKek As Integer = -255
        Dim intSqlKek As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsTable As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '実データの取得
            '１件取得
            With m_Joken
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With
            strSQL = ""
            strSQL = MakeSqlRead(False)

            'データセットの設定
            dsTable = New DataSet
            intSqlKek = m_Com01.ExecuteAdapter(strSQL, dsTable, "Hik")
            If Not (intSqlKek = Com01Def.Com01Err.Ok) Then
                If intSqlKek = Com01Def.Com01Err.Inv Then
                    '対象のデータがない場合はBreakする。
                    lngAnsKek = 15
                    Exit Try
                Else
                    PO_ErrMsg = "引取データ(修正入力用 引取)の読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            'SQL文の設定（返却残）
            '検収済データなので条件はContorolできる。
            With m_Joken
                .Initialize()
                ' The conditions come from the raw first Hik row, as in the editing load, so they
                ' describe the stored slip rather than any unsaved changes in PO_Struct.
                .TokskCd = CStr(dsTable.Tables("Hik").Rows(0).Item("TOKSK_CD")).Trim()
                .GenbaCd = CStr(dsTable.Tables("Hik").Rows(0).Item("GENBA_CD")).Trim()
                '2014.12.16 add START
                .HenkKbn = CStr(dsTable.Tables("Hik").Rows(0).Item("HENK_KBN")).Trim()
                '2014.12.16 add END
                .HikSyubetu = CInt(dsTable.Tables("Hik").Rows(0).Item("HIK_SYUBETU"))
                ' PI_HenkYmd is used even when blank, and a blank value adds no upper date
                ' condition, so every shipment date then counts toward the balances.
                .HikYoteiYmd_To = PI_HenkYmd
            End With
            strSQL = ""
            strSQL = MakeSqlRead_NewInp()

            ' Fills a separate Zan table in the same DataSet, leaving the Hik rows intact for
            ' mapping.
            intSqlKek = m_Com01.ExecuteAdapter(strSQL, dsTable, "Zan")
            If intSqlKek < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "引取データ(検収入力 引取No指定)の読み込みに失敗しました。"
                Exit Try
            End If

            '引取データ読込
            Dim dataTable1 As DataTable
            dataTable1 = dsTable.Tables("Hik")

            ' Hd
            SetToStructHd(dataTable1.Rows(0), PO_Struct)

            ' Bd
            For ii As Integer = 0 To dataTable1.Rows.Count - 1
                If SetToStructBd(dataTable1.Rows(ii), PO_Struct, PO_ErrMsg) <> 0 Then
                    GoTo exit_try
                End If
            Next
            dataTable1 = Nothing

            '返却残
            If dsTable.Tables("Zan").Rows.Count > 0 Then
                Dim dtb As DataTable = dsTable.Tables("Zan")
                For ii As Integer = 0 To dtb.Rows.Count - 1
                    Dim dr As DataRow = dtb.Rows(ii)

                    Dim blFind As Boolean = False
                    Dim ObjBd As New gtypHikitoriBd
                    Dim intPos As Integer = 0
                    For iii As Integer = 0 To PO_Struct.Bd.Count - 1
                        If PO_Struct.Bd(iii).HIN_CD = CStr(dr("HIN_CD")).Trim() AndAlso _
                                PO_Struct.Bd(iii).KIKAKU = CStr(dr("KIKAKU")).Trim() AndAlso _
                                PO_Struct.Bd(iii).SIRSK_CD = CStr(dr("SIRSK_CD")).Trim() Then
                            ObjBd = PO_Struct.Bd(iii)
                            intPos = iii
                            blFind = True
                            Exit For
                        End If
                    Next
                    ' Balance rows without a matching line are ignored here, so PO_Struct.Bd ends
                    ' with exactly the lines the slip already stored.
                    If blFind = True Then
                        ObjBd.HenkZanSur = CDec(dr("SYUKKA_SUR")) - CDec(dr("HEN_SUMI_SUR"))
                        PO_Struct.Bd(intPos) = ObjBd
                    End If
                Next
                dtb = Nothing
            End If

            '正常終了
            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                'データセット開放
                If dsTable IsNot Nothing Then
                    dsTable.Dispose()
                    dsTable = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

exit_try:
        '戻り値の設定
        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      :SELECT文作成関数
    ' 返り値    :SELECT文
    ' 機能説明  :なし
    ' 備考      : 　　
    '==========================================================================
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) As String

        ' Builds the slip read query in two passes on one StringBuilder: first the WHERE
        ' conditions from m_Joken into strSQL_Joken, then SELECT, FROM and joins, followed by the
        ' saved conditions and the ORDER BY. PI_GetHdOnly drops the detail columns and all detail
        ' joins, giving one row per header instead of one per line.
        Dim sbSqlstr As New StringBuilder()

        sbSqlstr.Length = 0

        'ＳＱＬ文(条件部)作成
        Dim strSQL_Joken As String
        With m_Joken
            ' Every condition ends with AND because the company condition is always appended last
            ' without one. Example: DataNo_Fr and DataNo_To both 120 give HIK_DATA_NO >= 120 AND
            ' HIK_DATA_NO <= 120 AND KAISYA_CD equal to the current company.
            If .DataNo_Fr <> 0 Then
                sbSqlstr.AppendLine(" D51.HIK_DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                sbSqlstr.AppendLine(" D51.HIK_DATA_NO <= " & .DataNo_To & " AND ")
            End If
            If .HikNo_Fr <> "" Then
                ' HIK_NO is stored trimmed and left-padded with spaces to 9 characters, so the
                ' bounds are padded the same way to compare in numeric order: 12 becomes seven
                ' spaces then 12, which sorts before 100 with six spaces, whereas unpadded 12
                ' sorts after 100.
                sbSqlstr.AppendLine(" D51.HIK_NO >= '" + EscapeSql(.HikNo_Fr.Trim().PadLeft(9)) + "' AND ")
            End If
            If .HikNo_To <> "" Then
                sbSqlstr.AppendLine(" D51.HIK_NO <= '" + EscapeSql(.HikNo_To.Trim().PadLeft(9)) + "' AND ")
            End If
            If .HenkKbn <> "" Then
                sbSqlstr.AppendLine(" D51.HENK_KBN = '" & EscapeSql(.HenkKbn) & "' AND ")
            End If
            ' The enum is concatenated as its integer value; All adds no condition.
            If .HikSyubetu <> genmHikSyubetu.All Then
                sbSqlstr.AppendLine(" D51.HIK_SYUBETU = " & .HikSyubetu & " AND ")
            End If
            If .TokskCd <> "" Then
                sbSqlstr.AppendLine(" D51.TOKSK_CD = '" & EscapeSql(.TokskCd) & "' AND ")
            End If
            If .GenbaCd <> "" Then
                sbSqlstr.AppendLine(" D51.GENBA_CD = '" & EscapeSql(.GenbaCd) & "' AND ")
            End If
            If .TanCd <> "" Then
                sbSqlstr.AppendLine(" D51.TAN_CD = '" & EscapeSql(.TanCd) & "' AND ")
            End If
            If .HikYoteiYmd_Fr <> "" Then
                sbSqlstr.AppendLine(" D51.HIK_YOTEI_YMD >= '" & EscapeSql(.HikYoteiYmd_Fr) & "' AND ")
            End If
            If .HikYoteiYmd_To <> "" Then
                sbSqlstr.AppendLine(" D51.HIK_YOTEI_YMD <= '" & EscapeSql(.HikYoteiYmd_To) & "' AND ")
            End If
            If .EndYmd_Fr <> "" Then
                sbSqlstr.AppendLine(" D51.LEASE_END_YMD >= '" & EscapeSql(.EndYmd_Fr) & "' AND ")
            End If
            If .EndYmd_To <> "" Then
                sbSqlstr.AppendLine(" D51.LEASE_END_YMD <= '" & EscapeSql(.EndYmd_To) & "' AND ")
            End If
            If .Inpman <> "" Then
                sbSqlstr.AppendLine(" D51.INPMAN = '" & EscapeSql(.Inpman) & "' AND ")
            End If
            If .KensyuSumiFl <> genmFindKensyuSumiFl.All Then
                sbSqlstr.AppendLine(" D51.KENSYU_SUMI_FL = " & .KensyuSumiFl & " AND ")
            End If
            '常に自会社の引取データを取得する
            sbSqlstr.AppendLine(" D51.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The conditions are saved before the builder is reset and reused for the SELECT part.
            strSQL_Joken = sbSqlstr.ToString()
        End With

        'ＳＱＬ文(抽出部)作成
        sbSqlstr.Length = 0

        ' Header columns keep their own names as result column names, which is what SetToStructHd
        ' reads them by.
        sbSqlstr.AppendLine("SELECT ")
        sbSqlstr.AppendLine(" D51.KAISYA_CD, ")
        sbSqlstr.AppendLine(" D51.HIK_DATA_NO, ")
        sbSqlstr.AppendLine(" D51.HIK_NO, ")
        sbSqlstr.AppendLine(" D51.TOKSK_CD, ")
        sbSqlstr.AppendLine(" D51.TOKSK_NM1, ")
        sbSqlstr.AppendLine(" D51.TOKSK_NM2, ")
        sbSqlstr.AppendLine(" D51.GENBA_CD, ")
        sbSqlstr.AppendLine(" D51.HENK_KBN, ")
        sbSqlstr.AppendLine(" D51.HIK_SYUBETU, ")
        sbSqlstr.AppendLine(" D51.SOUKO_CD, ")
        sbSqlstr.AppendLine(" D51.HIK_YOTEI_YMD, ")
        sbSqlstr.AppendLine(" D51.KIBOU_TIME, ")
        sbSqlstr.AppendLine(" D51.LEASE_END_YMD, ")
        sbSqlstr.AppendLine(" D51.POST_NO, ")
        sbSqlstr.AppendLine(" D51.ADR1, ")
        sbSqlstr.AppendLine(" D51.ADR2, ")
        sbSqlstr.AppendLine(" D51.GOTANTOU, ")
        sbSqlstr.AppendLine(" D51.TELNO, ")
        sbSqlstr.AppendLine(" D51.TAN_CD, ")
        sbSqlstr.AppendLine(" D51.BUKA_CD, ")
        sbSqlstr.AppendLine(" D51.JIGYOU_CD, ")
        sbSqlstr.AppendLine(" D51.HIK_TAN_CD, ")
        sbSqlstr.AppendLine(" D51.UNCHIN_HIN_CD, ")
        sbSqlstr.AppendLine(" D51.UNCHIN_HIN_NM1, ")
        sbSqlstr.AppendLine(" D51.UNCHIN_KIN, ")
        sbSqlstr.AppendLine(" D51.UNCHIN_GENKA, ")
        sbSqlstr.AppendLine(" D51.MEMO, ")
        sbSqlstr.AppendLine(" D51.KENSYU_SUMI_FL, ")
        sbSqlstr.AppendLine(" D51.DENHA_FL, ")
        sbSqlstr.AppendLine(" D51.TRK_YMD, ")
        sbSqlstr.AppendLine(" D51.MNT_YMD, ")
        sbSqlstr.AppendLine(" D51.CHG_YMD, ")
        sbSqlstr.AppendLine(" D51.INPMAN, ")
        sbSqlstr.AppendLine(" D51.CNTER, ")
        '<明細>
        If PI_GetHdOnly = False Then
            ' Detail columns whose names clash with header columns get Bd_ aliases, so
            ' SetToStructHd and SetToStructBd can both read from the same joined row.
            sbSqlstr.AppendLine(" D52.HIK_MEI_SEQ, ")
            sbSqlstr.AppendLine(" D52.HIN_CD, ")
            sbSqlstr.AppendLine(" D52.KIKAKU, ")
            sbSqlstr.AppendLine(" D52.SIRSK_CD, ")
            sbSqlstr.AppendLine(" D52.GENBA_CD, ")
            sbSqlstr.AppendLine(" D52.SUR, ")
            sbSqlstr.AppendLine(" D52.TRK_YMD AS Bd_TRK_YMD, ")
            sbSqlstr.AppendLine(" D52.MNT_YMD AS Bd_MNT_YMD, ")
            sbSqlstr.AppendLine(" D52.CHG_YMD AS Bd_CHG_YMD, ")
            sbSqlstr.AppendLine(" D52.INPMAN AS Bd_INPMAN, ")
            ' HikSumiSur comes from the HIK subquery, which sums SUR over unconfirmed slips with
            ' the same customer, site, item, KIKAKU and supplier, and this line's own SUR is then
            ' subtracted. Example: this line holds 3 and another unconfirmed slip holds 2 for the
            ' same group, so the sum is 5 and HikSumiSur is 2.
            sbSqlstr.AppendLine(" D52.CNTER AS Bd_CNTER, ")
            '既引取数量を求める　明細指示数量 - 引取り予定数 
            '修正の時参考項目として表示する
            sbSqlstr.AppendLine(" (ISNULL(HIK.HikSumiSur, 0) - D52.SUR) AS HikSumiSur, ")
            ' 検収合計数
            sbSqlstr.AppendLine(" ISNULL(D54.SUR, 0) AS D54_SUR, ")
            ' ISNULL turns values from missing master rows into empty text or 0, so
            ' SetToStructBd's CStr and CDec conversions do not meet DBNull from these joins.
            sbSqlstr.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS M42_SIRSK_RM, ")
            ' 品名
            sbSqlstr.AppendLine(" ISNULL(M52.HIN_NM, '') AS Hin_HIN_NM, ")
            sbSqlstr.AppendLine(" ISNULL(M52.TANI_JUR, 0) AS Hin_TANI_JUR, ")
            sbSqlstr.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS Hin_MESSON_TNK_NUKI, ")
            sbSqlstr.AppendLine(" ISNULL(M52.MESSON_GEN_TNK_NUKI, 0) AS Hin_MESSON_GEN_TNK_NUKI, ")
            sbSqlstr.AppendLine(" ISNULL(M52.ZAIKO_TNK_NUKI, 0) AS Hin_ZAIKO_TNK_NUKI, ")
            sbSqlstr.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI, ")
            'Ｍ７１生日単価テーブルの情報(入力時点の情報)
            sbSqlstr.AppendLine(" ISNULL(M71.HIN_CD, '') AS Seibi_HIN_CD, ")
            ' M71 values fall back to empty text and 0 when the item has no M71 row; SetToStructBd
            ' uses the empty Seibi_HIN_CD to set Seibi_ExistFl to NotExist.
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_TANKA1, 0) AS Seibi_SEIBI_TANKA1, ")
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_TANKA2, 0) AS Seibi_SEIBI_TANKA2, ")
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_TANKA3, 0) AS Seibi_SEIBI_TANKA3, ")
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_TANKA4, 0) AS Seibi_SEIBI_TANKA4, ")
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_TANKA5, 0) AS Seibi_SEIBI_TANKA5, ")
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_GENTANKA1, 0) AS Seibi_SEIBI_GENTANKA1, ")
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_GENTANKA2, 0) AS Seibi_SEIBI_GENTANKA2, ")
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_GENTANKA3, 0) AS Seibi_SEIBI_GENTANKA3, ")
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_GENTANKA4, 0) AS Seibi_SEIBI_GENTANKA4, ")
            sbSqlstr.AppendLine(" ISNULL(M71.SEIBI_GENTANKA5, 0) AS Seibi_SEIBI_GENTANKA5, ")
        End If
        '</明細>

        ' Ｍ５０倉庫マスター
        sbSqlstr.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS M50_SOUKO_RM, ")
        ' Ｍ３２取引先マスター
        sbSqlstr.AppendLine(" ISNULL(M32.TOKSK_NM1, '') AS M32_TOKSK_NM1, ")
        sbSqlstr.AppendLine(" ISNULL(M32.TOKSK_NM2, '') AS M32_TOKSK_NM2, ")
        sbSqlstr.AppendLine(" ISNULL(M32.TOKSK_RM, '') AS M32_TOKSK_RM, ")
        sbSqlstr.AppendLine(" ISNULL(M32.EIG_TNT_CD, '') AS M32_TAN_CD, ")
        ' -1 when the customer master row is missing, matching the header structure's initial
        ' M32_CNTER.
        sbSqlstr.AppendLine(" ISNULL(M32.CNTER, -1) AS M32_CNTER, ")
        ' Ｍ３３現場マスター
        sbSqlstr.AppendLine(" ISNULL(M33.GENBA_NM1, '') AS M33_GENBA_NM1, ")
        sbSqlstr.AppendLine(" ISNULL(M33.GENBA_NM2, '') AS M33_GENBA_NM2, ")
        ' Ｍ３７配分マスター
        sbSqlstr.AppendLine(" ISNULL(M37.HAIHEN_NM, '全て') AS M37_HAIHEN_NM, ")
        '社員マスター
        sbSqlstr.AppendLine(" ISNULL(M29.TAN_RM, '') AS TAN_RM, ")
        '事業所マスター
        sbSqlstr.AppendLine(" ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM, ")
        '引取担当者マスター
        sbSqlstr.AppendLine(" ISNULL(M29_HIK.TAN_RM, '') AS HIK_TAN_RM, ")
        '入力者担当者マスター
        sbSqlstr.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        sbSqlstr.AppendLine("FROM ")
        sbSqlstr.AppendLine(" D51_HIK_HD AS D51 ")

        'Ｄ５２引取明細(無ければ明細情報無し)
        If PI_GetHdOnly = False Then
            ' Inner join: in detail mode a header without any D52 row produces no result rows and
            ' so is not returned at all; in header-only mode such headers are returned.
            sbSqlstr.AppendLine(" INNER JOIN D52_HIK_BD AS D52 ON ")
            sbSqlstr.AppendLine("  (D51.KAISYA_CD = D52.KAISYA_CD AND ")
            sbSqlstr.AppendLine("   D51.HIK_DATA_NO = D52.HIK_DATA_NO) ")

            'Ｄ５３検収Hd
            sbSqlstr.AppendLine(" LEFT JOIN (  ")
            ' The inspection subquery sums D54 quantities per slip and line number; ISNULL in the
            ' SELECT gives 0 for lines never inspected.
            sbSqlstr.AppendLine("  SELECT ")
            sbSqlstr.AppendLine("   D53.HIK_DATA_NO, ")
            sbSqlstr.AppendLine("   D54.HIK_MEI_SEQ, ")
            sbSqlstr.AppendLine("   SUM(D54.SUR) AS SUR ")
            'Ｄ５４検収Ｂｄ
            sbSqlstr.AppendLine("  FROM ")
            sbSqlstr.AppendLine("   D53_KENSYU_HD AS D53  ")
            sbSqlstr.AppendLine("  INNER JOIN D54_KENSYU_BD AS D54 ON ")
            sbSqlstr.AppendLine("   D53.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
            sbSqlstr.AppendLine("   D53.KAISYA_CD = D54.KAISYA_CD ")
            sbSqlstr.AppendLine("  WHERE ")
            If m_Joken.DataNo_Fr <> 0 Then
                sbSqlstr.AppendLine("   D53.HIK_DATA_NO >= " & m_Joken.DataNo_Fr & " AND ")
            End If
            If m_Joken.DataNo_To <> 0 Then
                sbSqlstr.AppendLine("   D53.HIK_DATA_NO <= " & m_Joken.DataNo_To & " AND ")
            End If
            ' The same slip-number bounds as the outer query limit the aggregation to the slips
            ' being read, and the company condition keeps other companies' inspections out.
            sbSqlstr.AppendLine("   D53.KAISYA_CD = '" + gstrKaiCd + "' ")
            sbSqlstr.AppendLine("  GROUP BY ")
            sbSqlstr.AppendLine("   D53.HIK_DATA_NO, ")
            sbSqlstr.AppendLine("   D54.HIK_MEI_SEQ ) AS D54 ON ")
            sbSqlstr.AppendLine("   D54.HIK_DATA_NO = D52.HIK_DATA_NO AND ")
            sbSqlstr.AppendLine("   D54.HIK_MEI_SEQ = D52.HIK_MEI_SEQ ")

            'Ｄ５１ー引取データの数量
            sbSqlstr.AppendLine(" LEFT JOIN ( ")

            ' HIK sums line quantities over unconfirmed slips only, grouped by customer, site,
            ' item, KIKAKU and supplier; it has no slip-number bound, so it spans every
            ' unconfirmed slip of the company.
            sbSqlstr.AppendLine("  SELECT ")
            sbSqlstr.AppendLine("   D51.TOKSK_CD, ")
            sbSqlstr.AppendLine("   D51.GENBA_CD, ")
            sbSqlstr.AppendLine("   D52.HIN_CD, ")
            sbSqlstr.AppendLine("   D52.KIKAKU, ")
            sbSqlstr.AppendLine("   D52.SIRSK_CD, ")
            sbSqlstr.AppendLine("   SUM(SUR) AS HikSumiSur ")
            sbSqlstr.AppendLine("  FROM ")
            sbSqlstr.AppendLine("   D51_HIK_HD AS D51 ")
            sbSqlstr.AppendLine("  INNER JOIN D52_HIK_BD AS D52 ON ")
            sbSqlstr.AppendLine("   D51.HIK_DATA_NO = D52.HIK_DATA_NO AND ")
            sbSqlstr.AppendLine("   D51.KAISYA_CD = D52.KAISYA_CD ")
            sbSqlstr.AppendLine("  WHERE ")
            ' 未検収データのみを対象とする。
            sbSqlstr.AppendLine("   D51.KENSYU_SUMI_FL = " & genmKensyuSumiFl.Mi & " AND ")
            sbSqlstr.AppendLine("   D51.KAISYA_CD = '" + gstrKaiCd + "' ")
            sbSqlstr.AppendLine("  GROUP BY ")
            sbSqlstr.AppendLine("   D51.TOKSK_CD, D51.GENBA_CD, D52.HIN_CD, D52.KIKAKU, D52.SIRSK_CD ) AS HIK ON ")
            ' Joined on all five grouping columns, so each detail row meets at most one sum, and
            ' ISNULL gives 0 when no unconfirmed slip shares its group.
            sbSqlstr.AppendLine("  HIK.TOKSK_CD = D51.TOKSK_CD AND ")
            sbSqlstr.AppendLine("  HIK.GENBA_CD = D51.GENBA_CD AND ")
            sbSqlstr.AppendLine("  HIK.HIN_CD = D52.HIN_CD AND ")
            sbSqlstr.AppendLine("  HIK.KIKAKU = D52.KIKAKU AND ")
            sbSqlstr.AppendLine("  HIK.SIRSK_CD = D52.SIRSK_CD ")

            'Ｍ４２仕入先リレーション
            sbSqlstr.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
            sbSqlstr.AppendLine("  (D52.KAISYA_CD = M42.KAISYA_CD AND ")
            sbSqlstr.AppendLine("   D52.SIRSK_CD = M42.SIRSK_CD) ")

            'Ｍ５２ー品名リレーション
            sbSqlstr.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbSqlstr.AppendLine("   M52.HIN_CD = D52.HIN_CD AND ")
            sbSqlstr.AppendLine("   M52.KAISYA_CD = '" & gstrKaiCd & "'")

            ' Ｍ７１* 生日単価テーブル
            sbSqlstr.AppendLine(" LEFT JOIN M71_SEIBI_TANKA AS M71 ON ")
            sbSqlstr.AppendLine("   D52.HIN_CD = M71.HIN_CD AND ")
            sbSqlstr.AppendLine("   M71.KAISYA_CD = '" & gstrKaiCd & "'")

        End If

        ' Ｍ５０倉庫マスター
        sbSqlstr.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
        ' Every master join from here on is a LEFT join, so a missing warehouse, customer, site,
        ' allocation, employee or office row keeps the header in the result with the ISNULL
        ' defaults.
        sbSqlstr.AppendLine("  (D51.KAISYA_CD = M50.KAISYA_CD AND ")
        sbSqlstr.AppendLine("   D51.SOUKO_CD = M50.SOUKO_CD) ")

        ' Ｍ３２取引先マスター
        sbSqlstr.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
        sbSqlstr.AppendLine("   M32.TOKSK_CD = D51.TOKSK_CD AND ")
        sbSqlstr.AppendLine("   M32.KAISYA_CD = '" & gstrKaiCd & "'")

        ' Ｍ３３現場マスター
        sbSqlstr.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
        ' The site master is matched on both customer and site code, so the same site code under
        ' another customer does not supply names.
        sbSqlstr.AppendLine("   M33.TOKSK_CD = D51.TOKSK_CD AND ")
        sbSqlstr.AppendLine("   M33.GENBA_CD = D51.GENBA_CD AND ")
        sbSqlstr.AppendLine("   M33.KAISYA_CD = '" & gstrKaiCd & "'")

        ' Ｍ３７配分マスター
        sbSqlstr.AppendLine(" LEFT JOIN M37_HAIHEN AS M37 ON ")
        ' The allocation master is matched through the header's HENK_KBN; with no matching row the
        ' name falls back to the default text given in the SELECT.
        sbSqlstr.AppendLine("   M37.HAIHEN_CD = D51.HENK_KBN AND ")
        ' Only M37 rows flagged UriHenkyaku are used, so the same code under another HAIHEN_FL does
        ' not match.
        sbSqlstr.AppendLine("   M37.HAIHEN_FL = " & genmHaihenFl.UriHenkyaku & " AND ")
        sbSqlstr.AppendLine("   M37.KAISYA_CD = '" & gstrKaiCd & "'")

        '社員マスターＪＯＩＮ
        sbSqlstr.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
        ' M29_TANTO is joined three times under different aliases, for TAN_CD, HIK_TAN_CD and
        ' INPMAN, so each name comes from its own code column.
        sbSqlstr.AppendLine("   M29.TAN_CD = D51.TAN_CD AND ")
        sbSqlstr.AppendLine("   M29.KAISYA_CD = '" & gstrKaiCd & "'")

        '事業所マスター
        sbSqlstr.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
        sbSqlstr.AppendLine("   M20.JIGYOU_CD = D51.JIGYOU_CD AND ")
        sbSqlstr.AppendLine("   M20.KAISYA_CD = '" & gstrKaiCd & "'")

        '引取担当者マスター
        sbSqlstr.AppendLine(" LEFT JOIN M29_TANTO AS M29_HIK ON ")
        sbSqlstr.AppendLine("   M29_HIK.TAN_CD = D51.HIK_TAN_CD AND ")
        sbSqlstr.AppendLine("   M29_HIK.KAISYA_CD = '" & gstrKaiCd & "' ")

        '入力者担当者マスター
        sbSqlstr.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        sbSqlstr.AppendLine("   M29_INP.TAN_CD = D51.INPMAN AND ")
        sbSqlstr.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        sbSqlstr.AppendLine("WHERE ")

        ' The saved conditions form the whole WHERE clause; they always end with the company
        ' condition, so the clause is never empty.
        sbSqlstr.AppendLine(strSQL_Joken)

        'ＳＱＬ文(抽出順設定)
        sbSqlstr.AppendLine("ORDER BY ")
        With m_Joken
            ' The default order by slip number then line number is what GetDenpyoLst relies on to
            ' group rows; the line-number part is left out in header-only mode because D52 is not
            ' joined.
            If .OrderBy = "" Then
                sbSqlstr.AppendLine(" D51.HIK_DATA_NO ASC ")
                If PI_GetHdOnly = False Then
                    sbSqlstr.AppendLine(" , D52.HIK_MEI_SEQ ASC ")
                End If
            Else
                sbSqlstr.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        Return sbSqlstr.ToString()

    End Function

    '==========================================================================
    ' 機能      :SELECT文作成関数（新規登録用）
    ' 返り値    :SELECT文
    ' 機能説明  :なし
    ' 備考      : 　　
    '==========================================================================
    Private Function MakeSqlRead_NewInp() As String

        ' Builds the balance query over D08_SYUKKA: shipments are grouped by item, KIKAKU,
        ' customer, site and supplier, and only groups whose total shipped exceeds total returned
        ' are kept. Each group carries the quantity already on unconfirmed slips for the same
        ' group plus item and supplier details. Conditions come from m_Joken and are placed before
        ' the company condition.
        Dim sbSqlstr As New StringBuilder()
        sbSqlstr.Length = 0

        'ＳＱＬ文(条件部)作成
        Dim strSQL_Joken As String
        With m_Joken

            '引取区分
            If .HenkKbn <> "" Then
                ' The return kind filters shipments by their own HENK_KBN column.
                sbSqlstr.AppendLine(" D08.HENK_KBN = '" & EscapeSql(.HenkKbn) & "' AND ")
            End If

            '対象が自社製品の場合
            If .HikSyubetu <> genmHikSyubetu.All Then
                ' The kind filter compares the enum's integer value with the item master's
                ' JISYA_TASYA_FL, not with a shipment column; All adds nothing.
                sbSqlstr.AppendLine(" M52.JISYA_TASYA_FL = " & .HikSyubetu & " AND ")
            End If

            '取引先
            If .TokskCd <> "" Then
                sbSqlstr.AppendLine(" D08.TOKSK_CD = '" & EscapeSql(.TokskCd) & "' AND ")
            End If

            '現場
            If .GenbaCd <> "" Then
                ' Unlike MakeSqlRead, an empty site code is not an open filter: it restricts the
                ' search to shipments recorded with an empty GENBA_CD.
                sbSqlstr.AppendLine(" D08.GENBA_CD = '" & EscapeSql(.GenbaCd) & "' AND ")
            Else
                sbSqlstr.AppendLine(" D08.GENBA_CD = '' AND ")
            End If

            '予定日
            If .HikYoteiYmd_Fr <> "" Then
                ' The date bounds apply to the shipment's HAIT_YMD and are compared as strings.
                sbSqlstr.AppendLine(" D08.HAIT_YMD >= '" & EscapeSql(.HikYoteiYmd_Fr) & "' AND ")
            End If
            If .HikYoteiYmd_To <> "" Then
                sbSqlstr.AppendLine(" D08.HAIT_YMD <= '" & EscapeSql(.HikYoteiYmd_To) & "' AND ")
            End If

            '小分類最低が101 は機械
            sbSqlstr.AppendLine(" M62.HIN_SYU_BNR >= '101' AND ")

            ' Every condition here ends with AND because the company condition is appended after
            ' them in the final WHERE.
            strSQL_Joken = sbSqlstr.ToString()

        End With

        'ＳＱＬ文(抽出部)作成
        sbSqlstr.Length = 0

        sbSqlstr.AppendLine("SELECT ")
        '品名
        sbSqlstr.AppendLine(" D08.HIN_CD, ")
        '管理番号
        sbSqlstr.AppendLine(" D08.KIKAKU, ")
        '仕入先CD
        sbSqlstr.AppendLine(" D08.SIRSK_CD, ")
        '現場CD
        sbSqlstr.AppendLine(" D08.GENBA_CD, ")

        '数量
        sbSqlstr.AppendLine(" 0 AS D54_SUR, ")
        ' SUM works per group, so several shipments of the same item, KIKAKU and supplier collapse
        ' into one balance row; D54_SUR is a constant 0 in this query.
        sbSqlstr.AppendLine(" SUM(D08.SYUKKA_SUR) AS SYUKKA_SUR, ")
        '返却済数量
        sbSqlstr.AppendLine(" SUM(D08.HEN_SUMI_SUR) AS HEN_SUMI_SUR, ")

        ' 既引取数量（D52よりグルーピングして取得）
        sbSqlstr.AppendLine(" ISNULL(HIK.HikSumiSur, 0) AS HikSumiSur, ")


        ' Ｍ４２仕入先リレーション
        sbSqlstr.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS M42_SIRSK_RM, ")

        ' Ｍ５２品名リレーション
        sbSqlstr.AppendLine(" ISNULL(M52.HIN_NM, 0) AS Hin_HIN_NM, ")
        sbSqlstr.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI, ")
        sbSqlstr.AppendLine(" ISNULL(M52.TANI_JUR, 0) AS Hin_TANI_JUR, ")
        sbSqlstr.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS Hin_MESSON_TNK_NUKI, ")
        sbSqlstr.AppendLine(" ISNULL(M52.MESSON_GEN_TNK_NUKI, 0) AS Hin_MESSON_GEN_TNK_NUKI ")


        sbSqlstr.AppendLine("FROM ")
        ' Ｄ０８出荷
        sbSqlstr.AppendLine(" D08_SYUKKA AS D08 ")

        ' Although M62 is a LEFT join, the WHERE condition on M62.HIN_SYU_BNR is not true for
        ' shipments without an M62 row, so those shipments are excluded just as with an inner
        ' join.
        sbSqlstr.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
        sbSqlstr.AppendLine("  M62.HIN_SYU_CD = D08.HIN_SYU_CD AND ")
        sbSqlstr.AppendLine("  M62.KAISYA_CD = '" & gstrKaiCd & "'")

        ' Ｍ５２品名リレーション（JOIN)
        sbSqlstr.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
        ' Inner join: shipments whose item is missing from M52 never appear as balances.
        sbSqlstr.AppendLine("  M52.HIN_CD = D08.HIN_CD AND ")
        sbSqlstr.AppendLine("  M52.KAISYA_CD = '" & gstrKaiCd & "'")

        ' Ｍ４２仕入先リレーション
        sbSqlstr.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
        sbSqlstr.AppendLine("  M42.SIRSK_CD = D08.SIRSK_CD AND ")
        sbSqlstr.AppendLine("  M42.KAISYA_CD = '" & gstrKaiCd & "'")

        'すでに引取したものをコントロールする
        '引取明細
        sbSqlstr.AppendLine(" LEFT JOIN ( ")
        ' The same unconfirmed-slip sum as in MakeSqlRead, grouped by the five columns that
        ' identify a balance group.
        sbSqlstr.AppendLine("  SELECT ")
        sbSqlstr.AppendLine("   D51.TOKSK_CD, ")
        sbSqlstr.AppendLine("   D51.GENBA_CD, ")
        sbSqlstr.AppendLine("   D52.HIN_CD, ")
        sbSqlstr.AppendLine("   D52.KIKAKU, ")
        sbSqlstr.AppendLine("   D52.SIRSK_CD, ")
        sbSqlstr.AppendLine("   SUM(SUR) AS HikSumiSur ")
        sbSqlstr.AppendLine("  FROM ")
        sbSqlstr.AppendLine("   D51_HIK_HD AS D51 ")
        sbSqlstr.AppendLine("  INNER JOIN D52_HIK_BD AS D52 ON ")
        sbSqlstr.AppendLine("   D51.HIK_DATA_NO = D52.HIK_DATA_NO AND ")
        sbSqlstr.AppendLine("   D51.KAISYA_CD = D52.KAISYA_CD ")
        sbSqlstr.AppendLine("  WHERE ")
        ' 未検収データのみを対象とする。
        sbSqlstr.AppendLine("   D51.KENSYU_SUMI_FL = " & genmKensyuSumiFl.Mi & " AND ")
        sbSqlstr.AppendLine("   D51.KAISYA_CD = '" + gstrKaiCd + "' ")
        sbSqlstr.AppendLine("  GROUP BY ")
        sbSqlstr.AppendLine("   D51.TOKSK_CD, D51.GENBA_CD, D52.HIN_CD, D52.KIKAKU, D52.SIRSK_CD ) AS HIK ON ")
        ' Joined on all five group columns, so each balance row meets at most one sum, and ISNULL
        ' in the SELECT gives 0 where none exists.
        sbSqlstr.AppendLine("  HIK.TOKSK_CD = D08.TOKSK_CD AND ")
        sbSqlstr.AppendLine("  HIK.GENBA_CD = D08.GENBA_CD AND ")
        sbSqlstr.AppendLine("  HIK.HIN_CD = D08.HIN_CD AND ")
        sbSqlstr.AppendLine("  HIK.KIKAKU = D08.KIKAKU AND ")
        sbSqlstr.AppendLine("  HIK.SIRSK_CD = D08.SIRSK_CD ")


        sbSqlstr.AppendLine("WHERE ")
        ' The saved conditions end with AND, and the company condition completes the WHERE.
        sbSqlstr.AppendLine(strSQL_Joken)
        sbSqlstr.AppendLine(" D08.KAISYA_CD = '" + gstrKaiCd + "' ")

        ' Because TOKSK_CD and GENBA_CD are grouped too, a call with an empty customer code
        ' returns separate rows for the same item, KIKAKU and supplier under different customers.
        ' Every selected column that is not aggregated has to be listed here for the query to be
        ' valid.
        sbSqlstr.AppendLine("GROUP BY ")
        ' D08
        ' HIK.HikSumiSurは固定値なので集計の対象にしない(速度に影響する場合は入れる)
        sbSqlstr.AppendLine(" D08.HIN_CD, D08.KIKAKU, D08.TOKSK_CD, D08.GENBA_CD, D08.SIRSK_CD, M42.SIRSK_RM, ")
        sbSqlstr.AppendLine(" M52.TANI_JUR, M52.MESSON_TNK_NUKI, M52.ZAIKO_YOUHI, M52.MESSON_GEN_TNK_NUKI, M52.ZAIKO_TNK_NUKI, M52.HIN_NM, M52.TANI_JUR, HIK.HikSumiSur ")
        '-----------------------------------------------------------------------
        '返却残数量がある
        sbSqlstr.AppendLine("HAVING ")
        ' Example: shipments of 5 and 3 with returns totaling 8 give 0 and the group is dropped;
        ' returns totaling 6 give 2 and it stays.
        sbSqlstr.AppendLine(" (SUM(D08.SYUKKA_SUR) - SUM(D08.HEN_SUMI_SUR)) > 0  ")

        sbSqlstr.AppendLine("ORDER BY ")
        ' This order becomes the order of the candidate lines appended by the load methods.
        sbSqlstr.AppendLine(" D08.HIN_CD ASC, D08.KIKAKU ASC, D08.SIRSK_CD ASC")
        '-----------------------------------------------------------------------
        Return sbSqlstr.ToString()

    End Function

    '==========================================================================
    ' 機能      :引取データストラクチャセット関数
    ' 返り値    :なし
    ' 機能説明  :なし
    ' 備考      : 　　
    '==========================================================================
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, _
                               ByRef PO_Struct As gtypHikitoriHd)

        ' Initialize runs first, so every field not read below keeps its default and Bd becomes a
        ' new empty list; this reset is what lets GetDenpyoLst reuse one variable. Every column
        ' read here must exist in the row, as Item throws on unknown names and CStr, CDec and CInt
        ' throw on DBNull.
        PO_Struct.Initialize()
        '抽出フィールド
        'Ｄ５１引取ヘッダー
        PO_Struct.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim
        PO_Struct.HIK_DATA_NO = CInt(PI_dr.Item("HIK_DATA_NO"))
        PO_Struct.HIK_NO = CStr(PI_dr.Item("HIK_NO")).Trim
        PO_Struct.TOKSK_CD = CStr(PI_dr.Item("TOKSK_CD")).Trim
        PO_Struct.TOKSK_NM1 = CStr(PI_dr.Item("TOKSK_NM1")).Trim
        PO_Struct.TOKSK_NM2 = CStr(PI_dr.Item("TOKSK_NM2")).Trim
        PO_Struct.GENBA_CD = CStr(PI_dr.Item("GENBA_CD")).Trim
        PO_Struct.HENK_KBN = CStr(PI_dr.Item("HENK_KBN")).Trim
        PO_Struct.M37_HAIHEN_NM = CStr(PI_dr.Item("M37_HAIHEN_NM")).Trim

        PO_Struct.HIK_SYUBETU = CInt(PI_dr.Item("HIK_SYUBETU"))
        PO_Struct.SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim
        PO_Struct.HIK_YOTEI_YMD = CStr(PI_dr.Item("HIK_YOTEI_YMD")).Trim
        PO_Struct.KIBOU_TIME = CStr(PI_dr.Item("KIBOU_TIME")).Trim
        PO_Struct.LEASE_END_YMD = CStr(PI_dr.Item("LEASE_END_YMD")).Trim
        PO_Struct.POST_NO = CStr(PI_dr.Item("POST_NO")).Trim
        PO_Struct.ADR1 = CStr(PI_dr.Item("ADR1")).Trim
        PO_Struct.ADR2 = CStr(PI_dr.Item("ADR2")).Trim
        PO_Struct.TELNO = CStr(PI_dr.Item("TELNO")).Trim
        PO_Struct.GOTANTOU = CStr(PI_dr.Item("GOTANTOU")).Trim
        PO_Struct.TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr.Item("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr.Item("JIGYOU_CD")).Trim
        PO_Struct.HIK_TAN_CD = CStr(PI_dr.Item("HIK_TAN_CD")).Trim
        PO_Struct.UNCHIN_HIN_CD = CStr(PI_dr.Item("UNCHIN_HIN_CD")).Trim
        PO_Struct.UNCHIN_HIN_NM1 = CStr(PI_dr.Item("UNCHIN_HIN_NM1")).Trim
        PO_Struct.UNCHIN_KIN = CDec(PI_dr.Item("UNCHIN_KIN"))
        PO_Struct.UNCHIN_GENKA = CDec(PI_dr.Item("UNCHIN_GENKA"))
        PO_Struct.MEMO = CStr(PI_dr.Item("MEMO")).Trim
        PO_Struct.KENSYU_SUMI_FL = CInt(PI_dr.Item("KENSYU_SUMI_FL"))
        PO_Struct.DENHA_FL = CInt(PI_dr.Item("DENHA_FL"))
        ' Timestamps are turned into text with a fixed pattern and invariant culture, so the
        ' strings do not change with the machine's regional settings.
        PO_Struct.TRK_YMD = CDate(PI_dr.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(PI_dr.Item("INPMAN")).Trim
        ' This stored counter is what Lock_D51_HIK_HD later compares against when the slip is
        ' updated or deleted.
        PO_Struct.CNTER = CInt(PI_dr.Item("CNTER"))

        ' 取引先マスターNM1(JOIN)
        PO_Struct.M32_TOKSK_NM1 = CStr(PI_dr.Item("M32_TOKSK_NM1")).Trim
        ' 取引先マスターNM2(JOIN)
        PO_Struct.M32_TOKSK_NM2 = CStr(PI_dr.Item("M32_TOKSK_NM2")).Trim
        ' 取引先マスタCNTER
        PO_Struct.M32_CNTER = CInt(PI_dr.Item("M32_CNTER"))
        '取引先責任者
        PO_Struct.M32_TAN_CD = CStr(PI_dr.Item("M32_TAN_CD")).Trim

        ' 現場マスターNM1(JOIN)
        PO_Struct.M33_GENBA_NM1 = CStr(PI_dr.Item("M33_GENBA_NM1")).Trim
        ' 現場マスタNM2(JOIN)
        PO_Struct.M33_GENBA_NM2 = CStr(PI_dr.Item("M33_GENBA_NM2")).Trim
        ' 倉庫名
        PO_Struct.M50_SOUKO_RM = CStr(PI_dr.Item("M50_SOUKO_RM")).Trim
        ' The abbreviated customer name is read from the M32_TOKSK_RM alias, not from a D51
        ' column.
        PO_Struct.TOKSK_RM = CStr(PI_dr.Item("M32_TOKSK_RM")).Trim
        '担当者名
        PO_Struct.TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim
        '事業所名
        PO_Struct.JIGYOU_RM = CStr(PI_dr.Item("JIGYOU_RM")).Trim
        '引取担当者名
        PO_Struct.HIK_TAN_RM = CStr(PI_dr.Item("HIK_TAN_RM")).Trim
        '入力者名
        PO_Struct.INPMAN_RM = CStr(PI_dr.Item("INPMAN_RM")).Trim

    End Sub

    '==========================================================================
    ' 機能      :DB抽出レコードストラクチャセット関数
    ' 返り値    :正常時   0  エラー　-255
    ' 機能説明  :なし
    ' 備考      : 　　
    '==========================================================================
    Private Function SetToStructBd(ByRef PI_dr As DataRow, _
                                    ByRef PO_Struct As gtypHikitoriHd, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Maps one joined row into a new line and appends it to PO_Struct.Bd; returns 0 on success
        ' and -255 with the exception text when a column is missing or holds a value that cannot
        ' be converted. A failure adds nothing for this row and leaves earlier lines in place.
        Dim lngAnsKek As Integer = -255
        Dim ObjBd As New gtypHikitoriBd()

        Try
            PO_ErrMsg = ""

            ObjBd.Initialize()
            ' The row must come from MakeSqlRead in detail mode, the only query here that supplies
            ' HIK_MEI_SEQ and the Bd_ aliased columns.
            ObjBd.HIK_MEI_SEQ = CInt(PI_dr.Item("HIK_MEI_SEQ"))
            ObjBd.HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim
            ObjBd.KIKAKU = CStr(PI_dr.Item("KIKAKU")).Trim
            ObjBd.SIRSK_CD = CStr(PI_dr.Item("SIRSK_CD")).Trim
            ObjBd.SUR = CDec(PI_dr.Item("SUR"))
            ObjBd.TRK_YMD = CDate(PI_dr.Item("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            ObjBd.MNT_YMD = CDate(PI_dr.Item("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            ObjBd.CHG_YMD = CDate(PI_dr.Item("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            ObjBd.INPMAN = CStr(PI_dr.Item("Bd_INPMAN")).Trim
            ' The line's own counter comes from the Bd_CNTER alias, not from the header's CNTER
            ' column in the same row.
            ObjBd.CNTER = CInt(PI_dr.Item("Bd_CNTER"))

            ' --- JOIN
            ' 仕入先名
            ObjBd.M42_SIRSK_RM = CStr(PI_dr.Item("M42_SIRSK_RM")).Trim
            ' 品名
            ObjBd.Hin_HIN_NM = CStr(PI_dr.Item("Hin_HIN_NM")).Trim
            ObjBd.Hin_TANI_JUR = CDec(PI_dr.Item("Hin_TANI_JUR"))
            ObjBd.Hin_MESSON_TNK_NUKI = CDec(PI_dr.Item("Hin_MESSON_TNK_NUKI"))
            ObjBd.Hin_MESSON_GEN_TNK_NUKI = CDec(PI_dr.Item("Hin_MESSON_GEN_TNK_NUKI"))
            ObjBd.Hin_ZAIKO_YOUHI = CInt(PI_dr.Item("Hin_ZAIKO_YOUHI"))

            ' 検収数量
            ObjBd.D54_SUR = CDec(PI_dr.Item("D54_SUR"))
            ' 既引取数量
            ObjBd.HikSumiSur = CDec(PI_dr.Item("HikSumiSur"))
            ' 生日
            If CStr(PI_dr.Item("Seibi_HIN_CD")).Trim() = "" Then
                ' Only an empty Seibi_HIN_CD, which ISNULL yields when no M71 row was joined,
                ' counts as no single-price data; the price columns are still copied and are then
                ' 0.
                ObjBd.Seibi_ExistFl = genmExistFl.NotExist
            Else
                ObjBd.Seibi_ExistFl = genmExistFl.Exist
            End If
            ObjBd.Seibi_SEIBI_GENTANKA1 = CDec(PI_dr.Item("Seibi_SEIBI_GENTANKA1"))
            ObjBd.Seibi_SEIBI_GENTANKA2 = CDec(PI_dr.Item("Seibi_SEIBI_GENTANKA2"))
            ObjBd.Seibi_SEIBI_GENTANKA3 = CDec(PI_dr.Item("Seibi_SEIBI_GENTANKA3"))
            ObjBd.Seibi_SEIBI_GENTANKA4 = CDec(PI_dr.Item("Seibi_SEIBI_GENTANKA4"))
            ObjBd.Seibi_SEIBI_GENTANKA5 = CDec(PI_dr.Item("Seibi_SEIBI_GENTANKA5"))
            ObjBd.Seibi_SEIBI_TANKA1 = CDec(PI_dr.Item("Seibi_SEIBI_TANKA1"))
            ObjBd.Seibi_SEIBI_TANKA2 = CDec(PI_dr.Item("Seibi_SEIBI_TANKA2"))
            ObjBd.Seibi_SEIBI_TANKA3 = CDec(PI_dr.Item("Seibi_SEIBI_TANKA3"))
            ObjBd.Seibi_SEIBI_TANKA4 = CDec(PI_dr.Item("Seibi_SEIBI_TANKA4"))
            ObjBd.Seibi_SEIBI_TANKA5 = CDec(PI_dr.Item("Seibi_SEIBI_TANKA5"))

            '明細追加
            PO_Struct.Bd.Add(ObjBd)
            ' 0 is set only after the Add, so a thrown conversion leaves the line out and the
            ' result at -255.
            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function
    '==========================================================================
    ' 機能      : 引取データ追加
    ' 返り値    : 0 = 成功  -255 = 失敗
    '==========================================================================
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypHikitoriHd, _
                             ByVal PI_MntYmd As String, _
                             ByVal PI_CanCommit As Boolean, _
                             ByRef PO_ErrMsg As String, _
                             ByRef PO_SaiWrnMsg As String) As Integer

        ' Saves a new slip: checks the planned date against the input window, numbers the slip,
        ' inserts the header and the Add lines, then writes log copies when logging is on.
        ' PI_HdStruct is ByRef and receives the new HIK_DATA_NO and possibly HIK_NO. PO_SaiWrnMsg
        ' carries a warning when numbering nears its upper limit; it does not change the result.
        Dim lngAnsKek As Integer = -255
        Dim blCommit As Boolean = False

        Try
            PO_ErrMsg = ""
            ' Both messages are cleared first. The window checks that follow compare dates as
            ' strings, so the limits and HIK_YOTEI_YMD must share one fixed-width format for
            ' string order to follow date order; an empty limit disables that side of the check.
            PO_SaiWrnMsg = ""

            '引取予定日が入力可能期間外の場合、エラー
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso _
                                gunyINP_MIN_YMD > PI_HdStruct.HIK_YOTEI_YMD Then
                PO_ErrMsg = "引取予定日には、入力可能年月日自(" + Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以降の日付のみ指定可能です。"
                Exit Try
            End If

            If Trim(gunyINP_MAX_YMD) <> "" AndAlso _
                PI_HdStruct.HIK_YOTEI_YMD > gunyINP_MAX_YMD Then
                PO_ErrMsg = "引取予定日には、入力可能年月日至(" + Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以下の日付のみ指定可能です。"
                Exit Try
            End If


            ' The transaction is opened only when this call owns it; blCommit then records that
            ' one is open, and Finally rolls it back unless the commit step has cleared the flag.
            If PI_CanCommit = True Then
                Dim intCom01Err As Com01Def.Com01Err = m_Com01.BeginTrans()
                If intCom01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blCommit = True
            End If
            '-----------------------------------------------------------------------
            ' ■採番処理
            Dim TypSaiban As FKDef.typSaiban
            ' Numbering runs inside the transaction and before any insert, filling TypSaiban; a
            ' nonzero result returns -255 with the message it set.
            If FK01.FK01_GetSaiban(True, "D", PI_HdStruct.HIK_YOTEI_YMD, TypSaiban.SAIBANHOU, TypSaiban.DATA_NO, TypSaiban.DEN_NO, PO_ErrMsg, TypSaiban.MIN_NO, TypSaiban.MAX_NO) <> 0 Then
                Exit Try
            End If
            PI_HdStruct.HIK_DATA_NO = TypSaiban.DATA_NO
            '引取NOの設定
            If TypSaiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                ' HIK_NO is replaced by the generated number unless the numbering mode is
                ' Nyuryoku, in which case the HIK_NO already in the structure is kept.
                PI_HdStruct.HIK_NO = TypSaiban.DEN_NO
            End If
            '-----------------------------------------------------------------------
            ' ■Ｄ５１引取ヘッダーINSERT
            If Insert_D51_HIK_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            '-----------------------------------------------------------------------
            ' ■Ｄ52引取明細INSERT
            For idx As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Only Add lines are inserted, each with its own HIK_MEI_SEQ from the structure;
                ' the first failing line stops the loop, and the slip is rolled back when this
                ' call owns the transaction.
                Select Case PI_HdStruct.Bd(idx).KousinSiji
                    Case enmKouSiji.Add
                        If Insert_D52_HIK_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, PI_HdStruct.Bd(idx), PI_MntYmd, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If
                End Select
            Next

            '-----------------------------------------------------------------------
            ' ■Ｄ５１引取ヘッダーログINSERT
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                ' Logs are written after the inserts because they copy the rows now stored in D51
                ' and D52 with INSERT ... SELECT.
                If Insert_DR51_HIK_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
                If Insert_DR52_HIK_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
            End If
            '-----------------------------------------------------------------------
            ' ■COMMIT処理
            If PI_CanCommit = True Then
                ' Clearing the flag right after Commit keeps Finally from rolling back.
                m_Com01.Commit()
                blCommit = False
            End If

            '採番警告メッセージの表示
            If TypSaiban.MAX_NO <> 0 AndAlso _
                            TypSaiban.MAX_NO - TypSaiban.DATA_NO < 50000000 Then
                ' Example: with MAX_NO 100000000 and DATA_NO 60000000 the gap is 40000000, under
                ' 50000000, so the message shows 40,000,000; a MAX_NO of 0 skips the warning. It
                ' is built after the commit, so it never blocks the save.
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                                "伝票分類＝引取のデータNoが、" & vbCrLf & _
                                "あと " & Format(TypSaiban.MAX_NO - TypSaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & _
                                vbCrLf & _
                                "システム担当者に連絡して下さい。"
            End If

            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Runs on every exit path, including Exit Try and exceptions, so an owned transaction
            ' that was not committed is rolled back.
            If PI_CanCommit = True Then
                If blCommit = True Then
                    m_Com01.RollBack()
                    blCommit = False
                End If
            End If
        End Try

        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : 引取データ更新
    '==========================================================================
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypHikitoriHd, _
                             ByVal PI_MntYmd As String, _
                             ByVal PI_CanCommit As Boolean, _
                             ByRef PO_ErrMsg As String) As Integer

        ' Saves changes to an existing slip: after the date window check it locks the header and
        ' compares CNTER, updates the header, deletes all stored lines and inserts the Add lines
        ' again, then logs. Codes -100 and -150 from the lock are returned as they are; any other
        ' failure returns -255.
        Dim lngAnsKek As Integer = -255
        Dim lngKekka As Integer
        Dim blCommit As Boolean = False

        Try
            PO_ErrMsg = ""

            '引取予定日が入力可能期間外の場合、エラー
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso _
                                gunyINP_MIN_YMD > PI_HdStruct.HIK_YOTEI_YMD Then
                PO_ErrMsg = "指定されたデータは、入力可能年月日自(" + Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満のため、修正できません。"
                Exit Try
            End If

            If Trim(gunyINP_MAX_YMD) <> "" AndAlso _
                PI_HdStruct.HIK_YOTEI_YMD > gunyINP_MAX_YMD Then
                PO_ErrMsg = "指定されたデータは、入力可能年月日至(" + Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超のため、修正できません。"
                Exit Try
            End If

            ' トランザクション開始
            If PI_CanCommit = True Then
                Dim intCom01Err As Com01Def.Com01Err = m_Com01.BeginTrans()
                If intCom01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blCommit = True
            End If
            '-----------------------------------------------------------------------
            ' ■Ｄ５１引取伝票Hd対象ロック(排他チェック)
            lngKekka = Lock_D51_HIK_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The lock comes before any write so that a slip changed or deleted since it was read
            ' is rejected with nothing written; Lock_D51_HIK_HD compares PI_HdStruct.CNTER with
            ' the stored value.
            Select Case lngKekka
                Case -150
                    ' 終了
                    lngAnsKek = lngKekka
                    Exit Try
                Case -100
                    ' 終了
                    lngAnsKek = lngKekka
                    Exit Try
                Case 0
                    '処理続行
                    '通常ケース
                Case Else
                    'エラー
                    Exit Try
            End Select

            '-----------------------------------------------------------------------
            ' ■Ｄ51引取ヘッダーUPDATE
            lngKekka = Update_D51_HIK_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' Update_D51_HIK_HD raises CNTER by one, so any other copy still holding the old
            ' counter gets -100 from its own lock.
            If lngKekka <> 0 Then
                'エラー
                Exit Try
            End If

            '-----------------------------------------------------------------------
            ' ■Ｄ52引取明細DELETE（明細をすべて更新ではなく一旦消して追加）
            lngKekka = Delete_D52_HIK_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, PO_ErrMsg)
            ' The lines are now gone, and the inserts below recreate them from
            ' PI_HdStruct. Any line not marked Add is therefore no longer stored after the
            ' update.
            If lngKekka <> 0 Then
                'エラー
                Exit Try
            End If

            '-----------------------------------------------------------------------
            ' ■Ｄ52引取明細INSERT
            For idx As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' The delete above has already removed every line of the slip, so reinserting the
                ' same HIK_MEI_SEQ values does not collide with old rows; running the inserts
                ' first would risk duplicate-key failures.
                Select Case PI_HdStruct.Bd(idx).KousinSiji
                    Case enmKouSiji.Add
                        lngKekka = Insert_D52_HIK_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, PI_HdStruct.Bd(idx), PI_MntYmd, PO_ErrMsg)
                        If lngKekka <> 0 Then
                            'エラー
                            Exit Try
                        End If
                End Select
            Next

            '-----------------------------------------------------------------------
            ' ■Ｄ５１引取ヘッダーログINSERT
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                ' Logged after the rewrite, so the log copies the header with its raised CNTER and
                ' the lines as reinserted.
                lngKekka = Insert_DR51_HIK_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If lngKekka <> 0 Then
                    'エラー
                    Exit Try
                End If

                lngKekka = Insert_DR52_HIK_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If lngKekka <> 0 Then
                    'エラー
                    Exit Try
                End If
            End If

            '-----------------------------------------------------------------------
            ' ■COMMIT処理
            If PI_CanCommit = True Then
                m_Com01.Commit()
                blCommit = False
            End If
            '
            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If PI_CanCommit = True Then
                If blCommit = True Then
                    m_Com01.RollBack()
                    blCommit = False
                End If
            End If
        End Try

        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : 引取データ削除
    '==========================================================================
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypHikitoriHd, _
                             ByVal PI_MntYmd As String, _
                             ByVal PI_CanCommit As Boolean, _
                             ByRef PO_ErrMsg As String) As Integer

        ' Removes a slip: date window check, lock with CNTER comparison, log copies, then deletion
        ' of the header and all its lines, in one transaction when PI_CanCommit is True. Codes
        ' -100 and -150 from the lock are returned unchanged.
        Dim lngAnsKek As Integer = -255
        Dim lngKekka As Integer
        Dim blCommit As Boolean = False

        Try
            PO_ErrMsg = ""

            '引取予定日が入力可能期間外の場合、エラー
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso _
                                gunyINP_MIN_YMD > PI_HdStruct.HIK_YOTEI_YMD Then
                PO_ErrMsg = "指定されたデータは、入力可能年月日自(" + Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満のため、削除できません。"
                Exit Try
            End If

            If Trim(gunyINP_MAX_YMD) <> "" AndAlso _
                PI_HdStruct.HIK_YOTEI_YMD > gunyINP_MAX_YMD Then
                PO_ErrMsg = "指定されたデータは、入力可能年月日至(" + Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超のため、削除できません。"
                Exit Try
            End If

            ' トランザクション開始
            If PI_CanCommit = True Then
                Dim intCom01Err As Com01Def.Com01Err = m_Com01.BeginTrans()
                If intCom01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blCommit = True
            End If
            '-----------------------------------------------------------------------
            ' ■Ｄ５１引取伝票Hd対象ロック
            lngKekka = Lock_D51_HIK_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            Select Case lngKekka
                Case -150, -100
                    ' 終了
                    lngAnsKek = lngKekka
                    Exit Try
                Case 0
                    '処理続行
                    '通常ケース
                Case Else
                    'エラー
                    Exit Try
            End Select

            '-----------------------------------------------------------------------
            ' ■Ｄ５１引取ヘッダーログINSERT
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                ' The logs are written before the deletes because they copy the rows still present
                ' in D51 and D52; for this log kind the INPMAN column of the copies takes
                ' gstrInpMan instead of the stored value.
                lngKekka = Insert_DR51_HIK_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If lngKekka <> 0 Then
                    'エラー
                    Exit Try
                End If

                lngKekka = Insert_DR52_HIK_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If lngKekka <> 0 Then
                    'エラー
                    Exit Try
                End If
            End If

            ' ■Ｄ51引取ヘッダーDELETE
            lngKekka = Delete_D51_HIK_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, PO_ErrMsg)
            ' Deleting zero header rows still counts as success, so only a statement error stops
            ' the delete here; the lock has already confirmed the row existed.
            If lngKekka <> 0 Then
                'エラー
                Exit Try
            End If
            '-----------------------------------------------------------------------
            ' ■Ｄ52引取明細DELETE
            lngKekka = Delete_D52_HIK_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.HIK_DATA_NO, PO_ErrMsg)
            If lngKekka <> 0 Then
                'エラー
                Exit Try
            End If

            '-----------------------------------------------------------------------
            ' ■COMMIT処理
            If PI_CanCommit = True Then
                m_Com01.Commit()
                blCommit = False
            End If
            '
            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If PI_CanCommit = True Then
                If blCommit = True Then
                    m_Com01.RollBack()
                    blCommit = False
                End If
            End If
        End Try

        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : D51引取データのロック
    ' 返り値    : 0=成功、-100=他で更新済み、-150=削除済み、-255=失敗
    '==========================================================================
    Public Function Lock_D51_HIK_HD(ByVal PI_KaisyaCd As String, ByVal PI_HikDataNo As Integer, _
                                   ByRef PO_ErrMsg As String, _
                                   Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Reads the header's CNTER with an UPDLOCK hint, which in SQL Server holds an update lock
        ' on the row until the surrounding transaction ends, so other transactions trying to lock
        ' or change the row wait until then. Returns 0 when the row exists and PI_OldCnter is -1
        ' or equal to the stored value, -100 when they differ, -150 when the row is gone and -255
        ' for lock or other errors.
        Dim lngAnsKek As Integer = -255
        Dim intSqlKek As Com01Def.Com01Err   'SQL実行結果ｺｰﾄﾞ
        Dim strSQL As String
        Dim dsTable As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            strSQL = ""
            strSQL = strSQL & "SELECT CNTER FROM D51_HIK_HD WITH (UPDLOCK) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HIK_DATA_NO = " & PI_HikDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' "
            dsTable = New DataSet
            intSqlKek = m_Com01.ExecuteAdapter(strSQL, dsTable, "")

            Select Case intSqlKek
                ' Example: a caller that read CNTER 3 gets 0 while the row still holds 3, and -100
                ' after another update has raised it to 4.
                Case Com01Def.Com01Err.Ok
                    'ロック正常終了
                    If PI_OldCnter = -1 OrElse CInt(dsTable.Tables(0).Rows(0).Item("CNTER")) = PI_OldCnter Then
                        '正常終了
                        lngAnsKek = 0
                        Exit Try
                    Else
                        '他端末による引取データは既に更新された状態です。
                        lngAnsKek = -100
                        PO_ErrMsg = "対象の引取データに対して他端末もしくは自端末により更新処理が行われています。" & vbCrLf _
                                    & "(引取データヘッダ　データNo[" & PI_HikDataNo & "])"
                        Exit Try
                    End If
                ' A lock error keeps the result at -255 with a busy message, so callers can tell
                ' it from other failures only by the message.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の処理で処理中のため更新できません。" & vbCrLf _
                                & "(引取データヘッダ　データNo[" & PI_HikDataNo & "])"
                    Exit Try
                Case Com01Def.Com01Err.Inv
                    '該当データなし
                    lngAnsKek = -150
                    PO_ErrMsg = "対象の引取データは既に削除されています。" & vbCrLf _
                                & "(引取データヘッダ　データNo[" & PI_HikDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "対象の引取データのロックに失敗しました。" & vbCrLf & _
                                "(引取データヘッダ　データNo[" & PI_HikDataNo & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
            Try
                'データセット開放
                If dsTable IsNot Nothing Then
                    dsTable.Dispose()
                    dsTable = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : 引取データ検収済みフラグ更新（任意項目だけのUpdate)
    '==========================================================================
    Public Function Update_D51_HIK_HD_KensyuSumiFl(ByVal PI_KaisyaCd As String, ByVal PI_HikDataNo As Integer, _
                                                    ByVal PI_enmKensyuSumiFl As genmKensyuSumiFl, _
                                                    ByRef PO_ErrMsg As String) As Integer

        ' Writes only KENSYU_SUMI_FL for one header, with no lock, version check, CNTER change,
        ' log or transaction handling of its own; zero updated rows returns -255. Moving a slip's
        ' flag away from Mi removes its lines from the HikSumiSur sums in both read queries.
        Dim lngAnsKek As Integer = -255
        Dim strSQL As String
        Dim lngKensu As Integer


        Try
            PO_ErrMsg = ""
            'UPDATE文作成
            strSQL = ""
            strSQL = strSQL & "UPDATE D51_HIK_HD SET "
            ' The enum is written as its integer value.
            strSQL = strSQL & " KENSYU_SUMI_FL = " & PI_enmKensyuSumiFl & " "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HIK_DATA_NO = " & PI_HikDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' "

            'UPDATE処理実行
            Select Case m_Com01.RunSql(strSQL, lngKensu)
                Case Com01Def.Com01Err.Ok
                    If lngKensu = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                                    & "(引取データヘッダ(検収済フラグ)　データNo[" & PI_HikDataNo & "])"
                        Exit Try
                    End If
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(引取データヘッダ(検収済フラグ)　データNo[" & PI_HikDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "引取データヘッダの更新に失敗しました。" & vbCrLf _
                                & "(引取データヘッダ(検収済フラグ)　データNo[" & PI_HikDataNo & "])"
                    Exit Try
            End Select

            '正常終了
            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : 引取データCNTのみ更新(過去に戻すためのダミー更新）
    '==========================================================================
    Public Function Update_D51_HIK_HD_Cnter(ByVal PI_KaisyaCd As String, ByVal PI_HikDataNo As Integer, _
                                            ByRef PO_ErrMsg As String) As Integer

        ' Raises CNTER by one without touching any other column, so any copy of the slip still
        ' holding the previous counter is refused with -100 by Lock_D51_HIK_HD. Zero updated rows
        ' returns -255.
        Dim lngAnsKek As Integer = -255
        Dim strSQL As String
        Dim lngKensu As Integer


        Try
            PO_ErrMsg = ""
            'UPDATE文作成
            strSQL = ""
            strSQL = strSQL & "UPDATE D51_HIK_HD SET "
            ' CNTER is computed in the statement from the stored value, so the increment does not
            ' depend on any counter the caller holds.
            strSQL = strSQL & " CNTER = (CNTER + 1) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HIK_DATA_NO = " & PI_HikDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' "

            'UPDATE処理実行
            Select Case m_Com01.RunSql(strSQL, lngKensu)
                Case Com01Def.Com01Err.Ok
                    If lngKensu = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                                    & "(引取データヘッダ　データNo[" & PI_HikDataNo & "])"
                        Exit Try
                    End If
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(引取データヘッダ　データNo[" & PI_HikDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "引取データヘッダの更新に失敗しました。" & vbCrLf _
                                & "(引取データヘッダ　データNo[" & PI_HikDataNo & "])"
                    Exit Try
            End Select

            '正常終了
            lngAnsKek = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : SQL文字列リテラル用に単一引用符をエスケープする
    '==========================================================================
    Private Shared Function EscapeSql(ByVal PI_Value As String) As String
        ' Doubles each single quote so a value can sit inside a quoted SQL literal; for example
        ' A'B becomes A''B. Nothing becomes an empty string, so Nothing fields are stored as empty
        ' text.
        If PI_Value Is Nothing Then
            Return ""
        End If
        Return PI_Value.Replace("'", "''")
    End Function

    '==========================================================================
    ' 機能      : D51引取ヘッダーのInsert処理
    '==========================================================================
    Public Function Insert_D51_HIK_HD(ByRef PI_HdStruct As gtypHikitoriHd, _
                                       ByVal PI_MntYmd As String, _
                                       ByRef PO_ErrMsg As String) As Integer

        ' Builds one INSERT for the header from PI_HdStruct; TRK_YMD, MNT_YMD and CHG_YMD all
        ' receive PI_MntYmd. Returns 0 on Ok; a duplicate key, lock error or other failure leaves
        ' -255 with a message naming the slip number.
        Dim lngAnsKek As Integer = -255
        Dim lngSqlKek As Com01Def.Com01Err   'SQL実行結果ｺｰﾄﾞ
        Dim sbSQL As New StringBuilder()

        Try
            PO_ErrMsg = ""

            'INSERT文作成
            sbSQL.Length = 0
            sbSQL.AppendLine("INSERT INTO D51_HIK_HD (")
            sbSQL.AppendLine(" KAISYA_CD, ")
            sbSQL.AppendLine(" HIK_DATA_NO, ")
            sbSQL.AppendLine(" HIK_NO, ")
            sbSQL.AppendLine(" TOKSK_CD, ")
            sbSQL.AppendLine(" TOKSK_NM1, ")
            sbSQL.AppendLine(" TOKSK_NM2, ")
            sbSQL.AppendLine(" GENBA_CD, ")
            sbSQL.AppendLine(" HENK_KBN, ")
            sbSQL.AppendLine(" HIK_SYUBETU, ")
            sbSQL.AppendLine(" SOUKO_CD, ")
            sbSQL.AppendLine(" HIK_YOTEI_YMD, ")
            sbSQL.AppendLine(" KIBOU_TIME, ")
            sbSQL.AppendLine(" LEASE_END_YMD, ")
            sbSQL.AppendLine(" POST_NO, ")
            sbSQL.AppendLine(" ADR1, ")
            sbSQL.AppendLine(" ADR2, ")
            sbSQL.AppendLine(" GOTANTOU, ")
            sbSQL.AppendLine(" TELNO, ")
            sbSQL.AppendLine(" TAN_CD, ")
            sbSQL.AppendLine(" BUKA_CD, ")
            sbSQL.AppendLine(" JIGYOU_CD, ")
            sbSQL.AppendLine(" HIK_TAN_CD, ")
            sbSQL.AppendLine(" UNCHIN_HIN_CD, ")
            sbSQL.AppendLine(" UNCHIN_HIN_NM1, ")
            sbSQL.AppendLine(" UNCHIN_KIN, ")
            sbSQL.AppendLine(" UNCHIN_GENKA, ")
            sbSQL.AppendLine(" MEMO, ")
            sbSQL.AppendLine(" KENSYU_SUMI_FL, ")
            sbSQL.AppendLine(" DENHA_FL, ")
            sbSQL.AppendLine(" LINE_CNT, ")
            sbSQL.AppendLine(" MNT_PG_ID, ")
            sbSQL.AppendLine(" MNT_PC_NM, ")
            sbSQL.AppendLine(" TRK_YMD, ")
            sbSQL.AppendLine(" MNT_YMD, ")
            sbSQL.AppendLine(" CHG_YMD, ")
            sbSQL.AppendLine(" INPMAN, ")
            sbSQL.AppendLine(" CNTER ")
            sbSQL.AppendLine(") VALUES (")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.KAISYA_CD) & "', ")
            sbSQL.AppendLine(" " & PI_HdStruct.HIK_DATA_NO & ", ")
            ' HIK_NO is trimmed and padded to 9 characters, the same form MakeSqlRead gives its
            ' HIK_NO bounds.
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.HIK_NO.Trim().PadLeft(9)) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.TOKSK_CD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.TOKSK_NM1) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.TOKSK_NM2) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.GENBA_CD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.HENK_KBN) & "', ")
            sbSQL.AppendLine(" " & PI_HdStruct.HIK_SYUBETU & ", ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.SOUKO_CD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.HIK_YOTEI_YMD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.KIBOU_TIME) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.LEASE_END_YMD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.POST_NO) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.ADR1) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.ADR2) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.GOTANTOU) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.TELNO) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.TAN_CD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.BUKA_CD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.JIGYOU_CD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.HIK_TAN_CD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.UNCHIN_HIN_CD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.UNCHIN_HIN_NM1) & "', ")
            sbSQL.AppendLine(" " & PI_HdStruct.UNCHIN_KIN & ", ")
            sbSQL.AppendLine(" " & PI_HdStruct.UNCHIN_GENKA & ", ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.MEMO) & "', ")
            sbSQL.AppendLine(" " & PI_HdStruct.KENSYU_SUMI_FL & ", ")
            sbSQL.AppendLine(" " & PI_HdStruct.DENHA_FL & ", ")
            ' LINE_CNT counts the lines marked Add.
            Dim iLineCnt As Integer = 0
            For idx As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(idx).KousinSiji = enmKouSiji.Add Then
                    iLineCnt = iLineCnt + 1
                End If
            Next
            sbSQL.AppendLine(" " & iLineCnt & ", ")
            ' MNT_PG_ID is written as a fixed literal, and MNT_PC_NM comes from the global
            ' gstrTanmatuName.
            sbSQL.AppendLine(" 'D57', ")
            sbSQL.AppendLine(" '" & gstrTanmatuName & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_HdStruct.INPMAN) & "', ")
            ' New headers start at CNTER 0; Update_D51_HIK_HD and Update_D51_HIK_HD_Cnter each
            ' raise it by one.
            sbSQL.AppendLine(" 0 ")
            sbSQL.AppendLine(") ")

            ' The row count is not needed for an insert, so 0 is passed; only the Ok branch sets
            ' success.
            Select Case m_Com01.RunSql(sbSQL.ToString, 0)
                Case Com01Def.Com01Err.Ok
                    '正常終了
                    lngAnsKek = 0
                Case Com01Def.Com01Err.PrKeyErr
                    '既にデータがある場合
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                                "(引取データヘッダ　データNo[" & PI_HdStruct.HIK_DATA_NO & "])"
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(引取データヘッダ　データNo[" & PI_HdStruct.HIK_DATA_NO & "])"
                Case Else
                    PO_ErrMsg = "引取データヘッダの追加に失敗しました。" & vbCrLf & _
                                "(引取データヘッダ　データNo[" & PI_HdStruct.HIK_DATA_NO & "])"
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : D51引取ヘッダーのUpdate処理
    '==========================================================================
    Public Function Update_D51_HIK_HD(ByRef PI_HdStruct As gtypHikitoriHd, _
                                            ByVal PI_MntYmd As String, _
                                            ByRef PO_ErrMsg As String) As Integer

        ' Rewrites every editable header column by slip number and company, leaves TRK_YMD as
        ' stored, restamps MNT_YMD and CHG_YMD and raises CNTER. It does not compare CNTER itself;
        ' UpdateOneDenpyo relies on the earlier Lock_D51_HIK_HD for that.
        Dim lngAnsKek As Integer = -255
        Dim lngSqlKek As Com01Def.Com01Err   'SQL実行結果ｺｰﾄﾞ

        Dim lngKensu As Integer

        Dim sbSQL As New StringBuilder()

        Try
            PO_ErrMsg = ""

            'UPDATE文作成
            sbSQL.Length = 0
            sbSQL.AppendLine("UPDATE D51_HIK_HD SET ")

            sbSQL.AppendLine(" HIK_NO = '" & EscapeSql(PI_HdStruct.HIK_NO.Trim().PadLeft(9)) & "', ")
            sbSQL.AppendLine(" TOKSK_CD = '" & EscapeSql(PI_HdStruct.TOKSK_CD) & "', ")
            sbSQL.AppendLine(" TOKSK_NM1 = '" & EscapeSql(PI_HdStruct.TOKSK_NM1) & "', ")
            sbSQL.AppendLine(" TOKSK_NM2 = '" & EscapeSql(PI_HdStruct.TOKSK_NM2) & "', ")
            sbSQL.AppendLine(" GENBA_CD = '" & EscapeSql(PI_HdStruct.GENBA_CD) & "', ")
            sbSQL.AppendLine(" HENK_KBN = '" & EscapeSql(PI_HdStruct.HENK_KBN) & "', ")
            sbSQL.AppendLine(" HIK_SYUBETU = " & PI_HdStruct.HIK_SYUBETU & ", ")
            sbSQL.AppendLine(" SOUKO_CD = '" & EscapeSql(PI_HdStruct.SOUKO_CD) & "', ")
            sbSQL.AppendLine(" HIK_YOTEI_YMD = '" & EscapeSql(PI_HdStruct.HIK_YOTEI_YMD) & "', ")
            sbSQL.AppendLine(" KIBOU_TIME = '" & EscapeSql(PI_HdStruct.KIBOU_TIME) & "', ")
            sbSQL.AppendLine(" LEASE_END_YMD = '" & EscapeSql(PI_HdStruct.LEASE_END_YMD) & "', ")
            sbSQL.AppendLine(" POST_NO = '" & EscapeSql(PI_HdStruct.POST_NO) & "', ")
            sbSQL.AppendLine(" ADR1 = '" & EscapeSql(PI_HdStruct.ADR1) & "', ")
            sbSQL.AppendLine(" ADR2 = '" & EscapeSql(PI_HdStruct.ADR2) & "', ")
            sbSQL.AppendLine(" GOTANTOU = '" & EscapeSql(PI_HdStruct.GOTANTOU) & "', ")
            sbSQL.AppendLine(" TELNO = '" & EscapeSql(PI_HdStruct.TELNO) & "', ")
            sbSQL.AppendLine(" TAN_CD = '" & EscapeSql(PI_HdStruct.TAN_CD) & "', ")
            sbSQL.AppendLine(" BUKA_CD = '" & EscapeSql(PI_HdStruct.BUKA_CD) & "', ")
            sbSQL.AppendLine(" JIGYOU_CD = '" & EscapeSql(PI_HdStruct.JIGYOU_CD) & "', ")
            sbSQL.AppendLine(" HIK_TAN_CD = '" & EscapeSql(PI_HdStruct.HIK_TAN_CD) & "', ")
            sbSQL.AppendLine(" UNCHIN_HIN_CD = '" & EscapeSql(PI_HdStruct.UNCHIN_HIN_CD) & "', ")
            sbSQL.AppendLine(" UNCHIN_HIN_NM1 = '" & EscapeSql(PI_HdStruct.UNCHIN_HIN_NM1) & "', ")
            sbSQL.AppendLine(" UNCHIN_KIN = " & PI_HdStruct.UNCHIN_KIN & ", ")
            sbSQL.AppendLine(" UNCHIN_GENKA = " & PI_HdStruct.UNCHIN_GENKA & ", ")
            sbSQL.AppendLine(" MEMO = '" & EscapeSql(PI_HdStruct.MEMO) & "', ")
            sbSQL.AppendLine(" KENSYU_SUMI_FL = " & PI_HdStruct.KENSYU_SUMI_FL & ", ")
            sbSQL.AppendLine(" DENHA_FL = " & PI_HdStruct.DENHA_FL & ", ")
            Dim iLineCnt As Integer = 0
            For idx As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(idx).KousinSiji = enmKouSiji.Add Then
                    iLineCnt = iLineCnt + 1
                End If
            Next
            ' LINE_CNT is recounted from the Add lines, which are the lines UpdateOneDenpyo
            ' reinserts after deleting the old ones.
            sbSQL.AppendLine(" LINE_CNT = " & iLineCnt & ", ")
            sbSQL.AppendLine(" MNT_PG_ID = 'D57', ")
            sbSQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            sbSQL.AppendLine(" MNT_YMD = '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" CHG_YMD = '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" INPMAN = '" & EscapeSql(PI_HdStruct.INPMAN) & "', ")
            ' Raising CNTER here is what makes a later lock with the old value return -100.
            sbSQL.AppendLine(" CNTER = (CNTER + 1) ")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(" HIK_DATA_NO = " & PI_HdStruct.HIK_DATA_NO & " AND ")
            sbSQL.AppendLine(" KAISYA_CD = '" & EscapeSql(PI_HdStruct.KAISYA_CD) & "' ")

            'UPDATE処理実行
            Select Case m_Com01.RunSql(sbSQL.ToString(), lngKensu)
                Case Com01Def.Com01Err.Ok
                    ' Zero updated rows means no row matched the slip number and company, which
                    ' returns -255 with a message.
                    If lngKensu = 0 Then
                        '更新データがない場合
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                                    & "(引取データヘッダ　データNo[" & PI_HdStruct.HIK_DATA_NO & "])"
                        Exit Try
                    Else
                        '正常終了
                        lngAnsKek = 0
                    End If
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(引取データヘッダ　データNo[" & PI_HdStruct.HIK_DATA_NO & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "引取データヘッダの更新に失敗しました。" & vbCrLf _
                                & "(引取データヘッダ　データNo[" & PI_HdStruct.HIK_DATA_NO & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function
    '-----------------------------------------------------------------------------------------
    '　機能：引取データヘッダーの削除処理 D51_HIK_HD 
    '　引数：
    '-----------------------------------------------------------------------------------------
    Public Function Delete_D51_HIK_HD(ByVal PI_KaisyaCd As String, ByVal PI_HikDataNo As Integer, _
                            ByRef PO_ErrMsg As String) As Integer
        ' Deletes the header row by slip number and company. The row count is read but not
        ' checked, so deleting a row that is already gone still returns 0.
        Dim lngAnsKek As Integer = -255
        Dim strSQL As String
        Dim lngKensu As Integer

        Try

            PO_ErrMsg = ""
            strSQL = ""
            strSQL = strSQL & "DELETE FROM D51_HIK_HD "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HIK_DATA_NO = " & PI_HikDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' "
            Select Case m_Com01.RunSql(strSQL, lngKensu)
                Case Com01Def.Com01Err.Ok
                    '正常終了
                    lngAnsKek = 0

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(引取データヘッダ　データNo[" & PI_HikDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "引取データヘッダの更新に失敗しました。" & vbCrLf _
                                & "(引取データヘッダ　データNo[" & PI_HikDataNo & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function
    '-----------------------------------------------------------------------------------------
    '　機能：引取データ明細の行追加処理　D52_HIK_BD
    '　引数：
    '-----------------------------------------------------------------------------------------
    Public Function Insert_D52_HIK_BD(ByVal PI_KaisyaCd As String, ByVal PI_HikDataNo As Integer, _
                            ByRef PI_BdStruct As gtypHikitoriBd, _
                            ByVal PI_MntYmd As String, _
                            ByRef PO_ErrMsg As String) As Integer

        ' Inserts one line for the given slip. HIK_MEI_SEQ is taken from the structure and not
        ' assigned here, so callers must give each Add line of a slip a distinct number; a
        ' repeated one can fail with the duplicate-key message and -255.
        Dim lngAnsKek As Integer = -255
        Dim lngSqlKek As Com01Def.Com01Err   'SQL実行結果ｺｰﾄﾞ
        Dim sbSQL As New StringBuilder()

        Try

            PO_ErrMsg = ""
            sbSQL.Length = 0
            sbSQL.AppendLine("INSERT INTO D52_HIK_BD (")
            sbSQL.AppendLine(" KAISYA_CD, ")
            sbSQL.AppendLine(" HIK_DATA_NO, ")
            sbSQL.AppendLine(" HIK_MEI_SEQ, ")
            sbSQL.AppendLine(" HIN_CD, ")
            sbSQL.AppendLine(" KIKAKU, ")
            sbSQL.AppendLine(" SIRSK_CD, ")
            sbSQL.AppendLine(" SUR, ")
            sbSQL.AppendLine(" MNT_PG_ID, ")
            sbSQL.AppendLine(" MNT_PC_NM, ")
            sbSQL.AppendLine(" TRK_YMD, ")
            sbSQL.AppendLine(" MNT_YMD, ")
            sbSQL.AppendLine(" CHG_YMD, ")
            sbSQL.AppendLine(" INPMAN, ")
            sbSQL.AppendLine(" CNTER ")
            sbSQL.AppendLine(") VALUES (")
            sbSQL.AppendLine(" '" & EscapeSql(PI_KaisyaCd) & "', ")
            sbSQL.AppendLine(" " & PI_HikDataNo & ", ")
            ' New lines always start at CNTER 0, whatever the structure's CNTER holds.
            sbSQL.AppendLine(" " & PI_BdStruct.HIK_MEI_SEQ & ", ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.HIN_CD) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.KIKAKU) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.SIRSK_CD) & "', ")
            sbSQL.AppendLine(" " & PI_BdStruct.SUR & ", ")
            sbSQL.AppendLine(" 'D57', ")
            sbSQL.AppendLine(" '" & gstrTanmatuName & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_BdStruct.INPMAN) & "', ")
            sbSQL.AppendLine(" 0 ")
            sbSQL.AppendLine(") ")

            Select Case m_Com01.RunSql(sbSQL.ToString, 0)
                Case Com01Def.Com01Err.Ok
                    '正常終了
                    lngAnsKek = 0
                Case Com01Def.Com01Err.PrKeyErr
                    '既にデータがある場合
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                                "(引取データボディ　データNo[" & PI_HikDataNo & "]　明細SEQ[" & PI_BdStruct.HIK_MEI_SEQ & "])"
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(引取データボディ　データNo[" & PI_HikDataNo & "]　明細SEQ[" & PI_BdStruct.HIK_MEI_SEQ & "])"
                Case Else
                    PO_ErrMsg = "引取データボディの追加に失敗しました。" & vbCrLf & _
                                "(引取データボディ　データNo[" & PI_HikDataNo & "]　明細SEQ[" & PI_BdStruct.HIK_MEI_SEQ & "])"
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function
    '-----------------------------------------------------------------------------------------
    '　機能：引取データ明細の行更新処理　D52_HIK_BD
    '　引数：
    '-----------------------------------------------------------------------------------------
    Public Function Update_D52_HIK_BD(ByVal PI_KaisyaCd As String, ByVal PI_HikDataNo As Integer, _
                            ByRef PI_BdStruct As gtypHikitoriBd, _
                            ByVal PI_MntYmd As String, _
                            ByRef PO_ErrMsg As String) As Integer

        ' Sets SUR and the maintenance stamps for the lines of a slip that match HIN_CD, KIKAKU
        ' and SIRSK_CD rather than HIK_MEI_SEQ, so every line with the same three codes gets the
        ' same SUR and a CNTER raised by one. Zero matched lines returns -255.
        Dim lngAnsKek As Integer = -255
        Dim lngSqlKek As Com01Def.Com01Err   'SQL実行結果ｺｰﾄﾞ
        Dim lngKensu As Integer
        Dim sbSQL As New StringBuilder()

        Try

            PO_ErrMsg = ""
            sbSQL.Length = 0
            sbSQL.AppendLine("UPDATE D52_HIK_BD SET ")
            sbSQL.AppendLine(" SUR = " & PI_BdStruct.SUR & ", ")
            sbSQL.AppendLine(" MNT_PG_ID = 'D57', ")
            sbSQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            sbSQL.AppendLine(" MNT_YMD = '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" CHG_YMD = '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" INPMAN = '" & EscapeSql(PI_BdStruct.INPMAN) & "', ")
            sbSQL.AppendLine(" CNTER = (CNTER + 1) ")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(" HIK_DATA_NO = " & PI_HikDataNo & " AND ")
            ' These three codes, together with the slip number and company, are the whole match;
            ' HIK_MEI_SEQ plays no part.
            sbSQL.AppendLine(" HIN_CD = '" & EscapeSql(PI_BdStruct.HIN_CD) & "' AND ")
            sbSQL.AppendLine(" KIKAKU = '" & EscapeSql(PI_BdStruct.KIKAKU) & "' AND ")
            sbSQL.AppendLine(" SIRSK_CD = '" & EscapeSql(PI_BdStruct.SIRSK_CD) & "' AND ")
            sbSQL.AppendLine(" KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' ")

            Select Case m_Com01.RunSql(sbSQL.ToString(), lngKensu)
                Case Com01Def.Com01Err.Ok
                    If lngKensu = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                                    & "(引取データボディ" _
                                    & " データNo[" & PI_HikDataNo & "]" _
                                    & " 商品CD[" & PI_BdStruct.HIN_CD & "]" _
                                    & " 管理番号[" & PI_BdStruct.KIKAKU & "]" _
                                    & " 仕入先CD[" & PI_BdStruct.SIRSK_CD & "])"
                        Exit Try
                    Else
                        '正常終了
                        lngAnsKek = 0
                    End If
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(引取データボディ" _
                                & " データNo[" & PI_HikDataNo & "]" _
                                & " 商品CD[" & PI_BdStruct.HIN_CD & "]" _
                                & " 管理番号[" & PI_BdStruct.KIKAKU & "]" _
                                & " 仕入先CD[" & PI_BdStruct.SIRSK_CD & "])"
                Case Else
                    PO_ErrMsg = "引取データボディの更新に失敗しました。" & vbCrLf _
                                & "(引取データボディ" _
                                & " データNo[" & PI_HikDataNo & "]" _
                                & " 商品CD[" & PI_BdStruct.HIN_CD & "]" _
                                & " 管理番号[" & PI_BdStruct.KIKAKU & "]" _
                                & " 仕入先CD[" & PI_BdStruct.SIRSK_CD & "])"
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function
    '-----------------------------------------------------------------------------------------
    '　機能：引取データ明細の行削除処理 D52_HIK_BD 
    '　引数：
    '-----------------------------------------------------------------------------------------
    Public Function Delete_D52_HIK_BD(ByVal PI_KaisyaCd As String, ByVal PI_HikDataNo As Integer, _
                               ByRef PO_ErrMsg As String) As Integer
        ' Deletes every line of the slip in one statement. Zero rows is success, so a slip without
        ' lines can be updated or deleted without error.
        Dim lngAnsKek As Integer = -255
        Dim strSQL As String
        Dim lngKensu As Integer

        Try

            PO_ErrMsg = ""
            strSQL = ""
            strSQL = strSQL & "DELETE FROM D52_HIK_BD "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HIK_DATA_NO = " & PI_HikDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' "
            Select Case m_Com01.RunSql(strSQL, lngKensu)

                Case Com01Def.Com01Err.Ok
                    '正常終了
                    lngAnsKek = 0

                Case Com01Def.Com01Err.LockErr
                    '更新エラー
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(引取データボディ　データNo[" _
                                            & PI_HikDataNo & "]"
                    PO_ErrMsg = PO_ErrMsg & ")"
                    Exit Try

                Case Else
                    '更新エラー
                    PO_ErrMsg = "引取データボディの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(引取データボディ　データNo[" _
                                            & PI_HikDataNo & "]"
                    PO_ErrMsg = PO_ErrMsg & ")"
                    Exit Try

            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : D51引取Hdログデータのinsert処理
    '==========================================================================
    Public Function Insert_DR51_HIK_HD_LOG(ByVal PI_KaisyaCd As String, ByVal PI_HikDataNo As Integer, _
                                            ByVal PI_LogKbn As genmLogKbn, _
                                            ByVal PI_MntYmd As String, _
                                            ByRef PO_ErrMsg As String) As Integer

        ' Copies the current header row into DR51_HIK_HD_LOG with INSERT ... SELECT, so it must
        ' run while the row exists. LOG_FL takes PI_LogKbn, MNT_YMD and CHG_YMD take PI_MntYmd,
        ' and the other columns are copied as stored. The affected-row count is not read, so a
        ' missing header is not reported by count.
        Dim lngAnsKek As Integer = -255
        Dim lngSqlKek As Com01Def.Com01Err   'SQL実行結果ｺｰﾄﾞ
        Dim sbSQL As New StringBuilder()

        Try
            PO_ErrMsg = ""

            'INSERT文作成
            sbSQL.Length = 0
            sbSQL.AppendLine("INSERT INTO DR51_HIK_HD_LOG (")
            sbSQL.AppendLine(" KAISYA_CD, ")
            sbSQL.AppendLine(" HIK_DATA_NO, ")
            sbSQL.AppendLine(" HIK_NO, ")
            sbSQL.AppendLine(" TOKSK_CD, ")
            sbSQL.AppendLine(" TOKSK_NM1, ")
            sbSQL.AppendLine(" TOKSK_NM2, ")
            sbSQL.AppendLine(" GENBA_CD, ")
            sbSQL.AppendLine(" HENK_KBN, ")
            sbSQL.AppendLine(" HIK_SYUBETU, ")
            sbSQL.AppendLine(" SOUKO_CD, ")
            sbSQL.AppendLine(" HIK_YOTEI_YMD, ")
            sbSQL.AppendLine(" KIBOU_TIME, ")
            sbSQL.AppendLine(" LEASE_END_YMD, ")
            sbSQL.AppendLine(" POST_NO, ")
            sbSQL.AppendLine(" ADR1, ")
            sbSQL.AppendLine(" ADR2, ")
            sbSQL.AppendLine(" GOTANTOU, ")
            sbSQL.AppendLine(" TELNO, ")
            sbSQL.AppendLine(" TAN_CD, ")
            sbSQL.AppendLine(" BUKA_CD, ")
            sbSQL.AppendLine(" JIGYOU_CD, ")
            sbSQL.AppendLine(" HIK_TAN_CD, ")
            sbSQL.AppendLine(" UNCHIN_HIN_CD, ")
            sbSQL.AppendLine(" UNCHIN_HIN_NM1, ")
            sbSQL.AppendLine(" UNCHIN_KIN, ")
            sbSQL.AppendLine(" UNCHIN_GENKA, ")
            sbSQL.AppendLine(" MEMO, ")
            sbSQL.AppendLine(" KENSYU_SUMI_FL, ")
            sbSQL.AppendLine(" DENHA_FL, ")
            sbSQL.AppendLine(" LINE_CNT, ")
            sbSQL.AppendLine(" MNT_PG_ID, ")
            sbSQL.AppendLine(" MNT_PC_NM, ")
            sbSQL.AppendLine(" LOG_FL, ")
            sbSQL.AppendLine(" TRK_YMD, ")
            sbSQL.AppendLine(" MNT_YMD, ")
            sbSQL.AppendLine(" CHG_YMD, ")
            sbSQL.AppendLine(" INPMAN, ")
            sbSQL.AppendLine(" CNTER ")
            sbSQL.AppendLine(") ")
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" HH.KAISYA_CD, ")
            sbSQL.AppendLine(" HH.HIK_DATA_NO, ")
            sbSQL.AppendLine(" HH.HIK_NO, ")
            sbSQL.AppendLine(" HH.TOKSK_CD, ")
            sbSQL.AppendLine(" HH.TOKSK_NM1, ")
            sbSQL.AppendLine(" HH.TOKSK_NM2, ")
            sbSQL.AppendLine(" HH.GENBA_CD, ")
            sbSQL.AppendLine(" HH.HENK_KBN, ")
            sbSQL.AppendLine(" HH.HIK_SYUBETU, ")
            sbSQL.AppendLine(" HH.SOUKO_CD, ")
            sbSQL.AppendLine(" HH.HIK_YOTEI_YMD, ")
            sbSQL.AppendLine(" HH.KIBOU_TIME, ")
            sbSQL.AppendLine(" HH.LEASE_END_YMD, ")
            sbSQL.AppendLine(" HH.POST_NO, ")
            sbSQL.AppendLine(" HH.ADR1, ")
            sbSQL.AppendLine(" HH.ADR2, ")
            sbSQL.AppendLine(" HH.GOTANTOU, ")
            sbSQL.AppendLine(" HH.TELNO, ")
            sbSQL.AppendLine(" HH.TAN_CD, ")
            sbSQL.AppendLine(" HH.BUKA_CD, ")
            sbSQL.AppendLine(" HH.JIGYOU_CD, ")
            sbSQL.AppendLine(" HH.HIK_TAN_CD, ")
            sbSQL.AppendLine(" HH.UNCHIN_HIN_CD, ")
            sbSQL.AppendLine(" HH.UNCHIN_HIN_NM1, ")
            sbSQL.AppendLine(" HH.UNCHIN_KIN, ")
            sbSQL.AppendLine(" HH.UNCHIN_GENKA, ")
            sbSQL.AppendLine(" HH.MEMO, ")
            sbSQL.AppendLine(" HH.KENSYU_SUMI_FL, ")
            sbSQL.AppendLine(" HH.DENHA_FL, ")
            sbSQL.AppendLine(" HH.LINE_CNT, ")
            sbSQL.AppendLine(" HH.MNT_PG_ID, ")
            sbSQL.AppendLine(" HH.MNT_PC_NM, ")
            ' PI_LogKbn is written as its integer value inside quotes.
            sbSQL.AppendLine(" '" & PI_LogKbn & "', ")
            sbSQL.AppendLine(" HH.TRK_YMD, ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            ' For a delete log, INPMAN is replaced by the global gstrInpMan; insert and update
            ' logs keep the row's own INPMAN.
            If PI_LogKbn = genmLogKbn.Delete Then
                sbSQL.AppendLine(" '" & gstrInpMan & "', ")
            Else
                sbSQL.AppendLine(" HH.INPMAN, ")
            End If
            sbSQL.AppendLine(" HH.CNTER ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D51_HIK_HD AS HH ")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(" HH.HIK_DATA_NO = " & PI_HikDataNo & " AND ")
            sbSQL.AppendLine(" HH.KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' ")

            Select Case m_Com01.RunSql(sbSQL.ToString, 0)
                Case Com01Def.Com01Err.Ok
                    '正常終了
                    lngAnsKek = 0
                Case Com01Def.Com01Err.PrKeyErr
                    '既にデータがある場合
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                                "(引取履歴データヘッダ　データNo[" & PI_HikDataNo & "]　更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(引取履歴データヘッダ　データNo[" & PI_HikDataNo & "]　更新日時[" & PI_MntYmd & "])"
                Case Else
                    PO_ErrMsg = "引取履歴データヘッダの追加に失敗しました。" & vbCrLf & _
                                "(引取履歴データヘッダ　データNo[" & PI_HikDataNo & "]　更新日時[" & PI_MntYmd & "])"
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function

    '==========================================================================
    ' 機能      : D52引取Bdログデータのinsert処理
    '==========================================================================
    Public Function Insert_DR52_HIK_BD_LOG_All(ByVal PI_KaisyaCd As String, ByVal PI_HikDataNo As Integer, _
                                            ByVal PI_LogKbn As genmLogKbn, _
                                            ByVal PI_MntYmd As String, _
                                            ByRef PO_ErrMsg As String) As Integer

        ' Copies every current line of the slip into DR52_HIK_BD_LOG in one INSERT ... SELECT,
        ' stamped with PI_MntYmd and following the same INPMAN rule as the header log. A slip with
        ' no lines copies nothing.
        Dim lngAnsKek As Integer = -255
        Dim lngSqlKek As Com01Def.Com01Err   'SQL実行結果ｺｰﾄﾞ
        Dim sbSQL As New StringBuilder()

        Try
            PO_ErrMsg = ""

            'INSERT文作成
            sbSQL.Length = 0
            sbSQL.AppendLine("INSERT INTO DR52_HIK_BD_LOG (")
            sbSQL.AppendLine(" KAISYA_CD, ")
            sbSQL.AppendLine(" HIK_DATA_NO, ")
            sbSQL.AppendLine(" HIK_MEI_SEQ, ")
            sbSQL.AppendLine(" HIN_CD, ")
            sbSQL.AppendLine(" KIKAKU, ")
            sbSQL.AppendLine(" SIRSK_CD, ")
            sbSQL.AppendLine(" SUR, ")
            sbSQL.AppendLine(" MNT_PG_ID, ")
            sbSQL.AppendLine(" MNT_PC_NM, ")
            sbSQL.AppendLine(" TRK_YMD, ")
            sbSQL.AppendLine(" MNT_YMD, ")
            sbSQL.AppendLine(" CHG_YMD, ")
            sbSQL.AppendLine(" INPMAN, ")
            sbSQL.AppendLine(" CNTER ")
            sbSQL.AppendLine(") ")
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" HB.KAISYA_CD, ")
            sbSQL.AppendLine(" HB.HIK_DATA_NO, ")
            sbSQL.AppendLine(" HB.HIK_MEI_SEQ, ")
            sbSQL.AppendLine(" HB.HIN_CD, ")
            sbSQL.AppendLine(" HB.KIKAKU, ")
            sbSQL.AppendLine(" HB.SIRSK_CD, ")
            sbSQL.AppendLine(" HB.SUR, ")
            sbSQL.AppendLine(" HB.MNT_PG_ID, ")
            sbSQL.AppendLine(" HB.MNT_PC_NM, ")
            sbSQL.AppendLine(" HB.TRK_YMD, ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            sbSQL.AppendLine(" '" & EscapeSql(PI_MntYmd) & "', ")
            If PI_LogKbn = genmLogKbn.Delete Then
                sbSQL.AppendLine(" '" & gstrInpMan & "', ")
            Else
                sbSQL.AppendLine(" HB.INPMAN, ")
            End If
            '
            sbSQL.AppendLine(" HB.CNTER ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D52_HIK_BD AS HB ")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(" HB.HIK_DATA_NO = " & PI_HikDataNo & " AND ")
            sbSQL.AppendLine(" HB.KAISYA_CD = '" & EscapeSql(PI_KaisyaCd) & "' ")

            Select Case m_Com01.RunSql(sbSQL.ToString, 0)
                Case Com01Def.Com01Err.Ok
                    '正常終了
                    lngAnsKek = 0
                Case Com01Def.Com01Err.PrKeyErr
                    '既にデータがある場合
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                                "(引取履歴データボディ データNo[" & PI_HikDataNo & "]" _
                                                & " 更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(引取履歴データボディ データNo[" & PI_HikDataNo & "]" _
                                                & " 更新日時[" & PI_MntYmd & "])"
                Case Else
                    PO_ErrMsg = "引取履歴データボディの追加に失敗しました。" & vbCrLf & _
                                "(引取履歴データボディ データNo[" & PI_HikDataNo & "]" _
                                                & " 更新日時[" & PI_MntYmd & "])"
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        Return lngAnsKek

    End Function

End Class
