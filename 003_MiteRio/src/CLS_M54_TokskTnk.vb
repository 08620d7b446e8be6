' Reads and maintains customer-specific item prices in the M54_TOKSK_HIN_TNK table, where a row is
' identified by company code, customer code, item code and price division, and maps each result
' row into the gtypTokskTnk structure. Callers fill the public m_Joken search structure before
' calling either GetTokskTnk overload, and both overloads build their SELECT through
' FncMakeSqlRead; GetOneTokskTnk overwrites m_Joken with its own conditions. FncUpdate and
' FncDelete first lock the target row through FncLockMyRec, and FncUpdate also compares the row's
' CNTER with the value read earlier to detect changes made elsewhere. The data functions return 0
' on success and start from -255, with the message in PO_ErrMsg. PI_CanCommit decides whether a
' write opens and commits its own transaction.
Imports System.Text
Imports FarPoint.Win

Public Class CLS_M54_TokskTnk

    Private Const C_CLASS_NAME As String = "CLS_M54_001"

    ' Com01
    Public m_Com01 As MiteRio.Com01

    ' 検索条件構造体
    Public m_Joken As gtypSearch

#Region "取得用メンバー"

    Private _strSql As String

#End Region

#Region "プロパティ"

    Private Property strSql() As String
        Get
            Return _strSql
        End Get
        Set(ByVal value As String)
            _strSql = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' 得意先別商品単価データ取得用構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypTokskTnk
        Dim TOKSK_CD As String          '得意先コード
        Dim TOKSK_RM As String          '得意先略名
        Dim HIN_CD As String            '品目コード
        ''' <summary>
        ''' Together with TOKSK_CD, HIN_CD and the company code, this value selects a single row in
        ''' every UPDATE, DELETE and lock query below.
        ''' </summary>
        Dim TANKA_KBN As String         '単価区分（SK=送金条件）
        Dim KAKE_RATE As Integer        '掛率
        Dim URI_TNK_NUKI As Decimal     '売上単価(抜き)   
        Dim ENDU_DAY As String          '円建て
        Dim HIN_NM As String            '品目名
        Dim HIN_NM2 As String           '品目名（カナ）
        ''' <summary>
        ''' Filled by SetToStruct as text in the form yyyy/MM/dd HH:mm:ss, not as a date value.
        ''' </summary>
        Dim TRK_YMD As String           '登録日時
        Dim MNT_YMD As String           '更新日時
        Dim INPMAN As String            '入力担当者
        ''' <summary>
        ''' Row version: FncUpdate increments it on every update, and FncLockMyRec compares it
        ''' unless it is -1, the value Initialize sets and the AllHin query returns for items that
        ''' have no price row.
        ''' </summary>
        Dim CNTER As Integer            'カウンタ
        Dim KousinSiji As MstDef.defKousin  '更新時の指示区分

        ''' <summary>
        ''' データの初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            ' Resets each field that SetToStruct fills, so a structure reused across rows never
            ' carries a value over from the previous row.
            TOKSK_CD = ""
            TOKSK_RM = ""
            HIN_CD = ""
            TANKA_KBN = ""
            KAKE_RATE = 0
            URI_TNK_NUKI = 0
            HIN_NM = ""
            HIN_NM2 = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 makes FncLockMyRec skip the counter comparison for a structure that was never
            ' loaded from a row.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' 検索条件構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypSearch
        Dim TokskCd As String                   ' 得意先コード
        Dim HinCdFr As String                   ' 品目コード(FROM)
        Dim HinCdTo As String                   ' 品目コード(TO)
        Dim TankaKbn As String                  ' 単価区分
        ''' <summary>
        ''' When True, FncMakeSqlRead lists every item of the company together with this customer's
        ''' price if one exists. When False, it lists only the stored price rows that match the
        ''' other conditions.
        ''' </summary>
        Dim AllHin As Boolean                   ' 品目すべて表示
        Dim HinSiyoKbn As MstDef.defFindSiyoKbn ' どの品目を検索するか（one tokskは不要）

        ''' <summary>
        ''' データの初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            ' An empty string means no filter for that column in FncMakeSqlRead's second query
            ' form, because each condition there is appended only when its value is non-empty.
            TokskCd = ""
            HinCdFr = ""
            HinCdTo = ""
            TankaKbn = ""
            AllHin = False
            HinSiyoKbn = MstDef.defFindSiyoKbn.All
        End Sub
    End Structure

    ''' <summary>
    ''' Rejects Nothing here so that every later method can call m_Com01 without checking it again.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As MiteRio.Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M54_001初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    Private Shared Function SqlStr(ByVal PI_Value As String) As String
        ' Doubles each single quote so that a value stays inside its '...' literal; for example
        ' O'Neil becomes O''Neil.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary>
    ''' 得意先別商品単価データを取得する
    ''' </summary>
    ''' <param name="PO_DataList">検索結果　取得データリスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：OK、 0以外：NG NG時PO_ERRMSGセット</returns>
    ''' <remarks>エラー：-255、検索結果なし：15</remarks>
    Public Function GetTokskTnk(ByRef PO_DataList As List(Of gtypTokskTnk), ByRef PO_ErrMsg As String) As Integer

        Dim objRecReader As System.Data.DataSet = Nothing
        Dim typData As New gtypTokskTnk

        ' Assigning Nothing to a structure resets it to default values; SetToStruct initializes it
        ' again for each row anyway.
        typData = Nothing
        ' Preset error code, so every Exit Function taken before the success Return reports -255.
        GetTokskTnk = -255

        Try

            PO_ErrMsg = ""

            ' The caller must supply the list; this method only clears it and fills it.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "得意先別商品単価データを設定するリストがNothingです"
                Exit Function
            End If

            ' Cleared before the query, so the results never mix with earlier contents and an
            ' empty search result leaves the list empty.
            PO_DataList.Clear()

            'SQL文の作成
            Dim sqlTxt As String = ""
            sqlTxt = FncMakeSqlRead()

            'データの検索実行
            objRecReader = New System.Data.DataSet
            ' A negative return from ExecuteAdapter means the read failed, and Com01Err.Inv means
            ' no rows were found; those are the only two outcomes this method tests.
            Dim iRet = m_Com01.ExecuteAdapter(sqlTxt, objRecReader, "")

            ' A read failure keeps the preset -255.
            If iRet < 0 Then
                PO_ErrMsg = "得意先別商品単価マスタの読み込みに失敗しました。"
                Exit Function
            End If

            '該当データなしのときは、処理を抜ける
            If iRet = Com01Def.Com01Err.Inv Then
                ' 15 signals "no matching data" as distinct from an error, and the list stays
                ' empty.
                GetTokskTnk = 15
                objRecReader.Dispose()
                objRecReader = Nothing
                Exit Function
            End If

            ' A single typData variable is reused, but gtypTokskTnk is a structure, so Add stores
            ' a copy and the list entries do not share values.
            For i As Integer = 0 To objRecReader.Tables(0).Rows.Count - 1
                SetToStruct(objRecReader.Tables(0).Rows(i), typData)
                PO_DataList.Add(typData)
            Next

            ' Set to Nothing after Dispose so that the Finally block does not dispose the DataSet
            ' a second time.
            objRecReader.Dispose()
            objRecReader = Nothing

            Return 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with the
            ' class name and method name while the return value stays -255.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally

            ' Disposes the DataSet on the exception and early-exit paths; an error raised by
            ' Dispose is ignored so that it cannot replace the result or the message.
            Try
                If objRecReader IsNot Nothing Then
                    objRecReader.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
    End Function
    ''' <summary>
    ''' Copies one row into the structure by column name. This relies on both query forms in
    ''' FncMakeSqlRead returning the same aliases, and the values are converted implicitly to the
    ''' field types.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As System.Data.DataRow, ByRef PO_Struct As gtypTokskTnk)

        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.TOKSK_CD = .Item("TOKSK_CD")
            PO_Struct.TANKA_KBN = .Item("TANKA_KBN")
            PO_Struct.KAKE_RATE = .Item("KAKE_RATE")
            PO_Struct.HIN_CD = .Item("HIN_CD")
            PO_Struct.URI_TNK_NUKI = .Item("URI_TNK_NUKI")
            PO_Struct.TOKSK_RM = .Item("TOKSK_RM")
            PO_Struct.HIN_NM = .Item("HIN_NM")
            PO_Struct.HIN_NM2 = .Item("HIN_NM2")
            ' CDate followed by an explicit format with InvariantInfo gives two-digit month, day
            ' and 24-hour fields with "/" and ":" separators, whatever the culture of the machine.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            ' In the AllHin form, an item without a price row arrives here as -1 because of
            ' ISNULL(M54.CNTER,-1).
            PO_Struct.CNTER = .Item("CNTER")
        End With

    End Sub

    ''' <summary>
    ''' 得意先別商品単価データを取得する
    ''' </summary>
    ''' <param name="PO_Ds">検索結果　取得データテーブル</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：OK、 0以外：NG NG時PO_ERRMSGセット</returns>
    ''' <remarks>エラー：-255、検索結果なし：15</remarks>
    Public Function GetTokskTnk(ByRef PO_Ds As System.Data.DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer

        ' Unlike the list overload, the results go into the caller's DataSet under PI_TableNm, so
        ' this method never disposes that DataSet.
        GetTokskTnk = -255

        Try

            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "得意先別商品単価データを設定するDataSetがNothingです"
                Exit Function
            End If

            'SQL文の作成
            Dim sqlTxt As String = ""
            ' Uses the same m_Joken conditions as the list overload, so both overloads return the
            ' same rows for the same search.
            sqlTxt = FncMakeSqlRead()

            'データの検索実行
            Dim iRet = m_Com01.ExecuteAdapter(sqlTxt, PO_Ds, PI_TableNm)

            If iRet < 0 Then
                PO_ErrMsg = "得意先別商品単価マスタの読み込みに失敗しました。"
                Exit Function
            End If

            '該当データなしのときは、処理を抜ける
            If iRet = Com01Def.Com01Err.Inv Then
                ' 15 means no rows; the caller's DataSet is left for the caller to manage.
                GetTokskTnk = 15
                Exit Function
            End If

            Return 0

        Catch ex As Exception
            ' Adds the class and method names to the message, and the result stays -255.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 指示された型のSQLを発行する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlRead() As String

        ' Builds one of two SELECT forms from m_Joken. Both return the same column aliases that
        ' SetToStruct reads; the second form also returns KAISYA_CD.
        Dim strSql As New StringBuilder
        strSql.Length = 0

        ' AllHin form: the query starts from M52_HIN, so every item of the company appears even
        ' when this customer has no price row for it, and ISNULL fills the gaps with '', 0 or -1.
        If m_Joken.AllHin Then

            '得意先を指定して、品目すべて表示する場合
            strSql.AppendLine("SELECT  ")
            strSql.AppendLine("M52.HIN_CD, ")                       '品目コード
            strSql.AppendLine("M52.HIN_NM, ")                       '品目名
            strSql.AppendLine("M52.HIN_NM2, ")                      '品目名カナ
            ' ISNULL keeps these columns non-null for items without a price row, so the implicit
            ' conversions in SetToStruct receive a value instead of DBNull.
            strSql.AppendLine("ISNULL(M54.TRK_YMD,'') AS TRK_YMD, ")
            strSql.AppendLine("ISNULL(M54.MNT_YMD,'') AS MNT_YMD, ")
            strSql.AppendLine("ISNULL(M54.INPMAN,'') AS INPMAN, ")
            strSql.AppendLine("ISNULL(M54.CNTER,-1) AS CNTER, ")
            strSql.AppendLine("ISNULL(M54.TOKSK_CD,'') AS TOKSK_CD, ")
            strSql.AppendLine("ISNULL(M32.TOKSK_RM,'') AS TOKSK_RM, ")
            strSql.AppendLine("ISNULL(M54.TANKA_KBN,'') AS TANKA_KBN, ")
            strSql.AppendLine("ISNULL(M54.KAKE_RATE,0) AS KAKE_RATE, ")
            strSql.AppendLine("ISNULL(M54.URI_TNK_NUKI,0) AS URI_TNK_NUKI ")
            strSql.AppendLine("FROM M52_HIN AS M52 ")
            strSql.AppendLine("LEFT JOIN  ")
            ' The price rows are filtered to one customer and one division inside this derived
            ' table, before the LEFT JOIN. Putting these conditions in the outer WHERE would drop
            ' every item that has no matching price row.
            strSql.AppendLine("( ")
            strSql.AppendLine("SELECT  ")
            strSql.AppendLine("TOKSK_CD, ")
            strSql.AppendLine("HIN_CD, ")
            strSql.AppendLine("TANKA_KBN, ")
            strSql.AppendLine("URI_TNK_NUKI, ")
            strSql.AppendLine("KAKE_RATE, ")
            strSql.AppendLine("TRK_YMD, ")
            strSql.AppendLine("MNT_YMD, ")
            strSql.AppendLine("INPMAN, ")
            strSql.AppendLine("CNTER ")
            strSql.AppendLine("FROM M54_TOKSK_HIN_TNK ")
            strSql.AppendLine("WHERE  ")
            ' In this form the customer and division are always applied, so an empty TokskCd or
            ' TankaKbn matches only rows whose stored code is itself ''.
            strSql.AppendLine("TOKSK_CD='" & SqlStr(m_Joken.TokskCd) & "' AND ")
            strSql.AppendLine("TANKA_KBN = '" & SqlStr(m_Joken.TankaKbn) & "' AND ")
            strSql.AppendLine("KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            strSql.AppendLine(") AS M54 ON ")
            strSql.AppendLine("M54.HIN_CD = M52.HIN_CD  ")
            ' This join is tied only to constant values and not to M52, so the single customer row
            ' is attached to every item, and TOKSK_RM appears even where no price exists.
            strSql.AppendLine("LEFT JOIN M32_TOKSK AS M32 ON ")
            strSql.AppendLine("M32.KAISYA_CD='" & FK01.gstrKaiCd & "' AND  ")
            strSql.AppendLine("M32.TOKSK_CD ='" & SqlStr(m_Joken.TokskCd) & "' ")
            strSql.AppendLine("WHERE  ")
            ' Each optional range condition ends in AND, and the fixed KAISYA_CD condition closes
            ' the chain. With HinCdFr "A100" and an empty HinCdTo, the clause reads M52.HIN_CD >=
            ' 'A100' AND M52.KAISYA_CD = the company code.
            If m_Joken.HinCdFr <> "" Then
                strSql.AppendLine("M52.HIN_CD >= '" & SqlStr(m_Joken.HinCdFr) & "' AND  ")
            End If
            If m_Joken.HinCdTo <> "" Then
                strSql.AppendLine("M52.HIN_CD <= '" & SqlStr(m_Joken.HinCdTo) & "' AND  ")
            End If
            strSql.AppendLine("M52.KAISYA_CD ='" & FK01.gstrKaiCd & "'  ")
            strSql.AppendLine("ORDER BY  ")
            ' Ordering by item code alone is enough here because this form covers only one
            ' customer and one division.
            strSql.AppendLine("M52.HIN_CD ")

        Else

            'なんらかの条件で情報を表示する場合
            strSql.AppendLine("SELECT  ")
            strSql.AppendLine("M54.KAISYA_CD, ")
            strSql.AppendLine("M54.TOKSK_CD, ")
            strSql.AppendLine("M54.HIN_CD, ")
            strSql.AppendLine("M54.TANKA_KBN, ")
            strSql.AppendLine("M54.KAKE_RATE, ")
            strSql.AppendLine("M54.URI_TNK_NUKI, ")
            strSql.AppendLine("M54.TRK_YMD, ")
            strSql.AppendLine("M54.MNT_YMD, ")
            strSql.AppendLine("M54.INPMAN, ")
            strSql.AppendLine("M54.CNTER, ")
            strSql.AppendLine("ISNULL(M32.TOKSK_RM,'') AS TOKSK_RM, ")
            strSql.AppendLine("ISNULL(M52.HIN_NM,'') AS HIN_NM, ")
            strSql.AppendLine("ISNULL(M52.HIN_NM2,'') AS HIN_NM2 ")
            strSql.AppendLine("FROM M54_TOKSK_HIN_TNK AS M54 ")
            strSql.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            strSql.AppendLine("M52.HIN_CD = M54.HIN_CD AND ")
            strSql.AppendLine("M52.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            strSql.AppendLine("LEFT JOIN M32_TOKSK AS M32 ON ")
            strSql.AppendLine("M32.TOKSK_CD = M54.TOKSK_CD AND  ")
            strSql.AppendLine("M32.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSql.AppendLine("WHERE  ")
            ' Rows whose price and rate are both 0 are never returned. A row with rate 80 and
            ' price 0 is listed, but a row with rate 0 and price 0 is not.
            strSql.AppendLine("(M54.URI_TNK_NUKI <> 0 OR M54.KAKE_RATE <> 0) AND ")
            ' With every condition empty, the result is every non-zero price row of the company.
            If m_Joken.TokskCd <> "" Then
                strSql.AppendLine("M54.TOKSK_CD = '" & SqlStr(m_Joken.TokskCd) & "' AND ")
            End If

            If m_Joken.HinCdFr <> "" Then
                strSql.AppendLine("M54.HIN_CD >= '" & SqlStr(m_Joken.HinCdFr) & "' AND ")
            End If

            If m_Joken.HinCdTo <> "" Then
                strSql.AppendLine("M54.HIN_CD <= '" & SqlStr(m_Joken.HinCdTo) & "' AND ")
            End If

            If m_Joken.TankaKbn <> "" Then
                strSql.AppendLine("M54.TANKA_KBN = '" & SqlStr(m_Joken.TankaKbn) & "' AND ")
            End If
            strSql.AppendLine("M54.KAISYA_CD ='" & FK01.gstrKaiCd & "'  ")
            strSql.AppendLine("ORDER BY  ")
            ' These unqualified names resolve to the select-list columns, so the results are
            ' sorted by customer, then division, then item.
            strSql.AppendLine("TOKSK_CD,TANKA_KBN,HIN_CD ")

        End If

        Return strSql.ToString()

    End Function

    ''' <summary>
    ''' 得意先商品単価別単価データを１件取得
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PI_HinCd">品目コード</param>
    ''' <param name="PI_TnkKbn">単価区分</param>
    ''' <param name="PO_Data">結果格納変数</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：OK、 0以外：NG NG時PO_ERRMSGセット</returns>
    ''' <remarks>エラー：-255、検索結果なし：15</remarks>
    Public Function GetOneTokskTnk(ByVal PI_TokskCd As String, _
                                   ByVal PI_HinCd As String, _
                                   ByVal PI_TnkKbn As String, _
                                   ByRef PO_Data As gtypTokskTnk, _
                                   ByRef PO_ErrMsg As String) As Integer

        Dim objRecReader As System.Data.DataSet = Nothing

        GetOneTokskTnk = -255

        Try

            PO_ErrMsg = ""

            '検索条件作成
            m_Joken.Initialize()
            ' Overwrites the shared m_Joken, so a later GetTokskTnk call runs with these
            ' single-row conditions unless the caller sets m_Joken again. Initialize also resets
            ' AllHin to False, which selects the filtered query form.
            m_Joken.TokskCd = PI_TokskCd
            ' Setting the same value as both lower and upper bound turns the range into an exact
            ' item match through >= and <=.
            m_Joken.HinCdFr = PI_HinCd
            m_Joken.HinCdTo = PI_HinCd
            m_Joken.TankaKbn = PI_TnkKbn
            ' Cleared first, so on the no-data and failure paths the caller receives an empty
            ' structure with CNTER -1.
            PO_Data.Initialize()

            'SQL文の作成
            Dim sqlTxt As String = ""
            sqlTxt = FncMakeSqlRead()

            'データの検索実行
            objRecReader = New System.Data.DataSet
            ' Goes through the filtered form, so an empty customer code or division drops that
            ' filter and only the first row in ORDER BY order is kept. A stored row whose price
            ' and rate are both 0 comes back as 15.
            Dim iRet = m_Com01.ExecuteAdapter(sqlTxt, objRecReader, "")
            If iRet < 0 Then
                PO_ErrMsg = "得意先別商品単価マスタの読み込みに失敗しました。"
                Exit Function
            End If

            '該当データなしのときは、処理を抜ける()
            If iRet = Com01Def.Com01Err.Inv Then
                ' 15 means no row matched; PO_Data keeps its initialized values.
                GetOneTokskTnk = 15
                objRecReader.Dispose()
                objRecReader = Nothing
                Exit Function
            End If

            ' データクラスにデータ設定
            SetToStruct(objRecReader.Tables(0).Rows(0), PO_Data)

            objRecReader.Dispose()
            objRecReader = Nothing

            ' Success is assigned to the function name and not returned, so the Finally block
            ' still runs its DataSet cleanup before the method ends.
            GetOneTokskTnk = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally

            Try
                If objRecReader IsNot Nothing Then
                    objRecReader.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
    End Function

    ''' <summary>
    ''' 得意先商品単価データの追加
    ''' </summary>
    ''' <param name="PI_AddStruct">追加データの得意先商品単価データクラス</param>
    ''' <param name="PI_CanCommit">True：一連の処理の中で呼ばれる場合、False：自身のみ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：OK、 0以外：NG NG時PO_ERRMSGセット</returns>
    ''' <remarks>エラー：-255、主キー重複エラー：-100</remarks>
    Public Function FncInsert(ByRef PI_AddStruct As gtypTokskTnk, _
                          ByRef PI_CanCommit As Boolean, _
                          ByRef PO_ErrMsg As String) As Integer

        Dim iRet As Com01Def.Com01Err

        ' True only while this method owns an open transaction; Finally uses it to decide whether
        ' to roll back.
        Dim cTrans As Boolean = False

        ' Preset error code: every early exit, including the one after a failed BeginTrans,
        ' reports -255.
        FncInsert = -255

        Try

            PO_ErrMsg = ""

            ' When True, this method begins and commits its own transaction. When False, it runs
            ' inside whatever transaction the caller holds, and commit or rollback is left to the
            ' caller.
            If PI_CanCommit = True Then

                'トランザクション開始
                iRet = m_Com01.BeginTrans()
                If iRet <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If

                cTrans = True

            End If

            ' SQL文の作成
            Dim strSql As String = ""

            ' CNTER is not in the column list, so its starting value comes from the table
            ' definition. The key columns come from the structure, and the company code comes from
            ' FK01.gstrKaiCd.
            strSql = "INSERT INTO M54_TOKSK_HIN_TNK ("
            strSql += " KAISYA_CD, "
            strSql += " TOKSK_CD, "
            strSql += " HIN_CD, "
            strSql += " TANKA_KBN, "
            strSql += " KAKE_RATE, "
            strSql += " URI_TNK_NUKI, "
            strSql += " TRK_YMD, "
            strSql += " MNT_YMD, "
            strSql += " INPMAN "
            strSql += ") VALUES ("
            strSql += "'" & FK01.gstrKaiCd & "', "
            strSql += "'" & SqlStr(PI_AddStruct.TOKSK_CD) & "', "
            strSql += "'" & SqlStr(PI_AddStruct.HIN_CD) & "', "
            strSql += "'" & SqlStr(PI_AddStruct.TANKA_KBN) & "', "
            ' Numeric fields are concatenated without quotes, so they are sent as numeric
            ' literals.
            strSql += PI_AddStruct.KAKE_RATE & ", "
            strSql += PI_AddStruct.URI_TNK_NUKI & ", "
            ' TRK_YMD and MNT_YMD both take FK01.gcnnMain.GetSvrTime(False), called once for each
            ' column.
            strSql += "'" & FK01.gcnnMain.GetSvrTime(False) & "', "
            strSql += "'" & FK01.gcnnMain.GetSvrTime(False) & "', "
            strSql += "'" & SqlStr(PI_AddStruct.INPMAN) & "' "
            strSql += ") "

            ' 「INSERT 」の実行
            iRet = m_Com01.RunSql(strSql, 0)

            ' Maps RunSql results to return codes: duplicate key gives -100, lock conflict gives
            ' -115, and any other failure keeps -255. Return stores its value where Finally reads
            ' it as FncInsert, so each of these paths rolls back a transaction this method opened.
            If iRet = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_AddStruct.TOKSK_CD & "]、商品コード[" & PI_AddStruct.HIN_CD & "]、単価区分[" & PI_AddStruct.TANKA_KBN & "]" & ")"
                Return -100
            ElseIf iRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_AddStruct.TOKSK_CD & "]、商品コード[" & PI_AddStruct.HIN_CD & "]、単価区分[" & PI_AddStruct.TANKA_KBN & "]" & ")"
                Return -115
            ElseIf iRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "得意先商品単価マスタの追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_AddStruct.TOKSK_CD & "]、商品コード[" & PI_AddStruct.HIN_CD & "]、単価区分[" & PI_AddStruct.TANKA_KBN & "]" & ")"
                Exit Function
            End If

            'トランザクション終了
            If PI_CanCommit = True Then
                ' cTrans is cleared after Commit so that the Finally block does not roll back a
                ' transaction that was already committed.
                m_Com01.Commit()
                cTrans = False
            End If

            Return 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            'ロールバック
            If FncInsert <> Com01Def.Com01Err.Ok And PI_CanCommit = True And cTrans = True Then
                m_Com01.RollBack()
                cTrans = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' 得意先商品単価データの更新
    ''' </summary>
    ''' <param name="PI_UpdStruct">追加データの得意先商品単価データクラス</param>
    ''' <param name="PI_CanCommit">True：一連の処理の中で呼ばれる場合、False：自身のみ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：OK、 0以外：NG NG時PO_ERRMSGセット</returns>
    ''' <remarks>エラー：-255,更新するレコードなし：-255,他の端末でロック中：-115</remarks>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypTokskTnk, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim iRet As Com01Def.Com01Err
        ' Filled by RunSql and required to equal exactly 1, so an update that matched no row is
        ' treated as a failure.
        Dim iUpdateCnt As Integer
        Dim cTrans As Boolean = False

        FncUpdate = -255

        Try

            PO_ErrMsg = ""

            If PI_CanCommit = True Then

                'トランザクション開始
                iRet = m_Com01.BeginTrans()
                If iRet <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If

                cTrans = True

            End If

            '自分のレコードをロック
            Dim iLockRet = FncLockMyRec(PI_UpdStruct, PO_ErrMsg, PI_UpdStruct.CNTER)
            If iLockRet <> Com01Def.Com01Err.Ok Then
                Return iLockRet
            End If


            ' SQL文の作成
            Dim strSql As String = ""

            ' Only the rate, price, MNT_YMD and INPMAN change, and CNTER goes up by one. If the
            ' caller read 3, the lock check passes at 3 and 4 is stored, so another client still
            ' holding 3 will get -100.
            strSql = "UPDATE M54_TOKSK_HIN_TNK SET "
            strSql += " KAKE_RATE = " & PI_UpdStruct.KAKE_RATE & ", "
            strSql += " URI_TNK_NUKI = " & PI_UpdStruct.URI_TNK_NUKI & ", "
            strSql += " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "', "
            strSql += " INPMAN = '" & SqlStr(PI_UpdStruct.INPMAN) & "', "
            strSql += " CNTER = (CNTER + 1) "

            strSql += "WHERE "
            strSql += " TOKSK_CD = '" & SqlStr(PI_UpdStruct.TOKSK_CD) & "' AND "
            strSql += " HIN_CD = '" & SqlStr(PI_UpdStruct.HIN_CD) & "' AND "
            strSql += " TANKA_KBN = '" & SqlStr(PI_UpdStruct.TANKA_KBN) & "' AND "
            strSql += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            ' 「UPDATE」の実行
            iRet = m_Com01.RunSql(strSql, iUpdateCnt)

            ' -115 for a lock conflict on the UPDATE itself, -255 for other errors, and -255 again
            ' when the matched row count is not 1.
            If iRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_UpdStruct.TOKSK_CD & "]、商品コード[" & PI_UpdStruct.HIN_CD & "]、単価区分[" & PI_UpdStruct.TANKA_KBN & "]" & ")"
                Return -115

            ElseIf iRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "得意先商品単価マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_UpdStruct.TOKSK_CD & "]、商品コード[" & PI_UpdStruct.HIN_CD & "]、単価区分[" & PI_UpdStruct.TANKA_KBN & "]" & ")"
                Exit Function
            ElseIf iUpdateCnt <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_UpdStruct.TOKSK_CD & "]、商品コード[" & PI_UpdStruct.HIN_CD & "]、単価区分[" & PI_UpdStruct.TANKA_KBN & "]" & ")"
                Exit Function
            End If

            'トランザクション終了
            If PI_CanCommit = True Then
                ' Committing only when this method began the transaction keeps a caller's larger
                ' transaction open.
                m_Com01.Commit()
                cTrans = False
            End If

            Return 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            'ロールバック
            If FncUpdate <> Com01Def.Com01Err.Ok And PI_CanCommit = True And cTrans = True Then
                m_Com01.RollBack()
                cTrans = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' 得意先商品単価データの削除
    ''' </summary>
    ''' <param name="PI_DelStruct">削除する得意先商品単価データクラス</param>
    ''' <param name="PI_CanCommit">True：一連の処理の中で呼ばれる場合、False：自身のみ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：OK、 0以外：NG NG時PO_ERRMSGセット</returns>
    ''' <remarks>エラー：-255、他の端末でロック中：-115</remarks>
    Public Function FncDelete(ByRef PI_DelStruct As gtypTokskTnk, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim iRet As Com01Def.Com01Err
        Dim cTrans As Boolean = False

        FncDelete = -255

        Try

            PO_ErrMsg = ""

            If PI_CanCommit = True Then

                'トランザクション開始
                iRet = m_Com01.BeginTrans()
                If iRet <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If

                cTrans = True

            End If

            '自分のレコードをロック
            Dim iLockRet = FncLockMyRec(PI_DelStruct, PO_ErrMsg)
            If iLockRet <> Com01Def.Com01Err.Ok Then
                Return iLockRet
            End If


            ' SQL文の作成
            Dim strSql As String = ""

            strSql = "DELETE FROM M54_TOKSK_HIN_TNK "
            strSql += "WHERE "
            strSql += " TOKSK_CD = '" & SqlStr(PI_DelStruct.TOKSK_CD) & "' AND "
            strSql += " HIN_CD = '" & SqlStr(PI_DelStruct.HIN_CD) & "' AND "
            strSql += " TANKA_KBN = '" & SqlStr(PI_DelStruct.TANKA_KBN) & "' AND "
            strSql += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            ' 「DELETE」の実行
            iRet = m_Com01.RunSql(strSql, 0)

            ' A lock conflict returns -115, and any other RunSql failure returns -255. The
            ' affected row count is not checked, because FncLockMyRec has just found the row.
            If iRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_DelStruct.TOKSK_CD & "]、商品コード[" & PI_DelStruct.HIN_CD & "]、単価区分[" & PI_DelStruct.TANKA_KBN & "]" & ")"
                Return -115

            ElseIf iRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "得意先商品単価マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_DelStruct.TOKSK_CD & "]、商品コード[" & PI_DelStruct.HIN_CD & "]、単価区分[" & PI_DelStruct.TANKA_KBN & "]" & ")"
                Exit Function
            End If

            'トランザクション終了
            If PI_CanCommit = True Then
                ' cTrans is cleared so that the Finally block treats the transaction as finished.
                m_Com01.Commit()
                cTrans = False
            End If

            Return 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally
            'ロールバック
            If FncDelete <> Com01Def.Com01Err.Ok And PI_CanCommit = True And cTrans = True Then
                m_Com01.RollBack()
                cTrans = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' FOR UPDATEでレコードを取得する
    ''' </summary>
    ''' <param name="PI_Tnk">単価情報</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_OldCnter">カウンタの比較値(-1で比較なし)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncLockMyRec(ByVal PI_Tnk As gtypTokskTnk, _
                         ByRef PO_ErrMsg As String, _
                         Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim iRet As Com01Def.Com01Err
        Dim strSql As String
        Dim ds As System.Data.DataSet = Nothing

        FncLockMyRec = -255

        Try
            PO_ErrMsg = ""

            strSql = ""
            ' The UPDLOCK hint makes SQL Server hold an update lock on the row until the enclosing
            ' transaction ends, so the UPDATE or DELETE that follows in the same transaction acts
            ' on a row no one else can change meanwhile.
            strSql = "SELECT CNTER FROM M54_TOKSK_HIN_TNK WITH (UPDLOCK) "
            strSql += "WHERE "
            strSql += " TOKSK_CD = '" & SqlStr(PI_Tnk.TOKSK_CD) & "' AND "
            strSql += " HIN_CD = '" & SqlStr(PI_Tnk.HIN_CD) & "' AND "
            strSql += " TANKA_KBN = '" & SqlStr(PI_Tnk.TANKA_KBN) & "' AND "
            strSql += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            ds = New System.Data.DataSet
            ' The ExecuteAdapter result picks the branch below: Ok means the row was found and
            ' locked, LockErr means another session holds it, Inv means no row was found, and
            ' anything else is treated as a failure.
            iRet = m_Com01.ExecuteAdapter(strSql, ds, "")

            Select Case iRet
                Case Com01Def.Com01Err.Ok
                    ' The counter is compared only when the caller passes one. For example, if the
                    ' caller read 5 and another process has since updated the row to 6, the result
                    ' is -100.
                    If PI_OldCnter <> -1 Then
                        'データがロック前と値が異なる場合、他の端末で更新されている
                        If CInt(ds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_Tnk.TOKSK_CD & "]、商品コード[" & PI_Tnk.HIN_CD & "]、単価区分[" & PI_Tnk.TANKA_KBN & "]" & ")"
                            Return -100
                        End If
                    End If

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_Tnk.TOKSK_CD & "]、商品コード[" & PI_Tnk.HIN_CD & "]、単価区分[" & PI_Tnk.TANKA_KBN & "]" & ")"
                    ' A lock conflict at this stage keeps the preset -255; it is not mapped to
                    ' -115.
                    Exit Function

                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_Tnk.TOKSK_CD & "]、商品コード[" & PI_Tnk.HIN_CD & "]、単価区分[" & PI_Tnk.TANKA_KBN & "]" & ")"
                    ' -150 tells the caller the row no longer exists, so it can be told apart from
                    ' a lock conflict.
                    Return -150

                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(" & "得意先商品単価マスタ　得意先コード[" & PI_Tnk.TOKSK_CD & "]、商品コード[" & PI_Tnk.HIN_CD & "]、単価区分[" & PI_Tnk.TANKA_KBN & "]" & ")"
                    ' Any other ExecuteAdapter result also keeps -255.
                    Exit Function
            End Select

            ds.Dispose()
            ds = Nothing

            ' The lock outlives this method and is released only when the caller's transaction
            ' commits or rolls back.
            FncLockMyRec = 0
            Exit Function

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally

            ' Disposes the DataSet on the error paths that exit before the explicit Dispose, and
            ' ignores any error raised by Dispose.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try

    End Function

End Class
