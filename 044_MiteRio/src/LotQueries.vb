' Builds and runs three SQL Server queries for a lot ledger against the stock table R31_SOUKO_HIN.
' Each query is scoped to the company code gstrKaiCd and runs through gcnnMain.ExecuteAdapter.
' SeekLotRenban lists the stock rows for a lot number as LotInfo records. GetLotHdInfo loads
' header details for one lot serial number. GetData loads every row for the serial and optional
' warehouse held in the shared m_Joken, so m_Joken has to be filled before GetData is called. On
' failure each function returns -255 with PO_ErrMsg set, and on success it returns 0.
Option Explicit On

Imports System.Text

Module LotQueries
    Public m_JokenSql As New System.Text.StringBuilder

    ''' <summary>
    ''' Fills the caller's PO_ds with every R31 row for m_Joken.LotRenban, optionally narrowed to
    ''' m_Joken.SoukoCd, together with warehouse, slip-kind, supplier, processor and customer names.
    ''' DataSet is a reference type, so the DataSet object the caller passed in receives the table
    ''' even though it is passed ByVal.
    ''' </summary>
    Public Function GetData(ByVal PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim SbSql As New StringBuilder
        Dim iRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            SbSql.Length = 0

            SbSql.AppendLine(" SELECT * " & _
                 " FROM  ")
            SbSql.AppendLine(" (  ")
            SbSql.AppendLine(" SELECT  ")
            ' SORT_KEY orders slips that share an INOUT_YMD by kind: '1' gives 10, '7' gives 12
            ' for DENKU_CD '711' and 30 otherwise, 'D' gives 13 for 'D14' and 20 otherwise, '5'
            ' gives 40, and any other code gives 99. So on one day a '7'/'711' row (12) lists
            ' before a 'D'/'D14' row (13), which lists before any other 'D' row (20).
            SbSql.AppendLine(" CASE R31.DEN_BNR_CD  ")
            SbSql.AppendLine(" 	WHEN '1' THEN 10 ")
            SbSql.AppendLine(" 	WHEN '7' THEN CASE R31.DENKU_CD WHEN '711' THEN 12 ELSE 30 END  ")
            SbSql.AppendLine(" 	WHEN 'D' THEN CASE R31.DENKU_CD WHEN 'D14' THEN 13 ELSE 20 END ")
            SbSql.AppendLine(" 	WHEN '5' THEN '40'  ")
            SbSql.AppendLine(" ELSE 99 END AS SORT_KEY, ")
            SbSql.AppendLine(" R31.DEN_BNR_CD, ")
            SbSql.AppendLine(" R31.INOUT_YMD, ")
            SbSql.AppendLine(" R31.DEN_NO, ")
            SbSql.AppendLine(" R31.MEI_SEQ, ")
            SbSql.AppendLine(" R31.SUNPOU_1, ")
            SbSql.AppendLine(" R31.SUNPOU_2, ")
            SbSql.AppendLine(" R31.SUNPOU_3, ")
            SbSql.AppendLine(" R31.SUNPOU_4, ")
            SbSql.AppendLine(" R31.DENKU_CD, ")
            SbSql.AppendLine(" R31.SOUKO_CD, ")
            SbSql.AppendLine(" R31.SUR, ")
            SbSql.AppendLine(" R31.JUR, ")
            SbSql.AppendLine(" R33.G_TANKA_KBN, ")
            SbSql.AppendLine(" R31.URI_TANKA, ")
            SbSql.AppendLine(" R31.URI_KIN, ")
            SbSql.AppendLine(" R33.BIKOU, ")
            ' ISNULL turns a master row that the LEFT JOIN did not find into an empty string, so
            ' these name columns never reach the caller as NULL.
            SbSql.AppendLine(" ISNULL(C06.DENKU_RM,'') AS DENKU_RM, ")
            SbSql.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            SbSql.AppendLine(" ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
            SbSql.AppendLine(" ISNULL(M42_M.SIRSK_RM,'') AS KAKOU_RM, ")
            SbSql.AppendLine(" ISNULL(M32.TOKSK_RM,'') AS TOKSK_RM, ")
            SbSql.AppendLine(" ISNULL(M50_NYU.SOUKO_RM,'') AS NYU_SOUKO_RM, ")
            SbSql.AppendLine(" ISNULL(M50_SYU.SOUKO_RM,'') AS SYU_SOUKO_RM  ")
            SbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
            SbSql.AppendLine(" LEFT JOIN R33_LOT AS R33 ON  ")
            SbSql.AppendLine(" R33.DEN_BNR_CD = R31.DEN_BNR_CD AND  ")
            SbSql.AppendLine(" R33.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" R33.MEI_SEQ = R31.MEI_SEQ AND  ")
            SbSql.AppendLine(" R33.LOT_RENBAN = R31.LOT_RENBAN AND  ")
            SbSql.AppendLine(" R33.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON  ")
            SbSql.AppendLine(" M50.SOUKO_CD = R31.SOUKO_CD AND  ")
            SbSql.AppendLine(" M50.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            SbSql.AppendLine(" C06.DENKU_CD = R31.DENKU_CD AND ")
            SbSql.AppendLine(" C06.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' Each slip header is joined only for rows of its own kind: D31 for '1', D65 for 'K',
            ' D11 for '5' and D41 for '7'. For every other row that header's columns stay NULL,
            ' and the names reached through it fall back to '' through ISNULL.
            SbSql.AppendLine(" LEFT JOIN D31_SIR_HD AS D31 ON ")
            SbSql.AppendLine(" R31.DEN_BNR_CD = '1' AND  ")
            SbSql.AppendLine(" D31.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" D31.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN D65_KAKOU_HD AS D65 ON ")
            SbSql.AppendLine(" R31.DEN_BNR_CD = 'K' AND  ")
            SbSql.AppendLine(" D65.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" D65.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN D11_URI_HD AS D11 ON ")
            SbSql.AppendLine(" R31.DEN_BNR_CD = '5' AND  ")
            SbSql.AppendLine(" D11.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" D11.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON  ")
            SbSql.AppendLine(" M42.SIRSK_CD = D31.SIRSK_CD AND  ")
            SbSql.AppendLine(" M42.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' M42_SIRSK is joined a second time as M42_M, so the name reached through D65 comes
            ' out as KAKOU_RM beside the one reached through D31 as SIRSK_RM.
            SbSql.AppendLine(" LEFT JOIN M42_SIRSK AS M42_M ON  ")
            SbSql.AppendLine(" M42_M.SIRSK_CD = D65.SIRSK_CD AND  ")
            SbSql.AppendLine(" M42_M.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON  ")
            SbSql.AppendLine(" M32.TOKSK_CD = D11.TOKSK_CD AND  ")
            SbSql.AppendLine(" M32.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN D41_NYUSYU_HD AS D41 ON  ")
            SbSql.AppendLine(" R31.DEN_BNR_CD = '7' AND    ")
            SbSql.AppendLine(" D41.DATA_NO = R31.DATA_NO AND    ")
            SbSql.AppendLine(" D41.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' M50_SOUKO is joined twice more, for D41's NYUSOUKO_CD and SYUSOUKO_CD, giving
            ' NYU_SOUKO_RM and SYU_SOUKO_RM alongside the row's own SOUKO_RM.
            SbSql.AppendLine(" LEFT JOIN M50_SOUKO AS M50_NYU ON  ")
            SbSql.AppendLine(" M50_NYU.SOUKO_CD = D41.NYUSOUKO_CD AND    ")
            SbSql.AppendLine(" M50_NYU.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M50_SOUKO AS M50_SYU ON  ")
            SbSql.AppendLine(" M50_SYU.SOUKO_CD = D41.SYUSOUKO_CD AND    ")
            SbSql.AppendLine(" M50_SYU.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" WHERE  ")
            ' An empty SoukoCd leaves out the warehouse condition, so every warehouse is listed. A
            ' non-empty code has its single quotes doubled so that it stays one string literal;
            ' for example A'1 becomes 'A''1'.
            If m_Joken.SoukoCd <> "" Then
                SbSql.AppendLine(" R31.SOUKO_CD = '" & Replace(m_Joken.SoukoCd, "'", "''") & "' AND ")
            End If
            ' LotRenban is an Integer and is appended as a bare number; with the Initialize
            ' default of 0, the query asks for serial 0.
            SbSql.AppendLine(" R31.LOT_RENBAN = " & m_Joken.LotRenban & " AND ")
            SbSql.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" ) AS S1 ")
            SbSql.AppendLine(" ORDER BY  ")
            ' Rows are ordered by date, then SORT_KEY, then slip number, then detail sequence, so
            ' same-day slips of one kind keep their slip and line order.
            SbSql.AppendLine(" S1.INOUT_YMD,S1.SORT_KEY,S1.DEN_NO,S1.MEI_SEQ ")
            ' Only a negative adapter result counts as a failure here; any other value leads to
            ' the 0 return.
            If gcnnMain.ExecuteAdapter(SbSql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "データの読み込みに失敗しました"
                Exit Try
            End If

            iRtn = 0 '正常終了

        Catch ex As Exception
            ' The message holds the exception text and a blank line, followed by the type and name
            ' of this method, taken from frame 0 of a new stack trace.
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) _
                            + New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) _
                            + New StackTrace().GetFrame(0).GetMethod.Name

        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' Replaces the contents of PO_LotInfoLst with the stock rows for one lot number, newest lot-in
    ''' date first. It returns 0 on success, including when nothing matches and the list stays
    ''' empty. On Com01Err.Inv it returns 15 with an empty list and no message, and on other
    ''' failures it returns -255 with PO_ErrMsg set.
    ''' </summary>
    Public Function SeekLotRenban(ByVal PI_LOT_No As String, ByRef PO_LotInfoLst As List(Of LotInfo), ByRef PO_ErrMsg As String) As Integer

        Dim SbSql As New StringBuilder

        Dim iRtn As Integer = -255
        ' LotInfo is a Structure, so each Add in the loop stores a copy. Reusing this one variable
        ' for every row therefore does not make list entries share data, and every field is
        ' overwritten on each row.
        Dim LotInfoRec As New LotInfo
        Dim ds As DataSet
        Dim rtnErr As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""
            ' The lot number is trimmed before matching, so leading or trailing spaces in the
            ' argument do not prevent a match.
            PI_LOT_No = Trim(PI_LOT_No)
            PO_LotInfoLst.Clear()
            SbSql.Length = 0

            SbSql.AppendLine(" SELECT ")
            SbSql.AppendLine(" R31.INOUT_YMD, ")
            SbSql.AppendLine(" R31.DEN_BNR_CD, ")
            ' These CASE expressions have no ELSE, so a row of any kind other than '1', '7', 'A',
            ' 'K' or 'D' yields NULL for both DEN_BNR_NM and DEN_NO. DEN_NO is taken from
            ' whichever header was joined for the row's kind.
            SbSql.AppendLine(" CASE R31.DEN_BNR_CD WHEN '1' THEN '仕入' ")
            SbSql.AppendLine(" 					WHEN '7' THEN '入出庫' ")
            SbSql.AppendLine(" 					WHEN 'A' THEN '生産' ")
            SbSql.AppendLine(" 					WHEN 'K' THEN '加工' ")
            SbSql.AppendLine(" 				    WHEN 'D' THEN '切断' ")
            SbSql.AppendLine(" END AS DEN_BNR_NM, ")
            SbSql.AppendLine(" CASE R31.DEN_BNR_CD WHEN '1' THEN D31.DEN_NO ")
            SbSql.AppendLine(" 				WHEN '7' THEN D41.DEN_NO ")
            SbSql.AppendLine(" 				WHEN 'A' THEN D61.DEN_NO ")
            SbSql.AppendLine(" 				WHEN 'K' THEN D65.DEN_NO ")
            SbSql.AppendLine(" 				WHEN 'D' THEN D63.DEN_NO ")
            SbSql.AppendLine(" END AS DEN_NO, ")
            SbSql.AppendLine(" R31.DATA_NO, ")
            SbSql.AppendLine(" R31.LOT_NO, ")
            SbSql.AppendLine(" R31.LOT_RENBAN, ")
            SbSql.AppendLine(" R31.HIN_CD, ")
            SbSql.AppendLine(" R31.SUNPOU_1, ")
            SbSql.AppendLine(" R31.SUNPOU_2, ")
            SbSql.AppendLine(" R31.SUNPOU_3, ")
            SbSql.AppendLine(" R31.SUNPOU_4, ")
            SbSql.AppendLine(" ISNULL(M52.HIN_RM,'') AS HIN_RM ")
            SbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
            SbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON  ")
            SbSql.AppendLine(" M52.HIN_CD = R31.HIN_CD AND  ")
            SbSql.AppendLine(" M52.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN R33_LOT AS R33 ON  ")
            SbSql.AppendLine(" R33.DEN_BNR_CD = R31.DEN_BNR_CD AND  ")
            SbSql.AppendLine(" R33.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" R33.MEI_SEQ = R31.MEI_SEQ AND  ")
            SbSql.AppendLine(" R33.LOT_RENBAN = R31.LOT_RENBAN AND  ")
            SbSql.AppendLine(" R33.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN D31_SIR_HD AS D31 ON ")
            SbSql.AppendLine(" R31.DEN_BNR_CD ='1' AND  ")
            SbSql.AppendLine(" D31.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" D31.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN D41_NYUSYU_HD AS D41 ON ")
            SbSql.AppendLine(" R31.DEN_BNR_CD ='7' AND  ")
            SbSql.AppendLine(" D41.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" D41.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN D65_KAKOU_HD AS D65 ON ")
            SbSql.AppendLine(" R31.DEN_BNR_CD ='K' AND  ")
            SbSql.AppendLine(" D65.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" D65.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN D61_PRD_HD AS D61 ON ")
            SbSql.AppendLine(" R31.DEN_BNR_CD ='A' AND  ")
            SbSql.AppendLine(" D61.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" D61.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' D63_CUT is reduced to distinct (KAISYA_CD, DATA_NO, DEN_NO) before the join. Several
            ' cut rows that share one data number and slip number then add a single match, instead
            ' of repeating the R31 row.
            SbSql.AppendLine(" LEFT JOIN ( ")
            SbSql.AppendLine(" SELECT DISTINCT  ")
            SbSql.AppendLine(" KAISYA_CD, DATA_NO ,DEN_NO  ")
            SbSql.AppendLine(" FROM  ")
            SbSql.AppendLine(" D63_CUT ")
            SbSql.AppendLine(" ) AS D63 ON ")
            SbSql.AppendLine(" R31.DEN_BNR_CD ='D' AND ")
            SbSql.AppendLine(" D63.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" D63.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" WHERE  ")
            SbSql.AppendLine(" R31.LOT_NO ='" & Replace(PI_LOT_No, "'", "''") & "' AND  ")
            ' LOT_IN_YMD from the left-joined R33 is NULL when no lot row exists, and NULL <> ''
            ' is not true. So rows with no lot row are dropped as well as rows with an empty date.
            SbSql.AppendLine(" R33.LOT_IN_YMD <>'' AND  ")
            SbSql.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" ORDER BY ")
            ' R31 and R33 both hold LOT_IN_YMD, so the bare name is ambiguous (error 209); the lot row's
            ' date, the one the WHERE tests, orders the list.
            SbSql.AppendLine(" R33.LOT_IN_YMD DESC  ")
            ds = New DataSet

            ' Unlike GetData, any non-zero adapter result is handled here: Com01Err.Inv gives 15,
            ' and every other value gives -255 with the read-failure message.
            rtnErr = gcnnMain.ExecuteAdapter(SbSql.ToString, ds, "")

            If rtnErr <> 0 Then
                If rtnErr = Com01Def.Com01Err.Inv Then
                    iRtn = 15   '該当：仮データの可能性あり
                    Exit Try
                End If
                PO_ErrMsg = ("データの読み込みに失敗しました")
                Exit Try
            End If

            For iRow As Integer = 0 To ds.Tables(0).Rows.Count - 1
                With ds.Tables(0).Rows(iRow)
                    ' DEN_BNR_NM and DEN_NO go through ToString, which turns DBNull into an empty
                    ' string; the other columns are assigned as they come. A NULL in any of those
                    ' raises an exception, which the Catch turns into -255, and the rows added so
                    ' far stay in the list.
                    LotInfoRec.INOUT_YMD = .Item("INOUT_YMD")
                    LotInfoRec.DEN_BNR_CD = .Item("DEN_BNR_CD")
                    LotInfoRec.DEN_BNR_NM = .Item("DEN_BNR_NM").ToString
                    LotInfoRec.DATA_NO = .Item("DATA_NO")
                    LotInfoRec.DEN_NO = .Item("DEN_NO").ToString
                    LotInfoRec.LOT_NO = .Item("LOT_NO")
                    LotInfoRec.LOT_RENBAN = .Item("LOT_RENBAN")
                    LotInfoRec.HIN_CD = .Item("HIN_CD")
                    LotInfoRec.SUNPOU_1 = .Item("SUNPOU_1")
                    LotInfoRec.SUNPOU_2 = .Item("SUNPOU_2")
                    LotInfoRec.SUNPOU_3 = .Item("SUNPOU_3")
                    LotInfoRec.SUNPOU_4 = .Item("SUNPOU_4")
                    LotInfoRec.HIN_RM = .Item("HIN_RM")

                    PO_LotInfoLst.Add(LotInfoRec)
                End With

            Next

            iRtn = 0 '正常終了

        Catch ex As Exception
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) _
                      + New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) _
                      + New StackTrace().GetFrame(0).GetMethod.Name

        End Try

        Return iRtn
    End Function

    ''' <summary>
    ''' Loads the header details for one lot serial number. PI_DenBnrCd picks which slip header is
    ''' joined. Returns 15 on Com01Err.Inv, as SeekLotRenban does.
    ''' </summary>
    Public Function GetLotHdInfo(ByVal PI_LotRenban As Integer, ByVal PI_DenBnrCd As String, _
                                 ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim SbSql As New StringBuilder
        Dim iRtn As Integer = -255
        Dim rtnErr As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            SbSql.Length = 0

            SbSql.AppendLine(" SELECT ")
            SbSql.AppendLine(" R31.LOT_RENBAN, ")
            SbSql.AppendLine(" R31.DEN_YMD, ")
            SbSql.AppendLine(" R31.HIN_CD, ")
            SbSql.AppendLine(" R31.SUNPOU_1, ")
            SbSql.AppendLine(" R31.SUNPOU_2, ")
            SbSql.AppendLine(" R31.SUNPOU_3, ")
            SbSql.AppendLine(" R31.SUNPOU_4, ")
            SbSql.AppendLine(" R31.SUR, ")
            SbSql.AppendLine(" R31.JUR, ")
            SbSql.AppendLine(" R31.ZEIOFF, ")
            SbSql.AppendLine(" R33.MILL_NO, ")
            SbSql.AppendLine(" R31.G_TANKA_KBN, ")
            SbSql.AppendLine(" R33.LOT_SUR_GENTANKA, ")
            SbSql.AppendLine(" R33.LOT_JUR_GENTANKA, ")
            SbSql.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            SbSql.AppendLine(" ISNULL(M52.HIN_RM,'') AS HIN_RM, ")
            SbSql.AppendLine(" ISNULL(C06.DENKU_RM,'') AS DENKU_RM, ")
            ' For kind '1' the supplier code and name come from D31 and M42. Every other kind
            ' selects two empty strings under the same names, so the result always has SIRSK_CD
            ' and SIRSK_RM columns.
            Select Case PI_DenBnrCd
                Case "1"
                    SbSql.AppendLine(" ISNULL(D31.SIRSK_CD,'') AS SIRSK_CD, ")
                    SbSql.AppendLine(" ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM ")
                Case Else
                    SbSql.AppendLine(" '' AS SIRSK_CD, ")
                    SbSql.AppendLine(" '' AS SIRSK_RM ")
            End Select
            SbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
            SbSql.AppendLine(" LEFT JOIN R33_LOT AS R33 ON  ")
            SbSql.AppendLine(" R33.DEN_BNR_CD = R31.DEN_BNR_CD AND  ")
            SbSql.AppendLine(" R33.DATA_NO = R31.DATA_NO AND  ")
            SbSql.AppendLine(" R33.MEI_SEQ = R31.MEI_SEQ AND  ")
            SbSql.AppendLine(" R33.LOT_RENBAN = R31.LOT_RENBAN AND  ")
            SbSql.AppendLine(" R33.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON  ")
            SbSql.AppendLine(" M52.HIN_CD = R31.HIN_CD AND  ")
            SbSql.AppendLine(" M52.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON  ")
            SbSql.AppendLine(" M50.SOUKO_CD = R31.SOUKO_CD AND  ")
            SbSql.AppendLine(" M50.KAISYA_CD ='" & gstrKaiCd & "' ")
            SbSql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON  ")
            SbSql.AppendLine(" C06.DENKU_CD = R31.DENKU_CD AND  ")
            SbSql.AppendLine(" C06.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' This join block has to match the column block above: D31 and M42 are joined only for
            ' '1', because only that branch selects from them. For '7' D41 is joined, and 'D' or
            ' any other code adds no header join.
            Select Case PI_DenBnrCd
                Case "1"
                    SbSql.AppendLine(" LEFT JOIN D31_SIR_HD AS D31 ON  ")
                    SbSql.AppendLine(" R31.DEN_BNR_CD = '1' AND  ")
                    SbSql.AppendLine(" D31.DATA_NO = R31.DATA_NO AND  ")
                    SbSql.AppendLine(" D31.KAISYA_CD ='" & gstrKaiCd & "' ")
                    SbSql.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON  ")
                    SbSql.AppendLine(" M42.SIRSK_CD = D31.SIRSK_CD AND  ")
                    SbSql.AppendLine(" M42.KAISYA_CD ='" & gstrKaiCd & "' ")
                Case "7"
                    SbSql.AppendLine(" LEFT JOIN D41_NYUSYU_HD AS D41 ON  ")
                    SbSql.AppendLine(" R31.DEN_BNR_CD = '7' AND  ")
                    SbSql.AppendLine(" D41.DATA_NO = R31.DATA_NO AND  ")
                    SbSql.AppendLine(" D41.KAISYA_CD ='" & gstrKaiCd & "' ")
                Case "D"
            End Select
            ' Rows without a lot row or with an empty lot-in date are excluded, just as in
            ' SeekLotRenban.
            SbSql.AppendLine(" WHERE R33.LOT_IN_YMD <> '' AND R31.LOT_RENBAN = " & PI_LotRenban & " AND R31.KAISYA_CD ='" & gstrKaiCd & "' ")


            ds = New DataSet
            rtnErr = gcnnMain.ExecuteAdapter(SbSql.ToString, ds, "")

            If rtnErr <> 0 Then

                If rtnErr = Com01Def.Com01Err.Inv Then
                    iRtn = 15
                    Exit Try
                End If
                PO_ErrMsg = ("データの読み込みに失敗しました")
                Exit Try

            End If

            PO_ds = ds

            iRtn = 0 '正常終了

        Catch ex As Exception
            PO_ErrMsg = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) _
                            + New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString + Chr(13) + Chr(10) _
                            + New StackTrace().GetFrame(0).GetMethod.Name

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try

        Return iRtn

    End Function


    ''' <summary>
    ''' One row of the SeekLotRenban result. Initialize resets every field to "" or 0.
    ''' </summary>
    Public Structure LotInfo
        Dim INOUT_YMD As String
        Dim DEN_BNR_CD As String
        Dim DEN_BNR_NM As String
        Dim DEN_NO As String
        Dim DATA_NO As Integer
        Dim LOT_NO As String
        Dim LOT_RENBAN As Integer
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim HIN_RM As String

        Sub Initialize()
            INOUT_YMD = ""
            DEN_BNR_CD = ""
            DEN_BNR_NM = ""
            DEN_NO = ""
            DATA_NO = 0
            LOT_NO = ""
            LOT_RENBAN = 0
            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            HIN_RM = ""

        End Sub
    End Structure

    ''' <summary>
    ''' Search conditions held in the shared m_Joken. GetData reads SoukoCd, where an empty string
    ''' means no warehouse filter, and LotRenban; Initialize resets all three fields to "" or 0.
    ''' </summary>
    Public Structure Joken
        Dim LotNo As String
        Dim LotRenban As Integer
        Dim SoukoCd As String

        Sub Initialize()
            LotNo = ""
            LotRenban = 0
            SoukoCd = ""
        End Sub
    End Structure

End Module
