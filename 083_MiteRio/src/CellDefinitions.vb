' Builds and runs the detail query for a sales listing. GetData works out whether an
' unreconciled-amount summary is needed and trims trailing blank display columns. It then
' optionally prepares data through MakeWkTbl_Kesi and builds a SELECT from the tax settings, the
' display columns and up to three sort keys, filling the caller's DataSet. SetSortDef turns each
' of the three key slots of m_curJoken into a MeisaiSortDef holding that key's SQL fragments and
' result column names. GetData relies on it producing exactly three entries in slot order, and
' writes the chosen key column names back into m_curJoken.
Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Module CellDefinitions

#Region "■データの読込@GetData"
    ''' <summary>
    ''' Returns 0 on success and -255 on any failure, with the reason in PO_ErrMsg. rtn becomes 0
    ''' only after the adapter call succeeds, so every Exit Try path keeps the failure value.
    ''' PI_Joken is changed in place: NeedKesiSyukei is recomputed and trailing blank display
    ''' columns are removed.
    ''' </summary>
    Public Function GetData(ByRef PI_Joken As Joken, _
                            ByRef PO_ds As DataSet, _
                            ByRef PO_ErrMsg As String _
                         ) As Integer

        Dim WSQL As New StringBuilder
        Dim rtn As Integer = -255

        Dim sortDefList As New List(Of MeisaiSortDef)
        Dim selectFieldList As New List(Of String)

        Try
            PO_ErrMsg = ""

            ' The flag is reset first so a value from an earlier call cannot carry over. It turns
            ' on when KesiAll or KesiZan is False, or when any column in Hyoji_1 or Hyoji_2 has
            ' the ID "未消込額".
            PI_Joken.NeedKesiSyukei = False

            If PI_Joken.KesiAll = False OrElse PI_Joken.KesiZan = False Then
                PI_Joken.NeedKesiSyukei = True
            Else
                For pt As Integer = 0 To PI_Joken.Hyoji_1.Count - 1
                    If PI_Joken.Hyoji_1(pt).ID = "未消込額" Then
                        PI_Joken.NeedKesiSyukei = True
                        Exit For
                    End If
                Next
                ' Hyoji_2 is scanned only when Hyoji_1 has not already set the flag.
                If PI_Joken.NeedKesiSyukei = False Then
                    For pt As Integer = 0 To PI_Joken.Hyoji_2.Count - 1
                        If PI_Joken.Hyoji_2(pt).ID = "未消込額" Then
                            PI_Joken.NeedKesiSyukei = True
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Only blank columns at the end are trimmed: the loop runs backwards and stops at the
            ' first named column. With LineCount = 1, only Hyoji_1 names are checked and Hyoji_2
            ' is emptied on each removal. Otherwise a position is removed only when both rows are
            ' blank there, which expects Hyoji_2 to be at least as long as Hyoji_1. Example: names
            ' A, "", "" in a one-line layout leave just A.
            If PI_Joken.Hyoji_1.Count > 0 Then
                For li As Integer = PI_Joken.Hyoji_1.Count - 1 To 0 Step -1
                    If PI_Joken.LineCount = 1 Then
                        If PI_Joken.Hyoji_1(li).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(li)
                            PI_Joken.Hyoji_2.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        If PI_Joken.Hyoji_1(li).JpnNm = "" And PI_Joken.Hyoji_2(li).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(li)
                            PI_Joken.Hyoji_2.RemoveAt(li)
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If

            ' A negative result from MakeWkTbl_Kesi ends GetData with -255, keeping whatever
            ' message it put in PO_ErrMsg.
            If PI_Joken.NeedKesiSyukei Then
                If MakeWkTbl_Kesi(PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            '明細行の並び順設定
            SetSortDef(sortDefList)

            '■SELECT作成
            If m_curJoken.ZeiKomi Then
                ' TARGET_KIN depends on the tax settings. With tax included and per-line tax it is
                ' ZEIOFF plus ZEI. Otherwise, tax-included rows take KIN when UH.TAX_PROC_FL is 2
                ' and ZEIOFF plus IKKATUZEI for any other value. Without tax it is ZEIOFF alone.
                If m_curJoken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                    selectFieldList.Add("(UB.ZEIOFF + UB.ZEI) AS TARGET_KIN")
                Else
                    selectFieldList.Add("CASE UH.TAX_PROC_FL" & _
                                                    " WHEN " & CStr(2) & _
                                                    " THEN UB.KIN" & _
                                                    " ELSE (UB.ZEIOFF+UB.IKKATUZEI) END AS TARGET_KIN")
                End If
            Else
                selectFieldList.Add("(UB.ZEIOFF) AS TARGET_KIN")
            End If
            selectFieldList.Add("UB.GEN_ZEIOFF")
            ' ARARI is ZEIOFF minus GEN_ZEIOFF, for example 1000 - 700 gives 300.
            selectFieldList.Add("(UB.ZEIOFF-UB.GEN_ZEIOFF) AS ARARI")

            If m_curJoken.NeedKesiSyukei Then
                ' IsNull makes rows with no KESI value read as 0, so MIKESI_KIN is never NULL in
                ' the result.
                selectFieldList.Add("IsNull(KESI.MIKESI_KIN, 0) AS MIKESI_KIN")
            End If

            selectFieldList.Add("UB.JUR")
            selectFieldList.Add("UB.INSU")
            selectFieldList.Add("UB.SUR")

            Dim tmpField As String
            ' Display fields are added only when non-blank and not already present, compared as
            ' exact trimmed text. The same expression requested twice yields one column, but
            ' differently written text for the same column is not merged.
            For pt1 As Integer = 0 To m_curJoken.Hyoji_1.Count - 1
                tmpField = m_curJoken.Hyoji_1(pt1).fieldSQL.Trim
                If tmpField <> "" Then
                    If selectFieldList.IndexOf(tmpField) < 0 Then
                        selectFieldList.Add(tmpField)
                    End If
                End If
            Next
            For pt2 As Integer = 0 To m_curJoken.Hyoji_2.Count - 1
                tmpField = m_curJoken.Hyoji_2(pt2).fieldSQL.Trim
                If tmpField <> "" Then
                    If selectFieldList.IndexOf(tmpField) < 0 Then
                        selectFieldList.Add(tmpField)
                    End If
                End If
            Next

            ' Both the code and name expressions of each sort key are selected, so the result
            ' carries the columns that KeyCd_FieldNm and KeyNm_FieldNm name.
            For k As Integer = 0 To sortDefList.Count - 1
                tmpField = sortDefList(k).KeyCd_SQL.Trim
                If tmpField.Trim <> "" Then
                    If selectFieldList.IndexOf(tmpField) < 0 Then
                        selectFieldList.Add(tmpField)
                    End If
                End If

                tmpField = sortDefList(k).KeyNm_SQL.Trim
                If tmpField <> "" Then
                    If selectFieldList.IndexOf(tmpField) < 0 Then
                        selectFieldList.Add(tmpField)
                    End If
                End If
            Next

            WSQL.AppendLine("SELECT ")
            ' UH.DATA_NO is always the first column, and each collected field follows with a
            ' leading comma.
            WSQL.AppendLine(" UH.DATA_NO")
            For ska As Integer = 0 To selectFieldList.Count - 1
                WSQL.AppendLine(" ," & selectFieldList(ska))
            Next
            ''ここからは明細SQL
            WSQL.AppendLine("FROM ")

            WSQL.Append(MakeJoinTblSQL(PI_Joken))    'JOIN文用共通関数

            WSQL.Append("WHERE " & MakeJokenSQL(PI_Joken, False))
            ' Single quotes in the company code are doubled so they stay inside the literal. The
            ' condition is appended directly after the text MakeJokenSQL returns.
            WSQL.AppendLine(" UH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            WSQL.Append("ORDER BY ")
            ' sortDefList(k - 1) pairs with Key(k) because SetSortDef adds exactly one entry per
            ' key slot, in order. Every key after the first one used gets a comma before it.
            Dim sortAdded As Boolean = False
            ' Unused slots have their column names cleared so names from a previous run are not
            ' left behind. ColNm_KeyIsDate is written only for used slots.
            For k As Integer = 1 To 3
                If m_curJoken.Key(k) = "" Then
                    m_curJoken.ColNm_Key(k) = ""
                    m_curJoken.ColNm_KeyRm(k) = ""
                Else
                    If sortAdded Then WSQL.Append(", ")
                    WSQL.Append(sortDefList(k - 1).Sort_SQL & " ASC ")
                    sortAdded = True

                    m_curJoken.ColNm_Key(k) = sortDefList(k - 1).KeyCd_FieldNm.Trim
                    m_curJoken.ColNm_KeyRm(k) = sortDefList(k - 1).KeyNm_FieldNm.Trim

                    m_curJoken.ColNm_KeyIsDate(k) = sortDefList(k - 1).isDate

                End If
            Next
            ' DATA_NO and LINE_NO always end the ordering, fixing the order among rows with equal
            ' keys. For example, with keys 1 and 3 set the clause is ORDER BY key1 ASC , key3 ASC
            ' , UH.DATA_NO ASC, UB.LINE_NO ASC.
            If sortAdded Then WSQL.Append(", ")
            WSQL.AppendLine("UH.DATA_NO ASC, UB.LINE_NO ASC ")

            ' A negative value from ExecuteAdapter is treated as a read failure.
            If FK01.gcnnMain.ExecuteAdapter(WSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Try
            End If

            rtn = 0

        Catch ex As Exception
            ' On an exception the message is extended with the type and method name taken from
            ' frame 0 of a new StackTrace, which is the frame of the method creating it.
            Dim m As New StackTrace
            Dim fm As StackFrame = m.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & fm.GetMethod.ReflectedType.ToString _
                                     & vbCrLf & fm.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Adds exactly three entries, one per Key slot 1 to 3 of m_curJoken, even when a slot is blank
    ''' or matches no case; such an entry keeps whatever Initialize set. This fixed count is what
    ''' lets GetData index the list as k - 1. Keys with an empty KeyNm_SQL reuse the code column
    ''' name as KeyNm_FieldNm.
    ''' </summary>
    Public Sub SetSortDef(ByRef PO_sortDefList As List(Of MeisaiSortDef))
        For h As Integer = 1 To 3
            Dim d As New MeisaiSortDef
            d.Initialize()

            Select Case m_curJoken.Key(h)
                Case "得意先"
                    d.KeyCd_SQL = "UH.TOKSK_CD"
                    d.KeyNm_SQL = "ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM"
                    d.Sort_SQL = "UH.TOKSK_CD"

                    d.KeyCd_FieldNm = "TOKSK_CD"
                    d.KeyNm_FieldNm = "TOKSK_RM"

                Case "倉庫"
                    d.KeyCd_SQL = "UB.SOUKO_CD"
                    d.KeyNm_SQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM"
                    d.Sort_SQL = "UB.SOUKO_CD"

                    d.KeyCd_FieldNm = "SOUKO_CD"
                    d.KeyNm_FieldNm = "SOUKO_RM"

                Case "商品"
                    d.KeyCd_SQL = "UB.HIN_CD"
                    d.KeyNm_SQL = "ISNULL(HN.HIN_RM, ' ') AS HIN_RM"
                    d.Sort_SQL = "UB.HIN_CD"

                    d.KeyCd_FieldNm = "HIN_CD"
                    d.KeyNm_FieldNm = "HIN_RM"

                Case "売上日"
                    d.KeyCd_SQL = "UH.DEN_YMD"
                    d.KeyNm_SQL = ""
                    d.Sort_SQL = "UH.DEN_YMD"

                    d.KeyCd_FieldNm = "DEN_YMD"
                    d.KeyNm_FieldNm = "DEN_YMD"

                    ' isDate is set only for the two date keys, and GetData copies it into
                    ' ColNm_KeyIsDate.
                    d.isDate = True

                Case "請求締日"
                    d.KeyCd_SQL = "UH.SIME_YMD"
                    d.KeyNm_SQL = ""
                    d.Sort_SQL = "UH.SIME_YMD"

                    d.KeyCd_FieldNm = "SIME_YMD"
                    d.KeyNm_FieldNm = "SIME_YMD"

                    d.isDate = True

                Case "納入先"
                    d.KeyCd_SQL = "UH.NOUNYU_CD"
                    d.KeyNm_SQL = "ISNULL(NN.NOUNYU_RM, ' ') AS NOUNYU_RM"
                    d.Sort_SQL = "UH.NOUNYU_CD"

                    d.KeyCd_FieldNm = "NOUNYU_CD"
                    d.KeyNm_FieldNm = "NOUNYU_RM"

                Case "伝票No"
                    d.KeyCd_SQL = "UH.DEN_NO"
                    d.KeyNm_SQL = ""
                    d.Sort_SQL = "UH.DEN_NO"
                    d.KeyCd_FieldNm = "DEN_NO"
                    d.KeyNm_FieldNm = "DEN_NO"

                Case "商品カナ名"
                    ' Here the code expression itself carries the ISNULL and the alias, while
                    ' sorting uses the bare HN.HIN_KM column.
                    d.KeyCd_SQL = "ISNULL(HN.HIN_KM, ' ') AS HIN_KM"
                    d.KeyNm_SQL = ""
                    d.Sort_SQL = "HN.HIN_KM"
                    d.KeyCd_FieldNm = "HIN_KM"
                    d.KeyNm_FieldNm = "HIN_KM"

                ' These product classification cases match runtime values from FK01 rather than
                ' literals. Select Case takes the first matching branch, so if one of these values
                ' equals an earlier literal, the earlier branch is used.
                Case FK01.gstrHIN_BNR1
                    d.KeyCd_SQL = "ISNULL(HNB1.HIN_BNR_CD, ' ') AS HIN_BNR_CD1"
                    d.KeyNm_SQL = "ISNULL(HNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1"
                    d.Sort_SQL = "HNB1.HIN_BNR_CD"
                    d.KeyCd_FieldNm = "HIN_BNR_CD1"
                    d.KeyNm_FieldNm = "HIN_BNR_NM1"

                Case FK01.gstrHIN_BNR2
                    d.KeyCd_SQL = "ISNULL(HNB2.HIN_BNR_CD, ' ') AS HIN_BNR_CD2"
                    d.KeyNm_SQL = "ISNULL(HNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2"
                    d.Sort_SQL = "HNB2.HIN_BNR_CD"
                    d.KeyCd_FieldNm = "HIN_BNR_CD2"
                    d.KeyNm_FieldNm = "HIN_BNR_NM2"

                Case FK01.gstrHIN_BNR3
                    d.KeyCd_SQL = "ISNULL(HNB3.HIN_BNR_CD, ' ') AS HIN_BNR_CD3"
                    d.KeyNm_SQL = "ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3"
                    d.Sort_SQL = "HNB3.HIN_BNR_CD"
                    d.KeyCd_FieldNm = "HIN_BNR_CD3"
                    d.KeyNm_FieldNm = "HIN_BNR_NM3"

                Case FK01.gstrHIN_BNR4
                    d.KeyCd_SQL = "ISNULL(HNB4.HIN_BNR_CD, ' ') AS HIN_BNR_CD4"
                    d.KeyNm_SQL = "ISNULL(HNB4.HIN_BNR_NM, ' ') AS HIN_BNR_NM4"
                    d.Sort_SQL = "HNB4.HIN_BNR_CD"
                    d.KeyCd_FieldNm = "HIN_BNR_CD4"
                    d.KeyNm_FieldNm = "HIN_BNR_NM4"

                Case FK01.gstrHIN_BNR5
                    d.KeyCd_SQL = "ISNULL(HNB5.HIN_BNR_CD, ' ') AS HIN_BNR_CD5"
                    d.KeyNm_SQL = "ISNULL(HNB5.HIN_BNR_NM, ' ') AS HIN_BNR_NM5"
                    d.Sort_SQL = "HNB5.HIN_BNR_CD"
                    d.KeyCd_FieldNm = "HIN_BNR_CD5"
                    d.KeyNm_FieldNm = "HIN_BNR_NM5"

                Case FK01.gstrHIN_BNR6
                    d.KeyCd_SQL = "ISNULL(HNB6.HIN_BNR_CD, ' ') AS HIN_BNR_CD6"
                    d.KeyNm_SQL = "ISNULL(HNB6.HIN_BNR_NM, ' ') AS HIN_BNR_NM6"
                    d.Sort_SQL = "HNB6.HIN_BNR_CD"
                    d.KeyCd_FieldNm = "HIN_BNR_CD6"
                    d.KeyNm_FieldNm = "HIN_BNR_NM6"

                Case "担当者"
                    d.KeyCd_SQL = "UH.TAN_CD"
                    d.KeyNm_SQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                    d.Sort_SQL = "UH.TAN_CD"
                    d.KeyCd_FieldNm = "TAN_CD"
                    d.KeyNm_FieldNm = "TAN_RM"

                Case "入金ｸﾞﾙｰﾌﾟ"
                    d.KeyCd_SQL = "TK.NYUKIN_GRP_KBN"
                    d.KeyNm_SQL = ""
                    d.Sort_SQL = "TK.NYUKIN_GRP_KBN"
                    d.KeyCd_FieldNm = "NYUKIN_GRP_KBN"
                    d.KeyNm_FieldNm = "NYUKIN_GRP_KBN"

                Case "税区分"
                    d.KeyCd_SQL = "UB.KAZEI_CD"
                    d.KeyNm_SQL = "ISNULL(KZ.KAZEI_RM, ' ') AS KAZEI_RM "
                    d.Sort_SQL = "UB.KAZEI_CD"
                    d.KeyCd_FieldNm = "KAZEI_CD"
                    d.KeyNm_FieldNm = "KAZEI_RM"

                Case "税率"
                    d.KeyCd_SQL = "UB.ZEIRIT"
                    d.KeyNm_SQL = ""
                    d.Sort_SQL = "UB.ZEIRIT"
                    d.KeyCd_FieldNm = "ZEIRIT"
                    d.KeyNm_FieldNm = "ZEIRIT"
            End Select

            PO_sortDefList.Add(d)
        Next
    End Sub
#End Region


End Module
