' Reads the stocktake condition (m_Joken) and builds SQL Server queries over R31_SOUKO_HIN, joined
' to M52_HIN and R33_LOT, that total quantity (SUR) and JUR per item and size, with lot numbers
' for lot-managed items, up to the stocktake date. SubMakeJokenSql turns the optional item filters
' into the shared fragment m_JokenSql, and each Get function calls it first and splices the
' fragment in right after WHERE. The GetTanaMae functions leave out rows with DENKU_CD '713' dated
' on TanaYmd. The GetTanaAto functions total everything, then subtract those '713' rows per key.
' Every function returns 0 on success or -255 with a message in PO_ErrMsg.
Imports System.Text

Module MDL_LZ31_001
    ''' <summary>
    ''' The two report kinds a caller can store in Joken.Tyohyo.
    ''' </summary>
    Public Enum TyohyoSyu
        TanaMaeList = 0
        TanaList = 1
    End Enum

    ''' <summary>
    ''' Search condition that the query functions read through m_Joken. HinKbn1-5, KousyuCd,
    ''' KeijouCd, HinCdFr and HinCdTo become filters only when non-blank, while SoukoCd and TanaYmd
    ''' are always written into the WHERE clauses.
    ''' </summary>
    Public Structure Joken
        Dim Tyohyo As MDL_LZ31_001.TyohyoSyu
        Dim TanaYmd As String
        Dim SoukoCd As String
        Dim SoukoRm As String
        Dim HinCdFr As String
        Dim HinCdTo As String
        Dim LotFl As FKDef.genmLotFl
        Dim KousyuCd As String
        Dim KeijouCd As String
        Dim HinKbn1 As String
        Dim HinKbn2 As String
        Dim HinKbn3 As String
        Dim HinKbn4 As String
        Dim HinKbn5 As String

        ''' <summary>
        ''' Read only by the GetTanaAto functions, where they drop rows whose '713' totals (SAI_SUR,
        ''' SAI_JUR) are zero or absent.
        ''' </summary>
        Dim Jogai_Sur0 As Boolean
        Dim Jogai_Jur0 As Boolean

        ''' <summary>
        ''' Puts every field into its blank state: normal report kind, empty strings, LotFl Normal
        ''' and both exclusion flags off, so that SubMakeJokenSql adds no item filter.
        ''' </summary>
        Public Sub Initialize()
            Me.Tyohyo = TyohyoSyu.TanaMaeList
            Me.TanaYmd = ""
            Me.SoukoCd = ""
            Me.SoukoRm = ""
            Me.HinCdFr = ""
            Me.HinCdTo = ""
            Me.LotFl = FKDef.genmLotFl.Normal
            Me.KousyuCd = ""
            Me.KeijouCd = ""
            Me.HinKbn1 = ""
            Me.HinKbn2 = ""
            Me.HinKbn3 = ""
            Me.HinKbn4 = ""
            Me.HinKbn5 = ""
            Me.Jogai_Sur0 = False
            Me.Jogai_Jur0 = False
        End Sub
    End Structure

    ''' <summary>
    ''' Shared WHERE fragment, rebuilt by SubMakeJokenSql on every query call. Each line it holds
    ''' ends in " AND", so it is only valid when more predicates follow it.
    ''' </summary>
    Public m_JokenSql As New StringBuilder

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a '...' SQL literal, for example AB'C
    ''' becomes AB''C. Nothing is returned unchanged.
    ''' </summary>
    Private Function SqlEsc(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Totals SUR and JUR per HIN_CD and SUNPOU_1-4 for non-lot items (M52.LOT_FL = 0) that need
    ''' stock (ZAIKO_YOUHI = 1), in the chosen warehouse, from gunyZAIKO_KAISI_YMD to TanaYmd. Rows
    ''' with DENKU_CD '713' on TanaYmd are left out. Results are filled into PO_ds.
    ''' </summary>
    Public Function GetTanaMae_LotFl_Normal(ByRef PO_ds As DataSet,
                                            ByRef PO_ErrMsg As String) As Integer
        Dim SqlStr As New StringBuilder
        Dim I_Ret As Integer = -255

        Try
            PO_ErrMsg = ""
            ' The filter fragment must be rebuilt from the current m_Joken before it is spliced in
            ' below; otherwise an earlier call's conditions would be reused.
            If SubMakeJokenSql(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            SqlStr.Length = 0
            SqlStr.AppendLine("SELECT  ")
            SqlStr.AppendLine("R31.HIN_CD, ")
            SqlStr.AppendLine("R31.SUNPOU_1, ")
            SqlStr.AppendLine("R31.SUNPOU_2, ")
            SqlStr.AppendLine("R31.SUNPOU_3, ")
            SqlStr.AppendLine("R31.SUNPOU_4, ")
            SqlStr.AppendLine("SUM(R31.SUR) AS CYO_SUR, ")
            SqlStr.AppendLine("SUM(R31.JUR) AS CYO_JUR, ")
            SqlStr.AppendLine("ISNULL(M52.HIN_NM,'') AS HIN_NM, ")
            SqlStr.AppendLine("ISNULL(M52.HIN_NM2,'') AS HIN_NM2 ")
            SqlStr.AppendLine("FROM  R31_SOUKO_HIN AS R31 ")
            ' Because the WHERE tests M52 columns, R31 rows with no matching M52_HIN row fail
            ' those tests and drop out. ISNULL only covers null names on matched rows.
            SqlStr.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            SqlStr.AppendLine("M52.HIN_CD = R31.HIN_CD AND  ")
            SqlStr.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "' ")
            SqlStr.AppendLine("WHERE  ")
            ' The fragment goes directly after WHERE. Its trailing AND is closed by the fixed
            ' predicates that follow, and when no filters are set nothing is added.
            If m_JokenSql.ToString <> "" Then
                SqlStr.AppendLine(m_JokenSql.ToString)
            End If
            ' LOT_FL 0 selects normal items here; the lot variants use 1, which splits the two
            ' lists.
            SqlStr.AppendLine("M52.LOT_FL =" & CStr(0) & " AND ")
            SqlStr.AppendLine("M52.ZAIKO_YOUHI =" & CStr(1) & " AND ") '商品マスタの在庫要否
            SqlStr.AppendLine("R31.SOUKO_CD ='" & SqlEsc(m_Joken.SoukoCd) & "' AND ") ' 指定倉庫
            ' Only '713' rows dated exactly on TanaYmd are excluded; '713' rows on earlier dates
            ' stay in the totals.
            SqlStr.AppendLine("Not(R31.INOUT_YMD = '" & SqlEsc(m_Joken.TanaYmd) & "' AND R31.DENKU_CD ='713') AND ") ' 棚卸日以降
            ' Both bounds are inclusive, so movements on the start date and on TanaYmd itself are
            ' counted.
            SqlStr.AppendLine("R31.INOUT_YMD >='" & gunyZAIKO_KAISI_YMD & "' AND R31.INOUT_YMD <='" & SqlEsc(m_Joken.TanaYmd) & "' AND  ") ' 棚卸日時点
            SqlStr.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            SqlStr.AppendLine("GROUP BY  ")
            SqlStr.AppendLine("R31.HIN_CD, ")
            SqlStr.AppendLine("R31.SUNPOU_1, ")
            SqlStr.AppendLine("R31.SUNPOU_2, ")
            SqlStr.AppendLine("R31.SUNPOU_3, ")
            SqlStr.AppendLine("R31.SUNPOU_4, ")
            SqlStr.AppendLine("M52.HIN_NM, ")
            SqlStr.AppendLine("M52.HIN_NM2 ")
            SqlStr.AppendLine("ORDER BY  ")
            SqlStr.AppendLine("R31.HIN_CD, ")
            SqlStr.AppendLine("R31.SUNPOU_1, ")
            SqlStr.AppendLine("R31.SUNPOU_2, ")
            SqlStr.AppendLine("R31.SUNPOU_3, ")
            SqlStr.AppendLine("R31.SUNPOU_4 ")

            ' A negative result from ExecuteAdapter is the only failure checked here. The message
            ' is set and control leaves the Try with I_Ret still -255.
            If gcnnMain.ExecuteAdapter(SqlStr.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "棚卸データの読み込みに失敗しました(通常商品)"
                Exit Try
            End If
            I_Ret = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the declaring type
            ' and method after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod.ReflectedType.ToString & vbCrLf &
                sf.GetMethod.Name

        End Try

        ' 0 on success; -255 on a query failure or an exception, with PO_ErrMsg describing it.
        Return I_Ret
    End Function

    ''' <summary>
    ''' Same selection as GetTanaMae_LotFl_Normal but for lot items (LOT_FL = 1), grouped
    ''' additionally by LOT_NO and LOT_RENBAN so each lot gets its own total line.
    ''' </summary>
    Public Function GetTanaMae_LotFl_Lot(ByRef PO_ds As DataSet,
                                            ByRef PO_ErrMsg As String) As Integer
        Dim SqlStr As New StringBuilder
        Dim I_Ret As Integer = -255

        Try
            PO_ErrMsg = ""
            If SubMakeJokenSql(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            SqlStr.Length = 0
            SqlStr.AppendLine("SELECT  ")
            SqlStr.AppendLine("R31.HIN_CD, ")
            SqlStr.AppendLine("R31.SUNPOU_1, ")
            SqlStr.AppendLine("R31.SUNPOU_2, ")
            SqlStr.AppendLine("R31.SUNPOU_3, ")
            SqlStr.AppendLine("R31.SUNPOU_4, ")
            SqlStr.AppendLine("R31.LOT_NO, ")
            SqlStr.AppendLine("R31.LOT_RENBAN, ")
            SqlStr.AppendLine("SUM(R31.SUR) AS CYO_SUR, ")
            SqlStr.AppendLine("SUM(R31.JUR) AS CYO_JUR, ")
            SqlStr.AppendLine("ISNULL(M52.HIN_NM,'') AS HIN_NM, ")
            SqlStr.AppendLine("ISNULL(M52.HIN_NM2,'') AS HIN_NM2 ")
            SqlStr.AppendLine("FROM  R31_SOUKO_HIN AS R31 ")
            SqlStr.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            SqlStr.AppendLine("M52.HIN_CD = R31.HIN_CD AND  ")
            SqlStr.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "' ")
            SqlStr.AppendLine("WHERE  ")
            If m_JokenSql.ToString <> "" Then
                SqlStr.AppendLine(m_JokenSql.ToString)
            End If
            SqlStr.AppendLine("M52.LOT_FL =" & CStr(1) & " AND ")
            SqlStr.AppendLine("M52.ZAIKO_YOUHI =" & CStr(1) & " AND ") '商品マスタの在庫要否
            SqlStr.AppendLine("R31.SOUKO_CD ='" & SqlEsc(m_Joken.SoukoCd) & "' AND ") ' 指定倉庫
            SqlStr.AppendLine("Not(R31.INOUT_YMD = '" & SqlEsc(m_Joken.TanaYmd) & "' AND R31.DENKU_CD ='713') AND ") ' 棚卸日以降
            SqlStr.AppendLine("R31.INOUT_YMD >='" & gunyZAIKO_KAISI_YMD & "' AND R31.INOUT_YMD <='" & SqlEsc(m_Joken.TanaYmd) & "' AND  ") ' 棚卸日時点
            SqlStr.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            SqlStr.AppendLine("GROUP BY  ")
            SqlStr.AppendLine("R31.HIN_CD, ")
            SqlStr.AppendLine("R31.SUNPOU_1, ")
            SqlStr.AppendLine("R31.SUNPOU_2, ")
            SqlStr.AppendLine("R31.SUNPOU_3, ")
            SqlStr.AppendLine("R31.SUNPOU_4, ")
            SqlStr.AppendLine("R31.LOT_NO, ")
            SqlStr.AppendLine("R31.LOT_RENBAN, ")
            SqlStr.AppendLine("M52.HIN_NM, ")
            SqlStr.AppendLine("M52.HIN_NM2 ")
            ' Lot number and lot sequence sort before the sizes, so all sizes of one lot are
            ' listed together under each item.
            SqlStr.AppendLine("ORDER BY  ")
            SqlStr.AppendLine("R31.HIN_CD, ")
            SqlStr.AppendLine("R31.LOT_NO, ")
            SqlStr.AppendLine("R31.LOT_RENBAN, ")
            SqlStr.AppendLine("R31.SUNPOU_1, ")
            SqlStr.AppendLine("R31.SUNPOU_2, ")
            SqlStr.AppendLine("R31.SUNPOU_3, ")
            SqlStr.AppendLine("R31.SUNPOU_4 ")

            If gcnnMain.ExecuteAdapter(SqlStr.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "棚卸データの読み込みに失敗しました(LOT商品)"
                Exit Try
            End If
            I_Ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod.ReflectedType.ToString & vbCrLf &
                sf.GetMethod.Name

        End Try

        Return I_Ret
    End Function

    ''' <summary>
    ''' Gives, per non-lot item and size, the full total up to TanaYmd (JIT), the total of that
    ''' day's '713' rows (SAI) and their difference (CYO). BIKOU is always empty for these items.
    ''' </summary>
    Public Function GetTanaAto_LotFl_Normal(ByRef PO_ds As DataSet,
                                           ByRef PO_ErrMsg As String) As Integer
        Dim SqlStr As New StringBuilder
        Dim I_Ret As Integer = -255

        Try
            PO_ErrMsg = ""
            If SubMakeJokenSql(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            SqlStr.Length = 0
            ' For example, JIT_SUR 120 with SAI_SUR 20 gives CYO_SUR 100. With no '713' row, SAI
            ' is 0 and CYO equals JIT.
            SqlStr.AppendLine("SELECT ")
            SqlStr.AppendLine("JIT.KAISYA_CD, ")
            SqlStr.AppendLine("JIT.HIN_CD, ")
            SqlStr.AppendLine("JIT.HIN_NM, ")
            SqlStr.AppendLine("JIT.HIN_NM2, ")
            SqlStr.AppendLine("JIT.SUNPOU_1, ")
            SqlStr.AppendLine("JIT.SUNPOU_2, ")
            SqlStr.AppendLine("JIT.SUNPOU_3, ")
            SqlStr.AppendLine("JIT.SUNPOU_4, ")
            SqlStr.AppendLine("JIT.JIT_SUR, ")
            SqlStr.AppendLine("JIT.JIT_JUR, ")
            SqlStr.AppendLine("ISNULL(SAI.SAI_SUR,0) AS SAI_SUR, ")
            SqlStr.AppendLine("ISNULL(SAI.SAI_JUR,0) AS SAI_JUR, ")
            SqlStr.AppendLine("JIT.JIT_SUR + (ISNULL(SAI.SAI_SUR,0)*-1) AS CYO_SUR, ")
            SqlStr.AppendLine("JIT.JIT_JUR +  (ISNULL(SAI.SAI_JUR,0)*-1) AS CYO_JUR, ")
            SqlStr.AppendLine("ISNULL(SAI.BIKOU,'') AS BIKOU ")
            ' JIT uses the same filters as the GetTanaMae query except the '713' exclusion, so it
            ' includes that day's '713' rows, which SAI then takes back out.
            SqlStr.AppendLine("FROM( ")
            SqlStr.AppendLine("SELECT   ")
            SqlStr.AppendLine("R31.KAISYA_CD, ")
            SqlStr.AppendLine("R31.HIN_CD,  ")
            SqlStr.AppendLine("R31.SUNPOU_1,  ")
            SqlStr.AppendLine("R31.SUNPOU_2,  ")
            SqlStr.AppendLine("R31.SUNPOU_3,  ")
            SqlStr.AppendLine("R31.SUNPOU_4,  ")
            SqlStr.AppendLine("SUM(R31.SUR) AS JIT_SUR,  ")
            SqlStr.AppendLine("SUM(R31.JUR) AS JIT_JUR,  ")
            SqlStr.AppendLine("ISNULL(M52.HIN_NM,'') AS HIN_NM,  ")
            SqlStr.AppendLine("ISNULL(M52.HIN_NM2,'') AS HIN_NM2  ")
            SqlStr.AppendLine("FROM  R31_SOUKO_HIN AS R31  ")
            SqlStr.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
            SqlStr.AppendLine("M52.HIN_CD = R31.HIN_CD AND   ")
            SqlStr.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "'  ")
            SqlStr.AppendLine("WHERE   ")
            If m_JokenSql.ToString <> "" Then
                SqlStr.AppendLine(m_JokenSql.ToString)
            End If
            SqlStr.AppendLine("M52.LOT_FL =" & CStr(0) & " AND  ")
            SqlStr.AppendLine("M52.ZAIKO_YOUHI =" & CStr(1) & " AND ") '商品マスタの在庫要否
            SqlStr.AppendLine("R31.SOUKO_CD ='" & SqlEsc(m_Joken.SoukoCd) & "' AND  ") ' 指定倉庫

            SqlStr.AppendLine("R31.INOUT_YMD >='" & gunyZAIKO_KAISI_YMD & "' AND R31.INOUT_YMD <='" & SqlEsc(m_Joken.TanaYmd) & "' AND   ") ' 棚卸日時点
            SqlStr.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "'  ")
            SqlStr.AppendLine("GROUP BY   ")
            SqlStr.AppendLine("R31.KAISYA_CD,  ")
            SqlStr.AppendLine("R31.HIN_CD,  ")
            SqlStr.AppendLine("R31.SUNPOU_1,  ")
            SqlStr.AppendLine("R31.SUNPOU_2,  ")
            SqlStr.AppendLine("R31.SUNPOU_3,  ")
            SqlStr.AppendLine("R31.SUNPOU_4,  ")
            SqlStr.AppendLine("M52.HIN_NM,  ")
            SqlStr.AppendLine("M52.HIN_NM2  ")
            SqlStr.AppendLine(") AS JIT ")
            ' SAI gets neither the item filters nor the M52 conditions. Because it is LEFT-joined
            ' to JIT, any SAI key without a JIT row is simply dropped.
            SqlStr.AppendLine("LEFT JOIN( ")
            SqlStr.AppendLine("SELECT  ")
            SqlStr.AppendLine("R31.KAISYA_CD,  ")
            SqlStr.AppendLine("R31.HIN_CD,  ")
            SqlStr.AppendLine("R31.SUNPOU_1,  ")
            SqlStr.AppendLine("R31.SUNPOU_2,  ")
            SqlStr.AppendLine("R31.SUNPOU_3,  ")
            SqlStr.AppendLine("R31.SUNPOU_4,  ")
            SqlStr.AppendLine("'' AS BIKOU,  ")
            SqlStr.AppendLine("SUM(R31.SUR) AS SAI_SUR,  ")
            SqlStr.AppendLine("SUM(R31.JUR) AS SAI_JUR ")
            SqlStr.AppendLine("FROM R31_SOUKO_HIN AS R31 ")
            SqlStr.AppendLine("WHERE  ")
            SqlStr.AppendLine("R31.INOUT_YMD = '" & SqlEsc(m_Joken.TanaYmd) & "' AND  ")
            SqlStr.AppendLine("R31.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND  ")
            SqlStr.AppendLine("R31.DENKU_CD = '713' AND  ")
            SqlStr.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            SqlStr.AppendLine("GROUP BY  ")
            SqlStr.AppendLine("R31.KAISYA_CD,  ")
            SqlStr.AppendLine("R31.HIN_CD,  ")
            SqlStr.AppendLine("R31.SUNPOU_1,  ")
            SqlStr.AppendLine("R31.SUNPOU_2,  ")
            SqlStr.AppendLine("R31.SUNPOU_3,  ")
            SqlStr.AppendLine("R31.SUNPOU_4 ")
            SqlStr.AppendLine(") AS SAI ON  ")
            SqlStr.AppendLine("SAI.HIN_CD = JIT.HIN_CD AND ")
            SqlStr.AppendLine("SAI.SUNPOU_1 = JIT.SUNPOU_1 AND ")
            SqlStr.AppendLine("SAI.SUNPOU_2 = JIT.SUNPOU_2 AND ")
            SqlStr.AppendLine("SAI.SUNPOU_3 = JIT.SUNPOU_3 AND ")
            SqlStr.AppendLine("SAI.SUNPOU_4 = JIT.SUNPOU_4 AND ")
            ' The company test sits in the ON clause, so a mismatch leaves SAI columns null rather
            ' than removing the JIT row.
            SqlStr.AppendLine("SAI.KAISYA_CD='" & gstrKaiCd & "' ")
            SqlStr.AppendLine("WHERE ")
            ' In WHERE, SAI_SUR refers to the raw joined column, not the ISNULL alias. An item
            ' with no '713' row therefore has NULL there and is also removed when this flag is
            ' set.
            If m_Joken.Jogai_Sur0 = True Then
                SqlStr.AppendLine("SAI_SUR <> 0 AND ")
            End If
            If m_Joken.Jogai_Jur0 = True Then
                SqlStr.AppendLine("SAI_JUR <> 0 AND ")
            End If
            ' This predicate is always appended, so the optional "<> 0 AND" lines above always
            ' have a right-hand side.
            SqlStr.AppendLine("JIT.KAISYA_CD = '" & gstrKaiCd & "' ")
            SqlStr.AppendLine("ORDER BY ")
            SqlStr.AppendLine("HIN_CD, SUNPOU_1, SUNPOU_2, SUNPOU_3, SUNPOU_4 ")

            If gcnnMain.ExecuteAdapter(SqlStr.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "棚卸データの読み込みに失敗しました(通常商品)"
                Exit Try
            End If
            I_Ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod.ReflectedType.ToString & vbCrLf &
                sf.GetMethod.Name

        End Try

        Return I_Ret
    End Function

    ''' <summary>
    ''' Lot-item form of GetTanaAto_LotFl_Normal. JIT and SAI are keyed also by LOT_NO and
    ''' LOT_RENBAN, and BIKOU comes from the lot table R33_LOT.
    ''' </summary>
    Public Function GetTanaAto_LotFl_Lot(ByRef PO_ds As DataSet,
                                         ByRef PO_ErrMsg As String) As Integer
        Dim SqlStr As New StringBuilder
        Dim I_Ret As Integer = -255

        Try
            PO_ErrMsg = ""
            If SubMakeJokenSql(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            SqlStr.Length = 0
            SqlStr.AppendLine("SELECT ")
            SqlStr.AppendLine("JIT.KAISYA_CD, ")
            SqlStr.AppendLine("JIT.HIN_CD, ")
            SqlStr.AppendLine("JIT.HIN_NM, ")
            SqlStr.AppendLine("JIT.HIN_NM2, ")
            SqlStr.AppendLine("JIT.SUNPOU_1, ")
            SqlStr.AppendLine("JIT.SUNPOU_2, ")
            SqlStr.AppendLine("JIT.SUNPOU_3, ")
            SqlStr.AppendLine("JIT.SUNPOU_4, ")
            SqlStr.AppendLine("JIT.LOT_NO, ")
            SqlStr.AppendLine("JIT.LOT_RENBAN, ")
            SqlStr.AppendLine("JIT.JIT_SUR, ")
            SqlStr.AppendLine("JIT.JIT_JUR, ")
            SqlStr.AppendLine("ISNULL(SAI.SAI_SUR,0) AS SAI_SUR, ")
            SqlStr.AppendLine("ISNULL(SAI.SAI_JUR,0) AS SAI_JUR, ")
            SqlStr.AppendLine("JIT.JIT_SUR + (ISNULL(SAI.SAI_SUR,0)*-1) AS CYO_SUR, ")
            SqlStr.AppendLine("JIT.JIT_JUR +  (ISNULL(SAI.SAI_JUR,0)*-1) AS CYO_JUR, ")
            SqlStr.AppendLine("ISNULL(SAI.BIKOU,'') AS BIKOU ")
            SqlStr.AppendLine("FROM( ")
            SqlStr.AppendLine("SELECT   ")
            SqlStr.AppendLine("R31.KAISYA_CD, ")
            SqlStr.AppendLine("R31.HIN_CD,  ")
            SqlStr.AppendLine("R31.SUNPOU_1,  ")
            SqlStr.AppendLine("R31.SUNPOU_2,  ")
            SqlStr.AppendLine("R31.SUNPOU_3,  ")
            SqlStr.AppendLine("R31.SUNPOU_4,  ")
            SqlStr.AppendLine("R31.LOT_NO, ")
            SqlStr.AppendLine("R31.LOT_RENBAN, ")
            SqlStr.AppendLine("SUM(R31.SUR) AS JIT_SUR,  ")
            SqlStr.AppendLine("SUM(R31.JUR) AS JIT_JUR,  ")
            SqlStr.AppendLine("ISNULL(M52.HIN_NM,'') AS HIN_NM,  ")
            SqlStr.AppendLine("ISNULL(M52.HIN_NM2,'') AS HIN_NM2  ")
            SqlStr.AppendLine("FROM  R31_SOUKO_HIN AS R31  ")
            SqlStr.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
            SqlStr.AppendLine("M52.HIN_CD = R31.HIN_CD AND   ")
            SqlStr.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "'  ")
            SqlStr.AppendLine("WHERE   ")
            If m_JokenSql.ToString <> "" Then
                SqlStr.AppendLine(m_JokenSql.ToString)
            End If
            SqlStr.AppendLine("M52.LOT_FL =" & CStr(1) & " AND  ")
            SqlStr.AppendLine("M52.ZAIKO_YOUHI =" & CStr(1) & " AND ") '商品マスタの在庫要否
            SqlStr.AppendLine("R31.SOUKO_CD ='" & SqlEsc(m_Joken.SoukoCd) & "' AND  ") ' 指定倉庫

            SqlStr.AppendLine("R31.INOUT_YMD >='" & gunyZAIKO_KAISI_YMD & "' AND R31.INOUT_YMD <='" & SqlEsc(m_Joken.TanaYmd) & "' AND   ") ' 棚卸日時点
            SqlStr.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "'  ")
            SqlStr.AppendLine("GROUP BY   ")
            SqlStr.AppendLine("R31.KAISYA_CD,  ")
            SqlStr.AppendLine("R31.HIN_CD,  ")
            SqlStr.AppendLine("R31.SUNPOU_1,  ")
            SqlStr.AppendLine("R31.SUNPOU_2,  ")
            SqlStr.AppendLine("R31.SUNPOU_3,  ")
            SqlStr.AppendLine("R31.SUNPOU_4,  ")
            SqlStr.AppendLine("R31.LOT_NO, ")
            SqlStr.AppendLine("R31.LOT_RENBAN, ")
            SqlStr.AppendLine("M52.HIN_NM,  ")
            SqlStr.AppendLine("M52.HIN_NM2  ")
            SqlStr.AppendLine(") AS JIT ")
            SqlStr.AppendLine("LEFT JOIN( ")
            SqlStr.AppendLine("SELECT  ")
            SqlStr.AppendLine("R31.KAISYA_CD,  ")
            SqlStr.AppendLine("R31.HIN_CD,  ")
            SqlStr.AppendLine("R31.SUNPOU_1,  ")
            SqlStr.AppendLine("R31.SUNPOU_2,  ")
            SqlStr.AppendLine("R31.SUNPOU_3,  ")
            SqlStr.AppendLine("R31.SUNPOU_4,  ")
            SqlStr.AppendLine("R31.LOT_NO, ")
            SqlStr.AppendLine("R31.LOT_RENBAN, ")
            ' BIKOU is part of the SAI grouping; a lot with no R33 row for this company gives an
            ' empty BIKOU.
            SqlStr.AppendLine("ISNULL(R33.BIKOU,'') AS BIKOU,  ")
            SqlStr.AppendLine("SUM(R31.SUR) AS SAI_SUR,  ")
            SqlStr.AppendLine("SUM(R31.JUR) AS SAI_JUR ")
            SqlStr.AppendLine("FROM R31_SOUKO_HIN AS R31 ")
            SqlStr.AppendLine("LEFT JOIN ( ")
            SqlStr.AppendLine("SELECT  ")
            SqlStr.AppendLine("LOT_RENBAN, ")
            SqlStr.AppendLine("BIKOU, ")
            SqlStr.AppendLine("LOT_SUR_GENTANKA, ")
            SqlStr.AppendLine("LOT_JUR_GENTANKA ")
            SqlStr.AppendLine("FROM R33_LOT ")
            SqlStr.AppendLine("WHERE  ")
            SqlStr.AppendLine("KAISYA_CD ='" & gstrKaiCd & "' ")
            ' R33 rows are matched on LOT_RENBAN alone, restricted to the current company inside
            ' the subquery.
            SqlStr.AppendLine(") AS R33 ON R33.LOT_RENBAN = R31.LOT_RENBAN ")
            SqlStr.AppendLine("WHERE  ")
            SqlStr.AppendLine("R31.INOUT_YMD = '" & SqlEsc(m_Joken.TanaYmd) & "' AND  ")
            SqlStr.AppendLine("R31.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND  ")
            SqlStr.AppendLine("R31.DENKU_CD = '713' AND  ")
            SqlStr.AppendLine("R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            SqlStr.AppendLine("GROUP BY  ")
            SqlStr.AppendLine("R31.KAISYA_CD,  ")
            SqlStr.AppendLine("R31.HIN_CD,  ")
            SqlStr.AppendLine("R31.SUNPOU_1,  ")
            SqlStr.AppendLine("R31.SUNPOU_2,  ")
            SqlStr.AppendLine("R31.SUNPOU_3,  ")
            SqlStr.AppendLine("R31.SUNPOU_4, ")
            SqlStr.AppendLine("R31.LOT_NO, ")
            SqlStr.AppendLine("R31.LOT_RENBAN, ")
            SqlStr.AppendLine("R33.BIKOU ")
            SqlStr.AppendLine(") AS SAI ON  ")
            SqlStr.AppendLine("SAI.HIN_CD = JIT.HIN_CD AND ")
            SqlStr.AppendLine("SAI.SUNPOU_1 = JIT.SUNPOU_1 AND ")
            SqlStr.AppendLine("SAI.SUNPOU_2 = JIT.SUNPOU_2 AND ")
            SqlStr.AppendLine("SAI.SUNPOU_3 = JIT.SUNPOU_3 AND ")
            SqlStr.AppendLine("SAI.SUNPOU_4 = JIT.SUNPOU_4 AND ")
            ' Lot keys must match as well as item and size, so a '713' total is subtracted only
            ' from its own lot.
            SqlStr.AppendLine("SAI.LOT_NO = JIT.LOT_NO AND ")
            SqlStr.AppendLine("SAI.LOT_RENBAN = JIT.LOT_RENBAN AND ")
            SqlStr.AppendLine("SAI.KAISYA_CD='" & gstrKaiCd & "' ")
            SqlStr.AppendLine("WHERE ")
            If m_Joken.Jogai_Sur0 = True Then
                SqlStr.AppendLine("SAI_SUR <> 0 AND ")
            End If
            If m_Joken.Jogai_Jur0 = True Then
                SqlStr.AppendLine("SAI_JUR <> 0 AND ")
            End If
            SqlStr.AppendLine("JIT.KAISYA_CD = '" & gstrKaiCd & "' ")
            SqlStr.AppendLine("ORDER BY ")
            ' Unqualified names here resolve to the JIT columns in the select list.
            SqlStr.AppendLine("HIN_CD, LOT_NO, LOT_RENBAN, SUNPOU_1, SUNPOU_2, SUNPOU_3, SUNPOU_4 ")

            If gcnnMain.ExecuteAdapter(SqlStr.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "棚卸データの読み込みに失敗しました(LOT商品)"
                Exit Try
            End If
            I_Ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod.ReflectedType.ToString & vbCrLf &
                sf.GetMethod.Name

        End Try

        Return I_Ret
    End Function

    ''' <summary>
    ''' Rebuilds m_JokenSql from m_Joken with one "column = value AND" line per non-blank filter,
    ''' values passed through SqlEsc. VB string comparison treats Nothing as equal to "", so unset
    ''' fields add nothing.
    ''' </summary>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        Dim I_Rtn As Integer = -255
        Dim SqlStr As New StringBuilder
        Dim ds As New DataSet

        ' Clears the previous call's fragment so conditions never accumulate across queries.
        m_JokenSql.Length = 0

        With m_Joken
            If .HinKbn1 <> "" Then
                m_JokenSql.AppendLine(" M52.HIN_KBN1 = '" & SqlEsc(.HinKbn1) & "' AND")
            End If

            If .HinKbn2 <> "" Then
                m_JokenSql.AppendLine(" M52.HIN_KBN2 = '" & SqlEsc(.HinKbn2) & "' AND")
            End If

            If .HinKbn3 <> "" Then
                m_JokenSql.AppendLine(" M52.HIN_KBN3 = '" & SqlEsc(.HinKbn3) & "' AND")
            End If

            If .HinKbn4 <> "" Then
                m_JokenSql.AppendLine(" M52.HIN_KBN4 = '" & SqlEsc(.HinKbn4) & "' AND")
            End If

            If .HinKbn5 <> "" Then
                m_JokenSql.AppendLine(" M52.HIN_KBN5 = '" & SqlEsc(.HinKbn5) & "' AND")
            End If

            If .KousyuCd <> "" Then
                m_JokenSql.AppendLine(" M52.KOUSYU_CD = '" & SqlEsc(.KousyuCd) & "' AND")
            End If

            If .KeijouCd <> "" Then
                m_JokenSql.AppendLine(" M52.KEIJOU_CD = '" & SqlEsc(.KeijouCd) & "' AND")
            End If

            ' The item-code bounds are independent and inclusive. For example, HinCdFr "A100" with
            ' HinCdTo blank gives only HIN_CD >= 'A100'.
            If .HinCdFr <> "" Then
                m_JokenSql.AppendLine(" M52.HIN_CD >= '" & SqlEsc(.HinCdFr) & "' AND")
            End If
            If .HinCdTo <> "" Then
                m_JokenSql.AppendLine(" M52.HIN_CD <= '" & SqlEsc(.HinCdTo) & "' AND")
            End If

        End With

        ' Returns 0 once the fragment is built; PO_ErrMsg is not touched here.
        I_Rtn = 0
        Return I_Rtn

    End Function

    ''' <summary>
    ''' Runs a query for '713' rows of the chosen warehouse on TanaYmd and turns the outcome into a
    ''' status code. The rows are not passed back: Ds_Tana is local and disposed in Finally.
    ''' </summary>
    Public Function GetTanaData(ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As New StringBuilder
        Dim comRtn As Com01Def.Com01Err

        Dim I_Ret As Integer = -255        'Return用
        Dim Ds_Tana As New DataSet         '棚卸データ

        Try

            PO_ErrMsg = ""

            SqlStr.Length = 0
            SqlStr.AppendLine("SELECT * FROM R31_SOUKO_HIN  ")
            SqlStr.AppendLine("WHERE  ")
            SqlStr.AppendLine("INOUT_YMD = '" & SqlEsc(m_Joken.TanaYmd) & "' AND  ")
            SqlStr.AppendLine("DENKU_CD ='713' AND  ")
            SqlStr.AppendLine("SOUKO_CD ='" & SqlEsc(m_Joken.SoukoCd) & "' AND  ")
            SqlStr.AppendLine("KAISYA_CD ='" & gstrKaiCd & "'  ")

            ' The raw ExecuteAdapter result is kept, because a non-zero, non-negative value needs
            ' its own branch below.
            comRtn = gcnnMain.ExecuteAdapter(SqlStr.ToString, Ds_Tana, "")
            If comRtn < 0 Then
                PO_ErrMsg = "棚卸データの読み込みに失敗しました(通常商品)"
                Exit Try
            ElseIf comRtn <> 0 Then
                ' Com01Err.Inv maps to 15 with no message. Any other non-zero, non-negative result
                ' keeps -255 and sets a message.
                If comRtn = Com01Def.Com01Err.Inv Then
                    I_Ret = 15
                    Exit Try
                Else
                    PO_ErrMsg = "棚卸ﾃﾞｰﾀの取得に失敗しました"
                    Exit Try
                End If
            End If

            I_Ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

            ' Exit Try inside Catch jumps past End Try, but the Finally block still runs first.
            Exit Try

        Finally
            ' Disposal errors are swallowed so that cleanup cannot replace the status already held
            ' in I_Ret.
            Try
                If Ds_Tana IsNot Nothing Then
                    Ds_Tana.Dispose()
                    Ds_Tana = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        ' 0 when the query succeeds, 15 for Com01Err.Inv, otherwise -255 with PO_ErrMsg set.
        Return I_Ret

    End Function

End Module
