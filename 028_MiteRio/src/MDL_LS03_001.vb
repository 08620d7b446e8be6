' Builds and runs the single SELECT that fills the caller's DataSet with purchase detail rows for
' printing. GetData first settles the search conditions: whether reconciliation totals are needed,
' and which trailing blank display items to drop. It then optionally prepares a reconciliation
' work table and asks SetSortDef for three sort-key definitions, which drive both extra select
' columns and the ORDER BY. Columns are gathered in a list so each SQL expression appears once,
' and the chosen sort-key result column names are written back into m_curJoken. Both methods read
' the module-level m_curJoken, so it must hold the current conditions before GetData runs.
Imports System.Text

Partial Module MDL_LS03_001

    '=========================================================================================
    '　機能：印刷のためのデータを取得する
    '　引数：I        PI_Joken　：検索条件
    '　　　：I/       PO_ds     ：データセット
    '　　　：I/O      PO_ErrMsg ：エラーメッセージ（異常時）
    '　戻値：0        = 正常
    '　　　：マイナス = 異常
    '=========================================================================================
    Public Function GetData(ByRef PI_Joken As Joken,
                            ByRef PO_ds As DataSet,
                            ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "GetData"

        '戻値
        GetData = -255

        '変数宣言
        Dim SqlSelect As New StringBuilder

        ' Holds one definition per sort slot 1 to 3, filled by SetSortDef; slot n sits at index
        ' n-1.
        Dim meisaiSortDefList As New List(Of MeisaiSortDef)
        ' Holds the select-list expressions that follow the fixed SH.DATA_NO and SH.DEN_NO, kept
        ' as separate strings so duplicates can be skipped by exact text.
        Dim meisaiColumnList As New List(Of String)

        Try
            ' Cleared first so the caller sees an empty message on success; each failure path
            ' below overwrites it.
            PO_ErrMsg = ""

            '消し込みデータの取得が必要か否か？
            PI_Joken.NeedKesiSyukei = False
            ' Reconciliation totals are needed when either reconciliation filter flag is off, or
            ' otherwise when a display item on either line has the ID 未消込額. The flag is reset just
            ' above so a value from an earlier call cannot carry over.
            If PI_Joken.KesiAll = False OrElse PI_Joken.KesiZan = False Then        '消し込み（済み・未消込）
                PI_Joken.NeedKesiSyukei = True
            Else
                For ii As Integer = 0 To PI_Joken.Hyoji_1.Count - 1
                    If PI_Joken.Hyoji_1(ii).ID = "未消込額" Then
                        PI_Joken.NeedKesiSyukei = True
                        Exit For
                    End If
                Next
                ' The second line is searched only when the first line had no match.
                If Not PI_Joken.NeedKesiSyukei Then
                    For ii As Integer = 0 To PI_Joken.Hyoji_2.Count - 1
                        If PI_Joken.Hyoji_2(ii).ID = "未消込額" Then
                            PI_Joken.NeedKesiSyukei = True
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Drops trailing display slots with no Japanese heading, walking backward and stopping
            ' at the first slot that still has one, so blank slots inside the list are kept.
            If PI_Joken.Hyoji_1.Count > 0 Then
                For ii As Integer = PI_Joken.Hyoji_1.Count - 1 To 0 Step -1
                    If PI_Joken.LineCount = 1 Then
                        If PI_Joken.Hyoji_1(ii).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(ii)
                            PI_Joken.Hyoji_2.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        If PI_Joken.Hyoji_1(ii).JpnNm = "" And
                            PI_Joken.Hyoji_2(ii).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(ii)
                            PI_Joken.Hyoji_2.RemoveAt(ii)
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If

            '消込み集計が必要な場合
            If PI_Joken.NeedKesiSyukei Then
                ' A negative result ends the method at the label with the return value still -255,
                ' leaving whatever message MakeWkTbl_Kesi put into PO_ErrMsg.
                If MakeWkTbl_Kesi(PO_ErrMsg) < 0 Then
                    GoTo GTD_ERR_EXIT
                End If
            End If

            'ソート設定
            Call SetSortDef(meisaiSortDefList)


            ' TARGET_KIN is the amount column; tax-inclusive output adds tax to SB.ZEIOFF, e.g.
            ' 1000 with line tax 100 gives 1100 in per-line mode.
            If m_curJoken.ZeiKomi Then     '税込み出力
                If m_curJoken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                    '行単位計算（１行計算）
                    meisaiColumnList.Add("(SB.ZEIOFF + SB.ZEI) AS TARGET_KIN")
                Else
                    '伝票集約
                    If m_curJoken.Torihiki_Kake And Not m_curJoken.Torihiki_Miha Then
                        ' In slip-aggregated mode the added tax column depends on the transaction
                        ' flags: only Torihiki_Kake picks KAIK_IKKATUZEI, only Torihiki_Miha picks
                        ' MIHA_IKKATUZEI, and both or neither pick IKKATUZEI. Rows whose
                        ' TAX_PROC_FL equals genmTaxProc.Mikaku take SB.KIN instead.
                        meisaiColumnList.Add("CASE SH.TAX_PROC_FL WHEN " & FKDef.genmTaxProc.Mikaku & " THEN SB.KIN " &
                                             "ELSE (SB.ZEIOFF + SB.KAIK_IKKATUZEI) END AS TARGET_KIN")
                    ElseIf Not m_curJoken.Torihiki_Kake And m_curJoken.Torihiki_Miha Then
                        meisaiColumnList.Add("CASE SH.TAX_PROC_FL WHEN " & FKDef.genmTaxProc.Mikaku & " THEN SB.KIN " &
                                             "ELSE (SB.ZEIOFF + SB.MIHA_IKKATUZEI) END AS TARGET_KIN")
                    Else
                        meisaiColumnList.Add("CASE SH.TAX_PROC_FL WHEN " & FKDef.genmTaxProc.Mikaku & " THEN SB.KIN " &
                                             "ELSE (SB.ZEIOFF + SB.IKKATUZEI) END AS TARGET_KIN")
                    End If
                End If
            Else
                ' Tax-exclusive output uses the pre-tax amount unchanged.
                meisaiColumnList.Add("(SB.ZEIOFF) AS TARGET_KIN")
            End If
            ' ISNULL turns a missing reconciliation row into 0, so every detail row carries a
            ' numeric MIKESI_KIN.
            If m_curJoken.NeedKesiSyukei Then
                meisaiColumnList.Add("ISNULL(KESI.MIKESI_KIN, 0) AS MIKESI_KIN")
            End If
            meisaiColumnList.Add("SB.SUR")
            meisaiColumnList.Add("SB.INSU")
            meisaiColumnList.Add("SB.JUR")
            ' Display item expressions are trimmed and added once; the test is exact text, so two
            ' spellings of the same column would both be selected.
            For ii As Integer = 0 To m_curJoken.Hyoji_1.Count - 1
                Dim reportKomoku As String = m_curJoken.Hyoji_1(ii).fieldSQL.Trim()
                If reportKomoku <> "" AndAlso meisaiColumnList.IndexOf(reportKomoku) < 0 Then
                    meisaiColumnList.Add(reportKomoku)
                End If
            Next
            For ii As Integer = 0 To m_curJoken.Hyoji_2.Count - 1
                Dim reportKomoku As String = m_curJoken.Hyoji_2(ii).fieldSQL.Trim()
                If reportKomoku <> "" AndAlso meisaiColumnList.IndexOf(reportKomoku) < 0 Then
                    meisaiColumnList.Add(reportKomoku)
                End If
            Next

            ' Sort key code and name expressions are added the same way; an empty KeyNm_SQL, used
            ' by keys with no separate name, adds nothing.
            For ii As Integer = 0 To meisaiSortDefList.Count - 1
                Dim reportSortKeyCd As String = meisaiSortDefList(ii).KeyCd_SQL.Trim()
                If reportSortKeyCd.Trim <> "" AndAlso meisaiColumnList.IndexOf(reportSortKeyCd) < 0 Then
                    meisaiColumnList.Add(reportSortKeyCd)
                End If
                Dim reportSortKeyNm As String = meisaiSortDefList(ii).KeyNm_SQL.Trim()
                If reportSortKeyNm <> "" AndAlso meisaiColumnList.IndexOf(reportSortKeyNm) < 0 Then
                    meisaiColumnList.Add(reportSortKeyNm)
                End If
            Next

            'SELECT句
            SqlSelect.AppendLine("SELECT ")
            ' The first two columns are fixed, so every later entry can be written with a leading
            ' comma.
            SqlSelect.AppendLine(" SH.DATA_NO, SH.DEN_NO ")
            For ii As Integer = 0 To meisaiColumnList.Count - 1
                SqlSelect.AppendLine(" ," & meisaiColumnList(ii))
            Next

            '結合テーブル
            SqlSelect.AppendLine("FROM ")
            ' MakeJoinTblSQL supplies the FROM part, which has to define every alias used in the
            ' column list: SH, SB and those named by the chosen keys, such as SK or HNB1.
            SqlSelect.Append(MakeJoinTblSQL(PI_Joken))      'テーブル項目

            '検索条件
            'SQLは "WHERE"から始まる
            SqlSelect.Append("WHERE " & MakeJokenSQL(PI_Joken, False))      '抽出条件項目
            '会社CD
            SqlSelect.AppendLine(" SH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            'Order By
            SqlSelect.Append("ORDER BY ")
            ' Only slots with a key name produce sort terms. Each term uses the raw Sort_SQL
            ' column rather than the aliased select expression, and its result column names go
            ' into ColNm_Key and ColNm_KeyRm. A separator is written before every slot except the
            ' first.
            For ii As Integer = 1 To 3
                If m_curJoken.Key(ii) = "" Then
                    m_curJoken.ColNm_Key(ii) = ""
                    m_curJoken.ColNm_KeyRm(ii) = ""
                Else
                    If ii <> 1 Then
                        SqlSelect.Append(", ")
                    End If
                    SqlSelect.Append(meisaiSortDefList(ii - 1).Sort_SQL & " ASC ")
                    m_curJoken.ColNm_Key(ii) = meisaiSortDefList(ii - 1).KeyCd_FieldNm.Trim()
                    m_curJoken.ColNm_KeyRm(ii) = meisaiSortDefList(ii - 1).KeyNm_FieldNm.Trim()
                    m_curJoken.ColNm_KeyIsDate(ii) = meisaiSortDefList(ii - 1).isDate
                End If
            Next
            ' DATA_NO then LINE_NO is the final tie-break, so rows with equal keys come out in
            ' slip and line order.
            SqlSelect.AppendLine(", SH.DATA_NO ASC, SB.LINE_NO ASC ")

            'データセット
            If gcnnMain.ExecuteAdapter(SqlSelect.ToString(), PO_ds, "") < 0 Then
                ' On a failed fill the return stays -255 with this message, which reports that the
                ' purchase data could not be read.
                PO_ErrMsg = "仕入データの読み込みに失敗しました"
                GoTo GTD_ERR_EXIT
            End If

            '正常
            GetData = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message ends with this
            ' module's type and the method name; the return value stays -255.
            Dim trace As StackTrace = New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        frame.GetMethod().ReflectedType.ToString & vbCrLf &
                        frame.GetMethod().Name
        End Try
' Every failure path reaches here with the initial -255; only the success path sets 0 before it.
GTD_ERR_EXIT:
    End Function





    ''' <summary>
    ''' Appends exactly three definitions, one for each m_curJoken.Key slot. GetData passes a new
    ''' list, which keeps slot n at index n-1.
    ''' </summary>
    Public Sub SetSortDef(ByRef PO_sortDefList As List(Of MeisaiSortDef))
        'ソートキー数分
        For sortIdx As Integer = 1 To 3
            ' A key name that matches no case, including an empty one, leaves the fields as
            ' Initialize set them.
            Dim addDef As New MeisaiSortDef
            addDef.Initialize()
            ' KeyCd_SQL and KeyNm_SQL go into the select list, Sort_SQL into ORDER BY, and the
            ' FieldNm pair names the resulting DataSet columns; e.g. SH.SIRSK_CD comes back as
            ' column SIRSK_CD.
            Select Case m_curJoken.Key(sortIdx)
                Case "仕入先"
                    addDef.KeyCd_SQL = "SH.SIRSK_CD"
                    ' Name columns use ISNULL with a single space, so a missing master row still
                    ' yields a non-null name.
                    addDef.KeyNm_SQL = "ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM"
                    addDef.Sort_SQL = "SH.SIRSK_CD"

                    addDef.KeyCd_FieldNm = "SIRSK_CD"
                    addDef.KeyNm_FieldNm = "SIRSK_RM"

                Case "倉庫"
                    addDef.KeyCd_SQL = "SB.SOUKO_CD"
                    addDef.KeyNm_SQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM "
                    addDef.Sort_SQL = "SB.SOUKO_CD"

                    addDef.KeyCd_FieldNm = "SOUKO_CD"
                    addDef.KeyNm_FieldNm = "SOUKO_RM"

                Case "発注No"
                    addDef.KeyCd_SQL = "SB.HTU_NO"
                    ' Keys with no name column leave KeyNm_SQL empty and reuse the code column as
                    ' the name field.
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "SB.HTU_NO"

                    addDef.KeyCd_FieldNm = "HTU_NO"
                    addDef.KeyNm_FieldNm = "HTU_NO"

                Case "商品"
                    addDef.KeyCd_SQL = "SB.HIN_CD"
                    addDef.KeyNm_SQL = "ISNULL(HN.HIN_RM, ' ') AS HIN_RM "
                    addDef.Sort_SQL = "SB.HIN_CD"

                    addDef.KeyCd_FieldNm = "HIN_CD"
                    addDef.KeyNm_FieldNm = "HIN_RM"

                Case "仕入日" 'キー項目
                    addDef.KeyCd_SQL = "SH.DEN_YMD"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "SH.DEN_YMD"

                    addDef.KeyCd_FieldNm = "DEN_YMD"
                    addDef.KeyNm_FieldNm = "DEN_YMD"
                    ' isDate is set only for the two date keys; GetData copies it into
                    ' ColNm_KeyIsDate.
                    addDef.isDate = True

                Case "支払締日" 'キー項目
                    addDef.KeyCd_SQL = "SH.SIME_YMD"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "SH.SIME_YMD"

                    addDef.KeyCd_FieldNm = "SIME_YMD"
                    addDef.KeyNm_FieldNm = "SIME_YMD"
                    addDef.isDate = True

                Case "伝票No" 'キー項目
                    addDef.KeyCd_SQL = "SH.DEN_NO"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "SH.DEN_NO"

                    addDef.KeyCd_FieldNm = "DEN_NO"
                    addDef.KeyNm_FieldNm = "DEN_NO"

                Case "担当者名" 'キー項目
                    addDef.KeyCd_SQL = "SH.TAN_CD"
                    addDef.KeyNm_SQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                    addDef.Sort_SQL = "SH.TAN_CD"

                    addDef.KeyCd_FieldNm = "TAN_CD"
                    addDef.KeyNm_FieldNm = "TAN_RM"

                Case "商品カナ名"
                    ' Here the code expression itself carries the alias, while sorting uses the
                    ' raw HN.HIN_KM, so a null kana name sorts as null rather than as the space.
                    addDef.KeyCd_SQL = "ISNULL(HN.HIN_KM, ' ') AS HIN_KM"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "HN.HIN_KM"

                    addDef.KeyCd_FieldNm = "HIN_KM"
                    addDef.KeyNm_FieldNm = "HIN_KM"

                ' These cases compare against runtime label strings from FK01. Select Case takes
                ' the first match, so a label equal to an earlier literal key would be handled by
                ' that earlier case.
                Case FK01.gstrHIN_BNR1       '商品分類1
                    addDef.KeyCd_SQL = "ISNULL(HNB1.HIN_BNR_CD, ' ') AS HIN_BNR_CD1"
                    addDef.KeyNm_SQL = "ISNULL(HNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1"
                    addDef.Sort_SQL = "HNB1.HIN_BNR_CD"

                    addDef.KeyCd_FieldNm = "HIN_BNR_CD1"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM1"

                Case FK01.gstrHIN_BNR2       '商品分類2
                    addDef.KeyCd_SQL = "ISNULL(HNB2.HIN_BNR_CD, ' ') AS HIN_BNR_CD2"
                    addDef.KeyNm_SQL = "ISNULL(HNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2"
                    addDef.Sort_SQL = "HNB2.HIN_BNR_CD"

                    addDef.KeyCd_FieldNm = "HIN_BNR_CD2"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM2"

                Case FK01.gstrHIN_BNR3       '商品分類3
                    addDef.KeyCd_SQL = "ISNULL(HNB3.HIN_BNR_CD, ' ') AS HIN_BNR_CD3"
                    addDef.KeyNm_SQL = "ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3"
                    addDef.Sort_SQL = "HNB3.HIN_BNR_CD"

                    addDef.KeyCd_FieldNm = "HIN_BNR_CD3"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM3"
                Case FK01.gstrHIN_BNR4       '商品分類4
                    addDef.KeyCd_SQL = "ISNULL(HNB4.HIN_BNR_CD, ' ') AS HIN_BNR_CD4"
                    addDef.KeyNm_SQL = "ISNULL(HNB4.HIN_BNR_NM, ' ') AS HIN_BNR_NM4"
                    addDef.Sort_SQL = "HNB4.HIN_BNR_CD"

                    addDef.KeyCd_FieldNm = "HIN_BNR_CD4"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM4"
                Case FK01.gstrHIN_BNR5       '商品分類5
                    addDef.KeyCd_SQL = "ISNULL(HNB5.HIN_BNR_CD, ' ') AS HIN_BNR_CD5"
                    addDef.KeyNm_SQL = "ISNULL(HNB5.HIN_BNR_NM, ' ') AS HIN_BNR_NM5"
                    addDef.Sort_SQL = "HNB5.HIN_BNR_CD"

                    addDef.KeyCd_FieldNm = "HIN_BNR_CD5"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM5"
                Case FK01.gstrHIN_BNR6       '商品分類6
                    addDef.KeyCd_SQL = "ISNULL(HNB6.HIN_BNR_CD, ' ') AS HIN_BNR_CD6"
                    addDef.KeyNm_SQL = "ISNULL(HNB6.HIN_BNR_NM, ' ') AS HIN_BNR_NM6"
                    addDef.Sort_SQL = "HNB6.HIN_BNR_CD"

                    addDef.KeyCd_FieldNm = "HIN_BNR_CD6"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM6"

                Case "税区分" 'キー項目
                    addDef.KeyCd_SQL = "SB.KAZEI_CD"
                    addDef.KeyNm_SQL = "ISNULL(KZ.KAZEI_RM, ' ') AS KAZEI_RM"
                    addDef.Sort_SQL = "SB.KAZEI_CD"

                    addDef.KeyCd_FieldNm = "KAZEI_CD"
                    addDef.KeyNm_FieldNm = "KAZEI_RM"

                Case "税率" 'キー項目
                    addDef.KeyCd_SQL = "SB.ZEIRIT"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "SB.ZEIRIT"

                    addDef.KeyCd_FieldNm = "ZEIRIT"
                    addDef.KeyNm_FieldNm = "ZEIRIT"

            End Select

            ' Added even when no case matched, keeping three entries in slot order.
            PO_sortDefList.Add(addDef)
        Next
    End Sub

End Module
