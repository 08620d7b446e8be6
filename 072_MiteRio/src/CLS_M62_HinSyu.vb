' Reads and maintains rows of the M62_HIN_SYU table for the company code in FK01.gstrKaiCd,
' sending SQL text built here through the Com01 object given to the constructor. The readers build
' their SELECT with FncMakeSqlRead, and the structure-based readers map each DataRow onto
' gtypHinSyu with SetToStruct. The writers can open their own transaction when PI_CanCommit is
' True. Before touching a row, FncUpdate and FncDelete take an update lock with FncLockMyRec, and
' FncDelete first asks FncDeleteCheck whether any detail table or product row still uses the code.
' Every Function reports through an Integer code and a ByRef message, and each writer rolls back
' in Finally when a transaction it opened has failed.
Option Strict On

Public Class CLS_M62_HinSyu

    '************************************************************************************************
    '*　クラス名    ：M62_HIN_SYU
    '*　クラス概要  ：商品種別マスタ
    '************************************************************************************************
    Private Const C_CLASS_NAME As String = "CLS_M62_HinSyu"     'クラス名を設定

    '-------------------------------------------------------------------------------
    '　Com01
    '-------------------------------------------------------------------------------
    Public m_Com01 As Com01               'Com01クラス

    '-------------------------------------------------------------------------------
    '　コンストラクタ
    'var PI_Com01   : Com01インスタンスへの参照
    '-------------------------------------------------------------------------------
    Public Sub New(ByRef PI_Com01 As Com01)
        ' A Com01 instance is required at construction because every query and command in this
        ' class goes through m_Com01 without checking it for Nothing again.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M62_HinSyu初期化エラー  PI_Com01がNothingです")
        Else
            '■Com01をメンバー変数に保存
            m_Com01 = PI_Com01
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '　構造体
    '-------------------------------------------------------------------------------
    Public Structure gtypHinSyu
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr           '商品種別番号
        Public HIN_SYU_UTIWAKE_FL As FKDef.genmHinSyuUtiwakeFl '内訳転送有無
        Public CD As String '商品種別コード
        Public NM As String '商品種別名称
        Public RM As String '商品種別略名
        Public JUNJO As Integer '表示順序
        Public SIYO_KBN As FKDef.genmHinSyuSiyo '使用区分

        Public YAYOI_KASI_KMK As String '弥生貸方科目
        Public YAYOI_KASI_HJO As String '弥生貸方補助科目
        Public BUGYO_KASI_KMK As String '部行貸方科目
        Public BUGYO_KASI_HJO As String '部行貸方補助科目
        Public DAIJIN_KASI_KMK As String '大臣貸方科目
        Public DAIJIN_KASI_HJO As String '大臣貸方補助科目
        ''' <summary>
        ''' TRK_YMD and MNT_YMD are kept as text. SetToStruct fills them in yyyy/MM/dd HH:mm:ss
        ''' form. FncInsert and FncUpdate send a non-empty value back as written, with quotes
        ''' doubled, and use FK01.gcnnMain.GetSvrTime(False) when the value is empty.
        ''' </summary>
        Public TRK_YMD As String '登録年月日
        Public MNT_YMD As String '最終更新年月日
        Public INPMAN As String '入力者
        ''' <summary>
        ''' CNTER is the operation counter used for the optimistic check. FncInsert stores 0, each
        ''' FncUpdate adds 1 in SQL, and FncLockMyRec compares against it unless it is -1.
        ''' </summary>
        Public CNTER As Integer '操作カウンター

        Public KousinSiji As MstDef.defKousin '更新指示
        ''' <summary>
        ''' These are the defaults a record gets before it is filled or when a read fails. CNTER =
        ''' -1 matters: if a structure that was only initialized is passed to FncUpdate,
        ''' FncLockMyRec skips the counter comparison. JUNJO starts at 255 and the usage flag starts
        ''' at SiyoOff.
        ''' </summary>
        Public Sub Initialize()
            HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai
            HIN_SYU_UTIWAKE_FL = FKDef.genmHinSyuUtiwakeFl.Hanbai
            CD = ""
            NM = ""
            RM = ""
            SIYO_KBN = FKDef.genmHinSyuSiyo.SiyoOff
            JUNJO = 255
            YAYOI_KASI_KMK = ""
            YAYOI_KASI_HJO = ""
            BUGYO_KASI_KMK = ""
            BUGYO_KASI_HJO = ""
            DAIJIN_KASI_KMK = ""
            DAIJIN_KASI_HJO = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    '-------------------------------------------------------------------------------
    '　商品種別マスタ全件取得メソッド
    'var PO_DataList    : データ取得結果を設定するリストオブジェクト
    'var PO_ErrMsg      : エラーの場合のエラーメッセージが設定される
    'var PI_GetSystemUse : 0:内部利用の商品種別は取得しない 1:内部利用の商品種別も取得する
    'Ret                : 0=取得成功 0以外=取得失敗
    '-------------------------------------------------------------------------------
    Public Function GetHinSyu(ByRef PO_DataList As List(Of gtypHinSyu), ByRef PO_ErrMsg As String, _
                              Optional ByVal PI_GetSystemUse As Boolean = False) As Integer

        ' -255 is the result for every early exit that does not set its own code. Successful reads
        ' give 0, and an Inv result from ExecuteAdapter gives 15.
        GetHinSyu = -255        '戻り値初期化
        Dim Com01Ret As Com01Def.Com01Err      'Com01関数戻り値
        Dim strSQL As String                                                'SQL文
        Dim dsDataSet As DataSet = Nothing                                  'データセット
        Dim rowDataRow As DataRow   'データロウ
        Dim Data As New gtypHinSyu

        Try
            PO_ErrMsg = ""          'エラーメッセージ初期化

            '■引数をチェック
            If PO_DataList Is Nothing Then
                ' The list is the caller's ByRef output, so a Nothing list is reported with a
                ' message and the result stays -255.
                PO_ErrMsg = "商品種別データを設定するリストがNothingです"
                Exit Try
            End If
            ' Clearing first means the caller never sees rows left over from an earlier call. It
            ' also means the list is already empty when the 15 (Inv) path returns.
            PO_DataList.Clear()     '初期化

            '商品種別マスタを検索
            strSQL = ""
            ' The empty code selects every row of this company. Rows whose kind is
            ' SystemUse_Jokyaku are always left out. Rows whose kind is SystemUse are included
            ' only when PI_GetSystemUse is True.
            strSQL = Me.FncMakeSqlRead("", PI_GetSystemUse) '全件取得なのでコード指定なし

            '■DataSetを取得
            dsDataSet = New DataSet()
            Com01Ret = Me.m_Com01.ExecuteAdapter(strSQL, dsDataSet, "")
            ' A negative Com01 result is a read failure and leaves -255. Inv returns 15 with the
            ' list left empty. Any other non-negative result falls through and copies the rows.
            If Com01Ret < 0 Then
                PO_ErrMsg = "商品種別マスタの読み込みに失敗しました。"
                Exit Try

            ElseIf Com01Ret = Com01Def.Com01Err.Inv Then
                GetHinSyu = 15
                dsDataSet.Dispose()     ' データセットのオブジェクトを破棄
                dsDataSet = Nothing
                Exit Try
            End If

            '■リストに格納
            For ii As Integer = 0 To dsDataSet.Tables(0).Rows.Count - 1
                rowDataRow = dsDataSet.Tables(0).Rows.Item(ii)      ' 行を取得(DataRow)
                ' The single Data variable is reused for every row. SetToStruct calls Initialize
                ' first, so no field carries over from the previous row. Because gtypHinSyu is a
                ' structure, Add stores a copy. The list ends up in HIN_SYU_CD order, as set by
                ' the ORDER BY in FncMakeSqlRead.
                Me.SetToStruct(rowDataRow, Data)        'データセット
                PO_DataList.Add(Data)
            Next ii

            dsDataSet.Dispose()     ' データセットのオブジェクトを破棄
            dsDataSet = Nothing

            ' The Dispose and Nothing above keep Finally from disposing the same DataSet a second
            ' time.
            GetHinSyu = 0
            Exit Try

        Catch oExcept As Exception
            ' GetFrame(0) here is the frame of the method running the Catch. The message becomes
            ' the exception text, a blank line, the declaring class and the method name. The
            ' return value stays -255.
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & oFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & oFrame.GetMethod.Name
        Finally
            Try
                ' Finally disposes the DataSet only when an early exit or an exception left it
                ' alive. Errors from Dispose are swallowed so they cannot replace the result or
                ' the message already set.
                If dsDataSet Is Nothing = False Then
                    dsDataSet.Dispose()     ' データセットのオブジェクトを破棄
                End If
            Catch oExcept As Exception
                '処理なし
            End Try
        End Try
    End Function

    '%************************************************************************* 
    '　機能：データロウから構造体に取得する関数
    'var PI_DataRow	:データロウ
    'var PO_Struct  :データを取得する構造体
    '%************************************************************************* 
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypHinSyu)
        ' SetToStruct calls Initialize first so every field starts from its default. CStr, CInt
        ' and CDate throw on a DBNull column, so a NULL in any read column ends in the caller's
        ' Catch with code -255.
        PO_Struct.Initialize()

        With PI_DataRow
            ' CType turns the stored integer straight into the enum. A value that is not a defined
            ' member is still accepted as it is.
            PO_Struct.HIN_SYU_BNR = CType(.Item("HIN_SYU_BNR"), FKDef.genmHinSyuBnr)
            PO_Struct.HIN_SYU_UTIWAKE_FL = CType(.Item("HIN_SYU_UTIWAKE_FL"), FKDef.genmHinSyuUtiwakeFl)
            PO_Struct.CD = CStr(.Item("HIN_SYU_CD"))
            PO_Struct.NM = CStr(.Item("HIN_SYU_NM"))
            PO_Struct.RM = CStr(.Item("HIN_SYU_RM"))
            PO_Struct.SIYO_KBN = CType(.Item("SIYO_KBN"), FKDef.genmHinSyuSiyo)
            PO_Struct.JUNJO = CInt(.Item("JUNJO"))

            PO_Struct.YAYOI_KASI_KMK = CStr(.Item("YAYOI_KASI_KMK")) '弥生貸方科目
            PO_Struct.YAYOI_KASI_HJO = CStr(.Item("YAYOI_KASI_HJO")) '弥生貸方補助科目
            PO_Struct.BUGYO_KASI_KMK = CStr(.Item("BUGYO_KASI_KMK")) '部行貸方科目
            PO_Struct.BUGYO_KASI_HJO = CStr(.Item("BUGYO_KASI_HJO")) '部行貸方補助科目
            PO_Struct.DAIJIN_KASI_KMK = CStr(.Item("DAIJIN_KASI_KMK")) '大臣貸方科目
            PO_Struct.DAIJIN_KASI_HJO = CStr(.Item("DAIJIN_KASI_HJO")) '大臣貸方補助科目


            ' The invariant format info keeps the slash and colon separators and the 24-hour clock
            ' fixed, whatever the current thread culture is. FncInsert and FncUpdate can later
            ' send this text back as it stands.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With
    End Sub


    '-------------------------------------------------------------------------------
    '　商品種別マスタ全件取得メソッド
    'var PO_Ds      : データ取得結果を設定するDataSet
    'var PI_TableNm : テーブル名(NullOK)
    'var PO_ErrMsg  : エラーの場合のエラーメッセージが設定される
    'Ret            : 0=取得成功 0以外=取得失敗
    '-------------------------------------------------------------------------------
    Public Function GetHinSyu(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer

        ' This overload fills the caller's DataSet under PI_TableNm and does not dispose it,
        ' because the caller owns it. FncMakeSqlRead is called without PI_GetSystemUse, so rows of
        ' kind SystemUse are always left out here.
        GetHinSyu = -255        '戻り値初期化
        Dim Com01Ret As Com01Def.Com01Err      'Com01関数戻り値
        Dim strSQL As String        'SQL文

        Try
            PO_ErrMsg = ""          'エラーメッセージ初期化

            '■引数をチェック
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "商品種別データを設定するDataSetがNothingです"
                Exit Try
            End If

            '商品種別マスタを検索
            strSQL = ""
            strSQL = Me.FncMakeSqlRead("")      '全件取得なのでコード指定なし

            '■DataAdapterを取得
            Com01Ret = Me.m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)
            If Com01Ret < 0 Then
                PO_ErrMsg = "商品種別マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' 15 tells the caller the query came back Inv. The DataSet is still the caller's to
            ' inspect or dispose.
            If Com01Ret = Com01Def.Com01Err.Inv Then
                GetHinSyu = 15
                Exit Try
            End If
            GetHinSyu = 0

        Catch oExcept As Exception
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & oFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & oFrame.GetMethod.Name
        End Try

    End Function
    '%************************************************************************* 
    '　機能：指定したコードで読み込むためのSQL文を作成
    'var PI_Cd      : コード指定（""の場合は全件読み込み）
    'var PI_GetSystemUse : 0:内部利用の商品種別は取得しない 1:内部利用の商品種別も取得する
    'Ret            : SQL文
    '%************************************************************************* 
    Private Function FncMakeSqlRead( _
                        ByVal PI_Cd As String _
                              , Optional ByVal PI_GetSystemUse As Boolean = False _
                              ) As String

        ' FncMakeSqlRead builds the SELECT used by all three readers. With PI_Cd "" and
        ' PI_GetSystemUse False, the WHERE reads: HIN_SYU_BNR <> SystemUse AND HIN_SYU_BNR <>
        ' SystemUse_Jokyaku AND KAISYA_CD = the company code.
        Dim strSQL As String

        strSQL = ""

        strSQL = strSQL & "SELECT "
        strSQL = strSQL & " HNS.*  "

        strSQL = strSQL & "FROM "
        strSQL = strSQL & " M62_HIN_SYU AS HNS "

        strSQL = strSQL & " WHERE "
        ' Each optional condition ends in AND. That is valid only because the KAISYA_CD condition
        ' is always appended last to close the WHERE clause.
        If PI_GetSystemUse = False Then '内部利用の商品種別は取得しない
            strSQL = strSQL & " HIN_SYU_BNR <> " & FKDef.genmHinSyuBnr.SystemUse & " AND "
        End If
        strSQL = strSQL & " HIN_SYU_BNR <> " & FKDef.genmHinSyuBnr.SystemUse_Jokyaku & " AND "
        ' A non-empty code narrows the read to one row. A code such as A'B is written as 'A''B' by
        ' FncSqlStr, so the quote stays inside the literal.
        If PI_Cd <> "" Then
            strSQL = strSQL & " HNS.HIN_SYU_CD = '" & FncSqlStr(PI_Cd) & "' AND "
        End If
        strSQL = strSQL & " KAISYA_CD = '" & FncSqlStr(FK01.gstrKaiCd) & "' "

        ' Rows come back sorted by code, not by the display order in JUNJO.
        strSQL = strSQL & "ORDER BY HNS.HIN_SYU_CD ASC "

        FncMakeSqlRead = strSQL

    End Function

    '%************************************************************************* 
    '　機能：SQL文の文字列リテラル用に単一引用符をエスケープする
    'var PI_Str     : 対象文字列
    'Ret            : エスケープ後の文字列
    '%************************************************************************* 
    Private Function FncSqlStr(ByVal PI_Str As String) As String
        ' Each single quote is doubled. For example, O'Neil becomes O''Neil, which SQL reads back
        ' as O'Neil inside a quoted literal.
        FncSqlStr = Replace(PI_Str, "'", "''")
    End Function

    '-------------------------------------------------------------------------------
    '　商品種別マスタ１件読込メソッド
    'var PI_HinSyuCd : 読み込む商品種別コード
    'var PO_Data     : データを設定する構造体
    'var PO_ErrMsg   : エラーメッセージが設定される
    'Ret             : 0=取得成功 0以外=取得失敗
    '-------------------------------------------------------------------------------
    Public Function GetOneHinSyu(ByVal PI_HinSyuCd As String, ByRef PO_Data As gtypHinSyu, ByRef PO_ErrMsg As String) As Integer

        GetOneHinSyu = -255     '戻り値初期化
        Dim Com01Ret As Com01Def.Com01Err      'Com01関数戻り値
        Dim strSQL As String                                                'SQL文
        Dim dsDataSet As DataSet = Nothing                                  'データセット
        Dim rowDataRow As DataRow   'データロウ

        Try
            PO_ErrMsg = ""          '戻り値初期化
            ' PO_Data is reset before any query, so on every failure path the caller gets the
            ' Initialize defaults rather than stale values.
            PO_Data.Initialize()
            '商品種別マスタを検索
            strSQL = ""
            ' Only the code is passed, so PI_GetSystemUse keeps its default of False. A code whose
            ' kind is SystemUse or SystemUse_Jokyaku is filtered out and is not returned here.
            strSQL = FncMakeSqlRead(PI_HinSyuCd)

            '■DataSetを取得
            dsDataSet = New DataSet()
            Com01Ret = Me.m_Com01.ExecuteAdapter(strSQL, dsDataSet, "")
            If Com01Ret < 0 Then
                PO_ErrMsg = "商品種別マスタの読み込みに失敗しました。"
                Exit Try

            ElseIf Com01Ret = Com01Def.Com01Err.Inv Then
                GetOneHinSyu = 15
                dsDataSet.Dispose()     ' データセットのオブジェクトを破棄
                dsDataSet = Nothing
                Exit Try
            End If

            ' Only the first row is read. The filter on code plus company code is expected to
            ' match at most one row.
            rowDataRow = dsDataSet.Tables(0).Rows.Item(0)      ' 行を取得(DataRow)
            Me.SetToStruct(rowDataRow, PO_Data)

            dsDataSet.Dispose()     ' データセットのオブジェクトを破棄
            dsDataSet = Nothing

            GetOneHinSyu = 0
            Exit Try

        Catch oExcept As Exception
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & oFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & oFrame.GetMethod.Name
        Finally
            Try
                If dsDataSet Is Nothing = False Then
                    dsDataSet.Dispose()     ' データセットのオブジェクトを破棄
                End If
            Catch oExcept As Exception
                '処理なし
            End Try
        End Try
    End Function


    '-------------------------------------------------------------------------------
    '　商品種別マスタ１件追加メソッド
    'var PI_AddStruct     : 追加する項目を設定した構造体のインスタンス
    'var PI_CanCommit  : 1の場合トランザクションの開始・コミットを行う
    '                    0の場合トランザクションの処理を行わない
    '                    （既にトランザクションを開始している場合は0を指定）
    'var PO_ErrMsg        : エラーの場合のエラーメッセージが設定される
    'Ret                  : 0=正常終了 0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FncInsert(ByRef PI_AddStruct As gtypHinSyu, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim Com01Ret As Com01Def.Com01Err      'Com01関数戻り値
        ' InTrans is True only while a transaction opened by this call is still open. The Finally
        ' block uses it to decide whether to roll back.
        Dim InTrans As Boolean = False
        Dim strSQL As New System.Text.StringBuilder

        FncInsert = -255                                            '戻り値初期化

        Try
            PO_ErrMsg = ""          'エラーメッセージ初期化

            '■トランザクションの開始
            If PI_CanCommit = True Then
                ' With PI_CanCommit False, no transaction is started or committed here; the insert
                ' runs in whatever transaction the caller already holds.
                Com01Ret = Me.m_Com01.BeginTrans()
                If Com01Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTrans = True
            End If


            '■追加SQLの作成
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO M62_HIN_SYU (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" HIN_SYU_BNR, ")
            strSQL.AppendLine(" HIN_SYU_UTIWAKE_FL, ")
            strSQL.AppendLine(" HIN_SYU_CD, ")
            strSQL.AppendLine(" HIN_SYU_NM, ")
            strSQL.AppendLine(" HIN_SYU_RM, ")
            strSQL.AppendLine(" SIYO_KBN, ")
            strSQL.AppendLine(" JUNJO, ")

            strSQL.AppendLine(" YAYOI_KASI_KMK, ")
            strSQL.AppendLine(" YAYOI_KASI_HJO, ")
            strSQL.AppendLine(" BUGYO_KASI_KMK, ")
            strSQL.AppendLine(" BUGYO_KASI_HJO, ")
            strSQL.AppendLine(" DAIJIN_KASI_KMK, ")
            strSQL.AppendLine(" DAIJIN_KASI_HJO, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES (")
            strSQL.AppendLine("'" & FncSqlStr(FK01.gstrKaiCd) & "', ")
            ' Enum fields are written as their integer values, with CInt and then CStr, so the SQL
            ' holds plain numbers.
            strSQL.AppendLine(CStr(CInt(PI_AddStruct.HIN_SYU_BNR)) & ", ")
            strSQL.AppendLine(CStr(CInt(PI_AddStruct.HIN_SYU_UTIWAKE_FL)) & ", ")
            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.CD) & "', ")
            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.NM) & "', ")
            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.RM) & "', ")
            strSQL.AppendLine(CStr(CInt(PI_AddStruct.SIYO_KBN)) & ", ")
            strSQL.AppendLine(CStr(PI_AddStruct.JUNJO) & ", ")

            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.YAYOI_KASI_KMK) & "', ")
            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.YAYOI_KASI_HJO) & "', ")
            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.BUGYO_KASI_KMK) & "', ")
            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.BUGYO_KASI_HJO) & "', ")
            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.DAIJIN_KASI_KMK) & "', ")
            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.DAIJIN_KASI_HJO) & "', ")

            '登録年月日
            If PI_AddStruct.TRK_YMD <> "" Then
                ' A non-empty TRK_YMD is stored as given. An empty one takes the value of
                ' FK01.gcnnMain.GetSvrTime(False) as it stands, without FncSqlStr.
                strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.TRK_YMD) & "', ")
            Else
                strSQL.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "',")
            End If
            '最終更新年月日
            If PI_AddStruct.MNT_YMD <> "" Then
                strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.MNT_YMD) & "', ")
            Else
                strSQL.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "',")
            End If
            strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.INPMAN) & "', ")
            ' Every new row starts with CNTER 0, whatever the structure holds. A caller that reads
            ' the row back gets 0 for its later FncUpdate.
            strSQL.AppendLine("0 ")
            strSQL.AppendLine(") ")

            '■追加の実行
            Com01Ret = Me.m_Com01.RunSql(strSQL.ToString, 0)
            ' A duplicate primary key returns -100 and a lock conflict returns -115. Any other
            ' non-Ok result leaves -255. All three messages end with the code that was rejected.
            If Com01Ret = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_AddStruct.CD & "])"
                FncInsert = -100
                Exit Try

            ElseIf Com01Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_AddStruct.CD & "])"
                FncInsert = -115
                Exit Try

            ElseIf Com01Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "商品種別マスタの追加に失敗しました。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_AddStruct.CD & "])"
                Exit Try
            End If


            '■正常終了
            If PI_CanCommit = True Then
                ' The result of Commit is not examined. InTrans is cleared only after Commit
                ' returns, so if Commit throws, the Catch runs with InTrans still True and Finally
                ' attempts a rollback.
                Me.m_Com01.Commit()
                InTrans = False
            End If
            FncInsert = 0
            Exit Try

        Catch oExcept As Exception
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & oFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & oFrame.GetMethod.Name
        Finally
            ' The rollback runs only when the call failed and still holds a transaction it opened
            ' itself. With PI_CanCommit False, the caller's transaction is left untouched, even on
            ' failure.
            If FncInsert <> 0 And PI_CanCommit = True And InTrans = True Then ' エラーは発生していてトランザクション中
                Me.m_Com01.RollBack()
                InTrans = False
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　商品種別マスタ１件更新メソッド
    'var PI_UpdStruct     : 更新する項目を設定した構造体のインスタンス
    'var PI_CanCommit  : 1の場合トランザクションの開始・コミットを行う
    '                    0の場合トランザクションの処理を行わない
    '                    （既にトランザクションを開始している場合は0を指定）
    'var PO_ErrMsg        : エラーの場合のエラーメッセージが設定される
    'Ret                  : 0=正常終了 0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypHinSyu, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' intRowCnt receives the affected row count from RunSql. The update only succeeds when
        ' exactly one row changed.
        Dim intRowCnt As Integer
        Dim Com01Ret As Com01Def.Com01Err      'Com01関数戻り値
        Dim InTrans As Boolean = False
        Dim strSQL As New System.Text.StringBuilder
        Dim Ret As Integer

        FncUpdate = -255                                            '戻り値初期化

        Try
            PO_ErrMsg = ""          'エラーメッセージ初期化

            '■トランザクションの開始
            If PI_CanCommit = True Then
                Com01Ret = Me.m_Com01.BeginTrans()
                If Com01Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTrans = True
            End If

            'レコードをロックする
            Ret = Me.FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' The lock is taken inside the transaction, before the UPDATE. The structure's CNTER
            ' is passed so a changed counter fails with -100, a missing row fails with -150 and a
            ' lock failure gives -255. That code is returned to the caller as it is.
            If Ret <> 0 Then
                FncUpdate = Ret
                Exit Try
            End If

            '更新
            strSQL.Length = 0
            strSQL.AppendLine("UPDATE M62_HIN_SYU SET ")
            ' The code is not in SET because it is the key in the WHERE clause. TRK_YMD is not in
            ' the statement, so the registration date is kept.
            strSQL.AppendLine(" HIN_SYU_BNR = " & CStr(CInt(PI_UpdStruct.HIN_SYU_BNR)) & ", ")
            strSQL.AppendLine(" HIN_SYU_UTIWAKE_FL = " & CStr(CInt(PI_UpdStruct.HIN_SYU_UTIWAKE_FL)) & ", ")
            strSQL.AppendLine(" HIN_SYU_NM = '" & FncSqlStr(PI_UpdStruct.NM) & "', ")
            strSQL.AppendLine(" HIN_SYU_RM = '" & FncSqlStr(PI_UpdStruct.RM) & "', ")
            strSQL.AppendLine(" SIYO_KBN = " & CStr(CInt(PI_UpdStruct.SIYO_KBN)) & ", ")
            strSQL.AppendLine(" JUNJO = " & CStr(PI_UpdStruct.JUNJO) & ", ")

            strSQL.AppendLine(" YAYOI_KASI_KMK = '" & FncSqlStr(PI_UpdStruct.YAYOI_KASI_KMK) & "', ")
            strSQL.AppendLine(" YAYOI_KASI_HJO = '" & FncSqlStr(PI_UpdStruct.YAYOI_KASI_HJO) & "', ")
            strSQL.AppendLine(" BUGYO_KASI_KMK = '" & FncSqlStr(PI_UpdStruct.BUGYO_KASI_KMK) & "', ")
            strSQL.AppendLine(" BUGYO_KASI_HJO = '" & FncSqlStr(PI_UpdStruct.BUGYO_KASI_HJO) & "', ")
            strSQL.AppendLine(" DAIJIN_KASI_KMK = '" & FncSqlStr(PI_UpdStruct.DAIJIN_KASI_KMK) & "', ")
            strSQL.AppendLine(" DAIJIN_KASI_HJO = '" & FncSqlStr(PI_UpdStruct.DAIJIN_KASI_HJO) & "', ")

            '最終更新年月日
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSQL.AppendLine(" MNT_YMD = '" & FncSqlStr(PI_UpdStruct.MNT_YMD) & "', ")
            Else
                strSQL.AppendLine(" MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',")
            End If
            strSQL.AppendLine(" INPMAN = '" & FncSqlStr(PI_UpdStruct.INPMAN) & "', ")
            ' The counter is raised in SQL, not taken from the structure. For example, two callers
            ' both read CNTER 3; the first update leaves 4, and the second caller's lock check
            ' sees 4 against 3 and returns -100.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")

            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" HIN_SYU_CD = '" & FncSqlStr(PI_UpdStruct.CD) & "' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & FncSqlStr(FK01.gstrKaiCd) & "' ")


            '■更新の実行
            Com01Ret = Me.m_Com01.RunSql(strSQL.ToString, intRowCnt)
            ' A lock conflict returns -115. Any other non-Ok result leaves -255.
            If Com01Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_UpdStruct.CD & "])"
                FncUpdate = -115
                Exit Try

            ElseIf Com01Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "商品種別マスタの更新に失敗しました。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If

            '■行数チェック
            If intRowCnt <> 1 Then
                ' If no row matched, for example because the code was deleted after the lock, the
                ' count is 0. The update then fails with -255, and Finally rolls back when the
                ' transaction is this call's own.
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If

            '■正常終了
            If PI_CanCommit = True Then
                Me.m_Com01.Commit()
                InTrans = False
            End If
            FncUpdate = 0
            Exit Try

        Catch oExcept As Exception
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & oFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & oFrame.GetMethod.Name
        Finally
            ' The rollback condition is the same as in FncInsert: a failed result, PI_CanCommit
            ' True and a transaction this call opened.
            If FncUpdate <> 0 And PI_CanCommit = True And InTrans = True Then ' エラーは発生していてトランザクション中
                Me.m_Com01.RollBack()
                InTrans = False
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　商品種別マスタ１件削除メソッド
    'var PI_Cd        : 削除する商品種別コード
    'var PI_CanCommit  : 1の場合トランザクションの開始・コミットを行う
    '                    0の場合トランザクションの処理を行わない
    '                    （既にトランザクションを開始している場合は0を指定）
    'var PO_ErrMsg        : エラーの場合のエラーメッセージが設定される
    'Ret                  : 0=正常終了 0以外=異常終了
    '-------------------------------------------------------------------------------
    Public Function FncDelete(ByVal PI_Cd As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim Com01Ret As Com01Def.Com01Err      'Com01関数戻り値
        Dim InTrans As Boolean = False
        Dim strSQL As String
        Dim Ret As Integer

        FncDelete = -255                                            '戻り値初期化

        Try
            PO_ErrMsg = ""          'エラーメッセージ初期化

            '削除可能かチェック
            Ret = Me.FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' The usage check runs before any transaction is opened. A negative result leaves -255
            ' with the check's message. A result of 15 means a product still uses the code and is
            ' returned as -105.
            If Ret < 0 Then
                Exit Try

            ElseIf Ret = 15 Then
                FncDelete = -105
                Exit Try
            End If

            '***** ロジック(トランザクション外) ******************************
            '■トランザクションの開始
            If PI_CanCommit = True Then
                Com01Ret = Me.m_Com01.BeginTrans()
                If Com01Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTrans = True
            End If

            'レコードをロックする
            Ret = Me.FncLockMyRec(PI_Cd, PO_ErrMsg, -1)
            ' Passing -1 skips the counter comparison, so the delete goes ahead whatever CNTER is
            ' now. Only a missing row (-150) or a lock failure stops it here.
            If Ret <> 0 Then
                FncDelete = Ret
                Exit Try
            End If

            '***** ロジック(トランザクション中) ******************************
            '■削除の実行
            strSQL = ""
            strSQL = "DELETE FROM M62_HIN_SYU "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HIN_SYU_CD = '" & FncSqlStr(PI_Cd) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & FncSqlStr(FK01.gstrKaiCd) & "' "

            ' The affected row count is not examined. The lock above has already confirmed the row
            ' existed inside this transaction.
            Com01Ret = Me.m_Com01.RunSql(strSQL, 0)
            If Com01Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_Cd & "])"
                FncDelete = -115
                Exit Try

            ElseIf Com01Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "商品種別マスタの更新に失敗しました。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_Cd & "])"
                Exit Try
            End If

            '***** ロジック(トランザクション外) ******************************
            '■正常終了
            If PI_CanCommit = True Then
                Me.m_Com01.Commit()
                InTrans = False
            End If
            FncDelete = 0
            Exit Try

        Catch oExcept As Exception
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & oFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & oFrame.GetMethod.Name
        Finally
            ' The rollback condition is the same as in FncInsert and FncUpdate, which covers the
            ' lock and delete failures above.
            If FncDelete <> 0 And PI_CanCommit = True And InTrans = True Then ' エラーは発生していてトランザクション中
                Me.m_Com01.RollBack()
                InTrans = False
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　レコードロック処理を行うメソッド（主キー）
    '　※トランザクション中に実行してください
    'var PI_Cd        : 対象商品種別コード
    'var PO_ErrMsg        : エラーの場合のエラーメッセージが設定される
    'var PI_OldCnter  : 操作カウンター 省略した場合は比較を行わない
    '                   
    'Ret                  : 0=ロック成功 0以外=ロック失敗
    '-------------------------------------------------------------------------------
    Public Function FncLockMyRec(ByVal PI_Cd As String _
                                 , ByRef PO_ErrMsg As String _
                                 , Optional ByVal PI_OldCnter As Integer = -1 _
                                 ) As Integer
        Dim Com01Ret As Com01Def.Com01Err      'Com01関数戻り値
        Dim strSQL As String                                                'SQL文
        Dim dsDataSet As DataSet = Nothing                                  'データセット

        FncLockMyRec = -255     '戻り値初期化

        Try
            PO_ErrMsg = ""          'エラーメッセージ初期化

            '***** ロジック **************************************************
            '■対象データをロック
            strSQL = ""
            ' The UPDLOCK table hint keeps an update lock on the selected row until the
            ' surrounding transaction ends. That is why this method must run inside a transaction;
            ' without one, the lock ends with the statement.
            strSQL = "SELECT CNTER FROM M62_HIN_SYU WITH (UPDLOCK) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HIN_SYU_CD = '" & FncSqlStr(PI_Cd) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & FncSqlStr(FK01.gstrKaiCd) & "' "

            'DataSetは取得するが後で破棄する
            dsDataSet = New DataSet()

            Com01Ret = Me.m_Com01.ExecuteAdapter(strSQL, dsDataSet, "")
            ' The result codes are: Ok is 0 unless the counter differs (-100); Inv is -150, with a
            ' message that the row was deleted; LockErr and any other result stay -255, each with
            ' its own message.
            If Com01Ret = Com01Def.Com01Err.Ok Then
                If PI_OldCnter <> -1 Then  'ロック直前に読み込んだCNTERと 一致しているか？
                    ' The comparison uses the CNTER read under the lock. For example, a caller
                    ' holding 5 fails with -100 once another process has saved and raised it to 6.
                    If CInt(dsDataSet.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then ' 一致しない
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_Cd & "])"
                        FncLockMyRec = -100
                        Exit Try
                    End If
                End If
            ElseIf Com01Ret = Com01Def.Com01Err.Inv Then  '対象データが存在しない
                PO_ErrMsg = "他の端末または他の処理により削除されています。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_Cd & "])"
                FncLockMyRec = -150
                Exit Try

            ElseIf Com01Ret = Com01Def.Com01Err.LockErr Then
                ' A lock conflict has no separate return code here and stays -255. This differs
                ' from RunSql's LockErr, which the writers turn into -115.
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_Cd & "])"
                Exit Try
            Else
                PO_ErrMsg = "ロックに失敗しました。"
                PO_ErrMsg &= "(商品種別マスタ　商品種別コード[" & PI_Cd & "])"
                Exit Try
            End If

            '後処理
            dsDataSet.Dispose()     ' データセットを破棄
            dsDataSet = Nothing

            FncLockMyRec = 0
            Exit Try

        Catch oExcept As Exception
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & oFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & oFrame.GetMethod.Name
        Finally
            Try
                ' データセットのNullチェック
                If dsDataSet Is Nothing = False Then
                    dsDataSet.Dispose()     ' データセットを破棄
                End If

            Catch oExcept As Exception
                ' 処理なし...
            End Try
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　削除可能かチェックする関数
    'var PI_DelCd : 削除する商品種別コード
    'var PO_ErrMsg   : エラーの場合のエラーメッセージが設定される
    'Ret             : 0 = 正常終了 15 = 警告終了   それ以外 = 異常終了
    '-------------------------------------------------------------------------------
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer
        Dim Com01Ret As Com01Def.Com01Err      'Com01関数戻り値
        Dim strSQL As String            'SQL文
        Dim dsDataSet As DataSet = Nothing    'データセット
        Dim strTblNm As String          '各テーブル名
        Dim strTblNm2 As String         '各テーブル名(エラーメッセージ用)

        FncDeleteCheck = -255               '戻り値初期化

        Try
            PO_ErrMsg = ""                  'エラーメッセージ初期化
            strTblNm = ""
            strTblNm2 = ""

            '-------------------------------------------------------------------------------
            '見積、受注、売上、発注、仕入データでの使用チェック
            '-------------------------------------------------------------------------------
            For i As Integer = 0 To 4
                ' Five detail tables are searched in turn for the code within this company. The
                ' first table that returns any row stops the check with -255 and a message naming
                ' that table.
                Select Case i
                    Case 0
                        strTblNm = "D02_MIT_BD"
                        strTblNm2 = "見積データ"
                    Case 1
                        strTblNm = "D07_JYU_BD"
                        strTblNm2 = "受注データ"
                    Case 2
                        strTblNm = "D12_URI_BD"
                        strTblNm2 = "売上データ"
                    Case 3
                        strTblNm = "D22_HTU_BD"
                        strTblNm2 = "発注データ"
                    Case 4
                        strTblNm = "D32_SIR_BD"
                        strTblNm2 = "仕入データ"
                End Select

                '見積、受注、売上、発注、仕入データからの検索
                strSQL = ""
                strSQL = "SELECT HIN_SYU_CD FROM " & strTblNm & " WHERE HIN_SYU_CD = '" & FncSqlStr(PI_DelCd) & "' "
                strSQL = strSQL & " AND KAISYA_CD = '" & FncSqlStr(FK01.gstrKaiCd) & "' "
                'DataSet取得
                dsDataSet = New DataSet()
                Com01Ret = Me.m_Com01.ExecuteAdapter(strSQL, dsDataSet, "")
                ' Ok is treated as at least one row found, so the code is in use. Inv is treated
                ' as no rows, and the loop goes on. Any other result is a failed check.
                If Com01Ret = Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "この商品種別は" & strTblNm2 & "で使用されているため削除できません(商品種別コード[" & PI_DelCd & "])"
                    Exit Try
                ElseIf Com01Ret <> Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = strTblNm2 & "での使用チェックに失敗しました(商品種別コード[" & PI_DelCd & "])"
                    Exit Try
                End If
                ' Each table's DataSet is disposed before the next iteration. The one still open
                ' when the loop exits early is disposed in Finally.
                dsDataSet.Dispose()     'データセット解放 
            Next

            '***** ロジック **************************************************

            '-------------------------------------------------------------------------------
            '　商品マスタでの使用チェック
            '-------------------------------------------------------------------------------
            'SQL文生成
            strSQL = ""
            strSQL = "SELECT CNTER FROM M52_HIN  "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HIN_SYU_CD = '" & FncSqlStr(PI_DelCd) & "'  AND "
            strSQL = strSQL & " KAISYA_CD = '" & FncSqlStr(FK01.gstrKaiCd) & "' "

            'DataSet取得
            dsDataSet = New DataSet()
            Com01Ret = Me.m_Com01.ExecuteAdapter(strSQL, dsDataSet, "")

            ' Use in the product master gives 15, a warning, with a message. FncDelete turns this
            ' into -105 and does not delete. No matching product gives 0.
            If Com01Ret = Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "この商品種別は商品マスタで使用されているため削除できません(商品種別コード[" & PI_DelCd & "])"
                FncDeleteCheck = 15 '警告
            ElseIf Com01Ret = Com01Def.Com01Err.Inv Then
                FncDeleteCheck = 0
            Else
                PO_ErrMsg = "商品マスタでの使用チェックに失敗しました(商品種別コード[" & PI_DelCd & "])"
                Exit Try
            End If
            dsDataSet.Dispose()     'データセット解放 
            dsDataSet = Nothing

            ' Whichever of 0 or 15 was set above is the result. The DataSet has already been set
            ' to Nothing, so Finally does nothing more.
            Exit Try

        Catch oExcept As Exception
            Dim oTrace As New StackTrace
            Dim oFrame As StackFrame = oTrace.GetFrame(0)
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & oFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & oFrame.GetMethod.Name
        Finally
            Try
                ' データセットのNullチェック
                If dsDataSet Is Nothing = False Then
                    dsDataSet.Dispose()     ' データセットを破棄
                End If

            Catch oExcept As Exception
                ' 処理なし...
            End Try
        End Try
    End Function

End Class
