' Turns search conditions for production slips into a query and loads the matching header and
' detail rows. Code outside this module fills the module-level m_Joken. SubMakeJokenSql converts
' m_Joken into a chain of AND-terminated predicates in the shared m_JokenSql. GetData_Denpyo wraps
' that chain in a SELECT over headers, details, items, orders and staff, and stores the result as
' the Denpyo table and m_dtDenpyo. WriteUnyo_Kyoyu and ReadUnyo_Kyoyu persist the three
' zero-printing options under program ID DL62, and Joken.Initialize reloads them after resetting
' the defaults.
Imports System.Text

Module ProductionLabelModule

    ''' <summary>
    ''' These values are saved to the operation settings as integers, so renumbering them changes
    ''' how settings stored earlier are read back.
    ''' </summary>
    Public Enum enmInjiDecimalZero
        Nasi = 0
        Zero = 1
        Space = 2
    End Enum

    ''' <summary>
    ''' All adds no filter; MarkOn and MarkOff keep only detail rows whose CHECK_MK is 1 or 0.
    ''' </summary>
    Public Enum enmMark
        All = 0
        MarkOn
        MarkOff
    End Enum
    ''' <summary>
    ''' SubMakeJokenSql rebuilds this on every call and GetData_Denpyo appends it after WHERE; each
    ''' predicate ends in AND, so whoever uses it must append a closing condition.
    ''' </summary>
    Public m_JokenSql As StringBuilder = New StringBuilder     '条件SQL

    ''' <summary>
    ''' An empty string in any string field means that condition is not applied.
    ''' </summary>
    Public Structure Joken
        Public DataNo As String                     'ヘッダに伝票データNo
        Public DenYmdFr As String                   'ヘッダに伝票日付範囲From
        Public DenYmdTo As String                   'ヘッダに伝票日付範囲To
        Public JyuTokskCd As String                 'ヘッダに受注得意先コード
        Public KanseihinCd As String                 'ヘッダに完成品コード
        Public HinCd As String                      '明細に個口品コード
        Public ChgYmdFr As String                   'ヘッダに変更日付範囲From
        Public ChgYmdTo As String                   'ヘッダに変更日付範囲To
        Public SurInjiDecZero As enmInjiDecimalZero     '数量整数部分にゼロ印字
        Public JurInjiDecZero As enmInjiDecimalZero     '受量整数部分にゼロ印字
        Public SunpouInjiDecZero As enmInjiDecimalZero     '寸法小数部分にゼロ印字
        Public DenNoFr As String         '伝票No
        Public DenNoTo As String         '伝票No
        Public JyuNoFr As String         '受注No
        Public JyuNoTo As String         '受注No
        Public YoteiYmdFr As String     '予定日
        Public YoteiYmdTo As String     '予定日
        Public StartYmdFr As String     '製造指示日
        Public StartYmdTo As String     '製造指示日
        Public FinishYmdFr As String    '完成日
        Public FinishYmdTo As String    '完成日
        Public JigyouCd As String       '事業所コード
        Public BukaCd As String         '部課コード
        Public TanCd As String          '担当者コード
        Public KanseihinNm_Like As String      '完成品名称
        Public HinNm_Like As String            '品名
        Public Bikou_Like As String            '備考
        Public Mark As enmMark      'チェックマーク条件
        Public Inpman As String     '入力担当者コード
        ''' <summary>
        ''' Resets every text filter to empty, the three zero-printing options to Space and Mark to
        ''' All.
        ''' </summary>
        Public Sub Initialize()
            DataNo = ""
            DenYmdFr = ""
            DenYmdTo = ""
            JyuTokskCd = ""
            KanseihinCd = ""
            HinCd = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            SurInjiDecZero = enmInjiDecimalZero.Space
            JurInjiDecZero = enmInjiDecimalZero.Space
            SunpouInjiDecZero = enmInjiDecimalZero.Space
            ' ReadUnyo_Kyoyu writes into the module-level m_Joken, not into Me. The stored options
            ' replace the Space defaults above only when Initialize runs on m_Joken itself, and
            ' because they are read after those defaults, saved settings take precedence.
            ProductionLabelModule.ReadUnyo_Kyoyu()
            DenNoFr = ""
            DenNoTo = ""
            JyuNoFr = ""
            JyuNoTo = ""
            YoteiYmdFr = ""
            YoteiYmdTo = ""
            StartYmdFr = ""
            StartYmdTo = ""
            FinishYmdFr = ""
            FinishYmdTo = ""
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            KanseihinNm_Like = ""
            HinNm_Like = ""
            Bikou_Like = ""
            Mark = enmMark.All
            Inpman = ""
        End Sub
    End Structure

    ''' <summary>
    ''' 伝票データを取得する
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>
    ''' 0   ：正常終了
    ''' 0以外：エラー
    ''' </returns>
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim strSql As StringBuilder = New StringBuilder
        ' Stays -255 on every early exit or exception; it becomes 0 only after the query has run
        ' and Denpyo is loaded.
        GetData_Denpyo = -255 'エラー

        Try
            'エラーメッセージを初期化
            PO_ErrMsg = ""

            'SQLの作成
            strSql.Length = 0
            strSql.AppendLine("SELECT  ")
            strSql.AppendLine("H.DATA_NO, ")                                                    '0:
            strSql.AppendLine("H.DEN_NO, ")                                                     '1:
            strSql.AppendLine("H.DEN_YMD, ")                                                    '2:
            strSql.AppendLine("H.START_YMD, ")                                                  '3:
            strSql.AppendLine("H.END_YMD, ")                                                    '4:
            ' Turns the production state into a label; any value other than the not-started and
            ' started constants is shown as completed.
            strSql.AppendLine("CASE H.PRD_STATE WHEN " & FKDef.genmPrdState.Mi & " THEN '未着手' WHEN " & FKDef.genmPrdState.Start & " THEN '生産中' ELSE '完成' END AS PRD_STATE, ")                    '5:
            strSql.AppendLine("H.KANSEIHIN_CD, ")                                               '6:
            strSql.AppendLine("H.SUNPOU_1 AS HD_SUNPOU_1, ")                                    '7:
            strSql.AppendLine("H.SUNPOU_2 AS HD_SUNPOU_2, ")                                    '8:
            strSql.AppendLine("H.SUNPOU_3 AS HD_SUNPOU_3, ")                                    '9:
            strSql.AppendLine("H.SUNPOU_4 AS HD_SUNPOU_4, ")                                    '10:
            strSql.AppendLine("B.HIN_CD, ")                                                     '11:
            strSql.AppendLine("B.HIN_NM1, ")                                                     '12:
            strSql.AppendLine("B.KIKAKU, ")                                                     '13:
            strSql.AppendLine("B.TANI_NM, ")                                                   '14:
            strSql.AppendLine("B.K_SUNPOU_1, ")                                                 '15:
            strSql.AppendLine("B.K_SUNPOU_2, ")                                                 '16:
            strSql.AppendLine("B.K_SUNPOU_3, ")                                                 '17:
            strSql.AppendLine("B.K_SUNPOU_4, ")                                                 '18:
            strSql.AppendLine("B.K_INSU, ")                                                    '19:
            ' Item, order and staff columns come from LEFT JOINs, so IsNull gives an empty name or
            ' zero when the related row is missing.
            strSql.AppendLine("IsNull(KAN.HIN_NM,'') AS KANSEIHIN_NM1, ")                      '20:
            strSql.AppendLine("IsNull(KAN.HIN_NM2,'') AS KANSEIHIN_NM2, ")                     '21:
            strSql.AppendLine("IsNull(JH.TOKSK_NM1,'') AS JYU_TOKSK_NM1, ")                     '22:
            strSql.AppendLine("IsNull(JH.TOKSK_NM2,'') AS JYU_TOKSK_NM2, ")                     '23:
            strSql.AppendLine("IsNull(JH.GOTANTOU,'') AS JYU_GOTANTOU, ")                       '24:
            strSql.AppendLine("IsNull(JB.INSU,0) AS JYU_INSU, ")                               '25:
            strSql.AppendLine("IsNull(JB.NOUKI_YMD,'') AS JYU_NOUKI_YMD, ")                                                                             '26:
            strSql.AppendLine(" IsNull(INP.TAN_RM,'') AS INPMAN_RM")                                                                             '27:
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" D61_PRD_HD AS H ")
            ' LEFT JOINs keep headers that have no detail, item or order rows, and each join also
            ' limits the joined table to the current company gstrKaiCd.
            strSql.AppendLine(" LEFT JOIN D62_PRD_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M52_HIN AS KAN ON KAN.HIN_CD = H.KANSEIHIN_CD AND KAN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = H.JDATA_NO AND JB.JMEI_SEQ = H.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON JH.JDATA_NO = H.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            '条件で選択した情報を追加
            SubMakeJokenSql(PO_ErrMsg)

            strSql.AppendLine("WHERE ")
            ' The conditions built just above go in here. Each ends in AND, so the company
            ' condition on the next line completes the clause, and with no filters it is the only
            ' condition.
            strSql.Append(m_JokenSql)                                                           '条件追加
            strSql.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            '並び順
            strSql.AppendLine(" ORDER BY ")
            ' Newest slip date and slip number come first, with detail lines in line order inside
            ' each slip.
            strSql.AppendLine(" H.DEN_YMD DESC, H.DEN_NO DESC, B.LINE_NO ASC ")

            'データセットから古いテーブルを削除
            Try
                ' Removing the previous Denpyo table lets a repeated search reload it under the
                ' same name; the exception raised on the first search, when no such table exists
                ' yet, is ignored.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception
            End Try

            'データセットの取得
            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Function
            End If

            ' Kept module-wide so other code can reach the loaded rows without the DataSet.
            m_dtDenpyo = PO_ds.Tables("Denpyo")

            '戻り値の設定
            GetData_Denpyo = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message carries the declaring type and method name so the user-facing error
            ' shows where it came from.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 条件エリアの入力条件（入力内容と条件）SQLを作成する
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>
    ''' 0   ：正常終了
    ''' 0以外：エラー
    ''' </returns>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer


        ' Cleared first because m_JokenSql is shared and would otherwise keep predicates from the
        ' previous search.
        m_JokenSql.Length = 0

        'DataSet
        Dim dsHins As New DataSet

        'DBアクセス用
        SubMakeJokenSql = -255 'エラー

        With m_Joken
            'データNo
            If .DataNo <> "" Then
                ' Val keeps only the leading numeric part, so "123abc" becomes 123 and text
                ' without a leading digit becomes 0; the number is inserted unquoted.
                m_JokenSql.AppendLine(" H.DATA_NO = " & Val(.DataNo) & " AND ")          'SQL作成
            End If
            ' When a data number is given, it alone selects the slip: every other condition is
            ' skipped and only this predicate is returned.
            If .DataNo <> "" Then
                SubMakeJokenSql = 0
                Exit Function
            End If
            'データNoがない場合はその他の条件
            '伝票日付の範囲From
            If .DenYmdFr <> "" Then
                ' Text values are embedded as literals with each single quote doubled, so an input
                ' of O'Neil is sent as 'O''Neil'.
                m_JokenSql.AppendLine(" H.DEN_YMD >= '" & Replace(.DenYmdFr, "'", "''") & "' AND ")          'SQL作成
            End If
            '伝票日付範囲To
            If .DenYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD <= '" & Replace(.DenYmdTo, "'", "''") & "' AND ")         'SQL作成
            End If
            '受注得意先コード
            If .JyuTokskCd <> "" Then
                m_JokenSql.AppendLine(" JH.TOKSK_CD = '" & Replace(.JyuTokskCd, "'", "''") & "' AND ")        'SQL作成
            End If
            '完成品コード
            If .KanseihinCd <> "" Then
                m_JokenSql.AppendLine(" H.KANSEIHIN_CD = '" & Replace(.KanseihinCd, "'", "''") & "' AND ")    'SQL作成
            End If
            '明細に個口品コード
            If .HinCd <> "" Then
                m_JokenSql.AppendLine(" B.HIN_CD = '" & Replace(.HinCd, "'", "''") & "' AND ")        'SQL作成
            End If
            '変更日付範囲From
            If .ChgYmdFr <> "" Then
                ' The input date is formatted by Com06_DayFmt and given the first second of the
                ' day, while the To bound below gets the last second, so both end days are fully
                ' included when comparing the change timestamp.
                m_JokenSql.AppendLine(" H.CHG_YMD >= '" & Replace(Com06_DayFmt(.ChgYmdFr), "'", "''") & " 00:00:00' AND ")          'SQL作成
            End If
            '変更日付範囲To
            If .ChgYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.CHG_YMD <= '" & Replace(Com06_DayFmt(.ChgYmdTo), "'", "''") & " 23:59:59' AND ")         'SQL作成
            End If

            '伝票Noの範囲(From)
            If .DenNoFr <> "" Then
                ' Slip numbers go through Val and are compared as numbers, while order numbers
                ' below are compared as quoted text.
                m_JokenSql.AppendLine(" H.DEN_NO >= " & Val(.DenNoFr) & " AND ")          'SQL作成
            End If
            '伝票Noの範囲(To)
            If .DenNoTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_NO <= " & Val(.DenNoTo) & " AND ")          'SQL作成
            End If
            '受注Noの範囲(From)
            If .JyuNoFr <> "" Then
                m_JokenSql.AppendLine(" JH.JYU_NO >= '" & Replace(.JyuNoFr, "'", "''") & "' AND ")          'SQL作成
            End If
            '受注Noの範囲(To)
            If .JyuNoTo <> "" Then
                m_JokenSql.AppendLine(" JH.JYU_NO <= '" & Replace(.JyuNoTo, "'", "''") & "' AND ")          'SQL作成
            End If
            '完成予定日の範囲(From)
            If .YoteiYmdFr <> "" Then
                m_JokenSql.AppendLine(" H.YOTEI_YMD >= '" & Replace(.YoteiYmdFr, "'", "''") & "' AND ")          'SQL作成
            End If
            '完成予定日の範囲(To)
            If .YoteiYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.YOTEI_YMD <= '" & Replace(.YoteiYmdTo, "'", "''") & "' AND ")          'SQL作成
            End If
            '開始日(製造指示日)の範囲(From)
            If .StartYmdFr <> "" Then
                m_JokenSql.AppendLine(" H.START_YMD >= '" & Replace(.StartYmdFr, "'", "''") & "' AND ")          'SQL作成
            End If
            '開始日(製造指示日)の範囲(To)
            If .StartYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.START_YMD <= '" & Replace(.StartYmdTo, "'", "''") & "' AND ")          'SQL作成
            End If
            '完成日の範囲(From)
            If .FinishYmdFr <> "" Then
                m_JokenSql.AppendLine(" H.END_YMD >= '" & Replace(.FinishYmdFr, "'", "''") & "' AND ")          'SQL作成
            End If
            '完成日の範囲(To)
            If .FinishYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.END_YMD <= '" & Replace(.FinishYmdTo, "'", "''") & "' AND ")          'SQL作成
            End If
            '事業所コード
            If .JigyouCd <> "" Then
                m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & Replace(.JigyouCd, "'", "''") & "' AND ")          'SQL作成
            End If
            '部課コード
            If .BukaCd <> "" Then
                m_JokenSql.AppendLine(" H.BUKA_CD = '" & Replace(.BukaCd, "'", "''") & "' AND ")          'SQL作成
            End If
            '担当者コード
            If .TanCd <> "" Then
                m_JokenSql.AppendLine(" H.TAN_CD = '" & Replace(.TanCd, "'", "''") & "' AND ")          'SQL作成
            End If
            '完成品名
            If .KanseihinNm_Like <> "" Then
                ' Matches either name column without regard to case by lowering both sides and
                ' wrapping the input in %, and the parentheses keep the OR from mixing with the
                ' surrounding AND chain.
                m_JokenSql.AppendLine(" (LOWER(KAN.HIN_NM) LIKE LOWER('%" & Com06.Com06_ForSql(.KanseihinNm_Like, False) & "%') OR " &
                                      " LOWER(KAN.HIN_NM2) LIKE LOWER('%" & Com06.Com06_ForSql(.KanseihinNm_Like, False) & "%')) AND ")
            End If
            '品名
            If .HinNm_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER('%" & Com06.Com06_ForSql(.HinNm_Like, False) & "%') OR " &
                                      " LOWER(B.KIKAKU) LIKE LOWER('%" & Com06.Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
            End If
            '備考
            If .Bikou_Like <> "" Then
                m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER('%" & Com06.Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
            End If
            'チェックマーク条件
            If .Mark = enmMark.MarkOn Then
                ' When Mark is All, no predicate is added, so detail rows pass whatever their
                ' check mark is.
                m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")
            ElseIf .Mark = enmMark.MarkOff Then
                m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")
            End If
            '入力担当者
            If .Inpman <> "" Then
                m_JokenSql.AppendLine(" H.INPMAN = '" & Replace(.Inpman, "'", "''") & "' AND ")
            End If
            ' Reached only when DataNo is empty, after every filled condition has been appended.
            SubMakeJokenSql = 0
        End With
    End Function

    ''' <summary>
    ''' Saves the three zero-printing options as integer strings under program DL62, using the same
    ''' keys ReadUnyo_Kyoyu reads. strErrMsg is never examined and exceptions are ignored, so a
    ''' failed save goes unreported.
    ''' </summary>
    Public Sub WriteUnyo_Kyoyu()

        Dim strErrMsg As String = ""

        Try

            '単価数量の数量整数部ゼロ印字
            FK01_WriteUnyoInfo("DL62", "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strErrMsg, True, True, "", "", "")

            '単価数量の受量整数部ゼロ印字
            FK01_WriteUnyoInfo("DL62", "", "JUR_INJI_DEC_ZERO", CInt(m_Joken.JurInjiDecZero).ToString, strErrMsg, True, True, "", "", "")

            '寸法小数部にゼロ印字
            FK01_WriteUnyoInfo("DL62", "", "SUNPOU_INJI_DEC_ZERO", CInt(m_Joken.SunpouInjiDecZero).ToString, strErrMsg, True, True, "", "", "")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the three zero-printing options into m_Joken; an option whose stored value is missing
    ''' or not an integer keeps its current value.
    ''' </summary>
    Public Sub ReadUnyo_Kyoyu()

        Dim strErrMsg As String = ""

        Try

            Dim strValue As String = ""

            '単価数量の数量整数部ゼロ印字
            FK01_GetUnyoInfoOne("DL62", "", "SUR_INJI_DEC_ZERO", strValue, strErrMsg, "", "", "")
            Try
                ' CInt throws on an empty or non-numeric string and the inner Catch keeps the
                ' previous value; a stored 5 is assigned as it is, since CType to an enum does not
                ' check that the value is defined.
                m_Joken.SurInjiDecZero = CType(CInt(strValue), enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            '単価数量の受量整数部ゼロ印字
            strValue = ""
            FK01_GetUnyoInfoOne("DL62", "", "JUR_INJI_DEC_ZERO", strValue, strErrMsg, "", "", "")
            Try
                m_Joken.JurInjiDecZero = CType(CInt(strValue), enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            '寸法小数部にゼロ印字
            strValue = ""
            FK01_GetUnyoInfoOne("DL62", "", "SUNPOU_INJI_DEC_ZERO", strValue, strErrMsg, "", "", "")
            Try
                m_Joken.SunpouInjiDecZero = CType(CInt(strValue), enmInjiDecimalZero)
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try

    End Sub

End Module
