' Builds and runs the query that loads order slip lines, and keeps the search conditions and three
' decimal print modes that go with it. GetData_Denpyo has SubMakeJokenSql turn the shared m_Joken
' into the shared m_JokenSql fragment, a chain of conditions each ending in AND. It then closes
' that chain with the company condition and fills the "Denpyo" table of the caller's DataSet,
' which m_dtDenpyo then points to. ReadUnyo_Kyoyu and WriteUnyo_Kyoyu load and save the print
' modes held in m_Joken as stored settings under program DL03.
Option Strict On

Imports System.Text
Module MDL_DL03_001
    ''' <summary>
    ''' Holds the WHERE conditions built by SubMakeJokenSql; every piece ends in " AND ", so
    ''' whatever appends it must follow it with one more condition.
    ''' </summary>
    Public m_JokenSql As New StringBuilder    '条件SQL文

    '伝票データを取得
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        'データ取得SQL
        Dim StrSql As New StringBuilder

        Dim intResult As Integer

        ' -255 stays the result on every failure path, because the SQL error exit and the catch
        ' block both leave without setting it again; only success returns 0.
        GetData_Denpyo = -255
        Try

            PO_ErrMsg = ""

            '=======================================
            'データ取得用SQL文作成
            '=======================================
            '↓初期化
            StrSql.Length = 0
            StrSql.AppendLine("SELECT  ")
            StrSql.AppendLine(" H.DEN_YMD, ")                           '伝票日付
            StrSql.AppendLine(" H.JDATA_NO, ")                          '受注伝票番号
            StrSql.AppendLine(" LTRIM(RTRIM(H.JYU_NO )) AS JYU_NO, ")   '受注番号
            StrSql.AppendLine(" H.TOKSK_CD, ")                          '得意先コード
            StrSql.AppendLine(" H.TOKSK_NM1, ")                         '得意先名１
            StrSql.AppendLine(" H.TOKSK_NM2, ")                         '得意先名２
            StrSql.AppendLine(" IsNull(TK.TOKSK_RM,'') AS TOKSK_RM, ")  '備考
            StrSql.AppendLine(" IsNull(TK.KEISYO_NM,'') AS TOKSK_KEISYO, ") '敬称
            StrSql.AppendLine(" H.NOUNYU_NM1, ")                        '納入先名１
            StrSql.AppendLine(" H.NOUNYU_NM2, ")                        '納入先名２
            StrSql.AppendLine(" IsNull(NN.KEISYO_NM,'') AS NOUNYU_KEISYO, ") '敬称
            StrSql.AppendLine(" H.TOKSK_TNO, ")                         '得意先電話番号
            StrSql.AppendLine(" B.HIN_CD, ")                            '品目コード
            StrSql.AppendLine(" B.HIN_NM1, ")                           '品目名１
            StrSql.AppendLine(" B.KIKAKU, ")                            '品目名２
            StrSql.AppendLine(" B.SUNPOU_1, ")                          '寸法１
            StrSql.AppendLine(" B.SUNPOU_2, ")                          '寸法２
            StrSql.AppendLine(" B.SUNPOU_3, ")                          '寸法３
            StrSql.AppendLine(" B.SUNPOU_4 AS NAGASA, ")                '長さ
            StrSql.AppendLine(" B.INSU, ")                              '員数
            StrSql.AppendLine(" B.SUR_TANI_NM, ")                       '数量単位
            StrSql.AppendLine(" B.BIKOU, ")                             '備考
            StrSql.AppendLine(" IsNull(INP.TAN_RM,'') AS INPMAN_RM")    '入力者名
            StrSql.AppendLine("FROM ")
            StrSql.AppendLine(" D06_JYU_HD AS H ")
            ' Each of the four joins repeats the company code, so rows of other companies are not
            ' joined. Because the WHERE clause always tests B.DENKU_CD, a header with no matching
            ' detail line gets NULL there and is dropped, so each row returned is one detail line
            ' together with its header.
            StrSql.AppendLine(" LEFT JOIN D07_JYU_BD AS B ON B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            StrSql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            StrSql.AppendLine(" LEFT JOIN M33_NOUNYUSAKI AS NN ON NN.NOUNYU_CD = H.NOUNYU_CD AND NN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            StrSql.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '↓条件SQL文作成
            SubMakeJokenSql(PO_ErrMsg)
            '=======================================
            'JOINした結果から、条件を満たすものだけを選択するのがWHERE句の役目
            StrSql.AppendLine("WHERE ")
            ' The fragment ends in AND, so the company condition appended right after it completes
            ' the expression; the WHERE clause is never empty because the slip-type pair and this
            ' condition are always present.
            StrSql.Append(m_JokenSql)
            StrSql.AppendLine(" H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            '=======================================
            'データを表示する順
            StrSql.AppendLine(" ORDER BY ")

            ' Newest slip date first, then highest order number, and within one order the detail
            ' lines in their line order.
            StrSql.AppendLine(" H.DEN_YMD DESC, H.JYU_NO DESC, B.LINE_NO ASC ")

            '=======================================


            'データセット内の古いテーブルを削除
            Try
                ' Drops the result of an earlier call before refilling; on the first call the
                ' table does not exist yet, Remove throws, and the empty catch lets the fill go
                ' ahead.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception
            End Try

            ' The fill result is converted to Integer; a negative value is taken as a failed
            ' query.
            intResult = CInt(FK01.gcnnMain.ExecuteAdapter(StrSql.ToString, PO_ds, "Denpyo"))

            'SQLの実行に失敗した場合
            If intResult < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Function
            End If
            ' m_dtDenpyo, declared in MDL_DL03_Main, then refers to the same table the DataSet
            ' holds.
            m_dtDenpyo = PO_ds.Tables("Denpyo")

            Return 0
        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message ends with this module's type
            ' name and GetData_Denpyo.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetMethod.ReflectedType.ToString & vbCrLf _
                & st.GetMethod.Name
        End Try
    End Function

    '------------------------------------
    '条件SQL文を作成
    '------------------------------------
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        ' Rebuilds m_JokenSql from scratch on every call, so conditions of an earlier search never
        ' carry over. Example: with only TokskCd "A01" and Mark = MarkOn set, the fragment is the
        ' slip-type pair, then " H.TOKSK_CD = 'A01' AND ", then " B.CHECK_MK = 1 AND ".
        Dim DsTmp As DataSet                'データセット

        '初期化
        m_JokenSql.Length = 0
        DsTmp = New DataSet

        ' Only detail lines whose slip type is one of these two values are selected; this pair is
        ' added whatever else is set.
        Const C_DENKU_OP As String = "420"
        Const C_DENKU_LP As String = "410"

        '------------------------------------
        '条件の指定
        '------------------------------------
        With m_Joken

            ' When a slip data number is given, it alone picks the slip; every other filter in
            ' m_Joken is then skipped by the Else branch below.
            If .JDataNo <> "" Then      '伝票データ
                ' JDataNo is the order's data number (JDATA_NO, as D06 passes it for 受注即伝).
                ' A non-numeric value becomes "= NULL". Under standard SQL comparison that is
                ' never true, so no rows come back.
                m_JokenSql.AppendLine(" H.JDATA_NO = " & ForSqlNum(.JDataNo) & " AND ")
            End If


            '伝票区分　--------
            m_JokenSql.AppendLine(" (B.DENKU_CD = '" & C_DENKU_LP & "' OR ")
            m_JokenSql.AppendLine("  B.DENKU_CD = '" & C_DENKU_OP & "') AND ")


            '伝票データ以外なら処理　--------
            If .JDataNo <> "" Then          '伝票データ指定時
                '上で処理

            Else
                ' Each filter is added only when its field is non-empty, and each ends in AND for
                ' the next piece; text values pass through ForSqlStr so their quotes are doubled.
                If .JyuYmdFr <> "" Then         '伝票日付
                    m_JokenSql.AppendLine(" H.DEN_YMD >= '" & ForSqlStr(.JyuYmdFr) & "' AND ")
                End If

                If .JyuYmdTo <> "" Then         '伝票日付
                    m_JokenSql.AppendLine(" H.DEN_YMD <= '" & ForSqlStr(.JyuYmdTo) & "' AND ")
                End If

                If .TokskCd <> "" Then          '得意先
                    m_JokenSql.AppendLine(" H.TOKSK_CD = '" & ForSqlStr(.TokskCd) & "' AND ")
                End If

                If .SoukoCd <> "" Then          '倉庫
                    m_JokenSql.AppendLine(" B.SOUKO_CD = '" & ForSqlStr(.SoukoCd) & "' AND ")
                End If

                If .HinCd <> "" Then            '品目コード
                    m_JokenSql.AppendLine(" B.HIN_CD = '" & ForSqlStr(.HinCd) & "' AND ")
                End If

                If .ChgYmdFr <> "" Then         '更新日時
                    ' The day bounds get 00:00:00 and 23:59:59, so every change time within both
                    ' end days falls inside the range.
                    m_JokenSql.AppendLine(" H.CHG_YMD >= '" & Com06.Com06_DayFmt(.ChgYmdFr) & " 00:00:00' AND ")
                End If

                If .ChgYmdTo <> "" Then         '更新日時
                    m_JokenSql.AppendLine(" H.CHG_YMD <= '" & Com06.Com06_DayFmt(.ChgYmdTo) & " 23:59:59' AND ")
                End If

                If .JyuNoFr <> "" Then
                    ' Order numbers are compared as numbers; a non-numeric bound becomes NULL and
                    ' matches nothing, as with JDataNo.
                    m_JokenSql.AppendLine(" H.JYU_NO >= " & ForSqlNum(.JyuNoFr) & " AND ")
                End If
                If .JyuNoTo <> "" Then
                    m_JokenSql.AppendLine(" H.JYU_NO <= " & ForSqlNum(.JyuNoTo) & " AND ")
                End If

                If .TokskNm_Like <> "" Then
                    ' LOWER on both sides makes the match case-insensitive, the % on both ends
                    ' matches the text anywhere, and the OR lets either name line match: "abc"
                    ' finds "XABCY" in TOKSK_NM2 even when TOKSK_NM1 has no match.
                    m_JokenSql.AppendLine(" (LOWER(H.TOKSK_NM1) LIKE LOWER('%" & Com06.Com06_ForSql(.TokskNm_Like, False) & "%') OR  LOWER(H.TOKSK_NM2) LIKE LOWER('%" & Com06.Com06_ForSql(.TokskNm_Like, False) & "%')) AND ")
                End If

                If .NounyuCd <> "" Then              '納入先
                    m_JokenSql.AppendLine(" H.NOUNYU_CD = '" & ForSqlStr(.NounyuCd) & "' AND ")
                End If

                If .NounyuNm_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.NOUNYU_NM1) LIKE LOWER('%" & Com06.Com06_ForSql(.NounyuNm_Like, False) & "%') OR  LOWER(H.NOUNYU_NM2) LIKE LOWER('%" & Com06.Com06_ForSql(.NounyuNm_Like, False) & "%')) AND ")
                End If

                If .JigyouCd <> "" Then              '事業所コード
                    m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & ForSqlStr(.JigyouCd) & "' AND ")
                End If

                If .BukaCd <> "" Then               '部課コード
                    m_JokenSql.AppendLine(" H.BUKA_CD = '" & ForSqlStr(.BukaCd) & "' AND ")
                End If

                If .TanCd <> "" Then                '担当者
                    m_JokenSql.AppendLine(" H.TAN_CD = '" & ForSqlStr(.TanCd) & "' AND ")
                End If

                If .Tekiyou_Like <> "" Then          '適用ライクコード
                    m_JokenSql.AppendLine(" (LOWER(H.TEKI_NM1) LIKE LOWER('%" & Com06.Com06_ForSql(.Tekiyou_Like, False) & "%') OR  LOWER(H.TEKI_NM2) LIKE LOWER('%" & Com06.Com06_ForSql(.Tekiyou_Like, False) & "%')) AND ")
                End If
                If .HinNm_Like <> "" Then      '品目名　コード
                    m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER('%" & Com06.Com06_ForSql(.HinNm_Like, False) & "%') OR  LOWER(B.KIKAKU) LIKE LOWER('%" & Com06.Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
                End If

                If .Kenmei_Like <> "" Then          '件名ライクコード
                    m_JokenSql.AppendLine(" (LOWER(H.KENMEI) LIKE LOWER('%" & Com06.Com06_ForSql(.Kenmei_Like, False) & "%')) AND ")
                End If
                If .Bikou_Like <> "" Then          '明細備考ライクコード
                    m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER('%" & Com06.Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
                End If

                ' All adds no condition, so both marked and unmarked lines come back.
                If .Mark = enmMark.MarkOn Then      '品目マーク
                    m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")
                ElseIf .Mark = enmMark.MarkOff Then '品目マーク
                    m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")
                End If

                '入力者
                If .Inpman <> "" Then            'コード
                    m_JokenSql.AppendLine(" H.INPMAN = '" & ForSqlStr(.Inpman) & "' AND ")
                End If

            End If

            ' Always returns 0; no path here sets PO_ErrMsg.
            Return 0
        End With

    End Function

    '文字列リテラル用に単一引用符を二重化
    Private Function ForSqlStr(ByVal value As String) As String
        ' Doubles single quotes so the value stays inside its quoted literal: A'B becomes A''B.
        Return Replace(value, "'", "''")
    End Function

    '数値として扱えない値はNULLにする
    Private Function ForSqlNum(ByVal value As String) As String
        ' IsNumeric("12") passes "12" through unquoted, while "1A" gives "NULL".
        If IsNumeric(value) Then
            Return value
        End If
        Return "NULL"
    End Function

    ''' <summary>
    ''' Filter on the detail check mark: All adds no condition, MarkOn selects CHECK_MK = 1, MarkOff
    ''' selects CHECK_MK = 0.
    ''' </summary>
    Public Enum enmMark As Integer
        All = 0
        MarkOn = 1
        MarkOff = 2
    End Enum

    ''' <summary>
    ''' Holds every search condition, where an empty string means that filter is off. The three
    ''' InjiDecZero fields are not read by SubMakeJokenSql; they carry the print modes that
    ''' ReadUnyo_Kyoyu and WriteUnyo_Kyoyu load and save.
    ''' </summary>
    Public Structure Joken

        Public JDataNo As String
        Public JyuYmdFr As String        '伝票日付(Ｆｒｏｍ)
        Public JyuYmdTo As String        '伝票日付まで
        Public SoukoCd As String        '倉庫コード
        Public TokskCd As String        '得意先コード
        Public HinCd As String      '品目コード
        Public ChgYmdFr As String        '更新日付(Ｆｒｏｍ)
        Public ChgYmdTo As String
        Public SurInjiDecZero As enmInjiDecimalZero
        Public JurInjiDecZero As enmInjiDecimalZero
        Public SunpouInjiDecZero As enmInjiDecimalZero
        Public JyuNoFr As String    '受注番号(Ｆｒｏｍ)
        Public JyuNoTo As String    '受注番号(To)
        Public TokskNm_Like As String
        Public NounyuCd As String '納入先コード
        Public NounyuNm_Like As String
        Public JigyouCd As String       '事業所コード
        Public BukaCd As String        '部課コード
        Public TanCd As String              '担当者コード
        Public Tekiyou_Like As String       '適用ライクコード
        Public HinNm_Like As String
        Public Kenmei_Like As String        '件名ライクコード
        Public Bikou_Like As String         '明細備考ライクコード
        Public Mark As enmMark              '品目マーク
        Public Inpman As String             '入力者コード

        ''' <summary>
        ''' Turns every filter off and sets the print modes to Space, then ReadUnyo_Kyoyu replaces
        ''' those modes with stored settings. It writes them into the shared m_Joken, which is the
        ''' same storage as Me only when Initialize is called on m_Joken itself.
        ''' </summary>
        Public Sub Initialize()
            JDataNo = ""             '受注伝票番号
            JyuYmdFr = ""            '伝票日付Ｆｒｏｍ
            JyuYmdTo = ""            '伝票日付まで
            SoukoCd = ""             '倉庫コード
            TokskCd = ""             '得意先コード
            HinCd = ""               '品目コード
            ChgYmdFr = ""            '更新日付Ｆｒｏｍ
            ChgYmdTo = ""            '更新日付まで
            SurInjiDecZero = enmInjiDecimalZero.Space   '数量　小数点以下0印字
            JurInjiDecZero = enmInjiDecimalZero.Space   '重量　小数点以下0印字
            SunpouInjiDecZero = enmInjiDecimalZero.Space     '寸法　小数点以下0印字
            ReadUnyo_Kyoyu()                         '運用情報読込(共有)
            JyuNoFr = ""
            JyuNoTo = ""
            TokskNm_Like = ""
            NounyuCd = ""    '納入先コード
            NounyuNm_Like = ""
            JigyouCd = ""    '事業所コード
            BukaCd = ""     '部課コード
            TanCd = ""            '担当者コード
            Tekiyou_Like = ""       '適用ライクコード
            HinNm_Like = ""      '品目名ライクコード
            Kenmei_Like = ""     '件名ライクコード
            Bikou_Like = ""             '明細備考ライクコード
            Mark = enmMark.All          '品目マーク
            Inpman = ""   '入力者コード



        End Sub
    End Structure

#Region "運用情報"
    ''' <summary>
    ''' Print mode for zero decimals, stored as its integer value: Nasi 0, Zero 1, Space 2.
    ''' </summary>
    Public Enum enmInjiDecimalZero As Integer
        Nasi = 0
        Zero = 1
        Space = 2
    End Enum

    '運用情報読込(共有)
    Public Sub ReadUnyo_Kyoyu()

        ' Reads three settings of program DL03 and converts each text to the enum; a value that is
        ' not a number makes CType throw, and that setting keeps its previous mode.
        Dim strBuf As String

        Dim strpgid As String = ""

        Try
            '-------------------------------------------------
            'Unyo_InfoMem
            '-------------------------------------------------
            '数量  
            strBuf = ""
            ' strBuf is cleared first, so if the call leaves it untouched the previous key's value
            ' is not converted again.
            FK01_GetUnyoInfoOne("DL03", "", "SUR_INJI_DEC_ZERO", strBuf, _
                                strpgid, "", "", "")
            ' Each conversion has its own Try, so one bad setting does not stop the others from
            ' loading.
            Try
                m_Joken.SurInjiDecZero = CType(strBuf, enmInjiDecimalZero)
            Catch ex As Exception

            End Try
            '重量  
            strBuf = ""
            FK01_GetUnyoInfoOne("DL03", "", "JUR_INJI_DEC_ZERO", strBuf, _
                                strpgid, "", "", "")
            Try
                m_Joken.JurInjiDecZero = CType(strBuf, enmInjiDecimalZero)
            Catch ex As Exception

            End Try
            '寸法　-------------------------------------------------
            strBuf = ""
            FK01_GetUnyoInfoOne("DL03", "", "SUNPOU_INJI_DEC_ZERO", strBuf, _
                                strpgid, "", "", "")
            Try
                m_Joken.SunpouInjiDecZero = CType(strBuf, enmInjiDecimalZero)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try



    End Sub

    '運用情報書込(共有)
    Public Sub WriteUnyo_Kyoyu()

        Dim strpgid As String = ""

        ' Stores each mode as its integer text, e.g. Space is written as "2", the form
        ' ReadUnyo_Kyoyu converts back; any failure is ignored.
        Try
            '-------------------------------------------------
            'Unyo_InfoMem
            '-------------------------------------------------
            '数量  
            FK01_WriteUnyoInfo("DL03", "", "SUR_INJI_DEC_ZERO", CType(m_Joken.SurInjiDecZero, Integer).ToString, strpgid, True, True, "", "", "")
            '重量  
            FK01_WriteUnyoInfo("DL03", "", "JUR_INJI_DEC_ZERO", CType(m_Joken.JurInjiDecZero, Integer).ToString, strpgid, True, True, "", "", "")
            '寸法　
            FK01_WriteUnyoInfo("DL03", "", "SUNPOU_INJI_DEC_ZERO", CType(m_Joken.SunpouInjiDecZero, Integer).ToString, strpgid, True, True, "", "", "")


        Catch ex As Exception

        End Try



    End Sub

#End Region

End Module
