' Builds and runs one SQL SELECT over order header rows (HH) and detail rows (HB), fills a DataSet
' with the result, and records which result columns hold the up to three grouping keys. GetData
' first decides whether remaining-quantity figures are needed and trims trailing blank display
' columns. If remaining figures are needed it builds a work table through MakeWkTbl_Nyuuka before
' the query runs. It then calls SetSortDef and joins the field list, the join text from
' MakeJoinTblSQL, the filter from MakeJokenSQL, a company condition and an ORDER BY. Both PI_Joken
' and the shared m_curJoken are read, and key column names are written back into m_curJoken.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Text

Partial Module MDL_LS01_001

    '-------------------------------------------------------------------------------
    '　機能：納品書ＤＢ取得関数
    '　引数：(I)    PI_Joken        :条件クラス
    '　　　：(O)    PO_ds           :取得データセット
    '　　　：(O)    PO_ErrMsg       :エラーメッセージ
    '　戻値：-255=エラー、0=正常
    '-------------------------------------------------------------------------------
    Public Function GetData(ByRef PI_Joken As Joken _
                            , ByRef PO_ds As DataSet _
                            , ByRef PO_ErrMsg As String _
                            ) As Integer

        Dim SQLSb As New Text.StringBuilder
        ' The result starts at -255, so any GoTo GetData_End or caught exception returns the error
        ' value; only reaching the end of the Try block sets 0.
        GetData = -255

        '納品済みデータのみの納品書印字の場合は、前残の取得は不要とする（時間短縮の為）
        '（因みに仮納品データは別納品行（納品済行）が必ず存在する）
        '但し、一部でも仮納の場合は全体を納品扱いとするという運用の場合は可能性あり

        Dim MeisaiSortDef As New List(Of MeisaiSortDef)
        ' Holds distinct SELECT expressions in order. Exact-text IndexOf checks skip repeats, so a
        ' display column whose fieldSQL is "HB.SUR" is not selected a second time after the fixed
        ' HB.SUR entry.
        Dim FieldSQLList As New List(Of String)

        Dim intLoop As Integer
        Try
            PO_ErrMsg = ""
            ''---------------------------------------------------------------------------
            '納品状態フラグより先行して処理できる項目を判定する
            ''---------------------------------------------------------------------------
            PI_Joken.NeedZanSyukei = False

            ' The remaining-only state always needs the aggregation. The other states need it only
            ' when some display column shows a remaining quantity, head count, weight or amount.
            If PI_Joken.NouhinState = enmJokenNouhin.Zan Then
                '納品状態が「残分のみ」の場合
                PI_Joken.NeedZanSyukei = True
            Else
                '納品状態が「納品済み」「仮納品」「合計」の場合
                For intLoop = 0 To PI_Joken.Hyoji_1.Count - 1
                    ' IDs are matched as exact text, and the first hit ends the scan.
                    If PI_Joken.Hyoji_1.Item(intLoop).ID = "残数量" Or _
                        PI_Joken.Hyoji_1.Item(intLoop).ID = "残員数" Or _
                        PI_Joken.Hyoji_1.Item(intLoop).ID = "残重量" Or _
                        PI_Joken.Hyoji_1.Item(intLoop).ID = "残金額" Then
                        PI_Joken.NeedZanSyukei = True
                        Exit For
                    End If
                Next
                ' Hyoji_2 is scanned only when Hyoji_1 held no remaining-figure ID.
                If PI_Joken.NeedZanSyukei = False Then
                    For intLoop = 0 To PI_Joken.Hyoji_2.Count - 1
                        If PI_Joken.Hyoji_2.Item(intLoop).ID = "残数量" Or _
                            PI_Joken.Hyoji_2.Item(intLoop).ID = "残員数" Or _
                            PI_Joken.Hyoji_2.Item(intLoop).ID = "残重量" Or _
                            PI_Joken.Hyoji_2.Item(intLoop).ID = "残金額" Then
                            PI_Joken.NeedZanSyukei = True
                            Exit For
                        End If
                    Next
                End If
            End If

            '-------------------------------------------------------------------------------
            '　空欄のⅡを削除
            '-------------------------------------------------------------------------------
            Dim intLoopMei As Integer
            ' Walks backward from the last column and stops at the first non-blank one, so only
            ' trailing blanks go. For example, names ["A","","B","",""] with LineCount 1 become
            ' ["A","","B"], and the inner blank stays.
            If PI_Joken.Hyoji_1.Count > 0 Then
                For intLoopMei = PI_Joken.Hyoji_1.Count - 1 To 0 Step -1
                    ' With a single line only the Hyoji_1 name decides, and Hyoji_2 is cleared
                    ' whenever a column is dropped. With two lines a position goes only if both
                    ' lines are blank, and it is removed from both lists to keep their indices
                    ' aligned, which needs Hyoji_2 to be at least as long as Hyoji_1.
                    If PI_Joken.LineCount = 1 Then
                        If PI_Joken.Hyoji_1.Item(intLoopMei).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(intLoopMei)
                            PI_Joken.Hyoji_2.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        If PI_Joken.Hyoji_1.Item(intLoopMei).JpnNm = "" And PI_Joken.Hyoji_2.Item(intLoopMei).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(intLoopMei)
                            PI_Joken.Hyoji_2.RemoveAt(intLoopMei)
                        Else
                            Exit For
                        End If
                    End If
                Next intLoopMei
            End If

            ''---------------------------------------------------------------------------
            '納品状態フラグにより前残の集計が必要かつ、明細単位で前残扱い数量が登録されている場合
            '前残と納品を集計した一時テーブルを作成する
            ''---------------------------------------------------------------------------
            '処理追加　２００８．９．２２
            If PI_Joken.NeedZanSyukei Then
                ' A negative result from the work-table build ends with -255. PO_ErrMsg is passed
                ' along for that call to fill.
                If MakeWkTbl_Nyuuka(PI_Joken, PO_ErrMsg) < 0 Then GoTo GetData_End
            End If
            ''---------------------------------------------------------------------------
            '検索対象のデータを取得するＳＱＬ文を作成
            ''---------------------------------------------------------------------------
            '部門コードに関わらずソート項目定義を行う

            SetSortDef(MeisaiSortDef)

            ''---------------------------------------------------------------------------
            '抽出項目の作成
            ''---------------------------------------------------------------------------
            '税区分：＜外税：内税＞
            If m_curJoken.ZeiKomi Then
                '商品毎に課税区分が異なる
                If PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                    ' The tax-inclusive flag comes from m_curJoken and the calculation method
                    ' comes from PI_Joken. With line-level tax, the amount is the pre-tax amount
                    ' plus that line's tax.
                    FieldSQLList.Add("(HB.ZEIOFF + HB.ZEI) AS TARGET_KIN")
                Else
                    ' Otherwise a header TAX_PROC_FL of 2 takes HB.KIN as it is, and any other
                    ' value adds the line's lump-sum tax share to its pre-tax amount.
                    FieldSQLList.Add("CASE HH.TAX_PROC_FL WHEN " & 2 & " THEN HB.KIN ELSE (HB.ZEIOFF+HB.IKKATUZEI) END AS TARGET_KIN")
                End If
            Else
                '商品毎に課税区分が異なる
                FieldSQLList.Add("(HB.ZEIOFF) AS TARGET_KIN")
            End If

            If PI_Joken.NouhinState = enmJokenNouhin.Zan Or _
                    PI_Joken.NeedZanSyukei Then
                ' Each remaining figure is the ordered value minus the HS total, and a missing HS
                ' row counts as 0. For example, SUR 10 with SIR_SUR 4 gives ZAN_SUR 6.
                FieldSQLList.Add("(HB.SUR - ISNULL(HS.SIR_SUR, 0)) AS ZAN_SUR")
                FieldSQLList.Add("(HB.INSU - ISNULL(HS.SIR_INSU, 0)) AS ZAN_INSU")
                FieldSQLList.Add("(HB.JUR - ISNULL(HS.SIR_JUR, 0)) AS ZAN_JUR")
                ' Prorates the pre-tax amount by the remaining share: ZEIOFF 1000, SUR 10 and
                ' SIR_SUR 4 give 1000*6/10 = 600. SUR 0 yields 0 instead of dividing by zero.
                FieldSQLList.Add("CASE HB.SUR WHEN 0 THEN 0 ELSE (HB.ZEIOFF * (HB.SUR - ISNULL(HS.SIR_SUR,0)) / HB.SUR) END AS TARGET_ZAN_KIN")
            End If

            ' The raw quantity, head count and weight are selected in every case.
            FieldSQLList.Add("HB.SUR")
            FieldSQLList.Add("HB.INSU")
            FieldSQLList.Add("HB.JUR")

            ' Display column expressions come from m_curJoken, not PI_Joken, and blank ones are
            ' skipped.
            For intLoop = 0 To m_curJoken.Hyoji_1.Count - 1
                Dim strBack As String = m_curJoken.Hyoji_1.Item(intLoop).fieldSQL.Trim
                If strBack <> "" Then
                    If FieldSQLList.IndexOf(strBack) < 0 Then
                        FieldSQLList.Add(strBack)
                    End If
                End If
            Next

            For intLoop = 0 To m_curJoken.Hyoji_2.Count - 1
                Dim strBack As String = m_curJoken.Hyoji_2.Item(intLoop).fieldSQL.Trim
                If strBack <> "" Then
                    If FieldSQLList.IndexOf(strBack) < 0 Then
                        FieldSQLList.Add(strBack)
                    End If
                End If
            Next

            ' Each of the three sort definitions contributes both its code expression and its name
            ' expression, and blank ones are skipped.
            For intLoop = 0 To MeisaiSortDef.Count - 1
                Dim strBack As String = MeisaiSortDef.Item(intLoop).KeyCd_SQL.Trim
                If strBack.Trim <> "" Then
                    If FieldSQLList.IndexOf(strBack) < 0 Then
                        FieldSQLList.Add(strBack)
                    End If
                End If
                strBack = MeisaiSortDef.Item(intLoop).KeyNm_SQL.Trim
                If strBack <> "" Then
                    If FieldSQLList.IndexOf(strBack) < 0 Then
                        FieldSQLList.Add(strBack)
                    End If
                End If
            Next

            'SQL生成

            SQLSb.AppendLine("SELECT ")
            ' HDATA_NO and HTU_NO are always the first two columns, so every later field line
            ' starts with a comma.
            SQLSb.AppendLine(" HH.HDATA_NO, HH.HTU_NO ")

            For intLoop = 0 To FieldSQLList.Count - 1
                SQLSb.AppendLine(" ," & FieldSQLList.Item(intLoop))
            Next
            'FROM 以降の句の作成
            SQLSb.AppendLine("FROM ")
            ' The aliases used in the field list (HH, HB, HS, SK, SO, HN, CS, TN, HNB1 to HNB6)
            ' have to be defined by this join text, or the query fails.
            SQLSb.Append(MakeJoinTblSQL(PI_Joken))

            'WHERE句の作成
            SQLSb.Append("WHERE " & MakeJokenSQL(PI_Joken))

            ' The company condition is appended right after MakeJokenSQL's text with no connector,
            ' so that text has to be empty or end ready for another condition. Single quotes in
            ' the code are doubled inside the literal.
            SQLSb.AppendLine(" HH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            ' ''ORDER BY順
            SQLSb.Append("ORDER BY ")
            ' Only non-empty key slots 1 to 3 enter ORDER BY, joined by commas. Slot n reads
            ' MeisaiSortDef(n-1) because SetSortDef filled indices 0 to 2 in slot order.
            Dim blnSortAdded As Boolean = False
            For intLoopMei = 1 To 3
                ' An empty slot clears its code and name column names. ColNm_KeyIsDate is left as
                ' it was.
                If m_curJoken.Key(intLoopMei) = "" Then
                    '' 印字位置の管理にも繋がるのでここで空白を設定
                    m_curJoken.ColNm_Key(intLoopMei) = ""
                    m_curJoken.ColNm_KeyRm(intLoopMei) = ""
                Else
                    If blnSortAdded Then
                        SQLSb.Append(", ")
                    End If
                    SQLSb.Append(MeisaiSortDef(intLoopMei - 1).Sort_SQL & " ASC ")
                    blnSortAdded = True

                    ' Stores the bare result column names, without the table prefix, for the key's
                    ' code and name. Date and number keys put the same column in both.
                    m_curJoken.ColNm_Key(intLoopMei) = MeisaiSortDef(intLoopMei - 1).KeyCd_FieldNm.Trim
                    m_curJoken.ColNm_KeyRm(intLoopMei) = MeisaiSortDef(intLoopMei - 1).KeyNm_FieldNm.Trim
                    m_curJoken.ColNm_KeyIsDate(intLoopMei) = MeisaiSortDef(intLoopMei - 1).isDate
                End If
            Next
            ' HDATA_NO and LINE_NO always close the ORDER BY, so rows with equal keys keep
            ' document and line order. With only 仕入先 set, the clause reads "ORDER BY HH.SIRSK_CD
            ' ASC , HH.HDATA_NO ASC, HB.LINE_NO ASC".
            If blnSortAdded Then
                SQLSb.Append(", ")
            End If
            SQLSb.AppendLine("HH.HDATA_NO ASC, HB.LINE_NO ASC ")

            '検索処理実行
            If gcnnMain.ExecuteAdapter(SQLSb.ToString(), PO_ds, "") < 0 Then
                ' The return value is still -255 here, so the caller sees the failure together
                ' with this message.
                PO_ErrMsg = "発注データの読み込みに失敗しました"
                GoTo GetData_End
            End If

            '-------------------------------------------------------------------------------
            '　終了
            '-------------------------------------------------------------------------------
            GetData = 0

            '-------------------------------------------------------------------------------
            '　エラー発生時の処理
            '-------------------------------------------------------------------------------

        Catch ex As Exception
            ' Frame 0 of a trace created here is GetData itself, so the message names this module
            ' and method. The return stays -255.
            Dim trace As New System.Diagnostics.StackTrace
            Dim current As System.Diagnostics.StackFrame = trace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        current.GetMethod.ReflectedType.ToString & vbCrLf & _
                        current.GetMethod.Name
        End Try

' The normal path and both GoTo exits meet here.
GetData_End:
    End Function


    ''' <summary>
    ''' ソート項目定義
    ''' </summary>
    ''' <param name="PO_sortDefList"></param>
    ''' <remarks></remarks>
    Public Sub SetSortDef(ByRef PO_sortDefList As List(Of MeisaiSortDef))
        ' Adds exactly three definitions, one for each key slot 1 to 3, so GetData's index n-1
        ' matches slot n.
        Dim intLoop As Integer
        For intLoop = 1 To 3
            Dim addDef As New MeisaiSortDef
            addDef.Initialize()
            ' The fixed names are compared first, then the runtime names gstrHIN_BNR1 to
            ' gstrHIN_BNR6 in order, and the first match wins. A name matching no case leaves
            ' addDef as Initialize set it.
            Select Case m_curJoken.Key(intLoop)
                Case "発注日"
                    addDef.KeyCd_SQL = "HH.DEN_YMD"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "HH.DEN_YMD"
                    addDef.KeyCd_FieldNm = "DEN_YMD"
                    addDef.KeyNm_FieldNm = "DEN_YMD"
                    addDef.isDate = True
                Case "納期"
                    addDef.KeyCd_SQL = "HH.NOUKI_YMD"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "HH.NOUKI_YMD"
                    addDef.KeyCd_FieldNm = "NOUKI_YMD"
                    addDef.KeyNm_FieldNm = "NOUKI_YMD"
                    addDef.isDate = True
                Case "明細納期"
                    ' The alias keeps the detail due date apart from the header NOUKI_YMD column
                    ' in the same result.
                    addDef.KeyCd_SQL = "HB.NOUKI_YMD AS MEI_NOUKI_YMD"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "HB.NOUKI_YMD"
                    addDef.KeyCd_FieldNm = "MEI_NOUKI_YMD"
                    addDef.KeyNm_FieldNm = "MEI_NOUKI_YMD"
                    addDef.isDate = True
                Case "仕入先"
                    addDef.KeyCd_SQL = "HH.SIRSK_CD"
                    ' Name columns are wrapped in ISNULL with a single space, so a missing master
                    ' row yields ' ' rather than NULL.
                    addDef.KeyNm_SQL = "ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM"
                    addDef.Sort_SQL = "HH.SIRSK_CD"
                    addDef.KeyCd_FieldNm = "SIRSK_CD"
                    addDef.KeyNm_FieldNm = "SIRSK_RM"
                Case "倉庫"
                    addDef.KeyCd_SQL = "HB.SOUKO_CD"
                    addDef.KeyNm_SQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM "
                    addDef.Sort_SQL = "HB.SOUKO_CD"
                    addDef.KeyCd_FieldNm = "SOUKO_CD"
                    addDef.KeyNm_FieldNm = "SOUKO_RM"
                Case "商品"
                    addDef.KeyCd_SQL = "HB.HIN_CD"
                    addDef.KeyNm_SQL = "ISNULL(HN.HIN_RM, ' ') AS HIN_RM "
                    addDef.Sort_SQL = "HB.HIN_CD"
                    addDef.KeyCd_FieldNm = "HIN_CD"
                    addDef.KeyNm_FieldNm = "HIN_RM"
                Case "直送先"
                    addDef.KeyCd_SQL = "HH.CHOKUSO_CD"
                    addDef.KeyNm_SQL = "ISNULL(CS.CHOKUSO_RM, ' ') AS CHOKUSO_RM"
                    addDef.Sort_SQL = "HH.CHOKUSO_CD"
                    addDef.KeyCd_FieldNm = "CHOKUSO_CD"
                    addDef.KeyNm_FieldNm = "CHOKUSO_RM"
                Case "発注No"
                    addDef.KeyCd_SQL = "HH.HTU_NO"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "HH.HTU_NO"
                    addDef.KeyCd_FieldNm = "HTU_NO"
                    addDef.KeyNm_FieldNm = "HTU_NO"

                Case "担当者名"
                    addDef.KeyCd_SQL = "HH.TAN_CD"
                    addDef.KeyNm_SQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                    addDef.Sort_SQL = "HH.TAN_CD"
                    addDef.KeyCd_FieldNm = "TAN_CD"
                    addDef.KeyNm_FieldNm = "TAN_RM"
                Case "商品カナ名"
                    ' The code expression itself carries the kana name. Sorting uses the raw
                    ' HN.HIN_KM, so NULLs sort by the database's rules, not as ' '.
                    addDef.KeyCd_SQL = "ISNULL(HN.HIN_KM, ' ') AS HIN_KM"
                    addDef.KeyNm_SQL = ""
                    addDef.Sort_SQL = "HN.HIN_KM"
                    addDef.KeyCd_FieldNm = "HIN_KM"
                    addDef.KeyNm_FieldNm = "HIN_KM"

                Case gstrHIN_BNR1
                    ' Each product category key reads from its own join alias, HNB1 to HNB6, and
                    ' returns numbered code and name columns so several categories can coexist in
                    ' one result.
                    addDef.KeyCd_SQL = "ISNULL(HNB1.HIN_BNR_CD, ' ') AS HIN_BNR_CD1"
                    addDef.KeyNm_SQL = "ISNULL(HNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1"
                    addDef.Sort_SQL = "HNB1.HIN_BNR_CD"
                    addDef.KeyCd_FieldNm = "HIN_BNR_CD1"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM1"
                Case gstrHIN_BNR2
                    addDef.KeyCd_SQL = "ISNULL(HNB2.HIN_BNR_CD, ' ') AS HIN_BNR_CD2"
                    addDef.KeyNm_SQL = "ISNULL(HNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2"
                    addDef.Sort_SQL = "HNB2.HIN_BNR_CD"
                    addDef.KeyCd_FieldNm = "HIN_BNR_CD2"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM2"
                Case gstrHIN_BNR3
                    addDef.KeyCd_SQL = "ISNULL(HNB3.HIN_BNR_CD, ' ') AS HIN_BNR_CD3"
                    addDef.KeyNm_SQL = "ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3"
                    addDef.Sort_SQL = "HNB3.HIN_BNR_CD"
                    addDef.KeyCd_FieldNm = "HIN_BNR_CD3"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM3"
                Case gstrHIN_BNR4
                    addDef.KeyCd_SQL = "ISNULL(HNB4.HIN_BNR_CD, ' ') AS HIN_BNR_CD4"
                    addDef.KeyNm_SQL = "ISNULL(HNB4.HIN_BNR_NM, ' ') AS HIN_BNR_NM4"
                    addDef.Sort_SQL = "HNB4.HIN_BNR_CD"
                    addDef.KeyCd_FieldNm = "HIN_BNR_CD4"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM4"
                Case gstrHIN_BNR5
                    addDef.KeyCd_SQL = "ISNULL(HNB5.HIN_BNR_CD, ' ') AS HIN_BNR_CD5"
                    addDef.KeyNm_SQL = "ISNULL(HNB5.HIN_BNR_NM, ' ') AS HIN_BNR_NM5"
                    addDef.Sort_SQL = "HNB5.HIN_BNR_CD"
                    addDef.KeyCd_FieldNm = "HIN_BNR_CD5"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM5"
                Case gstrHIN_BNR6
                    addDef.KeyCd_SQL = "ISNULL(HNB6.HIN_BNR_CD, ' ') AS HIN_BNR_CD6"
                    addDef.KeyNm_SQL = "ISNULL(HNB6.HIN_BNR_NM, ' ') AS HIN_BNR_NM6"
                    addDef.Sort_SQL = "HNB6.HIN_BNR_CD"
                    addDef.KeyCd_FieldNm = "HIN_BNR_CD6"
                    addDef.KeyNm_FieldNm = "HIN_BNR_NM6"
            End Select
            ' The definition is added even when no case matched, which keeps the list at three
            ' entries.
            PO_sortDefList.Add(addDef)
        Next
    End Sub

End Module
