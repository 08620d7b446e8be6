Option Strict On
Option Explicit On

Imports System.Text
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports Microsoft.VisualBasic.PowerPacks
Imports GrapeCity.Win.Input
Imports com.GrapeCity.Win

''' <summary>
''' Reads and maintains the M23_KAISYU collection/payment-method master for the current company code
''' gstrKaiCd. Each code owns several rows numbered by LINE_NO, and each row carries an amount band
''' MIN_KIN..MAX_KIN. All reads use the SELECT from FncMakeSqlRead through m_Com01.ExecuteAdapter;
''' the list and single-row readers map each DataRow into a gtypKaisyu with SetToStruct, while the
''' DataSet overload hands the raw table, including display-only columns, to the caller. FncUpdate
''' and FncDelete first take an UPDLOCK on the code's rows with FncLockMyRec, and FncDelete also
''' runs FncDeleteCheck against the customer and supplier masters. Each writer opens and commits its
''' own transaction only when PI_CanCommit is True, otherwise it runs inside whatever transaction
''' the caller holds on the same Com01, which is how FncUpdate calls FncInsert.
''' </summary>
Public Class CLS_M23_Kaisyu

    '===============================================================================
    '   クラス  : CLS_M23_Kaisyu
    '   概  要  : 回収・支払方法マスタアクセス用クラス
    '   備  考  : 
    '===============================================================================

    '-----------------------------------------------------------------------------------
    '   定数定義
    '-----------------------------------------------------------------------------------
    Private Const C_CLASS_NAME As String = "CLS_M23_Kaisyu"     'クラス名

    '-----------------------------------------------------------------------------------
    '   変数定義
    '-----------------------------------------------------------------------------------

    '------------------------------------------------------
    '   コンストラクタ
    '------------------------------------------------------
    Sub New(ByRef PI_Com01 As Com01)

        ' Every query, statement and transaction call below goes through m_Com01, so a missing
        ' object is rejected here instead of failing later with a null reference; the reference is
        ' stored as given, so this instance shares connection and transaction state with any other
        ' user of the same Com01.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M23_Kaisyu初期化エラー  PI_Com01がNothingです")
        End If

        'Com01クラスの設定（トランザクション管理等）
        m_Com01 = PI_Com01

    End Sub

    '要素
    Public m_Com01 As Com01

    '----------------------------------------------------------------------------------
    '　機能      :  回収方法マスタ全件配列取得(リスト)
    '　関数名    : Function GetKaisyu()(多重定義) 
    '　戻り値    :    0=正常
    '             :   15=該当データなし
    '             : -255=異常
    '　引数      : O PO_DataList        : 取得データ(out)
    '             : O PO_ErrMsg          : エラーの場合はエラーメッセージが返る(out)
    '             : I PI_KaisyuCd        : 取得したい回収方法コード(省略可能)
    '             : I PI_SiteiKin        : 取得したい金額(省略可能)
    '　備考      :
    '----------------------------------------------------------------------------------
    Public Function GetKaisyu(ByRef PO_DataList As List(Of gtypKaisyu), _
                              ByRef PO_ErrMsg As String, _
                              Optional PI_KaisyuCd As String = "", _
                              Optional PI_SiteiKin As Decimal = 0) As Integer

        ' Fills the caller's list instead of returning a new one: the list is cleared first, so on
        ' 15 the caller sees it empty, and on 0 it holds one entry per row in KAISYU_CD, LINE_NO
        ' order. An empty PI_KaisyuCd reads every code of the company and a PI_SiteiKin of 0
        ' applies no amount filter, so the default call reads the whole master.
        Dim cmCom01Err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim dsMyDataSet As DataSet = Nothing
        ' Reused for every row; because gtypKaisyu is a Structure, List.Add stores a copy, so
        ' filling the next row does not change entries already added.
        Dim udtKaisyu As gtypKaisyu = Nothing
        Dim i As Integer = 0
        Dim intResult As Integer = -255

        Try
            PO_ErrMsg = ""

            '戻り値設定用リストNullチェック＆クリア
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "回収・支払方法データを設定するリストがNothingです"
                ' A Nothing list returns -255 before any query; the Finally still runs but has no
                ' DataSet to dispose.
                Return intResult
            End If
            PO_DataList.Clear()

            ' The code is trimmed before it reaches FncMakeSqlRead, so a code of only spaces reads
            ' all codes; a Nothing code makes Trim throw, which the Catch turns into -255.
            strSQL.Length = 0

            '共通SELECT構文取得＆WHERE句追加
            strSQL.Append(FncMakeSqlRead(PI_KaisyuCd.Trim, PI_SiteiKin))

            'データセットの取得
            dsMyDataSet = New DataSet
            ' The rows are read back below from Tables(0) of this private DataSet, which the
            ' method disposes on every path.
            cmCom01Err = m_Com01.ExecuteAdapter(strSQL.ToString, dsMyDataSet, "")

            '回収・支払方法マスタの読み込み状況チェック
            If cmCom01Err < 0 Then
                'エラーが発生した場合
                PO_ErrMsg = "回収・支払方法マスタの読み込みに失敗しました。"
                ' Returning from inside the Try still runs the Finally below, so the DataSet is
                ' disposed on this early exit too.
                Return intResult
            ElseIf cmCom01Err = Com01Def.Com01Err.Inv Then
                'データがなかった場合
                intResult = 15
                'DataSet終了処理
                dsMyDataSet.Dispose()
                dsMyDataSet = Nothing
                ' Exit Try skips the row loop and the success assignment, so control falls through
                ' to the final Return with 15.
                Exit Try
            End If

            '回収方法Struct(gtypKaisyu)に読込データを設定してListに追加
            With dsMyDataSet.Tables(0)
                ' Each row goes through SetToStruct, whose strict casts throw InvalidCastException
                ' on a DBNull in any mapped column; that ends the loop and returns -255 with the
                ' rows added so far still in the list.
                For i = 0 To .Rows.Count - 1 Step 1
                    SetToStruct(.Rows(i), udtKaisyu)
                    '回収方法Struct(gtypKaisyu)を全件変換リストに追加
                    PO_DataList.Add(udtKaisyu)
                Next
            End With

            'DataSet終了処理
            dsMyDataSet.Dispose()
            ' Clearing the variable after Dispose keeps the Finally from disposing the same
            ' DataSet a second time.
            dsMyDataSet = Nothing

            intResult = 0

        Catch ex As Exception
            'catchに来るという事は、PG誤りなので、スタックトレースから例外の発生したソース位置を特定する
            Dim objStackTrace As StackTrace = New StackTrace()   'Catchしたところの位置情報を取得
            ' Frame 0 of a StackTrace created here is the method running this Catch, so the text
            ' appended after a blank line is this class's name followed by this method's name.
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0) 'Catchしたところのひとつ前を取得

            'Stack位置をメッセージに含める
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.Name
            Exit Try

        Finally
            ' The inner Try keeps a failure while disposing from replacing the result code already
            ' chosen.
            Try
                'DataSet終了処理
                If Not dsMyDataSet Is Nothing Then
                    dsMyDataSet.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intResult

    End Function

    '----------------------------------------------------------------------------------
    '　機能      : データセットの各フィールドの値を構造体に設定する
    '　関数名    : Private Sub SetToStruct() 
    '　引数      : I DataRow          : 取得データ設定元データロウ
    '             : O KaisyuStruct     : データ設定先構造体
    '　備考      :
    '----------------------------------------------------------------------------------
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, _
                            ByRef PO_Struct As gtypKaisyu)

        ' Initialize runs first so that fields with no column here, such as KousinSiji, end up
        ' reset instead of keeping values from the previous row when the caller reuses the same
        ' variable. Every column is converted with a strict cast; INPMAN_RM comes from the staff
        ' join through IsNull, so it is an empty string rather than DBNull when no staff row
        ' matches.
        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.KAISYU_CD = CStr(.Item("KAISYU_CD"))
            PO_Struct.KAISYU_NM = CStr(.Item("KAISYU_NM"))
            PO_Struct.LINE_NO = CInt(.Item("LINE_NO"))
            PO_Struct.MIN_KIN = CDec(.Item("MIN_KIN"))
            PO_Struct.MAX_KIN = CDec(.Item("MAX_KIN"))
            PO_Struct.KAISYU_MON_1 = CInt(.Item("KAISYU_MON_1"))
            PO_Struct.KAISYU_DAY_1 = CInt(.Item("KAISYU_DAY_1"))
            ' The flag columns hold integers cast onto the FKDef enums; CType does not check that
            ' the number is a defined member, so any stored integer is kept as is.
            PO_Struct.KAISYU_SYU_FL_1 = CType(CInt(.Item("KAISYU_SYU_FL_1")), FKDef.genmKaisyuSyuFl)
            PO_Struct.HAIBUN_HOU_FL = CType(CInt(.Item("HAIBUN_HOU_FL")), FKDef.genmHaibunHouFl)
            PO_Struct.KIJUN_KIN = CDec(.Item("KIJUN_KIN"))
            PO_Struct.HAIBUN_RITU = CInt(.Item("HAIBUN_RITU"))
            PO_Struct.KAISYU_MON_2 = CInt(.Item("KAISYU_MON_2"))
            PO_Struct.KAISYU_DAY_2 = CInt(.Item("KAISYU_DAY_2"))
            PO_Struct.KAISYU_SYU_FL_2 = CType(CInt(.Item("KAISYU_SYU_FL_2")), FKDef.genmKaisyuSyuFl)
            ' Both timestamps become text in the fixed pattern yyyy/MM/dd HH:mm:ss with invariant
            ' culture, so the result does not depend on the machine's regional settings; FncInsert
            ' and FncUpdate send these strings back unchanged when they are non-empty.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.INPMAN_RM = CStr(.Item("INPMAN_RM"))
            ' CNTER is the update counter that FncUpdate passes to FncLockMyRec for the optimistic
            ' check.
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With

    End Sub

    '----------------------------------------------------------------------------------
    '　機能      :  回収方法マスタ全件配列取得(DataSet, Object)
    '　関数名    : Function GetKaisyu() (多重定義)
    '　戻り値    :    0=正常
    '             :   15=該当データなし
    '             : -255=異常
    '　引数      :
    '             : I PO_Ds              : 読込んだデータを戻すDataSet
    '             : I PI_TableNm         : 読込んだデータを格納するテーブル名
    '             : O PO_ErrMsg          : エラーの場合はエラーメッセージが返る(out)
    '             : I PI_KaisyuCd　　　　: 回収方法コード
    '             : I PI_SiteiKin        : 取得したい金額
    '　備考      :
    '----------------------------------------------------------------------------------
    Public Function GetKaisyu(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, _
                              ByRef PO_ErrMsg As String, _
                              Optional PI_KaisyuCd As String = "", _
                              Optional PI_SiteiKin As Decimal = 0) As Integer

        ' Loads into the caller's DataSet under PI_TableNm instead of mapping to structures, so
        ' the caller also receives the display columns built by FncMakeSqlRead, such as the month
        ' texts and flag names. The caller owns that DataSet, so nothing is disposed here, and the
        ' method has no Finally.
        Dim cmCom01Err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intResult As Integer = -255

        Try
            PO_ErrMsg = ""

            '戻り値設定用DataSetNullチェック＆クリア
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "回収・支払方法データを設定するDataSetがNothingです"
                Return intResult
            End If
            ' This overload does not clear the caller's DataSet; what happens to an existing table
            ' of the same name is left to ExecuteAdapter.
            strSQL.Length = 0

            '共通SELECT構文取得＆WHERE句追加
            strSQL.Append(FncMakeSqlRead(PI_KaisyuCd.Trim, PI_SiteiKin))

            'データセットの取得
            cmCom01Err = m_Com01.ExecuteAdapter(strSQL.ToString, PO_Ds, PI_TableNm)

            '回収・支払方法マスタの読み込み状況チェック
            If cmCom01Err < 0 Then
                'エラーが発生した場合
                PO_ErrMsg = "回収・支払方法マスタの読み込みに失敗しました。"
                Return intResult
            ElseIf cmCom01Err = Com01Def.Com01Err.Inv Then
                'データがなかった場合
                intResult = 15
                Exit Try
            End If

            intResult = 0

        Catch ex As Exception
            'catchに来るという事は、PG誤りなので、スタックトレースから例外の発生したソース位置を特定する
            Dim objStackTrace As StackTrace = New StackTrace()   'Catchしたところの位置情報を取得
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0) 'Catchしたところのひとつ前を取得

            'Stack位置をメッセージに含める
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.Name
            Exit Try
        End Try

        Return intResult

    End Function

    '----------------------------------------------------------------------------------
    '　機能      :  回収・回収方法マスタ取得用SELECT構文文字列を取得する
    '　関数名    : Private Function FncMakeSqlRead() 
    '　戻り値    : SELECT構文文字列
    '　引数      : I PI_KaisyuCd  : 取得したい回収方法コード
    '             : I PI_SiteiKin  : 取得したい金額
    '　備考      :
    '               ※PI_KaisyuCdが空白の場合は全件取得
    '----------------------------------------------------------------------------------
    Private Function FncMakeSqlRead(ByVal PI_KaisyuCd As String, _
                                    ByVal PI_SiteiKin As Decimal) As String

        ' Builds the one SELECT shared by all three readers. The WHERE clause always ends with the
        ' company condition, which is why each optional condition before it carries a trailing
        ' AND. Example: code A1 and amount 5000 give KS.KAISYU_CD = 'A1' AND KS.MIN_KIN <= 5000
        ' AND 5000 <= KS.MAX_KIN AND the company condition, so only the A1 rows whose band
        ' contains 5000 are returned.
        Dim strSQL As New System.Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT KS.*, ")
        ' The LEFT JOIN keeps rows whose INPMAN has no row in M29_TANTO, and IsNull turns the
        ' missing short name into an empty string so that SetToStruct's CStr never meets DBNull
        ' for it.
        strSQL.AppendLine(" IsNull(TN.TAN_RM, '') AS INPMAN_RM ")
        ' The _RM and _NM columns are display text only and SetToStruct never reads them, so they
        ' reach callers only through the DataSet overload. Example: KAISYU_MON_1 = 2 yields the
        ' text 2ヶ月後.
        strSQL.AppendLine(", (CAST(KS.KAISYU_MON_1 AS VARCHAR)+ 'ヶ月後') AS KAISYU_MON_1_RM, ")
        strSQL.AppendLine("(CAST(KS.KAISYU_MON_2 AS VARCHAR)+ 'ヶ月後') AS KAISYU_MON_2_RM, ")
        ' Flag values 1 to 5 map to fixed names, and any other value, NULL included, falls to the
        ' ELSE branch and shows as a hyphen; the next line repeats the mapping for the second
        ' flag.
        strSQL.AppendLine(" CASE KS.KAISYU_SYU_FL_1 WHEN 1 THEN '振込' WHEN 2 THEN '現金' WHEN 3 THEN '手形' WHEN 4 THEN '小切手' WHEN 5 THEN '口振' ELSE '-' END AS KAISYU_SYU_FL_1_NM, ")
        strSQL.AppendLine(" CASE KS.KAISYU_SYU_FL_2 WHEN 1 THEN '振込' WHEN 2 THEN '現金' WHEN 3 THEN '手形' WHEN 4 THEN '小切手' WHEN 5 THEN '口振' ELSE '-' END AS KAISYU_SYU_FL_2_NM, ")
        ' Only 1 and 2 have names for HAIBUN_HOU_FL; every other value shows as a hyphen.
        strSQL.AppendLine(" CASE KS.HAIBUN_HOU_FL WHEN 1 THEN '超過分' WHEN 2 THEN '率指定'  ELSE '-' END AS HAIBUN_HOU_FL_NM ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" M23_KAISYU AS KS ")
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        ' The join also matches on KAISYA_CD, so a staff code is looked up only within the same
        ' company.
        strSQL.AppendLine(" KS.INPMAN = TN.TAN_CD AND KS.KAISYA_CD = TN.KAISYA_CD ")
        strSQL.AppendLine("WHERE ")

        ' An empty code leaves this condition out and reads every code of the company; otherwise
        ' the code is embedded as a literal with each single quote doubled, so O'K is sent as
        ' 'O''K'.
        If Not PI_KaisyuCd = "" Then
            strSQL.AppendLine(" KS.KAISYU_CD = '" & Replace(PI_KaisyuCd, "'", "''") & "' AND ")
        End If

        ' Zero means no amount filter, so a search for exactly 0 cannot pick a band; otherwise
        ' both ends are inclusive, so 5000 matches a row whose MIN_KIN is 5000.
        If Not PI_SiteiKin = 0 Then
            strSQL.AppendLine(" KS.MIN_KIN <= " & PI_SiteiKin & " AND " & PI_SiteiKin & " <= KS.MAX_KIN AND ")
        End If

        ' The global company code is the final, unconditional condition, so every read is limited
        ' to one company.
        strSQL.AppendLine(" KS.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' Ordering by code and then LINE_NO returns the lines of one code in line order, which is
        ' what GetOneKaisyu depends on when it takes the first row.
        strSQL.AppendLine(" ORDER BY KS.KAISYU_CD, KS.LINE_NO ")

        Return strSQL.ToString

    End Function

    '----------------------------------------------------------------------------------
    '　機能      : 回収方法マスタ1件取得
    '　関数名    : Function GetOneKaisyu() 
    '　戻り値    :    0=正常
    '             :   15=該当データなし
    '             : -255=異常
    '　引数      : I PI_Cd        : 取得したいコード
    '             : I PI_SiteiKin  : 取得したい金額
    '             : O PO_Data      : データ(out)
    '             : O PO_ErrMsg    : エラーの場合はエラーメッセージが返る(out)
    '----------------------------------------------------------------------------------
    Public Function GetOneKaisyu(ByVal PI_Cd As String, _
                                 ByVal PI_SiteiKin As Decimal, _
                                 ByRef PO_Data As gtypKaisyu, _
                                 ByRef PO_ErrMsg As String) As Integer

        ' Keeps only the first row of the shared SELECT: with a code and a non-zero amount that is
        ' the lowest LINE_NO whose band contains the amount, with an amount of 0 it is the code's
        ' lowest line, and with an empty code it is the first line of the lowest code. PO_Data is
        ' reset before the query, so on 15 the caller gets an initialized structure with CNTER -1.
        Dim cmCom01Err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim dsMyDataSet As DataSet = Nothing
        Dim intResult As Integer = -255

        Try
            PO_ErrMsg = ""
            PO_Data.Initialize()

            ' PI_Cd is passed on without Trim, unlike in GetKaisyu, so surrounding spaces become
            ' part of the compared code.
            strSQL.Length = 0

            '共通SELECT構文取得＆WHERE句追加
            strSQL.Append(FncMakeSqlRead(PI_Cd, PI_SiteiKin))

            'データセットの取得
            dsMyDataSet = New DataSet
            cmCom01Err = m_Com01.ExecuteAdapter(strSQL.ToString, dsMyDataSet, "")

            '回収方法マスタの読み込み状況チェック
            If cmCom01Err < 0 Then
                'エラーが発生した場合
                PO_ErrMsg = "回収方法マスタの読み込みに失敗しました。"
                Return intResult
            ElseIf cmCom01Err = Com01Def.Com01Err.Inv Then
                'データがなかった場合
                intResult = 15
                'DataSet終了処理
                dsMyDataSet.Dispose()
                dsMyDataSet = Nothing
                Exit Try
            End If

            '回収方法Struct(gtypKaisyu)に読込データを設定
            SetToStruct(dsMyDataSet.Tables(0).Rows(0), PO_Data)

            'DataSet終了処理
            dsMyDataSet.Dispose()
            dsMyDataSet = Nothing

            intResult = 0

        Catch ex As Exception
            'catchに来るという事は、PG誤りなので、スタックトレースから例外の発生したソース位置を特定する
            Dim objStackTrace As StackTrace = New StackTrace()   'Catchしたところの位置情報を取得
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0) 'Catchしたところのひとつ前を取得

            'Stack位置をメッセージに含める
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.Name
            Exit Try

        Finally
            Try
                'DataSet終了処理
                If Not dsMyDataSet Is Nothing Then
                    dsMyDataSet.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intResult

    End Function

    '----------------------------------------------------------------------------------
    '　機能      : 回収方法マスタ追加
    '　関数名    : Function FncInsert() 
    '　戻り値    : 0:正常終了、負数:異常終了
    '　引数      : I PI_AddStruct      : 追加回収方法情報
    '             : I/O PI_CanCommit   : コミット可否True;する,False;しない(in/out)
    '             :  　　　             :    しない場合は何度でもロールバックできる
    '             :  　　　             :    する場合は、トランザクションが開始され、コミットされる
    '             : O PO_ErrMsg        : エラーの場合はエラーメッセージが返る(out)
    '　備考      :
    '----------------------------------------------------------------------------------
    Public Function FncInsert(ByRef PI_AddStruct As gtypKaisyu, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        ' Writes one line of a code as a single INSERT. TRK_YMD and MNT_YMD are sent as given when
        ' non-empty, otherwise each is filled from gcnnMain.GetSvrTime(False), so a structure
        ' loaded through SetToStruct keeps its original timestamps. INPMAN_RM is not written
        ' because it exists only as a joined display value. Returns 0 on success, -100 on a
        ' duplicate key, -115 on a lock conflict and -255 on any other failure.
        Dim cmCom01Err As Com01Def.Com01Err
        ' Records that this call opened the transaction, so the Finally rolls back only a
        ' transaction it owns; with PI_CanCommit False a failure is left for the caller's
        ' transaction to undo.
        Dim blnInTrans As Boolean = False
        Dim strSQL As New System.Text.StringBuilder
        Dim intResult As Integer = -255
        Dim intRowCnt As Integer

        Try
            PO_ErrMsg = ""

            'SQL生成
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO M23_KAISYU (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" KAISYU_CD, ")
            strSQL.AppendLine(" KAISYU_NM, ")
            strSQL.AppendLine(" LINE_NO, ")
            strSQL.AppendLine(" MIN_KIN, ")
            strSQL.AppendLine(" MAX_KIN, ")
            strSQL.AppendLine(" KAISYU_MON_1, ")
            strSQL.AppendLine(" KAISYU_DAY_1, ")
            strSQL.AppendLine(" KAISYU_SYU_FL_1, ")
            strSQL.AppendLine(" HAIBUN_HOU_FL, ")
            strSQL.AppendLine(" KIJUN_KIN, ")
            strSQL.AppendLine(" HAIBUN_RITU, ")
            strSQL.AppendLine(" KAISYU_MON_2, ")
            strSQL.AppendLine(" KAISYU_DAY_2, ")
            strSQL.AppendLine(" KAISYU_SYU_FL_2, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES (")
            ' The company column comes from gstrKaiCd, not from the structure, so the row always
            ' belongs to the current company.
            strSQL.AppendLine("'" & gstrKaiCd & "', ")
            strSQL.AppendLine("'" & Replace(PI_AddStruct.KAISYU_CD, "'", "''") & "', ")
            ' The name is sent with the N prefix as a Unicode literal; the code, timestamps and
            ' INPMAN are plain quoted literals with single quotes doubled.
            strSQL.AppendLine("N'" & Replace(PI_AddStruct.KAISYU_NM, "'", "''") & "', ")
            strSQL.AppendLine(PI_AddStruct.LINE_NO & ", ")
            strSQL.AppendLine(PI_AddStruct.MIN_KIN & ", ")
            strSQL.AppendLine(PI_AddStruct.MAX_KIN & ", ")
            strSQL.AppendLine(PI_AddStruct.KAISYU_MON_1 & ", ")
            strSQL.AppendLine(PI_AddStruct.KAISYU_DAY_1 & ", ")
            ' CStr on an enum yields its numeric value, so the flags are stored as the integers
            ' that SetToStruct reads back with CInt.
            strSQL.AppendLine(CStr(PI_AddStruct.KAISYU_SYU_FL_1) & ", ")
            strSQL.AppendLine(CStr(PI_AddStruct.HAIBUN_HOU_FL) & ", ")
            strSQL.AppendLine(PI_AddStruct.KIJUN_KIN & ", ")
            strSQL.AppendLine(PI_AddStruct.HAIBUN_RITU & ", ")
            strSQL.AppendLine(PI_AddStruct.KAISYU_MON_2 & ", ")
            strSQL.AppendLine(PI_AddStruct.KAISYU_DAY_2 & ", ")
            strSQL.AppendLine(CStr(PI_AddStruct.KAISYU_SYU_FL_2) & ", ")
            '追加日時
            If Not PI_AddStruct.TRK_YMD = "" Then
                strSQL.AppendLine("'" & Replace(PI_AddStruct.TRK_YMD, "'", "''") & "', ")
            Else
                strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
            End If
            '最終変更日時
            If Not PI_AddStruct.MNT_YMD = "" Then
                strSQL.AppendLine("'" & Replace(PI_AddStruct.MNT_YMD, "'", "''") & "', ")
            Else
                strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
            End If
            strSQL.AppendLine("'" & Replace(PI_AddStruct.INPMAN, "'", "''") & "', ")
            ' A new row always starts with CNTER 0, whatever the structure holds; FncUpdate later
            ' writes the caller's CNTER plus one.
            strSQL.AppendLine("0 ")
            strSQL.AppendLine(") ")

            'トランザクション開始(コミットする場合のみ)
            If PI_CanCommit = True Then
                ' The SQL text is complete before the transaction starts, so an error while
                ' building it never leaves a transaction open; when BeginTrans fails, blnInTrans
                ' stays False and the Finally does not roll back.
                cmCom01Err = m_Com01.BeginTrans()
                If cmCom01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnInTrans = True
            End If

            'インサート実行
            Select Case m_Com01.RunSql(strSQL.ToString, intRowCnt)
                ' The RunSql result is mapped to separate codes so callers can tell a duplicate
                ' key (-100) from a lock conflict (-115); any other non-Ok result keeps -255.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キーエラーの場合
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_AddStruct.KAISYU_CD & "])"
                    intResult = -100
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    '他の端末がロック中の場合
                    PO_ErrMsg = "他の端末または他の処理で処理" & _
                                "中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_AddStruct.KAISYU_CD & "])"
                    intResult = -115
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    '正常の場合
                Case Else
                    '異常の場合
                    PO_ErrMsg = "回収方法マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_AddStruct.KAISYU_CD & "])"
                    Exit Try
            End Select

            'トランザクション終了(コミットする場合のみ)
            If PI_CanCommit = True Then
                m_Com01.Commit()
                blnInTrans = False
            End If

            intResult = 0

        Catch ex As Exception
            'catchに来るという事は、PG誤りなので、スタックトレースから例外の発生したソース位置を特定する
            Dim objStackTrace As StackTrace = New StackTrace()   'Catchしたところの位置情報を取得
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0) 'Catchしたところのひとつ前を取得

            'Stack位置をメッセージに含める
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
                                     objStackFrame.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) + _
                                     objStackFrame.GetMethod.Name
            Exit Try

        Finally
            'エラーの場合はロールバック(コミットする場合のみ)
            If intResult <> 0 And PI_CanCommit And blnInTrans Then
                ' Runs on every exit, including Exit Try and exceptions, which leave intResult at
                ' -255; a non-zero result with a transaction opened by this call undoes the
                ' insert.
                m_Com01.RollBack()
                blnInTrans = False
            End If
        End Try

        Return intResult

    End Function

    '----------------------------------------------------------------------------------
    '　機能      : 回収方法マスタ更新
    '　関数名    : Function FncUpdate() 
    '　戻り値    :  0=正常
    '             : 負数=異常
    '　引数      : I PI_UpdList       : 更新回収方法情報リスト
    '             : I/O PI_CanCommit   : コミット可否True;する,False;しない(in/out)
    '             :  　　　             :    しない場合は何度でもロールバックできる
    '             :  　　　             :    する場合は、トランザクションが開始され、コミットされる
    '             : O PO_ErrMsg        : エラーの場合はエラーメッセージが返る(out)
    '　備考      :
    '----------------------------------------------------------------------------------
    Public Function FncUpdate(ByRef PI_UpdList As List(Of gtypKaisyu), _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim prcResult As Integer                    '反復中の関数帰り値吸収用
        Dim cmCom01Err As Com01Def.Com01Err
        Dim blnInTrans As Boolean = False
        Dim strSQL As New System.Text.StringBuilder
        Dim intResult As Integer = -255
        Dim intRowCnt As Integer
        Dim i As Integer

        Try
            PO_ErrMsg = ""

            '更新指示データの存在チェック
            If PI_UpdList.Count = 0 Then
                ' An empty list returns -255 before any transaction or lock; a Nothing list throws
                ' on Count and also ends as -255 through the Catch.
                PO_ErrMsg = "更新データが指定されていません"
                Exit Try
            End If
            ' Comparing neighbours is enough to prove every entry shares the first entry's code; a
            ' single-entry list skips the loop.
            For i = 1 To PI_UpdList.Count - 1
                If PI_UpdList.Item(i - 1).KAISYU_CD <> PI_UpdList.Item(i).KAISYU_CD Then
                    PO_ErrMsg = "リスト内に異なる回収方法コードが指定されています"
                    Exit Try
                End If
            Next

            'トランザクション開始(コミットする場合のみ)
            If PI_CanCommit = True Then
                ' Validation runs before BeginTrans, so a rejected list never opens a transaction.
                cmCom01Err = m_Com01.BeginTrans()
                If cmCom01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnInTrans = True
            End If

            'ロック処理(楽観的排他制御)を行う
            prcResult = FncLockMyRec(PI_UpdList.Item(0).KAISYU_CD, PO_ErrMsg, PI_UpdList.Item(0).CNTER)
            If prcResult <> 0 Then
                intResult = prcResult
                Exit Try
            End If

            '指示データの最終行より後の行に該当する過去データを削除
            strSQL.Length = 0
            strSQL.AppendLine("DELETE FROM M23_KAISYU ")
            strSQL.AppendLine(" WHERE ")
            strSQL.AppendLine(" LINE_NO > " & PI_UpdList.Item(PI_UpdList.Count - 1).LINE_NO & " AND ")
            strSQL.AppendLine(" KAISYU_CD = '" & Replace(PI_UpdList.Item(PI_UpdList.Count - 1).KAISYU_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            cmCom01Err = m_Com01.RunSql(strSQL.ToString, intRowCnt)
            ' A delete that removes no rows is still Ok; only a lock conflict (-115) or another
            ' failure (-255) stops the update.
            Select Case cmCom01Err
                Case Com01Def.Com01Err.Ok
                    '正常の場合
                Case Com01Def.Com01Err.LockErr
                    '他の端末がロック中の場合
                    PO_ErrMsg = "他の端末または他の処理で処理" & _
                                "中のため、更新処理ができませんでした。（不要行削除）"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_UpdList.Item(0).KAISYU_CD & "])"
                    intResult = -115
                    Exit Try
                Case Else
                    '異常の場合
                    PO_ErrMsg = "回収・支払方法マスタの更新に失敗しました。（不要行削除）"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_UpdList.Item(0).KAISYU_CD & "])"
                    Exit Try
            End Select
            For i = 0 To PI_UpdList.Count - 1

                'ＵＰＤＡＴＥ構文生成
                strSQL.Length = 0
                ' KAISYU_CD, LINE_NO, KAISYA_CD and TRK_YMD are not in the SET list, so they keep
                ' their stored values; MNT_YMD falls back to the server time when the entry's
                ' value is empty.
                strSQL.AppendLine("UPDATE M23_KAISYU SET ")
                strSQL.AppendLine(" KAISYU_NM = N'" & Replace(PI_UpdList.Item(i).KAISYU_NM, "'", "''") & "', ")
                strSQL.AppendLine(" MIN_KIN = " & PI_UpdList.Item(i).MIN_KIN & ", ")
                strSQL.AppendLine(" MAX_KIN = " & PI_UpdList.Item(i).MAX_KIN & ", ")
                strSQL.AppendLine(" KAISYU_MON_1 = " & PI_UpdList.Item(i).KAISYU_MON_1 & ", ")
                strSQL.AppendLine(" KAISYU_DAY_1 = " & PI_UpdList.Item(i).KAISYU_DAY_1 & ", ")
                strSQL.AppendLine(" KAISYU_SYU_FL_1 = " & CStr(PI_UpdList.Item(i).KAISYU_SYU_FL_1) & ", ")
                strSQL.AppendLine(" HAIBUN_HOU_FL = " & CStr(PI_UpdList.Item(i).HAIBUN_HOU_FL) & ", ")
                strSQL.AppendLine(" KIJUN_KIN = " & PI_UpdList.Item(i).KIJUN_KIN & ", ")
                strSQL.AppendLine(" HAIBUN_RITU = " & PI_UpdList.Item(i).HAIBUN_RITU & ", ")
                strSQL.AppendLine(" KAISYU_MON_2 = " & PI_UpdList.Item(i).KAISYU_MON_2 & ", ")
                strSQL.AppendLine(" KAISYU_DAY_2 = " & PI_UpdList.Item(i).KAISYU_DAY_2 & ", ")
                strSQL.AppendLine(" KAISYU_SYU_FL_2 = " & CStr(PI_UpdList.Item(i).KAISYU_SYU_FL_2) & ", ")
                '最終更新日時
                If Not PI_UpdList.Item(i).MNT_YMD = "" Then
                    strSQL.AppendLine(" MNT_YMD = '" & Replace(PI_UpdList.Item(i).MNT_YMD, "'", "''") & "', ")
                Else
                    strSQL.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                End If
                strSQL.AppendLine(" INPMAN = '" & Replace(PI_UpdList.Item(i).INPMAN, "'", "''") & "', ")

                ' Each entry stores its own CNTER plus one. Example: an entry read with CNTER 7
                ' stores 8, so a later FncUpdate still holding 7 fails the lock check with -100.
                strSQL.AppendLine(" CNTER = " & PI_UpdList.Item(i).CNTER + 1 & " ")

                'WHERE区
                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine(" KAISYU_CD = '" & Replace(PI_UpdList.Item(i).KAISYU_CD, "'", "''") & "' AND ")
                strSQL.AppendLine(" LINE_NO = " & PI_UpdList.Item(i).LINE_NO & " AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                'ＵＰＤＡＴＥ実行
                Select Case m_Com01.RunSql(strSQL.ToString, intRowCnt)
                    ' A row count of 0 means no stored row has this LINE_NO, so the entry is
                    ' inserted with PI_CanCommit False, which makes FncInsert run inside this
                    ' method's transaction without committing or rolling back on its own.
                    Case Com01Def.Com01Err.Ok
                        '正常の場合
                        If intRowCnt = 0 Then
                            '該当行が存在しなかった場合
                            'インサート対象にする
                            prcResult = FncInsert(PI_UpdList(i), False, PO_ErrMsg)
                            ' A failed insert leaves intResult at -255 with FncInsert's message,
                            ' so its -100 or -115 is not passed on, and the Finally rolls back the
                            ' delete and updates already made when this call began the
                            ' transaction.
                            If prcResult < 0 Then
                                Exit Try
                            End If
                        End If
                    Case Com01Def.Com01Err.LockErr
                        '他の端末がロック中の場合
                        PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                        PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_UpdList.Item(i).KAISYU_CD & "]　行No[" & PI_UpdList.Item(i).LINE_NO & "])"
                        intResult = -115
                        Exit Try
                    Case Else
                        '異常の場合
                        PO_ErrMsg = "回収・支払方法マスタの更新に失敗しました。"
                        PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_UpdList.Item(i).KAISYU_CD & "]　行No[" & PI_UpdList.Item(i).LINE_NO & "])"
                        Exit Try
                End Select
            Next

            'トランザクション終了(コミットする場合のみ)
            If PI_CanCommit = True Then
                m_Com01.Commit()
                blnInTrans = False
            End If

            intResult = 0

        Catch ex As Exception
            'catchに来るという事は、PG誤りなので、スタックトレースから例外の発生したソース位置を特定する
            Dim objStackTrace As StackTrace = New StackTrace()   'Catchしたところの位置情報を取得
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0) 'Catchしたところのひとつ前を取得

            'Stack位置をメッセージに含める
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
                                     objStackFrame.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) + _
                                     objStackFrame.GetMethod.Name
            Exit Try

        Finally
            'エラーの場合はロールバック(コミットする場合のみ)
            If intResult <> 0 And PI_CanCommit And blnInTrans Then
                ' Undoes the delete, every update and any fallback insert together, because they
                ' all ran on the same Com01 transaction.
                m_Com01.RollBack()
                blnInTrans = False
            End If
        End Try

        Return intResult

    End Function

    '----------------------------------------------------------------------------------
    '　機能      : 回収方法マスタ1件削除
    '　関数名    : Function FncDelete() 
    '　戻り値    :  0=正常
    '             : 負数=異常
    '　引数      : I PI_Cd            : 削除する回収方法コード
    '             : I/O PI_CanCommit   : コミット可否True;する,False;しない(in/out)
    '             : O PO_ErrMsg        : エラーの場合はエラーメッセージが返る(out)
    '　備考      :
    '----------------------------------------------------------------------------------
    Public Function FncDelete(ByVal PI_Cd As String, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        ' Deletes every line of one code once FncDeleteCheck has found no customer or supplier row
        ' still referring to it. Returns -105 for a code in use, -150 from the lock when the code
        ' is already gone, -115 for a lock conflict on the DELETE and -255 for other failures.
        Dim cmCom01Err As Com01Def.Com01Err
        Dim blnInTrans As Boolean = False
        Dim strSQL As New System.Text.StringBuilder
        Dim intResult As Integer = -255
        Dim intRowCnt As Integer
        Dim prcResult As Integer

        Try
            PO_ErrMsg = ""

            '========================================
            ' 使用チェックをする
            '========================================
            prcResult = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' The usage check runs before BeginTrans, so its queries are not part of the
            ' transaction; a negative result ends the method with -255 and the check's message.
            If prcResult < 0 Then
                Exit Try
            ElseIf prcResult = 15 Then
                ' 15 from FncDeleteCheck means the code is in use; the caller receives -105 with a
                ' message naming the referring master.
                intResult = -105
                Exit Try
            End If

            '========================================
            ' 削除処理
            '========================================

            'トランザクション開始(コミットする場合のみ)
            If PI_CanCommit = True Then
                cmCom01Err = m_Com01.BeginTrans()
                If cmCom01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnInTrans = True
            End If

            'ロック処理(楽観的排他制御)を行わない
            prcResult = FncLockMyRec(PI_Cd, PO_ErrMsg, -1)
            ' FncLockMyRec was called with -1, so no counter is compared, but it still takes the
            ' UPDLOCK and returns -150 when no line of the code remains.
            If prcResult <> 0 Then
                intResult = prcResult
                Exit Try
            End If

            'DELETE構文生成
            strSQL.Length = 0
            ' There is no LINE_NO condition, so one statement removes all lines of the code in the
            ' current company.
            strSQL.AppendLine("DELETE FROM M23_KAISYU ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" KAISYU_CD = '" & Replace(PI_Cd, "'", "''") & "' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            'DELETE実行
            cmCom01Err = m_Com01.RunSql(strSQL.ToString, intRowCnt)
            Select Case cmCom01Err
                Case Com01Def.Com01Err.Ok
                    '正常の場合
                Case Com01Def.Com01Err.LockErr
                    '他の端末がロック中の場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_Cd & "])"
                    intResult = -115
                    Exit Try
                Case Else
                    '異常の場合
                    PO_ErrMsg = "回収方法マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_Cd & "])"
                    Exit Try
            End Select

            'トランザクション終了(コミットする場合のみ)
            If PI_CanCommit = True Then
                m_Com01.Commit()
                blnInTrans = False
            End If

            intResult = 0

        Catch ex As Exception
            'catchに来るという事は、PG誤りなので、スタックトレースから例外の発生したソース位置を特定する
            Dim objStackTrace As StackTrace = New StackTrace()   'Catchしたところの位置情報を取得
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0) 'Catchしたところのひとつ前を取得

            'Stack位置をメッセージに含める
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
                                     objStackFrame.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) + _
                                     objStackFrame.GetMethod.Name
            Exit Try

        Finally
            'エラーの場合はロールバック(コミットする場合のみ)
            If intResult <> 0 And PI_CanCommit And blnInTrans Then
                ' Rolls back only when this call opened the transaction; with PI_CanCommit False
                ' the caller decides whether to undo the delete.
                m_Com01.RollBack()
                blnInTrans = False
            End If
        End Try

        Return intResult

    End Function

    '----------------------------------------------------------------------------------
    '　機能      : 回収方法マスタ1件ロック
    '　関数名    : Function FncLockMyRec() 
    '　戻り値    :    0=正常
    '             : -100=他の端末が変更中
    '             : -150=既に削除された
    '             : -255=ロック中・ロック失敗・異常
    '　引数      : I PI_Cd        : ロックする回収方法コード
    '             : O PO_ErrMsg    : エラーの場合はエラーメッセージが返る(out)
    '             : I PI_OldCnter  :（省略可能）チェックしない場合は-1を設定
    '　備考      :
    '----------------------------------------------------------------------------------
    Public Function FncLockMyRec(ByVal PI_Cd As String, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional PI_OldCnter As Integer = -1) As Integer

        ' Selects CNTER for every line of the code WITH (UPDLOCK), so those rows stay locked
        ' against other updaters for the rest of the caller's transaction; FncUpdate and FncDelete
        ' call it right after their BeginTrans. Only an Ok read with a matching counter, or a
        ' counter argument of -1, reaches 0.
        Dim cmCom01Err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim dsMyDataSet As DataSet = Nothing
        Dim intResult As Integer = -255

        Try
            PO_ErrMsg = ""

            'SQL生成
            strSQL.Length = 0
            strSQL.AppendLine("SELECT CNTER FROM M23_KAISYU WITH (UPDLOCK) ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" KAISYU_CD = '" & Replace(PI_Cd, "'", "''") & "' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            dsMyDataSet = New DataSet
            cmCom01Err = m_Com01.ExecuteAdapter(strSQL.ToString, dsMyDataSet, "")

            '戻り値チェック
            Select Case cmCom01Err
                Case Com01Def.Com01Err.Ok
                    ' Only the CNTER of the first returned row is compared. Example: a stored
                    ' CNTER of 8 against PI_OldCnter 7 returns -100.
                    If PI_OldCnter <> -1 Then
                        If CInt(dsMyDataSet.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            '他の端末処理中
                            PO_ErrMsg = "他の端末または他の処理から" & _
                                        "更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_Cd & "])"
                            intResult = -100
                            Exit Try
                        End If
                    End If
                ' Inv, the no-row result, means the code has no lines left in this company.
                Case Com01Def.Com01Err.Inv
                    '削除されている
                    PO_ErrMsg = "他の端末または他の処理" & _
                                "により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_Cd & "])"
                    intResult = -150
                    Exit Try
                ' A lock conflict leaves intResult at -255, the same code as any other failure;
                ' only the message tells them apart.
                Case Com01Def.Com01Err.LockErr
                    'ロック中
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_Cd & "])"
                    Exit Try
                Case Else
                    'ロック失敗
                    PO_ErrMsg = "得回収・支払方法マスタのロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(回収・支払方法マスタ　回収方法コード[" & PI_Cd & "])"
                    Exit Try
            End Select

            'DataSet終了処理
            dsMyDataSet.Dispose()
            dsMyDataSet = Nothing

            intResult = 0

        Catch ex As Exception
            'catchに来るという事は、PG誤りなので、スタックトレースから例外の発生したソース位置を特定する
            Dim objStackTrace As StackTrace = New StackTrace()   'Catchしたところの位置情報を取得
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0) 'Catchしたところのひとつ前を取得

            'Stack位置をメッセージに含める
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.Name
            Exit Try

        Finally
            Try
                'DataSet終了処理
                If Not dsMyDataSet Is Nothing Then
                    dsMyDataSet.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intResult

    End Function

    '----------------------------------------------------------------------------------
    '　機能      : 回収方法マスタ1件削除時の使用チェック
    '　関数名    : Function FncDeleteCheck() 
    '　戻り値    :    0 : 正常
    '             :   15 : 使用のため削除不可
    '             : -255 : 異常
    '　引数      : I PI_DelCd   : 削除する回収方法コード
    '             : O PO_ErrMsg  : エラーの場合エラーメッセージが返る
    '　備考      :
    '----------------------------------------------------------------------------------
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, _
                                   ByRef PO_ErrMsg As String) As Integer

        ' Runs one query for each of ten table and column pairs in the customer master M32_TOKSK
        ' and supplier master M42_SIRSK and stops at the first pair that has a row for the code in
        ' this company. An Ok read is taken as a referring row and gives 15, Inv means none and
        ' moves on, and any other result gives -255. Example: a code used only in
        ' M42_SIRSK.KAISYU_CD2 passes checks 0 to 5 and stops at i = 6 with a message naming the
        ' supplier master.
        Dim cmCom01Err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim dsMyDataSet As DataSet = Nothing
        Dim intResult As Integer = -255
        Dim i As Integer
        Dim udtTaisyou As String
        Dim udtTableName As String
        Dim udtKoumoku As String

        Try
            PO_ErrMsg = ""

            udtTaisyou = ""
            udtTableName = ""
            udtKoumoku = ""

            For i = 0 To 9

                ' The Select Case only supplies the table, its display name for the message and
                ' the column for each index; the query below has the same shape for all ten.
                Select Case i
                    Case 0
                        udtTableName = "M32_TOKSK"
                        udtTaisyou = "得意先マスタ"
                        udtKoumoku = "KAISYU_CD1"
                    Case 1
                        udtTableName = "M32_TOKSK"
                        udtTaisyou = "得意先マスタ"
                        udtKoumoku = "KAISYU_CD2"
                    Case 2
                        udtTableName = "M32_TOKSK"
                        udtTaisyou = "得意先マスタ"
                        udtKoumoku = "KAISYU_CD3"
                    Case 3
                        udtTableName = "M32_TOKSK"
                        udtTaisyou = "得意先マスタ"
                        udtKoumoku = "CHUKET_KAISYU_CD"
                    Case 4
                        udtTableName = "M32_TOKSK"
                        udtTaisyou = "得意先マスタ"
                        udtKoumoku = "HONKET_KAISYU_CD"
                    Case 5
                        udtTableName = "M42_SIRSK"
                        udtTaisyou = "仕入先マスタ"
                        udtKoumoku = "KAISYU_CD1"
                    Case 6
                        udtTableName = "M42_SIRSK"
                        udtTaisyou = "仕入先マスタ"
                        udtKoumoku = "KAISYU_CD2"
                    Case 7
                        udtTableName = "M42_SIRSK"
                        udtTaisyou = "仕入先マスタ"
                        udtKoumoku = "KAISYU_CD3"
                    Case 8
                        udtTableName = "M32_TOKSK"
                        udtTaisyou = "得意先マスタ"
                        udtKoumoku = "KAISYU_CD_TUDO"
                    Case 9
                        udtTableName = "M42_SIRSK"
                        udtTaisyou = "仕入先マスタ"
                        udtKoumoku = "KAISYU_CD_TUDO"

                End Select

                'SQL生成
                strSQL.Length = 0
                ' Table and column names come from the fixed list above; only the code is a quoted
                ' literal, with single quotes doubled.
                strSQL.AppendLine("SELECT " & udtKoumoku & " FROM " & udtTableName & " WHERE " & udtKoumoku & " = '" & Replace(PI_DelCd, "'", "''") & "' ")
                strSQL.AppendLine(" AND KAISYA_CD = '" & gstrKaiCd & "' ")

                dsMyDataSet = New DataSet
                cmCom01Err = m_Com01.ExecuteAdapter(strSQL.ToString, dsMyDataSet, "")

                '戻り値チェック
                If cmCom01Err = Com01Def.Com01Err.Ok Then
                    '使用中
                    PO_ErrMsg = "この回収方法は" & udtTaisyou & "で使用されているため削除できません(回収方法コード[" & PI_DelCd & "])"
                    intResult = 15
                    Exit Try
                ElseIf cmCom01Err <> Com01Def.Com01Err.Inv Then
                    '異常終了
                    PO_ErrMsg = udtTaisyou & "での使用チェックに失敗しました(回収方法コード[" & PI_DelCd & "])"
                    Exit Try
                End If

                'DataSet終了処理
                dsMyDataSet.Dispose()
            Next

            ' Reaching here means all ten queries returned Inv, so no checked column refers to the
            ' code.
            intResult = 0

        Catch ex As Exception
            'catchに来るという事は、PG誤りなので、スタックトレースから例外の発生したソース位置を特定する
            Dim objStackTrace As StackTrace = New StackTrace()   'Catchしたところの位置情報を取得
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0) 'Catchしたところのひとつ前を取得

            'Stack位置をメッセージに含める
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) +
                                     objStackFrame.GetMethod.Name
            Exit Try

        End Try

        Return intResult

    End Function

#Region "構造体定義"

    '-----------------------------------------------------------------------------------
    '   構造体定義
    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' 回収・支払方法 構造体宣言
    ''' </summary>
    ''' <remarks></remarks>
    Structure gtypKaisyu
        ''' <summary>
        ''' One line of the master as this class uses it: SetToStruct fills every field except
        ''' KousinSiji from a row, and FncInsert and FncUpdate write the values back. INPMAN_RM is
        ''' read only from the staff join and never written, and CNTER carries the optimistic-lock
        ''' counter into FncUpdate.
        ''' </summary>
        Dim KAISYU_CD As String                 '回収方法コード
        Dim KAISYU_NM As String                 '回収方法
        Dim LINE_NO As Integer                  '行No
        Dim MIN_KIN As Decimal                  '最低金額
        Dim MAX_KIN As Decimal                  '最大金額
        Dim KAISYU_MON_1 As Integer             '①回収月
        Dim KAISYU_DAY_1 As Integer             '①回収日
        Dim KAISYU_SYU_FL_1 As FKDef.genmKaisyuSyuFl        '①回収種類フラグ
        Dim HAIBUN_HOU_FL As FKDef.genmHaibunHouFl          '分配方法フラグ
        Dim KIJUN_KIN As Decimal                '基準金額
        Dim HAIBUN_RITU As Integer              '分配率
        Dim KAISYU_MON_2 As Integer             '②回収月
        Dim KAISYU_DAY_2 As Integer             '②回収日
        Dim KAISYU_SYU_FL_2 As FKDef.genmKaisyuSyuFl        '②回収種類フラグ
        ''' <summary>
        ''' Timestamps are kept as text in the pattern SetToStruct writes; an empty string tells
        ''' FncInsert and FncUpdate to use the server time instead.
        ''' </summary>
        Dim TRK_YMD As String                   '登録日時
        Dim MNT_YMD As String                   '最終更新日時
        Dim INPMAN As String                    '入力者ＣＤ
        Dim INPMAN_RM As String                 '入力者略名
        ''' <summary>
        ''' Initialize sets this to -1, the value FncLockMyRec treats as no counter check.
        ''' </summary>
        Dim CNTER As Integer                    '更新カウンタ(排他制御用)
        Dim KousinSiji As MstDef.defKousin      '更新指示(データ更新処理判定用)

        ''' <summary>
        ''' Resets every field: strings to empty, numbers to 0, flags to their Nasi member, CNTER to
        ''' -1 and KousinSiji to Skip. SetToStruct and GetOneKaisyu call it so that no value
        ''' survives from an earlier row or an earlier call.
        ''' </summary>
        Public Sub Initialize()

            Me.KAISYU_CD = ""
            Me.KAISYU_NM = ""
            Me.LINE_NO = 0
            Me.MIN_KIN = 0
            Me.MAX_KIN = 0
            Me.KAISYU_MON_1 = 0
            Me.KAISYU_DAY_1 = 0
            Me.KAISYU_SYU_FL_1 = FKDef.genmKaisyuSyuFl.Nasi
            Me.HAIBUN_HOU_FL = FKDef.genmHaibunHouFl.Nasi
            Me.KIJUN_KIN = 0
            Me.HAIBUN_RITU = 0
            Me.KAISYU_MON_2 = 0
            Me.KAISYU_DAY_2 = 0
            Me.KAISYU_SYU_FL_2 = FKDef.genmKaisyuSyuFl.Nasi
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.INPMAN = ""
            Me.INPMAN_RM = ""
            Me.CNTER = -1
            Me.KousinSiji = MstDef.defKousin.Skip

        End Sub

    End Structure

#End Region

End Class
