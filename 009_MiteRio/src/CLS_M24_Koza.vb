''' <summary>
''' Reads, adds, updates and deletes accounts in the M24_KOZA table for the current company code
''' gstrKaiCd, and checks the rules around those changes. Every read goes through FncMakeSqlRead,
''' which builds its WHERE clause from the shared search conditions in m_Joken, so callers set
''' m_Joken before calling GetKoza; GetOneKoza overwrites m_Joken itself. Writes can run in their
''' own transaction or in the caller's, depending on PI_CanCommit. FncUpdate and FncDelete first
''' lock the row through FncLockMyRec, and FncDelete first checks with FncDeleteCheck that no other
''' table still uses the account. Methods return Com01Def.C_OK on success, -255 on an unplanned
''' failure with PO_ErrMsg set, and fixed negative codes or 15 for the expected outcomes.
''' </summary>
Public Class CLS_M24_Koza

#Region " 定数定義 "
    Private Const C_CLASS_NAME As String = "CLS_M24_Koza"
#End Region

    ' The type of the message variables (MsgC) that GetKoza and FncInsert declare. The code uses
    ' no member of it, so it holds none.
    Private Class MessageClass
    End Class

#Region " クラス内共通変数 "
    '初期化処理時に設定されるべきもの

    Public m_Com01 As Com01        'Com01を使えるようにする

    ''' <summary>
    ''' Shared search conditions read by FncMakeSqlRead on each call; GetOneKoza resets them and
    ''' leaves its own single-code range in place, so a later GetKoza call searches that range
    ''' unless the caller sets m_Joken again.
    ''' </summary>
    Public m_Joken As gtypSearch    '検索条件

#End Region

#Region " 列挙体定義 "
    ''' <summary>検索条件、口座種別</summary>
    Public Enum enmFindKozaSyu
        ''' <summary>
        ''' All (-1) means no account-type filter. The other values are written into the SQL as
        ''' their numbers, so Toza adds "KZ.KOZA_SYU = 2".
        ''' </summary>
        All = -1
        Futu = 1
        Toza = 2
    End Enum
#End Region

#Region " クラスの認識体 "

    ''' <summary>口座マスタ1レコード分の構造体</summary>
    Public Structure gtypKoza
        ''' <summary>
        ''' Column values of one M24_KOZA row; SetToStruct fills it from a read, and FncInsert and
        ''' FncUpdate write it back.
        ''' </summary>
        Dim CD As String           '口座コード
        Dim NM As String           '口座名
        Dim BANK_CD As String      '銀行コード
        Dim SITEN_CD As String     '支店コード
        Dim KOZA_SYU As FKDef.genmKozaSyu '口座種別
        Dim KOZA_NO As String      '口座番号
        Dim BANK_KM As String      '銀行カナ名
        Dim SITEN_KM As String     '支店カナ名
        Dim KANAMEIGI As String    '預金者カナ名
        Dim FB_IRAI_CD As String   'ＦＢ依頼人コード
        Dim ITAKU_CD As String     '委託者コード
        Dim ITAKU_NM As String     '委託者名
        Dim HIKI_FILE_NM As String '引取ファイル名
        Dim YAYOI_HJO As String    '弥生補助
        Dim BUGYO_HJO As String    '奉行補助
        Dim DAIJIN_HJO As String   '大臣補助
        Dim SIYO_KBN As FKDef.genmSiyoKbn     '使用区分
        Dim TRK_YMD As String      '登録年月日
        Dim MNT_YMD As String      '更新年月日
        Dim INPMAN As String       '登録者
        Dim INPMAN_RM As String    '担当者名(予備)
        Dim CNTER As Integer       'カウンター
        Dim KousinSiji As MstDef.defKousin

        ''' <summary>
        ''' Resets every field so that a reused variable keeps nothing from the last row. CNTER -1
        ''' stands for no known counter, and the type and usage fields get fixed defaults.
        ''' </summary>
        Public Sub Initialize()
            CD = ""
            NM = ""
            BANK_CD = ""
            SITEN_CD = ""
            KOZA_SYU = FKDef.genmKozaSyu.Toza
            KOZA_NO = ""
            BANK_KM = ""
            SITEN_KM = ""
            KANAMEIGI = ""
            FB_IRAI_CD = ""
            ITAKU_CD = ""
            ITAKU_NM = ""
            HIKI_FILE_NM = ""
            YAYOI_HJO = ""
            BUGYO_HJO = ""
            DAIJIN_HJO = ""
            SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub

    End Structure


    ''' <summary>検索条件、１レコード分の構造体</summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' Each field adds one condition to the read query when it is set; empty strings, All and
        ''' -1 leave that condition out.
        ''' </summary>
        Dim KozaCd1 As String
        Dim KozaCd2 As String
        Dim KozaNm_Like As String
        Dim BankCd As String    'ＣＯＭＢＯＢＯＸ
        Dim SitenCd As String   '〃
        Dim KozaSyu As enmFindKozaSyu
        Dim KozaNo As String
        Dim BankKm_Like As String
        Dim SitenKm_Like As String
        Dim Kanameigi_Like As String
        Dim YayoiHjo As String
        Dim BugyoHjo As String
        Dim DaijinHjo As String
        Dim SiyoKbn As MstDef.defFindSiyoKbn
        Dim TrkDate1 As String  '登録年月日
        Dim TrkDate2 As String
        Dim MntDate1 As String  '更新年月日
        Dim MntDate2 As String
        Dim Inpman As String    '登録者
        Dim Cnter As Integer

        ''' <summary>
        ''' After this call no field adds a condition, so the read returns every account of the
        ''' company. The string fields must not stay Nothing, because FncMakeSqlRead calls Trim on
        ''' KozaCd1 and KozaCd2.
        ''' </summary>
        Public Sub Initialize()

            KozaCd1 = ""
            KozaCd2 = ""
            KozaNm_Like = ""
            BankCd = ""
            SitenCd = ""
            KozaSyu = enmFindKozaSyu.All
            KozaNo = ""
            BankKm_Like = ""
            SitenKm_Like = ""
            Kanameigi_Like = ""
            YayoiHjo = ""
            BugyoHjo = ""
            DaijinHjo = ""
            SiyoKbn = MstDef.defFindSiyoKbn.All
            TrkDate1 = ""
            TrkDate2 = ""
            MntDate1 = ""
            MntDate2 = ""
            Inpman = ""
            Cnter = -1

        End Sub
    End Structure

#End Region

#Region " PUBLIC　DB処理関連 "

#Region " 初期化 "
    ''' <summary>初期化処理</summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Without a Com01 no query can run, so construction fails at once. m_Joken is initialized
        ' next so that its string fields are empty rather than Nothing before the first read.
        If PI_Com01 Is Nothing Then
            Throw New System.Exception("CLS_M24_Koza初期化エラー  PI_Com01がNothingです")
        End If

        '初期化
        Me.m_Com01 = PI_Com01
        Me.m_Joken.Initialize()

    End Sub
#End Region


#Region " GetKoza  口座マスタから口座情報の取得 "

    ''' <summary>口座マスタの読込み</summary>
    Public Function GetKoza(ByRef PO_DataList As List(Of gtypKoza), _
                               ByRef PO_ErrMsg As String) As Integer
        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err


        'メッセージ関連
        Dim MsgC As MessageClass
        Dim strErrMsg As String

        Dim dssM24_Koza As Data.DataSet = Nothing

        Dim Struct_Koza As New gtypKoza

        ' Default result: any exit through Exit Try or the Catch keeps -255, and only the success
        ' path and the no-row case change it.
        GetKoza = -255


        Try

            'パラメータチェック
            PO_ErrMsg = ""
            ' A missing list is reported in PO_ErrMsg and returns -255 without querying.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "口座データを設定するリストがNothingです"
                Exit Try
            End If

            'リストクリア
            PO_DataList.Clear()

            'SQL作成.実行
            strErrMsg = ""
            ' strErrMsg carries the SELECT text built from m_Joken, not a message.
            strErrMsg = FncMakeSqlRead()

            dssM24_Koza = New DataSet
            ' The empty table name is passed on as given; the rows are read from Tables(0) below.
            Err_Com01 = m_Com01.ExecuteAdapter(strErrMsg, dssM24_Koza, "")

            ' Results below Ok are failures; the Inv result, which this class handles as no
            ' matching row, returns 15 with the list left empty.
            Select Case Err_Com01
                Case Is < Com01Def.Com01Err.Ok
                    PO_ErrMsg = "口座マスタの読み込みに失敗しました。"
                    Exit Try

                Case Com01Def.Com01Err.Inv
                    dssM24_Koza.Dispose()
                    dssM24_Koza = Nothing
                    Return 15
            End Select


            'リストに読込
            Dim iCount As Integer
            For iCount = 0 To dssM24_Koza.Tables(0).Rows.Count - 1
                ' One Struct_Koza variable is reused for each row. SetToStruct re-initializes it,
                ' and since gtypKoza is a structure, Add stores a copy, so later rows do not
                ' overwrite earlier list entries.
                Dim r As DataRow = dssM24_Koza.Tables(0).Rows(iCount)

                '構造体に読込
                SetToStruct(r, Struct_Koza)

                'リストに追加
                PO_DataList.Add(Struct_Koza)

            Next
            ' Setting the reference to Nothing after Dispose keeps the Finally block from
            ' disposing the DataSet a second time.
            dssM24_Koza.Dispose()
            dssM24_Koza = Nothing

            GetKoza = Com01Def.C_OK

        Catch ex As Exception
            ' Frame 0 is this method, so the message gets the exception text followed by this
            ' class and method name; the result stays -255.
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)


            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name


        Finally
            Try
                ' Errors while disposing are swallowed so that they cannot replace the result or
                ' the message already set.
                If dssM24_Koza Is Nothing = False Then dssM24_Koza.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function


    ''' <summary>
    ''' Copies one query row into PO_Struct by column name. Each column must hold a value: a DBNull
    ''' in any of them makes CType throw, and the caller's Catch reports it. INPMAN_RM is never null
    ''' because the query wraps it in IsNull.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As CLS_M24_Koza.gtypKoza)

        ' Clears values left from the previous row before the columns are copied.
        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.CD = CType(.Item("KOZA_CD"), String)
            PO_Struct.NM = CType(.Item("KOZA_NM"), String)
            PO_Struct.BANK_CD = CType(.Item("BANK_CD"), String)
            PO_Struct.SITEN_CD = CType(.Item("SITEN_CD"), String)
            PO_Struct.KOZA_SYU = CType(.Item("KOZA_SYU"), FKDef.genmKozaSyu)
            PO_Struct.KOZA_NO = CType(.Item("KOZA_NO"), String)
            PO_Struct.BANK_KM = CType(.Item("BANK_KM"), String)
            PO_Struct.SITEN_KM = CType(.Item("SITEN_KM"), String)
            PO_Struct.KANAMEIGI = CType(.Item("KANAMEIGI"), String)
            PO_Struct.FB_IRAI_CD = CType(.Item("FB_IRAI_CD"), String)
            PO_Struct.ITAKU_CD = CType(.Item("ITAKU_CD"), String)
            PO_Struct.ITAKU_NM = CType(.Item("ITAKU_NM"), String)
            PO_Struct.HIKI_FILE_NM = CType(.Item("HIKI_FILE_NM"), String)
            PO_Struct.YAYOI_HJO = CType(.Item("YAYOI_HJO"), String)
            PO_Struct.BUGYO_HJO = CType(.Item("BUGYO_HJO"), String)
            PO_Struct.DAIJIN_HJO = CType(.Item("DAIJIN_HJO"), String)
            PO_Struct.SIYO_KBN = CType(.Item("SIYO_KBN"), FKDef.genmSiyoKbn)
            ' The invariant format keeps '/' and ':' as separators on any locale, so these strings
            ' can be compared and written back in a fixed layout.
            PO_Struct.TRK_YMD = CType(.Item("TRK_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CType(.Item("MNT_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CType(.Item("INPMAN"), String)
            PO_Struct.INPMAN_RM = CType(.Item("INPMAN_RM"), String)
            ' CNTER is kept so that FncUpdate can pass it to FncLockMyRec for the counter check.
            PO_Struct.CNTER = CType(.Item("CNTER"), Integer)
        End With
    End Sub
#End Region

#Region " GetKoza 口座マスタから口座情報の取得　DataSet版 "
    ''' <summary>口座マスタの読込み</summary>
    Public Function GetKoza(ByRef PO_Ds As DataSet, _
                               ByRef PI_TableNm As String, _
                               ByRef PO_ErrMsg As String) As Integer

        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err

        'SQL関連
        Dim strErrMsg As String

        ' Same flow as the list version, but the rows go straight into the caller's DataSet, which
        ' this method leaves open because the caller owns it.
        GetKoza = -255

        Try

            PO_ErrMsg = ""
            ' A missing DataSet returns -255 with PO_ErrMsg set and no query run.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "口座データを設定するDataSetがNothingです"
                Exit Try
            End If

            strErrMsg = ""
            strErrMsg = FncMakeSqlRead()

            ' PI_TableNm names the table in PO_Ds that receives the rows.
            Err_Com01 = m_Com01.ExecuteAdapter(strErrMsg, PO_Ds, PI_TableNm)
            Select Case Err_Com01
                Case Is < Com01Def.Com01Err.Ok
                    PO_ErrMsg = "口座マスタの読み込みに失敗しました。"
                    Exit Try
                ' The no-row result returns 15 here as well, so callers can treat both versions
                ' alike.
                Case Com01Def.Com01Err.Inv
                    Return 15
            End Select

            GetKoza = Com01Def.C_OK
        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)


            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name
        End Try
    End Function
#End Region

#Region " FncMakeSqlRead SQL（Read）作成 "
    ''' <summary>
    ''' Builds the SELECT for all reads from m_Joken. Each optional condition ends with " AND ", and
    ''' the company condition always closes the chain, so the WHERE clause stays valid with no
    ''' optional condition at all. String values go through FncSqlStr, numbers are written in as
    ''' digits, and rows come back ordered by KOZA_CD.
    ''' </summary>
    Private Function FncMakeSqlRead() As String
        Dim strSql As System.Text.StringBuilder
        strSql = New System.Text.StringBuilder

        With strSql
            .Length = 0
            .AppendLine("SELECT ")
            .AppendLine(" KZ.* , ")
            ' The LEFT JOIN keeps accounts with no matching M29_TANTO row, and IsNull turns the
            ' missing name into an empty string so that SetToStruct can copy it.
            .AppendLine(" IsNull(TN.TAN_RM, '') AS INPMAN_RM ")
            .AppendLine("FROM ")
            .AppendLine(" M24_KOZA AS KZ ")
            .AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            .AppendLine("  TN.TAN_CD = KZ.INPMAN AND ")
            .AppendLine("  TN.KAISYA_CD = KZ.KAISYA_CD ")

            With m_Joken
                ' WHERE is written every time, because the company condition below always follows
                ' it.
                strSql.AppendLine("WHERE ")
                ' Only the two code bounds are trimmed before the test and in the SQL; the other
                ' fields are compared and used as given.
                If .KozaCd1.Trim <> "" Then
                    strSql.AppendLine(" KZ.KOZA_CD >= '" & FncSqlStr(.KozaCd1.Trim) & "' AND ")
                End If
                If .KozaCd2.Trim <> "" Then
                    strSql.AppendLine(" KZ.KOZA_CD <= '" & FncSqlStr(.KozaCd2.Trim) & "' AND ")
                End If
                ' The value is wrapped in % on both sides, so it matches anywhere in the column.
                If .KozaNm_Like <> "" Then
                    strSql.AppendLine(" KZ.KOZA_NM LIKE '%" & FncSqlStr(.KozaNm_Like) & "%' AND ")
                End If
                If .BankCd <> "" Then
                    strSql.AppendLine(" KZ.BANK_CD = '" & FncSqlStr(.BankCd) & "' AND ")
                End If
                If .SitenCd <> "" Then
                    strSql.AppendLine(" KZ.SITEN_CD = '" & FncSqlStr(.SitenCd) & "' AND ")
                End If

                ' The enum value is appended as its number through the & operator.
                If .KozaSyu <> enmFindKozaSyu.All Then
                    strSql.AppendLine(" KZ.KOZA_SYU = " & .KozaSyu & " AND ")
                End If

                If .KozaNo <> "" Then
                    '口座番号指定があった場合には
                    '「口座番号７桁そのまま」と「前ゼロはすべて取り除いたもの」の
                    '両方を条件に入れる

                    '口座番号７桁そのまま
                    Dim sTmp As String
                    ' Left-pads with zeros and keeps the last 7 characters: "123" gives
                    ' "0000000000123" and then "0000123". Input longer than 7 characters loses its
                    ' leading characters, so "12345678" gives "2345678".
                    sTmp = "0000000000" & .KozaNo.Trim()
                    sTmp = sTmp.Substring(sTmp.Length - 7, 7)

                    '前ゼロはすべて取り除いたもの
                    Dim sLess0 As String
                    ' All leading zeros are removed, so "0000123" gives "123"; an all-zero number
                    ' gives an empty string.
                    sLess0 = .KozaNo.Trim().TrimStart("0"c)

                    ' The two forms are joined with OR in parentheses, so a stored number matches
                    ' whether it was saved padded or unpadded.
                    strSql.AppendLine(" (" & _
                                "KZ.KOZA_NO = '" & FncSqlStr(sTmp) & "' OR " & _
                                "KZ.KOZA_NO = '" & FncSqlStr(sLess0) & "'" & _
                                ") AND ")
                End If
                If .BankKm_Like <> "" Then
                    strSql.AppendLine(" KZ.BANK_KM LIKE '%" & FncSqlStr(.BankKm_Like) & "%' AND ")
                End If
                If .SitenKm_Like <> "" Then
                    strSql.AppendLine(" KZ.SITEN_KM LIKE '%" & FncSqlStr(.SitenKm_Like) & "%' AND ")
                End If
                If .Kanameigi_Like <> "" Then
                    ' This value goes through Com06_ForSql with False instead of FncSqlStr.
                    strSql.AppendLine(" KZ.KANAMEIGI LIKE '%" & Com06_ForSql(.Kanameigi_Like, False) & "%' AND ")
                End If

                If .YayoiHjo <> "" Then
                    strSql.AppendLine(" KZ.YAYOI_HJO = '" & FncSqlStr(.YayoiHjo) & "' AND ")
                End If
                If .BugyoHjo <> "" Then
                    strSql.AppendLine(" KZ.BUGYO_HJO = '" & FncSqlStr(.BugyoHjo) & "' AND ")
                End If
                If .DaijinHjo <> "" Then
                    strSql.AppendLine(" KZ.DAIJIN_HJO = '" & FncSqlStr(.DaijinHjo) & "' AND ")
                End If

                ' SiyoOff and SiyoOn filter on 0 and 1; any other value, All included, adds no
                ' condition.
                Select Case .SiyoKbn
                    Case MstDef.defFindSiyoKbn.SiyoOff
                        strSql.AppendLine(" KZ.SIYO_KBN = 0 AND ")
                    Case MstDef.defFindSiyoKbn.SiyoOn
                        strSql.AppendLine(" KZ.SIYO_KBN = 1 AND ")
                End Select

                ' The date bounds are inserted as quoted strings, so the server converts them when
                ' comparing with the column.
                If .TrkDate1 <> "" Then
                    strSql.AppendLine(" KZ.TRK_YMD >= '" & FncSqlStr(.TrkDate1) & "' AND ")
                End If
                If .TrkDate2 <> "" Then
                    strSql.AppendLine(" KZ.TRK_YMD <= '" & FncSqlStr(.TrkDate2) & "' AND ")
                End If
                If .MntDate1 <> "" Then
                    strSql.AppendLine(" KZ.MNT_YMD >= '" & FncSqlStr(.MntDate1) & "' AND ")
                End If
                If .MntDate2 <> "" Then
                    strSql.AppendLine(" KZ.MNT_YMD <= '" & FncSqlStr(.MntDate2) & "' AND ")
                End If

                If .Inpman <> "" Then
                    strSql.AppendLine(" KZ.INPMAN = '" & FncSqlStr(.Inpman) & "' AND ")
                End If
                ' -1 means no counter filter; any other value is matched exactly.
                If .Cnter <> -1 Then
                    strSql.AppendLine(" KZ.CNTER = " & .Cnter & " AND ")
                End If
            End With

            ' Closing condition of the chain: every read is limited to the current company code
            ' gstrKaiCd.
            .AppendLine(" KZ.KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' ")
            .AppendLine("ORDER BY KZ.KOZA_CD ASC ")


        End With

        Return strSql.ToString


    End Function
#End Region

#Region " FncSqlStr SQL文字列値のエスケープ "
    ''' <summary>
    ''' Doubles each single quote so a value stays inside its quoted SQL literal, so "A'B" becomes
    ''' "A''B". Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function FncSqlStr(ByVal PI_Str As String) As String
        If PI_Str Is Nothing Then
            Return ""
        End If
        Return PI_Str.Replace("'", "''")
    End Function
#End Region

#Region " GetOneKoza 口座マスタから口座情報の取得 "
    ''' <summary>口座マスタの読込み</summary>
    Public Function GetOneKoza(ByVal PI_Cd As String, _
                                  ByRef PO_Data As gtypKoza, _
                               ByRef PO_ErrMsg As String) As Integer
        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err


        Dim dssM24_Koza As Data.DataSet = Nothing

        ' Returns C_OK with PO_Data filled, 15 when no row matches, and -255 with PO_ErrMsg on
        ' failure.
        GetOneKoza = -255

        Try

            PO_ErrMsg = ""

            '検索条件初期化
            m_Joken.Initialize()
            ' Using the same code as both bounds turns the range into an exact match; all other
            ' conditions were cleared just before.
            m_Joken.KozaCd1 = PI_Cd
            m_Joken.KozaCd2 = PI_Cd

            '戻り用構造体初期化
            PO_Data.Initialize()

            'SQL作成.実行
            Dim strSql As String = ""
            strSql = FncMakeSqlRead()


            dssM24_Koza = New DataSet
            ' The result comes back in a new DataSet that is disposed both here and in Finally.
            Err_Com01 = m_Com01.ExecuteAdapter(strSql, dssM24_Koza, "")
            Select Case Err_Com01
                Case Is < Com01Def.Com01Err.Ok
                    PO_ErrMsg = "口座マスタの読み込みに失敗しました。"
                    Exit Try

                ' On the no-row result PO_Data keeps its initialized values. Otherwise the first
                ' row of Tables(0) is taken as the match.
                Case Com01Def.Com01Err.Inv
                    dssM24_Koza.Dispose()
                    dssM24_Koza = Nothing
                    Return 15
            End Select

            '読み込んだレコードを構造体に設定
            SetToStruct(dssM24_Koza.Tables(0).Rows(0), PO_Data)

            ' Cleared to Nothing so the Finally block skips it.
            dssM24_Koza.Dispose()
            dssM24_Koza = Nothing

            GetOneKoza = Com01Def.C_OK

        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)


            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name


        Finally
            Try
                If dssM24_Koza Is Nothing = False Then dssM24_Koza.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region

#Region " FncInsert 口座マスタへ口座レコードの追加 "

    ''' <summary>口座マスタへ１レコードの追加</summary>
    Public Function FncInsert(ByRef PI_AddStruct As gtypKoza, _
                                ByRef PI_CanCommit As Boolean, _
                               ByRef PO_ErrMsg As String) As Integer

        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err
        ' Set only once this method has opened its own transaction, so Finally rolls back only
        ' what it opened.
        Dim blnTranStart As Boolean = False

        'SQL関連
        Dim strSql As String

        'メッセージ関連
        Dim MsgC As MessageClass
        Dim strErrMsg As String


        ' Reading FncInsert in Finally sees -255 after Exit Try or an exception, and the returned
        ' value after a Return statement.
        FncInsert = -255

        Try
            PO_ErrMsg = ""

            'トランザクション開始
            If PI_CanCommit = True Then
                ' With PI_CanCommit False the insert runs in whatever transaction the caller
                ' holds, and this method neither commits nor rolls back.
                Err_Com01 = m_Com01.BeginTrans()
                If Err_Com01 <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTranStart = True
            End If

            'SQL作成・実行
            strSql = ""
            ' The column list and the VALUES list below must stay in the same order; KAISYA_CD
            ' comes first and takes gstrKaiCd.
            strSql = "INSERT INTO M24_KOZA ("
            strSql &= " KAISYA_CD, "
            strSql &= " KOZA_CD, "
            strSql &= " KOZA_NM, "
            strSql &= " BANK_CD, "
            strSql &= " SITEN_CD, "
            strSql &= " KOZA_SYU, "
            strSql &= " KOZA_NO, "
            strSql &= " BANK_KM, "
            strSql &= " SITEN_KM, "
            strSql &= " KANAMEIGI, "
            strSql &= " FB_IRAI_CD, "
            strSql &= " ITAKU_CD, "
            strSql &= " ITAKU_NM, "
            strSql &= " HIKI_FILE_NM, "
            strSql &= " YAYOI_HJO, "
            strSql &= " BUGYO_HJO, "
            strSql &= " DAIJIN_HJO, "
            strSql &= " SIYO_KBN, "
            strSql &= " TRK_YMD, "
            strSql &= " MNT_YMD, "
            strSql &= " INPMAN, "
            strSql &= " CNTER "
            strSql &= ") VALUES ("

            strSql &= "'" & FncSqlStr(gstrKaiCd) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.CD) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.NM) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.BANK_CD) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.SITEN_CD) & "', "
            ' The enum is appended as its number without quotes, the same as SIYO_KBN below.
            strSql &= PI_AddStruct.KOZA_SYU & ", "
            strSql &= "'" & FncSqlStr(PI_AddStruct.KOZA_NO) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.BANK_KM) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.SITEN_KM) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.KANAMEIGI) & "', "
            ' These four columns go through Com06_ForSql with False; the others use FncSqlStr.
            strSql &= "'" & Com06_ForSql(PI_AddStruct.FB_IRAI_CD, False) & "', "
            strSql &= "'" & Com06_ForSql(PI_AddStruct.ITAKU_CD, False) & "', "
            strSql &= "'" & Com06_ForSql(PI_AddStruct.ITAKU_NM, False) & "', "
            strSql &= "'" & Com06_ForSql(PI_AddStruct.HIKI_FILE_NM, False) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.YAYOI_HJO) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.BUGYO_HJO) & "', "
            strSql &= "'" & FncSqlStr(PI_AddStruct.DAIJIN_HJO) & "', "
            strSql &= PI_AddStruct.SIYO_KBN & ", "

            ' An empty TRK_YMD or MNT_YMD is replaced with the time from
            ' gcnnMain.GetSvrTime(False), so a new row always gets both dates.
            If PI_AddStruct.TRK_YMD <> "" Then
                strSql &= "'" & FncSqlStr(PI_AddStruct.TRK_YMD) & "', "
            Else
                strSql &= " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                strSql &= "'" & FncSqlStr(PI_AddStruct.MNT_YMD) & "', "
            Else
                strSql &= " '" & gcnnMain.GetSvrTime(False) & "', "
            End If


            strSql &= "'" & FncSqlStr(PI_AddStruct.INPMAN) & "', "
            ' New rows always start with counter 0, whatever PI_AddStruct.CNTER holds; FncUpdate
            ' raises it by one on each update.
            strSql &= "0 "


            strSql &= ") "


            ' 0 is passed as the row-count argument, and the affected-row count is not checked
            ' here.
            Err_Com01 = m_Com01.RunSql(strSql, 0)

            Select Case Err_Com01
                ' A duplicate key returns -100 and a lock conflict -115. These Return paths still
                ' reach Finally, which rolls back a transaction this method opened.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_AddStruct.CD & "])"
                    Return -100
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_AddStruct.CD & "])"
                    Return -115
                ' Any other non-Ok result leaves the function at -255 with the message naming the
                ' account code.
                Case Is <> Com01Def.Com01Err.Ok
                    PO_ErrMsg = "口座マスタの追加に失敗しました。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_AddStruct.CD & "])"
                    Exit Try
            End Select

            ' Commits only a transaction it opened. Clearing the flag keeps Finally from rolling
            ' it back afterwards.
            If PI_CanCommit = True Then
                'トランザクション成功
                m_Com01.Commit()
                blnTranStart = False
            End If
            Return Com01Def.C_OK

        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name


        Finally
            ' Rolls back only when the result is not C_OK and this method started the transaction;
            ' a caller-owned transaction is left to the caller.
            If FncInsert <> Com01Def.C_OK And _
               PI_CanCommit = True And _
               blnTranStart = True Then

                m_Com01.RollBack()
                blnTranStart = False
            End If
        End Try


    End Function
#End Region

#Region " FncUpdate 口座マスタの口座レコードの更新 "
    ''' <summary>口座マスタの１レコードの更新</summary>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypKoza, _
                                ByRef PI_CanCommit As Boolean, _
                               ByRef PO_ErrMsg As String) As Integer

        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err
        ' Same transaction rules as FncInsert: the flag marks a transaction this method opened,
        ' and Finally rolls it back on a result other than C_OK.
        Dim blnTranStart As Boolean = False

        'SQL関連
        Dim strSql As String

        'メッセージ関連
        Dim strErrMsg As String


        Dim intRecCnt As Integer                'レコード数


        Dim Rtn As Integer

        FncUpdate = -255

        Try
            PO_ErrMsg = ""

            'トランザクション開始
            If PI_CanCommit Then
                ' The transaction has to be open before FncLockMyRec, because the lock it takes
                ' lasts only as long as the surrounding transaction.
                Err_Com01 = m_Com01.BeginTrans()
                If Err_Com01 <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTranStart = True
            End If

            ' Counter check: if the caller read the row with CNTER 3 and the row still has 3, the
            ' lock succeeds and the update below sets 4. If another process has already raised it
            ' to 4, FncLockMyRec returns -100, and that code is returned from here.
            Rtn = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            If Rtn <> Com01Def.C_OK Then
                Return Rtn
            End If

            'SQL作成・実行
            strSql = ""
            ' KOZA_CD and KAISYA_CD form the WHERE clause and are not changed; TRK_YMD is left as
            ' stored.
            strSql = "UPDATE M24_KOZA SET "

            strSql &= " KOZA_NM = '" & FncSqlStr(PI_UpdStruct.NM) & "', "
            strSql &= " BANK_CD = '" & FncSqlStr(PI_UpdStruct.BANK_CD) & "', "
            strSql &= " SITEN_CD = '" & FncSqlStr(PI_UpdStruct.SITEN_CD) & "', "
            ' The enum values are written as numbers without quotes.
            strSql &= " KOZA_SYU = " & PI_UpdStruct.KOZA_SYU & ", "
            strSql &= " KOZA_NO = '" & FncSqlStr(PI_UpdStruct.KOZA_NO) & "', "
            strSql &= " BANK_KM = '" & FncSqlStr(PI_UpdStruct.BANK_KM) & "', "
            strSql &= " SITEN_KM = '" & FncSqlStr(PI_UpdStruct.SITEN_KM) & "', "
            strSql &= " KANAMEIGI = '" & FncSqlStr(PI_UpdStruct.KANAMEIGI) & "', "
            strSql &= " FB_IRAI_CD = '" & Com06_ForSql(PI_UpdStruct.FB_IRAI_CD, False) & "', "
            strSql &= " ITAKU_CD = '" & Com06_ForSql(PI_UpdStruct.ITAKU_CD, False) & "', "
            strSql &= " ITAKU_NM = '" & Com06_ForSql(PI_UpdStruct.ITAKU_NM, False) & "', "
            strSql &= " HIKI_FILE_NM = '" & Com06_ForSql(PI_UpdStruct.HIKI_FILE_NM, False) & "', "
            strSql &= " YAYOI_HJO = '" & FncSqlStr(PI_UpdStruct.YAYOI_HJO) & "', "
            strSql &= " BUGYO_HJO = '" & FncSqlStr(PI_UpdStruct.BUGYO_HJO) & "', "
            strSql &= " DAIJIN_HJO = '" & FncSqlStr(PI_UpdStruct.DAIJIN_HJO) & "', "
            strSql &= " SIYO_KBN = " & PI_UpdStruct.SIYO_KBN & ", "
            ' An empty MNT_YMD is replaced with the server time, so each update records a change
            ' time.
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSql &= " MNT_YMD = '" & FncSqlStr(PI_UpdStruct.MNT_YMD) & "', "
            Else
                strSql &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            End If

            strSql &= " INPMAN = '" & FncSqlStr(PI_UpdStruct.INPMAN) & "', "
            ' The counter is raised on the server side, which makes counters read before this
            ' update fail the next FncLockMyRec check.
            strSql &= " CNTER = (CNTER + 1) "

            ' No space is added before WHERE, so the CNTER line has to keep its trailing space.
            strSql &= "WHERE "
            strSql &= " KOZA_CD = '" & FncSqlStr(PI_UpdStruct.CD) & "' AND "

            strSql &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "

            ' intRecCnt is then checked as the number of updated rows.
            Err_Com01 = m_Com01.RunSql(strSql, intRecCnt)
            Select Case Err_Com01
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_UpdStruct.CD & "])"
                    Return -115
                Case Is <> Com01Def.Com01Err.Ok
                    PO_ErrMsg = "口座マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_UpdStruct.CD & "])"
                    Exit Try

                Case Else
                    ' A successful statement that changed a number of rows other than one leaves
                    ' the function at -255, and Finally rolls back a transaction it opened.
                    If intRecCnt <> 1 Then
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_UpdStruct.CD & "])"
                        Exit Try
                    End If
            End Select


            If PI_CanCommit = True Then
                'トランザクション成功
                m_Com01.Commit()
                blnTranStart = False
            End If
            Return Com01Def.C_OK

        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name

        Finally
            ' Also covers the Return of a code from FncLockMyRec, since the function value holds
            ' that code when Finally runs.
            If FncUpdate <> Com01Def.C_OK And _
               PI_CanCommit = True And _
               blnTranStart = True Then

                m_Com01.RollBack()
                blnTranStart = False
            End If
        End Try

    End Function
#End Region

#Region " FncDelete 口座マスタの口座レコードの削除 "
    ''' <summary>口座マスタの１レコードの削除</summary>
    Public Function FncDelete(ByRef PI_Cd As String, _
                                ByRef PI_CanCommit As Boolean, _
                               ByRef PO_ErrMsg As String) As Integer

        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err
        Dim blnTranStart As Boolean = False

        'SQL関連
        Dim strSql As String

        'メッセージ関連
        Dim strErrMsg As String

        Dim IntWork As Integer

        FncDelete = -255

        Try
            PO_ErrMsg = ""

            ' The usage check runs before any transaction or lock. A check failure returns -255
            ' with the message it set, and 15, which FncDeleteCheck returns when another table
            ' still uses the code, returns -105.
            IntWork = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            Select Case IntWork
                Case Is < Com01Def.C_OK
                    'パラメータチェックエラー
                    Exit Try
                Case 15
                    'データなし
                    Return -105
                Case Else
                    '正常
            End Select


            'トランザクション開始
            If PI_CanCommit = True Then
                ' Same transaction rules as FncInsert and FncUpdate.
                Err_Com01 = m_Com01.BeginTrans()
                If Err_Com01 <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTranStart = True
            End If

            'レコードのロック
            IntWork = FncLockMyRec(PI_Cd, PO_ErrMsg, -1)
            ' -1 skips the counter comparison, so the delete goes ahead whatever counter the row
            ' has, but a missing row still gives -150 and a lock conflict -255.
            If IntWork <> Com01Def.C_OK Then
                Return IntWork
            End If

            'SQL作成・実行
            strSql = ""
            ' The row to delete is chosen by account code and company code, as in the lock.
            strSql = "DELETE FROM M24_KOZA "

            strSql &= "WHERE "
            strSql &= " KOZA_CD = '" & FncSqlStr(PI_Cd) & "' AND "

            strSql &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "

            ' The affected-row count is not checked; the lock above has already confirmed that the
            ' row exists.
            Err_Com01 = m_Com01.RunSql(strSql, 0)
            Select Case Err_Com01
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_Cd & "])"
                    Return -115

                Case Is <> Com01Def.Com01Err.Ok
                    PO_ErrMsg = "口座マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_Cd & "])"
                    Exit Try

            End Select


            If PI_CanCommit = True Then
                'トランザクション成功
                m_Com01.Commit()
                blnTranStart = False
            End If
            Return Com01Def.C_OK

        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name


        Finally
            ' Rolls back only a transaction this method opened and did not commit.
            If FncDelete <> Com01Def.C_OK And _
               PI_CanCommit = True And _
               blnTranStart = True Then

                m_Com01.RollBack()
                blnTranStart = False
            End If
        End Try

    End Function
#End Region

#Region " FncLockMyRec レコードのロック "

    ''' <summary>レコードのロック</summary>
    Public Function FncLockMyRec(ByRef PI_Cd As String, _
                               ByRef PO_ErrMsg As String, _
                               Optional ByVal PI_OldCnter As Integer = -1) As Integer

        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err


        'SQL関連
        Dim strSql As String


        Dim dssM24_Koza As Data.DataSet = Nothing

        ' Locks one account row for the current transaction and, when PI_OldCnter is not -1,
        ' checks that its CNTER still equals that value. Returns C_OK, -100 on a counter mismatch,
        ' -150 when the row is gone, or -255 with PO_ErrMsg on a lock conflict or other failure.
        FncLockMyRec = -255

        Try

            PO_ErrMsg = ""

            ' UPDLOCK, a SQL Server table hint, keeps the selected row locked until the
            ' surrounding transaction ends, so other writers wait or fail until the caller commits
            ' or rolls back.
            strSql = ""
            'Windows仕様のために、ロックを行う
            strSql = "SELECT CNTER FROM M24_KOZA WITH (UPDLOCK) "

            strSql &= "WHERE "
            strSql &= " KOZA_CD = '" & FncSqlStr(PI_Cd) & "' AND "

            strSql &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "

            dssM24_Koza = New DataSet
            Err_Com01 = m_Com01.ExecuteAdapter(strSql, dssM24_Koza, "")
            Select Case Err_Com01
                ' A lock conflict is not given its own code: it returns -255 with a message saying
                ' another process is working on the row.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_Cd & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    ' With no counter given, any existing row passes. Otherwise the first row's
                    ' CNTER must equal PI_OldCnter exactly.
                    If PI_OldCnter = -1 OrElse CInt(dssM24_Koza.Tables(0).Rows(0).Item("CNTER")) = PI_OldCnter Then

                    Else
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_Cd & "])"
                        Return -100
                    End If
                ' No row means another process has deleted the account since it was read.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_Cd & "])"
                    Return -150
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg &= "(口座マスタ　口座コード[" & PI_Cd & "])"
                    Exit Try

            End Select
            ' Disposed and cleared here so the Finally block skips it on the success path.
            dssM24_Koza.Dispose()
            dssM24_Koza = Nothing

            Return Com01Def.C_OK

        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name


        Finally
            Try
                If dssM24_Koza Is Nothing = False Then dssM24_Koza.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region

#Region " FncDeleteCheck 削除時コード使用チェック "

    ''' <summary>削除時コード使用チェック</summary>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, _
                                   ByRef PO_ErrMsg As String) As Integer

        Dim Err_Com01 As Com01Def.Com01Err
        Dim dsCheck As DataSet = Nothing
        Dim strSql As String
        Dim strTable As String
        Dim strName As String
        Dim strClm As String
        Dim i As Integer

        ' Returns C_OK when no checked table references PI_DelCd, 15 on the first table that does,
        ' and -255 on a query failure or exception, with PO_ErrMsg set in the last two cases.
        FncDeleteCheck = -255

        Try
            PO_ErrMsg = ""

            strTable = ""
            strName = ""
            strClm = "KOZA_CD"

            ' Index 0 to 3 each names one table to check, and index 4 leaves the loop through Exit
            ' For, so exactly four tables are checked in the order listed.
            For i = 0 To 4
                Select Case i
                    Case 0
                        strTable = "M32_TOKSK"
                        strName = "得意先マスタ"
                    Case 1
                        strTable = "M42_SIRSK"
                        strName = "仕入先マスタ"
                    Case 2
                        strTable = "D72_NYUKN_BD"
                        strName = "入金データ"
                    Case 3
                        strTable = "D82_SHA_BD"
                        strName = "支払データ"
                    Case Else
                        Exit For
                End Select

                strSql = ""
                ' Each check looks for KOZA_CD equal to the code within the current company; any
                ' returned row counts as a use.
                strSql = "SELECT " & strClm & " FROM " & strTable & " WHERE " & strClm & " = '" & FncSqlStr(PI_DelCd) & "' "
                strSql &= " AND KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "
                dsCheck = New DataSet
                Err_Com01 = m_Com01.ExecuteAdapter(strSql, dsCheck, "")
                Select Case Err_Com01
                    ' Ok means at least one row references the account, so deletion is refused
                    ' with 15 and PO_ErrMsg set. Inv means no reference in this
                    ' table, and the loop moves on to the next one.
                    Case Com01Def.Com01Err.Ok
                        PO_ErrMsg = "この口座は" & strName & "で使用されているため削除できません(口座コード[" & PI_DelCd & "])"
                        FncDeleteCheck = 15
                        Exit Try
                    Case Is <> Com01Def.Com01Err.Inv
                        PO_ErrMsg = strName & "での使用チェックに失敗しました(口座コード[" & PI_DelCd & "])"
                        Exit Try
                End Select
                ' Only reached when the table has no reference, and the next pass creates a new
                ' DataSet.
                dsCheck.Dispose()

            Next

            ' All four tables gave the no-row result.
            Return Com01Def.C_OK
        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name

        End Try

    End Function

#End Region

#Region " FncCheckYayoiHjo 口座マスタの複数指定不可項目（使用中の場合はエラー）　弥生補助 "
    ''' <summary>口座マスタの複数指定不可項目（使用中の場合はエラー）　弥生補助チェック</summary>
    Public Function FncCheckYayoiHjo(ByRef PI_KozaCd As String, _
                                     ByRef PI_Hjo As String, _
                                     ByRef PO_SiyoKozaCdRm As String, _
                                     ByRef PO_ErrMsg As String) As Integer

        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err


        'SQL関連
        Dim strSql As String

        'メッセージ関連
        Dim strErrMsg As String

        Dim dssM24_Koza As Data.DataSet = Nothing

        ' Checks that an active account other than PI_KozaCd does not already use the YAYOI_HJO
        ' value PI_Hjo. Returns C_OK when it is free or unchanged, -100 with the other account's
        ' "code : name" in PO_SiyoKozaCdRm when it is in use, and -255 with PO_ErrMsg on failure.
        FncCheckYayoiHjo = -255

        Try

            PO_SiyoKozaCdRm = ""

            PO_ErrMsg = ""

            '既存データから口座情報を読み込む
            strSql = ""
            ' The stored value is read first, so an account that keeps its own value passes
            ' without the duplicate search.
            strSql &= "SELECT YAYOI_HJO FROM M24_KOZA WHERE "
            strSql &= " KOZA_CD = '" & FncSqlStr(PI_KozaCd) & "' AND "
            strSql &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "

            dssM24_Koza = New DataSet
            Err_Com01 = m_Com01.ExecuteAdapter(strSql, dssM24_Koza, "")
            Select Case Err_Com01
                Case Com01Def.Com01Err.Ok
                    ' Both sides are trimmed here, so " 10" and "10" count as unchanged and return
                    ' C_OK. A changed value jumps to the duplicate search.
                    If PI_Hjo.Trim <> CType(dssM24_Koza.Tables(0).Rows(0).Item("YAYOI_HJO"), String).Trim Then
                        'キー無し以外
                        GoTo SiyoKozaCheck
                    Else
                        Return Com01Def.C_OK
                    End If

                ' An account not yet stored, as before an insert, falls through to the duplicate
                ' search like a changed value.
                Case Com01Def.Com01Err.Inv
                    'キー無し

                Case Else
                    PO_ErrMsg = "弥生補助の登録前の値取得に失敗しました"
                    Exit Try
            End Select

' Reached from both a changed value and a missing account; read failures have already left through
' Exit Try.
SiyoKozaCheck:  '同一弥生補助を使用ずみの 同一会社、他キー、有効口座  をチェック

            ' The first DataSet is disposed before a new one is created for the second query.
            dssM24_Koza.Dispose()
            strSql = ""

            strSql &= "SELECT"
            strSql &= " KOZA_CD, KOZA_NM "
            strSql &= "FROM "
            strSql &= " M24_KOZA "
            strSql &= "WHERE "

            ' Only rows of the same company count, and the account itself is excluded by its code.
            strSql &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' AND "
            strSql &= " KOZA_CD <> '" & FncSqlStr(PI_KozaCd) & "' AND "
            ' PI_Hjo is used here as given, without the trim used in the comparison above, and an
            ' empty value is searched like any other.
            strSql &= " YAYOI_HJO = '" & FncSqlStr(PI_Hjo) & "' AND "
            ' Only accounts with usage SiyoOn count, so a disabled account may share the value.
            strSql &= " SIYO_KBN = " & FKDef.genmSiyoKbn.SiyoOn & " " '使用区分が有効

            strSql &= "ORDER BY KOZA_CD "

            dssM24_Koza = New DataSet
            Err_Com01 = m_Com01.ExecuteAdapter(strSql, dssM24_Koza, "")
            Select Case Err_Com01
                Case Com01Def.Com01Err.Ok
                    ' Rows are ordered by KOZA_CD, so the lowest conflicting code is reported,
                    ' e.g. "001 : name".
                    PO_SiyoKozaCdRm = CType(dssM24_Koza.Tables(0).Rows(0).Item("KOZA_CD"), String) & " : " _
                                    & CType(dssM24_Koza.Tables(0).Rows(0).Item("KOZA_NM"), String)
                    Return -100
                ' No other active account uses the value, so it may be saved.
                Case Com01Def.Com01Err.Inv
                    Return Com01Def.C_OK
                Case Else
                    PO_ErrMsg = "弥生補助の重複データ取得に失敗しました"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)


            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name


        Finally
            Try
                If dssM24_Koza Is Nothing = False Then dssM24_Koza.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region

#Region " FncCheckBugyoHjo 口座マスタの複数指定不可項目（使用中の場合はエラー）　奉行補助 "
    ''' <summary>口座マスタの複数指定不可項目（使用中の場合はエラー）　奉行補助チェック</summary>
    Public Function FncCheckBugyoHjo(ByRef PI_KozaCd As String, _
                                     ByRef PI_Hjo As String, _
                                     ByRef PO_SiyoKozaCdNm As String, _
                                     ByRef PO_ErrMsg As String) As Integer

        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err


        'SQL関連
        Dim strSql As String

        'メッセージ関連
        Dim strErrMsg As String

        Dim dssM24_Koza As Data.DataSet = Nothing

        ' Same two-step check as FncCheckYayoiHjo, but on BUGYO_HJO, reporting a conflict through
        ' PO_SiyoKozaCdNm.
        FncCheckBugyoHjo = -255

        Try

            PO_SiyoKozaCdNm = ""

            PO_ErrMsg = ""

            '既存データから口座情報を読み込む
            strSql = ""
            strSql &= "SELECT BUGYO_HJO FROM M24_KOZA WHERE "
            strSql &= " KOZA_CD = '" & FncSqlStr(PI_KozaCd) & "' AND "
            strSql &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "

            dssM24_Koza = New DataSet
            Err_Com01 = m_Com01.ExecuteAdapter(strSql, dssM24_Koza, "")
            Select Case Err_Com01
                Case Com01Def.Com01Err.Ok
                    ' Trimmed comparison with the stored BUGYO_HJO; an unchanged value returns
                    ' C_OK without the duplicate search.
                    If PI_Hjo.Trim <> CType(dssM24_Koza.Tables(0).Rows(0).Item("BUGYO_HJO"), String).Trim Then
                        'キー無し以外
                        GoTo SiyoKozaCheck
                    Else
                        Return Com01Def.C_OK
                    End If

                ' A missing account falls through to the duplicate search.
                Case Com01Def.Com01Err.Inv
                    'キー無し

                Case Else
                    PO_ErrMsg = "奉行補助の登録前の値取得に失敗しました"
                    Exit Try
            End Select

SiyoKozaCheck:  '同一奉行補助を使用ずみの 同一会社、他キー、有効口座  をチェック

            dssM24_Koza.Dispose()
            strSql = ""

            strSql &= "SELECT"
            strSql &= " KOZA_CD, KOZA_NM "
            strSql &= "FROM "
            strSql &= " M24_KOZA "
            strSql &= "WHERE "

            ' Same company, another code, same value and usage SiyoOn define a conflict.
            strSql &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' AND "
            strSql &= " KOZA_CD <> '" & FncSqlStr(PI_KozaCd) & "' AND "
            strSql &= " BUGYO_HJO = '" & FncSqlStr(PI_Hjo) & "' AND "
            strSql &= " SIYO_KBN = " & FKDef.genmSiyoKbn.SiyoOn & " " '使用区分が有効

            strSql &= "ORDER BY KOZA_CD "

            dssM24_Koza = New DataSet
            Err_Com01 = m_Com01.ExecuteAdapter(strSql, dssM24_Koza, "")
            Select Case Err_Com01
                Case Com01Def.Com01Err.Ok
                    PO_SiyoKozaCdNm = CType(dssM24_Koza.Tables(0).Rows(0).Item("KOZA_CD"), String) & " : " _
                                    & CType(dssM24_Koza.Tables(0).Rows(0).Item("KOZA_NM"), String)
                    ' -100 signals that another active account already holds this value.
                    Return -100
                Case Com01Def.Com01Err.Inv
                    Return Com01Def.C_OK
                Case Else
                    PO_ErrMsg = "奉行補助の重複データ取得に失敗しました"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)


            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name


        Finally
            Try
                If dssM24_Koza Is Nothing = False Then dssM24_Koza.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region

#Region " FncCheckDaijinHjo 口座マスタの複数指定不可項目（使用中の場合はエラー）　大臣補助 "
    ''' <summary>口座マスタの複数指定不可項目（使用中の場合はエラー）　大臣補助チェック</summary>
    Public Function FncCheckDaijinHjo(ByRef PI_KozaCd As String, _
                                     ByRef PI_Hjo As String, _
                                     ByRef PO_SiyoKozaCdNm As String, _
                                     ByRef PO_ErrMsg As String) As Integer

        'Com01関連
        Dim Err_Com01 As Com01Def.Com01Err


        'SQL関連
        Dim strSql As String

        'メッセージ関連
        Dim strErrMsg As String

        Dim dssM24_Koza As Data.DataSet = Nothing

        ' Same two-step check as FncCheckYayoiHjo, but on DAIJIN_HJO, reporting a conflict through
        ' PO_SiyoKozaCdNm.
        FncCheckDaijinHjo = -255

        Try

            PO_SiyoKozaCdNm = ""

            PO_ErrMsg = ""

            '既存データから口座情報を読み込む
            strSql = ""
            strSql &= "SELECT DAIJIN_HJO FROM M24_KOZA WHERE "
            strSql &= " KOZA_CD = '" & FncSqlStr(PI_KozaCd) & "' AND "
            strSql &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' "

            dssM24_Koza = New DataSet
            Err_Com01 = m_Com01.ExecuteAdapter(strSql, dssM24_Koza, "")
            Select Case Err_Com01
                Case Com01Def.Com01Err.Ok
                    ' Trimmed comparison with the stored DAIJIN_HJO; an unchanged value returns
                    ' C_OK without the duplicate search.
                    If PI_Hjo.Trim <> CType(dssM24_Koza.Tables(0).Rows(0).Item("DAIJIN_HJO"), String).Trim Then
                        'キー無し以外
                        GoTo SiyoKozaCheck
                    Else
                        Return Com01Def.C_OK
                    End If

                ' A missing account falls through to the duplicate search.
                Case Com01Def.Com01Err.Inv
                    'キー無し

                Case Else
                    PO_ErrMsg = "大臣補助の登録前の値取得に失敗しました"
                    Exit Try
            End Select

SiyoKozaCheck:  '同一大臣補助を使用ずみの 同一会社、他キー、有効口座  をチェック

            dssM24_Koza.Dispose()
            strSql = ""

            strSql &= "SELECT"
            strSql &= " KOZA_CD, KOZA_NM "
            strSql &= "FROM "
            strSql &= " M24_KOZA "
            strSql &= "WHERE "

            ' Same company, another code, same value and usage SiyoOn define a conflict.
            strSql &= " KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' AND "
            strSql &= " KOZA_CD <> '" & FncSqlStr(PI_KozaCd) & "' AND "
            strSql &= " DAIJIN_HJO = '" & FncSqlStr(PI_Hjo) & "' AND "
            strSql &= " SIYO_KBN = " & FKDef.genmSiyoKbn.SiyoOn & " " '使用区分が有効

            strSql &= "ORDER BY KOZA_CD "

            dssM24_Koza = New DataSet
            Err_Com01 = m_Com01.ExecuteAdapter(strSql, dssM24_Koza, "")
            Select Case Err_Com01
                Case Com01Def.Com01Err.Ok
                    PO_SiyoKozaCdNm = CType(dssM24_Koza.Tables(0).Rows(0).Item("KOZA_CD"), String) & " : " _
                                    & CType(dssM24_Koza.Tables(0).Rows(0).Item("KOZA_NM"), String)
                    ' -100 signals that another active account already holds this value.
                    Return -100
                Case Com01Def.Com01Err.Inv
                    ' No conflicting row, so the value may be saved.
                    Return Com01Def.C_OK
                Case Else
                    PO_ErrMsg = "大臣補助の重複データ取得に失敗しました"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim trace1 As New StackTrace()
            Dim frame1 As StackFrame = trace1.GetFrame(0)


            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
             & frame1.GetMethod.ReflectedType.ToString & vbCrLf & frame1.GetMethod.Name


        Finally
            Try
                If dssM24_Koza Is Nothing = False Then dssM24_Koza.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region
#End Region

End Class
