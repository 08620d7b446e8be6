''' <summary>
''' Builds and runs the SQL behind a warehouse stock listing and the per-terminal work table
''' WD15_TANA. MakeSqlRead turns the filter values held in D15_m_Joken into one grouped SELECT of
''' stock totals per item, size and, in lot mode, lot. GetLastSirTnk, GetLotTnk and CalcSoukoAvgTnk
''' each give a pair of unit prices, one per quantity and one per weight. The work table is filled
''' in a set order: FncMakeWk_All first deletes this terminal's rows and inserts stock keys with
''' DATA_FL 0, FncUpdateWK then adds single rows with DATA_FL 1, and GetTanaWK sums both kinds back
''' per key. Every function except MakeSqlRead returns 0 or -255 and reports problems through a
''' ByRef message string.
''' </summary>
Module MDL_D51_001
    Public m_JokenSql As New System.Text.StringBuilder

    ''' <summary>
    ''' Filter conditions for the listing, read through D15_m_Joken by MakeSqlRead, GetLotTnk,
    ''' FncMakeWk_All and FncUpdateWK. Each _Fr/_To pair is an inclusive range, and an empty string
    ''' means that end of the range is open.
    ''' </summary>
    Public Structure Joken

        ''' <summary>
        ''' CheckedLot selects only items with LOT_FL 1 and adds the LOT_NO and LOT_RENBAN columns;
        ''' CheckedNormal selects only items with LOT_FL 0.
        ''' </summary>
        Dim bLotFL As CheckedLotFl
        ''' <summary>
        ''' Inclusive end of the stock date window, compared as text against INOUT_YMD or DEN_YMD
        ''' depending on gunyZAIKO_KJN; single quotes are doubled before it is embedded in the SQL.
        ''' </summary>
        Dim DenYmd As String
        Dim SoukoCd As String
        Dim HinCd_Fr As String
        Dim HinCd_To As String
        ''' <summary>
        ''' Size bounds are kept as text and converted with CDec only when not blank, so a
        ''' non-numeric value raises InvalidCastException in MakeSqlRead, which has no handler of
        ''' its own.
        ''' </summary>
        Dim Sunpou1_Fr As String
        Dim Sunpou2_Fr As String
        Dim Sunpou3_Fr As String
        Dim Sunpou4_Fr As String
        Dim Sunpou1_To As String
        Dim Sunpou2_To As String
        Dim Sunpou3_To As String
        Dim Sunpou4_To As String
        ''' <summary>
        ''' Hazai and TeiSyaku work as a pair: exactly one of them True limits rows to one length
        ''' class, and both True or both False apply no length filter.
        ''' </summary>
        Dim Hazai As Boolean
        Dim TeiSyaku As Boolean


        ''' <summary>
        ''' Structures cannot set defaults on their fields, so this must be called explicitly. It
        ''' yields non-lot mode, no ranges and no length filter. An uninitialised Joken gives the
        ''' same SQL, because VB treats Nothing strings as equal to "" and two False flags also skip
        ''' the length filter.
        ''' </summary>
        Sub Initialize()
            bLotFL = CheckedLotFl.CheckedNormal
            DenYmd = ""
            SoukoCd = ""
            HinCd_Fr = ""
            HinCd_To = ""
            Sunpou1_Fr = ""
            Sunpou2_Fr = ""
            Sunpou3_Fr = ""
            Sunpou4_Fr = ""
            Sunpou1_To = ""
            Sunpou2_To = ""
            Sunpou3_To = ""
            Sunpou4_To = ""
            Hazai = True
            TeiSyaku = True
        End Sub
    End Structure

    ''' <summary>
    ''' The numeric values line up with the LOT_FL values that MakeSqlRead filters on: 0 for normal
    ''' items and 1 for lot items.
    ''' </summary>
    Public Enum CheckedLotFl
        CheckedNormal = 0
        CheckedLot = 1
    End Enum

    '****************************************************
    '　機能：　印刷対象を読み込むSQLの値を返す関数
    '　戻値：　SQL(Sring)
    '****************************************************
    Public Function MakeSqlRead() As String

        ' Builds a SELECT that depends on the current D15_m_Joken and on the globals
        ' gunyZAIKO_KJN, gunyZAIKO_KAISI_YMD and gstrKaiCd, so the same call can return different
        ' SQL once any of these change.
        Dim sbSql As New System.Text.StringBuilder


        sbSql.Length = 0
        sbSql.AppendLine("SELECT ")
        sbSql.AppendLine(" SHM.HIN_CD,  ")
        sbSql.AppendLine("  SHM.CNTER, ")
        sbSql.AppendLine(" HN.HIN_NM, HN.HIN_NM2, HN.HIN_SYU_CD_NSK, ")
        ' The master length HN.SUNPOU_4 is returned as TEIJYAKU next to the stock row's
        ' SHM.SUNPOU_4, so the caller can compare the two lengths.
        sbSql.AppendLine(" SHM.SUNPOU_1,SHM.SUNPOU_2, SHM.SUNPOU_3,SHM.SUNPOU_4,HN.SUNPOU_4 AS TEIJYAKU,")
        ' These lot columns must be added here and in the GROUP BY together, because a selected
        ' column missing from the GROUP BY makes SQL Server reject the query.
        If D15_m_Joken.bLotFL = CheckedLotFl.CheckedLot Then
            sbSql.AppendLine("  SHM.LOT_NO, SHM.LOT_RENBAN,")
        End If
        ' A row is labelled '端材' when its stock length differs from the master length, and
        ' otherwise '定尺'. The Hazai/TeiSyaku filter further down uses the same comparison.
        sbSql.AppendLine(" (CASE WHEN SHM.SUNPOU_4 <> HN.SUNPOU_4 THEN '端材' ELSE '定尺'　END) AS HAZAI_FL,")
        ' ISNULL defaults cover item masters that have no matching row in a LEFT JOINed table, so
        ' the caller reads 0 instead of DBNull.
        sbSql.AppendLine(" ISNULL(KS.HIJYU,0) AS Kou_HIJYU, ")
        sbSql.AppendLine(" ISNULL(HN.JUR_HSU_FL," & 0 & ") AS Hin_JUR_HSU_FL, ")
        sbSql.AppendLine(" HN.LOT_FL, ")
        sbSql.AppendLine(" ISNULL(HY.METUKE,0) AS Hyo_METUKE, ")
        sbSql.AppendLine(" HN.TANI_JUR, ")
        sbSql.AppendLine(" HN.SUR_TANI_NM, ")
        sbSql.AppendLine(" HN.SUR_HGEN_TNK_NUKI, HN.JUR_HGEN_TNK_NUKI, ")
        sbSql.AppendLine(" ISNULL(R33.LOT_SUR_GENTANKA,0) AS LOT_SUR_GENTANKA, ")
        sbSql.AppendLine(" ISNULL(R33.LOT_JUR_GENTANKA,0) AS LOT_JUR_GENTANKA, ")
        sbSql.AppendLine(" HN.TANA_HOU, ")
        sbSql.AppendLine(" ISNULL(KJ.JUR_KEI_FL," & 0 & ") AS Kei_JUR_KEI_FL, ")
        sbSql.AppendLine(" HN.SUR_KANRI_KBN, ")
        sbSql.AppendLine(" HN.SUR_ZAI_TNK AS Hin_SUR_ZAI_TNK, ")
        sbSql.AppendLine(" HN.JUR_ZAI_TNK AS Hin_JUR_ZAI_TNK, ")
        sbSql.AppendLine(" HN.G_TANKA_KBN, HN.KNG_HSU_FL, ")
        ' The totals add up the R31 rows that passed the join conditions. Because the WHERE clause
        ' also tests SHM columns, items with no stock row in the window drop out, and the LEFT
        ' JOIN behaves like an inner join here.
        sbSql.AppendLine(" ISNULL(SUM(SHM.SUR), 0) AS RUIKEI_SUR, ")
        sbSql.AppendLine(" ISNULL(SUM(SHM.JUR), 0) AS RUIKEI_JUR, ")
        sbSql.AppendLine(" ISNULL(SUM(SHM.NAGASA), 0) AS RUIKEI_NAGASA, ")
        sbSql.AppendLine(" ISNULL(SUM(SHM.ZEIOFF), 0) AS RUIKEI_ZEIOFF ")
        sbSql.AppendLine("FROM ")
        sbSql.AppendLine(" M52_HIN AS HN ")
        sbSql.AppendLine(" LEFT JOIN M11_KOUSYU AS KS ON ")
        sbSql.AppendLine(" KS.KOUSYU_CD = HN.KOUSYU_CD AND ")
        sbSql.AppendLine(" KS.KAISYA_CD = HN.KAISYA_CD  ")
        sbSql.AppendLine(" LEFT JOIN M12_KEIJOU AS KJ ON ")
        sbSql.AppendLine(" KJ.KEIJOU_CD = HN.KEIJOU_CD AND ")
        sbSql.AppendLine(" KJ.KAISYA_CD = HN.KAISYA_CD  ")
        sbSql.AppendLine(" LEFT JOIN M67_HYOMEN AS HY ON ")
        sbSql.AppendLine(" HY.HYOMEN_CD = HN.HYOMEN_CD AND ")
        sbSql.AppendLine(" HY.KAISYA_CD = HN.KAISYA_CD  ")
        ' The date window sits in the ON clause, so it limits which R31 rows are summed rather
        ' than acting as a separate filter.
        sbSql.AppendLine(" LEFT JOIN R31_SOUKO_HIN AS SHM ON ")
        sbSql.AppendLine("  SHM.KAISYA_CD = HN.KAISYA_CD AND ")
        sbSql.AppendLine("   SHM.HIN_CD = HN.HIN_CD 　AND ")

        ' gunyZAIKO_KJN chooses the date column for the window: INOUT_YMD for HaitYmd and DEN_YMD
        ' otherwise. Both bounds are inclusive, from gunyZAIKO_KAISI_YMD to DenYmd.
        If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
            sbSql.AppendLine(" SHM.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "'  AND ")
            sbSql.AppendLine(" SHM.INOUT_YMD <= '" & Replace(D15_m_Joken.DenYmd, "'", "''") & "' ")
        Else
            sbSql.AppendLine(" SHM.DEN_YMD >='" & gunyZAIKO_KAISI_YMD & "' AND ")
            sbSql.AppendLine(" SHM.DEN_YMD <= '" & Replace(D15_m_Joken.DenYmd, "'", "''") & "' ")
        End If


        'LOT単価取得処理を追加するため
        sbSql.AppendLine(" LEFT JOIN  ")
        ' Lot prices are read from R33 for the current company only and matched on LOT_RENBAN
        ' alone. Because the two R33 price columns are also in the GROUP BY, stock rows whose lots
        ' carry different prices come back as separate result rows, even in non-lot mode.
        sbSql.AppendLine(" ( ")
        sbSql.AppendLine(" SELECT  ")
        sbSql.AppendLine(" LOT_RENBAN, ")
        sbSql.AppendLine(" LOT_SUR_GENTANKA, ")
        sbSql.AppendLine(" LOT_JUR_GENTANKA ")
        sbSql.AppendLine(" FROM R33_LOT ")
        sbSql.AppendLine(" WHERE  ")
        sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSql.AppendLine(" ) AS R33 ON  ")
        sbSql.AppendLine(" R33.LOT_RENBAN = SHM.LOT_RENBAN  ")

        ' Every condition appended after this ends in AND. The company condition appended last
        ' closes the chain, so it must stay the final condition or the SQL ends in a dangling AND.
        sbSql.AppendLine("WHERE ")
        ' The warehouse is compared with equality and is always applied, so an empty SoukoCd
        ' matches only rows whose SOUKO_CD equals the empty value.
        sbSql.AppendLine(" SHM.SOUKO_CD = '" & Replace(D15_m_Joken.SoukoCd, "'", "''") & "' AND ")
        sbSql.AppendLine(" HN.SIYO_KBN = " & 1 & " AND ")
        sbSql.AppendLine(" HN.ZAIKO_YOUHI = " & 1 & " AND ")


        ' An empty bound leaves that side open. For example, HinCd_Fr "A100" with an empty
        ' HinCd_To produces only SHM.HIN_CD >= 'A100'.
        If D15_m_Joken.HinCd_Fr <> "" Then
            sbSql.AppendLine(" SHM.HIN_CD >= '" & Replace(D15_m_Joken.HinCd_Fr, "'", "''") & "' AND ")
        End If
        If D15_m_Joken.HinCd_To <> "" Then
            sbSql.AppendLine(" SHM.HIN_CD <= '" & Replace(D15_m_Joken.HinCd_To, "'", "''") & "' AND ")
        End If

        ' Trim makes a bound of only spaces count as empty. Otherwise CDec parses the text, so
        ' "12.50" is written as the quoted literal '12.50'; a value such as "abc" throws before
        ' any SQL is produced.
        If Trim(D15_m_Joken.Sunpou1_Fr) <> "" Then
            sbSql.AppendLine(" SHM.SUNPOU_1 >= '" & CDec(D15_m_Joken.Sunpou1_Fr) & "' AND ")
        End If
        If Trim(D15_m_Joken.Sunpou1_To) <> "" Then
            sbSql.AppendLine(" SHM.SUNPOU_1 <= '" & CDec(D15_m_Joken.Sunpou1_To) & "' AND ")
        End If
        If Trim(D15_m_Joken.Sunpou2_Fr) <> "" Then
            sbSql.AppendLine(" SHM.SUNPOU_2 >= '" & CDec(D15_m_Joken.Sunpou2_Fr) & "' AND ")
        End If
        If Trim(D15_m_Joken.Sunpou2_To) <> "" Then
            sbSql.AppendLine(" SHM.SUNPOU_2 <= '" & CDec(D15_m_Joken.Sunpou2_To) & "' AND ")
        End If
        If Trim(D15_m_Joken.Sunpou3_Fr) <> "" Then
            sbSql.AppendLine(" SHM.SUNPOU_3 >= '" & CDec(D15_m_Joken.Sunpou3_Fr) & "' AND ")
        End If
        If Trim(D15_m_Joken.Sunpou3_To) <> "" Then
            sbSql.AppendLine(" SHM.SUNPOU_3 <= '" & CDec(D15_m_Joken.Sunpou3_To) & "' AND ")
        End If
        If Trim(D15_m_Joken.Sunpou4_Fr) <> "" Then
            sbSql.AppendLine(" SHM.SUNPOU_4 >= '" & CDec(D15_m_Joken.Sunpou4_Fr) & "' AND ")
        End If
        If Trim(D15_m_Joken.Sunpou4_To) <> "" Then
            sbSql.AppendLine(" SHM.SUNPOU_4 <= '" & CDec(D15_m_Joken.Sunpou4_To) & "' AND ")
        End If

        ' The LOT_FL condition is applied in both modes, so a normal listing never includes
        ' lot-managed items, and a lot listing never includes normal ones.
        If D15_m_Joken.bLotFL = CheckedLotFl.CheckedLot Then
            sbSql.AppendLine("HN.LOT_FL=1 AND ")
        Else
            sbSql.AppendLine("HN.LOT_FL=0  AND ")
        End If

        ' For example, Hazai True and TeiSyaku False keep only rows whose stock length differs
        ' from the master length, which are exactly the rows labelled '端材' above.
        If D15_m_Joken.Hazai = True And D15_m_Joken.TeiSyaku = False Then
            sbSql.AppendLine(" SHM.SUNPOU_4 <> HN.SUNPOU_4　AND ")
        ElseIf D15_m_Joken.Hazai = False And D15_m_Joken.TeiSyaku = True Then
            sbSql.AppendLine(" SHM.SUNPOU_4 = HN.SUNPOU_4　AND ")
        Else

            '両方チェックするか、誰もチェックしないで抽出するかは、
            'どちらの場合も抽出条件はなし

        End If


        sbSql.AppendLine(" SHM.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' The GROUP BY must repeat every non-aggregated column in the SELECT list. This includes
        ' HN.SUNPOU_4, which feeds both TEIJYAKU and the HAZAI_FL expression.
        sbSql.AppendLine("GROUP BY ")
        sbSql.AppendLine(" SHM.HIN_CD,")
        sbSql.AppendLine(" SHM.CNTER, ")
        sbSql.AppendLine(" HN.HIN_NM, HN.HIN_NM2, HN.HIN_SYU_CD_NSK, ")
        sbSql.AppendLine(" SHM.SUNPOU_1,SHM.SUNPOU_2, SHM.SUNPOU_3,SHM.SUNPOU_4,")
        If D15_m_Joken.bLotFL = CheckedLotFl.CheckedLot Then
            sbSql.AppendLine("  SHM.LOT_NO, SHM.LOT_RENBAN,")
        End If
        sbSql.AppendLine(" HN.SUNPOU_4,")
        sbSql.AppendLine(" KS.HIJYU, ")
        sbSql.AppendLine(" HN.LOT_FL, ")
        sbSql.AppendLine(" HY.METUKE, ")
        sbSql.AppendLine(" HN.JUR_HSU_FL, ")
        sbSql.AppendLine(" HN.TANI_JUR, ")
        sbSql.AppendLine(" HN.SUR_TANI_NM, ")
        sbSql.AppendLine(" HN.SUR_HGEN_TNK_NUKI, HN.JUR_HGEN_TNK_NUKI, ")
        sbSql.AppendLine(" HN.TANA_HOU, KJ.JUR_KEI_FL, HN.SUR_KANRI_KBN, ")
        sbSql.AppendLine(" HN.SUR_ZAI_TNK,HN.JUR_ZAI_TNK, ")
        sbSql.AppendLine(" HN.G_TANKA_KBN, HN.KNG_HSU_FL, ")
        sbSql.AppendLine(" R33.LOT_SUR_GENTANKA, R33.LOT_JUR_GENTANKA ")

        ' Rows are sorted by item code only, so the order among the sizes and lots of one item is
        ' not fixed by this query.
        sbSql.AppendLine("ORDER BY ")
        sbSql.AppendLine(" SHM.HIN_CD ")

        MakeSqlRead = sbSql.ToString

    End Function


    ''' <summary>
    ''' 指定された品番の「最終仕入単価」を取得
    ''' </summary>
    ''' <param name="PI_HinCd">   (IN)    品番</param>
    ''' <param name="PI_TaxProcFl">   (IN)    消費税転嫁方法区分</param>
    ''' <param name="PI_Zeirit">      (IN)    参照消費税率</param>
    ''' <param name="PI_GenkaKjnYmd"> (IN)    原価計算日付</param>
    ''' <param name="PO_SurLastSirTnk">       (OUT)   最終仕入単価（寸法）</param>
    ''' <param name="PO_JurLastSirTnk">       (OUT)   最終仕入単価（重量）</param>
    ''' <param name="PO_ErrMsg">      (OUT)   エラーメッセージ</param>
    ''' <returns>0:正常　1以上、及び負数:異常</returns>
    Public Function GetLastSirTnk(ByVal PI_HinCd As String, ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_Zeirit As Integer, ByVal PI_GenkaKjnYmd As String, _
                                  ByRef PO_SurLastSirTnk As Decimal, ByRef PO_JurLastSirTnk As Decimal, ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless a success path sets it to 0, so every error path, including
        ' a caught exception, returns -255.
        Dim intRtn As Integer = -255
        Dim intResult As Com01Def.Com01Err
        Dim sbSql As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing
        Dim dr As DataRow = Nothing

        Try

            ' The outputs are cleared first, so a caller that ignores the return value still reads
            ' 0 prices and an empty message whenever no price is found.
            PO_SurLastSirTnk = 0
            PO_JurLastSirTnk = 0
            PO_ErrMsg = ""

            sbSql.Length = 0
            ' TOP 1 combined with the descending ORDER BY picks the latest purchase line. Later
            ' slip date wins first, then higher DATA_NO, LINE_NO and MEI_SEQ break ties.
            sbSql.AppendLine("SELECT TOP 1 ")
            sbSql.AppendLine(" D32.SUR_TANKA_ZEIOFF, D32.JUR_TANKA_ZEIOFF ")
            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" D31_SIR_HD AS D31 ")
            sbSql.AppendLine(" INNER JOIN D32_SIR_BD AS D32 ON ")
            sbSql.AppendLine("  (D31.KAISYA_CD = D32.KAISYA_CD AND ")
            sbSql.AppendLine("   D31.DATA_NO = D32.DATA_NO) ")
            sbSql.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")
            sbSql.AppendLine("  (D32.KAISYA_CD = C06.KAISYA_CD AND ")
            sbSql.AppendLine("   D32.DENKU_CD = C06.DENKU_CD) ")
            sbSql.AppendLine(" INNER JOIN M42_SIRSK AS M42 ON ")
            sbSql.AppendLine("  (D31.KAISYA_CD = M42.KAISYA_CD AND ")
            sbSql.AppendLine("   D31.SIRSK_CD = M42.SIRSK_CD) ")
            sbSql.AppendLine("WHERE ")
            ' Headers with KAKOU_FL 1 are skipped, and only slip types with TANKA_UPD_FL not 0
            ' count. The inner join to M42 also drops purchases whose supplier row is missing.
            sbSql.AppendLine(" D31.KAKOU_FL <> " & 1 & " AND ")
            sbSql.AppendLine(" D32.HIN_CD = '" & Replace(Trim(PI_HinCd), "'", "''") & "' AND ")
            sbSql.AppendLine(" C06.TANKA_UPD_FL <> " & 0 & " AND ")
            ' A blank cost date means no upper date limit. Otherwise the date goes through
            ' Com06_99toDD before it is compared with DEN_YMD.
            If Trim(PI_GenkaKjnYmd) <> "" Then
                sbSql.AppendLine(" D31.DEN_YMD <= '" & Com06_99toDD(PI_GenkaKjnYmd) & "' AND ")
            End If
            sbSql.AppendLine(" D31.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSql.AppendLine("ORDER BY ")
            sbSql.AppendLine(" D31.DEN_YMD DESC, D31.DATA_NO DESC, D32.LINE_NO DESC, D32.MEI_SEQ DESC ")

            ds = New DataSet
            intResult = gcnnMain.ExecuteAdapter(sbSql.ToString(), ds, "")

            ' An Inv result counts as success, returning 0 with prices of 0 and no message. Any
            ' other non-Ok result sets the message and leaves -255.
            If (intResult <> Com01Def.Com01Err.Ok) Then
                If (intResult = Com01Def.Com01Err.Inv) Then
                    intRtn = 0
                Else
                    PO_ErrMsg = "最終仕入単価の取得に失敗しました。" & vbCrLf & _
                                "（仕入データ、伝区マスタ、仕入先マスタの読み込みエラー）"
                End If
                Exit Try
            End If

            Dim decWkSurTnk As Decimal
            Dim decWkJurTnk As Decimal

            ' Row 0 is the latest purchase line, because of the TOP 1 and the ORDER BY.
            dr = ds.Tables(0).Rows(0)

            decWkSurTnk = CDec(dr("SUR_TANKA_ZEIOFF"))
            decWkJurTnk = CDec(dr("JUR_TANKA_ZEIOFF"))

            ' VB's / operator divides as floating point, so a rate of 10 gives 0.1 and not 0. For
            ' example, a tax-exclusive price of 1000 becomes 1000 × 1.1 = 1100 when tax is charged
            ' per slip; under other tax methods the price stays tax-exclusive.
            If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then   '伝票単位
                decWkSurTnk = decWkSurTnk * (1 + (PI_Zeirit / 100))
                decWkJurTnk = decWkJurTnk * (1 + (PI_Zeirit / 100))
            End If

            ' The price is rounded with gKetaTANKA_SYOSU_CALC and the UpDown mode, the same
            ' rounding CalcSoukoAvgTnk uses, so the two kinds of price stay comparable.
            decWkSurTnk = Com07_RoundDecimal(decWkSurTnk, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
            decWkJurTnk = Com07_RoundDecimal(decWkJurTnk, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)

            PO_SurLastSirTnk = decWkSurTnk
            PO_JurLastSirTnk = decWkJurTnk

            intRtn = 0
            Exit Try


        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the current method, so the message names this
            ' function and its module after the exception text.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Try

        Finally

            ' Errors raised while disposing are swallowed, so they cannot replace the result or
            ' message already set.
            Try

                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception
                '処理なし
            End Try

        End Try

        GetLastSirTnk = intRtn

    End Function


    ''' <summary>
    ''' 倉庫単価算出
    ''' </summary>
    ''' <param name="PI_RuikeiSur">   (IN)    累計寸法</param>
    ''' <param name="PI_RuikeiJur">   (IN)    累計重量</param>
    ''' <param name="PI_RuikeiZeioff">   (IN)    累計ゼイオフ</param>
    ''' <param name="PO_SurTnk">       (OUT)   寸法倉庫単価</param>
    ''' <param name="PO_JurTnk">       (OUT)   重量倉庫単価</param>
    ''' <param name="PO_ErrMsg">      (OUT)   エラーメッセージ</param>
    ''' <returns>0:正常　1以上、及び負数:異常</returns>
    Public Function CalcSoukoAvgTnk(ByVal PI_RuikeiSur As Decimal, ByVal PI_RuikeiJur As Decimal, ByVal PI_RuikeiZeioff As Decimal, _
                                  ByRef PO_SurTnk As Decimal, ByRef PO_JurTnk As Decimal, ByRef PO_ErrMsg As String) As Integer

        ' This function does no database access; it only divides the running totals that
        ' MakeSqlRead returns as RUIKEI_SUR, RUIKEI_JUR and RUIKEI_ZEIOFF.
        Dim intRtn As Integer = -255
        Dim decSurTnk As Decimal = 0
        Dim decJurTnk As Decimal = 0

        Try

            PO_SurTnk = 0
            PO_JurTnk = 0
            PO_ErrMsg = ""

            ' A zero quantity gives a price of 0 instead of raising DivideByZeroException. For
            ' example, a total of 12000 with SUR 40 and JUR 0 gives SurTnk 300 and JurTnk 0.
            If PI_RuikeiSur = 0 Then
                decSurTnk = 0
            Else
                '累計単価を求める
                decSurTnk = PI_RuikeiZeioff / PI_RuikeiSur
            End If

            ' The same tax-exclusive total is divided by each quantity separately. For example,
            ' 12000 over a weight of 600 gives a JurTnk of 20.
            If PI_RuikeiJur = 0 Then
                decJurTnk = 0
            Else
                '累計単価を求める
                decJurTnk = PI_RuikeiZeioff / PI_RuikeiJur
            End If

            ' Rounding comes after the division, so a result such as 12000 / 7 is cut down to the
            ' configured precision only once.
            decSurTnk = Com07_RoundDecimal(decSurTnk, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
            decJurTnk = Com07_RoundDecimal(decJurTnk, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)

            PO_SurTnk = decSurTnk
            PO_JurTnk = decJurTnk

            intRtn = 0
            Exit Try

        Catch ex As Exception

            ' This path is reached for failures such as a Decimal overflow in the division; the
            ' outputs keep the 0 values set at the start.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Try

        End Try

        CalcSoukoAvgTnk = intRtn

    End Function

    ''' <summary>
    ''' 指定されたLOTの原単価を取得
    ''' </summary>
    ''' <param name="PI_SoukoCd">       (IN)    倉庫コード</param>
    ''' <param name="PI_HinCd">         (IN)    品番</param>
    ''' <param name="PI_Sunpou1">       (IN)    寸法１</param>
    ''' <param name="PI_Sunpou2">       (IN)    寸法2</param>
    ''' <param name="PI_Sunpou3">       (IN)    寸法3</param>
    ''' <param name="PI_Sunpou4">       (IN)    寸法4</param>
    ''' <param name="PI_LOTNo">         (IN)    LOT番号</param>
    ''' <param name="PI_LOT_Renba">     (IN)    LOT連番</param>
    ''' <param name="PO_LOT_Sur_Gentanka">       (OUT)   LOT原単価（寸法）</param>
    ''' <param name="PO_LOT_Jur_Gentanka">       (OUT)   LOT原単価（重量）</param>
    ''' <param name="PO_ErrMsg">        (OUT)   エラーメッセージ</param>
    ''' <returns>0:正常　1以上、及び負数:異常</returns>
    Public Function GetLotTnk(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_Sunpou1 As Decimal, _
                              ByVal PI_Sunpou2 As Decimal, ByVal PI_Sunpou3 As Decimal, _
                               ByVal PI_Sunpou4 As Decimal, ByVal PI_LOTNo As String, _
                               ByVal PI_LOT_Renba As Integer, _
                               ByRef PO_LOT_Sur_Gentanka As Decimal, ByRef PO_LOT_Jur_Gentanka As Decimal, _
                               ByRef PO_ErrMsg As String) As Integer

        ' Returns the original unit prices of one lot. A lot with no R33 row gives 0 for both
        ' prices and still returns 0.
        Dim intRtn As Integer = -255
        Dim intResult As Com01Def.Com01Err
        Dim sbSql As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing
        Dim dr As DataRow = Nothing

        Try

            PO_LOT_Sur_Gentanka = 0
            PO_LOT_Jur_Gentanka = 0
            PO_ErrMsg = ""

            sbSql.Length = 0
            ' ISNULL turns a missing R33 row from the LEFT JOIN into prices of 0.
            sbSql.AppendLine("SELECT  ")
            sbSql.AppendLine("ISNULL(R33.LOT_SUR_GENTANKA,0) AS LOT_SUR_GENTANKA , ")
            sbSql.AppendLine("ISNULL(R33.LOT_JUR_GENTANKA,0) AS LOT_JUR_GENTANKA ")
            sbSql.AppendLine("FROM R31_SOUKO_HIN AS R31 ")
            sbSql.AppendLine("INNER JOIN M52_HIN AS M52 ON ")
            sbSql.AppendLine("M52.HIN_CD = R31.HIN_CD AND M52.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSql.AppendLine("LEFT JOIN  ")
            sbSql.AppendLine("( ")
            sbSql.AppendLine("SELECT  ")
            sbSql.AppendLine("LOT_RENBAN, ")
            sbSql.AppendLine("LOT_SUR_GENTANKA, ")
            sbSql.AppendLine("LOT_JUR_GENTANKA ")
            sbSql.AppendLine("FROM R33_LOT ")
            sbSql.AppendLine("WHERE  ")
            sbSql.AppendLine("KAISYA_CD ='" & gstrKaiCd & "' ")
            sbSql.AppendLine(") AS R33 ON ")
            sbSql.AppendLine("R33.LOT_RENBAN = R31.LOT_RENBAN ")
            sbSql.AppendLine("WHERE  ")
            ' Only lot-managed items are searched. The R31 row is matched on warehouse, item, lot
            ' number and lot serial; the four size parameters are not part of the SQL.
            sbSql.AppendLine("M52.LOT_FL = " & 1 & " AND  ")
            sbSql.AppendLine("R31.SOUKO_CD ='" & Replace(PI_SoukoCd, "'", "''") & "' AND  ")
            sbSql.AppendLine("R31.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND  ")
            ' The lot serial is an Integer and is written without quotes, while the text keys have
            ' their single quotes doubled.
            sbSql.AppendLine("R31.LOT_NO = '" & Replace(PI_LOTNo, "'", "''") & "' AND R31.LOT_RENBAN = " & PI_LOT_Renba & " AND ")

            ' The date window is the same as in MakeSqlRead and takes its end date from
            ' D15_m_Joken.DenYmd instead of a parameter, so the filter must already hold the
            ' listing date.
            If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                sbSql.AppendLine("R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                sbSql.AppendLine("R31.INOUT_YMD <= '" & Replace(D15_m_Joken.DenYmd, "'", "''") & "' AND  ")
            Else
                sbSql.AppendLine("R31.DEN_YMD >='" & gunyZAIKO_KAISI_YMD & "' AND ")
                sbSql.AppendLine("R31.DEN_YMD <= '" & Replace(D15_m_Joken.DenYmd, "'", "''") & "' AND  ")
            End If

            sbSql.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "'  ")

            ds = New DataSet
            intResult = gcnnMain.ExecuteAdapter(sbSql.ToString(), ds, "")

            ' As in GetLastSirTnk, an Inv result returns 0 and leaves both prices at 0.
            If (intResult <> Com01Def.Com01Err.Ok) Then
                If (intResult = Com01Def.Com01Err.Inv) Then
                    intRtn = 0
                Else
                    PO_ErrMsg = "LOT単価の取得に失敗しました"
                End If
                Exit Try
            End If

            ' Only the first row is read. Every R31 row with the same LOT_RENBAN meets the same
            ' R33 rows, so any duplicates in the window carry the same prices.
            dr = ds.Tables(0).Rows(0)

            PO_LOT_Sur_Gentanka = CDec(dr("LOT_SUR_GENTANKA"))
            PO_LOT_Jur_Gentanka = CDec(dr("LOT_JUR_GENTANKA"))

            dr = Nothing

            intRtn = 0
            Exit Try

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Try

        Finally

            Try

                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception
                '処理なし
            End Try

        End Try

        GetLotTnk = intRtn

    End Function

    ''' <summary>
    ''' 棚卸ワーク作成処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラー時メッセージボックスに表示するメッセージ</param>
    ''' <returns>0:成功 0以外:失敗</returns>
    ''' <remarks>棚卸ワーク(WD15_TANA)を作成する</remarks>
    Public Function FncMakeWk_All(ByRef PO_ErrMsg As String) As Integer
        ' Rebuilds this terminal's key rows in WD15_TANA. It must run before FncUpdateWK, because
        ' its DELETE also removes any rows that FncUpdateWK has already added for this terminal.
        Dim sbWkSql As New System.Text.StringBuilder
        Dim intRet As Integer = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------------
            ' Delete文(棚卸ワーク)
            '-------------------------------------
            sbWkSql.Length = 0
            ' The delete is limited to this company and the terminal id gstrTanmatu, so other
            ' terminals' rows stay. If it fails, the function stops before inserting, so old and
            ' new rows are never mixed.
            sbWkSql.AppendLine("DELETE FROM WD15_TANA WHERE KAISYA_CD = '" & gstrKaiCd & "' AND TANID = '" & gstrTanmatu & "' ")
            If (gcnnMain.RunSql(sbWkSql.ToString, 0) <> Com01Def.Com01Err.Ok) Then
                PO_ErrMsg = "棚卸ワークの削除に失敗しました"
                Exit Try
            End If

            '----------------------------------------
            ' Insert文
            '----------------------------------------
            sbWkSql.Length = 0
            ' One row is inserted per warehouse, item, size and lot key with DATA_FL 0. The
            ' quantity and CALC_FL columns are left out of the column list.
            sbWkSql.AppendLine(" INSERT INTO WD15_TANA( ")
            sbWkSql.AppendLine("  TANID, ")
            sbWkSql.AppendLine("  DATA_FL, ")
            sbWkSql.AppendLine("  KAISYA_CD, ")
            sbWkSql.AppendLine("  SOUKO_CD, ")
            sbWkSql.AppendLine("  HIN_CD, ")
            sbWkSql.AppendLine("  SUNPOU_1, ")
            sbWkSql.AppendLine("  SUNPOU_2, ")
            sbWkSql.AppendLine("  SUNPOU_3, ")
            sbWkSql.AppendLine("  SUNPOU_4, ")
            'LOT対応のため項目追加
            sbWkSql.AppendLine("  LOT_RENBAN, ")
            sbWkSql.AppendLine("  LOT_NO) ")
            sbWkSql.AppendLine("  SELECT  ")
            sbWkSql.AppendLine(" '" & gstrTanmatu & "' AS TANID, ")
            sbWkSql.AppendLine("  0 AS DATA_FL, ")
            sbWkSql.AppendLine(" '" & gstrKaiCd & "' AS KAISYA_CD, ")
            sbWkSql.AppendLine("  A.SOUKO_CD,  ")
            sbWkSql.AppendLine("  A.HIN_CD,  ")
            sbWkSql.AppendLine("  A.SUNPOU_1,  ")
            sbWkSql.AppendLine("  A.SUNPOU_2,  ")
            sbWkSql.AppendLine("  A.SUNPOU_3,  ")
            sbWkSql.AppendLine("  A.SUNPOU_4,  ")
            sbWkSql.AppendLine("  A.LOT_RENBAN, ")
            sbWkSql.AppendLine("  A.LOT_NO ")
            sbWkSql.AppendLine("  FROM  ")
            ' The derived table sums R31 rows over the same date window as MakeSqlRead, but only
            ' for the warehouse. The item range, size ranges, lot flag and length filter are not
            ' applied here.
            sbWkSql.AppendLine("  ( ")
            sbWkSql.AppendLine("   SELECT   ")
            sbWkSql.AppendLine("  R31.SOUKO_CD,  ")
            sbWkSql.AppendLine("  R31.HIN_CD,  ")
            sbWkSql.AppendLine("  R31.SUNPOU_1,  ")
            sbWkSql.AppendLine("  R31.SUNPOU_2,  ")
            sbWkSql.AppendLine("  R31.SUNPOU_3,  ")
            sbWkSql.AppendLine("  R31.SUNPOU_4,  ")
            sbWkSql.AppendLine("  R31.LOT_RENBAN AS LOT_RENBAN,  ")
            sbWkSql.AppendLine("  R31.LOT_NO AS LOT_NO,  ")
            sbWkSql.AppendLine("  SUM(R31.SUR) AS SUR,  ")
            sbWkSql.AppendLine("  SUM(R31.JUR) AS JUR,  ")
            sbWkSql.AppendLine("  SUM(R31.NAGASA) NAGASA,  ")
            sbWkSql.AppendLine("  SUM(R31.ZEIOFF) AS ZEIOFF  ")
            sbWkSql.AppendLine("  FROM R31_SOUKO_HIN AS R31  ")
            sbWkSql.AppendLine("  WHERE  ")

            If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                sbWkSql.AppendLine(" R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "'  AND ")
                sbWkSql.AppendLine(" R31.INOUT_YMD <= '" & Replace(D15_m_Joken.DenYmd, "'", "''") & "' AND ")
            Else
                sbWkSql.AppendLine(" R31.DEN_YMD >='" & gunyZAIKO_KAISI_YMD & "' AND ")
                sbWkSql.AppendLine(" R31.DEN_YMD <= '" & Replace(D15_m_Joken.DenYmd, "'", "''") & "' AND ")
            End If

            sbWkSql.AppendLine("  R31.SOUKO_CD ='" & Replace(D15_m_Joken.SoukoCd, "'", "''") & "' AND  ")
            sbWkSql.AppendLine("  R31.KAISYA_CD ='" & gstrKaiCd & "'  ")
            sbWkSql.AppendLine("   GROUP BY   ")
            sbWkSql.AppendLine("  R31.SOUKO_CD,  ")
            sbWkSql.AppendLine("  R31.HIN_CD,  ")
            sbWkSql.AppendLine("  R31.SUNPOU_1,  ")
            sbWkSql.AppendLine("  R31.SUNPOU_2,  ")
            sbWkSql.AppendLine("  R31.SUNPOU_3,  ")
            sbWkSql.AppendLine("  R31.SUNPOU_4,  ")
            sbWkSql.AppendLine("  R31.LOT_NO,  ")
            sbWkSql.AppendLine("  R31.LOT_RENBAN  ")
            sbWkSql.AppendLine("  ) AS A ")
            sbWkSql.AppendLine("  WHERE  ")
            ' A key is kept when any of its four sums is non-zero. For example, a lot received as
            ' +10 and issued as −10 whose weight, length and tax-exclusive amount also net to 0
            ' produces no work row.
            sbWkSql.AppendLine("  NOT(A.SUR=0 AND A.JUR =0 AND A.NAGASA = 0 AND A.ZEIOFF = 0) ")

            If gcnnMain.RunSql(sbWkSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "棚卸ワーク追加に失敗しました"
                Exit Try
            End If

            ' Success is reported only after both the delete and the insert have returned Ok.
            intRet = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        FncMakeWk_All = intRet

    End Function

    ''' <summary>
    ''' 出庫ワーク更新
    ''' </summary>
    ''' <param name="PI_CalcFl">      (IN)    計算区分</param>
    ''' <param name="PI_HinCd">      (IN)    品番</param>
    ''' <param name="PI_Sunpou1">    (IN)    寸法1</param>
    ''' <param name="PI_Sunpou2">    (IN)    寸法2</param>
    ''' <param name="PI_Sunpou3">    (IN)    寸法3</param>
    ''' <param name="PI_Sunpou4">    (IN)    寸法4</param>
    ''' <param name="PI_Sur">        (IN)    寸法数量</param>
    ''' <param name="PI_Jur">        (IN)    重量数量</param>
    ''' <param name="PO_ErrMsg">     (OUT)   エラーメッセージ</param>
    ''' <returns>0:正常　1以上、及び負数:異常</returns>
    Public Function FncUpdateWK(ByVal PI_CalcFl As String, ByVal PI_HinCd As String, ByVal PI_Sunpou1 As Decimal, ByVal PI_Sunpou2 As Decimal, _
                                ByVal PI_Sunpou3 As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_Sur As Decimal, ByVal PI_Jur As Decimal, _
                                ByVal PI_LotNo As String, ByVal PI_LotRenban As Integer, _
                                ByRef PO_ErrMsg As String) As Integer

        ' Adds a single row with DATA_FL 1, separate from the DATA_FL 0 key rows, holding the
        ' caller's quantities in TANA_SUR and TANA_JUR. Existing rows are never updated; GetTanaWK
        ' adds the rows together later.
        Dim sbSql As New System.Text.StringBuilder
        Dim intRet As Integer = -255

        Try

            PO_ErrMsg = ""

            ' Insert文
            sbSql.Length = 0
            sbSql.AppendLine(" INSERT INTO WD15_TANA( ")
            sbSql.AppendLine("  TANID, ")
            sbSql.AppendLine("  DATA_FL, ")
            sbSql.AppendLine("  CALC_FL, ")
            sbSql.AppendLine("  KAISYA_CD, ")
            sbSql.AppendLine("  SOUKO_CD, ")
            sbSql.AppendLine("  HIN_CD, ")
            sbSql.AppendLine("  SUNPOU_1, ")
            sbSql.AppendLine("  SUNPOU_2, ")
            sbSql.AppendLine("  SUNPOU_3, ")
            sbSql.AppendLine("  SUNPOU_4, ")
            'LOT対応のため項目追加
            sbSql.AppendLine("  TANA_SUR, ")
            sbSql.AppendLine("  TANA_JUR, ")
            sbSql.AppendLine("  LOT_NO, ")
            sbSql.AppendLine("  LOT_RENBAN ")

            sbSql.AppendLine("  ) VALUES ( ")
            ' The row is owned by this terminal and company, and its warehouse comes from
            ' D15_m_Joken.SoukoCd instead of a parameter.
            sbSql.AppendLine("  '" & gstrTanmatu & "', ")
            sbSql.AppendLine("  1, ")
            sbSql.AppendLine("  '" & Replace(PI_CalcFl, "'", "''") & "', ")
            sbSql.AppendLine("  '" & gstrKaiCd & "', ")
            sbSql.AppendLine("  '" & Replace(D15_m_Joken.SoukoCd, "'", "''") & "', ")
            sbSql.AppendLine("  '" & Replace(PI_HinCd, "'", "''") & "', ")
            ' Numeric values are written into the SQL without quotes, while the text values have
            ' their single quotes doubled.
            sbSql.AppendLine("  " & PI_Sunpou1 & ", ")
            sbSql.AppendLine("  " & PI_Sunpou2 & ", ")
            sbSql.AppendLine("  " & PI_Sunpou3 & ", ")
            sbSql.AppendLine("  " & PI_Sunpou4 & ", ")
            sbSql.AppendLine("  " & PI_Sur & ", ")
            sbSql.AppendLine("  " & PI_Jur & ", ")
            sbSql.AppendLine("  '" & Replace(PI_LotNo, "'", "''") & "', ")
            sbSql.AppendLine("  " & PI_LotRenban & ") ")

            ' If the insert fails, the result stays -255, so the caller can stop before reading
            ' the work table.
            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "棚卸ワークの更新に失敗しました"
                Exit Try
            End If

            intRet = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

        FncUpdateWK = intRet

    End Function

    ''' <summary>
    ''' 棚卸ワーク読込
    ''' </summary>
    ''' <param name="PO_ds">        (OUT)   読み込んだワークデータ(DataSet)</param>
    ''' <param name="PO_ErrMsg">    (OUT)   エラーメッセージ</param>
    ''' <returns>0:正常　1以上、及び負数:異常</returns>
    Public Function GetTanaWK(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Reads back this terminal's work rows, combining the DATA_FL 0 and DATA_FL 1 rows that
        ' share a key into one result row.
        Dim intRtn As Integer = -255
        Dim intResult As Com01Def.Com01Err
        Dim sbSql As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""


            '-------------------------------------
            ' SELECT文
            '-------------------------------------
            sbSql.Length = 0
            ' The grouping key is item, the four sizes and the lot, without SOUKO_CD. The sums are
            ' therefore correct only while all of this terminal's rows belong to one warehouse, as
            ' FncMakeWk_All and FncUpdateWK keep them.
            sbSql.AppendLine(" SELECT ")
            sbSql.AppendLine(" HIN_CD, ")
            sbSql.AppendLine(" SUNPOU_1, ")
            sbSql.AppendLine(" SUNPOU_2, ")
            sbSql.AppendLine(" SUNPOU_3, ")
            sbSql.AppendLine(" SUNPOU_4, ")
            sbSql.AppendLine(" LOT_NO AS LOT_NO, ")
            sbSql.AppendLine(" LOT_RENBAN AS LOT_RENBAN, ")
            ' MAX reduces the CALC_FL values in a group to one, and the largest value wins.
            sbSql.AppendLine(" MAX(CALC_FL) AS CALC_FL, ")
            sbSql.AppendLine(" SUM(TANA_SUR) AS SUR, ")
            sbSql.AppendLine(" SUM(TANA_JUR) AS JUR, ")
            sbSql.AppendLine(" SUM(TANA_ZEIOFF) AS ZEIOFF ")
            sbSql.AppendLine(" FROM WD15_TANA ")
            sbSql.AppendLine(" WHERE  ")
            sbSql.AppendLine(" TANID = '" & gstrTanmatu & "' AND  ")
            sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSql.AppendLine(" GROUP BY  ")
            sbSql.AppendLine(" HIN_CD, ")
            sbSql.AppendLine(" SUNPOU_1, ")
            sbSql.AppendLine(" SUNPOU_2, ")
            sbSql.AppendLine(" SUNPOU_3, ")
            sbSql.AppendLine(" SUNPOU_4, ")
            sbSql.AppendLine(" LOT_NO, ")
            sbSql.AppendLine(" LOT_RENBAN ")
            sbSql.AppendLine(" ORDER BY HIN_CD,SUNPOU_1,SUNPOU_2,SUNPOU_3,SUNPOU_4 ")

            ds = New DataSet
            intResult = gcnnMain.ExecuteAdapter(sbSql.ToString(), ds, "")

            ' An Inv result returns 0 without assigning PO_ds, so the caller keeps whatever PO_ds
            ' held before the call.
            If (intResult <> Com01Def.Com01Err.Ok) Then
                If (intResult = Com01Def.Com01Err.Inv) Then
                    intRtn = 0
                Else
                    PO_ErrMsg = "ワークデータの読み込みに失敗しました"
                End If
                Exit Try
            End If

            ' On success the caller receives the filled DataSet, whose first table holds one row
            ' per key in item and size order.
            PO_ds = ds

            intRtn = 0
            Exit Try

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Try

        Finally

            Try

                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception
                '処理なし
            End Try

        End Try

        GetTanaWK = intRtn

    End Function

End Module
