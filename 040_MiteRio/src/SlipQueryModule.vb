' Builds and runs the query that loads slip rows for arrival labels, and manages the three
' decimal-zero print settings. GetData_Denpyo writes the SELECT that joins slip headers, body
' lines, suppliers and staff, all scoped to the company. It then calls SubMakeJokenSql, which
' turns the shared m_Joken conditions into WHERE fragments in m_JokenSql that each end with AND.
' The company condition appended last closes that chain. The result replaces the "Denpyo" table
' and is kept in m_dtDenpyo. Joken.Initialize resets the conditions and loads print settings
' through ReadUnyo_Kyoyu, and WriteUnyo_Kyoyu stores them back.
Imports System
Imports System.Text
Imports System.Globalization
Imports GrapeCity.Win.Editors

Module SlipQueryModule
    ''' <summary>
    ''' Shared builder, cleared at the start of every SubMakeJokenSql call; its text is valid only
    ''' right after that call.
    ''' </summary>
    Public m_JokenSql As StringBuilder = New StringBuilder
    ''' <summary>
    ''' All adds no condition; MarkOn and MarkOff filter B.CHECK_MK on 1 and 0.
    ''' </summary>
    Public Enum enmMark
        All = 0
        MarkOn = 1
        MarkOff = 2
    End Enum

    ''' <summary>
    ''' Stored as its integer text (0 to 2) by WriteUnyo_Kyoyu and read back by ReadUnyo_Kyoyu.
    ''' </summary>
    Public Enum enmInjiDecimalZero
        Nasi = 0
        Zero = 1
        Space = 2
    End Enum

    Public Structure Joken
        Public DataNo As String
        Public DenYmdFr As String
        Public DenYmdTo As String
        Public SoukoCd As String
        Public SirskCd As String
        Public HinCd As String
        Public ChgYmdFr As String
        Public ChgYmdTo As String
        Public SurInjiDecZero As enmInjiDecimalZero
        Public JurInjiDecZero As enmInjiDecimalZero
        Public SunpouInjiDecZero As enmInjiDecimalZero
        Public DenNoFr As String
        Public DenNoTo As String
        Public SirskNm_Like As String
        Public ChokusoCd As String
        Public ChokusoNm_Like As String
        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String
        Public Tekiyou_Like As String
        Public HinNm_Like As String
        Public Kenmei_Like As String
        Public Bikou_Like As String
        Public Mark As enmMark
        Public Inpman As String

        ''' <summary>
        ''' An empty string means no condition for that field in SubMakeJokenSql.
        ''' </summary>
        Public Sub Initialize()
            DataNo = ""
            DenYmdFr = ""
            DenYmdTo = ""
            SoukoCd = ""
            SirskCd = ""
            HinCd = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            ' Space is the default that stays in place when a stored setting cannot be read or
            ' converted.
            SurInjiDecZero = enmInjiDecimalZero.Space
            JurInjiDecZero = enmInjiDecimalZero.Space
            SunpouInjiDecZero = enmInjiDecimalZero.Space
            ' ReadUnyo_Kyoyu writes to the module-level m_Joken, not to this instance, so the
            ' three loaded settings reach this instance only when it is m_Joken itself.
            ReadUnyo_Kyoyu()
            DenNoFr = ""
            DenNoTo = ""
            SirskNm_Like = ""
            ChokusoCd = ""
            ChokusoNm_Like = ""
            ' The business-unit condition starts as the login unit only when the shared setting
            ' selects LoginJigyou; otherwise it is left open.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                JigyouCd = gstrInpJigyou
            Else
                JigyouCd = ""
            End If
            BukaCd = ""
            TanCd = ""
            Tekiyou_Like = ""
            HinNm_Like = ""
            Kenmei_Like = ""
            Bikou_Like = ""
            Mark = enmMark.All
            Inpman = ""
        End Sub
    End Structure

#Region " 外部プロシジャ(Public Sub を記述する) "
    ''' <summary>
    ''' Returns 0 on success and -255 with PO_ErrMsg set on any failure.
    ''' </summary>
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As StringBuilder = New StringBuilder
        GetData_Denpyo = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine(" H.DEN_YMD, ")
            strSQL.AppendLine(" H.DEN_NO, ")
            strSQL.AppendLine(" H.SIRSK_CD, ")
            strSQL.AppendLine(" IsNull(SR.SIRSK_RM,'') AS SIRSK_RM, ")
            strSQL.AppendLine(" B.HIN_CD, ")
            strSQL.AppendLine(" B.HIN_NM1, ")
            strSQL.AppendLine(" B.SUNPOU_1, ")
            strSQL.AppendLine(" B.SUNPOU_2, ")
            strSQL.AppendLine(" B.SUNPOU_3, ")
            strSQL.AppendLine(" B.SUNPOU_4 AS NAGASA, ")
            strSQL.AppendLine(" B.LOT_NO, ")
            strSQL.AppendLine(" B.INSU, ")
            strSQL.AppendLine(" B.JUR, ")
            strSQL.AppendLine(" IsNull(INP.TAN_RM,'') AS INPMAN_RM")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D31_SIR_HD AS H ")
            ' Putting the company code in each ON clause limits the joined body, supplier and
            ' staff rows to the same company.
            strSQL.AppendLine(" LEFT JOIN D32_SIR_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON SR.SIRSK_CD = H.SIRSK_CD AND SR.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            SubMakeJokenSql(PO_ErrMsg)

            ' Every fragment from SubMakeJokenSql ends with AND, so the company condition must
            ' come last; with DataNo "12" the clause reads H.DATA_NO = 12 AND (B.DENKU_CD = '110'
            ' OR B.DENKU_CD = '120') AND H.KAISYA_CD = '...'.
            strSQL.AppendLine("WHERE ")
            strSQL.Append(m_JokenSql)
            strSQL.AppendLine(" H.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")
            ''データが取れる順序を制御している
            strSQL.AppendLine(" ORDER BY ")
            ' Newest slips come first, with each slip's lines kept in line-number order.
            strSQL.AppendLine(" H.DEN_YMD DESC, H.DEN_NO DESC, B.LINE_NO ASC ")

            Try
                ' Remove throws when no "Denpyo" table exists yet, as on the first call, so that
                ' error is ignored.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception
            End Try

            ' A negative result counts as a read failure; on success the adapter fills a new
            ' "Denpyo" table.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Function
            End If
            m_dtDenpyo = PO_ds.Tables("Denpyo")

            Return 0
        Catch oExcept As Exception
            Dim oTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message & ControlChars.CrLf & ControlChars.CrLf _
                            & oTrace.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                            & oTrace.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Sets 0 on completion; the -255 start value remains only if it exits early.
    ''' </summary>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer

        m_JokenSql.Length = 0
        Dim dsT As New DataSet
        SubMakeJokenSql = -255

        With m_Joken

            ' The data number also triggers the early exit below, which ignores every other
            ' condition.
            If .DataNo <> "" Then   'データ№が指定されている場合
                m_JokenSql.AppendLine(" H.DATA_NO = " & SqlNumber(.DataNo) & " AND ")
            End If

            '入荷の時は荷姿「１１０」「１２０」のみ
            m_JokenSql.AppendLine(" (B.DENKU_CD = '110' OR ")
            m_JokenSql.AppendLine("  B.DENKU_CD = '120') AND ")

            If .DataNo <> "" Then   'データ№が指定されている場合
                SubMakeJokenSql = 0
                Exit Function
            End If

            If .DenYmdFr <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD >= '" & SqlText(.DenYmdFr) & "' AND ")
            End If

            If .DenYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD <= '" & SqlText(.DenYmdTo) & "' AND ")
            End If

            If .SirskCd <> "" Then
                m_JokenSql.AppendLine(" H.SIRSK_CD = '" & SqlText(.SirskCd) & "' AND ")
            End If

            If .SoukoCd <> "" Then
                m_JokenSql.AppendLine(" B.SOUKO_CD = '" & SqlText(.SoukoCd) & "' AND ")
            End If

            If .HinCd <> "" Then
                m_JokenSql.AppendLine(" B.HIN_CD = '" & SqlText(.HinCd) & "' AND ")
            End If

            If .ChgYmdFr <> "" Then
                ' The date is wrapped in day bounds so a From and To on the same day cover its
                ' full span from 00:00:00 to 23:59:59.
                m_JokenSql.AppendLine(" H.CHG_YMD >= '" & SqlText(Com06_DayFmt(.ChgYmdFr)) & " 00:00:00' AND ")
            End If

            If .ChgYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.CHG_YMD <= '" & SqlText(Com06_DayFmt(.ChgYmdTo)) & " 23:59:59' AND ")
            End If

            If .DenNoFr <> "" Then
                ' SqlNumber turns non-numeric input into NULL, and comparing with NULL matches no
                ' rows.
                m_JokenSql.AppendLine(" H.DEN_NO >= " & SqlNumber(.DenNoFr) & " AND ")
            End If
            If .DenNoTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_NO <= " & SqlNumber(.DenNoTo) & " AND ")
            End If
            If .SirskNm_Like <> "" Then
                ' Case-insensitive partial match on either supplier name column, using N'' so
                ' Unicode text compares correctly.
                m_JokenSql.AppendLine(" (LOWER(H.SIRSK_NM1) LIKE LOWER(N'%" & Com06_ForSql(.SirskNm_Like, False) & "%') OR " & " LOWER(H.SIRSK_NM2) LIKE LOWER(N'%" & Com06_ForSql(.SirskNm_Like, False) & "%')) AND ")
            End If
            If .ChokusoCd <> "" Then
                m_JokenSql.AppendLine(" H.CHOKUSO_CD = '" & SqlText(.ChokusoCd) & "' AND ")
            End If
            If .ChokusoNm_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(H.CHOKUSO_NM1) LIKE LOWER(N'%" & Com06_ForSql(.ChokusoNm_Like, False) & "%') OR " & " LOWER(H.CHOKUSO_NM2) LIKE LOWER(N'%" & Com06_ForSql(.ChokusoNm_Like, False) & "%')) AND ")
            End If
            If .JigyouCd <> "" Then
                m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & SqlText(.JigyouCd) & "' AND ")
            End If

            If .BukaCd <> "" Then
                m_JokenSql.AppendLine(" H.BUKA_CD = '" & SqlText(.BukaCd) & "' AND ")
            End If

            If .TanCd <> "" Then
                m_JokenSql.AppendLine(" H.TAN_CD = '" & SqlText(.TanCd) & "' AND ")
            End If
            If .Tekiyou_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(H.TEKI_NM1) LIKE LOWER(N'%" & Com06_ForSql(.Tekiyou_Like, False) & "%') OR " & " LOWER(H.TEKI_NM2) LIKE LOWER(N'%" & Com06_ForSql(.Tekiyou_Like, False) & "%')) AND ")
            End If

            If .HinNm_Like <> "" Then
                ' An item-name search also matches the specification column KIKAKU.
                m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%') OR " & " LOWER(B.KIKAKU) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
            End If

            If .Kenmei_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(H.KENMEI) LIKE LOWER(N'%" & Com06_ForSql(.Kenmei_Like, False) & "%')) AND ")
            End If
            If .Bikou_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER(N'%" & Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
            End If

            If .Mark = enmMark.MarkOn Then
                m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")
            ElseIf .Mark = enmMark.MarkOff Then
                m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")
            End If

            If .Inpman <> "" Then
                m_JokenSql.AppendLine(" H.INPMAN = '" & SqlText(.Inpman) & "' AND ")
            End If

            SubMakeJokenSql = 0
        End With
    End Function
    '-- 画面起動時に、出力設定情報を読み込む
    Public Sub ReadUnyo_Kyoyu()
        Dim strErrMsg As String = ""
        Dim strGetVal As String = ""

        Try
            strGetVal = ""
            ' If the stored text cannot be converted to the enum, the field keeps its current
            ' value; a number outside 0 to 2 still converts without error.
            FK01_GetUnyoInfoOne(C_PG_ID, "", "SUR_INJI_DEC_ZERO", strGetVal, strErrMsg, "", "", "")
            Try
                m_Joken.SurInjiDecZero = CType(strGetVal, enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            strGetVal = ""
            FK01_GetUnyoInfoOne(C_PG_ID, "", "JUR_INJI_DEC_ZERO", strGetVal, strErrMsg, "", "", "")
            Try
                m_Joken.JurInjiDecZero = CType(strGetVal, enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            strGetVal = ""
            FK01_GetUnyoInfoOne(C_PG_ID, "", "SUNPOU_INJI_DEC_ZERO", strGetVal, strErrMsg, "", "", "")
            Try
                m_Joken.SunpouInjiDecZero = CType(strGetVal, enmInjiDecimalZero)
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try
    End Sub

    '-- 選択中の出力設定情報を、運用情報テーブルに書き込む
    Public Sub WriteUnyo_Kyoyu()
        Dim strErrMsg As String = ""
        Try
            ' Each setting is saved as its integer text, e.g. Space becomes "2", the form
            ' ReadUnyo_Kyoyu converts back.
            FK01_WriteUnyoInfo(C_PG_ID, "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strErrMsg, True, True, "", "", "", "")

            FK01_WriteUnyoInfo(C_PG_ID, "", "JUR_INJI_DEC_ZERO", CInt(m_Joken.JurInjiDecZero).ToString, strErrMsg, True, True, "", "", "", "")

            FK01_WriteUnyoInfo(C_PG_ID, "", "SUNPOU_INJI_DEC_ZERO", CInt(m_Joken.SunpouInjiDecZero).ToString, strErrMsg, True, True, "", "", "", "")
        Catch ex As Exception
        End Try
    End Sub

    '-- SQL文字列リテラル用に単一引用符を重ねる
    Private Function SqlText(ByVal value As String) As String
        ' Doubling quotes keeps a value inside its SQL literal; O'Brien becomes O''Brien.
        Return Replace(value, "'", "''")
    End Function

    '-- SQL数値用に数値として解釈できる値だけを埋め込む
    Private Function SqlNumber(ByVal value As String) As String
        Dim decValue As Decimal
        ' Parsed with the current culture but written invariantly, so with comma grouping "1,234"
        ' becomes 1234; anything unparsable becomes the SQL keyword NULL.
        If Decimal.TryParse(value, NumberStyles.Number, CultureInfo.CurrentCulture, decValue) Then
            Return decValue.ToString(CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function


#End Region

End Module
