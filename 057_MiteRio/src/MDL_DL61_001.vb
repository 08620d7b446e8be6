''' <summary>
''' Builds and runs the queries behind printing production slips, using the search conditions held
''' in m_Joken. Joken.Initialize resets those conditions and loads three stored print settings
''' through ReadUnyo_Kyoyu; WriteUnyo_Kyoyu saves them back under the same keys. SubMakeJokenSql
''' turns m_Joken into a chain of "condition AND" fragments in the shared m_JokenSql, and
''' GetData_Denpyo wraps that chain into the slip list query and keeps the result in m_dtDenpyo.
''' GetData_Meisai and UpdateFl_DEN_FL both work from the DATA_NO values in m_dtPrintOn, so that
''' table must be filled before either is called. GetData_Meisai loads the detail lines of those
''' slips, and UpdateFl_DEN_FL marks the same slips as issued inside one transaction.
''' </summary>
Module MDL_DL61_001
    ''' <summary>
    ''' Search conditions for the slip list. An empty string field adds no filter in
    ''' SubMakeJokenSql. Each Fr/To pair gives two inclusive bounds, and each bound is applied on
    ''' its own, so a pair can be open at either end.
    ''' </summary>
    Public Structure Joken
        Dim HakkoKbn As enmHakkoKbn
        Dim DataNo As String
        Dim ChgYmdFr As String
        Dim ChgYmdTo As String
        ''' <summary>
        ''' SubMakeJokenSql does not read these three print settings; ReadUnyo_Kyoyu and
        ''' WriteUnyo_Kyoyu load and save them.
        ''' </summary>
        Dim SurInjiDecZero As enmInjiDecimalZero    '数量印字時整数部零表示
        Dim JurInjiDecZero As enmInjiDecimalZero    '重量印字時整数部零表示
        Dim TankaInjiDecZero As enmInjiDecimalZero  '単価印字時整数部零表示

        Dim DenNoFr As String
        Dim DenNoTo As String
        Dim DenYmdFr As String
        Dim DenYmdTo As String
        Dim YoteiYmdFr As String
        Dim YoteiYmdTo As String
        Dim StartYmdFr As String
        Dim StartYmdTo As String
        Dim EndYmdFr As String
        Dim EndYmdTo As String
        Dim JyuNoFr As String
        Dim JyuNoTo As String
        Dim KanseihinCD As String
        Dim JigyouCd As String
        Dim BukaCd As String
        Dim TanCd As String
        Dim HinCd As String
        Dim HinNm_Like As String
        Dim Bikou_Like As String
        ''' <summary>
        ''' All adds no filter, MarkOn requires B.CHECK_MK = 1 and MarkOff requires B.CHECK_MK = 0.
        ''' </summary>
        Dim Mark As enmMark
        Dim Inpman As String
        Dim SokudenPreviewOn As Boolean

        ''' <summary>
        ''' Restores the default conditions: only slips not yet issued, all marks, and every other
        ''' filter empty except possibly the business unit.
        ''' </summary>
        Public Sub Initialize()
            HakkoKbn = enmHakkoKbn.Yet
            DataNo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""

            '数量印字時の整数部分0表示デフォルト設定（共有部）
            SurInjiDecZero = enmInjiDecimalZero.Space
            '重量印字時の整数部分0表示デフォルト設定（共有部）
            JurInjiDecZero = enmInjiDecimalZero.Space
            '単価印字時の整数部分0表示デフォルト設定（共有部）
            TankaInjiDecZero = enmInjiDecimalZero.Space
            ' The three settings above are set to Space first, so a setting that is missing or not
            ' numeric leaves Space in place. ReadUnyo_Kyoyu writes into m_Joken rather than into
            ' this instance, so the loaded values land here only when Initialize is called on
            ' m_Joken itself.
            ReadUnyo_Kyoyu()    '運用情報（印字時整数0表示設定（共有部））

            DenNoFr = ""
            DenNoTo = ""
            DenYmdFr = ""
            DenYmdTo = ""
            YoteiYmdFr = ""
            YoteiYmdTo = ""
            StartYmdFr = ""
            StartYmdTo = ""
            EndYmdFr = ""
            EndYmdTo = ""
            JyuNoFr = ""
            JyuNoTo = ""
            KanseihinCD = ""
            ' When the option equals LoginJigyou, the list starts filtered to the login business
            ' unit; otherwise JigyouCd stays empty and no JIGYOU_CD condition is added.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                JigyouCd = gstrInpJigyou
            Else
                JigyouCd = ""
            End If
            BukaCd = ""
            TanCd = ""
            HinCd = ""
            HinNm_Like = ""
            Bikou_Like = ""
            Mark = enmMark.All
            Inpman = ""
            SokudenPreviewOn = True
        End Sub

    End Structure

    ''' <summary>
    ''' All adds no DEN_FL condition, Yet filters on gKbn_DENFL_MI (0) and Already filters on
    ''' gKbn_DENFL_ZUMI (1).
    ''' </summary>
    Public Enum enmHakkoKbn
        All = 0                                                   '全て
        Yet = 1                                                   '未印刷
        Already = 2                                               '印刷済
    End Enum

    ''' <summary>
    ''' WriteUnyo_Kyoyu stores these as their integer text, so Space is saved as "2" and read back
    ''' through CInt.
    ''' </summary>
    Public Enum enmInjiDecimalZero
        Nasi = 0
        Zero = 1
        Space = 2
    End Enum

    ''' <summary>生産指示書発行フラグ(D61_PRD_HD.DEN_FL)：未発行</summary>
    Public Const gKbn_DENFL_MI As Integer = 0
    ''' <summary>生産指示書発行フラグ(D61_PRD_HD.DEN_FL)：発行済</summary>
    Public Const gKbn_DENFL_ZUMI As Integer = 1

    Public Enum enmMark
        All = 0
        MarkOn = 1
        MarkOff = 2
    End Enum

    ''' <summary>
    ''' Shared output of SubMakeJokenSql, cleared at the start of every call. Each fragment ends in
    ''' " AND ", so whoever appends it must add one more condition after it to close the chain.
    ''' </summary>
    Public m_JokenSql As New System.Text.StringBuilder

    ''' <summary>
    '''  伝票データを取得するメソッド
    ''' </summary>
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' The result stays FUNCTION_UNDEF_ERR_CODE on every failure path and becomes
        ' FUNCTION_NORMAL_CODE only after the Denpyo table has been loaded.
        Dim strSql As New System.Text.StringBuilder
        GetData_Denpyo = Com01Def.FUNCTION_UNDEF_ERR_CODE       'ファンクション名に置き換える

        Try
            PO_ErrMsg = ""
            strSql.Length = 0
            ' The inner DISTINCT collapses the one-row-per-detail-line result of the joins into
            ' one row per slip. For example, a slip with three D62 lines gives three identical
            ' header rows and then one row. The outer SELECT A.* lets ORDER BY work on the
            ' collapsed columns.
            strSql.AppendLine("SELECT A.* FROM ")
            strSql.AppendLine("(")
            strSql.AppendLine("SELECT DISTINCT ")
            strSql.AppendLine(" H.DEN_NO, ")
            strSql.AppendLine(" H.DATA_NO, ")
            strSql.AppendLine(" H.DEN_YMD, ")
            strSql.AppendLine(" H.YOTEI_YMD, ")
            strSql.AppendLine(" H.START_YMD, ")
            strSql.AppendLine(" H.END_YMD, ")
            ' Any PRD_STATE other than 0 or 1, including NULL, falls to the ELSE label.
            strSql.AppendLine(" CASE PRD_STATE WHEN " & 0 & " THEN '未着手' WHEN " & 1 & " THEN '生産中' ELSE '完成' END AS PRD_STATE, ")
            strSql.AppendLine(" H.KANSEIHIN_CD, ")
            strSql.AppendLine(" IsNull(HN.HIN_NM, '') AS KANSEIHIN_NM, ")
            strSql.AppendLine(" IsNull(JH.JYU_NO, '') AS JYU_NO, ")
            strSql.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM, ")
            strSql.AppendLine(" IsNull(INP.TAN_RM, '') AS INPMAN_RM ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" D61_PRD_HD AS H ")
            ' Joining the detail lines lets SubMakeJokenSql filter on B columns, and it drops any
            ' slip that has no detail line for this company.
            strSql.AppendLine(" INNER JOIN D62_PRD_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = H.JDATA_NO AND JB.JMEI_SEQ = H.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON JH.JDATA_NO = JB.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' This join is INNER, so a slip whose finished product code is missing from M52_HIN
            ' for the company does not appear in the list.
            strSql.AppendLine(" INNER JOIN M52_HIN AS HN ON HN.HIN_CD = H.KANSEIHIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Must run before m_JokenSql is appended below; its return value is not checked.
            SubMakeJokenSql(PO_ErrMsg)
            strSql.AppendLine("WHERE ")
            strSql.Append(m_JokenSql)
            ' Closes the trailing AND left by SubMakeJokenSql. With no filters set, the WHERE
            ' clause holds just the DEN_NO test and this company test.
            strSql.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(") AS A ")

            strSql.AppendLine(" ORDER BY ")
            ' Newest slip date first; slips with the same date are ordered by DATA_NO, highest
            ' first.
            strSql.AppendLine(" A.DEN_YMD DESC, A.DATA_NO DESC ")

            'PO_ds初期化
            Try
                ' Drops the table from an earlier call so ExecuteAdapter can refill it under the
                ' same name. The exception raised when no such table exists is ignored.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception
            End Try

            ' Any result below Com01Def.FUNCTION_NORMAL_CODE counts as failure, and the function then returns Com01Def.FUNCTION_UNDEF_ERR_CODE.
            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "Denpyo") < Com01Def.FUNCTION_NORMAL_CODE Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                ' Leaves the result at FUNCTION_UNDEF_ERR_CODE with this message.
                Exit Try
            End If

            'フィールド設定

            m_dtDenpyo = PO_ds.Tables("Denpyo")

            GetData_Denpyo = Com01Def.FUNCTION_NORMAL_CODE  'ファンクション名に置き換える
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' module's type name and the method name.
            Dim mb As System.Reflection.MethodBase =
                New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & mb.ReflectedType.ToString & vbCrLf & mb.Name
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds m_JokenSql from m_Joken, adding one "condition AND" line per filter that is set.
    ''' The function has no Try block, so it returns FUNCTION_NORMAL_CODE unless an exception
    ''' escapes to the caller.
    ''' </summary>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        Dim dsWork As New DataSet

        m_JokenSql.Length = 0
        SubMakeJokenSql = Com01Def.FUNCTION_UNDEF_ERR_CODE

        With m_Joken

            ' This condition is added every time, so every query built from this chain excludes
            ' that DEN_NO value.
            m_JokenSql.AppendLine(" H.DEN_NO <> " & 999999999 & " AND ")

            If .DataNo <> "" Then
                ' Val reads the leading digits, so "123abc" gives 123 and text with no leading
                ' digits gives 0. The number goes into the SQL unquoted.
                m_JokenSql.AppendLine(" H.DATA_NO = " & Val(.DataNo) & " AND ")
            End If

            ' HakkoKbn.All matches no case and adds no DEN_FL condition.
            Select Case .HakkoKbn
                Case enmHakkoKbn.Yet
                    m_JokenSql.AppendLine(" H.DEN_FL = '" & gKbn_DENFL_MI & "' AND ")
                Case enmHakkoKbn.Already
                    m_JokenSql.AppendLine(" H.DEN_FL = '" & gKbn_DENFL_ZUMI & "' AND ")
            End Select

            If .ChgYmdFr <> "" Then
                ' The added times make the range cover whole days. With the same date in ChgYmdFr
                ' and ChgYmdTo, the range runs from 00:00:00 to 23:59:59 of that day.
                m_JokenSql.AppendLine(" H.CHG_YMD >= '" & Com06_DayFmt(.ChgYmdFr) & " 00:00:00' AND ")
            End If
            If .ChgYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.CHG_YMD <= '" & Com06_DayFmt(.ChgYmdTo) & " 23:59:59' AND ")
            End If
            If .DenNoFr <> "" Then
                ' Slip numbers are compared as numbers through Val, like DataNo, while the date
                ' fields below are compared as quoted text.
                m_JokenSql.AppendLine(" H.DEN_NO >= " & Val(.DenNoFr) & " AND ")
            End If
            If .DenNoTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_NO <= " & Val(.DenNoTo) & " AND ")
            End If
            If .DenYmdFr <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD >= '" & Com06_ForSql(.DenYmdFr, False) & "' AND ")
            End If
            If .DenYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.DEN_YMD <= '" & Com06_ForSql(.DenYmdTo, False) & "' AND ")
            End If

            If .YoteiYmdFr <> "" Then
                m_JokenSql.AppendLine(" H.YOTEI_YMD >= '" & Com06_ForSql(.YoteiYmdFr, False) & "' AND ")
            End If
            If .YoteiYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.YOTEI_YMD <= '" & Com06_ForSql(.YoteiYmdTo, False) & "' AND ")
            End If
            If .StartYmdFr <> "" Then
                m_JokenSql.AppendLine(" H.START_YMD >= '" & Com06_ForSql(.StartYmdFr, False) & "' AND ")
            End If
            If .StartYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.START_YMD <= '" & Com06_ForSql(.StartYmdTo, False) & "' AND ")
            End If

            If .EndYmdFr <> "" Then
                m_JokenSql.AppendLine(" H.END_YMD >= '" & Com06_ForSql(.EndYmdFr, False) & "' AND ")
            End If
            If .EndYmdTo <> "" Then
                m_JokenSql.AppendLine(" H.END_YMD <= '" & Com06_ForSql(.EndYmdTo, False) & "' AND ")
            End If

            ' Unlike the other fields, the order number bounds are trimmed before the emptiness
            ' test, so a value of only spaces adds no condition.
            If .JyuNoFr.Trim <> "" Then
                m_JokenSql.AppendLine(" H.JYU_NO >= '" & Com06_ForSql(.JyuNoFr, False) & "' AND ")
            End If
            If .JyuNoTo.Trim <> "" Then
                m_JokenSql.AppendLine(" H.JYU_NO <= '" & Com06_ForSql(.JyuNoTo, False) & "' AND ")
            End If

            '事業所コード
            If .JigyouCd <> "" Then
                m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & Com06_ForSql(.JigyouCd, False) & "' AND ")
            End If

            '部課コード
            If .BukaCd <> "" Then
                m_JokenSql.AppendLine(" H.BUKA_CD = '" & Com06_ForSql(.BukaCd, False) & "' AND ")
            End If

            '担当者
            If .TanCd <> "" Then
                m_JokenSql.AppendLine(" H.TAN_CD = '" & Com06_ForSql(.TanCd, False) & "' AND ")
            End If

            If .KanseihinCD <> "" Then
                ' Filters on the finished product code stored on the detail line (B), not on the
                ' header.
                m_JokenSql.AppendLine(" B.KANSEIHIN_CD = '" & Com06_ForSql(.KanseihinCD, False) & "' AND ")
            End If

            If .HinCd <> "" Then
                m_JokenSql.AppendLine(" B.HIN_CD = '" & Com06_ForSql(.HinCd, False) & "' AND ")
            End If
            If .HinNm_Like <> "" Then
                ' Case-insensitive "contains" match against either HIN_NM1 or KIKAKU. For example,
                ' "ab" becomes LIKE LOWER(N'%ab%'). The parentheses keep the OR from breaking the
                ' surrounding AND chain.
                m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%') OR " &
                                      " LOWER(B.KIKAKU) LIKE LOWER(N'%" & Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
            End If


            If .Bikou_Like <> "" Then
                ' Same case-insensitive contains match as above, applied to the detail line
                ' remarks.
                m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER(N'%" & Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
            End If

            Select Case .Mark
                Case enmMark.MarkOn
                    m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")
                Case enmMark.MarkOff
                    m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")
            End Select

            '入力者
            If .Inpman <> "" Then
                ' The last fragment still ends in AND; GetData_Denpyo closes it with the company
                ' condition.
                m_JokenSql.AppendLine(" H.INPMAN = '" & Com06_ForSql(.Inpman, False) & "' AND ")
            End If

        End With
        SubMakeJokenSql = Com01Def.FUNCTION_NORMAL_CODE
    End Function

    ''' <summary>
    '''  明細データを取得するメソッド
    ''' </summary>
    Public Function GetData_Meisai(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Returns one row per detail line, with no DISTINCT, and repeats the header, product,
        ' warehouse and order columns on each row.
        Dim strSql As New System.Text.StringBuilder
        GetData_Meisai = Com01Def.FUNCTION_UNDEF_ERR_CODE       'ファンクション名に置き換える

        Try
            PO_ErrMsg = ""
            strSql.Length = 0
            strSql.AppendLine("SELECT ")
            strSql.AppendLine("H.DATA_NO,　")
            strSql.AppendLine("H.JDATA_NO,　")
            strSql.AppendLine("H.JMEI_SEQ,　")
            strSql.AppendLine("H.DEN_NO,　")
            strSql.AppendLine("H.DEN_YMD,　")
            strSql.AppendLine("H.YOTEI_YMD,　")
            strSql.AppendLine("H.START_YMD,　")
            strSql.AppendLine("H.END_YMD,　")
            strSql.AppendLine("CASE H.PRD_STATE WHEN 0 THEN '未着手' WHEN 1 THEN '生産中' ELSE '完成' END AS PRD_STATE,　")
            strSql.AppendLine("H.TAN_CD,　")
            strSql.AppendLine("ISNULL(M29.TAN_RM,'') AS TAN_RM,　")
            strSql.AppendLine("H.KANSEIHIN_CD,　")
            ' Each half is wrapped in ISNULL so that a NULL second name does not turn the whole
            ' concatenation into NULL.
            strSql.AppendLine("ISNULL(M52_H.HIN_NM,'') + ISNULL(M52_H.HIN_NM2,'') AS KANSEIHIN_NM,　")
            strSql.AppendLine("ISNULL(M52_H.SUNPOU_INJI_FL,0) AS KANSEI_SUNPOU_INJI_FL,　")
            '---------------------------------------------------------------------------------
            '　01/04/06　寸法単位追加（完成品）（M52で取得）ここから
            '---------------------------------------------------------------------------------
            strSql.AppendLine(" IsNull(M52_H.SUNPOU_1_TANI,'') AS Hd_SUNPOU_1_TANI,  ")
            ' The Hd_ prefix keeps the finished product unit columns apart from the detail item
            ' unit columns fetched under the plain names further down.
            strSql.AppendLine(" IsNull(M52_H.SUNPOU_2_TANI,'') AS Hd_SUNPOU_2_TANI,  ")
            strSql.AppendLine(" IsNull(M52_H.SUNPOU_3_TANI,'') AS Hd_SUNPOU_3_TANI,  ")
            strSql.AppendLine(" IsNull(M52_H.SUNPOU_4_TANI,'') AS Hd_SUNPOU_4_TANI,  ")
            '---------------------------------------------------------------------------------
            '　01/04/06　寸法単位追加　ここまで
            '---------------------------------------------------------------------------------
            strSql.AppendLine("H.SOUKO_CD,　")
            strSql.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM,　")
            strSql.AppendLine("H.LOT_NO,　")
            strSql.AppendLine("H.SUNPOU_1,　")
            strSql.AppendLine("H.SUNPOU_2,　")
            strSql.AppendLine("H.SUNPOU_3,　")
            strSql.AppendLine("H.SUNPOU_4,　")
            strSql.AppendLine("H.INSU,　")
            strSql.AppendLine("H.JUR,　")
            strSql.AppendLine("ISNULL(M29_2.TAN_RM,'') AS INPMAN,　")
            strSql.AppendLine("B.MEI_SEQ,　")
            strSql.AppendLine("B.LINE_NO,　")
            strSql.AppendLine("B.HIN_CD,　")
            strSql.AppendLine("B.HIN_NM1,　")
            strSql.AppendLine("B.KIKAKU,　")
            strSql.AppendLine("B.LOT_NO,　")
            strSql.AppendLine("B.LOT_RENBAN,　")
            strSql.AppendLine("B.Z_SUNPOU_1,　")
            strSql.AppendLine("B.Z_SUNPOU_2,　")
            strSql.AppendLine("B.Z_SUNPOU_3,　")
            strSql.AppendLine("B.Z_SUNPOU_4,　")
            strSql.AppendLine("B.K_SUNPOU_1,　")
            strSql.AppendLine("B.K_SUNPOU_2,　")
            strSql.AppendLine("B.K_SUNPOU_3,　")
            strSql.AppendLine("B.K_SUNPOU_4,　")
            ' When the detail item is not in M52_HIN, this flag comes back as 0 and the unit
            ' columns as empty strings.
            strSql.AppendLine("ISNULL(M52.SUNPOU_INJI_FL,0) AS SUNPOU_INJI_FL,　")
            '---------------------------------------------------------------------------------
            '　01/04/06　寸法単位追加（寸法）（M52で取得）ここから
            '---------------------------------------------------------------------------------
            strSql.AppendLine(" IsNull(M52.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI,  ")
            strSql.AppendLine(" IsNull(M52.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI,  ")
            strSql.AppendLine(" IsNull(M52.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI,  ")
            strSql.AppendLine(" IsNull(M52.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI,  ")
            '---------------------------------------------------------------------------------
            '　01/04/06　寸法単位追加　ここまで
            '---------------------------------------------------------------------------------
            strSql.AppendLine("B.Z_INSU,　")
            strSql.AppendLine("B.K_INSU,　")
            strSql.AppendLine("B.Z_JUR,　")
            strSql.AppendLine("B.K_JUR,　")
            strSql.AppendLine("B.TANI_NM,　")
            strSql.AppendLine("B.SIRSK_CD,　")
            strSql.AppendLine("ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM,　")
            strSql.AppendLine("B.BIKOU,　")
            strSql.AppendLine("ISNULL(JH.JYU_NO,'') AS JYU_NO,　")
            ' Order-side columns come from LEFT JOINs, so a slip with no linked order gives 0 and
            ' empty strings here.
            strSql.AppendLine("ISNULL(JB.LINE_NO,0) AS JLINE_NO,　")
            strSql.AppendLine("ISNULL(JH.TOKSK_NM1,'') + ISNULL(JH.TOKSK_NM2,'') AS TOKSK_NM,　")
            strSql.AppendLine("ISNULL(JH.NOUNYU_NM1,'') + ISNULL(JH.NOUNYU_NM2,'') AS NOUNYU_NM,　")
            strSql.AppendLine("ISNULL(JB.NOUKI_YMD,'') AS NOUKI_YMD,　")
            strSql.AppendLine("ISNULL(JH.TEKI_NM1,'') + ISNULL(JH.TEKI_NM2,'') AS TEKI_NM,　")
            strSql.AppendLine("ISNULL(JH.KENMEI,'') AS KENMEI　")
            strSql.AppendLine("FROM　")
            strSql.AppendLine("D61_PRD_HD AS H　")
            ' Only the detail line join is INNER. Every master join below is LEFT, so unlike the
            ' slip list a missing finished product still yields rows here, with empty names.
            strSql.AppendLine("INNER JOIN D62_PRD_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD ='" & gstrKaiCd & "'　")
            strSql.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = H.JDATA_NO AND JB.JMEI_SEQ = H.JMEI_SEQ AND JB.KAISYA_CD ='" & gstrKaiCd & "'　")
            strSql.AppendLine("LEFT JOIN D06_JYU_HD AS JH ON JH.JDATA_NO = H.JDATA_NO AND JH.KAISYA_CD ='" & gstrKaiCd & "'　")
            strSql.AppendLine("LEFT JOIN M29_TANTO AS M29 ON M29.TAN_CD = H.TAN_CD AND M29.KAISYA_CD = '" & gstrKaiCd & "'　")
            strSql.AppendLine("LEFT JOIN M29_TANTO AS M29_2 ON M29_2.TAN_CD = H.INPMAN AND M29_2.KAISYA_CD = '" & gstrKaiCd & "'　")
            strSql.AppendLine("LEFT JOIN M52_HIN AS M52_H ON M52_H.HIN_CD = H.KANSEIHIN_CD AND M52_H.KAISYA_CD ='" & gstrKaiCd & "'　")
            strSql.AppendLine("LEFT JOIN M52_HIN AS M52 ON M52.HIN_CD =B.HIN_CD AND M52.KAISYA_CD ='" & gstrKaiCd & "'　")
            strSql.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON M50.SOUKO_CD = H.SOUKO_CD AND M50.KAISYA_CD = '" & gstrKaiCd & "'　")
            strSql.AppendLine("LEFT JOIN M42_SIRSK AS M42 ON M42.SIRSK_CD = B.SIRSK_CD AND M42.KAISYA_CD ='" & gstrKaiCd & "'　")

            strSql.AppendLine("LEFT JOIN M32_TOKSK AS M32 ON M32.TOKSK_CD = JH.TOKSK_CD AND M32.KAISYA_CD ='" & gstrKaiCd & "'　")
            strSql.AppendLine("WHERE ")

            ' Expects m_dtPrintOn to hold at least one row. For example, rows with DATA_NO 101,
            ' 102 and 105 give "101,102,105", inserted unquoted into IN (...).
            Dim strDenNoList As String = ""
            For I As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If I = 0 Then
                    strDenNoList = m_dtPrintOn.Rows(I)("DATA_NO")
                Else
                    strDenNoList = strDenNoList & "," & m_dtPrintOn.Rows(I)("DATA_NO")
                End If
            Next
            strSql.AppendLine(" (H.DATA_NO IN (" & strDenNoList & ")) AND  ")
            strSql.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSql.AppendLine(" ORDER BY ")
            ' Slips follow the same order as the slip list, and the lines of each slip follow
            ' LINE_NO.
            strSql.AppendLine(" H.DEN_YMD DESC, H.DATA_NO DESC, B.LINE_NO ASC ")

            'PO_ds初期化
            Try
                ' Same refill rule as for the Denpyo table: an old Meisai table is removed and the
                ' error raised when there is none is ignored.
                PO_ds.Tables.Remove("Meisai")
            Catch ex As Exception
            End Try

            If gcnnMain.ExecuteAdapter(strSql.ToString, PO_ds, "Meisai") < Com01Def.FUNCTION_NORMAL_CODE Then
                ' Leaves the result at FUNCTION_UNDEF_ERR_CODE with this message.
                PO_ErrMsg = "明細データの読み込みに失敗しました"
                Exit Try
            End If

            'フィールド設定

            m_dtMeisai = PO_ds.Tables("Meisai")

            GetData_Meisai = Com01Def.FUNCTION_NORMAL_CODE  'ファンクション名に置き換える
        Catch ex As Exception
            Dim mb As System.Reflection.MethodBase =
                New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & mb.ReflectedType.ToString & vbCrLf & mb.Name
        End Try
    End Function
    ''' <summary>
    ''' Walks m_dtPrintOn inside one transaction. For each DATA_NO it first runs a select on the
    ''' slip header, then sets DEN_FL to issued. The first failure stops the loop, and the Finally
    ''' block rolls back every update made so far.
    ''' </summary>
    Public Function UpdateFl_DEN_FL(ByRef PO_ErrMsg As String) As Integer
        Dim strSql As New System.Text.StringBuilder
        Dim errRet As Com01Def.Com01Err
        UpdateFl_DEN_FL = Com01Def.FUNCTION_UNDEF_ERR_CODE
        ' True only between a successful BeginTrans and the Commit, so Finally never rolls back a
        ' transaction that was not opened or was already committed.
        Dim trnFlg As Boolean = False
        Try
            PO_ErrMsg = ""

            'トランザクション開始
            errRet = gcnnMain.BeginTrans

            If errRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"

                Exit Try
            End If
            trnFlg = True

            '▼データチェック
            For I As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                Dim strDataNo As String
                strDataNo = m_dtPrintOn.Rows(I)("DATA_NO")
                strSql.Length = 0
                ' The result code of this select decides the outcome: LockErr, Inv and any other
                ' non-Ok code each stop the loop with their own message, and only Ok goes on to
                ' the update.
                strSql.AppendLine("SELECT CNTER FROM D61_PRD_HD WHERE DATA_NO = " & strDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")
                Dim dsWork As New DataSet
                errRet = gcnnMain.ExecuteAdapter(strSql.ToString, dsWork, "")

                If errRet = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（生産データNo= " & strDataNo & "）"

                    Exit Try
                ElseIf errRet <> Com01Def.Com01Err.Ok Then
                    If errRet = Com01Def.Com01Err.Inv Then
                        PO_ErrMsg = "他の端末または他の処理により削除されています（生産データNo= " & strDataNo & "）"
                        Exit Try
                    Else
                        PO_ErrMsg = "見積受注データのロックに失敗しました（生産データNo= " & strDataNo & "）"
                        Exit Try
                    End If
                Else
                    ' The work DataSet is disposed only on the Ok path; the error paths leave
                    ' through Exit Try without disposing it.
                    dsWork.Dispose()
                    dsWork = Nothing
                    '▼D61_PRD_HD更新
                    strSql.Length = 0
                    ' Marks only this slip for this company as issued (gKbn_DENFL_ZUMI = 1); the
                    ' affected row count returned in intRet is not checked.
                    strSql.AppendLine("UPDATE D61_PRD_HD SET DEN_FL = " & gKbn_DENFL_ZUMI & " WHERE DATA_NO = " & strDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")
                    Dim intRet As Integer = 0
                    errRet = gcnnMain.RunSql(strSql.ToString, intRet)

                    If errRet <> Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "生産指示書発行フラグの更新に失敗しました"
                        Exit Try
                    End If
                End If
            Next

            'コミット
            gcnnMain.Commit()
            ' Cleared after Commit so the Finally block does not roll back committed work.
            trnFlg = False

            UpdateFl_DEN_FL = Com01Def.FUNCTION_NORMAL_CODE
        Catch ex As Exception
            Dim mb As System.Reflection.MethodBase =
                New System.Diagnostics.StackTrace().GetFrame(0).GetMethod
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & mb.ReflectedType.ToString & vbCrLf & mb.Name

        Finally
            ' Every Exit Try path ends here with the result still Com01Def.FUNCTION_UNDEF_ERR_CODE, which rolls back the
            ' updates already made for earlier orders.
            If (UpdateFl_DEN_FL <> Com01Def.FUNCTION_NORMAL_CODE) And (trnFlg = True) Then
                '異常終了時ロールバック
                gcnnMain.RollBack()
                ' Reset after the rollback so the transaction state is not handled twice.
                trnFlg = False
            End If
        End Try
    End Function


    ''' <summary>
    ''' 運用情報（印字時整数0表示設定（共有部））の読み込み処理
    ''' (Themeにて処理が共通化された部分)
    ''' </summary>
    Public Sub ReadUnyo_Kyoyu()
        '運用情報（印字時整数0表示設定（共有部））
        Dim strErr As String = ""

        ' Reads the three print settings stored under "DL61". Each value is converted on its own,
        ' so one bad value does not block the others, and a value that is empty or not numeric
        ' leaves the current m_Joken field unchanged.
        Try
            'XXX年度より前のバージョンの場合、初期値保持しておく
            Dim strTmp As String = ""

            FK01_GetUnyoInfoOne("DL61", "", "ANNAI", strTmp, strErr, "", "", "")

            'XXX年度より前のバージョンの場合、初期値保持しておく
            strTmp = ""
            ' strTmp is cleared before each read so that a failed read cannot reuse the previous
            ' key's value; an empty value then makes CInt throw and keeps the default.
            FK01_GetUnyoInfoOne("DL61", "", "SUR_INJI_DEC_ZERO", strTmp, strErr, "", "", "") '数量印字時の整数部分0表示デフォルト設定（共有部）
            Try
                ' CType does not check the value against the enum range, so a stored "2" becomes
                ' Space while a stored "7" becomes an unnamed value 7.
                m_Joken.SurInjiDecZero = CType(CInt(strTmp), enmInjiDecimalZero)
            Catch ex As Exception
                'XXX年度より前のバージョンの場合、初期値保持しておく
            End Try

            strTmp = ""
            ' Same pattern for the weight setting: a bad or missing value keeps whatever
            ' JurInjiDecZero already held.
            FK01_GetUnyoInfoOne("DL61", "", "JUR_INJI_DEC_ZERO", strTmp, strErr, "", "", "") '重量印字時の整数部分0表示デフォルト設定（共有部）
            Try
                m_Joken.JurInjiDecZero = CType(CInt(strTmp), enmInjiDecimalZero)
            Catch ex As Exception
                'XXX年度より前のバージョンの場合、初期値保持しておく
            End Try

            strTmp = ""
            ' Same pattern for the unit price setting under TANKA_INJI_DEC_ZERO.
            FK01_GetUnyoInfoOne("DL61", "", "TANKA_INJI_DEC_ZERO", strTmp, strErr, "", "", "") '単価印字時の整数部分0表示デフォルト設定（共有部）
            Try
                m_Joken.TankaInjiDecZero = CType(CInt(strTmp), enmInjiDecimalZero)
            Catch ex As Exception
                'XXX年度より前のバージョンの場合、初期値保持しておく
            End Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 運用情報（印字時整数0表示設定（共有部））の書き込み処理
    ''' (Themeにて処理が共通化された部分)
    ''' </summary>
    Public Sub WriteUnyo_Kyoyu()
        '運用情報（印字時整数0表示設定（共有部））の書き込み処理
        Dim strErr As String = ""

        ' Writes back the three settings that ReadUnyo_Kyoyu reads, under the same keys. Any
        ' exception is swallowed and strErr is not checked, so a failed save gives no sign to the
        ' caller.
        Try

            ' The enum is saved as its integer text, so Zero is written as "1", which matches the
            ' CInt conversion on read.
            FK01_WriteUnyoInfo("DL61", "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strErr, True, True, "", "", "", "") '数量印字時の整数部分0表示デフォルト設定（共有部）

            FK01_WriteUnyoInfo("DL61", "", "JUR_INJI_DEC_ZERO", CInt(m_Joken.JurInjiDecZero).ToString, strErr, True, True, "", "", "", "") '重量印字時の整数部分0表示デフォルト設定（共有部）

            FK01_WriteUnyoInfo("DL61", "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, strErr, True, True, "", "", "", "") '単価印字時の整数部分0表示デフォルト設定（共有部）

        Catch ex As Exception

        End Try

    End Sub
End Module
