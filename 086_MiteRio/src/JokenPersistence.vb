' Builds and runs one SQL query that loads order detail rows for printing, shaped by a
' print-condition object, and fills the caller's DataSet with the result. GetData first decides
' whether remaining-quantity values are needed and trims trailing blank display columns. If those
' values are needed, it calls MakeWkTbl_Syukka first. It then calls SetSortDef to turn up to three
' key names into SQL fragments and builds the select list. It adds the FROM text from
' MakeJoinTblSQL, the WHERE text from MakeJokenSQL and an ORDER BY clause, and runs the query.
' Both methods read MDL_LU06_Main.m_curJoken alongside the passed PI_Joken, and GetData writes
' each key's result column names back into m_curJoken.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text

Partial Module JokenPersistence

    ''' <summary>
    ''' SQLデータの読み込み
    ''' </summary>
    ''' <param name="PI_Joken">使用する印字条件設定</param>
    ''' <param name="PO_ds">詰め先のデータ(受け)セット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0 : 正常</returns>
    Public Function GetData(ByRef PI_Joken As Joken,
                            ByRef PO_ds As System.Data.DataSet,
                            ByRef PO_ErrMsg As String) As Integer


        '変数定義
        Dim sbSQL As New StringBuilder
        ' Holds the return value of MakeWkTbl_Syukka, where a negative value means failure.
        Dim intRtn As Integer

        Dim sortList As New List(Of MeisaiSortDef)
        Dim fieldNmList As New List(Of String)

        Dim intCnt As Integer
        Dim strFld As String

        ' -255 stays the return value unless every step succeeds, so each early Exit Function and
        ' any caught exception report failure.
        GetData = -255

        'SQL作成・実行
        Try
            PO_ErrMsg = ""

            '残数量を求めるために発生している引当情報を取得する必要があるかを調べる ※諸口品を除外
            PI_Joken.NeedZanSyukei = False
            ' In remaining-balance mode the totals are always needed. Otherwise the detail columns
            ' (Hyoji_1) and then the grand-total columns (Hyoji_2) are scanned for any of six
            ' remaining-value IDs.
            If PI_Joken.NouhinState = enmJokenNouhin.Zan Then
                '未納残表示モード
                PI_Joken.NeedZanSyukei = True
            Else
                For i As Integer = 0 To PI_Joken.Hyoji_1.Count - 1
                    If PI_Joken.Hyoji_1(i).ID = "残数量" Or PI_Joken.Hyoji_1(i).ID = "残員数" Or PI_Joken.Hyoji_1(i).ID = "残重量" Or
                    PI_Joken.Hyoji_1(i).ID = "残長さ" Or PI_Joken.Hyoji_1(i).ID = "残金額" Or PI_Joken.Hyoji_1(i).ID = "残原価" Then
                        '残数系を表示する場合
                        PI_Joken.NeedZanSyukei = True
                        ' One matching column is enough to require the totals.
                        Exit For
                    End If
                Next
                '総合計
                If PI_Joken.NeedZanSyukei = False Then
                    ' Only reached when no detail column matched.
                    For i As Integer = 0 To PI_Joken.Hyoji_2.Count - 1
                        If PI_Joken.Hyoji_2(i).ID = "残数量" Or PI_Joken.Hyoji_2(i).ID = "残員数" Or PI_Joken.Hyoji_2(i).ID = "残重量" Or
                        PI_Joken.Hyoji_2(i).ID = "残長さ" Or PI_Joken.Hyoji_2(i).ID = "残金額" Or PI_Joken.Hyoji_2(i).ID = "残原価" Then
                            '残数系を表示する場合
                            PI_Joken.NeedZanSyukei = True
                            Exit For
                        End If
                    Next
                End If
            End If

            '空のクエリ項目を削除
            If PI_Joken.Hyoji_1.Count > 0 Then
                ' Walks from the last column back to the first and stops at the first non-blank
                ' one, so only trailing blank columns are removed. For example, with names A, "",
                ' B, "", "" the last two are removed and the loop stops at B.
                For i As Integer = PI_Joken.Hyoji_1.Count - 1 To 0 Step -1
                    ' In a one-line layout only Hyoji_1 is checked, and Hyoji_2 is emptied as soon
                    ' as one trailing blank column is removed.
                    If PI_Joken.LineCount = 1 Then
                        If PI_Joken.Hyoji_1(i).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(i)
                            PI_Joken.Hyoji_2.Clear()

                        Else
                            Exit For
                        End If

                    Else
                        ' In a two-line layout a column is dropped only when both rows are blank
                        ' at that index. Here Hyoji_2 must have at least as many entries as
                        ' Hyoji_1, or the indexing throws and is caught below.
                        If PI_Joken.Hyoji_1(i).JpnNm = "" And PI_Joken.Hyoji_2(i).JpnNm = "" Then
                            '削除対象
                            PI_Joken.Hyoji_1.RemoveAt(i)
                            PI_Joken.Hyoji_2.RemoveAt(i)
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If

            '残数量に関する項目を使用する場合は残数計算に必要な受払情報の累積を行う ※諸口品を除く
            If PI_Joken.NeedZanSyukei Then
                ' On failure GetData returns -255 with whatever message was left in PO_ErrMsg.
                intRtn = MakeWkTbl_Syukka(PI_Joken, PO_ErrMsg)
                If intRtn < 0 Then
                    Exit Function
                End If
            End If

            '出力条件の項目からソート条件を作成 ※キーに設定可能な候補順に判定を行う。
            SetSortDef(sortList)

            '選択項目（クエリ項目）リストを作成
            If MDL_LU06_Main.m_curJoken.ZeiKomi = True Then
                ' Tax inclusion is read from m_curJoken, while the calculation method is read from
                ' PI_Joken. Every branch aliases its result as TARGET_KIN, so later code reads one
                ' column name whatever the tax mode.
                If PI_Joken.ZeiSyutuHou = genmZeiSansyutu.Gyou Then
                    fieldNmList.Add("(JB.ZEIOFF + JB.ZEI) AS TARGET_KIN") '納品書・見積書 ※表示記号は"印字项目保持"テーブルにて行っている
                Else
                    '一般請求書
                    fieldNmList.Add("CASE JH.TAX_PROC_FL WHEN " & 2 & " THEN JB.KIN ELSE (JB.ZEIOFF + JB.IKKATUZEI) END AS TARGET_KIN")
                End If
            Else
                ' Tax-exclusive amount under the same TARGET_KIN alias.
                fieldNmList.Add("(JB.ZEIOFF) AS TARGET_KIN")
            End If
            fieldNmList.Add("JB.GEN_ZEIOFF")
            ' Gross margin is the tax-exclusive amount minus the cost; for example 1000 - 700
            ' gives 300.
            fieldNmList.Add("(JB.ZEIOFF - JB.GEN_ZEIOFF) AS ARARI")

            ' ISNULL makes a line with no JS values count as nothing shipped. The JS alias must be
            ' supplied by the FROM text from MakeJoinTblSQL.
            If PI_Joken.NouhinState = enmJokenNouhin.Zan Or PI_Joken.NeedZanSyukei Then
                'FEL（残数けい）を計算
                fieldNmList.Add("(JB.SUR - ISNULL(JS.URI_SUR, 0)) AS ZAN_SUR")
                fieldNmList.Add("(JB.INSU - ISNULL(JS.URI_INSU, 0)) AS ZAN_INSU")
                fieldNmList.Add("(JB.JUR - ISNULL(JS.URI_JUR, 0)) AS ZAN_JUR")

                '税込みの場合とそうでない場合で計算を行う
                fieldNmList.Add(" CASE JB.SUR WHEN 0 THEN 0 ELSE (JB.ZEIOFF * (JB.SUR - ISNULL(JS.URI_SUR,0)) / JB.SUR) END AS TARGET_ZAN_KIN")
                ' Like TARGET_ZAN_KIN above, each value is prorated by remaining over ordered
                ' quantity, and SUR = 0 yields 0 instead of dividing by zero. For example, ZEIOFF
                ' 1000, SUR 10 and URI_SUR 4 give 1000 * 6 / 10 = 600.
                fieldNmList.Add(" CASE JB.SUR WHEN 0 THEN 0 ELSE (JB.GENKA * (JB.SUR - ISNULL(JS.URI_SUR,0)) / JB.SUR) END AS ZAN_GENKA")
                fieldNmList.Add(" CASE JB.SUR WHEN 0 THEN 0 ELSE (JB.GEN_ZEIOFF * (JB.SUR - ISNULL(JS.URI_SUR,0)) / JB.SUR) END AS ZAN_GEN_ZEIOFF")
            End If

            '（頁内計、頁計、累計用に、明細レベルでの金額と数量を取得）
            fieldNmList.Add("JB.SUR")
            ' Quantity, count and weight per line are always selected for the page totals and
            ' running totals.
            fieldNmList.Add("JB.INSU")
            fieldNmList.Add("JB.JUR")

            '印刷項目）
            For intCnt = 0 To MDL_LU06_Main.m_curJoken.Hyoji_1.Count - 1
                ' Print columns come from m_curJoken's lists. A trimmed expression is added only
                ' if it is not already in the list, by exact case-sensitive string match, so an
                ' identical expression is selected only once.
                strFld = MDL_LU06_Main.m_curJoken.Hyoji_1(intCnt).fieldSQL.Trim
                If strFld <> "" Then
                    If fieldNmList.IndexOf(strFld) < 0 Then
                        fieldNmList.Add(strFld)
                    End If
                End If
            Next
            For intCnt = 0 To MDL_LU06_Main.m_curJoken.Hyoji_2.Count - 1
                strFld = MDL_LU06_Main.m_curJoken.Hyoji_2(intCnt).fieldSQL.Trim
                If strFld <> "" Then
                    If fieldNmList.IndexOf(strFld) < 0 Then
                        fieldNmList.Add(strFld)
                    End If
                End If
            Next

            'キー項目
            For intCnt = 0 To sortList.Count - 1
                ' Each key adds its code expression and then its name expression. Empty fragments
                ' are skipped, and the duplicate check stops the same aliased column from being
                ' selected twice when two keys repeat.
                strFld = sortList(intCnt).KeyCd_SQL.Trim
                If strFld.Trim <> "" Then
                    If fieldNmList.IndexOf(strFld) < 0 Then
                        fieldNmList.Add(strFld)
                    End If
                End If

                strFld = sortList(intCnt).KeyNm_SQL.Trim
                If strFld <> "" Then
                    If fieldNmList.IndexOf(strFld) < 0 Then
                        fieldNmList.Add(strFld)
                    End If
                End If
            Next

            '===================================================
            'SELECTの組み立て
            '===================================================

            sbSQL.AppendLine("SELECT ")
            ' Order data number and order number always lead the select list, so every later entry
            ' is written with a leading comma.
            sbSQL.AppendLine(" JH.JDATA_NO, JH.JYU_NO ")

            '選択項目（クエリ項目）リストをSELECT句に展開
            For i As Integer = 0 To fieldNmList.Count - 1
                sbSQL.AppendLine(" ," & fieldNmList(i))
            Next

            '===================================================
            'FROM JOINの組立 ※発生している引当情報は残数けい計算に必要な場合のみ取得
            '===================================================
            sbSQL.AppendLine("FROM ")
            ' The WHERE keyword is appended directly after the join text, so that text has to end
            ' with whitespace.
            sbSQL.Append(MakeJoinTblSQL(PI_Joken))

            '===================================================
            'WHERE条件 ※発生している引当情報は残数けい計算に必要な場合のみ取得
            '===================================================
            sbSQL.Append("WHERE " & MakeJokenSQL(PI_Joken))
            ' The company condition follows MakeJokenSQL's text directly, so that text has to be
            ' empty or end with a connective. Quotes in the company code are doubled to keep it a
            ' single SQL literal.
            sbSQL.AppendLine(" JH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            '===================================================
            'Order by
            'キー情報でソート
            '※ 1.キー 2.納品書または受注書No 3.行No
            '※ キーに名称を使用する場合は名称順にソート
            '===================================================
            sbSQL.Append("ORDER BY ")
            ' SetSortDef adds exactly one entry per key slot, in order, so Key(i) matches
            ' sortList(i - 1). Only the first key written has no leading comma.
            For i As Integer = 1 To 3 'キー項目数は３項目まで
                ' For an unused key slot, its result column names are cleared so that later
                ' readers find no key column.
                If MDL_LU06_Main.m_curJoken.Key(i) = "" Then
                    MDL_LU06_Main.m_curJoken.ColNm_Key(i) = ""
                    MDL_LU06_Main.m_curJoken.ColNm_KeyRm(i) = ""
                Else
                    ' A comma is written only when something already follows ORDER BY, which
                    ' covers a gap such as a blank key 1 with a set key 2.
                    If Not sbSQL.ToString.EndsWith("ORDER BY ") Then
                        sbSQL.Append(", ")
                    End If
                    ' Sorting always uses the code expression, even for keys that also have a name
                    ' column, and is always ascending.
                    sbSQL.Append(sortList(i - 1).Sort_SQL & " ASC ") '※一時的に問答無用で昇順

                    ' The stored values are result column aliases, not SQL; for example, the
                    ' customer key stores TOKSK_CD and TOKSK_RM.
                    MDL_LU06_Main.m_curJoken.ColNm_Key(i) = sortList(i - 1).KeyCd_FieldNm.Trim
                    MDL_LU06_Main.m_curJoken.ColNm_KeyRm(i) = sortList(i - 1).KeyNm_FieldNm.Trim
                    MDL_LU06_Main.m_curJoken.ColNm_KeyIsDate(i) = sortList(i - 1).isDate
                End If
            Next
            ' With keys for customer, a blank slot and product, the clause becomes "ORDER BY
            ' JH.TOKSK_CD ASC , JB.HIN_CD ASC , JH.JDATA_NO ASC, JB.LINE_NO ASC". With no keys it
            ' starts directly at JH.JDATA_NO.
            If Not sbSQL.ToString.EndsWith("ORDER BY ") Then
                sbSQL.Append(", ")
            End If
            sbSQL.AppendLine("JH.JDATA_NO ASC, JB.LINE_NO ASC ")

            '===================================================
            'SQL実行
            '===================================================
            If gcnnMain.ExecuteAdapter(sbSQL.ToString, PO_ds, "") < 0 Then
                ' A negative adapter result gives a fixed message, and the return value stays
                ' -255.
                PO_ErrMsg = "受注データの読み込みに失敗しました"
                Exit Function
            End If

            GetData = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace(0) is this method, so the message ends with its class and
            ' method name.
            Dim stFrame As New StackTrace(0)
            Dim currentMethod As String = stFrame.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetFrame(0).GetMethod.Name

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod

        End Try

    End Function

    ''' <summary>
    ''' 明細部のソート条件を設定
    ''' </summary>
    ''' <param name="PO_sortDefList">ソート条件の格納先リスト</param>
    Public Sub SetSortDef(ByRef PO_sortDefList As List(Of MeisaiSortDef))

        Dim def As MeisaiSortDef


        'ソート条件は key１～３
        For i As Integer = 1 To 3
            ' A fresh definition is made for every slot, so slots never share one instance.
            def = New MeisaiSortDef
            def.Initialize()

            ' Cases are tried in order, and gstrHIN_BNR1 to 6 are compared at run time. If one of
            ' them equals an earlier label, the earlier case wins.
            Select Case MDL_LU06_Main.m_curJoken.Key(i)
                Case "受注日"
                    '/* 受注日 */
                    def.KeyCd_SQL = "JH.DEN_YMD"
                    ' Keys without a name column leave KeyNm_SQL empty, so nothing extra is
                    ' selected. KeyNm_FieldNm repeats the code column, so a name lookup reads that
                    ' same column.
                    def.KeyNm_SQL = ""
                    def.Sort_SQL = "JH.DEN_YMD"
                    def.KeyCd_FieldNm = "DEN_YMD"
                    def.KeyNm_FieldNm = "DEN_YMD"
                    ' GetData copies this flag into ColNm_KeyIsDate for the key slot.
                    def.isDate = True

                Case "納期"
                    '/* 納期に変更　伝票日付を追加 */
                    def.KeyCd_SQL = "JH.NOUKI_YMD"
                    def.KeyNm_SQL = ""
                    def.Sort_SQL = "JH.NOUKI_YMD"
                    def.KeyCd_FieldNm = "NOUKI_YMD"
                    def.KeyNm_FieldNm = "NOUKI_YMD"
                    def.isDate = True

                Case "明細納期"
                    ' The MEI_NOUKI_YMD alias keeps the detail due date apart from the header
                    ' NOUKI_YMD in the result. Sorting uses the unaliased column, because an AS
                    ' clause is not valid in ORDER BY.
                    def.KeyCd_SQL = "JB.NOUKI_YMD AS MEI_NOUKI_YMD"
                    def.KeyNm_SQL = ""
                    def.Sort_SQL = "JB.NOUKI_YMD"
                    def.KeyCd_FieldNm = "MEI_NOUKI_YMD"
                    def.KeyNm_FieldNm = "MEI_NOUKI_YMD"
                    def.isDate = True

                Case "得意先"
                    def.KeyCd_SQL = "JH.TOKSK_CD"
                    ' A NULL name is replaced by a single space.
                    def.KeyNm_SQL = "ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM"
                    def.Sort_SQL = "JH.TOKSK_CD"
                    def.KeyCd_FieldNm = "TOKSK_CD"
                    def.KeyNm_FieldNm = "TOKSK_RM"

                Case "倉庫" '2015/12/17
                    def.KeyCd_SQL = "JB.SOUKO_CD"
                    def.KeyNm_SQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM "
                    def.Sort_SQL = "JB.SOUKO_CD"
                    def.KeyCd_FieldNm = "SOUKO_CD"
                    def.KeyNm_FieldNm = "SOUKO_RM"

                Case "商品"
                    def.KeyCd_SQL = "JB.HIN_CD"
                    def.KeyNm_SQL = "ISNULL(HN.HIN_RM, ' ') AS HIN_RM "
                    def.Sort_SQL = "JB.HIN_CD"
                    def.KeyCd_FieldNm = "HIN_CD"
                    def.KeyNm_FieldNm = "HIN_RM"

                Case "納入先"
                    def.KeyCd_SQL = "JH.NOUNYU_CD"
                    def.KeyNm_SQL = "ISNULL(NN.NOUNYU_RM, ' ') AS NOUNYU_RM"
                    def.Sort_SQL = "JH.NOUNYU_CD"
                    def.KeyCd_FieldNm = "NOUNYU_CD"
                    def.KeyNm_FieldNm = "NOUNYU_RM"

                Case "受注No"
                    def.KeyCd_SQL = "JH.JYU_NO"
                    def.KeyNm_SQL = ""
                    def.Sort_SQL = "JH.JYU_NO"
                    def.KeyCd_FieldNm = "JYU_NO"
                    def.KeyNm_FieldNm = "JYU_NO"

                Case "商品カナ名"
                    ' The code expression itself carries the ISNULL and alias, while sorting uses
                    ' the raw HN.HIN_KM. Rows with a NULL value are therefore ordered by the
                    ' database's NULL ordering, not as a space.
                    def.KeyCd_SQL = "ISNULL(HN.HIN_KM, ' ') AS HIN_KM"
                    def.KeyNm_SQL = ""
                    def.Sort_SQL = "HN.HIN_KM"
                    def.KeyCd_FieldNm = "HIN_KM"
                    def.KeyNm_FieldNm = "HIN_KM"

                Case gstrHIN_BNR1
                    ' Each classification slot uses its own table alias and numbered column
                    ' aliases, so two classification keys never produce clashing result columns.
                    def.KeyCd_SQL = "ISNULL(HNB1.HIN_BNR_CD, ' ') AS HIN_BNR_CD1"
                    def.KeyNm_SQL = "ISNULL(HNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1"
                    def.Sort_SQL = "HNB1.HIN_BNR_CD"
                    def.KeyCd_FieldNm = "HIN_BNR_CD1"
                    def.KeyNm_FieldNm = "HIN_BNR_NM1"

                Case gstrHIN_BNR2
                    def.KeyCd_SQL = "ISNULL(HNB2.HIN_BNR_CD, ' ') AS HIN_BNR_CD2"
                    def.KeyNm_SQL = "ISNULL(HNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2"
                    def.Sort_SQL = "HNB2.HIN_BNR_CD"
                    def.KeyCd_FieldNm = "HIN_BNR_CD2"
                    def.KeyNm_FieldNm = "HIN_BNR_NM2"

                Case gstrHIN_BNR3
                    def.KeyCd_SQL = "ISNULL(HNB3.HIN_BNR_CD, ' ') AS HIN_BNR_CD3"
                    def.KeyNm_SQL = "ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3"
                    def.Sort_SQL = "HNB3.HIN_BNR_CD"
                    def.KeyCd_FieldNm = "HIN_BNR_CD3"
                    def.KeyNm_FieldNm = "HIN_BNR_NM3"

                Case gstrHIN_BNR4
                    def.KeyCd_SQL = "ISNULL(HNB4.HIN_BNR_CD, ' ') AS HIN_BNR_CD4"
                    def.KeyNm_SQL = "ISNULL(HNB4.HIN_BNR_NM, ' ') AS HIN_BNR_NM4"
                    def.Sort_SQL = "HNB4.HIN_BNR_CD"
                    def.KeyCd_FieldNm = "HIN_BNR_CD4"
                    def.KeyNm_FieldNm = "HIN_BNR_NM4"

                Case gstrHIN_BNR5
                    def.KeyCd_SQL = "ISNULL(HNB5.HIN_BNR_CD, ' ') AS HIN_BNR_CD5"
                    def.KeyNm_SQL = "ISNULL(HNB5.HIN_BNR_NM, ' ') AS HIN_BNR_NM5"
                    def.Sort_SQL = "HNB5.HIN_BNR_CD"
                    def.KeyCd_FieldNm = "HIN_BNR_CD5"
                    def.KeyNm_FieldNm = "HIN_BNR_NM5"

                Case gstrHIN_BNR6
                    def.KeyCd_SQL = "ISNULL(HNB6.HIN_BNR_CD, ' ') AS HIN_BNR_CD6"
                    def.KeyNm_SQL = "ISNULL(HNB6.HIN_BNR_NM, ' ') AS HIN_BNR_NM6"
                    def.Sort_SQL = "HNB6.HIN_BNR_CD"
                    def.KeyCd_FieldNm = "HIN_BNR_CD6"
                    def.KeyNm_FieldNm = "HIN_BNR_NM6"

                Case "担当者"
                    def.KeyCd_SQL = "JH.TAN_CD"
                    def.KeyNm_SQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                    def.Sort_SQL = "JH.TAN_CD"
                    def.KeyCd_FieldNm = "TAN_CD"
                    def.KeyNm_FieldNm = "TAN_RM" '2015/12/18
            End Select

            ' A definition is added even when no case matched, which keeps exactly three entries
            ' aligned with Key(1) to Key(3).
            PO_sortDefList.Add(def)
        Next

    End Sub
End Module
